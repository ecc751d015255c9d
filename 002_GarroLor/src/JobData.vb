Option Strict Off
Option Explicit On

''' <summary>
''' The job held in memory: every table of the job file read into the record arrays of FileFormat.
''' Arrays are 1-based like the DB readers fill them; slot 0 is a placeholder.
''' </summary>
Public Module JobData

#Region "節点・通り"
    Public KeiNode() As FileFormat.KEINODExStructure
    Public KeiTori() As FileFormat.KEINODExStructure
    Public KeiEnko() As FileFormat.KEIENKOxStructure
    Public VerticalPlane() As FileFormat.VerticalPlanexStructure
    Public HorizontalPlane() As FileFormat.HorizontalPlanexStructure
    Public KEI001 As FileFormat.KEI001xStructure
    Public KEI002 As FileFormat.KEI002xStructure
    Public KEI402() As FileFormat.KEI401xStructure
    Public JikuName As FileFormat.DWTNAMExStructure
    Public KijyunKAI As Integer
    'スパン数
    Public Nspx As Integer
    Public Nspy As Integer
    Public Nspz As Integer
#End Region

#Region "建物基準・材料"
    Public BLDSTD As FileFormat.BLDSTDxStructure
    Public DefKeyFugo As FileFormat.DEFKEYxStructure
    Public MateFcZs() As FileFormat.MATESTDxStructure
    Public MateFcStd As FileFormat.MATESTDxStructure
    Public MateFcZsBase As FileFormat.MATESTDxStructure
    Public MateRebarZs(,) As FileFormat.MATETKSTDxStructure
    Public MateRebarStd() As FileFormat.MATETKSTDxStructure
    Public MateRebarZsBase() As FileFormat.MATETKSTDxStructure
    '鋼材 (the steel grades of the job, each with the code MM its sections carry)
    Public Kozai() As FileFormat.KOZAIxStructure
#End Region

#Region "断面"
    Public CCCSTA() As FileFormat.CCCSTAxStructure
    Public PPPSTA() As FileFormat.CCCSTAxStructure
    Public FCCSTA() As FileFormat.CCCSTAxStructure
    Public GGGSTA() As FileFormat.GGGSTAxStructure
    Public FGGSTA() As FileFormat.GGGSTAxStructure
    Public CGGSTA() As FileFormat.GGGSTAxStructure
    Public CFGSTA() As FileFormat.GGGSTAxStructure
    Public BBBSTA() As FileFormat.GGGSTAxStructure
    Public FBBSTA() As FileFormat.GGGSTAxStructure
    Public CBBSTA() As FileFormat.GGGSTAxStructure
    Public CFBSTA() As FileFormat.GGGSTAxStructure
    Public BRACSTA() As FileFormat.BRACSTAxStructure
    Public WWWSTA() As FileFormat.WWWSTAxStructure
    Public OWWSTA() As FileFormat.WWWSTAxStructure
    Public SSSSTA() As FileFormat.SSSSTAxStructure
    Public FFFSTA() As FileFormat.FFFSTAxStructure
    '杭 (the job file has no reader for it: filled by the conversion only)
    Public KUISTA() As FileFormat.KUISTAxStructure
    Public NNNSTA() As FileFormat.NNNSTAxStructure
    Public VOIDSTA() As FileFormat.VOIDSTAxStructure
    Public CJTSTA() As FileFormat.CJTSTAxStructure
    Public GJTSTA() As FileFormat.GJTSTAxStructure
    Public CJJSTA() As FileFormat.CJJSTAxStructure
    Public BPLSTA() As FileFormat.BPLSTAxStructure
    Public CBPSTA() As FileFormat.CBPSTAxStructure
#End Region

#Region "配置"
    Public CChai() As FileFormat.CCCHAIxStructure
    Public PPhai() As FileFormat.PPTHAIxStructure
    Public FChai() As FileFormat.FCCHAIxStructure
    Public GGhai() As FileFormat.GGGHAIxStructure
    Public KOBAhai() As FileFormat.KOBTHAIxStructure
    Public WWhai() As FileFormat.WWWHAIxStructure
    Public XWhai() As FileFormat.XWTHAIxStructure
    Public SLABhai() As FileFormat.SLBTHAIxStructure
    Public FFhai() As FileFormat.FFFHAIxStructure
    Public BRAThai() As FileFormat.BRATHAIxStructure
    Public NNhai() As FileFormat.NNNHAIxStructure
#End Region

#Region "3D"
    Public PolygonArray() As FileFormat.Polygon3DArrayxStructure
    Public DetailArray() As FileFormat.Detail3DArrayxStructure
