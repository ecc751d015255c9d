' Stores arrays of KEI401x, KEI301x and KEINODEx structures in SQLite tables and loads them back,
' as part of the DB class. Each method opens the connection only when AutoAccess is set. It builds
' SQL by joining Queries.SqlQueryText fragments, then runs it through the shared _command, one
' parameter set per array element from index 1 up; slot 0 is never written. Failures become either
' the SQLite ErrorCode or 10000, and set _succeeded to False. Successful writes call
' UpdateJobInfo, and the KEI301 and KEITORI writes also call WritePolygonAndDetailArrays(True).
Option Strict Off
Imports System.Data.SQLite
Imports GarroLor.FileFormat
Partial Public Class DB

    ' KEI401 and KEI402 are both KEI401-format tables; these pass each one's table name.
    Public Function WriteKEI401(ByVal wdata() As KEI401xStructure) As Integer
        Return WriteKei401Records(Queries.SqlQueryText.Kei401Table, wdata)
    End Function
    Public Function WriteKEI402(ByVal wdata() As KEI401xStructure) As Integer
        Return WriteKei401Records(Queries.SqlQueryText.Kei402Table, wdata)
    End Function
    ''' <summary>
    ''' whereInfo is appended straight after the table name, both here and when counting rows, so it
    ''' must carry its own leading clause text.
    ''' </summary>
    Public Function ReadKEI401(ByRef rdata() As KEI401xStructure, Optional ByVal whereInfo As String = "") As Integer
        Return ReadKei401Records(Queries.SqlQueryText.Kei401Table, rdata, whereInfo)
    End Function
    Public Function ReadKEI402(ByRef rdata() As KEI401xStructure, Optional ByVal whereInfo As String = "") As Integer
        Return ReadKei401Records(Queries.SqlQueryText.Kei402Table, rdata, whereInfo)
    End Function

    '機　能：KEI401形式データテーブルへの書込み（内ループ用）
    '引　数：tableName   (I) テーブル名
    '        data()      (I) 書込みデータ
    '戻り値：ErrCode
    '       　0     正常終了
    '　     その他  エラー
    Private Function WriteKei401Records(ByVal tableName As String,
                         ByVal data() As KEI401xStructure) As Integer

        Dim sql As String
        Dim result As Integer

        result = 0
        ' When AutoAccess is False, the caller owns the connection and must have it open before
        ' calling.
        If AutoAccess = True Then
            Call Open()
        End If

        ' CreateTable runs before the empty-input check, so the table exists even when nothing is
        ' written.
        Call CreateTable(tableName)
        ' Arrays are 1-based, so an array holding only slot 0 counts as empty and returns 0
        ' without inserting anything.
        If data Is Nothing OrElse UBound(data) < 1 Then
            If AutoAccess = True Then
                Call Close()
            End If
            Return (result)
        End If

        ' The table name goes in after the first fragment. The parameter names bound in the loop
        ' below must match the placeholders these fragments contain.
        sql = Queries.SqlQueryText.cta
        sql += tableName
        sql += Queries.SqlQueryText.ctb
        sql += Queries.SqlQueryText.Ές
        sql += Queries.SqlQueryText.Ξα
        sql += Queries.SqlQueryText.Ξγ
        sql += Queries.SqlQueryText.Ξβ
        sql += Queries.SqlQueryText.ωҲ
        sql += Queries.SqlQueryText.ΕИ
        sql += Queries.SqlQueryText.ΕЙ
        sql += Queries.SqlQueryText.ωҳ
        sql += Queries.SqlQueryText.huo
        sql += Queries.SqlQueryText.hup
        sql += Queries.SqlQueryText.Ψв
        sql += Queries.SqlQueryText.ΣВ
        sql += Queries.SqlQueryText.cti
        sql += Queries.SqlQueryText.ΈЄ
        sql += Queries.SqlQueryText.Ξζ
        sql += Queries.SqlQueryText.Ξθ
        sql += Queries.SqlQueryText.Ξη
        sql += Queries.SqlQueryText.ωҸ
        sql += Queries.SqlQueryText.ΕМ
        sql += Queries.SqlQueryText.ΕН
        sql += Queries.SqlQueryText.ωҹ
        sql += Queries.SqlQueryText.hva
        sql += Queries.SqlQueryText.hvb
        sql += Queries.SqlQueryText.Ψи
        sql += Queries.SqlQueryText.ΣЖ


