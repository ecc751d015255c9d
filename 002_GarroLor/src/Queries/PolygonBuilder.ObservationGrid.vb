' Geometry helpers for polygon building keep groups of 3D points in 2D arrays. In that layout row
' 0 is unused and column 0 of each row stores the group's point count in its x field.
' BuildObservationGrid fills this layout and sizes three coordinate grids to match. It uses one
' group of all points, or, for more than four points, the groups from triangulating the points
' after the observation transform. MoveFlaggedPoints then widens three-point groups to four.
' FindFarthestPlaneIntersection separately projects points vertically onto a plane fixed by two
' reference points and keeps the projection farthest from the first.
Imports GarroLor
Namespace Global.Queries
Partial Friend Class PolygonBuilder
    Private Shared Sub FindFarthestPlaneIntersection(ByVal basePoint As GarroLor.CoordTool.Point3D, ByVal targetPoint As GarroLor.CoordTool.Point3D, ByVal points() As GarroLor.CoordTool.Point3D, ByRef farthest As GarroLor.CoordTool.Point3D)
        Dim rotated1 As New GarroLor.CoordTool.Point3D
        Dim rotated2 As New GarroLor.CoordTool.Point3D
        Dim rotated3 As New GarroLor.CoordTool.Point3D
        Dim rotated4 As New GarroLor.CoordTool.Point3D
        ' If no vertical line meets the plane, the caller gets this copy of the second point, so
        ' points needs at least two entries.
        farthest = New GarroLor.CoordTool.Point3D(points(1))
        'Z軸まわり周りに測点D(OA上の測点(必須最小角の点より一個前))を回転する(LYO0)
        Call GarroLor.CoordTool.AxisRotate(targetPoint.x, targetPoint.y, basePoint.z, basePoint.x, basePoint.y, 0, basePoint.x, basePoint.y, 1000, 90, rotated1.x, rotated1.y, rotated1.z)
        Call GarroLor.CoordTool.AxisRotate(targetPoint.x, targetPoint.y, basePoint.z, basePoint.x, basePoint.y, 0, basePoint.x, basePoint.y, 1000, -90, rotated2.x, rotated2.y, rotated2.z)
        Call GarroLor.CoordTool.AxisRotate(basePoint.x, basePoint.y, targetPoint.z, targetPoint.x, targetPoint.y, 0, targetPoint.x, targetPoint.y, 1000, 90, rotated3.x, rotated3.y, rotated3.z)
        Call GarroLor.CoordTool.AxisRotate(basePoint.x, basePoint.y, targetPoint.z, targetPoint.x, targetPoint.y, 0, targetPoint.x, targetPoint.y, 1000, -90, rotated4.x, rotated4.y, rotated4.z)

        Dim plane As New GarroLor.CoordTool.Plane3D(rotated1, rotated2, rotated3, rotated4)

        Dim maxDist As Double = Double.MinValue
        For i As Integer = 0 To points.Count - 1
            Dim x As Double
            Dim y As Double
            Dim z As Double
            ' A vertical line through each point, from z 0 to 1000, is cut with the plane; a
            ' return of -1 skips that point, and maxDist starting at MinValue lets the first hit
            ' win.
            If GarroLor.CoordTool.CalcCrossLinePlane(points(i).x, points(i).y, 0.0#, points(i).x, points(i).y, 1000.0#, plane.a, plane.b, plane.c, plane.d, x, y, z) <> -1 Then
                Dim crossPoint As New GarroLor.CoordTool.Point3D(x, y, z)
                Dim dist As Double = GarroLor.CoordTool.PointPointDist3D(basePoint, crossPoint)
                If maxDist < dist Then
                    maxDist = dist
                    farthest = New GarroLor.CoordTool.Point3D(crossPoint)
                End If
            End If
        Next

    End Sub
    Private Shared Sub BuildObservationGrid(ByVal points() As GarroLor.CoordTool.Point3D, ByVal obsMatrix(,) As Double, ByVal auxMatrix(,) As Double, ByRef groups(,) As GarroLor.CoordTool.Point3D, ByRef gridX(,) As Double, ByRef gridY(,) As Double, ByRef gridZ(,) As Double) 'Q-R分解に上って最確値を求める
        ' Two rows so the single group sits in row 1, matching the 1-based rows used below; for
        ' example three points give bounds (1, 3) with (3, 0, 0) in column 0.
        ReDim groups(1, points.Count)
        groups(1, 0) = New GarroLor.CoordTool.Point3D(CDbl(points.Count), 0, 0)
        For i As Integer = 0 To points.Count - 1
            groups(1, i + 1) = New GarroLor.CoordTool.Point3D(points(i))
        Next
        If points.Count <= 4 Then 'http://www.ioi.ad.jp/gw/jsnm2015/Paper/H4_4.pdf
        Else
            ' Index 0 stays unused so positions match the 1-based indices that Triangulate returns.
            Dim observed(points.Count) As GarroLor.CoordTool.Point3D
            For i As Integer = 1 To points.Count '配列の再定義 0,0はゼロで初期化(Matlab仕様) 2016.10.9
                Dim x As Double
                Dim y As Double
                Dim z As Double
                Call GarroLor.CoordTool.Observation(points(i - 1).x, points(i - 1).y, points(i - 1).z, obsMatrix, x, y, z)
                observed(i) = New GarroLor.CoordTool.Point3D(x, y, z)
            Next
            Dim indexTable(0, 0) As Integer
            Call GarroLor.CalcSub.Triangulate(observed, indexTable)
            ' This replaces the single-group fill; each row then holds its index count in column 0
            ' and copies of the original untransformed points, since each index minus one
            ' addresses points.
            ReDim groups(indexTable.GetUpperBound(0), indexTable.GetUpperBound(1)) '配列の再定義 0,0はゼロで初期化(Matlab仕様) 2016.10.9
            For i As Integer = 1 To indexTable.GetUpperBound(0)
                groups(i, 0) = New GarroLor.CoordTool.Point3D(CDbl(indexTable(i, 0)), 0, 0) '0行目にベクトル数
                For j As Integer = 1 To indexTable(i, 0)
                    groups(i, j) = New GarroLor.CoordTool.Point3D(points(indexTable(i, j) - 1)) 'ベクトル数
                Next
            Next
        End If
        Dim rowMax As Integer = groups.GetUpperBound(0)
        ' Columns are twice the group column bound, so three points give grids with bounds (1, 6).
        Dim colMax As Integer = groups.GetUpperBound(1) * 2

        ReDim gridX(rowMax, colMax)
        ReDim gridY(rowMax, colMax)
        ReDim gridZ(rowMax, colMax)

    End Sub

    Private Shared Sub MoveFlaggedPoints(ByRef groups(,) As GarroLor.CoordTool.Point3D, ByRef xValues(,) As Double, ByRef yValues(,) As Double, ByRef zValues(,) As Double)
        Dim ptx As Double
        Dim pty As Double
        Dim ptz As Double
        For i As Integer = 1 To UBound(groups)
            ' Only groups of exactly three points change, and setting the count to 4 makes a
            ' repeat call skip them.
            If groups(i, 0).x = 3 Then
                If UBound(groups, 2) < 4 Then
                    ' Preserve can resize only the last dimension, which is the one widened here
                    ' to fit column 4.
                    ReDim Preserve groups(UBound(groups), 4)
                End If
                ' The fourth point is derived from the third and first points with a step of 0.01.
                GarroLor.CoordTool.CalcMove3D(groups(i, 3).x, groups(i, 3).y, groups(i, 3).z, groups(i, 3).x, groups(i, 3).y, groups(i, 3).z, groups(i, 1).x, groups(i, 1).y, groups(i, 1).z, 0.01, ptx, pty, ptz)
                groups(i, 4) = New GarroLor.CoordTool.Point3D(ptx, pty, ptz)
                groups(i, 0).x = 4
            End If
        Next
    End Sub
End Class
End Namespace
