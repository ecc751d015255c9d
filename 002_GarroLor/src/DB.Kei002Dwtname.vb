Option Strict Off
Imports System.Data.SQLite

Partial Public Class DB

    ''' <summary>
    ''' The job's span table (KEI002) and axis-name table (DWTNAME): one row a line, keyed by its
    ''' direction (1 X, 2 Y, 3 Z; 0 holds DWTNAME's Kei) and its number. Their SQL and names are
    ''' hidden like every other table's: each gives the one blank placeholder.
    ''' </summary>
    Private NotInheritable Class JikuSql
        Inherits Global.Queries.HiddenTable
        ''' <summary>
        ''' Kind, No and Value serve both as the column names ReadJikuRows reads and as the
        ''' parameter names WriteJikuRows binds. CreateTable, DeleteAll, SelectAll and Insert are
        ''' each completed by appending the table name.
        ''' </summary>
        Shared ReadOnly Property Kei002Table$ = B
        Shared ReadOnly Property DwtnameTable$ = B
        Shared ReadOnly Property DwthideTable$ = B
        Shared ReadOnly Property CreateTable$ = B
        Shared ReadOnly Property DeleteAll$ = B
        Shared ReadOnly Property Insert$ = B
        Shared ReadOnly Property SelectAll$ = B
        Shared ReadOnly Property Kind$ = B
        Shared ReadOnly Property No$ = B
        Shared ReadOnly Property Value$ = B
    End Class

    ''' <summary>Reads the spans; a job without them gives 10000 and leaves rdata as it was.</summary>
    Public Function ReadKEI002(ByRef rdata As FileFormat.KEI002xStructure) As Integer
        ' ReadJikuRows hands back raw column objects. The values are converted here with Val, and
        ' rows whose direction is not 1, 2 or 3 are skipped.
        Dim rows As New List(Of Object())
        Dim rtn As Integer = ReadJikuRows(JikuSql.Kei002Table, rows)
        If rtn <> 0 Then Return rtn
        Dim d As New FileFormat.KEI002xStructure
        For Each r As Object() In rows
            Select Case CInt(r(0))
                ' PutAt grows an array to the highest number seen. A row (2, 5, 6000) makes Yspan
                ' reach index 5 and sets Yspan(5) to 6000, whatever Yspan's earlier size was.
                Case 1 : PutAt(d.Xspan, CInt(r(1)), Val(r(2)))
                Case 2 : PutAt(d.Yspan, CInt(r(1)), Val(r(2)))
                Case 3 : PutAt(d.Zspan, CInt(r(1)), Val(r(2)))
            End Select
        Next
        rdata = d
        Return 0
    End Function

    Public Function WriteKEI002(ByVal wdata As FileFormat.KEI002xStructure) As Integer
        Dim rows As New List(Of Object())
        ' Slot 0 of each array is not written. Each element from 1 up becomes one row holding its
        ' direction code and its index as the number.
        For i As Integer = 1 To UBound(wdata.Xspan) : rows.Add(New Object() {1, i, wdata.Xspan(i)}) : Next
        For i As Integer = 1 To UBound(wdata.Yspan) : rows.Add(New Object() {2, i, wdata.Yspan(i)}) : Next
        For i As Integer = 1 To UBound(wdata.Zspan) : rows.Add(New Object() {3, i, wdata.Zspan(i)}) : Next
        Return WriteJikuRows(JikuSql.Kei002Table, rows)
    End Function

    ''' <summary>
    ''' Reads the names into arrays of Nx, Ny and Nz lines (1 to N); a job without names gives 10000
    ''' and leaves rdata as it was.
    ''' </summary>
    Public Function ReadDWTNAME(ByVal Nx As Integer, ByVal Ny As Integer, ByVal Nz As Integer, ByRef rdata As FileFormat.DWTNAMExStructure) As Integer
        Dim rows As New List(Of Object())
        Dim rtn As Integer = ReadJikuRows(JikuSql.DwtnameTable, rows)
        If rtn <> 0 Then Return rtn
        ' Nx, Ny and Nz go to the structure's constructor. PutAt still grows an array when a
        ' stored number lies past its end.
        Dim d As New FileFormat.DWTNAMExStructure(Nx, Ny, Nz)
        For Each r As Object() In rows
            Select Case CInt(r(0))
                ' Direction 0 carries Kei in the value column, and its number is ignored.
                Case 0 : d.Kei = CInt(r(2))
                Case 1 : PutAt(d.Xname, CInt(r(1)), CStr(r(2)))
                Case 2 : PutAt(d.Yname, CInt(r(1)), CStr(r(2)))
                Case 3 : PutAt(d.Zname, CInt(r(1)), CStr(r(2)))
            End Select
        Next
        rdata = d
        Return 0
    End Function

    Public Function WriteDWTNAME(ByVal wdata As FileFormat.DWTNAMExStructure) As Integer
        ' Kei is always written first, as direction 0 and number 0, so a write that returns 0
        ' never leaves the table empty.
        Dim rows As New List(Of Object()) From {New Object() {0, 0, wdata.Kei}}
        For i As Integer = 1 To UBound(wdata.Xname) : rows.Add(New Object() {1, i, wdata.Xname(i)}) : Next
        For i As Integer = 1 To UBound(wdata.Yname) : rows.Add(New Object() {2, i, wdata.Yname(i)}) : Next
        For i As Integer = 1 To UBound(wdata.Zname) : rows.Add(New Object() {3, i, wdata.Zname(i)}) : Next
        Return WriteJikuRows(JikuSql.DwtnameTable, rows)
    End Function

    Private Shared Sub PutAt(Of T)(ByRef a() As T, ByVal i As Integer, ByVal v As T)
        ' Numbers below 1 are dropped because slot 0 is unused. ByRef lets the array made by ReDim
        ' Preserve replace the caller's array. New slots keep T's default: growing an array with
        ' UBound 3 to i = 5 leaves a(4) at its default.
        If i < 1 Then Return
        If i > UBound(a) Then ReDim Preserve a(i)
        a(i) = v
    End Sub

    ''' <summary>Every row (direction, number, value) of the table; 10000 when it has none.</summary>
    Private Function ReadJikuRows(ByVal tableName As String, ByVal rows As List(Of Object())) As Integer
        Dim rtn As Integer = 0
        If AutoAccess = True Then Open()
        ' An empty table returns 10000 without running the select and without clearing _succeeded,
        ' unlike the exception paths.
        If GetRecordNumber(tableName, "") < 1 Then
            rtn = 10000
        Else
            Try
                _command.CommandText = JikuSql.SelectAll & tableName
                ' Using closes the reader even when Read throws. The Close below runs on every
                ' path when AutoAccess is set.
                Using dr As SQLiteDataReader = _command.ExecuteReader()
                    While dr.Read()
                        rows.Add(New Object() {dr.Item(JikuSql.Kind), dr.Item(JikuSql.No), dr.Item(JikuSql.Value)})
                    End While
                End Using
            Catch ex As SQLiteException
                rtn = ex.ErrorCode
                _succeeded = False
            Catch ex1 As Exception
                _lastErrorMessage = ex1.Message
                rtn = 10000
                _succeeded = False
            End Try
        End If
        If AutoAccess = True Then Close()
        Return rtn
    End Function

    ''' <summary>Replaces the table's rows with rows (direction, number, value).</summary>
    Private Function WriteJikuRows(ByVal tableName As String, ByVal rows As List(Of Object())) As Integer
        Dim rtn As Integer = 0
        If AutoAccess = True Then Open()
        Try
            ' Parameters are cleared first so that none left over from an earlier command is bound
            ' to the CreateTable and DeleteAll texts.
            _command.Parameters.Clear()
            ' The CreateTable text and then the DeleteAll text run before any insert. An empty row
            ' list inserts nothing and returns 0 unless one of those two throws.
            _command.CommandText = JikuSql.CreateTable & tableName
            _command.ExecuteNonQuery()
            _command.CommandText = JikuSql.DeleteAll & tableName
            _command.ExecuteNonQuery()
            For Each r As Object() In rows
                _command.Parameters.Clear()
                _command.Parameters.AddWithValue(JikuSql.Kind, r(0))
                _command.Parameters.AddWithValue(JikuSql.No, r(1))
                _command.Parameters.AddWithValue(JikuSql.Value, r(2))
                _command.CommandText = JikuSql.Insert & tableName
                ' An insert that affects no row sets 10000 and clears _succeeded, but the loop
                ' goes on with the remaining rows. Only an exception stops it early.
                If _command.ExecuteNonQuery() < 1 Then
                    rtn = 10000
                    _succeeded = False
                End If
            Next
        Catch ex As SQLiteException
            rtn = ex.ErrorCode
            _succeeded = False
        Catch ex1 As Exception
            _lastErrorMessage = ex1.Message
            rtn = 10000
            _succeeded = False
        End Try
        If AutoAccess = True Then Close()
        Return rtn
    End Function

End Class