L_ENDINSERT:
        Try
            With Me
                ' Every row reuses the one shared _command, so its parameters are cleared first to
                ' stop the previous row's values from piling up.
                For I As Integer = 1 To UBound(data)

                    _command.Parameters.Clear()
                    ' The row number stored is the array position I, not a field of the record;
                    ' for example, data(3) is stored with 3.
                    _command.Parameters.Add(Queries.SqlQueryText.ctq, DbType.Int32).Value = I
                    _command.Parameters.Add(Queries.SqlQueryText.Ξλ, DbType.Int16).Value = data(I).Sx
                    _command.Parameters.Add(Queries.SqlQueryText.Ξν, DbType.Int16).Value = data(I).Ex
                    _command.Parameters.Add(Queries.SqlQueryText.Ξμ, DbType.Int16).Value = data(I).Sy
                    _command.Parameters.Add(Queries.SqlQueryText.Ξξ, DbType.Int16).Value = data(I).Ey
                    _command.Parameters.Add(Queries.SqlQueryText.ΕР, DbType.Int16).Value = data(I).Kai1
                    _command.Parameters.Add(Queries.SqlQueryText.ΕС, DbType.Int16).Value = data(I).Kai2
                    _command.Parameters.Add(Queries.SqlQueryText.ωҺ, DbType.String).Value = data(I).Flag
                    _command.Parameters.Add(Queries.SqlQueryText.ΑΕ, DbType.Double).Value = data(I).X
                    _command.Parameters.Add(Queries.SqlQueryText.ΑΖ, DbType.Double).Value = data(I).Y
                    _command.Parameters.Add(Queries.SqlQueryText.Ψо, DbType.Double).Value = data(I).Z
                    _command.Parameters.Add(Queries.SqlQueryText.ΣЛ, DbType.Int16).Value = data(I).ActiveFlag

                    _command.CommandText = sql
                    ' ExecuteNonQuery returns the affected-row count, which is 1 for a single
                    ' successful insert.
                    result = _command.ExecuteNonQuery
                    ' Any affected-row count other than a positive one becomes code 10000, and
                    ' that row ends the loop, so a later row cannot replace its code.
                    If result > 0 Then
                        result = 0
                    Else
                        _succeeded = False
                        result = 10000
                        Exit For
                    End If
                Next I
            End With

        Catch sqlEx As SQLiteException
            ' The SQLite error code is returned as is. Only the generic branch records
            ' _lastErrorMessage. Rows inserted before the failing one are not removed here.
            result = sqlEx.ErrorCode
            _succeeded = False

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
            _succeeded = False

        End Try


        If AutoAccess = True Then
            Call Close()
        End If

        ' UpdateJobInfo runs only when every row was inserted, and it runs after the connection
        ' has been closed.
        If result = 0 Then
            Call UpdateJobInfo()
        End If
        Return (result)

    End Function

    '機　能：KEI401形式データテーブルからの読込み（内ループ用）
    '引　数：tableName   (I) テーブル名
    '        data()      (O) 読込みデータ
    '        whereInfo   (I) Where情報
    '戻り値：ErrCode
    '       　0     正常終了
    '　     その他  エラー
    Private Function ReadKei401Records(ByVal tableName As String,
                        ByRef data() As KEI401xStructure,
                        Optional ByVal whereInfo As String = "") As Integer

        Dim sql As String
        Dim result As Integer
        Dim count As Integer
        Dim reader As SQLiteDataReader

        result = 0
        ' The output is reset to a single empty slot first, so an early return never hands back
        ' the caller's old contents.
        ReDim data(0)
        If AutoAccess = True Then
            Call Open()
        End If

        sql = Queries.SqlQueryText.Βқ
        sql += tableName

        ' The same where text sizes the array through GetRecordNumber and filters the SELECT, so
        ' the array length matches the rows the query should return.
        If whereInfo = "" Then
            count = GetRecordNumber(tableName, "")   'レコード件数取得
        Else
            count = GetRecordNumber(tableName, whereInfo)   'レコード件数取得
            sql += whereInfo
        End If
        ' An empty table or filter is not an error: 0 is returned and only slot 0 exists.
        If count < 1 Then
            If AutoAccess = True Then
                Call Close()
            End If
            Return (0)
        End If

        ' This gives slots 0 to count; only slots 1 to count get new structures for the reader to
        ' fill.
        ReDim data(count)
        For I As Integer = 1 To count
            data(I) = New KEI401xStructure

        Next I

