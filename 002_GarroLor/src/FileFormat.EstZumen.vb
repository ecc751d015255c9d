' Holds the default drawing-output settings: paper layout, common drawing options, part-position
' labels and per-list layouts for several schedule tables, all nested inside the partial
' FileFormat class. EstZumenCtrlxStructure is the root, and both of its constructors allocate one
' fresh instance of each section class, so a newly built root carries a full tree of defaults with
' no section left Nothing. Each section's parameterless constructor gives every field of its class
' a value, taking numbers from literals and display text from ColumnNames members. Every class
' offers Clone, which writes the instance to an in-memory stream with BinaryFormatter and reads it
' back. Cloning the root therefore copies the whole tree, and the copy shares no mutable object
' with the source.
Option Explicit On
Imports SCLib4
Imports Queries

Partial Public Class FileFormat

  ''' <summary>
  ''' 用紙設定情報
  ''' </summary>
  ''' <remarks></remarks>
  <Serializable()>
  Public Class EstPaperxStructure
    ''' <summary>用紙台帳</summary>
    Public PaperLandscape As Boolean      ' 用紙台帳 ( True:横 / False:縦 )
    ''' <summary>用紙サイズ</summary>
    Public PaperSizeType As Integer       ' 用紙サイズ 
    ''' <summary>用紙サイズ幅</summary>
    Public PaperSizeW As Integer          '            幅
    ''' <summary>用紙サイズ高さ</summary>
    Public PaperSizeH As Integer          '            高さ
    ''' <summary>用紙マージン上</summary>
    Public PaperMarginU As Integer        ' 用紙マージン  上
    ''' <summary>用紙マージン下</summary>
    Public PaperMarginD As Integer        '             下
    ''' <summary>用紙マージン左</summary>
    Public PaperMarginL As Integer        '             左
    ''' <summary>用紙マージン右</summary>
    Public PaperMarginR As Integer        '             右
    ''' <summary>用紙書き込み方式 ( True:集約 / False:個別)</summary>
    Public PaperAlignmentH As Boolean     ' 用紙書き込み方式 H ( True:集約 / False:個別)
    ''' <summary>用紙書き込み方式 ( True:集約 / False:個別)</summary>
    Public PaperAlignmentV As Boolean     '                  V


    ''' <summary>
    ''' 既定値設定
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
      ' The defaults describe a landscape sheet whose width exceeds its height. With 20 on every
      ' side, the drawable area is 420 − 40 = 380 wide and 297 − 40 = 257 high.
      Me.PaperLandscape = True
      ' PaperSizeType, PaperSizeW and PaperSizeH are independent fields. Only this constructor
      ' sets them together, so a caller that changes the type has to update the width and height
      ' itself for them to agree.
      Me.PaperSizeType = 5 ' A3 
      Me.PaperSizeW = 420
      Me.PaperSizeH = 297
      Me.PaperMarginU = 20
      Me.PaperMarginD = 20
      Me.PaperMarginL = 20
      Me.PaperMarginR = 20
      Me.PaperAlignmentH = False
      Me.PaperAlignmentV = False
    End Sub

    ''' <summary>
    ''' 複製
    ''' </summary>
    ''' <remarks>ディープコピー用クローンメソッド</remarks>
    Public Function Clone() As EstPaperxStructure
      ' Returns an independent copy by serializing this instance into memory and deserializing it
      ' again. The result is a new object with its own field values, not a reference to this one.
      Dim data As EstPaperxStructure
      Using ms As New System.IO.MemoryStream()
        Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        ' Serialize follows every reachable field and throws if any object it reaches lacks the
        ' Serializable attribute.
        bf.Serialize(ms, Me)
        ' Serialize leaves the position at the end of the stream, so without this rewind
        ' Deserialize would find no data and fail.
        ms.Position = 0
        ' Deserialize returns Object, and DirectCast restores the declared type. The stream holds
        ' only the instance written just above, so the cast matches.
        data = DirectCast(bf.Deserialize(ms), EstPaperxStructure)
      End Using
      ' The copy is returned after the Using block has disposed the stream. The deserialized
      ' object does not depend on that stream.
      Return data
    End Function

  End Class

  ''' <summary>
  ''' 全体制御情報
  ''' </summary>
  ''' <remarks></remarks>
  <Serializable()>
  Public Class EstZumenCtrlxStructure
    ''' <summary>テーブルＩＤ</summary>
    Public TblID As Integer               ' テーブルID
    ''' <summary>テーブル名</summary>
    Public TableName As String            ' テーブル名
    ''' <summary>仕様書区分</summary>
    Public UseFlag As String              ' 仕様書区分
    ''' <summary>テーブルバージョン</summary>
    Public TableVersion As Integer        ' テーブルバージョン

    ''' <summary>
    ''' Both constructors allocate every section field from here down. Right after construction,
    ''' callers can read nested settings without checking for Nothing, unless a field is later
    ''' reassigned.
    ''' </summary>
    Public Common As EstZumenCommonxStructure
    Public HariPosName As EstZumenHariPosNamexStructure

    Public ListFFF As EstZumenListFFFxStructure ' 基礎
    Public ListKUI As EstZumenListKUIxStructure ' 杭工事

    Public ListCCC As EstZumenListCCCxStructure
    Public ListGGG As EstZumenListGGGxStructure
    Public ListBRA As EstZumenListBRAxStructure ' ブレース
    Public ListWWW As EstZumenListWWWxStructure ' 壁・柱型
    Public ListWW2 As EstZumenListWW2xStructure
    Public ListBWW As EstZumenListBWWxStructure ' 小梁
    Public ListCJJ As EstZumenListCJJxStructure ' 基礎梁
    Public ListGJJ As EstZumenListGJJxStructure
    Public ListSSS As EstZumenListSSSxStructure ' 間仕切り

    Public TekName As EstZumenTekkinNamexStructure ' 鉄筋名称

    ''' <summary>
    ''' 既定値設定
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
      ' The parameterless form gives an empty identity of ID 0, empty names and version 0. The
      ' version matches the default of the other constructor's optional TblVer.
      Me.TblID = 0
      Me.TableName = ""
      Me.UseFlag = ""
      Me.TableVersion = 0

      ' Each section is a new instance holding its class's own defaults, so two roots built this
      ' way share no section objects.
      Me.Common = New EstZumenCommonxStructure
      Me.HariPosName = New EstZumenHariPosNamexStructure

      Me.ListFFF = New EstZumenListFFFxStructure
      Me.ListKUI = New EstZumenListKUIxStructure

      Me.ListCCC = New EstZumenListCCCxStructure
      Me.ListGGG = New EstZumenListGGGxStructure
      Me.ListBRA = New EstZumenListBRAxStructure
      Me.ListWWW = New EstZumenListWWWxStructure
      Me.ListWW2 = New EstZumenListWW2xStructure
      Me.ListBWW = New EstZumenListBWWxStructure
      Me.ListCJJ = New EstZumenListCJJxStructure
      Me.ListGJJ = New EstZumenListGJJxStructure
      Me.ListSSS = New EstZumenListSSSxStructure

      Me.TekName = New EstZumenTekkinNamexStructure
    End Sub

    ''' <summary>
    ''' Only the four identifying fields come from the arguments; sections are set up exactly as in
    ''' the parameterless constructor. Arguments are stored as given, so passing Nothing for TblName
    ''' or use leaves that field Nothing instead of the empty string the other constructor sets.
    ''' </summary>
    Public Sub New(no As Integer, TblName As String, use As String, Optional TblVer As Integer = 0)
      Me.TblID = no
      Me.TableName = TblName
      Me.UseFlag = use
      Me.TableVersion = TblVer

      ' This block repeats the section allocation of the parameterless constructor. A new section
      ' field must be added in both places for both construction paths to allocate it.
      Me.Common = New EstZumenCommonxStructure
      Me.HariPosName = New EstZumenHariPosNamexStructure

      Me.ListFFF = New EstZumenListFFFxStructure
      Me.ListKUI = New EstZumenListKUIxStructure

      Me.ListCCC = New EstZumenListCCCxStructure
      Me.ListGGG = New EstZumenListGGGxStructure
      Me.ListBRA = New EstZumenListBRAxStructure
      Me.ListWWW = New EstZumenListWWWxStructure
      Me.ListWW2 = New EstZumenListWW2xStructure
      Me.ListBWW = New EstZumenListBWWxStructure
      Me.ListCJJ = New EstZumenListCJJxStructure
      Me.ListGJJ = New EstZumenListGJJxStructure
      Me.ListSSS = New EstZumenListSSSxStructure

      Me.TekName = New EstZumenTekkinNamexStructure
    End Sub

    ''' <summary>
    ''' 複製
    ''' </summary>
    ''' <remarks>ディープコピー用クローンメソッド</remarks>
    Public Function Clone() As EstZumenCtrlxStructure
      ' Cloning the root serializes every section it references, so the copy can be edited without
      ' touching the source settings, at the cost of copying the whole tree.
      Dim data As EstZumenCtrlxStructure
      Using ms As New System.IO.MemoryStream()
        Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        ' The formatter follows references into all section objects, so every section type must be
        ' serializable for this call to succeed.
        bf.Serialize(ms, Me)
        ms.Position = 0
        data = DirectCast(bf.Deserialize(ms), EstZumenCtrlxStructure)
      End Using
      Return data
    End Function

  End Class

  ''' <summary>
  ''' 図面共通設定
  ''' </summary>
  ''' <remarks></remarks>
  <Serializable()>
  Public Class EstZumenCommonxStructure
    ''' <summary>図面タイトル表記</summary>
    Public TitleOnOff As Integer          ' 図面タイトル表記
    ''' <summary>図面タイトル高さ</summary>
    Public TitleHeight As Double          ' 図面タイトル高さ
    ''' <summary>図面タイトル空き</summary>
    Public TitleAki As Double             ' 図面タイトル空き
    ''' <summary>図面タイトル備考空き</summary>
    Public TitleScaleAki As Double        ' 図面タイトル備考空き
    ''' <summary>寸法線基準空き</summary>
    Public SunpoAki As Double             ' 寸法線基準空き
    ''' <summary>寸法線基長さ</summary>
    Public SunpoLength As Double          ' 寸法線基長さ
    ''' <summary>寸法線基間隔</summary>
    Public SunpoSpace As Double           ' 寸法線基間隔
    ''' <summary>仕様書区分TUME</summary>
    Public TumeOnOff As Integer           ' 仕様書区分TUME
    ''' <summary>加工帳フォーマットHOOP</summary>
    Public ListFormHOOP As Integer        ' 加工帳フォーマットHOOP
    ''' <summary>加工帳フォーマット継手</summary>
    Public ListFormSTP As Integer         ' 加工帳フォーマット継手
    ''' <summary>部材分離表記</summary>
    Public BDsepOnOff As Integer          ' 部材分離表記
    ''' <summary>工場注記マーク1</summary>
    Public KozaiMark1 As String           ' 工場注記マーク1
    ''' <summary>工場注記マーク2</summary>
    Public KozaiMark2 As String           ' 工場注記マーク2
    ''' <summary>工場注記マーク3</summary>
    Public KozaiMark3 As String           ' 工場注記マーク3
    ''' <summary>工場注記マーク4</summary>
    Public KozaiMark4 As String           ' 工場注記マーク4
    ''' <summary>工場注記マーク5</summary>
    Public KozaiMark5 As String           ' 工場注記マーク5
    ''' <summary>工場注記マーク6</summary>
    Public KozaiMark6 As String           ' 工場注記マーク6

    ''' <summary>
    ''' 既定値設定
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
      ' The OnOff-style settings here are Integer rather than Boolean. Code reading them compares
      ' numbers, not True/False.
      Me.TitleOnOff = 1
      Me.TitleHeight = 5
      Me.TitleAki = 5
      Me.TitleScaleAki = 10
      Me.SunpoAki = 1
      Me.SunpoLength = 5
      Me.SunpoSpace = 1
      Me.TumeOnOff = 0
      ' ListFormHOOP and ListFormSTP hold format selectors as plain integers, and nothing here
      ' checks their range.
      Me.ListFormHOOP = 11
      Me.ListFormSTP = 5
      Me.BDsepOnOff = 1
      ' The six marker strings start empty rather than Nothing, so string operations on them need
      ' no Nothing check after construction.
      Me.KozaiMark1 = ""
      Me.KozaiMark2 = ""
      Me.KozaiMark3 = ""
      Me.KozaiMark4 = ""
      Me.KozaiMark5 = ""
      Me.KozaiMark6 = ""
    End Sub

    ''' <summary>
    ''' 複製
    ''' </summary>
    ''' <remarks>ディープコピー用クローンメソッド</remarks>
    Public Function Clone() As EstZumenCommonxStructure
      ' This follows the same serialize-and-read-back pattern as the other Clone methods. All
      ' fields are value types or strings, so the copy is complete.
      Dim data As EstZumenCommonxStructure
      Using ms As New System.IO.MemoryStream()
        Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        bf.Serialize(ms, Me)
        ms.Position = 0
        data = DirectCast(bf.Deserialize(ms), EstZumenCommonxStructure)
      End Using
      Return data
    End Function

  End Class

  ''' <summary>
  ''' 部位名称用紙上位置情報
  ''' </summary>
  ''' <remarks></remarks>
  <Serializable()>
  Public Class EstZumenHariPosNamexStructure

    ''' <summary>
    ''' Each field holds a display label for one part position. All of them are plain strings that
    ''' can be replaced independently of one another.
    ''' </summary>
    Public PositionA As String            ' Ａ部
    Public PositionE2 As String           ' Ｅ部
    Public PositionC2 As String           ' Ｃ部
    Public PositionLL As String           ' ＬＬ部（脚部分離の場合）LLは部位名称ではないが、一覧及び入力プロパティでの表示がハードコードされている為名称管理とする
    Public PositionCR As String           ' ＣＲ部（脚部分離の場合）CRは部位名称ではないが、一覧及び入力プロパティでの表示がハードコードされている為名称管理とする
    Public PositionLC As String           ' ＬＣ部（脚部分離の場合）LCは部位名称ではないが、一覧及び入力プロパティでの表示がハードコードされている為名称管理とする
    Public PositionRR As String           ' ＲＲ部（脚部分離の場合）RRは部位名称ではないが、一覧及び入力プロパティでの表示がハードコードされている為名称管理とする
    Public CantiBase As String            ' Ｃ部（片持基部）
    Public CantiTip As String             ' Ｃ部（片持先端）
    Public PositionL3 As String           ' Ｌ部（３部材構成梁仕口）
    Public PositionC3 As String           ' Ｃ部（３部材構成梁仕口）
    Public PositionR3 As String           ' Ｒ部（３部材構成梁仕口）
    Public OciOuterName As String         ' Ｏ部（オフセット混用梁仕口）
    Public OciCenterName As String        ' Ｃ部（オフセット混用梁仕口）
    Public OciInnerName As String         ' Ｉ部（オフセット混用梁仕口）

    ''' <summary>３部材構成の仕口の場合の設定（0 = 左･中央･右、99 = ３材、99未満 = 0方向の番号）</summary>
    Public Dan3TanbuType As Integer

    ''' <summary>
    ''' 既定値設定
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
      ' Defaults come from ColumnNames members, and several fields share a member, so they start
      ' with identical text.
      Me.PositionA = ColumnNames.ais()
      Me.PositionE2 = ColumnNames.ait()
      Me.PositionC2 = ColumnNames.aiu()
      Me.PositionLL = ColumnNames.aiv()
      Me.PositionCR = ColumnNames.aiw()
      Me.PositionLC = ColumnNames.aix()
      Me.PositionRR = ColumnNames.aiy()
      Me.CantiBase = ColumnNames.aiz()
      Me.CantiTip = ColumnNames.aja()
      ' PositionL3 takes the same default as PositionLL, PositionC3 the same as PositionC2, and
      ' PositionR3 the same as PositionRR. Strings are immutable, so assigning one field later
      ' never changes the other.
      Me.PositionL3 = ColumnNames.aiv()
      Me.PositionC3 = ColumnNames.aiu()
      Me.PositionR3 = ColumnNames.aiy()
      Me.OciOuterName = ColumnNames.ajb()
      ' OciCenterName also starts with the PositionC2 text, while the outer and inner positions
      ' each get a label of their own.
      Me.OciCenterName = ColumnNames.aiu()
      Me.OciInnerName = ColumnNames.ajc()
      Me.Dan3TanbuType = 0
    End Sub

    ''' <summary>
    ''' 複製
    ''' </summary>
    ''' <remarks>ディープコピー用クローンメソッド</remarks>
    Public Function Clone() As EstZumenHariPosNamexStructure
      ' The copy includes Dan3TanbuType and all fifteen label strings, and none of them is shared
      ' with the source.
      Dim data As EstZumenHariPosNamexStructure
      Using ms As New System.IO.MemoryStream()
        Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        bf.Serialize(ms, Me)
        ms.Position = 0
        data = DirectCast(bf.Deserialize(ms), EstZumenHariPosNamexStructure)
      End Using
      Return data
    End Function

  End Class

  ''' <summary>
  ''' FFF一覧情報
  ''' </summary>
  ''' <remarks></remarks>
  <Serializable()>
  Public Class EstZumenListFFFxStructure
    ''' <summary>タイトル</summary>
    Public Title As String
    ''' <summary>縮尺</summary>
    Public Scale As Double
    ''' <summary>
    ''' The Tunagi settings form a group of three: an integer switch, a label string and a numeric
    ''' pitch.
    ''' </summary>
    Public TunagiOnOff As Integer
    Public TunagiKEI As String
    Public TunagiPitch As Double
    ' [ﾌｯｸ]
    Public Kiso0UOnOff As Integer
    Public Kiso0ULength As Double
    Public Kiso0DOnOff As Integer
    Public Kiso0DLength As Double
    Public Kiso0DHookType As Integer
    Public Kiso0DHookLength As Double

    ''' <summary>
    ''' Kiso1 and Kiso2 repeat the Kiso0 layout field for field. Each has an upper switch and
    ''' length, a lower switch and length, and a hook type and hook length.
    ''' </summary>
    Public Kiso1UOnOff As Integer
    Public Kiso1ULength As Double
    Public Kiso1DOnOff As Integer
    Public Kiso1DLength As Double
    Public Kiso1DHookType As Integer
    Public Kiso1DHookLength As Double

    Public Kiso2UOnOff As Integer
    Public Kiso2ULength As Double
    Public Kiso2DOnOff As Integer
    Public Kiso2DLength As Double
    Public Kiso2DHookType As Integer
    Public Kiso2DHookLength As Double
    Public FoundColLength As Double
    Public FoundDeLength As Double
    Public KuiLength As Double

    ''' <summary>
    ''' Frame sizes are separate numbered fields rather than arrays, so each width or height is
    ''' addressed by its own name.
    ''' </summary>
    Public WakuWidth1 As Double
    Public WakuWidth2 As Double

    Public WakuHeight1 As Double
    Public WakuHeight2 As Double
    Public WakuHeight3 As Double

    ''' <summary>
    ''' Eight label strings, all filled from ColumnNames members by the constructor.
    ''' </summary>
    Public ItemText1 As String
    Public ItemText2 As String
    Public ItemText3 As String
    Public ItemText4 As String
    Public ItemText5 As String
    Public ItemText6 As String
    Public ItemText7 As String
    Public ItemText8 As String

    Public WakuOnOff As Integer
    Public ComOnOff4 As Integer
    Public DanOnOff1 As Integer
    Public DanOnOff2 As Integer

    ''' <summary>
    ''' Gives every field its default. Label strings come from ColumnNames members, and numbers are
    ''' literals.
    ''' </summary>
    Public Sub New()
      Me.WakuOnOff = 0
      Me.Title = ColumnNames.Ҹ()
      Me.Scale = 50
      Me.TunagiOnOff = 1
      Me.TunagiKEI = ColumnNames.Θ()
      Me.TunagiPitch = 300

      Me.Kiso0UOnOff = 1
      Me.Kiso0ULength = 15
      Me.Kiso0DOnOff = 1
      Me.Kiso0DLength = 20
      Me.Kiso0DHookType = 0
      Me.Kiso0DHookLength = 10

      Me.Kiso1UOnOff = 1
      Me.Kiso1ULength = 15
      Me.Kiso1DOnOff = 1
      Me.Kiso1DLength = 20
      Me.Kiso1DHookType = 0
      Me.Kiso1DHookLength = 10

      ' Kiso0 and Kiso1 get identical defaults. Kiso2 differs only in its hook, with type 1 and
      ' length 30 instead of type 0 and length 10.
      Me.Kiso2UOnOff = 1
      Me.Kiso2ULength = 15
      Me.Kiso2DOnOff = 1
      Me.Kiso2DLength = 20
      Me.Kiso2DHookType = 1
      Me.Kiso2DHookLength = 30

      Me.FoundColLength = 10
      Me.FoundDeLength = 100
      Me.KuiLength = 20

      Me.WakuWidth1 = 25
      Me.WakuWidth2 = 100

      Me.WakuHeight1 = 6
      Me.WakuHeight2 = 100
      Me.WakuHeight3 = 100

      Me.ItemText1 = ColumnNames.ajd()
      Me.ItemText2 = ColumnNames.ajl()
      Me.ItemText3 = ColumnNames.akt()
      Me.ItemText4 = ColumnNames.aku()
      ' ItemText5 and ItemText6 use the same ColumnNames members as ItemText6 and ItemText7 of the
      ' GGG list, so both lists start with matching text in those labels.
      Me.ItemText5 = ColumnNames.έ()
      Me.ItemText6 = ColumnNames.ή()
      Me.ItemText7 = ColumnNames.jyu()
      Me.ItemText8 = ColumnNames.akv()

      Me.WakuOnOff = 0

      Me.ComOnOff4 = 1

      Me.DanOnOff1 = 1
      Me.DanOnOff2 = 1
    End Sub
    ''' <summary>
    ''' 複製
    ''' </summary>
    ''' <remarks>ディープコピー用クローンメソッド</remarks>
    Public Function Clone() As EstZumenListFFFxStructure
      ' Every field is a value type or string, so the serialized copy holds no reference shared
      ' with the source.
      Dim data As EstZumenListFFFxStructure
      Using ms As New System.IO.MemoryStream()
        Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        bf.Serialize(ms, Me)
        ms.Position = 0
        data = DirectCast(bf.Deserialize(ms), EstZumenListFFFxStructure)
      End Using
      Return data
    End Function
  End Class

  ''' <summary>
  ''' 杭一覧情報
  ''' </summary>
  ''' <remarks></remarks>
  <Serializable()>
  Public Class EstZumenListKUIxStructure
    ''' <summary>タイトル</summary>
    Public Title As String
    ''' <summary>縮尺</summary>
    Public Scale As Double

    ''' <summary>
    ''' The pile list uses three widths and three heights for its frame, one more width than the FFF
    ''' list.
    ''' </summary>
    Public WakuWidth1 As Double
    Public WakuWidth2 As Double
    Public WakuWidth3 As Double

    Public WakuHeight1 As Double
    Public WakuHeight2 As Double
    Public WakuHeight3 As Double

    Public ItemText1 As String
    Public ItemText2 As String
    Public ItemText3 As String
    Public ItemText4 As String
    Public ItemText5 As String
    Public ItemText6 As String
    Public ItemText7 As String
    Public ItemText8 As String

    Public KuiKeiMark As String

    Public Waku1 As Integer

    ' 一覧部分
    Public Item1OnOff2 As Integer
    Public Item1OnOff3 As Integer
    Public Item1OnOff4 As Integer
    Public Item1OnOff5 As Integer
    Public Item1OnOff6 As Integer
    Public Item1OnOff7 As Integer
    Public Item1OnOff8 As Integer
    Public Item1OnOff9 As Integer
    Public Item1OnOff10 As Integer
    Public Item1OnOff11 As Integer

    Public Item1Order2 As Integer
    Public Item1Order3 As Integer
    Public Item1Order4 As Integer
    Public Item1Order5 As Integer
    Public Item1Order6 As Integer
    Public Item1Order7 As Integer
    Public Item1Order8 As Integer
    Public Item1Order9 As Integer
    Public Item1Order10 As Integer
    Public Item1Order11 As Integer

    ''' <summary>
    ''' Only suffixes 2 to 6 have a text field, so entries 7 to 11 carry a switch and an order value
    ''' but no label in this class.
    ''' </summary>
    Public Item1Text2 As String
    Public Item1Text3 As String

    Public Item1Text4 As String
    Public Item1Text5 As String
    Public Item1Text6 As String

    ' 合計部分
    Public Item2OnOff2 As Integer
    Public Item2OnOff3 As Integer
    Public Item2OnOff4 As Integer
    Public Item2OnOff5 As Integer
    Public Item2OnOff6 As Integer
    Public Item2OnOff7 As Integer
    Public Item2OnOff8 As Integer
    Public Item2OnOff9 As Integer
    Public Item2OnOff10 As Integer
    Public Item2OnOff11 As Integer
    Public Item2OnOff12 As Integer
    Public Item2OnOff13 As Integer

    Public Item2Order2 As Integer
    Public Item2Order3 As Integer
    Public Item2Order4 As Integer
    Public Item2Order5 As Integer
    Public Item2Order6 As Integer
    Public Item2Order7 As Integer
    Public Item2Order8 As Integer
    Public Item2Order9 As Integer
    Public Item2Order10 As Integer
    Public Item2Order11 As Integer
    Public Item2Order12 As Integer
    Public Item2Order13 As Integer

    Public Item2Text2 As String
    Public Item2Text3 As String

    Public Item2Text4 As String
    Public Item2Text5 As String
    Public Item2Text6 As String

    ''' <summary>
    ''' This integer acts as the False/True switch described on the field of the same name in the
    ''' CCC and GGG lists. 0 is the first of those two cases.
    ''' </summary>
    Public AutoCalcSize As Integer

    Public DrawBottomType As Integer

    ''' <summary>
    ''' Gives every field its default. Label strings come from ColumnNames members, and layout
    ''' numbers are literals.
    ''' </summary>
    Public Sub New()
      Me.Title = ColumnNames.xk()
      Me.Scale = 50
      Me.WakuWidth1 = 25
      Me.WakuWidth2 = 8
      Me.WakuWidth3 = 50
      Me.WakuHeight1 = 6
      Me.WakuHeight2 = 50
      Me.WakuHeight3 = 6
      Me.ItemText1 = ColumnNames.Ц()
      Me.ItemText2 = ColumnNames.akp()
      Me.ItemText3 = ColumnNames.Ъ()
      Me.ItemText4 = ColumnNames.Ϊ()
      Me.ItemText5 = ColumnNames.akq()
      Me.ItemText6 = ColumnNames.akr()
      Me.ItemText7 = ColumnNames.Ѕ()
      Me.ItemText8 = ColumnNames.І()
      Me.KuiKeiMark = ColumnNames.aks()
      Me.Waku1 = 1

      ' 一覧部分
      Me.Item1OnOff2 = 1
      Me.Item1OnOff3 = 1
      Me.Item1OnOff4 = 1
      Me.Item1OnOff5 = 1
      Me.Item1OnOff6 = 1
      Me.Item1OnOff7 = 0
      Me.Item1OnOff8 = 0
      Me.Item1OnOff9 = 0
      Me.Item1OnOff10 = 0
      Me.Item1OnOff11 = 0


      ' Orders 2 to 10 default to one less than their suffix, 1 through 9. Item1Order11 instead
      ' takes the EstZumenCtrlxTableVersion value.
      Me.Item1Order2 = 1
      Me.Item1Order3 = 2
      Me.Item1Order4 = 3
      Me.Item1Order5 = 4
      Me.Item1Order6 = 5
      Me.Item1Order7 = 6
      Me.Item1Order8 = 7
      Me.Item1Order9 = 8
      Me.Item1Order10 = 9
      Me.Item1Order11 = EstZumenCtrlxTableVersion

      ' Item1 and Item2 texts default to the same five ColumnNames members. CCC ItemText19 to 23
      ' and GGG ItemText11 to 15 use these same five.
      Me.Item1Text2 = ColumnNames.φ()
      Me.Item1Text3 = ColumnNames.χ()
      Me.Item1Text4 = ColumnNames.ψ()
      Me.Item1Text5 = ColumnNames.ω()
      Me.Item1Text6 = ColumnNames.ϊ()

      ' 合計部分
      Me.Item2OnOff2 = 1
      Me.Item2OnOff3 = 1
      Me.Item2OnOff4 = 1
      Me.Item2OnOff5 = 1
      Me.Item2OnOff6 = 1
      Me.Item2OnOff7 = 1
      Me.Item2OnOff8 = 1
      Me.Item2OnOff9 = 0
      Me.Item2OnOff10 = 0
      Me.Item2OnOff11 = 0
      Me.Item2OnOff12 = 0
      Me.Item2OnOff13 = 0

      ' As in the list section, orders are one less than their suffix. Suffix 11 takes the version
      ' value, and suffixes 12 and 13 get 11 and 12.
      Me.Item2Order2 = 1
      Me.Item2Order3 = 2
      Me.Item2Order4 = 3
      Me.Item2Order5 = 4
      Me.Item2Order6 = 5
      Me.Item2Order7 = 6
      Me.Item2Order8 = 7
      Me.Item2Order9 = 8
      Me.Item2Order10 = 9
      Me.Item2Order11 = EstZumenCtrlxTableVersion
      Me.Item2Order12 = 11
      Me.Item2Order13 = 12

      Me.Item2Text2 = ColumnNames.φ()
      Me.Item2Text3 = ColumnNames.χ()
      Me.Item2Text4 = ColumnNames.ψ()
      Me.Item2Text5 = ColumnNames.ω()
      Me.Item2Text6 = ColumnNames.ϊ()

      Me.AutoCalcSize = 0

      Me.DrawBottomType = 0

    End Sub
    ''' <summary>
    ''' 複製
    ''' </summary>
    ''' <remarks>ディープコピー用クローンメソッド</remarks>
    Public Function Clone() As EstZumenListKUIxStructure
      ' All fields are value types or strings, so the serialized copy is independent of the
      ' source.
      Dim data As EstZumenListKUIxStructure
      Using ms As New System.IO.MemoryStream()
        Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        bf.Serialize(ms, Me)
        ms.Position = 0
        data = DirectCast(bf.Deserialize(ms), EstZumenListKUIxStructure)
      End Using
      Return data
    End Function
  End Class

  ''' <summary>
  ''' Settings for the CCC schedule lists: three titles, frame sizes, numbered labels, switch and
  ''' order pairs, and two numeric parameter groups.
  ''' </summary>
  <Serializable()>
  Public Class EstZumenListCCCxStructure
    Public TitleFCC As String ' 配筋一覧表タイトル
    Public TitleCCC As String ' 配筋一覧表タイトル
    Public TitlePPP As String ' 配筋一覧表タイトル
    Public Scale As Double    ' 一覧表：縮尺

    Public WakuWidth1 As Double
    Public WakuWidth2 As Double
    Public WakuWidth3 As Double

    Public WakuHeight1 As Double
    Public WakuHeight2 As Double
    Public WakuHeight3 As Double

    Public NoDataDraw As Integer

    Public ItemText1 As String
    Public ItemText2 As String
    Public ItemText3 As String
    Public ItemText4 As String
    Public ItemText5 As String
    Public ItemText6 As String
    Public ItemText7 As String
    Public ItemText8 As String
    Public ItemText9 As String
    Public ItemText10 As String
    Public ItemText11 As String
    Public ItemText12 As String

    ''' <summary>
    ''' Several OnOff fields take more than two values. DanOnOff2, MojiOnOff15, Item1OnOff1 and most
    ''' Item1OnOff entries default to 2, so treat them as small integer codes rather than booleans.
    ''' </summary>
    Public DanOnOff2 As Integer

    Public MojiOnOff2 As Integer

    Public WakuWidth4 As Double
    Public Waku2 As Integer

    Public MojiOnOff14 As Integer
    Public MojiOnOff11 As Integer
    Public MojiOnOff16 As Integer

    Public Item1OnOff1 As Integer

    Public MojiOnOff15 As Integer

    Public Item1OnOff2 As Integer
    Public Item1OnOff3 As Integer
    Public Item1OnOff4 As Integer
    Public Item1OnOff5 As Integer
    Public Item1OnOff6 As Integer
    Public Item1OnOff7 As Integer
    Public Item1OnOff8 As Integer
    Public Item1OnOff9 As Integer
    Public Item1OnOff10 As Integer
    Public Item1OnOff11 As Integer
    Public Item1OnOff12 As Integer
    Public Item1OnOff13 As Integer
    Public Item1OnOff14 As Integer
    Public Item1OnOff15 As Integer
    Public Item1OnOff16 As Integer

    Public Item1Order1 As Integer
    Public Item1Order2 As Integer
    Public Item1Order3 As Integer
    Public Item1Order4 As Integer
    Public Item1Order5 As Integer
    Public Item1Order6 As Integer
    Public Item1Order7 As Integer
    Public Item1Order8 As Integer
    Public Item1Order9 As Integer
    Public Item1Order10 As Integer
    Public Item1Order11 As Integer
    Public Item1Order12 As Integer
    Public Item1Order13 As Integer
    Public Item1Order14 As Integer
    Public Item1Order15 As Integer
    Public Item1Order16 As Integer
    Public Item1Order17 As Integer

    ''' <summary>
    ''' ItemText13 to ItemText23 continue the numbering of ItemText1 to ItemText12 as separate
    ''' fields.
    ''' </summary>
    Public ItemText13 As String
    Public ItemText14 As String
    Public ItemText15 As String
    Public ItemText16 As String
    Public ItemText17 As String
    Public ItemText18 As String
    Public ItemText19 As String
    Public ItemText20 As String
    Public ItemText21 As String
    Public ItemText22 As String
    Public ItemText23 As String

    Public DanOnOff7 As Integer
    Public DanOnOff8 As Integer

    Public DanOnOff9 As Integer
    Public Rebar17 As Integer

    Public DanOnOff11 As Integer
    Public DanOnOff5 As Integer

    Public DanOnOff6 As Integer

    ''' <summary>
    ''' Two groups of four follow: Zprm11 and Zprm15 are integers, each followed by three doubles.
    ''' The GGG list repeats this layout twice, as FGZprm and GZprm.
    ''' </summary>
    Public Zprm11 As Integer
    Public Zprm12 As Double
    Public Zprm13 As Double
    Public Zprm14 As Double

    Public Zprm15 As Integer
    Public Zprm16 As Double
    Public Zprm17 As Double
    Public Zprm18 As Double

    ''' <summary>
    ''' Defaults to the same ColumnNames member as the FFF list's TunagiKEI.
    ''' </summary>
    Public NoCountHosoKei As String

    Public ShinTekkinSunpo As Integer

    '鉄筋番号表記
    Public RebarNumberOnOff As Integer

    'リスト加工帳用(こっちはmm指定）
    Public ListHoopKaburi As Double
    Public ListRebarInterval As Double

    ' False:通常の横寸法計算、Ture:計算結果をそのまま長さとして記載する
    Public AutoCalcSize As Integer

    ''' <summary>
    ''' Gives every field its default. Titles and labels come from ColumnNames members, and sizes
    ''' and switches are literals.
    ''' </summary>
    Public Sub New()
      Me.TitleFCC = ColumnNames.xf()
      Me.TitleCCC = ColumnNames.xb()
      Me.TitlePPP = ColumnNames.xd()
      Me.Scale = 50
      Me.WakuWidth1 = 25
      Me.WakuWidth2 = 50
      Me.WakuWidth3 = 6
      Me.WakuHeight1 = 6
      Me.WakuHeight2 = 50
      Me.WakuHeight3 = 6
      Me.NoDataDraw = 1


      Me.ItemText1 = ColumnNames.ajd()
      Me.ItemText2 = ColumnNames.ξ()
      Me.ItemText3 = ColumnNames.Ѓ()
      Me.ItemText4 = ColumnNames.Є()
      Me.ItemText5 = ColumnNames.ς()
      Me.ItemText6 = ColumnNames.akk()
      Me.ItemText7 = ColumnNames.Г()
      Me.ItemText8 = ColumnNames.akl()
      Me.ItemText9 = ColumnNames.akd()
      Me.ItemText10 = ColumnNames.Њ()
      Me.ItemText11 = ColumnNames.Ћ()
      Me.ItemText12 = ColumnNames.akm()

      Me.DanOnOff2 = 2
      Me.MojiOnOff2 = 0
      Me.WakuWidth4 = 15
      Me.Waku2 = 2

      Me.MojiOnOff14 = 1
      Me.MojiOnOff11 = 1
      Me.MojiOnOff16 = 1

      Me.Item1OnOff1 = 2
      Me.MojiOnOff15 = 2

      ' Entry 2 starts at 1, entries 3 to 11 at 2, and entries 12 to 16 at 0, so three different
      ' values appear among these defaults.
      Me.Item1OnOff2 = 1
      Me.Item1OnOff3 = 2
      Me.Item1OnOff4 = 2
      Me.Item1OnOff5 = 2
      Me.Item1OnOff6 = 2
      Me.Item1OnOff7 = 2
      Me.Item1OnOff8 = 2
      Me.Item1OnOff9 = 2
      Me.Item1OnOff10 = 2
      Me.Item1OnOff11 = 2
      Me.Item1OnOff12 = 0
      Me.Item1OnOff13 = 0
      Me.Item1OnOff14 = 0
      Me.Item1OnOff15 = 0
      Me.Item1OnOff16 = 0

      ' Orders equal their suffix from 1 to 17, except Item1Order10, which takes the
      ' EstZumenCtrlxTableVersion value.
      Me.Item1Order1 = 1
      Me.Item1Order2 = 2
      Me.Item1Order3 = 3
      Me.Item1Order4 = 4
      Me.Item1Order5 = 5
      Me.Item1Order6 = 6
      Me.Item1Order7 = 7
      Me.Item1Order8 = 8
      Me.Item1Order9 = 9
      Me.Item1Order10 = EstZumenCtrlxTableVersion
      Me.Item1Order11 = 11
      Me.Item1Order12 = 12
      Me.Item1Order13 = 13
      Me.Item1Order14 = 14
      Me.Item1Order15 = 15
      Me.Item1Order16 = 16
      Me.Item1Order17 = 17

      Me.ItemText13 = ColumnNames.ajl()
      Me.ItemText14 = ColumnNames.Ќ()
      Me.ItemText15 = ColumnNames.Ў()
      Me.ItemText16 = ColumnNames.akn()
      Me.ItemText17 = ColumnNames.ako()
      Me.ItemText18 = ColumnNames.akm()
      Me.ItemText19 = ColumnNames.φ()
      Me.ItemText20 = ColumnNames.χ()
      Me.ItemText21 = ColumnNames.ψ()
      Me.ItemText22 = ColumnNames.ω()
      Me.ItemText23 = ColumnNames.ϊ()


      Me.DanOnOff7 = 1
      Me.DanOnOff8 = 1
      Me.DanOnOff9 = 1
      Me.Rebar17 = 0
      Me.DanOnOff11 = 1
      Me.DanOnOff5 = 1

      Me.DanOnOff6 = 1

      Me.Zprm11 = 0
      ' Both groups start with the integer at 0 and the doubles at 500, 900 and 700. The GGG list
      ' uses the same values for both of its groups.
      Me.Zprm12 = 500.0#
      Me.Zprm13 = 900.0#
      Me.Zprm14 = 700.0#
      Me.Zprm15 = 0
      Me.Zprm16 = 500.0#
      Me.Zprm17 = 900.0#
      Me.Zprm18 = 700.0#

      Me.NoCountHosoKei = ColumnNames.Θ()

      Me.ShinTekkinSunpo = 1
      Me.RebarNumberOnOff = 1
      ' Both spacings default to 40, in millimetres per the field comment above ListHoopKaburi.
      Me.ListHoopKaburi = 40#
      Me.ListRebarInterval = 40#

      Me.AutoCalcSize = 0
    End Sub

    ''' <summary>
    ''' 複製
    ''' </summary>
    ''' <remarks>ディープコピー用クローンメソッド</remarks>
    Public Function Clone() As EstZumenListCCCxStructure
      ' Every field is a value type or string, so the copy is complete and shares nothing with the
      ' source.
      Dim data As EstZumenListCCCxStructure
      Using ms As New System.IO.MemoryStream()
        Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        bf.Serialize(ms, Me)
        ms.Position = 0
        data = DirectCast(bf.Deserialize(ms), EstZumenListCCCxStructure)
      End Using
      Return data
    End Function
  End Class

  ''' <summary>
  ''' Settings for the GGG schedule lists: eight titles, slab-related thicknesses, frame sizes,
  ''' numbered labels, switch and order pairs, and two parameter groups.
  ''' </summary>
  <Serializable()>
  Public Class EstZumenListGGGxStructure
    Public TitleFGG As String ' 配筋一覧表タイトル
    Public TitleCFG As String ' 配筋一覧表タイトル
    Public TitleGGG As String ' 配筋一覧表タイトル
    Public TitleCGG As String ' 配筋一覧表タイトル
    Public TitleFBB As String ' 配筋一覧表タイトル
    Public TitleCFB As String ' 配筋一覧表タイトル
    Public TitleBBB As String ' 配筋一覧表タイトル
    Public TitleCBB As String ' 配筋一覧表タイトル
    Public Scale As Double    ' 一覧表：縮尺

    Public SlabAtuGGG As Double
    Public SlabAtuFGU As Double
    Public SlabAtuFGD As Double
    Public SuteAtu As Double
    Public GuriAtu As Double
    Public SlabSuteGuriDeLength As Double


    Public WakuWidth1 As Double
    Public WakuWidth2 As Double

    Public WakuHeight1 As Double
    Public WakuHeight2 As Double
    Public WakuHeight3 As Double
    Public WakuHeight4 As Double

    Public NoDataDraw As Integer

    Public ItemText1 As String
    Public ItemText2 As String
    Public ItemText3 As String
    Public ItemText4 As String
    Public ItemText5 As String
    Public ItemText6 As String
    Public ItemText7 As String
    Public ItemText8 As String
    Public ItemText9 As String
    Public ItemText10 As String

    ''' <summary>項目 00 (0 = なし, 1 = 短辺方向, 2 = 長辺方向)</summary>
    Public Item1OnOff1 As Integer
    ''' <summary>項目 01 (0 = なし, 1 = あり)</summary>
    Public Item1OnOff2 As Integer
    ''' <summary>項目 02 (0 = なし, 1 = あり)</summary>
    Public Item1OnOff3 As Integer
    ''' <summary>項目 04 (0 = なし, 1 = あり)</summary>
    Public Item1OnOff4 As Integer
    ''' <summary>項目 05 (0 = なし, 1 = あり)</summary>
    Public Item1OnOff5 As Integer
    ''' <summary>項目 06 (0 = なし, 1 = あり)</summary>
    Public Item1OnOff6 As Integer
    ''' <summary>項目 07</summary>
    Public Item1OnOff7 As Integer
    ''' <summary>項目 08 (0 = なし, 1 = あり)</summary>
    Public Item1OnOff8 As Integer
    ''' <summary>項目 09 (0 = なし, 1 = あり)</summary>
    Public Item1OnOff9 As Integer
    ''' <summary>項目 10 (0 = なし, 1 = あり)</summary>
    Public Item1OnOff10 As Integer
    ''' <summary>項目 11 (0 = なし, 1 = あり)</summary>
    Public Item1OnOff11 As Integer
    ''' <summary>項目 12 (0 = なし, 1 = あり)</summary>
    Public Item1OnOff12 As Integer

    ''' <summary>項目 00 順番</summary>
    Public Item1Order1 As Integer
    ''' <summary>項目 01 順番</summary>
    Public Item1Order2 As Integer
    ''' <summary>項目 02 順番</summary>
    Public Item1Order3 As Integer
    ''' <summary>項目 04 順番</summary>
    Public Item1Order4 As Integer
    ''' <summary>項目 05 順番</summary>
    Public Item1Order5 As Integer
    ''' <summary>項目 06 順番</summary>
    Public Item1Order6 As Integer
    ''' <summary>項目 07 順番</summary>
    Public Item1Order7 As Integer
    ''' <summary>項目 08 順番</summary>
    Public Item1Order8 As Integer
    ''' <summary>項目 09 順番</summary>
    Public Item1Order9 As Integer
    ''' <summary>項目 10 順番</summary>
    Public Item1Order10 As Integer
    ''' <summary>項目 11 順番</summary>
    Public Item1Order11 As Integer
    ''' <summary>項目 12 順番</summary>
    Public Item1Order12 As Integer

    ''' <summary>
    ''' ItemText11 to ItemText15 default to the five names shared with the KUI and CCC lists.
    ''' </summary>
    Public ItemText11 As String
    Public ItemText12 As String
    Public ItemText13 As String
    Public ItemText14 As String
    Public ItemText15 As String

    Public DanOnOff5 As Integer
    Public DanOnOff6 As Integer
    Public DanOnOff8 As Integer

    ''' <summary>
    ''' FGZprm and GZprm copy the CCC Zprm layout twice. Each is an integer followed by three
    ''' doubles, with that block repeated for suffixes 15 to 18.
    ''' </summary>
    Public DanOnOff20 As Integer
    Public FGZprm11 As Integer
    Public FGZprm12 As Double
    Public FGZprm13 As Double
    Public FGZprm14 As Double
    Public FGZprm15 As Integer
    Public FGZprm16 As Double
    Public FGZprm17 As Double
    Public FGZprm18 As Double
    Public GZprm11 As Integer
    Public GZprm12 As Double
    Public GZprm13 As Double
    Public GZprm14 As Double
    Public GZprm15 As Integer
    Public GZprm16 As Double
    Public GZprm17 As Double
    Public GZprm18 As Double

    ' False:通常の横寸法計算、Ture:計算結果をそのまま長さとして記載する
    Public AutoCalcSize As Integer

    ''' <summary>上端筋表 外列幅</summary>
    Public WakuWidth2A As Double
    ''' <summary>上端筋表 内列幅</summary>
    Public WakuWidth2B As Double
    ''' <summary>下端筋表 外列幅</summary>
    Public WakuHeight3A As Double
    ''' <summary>下端筋表 内列幅</summary>
    Public WakuHeight3B As Double

    ''' <summary>主筋リスト作成方法 (0-2)</summary>
    Public MainRebarListType As Integer

    ''' <summary>スラブ集計表で捨てスラブの寸法線を記入する (0=しない, 1=する)</summary>
    Public SuteGuriSunpo As Integer

    ''' <summary>鉄筋番号を表記する (0=しない, 1=する)</summary>
    Public RebarNumberOnOff As Integer

    ' 一覧の位置を同じ階の以降すべてに設定する 1=する 、0=しない
    Public ItiRanAllFloor As Integer

    ''' <summary>
    ''' Separate clearances are kept for UD and LR, plus an interval for rebar in the list output.
    ''' </summary>
    Public ListStirrupKaubriUD As Double
    Public ListStirrupKaubriLR As Double
    Public ListRebarInterval As Double

    Public MojiOnOff2 As Integer

    Public WakuWidth4 As Double

    ''' <summary>上端筋品番の円を記入する (0=しない, 1=する)</summary>
    Public MojiOnOff18 As Integer

    ''' <summary>
    ''' Gives every field its default, taking titles and labels from ColumnNames members and all
    ''' numbers from literals.
    ''' </summary>
    Public Sub New()
      Me.TitleFGG = ColumnNames.ake()
      Me.TitleCFG = ColumnNames.akf()
      Me.TitleGGG = ColumnNames.ҹ()
      Me.TitleCGG = ColumnNames.ә()
      Me.TitleFBB = ColumnNames.akg()
      Me.TitleCFB = ColumnNames.akh()
      Me.TitleBBB = ColumnNames.Ө()
      Me.TitleCBB = ColumnNames.ө()
      Me.Scale = 50


      ' The three slab thicknesses default to 200, the two layer thicknesses to 50, and
      ' SlabSuteGuriDeLength to 100.
      Me.SlabAtuGGG = 200
      Me.SlabAtuFGU = 200
      Me.SlabAtuFGD = 200
      Me.SuteAtu = 50
      Me.GuriAtu = 50
      Me.SlabSuteGuriDeLength = 100


      Me.WakuWidth1 = 25
      Me.WakuWidth2 = 50
      Me.WakuHeight1 = 6
      Me.WakuHeight2 = 6
      Me.WakuHeight3 = 50
      Me.WakuHeight4 = 6
      Me.NoDataDraw = 1

      Me.ItemText1 = ColumnNames.ajd()
      Me.ItemText2 = ColumnNames.ajf()
      Me.ItemText3 = ColumnNames.ξ()
      Me.ItemText4 = ColumnNames.ajl()
      Me.ItemText5 = ColumnNames.ς()
      Me.ItemText6 = ColumnNames.έ()
      Me.ItemText7 = ColumnNames.ή()
      Me.ItemText8 = ColumnNames.aki()
      Me.ItemText9 = ColumnNames.akj()
      Me.ItemText10 = ColumnNames.akd()

      ' Item1OnOff1 starts at 1 and Item1OnOff7 at 2. Entries 2 to 6 start at 1 and entries 8 to
      ' 12 at 0.
      Me.Item1OnOff1 = 1
      Me.Item1OnOff2 = 1
      Me.Item1OnOff3 = 1
      Me.Item1OnOff4 = 1
      Me.Item1OnOff5 = 1
      Me.Item1OnOff6 = 1
      Me.Item1OnOff7 = 2
      Me.Item1OnOff8 = 0
      Me.Item1OnOff9 = 0
      Me.Item1OnOff10 = 0
      Me.Item1OnOff11 = 0
      Me.Item1OnOff12 = 0

      ' Orders equal their suffix, except Item1Order10, which takes EstZumenCtrlxTableVersion. The
      ' field summaries number items 00 to 12 without 03, so suffix N is summary item N−1 for N up
      ' to 3 and item N from 4 on; for example, Item1Order4 is item 04.
      Me.Item1Order1 = 1
      Me.Item1Order2 = 2
      Me.Item1Order3 = 3
      Me.Item1Order4 = 4
      Me.Item1Order5 = 5
      Me.Item1Order6 = 6
      Me.Item1Order7 = 7
      Me.Item1Order8 = 8
      Me.Item1Order9 = 9
      Me.Item1Order10 = EstZumenCtrlxTableVersion
      Me.Item1Order11 = 11
      Me.Item1Order12 = 12

      Me.ItemText11 = ColumnNames.φ()
      Me.ItemText12 = ColumnNames.χ()
      Me.ItemText13 = ColumnNames.ψ()
      Me.ItemText14 = ColumnNames.ω()
      Me.ItemText15 = ColumnNames.ϊ()

      Me.DanOnOff5 = 1
      Me.DanOnOff6 = 1
      Me.DanOnOff8 = 1


      ' DanOnOff20 starts at 1. The two parameter groups then take the CCC pattern of 0, 500, 900
      ' and 700.
      Me.DanOnOff20 = 1
      Me.FGZprm11 = 0
      Me.FGZprm12 = 500.0#
      Me.FGZprm13 = 900.0#
      Me.FGZprm14 = 700.0#
      Me.FGZprm15 = 0
      Me.FGZprm16 = 500.0#
      Me.FGZprm17 = 900.0#
      Me.FGZprm18 = 700.0#
      Me.GZprm11 = 0
      Me.GZprm12 = 500.0#
      Me.GZprm13 = 900.0#
      Me.GZprm14 = 700.0#
      Me.GZprm15 = 0
      Me.GZprm16 = 500.0#
      Me.GZprm17 = 900.0#
      Me.GZprm18 = 700.0#

      Me.AutoCalcSize = 0

      ' All four split fields default to 50, the same value as WakuWidth2 and WakuHeight3. No code
      ' here ties a split field to its whole.
      Me.WakuWidth2A = 50
      Me.WakuWidth2B = 50
      Me.WakuHeight3A = 50
      Me.WakuHeight3B = 50

      ' 2 is the top value of the 0 to 2 range given in the field summary.
      Me.MainRebarListType = 2

      Me.SuteGuriSunpo = 1

      Me.RebarNumberOnOff = 1

      Me.ItiRanAllFloor = 0

      ' Stirrup clearances default to 50 for UD and 40 for LR. The rebar interval of 40 matches
      ' the CCC list's default.
      Me.ListStirrupKaubriUD = 50#
      Me.ListStirrupKaubriLR = 40#
      Me.ListRebarInterval = 40#

      Me.MojiOnOff2 = 0
      Me.WakuWidth4 = 15
      Me.MojiOnOff18 = 1
    End Sub
    ''' <summary>
    ''' Follows the same serialize-and-read-back copy as the other classes. Every field is a value
    ''' type or string, so nothing is shared with the source.
    ''' </summary>
    Public Function Clone() As EstZumenListGGGxStructure
      Dim data As EstZumenListGGGxStructure
      Using ms As New System.IO.MemoryStream()
        Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        bf.Serialize(ms, Me)
        ' Without this rewind, Deserialize would start at the end of the stream and fail.
        ms.Position = 0
        data = DirectCast(bf.Deserialize(ms), EstZumenListGGGxStructure)
      End Using
      Return data
    End Function
  End Class

End Class
