' Loads every row of the GJJPLAN calculation-condition table into a 1-based array of
' FileFormat.GJJPLANxStructure, and builds that table's schema, as part of the DB class.
' ReadGJJPLAN first asks GetRecordNumber for the row count to size the array. It then runs
' SQLSELECT_GJJPLAN on the shared _command and copies each non-null column, matched by name, onto
' a top-level member or a nested Shape, Fran or Web member. When AutoAccess is True the method
' opens the connection itself and closes it again before both of its returns. CreateSchema2 joins
' 48 SQL fragments from Queries.SqlQueryText into one command and runs it with a single
' ExecuteNonQuery call.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Partial Public Class DB

#Region " 計算条件[GJJPLAN]テーブル処理 "

    ''' <summary>
    ''' 計算条件[GJJPLAN] 情報取得メソッド
    ''' </summary>
    ''' <param name="GJJPLANdata">[OUT]計算条件[GJJPLAN] 格納先</param>
    ''' <returns>処理結果(成功またはレコードがない場合は0、該当なし・失敗した場合はエラーコード)</returns>
    Public Function ReadGJJPLAN(ByRef GJJPLANdata() As FileFormat.GJJPLANxStructure) As Integer

        '返り値
        Dim ret As Integer = 0

        'データバッファの初期化
        ReDim GJJPLANdata(0)

        '暗黙的にオープン
        If AutoAccess = True Then
            ' Opened before GetRecordNumber and the query so both run on an open connection; each
            ' later exit closes it again under the same AutoAccess test, keeping open and close
            ' paired.
            Me.Open()
        End If

        'レコード数を取得する
        Dim rcnt As Integer = Me.GetRecordNumber(TBL_GJJPLAN, "")
        ' A count below 1 returns 0, the same code as success, and leaves the caller the
        ' one-element array from the ReDim above; only an upper bound of 0 tells "no rows" apart.
        If rcnt < 1 Then

            '暗黙的にクローズ
            If AutoAccess = True Then
                Call Me.Close()
            End If

            Return 0
        End If

        'データバッファのリサイズ
        ReDim GJJPLANdata(rcnt)

        Dim i As Integer = 0

        ' The array is 1-based: ReDim GJJPLANdata(rcnt) gives indices 0 to rcnt, so with a count
        ' of 3 the elements 1, 2 and 3 are created here and index 0 stays as ReDim left it.
        For i = 1 To rcnt
            GJJPLANdata(i) = New FileFormat.GJJPLANxStructure()
        Next

        'クエリーを実行する
        Dim sql As String = SQLSELECT_GJJPLAN

        ' Declared outside the Try so Finally can still close a reader that was opened before an
        ' exception.
        Dim reader As SQLiteDataReader = Nothing
        Try

            ' _command is shared by the class, so its CommandText is replaced here and stays set
            ' to this query after the method returns.
            _command.CommandText = sql

            '読込
            reader = _command.ExecuteReader()

            ' From here rcnt is reused as the 1-based index of the slot being filled, no longer
            ' the row count.
            rcnt = 1

            ' Rows fill slots in read order. If the query returns more rows than GetRecordNumber
            ' counted, the index passes the upper bound and the exception reaches the general
            ' handler with code 10000; if it returns fewer, the remaining slots keep their freshly
            ' constructed values.
            Do

                'レコード読込
                If Not reader.Read() Then Exit Do

                'フィールド数分ループ
                For i = 0 To reader.FieldCount - 1

                    'フィールドがNULLであるかをチェック
                    If reader.IsDBNull(i) Then Continue For

                    '値取得
                    Dim fldname As String = reader.GetName(i)

                    ' Columns are matched by name rather than position, so the SELECT's column
                    ' order does not matter and a column with no Case here is ignored; a NULL
                    ' column was already skipped, leaving its member at the constructed value.
                    Select Case fldname

                        Case TBLFD_GJJKNAME
                            GJJPLANdata(rcnt).KaiName = CType(reader.Item(TBLFD_GJJKNAME), String)

                        Case TBLFD_GJJFUGO
                            GJJPLANdata(rcnt).Fugo = CType(reader.Item(TBLFD_GJJFUGO), String)

                        Case TBLFD_GJJPRNFLG
                            GJJPLANdata(rcnt).prnFlag = CType(reader.Item(TBLFD_GJJPRNFLG), Integer)

                        Case TBLFD_GJJLOCKFLG
                            GJJPLANdata(rcnt).lockFlag = CType(reader.Item(TBLFD_GJJLOCKFLG), Integer)

                        Case FLD_KEI
                            GJJPLANdata(rcnt).Shape.KEI = CType(reader.Item(FLD_KEI), String)

                        Case FLD_HH
                            GJJPLANdata(rcnt).Shape.HH = CType(reader.Item(FLD_HH), Double)

                        Case FLD_BB
                            GJJPLANdata(rcnt).Shape.BB = CType(reader.Item(FLD_BB), Double)

                        Case FLD_TW
                            GJJPLANdata(rcnt).Shape.TW = CType(reader.Item(FLD_TW), Double)

                        Case FLD_TF
                            GJJPLANdata(rcnt).Shape.TF = CType(reader.Item(FLD_TF), Double)

                        Case FLD_RR
                            GJJPLANdata(rcnt).Shape.RR = CType(reader.Item(FLD_RR), Double)

                        Case FLD_MM
                            GJJPLANdata(rcnt).Shape.MM = CType(reader.Item(FLD_MM), Integer)

                        Case FLD_BLT_MEI
                            GJJPLANdata(rcnt).Shape.BltMei = CType(reader.Item(FLD_BLT_MEI), String)

                        Case TBLFD_GJJMRITU
                            GJJPLANdata(rcnt).Mritu = CType(reader.Item(TBLFD_GJJMRITU), Double)

                        Case TBLFD_GJJSOEZAI
                            GJJPLANdata(rcnt).SupportMember = CType(reader.Item(TBLFD_GJJSOEZAI), Integer)

                        Case FLD_BLT_ZAI
                            GJJPLANdata(rcnt).BoltMaterial = CType(reader.Item(FLD_BLT_ZAI), String)

                        Case FLD_BLT_NF
                            GJJPLANdata(rcnt).Fran.Blt_nf = CType(reader.Item(FLD_BLT_NF), Integer)

                        Case FLD_BLT_MF
                            GJJPLANdata(rcnt).Fran.Blt_mf = CType(reader.Item(FLD_BLT_MF), Integer)

                        Case FLD_KUBILEN
                            GJJPLANdata(rcnt).Fran.KubiLen = CType(reader.Item(FLD_KUBILEN), Double)

                        Case FLD_FRAN_G1
                            GJJPLANdata(rcnt).Fran.g1 = CType(reader.Item(FLD_FRAN_G1), Double)

                        Case FLD_FRAN_G2
                            GJJPLANdata(rcnt).Fran.g2 = CType(reader.Item(FLD_FRAN_G2), Double)

                        Case FLD_FRAN_PIT
                            GJJPLANdata(rcnt).Fran.PIT = CType(reader.Item(FLD_FRAN_PIT), Double)

                        Case FLD_FRAN_AKI
                            GJJPLANdata(rcnt).Fran.Aki = CType(reader.Item(FLD_FRAN_AKI), Double)

                        Case TBLFD_GJJFRANCHID
                            GJJPLANdata(rcnt).Fran.chidori = CType(reader.Item(TBLFD_GJJFRANCHID), Integer)

                        Case TBLFD_GJJFRAN_PLATE1_ATU
                            GJJPLANdata(rcnt).Fran.pl_Atu1 = CType(reader.Item(TBLFD_GJJFRAN_PLATE1_ATU), Double)

                        Case TBLFD_GJJFRAN_PLATE1_WIDTH
                            GJJPLANdata(rcnt).Fran.pl_Wid1 = CType(reader.Item(TBLFD_GJJFRAN_PLATE1_WIDTH), Double)

                        Case TBLFD_GJJFRAN_PLATE1_LENGTH
                            GJJPLANdata(rcnt).Fran.pl_Len1 = CType(reader.Item(TBLFD_GJJFRAN_PLATE1_LENGTH), Double)

                        Case TBLFD_GJJFRAN_PLATE2_ATU
                            GJJPLANdata(rcnt).Fran.pl_Atu2 = CType(reader.Item(TBLFD_GJJFRAN_PLATE2_ATU), Double)

                        Case TBLFD_GJJFRAN_PLATE2_WIDTH
                            GJJPLANdata(rcnt).Fran.pl_Wid2 = CType(reader.Item(TBLFD_GJJFRAN_PLATE2_WIDTH), Double)

                        Case TBLFD_GJJFRAN_PLATE2_LENGTH
                            GJJPLANdata(rcnt).Fran.pl_Len2 = CType(reader.Item(TBLFD_GJJFRAN_PLATE2_LENGTH), Double)

                        Case FLD_BLT_MW
                            GJJPLANdata(rcnt).Web.Blt_mw = CType(reader.Item(FLD_BLT_MW), Integer)

                        Case FLD_BLT_NW
                            GJJPLANdata(rcnt).Web.Blt_nw = CType(reader.Item(FLD_BLT_NW), Integer)

                        Case FLD_KUBIAKI
                            GJJPLANdata(rcnt).Web.KubiLen = CType(reader.Item(FLD_KUBIAKI), Double)

                        Case FLD_WEB_PC
                            GJJPLANdata(rcnt).Web.Pc = CType(reader.Item(FLD_WEB_PC), Double)

                        Case FLD_WEB_PL
                            GJJPLANdata(rcnt).Web.pL = CType(reader.Item(FLD_WEB_PL), Double)

                        Case FLD_WEB_AKI
                            GJJPLANdata(rcnt).Web.Aki = CType(reader.Item(FLD_WEB_AKI), Double)

                        Case FLD_WEB_AKI0
                            GJJPLANdata(rcnt).Web.Aki0 = CType(reader.Item(FLD_WEB_AKI0), Double)

                        Case FLD_WEB_PLATE_ATU
                            GJJPLANdata(rcnt).Web.pl_Atu = CType(reader.Item(FLD_WEB_PLATE_ATU), Double)

                        Case FLD_WEB_PLATE_WIDTH
                            GJJPLANdata(rcnt).Web.pl_Wid = CType(reader.Item(FLD_WEB_PLATE_WIDTH), Double)

                        Case FLD_WEB_PLATE_LENGTH
                            GJJPLANdata(rcnt).Web.pl_Len = CType(reader.Item(FLD_WEB_PLATE_LENGTH), Double)

                        Case TBLFD_GJJCALFLG
                            ' With Option Strict Off, CType converts at run time; for a numeric
                            ' column any nonzero value becomes True, and a value that cannot
                            ' convert throws into the general handler below.
                            GJJPLANdata(rcnt).CalFlag = CType(reader.Item(TBLFD_GJJCALFLG), Boolean)

                        Case FLD_gjjadd_H97_FLAG
                            GJJPLANdata(rcnt).H97Flag = CType(reader.Item(FLD_gjjadd_H97_FLAG), Integer)

                        Case FLD_gjjadd_MRITU_HOSEI
                            GJJPLANdata(rcnt).MrituHosei = CType(reader.Item(FLD_gjjadd_MRITU_HOSEI), Double)

                        Case FLD_gjjadd_ALFA_J
                            GJJPLANdata(rcnt).AlfaJ = CType(reader.Item(FLD_gjjadd_ALFA_J), Double)

                        Case FLD_gjjadd_HANTEI
                            GJJPLANdata(rcnt).Hantei = CType(reader.Item(FLD_gjjadd_HANTEI), Boolean)
                        Case TBLFD_Active
                            GJJPLANdata(rcnt).ActiveFlag = CType(reader.Item(TBLFD_Active), Integer)

                        Case FLD_JGFugo
                            GJJPLANdata(rcnt).JGFugo = CType(reader.Item(FLD_JGFugo), String)

                    End Select

                Next i

                ' Moves to the next slot: after reading 3 rows rcnt is 4, and after reading none
                ' it stays 1.
                rcnt = rcnt + 1
            Loop

            ' rcnt still at 1 means the count said rows existed but the query returned none, which
            ' is reported as 10000 instead of 0.
            If rcnt < 2 Then
                ret = 10000
            End If

            'リーダーを閉じる
            reader.Close()

        Catch ex As SQLiteException
            'SQLite例外
            ret = ex.ErrorCode
        Catch ex As Exception
            '一般的な例外
            _lastErrorMessage = ex.Message
            ' Failures not raised by SQLite, such as a failed CType conversion or an index past
            ' the array end, keep their message in _lastErrorMessage and return 10000; the SQLite
            ' branch above returns the exception's ErrorCode and leaves _lastErrorMessage
            ' untouched.
            ret = 10000
        Finally
            ' Runs on success too, where the reader was already closed inside the Try.
            If reader IsNot Nothing Then reader.Close()
        End Try


        ' This method only ever clears _succeeded; a successful read never sets it back to True.
        If ret <> 0 Then _succeeded = False

        '暗黙的にクローズ
        If AutoAccess = True Then
            ' Both exception handlers fall through to here, so the connection opened at the top is
            ' closed whether the read succeeded or failed.
            Call Me.Close()
        End If

        Return ret
    End Function

    ''' <summary>
    ''' 計算条件[GJJPLAN] テーブル作成
    ''' </summary>
    ''' <returns>True:成功  False:失敗</returns>
    Private Function CreateSchema2() As Boolean

        ' Starts True and only a thrown exception turns it False; a negative ExecuteNonQuery
        ' result with a successful clean-up still returns True.
        Dim ret As Boolean = True
        Dim sql As String = ""

        ' The fragments are concatenated in numeric order with no separator added, so each
        ' fragment has to carry its own spacing and statement terminators; the whole text then
        ' runs as one command.
        sql = Queries.SqlQueryText.CreateGjjPlanText01()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText02()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText03()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText04()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText05()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText06()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText07()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText08()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText09()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText10()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText11()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText12()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText13()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText14()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText15()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText16()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText17()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText18()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText19()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText20()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText21()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText22()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText23()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText24()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText25()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText26()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText27()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText28()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText29()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText30()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText31()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText32()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText33()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText34()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText35()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText36()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText37()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText38()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText39()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText40()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText41()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText42()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText43()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText44()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText45()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText46()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText47()
        sql = sql & Queries.SqlQueryText.CreateGjjPlanText48()

        Try

            _command.CommandText = sql

            ' A negative return from ExecuteNonQuery leads to clean-up of TBL_GJJPLAN: the JGFugo
            ' field is first set to an empty string through UpdateFieldWhere, then DeleteFrom is
            ' called on the table.
            If _command.ExecuteNonQuery() < 0 Then
                Try
                    ' Any exception from this update is swallowed so DeleteFrom still runs; an
                    ' exception from DeleteFrom instead reaches the outer Catch and makes the
                    ' method return False.
                    Call Me.UpdateFieldWhere(TBL_GJJPLAN, FLD_JGFugo, "")
                Catch ex As Exception
                End Try
                Call Me.DeleteFrom(TBL_GJJPLAN)
            End If

        Catch ex As Exception
            ' Failure shows only in the return value; unlike ReadGJJPLAN, this handler records no
            ' message and leaves _succeeded unchanged.
            ret = False
        End Try

        Return ret
    End Function

#End Region

End Class
