Imports System.Reflection
Imports GarroLor
Imports Xunit

''' <summary>FromSTB14's steps and state, reached as OnStb14Clicked reaches them, for the step tests.</summary>
Friend Module ImportSteps

    Function Field(name As String) As FieldInfo
        Return GetType(FromSTB14).GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Static)
    End Function

    ''' <summary>Runs the step of that name whose parameters take args (Nothing fits any); ByRef results are left in args.</summary>
    Function Run(name As String, ParamArray args As Object()) As Object
        Dim m As MethodInfo = GetType(FromSTB14).GetMethods(BindingFlags.NonPublic Or BindingFlags.Static).
            First(Function(x) x.Name = name AndAlso x.GetParameters().Length = args.Length AndAlso
                x.GetParameters().Zip(args, Function(p, a) a Is Nothing OrElse
                    If(p.ParameterType.IsByRef, p.ParameterType.GetElementType(), p.ParameterType).IsInstanceOfType(a)).All(Function(ok) ok))
        Return m.Invoke(Nothing, args)
    End Function

    ''' <summary>
    ''' As OnStb14Clicked has it when it lists MyWork: the options (every member kind converted), the
    ''' file read, JobData emptied, the job Job1 named in work.
    ''' </summary>
    Sub OpenImport(file As String, work As String, Optional options As StbConvert.ConvOption = Nothing)
        BasicTool.MyWork = work
        options = If(options, New StbConvert.ConvOption)
        options.InputFile = file : options.JobName = "Job1" : options.JobPath = work : options.cnvFromSTB = {0, 1, 1, 1, 1, 1, 1, 1, 1}
        StbConvert.ConvData.ConvSettings = options
        Dim model As New STBclass14
        Assert.Equal("", model.ReadFile(file))
        Field("stb14").SetValue(Nothing, model)
        FromSTB14.g_strErrMsg = New List(Of String)
        ConvCommon.ConvLog.ErrorList.Clear()
        ConvCommon.ConvLog.SecLogList.Clear()
        JobData.JobDataInitialize()
        BasicTool.JobFile = work & "Job1" & BasicTool.JobExtension
        Run("SetGaugeTitleArray")
    End Sub

    ''' <summary>
    ''' Then OnStb14Clicked's steps up to the member steps: the job header (ReadEotSystem01), the axis
    ''' names (ReadEtTblcolumnbase), the spans the header step computes after its write, the grid
    ''' and the gauge captions.
    ''' </summary>
    Sub RunToMemberSteps()
        Run("ReadEotSystem01")
        Run("ReadEtTblcolumnbase")
        JobData.KEI002 = New FileFormat.KEI002xStructure With {.Xspan = {0, 6000.0}, .Yspan = {0, 5000.0}, .Zspan = {0, 3500.0, 3500.0}}
        Run("InitConvertData")
        Run("SetJikuConvert")
        Run("SetGaugeTitleConvert")
    End Sub

End Module
