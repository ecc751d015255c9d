Imports GarroLor
Imports GarroLor.CoordTool
Namespace Global.Queries
Partial Friend Class PolygonBuilder

    ''' <summary>
    ''' Appends to pieces (after its current upper bound) the parts of the segment that lie on a
    ''' layer, seen in the view of observeMatrix: each layer is the face of its corners 1 to 4.
    ''' The segment is cut where it crosses a face edge and a part is kept when its middle lies on
    ''' a face (edges count). Ends are taken on the segment itself, so they keep its depth.
    ''' </summary>
    Private Shared Sub ClipSegmentToLayers(ByVal segment As Line3D, ByVal layerCount As Integer, ByVal layerX(,) As Double, ByVal layerY(,) As Double, ByVal layerZ(,) As Double,
                                           ByVal observeMatrix(,) As Double, ByVal inverseMatrix(,) As Double, ByRef pieces() As Line3D)
        Dim o1 As New Point3D, o2 As New Point3D
        Observation(New Point3D(segment.sx, segment.sy, segment.sz), observeMatrix, o1)
        Observation(New Point3D(segment.ex, segment.ey, segment.ez), observeMatrix, o2)
        Dim len As Double = PointPointDist(o1.x, o1.y, o2.x, o2.y)
        If len < 0.000001 Then Exit Sub

        Dim faces As New List(Of Point2D())
        Dim ts As New List(Of Double) From {0.0, 1.0}
        For layer As Integer = 1 To layerCount
            Dim face(4) As Point2D
            For corner As Integer = 1 To 4
                Dim v As New Point3D
                Observation(New Point3D(layerX(layer, corner), layerY(layer, corner), layerZ(layer, corner)), observeMatrix, v)
                face(corner) = New Point2D(v.x, v.y)
            Next
            faces.Add(face)
            For corner As Integer = 1 To 4
                Dim nxt As Integer = If(corner = 4, 1, corner + 1)
                Dim cx, cy As Double
                If CalcCross(o1.x, o1.y, o2.x, o2.y, face(corner).x, face(corner).y, face(nxt).x, face(nxt).y, cx, cy) = 0 Then
                    ts.Add(PointPointDist(o1.x, o1.y, cx, cy) / len)
                End If
            Next
        Next
        ts.Sort()

        For k As Integer = 0 To ts.Count - 2
            Dim t1 As Double = ts(k), t2 As Double = ts(k + 1)
            If t2 - t1 < 0.000001 Then Continue For
            Dim tm As Double = (t1 + t2) / 2
            Dim mp As New Point2D(o1.x + (o2.x - o1.x) * tm, o1.y + (o2.y - o1.y) * tm)
            If Not faces.Exists(Function(f) CalcPointIntoRegion(f, mp, True)) Then Continue For
            ReDim Preserve pieces(UBound(pieces) + 1)
            pieces(UBound(pieces)) = New Line3D(segment.sx + (segment.ex - segment.sx) * t1, segment.sy + (segment.ey - segment.sy) * t1, segment.sz + (segment.ez - segment.sz) * t1,
                                                segment.sx + (segment.ex - segment.sx) * t2, segment.sy + (segment.ey - segment.sy) * t2, segment.sz + (segment.ez - segment.sz) * t2)
        Next
    End Sub

End Class
End Namespace
