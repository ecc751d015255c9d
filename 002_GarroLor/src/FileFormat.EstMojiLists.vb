' Sets up default values for the estimate text-list tables and for estimate drawing frames, as
' classes nested in the partial FileFormat class. Each text-list table class fills its public
' fields in a parameterless constructor, using strings read through Queries.SqlQueryText (or empty
' literals) and sizes written as Double literals, and gives a shallow field-by-field copy from
' Clone. The drawing classes work in a chain. A control object builds one EstDrawBasexStructure
' per drawing kind through field initializers, and EstDrawBasexStructure then picks its preset by
' kind number. The two drawing control classes clone their nested objects too, so a copy can be
' edited without changing its source.
Option Strict Off
Option Explicit On

Partial Public Class FileFormat

    ''' <summary>
    ''' 見積文字一覧表ー共通情報
    ''' </summary>
    Partial Public Class EstMojiListCommonxStructure

        ''' <summary>
        ''' Sets only the title switch, title size and title gap, plus six marker strings.
        ''' TitleOnOff starts at 1, TitleHeight at 15 and TitleAki at 5. The markers are set to
        ''' empty strings rather than left as Nothing, so code that reads them gets text of length
        ''' zero.
        ''' </summary>
        Public Sub New()
            TitleOnOff = 1
            TitleHeight = 15.0#
            TitleAki = 5.0#
            KozaiMark1 = ""
            KozaiMark2 = ""
            KozaiMark3 = ""
            KozaiMark4 = ""
            KozaiMark5 = ""
            KozaiMark6 = ""
        End Sub

        ''' <summary>
        ''' MemberwiseClone copies each field as it is. Value fields become independent, while any
        ''' reference field would point at the same object in both copies. Strings cannot be changed
        ''' in place, so sharing them does not link the two objects.
        ''' </summary>
        Public Function Clone() As EstMojiListCommonxStructure
            Return CType(Me.MemberwiseClone(), EstMojiListCommonxStructure)
        End Function
    End Class

    ''' <summary>
    ''' 見積文字一覧表ー柱梁部位名称
    ''' </summary>
    <Serializable()>
    Public Class EstMojiListHariPosNamexStructure
        Public AxisName As String                           '外端箇所名称
        Public Edge2Name As String                          '端１箇所名称
        Public Center2Name As String                        '端２箇所名称
        Public LeftLeftName As String                       '両端箇所名称
        Public CenterRightName As String                    '中央箇所名称
        Public LeftCenterName As String                     '＠印左寄り
        Public RightRightName As String                     '＠印右寄り
        Public CantiBase As String                          '根本箇所名称
        Public CantiTip As String                           '先端箇所名称
        Public Left3Name As String                          '梁位置Ｌ（３本組み）
        Public Center3Name As String                        '梁位置Ｃ（３本組み）
        Public Right3Name As String                         '梁位置Ｒ（３本組み）
        Public OciOuterName As String                       '外法位置箇所名称
        Public OciCenterName As String                      '心出し位置箇所名称
        Public OciInnerName As String                       '内法位置箇所名称
        Public Dan3TanbuType As Integer                     '3段配筋の場合の端部名称

        ''' <summary>
        ''' Every name is read from Queries.SqlQueryText and passed through CStr. Several fields
        ''' share one source: Left3Name starts equal to LeftLeftName, Right3Name starts equal to
        ''' RightRightName, and Center2Name, Center3Name and OciCenterName all start with the same
        ''' text. Changing one of these afterwards does not change the others.
        ''' </summary>
        Public Sub New()
            AxisName = CStr(Queries.SqlQueryText.ais())
            Edge2Name = CStr(Queries.SqlQueryText.ait())
            Center2Name = CStr(Queries.SqlQueryText.aiu())
            LeftLeftName = CStr(Queries.SqlQueryText.aiv())
            CenterRightName = CStr(Queries.SqlQueryText.aiw())
            LeftCenterName = CStr(Queries.SqlQueryText.aix())
            RightRightName = CStr(Queries.SqlQueryText.aiy())
            CantiBase = CStr(Queries.SqlQueryText.aiz())
            CantiTip = CStr(Queries.SqlQueryText.aja())
            Left3Name = CStr(Queries.SqlQueryText.aiv())
            Center3Name = CStr(Queries.SqlQueryText.aiu())
            Right3Name = CStr(Queries.SqlQueryText.aiy())
            OciOuterName = CStr(Queries.SqlQueryText.ajb())
            OciCenterName = CStr(Queries.SqlQueryText.aiu())
            OciInnerName = CStr(Queries.SqlQueryText.ajc())
            ' An Integer field would be 0 without this line too, so a new object always starts
            ' with Dan3TanbuType at 0.
            Dan3TanbuType = 0
        End Sub

        ''' <summary>
        ''' Every field of this class is a String or an Integer, so the MemberwiseClone copy shares
        ''' nothing that can be changed in place. Assigning a new string to a field of the copy
        ''' leaves the original as it was.
        ''' </summary>
        Public Function Clone() As EstMojiListHariPosNamexStructure
            Return CType(Me.MemberwiseClone(), EstMojiListHariPosNamexStructure)
        End Function
    End Class

    ''' <summary>
    ''' 見積文字一覧表ー鉄筋名称
    ''' </summary>
    <Serializable()>
    Public Class EstMojiListTekkinNamexStructure
        ''' <summary>
        ''' One name string per listed bar size, twelve in all from D10 to D51.
        ''' </summary>
        Public TekNameD10 As String                         '鉄筋名称D10
        Public TekNameD13 As String                         '鉄筋名称D13      
        Public TekNameD16 As String                         '鉄筋名称D16
        Public TekNameD19 As String                         '鉄筋名称D19
        Public TekNameD22 As String                         '鉄筋名称D22
        Public TekNameD25 As String                         '鉄筋名称D25
        Public TekNameD29 As String                         '鉄筋名称D29
        Public TekNameD32 As String                         '鉄筋名称D32
        Public TekNameD35 As String                         '鉄筋名称D35
        Public TekNameD38 As String                         '鉄筋名称D38
        Public TekNameD41 As String                         '鉄筋名称D41
        Public TekNameD51 As String                         '鉄筋名称D51

        ''' <summary>
        ''' Each name comes from its own Queries.SqlQueryText member through CStr. The defaults
        ''' therefore come from whatever that class returns each time an object is constructed, not
        ''' from literals in this file.
        ''' </summary>
        Public Sub New()
            TekNameD10 = CStr(Queries.SqlQueryText.Η())
            TekNameD13 = CStr(Queries.SqlQueryText.Θ())
            TekNameD16 = CStr(Queries.SqlQueryText.vv())
            TekNameD19 = CStr(Queries.SqlQueryText.Ι())
            TekNameD22 = CStr(Queries.SqlQueryText.Κ())
            TekNameD25 = CStr(Queries.SqlQueryText.Λ())
            TekNameD29 = CStr(Queries.SqlQueryText.Μ())
            TekNameD32 = CStr(Queries.SqlQueryText.Ξ())
            TekNameD35 = CStr(Queries.SqlQueryText.Ο())
            TekNameD38 = CStr(Queries.SqlQueryText.Π())
            TekNameD41 = CStr(Queries.SqlQueryText.Ρ())
            TekNameD51 = CStr(Queries.SqlQueryText.air())
        End Sub

        ''' <summary>
        ''' Shallow copy. All twelve fields are strings, so the copy and the original can be changed
        ''' separately.
        ''' </summary>
        Public Function Clone() As EstMojiListTekkinNamexStructure
            Return CType(Me.MemberwiseClone(), EstMojiListTekkinNamexStructure)
        End Function
    End Class

    ''' <summary>
    ''' 見積文字一覧表ーCCC表構成
    ''' </summary>
    <Serializable()>
    Public Class EstMojiListCCCxStructure
        Public TitleCCC As String                           'タイトルCCC
        Public TitlePPP As String                           'タイトルPPP
        ''' <summary>
        ''' The two DanOnOff switches and MatomeXY are Integers holding 0 or 1 in the defaults set
        ''' below.
        ''' </summary>
        Public DanOnOff1 As Integer                         '段数ON/OFF1
        Public DanOnOff2 As Integer                         '段数ON/OFF2
        Public MatomeXY As Integer                          'まとめタテ/ヨコ
        Public WakuWidth1 As Double                         '枠幅１
        Public WakuWidth2 As Double                         '枠幅２
        Public WakuWidth3 As Double                         '枠幅３
        Public WakuHeight1 As Double                        '枠高さ１
        Public WakuHeight2 As Double                        '枠高さ２
        Public WakuHeight3 As Double                        '枠高さ３
        Public WakuHeight4 As Double                        '枠高さ４
        Public ColBaseRows As Integer                       '基本行数

        ''' <summary>
        ''' Both DanOnOff switches start at 0, MatomeXY at 1 and ColBaseRows at 3. The three widths
        ''' 20, 8 and 50 add up to 78. Heights 1 and 2 are 6, while heights 3 and 4 are 35.
        ''' </summary>
        Public Sub New()
            TitleCCC = CStr(Queries.SqlQueryText.xb())
            TitlePPP = CStr(Queries.SqlQueryText.xd())
            DanOnOff1 = 0
            DanOnOff2 = 0
            MatomeXY = 1
            WakuWidth1 = 20.0#
            WakuWidth2 = 8.0#
            WakuWidth3 = 50.0#
            WakuHeight1 = 6.0#
            WakuHeight2 = 6.0#
            WakuHeight3 = 35.0#
            WakuHeight4 = 35.0#
            ColBaseRows = 3
        End Sub

        ''' <summary>
        ''' Shallow copy of strings, Integers and Doubles, so no state is shared with the source.
        ''' </summary>
        Public Function Clone() As EstMojiListCCCxStructure
            Return CType(Me.MemberwiseClone(), EstMojiListCCCxStructure)
        End Function
    End Class

    ''' <summary>
    ''' 見積文字一覧表ーGGG表構成
    ''' </summary>
    <Serializable()>
    Public Class EstMojiListGGGxStructure
        ''' <summary>
        ''' Four title strings, followed by two separate groups of frame settings, one prefixed
        ''' Waku1 and one prefixed Waku2.
        ''' </summary>
        Public TitleGGG As String                           'タイトルGGG
        Public TitleCGG As String                           'タイトルCGG
        Public TitleBBB As String                           'タイトルBBB
        Public TitleCBB As String                           'タイトルCBB
        Public LayoutMode As Integer                        '基本レイアウトモード

        ''' <summary>
        ''' Waku1 group: a row count, then two widths and two heights.
        ''' </summary>
        Public Waku1DanRow As Integer                       '基本段数
        Public Waku1Width1 As Double                        '枠幅１
        Public Waku1Width2 As Double                        '枠幅２
        Public Waku1Height1 As Double                       '枠高さ１
        Public Waku1Height2 As Double                       '枠高さ２


        ''' <summary>
        ''' Waku2 group: two Integer settings, then five widths and two heights.
        ''' </summary>
        Public Waku2Yobi As Integer                         '予備
        Public Waku2Bikou As Integer                        '備考
        Public Waku2Width1 As Double                        '枠幅１
        Public Waku2Width2 As Double                        '枠幅２
        Public Waku2Width3 As Double                        '枠幅３
        Public Waku2Width4 As Double                        '枠幅４
        Public Waku2Width5 As Double                        '枠幅５
        Public Waku2Height1 As Double                       '枠高さ１
        Public Waku2Height2 As Double                       '枠高さ２

        ''' <summary>
        ''' LayoutMode starts at 1 and Waku1DanRow at 3. The Waku1 widths sum to 25 + 50 = 75, and
        ''' the Waku2 widths to 25 + 20 + 15 + 50 + 20 = 130. All four heights are 6, and Waku2Yobi
        ''' and Waku2Bikou start at 0.
        ''' </summary>
        Public Sub New()
            TitleGGG = CStr(Queries.SqlQueryText.ҹ())
            TitleCGG = CStr(Queries.SqlQueryText.ә())
            TitleBBB = CStr(Queries.SqlQueryText.Ө())
            TitleCBB = CStr(Queries.SqlQueryText.ө())
            LayoutMode = 1
            Waku1DanRow = 3
            Waku1Width1 = 25.0#
            Waku1Width2 = 50.0#
            Waku1Height1 = 6.0#
            Waku1Height2 = 6.0#
            Waku2Yobi = 0
            Waku2Bikou = 0
            Waku2Width1 = 25.0#
            Waku2Width2 = 20.0#
            Waku2Width3 = 15.0#
            Waku2Width4 = 50.0#
            Waku2Width5 = 20.0#
            Waku2Height1 = 6.0#
            Waku2Height2 = 6.0#
        End Sub

        ''' <summary>
        ''' Shallow copy. Every field is a String, Integer or Double, so the two objects are
        ''' independent.
        ''' </summary>
        Public Function Clone() As EstMojiListGGGxStructure
            Return CType(Me.MemberwiseClone(), EstMojiListGGGxStructure)
        End Function
    End Class

    ''' <summary>
    ''' 見積文字一覧表ーBRA表構成
    ''' </summary>
    <Serializable()>
    Public Class EstMojiListBRAxStructure
        Public Title As String                              'タイトル
        Public WakuWidth1 As Double                         '枠幅１
        Public WakuWidth2 As Double                         '枠幅２
        Public WakuHeight1 As Double                        '枠高さ１
        Public WakuHeight2 As Double                        '枠高さ２

        ''' <summary>
        ''' Two widths, 15 and 55 (total 70), and two heights of 6. The title is read from
        ''' Queries.SqlQueryText.
        ''' </summary>
        Public Sub New()
            Title = CStr(Queries.SqlQueryText.xm())
            WakuWidth1 = 15.0#
            WakuWidth2 = 55.0#
            WakuHeight1 = 6.0#
            WakuHeight2 = 6.0#
        End Sub

        ''' <summary>
        ''' Shallow copy of one string and four Doubles.
        ''' </summary>
        Public Function Clone() As EstMojiListBRAxStructure
            Return CType(Me.MemberwiseClone(), EstMojiListBRAxStructure)
        End Function
    End Class

    ''' <summary>
    ''' 見積文字一覧表ーWWW表構成
    ''' </summary>
    <Serializable()>
    Public Class EstMojiListWWWxStructure
        Public Title As String                              'タイトル
        Public RowsO As Integer                             '表示行数O
        Public OnOffO As Integer                            '表示ON/OFFO
        Public RowsI As Integer                             '表示行数I
        Public OnOffI As Integer                            '表示ON/OFFI
        Public RowsB As Integer                             '表示行数B
        Public OnOffB As Integer                            '表示ON/OFFB
        Public WakuWidth1 As Double                         '枠幅１
        Public WakuWidth2 As Double                         '枠幅２
        Public WakuWidth3 As Double                         '枠幅３
        Public WakuWidth4 As Double                         '枠幅４
        Public WakuWidth5 As Double                         '枠幅５
        Public WakuWidth6 As Double                         '枠幅６
        Public WakuWidth7 As Double                         '枠幅７
        Public WakuWidth8 As Double                         '枠幅８
        Public WakuWidth9 As Double                         '枠幅９
        Public WakuHeight1 As Double                        '枠高さ１
        Public WakuHeight2 As Double                        '枠高さ２

        Public Sub New()
            Title = CStr(Queries.SqlQueryText.xg())
            RowsO = 7
            OnOffO = 1
            RowsI = 7
            OnOffI = 1
            RowsB = 7
            OnOffB = 0
            WakuWidth1 = 25.0#
            WakuWidth2 = 15.0#
            WakuWidth3 = 10.0#
            WakuWidth4 = 23.0#
            WakuWidth5 = 23.0#
            WakuWidth6 = 18.0#
            WakuWidth7 = 18.0#
            WakuWidth8 = 18.0#
            WakuWidth9 = 40.0#
            WakuHeight1 = 12.0#
            WakuHeight2 = 9.0#
        End Sub

        ''' <summary>
        ''' Shallow copy. All fields are value types or strings.
        ''' </summary>
        Public Function Clone() As EstMojiListWWWxStructure
            Return CType(Me.MemberwiseClone(), EstMojiListWWWxStructure)
        End Function
    End Class

    ''' <summary>
    ''' 見積文字一覧表ーBWW表構成
    ''' </summary>
    <Serializable()>
    Public Class EstMojiListBWWxStructure
        Public Title As String                              'タイトル
        Public WakuWidth1 As Double                         '枠幅１
        Public WakuWidth2 As Double                         '枠幅２
        Public WakuWidth3 As Double                         '枠幅３
        Public WakuWidth4 As Double                         '枠幅４
        Public WakuWidth5 As Double                         '枠幅５
        Public WakuWidth6 As Double                         '枠幅６
        Public WakuWidth7 As Double                         '枠幅７
        Public WakuWidth8 As Double                         '枠幅８
        Public WakuWidth9 As Double                         '枠幅９
        Public WakuHeight1 As Double                        '枠高さ１
        Public WakuHeight2 As Double                        '枠高さ２

        ''' <summary>
        ''' Uses the same nine widths and two heights as the WWW table, without the row and switch
        ''' fields. Widths 3 through 8 are all 23, so the total is 15 + 10 + 6 × 23 + 40 = 203.
        ''' </summary>
        Public Sub New()
            Title = CStr(Queries.SqlQueryText.aiq())
            WakuWidth1 = 15.0#
            WakuWidth2 = 10.0#
            WakuWidth3 = 23.0#
            WakuWidth4 = 23.0#
            WakuWidth5 = 23.0#
            WakuWidth6 = 23.0#
            WakuWidth7 = 23.0#
            WakuWidth8 = 23.0#
            WakuWidth9 = 40.0#
            WakuHeight1 = 12.0#
            WakuHeight2 = 9.0#
        End Sub

        ''' <summary>
        ''' Shallow copy of one string and eleven Doubles.
        ''' </summary>
        Public Function Clone() As EstMojiListBWWxStructure
            Return CType(Me.MemberwiseClone(), EstMojiListBWWxStructure)
        End Function
    End Class

    ''' <summary>
    ''' 見積文字一覧表ーSSS表構成
    ''' </summary>
    <Serializable()>
    Public Class EstMojiListSSSxStructure
        Public Title As String                              'タイトル
        ''' <summary>
        ''' The constructor never assigns this field, so it starts at the Integer default 0, which
        ''' its comment marks as OFF.
        ''' </summary>
        Public AxAyOnOff As Integer                         'Ax、Ayの有無（ON=1,OFF=0）
        Public WakuWidth1 As Double                         '枠幅１
        Public WakuWidth2 As Double                         '枠幅２
        Public WakuWidth3 As Double                         '枠幅３
        Public WakuWidth4 As Double                         '枠幅４
        Public WakuWidth5 As Double                         '枠幅５
        Public WakuWidth6 As Double                         '枠幅６
        Public WakuWidth7 As Double                         '枠幅７
        Public WakuWidth8 As Double                         '枠幅８
        Public WakuWidth9 As Double                         '枠幅９
        Public WakuWidth10 As Double                        '枠幅10
        Public WakuHeight1 As Double                        '枠高さ１
        Public WakuHeight2 As Double                        '枠高さ２

        ''' <summary>
        ''' Ten widths: 15, 10, 13, six columns of 22 and a final 40, for a total of 210. Both
        ''' heights are 12, unlike the 12 and 9 pair used by the WWW and BWW tables.
        ''' </summary>
        Public Sub New()
            Title = CStr(Queries.SqlQueryText.xu())
            WakuWidth1 = 15.0#
            WakuWidth2 = 10.0#
            WakuWidth3 = 13.0#
            WakuWidth4 = 22.0#
            WakuWidth5 = 22.0#
            WakuWidth6 = 22.0#
            WakuWidth7 = 22.0#
            WakuWidth8 = 22.0#
            WakuWidth9 = 22.0#
            WakuWidth10 = 40.0#
            WakuHeight1 = 12.0#
            WakuHeight2 = 12.0#
        End Sub

        ''' <summary>
        ''' Shallow copy. AxAyOnOff is copied along with the widths, so a copy keeps any value set
        ''' after construction.
        ''' </summary>
        Public Function Clone() As EstMojiListSSSxStructure
            Return CType(Me.MemberwiseClone(), EstMojiListSSSxStructure)
        End Function
    End Class

    ''' <summary>
    ''' 見積文字一覧表ーKUI表構成
    ''' </summary>
    <Serializable()>
    Public Class EstMojiListKUIxStructure
        Public Title As String                              'タイトル
        ''' <summary>
        ''' Integer row count, starting at 2 in the constructor.
        ''' </summary>
        Public YobiWaku As Integer                          '予備枠の行数
        Public WakuWidth1 As Double                         '枠幅１
        Public WakuWidth2 As Double                         '枠幅２
        Public WakuWidth3 As Double                         '枠幅３
        Public WakuWidth4 As Double                         '枠幅４
        Public WakuWidth5 As Double                         '枠幅５
        Public WakuWidth6 As Double                         '枠幅６
        Public WakuWidth7 As Double                         '枠幅７
        Public WakuWidth8 As Double                         '枠幅８
        Public WakuHeight1 As Double                        '枠高さ１
        Public WakuHeight2 As Double                        '枠高さ２

        ''' <summary>
        ''' The eight widths total 150: 10, four of 15, two of 20, and 40. The first height, 18, is
        ''' three times the second, 6.
        ''' </summary>
        Public Sub New()
            Title = CStr(Queries.SqlQueryText.xk())
            YobiWaku = 2
            WakuWidth1 = 10.0#
            WakuWidth2 = 15.0#
            WakuWidth3 = 15.0#
            WakuWidth4 = 15.0#
            WakuWidth5 = 15.0#
            WakuWidth6 = 20.0#
            WakuWidth7 = 20.0#
            WakuWidth8 = 40.0#
            WakuHeight1 = 18.0#
            WakuHeight2 = 6.0#
        End Sub

        ''' <summary>
        ''' Shallow copy of one string, one Integer and ten Doubles.
        ''' </summary>
        Public Function Clone() As EstMojiListKUIxStructure
            Return CType(Me.MemberwiseClone(), EstMojiListKUIxStructure)
        End Function
    End Class

    ''' <summary>
    ''' 見積文字一覧表ーKUS表構成
    ''' </summary>
    <Serializable()>
    Public Class EstMojiListKUSxStructure
        Public Title As String                              'タイトル
        Public WakuWidth1 As Double                         '枠幅１
        Public WakuWidth2 As Double                         '枠幅２
        Public WakuWidth3 As Double                         '枠幅３
        Public WakuWidth4 As Double                         '枠幅４
        Public WakuWidth5 As Double                         '枠幅５
        Public WakuWidth6 As Double                         '枠幅６
        Public WakuWidth7 As Double                         '枠幅７
        Public WakuHeight1 As Double                        '枠高さ１
        Public WakuHeight2 As Double                        '枠高さ２

        ''' <summary>
        ''' All seven widths are 15, for a total of 105. The two heights are 9 and 8. The title is
        ''' read from Queries.SqlQueryText.
        ''' </summary>
        Public Sub New()
            Title = CStr(Queries.SqlQueryText.xw())
            WakuWidth1 = 15.0#
            WakuWidth2 = 15.0#
            WakuWidth3 = 15.0#
            WakuWidth4 = 15.0#
            WakuWidth5 = 15.0#
            WakuWidth6 = 15.0#
            WakuWidth7 = 15.0#
            WakuHeight1 = 9.0#
            WakuHeight2 = 8.0#
        End Sub

        ''' <summary>
        ''' Shallow copy. Every field is a string or Double.
        ''' </summary>
        Public Function Clone() As EstMojiListKUSxStructure
            Return CType(Me.MemberwiseClone(), EstMojiListKUSxStructure)
        End Function
    End Class

    ''' <summary>
    ''' 見積文字一覧表ーCJJ表構成
    ''' </summary>
    <Serializable()>
    Public Class EstMojiListCJJxStructure
        Public Title As String                              'タイトル
        ''' <summary>
        ''' Integer switch, set to 0 in the constructor.
        ''' </summary>
        Public KubiOnOff As Integer                         '首のON/OFF
        Public WakuWidth1 As Double                         '枠幅１
        Public WakuWidth2 As Double                         '枠幅２
        Public WakuWidth3 As Double                         '枠幅３
        Public WakuWidth4 As Double                         '枠幅４
        Public WakuWidth5 As Double                         '枠幅５
        Public WakuWidth6 As Double                         '枠幅６
        Public WakuHeight1 As Double                        '枠高さ１
        Public WakuHeight2 As Double                        '枠高さ２

        ''' <summary>
        ''' KubiOnOff starts at 0. The six widths 15, 25, 40, 12, 15 and 40 total 147, and the
        ''' heights are 18 and 6.
        ''' </summary>
        Public Sub New()
            Title = CStr(Queries.SqlQueryText.xo())
            KubiOnOff = 0
            WakuWidth1 = 15.0#
            WakuWidth2 = 25.0#
            WakuWidth3 = 40.0#
            WakuWidth4 = 12.0#
            WakuWidth5 = 15.0#
            WakuWidth6 = 40.0#
            WakuHeight1 = 18.0#
            WakuHeight2 = 6.0#
        End Sub

        ''' <summary>
        ''' Shallow copy of one string, one Integer and eight Doubles.
        ''' </summary>
        Public Function Clone() As EstMojiListCJJxStructure
            Return CType(Me.MemberwiseClone(), EstMojiListCJJxStructure)
        End Function
    End Class

    ''' <summary>
    ''' 見積文字一覧表ーGJJ表構成
    ''' </summary>
    <Serializable()>
    Public Class EstMojiListGJJxStructure
        Public Title As String                              'タイトル
        Public KubiOnOff As Integer                         '首のON/OFF
        Public WakuWidth1 As Double                         '枠幅１
        Public WakuWidth2 As Double                         '枠幅２
        Public WakuWidth3 As Double                         '枠幅３
        Public WakuWidth4 As Double                         '枠幅４
        Public WakuWidth5 As Double                         '枠幅５
        Public WakuHeight1 As Double                        '枠高さ１
        Public WakuHeight2 As Double                        '枠高さ２

        ''' <summary>
        ''' Same defaults as the CJJ table except for one width. The five widths are CJJ's list with
        ''' the 25 removed, for a total of 122. KubiOnOff also starts at 0, and the heights are
        ''' again 18 and 6.
        ''' </summary>
        Public Sub New()
            Title = CStr(Queries.SqlQueryText.xp())
            KubiOnOff = 0
            WakuWidth1 = 15.0#
            WakuWidth2 = 40.0#
            WakuWidth3 = 12.0#
            WakuWidth4 = 15.0#
            WakuWidth5 = 40.0#
            WakuHeight1 = 18.0#
            WakuHeight2 = 6.0#
        End Sub

        ''' <summary>
        ''' Shallow copy. All fields are value types or strings.
        ''' </summary>
        Public Function Clone() As EstMojiListGJJxStructure
            Return CType(Me.MemberwiseClone(), EstMojiListGJJxStructure)
        End Function
    End Class

    ''' <summary>
    ''' 見積作図ー軸組パラメータコントロール
    ''' </summary>
    <Serializable()>
    Public Class EstDrawBaseKozoCtrlxStructure
        ''' <summary>
        ''' TblID, TableName and UseFlag come from the second constructor. TableVersion is never set
        ''' by that constructor.
        ''' </summary>
        Public TblID As Integer                                 'テーブルID
        Public TableName As String                              'テーブル名称
        Public UseFlag As String                                '使用可否
        Public TableVersion As Integer                          'テーブルバージョン

        ''' <summary>
        ''' Field initializers run before the body of either constructor. So every instance,
        ''' whichever constructor made it, starts with three EstDrawBasexStructure objects preset
        ''' for kinds 1, 2 and 3.
        ''' </summary>
        Public DrawBaseKozoFuse As New EstDrawBasexStructure(1) '軸組みー基礎伏図用
        Public DrawBaseKozoJiku As New EstDrawBasexStructure(2) '軸組みー軸組用
        Public DrawBaseKozoShosai As New EstDrawBasexStructure(3) '軸組みー詳細図用

        ''' <summary>
        ''' Resets only the four table fields. The three drawing objects have already been built by
        ''' their initializers.
        ''' </summary>
        Public Sub New()
            TblID = 0
            TableName = ""
            UseFlag = ""
            TableVersion = 0
        End Sub
        ''' <summary>
        ''' Stores the id, name and use flag. TableVersion is not assigned and stays at the Integer
        ''' default 0, the same value the parameterless constructor sets.
        ''' </summary>
        Public Sub New(ByVal no As Integer, ByVal TblName As String, ByVal use As String)
            TblID = no
            TableName = TblName
            UseFlag = use
        End Sub

        ''' <summary>
        ''' MemberwiseClone alone would leave the copy and the original pointing at the same three
        ''' drawing objects, so changing Scale on one would change it on both. Each nested object
        ''' that is not Nothing is therefore replaced by its own Clone. A field holding Nothing
        ''' stays Nothing in the copy.
        ''' </summary>
        Public Function Clone() As EstDrawBaseKozoCtrlxStructure
            Dim copy As EstDrawBaseKozoCtrlxStructure = CType(Me.MemberwiseClone(), EstDrawBaseKozoCtrlxStructure)
            If DrawBaseKozoFuse IsNot Nothing Then copy.DrawBaseKozoFuse = DrawBaseKozoFuse.Clone()
            If DrawBaseKozoJiku IsNot Nothing Then copy.DrawBaseKozoJiku = DrawBaseKozoJiku.Clone()
            If DrawBaseKozoShosai IsNot Nothing Then copy.DrawBaseKozoShosai = DrawBaseKozoShosai.Clone()
            Return copy
        End Function
    End Class

    ''' <summary>
    ''' 見積作図ー施工パラメータコントロール
    ''' </summary>
    <Serializable()>
    Public Class EstDrawBaseSekoCtrlxStructure
        Public TblID As Integer                                 'テーブルID
        Public TableName As String                              'テーブル名称
        Public UseFlag As String                                '使用可否
        Public TableVersion As Integer                          'テーブルバージョン

        ''' <summary>
        ''' Initializers build objects preset for kinds 4 and 5 in every instance, before any
        ''' constructor body runs.
        ''' </summary>
        Public DrawBaseSekoFuse As New EstDrawBasexStructure(4)    '施工ー伏図用
        Public DrawBaseSekoDanmen As New EstDrawBasexStructure(5)  '施工ー断面用

        ''' <summary>
        ''' Resets only the four table fields. The two nested drawing objects already exist.
        ''' </summary>
        Public Sub New()
            TblID = 0
            TableName = ""
            UseFlag = ""
            TableVersion = 0
        End Sub
        ''' <summary>
        ''' Stores the id, name and use flag. TableVersion stays at the Integer default 0.
        ''' </summary>
        Public Sub New(ByVal no As Integer, ByVal TblName As String, ByVal use As String)
            TblID = no
            TableName = TblName
            UseFlag = use
        End Sub

        ''' <summary>
        ''' Same copying as the framework control class. Both nested drawing objects are cloned, so
        ''' editing the copy's presets leaves the source's presets unchanged.
        ''' </summary>
        Public Function Clone() As EstDrawBaseSekoCtrlxStructure
            Dim copy As EstDrawBaseSekoCtrlxStructure = CType(Me.MemberwiseClone(), EstDrawBaseSekoCtrlxStructure)
            If DrawBaseSekoFuse IsNot Nothing Then copy.DrawBaseSekoFuse = DrawBaseSekoFuse.Clone()
            If DrawBaseSekoDanmen IsNot Nothing Then copy.DrawBaseSekoDanmen = DrawBaseSekoDanmen.Clone()
            Return copy
        End Function
    End Class

    ''' <summary>
    ''' 見積作図ー基本情報
    ''' </summary>
    <Serializable()>
    Public Class EstDrawBasexStructure
        '図面生成の基礎情報
        Public ZumenBaseKind As Integer                     '図面種類（1=軸組み基礎伏図,2=軸組み軸組図,3=詳細図,4=施工伏図,5=施工断面、他）
        ''' <summary>
        ''' Seven title bar strings. The presets fill all seven for kind 1, one for kind 2, two for
        ''' kind 3, four for kind 4 and three for kind 5. The remaining titles are set to empty
        ''' strings.
        ''' </summary>
        Public Title1 As String                             'タイトルバー記載文１
        Public Title2 As String                             'タイトルバー記載文２
        Public Title3 As String                             'タイトルバー記載文３
        Public Title4 As String                             'タイトルバー記載文４
        Public Title5 As String                             'タイトルバー記載文５
        Public Title6 As String                             'タイトルバー記載文６
        Public Title7 As String                             'タイトルバー記載文７
        ''' <summary>
        ''' Preset values are 100 for kinds 1 and 2, 30 for kind 3, and 50 for kinds 4 and 5. The
        ''' parameterless constructor leaves 0.
        ''' </summary>
        Public Scale As Double                              '図面尺度（1/$$で記録）
        Public BoxROnOff As Integer                         '作図エリア枠表示ＯＮ－ＯＦＦ
        ''' <summary>
        ''' Every preset sets 10, and the parameterless constructor sets 0.
        ''' </summary>
        Public TitleHeight As Double                        'タイトルバー文字の高さ

        '拡張情報
        Public AutoCalcAki As Integer                       '余白自動計算ＯＮ－ＯＦＦ
        ''' <summary>
        ''' One margin per side, in the order L, D, R, U. Every preset turns AutoCalcAki on with 1
        ''' and uses 20 for each margin, except AkiD, which is 40 for kinds 2, 3 and 5.
        ''' </summary>
        Public AkiL As Double                               '余白Ｌ
        Public AkiD As Double                               '余白Ｄ
        Public AkiR As Double                               '余白Ｒ
        Public AkiU As Double                               '余白Ｕ

        ''' <summary>
        ''' For each side, a switch and two area widths, in the same L, D, R, U order as the
        ''' margins. Every preset sets the L and D switches to 1 and the R and U switches to 0, yet
        ''' still gives all eight area widths the value 20.
        ''' </summary>
        Public SpaceOnOffL As Integer
        Public TnameAreaL As Double
        Public SunpoAreaL As Double
        Public SpaceOnOffD As Integer
        Public TnameAreaD As Double
        Public SunpoAreaD As Double
        Public SpaceOnOffR As Integer
        Public TnameAreaR As Double
        Public SunpoAreaR As Double
        Public SpaceOnOffU As Integer
        Public TnameAreaU As Double
        Public SunpoAreaU As Double

        ''' <summary>
        ''' Parameterless form with no preset: kind 0, every title empty and every number zero.
        ''' </summary>
        Public Sub New()
            ZumenBaseKind = 0
            Title1 = ""
            Title2 = ""
            Title3 = ""
            Title4 = ""
            Title5 = ""
            Title6 = ""
            Title7 = ""
            Scale = 0
            BoxROnOff = 0
            TitleHeight = 0

            AutoCalcAki = 0
            AkiL = 0.0#
            AkiD = 0.0#
            AkiR = 0.0#
            AkiU = 0.0#

            SpaceOnOffL = 0
            TnameAreaL = 0.0#
            SunpoAreaL = 0.0#
            SpaceOnOffD = 0
            TnameAreaD = 0.0#
            SunpoAreaD = 0.0#
            SpaceOnOffR = 0
            TnameAreaR = 0.0#
            SunpoAreaR = 0.0#
            SpaceOnOffU = 0
            TnameAreaU = 0.0#
            SunpoAreaU = 0.0#
        End Sub

        ''' <summary>
        ''' Kinds 1 to 5 each call their matching New method. Any other number matches no Case, so
        ''' nothing is set: ZumenBaseKind stays 0, numbers stay 0, and the titles stay Nothing
        ''' rather than the empty strings the parameterless constructor gives. For example, New
        ''' EstDrawBasexStructure(6) gives Title1 = Nothing.
        ''' </summary>
        Public Sub New(ByVal Kind As Integer)
            Select Case Kind
                Case 1
                    NewFuse()
                Case 2
                    NewJiku()
                Case 3
                    NewShosai()
                Case 4
                    NewSekoFuse()
                Case 5
                    NewSekoDanmen()
            End Select
        End Sub

        ''' <summary>
        ''' Kind 1 preset. Like the other four New methods, it writes every field, so calling it on
        ''' an existing object replaces all earlier settings, not only the ones that differ. It is
        ''' the only preset that fills all seven titles, and one of two that set BoxROnOff to 1.
        ''' </summary>
        Public Sub NewFuse()
            ZumenBaseKind = 1
            Title1 = CStr(Queries.SqlQueryText.ў())
            Title2 = CStr(Queries.SqlQueryText.ғ())
            Title3 = CStr(Queries.SqlQueryText.aim())
            Title4 = CStr(Queries.SqlQueryText.Қ())
            Title5 = CStr(Queries.SqlQueryText.ain())
            Title6 = CStr(Queries.SqlQueryText.aio())
            Title7 = CStr(Queries.SqlQueryText.aip())
            Scale = 100.0#
            BoxROnOff = 1
            TitleHeight = 10.0#

            AutoCalcAki = 1
            AkiL = 20.0#
            AkiD = 20.0#
            AkiR = 20.0#
            AkiU = 20.0#

            SpaceOnOffL = 1
            TnameAreaL = 20.0#
            SunpoAreaL = 20.0#
            SpaceOnOffD = 1
            TnameAreaD = 20.0#
            SunpoAreaD = 20.0#
            SpaceOnOffR = 0
            TnameAreaR = 20.0#
            SunpoAreaR = 20.0#
            SpaceOnOffU = 0
            TnameAreaU = 20.0#
            SunpoAreaU = 20.0#

        End Sub
        ''' <summary>
        ''' Kind 2 preset: one title read from Queries.SqlQueryText and six empty ones, scale 100,
        ''' BoxROnOff 0, and a bottom margin of 40.
        ''' </summary>
        Public Sub NewJiku()
            ZumenBaseKind = 2
            Title1 = CStr(Queries.SqlQueryText.ail())
            Title2 = ""
            Title3 = ""
            Title4 = ""
            Title5 = ""
            Title6 = ""
            Title7 = ""
            Scale = 100.0#
            BoxROnOff = 0
            TitleHeight = 10.0#

            AutoCalcAki = 1
            AkiL = 20.0#
            AkiD = 40.0#
            AkiR = 20.0#
            AkiU = 20.0#

            SpaceOnOffL = 1
            TnameAreaL = 20.0#
            SunpoAreaL = 20.0#
            SpaceOnOffD = 1
            TnameAreaD = 20.0#
            SunpoAreaD = 20.0#
            SpaceOnOffR = 0
            TnameAreaR = 20.0#
            SunpoAreaR = 20.0#
            SpaceOnOffU = 0
            TnameAreaU = 20.0#
            SunpoAreaU = 20.0#
        End Sub
        ''' <summary>
        ''' Kind 3 preset: two titles, scale 30 and a bottom margin of 40. Every other field matches
        ''' the kind 2 preset.
        ''' </summary>
        Public Sub NewShosai()
            ZumenBaseKind = 3
            Title1 = CStr(Queries.SqlQueryText.aij())
            Title2 = CStr(Queries.SqlQueryText.aik())
            Title3 = ""
            Title4 = ""
            Title5 = ""
            Title6 = ""
            Title7 = ""
            Scale = 30.0#
            BoxROnOff = 0
            TitleHeight = 10.0#

            AutoCalcAki = 1
            AkiL = 20.0#
            AkiD = 40.0#
            AkiR = 20.0#
            AkiU = 20.0#

            SpaceOnOffL = 1
            TnameAreaL = 20.0#
            SunpoAreaL = 20.0#
            SpaceOnOffD = 1
            TnameAreaD = 20.0#
            SunpoAreaD = 20.0#
            SpaceOnOffR = 0
            TnameAreaR = 20.0#
            SunpoAreaR = 20.0#
            SpaceOnOffU = 0
            TnameAreaU = 20.0#
            SunpoAreaU = 20.0#
        End Sub
        ''' <summary>
        ''' Kind 4 preset. Title1 and Title2 are read from the same Queries.SqlQueryText member, so
        ''' they start equal. Scale is 50, BoxROnOff is 1, and all four margins are 20.
        ''' </summary>
        Public Sub NewSekoFuse()
            ZumenBaseKind = 4
            Title1 = CStr(Queries.SqlQueryText.aig())
            Title2 = CStr(Queries.SqlQueryText.aig())
            Title3 = CStr(Queries.SqlQueryText.aih())
            Title4 = CStr(Queries.SqlQueryText.aii())
            Title5 = ""
            Title6 = ""
            Title7 = ""
            Scale = 50.0#
            BoxROnOff = 1
            TitleHeight = 10.0#

            AutoCalcAki = 1
            AkiL = 20.0#
            AkiD = 20.0#
            AkiR = 20.0#
            AkiU = 20.0#

            SpaceOnOffL = 1
            TnameAreaL = 20.0#
            SunpoAreaL = 20.0#
            SpaceOnOffD = 1
            TnameAreaD = 20.0#
            SunpoAreaD = 20.0#
            SpaceOnOffR = 0
            TnameAreaR = 20.0#
            SunpoAreaR = 20.0#
            SpaceOnOffU = 0
            TnameAreaU = 20.0#
            SunpoAreaU = 20.0#
        End Sub
        ''' <summary>
        ''' Kind 5 preset: three titles, scale 50, BoxROnOff 0, and a bottom margin of 40.
        ''' </summary>
        Public Sub NewSekoDanmen()
            ZumenBaseKind = 5
            Title1 = CStr(Queries.SqlQueryText.aid())
            Title2 = CStr(Queries.SqlQueryText.aie())
            Title3 = CStr(Queries.SqlQueryText.aif())
            Title4 = ""
            Title5 = ""
            Title6 = ""
            Title7 = ""
            Scale = 50.0#
            BoxROnOff = 0
            TitleHeight = 10.0#

            AutoCalcAki = 1
            AkiL = 20.0#
            AkiD = 40.0#
            AkiR = 20.0#
            AkiU = 20.0#

            SpaceOnOffL = 1
            TnameAreaL = 20.0#
            SunpoAreaL = 20.0#
            SpaceOnOffD = 1
            TnameAreaD = 20.0#
            SunpoAreaD = 20.0#
            SpaceOnOffR = 0
            TnameAreaR = 20.0#
            SunpoAreaR = 20.0#
            SpaceOnOffU = 0
            TnameAreaU = 20.0#
            SunpoAreaU = 20.0#
        End Sub

        ''' <summary>
        ''' Every field is an Integer, Double or String, so this shallow copy is fully independent.
        ''' It is the Clone that both control classes call for their nested drawing objects.
        ''' </summary>
        Public Function Clone() As EstDrawBasexStructure
            Return CType(Me.MemberwiseClone(), EstDrawBasexStructure)
        End Function
    End Class

    ''' <summary>
    ''' 施工表ーーコントロール構造体
    ''' </summary>
    <Serializable()>
    Partial Public Class EstSekoTagCtrlxStructure
        Public TblID As Integer                                 'テーブルID
        Public TableName As String                              'テーブル名称
        Public UseFlag As String                                '使用可否
        ''' <summary>
        ''' Six EstSekoTagxStructure objects, built by initializers with arguments 1 to 6 before
        ''' either constructor body runs.
        ''' </summary>
        Public TagKiso As New EstSekoTagxStructure(1)           '基礎
        Public TagRcHari As New EstSekoTagxStructure(2)         'RC梁
        Public TagSHari As New EstSekoTagxStructure(3)          'S梁
        Public TagSlab As New EstSekoTagxStructure(4)           'スラブ
        Public TagTeiban As New EstSekoTagxStructure(5)         '底盤
        Public TagKaiko As New EstSekoTagxStructure(6)          '開口

        ''' <summary>
        ''' Clears the three table fields. The six nested objects have already been built.
        ''' </summary>
        Public Sub New()
            TblID = 0
            TableName = ""
            UseFlag = ""
        End Sub
        ''' <summary>
        ''' Stores the id, name and use flag. The nested objects keep the values their initializers
        ''' gave them.
        ''' </summary>
        Public Sub New(ByVal no As Integer, ByVal TblName As String, ByVal use As String)
            TblID = no
            TableName = TblName
            UseFlag = use
        End Sub
    End Class

End Class
