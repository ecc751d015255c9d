' Sets up fourteen SQLite tables, choosing one of two sets of table names with the isTest flag;
' both sets use the same column lists. The method works in three phases. It first fills tableNames
' and createSql so that slot k of each array describes the same table. It then reads a version
' number from the first table. Finally it runs each table's statement through the shared _command
' field, and after any statement that reports a negative count it calls DeleteFrom and
' UpdateFieldWhere steps chosen by that version and by substrings of the table name.
Imports System.Data.SQLite

Partial Public Class DB
    ''' <summary>
    ''' Returns True when every table statement and every follow-up step in the second Try ends
    ''' without an exception, and False once one of them throws. Errors while reading the version
    ''' are absorbed and never change the result. The method never opens or assigns a connection, so
    ''' the shared _command field must already be able to run statements before it is called. The
    ''' order of the phases matters: both arrays are filled first, then the version is read, then
    ''' the tables are processed.
    ''' </summary>
    Private Function CreateDatabase(ByVal isTest As Boolean) As Boolean
        ' データベース操作コマンドでテーブルを作成する
        ' isTest Boolean     True=Test False=Live
        ' 返り値         True=成功 False=失敗
        Dim tableCount As Integer = 14
        ' A VB array declared with an upper bound of 14 has fifteen elements, 0 to 14. Slot 0 is
        ' never filled and all code here counts from 1, so createSql(k) is the statement for
        ' tableNames(k).
        Dim createSql(tableCount) As String
        ' Starts True, and only the Catch around the table loop sets it to False, so the return
        ' value reports on the table phase alone.
        Dim result As Boolean = True
        ' Filled from index 1 in the same order as the statement blocks. Position, not name, pairs
        ' each name with its statement, so reordering names in one branch without reordering the
        ' blocks would attach columns to the wrong table.
        Dim tableNames(tableCount) As String
        ' Shared cursor for both fill passes. Each "index += 1 : assignment" line advances it
        ' before writing, so the first write lands in slot 1 and the fourteenth in slot 14.
        Dim index As Integer = 0
        ' The flag only chooses which fourteen names are used. The statements built afterwards are
        ' identical for both choices, so a test table and a live table at the same position get
        ' the same column chain.
        If isTest Then
            ' テストサーバー
            index += 1 : tableNames(index) = Queries.SqlQueryText.ΐГ
            index += 1 : tableNames(index) = Queries.SqlQueryText.ΐД
            index += 1 : tableNames(index) = Queries.SqlQueryText.ΐЕ
            index += 1 : tableNames(index) = Queries.SqlQueryText.ΐЖ
            index += 1 : tableNames(index) = Queries.SqlQueryText.ΐЗ
            index += 1 : tableNames(index) = Queries.SqlQueryText.ΐИ
            index += 1 : tableNames(index) = Queries.SqlQueryText.ΐЙ
            index += 1 : tableNames(index) = Queries.SqlQueryText.ΐК
            index += 1 : tableNames(index) = Queries.SqlQueryText.ΐЛ
            index += 1 : tableNames(index) = Queries.SqlQueryText.ΐМ
            index += 1 : tableNames(index) = Queries.SqlQueryText.ΐН
            index += 1 : tableNames(index) = Queries.SqlQueryText.ΐО
            index += 1 : tableNames(index) = Queries.SqlQueryText.ΐП
            index += 1 : tableNames(index) = Queries.SqlQueryText.ΐР
        Else
            ' ライブサーバー
            index += 1 : tableNames(index) = Queries.SqlQueryText.ifn
            index += 1 : tableNames(index) = Queries.SqlQueryText.ieh
            index += 1 : tableNames(index) = Queries.SqlQueryText.ieg
            index += 1 : tableNames(index) = Queries.SqlQueryText.Κд
            index += 1 : tableNames(index) = Queries.SqlQueryText.ΚΏ
            index += 1 : tableNames(index) = Queries.SqlQueryText.Ιг
            index += 1 : tableNames(index) = Queries.SqlQueryText.ica
            index += 1 : tableNames(index) = Queries.SqlQueryText.ibz
            index += 1 : tableNames(index) = Queries.SqlQueryText.Θҝ
            index += 1 : tableNames(index) = Queries.SqlQueryText.ΘҒ
            index += 1 : tableNames(index) = Queries.SqlQueryText.Θъ
            index += 1 : tableNames(index) = Queries.SqlQueryText.ΘЁ
            index += 1 : tableNames(index) = Queries.SqlQueryText.Θέ
            index += 1 : tableNames(index) = Queries.SqlQueryText.Θά
        End If
        ' Resets the cursor after the name pass so the statement pass starts at slot 1 again and
        ' stays aligned with tableNames.
        index = 0
        index += 1
        ' Each statement is the constant gme, then the table name for this slot, then the constant
        ' gmf, then one appended constant per column as labeled by the trailing comments. No
        ' separators are inserted between the pieces, so any punctuation or closing text the
        ' finished statement needs has to come from the constants themselves. To add a column,
        ' place its constant at the intended point in the chain.
        createSql(index) = Queries.SqlQueryText.gme & tableNames(index) & Queries.SqlQueryText.gmf
        ' Γө is the first column constant in all fourteen statements. Many other constants are
        ' reused across tables as well, so changing the text of one constant changes every table
        ' that appends it.
        createSql(index) += Queries.SqlQueryText.Γө            ' 発番№
        createSql(index) += Queries.SqlQueryText.hct            ' 建物/拠点ID
        createSql(index) += Queries.SqlQueryText.gmn         ' social
        createSql(index) += Queries.SqlQueryText.ΔΚ               ' 部屋番号
        index += 1
        ' Second table. The numeric codes listed in the column comments describe stored values
        ' only; nothing in this method checks or enforces them.
        createSql(index) = Queries.SqlQueryText.gme & tableNames(index) & Queries.SqlQueryText.gmf
        createSql(index) += Queries.SqlQueryText.Γө         ' 発番№
        createSql(index) += Queries.SqlQueryText.ΗЈ               ' 部屋ID
        createSql(index) += Queries.SqlQueryText.ΑЮ               ' 部屋名
        createSql(index) += Queries.SqlQueryText.ΗЉ               ' ラボ・パートID
        createSql(index) += Queries.SqlQueryText.ifo       ' 部屋面積縦
        createSql(index) += Queries.SqlQueryText.ifp       ' 部屋面積横
        createSql(index) += Queries.SqlQueryText.ifq       ' 部屋面積合計
        createSql(index) += Queries.SqlQueryText.ifr       ' 柱面積
        createSql(index) += Queries.SqlQueryText.ΜΈ            ' 庫内容積1
        createSql(index) += Queries.SqlQueryText.ΜΉ            ' 庫内容積2
        createSql(index) += Queries.SqlQueryText.ΜΊ            ' 庫内容積3
        createSql(index) += Queries.SqlQueryText.ΜΌ            ' 庫内容積合計
        createSql(index) += Queries.SqlQueryText.ΗЊ             ' 床材(1:カーペット、2:塩ビシート、3:フローリング、4:防塵鋼板)
        createSql(index) += Queries.SqlQueryText.ΗЋ             ' 壁材(1:クロス、2:塗装、3:タイル、4:部分塩ビシート、5:FRP、6:ベニア板、7:ハードボード)
        createSql(index) += Queries.SqlQueryText.ΗЌ             ' 巾木(1:コーナー樹脂、2:床根石、3:モルタル練付)
        createSql(index) += Queries.SqlQueryText.ΗЎ             ' 天井材(1:岩綿吸音板、2:塩ビカバー、3:格天井材)
        createSql(index) += Queries.SqlQueryText.ΗЏ             ' 通路仕様(1:同フロア廊下、2:ピットカバー)
        createSql(index) += Queries.SqlQueryText.ΗА        ' 部屋使用状況(1:未使用室、2:使用中)
        index += 1
        ' Third table. The chain order here is the column order: the first constant after gmf is
        ' Γө and the last is ΗР.
        createSql(index) = Queries.SqlQueryText.gme & tableNames(index) & Queries.SqlQueryText.gmf
        createSql(index) += Queries.SqlQueryText.Γө         ' 発番№
        createSql(index) += Queries.SqlQueryText.ΗБ               ' 設備№
        createSql(index) += Queries.SqlQueryText.ΗВ       ' 設備種別(1:チャンバー、2:インキュベータ、3:デシケータ、4:バイオハザードキャビネット、5:クリーンベンチ、6:冷蔵ファンネル、7:ドラフトチャンバー、8:手洗い、9:棚付シンク、10:シンク、11:バーチェアビジネス、12:実験台、13:実験机)
        createSql(index) += Queries.SqlQueryText.ΗГ               ' メーカー
        createSql(index) += Queries.SqlQueryText.ΗД               ' 型式
        createSql(index) += Queries.SqlQueryText.ΗЕ               ' 入数/単位
        createSql(index) += Queries.SqlQueryText.ΗЖ               ' 発注区分
        createSql(index) += Queries.SqlQueryText.ΗЗ               ' 発注先№
        createSql(index) += Queries.SqlQueryText.ΗИ               ' 仕入先名
        createSql(index) += Queries.SqlQueryText.ΗЙ         ' 発注単価（円)
        createSql(index) += Queries.SqlQueryText.ΗК               ' 産廃回収費
        createSql(index) += Queries.SqlQueryText.ΗЛ          ' 見積単価（円)、ほぼ不使用
        createSql(index) += Queries.SqlQueryText.ΗМ        ' 保証期間（年/月）
        createSql(index) += Queries.SqlQueryText.ΗН         ' 更新対象(2:インキュベータ消耗品、3:デシケータ消耗品)
        createSql(index) += Queries.SqlQueryText.ΗО     ' 更新単価（売価・税抜)
        createSql(index) += Queries.SqlQueryText.ΗП     ' 更新回数
        createSql(index) += Queries.SqlQueryText.ΗР    ' 次回交換日
        index += 1
        ' Fourth table, the first one that starts with Γө, Ηэ and Αҝ. The same leading three recur
        ' in the fifth table and in the eighth to twelfth tables, while the thirteenth keeps Ηэ
        ' and drops Αҝ.
        createSql(index) = Queries.SqlQueryText.gme & tableNames(index) & Queries.SqlQueryText.gmf
        createSql(index) += Queries.SqlQueryText.Γө             ' 発番№
        createSql(index) += Queries.SqlQueryText.Ηэ           ' 製造ロットID
        createSql(index) += Queries.SqlQueryText.Αҝ            ' 担当者ID
        createSql(index) += Queries.SqlQueryText.ΜΎ          ' 製造ロット名
        createSql(index) += Queries.SqlQueryText.ΜΏ    ' ＴＵＳ№
        createSql(index) += Queries.SqlQueryText.Μΐ   ' 番号２
        createSql(index) += Queries.SqlQueryText.ΜΑ        ' 管理Ｃ住所
        createSql(index) += Queries.SqlQueryText.ΜΒ        ' 納品先事業所印字名
        createSql(index) += Queries.SqlQueryText.ΜΓ            ' ＣＰ名
        createSql(index) += Queries.SqlQueryText.ΜΔ        ' 納品先住所
        createSql(index) += Queries.SqlQueryText.ΜΕ   ' 納品先住所２
        createSql(index) += Queries.SqlQueryText.ΜΖ  ' TEL
        createSql(index) += Queries.SqlQueryText.ΜΗ  ' FAX
        createSql(index) += Queries.SqlQueryText.ΜΘ    ' 見積依頼者
        createSql(index) += Queries.SqlQueryText.ΜΙ               ' メール
        createSql(index) += Queries.SqlQueryText.ΜΚ      ' CRV_最終組立依頼日
        createSql(index) += Queries.SqlQueryText.ΜΛ      ' CRV_発送予定日１
        createSql(index) += Queries.SqlQueryText.ΜΜ      ' CRV_発送予定日２
        createSql(index) += Queries.SqlQueryText.ΜΞ   ' LNT_取付指示日
        createSql(index) += Queries.SqlQueryText.ΜΟ   ' LAB_運搬予定日
        createSql(index) += Queries.SqlQueryText.ΜΠ     ' LAB_搬入予定日
        createSql(index) += Queries.SqlQueryText.ΜΡ     ' 見積納品予定日
        createSql(index) += Queries.SqlQueryText.ΜΣ             ' 見積書No
        createSql(index) += Queries.SqlQueryText.ΜΤ             ' 見積作成日
        ' ΜΥ and the earlier Αҝ carry the same label in this table's comments, but they are
        ' different constants and are appended as two separate columns.
        createSql(index) += Queries.SqlQueryText.ΜΥ         ' 担当者ID
        createSql(index) += Queries.SqlQueryText.ΜΦ        ' 見積納品日
        createSql(index) += Queries.SqlQueryText.ΜΧ         ' 出荷予定日
        createSql(index) += Queries.SqlQueryText.Ηв        ' 見積作成済区分
        createSql(index) += Queries.SqlQueryText.Ηг        ' 見積納品済区分
        createSql(index) += Queries.SqlQueryText.Ηе         ' 発注依頼区分
        createSql(index) += Queries.SqlQueryText.Ηж        ' 製造作業区分
        createSql(index) += Queries.SqlQueryText.Ηз         ' 検品済区分
        createSql(index) += Queries.SqlQueryText.ΜΨ           ' 出荷予定区分
        createSql(index) += Queries.SqlQueryText.ΜΩ         ' 出荷作業区分
        createSql(index) += Queries.SqlQueryText.ΜΪ      ' 出荷不要区分
        createSql(index) += Queries.SqlQueryText.ΜΫ        ' 見積物件確定区分
        createSql(index) += Queries.SqlQueryText.Μά           ' 保留
        createSql(index) += Queries.SqlQueryText.Μέ          ' 見積修正済区分
        createSql(index) += Queries.SqlQueryText.Μή         ' 工事依頼区分
        createSql(index) += Queries.SqlQueryText.Μί             ' 更新区分
        createSql(index) += Queries.SqlQueryText.Μΰ          ' 見積依頼区分１
        createSql(index) += Queries.SqlQueryText.Μα       ' 見積依頼区分２
        createSql(index) += Queries.SqlQueryText.Μβ        ' 製造依頼区分
        createSql(index) += Queries.SqlQueryText.Μγ    ' 見積作成中区分
        index += 1
        ' Fifth table. It holds the longest chain of unlabeled constants: from Μω to the end of
        ' the block no constant has a label.
        createSql(index) = Queries.SqlQueryText.gme & tableNames(index) & Queries.SqlQueryText.gmf
        createSql(index) += Queries.SqlQueryText.Γө           ' 発番№
        createSql(index) += Queries.SqlQueryText.Ηэ         ' 製造ロットID
        createSql(index) += Queries.SqlQueryText.Αҝ          ' 担当者ID
        createSql(index) += Queries.SqlQueryText.Ηв        ' 見積作成済区分
        createSql(index) += Queries.SqlQueryText.Ηг        ' 見積納品済区分
        createSql(index) += Queries.SqlQueryText.Ηд       ' 見積完了区分
        createSql(index) += Queries.SqlQueryText.Ηе         ' 発注依頼区分
        createSql(index) += Queries.SqlQueryText.Ηж        ' 製造作業区分
        createSql(index) += Queries.SqlQueryText.Ηз         ' 検品済区分
        createSql(index) += Queries.SqlQueryText.ΜΨ           ' 出荷予定区分
        createSql(index) += Queries.SqlQueryText.ΜΩ         ' 出荷作業区分
        createSql(index) += Queries.SqlQueryText.ΜΪ      ' 出荷不要区分
        createSql(index) += Queries.SqlQueryText.ΜΫ        ' 見積物件確定区分
        createSql(index) += Queries.SqlQueryText.Μά           ' 保留
        createSql(index) += Queries.SqlQueryText.Μέ          ' 見積修正済区分
        createSql(index) += Queries.SqlQueryText.Μή         ' 工事依頼区分
        createSql(index) += Queries.SqlQueryText.Μί             ' 更新区分
        ' Μδ and Με have no label. They sit between the constants labeled as 区分 flags and the
        ' constants labeled as costs, and are appended like any other column.
        createSql(index) += Queries.SqlQueryText.Μδ
        createSql(index) += Queries.SqlQueryText.Με
        createSql(index) += Queries.SqlQueryText.Μζ          ' 見積付加率
        createSql(index) += Queries.SqlQueryText.Μη          ' 材料費合計
        createSql(index) += Queries.SqlQueryText.Μθ         ' 製造費
        createSql(index) += Queries.SqlQueryText.Μι        ' 社内処理費
        createSql(index) += Queries.SqlQueryText.Μκ       ' 運賃合計
        createSql(index) += Queries.SqlQueryText.Μλ    ' 梱包積込取卸費用
        createSql(index) += Queries.SqlQueryText.Μμ
        createSql(index) += Queries.SqlQueryText.Μν  ' 原価合計
        createSql(index) += Queries.SqlQueryText.Μξ          ' 掛け率
        createSql(index) += Queries.SqlQueryText.Μο    ' 売上金額（税抜き）
        createSql(index) += Queries.SqlQueryText.Μπ           ' 売上金額(税込み）
        createSql(index) += Queries.SqlQueryText.Μρ        ' 見積処理数
        createSql(index) += Queries.SqlQueryText.Μς          ' ＵＳ№
        createSql(index) += Queries.SqlQueryText.Μσ     ' 梱包積込取卸数量
        createSql(index) += Queries.SqlQueryText.Μτ           ' 工事訂正日区分
        createSql(index) += Queries.SqlQueryText.Μυ        ' 工事訂正有効期間
        createSql(index) += Queries.SqlQueryText.Μφ      ' 見積画像送出し区分
        createSql(index) += Queries.SqlQueryText.Μχ           ' 発送済区分
        createSql(index) += Queries.SqlQueryText.Μψ        ' 納品日
        createSql(index) += Queries.SqlQueryText.Μω
        createSql(index) += Queries.SqlQueryText.Μϊ
        createSql(index) += Queries.SqlQueryText.Μϋ
        createSql(index) += Queries.SqlQueryText.Μό
        createSql(index) += Queries.SqlQueryText.Μύ
        createSql(index) += Queries.SqlQueryText.Μώ
        createSql(index) += Queries.SqlQueryText.ΜЁ
        createSql(index) += Queries.SqlQueryText.ΜЂ
        createSql(index) += Queries.SqlQueryText.ΜЃ
        createSql(index) += Queries.SqlQueryText.ΜЄ
        createSql(index) += Queries.SqlQueryText.ΜЅ
        createSql(index) += Queries.SqlQueryText.ΜІ
        createSql(index) += Queries.SqlQueryText.ΜЇ
        createSql(index) += Queries.SqlQueryText.ΜЈ
        createSql(index) += Queries.SqlQueryText.ΜЉ
        createSql(index) += Queries.SqlQueryText.ΜЊ
        createSql(index) += Queries.SqlQueryText.ΜЋ
        createSql(index) += Queries.SqlQueryText.ΜЌ
        createSql(index) += Queries.SqlQueryText.ΜЎ
        createSql(index) += Queries.SqlQueryText.ΜЏ
        createSql(index) += Queries.SqlQueryText.ΜА
        createSql(index) += Queries.SqlQueryText.ΜБ
        createSql(index) += Queries.SqlQueryText.ΜВ
        createSql(index) += Queries.SqlQueryText.ΜГ
        createSql(index) += Queries.SqlQueryText.ΜД
        createSql(index) += Queries.SqlQueryText.ΜЕ
        createSql(index) += Queries.SqlQueryText.ΜЖ
        createSql(index) += Queries.SqlQueryText.ΜЗ
        createSql(index) += Queries.SqlQueryText.ΜИ
        createSql(index) += Queries.SqlQueryText.ΜЙ
        createSql(index) += Queries.SqlQueryText.ΜК
        createSql(index) += Queries.SqlQueryText.ΜЛ
        createSql(index) += Queries.SqlQueryText.ΜМ
        createSql(index) += Queries.SqlQueryText.ΜН
        createSql(index) += Queries.SqlQueryText.ΜО
        ' ΜП is appended here unlabeled and again in the sixth table, where its comment labels it,
        ' so the same text defines a column in both tables.
        createSql(index) += Queries.SqlQueryText.ΜП
        createSql(index) += Queries.SqlQueryText.ΜР
        index += 1
        ' Sixth table. After Γө it appends ΜС, ΗЭ and ΗЮ before Αҝ, unlike the tables that begin
        ' with the Ηэ and Αҝ pair.
        createSql(index) = Queries.SqlQueryText.gme & tableNames(index) & Queries.SqlQueryText.gmf
        createSql(index) += Queries.SqlQueryText.Γө           ' 発番№
        createSql(index) += Queries.SqlQueryText.ΜС
        createSql(index) += Queries.SqlQueryText.ΗЭ
        createSql(index) += Queries.SqlQueryText.ΗЮ
        createSql(index) += Queries.SqlQueryText.Αҝ          ' 担当者ID
        createSql(index) += Queries.SqlQueryText.Ηв        ' 見積作成済区分
        createSql(index) += Queries.SqlQueryText.Ηг        ' 見積納品済区分
        createSql(index) += Queries.SqlQueryText.Ηд       ' 見積完了区分
        createSql(index) += Queries.SqlQueryText.Ηе         ' 発注依頼区分
        createSql(index) += Queries.SqlQueryText.Ηж        ' 製造作業区分
        createSql(index) += Queries.SqlQueryText.Ηз         ' 検品済区分
        createSql(index) += Queries.SqlQueryText.ΜТ
        createSql(index) += Queries.SqlQueryText.ΜΨ           ' 出荷予定区分
        createSql(index) += Queries.SqlQueryText.ΜΩ         ' 出荷作業区分
        createSql(index) += Queries.SqlQueryText.ΜΪ      ' 出荷不要区分
        createSql(index) += Queries.SqlQueryText.ΜΫ        ' 見積物件確定区分
        createSql(index) += Queries.SqlQueryText.Μά           ' 保留
        createSql(index) += Queries.SqlQueryText.Μέ          ' 見積修正済区分
        createSql(index) += Queries.SqlQueryText.Μή         ' 工事依頼区分
        createSql(index) += Queries.SqlQueryText.Μί             ' 更新区分
        createSql(index) += Queries.SqlQueryText.ΜУ      ' 部屋一覧表区分
        createSql(index) += Queries.SqlQueryText.ΜФ      ' 見積CAD作成済区分
        createSql(index) += Queries.SqlQueryText.ΜЧ      ' 見積裏書き作成済区分
        createSql(index) += Queries.SqlQueryText.ΜЦ       ' 見積書送付済区分
        createSql(index) += Queries.SqlQueryText.Ηа          ' 資料作成中区分
        createSql(index) += Queries.SqlQueryText.kce       ' 返却依頼区分
        createSql(index) += Queries.SqlQueryText.Ηі        ' 最終更新順序区分
        createSql(index) += Queries.SqlQueryText.ΜШ          ' 組立物件区分
        createSql(index) += Queries.SqlQueryText.ΜЩ         ' 工事担当者ID
        createSql(index) += Queries.SqlQueryText.ΜЪ        ' 工事開始日
        createSql(index) += Queries.SqlQueryText.ΜЫ        ' 工事完了予定日
        createSql(index) += Queries.SqlQueryText.ΜЬ        ' 工事完了日
        createSql(index) += Queries.SqlQueryText.ΜЭ             ' 工事内容
        createSql(index) += Queries.SqlQueryText.ΜЮ      ' 注文書受領区分
        createSql(index) += Queries.SqlQueryText.ΜЯ      ' 確認図依頼区分
        createSql(index) += Queries.SqlQueryText.Μа     ' 確認図No
        createSql(index) += Queries.SqlQueryText.Μб     ' 確認図担当者ID
        createSql(index) += Queries.SqlQueryText.Μв        ' 確認図用紙サイズ
        createSql(index) += Queries.SqlQueryText.Μг       ' 確認図作成済区分
        createSql(index) += Queries.SqlQueryText.Μд         ' 確認図承認区分
        createSql(index) += Queries.SqlQueryText.Μе        ' 確認図発送済区分
        createSql(index) += Queries.SqlQueryText.Μж         ' 確認図最終更新順序区分
        createSql(index) += Queries.SqlQueryText.Μз      ' 施工図依頼区分
        createSql(index) += Queries.SqlQueryText.Μи     ' 施工図№
        createSql(index) += Queries.SqlQueryText.Μй     ' 施工図担当者ID
        createSql(index) += Queries.SqlQueryText.Μк        ' 施工図用紙サイズ
        createSql(index) += Queries.SqlQueryText.Μл       ' 施工図作成済区分
        createSql(index) += Queries.SqlQueryText.Μм         ' 施工図承認区分
        createSql(index) += Queries.SqlQueryText.Μн        ' 施工図発送済区分
        createSql(index) += Queries.SqlQueryText.Μо         ' 施工図最終更新順序区分
        ' Eight consecutive unlabeled constants, Μп through Μц, sit between the constants labeled
        ' 施工図 and kcf.
        createSql(index) += Queries.SqlQueryText.Μп
        createSql(index) += Queries.SqlQueryText.Μр
        createSql(index) += Queries.SqlQueryText.Μс
        createSql(index) += Queries.SqlQueryText.Μт
        createSql(index) += Queries.SqlQueryText.Μу
        createSql(index) += Queries.SqlQueryText.Μф
        createSql(index) += Queries.SqlQueryText.Μч
        createSql(index) += Queries.SqlQueryText.Μц
        createSql(index) += Queries.SqlQueryText.kcf          ' 組立図備考
        createSql(index) += Queries.SqlQueryText.Μш          ' 電気工事区分
        createSql(index) += Queries.SqlQueryText.Μщ         ' 電気工事担当者ID
        createSql(index) += Queries.SqlQueryText.Μъ        ' 電気工事施工開始予定日
        createSql(index) += Queries.SqlQueryText.Μы        ' 電気工事施工開始日
        createSql(index) += Queries.SqlQueryText.Μь        ' 電気工事施工完了予定日
        createSql(index) += Queries.SqlQueryText.Μэ        ' 電気工事施工完了日
        createSql(index) += Queries.SqlQueryText.Μю       ' 電気工事内容
        createSql(index) += Queries.SqlQueryText.Μя  ' 発送先事業所区分
        createSql(index) += Queries.SqlQueryText.Μё  ' 発送先事業所
        createSql(index) += Queries.SqlQueryText.Μђ      ' 発送先郵便番号
        createSql(index) += Queries.SqlQueryText.Μѓ      ' 発送先都道府県
        createSql(index) += Queries.SqlQueryText.Μє      ' 発送先市区町村番地
        createSql(index) += Queries.SqlQueryText.Μѕ      ' 発送先建物名
        createSql(index) += Queries.SqlQueryText.Μі  ' 発送先担当者役職
        createSql(index) += Queries.SqlQueryText.Μї  ' 発送先担当者氏名
        createSql(index) += Queries.SqlQueryText.Μј  ' 発送先TEL
        createSql(index) += Queries.SqlQueryText.Μљ  ' 発送先FAX
        createSql(index) += Queries.SqlQueryText.Μњ  ' 発送先オーナー
        createSql(index) += Queries.SqlQueryText.Μћ     ' 発送先区分
        createSql(index) += Queries.SqlQueryText.Μќ     ' 発送先ID
        createSql(index) += Queries.SqlQueryText.Μў    ' 発送先担当者部署
        createSql(index) += Queries.SqlQueryText.Μџ
        createSql(index) += Queries.SqlQueryText.ΜҐ       ' 訪問設置済区分
        createSql(index) += Queries.SqlQueryText.Μґ   ' 納品書発行（使用）区分
        createSql(index) += Queries.SqlQueryText.ΜҒ     ' 発送伝票発行区分
        createSql(index) += Queries.SqlQueryText.Μғ     ' 完成伝票発行区分
        createSql(index) += Queries.SqlQueryText.ΜҖ       ' CRV_送り状発行区分
        createSql(index) += Queries.SqlQueryText.Μҗ      ' 見積書発行区分
        createSql(index) += Queries.SqlQueryText.ΜҚ    ' 取扱説明書発行区分
        createSql(index) += Queries.SqlQueryText.Μқ           ' 納品済区分
        createSql(index) += Queries.SqlQueryText.ΜҜ           ' 売上済区分
        createSql(index) += Queries.SqlQueryText.Μҝ    ' 製品№（最終組立日記入分）
        ' ΜП is the same constant that is appended unlabeled near the end of the fifth table.
        createSql(index) += Queries.SqlQueryText.ΜП  ' 製番№（最終組立日記入分）
        createSql(index) += Queries.SqlQueryText.ΜҢ   ' プレハブ組立日時
        createSql(index) += Queries.SqlQueryText.Μң   ' プレハブ組立人数
        createSql(index) += Queries.SqlQueryText.ΜҮ         ' 工事人数
        createSql(index) += Queries.SqlQueryText.Μү         ' 工事時間
        createSql(index) += Queries.SqlQueryText.ΜҰ         ' 定期点検対象区分
        index += 1
        ' Seventh table. It has no Ηэ and begins with Μұ, ΜҲ, Ηк and Ηл after Γө. It then shares
        ' much of the long run of 区分 and cost constants used by the fifth table.
        createSql(index) = Queries.SqlQueryText.gme & tableNames(index) & Queries.SqlQueryText.gmf
        createSql(index) += Queries.SqlQueryText.Γө           ' 発番№
        createSql(index) += Queries.SqlQueryText.Μұ          ' 建物/拠点№
        createSql(index) += Queries.SqlQueryText.ΜҲ            ' 客先№
        createSql(index) += Queries.SqlQueryText.Ηк        ' 見積処理№
        createSql(index) += Queries.SqlQueryText.Ηл         ' 製品№
        createSql(index) += Queries.SqlQueryText.Μҳ       ' 見積依頼タイプ(1:Lab, 2:Crv)
        createSql(index) += Queries.SqlQueryText.ΜҸ             ' 大分類
        createSql(index) += Queries.SqlQueryText.Ηм         ' 所属
        createSql(index) += Queries.SqlQueryText.Ηн       ' 担当者№
        createSql(index) += Queries.SqlQueryText.Αҝ          ' 担当者ID
        createSql(index) += Queries.SqlQueryText.Μҹ         ' 見積依頼日
        createSql(index) += Queries.SqlQueryText.ΜҺ         ' 見積書標題
        createSql(index) += Queries.SqlQueryText.Μһ        ' 見積納期
        createSql(index) += Queries.SqlQueryText.ΜӘ        ' 見積条件
        createSql(index) += Queries.SqlQueryText.Μә         ' 見積有効期間
        createSql(index) += Queries.SqlQueryText.ΜӨ             ' 備考
        createSql(index) += Queries.SqlQueryText.Ηв        ' 見積作成済区分
        createSql(index) += Queries.SqlQueryText.Ηг        ' 見積納品済区分
        createSql(index) += Queries.SqlQueryText.Ηе         ' 発注依頼区分
        createSql(index) += Queries.SqlQueryText.Ηж        ' 製造作業区分
        createSql(index) += Queries.SqlQueryText.Ηз         ' 検品済区分
        createSql(index) += Queries.SqlQueryText.Ηи       ' 発送完了区分
        createSql(index) += Queries.SqlQueryText.Μө      ' 見積書発行日
        createSql(index) += Queries.SqlQueryText.ΜΨ           ' 出荷予定区分
        createSql(index) += Queries.SqlQueryText.ΜΩ         ' 出荷作業区分
        createSql(index) += Queries.SqlQueryText.ΜΪ      ' 出荷不要区分
        createSql(index) += Queries.SqlQueryText.ΜΫ        ' 見積物件確定区分
        createSql(index) += Queries.SqlQueryText.Μά           ' 保留
        createSql(index) += Queries.SqlQueryText.Μέ          ' 見積修正済区分
        createSql(index) += Queries.SqlQueryText.Μή         ' 工事依頼区分
        createSql(index) += Queries.SqlQueryText.Μί             ' 更新区分
        createSql(index) += Queries.SqlQueryText.ΜУ      ' 部屋一覧表区分
        createSql(index) += Queries.SqlQueryText.ΜФ      ' 見積CAD作成済区分
        createSql(index) += Queries.SqlQueryText.ifs           ' 出荷済区分
        createSql(index) += Queries.SqlQueryText.Μζ          ' 見積付加率
        createSql(index) += Queries.SqlQueryText.Μη          ' 材料費合計
        createSql(index) += Queries.SqlQueryText.Μθ         ' 製造費
        createSql(index) += Queries.SqlQueryText.Μι        ' 社内処理費
        createSql(index) += Queries.SqlQueryText.Μκ       ' 運賃合計
        createSql(index) += Queries.SqlQueryText.Μλ    ' 梱包積込取卸費用
        createSql(index) += Queries.SqlQueryText.Μμ
        createSql(index) += Queries.SqlQueryText.Μν  ' 原価合計
        createSql(index) += Queries.SqlQueryText.Μξ          ' 掛け率
        createSql(index) += Queries.SqlQueryText.Μο    ' 売上金額（税抜き）
        ' ift and ifu sit between the two sales constants labeled 税抜き and 税込み. In the eighth to
        ' twelfth tables, ifu appears without ift just before Μπ.
        createSql(index) += Queries.SqlQueryText.ift
        createSql(index) += Queries.SqlQueryText.ifu             ' 他
        createSql(index) += Queries.SqlQueryText.Μπ           ' 売上金額(税込み）
        createSql(index) += Queries.SqlQueryText.Μρ        ' 見積処理数
        createSql(index) += Queries.SqlQueryText.Μς          ' ＵＳ№
        createSql(index) += Queries.SqlQueryText.Μσ     ' 梱包積込取卸数量
        createSql(index) += Queries.SqlQueryText.Μτ           ' 工事訂正日区分
        createSql(index) += Queries.SqlQueryText.Μυ        ' 工事訂正有効期間
        createSql(index) += Queries.SqlQueryText.Μφ      ' 見積画像送出し区分
        createSql(index) += Queries.SqlQueryText.Μχ           ' 発送済区分
        createSql(index) += Queries.SqlQueryText.Μψ        ' 納品日
        createSql(index) += Queries.SqlQueryText.Μω
        ' From here to the end of this statement most constants are unlabeled; ΜЧ and ΜЦ are the
        ' last labeled ones.
        createSql(index) += Queries.SqlQueryText.ifv
        createSql(index) += Queries.SqlQueryText.ΜЧ      ' 見積裏書き作成済区分
        createSql(index) += Queries.SqlQueryText.ΜЦ       ' 見積書送付済区分
        createSql(index) += Queries.SqlQueryText.Μю
        createSql(index) += Queries.SqlQueryText.Μя
        createSql(index) += Queries.SqlQueryText.Μё
        createSql(index) += Queries.SqlQueryText.ifw
        createSql(index) += Queries.SqlQueryText.ifx
        createSql(index) += Queries.SqlQueryText.ify
        createSql(index) += Queries.SqlQueryText.ifz
        createSql(index) += Queries.SqlQueryText.iga
        createSql(index) += Queries.SqlQueryText.Ξª
        createSql(index) += Queries.SqlQueryText.igb
        createSql(index) += Queries.SqlQueryText.igc
        createSql(index) += Queries.SqlQueryText.igd
        createSql(index) += Queries.SqlQueryText.ige
        createSql(index) += Queries.SqlQueryText.igf
        createSql(index) += Queries.SqlQueryText.igg
        createSql(index) += Queries.SqlQueryText.igh
        createSql(index) += Queries.SqlQueryText.Ξµ
        createSql(index) += Queries.SqlQueryText.igi
        createSql(index) += Queries.SqlQueryText.igj
        createSql(index) += Queries.SqlQueryText.igk
        createSql(index) += Queries.SqlQueryText.igl
        createSql(index) += Queries.SqlQueryText.Ξº
        createSql(index) += Queries.SqlQueryText.igm
        createSql(index) += Queries.SqlQueryText.ign
        createSql(index) += Queries.SqlQueryText.igo
        createSql(index) += Queries.SqlQueryText.igp
        createSql(index) += Queries.SqlQueryText.igq
        createSql(index) += Queries.SqlQueryText.ΞΈ
        createSql(index) += Queries.SqlQueryText.ΞΉ
        createSql(index) += Queries.SqlQueryText.ΞΊ
        ' ΜҮ is the constant labeled 工事人数 in the sixth table. Here it is appended without a label
        ' among the Ξ constants.
        createSql(index) += Queries.SqlQueryText.ΜҮ
        createSql(index) += Queries.SqlQueryText.ΞΌ
        createSql(index) += Queries.SqlQueryText.ΞΎ
        createSql(index) += Queries.SqlQueryText.ΞΏ
        createSql(index) += Queries.SqlQueryText.Ξΐ
        createSql(index) += Queries.SqlQueryText.ΞΑ
        createSql(index) += Queries.SqlQueryText.ΞΒ
        createSql(index) += Queries.SqlQueryText.ΞΓ
        index += 1
        ' Eighth table. It ends with ΞΔ, as do the ninth to twelfth tables, which share most of
        ' its constants in a similar order.
        createSql(index) = Queries.SqlQueryText.gme & tableNames(index) & Queries.SqlQueryText.gmf
        createSql(index) += Queries.SqlQueryText.Γө           ' 発番№
        createSql(index) += Queries.SqlQueryText.Ηэ         ' 製造ロットID
        createSql(index) += Queries.SqlQueryText.Αҝ          ' 担当者ID
        createSql(index) += Queries.SqlQueryText.Ηв        ' 見積作成済区分
        createSql(index) += Queries.SqlQueryText.Ηг        ' 見積納品済区分
        createSql(index) += Queries.SqlQueryText.Ηе         ' 発注依頼区分
        createSql(index) += Queries.SqlQueryText.Ηж        ' 製造作業区分
        createSql(index) += Queries.SqlQueryText.Ηз         ' 検品済区分
        createSql(index) += Queries.SqlQueryText.ΜΨ           ' 出荷予定区分
        createSql(index) += Queries.SqlQueryText.ΜΩ         ' 出荷作業区分
        createSql(index) += Queries.SqlQueryText.ΜΪ      ' 出荷不要区分
        createSql(index) += Queries.SqlQueryText.ifs           ' 出荷済区分
        createSql(index) += Queries.SqlQueryText.Μζ          ' 見積付加率
        createSql(index) += Queries.SqlQueryText.Μη          ' 材料費合計
        createSql(index) += Queries.SqlQueryText.Μθ         ' 製造費
        createSql(index) += Queries.SqlQueryText.Μι        ' 社内処理費
        createSql(index) += Queries.SqlQueryText.Μκ       ' 運賃合計
        createSql(index) += Queries.SqlQueryText.Μλ    ' 梱包積込取卸費用
        createSql(index) += Queries.SqlQueryText.ifu             ' 他
        createSql(index) += Queries.SqlQueryText.Μπ           ' 売上金額(税込み）
        createSql(index) += Queries.SqlQueryText.Μρ        ' 見積処理数
        createSql(index) += Queries.SqlQueryText.Μς          ' ＵＳ№
        createSql(index) += Queries.SqlQueryText.Μσ     ' 梱包積込取卸数量
        createSql(index) += Queries.SqlQueryText.Μτ           ' 工事訂正日区分
        createSql(index) += Queries.SqlQueryText.Μυ        ' 工事訂正有効期間
        createSql(index) += Queries.SqlQueryText.ΜΫ        ' 見積物件確定区分
        createSql(index) += Queries.SqlQueryText.Μά           ' 保留
        createSql(index) += Queries.SqlQueryText.Μέ          ' 見積修正済区分
        createSql(index) += Queries.SqlQueryText.Μή         ' 工事依頼区分
        createSql(index) += Queries.SqlQueryText.Μί             ' 更新区分
        createSql(index) += Queries.SqlQueryText.ΞΔ
        index += 1
        ' Ninth table. Compared with the eighth, it adds ΞΕ after Αҝ and Ηд among the flags, and
        ' it places ΜΨ, ΜΩ and ΜΪ after Μω instead of near the start.
        createSql(index) = Queries.SqlQueryText.gme & tableNames(index) & Queries.SqlQueryText.gmf
        createSql(index) += Queries.SqlQueryText.Γө          ' 発番№
        createSql(index) += Queries.SqlQueryText.Ηэ        ' 製造ロットID
        createSql(index) += Queries.SqlQueryText.Αҝ         ' 担当者ID
        createSql(index) += Queries.SqlQueryText.ΞΕ      ' 発注日
        createSql(index) += Queries.SqlQueryText.Ηв        ' 見積作成済区分
        createSql(index) += Queries.SqlQueryText.Ηг        ' 見積納品済区分
        createSql(index) += Queries.SqlQueryText.Ηд       ' 見積完了区分
        createSql(index) += Queries.SqlQueryText.Ηе         ' 発注依頼区分
        createSql(index) += Queries.SqlQueryText.Ηж        ' 製造作業区分
        createSql(index) += Queries.SqlQueryText.Ηз         ' 検品済区分
        createSql(index) += Queries.SqlQueryText.ifs           ' 出荷済区分
        createSql(index) += Queries.SqlQueryText.Μζ          ' 見積付加率
        createSql(index) += Queries.SqlQueryText.Μη          ' 材料費合計
        createSql(index) += Queries.SqlQueryText.Μθ         ' 製造費
        createSql(index) += Queries.SqlQueryText.Μι        ' 社内処理費
        createSql(index) += Queries.SqlQueryText.Μκ       ' 運賃合計
        createSql(index) += Queries.SqlQueryText.Μλ    ' 梱包積込取卸費用
        createSql(index) += Queries.SqlQueryText.Μμ
        createSql(index) += Queries.SqlQueryText.Μν  ' 原価合計
        createSql(index) += Queries.SqlQueryText.Μξ          ' 掛け率
        createSql(index) += Queries.SqlQueryText.Μο    ' 売上金額（税抜き）
        createSql(index) += Queries.SqlQueryText.ifu             ' 他
        createSql(index) += Queries.SqlQueryText.Μπ           ' 売上金額(税込み）
        createSql(index) += Queries.SqlQueryText.Μρ        ' 見積処理数
        createSql(index) += Queries.SqlQueryText.Μς          ' ＵＳ№
        createSql(index) += Queries.SqlQueryText.Μσ     ' 梱包積込取卸数量
        createSql(index) += Queries.SqlQueryText.Μτ           ' 工事訂正日区分
        createSql(index) += Queries.SqlQueryText.Μυ        ' 工事訂正有効期間
        createSql(index) += Queries.SqlQueryText.Μφ      ' 見積画像送出し区分
        createSql(index) += Queries.SqlQueryText.Μχ           ' 発送済区分
        createSql(index) += Queries.SqlQueryText.Μψ             ' 納品日
        createSql(index) += Queries.SqlQueryText.Μω
        createSql(index) += Queries.SqlQueryText.ΜΨ           ' 出荷予定区分
        createSql(index) += Queries.SqlQueryText.ΜΩ         ' 出荷作業区分
        createSql(index) += Queries.SqlQueryText.ΜΪ      ' 出荷不要区分
        createSql(index) += Queries.SqlQueryText.ΜΫ        ' 見積物件確定区分
        createSql(index) += Queries.SqlQueryText.Μά           ' 保留
        createSql(index) += Queries.SqlQueryText.Μέ          ' 見積修正済区分
        createSql(index) += Queries.SqlQueryText.Μή         ' 工事依頼区分
        createSql(index) += Queries.SqlQueryText.Μί             ' 更新区分
        createSql(index) += Queries.SqlQueryText.ΜУ      ' 部屋一覧表区分
        createSql(index) += Queries.SqlQueryText.ΜФ      ' 見積CAD作成済区分
        createSql(index) += Queries.SqlQueryText.ΜЧ      ' 見積裏書き作成済区分
        createSql(index) += Queries.SqlQueryText.ΜЦ       ' 見積書送付済区分
        createSql(index) += Queries.SqlQueryText.Μю
        createSql(index) += Queries.SqlQueryText.Μя
        createSql(index) += Queries.SqlQueryText.Μё
        createSql(index) += Queries.SqlQueryText.Μђ
        createSql(index) += Queries.SqlQueryText.Μѓ
        createSql(index) += Queries.SqlQueryText.Μє
        createSql(index) += Queries.SqlQueryText.Μѕ
        createSql(index) += Queries.SqlQueryText.Μі
        ' Same closing constant as the eighth statement; the tenth to twelfth statements end with
        ' it too.
        createSql(index) += Queries.SqlQueryText.ΞΔ
        index += 1
        ' Tenth table. It follows the ninth closely but drops Ηд, Μο and Μω, adds Ηи and ΞΖ before
        ' ifs, and ends the Μю run at Μѕ before ΞΔ.
        createSql(index) = Queries.SqlQueryText.gme & tableNames(index) & Queries.SqlQueryText.gmf
        createSql(index) += Queries.SqlQueryText.Γө          ' 発番№
        createSql(index) += Queries.SqlQueryText.Ηэ        ' 製造ロットID
        createSql(index) += Queries.SqlQueryText.Αҝ         ' 担当者ID
        createSql(index) += Queries.SqlQueryText.ΞΕ      ' 発注日
        createSql(index) += Queries.SqlQueryText.Ηв        ' 見積作成済区分
        createSql(index) += Queries.SqlQueryText.Ηг        ' 見積納品済区分
        createSql(index) += Queries.SqlQueryText.Ηе         ' 発注依頼区分
        createSql(index) += Queries.SqlQueryText.Ηж        ' 製造作業区分
        createSql(index) += Queries.SqlQueryText.Ηз         ' 検品済区分
        createSql(index) += Queries.SqlQueryText.Ηи       ' 発送完了区分
        createSql(index) += Queries.SqlQueryText.ΞΖ      ' 戻区分（見積者へ)
        createSql(index) += Queries.SqlQueryText.ifs           ' 出荷済区分
        createSql(index) += Queries.SqlQueryText.Μζ          ' 見積付加率
        createSql(index) += Queries.SqlQueryText.Μη          ' 材料費合計
        createSql(index) += Queries.SqlQueryText.Μθ         ' 製造費
        createSql(index) += Queries.SqlQueryText.Μι        ' 社内処理費
        createSql(index) += Queries.SqlQueryText.Μκ       ' 運賃合計
        createSql(index) += Queries.SqlQueryText.Μλ    ' 梱包積込取卸費用
        createSql(index) += Queries.SqlQueryText.Μμ
        createSql(index) += Queries.SqlQueryText.Μν  ' 原価合計
        createSql(index) += Queries.SqlQueryText.Μξ          ' 掛け率
        createSql(index) += Queries.SqlQueryText.ifu             ' 他
        createSql(index) += Queries.SqlQueryText.Μπ           ' 売上金額(税込み）
        createSql(index) += Queries.SqlQueryText.Μρ        ' 見積処理数
        createSql(index) += Queries.SqlQueryText.Μς          ' ＵＳ№
        createSql(index) += Queries.SqlQueryText.Μσ     ' 梱包積込取卸数量
        createSql(index) += Queries.SqlQueryText.Μτ           ' 工事訂正日区分
        createSql(index) += Queries.SqlQueryText.Μυ        ' 工事訂正有効期間
        createSql(index) += Queries.SqlQueryText.Μφ      ' 見積画像送出し区分
        createSql(index) += Queries.SqlQueryText.Μχ           ' 発送済区分
        createSql(index) += Queries.SqlQueryText.Μψ             ' 納品日
        createSql(index) += Queries.SqlQueryText.ΜΨ           ' 出荷予定区分
        createSql(index) += Queries.SqlQueryText.ΜΩ         ' 出荷作業区分
        createSql(index) += Queries.SqlQueryText.ΜΪ      ' 出荷不要区分
        createSql(index) += Queries.SqlQueryText.ΜΫ        ' 見積物件確定区分
        createSql(index) += Queries.SqlQueryText.Μά           ' 保留
        createSql(index) += Queries.SqlQueryText.Μέ          ' 見積修正済区分
        createSql(index) += Queries.SqlQueryText.Μή         ' 工事依頼区分
        createSql(index) += Queries.SqlQueryText.Μί             ' 更新区分
        createSql(index) += Queries.SqlQueryText.ΜУ      ' 部屋一覧表区分
        createSql(index) += Queries.SqlQueryText.ΜФ      ' 見積CAD作成済区分
        createSql(index) += Queries.SqlQueryText.ΜЧ      ' 見積裏書き作成済区分
        createSql(index) += Queries.SqlQueryText.ΜЦ       ' 見積書送付済区分
        createSql(index) += Queries.SqlQueryText.Μю
        createSql(index) += Queries.SqlQueryText.Μя
        createSql(index) += Queries.SqlQueryText.Μё
        createSql(index) += Queries.SqlQueryText.Μђ
        createSql(index) += Queries.SqlQueryText.Μѓ
        createSql(index) += Queries.SqlQueryText.Μє
        createSql(index) += Queries.SqlQueryText.Μѕ
        createSql(index) += Queries.SqlQueryText.ΞΔ
        index += 1
        ' Eleventh table. It is like the tenth but without ΞΕ and ΞΖ, and it appends ΞΗ just
        ' before the closing ΞΔ.
        createSql(index) = Queries.SqlQueryText.gme & tableNames(index) & Queries.SqlQueryText.gmf
        createSql(index) += Queries.SqlQueryText.Γө         ' 発番№
        createSql(index) += Queries.SqlQueryText.Ηэ       ' 製造ロットID
        createSql(index) += Queries.SqlQueryText.Αҝ        ' 担当者ID
        createSql(index) += Queries.SqlQueryText.Ηв       ' 見積作成済区分
        createSql(index) += Queries.SqlQueryText.Ηг       ' 見積納品済区分
        createSql(index) += Queries.SqlQueryText.Ηе        ' 発注依頼区分
        createSql(index) += Queries.SqlQueryText.Ηж       ' 製造作業区分
        createSql(index) += Queries.SqlQueryText.Ηз        ' 検品済区分
        createSql(index) += Queries.SqlQueryText.Ηи       ' 発送完了区分
        createSql(index) += Queries.SqlQueryText.ifs           ' 出荷済区分
        createSql(index) += Queries.SqlQueryText.Μζ          ' 見積付加率
        createSql(index) += Queries.SqlQueryText.Μη          ' 材料費合計
        createSql(index) += Queries.SqlQueryText.Μθ         ' 製造費
        createSql(index) += Queries.SqlQueryText.Μι        ' 社内処理費
        createSql(index) += Queries.SqlQueryText.Μκ       ' 運賃合計
        createSql(index) += Queries.SqlQueryText.Μλ    ' 梱包積込取卸費用
        createSql(index) += Queries.SqlQueryText.Μμ
        createSql(index) += Queries.SqlQueryText.Μν  ' 原価合計
        createSql(index) += Queries.SqlQueryText.Μξ          ' 掛け率
        createSql(index) += Queries.SqlQueryText.ifu             ' 他
        createSql(index) += Queries.SqlQueryText.Μπ           ' 売上金額(税込み）
        createSql(index) += Queries.SqlQueryText.Μρ        ' 見積処理数
        createSql(index) += Queries.SqlQueryText.Μς          ' ＵＳ№
        createSql(index) += Queries.SqlQueryText.Μσ     ' 梱包積込取卸数量
        createSql(index) += Queries.SqlQueryText.Μτ           ' 工事訂正日区分
        createSql(index) += Queries.SqlQueryText.Μυ        ' 工事訂正有効期間
        createSql(index) += Queries.SqlQueryText.Μφ      ' 見積画像送出し区分
        createSql(index) += Queries.SqlQueryText.Μχ           ' 発送済区分
        createSql(index) += Queries.SqlQueryText.Μψ             ' 納品日
        createSql(index) += Queries.SqlQueryText.ΜΨ          ' 出荷予定区分
        createSql(index) += Queries.SqlQueryText.ΜΩ        ' 出荷作業区分
        createSql(index) += Queries.SqlQueryText.ΜΪ     ' 出荷不要区分
        createSql(index) += Queries.SqlQueryText.ΜΫ       ' 見積物件確定区分
        createSql(index) += Queries.SqlQueryText.Μά          ' 保留
        createSql(index) += Queries.SqlQueryText.Μέ         ' 見積修正済区分
        createSql(index) += Queries.SqlQueryText.Μή        ' 工事依頼区分
        createSql(index) += Queries.SqlQueryText.Μί            ' 更新区分
        createSql(index) += Queries.SqlQueryText.ΜУ     ' 部屋一覧表区分
        createSql(index) += Queries.SqlQueryText.ΜФ     ' 見積CAD作成済区分
        createSql(index) += Queries.SqlQueryText.ΜЧ     ' 見積裏書き作成済区分
        createSql(index) += Queries.SqlQueryText.ΜЦ      ' 見積書送付済区分
        createSql(index) += Queries.SqlQueryText.Μю
        createSql(index) += Queries.SqlQueryText.Μя
        createSql(index) += Queries.SqlQueryText.Μё
        createSql(index) += Queries.SqlQueryText.Μђ
        createSql(index) += Queries.SqlQueryText.Μѓ
        createSql(index) += Queries.SqlQueryText.Μє
        createSql(index) += Queries.SqlQueryText.Μѕ
        createSql(index) += Queries.SqlQueryText.ΞΗ           ' 保留
        createSql(index) += Queries.SqlQueryText.ΞΔ
        index += 1
        ' Twelfth table. Compared with the eleventh it drops Ηи, Μξ and Μψ and stops the Μю run at
        ' Μя, followed by ΞΗ and ΞΔ.
        createSql(index) = Queries.SqlQueryText.gme & tableNames(index) & Queries.SqlQueryText.gmf
        createSql(index) += Queries.SqlQueryText.Γө         ' 発番№
        createSql(index) += Queries.SqlQueryText.Ηэ       ' 製造ロットID
        createSql(index) += Queries.SqlQueryText.Αҝ        ' 担当者ID
        createSql(index) += Queries.SqlQueryText.Ηв       ' 見積作成済区分
        createSql(index) += Queries.SqlQueryText.Ηг       ' 見積納品済区分
        createSql(index) += Queries.SqlQueryText.Ηе        ' 発注依頼区分
        createSql(index) += Queries.SqlQueryText.Ηж       ' 製造作業区分
        createSql(index) += Queries.SqlQueryText.Ηз        ' 検品済区分
        createSql(index) += Queries.SqlQueryText.ifs           ' 出荷済区分
        createSql(index) += Queries.SqlQueryText.Μζ          ' 見積付加率
        createSql(index) += Queries.SqlQueryText.Μη          ' 材料費合計
        createSql(index) += Queries.SqlQueryText.Μθ         ' 製造費
        createSql(index) += Queries.SqlQueryText.Μι        ' 社内処理費
        createSql(index) += Queries.SqlQueryText.Μκ       ' 運賃合計
        createSql(index) += Queries.SqlQueryText.Μλ    ' 梱包積込取卸費用
        createSql(index) += Queries.SqlQueryText.Μμ
        createSql(index) += Queries.SqlQueryText.Μν  ' 原価合計
        createSql(index) += Queries.SqlQueryText.ifu             ' 他
        createSql(index) += Queries.SqlQueryText.Μπ           ' 売上金額(税込み）
        createSql(index) += Queries.SqlQueryText.Μρ        ' 見積処理数
        createSql(index) += Queries.SqlQueryText.Μς          ' ＵＳ№
        createSql(index) += Queries.SqlQueryText.Μσ     ' 梱包積込取卸数量
        createSql(index) += Queries.SqlQueryText.Μτ           ' 工事訂正日区分
        createSql(index) += Queries.SqlQueryText.Μυ        ' 工事訂正有効期間
        createSql(index) += Queries.SqlQueryText.Μφ      ' 見積画像送出し区分
        createSql(index) += Queries.SqlQueryText.Μχ           ' 発送済区分
        createSql(index) += Queries.SqlQueryText.ΜΨ          ' 出荷予定区分
        createSql(index) += Queries.SqlQueryText.ΜΩ        ' 出荷作業区分
        createSql(index) += Queries.SqlQueryText.ΜΪ     ' 出荷不要区分
        createSql(index) += Queries.SqlQueryText.ΜΫ       ' 見積物件確定区分
        createSql(index) += Queries.SqlQueryText.Μά          ' 保留
        createSql(index) += Queries.SqlQueryText.Μέ         ' 見積修正済区分
        createSql(index) += Queries.SqlQueryText.Μή        ' 工事依頼区分
        createSql(index) += Queries.SqlQueryText.Μί            ' 更新区分
        createSql(index) += Queries.SqlQueryText.ΜУ     ' 部屋一覧表区分
        createSql(index) += Queries.SqlQueryText.ΜФ     ' 見積CAD作成済区分
        createSql(index) += Queries.SqlQueryText.ΜЧ     ' 見積裏書き作成済区分
        createSql(index) += Queries.SqlQueryText.ΜЦ      ' 見積書送付済区分
        createSql(index) += Queries.SqlQueryText.Μю
        createSql(index) += Queries.SqlQueryText.Μя
        createSql(index) += Queries.SqlQueryText.ΞΗ           ' 保留
        createSql(index) += Queries.SqlQueryText.ΞΔ
        index += 1
        ' Thirteenth table. It has no Αҝ and none of the cost constants, and it ends with ΞΘ
        ' instead of ΞΔ.
        createSql(index) = Queries.SqlQueryText.gme & tableNames(index) & Queries.SqlQueryText.gmf
        createSql(index) += Queries.SqlQueryText.Γө         ' 発番№
        createSql(index) += Queries.SqlQueryText.Ηэ       ' 製造ロットID
        createSql(index) += Queries.SqlQueryText.Ηв       ' 見積作成済区分
        createSql(index) += Queries.SqlQueryText.Ηг       ' 見積納品済区分
        createSql(index) += Queries.SqlQueryText.Ηд      ' 見積完了区分
        createSql(index) += Queries.SqlQueryText.Ηі        ' 最終更新順序区分
        createSql(index) += Queries.SqlQueryText.Ηе        ' 発注依頼区分
        createSql(index) += Queries.SqlQueryText.Ηж       ' 製造作業区分
        createSql(index) += Queries.SqlQueryText.ΜΨ          ' 出荷予定区分
        createSql(index) += Queries.SqlQueryText.ΜΩ        ' 出荷作業区分
        createSql(index) += Queries.SqlQueryText.ΜΪ     ' 出荷不要区分
        createSql(index) += Queries.SqlQueryText.ΜΫ       ' 見積物件確定区分
        createSql(index) += Queries.SqlQueryText.Μά          ' 保留
        createSql(index) += Queries.SqlQueryText.Μέ         ' 見積修正済区分
        createSql(index) += Queries.SqlQueryText.Μή        ' 工事依頼区分
        createSql(index) += Queries.SqlQueryText.Μί            ' 更新区分
        createSql(index) += Queries.SqlQueryText.ΜУ     ' 部屋一覧表区分
        createSql(index) += Queries.SqlQueryText.ΜФ     ' 見積CAD作成済区分
        createSql(index) += Queries.SqlQueryText.ΞΘ           ' 納品済区分
        index += 1
        ' Fourteenth table, the only one with none of the Ηв to Ηз constants. Its last constant is
        ' ΗЬ.
        createSql(index) = Queries.SqlQueryText.gme & tableNames(index) & Queries.SqlQueryText.gmf
        createSql(index) += Queries.SqlQueryText.Γө         ' 発番№
        createSql(index) += Queries.SqlQueryText.ΗС       ' 明細№
        createSql(index) += Queries.SqlQueryText.ΗТ       ' CRV_型式
        createSql(index) += Queries.SqlQueryText.ΗУ       ' 注文№
        createSql(index) += Queries.SqlQueryText.ΗФ      ' 注文日
        createSql(index) += Queries.SqlQueryText.ΗЧ  ' 図面№
        createSql(index) += Queries.SqlQueryText.ΗЦ     ' 取付日
        createSql(index) += Queries.SqlQueryText.kbu         ' 見積依頼区分
        createSql(index) += Queries.SqlQueryText.ΗШ         ' 製番№
        createSql(index) += Queries.SqlQueryText.ΗЩ     ' 設置訂正済区分
        createSql(index) += Queries.SqlQueryText.ΗЪ     ' 部屋UP日
        createSql(index) += Queries.SqlQueryText.ΗЫ     ' 設置写真済区分
        createSql(index) += Queries.SqlQueryText.ΗЬ     '最終訪問日

        ' Variables for the version probe. version and found together decide which upgrade steps
        ' the loop below runs.
        Dim version As Integer
        Dim found As Boolean
        Dim sql As String
        Dim reader As SQLiteDataReader = Nothing
        Dim fieldIndex As Integer
        Dim fieldName As String
        Dim tableIndex As Integer
        ' Starts at 10, the highest threshold used below. A value of 10 or more makes every
        ' "version < N" test false, so no upgrade step runs.
        version = 10
        ' Stays False unless the probe reads a row and finishes scanning it. The check after the
        ' Try uses it to discard any value left by a failed or empty probe.
        found = False
        ' The probe is wrapped so that a missing table or a failing query never stops the table
        ' phase; an exception here only affects the version value.
        Try
            ' Only tableNames(1) is probed, so the first table alone supplies the version used for
            ' all fourteen tables.
            sql = Queries.SqlQueryText.fsf & tableNames(1)
            ' ΈΘ is appended straight after the table name with no separator, so whatever follows
            ' the name in the probe query comes from that constant.
            sql += Queries.SqlQueryText.ΈΘ
            ' _command is a shared field reused for every statement in this method. Each
            ' assignment replaces the previous text, so the probe's reader must be closed before
            ' the loop reuses the command.
            _command.CommandText = sql
            ' Opens a reader over the probe's result. It stays open until the Close below on the
            ' normal path, or the Finally block otherwise.
            reader = _command.ExecuteReader()
            ' Set to 0 once the query has run. A row that lacks the expected column, or holds it
            ' as null, therefore leads to version 0 and every upgrade step.
            version = 0
            ' Only the first row is read; any further rows are ignored. With no rows, Read returns
            ' False, HasRows is False, and found stays False.
            reader.Read()
            If reader.HasRows Then
                ' Scans every column of the first row instead of reading by ordinal, so the
                ' version column can sit at any position in the row.
                For fieldIndex = 0 To reader.FieldCount - 1
                    ' Null fields are skipped before their names are compared, so a null version
                    ' column leaves version at 0 instead of reaching CInt.
                    If Not reader.IsDBNull(fieldIndex) Then
                        ' GetName gives the column name as the result set reports it; the
                        ' comparison below is a plain string equality against ΐл.
                        fieldName = reader.GetName(fieldIndex)
                        ' ΐл is also the constant that an upgrade step later writes for tables
                        ' whose names contain Ηґ.
                        If fieldName = Queries.SqlQueryText.ΐл Then
                            ' CInt converts the stored value. For example, a stored 3 gives
                            ' version 3, which skips the steps for thresholds 1 to 3 and runs
                            ' those for 4 to 10. If CInt throws, the Catch runs before found is
                            ' set, so version ends up as 10.
                            version = CInt(reader(Queries.SqlQueryText.ΐл))
                            ' Stops at the first matching column, so later columns in the row are
                            ' not examined.
                            Exit For
                        End If
                    End If
                Next
                ' Set after the scan even when no matching column was found. This marks the probe
                ' as having read a row, so whatever the scan left in version, including 0, is
                ' kept.
                found = True
            End If
            ' Closed here on the normal path so the same _command can run the table statements
            ' below.
            reader.Close()
        Catch ex As Exception
            ' An exception resets version to 0. When the exception comes before found is set, the
            ' check after the Try replaces that 0 with 10.
            version = 0
        Finally
            ' Closes the reader if an exception left it open. The IsClosed check skips the call
            ' when the normal path already closed it.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        ' The probe has three outcomes. A failed or empty probe gives 10 and no upgrade steps. A
        ' row without a usable version column gives 0 and all steps. A row with the column gives
        ' its stored number.
        If Not found Then
            version = 10
        End If
        ' Unlike the probe, this Try does not contain errors per table. The first statement or
        ' step that throws ends the loop, the remaining tables are not processed, and the method
        ' returns False.
        Try
            ' Processes tables strictly in slot order, running each table's statement and its
            ' upgrade steps before the next table's statement.
            For tableIndex = 1 To tableCount
                ' createSql(tableIndex) was built for the same slot as tableNames(tableIndex);
                ' this shared index is what keeps the two arrays paired.
                _command.CommandText = createSql(tableIndex)
                ' The upgrade branch runs only when ExecuteNonQuery returns a negative number. A
                ' zero or positive return skips DeleteFrom and every UpdateFieldWhere call for
                ' that table.
                If _command.ExecuteNonQuery() < 0 Then
                    ' DeleteFrom receives the table name every time this branch is entered,
                    ' whatever the version, and before any UpdateFieldWhere call for the same
                    ' table.
                    DeleteFrom(tableNames(tableIndex))
                    ' The version blocks below are separate If statements, not ElseIf, so they add
                    ' up. A version of 0 passes every threshold from 1 to 10 and gets all blocks
                    ' in ascending order, while a version of 6 gets only the blocks for 7 to 10.
                    If version < 1 Then
                        ' InStr returns the 1-based position of the second string inside the
                        ' first, or 0 when it is absent; for example InStr("abcd", "bc") gives 2
                        ' and matches. Because these are substring tests, one table name can match
                        ' several blocks, and each matching block runs.
                        If InStr(tableNames(tableIndex), Queries.SqlQueryText.Ηґ) > 0 Then
                            ' Writes under ΐл, the column name the probe looks for, paired with
                            ' ΕВ. No other step in the method uses that constant.
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΐл, Queries.SqlQueryText.ΕВ)
                        End If
                        ' Tables whose names contain ΞΙ get four UpdateFieldWhere calls, each
                        ' pairing a different second argument with hvy.
                        If InStr(tableNames(tableIndex), Queries.SqlQueryText.ΞΙ) > 0 Then
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.iff, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ifg, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Ηέ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Ηή, Queries.SqlQueryText.hvy)
                        End If
                        ' Tables whose names contain ΞΚ get the longest run in the version-0
                        ' block. The third argument changes between hvy, ΞΛ and Ηғ in groups, and
                        ' the calls run in the order written.
                        If InStr(tableNames(tableIndex), Queries.SqlQueryText.ΞΚ) > 0 Then
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λщ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΣ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΤ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΥ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΦ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΧ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΨ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΩ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΪ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λι, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λς, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λά, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λέ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λή, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λί, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λΰ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λα, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λβ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λγ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λκ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λσ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λъ, Queries.SqlQueryText.Ηғ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λы, Queries.SqlQueryText.Ηғ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λь, Queries.SqlQueryText.Ηғ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λэ, Queries.SqlQueryText.Ηғ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λю, Queries.SqlQueryText.Ηғ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λя, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λё, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λђ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λѓ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λє, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λѕ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λі, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λї, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λј, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λљ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λњ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λћ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λќ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λў, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λџ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛҐ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λґ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛҒ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λғ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛҖ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λҗ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛҚ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λқ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛҜ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λҝ, Queries.SqlQueryText.Ηғ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛҢ, Queries.SqlQueryText.Ηғ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λң, Queries.SqlQueryText.Ηғ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛҮ, Queries.SqlQueryText.Ηғ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λү, Queries.SqlQueryText.Ηғ)
                        End If
                        ' Tables whose names contain arv get their own run, which also uses ΒΌ as
                        ' a third argument. Several second arguments here, such as ΛΣ and Λς, also
                        ' appear in the ΞΚ and arl runs with the same third argument, hvy.
                        If InStr(tableNames(tableIndex), Queries.SqlQueryText.arv) > 0 Then
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λδ, Queries.SqlQueryText.Ηғ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Ηή, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λρ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ias, Queries.SqlQueryText.ΒΌ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛШ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛЩ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛЪ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛЫ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΡ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛЬ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΣ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΤ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΥ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΦ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΧ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΨ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΩ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΪ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λι, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λς, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛЄ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛЭ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛЮ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛЯ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λа, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΫ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λά, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λέ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λή, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λί, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λΰ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λα, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λβ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λγ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λκ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λσ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛЅ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λб, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λв, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λг, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λд, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λе, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λε, Queries.SqlQueryText.Ηғ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λζ, Queries.SqlQueryText.Ηғ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λλ, Queries.SqlQueryText.Ηғ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λμ, Queries.SqlQueryText.Ηғ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λν, Queries.SqlQueryText.Ηғ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λξ, Queries.SqlQueryText.Ηғ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λο, Queries.SqlQueryText.Ηғ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λτ, Queries.SqlQueryText.Ηғ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λж, Queries.SqlQueryText.Ηғ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λз, Queries.SqlQueryText.Ηғ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λи, Queries.SqlQueryText.Ηғ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λй, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛЈ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λк, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λл, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λм, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛІ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛЇ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λн, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λо, Queries.SqlQueryText.ΒΌ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λп, Queries.SqlQueryText.ΒΌ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λр, Queries.SqlQueryText.ΒΌ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λс, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λт, Queries.SqlQueryText.ΒΌ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λу, Queries.SqlQueryText.ΒΌ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λф, Queries.SqlQueryText.ΒΌ)
                        End If
                        ' Tables whose names contain arl get this run. A name containing both arv
                        ' and arl would get both runs in this order, because each block is tested
                        ' on its own.
                        If InStr(tableNames(tableIndex), Queries.SqlQueryText.arl) > 0 Then
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΡ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΣ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΤ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΥ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΦ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΧ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΨ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΩ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΪ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λι, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λς, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛЄ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΫ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λά, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λέ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λή, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λί, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λΰ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λα, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λβ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λγ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λκ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λσ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛЅ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΠ, Queries.SqlQueryText.Ηғ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λδ, Queries.SqlQueryText.Ηғ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λε, Queries.SqlQueryText.Ηғ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λζ, Queries.SqlQueryText.Ηғ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λλ, Queries.SqlQueryText.Ηғ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛІ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛЇ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛЈ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛЉ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛЊ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛЋ, Queries.SqlQueryText.ΒΌ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛЌ, Queries.SqlQueryText.ΒΌ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛЎ, Queries.SqlQueryText.ΒΌ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛЏ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛА, Queries.SqlQueryText.ΒΌ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛБ, Queries.SqlQueryText.ΒΌ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛВ, Queries.SqlQueryText.ΒΌ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛГ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛД, Queries.SqlQueryText.ΒΌ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛЕ, Queries.SqlQueryText.ΒΌ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛЖ, Queries.SqlQueryText.ΒΌ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛЗ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛИ, Queries.SqlQueryText.ΒΌ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛЙ, Queries.SqlQueryText.ΒΌ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛК, Queries.SqlQueryText.ΒΌ)
                        End If
                        ' Tables whose names contain ΞΜ get a shorter run: seven calls with hvy,
                        ' seven with ΞΛ, then five with Ηғ.
                        If InStr(tableNames(tableIndex), Queries.SqlQueryText.ΞΜ) > 0 Then
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΡ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΣ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΤ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΥ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΦ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΧ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΨ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΫ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λά, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λέ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λή, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λί, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λΰ, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λα, Queries.SqlQueryText.ΞΛ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΘ, Queries.SqlQueryText.Ηғ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΙ, Queries.SqlQueryText.Ηғ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΚ, Queries.SqlQueryText.Ηғ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΛ, Queries.SqlQueryText.Ηғ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛΜ, Queries.SqlQueryText.Ηғ)
                        End If
                        ' ΞΞ and ΞΟ tables receive the same single call, Λη with ΒΌ. Either match
                        ' is enough, and a name containing both gets the call twice.
                        If InStr(tableNames(tableIndex), Queries.SqlQueryText.ΞΞ) > 0 Then
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λη, Queries.SqlQueryText.ΒΌ)
                        End If
                        If InStr(tableNames(tableIndex), Queries.SqlQueryText.ΞΟ) > 0 Then
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λη, Queries.SqlQueryText.ΒΌ)
                        End If
                    End If
                    ' Threshold 2 adds Λθ with hvy for arv tables. For arl tables it adds Λθ plus
                    ' four calls with ΒΌ.
                    If version < 2 Then
                        If InStr(tableNames(tableIndex), Queries.SqlQueryText.arv) > 0 Then
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λθ, Queries.SqlQueryText.hvy)
                        End If
                        If InStr(tableNames(tableIndex), Queries.SqlQueryText.arl) > 0 Then
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λθ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛЛ, Queries.SqlQueryText.ΒΌ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛМ, Queries.SqlQueryText.ΒΌ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛН, Queries.SqlQueryText.ΒΌ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛО, Queries.SqlQueryText.ΒΌ)
                        End If
                    End If
                    ' Threshold 3 applies the same Λθ call with hvy to tables matching any of ΞΜ,
                    ' ΞΠ, ΞΡ, ΞΞ or ΞΟ. A name matching several of them gets the call once per
                    ' match.
                    If version < 3 Then
                        If InStr(tableNames(tableIndex), Queries.SqlQueryText.ΞΜ) > 0 Then
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λθ, Queries.SqlQueryText.hvy)
                        End If
                        If InStr(tableNames(tableIndex), Queries.SqlQueryText.ΞΠ) > 0 Then
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λθ, Queries.SqlQueryText.hvy)
                        End If
                        If InStr(tableNames(tableIndex), Queries.SqlQueryText.ΞΡ) > 0 Then
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λθ, Queries.SqlQueryText.hvy)
                        End If
                        If InStr(tableNames(tableIndex), Queries.SqlQueryText.ΞΞ) > 0 Then
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λθ, Queries.SqlQueryText.hvy)
                        End If
                        If InStr(tableNames(tableIndex), Queries.SqlQueryText.ΞΟ) > 0 Then
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λθ, Queries.SqlQueryText.hvy)
                        End If
                    End If
                    ' Threshold 4 gives ΞΚ tables the Λθ call that arv and arl tables get at
                    ' threshold 2. AndAlso skips the InStr test when the version already passes
                    ' this threshold.
                    If version < 4 AndAlso InStr(tableNames(tableIndex), Queries.SqlQueryText.ΞΚ) > 0 Then
                        UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λθ, Queries.SqlQueryText.hvy)
                    End If
                    ' Threshold 5 adds ΛҰ with hvy, for ΞΚ tables only.
                    If version < 5 AndAlso InStr(tableNames(tableIndex), Queries.SqlQueryText.ΞΚ) > 0 Then
                        UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛҰ, Queries.SqlQueryText.hvy)
                    End If
                    ' Threshold 6 is the only step that uses ΞΣ as its third argument; it applies
                    ' to arv tables.
                    If version < 6 AndAlso InStr(tableNames(tableIndex), Queries.SqlQueryText.arv) > 0 Then
                        UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λч, Queries.SqlQueryText.ΞΣ)
                    End If
                    ' Threshold 7 runs separate lists for arv and arl tables. ΛС with hvy and ΛЧ
                    ' with ΒΌ appear in both lists, so a name matching both gets each pair twice.
                    If version < 7 Then
                        If InStr(tableNames(tableIndex), Queries.SqlQueryText.arv) > 0 Then
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λц, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛС, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.kcd, Queries.SqlQueryText.ΒΌ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛЧ, Queries.SqlQueryText.ΒΌ)
                        End If
                        If InStr(tableNames(tableIndex), Queries.SqlQueryText.arl) > 0 Then
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛП, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛР, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛС, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛТ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛУ, Queries.SqlQueryText.ΒΌ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛФ, Queries.SqlQueryText.ΒΌ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛЧ, Queries.SqlQueryText.ΒΌ)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Λρ, Queries.SqlQueryText.hvy)
                            UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ias, Queries.SqlQueryText.ΒΌ)
                        End If
                    End If
                    ' Threshold 8 selects tables by ΗҒ instead of any of the earlier name
                    ' constants, and applies three calls with Ηғ.
                    If version < 8 AndAlso InStr(tableNames(tableIndex), Queries.SqlQueryText.ΗҒ) > 0 Then
                        UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Ηω, Queries.SqlQueryText.Ηғ)
                        UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Ηϊ, Queries.SqlQueryText.Ηғ)
                        UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Ηϋ, Queries.SqlQueryText.Ηғ)
                    End If
                    ' Threshold 9 applies one call pairing Μº with ΌΪ to tables whose names
                    ' contain ΞΤ.
                    If version < 9 AndAlso InStr(tableNames(tableIndex), Queries.SqlQueryText.ΞΤ) > 0 Then
                        UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.Μº, Queries.SqlQueryText.ΌΪ)
                    End If
                    ' Threshold 10 is the last. A version of 10 or more, including the value set
                    ' when the probe finds nothing, skips this step along with all the earlier
                    ' ones.
                    If version < 10 AndAlso InStr(tableNames(tableIndex), Queries.SqlQueryText.arl) > 0 Then
                        UpdateFieldWhere(tableNames(tableIndex), Queries.SqlQueryText.ΛЦ, Queries.SqlQueryText.hvy)
                    End If
                End If
            Next
        Catch ex As Exception
            ' Any exception from a table statement, DeleteFrom or UpdateFieldWhere lands here.
            ' This method does not undo work already done for earlier tables; the False result is
            ' the only signal the caller receives.
            result = False
        End Try
        ' True only when every table in the loop completed. The outcome of the version probe has
        ' no effect on it.
        Return result
    End Function
End Class
