Imports System.IO
Imports GarroLor
Imports Xunit

''' <summary>
''' The steps of the ST-Bridge 1.4 import that follow the point where a run on Mono stops (the hidden
''' work-file pattern), called in OnStb14Clicked's order on the test file: what they compute before
''' the job-file writes that need the hidden SQL.
''' </summary>
<Collection("JobData")>
Public Class StbConvertStepsTests
    Implements IDisposable

    Private ReadOnly work As String = Path.Combine(Path.GetTempPath(), "garrolor-steps-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
    Private Shared ReadOnly Frame As String = Path.Combine(AppContext.BaseDirectory, "Data", "TwoStoryFrame14.stb")

    ''' <summary>As OnStb14Clicked has it when it lists MyWork: the options, the file read, JobData emptied, the job named.</summary>
    Public Sub New()
        Directory.CreateDirectory(work)
        OpenImport(Frame, work)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(work, True)
    End Sub

    <Fact>
    Public Sub TheJobHeaderAndGridAreComputedBeforeTheHiddenSqlStopsTheHeaderWrite()
        Run("SystemTable2JobData", "")
        Assert.False(CBool(Run("ReadEotSystem01")))

        ' Two X and two Y axes, three GENERAL stories from 0: one span each way, two floors above ground.
        Assert.Equal("TwoStoryFrame", JobData.KEI001.Title)
        Assert.Equal({1, 1, 0, 2, 0, 1}, {JobData.KEI001.Xspan, JobData.KEI001.Yspan, JobData.KEI001.Zkai1, JobData.KEI001.Zkai2, JobData.KEI001.Zkai3, JobData.KEI001.KKAI})
        Assert.Equal(0.0, JobData.KEI001.GL)
        Assert.Equal({1, 1, 2}, {JobData.Nspx, JobData.Nspy, JobData.Nspz})
        ' The grid of the axes and stories, the outer lines JikuAki beyond.
        Assert.Equal({3, 3, 4}, {ab.b.node.GetUpperBound(0), ab.b.node.GetUpperBound(1), ab.b.node.GetUpperBound(2)})
        Dim top As ab.b.cf = ab.b.node(2, 2, 3)
        Assert.Equal({6000.0, 5000.0, 7000.0}, {top.x, top.y, top.z})
        Assert.Equal({-2000.0, 7000.0, 3500.0}, {ab.b.node(0, 3, 2).x, ab.b.node(0, 3, 2).y, ab.b.node(0, 3, 2).z})
        ' The system table's settings and the job header are SQL the code hides: each failure is
        ' reported and the import goes no further.
        Assert.Equal(2, FromSTB14.g_strErrMsg.Count)
    End Sub

    <Fact>
    Public Sub SetJikuConvertPutsEachNodeOfTheFileOnItsAxesAndStory()
        Run("ReadEotSystem01")
        Run("ReadEtTblcolumnbase")
        ' The axis names are computed before their write stops on the hidden SQL.
        Assert.Equal({"X1", "X2", "Y1", "Y2", "1FL", "2FL", "RFL"},
                     {JobData.JikuName.Xname(1), JobData.JikuName.Xname(2), JobData.JikuName.Yname(1), JobData.JikuName.Yname(2),
                      JobData.JikuName.Zname(1), JobData.JikuName.Zname(2), JobData.JikuName.Zname(3)})
        ' The spans the header step computes after its write.
        JobData.KEI002 = New FileFormat.KEI002xStructure With {.Xspan = {0, 6000.0}, .Yspan = {0, 5000.0}, .Zspan = {0, 3500.0, 3500.0}}

        Run("InitConvertData")
        Run("SetJikuConvert")

        ' Nodes 1-4 on the first story, 5-8 on the second, 9-12 on the roof, X then Y in each.
        Dim grid As StbConvert.ConvData.NodeAxisInfo = CType(Field("wori").GetValue(Nothing), StbConvert.ConvData.NodeAxisInfo)
        Assert.Equal({1, 2, 1, 2, 1, 2, 1, 2, 1, 2, 1, 2}, grid.Xpos)
        Assert.Equal({1, 1, 2, 2, 1, 1, 2, 2, 1, 1, 2, 2}, grid.Ypos)
        Assert.Equal({1, 1, 1, 1, 2, 2, 2, 2, 3, 3, 3, 3}, grid.Zpos)
        Dim index As Integer() = CType(Field("rimanNodeid").GetValue(Nothing), Integer())
        Assert.Equal(11, index(12))
        Assert.Equal(4, index(5))
        ' Every node stands on its grid point: nothing moved, no node correction to write, and the
        ' job's nodes are left for JikuTool.CalcJikuAll to rebuild.
        Assert.Equal({6000.0, 5000.0, 7000.0}, {ab.b.node(2, 2, 3).x, ab.b.node(2, 2, 3).y, ab.b.node(2, 2, 3).z})
        Assert.Empty(ConvCommon.ConvLog.ErrorList)
        Assert.Null(JobData.KeiNode)

        ' Next OnStb14Clicked has JikuTool rebuild the job's axes and nodes: the planes of the axes
        ' and levels come first; the nodes need the spans read back from the job with hidden SQL,
        ' and the step stops there.
        Assert.ThrowsAny(Of Exception)(Sub() JikuTool.CalcJikuAll(True, BasicTool.JobFile, False))
        Assert.Equal({"1:1", "1:2", "2:1", "2:2", "1:-1", "1:-2", "2:-1", "2:-2"},
                     JobData.VerticalPlane.Skip(1).Select(Function(v) v.Syu & ":" & v.Tno).ToArray())
        Assert.All(JobData.VerticalPlane.Skip(1), Sub(v) Assert.Equal(3, v.Kai2))
        Assert.Equal({1, 2, 3, -1, -2}, JobData.HorizontalPlane.Skip(1).Select(Function(h) h.Zno).ToArray())
    End Sub

    <Fact>
    Public Sub BraceGroupingJoinsVBracesAtOneEndKindAndCrossingFloorBraces()
        Dim pts As Double(,) = {{0, 0, 0}, {0, 0, 0}, {6000, 0, 0}, {3000, 0, 3500}, {3000, 0, 7000}, {0, 0, 3500}, {6000, 5000, 3500}, {6000, 0, 3500}, {0, 5000, 3500}}
        JobData.KeiNode = New FileFormat.KEINODExStructure(8) {}
        For n As Integer = 0 To 8
            JobData.KeiNode(n) = New FileFormat.KEINODExStructure With {.PosiX = pts(n, 0), .PosiY = pts(n, 1), .PosiZ = pts(n, 2)}
        Next
        Dim brace = Function(s As Integer, e As Integer, sx As Integer, ex As Integer, sKai As Integer, eKai As Integer) _
            New FileFormat.BRATHAIxStructure With {.SNodeID = s, .ENodeID = e, .STX = sx, .ENX = ex, .STY = 10, .ENY = 10, .Skai = sKai, .Ekai = eKai}
        ' 2 and 3 meet at their upper ends (a V upside down); 1 starts where they end (a bent line, no V).
        ' 4 and 5 cross on the second floor; 6 only touches 4 at its end.
        JobData.BRAThai = {New FileFormat.BRATHAIxStructure, brace(3, 4, 2, 2, 2, 3), brace(1, 3, 1, 2, 1, 2), brace(2, 3, 3, 2, 1, 2),
                           brace(5, 6, 1, 3, 2, 2), brace(7, 8, 3, 1, 2, 2), brace(5, 7, 1, 3, 2, 2)}
        Dim messages As New List(Of String)
        Run("RyodangBraceVee", Nothing, "", messages)
        Run("RyodanBraceH2", Nothing, "", messages)
        Assert.Equal({0, 0, 1, 1, 2, 2, 0}, JobData.BRAThai.Select(Function(b) b.GroupID).ToArray())
        ' Each grouping writes the braces back to the job: the hidden SQL refuses it, and that is reported.
        Assert.Equal(2, messages.Count)
    End Sub

End Class
