Option Strict Off
Option Explicit On

Namespace ab
    ' The two joint-point forms of aat the beam conversion (FromSTB14.BeamPlacements/.BeamJointPoints) calls.
    Partial Friend Class b

        ''' <summary>
        ''' 1 when (px, py, pz) lies on the segment from (x1, y1, z1) to (x2, y2, z2), its ends
        ''' included, within 0.01 (the tolerance of the crossing it checks); else 0.
        ''' </summary>
        Friend Shared Function aat(ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double,
                                   ByVal x2 As Double, ByVal y2 As Double, ByVal z2 As Double,
                                   ByVal px As Double, ByVal py As Double, ByVal pz As Double) As Integer
            Dim length As Double = CoordTool.PointPointDist3D(x1, y1, z1, x2, y2, z2)
            If length <= 0 Then Return If(CoordTool.PointPointDist3D(x1, y1, z1, px, py, pz) <= 0.01, 1, 0)
            If CoordTool.LinePointDist3D(x1, y1, z1, x2, y2, z2, px, py, pz) > 0.01 Then Return 0
            Dim t As Double = ((px - x1) * (x2 - x1) + (py - y1) * (y2 - y1) + (pz - z1) * (z2 - z1)) / length
            Return If(t >= -0.01 And t <= length + 0.01, 1, 0)
        End Function

        ''' <summary>
        ''' The offset that brings the start (endKind 1) or the end (endKind 2) of the segment s-e
        ''' onto the point where its line passes nearest the line of the member ms-me (for a column,
        ''' the column's axis at the beam's height). Zero when the two lines are parallel.
        ''' </summary>
        Friend Shared Sub aat(ByVal endKind As Integer,
                              ByVal sx As Double, ByVal sy As Double, ByVal sz As Double,
                              ByVal ex As Double, ByVal ey As Double, ByVal ez As Double,
                              ByVal msx As Double, ByVal msy As Double, ByVal msz As Double,
                              ByVal mex As Double, ByVal mey As Double, ByVal mez As Double,
                              ByRef ox As Double, ByRef oy As Double, ByRef oz As Double)
            Dim cx As Double, cy As Double, cz As Double
            Dim cx2 As Double, cy2 As Double, cz2 As Double
            ox = 0 : oy = 0 : oz = 0
            ' Any crossing kind but -1 and 3 (none, parallel) gives the nearest point on the beam's line.
            Dim kind As Integer = CoordTool.CalcCross3D(sx, sy, sz, ex, ey, ez, msx, msy, msz, mex, mey, mez, cx, cy, cz, cx2, cy2, cz2, Double.MaxValue)
            If kind < 0 Or kind = 3 Then Exit Sub
            If endKind = 1 Then
                ox = cx - sx : oy = cy - sy : oz = cz - sz
            Else
                ox = cx - ex : oy = cy - ey : oz = cz - ez
            End If
        End Sub

    End Class
End Namespace
