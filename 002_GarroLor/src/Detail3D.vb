Option Strict Off
Option Explicit On

''' <summary>
''' The detail records of the job's members (JobData.DetailArray), one for each column and girder
''' that has polygons: kind, symbol, grid numbers and points of both ends, the member's axes and
''' section size.
''' </summary>
Public Class Detail3D

    ''' <summary>
    ''' Builds JobData.DetailArray from JobData.PolygonArray: BzType 1 for the columns (LineID
    ''' 2302), 2 for the girders (2402). fRead reads JobFile first (empty: the current job). False
    ''' when the job cannot be read. Every caller passes Mode 0; it changes nothing.
    ''' </summary>
    Public Shared Function MakeDetail3D(ByVal JobFile As String, ByVal fRead As Boolean, ByVal Mode As Integer) As Boolean
        If fRead AndAlso Not JobData.ReadAllJobData(JobFile, "", 0, -1) Then Return False
        Dim details As New List(Of FileFormat.Detail3DArrayxStructure) From {New FileFormat.Detail3DArrayxStructure}
        For i As Integer = 1 To UBound(JobData.PolygonArray)
            Dim p As FileFormat.Polygon3DArrayxStructure = JobData.PolygonArray(i)
            Dim kind As Integer = If(p.LineID = 2302, 1, If(p.LineID = 2402, 2, 0))
            If kind = 0 Then Continue For
            Dim sNode, eNode As Integer
            If kind = 1 Then
                Dim c As FileFormat.CCCHAIxStructure = CalcSub.GetCCCHaiRecord(p.HaiRec)
                sNode = c.BNodeID : eNode = c.TNodeID
            Else
                Dim g As FileFormat.GGGHAIxStructure = CalcSub.GetGGGHaiRecord(p.HaiRec)
                sNode = g.SNodeID : eNode = g.ENodeID
            End If
            Dim d As New FileFormat.Detail3DArrayxStructure With {.BzType = kind, .Fugo = p.FgoName, .HaiRec = p.HaiRec, .ShapeCode = p.ShapeType}
            CalcSub.GetPolyNodeXYZ(CalcSub.GetPolyNode(sNode), d.StartX, d.StartY, d.StartZ, d.StationName1, d.StationName2, d.StationName3)
            CalcSub.GetPolyNodeXYZ(CalcSub.GetPolyNode(eNode), d.EndX, d.EndY, d.EndZ)
            d.StPos.X = p.SinSx : d.StPos.Y = p.SinSy : d.StPos.Z = p.SinSz
            d.EdPos.X = p.SinEx : d.EdPos.Y = p.SinEy : d.EdPos.Z = p.SinEz
            Dim vx As CoordTool.Vector3D = Nothing, vy As CoordTool.Vector3D = Nothing, vz As CoordTool.Vector3D = Nothing
            CalcSub.MemberAxes(New CoordTool.Point3D(p.SinSx, p.SinSy, p.SinSz), New CoordTool.Point3D(p.SinEx, p.SinEy, p.SinEz), vx, vy, vz)
            d.XVec.X = vx.x : d.XVec.Y = vx.y : d.XVec.Z = vx.z
            d.YVec.X = vy.x : d.YVec.Y = vy.y : d.YVec.Z = vy.z
            d.Danm(1).BB = p.Buzai1
            d.Danm(1).DD = p.Buzai2
            details.Add(d)
        Next
        JobData.DetailArray = details.ToArray()
        Return True
    End Function

End Class
