' Reads stored three-dimensional detail records from the SQLite detail table into a 1-based array,
' and holds private helpers that each run one assembled SQL statement against a table.
' ReadDetail3DArray counts the matching rows first, sizes the output and a parallel key array from
' that count, and then fills each element column by column from a data reader. After the reader is
' closed, the key saved for each record drives the follow-up loads of its nested lists. The five
' write helpers share one pattern: they join SqlQueryText fragments in a fixed order, run the
' result on the shared _command, and clear the table or one keyed group when the result is
' negative. Connection handling depends on AutoAccess only in the read path; the write helpers
' expect _command to be usable already.
Imports GarroLor.Queries

Partial Public Class DB

#Region "Read Pattern Arrays Member "
    '********************************************
    '*  Name    : Function ReadDetail3DArray
    '*  Purpose : ３次元のディテールの格納情報を読込む
    '*  Entry   : Flag - 読み込む３Dｶｸﾉｳのｶｸﾉｳ番号
    '*          ：（ 0 = すべての３Dｶｸﾉｳのデータを読込む;
    '*          ： 1 ～    = 指定の３Dｶｸﾉｳ番号のデータを読込む）
    '*  Returns;DB_ACCESS_OK       -  0 (成功、またはレコードが存在しない場合)
    '*          10000              - (エラー)
    '*          SQLiteのエラーコード
    '********************************************
    Function ReadDetail3DArray(Flag As Integer,
                                    ByRef Detail3DArrayData() As FileFormat.Detail3DArrayxStructure) _
        As Integer

        Dim kflg As String
        Dim sqlstr As String
        Dim dReader As SQLite.SQLiteDataReader = Nothing
        Dim ret As Integer = DB_ACCESS_OK
        ' Holds the row count first, and then is reused as the 1-based index of the element being
        ' filled.
        Dim rcn As Integer
        Dim ptrn As Integer
        Dim iFieldCount As Integer
        Dim iIndex As Integer
        Dim ckeyWord As String
        ' Runs parallel to Detail3DArrayData: slot n keeps the LoapIndex3 value read for element
        ' n, which later becomes the key for that element's nested loads.
        Dim RecCnt() As Integer

        ' Hands the caller a one-element array before anything can fail, so the early return and
        ' error paths never leave the ByRef argument unset; index 0 is never filled.
        ReDim Detail3DArrayData(0)
        ' When AutoAccess is set, this method opens the connection itself and closes it again on
        ' both return paths.
        If AutoAccess Then Open()

        '３Ｄのカクノウがすべて対象
        If Flag > 0 Then
            ' The same suffix is added to both the count and the select, so the array size and the
            ' returned rows use one filter; for example, Flag = 3 gives Detail3DNo() followed by
            ' "3".
            kflg = SqlQueryText.Detail3DNo() + CStr(Flag)
            rcn = GetRecordNumber(SqlQueryText.DetailTable(), kflg)
            sqlstr = SqlQueryText.Detail3DArray() + kflg
        Else
            ' Zero or a negative Flag takes this branch, so the count and the select cover the
            ' whole table.
            rcn = GetRecordNumber(SqlQueryText.DetailTable(), "")
            sqlstr = SqlQueryText.Detail3DArray()
        End If

        '----------------------------------------------------------------------
        'ﾚｺｰﾄﾞ数をﾁｪｯｸ
        '----------------------------------------------------------------------
        If rcn < 1 Then
            ' No matching rows is not an error: the caller gets DB_ACCESS_OK and the one-element
            ' array from above.
            If AutoAccess Then Close()
            Return DB_ACCESS_OK
        End If
        '----------------------------------------------------------------------

        ReDim Detail3DArrayData(rcn)
        ' Both arrays get rcn + 1 slots so that records can be kept in indices 1 to rcn; with rcn
        ' = 4, indices 1 through 4 are used and 0 stays empty.
        ReDim RecCnt(rcn)

        ' Only slots 1 to rcn get a newly constructed element before the field loop writes into
        ' its members; slot 0 does not.
        For ptrn = 1 To rcn
            Detail3DArrayData(ptrn) = New FileFormat.Detail3DArrayxStructure
        Next


        Try
            _command.CommandText = sqlstr
            dReader = _command.ExecuteReader
            ' Restarts rcn as the write position. After the loop it is one past the last filled
            ' element, so three rows leave rcn = 4.
            rcn = 1
            Do
                ' The value returned by Read is not used; the HasRows test that follows decides
                ' when the loop ends.
                dReader.Read()

                If (dReader.HasRows = False) Then Exit Do

                ' Columns are matched by name, not by position, so the order of columns in the
                ' select does not matter. A NULL column is skipped, which leaves that member as it
                ' was after construction.
                iFieldCount = dReader.FieldCount - 1
                For ptrn = 0 To iFieldCount
                    If dReader.IsDBNull(ptrn) = True Then Continue For
                    ckeyWord = dReader.GetName(ptrn)
                    Select Case ckeyWord
                        Case SqlQueryText.LoapIndex3()

                            ' This value goes into RecCnt and not into the element itself; it is
                            ' used only as the lookup key for the nested loads after the reader
                            ' closes.
                            iIndex = dReader.Item(SqlQueryText.LoapIndex3())
                            RecCnt(rcn) = iIndex

                        Case SqlQueryText.BzType3()

                            Detail3DArrayData(rcn).BzType = dReader.Item(SqlQueryText.BzType3())

                        Case SqlQueryText.Fugo()

                            Detail3DArrayData(rcn).Fugo = dReader.Item(SqlQueryText.Fugo())

                        Case SqlQueryText.STX3()

                            Detail3DArrayData(rcn).StartX = dReader.Item(SqlQueryText.STX3())

                        Case SqlQueryText.STY3()

                            Detail3DArrayData(rcn).StartY = dReader.Item(SqlQueryText.STY3())

                        Case SqlQueryText.STZ3()

                            Detail3DArrayData(rcn).StartZ = dReader.Item(SqlQueryText.STZ3())

                        Case SqlQueryText.Ho3()

                            Detail3DArrayData(rcn).HoCode = dReader.Item(SqlQueryText.Ho3())

                        Case SqlQueryText.ENX3()

                            Detail3DArrayData(rcn).EndX = dReader.Item(SqlQueryText.ENX3())

                        Case SqlQueryText.ENY3()

                            Detail3DArrayData(rcn).EndY = dReader.Item(SqlQueryText.ENY3())

                        Case SqlQueryText.ENZ3()

                            Detail3DArrayData(rcn).EndZ = dReader.Item(SqlQueryText.ENZ3())

                        Case SqlQueryText.STPosX3()

                            Detail3DArrayData(rcn).StPos.X = dReader.Item(SqlQueryText.STPosX3())

                        Case SqlQueryText.STPosY3()

                            Detail3DArrayData(rcn).StPos.Y = dReader.Item(SqlQueryText.STPosY3())

                        Case SqlQueryText.STPosZ3()

                            Detail3DArrayData(rcn).StPos.Z = dReader.Item(SqlQueryText.STPosZ3())

                        Case SqlQueryText.EdPosX3()

                            Detail3DArrayData(rcn).EdPos.X = dReader.Item(SqlQueryText.EdPosX3())

                        Case SqlQueryText.EdPosY3()

                            Detail3DArrayData(rcn).EdPos.Y = dReader.Item(SqlQueryText.EdPosY3())

                        Case SqlQueryText.EdPosZ3()

                            Detail3DArrayData(rcn).EdPos.Z = dReader.Item(SqlQueryText.EdPosZ3())

                        Case SqlQueryText.XVecX3()

                            Detail3DArrayData(rcn).XVec.X = dReader.Item(SqlQueryText.XVecX3())

                        Case SqlQueryText.XVecY3()

                            Detail3DArrayData(rcn).XVec.Y = dReader.Item(SqlQueryText.XVecY3())

                        Case SqlQueryText.XVecZ3()

                            Detail3DArrayData(rcn).XVec.Z = dReader.Item(SqlQueryText.XVecZ3())

                        Case SqlQueryText.YVecX3()

                            Detail3DArrayData(rcn).YVec.X = dReader.Item(SqlQueryText.YVecX3())

                        Case SqlQueryText.YVecY3()

                            Detail3DArrayData(rcn).YVec.Y = dReader.Item(SqlQueryText.YVecY3())

                        Case SqlQueryText.YVecZ3()

                            Detail3DArrayData(rcn).YVec.Z = dReader.Item(SqlQueryText.YVecZ3())

                        Case SqlQueryText.STA1_3()

                            Detail3DArrayData(rcn).StationName1 = dReader.Item(SqlQueryText.STA1_3())

                        Case SqlQueryText.STA2_3()

                            Detail3DArrayData(rcn).StationName2 = dReader.Item(SqlQueryText.STA2_3())

                        Case SqlQueryText.STA3_3()

                            Detail3DArrayData(rcn).StationName3 = dReader.Item(SqlQueryText.STA3_3())

                        Case SqlQueryText.HaiRec3()

                            Detail3DArrayData(rcn).HaiRec = dReader.Item(SqlQueryText.HaiRec3())

                        Case SqlQueryText.KEIJYO3()

                            Detail3DArrayData(rcn).ShapeCode = dReader.Item(SqlQueryText.KEIJYO3())

                        Case SqlQueryText.BB1_3()

                            ' Danm is written only at indices 1, 2 and 3, one BB/DD pair each, and
                            ' index 0 is never touched here.
                            Detail3DArrayData(rcn).Danm(1).BB = dReader.Item(SqlQueryText.BB1_3())

                        Case SqlQueryText.DD1_3()

                            Detail3DArrayData(rcn).Danm(1).DD = dReader.Item(SqlQueryText.DD1_3())

                        Case SqlQueryText.BB2_3()

                            Detail3DArrayData(rcn).Danm(2).BB = dReader.Item(SqlQueryText.BB2_3())

                        Case SqlQueryText.DD2_3()

                            Detail3DArrayData(rcn).Danm(2).DD = dReader.Item(SqlQueryText.DD2_3())

                        Case SqlQueryText.BB3_3()

                            Detail3DArrayData(rcn).Danm(3).BB = dReader.Item(SqlQueryText.BB3_3())

                        Case SqlQueryText.DD3_3()

                            Detail3DArrayData(rcn).Danm(3).DD = dReader.Item(SqlQueryText.DD3_3())

                        Case SqlQueryText.KbrTop3()

                            Detail3DArrayData(rcn).Boundary.Top = dReader.Item(SqlQueryText.KbrTop3())

                        Case SqlQueryText.KbrBottom3()

                            Detail3DArrayData(rcn).Boundary.Btm = dReader.Item(SqlQueryText.KbrBottom3())

                        Case SqlQueryText.KbrLeft3()

                            Detail3DArrayData(rcn).Boundary.Lft = dReader.Item(SqlQueryText.KbrLeft3())

                        Case SqlQueryText.KbrRight3()

                            Detail3DArrayData(rcn).Boundary.Rgt = dReader.Item(SqlQueryText.KbrRight3())

                        Case SqlQueryText.HoopStpN()

                            Detail3DArrayData(rcn).HoopStpN = dReader.Item(SqlQueryText.HoopStpN())

                        Case SqlQueryText.ShukinN()

                            Detail3DArrayData(rcn).ShukinN = dReader.Item(SqlQueryText.ShukinN())

                        Case SqlQueryText.PanelN()

                            Detail3DArrayData(rcn).PanelN = dReader.Item(SqlQueryText.PanelN())

                    End Select
                Next

                ' Moves to the next element whether or not any column of this row matched a Case.
                rcn += 1
            Loop

            ' rcn still 1 means no row was stored, so 10000 is reported; the load loop below then
            ' runs zero times and cannot overwrite it.
            If rcn < 2 Then ret = 10000

            ' The reader is closed before the nested loads below issue their own queries.
            dReader.Close()

            'フープ筋、中子筋、、スラブ筋の読み込み
            For ptrn = 1 To rcn - 1
                ' Each record's nested lists are loaded with its BzType and the LoapIndex3 key
                ' kept in RecCnt. HoopStps and Panels both go through LoadHoopStops and differ
                ' only in the key column name passed in.
                ret = LoadHoopStops(Detail3DArrayData(ptrn).BzType, SqlQueryText.HoopStpNo(), RecCnt(ptrn),
                                            Detail3DArrayData(ptrn).HoopStps)
                ret = LoadHoopStops(Detail3DArrayData(ptrn).BzType, SqlQueryText.PanelNo(), RecCnt(ptrn),
                                            Detail3DArrayData(ptrn).Panels)
                ret = LoadShukinxRecords(Detail3DArrayData(ptrn).BzType, RecCnt(ptrn),
                                        Detail3DArrayData(ptrn).Shukins)
                ret = LoadSubHoopRecords(Detail3DArrayData(ptrn).BzType, RecCnt(ptrn),
                                                Detail3DArrayData(ptrn).SubHoopStp)
                ret = LoadKisoKuiSubxRecords(Detail3DArrayData(ptrn).BzType, RecCnt(ptrn),
                                            Detail3DArrayData(ptrn).Teks)

                ' Each return code from the loads above is overwritten here, so none of them
                ' reaches the caller; once at least one row was read, the method returns
                ' DB_ACCESS_OK unless an exception occurs.
                ret = DB_ACCESS_OK

            Next
        Catch ex As SQLite.SQLiteException
            'SQLのレコード読み込み時にエラーが発生(発生しない筈!!)
            ret = ex.ErrorCode
        Catch ex1 As Exception
            ' SQLite errors return their own ErrorCode and leave _lastErrorMessage unchanged; any
            ' other exception records its message and returns 10000.
            _lastErrorMessage = ex1.Message
            ret = 10000
        Finally
            ' Runs on every exit from the Try, so the reader is closed even when an exception
            ' stopped the row loop.
            If dReader IsNot Nothing AndAlso Not dReader.IsClosed Then dReader.Close()
        End Try

        ' This only clears _succeeded on failure; a successful read never sets it back to True.
        If ret <> DB_ACCESS_OK Then _succeeded = False

        If AutoAccess Then Close()
        Return ret

    End Function

    '********************************************
    '*  Name    : Function WriteRecordFields
    '*  Purpose : ３次元のディテールの情報を追加する
    '*  Entry   : Flag - 0 = テーブル全体, 1 ～ = 指定の番号
    '*  Returns;True  (成功)
    '*          False (エラー)
    '********************************************
    Private Function WriteRecordFields(Flag As Integer) As Boolean

        ' Builds a single statement for the detail table by joining the FieldsSql fragments in
        ' numeric order, with the shared CommonSql1 fragment after the second one; moving or
        ' dropping a fragment changes the statement text. It does not open or close the
        ' connection, so _command must already be ready.
        Dim sqlstr As String
        Dim rtn As Boolean = True

        sqlstr = SqlQueryText.FieldsSql01()
        sqlstr += SqlQueryText.FieldsSql02()
        sqlstr += SqlQueryText.CommonSql1()
        sqlstr += SqlQueryText.FieldsSql03()
        sqlstr += SqlQueryText.FieldsSql04()
        sqlstr += SqlQueryText.FieldsSql05()
        sqlstr += SqlQueryText.FieldsSql06()
        sqlstr += SqlQueryText.FieldsSql07()
        sqlstr += SqlQueryText.FieldsSql08()
        sqlstr += SqlQueryText.FieldsSql09()
        sqlstr += SqlQueryText.FieldsSql10()
        sqlstr += SqlQueryText.FieldsSql11()
        sqlstr += SqlQueryText.FieldsSql12()
        sqlstr += SqlQueryText.FieldsSql13()
        sqlstr += SqlQueryText.FieldsSql14()
        sqlstr += SqlQueryText.FieldsSql15()
        sqlstr += SqlQueryText.FieldsSql16()
        sqlstr += SqlQueryText.FieldsSql17()
        sqlstr += SqlQueryText.FieldsSql18()
        sqlstr += SqlQueryText.FieldsSql19()
        sqlstr += SqlQueryText.FieldsSql20()
        sqlstr += SqlQueryText.FieldsSql21()
        sqlstr += SqlQueryText.FieldsSql22()
        sqlstr += SqlQueryText.FieldsSql23()
        sqlstr += SqlQueryText.FieldsSql24()
        sqlstr += SqlQueryText.FieldsSql25()
        sqlstr += SqlQueryText.FieldsSql26()
        sqlstr += SqlQueryText.FieldsSql27()
        sqlstr += SqlQueryText.FieldsSql28()
        sqlstr += SqlQueryText.FieldsSql29()
        sqlstr += SqlQueryText.FieldsSql30()
        sqlstr += SqlQueryText.FieldsSql31()
        sqlstr += SqlQueryText.FieldsSql32()
        sqlstr += SqlQueryText.FieldsSql33()
        sqlstr += SqlQueryText.FieldsSql34()
        sqlstr += SqlQueryText.FieldsSql35()
        sqlstr += SqlQueryText.FieldsSql36()
        sqlstr += SqlQueryText.FieldsSql37()
        sqlstr += SqlQueryText.FieldsSql38()
        sqlstr += SqlQueryText.FieldsSql39()
        sqlstr += SqlQueryText.FieldsSql40()

        Try
            _command.CommandText = sqlstr
            ' Only a negative result from ExecuteNonQuery causes a delete: Flag = 0 empties the
            ' whole detail table, and any other Flag removes just that group.
            If _command.ExecuteNonQuery < 0 Then
                If Flag = 0 Then
                    DeleteFrom(SqlQueryText.DetailTable())
                Else
                    ' The key is RecordKeyPrefix() followed by the number as text, so Flag = 7
                    ' gives the prefix plus "7".
                    Dim ndata As String = SqlQueryText.RecordKeyPrefix() + CStr(Flag)
                    DeleteWhere(SqlQueryText.DetailTable(), ndata)
                End If

            End If

        Catch ex As Exception
            ' Any exception, including one raised by DeleteFrom or DeleteWhere, only turns the
            ' result into False; unlike ReadDetail3DArray, no message is saved and _succeeded is
            ' not changed.
            rtn = False
        End Try

        Return rtn

    End Function

    ''' <summary>
    ''' Runs the same run-then-conditional-delete pattern on the extras table. Its statement is
    ''' ExtrasSql01 to ExtrasSql34 in order, with CommonSql5, CommonSql4 and CommonSql1 placed
    ''' between fixed pairs, so those shared pieces must stay where they are.
    ''' </summary>
    Private Function WriteRecordExtras(Flag As Integer) As Boolean

        Dim sqlstr As String
        Dim rtn As Boolean = True

        sqlstr = SqlQueryText.ExtrasSql01()
        sqlstr += SqlQueryText.ExtrasSql02()
        sqlstr += SqlQueryText.ExtrasSql03()
        sqlstr += SqlQueryText.ExtrasSql04()
        sqlstr += SqlQueryText.ExtrasSql05()
        sqlstr += SqlQueryText.ExtrasSql06()
        sqlstr += SqlQueryText.ExtrasSql07()
        sqlstr += SqlQueryText.ExtrasSql08()
        sqlstr += SqlQueryText.ExtrasSql09()
        sqlstr += SqlQueryText.ExtrasSql10()
        sqlstr += SqlQueryText.ExtrasSql11()
        sqlstr += SqlQueryText.ExtrasSql12()
        sqlstr += SqlQueryText.ExtrasSql13()
        sqlstr += SqlQueryText.ExtrasSql14()
        sqlstr += SqlQueryText.ExtrasSql15()
        sqlstr += SqlQueryText.ExtrasSql16()
        sqlstr += SqlQueryText.ExtrasSql17()
        sqlstr += SqlQueryText.ExtrasSql18()
        sqlstr += SqlQueryText.ExtrasSql19()
        sqlstr += SqlQueryText.ExtrasSql20()
        sqlstr += SqlQueryText.ExtrasSql21()
        sqlstr += SqlQueryText.ExtrasSql22()
        sqlstr += SqlQueryText.ExtrasSql23()
        sqlstr += SqlQueryText.ExtrasSql24()
        sqlstr += SqlQueryText.ExtrasSql25()
        sqlstr += SqlQueryText.ExtrasSql26()
        sqlstr += SqlQueryText.ExtrasSql27()
        sqlstr += SqlQueryText.ExtrasSql28()
        sqlstr += SqlQueryText.CommonSql5()
        sqlstr += SqlQueryText.ExtrasSql29()
        sqlstr += SqlQueryText.CommonSql4()
        sqlstr += SqlQueryText.ExtrasSql30()
        sqlstr += SqlQueryText.ExtrasSql31()
        sqlstr += SqlQueryText.ExtrasSql32()
        sqlstr += SqlQueryText.ExtrasSql33()
        sqlstr += SqlQueryText.CommonSql1()
        sqlstr += SqlQueryText.ExtrasSql34()

        Try
            _command.CommandText = sqlstr
            ' A negative count clears the extras table for Flag = 0, or only the rows under
            ' RecordKeyPrefix() plus Flag for any other value.
            If _command.ExecuteNonQuery < 0 Then
                If Flag = 0 Then
                    DeleteFrom(SqlQueryText.ExtrasTable())
                Else
                    Dim ndata As String = SqlQueryText.RecordKeyPrefix() + CStr(Flag)
                    DeleteWhere(SqlQueryText.ExtrasTable(), ndata)
                End If

            End If

        Catch ex As Exception
            ' Failures, including delete failures, show up only as False with nothing recorded.
            rtn = False
        End Try

        Return rtn

    End Function

    ''' <summary>
    ''' Runs the same pattern on the tail table. Here the shared fragments come mostly near the
    ''' start (CommonSql3, then CommonSql5, CommonSql6 and CommonSql4 after TailSql02), and
    ''' CommonSql1 comes just before the last piece.
    ''' </summary>
    Private Function WriteRecordTail(Flag As Integer) As Boolean

        Dim sqlstr As String
        Dim rtn As Boolean = True

        sqlstr = SqlQueryText.TailSql01()
        sqlstr += SqlQueryText.CommonSql3()
        sqlstr += SqlQueryText.TailSql02()
        sqlstr += SqlQueryText.CommonSql5()
        sqlstr += SqlQueryText.CommonSql6()
        sqlstr += SqlQueryText.CommonSql4()
        sqlstr += SqlQueryText.TailSql03()
        sqlstr += SqlQueryText.TailSql04()
        sqlstr += SqlQueryText.TailSql05()
        sqlstr += SqlQueryText.TailSql06()
        sqlstr += SqlQueryText.TailSql07()
        sqlstr += SqlQueryText.TailSql08()
        sqlstr += SqlQueryText.TailSql09()
        sqlstr += SqlQueryText.TailSql10()
        sqlstr += SqlQueryText.TailSql11()
        sqlstr += SqlQueryText.TailSql12()
        sqlstr += SqlQueryText.TailSql13()
        sqlstr += SqlQueryText.TailSql14()
        sqlstr += SqlQueryText.TailSql15()
        sqlstr += SqlQueryText.TailSql16()
        sqlstr += SqlQueryText.CommonSql1()
        sqlstr += SqlQueryText.TailSql17()

        Try
            _command.CommandText = sqlstr
            ' For a negative result, Flag = 0 clears TailTable and any other Flag clears only its
            ' keyed rows.
            If _command.ExecuteNonQuery < 0 Then
                If Flag = 0 Then
                    DeleteFrom(SqlQueryText.TailTable())
                Else
                    Dim ndata As String = SqlQueryText.RecordKeyPrefix() + CStr(Flag)
                    DeleteWhere(SqlQueryText.TailTable(), ndata)
                End If

            End If

        Catch ex As Exception
            ' Any exception becomes False, and the exception itself is discarded.
            rtn = False
        End Try

        Return rtn

    End Function

    ''' <summary>
    ''' Runs the same pattern on the counter table with a shorter statement: five CounterSql pieces,
    ''' with CommonSql3, CommonSql4 and CommonSql1 between them in this order.
    ''' </summary>
    Private Function WriteCounterRecord(Flag As Integer) As Boolean

        Dim sqlstr As String
        Dim rtn As Boolean = True

        sqlstr = SqlQueryText.CounterSql01()
        sqlstr += SqlQueryText.CommonSql3()
        sqlstr += SqlQueryText.CounterSql02()
        sqlstr += SqlQueryText.CounterSql03()
        sqlstr += SqlQueryText.CommonSql4()
        sqlstr += SqlQueryText.CounterSql04()
        sqlstr += SqlQueryText.CommonSql1()
        sqlstr += SqlQueryText.CounterSql05()

        Try
            _command.CommandText = sqlstr
            ' For a negative result, Flag = 0 clears CounterTable; any other value clears only the
            ' rows for RecordKeyPrefix() plus that number.
            If _command.ExecuteNonQuery < 0 Then
                If Flag = 0 Then
                    DeleteFrom(SqlQueryText.CounterTable())
                Else
                    Dim ndata As String = SqlQueryText.RecordKeyPrefix() + CStr(Flag)
                    DeleteWhere(SqlQueryText.CounterTable(), ndata)
                End If

            End If

        Catch ex As Exception
            ' Failure of the statement or of the delete is reported only as False.
            rtn = False
        End Try

        Return rtn

    End Function

    ''' <summary>
    ''' Runs the same pattern on the link table. It is the only helper that uses CommonSql2, placed
    ''' after CommonSql6 and just before the final LinkSql04 piece.
    ''' </summary>
    Private Function WriteLinkRecord(Flag As Integer) As Boolean

        Dim sqlstr As String
        Dim rtn As Boolean = True

        sqlstr = SqlQueryText.LinkSql01()
        sqlstr += SqlQueryText.CommonSql3()
        sqlstr += SqlQueryText.LinkSql02()
        sqlstr += SqlQueryText.CommonSql1()
        sqlstr += SqlQueryText.LinkSql03()
        sqlstr += SqlQueryText.CommonSql6()
        sqlstr += SqlQueryText.CommonSql2()
        sqlstr += SqlQueryText.LinkSql04()

        Try
            _command.CommandText = sqlstr
            ' For a negative result, Flag = 0 empties LinkTable and any other Flag removes only
            ' its keyed group.
            If _command.ExecuteNonQuery < 0 Then
                If Flag = 0 Then
                    DeleteFrom(SqlQueryText.LinkTable())
                Else
                    Dim ndata As String = SqlQueryText.RecordKeyPrefix() + CStr(Flag)
                    DeleteWhere(SqlQueryText.LinkTable(), ndata)
                End If

            End If

        Catch ex As Exception
            ' As in the other write helpers, any exception is swallowed and reported only as
            ' False.
            rtn = False
        End Try

        Return rtn

    End Function

#End Region

End Class
