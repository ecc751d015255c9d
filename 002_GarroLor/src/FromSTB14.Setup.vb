Option Strict Off
Option Explicit On

Imports GarroLor.FileFormat

' The set-up steps of OnStb14Clicked that no file holds: the job's defaults from the system table,
' the grid of the file's axes and stories, the conversion state, and the nodes on the grid.
Partial Public Module FromSTB14

    ''' <summary>
    ''' Restores the default building and joint settings (BLDSTD) of the system table (tableFileName,
    ''' or BasicTool.TableFile when blank) into JobData and into the new job file, where the job
    ''' header step reads them back. A failed read or write is reported and the job keeps its
    ''' settings as they were.
    ''' </summary>
    Private Sub SystemTable2JobData(ByVal tableFileName As String)
        If tableFileName = "" Then tableFileName = TableFile
        Dim settings As New BLDSTDxStructure
        Dim tbl As New DB(tableFileName, "")
        Dim ret As Integer = tbl.ReadTblBldStd(settings)
        If ret <> DB_ERR_OK Then
            g_strErrMsg.Add(tbl.GetErrorMsg(ret))
            Exit Sub
        End If
        JobData.BLDSTD = settings
        Dim jdb As New DB(JobFile, "")
        ret = jdb.WriteBLDSTD(settings)
        If ret <> DB_ERR_OK Then g_strErrMsg.Add(jdb.GetErrorMsg(ret))
    End Sub

    ''' <summary>
    ''' The grid of the file (ab.b.node, read by FromSTB14_Nodes and the member steps): a point per
    ''' X axis, Y axis and story (1 to N+1), and the outer lines 0 and N+2 JikuTool.JikuAki beyond
    ''' the first and last, measured like JikuTool's node grid: the first axis and story at 0.
    ''' </summary>
    Private Sub CalcMatrix()
        Dim xs As Integer = stb14.StbModel.StbAxes.StbX_Axis.Count
        Dim ys As Integer = stb14.StbModel.StbAxes.StbY_Axis.Count
        Dim zs As Integer = stb14.StbModel.StbStories.StbStory.Count
        Dim x(xs + 1) As Double, y(ys + 1) As Double, z(zs + 1) As Double
        For i As Integer = 1 To xs
            x(i) = stb14.StbModel.StbAxes.StbX_Axis(i - 1).distance - stb14.StbModel.StbAxes.StbX_Axis(0).distance
        Next
        For j As Integer = 1 To ys
            y(j) = stb14.StbModel.StbAxes.StbY_Axis(j - 1).distance - stb14.StbModel.StbAxes.StbY_Axis(0).distance
        Next
        For k As Integer = 1 To zs
            z(k) = stb14.StbModel.StbStories.StbStory(k - 1).height - stb14.StbModel.StbStories.StbStory(0).height
        Next
        x(0) = -JikuTool.JikuAki : x(xs + 1) = x(xs) + JikuTool.JikuAki
        y(0) = -JikuTool.JikuAki : y(ys + 1) = y(ys) + JikuTool.JikuAki
        z(0) = -JikuTool.JikuAki : z(zs + 1) = z(zs) + JikuTool.JikuAki
        ReDim ab.b.node(xs + 1, ys + 1, zs + 1)
        For i As Integer = 0 To xs + 1
            For j As Integer = 0 To ys + 1
                For k As Integer = 0 To zs + 1
                    ab.b.node(i, j, k) = New ab.b.cf With {.x = x(i), .y = y(j), .z = z(k)}
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Reads the system table's conversion controls (xAllFloor, which the girder sections read)
    ''' from BasicTool.TableFile. A failed read is reported and leaves no control.
    ''' </summary>
    Private Sub GetTableConvertControl()
        Dim tbl As New DB(TableFile, "")
        xAllFloor = {New TblConvComnCtrlxStructure}
        Dim ret As Integer = tbl.ReadTblConvComnAll(xAllFloor)
        If ret <> DB_ERR_OK Then
            g_strErrMsg.Add(tbl.GetErrorMsg(ret))
            xAllFloor = {New TblConvComnCtrlxStructure}
        End If
    End Sub

    ''' <summary>
    ''' Empties what the member steps fill: the members and sections logged, the placements, the
    ''' column numbers, the openings, the slab marks and the running GID. The import's error list
    ''' stays: the header steps before may have added to it.
    ''' </summary>
    Private Sub InitConvertData()
        ConvCommon.ConvLog.MemberLogList.Clear()
        ConvCommon.ConvLog.SecLogList.Clear()
        ConvCommon.ConvLog.MemberRec = New ConvCommon.ConvLog.MemberLogStructure
        ConvCommon.ConvLog.SecLog = New ConvCommon.ConvLog.SecLogStructure
        ConvData.gGirPos = {New ConvData.GirPosInfo}
        ab.b.aap = {New ConvData.GirPosInfo}
        ab.b.TData = {New ConvData.GirPosInfo}
        ab.b.aaq = {New ab.b.ci}
        ReDim columnNo(0)
        ReDim breNo(0)
        SlabMarks.Clear()
        placementGid = 0
    End Sub

    ''' <summary>
    ''' Puts the file's nodes on the grid (FromSTB14_Nodes: each node's grid numbers in NodeAxes, the
    ''' node id map NodeIndexById, the grid points the nodes move, saved as node corrections) so that
    ''' JikuTool.CalcJikuAll then rebuilds the job's nodes. The grid is built again first, as the
    ''' foundation story step may have added a story, and the nodes are raised like the grid so
    ''' that the first story stands at 0 (elev, GL1 when no story was added).
    ''' </summary>
    Private Sub SetJikuConvert()
        CalcMatrix()
        elev = -stb14.StbModel.StbStories.StbStory(0).height
        FromSTB14_Nodes()
    End Sub

    ''' <summary>
    ''' The steel grades (KOZAI) and high-strength bars (HIGHBAR) the member steps number and look
    ''' up: a new job holds none, so they start from the system table's (DB.ReadTblKozai and
    ''' ReadTblHighBar, the program's defaults where the table has none), and are then written with
    ''' the job (g_HasKozai_asParts, g_HasHighBar_asParts). A failed read is reported.
    ''' </summary>
    Private Sub JobData2SystemTable()
        Dim tbl As New DB(TableFile, "")
        Dim ret As Integer
        If UBound(g_aryKozai) < 1 Then
            Dim grades() As KOZAIxStructure = {New KOZAIxStructure}
            ret = tbl.ReadTblKozai(grades)
            If ret <> DB_ERR_OK Then
                g_strErrMsg.Add(tbl.GetErrorMsg(ret))
            ElseIf UBound(grades) > 0 Then
                g_aryKozai = grades
                g_HasKozai_asParts = True
            End If
        End If
        If UBound(g_aryHighQualityBar) < 1 Then
            Dim bars() As HIGHBARxStructure = {New HIGHBARxStructure}
            ret = tbl.ReadTblHighBar(bars)
            If ret <> DB_ERR_OK Then
                g_strErrMsg.Add(tbl.GetErrorMsg(ret))
            ElseIf UBound(bars) > 0 Then
                g_aryHighQualityBar = bars
                g_HasHighBar_asParts = True
            End If
        End If
    End Sub

End Module
