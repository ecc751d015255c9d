' Writes an array of connection-member records into the SQLite file and can log a change history
' before doing so. WriteCCCHAI is the entry point. When HistoryFlag is set, it first compares each
' incoming record with the stored row that has the same GID and node pair, and compares
' JobData.CChai entries with the incoming set, then passes the collected entries to
' WriteHISTORYINFO. After that it calls CreateSchema and inserts each record through the shared
' _command with a fresh parameter set. Both methods share _command, and the connection opens and
' closes around each phase when AutoAccess is on. A fully successful pass ends with UpdateJobInfo,
' and any failure clears _succeeded.
Partial Public Class DB
    Inherits Object

    ''' <summary>
    ''' テーブルの作成
    ''' </summary>
    ''' <returns>True:正常終了 False:異常</returns>
    ''' <remarks></remarks>
    Private Function CreateSchema() As Boolean
        ' Builds one script by joining the SqlQueryText pieces in this fixed order and runs it as
        ' a single command, so the order of the pieces is the order of the statements.
        Dim sql As String
        Dim result As Boolean
        result = True
        'テーブルの作成
        sql = "" & SqlQueryText.νЛ
        sql = sql & SqlQueryText.θГ
        sql = sql & SqlQueryText.θЊ
        sql = sql & SqlQueryText.ΈΥ
        sql = sql & SqlQueryText.jfo
        sql = sql & SqlQueryText.νМ
        sql = sql & SqlQueryText.νН
        sql = sql & SqlQueryText.νО
        sql = sql & SqlQueryText.θЋ
        sql = sql & SqlQueryText.θЌ
        sql = sql & SqlQueryText.jfj
        sql = sql & SqlQueryText.jfk
        sql = sql & SqlQueryText.jfl
        sql = sql & SqlQueryText.jfm
        sql = sql & SqlQueryText.μӨ
        sql = sql & SqlQueryText.λζ
        sql = sql & SqlQueryText.λη
        sql = sql & SqlQueryText.λθ
        sql = sql & SqlQueryText.λι
        sql = sql & SqlQueryText.λκ
        sql = sql & SqlQueryText.λλ
        sql = sql & SqlQueryText.λμ
        sql = sql & SqlQueryText.λν
        sql = sql & SqlQueryText.λξ
        sql = sql & SqlQueryText.λο
        sql = sql & SqlQueryText.λπ
        sql = sql & SqlQueryText.λρ
        sql = sql & SqlQueryText.λς
        sql = sql & SqlQueryText.λσ
        sql = sql & SqlQueryText.λτ
        sql = sql & SqlQueryText.jip
        sql = sql & SqlQueryText.jiq
        sql = sql & SqlQueryText.jir
        sql = sql & SqlQueryText.jis
        sql = sql & SqlQueryText.jit
        sql = sql & SqlQueryText.jiu
        sql = sql & SqlQueryText.jiv
        sql = sql & SqlQueryText.jiw
        sql = sql & SqlQueryText.jix
        sql = sql & SqlQueryText.νª
        sql = sql & SqlQueryText.jiy
        sql = sql & SqlQueryText.jiz
        sql = sql & SqlQueryText.jja
        sql = sql & SqlQueryText.jjb
        sql = sql & SqlQueryText.jjc
        sql = sql & SqlQueryText.jjd
        sql = sql & SqlQueryText.jje
        sql = sql & SqlQueryText.νµ
        sql = sql & SqlQueryText.jjf
        sql = sql & SqlQueryText.jjg
        sql = sql & SqlQueryText.ιΉ
        sql = sql & SqlQueryText.ιΊ
        sql = sql & SqlQueryText.ιΌ
        sql = sql & SqlQueryText.ιΎ
        sql = sql & SqlQueryText.μө
        sql = sql & SqlQueryText.θЙ
        sql = sql & SqlQueryText.θК
        sql = sql & SqlQueryText.θЛ
        sql = sql & SqlQueryText.θМ
        sql = sql & SqlQueryText.θН
        sql = sql & SqlQueryText.θО
        sql = sql & SqlQueryText.ιә
        sql = sql & SqlQueryText.ιӨ
        sql = sql & SqlQueryText.ιө
        sql = sql & SqlQueryText.jfs
        sql = sql & SqlQueryText.jft
        sql = sql & SqlQueryText.jfu
        sql = sql & SqlQueryText.jfq
        sql = sql & SqlQueryText.μІ
        ' Only exceptions change the result. A negative count from ExecuteNonQuery still returns
        ' True after the DeleteFrom call.
        Try
            ' This replaces whatever CommandText _command held before. Callers that reuse _command
            ' must set their own text again after this call.
            _command.CommandText = sql
            ' When ExecuteNonQuery reports a negative count, DeleteFrom runs with the anf query
            ' text. Any count of zero or more leaves the tables as they are.
            If _command.ExecuteNonQuery() < 0 Then
                DeleteFrom(SqlQueryText.anf)
            End If

        Catch er As System.Exception
            ' Every exception is swallowed here, including one thrown by DeleteFrom. The caller
            ' sees only False, with no message or error code.
            result = False
        End Try

        ' Both call sites in WriteCCCHAI ignore this value, so a failed schema step is noticed
        ' only if the later insert fails.
        CreateSchema = result
    End Function

    ''' <summary>
    ''' 結線材データの追加、結線材情報の更新を行う
    ''' </summary>
    ''' <param name="wdata">結線材データ</param>
    ''' <param name="HistoryFlag">履歴書き込みフラグ(True:書き込みあり)</param>
    ''' <returns>0以外は異常 </returns>
    ''' <remarks>本関数を抜けることでコマンドの終了とする</remarks>
    Public Overloads Function WriteCCCHAI(ByVal wdata() As FileFormat.CCCHAIxStructure, Optional ByVal HistoryFlag As Boolean = False) As Integer
        ' d carries the SQLite error code or the 10000 failure marker, and it becomes the return
        ' value. Zero means every row was inserted.
        Dim d As Integer
        Dim str As String
        ' i counts history entries in the history phase and is then reused as the row index of the
        ' insert loop. n holds the stored row count first and then the upper bound of wdata.
        Dim i, n As Integer
        Dim rec() As FileFormat.CCCHAIxStructure
        Dim hdata() As FileFormat.HISTORYINFOxStructure
        Dim k As Integer

        ' Zero equals SQLiteErrorCode.Ok, so the first history check below treats the state as
        ' successful until ReadCCCHAI says otherwise.
        d = 0

        ' The arrays are 1-based and slot 0 is unused. Nothing and a one-slot array (UBound 0)
        ' both count as empty.
        If wdata Is Nothing OrElse UBound(wdata) < 1 Then        'データがない場合

            ' When AutoAccess is False, Open and Close are skipped, and the caller must already
            ' hold an open connection on _command.
            If AutoAccess Then Open()                           ' SQLiteファイルのオープン
            ' The empty-input path still prepares the tables, so callers can use it just to set up
            ' the file. Nothing is inserted and no history is written.
            CreateSchema()
            If AutoAccess Then Close()                          ' SQLiteファイルのクローズ
            ' Returns 0 even if CreateSchema failed, because its Boolean result is not checked.
            ' UpdateJobInfo does not run on this path.
            WriteCCCHAI = d

            Exit Function
        End If

        ' The history phase runs before any insert, so history is built from the rows as they
        ' stand before this write.
        If HistoryFlag Then                                     '履歴情報の書き込み

            ' hdata starts with a single unused slot 0. CollectChangeHistory receives it and i on
            ' each call.
            ReDim hdata(0)                              ' 履歴情報の一時保存場所クリア(初期化)
            ' Only rec(1) is read back. ReadCCCHAI fills the array in the same 1-based layout as
            ' wdata.
            ReDim rec(1)
            If AutoAccess Then Open()                           ' SQLiteファイルのオープン
            ' n is the row count from the ang query. It is read in its own open/close window,
            ' separate from the later write window.
            n = GetRecordNumber(SqlQueryText.ang, "")
            If AutoAccess Then Close()                          ' SQLiteファイルのクローズ
            ' k is the last valid index of wdata. The earlier empty check guarantees k is at least
            ' 1 here.
            k = UBound(wdata)

            ' i starts at 1. The history is written only if i is above 1 after all
            ' CollectChangeHistory calls.
            i = 1                               'レコード属性

            ' The time is taken once, so every history entry from this call carries the same
            ' timestamp string.
            Dim time As String = Date.Now.ToString()
            For r = 1 To k
                ' With no stored rows, each incoming record is treated as new by passing Nothing
                ' as its previous state, and the per-row lookup is skipped.
                If n < 1 Then
                    rec(1) = Nothing
                Else
                    ' Builds the lookup for the stored row that has this record's GID, BNodeID and
                    ' TNodeID. The values are joined into the text rather than bound as
                    ' parameters.
                    str = SqlQueryText.νΚ & wdata(r).GID & SqlQueryText.νΛ & wdata(r).BNodeID & SqlQueryText.νΜ & wdata(r).TNodeID & SqlQueryText.θΧ   ' 検索文生成

                    ' ReadCCCHAI is called without the Open/Close pair, so when AutoAccess is on
                    ' it relies on its own connection handling.
                    d = ReadCCCHAI(rec, str)                    ' 読み込み
                End If

                ' If the lookup fails, the record is logged as new rather than stopping the loop.
                ' On the n < 1 path, d is whatever the previous CollectChangeHistory call
                ' returned.
                If d <> SQLite.SQLiteErrorCode.Ok Then
                    rec(1) = Nothing
                End If

                ' Pairs the previous state (rec(1) or Nothing) with the incoming record. The
                ' return value in d is not checked before the next iteration.
                d = CollectChangeHistory(time, rec(1), wdata(r), hdata, i) ' 履歴情報の生成

            Next r
            ' A JobData.CChai entry that no incoming record matches is logged with Nothing as its
            ' new state, so the history covers records missing from this write. The check is
            ' skipped when CChai is Nothing or holds only slot 0.
            If JobData.CChai Is Nothing = False AndAlso UBound(JobData.CChai) <> 0 Then
                For r = 1 To UBound(JobData.CChai)
                    Dim idx As Integer = 0
                    ' Linear scan over all of wdata for each CChai entry, so the cost grows with
                    ' UBound(CChai) times k.
                    For dbl = 1 To k
                        ' A match needs either the same GID or the same BNodeID and TNodeID pair.
                        ' Example: a CChai entry with GID 5 and nodes 10/20 matches an incoming
                        ' GID 7 with nodes 10/20. Or and And do not short-circuit, so every part
                        ' is evaluated.
                        If JobData.CChai(r).GID = wdata(dbl).GID Or (JobData.CChai(r).BNodeID = wdata(dbl).BNodeID And JobData.CChai(r).TNodeID = wdata(dbl).TNodeID) Then
                            idx = 1
                            Exit For
                        End If
                    Next
                    ' idx is 0 only when the inner loop ran to the end without any match.
                    If idx = 0 Then
                        d = CollectChangeHistory(time, JobData.CChai(r), Nothing, hdata, i) ' 履歴情報の生成
                    End If
                Next
            End If
            ' WriteHISTORYINFO's result goes into d, but the insert loop below always overwrites
            ' d, so only the insert outcome reaches the return value.
            If i > 1 Then
                d = WriteHISTORYINFO(hdata)           ' 履歴情報の書き込み
            End If
        End If
        ' Opens the write window. The history phase closed its own connection earlier, so this
        ' opens a new one when AutoAccess is on.
        If AutoAccess Then Open()                           ' SQLiteファイルのオープン
        ' Runs the schema script before every insert pass. Its result is ignored here as well.
        CreateSchema()                         'テーブルの作成
        ' 登録文の生成
        str = SqlQueryText.νΞ
        str = str & SqlQueryText.θо
        str = str & SqlQueryText.μЙ
        str = str & SqlQueryText.μК
        str = str & SqlQueryText.Έτ
        str = str & SqlQueryText.μЛ
        str = str & SqlQueryText.μО
        str = str & SqlQueryText.μП
        str = str & SqlQueryText.μР
        str = str & SqlQueryText.μС
        str = str & SqlQueryText.μТ
        str = str & SqlQueryText.μУ
        str = str & SqlQueryText.ιЃ
        str = str & SqlQueryText.θљ
        str = str & SqlQueryText.ιЄ
        str = str & SqlQueryText.θј
        str = str & SqlQueryText.νΟ
        str = str & SqlQueryText.λф
        str = str & SqlQueryText.λч
        str = str & SqlQueryText.λц
        str = str & SqlQueryText.kel
        str = str & SqlQueryText.λш
        str = str & SqlQueryText.λщ
        str = str & SqlQueryText.λъ
        str = str & SqlQueryText.λы
        str = str & SqlQueryText.λь
        str = str & SqlQueryText.λэ
        str = str & SqlQueryText.λю
        str = str & SqlQueryText.λя
        str = str & SqlQueryText.λё
        str = str & SqlQueryText.λђ
        str = str & SqlQueryText.λѓ
        str = str & SqlQueryText.ιЉ
        str = str & SqlQueryText.ιЊ
        str = str & SqlQueryText.ιЋ
        str = str & SqlQueryText.ιЌ
        str = str & SqlQueryText.νΠ
        str = str & SqlQueryText.νΡ
        str = str & SqlQueryText.νΣ
        str = str & SqlQueryText.νΤ
        str = str & SqlQueryText.νΥ
        str = str & SqlQueryText.νΦ
        str = str & SqlQueryText.νΧ
        str = str & SqlQueryText.νΨ
        str = str & SqlQueryText.νΩ
        str = str & SqlQueryText.νΪ
        str = str & SqlQueryText.νΫ
        str = str & SqlQueryText.νά
        str = str & SqlQueryText.νέ
        str = str & SqlQueryText.νή
        str = str & SqlQueryText.νί
        str = str & SqlQueryText.νΰ
        str = str & SqlQueryText.να
        str = str & SqlQueryText.νβ
        str = str & SqlQueryText.νγ
        str = str & SqlQueryText.νδ
        str = str & SqlQueryText.νε
        str = str & SqlQueryText.μФ
        str = str & SqlQueryText.μЧ
        str = str & SqlQueryText.νζ
        str = str & SqlQueryText.νη
        str = str & SqlQueryText.μМ
        str = str & SqlQueryText.μН
        str = str & SqlQueryText.θњ
        str = str & SqlQueryText.θћ
        str = str & SqlQueryText.θќ
        str = str & SqlQueryText.θў
        str = str & SqlQueryText.θџ
        str = str & SqlQueryText.θҐ
        str = str & SqlQueryText.κΔ
        str = str & SqlQueryText.κΕ
        str = str & SqlQueryText.κΖ
        str = str & SqlQueryText.κΗ
        str = str & SqlQueryText.κΘ
        str = str & SqlQueryText.κΙ
        str = str & SqlQueryText.Ϋζ
        str = str & SqlQueryText.μЦ
        str = str & SqlQueryText.kem
        str = str & SqlQueryText.cti
        str = str & SqlQueryText.θч
        str = str & SqlQueryText.μШ
        str = str & SqlQueryText.μЩ
        str = str & SqlQueryText.ΈІ
        str = str & SqlQueryText.μЪ
        str = str & SqlQueryText.μЭ
        str = str & SqlQueryText.μЮ
        str = str & SqlQueryText.μЯ
        str = str & SqlQueryText.μа
        str = str & SqlQueryText.μб
        str = str & SqlQueryText.μв
        str = str & SqlQueryText.ιШ
        str = str & SqlQueryText.θҝ
        str = str & SqlQueryText.ιЩ
        str = str & SqlQueryText.θҜ
        str = str & SqlQueryText.νθ
        str = str & SqlQueryText.λӘ
        str = str & SqlQueryText.λә
        str = str & SqlQueryText.λӨ
        str = str & SqlQueryText.λө
        str = str & SqlQueryText.jhq
        str = str & SqlQueryText.jhr
        str = str & SqlQueryText.jhs
        str = str & SqlQueryText.jht
        str = str & SqlQueryText.jhu
        str = str & SqlQueryText.jhv
        str = str & SqlQueryText.jhw
        str = str & SqlQueryText.jhx
        str = str & SqlQueryText.jhy
        str = str & SqlQueryText.μª
        str = str & SqlQueryText.jhz
        str = str & SqlQueryText.ιЮ
        str = str & SqlQueryText.ιЯ
        str = str & SqlQueryText.ιа
        str = str & SqlQueryText.ιб
        str = str & SqlQueryText.νι
        str = str & SqlQueryText.νκ
        str = str & SqlQueryText.νλ
        str = str & SqlQueryText.νμ
        str = str & SqlQueryText.νν
        str = str & SqlQueryText.νξ
        str = str & SqlQueryText.νο
        str = str & SqlQueryText.νπ
        str = str & SqlQueryText.νρ
        str = str & SqlQueryText.νς
        str = str & SqlQueryText.νσ
        str = str & SqlQueryText.ντ
        str = str & SqlQueryText.νυ
        str = str & SqlQueryText.νφ
        str = str & SqlQueryText.νχ
        str = str & SqlQueryText.νψ
        str = str & SqlQueryText.νω
        str = str & SqlQueryText.νϊ
        str = str & SqlQueryText.νϋ
        str = str & SqlQueryText.νό
        str = str & SqlQueryText.νύ
        str = str & SqlQueryText.μг
        str = str & SqlQueryText.μд
        str = str & SqlQueryText.νώ
        str = str & SqlQueryText.νЁ
        str = str & SqlQueryText.μЫ
        str = str & SqlQueryText.μЬ
        str = str & SqlQueryText.θҢ
        str = str & SqlQueryText.θң
        str = str & SqlQueryText.θҮ
        str = str & SqlQueryText.θү
        str = str & SqlQueryText.θҰ
        str = str & SqlQueryText.θұ
        str = str & SqlQueryText.κΨ
        str = str & SqlQueryText.κΩ
        str = str & SqlQueryText.κΪ
        str = str & SqlQueryText.κΫ
        str = str & SqlQueryText.κά
        str = str & SqlQueryText.κέ
        str = str & SqlQueryText.Ϋψ
        str = str & SqlQueryText.μе
        str = str & SqlQueryText.μж
        ' Everything below runs on the shared _command. CreateSchema has already replaced its
        ' text, so CommandText is set again inside the loop.
        With _command
            Try
                ' n is reused here as the insert upper bound. The history phase's stored row count
                ' is no longer needed.
                n = UBound(wdata)
                For i = 1 To n
                    ' Parameters are cleared for each row so that values from the previous record
                    ' are not bound twice. The names must match the placeholders in str.
                    .Parameters.Clear()
                    ' The three integer keys (GID, end node, start node) come first. They are the
                    ' same fields the history lookup uses to find a stored row.
                    .Parameters.Add(SqlQueryText.θь, DbType.Int32).Value = wdata(i).GID      '結線材ID
                    .Parameters.Add(SqlQueryText.μз, DbType.Int32).Value = wdata(i).TNodeID  '終点
                    .Parameters.Add(SqlQueryText.μи, DbType.Int32).Value = wdata(i).BNodeID  '始点
                    .Parameters.Add(SqlQueryText.ΈЖ, DbType.String).Value = wdata(i).Fugo    '符号
                    .Parameters.Add(SqlQueryText.μй, DbType.Double).Value = wdata(i).AngleRC  '角度
                    .Parameters.Add(SqlQueryText.μм, DbType.Double).Value = wdata(i).OffsetRC.TX  '中心線
                    .Parameters.Add(SqlQueryText.μн, DbType.Double).Value = wdata(i).OffsetRC.TY
                    .Parameters.Add(SqlQueryText.μо, DbType.Double).Value = wdata(i).OffsetRC.TZ
                    .Parameters.Add(SqlQueryText.μп, DbType.Double).Value = wdata(i).OffsetRC.BX  '断面中心
                    .Parameters.Add(SqlQueryText.μр, DbType.Double).Value = wdata(i).OffsetRC.BY
                    .Parameters.Add(SqlQueryText.μс, DbType.Double).Value = wdata(i).OffsetRC.BZ
                    .Parameters.Add(SqlQueryText.ιь, DbType.Double).Value = wdata(i).Fks.LW
                    .Parameters.Add(SqlQueryText.θӨ, DbType.Double).Value = wdata(i).Fks.DW
                    .Parameters.Add(SqlQueryText.ιэ, DbType.Double).Value = wdata(i).Fks.RW
                    .Parameters.Add(SqlQueryText.θә, DbType.Double).Value = wdata(i).Fks.UW
                    .Parameters.Add(SqlQueryText.νЂ, DbType.Double).Value = wdata(i).Fks.MW
                    ' Each Fks joint slot (M1 to M3, S1 and S2) is bound as a group of three: a
                    ' string KEI, an Int16 NUM and a Double LENG.
                    .Parameters.Add(SqlQueryText.μΚ, DbType.String).Value = wdata(i).Fks.TekM1.KEI  'M継手 区分
                    .Parameters.Add(SqlQueryText.μΛ, DbType.Int16).Value = wdata(i).Fks.TekM1.NUM  'ID
                    .Parameters.Add(SqlQueryText.μΜ, DbType.Double).Value = wdata(i).Fks.TekM1.LENG  '長さ
                    .Parameters.Add(SqlQueryText.μΞ, DbType.String).Value = wdata(i).Fks.TekM2.KEI
                    .Parameters.Add(SqlQueryText.μΟ, DbType.Int16).Value = wdata(i).Fks.TekM2.NUM
                    .Parameters.Add(SqlQueryText.μΠ, DbType.Double).Value = wdata(i).Fks.TekM2.LENG
                    .Parameters.Add(SqlQueryText.μΡ, DbType.String).Value = wdata(i).Fks.TekM3.KEI
                    .Parameters.Add(SqlQueryText.μΣ, DbType.Int16).Value = wdata(i).Fks.TekM3.NUM
                    .Parameters.Add(SqlQueryText.μΤ, DbType.Double).Value = wdata(i).Fks.TekM3.LENG
                    .Parameters.Add(SqlQueryText.μΥ, DbType.String).Value = wdata(i).Fks.TekS1.KEI
                    .Parameters.Add(SqlQueryText.μΦ, DbType.Int16).Value = wdata(i).Fks.TekS1.NUM
                    .Parameters.Add(SqlQueryText.μΧ, DbType.Double).Value = wdata(i).Fks.TekS1.LENG
                    .Parameters.Add(SqlQueryText.μΨ, DbType.String).Value = wdata(i).Fks.TekS2.KEI
                    .Parameters.Add(SqlQueryText.μΩ, DbType.Int16).Value = wdata(i).Fks.TekS2.NUM
                    .Parameters.Add(SqlQueryText.μΪ, DbType.Double).Value = wdata(i).Fks.TekS2.LENG
                    ' The five Kbr values are bound in L, D, R, U, M order, each as a Double.
                    .Parameters.Add(SqlQueryText.ιѕ, DbType.Double).Value = wdata(i).Kbr.L
                    .Parameters.Add(SqlQueryText.ιі, DbType.Double).Value = wdata(i).Kbr.D
                    .Parameters.Add(SqlQueryText.ιї, DbType.Double).Value = wdata(i).Kbr.R
                    .Parameters.Add(SqlQueryText.ιј, DbType.Double).Value = wdata(i).Kbr.U
                    .Parameters.Add(SqlQueryText.νЃ, DbType.Double).Value = wdata(i).Kbr.M
                    ' Each Teichaku Top and Btm field, including KEI, is bound as Int16. Any value
                    ' outside the Int16 range cannot be stored through this binding.
                    .Parameters.Add(SqlQueryText.νЄ, DbType.Int16).Value = wdata(i).Teichaku.Top.KEI  '上 M區分
                    .Parameters.Add(SqlQueryText.νЅ, DbType.Int16).Value = wdata(i).Teichaku.Top.EN  'No
                    .Parameters.Add(SqlQueryText.νІ, DbType.Int16).Value = wdata(i).Teichaku.Top.U1  '左
                    .Parameters.Add(SqlQueryText.νЇ, DbType.Int16).Value = wdata(i).Teichaku.Top.U2  '左2
                    .Parameters.Add(SqlQueryText.νЈ, DbType.Int16).Value = wdata(i).Teichaku.Top.D1  '右
                    .Parameters.Add(SqlQueryText.νЉ, DbType.Int16).Value = wdata(i).Teichaku.Top.D2  '右2
                    .Parameters.Add(SqlQueryText.νЊ, DbType.Int16).Value = wdata(i).Teichaku.Top.L1  '左へずらし
                    .Parameters.Add(SqlQueryText.νЋ, DbType.Int16).Value = wdata(i).Teichaku.Top.L2  '左へずらし2
                    .Parameters.Add(SqlQueryText.νЌ, DbType.Int16).Value = wdata(i).Teichaku.Top.R1  '右へずらし
                    .Parameters.Add(SqlQueryText.νЎ, DbType.Int16).Value = wdata(i).Teichaku.Top.R2  '右へずらし2
                    .Parameters.Add(SqlQueryText.νЏ, DbType.Int16).Value = wdata(i).Teichaku.Btm.KEI  '下 M區分
                    .Parameters.Add(SqlQueryText.νА, DbType.Int16).Value = wdata(i).Teichaku.Btm.EN  'No
                    .Parameters.Add(SqlQueryText.νБ, DbType.Int16).Value = wdata(i).Teichaku.Btm.U1  '左
                    .Parameters.Add(SqlQueryText.νВ, DbType.Int16).Value = wdata(i).Teichaku.Btm.U2  '左2
                    .Parameters.Add(SqlQueryText.νГ, DbType.Int16).Value = wdata(i).Teichaku.Btm.D1  '右
                    .Parameters.Add(SqlQueryText.νД, DbType.Int16).Value = wdata(i).Teichaku.Btm.D2  '右2
                    .Parameters.Add(SqlQueryText.νЕ, DbType.Int16).Value = wdata(i).Teichaku.Btm.L1  '左へずらし
                    .Parameters.Add(SqlQueryText.νЖ, DbType.Int16).Value = wdata(i).Teichaku.Btm.L2  '左へずらし2
                    .Parameters.Add(SqlQueryText.νЗ, DbType.Int16).Value = wdata(i).Teichaku.Btm.R1  '右へずらし
                    .Parameters.Add(SqlQueryText.νИ, DbType.Int16).Value = wdata(i).Teichaku.Btm.R2  '右へずらし2
                    .Parameters.Add(SqlQueryText.μт, DbType.Double).Value = wdata(i).AngleS.X  '添接 角度
                    .Parameters.Add(SqlQueryText.μу, DbType.Double).Value = wdata(i).AngleS.Y
                    .Parameters.Add(SqlQueryText.νЙ, DbType.Int16).Value = wdata(i).Joint.Flag  '継手 FLAG
                    .Parameters.Add(SqlQueryText.νК, DbType.Double).Value = wdata(i).Joint.Pos
                    .Parameters.Add(SqlQueryText.μк, DbType.Int16).Value = wdata(i).Sigu.T
                    .Parameters.Add(SqlQueryText.μл, DbType.Int16).Value = wdata(i).Sigu.B
                    ' Each FugoPos entry is bound as a string flag followed by Double X and Y
                    ' positions, in this order: FuseU, FuseD, JikuX, JikuY.
                    .Parameters.Add(SqlQueryText.θө, DbType.String).Value = wdata(i).FugoPos.FuseU.Flag    '符号上
                    .Parameters.Add(SqlQueryText.jet, DbType.Double).Value = wdata(i).FugoPos.FuseU.Xpos    '符号上X
                    .Parameters.Add(SqlQueryText.jeu, DbType.Double).Value = wdata(i).FugoPos.FuseU.Ypos    '符号上Y
                    .Parameters.Add(SqlQueryText.jev, DbType.String).Value = wdata(i).FugoPos.FuseD.Flag    '符号下
                    .Parameters.Add(SqlQueryText.jew, DbType.Double).Value = wdata(i).FugoPos.FuseD.Xpos    '符号下X
                    .Parameters.Add(SqlQueryText.jex, DbType.Double).Value = wdata(i).FugoPos.FuseD.Ypos    '符号下Y
                    .Parameters.Add(SqlQueryText.κκ, DbType.String).Value = wdata(i).FugoPos.JikuX.Flag   '通り記号X
                    .Parameters.Add(SqlQueryText.κλ, DbType.Double).Value = wdata(i).FugoPos.JikuX.Xpos
                    .Parameters.Add(SqlQueryText.κμ, DbType.Double).Value = wdata(i).FugoPos.JikuX.Ypos
                    .Parameters.Add(SqlQueryText.κν, DbType.String).Value = wdata(i).FugoPos.JikuY.Flag   '通り記号Y
                    .Parameters.Add(SqlQueryText.κξ, DbType.Double).Value = wdata(i).FugoPos.JikuY.Xpos
                    .Parameters.Add(SqlQueryText.κο, DbType.Double).Value = wdata(i).FugoPos.JikuY.Ypos
                    .Parameters.Add(SqlQueryText.ΫЌ, DbType.String).Value = wdata(i).GUID   'GUID
                    ' AutoFlagT and AutoFlagB are the last parameters, both bound as Int16.
                    .Parameters.Add(SqlQueryText.μф, DbType.Int16).Value = wdata(i).AutoFlagT
                    .Parameters.Add(SqlQueryText.μч, DbType.Int16).Value = wdata(i).AutoFlagB
                    ' Reassigned on every row because _command is shared. Setting it once before
                    ' the loop would work only while nothing else touches _command.
                    .CommandText = str
                    ' A successful insert returns a positive count of affected rows. Zero or a
                    ' negative count is mapped to 10000 below.
                    d = .ExecuteNonQuery()
                    ' The loop stops at the first row that inserts nothing, so its 10000 reaches
                    ' the return value.
                    If d > 0 Then
                        d = 0
                    Else
                        d = 10000
                    End If
                    ' Example: with UBound(wdata) = 3, if row 2 affects no rows, d becomes 10000
                    ' and row 3 is never tried.
                    If d <> 0 Then Exit For
                Next i
            Catch ex As SQLite.SQLiteException
                ' SQLite failures return the library's error code, which keeps them apart from the
                ' 10000 marker. _lastErrorMessage is not set on this path.
                d = ex.ErrorCode

            Catch ex2 As Exception

                ' Other failures keep their message in _lastErrorMessage for the caller to read,
                ' and return the generic 10000.
                _lastErrorMessage = ex2.Message
                d = 10000
            End Try
        End With
        ' _succeeded is only ever cleared here, never set, so a success does not undo an earlier
        ' failure.
        If d <> 0 Then _succeeded = False
        ' The connection closes before UpdateJobInfo runs, so that call does not share this write
        ' window.
        If AutoAccess Then Close()                          ' SQLiteファイルのクローズ
        ' Runs only after every row was inserted. Any failure skips it.
        If d = 0 Then UpdateJobInfo()
        ' Returns 0 on full success. Otherwise it returns an SQLite error code or 10000, and
        ' history write results do not appear here.
        WriteCCCHAI = d
    End Function

End Class
