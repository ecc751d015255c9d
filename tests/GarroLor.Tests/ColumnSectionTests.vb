Imports System.IO
Imports GarroLor
Imports Xunit

''' <summary>
''' The column section step of the ST-Bridge 1.4 import (FromSTB14.ColumnSections's ConvertColumnSection, with
''' FromSTB14.RCColumnSections's RC and FromSTB14.SteelColumnSections's S sections), run after the grid steps as OnStb14Clicked runs it: the member
''' table, the section rows and the steel materials it computes before the job-file write that
''' needs the hidden SQL.
''' </summary>
<Collection("JobData")>
Public Class ColumnSectionTests
    Implements IDisposable

    Private ReadOnly work As String = Path.Combine(Path.GetTempPath(), "garrolor-cols-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
    Private Shared ReadOnly Frame As String = Path.Combine(AppContext.BaseDirectory, "Data", "TwoStoryFrame14.stb")

    Public Sub New()
        Directory.CreateDirectory(work)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(work, True)
        GetType(JikuTool).GetField("NodeIndex", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' As OnStb14Clicked has it before the column step: the options, the file read (the test file,
    ''' or it with each pair of texts replaced), JobData emptied, the job named, the nodes put on the
    ''' grid, and the job's steel table (KOZAI, which the hidden SQL keeps from being read) holding
    ''' SS400 as material 3.
    ''' </summary>
    Private Sub Load(ParamArray replace As String())
        Dim file As String = Frame
        If replace.Length > 0 Then
            Dim text As String = System.IO.File.ReadAllText(Frame)
            For i As Integer = 0 To replace.Length - 1 Step 2
                Assert.Contains(replace(i), text)
                text = text.Replace(replace(i), replace(i + 1))
            Next
            file = work & "Variant14.stb"
            System.IO.File.WriteAllText(file, text)
        End If
        OpenImport(file, work)
        RunToMemberSteps()
        Field("g_aryKozai").SetValue(Nothing, New FileFormat.KOZAIxStructure() {New FileFormat.KOZAIxStructure, New FileFormat.KOZAIxStructure With {.MM = 3, .Kozai = "SS400"}})
    End Sub

    ''' <summary>Each column's mark, kind (1 RC, 2 S) and section row, as the member table (ConvData.gGirPos) holds them.</summary>
    Private Shared Function Members() As String()
        Return StbConvert.ConvData.gGirPos.Skip(1).Select(Function(g) g.DefFugo & "/" & g.DefST & "/" & g.DefSectionNo).ToArray()
    End Function

    ''' <summary>The section rows the step logged: mark, floors, and "!" when it carries a message.</summary>
    Private Shared Function Sections() As String()
        Return ConvCommon.ConvLog.SecLogList.Select(Function(r) r.SecName & "@" & r.SecFloor & If(r.SecErrorMes = "", "", "!")).ToArray()
    End Function

    Private Shared Function Steel() As String()
        Return CType(Field("g_aryKozai").GetValue(Nothing), FileFormat.KOZAIxStructure()).Skip(1).Select(Function(k) k.MM & " " & k.Kozai).ToArray()
    End Function

    <Fact>
    Public Sub RcAndSteelColumnSectionsTakeTheFloorsTheirColumnsStandOnAndTheSteelGradeItsMaterialNumber()
        Load()
        Run("ConvertColumnSection", 0)

        ' C1 (RC) stands on levels 1-2, SC1 (S, BCR295) on levels 2-3: one section each, on floors 1 and 2.
        Assert.Equal({"C1/1/1", "C1/1/1", "C1/1/1", "C1/1/1", "SC1/2/2", "SC1/2/2", "SC1/2/2", "SC1/2/2"}, Members())
        Assert.Equal({"C1@1", "SC1@2"}, Sections())
        ' The grade the job's steel table lacks is added after its highest material.
        Assert.Equal({"3 SS400", "4 BCR295"}, Steel())
        ' The section table's write is SQL the code hides: its failure is reported, once.
        Assert.Single(ConvCommon.ConvLog.ErrorList)
    End Sub

    <Fact>
    Public Sub ASecondSectionOfOneMarkOnOneFloorIsRenamedAndAKnownGradeKeepsItsNumber()
        ' Columns 43 and 44 take a second RC section also named C1 on floor 1, 700 square; SC1 is SS400.
        Load("id=""43"" name=""C1"" idNode_bottom=""3"" idNode_top=""7"" rotate=""0"" id_section=""101""",
             "id=""43"" name=""C1"" idNode_bottom=""3"" idNode_top=""7"" rotate=""0"" id_section=""103""",
             "id=""44"" name=""C1"" idNode_bottom=""4"" idNode_top=""8"" rotate=""0"" id_section=""101""",
             "id=""44"" name=""C1"" idNode_bottom=""4"" idNode_top=""8"" rotate=""0"" id_section=""103""",
             "<StbSecColumn_S ",
             "<StbSecColumn_RC id=""103"" name=""C1"" floor=""1"" kind_column=""COLUMN"" D_reinforcement_main=""D25"" D_reinforcement_band=""D10"" strength_concrete=""FC24""><StbSecFigure><StbSecRect DX=""700"" DY=""700"" /></StbSecFigure></StbSecColumn_RC><StbSecColumn_S ",
             "strength_main=""BCR295""", "strength_main=""SS400""")
        Run("ConvertColumnSection", 0)

        Assert.Equal({"C1/1/1", "C1/1/1", "C1a/1/2", "C1a/1/2", "SC1/2/3", "SC1/2/3", "SC1/2/3", "SC1/2/3"}, Members())
        ' The rename is reported with the section, then the table lists the three sections.
        Assert.Equal({"C1@1!", "C1@1", "C1a@1", "SC1@2"}, Sections())
        Assert.Equal({"3 SS400"}, Steel())
    End Sub

    <Fact>
    Public Sub ASteelSectionRenamedOnItsFirstFloorTakesTheNextLetterWhenItsNewMarkClashesOnALaterFloor()
        ' SC1 (section 102, 300 square) stands on floors 1 and 2 (column 45 runs from 1FL to RFL);
        ' section 103, also SC1 but 350, on floor 2 (column 47) and section 104, SC1 at 400, on floors
        ' 1 and 2 (column 48).
        Load("id=""45"" name=""SC1"" idNode_bottom=""5""", "id=""45"" name=""SC1"" idNode_bottom=""1""",
             "idNode_top=""11"" rotate=""0"" id_section=""102""", "idNode_top=""11"" rotate=""0"" id_section=""103""",
             "idNode_bottom=""8"" idNode_top=""12"" rotate=""0"" id_section=""102""", "idNode_bottom=""4"" idNode_top=""12"" rotate=""0"" id_section=""104""",
             "</StbSecColumn_S>",
             "</StbSecColumn_S><StbSecColumn_S id=""103"" name=""SC1"" floor=""2"" kind_column=""COLUMN""><StbSecSteelColumn pos=""ALL"" shape=""BCR295-350x350x12"" strength_main=""BCR295"" /></StbSecColumn_S>" &
             "<StbSecColumn_S id=""104"" name=""SC1"" floor=""1"" kind_column=""COLUMN""><StbSecSteelColumn pos=""ALL"" shape=""BCR295-400x400x12"" strength_main=""BCR295"" /></StbSecColumn_S>",
             "</StbSecSteel>",
             "<StbSecRoll-BOX name=""BCR295-350x350x12"" type=""BCR"" A=""350"" B=""350"" t=""12"" r=""30"" /><StbSecRoll-BOX name=""BCR295-400x400x12"" type=""BCR"" A=""400"" B=""400"" t=""12"" r=""30"" /></StbSecSteel>")
        Run("ConvertColumnSection", 0)

        ' 103 clashes with SC1 on floor 2 and becomes SC1a. 104 clashes with SC1 on floor 1 and
        ' becomes SC1a, which clashes with 103 on floor 2: it goes on to SC1b, not back to SC1a.
        Assert.Equal({"C1/1/1", "C1/1/1", "C1/1/1", "C1/1/1", "SC1/2/2", "SC1/2/2", "SC1a/2/3", "SC1b/2/4"}, Members())
    End Sub

    <Fact>
    Public Sub AFoundationColumnNamingAnIdNoRcColumnSectionHasIsLoggedNotGivenTheFirstSection()
        Load("</StbGirders>", "</StbGirders><StbFoundationColumns><StbFoundationColumn id=""62"" name=""FC1"" idNode=""2"" id_section=""102"" length=""1500"" /></StbFoundationColumns>",
             "<StbSecColumn_S ", "<StbSecColumn_RC id=""105"" name=""FC1"" floor=""1"" kind_column=""COLUMN"" D_reinforcement_main=""D25"" D_reinforcement_band=""D10"" strength_concrete=""FC24""><StbSecFigure><StbSecRect DX=""800"" DY=""800"" /></StbSecFigure></StbSecColumn_RC><StbSecColumn_S ")
        WallConversionTests.GridNodes()
        FromSTB14.g_aryRebar = New Integer(100) {}
        Run("ReadConcreteStrength")
        ConvCommon.ConvLog.MemberLogList.Clear()
        Run("CopyFoundationColumns")
        Assert.Equal({62}, ConvCommon.ConvLog.MemberLogList.Select(Function(m) m.stbId).ToArray())
    End Sub

End Class
