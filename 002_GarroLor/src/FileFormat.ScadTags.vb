Partial Public Class FileFormat
#Region "SCAD図面の出力設定"
	Partial Class ScadZuDimxStructure
		''' <summary>
		''' オブジェクトのディープ コピーを作成する
		''' </summary>
		Public Function Clone() As ScadZuDimxStructure
			' The copy is made by a binary round trip, so every type reachable from this object
			' must be marked Serializable, or Serialize throws SerializationException. The Using
			' block disposes the stream even when that happens.
			Using ms As New System.IO.MemoryStream()
				Dim b As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
				b.Serialize(ms, Me)

				' Serialize leaves the position at the end of the stream. Without rewinding,
				' Deserialize would find no data and throw.
				ms.Position = 0
				' Deserialize builds a new object graph, so the result shares no reference with
				' this instance.
				Return DirectCast(b.Deserialize(ms), ScadZuDimxStructure)
			End Using
		End Function
	End Class
#End Region

#Region "SCAD総合リストの設定控用"
	''' <summary>
	''' Settings for one list table, holding six tag styles, one per member kind. Both constructors
	''' create every Tag field, so none is Nothing right after construction.
	''' </summary>
	<Serializable>
	Class ScadTagStCtrlxStructure
		Public TableId As Integer '総合リスト一覧表ID
		Public TableNo As Integer '総合リスト一覧表種別
		Public TableName As String '総合リスト一覧表名
		Public UseFlag As String '一覧表の出力をするかしないか
		Public TagKiso As ScadTagStxStructure '基礎
		Public TagRChari As ScadTagStxStructure '杭伏図（柱）
		Public TagShari As ScadTagStxStructure '杭伏図（梁）
		Public TagSlab As ScadTagStxStructure 'スラブ
		Public TagTeiban As ScadTagStxStructure '底盤
		Public TagKaiko As ScadTagStxStructure '開口

		''' <summary>
		''' The numbers 1 to 6 passed here must match the Case branches in ScadTagStxStructure, so
		''' each field gets the defaults for its own member kind.
		''' </summary>
		Sub New()
			TableId = 0
			TableNo = 0
			TableName = ""
			UseFlag = ""
			TagKiso = New ScadTagStxStructure(1)
			TagRChari = New ScadTagStxStructure(2)
			TagShari = New ScadTagStxStructure(3)
			TagSlab = New ScadTagStxStructure(4)
			TagTeiban = New ScadTagStxStructure(5)
			TagKaiko = New ScadTagStxStructure(6)
		End Sub
		''' <summary>
		''' Values are stored as given, with no range check. The six tags still keep TableId and
		''' TableNo at 0; they are not set from TableIdValue or No.
		''' </summary>
		Sub New(ByVal TableIdValue As Integer, ByVal No As Integer, ByVal TblName As String, ByVal UseFlg As String)
			TableId = TableIdValue
			TableNo = No
			TableName = TblName
			UseFlag = UseFlg
			TagKiso = New ScadTagStxStructure(1)
			TagRChari = New ScadTagStxStructure(2)
			TagShari = New ScadTagStxStructure(3)
			TagSlab = New ScadTagStxStructure(4)
			TagTeiban = New ScadTagStxStructure(5)
			TagKaiko = New ScadTagStxStructure(6)
		End Sub
		''' <summary>
		''' オブジェクトのディープ コピーを作成する
		''' </summary>
		Public Function Clone() As ScadTagStCtrlxStructure
			' The tag fields are serialized along with this object, so the clone gets its own six
			' tag instances. Editing them leaves the source untouched.
			Using ms As New System.IO.MemoryStream()
				Dim b As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
				b.Serialize(ms, Me)

				' Rewind before reading back, as in the other Clone methods.
				ms.Position = 0
				Return DirectCast(b.Deserialize(ms), ScadTagStCtrlxStructure)
			End Using
		End Function
	End Class
	''' <summary>
	''' Tag style for one member kind. Every field is a value type, so the binary clone copies them
	''' all in full.
	''' </summary>
	<Serializable>
	Class ScadTagStxStructure
		Public TableId As Integer '総合リスト一覧表ID
		Public TableNo As Integer '総合リスト一覧表種別
		Public Kind As Integer '部材種別
		Public MojiSizeB As Double 'タグ記号文字サイズ
		Public MojiSizeBspace As Double 'タグ記号文字間隔
		Public MojiSizeBratio As Double 'タグ記号文字比
		Public MojiSizeS As Double 'タグ符号文字サイズ
		Public MojiSizeSspace As Double 'タグ符号文字間隔
		Public MojiSizeSratio As Double 'タグ符号文字比
		Public MojiSizeN As Double 'タグ数字文字サイズ
		Public MojiSizeNspace As Double 'タグ数字文字間隔
		Public MojiSizeNratio As Double 'タグ数字文字比
		Public TagStyle1 As Integer 'タグスタイル
		Public TagStyle2 As Integer 'タグスタイル(ラベル)-補助記号
		Public TagStyleSunpo As Double 'タグスタイル-必要寸法
		Public ItemType1 As Integer '記号の表示形式1
		Public ItemType2 As Integer '記号の表示形式2
		Public ItemOnOff1 As Integer '記号のON/OFF切り替えフラグ
		Public TextLength1 As Integer '符号対象キー1
		Public TextLength2 As Integer '符号対象キー2
		Public LineHeight1 As Double 'タグ文字記述位置-上
		Public LineHeight2 As Double 'タグ文字記述位置-下
		Public LineHeight3 As Double 'タグ文字記述位置-左
		Public LineHeight4 As Double 'タグ文字記述位置-右
		Public ItemIndex1 As Double 'タグ文字角度（構面）
		Public ItemIndex2 As Double 'タグ文字角度（部材）
		Public Pos1 As Integer 'タグ上の表示位置1
		Public Pos2 As Integer 'タグ上の表示位置2

		''' <summary>
		''' Every field is zero and Kind is 0, which matches none of the member kinds used by the
		''' other constructor.
		''' </summary>
		Sub New()
			TableId = 0
			TableNo = 0
			Kind = 0
			MojiSizeB = 0.00  'タグ記号文字サイズ
			MojiSizeBspace = 0.00  'タグ記号文字間隔
			MojiSizeBratio = 0.00  'タグ記号文字比
			MojiSizeS = 0.00  'タグ符号文字サイズ
			MojiSizeSspace = 0.00  'タグ符号文字間隔
			MojiSizeSratio = 0.00  'タグ符号文字比
			MojiSizeN = 0.00  'タグ数字文字サイズ
			MojiSizeNspace = 0.00  'タグ数字文字間隔
			MojiSizeNratio = 0.00  'タグ数字文字比
			TagStyle1 = 0  'タグスタイル
			TagStyle2 = 0  'タグスタイル(ラベル)-補助記号
			TagStyleSunpo = 0.00  'タグスタイル-必要寸法
			ItemType1 = 0  '記号の表示形式1
			ItemType2 = 0  '記号の表示形式2
			ItemOnOff1 = 0  '記号のON/OFF切り替えフラグ
			TextLength1 = 0  '符号対象キー1
			TextLength2 = 0  '符号対象キー2
			LineHeight1 = 0.00  'タグ文字記述位置-上
			LineHeight2 = 0.00  'タグ文字記述位置-下
			LineHeight3 = 0.00  'タグ文字記述位置-左
			LineHeight4 = 0.00  'タグ文字記述位置-右
			ItemIndex1 = 0.00  'タグ文字角度（構面）
			ItemIndex2 = 0.00  'タグ文字角度（部材）
			Pos1 = 0  'タグ上の表示位置1
			Pos2 = 0  'タグ上の表示位置2
		End Sub
		''' <summary>
		''' Only kinds 1 to 6 have defaults. With any other value, Kind keeps that value and every
		''' other field stays at zero, because there is no Case Else.
		''' </summary>
		Sub New(ByVal BuzaiKind As Integer)
			TableId = 0
			TableNo = 0
			Kind = BuzaiKind
			Select Case BuzaiKind
				Case 1   '基礎用 デフォルト
					MojiSizeB = 2.00  'タグ記号文字サイズ
					MojiSizeBspace = 2.00  'タグ記号文字間隔
					MojiSizeBratio = 100.00  'タグ記号文字比
					MojiSizeS = 2.00  'タグ符号文字サイズ
					MojiSizeSspace = 2.00  'タグ符号文字間隔
					MojiSizeSratio = 100.00  'タグ符号文字比
					MojiSizeN = 2.00  'タグ数字文字サイズ
					MojiSizeNspace = 2.00  'タグ数字文字間隔
					MojiSizeNratio = 100.00  'タグ数字文字比
					TagStyle1 = 1  'タグスタイル
					TagStyle2 = 0  'タグスタイル(ラベル)-補助記号
					' 0.3D is a Decimal literal, widened to Double on assignment. Only kind 1 has
					' a non-zero value here.
					TagStyleSunpo = 0.3D  'タグスタイル-必要寸法
					ItemType1 = 0  '記号の表示形式1
					ItemType2 = 0  '記号の表示形式2
					ItemOnOff1 = 0  '記号のON/OFF切り替えフラグ
					TextLength1 = 5  '符号対象キー1
					TextLength2 = 8  '符号対象キー2
					LineHeight1 = 3.25  'タグ文字記述位置-上
					LineHeight2 = 3.25  'タグ文字記述位置-下
					LineHeight3 = 3.25  'タグ文字記述位置-左
					LineHeight4 = 3.25  'タグ文字記述位置-右
					ItemIndex1 = 1.00  'タグ文字角度（構面）
					ItemIndex2 = 5.00  'タグ文字角度（部材）
					Pos1 = 0  'タグ上の表示位置1
					Pos2 = 0  'タグ上の表示位置2
				Case 2   '杭伏図（柱） デフォルト
					MojiSizeB = 2.00  'タグ記号文字サイズ
					MojiSizeBspace = 2.00  'タグ記号文字間隔
					MojiSizeBratio = 100.00  'タグ記号文字比
					MojiSizeS = 2.00  'タグ符号文字サイズ
					MojiSizeSspace = 2.00  'タグ符号文字間隔
					MojiSizeSratio = 100.00  'タグ符号文字比
					MojiSizeN = 2.00  'タグ数字文字サイズ
					MojiSizeNspace = 2.00  'タグ数字文字間隔
					MojiSizeNratio = 100.00  'タグ数字文字比
					TagStyle1 = 1  'タグスタイル
					TagStyle2 = 0  'タグスタイル(ラベル)-補助記号
					TagStyleSunpo = 0.00  'タグスタイル-必要寸法
					' Kind 2 differs from kind 1 only in two places: ItemType1 is 1 here, and
					' TagStyleSunpo is 0.
					ItemType1 = 1  '記号の表示形式1
					ItemType2 = 0  '記号の表示形式2
					ItemOnOff1 = 0  '記号のON/OFF切り替えフラグ
					TextLength1 = 5  '符号対象キー1
					TextLength2 = 8  '符号対象キー2
					LineHeight1 = 3.25  'タグ文字記述位置-上
					LineHeight2 = 3.25  'タグ文字記述位置-下
					LineHeight3 = 3.25  'タグ文字記述位置-左
					LineHeight4 = 3.25  'タグ文字記述位置-右
					ItemIndex1 = 1.00  'タグ文字角度（構面）
					ItemIndex2 = 5.00  'タグ文字角度（部材）
					Pos1 = 0  'タグ上の表示位置1
					Pos2 = 0  'タグ上の表示位置2
				Case 3   '杭伏図（梁） デフォルト
					MojiSizeB = 2.00  'タグ記号文字サイズ
					MojiSizeBspace = 2.00  'タグ記号文字間隔
					MojiSizeBratio = 100.00  'タグ記号文字比
					MojiSizeS = 2.00  'タグ符号文字サイズ
					MojiSizeSspace = 2.00  'タグ符号文字間隔
					MojiSizeSratio = 100.00  'タグ符号文字比
					MojiSizeN = 2.00  'タグ数字文字サイズ
					MojiSizeNspace = 2.00  'タグ数字文字間隔
					MojiSizeNratio = 100.00  'タグ数字文字比
					TagStyle1 = 1  'タグスタイル
					TagStyle2 = 0  'タグスタイル(ラベル)-補助記号
					TagStyleSunpo = 0.00  'タグスタイル-必要寸法
					ItemType1 = 0  '記号の表示形式1
					ItemType2 = 0  '記号の表示形式2
					ItemOnOff1 = 0  '記号のON/OFF切り替えフラグ
					' Kinds 3 and 6 use 13 for TextLength1 with TextLength2 at 0, where the other
					' kinds use 5 and 8.
					TextLength1 = 13  '符号対象キー1
					TextLength2 = 0  '符号対象キー2
					LineHeight1 = 3.25  'タグ文字記述位置-上
					LineHeight2 = 3.25  'タグ文字記述位置-下
					LineHeight3 = 3.25  'タグ文字記述位置-左
					' Kinds 3, 4 and 5 leave the right-side position at 0, while top, bottom and
					' left stay at 3.25.
					LineHeight4 = 0.00  'タグ文字記述位置-右
					ItemIndex1 = 1.00  'タグ文字角度（構面）
					ItemIndex2 = 5.00  'タグ文字角度（部材）
					Pos1 = 0  'タグ上の表示位置1
					Pos2 = 0  'タグ上の表示位置2
				Case 4   'スラブ タグスタイルは円文字のみ
					MojiSizeB = 2.00  'タグ記号文字サイズ
					MojiSizeBspace = 2.00  'タグ記号文字間隔
					MojiSizeBratio = 100.00  'タグ記号文字比
					MojiSizeS = 2.00  'タグ符号文字サイズ
					MojiSizeSspace = 2.00  'タグ符号文字間隔
					MojiSizeSratio = 100.00  'タグ符号文字比
					MojiSizeN = 2.00  'タグ数字文字サイズ
					MojiSizeNspace = 2.00  'タグ数字文字間隔
					MojiSizeNratio = 100.00  'タグ数字文字比
					' Kinds 4 and 5 are the only ones with TagStyle1 = 2, and the only ones with
					' both angle fields at 0.
					TagStyle1 = 2  'タグスタイル
					TagStyle2 = 0  'タグスタイル(ラベル)-補助記号
					TagStyleSunpo = 0.00  'タグスタイル-必要寸法
					ItemType1 = 0  '記号の表示形式1
					ItemType2 = 0  '記号の表示形式2
					ItemOnOff1 = 0  '記号のON/OFF切り替えフラグ
					TextLength1 = 5  '符号対象キー1
					TextLength2 = 8  '符号対象キー2
					LineHeight1 = 3.25  'タグ文字記述位置-上
					LineHeight2 = 3.25  'タグ文字記述位置-下
					LineHeight3 = 3.25  'タグ文字記述位置-左
					LineHeight4 = 0.00  'タグ文字記述位置-右
					ItemIndex1 = 0.00  'タグ文字角度（構面）
					ItemIndex2 = 0.00  'タグ文字角度（部材）
					Pos1 = 0  'タグ上の表示位置1
					Pos2 = 0  'タグ上の表示位置2
				Case 5   '底盤 タグスタイルは円文字のみ
					MojiSizeB = 2.00  'タグ記号文字サイズ
					MojiSizeBspace = 2.00  'タグ記号文字間隔
					MojiSizeBratio = 100.00  'タグ記号文字比
					MojiSizeS = 2.00  'タグ符号文字サイズ
					MojiSizeSspace = 2.00  'タグ符号文字間隔
					MojiSizeSratio = 100.00  'タグ符号文字比
					MojiSizeN = 2.00  'タグ数字文字サイズ
					MojiSizeNspace = 2.00  'タグ数字文字間隔
					MojiSizeNratio = 100.00  'タグ数字文字比
					TagStyle1 = 2  'タグスタイル
					TagStyle2 = 0  'タグスタイル(ラベル)-補助記号
					TagStyleSunpo = 0.00  'タグスタイル-必要寸法
					ItemType1 = 0  '記号の表示形式1
					ItemType2 = 0  '記号の表示形式2
					ItemOnOff1 = 0  '記号のON/OFF切り替えフラグ
					TextLength1 = 5  '符号対象キー1
					TextLength2 = 8  '符号対象キー2
					LineHeight1 = 3.25  'タグ文字記述位置-上
					LineHeight2 = 3.25  'タグ文字記述位置-下
					LineHeight3 = 3.25  'タグ文字記述位置-左
					LineHeight4 = 0.00  'タグ文字記述位置-右
					ItemIndex1 = 0.00  'タグ文字角度（構面）
					ItemIndex2 = 0.00  'タグ文字角度（部材）
					Pos1 = 0  'タグ上の表示位置1
					Pos2 = 0  'タグ上の表示位置2
				Case 6   '開口 標準は面積のみ
					MojiSizeB = 2.00  'タグ記号文字サイズ
					MojiSizeBspace = 2.00  'タグ記号文字間隔
					MojiSizeBratio = 100.00  'タグ記号文字比
					MojiSizeS = 2.00  'タグ符号文字サイズ
					MojiSizeSspace = 2.00  'タグ符号文字間隔
					MojiSizeSratio = 100.00  'タグ符号文字比
					MojiSizeN = 2.00  'タグ数字文字サイズ
					MojiSizeNspace = 2.00  'タグ数字文字間隔
					MojiSizeNratio = 100.00  'タグ数字文字比
					TagStyle1 = 1  'タグスタイル
					TagStyle2 = 0  'タグスタイル(ラベル)-補助記号
					TagStyleSunpo = 0.00  'タグスタイル-必要寸法
					ItemType1 = 0  '記号の表示形式1
					ItemType2 = 0  '記号の表示形式2
					ItemOnOff1 = 0  '記号のON/OFF切り替えフラグ
					TextLength1 = 13  '符号対象キー1
					TextLength2 = 0  '符号対象キー2
					' Kind 6 is the only kind with all four positions at 0.
					LineHeight1 = 0.00  'タグ文字記述位置-上
					LineHeight2 = 0.00  'タグ文字記述位置-下
					LineHeight3 = 0.00  'タグ文字記述位置-左
					LineHeight4 = 0.00  'タグ文字記述位置-右
					ItemIndex1 = 1.00  'タグ文字角度（構面）
					ItemIndex2 = 5.00  'タグ文字角度（部材）
					' Kind 6 is the only kind with Pos1 = 1.
					Pos1 = 1  'タグ上の表示位置1
					Pos2 = 0  'タグ上の表示位置2
			End Select
		End Sub
		''' <summary>
		''' オブジェクトのディープ コピーを作成する
		''' </summary>
		Public Function Clone() As ScadTagStxStructure
			' Same binary round trip as the other Clone methods. All fields are value types, so
			' nothing is shared with the source.
			Using ms As New System.IO.MemoryStream()
				Dim b As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
				b.Serialize(ms, Me)

				ms.Position = 0
				Return DirectCast(b.Deserialize(ms), ScadTagStxStructure)
			End Using
		End Function
	End Class
	''' <summary>
	''' Attribute defaults for a tag, held as strings in ParamCsv. The table below lists item
	''' numbers 1 to 64.
	''' </summary>
	<Serializable>
	Class ScadTagDefxStructure
		Public TableId As Integer '総合リスト一覧表ID
		Public Id As Integer '情報ID
		Public ParamCsv() As String
		'属性ｷｰ	属性項No.	属性名	データ型	備考
		'DT_SPTDefoSymbol	1	デフォルトシンボル	文字（１）	6／不要（杭伏図（柱）/（梁）/捨てコンクリート時）
		'DT_SPTItemType1	2	記号の表示タイプ１	文字（１）	(0:記号中 1:記号a 2:記号b 3:記号c 4:記号d 5:記号e）
		'DT_SPTItemType2	3	記号の表示タイプ２	文字（１）	(0:記号2中 1:記号2a 2:記号2b 3:記号2c 4:記号2d 5:記号2e）
		'DT_SPTInputFlag	4	記号入力フラグ	文字（１）	0／不要（0:記号のみ 1:記号付）
		'DT_SPTChangeFlag	5	コード変換フラグ	文字（１）	'テーブル参照してコードの変換を行うか（yes/no）
		'DT_SPTSfx	6	記号表示文字比	小数(表示倍率２)
		'DT_SPTHsfx	7	記号表示文字間隔	小数(表示倍率２)
		'DT_SPTWsfx	8	記号表示文字高さ	小数(表示倍率２)
		'DT_SPTMat	9	記号表示文字部材	文字（８）
		'DT_SPTTagShape	10	タグスタイルシェイプ	文字（5）					タグスタイルシェイプ
		'DT_SPTTagMat	11	タグスタイル部材	数値					タグスタイル部材
		'DT_SPTTagCharPos	12	タグ内の表示記号	数値(要素選択:1)	TBLSBL.CHR_POS	必須	要素選択：1:上段 2：下段 3：左 4:右 5:上下 6:左右 7:四箇所		部材(柱)(梁)(スラブ)の上段(無し)下段(無し)左(構面(無し)…）
		'DT_SPTTagAngFr	13	記号の角度(構面)	数値(要素選択:10)	TBLSBL.ITEM_POS
		'DT_SPTTagAngMb	14	記号の角度(部材)	数値(要素選択:10)	TBLSBL.ITEM_POS
		'DT_SPTTagPos	15	タグ内の表示位置	数値(実寸)									左上
		'DT_SPTTagPosT	16	タグ内の表示位置(上下)	数値(実寸)									上
		'DT_SPTTagPosI	17	タグ内の表示位置(左右)	数値(実寸)									左上
		'DT_SPTTagPosF	18	UFとタグの距離	数値(実寸)
		'DT_SPTTagSizFr	19	タグの大きさ(構面)	数値(要素選択:2)	部材種類別		キーによる参照	0：入力実寸	(構面×部材種類)
		'DT_SPTTagSizMb	20	タグの大きさ(部材)	数値(要素選択:2)	部材種類別			0：入力実寸	(構面×部材種類)
		'DT_SPTNumF0Kiso	21	基礎用符号始番号(1:1)	文字（３）	TBLSYM.CODE	必須	ＩＤ旧
		'DT_SPTNumF0Text	22	基礎用符号始番号3(1:1)	文字（３）
		'DT_SPTNumF0Ctrl	23	基礎用範囲(構面)	数値(要素選択:10)	principal構面種類
		'DT_SPTNumF1Kiso	24	基礎用符号始番号(1:2)	文字（３）	TBLSYM.CODE	必須	ＩＤ旧
		'DT_SPTNumF1Text	25	基礎用符号始番号3(1:2)	文字（３）				0	固定値
		'DT_SPTNumF1Ctrl	26	杭伏図用範囲(構面)	数値(要素選択:10)	principal構面種類
		'DT_SPTNumF1Grating	27	杭伏図梁用範囲(構面)	数値(要素選択:1)	0:梁せいを記 1:符号始						梁タグの表示がグレーチングのときのタグ内表示記号の内容を選択します。
		'DT_SPTNumF0F2	28	基礎・杭伏図用符号始番号(1:2:3)	文字（３）
		'DT_SPTNumF1Sub	29	杭伏図用符号始番号(1:2)	文字（３）
		'DT_SPTNumF3	30	杭伏図用符号始番号3(1:2)	文字（３）
		'DT_SPTNumF4	31	杭伏図用範囲(構面)	数値(要素選択:10)
		'DT_SPTNumF5	32	杭伏図梁用範囲(構面)	数値(要素選択:1)	0:梁せいを記載 1:符号始番号											1
		'DT_SPTNumF6	33	杭伏図用符号始番号(1:2)	文字（３）
		'DT_SPTNumF7	34	杭伏図用符号始番号3(1:2)	文字（３）
		'DT_SPTNumF8	35	杭伏図用範囲(構面)	数値(要素選択:10)
		'DT_SPTNumF0S	36	基礎用符号範囲始番号(1:1)	文字（３）
		'DT_SPTNumE0	37	基礎用符号範囲終番号(1:1)	文字（３）
		'DT_SPTNumF4S	38	杭伏図用符号範囲始番号(1:1)	文字（３）
		'DT_SPTNumE4	39	杭伏図用符号範囲終番号(1:1)	文字（３）
		'DT_SPTNumF1S	40	基礎用符号範囲始番号(1:2)	文字（３）
		'DT_SPTNumE1	41	基礎用符号範囲終番号(1:2)	文字（３）
		'DT_SPTNumF5S	42	杭伏図用符号範囲始番号(1:2)	文字（３）
		'DT_SPTNumE5	43	杭伏図用符号範囲終番号(1:2)	文字（３）
		'DT_SPTNumF6R	44	杭伏図梁用符号範囲始番号(1:2)	文字（４）	0:文字 1:数値											1
		'DT_SPTNumE6	45	杭伏図梁用符号範囲終番号(1:2)	文字（３）												100
		'DT_SPTNumF2S	46	基礎梁用符号範囲始番号(1:2:3)	文字（３）
		'DT_SPTNumE2	47	基礎用符号範囲終番号(1:2:3)	文字（３）
		'DT_SPTNumF2RS	48	基礎梁用符号範囲始番号(替え)(1:2:3)	文字（４）
		'DT_SPTNumE2R	49	基礎梁用符号範囲終番号(替え)(1:2:3)	文字（４）
		'DT_SPTNumF2FLG	50	基礎梁用符号範囲始番号(替え)Flg(1:2:3)	文字（１）
		'DT_SPTNumF3S	51	杭伏図梁用符号範囲始番号(1:2)	文字（３）
		'DT_SPTNumE3	52	杭伏図梁用符号範囲終番号(1:2)	文字（３）
		'DT_SPTNumF7R	53	杭伏図梁用符号範囲始番号(替え)(1:2)	文字（４）
		'DT_SPTNumE7R	54	杭伏図梁用符号範囲終番号(替え)(1:2)	文字（４）
		'DT_SPTNumF7FLG	55	杭伏図梁用符号範囲始番号(替え)Flg(1:2)	文字（１）
		'DT_SPTNumF8S	56	杭伏図用符号範囲始番号(1:2)	文字（３）
		'DT_SPTNumE8	57	杭伏図用符号範囲終番号(1:2)	文字（３）
		'DT_SPTNumF8R	58	杭伏図梁用符号範囲始番号(1:2)	文字（４）	0:文字 1:数値										1
		'DT_SPTNumTM	59	基礎梁符号対象部材	文字（2）
		'DT_SPTNumT	60	杭伏図梁符号対象部材	文字（2）
		'DT_SPTNumFS	61	符号対象TAG始番号(1:2)	数値(要素選択:1)	0:始点9始点,1:仕口
		'DT_SPTNumFE	62	符号対象TAG終番号(1:2)	数値(要素選択:1)	0:終点 1:仕口
		'DT_SPTNumT2Sub	63	杭伏図用符号対象部材(1:2)	文字（2）
		'DT_SPTNumT2	64	杭伏図梁用符号対象部材(1:2)	文字（2）
		Sub New()
			TableId = 0
			Id = 0
			' ReDim with an upper bound of 64 gives 65 slots, numbered 0 to 64. Slot 0 is never
			' assigned and stays Nothing, so the item number in the table above is the array
			' index, and loops over the items should start at 1.
			ReDim ParamCsv(64)

			' Each slot holds the value of the matching DT_SPT name. The trailing comment gives
			' the item number that the index must equal.
			ParamCsv(1) = DT_SPTDefoSymbol '= 1	'デフォルトシンボル	文字（１）	6／不要（杭伏図（柱）/（梁）/捨てコンクリート時）
			ParamCsv(2) = DT_SPTItemType1 '= 2	'記号の表示タイプ１	文字（１）	(0:記号中 1:記号a 2:記号b 3:記号c 4:記号d 5:記号e）
			ParamCsv(3) = DT_SPTItemType2 '= 3	'記号の表示タイプ２	文字（１）	(0:記号2中 1:記号2a 2:記号2b 3:記号2c 4:記号2d 5:記号2e）
			ParamCsv(4) = DT_SPTInputFlag '= 4	'記号入力フラグ	文字（１）	0／不要（0:記号のみ 1:記号付）
			ParamCsv(5) = DT_SPTChangeFlag '= 5	'コード変換フラグ	文字（１）	'テーブル参照してコードの変換を行うか（yes/no）
			ParamCsv(6) = DT_SPTSfx '= 6	'記号表示文字比	小数(表示倍率２)
			ParamCsv(7) = DT_SPTHsfx '= 7	'記号表示文字間隔	小数(表示倍率２)
			ParamCsv(8) = DT_SPTWsfx '= 8	'記号表示文字高さ	小数(表示倍率２)
			ParamCsv(9) = DT_SPTMat '= 9	'記号表示文字部材	文字（８）
			' This slot's index comes from EstZumenCtrlxTableVersion, not a literal, so
			' DT_SPTTagShape is stored wherever that value points. Any change to that value moves
			' this entry to another slot.
			ParamCsv(EstZumenCtrlxTableVersion) = DT_SPTTagShape '= 10	'タグスタイルシェイプ	文字（5）	0	不要	0:円形 1:三角形 2:四角形	0	タグスタイルシェイプ
			ParamCsv(11) = DT_SPTTagMat '= 11	'タグスタイル部材	数値	1	不要	0:なし 1:あり	0	タグスタイル部材
			ParamCsv(12) = DT_SPTTagCharPos '= 12	'タグ内の表示記号	数値(要素選択:1)	1	必須	1:上段 2：下段 3：左 4:右 5:上下 6:左右 7:四箇所	1～	部材(柱)(梁)(スラブ)の上段(無し)下段(無し)左(構面(無し)…）
			ParamCsv(13) = DT_SPTTagAngFr '= 13	'記号の角度(構面)	数値(要素選択:10)	無し	必須	0：無し,1：0°,2：22.5°,3：45°,4：67.5°,	無し	記号の角度(構面)
			ParamCsv(14) = DT_SPTTagAngMb '= 14	'記号の角度(部材)	数値(要素選択:10)	無し	必須	0：無し,1：0°,2：22.5°,3：45°,4：67.5°,	無し	記号の角度(構面)
			ParamCsv(15) = DT_SPTTagPos '= 15	'タグ内の表示位置	数値(実寸)			0			左上 右上 左下 右下
			ParamCsv(16) = DT_SPTTagPosT '= 16	'タグ内の表示位置(上下)	数値(実寸)			0			上 下
			ParamCsv(17) = DT_SPTTagPosI '= 17	'タグ内の表示位置(左右)	数値(実寸)			0			上 下
			ParamCsv(18) = DT_SPTTagPosF '= 18	'UFとタグの距離	数値(実寸)			0
			ParamCsv(19) = DT_SPTTagSizFr '= 19	'タグの大きさ(構面)	数値(要素選択:2)	※部材種類単位	キーによる参照	0：入力実寸	0.5	(構面×部材種類)
			ParamCsv(20) = DT_SPTTagSizMb '= 20	'タグの大きさ(部材)	数値(要素選択:2)	※部材種類単位		0：入力実寸	0.5	(構面×部材種類)
			ParamCsv(21) = DT_SPTNumF0Kiso '= 21	'基礎用符号始番号(1:1)	文字（３）	ブランク	必須	ＩＤ旧
			ParamCsv(22) = DT_SPTNumF0Text '= 22	'基礎用符号始番号3(1:1)	文字（３）				0版0指定
			ParamCsv(23) = DT_SPTNumF0Ctrl '= 23	'基礎用範囲(構面)	数値(要素選択:10)	無し		0：無し,1：全て〜10：構面10のみ
			ParamCsv(24) = DT_SPTNumF1Kiso '= 24	'基礎用符号始番号(1:2)	文字（３）	ブランク	必須	ＩＤ旧
			ParamCsv(25) = DT_SPTNumF1Text '= 25	'基礎用符号始番号3(1:2)	文字（３）				0版0指定
			ParamCsv(26) = DT_SPTNumF1Ctrl '= 26	'杭伏図用範囲(構面)	数値(要素選択:10)	無し		0：無し,1：全て〜10：構面10のみ
			ParamCsv(27) = DT_SPTNumF1Grating '= 27	'杭伏図梁用範囲(構面)	数値(要素選択:1)	0:梁せいを記 1:符号始		0：無し,1：全て〜10：構面10のみ		梁タグの表示がグレーチングのときのタグ内表示記号の内容を選択します。
			ParamCsv(28) = DT_SPTNumF0F2 '= 28	'基礎・杭伏図用符号始番号(1:2:3)	文字（３）
			ParamCsv(29) = DT_SPTNumF1Sub '= 29	'杭伏図用符号始番号(1:2)	文字（３）
			ParamCsv(30) = DT_SPTNumF3 '= 30	'杭伏図用符号始番号3(1:2)	文字（３）
			ParamCsv(31) = DT_SPTNumF4 '= 31	'杭伏図用範囲(構面)	数値(要素選択:10)
			ParamCsv(32) = DT_SPTNumF5 '= 32	'杭伏図梁用範囲(構面)	数値(要素選択:1)	0:梁せいを記載 1:符号始番号	無し	無し	無し	杭伏図用符号始番号(1:2)
			ParamCsv(33) = DT_SPTNumF6 '= 33	'杭伏図用符号始番号(1:2)	文字（３）
			ParamCsv(34) = DT_SPTNumF7 '= 34	'杭伏図用符号始番号3(1:2)	文字（３）
			ParamCsv(35) = DT_SPTNumF8 '= 35	'杭伏図用範囲(構面)	数値(要素選択:10)
			ParamCsv(36) = DT_SPTNumF0S '= 36	'基礎用符号範囲始番号(1:1)	文字（３）	ＩＤ新	必須	ＩＤ新
			ParamCsv(37) = DT_SPTNumE0 '= 37	'基礎用符号範囲終番号(1:1)	文字（３）	ブランク	必須	ＩＤ旧	100
			ParamCsv(38) = DT_SPTNumF4S '= 38	'杭伏図用符号範囲始番号(1:1)	文字（３）	ＩＤ新	必須	ＩＤ新	1
			ParamCsv(39) = DT_SPTNumE4 '= 39	'杭伏図用符号範囲終番号(1:1)	文字（３）	ブランク	必須	ＩＤ旧	100
			ParamCsv(40) = DT_SPTNumF1S '= 40	'基礎用符号範囲始番号(1:2)	文字（３）	ＩＤ新	必須	ＩＤ新
			ParamCsv(41) = DT_SPTNumE1 '= 41	'基礎用符号範囲終番号(1:2)	文字（３）	ブランク	必須	ＩＤ旧	100
			ParamCsv(42) = DT_SPTNumF5S '= 42	'杭伏図用符号範囲始番号(1:2)	文字（３）	ＩＤ新	必須	ＩＤ新	1
			ParamCsv(43) = DT_SPTNumE5 '= 43	'杭伏図用符号範囲終番号(1:2)	文字（３）	ブランク	必須	ＩＤ旧	100
			ParamCsv(44) = DT_SPTNumF6R '= 44	'杭伏図梁用符号範囲始番号(1:2)	文字（４）	0:文字 1:数値			1
			ParamCsv(45) = DT_SPTNumE6 '= 45	'杭伏図梁用符号範囲終番号(1:2)	文字（３）				100
			ParamCsv(46) = DT_SPTNumF2S '= 46	'基礎梁用符号範囲始番号(1:2:3)	文字（３）	ＩＤ新	必須	ＩＤ新
			ParamCsv(47) = DT_SPTNumE2 '= 47	'基礎用符号範囲終番号(1:2:3)	文字（３）	ブランク	必須	ＩＤ旧
			ParamCsv(48) = DT_SPTNumF2RS '= 48	'基礎梁用符号範囲始番号(替え)(1:2:3)	文字（４）
			ParamCsv(49) = DT_SPTNumE2R '= 49	'基礎梁用符号範囲終番号(替え)(1:2:3)	文字（４）
			ParamCsv(50) = DT_SPTNumF2FLG '= 50	'基礎梁用符号範囲始番号(替え)Flg(1:2:3)	文字（１）
			ParamCsv(51) = DT_SPTNumF3S '= 51	'杭伏図梁用符号範囲始番号(1:2)	文字（３）	ＩＤ新	必須	ＩＤ新
			ParamCsv(52) = DT_SPTNumE3 '= 52	'杭伏図梁用符号範囲終番号(1:2)	文字（３）	ブランク	必須	ＩＤ旧
			ParamCsv(53) = DT_SPTNumF7R '= 53	'杭伏図梁用符号範囲始番号(替え)(1:2)	文字（４）
			ParamCsv(54) = DT_SPTNumE7R '= 54	'杭伏図梁用符号範囲終番号(替え)(1:2)	文字（４）
			ParamCsv(55) = DT_SPTNumF7FLG '= 55	'杭伏図梁用符号範囲始番号(替え)Flg(1:2)	文字（１）
			ParamCsv(56) = DT_SPTNumF8S '= 56	'杭伏図用符号範囲始番号(1:2)	文字（３）	ＩＤ新	必須	ＩＤ新
			ParamCsv(57) = DT_SPTNumE8 '= 57	'杭伏図用符号範囲終番号(1:2)	文字（３）	ブランク	必須	ＩＤ旧
			ParamCsv(58) = DT_SPTNumF8R '= 58	'杭伏図梁用符号範囲始番号(1:2)	文字（４）	0:文字 1:数値			1
			ParamCsv(59) = DT_SPTNumTM '= 59	'基礎梁符号対象部材	文字（2）	杭伏図	必須	杭伏図
			ParamCsv(60) = DT_SPTNumT '= 60	'杭伏図梁符号対象部材	文字（2）	杭伏図	必須	杭伏図
			ParamCsv(61) = DT_SPTNumFS '= 61	'符号対象TAG始番号(1:2)	数値(要素選択:1)	0:始点9始点,1:仕口			0
			ParamCsv(62) = DT_SPTNumFE '= 62	'符号対象TAG終番号(1:2)	数値(要素選択:1)	0:終点 1:仕口			1
			ParamCsv(63) = DT_SPTNumT2Sub '= 63	'杭伏図用符号対象部材(1:2)	文字（2）
			ParamCsv(64) = DT_SPTNumT2 '= 64	'杭伏図梁用符号対象部材(1:2)	文字（2）

		End Sub
		''' <summary>
		''' オブジェクトのディープ コピーを作成する
		''' </summary>
		Public Function Clone() As ScadTagDefxStructure
			' ParamCsv is serialized with the object, so the clone gets its own array. Replacing
			' one element in the copy does not change the source.
			Using ms As New System.IO.MemoryStream()
				Dim b As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
				b.Serialize(ms, Me)

				ms.Position = 0
				Return DirectCast(b.Deserialize(ms), ScadTagDefxStructure)
			End Using
		End Function
	End Class
