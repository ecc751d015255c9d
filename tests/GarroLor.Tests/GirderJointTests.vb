Imports System.IO
Imports GarroLor
Imports Xunit

''' <summary>
''' The joint steps of the ST-Bridge 1.4 conversion (CheckGirderJoints, CheckColJoGs) and the girder
''' rules of FromSTB14, run as OnStb14Clicked runs them: on the model it read (stb14), filling
''' JobData's joint tables and the menu flags it writes with the job.
''' </summary>
<Collection("JobData")>
Public Class GirderJointTests

    ''' <summary>Reads the file into stb14 and starts the job's steel table with SS400 as material 3.</summary>
    Private Shared Sub Load(file As String)
        Dim model As New STBclass14
        Assert.Equal("", If(model.ReadFile(Path.Combine(AppContext.BaseDirectory, "Data", file), Nothing), ""))
        Field("stb14").SetValue(Nothing, model)
        Field("g_aryKozai").SetValue(Nothing, New FileFormat.KOZAIxStructure() {New FileFormat.KOZAIxStructure, New FileFormat.KOZAIxStructure With {.MM = 3, .Kozai = "SS400"}})
        Field("GaugeCnt").SetValue(Nothing, 0)
        Field("topFloor").SetValue(Nothing, Nothing)
    End Sub

    ''' <summary>The menu entries the step added for the job's MENUONOFF, in order.</summary>
    Private Shared Function MenuFlags() As String()
        Dim entries = CType(Field("topFloor").GetValue(Nothing), FileFormat.MENUONOFFxStructure())
        If entries Is Nothing Then Return New String() {}
        Return entries.Skip(1).Select(Function(e) e.MenuName & "=" & e.Entered).ToArray()
    End Function

    <Fact>
    Public Sub GirderJointsAreCopiedInFileOrderWithTheirIdsAlongside()
        Load("Joints14.stb")
        Run("CheckGirderJoints")

        Dim joints = JobData.GJTSTA
        Assert.Equal(2, UBound(joints))
        Assert.Equal({0, 71, 72}, CType(Field("beamJointIds").GetValue(Nothing), Integer()))
        Dim first = joints(1)
        Assert.Equal("GJ1", first.Fugo)
        Assert.Equal("M20", first.BoltKEI)
        Assert.Equal("F10T", first.BoltMate)
        Assert.Equal(10.0, first.ShapeClearance)
        ' The plate grade the job's steel table lacks is added after its highest material, once.
        Assert.Equal(4, first.PlateMM)
        Assert.Equal(4, joints(2).PlateMM)
        Dim steel = CType(Field("g_aryKozai").GetValue(Nothing), FileFormat.KOZAIxStructure())
        Assert.Equal(2, UBound(steel))
        Assert.Equal("SN490B", steel(2).Kozai)
        ' Flange and web: aki is the edge distance e1; a staggered flange (chidori 1) is 1, else 0.
        Assert.Equal({2, 4, 1}, {first.Flange.nf, first.Flange.mf, first.Flange.isZigzag})
        Assert.Equal({60.0, 90.0, 40.0, 60.0, 65.0}, {first.Flange.g1, first.Flange.g2, first.Flange.e1, first.Flange.pitch, first.Flange.KubiL})
        Assert.Equal({12.0, 200.0, 410.0, 12.0, 80.0, 410.0}, {first.Flange.OutsideThickness, first.Flange.OutsideWidth, first.Flange.OutsideLength, first.Flange.InsideThickness, first.Flange.InsideWidth, first.Flange.InsideLength})
        Assert.Equal({2.0, 5.0, 60.0, 60.0, 40.0}, {first.Web.mw, first.Web.nw, first.Web.pC, first.Web.pL, first.Web.e1})
        Assert.Equal({9.0, 320.0, 170.0, 55.0}, {first.Web.PlateThickness, first.Web.PlateWidth, first.Web.PlateLength, first.Web.KubiL})
        Assert.Equal(0, joints(2).Flange.isZigzag)
        Assert.Equal("S10T", joints(2).BoltMate)
        Assert.Equal({"1396=1", "1395=1"}, MenuFlags())
    End Sub

    <Fact>
    Public Sub ColumnJointsAreTheHListThenTheTListThenTheCrossList()
        Load("Joints14.stb")
        Run("CheckColJoGs")

        Dim joints = JobData.CJTSTA
        Assert.Equal({0, 81, 82, 83}, CType(Field("columnJointIds").GetValue(Nothing), Integer()))
        Assert.Equal({"CJH", "CJT", "CJX"}, joints.Skip(1).Select(Function(j) j.Fugo).ToArray())
        ' H: one flange and web group, no offsets.
        Assert.Equal({2, 2, 1}, {joints(1).XFlange.nf, joints(1).XFlange.mf, joints(1).XFlange.isZigzag})
        Assert.Equal({1.0, 3.0, 35.0, 9.0}, {joints(1).XWebH3.mw, joints(1).XWebH3.nw, joints(1).XWebH3.e1, joints(1).XWebH3.PlateThickness})
        ' The H joint's grade is met first, so it takes the next material; the T joint's the one after.
        Assert.Equal({4, 4}, {joints(1).PlateMM, joints(3).PlateMM})
        Assert.Equal(5, joints(2).PlateMM)
        ' T: the H part in X (long and short web), the T part in Y, its offset in X.
        Assert.Equal(15.0, joints(2).ShapeHX)
        Assert.Equal({2, 4, 1}, {joints(2).XFlange.nf, joints(2).XFlange.mf, joints(2).XFlange.isZigzag})
        Assert.Equal({2.0, 3.0, 1.0, 2.0}, {joints(2).XWebH3.mw, joints(2).XWebH3.nw, joints(2).XWebH4.mw, joints(2).XWebH4.nw})
        Assert.Equal({3, 5, 0}, {joints(2).YFlange.nf, joints(2).YFlange.mf, joints(2).YFlange.isZigzag})
        Assert.Equal({4.0, 6.0}, {joints(2).YWebH3.mw, joints(2).YWebH3.nw})
        ' CROSS: both directions, both offsets.
        Assert.Equal({25.0, 35.0, 8.0}, {joints(3).ShapeHX, joints(3).ShapeHY, joints(3).ShapeClearance})
        Assert.Equal({2, 3, 0, 4, 5, 1}, {joints(3).XFlange.nf, joints(3).XFlange.mf, joints(3).XFlange.isZigzag, joints(3).YFlange.nf, joints(3).YFlange.mf, joints(3).YFlange.isZigzag})
        Assert.Equal({2.0, 3.0, 6.0, 7.0}, {joints(3).XWebH3.mw, joints(3).XWebH4.mw, joints(3).YWebH3.mw, joints(3).YWebH4.mw})
        Assert.Equal({"1392=1", "1391=1"}, MenuFlags())
    End Sub

    <Fact>
    Public Sub AFileWithoutJointsLeavesTheJobsJointTablesAsTheyWere()
        Load("TwoStoryFrame14.stb")
        Dim girderJoints = {New FileFormat.GJTSTAxStructure, New FileFormat.GJTSTAxStructure With {.Fugo = "kept"}}
        Dim columnJoints = {New FileFormat.CJTSTAxStructure, New FileFormat.CJTSTAxStructure With {.Fugo = "kept"}}
        JobData.GJTSTA = girderJoints
        JobData.CJTSTA = columnJoints
        Run("CheckGirderJoints")
        Run("CheckColJoGs")
        Assert.Same(girderJoints, JobData.GJTSTA)
        Assert.Same(columnJoints, JobData.CJTSTA)
        Assert.Empty(MenuFlags())
    End Sub

End Class

''' <summary>
''' The girder steps of the ST-Bridge 1.4 import on the test frame, after the set-up steps
''' OnStb14Clicked runs before them (the grid, the file's nodes on it): what they compute before the
''' job-file writes that need the hidden SQL.
''' </summary>
<Collection("JobData")>
Public Class GirderStepTests
    Implements IDisposable

    Private ReadOnly work As String = Path.Combine(Path.GetTempPath(), "garrolor-girders-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar

    ''' <summary>OnStb14Clicked's steps before the member steps, on the file (in Data).</summary>
    Private Sub SetUp(file As String)
        Directory.CreateDirectory(work)
        OpenImport(Path.Combine(AppContext.BaseDirectory, "Data", file), work)
        RunToMemberSteps()
        ' The job's steel table as the material steps leave it (empty).
        FromSTB14.g_aryKozai = {New FileFormat.KOZAIxStructure}
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(work) Then Directory.Delete(work, True)
    End Sub

    <Fact>
    Public Sub TheSectionStepGivesEachGirderTheRowOfItsSection()
        SetUp("TwoStoryFrame14.stb")
        ' As OnStb14Clicked's girder step (SetBeams): RC sections, then S, then SRC.
        Run("SetBeams")
        ' Girders 51 and 52 (RC section 201, floor 2) take row 1, G1, as RC; 53 and 54 (S section 202
        ' on the roof) row 2, SG1, as S. Slot 0 stays blank.
        Dim placed = StbConvert.ConvData.gGirPos
        Assert.Equal({"0:201:G1:1:1", "1:201:G1:1:1", "2:202:SG1:2:2", "3:202:SG1:2:2"},
                     placed.Skip(1).Select(Function(g) g.STBHaichiInd & ":" & g.STBSectionID & ":" & g.DefFugo & ":" & g.DefSectionNo & ":" & g.DefST).ToArray())
        ' The section list of the log: each row once, with the floors its girders stand on.
        Assert.Equal({"G1/2", "SG1/3"}, ConvCommon.ConvLog.SecLogList.Select(Function(r) r.SecName & "/" & r.SecFloor).ToArray())
    End Sub

    <Fact>
    Public Sub ASecondSectionOfTheSameMarkOnTheFloorIsLetteredAndSrcGirdersTakeTheirOwnRow()
        ' Girder 52 stands on RC section 203, also G1 on floor 2 but 500 wide; girder 54 on SRC section 204.
        SetUp("Girders14.stb")
        Run("SetBeams")
        Dim placed = StbConvert.ConvData.gGirPos
        Assert.Equal({"0:201:G1:1:1", "1:203:G1a:2:1", "2:202:SG1:3:2", "3:204:SRG1:4:3"},
                     placed.Skip(1).Select(Function(g) g.STBHaichiInd & ":" & g.STBSectionID & ":" & g.DefFugo & ":" & g.DefSectionNo & ":" & g.DefST).ToArray())
        ' The renaming is told once, for section 203 (its message words hidden), then the rows listed.
        Dim log = ConvCommon.ConvLog.SecLogList
        Assert.Equal({"G1/2", "G1/2", "G1a/2", "SG1/3", "SRG1/3"}, log.Select(Function(r) r.SecName & "/" & r.SecFloor).ToArray())
        Assert.EndsWith("G1" & "G1a", log(0).SecErrorMes)
        Assert.Equal("203", log(0).SecID)
    End Sub

    <Fact>
    Public Sub ASteelSectionRenamedOnItsFirstFloorTakesTheNextLetterWhenItsNewMarkClashesOnALaterFloor()
        ' SG1 (section 202, no haunch) on floors 1 and 2 (girders 55 on 1FL and 53 on RFL); section
        ' 203, also SG1 but with 500 haunches, on floor 2 (girder 56); section 204, SG1 with 700
        ' haunches, on floors 1 and 2 (girders 57 on 1FL and 54 on RFL).
        Dim text As String = File.ReadAllText(Path.Combine(AppContext.BaseDirectory, "Data", "TwoStoryFrame14.stb"))
        For Each pair As String() In {
            New String() {"idNode_start=""11"" idNode_end=""12"" id_section=""202""", "idNode_start=""11"" idNode_end=""12"" haunch_start=""700"" haunch_end=""700"" id_section=""204"""},
            New String() {"</StbGirders>", "<StbGirder id=""55"" name=""SG1"" idNode_start=""1"" idNode_end=""2"" id_section=""202"" kind_structure=""S"" />" &
                "<StbGirder id=""56"" name=""SG1"" idNode_start=""5"" idNode_end=""7"" haunch_start=""500"" haunch_end=""500"" id_section=""203"" kind_structure=""S"" />" &
                "<StbGirder id=""57"" name=""SG1"" idNode_start=""3"" idNode_end=""4"" haunch_start=""700"" haunch_end=""700"" id_section=""204"" kind_structure=""S"" /></StbGirders>"},
            New String() {"<StbSecSteel>", "<StbSecBeam_S id=""203"" name=""SG1"" floor=""2"" kind_beam=""GIRDER""><StbSecSteelBeam pos=""ALL"" shape=""H-500x200x10x16"" strength_main=""SN400B"" /></StbSecBeam_S>" &
                "<StbSecBeam_S id=""204"" name=""SG1"" floor=""R"" kind_beam=""GIRDER""><StbSecSteelBeam pos=""ALL"" shape=""H-500x200x10x16"" strength_main=""SN400B"" /></StbSecBeam_S><StbSecSteel>"}}
            Assert.Contains(pair(0), text)
            text = text.Replace(pair(0), pair(1))
        Next
        Directory.CreateDirectory(work)
        File.WriteAllText(work & "SteelGirders14.stb", text)
        SetUp(work & "SteelGirders14.stb")
        Run("SetBeams")

        ' 203 clashes with SG1 on floor 2 and becomes SG1a. 204 clashes with SG1 on floor 1 and
        ' becomes SG1a, which clashes with 203 on floor 2: it goes on to SG1b, not back to SG1a.
        Assert.Equal({"G1:1", "G1:1", "SG1:2", "SG1b:4", "SG1:2", "SG1a:3", "SG1b:4"},
                     StbConvert.ConvData.gGirPos.Skip(1).Select(Function(g) g.DefFugo & ":" & g.DefSectionNo).ToArray())
    End Sub

    <Fact>
    Public Sub TheFoundationSectionStepGivesEachFootingItsRowAndLettersASecondSectionOfOneMark()
        ' Footings 61 and 62 on section 301 (F1, 2000 x 2400), 63 on section 302, also F1 but 2500
        ' square and with no direction given. As OnStb14Clicked's foundation step (ReadFoundations).
        SetUp("Footings14.stb")
        Run("ReadFoundations")
        Assert.Equal({"0:301:F1:1", "1:301:F1:1", "2:302:F1a:2"},
                     StbConvert.ConvData.gGirPos.Skip(1).Select(Function(g) g.STBHaichiInd & ":" & g.STBSectionID & ":" & g.DefFugo & ":" & g.DefSectionNo).ToArray())
        Dim log = ConvCommon.ConvLog.SecLogList
        Assert.Equal({"F1", "F1", "F1a"}, log.Select(Function(r) r.SecName).ToArray())
        Assert.Equal("302", log(0).SecID)
        Assert.EndsWith("F1" & "F1a", log(0).SecErrorMes)
    End Sub

End Class
