Option Strict Off
Option Explicit On

Imports GarroLor.CoordTool

''' <summary>
''' Sums the polygon builders share: nodes of the job by ID and their grid numbers, member axes,
''' box corners of a member, end cuts, solids and their drawn outlines. Point arrays of a box are
''' 1-based: corners 1 to 4 at the start end, 5 to 8 at the end, each going (-u,-v), (+u,-v),
''' (+u,+v), (-u,+v).
''' </summary>
Public Class CalcSub

    ''' <summary>Distance below which two points count as one, and the reach of a probe line.</summary>
    Public Const Tolerance As Double = 0.001

#Region "節点"
    ''' <summary>The node of the job with this ID; a new node (ID 0) when there is none.</summary>
    Public Shared Function GetPolyNode(ByVal NodeID As Integer) As FileFormat.KEINODExStructure
        If NodeID <> 0 Then
            For i As Integer = 1 To UBound(JobData.KeiNode)
                If JobData.KeiNode(i) IsNot Nothing AndAlso JobData.KeiNode(i).ID = NodeID Then Return JobData.KeiNode(i)
            Next
        End If
        Return New FileFormat.KEINODExStructure
    End Function

    ''' <summary>
    ''' Grid numbers of a node: X and Y from its vertical planes (Syu 1 and 2), Z from its
    ''' horizontal plane, with their names. False when any of the three is not found.
    ''' </summary>
    Public Shared Function GetPolyNodeXYZ(ByVal Node As FileFormat.KEINODExStructure, ByRef X As Integer, ByRef Y As Integer, ByRef Z As Integer,
                                          Optional ByRef XName As String = "", Optional ByRef YName As String = "", Optional ByRef ZName As String = "") As Boolean
        Dim fx As Boolean = False, fy As Boolean = False, fz As Boolean = False
        If Node Is Nothing OrElse Node.ID = 0 Then Return False
        For i As Integer = 1 To UBound(JobData.VerticalPlane)
            Dim v As FileFormat.VerticalPlanexStructure = JobData.VerticalPlane(i)
            If v.VID <> Node.VID1 AndAlso v.VID <> Node.VID2 Then Continue For
            If v.Syu = 1 AndAlso Not fx Then X = v.Tno : XName = v.Tname : fx = True
            If v.Syu = 2 AndAlso Not fy Then Y = v.Tno : YName = v.Tname : fy = True
        Next
        For i As Integer = 1 To UBound(JobData.HorizontalPlane)
            If JobData.HorizontalPlane(i).HID = Node.HID Then
                Z = JobData.HorizontalPlane(i).Zno : ZName = JobData.HorizontalPlane(i).Zname : fz = True
                Exit For
            End If
        Next
        Return fx And fy And fz
    End Function

    ''' <summary>
    ''' The floor whose sections a member between two nodes takes: the lower floor number of the
    ''' two ends; 0 when a node has no grid numbers.
    ''' </summary>
    Public Shared Function GetPolyNodeStaKai(ByVal BNodeID As Integer, ByVal TNodeID As Integer) As Integer
        Dim x, y, zb, zt As Integer
        If Not GetPolyNodeXYZ(GetPolyNode(BNodeID), x, y, zb) Then Return 0
        If Not GetPolyNodeXYZ(GetPolyNode(TNodeID), x, y, zt) Then Return 0
        Return Math.Min(zb, zt)
    End Function

    ''' <summary>The nodes standing at this point (within Tolerance), each with its grid numbers.</summary>
    Public Shared Function GetPolyNodes3d(ByVal X As Double, ByVal Y As Double, ByVal Z As Double) As Poly3D.PolyNodeClass()
        Dim ret(-1) As Poly3D.PolyNodeClass
        For i As Integer = 1 To UBound(JobData.KeiNode)
            Dim n As FileFormat.KEINODExStructure = JobData.KeiNode(i)
            If PointPointDist3D(n.PosiX, n.PosiY, n.PosiZ, X, Y, Z) > Tolerance Then Continue For
            Dim pn As New Poly3D.PolyNodeClass With {.Node = n}
            GetPolyNodeXYZ(n, pn.X, pn.Y, pn.Z)
            ReDim Preserve ret(ret.Length)
            ret(ret.Length - 1) = pn
        Next
        Return ret
    End Function
#End Region

#Region "配置レコード"
    Private Shared Function ByGID(Of T As New)(ByVal Table() As T, ByVal HaiRec As Integer, ByVal GIDOf As Func(Of T, Integer)) As T
        For i As Integer = 1 To UBound(Table)
            If GIDOf(Table(i)) = HaiRec Then Return Table(i)
        Next
        Return New T
    End Function

    ''' <summary>The column record whose GID is HaiRec; a new record when there is none.</summary>
    Public Shared Function GetCCCHaiRecord(ByVal HaiRec As Integer) As FileFormat.CCCHAIxStructure
        Return ByGID(JobData.CChai, HaiRec, Function(r) r.GID)
    End Function

    Public Shared Function GetPPPHaiRecord(ByVal HaiRec As Integer) As FileFormat.PPTHAIxStructure
        Return ByGID(JobData.PPhai, HaiRec, Function(r) r.GID)
    End Function

    ''' <summary>The girder record whose GID is HaiRec.</summary>
    Public Shared Function GetGGGHaiRecord(ByVal HaiRec As Integer) As FileFormat.GGGHAIxStructure
        Return ByGID(JobData.GGhai, HaiRec, Function(r) r.GID)
    End Function

    ''' <summary>The beam record whose GID is HaiRec.</summary>
    Public Shared Function GetKOBTHaiRecord(ByVal HaiRec As Integer) As FileFormat.KOBTHAIxStructure
        Return ByGID(JobData.KOBAhai, HaiRec, Function(r) r.GID)
    End Function
