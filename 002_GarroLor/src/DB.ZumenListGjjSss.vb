' Loads one drawing-list settings record by integer key from a SQLite table into a settings
' structure. One reader handles the GJJ layout and one the SSS layout, and each can read either
' the normal or the reversed table. Both build a select-all query, run it on the class's shared
' _command, take the first returned row and copy every non-null column whose name they recognise
' into a freshly created structure. Both return 0 when a row is read, 10000 when there is no row
' or a non-SQLite exception, and the SQLite error code otherwise.
Option Strict Off
Option Explicit On
Imports SCraft

Partial Public Class DB


#Region "図面リスト設定関連"

#Region "図面リスト設定参照関連"

    ''' <summary>
    ''' 図面リスト設定取得 (GJJ)
    ''' </summary>
    ''' <param name="key">検索キー</param>
    ''' <param name="zumen">Structure</param>
    ''' <param name="isReversed">True で反転中のテーブルを参照</param>
    ''' <returns>0:ok 10000:unmatch・例外 その他:SQLiteエラーコード</returns>
    ''' <remarks></remarks>
    Private Function ReadGjjxZumen(ByVal key As Integer, ByRef zumen As FileFormat.EstZumenListGJJxStructure, ByVal isReversed As Boolean) As Integer

        ' Starts as 0 for success; only the no-row, SQLite-error and general-exception paths
        ' replace it.
        Dim result = 0
        Dim sql As String
        Dim whereClause As String
        Dim reader As SQLite.SQLiteDataReader = Nothing
        Dim tableName As String
        Dim found As Boolean = False
        ' The structure is reset before any query, so every return path hands back a structure; on
        ' failure or a missing row the caller gets default field values, not whatever it passed
        ' in.
        zumen = New FileFormat.EstZumenListGJJxStructure

        ' The isReversed flag only switches the table name; the key lookup and the column mapping
        ' are the same for both tables.
        If isReversed Then
            tableName = Queries.SqlQueryText.TableZumenListGjjReversed
        Else
            tableName = Queries.SqlQueryText.TableZumenListGjj
        End If

        whereClause = Queries.SqlQueryText.SqlWhereKey() & key
        ' The query is the select-all prefix, then the table name, then the where clause; with
        ' isReversed False and key 5 it is SqlSelectAllFrom & TableZumenListGjj & SqlWhereKey() &
        ' "5".
        sql = Queries.SqlQueryText.SqlSelectAllFrom & tableName & whereClause
        Try
            ' _command is a field shared by the class, so this overwrites whatever command text it
            ' last held.
            _command.CommandText = sql
            reader = _command.ExecuteReader()
            ' The return value of Read is not used; HasRows on the next line decides whether a row
            ' exists, and only this first row is mapped, even if the key matches several rows.
            reader.Read()
            If reader.HasRows() = True Then
                ' Columns are matched by name, not position, so the table's column order does not
                ' matter, and any column with no Case below is skipped.
                For i = 0 To reader.FieldCount - 1
                    ' A NULL column is skipped, which leaves the default from the New above in
                    ' that field.
                    If Not reader.IsDBNull(i) Then
                        Dim columnName As String = reader.GetName(i)
                        Select Case columnName
                            Case Queries.SqlQueryText.ColTitle
                                ' With Option Strict Off, each assignment converts the untyped
                                ' column value to the field's type at run time; a value that
                                ' cannot be converted throws, lands in the general Catch and
                                ' yields 10000.
                                zumen.Title = reader(Queries.SqlQueryText.ColTitle)
                            Case Queries.SqlQueryText.ColScale
                                zumen.Scale = reader(Queries.SqlQueryText.ColScale)
                            Case Queries.SqlQueryText.ColWakuWidth1
                                zumen.WakuWidth1 = reader(Queries.SqlQueryText.ColWakuWidth1)
                            Case Queries.SqlQueryText.ColWakuWidth2
                                zumen.WakuWidth2 = reader(Queries.SqlQueryText.ColWakuWidth2)
                            Case Queries.SqlQueryText.ColWakuHeight1
                                zumen.WakuHeight1 = reader(Queries.SqlQueryText.ColWakuHeight1)
                            Case Queries.SqlQueryText.ColWakuHeight2
                                zumen.WakuHeight2 = reader(Queries.SqlQueryText.ColWakuHeight2)
                            Case Queries.SqlQueryText.ColWakuHeight3
                                zumen.WakuHeight3 = reader(Queries.SqlQueryText.ColWakuHeight3)
                            Case Queries.SqlQueryText.ColItem1OnOff1
                                zumen.Item1OnOff1 = reader(Queries.SqlQueryText.ColItem1OnOff1)
                            Case Queries.SqlQueryText.ColItem1OnOff2
                                zumen.Item1OnOff2 = reader(Queries.SqlQueryText.ColItem1OnOff2)
                            Case Queries.SqlQueryText.ColItem1OnOff3
                                zumen.Item1OnOff3 = reader(Queries.SqlQueryText.ColItem1OnOff3)
                            Case Queries.SqlQueryText.ColItem1OnOff4
                                zumen.Item1OnOff4 = reader(Queries.SqlQueryText.ColItem1OnOff4)
                            Case Queries.SqlQueryText.ColItem1OnOff5
                                zumen.Item1OnOff5 = reader(Queries.SqlQueryText.ColItem1OnOff5)
                            Case Queries.SqlQueryText.ColItem1OnOff6
                                zumen.Item1OnOff6 = reader(Queries.SqlQueryText.ColItem1OnOff6)
                            Case Queries.SqlQueryText.ColItem1OnOff7
                                zumen.Item1OnOff7 = reader(Queries.SqlQueryText.ColItem1OnOff7)
                            Case Queries.SqlQueryText.ColItem1OnOff8
                                zumen.Item1OnOff8 = reader(Queries.SqlQueryText.ColItem1OnOff8)
                            Case Queries.SqlQueryText.ColItem1OnOff9
                                zumen.Item1OnOff9 = reader(Queries.SqlQueryText.ColItem1OnOff9)
                            Case Queries.SqlQueryText.ColItem1Order1
                                zumen.Item1Order1 = reader(Queries.SqlQueryText.ColItem1Order1)
                            Case Queries.SqlQueryText.ColItem1Order2
                                zumen.Item1Order2 = reader(Queries.SqlQueryText.ColItem1Order2)
                            Case Queries.SqlQueryText.ColItem1Order3
                                zumen.Item1Order3 = reader(Queries.SqlQueryText.ColItem1Order3)
                            Case Queries.SqlQueryText.ColItem1Order4
                                zumen.Item1Order4 = reader(Queries.SqlQueryText.ColItem1Order4)
                            Case Queries.SqlQueryText.ColItem1Order5
                                zumen.Item1Order5 = reader(Queries.SqlQueryText.ColItem1Order5)
                            Case Queries.SqlQueryText.ColItem1Order6
                                zumen.Item1Order6 = reader(Queries.SqlQueryText.ColItem1Order6)
                            Case Queries.SqlQueryText.ColItem1Order7
                                zumen.Item1Order7 = reader(Queries.SqlQueryText.ColItem1Order7)
                            Case Queries.SqlQueryText.ColItem1Order8
                                zumen.Item1Order8 = reader(Queries.SqlQueryText.ColItem1Order8)
                            Case Queries.SqlQueryText.ColItem1Order9
                                zumen.Item1Order9 = reader(Queries.SqlQueryText.ColItem1Order9)
                            Case Queries.SqlQueryText.ColItemText1
                                zumen.ItemText1 = reader(Queries.SqlQueryText.ColItemText1)
                            Case Queries.SqlQueryText.ColItemText2
                                zumen.ItemText2 = reader(Queries.SqlQueryText.ColItemText2)
                            Case Queries.SqlQueryText.ColItemText3
                                zumen.ItemText3 = reader(Queries.SqlQueryText.ColItemText3)
                            Case Queries.SqlQueryText.ColItemText4
                                zumen.ItemText4 = reader(Queries.SqlQueryText.ColItemText4)
                            Case Queries.SqlQueryText.ColItemText5
                                zumen.ItemText5 = reader(Queries.SqlQueryText.ColItemText5)
                            Case Queries.SqlQueryText.ColItemText6
                                zumen.ItemText6 = reader(Queries.SqlQueryText.ColItemText6)
                            Case Queries.SqlQueryText.ColItemText7
                                zumen.ItemText7 = reader(Queries.SqlQueryText.ColItemText7)
                            Case Queries.SqlQueryText.ColItemText8
                                zumen.ItemText8 = reader(Queries.SqlQueryText.ColItemText8)
                            Case Queries.SqlQueryText.ColItemText9
                                zumen.ItemText9 = reader(Queries.SqlQueryText.ColItemText9)
                            Case Queries.SqlQueryText.ColItemText10
                                zumen.ItemText10 = reader(Queries.SqlQueryText.ColItemText10)
                            Case Queries.SqlQueryText.ColItemText11
                                zumen.ItemText11 = reader(Queries.SqlQueryText.ColItemText11)
                            Case Queries.SqlQueryText.ColItemText12
                                zumen.ItemText12 = reader(Queries.SqlQueryText.ColItemText12)
                            Case Queries.SqlQueryText.ColItemText13
                                zumen.ItemText13 = reader(Queries.SqlQueryText.ColItemText13)
                            Case Queries.SqlQueryText.ColItemText14
                                zumen.ItemText14 = reader(Queries.SqlQueryText.ColItemText14)
                            Case Queries.SqlQueryText.ColDanMsize
                                zumen.DanMsize = reader(Queries.SqlQueryText.ColDanMsize)
                            Case Queries.SqlQueryText.ColAutoCalcSize
                                zumen.AutoCalcSize = reader(Queries.SqlQueryText.ColAutoCalcSize)
                        End Select
                    End If
                Next
                ' Set only after the column loop finishes, so a row whose columns are all NULL
                ' still counts as found and returns 0.
                found = True
            End If
            ' Closed here on the normal path; the Finally covers the case where an exception left
            ' the reader open.
            reader.Close()
            ' A key with no matching row leaves found False and reports 10000, the same code used
            ' for general exceptions.
            If found = False Then
                result = 10000
            End If
        Catch sqlEx As SQLite.SQLiteException
            ' A SQLite failure returns the exception's ErrorCode as is and does not write
            ' _lastErrorMessage.
            result = sqlEx.ErrorCode
        Catch ex As Exception
            ' Only this path records a message, and a successful call does not clear it, so it may
            ' still hold text from an earlier failure.
            _lastErrorMessage = ex.Message
            result = 10000
        Finally
            ' Handles both a reader that was never created because ExecuteReader threw and one
            ' already closed on the normal path.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        ' The caller must check this code before using zumen, which holds only defaults whenever
        ' the result is non-zero.
        Return result

    End Function

    ''' <summary>
    ''' 図面リスト設定取得 (SSS)
    ''' </summary>
    ''' <param name="key">検索キー</param>
    ''' <param name="zumen">Structure</param>
    ''' <param name="isReversed">True で反転中のテーブルを参照</param>
    ''' <returns>0:ok 10000:unmatch・例外 その他:SQLiteエラーコード</returns>
    ''' <remarks></remarks>
    Private Function ReadSssxZumen(ByVal key As Integer, ByRef zumen As FileFormat.EstZumenListSSSxStructure, ByVal isReversed As Boolean) As Integer

        ' Uses the same result codes as ReadGjjxZumen: 0, 10000, or a SQLite error code.
        Dim result = 0
        Dim sql As String
        Dim whereClause As String
        Dim reader As SQLite.SQLiteDataReader = Nothing
        Dim tableName As String
        Dim found As Boolean = False
        ' The structure is reset first, as in the GJJ reader, so a failure returns a default SSS
        ' structure.
        zumen = New FileFormat.EstZumenListSSSxStructure

        ' Chooses between the normal and reversed SSS tables; everything after this is shared by
        ' both.
        If isReversed Then
            tableName = Queries.SqlQueryText.TableZumenListSssReversed
        Else
            tableName = Queries.SqlQueryText.TableZumenListSss
        End If

        whereClause = Queries.SqlQueryText.SqlWhereKey() & key
        ' For example, key 12 with isReversed True produces SqlSelectAllFrom &
        ' TableZumenListSssReversed & SqlWhereKey() & "12".
        sql = Queries.SqlQueryText.SqlSelectAllFrom & tableName & whereClause
        Try
            ' This also overwrites the shared _command text, as the GJJ reader does.
            _command.CommandText = sql
            reader = _command.ExecuteReader()
            ' As in the GJJ reader, only the first row is read, and HasRows decides the found
            ' case.
            reader.Read()
            If reader.HasRows() = True Then
                For i = 0 To reader.FieldCount - 1
                    If Not reader.IsDBNull(i) Then
                        Dim columnName As String = reader.GetName(i)
                        ' The SSS mapping differs from GJJ: it has WakuWidth3 and WakuWidth4 and
                        ' only ItemText1 to ItemText11, with no Scale, Item1OnOff, Item1Order,
                        ' DanMsize or AutoCalcSize cases, so any such columns in the table are
                        ' ignored.
                        Select Case columnName
                            Case Queries.SqlQueryText.ColTitle
                                ' The same run-time conversion applies here: a column value that
                                ' does not fit its field throws and ends in result 10000.
                                zumen.Title = reader(Queries.SqlQueryText.ColTitle)
                            Case Queries.SqlQueryText.ColWakuWidth1
                                zumen.WakuWidth1 = reader(Queries.SqlQueryText.ColWakuWidth1)
                            Case Queries.SqlQueryText.ColWakuWidth2
                                zumen.WakuWidth2 = reader(Queries.SqlQueryText.ColWakuWidth2)
                            Case Queries.SqlQueryText.ColWakuWidth3
                                zumen.WakuWidth3 = reader(Queries.SqlQueryText.ColWakuWidth3)
                            Case Queries.SqlQueryText.ColWakuWidth4
                                zumen.WakuWidth4 = reader(Queries.SqlQueryText.ColWakuWidth4)
                            Case Queries.SqlQueryText.ColWakuHeight1
                                zumen.WakuHeight1 = reader(Queries.SqlQueryText.ColWakuHeight1)
                            Case Queries.SqlQueryText.ColWakuHeight2
                                zumen.WakuHeight2 = reader(Queries.SqlQueryText.ColWakuHeight2)
                            Case Queries.SqlQueryText.ColItemText1
                                zumen.ItemText1 = reader(Queries.SqlQueryText.ColItemText1)
                            Case Queries.SqlQueryText.ColItemText2
                                zumen.ItemText2 = reader(Queries.SqlQueryText.ColItemText2)
                            Case Queries.SqlQueryText.ColItemText3
                                zumen.ItemText3 = reader(Queries.SqlQueryText.ColItemText3)
                            Case Queries.SqlQueryText.ColItemText4
                                zumen.ItemText4 = reader(Queries.SqlQueryText.ColItemText4)
                            Case Queries.SqlQueryText.ColItemText5
                                zumen.ItemText5 = reader(Queries.SqlQueryText.ColItemText5)
                            Case Queries.SqlQueryText.ColItemText6
                                zumen.ItemText6 = reader(Queries.SqlQueryText.ColItemText6)
                            Case Queries.SqlQueryText.ColItemText7
                                zumen.ItemText7 = reader(Queries.SqlQueryText.ColItemText7)
                            Case Queries.SqlQueryText.ColItemText8
                                zumen.ItemText8 = reader(Queries.SqlQueryText.ColItemText8)
                            Case Queries.SqlQueryText.ColItemText9
                                zumen.ItemText9 = reader(Queries.SqlQueryText.ColItemText9)
                            Case Queries.SqlQueryText.ColItemText10
                                zumen.ItemText10 = reader(Queries.SqlQueryText.ColItemText10)
                            Case Queries.SqlQueryText.ColItemText11
                                zumen.ItemText11 = reader(Queries.SqlQueryText.ColItemText11)
                        End Select
                    End If
                Next
                ' Reached for any returned row, even one with every column NULL.
                found = True
            End If
            reader.Close()
            ' A missing key gives 10000, which the return code alone cannot tell apart from a
            ' general exception.
            If found = False Then
                result = 10000
            End If
        Catch sqlEx As SQLite.SQLiteException
            ' The SQLite error code passes straight through, and _lastErrorMessage stays as it
            ' was.
            result = sqlEx.ErrorCode
        Catch ex As Exception
            ' This is the only path in the SSS reader that records a message.
            _lastErrorMessage = ex.Message
            result = 10000
        Finally
            ' Closes a reader left open by an exception after ExecuteReader succeeded.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        ' A non-zero result means zumen holds only its default values.
        Return result

    End Function


#End Region

#End Region

End Class
