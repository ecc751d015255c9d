Imports GarroLor
Imports Xunit

''' <summary>The geometry the polygon builders and the add-in rest on, called as they call it.</summary>
Public Class CoordToolTests

    Private Const Tol As Integer = 9

    <Fact>
    Public Sub LineMeetsPlane_BeyondTheSegmentAndParallel()
        ' The plane x = 5 as (1, 0, 0, -5), cutting the segment (0,0,0)-(10,10,0) at its middle.
        Dim x, y, z As Double
        Assert.Equal(0, CoordTool.CalcCrossLinePlane(0, 0, 0, 10, 10, 0, 1, 0, 0, -5, x, y, z))
        Assert.Equal(5.0, x, Tol) : Assert.Equal(5.0, y, Tol) : Assert.Equal(0.0, z, Tol)
        ' The line goes on past its ends; the crossing is still given.
        Assert.NotEqual(-1, CoordTool.CalcCrossLinePlane(0, 0, 0, 1, 2, 0, 1, 0, 0, -5, x, y, z))
        Assert.Equal(10.0, y, Tol)
        ' Parallel to the plane: -1 and the outputs are left as they were.
        Assert.Equal(-1, CoordTool.CalcCrossLinePlane(0, 0, 0, 0, 10, 0, 1, 0, 0, -5, x, y, z))
        Assert.Equal(10.0, y, Tol)
    End Sub

    <Fact>
    Public Sub SegmentMeetsFaceBuiltFromThreeCorners()
        Dim face As New CoordTool.Plane3D(New CoordTool.Point3D(0, 0, 3), New CoordTool.Point3D(1, 0, 3), New CoordTool.Point3D(0, 1, 3))
        Dim cross As New CoordTool.Point3D
        Assert.NotEqual(-1, CoordTool.CalcCrossLinePlane(New CoordTool.Point3D(2, 2, 0), New CoordTool.Point3D(2, 2, 10), face, cross))
        Assert.Equal(3.0, cross.z, Tol)
        Assert.Equal(2.0, cross.x, Tol)
    End Sub

    <Fact>
    Public Sub AxisRotateTurnsRightHandedAboutTheAxis()
        ' BoltNutBuilder turns about the upright axis through (bx, by).
        Dim x, y, z As Double
        CoordTool.AxisRotate(2, 1, 5, 1, 1, 0, 1, 1, 1000, 90, x, y, z)
        Assert.Equal(1.0, x, Tol) : Assert.Equal(2.0, y, Tol) : Assert.Equal(5.0, z, Tol)
        ' The plan turn used for directions: (1, 0) by 90 degrees about the origin.
        Dim dx As Double = 1, dy As Double = 0
        CoordTool.Rotate(0, 0, 90, dx, dy)
        Assert.Equal(0.0, dx, Tol) : Assert.Equal(1.0, dy, Tol)
    End Sub

    <Fact>
    Public Sub DistancesToPointAndLine()
        Assert.Equal(5.0, CoordTool.PointPointDist3D(New CoordTool.Point3D(0, 0, 0), New CoordTool.Point3D(0, 3, 4)), Tol)
        ' Signed in plan: left of the direction is positive.
        Assert.Equal(2.0, CoordTool.LinePointDist(0, 0, 10, 0, 3, 2), Tol)
        Assert.Equal(-2.0, CoordTool.LinePointDist(0, 0, 10, 0, 3, -2), Tol)
        Assert.Equal(5.0, CoordTool.LinePointDist3D(0, 0, 0, 0, 0, 1, 3, 4, 9), Tol)
    End Sub

    <Fact>
    Public Sub MoveAlongDirectionKeepsLengthWhateverTheDirectionLength()
        Dim p As New CoordTool.Point3D
        CoordTool.CalcMove3D(New CoordTool.Point3D(1, 1, 1), New CoordTool.Vector3D(0, 0, 7), 1000, p)
        Assert.Equal(1001.0, p.z, Tol)
        Dim x, y As Double
        CoordTool.CalcMove(0, 0, 0, 0, 3, 4, -10, x, y)
        Assert.Equal(-6.0, x, Tol) : Assert.Equal(-8.0, y, Tol)
    End Sub

    <Fact>
    Public Sub PlanCrossingKinds()
        Dim x, y As Double
        Assert.Equal(0, CoordTool.CalcCross(0, 0, 10, 0, 5, -5, 5, 5, x, y))
        Assert.Equal(5.0, x, Tol) : Assert.Equal(0.0, y, Tol)
        ' Crossing past the end of the second segment only.
        Assert.Equal(1, CoordTool.CalcCross(0, 0, 10, 0, 5, 1, 5, 5, x, y))
        Assert.Equal(-1, CoordTool.CalcCross(0, 0, 10, 0, 0, 1, 10, 1, x, y))
    End Sub

    <Fact>
    Public Sub LineLineDegreeIsSignedWithinHalfTurn()
        ' JobLoader's bands rely on -180..180, counter-clockwise positive.
        Assert.Equal(90.0, CoordTool.LineLineDegree(0, 0, 1, 0, 0, 0, 0, 1), Tol)
        Assert.Equal(-90.0, CoordTool.LineLineDegree(0, 0, 1, 0, 0, 0, 0, -1), Tol)
        Assert.Equal(-135.0, CoordTool.LineLineDegree(0, 0, -1, 1, 0, 0, 1, 0), Tol)
        Assert.Equal(270.0, CoordTool.PointPointDegree360(0, 0, 0, -1), Tol)
    End Sub

    <Fact>
    Public Sub ViewMatrixPutsTheFaceOnZeroAndInverseBringsItBack()
        ' The outline frame of PolygonBuilder: origin p0, axes from p1 - p0 and p2 - p0.
        Dim m(3, 4) As Double, inv(3, 4) As Double
        CoordTool.CalcUVNMatrix(0, 0, 5, 3, 4, 0, 10, 20, 30, m)
        CoordTool.InverseMatrix(m, inv)
        Dim v As New CoordTool.Point3D, back As New CoordTool.Point3D
        Dim p As New CoordTool.Point3D(13, 24, 37)
        CoordTool.Observation(p, m, v)
        Assert.Equal(0.0, v.z, Tol)
        Assert.Equal(7.0, v.x, Tol)
        CoordTool.Observation(v, inv, back)
        Assert.Equal(13.0, back.x, Tol) : Assert.Equal(24.0, back.y, Tol) : Assert.Equal(37.0, back.z, Tol)
    End Sub

    <Fact>
    Public Sub PointInRegionSkipsEmptySlotAndCountsEdgeOnlyWhenAsked()
        Dim rg(4) As CoordTool.Point2D
        rg(1) = New CoordTool.Point2D(0, 0) : rg(2) = New CoordTool.Point2D(10, 0)
        rg(3) = New CoordTool.Point2D(10, 10) : rg(4) = New CoordTool.Point2D(0, 10)
        Assert.True(CoordTool.CalcPointIntoRegion(rg, New CoordTool.Point2D(5, 5), True))
        Assert.False(CoordTool.CalcPointIntoRegion(rg, New CoordTool.Point2D(15, 5), True))
        Assert.True(CoordTool.CalcPointIntoRegion(rg, New CoordTool.Point2D(10, 5), True))
        Assert.False(CoordTool.CalcPointIntoRegion(rg, New CoordTool.Point2D(10, 5), False))
    End Sub

    <Fact>
    Public Sub ArcCrossingOnTheArcComesFirst()
        ' A quarter arc from 0 to 90 degrees, radius 10; the line y = 5 meets the circle twice,
        ' only once on the arc (x > 0).
        Dim ln As New CoordTool.Line2D With {.sx = -20, .sy = 5, .ex = 20, .ey = 5}
        Dim cp1 As New CoordTool.Point2D, cp2 As New CoordTool.Point2D
        Dim status As Short
        CoordTool.LineCircleCrossPoint(ln, 0, 0, 10, 0, 90, cp1, cp2, status)
        Assert.True((status And 4) <> 0)
        Assert.Equal(Math.Sqrt(75), cp1.x, Tol)
        Assert.Equal(0, status And 8)
        ' Two arcs: unit-spaced circles of radius 5 meet twice; only the upper point is on both.
        Dim c1 As New CoordTool.Circle2D With {.cx = 0, .cy = 0, .r = 5, .r1 = 0, .r2 = 180}
        Dim c2 As New CoordTool.Circle2D With {.cx = 6, .cy = 0, .r = 5, .r1 = 0, .r2 = 0}
        Assert.Equal(1, CoordTool.CalcCircleCircleCrossPoint(c1, c2, cp1, cp2))
        Assert.Equal(3.0, cp1.x, Tol) : Assert.Equal(4.0, cp1.y, Tol)
    End Sub

    <Fact>
    Public Sub NewellPlaneAndTurnDirection()
        Dim a, b, c, d As Double
        CoordTool.CalcMartinNewell(0, 0, 2, 1, 0, 2, 0, 1, 2, a, b, c, d)
        Assert.Equal(1.0, c, Tol) : Assert.Equal(-2.0, d, Tol)
        Assert.Equal(1, CoordTool.CalcPointTurnDirection(New Double() {0, 1, 1, 0}, New Double() {0, 0, 1, 1}))
        Assert.Equal(-1, CoordTool.CalcPointTurnDirection(New Double() {0, 0, 1, 1}, New Double() {0, 1, 1, 0}))
    End Sub

End Class
