' Writes three kinds of estimate section-layout results to SQLite tables and reads two of them
' back: cx widths, gx widths, and slab rows with thickness, level and rebar fields. Each writer
' maps Flag to a kind string and deletes existing rows through its private delete helper. It then
' inserts the input rows from index 1 up that match the kind, numbered with a running job number,
' and calls UpdateJobInfo only on success. Each reader counts matching rows with GetRecordNumber,
' sizes a 1-based array to that count and fills it by column name from a data reader. All methods
' share _command, AutoAccess, _succeeded and _lastErrorMessage, and when AutoAccess is set each
' public method opens the connection on entry and closes it on every return path.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Partial Public Class DB

#Region "見積断面＿断面登録＿床版作成情報計算結果＿掻寄(cx)"
    ' =========================================================================================
    '　機能：見積断面＿断面登録＿床版作成情報計算結果＿掻寄(cx)を書き込む
    '　引数：Flag       - I - 種別(1～3)
    '　　　　wdata()    - I - 見積断面＿断面登録＿床版作成情報計算結果＿掻寄(cx)
    '　戻値：0     = 正常終了, 0以外 = エラー
    ' =========================================================================================
    Public Function WriteEstDanmenLayoutC(ByVal Flag As Integer, _
                                          ByVal wdata() As FileFormat.EstDanLayWidCxStructure) As Integer

        ' errcode ends up as the mapped ExecuteNonQuery result, a SQLite error code or 10000; it
        ' starts at 0 so that the empty-input early return reports success.
        Dim errcode As Integer
        ' Stays String.Empty for any Flag outside 1 to 3. For Flag 0 or below, the delete helper
        ' gets an empty kind and the row filter below is bypassed, so every input row is written.
        ' For Flag 4 or above, the filter still runs against the empty string, so only rows whose
        ' KIND compares equal to it are written.
        Dim WriteKind As String = String.Empty
        Dim mtblname As String
        Dim stblname As String = Queries.SqlQueryText.ESTTBL_EST_DAN_LAY_WIDCX()

        errcode = 0

        Select Case Flag
            Case 1
                WriteKind = Queries.SqlQueryText.UKIND()
            Case 2
                WriteKind = Queries.SqlQueryText.CKIND()
            Case 3
                WriteKind = Queries.SqlQueryText.BKIND()
        End Select

        ' When AutoAccess is False nothing is opened or closed here, and the delete and inserts
        ' below run on _command as it stands.
        If (AutoAccess = True) Then
            Call Open()
        End If

        ' 既存レコード削除
        Call DeleteEstDanmenLayoutC(WriteKind)

        ' The delete above has already run and its Boolean result is discarded, so an empty input
        ' still clears the old rows and returns 0 without calling UpdateJobInfo. UBound below 1
        ' covers both an empty array (UBound -1) and one holding only slot 0, which is never
        ' written.
        If (wdata Is Nothing) OrElse (UBound(wdata) < 1) Then

            If (AutoAccess = True) Then
                Call Close()
            End If
            Return errcode
        End If

        ' The INSERT text is built once and reused for every row, with only parameter values
        ' changing per row. The field list and the parameter list are matched by position, so both
        ' must keep the same order.
        mtblname = Queries.SqlQueryText.SQL_INSERT_INTO() & stblname & Queries.SqlQueryText.SQL_FIELDS_OPEN()

        mtblname = mtblname & Queries.SqlQueryText.INS_FLD_JOBNO()
        mtblname = mtblname & Queries.SqlQueryText.INS_FLD_KIND()
        mtblname = mtblname & Queries.SqlQueryText.INS_FLD_ORDERNO()
        mtblname = mtblname & Queries.SqlQueryText.INS_FLD_FUGO()
        mtblname = mtblname & Queries.SqlQueryText.INS_FLD_WIDTH()
        mtblname = mtblname & Queries.SqlQueryText.SQL_VALUES()
        mtblname = mtblname & Queries.SqlQueryText.INS_PRM_JOBNO()
        mtblname = mtblname & Queries.SqlQueryText.INS_PRM_KIND()
        mtblname = mtblname & Queries.SqlQueryText.INS_PRM_ORDERNO()
        mtblname = mtblname & Queries.SqlQueryText.INS_PRM_FUGO()
        mtblname = mtblname & Queries.SqlQueryText.INS_PRM_WIDTH()

        Try

            Dim ct As Integer
            Dim i As Integer

            ' Rows are taken from index 1 to the upper bound and index 0 is skipped, which matches
            ' the 1-based arrays the read methods return.
            ct = UBound(wdata)
            ' cnt counts only rows actually written. For example, kinds of other, match, match at
            ' indexes 1 to 3 give job numbers 1 and 2 to indexes 2 and 3.
            Dim cnt As Integer = 0

            For i = 1 To ct

                ' And does not short-circuit, so wdata(i).KIND is evaluated even when Flag is 0 or
                ' below. With a positive Flag, rows of another kind are skipped without advancing
                ' cnt.
                If (Flag > 0 And wdata(i).KIND <> WriteKind) Then
                    Continue For
                End If

                cnt = cnt + 1

                ' The same _command serves every method here, so its parameters are cleared before
                ' each row to drop those left from the previous row or call.
                _command.Parameters.Clear()
                ' The job number comes from the running count, not from the array index, and is
                ' bound as Int16.
                _command.Parameters.Add(Queries.SqlQueryText.PRM_JOBNO(), DbType.Int16).Value = cnt
                _command.Parameters.Add(Queries.SqlQueryText.PRM_KIND(), DbType.String).Value = wdata(i).KIND
                _command.Parameters.Add(Queries.SqlQueryText.PRM_ORDERNO(), DbType.Int16).Value = wdata(i).OrderNo
                _command.Parameters.Add(Queries.SqlQueryText.PRM_FUGO(), DbType.String).Value = wdata(i).Fugo
                _command.Parameters.Add(Queries.SqlQueryText.PRM_WIDTH(), DbType.Double).Value = wdata(i).Width
                _command.CommandText = mtblname

                ' データベースを更新
                ' 戻り値： 0       = レコード更新なし(例外処理エラーが発生していない)
                '         -1       = 正常に更新されたか、更新クエリでない
                '         10000    = 例外処理エラー
                errcode = _command.ExecuteNonQuery()
                ' A positive count maps to 0 and a count of 0 maps to 10000. A negative count is
                ' returned unchanged and is also non-zero. The loop stops at the first row whose
                ' result is non-zero, and an exception stops it at the failing row.
                If (errcode > 0) Then
                    errcode = 0
                ElseIf (errcode = 0) Then
                    errcode = 10000     ' 例外処理エラー
                End If
                If (errcode <> 0) Then Exit For
            Next
        Catch ex As SQLiteException
            ' A SQLite failure returns the exception's ErrorCode and leaves _lastErrorMessage
            ' unchanged. Rows inserted before the failure stay in the table, since no transaction
            ' is opened in this method.
            errcode = ex.ErrorCode
        Catch ex2 As Exception
            ' Any other exception records its message and reports 10000.
            _lastErrorMessage = ex2.Message
            errcode = 10000     ' 例外処理エラー
        End Try

        If (errcode <> 0) Then
            ' _succeeded is only ever cleared in this file and is not set back to True, so one
            ' failing call leaves it False for these methods.
            _succeeded = False
        End If

        If (AutoAccess = True) Then
            Call Close()
        End If

        ' UpdateJobInfo runs only after a write with no error, and only after the connection
        ' opened here has been closed.
        If (errcode = 0) Then
            Call UpdateJobInfo()
        End If

        Return errcode
    End Function
    ' =========================================================================================
    '　機能：全てのレコードを削除
    '　引数：kind       - I - 種別
    '　戻値：TRUE - OK / FALSE - NG
    ' =========================================================================================
    Private Function DeleteEstDanmenLayoutC(ByVal kind As String) As Boolean

        ' Builds a DELETE on the cx table from Queries fragments covering its five columns and
        ' runs it on the shared _command.
        Dim mtblname As String
        Dim stblname As String = Queries.SqlQueryText.ESTTBL_EST_DAN_LAY_WIDCX()

        DeleteEstDanmenLayoutC = True

        ' 全てのレコードを削除
        mtblname = Queries.SqlQueryText.SQL_DELETE_FROM() & stblname & Queries.SqlQueryText.DEL_OPEN()
        mtblname = mtblname & Queries.SqlQueryText.DEL_JOBNO()
        mtblname = mtblname & Queries.SqlQueryText.DEL_KIND()
        mtblname = mtblname & Queries.SqlQueryText.DEL_ORDERNO()
        mtblname = mtblname & Queries.SqlQueryText.DEL_FUGO()
        mtblname = mtblname & Queries.SqlQueryText.DEL_WIDTH()
        mtblname = mtblname & Queries.SqlQueryText.DEL_CLOSE()

        Try
            _command.CommandText = mtblname

            ' Only a negative count from the first DELETE leads to the fallback. An empty kind
            ' clears the whole table through DeleteFrom, and any other kind goes to DeleteWhere. A
            ' count of 0 or 5 ends here with no further call.
            If (_command.ExecuteNonQuery() >= 0) Then
            Else
                If (kind = "") Then
                    Call DeleteFrom(stblname)
                Else
                    ' Each KIND_QUOTE inside the kind is replaced with KIND_QUOTE_ESCAPE, and the
                    ' fragment is then closed with KIND_QUOTE.
                    Dim nextline As String = Queries.SqlQueryText.HTML_NEXTLINE() & kind.Replace(Queries.SqlQueryText.KIND_QUOTE(), Queries.SqlQueryText.KIND_QUOTE_ESCAPE()) & Queries.SqlQueryText.KIND_QUOTE()
                    Call DeleteWhere(stblname, nextline)
                End If
            End If
        Catch ex As Exception
            ' Any exception from the first DELETE or a fallback turns the result False. The
            ' writers in this file ignore the result, so their inserts run even after a failed
            ' delete.
            DeleteEstDanmenLayoutC = False
        End Try

    End Function
    ' =========================================================================================
    '　機能：見積断面＿断面登録＿床版作成情報計算結果＿掻寄(cx)を読み込む
    '　引数：Flag       - I - 種別(1～3)
    '　　　　rdata()    - O - 見積断面＿断面登録＿床版作成情報計算結果＿掻寄(cx)
    '　戻値：0     = 正常終了, 0以外 = エラー
    ' =========================================================================================
    Public Function ReadEstDanmenLayoutC(ByVal Flag As Integer, _
                                         ByRef rdata() As FileFormat.EstDanLayWidCxStructure) As Integer

        ' errcode remains 0 when no matching rows exist, so an empty result counts as success and
        ' yields an array holding only slot 0.
        Dim errcode As Integer = 0
        Dim mtblname As String
        Dim wherestr As String = ""
        Dim stblname As String = Queries.SqlQueryText.ESTTBL_EST_DAN_LAY_WIDCX()
        Dim dbr As SQLiteDataReader = Nothing
        Dim KIND As String = ""
        Dim int_jobno As Integer
        Dim i As Integer

        ' Resetting rdata first means the caller's previous array is replaced even when the method
        ' returns early.
        ReDim rdata(0)

        If (AutoAccess = True) Then
            Call Open()
        End If

        mtblname = Queries.SqlQueryText.SQL_SELECT_ALL_FROM() & stblname

        ' Flags outside 1 to 3 leave KIND empty, which drops the WHERE clause, so the count and
        ' the SELECT both cover the whole table.
        Select Case Flag
            Case 1
                KIND = Queries.SqlQueryText.UKIND()
            Case 2
                KIND = Queries.SqlQueryText.CKIND()
            Case 3
                KIND = Queries.SqlQueryText.BKIND()
        End Select

        If (KIND <> "") Then
            wherestr = Queries.SqlQueryText.SQL_WHERE_KIND() & KIND & Queries.SqlQueryText.KIND_QUOTE()
        End If
        ' The count sizes the array before any row is read. For example, 3 matching rows give
        ' rdata(0 To 3) with slots 1 to 3 to be filled.
        int_jobno = GetRecordNumber(stblname, wherestr)
        If (int_jobno < 1) Then
            If (errcode <> 0) Then
                _succeeded = False
            End If

            If (AutoAccess = True) Then
                Call Close()
            End If
            Return 0
        End If

        ReDim rdata(int_jobno)
        ' Slots 1 to n get fresh structures, so NULL or unmatched columns keep the structure's
        ' defaults; slot 0 is left as ReDim made it.
        For i = 1 To int_jobno
            rdata(i) = New FileFormat.EstDanLayWidCxStructure
        Next
        If (KIND <> "") Then
            ' The same condition text feeds both the count and the SELECT, so both ask for the
            ' same set of rows.
            mtblname = mtblname & wherestr
        End If

        Try
            _command.CommandText = mtblname

            dbr = _command.ExecuteReader()


            ' int_jobno is reused here as the 1-based write cursor into rdata.
            int_jobno = 1

            Do While True

                ' Read's Boolean result is discarded, and the loop's only exit is HasRows
                ' reporting False after a Read.
                dbr.Read()
                If (dbr.HasRows = False) Then
                    Exit Do
                End If


                ' Columns are matched by name, not by position. A NULL column, or one whose name
                ' matches none of the FLD_ constants, is skipped and leaves the default value.
                For i = 0 To dbr.FieldCount - 1
                    If (dbr.IsDBNull(i) = False) Then

                        Select Case dbr.GetName(i)
                            Case Queries.SqlQueryText.FLD_KIND()
                                ' The reader's Object value is converted implicitly, as Option
                                ' Strict Off allows. A value that cannot convert to the field's
                                ' type throws, and the generic handler turns that into 10000.
                                rdata(int_jobno).KIND = dbr.Item(Queries.SqlQueryText.FLD_KIND())

                            Case Queries.SqlQueryText.FLD_ORDERNO()
                                rdata(int_jobno).OrderNo = dbr.Item(Queries.SqlQueryText.FLD_ORDERNO())

                            Case Queries.SqlQueryText.FLD_FUGO()
                                rdata(int_jobno).Fugo = dbr.Item(Queries.SqlQueryText.FLD_FUGO())

                            Case Queries.SqlQueryText.FLD_WIDTH()
                                rdata(int_jobno).Width = dbr.Item(Queries.SqlQueryText.FLD_WIDTH())

                            Case Else
                                Continue For
                        End Select

                    End If
                Next i

                ' If the reader yields more rows than were counted, the next row indexes past the
                ' array, and the resulting exception becomes 10000.
                int_jobno = int_jobno + 1

            Loop

            ' A cursor still at 1 means the count was positive but the reader produced no row. For
            ' example, reading 3 rows leaves the cursor at 4 and no error.
            If (int_jobno < 2) Then
                errcode = 10000     ' 例外処理エラー
            End If

            dbr.Close()

        Catch ex As SQLiteException
            ' SQLite errors return their ErrorCode without setting _lastErrorMessage, and rdata
            ' keeps whatever rows were filled before the failure.
            errcode = ex.ErrorCode
        Catch ex2 As Exception
            _lastErrorMessage = ex2.Message
            errcode = 10000     ' 例外処理エラー
        Finally
            ' This also closes the reader when an exception skipped the Close inside the Try.
            If dbr IsNot Nothing AndAlso Not dbr.IsClosed Then dbr.Close()
        End Try

        If (errcode <> 0) Then
            _succeeded = False
        End If

        If (AutoAccess = True) Then
            Call Close()
        End If

        Return errcode

    End Function