#End Region

    ''' <summary>The tables start empty, as JobDataInitialize leaves them.</summary>
    Sub New()
        JobDataInitialize()
    End Sub

    ''' <summary>
    ''' Empties every table held in memory: each array keeps only its placeholder slot 0.
    ''' </summary>
    Public Sub JobDataInitialize()
        KeiNode = {New FileFormat.KEINODExStructure}
        KeiTori = {New FileFormat.KEINODExStructure}
        KeiEnko = {New FileFormat.KEIENKOxStructure}
        VerticalPlane = {New FileFormat.VerticalPlanexStructure}
        HorizontalPlane = {New FileFormat.HorizontalPlanexStructure}
        KEI001 = New FileFormat.KEI001xStructure
        KEI002 = New FileFormat.KEI002xStructure
        KEI402 = {New FileFormat.KEI401xStructure}
        JikuName = New FileFormat.DWTNAMExStructure
        KijyunKAI = 0
        Nspx = 0 : Nspy = 0 : Nspz = 0
        BLDSTD = New FileFormat.BLDSTDxStructure
        DefKeyFugo = New FileFormat.DEFKEYxStructure
        MateFcZs = {New FileFormat.MATESTDxStructure}
        MateFcStd = New FileFormat.MATESTDxStructure
        MateFcZsBase = New FileFormat.MATESTDxStructure
        ReDim MateRebarZs(0, 0)
        MateRebarStd = {New FileFormat.MATETKSTDxStructure}
        MateRebarZsBase = {New FileFormat.MATETKSTDxStructure}
        Kozai = {New FileFormat.KOZAIxStructure}
        CCCSTA = {New FileFormat.CCCSTAxStructure}
        PPPSTA = {New FileFormat.CCCSTAxStructure}
        FCCSTA = {New FileFormat.CCCSTAxStructure}
        GGGSTA = {New FileFormat.GGGSTAxStructure}
        FGGSTA = {New FileFormat.GGGSTAxStructure}
        CGGSTA = {New FileFormat.GGGSTAxStructure}
        CFGSTA = {New FileFormat.GGGSTAxStructure}
        BBBSTA = {New FileFormat.GGGSTAxStructure}
        FBBSTA = {New FileFormat.GGGSTAxStructure}
        CBBSTA = {New FileFormat.GGGSTAxStructure}
        CFBSTA = {New FileFormat.GGGSTAxStructure}
        BRACSTA = {New FileFormat.BRACSTAxStructure}
        WWWSTA = {New FileFormat.WWWSTAxStructure}
        OWWSTA = {New FileFormat.WWWSTAxStructure}
        SSSSTA = {New FileFormat.SSSSTAxStructure}
        FFFSTA = {New FileFormat.FFFSTAxStructure}
        KUISTA = {New FileFormat.KUISTAxStructure}
        NNNSTA = {New FileFormat.NNNSTAxStructure}
        VOIDSTA = {New FileFormat.VOIDSTAxStructure}
        CJTSTA = {New FileFormat.CJTSTAxStructure}
        GJTSTA = {New FileFormat.GJTSTAxStructure}
        CJJSTA = {New FileFormat.CJJSTAxStructure}
        BPLSTA = {New FileFormat.BPLSTAxStructure}
        CBPSTA = {New FileFormat.CBPSTAxStructure}
        CChai = {New FileFormat.CCCHAIxStructure}
        PPhai = {New FileFormat.PPTHAIxStructure}
        FChai = {New FileFormat.FCCHAIxStructure}
        GGhai = {New FileFormat.GGGHAIxStructure}
        KOBAhai = {New FileFormat.KOBTHAIxStructure}
        WWhai = {New FileFormat.WWWHAIxStructure}
        XWhai = {New FileFormat.XWTHAIxStructure}
        SLABhai = {New FileFormat.SLBTHAIxStructure}
        FFhai = {New FileFormat.FFFHAIxStructure}
        BRAThai = {New FileFormat.BRATHAIxStructure}
        NNhai = {New FileFormat.NNNHAIxStructure}
        PolygonArray = {New FileFormat.Polygon3DArrayxStructure}
        DetailArray = {New FileFormat.Detail3DArrayxStructure}
    End Sub

    ''' <summary>
    ''' Reads every table of the job file into memory. An empty JobFileName means the current job
    ''' (BasicTool.JobFile). A table the file does not hold leaves its array with slot 0 only.
    ''' Returns False when the file does not exist or a reader fails. Every caller passes
    ''' ReadMode 0 and ReadKai -1 (all of the job), and all of it is read.
    ''' </summary>
    Public Function ReadAllJobData(ByVal JobFileName As String, ByVal HistoryFileName As String,
                                   ByVal ReadMode As Integer, ByVal ReadKai As Integer) As Boolean
        If JobFileName = "" Then JobFileName = BasicTool.JobFile
        If JobFileName = "" OrElse Not System.IO.File.Exists(JobFileName) Then Return False

        JobDataInitialize()
        Dim jdb As New DB(JobFileName, HistoryFileName)
        Try
            jdb.ReadBLDSTD(BLDSTD)
            jdb.ReadDEFKEY(DefKeyFugo)
            jdb.ReadKEI001(KEI001)
            jdb.ReadKEINODE(KeiNode)
            jdb.ReadKEITORI(KeiTori)
            jdb.ReadKEIENKO(KeiEnko)
            jdb.ReadKEI402(KEI402)
            jdb.ReadVerticalPlane(VerticalPlane)
            jdb.ReadHorizontalPlane(HorizontalPlane)
            jdb.ReadMATEZS(MateFcZs, MateFcZsBase)
            jdb.ReadMATESTD(MateFcStd)
            jdb.ReadMateTk(MateRebarStd)
            jdb.ReadKOZAI(Kozai)

            jdb.ReadCCCSTA(CCCSTA)
            jdb.ReadPPPSTA(PPPSTA)
            jdb.ReadFCCSTA(FCCSTA)
            ' 1 and 2 the upper girders (大梁, 片持大梁), 3 and 4 the foundation ones (基礎大梁,
            ' 片持基礎大梁), as FromSTB14 reads them; 小梁 the same in BBBSTA.
            jdb.ReadGGGSTA(1, GGGSTA, "")
            jdb.ReadGGGSTA(2, CGGSTA, "")
            jdb.ReadGGGSTA(3, FGGSTA, "")
            jdb.ReadGGGSTA(4, CFGSTA, "")
            jdb.ReadBBBSTA(1, BBBSTA, "")
            jdb.ReadBBBSTA(2, CBBSTA, "")
            jdb.ReadBBBSTA(3, FBBSTA, "")
            jdb.ReadBBBSTA(4, CFBSTA, "")
            jdb.ReadBRACSTA(BRACSTA)
            jdb.ReadWWWSTA(1, WWWSTA)
            jdb.ReadWWWSTA(2, OWWSTA)
            jdb.ReadSSSSTA(SSSSTA)
            jdb.ReadFFFSTA(FFFSTA)
            jdb.ReadNNNSTA(NNNSTA)
            jdb.ReadVOIDSTA(VOIDSTA)
            jdb.ReadCJTSTA(CJTSTA)
            jdb.ReadGJTSTA(GJTSTA)
            jdb.ReadCJJSTA(CJJSTA)
            jdb.ReadBPLSTA(BPLSTA)
            jdb.ReadCBPSTA(CBPSTA)

            jdb.ReadCCCHAI(CChai)
            jdb.ReadPPTHAI(PPhai)
            jdb.ReadFCCHAI(FChai)
            jdb.ReadGGGHAI(GGhai)
            jdb.ReadKOBTHAI(KOBAhai)
            jdb.ReadWWWHAI(WWhai)
            jdb.ReadXWWHAI(XWhai)
            jdb.ReadSLBTHAI(SLABhai)
            jdb.ReadFFFHAI(FFhai)
            jdb.ReadBRATHAI(BRAThai)
            jdb.ReadNNNHAI(NNhai)

            jdb.ReadPolygon3DArray(PolygonArray)
            jdb.ReadDetail3DArray(0, DetailArray)
        Catch ex As Exception
            Return False
        End Try
        ReadSpan(JobFileName)
        Return True
    End Function

    ''' <summary>
    ''' Span counts from the job's KEI001: X and Y spans as given, Z spans the sum of the three
    ''' floor counts (as FromSTB14 sets them).
    ''' </summary>
    Public Sub ReadSpan(ByVal JobFileName As String)
        Nspx = KEI001.Xspan
        Nspy = KEI001.Yspan
        Nspz = KEI001.Zkai1 + KEI001.Zkai2 + KEI001.Zkai3
    End Sub

    ''' <summary>
    ''' The concrete of member kind Code on floor Kai (MateFcZs; the base table when the floor has
    ''' none): its type name, or its strength when it has no name; "" for an unknown kind. Codes
    ''' are the material slots 1 to 19 in the order of MATESTDxStructure, 20 the slab opening:
    ''' 8 to 11 the foundation, cantilever foundation, upper and cantilever girders, 12 to 15 the
    ''' same kinds of beam, as the job file and the add-in number them.
    ''' </summary>
    Public Function GetMateFC(ByVal Kai As Integer, ByVal Code As Integer) As String
        Dim m As FileFormat.MATESTDxStructure = MateFcZsBase
        If MateFcZs IsNot Nothing AndAlso Kai >= 0 AndAlso Kai <= UBound(MateFcZs) AndAlso MateFcZs(Kai) IsNot Nothing Then m = MateFcZs(Kai)
        If m Is Nothing Then Return ""
        Dim slots() As FileFormat.MATESTDxStructure.MATESTDxFC = {Nothing, m.FFF, m.KUI, m.NNN, m.CCC, m.CFT, m.FCC, m.PPP, m.FGG, m.CFG, m.GGG, m.CGG,
                                                                    m.FBB, m.CFB, m.BBB, m.CBB, m.WWW, m.BWW, m.SSS, m.SSF, m.VOID}
        If Code < 1 OrElse Code > UBound(slots) OrElse slots(Code) Is Nothing Then Return ""
        Dim g As FileFormat.MATESTDxStructure.MATESTDxFC = slots(Code)
        If Trim(g.FcShu) <> "" Then Return Trim(g.FcShu)
        Return g.Fc.ToString()
    End Function

    ''' <summary>
    ''' The bar material of diameter Rebar (a name of BasicTool.RebarDiameterList) for member kind
    ''' Frame (slots as GetMateFC) on floor Kai: Position 0 main bars, 1 hoops, 2 other bars, and
    ''' for beams Axis 0 the X and 1 the Y bars. Floors without a table take the job's standard
    ''' (MateRebarStd). "" when the diameter or kind is unknown.
    ''' </summary>
    Public Function GetMateRebar(ByVal Kai As Integer, ByVal Frame As Integer, ByVal Axis As Integer, ByVal Position As Integer, ByVal Rebar As String) As String
        Dim dia As Integer = BasicTool.RebarDiameterList(False).IndexOf(Trim(Rebar)) + 1
        If dia < 1 Then Return ""
        Dim t As FileFormat.MATETKSTDxStructure = Nothing
        If MateRebarZs IsNot Nothing AndAlso Kai >= 0 AndAlso Kai <= MateRebarZs.GetUpperBound(0) AndAlso dia <= MateRebarZs.GetUpperBound(1) Then t = MateRebarZs(Kai, dia)
        If t Is Nothing AndAlso MateRebarStd IsNot Nothing AndAlso dia <= UBound(MateRebarStd) Then t = MateRebarStd(dia)
        If t Is Nothing Then Return ""
        Dim singles() As FileFormat.MATETKSTDxStructure.MATETKSTDxBUI1 = {Nothing, t.FFF, t.KUI, t.NNN, t.CCC, t.CFT, t.FCC, t.PPP}
        Dim paired() As FileFormat.MATETKSTDxStructure.MATETKSTDxBUI2 = {t.FGG, t.CFG, t.GGG, t.CGG, t.FBB, t.CFB, t.BBB, t.CBB}
        Dim bar As FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE = Nothing
        Select Case Frame
            Case 1 To 7
                Dim mm As FileFormat.MATETKSTDxStructure.MATETKSTDxBUI1 = singles(Frame)
                bar = If(Position = 0, mm.Main, If(Position = 1, mm.Hokyo, mm.Other))
            Case 8 To 15
                Dim pm As FileFormat.MATETKSTDxStructure.MATETKSTDxBUI2 = paired(Frame - 8)
                If Position = 0 Then
                    bar = If(Axis = 0, pm.MainX, pm.MainY)
                ElseIf Position = 1 Then
                    bar = If(Axis = 0, pm.HokyoX, pm.HokyoY)
                Else
                    bar = If(Axis = 0, pm.OtherX, pm.OtherY)
                End If
            Case 16, 17
                Dim mm As FileFormat.MATETKSTDxStructure.MATETKSTDxBUI1 = If(Frame = 16, t.WWW, t.BWW)
                bar = If(Position = 0, mm.Main, If(Position = 1, mm.Hokyo, mm.Other))
            Case 18
                bar = t.SSS
            Case 19
                bar = t.SSF
            Case 20
                bar = t.VOID
        End Select
        If bar Is Nothing Then Return ""
        Return bar.BarMate
    End Function

    ''' <summary>
    ''' The steel grade whose code a section's shape holds in MM: the name of the job's steel
    ''' material (KOZAI, as the conversion numbers the ST-Bridge strength names) with that code;
    ''' "" when the job has no grade of that code.
    ''' </summary>
    Public Function GetMateSteel(ByVal MM As Integer) As String
        If Kozai Is Nothing Then Return ""
        For i As Integer = 1 To UBound(Kozai)
            If Kozai(i) IsNot Nothing AndAlso Kozai(i).MM = MM Then Return Trim(Kozai(i).Kozai)
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Deletes every 3D polygon and detail of the job, in memory and in the job file (an empty
    ''' JobFileName means the current job).
    ''' </summary>
    Public Sub DeletePolyAll(ByVal JobFileName As String)
        PolygonArray = {New FileFormat.Polygon3DArrayxStructure}
        DetailArray = {New FileFormat.Detail3DArrayxStructure}
        Dim jdb As New DB(JobFileName, "")
        jdb.WritePolygon3DArray(PolygonArray)
        jdb.WriteDetail3DArray(0, DetailArray)
    End Sub

End Module