L_ENDDATA:
        Try

            _command.CommandText = sql
            reader = _command.ExecuteReader()

            ' count is reused as the 1-based position of the next row to fill.
            count = 1
            Do
                ' The return value of Read is ignored. The loop ends only when HasRows is False
                ' after a Read. If more rows arrive than were counted, data(count) goes out of
                ' range, and the generic catch turns that into 10000.
                reader.Read()
                If reader.HasRows = False Then
                    Exit Do
                Else
                    ' Columns are matched by name, and any column not listed is skipped. A NULL
                    ' column leaves that field as the fresh structure had it.
                    For I As Integer = 0 To reader.FieldCount - 1
                        If Not reader.IsDBNull(I) Then

                            'フィールド名称をチェックし、読込み処理を行う
                            Dim fieldName = reader.GetName(I)
                            Select Case fieldName
                                Case Queries.SqlQueryText.Ξό
                                    data(count).Sx = reader(Queries.SqlQueryText.Ξό)
                                Case Queries.SqlQueryText.Ξώ
                                    data(count).Ex = reader(Queries.SqlQueryText.Ξώ)
                                Case Queries.SqlQueryText.Ξύ
                                    data(count).Sy = reader(Queries.SqlQueryText.Ξύ)
                                Case Queries.SqlQueryText.ΞЁ
                                    data(count).Ey = reader(Queries.SqlQueryText.ΞЁ)

                                Case Queries.SqlQueryText.ΕГ
                                    data(count).Kai1 = reader(Queries.SqlQueryText.ΕГ)
                                Case Queries.SqlQueryText.ΕД
                                    data(count).Kai2 = reader(Queries.SqlQueryText.ΕД)
                                Case Queries.SqlQueryText.ωұ
                                    data(count).Flag = reader(Queries.SqlQueryText.ωұ)

                                Case Queries.SqlQueryText.Њ
                                    ' Val turns the column value into a Double; text that does not
                                    ' begin with a number gives 0.
                                    data(count).X = Val(reader(Queries.SqlQueryText.Њ))
                                Case Queries.SqlQueryText.Ћ
                                    data(count).Y = Val(reader(Queries.SqlQueryText.Ћ))
                                Case Queries.SqlQueryText.ans
                                    data(count).Z = Val(reader(Queries.SqlQueryText.ans))

                                Case Queries.SqlQueryText.ΣЌ
                                    data(count).ActiveFlag = reader(Queries.SqlQueryText.ΣЌ)
                            End Select
                        End If
                    Next I
                End If
                ' Exit Do comes before this increment, so after n rows count is n+1; for 3 rows,
                ' count ends at 4.
                count += 1
            Loop
            ' count below 2 means no row was read even though GetRecordNumber reported at least
            ' one, and this is reported as 10000.
            If count < 2 Then
                result = 10000
            End If
            reader.Close()

        Catch sqlEx As SQLiteException
            result = sqlEx.ErrorCode
            _succeeded = False

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
            _succeeded = False

        Finally
            ' This closes the reader when an exception skipped the Close call in the Try block.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then
                reader.Close()
            End If

        End Try


        If AutoAccess = True Then
            Call Close()
        End If
        Return (result)

    End Function


    '機　能：KEI301データの書込み
    '引　数：wdata()    (I) 書込みデータ
    '戻り値：ErrCode
    '       　0     正常終了
    '　     その他  エラー
    Public Function WriteKEI301(ByVal wdata() As KEI301xStructure) As Integer

        Dim sql As String
        Dim result As Integer

        result = 0
        If AutoAccess = True Then
            Call Open()
        End If

        ' The table is prepared before the empty check, so empty input still runs
        ' RecreateKei301Table. Its Boolean result is not checked here.
        Call RecreateKei301Table()
        If wdata Is Nothing OrElse UBound(wdata) < 1 Then
            If AutoAccess = True Then
                Call Close()
            End If
            Return (result)
        End If

        sql = Queries.SqlQueryText.ωң
        sql += Queries.SqlQueryText.Ψв
        sql += Queries.SqlQueryText.ωҮ
        sql += Queries.SqlQueryText.cti
        sql += Queries.SqlQueryText.Ψи
        sql += Queries.SqlQueryText.ωү

