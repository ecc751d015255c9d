Imports GarroLor
Imports Xunit

''' <summary>
''' The job read the add-in's JobLoader starts with: JobData.ReadAllJobData on a job file.
''' </summary>
<Collection("JobData")>
Public Class JobDataReadTests

    <Fact>
    Public Sub ReadAllJobDataOfAMissingFileFailsAndKeepsTheJobHeld()
        ' Initialize first so that the job holds only the one column record checked after the
        ' failed read.
        JobData.JobDataInitialize()
        JobData.CChai = {New FileFormat.CCCHAIxStructure, New FileFormat.CCCHAIxStructure With {.Fugo = "C1"}}
        ' A fresh GUID under the temp folder gives a path with no file at it, as the second assert
        ' confirms.
        Dim missing As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        ' The failed read returns False, creates no file at the path and leaves CChai as it was.
        Assert.False(JobData.ReadAllJobData(missing, "", 0, -1))
        Assert.False(System.IO.File.Exists(missing))
        Assert.Equal("C1", JobData.CChai(1).Fugo)
    End Sub

    <Fact>
    Public Sub TheGridDrawingSettingsCloneIntoASeparateCopy()
        Dim settings As New FileFormat.ScadDwMichixStructure With {.TableId = 7}
        ' CObj lets Assert.IsType check the runtime type of what Clone returns, whatever its
        ' declared type.
        Dim copy As FileFormat.ScadDwMichixStructure = Assert.IsType(Of FileFormat.ScadDwMichixStructure)(CObj(settings.Clone()))
        Assert.Equal(7, copy.TableId)
        Assert.Equal(2.5, copy.Fuse.F.Yoko)
        ' The copy holds its own Fuse object, not a reference to the original's.
        Assert.NotSame(settings.Fuse, copy.Fuse)
    End Sub

End Class
