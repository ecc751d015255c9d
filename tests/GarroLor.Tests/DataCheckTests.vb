Imports GarroLor
Imports Xunit

''' <summary>
''' The placement checks of DataCheck on a job held in JobData: a placement whose mark the new
''' sections (STA) lack on its level, while the job has one there, is reported with the level's name.
''' And its section checks on plain rows.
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

    ''' <summary>Levels 1FL to 3FL (Zno 1 to 3) and nodes 1 on 1FL, 2 on 2FL and 3 on 3FL, all at X1/Y1.</summary>
    Private Shared Sub SetThreeLevels()
        JobData.VerticalPlane = {New FileFormat.VerticalPlanexStructure,
            New FileFormat.VerticalPlanexStructure With {.VID = 1, .Syu = 1, .Tno = 1, .Tname = "X1"},
            New FileFormat.VerticalPlanexStructure With {.VID = 2, .Syu = 2, .Tno = 1, .Tname = "Y1"}}
        JobData.HorizontalPlane = {New FileFormat.HorizontalPlanexStructure,
            New FileFormat.HorizontalPlanexStructure With {.HID = 1, .Syu = 1, .Zno = 1, .Zname = "1FL"},
            New FileFormat.HorizontalPlanexStructure With {.HID = 2, .Syu = 1, .Zno = 2, .Zname = "2FL"},
            New FileFormat.HorizontalPlanexStructure With {.HID = 3, .Syu = 1, .Zno = 3, .Zname = "3FL"}}
        JobData.KeiNode = {New FileFormat.KEINODExStructure,
            New FileFormat.KEINODExStructure With {.ID = 1, .VID1 = 1, .VID2 = 2, .HID = 1},
            New FileFormat.KEINODExStructure With {.ID = 2, .VID1 = 1, .VID2 = 2, .HID = 2},
            New FileFormat.KEINODExStructure With {.ID = 3, .VID1 = 1, .VID2 = 2, .HID = 3}}
    End Sub

    <Fact>
    Public Sub GirderOverSeveralLevelsIsReportedOnEachLevelItsMarkLacks()
        ' G1 from 1FL to 3FL; the new G1 covers floor 1 only, the job's G1 floors 1 to 3: floors 2
        ' and 3 are reported, though floor 1 is covered.
        JobData.JobDataInitialize()
        Try
            SetThreeLevels()
            JobData.GGGSTA = {New FileFormat.GGGSTAxStructure, New FileFormat.GGGSTAxStructure With {.Fugo = "G1", .Bkai = 1, .Tkai = 3}}
            Dim hai() As FileFormat.GGGHAIxStructure = {New FileFormat.GGGHAIxStructure, New FileFormat.GGGHAIxStructure With {.GID = 1, .SNodeID = 1, .ENodeID = 3, .Fugo = "G1"}}
            Dim sta() As FileFormat.GGGSTAxStructure = {New FileFormat.GGGSTAxStructure, New FileFormat.GGGSTAxStructure With {.Fugo = "G1", .Bkai = 1, .Tkai = 1}}
            Dim res As DataCheck.ReturnMessage = Nothing
            Dim del() As FileFormat.GGGSTAxStructure = {New FileFormat.GGGSTAxStructure}

            Assert.Equal(1, DataCheck.CheckGGGHaiFugo(ab.di.bgn, hai, sta, res, del))
            Assert.Equal({"2", "3"}, {CStr(del(1).Bkai), CStr(del(2).Bkai)})
            Dim msg As String = Assert.Single(res.WarningMessage)
            Assert.Contains("2FL", msg) : Assert.Contains("3FL", msg) : Assert.DoesNotContain("1FL", msg)
        Finally
            JobData.JobDataInitialize()
        End Try
    End Sub

    <Fact>
    Public Sub ColumnOverSeveralLevelsIsReportedOnEachLevelItsMarkLacks()
        ' C1 from 1FL up to 3FL stands on floors 1 and 2; the new C1 covers floor 1 only, the job's
        ' C1 floors 1 to 3: floor 2 is reported.
        JobData.JobDataInitialize()
        Try
            SetThreeLevels()
            JobData.CCCSTA = {New FileFormat.CCCSTAxStructure, New FileFormat.CCCSTAxStructure With {.Fugo = "C1", .Bkai = 1, .Tkai = 3}}
            Dim hai() As FileFormat.CCCHAIxStructure = {New FileFormat.CCCHAIxStructure, New FileFormat.CCCHAIxStructure With {.GID = 1, .BNodeID = 1, .TNodeID = 3, .Fugo = "C1"}}
            Dim sta() As FileFormat.CCCSTAxStructure = {New FileFormat.CCCSTAxStructure, New FileFormat.CCCSTAxStructure With {.Fugo = "C1", .Bkai = 1, .Tkai = 1}}
            Dim res As DataCheck.ReturnMessage = Nothing
            Dim del() As FileFormat.CCCSTAxStructure = {New FileFormat.CCCSTAxStructure}

            Assert.Equal(1, DataCheck.CheckCCCHaiFugo(hai, sta, res, del))
            Assert.Equal(1, UBound(del))
            Assert.Equal({"C1", "2", "2"}, {del(1).Fugo, CStr(del(1).Bkai), CStr(del(1).Tkai)})
            Assert.Contains("2FL", Assert.Single(res.WarningMessage))
        Finally
            JobData.JobDataInitialize()
        End Try
    End Sub

    <Fact>
    Public Sub SlabThicknessPassIsSkippedInReferenceMode()
        ' Reference mode collects no marks, so the duplicate-thickness pass (run with AtuCheck off),
        ' which pairs marks with thicknesses, has nothing to compare: two S1 of 150 pass.
        Dim rows() As FileFormat.SSSSTAxStructure = {New FileFormat.SSSSTAxStructure,
            New FileFormat.SSSSTAxStructure With {.Fugo = "S1", .ATU = 150},
            New FileFormat.SSSSTAxStructure With {.Fugo = "S1", .ATU = 150}}
        Dim errorNo(2) As Integer
        Dim res As DataCheck.ReturnMessage = Nothing
        DataCheck.CheckSSSSta(rows, errorNo, res, AtuCheck:=False, RefFlag:=True)
        Assert.Empty(res.ErrorMessage)
    End Sub

    <Fact>
    Public Sub VoidThicknessPassIsSkippedInReferenceMode()
        ' As for slabs: two V1 of 150 checked as references give no error.
        Dim rows() As FileFormat.VOIDSTAxStructure = {New FileFormat.VOIDSTAxStructure,
            New FileFormat.VOIDSTAxStructure With {.Fugo = "V1", .HATU = 150},
            New FileFormat.VOIDSTAxStructure With {.Fugo = "V1", .HATU = 150}}
        Dim errorNo(2) As Integer
        Dim res As DataCheck.ReturnMessage = Nothing
        Dim withPass As Integer = DataCheck.CheckVOIDSta(rows, errorNo, res, AtuCheck:=False, RefFlag:=True)
        Dim errors As Integer = res.ErrorMessage.Count
        Assert.Equal(withPass, DataCheck.CheckVOIDSta(rows, errorNo, res, AtuCheck:=True, RefFlag:=True))
        Assert.Equal(errors, res.ErrorMessage.Count)
    End Sub

    <Fact>
    Public Sub FootingOutsideTheCoordinateRangeIsWarned()
        ' CheckFF2Sta: a footing complete but for its X coordinate, 0, below the range from 1.
        Dim rows() As FileFormat.FFFSTAxStructure = {New FileFormat.FFFSTAxStructure,
            New FileFormat.FFFSTAxStructure With {.Fugo = "F1", .CX = 0, .CY = 600, .BB1 = 1000, .BB2 = 1000, .FH1 = 800, .FH2 = 800}}
        Dim errorNo(1) As Integer
        Dim res As DataCheck.ReturnMessage = Nothing
        Assert.Equal(1, DataCheck.CheckFF2Sta(rows, errorNo, res))
        Assert.Single(res.WarningMessage)
        Assert.Equal(1, errorNo(1))
    End Sub

    <Fact>
    Public Sub PileTypeOfTwoPilesWithoutPitchIsAnError()
        ' CheckFFFSta: Type 20 (two piles, as FromSTB14.FootingPiles numbers the patterns) needs the
        ' pitch PIT; the pile kind KUIT is 1.
        Dim rows() As FileFormat.FFFSTAxStructure = {New FileFormat.FFFSTAxStructure,
            New FileFormat.FFFSTAxStructure With {.Fugo = "F1", .Type = 20, .KUIT = 1, .KEI = 600, .PIT = 0, .Aki = 1, .KUIL = 10000,
                .CX = 600, .CY = 600, .BB1 = 2000, .BB2 = 1000, .FH1 = 800, .FH2 = 800}}
        Dim errorNo(1) As Integer
        Dim res As DataCheck.ReturnMessage = Nothing
        Assert.Equal(2, DataCheck.CheckFFFSta(rows, errorNo, res))
        Assert.Single(res.ErrorMessage)
        Assert.Equal(2, errorNo(1))
    End Sub

End Class
