Option Strict Off
Option Explicit On

''' <summary>
''' Picks the records a member needs out of the job in memory (JobData) and sets them as the
''' current records of FileFormat (ColumnStaticData, CjjStaticData ...). A Set...staData returns
''' the index of the section found in its JobData table, 0 when there is none; a Set...hai or
''' Set...sta returns a copy of the record it is given.
''' </summary>
Partial Public Class SetDataClass

#Region "配置"
    Public Shared Function SetCCChai(ByVal Hai As FileFormat.CCCHAIxStructure) As FileFormat.CCCHAIxStructure
        If Hai Is Nothing Then Return New FileFormat.CCCHAIxStructure
        Return Hai.Clone
    End Function

    ''' <summary>A pile taken as a column: its ID, nodes, grid place, symbol, offsets and turn.</summary>
    Public Shared Function SetCCChai(ByVal Hai As FileFormat.PPTHAIxStructure) As FileFormat.CCCHAIxStructure
        Dim c As New FileFormat.CCCHAIxStructure
        If Hai Is Nothing Then Return c
        c.GID = Hai.GID
        c.TNodeID = Hai.TNodeID
        c.BNodeID = Hai.BNodeID
        c.X = Hai.X
        c.Y = Hai.Y
        c.Tkai = Hai.Tkai
        c.Bkai = Hai.Bkai
        c.Fugo = Hai.Fugo
        c.AngleRC = Hai.AngleRC
        c.OffsetRC.TX = Hai.OffsetRC.TX : c.OffsetRC.TY = Hai.OffsetRC.TY : c.OffsetRC.TZ = Hai.OffsetRC.TZ
        c.OffsetRC.BX = Hai.OffsetRC.BX : c.OffsetRC.BY = Hai.OffsetRC.BY : c.OffsetRC.BZ = Hai.OffsetRC.BZ
        c.AngleS.X = Hai.AngleS.X : c.AngleS.Y = Hai.AngleS.Y
        c.GUID = Hai.GUID
        Return c
    End Function

    ''' <summary>A column footing taken as a column standing on its one node.</summary>
    Public Shared Function SetCCChai(ByVal Hai As FileFormat.FCCHAIxStructure) As FileFormat.CCCHAIxStructure
        Dim c As New FileFormat.CCCHAIxStructure
        If Hai Is Nothing Then Return c
        c.GID = Hai.GID
        c.TNodeID = Hai.NodeID
        c.BNodeID = Hai.NodeID
        c.X = Hai.X
        c.Y = Hai.Y
        c.Fugo = Hai.Fugo
        c.AngleRC = Hai.Angle
        c.OffsetRC.TX = Hai.Offset.X : c.OffsetRC.TY = Hai.Offset.Y : c.OffsetRC.TZ = Hai.Offset.Z
        c.OffsetRC.BX = Hai.Offset.X : c.OffsetRC.BY = Hai.Offset.Y : c.OffsetRC.BZ = Hai.Offset.Z
        c.GUID = Hai.GUID
        Return c
    End Function

    Public Shared Function SetFCChai(ByVal Hai As FileFormat.FCCHAIxStructure) As FileFormat.FCCHAIxStructure
        If Hai Is Nothing Then Return New FileFormat.FCCHAIxStructure
        Return Hai.Clone
    End Function

    Public Shared Function SetPPPhai(ByVal Hai As FileFormat.PPTHAIxStructure) As FileFormat.PPTHAIxStructure
        If Hai Is Nothing Then Return New FileFormat.PPTHAIxStructure
        Return Hai.Clone
    End Function

    Public Shared Function SetWWWhai(ByVal Hai As FileFormat.WWWHAIxStructure) As FileFormat.WWWHAIxStructure
        If Hai Is Nothing Then Return New FileFormat.WWWHAIxStructure
        Return Hai.Clone
    End Function

    Public Shared Function SetXWWhai(ByVal Hai As FileFormat.XWTHAIxStructure) As FileFormat.XWTHAIxStructure
        If Hai Is Nothing Then Return New FileFormat.XWTHAIxStructure
        Return Hai.Clone
    End Function
    Public Shared Function SetGGGhai(ByVal Hai As FileFormat.GGGHAIxStructure) As FileFormat.GGGHAIxStructure
        If Hai Is Nothing Then Return New FileFormat.GGGHAIxStructure
        Return Hai.Clone
    End Function

    Public Shared Function SetKOBAhai(ByVal Hai As FileFormat.KOBTHAIxStructure) As FileFormat.KOBTHAIxStructure
        If Hai Is Nothing Then Return New FileFormat.KOBTHAIxStructure
        Return Hai.Clone
    End Function

    Public Shared Function SetFFFhai(ByVal Hai As FileFormat.FFFHAIxStructure) As FileFormat.FFFHAIxStructure
        If Hai Is Nothing Then Return New FileFormat.FFFHAIxStructure
        Return Hai.Clone
    End Function

    Public Shared Function SetNNNhai(ByVal Hai As FileFormat.NNNHAIxStructure) As FileFormat.NNNHAIxStructure
        If Hai Is Nothing Then Return New FileFormat.NNNHAIxStructure
        Return Hai.Clone
    End Function

    Public Shared Function SetBRAThai(ByVal Hai As FileFormat.BRATHAIxStructure) As FileFormat.BRATHAIxStructure
        If Hai Is Nothing Then Return New FileFormat.BRATHAIxStructure
        Return Hai.Clone
    End Function

    Public Shared Function SetSLABhai(ByVal Hai As FileFormat.SLBTHAIxStructure) As FileFormat.SLBTHAIxStructure
        If Hai Is Nothing Then Return New FileFormat.SLBTHAIxStructure
        Return Hai.Clone
    End Function

    ''' <summary>Grid numbers and names of the node with this ID (CalcSub.GetPolyNodeXYZ).</summary>
    Public Shared Function GetNodeXYZ(ByVal NodeID As Integer, ByRef X As Integer, ByRef Y As Integer, ByRef Z As Integer,
                                      ByRef XName As String, ByRef YName As String, ByRef ZName As String) As Boolean
        Return CalcSub.GetPolyNodeXYZ(CalcSub.GetPolyNode(NodeID), X, Y, Z, XName, YName, ZName)
    End Function

    ''' <summary>The level (HorizontalPlane, Syu 1 as JikuTool.INZPLANE) whose Zno is Z, the Z GetNodeXYZ gives; a new one (Zname "") when there is none.</summary>
    Public Shared Function GetHorizontalPlane(ByVal Z As Integer) As FileFormat.HorizontalPlanexStructure
        For i As Integer = 1 To UBound(JobData.HorizontalPlane)
            If JobData.HorizontalPlane(i).Zno = Z AndAlso JobData.HorizontalPlane(i).Syu = 1 Then Return JobData.HorizontalPlane(i)
        Next
        Return New FileFormat.HorizontalPlanexStructure
    End Function