#End Region

#Region "部材軸"
    ''' <summary>
    ''' Member axes from start to end: VecZ along the member; for an upright member VecX and VecY
    ''' are the plan X and Y, otherwise VecX is level and VecY = VecZ x VecX points up.
    ''' </summary>
    Public Shared Sub MemberAxes(ByVal sPoint As Point3D, ByVal ePoint As Point3D, ByRef VecX As Vector3D, ByRef VecY As Vector3D, ByRef VecZ As Vector3D)
        Dim zx, zy, zz, xx, xy, xz As Double
        KeiVec(sPoint.x, sPoint.y, sPoint.z, ePoint.x, ePoint.y, ePoint.z, zx, zy, zz)
        If Math.Abs(zx) < 0.000001 AndAlso Math.Abs(zy) < 0.000001 Then
            xx = 1 : xy = 0 : xz = 0
        Else
            ' (0, 0, 1) x VecZ
            Dim l As Double = Math.Sqrt(zx * zx + zy * zy)
            xx = -zy / l : xy = zx / l : xz = 0
        End If
        VecZ = New Vector3D(zx, zy, zz)
        VecX = New Vector3D(xx, xy, xz)
        VecY = New Vector3D(zy * xz - zz * xy, zz * xx - zx * xz, zx * xy - zy * xx)
    End Sub

    ''' <summary>Member axes as numbers: X, Y and Z axis of the member from start to end.</summary>
    Public Shared Sub MemberAxes(ByVal sx As Double, ByVal sy As Double, ByVal sz As Double, ByVal ex As Double, ByVal ey As Double, ByVal ez As Double,
                         ByRef xx As Double, ByRef xy As Double, ByRef xz As Double, ByRef yx As Double, ByRef yy As Double, ByRef yz As Double,
                         ByRef zx As Double, ByRef zy As Double, ByRef zz As Double)
        Dim vx As Vector3D = Nothing, vy As Vector3D = Nothing, vz As Vector3D = Nothing
        MemberAxes(New Point3D(sx, sy, sz), New Point3D(ex, ey, ez), vx, vy, vz)
        xx = vx.x : xy = vx.y : xz = vx.z
        yx = vy.x : yy = vy.y : yz = vy.z
        zx = vz.x : zy = vz.y : zz = vz.z
    End Sub

    ''' <summary>As above, with the member length first.</summary>
    Public Shared Sub MemberAxes(ByVal sx As Double, ByVal sy As Double, ByVal sz As Double, ByVal ex As Double, ByVal ey As Double, ByVal ez As Double, ByRef length As Double,
                         ByRef xx As Double, ByRef xy As Double, ByRef xz As Double, ByRef yx As Double, ByRef yy As Double, ByRef yz As Double,
                         ByRef zx As Double, ByRef zy As Double, ByRef zz As Double)
        length = PointPointDist3D(sx, sy, sz, ex, ey, ez)
        MemberAxes(sx, sy, sz, ex, ey, ez, xx, xy, xz, yx, yy, yz, zx, zy, zz)
    End Sub

    ''' <summary>The angle in radians of (x, y) seen from the centre (cx, cy).</summary>
    Public Shared Sub AngleFromCentre(ByRef angle As Double, ByVal x As Double, ByVal y As Double, ByVal cx As Double, ByVal cy As Double)
        angle = Math.Atan2(y - cy, x - cx)
    End Sub
#End Region

#Region "箱の角"
    ''' <summary>(x, y, z) moved by a along the first axis and b along the second.</summary>
    Public Shared Sub CalcMove3D(ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal a As Double, ByVal b As Double,
                                 ByVal ux As Double, ByVal uy As Double, ByVal uz As Double, ByVal vx As Double, ByVal vy As Double, ByVal vz As Double,
                                 ByRef ox As Double, ByRef oy As Double, ByRef oz As Double)
        ox = x + a * ux + b * vx
        oy = y + a * uy + b * vy
        oz = z + a * uz + b * vz
    End Sub

    ''' <summary>The eight corners (1 to 8) of a square member of half width w from p1 to p2.</summary>
    Public Shared Sub SquareBoxCorners(ByVal p1 As Point3D, ByVal p2 As Point3D, ByVal w As Double, ByRef p() As Point3D)
        CoordBox3D(p1, p2, {-w, w, w, -w}, {-w, -w, w, w}, p)
    End Sub

    ''' <summary>
    ''' The eight corners (1 to 8) of a box from p1 to p2: corner k of each end moved by du(k) along
    ''' the member's first cross axis and dv(k) along its second.
    ''' </summary>
    Friend Shared Sub CoordBox3D(ByVal p1 As Point3D, ByVal p2 As Point3D, ByVal du() As Double, ByVal dv() As Double, ByRef p() As Point3D)
        Dim vx As Vector3D = Nothing, vy As Vector3D = Nothing, vz As Vector3D = Nothing
        MemberAxes(p1, p2, vx, vy, vz)
        If p Is Nothing OrElse UBound(p) < 8 Then ReDim Preserve p(8)
        For side As Integer = 0 To 1
            Dim b As Point3D = If(side = 0, p1, p2)
            For k As Integer = 0 To 3
                Dim q As New Point3D
                CalcMove3D(b.x, b.y, b.z, du(k), dv(k), vx.x, vx.y, vx.z, vy.x, vy.y, vy.z, q.x, q.y, q.z)
                p(1 + k + side * 4) = q
            Next
        Next
        If p(0) Is Nothing Then p(0) = New Point3D
    End Sub

    ''' <summary>Turns the eight corners by deg degrees about the member axis from s to e.</summary>
    Public Shared Sub RotateCorners(ByVal deg As Double, ByVal s As Point3D, ByVal e As Point3D, ByRef p() As Point3D)
        If deg = 0 Then Exit Sub
        For i As Integer = 1 To UBound(p)
            Dim o As Point3D = Nothing
            AxisRotate(p(i), s, e, deg, o)
            p(i) = o
        Next
    End Sub

    ''' <summary>
    ''' Cuts one end of the box by a plane: Side 0 moves corners 1 to 4, side 1 corners 5 to 8,
    ''' each along its edge to where the edge meets the plane. An edge parallel to the plane keeps
    ''' its corner.
    ''' </summary>
    Public Shared Sub CutBoxEnd(ByRef p() As Point3D, ByVal Plane As Plane3D, ByVal Side As Integer)
        For k As Integer = 1 To 4
            Dim cp As Point3D = Nothing
            If CalcCrossLinePlane(p(k), p(k + 4), Plane, cp) = -1 Then Continue For
            If Side = 0 Then p(k) = cp Else p(k + 4) = cp
        Next
    End Sub

    ''' <summary>Adds the corners 1 to 8 as a new solid at the end of Solids, tagged with Index.</summary>
    Public Shared Sub AddSolid(ByVal p() As Point3D, ByRef Solids() As FileFormat.Polygon3DArrayxStructure.Polygon3DSolid, ByVal Index As Integer)
        Dim n As Integer = UBound(p)
        Dim sol As New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid(n) With {.PointFlag = Index}
        For i As Integer = 1 To n
            sol.Points(i) = New FileFormat.Polygon3DArrayxStructure.Polygon3DPoint(p(i).x, p(i).y, p(i).z)
        Next
        ReDim Preserve Solids(UBound(Solids) + 1)
        Solids(UBound(Solids)) = sol
    End Sub

