' Manages the SQLite connections of the DB class: a main database whose single shared command
' carries an open transaction, and a separate history database with its own command. The
' constructor picks the database file and loads the connection format, the password and the
' table-name list. Open must succeed before any helper that uses _command, and Close then commits
' or rolls back according to _succeeded before closing. Failures come back as integer codes,
' either the SQLite error code or 10000 with the exception text kept in _lastErrorMessage, and
' GetErrorMsg turns them into messages. The private helpers build SQL by joining resource strings
' with table names and clauses, and run it on the shared command.
Imports System.Data.SQLite

Partial Public Class DB


#Region "プライベート変数"

    '接続文字列用
    Private Password As String
    ''' <summary>
    ''' Composite format filled by String.Format with the database file name as the first argument
    ''' and Password as the second, for both the main and the history connection.
    ''' </summary>
    Private ConnectionFormat As String
    ''' <summary>
    ''' Rebuilt on each Open that actually creates a connection.
    ''' </summary>
    Private ConnectionString As String          '接続文字列'

    '接続用変数（すべてのメソッドで使用）
    Private Connection As SQLite.SQLiteConnection 'SQLite接続先を保持'

    '修正履歴のデータベース用
    Private HistoryFileName As String
    ''' <summary>
    ''' Name passed to the constructor; when non-empty it takes precedence in OpenHistory over the
    ''' name derived from DBname.
    ''' </summary>
    Private HistoryDBNameGiven As String
    Private HistoryConnectionString As String

    ''' <summary>
    ''' Created anew by every OpenHistory call, replacing any earlier connection object held here.
    ''' </summary>
    Private HistoryConnection As SQLite.SQLiteConnection 'SQLite接続先を保持'

    '接続先メインテーブル名

#End Region

#Region "定数"
    Private Const TableCapacity As Integer = 58
#End Region

    ''' <summary>
    ''' Both parameters default to empty strings; an empty main name falls back to
    ''' BasicTool.JobFile, and LoadTableNames runs on every construction.
    ''' </summary>
    Public Sub New(Optional ByVal DBfileName As String = "", Optional ByVal HistoryDBFilename As String = "")
        DBname = DBfileName
        HistoryDBNameGiven = HistoryDBFilename
        If DBname = "" Then
            DBname = BasicTool.JobFile
        End If
        LoadTableNames()
    End Sub

