Option Strict Off
Option Explicit On

Imports GarroLor.CoordTool

''' <summary>
''' The 3D polygons of the job's members (JobData.PolygonArray): MakePolygon builds them from the
''' records in memory with the Queries builders, one kind after another, and joins each member
''' to the members it meets.
''' </summary>
Public Class Poly3D

    ''' <summary>A node of the job with its grid numbers.</summary>
    Public Class PolyNodeClass
        Public Node As New FileFormat.KEINODExStructure
        Public X As Integer
        Public Y As Integer
        Public Z As Integer
    End Class

    ''' <summary>Plane lines of a drawing, each (x1, y1)-(x2, y2); a line counts once whichever way it runs.</summary>
    Public Class ArrangeLines
        Public ReadOnly Lines As New List(Of Double())

        Private Shared Function Same(ByVal l() As Double, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Boolean
            Const tol As Double = CalcSub.Tolerance
            Return (Math.Abs(l(0) - x1) < tol AndAlso Math.Abs(l(1) - y1) < tol AndAlso Math.Abs(l(2) - x2) < tol AndAlso Math.Abs(l(3) - y2) < tol) OrElse
                   (Math.Abs(l(0) - x2) < tol AndAlso Math.Abs(l(1) - y2) < tol AndAlso Math.Abs(l(2) - x1) < tol AndAlso Math.Abs(l(3) - y1) < tol)
        End Function

        Public Function Contains(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Boolean
            Return Lines.Exists(Function(l) Same(l, x1, y1, x2, y2))
        End Function

        Public Sub AddLine(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
            Lines.Add({x1, y1, x2, y2})
        End Sub

        Public Sub RemoveLine(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
            Lines.RemoveAll(Function(l) Same(l, x1, y1, x2, y2))
        End Sub
    End Class

    ''' <summary>A member drawn on a plane: the simple outline and the detailed one.</summary>
    Public Class PolyDataArrangeDraw
        Public Simple As New ArrangeLines
        Public Detail As New ArrangeLines
    End Class

    ''' <summary>What the wall builders do with the job's records.</summary>
    Public Class JobView
        ''' <summary>With records that gave no polygon, write the rest back to the job (walls).</summary>
        Public OutAppliedDATA As Boolean
    End Class

    ''' <summary>Which kinds MakePolygon builds, and the progress labels of each.</summary>
    Public Class BuildSettings
        '柱脚, 柱, 杭, 壁, 雑壁
        Public OutColumnBaseDATA As Boolean = True
        Public OutColumnDATA As Boolean = True
        Public OutPileDATA As Boolean = True
        Public OutTHSDATA As Boolean = True
        Public OutXTHSDATA As Boolean = True
        Public ReadOnly FCCHAI3D As Integer = 1
        Public ReadOnly CCCHAI3D As Integer = 2
        Public ReadOnly PPTHAI3D As Integer = 3
        Public ReadOnly WWWHAI3D As Integer = 4
        Public ReadOnly XWHAI3D As Integer = 5
        Public ReadOnly GaugeDispStr(5) As String

        Public Sub New()
            For i As Integer = 0 To 5
                GaugeDispStr(i) = ""
            Next
        End Sub
    End Class

    Public Shared ReadOnly Source As New JobView
    Public Shared ReadOnly Settings As New BuildSettings

    ''' <summary>True while MakePolygon shows its progress.</summary>
    Public Shared GaugePercent As Boolean

    ''' <summary>The number of polygons built so far.</summary>
    Public Shared ReadOnly Property PolygonMax As Integer
        Get
            Return UBound(JobData.PolygonArray)
        End Get
    End Property

    ''' <summary>
    ''' Orders the polygons of one build (1 to UBound) by floor, keeping the order of equal
    ''' floors, so a member's companions stay right after it.
    ''' </summary>
    Public Shared Sub SortSeq(ByRef Polygons() As FileFormat.Polygon3DArrayxStructure)
        If Polygons Is Nothing OrElse UBound(Polygons) < 2 Then Exit Sub
        Dim sorted As List(Of FileFormat.Polygon3DArrayxStructure) = Polygons.Skip(1).OrderBy(Function(p) p.FloorStart).ToList()
        For i As Integer = 1 To UBound(Polygons)
            Polygons(i) = sorted(i - 1)
        Next
    End Sub

    ''' <summary>
    ''' Builds the polygons of every member of the job into JobData.PolygonArray: columns,
    ''' column footings, piles, girders, beams, braces, foundations, then walls and cross walls, which
    ''' are cut against the members built before them, and slabs. Each column, girder, beam, brace
    ''' and foundation then gets the members it meets as Connect, each slab the members at each of
    ''' its corners. Owner not Nothing shows the progress. fRead reads JobFile first (empty: the
    ''' current job). PolyNodes receives every node of the job with its grid numbers. False when
    ''' the job cannot be read. Every caller passes Target Nothing and bSetAddMove False; neither
    ''' changes what is built.
    ''' </summary>
    Public Shared Function MakePolygon(ByVal Owner As Object, ByVal JobFile As String, ByVal fRead As Boolean, ByVal Target As Object,
                                       ByRef PolyNodes() As PolyNodeClass, ByVal bSetAddMove As Boolean) As Boolean
        If fRead AndAlso Not JobData.ReadAllJobData(JobFile, "", 0, -1) Then Return False
        GaugePercent = Owner IsNot Nothing
        JobData.PolygonArray = {New FileFormat.Polygon3DArrayxStructure}

        Append(Global.Queries.BoltNutBuilder.BuildCcPolygons())
        Append(Global.Queries.BoltNutBuilder.BuildFcPolygons())
        Append(Global.Queries.BoltNutBuilder.BuildPpPolygons())
        Append(BuildGgPolygons())
        Append(BuildKobPolygons())
        Append(BuildBraPolygons())
        Append(BuildFffPolygons())
        Append(Global.Queries.PolygonBuilder.BuildWwhPolygons())
        Append(Global.Queries.PolygonBuilder.BuildXwhPolygons())
        Append(BuildSlabPolygons())

        For i As Integer = 1 To UBound(JobData.PolygonArray)
            Dim p As FileFormat.Polygon3DArrayxStructure = JobData.PolygonArray(i)
            Select Case p.LineID
                Case 2302, 2402, 2502, 3302, 2002
                    p.Connect = CalcSub.GetPolygonConnects(i, p, 0)
                Case 2702
                    p.Connect = CalcSub.GetCornerConnects(i, p)
            End Select
        Next

        ReDim PolyNodes(UBound(JobData.KeiNode))
        For i As Integer = 1 To UBound(JobData.KeiNode)
            PolyNodes(i) = New PolyNodeClass With {.Node = JobData.KeiNode(i)}
            CalcSub.GetPolyNodeXYZ(JobData.KeiNode(i), PolyNodes(i).X, PolyNodes(i).Y, PolyNodes(i).Z)
        Next
        PolyNodes(0) = New PolyNodeClass
        GaugePercent = False
        Return True
    End Function

    Private Shared Sub Append(ByVal Built() As FileFormat.Polygon3DArrayxStructure)
        If Built Is Nothing Then Exit Sub
        For i As Integer = 1 To UBound(Built)
            If Built(i) Is Nothing Then Continue For
            ReDim Preserve JobData.PolygonArray(UBound(JobData.PolygonArray) + 1)
            JobData.PolygonArray(UBound(JobData.PolygonArray)) = Built(i)
        Next
    End Sub

    ''' <summary>
    ''' Girder polygons (LineID 2402): see BeamPolygon. The section is the one of the girder's
    ''' symbol on its lower floor.
    ''' </summary>
    Private Shared Function BuildGgPolygons() As FileFormat.Polygon3DArrayxStructure()
        Dim ret As New List(Of FileFormat.Polygon3DArrayxStructure) From {New FileFormat.Polygon3DArrayxStructure}
        For i As Integer = 1 To UBound(JobData.GGhai)
            Dim hai As FileFormat.GGGHAIxStructure = JobData.GGhai(i)
            Dim fugo As String = SCLib4.NoSpc(hai.Fugo)
            If fugo = "" Then Continue For
            Dim staFile As String = ""
            Dim staRec As Integer = SetDataClass.SetGGGstaData(hai, CalcSub.GetPolyNodeStaKai(hai.SNodeID, hai.ENodeID), fugo, staFile)
            If staRec = 0 Then Continue For
            Dim poly As FileFormat.Polygon3DArrayxStructure = BeamPolygon(hai.SNodeID, hai.ENodeID, hai.OffsetRC.SX, hai.OffsetRC.SY, hai.OffsetRC.SZ, hai.OffsetRC.EX, hai.OffsetRC.EY, hai.OffsetRC.EZ, FileFormat.GirderStaticData)
            If poly Is Nothing Then Continue For
            poly.LineID = 2402 : poly.MarkID = 2401 : poly.HaiFile = Global.Queries.ColumnNames.Β()
            poly.HaiRec = hai.GID : poly.StaFile = staFile : poly.StaRec = staRec : poly.FgoName = fugo : poly.GUID = hai.GUID
            ret.Add(poly)
        Next
        Return ret.ToArray()
    End Function

    ''' <summary>Beam polygons (LineID 2502): see BeamPolygon, with the section of the beam's symbol.</summary>
    Private Shared Function BuildKobPolygons() As FileFormat.Polygon3DArrayxStructure()
        Dim ret As New List(Of FileFormat.Polygon3DArrayxStructure) From {New FileFormat.Polygon3DArrayxStructure}
        For i As Integer = 1 To UBound(JobData.KOBAhai)
            Dim hai As FileFormat.KOBTHAIxStructure = JobData.KOBAhai(i)
            Dim fugo As String = SCLib4.NoSpc(hai.Fugo)
            If fugo = "" Then Continue For
            Dim staFile As String = ""
            Dim staRec As Integer = SetDataClass.SetBBBstaData(fugo, staFile)
            If staRec = 0 Then Continue For
            Dim poly As FileFormat.Polygon3DArrayxStructure = BeamPolygon(hai.SNodeID, hai.ENodeID, hai.OffsetRC.SX, hai.OffsetRC.SY, hai.OffsetRC.SZ, hai.OffsetRC.EX, hai.OffsetRC.EY, hai.OffsetRC.EZ, FileFormat.GirderStaticData)
            If poly Is Nothing Then Continue For
            poly.LineID = 2502 : poly.MarkID = 2501 : poly.HaiFile = Global.Queries.ColumnNames.ano()
            poly.HaiRec = hai.GID : poly.StaFile = staFile : poly.StaRec = staRec : poly.FgoName = fugo : poly.GUID = hai.GUID
            ret.Add(poly)
        Next
        Return ret.ToArray()
    End Function

    ''' <summary>
    ''' Brace polygons (LineID 3302) from the start node to the end node, each end moved by its
    ''' offset. A round bar or pipe (R, P) is one solid in axis form: its ends at points 1 and 2 and
    ''' half its diameter P1 in PointFlag. Any other shape is a box P2 wide and P1 deep about the
    ''' member line, turned by the brace's Angle.
    ''' </summary>
    Private Shared Function BuildBraPolygons() As FileFormat.Polygon3DArrayxStructure()
        Dim ret As New List(Of FileFormat.Polygon3DArrayxStructure) From {New FileFormat.Polygon3DArrayxStructure}
        For i As Integer = 1 To UBound(JobData.BRAThai)
            Dim hai As FileFormat.BRATHAIxStructure = JobData.BRAThai(i)
            Dim fugo As String = SCLib4.NoSpc(hai.Fugo)
            If fugo = "" Then Continue For
            Dim staRec As Integer = SetDataClass.SetBRACstaData(fugo)
            If staRec = 0 Then Continue For
            Dim shape As FileFormat.BRACSTAxStructure.BRACSTAxSHAPE = JobData.BRACSTA(staRec).Shape
            Dim sNode As FileFormat.KEINODExStructure = CalcSub.GetPolyNode(hai.SNodeID)
            Dim eNode As FileFormat.KEINODExStructure = CalcSub.GetPolyNode(hai.ENodeID)
            Dim sx, sy, sz, ex, ey, ez As Integer
            If Not CalcSub.GetPolyNodeXYZ(sNode, sx, sy, sz) OrElse Not CalcSub.GetPolyNodeXYZ(eNode, ex, ey, ez) Then Continue For
            Dim s As New Point3D(sNode.PosiX + hai.Offset.SX, sNode.PosiY + hai.Offset.SY, sNode.PosiZ + hai.Offset.SZ)
            Dim e As New Point3D(eNode.PosiX + hai.Offset.EX, eNode.PosiY + hai.Offset.EY, eNode.PosiZ + hai.Offset.EZ)
            If PointPointDist3D(s, e) < 0.000001 Then Continue For
            Dim solids() As FileFormat.Polygon3DArrayxStructure.Polygon3DSolid = {New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid}
            If shape.KEI = "R" OrElse shape.KEI = "P" Then
                Dim axis As New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid(4) With {.PointNum = -1, .PointFlag = shape.P1 / 2}
                axis.Points(1) = New FileFormat.Polygon3DArrayxStructure.Polygon3DPoint(s.x, s.y, s.z)
                axis.Points(2) = New FileFormat.Polygon3DArrayxStructure.Polygon3DPoint(e.x, e.y, e.z)
                axis.Points(3) = New FileFormat.Polygon3DArrayxStructure.Polygon3DPoint(0, 0, 1)
                axis.Points(4) = New FileFormat.Polygon3DArrayxStructure.Polygon3DPoint(0, 0, 1)
                solids = {solids(0), axis}
            Else
                Dim w As Double = shape.P2 / 2, d As Double = shape.P1 / 2
                Dim p() As Point3D = Nothing
                CalcSub.CoordBox3D(s, e, {-w, w, w, -w}, {-d, -d, d, d}, p)
                CalcSub.RotateCorners(hai.Angle, s, e, p)
                CalcSub.AddSolid(p, solids, 0)
            End If
            ret.Add(New FileFormat.Polygon3DArrayxStructure With {
                .LineID = 3302, .MarkID = 3301, .HaiRec = hai.GID, .StaRec = staRec, .FgoName = fugo, .GUID = hai.GUID,
                .Buzai1 = shape.P1, .Buzai2 = shape.P2,
                .FloorStart = Math.Min(sz, ez), .FloorEnd = Math.Max(sz, ez),
                .SinSx = s.x, .SinSy = s.y, .SinSz = s.z, .SinEx = e.x, .SinEy = e.y, .SinEz = e.z,
                .SolidNum = UBound(solids), .Solids = solids})
        Next
        Return ret.ToArray()
    End Function

    ''' <summary>
    ''' Foundation polygons (LineID 2002): a box BB1 wide in X and BB2 in Y about the node moved by
    ''' the offset, from the bottom level (node height plus Offset.Z) up its depth FH1, turned by
    ''' the foundation's Angle. Corners 1 to 4 are the bottom face, 5 to 8 the top.
    ''' </summary>
    Private Shared Function BuildFffPolygons() As FileFormat.Polygon3DArrayxStructure()
        Dim ret As New List(Of FileFormat.Polygon3DArrayxStructure) From {New FileFormat.Polygon3DArrayxStructure}
        For i As Integer = 1 To UBound(JobData.FFhai)
            Dim hai As FileFormat.FFFHAIxStructure = JobData.FFhai(i)
            Dim fugo As String = SCLib4.NoSpc(hai.Fugo)
            If fugo = "" Then Continue For
            Dim staRec As Integer = SetDataClass.SetFFFstaData(fugo)
            If staRec = 0 Then Continue For
            Dim sta As FileFormat.FFFSTAxStructure = JobData.FFFSTA(staRec)
            Dim node As FileFormat.KEINODExStructure = CalcSub.GetPolyNode(hai.NodeID)
            Dim x, y, z As Integer
            If Not CalcSub.GetPolyNodeXYZ(node, x, y, z) OrElse sta.FH1 <= 0 Then Continue For
            Dim b As New Point3D(node.PosiX + hai.Offset.X, node.PosiY + hai.Offset.Y, node.PosiZ + hai.Offset.Z)
            Dim t As New Point3D(b.x, b.y, b.z + sta.FH1)
            Dim w As Double = sta.BB1 / 2, d As Double = sta.BB2 / 2
            Dim p() As Point3D = Nothing
            CalcSub.CoordBox3D(b, t, {-w, w, w, -w}, {-d, -d, d, d}, p)
            CalcSub.RotateCorners(hai.Angle, b, t, p)
            Dim solids() As FileFormat.Polygon3DArrayxStructure.Polygon3DSolid = {New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid}
            CalcSub.AddSolid(p, solids, 0)
            ret.Add(New FileFormat.Polygon3DArrayxStructure With {
                .LineID = 2002, .MarkID = 2001, .HaiRec = hai.GID, .StaRec = staRec, .FgoName = fugo, .GUID = hai.GUID,
                .Buzai1 = sta.BB1, .Buzai2 = sta.BB2, .FloorStart = z, .FloorEnd = z,
                .SinSx = b.x, .SinSy = b.y, .SinSz = b.z, .SinEx = t.x, .SinEy = t.y, .SinEz = t.z,
                .SolidNum = 1, .Solids = solids})
        Next
        Return ret.ToArray()
    End Function

    ''' <summary>
    ''' Slab polygons (LineID 2702): one solid whose points 1 to n are the slab's corners in order,
    ''' each its node moved by its offset; as thick (Buzai1) as its section's ATU. Nothing for a
    ''' slab with a missing node or fewer than three corners.
    ''' </summary>
    Private Shared Function BuildSlabPolygons() As FileFormat.Polygon3DArrayxStructure()
        Dim ret As New List(Of FileFormat.Polygon3DArrayxStructure) From {New FileFormat.Polygon3DArrayxStructure}
        For i As Integer = 1 To UBound(JobData.SLABhai)
            Dim hai As FileFormat.SLBTHAIxStructure = JobData.SLABhai(i)
            Dim fugo As String = SCLib4.NoSpc(hai.Fugo)
            If fugo = "" OrElse hai.Point Is Nothing OrElse UBound(hai.Point) < 3 Then Continue For
            Dim staRec As Integer = SetDataClass.SetSLABstaData(fugo)
            If staRec = 0 Then Continue For
            Dim n As Integer = UBound(hai.Point)
            Dim sol As New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid(n)
            Dim z1 As Integer = Integer.MaxValue, z2 As Integer = 0
            Dim ok As Boolean = True
            For k As Integer = 1 To n
                Dim node As FileFormat.KEINODExStructure = CalcSub.GetPolyNode(hai.Point(k).NodeID)
                Dim x, y, z As Integer
                If Not CalcSub.GetPolyNodeXYZ(node, x, y, z) Then ok = False : Exit For
                z1 = Math.Min(z1, z) : z2 = Math.Max(z2, z)
                Dim o As FileFormat.SLBTHAIxStructure.SLBPOINTxStructure.OffsetxStructure = hai.Point(k).Offset
                sol.Points(k) = New FileFormat.Polygon3DArrayxStructure.Polygon3DPoint(node.PosiX + o.X, node.PosiY + o.Y, node.PosiZ + o.Z)
            Next
            If Not ok Then Continue For
            ret.Add(New FileFormat.Polygon3DArrayxStructure With {
                .LineID = 2702, .MarkID = 2701, .HaiRec = hai.GID, .StaRec = staRec, .FgoName = fugo, .GUID = hai.GUID,
                .Buzai1 = JobData.SSSSTA(staRec).ATU, .FloorStart = z1, .FloorEnd = z2,
                .SolidNum = 1, .Solids = {New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid, sol}})
        Next
        Return ret.ToArray()
    End Function

    ''' <summary>
    ''' A box from the start node to the end node, each end moved by its offset, as wide as the
    ''' section's centre width and hanging its centre depth below the member line; Nothing when a
    ''' node is missing or has no grid numbers, or the ends meet.
    ''' </summary>
    Private Shared Function BeamPolygon(ByVal SNodeID As Integer, ByVal ENodeID As Integer,
                                        ByVal osx As Double, ByVal osy As Double, ByVal osz As Double, ByVal oex As Double, ByVal oey As Double, ByVal oez As Double,
                                        ByVal sta As FileFormat.GGGSTAxStructure) As FileFormat.Polygon3DArrayxStructure
        Dim sNode As FileFormat.KEINODExStructure = CalcSub.GetPolyNode(SNodeID)
        Dim eNode As FileFormat.KEINODExStructure = CalcSub.GetPolyNode(ENodeID)
        If sNode.ID = 0 OrElse eNode.ID = 0 Then Return Nothing
        Dim sx, sy, sz, ex, ey, ez As Integer
        If Not CalcSub.GetPolyNodeXYZ(sNode, sx, sy, sz) OrElse Not CalcSub.GetPolyNodeXYZ(eNode, ex, ey, ez) Then Return Nothing
        Dim s As New Point3D(sNode.PosiX + osx, sNode.PosiY + osy, sNode.PosiZ + osz)
        Dim e As New Point3D(eNode.PosiX + oex, eNode.PosiY + oey, eNode.PosiZ + oez)
        If PointPointDist3D(s, e) < 0.000001 Then Return Nothing
        Dim w As Double = sta.CBB / 2
        Dim d As Double = sta.CDD
        Dim p() As Point3D = Nothing
        CalcSub.CoordBox3D(s, e, {-w, w, w, -w}, {-d, -d, 0, 0}, p)
        Dim solids() As FileFormat.Polygon3DArrayxStructure.Polygon3DSolid = {New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid}
        CalcSub.AddSolid(p, solids, 0)
        Return New FileFormat.Polygon3DArrayxStructure With {
            .Buzai1 = sta.CBB,
            .Buzai2 = sta.CDD,
            .FloorStart = Math.Min(sz, ez),
            .FloorEnd = Math.Max(sz, ez),
            .SinSx = s.x, .SinSy = s.y, .SinSz = s.z,
            .SinEx = e.x, .SinEy = e.y, .SinEz = e.z,
            .SolidNum = UBound(solids),
            .Solids = solids
        }
    End Function

End Class
