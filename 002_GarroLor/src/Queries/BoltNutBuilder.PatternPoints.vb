' Computes plan positions for a set of pattern points inside a base-plate cell outline and hands
' each one, at one fixed height, to FillLinkPoints to fill the xLinks/yLinks/zLinks tables. The
' pattern text in FileFormat.BasePlateStaticData picks the layout, and for some patterns its Type
' value picks a variant. Widths, offsets and point counts come from that same record. Each branch
' starts from corner coordinates in row 1 of xCell/yCell, or from xNode/yNode, takes edge
' midpoints, and then steps along lines with CoordTool.CalcMove or intersects lines with
' CoordTool.CalcCross. Results go into a local 1-based point list, which is passed on only after
' the Select ends.
Imports GarroLor
Namespace Global.Queries
Partial Friend Class BoltNutBuilder

    ''' <summary>
    ''' nPoints must be at least the number of points the chosen pattern produces, because more
    ''' raises an index error in xADP. If it is larger, the trailing points keep the value zero.
    ''' xLinks, yLinks and zLinks are re-created here, so any arrays the caller passes in are
    ''' replaced rather than reused.
    ''' </summary>
    Private Shared Sub BuildPatternPoints(ByVal nPoints As Integer, ByRef xLinks As Double(,), ByRef yLinks As Double(,), ByRef zLinks As Double(,), ByVal xCell As Double(,), ByVal yCell As Double(,), ByVal zCell As Double(,), ByVal zLevel As Double, ByVal xNode As Double(,), ByVal yNode As Double(,))
        ' PATTERN CALCULATION
        Dim MKcellANTDiameter As Double = FileFormat.BasePlateStaticData.ANKDD
        Dim MKcellANTLength As Double = FileFormat.BasePlateStaticData.ANKLL
        Dim MKcellANTEntryWidth As Double = FileFormat.BasePlateStaticData.ANKE1
        Dim MKcellANTEffluentWidth As Double = FileFormat.BasePlateStaticData.ANKE2
        Dim MKcellANTNumN1 As Integer = FileFormat.BasePlateStaticData.ANKN1
        Dim MKcellANTNumN2 As Integer = FileFormat.BasePlateStaticData.ANKN2
        Dim MKcellANTEntryL As Double = FileFormat.BasePlateStaticData.ANKL1
        Dim MKcellANTEffluentL As Double = FileFormat.BasePlateStaticData.ANKL2

        ' ReDim bounds are upper indices, so each table holds rows 0..nPoints and columns 0..4,
        ' and the code fills from index 1. xADP/yADP start at zero, and any point a branch does
        ' not set keeps that value.
        ReDim xLinks(nPoints, 4) : ReDim yLinks(nPoints, 4) : ReDim zLinks(nPoints, 4)
        Dim xADP(nPoints) As Double : Dim yADP(nPoints) As Double
        Dim xA, yA, xB, yB, xC, yC, xD, yD As Double
        Dim xZ1, yZ1, xZ2, yZ2, xZ3, yZ3, xZ4, yZ4, xZ5, yZ5, xZ6, yZ6, xZ7, yZ7, xZ8, yZ8, xZ9, yZ9, xZ10, yZ10, xZ11, yZ11, xZ12, yZ12 As Double
        Dim nd As Integer, yS As Double, ye As Double
        Dim xMA, yMA, xMB, yMB As Double, xMC, yMC, xMD, yMD As Double
        Dim xd1(), yd1() As Double, i1, i2 As Integer, xd2(,), yd2(,) As Double
        Dim xLM As Double, xNC1 As Integer

        ' The pattern text is compared after passing through SCLib4.NoSpc. If it matches no case,
        ' xADP/yADP stay all zero and every link point is placed at (0, 0) at zLevel.
        Select Case SCLib4.NoSpc(FileFormat.BasePlateStaticData.Pat)
            Case AxisConstants.amn()
                ' Val turns non-numeric Type text into 0, which still takes this block but then
                ' matches none of the inner cases. For types 1 and 2, two parallel lines are
                ' built, C–D and Z1–Z2, each starting from the midpoints of edges 1-2 and 4-3 and
                ' set MKcellANTEntryL toward the corner 1/4 side and the corner 2/3 side
                ' respectively.
                If Val(FileFormat.BasePlateStaticData.Type) <> 3 Then
                    xA = (xCell(1, 1) + xCell(1, 2)) / 2 : yA = (yCell(1, 1) + yCell(1, 2)) / 2
                    xB = (xCell(1, 4) + xCell(1, 3)) / 2 : yB = (yCell(1, 4) + yCell(1, 3)) / 2
                    CoordTool.CalcMove(xA, yA, xCell(1, 2), yCell(1, 2), xCell(1, 1), yCell(1, 1), MKcellANTEntryL, xC, yC)
                    CoordTool.CalcMove(xB, yB, xCell(1, 3), yCell(1, 3), xCell(1, 4), yCell(1, 4), MKcellANTEntryL, xD, yD)
                    CoordTool.CalcMove(xA, yA, xCell(1, 1), yCell(1, 1), xCell(1, 2), yCell(1, 2), MKcellANTEntryL, xZ1, yZ1)
                    CoordTool.CalcMove(xB, yB, xCell(1, 4), yCell(1, 4), xCell(1, 3), yCell(1, 3), MKcellANTEntryL, xZ2, yZ2)
                End If
                Select Case Val(FileFormat.BasePlateStaticData.Type)
                    Case 1
                        ' Type 1 yields exactly two points. A–B is redefined across the other pair
                        ' of edges (the midpoints of 1-4 and 2-3), and each of the two lines from
                        ' above is crossed with it.
                        xA = (xCell(1, 1) + xCell(1, 4)) / 2 : yA = (yCell(1, 1) + yCell(1, 4)) / 2
                        xB = (xCell(1, 2) + xCell(1, 3)) / 2 : yB = (yCell(1, 2) + yCell(1, 3)) / 2
                        CoordTool.CalcCross(xC, yC, xD, yD, xA, yA, xB, yB, xADP(1), yADP(1))
                        CoordTool.CalcCross(xZ1, yZ1, xZ2, yZ2, xA, yA, xB, yB, xADP(2), yADP(2))
                    Case 2
                        ' Type 2 trims each line by MKcellANTEntryWidth + MKcellANTEffluentL at
                        ' both ends and spreads MKcellANTNumN1 points over what remains. yS and ye
                        ' carry the y values of the trimmed ends. nd keeps counting across both
                        ' lines, so the result is 2 × N1 points.
                        nd = 0
                        CoordTool.CalcMove(xC, yC, xC, yC, xD, yD, MKcellANTEntryWidth + MKcellANTEffluentL, xZ3, yS)
                        CoordTool.CalcMove(xD, yD, xD, yD, xC, yC, MKcellANTEntryWidth + MKcellANTEffluentL, xZ4, ye)
                        ' With one point, the spacing is the trimmed length over 2, so the single
                        ' point sits at the middle. Otherwise the spacing is the length over N1 −
                        ' 1 and the offsets start at 0, so the first and last points land on the
                        ' trimmed ends. For example, length 300 with N1 = 4 gives spacing 100 and
                        ' points at 0, 100, 200 and 300.
                        If MKcellANTNumN1 = 1 Then
                            xA = Math.Sqrt((xZ4 - xZ3) ^ 2 + (ye - yS) ^ 2) / (MKcellANTNumN1 + 1)
                            nd = nd + 1 : CoordTool.CalcMove(xZ3, yS, xZ3, yS, xZ4, ye, xA, xADP(nd), yADP(nd))
                        Else
                            xA = Math.Sqrt((xZ4 - xZ3) ^ 2 + (ye - yS) ^ 2) / (MKcellANTNumN1 - 1)
                            For i1 = 1 To MKcellANTNumN1
                                nd = nd + 1 : CoordTool.CalcMove(xZ3, yS, xZ3, yS, xZ4, ye, xA * (i1 - 1), xADP(nd), yADP(nd))
                            Next
                        End If

                        ' The second line gets the same trim-and-spread layout, continuing nd from
                        ' where the first line stopped.
                        CoordTool.CalcMove(xZ1, yZ1, xZ1, yZ1, xZ2, yZ2, MKcellANTEntryWidth + MKcellANTEffluentL, xZ5, yS)
                        CoordTool.CalcMove(xZ2, yZ2, xZ2, yZ2, xZ1, yZ1, MKcellANTEntryWidth + MKcellANTEffluentL, xZ6, ye)
                        If MKcellANTNumN1 = 1 Then
                            xA = Math.Sqrt((xZ6 - xZ5) ^ 2 + (ye - yS) ^ 2) / (MKcellANTNumN1 + 1)
                            nd = nd + 1 : CoordTool.CalcMove(xZ5, yS, xZ5, yS, xZ6, ye, xA, xADP(nd), yADP(nd))
                        Else
                            xA = Math.Sqrt((xZ6 - xZ5) ^ 2 + (ye - yS) ^ 2) / (MKcellANTNumN1 - 1)
                            For i1 = 1 To MKcellANTNumN1
                                nd = nd + 1 : CoordTool.CalcMove(xZ5, yS, xZ5, yS, xZ6, ye, xA * (i1 - 1), xADP(nd), yADP(nd))
                            Next
                        End If
                    ' Type 3 ignores the lines built above and derives its own. Z7–Z8 and Z9–Z10
                    ' join points set MKcellANTEffluentWidth in from corners 1, 2, 4 and 3 along
                    ' side edges 1-4 and 2-3. Each line then gets MKcellANTNumN2 points by the
                    ' same trim-and-spread rule, 2 × N2 points in all.
                    Case 3
                        nd = 0
                        CoordTool.CalcMove(xCell(1, 1), yCell(1, 1), xCell(1, 1), yCell(1, 1), xCell(1, 4), yCell(1, 4), MKcellANTEffluentWidth, xZ7, yZ7)
                        CoordTool.CalcMove(xCell(1, 2), yCell(1, 2), xCell(1, 2), yCell(1, 2), xCell(1, 3), yCell(1, 3), MKcellANTEffluentWidth, xZ8, yZ8)
                        CoordTool.CalcMove(xCell(1, 4), yCell(1, 4), xCell(1, 4), yCell(1, 4), xCell(1, 1), yCell(1, 1), MKcellANTEffluentWidth, xZ9, yZ9)
                        CoordTool.CalcMove(xCell(1, 3), yCell(1, 3), xCell(1, 3), yCell(1, 3), xCell(1, 2), yCell(1, 2), MKcellANTEffluentWidth, xZ10, yZ10)

                        CoordTool.CalcMove(xZ7, yZ7, xZ7, yZ7, xZ8, yZ8, MKcellANTEntryWidth + MKcellANTEffluentL, xZ3, yS)
                        CoordTool.CalcMove(xZ8, yZ8, xZ8, yZ8, xZ7, yZ7, MKcellANTEntryWidth + MKcellANTEffluentL, xZ4, ye)
                        If MKcellANTNumN2 = 1 Then
                            xA = Math.Sqrt((xZ4 - xZ3) ^ 2 + (ye - yS) ^ 2) / (MKcellANTNumN2 + 1)
                            nd = nd + 1 : CoordTool.CalcMove(xZ3, yS, xZ3, yS, xZ4, ye, xA, xADP(nd), yADP(nd))
                        Else
                            xA = Math.Sqrt((xZ4 - xZ3) ^ 2 + (ye - yS) ^ 2) / (MKcellANTNumN2 - 1)
                            For i1 = 1 To MKcellANTNumN2
                                nd = nd + 1 : CoordTool.CalcMove(xZ3, yS, xZ3, yS, xZ4, ye, xA * (i1 - 1), xADP(nd), yADP(nd))
                            Next
                        End If

                        CoordTool.CalcMove(xZ9, yZ9, xZ9, yZ9, xZ10, yZ10, MKcellANTEntryWidth + MKcellANTEffluentL, xZ5, yS)
                        CoordTool.CalcMove(xZ10, yZ10, xZ10, yZ10, xZ9, yZ9, MKcellANTEntryWidth + MKcellANTEffluentL, xZ6, ye)
                        If MKcellANTNumN2 = 1 Then
                            xA = Math.Sqrt((xZ6 - xZ5) ^ 2 + (ye - yS) ^ 2) / (MKcellANTNumN2 + 1)
                            nd = nd + 1 : CoordTool.CalcMove(xZ5, yS, xZ5, yS, xZ6, ye, xA, xADP(nd), yADP(nd))
                        Else
                            xA = Math.Sqrt((xZ6 - xZ5) ^ 2 + (ye - yS) ^ 2) / (MKcellANTNumN2 - 1)
                            For i1 = 1 To MKcellANTNumN2
                                nd = nd + 1 : CoordTool.CalcMove(xZ5, yS, xZ5, yS, xZ6, ye, xA * (i1 - 1), xADP(nd), yADP(nd))
                            Next
                        End If
                End Select
            ' Type 1 here gives four points, one per edge: each edge midpoint is stepped
            ' MKcellANTEffluentWidth toward the midpoint of the opposite edge.
            Case AxisConstants.alx()
                If Val(FileFormat.BasePlateStaticData.Type) = 1 Then
                    xA = (xCell(1, 1) + xCell(1, 2)) / 2 : yA = (yCell(1, 1) + yCell(1, 2)) / 2
                    xB = (xCell(1, 3) + xCell(1, 4)) / 2 : yB = (yCell(1, 3) + yCell(1, 4)) / 2
                    xC = (xCell(1, 4) + xCell(1, 1)) / 2 : yC = (yCell(1, 4) + yCell(1, 1)) / 2
                    xD = (xCell(1, 2) + xCell(1, 3)) / 2 : yD = (yCell(1, 2) + yCell(1, 3)) / 2
                    CoordTool.CalcMove(xA, yA, xA, yA, xB, yB, MKcellANTEffluentWidth, xADP(1), yADP(1))
                    CoordTool.CalcMove(xB, yB, xB, yB, xA, yA, MKcellANTEffluentWidth, xADP(2), yADP(2))
                    CoordTool.CalcMove(xC, yC, xC, yC, xD, yD, MKcellANTEffluentWidth, xADP(3), yADP(3))
                    CoordTool.CalcMove(xD, yD, xD, yD, xC, yC, MKcellANTEffluentWidth, xADP(4), yADP(4))
                Else
                    ' Other types build four rows. A, B, C and D are set MKcellANTEffluentWidth in
                    ' from corners 1, 4, 2 and 3 along edges 1-2 and 4-3. Rows A–B and C–D are
                    ' trimmed at each end by two effluent widths plus MKcellANTEffluentL, and each
                    ' row gets N1 points.
                    nd = 0
                    CoordTool.CalcMove(xCell(1, 1), yCell(1, 1), xCell(1, 1), yCell(1, 1), xCell(1, 2), yCell(1, 2), MKcellANTEffluentWidth, xA, yA)
                    CoordTool.CalcMove(xCell(1, 4), yCell(1, 4), xCell(1, 4), yCell(1, 4), xCell(1, 3), yCell(1, 3), MKcellANTEffluentWidth, xB, yB)
                    CoordTool.CalcMove(xCell(1, 2), yCell(1, 2), xCell(1, 2), yCell(1, 2), xCell(1, 1), yCell(1, 1), MKcellANTEffluentWidth, xC, yC)
                    CoordTool.CalcMove(xCell(1, 3), yCell(1, 3), xCell(1, 3), yCell(1, 3), xCell(1, 4), yCell(1, 4), MKcellANTEffluentWidth, xD, yD)
                    CoordTool.CalcMove(xA, yA, xA, yA, xB, yB, MKcellANTEffluentWidth + MKcellANTEffluentWidth + MKcellANTEffluentL, xZ3, yS)
                    CoordTool.CalcMove(xB, yB, xB, yB, xA, yA, MKcellANTEffluentWidth + MKcellANTEffluentWidth + MKcellANTEffluentL, xZ4, ye)
                    If MKcellANTNumN1 = 1 Then
                        ' xA is reused as the spacing only after point A has served in the trim
                        ' above, so the trim has to stay before this line.
                        xA = Math.Sqrt((xZ4 - xZ3) ^ 2 + (ye - yS) ^ 2) / (MKcellANTNumN1 + 1)
                        nd = nd + 1 : CoordTool.CalcMove(xZ3, yS, xZ3, yS, xZ4, ye, xA, xADP(nd), yADP(nd))
                    Else
                        xA = Math.Sqrt((xZ4 - xZ3) ^ 2 + (ye - yS) ^ 2) / (MKcellANTNumN1 - 1)
                        ' Counting from 0 with xA * i1 gives the same offsets as the 1-based loops
                        ' in the amn branch.
                        For i1 = 0 To MKcellANTNumN1 - 1
                            nd = nd + 1 : CoordTool.CalcMove(xZ3, yS, xZ3, yS, xZ4, ye, xA * i1, xADP(nd), yADP(nd))
                        Next
                    End If
                    CoordTool.CalcMove(xC, yC, xC, yC, xD, yD, MKcellANTEffluentWidth + MKcellANTEffluentWidth + MKcellANTEffluentL, xZ5, yS)
                    CoordTool.CalcMove(xD, yD, xD, yD, xC, yC, MKcellANTEffluentWidth + MKcellANTEffluentWidth + MKcellANTEffluentL, xZ6, ye)
                    If MKcellANTNumN1 = 1 Then
                        xA = Math.Sqrt((xZ6 - xZ5) ^ 2 + (ye - yS) ^ 2) / (MKcellANTNumN1 + 1)
                        nd = nd + 1 : CoordTool.CalcMove(xZ5, yS, xZ5, yS, xZ6, ye, xA, xADP(nd), yADP(nd))
                    Else
                        xA = Math.Sqrt((xZ6 - xZ5) ^ 2 + (ye - yS) ^ 2) / (MKcellANTNumN1 - 1)
                        For i1 = 0 To MKcellANTNumN1 - 1
                            nd = nd + 1 : CoordTool.CalcMove(xZ5, yS, xZ5, yS, xZ6, ye, xA * i1, xADP(nd), yADP(nd))
                        Next
                    End If
                    ' Rows three and four repeat the Type 3 construction of the amn branch, but
                    ' with the wider trim and N2 points each. xZ5/xZ6 are recomputed before each
                    ' row, giving 2 × N1 + 2 × N2 points in total.
                    CoordTool.CalcMove(xCell(1, 1), yCell(1, 1), xCell(1, 1), yCell(1, 1), xCell(1, 4), yCell(1, 4), MKcellANTEffluentWidth, xZ7, yZ7)
                    CoordTool.CalcMove(xCell(1, 2), yCell(1, 2), xCell(1, 2), yCell(1, 2), xCell(1, 3), yCell(1, 3), MKcellANTEffluentWidth, xZ8, yZ8)
                    CoordTool.CalcMove(xCell(1, 4), yCell(1, 4), xCell(1, 4), yCell(1, 4), xCell(1, 1), yCell(1, 1), MKcellANTEffluentWidth, xZ9, yZ9)
                    CoordTool.CalcMove(xCell(1, 3), yCell(1, 3), xCell(1, 3), yCell(1, 3), xCell(1, 2), yCell(1, 2), MKcellANTEffluentWidth, xZ10, yZ10)
                    CoordTool.CalcMove(xZ7, yZ7, xZ7, yZ7, xZ8, yZ8, MKcellANTEffluentWidth + MKcellANTEffluentWidth + MKcellANTEffluentL, xZ5, yS)
                    CoordTool.CalcMove(xZ8, yZ8, xZ8, yZ8, xZ7, yZ7, MKcellANTEffluentWidth + MKcellANTEffluentWidth + MKcellANTEffluentL, xZ6, ye)
                    If MKcellANTNumN2 = 1 Then
                        xA = Math.Sqrt((xZ6 - xZ5) ^ 2 + (ye - yS) ^ 2) / (MKcellANTNumN2 + 1)
                        nd = nd + 1 : CoordTool.CalcMove(xZ5, yS, xZ5, yS, xZ6, ye, xA, xADP(nd), yADP(nd))
                    Else
                        xA = Math.Sqrt((xZ6 - xZ5) ^ 2 + (ye - yS) ^ 2) / (MKcellANTNumN2 - 1)
                        For i1 = 0 To MKcellANTNumN2 - 1
                            nd = nd + 1 : CoordTool.CalcMove(xZ5, yS, xZ5, yS, xZ6, ye, xA * i1, xADP(nd), yADP(nd))
                        Next
                    End If
                    CoordTool.CalcMove(xZ9, yZ9, xZ9, yZ9, xZ10, yZ10, MKcellANTEffluentWidth + MKcellANTEffluentWidth + MKcellANTEffluentL, xZ5, yS)
                    CoordTool.CalcMove(xZ10, yZ10, xZ10, yZ10, xZ9, yZ9, MKcellANTEffluentWidth + MKcellANTEffluentWidth + MKcellANTEffluentL, xZ6, ye)
                    If MKcellANTNumN2 = 1 Then
                        xA = Math.Sqrt((xZ6 - xZ5) ^ 2 + (ye - yS) ^ 2) / (MKcellANTNumN2 + 1)
                        nd = nd + 1 : CoordTool.CalcMove(xZ5, yS, xZ5, yS, xZ6, ye, xA, xADP(nd), yADP(nd))
                    Else
                        xA = Math.Sqrt((xZ6 - xZ5) ^ 2 + (ye - yS) ^ 2) / (MKcellANTNumN2 - 1)
                        For i1 = 0 To MKcellANTNumN2 - 1
                            nd = nd + 1 : CoordTool.CalcMove(xZ5, yS, xZ5, yS, xZ6, ye, xA * i1, xADP(nd), yADP(nd))
                        Next
                    End If
                End If
            Case AxisConstants.alk()
                ' This branch is for an eight-corner cell, and xd1 needs nPoints ≥ 4. The loop
                ' visits i2 = 1, 3, 5, 7 with i1 = i2 − 1, wrapping 0 to 8, so xd1(1..4) are the
                ' midpoints of edges 8-1, 2-3, 4-5 and 6-7.
                ReDim xd1(nPoints) : ReDim yd1(nPoints) : nd = 0
                i2 = 1
                Do
                    i1 = i2 - 1 : If i1 < 1 Then i1 = 8
                    nd = nd + 1 : xd1(nd) = (xCell(1, i2) + xCell(1, i1)) / 2 : yd1(nd) = (yCell(1, i2) + yCell(1, i1)) / 2 : i2 = i2 + 2
                Loop While i2 <= 8
                ' Midpoints 1 and 3 face each other, as do 2 and 4. Each is stepped
                ' MKcellANTEffluentWidth toward its partner, giving four points.
                CoordTool.CalcMove(xd1(1), yd1(1), xd1(1), yd1(1), xd1(3), yd1(3), MKcellANTEffluentWidth, xADP(1), yADP(1)) : CoordTool.CalcMove(xd1(2), yd1(2), xd1(2), yd1(2), xd1(4), yd1(4), MKcellANTEffluentWidth, xADP(2), yADP(2))
                CoordTool.CalcMove(xd1(3), yd1(3), xd1(3), yd1(3), xd1(1), yd1(1), MKcellANTEffluentWidth, xADP(3), yADP(3)) : CoordTool.CalcMove(xd1(4), yd1(4), xd1(4), yd1(4), xd1(2), yd1(2), MKcellANTEffluentWidth, xADP(4), yADP(4))
                Erase xd1 : Erase yd1
            Case AxisConstants.amy()
                ' For points 1 and 2, the midpoint of edge 1-2 is split MKcellANTEntryL toward
                ' each corner. Each split point is then moved MKcellANTEntryWidth +
                ' MKcellANTEffluentL in the direction from node 4 corner 4 to node 4 corner 1.
                xZ1 = (xCell(1, 1) + xCell(1, 2)) / 2 : yZ1 = (yCell(1, 1) + yCell(1, 2)) / 2
                CoordTool.CalcMove(xZ1, yZ1, xZ1, yZ1, xCell(1, 1), yCell(1, 1), MKcellANTEntryL, xMA, yMA)
                CoordTool.CalcMove(xZ1, yZ1, xZ1, yZ1, xCell(1, 2), yCell(1, 2), MKcellANTEntryL, xMB, yMB)
                CoordTool.CalcMove(xMA, yMA, xNode(4, 4), yNode(4, 4), xNode(4, 1), yNode(4, 1), MKcellANTEntryWidth + MKcellANTEffluentL, xADP(1), yADP(1))
                CoordTool.CalcMove(xMB, yMB, xNode(4, 4), yNode(4, 4), xNode(4, 1), yNode(4, 1), MKcellANTEntryWidth + MKcellANTEffluentL, xADP(2), yADP(2))
                ' Edges 3-4 and 5-6 are split the same way: C and A sit on the corner 3 and 4
                ' sides, and D and B on the corner 6 and 5 sides. Each is stepped toward its
                ' partner across the cell (C with D, A with B), giving points 3 to 6.
                xZ1 = (xCell(1, 3) + xCell(1, 4)) / 2 : yZ1 = (yCell(1, 3) + yCell(1, 4)) / 2
                CoordTool.CalcMove(xZ1, yZ1, xZ1, yZ1, xCell(1, 3), yCell(1, 3), MKcellANTEntryL, xC, yC)
                CoordTool.CalcMove(xZ1, yZ1, xZ1, yZ1, xCell(1, 4), yCell(1, 4), MKcellANTEntryL, xA, yA)
                xZ1 = (xCell(1, 5) + xCell(1, 6)) / 2 : yZ1 = (yCell(1, 5) + yCell(1, 6)) / 2
                CoordTool.CalcMove(xZ1, yZ1, xZ1, yZ1, xCell(1, 6), yCell(1, 6), MKcellANTEntryL, xD, yD)
                CoordTool.CalcMove(xZ1, yZ1, xZ1, yZ1, xCell(1, 5), yCell(1, 5), MKcellANTEntryL, xB, yB)
                CoordTool.CalcMove(xC, yC, xC, yC, xD, yD, MKcellANTEntryWidth + MKcellANTEffluentL, xADP(3), yADP(3))
                CoordTool.CalcMove(xA, yA, xA, yA, xB, yB, MKcellANTEntryWidth + MKcellANTEffluentL, xADP(4), yADP(4))
                CoordTool.CalcMove(xD, yD, xD, yD, xC, yC, MKcellANTEntryWidth + MKcellANTEffluentL, xADP(5), yADP(5))
                CoordTool.CalcMove(xB, yB, xB, yB, xA, yA, MKcellANTEntryWidth + MKcellANTEffluentL, xADP(6), yADP(6))
            Case AxisConstants.akw()
                ' This is the same six-point construction as above, but every edge comes from
                ' xNode/yNode (node 4 edge 3-4, node 1 edge 1-2, node 2 edge 4-3). Each final step
                ' is MKcellANTEffluentL alone.
                xZ1 = (xNode(4, 3) + xNode(4, 4)) / 2 : yZ1 = (yNode(4, 3) + yNode(4, 4)) / 2
                CoordTool.CalcMove(xZ1, yZ1, xZ1, yZ1, xNode(4, 3), yNode(4, 3), MKcellANTEntryL, xMA, yMA)
                CoordTool.CalcMove(xZ1, yZ1, xZ1, yZ1, xNode(4, 4), yNode(4, 4), MKcellANTEntryL, xMB, yMB)
                CoordTool.CalcMove(xMA, yMA, xNode(4, 4), yNode(4, 4), xNode(4, 1), yNode(4, 1), MKcellANTEffluentL, xADP(1), yADP(1))
                CoordTool.CalcMove(xMB, yMB, xNode(4, 4), yNode(4, 4), xNode(4, 1), yNode(4, 1), MKcellANTEffluentL, xADP(2), yADP(2))
                xZ1 = (xNode(1, 1) + xNode(1, 2)) / 2 : yZ1 = (yNode(1, 1) + yNode(1, 2)) / 2
                CoordTool.CalcMove(xZ1, yZ1, xZ1, yZ1, xNode(1, 1), yNode(1, 1), MKcellANTEntryL, xC, yC)
                CoordTool.CalcMove(xZ1, yZ1, xZ1, yZ1, xNode(1, 2), yNode(1, 2), MKcellANTEntryL, xA, yA)
                xZ1 = (xNode(2, 4) + xNode(2, 3)) / 2 : yZ1 = (yNode(2, 4) + yNode(2, 3)) / 2
                CoordTool.CalcMove(xZ1, yZ1, xZ1, yZ1, xNode(2, 4), yNode(2, 4), MKcellANTEntryL, xD, yD)
                CoordTool.CalcMove(xZ1, yZ1, xZ1, yZ1, xNode(2, 3), yNode(2, 3), MKcellANTEntryL, xB, yB)
                CoordTool.CalcMove(xC, yC, xC, yC, xD, yD, MKcellANTEffluentL, xADP(3), yADP(3))
                CoordTool.CalcMove(xA, yA, xA, yA, xB, yB, MKcellANTEffluentL, xADP(4), yADP(4))
                CoordTool.CalcMove(xD, yD, xD, yD, xC, yC, MKcellANTEffluentL, xADP(5), yADP(5))
                CoordTool.CalcMove(xB, yB, xB, yB, xA, yA, MKcellANTEffluentL, xADP(6), yADP(6))
            Case AxisConstants.aoj()
                ' MKcellANTLength is replaced by a distance measured on the cell: corners 2-3 or
                ' 1-5, chosen by the sign of BKbr.FX.
                If FileFormat.ColumnStaticData.BKbr.FX < 0 Then
                    MKcellANTLength = Math.Sqrt((xCell(1, 3) - xCell(1, 2)) ^ 2 + (yCell(1, 3) - yCell(1, 2)) ^ 2)
                Else
                    MKcellANTLength = Math.Sqrt((xCell(1, 5) - xCell(1, 1)) ^ 2 + (yCell(1, 5) - yCell(1, 1)) ^ 2)
                End If
                ' xLM is the length left after two widths and two MKcellANTEffluentL. For example,
                ' length 500 with width 40 and MKcellANTEffluentL 60 gives xLM = 500 − 200 = 300.
                xLM = MKcellANTLength - (MKcellANTEntryWidth + MKcellANTEffluentL + MKcellANTEffluentL + MKcellANTEntryWidth)
                ' xNC1 selects the node row. Node 1 gives points 1 and 2 as in akw. Node 3 gives
                ' points 3 and 4 and, stepped a further xLM in the same direction, points 5 and 6.
                ' With the numbers above, points 5 and 6 lie 360 from MA and MB.
                xNC1 = 1 : xZ1 = (xNode(xNC1, 3) + xNode(xNC1, 4)) / 2 : yZ1 = (yNode(xNC1, 3) + yNode(xNC1, 4)) / 2
                CoordTool.CalcMove(xZ1, yZ1, xZ1, yZ1, xNode(xNC1, 4), yNode(xNC1, 4), MKcellANTEntryL, xMA, yMA)
                CoordTool.CalcMove(xZ1, yZ1, xZ1, yZ1, xNode(xNC1, 3), yNode(xNC1, 3), MKcellANTEntryL, xMB, yMB)
                CoordTool.CalcMove(xMA, yMA, xNode(xNC1, 4), yNode(xNC1, 4), xNode(xNC1, 1), yNode(xNC1, 1), MKcellANTEffluentL, xADP(1), yADP(1))
                CoordTool.CalcMove(xMB, yMB, xNode(xNC1, 4), yNode(xNC1, 4), xNode(xNC1, 1), yNode(xNC1, 1), MKcellANTEffluentL, xADP(2), yADP(2))
                xNC1 = 3 : xZ1 = (xNode(xNC1, 3) + xNode(xNC1, 4)) / 2 : yZ1 = (yNode(xNC1, 3) + yNode(xNC1, 4)) / 2
                CoordTool.CalcMove(xZ1, yZ1, xZ1, yZ1, xNode(xNC1, 4), yNode(xNC1, 4), MKcellANTEntryL, xMA, yMA)
                CoordTool.CalcMove(xZ1, yZ1, xZ1, yZ1, xNode(xNC1, 3), yNode(xNC1, 3), MKcellANTEntryL, xMB, yMB)
                CoordTool.CalcMove(xMA, yMA, xNode(xNC1, 4), yNode(xNC1, 4), xNode(xNC1, 1), yNode(xNC1, 1), MKcellANTEffluentL, xADP(3), yADP(3))
                CoordTool.CalcMove(xMB, yMB, xNode(xNC1, 4), yNode(xNC1, 4), xNode(xNC1, 1), yNode(xNC1, 1), MKcellANTEffluentL, xADP(4), yADP(4))
                CoordTool.CalcMove(xMA, yMA, xNode(xNC1, 4), yNode(xNC1, 4), xNode(xNC1, 1), yNode(xNC1, 1), MKcellANTEffluentL + xLM, xADP(5), yADP(5))
                CoordTool.CalcMove(xMB, yMB, xNode(xNC1, 4), yNode(xNC1, 4), xNode(xNC1, 1), yNode(xNC1, 1), MKcellANTEffluentL + xLM, xADP(6), yADP(6))
            Case AxisConstants.aok()
                ' This mirrors aoj with the node rows swapped: node 3 supplies points 1 and 2, and
                ' node 1 supplies points 3 to 6. The measured edge is 1-2 when FY is not negative;
                ' otherwise it runs from corner 4 to corner 3 or 5, chosen by the sign of FX.
                If FileFormat.ColumnStaticData.BKbr.FY < 0 Then
                    If FileFormat.ColumnStaticData.BKbr.FX < 0 Then
                        i1 = 3
                    Else
                        i1 = 5
                    End If
                    MKcellANTLength = Math.Sqrt((xCell(1, 4) - xCell(1, i1)) ^ 2 + (yCell(1, 4) - yCell(1, i1)) ^ 2)
                Else
                    MKcellANTLength = Math.Sqrt((xCell(1, 2) - xCell(1, 1)) ^ 2 + (yCell(1, 2) - yCell(1, 1)) ^ 2)
                End If
                xLM = MKcellANTLength - (MKcellANTEntryWidth + MKcellANTEffluentL + MKcellANTEffluentL + MKcellANTEntryWidth)
                xNC1 = 3 : xZ1 = (xNode(xNC1, 3) + xNode(xNC1, 4)) / 2 : yZ1 = (yNode(xNC1, 3) + yNode(xNC1, 4)) / 2
                CoordTool.CalcMove(xZ1, yZ1, xZ1, yZ1, xNode(xNC1, 4), yNode(xNC1, 4), MKcellANTEntryL, xMA, yMA)
                CoordTool.CalcMove(xZ1, yZ1, xZ1, yZ1, xNode(xNC1, 3), yNode(xNC1, 3), MKcellANTEntryL, xMB, yMB)
                CoordTool.CalcMove(xMA, yMA, xNode(xNC1, 4), yNode(xNC1, 4), xNode(xNC1, 1), yNode(xNC1, 1), MKcellANTEffluentL, xADP(1), yADP(1))
                CoordTool.CalcMove(xMB, yMB, xNode(xNC1, 4), yNode(xNC1, 4), xNode(xNC1, 1), yNode(xNC1, 1), MKcellANTEffluentL, xADP(2), yADP(2))
                xNC1 = 1 : xZ1 = (xNode(xNC1, 3) + xNode(xNC1, 4)) / 2 : yZ1 = (yNode(xNC1, 3) + yNode(xNC1, 4)) / 2
                CoordTool.CalcMove(xZ1, yZ1, xZ1, yZ1, xNode(xNC1, 4), yNode(xNC1, 4), MKcellANTEntryL, xMA, yMA)
                CoordTool.CalcMove(xZ1, yZ1, xZ1, yZ1, xNode(xNC1, 3), yNode(xNC1, 3), MKcellANTEntryL, xMB, yMB)
                CoordTool.CalcMove(xMA, yMA, xNode(xNC1, 4), yNode(xNC1, 4), xNode(xNC1, 1), yNode(xNC1, 1), MKcellANTEffluentL, xADP(3), yADP(3))
                CoordTool.CalcMove(xMB, yMB, xNode(xNC1, 4), yNode(xNC1, 4), xNode(xNC1, 1), yNode(xNC1, 1), MKcellANTEffluentL, xADP(4), yADP(4))
                CoordTool.CalcMove(xMA, yMA, xNode(xNC1, 4), yNode(xNC1, 4), xNode(xNC1, 1), yNode(xNC1, 1), MKcellANTEffluentL + xLM, xADP(5), yADP(5))
                CoordTool.CalcMove(xMB, yMB, xNode(xNC1, 4), yNode(xNC1, 4), xNode(xNC1, 1), yNode(xNC1, 1), MKcellANTEffluentL + xLM, xADP(6), yADP(6))
            Case AxisConstants.vw()
                ' The loop visits edges 1-2, 3-4, 5-6 and 7-8 of an eight-corner cell. Each
                ' midpoint is split MKcellANTEntryL toward its two corners, with column 1 toward
                ' the lower-numbered corner and column 2 toward the higher.
                ReDim xd2(nPoints, 2) : ReDim yd2(nPoints, 2)
                nd = 0 : i1 = 1
                Do
                    i2 = i1 + 1 : nd = nd + 1
                    xZ1 = (xCell(1, i1) + xCell(1, i2)) / 2 : yZ1 = (yCell(1, i1) + yCell(1, i2)) / 2
                    CoordTool.CalcMove(xZ1, yZ1, xZ1, yZ1, xCell(1, i1), yCell(1, i1), MKcellANTEntryL, xd2(nd, 1), yd2(nd, 1))
                    CoordTool.CalcMove(xZ1, yZ1, xZ1, yZ1, xCell(1, i2), yCell(1, i2), MKcellANTEntryL, xd2(nd, 2), yd2(nd, 2))
                    i1 = i1 + 2
                Loop While i1 <= 7
                ' Swapping the ends of edges 3 and 4 changes which column of those edges meets
                ' column 1 and column 2 of edges 1 and 2. The pairing loop below matches ends by
                ' column alone, so it depends on this swap.
                CoordTool.SwapValue(xd2(3, 1), xd2(3, 2)) : CoordTool.SwapValue(yd2(3, 1), yd2(3, 2))
                CoordTool.SwapValue(xd2(4, 1), xd2(4, 2)) : CoordTool.SwapValue(yd2(4, 1), yd2(4, 2))
                nd = 0
                For i1 = 1 To 4
                    Dim iOffset As Integer
                    ' Edges 1 and 2 pair with 3 and 4 (offset +2), and edges 3 and 4 pair with 1
                    ' and 2 (offset −2). Each end moves MKcellANTEntryWidth + MKcellANTEffluentL
                    ' toward its partner, giving eight points in edge order.
                    If i1 < 3 Then iOffset = 2 Else iOffset = -2
                    For i2 = 1 To 2
                        nd = nd + 1
                        CoordTool.CalcMove(xd2(i1, i2), yd2(i1, i2), xd2(i1, i2), yd2(i1, i2), xd2(i1 + iOffset, i2), yd2(i1 + iOffset, i2), MKcellANTEntryWidth + MKcellANTEffluentL, xADP(nd), yADP(nd))
                    Next i2
                Next i1
                Erase xd2 : Erase yd2
        End Select
        ' Every index up to nPoints is passed on, whether or not the branch set it, together with
        ' the shared zLevel and the index as the row to fill. The local point arrays are erased
        ' only after this loop.
        For i1 = 1 To nPoints
            FillLinkPoints(xADP(i1), yADP(i1), zLevel, i1, xLinks, yLinks, zLinks)
        Next i1 : Erase xADP : Erase yADP
    End Sub

End Class
End Namespace
