Imports System.IO
Imports System.Reflection
Imports GarroLor
Imports Xunit

''' <summary>
''' The shear-wall steps of the ST-Bridge 1.4 import on a file with RC walls (Data/Walls14.stb: the
''' two-story frame with six walls and four wall sections), in OnStb14Clicked's order: the wall
''' section step (TblConv_XWWXXX7, FromSTB14.37) and the wall placement step (AddKabeRec,
''' FromSTB14.41), checked on what they compute before the job-file writes that need the hidden SQL.
''' </summary>
<Collection("JobData")>
Public Class WallConversionTests
    Implements IDisposable

    Private ReadOnly work As String = Path.Combine(Path.GetTempPath(), "garrolor-walls-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
    Private Shared ReadOnly Walls As String = Path.Combine(AppContext.BaseDirectory, "Data", "Walls14.stb")

    ''' <summary>The import up to the wall steps, as OnStb14Clicked runs it (thin walls of 150 or less left out).</summary>
    Public Sub New()
        Directory.CreateDirectory(work)
        BasicTool.MyWork = work
        StbConvert.ConvData.ConvSettings = New StbConvert.ConvOption With {.InputFile = Walls, .JobName = "Job1", .JobPath = work,
            .NonConvert_Watu_Flag = 1, .NonConvert_Watu = 150, .cnvFromSTB = {0, 1, 1, 1, 1, 1, 1, 1, 1}}
        Dim model As New STBclass14
        Assert.Equal("", model.ReadFile(Walls))
        Field("stb14").SetValue(Nothing, model)
        FromSTB14.g_strErrMsg = New List(Of String)
        ConvCommon.ConvLog.ErrorList.Clear()
        ConvCommon.ConvLog.MemberLogList.Clear()
        ConvCommon.ConvLog.SecLogList.Clear()
        JobData.JobDataInitialize()
        BasicTool.JobFile = work & "Job1" & BasicTool.JobExtension
        Run("SetGaugeTitleArray")
        Run("SystemTable2JobData", "")
        Run("ReadEotSystem01")
        Run("ReadEtTblcolumnbase")
        JobData.KEI002 = New FileFormat.KEI002xStructure With {.Xspan = {0, 6000.0}, .Yspan = {0, 5000.0}, .Zspan = {0, 3500.0, 3500.0}}
        Run("InitConvertData")
        Run("SetJikuConvert")
        Run("SetGaugeTitleConvert")
        Dim rebars() As String = BasicTool.RebarDiameterList(False).ToArray()
        FromSTB14.g_aryRebar = New Integer(100) {}
        For n As Integer = 1 To rebars.Length
            FromSTB14.g_aryRebar(CInt(Val(rebars(n - 1).Substring(1)))) = n
        Next
        Run("ReadConcreteStrength")
        Run("ReadRebarStandard")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        GetType(JikuTool).GetField("NodeIndex", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, Nothing)
        Directory.Delete(work, True)
    End Sub

    Private Shared Function Field(name As String) As FieldInfo
        Return GetType(FromSTB14).GetField(name, BindingFlags.NonPublic Or BindingFlags.Static)
    End Function

    Private Shared Function Run(name As String, ParamArray args As Object()) As Object
        Dim m As MethodInfo = GetType(FromSTB14).GetMethods(BindingFlags.NonPublic Or BindingFlags.Static).
            First(Function(x) x.Name = name AndAlso x.GetParameters().Length = args.Length)
        Return m.Invoke(Nothing, args)
    End Function

    ''' <summary>The placements the wall section step gives the walls (SCsimai.Sims.aW_Haichi, read back as dbx.WallBuzai).</summary>
    Private Shared Function WallPlacements() As StbConvert.ConvData.GirPosInfo()
        Dim sims As Type = GetType(FromSTB14).GetNestedType("SCsimai", BindingFlags.NonPublic).GetNestedType("Sims", BindingFlags.NonPublic Or BindingFlags.Public)
        Return CType(sims.GetField("aW_Haichi", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), StbConvert.ConvData.GirPosInfo())
    End Function

    <Fact>
    Public Sub WallSectionsOfOneMarkAreToldApartByTheirBarsAndThinWallsAreLeftOut()
        ConvCommon.ConvLog.ErrorList.Clear()
        Run("Make_WWWSTA_Wall")

        Dim p As StbConvert.ConvData.GirPosInfo() = WallPlacements()
        Assert.Equal(6, UBound(p))
        ' Walls 61, 62, 65 and 66 have W18 sections with the same vertical D13@200 and horizontal
        ' D10@250 double bars: one table row. Wall 63's W18 has other bars (D16, D13): a second row,
        ' renamed with a letter.
        Assert.Equal({"W18", "W18", "W18a", "W18", "W18"}, {p(1).DefFugo, p(2).DefFugo, p(3).DefFugo, p(5).DefFugo, p(6).DefFugo})
        Assert.Equal({1, 1, 2, 1, 1}, {p(1).DefSectionNo, p(2).DefSectionNo, p(3).DefSectionNo, p(5).DefSectionNo, p(6).DefSectionNo})
        Assert.Equal({0, 1, 2, 4, 5}, {p(1).STBHaichiInd, p(2).STBHaichiInd, p(3).STBHaichiInd, p(5).STBHaichiInd, p(6).STBHaichiInd})
        ' Wall 64's 120 thick W12 is at or below the 150 the options leave out: no section.
        Assert.Equal(-1, p(4).STBSectionID)
        Assert.Equal("", p(4).DefFugo)
        ' The table is written with SQL the code hides: that write is refused and reported.
        Assert.Single(ConvCommon.ConvLog.ErrorList)
    End Sub

End Class
