' Works out two pairs of clearance distances for a pair of shapes from catalog dimensions and
' solid polygon corners, and measures two edge lengths of a solid's first face.
' ComputeSectionDimensions picks one set of catalog records by key and branches on the pattern
' string. For the amy and vw patterns it gathers four-corner point sets and hands them to
' CheckCrossClearance, which crosses two mid-lines and turns the crossing into two distances
' tested against a height. ComputeSolidLengths copies polygon coordinates into tables, passes them
' to ComputeSurfacePatches and reads the corners of the first patch it returns. Inputs come from
' ShapeCatalog or the parameters, and results leave through ByRef arguments.
Imports GarroLor
Imports GarroLor.FileFormat

Namespace Global.Queries
    Partial Friend Class BoltNutBuilder

        ''' <summary>
        ''' Fills XDist1/XDist2 and YDist1/YDist2 from the catalog records chosen by key and from
        ''' corners of pPoly3D. It returns True only when control reaches the final assignment; the
        ''' amn, alx, alk and akw patterns and any failed clearance check leave it False.
        ''' </summary>
        Private Shared Function ComputeSectionDimensions(ByVal key As Integer, ByVal pPoly3D As Polygon3DArrayxStructure.Polygon3DSolid(), _
                            ByRef XDist1 As Double, ByRef XDist2 As Double, ByRef YDist1 As Double, ByRef YDist2 As Double) As Boolean
            ' The result stays False unless the last statement of the function is reached.
            ComputeSectionDimensions = False
            Dim Dist1 As Double
            Dim Dist2 As Double
            Dim Pat As String = ""
            Dim Tosi As String = ""
            Dim kei As String = ""
            Dim HH As Double = 0
            Dim BB As Double = 0
            Dim TW As Double = 0
            Dim TF As Double = 0

            Dim M_kei As String = ""
            Dim M_HH As Double = 0
            Dim M_BB As Double = 0
            Dim M_TW As Double = 0
            Dim M_TF As Double = 0

            ' Key 0 reads the TPat/TXShape/TYShape records and any other key reads the
            ' BPat/BXShape/BYShape records. The X record supplies the first check and the Y record
            ' (M_ prefixed) supplies the second.
            If key = 0 Then
                Pat = SCLib4.NoSpc(ShapeCatalog.TPat)
                kei = SCLib4.NoSpc(ShapeCatalog.TXShape.KEI)
                HH = ShapeCatalog.TXShape.HH
                BB = ShapeCatalog.TXShape.BB
                TW = ShapeCatalog.TXShape.TW
                TF = ShapeCatalog.TXShape.TF

                M_kei = SCLib4.NoSpc(ShapeCatalog.TYShape.KEI)
                M_HH = ShapeCatalog.TYShape.HH
                M_BB = ShapeCatalog.TYShape.BB
                M_TW = ShapeCatalog.TYShape.TW
                M_TF = ShapeCatalog.TYShape.TF
            Else
                Pat = SCLib4.NoSpc(ShapeCatalog.BPat)
                kei = SCLib4.NoSpc(ShapeCatalog.BXShape.KEI)
                HH = ShapeCatalog.BXShape.HH
                BB = ShapeCatalog.BXShape.BB
                TW = ShapeCatalog.BXShape.TW
                TF = ShapeCatalog.BXShape.TF

                M_kei = SCLib4.NoSpc(ShapeCatalog.BYShape.KEI)
                M_HH = ShapeCatalog.BYShape.HH
                M_BB = ShapeCatalog.BYShape.BB
                M_TW = ShapeCatalog.BYShape.TW
                M_TF = ShapeCatalog.BYShape.TF
            End If

            ' Tosi is read from one catalog field whatever the key, and only the vw pattern looks
            ' at it.
            Tosi = ShapeCatalog.TOSI

            ' The outputs are cleared first, so any branch that exits early leaves every distance
            ' it did not set at zero.
            XDist1 = 0
            XDist2 = 0
            YDist1 = 0
            YDist2 = 0

            Dim BaseIdx As Integer = 0

            ' BaseIdx is set only when key is 1, and the choice comes from TPat even though key 1
            ' reads BPat for Pat. For every other key it stays 0, and the polygons used below are
            ' then pPoly3D(3), (5), (6) and (7).
            Select Case key
                Case 1
                    Select Case SCLib4.NoSpc(ShapeCatalog.TPat)
                        Case ColumnNames.amn()
                            BaseIdx = 3
                        Case ColumnNames.alx()
                            BaseIdx = 4
                        Case ColumnNames.alk()
                            BaseIdx = 2
                        Case ColumnNames.amy(), ColumnNames.akw()
                            BaseIdx = 5
                        Case ColumnNames.aoj(), ColumnNames.aok()
                            BaseIdx = 4
                        Case ColumnNames.vw()
                            BaseIdx = 6
                    End Select
            End Select

            ' XA/YA hold the four corners of shape A and XB/YB the four corners of shape B for
            ' each CheckCrossClearance call, using indices 1 to 4.
            Dim QFT0 As Integer
            Dim QFT1 As Integer
            Dim XA As Double()
            Dim YA As Double()
            Dim XB As Double()
            Dim YB As Double()
            Select Case Pat
                ' XDist1 and YDist1 are set only when the matching kei string is non-empty, and
                ' both exits leave the result False.
                Case ColumnNames.amn()
                    If kei <> "" Then
                        XDist1 = HH
                    End If

                    If M_kei = "" Then
                        Exit Function
                    End If

                    YDist1 = M_HH
                    Exit Function

                ' The alx and alk patterns return False with all four distances still zero.
                Case ColumnNames.alx()
                    Exit Function

                Case ColumnNames.alk()
                    Exit Function

                ' The distances here are the full heights of the two records, and the result stays
                ' False.
                Case ColumnNames.akw()
                    XDist1 = HH
                    YDist1 = M_HH
                    Exit Function

                ' Example: HH = 300 and M_BB = 200 give 100, then XDist2 = 200, and the final
                ' values are XDist1 = 200, XDist2 = 0 and YDist1 = M_HH. This case falls through
                ' to return True.
                Case ColumnNames.aoj()
                    XDist1 = M_BB / 2
                    XDist2 = HH - XDist1
                    YDist1 = M_HH
                    XDist1 = XDist2
                    XDist2 = 0

                ' Example: BB = 150 and M_HH = 400 give YDist2 = 325, and the final values are
                ' YDist1 = 325, YDist2 = 0 and XDist1 = HH. The result is True.
                Case ColumnNames.aok()
                    YDist1 = BB / 2
                    YDist2 = M_HH - YDist1
                    XDist1 = HH
                    YDist1 = YDist2
                    YDist2 = 0

                ' Each record counts only if its kei is one of amn, anl, anm or ann. The X record
                ' is checked first, and then the Y record with the same two polygons.
                Case ColumnNames.amy()
                    If kei = ColumnNames.amn() OrElse kei = ColumnNames.anl() OrElse kei = ColumnNames.anm() OrElse kei = ColumnNames.ann() Then
                        YDist1 = M_HH

                        ' New Double(4) makes indices 0 to 4. Index 0 is never written or read.
                        XA = New Double(4) {}
                        YA = New Double(4) {}
                        XB = New Double(4) {}
                        YB = New Double(4) {}

                        ' Key 0 takes points 1 to 4 of each polygon. Any other key takes points 5
                        ' to 8, shifted down by 4, so those polygons must hold at least eight
                        ' points.
                        If key = 0 Then
                            QFT0 = BaseIdx + 3
                            For i As Integer = 1 To 4
                                XA(i) = pPoly3D(QFT0).Points(i).x
                                YA(i) = pPoly3D(QFT0).Points(i).y
                            Next
                            QFT1 = BaseIdx + 5
                            For i As Integer = 1 To 4
                                XB(i) = pPoly3D(QFT1).Points(i).x
                                YB(i) = pPoly3D(QFT1).Points(i).y
                            Next
                        Else
                            QFT0 = BaseIdx + 3
                            For i As Integer = 5 To 8
                                XA(i - 4) = pPoly3D(QFT0).Points(i).x
                                YA(i - 4) = pPoly3D(QFT0).Points(i).y
                            Next
                            QFT1 = BaseIdx + 5
                            For i As Integer = 5 To 8
                                XB(i - 4) = pPoly3D(QFT1).Points(i).x
                                YB(i - 4) = pPoly3D(QFT1).Points(i).y
                            Next
                        End If

                        ' A failed check returns False, but YDist1 has already been set to M_HH.
                        If CheckCrossClearance(HH, TF, XA, YA, XB, YB, Dist1, Dist2) = False Then
                            Exit Function
                        End If
                        XDist1 = Dist1
                        XDist2 = Dist2

                    End If

                    ' When the Y record is not in the accepted set, Exit Select skips the second
                    ' check and the function returns True with only the X results.
                    If M_kei <> ColumnNames.amn() AndAlso M_kei <> ColumnNames.anl() AndAlso M_kei <> ColumnNames.anm() AndAlso M_kei <> ColumnNames.ann() Then
                        Exit Select
                    End If

                    ' This overwrites the XDist1 from the first check with HH, while XDist2 keeps
                    ' Dist2 from that check.
                    XDist1 = HH

                    XA = New Double(4) {}
                    YA = New Double(4) {}
                    XB = New Double(4) {}
                    YB = New Double(4) {}

                    If key = 0 Then
                        QFT0 = BaseIdx + 3
                        For i As Integer = 1 To 4
                            XA(i) = pPoly3D(QFT0).Points(i).x
                            YA(i) = pPoly3D(QFT0).Points(i).y
                        Next
                        QFT1 = BaseIdx + 5
                        For i As Integer = 1 To 4
                            XB(i) = pPoly3D(QFT1).Points(i).x
                            YB(i) = pPoly3D(QFT1).Points(i).y
                        Next
                    Else
                        QFT0 = BaseIdx + 3
                        For i As Integer = 5 To 8
                            XA(i - 4) = pPoly3D(QFT0).Points(i).x
                            YA(i - 4) = pPoly3D(QFT0).Points(i).y
                        Next
                        QFT1 = BaseIdx + 5
                        For i As Integer = 5 To 8
                            XB(i - 4) = pPoly3D(QFT1).Points(i).x
                            YB(i - 4) = pPoly3D(QFT1).Points(i).y
                        Next
                    End If

                    ' The polygons are the same ones used in the first check, but the Y record's
                    ' height and thickness are tested.
                    If CheckCrossClearance(M_HH, M_TF, XA, YA, XB, YB, Dist1, Dist2) = False Then
                        Exit Function
                    End If
                    YDist1 = Dist1
                    YDist2 = Dist2

                ' The vw pattern runs two checks, one for X and one for Y. Which polygons make up
                ' A and B depends on whether Tosi equals ColumnNames.Њ().
                Case ColumnNames.vw()
                    If Tosi = ColumnNames.Њ() Then

                        XA = New Double(4) {}
                        YA = New Double(4) {}
                        XB = New Double(4) {}
                        YB = New Double(4) {}

                        If key = 0 Then
                            QFT0 = BaseIdx + 3
                            For i As Integer = 1 To 4
                                XA(i) = pPoly3D(QFT0).Points(i).x
                                YA(i) = pPoly3D(QFT0).Points(i).y
                            Next
                            ' B is pieced together from two polygons: corners 1 and 2 from
                            ' BaseIdx+6 and corners 3 and 4 from BaseIdx+7, or corners 5–6 and 7–8
                            ' when key is not 0.
                            QFT1 = BaseIdx + 6
                            For i As Integer = 1 To 2
                                XB(i) = pPoly3D(QFT1).Points(i).x
                                YB(i) = pPoly3D(QFT1).Points(i).y
                            Next
                            QFT1 = BaseIdx + 7
                            For i As Integer = 3 To 4
                                XB(i) = pPoly3D(QFT1).Points(i).x
                                YB(i) = pPoly3D(QFT1).Points(i).y
                            Next
                        Else
                            QFT0 = BaseIdx + 3
                            For i As Integer = 5 To 8
                                XA(i - 4) = pPoly3D(QFT0).Points(i).x
                                YA(i - 4) = pPoly3D(QFT0).Points(i).y
                            Next
                            QFT1 = BaseIdx + 6
                            For i As Integer = 5 To 6
                                XB(i - 4) = pPoly3D(QFT1).Points(i).x
                                YB(i - 4) = pPoly3D(QFT1).Points(i).y
                            Next
                            QFT1 = BaseIdx + 7
                            For i As Integer = 7 To 8
                                XB(i - 4) = pPoly3D(QFT1).Points(i).x
                                YB(i - 4) = pPoly3D(QFT1).Points(i).y
                            Next
                        End If

                        If CheckCrossClearance(HH, TF, XA, YA, XB, YB, Dist1, Dist2) = False Then
                            Exit Function
                        End If
                        XDist1 = Dist1
                        XDist2 = Dist2

                        ' For the Y check the roles are swapped. The combined 6/7 corner set
                        ' becomes A, and polygon BaseIdx+3 becomes B.
                        XA = New Double(4) {}
                        YA = New Double(4) {}
                        XB = New Double(4) {}
                        YB = New Double(4) {}

                        If key = 0 Then
                            QFT0 = BaseIdx + 6
                            For i As Integer = 1 To 2
                                XA(i) = pPoly3D(QFT0).Points(i).x
                                YA(i) = pPoly3D(QFT0).Points(i).y
                            Next
                            QFT0 = BaseIdx + 7
                            For i As Integer = 3 To 4
                                XA(i) = pPoly3D(QFT0).Points(i).x
                                YA(i) = pPoly3D(QFT0).Points(i).y
                            Next
                            QFT1 = BaseIdx + 3
                            For i As Integer = 1 To 4
                                XB(i) = pPoly3D(QFT1).Points(i).x
                                YB(i) = pPoly3D(QFT1).Points(i).y
                            Next
                        Else
                            QFT0 = BaseIdx + 6
                            For i As Integer = 5 To 6
                                XA(i - 4) = pPoly3D(QFT0).Points(i).x
                                YA(i - 4) = pPoly3D(QFT0).Points(i).y
                            Next
                            QFT0 = BaseIdx + 7
                            For i As Integer = 7 To 8
                                XA(i - 4) = pPoly3D(QFT0).Points(i).x
                                YA(i - 4) = pPoly3D(QFT0).Points(i).y
                            Next
                            QFT1 = BaseIdx + 3
                            For i As Integer = 5 To 8
                                XB(i - 4) = pPoly3D(QFT1).Points(i).x
                                YB(i - 4) = pPoly3D(QFT1).Points(i).y
                            Next
                        End If

                        If CheckCrossClearance(M_HH, M_TF, XA, YA, XB, YB, Dist1, Dist2) = False Then
                            Exit Function
                        End If
                        YDist1 = Dist1
                        YDist2 = Dist2

                    Else

                        ' In this branch polygon BaseIdx+3 shares A with BaseIdx+7, and polygon
                        ' BaseIdx+6 is the whole of B.
                        XA = New Double(4) {}
                        YA = New Double(4) {}
                        XB = New Double(4) {}
                        YB = New Double(4) {}

                        If key = 0 Then
                            QFT0 = BaseIdx + 3
                            For i As Integer = 1 To 2
                                XA(i) = pPoly3D(QFT0).Points(i).x
                                YA(i) = pPoly3D(QFT0).Points(i).y
                            Next
                            QFT0 = BaseIdx + 7
                            For i As Integer = 3 To 4
                                XA(i) = pPoly3D(QFT0).Points(i).x
                                YA(i) = pPoly3D(QFT0).Points(i).y
                            Next
                            QFT1 = BaseIdx + 6
                            For i As Integer = 1 To 4
                                XB(i) = pPoly3D(QFT1).Points(i).x
                                YB(i) = pPoly3D(QFT1).Points(i).y
                            Next
                        Else
                            QFT0 = BaseIdx + 3
                            For i As Integer = 5 To 6
                                XA(i - 4) = pPoly3D(QFT0).Points(i).x
                                YA(i - 4) = pPoly3D(QFT0).Points(i).y
                            Next
                            QFT0 = BaseIdx + 7
                            For i As Integer = 7 To 8
                                XA(i - 4) = pPoly3D(QFT0).Points(i).x
                                YA(i - 4) = pPoly3D(QFT0).Points(i).y
                            Next
                            QFT1 = BaseIdx + 6
                            For i As Integer = 5 To 8
                                XB(i - 4) = pPoly3D(QFT1).Points(i).x
                                YB(i - 4) = pPoly3D(QFT1).Points(i).y
                            Next
                        End If

                        If CheckCrossClearance(HH, TF, XA, YA, XB, YB, Dist1, Dist2) = False Then
                            Exit Function
                        End If
                        XDist1 = Dist1
                        XDist2 = Dist2

                        ' For the Y check, polygon BaseIdx+6 becomes A and the 3/7 combination
                        ' becomes B.
                        XA = New Double(4) {}
                        YA = New Double(4) {}
                        XB = New Double(4) {}
                        YB = New Double(4) {}

                        If key = 0 Then
                            QFT0 = BaseIdx + 6
                            For i As Integer = 1 To 4
                                XA(i) = pPoly3D(QFT0).Points(i).x
                                YA(i) = pPoly3D(QFT0).Points(i).y
                            Next
                            QFT1 = BaseIdx + 3
                            For i As Integer = 1 To 2
                                XB(i) = pPoly3D(QFT1).Points(i).x
                                YB(i) = pPoly3D(QFT1).Points(i).y
                            Next
                            QFT1 = BaseIdx + 7
                            For i As Integer = 3 To 4
                                XB(i) = pPoly3D(QFT1).Points(i).x
                                YB(i) = pPoly3D(QFT1).Points(i).y
                            Next
                        Else
                            QFT0 = BaseIdx + 6
                            For i As Integer = 5 To 8
                                XA(i - 4) = pPoly3D(QFT0).Points(i).x
                                YA(i - 4) = pPoly3D(QFT0).Points(i).y
                            Next
                            QFT1 = BaseIdx + 3
                            For i As Integer = 5 To 6
                                XB(i - 4) = pPoly3D(QFT1).Points(i).x
                                YB(i - 4) = pPoly3D(QFT1).Points(i).y
                            Next
                            QFT1 = BaseIdx + 7
                            For i As Integer = 7 To 8
                                XB(i - 4) = pPoly3D(QFT1).Points(i).x
                                YB(i - 4) = pPoly3D(QFT1).Points(i).y
                            Next
                        End If

                        If CheckCrossClearance(M_HH, M_TF, XA, YA, XB, YB, Dist1, Dist2) = False Then
                            Exit Function
                        End If
                        YDist1 = Dist1
                        YDist2 = Dist2

                    End If

            End Select

            ' Only the amy, aoj, aok and vw patterns get here, and so does any Pat that matches no
            ' case.
            ComputeSectionDimensions = True
        End Function

        ''' <summary>
        ''' Crosses the mid-line of quadrilateral A with the mid-line of B. It returns in Dist1 and
        ''' Dist2 the whole-unit distances from A's two edge midpoints to the crossing, each
        ''' increased by Thickness. It succeeds only if their sum fits within Height.
        ''' </summary>
        Private Shared Function CheckCrossClearance(ByVal Height As Double, ByVal Thickness As Double, ByVal XA As Double(), ByVal YA As Double(), ByVal XB As Double(), ByVal YB As Double(), ByRef Dist1 As Double, ByRef Dist2 As Double) As Boolean
            CheckCrossClearance = False
            ' Each mid-line joins the midpoint of corners 1–2 to the midpoint of corners 3–4, so
            ' only x and y are used. The arrays must have indices 1 to 4 filled.
            Dim P1 As Double = (XA(1) + XA(2)) / 2
            Dim Q1 As Double = (YA(1) + YA(2)) / 2
            Dim P2 As Double = (XA(3) + XA(4)) / 2
            Dim Q2 As Double = (YA(3) + YA(4)) / 2
            Dim P3 As Double = (XB(1) + XB(2)) / 2
            Dim Q3 As Double = (YB(1) + YB(2)) / 2
            Dim P4 As Double = (XB(3) + XB(4)) / 2
            Dim Q4 As Double = (YB(3) + YB(4)) / 2

            Dim x As Double
            Dim y As Double
            ' CalcCross writes the crossing into x and y. A return of -1 ends the check as failed.
            Dim KSIN As Integer = GarroLor.CoordTool.CalcCross(P1, Q1, P2, Q2, P3, Q3, P4, Q4, x, y)
            If KSIN = -1 Then
                Exit Function
            End If

            ' Any runtime error in the distance and sum steps below is collected in EZ rather than
            ' raised, and it turns into a False result.
            On Error Resume Next
            Err.Clear()
            Dim app As Double
            Dim abp As Double
            Dim EZ As Boolean = False

            ' Int drops the fraction, so for example 40.7 becomes 40.
            app = Int(GarroLor.CoordTool.PointPointDist(P1, Q1, x, y))
            abp = Int(GarroLor.CoordTool.PointPointDist(P2, Q2, x, y))

            ' Calling SwapValue when app is larger puts the smaller distance in Dist1.
            If app > abp Then
                GarroLor.CoordTool.SwapValue(app, abp)
            End If

            ' Example: distances 40.7 and 120.2 with Thickness 12 give Dist1 = 52 and Dist2 = 132.
            Dist1 = app + Thickness
            Dist2 = abp + Thickness
            If Err.Number <> 0 Then
                EZ = True
            End If
            On Error GoTo 0

            If EZ = True Then
                Exit Function
            End If

            ' Continuing the example, Height 200 passes because 184 ≤ 200, while Height 180 fails.
            ' Dist1 and Dist2 are already written when this returns False.
            If Height < (Dist1 + Dist2) Then
                Exit Function
            End If

            CheckCrossClearance = True
        End Function

        ''' <summary>
        ''' Sets BB and HH to the lengths of the first two edges of the first patch that
        ''' ComputeSurfacePatches builds from pPoly3D. Polygon 0 is not used.
        ''' </summary>
        Private Shared Sub ComputeSolidLengths(ByVal pPoly3D() As Polygon3DArrayxStructure.Polygon3DSolid, ByRef BB As Double, ByRef HH As Double)
            ' When there is no polygon at index 1 or above, both lengths come back as 0.
            If UBound(pPoly3D) < 1 Then
                BB = 0
                HH = 0
            Else
                ' Each table row has columns 0 to 8. Column 0 holds PointNum or PointFlag, and
                ' columns 1 to 8 hold the coordinates, so no polygon may have a Points upper bound
                ' above 8.
                Dim Nam(UBound(pPoly3D), 8) As Double
                Dim flag(UBound(pPoly3D), 8) As Double
                Dim Z(UBound(pPoly3D), 8) As Double
                ' Row 0 of each table stays zero. Nam takes x, flag takes y and Z takes z, and Z's
                ' column 0 is left at 0.
                For i As Integer = 1 To UBound(pPoly3D)
                    Nam(i, 0) = pPoly3D(i).PointNum
                    flag(i, 0) = pPoly3D(i).PointFlag
                    For ii As Integer = 1 To UBound(pPoly3D(i).Points)
                        Nam(i, ii) = pPoly3D(i).Points(ii).x
                        flag(i, ii) = pPoly3D(i).Points(ii).y
                        Z(i, ii) = pPoly3D(i).Points(ii).z
                    Next
                Next

                ' The code after the call reads row 1 and columns 0 to 4, so ComputeSurfacePatches
                ' must hand back arrays at least that large.
                Dim JXJ2 As Double(,) = New Double(0, 0) {}
                Dim JYJ2 As Double(,) = New Double(0, 0) {}
                Dim JZJ2 As Double(,) = New Double(0, 0) {}
                Call ComputeSurfacePatches(Nam, flag, Z, JXJ2, JYJ2, JZJ2)

                Dim Row As Integer = 1

                ' A -1 in column 0 of row 1 sends both outputs to TXShape.HH, whatever the key the
                ' caller used.
                If JXJ2(Row, 0) = -1 Then
                    HH = ShapeCatalog.TXShape.HH
                    BB = HH
                    Exit Sub
                End If

                Dim j As Integer = 0

                ' With j = 0, columns 1 to 4 hold the patch's four corners in order.
                Dim X1 = JXJ2(Row, 1 + j * 4)
                Dim Y1 = JYJ2(Row, 1 + j * 4)
                Dim Z1 = JZJ2(Row, 1 + j * 4)
                Dim X2 = JXJ2(Row, 2 + j * 4)
                Dim Y2 = JYJ2(Row, 2 + j * 4)
                Dim Z2 = JZJ2(Row, 2 + j * 4)
                Dim X3 = JXJ2(Row, 3 + j * 4)
                Dim Y3 = JYJ2(Row, 3 + j * 4)
                Dim Z3 = JZJ2(Row, 3 + j * 4)
                Dim X4 = JXJ2(Row, 4 + j * 4)
                Dim Y4 = JYJ2(Row, 4 + j * 4)
                Dim Z4 = JZJ2(Row, 4 + j * 4)

                ' Example: corners (0,0,0), (100,0,0) and (100,0,250) give BB = 100 from corner 1
                ' to corner 2.
                BB = Math.Sqrt(Math.Pow(X2 - X1, 2) + Math.Pow(Y2 - Y1, 2) + Math.Pow(Z2 - Z1, 2))

                ' HH is the length from corner 2 to corner 3, which is 250 in the same example.
                HH = Math.Sqrt(Math.Pow(X3 - X2, 2) + Math.Pow(Y3 - Y2, 2) + Math.Pow(Z3 - Z2, 2))

            End If
        End Sub

    End Class
End Namespace
