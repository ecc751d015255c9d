Option Strict Off
Option Explicit On

' What the column and beam section conversion (FromSTB14.6, .10, .11, .13, .20, .43, .44, .46) calls
' and no file holds: the order of the section tables.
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
    ''' ST-Bridge 1.4 gives an RC column a StbSecRect or a StbSecCircle figure and STBclass14 codes
    ''' neither, so a column read from a file keeps NONE; BOX names the hollow figure the placement
    ''' conversion (FromSTB14.13) treats apart, which no 1.4 column has.
    ''' </summary>
    Public Enum StbAisleSecFigureType
        NONE = 0
        BOX = -1
    End Enum
End Class
