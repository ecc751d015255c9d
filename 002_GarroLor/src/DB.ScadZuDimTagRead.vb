' Loads records for one table ID from SQLite into 1-based arrays of file-format structures:
' dimension records in one function, and tag-control records with their six tag groups in the
' other. Each function picks one of two tables by the over flag and counts the matching rows with
' GetRecordNumber to size the array. It then runs a select over the same table and where clause,
' copying each non-null column into the matching field by column name. The functions share
' _command and _lastErrorMessage. Option Strict Off lets the Object values from the reader be
' assigned to typed fields with conversion at run time.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports SCLib4

Partial Public Class DB

#Region "構造体変換 ScadZu系 Func"


    ''' <summary>ScadZuDimx係構造体データの取り出し</summary>
    ''' <param name="tblId">取り出すデータのID</param>
    ''' <param name="items">取り出したデータの入る変数</param>
    ''' <param name="over">True:上書き用　False:追加用</param>
    ''' <returns>0:正常終了 10000:レコードなし 上記以外:エラーコード</returns>
    Private Function LoadDimensions(ByVal tblId As Integer, ByRef items() As FileFormat.ScadZuDimxStructure, Optional ByVal over As Boolean = False) As Integer
        ' Returns 0 on success, 10000 when the read finds no rows or a non-SQLite exception
        ' occurs, and otherwise the SQLite error code.
        Dim ret As Integer = 0
        Dim tableName As String = ""
        Dim sql As String = ""
        Dim whereClause As String = ""

        ' The over flag only chooses the table, one for overwrite data and one for add data; the
        ' query shape stays the same.
        If over = True Then
            tableName = Queries.SqlQueryText.ScadZuDimOverTable()
        Else
            tableName = Queries.SqlQueryText.ScadZuDimAddTable()
        End If

        ' tblId is an Integer, so CStr yields only digits, which are appended straight after the
        ' WHERE fragment.
        whereClause = Queries.SqlQueryText.WhereTblId() & CStr(tblId)
        sql = Queries.SqlQueryText.SelectAllFrom() & tableName & whereClause

        Dim reader As SQLiteDataReader = Nothing

        ' The count uses the same table and where clause as the select, so the array can be sized
        ' before the reader opens.
        Dim count As Integer = GetRecordNumber(tableName, whereClause)
        ' With no matching rows the caller gets a one-element array and a return of 0, not 10000.
        If count < 1 Then
            ReDim items(0)
            Return 0
        End If
        ' Index 0 is left unused and rows fill 1..count; a count of 3 gives indices 0 to 3, with
        ' rows in 1, 2 and 3.
        ReDim items(count)

        For i As Integer = 1 To count
            ' Every slot from 1 to count is filled first, so a field whose column is null keeps
            ' the value this constructor set.
            items(i) = New FileFormat.ScadZuDimxStructure(0, 0)
        Next

        Try

            _command.CommandText = sql
            reader = _command.ExecuteReader()

            ' count is reset here and reused as the 1-based index of the row being read.
            count = 0

            Do
                reader.Read()
                If reader.HasRows = False Then Exit Do
                count += 1

                ' Columns are matched by name, not position, so column order in the table does not
                ' matter, and columns with no matching case are ignored.
                For i As Integer = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(i) = False Then
                        Select Case reader.GetName(i)
                            Case Queries.SqlQueryText.ColTblID()
                                ' reader.Item returns Object; the assignment is converted at run
                                ' time because Option Strict is off.
                                items(count).TblID = reader.Item(Queries.SqlQueryText.ColTblID())
                            Case Queries.SqlQueryText.ColZumenKind()
                                items(count).ZumenKind = reader.Item(Queries.SqlQueryText.ColZumenKind())
                            Case Queries.SqlQueryText.ColParam001()
                                items(count).Param001 = reader.Item(Queries.SqlQueryText.ColParam001())
                            Case Queries.SqlQueryText.ColParam002()
                                items(count).Param002 = reader.Item(Queries.SqlQueryText.ColParam002())
                            Case Queries.SqlQueryText.ColParam003()
                                items(count).Param003 = reader.Item(Queries.SqlQueryText.ColParam003())
                            Case Queries.SqlQueryText.ColParam004()
                                items(count).Param004 = reader.Item(Queries.SqlQueryText.ColParam004())
                            Case Queries.SqlQueryText.ColParam005()
                                items(count).Param005 = reader.Item(Queries.SqlQueryText.ColParam005())
                            Case Queries.SqlQueryText.ColParam006()
                                items(count).Param006 = reader.Item(Queries.SqlQueryText.ColParam006())
                            Case Queries.SqlQueryText.ColParam007()
                                items(count).Param007 = reader.Item(Queries.SqlQueryText.ColParam007())
                            Case Queries.SqlQueryText.ColParam008()
                                items(count).Param008 = reader.Item(Queries.SqlQueryText.ColParam008())
                            Case Queries.SqlQueryText.ColParam009()
                                items(count).Param009 = reader.Item(Queries.SqlQueryText.ColParam009())
                            Case Queries.SqlQueryText.ColParam010()
                                items(count).Param010 = reader.Item(Queries.SqlQueryText.ColParam010())
                            Case Queries.SqlQueryText.ColParam011()
                                items(count).Param011 = reader.Item(Queries.SqlQueryText.ColParam011())
                            Case Queries.SqlQueryText.ColParam012()
                                items(count).Param012 = reader.Item(Queries.SqlQueryText.ColParam012())
                            Case Queries.SqlQueryText.ColParam013()
                                items(count).Param013 = reader.Item(Queries.SqlQueryText.ColParam013())
                            Case Queries.SqlQueryText.ColParam014()
                                items(count).Param014 = reader.Item(Queries.SqlQueryText.ColParam014())
                            Case Queries.SqlQueryText.ColParam015()
                                items(count).Param015 = reader.Item(Queries.SqlQueryText.ColParam015())
                            Case Queries.SqlQueryText.ColParam016()
                                items(count).Param016 = reader.Item(Queries.SqlQueryText.ColParam016())
                            Case Queries.SqlQueryText.ColParam017()
                                items(count).Param017 = reader.Item(Queries.SqlQueryText.ColParam017())
                            Case Queries.SqlQueryText.ColParam018()
                                items(count).Param018 = reader.Item(Queries.SqlQueryText.ColParam018())
                            Case Queries.SqlQueryText.ColParam019()
                                items(count).Param019 = reader.Item(Queries.SqlQueryText.ColParam019())
                            Case Queries.SqlQueryText.ColParam020()
                                items(count).Param020 = reader.Item(Queries.SqlQueryText.ColParam020())
                            Case Queries.SqlQueryText.ColParam021()
                                items(count).Param021 = reader.Item(Queries.SqlQueryText.ColParam021())
                            Case Queries.SqlQueryText.ColParam022()
                                items(count).Param022 = reader.Item(Queries.SqlQueryText.ColParam022())
                            Case Queries.SqlQueryText.ColParam023()
                                items(count).Param023 = reader.Item(Queries.SqlQueryText.ColParam023())
                        End Select
                    End If
                Next
            Loop
            reader.Close()

            ' The select returning no rows gives 10000 even though the earlier count was at least
            ' 1.
            If count = 0 Then
                ret = 10000
            End If

        Catch ex1 As SQLiteException
            ' SQLite failures return the provider's error code, which the caller sees as a code
            ' other than 0 or 10000.
            ret = ex1.ErrorCode
        Catch exx As Exception
            ' Other exceptions keep their message in _lastErrorMessage and return 10000, the same
            ' code as "no rows".
            _lastErrorMessage = exx.Message
            ret = 10000
        Finally
            ' This covers the exception paths, where the normal Close above was skipped.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        Return ret
    End Function

    ''' <summary>ScadTagStCtrlx系構造体データの取り出し</summary>
    ''' <param name="tblId">取り出すデータのID</param>
    ''' <param name="items">取り出したデータの入る変数</param>
    ''' <param name="over">True:上書き用　False:追加用</param>
    ''' <returns>0:正常終了 10000:レコードなし 上記以外:エラーコード</returns>
    Private Function LoadTags(ByVal tblId As Integer, ByRef items() As FileFormat.ScadTagStCtrlxStructure, Optional ByVal over As Boolean = False) As Integer
        ' Works like LoadDimensions for the tag-control table, then fills six tag groups on each
        ' row through ReadTagStructure.
        Dim ret As Integer = 0
        Dim tableName As String = ""
        Dim sql As String = ""
        Dim whereClause As String = ""

        If over = True Then
            ' The same over flag is later passed to every ReadTagStructure call, so the group
            ' reads use the same overwrite or add variant.
            tableName = Queries.SqlQueryText.ScadTagStCtrlOverTable()
        Else
            tableName = Queries.SqlQueryText.ScadTagStCtrlAddTable()
        End If

        whereClause = Queries.SqlQueryText.WhereTblId() & CStr(tblId)
        sql = Queries.SqlQueryText.SelectAllFrom() & tableName & whereClause

        Dim reader As SQLiteDataReader = Nothing

        Dim count As Integer = GetRecordNumber(tableName, whereClause)
        If count < 1 Then
            ReDim items(0)
            Return 0
        End If
        ReDim items(count)

        For i As Integer = 1 To count
            ' Each slot starts as a default structure, so null columns leave default field values,
            ' including TableId and TableNo used by the group reads below.
            items(i) = New FileFormat.ScadTagStCtrlxStructure
        Next

        Try

            _command.CommandText = sql
            reader = _command.ExecuteReader()

            count = 0

            Do
                reader.Read()
                If reader.HasRows = False Then Exit Do
                count += 1

                For i As Integer = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(i) = False Then
                        Select Case reader.GetName(i)
                            Case Queries.SqlQueryText.ColTblID()
                                ' The TblID column is stored in TableId here; together with
                                ' TableNo it is the key passed to ReadTagStructure.
                                items(count).TableId = reader.Item(Queries.SqlQueryText.ColTblID())
                            Case Queries.SqlQueryText.ColTableNo()
                                items(count).TableNo = reader.Item(Queries.SqlQueryText.ColTableNo())
                            Case Queries.SqlQueryText.ColTableName()
                                items(count).TableName = reader.Item(Queries.SqlQueryText.ColTableName())
                            Case Queries.SqlQueryText.ColUseFlag()
                                items(count).UseFlag = reader.Item(Queries.SqlQueryText.ColUseFlag())
                        End Select
                    End If
                Next
            Loop
            ' The reader is closed before the group reads below start, so no reader from this
            ' select stays open while they query.
            reader.Close()

            If count = 0 Then
                ret = 10000
            Else
                ' Reading stops at the first group that returns a nonzero code, and that code is
                ' what the function returns.
                For i As Integer = 1 To count
                    ' Group numbers 1 to 6 each pair with one field of the row. With 2 rows there
                    ' are up to 12 calls; a nonzero result from row 1, group 3 skips the 9
                    ' remaining calls.
                    If ret = 0 Then ret = ReadTagStructure(items(i).TableId, items(i).TableNo, 1, items(i).TagKiso, over)
                    If ret = 0 Then ret = ReadTagStructure(items(i).TableId, items(i).TableNo, 2, items(i).TagRChari, over)
                    If ret = 0 Then ret = ReadTagStructure(items(i).TableId, items(i).TableNo, 3, items(i).TagShari, over)
                    If ret = 0 Then ret = ReadTagStructure(items(i).TableId, items(i).TableNo, 4, items(i).TagSlab, over)
                    If ret = 0 Then ret = ReadTagStructure(items(i).TableId, items(i).TableNo, 5, items(i).TagTeiban, over)
                    If ret = 0 Then ret = ReadTagStructure(items(i).TableId, items(i).TableNo, 6, items(i).TagKaiko, over)
                Next
            End If

        Catch ex1 As SQLiteException
            ' An SQLite error during a group read also lands here, so the returned code may come
            ' from either stage.
            ret = ex1.ErrorCode
        Catch exx As Exception
            _lastErrorMessage = exx.Message
            ' As in LoadDimensions, a general exception is reported as 10000 with its message
            ' saved.
            ret = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        ' A nonzero result leaves items partly filled; rows and groups read before the failure
        ' keep their data.
        Return ret
    End Function

#End Region

End Class