#End Region

#Region "作図"
    Private Shared ReadOnly BoxEdges(,) As Integer = {{1, 2}, {2, 3}, {3, 4}, {4, 1}, {5, 6}, {6, 7}, {7, 8}, {8, 5}, {1, 5}, {2, 6}, {3, 7}, {4, 8}}

    ''' <summary>Plane coordinates of a point on a view plane: plan for a level plane, else the upright view facing its normal.</summary>
    Private Shared Sub ToView(ByVal Plane As Plane3D, ByVal x As Double, ByVal y As Double, ByVal z As Double, ByRef u As Double, ByRef v As Double)
        If Plane Is Nothing OrElse (Math.Abs(Plane.c) >= Math.Abs(Plane.a) AndAlso Math.Abs(Plane.c) >= Math.Abs(Plane.b)) Then
            u = x : v = y
        ElseIf Math.Abs(Plane.a) >= Math.Abs(Plane.b) Then
            u = y : v = z
        Else
            u = x : v = z
        End If
    End Sub

    Private Shared Sub AddEdge(ByVal Lines As Poly3D.ArrangeLines, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
        If Math.Abs(x1 - x2) < Tolerance AndAlso Math.Abs(y1 - y2) < Tolerance Then Exit Sub
        If Not Lines.Contains(x1, y1, x2, y2) Then Lines.AddLine(x1, y1, x2, y2)
    End Sub

    ''' <summary>The twelve edges of the box p (corners 1 to 8) drawn on the view plane.</summary>
    Public Shared Sub DrawBoxEdges(ByVal sCode As String, ByVal Plane As Plane3D, ByVal LineID As Integer, ByVal Solid As FileFormat.Polygon3DArrayxStructure.Polygon3DSolid,
                                   ByVal p() As Point3D, ByVal Lines As Poly3D.ArrangeLines, ByVal Hidden As Boolean)
        If Solid IsNot Nothing AndAlso Solid.PointNot AndAlso Not Hidden Then Exit Sub
        For k As Integer = 0 To BoxEdges.GetUpperBound(0)
            Dim a As Point3D = p(BoxEdges(k, 0)), b As Point3D = p(BoxEdges(k, 1))
            Dim u1, v1, u2, v2 As Double
            ToView(Plane, a.x, a.y, a.z, u1, v1)
            ToView(Plane, b.x, b.y, b.z, u2, v2)
            AddEdge(Lines, u1, v1, u2, v2)
        Next
    End Sub

    ''' <summary>
    ''' The outline of a solid in plan: an eight-point solid as a box, any other as the ring of its
    ''' points 1 to PointNum.
    ''' </summary>
    Public Shared Sub DrawSolidOutline(ByVal sCode As String, ByVal Solid As FileFormat.Polygon3DArrayxStructure.Polygon3DSolid, ByVal Lines As Poly3D.ArrangeLines)
        If Solid Is Nothing OrElse Solid.PointNum < 2 Then Exit Sub
        Dim pts() As FileFormat.Polygon3DArrayxStructure.Polygon3DPoint = Solid.Points
        If Solid.PointNum = 8 Then
            For k As Integer = 0 To BoxEdges.GetUpperBound(0)
                AddEdge(Lines, pts(BoxEdges(k, 0)).X, pts(BoxEdges(k, 0)).Y, pts(BoxEdges(k, 1)).X, pts(BoxEdges(k, 1)).Y)
            Next
        Else
            For i As Integer = 1 To Solid.PointNum
                Dim j As Integer = If(i = Solid.PointNum, 1, i + 1)
                AddEdge(Lines, pts(i).X, pts(i).Y, pts(j).X, pts(j).Y)
            Next
        End If
    End Sub
