' Reads and writes a SQLite table through the connection and command shared by DB. ReadTblBldStd
' opens the connection when AutoAccess is set and returns early if the table has no records.
' Otherwise it runs the table's read query and passes each row's three text fields to
' SetFieldByKey to fill the structure. TryExecuteBatch sends the table, index and three detector
' creation statements as one command, and SaveRecord inserts one row through named parameters.
' Read and insert failures come back as codes: the SQLite error code, or 10000 for any other
' exception, with _succeeded set to False.
Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Data.SQLite

Partial Public Class DB


    ''' <summary>
    ''' ベース別室構成テーブルおよび検出器配置テーブルから、１レコードの読込を行う関数
    ''' </summary>
    ''' <param name="rdata">ベース別室構成テーブルおよび検出器配置テーブルから１レコードを除いたデータから構成された構造体</param>
    ''' <returns>読込実施=0、エラーコード=読込中にエラー発生時</returns>
    ''' <remarks></remarks>
    Public Function ReadTblBldStd(ByRef rdata As FileFormat.BLDSTDxStructure) As Integer

        Dim sql As String
        Dim er As Integer = 0
        Dim i As Integer
        Dim ver As String
        Dim bn As String = ""
        Dim dn As String = ""

        ' rdata is replaced before anything else, so the caller gets a fresh structure back when
        ' the table is empty or the read fails.
        rdata = New FileFormat.BLDSTDxStructure

        ' Falls back to BasicTool.TableFile when the database name is empty or does not contain
        ' the expected table file name.
        If DBname = "" Or Not DBname.Contains(_DF.TableFile) Then DBname = BasicTool.TableFile

        If AutoAccess Then Open()

        ' An empty table returns 0, the same code as a successful read, so a caller cannot tell
        ' the two apart by the result.
        If Me.GetRecordNumber(_DT.TableName, "") < 1 Then
            If AutoAccess Then Close()
            Return 0
        End If

        sql = _DT.SQLRead

        Dim dr As SQLiteDataReader = Nothing
        Try
            _command.CommandText = sql
            dr = _command.ExecuteReader

            ' Every row overwrites rdata, so the last row read wins. bn, dn and ver are cleared
            ' at the start of each row, so a null field goes to SetFieldByKey as an empty string.
            Do
                If Not dr.Read() Then
                    Exit Do
                Else
                    bn = ""
                    dn = ""
                    ver = ""
                    ' Columns are matched by name rather than position, so their order in the
                    ' query does not matter, and any column other than the three named ones is
                    ' ignored.
                    For i = 0 To dr.FieldCount - 1
                        If Not dr.IsDBNull(i) Then
                            Select Case dr.GetName(i)
                                Case _DT.Field(_DT.iBldName)
                                    bn = dr.Item(_DT.Field(_DT.iBldName))
                                Case _DT.Field(_DT.iDataName)
                                    dn = dr.Item(_DT.Field(_DT.iDataName))
                                Case _DT.Field(_DT.iVersion)
                                    ver = dr.Item(_DT.Field(_DT.iVersion))
                            End Select
                        End If
                    Next i
                    '1レコード読込完了
                    Call SetFieldByKey(bn, dn, ver, rdata)

                End If
            Loop

            dr.Close()
        Catch ex As SQLiteException
            er = ex.ErrorCode
            _succeeded = False
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ' 10000 marks a non-SQLite failure; only this branch keeps the message in
            ' _lastErrorMessage, while the SQLite branch keeps just the code.
            er = 10000
            _succeeded = False
        Finally
            ' Closes the reader when an exception skipped the Close inside the Try.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try

        ' This runs after the Try, so with AutoAccess the connection is closed on success and on
        ' error alike.
        If AutoAccess Then Close()

        Return er

    End Function

    ''' <summary>
    ''' テーブルを作成する関数 
    ''' </summary>
    ''' <returns>作成成功=True</returns>
    ''' <remarks></remarks>
    Private Function TryExecuteBatch() As Boolean

        Dim sql As String
        Dim er As Boolean = True

        ' All five statements are joined into one command text and run by a single
        ' ExecuteNonQuery.
        sql = _DT.SQLCreateTable
        sql &= _DT.SQLCreateIX
        sql &= _DT.SQLCreateDetPath
        sql &= _DT.SQLCreateDetHor
        sql &= _DT.SQLCreateDetVer

        Try

            _command.CommandText = sql
            If _command.ExecuteNonQuery() < 0 Then DeleteFrom(_DT.TableName)

        Catch ex As Exception
            ' Any exception, including one from DeleteFrom, makes the function return False.
            er = False
        End Try

        Return er

    End Function

    ''' <summary>
    ''' レコードを追加する関数
    ''' </summary>
    ''' <returns>追加成功=0、エラーコード=追加中にエラー発生時</returns>
    Private Function SaveRecord(ByVal bn As String, ByVal dn As String, ByVal Version As String, ByVal TD As String) As Integer

        Dim sql As String
        Dim er As Integer

        sql = _DT.SQLAddRecord

        Try
            _command.Parameters.Add(_DT.Field(_DT.iBldName), DbType.String).Value = bn
            _command.Parameters.Add(_DT.Field(_DT.iDataName), DbType.String).Value = dn
            _command.Parameters.Add(_DT.Field(_DT.iVersion), DbType.String).Value = Version
            _command.Parameters.Add(_DT.Field(_DT.iSaveDate), DbType.String).Value = TD

            _command.CommandText = sql
            ' ExecuteNonQuery returns the number of rows changed; for example 1 becomes the
            ' success code 0, while 0 rows becomes error 8.
            er = _command.ExecuteNonQuery()
            If er > 0 Then
                er = 0
            Else
                _succeeded = False
                er = 8
            End If

        Catch ex As SQLiteException
            er = ex.ErrorCode
            _succeeded = False
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            er = 10000
            _succeeded = False
        End Try

        Return er

    End Function

End Class