L_ENDINSERT:
        Try
            For I As Integer = 1 To UBound(wdata)
                _command.Parameters.Clear()
                ' The array position I, not a record field, is stored as each row's number, bound
                ' as a 16-bit value.
                _command.Parameters.Add(Queries.SqlQueryText.Ψо, DbType.Int16).Value = I
                _command.Parameters.Add(Queries.SqlQueryText.ωҰ, DbType.String).Value = wdata(I).ConnectZ

                _command.CommandText = sql
                result = _command.ExecuteNonQuery
                If result > 0 Then
                    result = 0
                Else
                    _succeeded = False
                    result = 10000
                    Exit For
                End If
            Next I

        Catch sqlEx As SQLiteException
            result = sqlEx.ErrorCode
            _succeeded = False

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
            _succeeded = False

        End Try


        If AutoAccess = True Then
            Call Close()
        End If

        ' After the connection closes, a successful write refreshes the job info and then calls
        ' WritePolygonAndDetailArrays(True).
        If result = 0 Then
            Call UpdateJobInfo()
            Call WritePolygonAndDetailArrays(True)
        End If

        Return (result)

    End Function


    '機　能：KEI301データの読込み
    '引　数：rdata()    (O) 読込みデータ
    '戻り値：ErrCode
    '       　0     正常終了
    '　     その他  エラー
    Public Function ReadKEI301(ByRef rdata() As KEI301xStructure) As Integer

        Dim sql As String
        Dim result, index, count As Integer
        Dim connectZ As String
        Dim reader As SQLiteDataReader
        result = 0
        index = 0
        count = 0
        connectZ = ""

        ReDim rdata(0)
        If AutoAccess = True Then
            Call Open()
        End If

        count = GetRecordNumber(Queries.SqlQueryText.ωҜ, "")    'レコード件数取得
        If count < 1 Then
            If AutoAccess = True Then
                Call Close()
            End If
            Return (0)
        End If

        ReDim rdata(count)
        ' Unlike the KEI401 read, slot 0 also gets a fresh structure, because a stored index of 0
        ' would place a value there.
        For I As Integer = 0 To count
            rdata(I) = New KEI301xStructure

        Next I

        sql = Queries.SqlQueryText.ωҝ

