''' <summary>
''' Holds the data model for the application's menus. Nested structures describe the mode buttons,
''' the orb (Job) menu, and tabbed menus that nest tabs, groups, items, child items and their own
''' sub-items. Nested classes of constants give each command a numeric ID, each paired with the
''' caption declared beside it. The public fields hold one tab array per mode plus two arrangement
''' tab arrays, all built from the same MenuTabStructure tree. Each structure's Initialize sets its
''' starting values, so it must run before a structure is read, because a structure made without it
''' has Enabled False and its arrays set to Nothing.
''' </summary>
Public Class MenuItemClass
#Region "処理モードのボタン情報"
    ''' <summary>
    ''' One entry per processing-mode button. Being ReadOnly, the array reference can be set only in
    ''' a declaration or a constructor of MenuItemClass, but its elements stay writable from
    ''' anywhere. So ModeButton(0).Text = ... compiles, while assigning a new array outside a
    ''' constructor does not. Unless assigned there, the field holds Nothing, and UBound or For Each
    ''' on it fails.
    ''' </summary>
    Public ReadOnly ModeButton() As ModeButtonStructure
#End Region
#Region "Job(ｵｰﾌﾞメニュー関連)"
    ''' <summary>
    ''' MenuJob is a ReadOnly field of a structure type. Outside a constructor its fields cannot be
    ''' assigned: MenuJob.Text = ... is rejected by the compiler. A call such as
    ''' MenuJob.Initialize() works on a temporary copy and leaves the field unchanged. Its Items
    ''' array is a reference, so elements reached through MenuJob.Items can still be edited after
    ''' construction.
    ''' </summary>
    Public ReadOnly MenuJob As OrbMenuStructure
#End Region
#Region "入力モード　タブメニュー構成"
    ''' <summary>
    ''' Tabs for input mode, addressed by index. Each MenuTabStructure carries its own Groups array,
    ''' so the whole menu tree for the mode hangs off this one field. The ReadOnly rule of
    ''' ModeButton applies: the array reference is fixed after construction, but its elements and
    ''' the arrays inside them are not.
    ''' </summary>
    Public ReadOnly MenuInput() As MenuTabStructure
#End Region
#Region "図面モード　タブメニュー構成"
    ''' <summary>
    ''' Tabs for drawing mode, with the same layout and ReadOnly rule as MenuInput.
    ''' </summary>
    Public ReadOnly MenuDraw() As MenuTabStructure
#End Region
#Region "数量モード　タブメニュー構成"
    ''' <summary>
    ''' Tabs for quantity mode, built from the same MenuTabStructure tree as MenuInput and MenuDraw.
    ''' </summary>
    Public ReadOnly MenuSuryo() As MenuTabStructure
#End Region
#Region "配置モード　タブメニュー構成"
    ''' <summary>
    ''' Unlike the mode tab arrays, this field and the next are not ReadOnly. Any code holding a
    ''' MenuItemClass instance can replace the whole array, not just its elements. Code that kept
    ''' the old reference keeps seeing the old tabs after a replacement.
    ''' </summary>
    Public MenuArrFuse() As MenuTabStructure
    ''' <summary>
    ''' Second arrangement tab array, held apart from MenuArrFuse. The two share storage only if
    ''' code assigns one array to both fields, in which case an edit through either field shows in
    ''' both.
    ''' </summary>
    Public MenuArrFrame() As MenuTabStructure
#End Region
#Region "入力モード　メニューアイテム（大項目・中項目・小項目・子項目）"
    ''' <summary>
    ''' Simplest button description, with only a small image and no Enabled flag, unlike the menu
    ''' item structures. A ModeButtonStructure declared without calling Initialize has Text and
    ''' ToolTipText set to Nothing rather than the values Initialize assigns.
    ''' </summary>
    Structure ModeButtonStructure
        Public ID As Integer
        Public Text As String
        Public SmallImage As Image
        Public ToolTipText As String
        ''' <summary>
        ''' This Initialize resets ID, Text, SmallImage and ToolTipText. A
        ''' ModeButtonStructure that is reused after Initialize starts with an empty tooltip. Every
        ''' other structure in this region also clears ToolTipText to "".
        ''' </summary>
        Sub Initialize()
            ID = 0
            Text = ""
            SmallImage = Nothing
            ToolTipText = ""
        End Sub
    End Structure
    ''' <summary>
    ''' One command in the orb menu. It carries both image sizes but no Enabled flag, so whether an
    ''' orb command can be used is not recorded in this structure.
    ''' </summary>
    Structure OrbMenuItemStructure
        Public ID As Integer
        Public Text As String
        Public LargeImage As Image
        Public SmallImage As Image
        Public ToolTipText As String
        ''' <summary>
        ''' Clears every field. The Image references are only dropped, not disposed, so an Image
        ''' they pointed to stays alive for as long as some other reference holds it.
        ''' </summary>
        Sub Initialize()
            ID = 0
            Text = ""
            LargeImage = Nothing
            SmallImage = Nothing
            ToolTipText = ""
        End Sub
    End Structure
    ''' <summary>
    ''' Container for the orb menu: a heading ID and Text plus the Items array. Copying this
    ''' structure copies only the Items reference, so two copies share one item array, and an edit
    ''' made through either shows in both.
    ''' </summary>
    Structure OrbMenuStructure
        Public ID As Integer
        Public Text As String
        Public Items() As OrbMenuItemStructure
        Sub Initialize()
            ID = 0
            Text = ""
            ' ReDim without Preserve discards any previous Items array and makes a new one with
            ' one element at index 0 (Length 1, UBound 0). That element is a default
            ' OrbMenuItemStructure, not an initialized one. Its ID is 0 and its Text, images and
            ' ToolTipText are Nothing, so filling code has to call Items(0).Initialize() or set
            ' each field.
            ReDim Items(0)
        End Sub
    End Structure
    ''' <summary>
    ''' Deepest level of the menu tree. It has no array of its own, so the chain tab, group, item,
    ''' child, baby ends here.
    ''' </summary>
    Structure MenuItemBabyStructure
        Public ID As Integer
        Public Text As String
        Public LargeImage As Image
        Public SmallImage As Image
        Public Enabled As Boolean
        Public ToolTipText As String
        Sub Initialize()
            ID = 0
            Text = ""
            LargeImage = Nothing
            SmallImage = Nothing
            ' True is the starting state set here. A structure created by Dim, or by ReDim of its
            ' parent array, that never passes through Initialize has Enabled = False, the Boolean
            ' default, and so starts disabled.
            Enabled = True
            ToolTipText = ""
        End Sub
    End Structure
    ''' <summary>
    ''' Level under MenuItemStructure, with the same display fields plus a Baby array for its own
    ''' sub-entries.
    ''' </summary>
    Structure MenuItemChildStructure
        Public ID As Integer
        Public Text As String
        Public LargeImage As Image
        Public SmallImage As Image
        Public Enabled As Boolean
        Public ToolTipText As String
        Public Baby() As MenuItemBabyStructure
        Sub Initialize()
            ID = 0
            Text = ""
            LargeImage = Nothing
            SmallImage = Nothing
            Enabled = True
            ToolTipText = ""
            ' Unlike OrbMenuStructure, MenuItemStructure, MenuGroupStructure and MenuTabStructure,
            ' this Initialize leaves its array as Nothing instead of making a one-element array. A
            ' child with no sub-entries is therefore marked by Nothing. Code must test Baby IsNot
            ' Nothing before UBound(Baby) or For Each, because both fail on Nothing.
            Baby = Nothing
        End Sub
    End Structure
    ''' <summary>
    ''' Item inside a group, whose Childs array holds its drop-down entries. After Initialize,
    ''' Childs has exactly one default element, so UBound(Childs) is 0 even before any child is
    ''' filled in. The number of real children cannot be read from the array length alone.
    ''' </summary>
    Structure MenuItemStructure
        Public ID As Integer
        Public Text As String
        Public LargeImage As Image
        Public SmallImage As Image
        Public Enabled As Boolean
        Public ToolTipText As String
        Public Childs() As MenuItemChildStructure
        Sub Initialize()
            ID = 0
            Text = ""
            LargeImage = Nothing
            SmallImage = Nothing
            Enabled = True
            ToolTipText = ""
            ' The one MenuItemChildStructure created here has Enabled False and Baby Nothing,
            ' because ReDim does not call Initialize on the new element.
            ReDim Childs(0)
        End Sub
    End Structure
    ''' <summary>
    ''' Group of items on a tab, with its own caption and tooltip but no images and no Enabled flag.
    ''' </summary>
    Structure MenuGroupStructure
        Public ID As Integer
        Public Text As String
        Public ToolTipText As String
        Public Items() As MenuItemStructure
        Sub Initialize()
            ID = 0
            Text = ""
            ToolTipText = ""
            ' Same one-element rule as Childs. A freshly initialized group reports Items.Length =
            ' 1, and its only item is a default, disabled MenuItemStructure whose Childs is
            ' Nothing.
            ReDim Items(0)
        End Sub
    End Structure
    ''' <summary>
    ''' Top of the tab tree: a tab holds Groups, each group Items, each item Childs and each child
    ''' Baby. Walking a whole tab takes four nested loops. Each level needs its own Nothing check
    ''' unless Initialize was called on the structure that owns that array.
    ''' </summary>
    Structure MenuTabStructure
        Public ModeIndex As Integer
        Public ID As Integer
        Public Text As String
        Public ToolTipText As String
        Public Groups() As MenuGroupStructure
        Sub Initialize()
            ' ModeIndex is reset to 0 together with ID. Note that 0 is none of the MenuModeItem
            ' values, which run from 1 to 3.
            ModeIndex = 0
            ID = 0
            Text = ""
            ToolTipText = ""
            ' Groups gets one default element whose Items array is Nothing. The filled-array
            ' guarantee therefore stops at this level unless each group's own Initialize is called
            ' too.
            ReDim Groups(0)
        End Sub
    End Structure
    ''' <summary>
    ''' Private nested class with two constants, ID -1 and Text "-". Being Private, it is reachable
    ''' only from MenuItemClass and the types nested inside it. The value -1 is below every other ID
    ''' constant in this file, all of which are positive, so it cannot equal a command ID defined
    ''' here.
    ''' </summary>
    Private Class av
        Public Const ID As Integer = -1
        Public Const Text As String = "-"
    End Class
#End Region
#Region "Jobメニューメニューアイテム（大項目・中項目・小項目・子項目）"
    ''' <summary>
    ''' The values 1 to 3 are the same numbers as ID_JOB_0001 to ID_JOB_0003. A bare integer
    ''' therefore cannot tell a mode from an orb-menu command, and the two kinds of ID must be kept
    ''' apart by the context that passes them.
    ''' </summary>
    Public Enum MenuModeItem ' IDは immutable（不変）な値とすること
        InputMode = 1
        DrawMode = 2
        SuryoMode = 3
    End Enum
    ''' <summary>
    ''' Orb-menu constants, in pairs: ID_JOB_n is the numeric command ID and JOB_n the caption
    ''' declared beside it. Const values are copied into the code that uses them when it compiles.
    ''' Changing a value here has no effect on other projects until each one that uses it is
    ''' rebuilt, and this holds for every constants class below.
    ''' </summary>
    Public Class MenuItemJob
        Public Const ID_JOB_0001 As Integer = 1
        Public Const JOB_0001 As String = "ＪＯＢ"
        Public Const ID_JOB_0002 As Integer = 2
        Public Const JOB_0002 As String = "新規作成"
        Public Const ID_JOB_0003 As Integer = 3
        Public Const JOB_0003 As String = "開く"
        Public Const ID_JOB_0004 As Integer = 4
        Public Const JOB_0004 As String = "上書き保存"
        Public Const ID_JOB_0005 As Integer = 5
        Public Const JOB_0005 As String = "名前を付けて保存"
        Public Const ID_JOB_0006 As Integer = 6
        Public Const JOB_0006 As String = "最近使用したＪＯＢ"
        ''' <summary>
        ''' The IDs 101 to 105 form a second block after 1 to 6. The numeric suffix of each name in
        ''' this class equals its value, so names and IDs sort the same way.
        ''' </summary>
        Public Const ID_JOB_0101 As Integer = 101
        Public Const JOB_0101 As String = "通り軸の追加"
        Public Const ID_JOB_0102 As Integer = 102
        Public Const JOB_0102 As String = "差分更新"
        Public Const ID_JOB_0103 As Integer = 103
        Public Const JOB_0103 As String = "システムテーブル管理"
        Public Const ID_JOB_0104 As Integer = 104
        Public Const JOB_0104 As String = "部材表示設定"
        Public Const ID_JOB_0105 As Integer = 105
        Public Const JOB_0105 As String = "環境設定"
        ''' <summary>
        ''' ID_JOB_0009 is declared after the 100s block. Declaration order has no effect on Const
        ''' values; only the assigned numbers matter to lookups.
        ''' </summary>
        Public Const ID_JOB_0009 As Integer = 9
        Public Const JOB_0009 As String = "終了"
        ''' <summary>
        ''' The values 20 and 21 fall between 9 and 101. Sorting the Job IDs numerically puts these
        ''' two before the 101 to 105 block, even though they are declared last.
        ''' </summary>
        Public Const ID_JOB_0020 As Integer = 20
        Public Const JOB_0020 As String = "ARCHICADモデル新規構築"
        Public Const ID_JOB_0021 As Integer = 21
        Public Const JOB_0021 As String = "構造モデル同期"
    End Class
    ''' <summary>
    ''' Help constants in the 800 to 852 range, which no other class in this file uses. A Help ID
    ''' can therefore be told apart from any other command ID here by its value alone.
    ''' </summary>
    Public Class MenuItemHelp
        Public Const ID_Help_0800 As Integer = 800
        Public Const Help_0800 As String = "ヘルプ"
        Public Const ID_Help_0801 As Integer = 801
        Public Const Help_0801 As String = "入力編"
        Public Const ID_Help_0802 As Integer = 802
        Public Const Help_0802 As String = "データ変換編"
        Public Const ID_Help_0803 As Integer = 803
        Public Const Help_0803 As String = "作図・出力編"
        Public Const ID_Help_0804 As Integer = 804
        Public Const Help_0804 As String = "設計数量算出編"
        Public Const ID_Help_0805 As Integer = 805
        Public Const Help_0805 As String = "施工ツール編"
        ''' <summary>
        ''' The Help entries below 800 come in runs: 801 to 805, then 810, then 820 to 822, then 851
        ''' and 852. No constant in this file takes the numbers in the gaps.
        ''' </summary>
        Public Const ID_Help_0810 As Integer = 810
        Public Const Help_0810 As String = "よくある質問(FAQ)編"
        Public Const ID_Help_0820 As Integer = 820
        Public Const Help_0820 As String = "スタートアップガイド"
        Public Const ID_Help_0821 As Integer = 821
        Public Const Help_0821 As String = "操作マニュアル"
        Public Const ID_Help_0822 As Integer = 822
        Public Const Help_0822 As String = "SIRCAD作図設定マニュアル"
        Public Const ID_Help_0851 As Integer = 851
        Public Const Help_0851 As String = "メールサポート"
        Public Const ID_Help_0852 As Integer = 852
        Public Const Help_0852 As String = "システム情報"
    End Class
