Option Strict Off
Option Explicit On

' What the column, beam and brace section conversion (FromSTB14.ColumnSections, .SRCColumnSections,
' .CFTColumnSections, .SteelColumnSections, .RCColumnSections, .ColumnPlacements, .RCGirderSections,
' .BraceSections, .BeamSections, .RCBeamSections, .SRCBeamSections) calls and no file holds: a girder's
' default web bars, the order of the section tables, the brace table in memory, and the texts of these steps.
Partial Public Module FromSTB14

    ''' <summary>
    ''' The web bars of a girder section whose file gives no count (count_web 0 or 1): a girder 600 mm
    ''' deep or more gets a bar on each face every 300 mm of depth past the first 300 (600 one, 900
    ''' two ...); a shallower one none. The depth is the deepest of the start, centre and end.
    ''' </summary>
    Private Sub SetFlgG(ByRef sec As FileFormat.GGGSTAxStructure)
        Dim depth As Double = Math.Max(sec.CDD, Math.Max(sec.LDD, sec.RDD))
        If depth < 600 Then Return
        sec.HARD = CInt(Int((depth - 300) / 300))
    End Sub

    ' The shape patterns of a CFT column's steel (the filled tube, the steel alone) and the mark of
    ' its fill concrete that FromSTB14.CFTColumnSections writes: the program's own texts, each the blank placeholder.
    Private ReadOnly Property CFTS_CFT$ = HiddenBlank
    Private ReadOnly Property CFTS_SS$ = HiddenBlank
    Private ReadOnly Property CFTS_Concrete$ = HiddenBlank

    ''' <summary>
    ''' Whether an SRC column section that no column uses is passed over when its steel is a T
    ''' (corner) steel (FromSTB14.SRCColumnSections): a switch the conversion tests and no file sets (False).
    ''' </summary>
    Private ColSumiJointCheck As Boolean

    ''' <summary>Adds the brace sections just converted (rows 1 to UBound) to the job's brace section table in memory (JobData.BRACSTA).</summary>
    Private Sub Append(ByVal sections() As FileFormat.BRACSTAxStructure)
        If sections Is Nothing OrElse UBound(sections) < 1 Then Return
        Dim n As Integer = If(JobData.BRACSTA Is Nothing, 0, UBound(JobData.BRACSTA))
        ReDim Preserve JobData.BRACSTA(n + UBound(sections))
        If JobData.BRACSTA(0) Is Nothing Then JobData.BRACSTA(0) = New FileFormat.BRACSTAxStructure
        For i As Integer = 1 To UBound(sections)
            JobData.BRACSTA(n + i) = sections(i)
        Next
    End Sub

    ' The brace section conversion's (FromSTB14.BraceSections) words: the member kind of its log and the flat
    ' bar it puts in a V brace, the positions of a brace's steel and the brace kinds it compares
    ' with the file's (the names leave their ST-Bridge values open), and its messages: each the
    ' blank placeholder.
    Private NotInheritable Class BuzaiKindText
        Inherits Global.Queries.HiddenTable
        Shared ReadOnly Property STBBuzaiKind_Brace_Steel$ = B
        Shared ReadOnly Property STBBuzaiKind_Brace_Flat$ = B
    End Class
    Private NotInheritable Class BuzaiPositionType
        Inherits Global.Queries.HiddenTable
        Shared ReadOnly Property BUZAI_A$ = B
        Shared ReadOnly Property BUZAI_EX$ = B
        Shared ReadOnly Property BUZAI_EXK$ = B
        Shared ReadOnly Property BUZAI_EXKK$ = B
    End Class
    Private NotInheritable Class BraceKindType
        Inherits Global.Queries.HiddenTable
        Shared ReadOnly Property KIND_VBrace$ = B
        Shared ReadOnly Property KIND_VBrace4$ = B
        Shared ReadOnly Property KIND_VBrace12$ = B
        Shared ReadOnly Property KIND_VBrace13$ = B
        Shared ReadOnly Property KIND_VBrace15$ = B
        Shared ReadOnly Property KIND_VBrace16$ = B
    End Class
    Private NotInheritable Class BuzaiErrMsg
        Inherits Global.Queries.HiddenTable
        Shared ReadOnly Property BraceHanasiCOFF$ = B
        Shared ReadOnly Property BraceHanasiino$ = B
        Shared ReadOnly Property BraceShapeErr$ = B
        Shared ReadOnly Property BraceNondanpairamenai$ = B
        Shared ReadOnly Property BraceEXERR$ = B
        Shared ReadOnly Property BraceNon$ = B
    End Class

    ''' <summary>
    ''' Orders the rows 1 to UBound of a section table (row 0 stays): key 1 by bottom floor and then
    ''' mark, key 2 by mark and then bottom floor. Rows that tie keep their order.
    ''' </summary>
    Private Sub SortCCCSTA(ByRef rows() As FileFormat.CCCSTAxStructure, ByVal key As Integer)
        SortSectionRows(rows, key, Function(r) r.Fugo, Function(r) r.Bkai)
    End Sub
    Private Sub SortCCCSTA(ByRef rows() As FileFormat.GGGSTAxStructure, ByVal key As Integer)
        SortSectionRows(rows, key, Function(r) r.Fugo, Function(r) r.Bkai)
    End Sub
    Private Sub SortSectionRows(Of T)(ByRef rows() As T, ByVal key As Integer, ByVal mark As Func(Of T, String), ByVal floor As Func(Of T, Integer))
        If rows Is Nothing OrElse UBound(rows) < 2 Then Return
        Dim body As List(Of T) = rows.Skip(1).ToList()
        Dim ordered As IEnumerable(Of T)
        If key = 1 Then
            ordered = body.OrderBy(floor).ThenBy(mark, StringComparer.Ordinal)
        Else
            ordered = body.OrderBy(mark, StringComparer.Ordinal).ThenBy(floor)
        End If
        Dim i As Integer = 1
        For Each r As T In ordered.ToList()
            rows(i) = r
            i += 1
        Next
    End Sub