#End Region

#Region "SCAD図面の出力範囲設定"
	<Serializable>
	Partial Class ScadDwJyokenxStructure
		Public TableId As Integer '組み合わせID
		''' <summary>
		''' ZumenKind is 0 after construction, which is neither of the two drawing kinds listed.
		''' </summary>
		Public ZumenKind As Integer '図面種類 1=基礎伏図，2=杭伏図

		''' <summary>
		''' Params 001 to 153 are all strings, so any numeric setting must be parsed by whoever
		''' reads it.
		''' </summary>
		Public Param001 As String
		Public Param002 As String
		Public Param003 As String
		Public Param004 As String
		Public Param005 As String
		Public Param006 As String
		Public Param007 As String
		Public Param008 As String
		Public Param009 As String
		Public Param010 As String
		Public Param011 As String
		Public Param012 As String
		Public Param013 As String
		Public Param014 As String
		Public Param015 As String
		Public Param016 As String
		Public Param017 As String
		Public Param018 As String
		Public Param019 As String
		Public Param020 As String
		Public Param021 As String
		Public Param022 As String
		Public Param023 As String
		Public Param024 As String
		Public Param025 As String
		Public Param026 As String
		Public Param027 As String
		Public Param028 As String
		Public Param029 As String
		Public Param030 As String
		Public Param031 As String
		Public Param032 As String
		Public Param033 As String
		Public Param034 As String
		Public Param035 As String
		Public Param036 As String
		Public Param037 As String
		Public Param038 As String
		Public Param039 As String
		Public Param040 As String
		Public Param041 As String
		Public Param042 As String
		Public Param043 As String
		Public Param044 As String
		Public Param045 As String
		Public Param046 As String
		Public Param047 As String
		Public Param048 As String
		Public Param049 As String
		Public Param050 As String
		Public Param051 As String
		Public Param052 As String
		Public Param053 As String
		Public Param054 As String
		Public Param055 As String
		Public Param056 As String
		Public Param057 As String
		Public Param058 As String
		Public Param059 As String
		Public Param060 As String
		Public Param061 As String
		Public Param062 As String
		Public Param063 As String
		Public Param064 As String
		Public Param065 As String
		Public Param066 As String
		Public Param067 As String
		Public Param068 As String
		Public Param069 As String
		Public Param070 As String
		Public Param071 As String
		Public Param072 As String
		Public Param073 As String
		Public Param074 As String
		Public Param075 As String
		Public Param076 As String
		Public Param077 As String
		Public Param078 As String
		Public Param079 As String
		Public Param080 As String
		Public Param081 As String
		Public Param082 As String
		Public Param083 As String
		Public Param084 As String
		Public Param085 As String
		Public Param086 As String
		Public Param087 As String
		Public Param088 As String
		Public Param089 As String
		Public Param090 As String
		Public Param091 As String
		Public Param092 As String
		Public Param093 As String
		Public Param094 As String
		Public Param095 As String
		Public Param096 As String
		Public Param097 As String
		Public Param098 As String
		Public Param099 As String
		Public Param100 As String
		Public Param101 As String
		Public Param102 As String
		Public Param103 As String
		Public Param104 As String
		Public Param105 As String
		Public Param106 As String
		Public Param107 As String
		Public Param108 As String
		Public Param109 As String
		Public Param110 As String
		Public Param111 As String
		Public Param112 As String
		Public Param113 As String
		Public Param114 As String
		Public Param115 As String
		Public Param116 As String
		Public Param117 As String
		Public Param118 As String
		Public Param119 As String
		Public Param120 As String
		Public Param121 As String
		Public Param122 As String
		Public Param123 As String
		Public Param124 As String
		Public Param125 As String
		Public Param126 As String
		Public Param127 As String
		Public Param128 As String
		Public Param129 As String
		Public Param130 As String
		Public Param131 As String
		Public Param132 As String
		Public Param133 As String
		Public Param134 As String
		Public Param135 As String
		Public Param136 As String
		Public Param137 As String
		Public Param138 As String
		Public Param139 As String
		Public Param140 As String
		Public Param141 As String
		Public Param142 As String
		Public Param143 As String
		Public Param144 As String
		Public Param145 As String
		Public Param146 As String
		Public Param147 As String
		Public Param148 As String
		Public Param149 As String
		Public Param150 As String
		Public Param151 As String
		Public Param152 As String
		Public Param153 As String

		Sub New()
			TableId = 0
			ZumenKind = 0

			' Every Param field starts as an empty string rather than Nothing, so callers can
			' compare or concatenate without a null check.
			Param001 = ""
			Param002 = ""
			Param003 = ""
			Param004 = ""
			Param005 = ""
			Param006 = ""
			Param007 = ""
			Param008 = ""
			Param009 = ""
			Param010 = ""
			Param011 = ""
			Param012 = ""
			Param013 = ""
			Param014 = ""
			Param015 = ""
			Param016 = ""
			Param017 = ""
			Param018 = ""
			Param019 = ""
			Param020 = ""
			Param021 = ""
			Param022 = ""
			Param023 = ""
			Param024 = ""
			Param025 = ""
			Param026 = ""
			Param027 = ""
			Param028 = ""
			Param029 = ""
			Param030 = ""
			Param031 = ""
			Param032 = ""
			Param033 = ""
			Param034 = ""
			Param035 = ""
			Param036 = ""
			Param037 = ""
			Param038 = ""
			Param039 = ""
			Param040 = ""
			Param041 = ""
			Param042 = ""
			Param043 = ""
			Param044 = ""
			Param045 = ""
			Param046 = ""
			Param047 = ""
			Param048 = ""
			Param049 = ""
			Param050 = ""
			Param051 = ""
			Param052 = ""
			Param053 = ""
			Param054 = ""
			Param055 = ""
			Param056 = ""
			Param057 = ""
			Param058 = ""
			Param059 = ""
			Param060 = ""
			Param061 = ""
			Param062 = ""
			Param063 = ""
			Param064 = ""
			Param065 = ""
			Param066 = ""
			Param067 = ""
			Param068 = ""
			Param069 = ""
			Param070 = ""
			Param071 = ""
			Param072 = ""
			Param073 = ""
			Param074 = ""
			Param075 = ""
			Param076 = ""
			Param077 = ""
			Param078 = ""
			Param079 = ""
			Param080 = ""
			Param081 = ""
			Param082 = ""
			Param083 = ""
			Param084 = ""
			Param085 = ""
			Param086 = ""
			Param087 = ""
			Param088 = ""
			Param089 = ""
			Param090 = ""
			Param091 = ""
			Param092 = ""
			Param093 = ""
			Param094 = ""
			Param095 = ""
			Param096 = ""
			Param097 = ""
			Param098 = ""
			Param099 = ""
			Param100 = ""
			Param101 = ""
			Param102 = ""
			Param103 = ""
			Param104 = ""
			Param105 = ""
			Param106 = ""
			Param107 = ""
			Param108 = ""
			Param109 = ""
			Param110 = ""
			Param111 = ""
			Param112 = ""
			Param113 = ""
			Param114 = ""
			Param115 = ""
			Param116 = ""
			Param117 = ""
			Param118 = ""
			Param119 = ""
			Param120 = ""
			Param121 = ""
			Param122 = ""
			Param123 = ""
			Param124 = ""
			Param125 = ""
			Param126 = ""
			Param127 = ""
			Param128 = ""
			Param129 = ""
			Param130 = ""
			Param131 = ""
			Param132 = ""
			Param133 = ""
			Param134 = ""
			Param135 = ""
			Param136 = ""
			Param137 = ""
			Param138 = ""
			Param139 = ""
			Param140 = ""
			Param141 = ""
			Param142 = ""
			Param143 = ""
			Param144 = ""
			Param145 = ""
			Param146 = ""
			Param147 = ""
			Param148 = ""
			Param149 = ""
			Param150 = ""
			Param151 = ""
			Param152 = ""
			Param153 = ""
		End Sub
	End Class
#End Region

End Class
