Option Strict Off
Option Explicit On

Partial Module JobData

#Region "軸ツール"
    'JikuTool reads and writes these tables (WRITEJIKUTOOL) besides the ones above.
    Public KEI401() As FileFormat.KEI401xStructure = {New FileFormat.KEI401xStructure}
    ''' <summary>
    ''' These tables start with only the placeholder slot 0. JobDataInitialize and ReadAllJobData do
    ''' not touch them, so they keep whatever was last assigned, for example by CopyToJobData.
    ''' </summary>
    Public KeiToolLine() As FileFormat.KTSPTLxStructure = {New FileFormat.KTSPTLxStructure}
    Public DummyFloor() As FileFormat.KEI301xStructure = {New FileFormat.KEI301xStructure}
    Public BarJoint() As FileFormat.BARJOINTxStructure = {New FileFormat.BARJOINTxStructure}
    Public GBtmAnc() As FileFormat.GBTMANCxStructure = {New FileFormat.GBTMANCxStructure}
    Public SUNhai() As FileFormat.SUNHAIxStructure = {New FileFormat.SUNHAIxStructure}
    Public SPThai() As FileFormat.SPTHAIxStructure = {New FileFormat.SPTHAIxStructure}
    Public SCSIGD() As FileFormat.SCCSIGDxStructure = {New FileFormat.SCCSIGDxStructure}
    Public CCCHP() As FileFormat.CCCHPxStructure = {New FileFormat.CCCHPxStructure}
    ''' <summary>
    ''' A single record rather than a table, so it has no placeholder slot.
    ''' </summary>
    Public View3DSetting As New FileFormat.VIEW3DxStructure
    'スパン長 (index 1 to Nspx/Nspy/Nspz, from KEI002)
    Public SpanTX() As Double = {0}
    ''' <summary>
    ''' Starts with slot 0 only, so a span count of 0 matches an empty table.
    ''' </summary>
    Public SpanTY() As Double = {0}
    Public SpanTZ() As Double = {0}