#End Region
#Region "見積断面＿断面登録＿床版作成情報計算結果＿母桁(gx)"
    ' =========================================================================================
    '　機能：見積断面＿断面登録＿床版作成情報計算結果＿母桁(gx)を書き込む
    '　引数：Flag       - I - 種別(1～8)
    '　　　　wdata()    - I - 見積断面＿断面登録＿床版作成情報計算結果＿母桁(gx)
    '　戻値：0     = 正常終了, 0以外 = エラー
    ' =========================================================================================
    Public Function WriteEstDanmenLayoutG(ByVal Flag As Integer, _
                                          ByVal wdata() As FileFormat.EstDanLayWidGxStructure) As Integer

        Dim errcode As Integer
        Dim WriteKind As String = String.Empty
        Dim mtblname As String
        Dim stblname As String = Queries.SqlQueryText.ESTTBL_EST_DAN_LAY_WIDGX()

        errcode = 0

        ' The flow matches the cx writer, but Flag 1 to 8 selects one of eight kinds, and any
        ' other value leaves WriteKind empty.
        Select Case Flag
            Case 1
                WriteKind = Queries.SqlQueryText.G1KIND()
            Case 2
                WriteKind = Queries.SqlQueryText.G2KIND()
            Case 3
                WriteKind = Queries.SqlQueryText.G3KIND()
            Case 4
                WriteKind = Queries.SqlQueryText.G4KIND()
            Case 5
                WriteKind = Queries.SqlQueryText.G5KIND()
            Case 6
                WriteKind = Queries.SqlQueryText.G6KIND()
            Case 7
                WriteKind = Queries.SqlQueryText.G7KIND()
            Case 8
                WriteKind = Queries.SqlQueryText.G8KIND()
        End Select

        If (AutoAccess = True) Then
            Call Open()
        End If

        ' 既存レコード削除
        Call DeleteDanGListSlab(WriteKind)

        ' DeleteDanGListSlab, called just above, clears the gx table that this method inserts
        ' into. As in the cx writer, an empty input leaves the table cleared and returns 0.
        If (wdata Is Nothing) OrElse (UBound(wdata) < 1) Then

            If (AutoAccess = True) Then
                Call Close()
            End If
            Return errcode
        End If

        ' The INSERT has the same five columns as the cx writer but targets the gx table.
        mtblname = Queries.SqlQueryText.SQL_INSERT_INTO() & stblname & Queries.SqlQueryText.SQL_FIELDS_OPEN()

        mtblname = mtblname & Queries.SqlQueryText.INS_FLD_JOBNO()
        mtblname = mtblname & Queries.SqlQueryText.INS_FLD_KIND()
        mtblname = mtblname & Queries.SqlQueryText.INS_FLD_ORDERNO()
        mtblname = mtblname & Queries.SqlQueryText.INS_FLD_FUGO()
        mtblname = mtblname & Queries.SqlQueryText.INS_FLD_WIDTH()
        mtblname = mtblname & Queries.SqlQueryText.SQL_VALUES()
        mtblname = mtblname & Queries.SqlQueryText.INS_PRM_JOBNO()
        mtblname = mtblname & Queries.SqlQueryText.INS_PRM_KIND()
        mtblname = mtblname & Queries.SqlQueryText.INS_PRM_ORDERNO()
        mtblname = mtblname & Queries.SqlQueryText.INS_PRM_FUGO()
        mtblname = mtblname & Queries.SqlQueryText.INS_PRM_WIDTH()

        Try

            Dim ct As Integer
            Dim i As Integer

            ct = UBound(wdata)
            Dim cnt As Integer = 0

            For i = 1 To ct

                ' Flag 0 or below writes every row. A Flag above 8 keeps only rows whose KIND
                ' compares equal to the empty WriteKind.
                If (Flag > 0 And wdata(i).KIND <> WriteKind) Then
                    Continue For
                End If

                cnt = cnt + 1

                _command.Parameters.Clear()
                ' The job number is the running count of written rows, so it runs 1, 2, 3 even
                ' when rows between them were skipped.
                _command.Parameters.Add(Queries.SqlQueryText.PRM_JOBNO(), DbType.Int16).Value = cnt
                _command.Parameters.Add(Queries.SqlQueryText.PRM_KIND(), DbType.String).Value = wdata(i).KIND
                _command.Parameters.Add(Queries.SqlQueryText.PRM_ORDERNO(), DbType.Int16).Value = wdata(i).OrderNo
                _command.Parameters.Add(Queries.SqlQueryText.PRM_FUGO(), DbType.String).Value = wdata(i).Fugo
                _command.Parameters.Add(Queries.SqlQueryText.PRM_WIDTH(), DbType.Double).Value = wdata(i).Width
                _command.CommandText = mtblname

                ' データベースを更新
                ' 戻り値： 0       = レコード更新なし(例外処理エラーが発生していない)
                '         -1       = 正常に更新されたか、更新クエリでない
                '         10000    = 例外処理エラー
                errcode = _command.ExecuteNonQuery()
                ' Same result mapping as the cx writer: a positive count becomes 0, zero becomes
                ' 10000, and a negative count is kept and stops the loop.
                If (errcode > 0) Then
                    errcode = 0
                ElseIf (errcode = 0) Then
                    errcode = 10000     ' 例外処理エラー
                End If
                If (errcode <> 0) Then Exit For
            Next
        Catch ex As SQLiteException
            ' Rows inserted before this failure remain, since nothing here rolls them back.
            errcode = ex.ErrorCode
        Catch ex2 As Exception
            _lastErrorMessage = ex2.Message
            errcode = 10000     ' 例外処理エラー
        End Try

        If (errcode <> 0) Then
            _succeeded = False
        End If

        If (AutoAccess = True) Then
            Call Close()
        End If

        ' Reached with 0 only when every matching row inserted, so job information is updated
        ' after complete writes.
        If (errcode = 0) Then
            Call UpdateJobInfo()
        End If

        Return errcode
    End Function
    ' =========================================================================================
    '　機能：全てのレコードを削除
    '　引数：kind       - I - 種別
    '　戻値：TRUE - OK / FALSE - NG
    ' =========================================================================================
    Private Function DeleteDanGListSlab(ByVal kind As String) As Boolean

        ' Despite its name, this helper builds its DELETE on the gx table from the same five
        ' column fragments the gx INSERT uses.
        Dim mtblname As String
        Dim stblname As String = Queries.SqlQueryText.ESTTBL_EST_DAN_LAY_WIDGX()

        DeleteDanGListSlab = True

        ' 全てのレコードを削除
        mtblname = Queries.SqlQueryText.SQL_DELETE_FROM() & stblname & Queries.SqlQueryText.DEL_OPEN()
        mtblname = mtblname & Queries.SqlQueryText.DEL_JOBNO()
        mtblname = mtblname & Queries.SqlQueryText.DEL_KIND()
        mtblname = mtblname & Queries.SqlQueryText.DEL_ORDERNO()
        mtblname = mtblname & Queries.SqlQueryText.DEL_FUGO()
        mtblname = mtblname & Queries.SqlQueryText.DEL_WIDTH()
        mtblname = mtblname & Queries.SqlQueryText.DEL_CLOSE()

        Try
            _command.CommandText = mtblname

            ' The fallback runs only on a negative count. An empty kind clears the table, and any
            ' other kind is escaped and passed to DeleteWhere.
            If (_command.ExecuteNonQuery() >= 0) Then
            Else
                If (kind = "") Then
                    Call DeleteFrom(stblname)
                Else
                    Dim nextline As String = Queries.SqlQueryText.HTML_NEXTLINE() & kind.Replace(Queries.SqlQueryText.KIND_QUOTE(), Queries.SqlQueryText.KIND_QUOTE_ESCAPE()) & Queries.SqlQueryText.KIND_QUOTE()
                    Call DeleteWhere(stblname, nextline)
                End If
            End If
        Catch ex As Exception
            ' The caller discards this False, so the inserts still follow a failed delete.
            DeleteDanGListSlab = False
        End Try

    End Function
    ' =========================================================================================
    '　機能：見積断面＿断面登録＿床版作成情報計算結果＿母桁(gx)を読み込む
    '　引数：Flag       - I - 種別(1～8)
    '　　　　rdata()    - O - 見積断面＿断面登録＿床版作成情報計算結果＿母桁(gx)
    '　戻値：0     = 正常終了, 0以外 = エラー
    ' =========================================================================================
    Public Function ReadEstDanmenLayoutG(ByVal Flag As Integer, _
                                         ByRef rdata() As FileFormat.EstDanLayWidGxStructure) As Integer

        Dim errcode As Integer = 0
        Dim mtblname As String
        Dim wherestr As String = ""
        Dim stblname As String = Queries.SqlQueryText.ESTTBL_EST_DAN_LAY_WIDGX()
        Dim dbr As SQLiteDataReader = Nothing
        Dim KIND As String = ""
        Dim int_jobno As Integer
        Dim i As Integer

        ' rdata is replaced before any database work, so an early return hands back an array
        ' holding only slot 0.
        ReDim rdata(0)

        If (AutoAccess = True) Then
            Call Open()
        End If

        mtblname = Queries.SqlQueryText.SQL_SELECT_ALL_FROM() & stblname

        ' Flags outside 1 to 8 leave KIND empty, so no WHERE clause is added and every row in the
        ' table is read.
        Select Case Flag
            Case 1
                KIND = Queries.SqlQueryText.G1KIND()
            Case 2
                KIND = Queries.SqlQueryText.G2KIND()
            Case 3
                KIND = Queries.SqlQueryText.G3KIND()
            Case 4
                KIND = Queries.SqlQueryText.G4KIND()
            Case 5
                KIND = Queries.SqlQueryText.G5KIND()
            Case 6
                KIND = Queries.SqlQueryText.G6KIND()
            Case 7
                KIND = Queries.SqlQueryText.G7KIND()
            Case 8
                KIND = Queries.SqlQueryText.G8KIND()
        End Select

        If (KIND <> "") Then
            wherestr = Queries.SqlQueryText.SQL_WHERE_KIND() & KIND & Queries.SqlQueryText.KIND_QUOTE()
        End If
        ' A count below 1 returns 0 at once. Otherwise the array is sized so that rows land in
        ' slots 1 to the count.
        int_jobno = GetRecordNumber(stblname, wherestr)
        If (int_jobno < 1) Then
            If (errcode <> 0) Then
                _succeeded = False
            End If

            If (AutoAccess = True) Then
                Call Close()
            End If
            Return 0
        End If

        ReDim rdata(int_jobno)
        For i = 1 To int_jobno
            rdata(i) = New FileFormat.EstDanLayWidGxStructure
        Next
        If (KIND <> "") Then
            mtblname = mtblname & wherestr
        End If

        Try
            _command.CommandText = mtblname

            dbr = _command.ExecuteReader()


            ' The cursor starts at 1 to keep the read rows aligned with the 1-based layout the
            ' writers consume.
            int_jobno = 1

            Do While True

                ' The loop exits only when HasRows turns False after a Read, because Read's own
                ' result is not checked.
                dbr.Read()
                If (dbr.HasRows = False) Then
                    Exit Do
                End If


                ' Each non-NULL column whose name matches a FLD_ constant is copied, and the rest
                ' are ignored.
                For i = 0 To dbr.FieldCount - 1
                    If (dbr.IsDBNull(i) = False) Then

                        Select Case dbr.GetName(i)
                            Case Queries.SqlQueryText.FLD_KIND()
                                rdata(int_jobno).KIND = dbr.Item(Queries.SqlQueryText.FLD_KIND())

                            Case Queries.SqlQueryText.FLD_ORDERNO()
                                rdata(int_jobno).OrderNo = dbr.Item(Queries.SqlQueryText.FLD_ORDERNO())

                            Case Queries.SqlQueryText.FLD_FUGO()
                                rdata(int_jobno).Fugo = dbr.Item(Queries.SqlQueryText.FLD_FUGO())

                            Case Queries.SqlQueryText.FLD_WIDTH()
                                rdata(int_jobno).Width = dbr.Item(Queries.SqlQueryText.FLD_WIDTH())

                            Case Else
                                Continue For
                        End Select

                    End If
                Next i

                ' If more rows arrive than were counted, the next index runs past the array and
                ' the handler below reports 10000.
                int_jobno = int_jobno + 1

            Loop

            ' A positive count with no rows delivered is treated as an error. Three rows read
            ' leave the cursor at 4, which passes.
            If (int_jobno < 2) Then
                errcode = 10000     ' 例外処理エラー
            End If

            dbr.Close()

        Catch ex As SQLiteException
            errcode = ex.ErrorCode
        Catch ex2 As Exception
            _lastErrorMessage = ex2.Message
            errcode = 10000     ' 例外処理エラー
        Finally
            ' Closes the reader when an exception bypassed the explicit Close.
            If dbr IsNot Nothing AndAlso Not dbr.IsClosed Then dbr.Close()
        End Try

        If (errcode <> 0) Then
            _succeeded = False
        End If

        If (AutoAccess = True) Then
            Call Close()
        End If

        Return errcode

    End Function
