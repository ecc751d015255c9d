Imports System.IO
Imports GarroLor
Imports Xunit

''' <summary>
''' The ST-Bridge 1.4 conversion as the add-in's exporter starts it: FromStBridgeAutoConvert.Convert
''' with the add-in's arguments, its dialog opening and closing by itself.
''' </summary>
<Collection("JobData")>
Public Class StbConvertTests
    Implements IDisposable

    Private ReadOnly work As String = Path.Combine(Path.GetTempPath(), "garrolor-conv-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
    Private Shared ReadOnly Frame As String = Path.Combine(AppContext.BaseDirectory, "Data", "TwoStoryFrame14.stb")

    Public Sub New()
        Directory.CreateDirectory(work)
        ' The add-in sets the working folder before Convert; the job is written there first.
        BasicTool.MyWork = work
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(work, True)
    End Sub

    ''' <summary>The call of DiffExporter.RunConverter, argument for argument.</summary>
    Private Function ConvertAsTheAddInDoes(stbFile As String, ByRef messages As String()) As Boolean
        Dim values As Double() = New Double(2) {}
        Return FromStBridgeAutoConvert.Convert(0, Path.Combine(work, "Job1" & BasicTool.JobExtension), stbFile, "Convert", messages,
                                              0, 10.0, 0, 10.0, 0, 1, 0, 0, 0, 0, "", 0, values, 0, 2000, 0, 0, "C,SC", 1, 0,
                                              False, 0, 0, 0, 0)
    End Function

    <Fact>
    Public Sub ConvertReadsTheFrameAndStopsAtTheHiddenWorkFilePattern()
        JobData.KEI001 = Nothing
        Dim messages As String() = Nothing
        Assert.False(ConvertAsTheAddInDoes(Frame, messages))
        ' The file was read and the job named after the output file, in MyWork, as the add-in expects.
        Assert.Equal(work & "Job1" & BasicTool.JobExtension, BasicTool.JobFile)
        ' JobData was emptied for the new job, and the job header is not computed yet.
        Assert.NotNull(JobData.KEI001)
        Assert.Equal(0, JobData.KEI001.Xspan)
        ' The next step lists MyWork by the hidden work-file pattern; blank, it is refused. That is
        ' the one message, slot 0 of the log left empty.
        Assert.Equal(2, messages.Length)
        Assert.Null(messages(0))
        Assert.False(String.IsNullOrEmpty(messages(1)))
        Assert.False(System.IO.File.Exists(BasicTool.JobFile))
    End Sub

    <Fact>
    Public Sub LevelsAndModeAreTakenAsGivenOrClearedWhenShort()
        Dim messages As String() = Nothing
        FromStBridgeAutoConvert.Convert(1, Path.Combine(work, "J.sirDB"), Frame, "c", messages, LevelSetFlag:=1, StandardLevel:={100.0, 200.0, 300.0})
        Assert.True(StbConvert.ConvData.AppMode1)
        Assert.False(StbConvert.ConvData.AppMode0)
        Assert.Equal(1, StbConvert.ConvData.ConvSettings.LevelSet_Flag)
        Assert.Equal({100.0, 200.0, 300.0}, StbConvert.ConvData.ConvSettings.Standard_Level)
        Assert.Equal({0, 1, 1, 1, 1, 1, 1, 1, 1}, StbConvert.ConvData.ConvSettings.cnvFromSTB)
        Assert.Equal("J", StbConvert.ConvData.ConvSettings.JobName)
        ' Two levels only: level setting is turned off and all three levels are zero.
        FromStBridgeAutoConvert.Convert(5, Path.Combine(work, "J.sirDB"), Frame, "c", messages, LevelSetFlag:=1, StandardLevel:={100.0, 200.0})
        Assert.Equal(0, StbConvert.ConvData.ConvSettings.LevelSet_Flag)
        Assert.Equal({0.0, 0.0, 0.0}, StbConvert.ConvData.ConvSettings.Standard_Level)
        Assert.False(StbConvert.ConvData.AppMode0 Or StbConvert.ConvData.AppMode1 Or StbConvert.ConvData.AppMode9)
    End Sub

    <Fact>
    Public Sub AMissingFileIsReportedAndNothingIsConverted()
        JobData.JobDataInitialize()
        Dim messages As String() = Nothing
        Dim missing As String = Path.Combine(work, "none.stb")
        Assert.False(ConvertAsTheAddInDoes(missing, messages))
        Assert.Equal(2, messages.Length)
        Assert.Contains(missing, messages(1))
        Assert.Equal(0, JobData.KEI001.Xspan)
    End Sub

End Class
