Option Strict Off
Option Explicit On

''' <summary>
''' Plane and space geometry shared by the conversion and the polygon builders: points, vectors,
''' lines, planes, circles and boxes, and the sums made on them (moves, turns, crossings,
''' distances, angles, view matrices). Angles are in degrees. A view matrix is 3 x 4, read at
''' rows 1 to 3 and columns 1 to 4: the 3 x 3 turn in columns 1 to 3, the shift in column 4.
''' </summary>
Public Class CoordTool

    Private Const Eps As Double = 0.000000001

    Public Class Point3D
        Public x As Double
        Public y As Double
        Public z As Double

        Public Sub New()
        End Sub

        Public Sub New(x As Double, y As Double, z As Double)
            Me.x = x : Me.y = y : Me.z = z
        End Sub

        Public Sub New(p As Point3D)
            x = p.x : y = p.y : z = p.z
        End Sub
    End Class

    Public Class Vector3D
        Public x As Double
        Public y As Double
        Public z As Double

        Public Sub New()
        End Sub

        Public Sub New(x As Double, y As Double, z As Double)
            Me.x = x : Me.y = y : Me.z = z
        End Sub
    End Class

    Public Class Point2D
        Public x As Double
        Public y As Double

        Public Sub New()
        End Sub

        Public Sub New(x As Double, y As Double)
            Me.x = x : Me.y = y
        End Sub
    End Class

    ''' <summary>A segment from (sx, sy, sz) to (ex, ey, ez).</summary>
    Public Class Line3D
        Public sx As Double
        Public sy As Double
        Public sz As Double
        Public ex As Double
        Public ey As Double
        Public ez As Double

        Public Sub New()
        End Sub

        Public Sub New(sx As Double, sy As Double, sz As Double, ex As Double, ey As Double, ez As Double)
            Me.sx = sx : Me.sy = sy : Me.sz = sz
            Me.ex = ex : Me.ey = ey : Me.ez = ez
        End Sub

        Public Sub New(s As Point3D, e As Point3D)
            Me.New(s.x, s.y, s.z, e.x, e.y, e.z)
        End Sub

        Public Sub New(l As Line3D)
            Me.New(l.sx, l.sy, l.sz, l.ex, l.ey, l.ez)
        End Sub

        Public ReadOnly Property Length As Double
            Get
                Return PointPointDist3D(sx, sy, sz, ex, ey, ez)
            End Get
        End Property

        ''' <summary>Turns the segment round: always without p, else when its end lies nearer p than its start.</summary>
        Public Sub SwapPoint(Optional p As Point3D = Nothing)
            If p Is Nothing OrElse PointPointDist3D(ex, ey, ez, p.x, p.y, p.z) < PointPointDist3D(sx, sy, sz, p.x, p.y, p.z) Then
                SwapValue(sx, ex) : SwapValue(sy, ey) : SwapValue(sz, ez)
            End If
        End Sub

        ''' <summary>True when the segment rises at most deg degrees from the level plane.</summary>
        Public Function Horizontal(deg As Double) As Boolean
            Return Elevation() <= deg
        End Function

        ''' <summary>True when the segment leans at most deg degrees from upright.</summary>
        Public Function Vertical(deg As Double) As Boolean
            Return 90.0 - Elevation() <= deg
        End Function

        Private Function Elevation() As Double
            Return Math.Atan2(Math.Abs(ez - sz), PointPointDist(sx, sy, ex, ey)) * 180.0 / Math.PI
        End Function
    End Class

    Public Class Line2D
        Public sx As Double
        Public sy As Double
        Public ex As Double
        Public ey As Double
    End Class

    ''' <summary>An arc of centre (cx, cy) and radius r from angle r1 to r2 (degrees, counter-clockwise); r1 = r2 is the whole circle.</summary>
    Public Class Circle2D
        Public cx As Double
        Public cy As Double
        Public r As Double
        Public r1 As Double
        Public r2 As Double
    End Class

    ''' <summary>The plane a x + b y + c z + d = 0, with (a, b, c) of length 1 once built from points or a normal.</summary>
    Public Class Plane3D
        Public a As Double
        Public b As Double
        Public c As Double
        Public d As Double

        Public Sub New()
        End Sub

        Public Sub New(a As Double, b As Double, c As Double, d As Double)
            Me.a = a : Me.b = b : Me.c = c : Me.d = d
        End Sub

        ''' <summary>The plane through (px, py, pz) square to (nx, ny, nz).</summary>
        Public Sub New(px As Double, py As Double, pz As Double, nx As Double, ny As Double, nz As Double)
            SetNormal(px, py, pz, nx, ny, nz)
        End Sub

        Public Sub New(p As Point3D, n As Vector3D)
            SetNormal(p.x, p.y, p.z, n.x, n.y, n.z)
        End Sub

        Public Sub New(x1 As Double, y1 As Double, z1 As Double, x2 As Double, y2 As Double, z2 As Double, x3 As Double, y3 As Double, z3 As Double)
            CalcMartinNewell(x1, y1, z1, x2, y2, z2, x3, y3, z3, a, b, c, d)
        End Sub

        Public Sub New(p1 As Point3D, p2 As Point3D, p3 As Point3D)
            CalcMartinNewell(p1.x, p1.y, p1.z, p2.x, p2.y, p2.z, p3.x, p3.y, p3.z, a, b, c, d)
        End Sub

        Public Sub New(p1 As Point3D, p2 As Point3D, p3 As Point3D, p4 As Point3D)
            CalcMartinNewell4(p1.x, p1.y, p1.z, p2.x, p2.y, p2.z, p3.x, p3.y, p3.z, p4.x, p4.y, p4.z, a, b, c, d)
        End Sub

        Private Sub SetNormal(px As Double, py As Double, pz As Double, nx As Double, ny As Double, nz As Double)
            Dim l As Double = Math.Sqrt(nx * nx + ny * ny + nz * nz)
            If l > 0 Then nx /= l : ny /= l : nz /= l
            a = nx : b = ny : c = nz
            d = -(nx * px + ny * py + nz * pz)
        End Sub

        Public Function Clone() As Plane3D
            Return New Plane3D(a, b, c, d)
        End Function
    End Class

    ''' <summary>An axis-aligned box; a new box is empty until MinMax3D adds a point.</summary>
    Public Class BoundingBox3D
        Public Xmin As Double = Double.MaxValue
        Public Ymin As Double = Double.MaxValue
        Public Zmin As Double = Double.MaxValue
        Public Xmax As Double = Double.MinValue
        Public Ymax As Double = Double.MinValue
        Public Zmax As Double = Double.MinValue
    End Class

    Public Shared Sub SwapValue(Of T)(ByRef v1 As T, ByRef v2 As T)
        Dim w As T = v1
        v1 = v2
        v2 = w
    End Sub

    ''' <summary>Swaps two values of different declared types (each converted on the way back).</summary>
    Public Shared Sub SwapValue(ByRef v1 As Object, ByRef v2 As Object)
        Dim w As Object = v1
        v1 = v2
        v2 = w
    End Sub

    '---------------------------------------------------------------- distances and angles

    Public Shared Function PointPointDist(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double
        Return Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2)
    End Function

    Public Shared Function PointPointDist3D(x1 As Double, y1 As Double, z1 As Double, x2 As Double, y2 As Double, z2 As Double) As Double
        Return Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2 + (z2 - z1) ^ 2)
    End Function

    Public Shared Function PointPointDist3D(p1 As Point3D, p2 As Point3D) As Double
        Return PointPointDist3D(p1.x, p1.y, p1.z, p2.x, p2.y, p2.z)
    End Function

    ''' <summary>Signed distance of (px, py) from the line through (x1, y1) and (x2, y2): positive on the left of it.</summary>
    Public Shared Function LinePointDist(x1 As Double, y1 As Double, x2 As Double, y2 As Double, px As Double, py As Double) As Double
        Dim l As Double = PointPointDist(x1, y1, x2, y2)
        If l < Eps Then Return PointPointDist(x1, y1, px, py)
        Return ((x2 - x1) * (py - y1) - (y2 - y1) * (px - x1)) / l
    End Function

    ''' <summary>Distance of (px, py, pz) from the line through the first two points.</summary>
    Public Shared Function LinePointDist3D(x1 As Double, y1 As Double, z1 As Double, x2 As Double, y2 As Double, z2 As Double, px As Double, py As Double, pz As Double) As Double
        Dim l As Double = PointPointDist3D(x1, y1, z1, x2, y2, z2)
        If l < Eps Then Return PointPointDist3D(x1, y1, z1, px, py, pz)
        Dim cx, cy, cz As Double
        Cross(x2 - x1, y2 - y1, z2 - z1, px - x1, py - y1, pz - z1, cx, cy, cz)
        Return Math.Sqrt(cx * cx + cy * cy + cz * cz) / l
    End Function

    ''' <summary>Direction from (x1, y1) to (x2, y2), -180 to 180 degrees from the X axis.</summary>
    Public Shared Function PointPointDegree(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double
        Return Math.Atan2(y2 - y1, x2 - x1) * 180.0 / Math.PI
    End Function

    ''' <summary>Direction from (x1, y1) to (x2, y2), 0 up to 360 degrees from the X axis.</summary>
    Public Shared Function PointPointDegree360(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double
        Dim deg As Double = PointPointDegree(x1, y1, x2, y2)
        If deg < 0 Then deg += 360.0
        Return deg
    End Function

    ''' <summary>Angle from the first line's direction to the second's, -180 to 180 degrees (counter-clockwise positive).</summary>
    Public Shared Function LineLineDegree(x1 As Double, y1 As Double, x2 As Double, y2 As Double, x3 As Double, y3 As Double, x4 As Double, y4 As Double) As Double
        Dim deg As Double = PointPointDegree(x3, y3, x4, y4) - PointPointDegree(x1, y1, x2, y2)
        If deg > 180.0 Then deg -= 360.0
        If deg <= -180.0 Then deg += 360.0
        Return deg
    End Function

    Public Shared Function LineLineDegree(l1 As Line2D, l2 As Line2D) As Double
        Return LineLineDegree(l1.sx, l1.sy, l1.ex, l1.ey, l2.sx, l2.sy, l2.ex, l2.ey)
    End Function

    ''' <summary>
    ''' The turn of a polygon (points 1 to UBound of the three arrays) seen from a viewpoint: 1 when
    ''' its points run counter-clockwise, -1 clockwise, 0 when the polygon has no area or the
    ''' viewpoint lies in its plane. The polygon's normal is Newell's sum over its edges.
    ''' </summary>
    Public Shared Function CalcPointTurnDirection3D(px() As Double, py() As Double, pz() As Double, viewX As Double, viewY As Double, viewZ As Double) As Integer
        Dim n As Integer = UBound(px)
        If n < 3 Then Return 0
        Dim nx, ny, nz, cx, cy, cz As Double
        For i As Integer = 1 To n
            Dim j As Integer = If(i = n, 1, i + 1)
            nx += (py(i) - py(j)) * (pz(i) + pz(j))
            ny += (pz(i) - pz(j)) * (px(i) + px(j))
            nz += (px(i) - px(j)) * (py(i) + py(j))
            cx += px(i) / n : cy += py(i) / n : cz += pz(i) / n
        Next
        Dim d As Double = nx * (viewX - cx) + ny * (viewY - cy) + nz * (viewZ - cz)
        If Math.Abs(d) < 0.000001 Then Return 0
        Return If(d > 0, 1, -1)
    End Function

    ''' <summary>Angle between two vectors, 0 to 180 degrees; 0 when either is shorter than tolerance.</summary>
    Public Shared Function VectorVectorDegree3D(x1 As Double, y1 As Double, z1 As Double, x2 As Double, y2 As Double, z2 As Double, tolerance As Double) As Double
        Dim l1 As Double = Math.Sqrt(x1 * x1 + y1 * y1 + z1 * z1)
        Dim l2 As Double = Math.Sqrt(x2 * x2 + y2 * y2 + z2 * z2)
        If l1 < tolerance Or l2 < tolerance Then Return 0
        Dim cs As Double = (x1 * x2 + y1 * y2 + z1 * z2) / (l1 * l2)
        cs = Math.Max(-1.0, Math.Min(1.0, cs))
        Return Math.Acos(cs) * 180.0 / Math.PI
    End Function

    '---------------------------------------------------------------- vectors

    ''' <summary>Unit vector from the first point toward the second (zero when they meet).</summary>
    Public Shared Sub KeiVec(x1 As Double, y1 As Double, z1 As Double, x2 As Double, y2 As Double, z2 As Double, ByRef vx As Double, ByRef vy As Double, ByRef vz As Double)
        Dim l As Double = PointPointDist3D(x1, y1, z1, x2, y2, z2)
        If l < Eps Then
            vx = 0 : vy = 0 : vz = 0
        Else
            vx = (x2 - x1) / l : vy = (y2 - y1) / l : vz = (z2 - z1) / l
        End If
    End Sub

    Public Shared Sub KeiVec(p1 As Point3D, p2 As Point3D, ByRef v As Point3D)
        Dim vx, vy, vz As Double
        KeiVec(p1.x, p1.y, p1.z, p2.x, p2.y, p2.z, vx, vy, vz)
        v = New Point3D(vx, vy, vz)
    End Sub

    Public Shared Sub KeiVec(p1 As Point3D, p2 As Point3D, ByRef v As Vector3D)
        Dim vx, vy, vz As Double
        KeiVec(p1.x, p1.y, p1.z, p2.x, p2.y, p2.z, vx, vy, vz)
        v = New Vector3D(vx, vy, vz)
    End Sub

    ''' <summary>Cross product v1 x v2.</summary>
    Public Shared Sub KeiGaiseki(v1 As Vector3D, v2 As Vector3D, ByRef n As Vector3D)
        Dim nx, ny, nz As Double
        Cross(v1.x, v1.y, v1.z, v2.x, v2.y, v2.z, nx, ny, nz)
        n = New Vector3D(nx, ny, nz)
    End Sub

    Private Shared Sub Cross(ax As Double, ay As Double, az As Double, bx As Double, by As Double, bz As Double, ByRef cx As Double, ByRef cy As Double, ByRef cz As Double)
        cx = ay * bz - az * by
        cy = az * bx - ax * bz
        cz = ax * by - ay * bx
    End Sub

    '---------------------------------------------------------------- moves and turns

    ''' <summary>(px, py) moved by len along the direction from (sx, sy) to (ex, ey).</summary>
    Public Shared Sub CalcMove(px As Double, py As Double, sx As Double, sy As Double, ex As Double, ey As Double, len As Double, ByRef ox As Double, ByRef oy As Double)
        Dim l As Double = PointPointDist(sx, sy, ex, ey)
        If l < Eps Then
            ox = px : oy = py
        Else
            ox = px + (ex - sx) / l * len
            oy = py + (ey - sy) / l * len
        End If
    End Sub

    ''' <summary>(px, py, pz) moved by len along the direction from (sx, sy, sz) to (ex, ey, ez).</summary>
    Public Shared Sub CalcMove3D(px As Double, py As Double, pz As Double, sx As Double, sy As Double, sz As Double, ex As Double, ey As Double, ez As Double, len As Double, ByRef ox As Double, ByRef oy As Double, ByRef oz As Double)
        Dim vx, vy, vz As Double
        KeiVec(sx, sy, sz, ex, ey, ez, vx, vy, vz)
        ox = px + vx * len
        oy = py + vy * len
        oz = pz + vz * len
    End Sub

    Public Shared Sub CalcMove3D(p As Point3D, v As Vector3D, len As Double, ByRef o As Point3D)
        Dim ox, oy, oz As Double
        CalcMove3D(p.x, p.y, p.z, 0, 0, 0, v.x, v.y, v.z, len, ox, oy, oz)
        o = New Point3D(ox, oy, oz)
    End Sub

    Public Shared Sub CalcMove3D(p As Point3D, s As Point3D, e As Point3D, len As Double, ByRef o As Point3D)
        Dim ox, oy, oz As Double
        CalcMove3D(p.x, p.y, p.z, s.x, s.y, s.z, e.x, e.y, e.z, len, ox, oy, oz)
        o = New Point3D(ox, oy, oz)
    End Sub

    ''' <summary>Turns (x, y) about (cx, cy) by deg degrees counter-clockwise, in place.</summary>
    Public Shared Sub Rotate(cx As Double, cy As Double, deg As Double, ByRef x As Double, ByRef y As Double)
        Dim t As Double = deg * Math.PI / 180.0
        Dim dx As Double = x - cx, dy As Double = y - cy
        x = cx + dx * Math.Cos(t) - dy * Math.Sin(t)
        y = cy + dx * Math.Sin(t) + dy * Math.Cos(t)
    End Sub

    ''' <summary>Turns (px, py, pz) by deg degrees about the axis from the second point to the third (right-hand rule).</summary>
    Public Shared Sub AxisRotate(px As Double, py As Double, pz As Double, sx As Double, sy As Double, sz As Double, ex As Double, ey As Double, ez As Double, deg As Double, ByRef ox As Double, ByRef oy As Double, ByRef oz As Double)
        Dim ux, uy, uz As Double
        KeiVec(sx, sy, sz, ex, ey, ez, ux, uy, uz)
        Dim t As Double = deg * Math.PI / 180.0
        Dim cs As Double = Math.Cos(t), sn As Double = Math.Sin(t)
        Dim vx As Double = px - sx, vy As Double = py - sy, vz As Double = pz - sz
        Dim dt As Double = ux * vx + uy * vy + uz * vz
        Dim cx, cy, cz As Double
        Cross(ux, uy, uz, vx, vy, vz, cx, cy, cz)
        ' Rodrigues: v cos t + (u x v) sin t + u (u . v)(1 - cos t)
        ox = sx + vx * cs + cx * sn + ux * dt * (1 - cs)
        oy = sy + vy * cs + cy * sn + uy * dt * (1 - cs)
        oz = sz + vz * cs + cz * sn + uz * dt * (1 - cs)
    End Sub

    Public Shared Sub AxisRotate(p As Point3D, s As Point3D, e As Point3D, deg As Double, ByRef o As Point3D)
        Dim ox, oy, oz As Double
        AxisRotate(p.x, p.y, p.z, s.x, s.y, s.z, e.x, e.y, e.z, deg, ox, oy, oz)
        o = New Point3D(ox, oy, oz)
    End Sub

    '---------------------------------------------------------------- view matrices

    ''' <summary>Matrix into the frame with origin (ox, oy, oz), U along u, N square to u and v, V = N x U.</summary>
    Public Shared Sub CalcUVNMatrix(ux As Double, uy As Double, uz As Double, vx As Double, vy As Double, vz As Double, ox As Double, oy As Double, oz As Double, ByRef m(,) As Double)
        Dim nx, ny, nz As Double
        Cross(ux, uy, uz, vx, vy, vz, nx, ny, nz)
        KeiVec(0, 0, 0, ux, uy, uz, ux, uy, uz)
        KeiVec(0, 0, 0, nx, ny, nz, nx, ny, nz)
        Cross(nx, ny, nz, ux, uy, uz, vx, vy, vz)
        If m Is Nothing OrElse m.GetUpperBound(0) < 3 OrElse m.GetUpperBound(1) < 4 Then ReDim m(3, 4)
        Dim rows(,) As Double = {{ux, uy, uz}, {vx, vy, vz}, {nx, ny, nz}}
        For i As Integer = 1 To 3
            For j As Integer = 1 To 3
                m(i, j) = rows(i - 1, j - 1)
            Next
            m(i, 4) = -(m(i, 1) * ox + m(i, 2) * oy + m(i, 3) * oz)
        Next
    End Sub

    ''' <summary>The matrix that undoes m (3 x 3 turn inverted, shift carried back).</summary>
    Public Shared Sub InverseMatrix(m(,) As Double, ByRef inv(,) As Double)
        If inv Is Nothing OrElse inv.GetUpperBound(0) < 3 OrElse inv.GetUpperBound(1) < 4 Then ReDim inv(3, 4)
        Dim det As Double = m(1, 1) * (m(2, 2) * m(3, 3) - m(2, 3) * m(3, 2)) -
                            m(1, 2) * (m(2, 1) * m(3, 3) - m(2, 3) * m(3, 1)) +
                            m(1, 3) * (m(2, 1) * m(3, 2) - m(2, 2) * m(3, 1))
        If Math.Abs(det) < Eps Then Return
        For i As Integer = 1 To 3
            For j As Integer = 1 To 3
                ' cofactor of (j, i) over the determinant
                Dim r1 As Integer = If(j = 1, 2, 1), r2 As Integer = If(j = 3, 2, 3)
                Dim c1 As Integer = If(i = 1, 2, 1), c2 As Integer = If(i = 3, 2, 3)
                Dim sg As Double = If((i + j) Mod 2 = 0, 1.0, -1.0)
                inv(i, j) = sg * (m(r1, c1) * m(r2, c2) - m(r1, c2) * m(r2, c1)) / det
            Next
        Next
        For i As Integer = 1 To 3
            inv(i, 4) = -(inv(i, 1) * m(1, 4) + inv(i, 2) * m(2, 4) + inv(i, 3) * m(3, 4))
        Next
    End Sub

    ''' <summary>(x, y, z) carried by the view matrix m.</summary>
    Public Shared Sub Observation(x As Double, y As Double, z As Double, m(,) As Double, ByRef ox As Double, ByRef oy As Double, ByRef oz As Double)
        Dim rx As Double = m(1, 1) * x + m(1, 2) * y + m(1, 3) * z + m(1, 4)
        Dim ry As Double = m(2, 1) * x + m(2, 2) * y + m(2, 3) * z + m(2, 4)
        Dim rz As Double = m(3, 1) * x + m(3, 2) * y + m(3, 3) * z + m(3, 4)
        ox = rx : oy = ry : oz = rz
    End Sub

    Public Shared Sub Observation(p As Point3D, m(,) As Double, ByRef o As Point3D)
        Dim ox, oy, oz As Double
        Observation(p.x, p.y, p.z, m, ox, oy, oz)
        o = New Point3D(ox, oy, oz)
    End Sub

    '---------------------------------------------------------------- planes and crossings

    ''' <summary>Plane a x + b y + c z + d = 0 through three points by Newell's method, (a, b, c) of length 1.</summary>
    Public Shared Sub CalcMartinNewell(x1 As Double, y1 As Double, z1 As Double, x2 As Double, y2 As Double, z2 As Double, x3 As Double, y3 As Double, z3 As Double, ByRef a As Double, ByRef b As Double, ByRef c As Double, ByRef d As Double)
        Newell(New Double() {x1, x2, x3}, New Double() {y1, y2, y3}, New Double() {z1, z2, z3}, a, b, c, d)
    End Sub

    ''' <summary>As CalcMartinNewell, over four corners.</summary>
    Public Shared Sub CalcMartinNewell4(x1 As Double, y1 As Double, z1 As Double, x2 As Double, y2 As Double, z2 As Double, x3 As Double, y3 As Double, z3 As Double, x4 As Double, y4 As Double, z4 As Double, ByRef a As Double, ByRef b As Double, ByRef c As Double, ByRef d As Double)
        Newell(New Double() {x1, x2, x3, x4}, New Double() {y1, y2, y3, y4}, New Double() {z1, z2, z3, z4}, a, b, c, d)
    End Sub

    Private Shared Sub Newell(xs() As Double, ys() As Double, zs() As Double, ByRef a As Double, ByRef b As Double, ByRef c As Double, ByRef d As Double)
        Dim n As Integer = xs.Length
        Dim na, nb, nc, mx, my, mz As Double
        For i As Integer = 0 To n - 1
            Dim j As Integer = (i + 1) Mod n
            na += (ys(i) - ys(j)) * (zs(i) + zs(j))
            nb += (zs(i) - zs(j)) * (xs(i) + xs(j))
            nc += (xs(i) - xs(j)) * (ys(i) + ys(j))
            mx += xs(i) : my += ys(i) : mz += zs(i)
        Next
        Dim l As Double = Math.Sqrt(na * na + nb * nb + nc * nc)
        If l > 0 Then na /= l : nb /= l : nc /= l
        a = na : b = nb : c = nc
        d = -(na * mx + nb * my + nc * mz) / n
    End Sub

    ''' <summary>
    ''' Where the line through (x1, y1, z1) and (x2, y2, z2) meets the plane a x + b y + c z + d = 0.
    ''' Returns -1 when it runs parallel to the plane (outputs untouched), 0 when the point lies
    ''' between the two given points and 1 when beyond them.
    ''' </summary>
    Public Shared Function CalcCrossLinePlane(x1 As Double, y1 As Double, z1 As Double, x2 As Double, y2 As Double, z2 As Double, a As Double, b As Double, c As Double, d As Double, ByRef cx As Double, ByRef cy As Double, ByRef cz As Double) As Integer
        Dim den As Double = a * (x2 - x1) + b * (y2 - y1) + c * (z2 - z1)
        If Math.Abs(den) < Eps Then Return -1
        Dim t As Double = -(a * x1 + b * y1 + c * z1 + d) / den
        cx = x1 + (x2 - x1) * t
        cy = y1 + (y2 - y1) * t
        cz = z1 + (z2 - z1) * t
        Return If(t >= -Eps And t <= 1 + Eps, 0, 1)
    End Function

    Public Shared Function CalcCrossLinePlane(p1 As Point3D, p2 As Point3D, pl As Plane3D, ByRef cp As Point3D) As Integer
        Dim cx, cy, cz As Double
        Dim ret As Integer = CalcCrossLinePlane(p1.x, p1.y, p1.z, p2.x, p2.y, p2.z, pl.a, pl.b, pl.c, pl.d, cx, cy, cz)
        If ret <> -1 Then cp = New Point3D(cx, cy, cz)
        Return ret
    End Function

    Public Shared Function CalcCrossLinePlane(ln As Line3D, pl As Plane3D, ByRef cp As Point3D) As Integer
        Return CalcCrossLinePlane(New Point3D(ln.sx, ln.sy, ln.sz), New Point3D(ln.ex, ln.ey, ln.ez), pl, cp)
    End Function

    ''' <summary>
    ''' Where the line through the first two points crosses the line through the last two (in plan).
    ''' Returns -1 when they run parallel (outputs untouched); else 0 when the crossing lies on both
    ''' segments, 1 on the first only, 2 on the second only, 3 on neither.
    ''' </summary>
    Public Shared Function CalcCross(x1 As Double, y1 As Double, x2 As Double, y2 As Double, x3 As Double, y3 As Double, x4 As Double, y4 As Double, ByRef cx As Double, ByRef cy As Double) As Integer
        Dim dx1 As Double = x2 - x1, dy1 As Double = y2 - y1
        Dim dx2 As Double = x4 - x3, dy2 As Double = y4 - y3
        Dim den As Double = dx1 * dy2 - dy1 * dx2
        If Math.Abs(den) < Eps * Math.Max(1.0, Math.Sqrt((dx1 * dx1 + dy1 * dy1) * (dx2 * dx2 + dy2 * dy2))) Then Return -1
        Dim t As Double = ((x3 - x1) * dy2 - (y3 - y1) * dx2) / den
        Dim u As Double = ((x3 - x1) * dy1 - (y3 - y1) * dx1) / den
        cx = x1 + dx1 * t
        cy = y1 + dy1 * t
        Dim on1 As Boolean = t >= -Eps And t <= 1 + Eps
        Dim on2 As Boolean = u >= -Eps And u <= 1 + Eps
        If on1 And on2 Then Return 0
        If on1 Then Return 1
        If on2 Then Return 2
        Return 3
    End Function

    Public Shared Function CalcCross(p1 As Point2D, p2 As Point2D, p3 As Point2D, p4 As Point2D, ByRef cp As Point2D) As Integer
        Dim cx, cy As Double
        Dim ret As Integer = CalcCross(p1.x, p1.y, p2.x, p2.y, p3.x, p3.y, p4.x, p4.y, cx, cy)
        If ret <> -1 Then cp = New Point2D(cx, cy)
        Return ret
    End Function

    ''' <summary>
    ''' Nearest points of two lines in space: (cx1, cy1, cz1) on the first, (cx2, cy2, cz2) on the
    ''' second. Returns -1 for parallel lines, 3 for one line, 0 when they pass further apart than
    ''' tolerance, 1 when they meet within both segments and 2 when they meet outside one.
    ''' </summary>
    Public Shared Function CalcCross3D(x1 As Double, y1 As Double, z1 As Double, x2 As Double, y2 As Double, z2 As Double, x3 As Double, y3 As Double, z3 As Double, x4 As Double, y4 As Double, z4 As Double,
                                       ByRef cx1 As Double, ByRef cy1 As Double, ByRef cz1 As Double, ByRef cx2 As Double, ByRef cy2 As Double, ByRef cz2 As Double, tolerance As Double) As Integer
        Dim ux As Double = x2 - x1, uy As Double = y2 - y1, uz As Double = z2 - z1
        Dim vx As Double = x4 - x3, vy As Double = y4 - y3, vz As Double = z4 - z3
        Dim wx As Double = x1 - x3, wy As Double = y1 - y3, wz As Double = z1 - z3
        Dim a As Double = ux * ux + uy * uy + uz * uz
        Dim b As Double = ux * vx + uy * vy + uz * vz
        Dim c As Double = vx * vx + vy * vy + vz * vz
        Dim d As Double = ux * wx + uy * wy + uz * wz
        Dim e As Double = vx * wx + vy * wy + vz * wz
        Dim den As Double = a * c - b * b
        If a < Eps Or c < Eps Then Return -1
        If den < Eps * a * c Then
            If LinePointDist3D(x1, y1, z1, x2, y2, z2, x3, y3, z3) <= tolerance Then Return 3
            Return -1
        End If
        Dim t As Double = (b * e - c * d) / den
        Dim s As Double = (a * e - b * d) / den
        cx1 = x1 + ux * t : cy1 = y1 + uy * t : cz1 = z1 + uz * t
        cx2 = x3 + vx * s : cy2 = y3 + vy * s : cz2 = z3 + vz * s
        If PointPointDist3D(cx1, cy1, cz1, cx2, cy2, cz2) > tolerance Then Return 0
        If t >= -Eps And t <= 1 + Eps And s >= -Eps And s <= 1 + Eps Then Return 1
        Return 2
    End Function

    '---------------------------------------------------------------- circles

    ''' <summary>True when angle deg (degrees) lies on the arc from r1 to r2 (counter-clockwise); r1 = r2 is the whole circle.</summary>
    Private Shared Function OnArc(r1 As Double, r2 As Double, deg As Double) As Boolean
        Dim span As Double = ((r2 - r1) Mod 360.0 + 360.0) Mod 360.0
        If span < Eps Then Return True
        Dim pos As Double = ((deg - r1) Mod 360.0 + 360.0) Mod 360.0
        Return pos <= span + 0.000001 Or pos >= 360.0 - 0.000001
    End Function

    ''' <summary>
    ''' Crossings of the segment ln with the arc of centre (cx, cy), radius r, from r1 to r2.
    ''' status: 1 the line meets the circle, 2 at two points, 4 CP1 lies on both segment and arc,
    ''' 8 CP2 does too. A crossing on both is put first in CP1.
    ''' </summary>
    Public Shared Sub LineCircleCrossPoint(ln As Line2D, cx As Double, cy As Double, r As Double, r1 As Double, r2 As Double, ByRef cp1 As Point2D, ByRef cp2 As Point2D, ByRef status As Short)
        status = 0
        Dim dx As Double = ln.ex - ln.sx, dy As Double = ln.ey - ln.sy
        Dim fx As Double = ln.sx - cx, fy As Double = ln.sy - cy
        Dim a As Double = dx * dx + dy * dy
        If a < Eps Then Return
        Dim b As Double = 2 * (fx * dx + fy * dy)
        Dim c As Double = fx * fx + fy * fy - r * r
        Dim disc As Double = b * b - 4 * a * c
        If disc < -Eps * a Then Return
        disc = Math.Sqrt(Math.Max(0, disc))
        Dim ts() As Double = {(-b - disc) / (2 * a), (-b + disc) / (2 * a)}
        Dim pts(1) As Point2D
        Dim onBoth(1) As Boolean
        For i As Integer = 0 To 1
            pts(i) = New Point2D(ln.sx + dx * ts(i), ln.sy + dy * ts(i))
            onBoth(i) = ts(i) >= -Eps And ts(i) <= 1 + Eps And OnArc(r1, r2, PointPointDegree(cx, cy, pts(i).x, pts(i).y))
        Next
        status = 1S
        If disc > Eps Then status = status Or 2S
        If Not onBoth(0) And onBoth(1) Then
            SwapValue(pts(0), pts(1))
            SwapValue(onBoth(0), onBoth(1))
        End If
        If onBoth(0) Then status = status Or 4S
        If onBoth(1) And disc > Eps Then status = status Or 8S
        cp1 = pts(0)
        cp2 = pts(1)
    End Sub

    ''' <summary>
    ''' Crossings of two arcs. Returns how many lie on both arcs (0, 1 or 2), put first in CP1 then
    ''' CP2; -1 for circles with one centre.
    ''' </summary>
    Public Shared Function CalcCircleCircleCrossPoint(c1 As Circle2D, c2 As Circle2D, ByRef cp1 As Point2D, ByRef cp2 As Point2D) As Integer
        Dim d As Double = PointPointDist(c1.cx, c1.cy, c2.cx, c2.cy)
        If d < Eps Then Return -1
        If d > c1.r + c2.r + Eps Or d < Math.Abs(c1.r - c2.r) - Eps Then Return 0
        Dim a As Double = (c1.r * c1.r - c2.r * c2.r + d * d) / (2 * d)
        Dim h As Double = Math.Sqrt(Math.Max(0, c1.r * c1.r - a * a))
        Dim mx As Double = c1.cx + a * (c2.cx - c1.cx) / d
        Dim my As Double = c1.cy + a * (c2.cy - c1.cy) / d
        Dim cands As New List(Of Point2D) From {New Point2D(mx + h * (c2.cy - c1.cy) / d, my - h * (c2.cx - c1.cx) / d)}
        If h > Eps Then cands.Add(New Point2D(mx - h * (c2.cy - c1.cy) / d, my + h * (c2.cx - c1.cx) / d))
        Dim found As New List(Of Point2D)
        For Each p As Point2D In cands
            If OnArc(c1.r1, c1.r2, PointPointDegree(c1.cx, c1.cy, p.x, p.y)) And OnArc(c2.r1, c2.r2, PointPointDegree(c2.cx, c2.cy, p.x, p.y)) Then found.Add(p)
        Next
        If found.Count > 0 Then cp1 = found(0)
        If found.Count > 1 Then cp2 = found(1)
        Return found.Count
    End Function

    '---------------------------------------------------------------- regions and boxes

    ''' <summary>1 when the corners (xs(i), ys(i)) run counter-clockwise, -1 clockwise, 0 when they enclose nothing.</summary>
    Public Shared Function CalcPointTurnDirection(xs() As Double, ys() As Double) As Integer
        Dim area As Double = 0
        Dim n As Integer = Math.Min(UBound(xs), UBound(ys))
        For i As Integer = 0 To n
            Dim j As Integer = If(i = n, 0, i + 1)
            area += xs(i) * ys(j) - xs(j) * ys(i)
        Next
        If area > Eps Then Return 1
        If area < -Eps Then Return -1
        Return 0
    End Function

    ''' <summary>True when p lies inside the polygon of the set corners of region (empty slots skipped); a point on an edge counts when onEdge is True.</summary>
    Public Shared Function CalcPointIntoRegion(region() As Point2D, p As Point2D, onEdge As Boolean) As Boolean
        Dim pts As New List(Of Point2D)
        For Each q As Point2D In region
            If q IsNot Nothing Then pts.Add(q)
        Next
        Dim inside As Boolean = False
        For i As Integer = 0 To pts.Count - 1
            Dim a As Point2D = pts(i), b As Point2D = pts((i + 1) Mod pts.Count)
            Dim segLen As Double = PointPointDist(a.x, a.y, b.x, b.y)
            If Math.Abs(LinePointDist(a.x, a.y, b.x, b.y, p.x, p.y)) < 0.000001 AndAlso
               PointPointDist(a.x, a.y, p.x, p.y) <= segLen + 0.000001 AndAlso PointPointDist(b.x, b.y, p.x, p.y) <= segLen + 0.000001 Then
                Return onEdge
            End If
            If (a.y > p.y) <> (b.y > p.y) Then
                If p.x < a.x + (p.y - a.y) * (b.x - a.x) / (b.y - a.y) Then inside = Not inside
            End If
        Next
        Return inside
    End Function

    ''' <summary>Widens box to hold p, with tolerance added on every side.</summary>
    Public Shared Sub MinMax3D(p As Point3D, tolerance As Double, ByRef box As BoundingBox3D)
        If box Is Nothing Then box = New BoundingBox3D
        box.Xmin = Math.Min(box.Xmin, p.x - tolerance) : box.Xmax = Math.Max(box.Xmax, p.x + tolerance)
        box.Ymin = Math.Min(box.Ymin, p.y - tolerance) : box.Ymax = Math.Max(box.Ymax, p.y + tolerance)
        box.Zmin = Math.Min(box.Zmin, p.z - tolerance) : box.Zmax = Math.Max(box.Zmax, p.z + tolerance)
    End Sub

End Class