#End Region

#Region "見積断面＿断面登録時下場担当グリップ表計算スラブ食込"
    ' =========================================================================================
    '　機能：見積断面＿断面登録時下場担当グリップ表計算スラブ食込を書き込む
    '　引数：Flag      - I - 種別(1～8)
    '      ：wdata()   - I - 見積断面＿断面登録時下場担当グリップ表計算スラブ食込
    '　戻値：0     = 正常終了, 0以外 = エラー
    ' =========================================================================================
    Public Function WriteDanGListSlab(ByVal Flag As Integer, _
                                      ByVal wdata() As FileFormat.EstDanGListSlabKaburixStructure) As Integer

        Dim errcode As Integer
        Dim WriteKind As String = String.Empty
        Dim mtblname As String
        Dim stblname As String = Queries.SqlQueryText.ESTTBL_EST_DAN_GLIST_SLAB()

        errcode = 0

        ' Flag 1 to 8 selects the same eight kinds as the gx table. Flag 0 or below writes every
        ' row, and a higher Flag keeps only rows whose KIND equals the empty string.
        Select Case Flag
            Case 1
                WriteKind = Queries.SqlQueryText.G1KIND()
            Case 2
                WriteKind = Queries.SqlQueryText.G2KIND()
            Case 3
                WriteKind = Queries.SqlQueryText.G3KIND()
            Case 4
                WriteKind = Queries.SqlQueryText.G4KIND()
            Case 5
                WriteKind = Queries.SqlQueryText.G5KIND()
            Case 6
                WriteKind = Queries.SqlQueryText.G6KIND()
            Case 7
                WriteKind = Queries.SqlQueryText.G7KIND()
            Case 8
                WriteKind = Queries.SqlQueryText.G8KIND()
        End Select

        If (AutoAccess = True) Then
            Call Open()
        End If

        ' 既存レコード削除
        Call DeleteDanGListSlabKaburi(WriteKind)

        ' 書込みデータが０件の時正常
        If (wdata Is Nothing) OrElse (UBound(wdata) < 1) Then

            ' The delete helper above has already cleared the slab rows for this kind before this
            ' check, so an empty input still leaves the table cleared.
            If (AutoAccess = True) Then
                Call Close()
            End If
            Return errcode
        End If

        ' データベース書込み
        mtblname = Queries.SqlQueryText.SQL_INSERT_INTO() & stblname & Queries.SqlQueryText.SQL_FIELDS_OPEN()

        ' Seventeen columns are listed here, and seventeen parameters follow in the same order.
        ' Adding a column needs a matching INS_FLD entry, INS_PRM entry and Parameters.Add call at
        ' the same position, and the delete helper lists the same seventeen fragments.
        mtblname = mtblname & Queries.SqlQueryText.INS_FLD_JOBNO()          ' ＪＯＢ番号
        mtblname = mtblname & Queries.SqlQueryText.INS_FLD_KIND()           ' 行キー
        mtblname = mtblname & Queries.SqlQueryText.INS_FLD_ORDERNO()        ' 行順番
        mtblname = mtblname & Queries.SqlQueryText.INS_FLD_FUGO()           ' 数字記号
        mtblname = mtblname & Queries.SqlQueryText.INS_FLD_KAI()            ' 回数
        mtblname = mtblname & Queries.SqlQueryText.INS_FLD_SLABATUL()       ' スラブ厚_左
        mtblname = mtblname & Queries.SqlQueryText.INS_FLD_SLABATUR()       ' スラブ厚_右
        mtblname = mtblname & Queries.SqlQueryText.INS_FLD_SLABLEVELL()     ' スラブレベル_左
        mtblname = mtblname & Queries.SqlQueryText.INS_FLD_SLABLEVELR()     ' スラブレベル_右
        mtblname = mtblname & Queries.SqlQueryText.INS_FLD_TEIBANATUL()     ' 底板厚_左
        mtblname = mtblname & Queries.SqlQueryText.INS_FLD_TEIBANATUR()     ' 底板厚_右
        mtblname = mtblname & Queries.SqlQueryText.INS_FLD_TEIBANLEVELL()   ' 底板レベル_左
        mtblname = mtblname & Queries.SqlQueryText.INS_FLD_TEIBANLEVELR()   ' 底板レベル_右
        mtblname = mtblname & Queries.SqlQueryText.INS_FLD_STPKABURIU()     ' 鉄筋食込_上
        mtblname = mtblname & Queries.SqlQueryText.INS_FLD_STPKABURID()     ' 鉄筋食込_下
        mtblname = mtblname & Queries.SqlQueryText.INS_FLD_STPKABURIL()     ' 鉄筋食込_左
        mtblname = mtblname & Queries.SqlQueryText.INS_FLD_STPKABURIR()     ' 鉄筋食込_右
        mtblname = mtblname & Queries.SqlQueryText.SQL_VALUES()
        mtblname = mtblname & Queries.SqlQueryText.INS_PRM_JOBNO()
        mtblname = mtblname & Queries.SqlQueryText.INS_PRM_KIND()
        mtblname = mtblname & Queries.SqlQueryText.INS_PRM_ORDERNO()
        mtblname = mtblname & Queries.SqlQueryText.INS_PRM_FUGO()
        mtblname = mtblname & Queries.SqlQueryText.INS_PRM_KAI()
        mtblname = mtblname & Queries.SqlQueryText.INS_PRM_SLABATUL()
        mtblname = mtblname & Queries.SqlQueryText.INS_PRM_SLABATUR()
        mtblname = mtblname & Queries.SqlQueryText.INS_PRM_SLABLEVELL()
        mtblname = mtblname & Queries.SqlQueryText.INS_PRM_SLABLEVELR()
        mtblname = mtblname & Queries.SqlQueryText.INS_PRM_TEIBANATUL()
        mtblname = mtblname & Queries.SqlQueryText.INS_PRM_TEIBANATUR()
        mtblname = mtblname & Queries.SqlQueryText.INS_PRM_TEIBANLEVELL()
        mtblname = mtblname & Queries.SqlQueryText.INS_PRM_TEIBANLEVELR()
        mtblname = mtblname & Queries.SqlQueryText.INS_PRM_STPKABURIU()
        mtblname = mtblname & Queries.SqlQueryText.INS_PRM_STPKABURID()
        mtblname = mtblname & Queries.SqlQueryText.INS_PRM_STPKABURIL()
        mtblname = mtblname & Queries.SqlQueryText.INS_PRM_STPKABURIR()

        Try

            Dim ct As Integer
            Dim i As Integer

            ct = UBound(wdata)
            Dim cnt As Integer = 0

            For i = 1 To ct

                ' Rows of another kind are skipped before cnt advances, so job numbers stay
                ' consecutive among written rows.
                If (Flag > 0 And wdata(i).KIND <> WriteKind) Then
                    Continue For
                End If

                cnt = cnt + 1

                _command.Parameters.Clear()
                ' Parameters are cleared and rebound for all seventeen fields on every row,
                ' because _command is reused.
                _command.Parameters.Add(Queries.SqlQueryText.PRM_JOBNO(), DbType.Int16).Value = cnt
                _command.Parameters.Add(Queries.SqlQueryText.PRM_KIND(), DbType.String).Value = wdata(i).KIND
                _command.Parameters.Add(Queries.SqlQueryText.PRM_ORDERNO(), DbType.Int16).Value = wdata(i).OrderNo
                _command.Parameters.Add(Queries.SqlQueryText.PRM_FUGO(), DbType.String).Value = wdata(i).Fugo
                ' Kai is bound as Int16, while the thickness, level and rebar fields are all bound
                ' as Double.
                _command.Parameters.Add(Queries.SqlQueryText.PRM_KAI(), DbType.Int16).Value = wdata(i).Kai
                _command.Parameters.Add(Queries.SqlQueryText.PRM_SLABATUL(), DbType.Double).Value = wdata(i).SlabAtuL
                _command.Parameters.Add(Queries.SqlQueryText.PRM_SLABATUR(), DbType.Double).Value = wdata(i).SlabAtuR
                _command.Parameters.Add(Queries.SqlQueryText.PRM_SLABLEVELL(), DbType.Double).Value = wdata(i).SlabLevelL
                _command.Parameters.Add(Queries.SqlQueryText.PRM_SLABLEVELR(), DbType.Double).Value = wdata(i).SlabLevelR
                _command.Parameters.Add(Queries.SqlQueryText.PRM_TEIBANATUL(), DbType.Double).Value = wdata(i).TeibanAtuL
                _command.Parameters.Add(Queries.SqlQueryText.PRM_TEIBANATUR(), DbType.Double).Value = wdata(i).TeibanAtuR
                _command.Parameters.Add(Queries.SqlQueryText.PRM_TEIBANLEVELL(), DbType.Double).Value = wdata(i).TeibanLevelL
                _command.Parameters.Add(Queries.SqlQueryText.PRM_TEIBANLEVELR(), DbType.Double).Value = wdata(i).TeibanLevelR
                _command.Parameters.Add(Queries.SqlQueryText.PRM_STPKABURIU(), DbType.Double).Value = wdata(i).StpKaburiU
                _command.Parameters.Add(Queries.SqlQueryText.PRM_STPKABURID(), DbType.Double).Value = wdata(i).StpKaburiD
                _command.Parameters.Add(Queries.SqlQueryText.PRM_STPKABURIL(), DbType.Double).Value = wdata(i).StpKaburiL
                _command.Parameters.Add(Queries.SqlQueryText.PRM_STPKABURIR(), DbType.Double).Value = wdata(i).StpKaburiR
                _command.CommandText = mtblname

                ' データベースを更新
                ' 戻り値： 0       = レコード更新なし(例外処理エラーが発生していない)
                '         -1       = 正常に更新されたか、更新クエリでない
                '         10000    = 例外処理エラー
                errcode = _command.ExecuteNonQuery()
                ' A positive count becomes 0, zero becomes 10000, and a negative count stays
                ' non-zero, so any of the last two ends the loop at this row.
                If (errcode > 0) Then
                    errcode = 0
                ElseIf (errcode = 0) Then
                    errcode = 10000     ' 例外処理エラー
                End If
                If (errcode <> 0) Then Exit For
            Next
        Catch ex As SQLiteException
            ' The SQLite error code is returned as is, and rows already inserted for this kind
            ' stay in the table.
            errcode = ex.ErrorCode
        Catch ex2 As Exception
            _lastErrorMessage = ex2.Message
            errcode = 10000     ' 例外処理エラー
        End Try

        If (errcode <> 0) Then
            _succeeded = False
        End If

        If (AutoAccess = True) Then
            Call Close()
        End If

        ' UpdateJobInfo follows only a write in which every matching row was inserted.
        If (errcode = 0) Then
            Call UpdateJobInfo()
        End If

        Return errcode

    End Function
    ' =========================================================================================
    '　機能：見積断面＿断面登録時下場担当グリップ表計算スラブ食込のレコードを削除する
    '　引数：kind       - I - 種別
    '　戻値：TRUE - OK / FALSE - NG
    ' =========================================================================================
    Private Function DeleteDanGListSlabKaburi(ByVal kind As String) As Boolean

        ' The DELETE on the slab table is assembled from DEL_OPEN, one fragment for each of the
        ' seventeen columns, and DEL_CLOSE.
        Dim mtblname As String
        Dim stblname As String = Queries.SqlQueryText.ESTTBL_EST_DAN_GLIST_SLAB()

        DeleteDanGListSlabKaburi = True

        ' 全てのレコードを削除
        mtblname = Queries.SqlQueryText.SQL_DELETE_FROM() & stblname & Queries.SqlQueryText.DEL_OPEN()
        mtblname = mtblname & Queries.SqlQueryText.DEL_JOBNO()
        mtblname = mtblname & Queries.SqlQueryText.DEL_KIND()
        mtblname = mtblname & Queries.SqlQueryText.DEL_ORDERNO()
        mtblname = mtblname & Queries.SqlQueryText.DEL_FUGO()
        mtblname = mtblname & Queries.SqlQueryText.DEL_KAI()
        mtblname = mtblname & Queries.SqlQueryText.DEL_SLABATUL()
        mtblname = mtblname & Queries.SqlQueryText.DEL_SLABATUR()
        mtblname = mtblname & Queries.SqlQueryText.DEL_SLABLEVELL()
        mtblname = mtblname & Queries.SqlQueryText.DEL_SLABLEVELR()
        mtblname = mtblname & Queries.SqlQueryText.DEL_TEIBANATUL()
        mtblname = mtblname & Queries.SqlQueryText.DEL_TEIBANATUR()
        mtblname = mtblname & Queries.SqlQueryText.DEL_TEIBANLEVELL()
        mtblname = mtblname & Queries.SqlQueryText.DEL_TEIBANLEVELR()
        mtblname = mtblname & Queries.SqlQueryText.DEL_STPKABURIU()
        mtblname = mtblname & Queries.SqlQueryText.DEL_STPKABURID()
        mtblname = mtblname & Queries.SqlQueryText.DEL_STPKABURIL()
        mtblname = mtblname & Queries.SqlQueryText.DEL_STPKABURIR()
        mtblname = mtblname & Queries.SqlQueryText.DEL_CLOSE()

        Try
            _command.CommandText = mtblname

            ' Only a negative count triggers the fallback. An empty kind clears the table through
            ' DeleteFrom, and a non-empty kind is quote-escaped and passed to DeleteWhere.
            If (_command.ExecuteNonQuery() >= 0) Then
            Else
                If (kind = "") Then
                    Call DeleteFrom(stblname)
                Else
                    Dim nextline As String = Queries.SqlQueryText.HTML_NEXTLINE() & kind.Replace(Queries.SqlQueryText.KIND_QUOTE(), Queries.SqlQueryText.KIND_QUOTE_ESCAPE()) & Queries.SqlQueryText.KIND_QUOTE()
                    Call DeleteWhere(stblname, nextline)
                End If
            End If
        Catch ex As Exception
            ' Any exception yields False, which WriteDanGListSlab ignores before inserting.
            DeleteDanGListSlabKaburi = False
        End Try

    End Function
#End Region

End Class