L_ENDDATA:
        Try

            _command.CommandText = sql
            reader = _command.ExecuteReader()
            count = 1
            Do
                reader.Read()
                If reader.HasRows = False Then
                    Exit Do
                Else
                    For I As Integer = 0 To reader.FieldCount - 1
                        If Not reader.IsDBNull(I) Then

                            'フィールド名称をチェックし、読込み処理を行う
                            Dim fieldName = reader.GetName(I)
                            Select Case fieldName
                                Case Queries.SqlQueryText.ans
                                    ' Rows are placed by the index read from the column, not by
                                    ' read order. An index outside 0 to count raises an
                                    ' out-of-range error, which is reported as 10000.
                                    index = reader(Queries.SqlQueryText.ans)

                                Case Queries.SqlQueryText.ωҢ
                                    connectZ = reader(Queries.SqlQueryText.ωҢ)

                            End Select
                        End If
                    Next I
                End If
                ' index and connectZ are not reset between rows, so a NULL column reuses the
                ' previous row's value. For example, if a row with index 2 has ConnectZ "a" and
                ' the next row has index 3 and a NULL ConnectZ, rdata(3).ConnectZ becomes "a".
                rdata(index).ConnectZ = connectZ
                count += 1
            Loop
            If count < 2 Then
                result = 10000
            End If
            reader.Close()

        Catch ex As SQLiteException
            result = ex.ErrorCode
            _succeeded = False

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
            _succeeded = False

        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then
                reader.Close()
            End If

        End Try


        If AutoAccess = True Then
            Call Close()
        End If
        Return (result)

    End Function

    ''' <summary>
    ''' Runs the statement built from its fragments. When that statement reports a negative count,
    ''' it clears the table through DeleteFrom. Any exception makes it return False.
    ''' </summary>
    Private Function RecreateKei301Table() As Boolean
        Dim sql As String
        Dim ok As Boolean

        ok = True

        sql = Queries.SqlQueryText.ωҗ
        sql += Queries.SqlQueryText.ωҚ
        sql += Queries.SqlQueryText.ωқ

        Try
            _command.CommandText = sql
            If _command.ExecuteNonQuery < 0 Then
                Call DeleteFrom(Queries.SqlQueryText.ωҜ)
            End If
        Catch ex As Exception
            ok = False
        End Try

        Return (ok)
    End Function

    '機　能：KEITORIデータの書込み
    '引　数：wdata()    (I) 書込みデータ
    '戻り値：ErrCode
    '       　0     正常終了
    '　     その他  エラー
    Public Function WriteKEITORI(ByVal wdata() As KEINODExStructure) As Integer

        Dim result As Integer

        result = 0
        ' With empty input, WriteKeinodeRecords returns 0 without touching the table, so the two
        ' calls below still run. On a real write, UpdateJobInfo runs twice: once inside
        ' WriteKeinodeRecords and once here.
        result = WriteKeinodeRecords(Queries.SqlQueryText.ωё, wdata)

        If result = 0 Then
            Call UpdateJobInfo()
            Call WritePolygonAndDetailArrays(True)
        End If

        Return (result)

    End Function


    '機　能：KEITORIデータの読込み
    '引　数：rdata()    (O) 読込みデータ
    '戻り値：ErrCode
    '       　0     正常終了
    '　     その他  エラー
    Public Function ReadKEITORI(ByRef rdata() As KEINODExStructure) As Integer
        Dim result As Integer
        result = 0
        ' Passes an empty where text, so every KEITORI row is loaded.
        result = LoadNodeRecords(Queries.SqlQueryText.ωё, rdata, "")


        Return (result)

    End Function

    '機　能：節点データ(KEINODE)の書込み
    '引　数：wdata()    (I) 書込みデータ
    '戻り値：ErrCode
    '       　0     正常終了
    '　     その他  エラー
    Public Function WriteKEINODE(ByVal wdata() As KEINODExStructure) As Integer
        Dim result As Integer
        result = 0
        result = WriteKeinodeRecords(Queries.SqlQueryText.ωє, wdata)
        Return (result)

    End Function


    '機　能：節点データ(KEINODE)の読込み
    '引　数：rdata()    (O) 読込みデータ
    '戻り値：ErrCode
    '       　0     正常終了
    '　     その他  エラー
    Public Function ReadKEINODE(ByRef rdata() As KEINODExStructure,
                                Optional ByVal whereinfo As String = "") As Integer
        Dim result As Integer = 0
        ' whereinfo is passed unchanged to LoadNodeRecords.
        result = LoadNodeRecords(Queries.SqlQueryText.ωє, rdata, whereinfo)
        Return (result)
    End Function



    ''' <summary>
    ''' Builds the KEITORI table statement; when it reports a negative count, existing rows are
    ''' cleared through DeleteFrom. A failure returns False.
    ''' </summary>
    Private Function RecreateKeitoriTable() As Boolean
        Dim sql As String
        Dim ok As Boolean

        ok = True

        sql = Queries.SqlQueryText.ωғ
        sql += Queries.SqlQueryText.ΈΣ
        sql += Queries.SqlQueryText.ωџ
        sql += Queries.SqlQueryText.ωҐ
        sql += Queries.SqlQueryText.ωґ
        sql += Queries.SqlQueryText.hvk

        sql += Queries.SqlQueryText.hvl

        sql += Queries.SqlQueryText.ωҖ

        Try
            _command.CommandText = sql
            If _command.ExecuteNonQuery < 0 Then
                Call DeleteFrom(Queries.SqlQueryText.ωё)
            End If
        Catch ex As Exception
            ok = False
        End Try

        Return (ok)
    End Function

    ''' <summary>
    ''' Same steps as RecreateKeitoriTable, but with different closing fragments, and it clears the
    ''' KEINODE table instead.
    ''' </summary>
    Private Function RecreateKeinodeTable() As Boolean
        Dim sql As String
        Dim ok As Boolean

        ok = True

        sql = Queries.SqlQueryText.ωў
        sql += Queries.SqlQueryText.ΈΣ
        sql += Queries.SqlQueryText.ωџ
        sql += Queries.SqlQueryText.ωҐ
        sql += Queries.SqlQueryText.ωґ
        sql += Queries.SqlQueryText.hvk

        sql += Queries.SqlQueryText.hvl

        sql += Queries.SqlQueryText.ΩЦ
        sql += Queries.SqlQueryText.ωҒ

        Try
            _command.CommandText = sql
            If _command.ExecuteNonQuery < 0 Then
                Call DeleteFrom(Queries.SqlQueryText.ωє)
            End If
        Catch ex As Exception
            ok = False
        End Try

        Return (ok)
    End Function


    '機　能：節点データの書込み(内ループ用)
    '引　数：tableName   (I) テーブル名
    '        data()      (I) 書込みデータ
    '戻り値：ErrCode
    '       　0     正常終了
    '　     その他  エラー
    Private Function WriteKeinodeRecords(ByVal tableName As String,
                         ByVal data() As KEINODExStructure) As Integer

        Dim sql As String
        Dim result As Integer

        sql = ""
        result = 0
        ' This check runs before Open and before any Recreate call, so empty input leaves an
        ' existing node table and its rows as they were.
        If data Is Nothing OrElse UBound(data) < 1 Then
            Return (result)
        End If


        If AutoAccess = True Then
            Call Open()
        End If
        ' The table name selects both the Recreate function and the opening INSERT fragment. A
        ' name matching neither leaves sql starting from an empty string.
        Select Case tableName
            Case Queries.SqlQueryText.ωё
                Call RecreateKeitoriTable()
                sql = Queries.SqlQueryText.ωѕ
            Case Queries.SqlQueryText.ωє
                Call RecreateKeinodeTable()
                sql = Queries.SqlQueryText.ωі
        End Select
        If data Is Nothing OrElse UBound(data) < 1 Then
            If AutoAccess = True Then
                Call Close()
            End If
            Return (result)
        End If

        sql += Queries.SqlQueryText.Ές

        sql += Queries.SqlQueryText.ωї
        sql += Queries.SqlQueryText.ωј
        sql += Queries.SqlQueryText.θѕ

        sql += Queries.SqlQueryText.huo
        sql += Queries.SqlQueryText.hup
        ' KEITORI and KEINODE differ in their column fragments here and in their value fragments
        ' further down; only KEINODE gets the two extra fragments.
        If tableName = Queries.SqlQueryText.ωё Then
            sql += Queries.SqlQueryText.Ϊҝ
        Else
            sql += Queries.SqlQueryText.Ψв
            sql += Queries.SqlQueryText.κΛ
        End If

        sql += Queries.SqlQueryText.cti
        sql += Queries.SqlQueryText.ΈЄ
        sql += Queries.SqlQueryText.ωљ

        sql += Queries.SqlQueryText.ωњ

        sql += Queries.SqlQueryText.θҗ
        sql += Queries.SqlQueryText.hva
        sql += Queries.SqlQueryText.hvb
        If tableName = Queries.SqlQueryText.ωё Then
            sql += Queries.SqlQueryText.ΪҢ
        Else
            sql += Queries.SqlQueryText.Ψи
            sql += Queries.SqlQueryText.κί
        End If
