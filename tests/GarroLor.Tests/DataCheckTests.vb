Imports GarroLor
Imports Xunit

''' <summary>
''' The placement checks of DataCheck on a job held in JobData: a placement whose mark the new
''' sections (STA) lack on its level, while the job has one there, is reported with the level's name.
''' </summary>
<Collection("JobData")>
Public Class DataCheckTests

    <Fact>
    Public Sub GirderWhoseMarkHasNoSectionOnItsLevelIsReportedWithTheLevelName()
        ' Levels 1FL to 3FL (2FL added last, as a storey put in between is); girder G1 from node 1
        ' to node 2, both on 2FL. The job's G1 covers floors 1 to 3, the new G1 only floor 1.
        JobData.JobDataInitialize()
        Try
            JobData.VerticalPlane = {New FileFormat.VerticalPlanexStructure,
                New FileFormat.VerticalPlanexStructure With {.VID = 1, .Syu = 1, .Tno = 1, .Tname = "X1"},
                New FileFormat.VerticalPlanexStructure With {.VID = 2, .Syu = 1, .Tno = 2, .Tname = "X2"},
                New FileFormat.VerticalPlanexStructure With {.VID = 3, .Syu = 2, .Tno = 1, .Tname = "Y1"}}
            JobData.HorizontalPlane = {New FileFormat.HorizontalPlanexStructure,
                New FileFormat.HorizontalPlanexStructure With {.HID = 1, .Syu = 1, .Zno = 1, .Zname = "1FL"},
                New FileFormat.HorizontalPlanexStructure With {.HID = 2, .Syu = 1, .Zno = 3, .Zname = "3FL"},
                New FileFormat.HorizontalPlanexStructure With {.HID = 3, .Syu = 1, .Zno = 2, .Zname = "2FL"}}
            JobData.KeiNode = {New FileFormat.KEINODExStructure,
                New FileFormat.KEINODExStructure With {.ID = 1, .VID1 = 1, .VID2 = 3, .HID = 3},
                New FileFormat.KEINODExStructure With {.ID = 2, .VID1 = 2, .VID2 = 3, .HID = 3}}
            JobData.GGGSTA = {New FileFormat.GGGSTAxStructure, New FileFormat.GGGSTAxStructure With {.Fugo = "G1", .Bkai = 1, .Tkai = 3}}
            Dim hai() As FileFormat.GGGHAIxStructure = {New FileFormat.GGGHAIxStructure, New FileFormat.GGGHAIxStructure With {.GID = 1, .SNodeID = 1, .ENodeID = 2, .Fugo = "G1"}}
            Dim sta() As FileFormat.GGGSTAxStructure = {New FileFormat.GGGSTAxStructure, New FileFormat.GGGSTAxStructure With {.Fugo = "G1", .Bkai = 1, .Tkai = 1}}

            ' StaFile: the name of the girder table, as SetGGGstaData gives it.
            Dim res As DataCheck.ReturnMessage = Nothing
            Dim del() As FileFormat.GGGSTAxStructure = {New FileFormat.GGGSTAxStructure}
            Assert.Equal(1, DataCheck.CheckGGGHaiFugo(ab.di.bgn, hai, sta, res, del))

            ' The job's G1 taken for floor 2 only, and the warning names the mark on 2FL.
            Assert.Equal(1, UBound(del))
            Assert.Equal({"G1", "2", "2"}, {del(1).Fugo, CStr(del(1).Bkai), CStr(del(1).Tkai)})
            Dim msg As String = Assert.Single(res.WarningMessage)
            Assert.Contains("G1", msg) : Assert.Contains("2FL", msg)
            Assert.DoesNotContain("1FL", msg) : Assert.DoesNotContain("3FL", msg)
        Finally
            JobData.JobDataInitialize()
        End Try
    End Sub

End Class
