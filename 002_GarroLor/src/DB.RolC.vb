' Stores and loads section-steel tables in SQLite: a control table whose rows carry a table id, a
' name and a use flag; a detail table of section rows per id; and a BldH section table with a
' backup copy of the same layout. Read paths count matching rows with GetRecordNumber, size a
' 1-based array to that count (slot 0 unused), then fill entries from a data reader by column
' name. Write paths assemble INSERT text from SqlQueryText fragments and bind one parameter set
' per record on the shared _command. The public methods open and close the connection themselves
' when AutoAccess is set, and SystemFlag selects the system table names. Status codes are 0 on
' success, the SQLite error code, or 10000 for other failures, and public methods clear _succeeded
' on error.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports GarroLor.FileFormat
Imports GarroLor.Queries

Partial Public Class DB
    '===============================================================
    ' (g)型鋼DB操作
    '===============================================================


    Private Function CreateCtrlTable() As Boolean
        '制御テーブルの生成

        Dim sql As String
        ' result starts True and is only cleared when execution throws, so a negative count from
        ' the CREATE statement still reports success once the rows have been removed.
        Dim result As Boolean = True

        'コマンドSQLの設定
        sql = SqlQueryText.CreateCtrlTableSql
        ' The control columns come from three fragments appended to the CREATE prefix;
        ' CreateFlagTable reuses the same three, so changing them changes both control tables.
        sql &= SqlQueryText.CtrlColumnsPart1
        sql &= SqlQueryText.CtrlColumnsPart2
        sql &= SqlQueryText.CtrlColumnsPart3
        Try
            _command.CommandText = sql
            ' A negative affected-row count is the signal to empty the table with DeleteFrom; any
            ' other count leaves existing rows in place.
            If _command.ExecuteNonQuery() < 0 Then
                Call DeleteFrom(SqlQueryText.CtrlTableName)
            End If

        Catch ex As Exception
            ' Any exception, including one from DeleteFrom, is reduced to False without recording
            ' a message.
            result = False
        End Try

        Return result
    End Function

    Private Function CreateSystemTable() As Boolean
        'テーブルの生成

        Dim sql As String
        Dim result As Boolean = True

        'コマンドSQLの設定
        sql = SqlQueryText.CreateBldHTableSql
        ' The column list mixes fragments shared with CreateFlagDetailTable (parts 1, 2, 3, 5, the
        ' key and the end) with BldH-specific parts 4, 6 and 7, so the shared parts must stay
        ' valid for both layouts.
        sql &= SqlQueryText.SectionColumnsPart1
        sql &= SqlQueryText.SectionColumnsPart2
        sql &= SqlQueryText.SectionColumnsPart3
        sql &= SqlQueryText.BldHColumnsPart4
        sql &= SqlQueryText.SectionColumnsPart5
        sql &= SqlQueryText.BldHColumnsPart6
        sql &= SqlQueryText.BldHColumnsPart7
        sql &= SqlQueryText.SectionColumnsKey
        sql &= SqlQueryText.SectionColumnsEnd
        Try
            _command.CommandText = sql
            ' As in CreateCtrlTable, a negative count clears the BldH table's rows instead of
            ' failing.
            If _command.ExecuteNonQuery() < 0 Then
                Call DeleteFrom(SqlQueryText.BldHTableName)
            End If

        Catch ex As Exception
            result = False
        End Try

        Return result
    End Function

    Private Function CreateBldHxTable() As Boolean
        'テーブルの生成

        Dim sql As String
        Dim result As Boolean = True

        'コマンドSQLの設定
        sql = SqlQueryText.CreateBldHBackupTableSql
        sql &= SqlQueryText.SectionColumnsPart1
        sql &= SqlQueryText.SectionColumnsPart2
        sql &= SqlQueryText.SectionColumnsPart3
        sql &= SqlQueryText.BldHColumnsPart4
        sql &= SqlQueryText.SectionColumnsPart5
        sql &= SqlQueryText.BldHColumnsPart6
        sql &= SqlQueryText.BldHColumnsPart7
        sql &= SqlQueryText.SectionColumnsKey
        sql &= SqlQueryText.SectionColumnsEnd
        Try
            _command.CommandText = sql
            If _command.ExecuteNonQuery() < 0 Then
                Call DeleteFrom(SqlQueryText.BldHBackupTableName)
            End If

        Catch ex As Exception
            result = False
        End Try

        Return result
    End Function

    Private Function InsertBldHxRecords(ByVal tableId As Integer, ByVal records() As BldHxStructure) As Integer
        'BldHデータの書込
        Dim sql As String
        Dim result As Integer = 0

        ' Arrays are 1-based with slot 0 unused, so an array whose upper bound is 0 holds no
        ' records and returns 0 without touching the database.
        If records Is Nothing OrElse UBound(records) < 1 Then
            Return result
        End If

        ' The statement is built once before the loop; the column fragments and the parameter
        ' fragments must stay in the same order, table id first, then the seven BldH parts.
        sql = SqlQueryText.InsertBldHSql
        sql &= SqlQueryText.InsertTblIdColumn
        sql &= SqlQueryText.BldHInsertColumn1
        sql &= SqlQueryText.BldHInsertColumn2
        sql &= SqlQueryText.BldHInsertColumn3
        sql &= SqlQueryText.BldHInsertColumn4
        sql &= SqlQueryText.BldHInsertColumn5
        sql &= SqlQueryText.BldHInsertColumn6
        sql &= SqlQueryText.BldHInsertColumn7
        sql &= SqlQueryText.InsertValuesClause
        sql &= SqlQueryText.InsertTblIdParam
        sql &= SqlQueryText.BldHInsertParam1
        sql &= SqlQueryText.BldHInsertParam2
        sql &= SqlQueryText.BldHInsertParam3
        sql &= SqlQueryText.BldHInsertParam4
        sql &= SqlQueryText.BldHInsertParam5
        sql &= SqlQueryText.BldHInsertParam6
        sql &= SqlQueryText.BldHInsertParam7
        Try
            ' Only the parameters change per pass. recordNo doubles as the stored record number,
            ' so each record is saved under its array position.
            For recordNo As Integer = 1 To UBound(records)
                ' Parameters are cleared on every pass because Add appends; without this the
                ' second record would carry duplicate parameter names.
                _command.Parameters.Clear()

                _command.Parameters.Add(SqlQueryText.TblIdParamName, DbType.Int16).Value = tableId
                _command.Parameters.Add(SqlQueryText.RecNoParamName, DbType.Int16).Value = recordNo        'レコードNo.

                _command.Parameters.Add(SqlQueryText.DesignationParamName, DbType.String).Value = records(recordNo).KEI
                _command.Parameters.Add(SqlQueryText.HeightParamName, DbType.Double).Value = records(recordNo).HH
                _command.Parameters.Add(SqlQueryText.WidthParamName, DbType.Double).Value = records(recordNo).BB
                _command.Parameters.Add(SqlQueryText.WebThicknessParamName, DbType.Double).Value = records(recordNo).TW
                _command.Parameters.Add(SqlQueryText.FlangeThicknessParamName, DbType.Double).Value = records(recordNo).TF
                _command.Parameters.Add(SqlQueryText.CategoryParamName, DbType.Int16).Value = records(recordNo).Category

                _command.CommandText = sql
                ' A positive row count is normalised to 0, while 0 or a negative count is kept;
                ' each pass overwrites result, so after the loop it reflects only the last record.
                ' Three records each inserting one row return 0.
                result = _command.ExecuteNonQuery()
                If result > 0 Then
                    result = 0
                End If

            Next
        Catch ex As SQLiteException
            ' An SQLite error returns its error code and abandons the remaining records; records
            ' inserted before the failure stay written.
            result = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ' Any other exception returns the fixed code 10000, with the text kept in
            ' _lastErrorMessage for the caller.
            result = 10000
        End Try
        Return result
    End Function
    Private Function ReplaceBldHxRecords(ByVal tableId As Integer, ByVal records() As BldHxStructure) As Integer
        'BldHデータの書込
        Dim sql As String
        Dim result As Integer = 0

        If records Is Nothing OrElse UBound(records) < 1 Then
            Return result
        End If

        ' Binding and status handling match InsertBldHxRecords; only the statement prefix differs,
        ' sending the rows to the backup table.
        sql = SqlQueryText.InsertBldHBackupSql
        sql &= SqlQueryText.InsertTblIdColumn
        sql &= SqlQueryText.BldHInsertColumn1
        sql &= SqlQueryText.BldHInsertColumn2
        sql &= SqlQueryText.BldHInsertColumn3
        sql &= SqlQueryText.BldHInsertColumn4
        sql &= SqlQueryText.BldHInsertColumn5
        sql &= SqlQueryText.BldHInsertColumn6
        sql &= SqlQueryText.BldHInsertColumn7
        sql &= SqlQueryText.InsertValuesClause
        sql &= SqlQueryText.InsertTblIdParam
        sql &= SqlQueryText.BldHInsertParam1
        sql &= SqlQueryText.BldHInsertParam2
        sql &= SqlQueryText.BldHInsertParam3
        sql &= SqlQueryText.BldHInsertParam4
        sql &= SqlQueryText.BldHInsertParam5
        sql &= SqlQueryText.BldHInsertParam6
        sql &= SqlQueryText.BldHInsertParam7
        Try
            For recordNo As Integer = 1 To UBound(records)
                _command.Parameters.Clear()

                _command.Parameters.Add(SqlQueryText.TblIdParamName, DbType.Int16).Value = tableId
                _command.Parameters.Add(SqlQueryText.RecNoParamName, DbType.Int16).Value = recordNo        'レコードNo.

                _command.Parameters.Add(SqlQueryText.DesignationParamName, DbType.String).Value = records(recordNo).KEI
                _command.Parameters.Add(SqlQueryText.HeightParamName, DbType.Double).Value = records(recordNo).HH
                _command.Parameters.Add(SqlQueryText.WidthParamName, DbType.Double).Value = records(recordNo).BB
                _command.Parameters.Add(SqlQueryText.WebThicknessParamName, DbType.Double).Value = records(recordNo).TW
                _command.Parameters.Add(SqlQueryText.FlangeThicknessParamName, DbType.Double).Value = records(recordNo).TF
                _command.Parameters.Add(SqlQueryText.CategoryParamName, DbType.Int16).Value = records(recordNo).Category

                _command.CommandText = sql
                result = _command.ExecuteNonQuery()
                If result > 0 Then
                    result = 0
                End If

            Next
        Catch ex As SQLiteException
            result = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        End Try
        Return result
    End Function
    Private Function LoadBldHxRecords(ByVal tableId As Integer, ByRef records() As BldHxStructure) As Integer
        'BldHデータの読出
        Dim reader As SQLiteDataReader = Nothing
        Dim sql As String
        Dim i, row As Integer
        Dim condition As String
        Dim result As Integer = 0

        ' The output is reset to a single unused slot first, so every early return leaves the
        ' caller an empty 1-based array instead of earlier contents.
        ReDim records(0)
        ' The table id is appended as text to the WHERE fragment, and the same condition drives
        ' both the count and the SELECT, so the array size matches the rows returned.
        condition = SqlQueryText.TblIdWhereClause & CStr(tableId)

        row = GetRecordNumber(SqlQueryText.BldHTableName, condition)        'レコード数の取得
        If row < 1 Then
            Return 0
        End If

        ' A count of 3 gives indexes 0 to 3; entries 1 to 3 are created here so the field
        ' assignments below never hit Nothing.
        ReDim records(row)
        For i = 1 To row
            records(i) = New BldHxStructure
        Next
        sql = SqlQueryText.SelectBldHSql & condition
        Try
            ' コマンド生成
            _command.CommandText = sql
            ' データリーダーに読込
            reader = _command.ExecuteReader()
            ' row is the next slot to fill and ends one past the last record read.
            row = 1
            Do
                reader.Read()
                If reader.HasRows = False Then
                    Exit Do
                End If

                ' Fields are matched by column name rather than position, so column order in the
                ' SELECT does not matter; unknown columns are ignored and NULL fields keep the
                ' structure's defaults.
                For i = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(i) = False Then
                        Select Case reader.GetName(i)
                            Case SqlQueryText.DesignationColumn
                                records(row).KEI = CStr(reader.Item(SqlQueryText.DesignationColumn))
                            Case SqlQueryText.HeightColumn
                                records(row).HH = CDbl(reader.Item(SqlQueryText.HeightColumn))
                            Case SqlQueryText.WidthColumn
                                records(row).BB = CDbl(reader.Item(SqlQueryText.WidthColumn))
                            Case SqlQueryText.WebThicknessColumn
                                records(row).TW = CDbl(reader.Item(SqlQueryText.WebThicknessColumn))
                            Case SqlQueryText.FlangeThicknessColumn
                                records(row).TF = CDbl(reader.Item(SqlQueryText.FlangeThicknessColumn))
                            Case SqlQueryText.CategoryColumn
                                records(row).Category = CInt(reader.Item(SqlQueryText.CategoryColumn))
                        End Select
                    End If
                Next
                row += 1
            Loop
            ' If row is still 1, no record was read even though the count was positive, and this
            ' is reported as 10000.
            If row < 2 Then
                result = 10000
            End If
            ' データリーダークローズ
            reader.Close()

        Catch ex As SQLiteException
            result = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        Finally
            ' On the normal path the reader was already closed above; this closes it when an
            ' exception left it open.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        Return result

    End Function
    Private Function LoadBldHxBackupRecords(ByVal tableId As Integer, ByRef records() As BldHxStructure) As Integer
        'BldHデータの読出
        Dim reader As SQLiteDataReader = Nothing
        Dim sql As String
        Dim i, row As Integer
        Dim condition As String
        Dim result As Integer = 0

        ReDim records(0)
        ' Mirrors LoadBldHxRecords against the backup table; both the count and the SELECT use the
        ' backup name, so the array size agrees with the rows read.
        condition = SqlQueryText.TblIdWhereClause & CStr(tableId)

        row = GetRecordNumber(SqlQueryText.BldHBackupTableName, condition)        'レコード数の取得
        If row < 1 Then
            Return 0
        End If

        ReDim records(row)
        For i = 1 To row
            records(i) = New BldHxStructure
        Next
        sql = SqlQueryText.SelectBldHBackupSql & condition
        Try
            ' コマンド生成
            _command.CommandText = sql
            ' データリーダーに読込
            reader = _command.ExecuteReader()
            row = 1
            Do
                reader.Read()
                If reader.HasRows = False Then
                    Exit Do
                End If

                For i = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(i) = False Then
                        Select Case reader.GetName(i)
                            Case SqlQueryText.DesignationColumn
                                records(row).KEI = CStr(reader.Item(SqlQueryText.DesignationColumn))
                            Case SqlQueryText.HeightColumn
                                records(row).HH = CDbl(reader.Item(SqlQueryText.HeightColumn))
                            Case SqlQueryText.WidthColumn
                                records(row).BB = CDbl(reader.Item(SqlQueryText.WidthColumn))
                            Case SqlQueryText.WebThicknessColumn
                                records(row).TW = CDbl(reader.Item(SqlQueryText.WebThicknessColumn))
                            Case SqlQueryText.FlangeThicknessColumn
                                records(row).TF = CDbl(reader.Item(SqlQueryText.FlangeThicknessColumn))
                            Case SqlQueryText.CategoryColumn
                                records(row).Category = CInt(reader.Item(SqlQueryText.CategoryColumn))
                        End Select
                    End If
                Next
                row += 1
            Loop
            If row < 2 Then
                result = 10000
            End If
            ' データリーダークローズ
            reader.Close()

        Catch ex As SQLiteException
            result = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        Return result

    End Function
    Public Function ReadRolCCtrl(ByRef RolCCtrl() As RolCCtrlxStructure, ByVal SystemFlag As Boolean) As Integer
        'データベース　制御テーブル(RolCCtrl)の読込
        Dim reader As SQLiteDataReader = Nothing
        Dim sql As String
        Dim count, i As Integer
        Dim DefaultData() As RolCCtrlxStructure
        Dim tableName As String
        Dim result As Integer

        ' Defaults are fetched up front so they can replace the whole output array if any later
        ' step fails.
        DefaultData = DefaultDataSet.SetDefaultRolC()

        ReDim RolCCtrl(0)

        If SystemFlag Then
            tableName = SqlQueryText.SystemRolCCtrlTableName
        Else
            tableName = SqlQueryText.RolCCtrlTableName
        End If

        ' For system tables, the shared DBname is switched to BasicTool.TableFile when it is empty
        ' or lacks TableFileKeyword, which also affects later calls on this object. Or evaluates
        ' both sides.
        If SystemFlag AndAlso (DBname = "" Or Not DBname.Contains(SqlQueryText.TableFileKeyword)) Then
            DBname = BasicTool.TableFile
        End If

        ' With AutoAccess set, this method owns the connection, and every return after this point
        ' closes it again.
        If AutoAccess Then Open()
        count = GetRecordNumber(tableName, "")        'レコード数の取得
        ' An empty control table returns 0 with the single-slot array rather than DefaultData, and
        ' leaves _succeeded untouched.
        If count < 1 Then
            If AutoAccess Then Close()
            Return 0
        End If

        ReDim RolCCtrl(count)
        For i = 1 To count
            RolCCtrl(i) = New RolCCtrlxStructure
        Next

        sql = SqlQueryText.SelectAllFrom & tableName
        Try
            ' コマンド生成
            _command.CommandText = sql
            ' データリーダーに読込
            reader = _command.ExecuteReader()
            ' count is reused. It is reset to 0 and incremented before each row's fields, so it
            ' ends equal to the number of rows read, unlike the loaders whose counter ends one
            ' past.
            count = 0
            Do
                reader.Read()
                If reader.HasRows = False Then
                    Exit Do
                End If
                count += 1                                                 '処理中のレコード番号

                For i = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(i) = False Then
                        Select Case reader.GetName(i)
                            Case SqlQueryText.TblIdColumn
                                RolCCtrl(count).TblID = CInt(reader.Item(SqlQueryText.TblIdColumn))
                            Case SqlQueryText.TableNameColumn
                                RolCCtrl(count).TableName = CStr(reader.Item(SqlQueryText.TableNameColumn))
                            Case SqlQueryText.UseFlagColumn
                                RolCCtrl(count).UseFlag = CStr(reader.Item(SqlQueryText.UseFlagColumn))
                        End Select
                    End If
                Next
            Loop
            ' データリーダークローズ
            reader.Close()
            If count = 0 Then
                result = 10000
            Else
                result = 0
                ' Each control row's section list is loaded into that entry's own TblRolC, keyed
                ' by the TblID read from the database rather than by array position.
                For i = 1 To count
                    ' The loop stops at the first table whose load fails, and its status is
                    ' returned.
                    result = LoadRolCxRecords(RolCCtrl(i).TblID, RolCCtrl(i).TblRolC, SystemFlag)
                    If result <> 0 Then Exit For
                Next
            End If
        Catch ex As SQLiteException
            result = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        If result <> 0 Then    'エラー発生なら
            ' Any failure, including a failed section load after the control rows were read,
            ' discards the partly read data and returns the defaults instead.
            RolCCtrl = DefaultData
            _succeeded = False
        End If
        If AutoAccess Then Close()
        Return result
    End Function
    ''' <summary>
    ''' Creates the tables if needed, then writes each control row followed by its section list.
    ''' Returns the first failing section save's status, 0, or an error code.
    ''' </summary>
    Public Function WriteRolCCtrl(ByRef RolCCtrl() As RolCCtrlxStructure, ByVal SystemFlag As Boolean) As Integer
        'データベース　制御テーブル(RolCCtrl)の書込
        Dim result As Integer = 0
        Dim sql As String
        Dim tableName As String

        If SystemFlag Then
            tableName = SqlQueryText.SystemRolCCtrlTableName
        Else
            tableName = SqlQueryText.RolCCtrlTableName
        End If

        ' Uses the same DBname redirect as ReadRolCCtrl, so writes and reads of the system tables
        ' go to the same file.
        If SystemFlag AndAlso (DBname = "" Or Not DBname.Contains(SqlQueryText.TableFileKeyword)) Then
            DBname = BasicTool.TableFile
        End If

        If AutoAccess Then Open()

        ' Both tables are created before the empty-input check, so even an empty array leaves them
        ' in place; their Boolean results are ignored.
        Call CreateFlagTable(SystemFlag)                                            '(g)型鋼DB制御テーブルの生成
        Call CreateFlagDetailTable(SystemFlag)                                      '(g)型鋼DBテーブルの生成

        ' Empty input returns 0 and closes the connection, but skips SaveHeaderInfo below.
        If RolCCtrl Is Nothing OrElse UBound(RolCCtrl) < 1 Then
            If AutoAccess Then Close()
            Return result
        End If

        '(g)型鋼DB制御テーブルへの書込
        sql = SqlQueryText.InsertIntoPrefix & tableName & SqlQueryText.InsertColumnsOpen
        sql &= SqlQueryText.InsertTblIdColumn
        sql &= SqlQueryText.RolCCtrlInsertColumn1
        sql &= SqlQueryText.RolCCtrlInsertColumn2
        sql &= SqlQueryText.InsertValuesClause
        sql &= SqlQueryText.InsertTblIdParam
        sql &= SqlQueryText.RolCCtrlInsertParam1
        sql &= SqlQueryText.RolCCtrlInsertParam2
        Try
            For recordNo As Integer = 1 To UBound(RolCCtrl)
                _command.Parameters.Clear()

                ' The stored id is the array position, not RolCCtrl(recordNo).TblID, and
                ' SaveRolCxRecords gets the same position, so control and section rows are
                ' renumbered 1 to n together. Entries with TblID 4 and 9 in slots 1 and 2 are
                ' stored as 1 and 2.
                _command.Parameters.Add(SqlQueryText.TblIdParamName, DbType.Int16).Value = recordNo        'レコードNo.

                _command.Parameters.Add(SqlQueryText.TableNameParamName, DbType.String).Value = RolCCtrl(recordNo).TableName
                _command.Parameters.Add(SqlQueryText.UseFlagParamName, DbType.String).Value = RolCCtrl(recordNo).UseFlag

                _command.CommandText = sql
                result = _command.ExecuteNonQuery()
                If result > 0 Then
                    result = 0
                End If
                ' This overwrites the status of the control-row insert. For each record only the
                ' section save's status is kept, and the loop stops at the first record whose
                ' section save fails.
                result = Me.SaveRolCxRecords(recordNo, RolCCtrl(recordNo).TblRolC, SystemFlag)
                If result <> 0 Then Exit For
            Next
        Catch ex As SQLiteException
            result = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        End Try
        ' Only the final status matters here: the first failing section save, or an exception,
        ' clears _succeeded.
        If result <> 0 Then
            _succeeded = False
        End If
        If AutoAccess Then Close()
        ' SaveHeaderInfo runs after the connection is closed and whatever the result was.
        Call Me.SaveHeaderInfo(SystemFlag)
        Return result
    End Function
    Public Function ReadTblRolC(ByRef TblRolCData() As RolCxStructure, ByVal SystemFlag As Boolean) As Integer
        'データベース テーブル(RolC)の読込
        Dim reader As SQLiteDataReader = Nothing
        Dim sql As String
        Dim row As Integer
        Dim ctrlData() As RolCCtrlxStructure
        Dim i As Integer
        Dim tableName As String
        Dim result As Integer

        If SystemFlag Then
            tableName = SqlQueryText.SystemRolCCtrlTableName
        Else
            tableName = SqlQueryText.RolCCtrlTableName
        End If

        ' The output is reset first, so the early return for an empty control table hands back a
        ' single unused slot.
        ReDim TblRolCData(0)

        If SystemFlag AndAlso (DBname = "" Or Not DBname.Contains(SqlQueryText.TableFileKeyword)) Then
            DBname = BasicTool.TableFile
        End If

        If AutoAccess Then Open()
        row = GetRecordNumber(tableName, "")        'レコード数の取得
        If row < 1 Then
            If AutoAccess Then Close()
            Return 0
        End If

        ReDim ctrlData(row)
        For i = 1 To row
            ctrlData(i) = New RolCCtrlxStructure
        Next
        sql = SqlQueryText.SelectAllFrom & tableName
        Try
            ' コマンド生成
            _command.CommandText = sql
            ' データリーダーに読込
            reader = _command.ExecuteReader()
            row = 1
            Do
                reader.Read()
                If reader.HasRows = False Then
                    Exit Do
                End If

                For i = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(i) = False Then
                        Select Case reader.GetName(i)

                            Case SqlQueryText.TblIdColumn
                                ctrlData(row).TblID = CInt(reader.Item(SqlQueryText.TblIdColumn))
                            Case SqlQueryText.TableNameColumn
                                ctrlData(row).TableName = CStr(reader.Item(SqlQueryText.TableNameColumn))
                            Case SqlQueryText.UseFlagColumn
                                ctrlData(row).UseFlag = CStr(reader.Item(SqlQueryText.UseFlagColumn))
                        End Select
                    End If
                Next
                row += 1
            Loop
            ' データリーダークローズ
            reader.Close()
            ' row - 1 is the number of control rows read; if none was read, the method returns
            ' 10000.
            If row < 2 Then
                result = 10000
            Else
                result = 0
                For i = 1 To row - 1
                    ' Only the first control row flagged UseFlagOn is loaded, directly into
                    ' TblRolCData. If no row is flagged, result stays 0 and the output stays the
                    ' single empty slot.
                    If ctrlData(i).UseFlag = SqlQueryText.UseFlagOn Then        '使用なら
                        result = LoadRolCxRecords(ctrlData(i).TblID, TblRolCData, SystemFlag)
                        Exit For
                    End If
                Next
            End If
        Catch ex As SQLiteException
            result = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        ' Unlike ReadRolCCtrl, no default data is substituted; the caller sees only the status and
        ' the cleared _succeeded flag.
        If result <> 0 Then    'エラー発生なら
            _succeeded = False
        End If
        If AutoAccess Then Close()
        Return result

    End Function

    Private Function CreateFlagTable(ByVal systemFlag As Boolean) As Boolean
        '(g)型鋼DB制御テーブルの生成
        Dim sql As String
        Dim result As Boolean = True
        Dim tableName As String

        ' The name choice matches the read and write methods, so all three agree on which control
        ' table SystemFlag refers to.
        If systemFlag Then
            tableName = SqlQueryText.SystemRolCCtrlTableName
        Else
            tableName = SqlQueryText.RolCCtrlTableName
        End If

        'コマンドSQLの設定
        sql = SqlQueryText.CreateTablePrefix & tableName & SqlQueryText.CreateTableSuffix
        sql &= SqlQueryText.CtrlColumnsPart1
        sql &= SqlQueryText.CtrlColumnsPart2
        sql &= SqlQueryText.CtrlColumnsPart3
        Try
            _command.CommandText = sql
            ' As with the other creators, a negative count empties the table through DeleteFrom,
            ' and only an exception returns False.
            If _command.ExecuteNonQuery() < 0 Then
                Call DeleteFrom(tableName)
            End If
        Catch ex As Exception
            result = False
        End Try

        Return result
    End Function

    Private Function CreateFlagDetailTable(ByVal systemFlag As Boolean) As Boolean
        '(g)型鋼DBテーブルの生成

        Dim sql As String
        Dim result As Boolean = True
        Dim tableName As String

        If systemFlag Then
            ' The detail table has its own system and non-system names, separate from the control
            ' table names chosen in CreateFlagTable.
            tableName = SqlQueryText.SystemRolCTableName
        Else
            tableName = SqlQueryText.RolCTableName
        End If

        'コマンドSQLの設定
        sql = SqlQueryText.CreateTablePrefix & tableName & SqlQueryText.CreateTableSuffix
        sql &= SqlQueryText.SectionColumnsPart1
        sql &= SqlQueryText.SectionColumnsPart2
        sql &= SqlQueryText.SectionColumnsPart3
        ' Between the shared section fragments, the RolC layout inserts its own parts 4 and 6 to
        ' 9, where the BldH tables use parts 4, 6 and 7.
        sql &= SqlQueryText.RolCColumnsPart4
        sql &= SqlQueryText.SectionColumnsPart5
        sql &= SqlQueryText.RolCColumnsPart6
        sql &= SqlQueryText.RolCColumnsPart7
        sql &= SqlQueryText.RolCColumnsPart8
        sql &= SqlQueryText.RolCColumnsPart9
        sql &= SqlQueryText.SectionColumnsKey
        sql &= SqlQueryText.SectionColumnsEnd
        Try
            _command.CommandText = sql
            If _command.ExecuteNonQuery() < 0 Then
                ' A negative count clears the detail table's rows. WriteRolCCtrl ignores this
                ' method's Boolean, so a failure here only shows up later, when the section rows
                ' are saved.
                Call DeleteFrom(tableName)
            End If
        Catch ex As Exception
            result = False
        End Try

        Return result
    End Function


End Class
