' Brings a fixed set of fourteen SQLite tables to the current layout. UpdateSchema picks one of
' two sets of table names according to its flag. It pairs each name with a statement built from
' column-name fragments and runs those statements on the class's shared _command. First it reads
' one row from the first table to learn a stored version number, which decides the extra
' UpdateFieldWhere calls made when a statement returns a negative count. The Boolean result is
' False only when running the statements throws.
Imports System.Data.SQLite

Partial Public Class DB

    'SQLiteトランザクション設定用変数

    Private Function UpdateSchema(o_IsTransaction As Boolean) As Boolean

        ' Slots 1 through 14 are used in both arrays below and index 0 stays empty, so Udt_Tbl_CNT
        ' is both the upper array bound and the number of tables the final loop visits.
        Dim Udt_Tbl_CNT As Integer = 14
        ' U_SQL(k) holds the statement for the table in Udt_Tbl(k); nothing links the two except
        ' the shared index.
        Dim U_SQL(Udt_Tbl_CNT) As String
        ' Stays True unless the statement loop at the end throws; the version read has its own
        ' handler and cannot change it.
        Dim IsTransaction As Boolean = True

        Dim Udt_Tbl(Udt_Tbl_CNT) As String

        ' Running slot index, incremented before each write, so the first entry lands at 1.
        Dim w_Cnt As Integer = 0

        ' True selects the T_ table names and False the AC_ names; both branches list the tables
        ' in the same order, so the column lists built later fit either set.
        If o_IsTransaction = True Then

            w_Cnt += 1
            Udt_Tbl(w_Cnt) = SqlQueryText.T_KD()
            w_Cnt += 1
            Udt_Tbl(w_Cnt) = SqlQueryText.T_CIR()
            w_Cnt += 1
            Udt_Tbl(w_Cnt) = SqlQueryText.T_PPA()
            w_Cnt += 1
            Udt_Tbl(w_Cnt) = SqlQueryText.T_PPA_SAKU()
            w_Cnt += 1
            Udt_Tbl(w_Cnt) = SqlQueryText.T_CIR_SG_NUM()
            w_Cnt += 1
            Udt_Tbl(w_Cnt) = SqlQueryText.T_CIR_SYU_ORDER()
            w_Cnt += 1
            Udt_Tbl(w_Cnt) = SqlQueryText.T_TBL07()
            w_Cnt += 1
            Udt_Tbl(w_Cnt) = SqlQueryText.T_TBL08()
            w_Cnt += 1
            Udt_Tbl(w_Cnt) = SqlQueryText.T_TBL09()
            w_Cnt += 1
            Udt_Tbl(w_Cnt) = SqlQueryText.T_TBL10()
            w_Cnt += 1
            Udt_Tbl(w_Cnt) = SqlQueryText.T_TBL11()
            w_Cnt += 1
            Udt_Tbl(w_Cnt) = SqlQueryText.T_TBL12()
            w_Cnt += 1
            Udt_Tbl(w_Cnt) = SqlQueryText.T_TBL13()
            w_Cnt += 1
            Udt_Tbl(w_Cnt) = SqlQueryText.T_TBL14()

        Else

            ' Same fourteen slots as the branch above; an entry added or moved here must be
            ' mirrored there and in the statement blocks below.
            w_Cnt += 1
            Udt_Tbl(w_Cnt) = SqlQueryText.AC_KD()
            w_Cnt += 1
            Udt_Tbl(w_Cnt) = SqlQueryText.AC_CIR()
            w_Cnt += 1
            Udt_Tbl(w_Cnt) = SqlQueryText.AC_PPA()
            w_Cnt += 1
            Udt_Tbl(w_Cnt) = SqlQueryText.AC_PPA_SAKU()
            w_Cnt += 1
            Udt_Tbl(w_Cnt) = SqlQueryText.AC_CIR_SG_NUM()
            w_Cnt += 1
            Udt_Tbl(w_Cnt) = SqlQueryText.AC_CIR_SYU_ORDER()
            w_Cnt += 1
            Udt_Tbl(w_Cnt) = SqlQueryText.AC_TBL07()
            w_Cnt += 1
            Udt_Tbl(w_Cnt) = SqlQueryText.AC_TBL08()
            w_Cnt += 1
            Udt_Tbl(w_Cnt) = SqlQueryText.AC_TBL09()
            w_Cnt += 1
            Udt_Tbl(w_Cnt) = SqlQueryText.AC_TBL10()
            w_Cnt += 1
            Udt_Tbl(w_Cnt) = SqlQueryText.AC_TBL11()
            w_Cnt += 1
            Udt_Tbl(w_Cnt) = SqlQueryText.AC_TBL12()
            w_Cnt += 1
            Udt_Tbl(w_Cnt) = SqlQueryText.AC_TBL13()
            w_Cnt += 1
            Udt_Tbl(w_Cnt) = SqlQueryText.AC_TBL14()

        End If


        ' Reset so the statement blocks below reuse the slot numbers 1 to 14 that were just filled
        ' with table names.
        w_Cnt = 0

        ' Every block has the shape TBL_USE_STR1, table name, TBL_USE_STR2, the ROWID fragment,
        ' then that table's own column fragments in order; this first one goes with slot 1, the KD
        ' table of either set.
        w_Cnt += 1
        U_SQL(w_Cnt) = SqlQueryText.TBL_USE_STR1 & Udt_Tbl(w_Cnt) & SqlQueryText.TBL_USE_STR2
        U_SQL(w_Cnt) &= SqlQueryText.NM_ROWID
        U_SQL(w_Cnt) &= SqlQueryText.NM_KD_1
        U_SQL(w_Cnt) &= SqlQueryText.NM_KD_2
        U_SQL(w_Cnt) &= SqlQueryText.NM_KD_3

        w_Cnt += 1
        U_SQL(w_Cnt) = SqlQueryText.TBL_USE_STR1 & Udt_Tbl(w_Cnt) & SqlQueryText.TBL_USE_STR2
        U_SQL(w_Cnt) &= SqlQueryText.NM_ROWID
        U_SQL(w_Cnt) &= SqlQueryText.NM_CIR_1
        U_SQL(w_Cnt) &= SqlQueryText.NM_CIR_2
        U_SQL(w_Cnt) &= SqlQueryText.NM_CIR_3
        U_SQL(w_Cnt) &= SqlQueryText.NM_CIR_4
        U_SQL(w_Cnt) &= SqlQueryText.NM_CIR_5
        U_SQL(w_Cnt) &= SqlQueryText.NM_CIR_6
        U_SQL(w_Cnt) &= SqlQueryText.NM_CIR_7
        U_SQL(w_Cnt) &= SqlQueryText.NM_CIR_8
        U_SQL(w_Cnt) &= SqlQueryText.NM_CIR_9

        w_Cnt += 1
        U_SQL(w_Cnt) = SqlQueryText.TBL_USE_STR1 & Udt_Tbl(w_Cnt) & SqlQueryText.TBL_USE_STR2
        U_SQL(w_Cnt) &= SqlQueryText.NM_ROWID
        U_SQL(w_Cnt) &= SqlQueryText.NM_PPA_1
        U_SQL(w_Cnt) &= SqlQueryText.NM_PPA_2
        U_SQL(w_Cnt) &= SqlQueryText.NM_PPA_3
        U_SQL(w_Cnt) &= SqlQueryText.NM_PPA_4
        U_SQL(w_Cnt) &= SqlQueryText.NM_PPA_5
        U_SQL(w_Cnt) &= SqlQueryText.NM_PPA_6
        U_SQL(w_Cnt) &= SqlQueryText.NM_PPA_7
        U_SQL(w_Cnt) &= SqlQueryText.NM_PPA_8
        U_SQL(w_Cnt) &= SqlQueryText.NM_PPA_9
        U_SQL(w_Cnt) &= SqlQueryText.NM_PPA_10
        U_SQL(w_Cnt) &= SqlQueryText.NM_PPA_11
        U_SQL(w_Cnt) &= SqlQueryText.NM_PPA_12
        U_SQL(w_Cnt) &= SqlQueryText.NM_PPA_13
        U_SQL(w_Cnt) &= SqlQueryText.NM_PPA_14
        U_SQL(w_Cnt) &= SqlQueryText.NM_PPA_15
        U_SQL(w_Cnt) &= SqlQueryText.NM_PPA_16

        w_Cnt += 1
        U_SQL(w_Cnt) = SqlQueryText.TBL_USE_STR1 & Udt_Tbl(w_Cnt) & SqlQueryText.TBL_USE_STR2
        U_SQL(w_Cnt) &= SqlQueryText.NM_ROWID
        U_SQL(w_Cnt) &= SqlQueryText.NM_SAKU_1
        U_SQL(w_Cnt) &= SqlQueryText.NM_SAKU_2
        U_SQL(w_Cnt) &= SqlQueryText.NM_SAKU_3
        U_SQL(w_Cnt) &= SqlQueryText.NM_SAKU_4
        U_SQL(w_Cnt) &= SqlQueryText.NM_SAKU_5
        U_SQL(w_Cnt) &= SqlQueryText.NM_SAKU_6
        U_SQL(w_Cnt) &= SqlQueryText.NM_SAKU_7
        U_SQL(w_Cnt) &= SqlQueryText.NM_SAKU_8
        U_SQL(w_Cnt) &= SqlQueryText.NM_SAKU_9
        U_SQL(w_Cnt) &= SqlQueryText.NM_SAKU_10
        U_SQL(w_Cnt) &= SqlQueryText.NM_SAKU_11
        U_SQL(w_Cnt) &= SqlQueryText.NM_SAKU_12

        ' Shared fragments such as NM_COL_A and NM_COL_Y recur across several tables; here they
        ' sit between SGNUM fragments 5 and 6, so their position in the concatenation matters.
        w_Cnt += 1
        U_SQL(w_Cnt) = SqlQueryText.TBL_USE_STR1 & Udt_Tbl(w_Cnt) & SqlQueryText.TBL_USE_STR2
        U_SQL(w_Cnt) &= SqlQueryText.NM_ROWID
        U_SQL(w_Cnt) &= SqlQueryText.NM_SGNUM_1
        U_SQL(w_Cnt) &= SqlQueryText.NM_SGNUM_2
        U_SQL(w_Cnt) &= SqlQueryText.NM_SGNUM_3
        U_SQL(w_Cnt) &= SqlQueryText.NM_SGNUM_4
        U_SQL(w_Cnt) &= SqlQueryText.NM_SGNUM_5
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_A
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_B
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_C
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_Y
        U_SQL(w_Cnt) &= SqlQueryText.NM_SGNUM_6
        U_SQL(w_Cnt) &= SqlQueryText.NM_SGNUM_7
        U_SQL(w_Cnt) &= SqlQueryText.NM_SGNUM_8
        U_SQL(w_Cnt) &= SqlQueryText.NM_SGNUM_9

        w_Cnt += 1
        U_SQL(w_Cnt) = SqlQueryText.TBL_USE_STR1 & Udt_Tbl(w_Cnt) & SqlQueryText.TBL_USE_STR2
        U_SQL(w_Cnt) &= SqlQueryText.NM_ROWID
        U_SQL(w_Cnt) &= SqlQueryText.NM_ORDER_1
        U_SQL(w_Cnt) &= SqlQueryText.NM_ORDER_2
        U_SQL(w_Cnt) &= SqlQueryText.NM_ORDER_3
        U_SQL(w_Cnt) &= SqlQueryText.NM_ORDER_4
        U_SQL(w_Cnt) &= SqlQueryText.NM_ORDER_5
        U_SQL(w_Cnt) &= SqlQueryText.NM_ORDER_6
        U_SQL(w_Cnt) &= SqlQueryText.NM_ORDER_7
        U_SQL(w_Cnt) &= SqlQueryText.NM_ORDER_8
        U_SQL(w_Cnt) &= SqlQueryText.NM_ORDER_9
        U_SQL(w_Cnt) &= SqlQueryText.NM_ORDER_10
        U_SQL(w_Cnt) &= SqlQueryText.NM_ORDER_11
        U_SQL(w_Cnt) &= SqlQueryText.NM_ORDER_12
        U_SQL(w_Cnt) &= SqlQueryText.NM_ORDER_13
        U_SQL(w_Cnt) &= SqlQueryText.NM_ORDER_14
        U_SQL(w_Cnt) &= SqlQueryText.NM_ORDER_15
        U_SQL(w_Cnt) &= SqlQueryText.NM_ORDER_16
        U_SQL(w_Cnt) &= SqlQueryText.NM_ORDER_17
        U_SQL(w_Cnt) &= SqlQueryText.NM_ORDER_18
        U_SQL(w_Cnt) &= SqlQueryText.NM_ORDER_19

        ' From slot 7 on, each statement puts NM_KOMID right after the ROWID fragment.
        w_Cnt += 1
        U_SQL(w_Cnt) = SqlQueryText.TBL_USE_STR1 & Udt_Tbl(w_Cnt) & SqlQueryText.TBL_USE_STR2
        U_SQL(w_Cnt) &= SqlQueryText.NM_ROWID
        U_SQL(w_Cnt) &= SqlQueryText.NM_KOMID
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_A
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_B
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_Y
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_Z

        w_Cnt += 1
        U_SQL(w_Cnt) = SqlQueryText.TBL_USE_STR1 & Udt_Tbl(w_Cnt) & SqlQueryText.TBL_USE_STR2
        U_SQL(w_Cnt) &= SqlQueryText.NM_ROWID
        U_SQL(w_Cnt) &= SqlQueryText.NM_KOMID
        U_SQL(w_Cnt) &= SqlQueryText.NM_T08_1
        U_SQL(w_Cnt) &= SqlQueryText.NM_T08_2
        U_SQL(w_Cnt) &= SqlQueryText.NM_T08_3
        U_SQL(w_Cnt) &= SqlQueryText.NM_T08_4
        U_SQL(w_Cnt) &= SqlQueryText.NM_T08_5
        U_SQL(w_Cnt) &= SqlQueryText.NM_T08_6
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_A
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_B
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_C
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_D
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_E
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_F
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_G
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_H
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_I
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_Y
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_Z

        w_Cnt += 1
        U_SQL(w_Cnt) = SqlQueryText.TBL_USE_STR1 & Udt_Tbl(w_Cnt) & SqlQueryText.TBL_USE_STR2
        U_SQL(w_Cnt) &= SqlQueryText.NM_ROWID
        U_SQL(w_Cnt) &= SqlQueryText.NM_KOMID
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_A
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_B
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_C
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_D
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_E
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_F
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_G
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_H
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_I
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_Y
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_Z

        w_Cnt += 1
        U_SQL(w_Cnt) = SqlQueryText.TBL_USE_STR1 & Udt_Tbl(w_Cnt) & SqlQueryText.TBL_USE_STR2
        U_SQL(w_Cnt) &= SqlQueryText.NM_ROWID
        U_SQL(w_Cnt) &= SqlQueryText.NM_KOMID
        U_SQL(w_Cnt) &= SqlQueryText.NM_T10_1
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_A
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_B
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_C
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_D
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_E
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_F
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_G
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_H
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_I
        U_SQL(w_Cnt) &= SqlQueryText.NM_T10_2
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_Y
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_Z

        w_Cnt += 1
        U_SQL(w_Cnt) = SqlQueryText.TBL_USE_STR1 & Udt_Tbl(w_Cnt) & SqlQueryText.TBL_USE_STR2
        U_SQL(w_Cnt) &= SqlQueryText.NM_ROWID
        U_SQL(w_Cnt) &= SqlQueryText.NM_KOMID
        U_SQL(w_Cnt) &= SqlQueryText.NM_T11_1
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_A
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_B
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_C
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_D
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_E
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_F
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_G
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_H
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_Y
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_Z

        w_Cnt += 1
        U_SQL(w_Cnt) = SqlQueryText.TBL_USE_STR1 & Udt_Tbl(w_Cnt) & SqlQueryText.TBL_USE_STR2
        U_SQL(w_Cnt) &= SqlQueryText.NM_ROWID
        U_SQL(w_Cnt) &= SqlQueryText.NM_KOMID
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_A
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_B
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_C
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_D
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_E
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_F
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_G
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_Y
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_Z

        ' Slots 13 and 14 use the same column list and differ only in the table name taken from
        ' Udt_Tbl.
        w_Cnt += 1
        U_SQL(w_Cnt) = SqlQueryText.TBL_USE_STR1 & Udt_Tbl(w_Cnt) & SqlQueryText.TBL_USE_STR2
        U_SQL(w_Cnt) &= SqlQueryText.NM_ROWID
        U_SQL(w_Cnt) &= SqlQueryText.NM_KOMID
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_X
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_A
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_B
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_C
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_D
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_E
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_Y
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_Z

        w_Cnt += 1
        U_SQL(w_Cnt) = SqlQueryText.TBL_USE_STR1 & Udt_Tbl(w_Cnt) & SqlQueryText.TBL_USE_STR2
        U_SQL(w_Cnt) &= SqlQueryText.NM_ROWID
        U_SQL(w_Cnt) &= SqlQueryText.NM_KOMID
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_X
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_A
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_B
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_C
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_D
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_E
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_Y
        U_SQL(w_Cnt) &= SqlQueryText.NM_COL_Z


        Dim W_SELECT_SQL As String
        Dim IsComp As Boolean
        Dim rs As SQLiteDataReader = Nothing
        Dim fCnt As Integer
        Dim ig As Integer
        Dim fldNM As String
        ' Stored version number; it decides which UpdateFieldWhere steps run in the final loop.
        Dim Ver_SCN As Integer

        ' Default when no version can be read: 2 means neither version-gated branch (Ver_SCN < 1,
        ' Ver_SCN < 2) fires.
        Ver_SCN = 2
        IsComp = False

        Try

            ' Reads only from the first table (KD of the chosen set), with COL_LIMIT1 appended, to
            ' look for the version column in a single row.
            W_SELECT_SQL = SqlQueryText.COLSEL() & Udt_Tbl(1)
            W_SELECT_SQL &= SqlQueryText.COL_LIMIT1
            _command.CommandText = W_SELECT_SQL
            ' rs is assigned only when ExecuteReader returns, which is what lets the Finally block
            ' test it for Nothing.
            rs = _command.ExecuteReader()

            ' Reached only if the reader opened; from here, a row without a non-null version
            ' column leaves the value at 0.
            Ver_SCN = 0
            rs.Read()

            ' When the table has no rows, IsComp stays False and the default of 2 is restored
            ' below.
            If rs.HasRows = True Then
                fCnt = rs.FieldCount - 1

                For ig = 0 To fCnt
                    ' Null columns are skipped before the name check, so a version column holding
                    ' NULL counts as absent and the value stays 0.
                    If rs.IsDBNull(ig) = False Then
                        fldNM = rs.GetName(ig)
                        If fldNM = SqlQueryText.NM_VERSION Then
                            ' For example, a stored value of 1 gives Ver_SCN = 1, which later
                            ' skips the Ver_SCN < 1 step but still runs the Ver_SCN < 2 step.
                            Ver_SCN = CInt(rs.Item(SqlQueryText.NM_VERSION))
                            Exit For
                        End If
                    End If
                Next

                ' Marks that a row was actually read, whether or not a version column was found.
                IsComp = True
            End If
            rs.Close()

        Catch ex As Exception
            ' If the failure happens before IsComp is set, the check below replaces this 0 with 2.
            Ver_SCN = 0
        Finally
            ' Closes the reader on the exception path, so it is not left open while the same
            ' _command is reused for the statements below.
            If rs IsNot Nothing AndAlso Not rs.IsClosed Then rs.Close()
        End Try

        ' Net effect: Ver_SCN is below 2 only when a row was read, and an empty or unreadable
        ' first table is handled as version 2.
        If IsComp = False Then Ver_SCN = 2


        Try

            ' Walks the slots in order, pairing each statement with the table name in the same
            ' slot.
            For ig = 1 To Udt_Tbl_CNT
                _command.CommandText = U_SQL(ig)
                ' The follow-up work runs only for a statement whose ExecuteNonQuery result is
                ' negative; a zero or positive count moves straight on to the next table.
                If _command.ExecuteNonQuery() < 0 Then

                    ' DeleteFrom is called with the table name before any column update for that
                    ' table.
                    Call DeleteFrom(Udt_Tbl(ig))

                    ' Version-gated step: it runs with Ver_SCN 0 and is skipped with 1 or 2.
                    If Ver_SCN < 1 Then
                        ' Matches by substring, so any slot whose table name contains the T_RIR()
                        ' text qualifies.
                        If InStr(Udt_Tbl(ig), SqlQueryText.T_RIR()) > 0 Then
                            Call UpdateFieldWhere(Udt_Tbl(ig), SqlQueryText.NM_VERSION, SqlQueryText.NM_VERSION_TYPE)
                        End If
                    End If

                    ' Runs for Ver_SCN 0 or 1, so with version 0 a table can pass through both
                    ' this check and the one above.
                    If Ver_SCN < 2 Then
                        If InStr(Udt_Tbl(ig), SqlQueryText.T_MPP()) > 0 Then
                            ' Three fields are updated with the same NM_MPPR_TYPE argument, one
                            ' call each, in this order.
                            Call UpdateFieldWhere(Udt_Tbl(ig), SqlQueryText.NM_MPPR_KOMID, SqlQueryText.NM_MPPR_TYPE)
                            Call UpdateFieldWhere(Udt_Tbl(ig), SqlQueryText.NM_MPPR_ZCK_NUM, SqlQueryText.NM_MPPR_TYPE)
                            Call UpdateFieldWhere(Udt_Tbl(ig), SqlQueryText.NM_MPPR_ZCK_KET, SqlQueryText.NM_MPPR_TYPE)
                        End If
                    End If
                End If
            Next

        Catch ex As Exception

            ' Any exception stops the loop, leaving later slots unprocessed, and turns the result
            ' to False.
            IsTransaction = False
        End Try


        ' True means every slot was attempted without an exception, not that any statement changed
        ' rows.
        Return IsTransaction

    End Function
End Class