#Region "公開関数//////////////////////////////////////"

    ''' <summary>
    '''  エラーコードに応じたエラー文を返す関数
    ''' </summary>
    ''' <param name="ErrCode"></param>
    ''' <returns></returns>
    Public Function GetErrorMsg(ByVal ErrCode As Integer) As String
        ' Codes not listed in the Select keep this default text. Code and resource number differ
        ' for codes 4 to 10: code 4 maps to rs_ErrMsg10, and codes 5 to 10 map to rs_ErrMsg4 to
        ' rs_ErrMsg9.
        Dim retMsg As String = My.Resources.rs_ErrMsg0

        Select Case (ErrCode)
            Case 0
                retMsg = My.Resources.rs_ErrMsg0
            Case 1
                retMsg = My.Resources.rs_ErrMsg1
            Case 2
                retMsg = My.Resources.rs_ErrMsg2
            Case 3
                retMsg = My.Resources.rs_ErrMsg3
            Case 4
                retMsg = My.Resources.rs_ErrMsg10
            Case 5
                retMsg = My.Resources.rs_ErrMsg4
            Case 6
                retMsg = My.Resources.rs_ErrMsg5
            Case 7
                retMsg = My.Resources.rs_ErrMsg6
            Case 8
                retMsg = My.Resources.rs_ErrMsg7
            Case 9
                retMsg = My.Resources.rs_ErrMsg8
            Case 10
                retMsg = My.Resources.rs_ErrMsg9
            Case 11
                retMsg = My.Resources.rs_ErrMsg11
            Case 12
                retMsg = My.Resources.rs_ErrMsg12
            Case 13
                retMsg = My.Resources.rs_ErrMsg13
            Case 14
                retMsg = My.Resources.rs_ErrMsg14
            Case 15
                retMsg = My.Resources.rs_ErrMsg15
            Case 16
                retMsg = My.Resources.rs_ErrMsg16
            Case 17
                retMsg = My.Resources.rs_ErrMsg17
            Case 18
                retMsg = My.Resources.rs_ErrMsg18
            Case 19
                retMsg = My.Resources.rs_ErrMsg19
            Case 20
                retMsg = My.Resources.rs_ErrMsg20
            Case 21
                retMsg = My.Resources.rs_ErrMsg21
            Case 22
                retMsg = My.Resources.rs_ErrMsg22
            Case 23
                retMsg = My.Resources.rs_ErrMsg23
            Case 24
                retMsg = My.Resources.rs_ErrMsg24
            Case 25
                retMsg = My.Resources.rs_ErrMsg25
            Case 26
                retMsg = My.Resources.rs_ErrMsg26
            Case 100
                retMsg = My.Resources.rs_ErrMsg100
            Case 101
                retMsg = My.Resources.rs_ErrMsg101
            Case 10000
                ' Code 10000 prefers the message captured by the last caught general exception,
                ' using the generic resource only when none was stored.
                If _lastErrorMessage = String.Empty Then
                    retMsg = My.Resources.rs_ErrMsg10000
                Else
                    retMsg = _lastErrorMessage
                End If
        End Select
        Return retMsg
    End Function

    ''' <summary>
    ''' 修正履歴DBに接続を行う
    ''' </summary>
    ''' <returns>0:成功,それ以外:エラーコード </returns>
    Public Function OpenHistory() As Integer
        Dim retValue As Integer = 0

        Try
            ' With no history file name given, if DBname has 6 characters or fewer,
            ' HistoryFileName keeps its earlier value (Nothing on the first call), and the
            ' connection string is built from that.
            If HistoryDBNameGiven <> "" Then
                HistoryFileName = HistoryDBNameGiven
            Else
                SetHistoryFileName()
            End If
            ' Uses the same format and password as the main database, so both files must share
            ' that password.
            HistoryConnectionString = String.Format(ConnectionFormat, HistoryFileName, Password)

            HistoryConnection = New SQLite.SQLiteConnection(HistoryConnectionString)

            HistoryConnection.Open()

            HistoryCommand = New SQLite.SQLiteCommand(HistoryConnection)

            ' _succeeded is shared with the main connection, so a successful OpenHistory also
            ' marks the main transaction for commit in Close.
            _succeeded = True

        Catch ex As SQLiteException
            retValue = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            retValue = 10000
        End Try
        Return retValue
    End Function

    ''' <summary>
    ''' 接続をクローズする
    ''' </summary>
    ''' <returns>0:成功,それ以外:エラーコード </returns>
    Public Function CloseHistory() As Integer
        Dim retValue As Integer = 0
        Try
            ' If OpenHistory never ran, HistoryConnection is Nothing and the resulting exception
            ' is reported as code 10000.
            If HistoryConnection.State = ConnectionState.Open Then
                HistoryConnection.Close()
            End If
        Catch ex As SQLiteException
            retValue = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            retValue = 10000
        End Try

        'コマンド解放
        Try
            ' Errors here are swallowed so that a missing command cannot replace the close result.
            HistoryCommand.Dispose()
        Catch ex As Exception
        End Try

        Return retValue
    End Function

    ''' <summary>
    ''' データベースの接続を行います
    ''' </summary>
    ''' <returns>0:成功,それ以外:エラーコード </returns>
    Public Function Open() As Integer
        Dim retValue As Integer = 0

        Try
            ' An already open connection is reused and 0 returned without starting a new
            ' transaction.
            If Connection Is Nothing = False Then
                If Connection.State = ConnectionState.Open Then
                    Return 0
                End If
            End If

            ConnectionString = String.Format(ConnectionFormat, DBname, Password)

            Connection = New SQLite.SQLiteConnection(ConnectionString)
            Connection.Open()
            _command = New SQLite.SQLiteCommand()
            _command.Connection = Connection

            '前回コマンドが完了していない場合しないとエラーになる
            _command.Transaction = Connection.BeginTransaction()

            ' Close commits when this flag is True and rolls back otherwise.
            _succeeded = True

        Catch ex As SQLiteException
            retValue = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ' Returns the same code 10000 directly instead of going through retValue.
            Return 10000
        End Try

        Return retValue
    End Function

    ''' <summary>
    ''' DBの切断を行います
    ''' </summary>
    ''' <returns>0:成功,それ以外:エラーコード </returns>
    Public Function Close() As Integer
        Dim retValue As Integer = 0

        Try
            ' Commit or rollback happens only while the connection is open, and both go through
            ' the transaction set on _command by Open or BeginTransaction.
            If Connection.State = ConnectionState.Open Then
                If _succeeded = True Then
                    _command.Transaction.Commit()
                Else
                    _command.Transaction.Rollback()
                End If
                Connection.Close()
            End If
        Catch ex As SQLiteException
            retValue = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            retValue = 10000
        End Try

        ' コマンド解放
        Try
            ' Dispose errors are ignored so the code from the close step is what the caller sees.
            _command.Dispose()
        Catch ex As Exception
        End Try

        Return retValue

    End Function

    ''' <summary>
    ''' Runs the statement held in the CommandTransactionCommit resource on the shared command;
    ''' _command is used before the Try, so Open must have run first.
    ''' </summary>
    Public Function VACUUM() As Integer
        Dim retValue As Integer = 0
        Dim sqlString As String = My.Resources.CommandTransactionCommit

        _command.CommandText = sqlString
        Try
            _command.ExecuteNonQuery()
        Catch ex As SQLiteException
            retValue = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            retValue = 10000
        End Try

        Return retValue

    End Function

    ''' <summary>
    ''' whereinfo is appended directly after the table name, so it must carry its own separator and
    ''' keyword. Any error gives 0, so 0 covers both an empty table and a failed query.
    ''' </summary>
    Public Function GetRecordNumber(ByVal tblName As String, Optional ByVal whereinfo As String = "") As Integer
        Dim sqlString As String
        If whereinfo = "" Then
            sqlString = My.Resources.CommandSelectCount + tblName
        Else
            sqlString = My.Resources.CommandSelectCount + tblName + whereinfo
        End If
        Dim count As Integer
        Try
            _command.CommandText = sqlString
            count = CInt(_command.ExecuteScalar())
        Catch ex As Exception
            count = 0
        End Try
        Return count
    End Function


#End Region

#Region "アプリケーション専用関数"

    ''' <summary>
    ''' データベース接続文字列の宣言と成形
    ''' </summary>
    Private Sub LoadTableNames()
        ' Loads the connection settings from resources and sets AutoAccess, which makes DropTable
        ' open and close the connection itself.
        Password = My.Resources.DBPassword
        ConnectionFormat = My.Resources.ConnectStringFormat
        AutoAccess = True
        _lastErrorMessage = String.Empty
        ' The array grows by one slot per name. For three names, index ends at 2 and TableCount is
        ' 3; with no names TableCount is 0 and TableNames is left untouched.
        Dim index As Integer = -1
        For Each tableName As String In BasicTool.BuildItemList(False)
            index = index + 1
            ReDim Preserve TableNames(index)
            TableNames(index) = tableName
        Next
        TableCount = index + 1
    End Sub

    Private Sub SetHistoryFileName()
        ' Drops the last 6 characters of DBname and appends the history name resource; for a
        ' 10-character name the first 4 characters are kept.
        Dim nameLength As Integer = DBname.Length - 6
        If nameLength > 0 And nameLength <= DBname.Length Then
            Dim baseName As String = Left(DBname, nameLength)
            HistoryFileName = baseName + My.Resources.HistoryDBName
        End If
    End Sub

    ''' <summary>
    ''' Same 6-character cut as SetHistoryFileName but with a different suffix resource; names of 6
    ''' characters or fewer give an empty string.
    ''' </summary>
    Private Function BuildHistoryName(ByVal fileName As String) As String
        Dim nameLength As Integer
        Dim result As String = ""
        nameLength = fileName.Length - 6
        If nameLength > 0 And nameLength <= fileName.Length Then
            result = Left(fileName, nameLength) + My.Resources.HistoryNameSuffix
        End If
        Return result
    End Function

    ''' <summary>
    ''' Cuts 7 characters instead of 6, so names of 7 characters or fewer give an empty string.
    ''' </summary>
    Private Function BuildBackupName(ByVal fileName As String) As String
        Dim nameLength As Integer
        Dim result As String = ""
        nameLength = fileName.Length - 7
        If nameLength > 0 And nameLength <= fileName.Length Then
            result = Left(fileName, nameLength) + My.Resources.BackupNameSuffix
        End If
        Return result
    End Function

    ''' <summary>
    ''' Replaces the transaction on _command with a new one on Connection, reporting failures with
    ''' the same code scheme as Open.
    ''' </summary>
    Private Function BeginTransaction() As Integer
        Dim retValue As Integer = 0
        Try
            _command.Transaction = Connection.BeginTransaction()
        Catch ex As SQLiteException
            retValue = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            retValue = 10000
        End Try
        Return retValue
    End Function

    ''' <summary>
    ''' Commits whichever transaction _command currently holds, whether from Open or from
    ''' BeginTransaction.
    ''' </summary>
    Private Function CommitTransaction() As Integer
        Dim retValue As Integer = 0
        Try
            _command.Transaction.Commit()
        Catch ex As SQLiteException
            retValue = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            retValue = 10000
        End Try
        Return retValue
    End Function

    Private Function RollbackTransaction() As Integer
        Dim retValue As Integer = 0
        Try
            _command.Transaction.Rollback()
        Catch ex As SQLiteException
            retValue = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            retValue = 10000
        End Try
        Return retValue
    End Function

    Private Sub DisposeConnection()
        Connection.Dispose()
    End Sub

    ''' <summary>
    ''' With AutoAccess on, the call is wrapped in Open and Close. Close then ends the connection
    ''' even if it was already open before the call, committing or rolling back per _succeeded.
    ''' </summary>
    Friend Function DropTable(ByVal tableName As String) As Boolean
        Dim sqlString As String
        Dim result As Boolean = True
        If AutoAccess Then
            Open()
        End If
        sqlString = My.Resources.CommandDropTable + tableName
        Try
            _command.CommandText = sqlString
            ' The result turns False when either statement reports a nonzero affected count or
            ' throws.
            If _command.ExecuteNonQuery() <> 0 Then
                result = False
            End If
            _command.CommandText = My.Resources.CommandTransactionCommit
            If _command.ExecuteNonQuery() <> 0 Then
                result = False
            End If
        Catch ex As Exception
            result = False
        End Try
        If AutoAccess Then
            Close()
        End If
        Return result
    End Function

    Private Function DeleteFrom(ByVal tableName As String) As Boolean
        Dim sqlString As String
        Dim result As Boolean = True
        sqlString = My.Resources.CommandDeleteFrom + tableName
        Try
            _command.CommandText = sqlString
            ' Succeeds only when at least one row is removed, so an already empty table yields
            ' False.
            If _command.ExecuteNonQuery() <= 0 Then
                result = False
            End If
        Catch ex As Exception
            result = False
        End Try
        Return result
    End Function

    Private Function UpdateField(ByVal tableName As String, ByVal setText As String) As Boolean
        Dim sqlString As String
        Dim result As Boolean = True
        sqlString = My.Resources.CommandUpdate + tableName + My.Resources.CommandUpdateSetAll + setText
        Try
            _command.CommandText = sqlString
            ' The test here is the reverse of DeleteFrom: True only when the statement reports
            ' zero affected rows.
            If _command.ExecuteNonQuery() <> 0 Then
                result = False
            End If
        Catch ex As Exception
            result = False
        End Try
        Return result
    End Function

    Private Function DeleteWhere(ByVal tableName As String, ByVal whereText As String) As Boolean
        Dim sqlString As String
        Dim result As Boolean = True
        sqlString = My.Resources.CommandDeleteFrom + tableName + My.Resources.CommandWhere + whereText
        Try
            _command.CommandText = sqlString
            ' As with DeleteFrom, True requires at least one matching row to be deleted.
            If _command.ExecuteNonQuery() <= 0 Then
                result = False
            End If
        Catch ex As Exception
            result = False
        End Try
        Return result
    End Function

    Private Function UpdateRecord(ByVal tableName As String, ByVal setText As String, ByVal whereText As String) As Boolean
        Dim sqlString As String
        Dim result As Boolean = True
        sqlString = My.Resources.CommandUpdateRecord + tableName + My.Resources.CommandUpdateRecordSet + setText + My.Resources.CommandWhere + whereText
        Try
            _command.CommandText = sqlString
            ' True requires at least one row to be reported as updated.
            If _command.ExecuteNonQuery() <= 0 Then
                result = False
            End If
        Catch ex As Exception
            result = False
        End Try
        Return result
    End Function

    Private Function UpdateFieldWhere(ByVal tableName As String, ByVal setText As String, ByVal whereText As String) As Boolean
        Dim sqlString As String
        Dim result As Boolean = True
        sqlString = My.Resources.CommandUpdate + tableName + My.Resources.CommandSet + setText + My.Resources.CommandWhereClause + whereText
        Try
            _command.CommandText = sqlString
            ' True only when zero affected rows are reported, matching UpdateField.
            If _command.ExecuteNonQuery() <> 0 Then
                result = False
            End If
        Catch ex As Exception
            result = False
        End Try
        Return result
    End Function

    Private Function ExecuteStatement(ByVal sqlString As String) As Boolean
        Dim result As Boolean = True
        Try
            _command.CommandText = sqlString
            ' True only when ExecuteNonQuery reports 0, so statements that report affected rows
            ' come back False.
            If _command.ExecuteNonQuery() <> 0 Then
                result = False
            End If
        Catch ex As Exception
            result = False
        End Try
        Return result
    End Function

    Private Function UpdateColumn(ByVal tableName As String, ByVal columnName As String, ByVal value As String) As Boolean
        Dim sqlString As String
        Dim result As Boolean = True
        ' value is concatenated as given, so any quoting it needs must already be in the string.
        sqlString = My.Resources.CommandUpdate + tableName + My.Resources.CommandSetColumn + columnName + My.Resources.CommandColumnValue + value
        Try
            _command.CommandText = sqlString
            If _command.ExecuteNonQuery() <> 0 Then
                result = False
            End If
        Catch ex As Exception
            result = False
        End Try
        Return result
    End Function

    Private Function RecordExists(ByVal tableName As String, ByVal value As String) As Boolean
        Dim found As Boolean = False
        Dim sqlString As String = My.Resources.CommandSelectFrom + tableName + My.Resources.CommandSelectSuffix
        Dim reader As SQLite.SQLiteDataReader = Nothing
        Try
            _command.CommandText = sqlString
            reader = _command.ExecuteReader()
            ' The loop leaves by Exit Do when the reader reports no rows or when a match is found;
            ' any exception leaves found False, and Finally closes the reader.
            Do
                reader.Read()
                If Not reader.HasRows Then
                    Exit Do
                End If
                For i As Integer = 0 To reader.FieldCount - 1
                    If Not reader.IsDBNull(i) Then
                        Dim columnName As String = reader.GetName(i)
                        ' Only the column named by ColumnKeyName is compared, after a CStr
                        ' conversion, and null values are skipped by the check above.
                        If columnName = My.Resources.ColumnKeyName AndAlso CStr(reader(My.Resources.ColumnKeyName)) = value Then
                            found = True
                            Exit Do
                        End If
                    End If
                Next
            Loop
            reader.Close()
        Catch ex As Exception
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        Return found
    End Function

    ''' <summary>
    ''' The caller owns the returned open reader and must close it; Nothing signals that the command
    ''' failed.
    ''' </summary>
    Private Function ExecuteReader(ByVal sqlString As String) As SQLite.SQLiteDataReader
        Dim reader As SQLite.SQLiteDataReader
        Try
            _command.CommandText = sqlString
            reader = _command.ExecuteReader()
        Catch ex As Exception
            reader = Nothing
        End Try
        Return reader
    End Function

    ''' <summary>
    ''' Runs on HistoryCommand, so OpenHistory must have succeeded first. The first query runs
    ''' outside the Try, so its exceptions reach the caller.
    ''' </summary>
    Private Function CountRecords(ByVal tableName As String, Optional ByVal whereinfo As String = "") As Integer
        Dim result As Integer
        Dim sqlString As String = My.Resources.CommandTableExists + tableName + My.Resources.CommandQuoteEnd
        HistoryCommand.CommandText = sqlString
        Dim count As Integer = CInt(HistoryCommand.ExecuteScalar())
        ' A non-positive result from the table check returns 0 without querying the table;
        ' otherwise the count query follows, with whereinfo appended as in GetRecordNumber.
        If count <= 0 Then
            result = 0
        Else
            If whereinfo = "" Then
                sqlString = My.Resources.CommandSelectCount + tableName
            Else
                sqlString = My.Resources.CommandSelectCount + tableName + whereinfo
            End If
            Try
                HistoryCommand.CommandText = sqlString
                count = CInt(HistoryCommand.ExecuteScalar())
            Catch ex As Exception
                count = 0
            End Try
            result = count
        End If
        Return result
    End Function

#End Region
End Class
