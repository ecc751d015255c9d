' Writes fastener and jig property child rows into SQLite through the shared _command, and reads
' the drawing-table manager list. Each writer builds one INSERT text, then loops over its items.
' On each pass it clears and re-adds named parameters, numbers the rows from 1 and runs the
' statement once. WriteFuseJikuPropSekoTag calls WriteFuseJikuPropSekoTagItem after each tag row,
' passing the tag's row number. All methods return 0 on success, the SQLite error code on an
' SQLiteException, or 10000 with _lastErrorMessage set for any other exception. The writers never
' open or close the connection, while ReadSakuzuTableMgr does so itself when AutoAccess is set and
' falls back to DefaultDataSet defaults on failure.
Option Explicit On
Imports System.Data.SQLite
Imports SCLib4

Partial Public Class DB

    ''' <summary>
    ''' ファスナーデータ・治具管理プロパティテーブル(SBko_Data_PT)文字列要素書き込み（プロパティテーブルrecid用）
    ''' </summary>
    ''' <param name="PropID">書き込み対象PropID値</param>
    ''' <param name="TextItems">書き込み対象プロパティテーブルﾃｷｽﾄ配列</param>
    ''' <returns>復帰値(0:正常 0以外:例外ｴﾗｰ)</returns>
    Public Function WriteFuseJikuPropText(ByVal PropID As Integer, ByVal TextItems As List(Of FileFormat.FuseJikuPropTextxStructure)) As Integer
        Dim rc As Integer = 0
        ' A Nothing or empty list is a successful no-op, and _command is left untouched.
        If TextItems Is Nothing OrElse TextItems.Count < 1 Then Return 0
        ' The statement text is built once and reused for every item; only the parameter values
        ' change between executions.
        Dim stxt As String = SCLibConst.INS() + SCLibConst.FSHGMO() + SCLibConst.FSB()
        stxt &= SCLibConst.FRECID() & SCLibConst.FREI()
        stxt &= SCLibConst.FIROW & SCLibConst.FREI()
        stxt &= SCLibConst.FLayerID() & SCLibConst.FREI()
        stxt &= SCLibConst.FPos() & SCLibConst.FREI()
        stxt &= SCLibConst.FX() & SCLibConst.FREI()
        stxt &= SCLibConst.FY() & SCLibConst.FREI()
        stxt &= SCLibConst.FDeg() & SCLibConst.FREI()
        stxt &= SCLibConst.FMojiHeight() & SCLibConst.FREI()
        stxt &= SCLibConst.FTxt() & SCLibConst.FREI()
        stxt &= SCLibConst.FScale() & SCLibConst.FREI()
        stxt &= SCLibConst.FTagID() & SCLibConst.FTE_VQ3()
        ' Each item is its own ExecuteNonQuery, so rows inserted before a failure are not removed
        ' by this method.
        Try
            ' cnt becomes the row-number parameter in list order, so three items are written with
            ' rows 1, 2 and 3.
            Dim cnt As Integer = 0
            For Each curfr As FileFormat.FuseJikuPropTextxStructure In TextItems
                cnt += 1
                ' _command is shared across this class, so parameters left from the previous row
                ' or another method must be cleared before the same names are added again.
                _command.Parameters.Clear()
                _command.Parameters.Add(SCLibConst.FPROPID, DbType.Int32).Value = PropID
                _command.Parameters.Add(SCLibConst.FIROW, DbType.Int32).Value = cnt
                _command.Parameters.Add(SCLibConst.FLayerID, DbType.Int32).Value = curfr.LayerID
                _command.Parameters.Add(SCLibConst.FPos, DbType.Int32).Value = curfr.Pos
                _command.Parameters.Add(SCLibConst.FX, DbType.Double).Value = curfr.Px
                _command.Parameters.Add(SCLibConst.FY, DbType.Double).Value = curfr.Py
                _command.Parameters.Add(SCLibConst.FDeg, DbType.Double).Value = curfr.Deg
                _command.Parameters.Add(SCLibConst.FMojiHeight, DbType.Double).Value = curfr.MojiHeight
                _command.Parameters.Add(SCLibConst.FTxt, DbType.String).Value = curfr.Txt
                _command.Parameters.Add(SCLibConst.FScale, DbType.Double).Value = curfr.Scale
                _command.Parameters.Add(SCLibConst.FTagID, DbType.Int32).Value = curfr.TagID
                _command.CommandText = stxt
                rc = _command.ExecuteNonQuery
                ' ExecuteNonQuery returns the affected-row count, for example 1 for one inserted
                ' row, and any positive count is folded to the 0 success code.
                If rc > 0 Then rc = 0
            Next
        Catch ex As SQLiteException
            ' The loop is abandoned at the failing row, and the SQLite error code is returned
            ' without setting _lastErrorMessage.
            rc = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ' Non-SQLite failures are reported as 10000, with the message kept in
            ' _lastErrorMessage for the caller.
            rc = 10000
        End Try

        ' After a full loop rc holds the normalized result of the last row, which is 0.
        Return rc
    End Function

    ''' <summary>
    ''' ファスナーデータ・治具管理プロパティテーブル(SBko_Data_PT)文字列要素書き込み（プロパティテーブルsunpo用）
    ''' </summary>
    ''' <param name="PropID">書き込み対象PropID値</param>
    ''' <param name="SunpoItems">書き込み対象プロパティテーブルsunpo配列</param>
    ''' <returns>復帰値(0:正常 0以外:例外ｴﾗｰ)</returns>
    Public Function WriteFuseJikuPropSunpo(ByVal PropID As Integer, ByVal SunpoItems As List(Of FileFormat.FuseJikuPropSunpoxStructure)) As Integer
        Dim rc As Integer = 0
        ' The same empty-input rule applies: Nothing or no items returns 0 without any SQL.
        If SunpoItems Is Nothing OrElse SunpoItems.Count < 1 Then Return 0
        ' The statement is prepared once outside the loop, and the parameter names added below
        ' must match the column pieces appended here.
        Dim stxt As String = SCLibConst.INS() + SCLibConst.FSHSPO() + SCLibConst.FSB()
        stxt &= SCLibConst.FRECID() & SCLibConst.FREI()
        stxt &= SCLibConst.FIROW & SCLibConst.FREI()
        stxt &= SCLibConst.FLineLayerID() & SCLibConst.FREI()
        stxt &= SCLibConst.FMojiLayerID() & SCLibConst.FREI()
        stxt &= SCLibConst.FLineNo() & SCLibConst.FREI()
        stxt &= SCLibConst.FLineWidth() & SCLibConst.FREI()
        stxt &= SCLibConst.FX1() & SCLibConst.FREI()
        stxt &= SCLibConst.FY1() & SCLibConst.FREI()
        stxt &= SCLibConst.FX2() & SCLibConst.FREI()
        stxt &= SCLibConst.FY2() & SCLibConst.FREI()
        stxt &= SCLibConst.FAssistSfriag() & SCLibConst.FREI()
        stxt &= SCLibConst.FAssistSx() & SCLibConst.FREI()
        stxt &= SCLibConst.FAssistSy() & SCLibConst.FREI()
        stxt &= SCLibConst.FAssistEfriag() & SCLibConst.FREI()
        stxt &= SCLibConst.FAssistEx() & SCLibConst.FREI()
        stxt &= SCLibConst.FAssistEy() & SCLibConst.FREI()
        stxt &= SCLibConst.FPos() & SCLibConst.FREI()
        stxt &= SCLibConst.FOffset() & SCLibConst.FREI()
        stxt &= SCLibConst.FMojiHeight() & SCLibConst.FREI()
        stxt &= SCLibConst.FTxt() & SCLibConst.FREI()
        stxt &= SCLibConst.FScale() & SCLibConst.FTE_VQ3()
        Try
            Dim cnt As Integer = 0
            For Each curfr As FileFormat.FuseJikuPropSunpoxStructure In SunpoItems
                ' Row numbers restart at 1 for each call, so they are unique only within one
                ' PropID's batch.
                cnt += 1
                _command.Parameters.Clear()
                _command.Parameters.Add(SCLibConst.FPROPID, DbType.Int32).Value = PropID
                _command.Parameters.Add(SCLibConst.FIROW, DbType.Int32).Value = cnt
                _command.Parameters.Add(SCLibConst.FLineLayerID, DbType.Int32).Value = curfr.LineLayerID
                _command.Parameters.Add(SCLibConst.FMojiLayerID, DbType.Int32).Value = curfr.MojiLayerID
                _command.Parameters.Add(SCLibConst.FLineNo, DbType.Int32).Value = curfr.LineNo
                _command.Parameters.Add(SCLibConst.FLineWidth, DbType.Int32).Value = curfr.LineWidth
                _command.Parameters.Add(SCLibConst.FX1, DbType.Double).Value = curfr.X1
                _command.Parameters.Add(SCLibConst.FY1, DbType.Double).Value = curfr.Y1
                _command.Parameters.Add(SCLibConst.FX2, DbType.Double).Value = curfr.X2
                _command.Parameters.Add(SCLibConst.FY2, DbType.Double).Value = curfr.Y2
                ' The start and end assist flags are bound under the FAssistSfriag and
                ' FAssistEfriag names, which are the same names used in the column list above.
                _command.Parameters.Add(SCLibConst.FAssistSfriag, DbType.Int32).Value = curfr.AssistSflag
                _command.Parameters.Add(SCLibConst.FAssistSx, DbType.Double).Value = curfr.AssistSx
                _command.Parameters.Add(SCLibConst.FAssistSy, DbType.Double).Value = curfr.AssistSy
                _command.Parameters.Add(SCLibConst.FAssistEfriag, DbType.Int32).Value = curfr.AssistEflag
                _command.Parameters.Add(SCLibConst.FAssistEx, DbType.Double).Value = curfr.AssistEx
                _command.Parameters.Add(SCLibConst.FAssistEy, DbType.Double).Value = curfr.AssistEy
                _command.Parameters.Add(SCLibConst.FPos, DbType.Int32).Value = curfr.Pos
                _command.Parameters.Add(SCLibConst.FOffset, DbType.Double).Value = curfr.Offset
                _command.Parameters.Add(SCLibConst.FMojiHeight, DbType.Double).Value = curfr.MojiHeight
                _command.Parameters.Add(SCLibConst.FTxt, DbType.String).Value = curfr.Txt
                _command.Parameters.Add(SCLibConst.FScale, DbType.Double).Value = curfr.Scale
                _command.CommandText = stxt
                rc = _command.ExecuteNonQuery
                ' A successful insert leaves rc at 0 before the next item is processed.
                If rc > 0 Then rc = 0
            Next
        Catch ex As SQLiteException
            ' SQLite errors stop the remaining items, and the code is returned as is.
            rc = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            rc = 10000
        End Try

        ' The return code follows the same 0, SQLite code or 10000 convention as the other
        ' writers.
        Return rc
    End Function

    ''' <summary>
    ''' ファスナーデータ・治具管理プロパティテーブル(SBko_Data_PT)SekoTag要素書き込み（プロパティテーブルSekoTagsarray用）
    ''' </summary>
    ''' <param name="PropID">書き込み対象PropID値</param>
    ''' <param name="SekoTagBlocks">書き込み対象プロパティテーブルSekoTag配列</param>
    ''' <returns>復帰値(0:正常 0以外:例外ｴﾗｰ)</returns>
    Public Function WriteFuseJikuPropSekoTag(ByVal PropID As Integer, ByVal SekoTagBlocks As List(Of FileFormat.FuseJikuPropSekoTagxStructure)) As Integer
        Dim rc As Integer = 0
        ' A Nothing or empty tag list writes neither tag rows nor item rows.
        If SekoTagBlocks Is Nothing OrElse SekoTagBlocks.Count < 1 Then Return 0
        ' One statement text serves every tag row, while item rows use their own statement inside
        ' WriteFuseJikuPropSekoTagItem.
        Dim stxt As String = SCLibConst.INS() + SCLibConst.FSHSTO() + SCLibConst.FSB()
        stxt &= SCLibConst.FRECID() & SCLibConst.FREI()
        stxt &= SCLibConst.FIROW & SCLibConst.FREI()
        stxt &= SCLibConst.FLayerID() & SCLibConst.FREI()
        stxt &= SCLibConst.FPos() & SCLibConst.FREI()
        stxt &= SCLibConst.FX() & SCLibConst.FREI()
        stxt &= SCLibConst.FY() & SCLibConst.FREI()
        stxt &= SCLibConst.FVecX() & SCLibConst.FREI()
        stxt &= SCLibConst.FVecY() & SCLibConst.FREI()
        stxt &= SCLibConst.FItem() & SCLibConst.FREI()
        stxt &= SCLibConst.FRecrxl() & SCLibConst.FREI()
        stxt &= SCLibConst.FRecrxe() & SCLibConst.FREI()
        stxt &= SCLibConst.FRecryl() & SCLibConst.FREI()
        stxt &= SCLibConst.FRecrye() & SCLibConst.FREI()
        stxt &= SCLibConst.FRecytl() & SCLibConst.FREI()
        stxt &= SCLibConst.FRecyte() & SCLibConst.FREI()
        stxt &= SCLibConst.FScale() & SCLibConst.FTE_VQ3()
        Try
            Dim cnt As Integer = 0
            For Each curarr As FileFormat.FuseJikuPropSekoTagxStructure In SekoTagBlocks
                ' cnt is both this tag's row number and the key its items are written under.
                cnt = cnt + 1
                _command.Parameters.Clear()
                _command.Parameters.Add(SCLibConst.FPROPID, DbType.Int32).Value = PropID
                _command.Parameters.Add(SCLibConst.FIROW, DbType.Int32).Value = cnt
                _command.Parameters.Add(SCLibConst.FLayerID, DbType.Int32).Value = curarr.LayerID
                _command.Parameters.Add(SCLibConst.FPos, DbType.Int32).Value = curarr.Pos
                _command.Parameters.Add(SCLibConst.FX, DbType.Double).Value = curarr.X
                _command.Parameters.Add(SCLibConst.FY, DbType.Double).Value = curarr.Y
                _command.Parameters.Add(SCLibConst.FVecX, DbType.Double).Value = curarr.VecX
                _command.Parameters.Add(SCLibConst.FVecY, DbType.Double).Value = curarr.VecY
                _command.Parameters.Add(SCLibConst.FItem, DbType.Int32).Value = curarr.ItemNum
                _command.Parameters.Add(SCLibConst.FRecrxl, DbType.Int32).Value = curarr.RecLineS
                _command.Parameters.Add(SCLibConst.FRecrxe, DbType.Int32).Value = curarr.RecLineE
                _command.Parameters.Add(SCLibConst.FRecryl, DbType.Int32).Value = curarr.RecCircleS
                _command.Parameters.Add(SCLibConst.FRecrye, DbType.Int32).Value = curarr.RecCircleE
                _command.Parameters.Add(SCLibConst.FRecytl, DbType.Int32).Value = curarr.RecTextS
                _command.Parameters.Add(SCLibConst.FRecyte, DbType.Int32).Value = curarr.RecTextE
                _command.Parameters.Add(SCLibConst.FScale, DbType.Double).Value = curarr.Scale
                _command.CommandText = stxt
                rc = _command.ExecuteNonQuery
                ' This normalized insert result is immediately replaced by the item write's return
                ' code, so a tag's outcome is judged by its items.
                If rc > 0 Then rc = 0
                ' Item rows are keyed by this tag's 1-based row number (cnt), not by any ID held
                ' in the tag itself. The loop stops at the first failing item write, so its
                ' code is the one returned.
                rc = WriteFuseJikuPropSekoTagItem(PropID, cnt, curarr.Item)
                If rc <> 0 Then Exit For
            Next
        Catch ex As SQLiteException
            ' An SQLite error from either the tag insert or an exception escaping the item writer
            ' ends the whole batch here.
            rc = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            rc = 10000
        End Try

        ' The return value is 0 only when every tag and all of its items were written.
        Return rc
    End Function

    ''' <summary>
    ''' ファスナーデータ・治具管理プロパティテーブル(SBko_Data_PT)SekoTag要素書き込み（プロパティテーブルSekoTagItemarray用）
    ''' </summary>
    ''' <param name="PropID">書き込み対象PropID値</param>
    ''' <param name="TagID">書き込み対象SekoTagID値</param>
    ''' <param name="TagItems">書き込み対象プロパティテーブルSekoTag.Item配列</param>
    ''' <returns>復帰値(0:正常 0以外:例外ｴﾗｰ)</returns>
    Public Function WriteFuseJikuPropSekoTagItem(ByVal PropID As Integer, ByVal TagID As Integer, _
                                                 ByVal TagItems() As FileFormat.FuseJikuPropTagItemxStructure) As Integer
        Dim rc As Integer = 0
        ' Element 0 is never written, so an array whose upper bound is 0 counts as empty; for
        ' example, an array sized by ReDim(3) yields items 1 to 3.
        If TagItems Is Nothing OrElse UBound(TagItems) < 1 Then Return 0
        ' The item statement is built once per call, which means once per tag when called from
        ' WriteFuseJikuPropSekoTag.
        Dim stxt As String = SCLibConst.INS() + SCLibConst.FSHSTI() + SCLibConst.FSB()
        stxt &= SCLibConst.FRECID() & SCLibConst.FREI()
        stxt &= SCLibConst.FRECIID() & SCLibConst.FREI()
        stxt &= SCLibConst.FIROW & SCLibConst.FREI()
        stxt &= SCLibConst.FItemtag() & SCLibConst.FREI()
        stxt &= SCLibConst.FItemval() & SCLibConst.FTE_VQ3()
        Try
            Dim cnt As Integer = 0
            ' Iteration starts at index 1 to match the 1-based array layout, leaving slot 0
            ' unused.
            For i As Integer = 1 To UBound(TagItems)
                ' cnt always equals i here, so an item's row number is its array index.
                cnt = cnt + 1
                _command.Parameters.Clear()
                _command.Parameters.Add(SCLibConst.FPROPID, DbType.Int32).Value = PropID
                ' The tag key supplied by the caller is bound under the FTagID parameter name,
                ' while the column list above uses FRECIID.
                _command.Parameters.Add(SCLibConst.FTagID, DbType.Int32).Value = TagID
                _command.Parameters.Add(SCLibConst.FIROW, DbType.Int32).Value = cnt
                _command.Parameters.Add(SCLibConst.FItemtag, DbType.String).Value = TagItems(i).Tag
                _command.Parameters.Add(SCLibConst.FItemval, DbType.String).Value = TagItems(i).Value
                _command.CommandText = stxt
                rc = _command.ExecuteNonQuery
                ' As in the other writers, a positive affected-row count becomes the 0 success
                ' code.
                If rc > 0 Then rc = 0
            Next
        Catch ex As SQLiteException
            ' The first failing item ends the loop, and its SQLite code is passed back, which
            ' makes WriteFuseJikuPropSekoTag stop.
            rc = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            rc = 10000
        End Try

        ' The return value is 0 when every item from index 1 upward was inserted.
        Return rc
    End Function

    ''' <summary>
    ''' 作図対応テーブル管理テーブル(MS_Sakuzu_Table)読込処理
    ''' </summary>
    ''' <param name="SakuzuTableMgr">読込の為に必要なインスタンスを渡してください。読込成功の場合内容がセットされます。</param>
    ''' <param name="SystemFlag">システムモードフラグ True:Shared True:レコードが見つからない場合ﾃﾞﾌｫﾙﾄテーブルをセット</param>
    ''' <returns>復帰値(0:正常 0以外:例外ｴﾗｰ)</returns>
    Public Function ReadSakuzuTableMgr(ByRef SakuzuTableMgr() As FileFormat.SakuzuTableMgrxStructure, _
                                       Optional ByVal SystemFlag As Boolean = False) As Integer
        Dim rc As Integer = 0
        Dim dr As SQLiteDataReader = Nothing
        Dim tn As String                                        '対象テーブル名称
        ' The defaults are fetched up front so that every failure path and the empty-table path
        ' can hand them back.
        Dim DefTb() As FileFormat.SakuzuTableMgrxStructure = DefaultDataSet.DefRecSakuzuTableMgr()

        ' The output array is reset first, so any caller content is discarded even when the read
        ' fails.
        ReDim SakuzuTableMgr(0)

        If SystemFlag Then
            tn = SCLibConst.MS_Sakuzu_Table
        Else
            tn = SCLibConst.MS_Sakuzu_Table
        End If

        ' In system mode, an empty DBname or one that does not contain TableFileName is redirected
        ' to BasicTool.TableFile before the connection is opened.
        If SystemFlag AndAlso (DBname = "" Or DBname.Contains(TableFileName) = False) Then DBname = BasicTool.TableFile
        If AutoAccess Then Open()
        ' The record count both sizes the output array and decides whether to fall back to
        ' defaults.
        Dim Rcnt As Integer = GetRecordNumber(tn, "")
        ' An empty table is treated as success: the connection is closed if this method opened it,
        ' the defaults are returned with rc 0, and _succeeded is left unchanged.
        If Rcnt < 1 Then
            If AutoAccess Then Close()
            SakuzuTableMgr = DefTb
            Return 0
        End If

        ' Slots 1 to Rcnt receive records and slot 0 stays blank, matching the 1-based arrays used
        ' throughout this class.
        ReDim SakuzuTableMgr(Rcnt)
        For ii As Integer = 1 To Rcnt
            SakuzuTableMgr(ii) = New FileFormat.SakuzuTableMgrxStructure
        Next
        Dim stxt As String = SCLibConst.SEL & SCLibConst.FAll() & SCLibConst.FFRM & tn
        Try
            _command.CommandText = stxt
            dr = _command.ExecuteReader()
            ' Rcnt is reused to count the rows actually read, so it also serves as the 1-based
            ' index of the slot being filled.
            Rcnt = 0
            Do
                dr.Read()
                If dr.HasRows = False Then Exit Do
                ' If the reader returns more rows than GetRecordNumber counted, the index overruns
                ' the array, and that exception is reported below as 10000.
                Rcnt += 1
                ' Columns are matched by name rather than position, NULL columns are skipped and
                ' keep the structure's default values, and unrecognized column names are ignored.
                For j As Integer = 0 To dr.FieldCount - 1
                    If dr.IsDBNull(j) = False Then
                        Dim fn As String = dr.GetName(j)
                        Select Case fn
                            Case SCLibConst.FRecID
                                SakuzuTableMgr(Rcnt).ID = CInt(dr.Item(SCLibConst.FRecID))
                            Case SCLibConst.TableVersion
                                SakuzuTableMgr(Rcnt).TableVersion = CInt(dr.Item(SCLibConst.TableVersion))
                            Case SCLibConst.MS_T_SakuzuTaishou_List_Name
                                SakuzuTableMgr(Rcnt).MgrTableName = CStr(dr.Item(SCLibConst.MS_T_SakuzuTaishou_List_Name))
                            Case SCLibConst.FComment
                                SakuzuTableMgr(Rcnt).Comment = CStr(dr.Item(SCLibConst.FComment))
                            Case SCLibConst.UseFlag
                                SakuzuTableMgr(Rcnt).UseFlag = CStr(dr.Item(SCLibConst.UseFlag))

                            Case SCLibConst.UseNameEstMoji
                                SakuzuTableMgr(Rcnt).UseNameEstMoji = CStr(dr.Item(SCLibConst.UseNameEstMoji))
                            Case SCLibConst.UseNameEstTmark
                                SakuzuTableMgr(Rcnt).UseNameEstTmark = CStr(dr.Item(SCLibConst.UseNameEstTmark))
                            Case SCLibConst.UseNameEstDanList
                                SakuzuTableMgr(Rcnt).UseNameEstDanList = CStr(dr.Item(SCLibConst.UseNameEstDanList))
                            Case SCLibConst.UseNameEstMojiList
                                SakuzuTableMgr(Rcnt).UseNameEstMojiList = CStr(dr.Item(SCLibConst.UseNameEstMojiList))

                            Case SCLibConst.UseNameEstKozo
                                SakuzuTableMgr(Rcnt).UseNameEstKozo = CStr(dr.Item(SCLibConst.UseNameEstKozo))
                            Case SCLibConst.UseNameEstSeko
                                SakuzuTableMgr(Rcnt).UseNameEstSeko = CStr(dr.Item(SCLibConst.UseNameEstSeko))
                            Case SCLibConst.UseNameEstSekoTag
                                SakuzuTableMgr(Rcnt).UseNameEstSekoTag = CStr(dr.Item(SCLibConst.UseNameEstSekoTag))
                            Case SCLibConst.UseNameEstOutDxf
                                SakuzuTableMgr(Rcnt).UseNameEstOutDxf = CStr(dr.Item(SCLibConst.UseNameEstOutDxf))
                            Case SCLibConst.UseNameEstOutDracad
                                SakuzuTableMgr(Rcnt).UseNameEstOutDracad = CStr(dr.Item(SCLibConst.UseNameEstOutDracad))
                            Case SCLibConst.UseNameEstOutJwcad
                                SakuzuTableMgr(Rcnt).UseNameEstOutJwcad = CStr(dr.Item(SCLibConst.UseNameEstOutJwcad))

                            Case SCLibConst.UseNameScadSakuzuTable
                                SakuzuTableMgr(Rcnt).UseNameScadSakuzuTable = CStr(dr.Item(SCLibConst.UseNameScadSakuzuTable))

                        End Select
                    End If
                Next
            Loop
            ' The reader is closed before returning so that _command can be reused by later calls
            ' on the same connection.
            dr.Close()
            If Rcnt = 0 Then
                ' Reading zero rows after a positive count is treated as a failure, which triggers
                ' the defaults below.
                rc = 10000
            Else
                rc = 0
            End If
        Catch e As SQLiteException
            rc = e.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            rc = 10000
        Finally
            ' This catches a reader left open when an exception interrupted the loop.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try

        ' On any error the partially filled array is replaced by the defaults, and _succeeded is
        ' cleared so callers can tell that the fallback was used.
        If rc <> 0 Then
            SakuzuTableMgr = DefTb
            _succeeded = False
        End If
        ' The connection is closed here only in AutoAccess mode, mirroring the Open call made
        ' before the read.
        If AutoAccess Then Close()

        Return rc
    End Function
End Class
