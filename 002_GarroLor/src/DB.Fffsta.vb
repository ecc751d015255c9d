' Reads station rows from the SQLite database into a 1-based array of FFFSTAxStructure, and writes
' a KUISTAxStructure array back one inserted row per element. Both public methods use the class's
' shared _command. When AutoAccess is set, each opens the connection on entry and closes it on
' every return path. WriteKUISTA runs CreateTables7 before inserting. After a write in which every
' row went in, it refreshes job info and the polygon and detail arrays. Both report 0 for success,
' an SQLite error code or 10000 otherwise, and both clear _succeeded when they fail.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Imports SCLib4

Partial Public Class DB

    '---通知用----------------------------
    '-------------------------------------

    ''' <summary>
    ''' 測線情報読込
    ''' </summary>
    Public Function ReadFFFSTA(ByRef rdata() As FileFormat.FFFSTAxStructure) As Integer  'Function進行状況（エラーコード）
        ' n first walks the array slots, then walks the reader's column indexes for each row.
        Dim n As Integer                    '汎用
        ' u is the slot in rdata that receives the current row; after the loop, u - 1 is the
        ' number of rows stored.
        Dim u As Integer
        Dim retn As Integer = 0             'エラーコード
        Dim cmdSQL As String

        ' The array is reset before any check, so the caller gets a fresh array even on the early
        ' return below, where slot 0 is the only element and holds no row.
        ReDim rdata(0)
        If AutoAccess = True Then Open() '自動Open

        Dim maxnum As Integer

        ' The row count sizes the array before the reader runs. ReDim rdata(maxnum) gives maxnum +
        ' 1 slots with slot 0 unused, so a count of 3 yields rdata(0..3) with rows placed in 1..3.
        maxnum = Me.GetRecordNumber(SqlQueryText.solistatable, "")
        ' An empty table returns 0 (success), unlike an empty query result further down, which
        ' returns 10000.
        If maxnum < 1 Then
            If AutoAccess = True Then Close()
            Return 0
        End If

        ' Every slot from 1 to maxnum is constructed up front, so the field assignments below
        ' never land on an unset element.
        ReDim rdata(maxnum)
        For n = 1 To maxnum
            rdata(n) = New FileFormat.FFFSTAxStructure()
        Next n

        cmdSQL = SqlQueryText.fffstasql

        Dim SQLDR As SQLiteDataReader = Nothing

        Try
            _command.CommandText = cmdSQL
            SQLDR = _command.ExecuteReader()
            ' u starts at 1 so the first row fills rdata(1), matching the 1-based layout built
            ' above.
            u = 1                   'データ入力用カウンター

            ' テーブルの最後になるまで行を読み込みます。
            Do
                ' The exit test uses HasRows, which tells whether the result set has any rows at
                ' all. With an empty result the loop ends on the first pass and u stays at 1.
                SQLDR.Read()                                'データリーダー進む
                If SQLDR.HasRows = False Then Exit Do       'データがなければ終了

                'データリーダーから１行分のデータを取得します。
                For n = 0 To SQLDR.FieldCount - 1
                    ' DBNull columns are skipped, so the field keeps whatever value the
                    ' constructor gave it.
                    If SQLDR.IsDBNull(n) = False Then       'IsDBNullでDBNull判定をしてからデータ取得処理を行います。
                        ' Columns are matched by name, so their order in fffstasql does not
                        ' matter, and a column with no Case here is read but ignored.
                        Select Case SQLDR.GetName(n)     'Select以下データ取得処理部

                            Case SqlQueryText.fugoname
                                ' Option Strict Off lets the Object returned by Item convert
                                ' implicitly to each field's type. A value that cannot convert
                                ' throws, and the general Catch turns that into 10000.
                                rdata(u).Fugo = SQLDR.Item(SqlQueryText.fugoname)
                            Case SqlQueryText.typename
                                rdata(u).Type = SQLDR.Item(SqlQueryText.typename)
                            Case SqlQueryText.KUITname
                                rdata(u).KUIT = SQLDR.Item(SqlQueryText.KUITname)
                            Case SqlQueryText.keiname
                                rdata(u).KEI = SQLDR.Item(SqlQueryText.keiname)
                            Case SqlQueryText.kei2name
                                rdata(u).KEI2 = SQLDR.Item(SqlQueryText.kei2name)
                            Case SqlQueryText.kei3name
                                rdata(u).KEI3 = SQLDR.Item(SqlQueryText.kei3name)
                            Case SqlQueryText.pitname
                                rdata(u).PIT = SQLDR.Item(SqlQueryText.pitname)
                            Case SqlQueryText.akiname
                                rdata(u).Aki = SQLDR.Item(SqlQueryText.akiname)
                            Case SqlQueryText.KUILname
                                rdata(u).KUIL = SQLDR.Item(SqlQueryText.KUILname)
                            Case SqlQueryText.KUIDepname
                                rdata(u).KUIDep = SQLDR.Item(SqlQueryText.KUIDepname)
                            Case SqlQueryText.KUIMname
                                rdata(u).KUIM = SQLDR.Item(SqlQueryText.KUIMname)
                            Case SqlQueryText.DXYname
                                rdata(u).DXY = SQLDR.Item(SqlQueryText.DXYname)
                            Case SqlQueryText.BB1name
                                rdata(u).BB1 = SQLDR.Item(SqlQueryText.BB1name)
                            Case SqlQueryText.BB2name
                                rdata(u).BB2 = SQLDR.Item(SqlQueryText.BB2name)
                            Case SqlQueryText.FH1name
                                rdata(u).FH1 = SQLDR.Item(SqlQueryText.FH1name)
                            Case SqlQueryText.FH2name
                                rdata(u).FH2 = SQLDR.Item(SqlQueryText.FH2name)
                            Case SqlQueryText.STEname
                                rdata(u).STE = SQLDR.Item(SqlQueryText.STEname)
                            Case SqlQueryText.GRIname
                                rdata(u).GRI = SQLDR.Item(SqlQueryText.GRIname)
                            Case SqlQueryText.tyakiYnumname
                                ' The tyaki columns fill the DKIN sub-structure, and the nzaki
                                ' columns further down fill UKIN with the same six
                                ' YNUM/YKEI/TNUM/TKEI/NNUM/NKEI fields.
                                rdata(u).DKIN.YNUM = SQLDR.Item(SqlQueryText.tyakiYnumname)
                            Case SqlQueryText.tyakiYkeiname
                                rdata(u).DKIN.YKEI = SQLDR.Item(SqlQueryText.tyakiYkeiname)
                            Case SqlQueryText.tyakiTnumname
                                rdata(u).DKIN.TNUM = SQLDR.Item(SqlQueryText.tyakiTnumname)
                            Case SqlQueryText.tyakiTkeiname
                                rdata(u).DKIN.TKEI = SQLDR.Item(SqlQueryText.tyakiTkeiname)
                            Case SqlQueryText.tyakiNnumname
                                rdata(u).DKIN.NNUM = SQLDR.Item(SqlQueryText.tyakiNnumname)
                            Case SqlQueryText.tyakiNkeiname
                                rdata(u).DKIN.NKEI = SQLDR.Item(SqlQueryText.tyakiNkeiname)
                            Case SqlQueryText.nzakiYnumname
                                rdata(u).UKIN.YNUM = SQLDR.Item(SqlQueryText.nzakiYnumname)
                            Case SqlQueryText.nzakiYkeiname
                                rdata(u).UKIN.YKEI = SQLDR.Item(SqlQueryText.nzakiYkeiname)
                            Case SqlQueryText.nzakiTnumname
                                rdata(u).UKIN.TNUM = SQLDR.Item(SqlQueryText.nzakiTnumname)
                            Case SqlQueryText.nzakiTkeiname
                                rdata(u).UKIN.TKEI = SQLDR.Item(SqlQueryText.nzakiTkeiname)
                            Case SqlQueryText.nzakiNnumname
                                rdata(u).UKIN.NNUM = SQLDR.Item(SqlQueryText.nzakiNnumname)
                            Case SqlQueryText.nzakiNkeiname
                                rdata(u).UKIN.NKEI = SQLDR.Item(SqlQueryText.nzakiNkeiname)
                            Case SqlQueryText.CXname
                                rdata(u).CX = SQLDR.Item(SqlQueryText.CXname)
                            Case SqlQueryText.CYname
                                rdata(u).CY = SQLDR.Item(SqlQueryText.CYname)
                            Case SqlQueryText.exname
                                rdata(u).ex = SQLDR.Item(SqlQueryText.exname)
                            Case SqlQueryText.eyname
                                rdata(u).ey = SQLDR.Item(SqlQueryText.eyname)
                            Case SqlQueryText.Typname
                                rdata(u).Typ = SQLDR.Item(SqlQueryText.Typname)
                            Case SqlQueryText.KSOUname
                                rdata(u).KSOU = SQLDR.Item(SqlQueryText.KSOUname)
                            Case SqlQueryText.KLVLname
                                rdata(u).KLVL = SQLDR.Item(SqlQueryText.KLVLname)
                            Case SqlQueryText.ActiveFlagname
                                rdata(u).ActiveFlag = SQLDR.Item(SqlQueryText.ActiveFlagname)
                            Case SqlQueryText.TunagiKEIname
                                rdata(u).TunagiKEI = SQLDR.Item(SqlQueryText.TunagiKEIname)
                            Case SqlQueryText.TunagiNUMname
                                rdata(u).TunagiNUM = SQLDR.Item(SqlQueryText.TunagiNUMname)
                        End Select

                    End If
                Next n

                ' If the query returns more rows than GetRecordNumber counted, the next row
                ' indexes past the end of rdata. The general Catch then reports that as 10000.
                u += 1

            Loop

            ' u < 2 means no row was stored. This is reported as 10000 even though the count above
            ' was at least 1.
            If u < 2 Then
                retn = 10000
            End If

            'データリーダーを閉じます。
            SQLDR.Close()
        Catch ex As SQLiteException
            'SQL 例外が発生しました
            retn = ex.ErrorCode
        Catch ex As Exception
            '一般的な例外が発生しました
            _lastErrorMessage = ex.Message
            ' Failures that are not from SQLite keep their message in _lastErrorMessage and map to
            ' the fixed code 10000. The SQLite branch above returns the exception's ErrorCode and
            ' stores no message.
            retn = 10000
        Finally
            ' This closes the reader when an exception skipped the Close inside the Try, so no
            ' open reader outlives the call.
            If SQLDR IsNot Nothing AndAlso SQLDR.IsClosed = False Then SQLDR.Close()
        End Try

        ' _succeeded is only ever cleared here, never set back to True, so once cleared it stays
        ' False until something else resets it.
        If retn <> 0 Then _succeeded = False

        If AutoAccess = True Then Close() '自動Close

        ReadFFFSTA = retn

    End Function

    ''' <summary>
    ''' Table計測所情報更新
    ''' </summary>
    Private Function CreateTables7() As Boolean
        ' The 42 SokuteisyoTableSql fragments are concatenated into one command text and run in a
        ' single ExecuteNonQuery call, so fragment order is statement order.
        Dim cmdSQL As String
        Dim retn As Integer
        Dim result As Boolean = True

        cmdSQL = SqlQueryText.SokuteisyoTableSql01
        cmdSQL += SqlQueryText.SokuteisyoTableSql02
        cmdSQL += SqlQueryText.SokuteisyoTableSql03
        cmdSQL += SqlQueryText.SokuteisyoTableSql04
        cmdSQL += SqlQueryText.SokuteisyoTableSql05
        cmdSQL += SqlQueryText.SokuteisyoTableSql06
        cmdSQL += SqlQueryText.SokuteisyoTableSql07
        cmdSQL += SqlQueryText.SokuteisyoTableSql08
        cmdSQL += SqlQueryText.SokuteisyoTableSql09
        cmdSQL += SqlQueryText.SokuteisyoTableSql10
        cmdSQL += SqlQueryText.SokuteisyoTableSql11
        cmdSQL += SqlQueryText.SokuteisyoTableSql12
        cmdSQL += SqlQueryText.SokuteisyoTableSql13
        cmdSQL += SqlQueryText.SokuteisyoTableSql14
        cmdSQL += SqlQueryText.SokuteisyoTableSql15
        cmdSQL += SqlQueryText.SokuteisyoTableSql16
        cmdSQL += SqlQueryText.SokuteisyoTableSql17
        cmdSQL += SqlQueryText.SokuteisyoTableSql18
        cmdSQL += SqlQueryText.SokuteisyoTableSql19
        cmdSQL += SqlQueryText.SokuteisyoTableSql20
        cmdSQL += SqlQueryText.SokuteisyoTableSql21
        cmdSQL += SqlQueryText.SokuteisyoTableSql22
        cmdSQL += SqlQueryText.SokuteisyoTableSql23
        cmdSQL += SqlQueryText.SokuteisyoTableSql24
        cmdSQL += SqlQueryText.SokuteisyoTableSql25
        cmdSQL += SqlQueryText.SokuteisyoTableSql26
        cmdSQL += SqlQueryText.SokuteisyoTableSql27
        cmdSQL += SqlQueryText.SokuteisyoTableSql28
        cmdSQL += SqlQueryText.SokuteisyoTableSql29
        cmdSQL += SqlQueryText.SokuteisyoTableSql30
        cmdSQL += SqlQueryText.SokuteisyoTableSql31
        cmdSQL += SqlQueryText.SokuteisyoTableSql32
        cmdSQL += SqlQueryText.SokuteisyoTableSql33
        cmdSQL += SqlQueryText.SokuteisyoTableSql34
        cmdSQL += SqlQueryText.SokuteisyoTableSql35
        cmdSQL += SqlQueryText.SokuteisyoTableSql36
        cmdSQL += SqlQueryText.SokuteisyoTableSql37
        cmdSQL += SqlQueryText.SokuteisyoTableSql38
        cmdSQL += SqlQueryText.SokuteisyoTableSql39
        cmdSQL += SqlQueryText.SokuteisyoTableSql40
        cmdSQL += SqlQueryText.SokuteisyoTableSql41
        cmdSQL += SqlQueryText.SokuteisyoTableSql42

        ' The Boolean result is False only when something in this Try throws. WriteKUISTA ignores
        ' it.
        Try
            _command.CommandText = cmdSQL
            retn = _command.ExecuteNonQuery
            ' A negative count from ExecuteNonQuery triggers two steps on solistatable: the
            ' TunagiKEI and TunagiNUM columns are applied with their types through
            ' UpdateFieldWhere, and then the table is emptied with DeleteFrom.
            If retn < 0 Then
                Dim tblName As String = SqlQueryText.solistatable
                ' Failures of the two UpdateFieldWhere calls are swallowed, so DeleteFrom still
                ' runs. A failure in DeleteFrom itself reaches the outer Catch and returns False.
                Try
                    UpdateFieldWhere(tblName, SqlQueryText.TunagiKEIname, SqlQueryText.TunagiKEIType)
                    UpdateFieldWhere(tblName, SqlQueryText.TunagiNUMname, SqlQueryText.TunagiNUMType)
                Catch ex As Exception
                End Try
                DeleteFrom(tblName)
            End If

        Catch ex As Exception
            result = False
        End Try

        CreateTables7 = result
    End Function
    ''' <summary>
    ''' Table計測所情報更新
    ''' </summary>
    ''' <param name="wdata">書込系測線情報(Pointer)</param>
    ''' <returns>Sucses="0"/Error >"0"</returns>
    Public Function WriteKUISTA(ByVal wdata() As FileFormat.KUISTAxStructure, Optional ByVal HistoryFlag As Boolean = False) As Integer '
        ' n is both the loop index and the value stored in the kuinum column.
        Dim n As Integer

        Dim retn As Integer = 0 'Return Code
        Dim cmdSQL As String

        If AutoAccess = True Then Open() '自動Open

        ' CreateTables7 runs before the input checks. A Nothing or empty wdata therefore still
        ' executes the table SQL and, on a negative count, still empties solistatable.
        CreateTables7()

        ' Nothing, or an array with only slot 0, returns 0 without inserting anything.
        ' UpdateJobInfo and the polygon writes are skipped on this path.
        If wdata Is Nothing Then
            If AutoAccess = True Then Close() '自動Close
            Return retn
        Else
            If UBound(wdata) < 1 Then
                If AutoAccess = True Then Close() '自動Close
                Return retn
            End If
        End If

        ' The 50 KuistaSql fragments make one parameterized statement that is reused for every
        ' row. Its parameter names must match the names added in the loop.
        cmdSQL = SqlQueryText.KuistaSql01
        cmdSQL += SqlQueryText.KuistaSql02
        cmdSQL += SqlQueryText.KuistaSql03
        cmdSQL += SqlQueryText.KuistaSql04
        cmdSQL += SqlQueryText.KuistaSql05
        cmdSQL += SqlQueryText.KuistaSql06
        cmdSQL += SqlQueryText.KuistaSql07
        cmdSQL += SqlQueryText.KuistaSql08
        cmdSQL += SqlQueryText.KuistaSql09
        cmdSQL += SqlQueryText.KuistaSql10
        cmdSQL += SqlQueryText.KuistaSql11
        cmdSQL += SqlQueryText.KuistaSql12
        cmdSQL += SqlQueryText.KuistaSql13
        cmdSQL += SqlQueryText.KuistaSql14
        cmdSQL += SqlQueryText.KuistaSql15
        cmdSQL += SqlQueryText.KuistaSql16
        cmdSQL += SqlQueryText.KuistaSql17
        cmdSQL += SqlQueryText.KuistaSql18
        cmdSQL += SqlQueryText.KuistaSql19
        cmdSQL += SqlQueryText.KuistaSql20
        cmdSQL += SqlQueryText.KuistaSql21
        cmdSQL += SqlQueryText.KuistaSql22
        cmdSQL += SqlQueryText.KuistaSql23
        cmdSQL += SqlQueryText.KuistaSql24
        cmdSQL += SqlQueryText.KuistaSql25
        cmdSQL += SqlQueryText.KuistaSql26
        cmdSQL += SqlQueryText.KuistaSql27
        cmdSQL += SqlQueryText.KuistaSql28
        cmdSQL += SqlQueryText.KuistaSql29
        cmdSQL += SqlQueryText.KuistaSql30
        cmdSQL += SqlQueryText.KuistaSql31
        cmdSQL += SqlQueryText.KuistaSql32
        cmdSQL += SqlQueryText.KuistaSql33
        cmdSQL += SqlQueryText.KuistaSql34
        cmdSQL += SqlQueryText.KuistaSql35
        cmdSQL += SqlQueryText.KuistaSql36
        cmdSQL += SqlQueryText.KuistaSql37
        cmdSQL += SqlQueryText.KuistaSql38
        cmdSQL += SqlQueryText.KuistaSql39
        cmdSQL += SqlQueryText.KuistaSql40
        cmdSQL += SqlQueryText.KuistaSql41
        cmdSQL += SqlQueryText.KuistaSql42
        cmdSQL += SqlQueryText.KuistaSql43
        cmdSQL += SqlQueryText.KuistaSql44
        cmdSQL += SqlQueryText.KuistaSql45
        cmdSQL += SqlQueryText.KuistaSql46
        cmdSQL += SqlQueryText.KuistaSql47
        cmdSQL += SqlQueryText.KuistaSql48
        cmdSQL += SqlQueryText.KuistaSql49
        cmdSQL += SqlQueryText.KuistaSql50

        'Data Insert
        Try
            ' Rows run from 1 to UBound, so wdata(0) is never written, matching the 1-based arrays
            ' ReadFFFSTA builds.
            For n = 1 To UBound(wdata)

                ' Parameters are cleared each pass so the same names are not added twice to the
                ' shared _command.
                _command.Parameters.Clear()
                ' kuinum comes from the array position, not from the element's fields. For
                ' example, wdata(3) is stored with kuinum 3.
                _command.Parameters.Add(SqlQueryText.kuinumname, DbType.Int16).Value = n
                _command.Parameters.Add(SqlQueryText.KuistaFugoname, DbType.String).Value = wdata(n).Fugo
                _command.Parameters.Add(SqlQueryText.KEI1name, DbType.Int16).Value = wdata(n).KEI1
                _command.Parameters.Add(SqlQueryText.KEI1bname, DbType.Int16).Value = wdata(n).KEI1b
                _command.Parameters.Add(SqlQueryText.KuistaKEI2name, DbType.Int16).Value = wdata(n).KEI2
                _command.Parameters.Add(SqlQueryText.KEI2bname, DbType.Int16).Value = wdata(n).KEI2b
                _command.Parameters.Add(SqlQueryText.YAKINSNUM1name, DbType.Int16).Value = wdata(n).TKIN.NUM1
                ' The KEI members of TKIN, BKIN, THOOP, TKINSTD and BKINSTD are bound as strings,
                ' while the NUM and PIT members are bound as Int16.
                _command.Parameters.Add(SqlQueryText.YAKINSKEI1name, DbType.String).Value = wdata(n).TKIN.KEI1
                _command.Parameters.Add(SqlQueryText.YAKINSNUM2name, DbType.Int16).Value = wdata(n).TKIN.NUM2
                _command.Parameters.Add(SqlQueryText.YAKINSKEI2name, DbType.String).Value = wdata(n).TKIN.KEI2
                _command.Parameters.Add(SqlQueryText.NZAKINSNUM1name, DbType.Int16).Value = wdata(n).BKIN.NUM1
                _command.Parameters.Add(SqlQueryText.NZAKINSKEI1name, DbType.String).Value = wdata(n).BKIN.KEI1
                _command.Parameters.Add(SqlQueryText.NZAKINSNUM2name, DbType.Int16).Value = wdata(n).BKIN.NUM2
                _command.Parameters.Add(SqlQueryText.NZAKINSKEI2name, DbType.String).Value = wdata(n).BKIN.KEI2
                _command.Parameters.Add(SqlQueryText.THOOPkeiname, DbType.String).Value = wdata(n).THOOP.KEI
                _command.Parameters.Add(SqlQueryText.THOOPpitname, DbType.Int16).Value = wdata(n).THOOP.PIT
                _command.Parameters.Add(SqlQueryText.BHOOPkeiname, DbType.String).Value = wdata(n).BHOOP.KEI
                _command.Parameters.Add(SqlQueryText.BHOOPpitname, DbType.Int16).Value = wdata(n).BHOOP.PIT
                _command.Parameters.Add(SqlQueryText.TDSINSNUMname, DbType.Int16).Value = wdata(n).TKINSTD.NUM
                _command.Parameters.Add(SqlQueryText.TDSINSKEIname, DbType.String).Value = wdata(n).TKINSTD.KEI
                _command.Parameters.Add(SqlQueryText.BDSINSNUMname, DbType.Int16).Value = wdata(n).BKINSTD.NUM
                _command.Parameters.Add(SqlQueryText.BDSINSKEIname, DbType.String).Value = wdata(n).BKINSTD.KEI
                _command.Parameters.Add(SqlQueryText.KuistaActiveFlagname, DbType.Int16).Value = wdata(n).ActiveFlag
                _command.Parameters.Add(SqlQueryText.kuifugoname, DbType.String).Value = wdata(n).KuiFugo


                _command.CommandText = cmdSQL
                ' ExecuteNonQuery returns the number of rows the insert changed, which the mapping
                ' below turns into this method's return code.
                retn = _command.ExecuteNonQuery

                ' Mapping: 1 or more becomes 0 (success), exactly 0 becomes 10000, and a negative
                ' count is kept as is and stops the loop because it is nonzero.
                If retn > 0 Then
                    retn = 0
                ElseIf retn = 0 Then
                    retn = 10000
                End If
                ' The loop stops at the first failing row. Nothing in this method removes rows
                ' inserted before it, so a failed call can leave a partial set.
                If retn <> 0 Then Exit For

            Next

        Catch ex As SQLiteException
            'SQL 例外が発生しました
            retn = ex.ErrorCode
        Catch ex As Exception
            '一般的な例外が発生しました
            _lastErrorMessage = ex.Message
            ' Non-SQLite failures record their message and return 10000. SQLite failures return
            ' the exception's ErrorCode.
            retn = 10000
        End Try

        If retn <> 0 Then _succeeded = False

        ' With AutoAccess set, the connection is closed before the follow-up calls below run.
        If AutoAccess = True Then Close() '自動Close

        ' Job info and the polygon and detail arrays are refreshed only when every row was
        ' inserted.
        If retn = 0 Then
            UpdateJobInfo()

            ' The argument passed is the negation of DevelopmentFlag.StaChangePolyCalc1: the flag
            ' being True passes False, otherwise True is passed.
            If BasicTool.DevelopmentFlag.StaChangePolyCalc1 = True Then
                WritePolygonAndDetailArrays(False)
            Else
                WritePolygonAndDetailArrays(True)
            End If
        End If

        ' The result is 0 on success, including the early returns for empty input, so callers
        ' cannot tell "nothing to write" from a completed write.
        WriteKUISTA = retn

    End Function

End Class
