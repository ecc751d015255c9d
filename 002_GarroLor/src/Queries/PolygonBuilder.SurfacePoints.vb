' Moves layer point pairs that match given surface points onto the side faces of the 8-cornered
' records of matching polygons, and tests whether layer points leave a straight line.
' AdjustSurfacePoints works in three passes. It first finds the layer pair behind each surface
' point, then clips lines through neighbouring nodes against the records' side faces, and last
' writes the moved pairs back into xs, ys and zs. In every row, column 0 holds a point count, and
' the first half of the points is paired with the second half. HasDeviatedPoint reads the same row
' layout.
Imports GarroLor
Imports System.Data.SQLite
Imports SCLib4
Imports System.Math
Imports GarroLor.CoordTool
Namespace Global.Queries
Partial Friend Class PolygonBuilder
    ''' <summary>
    ''' otherPoints and fromPoints are 1-based, so node numbers 1..nodeCount from nodeIndexes index
    ''' them directly. haiRecs and nodeIndexes are read from index 1, so index 0 is skipped. Width
    ''' and height are not read in this body.
    ''' </summary>
    Private Shared Sub AdjustSurfacePoints(ByVal haiRecs As Integer(), ByVal nodeIndexes As Integer(), ByVal surfacePoints As Point3D(), ByVal width As Double, ByVal moveLength As Double, ByVal height As Double, ByVal layerCount As Integer, ByRef xs As Double(,), ByRef ys As Double(,), ByRef zs As Double(,))
        ' A surface point that matches no layer pair keeps its own coordinates in both arrays, so
        ' the later passes treat it as a zero-length pair.
        Dim otherPoints(UBound(surfacePoints) + 1) As Point3D 'others
        Dim fromPoints(UBound(surfacePoints) + 1) As Point3D 'from
        Dim pointMap(UBound(xs, 1), UBound(xs, 2)) As Integer

        For i = 0 To UBound(surfacePoints)
            otherPoints(i + 1) = New Point3D(surfacePoints(i))
            fromPoints(i + 1) = New Point3D(surfacePoints(i))

            For j = 1 To layerCount Step 1
                ' Column 0 holds the row's point count, and point p is paired with point p + k1.
                ' For example, a count of 8 gives k1 = 4, pairing 1 with 5 through 4 with 8.
                Dim k1 As Integer = CInt(xs(j, 0) / 2)
                For pointIndex = 1 To k1 Step 1
                    Dim tmppn As New Point3D
                    ' CalcMove3D is given the pair and moveLength, and it writes tmppn. A surface
                    ' point is linked to this pair only if tmppn lands on it.
                    CalcMove3D(xs(j, pointIndex), ys(j, pointIndex), zs(j, pointIndex), xs(j, pointIndex), ys(j, pointIndex), zs(j, pointIndex), xs(j, pointIndex + k1), ys(j, pointIndex + k1), zs(j, pointIndex + k1), moveLength, tmppn.x, tmppn.y, tmppn.z)
                    ' If several pairs hit the same surface point, the last one found in layer
                    ' order wins.
                    If PointPointDist3D(surfacePoints(i), tmppn) < 0.000001 Then
                        otherPoints(i + 1) = New Point3D(xs(j, pointIndex), ys(j, pointIndex), zs(j, pointIndex))
                        fromPoints(i + 1) = New Point3D(xs(j, pointIndex + k1), ys(j, pointIndex + k1), zs(j, pointIndex + k1))
                        pointMap(j, pointIndex) = i + 1
                        pointMap(j, pointIndex + k1) = i + 1
                    End If
                Next
            Next
        Next
        ' Each haiRecs entry names its polygon. nodeIndexes(i) is the node whose two neighbouring
        ' lines are clipped.
        For i = 1 To UBound(haiRecs)
            Dim nodeCount = UBound(surfacePoints) + 1
            Dim node11 As Integer = nodeIndexes(i)
            Dim node12 As Integer = nodeIndexes(i) - 1
            Dim node21 As Integer = nodeIndexes(i) + 1
            Dim node22 As Integer = nodeIndexes(i) + 2
            ' Neighbours wrap around the closed node ring. With nodeCount = 5 and node11 = 5,
            ' node12 is 4, node21 is 1 and node22 is 2. With node11 = 1, node12 becomes 5.
            If node12 < 1 Then
                node12 = nodeCount
            End If
            If node21 > nodeCount Then
                node21 = node21 - nodeCount
            End If
            If node22 > nodeCount Then
                node22 = node22 - nodeCount
            End If
            ' The first polygon whose HaiRec matches is used. If none matches, jj stays 0 and the
            ' entry is skipped.
            Dim jj = 0
            For j = 1 To Poly3D.PolygonMax
                If JobData.PolygonArray(j).HaiRec = haiRecs(i) Then
                    jj = j
                    Exit For
                End If
            Next
            If jj > 0 Then
                Select Case JobData.PolygonArray(jj).LineID
                    Case 2302
                        Dim pointx(0, 0) As Double
                        Dim pointy(0, 0) As Double
                        Dim pointz(0, 0) As Double
                        SetDataClass.SetPolygonPoint(JobData.PolygonArray(jj), pointx, pointy, pointz)
                        ' Records run in order, and each one starts from points already moved by
                        ' earlier records. Reordering them can change the result.
                        For j = 1 To UBound(pointx)
                            Dim vs(8) As Point3D
                            ' A -1 in column 0 marks a record given by two points and an angle in
                            ' pointy(j, 0); SquareBoxCorners builds its 8 corners from these.
                            ' Otherwise the 8 corners are stored directly.
                            If pointx(j, 0) = -1 Then
                                Dim th As Double = pointy(j, 0)
                                Dim p0 As New Point3D(pointx(j, 1), pointy(j, 1), pointz(j, 1))
                                Dim p1 As New Point3D(pointx(j, 2), pointy(j, 2), pointz(j, 2))
                                Call CalcSub.SquareBoxCorners(p0, p1, th, vs)

                            Else

                                For k2 = 1 To 8 Step 1
                                    vs(k2) = New Point3D(pointx(j, k2), pointy(j, k2), pointz(j, k2))
                                Next
                            End If
                            ' Cases 1 and 3 move node11 along the line toward node12. Cases 2 and
                            ' 4 move node21 along the line toward node22. wp2 stays fixed and only
                            ' wp1's slot is overwritten.
                            For k1 = 1 To 4 Step 1
                                Dim wp1 As New Point3D
                                Dim wp2 As New Point3D
                                Select Case k1
                                    Case 1
                                        wp1 = New Point3D(otherPoints(node11))
                                        wp2 = New Point3D(otherPoints(node12))
                                    Case 2
                                        wp1 = New Point3D(otherPoints(node21))
                                        wp2 = New Point3D(otherPoints(node22))
                                    Case 3
                                        wp1 = New Point3D(fromPoints(node11))
                                        wp2 = New Point3D(fromPoints(node12))
                                    Case 4
                                        wp1 = New Point3D(fromPoints(node21))
                                        wp2 = New Point3D(fromPoints(node22))
                                End Select
                                ' If no face is hit, tmppn2 stays at wp1, so the point written
                                ' back is unchanged.
                                Dim tmpdist = Double.MaxValue
                                Dim tmppn2 = New Point3D(wp1)

                                ' Corners 1 to 4 and 5 to 8 form two rings. Each case joins one
                                ' edge of the first ring with the matching edge of the second
                                ' ring, giving the four side faces; the two ring faces are never
                                ' tested.
                                For k3 = 1 To 4
                                    Dim p1, p2, p3, p4 As Integer
                                    Select Case k3
                                        Case 1
                                            p1 = 1
                                            p2 = 2
                                            p3 = 6
                                            p4 = 5
                                        Case 2
                                            p1 = 2
                                            p2 = 3
                                            p3 = 7
                                            p4 = 6
                                        Case 3
                                            p1 = 3
                                            p2 = 4
                                            p3 = 8
                                            p4 = 7
                                        Case 4
                                            p1 = 4
                                            p2 = 1
                                            p3 = 5
                                            p4 = 8
                                    End Select
                                    ' Each corner is added to the box r with a 0.000001 tolerance.
                                    ' The fourth corner p4 only widens this box, since the plane
                                    ' is built from three corners.
                                    Dim r As New BoundingBox3D
                                    MinMax3D(vs(p1), 0.000001, r)
                                    MinMax3D(vs(p2), 0.000001, r)
                                    MinMax3D(vs(p3), 0.000001, r)
                                    MinMax3D(vs(p4), 0.000001, r)
                                    Dim w As New Plane3D(vs(p1), vs(p2), vs(p3))
                                    Dim c1 As New Point3D
                                    Dim c As Integer = CalcCrossLinePlane(wp1, wp2, w, c1)
                                    ' CalcCrossLinePlane returns -1 when no crossing is found.
                                    ' Otherwise c1 holds the crossing of the infinite line through
                                    ' wp1 and wp2 with the face plane.
                                    If c <> -1 Then
                                        ' Only X and Y are tested against the box, so a crossing
                                        ' above or below the face in Z still counts.
                                        If r.Xmin <= c1.x And c1.x <= r.Xmax And r.Ymin <= c1.y And c1.y <= r.Ymax Then
                                            Dim tmpdp2 = PointPointDist3D(wp2, c1)
                                            ' Of the faces crossed, the one nearest the fixed end
                                            ' wp2 wins.
                                            If tmpdist > tmpdp2 Then
                                                tmpdist = tmpdp2
                                                tmppn2 = New Point3D(c1)
                                            End If
                                        End If
                                    End If
                                Next
                                Select Case k1
                                    Case 1
                                        otherPoints(node11) = New Point3D(tmppn2)
                                    Case 2
                                        otherPoints(node21) = New Point3D(tmppn2)
                                    Case 3
                                        fromPoints(node11) = New Point3D(tmppn2)
                                    Case 4
                                        fromPoints(node21) = New Point3D(tmppn2)
                                End Select
                            Next
                        Next
                    Case Else
                        Continue For
                End Select
            End If
        Next

        ' Each tmppn is recomputed from the unmodified pair before that pair is overwritten. This
        ' reproduces the match made in the first pass.
        For i = 1 To layerCount Step 1
            Dim k1 As Integer = CInt(xs(i, 0) / 2)
            For pointIndex = 1 To k1 Step 1
                Dim tmppn As New Point3D
                CalcMove3D(xs(i, pointIndex), ys(i, pointIndex), zs(i, pointIndex), xs(i, pointIndex), ys(i, pointIndex), zs(i, pointIndex), xs(i, pointIndex + k1), ys(i, pointIndex + k1), zs(i, pointIndex + k1), moveLength, tmppn.x, tmppn.y, tmppn.z)
                ' surfacePoints is 0-based while otherPoints and fromPoints are 1-based, hence jj
                ' - 1.
                For jj = 1 To UBound(surfacePoints) + 1
                    If PointPointDist3D(surfacePoints(jj - 1), tmppn) < 0.000001 Then
                        xs(i, pointIndex) = otherPoints(jj).x
                        ys(i, pointIndex) = otherPoints(jj).y
                        zs(i, pointIndex) = otherPoints(jj).z
                        xs(i, pointIndex + k1) = fromPoints(jj).x
                        ys(i, pointIndex + k1) = fromPoints(jj).y
                        zs(i, pointIndex + k1) = fromPoints(jj).z
                    End If
                Next
            Next
        Next

    End Sub
    ''' <summary>
    ''' Returns True as soon as any row has a point off the line through that row's points 1 and 2.
    ''' The distance tolerance is 0.00001. count is only read.
    ''' </summary>
    Private Shared Function HasDeviatedPoint(ByRef count As Integer, ByRef xs As Double(,), ByRef ys As Double(,), ByRef zs As Double(,)) As Boolean

        For i = 1 To count
            Dim k1 As Integer = CInt(xs(i, 0) / 2)
            ' Only the first half of each row is checked. Rows with fewer than three such points
            ' never report a deviation.
            For k = 3 To k1
                If LinePointDist3D(xs(i, 1), ys(i, 1), zs(i, 1), xs(i, 2), ys(i, 2), zs(i, 2), xs(i, k), ys(i, k), zs(i, k)) > 0.00001 Then
                    Return True
                End If
            Next
        Next
        Return False
    End Function
End Class
End Namespace
