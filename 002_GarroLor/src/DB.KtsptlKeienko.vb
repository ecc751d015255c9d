' Moves two record arrays between memory and SQLite tables: KTSPTL records are only read here,
' while KEIENKO records are written and read. All arrays are 1-based, with element 0 left unused.
' Each public method opens and closes the connection itself when AutoAccess is True, and all of
' them share `_command`. They report results through an Integer code: 0, an SQLite error code, or
' 10000. Writing KEIENKO first drops and recreates its table, so the table holds only the last
' array written.
Option Strict Off
Option Explicit On
Imports System.Data.SQLite
Imports GarroLor.Queries

Partial Public Class DB

    ''' <summary>
    ''' Returns 0 when it succeeds or when the table is empty, an SQLite error code when SQLite
    ''' fails, and 10000 for other failures. `rdata` is rebuilt on every call.
    ''' </summary>
    Public Function ReadKTSPTL(ByRef rdata() As FileFormat.KTSPTLxStructure) As Integer
        Dim reccount As Integer
        Dim sql_str As String
        Dim rtn As Integer = 0
        Dim dr As SQLiteDataReader = Nothing
        ' Gives the caller a one-element array, meaning no records, even on the early return
        ' below.
        ReDim rdata(0)

        If AutoAccess = True Then Open()

        ' The empty condition counts every row, and that count decides how large the array must
        ' be.
        reccount = GetRecordNumber(SqlQueryText.KTSPTLテーブル文字列(), "")

        If reccount < 1 Then
            If AutoAccess = True Then Close()
            Return 0
        End If

        ' Index 0 is left unused and records fill 1..reccount. For example, 3 rows give
        ' `rdata(0..3)`, with data in 1, 2 and 3.
        ReDim rdata(reccount)
        Dim i As Integer
        For i = 1 To reccount
            rdata(i) = New FileFormat.KTSPTLxStructure
        Next

        sql_str = SqlQueryText.KTSPTLSELECTコマンド()

        Try
            _command.CommandText = sql_str

            dr = _command.ExecuteReader()

            ' `reccount` is reused here as the 1-based index of the next slot to fill.
            reccount = 1
            Do
                dr.Read()
                If dr.HasRows = False Then
                    Exit Do
                End If
                Dim fn As Integer = dr.FieldCount - 1
                For i = 0 To fn
                    ' Null columns are skipped, so that field keeps the default it got from `New`
                    ' above.
                    If dr.IsDBNull(i) = True Then Continue For
                    ' Columns are matched by name, not position, so their order in the SELECT does
                    ' not matter and unlisted columns are ignored.
                    Select Case dr.GetName(i)
                        Case SqlQueryText.KTSPTL空間ID項目名()
                            rdata(reccount).XYZ = CInt(dr.Item(SqlQueryText.KTSPTL空間ID項目名()))
                        Case SqlQueryText.KTSPTL始点面1項目名()
                            rdata(reccount).Frm1 = CInt(dr.Item(SqlQueryText.KTSPTL始点面1項目名()))
                        Case SqlQueryText.KTSPTL始点面2項目名()
                            rdata(reccount).Frm2 = CInt(dr.Item(SqlQueryText.KTSPTL始点面2項目名()))
                        Case SqlQueryText.KTSPTL始点X項目名()
                            ' `Val` parses the value's text form, so text that is not numeric
                            ' becomes 0 rather than throwing.
                            rdata(reccount).SX = Val(dr.Item(SqlQueryText.KTSPTL始点X項目名()))
                        Case SqlQueryText.KTSPTL始点Y項目名()
                            rdata(reccount).SY = Val(dr.Item(SqlQueryText.KTSPTL始点Y項目名()))
                        Case SqlQueryText.KTSPTL終点X項目名()
                            rdata(reccount).EX = Val(dr.Item(SqlQueryText.KTSPTL終点X項目名()))
                        Case SqlQueryText.KTSPTL終点Y項目名()
                            rdata(reccount).EY = Val(dr.Item(SqlQueryText.KTSPTL終点Y項目名()))
                    End Select
                Next
                reccount += 1
            Loop
            ' If `reccount` is still 1, no row was stored even though the count found rows, and
            ' that case is reported as 10000.
            If reccount < 2 Then
                rtn = 10000
            End If
            dr.Close()

        Catch ex As SQLiteException
            rtn = ex.ErrorCode
        Catch ex1 As Exception
            _lastErrorMessage = ex1.Message
            rtn = 10000
        Finally
            ' Closes the reader when an exception skipped the `dr.Close()` inside the Try.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try
        ' `_succeeded` is only ever cleared here, never set back to True.
        If rtn <> 0 Then
            _succeeded = False
        End If
        If AutoAccess = True Then Close()
        Return rtn
    End Function
    ''' <summary>
    ''' Sends the drop statement, the create statement and every column definition as one command
    ''' text. If the affected count is negative, the existing rows are cleared with `DeleteFrom`.
    ''' Any exception makes it return False.
    ''' </summary>
    Private Function PrepareKtsptlTable() As Boolean
        Dim sql_str As String
        Dim rtn As Boolean
        rtn = True

        sql_str = SqlQueryText.KTSPTLテーブル削除文字列()
        sql_str &= SqlQueryText.KTSPTLテーブル作成文字列()
        sql_str &= SqlQueryText.KTSPTL空間ID項目作成文字列()
        sql_str &= SqlQueryText.KTSPTL始点面1項目作成文字列()
        sql_str &= SqlQueryText.KTSPTL始点面2項目作成文字列()
        sql_str &= SqlQueryText.KTSPTL始点X項目作成文字列()
        sql_str &= SqlQueryText.KTSPTL始点Y項目作成文字列()
        sql_str &= SqlQueryText.KTSPTL終点X項目作成文字列()
        sql_str &= SqlQueryText.KTSPTL終点Y項目作成文字列()

        Try
            _command.CommandText = sql_str
            If _command.ExecuteNonQuery() < 0 Then
                DeleteFrom(SqlQueryText.KTSPTLテーブル文字列())
            End If
        Catch ex As Exception
            rtn = False
        End Try

        Return rtn

    End Function
    ''' <summary>
    ''' Replaces the KEIENKO table with `wdata(1..UBound)`, inserting one row per element. Returns
    ''' 0, an SQLite error code or 10000.
    ''' </summary>
    Public Function WriteKEIENKO(wdata() As FileFormat.KEIENKOxStructure) As Integer
        Dim sql_str As String
        Dim rtn As Integer = 0

        If AutoAccess = True Then Open()

        ' The table is rebuilt before the input is checked, so a Nothing or empty array still
        ' leaves an empty table.
        If Not PrepareKeienkoTable() Then
            _succeeded = False
            If AutoAccess = True Then Close()
            Return 10000
        End If

        If wdata Is Nothing Then
            If AutoAccess = True Then Close()
            Return rtn
        ElseIf UBound(wdata) < 1 Then
            If AutoAccess = True Then Close()
            Return rtn
        End If

        ' The INSERT text is built once and run again for each element; only the parameter values
        ' change.
        sql_str = SqlQueryText.経緯線データINSERTコマンド()
        sql_str &= SqlQueryText.経緯線データ位置情報INSERT項目文字列()
        sql_str &= SqlQueryText.経緯線データ空間IDINSERT項目文字列()
        sql_str &= SqlQueryText.経緯線データ開始1INSERT項目文字列()
        sql_str &= SqlQueryText.経緯線データ開始2INSERT項目文字列()
        sql_str &= SqlQueryText.経緯線データ中心XINSERT項目文字列()
        sql_str &= SqlQueryText.経緯線データ中心YINSERT項目文字列()
        sql_str &= SqlQueryText.経緯線データ半径INSERT項目文字列()
        sql_str &= SqlQueryText.経緯線データ開始角度INSERT項目文字列()
        sql_str &= SqlQueryText.経緯線データ終了角度INSERT項目文字列()
        sql_str &= SqlQueryText.経緯線データ有効フラグINSERT項目文字列()
        sql_str &= SqlQueryText.経緯線データVALUES文字列()
        sql_str &= SqlQueryText.経緯線データ位置情報VALUES項目文字列()
        sql_str &= SqlQueryText.経緯線データ空間IDVALUES項目文字列()
        sql_str &= SqlQueryText.経緯線データ開始1VALUES項目文字列()
        sql_str &= SqlQueryText.経緯線データ開始2VALUES項目文字列()
        sql_str &= SqlQueryText.経緯線データ中心XVALUES項目文字列()
        sql_str &= SqlQueryText.経緯線データ中心YVALUES項目文字列()
        sql_str &= SqlQueryText.経緯線データ半径VALUES項目文字列()
        sql_str &= SqlQueryText.経緯線データ開始角度VALUES項目文字列()
        sql_str &= SqlQueryText.経緯線データ終了角度VALUES項目文字列()
        sql_str &= SqlQueryText.経緯線データ有効フラグVALUES項目文字列()

        Try

            Dim i As Integer


            For i = 1 To UBound(wdata)
                ' Parameters are added again on every pass, so the old set is cleared first to
                ' avoid duplicate names.
                _command.Parameters.Clear()
                ' The position column stores the array index itself. For example, `wdata(3)` is
                ' stored with position 3.
                _command.Parameters.Add(SqlQueryText.経緯線データ位置情報パラメータ名(), Data.DbType.Int16).Value = i
                _command.Parameters.Add(SqlQueryText.経緯線データ空間IDパラメータ名(), Data.DbType.Int32).Value = wdata(i).VID
                _command.Parameters.Add(SqlQueryText.経緯線データ開始1パラメータ名(), Data.DbType.Int32).Value = wdata(i).Kai1
                _command.Parameters.Add(SqlQueryText.経緯線データ開始2パラメータ名(), Data.DbType.Int32).Value = wdata(i).Kai2
                _command.Parameters.Add(SqlQueryText.経緯線データ中心Xパラメータ名(), Data.DbType.Double).Value = wdata(i).CX
                _command.Parameters.Add(SqlQueryText.経緯線データ中心Yパラメータ名(), Data.DbType.Double).Value = wdata(i).CY
                _command.Parameters.Add(SqlQueryText.経緯線データ半径パラメータ名(), Data.DbType.Double).Value = wdata(i).R
                _command.Parameters.Add(SqlQueryText.経緯線データ開始角度パラメータ名(), Data.DbType.Double).Value = wdata(i).SAngle
                _command.Parameters.Add(SqlQueryText.経緯線データ終了角度パラメータ名(), Data.DbType.Double).Value = wdata(i).EAngle
                _command.Parameters.Add(SqlQueryText.経緯線データ有効フラグパラメータ名(), Data.DbType.Int16).Value = wdata(i).ActiveFlag

                _command.CommandText = sql_str

                ' An affected count above 0 is treated as success. A count of 0 sets 10000 and
                ' clears `_succeeded`, but the loop continues.
                rtn = _command.ExecuteNonQuery()
                If rtn > 0 Then
                    rtn = 0
                Else
                    _succeeded = False
                    rtn = 10000
                End If
            Next

        Catch ex As SQLiteException
            ' An exception ends the loop, and rows inserted before it stay in the table.
            rtn = ex.ErrorCode
            _succeeded = False
        Catch ex1 As Exception
            _lastErrorMessage = ex1.Message
            rtn = 10000
            _succeeded = False
        End Try
        ' The connection is closed before the follow-up writes, and those run only when `rtn` is
        ' 0.
        If AutoAccess = True Then Close()
        If rtn = 0 Then
            UpdateJobInfo()
            WritePolygonAndDetailArrays(True)
        End If
        Return rtn
    End Function
    ''' <summary>
    ''' Uses the same steps as `ReadKTSPTL`: count the rows, size the array to count+1, then fill
    ''' slots 1..n by column name. The position column is not read back into the records.
    ''' </summary>
    Public Function ReadKEIENKO(ByRef rdata() As FileFormat.KEIENKOxStructure) As Integer
        Dim reccount As Integer
        Dim sql_str As String
        Dim rtn As Integer = 0
        Dim dr As SQLiteDataReader = Nothing
        ReDim rdata(0)

        If AutoAccess = True Then Open()

        ' An empty or missing table gives a count below 1, and the method returns 0 with `rdata`
        ' holding only slot 0.
        reccount = GetRecordNumber(SqlQueryText.経緯線データテーブル文字列(), "")

        If reccount < 1 Then
            If AutoAccess = True Then Close()
            Return 0
        End If

        ReDim rdata(reccount)
        Dim i As Integer
        For i = 1 To reccount
            rdata(i) = New FileFormat.KEIENKOxStructure
        Next

        sql_str = SqlQueryText.経緯線データSELECTコマンド()

        Try
            _command.CommandText = sql_str

            dr = _command.ExecuteReader()

            ' `reccount` switches from a row count to the next 1-based slot.
            reccount = 1
            Do
                dr.Read()
                If dr.HasRows = False Then
                    Exit Do
                End If
                Dim fn As Integer = dr.FieldCount - 1
                For i = 0 To fn
                    If dr.IsDBNull(i) = True Then Continue For
                    ' Columns are matched by name, so the stored position column and any other
                    ' unlisted columns are ignored.
                    Select Case dr.GetName(i)
                        Case SqlQueryText.経緯線データ空間ID項目名()
                            rdata(reccount).VID = CInt(dr.Item(SqlQueryText.経緯線データ空間ID項目名()))
                        Case SqlQueryText.経緯線データ開始1項目名()
                            rdata(reccount).Kai1 = CInt(dr.Item(SqlQueryText.経緯線データ開始1項目名()))
                        Case SqlQueryText.経緯線データ開始2項目名()
                            rdata(reccount).Kai2 = CInt(dr.Item(SqlQueryText.経緯線データ開始2項目名()))
                        Case SqlQueryText.経緯線データ中心X項目名()
                            ' `CX`, `CY`, `R`, `SAngle` and `EAngle` go through `Val`, while the
                            ' integer fields and `ActiveFlag` go through `CInt`.
                            rdata(reccount).CX = Val(dr.Item(SqlQueryText.経緯線データ中心X項目名()))
                        Case SqlQueryText.経緯線データ中心Y項目名()
                            rdata(reccount).CY = Val(dr.Item(SqlQueryText.経緯線データ中心Y項目名()))
                        Case SqlQueryText.経緯線データ半径項目名()
                            rdata(reccount).R = Val(dr.Item(SqlQueryText.経緯線データ半径項目名()))
                        Case SqlQueryText.経緯線データ開始角度項目名()
                            rdata(reccount).SAngle = Val(dr.Item(SqlQueryText.経緯線データ開始角度項目名()))
                        Case SqlQueryText.経緯線データ終了角度項目名()
                            rdata(reccount).EAngle = Val(dr.Item(SqlQueryText.経緯線データ終了角度項目名()))
                        Case SqlQueryText.経緯線データ有効フラグ項目名()
                            rdata(reccount).ActiveFlag = CInt(dr.Item(SqlQueryText.経緯線データ有効フラグ項目名()))
                    End Select
                Next
                reccount += 1
            Loop
            ' A count above zero with no row stored is reported as 10000.
            If reccount < 2 Then
                rtn = 10000
            End If
            dr.Close()

        Catch ex As SQLiteException
            rtn = ex.ErrorCode
            ' In this method `_succeeded` is cleared only in the catch blocks, so the 10000 from
            ' the no-row check leaves it unchanged.
            _succeeded = False
        Catch ex1 As Exception
            _lastErrorMessage = ex1.Message
            rtn = 10000
            _succeeded = False
        Finally
            ' Makes sure an exception cannot leave the reader open.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try
        If AutoAccess = True Then Close()
        Return rtn
    End Function
    ''' <summary>
    ''' Builds one command from the drop statement, the create statement and nine column
    ''' definitions, then runs it. If the affected count is negative, leftover rows are deleted. Any
    ''' exception returns False, which `WriteKEIENKO` reports as 10000.
    ''' </summary>
    Private Function PrepareKeienkoTable() As Boolean
        Dim sql_str As String
        Dim rtn As Boolean
        rtn = True

        sql_str = SqlQueryText.経緯線データテーブル削除文字列()
        sql_str &= SqlQueryText.経緯線データテーブル作成文字列()
        sql_str &= SqlQueryText.経緯線データ空間ID項目作成文字列()
        sql_str &= SqlQueryText.経緯線データ開始1項目作成文字列()
        sql_str &= SqlQueryText.経緯線データ開始2項目作成文字列()
        sql_str &= SqlQueryText.経緯線データ中心X項目作成文字列()
        sql_str &= SqlQueryText.経緯線データ中心Y項目作成文字列()
        sql_str &= SqlQueryText.経緯線データ半径項目作成文字列()
        sql_str &= SqlQueryText.経緯線データ開始角度項目作成文字列()
        sql_str &= SqlQueryText.経緯線データ終了角度項目作成文字列()
        sql_str &= SqlQueryText.経緯線データ有効フラグ項目作成文字列()

        Try
            _command.CommandText = sql_str
            If _command.ExecuteNonQuery() < 0 Then
                DeleteFrom(SqlQueryText.経緯線データテーブル文字列())
            End If
        Catch ex As Exception
            rtn = False
        End Try

        Return rtn

    End Function


End Class
