Imports GarroLor
Imports Xunit

''' <summary>
''' The material names the add-in writes on its members: JobData.GetMateSteel for a section's
''' steel code, JobData.GetMateFC for a member kind's concrete on a floor, on the job's material
''' data as the conversion sets it.
''' </summary>
<Collection("JobData")>
Public Class JobDataMaterialTests

    <Fact>
    Public Sub SteelCodeGivesTheGradeOfTheJobWithThatCode()
        JobData.JobDataInitialize()
        JobData.Kozai = {New FileFormat.KOZAIxStructure,
            New FileFormat.KOZAIxStructure With {.MM = 1, .Kozai = "SN400B"},
            New FileFormat.KOZAIxStructure With {.MM = 3, .Kozai = "SN490B "}}
        Dim shape As New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {.MM = 3}
        Assert.Equal("SN490B", JobData.GetMateSteel(shape.MM))
        Assert.Equal("SN400B", JobData.GetMateSteel(1))
        ' A code the job does not list, and a job without grades, give no name.
        Assert.Equal("", JobData.GetMateSteel(2))
        JobData.JobDataInitialize()
        Assert.Equal("", JobData.GetMateSteel(3))
    End Sub

    ''' <summary>
    ''' The conversion puts a foundation girder's concrete in FGG and CFG, an upper girder's in GGG
    ''' and CGG; the add-in asks code 8 for a foundation girder and 10 for a girder.
    ''' </summary>
    <Fact>
    Public Sub GirderCodesGiveTheConcreteOfTheirKindOnTheFloor()
        JobData.JobDataInitialize()
        Dim floor1 As New FileFormat.MATESTDxStructure
        floor1.FGG.FcShu = "Fc30" : floor1.CFG.FcShu = "Fc30"
        floor1.GGG.FcShu = "Fc24" : floor1.CGG.FcShu = "Fc24"
        floor1.FBB.FcShu = "Fc27" : floor1.BBB.FcShu = "Fc21"
        JobData.MateFcZs = {New FileFormat.MATESTDxStructure, floor1}
        Assert.Equal("Fc30", JobData.GetMateFC(1, 8))
        Assert.Equal("Fc30", JobData.GetMateFC(1, 9))
        Assert.Equal("Fc24", JobData.GetMateFC(1, 10))
        Assert.Equal("Fc24", JobData.GetMateFC(1, 11))
        Assert.Equal("Fc27", JobData.GetMateFC(1, 12))
        Assert.Equal("Fc21", JobData.GetMateFC(1, 14))
        ' A floor without a table takes the base table; a kind without a name its strength.
        JobData.MateFcZsBase.GGG.Fc = 33
        Assert.Equal("33", JobData.GetMateFC(5, 10))
    End Sub

End Class
