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
        Dim grid As StbConvert.ConvData.NodeAxisInfo = CType(Field("NodeAxes").GetValue(Nothing), StbConvert.ConvData.NodeAxisInfo)
        Assert.Equal({1, 2, 1, 2, 1, 2, 1, 2, 1, 2, 1, 2}, grid.Xpos)
        Assert.Equal({1, 1, 2, 2, 1, 1, 2, 2, 1, 1, 2, 2}, grid.Ypos)
        Assert.Equal({1, 1, 1, 1, 2, 2, 2, 2, 3, 3, 3, 3}, grid.Zpos)
        Dim index As Integer() = CType(Field("NodeIndexById").GetValue(Nothing), Integer())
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

    <Fact>
    Public Sub AnSrcColumnSectionRenamedOnItsFirstFloorTakesTheNextLetterWhenItsNewMarkClashesOnALaterFloor()
        ' The steel columns become SRC: SC1 (section 102, 600 square) on floors 1 and 2 (column 45
        ' runs from 1FL to RFL), section 103, also SC1 but 700, on floor 2 (column 47) and section
        ' 104, SC1 at 800, on floors 1 and 2 (column 48).
        Dim section = Function(id As Integer, floor As Integer, size As Integer) _
            "<StbSecColumn_SRC id=""" & id & """ name=""SC1"" floor=""" & floor & """ kind_column=""COLUMN"" D_reinforcement_main=""D25"" D_reinforcement_band=""D10"" strength_concrete=""FC24"">" &
            "<StbSecFigure><StbSecRect DX=""" & size & """ DY=""" & size & """ /></StbSecFigure>" &
            "<StbSecBar_Arrangement><StbSecRect_Column_Same count_main_X_1st=""4"" count_main_Y_1st=""4"" count_band_dir_X=""2"" count_band_dir_Y=""2"" pitch_band=""100"" /></StbSecBar_Arrangement>" &
            "<StbSecSteelColumn_SRC pos=""ALL"" shape=""H-500x200x10x16"" strength_main=""SN400B"" /></StbSecColumn_SRC>"
        Dim text As String = File.ReadAllText(Frame)
        For Each pair As String() In {
            New String() {"idNode_bottom=""5"" idNode_top=""9"" rotate=""0"" id_section=""102"" kind_structure=""S""", "idNode_bottom=""1"" idNode_top=""9"" rotate=""0"" id_section=""102"" kind_structure=""SRC"""},
            New String() {"idNode_top=""10"" rotate=""0"" id_section=""102"" kind_structure=""S""", "idNode_top=""10"" rotate=""0"" id_section=""102"" kind_structure=""SRC"""},
            New String() {"idNode_top=""11"" rotate=""0"" id_section=""102"" kind_structure=""S""", "idNode_top=""11"" rotate=""0"" id_section=""103"" kind_structure=""SRC"""},
            New String() {"idNode_bottom=""8"" idNode_top=""12"" rotate=""0"" id_section=""102"" kind_structure=""S""", "idNode_bottom=""4"" idNode_top=""12"" rotate=""0"" id_section=""104"" kind_structure=""SRC"""}}
            Assert.Contains(pair(0), text)
            text = text.Replace(pair(0), pair(1))
        Next
        Dim steel As Integer = text.IndexOf("<StbSecColumn_S ")
        text = text.Substring(0, steel) & section(102, 2, 600) & section(103, 2, 700) & section(104, 1, 800) &
            text.Substring(text.IndexOf("</StbSecColumn_S>") + "</StbSecColumn_S>".Length)
        File.WriteAllText(work & "Src14.stb", text)
        OpenImport(work & "Src14.stb", work)
        RunToMemberSteps()

        Run("ConvertColumnSection", 0)

        ' 103 clashes with SC1 on floor 2 and becomes SC1a. 104 clashes with SC1 on floor 1 and
        ' becomes SC1a, which clashes with 103 on floor 2: it goes on to SC1b, not back to SC1a.
        Assert.Equal({"C1/1/1", "C1/1/1", "C1/1/1", "C1/1/1", "SC1/3/2", "SC1/3/2", "SC1a/3/3", "SC1b/3/4"},
                     StbConvert.ConvData.gGirPos.Skip(1).Select(Function(g) g.DefFugo & "/" & g.DefST & "/" & g.DefSectionNo).ToArray())
    End Sub

    <Fact>
    Public Sub ABraceOfARolledTSectionTakesTheTSectionsDimensions()
        Dim h As String = "<StbSecRoll-H name=""H-500x200x10x16"" type=""H"" A=""500"" B=""200"" t1=""10"" t2=""16"" r=""20"" />"
        Dim text As String = File.ReadAllText(Frame)
        Assert.Contains(h, text)
        File.WriteAllText(work & "T14.stb", text.Replace(h, h & "<StbSecRoll-T name=""CT-150x150x6.5x9"" type=""T"" A=""150"" B=""150"" t1=""6.5"" t2=""9"" r=""8"" />"))
        OpenImport(work & "T14.stb", work)
        Dim args As Object() = {Nothing, "CT-150x150x6.5x9", ""}
        Assert.Equal(0, CInt(Run("sbSecFind", args)))
        Dim s = DirectCast(args(0), FileFormat.BRACSTAxStructure.BRACSTAxSHAPE)
        Assert.Equal({150.0, 150.0, 6.5, 9.0, 8.0}, {CDbl(s.P1), CDbl(s.P2), CDbl(s.P3), CDbl(s.P4), CDbl(s.P5)})
    End Sub

End Class
