' Reads and writes BldH data in a SQLite file through the class's shared _command: control rows
' carrying TblID, TableName and UseFlag, each holding its own array of records in TblBldH. Two
' parallel sets of methods exist: the Tbl ones use LoadBldHxRecords and InsertBldHxRecords, and
' the plain ones use LoadBldHxBackupRecords and ReplaceBldHxRecords with different query pieces.
' Each public method opens the connection when AutoAccess is True and closes it again on every
' return path. Reads count rows with GetRecordNumber first, size a 1-based array to that count,
' then fill it by column name. Any failure becomes a nonzero integer code and sets _succeeded to
' False.
Imports System.Data.SQLite
Imports GarroLor.FileFormat

Partial Public Class DB

    ''' <summary>
    ''' Fills RolHData(1..n) with the detail rows whose filter ends in tblID, and returns 0 or an
    ''' error code. Slot 0 is never filled. For example, a count of 3 gives ReDim RolHData(3):
    ''' indices 0 to 3, with 1 to 3 holding new structures. With no matching rows it returns 0 and
    ''' leaves a one-slot array.
    ''' </summary>
    Private Function ReadTblBldHDetail(ByVal tblID As Integer, ByRef RolHData() As RolHxStructure) As Integer
        Dim sql As String
        Dim whereText As String
        Dim err As Integer = 0
        Dim rst As SQLiteDataReader = Nothing
        Dim i As Integer

        '配列初期化
        ReDim RolHData(0)

        ' The filter is the query piece followed directly by the ID, so the same whereText drives
        ' both the count and the select.
        whereText = Queries.SqlQueryText.ΡЃ() & tblID
        '個数が0なら処理を抜ける
        Dim rno = GetRecordNumber(Queries.SqlQueryText.ΡЄ(), whereText)
        ' A count below 1 returns success, so callers cannot tell "no rows" from "rows read" by
        ' the return code alone.
        If rno < 1 Then Return 0

        '個数が確認できたので、配列を再定義
        '一旦戻り値を設定
        ReDim RolHData(rno)
        '構造体を定義
        For i = 1 To rno
            ' Every slot from 1 to rno gets a structure before reading, so rows with null columns
            ' still leave an object with default fields.
            RolHData(i) = New RolHxStructure
        Next

        '読み込みSQL作成
        sql = Queries.SqlQueryText.ΡЅ() & whereText

        Try
            _command.CommandText = sql
            ' If the select returns more rows than were counted, rno runs past the array and the
            ' general Exception branch turns this into 10000.
            rst = _command.ExecuteReader
            ' rno is reused here as the 1-based write cursor, and after the loop rno - 1 is the
            ' number of rows stored.
            rno = 1
            Do
                rst.Read()
                If rst.HasRows = False Then Exit Do
                For i = 0 To rst.FieldCount - 1
                    If rst.IsDBNull(i) = False Then
                        ' Columns are matched by name, so column order does not matter and names
                        ' outside these seven are skipped. Null values were already filtered out
                        ' above and leave the field at its default.
                        Select Case rst.GetName(i)
                            Case Queries.SqlQueryText.Έξ()
                                RolHData(rno).KEI = rst(Queries.SqlQueryText.Έξ())
                            Case Queries.SqlQueryText.Ξѓ()
                                RolHData(rno).HH = rst(Queries.SqlQueryText.Ξѓ())
                            Case Queries.SqlQueryText.Ίω()
                                RolHData(rno).BB = rst(Queries.SqlQueryText.Ίω())
                            Case Queries.SqlQueryText.Ξє()
                                RolHData(rno).TW = rst(Queries.SqlQueryText.Ξє())
                            Case Queries.SqlQueryText.Ξѕ()
                                RolHData(rno).TF = rst(Queries.SqlQueryText.Ξѕ())
                            Case Queries.SqlQueryText.Ησ()
                                RolHData(rno).RR = rst(Queries.SqlQueryText.Ησ())
                            Case Queries.SqlQueryText.ΡΦ()
                                RolHData(rno).Category = rst(Queries.SqlQueryText.ΡΦ())
                        End Select
                    End If
                Next
                rno += 1
            Loop
            ' Rows were counted but none were stored, which is reported as the general failure
            ' code 10000.
            If rno < 2 Then err = 10000
            rst.Close()
        Catch em As SQLiteException
            ' SQLite errors return the provider's code but leave _lastErrorMessage unchanged; only
            ' other exceptions record a message.
            err = em.ErrorCode
        Catch ed As Exception
            _lastErrorMessage = ed.Message
            err = 10000
        Finally
            ' Closes the reader when an exception left it open, so _command can run its next
            ' statement.
            If rst IsNot Nothing AndAlso Not rst.IsClosed Then rst.Close()
        End Try
        ReadTblBldHDetail = err
    End Function

    ''' <summary>
    ''' Same flow as ReadTblBldHDetail, using the fse, ΡЁ and ΡЂ query pieces instead, and filling
    ''' the same seven fields of RolHxStructure.
    ''' </summary>
    Private Function ReadBldHDetail(ByVal tblID As Integer, ByRef RolHData() As RolHxStructure) As Integer
        Dim sql As String
        Dim whereText As String
        Dim err As Integer = 0
        Dim rst As SQLiteDataReader = Nothing
        Dim i As Integer

        '配列初期化
        ReDim RolHData(0)

        whereText = Queries.SqlQueryText.fse() & tblID
        '個数が0なら処理を抜ける
        Dim rno = GetRecordNumber(Queries.SqlQueryText.ΡЁ(), whereText)
        If rno < 1 Then Return 0

        '個数が確認できたので、配列を再定義
        '一旦戻り値を設定
        ReDim RolHData(rno)
        '構造体を定義
        For i = 1 To rno
            RolHData(i) = New RolHxStructure
        Next

        '読み込みSQL作成
        sql = Queries.SqlQueryText.ΡЂ() & whereText

        Try
            _command.CommandText = sql
            rst = _command.ExecuteReader
            rno = 1
            Do
                rst.Read()
                If rst.HasRows = False Then Exit Do
                For i = 0 To rst.FieldCount - 1
                    If rst.IsDBNull(i) = False Then
                        Select Case rst.GetName(i)
                            Case Queries.SqlQueryText.Έξ()
                                RolHData(rno).KEI = rst(Queries.SqlQueryText.Έξ())
                            Case Queries.SqlQueryText.Ξѓ()
                                RolHData(rno).HH = rst(Queries.SqlQueryText.Ξѓ())
                            Case Queries.SqlQueryText.Ίω()
                                RolHData(rno).BB = rst(Queries.SqlQueryText.Ίω())
                            Case Queries.SqlQueryText.Ξє()
                                RolHData(rno).TW = rst(Queries.SqlQueryText.Ξє())
                            Case Queries.SqlQueryText.Ξѕ()
                                RolHData(rno).TF = rst(Queries.SqlQueryText.Ξѕ())
                            Case Queries.SqlQueryText.Ησ()
                                RolHData(rno).RR = rst(Queries.SqlQueryText.Ησ())
                            Case Queries.SqlQueryText.ΡΦ()
                                RolHData(rno).Category = rst(Queries.SqlQueryText.ΡΦ())
                        End Select
                    End If
                Next
                rno += 1
            Loop
            If rno < 2 Then err = 10000
            rst.Close()
        Catch em As SQLiteException
            err = em.ErrorCode
        Catch ed As Exception
            _lastErrorMessage = ed.Message
            err = 10000
        Finally
            If rst IsNot Nothing AndAlso Not rst.IsClosed Then rst.Close()
        End Try
        ReadBldHDetail = err
    End Function

    ''' <summary>
    ''' Writes one control row per array entry from index 1, then that entry's TblBldH records
    ''' through InsertBldHxRecords. The first failure stops the loop. Index 0 is ignored, so an
    ''' array of length 1 or Nothing writes nothing and returns 0. The default file name is applied
    ''' when DBname is empty or lacks the hof piece.
    ''' </summary>
    Public Function WriteTblBldHAll(TblBldHCtrlData() As BldHCtrlxStructure) As Integer
        Dim i As Integer
        Dim sql As String
        Dim ret As Integer = 0

        'DBファイル名が無ければデフォルト名を適用
        If DBname = "" Or DBname.Contains(Queries.SqlQueryText.hof()) = False Then DBname = BasicTool.TableFile

        'レコードセットオープン 
        If AutoAccess = True Then Open()
        '　テーブルがなければ作成
        TryRunSetupScript()
        ' Setup and table creation run before the empty-input check, so even an empty call still
        ' prepares the tables.
        CreateSystemTable()
        'レコードが無ければ戻る
        If TblBldHCtrlData Is Nothing OrElse UBound(TblBldHCtrlData) < 1 Then
            If AutoAccess = True Then Close()
            Return ret
        End If

        '書き込みSQL作成
        sql = Queries.SqlQueryText.Ρώ() & Queries.SqlQueryText.Γц() & Queries.SqlQueryText.Δª() & Queries.SqlQueryText.hxk() & Queries.SqlQueryText.cti() & Queries.SqlQueryText.Γј() & Queries.SqlQueryText.hxl() & Queries.SqlQueryText.hxm()

        Try
            '全レコードセット書き込み
            For i = 1 To UBound(TblBldHCtrlData)
                _command.Parameters.Clear()
                ' The stored ID is the array position i, not the entry's TblID, so tables are
                ' renumbered 1..n on write. The same i is then passed to InsertBldHxRecords so the
                ' records follow the new number.
                _command.Parameters.Add(Queries.SqlQueryText.ctp(), DbType.Int16).Value = i
                _command.Parameters.Add(Queries.SqlQueryText.cvt(), DbType.String).Value = TblBldHCtrlData(i).TableName
                _command.Parameters.Add(Queries.SqlQueryText.cvu(), DbType.String).Value = TblBldHCtrlData(i).UseFlag
                _command.CommandText = sql
                ret = _command.ExecuteNonQuery()
                ' ExecuteNonQuery returns the affected-row count; any positive count is folded to
                ' 0 meaning success.
                If ret > 0 Then ret = 0
                ' The control insert's row count is replaced by the InsertBldHxRecords result, and
                ' the loop stops at the first table whose records fail.
                ret = InsertBldHxRecords(i, TblBldHCtrlData(i).TblBldH)
                If ret <> 0 Then Exit For
            Next
        Catch em As SQLiteException
            'エラーコードを返す
            ret = em.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ' 10000 is the generic failure code used throughout this class for non-SQLite
            ' exceptions and empty reads.
            ret = 10000
        End Try
        'エラーがあればトランザクションをキャンセル
        If ret <> 0 Then _succeeded = False

        'レコードセットクローズ 
        If AutoAccess = True Then Close()
        Return ret
    End Function

    ''' <summary>
    ''' Loads every control row into TblBldHCtrlData(1..n), then loads each row's records into its
    ''' TblBldH through LoadBldHxRecords using the row's stored TblID. The first failing load stops
    ''' the loop. No control rows returns 0 with a one-slot array.
    ''' </summary>
    Public Function ReadTblBldHAll(ByRef TblBldHCtrlData() As BldHCtrlxStructure) As Integer
        Dim sql As String
        Dim ret As Integer = 0
        Dim i As Integer

        'DBファイル名が無ければデフォルト名を適用
        If DBname = "" Or DBname.Contains(Queries.SqlQueryText.hof()) = False Then DBname = BasicTool.TableFile

        'レコードセットオープン 
        If AutoAccess = True Then Open()

        '配列初期化
        ReDim TblBldHCtrlData(0)

        '個数が0なら処理を抜ける
        Dim rno = GetRecordNumber(Queries.SqlQueryText.Ρϊ(), "")
        ' Early exit must close the connection itself because the common Close at the end is
        ' skipped.
        If rno < 1 Then
            If AutoAccess = True Then Close()
            Return 0
        End If

        '個数が確認できたので、配列を再定義
        '一旦戻り値を設定
        ReDim TblBldHCtrlData(rno)
        '構造体を定義
        For i = 1 To rno
            ' Pre-creating each slot lets rows with null columns still yield usable structures.
            TblBldHCtrlData(i) = New BldHCtrlxStructure
        Next

        '読み込みSQL作成
        sql = Queries.SqlQueryText.Ρύ()
        Dim rst As SQLiteDataReader = Nothing
        Try
            _command.CommandText = sql
            rst = _command.ExecuteReader
            ' rno becomes the write cursor from here, so rno - 1 below is the number of control
            ' rows actually read.
            rno = 1
            Do
                rst.Read()
                If rst.HasRows = False Then Exit Do
                For i = 0 To rst.FieldCount - 1
                    If rst.IsDBNull(i) = False Then
                        Select Case rst.GetName(i)
                            Case Queries.SqlQueryText.fsg()
                                TblBldHCtrlData(rno).TblID = rst(Queries.SqlQueryText.fsg())
                            Case Queries.SqlQueryText.fsz()
                                TblBldHCtrlData(rno).TableName = rst(Queries.SqlQueryText.fsz())
                            Case Queries.SqlQueryText.fta()
                                TblBldHCtrlData(rno).UseFlag = rst(Queries.SqlQueryText.fta())
                        End Select
                    End If
                Next
                rno += 1
            Loop
            ' The reader is closed before the per-table loads so the shared _command can run their
            ' queries.
            rst.Close()
            If rno < 2 Then
                ret = 10000
            Else
                ret = 0
                ' Only the rno - 1 rows actually read are loaded, not the count from
                ' GetRecordNumber.
                For i = 1 To rno - 1
                    ' The loop stops at the first table that fails to load.
                    ret = LoadBldHxRecords(TblBldHCtrlData(i).TblID, TblBldHCtrlData(i).TblBldH)
                    If ret <> 0 Then Exit For
                Next
            End If
        Catch em As SQLiteException
            ret = em.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ret = 10000
        Finally
            If rst IsNot Nothing AndAlso Not rst.IsClosed Then rst.Close()
        End Try
        'エラーがあればトランザクションをキャンセル
        If ret <> 0 Then _succeeded = False

        'レコードセットクローズ 
        If AutoAccess = True Then Close()
        Return ret
    End Function

    ''' <summary>
    ''' Reads the same control rows as ReadTblBldHAll but keeps them local, then loads records only
    ''' for the first row whose UseFlag equals Τ(), directly into TblBldHData.
    ''' </summary>
    Public Function ReadTblBldH(ByRef TblBldHData() As BldHxStructure) As Integer
        Dim i As Integer
        Dim sql As String
        Dim ret As Integer = 0

        'DBファイル名が無ければデフォルト名を適用
        If DBname = "" Or DBname.Contains(Queries.SqlQueryText.hof()) = False Then DBname = BasicTool.TableFile

        'レコードセットオープン 
        If AutoAccess = True Then Open()

        '配列初期化
        ReDim TblBldHData(0)

        '個数が0なら処理を抜ける
        Dim rno = GetRecordNumber(Queries.SqlQueryText.Ρϊ(), "")
        ' No control rows returns 0 with TblBldHData left as the single slot set above.
        If rno < 1 Then
            If AutoAccess = True Then Close()
            Return 0
        End If

        '個数が確認できたので、配列を再定義
        '一旦戻り値を設定
        Dim TblBldHCtrlData(rno) As BldHCtrlxStructure
        '構造体を定義
        For i = 1 To rno
            ' Control data lives only in this local array and is discarded on return; only the
            ' selected table's records reach the caller.
            TblBldHCtrlData(i) = New BldHCtrlxStructure
        Next

        '読み込みSQL作成
        sql = Queries.SqlQueryText.Ρύ()
        Dim rst As SQLiteDataReader = Nothing
        Try
            _command.CommandText = sql
            rst = _command.ExecuteReader
            rno = 1
            Do
                rst.Read()
                If rst.HasRows = False Then Exit Do
                For i = 0 To rst.FieldCount - 1
                    If rst.IsDBNull(i) = False Then
                        Select Case rst.GetName(i)
                            Case Queries.SqlQueryText.fsg()
                                TblBldHCtrlData(rno).TblID = rst(Queries.SqlQueryText.fsg())
                            Case Queries.SqlQueryText.fsz()
                                TblBldHCtrlData(rno).TableName = rst(Queries.SqlQueryText.fsz())
                            Case Queries.SqlQueryText.fta()
                                TblBldHCtrlData(rno).UseFlag = rst(Queries.SqlQueryText.fta())
                        End Select
                    End If
                Next
                rno += 1
            Loop
            rst.Close()
            If rno < 2 Then
                ret = 10000
            Else
                ret = 0
                For i = 1 To rno - 1
                    ' Only the first matching row is loaded. If none matches, ret stays 0 and
                    ' TblBldHData keeps only slot 0.
                    If TblBldHCtrlData(i).UseFlag = Queries.SqlQueryText.Τ() Then
                        ret = LoadBldHxRecords(TblBldHCtrlData(i).TblID, TblBldHData)
                        Exit For
                    End If
                Next
            End If
        Catch em As SQLiteException
            ret = em.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ret = 10000
        Finally
            If rst IsNot Nothing AndAlso Not rst.IsClosed Then rst.Close()
        End Try
        'エラーがあればトランザクションをキャンセル
        If ret <> 0 Then _succeeded = False

        'レコードセットクローズ 
        If AutoAccess = True Then Close()
        Return ret
    End Function

    ''' <summary>
    ''' Plain counterpart of WriteTblBldHAll: it creates the control and BldHx tables, writes one
    ''' control row per entry with the Ρό statement, and replaces each entry's records through
    ''' ReplaceBldHxRecords. Unlike the Tbl version it does not touch DBname, and on full success it
    ''' updates job information afterwards.
    ''' </summary>
    Public Function WriteBldHAll(BldHCtrlData() As BldHCtrlxStructure) As Integer
        Dim i As Integer
        Dim sql As String
        Dim ret As Integer = 0

        'レコードセットオープン 
        If AutoAccess = True Then Open()
        '　テーブルがなければ作成
        CreateCtrlTable()
        ' Tables are created before the empty-input check, so an empty array still leaves both
        ' tables present.
        CreateBldHxTable()
        'レコードが無ければ戻る
        If BldHCtrlData Is Nothing OrElse UBound(BldHCtrlData) < 1 Then
            If AutoAccess = True Then Close()
            Return ret
        End If

        '書き込みSQL作成
        sql = Queries.SqlQueryText.Ρό() & Queries.SqlQueryText.Γц() & Queries.SqlQueryText.Δª() & Queries.SqlQueryText.hxk() & Queries.SqlQueryText.cti() & Queries.SqlQueryText.Γј() & Queries.SqlQueryText.hxl() & Queries.SqlQueryText.hxm()

        Try
            '全レコードセット書き込み
            For i = 1 To UBound(BldHCtrlData)
                _command.Parameters.Clear()
                ' As in WriteTblBldHAll, the ID written is the position i, and ReplaceBldHxRecords
                ' receives that same i.
                _command.Parameters.Add(Queries.SqlQueryText.ctp(), DbType.Int16).Value = i
                _command.Parameters.Add(Queries.SqlQueryText.cvt(), DbType.String).Value = BldHCtrlData(i).TableName
                _command.Parameters.Add(Queries.SqlQueryText.cvu(), DbType.String).Value = BldHCtrlData(i).UseFlag
                _command.CommandText = sql
                ret = _command.ExecuteNonQuery()
                If ret > 0 Then ret = 0
                ' ret is replaced by the ReplaceBldHxRecords result on each pass, and the loop
                ' stops at the first table whose records fail.
                ret = ReplaceBldHxRecords(i, BldHCtrlData(i).TblBldH)
                If ret <> 0 Then Exit For
            Next
        Catch em As SQLiteException
            'エラーコードを返す
            ret = em.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ' Non-SQLite exceptions keep their message in _lastErrorMessage and return 10000.
            ret = 10000
        End Try
        'エラーがあればトランザクションをキャンセル
        If ret <> 0 Then _succeeded = False

        'レコードセットクローズ 
        If AutoAccess = True Then Close()

        'テーブル管理
        If ret = 0 Then
            'ジョブ概要更新
            UpdateJobInfo()
            ' These follow-up writes run after Close, so with AutoAccess True they happen with the
            ' connection this method opened already closed. They run only when every table was
            ' written without error.
            WritePolygonAndDetailArrays(True)
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Plain counterpart of ReadTblBldHAll: it reads control rows via Ρψ and Ρϋ and fills each
    ''' TblBldH through LoadBldHxBackupRecords. It stops at the first failing table and does not
    ''' change DBname.
    ''' </summary>
    Public Function ReadBldHAll(ByRef BldHCtrlData() As BldHCtrlxStructure) As Integer
        Dim sql As String
        Dim ret As Integer = 0
        Dim i As Integer

        'レコードセットオープン 
        If AutoAccess = True Then Open()

        '配列初期化
        ReDim BldHCtrlData(0)

        '個数が0なら処理を抜ける
        Dim rno = GetRecordNumber(Queries.SqlQueryText.Ρψ(), "")
        ' A count below 1 returns 0 with BldHCtrlData holding only slot 0.
        If rno < 1 Then
            If AutoAccess = True Then Close()
            Return 0
        End If

        '個数が確認できたので、配列を再定義
        '一旦戻り値を設定
        ReDim BldHCtrlData(rno)
        '構造体を定義
        For i = 1 To rno
            BldHCtrlData(i) = New BldHCtrlxStructure
        Next

        '読み込みSQL作成
        sql = Queries.SqlQueryText.Ρϋ()
        Dim rst As SQLiteDataReader = Nothing
        Try
            _command.CommandText = sql
            rst = _command.ExecuteReader
            ' rno restarts at 1 as the write cursor. If rows were counted but none read, the
            ' result below is 10000.
            rno = 1
            Do
                rst.Read()
                If rst.HasRows = False Then Exit Do
                For i = 0 To rst.FieldCount - 1
                    If rst.IsDBNull(i) = False Then
                        Select Case rst.GetName(i)
                            Case Queries.SqlQueryText.fsg()
                                BldHCtrlData(rno).TblID = rst(Queries.SqlQueryText.fsg())
                            Case Queries.SqlQueryText.fsz()
                                BldHCtrlData(rno).TableName = rst(Queries.SqlQueryText.fsz())
                            Case Queries.SqlQueryText.fta()
                                BldHCtrlData(rno).UseFlag = rst(Queries.SqlQueryText.fta())
                        End Select
                    End If
                Next
                rno += 1
            Loop
            ' Closing the reader first frees _command for the per-table loads that follow.
            rst.Close()
            If rno < 2 Then
                ret = 10000
            Else
                ret = 0
                For i = 1 To rno - 1
                    ' The loop stops at the first table that fails to load.
                    ret = LoadBldHxBackupRecords(BldHCtrlData(i).TblID, BldHCtrlData(i).TblBldH)
                    If ret <> 0 Then Exit For
                Next
            End If
        Catch em As SQLiteException
            ret = em.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ret = 10000
        Finally
            If rst IsNot Nothing AndAlso Not rst.IsClosed Then rst.Close()
        End Try

        'エラーがあればトランザクションをキャンセル
        If ret <> 0 Then _succeeded = False

        'レコードセットクローズ 
        If AutoAccess = True Then Close()
        Return ret
    End Function

    ''' <summary>
    ''' Plain counterpart of ReadTblBldH: it loads only the first control row whose UseFlag equals
    ''' Τ(), through LoadBldHxBackupRecords into BldHData. The control rows themselves are not
    ''' returned.
    ''' </summary>
    Public Function ReadBldH(ByRef BldHData() As BldHxStructure) As Integer
        Dim i As Integer
        Dim sql As String
        Dim ret As Integer = 0

        'レコードセットオープン 
        If AutoAccess = True Then Open()

        '配列初期化
        Dim BldHCtrlData(0) As BldHCtrlxStructure
        ' BldHData is reset even when the count check then exits, so callers always get at least
        ' slot 0.
        ReDim BldHData(0)

        '個数が0なら処理を抜ける
        Dim rno = GetRecordNumber(Queries.SqlQueryText.Ρψ(), "")
        ' Early return closes the connection here because the shared Close at the end is not
        ' reached.
        If rno < 1 Then
            If AutoAccess = True Then Close()
            Return 0
        End If

        '個数が確認できたので、配列を再定義
        '一旦戻り値を設定
        ReDim BldHCtrlData(rno)
        '構造体を定義
        For i = 1 To rno
            BldHCtrlData(i) = New BldHCtrlxStructure
        Next

        '読み込みSQL作成
        sql = Queries.SqlQueryText.Ρϋ()
        Dim rst As SQLiteDataReader = Nothing
        Try
            _command.CommandText = sql
            rst = _command.ExecuteReader
            rno = 1
            Do
                rst.Read()
                If rst.HasRows = False Then Exit Do
                For i = 0 To rst.FieldCount - 1
                    If rst.IsDBNull(i) = False Then
                        Select Case rst.GetName(i)
                            Case Queries.SqlQueryText.fsg()
                                BldHCtrlData(rno).TblID = rst(Queries.SqlQueryText.fsg())
                            Case Queries.SqlQueryText.fsz()
                                BldHCtrlData(rno).TableName = rst(Queries.SqlQueryText.fsz())
                            Case Queries.SqlQueryText.fta()
                                BldHCtrlData(rno).UseFlag = rst(Queries.SqlQueryText.fta())
                        End Select
                    End If
                Next
                rno += 1
            Loop
            rst.Close()
            If rno < 2 Then
                ret = 10000
            Else
                ret = 0
                For i = 1 To rno - 1
                    ' Only the first row with the matching flag is used. No match leaves ret at 0
                    ' and BldHData with only slot 0.
                    If BldHCtrlData(i).UseFlag = Queries.SqlQueryText.Τ() Then
                        ret = LoadBldHxBackupRecords(BldHCtrlData(i).TblID, BldHData)
                        Exit For
                    End If
                Next
            End If
        Catch em As SQLiteException
            ret = em.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ret = 10000
        Finally
            If rst IsNot Nothing AndAlso Not rst.IsClosed Then rst.Close()
        End Try
        'エラーがあればトランザクションをキャンセル
        If ret <> 0 Then _succeeded = False

        'レコードセットクローズ 
        If AutoAccess = True Then Close()
        Return ret
    End Function

    ''' <summary>
    ''' Runs the statement built from the Ρω, Γө, hct and hxb pieces. If ExecuteNonQuery reports a
    ''' negative count, the rows of the Ρϊ table are cleared through DeleteFrom. Any exception is
    ''' swallowed and only turns the result to False, without recording _lastErrorMessage.
    ''' WriteTblBldHAll calls it without checking the result.
    ''' </summary>
    Private Function TryRunSetupScript() As Boolean
        Dim sql As String
        Dim ret As Boolean = True

        '書き込みSQL作成
        sql = Queries.SqlQueryText.Ρω() & Queries.SqlQueryText.Γө() & Queries.SqlQueryText.hct() & Queries.SqlQueryText.hxb()
        Try
            _command.CommandText = sql
            If _command.ExecuteNonQuery() < 0 Then
                ' Ρϊ is the same piece that ReadTblBldHAll and ReadTblBldH pass to GetRecordNumber
                ' to count control rows.
                DeleteFrom(Queries.SqlQueryText.Ρϊ())
            End If

        Catch ex As Exception
            ret = False
        End Try
        Return ret
    End Function

End Class