#End Region

    ''' <summary>
    ''' A copy of the job's tables that an axis edit (X/Y/ZJikuAdd, -Delete) works on: CopyFromJobData
    ''' takes a deep copy of JobData, so JobData keeps the old records (and node IDs) while the copy
    ''' is edited; CopyToJobData puts the edited tables back.
    ''' </summary>
    <Serializable>
    Public Class StockData
        ''' <summary>
        ''' Each field shares its name and type with the JobData table it holds. CopyFromJobData
        ''' relies on this through reflection, and CopyToJobData through its one-to-one assignments.
        ''' </summary>
        Public KEI001 As FileFormat.KEI001xStructure
        Public KEI002 As FileFormat.KEI002xStructure
        Public JikuName As FileFormat.DWTNAMExStructure
        ''' <summary>
        ''' Not part of the serialized copy: CopyFromJobData sets these directly after the
        ''' reflection loop.
        ''' </summary>
        Public Nspx, Nspy, Nspz As Integer
        Public SpanTX(), SpanTY(), SpanTZ() As Double
        ''' <summary>
        ''' KEI401 and KEI402 share one record type but are kept as separate tables.
        ''' </summary>
        Public KEI401(), KEI402() As FileFormat.KEI401xStructure
        Public VerticalPlane() As FileFormat.VerticalPlanexStructure
        Public HorizontalPlane() As FileFormat.HorizontalPlanexStructure
        Public KeiNode(), KeiTori() As FileFormat.KEINODExStructure
        Public KeiEnko() As FileFormat.KEIENKOxStructure
        Public KeiToolLine() As FileFormat.KTSPTLxStructure
        Public DummyFloor() As FileFormat.KEI301xStructure
        Public MateFcZs() As FileFormat.MATESTDxStructure
        ''' <summary>
        ''' Indexed by floor and then by bar diameter, the same way GetMateRebar reads it.
        ''' </summary>
        Public MateRebarZs(,) As FileFormat.MATETKSTDxStructure
        Public BarJoint() As FileFormat.BARJOINTxStructure
        Public GBtmAnc() As FileFormat.GBTMANCxStructure
        Public CCCSTA(), PPPSTA() As FileFormat.CCCSTAxStructure
        Public GGGSTA(), CGGSTA() As FileFormat.GGGSTAxStructure
        Public NNNSTA() As FileFormat.NNNSTAxStructure
        Public BPLSTA() As FileFormat.BPLSTAxStructure
        Public CBPSTA() As FileFormat.CBPSTAxStructure
        Public FFhai() As FileFormat.FFFHAIxStructure
        Public NNhai() As FileFormat.NNNHAIxStructure
        Public FChai() As FileFormat.FCCHAIxStructure
        Public CChai() As FileFormat.CCCHAIxStructure
        Public PPhai() As FileFormat.PPTHAIxStructure
        Public GGhai() As FileFormat.GGGHAIxStructure
        Public WWhai() As FileFormat.WWWHAIxStructure
        Public XWhai() As FileFormat.XWTHAIxStructure
        Public BRAThai() As FileFormat.BRATHAIxStructure
        Public KOBAhai() As FileFormat.KOBTHAIxStructure
        Public SLABhai() As FileFormat.SLBTHAIxStructure
        Public SUNhai() As FileFormat.SUNHAIxStructure
        Public SPThai() As FileFormat.SPTHAIxStructure
        Public SCSIGD() As FileFormat.SCCSIGDxStructure
        Public CCCHP() As FileFormat.CCCHPxStructure
        Public View3DSetting As FileFormat.VIEW3DxStructure

        ''' <summary>Takes a deep copy of every table above from JobData.</summary>
        Public Sub CopyFromJobData()
            ' s holds references to JobData's own arrays, not copies. Fields left out of this
            ' initializer, such as the span counts, stay at their defaults in s.
            Dim s As New StockData With {
                .KEI001 = JobData.KEI001, .KEI002 = JobData.KEI002, .JikuName = JobData.JikuName,
                .SpanTX = JobData.SpanTX, .SpanTY = JobData.SpanTY, .SpanTZ = JobData.SpanTZ,
                .KEI401 = JobData.KEI401, .KEI402 = JobData.KEI402,
                .VerticalPlane = JobData.VerticalPlane, .HorizontalPlane = JobData.HorizontalPlane,
                .KeiNode = JobData.KeiNode, .KeiTori = JobData.KeiTori, .KeiEnko = JobData.KeiEnko,
                .KeiToolLine = JobData.KeiToolLine, .DummyFloor = JobData.DummyFloor,
                .MateFcZs = JobData.MateFcZs, .MateRebarZs = JobData.MateRebarZs,
                .BarJoint = JobData.BarJoint, .GBtmAnc = JobData.GBtmAnc,
                .CCCSTA = JobData.CCCSTA, .PPPSTA = JobData.PPPSTA, .GGGSTA = JobData.GGGSTA, .CGGSTA = JobData.CGGSTA,
                .NNNSTA = JobData.NNNSTA, .BPLSTA = JobData.BPLSTA, .CBPSTA = JobData.CBPSTA,
                .FFhai = JobData.FFhai, .NNhai = JobData.NNhai, .FChai = JobData.FChai, .CChai = JobData.CChai,
                .PPhai = JobData.PPhai, .GGhai = JobData.GGhai, .WWhai = JobData.WWhai, .XWhai = JobData.XWhai,
                .BRAThai = JobData.BRAThai, .KOBAhai = JobData.KOBAhai, .SLABhai = JobData.SLABhai,
                .SUNhai = JobData.SUNhai, .SPThai = JobData.SPThai, .SCSIGD = JobData.SCSIGD, .CCCHP = JobData.CCCHP,
                .View3DSetting = JobData.View3DSetting}
            'The record classes are all Serializable, so one round trip copies every table at once.
            Dim f As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
            ' BinaryFormatter needs every object it reaches to be Serializable. If one is not,
            ' Serialize throws before the copy loop runs, and this instance is left unchanged.
            Using ms As New System.IO.MemoryStream
                f.Serialize(ms, s)
                ' Rewinds the stream to its start; otherwise Deserialize would read from the end
                ' of what was just written.
                ms.Position = 0
                s = CType(f.Deserialize(ms), StockData)
            End Using
            ' GetFields() with no flags returns the public fields, so every table is overwritten
            ' from the copy. The span counts are overwritten too, with the zeros s carries.
            For Each fld As System.Reflection.FieldInfo In GetType(StockData).GetFields()
                ' Once this is done, no array in this instance is shared with JobData, so edits
                ' here leave JobData's records and node IDs unchanged.
                fld.SetValue(Me, fld.GetValue(s))
            Next
            ' Restores the span counts the reflection loop set to 0. For example, with
            ' JobData.Nspx = 5, Nspx is 0 after the loop and 5 after this line.
            Nspx = JobData.Nspx : Nspy = JobData.Nspy : Nspz = JobData.Nspz
        End Sub

        ''' <summary>Puts every table above back into JobData.</summary>
        Public Sub CopyToJobData()
            ' Assigns references, not copies. After this call JobData and this instance share the
            ' same arrays, so any later edit through either one shows in both. To edit separately
            ' again, call CopyFromJobData first.
            JobData.KEI001 = KEI001 : JobData.KEI002 = KEI002 : JobData.JikuName = JikuName
            ' Writes the counts together with the span tables so that the 1-to-Nsp ranges of
            ' SpanTX, SpanTY and SpanTZ stay consistent.
            JobData.Nspx = Nspx : JobData.Nspy = Nspy : JobData.Nspz = Nspz
            JobData.SpanTX = SpanTX : JobData.SpanTY = SpanTY : JobData.SpanTZ = SpanTZ
            JobData.KEI401 = KEI401 : JobData.KEI402 = KEI402
            JobData.VerticalPlane = VerticalPlane : JobData.HorizontalPlane = HorizontalPlane
            JobData.KeiNode = KeiNode : JobData.KeiTori = KeiTori : JobData.KeiEnko = KeiEnko
            JobData.KeiToolLine = KeiToolLine : JobData.DummyFloor = DummyFloor
            ' JobData tables that have no field here, such as FCCSTA or Kozai, are not touched and
            ' keep their current values.
            JobData.MateFcZs = MateFcZs : JobData.MateRebarZs = MateRebarZs
            JobData.BarJoint = BarJoint : JobData.GBtmAnc = GBtmAnc
            JobData.CCCSTA = CCCSTA : JobData.PPPSTA = PPPSTA : JobData.GGGSTA = GGGSTA : JobData.CGGSTA = CGGSTA
            JobData.NNNSTA = NNNSTA : JobData.BPLSTA = BPLSTA : JobData.CBPSTA = CBPSTA
            JobData.FFhai = FFhai : JobData.NNhai = NNhai : JobData.FChai = FChai : JobData.CChai = CChai
            JobData.PPhai = PPhai : JobData.GGhai = GGhai : JobData.WWhai = WWhai : JobData.XWhai = XWhai
            JobData.BRAThai = BRAThai : JobData.KOBAhai = KOBAhai : JobData.SLABhai = SLABhai
            JobData.SUNhai = SUNhai : JobData.SPThai = SPThai : JobData.SCSIGD = SCSIGD : JobData.CCCHP = CCCHP
            ' A single record: the whole 3D setting is replaced along with the tables.
            JobData.View3DSetting = View3DSetting
        End Sub
    End Class

End Module
