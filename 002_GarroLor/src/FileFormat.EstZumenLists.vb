' Defines serializable settings holders for several list and detail outputs. Each holder is a flat
' set of public fields that its parameterless constructor fills with defaults: numeric scale and
' frame sizes, Integer 1/0 output flags, Integer output positions, and title or caption strings
' taken from Queries.SqlQueryText calls. Every class except EstMojiListCommonxStructure has a
' Clone that deep-copies the instance by serializing it with BinaryFormatter into a MemoryStream,
' rewinding the stream, and deserializing it back as the same type. EstMojiListCtrlxStructure
' bundles identifying values with thirteen sub-structure objects, and both of its constructors
' create all of them, so its Clone copies the whole object graph at once. No method needs another
' to be called first: callers construct an instance, edit the fields directly, and call Clone when
' they need an independent copy.
Option Strict Off
Option Explicit On

Partial Public Class FileFormat

    ''' <summary>
    ''' Holds the defaults for one list output. It has a scale, two frame widths, three frame
    ''' heights, seven on/off flags with seven position numbers using the same suffixes, eight
    ''' caption strings and one AutoCalcSize flag.
    ''' </summary>
    <Serializable> Public Class EstZumenListBRAxStructure
        Public Title As String                  'タイトル
        Public Scale As Double                  '縮尺
        ''' <summary>
        ''' The widths and heights are Doubles, so fractional sizes are kept exactly as assigned,
        ''' even though every constructor default in this file is a whole number.
        ''' </summary>
        Public WakuWidth1 As Double             '枠横幅1
        Public WakuWidth2 As Double             '枠横幅2
        Public WakuHeight1 As Double            '枠縦幅1
        Public WakuHeight2 As Double            '枠縦幅2
        Public WakuHeight3 As Double            '枠縦幅3
        Public ItemText1 As String              'キャプション名1(No)
        Public ItemText2 As String              'キャプション名2(符号)
        Public ItemText3 As String              'キャプション名3(上階)
        ''' <summary>
        ''' These flags are Integers rather than Booleans. The constructor writes only 1 or 0, but
        ''' the fields are public and unchecked, so any Integer a caller stores is kept as is.
        ''' </summary>
        Public Item1OnOff1 As Integer           '出力チェックON OFF1
        Public Item1OnOff2 As Integer           '出力チェックON OFF2
        Public Item1OnOff3 As Integer           '出力チェックON OFF3
        Public Item1OnOff4 As Integer           '出力チェックON OFF4
        Public Item1OnOff5 As Integer           '出力チェックON OFF5
        Public Item1OnOff6 As Integer           '出力チェックON OFF6
        Public Item1OnOff7 As Integer           '出力チェックON OFF7
        ''' <summary>
        ''' Each position number pairs by suffix with a flag above. The defaults run 1 to 7 in
        ''' suffix order, and nothing in this class stops two fields from holding the same number or
        ''' a value outside 1 to 7.
        ''' </summary>
        Public Item1Order1 As Integer           '出力順1
        Public Item1Order2 As Integer           '出力順2
        Public Item1Order3 As Integer           '出力順3
        Public Item1Order4 As Integer           '出力順4
        Public Item1Order5 As Integer           '出力順5
        Public Item1Order6 As Integer           '出力順6
        Public Item1Order7 As Integer           '出力順7
        ''' <summary>
        ''' Captions 4 to 8 are declared after the flag and order blocks. Clone round-trips within
        ''' one process, so the order of these declarations does not affect the copy it makes.
        ''' </summary>
        Public ItemText4 As String              'キャプション名1(左位置)
        Public ItemText5 As String              'キャプション名2(右位置)
        Public ItemText6 As String              'キャプション名3(連続長さ)
        Public ItemText7 As String              'キャプション名4(幅)
        Public ItemText8 As String              'キャプション名5(継手位置)
        ''' <summary>
        ''' This Integer flag starts at 0 in the constructor, and no code in this class reads it.
        ''' </summary>
        Public AutoCalcSize As Integer       '寸法自動計算

        ''' <summary>
        ''' The constructor assigns every field declared in this class, so a new instance carries a
        ''' complete default set with no field left at its type default.
        ''' </summary>
        Public Sub New()
            ' The title defaults from the xm call, which no other class in this file uses.
            Title = Queries.SqlQueryText.xm()
            Me.Scale = 50
            Me.WakuWidth1 = 25
            Me.WakuWidth2 = 50
            Me.WakuHeight1 = 6
            Me.WakuHeight2 = 50
            Me.WakuHeight3 = 6

            ' Only the first three captions are set here; captions 4 to 8 are set after the flag
            ' and order blocks, following the declaration order.
            Me.ItemText1 = Queries.SqlQueryText.ajd()
            Me.ItemText2 = Queries.SqlQueryText.ajl()
            Me.ItemText3 = Queries.SqlQueryText.akd()

            ' Flags 1 and 2 default on and the remaining five default off. With the order values
            ' below equal to their suffixes, only positions 1 and 2 start flagged.
            Me.Item1OnOff1 = 1
            Me.Item1OnOff2 = 1
            Me.Item1OnOff3 = 0
            Me.Item1OnOff4 = 0
            Me.Item1OnOff5 = 0
            Me.Item1OnOff6 = 0
            Me.Item1OnOff7 = 0

            ' Default ordering is the identity, Item1OrderN = N for N from 1 to 7.
            Me.Item1Order1 = 1
            Me.Item1Order2 = 2
            Me.Item1Order3 = 3
            Me.Item1Order4 = 4
            Me.Item1Order5 = 5
            Me.Item1Order6 = 6
            Me.Item1Order7 = 7

            ' Captions 4 to 8 come from φ, χ, ψ, ω and ϊ. The WW2, BWW, CJJ and GJJ classes use
            ' the same five calls for five consecutive captions, but at different ItemText
            ' numbers.
            Me.ItemText4 = Queries.SqlQueryText.φ()
            Me.ItemText5 = Queries.SqlQueryText.χ()
            Me.ItemText6 = Queries.SqlQueryText.ψ()
            Me.ItemText7 = Queries.SqlQueryText.ω()
            Me.ItemText8 = Queries.SqlQueryText.ϊ()

            ' AutoCalcSize is set last and starts at 0.
            Me.AutoCalcSize = 0

        End Sub

        ''' <summary>
        ''' Makes a deep copy through a serialization round trip. Every field here is a String,
        ''' Double or Integer, so the copy shares no mutable state with the original, and editing
        ''' one leaves the other unchanged.
        ''' </summary>
        Public Function Clone() As EstZumenListBRAxStructure
            ' Using disposes the stream on every exit, including when Serialize or Deserialize
            ' throws.
            Using ms As New System.IO.MemoryStream()
                ' A new formatter is created per call, so concurrent Clone calls on different
                ' instances do not share formatter state.
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                ' Serialize walks every field and throws if the object, or anything it references,
                ' lacks the Serializable attribute. That is why the class carries the attribute.
                bf.Serialize(ms, Me)
                ' The stream must be rewound before reading. After Serialize the position sits at
                ' the end of the written data, and Deserialize would otherwise start there and
                ' fail.
                ms.Position = 0
                ' Deserialize returns Object, and CType converts it back. The conversion succeeds
                ' because the stream holds exactly the instance just written.
                Return CType(bf.Deserialize(ms), EstZumenListBRAxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' This variant has two titles instead of one, a DrawHeight, three frame widths, four frame
    ''' heights and twenty captions. It has no on/off flags, no order numbers and no AutoCalcSize
    ''' field, so no caption visibility or ordering is stored here.
    ''' </summary>
    <Serializable> Public Class EstZumenListWWWxStructure
        Public TitleWWW As String                  'タイトル
        Public TitleBWW As String                  'タイトル
        Public Scale As Double                  '縮尺
        ''' <summary>
        ''' DrawHeight exists in the WWW, WW2 and BWW classes, and all three constructors default it
        ''' to 50, the same value as Scale.
        ''' </summary>
        Public DrawHeight As Double             '原寸高さ
        Public WakuWidth1 As Double             '枠横幅1
        Public WakuWidth2 As Double             '枠横幅2
        ''' <summary>
        ''' WakuWidth3 exists in the WWW, WW2 and SSS classes. The WWW and WW2 constructors both
        ''' default it to 7.
        ''' </summary>
        Public WakuWidth3 As Double             '枠横幅3
        Public WakuHeight1 As Double            '枠縦幅1
        Public WakuHeight2 As Double            '枠縦幅2
        Public WakuHeight3 As Double            '枠縦幅2
        Public WakuHeight4 As Double            '枠縦幅3
        Public ItemText1 As String              'キャプション名1(No)
        Public ItemText2 As String              'キャプション名2(符号)
        Public ItemText3 As String              'キャプション名3(上階)
        Public ItemText4 As String              'キャプション名4(形状)
        Public ItemText5 As String              'キャプション名5(t)
        Public ItemText6 As String              'キャプション名6(B1)
        Public ItemText7 As String              'キャプション名7(F1)
        Public ItemText8 As String              'キャプション名8(t1)
        Public ItemText9 As String              'キャプション名9(B2)
        Public ItemText10 As String             'キャプション名10(F2)
        Public ItemText11 As String             'キャプション名11(t2)
        Public ItemText12 As String             'キャプション名12(本数)
        Public ItemText13 As String             'キャプション名13(上下)
        Public ItemText14 As String             'キャプション名14(間隔1段目)
        Public ItemText15 As String             'キャプション名15(間隔2段目)
        Public ItemText16 As String             'キャプション名16(間隔3段目)
        Public ItemText17 As String             'キャプション名17(補)
        Public ItemText18 As String             'キャプション名18(切寸)
        Public ItemText19 As String             'キャプション名19(左位置)
        Public ItemText20 As String             'キャプション名20(右位置)

        ''' <summary>
        ''' The constructor assigns every declared field. The captions take their default texts in
        ''' numbered order, with no flag or order state to keep in step.
        ''' </summary>
        Public Sub New()
            ' TitleWWW uses the same call (xg) as EstZumenListWW2xStructure.Title, and TitleBWW
            ' uses the same call (aiq) as EstZumenListBWWxStructure.Title. A fresh WWW instance
            ' therefore starts with both of those titles side by side.
            Me.TitleWWW = Queries.SqlQueryText.xg()
            Me.TitleBWW = Queries.SqlQueryText.aiq()
            Me.Scale = 50
            Me.DrawHeight = 50
            Me.WakuWidth1 = 25
            Me.WakuWidth2 = 50
            Me.WakuWidth3 = 7
            Me.WakuHeight1 = 6
            Me.WakuHeight2 = 6
            ' WakuHeight3 is 60 here, against 80 in the WW2 and BWW variants, while the other
            ' heights keep the value 6.
            Me.WakuHeight3 = 60
            Me.WakuHeight4 = 6

            ' These twenty captions have no φ to ϊ block, unlike the WW2 and BWW variants. A
            ' caption number therefore cannot be assumed to hold the same default text across
            ' these classes.
            Me.ItemText1 = Queries.SqlQueryText.ajd()
            Me.ItemText2 = Queries.SqlQueryText.ajf()
            Me.ItemText3 = Queries.SqlQueryText.ajl()
            Me.ItemText4 = Queries.SqlQueryText.akb()
            Me.ItemText5 = Queries.SqlQueryText.ajv()
            Me.ItemText6 = Queries.SqlQueryText.ajw()
            Me.ItemText7 = Queries.SqlQueryText.ajx()
            Me.ItemText8 = Queries.SqlQueryText.Н()
            Me.ItemText9 = Queries.SqlQueryText.О()
            Me.ItemText10 = Queries.SqlQueryText.П()
            Me.ItemText11 = Queries.SqlQueryText.Р()
            Me.ItemText12 = Queries.SqlQueryText.С()
            Me.ItemText13 = Queries.SqlQueryText.ajy()
            Me.ItemText14 = Queries.SqlQueryText.ajz()
            Me.ItemText15 = Queries.SqlQueryText.aka()
            Me.ItemText16 = Queries.SqlQueryText.З()
            Me.ItemText17 = Queries.SqlQueryText.И()
            Me.ItemText18 = Queries.SqlQueryText.Ф()
            Me.ItemText19 = Queries.SqlQueryText.У()
            Me.ItemText20 = Queries.SqlQueryText.Т()

        End Sub

        ''' <summary>
        ''' Uses the same round-trip copy as the other Clone methods. The cast targets this type, so
        ''' the result keeps both title fields and all twenty captions.
        ''' </summary>
        Public Function Clone() As EstZumenListWWWxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Return CType(bf.Deserialize(ms), EstZumenListWWWxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' This single-title variant carries eleven on/off flags and eleven order numbers on top of
    ''' twenty captions, plus DrawHeight, three widths, three heights and an AutoCalcSize flag.
    ''' </summary>
    <Serializable> Public Class EstZumenListWW2xStructure
        Public Title As String                  'タイトル
        Public Scale As Double                  '縮尺
        Public DrawHeight As Double             '原寸高さ
        Public WakuWidth1 As Double             '枠横幅1
        Public WakuWidth2 As Double             '枠横幅2
        Public WakuWidth3 As Double             '枠横幅3
        Public WakuHeight1 As Double            '枠縦幅1
        Public WakuHeight2 As Double            '枠縦幅2
        Public WakuHeight3 As Double            '枠縦幅2
        ''' <summary>
        ''' There are eleven flags against twenty captions, and the fields share suffixes only up to
        ''' 11. This class therefore sets no link from a flag to any particular caption.
        ''' </summary>
        Public Item1OnOff1 As Integer           '出力チェックON OFF1
        Public Item1OnOff2 As Integer           '出力チェックON OFF2
        Public Item1OnOff3 As Integer           '出力チェックON OFF3
        Public Item1OnOff4 As Integer           '出力チェックON OFF4
        Public Item1OnOff5 As Integer           '出力チェックON OFF5
        Public Item1OnOff6 As Integer           '出力チェックON OFF6
        Public Item1OnOff7 As Integer           '出力チェックON OFF7
        Public Item1OnOff8 As Integer           '出力チェックON OFF8
        Public Item1OnOff9 As Integer           '出力チェックON OFF9
        Public Item1OnOff10 As Integer           '出力チェックON OFF10
        Public Item1OnOff11 As Integer           '出力チェックON OFF11
        Public Item1Order1 As Integer           '出力順1
        Public Item1Order2 As Integer           '出力順2
        Public Item1Order3 As Integer           '出力順3
        Public Item1Order4 As Integer           '出力順4
        Public Item1Order5 As Integer           '出力順5
        Public Item1Order6 As Integer           '出力順6
        Public Item1Order7 As Integer           '出力順7
        Public Item1Order8 As Integer           '出力順8
        Public Item1Order9 As Integer           '出力順9
        Public Item1Order10 As Integer           '出力順10
        Public Item1Order11 As Integer           '出力順11
        Public ItemText1 As String              'キャプション名1(No)
        Public ItemText2 As String              'キャプション名2(符号)
        Public ItemText3 As String              'キャプション名3(上階)
        Public ItemText4 As String              'キャプション名4(形状)
        Public ItemText5 As String              'キャプション名5(t)
        Public ItemText6 As String              'キャプション名6(B1)
        Public ItemText7 As String              'キャプション名7(F1)
        Public ItemText8 As String              'キャプション名8(t1)
        Public ItemText9 As String              'キャプション名9(B2)
        Public ItemText10 As String             'キャプション名10(F2)
        Public ItemText11 As String             'キャプション名11(t2)
        Public ItemText12 As String             'キャプション名12(本数)
        Public ItemText13 As String             'キャプション名13(上下)
        Public ItemText14 As String             'キャプション名14(間隔1段目)
        Public ItemText15 As String             'キャプション名15(間隔2段目)
        Public ItemText16 As String             'キャプション名16(間隔3段目)
        Public ItemText17 As String             'キャプション名17(補)
        Public ItemText18 As String             'キャプション名18(切寸)
        Public ItemText19 As String             'キャプション名19(左位置)
        Public ItemText20 As String             'キャプション名20(右位置)
        Public AutoCalcSize As Integer       '寸法自動計算

        ''' <summary>
        ''' The constructor assigns every declared field. Captions reuse calls seen in other classes
        ''' at shifted positions: φ to ϊ fill ItemText8 to ItemText12 here but ItemText4 to
        ''' ItemText8 in EstZumenListBRAxStructure.
        ''' </summary>
        Public Sub New()
            ' The title defaults from the same call as EstZumenListWWWxStructure.TitleWWW.
            Title = Queries.SqlQueryText.xg()
            Me.Scale = 50
            Me.DrawHeight = 50
            Me.WakuWidth1 = 25
            Me.WakuWidth2 = 50
            Me.WakuWidth3 = 7
            Me.WakuHeight1 = 6
            ' WakuHeight2 is 80 here, while the first and third heights default to 6.
            Me.WakuHeight2 = 80
            Me.WakuHeight3 = 6

            ' Flags 1 to 6 default on and flags 7 to 11 default off, so a fresh instance starts
            ' with six flags set.
            Me.Item1OnOff1 = 1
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

            Me.ItemText1 = Queries.SqlQueryText.ajd()
            Me.ItemText2 = Queries.SqlQueryText.ajl()
            Me.ItemText3 = Queries.SqlQueryText.akb()
            Me.ItemText4 = Queries.SqlQueryText.ajv()
            Me.ItemText5 = Queries.SqlQueryText.ajw()
            Me.ItemText6 = Queries.SqlQueryText.ajx()
            Me.ItemText7 = Queries.SqlQueryText.akc()
            Me.ItemText8 = Queries.SqlQueryText.φ()
            Me.ItemText9 = Queries.SqlQueryText.χ()
            Me.ItemText10 = Queries.SqlQueryText.ψ()
            Me.ItemText11 = Queries.SqlQueryText.ω()
            Me.ItemText12 = Queries.SqlQueryText.ϊ()
            Me.ItemText13 = Queries.SqlQueryText.П()
            Me.ItemText14 = Queries.SqlQueryText.Р()
            Me.ItemText15 = Queries.SqlQueryText.С()
            Me.ItemText16 = Queries.SqlQueryText.ajy()
            Me.ItemText17 = Queries.SqlQueryText.ajz()
            Me.ItemText18 = Queries.SqlQueryText.aka()
            Me.ItemText19 = Queries.SqlQueryText.З()
            Me.ItemText20 = Queries.SqlQueryText.И()

            Me.AutoCalcSize = 0

        End Sub

        ''' <summary>
        ''' Copies all eleven flags and eleven orders along with the rest, so a caller can change a
        ''' copy's output choices without affecting the original.
        ''' </summary>
        Public Function Clone() As EstZumenListWW2xStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Return CType(bf.Deserialize(ms), EstZumenListWW2xStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' This single-title variant has ten flags, ten order numbers, nineteen captions, four frame
    ''' heights, DrawHeight, AutoCalcSize and an extra MojiOnOff2 Integer.
    ''' </summary>
    <Serializable> Public Class EstZumenListBWWxStructure
        Public Title As String                  'タイトル
        Public Scale As Double                  '縮尺
        Public DrawHeight As Double             '原寸高さ
        Public WakuWidth1 As Double             '枠横幅1
        Public WakuWidth2 As Double             '枠横幅2
        Public WakuHeight1 As Double            '枠縦幅1
        Public WakuHeight2 As Double            '枠縦幅2
        Public WakuHeight3 As Double            '枠縦幅3
        Public WakuHeight4 As Double            '枠縦幅3
        ''' <summary>
        ''' MojiOnOff2 is an Integer like the other flags. The constructor sets it to 0, and no code
        ''' in this class reads it.
        ''' </summary>
        Public MojiOnOff2 As Integer           '文字枠
        Public Item1OnOff1 As Integer           '出力チェックON OFF1
        Public Item1OnOff2 As Integer           '出力チェックON OFF2
        Public Item1OnOff3 As Integer           '出力チェックON OFF3
        Public Item1OnOff4 As Integer           '出力チェックON OFF4
        Public Item1OnOff5 As Integer           '出力チェックON OFF5
        Public Item1OnOff6 As Integer           '出力チェックON OFF6
        Public Item1OnOff7 As Integer           '出力チェックON OFF7
        Public Item1OnOff8 As Integer           '出力チェックON OFF8
        Public Item1OnOff9 As Integer           '出力チェックON OFF9
        Public Item1OnOff10 As Integer           '出力チェックON OFF10
        Public Item1Order1 As Integer           '出力順1
        Public Item1Order2 As Integer           '出力順2
        Public Item1Order3 As Integer           '出力順3
        Public Item1Order4 As Integer           '出力順4
        Public Item1Order5 As Integer           '出力順5
        Public Item1Order6 As Integer           '出力順6
        Public Item1Order7 As Integer           '出力順7
        Public Item1Order8 As Integer           '出力順8
        Public Item1Order9 As Integer           '出力順9
        Public Item1Order10 As Integer           '出力順10
        Public ItemText1 As String              'キャプション名1(No)
        Public ItemText2 As String              'キャプション名2(符号)
        Public ItemText3 As String              'キャプション名3(上階)
        Public ItemText4 As String              'キャプション名4(形状)
        Public ItemText5 As String              'キャプション名5(t)
        Public ItemText6 As String              'キャプション名6(B1)
        Public ItemText7 As String              'キャプション名7(F1)
        Public ItemText8 As String              'キャプション名8(t1)
        Public ItemText9 As String              'キャプション名9(B2)
        Public ItemText10 As String             'キャプション名10(F2)
        Public ItemText11 As String             'キャプション名11(t2)
        Public ItemText12 As String             'キャプション名12(本数)
        Public ItemText13 As String             'キャプション名13(上下)
        Public ItemText14 As String             'キャプション名14(間隔1段目)
        Public ItemText15 As String             'キャプション名15(間隔2段目)
        Public ItemText16 As String             'キャプション名16(間隔3段目)
        Public ItemText17 As String             'キャプション名17(切寸)
        Public ItemText18 As String             'キャプション名18(左位置)
        Public ItemText19 As String             'キャプション名19(右位置)
        Public AutoCalcSize As Integer       '寸法自動計算

        ''' <summary>
        ''' The constructor assigns every declared field, including MojiOnOff2, before the flag,
        ''' order and caption blocks.
        ''' </summary>
        Public Sub New()
            ' The title defaults from the same call as EstZumenListWWWxStructure.TitleBWW.
            Title = Queries.SqlQueryText.aiq()
            Me.Scale = 50
            Me.DrawHeight = 50
            Me.WakuWidth1 = 25
            Me.WakuWidth2 = 50
            Me.WakuHeight1 = 6
            Me.WakuHeight2 = 6
            ' WakuHeight3 defaults to 80, and the other three heights default to 6.
            Me.WakuHeight3 = 80
            Me.WakuHeight4 = 6
            Me.MojiOnOff2 = 0

            ' Flags 1 to 5 default on and flags 6 to 10 default off.
            Me.Item1OnOff1 = 1
            Me.Item1OnOff2 = 1
            Me.Item1OnOff3 = 1
            Me.Item1OnOff4 = 1
            Me.Item1OnOff5 = 1
            Me.Item1OnOff6 = 0
            Me.Item1OnOff7 = 0
            Me.Item1OnOff8 = 0
            Me.Item1OnOff9 = 0
            Me.Item1OnOff10 = 0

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

            ' Compared with the WW2 variant, this caption list adds ajf, Ф, У and Т and drops akb,
            ' akc, П, Р and С. The same ItemText number can therefore hold a different default in
            ' the two classes.
            Me.ItemText1 = Queries.SqlQueryText.ajd()
            Me.ItemText2 = Queries.SqlQueryText.ajf()
            Me.ItemText3 = Queries.SqlQueryText.ajl()
            Me.ItemText4 = Queries.SqlQueryText.ajv()
            Me.ItemText5 = Queries.SqlQueryText.ajw()
            Me.ItemText6 = Queries.SqlQueryText.ajx()
            Me.ItemText7 = Queries.SqlQueryText.φ()
            Me.ItemText8 = Queries.SqlQueryText.χ()
            Me.ItemText9 = Queries.SqlQueryText.ψ()
            Me.ItemText10 = Queries.SqlQueryText.ω()
            Me.ItemText11 = Queries.SqlQueryText.ϊ()
            Me.ItemText12 = Queries.SqlQueryText.ajy()
            Me.ItemText13 = Queries.SqlQueryText.ajz()
            Me.ItemText14 = Queries.SqlQueryText.aka()
            Me.ItemText15 = Queries.SqlQueryText.З()
            Me.ItemText16 = Queries.SqlQueryText.И()
            Me.ItemText17 = Queries.SqlQueryText.Ф()
            Me.ItemText18 = Queries.SqlQueryText.У()
            Me.ItemText19 = Queries.SqlQueryText.Т()

            Me.AutoCalcSize = 0

        End Sub

        ''' <summary>
        ''' Copies all nineteen captions, both flag sets and the frame sizes into a new instance of
        ''' this type.
        ''' </summary>
        Public Function Clone() As EstZumenListBWWxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Return CType(bf.Deserialize(ms), EstZumenListBWWxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' This variant has a scale of 30, four frame heights, ten flags and orders, nineteen captions,
    ''' a DanMsize Double and AutoCalcSize. It has no DrawHeight.
    ''' </summary>
    <Serializable> Public Class EstZumenListCJJxStructure
        Public Title As String                  'タイトル
        Public Scale As Double                  '縮尺
        Public WakuWidth1 As Double             '枠横幅1
        Public WakuWidth2 As Double             '枠横幅2
        Public WakuHeight1 As Double            '枠縦幅1
        Public WakuHeight2 As Double            '枠縦幅2
        Public WakuHeight3 As Double            '枠縦幅3
        Public WakuHeight4 As Double            '枠縦幅3
        Public Item1OnOff1 As Integer           '出力チェックON OFF1
        Public Item1OnOff2 As Integer           '出力チェックON OFF2
        Public Item1OnOff3 As Integer           '出力チェックON OFF3
        Public Item1OnOff4 As Integer           '出力チェックON OFF4
        Public Item1OnOff5 As Integer           '出力チェックON OFF5
        Public Item1OnOff6 As Integer           '出力チェックON OFF6
        Public Item1OnOff7 As Integer           '出力チェックON OFF7
        Public Item1OnOff8 As Integer           '出力チェックON OFF8
        Public Item1OnOff9 As Integer           '出力チェックON OFF9
        Public Item1OnOff10 As Integer           '出力チェックON OFF10
        Public Item1Order1 As Integer           '出力順1
        Public Item1Order2 As Integer           '出力順2
        Public Item1Order3 As Integer           '出力順3
        Public Item1Order4 As Integer           '出力順4
        Public Item1Order5 As Integer           '出力順5
        Public Item1Order6 As Integer           '出力順6
        Public Item1Order7 As Integer           '出力順7
        Public Item1Order8 As Integer           '出力順8
        Public Item1Order9 As Integer           '出力順9
        Public Item1Order10 As Integer           '出力順10
        Public ItemText1 As String              'キャプション名1(No)
        Public ItemText2 As String              'キャプション名2(符号)
        Public ItemText3 As String              'キャプション名3(上階)
        Public ItemText4 As String              'キャプション名4(形状)
        Public ItemText5 As String              'キャプション名5(t)
        Public ItemText6 As String              'キャプション名6(B1)
        Public ItemText7 As String              'キャプション名7(F1)
        Public ItemText8 As String              'キャプション名8(t1)
        Public ItemText9 As String              'キャプション名9(B2)
        Public ItemText10 As String             'キャプション名10(F2)
        Public ItemText11 As String             'キャプション名11(t2)
        Public ItemText12 As String             'キャプション名12(1段目上下)
        Public ItemText13 As String             'キャプション名13(2段目上下)
        Public ItemText14 As String             'キャプション名14(本数1)
        Public ItemText15 As String             'キャプション名15(切寸1)
        Public ItemText16 As String             'キャプション名16(本数2)
        Public ItemText17 As String             'キャプション名17(切寸2)
        Public ItemText18 As String             'キャプション名17(本数3)
        Public ItemText19 As String             'キャプション名17(切寸3)
        ''' <summary>
        ''' DanMsize is a Double that the constructor sets to 2. Nothing in this class checks its
        ''' sign or range.
        ''' </summary>
        Public DanMsize As Double               '段差補正寸
        Public AutoCalcSize As Integer       '寸法自動計算

        ''' <summary>
        ''' The constructor assigns every declared field. It uses Scale 30, frame widths of 32 and
        ''' 80 rather than the 25 and 50 that every Scale-50 class here uses, and a WakuHeight3 of
        ''' 70.
        ''' </summary>
        Public Sub New()
            Title = Queries.SqlQueryText.xo()
            Me.Scale = 30
            Me.WakuWidth1 = 32
            Me.WakuWidth2 = 80
            Me.WakuHeight1 = 6
            Me.WakuHeight2 = 6
            Me.WakuHeight3 = 70
            Me.WakuHeight4 = 6

            ' Flags 1 to 5 default on and flags 6 to 10 default off.
            Me.Item1OnOff1 = 1
            Me.Item1OnOff2 = 1
            Me.Item1OnOff3 = 1
            Me.Item1OnOff4 = 1
            Me.Item1OnOff5 = 1
            Me.Item1OnOff6 = 0
            Me.Item1OnOff7 = 0
            Me.Item1OnOff8 = 0
            Me.Item1OnOff9 = 0
            Me.Item1OnOff10 = 0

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

            ' ItemText14 and ItemText18 both default from ajo, and ItemText15 and ItemText19 both
            ' from ajp, so two caption pairs start with equal text. Each field is assigned
            ' separately, so changing one member of a pair leaves the other unchanged.
            Me.ItemText1 = Queries.SqlQueryText.ajd()
            Me.ItemText2 = Queries.SqlQueryText.ajq()
            Me.ItemText3 = Queries.SqlQueryText.ajk()
            Me.ItemText4 = Queries.SqlQueryText.ajl()
            Me.ItemText5 = Queries.SqlQueryText.ajm()
            Me.ItemText6 = Queries.SqlQueryText.ajn()
            Me.ItemText7 = Queries.SqlQueryText.φ()
            Me.ItemText8 = Queries.SqlQueryText.χ()
            Me.ItemText9 = Queries.SqlQueryText.ψ()
            Me.ItemText10 = Queries.SqlQueryText.ω()
            Me.ItemText11 = Queries.SqlQueryText.ϊ()
            Me.ItemText12 = Queries.SqlQueryText.ajr()
            Me.ItemText13 = Queries.SqlQueryText.ajs()
            Me.ItemText14 = Queries.SqlQueryText.ajo()
            Me.ItemText15 = Queries.SqlQueryText.ajp()
            Me.ItemText16 = Queries.SqlQueryText.ajt()
            Me.ItemText17 = Queries.SqlQueryText.aju()
            Me.ItemText18 = Queries.SqlQueryText.ajo()
            Me.ItemText19 = Queries.SqlQueryText.ajp()

            ' DanMsize and AutoCalcSize are set last. The DanMsize default of 2 matches
            ' EstZumenListGJJxStructure.
            Me.DanMsize = 2
            Me.AutoCalcSize = 0

        End Sub

        ''' <summary>
        ''' Produces an independent copy, including DanMsize and both repeated caption pairs.
        ''' </summary>
        Public Function Clone() As EstZumenListCJJxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Return CType(bf.Deserialize(ms), EstZumenListCJJxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' This Scale-30 variant has three frame heights, nine flags and orders, fourteen captions,
    ''' DanMsize and AutoCalcSize.
    ''' </summary>
    <Serializable> Public Class EstZumenListGJJxStructure
        Public Title As String                  'タイトル
        Public Scale As Double                  '縮尺
        Public WakuWidth1 As Double             '枠横幅1
        Public WakuWidth2 As Double             '枠横幅2
        Public WakuHeight1 As Double            '枠縦幅1
        Public WakuHeight2 As Double            '枠縦幅2
        Public WakuHeight3 As Double            '枠縦幅3
        Public Item1OnOff1 As Integer           '出力チェックON OFF1
        Public Item1OnOff2 As Integer           '出力チェックON OFF2
        Public Item1OnOff3 As Integer           '出力チェックON OFF3
        Public Item1OnOff4 As Integer           '出力チェックON OFF4
        Public Item1OnOff5 As Integer           '出力チェックON OFF5
        Public Item1OnOff6 As Integer           '出力チェックON OFF6
        Public Item1OnOff7 As Integer           '出力チェックON OFF7
        Public Item1OnOff8 As Integer           '出力チェックON OFF8
        Public Item1OnOff9 As Integer           '出力チェックON OFF9
        Public Item1Order1 As Integer           '出力順1
        Public Item1Order2 As Integer           '出力順2
        Public Item1Order3 As Integer           '出力順3
        Public Item1Order4 As Integer           '出力順4
        Public Item1Order5 As Integer           '出力順5
        Public Item1Order6 As Integer           '出力順6
        Public Item1Order7 As Integer           '出力順7
        Public Item1Order8 As Integer           '出力順8
        Public Item1Order9 As Integer           '出力順9
        Public ItemText1 As String              'キャプション名1(No)
        Public ItemText2 As String              'キャプション名2(符号)
        Public ItemText3 As String              'キャプション名3(上階)
        Public ItemText4 As String              'キャプション名4(形状)
        Public ItemText5 As String              'キャプション名5(t)
        Public ItemText6 As String              'キャプション名6(B1)
        Public ItemText7 As String              'キャプション名7(F1)
        Public ItemText8 As String              'キャプション名8(t1)
        Public ItemText9 As String              'キャプション名9(B2)
        Public ItemText10 As String             'キャプション名10(F2)
        Public ItemText11 As String             'キャプション名11(t2)
        Public ItemText12 As String             'キャプション名12(1段目上下)
        Public ItemText13 As String             'キャプション名13(2段目上下)
        Public ItemText14 As String             'キャプション名14(切寸)
        Public DanMsize As Double               '段差補正寸
        Public AutoCalcSize As Integer       '寸法自動計算

        ''' <summary>
        ''' The constructor assigns every declared field. Every order value equals its suffix from 1
        ''' to 9, flags 1 to 4 start on and flags 5 to 9 start off.
        ''' </summary>
        Public Sub New()
            Title = Queries.SqlQueryText.xp()
            Me.Scale = 30
            Me.WakuWidth1 = 20
            Me.WakuWidth2 = 70
            Me.WakuHeight1 = 6
            Me.WakuHeight2 = 60
            Me.WakuHeight3 = 6

            Me.Item1OnOff1 = 1
            Me.Item1OnOff2 = 1
            Me.Item1OnOff3 = 1
            Me.Item1OnOff4 = 1
            Me.Item1OnOff5 = 0
            Me.Item1OnOff6 = 0
            Me.Item1OnOff7 = 0
            Me.Item1OnOff8 = 0
            Me.Item1OnOff9 = 0

            Me.Item1Order1 = 1
            Me.Item1Order2 = 2
            Me.Item1Order3 = 3
            Me.Item1Order4 = 4
            Me.Item1Order5 = 5
            Me.Item1Order6 = 6
            Me.Item1Order7 = 7
            Me.Item1Order8 = 8
            Me.Item1Order9 = 9

            ' ItemText11 and ItemText13 both default from ajo, and ItemText12 and ItemText14 both
            ' from ajp. ItemText2 takes ajk, which the CJJ variant places at ItemText3.
            Me.ItemText1 = Queries.SqlQueryText.ajd()
            Me.ItemText2 = Queries.SqlQueryText.ajk()
            Me.ItemText3 = Queries.SqlQueryText.ajl()
            Me.ItemText4 = Queries.SqlQueryText.ajm()
            Me.ItemText5 = Queries.SqlQueryText.ajn()
            Me.ItemText6 = Queries.SqlQueryText.φ()
            Me.ItemText7 = Queries.SqlQueryText.χ()
            Me.ItemText8 = Queries.SqlQueryText.ψ()
            Me.ItemText9 = Queries.SqlQueryText.ω()
            Me.ItemText10 = Queries.SqlQueryText.ϊ()
            Me.ItemText11 = Queries.SqlQueryText.ajo()
            Me.ItemText12 = Queries.SqlQueryText.ajp()
            Me.ItemText13 = Queries.SqlQueryText.ajo()
            Me.ItemText14 = Queries.SqlQueryText.ajp()
            ' DanMsize defaults to 2, as in the CJJ variant, and AutoCalcSize defaults to 0.
            Me.DanMsize = 2
            Me.AutoCalcSize = 0

        End Sub

        ''' <summary>
        ''' Copies every field, so editing a copy's DanMsize or captions leaves the original
        ''' untouched.
        ''' </summary>
        Public Function Clone() As EstZumenListGJJxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Return CType(bf.Deserialize(ms), EstZumenListGJJxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' This is the only list structure here with no Scale field. It also has no flags, orders or
    ''' AutoCalcSize, only a title, four frame widths, two frame heights and eleven captions.
    ''' </summary>
    <Serializable> Public Class EstZumenListSSSxStructure
        Public Title As String                  'タイトル
        Public WakuWidth1 As Double             '枠横幅1
        Public WakuWidth2 As Double             '枠横幅2
        Public WakuWidth3 As Double             '枠横幅3
        Public WakuWidth4 As Double             '枠横幅4
        Public WakuHeight1 As Double            '枠縦幅1
        Public WakuHeight2 As Double            '枠縦幅2
        Public ItemText1 As String              'キャプション名1(No)
        Public ItemText2 As String              'キャプション名2(符号)
        Public ItemText3 As String              'キャプション名3(上階)
        Public ItemText4 As String              'キャプション名4(積込み方法)
        Public ItemText5 As String              'キャプション名5(備考)
        Public ItemText6 As String              'キャプション名6(左位置)
        Public ItemText7 As String              'キャプション名7(右位置)
        Public ItemText8 As String              'キャプション名8(切寸)
        Public ItemText9 As String              'キャプション名9(切寸最大)
        Public ItemText10 As String             'キャプション名10(本数)
        Public ItemText11 As String             'キャプション名11(個所数)

        ''' <summary>
        ''' The constructor assigns every declared field. WakuWidth2 and WakuWidth3 share the
        ''' default 25, and both heights are 6.
        ''' </summary>
        Public Sub New()
            Title = Queries.SqlQueryText.xu()
            Me.WakuWidth1 = 20
            Me.WakuWidth2 = 25
            Me.WakuWidth3 = 25
            Me.WakuWidth4 = 30
            Me.WakuHeight1 = 6
            Me.WakuHeight2 = 6

            ' ItemText1 (ajd) and ItemText3 (ajf) share their calls with other lists. ItemText2
            ' and ItemText4 to ItemText11 come from calls that no other class in this file uses.
            Me.ItemText1 = Queries.SqlQueryText.ajd()
            Me.ItemText2 = Queries.SqlQueryText.aje()
            Me.ItemText3 = Queries.SqlQueryText.ajf()
            Me.ItemText4 = Queries.SqlQueryText.έ()
            Me.ItemText5 = Queries.SqlQueryText.ή()
            Me.ItemText6 = Queries.SqlQueryText.ajg()
            Me.ItemText7 = Queries.SqlQueryText.ajh()
            Me.ItemText8 = Queries.SqlQueryText.ait()
            Me.ItemText9 = Queries.SqlQueryText.aiu()
            Me.ItemText10 = Queries.SqlQueryText.aji()
            Me.ItemText11 = Queries.SqlQueryText.ajj()

        End Sub

        ''' <summary>
        ''' Makes the same serialization round-trip copy, returning an independent instance of this
        ''' type.
        ''' </summary>
        Public Function Clone() As EstZumenListSSSxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Return CType(bf.Deserialize(ms), EstZumenListSSSxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' Holds twelve name strings, one field per D-prefixed suffix, and no other state. Adding a
    ''' suffix needs only a new field and a constructor line, because Clone copies every field
    ''' automatically.
    ''' </summary>
    <Serializable> Public Class EstZumenTekkinNamexStructure
        Public TekNameD10 As String
        Public TekNameD13 As String
        Public TekNameD16 As String
        Public TekNameD19 As String
        Public TekNameD22 As String
        Public TekNameD25 As String
        Public TekNameD29 As String
        Public TekNameD32 As String
        Public TekNameD35 As String
        Public TekNameD38 As String
        Public TekNameD41 As String
        Public TekNameD51 As String

        ''' <summary>
        ''' Fills all twelve fields in ascending suffix order from 10 to 51, each from its own
        ''' Queries.SqlQueryText call.
        ''' </summary>
        Public Sub New()
            TekNameD10 = Queries.SqlQueryText.Η()
            TekNameD13 = Queries.SqlQueryText.Θ()
            TekNameD16 = Queries.SqlQueryText.vv()
            TekNameD19 = Queries.SqlQueryText.Ι()
            TekNameD22 = Queries.SqlQueryText.Κ()
            TekNameD25 = Queries.SqlQueryText.Λ()
            TekNameD29 = Queries.SqlQueryText.Μ()
            TekNameD32 = Queries.SqlQueryText.Ξ()
            TekNameD35 = Queries.SqlQueryText.Ο()
            TekNameD38 = Queries.SqlQueryText.Π()
            TekNameD41 = Queries.SqlQueryText.Ρ()
            TekNameD51 = Queries.SqlQueryText.air()
        End Sub

        ''' <summary>
        ''' Copies all twelve name strings into a new instance.
        ''' </summary>
        Public Function Clone() As EstZumenTekkinNamexStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Return CType(bf.Deserialize(ms), EstZumenTekkinNamexStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' A six-field record made of KIND, Fugo and ST strings, OrderNo and DAN Integers, and a Width
    ''' Double.
    ''' </summary>
    <Serializable> Public Class EstDanLayWidCxStructure
        Public KIND As String
        Public OrderNo As Integer
        Public Fugo As String
        Public ST As String
        Public DAN As Integer
        Public Width As Double

        ''' <summary>
        ''' The strings start as empty rather than Nothing, so a caller can use String members on a
        ''' fresh instance without a NullReferenceException. The numbers start at 0.
        ''' </summary>
        Public Sub New()
            KIND = ""
            OrderNo = 0
            Fugo = ""
            ST = ""
            DAN = 0
            Width = 0
        End Sub

        ''' <summary>
        ''' Copies all six fields. The copy can be changed freely because none of them is a mutable
        ''' reference.
        ''' </summary>
        Public Function Clone() As EstDanLayWidCxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Return CType(bf.Deserialize(ms), EstDanLayWidCxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' This class has the same fields as EstDanLayWidCxStructure but is a separate type. An
    ''' instance of one cannot be assigned to a variable of the other, and each Clone casts to its
    ''' own type.
    ''' </summary>
    <Serializable> Public Class EstDanLayWidGxStructure
        Public KIND As String
        Public OrderNo As Integer
        Public Fugo As String
        Public ST As String
        Public DAN As Integer
        Public Width As Double

        ''' <summary>
        ''' Starts with empty strings and zero numbers, exactly like EstDanLayWidCxStructure.
        ''' </summary>
        Public Sub New()
            KIND = ""
            OrderNo = 0
            Fugo = ""
            ST = ""
            DAN = 0
            Width = 0
        End Sub

        ''' <summary>
        ''' The cast here only succeeds for this type, so a stream holding an
        ''' EstDanLayWidCxStructure could not be read back through this method.
        ''' </summary>
        Public Function Clone() As EstDanLayWidGxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Return CType(bf.Deserialize(ms), EstDanLayWidGxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' A record keyed by ID, KIND, OrderNo, Fugo and Kai. It holds left/right pairs of SlabAtu,
    ''' SlabLevel, TeibanAtu and TeibanLevel, plus four StpKaburi values suffixed U, D, L and R.
    ''' </summary>
    <Serializable> Public Class EstDanGListSlabKaburixStructure
        Public ID As Integer
        Public KIND As String
        Public OrderNo As Integer
        Public Fugo As String
        Public Kai As Integer
        Public SlabAtuL As Double
        Public SlabAtuR As Double
        Public SlabLevelL As Double
        Public SlabLevelR As Double
        Public TeibanAtuL As Double
        Public TeibanAtuR As Double
        Public TeibanLevelL As Double
        Public TeibanLevelR As Double
        Public StpKaburiU As Double
        Public StpKaburiD As Double
        Public StpKaburiL As Double
        Public StpKaburiR As Double

        ''' <summary>
        ''' Every field starts at 0 or an empty string. The literals 0 and 0.0 give the same Double
        ''' value, so mixing them makes no difference.
        ''' </summary>
        Public Sub New()
            ID = 0
            KIND = ""
            OrderNo = 0
            Fugo = ""
            Kai = 0
            SlabAtuL = 0
            SlabAtuR = 0
            SlabLevelL = 0
            SlabLevelR = 0
            TeibanAtuL = 0
            TeibanAtuR = 0
            TeibanLevelL = 0
            TeibanLevelR = 0
            StpKaburiU = 0.0
            StpKaburiD = 0.0
            StpKaburiL = 0.0
            StpKaburiR = 0.0
        End Sub
        ''' <summary>
        ''' Copies all seventeen fields into a new instance.
        ''' </summary>
        Public Function Clone() As EstDanGListSlabKaburixStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Return CType(bf.Deserialize(ms), EstDanGListSlabKaburixStructure)
            End Using
        End Function

    End Class

    ''' <summary>
    ''' Top-level record for the EstMojiList settings, holding an ID, a name, a UseFlag string and a
    ''' version plus thirteen sub-structure objects. Because the sub-structures are references,
    ''' assigning this instance or one of its fields copies only the reference; Clone is the way to
    ''' get separate sub-objects.
    ''' </summary>
    <Serializable> Public Class EstMojiListCtrlxStructure
        Public TblID As Integer         'テーブルID
        Public TableName As String      'テーブル名称
        Public UseFlag As String        '使用フラグ
        ''' <summary>
        ''' The parameterless constructor sets TableVersion to 0, and the other constructor also
        ''' uses 0 when TblVer is omitted.
        ''' </summary>
        Public TableVersion As Integer  'テーブルバージョン
        ''' <summary>
        ''' Each sub-structure field refers to its own object. After either constructor none of them
        ''' is Nothing, unless a caller later assigns Nothing.
        ''' </summary>
        Public Common As EstMojiListCommonxStructure                '共通
        Public HariPosName As EstMojiListHariPosNamexStructure      '材料表タイトル(位置)関連
        Public TekName As EstMojiListTekkinNamexStructure           '鉄根名称関連
        Public ListCCC As EstMojiListCCCxStructure                  '材料表タイトル(符号)関連
        Public ListGGG As EstMojiListGGGxStructure                  '材料表タイトル(符号)関連
        Public ListBRA As EstMojiListBRAxStructure                  '梁開口リスト
        Public ListWWW As EstMojiListWWWxStructure                  '柱長さリスト
        Public ListBWW As EstMojiListBWWxStructure                  '梁長さリスト
        Public ListSSS As EstMojiListSSSxStructure                  '積込み詳細
        Public ListKUI As EstMojiListKUIxStructure                  '杭選定表
        Public ListKUS As EstMojiListKUSxStructure                  '杭施工図
        Public ListCJJ As EstMojiListCJJxStructure                  '基礎小口詳細:角スタイル
        Public ListGJJ As EstMojiListGJJxStructure                  '基礎小口詳細:丸スタイル
        ''' <summary>
        ''' Uses a zero ID and version, an empty name and flag, and a fresh default object for every
        ''' sub-structure. Keep this list in step with the other constructor, because each one
        ''' creates the thirteen objects separately.
        ''' </summary>
        Public Sub New()
            Me.TblID = 0
            Me.TableName = ""
            Me.UseFlag = ""
            Me.TableVersion = 0
            Common = New EstMojiListCommonxStructure()
            HariPosName = New EstMojiListHariPosNamexStructure()
            TekName = New EstMojiListTekkinNamexStructure()
            ListCCC = New EstMojiListCCCxStructure()
            ListGGG = New EstMojiListGGGxStructure()
            ListBRA = New EstMojiListBRAxStructure()
            ListWWW = New EstMojiListWWWxStructure()
            ListBWW = New EstMojiListBWWxStructure()
            ListSSS = New EstMojiListSSSxStructure()
            ListKUI = New EstMojiListKUIxStructure()
            ListKUS = New EstMojiListKUSxStructure()
            ListCJJ = New EstMojiListCJJxStructure()
            ListGJJ = New EstMojiListGJJxStructure()
        End Sub
        ''' <summary>
        ''' Sets up the same sub-structures as the parameterless constructor but takes the
        ''' identifying values as arguments. For example, New(3, name, flag) leaves TableVersion at
        ''' 0, while New(3, name, flag, 2) sets it to 2.
        ''' </summary>
        Sub New(no As Integer, TblName As String, use As String,
                Optional TblVer As Integer = 0)
            Me.TblID = no
            Me.TableName = TblName
            Me.UseFlag = use
            Me.TableVersion = TblVer
            ' Every call creates fresh instances, so two control records never share a
            ' sub-structure object unless a caller assigns the same one to both.
            Common = New EstMojiListCommonxStructure()
            HariPosName = New EstMojiListHariPosNamexStructure()
            TekName = New EstMojiListTekkinNamexStructure()
            ListCCC = New EstMojiListCCCxStructure()
            ListGGG = New EstMojiListGGGxStructure()
            ListBRA = New EstMojiListBRAxStructure()
            ListWWW = New EstMojiListWWWxStructure()
            ListBWW = New EstMojiListBWWxStructure()
            ListSSS = New EstMojiListSSSxStructure()
            ListKUI = New EstMojiListKUIxStructure()
            ListKUS = New EstMojiListKUSxStructure()
            ListCJJ = New EstMojiListCJJxStructure()
            ListGJJ = New EstMojiListGJJxStructure()
        End Sub
        ''' <summary>
        ''' Serializes the whole graph, including all thirteen sub-structures, so the copy's
        ''' sub-objects are new instances. Serialize throws if any of those sub-structure types, or
        ''' anything they reference, lacks the Serializable attribute.
        ''' </summary>
        Public Function Clone() As EstMojiListCtrlxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Return CType(bf.Deserialize(ms), EstMojiListCtrlxStructure)
            End Using
        End Function
    End Class

    <Serializable> Partial Public Class EstMojiListCommonxStructure
        ''' <summary>
        ''' TitleOnOff is an Integer flag, like the Item1OnOff fields in the list classes, while
        ''' TitleHeight and TitleAki are Doubles.
        ''' </summary>
        Public TitleOnOff As Integer    'タイトル有無
        Public TitleHeight As Double    'タイトル高さ
        Public TitleAki As Double       'タイトルあき
        ''' <summary>
        ''' The six KozaiMark strings have no initializer in this declaration. A String field
        ''' without one holds Nothing until assigned, unlike the EstDan records whose constructors
        ''' set empty strings.
        ''' </summary>
        Public KozaiMark1 As String
        Public KozaiMark2 As String
        Public KozaiMark3 As String
        Public KozaiMark4 As String
        Public KozaiMark5 As String
        Public KozaiMark6 As String
    End Class


End Class
