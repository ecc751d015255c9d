' Reads the estimate drawing-insert settings from a SQLite table into a
' FileFormat.EstDrawInsertFuseJikuxStructure that the caller passes by reference.
' ReadEstEstDrawInsert first counts the matching rows with GetRecordNumber. It then runs a SELECT
' with the same optional base-kind filter and copies each non-null column into the structure by
' matching the column name. When AutoAccess is True, it opens the connection at the start and
' closes it before both return statements. The shared DB members _command, _succeeded and
' _lastErrorMessage carry the query and the error state, and the integer result is 0 on success or
' when no row matches.
Option Strict Off
Option Explicit On
Imports System.Data.SQLite
Imports SCLib4

Partial Public Class DB

    '*******************************************************************************
    '機能説明：見積基本図形データから、配管名称・配管Ｄ・見出し1～3を読み込む。
    '         （実際には基本図形が配管継手以外は未対応で配管図用)
    '引　　数：[IN]  BaseKind 基本図形種類
    '         [IN]  rdata    検索したレコードのデータを取得する構造体
    '戻 り 値：正常終了時は0、異常時はエラーコードを戻す。
    '備　　考：
    '*******************************************************************************
    Public Function ReadEstEstDrawInsert(BaseKind As Integer, ByRef rdata As FileFormat.EstDrawInsertFuseJikuxStructure) As Integer

        Dim strSelect As String
        ' Starts empty so that, when BaseKind is 0, GetRecordNumber counts the whole table with no
        ' condition.
        Dim strWhereBaseType As String = ""
        Dim n As Integer
        Dim i As Integer

        Dim dr As SQLiteDataReader = Nothing

        ' Holds the single table name used by both the count and the SELECT, so the two queries
        ' always address the same table.
        Dim DB_EST_DRAW_EST_DRAW_PIPE_JYOINT As String = SqlQueryText.DB_EST_DRAW_EST_DRAW_INSERT_FUSE_JIKUX

        ' Stays 0 unless the read processes no row or an exception is caught; it decides both
        ' _succeeded and the returned value.
        Dim ret As Integer = 0

        If AutoAccess = True Then Call Open()

        'SQL文(1)
        strSelect = "SELECT * FROM " & DB_EST_DRAW_EST_DRAW_PIPE_JYOINT

        ' BaseKind 0 means no filter. For BaseKind 3, the clause becomes " WHERE " plus the
        ' base-kind field name plus " = 3", with the number written directly into the SQL text.
        If BaseKind <> 0 Then
            strWhereBaseType = " WHERE " & SqlQueryText.DB_FIELD_NAME_BASE_KIND & " = " & CStr(BaseKind)
        End If

        '検索レコード数取得関数呼び出し
        n = GetRecordNumber(DB_EST_DRAW_EST_DRAW_PIPE_JYOINT, strWhereBaseType)

        ' No matching row counts as success: 0 is returned before rdata is replaced, so the
        ' caller's structure keeps whatever it held. Because ret is still 0 here, _succeeded is
        ' left as it was.
        If n < 1 Then
            If ret <> 0 Then _succeeded = False

            If AutoAccess = True Then Call Close()

            '正常終了
            Return 0
        End If

        ' 配管継手図・見出し３
        rdata = New FileFormat.EstDrawInsertFuseJikuxStructure(BaseKind)

        ' rdata is recreated only after the count shows at least one row, and then the same WHERE
        ' clause is appended so the read sees the rows that were counted.
        If BaseKind <> 0 Then

            strSelect = strSelect & strWhereBaseType

        End If

        Try

            ' _command is shared by the DB class, so its CommandText is overwritten by this query.
            _command.CommandText = strSelect
            dr = _command.ExecuteReader
            ' n is reused from here as a row counter starting at 1; one pass through the loop
            ' makes it 2.
            n = 1
            Do
                ' The Boolean returned by Read is not used, and the loop leaves only through the
                ' HasRows check below.
                dr.Read()
                ' データがなくなったら終了
                If dr.HasRows = False Then Exit Do

                ' Columns are matched by name, not by position, so the column order in the table
                ' does not matter, and a column with no matching Case is ignored.
                For i = 0 To dr.FieldCount - 1

                    ' NULL columns are skipped, so the matching field keeps the value the
                    ' constructor gave it, or the value an earlier row wrote.
                    If dr.IsDBNull(i) = False Then
                        ' Every row writes into the same rdata, so when several rows match, a
                        ' later row's values overwrite an earlier one's field by field.
                        Select Case dr.GetName(i)

                            Case SqlQueryText.DB_FIELD_NAME_ID
                                ' CInt rounds halves to the nearest even number, so a stored 2.5
                                ' becomes 2 and a stored 3.5 becomes 4; all the integer fields
                                ' below follow this rule.
                                rdata.ID = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_ID))

                            Case SqlQueryText.DB_FIELD_NAME_ZUMEN_BASE_KIND
                                rdata.ZumenBaseKind = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_ZUMEN_BASE_KIND))

                            Case SqlQueryText.DB_FIELD_NAME_IPOS
                                rdata.Ipos = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_IPOS))

                            Case SqlQueryText.DB_FIELD_NAME_TITLE1
                                rdata.Title1 = CStr(dr.Item(SqlQueryText.DB_FIELD_NAME_TITLE1))

                            Case SqlQueryText.DB_FIELD_NAME_TITLE2
                                rdata.Title2 = CStr(dr.Item(SqlQueryText.DB_FIELD_NAME_TITLE2))

                            Case SqlQueryText.DB_FIELD_NAME_TITLE3
                                rdata.Title3 = CStr(dr.Item(SqlQueryText.DB_FIELD_NAME_TITLE3))


                            Case SqlQueryText.DB_FIELD_NAME_XS
                                rdata.Xs = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_XS))

                            Case SqlQueryText.DB_FIELD_NAME_XE
                                rdata.Xe = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_XE))

                            Case SqlQueryText.DB_FIELD_NAME_YS
                                rdata.Ys = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_YS))

                            Case SqlQueryText.DB_FIELD_NAME_YE
                                rdata.Ye = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_YE))

                            Case SqlQueryText.DB_FIELD_NAME_XXS
                                rdata.XXs = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_XXS))

                            Case SqlQueryText.DB_FIELD_NAME_XXE
                                rdata.XXe = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_XXE))

                            Case SqlQueryText.DB_FIELD_NAME_XYS
                                rdata.XYs = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_XYS))

                            Case SqlQueryText.DB_FIELD_NAME_XYE
                                rdata.XYe = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_XYE))

                            Case SqlQueryText.DB_FIELD_NAME_YXS
                                rdata.YXs = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_YXS))

                            Case SqlQueryText.DB_FIELD_NAME_YXE
                                rdata.YXe = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_YXE))

                            Case SqlQueryText.DB_FIELD_NAME_YYS
                                rdata.YYs = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_YYS))

                            Case SqlQueryText.DB_FIELD_NAME_YYE
                                rdata.YYe = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_YYE))


                            Case SqlQueryText.DB_FIELD_NAME_ZS
                                rdata.Zs = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_ZS))

                            Case SqlQueryText.DB_FIELD_NAME_ZE
                                rdata.Ze = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_ZE))

                            Case SqlQueryText.DB_FIELD_NAME_VIEW_RCZ
                                rdata.ViewRCZ = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_VIEW_RCZ))

                            Case SqlQueryText.DB_FIELD_NAME_VIEW_SZ
                                rdata.ViewSZ = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_VIEW_SZ))

                            Case SqlQueryText.DB_FIELD_NAME_IDST
                                ' Idst, Ikyori, the two scales and the six level values use CDbl,
                                ' so their fractional parts are kept, unlike the CInt fields.
                                rdata.Idst = CDbl(dr.Item(SqlQueryText.DB_FIELD_NAME_IDST))

                            Case SqlQueryText.DB_FIELD_NAME_I_KYORI
                                rdata.Ikyori = CDbl(dr.Item(SqlQueryText.DB_FIELD_NAME_I_KYORI))

                            Case SqlQueryText.DB_FIELD_NAME_SCALE1
                                rdata.Scale1 = CDbl(dr.Item(SqlQueryText.DB_FIELD_NAME_SCALE1))

                            Case SqlQueryText.DB_FIELD_NAME_SCALE2
                                rdata.Scale2 = CDbl(dr.Item(SqlQueryText.DB_FIELD_NAME_SCALE2))

                            Case SqlQueryText.DB_FIELD_NAME_ZUMEN_ONOFF1
                                rdata.ZumenOnOff1 = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_ZUMEN_ONOFF1))

                            Case SqlQueryText.DB_FIELD_NAME_ZUMEN_ONOFF2
                                rdata.ZumenOnOff2 = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_ZUMEN_ONOFF2))

                            Case SqlQueryText.DB_FIELD_NAME_ZUMEN_ONOFF3
                                rdata.ZumenOnOff3 = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_ZUMEN_ONOFF3))

                            Case SqlQueryText.DB_FIELD_NAME_SPACE_ONOFF_L
                                rdata.SpaceOnOffL = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_SPACE_ONOFF_L))

                            Case SqlQueryText.DB_FIELD_NAME_SPACE_ONOFF_D
                                rdata.SpaceOnOffD = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_SPACE_ONOFF_D))

                            Case SqlQueryText.DB_FIELD_NAME_SPACE_ONOFF_R
                                rdata.SpaceOnOffR = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_SPACE_ONOFF_R))

                            Case SqlQueryText.DB_FIELD_NAME_SPACE_ONOFF_U
                                rdata.SpaceOnOffU = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_SPACE_ONOFF_U))

                            Case SqlQueryText.DB_FIELD_NAME_LEVEL_ONOFF_FGG
                                rdata.LevelOnOffFGG = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_LEVEL_ONOFF_FGG))

                            Case SqlQueryText.DB_FIELD_NAME_LEVEL_ONOFF_FBB
                                rdata.LevelOnOffFBB = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_LEVEL_ONOFF_FBB))

                            Case SqlQueryText.DB_FIELD_NAME_LEVEL_ONOFF_GGG
                                rdata.LevelOnOffGGG = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_LEVEL_ONOFF_GGG))

                            Case SqlQueryText.DB_FIELD_NAME_LEVEL_ONOFF_BBB
                                rdata.LevelOnOffBBB = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_LEVEL_ONOFF_BBB))

                            Case SqlQueryText.DB_FIELD_NAME_LEVEL_ONOFF_FSS
                                rdata.LevelOnOffFSS = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_LEVEL_ONOFF_FSS))

                            Case SqlQueryText.DB_FIELD_NAME_LEVEL_ONOFF_SSS
                                rdata.LevelOnOffSSS = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_LEVEL_ONOFF_SSS))

                            Case SqlQueryText.DB_FIELD_NAME_LEVEL_FGG
                                rdata.LevelFGG = CDbl(dr.Item(SqlQueryText.DB_FIELD_NAME_LEVEL_FGG))

                            Case SqlQueryText.DB_FIELD_NAME_LEVEL_FBB
                                rdata.LevelFBB = CDbl(dr.Item(SqlQueryText.DB_FIELD_NAME_LEVEL_FBB))

                            Case SqlQueryText.DB_FIELD_NAME_LEVEL_GGG
                                rdata.LevelGGG = CDbl(dr.Item(SqlQueryText.DB_FIELD_NAME_LEVEL_GGG))

                            Case SqlQueryText.DB_FIELD_NAME_LEVEL_BBB
                                rdata.LevelBBB = CDbl(dr.Item(SqlQueryText.DB_FIELD_NAME_LEVEL_BBB))

                            Case SqlQueryText.DB_FIELD_NAME_LEVEL_FSS
                                rdata.LevelFSS = CDbl(dr.Item(SqlQueryText.DB_FIELD_NAME_LEVEL_FSS))

                            Case SqlQueryText.DB_FIELD_NAME_LEVEL_SSS
                                rdata.LevelSSS = CDbl(dr.Item(SqlQueryText.DB_FIELD_NAME_LEVEL_SSS))

                            Case SqlQueryText.DB_FIELD_NAME_BOX_R_ONOFF
                                rdata.BoxROnOff = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_BOX_R_ONOFF))

                            Case SqlQueryText.DB_FIELD_NAME_TABLE_VERSION
                                ' TableVersion is copied like any other column; nothing here
                                ' compares it against an expected value.
                                rdata.TableVersion = CInt(dr.Item(SqlQueryText.DB_FIELD_NAME_TABLE_VERSION))

                        End Select
                    End If
                Next i
                ' Counts each pass through the loop, which the check after the loop uses to tell
                ' whether any row was processed.
                n += 1
            Loop

            ' If n is below 2, no row's columns were processed, and the result is 10000 even
            ' though the earlier count found rows.
            If n < 2 Then
                ret = 10000
            End If

            dr.Close()

        Catch ex As System.Data.SQLite.SQLiteException
            ' A SQLite error returns the provider's ErrorCode and leaves _lastErrorMessage
            ' unchanged.
            ret = ex.ErrorCode

        Catch ex As Exception
            ' Any other exception records its message for the caller and is reported as the same
            ' 10000 used for an empty read.
            _lastErrorMessage = ex.Message
            ret = 10000

        Finally
            ' Closes the reader when an exception skipped the Close inside the Try block; the
            ' IsClosed test avoids a second Close after the normal path.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()

        End Try

        ' Any nonzero result clears _succeeded; this method never sets it back to True.
        If ret <> 0 Then _succeeded = False

        ' Closes the connection before returning, matching the Open at the top when AutoAccess is
        ' True.
        If AutoAccess = True Then Call Close()

        ' Returns 0, 10000 or a SQLite error code; on 0, rdata holds the values read from the last
        ' row processed.
        Return ret

    End Function

End Class
