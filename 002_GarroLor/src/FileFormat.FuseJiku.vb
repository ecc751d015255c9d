' Supplies presets and deep copies for FileFormat's nested records: tag display settings,
' axis-frame drawing parameters and axis-layout drawing properties with their drawing items.
' Constructors that take a kind number use a Select Case to call one public preset method, which
' fills the fields for that kind. A number not listed in the Select Case leaves the runtime
' defaults of zero or Nothing. A FuseJikuPropertyxStructure owns one
' FuseJikuPropDrawDataxStructure, whose five lists hold lines, circles, texts, dimensions and tag
' blocks. Every Clone here writes the object graph to a MemoryStream with BinaryFormatter and
' reads it back, so nested lists and arrays are duplicated, not shared.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Partial Public Class FileFormat
    Partial Public Class EstSekoTagCtrlxStructure
        ''' <summary>
        ''' Returns a deep copy: every field, and every object reachable from one, is serialized and
        ''' rebuilt, so later changes to the copy never reach this instance. If any reachable type
        ''' lacks the Serializable attribute, Serialize throws a SerializationException.
        ''' </summary>
        Public Function Clone() As EstSekoTagCtrlxStructure
            ' The Using block disposes the stream even when Serialize or Deserialize throws. The
            ' rebuilt object does not depend on the stream once Deserialize has returned.
            Using ms As New MemoryStream()
                Dim bf As New BinaryFormatter()
                'シリアル化（この時点でコピーされている）
                bf.Serialize(ms, Me)
                ' Deserialize reads from the current position, and after Serialize that position
                ' is the end of the written bytes. Without rewinding to 0 there would be no data
                ' to read, and the call would throw.
                ms.Position = 0
                'デシリアル化して、型をあわせる
                Return DirectCast(bf.Deserialize(ms), EstSekoTagCtrlxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' Holds tag text sizes, layout and item settings for one tag kind. There is no parameterless
    ''' constructor, so code builds instances through New(No). Clone does not need one, because
    ''' BinaryFormatter rebuilds objects without running constructors.
    ''' </summary>
    <Serializable()>
    Public Class EstSekoTagxStructure
        ''' <summary>
        ''' Each preset copies its No argument into Kind. Kind stays 0 when New receives a number
        ''' outside 1 to 6.
        ''' </summary>
        Public Kind As Integer      '種類
        Public MojiSizeB As Double    'タグ文字サイズB(mm)
        Public MojiSizeS As Double    'タグ文字サイズS(mm)
        Public MojiSizeN As Double    'タグ文字サイズN(mm)
        Public TagStyle As Integer    'i0:下左右, 1:上下左右, 2:上左右  
        ''' <summary>
        ''' This is a Double but works as a switch: zero means off and anything else means on. Only
        ''' NewTagKiso sets it non-zero, to 0.3.
        ''' </summary>
        Public TagStyleSunpo As Double    'タグ下寸法 0:なし 0以外:あり 
        Public ItemType As Integer     'i0:鉄筋なし, i1:鉄筋あり 
        Public ItemOnOff1 As Integer    'i0:項目リストなし, i1:項目リストあり
        Public T1 As Integer      'タグ項目1   0-10
        ''' <summary>
        ''' Of the codes listed, the presets use only 8 and 0.
        ''' </summary>
        Public T2 As Integer    '0:なし 1:測-TOR 2:筋-FL 3:幅 4:梁型-下南北 5:梁型-下東西, 8:梁型-上南北 9:梁型-上東西 10:符号
        Public H1 As Double    '高さ(mm)
        Public H2 As Double    '高さ(mm)
        Public H3 As Double    '高さ(mm)
        Public H4 As Double    '高さ(mm)
        Public I1 As Double    '間口(mm)
        Public I2 As Double    '奥行(mm)
        ''' <summary>
        ''' Picks the preset for No 1 to 6, and each preset writes all sixteen fields, so the
        ''' instance is fully defined. For any other No nothing is assigned. For example, New(7)
        ''' gives Kind = 0, TagStyle = 0 and all sizes 0.
        ''' </summary>
        Public Sub New(ByVal No As Integer)
            Select Case No
                Case 1
                    NewTagKiso(No)
                Case 2
                    NewTagRCHari(No)
                Case 3
                    NewTagSHari(No)
                Case 4
                    ' Cases 4 to 6 pass a literal instead of No. The value is the same, because
                    ' the case has already matched it.
                    NewTagSlab(4)
                Case 5
                    NewTagTeiban(5)
                Case 6
                    NewTagKaiko(6)
            End Select
        End Sub
        ''' <summary>
        ''' Being public, this can also be called on an existing instance to overwrite every field.
        ''' Kind takes whatever No is passed, not necessarily 1. It is the only preset with a
        ''' non-zero TagStyleSunpo, and the only one with I2 = 5.
        ''' </summary>
        Public Sub NewTagKiso(ByVal No As Integer)
            Kind = No
            MojiSizeB = 2
            MojiSizeS = 2
            MojiSizeN = 2
            TagStyle = 1
            TagStyleSunpo = 0.3  '0.3で有り
            ItemType = 0 '鉄筋なし
            ItemOnOff1 = 0 '項目リスト無し
            T1 = 5 '上下左右
            T2 = 8  '梁型-上南北
            H1 = 3.25  '3.25mm(深柱の天端レベル)
            H2 = 3.25  '3.25mm(深柱の天端レベル)
            H3 = 0   '項目なし
            H4 = 0   '項目なし
            I1 = 1
            I2 = 5
        End Sub
        ''' <summary>
        ''' Only this preset sets ItemType to 1. It also sets all four of H1 to H4 to 3.25, while
        ''' the other presets leave some of them at 0.
        ''' </summary>
        Public Sub NewTagRCHari(ByVal No As Integer)
            Kind = No
            MojiSizeB = 2
            MojiSizeS = 2
            MojiSizeN = 2
            TagStyle = 1
            TagStyleSunpo = 0 '0で無し
            ItemType = 1 '鉄筋あり
            ItemOnOff1 = 0 '項目リスト無し
            T1 = 5 '上下左右
            T2 = 8  '梁型-上南北
            H1 = 3.25  '3.25mm
            H2 = 3.25  '3.25mm
            H3 = 3.25  '3.25mm
            H4 = 3.25  '3.25mm
            I1 = 1   '数量1
            I2 = 0   '項目なし
        End Sub
        ''' <summary>
        ''' Sets T1 = 13 and T2 = 0, and H1 to H3 to 3.25 with H4 at 0. NewTagKaiko shares the same
        ''' T1 and T2 values.
        ''' </summary>
        Public Sub NewTagSHari(ByVal No As Integer)
            Kind = No
            MojiSizeB = 2
            MojiSizeS = 2
            MojiSizeN = 2
            TagStyle = 1
            TagStyleSunpo = 0 '0で無し
            ItemType = 0 '鉄筋なし
            ItemOnOff1 = 0 '項目リスト無し
            T1 = 13 '大梁-左
            T2 = 0  '無し
            H1 = 3.25  '3.25mm
            H2 = 3.25  '3.25mm
            H3 = 3.25  '3.25mm
            H4 = 0   '項目なし
            I1 = 1   '数量1
            I2 = 0   '項目なし
        End Sub
        ''' <summary>
        ''' Sets TagStyle 2 and sets I1 and I2 to 0, unlike the kind 1 to 3 presets.
        ''' </summary>
        Public Sub NewTagSlab(ByVal No As Integer)
            Kind = No
            MojiSizeB = 2
            MojiSizeS = 2
            MojiSizeN = 2
            TagStyle = 2
            TagStyleSunpo = 0 '0で無し
            ItemType = 0 '鉄筋なし
            ItemOnOff1 = 0 '項目リスト無し
            T1 = 5 '上下左右
            T2 = 8  '梁型-上南北
            H1 = 3.25  '3.25mm
            H2 = 3.25  '3.25mm
            H3 = 0     '項目なし
            H4 = 0     '項目なし
            I1 = 0     '項目なし
            I2 = 0     '項目なし
        End Sub
        ''' <summary>
        ''' Writes exactly the same values as NewTagSlab. Only Kind tells a kind 4 tag from a kind 5
        ''' tag, so code that must separate them has to test Kind.
        ''' </summary>
        Public Sub NewTagTeiban(ByVal No As Integer)
            Kind = No
            MojiSizeB = 2
            MojiSizeS = 2
            MojiSizeN = 2
            TagStyle = 2
            TagStyleSunpo = 0 '0で無し
            ItemType = 0 '鉄筋なし
            ItemOnOff1 = 0 '項目リスト無し
            T1 = 5 '上下左右
            T2 = 8  '梁型-上南北
            H1 = 3.25  '3.25mm
            H2 = 3.25  '3.25mm
            H3 = 0     '項目なし
            H4 = 0     '項目なし
            I1 = 0     '項目なし
            I2 = 0     '項目なし
        End Sub
        ''' <summary>
        ''' This is the only preset with TagStyle 0, and the only one that sets H1 and H2 to 0.
        ''' </summary>
        Public Sub NewTagKaiko(ByVal No As Integer)
            Kind = No
            MojiSizeB = 2
            MojiSizeS = 2
            MojiSizeN = 2
            TagStyle = 0
            TagStyleSunpo = 0 '0で無し
            ItemType = 0 '鉄筋なし
            ItemOnOff1 = 0 '項目リスト無し
            T1 = 13 '大梁-左
            T2 = 0  '無し
            H1 = 0
            H2 = 0
            H3 = 0     '項目なし
            H4 = 0     '項目なし
            I1 = 1
            I2 = 0     '項目なし
        End Sub
        ''' <summary>
        ''' Every field of this class is a value type, so the serialized round trip gives a copy
        ''' equal field by field. Changing the copy leaves this instance unchanged.
        ''' </summary>
        Public Function Clone() As EstSekoTagxStructure
            Using ms As New MemoryStream()
                Dim bf As New BinaryFormatter()
                'シリアル化（この時点でコピーされている）
                bf.Serialize(ms, Me)
                ' Rewinds so Deserialize reads the bytes just written and does not start at their
                ' end.
                ms.Position = 0
                'デシリアル化して、型をあわせる
                Return DirectCast(bf.Deserialize(ms), EstSekoTagxStructure)
            End Using
        End Function
    End Class

#Region "軸組図面作成情報ドキュメントパラメーター (506-00)(TableVersion-1)"
    ' [軸組図面作成情報] ドキュメントパラメーター(TableVersion-1)
    ' セッション管理テーブル[E_SesionManageTable]

    <Serializable()>
    Public Class EstDrawInsertFuseJikuxStructure
        ''' <summary>
        ''' Holds the drawing-creation parameters for one axis-frame drawing kind. TableVersion is
        ''' written only by the parameterless constructor, which sets it to 0. New(ZumenBaseKind)
        ''' and the presets never touch it, so it also stays 0 there.
        ''' </summary>
        Public TableVersion As Integer 'テーブルバージョン
        Public ID As Integer  '自動採番
        Public ZumenBaseKind As Integer '図面種類
        ''' <summary>
        ''' The presets set this to 2 for kinds 1 and 5, and to 1 for every other listed kind.
        ''' </summary>
        Public Ipos As Integer '0:柱図は基準高さ,1:柱表は水平方向,2:フレームの内側
        Public Title1 As String '図面タイトル
        Public Title2 As String '図面名称
        Public Title3 As String '図面サブタイトル
        ''' <summary>
        ''' All twelve flags from Xs to YYe take the value 1 in every preset. The parameterless
        ''' constructor sets them to 0, which is neither value named in these comments.
        ''' </summary>
        Public Xs As Integer 'SDFLAGX始点=1, 終点=2
        Public Xe As Integer 'EDFLAGX始点=1, 終点=2
        Public Ys As Integer 'SDFLAGY始点=1, 終点=2
        Public Ye As Integer 'EDFLAGY始点=1, 終点=2
        Public XXs As Integer 'SDFLAGX始点=1, 終点=2
        Public XXe As Integer 'EDFLAGX始点=1, 終点=2
        Public XYs As Integer 'SDFLAGY始点=1, 終点=2
        Public XYe As Integer 'EDFLAGY始点=1, 終点=2
        Public YXs As Integer 'SDFLAGX始点=1, 終点=2
        Public YXe As Integer 'EDFLAGX始点=1, 終点=2
        Public YYs As Integer 'SDFLAGY始点=1, 終点=2
        Public YYe As Integer 'EDFLAGY始点=1, 終点=2
        ''' <summary>
        ''' Every preset sets Zs and Ze to 1. The parameterless constructor sets both to 0.
        ''' </summary>
        Public Zs As Integer '1:最上階レベル, 2:最下階レベル
        Public Ze As Integer '2
        Public ViewRCZ As Integer '0:表示しない, 1:表示する
        Public ViewSZ As Integer
        ''' <summary>
        ''' The presets set this to 100 for kind 1, 1 for kind 5 and 1000 for the other kinds.
        ''' </summary>
        Public Idst As Double
        Public Ikyori As Double
        Public Scale1 As Double
        Public Scale2 As Double
        Public ZumenOnOff1 As Integer
        Public ZumenOnOff2 As Integer
        Public ZumenOnOff3 As Integer
        ''' <summary>
        ''' The four SpaceOnOff flags are 0 in every preset and in the parameterless constructor.
        ''' </summary>
        Public SpaceOnOffL As Integer
        Public SpaceOnOffD As Integer
        Public SpaceOnOffR As Integer
        Public SpaceOnOffU As Integer
        Public LevelOnOffFGG As Integer
        Public LevelOnOffFBB As Integer        'datFBBLevelにて上書き
        Public LevelOnOffGGG As Integer        'datGGGLevelにて上書き
        Public LevelOnOffBBB As Integer
        Public LevelOnOffFSS As Integer
        Public LevelOnOffSSS As Integer
        ''' <summary>
        ''' No preset writes the six Level doubles. They are 0 after either constructor unless later
        ''' code assigns them.
        ''' </summary>
        Public LevelFGG As Double
        Public LevelFBB As Double
        Public LevelGGG As Double
        Public LevelBBB As Double
        Public LevelFSS As Double
        Public LevelSSS As Double
        Public BoxROnOff As Integer 'BoxR外=1, 最大値=0

        ''' <summary>
        ''' Clears every field to 0 and every title to an empty string, with one exception: the six
        ''' LevelOnOff flags start at 1.
        ''' </summary>
        Public Sub New()
            TableVersion = 0
            ID = 0
            ZumenBaseKind = 0
            Ipos = 0
            Title1 = ""
            Title2 = ""
            Title3 = ""
            Xs = 0
            Xe = 0
            Ys = 0
            Ye = 0
            XXs = 0
            XXe = 0
            XYs = 0
            XYe = 0
            YXs = 0
            YXe = 0
            YYs = 0
            YYe = 0
            Zs = 0
            Ze = 0
            ViewRCZ = 0
            ViewSZ = 0
            Idst = 0
            Ikyori = 0
            Scale1 = 0
            Scale2 = 0
            ZumenOnOff1 = 0
            ZumenOnOff2 = 0
            ZumenOnOff3 = 0
            SpaceOnOffL = 0
            SpaceOnOffD = 0
            SpaceOnOffR = 0
            SpaceOnOffU = 0
            LevelOnOffFGG = 1
            LevelOnOffFBB = 1
            LevelOnOffGGG = 1
            LevelOnOffBBB = 1
            LevelOnOffFSS = 1
            LevelOnOffSSS = 1
            LevelFGG = 0
            LevelFBB = 0
            LevelGGG = 0
            LevelBBB = 0
            LevelFSS = 0
            LevelSSS = 0
            BoxROnOff = 0
        End Sub

        ''' <summary>
        ''' Inside this constructor, ZumenBaseKind names the parameter, not the field. The field is
        ''' set only by the chosen preset. This constructor does not chain to New(), so fields a
        ''' preset omits keep runtime defaults. The six LevelOnOff flags are 0 except for kind 2,
        ''' and BoxROnOff is 0 except for kinds 2 and 801.
        ''' </summary>
        Public Sub New(ByVal ZumenBaseKind As Integer)
            ' A kind that is not listed, for example 3, assigns nothing. The ZumenBaseKind field
            ' stays 0 and Title1 to Title3 stay Nothing, not empty strings.
            Select Case ZumenBaseKind
                Case 1
                    ZumenBaseKind1()
                Case 2
                    ZumenBaseKind2()
                Case 5
                    ZumenBaseKind5()
                Case 101
                    ZumenBaseKind101()
                Case 102
                    ZumenBaseKind102()
                Case 103
                    ZumenBaseKind103()
                Case 801
                    ZumenBaseKind801()
                Case 804
                    ZumenBaseKind804()
                Case 810
                    ZumenBaseKind810()
                Case 811
                    ZumenBaseKind811()
                Case 812
                    ZumenBaseKind812()
            End Select
        End Sub

        ''' <summary>
        ''' This preset does not write the Level fields or BoxROnOff. Called on an existing
        ''' instance, it leaves their previous values in place. It turns on ZumenOnOff1 and
        ''' ZumenOnOff2.
        ''' </summary>
        Public Sub ZumenBaseKind1()
            ID = 0
            ZumenBaseKind = 1
            Ipos = 2
            Title1 = ""
            Title2 = ""
            Title3 = ""
            Xs = 1
            Xe = 1
            Ys = 1
            Ye = 1
            XXs = 1
            XXe = 1
            XYs = 1
            XYe = 1
            YXs = 1
            YXe = 1
            YYs = 1
            YYe = 1
            Zs = 1
            Ze = 1
            ViewRCZ = 0
            ViewSZ = 0
            Idst = 100
            Ikyori = 0
            Scale1 = 0
            Scale2 = 0
            ZumenOnOff1 = 1
            ZumenOnOff2 = 1
            ZumenOnOff3 = 0
            SpaceOnOffL = 0
            SpaceOnOffD = 0
            SpaceOnOffR = 0
            SpaceOnOffU = 0
        End Sub

        ''' <summary>
        ''' This is the only preset that also writes the six LevelOnOff flags (all 1) and BoxROnOff
        ''' (1). Reapplying it resets those fields, while the other presets keep their prior values.
        ''' All three ZumenOnOff flags are 0.
        ''' </summary>
        Public Sub ZumenBaseKind2()
            ID = 0
            ZumenBaseKind = 2
            Ipos = 1
            Title1 = ""
            Title2 = ""
            Title3 = ""
            Xs = 1
            Xe = 1
            Ys = 1
            Ye = 1
            XXs = 1
            XXe = 1
            XYs = 1
            XYe = 1
            YXs = 1
            YXe = 1
            YYs = 1
            YYe = 1
            Zs = 1
            Ze = 1
            ViewRCZ = 0
            ViewSZ = 0
            Idst = 1000
            Ikyori = 0
            Scale1 = 0
            Scale2 = 0
            ZumenOnOff1 = 0
            ZumenOnOff2 = 0
            ZumenOnOff3 = 0
            SpaceOnOffL = 0
            SpaceOnOffD = 0
            SpaceOnOffR = 0
            SpaceOnOffU = 0
            LevelOnOffFGG = 1
            LevelOnOffFBB = 1
            LevelOnOffGGG = 1
            LevelOnOffBBB = 1
            LevelOnOffFSS = 1
            LevelOnOffSSS = 1
            BoxROnOff = 1
        End Sub

        ''' <summary>
        ''' This is the only preset that sets ViewRCZ and ViewSZ to 1 and turns on all three
        ''' ZumenOnOff flags. It sets Scale2 = 30 and Idst = 1, where the other presets use 0 and
        ''' 100 or 1000.
        ''' </summary>
        Public Sub ZumenBaseKind5()
            ID = 0
            ZumenBaseKind = 5
            Ipos = 2
            Title1 = ""
            Title2 = ""
            Title3 = ""
            Xs = 1
            Xe = 1
            Ys = 1
            Ye = 1
            XXs = 1
            XXe = 1
            XYs = 1
            XYe = 1
            YXs = 1
            YXe = 1
            YYs = 1
            YYe = 1
            Zs = 1
            Ze = 1
            ViewRCZ = 1
            ViewSZ = 1
            Idst = 1
            Ikyori = 0
            Scale1 = 0
            Scale2 = 30
            ZumenOnOff1 = 1
            ZumenOnOff2 = 1
            ZumenOnOff3 = 1
            SpaceOnOffL = 0
            SpaceOnOffD = 0
            SpaceOnOffR = 0
            SpaceOnOffU = 0
        End Sub

        ''' <summary>
        ''' Kinds 101, 102, 103, 810, 811 and 812 write identical values apart from ZumenBaseKind:
        ''' Ipos 1, Idst 1000, ZumenOnOff1 and ZumenOnOff2 on.
        ''' </summary>
        Public Sub ZumenBaseKind101()
            ID = 0
            ZumenBaseKind = 101
            Ipos = 1
            Title1 = ""
            Title2 = ""
            Title3 = ""
            Xs = 1
            Xe = 1
            Ys = 1
            Ye = 1
            XXs = 1
            XXe = 1
            XYs = 1
            XYe = 1
            YXs = 1
            YXe = 1
            YYs = 1
            YYe = 1
            Zs = 1
            Ze = 1
            ViewRCZ = 0
            ViewSZ = 0
            Idst = 1000
            Ikyori = 0
            Scale1 = 0
            Scale2 = 0
            ZumenOnOff1 = 1
            ZumenOnOff2 = 1
            ZumenOnOff3 = 0
            SpaceOnOffL = 0
            SpaceOnOffD = 0
            SpaceOnOffR = 0
            SpaceOnOffU = 0
        End Sub

        ''' <summary>
        ''' Writes the same values as ZumenBaseKind101, with only the kind number changed.
        ''' </summary>
        Public Sub ZumenBaseKind102()
            ID = 0
            ZumenBaseKind = 102
            Ipos = 1
            Title1 = ""
            Title2 = ""
            Title3 = ""
            Xs = 1
            Xe = 1
            Ys = 1
            Ye = 1
            XXs = 1
            XXe = 1
            XYs = 1
            XYe = 1
            YXs = 1
            YXe = 1
            YYs = 1
            YYe = 1
            Zs = 1
            Ze = 1
            ViewRCZ = 0
            ViewSZ = 0
            Idst = 1000
            Ikyori = 0
            Scale1 = 0
            Scale2 = 0
            ZumenOnOff1 = 1
            ZumenOnOff2 = 1
            ZumenOnOff3 = 0
            SpaceOnOffL = 0
            SpaceOnOffD = 0
            SpaceOnOffR = 0
            SpaceOnOffU = 0
        End Sub

        ''' <summary>
        ''' Writes the same values as ZumenBaseKind101, with only the kind number changed.
        ''' </summary>
        Public Sub ZumenBaseKind103()
            ID = 0
            ZumenBaseKind = 103
            Ipos = 1
            Title1 = ""
            Title2 = ""
            Title3 = ""
            Xs = 1
            Xe = 1
            Ys = 1
            Ye = 1
            XXs = 1
            XXe = 1
            XYs = 1
            XYe = 1
            YXs = 1
            YXe = 1
            YYs = 1
            YYe = 1
            Zs = 1
            Ze = 1
            ViewRCZ = 0
            ViewSZ = 0
            Idst = 1000
            Ikyori = 0
            Scale1 = 0
            Scale2 = 0
            ZumenOnOff1 = 1
            ZumenOnOff2 = 1
            ZumenOnOff3 = 0
            SpaceOnOffL = 0
            SpaceOnOffD = 0
            SpaceOnOffR = 0
            SpaceOnOffU = 0
        End Sub

        ''' <summary>
        ''' Sets ZumenOnOff1 and ZumenOnOff2 to 0, and also sets BoxROnOff to 1. After New(801),
        ''' BoxROnOff is therefore 1, while after New(804) it is 0.
        ''' </summary>
        Public Sub ZumenBaseKind801()
            ID = 0
            ZumenBaseKind = 801
            Ipos = 1
            Title1 = ""
            Title2 = ""
            Title3 = ""
            Xs = 1
            Xe = 1
            Ys = 1
            Ye = 1
            XXs = 1
            XXe = 1
            XYs = 1
            XYe = 1
            YXs = 1
            YXe = 1
            YYs = 1
            YYe = 1
            Zs = 1
            Ze = 1
            ViewRCZ = 0
            ViewSZ = 0
            Idst = 1000
            Ikyori = 0
            Scale1 = 0
            Scale2 = 0
            ZumenOnOff1 = 0 '2016/03/23 1→0
            ZumenOnOff2 = 0 '2016/03/23 1→0
            ZumenOnOff3 = 0
            SpaceOnOffL = 0
            SpaceOnOffD = 0
            SpaceOnOffR = 0
            SpaceOnOffU = 0
            BoxROnOff = 1 '2016/03/23 0→1（初期BOX外=1）
        End Sub

        ''' <summary>
        ''' Matches ZumenBaseKind801 except for the kind number and the missing BoxROnOff
        ''' assignment. BoxROnOff keeps its earlier value, which is 0 right after New(804).
        ''' </summary>
        Public Sub ZumenBaseKind804()
            ID = 0
            ZumenBaseKind = 804
            Ipos = 1
            Title1 = ""
            Title2 = ""
            Title3 = ""
            Xs = 1
            Xe = 1
            Ys = 1
            Ye = 1
            XXs = 1
            XXe = 1
            XYs = 1
            XYe = 1
            YXs = 1
            YXe = 1
            YYs = 1
            YYe = 1
            Zs = 1
            Ze = 1
            ViewRCZ = 0
            ViewSZ = 0
            Idst = 1000
            Ikyori = 0
            Scale1 = 0
            Scale2 = 0
            ZumenOnOff1 = 0 '2016/03/23 2→0
            ZumenOnOff2 = 0 '2016/03/23 1→0
            ZumenOnOff3 = 0
            SpaceOnOffL = 0
            SpaceOnOffD = 0
            SpaceOnOffR = 0
            SpaceOnOffU = 0
        End Sub

        ''' <summary>
        ''' Writes the same values as ZumenBaseKind101, with only the kind number changed.
        ''' </summary>
        Public Sub ZumenBaseKind810()
            ID = 0
            ZumenBaseKind = 810
            Ipos = 1
            Title1 = ""
            Title2 = ""
            Title3 = ""
            Xs = 1
            Xe = 1
            Ys = 1
            Ye = 1
            XXs = 1
            XXe = 1
            XYs = 1
            XYe = 1
            YXs = 1
            YXe = 1
            YYs = 1
            YYe = 1
            Zs = 1
            Ze = 1
            ViewRCZ = 0
            ViewSZ = 0
            Idst = 1000
            Ikyori = 0
            Scale1 = 0
            Scale2 = 0
            ZumenOnOff1 = 1 '2016/03/23 0→1
            ZumenOnOff2 = 1 '2016/03/23 0→1
            ZumenOnOff3 = 0
            SpaceOnOffL = 0
            SpaceOnOffD = 0
            SpaceOnOffR = 0
            SpaceOnOffU = 0
        End Sub

        ''' <summary>
        ''' Writes the same values as ZumenBaseKind101, with only the kind number changed.
        ''' </summary>
        Public Sub ZumenBaseKind811()
            ID = 0
            ZumenBaseKind = 811
            Ipos = 1
            Title1 = ""
            Title2 = ""
            Title3 = ""
            Xs = 1
            Xe = 1
            Ys = 1
            Ye = 1
            XXs = 1
            XXe = 1
            XYs = 1
            XYe = 1
            YXs = 1
            YXe = 1
            YYs = 1
            YYe = 1
            Zs = 1
            Ze = 1
            ViewRCZ = 0
            ViewSZ = 0
            Idst = 1000
            Ikyori = 0
            Scale1 = 0
            Scale2 = 0
            ZumenOnOff1 = 1 '2016/03/23 2→1
            ZumenOnOff2 = 1 '2016/03/23 0→1
            ZumenOnOff3 = 0
            SpaceOnOffL = 0
            SpaceOnOffD = 0
            SpaceOnOffR = 0
            SpaceOnOffU = 0
        End Sub

        ''' <summary>
        ''' Writes the same values as ZumenBaseKind101, with only the kind number changed.
        ''' </summary>
        Public Sub ZumenBaseKind812()
            ID = 0
            ZumenBaseKind = 812
            Ipos = 1
            Title1 = ""
            Title2 = ""
            Title3 = ""
            Xs = 1
            Xe = 1
            Ys = 1
            Ye = 1
            XXs = 1
            XXe = 1
            XYs = 1
            XYe = 1
            YXs = 1
            YXe = 1
            YYs = 1
            YYe = 1
            Zs = 1
            Ze = 1
            ViewRCZ = 0
            ViewSZ = 0
            Idst = 1000
            Ikyori = 0
            Scale1 = 0
            Scale2 = 0
            ZumenOnOff1 = 1 '2016/03/23 2→1
            ZumenOnOff2 = 1 '2016/03/23 0→1
            ZumenOnOff3 = 0
            SpaceOnOffL = 0
            SpaceOnOffD = 0
            SpaceOnOffR = 0
            SpaceOnOffU = 0
        End Sub

        ''' <summary>
        ''' The round trip also copies the three title strings, including a title that is Nothing
        ''' after an unlisted kind. The copy can be edited without affecting the source record.
        ''' </summary>
        Public Function Clone() As EstDrawInsertFuseJikuxStructure
            Using ms As New MemoryStream()
                Dim bf As New BinaryFormatter()
                'シリアル化（この時点でコピーされている）
                bf.Serialize(ms, Me)
                ms.Position = 0
                'デシリアル化して、型をあわせる
                Return DirectCast(bf.Deserialize(ms), EstDrawInsertFuseJikuxStructure)
            End Using
        End Function
    End Class