#End Region

#Region "断面"

    Public Shared Function SetCCCsta(ByVal Sta As FileFormat.CCCSTAxStructure) As FileFormat.CCCSTAxStructure
        If Sta Is Nothing Then Return New FileFormat.CCCSTAxStructure
        Return Sta.Clone
    End Function

    Public Shared Function SetCJJsta(ByVal Sta As FileFormat.CJJSTAxStructure) As FileFormat.CJJSTAxStructure
        If Sta Is Nothing Then Return New FileFormat.CJJSTAxStructure
        Return Sta.Clone
    End Function

    ''' <summary>Index of the first section with this symbol (spaces ignored) whose floors Bkai..Tkai hold Kai; Kai &lt; 0 takes any floor.</summary>
    Private Shared Function FindColumnSection(ByVal Table() As FileFormat.CCCSTAxStructure, ByVal Kai As Integer, ByVal Fugo As String) As Integer
        Dim key As String = SCLib4.NoSpc(Fugo)
        If key = "" Then Return 0
        For i As Integer = 1 To UBound(Table)
            If SCLib4.NoSpc(Table(i).Fugo) <> key Then Continue For
            If Kai < 0 OrElse (Table(i).Bkai <= Kai AndAlso Kai <= Table(i).Tkai) Then Return i
        Next
        Return 0
    End Function

    ''' <summary>The column section of this symbol on floor Kai, set as ColumnStaticData.</summary>
    Public Shared Function SetCCCstaData(ByVal Kai As Integer, ByVal Fugo As String) As Integer
        Dim i As Integer = FindColumnSection(JobData.CCCSTA, Kai, Fugo)
        If i > 0 Then FileFormat.ColumnStaticData = JobData.CCCSTA(i).Clone
        Return i
    End Function

    Public Shared Function SetPPPstaData(ByVal Kai As Integer, ByVal Fugo As String) As Integer
        Dim i As Integer = FindColumnSection(JobData.PPPSTA, Kai, Fugo)
        If i > 0 Then FileFormat.ColumnStaticData = JobData.PPPSTA(i).Clone
        Return i
    End Function

    ''' <summary>The footing section of this symbol (footings have no floor range), set as ColumnStaticData.</summary>
    Public Shared Function SetFCCstaData(ByVal Fugo As String) As Integer
        Dim i As Integer = FindColumnSection(JobData.FCCSTA, -1, Fugo)
        If i > 0 Then FileFormat.ColumnStaticData = JobData.FCCSTA(i).Clone
        Return i
    End Function

    Private Shared Function FindBeamSection(ByVal Table() As FileFormat.GGGSTAxStructure, ByVal Kai As Integer, ByVal Fugo As String) As Integer
        Dim key As String = SCLib4.NoSpc(Fugo)
        If key = "" Then Return 0
        For i As Integer = 1 To UBound(Table)
            If SCLib4.NoSpc(Table(i).Fugo) <> key Then Continue For
            If Kai < 0 OrElse (Table(i).Bkai <= Kai AndAlso Kai <= Table(i).Tkai) Then Return i
        Next
        Return 0
    End Function

    ''' <summary>
    ''' The girder section of this symbol on floor Kai, looked for in 大梁, 片持大梁, 基礎大梁 and
    ''' 片持基礎大梁 in that order and set as GirderStaticData; StaFile names the table it was
    ''' found in.
    ''' </summary>
    Public Shared Function SetGGGstaData(ByVal Hai As FileFormat.GGGHAIxStructure, ByVal Kai As Integer, ByVal Fugo As String, ByRef StaFile As String) As Integer
        Dim tables()() As FileFormat.GGGSTAxStructure = {JobData.GGGSTA, JobData.CGGSTA, JobData.FGGSTA, JobData.CFGSTA}
        Dim names() As String = {LanguageTool.bgn, LanguageTool.bgo, LanguageTool.bgq, LanguageTool.bgr}
        For t As Integer = 0 To 3
            Dim i As Integer = FindBeamSection(tables(t), Kai, Fugo)
            If i > 0 Then
                FileFormat.GirderStaticData = tables(t)(i).Clone
                StaFile = names(t)
                Return i
            End If
        Next
        Return 0
    End Function

    ''' <summary>The beam section of this symbol (any floor) in 小梁, 片持小梁, 基礎小梁 and 片持基礎小梁, as SetGGGstaData.</summary>
    Public Shared Function SetBBBstaData(ByVal Fugo As String, ByRef StaFile As String) As Integer
        Dim tables()() As FileFormat.GGGSTAxStructure = {JobData.BBBSTA, JobData.CBBSTA, JobData.FBBSTA, JobData.CFBSTA}
        Dim names() As String = {LanguageTool.bha, LanguageTool.bhb, LanguageTool.bgy, LanguageTool.bgz}
        For t As Integer = 0 To 3
            Dim i As Integer = FindBeamSection(tables(t), -1, Fugo)
            If i > 0 Then
                FileFormat.GirderStaticData = tables(t)(i).Clone
                StaFile = names(t)
                Return i
            End If
        Next
        Return 0
    End Function

    ''' <summary>The wall section of this symbol in 壁 then 雑壁 (both kept in the one wall table), set as WebStaticData; StaFile names the table.</summary>
    Public Shared Function SetWWWstaData(ByVal Fugo As String, ByRef StaFile As String) As Integer
        For Each table As FileFormat.WWWSTAxStructure() In {JobData.WWWSTA, JobData.OWWSTA}
            Dim i As Integer = IndexOfFugo(table, Fugo, Function(r) r.Fugo)
            If i > 0 Then
                FileFormat.WebStaticData = table(i).Clone
                StaFile = FileFormat.WWWSTAxName
                Return i
            End If
        Next
        Return 0
    End Function

    ''' <summary>Index of the first record whose symbol (spaces ignored) is Fugo; 0 for none or a blank symbol.</summary>
    Private Shared Function IndexOfFugo(Of T)(ByVal Table() As T, ByVal Fugo As String, ByVal FugoOf As Func(Of T, String)) As Integer
        Dim key As String = SCLib4.NoSpc(Fugo)
        If key = "" Then Return 0
        For i As Integer = 1 To UBound(Table)
            If SCLib4.NoSpc(FugoOf(Table(i))) = key Then Return i
        Next
        Return 0
    End Function

    Public Shared Function SetFFFstaData(ByVal Fugo As String) As Integer
        Dim i As Integer = IndexOfFugo(JobData.FFFSTA, Fugo, Function(r) r.Fugo)
        If i > 0 Then FileFormat.FrameStaticData = JobData.FFFSTA(i).Clone
        Return i
    End Function

    Public Shared Function SetBRACstaData(ByVal Fugo As String) As Integer
        Dim i As Integer = IndexOfFugo(JobData.BRACSTA, Fugo, Function(r) r.Fugo)
        If i > 0 Then FileFormat.BRACS = JobData.BRACSTA(i).Clone
        Return i
    End Function

    Public Shared Function SetSLABstaData(ByVal Fugo As String) As Integer
        Dim i As Integer = IndexOfFugo(JobData.SSSSTA, Fugo, Function(r) r.Fugo)
        If i > 0 Then FileFormat.SlabStaticData = JobData.SSSSTA(i).Clone
        Return i
    End Function
#End Region

#Region "柱継手・柱脚"
    ''' <summary>
    ''' Which part of the current column (ColumnStaticData) its joint takes the pattern of: 0 the
    ''' top (T...), 1 the bottom (B...) when the bottom has a pattern of its own.
    ''' </summary>
    Public Shared Function SetCJJpos() As Integer
        Dim col As FileFormat.CCCSTAxStructure = FileFormat.ColumnStaticData
        If col Is Nothing Then Return 0
        Dim bpat As String = SCLib4.NoSpc(col.BPat)
        If bpat = "" OrElse bpat = SCLib4.NoSpc(col.TPat) Then Return 0
        Return 1
    End Function

    ''' <summary>
    ''' The column joint whose pattern and X/Y shapes are those of the current column's part Pos
    ''' (0 top, 1 bottom), set as CjjStaticData.
    ''' </summary>
    Public Shared Function SetCJJstaData(ByVal Pos As Integer) As Integer
        Dim col As FileFormat.CCCSTAxStructure = FileFormat.ColumnStaticData
        If col Is Nothing Then Return 0
        Dim pat As String = SCLib4.NoSpc(If(Pos = 0, col.TPat, col.BPat))
        Dim xs As FileFormat.CCCSTAxStructure.SCCSTAxSHAPE = If(Pos = 0, col.TXShape, col.BXShape)
        Dim ys As FileFormat.CCCSTAxStructure.SCCSTAxSHAPE = If(Pos = 0, col.TYShape, col.BYShape)
        For i As Integer = 1 To UBound(JobData.CJJSTA)
            Dim j As FileFormat.CJJSTAxStructure = JobData.CJJSTA(i)
            If SCLib4.NoSpc(j.PAT) = pat AndAlso SCLib4.NoSpc(j.XShape.KEI) = SCLib4.NoSpc(xs.KEI) AndAlso SCLib4.NoSpc(j.YShape.KEI) = SCLib4.NoSpc(ys.KEI) Then
                FileFormat.CjjStaticData = j.Clone
                Return i
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' The column joint of the part Pos whose X shape is XH by XB and Y shape YH by YB (within
    ''' CalcSub.Tolerance), set as CjjStaticData.
    ''' </summary>
    Public Shared Function SetCJJstaData(ByVal Pos As Integer, ByVal XH As Double, ByVal XB As Double, ByVal YH As Double, ByVal YB As Double) As Integer
        Dim col As FileFormat.CCCSTAxStructure = FileFormat.ColumnStaticData
        If col Is Nothing Then Return 0
        Dim pat As String = SCLib4.NoSpc(If(Pos = 0, col.TPat, col.BPat))
        For i As Integer = 1 To UBound(JobData.CJJSTA)
            Dim j As FileFormat.CJJSTAxStructure = JobData.CJJSTA(i)
            If SCLib4.NoSpc(j.PAT) <> pat Then Continue For
            If Math.Abs(j.XShape.HH - XH) < CalcSub.Tolerance AndAlso Math.Abs(j.XShape.BB - XB) < CalcSub.Tolerance AndAlso
               Math.Abs(j.YShape.HH - YH) < CalcSub.Tolerance AndAlso Math.Abs(j.YShape.BB - YB) < CalcSub.Tolerance Then
                FileFormat.CjjStaticData = j.Clone
                Return i
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' The column base of this symbol on floor Kai: a steel base plate (BPLSTA, set as
    ''' BasePlateStaticData) or else a concrete one (CBPSTA, set as ConcreteBasePlateData);
    ''' Kind names the table it was found in, "" when none.
    ''' </summary>
    Public Shared Function SetBPLstaData(ByVal Kai As Integer, ByVal Fugo As String, ByRef Kind As String) As Integer
        Dim key As String = SCLib4.NoSpc(Fugo)
        Kind = ""
        If key = "" Then Return 0
        For i As Integer = 1 To UBound(JobData.BPLSTA)
            If SCLib4.NoSpc(JobData.BPLSTA(i).Fugo) = key AndAlso JobData.BPLSTA(i).Kai = Kai Then
                FileFormat.BasePlateStaticData = JobData.BPLSTA(i).Clone
                Kind = Global.Queries.ColumnNames.ape
                Return i
            End If
        Next
        For i As Integer = 1 To UBound(JobData.CBPSTA)
            If SCLib4.NoSpc(JobData.CBPSTA(i).Fugo) = key AndAlso JobData.CBPSTA(i).Kai = Kai Then
                FileFormat.ConcreteBasePlateData = JobData.CBPSTA(i).Clone
                Kind = Global.Queries.ColumnNames.apf
                Return i
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' One bolt group of the current column joint (CjjStaticData): the X or the Y joint by Key
    ''' (ColumnNames.YAxisKey for Y), Row 0 the flange, 1 and 2 the two webs. Gives the plate
    ''' count, bolt count, bolt size, the two sizes listed with the splice plate and the splice
    ''' plate thickness, then the rows (count, pitch, edge, end edge) and the gauge lines (count,
    ''' pitch, edge, end edge).
    ''' </summary>
    Public Shared Sub SetJointData(ByVal Pos As Integer, ByVal Key As String, ByVal Row As Integer,
                                   ByRef PlateCount As Integer, ByRef BoltCount As Integer,
                                   ByRef BoltSize As Double, ByRef Plate2 As Double, ByRef Plate3 As Double, ByRef Splice As Double,
                                   ByRef RowCount As Integer, ByRef RowPitch As Double, ByRef RowEdge As Double, ByRef RowEndEdge As Double,
                                   ByRef ColCount As Integer, ByRef ColPitch As Double, ByRef ColEdge As Double, ByRef ColEndEdge As Double)
        Dim cjj As FileFormat.CJJSTAxStructure = FileFormat.CjjStaticData
        If cjj Is Nothing Then cjj = New FileFormat.CJJSTAxStructure
        Dim j As FileFormat.CJJSTAxStructure.JOINxStructure = If(Key <> "" AndAlso Key = Global.Queries.ColumnNames.YAxisKey, cjj.YJOIN, cjj.XJOIN)
        Select Case Row
            Case 0
                PlateCount = j.FNN : BoltCount = j.FBN : BoltSize = BoltDiameter(j.FBKEI)
                Plate2 = j.FT2 : Plate3 = j.FlaBH : Splice = j.FT1
                RowCount = j.FlaPN : RowPitch = j.FlaPP : RowEdge = j.FlaPE : RowEndEdge = j.FlaPES
                ColCount = j.FlaGN : ColPitch = j.FlaGP : ColEdge = j.FlaGE : ColEndEdge = j.FlaGES
            Case 1
                PlateCount = j.W1N : BoltCount = j.W1BN : BoltSize = BoltDiameter(j.W1BKei)
                Plate2 = j.W1H3 : Plate3 = j.W1P3 : Splice = j.W1T3
                RowCount = j.Web1PN : RowPitch = j.Web1PP : RowEdge = j.Web1PE : RowEndEdge = j.Web1PES
                ColCount = j.Web1GN : ColPitch = j.Web1GP : ColEdge = j.Web1GE : ColEndEdge = j.Web1GES
            Case Else
                PlateCount = j.W2N : BoltCount = j.W2BN : BoltSize = BoltDiameter(j.W2BKei)
                Plate2 = j.W2H4 : Plate3 = j.W2P4 : Splice = j.W2T4
                RowCount = j.Web2PN : RowPitch = j.Web2PP : RowEdge = j.Web2PE : RowEndEdge = j.Web2PES
                ColCount = j.Web2GN : ColPitch = j.Web2GP : ColEdge = j.Web2GE : ColEndEdge = j.Web2GES
        End Select
    End Sub

    ''' <summary>The diameter in a bolt name such as M20 (its digits); 0 when it has none.</summary>
    Private Shared Function BoltDiameter(ByVal Name As String) As Double
        Dim digits As String = New String((If(Name, "")).Where(Function(c) Char.IsDigit(c)).ToArray())
        If digits = "" Then Return 0
        Return CDbl(digits)
    End Function

    ''' <summary>
    ''' Head height, nut plus washer height and nut width across flats of a high strength bolt
    ''' (JIS B 1186) of diameter Size; a size between the listed ones takes the next larger.
    ''' </summary>
    Public Shared Sub SetBoltNutItem(ByVal Size As Integer, ByRef HeadHeight As Double, ByRef TailLength As Double, ByRef NutWidth As Double)
        Dim sizes() As Integer = {12, 16, 20, 22, 24, 27, 30}
        Dim heads() As Double = {8, 10, 13, 14, 15, 17, 19}
        Dim nuts() As Double = {12, 16, 20, 22, 24, 27, 30}
        Dim washers() As Double = {4.5, 4.5, 4.5, 6, 6, 6, 8}
        Dim widths() As Double = {22, 27, 32, 36, 41, 46, 50}
        Dim k As Integer = Array.FindIndex(sizes, Function(s) s >= Size)
        If k < 0 Then k = sizes.Length - 1
        HeadHeight = heads(k)
        TailLength = nuts(k) + washers(k)
        NutWidth = widths(k)
    End Sub