End Module

Partial Public Class FileFormat
    ''' <summary>
    ''' The figure of an RC column section as STBclass14 codes it (StbSecFigure.StbSecFigureType).
    ''' ST-Bridge 1.4 gives an RC column a StbSecRect (1) or a StbSecCircle (2) figure; BOX names the
    ''' hollow figure the placement conversion (FromSTB14.ColumnPlacements) treats apart, which no 1.4 column has.
    ''' </summary>
    Public Enum StbAisleSecFigureType
        NONE = 0
        BOX = -1
    End Enum
End Class

''' <summary>
''' The steel marks the SRC column section conversion (FromSTB14.SRCColumnSections) writes into a column section
''' (the patterns of an H, box, pipe, cross and T steel, the mark of a filled tube, the mark of a
''' cross steel's square core) and the encasing and build-up values it compares with the file's
''' (whose ST-Bridge value the names leave open): the program's own texts, each the blank placeholder.
''' </summary>
Friend NotInheritable Class SteelDesign
    Friend NotInheritable Class BasicTool
        Inherits Global.Queries.HiddenTable
        Shared ReadOnly Property CPat_H$ = B
        Shared ReadOnly Property CPat_BOX$ = B
        Shared ReadOnly Property CPat_Pipe$ = B
        Shared ReadOnly Property CPat_KuroCross$ = B
        Shared ReadOnly Property CPat_Sumi$ = B
        Shared ReadOnly Property CCFT_Box$ = B
        Shared ReadOnly Property DoroOnlySquare$ = B
        Friend NotInheritable Class SteelEncaseType
            Inherits Global.Queries.HiddenTable
            Shared ReadOnly Property STBSteelNone$ = B
        End Class
        Friend NotInheritable Class BuildupShape
            Inherits Global.Queries.HiddenTable
            Shared ReadOnly Property TNashi$ = B
        End Class
    End Class
End Class