#End Region

#Region "通芯配置図 プロパティー情報[EstFuseJikuPropertyTable]"
    ''' <summary>
    ''' Holds the stored properties of one axis-layout drawing: placement, frame range, margins,
    ''' level lines and the drawn items in DrawData. Clone copies all of them together.
    ''' </summary>
    <Serializable()>
    Public Class FuseJikuPropertyxStructure
        Public TableVersion As Integer          'テーブルバージョン
        Public ID As Integer                    '自動採番
        Public ZumenKind As Integer             '図面種類(Table507の種類と合わせる)
        Public AutoPosition As Integer          '自動配置 有り=1
        Public Zxo As Double                    '平面X基点
        Public Zyo As Double                    '平面Y基点
        Public Rot As Double                    '基点回転角度
        Public Ipos As Integer                  '0:柱図は基準高さ, 1:柱表は水平方向, 2:フレームの内側
        Public Ztitle As String                 '図面タイトル
        ''' <summary>
        ''' Named as a height in mm. The parameterless constructor sets it to 0, so code that draws
        ''' titles needs a real value assigned first.
        ''' </summary>
        Public TitleHeight As Double            'タイトル文字高さ(mm)
        Public FrameXYZ As String               'フレームXYZ
        Public FrameNo As Integer               'フレーム番号
        Public Xs As Integer                    'SDFLAGX始点=1, 終点=2
        Public Xe As Integer                    'EDFLAGX始点=1, 終点=2
        Public Ys As Integer                    'SDFLAGY始点=1, 終点=2
        Public Ye As Integer                    'EDFLAGY始点=1, 終点=2
        Public Zs As Integer                    '1:最上階レベル, 2:最下階レベル
        Public Ze As Integer                    '2
        Public ViewRCZ As Integer               '0:表示しない, 1:表示する
        Public ViewSZ As Integer
        Public Idst As Double
        Public Ikyori As Double
        Public Scale1 As Double
        Public Scale2 As Double
        ''' <summary>
        ''' The comment says 1 means on. The four Aki widths are plain fields, and nothing here
        ''' computes them.
        ''' </summary>
        Public AutoCalcAki As Integer           '自動計算 有り=1
        Public AkiL As Double                   '図面左スペース幅(mm)
        Public AkiD As Double                   '図面下スペース幅(mm)
        Public AkiR As Double                   '図面右スペース幅(mm)
        Public AkiU As Double                   '図面上スペース幅(mm)
        Public SpaceOnOffL As Integer           'スペース左 有り=1
        Public TnameAreaL As Double             '左タグ横幅(mm)
        Public SunpoAreaL As Double             '左寸法高さ(mm)
        Public SpaceOnOffD As Integer           'スペース下 有り=1
        Public TnameAreaD As Double             '下タグ高さ(mm)
        Public SunpoAreaD As Double             '下寸法横幅(mm)
        Public SpaceOnOffR As Integer           'スペース右 有り=1
        Public TnameAreaR As Double             '右タグ横幅(mm)
        Public SunpoAreaR As Double             '右寸法高さ(mm)
        Public SpaceOnOffU As Integer           'スペース上 有り=1
        Public TnameAreaU As Double             '上タグ高さ(mm)
        Public SunpoAreaU As Double             '上寸法横幅(mm)
        ''' <summary>
        ''' Each LevelOnOff flag has a matching Level value right after it. The parameterless
        ''' constructor turns on all six flags while leaving every level at 0.
        ''' </summary>
        Public LevelOnOffFGG As Integer '基準線 有り=1
        Public LevelFGG As Double       '基準線 レベル(mm)
        Public LevelOnOffFBB As Integer '各階基準線 有り=1
        Public LevelFBB As Double       '各階基準線 レベル(mm)
        Public LevelOnOffGGG As Integer '小梁天端
        Public LevelGGG As Double       '小梁天端
        Public LevelOnOffBBB As Integer '大梁天端
        Public LevelBBB As Double       '大梁天端
        Public LevelOnOffFSS As Integer '床スラブ天端
        Public LevelFSS As Double       '床スラブ天端
        Public LevelOnOffSSS As Integer '床スラブ下端
        Public LevelSSS As Double       '床スラブ下端
        Public BoxROnOff As Integer     'BoxR外=1, 最大値=0

        ''' <summary>
        ''' The field initializer runs before the constructor body, so DrawData holds an empty
        ''' container after New(). It is Nothing only if code assigns Nothing to it.
        ''' </summary>
        Public DrawData As New FuseJikuPropDrawDataxStructure()

        ''' <summary>
        ''' Sets every field to 0 or an empty string, except the six LevelOnOff flags and BoxROnOff,
        ''' which start at 1. This differs from EstDrawInsertFuseJikuxStructure.New(kind), where
        ''' most of these flags default to 0.
        ''' </summary>
        Public Sub New()
            TableVersion = 0
            ID = 0
            ZumenKind = 0
            AutoPosition = 0
            Zxo = 0
            Zyo = 0
            Rot = 0
            Ipos = 0
            Ztitle = ""
            TitleHeight = 0
            FrameXYZ = ""
            FrameNo = 0
            Xs = 0
            Xe = 0
            Ys = 0
            Ye = 0
            Zs = 0
            Ze = 0
            ViewRCZ = 0
            ViewSZ = 0
            Idst = 0
            Ikyori = 0
            Scale1 = 0
            Scale2 = 0
            AutoCalcAki = 0
            AkiL = 0
            AkiD = 0
            AkiR = 0
            AkiU = 0
            SpaceOnOffL = 0
            TnameAreaL = 0
            SunpoAreaL = 0
            SpaceOnOffD = 0
            TnameAreaD = 0
            SunpoAreaD = 0
            SpaceOnOffR = 0
            TnameAreaR = 0
            SunpoAreaR = 0
            SpaceOnOffU = 0
            TnameAreaU = 0
            SunpoAreaU = 0
            LevelOnOffFGG = 1      '2016/03/23 0→1
            LevelFGG = 0
            LevelOnOffFBB = 1      '2016/03/23 0→1
            LevelFBB = 0
            LevelOnOffGGG = 1      '2016/03/23 0→1
            LevelGGG = 0
            LevelOnOffBBB = 1      '2016/03/23 0→1
            LevelBBB = 0
            LevelOnOffFSS = 1      '2016/03/23 0→1
            LevelFSS = 0
            LevelOnOffSSS = 1      '2016/03/23 0→1
            LevelSSS = 0
            BoxROnOff = 1          'BoxR外=1, 最大値=0 2016/03/18
        End Sub
        ''' <summary>
        ''' The deep copy includes DrawData and every list element in it. Items added to or changed
        ''' in the copy's lists never appear in the original.
        ''' </summary>
        Public Function Clone() As FuseJikuPropertyxStructure
            Using ms As New MemoryStream()
                Dim bf As New BinaryFormatter()
                'シリアル化（この時点でコピーされている）
                bf.Serialize(ms, Me)
                ms.Position = 0
                'デシリアル化して、型をあわせる
                Return DirectCast(bf.Deserialize(ms), FuseJikuPropertyxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' Holds the items drawn for one property record, one list for each kind of item. Each list is
    ''' created empty when the object is built, so code can add items without a null check.
    ''' </summary>
    <Serializable()>
    Public Class FuseJikuPropDrawDataxStructure
        Public LineItem As New List(Of FuseJikuPropLinexStructure)
        Public CircleItem As New List(Of FuseJikuPropCirclexStructure)
        Public TextItem As New List(Of FuseJikuPropTextxStructure)
        Public SunpoItem As New List(Of FuseJikuPropSunpoxStructure)
        ''' <summary>
        ''' Holds tag blocks of FuseJikuPropSekoTagxStructure. They are copied along with the other
        ''' lists when Clone runs.
        ''' </summary>
        Public SekoTagBlock As New List(Of FuseJikuPropSekoTagxStructure)
        ''' <summary>
        ''' Duplicates all five lists and their elements. The copy and the original share no list or
        ''' item afterwards.
        ''' </summary>
        Public Function Clone() As FuseJikuPropDrawDataxStructure
            Using ms As New MemoryStream()
                Dim bf As New BinaryFormatter()
                'シリアル化（この時点でコピーされている）
                bf.Serialize(ms, Me)
                ms.Position = 0
                'デシリアル化して、型をあわせる
                Return DirectCast(bf.Deserialize(ms), FuseJikuPropDrawDataxStructure)
            End Using
        End Function
    End Class
    <Serializable()>
    Partial Public Class FuseJikuPropSekoTagxStructure
        ''' <summary>
        ''' Describes one placed tag block: layer, anchor point, direction vector, its items and a
        ''' per-tag scale. New resets every field to 0.
        ''' </summary>
        Public LayerID As Integer        'レイヤーID
        Public Pos As Integer            '2=右
        Public X As Double               '基準点X
        Public Y As Double               '基準点Y
        ''' <summary>
        ''' VecX and VecY both start at 0, a zero-length vector, until they are assigned.
        ''' </summary>
        Public VecX As Double            '方向ベクトルX
        Public VecY As Double            '方向ベクトルY
        ''' <summary>
        ''' New sets ItemNum to 0 while Item already has one slot. ItemNum and Item.Length therefore
        ''' do not match until they are set together.
        ''' </summary>
        Public ItemNum As Integer        '項目数
        Public Item() As FuseJikuPropTagItemxStructure    '項目
        ''' <summary>
        ''' These six fields are named as start and end indices. New sets them all to 0, and nothing
        ''' here checks them against the DrawData lists.
        ''' </summary>
        Public RecLineS As Integer       '開始インデックス
        Public RecLineE As Integer       '終了インデックス
        Public RecCircleS As Integer     '開始インデックス
        Public RecCircleE As Integer     '終了インデックス
        Public RecTextS As Integer       '開始インデックス
        Public RecTextE As Integer       '終了インデックス
        Public Scale As Double           '個別スケール
        Public Sub New()
            LayerID = 0
            Pos = 0
            X = 0
            Y = 0
            VecX = 0
            VecY = 0
            ItemNum = 0
            ' In VB, (0) gives the upper bound, so this allocates a one-element array whose single
            ' slot holds the element type's default value.
            Item = New FuseJikuPropTagItemxStructure(0) {}
            RecLineS = 0
            RecLineE = 0
            RecCircleS = 0
            RecCircleE = 0
            RecTextS = 0
            RecTextE = 0
            Scale = 0
        End Sub
    End Class
    ''' <summary>
    ''' Holds one line segment from (X1, Y1) to (X2, Y2), with its layer, line number, width, scale
    ''' and owning tag.
    ''' </summary>
    <Serializable()>
    Public Class FuseJikuPropLinexStructure
        Public LayerID As Integer        'レイヤーID
        ''' <summary>
        ''' The comment gives 0 to 9 as the range. New sets 0, and nothing here enforces the range.
        ''' </summary>
        Public LineNo As Integer         '0-9
        Public LineWidth As Integer      '線幅
        Public X1 As Double              '端点1X
        Public Y1 As Double              '端点1Y
        Public X2 As Double              '端点2X
        Public Y2 As Double              '端点2Y
        Public Scale As Double           '個別スケール
        ''' <summary>
        ''' The comment names this as the owning tag. New sets it to 0.
        ''' </summary>
        Public TagID As Integer          '帰属タグ
        Public Sub New()
            LayerID = 0
            LineNo = 0
            LineWidth = 0
            X1 = 0
            Y1 = 0
            X2 = 0
            Y2 = 0
            Scale = 0
            TagID = 0
        End Sub
        Public Function Clone() As FuseJikuPropLinexStructure
            Using ms As New MemoryStream()
                Dim bf As New BinaryFormatter()
                'シリアル化（この時点でコピーされている）
                bf.Serialize(ms, Me)
                ms.Position = 0
                'デシリアル化して、型をあわせる
                Return DirectCast(bf.Deserialize(ms), FuseJikuPropLinexStructure)
            End Using
        End Function
    End Class
    ''' <summary>
    ''' Holds one circle or arc: center, radius, start and end angles, with line settings and an
    ''' owning tag.
    ''' </summary>
    <Serializable()>
    Public Class FuseJikuPropCirclexStructure
        Public LayerID As Integer        'レイヤーID
        Public LineNo As Integer         '0-9
        Public LineWidth As Integer      '線幅
        Public CircleType As Integer     'r外郭 r内部
        Public Cx As Double              '中心点X
        Public Cy As Double              '中心点Y
        Public Radius As Double          '円の半径
        ''' <summary>
        ''' New sets AngleS and AngleE both to 0, so a fresh item has equal start and end angles
        ''' until they are assigned.
        ''' </summary>
        Public AngleS As Double          '始点の角度
        Public AngleE As Double          '終点の角度
        Public Scale As Double           '個別スケール
        Public TagID As Integer          '帰属タグ
        Public Sub New()
            LayerID = 0
            LineNo = 0
            LineWidth = 0
            CircleType = 0
            Cx = 0
            Cy = 0
            Radius = 0
            AngleS = 0
            AngleE = 0
            Scale = 0
            TagID = 0
        End Sub
        Public Function Clone() As FuseJikuPropCirclexStructure
            Using ms As New MemoryStream()
                Dim bf As New BinaryFormatter()
                'シリアル化（この時点でコピーされている）
                bf.Serialize(ms, Me)
                ms.Position = 0
                'デシリアル化して、型をあわせる
                Return DirectCast(bf.Deserialize(ms), FuseJikuPropCirclexStructure)
            End Using
        End Function
    End Class
    ''' <summary>
    ''' Holds one text string, with base point, angle, height, scale and owning tag.
    ''' </summary>
    <Serializable()>
    Public Class FuseJikuPropTextxStructure
        Public LayerID As Integer        'レイヤーID
        ''' <summary>
        ''' The comment says 0 places the text directly at (Px, Py) and 1 treats it as an offset
        ''' from the string origin.
        ''' </summary>
        Public Pos As Integer            '0:直接指定, 1:文字列原点オフセット
        Public Px As Double              '文字列基点X
        Public Py As Double              '文字列基点Y
        Public Deg As Double             '文字列基点から角度
        Public MojiHeight As Double      '文字サイズ(mm)
        Public Txt As String             '文字
        Public Scale As Double           '個別スケール
        Public TagID As Integer          '帰属タグ
        Public Sub New()
            LayerID = 0
            Pos = 0
            Px = 0
            Py = 0
            Deg = 0
            MojiHeight = 0
            Txt = ""
            Scale = 0
            TagID = 0
        End Sub
        Public Function Clone() As FuseJikuPropTextxStructure
            Using ms As New MemoryStream()
                Dim bf As New BinaryFormatter()
                'シリアル化（この時点でコピーされている）
                bf.Serialize(ms, Me)
                ms.Position = 0
                'デシリアル化して、型をあわせる
                Return DirectCast(bf.Deserialize(ms), FuseJikuPropTextxStructure)
            End Using
        End Function
    End Class
    ''' <summary>
    ''' Holds one dimension: the measured points (X1, Y1) to (X2, Y2), optional assist start and end
    ''' points, offset, label text and separate line and text layers.
    ''' </summary>
    <Serializable()>
    Public Class FuseJikuPropSunpoxStructure
        Public LineLayerID As Integer       'Lレイヤー
        Public MojiLayerID As Integer       'Tレイヤー
        Public LineNo As Integer            '0-9
        Public LineWidth As Integer         '線幅
        Public X1 As Double              '端点1X
        Public Y1 As Double              '端点1Y
        Public X2 As Double              '端点2X
        Public Y2 As Double              '端点2Y
        ''' <summary>
        ''' The comment defines 1 as specified and 2 as calculated. New sets AssistSflag and
        ''' AssistEflag to 0, which is neither.
        ''' </summary>
        Public AssistSflag As Integer       '始点点種別 1=指定 2=計算
        Public AssistSx As Double           '補助始点点x
        Public AssistSy As Double           '補助始点点y
        Public AssistEflag As Integer       '終点点種別 1=指定 2=計算
        Public AssistEx As Double           '補助終点x
        Public AssistEy As Double           '補助終点y
        ''' <summary>
        ''' The comment gives 0 for a line plus text and 1 for text only.
        ''' </summary>
        Public Pos As Integer            '0:線+文字列, 1:文字列のみ,  
        Public Offset As Double              '寸法オフセット
        Public MojiHeight As Double      '文字サイズ(mm)
        Public Txt As String             '文字
        Public Scale As Double           '個別スケール
        Public Sub New()
            LineLayerID = 0
            MojiLayerID = 0
            LineNo = 0
            LineWidth = 0
            X1 = 0
            Y1 = 0
            X2 = 0
            Y2 = 0
            AssistSflag = 0
            AssistSx = 0
            AssistSy = 0
            AssistEflag = 0
            AssistEx = 0
            AssistEy = 0
            Pos = 0
            Offset = 0
            MojiHeight = 0
            Txt = ""
            Scale = 0
        End Sub
        ''' <summary>
        ''' Every field is a value type or a string, so the copy matches field by field and is
        ''' independent of the source.
        ''' </summary>
        Public Function Clone() As FuseJikuPropSunpoxStructure
            Using ms As New MemoryStream()
                Dim bf As New BinaryFormatter()
                'シリアル化（この時点でコピーされている）
                bf.Serialize(ms, Me)
                ms.Position = 0
                'デシリアル化して、型をあわせる
                Return DirectCast(bf.Deserialize(ms), FuseJikuPropSunpoxStructure)
            End Using
        End Function
    End Class
#End Region

End Class