#End Region

#Region "ポリゴン"
    ''' <summary>
    ''' The index in PolygonArray of the first polygon with this HaiRec whose LineID is one of
    ''' LineIDs (entry 0 of LineIDs is a placeholder); 0 when there is none.
    ''' </summary>
    Public Shared Function SearchPolyData(ByVal LineIDs() As Integer, ByVal HaiRec As Integer, ByVal PolygonArray() As FileFormat.Polygon3DArrayxStructure) As Integer
        For i As Integer = 1 To UBound(PolygonArray)
            If PolygonArray(i).HaiRec <> HaiRec Then Continue For
            For k As Integer = 1 To UBound(LineIDs)
                If PolygonArray(i).LineID = LineIDs(k) Then Return i
            Next
        Next
        Return 0
    End Function

    ''' <summary>
    ''' The solids of a polygon as rows of numbers: row s (1..SolidNum) holds solid s, column 0
    ''' its PointNum (x) and PointFlag (y), columns 1.. its points.
    ''' </summary>
    Public Shared Sub SetPolygonPoint(ByVal Polygon As FileFormat.Polygon3DArrayxStructure, ByRef X(,) As Double, ByRef Y(,) As Double, ByRef Z(,) As Double)
        Dim w As Integer = 0
        For s As Integer = 1 To Polygon.SolidNum
            w = Math.Max(w, UBound(Polygon.Solids(s).Points))
        Next
        ReDim X(Polygon.SolidNum, w)
        ReDim Y(Polygon.SolidNum, w)
        ReDim Z(Polygon.SolidNum, w)
        For s As Integer = 1 To Polygon.SolidNum
            Dim sol As FileFormat.Polygon3DArrayxStructure.Polygon3DSolid = Polygon.Solids(s)
            X(s, 0) = sol.PointNum
            Y(s, 0) = sol.PointFlag
            For i As Integer = 1 To UBound(sol.Points)
                X(s, i) = sol.Points(i).X
                Y(s, i) = sol.Points(i).Y
                Z(s, i) = sol.Points(i).Z
            Next
        Next
    End Sub
#End Region

End Class