#End Region

#Region "接続"
    Private Shared Sub Extent(ByVal poly As FileFormat.Polygon3DArrayxStructure, ByRef mn As Point3D, ByRef mx As Point3D)
        mn = New Point3D(Double.MaxValue, Double.MaxValue, Double.MaxValue)
        mx = New Point3D(Double.MinValue, Double.MinValue, Double.MinValue)
        For s As Integer = 1 To poly.SolidNum
            Dim sol As FileFormat.Polygon3DArrayxStructure.Polygon3DSolid = poly.Solids(s)
            ' An axis-form solid (PointNum -1) holds its two ends at 1 and 2 and its half width in PointFlag.
            Dim last As Integer = If(sol.PointNum = -1, 2, sol.PointNum)
            Dim grow As Double = If(sol.PointNum = -1, sol.PointFlag, 0)
            For i As Integer = 1 To last
                Dim q As FileFormat.Polygon3DArrayxStructure.Polygon3DPoint = sol.Points(i)
                mn.x = Math.Min(mn.x, q.X - grow) : mn.y = Math.Min(mn.y, q.Y - grow) : mn.z = Math.Min(mn.z, q.Z - grow)
                mx.x = Math.Max(mx.x, q.X + grow) : mx.y = Math.Max(mx.y, q.Y + grow) : mx.z = Math.Max(mx.z, q.Z + grow)
            Next
        Next
    End Sub

    ''' <summary>
    ''' The polygons of the job (after FromIndex; 0 for all) whose extent meets the extent of
    ''' Polygon, each as a connection to its index. PartIndex tells the end it meets: 1 the start
    ''' (SinS), 2 the end (SinE), 0 elsewhere.
    ''' </summary>
    Public Shared Function GetPolygonConnects(ByVal FromIndex As Integer, ByVal Polygon As FileFormat.Polygon3DArrayxStructure, ByVal Mode As Integer) As FileFormat.Polygon3DArrayxStructure.Polygon3DConnect()
        Dim ret() As FileFormat.Polygon3DArrayxStructure.Polygon3DConnect = {New FileFormat.Polygon3DArrayxStructure.Polygon3DConnect}
        Dim amn As Point3D = Nothing, amx As Point3D = Nothing
        Extent(Polygon, amn, amx)
        For j As Integer = 1 To UBound(JobData.PolygonArray)
            Dim other As FileFormat.Polygon3DArrayxStructure = JobData.PolygonArray(j)
            If other Is Polygon OrElse other.SolidNum < 1 Then Continue For
            If FromIndex > 0 AndAlso j = FromIndex Then Continue For
            Dim bmn As Point3D = Nothing, bmx As Point3D = Nothing
            Extent(other, bmn, bmx)
            If amn.x > bmx.x + Tolerance OrElse bmn.x > amx.x + Tolerance OrElse amn.y > bmx.y + Tolerance OrElse bmn.y > amx.y + Tolerance OrElse amn.z > bmx.z + Tolerance OrElse bmn.z > amx.z + Tolerance Then Continue For
            Dim part As Integer = 0
            If Inside(Polygon.SinSx, Polygon.SinSy, Polygon.SinSz, bmn, bmx) Then
                part = 1
            ElseIf Inside(Polygon.SinEx, Polygon.SinEy, Polygon.SinEz, bmn, bmx) Then
                part = 2
            End If
            ReDim Preserve ret(UBound(ret) + 1)
            ret(UBound(ret)) = New FileFormat.Polygon3DArrayxStructure.Polygon3DConnect(part, j)
        Next
        Return ret
    End Function

    ''' <summary>
    ''' The polygons of the job other than FromIndex whose extent holds a corner of Polygon's first
    ''' solid, each as a connection to its index with PartIndex the corner's number (1 to n).
    ''' </summary>
    Public Shared Function GetCornerConnects(ByVal FromIndex As Integer, ByVal Polygon As FileFormat.Polygon3DArrayxStructure) As FileFormat.Polygon3DArrayxStructure.Polygon3DConnect()
        Dim ret() As FileFormat.Polygon3DArrayxStructure.Polygon3DConnect = {New FileFormat.Polygon3DArrayxStructure.Polygon3DConnect}
        Dim corners As FileFormat.Polygon3DArrayxStructure.Polygon3DSolid = Polygon.Solids(1)
        For j As Integer = 1 To UBound(JobData.PolygonArray)
            Dim other As FileFormat.Polygon3DArrayxStructure = JobData.PolygonArray(j)
            If j = FromIndex OrElse other Is Polygon OrElse other.SolidNum < 1 Then Continue For
            Dim bmn As Point3D = Nothing, bmx As Point3D = Nothing
            Extent(other, bmn, bmx)
            For k As Integer = 1 To corners.PointNum
                If Not Inside(corners.Points(k).x, corners.Points(k).y, corners.Points(k).z, bmn, bmx) Then Continue For
                ReDim Preserve ret(UBound(ret) + 1)
                ret(UBound(ret)) = New FileFormat.Polygon3DArrayxStructure.Polygon3DConnect(k, j)
            Next
        Next
        Return ret
    End Function

    Private Shared Function Inside(ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal mn As Point3D, ByVal mx As Point3D) As Boolean
        Return x >= mn.x - Tolerance AndAlso x <= mx.x + Tolerance AndAlso y >= mn.y - Tolerance AndAlso y <= mx.y + Tolerance AndAlso z >= mn.z - Tolerance AndAlso z <= mx.z + Tolerance
    End Function
#End Region

#Region "接続梁"
    ''' <summary>
    ''' The girders (GGhai) other than GID that end at Node: their symbols, IDs, the end that
    ''' meets the node (0 start, 1 end) and their start and end points (node plus offset). At most
    ''' Limit are given; the lists are 1-based (slot 0 is a placeholder).
    ''' </summary>
    Public Shared Sub SearchConnectRGG(ByVal Sta As FileFormat.GGGSTAxStructure, ByVal GID As Integer, ByVal Side As Integer, ByVal Node As FileFormat.KEINODExStructure, ByVal Point As Point3D,
                                       ByRef Names() As String, ByRef IDs() As Integer, ByRef Sides() As Integer, ByVal Limit As Integer,
                                       ByRef Starts() As Point3D, ByRef Ends() As Point3D)
        Dim found As New List(Of Tuple(Of String, Integer, Integer, Point3D, Point3D))
        For i As Integer = 1 To UBound(JobData.GGhai)
            Dim g As FileFormat.GGGHAIxStructure = JobData.GGhai(i)
            If g.GID = GID OrElse found.Count >= Limit Then Continue For
            If g.SNodeID <> Node.ID AndAlso g.ENodeID <> Node.ID Then Continue For
            Dim sn As FileFormat.KEINODExStructure = GetPolyNode(g.SNodeID), en As FileFormat.KEINODExStructure = GetPolyNode(g.ENodeID)
            found.Add(Tuple.Create(g.Fugo, g.GID, If(g.SNodeID = Node.ID, 0, 1),
                                   New Point3D(sn.PosiX + g.OffsetRC.SX, sn.PosiY + g.OffsetRC.SY, sn.PosiZ + g.OffsetRC.SZ),
                                   New Point3D(en.PosiX + g.OffsetRC.EX, en.PosiY + g.OffsetRC.EY, en.PosiZ + g.OffsetRC.EZ)))
        Next
        FillConnects(found, Names, IDs, Sides, Starts, Ends)
    End Sub

    ''' <summary>The beams (KOBAhai) that end at Node, as SearchConnectRGG.</summary>
    Public Shared Sub SearchConnectSGG(ByVal Sta As FileFormat.GGGSTAxStructure, ByVal GID As Integer, ByVal Side As Integer, ByVal Node As FileFormat.KEINODExStructure, ByVal Point As Point3D,
                                       ByRef Names() As String, ByRef IDs() As Integer, ByRef Sides() As Integer, ByVal Limit As Integer,
                                       ByRef Starts() As Point3D, ByRef Ends() As Point3D)
        Dim found As New List(Of Tuple(Of String, Integer, Integer, Point3D, Point3D))
        For i As Integer = 1 To UBound(JobData.KOBAhai)
            Dim b As FileFormat.KOBTHAIxStructure = JobData.KOBAhai(i)
            If found.Count >= Limit Then Exit For
            If b.SNodeID <> Node.ID AndAlso b.ENodeID <> Node.ID Then Continue For
            Dim sn As FileFormat.KEINODExStructure = GetPolyNode(b.SNodeID), en As FileFormat.KEINODExStructure = GetPolyNode(b.ENodeID)
            found.Add(Tuple.Create(b.Fugo, b.GID, If(b.SNodeID = Node.ID, 0, 1),
                                   New Point3D(sn.PosiX + b.OffsetRC.SX, sn.PosiY + b.OffsetRC.SY, sn.PosiZ + b.OffsetRC.SZ),
                                   New Point3D(en.PosiX + b.OffsetRC.EX, en.PosiY + b.OffsetRC.EY, en.PosiZ + b.OffsetRC.EZ)))
        Next
        FillConnects(found, Names, IDs, Sides, Starts, Ends)
    End Sub

    Private Shared Sub FillConnects(ByVal found As List(Of Tuple(Of String, Integer, Integer, Point3D, Point3D)),
                                    ByRef Names() As String, ByRef IDs() As Integer, ByRef Sides() As Integer, ByRef Starts() As Point3D, ByRef Ends() As Point3D)
        ReDim Names(found.Count) : ReDim IDs(found.Count) : ReDim Sides(found.Count) : ReDim Starts(found.Count) : ReDim Ends(found.Count)
        Names(0) = "" : Starts(0) = New Point3D : Ends(0) = New Point3D
        For k As Integer = 1 To found.Count
            Names(k) = found(k - 1).Item1
            IDs(k) = found(k - 1).Item2
            Sides(k) = found(k - 1).Item3
            Starts(k) = found(k - 1).Item4
            Ends(k) = found(k - 1).Item5
        Next
    End Sub
#End Region

#Region "壁"
    ''' <summary>
    ''' A point one unit from the middle point Mid, square (in plan) to the edge Index to Index + 1
    ''' of the closed ring Ring (1-based) and on the side away from the ring's centre.
    ''' </summary>
    Public Shared Function OutwardPoint(ByVal Index As Integer, ByVal Mid As Point3D, ByVal Ring() As Point3D) As Point3D
        Dim n As Integer = UBound(Ring)
        Dim a As Point3D = Ring(Index)
        Dim b As Point3D = Ring(If(Index >= n, 1, Index + 1))
        Dim dx As Double = b.x - a.x, dy As Double = b.y - a.y
        Dim l As Double = Math.Sqrt(dx * dx + dy * dy)
        If l = 0 Then Return New Point3D(Mid.x, Mid.y, Mid.z + 1)
        Dim nx As Double = dy / l, ny As Double = -dx / l
        Dim cx As Double = 0, cy As Double = 0
        For i As Integer = 1 To n
            cx += Ring(i).x / n : cy += Ring(i).y / n
        Next
        If (Mid.x - cx) * nx + (Mid.y - cy) * ny < 0 Then nx = -nx : ny = -ny
        Return New Point3D(Mid.x + nx, Mid.y + ny, Mid.z)
    End Function

    ''' <summary>
    ''' Splits the ring of points (1-based, seen in the view) into triangles by cutting ears.
    ''' Groups(g, 0) holds the count of group g and Groups(g, 1..3) its point numbers.
    ''' </summary>
    Public Shared Sub Triangulate(ByVal Points() As Point3D, ByRef Groups(,) As Integer)
        Dim n As Integer = UBound(Points)
        Dim idx As New List(Of Integer)
        For i As Integer = 1 To n
            idx.Add(i)
        Next
        Dim area As Double = 0
        For i As Integer = 0 To idx.Count - 1
            Dim p As Point3D = Points(idx(i)), q As Point3D = Points(idx((i + 1) Mod idx.Count))
            area += p.x * q.y - q.x * p.y
        Next
        Dim tris As New List(Of Integer())
        Dim guard As Integer = 0
        While idx.Count > 3 AndAlso guard < n * n
            guard += 1
            Dim cut As Boolean = False
            For i As Integer = 0 To idx.Count - 1
                Dim ia As Integer = idx((i + idx.Count - 1) Mod idx.Count), ib As Integer = idx(i), ic As Integer = idx((i + 1) Mod idx.Count)
                Dim a As Point3D = Points(ia), b As Point3D = Points(ib), c As Point3D = Points(ic)
                Dim cr As Double = (b.x - a.x) * (c.y - a.y) - (b.y - a.y) * (c.x - a.x)
                If cr * area <= 0 Then Continue For
                Dim anyInside As Boolean = False
                For Each k As Integer In idx
                    If k = ia OrElse k = ib OrElse k = ic Then Continue For
                    If InTriangle(Points(k), a, b, c) Then anyInside = True : Exit For
                Next
                If anyInside Then Continue For
                tris.Add({ia, ib, ic})
                idx.RemoveAt(i)
                cut = True
                Exit For
            Next
            If Not cut Then Exit While
        End While
        tris.Add(idx.ToArray())
        Dim w As Integer = 0
        For Each t As Integer() In tris
            w = Math.Max(w, t.Length)
        Next
        ReDim Groups(tris.Count, w)
        For g As Integer = 1 To tris.Count
            Groups(g, 0) = tris(g - 1).Length
            For k As Integer = 1 To tris(g - 1).Length
                Groups(g, k) = tris(g - 1)(k - 1)
            Next
        Next
    End Sub

    Private Shared Function InTriangle(ByVal p As Point3D, ByVal a As Point3D, ByVal b As Point3D, ByVal c As Point3D) As Boolean
        Dim d1 As Double = (p.x - b.x) * (a.y - b.y) - (a.x - b.x) * (p.y - b.y)
        Dim d2 As Double = (p.x - c.x) * (b.y - c.y) - (b.x - c.x) * (p.y - c.y)
        Dim d3 As Double = (p.x - a.x) * (c.y - a.y) - (c.x - a.x) * (p.y - a.y)
        Dim hasNeg As Boolean = d1 < 0 OrElse d2 < 0 OrElse d3 < 0
        Dim hasPos As Boolean = d1 > 0 OrElse d2 > 0 OrElse d3 > 0
        Return Not (hasNeg AndAlso hasPos)
    End Function
#End Region

End Class