#End Region
#Region "Inputメニューメニューアイテム（大項目・中項目・小項目・子項目）"
    ''' <summary>
    ''' Input-mode constants. The thousands and hundreds digits loosely mark a section: for example
    ''' 1300 is followed by 1310, 1320 and entries one above each. Several entries break that
    ''' pattern, so the nesting cannot be derived from the numbers alone.
    ''' </summary>
    Public Class MenuItemInput
        Public Const ID_Input_0200 As Integer = 200
        Public Const Input_0200 As String = "インポート／エクスポート"
        Public Const ID_Input_0201 As Integer = 201
        Public Const Input_0201 As String = "変換設定"
        Public Const ID_Input_0210 As Integer = 210
        Public Const Input_0210 As String = "変換共通設定"
        Public Const ID_Input_0211 As Integer = 211
        Public Const Input_0211 As String = "壁の標準配筋"
        Public Const ID_Input_0212 As Integer = 212
        Public Const Input_0212 As String = "床版の標準配筋"
        Public Const ID_Input_0213 As Integer = 213
        Public Const Input_0213 As String = "梁の腹筋（段数+鉄筋径）の標準設定"
        Public Const ID_Input_0300 As Integer = 300
        Public Const Input_0300 As String = "インポート"
        Public Const ID_Input_0301 As Integer = 301
        ''' <summary>
        ''' A caption joined with vbCrLf splits over two lines in controls that honour line breaks.
        ''' The join is a constant expression, which is why Const is allowed. The result holds a
        ''' carriage return and a line feed, so "From" &amp; vbCrLf &amp; "ADAM" is 10 characters
        ''' long (4 + 2 + 4). This matters when comparing or measuring caption text.
        ''' </summary>
        Public Const Input_0301 As String = "From" & vbCrLf & "ADAM"
        Public Const ID_Input_0302 As Integer = 302
        Public Const Input_0302 As String = "From" & vbCrLf & "BRAIN"
        Public Const ID_Input_0303 As Integer = 303
        Public Const Input_0303 As String = "From" & vbCrLf & "BUILDING-3D"
        Public Const ID_Input_0304 As Integer = 304
        Public Const Input_0304 As String = "From" & vbCrLf & "BUILD.一貫Ⅳ＋"
        Public Const ID_Input_0305 As Integer = 305
        Public Const Input_0305 As String = "From" & vbCrLf & "BUILD.一貫Ⅴ"
        Public Const ID_Input_0306 As Integer = 306
        Public Const Input_0306 As String = "From" & vbCrLf & "BUS-6/BUS-5"
        Public Const ID_Input_0307 As Integer = 307
        Public Const Input_0307 As String = "From" & vbCrLf & "SEIN La CREA"
        Public Const ID_Input_0308 As Integer = 308
        Public Const Input_0308 As String = "From" & vbCrLf & "Super Build／SS3"
        Public Const ID_Input_0309 As Integer = 309
        Public Const Input_0309 As String = "From" & vbCrLf & "Super Build／SS7"
        Public Const ID_Input_0310 As Integer = 310
        Public Const Input_0310 As String = "From" & vbCrLf & "ST-Bridge"
        ''' <summary>
        ''' The export entries 401 to 403 reuse the two-line caption pattern of the import entries
        ''' 301 to 310, with "To" on the first line.
        ''' </summary>
        Public Const ID_Input_0400 As Integer = 400
        Public Const Input_0400 As String = "エクスポート"
        Public Const ID_Input_0401 As Integer = 401
        Public Const Input_0401 As String = "To" & vbCrLf & "SNAP"
        Public Const ID_Input_0402 As Integer = 402
        Public Const Input_0402 As String = "To" & vbCrLf & "ST-Bridge"
        Public Const ID_Input_0403 As Integer = 403
        Public Const Input_0403 As String = "To" & vbCrLf & "Tekla Structures"

        ''' <summary>
        ''' The values 150 to 172 are declared after the 400s block. Position in the class has no
        ''' bearing on the values.
        ''' </summary>
        Public Const ID_Input_0150 As Integer = 150
        Public Const Input_0150 As String = "確認"
        Public Const ID_Input_0160 As Integer = 160
        Public Const Input_0160 As String = "モデル確認"
        Public Const ID_Input_0161 As Integer = 161
        Public Const Input_0161 As String = "3D表示"
        ''' <summary>
        ''' ID_Input_0163 is declared before ID_Input_0162. Code that relies on these IDs should
        ''' compare values and not expect declaration order to follow the numbers.
        ''' </summary>
        Public Const ID_Input_0163 As Integer = 163
        Public Const Input_0163 As String = "モデル確認・編集"
        Public Const ID_Input_0162 As Integer = 162
        Public Const Input_0162 As String = "3D編集"
        Public Const ID_Input_0170 As Integer = 170
        Public Const Input_0170 As String = "データ確認"
        Public Const ID_Input_0171 As Integer = 171
        Public Const Input_0171 As String = "定義データ" & vbCrLf & "チェック"
        Public Const ID_Input_0172 As Integer = 172
        Public Const Input_0172 As String = "配置データ" & vbCrLf & "チェック"

        ''' <summary>
        ''' From here the Input IDs use four digits. The value 1000 comes first, followed by runs at
        ''' 1010, 1020, 1030 and 1040.
        ''' </summary>
        Public Const ID_Input_1000 As Integer = 1000
        Public Const Input_1000 As String = "設計条件"
        Public Const ID_Input_1010 As Integer = 1010
        Public Const Input_1010 As String = "標準設定"
        Public Const ID_Input_1011 As Integer = 1011
        Public Const Input_1011 As String = "建物標準設定"
        Public Const ID_Input_1020 As Integer = 1020
        Public Const Input_1020 As String = "コンクリート・鉄筋・鉄骨 使用材料"
        Public Const ID_Input_1021 As Integer = 1021
        Public Const Input_1021 As String = "コンクリート材料"
        Public Const ID_Input_1022 As Integer = 1022
        Public Const Input_1022 As String = "鉄筋材料"
        Public Const ID_Input_1023 As Integer = 1023
        Public Const Input_1023 As String = "高強度鉄筋" & vbCrLf & "使用材料"
        Public Const ID_Input_1024 As Integer = 1024
        Public Const Input_1024 As String = "使用鋼材種"
        Public Const ID_Input_1030 As Integer = 1030
        Public Const Input_1030 As String = "詳細設定"
        Public Const ID_Input_1031 As Integer = 1031
        Public Const Input_1031 As String = "鉄筋継手設定"
        Public Const ID_Input_1032 As Integer = 1032
        Public Const Input_1032 As String = "梁下端筋" & vbCrLf & "定着設定"
        Public Const ID_Input_1033 As Integer = 1033
        Public Const Input_1033 As String = "柱梁フカシ" & vbCrLf & "配筋設定"
        ''' <summary>
        ''' The caption "ツール" appears at 1040, 1130 and 1900. Captions are not unique in this class,
        ''' so any lookup has to go by ID.
        ''' </summary>
        Public Const ID_Input_1040 As Integer = 1040
        Public Const Input_1040 As String = "ツール"
        Public Const ID_Input_1041 As Integer = 1041
        Public Const Input_1041 As String = "高強度鉄筋" & vbCrLf & "一括変換"

        ''' <summary>
        ''' The 1100 block follows the same pattern: run headings at 1110 to 1140, each followed by
        ''' entries one, two and three above it.
        ''' </summary>
        Public Const ID_Input_1100 As Integer = 1100
        Public Const Input_1100 As String = "建物形状"
        Public Const ID_Input_1110 As Integer = 1110
        Public Const Input_1110 As String = "基本形状"
        Public Const ID_Input_1111 As Integer = 1111
        Public Const Input_1111 As String = "建物概要"
        Public Const ID_Input_1112 As Integer = 1112
        Public Const Input_1112 As String = "スパン長"
        Public Const ID_Input_1113 As Integer = 1113
        Public Const Input_1113 As String = "通り軸名"
        Public Const ID_Input_1114 As Integer = 1114
        Public Const Input_1114 As String = "通り軸省略"
        Public Const ID_Input_1120 As Integer = 1120
        Public Const Input_1120 As String = "形状変更"
        Public Const ID_Input_1121 As Integer = 1121
        Public Const Input_1121 As String = "節点移動"
        Public Const ID_Input_1122 As Integer = 1122
        Public Const Input_1122 As String = "ダミーフロア"
        Public Const ID_Input_1123 As Integer = 1123
        Public Const Input_1123 As String = "円弧軸指定"
        Public Const ID_Input_1130 As Integer = 1130
        Public Const Input_1130 As String = "ツール"
        Public Const ID_Input_1131 As Integer = 1131
        Public Const Input_1131 As String = "通り軸編集"
        Public Const ID_Input_1132 As Integer = 1132
        Public Const Input_1132 As String = "形状確認"
        Public Const ID_Input_1133 As Integer = 1133
        Public Const Input_1133 As String = "アイソメ" & vbCrLf & "表示"
        Public Const ID_Input_1140 As Integer = 1140
        Public Const Input_1140 As String = "参照図"
        Public Const ID_Input_1141 As Integer = 1141
        Public Const Input_1141 As String = "参照図登録"

        Public Const ID_Input_1200 As Integer = 1200
        Public Const Input_1200 As String = "部材定義"
        Public Const ID_Input_1210 As Integer = 1210
        Public Const Input_1210 As String = "設定"
        Public Const ID_Input_1211 As Integer = 1211
        Public Const Input_1211 As String = "符号先頭文字列" & vbCrLf & "デフォルト設定"

        ''' <summary>
        ''' In the part-definition block, several captions repeat at two levels: "基礎定義" at 1310 and
        ''' 1311, and "柱定義" at 1320 and 1322. A caption alone cannot identify which of the two
        ''' entries is meant.
        ''' </summary>
        Public Const ID_Input_1300 As Integer = 1300
        Public Const Input_1300 As String = "部材断面"
        Public Const ID_Input_1310 As Integer = 1310
        Public Const Input_1310 As String = "基礎定義"
        Public Const ID_Input_1311 As Integer = 1311
        Public Const Input_1311 As String = "基礎定義"
        Public Const ID_Input_1312 As Integer = 1312
        Public Const Input_1312 As String = "杭定義"
        Public Const ID_Input_1320 As Integer = 1320
        Public Const Input_1320 As String = "柱定義"
        Public Const ID_Input_1321 As Integer = 1321
        Public Const Input_1321 As String = "基礎柱定義"
        Public Const ID_Input_1322 As Integer = 1322
        Public Const Input_1322 As String = "柱定義"
        Public Const ID_Input_1323 As Integer = 1323
        Public Const Input_1323 As String = "間柱定義"
        Public Const ID_Input_1324 As Integer = 1324
        Public Const Input_1324 As String = "根巻定義"
        Public Const ID_Input_1325 As Integer = 1325
        Public Const Input_1325 As String = "ベースプレート定義"
        Public Const ID_Input_1326 As Integer = 1326
        Public Const Input_1326 As String = "既製品柱脚定義"
        Public Const ID_Input_1330 As Integer = 1330
        Public Const Input_1330 As String = "大梁定義"
        Public Const ID_Input_1331 As Integer = 1331
        Public Const Input_1331 As String = "基礎梁定義"
        Public Const ID_Input_1332 As Integer = 1332
        Public Const Input_1332 As String = "片持基礎梁定義"
        Public Const ID_Input_1333 As Integer = 1333
        Public Const Input_1333 As String = "梁定義"
        Public Const ID_Input_1334 As Integer = 1334
        Public Const Input_1334 As String = "片持梁定義"
        Public Const ID_Input_1340 As Integer = 1340
        Public Const Input_1340 As String = "小梁定義"
        Public Const ID_Input_1341 As Integer = 1341
        Public Const Input_1341 As String = "基礎小梁定義"
        Public Const ID_Input_1342 As Integer = 1342
        Public Const Input_1342 As String = "片持基礎小梁定義"
        Public Const ID_Input_1343 As Integer = 1343
        Public Const Input_1343 As String = "小梁定義"
        Public Const ID_Input_1344 As Integer = 1344
        Public Const Input_1344 As String = "片持小梁定義"
        Public Const ID_Input_1345 As Integer = 1345
        Public Const Input_1345 As String = "小梁仕口編集"
        Public Const ID_Input_1346 As Integer = 1346
        Public Const Input_1346 As String = "片持小梁仕口編集"
        ''' <summary>
        ''' The values 1350 and 1351 share the caption "ブレース定義", another heading-and-entry pair with
        ''' identical text.
        ''' </summary>
        Public Const ID_Input_1350 As Integer = 1350
        Public Const Input_1350 As String = "ブレース定義"
        Public Const ID_Input_1351 As Integer = 1351
        Public Const Input_1351 As String = "ブレース定義"
        Public Const ID_Input_1360 As Integer = 1360
        Public Const Input_1360 As String = "壁板定義"
        Public Const ID_Input_1361 As Integer = 1361
        Public Const Input_1361 As String = "一般壁定義"
        Public Const ID_Input_1362 As Integer = 1362
        Public Const Input_1362 As String = "地下壁定義"
        Public Const ID_Input_1363 As Integer = 1363
        Public Const Input_1363 As String = "開口定義"
        Public Const ID_Input_1370 As Integer = 1370
        Public Const Input_1370 As String = "床版定義"
        Public Const ID_Input_1371 As Integer = 1371
        Public Const Input_1371 As String = "一般スラブ定義"
        Public Const ID_Input_1372 As Integer = 1372
        Public Const Input_1372 As String = "中空スラブ定義"
        Public Const ID_Input_1380 As Integer = 1380
        Public Const Input_1380 As String = "複合部材"
        Public Const ID_Input_1381 As Integer = 1381
        Public Const Input_1381 As String = "床組"
        Public Const ID_Input_1382 As Integer = 1382
        Public Const Input_1382 As String = "壁組"
        Public Const ID_Input_1383 As Integer = 1383
        Public Const Input_1383 As String = "垂直" & vbCrLf & "ブレース組"
        Public Const ID_Input_1390 As Integer = 1390
        Public Const Input_1390 As String = "鉄骨継手"
        Public Const ID_Input_1391 As Integer = 1391
        Public Const Input_1391 As String = "柱継手"
        Public Const ID_Input_1392 As Integer = 1392
        Public Const Input_1392 As String = "柱継手定義"
        Public Const ID_Input_1395 As Integer = 1395
        Public Const Input_1395 As String = "梁継手"
        Public Const ID_Input_1396 As Integer = 1396
        Public Const Input_1396 As String = "梁継手定義"
        ''' <summary>
        ''' The values 1570 to 1572 are declared inside the part-definition block, although their
        ''' numbers fall in the 1500 range of the detail-input block. Grouping by number and
        ''' grouping by declaration disagree here. The caption of 1390 is also repeated by 1520.
        ''' </summary>
        Public Const ID_Input_1570 As Integer = 1570
        Public Const Input_1570 As String = "鉄骨仕口"
        Public Const ID_Input_1571 As Integer = 1571
        Public Const Input_1571 As String = "小梁仕口"
        Public Const ID_Input_1572 As Integer = 1572
        Public Const Input_1572 As String = "小梁仕口定義"

        ''' <summary>
        ''' The 1400 block holds three placement entries, 1411 to 1413, each with a two-line
        ''' caption.
        ''' </summary>
        Public Const ID_Input_1400 As Integer = 1400
        Public Const Input_1400 As String = "部材配置"
        Public Const ID_Input_1410 As Integer = 1410
        Public Const Input_1410 As String = "配置"
        Public Const ID_Input_1411 As Integer = 1411
        Public Const Input_1411 As String = "伏図形式" & vbCrLf & "配置"
        Public Const ID_Input_1412 As Integer = 1412
        Public Const Input_1412 As String = "Yフレーム" & vbCrLf & "立面配置"
        Public Const ID_Input_1413 As Integer = 1413
        Public Const Input_1413 As String = "Xフレーム" & vbCrLf & "立面配置"

        Public Const ID_Input_1500 As Integer = 1500
        Public Const Input_1500 As String = "詳細入力"
        Public Const ID_Input_1510 As Integer = 1510
        Public Const Input_1510 As String = "符号変更"
        Public Const ID_Input_1511 As Integer = 1511
        Public Const Input_1511 As String = "部材符号名" & vbCrLf & "一括変更"
        Public Const ID_Input_1520 As Integer = 1520
        Public Const Input_1520 As String = "鉄骨継手"
        Public Const ID_Input_1530 As Integer = 1530
        Public Const Input_1530 As String = "柱継手"
        Public Const ID_Input_1531 As Integer = 1531
        Public Const Input_1531 As String = "柱継手計算書"
        Public Const ID_Input_1532 As Integer = 1532
        Public Const Input_1532 As String = "柱継手作成"
        Public Const ID_Input_1533 As Integer = 1533
        Public Const Input_1533 As String = "柱継手編集"
        Public Const ID_Input_1540 As Integer = 1540
        Public Const Input_1540 As String = "梁継手"
        Public Const ID_Input_1541 As Integer = 1541
        Public Const Input_1541 As String = "梁継手計算書"
        Public Const ID_Input_1542 As Integer = 1542
        Public Const Input_1542 As String = "梁継手作成"
        Public Const ID_Input_1543 As Integer = 1543
        Public Const Input_1543 As String = "梁継手編集"
        ''' <summary>
        ''' The values 1523 and 1524 are declared after 1543, out of numeric order, and 1552 comes
        ''' after 1562. A table built from these IDs must sort by value if order matters.
        ''' </summary>
        Public Const ID_Input_1523 As Integer = 1523
        Public Const Input_1523 As String = "垂直ブレース組" & vbCrLf & "継手ボルト設定"
        Public Const ID_Input_1524 As Integer = 1524
        Public Const Input_1524 As String = "高力ボルトの" & vbCrLf & "許容応力度設定"
        Public Const ID_Input_1550 As Integer = 1550
        Public Const Input_1550 As String = "接合部（水平スチフナなど）"
        Public Const ID_Input_1560 As Integer = 1560
        Public Const Input_1560 As String = "柱梁接合部"
        Public Const ID_Input_1561 As Integer = 1561
        Public Const Input_1561 As String = "基本設定"
        Public Const ID_Input_1562 As Integer = 1562
        Public Const Input_1562 As String = "配置設定"
        Public Const ID_Input_1552 As Integer = 1552
        Public Const Input_1552 As String = "仕口部" & vbCrLf & "帯筋計算"

        ''' <summary>
        ''' Design tables: the headings 1610, 1620 and 1630 are each followed by entries numbered
        ''' one and two above them.
        ''' </summary>
        Public Const ID_Input_1600 As Integer = 1600
        Public Const Input_1600 As String = "設計テーブル"
        Public Const ID_Input_1610 As Integer = 1610
        Public Const Input_1610 As String = "鋼材テーブル"
        Public Const ID_Input_1611 As Integer = 1611
        Public Const Input_1611 As String = "ロールＨ" & vbCrLf & "テーブル"
        Public Const ID_Input_1612 As Integer = 1612
        Public Const Input_1612 As String = "標準ＢＨ" & vbCrLf & "テーブル"
        Public Const ID_Input_1620 As Integer = 1620
        Public Const Input_1620 As String = "材料テーブル"
        Public Const ID_Input_1621 As Integer = 1621
        Public Const Input_1621 As String = "標準コンクリート材料" & vbCrLf & "テーブル"
        Public Const ID_Input_1622 As Integer = 1622
        Public Const Input_1622 As String = "標準鉄筋材料" & vbCrLf & "テーブル"
        Public Const ID_Input_1630 As Integer = 1630
        Public Const Input_1630 As String = "鉄筋テーブル"
        Public Const ID_Input_1631 As Integer = 1631
        Public Const Input_1631 As String = "鉄筋の" & vbCrLf & "継手長・定着長"
        Public Const ID_Input_1632 As Integer = 1632
        Public Const Input_1632 As String = "機械式鉄筋" & vbCrLf & "定着形状"

        ''' <summary>
        ''' The value 1710 repeats the caption of 1700, "データ連携", so the heading and its first run
        ''' share their text.
        ''' </summary>
        Public Const ID_Input_1700 As Integer = 1700
        Public Const Input_1700 As String = "データ連携"
        Public Const ID_Input_1710 As Integer = 1710
        Public Const Input_1710 As String = "データ連携"
        Public Const ID_Input_1711 As Integer = 1711
        Public Const Input_1711 As String = "BI For ARCHIAD 連携"
        Public Const ID_Input_1712 As Integer = 1712
        Public Const Input_1712 As String = "From CEDXM" & vbCrLf & "（BI連携）"
        Public Const ID_Input_1713 As Integer = 1713
        Public Const Input_1713 As String = "AI Structure" & vbCrLf & "インポート"
        Public Const ID_Input_1714 As Integer = 1714
        Public Const Input_1714 As String = "AI Structure" & vbCrLf & "エクスポート"

        ''' <summary>
        ''' A short block: 1800 leads to 1810 and then 1811, one entry per level.
        ''' </summary>
        Public Const ID_Input_1800 As Integer = 1800
        Public Const Input_1800 As String = "建物モデル関係テーブル"
        Public Const ID_Input_1810 As Integer = 1810
        Public Const Input_1810 As String = "システムテーブル"
        Public Const ID_Input_1811 As Integer = 1811
        Public Const Input_1811 As String = "建物モデル関係管理"

        ''' <summary>
        ''' The caption of 1900 matches 1040 and 1130, as noted above. The numbers 1910 and 1911
        ''' follow the usual pattern.
        ''' </summary>
        Public Const ID_Input_1900 As Integer = 1900
        Public Const Input_1900 As String = "ツール"
        Public Const ID_Input_1910 As Integer = 1910
        Public Const Input_1910 As String = "旧データ変換"
        Public Const ID_Input_1911 As Integer = 1911
        Public Const Input_1911 As String = "継手位置寸法"

        ''' <summary>
        ''' The values 4000 and 4001 share the caption "２次部材検討". 4002 and 4011 to 4014 complete the
        ''' block.
        ''' </summary>
        Public Const ID_Input_4000 As Integer = 4000
        Public Const Input_4000 As String = "２次部材検討"
        Public Const ID_Input_4001 As Integer = 4001
        Public Const Input_4001 As String = "２次部材検討"
        Public Const ID_Input_4002 As Integer = 4002
        Public Const Input_4002 As String = "検討条件"
        Public Const ID_Input_4011 As Integer = 4011
        Public Const Input_4011 As String = "積載荷重定義"
        Public Const ID_Input_4012 As Integer = 4012
        Public Const Input_4012 As String = "結果確認"
        Public Const ID_Input_4013 As Integer = 4013
        Public Const Input_4013 As String = "計算条件"
        Public Const ID_Input_4014 As Integer = 4014
        Public Const Input_4014 As String = "連梁ルール"
    End Class
