Option Strict Off

Partial Public Class FileFormat
    ''' <summary>Axes hidden in the job: 1 for a hidden axis, by direction and axis number (1-based).</summary>
    <Serializable()>
    Public Class DWTHIDExStructure
        Public Xhide() As Integer = {0}
        Public Yhide() As Integer = {0}
        Public Zhide() As Integer = {0}
    End Class
End Class

Partial Public Class DB
    ''' <summary>The hidden-axis table, written in the same rows as DWTNAME (direction, number, value).</summary>
    Public Function WriteDWTHIDE(ByVal wdata As FileFormat.DWTHIDExStructure) As Integer
        Dim rows As New List(Of Object())
        For i As Integer = 1 To UBound(wdata.Xhide) : rows.Add(New Object() {1, i, wdata.Xhide(i)}) : Next
        For i As Integer = 1 To UBound(wdata.Yhide) : rows.Add(New Object() {2, i, wdata.Yhide(i)}) : Next
        For i As Integer = 1 To UBound(wdata.Zhide) : rows.Add(New Object() {3, i, wdata.Zhide(i)}) : Next
        Return WriteJikuRows(JikuSql.DwthideTable, rows)
    End Function
End Class
