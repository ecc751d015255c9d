' Writes the rows of an array of FileFormat.SakuzuTableMgrxStructure into one SQLite table, and
' deletes records by name from groups of related tables, as part of the partial DB class.
' WriteSakuzuTableMgr first makes sure the table exists through EnsureTable. It then inserts one
' parameterized row per array element from index 1, and calls SaveHeaderInfo only when every row
' succeeded. Each RemoveTable_ method looks up a numeric ID by name with Table_SerchID, then runs
' DeleteWhere with that ID against a 1-based list of table names. All methods share the class's
' DBname, AutoAccess and _command. When AutoAccess is True, each public method opens before its
' first command and closes on each of its return paths, while EnsureTable and Table_SerchID expect
' the connection to be open already.
Option Strict Off
Imports System.Data.SQLite

Partial Public Class DB

    ''' <summary>加工座標管理テーブルの書き込み処理（登録処理）</summary>
    ''' <param name="SakuzuTableMgr">書き込む内容を保持する構造体</param>
    ''' <param name="SystemFlag">システムデータベースに書き込む場合Trueを指定する（既定値はFalse）</param>
    ''' <returns>処理の成否</returns>
    Public Function WriteSakuzuTableMgr(ByVal SakuzuTableMgr() As FileFormat.SakuzuTableMgrxStructure, _
                                       Optional ByVal SystemFlag As Boolean = False) As Integer

        ' Result codes: 0 means success, a positive row count is folded to 0, 10000 marks zero
        ' affected rows or a non-SQLite exception, and any other value is an SQLite error code.
        ' Empty input also returns 0.
        WriteSakuzuTableMgr = 0

        Dim SQL As String
        Dim TableName As String

        ' Both branches pick the same table name, so SystemFlag changes only the DBname switch
        ' below and the flag passed on to EnsureTable and SaveHeaderInfo.
        If SystemFlag = True Then
            TableName = LanguageTools.TableName.TA_SakuzuTableMgr
        Else
            TableName = LanguageTools.TableName.TA_SakuzuTableMgr
        End If

        ' The redirect happens only when SystemFlag is True. DBname is class-wide, so the new
        ' database name stays in effect for later calls on this instance.
        If SystemFlag = True AndAlso (DBname = "" Or DBname.Contains(LanguageTools.DatabaseName.DB_System) = False) Then DBname = BasicTool.TableFile

        ' The connection must be open before EnsureTable and the inserts, because both run through
        ' the shared _command.
        If AutoAccess = True Then Open()

        '構造体が空の場合は終了（後始末含む）
        If SakuzuTableMgr Is Nothing OrElse UBound(SakuzuTableMgr) < 1 Then
            ' Reached for Nothing or for an array whose only element is index 0. The method
            ' returns 0 without creating the table or saving header info, and closes so that Open
            ' and Close stay paired.
            If AutoAccess = True Then Close()
            Exit Function
        End If

        '加工座標管理テーブル作成（なければ作成する）
        EnsureTable(SystemFlag)

        ' The statement is built once, outside the loop, and reused for every row. The same
        ' SakuzuTableMgr constants name both the VALUES entries and the parameters added below.
        ' Keep this list, the parameter list and the column order in EnsureTable in the same order
        ' and spelling, or values will not reach their columns.
        SQL = LanguageTools.InsertFrom.Insert & TableName & LanguageTools.InsertFrom.Values
        SQL = SQL & LanguageTools.InsertFrom.OpenBracket
        SQL = SQL & LanguageTools.SakuzuTableMgr.ID & LanguageTools.Tools.Comma
        SQL = SQL & LanguageTools.SakuzuTableMgr.DataVar & LanguageTools.Tools.Comma

        SQL = SQL & LanguageTools.SakuzuTableMgr.MgrTableName & LanguageTools.Tools.Comma
        SQL = SQL & LanguageTools.SakuzuTableMgr.Comment & LanguageTools.Tools.Comma

        SQL = SQL & LanguageTools.SakuzuTableMgr.UseFlag & LanguageTools.Tools.Comma

        SQL = SQL & LanguageTools.SakuzuTableMgr.UseNameEstMoji & LanguageTools.Tools.Comma
        SQL = SQL & LanguageTools.SakuzuTableMgr.UseNameEstTmark & LanguageTools.Tools.Comma
        SQL = SQL & LanguageTools.SakuzuTableMgr.UseNameEstDanList & LanguageTools.Tools.Comma
        SQL = SQL & LanguageTools.SakuzuTableMgr.UseNameEstMojiList & LanguageTools.Tools.Comma
        SQL = SQL & LanguageTools.SakuzuTableMgr.UseNameEstKozo & LanguageTools.Tools.Comma
        SQL = SQL & LanguageTools.SakuzuTableMgr.UseNameEstSeko & LanguageTools.Tools.Comma
        SQL = SQL & LanguageTools.SakuzuTableMgr.UseNameEstSekoTag & LanguageTools.Tools.Comma

        SQL = SQL & LanguageTools.SakuzuTableMgr.UseNameEstOutDxf & LanguageTools.Tools.Comma
        SQL = SQL & LanguageTools.SakuzuTableMgr.UseNameEstOutDracad & LanguageTools.Tools.Comma
        SQL = SQL & LanguageTools.SakuzuTableMgr.UseNameEstOutJwcad & LanguageTools.Tools.Comma

        SQL = SQL & LanguageTools.SakuzuTableMgr.UseNameScadSakuzuTable
        SQL = SQL & LanguageTools.InsertFrom.CloseBracket

        Try
            ' Element 0 is skipped, and the row ID is the array index. An array with upper bound 3
            ' inserts IDs 1, 2 and 3, each with DataVar fixed at 1. Parameters are cleared per row
            ' so the previous row's values do not pile up on the shared command.
            For i As Integer = 1 To UBound(SakuzuTableMgr)
                '書誌情報をSQL文に設定
                _command.Parameters.Clear()
                _command.Parameters.Add(LanguageTools.SakuzuTableMgr.ID, DbType.Int16).Value = i
                _command.Parameters.Add(LanguageTools.SakuzuTableMgr.DataVar, DbType.Int16).Value = 1
                _command.Parameters.Add(LanguageTools.SakuzuTableMgr.MgrTableName, DbType.String).Value = SakuzuTableMgr(i).MgrTableName
                _command.Parameters.Add(LanguageTools.SakuzuTableMgr.Comment, DbType.String).Value = SakuzuTableMgr(i).Comment
                _command.Parameters.Add(LanguageTools.SakuzuTableMgr.UseFlag, DbType.String).Value = SakuzuTableMgr(i).UseFlag

                _command.Parameters.Add(LanguageTools.SakuzuTableMgr.UseNameEstMoji, DbType.String).Value = SakuzuTableMgr(i).UseNameEstMoji
                _command.Parameters.Add(LanguageTools.SakuzuTableMgr.UseNameEstTmark, DbType.String).Value = SakuzuTableMgr(i).UseNameEstTmark
                _command.Parameters.Add(LanguageTools.SakuzuTableMgr.UseNameEstDanList, DbType.String).Value = SakuzuTableMgr(i).UseNameEstDanList
                _command.Parameters.Add(LanguageTools.SakuzuTableMgr.UseNameEstMojiList, DbType.String).Value = SakuzuTableMgr(i).UseNameEstMojiList
                _command.Parameters.Add(LanguageTools.SakuzuTableMgr.UseNameEstKozo, DbType.String).Value = SakuzuTableMgr(i).UseNameEstKozo
                _command.Parameters.Add(LanguageTools.SakuzuTableMgr.UseNameEstSeko, DbType.String).Value = SakuzuTableMgr(i).UseNameEstSeko
                _command.Parameters.Add(LanguageTools.SakuzuTableMgr.UseNameEstSekoTag, DbType.String).Value = SakuzuTableMgr(i).UseNameEstSekoTag

                _command.Parameters.Add(LanguageTools.SakuzuTableMgr.UseNameEstOutDxf, DbType.String).Value = SakuzuTableMgr(i).UseNameEstOutDxf
                _command.Parameters.Add(LanguageTools.SakuzuTableMgr.UseNameEstOutDracad, DbType.String).Value = SakuzuTableMgr(i).UseNameEstOutDracad
                _command.Parameters.Add(LanguageTools.SakuzuTableMgr.UseNameEstOutJwcad, DbType.String).Value = SakuzuTableMgr(i).UseNameEstOutJwcad

                _command.Parameters.Add(LanguageTools.SakuzuTableMgr.UseNameScadSakuzuTable, DbType.String).Value = SakuzuTableMgr(i).UseNameScadSakuzuTable

                '登録実行
                _command.CommandText = SQL
                ' The loop stops at the first row that fails, so its result is returned. One
                ' inserted row (1) maps to 0, zero rows map to 10000, and a negative count is
                ' returned unchanged.
                WriteSakuzuTableMgr = _command.ExecuteNonQuery
                If WriteSakuzuTableMgr > 0 Then
                    WriteSakuzuTableMgr = 0
                ElseIf WriteSakuzuTableMgr = 0 Then
                    WriteSakuzuTableMgr = 10000
                End If
                ' For example, if row 2 of 3 affects zero rows, the method returns 10000 and row 3
                ' is never tried. Nothing in this method undoes row 1, which was already inserted.
                If WriteSakuzuTableMgr <> 0 Then Exit For
            Next

        Catch ex As SQLiteException
            ' The SQLite error code becomes the result directly. Only the general catch below
            ' stores a message in _lastErrorMessage.
            WriteSakuzuTableMgr = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            WriteSakuzuTableMgr = 10000
        End Try

        ' _succeeded is only ever cleared here, never set to True, so it keeps a failure until
        ' something else resets it.
        If WriteSakuzuTableMgr <> 0 Then _succeeded = False

        If AutoAccess = True Then Close()

        ' Header info is saved only after every row succeeded, and after Close, with the same
        ' SystemFlag.
        If WriteSakuzuTableMgr = 0 Then SaveHeaderInfo(SystemFlag)

    End Function

    ''' <summary>加工座標管理テーブル作成（なければ作成する）</summary>
    ''' <param name="SystemFlag">システムデータベースに書き込む場合Trueを指定する（既定値はFalse）</param>
    ''' <returns>処理の成否</returns>
    Private Function EnsureTable(ByVal SystemFlag As Boolean) As Boolean

        ' The method returns True unless building or running the statement throws.
        ' WriteSakuzuTableMgr ignores this value, so a failed create shows up as a failure of the
        ' first insert.
        EnsureTable = True

        Dim SQL As String
        Dim TableName As String

        If SystemFlag = True Then
            TableName = LanguageTools.TableName.TA_SakuzuTableMgr
        Else
            TableName = LanguageTools.TableName.TA_SakuzuTableMgr
        End If

        ' The columns are listed in the same order as the INSERT in WriteSakuzuTableMgr. ID takes
        ' its type from a literal carrying its own leading space, while every other column takes
        ' its type from an SQLiteDatatype constant.
        SQL = LanguageTools.Create.Create & LanguageTools.Create.TblIf & TableName & LanguageTools.InsertFrom.OpenBracket
        SQL = SQL & LanguageTools.SakuzuTableMgr.ID & " INTEGER" & LanguageTools.Tools.Comma
        SQL = SQL & LanguageTools.SakuzuTableMgr.DataVar & LanguageTools.SQLiteDatatype.Integer & LanguageTools.Tools.Comma

        SQL = SQL & LanguageTools.SakuzuTableMgr.MgrTableName & LanguageTools.SQLiteDatatype.Text & LanguageTools.Tools.Comma
        SQL = SQL & LanguageTools.SakuzuTableMgr.Comment & LanguageTools.SQLiteDatatype.Text & LanguageTools.Tools.Comma

        SQL = SQL & LanguageTools.SakuzuTableMgr.UseFlag & LanguageTools.SQLiteDatatype.Text & LanguageTools.Tools.Comma

        SQL = SQL & LanguageTools.SakuzuTableMgr.UseNameEstMoji & LanguageTools.SQLiteDatatype.Text & LanguageTools.Tools.Comma
        SQL = SQL & LanguageTools.SakuzuTableMgr.UseNameEstTmark & LanguageTools.SQLiteDatatype.Text & LanguageTools.Tools.Comma
        SQL = SQL & LanguageTools.SakuzuTableMgr.UseNameEstDanList & LanguageTools.SQLiteDatatype.Text & LanguageTools.Tools.Comma
        SQL = SQL & LanguageTools.SakuzuTableMgr.UseNameEstMojiList & LanguageTools.SQLiteDatatype.Text & LanguageTools.Tools.Comma
        SQL = SQL & LanguageTools.SakuzuTableMgr.UseNameEstKozo & LanguageTools.SQLiteDatatype.Text & LanguageTools.Tools.Comma
        SQL = SQL & LanguageTools.SakuzuTableMgr.UseNameEstSeko & LanguageTools.SQLiteDatatype.Text & LanguageTools.Tools.Comma
        SQL = SQL & LanguageTools.SakuzuTableMgr.UseNameEstSekoTag & LanguageTools.SQLiteDatatype.Text & LanguageTools.Tools.Comma

        SQL = SQL & LanguageTools.SakuzuTableMgr.UseNameEstOutDxf & LanguageTools.SQLiteDatatype.Text & LanguageTools.Tools.Comma
        SQL = SQL & LanguageTools.SakuzuTableMgr.UseNameEstOutDracad & LanguageTools.SQLiteDatatype.Text & LanguageTools.Tools.Comma
        SQL = SQL & LanguageTools.SakuzuTableMgr.UseNameEstOutJwcad & LanguageTools.SQLiteDatatype.Text & LanguageTools.Tools.Comma

        SQL = SQL & LanguageTools.SakuzuTableMgr.UseNameScadSakuzuTable & LanguageTools.SQLiteDatatype.Text
        SQL = SQL & LanguageTools.InsertFrom.CloseBracket

        Try
            _command.CommandText = SQL
            ' Only a negative count from this statement triggers DeleteFrom on the table. A zero
            ' or positive count leaves existing rows in place, and the following inserts add to
            ' them. This runs on whatever connection the caller opened.
            If _command.ExecuteNonQuery < 0 Then DeleteFrom(TableName)

        Catch ex As Exception
            EnsureTable = False
        End Try

    End Function

    ''' <summary>汎用的な検索処理</summary>
    ''' <param name="Table">検索するテーブル</param>
    ''' <param name="Name">検索するフィールド</param>
    ''' <returns>検索された書誌ID（正しい書誌IDは1以上）</returns>
    Public Function Table_SerchID(ByVal Table As String, _
                                  ByVal Name As String) As Integer

        ' The reader is declared outside the Try so the Finally block can close it when an
        ' exception leaves it open. The method never opens the connection itself, so callers open
        ' first.
        Dim sr As SQLiteDataReader = Nothing
        Try
            ' Doubling each single quote keeps Name inside the quoted literal. For example,
            ' O'Brien becomes O''Brien.
            Dim SafeName As String = Replace(Name, "'", "''")
            Dim SQL As String = LanguageTools.Serch.SELECT & Table & LanguageTools.Serch.Where & SafeName & LanguageTools.Serch.EndSQLline
            ' Tables whose name begins with FieldName_Table use the WhereNum form of the condition
            ' instead of Where.
            If Table.StartsWith(LanguageTools.TableName.FieldName_Table) = True Then SQL = LanguageTools.Serch.SELECT & Table & LanguageTools.Serch.WhereNum & SafeName & LanguageTools.Serch.EndSQLline

            _command.CommandText = SQL
            sr = _command.ExecuteReader()
            ' Every row is read, and each non-null ID column overwrites the result, so the last
            ' matching row wins. If rows with IDs 3 and then 7 match, the method returns 7. With
            ' no rows the result stays at its default, 0.
            Do
                If sr.Read() = False Then Exit Do

                '行データがある場合
                For i As Integer = 0 To sr.FieldCount - 1
                    If sr.IsDBNull(i) = False Then
                        Select Case sr.GetName(i)
                            Case LanguageTools.FieldName.ID
                                ' With Option Strict Off, the Object from the reader is converted
                                ' implicitly to Integer. A value that cannot be converted throws,
                                ' and the catch turns that into 0.
                                Table_SerchID = sr.Item(LanguageTools.FieldName.ID)
                        End Select
                    End If
                Next

            Loop

            sr.Close()

        Catch ex As Exception
            ' An exception and a name with no match both return 0, and callers treat 0 as nothing
            ' to delete. Valid IDs are 1 or greater.
            Table_SerchID = 0
        Finally
            ' On the normal path the reader was already closed above, so this only acts when an
            ' exception skipped that Close.
            If sr IsNot Nothing AndAlso Not sr.IsClosed Then sr.Close()
        End Try

    End Function

    ''' <summary>汎用的な推定環境管理（文字）テーブルから削除</summary>
    ''' <param name="Name">検索する項目</param>
    ''' <returns>処理の成否</returns>
    Public Function RemoveTable_KanriEstMoji(ByVal Name As String) As Boolean

        ' The method returns True both when the rows are deleted and when no ID is found. It
        ' returns False only when a deletion throws.
        RemoveTable_KanriEstMoji = True

        Dim TableName As String = LanguageTools.TableName.TA_KanriEstMoji
        Dim TableNameList As String = LanguageTools.TableName.TA_KanriEstMojiList

        ' Unlike WriteSakuzuTableMgr, this redirect does not depend on any flag. Any DBname that
        ' is empty or lacks the system name is switched to BasicTool.TableFile, and stays switched
        ' for later calls.
        If DBname = "" Or DBname.Contains(LanguageTools.DatabaseName.DB_System) = False Then DBname = BasicTool.TableFile
        If AutoAccess = True Then Open()

        ' The lookup runs on the connection opened just above. Its result is the ID shared by the
        ' main table and its list table.
        Dim ID As Integer = Table_SerchID(TableName, Name)
        If ID = 0 Then
            If AutoAccess = True Then Close()
            Exit Function
        End If

        Try
            Dim Wherestring As String = LanguageTools.Serch.Where & LanguageTools.FieldName.ID & LanguageTools.Tools.Equal & ID
            ' The main table is cleared before the list table. If the first DeleteWhere throws,
            ' the second is skipped and the method returns False.
            DeleteWhere(TableName, Wherestring)
            DeleteWhere(TableNameList, Wherestring)

        Catch ex As Exception
            RemoveTable_KanriEstMoji = False
        End Try

        If AutoAccess = True Then Close()

    End Function

    ''' <summary>汎用的な推定環境管理（点種）テーブルから削除</summary>
    ''' <param name="Name">検索する項目</param>
    ''' <returns>処理の成否</returns>
    Public Function RemoveTable_KanriEstTmark(ByVal Name As String) As Boolean

        RemoveTable_KanriEstTmark = True

        ' Index 0 is a placeholder so the loop can start at 1, and only index 1 names a table.
        ' MaxNo comes from the array length, giving 4, so every slot from 1 to 4 is passed to
        ' DeleteWhere, empty ones included.
        Dim TableName As String() = {"", LanguageTools.TableName.TA_KanriEstTmark, "", "", ""}
        Dim MaxNo As Integer = TableName.Length - 1

        If DBname = "" Or DBname.Contains(LanguageTools.DatabaseName.DB_System) = False Then DBname = BasicTool.TableFile
        If AutoAccess = True Then Open()

        ' The ID is looked up only in the table at index 1. The other slots are assumed to share
        ' that ID.
        Dim ID As Integer = Table_SerchID(TableName(1), Name)
        If ID = 0 Then
            If AutoAccess = True Then Close()
            Exit Function
        End If

        Try
            Dim Wherestring As String = LanguageTools.Serch.Where & LanguageTools.FieldName.ID & LanguageTools.Tools.Equal & ID

            ' The first DeleteWhere that throws stops the loop, so deletions in earlier slots
            ' remain and later slots are not visited.
            For i As Integer = 1 To MaxNo
                DeleteWhere(TableName(i), Wherestring)
            Next

        Catch ex As Exception
            RemoveTable_KanriEstTmark = False
        End Try

        If AutoAccess = True Then Close()

    End Function

    ''' <summary>汎用的な推定環境管理（図面）テーブルから削除</summary>
    ''' <param name="Name">検索する項目</param>
    ''' <returns>処理の成否</returns>
    Public Function RemoveTable_KanriEstZumen(ByVal Name As String) As Boolean

        RemoveTable_KanriEstZumen = True

        Dim TableName As String() = {"", LanguageTools.TableName.TA_KanriEstZumen, "", "", "", _
                                        "", "", "", "", "", _
                                        "", "", "", "", ""}

        ' 14 is the upper bound of the 15-element array above. Adding entries to the array
        ' requires raising this number, because the loop does not read the array length.
        Dim MaxNo As Integer = 14

        If DBname = "" Or DBname.Contains(LanguageTools.DatabaseName.DB_System) = False Then DBname = BasicTool.TableFile
        If AutoAccess = True Then Open()

        Dim ID As Integer = Table_SerchID(TableName(1), Name)

        If ID = 0 Then
            '削除するデータがない
            If AutoAccess = True Then Close()
            Exit Function
        End If

        Try
            Dim Wherestring As String = LanguageTools.Serch.Where & LanguageTools.FieldName.ID & LanguageTools.Tools.Equal & ID

            For i As Integer = 1 To MaxNo
                DeleteWhere(TableName(i), Wherestring)
            Next

        Catch ex As Exception
            RemoveTable_KanriEstZumen = False
        End Try

        If AutoAccess = True Then Close()

    End Function


    ''' <summary>汎用的な推定環境管理（文字リスト）テーブルから削除</summary>
    ''' <param name="Name">検索する項目</param>
    ''' <returns>処理の成否</returns>
    Public Function RemoveTable_KanriEstMojiList(ByVal Name As String) As Boolean

        RemoveTable_KanriEstMojiList = True

        ' This array has 16 elements, so its upper bound is 15, while MaxNo below is 14. The loop
        ' visits indices 1 through 14, and a name placed at index 15 would not be deleted.
        Dim TableName As String() = { _
                                    "", _
                                    LanguageTools.TableName.TA_KanriEstMojiList, _
                                    "", _
                                    "", _
                                    "", _
                                    "", _
                                    "", _
                                    "", _
                                    "", _
                                    "", _
                                    "", _
                                    "", _
                                    "", _
                                    "", _
                                    "" _
                                    }

        Dim MaxNo As Integer = 14

        If DBname = "" Or DBname.Contains(LanguageTools.DatabaseName.DB_System) = False Then DBname = BasicTool.TableFile
        If AutoAccess = True Then Open()

        Dim ID As Integer = Table_SerchID(TableName(1), Name)

        If ID = 0 Then
            '削除するデータがない
            If AutoAccess = True Then Close()
            Exit Function
        End If

        Try
            Dim Wherestring As String = LanguageTools.Serch.Where & LanguageTools.FieldName.ID & LanguageTools.Tools.Equal & ID

            For i As Integer = 1 To MaxNo
                DeleteWhere(TableName(i), Wherestring)
            Next

        Catch ex As Exception
            RemoveTable_KanriEstMojiList = False
        End Try

        If AutoAccess = True Then Close()

    End Function

    ''' <summary>汎用的な加工座標図心設計管理テーブルから削除</summary>
    ''' <param name="Name">検索する項目</param>
    ''' <returns>処理の成否</returns>
    Public Function RemoveTable_Kanri_DrawBaseKozoSeko(ByVal Name As String, ByVal Tag As String) As Boolean

        ' Tag picks the second table: TB_Kanri_DrawBaseKozoSeko when it equals CG_TableComment,
        ' otherwise TC_Kanri_DrawBaseKozoSeko. The ID is always looked up in
        ' TA_Kanri_DrawBaseKozoSeko.
        RemoveTable_Kanri_DrawBaseKozoSeko = True

        Dim MaxNo As Integer
        Dim TableName() As String
        Dim i As Integer = 0

        If Tag = LanguageTools.TableName.CG_TableComment Then
            MaxNo = 4
            ' ReDim sizes the array to MaxNo + 1 elements and leaves index 0 as Nothing. Index 0
            ' is never used, because filling and deleting both start at 1.
            ReDim TableName(MaxNo)
            i = i + 1 : TableName(i) = LanguageTools.TableName.TA_Kanri_DrawBaseKozoSeko
            i = i + 1 : TableName(i) = LanguageTools.TableName.TB_Kanri_DrawBaseKozoSeko
            i = i + 1 : TableName(i) = ""
            i = i + 1 : TableName(i) = ""
        Else
            MaxNo = 3
            ReDim TableName(MaxNo)
            ' In this branch the array has upper bound 3, so the loop below visits three slots
            ' instead of four.
            i = i + 1 : TableName(i) = LanguageTools.TableName.TA_Kanri_DrawBaseKozoSeko
            i = i + 1 : TableName(i) = LanguageTools.TableName.TC_Kanri_DrawBaseKozoSeko
            i = i + 1 : TableName(i) = ""
        End If

        If DBname = "" Or DBname.Contains(LanguageTools.DatabaseName.DB_System) = False Then DBname = BasicTool.TableFile
        If AutoAccess = True Then Open()

        Dim ID As Integer = Table_SerchID(TableName(1), Name)

        If ID = 0 Then
            '削除するデータがない
            If AutoAccess = True Then Close()
            Exit Function
        End If

        Try
            Dim Wherestring As String = LanguageTools.Serch.Where & LanguageTools.FieldName.ID & LanguageTools.Tools.Equal & ID

            ' k runs to the MaxNo chosen by Tag, which always equals the array's upper bound in
            ' both branches.
            For k As Integer = 1 To MaxNo
                DeleteWhere(TableName(k), Wherestring)
            Next

        Catch ex As Exception
            RemoveTable_Kanri_DrawBaseKozoSeko = False
        End Try

        If AutoAccess = True Then Close()

    End Function

    ''' <summary>汎用的な推定環境管理（施工タグ）テーブルから削除</summary>
    ''' <param name="Name">検索する項目</param>
    ''' <returns>処理の成否</returns>
    Public Function RemoveTable_KanriEstSekoTag(ByVal Name As String) As Boolean

        RemoveTable_KanriEstSekoTag = True

        Dim TableName As String() = {"", _
                                     LanguageTools.TableName.TA_KanriEstSekoTag, _
                                     "", _
                                     "", _
                                     "", _
                                     "", _
                                     "", _
                                     ""}

        ' 7 is the upper bound of the 8-element array above. Only index 1 names a table, and the
        ' empty slots still go to DeleteWhere.
        Dim MaxNo As Integer = 7

        If DBname = "" Or DBname.Contains(LanguageTools.DatabaseName.DB_System) = False Then DBname = BasicTool.TableFile
        If AutoAccess = True Then Open()

        Dim ID As Integer = Table_SerchID(TableName(1), Name)

        If ID = 0 Then
            '削除するデータがない
            If AutoAccess = True Then Close()
            Exit Function
        End If

        Try
            Dim Wherestring As String = LanguageTools.Serch.Where & LanguageTools.FieldName.ID & LanguageTools.Tools.Equal & ID

            For i As Integer = 1 To MaxNo
                DeleteWhere(TableName(i), Wherestring)
            Next

        Catch ex As Exception
            RemoveTable_KanriEstSekoTag = False
        End Try

        If AutoAccess = True Then Close()

    End Function

    ''' <summary>汎用的な推定環境管理（DXF管理図面）テーブルから削除</summary>
    ''' <param name="Name">検索する項目</param>
    ''' <returns>処理の成否</returns>
    Public Function RemoveTable_KanriEstOutDxf(ByVal Name As String) As Boolean

        RemoveTable_KanriEstOutDxf = True

        Dim TableName As String() = {"", _
                                     LanguageTools.TableName.TA_KanriEstOutDxf, _
                                     "", _
                                     ""}

        ' 3 is the upper bound of the 4-element array. The same 1-based layout is used by the
        ' Dracad and Jwcad methods below.
        Dim MaxNo As Integer = 3

        If DBname = "" Or DBname.Contains(LanguageTools.DatabaseName.DB_System) = False Then DBname = BasicTool.TableFile
        If AutoAccess = True Then Open()

        Dim ID As Integer = Table_SerchID(TableName(1), Name)

        If ID = 0 Then
            '削除するデータがない
            If AutoAccess = True Then Close()
            Exit Function
        End If

        Try
            Dim Wherestring As String = LanguageTools.Serch.Where & LanguageTools.FieldName.ID & LanguageTools.Tools.Equal & ID

            For i As Integer = 1 To MaxNo
                DeleteWhere(TableName(i), Wherestring)
            Next

        Catch ex As Exception
            RemoveTable_KanriEstOutDxf = False
        End Try

        If AutoAccess = True Then Close()

    End Function

    ''' <summary>汎用的な出力環境管理（dracad図面）テーブルから削除</summary>
    ''' <param name="Name">検索する項目</param>
    ''' <returns>処理の成否</returns>
    Public Function RemoveTable_KanriEstOutDracad(ByVal Name As String) As Boolean

        RemoveTable_KanriEstOutDracad = True

        Dim TableName As String() = {"", _
                                     LanguageTools.TableName.TA_KanriEstOutDracad, _
                                     "", _
                                     ""}

        ' The upper bound and the hard-coded MaxNo match here. Grow both together when adding a
        ' table.
        Dim MaxNo As Integer = 3

        If DBname = "" Or DBname.Contains(LanguageTools.DatabaseName.DB_System) = False Then DBname = BasicTool.TableFile
        If AutoAccess = True Then Open()

        Dim ID As Integer = Table_SerchID(TableName(1), Name)

        If ID = 0 Then
            '削除するデータがない
            If AutoAccess = True Then Close()
            Exit Function
        End If

        Try
            Dim Wherestring As String = LanguageTools.Serch.Where & LanguageTools.FieldName.ID & LanguageTools.Tools.Equal & ID

            For i As Integer = 1 To MaxNo
                DeleteWhere(TableName(i), Wherestring)
            Next

        Catch ex As Exception
            RemoveTable_KanriEstOutDracad = False
        End Try

        If AutoAccess = True Then Close()

    End Function

    ''' <summary>汎用的な出力環境管理（jwcad図面）テーブルから削除</summary>
    ''' <param name="Name">検索する項目</param>
    ''' <returns>処理の成否</returns>
    Public Function RemoveTable_KanriEstOutJwcad(ByVal Name As String) As Boolean

        RemoveTable_KanriEstOutJwcad = True

        Dim TableName As String() = {"", _
                                     LanguageTools.TableName.TA_KanriEstOutJwcad, _
                                     "", _
                                     ""}

        ' The upper bound and the hard-coded MaxNo match here as well. Index 1 is the only named
        ' table.
        Dim MaxNo As Integer = 3

        If DBname = "" Or DBname.Contains(LanguageTools.DatabaseName.DB_System) = False Then DBname = BasicTool.TableFile
        If AutoAccess = True Then Open()

        Dim ID As Integer = Table_SerchID(TableName(1), Name)

        If ID = 0 Then
            '削除するデータがない
            If AutoAccess = True Then Close()
            Exit Function
        End If

        Try
            Dim Wherestring As String = LanguageTools.Serch.Where & LanguageTools.FieldName.ID & LanguageTools.Tools.Equal & ID

            For i As Integer = 1 To MaxNo
                DeleteWhere(TableName(i), Wherestring)
            Next

        Catch ex As Exception
            RemoveTable_KanriEstOutJwcad = False
        End Try

        If AutoAccess = True Then Close()

    End Function

    ''' <summary>汎用的な加工座標管理Scadテーブルから削除</summary>
    ''' <param name="Name">検索する項目</param>
    ''' <returns>処理の成否</returns>
    Public Function RemoveTable_KanriScadSakuzu(ByVal Name As String) As Boolean

        RemoveTable_KanriScadSakuzu = True

        ' The ID is found in the table at index 1 and then deleted from all 22 named tables in the
        ' order listed. If one DeleteWhere throws partway, the tables before it are already
        ' cleared and the rest keep their rows.
        Dim TableName As String() = {"", _
                                     LanguageTools.TableName.SCADB_DrawGenchiKozoSekozu, _
                                     LanguageTools.TableName.SCADB_DimAll_System, _
                                     LanguageTools.TableName.SCADB_DimIchi, _
                                     LanguageTools.TableName.SCADB_DimKaku, _
                                     LanguageTools.TableName.SCADB_DimRyoutentokoutento, _
                                     LanguageTools.TableName.SCADB_DrawJigyosyaInfo, _
                                     LanguageTools.TableName.SCADB_PointGenchiTenmoku, _
                                     LanguageTools.TableName.SCADB_Point69DanTial, _
                                     LanguageTools.TableName.SCADB_PointGenchiTail, _
                                     LanguageTools.TableName.SCADB_PointGenchiTenzuhyoStr, _
                                     LanguageTools.TableName.SCADB_PointGenchiZumen, _
                                     LanguageTools.TableName.SCADB_PointGenchiColor, _
                                     LanguageTools.TableName.SCADB_PointGenchiTenzuhyoRen, _
                                     LanguageTools.TableName.SCADB_LineGenchiTen, _
                                     LanguageTools.TableName.SCADB_FacGenchiZumen, _
                                     LanguageTools.TableName.SCADB_MojiGenchi, _
                                     LanguageTools.TableName.SCADB_KobetuPage, _
                                     LanguageTools.TableName.SCADB_SheetGenchiZahyo, _
                                     LanguageTools.TableName.SCADB_SeaFaceTextTenBase, _
                                     LanguageTools.TableName.SCADB_SeaFaceTextTen, _
                                     LanguageTools.TableName.SCADB_DimDanmen, _
                                     LanguageTools.TableName.SCADB_DimHousekaku, _
                                     "", _
                                     "" _
                                     }

        ' 24 is the upper bound of the 25-element array: a placeholder, 22 table names and two
        ' empty slots. A new table must go at or below index 24, or MaxNo must be raised with it.
        Dim MaxNo As Integer = 24

        If DBname = "" Or DBname.Contains(LanguageTools.DatabaseName.DB_System) = False Then DBname = BasicTool.TableFile
        If AutoAccess = True Then Open()

        ' The ID comes only from the table at index 1. If that table has no row for Name, none of
        ' the other tables is touched, even if they hold rows for that name.
        Dim ID As Integer = Table_SerchID(TableName(1), Name)

        If ID = 0 Then
            '削除するデータがない
            If AutoAccess = True Then Close()
            Exit Function
        End If

        Try
            Dim Wherestring As String = LanguageTools.Serch.Where & LanguageTools.FieldName.ID & LanguageTools.Tools.Equal & ID

            For i As Integer = 1 To MaxNo
                DeleteWhere(TableName(i), Wherestring)
            Next

        Catch ex As Exception
            RemoveTable_KanriScadSakuzu = False
        End Try

        If AutoAccess = True Then Close()

    End Function

End Class