#End Region
#Region "Drawメニューメニューアイテム（大項目・中項目・小項目・子項目）"
    ''' <summary>
    ''' Drawing-mode constants, all between 2000 and 2806, each an ID_Sakuzu_n and Sakuzu_n pair.
    ''' Captions repeat across runs: "作図設定" appears at 2100 and 2600, and "図面" at 2010 and 2300.
    ''' </summary>
    Public Class MenuItemDraw
        Public Const ID_Sakuzu_2000 As Integer = 2000
        Public Const Sakuzu_2000 As String = "作図"
        Public Const ID_Sakuzu_2010 As Integer = 2010
        Public Const Sakuzu_2010 As String = "図面"
        Public Const ID_Sakuzu_2011 As Integer = 2011
        Public Const Sakuzu_2011 As String = "自動作図"
        Public Const ID_Sakuzu_2020 As Integer = 2020
        Public Const Sakuzu_2020 As String = "表"
        Public Const ID_Sakuzu_2021 As Integer = 2021
        Public Const Sakuzu_2021 As String = "文字リスト" & vbCrLf & "表作成"

        ''' <summary>
        ''' Drawing settings. 2130 and 2140 are each followed by their own runs, 2131 to 2133 and
        ''' 2141 to 2142. 2160 is followed by 2161 and 2162.
        ''' </summary>
        Public Const ID_Sakuzu_2100 As Integer = 2100
        Public Const Sakuzu_2100 As String = "作図設定"
        Public Const ID_Sakuzu_2110 As Integer = 2110
        Public Const Sakuzu_2110 As String = "共通設定"
        Public Const ID_Sakuzu_2120 As Integer = 2120
        Public Const Sakuzu_2120 As String = "文字設定"
        Public Const ID_Sakuzu_2130 As Integer = 2130
        Public Const Sakuzu_2130 As String = "鉄筋表示設定"
        Public Const ID_Sakuzu_2131 As Integer = 2131
        Public Const Sakuzu_2131 As String = "鉄筋マーク設定"
        Public Const ID_Sakuzu_2132 As Integer = 2132
        Public Const Sakuzu_2132 As String = "せん断補強筋表示設定"
        Public Const ID_Sakuzu_2133 As Integer = 2133
        Public Const Sakuzu_2133 As String = "帯筋・肋筋の角削除設定"
        Public Const ID_Sakuzu_2140 As Integer = 2140
        Public Const Sakuzu_2140 As String = "鉄骨表示設定"
        Public Const ID_Sakuzu_2141 As Integer = 2141
        Public Const Sakuzu_2141 As String = "鉄骨鋼材マーク設定"
        Public Const ID_Sakuzu_2142 As Integer = 2142
        Public Const Sakuzu_2142 As String = "鉄骨フランジ・ウェブ厚表示設定"
        Public Const ID_Sakuzu_2150 As Integer = 2150
        Public Const Sakuzu_2150 As String = "システム設定"
        Public Const ID_Sakuzu_2160 As Integer = 2160
        Public Const Sakuzu_2160 As String = "用紙設定"
        Public Const ID_Sakuzu_2161 As Integer = 2161
        Public Const Sakuzu_2161 As String = "用紙サイズ"
        Public Const ID_Sakuzu_2162 As Integer = 2162
        Public Const Sakuzu_2162 As String = "用紙枠"
        ''' <summary>
        ''' The value 2220 repeats the caption "共通設定" already used by 2110.
        ''' </summary>
        Public Const ID_Sakuzu_2200 As Integer = 2200
        Public Const Sakuzu_2200 As String = "図面設定"
        Public Const ID_Sakuzu_2210 As Integer = 2210
        Public Const Sakuzu_2210 As String = "共通"
        Public Const ID_Sakuzu_2220 As Integer = 2220
        Public Const Sakuzu_2220 As String = "共通設定"
        Public Const ID_Sakuzu_2221 As Integer = 2221
        Public Const Sakuzu_2221 As String = "共通事項"
        Public Const ID_Sakuzu_2222 As Integer = 2222
        Public Const Sakuzu_2222 As String = "通り軸表示設定"

        ''' <summary>
        ''' 2300 is followed by runs at 2310, 2320, 2330, 2360 and 2390. The entries of each run are
        ''' numbered upward from one above its heading.
        ''' </summary>
        Public Const ID_Sakuzu_2300 As Integer = 2300
        Public Const Sakuzu_2300 As String = "図面"
        Public Const ID_Sakuzu_2310 As Integer = 2310
        Public Const Sakuzu_2310 As String = "伏図設定"
        Public Const ID_Sakuzu_2311 As Integer = 2311
        Public Const Sakuzu_2311 As String = "基礎伏図設定"
        Public Const ID_Sakuzu_2312 As Integer = 2312
        Public Const Sakuzu_2312 As String = "一般階伏図設定"
        Public Const ID_Sakuzu_2313 As Integer = 2313
        Public Const Sakuzu_2313 As String = "杭伏図設定"
        Public Const ID_Sakuzu_2314 As Integer = 2314
        Public Const Sakuzu_2314 As String = "伏図形式柱リスト設定"
        Public Const ID_Sakuzu_2315 As Integer = 2315
        Public Const Sakuzu_2315 As String = "柱芯関係図設定"
        Public Const ID_Sakuzu_2316 As Integer = 2316
        Public Const Sakuzu_2316 As String = "アンカープラン設定"
        Public Const ID_Sakuzu_2320 As Integer = 2320
        Public Const Sakuzu_2320 As String = "軸組図設定"
        Public Const ID_Sakuzu_2321 As Integer = 2321
        Public Const Sakuzu_2321 As String = "軸組図設定"
        Public Const ID_Sakuzu_2322 As Integer = 2322
        Public Const Sakuzu_2322 As String = "RC架構詳細図設定"
        Public Const ID_Sakuzu_2323 As Integer = 2323
        Public Const Sakuzu_2323 As String = "S架構詳細図設定"
        Public Const ID_Sakuzu_2330 As Integer = 2330
        Public Const Sakuzu_2330 As String = "断面リスト設定"
        Public Const ID_Sakuzu_2331 As Integer = 2331
        Public Const Sakuzu_2331 As String = "基礎断面リスト設定"
        Public Const ID_Sakuzu_2332 As Integer = 2332
        Public Const Sakuzu_2332 As String = "杭断面リスト設定"
        Public Const ID_Sakuzu_2333 As Integer = 2333
        Public Const Sakuzu_2333 As String = "基礎梁断面リスト設定"
        Public Const ID_Sakuzu_2334 As Integer = 2334
        Public Const Sakuzu_2334 As String = "片持基礎梁断面リスト設定"
        Public Const ID_Sakuzu_2335 As Integer = 2335
        Public Const Sakuzu_2335 As String = "大梁断面リスト設定"
        Public Const ID_Sakuzu_2336 As Integer = 2336
        Public Const Sakuzu_2336 As String = "片持梁断面リスト設定"
        Public Const ID_Sakuzu_2337 As Integer = 2337
        Public Const Sakuzu_2337 As String = "基礎小梁断面リスト設定"
        Public Const ID_Sakuzu_2338 As Integer = 2338
        Public Const Sakuzu_2338 As String = "片持基礎小梁断面リスト設定"
        Public Const ID_Sakuzu_2339 As Integer = 2339
        Public Const Sakuzu_2339 As String = "小梁断面リスト設定"
        Public Const ID_Sakuzu_2340 As Integer = 2340
        Public Const Sakuzu_2340 As String = "片持小梁断面リスト設定"
        Public Const ID_Sakuzu_2341 As Integer = 2341
        Public Const Sakuzu_2341 As String = "基礎柱断面リスト設定"
        Public Const ID_Sakuzu_2342 As Integer = 2342
        Public Const Sakuzu_2342 As String = "柱断面リスト設定"
        Public Const ID_Sakuzu_2343 As Integer = 2343
        Public Const Sakuzu_2343 As String = "間柱断面リスト設定"
        Public Const ID_Sakuzu_2344 As Integer = 2344
        Public Const Sakuzu_2344 As String = "一般壁断面リスト設定"
        Public Const ID_Sakuzu_2345 As Integer = 2345
        Public Const Sakuzu_2345 As String = "地下外壁断面リスト設定"
        Public Const ID_Sakuzu_2346 As Integer = 2346
        Public Const Sakuzu_2346 As String = "ブレース断面リスト設定"
        Public Const ID_Sakuzu_2347 As Integer = 2347
        Public Const Sakuzu_2347 As String = "垂直ブレース組断面リスト設定"
        Public Const ID_Sakuzu_2348 As Integer = 2348
        Public Const Sakuzu_2348 As String = "柱継手断面リスト設定"
        Public Const ID_Sakuzu_2349 As Integer = 2349
        Public Const Sakuzu_2349 As String = "梁継手断面リスト設定"
        ''' <summary>
        ''' The section-list run 2331 to 2349 has 19 entries. No constant here uses 2350 to 2359,
        ''' and the text-list run starts at 2360.
        ''' </summary>
        Public Const ID_Sakuzu_2360 As Integer = 2360
        Public Const Sakuzu_2360 As String = "文字リスト設定"
        Public Const ID_Sakuzu_2361 As Integer = 2361
        Public Const Sakuzu_2361 As String = "S柱文字リスト設定"
        Public Const ID_Sakuzu_2362 As Integer = 2362
        Public Const Sakuzu_2362 As String = "S間柱文字リスト設定"
        Public Const ID_Sakuzu_2363 As Integer = 2363
        Public Const Sakuzu_2363 As String = "S梁文字リスト設定"
        Public Const ID_Sakuzu_2364 As Integer = 2364
        Public Const Sakuzu_2364 As String = "S片持梁文字リスト設定"
        Public Const ID_Sakuzu_2365 As Integer = 2365
        Public Const Sakuzu_2365 As String = "S小梁文字リスト設定"
        Public Const ID_Sakuzu_2366 As Integer = 2366
        Public Const Sakuzu_2366 As String = "S片持小梁文字リスト設定"
        Public Const ID_Sakuzu_2367 As Integer = 2367
        Public Const Sakuzu_2367 As String = "柱継手文字リスト設定"
        Public Const ID_Sakuzu_2368 As Integer = 2368
        Public Const Sakuzu_2368 As String = "梁継手文字リスト設定"
        Public Const ID_Sakuzu_2369 As Integer = 2369
        Public Const Sakuzu_2369 As String = "スラブ文字リスト設定"
        Public Const ID_Sakuzu_2370 As Integer = 2370
        Public Const Sakuzu_2370 As String = "一般壁文字リスト設定"
        Public Const ID_Sakuzu_2371 As Integer = 2371
        Public Const Sakuzu_2371 As String = "地下外壁文字リスト設定"
        Public Const ID_Sakuzu_2372 As Integer = 2372
        Public Const Sakuzu_2372 As String = "ブレース文字リスト設定"
        Public Const ID_Sakuzu_2373 As Integer = 2373
        Public Const Sakuzu_2373 As String = "垂直ブレース組文字リスト設定"
        Public Const ID_Sakuzu_2374 As Integer = 2374
        Public Const Sakuzu_2374 As String = "S小梁仕口文字リスト設定"
        Public Const ID_Sakuzu_2375 As Integer = 2375
        Public Const Sakuzu_2375 As String = "S片持小梁仕口文字リスト設定"
        Public Const ID_Sakuzu_2376 As Integer = 2376
        Public Const Sakuzu_2376 As String = "杭文字リスト設定"
        Public Const ID_Sakuzu_2377 As Integer = 2377
        Public Const Sakuzu_2377 As String = "杭集計表文字リスト設定"
        ''' <summary>
        ''' The values 2390 and 2391 share the caption "躯体図設定".
        ''' </summary>
        Public Const ID_Sakuzu_2390 As Integer = 2390
        Public Const Sakuzu_2390 As String = "躯体図設定"
        Public Const ID_Sakuzu_2391 As Integer = 2391
        Public Const Sakuzu_2391 As String = "躯体図設定"
        Public Const ID_Sakuzu_2392 As Integer = 2392
        Public Const Sakuzu_2392 As String = "鉄骨伏図設定"
        Public Const ID_Sakuzu_2393 As Integer = 2393
        Public Const Sakuzu_2393 As String = "躯体基礎断面図設定"
        Public Const ID_Sakuzu_2394 As Integer = 2394
        Public Const Sakuzu_2394 As String = "躯体断面図設定"
        Public Const ID_Sakuzu_2395 As Integer = 2395
        Public Const Sakuzu_2395 As String = "鉄骨軸組図設定"
        Public Const ID_Sakuzu_2396 As Integer = 2396
        Public Const Sakuzu_2396 As String = "躯体図タグ設定"

        ''' <summary>
        ''' Output entries. 2521 and 2531 to 2533 use two-line captions, so each of those strings
        ''' contains a CR LF pair.
        ''' </summary>
        Public Const ID_Sakuzu_2500 As Integer = 2500
        Public Const Sakuzu_2500 As String = "出力"
        Public Const ID_Sakuzu_2510 As Integer = 2510
        Public Const Sakuzu_2510 As String = "出力設定"
        Public Const ID_Sakuzu_2511 As Integer = 2511
        Public Const Sakuzu_2511 As String = "レイヤー設定"
        Public Const ID_Sakuzu_2520 As Integer = 2520
        Public Const Sakuzu_2520 As String = "図面出力"
        Public Const ID_Sakuzu_2521 As Integer = 2521
        Public Const Sakuzu_2521 As String = "プリンタ／" & vbCrLf & "プロッター出力"
        Public Const ID_Sakuzu_2530 As Integer = 2530
        Public Const Sakuzu_2530 As String = "CAD変換"
        Public Const ID_Sakuzu_2531 As Integer = 2531
        Public Const Sakuzu_2531 As String = "DXF" & vbCrLf & "変換"
        Public Const ID_Sakuzu_2532 As Integer = 2532
        Public Const Sakuzu_2532 As String = "DRA-CAD" & vbCrLf & "変換"
        Public Const ID_Sakuzu_2533 As Integer = 2533
        Public Const Sakuzu_2533 As String = "Jw_cad" & vbCrLf & "変換"

        ''' <summary>
        ''' The values 2001 and 2002 are declared after the 2500s. The caption of 2001, "リスト図確認", is
        ''' the same as that of 2700.
        ''' </summary>
        Public Const ID_Sakuzu_2001 As Integer = 2001
        Public Const Sakuzu_2001 As String = "リスト図確認"
        Public Const ID_Sakuzu_2002 As Integer = 2002
        Public Const Sakuzu_2002 As String = "構造図作図"

        ''' <summary>
        ''' The 2600 run reuses captions from the 2100 run: 2100/2600, 2120/2601, 2131/2602 and
        ''' 2160/2604 carry identical text. Two IDs can therefore show the same label.
        ''' </summary>
        Public Const ID_Sakuzu_2600 As Integer = 2600
        Public Const Sakuzu_2600 As String = "作図設定"
        Public Const ID_Sakuzu_2601 As Integer = 2601
        Public Const Sakuzu_2601 As String = "文字設定"
        Public Const ID_Sakuzu_2602 As Integer = 2602
        Public Const Sakuzu_2602 As String = "鉄筋マーク設定"
        Public Const ID_Sakuzu_2603 As Integer = 2603
        Public Const Sakuzu_2603 As String = "図面設定"
        Public Const ID_Sakuzu_2604 As Integer = 2604
        Public Const Sakuzu_2604 As String = "用紙設定"
        Public Const ID_Sakuzu_2605 As Integer = 2605
        Public Const Sakuzu_2605 As String = "リスト図設定"
        Public Const ID_Sakuzu_2606 As Integer = 2606
        Public Const Sakuzu_2606 As String = "文字リスト設定"
        Public Const ID_Sakuzu_2607 As Integer = 2607
        Public Const Sakuzu_2607 As String = "断面リスト作図設定"
        Public Const ID_Sakuzu_2608 As Integer = 2608
        Public Const Sakuzu_2608 As String = "符号別リスト幅設定"
        Public Const ID_Sakuzu_2609 As Integer = 2609
        Public Const Sakuzu_2609 As String = "文字リスト作図設定"
        Public Const ID_Sakuzu_2610 As Integer = 2610
        Public Const Sakuzu_2610 As String = "梁符号別階別スラブ・肋筋かぶり厚設定"
        Public Const ID_Sakuzu_2611 As Integer = 2611
        Public Const Sakuzu_2611 As String = "作図設定管理"

        ''' <summary>
        ''' A heading with a single entry, 2621.
        ''' </summary>
        Public Const ID_Sakuzu_2620 As Integer = 2620
        Public Const Sakuzu_2620 As String = "構造図設定"
        Public Const ID_Sakuzu_2621 As Integer = 2621
        Public Const Sakuzu_2621 As String = "構造図作図設定"

        ''' <summary>
        ''' The "施工図設定" group uses the same layout as 2620: a heading followed by its entries.
        ''' </summary>
        Public Const ID_Sakuzu_2640 As Integer = 2640
        Public Const Sakuzu_2640 As String = "施工図設定"
        Public Const ID_Sakuzu_2641 As Integer = 2641
        Public Const Sakuzu_2641 As String = "施工図作図設定"
        Public Const ID_Sakuzu_2642 As Integer = 2643
        Public Const Sakuzu_2642 As String = "施工図タグ設定"

        Public Const ID_Sakuzu_2699 As Integer = 2699
        Public Const Sakuzu_2699 As String = "システムテーブル"
        ''' <summary>
        ''' List-drawing checks from 2700 to 2771. Several run headings repeat the caption of one of
        ''' their own entries: 2710 and 2711, 2720 and 2722, 2730 and 2733, 2740 and 2743, and 2750
        ''' and 2751.
        ''' </summary>
        Public Const ID_Sakuzu_2700 As Integer = 2700
        Public Const Sakuzu_2700 As String = "リスト図確認"
        Public Const ID_Sakuzu_2710 As Integer = 2710
        Public Const Sakuzu_2710 As String = "基礎リスト"
        Public Const ID_Sakuzu_2711 As Integer = 2711
        Public Const Sakuzu_2711 As String = "基礎リスト"
        Public Const ID_Sakuzu_2712 As Integer = 2712
        Public Const Sakuzu_2712 As String = "杭リスト"
        Public Const ID_Sakuzu_2720 As Integer = 2720
        Public Const Sakuzu_2720 As String = "柱リスト"
        Public Const ID_Sakuzu_2721 As Integer = 2721
        Public Const Sakuzu_2721 As String = "基礎柱リスト"
        Public Const ID_Sakuzu_2722 As Integer = 2722
        Public Const Sakuzu_2722 As String = "柱リスト"
        Public Const ID_Sakuzu_2723 As Integer = 2723
        Public Const Sakuzu_2723 As String = "間柱リスト"
        Public Const ID_Sakuzu_2730 As Integer = 2730
        Public Const Sakuzu_2730 As String = "大梁リスト"
        Public Const ID_Sakuzu_2731 As Integer = 2731
        Public Const Sakuzu_2731 As String = "基礎梁リスト"
        Public Const ID_Sakuzu_2732 As Integer = 2732
        Public Const Sakuzu_2732 As String = "片持基礎梁リスト"
        Public Const ID_Sakuzu_2733 As Integer = 2733
        Public Const Sakuzu_2733 As String = "大梁リスト"
        Public Const ID_Sakuzu_2734 As Integer = 2734
        Public Const Sakuzu_2734 As String = "片持梁リスト"
        Public Const ID_Sakuzu_2740 As Integer = 2740
        Public Const Sakuzu_2740 As String = "小梁リスト"
        Public Const ID_Sakuzu_2741 As Integer = 2741
        Public Const Sakuzu_2741 As String = "基礎小梁リスト"
        Public Const ID_Sakuzu_2742 As Integer = 2742
        Public Const Sakuzu_2742 As String = "片持基礎小梁リスト"
        Public Const ID_Sakuzu_2743 As Integer = 2743
        Public Const Sakuzu_2743 As String = "小梁リスト"
        Public Const ID_Sakuzu_2744 As Integer = 2744
        Public Const Sakuzu_2744 As String = "片持小梁リスト"
        Public Const ID_Sakuzu_2750 As Integer = 2750
        Public Const Sakuzu_2750 As String = "ブレースリスト"
        Public Const ID_Sakuzu_2751 As Integer = 2751
        Public Const Sakuzu_2751 As String = "ブレースリスト"
        Public Const ID_Sakuzu_2760 As Integer = 2760
        Public Const Sakuzu_2760 As String = "壁リスト"
        Public Const ID_Sakuzu_2761 As Integer = 2761
        Public Const Sakuzu_2761 As String = "一般壁リスト"
        Public Const ID_Sakuzu_2762 As Integer = 2762
        Public Const Sakuzu_2762 As String = "地下壁リスト"
        Public Const ID_Sakuzu_2770 As Integer = 2770
        Public Const Sakuzu_2770 As String = "床リスト"
        Public Const ID_Sakuzu_2771 As Integer = 2771
        Public Const Sakuzu_2771 As String = "一般スラブリスト"

        ''' <summary>
        ''' The values 2400 to 2403 are declared after the 2700s. Numerically they sit just before
        ''' 2450, which is declared near the end of the class.
        ''' </summary>
        Public Const ID_Sakuzu_2400 As Integer = 2400
        Public Const Sakuzu_2400 As String = "構造図作成・CAD出力"
        Public Const ID_Sakuzu_2401 As Integer = 2401
        Public Const Sakuzu_2401 As String = "リスト図"
        Public Const ID_Sakuzu_2402 As Integer = 2402
        Public Const Sakuzu_2402 As String = "構造図"
        Public Const ID_Sakuzu_2403 As Integer = 2403
        Public Const Sakuzu_2403 As String = "施工図"

        ''' <summary>
        ''' The caption of 2800, "出力設定", is the same as that of 2510. Its entries run from 2801 to
        ''' 2806.
        ''' </summary>
        Public Const ID_Sakuzu_2800 As Integer = 2800
        Public Const Sakuzu_2800 As String = "出力設定"
        Public Const ID_Sakuzu_2801 As Integer = 2801
        Public Const Sakuzu_2801 As String = "DXF出力設定"
        Public Const ID_Sakuzu_2802 As Integer = 2802
        Public Const Sakuzu_2802 As String = "CAD出力設定"
        Public Const ID_Sakuzu_2803 As Integer = 2803
        Public Const Sakuzu_2803 As String = "DRA-CAD出力設定"
        Public Const ID_Sakuzu_2804 As Integer = 2804
        Public Const Sakuzu_2804 As String = "Jw_cad出力設定"
        Public Const ID_Sakuzu_2805 As Integer = 2805
        Public Const Sakuzu_2805 As String = "AutoCAD出力設定"
        Public Const ID_Sakuzu_2806 As Integer = 2806
        Public Const Sakuzu_2806 As String = "DXF⇒DWG変換設定"

        ''' <summary>
        ''' The last Draw block, 2450 to 2453. It is declared at the end of the class, though
        ''' numerically it lies between 2403 and 2500.
        ''' </summary>
        Public Const ID_Sakuzu_2450 As Integer = 2450
        Public Const Sakuzu_2450 As String = "用紙枠・標準図登録"
        Public Const ID_Sakuzu_2451 As Integer = 2451
        Public Const Sakuzu_2451 As String = "分類名登録"
        Public Const ID_Sakuzu_2452 As Integer = 2452
        Public Const Sakuzu_2452 As String = "図面登録"
        Public Const ID_Sakuzu_2453 As Integer = 2453
        Public Const Sakuzu_2453 As String = "テンプレート登録"
    End Class
#End Region
#Region "数量メニューメニューアイテム（大項目・中項目・小項目・子項目）"
    ''' <summary>
    ''' Quantity-mode constants, all between 3000 and 3605, a range no other class here uses.
    ''' </summary>
    Public Class MenuItemSuryo
        Public Const ID_Suryo_3000 As Integer = 3000
        Public Const Suryo_3000 As String = "設計数量算出"
        Public Const ID_Suryo_3100 As Integer = 3100
        Public Const Suryo_3100 As String = "個別数量入力"
        Public Const ID_Suryo_3101 As Integer = 3101
        Public Const Suryo_3101 As String = "RC" & vbCrLf & "個別数量入力"
        Public Const ID_Suryo_3102 As Integer = 3102
        Public Const Suryo_3102 As String = "S" & vbCrLf & "個別数量入力"
        Public Const ID_Suryo_3200 As Integer = 3200
        Public Const Suryo_3200 As String = "工区"
        Public Const ID_Suryo_3201 As Integer = 3201
        Public Const Suryo_3201 As String = "工区設定"
        ''' <summary>
        ''' The captions of 3301 to 3303 are two-line. The caption of 3300, "数量算出", also appears at
        ''' 3501, another repeat that makes lookups by caption ambiguous.
        ''' </summary>
        Public Const ID_Suryo_3300 As Integer = 3300
        Public Const Suryo_3300 As String = "数量算出"
        Public Const ID_Suryo_3301 As Integer = 3301
        Public Const Suryo_3301 As String = "コンクリート・型枠" & vbCrLf & "算出"
        Public Const ID_Suryo_3302 As Integer = 3302
        Public Const Suryo_3302 As String = "鉄筋" & vbCrLf & "算出"
        Public Const ID_Suryo_3303 As Integer = 3303
        Public Const Suryo_3303 As String = "鉄骨" & vbCrLf & "算出"
        Public Const ID_Suryo_3400 As Integer = 3400
        Public Const Suryo_3400 As String = "集計"
        Public Const ID_Suryo_3401 As Integer = 3401
        Public Const Suryo_3401 As String = "躯体数量表"
        Public Const ID_Suryo_3402 As Integer = 3402
        Public Const Suryo_3402 As String = "各種集計表"

        ''' <summary>
        ''' 3600 is followed by five entries, 3601 to 3605, the longest run in this class.
        ''' </summary>
        Public Const ID_Suryo_3500 As Integer = 3500
        Public Const Suryo_3500 As String = "算出"
        Public Const ID_Suryo_3501 As Integer = 3501
        Public Const Suryo_3501 As String = "数量算出"
        Public Const ID_Suryo_3600 As Integer = 3600
        Public Const Suryo_3600 As String = "数量表"
        Public Const ID_Suryo_3601 As Integer = 3601
        Public Const Suryo_3601 As String = "数量根拠表"
        Public Const ID_Suryo_3602 As Integer = 3602
        Public Const Suryo_3602 As String = "数量集計表"
        Public Const ID_Suryo_3603 As Integer = 3603
        Public Const Suryo_3603 As String = "数量根拠選択"
        Public Const ID_Suryo_3604 As Integer = 3604
        Public Const Suryo_3604 As String = "数量集計設定"
        Public Const ID_Suryo_3605 As Integer = 3605
        Public Const Suryo_3605 As String = "数量集計選択"
    End Class
#End Region
#Region "配置・追加・編集メニューメニューアイテム（大項目・中項目・小項目・子項目）"
    ''' <summary>
    ''' Arrangement constants, mostly five-digit IDs from 10000 upward that no other class uses; the
    ''' exception is the 4002 to 4054 block at the end. The values 10002 to 10005 are each declared
    ''' before a run with far higher numbers, for example 10003 before 10400 and 10500.
    ''' </summary>
    Public Class MenuItemArrange
        Public Const ID_Arr_10000 As Integer = 10000
        Public Const Arr_10000 As String = "配置"
        Public Const ID_Arr_10002 As Integer = 10002
        Public Const Arr_10002 As String = "部材編集"
        ''' <summary>
        ''' Each selection entry ends in 1 and, where it exists, its new-placement counterpart ends
        ''' in 0 for the same kind of part: 10210 matches 10211 and 10230 matches 10231. A selection
        ''' ID is therefore one more than the placement ID. 10261, 10311 and a few others have no
        ''' such pair.
        ''' </summary>
        Public Const ID_Arr_10201 As Integer = 10201
        Public Const Arr_10201 As String = "部材選択"
        ''' <summary>
        ''' The value 10299 is declared first in the selection run but is the highest number in the
        ''' 10200s.
        ''' </summary>
        Public Const ID_Arr_10299 As Integer = 10299
        Public Const Arr_10299 As String = "全選択"
        Public Const ID_Arr_10211 As Integer = 10211
        Public Const Arr_10211 As String = "基礎"
        Public Const ID_Arr_10221 As Integer = 10221
        Public Const Arr_10221 As String = "基礎柱"
        Public Const ID_Arr_10231 As Integer = 10231
        Public Const Arr_10231 As String = "柱"
        Public Const ID_Arr_10241 As Integer = 10241
        Public Const Arr_10241 As String = "梁"
        Public Const ID_Arr_10251 As Integer = 10251
        Public Const Arr_10251 As String = "一般壁"
        Public Const ID_Arr_10252 As Integer = 10252
        Public Const Arr_10252 As String = "雑壁・垂壁"
        Public Const ID_Arr_10261 As Integer = 10261
        Public Const Arr_10261 As String = "壁開口"
        Public Const ID_Arr_10271 As Integer = 10271
        Public Const Arr_10271 As String = "根巻"
        Public Const ID_Arr_10281 As Integer = 10281
        Public Const Arr_10281 As String = "小梁"
        Public Const ID_Arr_10291 As Integer = 10291
        Public Const Arr_10291 As String = "スラブ"
        Public Const ID_Arr_10301 As Integer = 10301
        Public Const Arr_10301 As String = "雑壁"
        Public Const ID_Arr_10302 As Integer = 10302
        Public Const Arr_10302 As String = "(雑)腰壁・垂壁"
        Public Const ID_Arr_10311 As Integer = 10311
        Public Const Arr_10311 As String = "雑壁開口"
        Public Const ID_Arr_10321 As Integer = 10321
        Public Const Arr_10321 As String = "間柱"
        Public Const ID_Arr_10331 As Integer = 10331
        Public Const Arr_10331 As String = "ブレース"
        Public Const ID_Arr_10341 As Integer = 10341
        Public Const Arr_10341 As String = "壁組登録"
        Public Const ID_Arr_10208 As Integer = 10208
        Public Const Arr_10208 As String = "新規配置"
        Public Const ID_Arr_10210 As Integer = 10210
        Public Const Arr_10210 As String = "基礎"
        Public Const ID_Arr_10220 As Integer = 10220
        Public Const Arr_10220 As String = "基礎柱"
        Public Const ID_Arr_10230 As Integer = 10230
        Public Const Arr_10230 As String = "柱"
        Public Const ID_Arr_10240 As Integer = 10240
        Public Const Arr_10240 As String = "梁"
        Public Const ID_Arr_10250 As Integer = 10250
        Public Const Arr_10250 As String = "壁"
        Public Const ID_Arr_10270 As Integer = 10270
        Public Const Arr_10270 As String = "根巻"
        Public Const ID_Arr_10280 As Integer = 10280
        Public Const Arr_10280 As String = "小梁"
        Public Const ID_Arr_10290 As Integer = 10290
        Public Const Arr_10290 As String = "スラブ"
        Public Const ID_Arr_10300 As Integer = 10300
        Public Const Arr_10300 As String = "雑壁"
        Public Const ID_Arr_10320 As Integer = 10320
        Public Const Arr_10320 As String = "間柱"
        Public Const ID_Arr_10330 As Integer = 10330
        Public Const Arr_10330 As String = "ブレース"
        Public Const ID_Arr_10340 As Integer = 10340
        Public Const Arr_10340 As String = "壁組"
        ''' <summary>
        ''' The value 10023 is declared inside the 10400 run, though its number is far below the
        ''' run's other entries.
        ''' </summary>
        Public Const ID_Arr_10003 As Integer = 10003
        Public Const Arr_10003 As String = "サポートライン"
        Public Const ID_Arr_10400 As Integer = 10400
        Public Const Arr_10400 As String = "寸法線"
        Public Const ID_Arr_10401 As Integer = 10401
        Public Const Arr_10401 As String = "寸法線配置"
        Public Const ID_Arr_10023 As Integer = 10023
        Public Const Arr_10023 As String = "寸法線編集"
        Public Const ID_Arr_10500 As Integer = 10500
        Public Const Arr_10500 As String = "補助線"
        Public Const ID_Arr_10501 As Integer = 10501
        Public Const Arr_10501 As String = "補助線配置"
        Public Const ID_Arr_10510 As Integer = 10510
        Public Const Arr_10510 As String = "平行指定"
        Public Const ID_Arr_10520 As Integer = 10520
        Public Const Arr_10520 As String = "2点指定"
        Public Const ID_Arr_10530 As Integer = 10530
        Public Const Arr_10530 As String = "連続線入力"
        ''' <summary>
        ''' The line-type runs 10541 to 10545 and 10641 to 10645 carry the same five captions in the
        ''' same order. The hundreds digit (5 or 6) separates the two runs, and the last digit picks
        ''' the line type within each.
        ''' </summary>
        Public Const ID_Arr_10540 As Integer = 10540
        Public Const Arr_10540 As String = "補助線線種"
        Public Const ID_Arr_10541 As Integer = 10541
        Public Const Arr_10541 As String = "実線"
        Public Const ID_Arr_10542 As Integer = 10542
        Public Const Arr_10542 As String = "点線"
        Public Const ID_Arr_10543 As Integer = 10543
        Public Const Arr_10543 As String = "破線"
        Public Const ID_Arr_10544 As Integer = 10544
        Public Const Arr_10544 As String = "一点鎖線"
        Public Const ID_Arr_10545 As Integer = 10545
        Public Const Arr_10545 As String = "二点鎖線"
        Public Const ID_Arr_10550 As Integer = 10550
        Public Const Arr_10550 As String = "補助線編集"
        Public Const ID_Arr_10551 As Integer = 10551
        Public Const Arr_10551 As String = "平行移動"
        Public Const ID_Arr_10552 As Integer = 10552
        Public Const Arr_10552 As String = "端点移動"
        Public Const ID_Arr_10553 As Integer = 10553
        Public Const Arr_10553 As String = "削除"
        Public Const ID_Arr_10600 As Integer = 10600
        Public Const Arr_10600 As String = "捨線"
        Public Const ID_Arr_10601 As Integer = 10601
        Public Const Arr_10601 As String = "捨線配置"
        Public Const ID_Arr_10610 As Integer = 10610
        Public Const Arr_10610 As String = "平行線入力"
        Public Const ID_Arr_10620 As Integer = 10620
        Public Const Arr_10620 As String = "直線入力"
        Public Const ID_Arr_10630 As Integer = 10630
        Public Const Arr_10630 As String = "連続線入力"
        ''' <summary>
        ''' Like 10530 and 10630, the edit entries 10551 to 10553 and 10651 to 10653 share captions
        ''' with their counterparts in the other run. They can be told apart only by ID.
        ''' </summary>
        Public Const ID_Arr_10640 As Integer = 10640
        Public Const Arr_10640 As String = "捨線線種"
        Public Const ID_Arr_10641 As Integer = 10641
        Public Const Arr_10641 As String = "実線"
        Public Const ID_Arr_10642 As Integer = 10642
        Public Const Arr_10642 As String = "点線"
        Public Const ID_Arr_10643 As Integer = 10643
        Public Const Arr_10643 As String = "破線"
        Public Const ID_Arr_10644 As Integer = 10644
        Public Const Arr_10644 As String = "一点鎖線"
        Public Const ID_Arr_10645 As Integer = 10645
        Public Const Arr_10645 As String = "二点鎖線"
        Public Const ID_Arr_10650 As Integer = 10650
        Public Const Arr_10650 As String = "捨線編集"
        Public Const ID_Arr_10651 As Integer = 10651
        Public Const Arr_10651 As String = "平行移動"
        Public Const ID_Arr_10652 As Integer = 10652
        Public Const Arr_10652 As String = "端点移動"
        Public Const ID_Arr_10653 As Integer = 10653
        Public Const Arr_10653 As String = "削除"
        ''' <summary>
        ''' The values 10701 and 10801 are each declared before the lower numbers 10700 and 10800.
        ''' </summary>
        Public Const ID_Arr_10004 As Integer = 10004
        Public Const Arr_10004 As String = "節点／通り軸"
        Public Const ID_Arr_10701 As Integer = 10701
        Public Const Arr_10701 As String = "節点"
        Public Const ID_Arr_10700 As Integer = 10700
        Public Const Arr_10700 As String = "節点移動"
        Public Const ID_Arr_10801 As Integer = 10801
        Public Const Arr_10801 As String = "通り軸"
        Public Const ID_Arr_10800 As Integer = 10800
        Public Const Arr_10800 As String = "通り軸追加"
        Public Const ID_Arr_10820 As Integer = 10820
        Public Const Arr_10820 As String = "通り軸移動"
        Public Const ID_Arr_10840 As Integer = 10840
        Public Const Arr_10840 As String = "通り軸名変更"
        Public Const ID_Arr_10860 As Integer = 10860
        Public Const Arr_10860 As String = "通り軸削除"
        ''' <summary>
        ''' Tool entries. Runs begin at 10920, 10930 and 10940, and their entries are numbered one
        ''' upward from each. 10911, 10912 and 10901 are declared first.
        ''' </summary>
        Public Const ID_Arr_10005 As Integer = 10005
        Public Const Arr_10005 As String = "ツール"
        Public Const ID_Arr_10900 As Integer = 10900
        Public Const Arr_10900 As String = "一括設定"
        Public Const ID_Arr_10911 As Integer = 10911
        Public Const Arr_10911 As String = "部材符号名" & vbCrLf & "一括変更"
        Public Const ID_Arr_10912 As Integer = 10912
        Public Const Arr_10912 As String = "層間複写"
        Public Const ID_Arr_10901 As Integer = 10901
        Public Const Arr_10901 As String = "読み込み"
        Public Const ID_Arr_10920 As Integer = 10920
        Public Const Arr_10920 As String = "図面イメージ"
        Public Const ID_Arr_10921 As Integer = 10921
        Public Const Arr_10921 As String = "画像ファイルから読み込み"
        Public Const ID_Arr_10922 As Integer = 10922
        Public Const Arr_10922 As String = "クリップボードから読み込み"
        Public Const ID_Arr_10923 As Integer = 10923
        Public Const Arr_10923 As String = "イメージ編集"
        Public Const ID_Arr_10924 As Integer = 10924
        Public Const Arr_10924 As String = "イメージ削除"
        Public Const ID_Arr_10925 As Integer = 10925
        Public Const Arr_10925 As String = "イメージ表示切替"
        Public Const ID_Arr_10930 As Integer = 10930
        Public Const Arr_10930 As String = "参照図"
        Public Const ID_Arr_10931 As Integer = 10931
        Public Const Arr_10931 As String = "参照図登録"
        Public Const ID_Arr_10932 As Integer = 10932
        Public Const Arr_10932 As String = "参照図削除"
        Public Const ID_Arr_10933 As Integer = 10933
        Public Const Arr_10933 As String = "参照図ON"
        Public Const ID_Arr_10934 As Integer = 10934
        Public Const Arr_10934 As String = "参照図OFF"
        Public Const ID_Arr_10940 As Integer = 10940
        Public Const Arr_10940 As String = "検索"
        Public Const ID_Arr_10941 As Integer = 10941
        Public Const Arr_10941 As String = "符号検索"
        Public Const ID_Arr_10942 As Integer = 10942
        Public Const Arr_10942 As String = "GUID検索"
        ''' <summary>
        ''' This block uses numbers in the 4000 range of MenuItemInput. ID_Arr_4002 and
        ''' ID_Input_4002 are both 4002 but carry different captions ("２次部材検討" here, "検討条件" there).
        ''' A handler that receives 4002 cannot tell them apart from the number alone.
        ''' </summary>
        Public Const ID_Arr_4002 As Integer = 4002
        Public Const Arr_4002 As String = "２次部材検討"
        Public Const ID_Arr_4003 As Integer = 4003
        Public Const Arr_4003 As String = "計算条件"
        Public Const ID_Arr_4051 As Integer = 4051
        Public Const Arr_4051 As String = "追加荷重"
        Public Const ID_Arr_4052 As Integer = 4052
        Public Const Arr_4052 As String = "積載荷重"
        Public Const ID_Arr_4053 As Integer = 4053
        Public Const Arr_4053 As String = "連梁確認"
        Public Const ID_Arr_4054 As Integer = 4054
        Public Const Arr_4054 As String = "境界条件"
    End Class
#End Region
End Class
