' Builds per-row point sets for a bolt-and-nut model from base-plate and column values held in the
' FileFormat static records: an eight-point ring around a centre, three variants of a five-point
' outline taken from a four-face corner table, and a vertical link segment. Each Sub writes only
' the row it is given into 2-D arrays the caller owns and passes ByRef, so the caller must size
' them for the row and for columns 0 to 8. The three Refine methods share one pattern. A lookup on
' the signs of BKbr.FX and BKbr.FY picks, for each of five steps, a face, a vertex and its two
' neighbours; the vertex is shifted by ANKE1 along both neighbour lines; and a final test may pull
' one outline point onto a line built from ANKL1, ANKL2 and ANKE2. All planar geometry goes
' through CoordTool.CalcMove, CoordTool.CalcCross and the CalcSub helpers.
Option Strict Off
Option Explicit On
Imports GarroLor
Imports System.Math

Namespace Global.Queries
Partial Friend Class BoltNutBuilder
    ''' <summary>
    ''' Fills pointX/Y/Z(row, 1..8) for one row. It lays out eight ring points 45 degrees apart,
    ''' starting from a point east of (centerX, centerY), and crosses the tangent lines of
    ''' neighbouring ring points through CoordTool.CalcCross. Each stored point gets Z = centerZ.
    ''' Only Type 1 and Type 2 set a start point. For any other Type, startX and startY stay 0, so
    ''' the ring radius becomes the centre's distance from the origin.
    ''' </summary>
    Private Shared Sub FillCornerPoints(ByVal centerX As Double, ByVal centerY As Double, ByVal centerZ As Double, ByVal radius As Double, ByVal row As Integer,
                   ByRef pointX As Double(,), ByRef pointY As Double(,), ByRef pointZ As Double(,))
        Dim edge1 As Double = FileFormat.BasePlateStaticData.ANKE1
        Dim edge2 As Double = FileFormat.BasePlateStaticData.ANKE2

        Dim startX As Double, startY As Double, altX As Double, altY As Double
        Dim ringRadius As Double
        Dim crossResult As Double
        Dim count As Integer
        Dim idx As Integer
        Dim nextIdx As Integer
        Dim stepAngle As Double, baseAngle As Double, angle As Double
        Dim normal1X As Double, normal1Y As Double, normal2X As Double, normal2Y As Double

        ' Both start points keep startY = centerY, so they lie on the same horizontal ray from the
        ' centre. Type 1 gives two radii, radius+ANKE1 and radius+ANKE2. Type 2 gives one radius,
        ' radius+2*ANKE2. Example: centre (0,0), radius 10 and ANKE2 3 under Type 2 give a start
        ' of (16,0).
        Select Case CInt(FileFormat.BasePlateStaticData.Type)
            Case 1
                startX = centerX + radius + edge1
                startY = centerY
                altX = centerX + radius + edge2
                altY = centerY
            Case 2
                startX = centerX + radius + (edge2 + edge2)
                startY = centerY

        End Select

        ' In this declaration As Double applies to all four names, and each array has bounds 0 to
        ' 8; slot 0 is never read or written, as every loop here runs from 1 to 8.
        Dim ringX(8), ringY(8), altRingX(8), altRingY(8) As Double
        ' The ring radius is the start point's distance from the centre, which equals the offset
        ' added to centerX above, e.g. 16 in the Type 2 example.
        ringRadius = Sqrt((startX - centerX) * (startX - centerX) + (startY - centerY) * (startY - centerY))
        count = 8
        ' 360/8 degrees converted to radians: 45 degrees, about 0.7854.
        stepAngle = 360 / count * PI / 180
        ' baseAngle is set from the start point and the centre, so ring point 1 lies at the start
        ' point's direction and the others follow counter-clockwise in 45-degree steps.
        Call CalcSub.AngleFromCentre(baseAngle, startX, startY, centerX, centerY)
        For idx = 1 To count
            angle = baseAngle + (idx - 1) * stepAngle
            ringX(idx) = centerX + ringRadius * Cos(angle)
            ringY(idx) = centerY + ringRadius * Sin(angle)
        Next

        ' Type 1 only: a second ring on the same starting direction at the ANKE2 radius replaces
        ' the odd slots 1, 3, 5 and 7. Points then alternate between the two radii. Example:
        ' radius 10, ANKE1 5 and ANKE2 8 put odd points at 18 and even points at 15.
        If CInt(FileFormat.BasePlateStaticData.Type) = 1 Then
            ringRadius = Sqrt((altX - centerX) * (altX - centerX) + (altY - centerY) * (altY - centerY))
            count = 8
            stepAngle = 360 / count * PI / 180
            Call CalcSub.AngleFromCentre(baseAngle, altX, altY, centerX, centerY)
            For idx = 1 To count
                angle = baseAngle + (idx - 1) * stepAngle
                altRingX(idx) = centerX + ringRadius * Cos(angle)
                altRingY(idx) = centerY + ringRadius * Sin(angle)
            Next
            For idx = 1 To 8 Step 2
                ringX(idx) = altRingX(idx)
                ringY(idx) = altRingY(idx)
            Next
        End If
        ' Each ring point is paired with its successor; nextIdx wraps 8 back to 1, so the last
        ' pair closes the loop.
        For idx = 1 To 8
            nextIdx = idx + 1
            If nextIdx > 8 Then nextIdx = 1
            ' (dy, -dx) is the radius vector turned a quarter turn, so the ring point plus this
            ' vector lies on the circle's tangent there. On an equal-radius ring, neighbouring
            ' tangents 45 degrees apart meet at radius / cos(22.5°), about 1.082 times the radius.
            normal1X = ringY(idx) - centerY
            normal1Y = -(ringX(idx) - centerX)
            normal2X = ringY(nextIdx) - centerY
            normal2Y = -(ringX(nextIdx) - centerX)
            ' startX and startY take the two last argument slots, which the other CalcCross calls
            ' in this class use for the crossing point. The values stored below are whatever those
            ' variables hold after the call. A return of -1 leaves the slot for this idx
            ' unwritten.
            crossResult = CoordTool.CalcCross(ringX(idx), ringY(idx), ringX(idx) + normal1X, ringY(idx) + normal1Y, ringX(nextIdx), ringY(nextIdx), ringX(nextIdx) + normal2X, ringY(nextIdx) + normal2Y, startX, startY)
            If crossResult <> -1 Then
                pointX(row, idx) = startX
                pointY(row, idx) = startY
                pointZ(row, idx) = centerZ
            End If
        Next idx
    End Sub
    ''' <summary>
    ''' Builds a five-point outline in outX/Y/Z(row, 1..5) from cornerX/Y/Z, which are indexed
    ''' (face, vertex) with faces and vertices 1 to 4. It then may move one outline point. Which
    ''' step table applies depends on whether the space-stripped BXShape.KEI equals one of four
    ''' ColumnNames values, and on the signs of BKbr.FX and BKbr.FY. The final adjustment uses face
    ''' 4.
    ''' </summary>
    Private Shared Sub RefineDiagonalEdge(ByVal cornerX As Double(,), ByVal cornerY As Double(,), ByVal cornerZ As Double(,), ByVal row As Integer,
                   ByRef outX As Double(,), ByRef outY As Double(,), ByRef outZ As Double(,))
        Dim edge1 As Double = FileFormat.BasePlateStaticData.ANKE1
        Dim edge2 As Double = FileFormat.BasePlateStaticData.ANKE2
        Dim length1 As Double = FileFormat.BasePlateStaticData.ANKL1
        Dim length2 As Double = FileFormat.BasePlateStaticData.ANKL2

        Dim xShapeName As String = SCLib4.NoSpc(FileFormat.ColumnStaticData.BXShape.KEI)
        Dim yShapeName As String = SCLib4.NoSpc(FileFormat.ColumnStaticData.BYShape.KEI)

        Dim face As Integer
        Dim stepNo As Integer
        Dim vertex As Integer
        Dim towardA As Integer
        Dim towardB As Integer
        Dim flag As Integer
        Dim fromIdx As Integer
        Dim toIdx As Integer
        Dim nextIdx As Integer
        Dim moveX As Double, moveY As Double
        Dim baseX As Double, baseY As Double, tipX As Double, tipY As Double
        Dim crossX As Double, crossY As Double, sideLength As Double, crossDistance As Double
        ' Step n produces outline point n. Face, vertex and neighbours are re-read from the tables
        ' on every pass, but FX and FY do not change inside the loop.
        For stepNo = 1 To 5
            ' Names matching one of these four values use the first four-quadrant table; any other
            ' name falls to the second table below.
            If xShapeName = ColumnNames.amn() _
            OrElse xShapeName = ColumnNames.anl() _
            OrElse xShapeName = ColumnNames.anm() _
            OrElse xShapeName = ColumnNames.ann() Then
                ' A value of exactly 0 counts as non-negative, both here and in every other FX and
                ' FY test in this file.
                If FileFormat.ColumnStaticData.BKbr.FX < 0 Then
                    If FileFormat.ColumnStaticData.BKbr.FY < 0 Then
                        Select Case stepNo
                            Case 1
                                face = 4 : vertex = 3 : towardA = 4 : towardB = 2
                            Case 2
                                face = 4 : vertex = 4 : towardA = 3 : towardB = 1
                            Case 3
                                face = 1 : vertex = 2 : towardA = 3 : towardB = 1
                            Case 4
                                face = 2 : vertex = 3 : towardA = 2 : towardB = 4
                            Case 5
                                face = 2 : vertex = 4 : towardA = 1 : towardB = 3
                        End Select
                        ' flag and the three indices depend only on the branch, not on stepNo, so
                        ' the values left after the loop belong to the branch taken. flag (3 or 4)
                        ' sets the tip direction. fromIdx–toIdx is the outline edge tested, and
                        ' nextIdx is the neighbour used to re-seat toIdx.
                        flag = 4 : fromIdx = 3 : toIdx = 2 : nextIdx = 1
                    Else
                        Select Case stepNo
                            Case 1
                                face = 2 : vertex = 4 : towardA = 1 : towardB = 3
                            Case 2
                                face = 1 : vertex = 1 : towardA = 4 : towardB = 2
                            Case 3
                                face = 4 : vertex = 3 : towardA = 4 : towardB = 2
                            Case 4
                                face = 4 : vertex = 4 : towardA = 3 : towardB = 1
                            Case 5
                                face = 2 : vertex = 3 : towardA = 2 : towardB = 4
                        End Select
                        flag = 3 : fromIdx = 2 : toIdx = 3 : nextIdx = 4
                    End If
                Else
                    If FileFormat.ColumnStaticData.BKbr.FY < 0 Then
                        Select Case stepNo
                            Case 1
                                face = 4 : vertex = 3 : towardA = 4 : towardB = 2
                            Case 2
                                face = 4 : vertex = 4 : towardA = 3 : towardB = 1
                            Case 3
                                face = 1 : vertex = 1 : towardA = 4 : towardB = 2
                            Case 4
                                face = 1 : vertex = 2 : towardA = 3 : towardB = 1
                            Case 5
                                face = 2 : vertex = 3 : towardA = 2 : towardB = 4
                        End Select
                        flag = 3 : fromIdx = 5 : toIdx = 1 : nextIdx = 2
                    Else
                        Select Case stepNo
                            Case 1
                                face = 2 : vertex = 4 : towardA = 1 : towardB = 3
                            Case 2
                                face = 1 : vertex = 1 : towardA = 4 : towardB = 2
                            Case 3
                                face = 1 : vertex = 2 : towardA = 3 : towardB = 1
                            Case 4
                                face = 4 : vertex = 3 : towardA = 4 : towardB = 2
                            Case 5
                                face = 4 : vertex = 4 : towardA = 3 : towardB = 1
                        End Select
                        flag = 4 : fromIdx = 1 : toIdx = 5 : nextIdx = 4
                    End If
                End If
            Else
                ' Second table for the remaining shape names: it tests FY before FX, again
                ' covering four sign quadrants, with its own face and vertex sequences.
                If FileFormat.ColumnStaticData.BKbr.FY < 0 Then
                    If FileFormat.ColumnStaticData.BKbr.FX < 0 Then
                        Select Case stepNo
                            Case 1
                                face = 1 : vertex = 1 : towardA = 2 : towardB = 4
                            Case 2
                                face = 1 : vertex = 2 : towardA = 1 : towardB = 3
                            Case 3
                                face = 2 : vertex = 3 : towardA = 4 : towardB = 2
                            Case 4
                                face = 4 : vertex = 3 : towardA = 2 : towardB = 4
                            Case 5
                                face = 4 : vertex = 4 : towardA = 1 : towardB = 3
                        End Select
                        flag = 3 : fromIdx = 3 : toIdx = 4 : nextIdx = 5
                    Else
                        Select Case stepNo
                            Case 1
                                face = 1 : vertex = 1 : towardA = 2 : towardB = 4
                            Case 2
                                face = 1 : vertex = 2 : towardA = 1 : towardB = 3
                            Case 3
                                face = 4 : vertex = 3 : towardA = 2 : towardB = 4
                            Case 4
                                face = 4 : vertex = 4 : towardA = 1 : towardB = 3
                            Case 5
                                face = 2 : vertex = 4 : towardA = 3 : towardB = 1
                        End Select
                        flag = 4 : fromIdx = 5 : toIdx = 4 : nextIdx = 3
                    End If
                Else
                    If FileFormat.ColumnStaticData.BKbr.FX < 0 Then
                        Select Case stepNo
                            Case 1
                                face = 4 : vertex = 4 : towardA = 1 : towardB = 3
                            Case 2
                                face = 1 : vertex = 2 : towardA = 1 : towardB = 3
                            Case 3
                                face = 2 : vertex = 3 : towardA = 4 : towardB = 2
                            Case 4
                                face = 2 : vertex = 4 : towardA = 3 : towardB = 1
                            Case 5
                                face = 4 : vertex = 3 : towardA = 2 : towardB = 4
                        End Select
                        flag = 4 : fromIdx = 2 : toIdx = 1 : nextIdx = 5
                    Else
                        Select Case stepNo
                            Case 1
                                face = 1 : vertex = 1 : towardA = 2 : towardB = 4
                            Case 2
                                face = 4 : vertex = 3 : towardA = 2 : towardB = 4
                            Case 3
                                face = 4 : vertex = 4 : towardA = 1 : towardB = 3
                            Case 4
                                face = 2 : vertex = 3 : towardA = 4 : towardB = 2
                            Case 5
                                face = 2 : vertex = 4 : towardA = 3 : towardB = 1
                        End Select
                        flag = 3 : fromIdx = 1 : toIdx = 2 : nextIdx = 3
                    End If
                End If
            End If

            ' Each outline point starts at the chosen corner. Its Z is copied here and is not
            ' changed by the planar shifts that follow.
            outX(row, stepNo) = cornerX(face, vertex)
            outY(row, stepNo) = cornerY(face, vertex)
            outZ(row, stepNo) = cornerZ(face, vertex)

            ' In every table entry, towardA and towardB are the two vertices next to vertex in the
            ' 1-2-3-4 cycle. The point is shifted by ANKE1 along the line through towardA and the
            ' vertex, then by ANKE1 along the line through towardB and the vertex. moveX/moveY
            ' hold the point between the two shifts.
            Call CoordTool.CalcMove(outX(row, stepNo), outY(row, stepNo), cornerX(face, towardA), cornerY(face, towardA), cornerX(face, vertex), cornerY(face, vertex), edge1, moveX, moveY)
            Call CoordTool.CalcMove(moveX, moveY, cornerX(face, towardB), cornerY(face, towardB), cornerX(face, vertex), cornerY(face, vertex), edge1, outX(row, stepNo), outY(row, stepNo))
        Next stepNo

        ' sideLength is the 3-D length of the face-4 edge from vertex 3 to vertex 4. Half of it is
        ' stepped from vertex 4 along that edge's line in X/Y. Example: vertices at (0,0,0) and
        ' (40,0,0) give 40 and a step of 20.
        sideLength = Sqrt((cornerX(4, 4) - cornerX(4, 3)) ^ 2 + (cornerY(4, 4) - cornerY(4, 3)) ^ 2 + (cornerZ(4, 4) - cornerZ(4, 3)) ^ 2)
        Call CoordTool.CalcMove(cornerX(4, 4), cornerY(4, 4), cornerX(4, 4), cornerY(4, 4), cornerX(4, 3), cornerY(4, 3), sideLength / 2, moveX, moveY)
        ' The base point is that half-way point shifted by ANKL2 along the line through face-4
        ' vertices 4 and 1.
        Call CoordTool.CalcMove(moveX, moveY, cornerX(4, 4), cornerY(4, 4), cornerX(4, 1), cornerY(4, 1), length2, baseX, baseY)
        ' The tip lies ANKL1+ANKE2 from the base along the 4–3 edge line. The two flags pass those
        ' vertices in opposite order, so flag 3 and flag 4 point the tip in opposite directions
        ' along the same line.
        If flag = 3 Then
            Call CoordTool.CalcMove(baseX, baseY, cornerX(4, 4), cornerY(4, 4), cornerX(4, 3), cornerY(4, 3), length1 + edge2, tipX, tipY)
        Else
            Call CoordTool.CalcMove(baseX, baseY, cornerX(4, 3), cornerY(4, 3), cornerX(4, 4), cornerY(4, 4), length1 + edge2, tipX, tipY)
        End If
        ' Crossing of the base–tip line with the outline edge running from point fromIdx to point
        ' toIdx.
        Call CoordTool.CalcCross(baseX, baseY, tipX, tipY, outX(row, fromIdx), outY(row, fromIdx), outX(row, toIdx), outY(row, toIdx), crossX, crossY)
        crossDistance = Sqrt((crossX - baseX) ^ 2 + (crossY - baseY) ^ 2)
        Dim tipDistance As Double = Sqrt((tipX - baseX) ^ 2 + (tipY - baseY) ^ 2)
        ' If the crossing is nearer the base than the tip, point toIdx moves to where the line
        ' from fromIdx through the tip meets the line toIdx–nextIdx. Example: base (0,0), tip
        ' (30,0), crossing (20,0) gives 20 < 30, so the point is moved; a crossing at (40,0)
        ' leaves it. Only distance is compared, so a crossing behind the base also qualifies.
        ' outZ(row, toIdx) is kept.
        If crossDistance < tipDistance Then
            Call CoordTool.CalcCross(outX(row, fromIdx), outY(row, fromIdx), tipX, tipY, outX(row, toIdx), outY(row, toIdx), outX(row, nextIdx), outY(row, nextIdx), moveX, moveY)
            outX(row, toIdx) = moveX
            outY(row, toIdx) = moveY
        End If
    End Sub
    ''' <summary>
    ''' Runs the same procedure as RefineDiagonalEdge with no shape-name test, and builds the final
    ''' base and tip from face 3 instead of face 4. For each FX and FY quadrant, its flag and
    ''' indices equal those of RefineDiagonalEdge's second table.
    ''' </summary>
    Private Shared Sub RefineLeftEdge(ByVal cornerX As Double(,), ByVal cornerY As Double(,), ByVal cornerZ As Double(,), ByVal row As Integer,
                   ByRef outX As Double(,), ByRef outY As Double(,), ByRef outZ As Double(,))
        Dim edge1 As Double = FileFormat.BasePlateStaticData.ANKE1
        Dim edge2 As Double = FileFormat.BasePlateStaticData.ANKE2
        Dim length1 As Double = FileFormat.BasePlateStaticData.ANKL1
        Dim length2 As Double = FileFormat.BasePlateStaticData.ANKL2

        Dim xShapeName As String = SCLib4.NoSpc(FileFormat.ColumnStaticData.BXShape.KEI)
        Dim yShapeName As String = SCLib4.NoSpc(FileFormat.ColumnStaticData.BYShape.KEI)

        Dim face As Integer
        Dim stepNo As Integer
        Dim vertex As Integer
        Dim towardA As Integer
        Dim towardB As Integer
        Dim flag As Integer
        Dim fromIdx As Integer
        Dim toIdx As Integer
        Dim nextIdx As Integer
        Dim moveX As Double, moveY As Double
        Dim baseX As Double, baseY As Double, tipX As Double, tipY As Double
        Dim crossX As Double, crossY As Double

        ' The quadrant is chosen by FX first, then FY. Steps draw only on faces 1, 2 and 3.
        For stepNo = 1 To 5
            If FileFormat.ColumnStaticData.BKbr.FX < 0 Then
                If FileFormat.ColumnStaticData.BKbr.FY < 0 Then
                    Select Case stepNo
                        Case 1
                            face = 3 : vertex = 3 : towardA = 4 : towardB = 2
                        Case 2
                            face = 3 : vertex = 4 : towardA = 3 : towardB = 1
                        Case 3
                            face = 2 : vertex = 2 : towardA = 3 : towardB = 1
                        Case 4
                            face = 1 : vertex = 3 : towardA = 2 : towardB = 4
                        Case 5
                            face = 1 : vertex = 4 : towardA = 1 : towardB = 3
                    End Select
                    flag = 3 : fromIdx = 3 : toIdx = 4 : nextIdx = 5
                Else
                    Select Case stepNo
                        Case 1
                            face = 1 : vertex = 4 : towardA = 1 : towardB = 3
                        Case 2
                            face = 2 : vertex = 1 : towardA = 4 : towardB = 2
                        Case 3
                            face = 3 : vertex = 3 : towardA = 4 : towardB = 2
                        Case 4
                            face = 3 : vertex = 4 : towardA = 3 : towardB = 1
                        Case 5
                            face = 1 : vertex = 3 : towardA = 2 : towardB = 4
                    End Select
                    flag = 4 : fromIdx = 2 : toIdx = 1 : nextIdx = 5
                End If
            Else
                If FileFormat.ColumnStaticData.BKbr.FY < 0 Then
                    Select Case stepNo
                        Case 1
                            face = 3 : vertex = 3 : towardA = 4 : towardB = 2
                        Case 2
                            face = 3 : vertex = 4 : towardA = 3 : towardB = 1
                        Case 3
                            face = 1 : vertex = 3 : towardA = 2 : towardB = 4
                        Case 4
                            face = 1 : vertex = 4 : towardA = 1 : towardB = 3
                        Case 5
                            face = 2 : vertex = 1 : towardA = 4 : towardB = 2
                    End Select
                    flag = 4 : fromIdx = 5 : toIdx = 4 : nextIdx = 3
                Else
                    Select Case stepNo
                        Case 1
                            face = 2 : vertex = 2 : towardA = 3 : towardB = 1
                        Case 2
                            face = 1 : vertex = 3 : towardA = 2 : towardB = 4
                        Case 3
                            face = 1 : vertex = 4 : towardA = 1 : towardB = 3
                        Case 4
                            face = 3 : vertex = 3 : towardA = 4 : towardB = 2
                        Case 5
                            face = 3 : vertex = 4 : towardA = 3 : towardB = 1
                    End Select
                    flag = 3 : fromIdx = 1 : toIdx = 2 : nextIdx = 3
                End If
            End If

            ' Each outline point starts at the chosen corner, with its Z copied unchanged.
            outX(row, stepNo) = cornerX(face, vertex)
            outY(row, stepNo) = cornerY(face, vertex)
            outZ(row, stepNo) = cornerZ(face, vertex)

            ' Shift by ANKE1 along each of the two edges meeting at the vertex, as in
            ' RefineDiagonalEdge.
            Call CoordTool.CalcMove(outX(row, stepNo), outY(row, stepNo), cornerX(face, towardA), cornerY(face, towardA), cornerX(face, vertex), cornerY(face, vertex), edge1, moveX, moveY)
            Call CoordTool.CalcMove(moveX, moveY, cornerX(face, towardB), cornerY(face, towardB), cornerX(face, vertex), cornerY(face, vertex), edge1, outX(row, stepNo), outY(row, stepNo))
        Next

        ' Steps half the 3-D length of the face-3 edge from vertex 3 to vertex 4, starting at
        ' vertex 4 along that edge's line.
        Call CoordTool.CalcMove(cornerX(3, 4), cornerY(3, 4), cornerX(3, 4), cornerY(3, 4), cornerX(3, 3), cornerY(3, 3), Sqrt((cornerX(3, 4) - cornerX(3, 3)) ^ 2 + (cornerY(3, 4) - cornerY(3, 3)) ^ 2 + (cornerZ(3, 4) - cornerZ(3, 3)) ^ 2) / 2, moveX, moveY)
        ' The base lies ANKL2 from that point along the face-3 line through vertices 4 and 1.
        Call CoordTool.CalcMove(moveX, moveY, cornerX(3, 4), cornerY(3, 4), cornerX(3, 1), cornerY(3, 1), length2, baseX, baseY)
        ' As in RefineDiagonalEdge, flag 3 and flag 4 swap the vertex order and so reverse the tip
        ' direction.
        If flag = 3 Then
            Call CoordTool.CalcMove(baseX, baseY, cornerX(3, 4), cornerY(3, 4), cornerX(3, 3), cornerY(3, 3), length1 + edge2, tipX, tipY)
        Else
            Call CoordTool.CalcMove(baseX, baseY, cornerX(3, 3), cornerY(3, 3), cornerX(3, 4), cornerY(3, 4), length1 + edge2, tipX, tipY)
        End If
        Call CoordTool.CalcCross(baseX, baseY, tipX, tipY, outX(row, fromIdx), outY(row, fromIdx), outX(row, toIdx), outY(row, toIdx), crossX, crossY)
        ' If the base–tip segment meets the fromIdx–toIdx edge before the tip, point toIdx is
        ' re-seated on the line toIdx–nextIdx; only X and Y change.
        If Sqrt((crossX - baseX) ^ 2 + (crossY - baseY) ^ 2) < Sqrt((tipX - baseX) ^ 2 + (tipY - baseY) ^ 2) Then
            Call CoordTool.CalcCross(outX(row, fromIdx), outY(row, fromIdx), tipX, tipY, outX(row, toIdx), outY(row, toIdx), outX(row, nextIdx), outY(row, nextIdx), moveX, moveY)
            outX(row, toIdx) = moveX
            outY(row, toIdx) = moveY
        End If
    End Sub
    ''' <summary>
    ''' Same procedure and same face-3 final adjustment as RefineLeftEdge. The steps that use face 2
    ''' there use face 4 here. Per quadrant, the flag and indices match RefineDiagonalEdge's first
    ''' table, not RefineLeftEdge's.
    ''' </summary>
    Private Shared Sub RefineRightEdge(ByVal cornerX As Double(,), ByVal cornerY As Double(,), ByVal cornerZ As Double(,), ByVal row As Integer,
                   ByRef outX As Double(,), ByRef outY As Double(,), ByRef outZ As Double(,))
        Dim edge1 As Double = FileFormat.BasePlateStaticData.ANKE1
        Dim edge2 As Double = FileFormat.BasePlateStaticData.ANKE2
        Dim length1 As Double = FileFormat.BasePlateStaticData.ANKL1
        Dim length2 As Double = FileFormat.BasePlateStaticData.ANKL2

        Dim xShapeName As String = SCLib4.NoSpc(FileFormat.ColumnStaticData.BXShape.KEI)
        Dim yShapeName As String = SCLib4.NoSpc(FileFormat.ColumnStaticData.BYShape.KEI)

        Dim face As Integer
        Dim stepNo As Integer
        Dim vertex As Integer
        Dim towardA As Integer
        Dim towardB As Integer
        Dim flag As Integer
        Dim fromIdx As Integer
        Dim toIdx As Integer
        Dim nextIdx As Integer
        Dim moveX As Double, moveY As Double
        Dim baseX As Double, baseY As Double, tipX As Double, tipY As Double
        Dim crossX As Double, crossY As Double

        ' Steps draw on faces 1, 3 and 4, picked by FX first, then FY.
        For stepNo = 1 To 5
            If FileFormat.ColumnStaticData.BKbr.FX < 0 Then
                If FileFormat.ColumnStaticData.BKbr.FY < 0 Then
                    Select Case stepNo
                        Case 1
                            face = 3 : vertex = 3 : towardA = 4 : towardB = 2
                        Case 2
                            face = 3 : vertex = 4 : towardA = 3 : towardB = 1
                        Case 3
                            face = 4 : vertex = 1 : towardA = 2 : towardB = 4
                        Case 4
                            face = 1 : vertex = 3 : towardA = 2 : towardB = 4
                        Case 5
                            face = 1 : vertex = 4 : towardA = 1 : towardB = 3
                    End Select
                    flag = 4 : fromIdx = 3 : toIdx = 2 : nextIdx = 1
                Else
                    Select Case stepNo
                        Case 1
                            face = 1 : vertex = 4 : towardA = 1 : towardB = 3
                        Case 2
                            face = 4 : vertex = 2 : towardA = 1 : towardB = 3
                        Case 3
                            face = 3 : vertex = 3 : towardA = 4 : towardB = 2
                        Case 4
                            face = 3 : vertex = 4 : towardA = 3 : towardB = 1
                        Case 5
                            face = 1 : vertex = 3 : towardA = 2 : towardB = 4
                    End Select
                    flag = 3 : fromIdx = 2 : toIdx = 3 : nextIdx = 4
                End If
            Else
                If FileFormat.ColumnStaticData.BKbr.FY < 0 Then
                    Select Case stepNo
                        Case 1
                            face = 3 : vertex = 3 : towardA = 4 : towardB = 2
                        Case 2
                            face = 3 : vertex = 4 : towardA = 3 : towardB = 1
                        Case 3
                            face = 1 : vertex = 3 : towardA = 2 : towardB = 4
                        Case 4
                            face = 1 : vertex = 4 : towardA = 1 : towardB = 3
                        Case 5
                            face = 4 : vertex = 2 : towardA = 1 : towardB = 3
                    End Select
                    flag = 3 : fromIdx = 5 : toIdx = 1 : nextIdx = 2
                Else
                    Select Case stepNo
                        Case 1
                            face = 4 : vertex = 1 : towardA = 2 : towardB = 4
                        Case 2
                            face = 1 : vertex = 3 : towardA = 2 : towardB = 4
                        Case 3
                            face = 1 : vertex = 4 : towardA = 1 : towardB = 3
                        Case 4
                            face = 3 : vertex = 3 : towardA = 4 : towardB = 2
                        Case 5
                            face = 3 : vertex = 4 : towardA = 3 : towardB = 1
                    End Select
                    flag = 4 : fromIdx = 1 : toIdx = 5 : nextIdx = 4
                End If
            End If

            ' Each outline point starts at the chosen corner, and Z stays as copied.
            outX(row, stepNo) = cornerX(face, vertex)
            outY(row, stepNo) = cornerY(face, vertex)
            outZ(row, stepNo) = cornerZ(face, vertex)

            Call CoordTool.CalcMove(outX(row, stepNo), outY(row, stepNo), cornerX(face, towardA), cornerY(face, towardA), cornerX(face, vertex), cornerY(face, vertex), edge1, moveX, moveY)
            Call CoordTool.CalcMove(moveX, moveY, cornerX(face, towardB), cornerY(face, towardB), cornerX(face, vertex), cornerY(face, vertex), edge1, outX(row, stepNo), outY(row, stepNo))
        Next

        ' The base line is built from face 3, exactly as in RefineLeftEdge.
        Call CoordTool.CalcMove(cornerX(3, 4), cornerY(3, 4), cornerX(3, 4), cornerY(3, 4), cornerX(3, 3), cornerY(3, 3), Sqrt((cornerX(3, 4) - cornerX(3, 3)) ^ 2 + (cornerY(3, 4) - cornerY(3, 3)) ^ 2 + (cornerZ(3, 4) - cornerZ(3, 3)) ^ 2) / 2, moveX, moveY)
        Call CoordTool.CalcMove(moveX, moveY, cornerX(3, 4), cornerY(3, 4), cornerX(3, 1), cornerY(3, 1), length2, baseX, baseY)
        ' The tip direction is reversed between flag 3 and flag 4.
        If flag = 3 Then
            Call CoordTool.CalcMove(baseX, baseY, cornerX(3, 4), cornerY(3, 4), cornerX(3, 3), cornerY(3, 3), length1 + edge2, tipX, tipY)
        Else
            Call CoordTool.CalcMove(baseX, baseY, cornerX(3, 3), cornerY(3, 3), cornerX(3, 4), cornerY(3, 4), length1 + edge2, tipX, tipY)
        End If
        Call CoordTool.CalcCross(baseX, baseY, tipX, tipY, outX(row, fromIdx), outY(row, fromIdx), outX(row, toIdx), outY(row, toIdx), crossX, crossY)
        ' Point toIdx is replaced only when the crossing is nearer the base than the tip; outZ is
        ' left as it was.
        If Sqrt((crossX - baseX) ^ 2 + (crossY - baseY) ^ 2) < Sqrt((tipX - baseX) ^ 2 + (tipY - baseY) ^ 2) Then
            Call CoordTool.CalcCross(outX(row, fromIdx), outY(row, fromIdx), tipX, tipY, outX(row, toIdx), outY(row, toIdx), outX(row, nextIdx), outY(row, nextIdx), moveX, moveY)
            outX(row, toIdx) = moveX
            outY(row, toIdx) = moveY
        End If
    End Sub
    ''' <summary>
    ''' Writes one link for the row into slots 0 to 4 when ANKDD is non-zero. Slot 0 holds -1 in X
    ''' and the half diameter in Y. Slots 1 and 2 hold the segment's bottom and top, and slots 3 and
    ''' 4 both hold the point returned by CalcSub.MemberAxes.
    ''' </summary>
    Private Shared Sub FillLinkPoints(ByVal baseX As Double, ByVal baseY As Double, ByVal baseZ As Double, ByVal row As Integer,
                   ByRef outX As Double(,), ByRef outY As Double(,), ByRef outZ As Double(,))
        Dim diameter As Double = FileFormat.BasePlateStaticData.ANKDD
        Dim length As Double = FileFormat.BasePlateStaticData.ANKLL

        Dim bottomX As Double, bottomY As Double, bottomZ As Double
        Dim topX As Double, topY As Double, topZ As Double
        Dim work1X As Double, work1Y As Double, work1Z As Double
        Dim work2X As Double, work2Y As Double, work2Z As Double
        Dim resultX As Double, resultY As Double, resultZ As Double
        ' With a diameter of 0, the row is left exactly as the caller passed it. Example: ANKDD 24
        ' stores 12 in outY(row, 0).
        If diameter <> 0 Then
            outX(row, 0) = -1
            outY(row, 0) = diameter / 2

            ' The segment runs from ANKLL below the base point to a fixed 50 above it. Example:
            ' baseZ 0 and ANKLL 400 give Z -400 and 50.
            bottomX = baseX : bottomY = baseY : bottomZ = baseZ - length
            topX = baseX : topY = baseY : topZ = baseZ + 50
            ' Of MemberAxes' outputs only resultX/Y/Z are stored, and it is given the bottom and
            ' top points just set. Those are written out from their variables after the call.
            Call CalcSub.MemberAxes(bottomX, bottomY, bottomZ, topX, topY, topZ, work1X, work1Y, work1Z, work2X, work2Y, work2Z, resultX, resultY, resultZ)
            outX(row, 1) = bottomX : outY(row, 1) = bottomY : outZ(row, 1) = bottomZ
            outX(row, 2) = topX : outY(row, 2) = topY : outZ(row, 2) = topZ
            outX(row, 3) = resultX : outY(row, 3) = resultY : outZ(row, 3) = resultZ
            outX(row, 4) = resultX : outY(row, 4) = resultY : outZ(row, 4) = resultZ
        End If
    End Sub
End Class
End Namespace