L_ENDINSERT:

        Try
            With Me
                For I As Integer = 1 To UBound(data)
                    _command.Parameters.Clear()
                    ' Unlike the KEI401 write, the stored ID comes from the record itself, not
                    ' from the loop position.
                    _command.Parameters.Add(Queries.SqlQueryText.ctq, DbType.Int32).Value = data(I).ID
                    _command.Parameters.Add(Queries.SqlQueryText.ωћ, DbType.Int32).Value = data(I).VID1
                    _command.Parameters.Add(Queries.SqlQueryText.ωќ, DbType.Int32).Value = data(I).VID2
                    _command.Parameters.Add(Queries.SqlQueryText.θҺ, DbType.Int32).Value = data(I).HID
                    _command.Parameters.Add(Queries.SqlQueryText.ΑΕ, DbType.Double).Value = data(I).PosiX
                    _command.Parameters.Add(Queries.SqlQueryText.ΑΖ, DbType.Double).Value = data(I).PosiY
                    _command.Parameters.Add(Queries.SqlQueryText.Ψо, DbType.Double).Value = data(I).PosiZ
                    ' GroupID is bound only for KEINODE, the same condition under which the extra
                    ' fragments were added to the statement.
                    If tableName = Queries.SqlQueryText.ωє Then
                        _command.Parameters.Add(Queries.SqlQueryText.κρ, DbType.Int32).Value = data(I).GroupID
                    End If
                    _command.CommandText = sql
                    result = _command.ExecuteNonQuery
                    If result > 0 Then
                        result = 0
                    Else
                        _succeeded = False
                        result = 10000
                        Exit For
                    End If
                Next I
            End With

        Catch sqlEx As SQLiteException
            result = sqlEx.ErrorCode
            _succeeded = False

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
            _succeeded = False

        End Try


        If AutoAccess = True Then
            Call Close()
        End If

        ' UpdateJobInfo runs only when every row was inserted; WriteKEITORI calls it again after
        ' this returns.
        If result = 0 Then
            Call UpdateJobInfo()
        End If
        Return (result)

    End Function

End Class
