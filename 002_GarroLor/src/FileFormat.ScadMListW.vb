' Defines serializable data records nested inside the partial FileFormat class. One record holds
' flat numeric drawing and reinforcement defaults. A composite record gathers fifteen fixed-size
' groups of Double values, built from six group classes of 1, 6, 7, 8, 9, 10 and 18 slots. A last
' record holds a table id, an integer kind and 23 string parameters. Each Clone starts from
' MemberwiseClone, and the composite one also clones every group it holds. Option Strict Off lets
' this file use implicit narrowing conversions and late binding, while Option Explicit On still
' requires every variable to be declared.
Option Strict Off
Option Explicit On

Partial Public Class FileFormat


    ''' <summary>
    ''' Flat record of defaults, made only of Integer and Double fields with literal initializers,
    ''' so a new instance always carries the values written here until a caller overwrites them.
    ''' </summary>
    <Serializable> Public Class ScadKakoParxStructure
        Public TblID As Integer = 0
        ''' <summary>
        ''' The spacing, edge and beam clearance values below are plain Doubles with no range
        ''' checks, so any value, including zero or a negative one, is stored as given.
        ''' </summary>
        Public Tkin1 As Double = 40.0 '柱筋間隔１
        Public Tkin2 As Double = 35.0 '柱筋間隔２
        Public HoopPit As Double = 150.0 'フープピッチ
        Public HantTei As Double = 0.0 '配筋パターン判定区分
        Public Hasi1 As Double = 15.00 '端あき１（柱最小）
        Public Hasi2 As Double = 0.00  '端あき２（縁端考慮）
        Public Hasi3 As Double = 6.00  '端あき３（梁筋径）
        Public Hasi4 As Double = 1.00  '端あき４（帯筋径）
        Public Hari1 As Double = 8.00  '梁横あき１ (上下)
        Public Hari2 As Double = 8.00  '梁横あき１ (上下中子有)
        Public Hari3 As Double = 6.00  '梁横あき２ (両側中子)
        Public Hari4 As Double = 1.00  '梁横あき２ (両側中子有)
        Public DSUN1 As Double = 1.00
        Public DSUN2 As Double = 8.00
        Public DSUN3 As Double = 1.00
        Public DSUN4 As Double = 8.00

        Public MojiW As Double = 1.00 '文字幅

        Public Keibai As Double = 1.5 '梁下端筋間隔倍率
        Public HariW As Double = 200.00 '梁幅(基礎伏図 簡略化区分=0 のとき使用)
        ''' <summary>
        ''' In Visual Basic the / operator always does floating-point division, so 20 / 100 stores
        ''' 0.2 rather than the integer result 0; the same applies to LinC2 and LinG1.
        ''' </summary>
        Public LinC1 As Double = 20 / 100 '柱ピッチ(配筋の名称文字サイズ)
        Public LinC2 As Double = 20 / 100 '柱筋名称OFFSET5
        Public LinC3 As Double = 60.00  '柱筋梁上端からの距離
        Public LinC4 As Double = 10.00  '柱筋梁下端からの距離
        Public LinC5 As Double = 6.00  '柱筋はみ出し距離
        Public LinG1 As Double = 20 / 100 '梁筋名称OFFSET5
        Public LinG2 As Double = 60.00  '梁筋フック長L＝(D＋SPC)/2 60.00
        Public LinG3 As Double = 10.00  '梁筋基礎墨出し位置からの距離
        Public LinY As Double = 2.00  '配筋奥行
        ''' <summary>
        ''' The output switches are Integers rather than Booleans, and nothing here stops values
        ''' other than 1 and 0 from being stored.
        ''' </summary>
        Public HariMageAge As Integer = 1 '柱梁の寸法出力 ＹＥＳ（１）、ＮＯ（０）
        Public HashiraHook As Integer = 1 '柱フックの出力 ＹＥＳ（１）、ＮＯ（０）

        '構造計算(配筋)規定DATA
        Public DtlHikC1 As Double = 90.00  '詳細表示長さ（９０゜曲げ）
        Public DtlHikC2 As Double = 30.00  '詳細表示長さ（   曲げ）
        Public DtlHikG1 As Double = 90.00  '詳細表示長さ（９０゜曲げ）
        Public DtlHikG2 As Double = 30.00  '詳細表示長さ（   曲げ）
        Public DtlHikG3 As Double = 5.00  '詳細表示フックあげ高さ

        ''' <summary>
        ''' These bend values default to negative numbers; the existing comments pair -0.1 and -0.2
        ''' with multiples of D, so code reading them must keep the sign rather than treat them as
        ''' lengths.
        ''' </summary>
        Public HikItiC1 As Double = -0.1 '柱主筋彎曲内法直径（異形筋－１０Ｄ）
        Public HikItiC2 As Double = -0.1 '柱主筋彎曲内法直径（丸　　　－１０Ｄ）
        Public HikItiC3 As Double = -0.2 '柱帯筋彎曲内法直径（異形筋－２Ｄ）
        Public HikItiC4 As Double = -0.2 '柱帯筋彎曲内法直径（丸　　　－２Ｄ）

        Public HikItiG1 As Double = -0.1 '上端筋彎曲内法直径（異形筋９０°－１０Ｄ）
        Public HikItiG2 As Double = -0.4 '上端筋彎曲内法直径（丸　　　　－２Ｄ）
        Public HikItiG3 As Double = -0.1 '下端筋彎曲内法直径（異形筋－１０Ｄ）
        Public HikItiG4 As Double = -0.2 '腹筋彎曲内法直径
        Public HikItiG5 As Double = -0.2 'スタラップ彎曲内法直径
        Public HikItiG6 As Double = -0.2 '幅止め彎曲内法直径

        ''' <summary>
        ''' Both anchorage defaults start at -1.0, which is the case the existing comments single
        ''' out for FC lookup, so any other value is used as stored.
        ''' </summary>
        Public HikLngC As Double = -1.0 '主筋定着（－１でFC参照）
        Public HikLngG As Double = -1.0  '上端筋定着長さ（－１でFC参照）

        Public MojiOffset As Double = 1 '文字表示位置文字高さの（）倍（伏図）
        Public CutOffset As Double = 20 '断面図中心マーク長さ

        ''' <summary>
        ''' MemberwiseClone copies every field, and since every field here is an Integer or Double
        ''' value type, the returned copy shares no state with the original.
        ''' </summary>
        Function Clone() As ScadKakoParxStructure
            'Copy
            Dim obj As ScadKakoParxStructure = DirectCast(Me.MemberwiseClone(), ScadKakoParxStructure)
            Clone = obj
        End Function

    End Class
    ''' <summary>
    ''' Composite record with fifteen group fields: SCC, SPP, SGG, SCG, SBB and SCB each hold one
    ''' slot, and SCJ, SGJ, SLAB, WALL, KUI, BWW, KUIS, SBBSG and SCBSG hold 18, 9, 8, 10, 8, 10, 7,
    ''' 6 and 6 slots.
    ''' </summary>
    <Serializable> Public Class ScadMListWxStructure
        Public TblID As Integer = 0
        ''' <summary>
        ''' These New initializers run before the constructor body, which is why Sub New can write
        ''' into each group without checking it for Nothing.
        ''' </summary>
        Public SCC As New FileFormat.ScadMListWxWsun1xStructure
        Public SPP As New FileFormat.ScadMListWxWsun1xStructure
        Public SGG As New FileFormat.ScadMListWxWsun1xStructure
        Public SCG As New FileFormat.ScadMListWxWsun1xStructure
        Public SBB As New FileFormat.ScadMListWxWsun1xStructure
        Public SCB As New FileFormat.ScadMListWxWsun1xStructure
        ''' <summary>
        ''' SLAB and KUI share the 8-slot type and WALL and BWW share the 10-slot type, so a group
        ''' of one type can be assigned to a field of the other.
        ''' </summary>
        Public SCJ As New FileFormat.ScadMListWxWsun18xStructure
        Public SGJ As New FileFormat.ScadMListWxWsun9xStructure
        Public SLAB As New FileFormat.ScadMListWxWsun8xStructure
        Public WALL As New FileFormat.ScadMListWxWsun10xStructure
        Public KUI As New FileFormat.ScadMListWxWsun8xStructure
        Public BWW As New FileFormat.ScadMListWxWsun10xStructure
        Public KUIS As New FileFormat.ScadMListWxWsun7xStructure
        Public SBBSG As New FileFormat.ScadMListWxWsun6xStructure
        Public SCBSG As New FileFormat.ScadMListWxWsun6xStructure

        ''' <summary>
        ''' Overwrites every slot of every group with -1, so a group inside a new composite starts
        ''' at -1 while the same group type built on its own starts at 0; code that checks for a
        ''' default must know which path created the object.
        ''' </summary>
        Sub New()
            SCC.Wsun1 = -1
            SPP.Wsun1 = -1
            SGG.Wsun1 = -1
            SCG.Wsun1 = -1
            SBB.Wsun1 = -1
            SCB.Wsun1 = -1

            ' All eighteen SCJ slots are set one by one; adding a slot to the 18-slot class also
            ' needs a line here, or the new slot keeps 0 while its neighbours start at -1.
            SCJ.Wsun1 = -1
            SCJ.Wsun2 = -1
            SCJ.Wsun3 = -1
            SCJ.Wsun4 = -1
            SCJ.Wsun5 = -1
            SCJ.Wsun6 = -1
            SCJ.Wsun7 = -1
            SCJ.Wsun8 = -1
            SCJ.Wsun9 = -1
            SCJ.Wsun10 = -1
            SCJ.Wsun11 = -1
            SCJ.Wsun12 = -1
            SCJ.Wsun13 = -1
            SCJ.Wsun14 = -1
            SCJ.Wsun15 = -1
            SCJ.Wsun16 = -1
            SCJ.Wsun17 = -1
            SCJ.Wsun18 = -1

            SGJ.Wsun1 = -1
            SGJ.Wsun2 = -1
            SGJ.Wsun3 = -1
            SGJ.Wsun4 = -1
            SGJ.Wsun5 = -1
            SGJ.Wsun6 = -1
            SGJ.Wsun7 = -1
            SGJ.Wsun8 = -1
            SGJ.Wsun9 = -1

            SLAB.Wsun1 = -1
            SLAB.Wsun2 = -1
            SLAB.Wsun3 = -1
            SLAB.Wsun4 = -1
            SLAB.Wsun5 = -1
            SLAB.Wsun6 = -1
            SLAB.Wsun7 = -1
            SLAB.Wsun8 = -1

            WALL.Wsun1 = -1
            WALL.Wsun2 = -1
            WALL.Wsun3 = -1
            WALL.Wsun4 = -1
            WALL.Wsun5 = -1
            WALL.Wsun6 = -1
            WALL.Wsun7 = -1
            WALL.Wsun8 = -1
            WALL.Wsun9 = -1
            WALL.Wsun10 = -1

            KUI.Wsun1 = -1
            KUI.Wsun2 = -1
            KUI.Wsun3 = -1
            KUI.Wsun4 = -1
            KUI.Wsun5 = -1
            KUI.Wsun6 = -1
            KUI.Wsun7 = -1
            KUI.Wsun8 = -1

            BWW.Wsun1 = -1
            BWW.Wsun2 = -1
            BWW.Wsun3 = -1
            BWW.Wsun4 = -1
            BWW.Wsun5 = -1
            BWW.Wsun6 = -1
            BWW.Wsun7 = -1
            BWW.Wsun8 = -1
            BWW.Wsun9 = -1
            BWW.Wsun10 = -1

            KUIS.Wsun1 = -1
            KUIS.Wsun2 = -1
            KUIS.Wsun3 = -1
            KUIS.Wsun4 = -1
            KUIS.Wsun5 = -1
            KUIS.Wsun6 = -1
            KUIS.Wsun7 = -1

            SBBSG.Wsun1 = -1
            SBBSG.Wsun2 = -1
            SBBSG.Wsun3 = -1
            SBBSG.Wsun4 = -1
            SBBSG.Wsun5 = -1
            SBBSG.Wsun6 = -1

            SCBSG.Wsun1 = -1
            SCBSG.Wsun2 = -1
            SCBSG.Wsun3 = -1
            SCBSG.Wsun4 = -1
            SCBSG.Wsun5 = -1
            SCBSG.Wsun6 = -1

        End Sub

        ''' <summary>
        ''' MemberwiseClone alone would leave the copy pointing at the same group objects as the
        ''' original, so each group is then replaced with its own Clone and later edits to the
        ''' copy's groups do not reach the original.
        ''' </summary>
        Function Clone() As ScadMListWxStructure
            'Copy
            Dim obj As ScadMListWxStructure = DirectCast(Me.MemberwiseClone(), ScadMListWxStructure)
            ' A group that was set to Nothing stays Nothing in the copy rather than raising an
            ' error, because If() tests before Clone is called.
            obj.SCC = If(SCC Is Nothing, Nothing, SCC.Clone())
            obj.SPP = If(SPP Is Nothing, Nothing, SPP.Clone())
            obj.SGG = If(SGG Is Nothing, Nothing, SGG.Clone())
            obj.SCG = If(SCG Is Nothing, Nothing, SCG.Clone())
            obj.SBB = If(SBB Is Nothing, Nothing, SBB.Clone())
            obj.SCB = If(SCB Is Nothing, Nothing, SCB.Clone())
            obj.SCJ = If(SCJ Is Nothing, Nothing, SCJ.Clone())
            obj.SGJ = If(SGJ Is Nothing, Nothing, SGJ.Clone())
            obj.SLAB = If(SLAB Is Nothing, Nothing, SLAB.Clone())
            obj.WALL = If(WALL Is Nothing, Nothing, WALL.Clone())
            obj.KUI = If(KUI Is Nothing, Nothing, KUI.Clone())
            obj.BWW = If(BWW Is Nothing, Nothing, BWW.Clone())
            obj.KUIS = If(KUIS Is Nothing, Nothing, KUIS.Clone())
            obj.SBBSG = If(SBBSG Is Nothing, Nothing, SBBSG.Clone())
            obj.SCBSG = If(SCBSG Is Nothing, Nothing, SCBSG.Clone())
            ' TblID needs no extra step because MemberwiseClone already copied that Integer value.
            Clone = obj
        End Function

    End Class

    ''' <summary>
    ''' Single-slot group used by six fields of the composite; its one Double defaults to 0 and its
    ''' Clone copy is fully independent because it holds no references.
    ''' </summary>
    <Serializable> Public Class ScadMListWxWsun1xStructure
        Public Wsun1 As Double = 0.0
        Function Clone() As ScadMListWxWsun1xStructure
            'Copy
            Dim obj As ScadMListWxWsun1xStructure = DirectCast(Me.MemberwiseClone(), ScadMListWxWsun1xStructure)
            Clone = obj
        End Function
    End Class

    ''' <summary>
    ''' Six-slot group used by SBBSG and SCBSG; as a Double-only class, the MemberwiseClone in its
    ''' Clone gives a copy that shares nothing with the original.
    ''' </summary>
    <Serializable> Public Class ScadMListWxWsun6xStructure
        Public Wsun1 As Double = 0.0
        Public Wsun2 As Double = 0.0
        Public Wsun3 As Double = 0.0
        Public Wsun4 As Double = 0.0
        Public Wsun5 As Double = 0.0
        Public Wsun6 As Double = 0.0
        Function Clone() As ScadMListWxWsun6xStructure
            'Copy
            Dim obj As ScadMListWxWsun6xStructure = DirectCast(Me.MemberwiseClone(), ScadMListWxWsun6xStructure)
            Clone = obj
        End Function
    End Class

    ''' <summary>
    ''' Seven-slot group used only by KUIS; its slots default to 0 unless it is created through the
    ''' composite constructor.
    ''' </summary>
    <Serializable> Public Class ScadMListWxWsun7xStructure
        Public Wsun1 As Double = 0.0
        Public Wsun2 As Double = 0.0
        Public Wsun3 As Double = 0.0
        Public Wsun4 As Double = 0.0
        Public Wsun5 As Double = 0.0
        Public Wsun6 As Double = 0.0
        Public Wsun7 As Double = 0.0
        Function Clone() As ScadMListWxWsun7xStructure
            'Copy
            Dim obj As ScadMListWxWsun7xStructure = DirectCast(Me.MemberwiseClone(), ScadMListWxWsun7xStructure)
            Clone = obj
        End Function
    End Class

    ''' <summary>
    ''' Eight-slot group shared by SLAB and KUI, so both composite fields take the same layout and
    ''' Clone behaviour.
    ''' </summary>
    <Serializable> Public Class ScadMListWxWsun8xStructure
        Public Wsun1 As Double = 0.0
        Public Wsun2 As Double = 0.0
        Public Wsun3 As Double = 0.0
        Public Wsun4 As Double = 0.0
        Public Wsun5 As Double = 0.0
        Public Wsun6 As Double = 0.0
        Public Wsun7 As Double = 0.0
        Public Wsun8 As Double = 0.0
        Function Clone() As ScadMListWxWsun8xStructure
            'Copy
            Dim obj As ScadMListWxWsun8xStructure = DirectCast(Me.MemberwiseClone(), ScadMListWxWsun8xStructure)
            Clone = obj
        End Function
    End Class

    ''' <summary>
    ''' Nine-slot group used only by SGJ; its Clone copies all nine Doubles by value.
    ''' </summary>
    <Serializable> Public Class ScadMListWxWsun9xStructure
        Public Wsun1 As Double = 0.0
        Public Wsun2 As Double = 0.0
        Public Wsun3 As Double = 0.0
        Public Wsun4 As Double = 0.0
        Public Wsun5 As Double = 0.0
        Public Wsun6 As Double = 0.0
        Public Wsun7 As Double = 0.0
        Public Wsun8 As Double = 0.0
        Public Wsun9 As Double = 0.0
        Function Clone() As ScadMListWxWsun9xStructure
            'Copy
            Dim obj As ScadMListWxWsun9xStructure = DirectCast(Me.MemberwiseClone(), ScadMListWxWsun9xStructure)
            Clone = obj
        End Function
    End Class

    ''' <summary>
    ''' Ten-slot group shared by WALL and BWW; like the other groups it holds no references, so a
    ''' shallow copy is enough.
    ''' </summary>
    <Serializable> Public Class ScadMListWxWsun10xStructure
        Public Wsun1 As Double = 0.0
        Public Wsun2 As Double = 0.0
        Public Wsun3 As Double = 0.0
        Public Wsun4 As Double = 0.0
        Public Wsun5 As Double = 0.0
        Public Wsun6 As Double = 0.0
        Public Wsun7 As Double = 0.0
        Public Wsun8 As Double = 0.0
        Public Wsun9 As Double = 0.0
        Public Wsun10 As Double = 0.0
        Function Clone() As ScadMListWxWsun10xStructure
            'Copy
            Dim obj As ScadMListWxWsun10xStructure = DirectCast(Me.MemberwiseClone(), ScadMListWxWsun10xStructure)
            Clone = obj
        End Function
    End Class

    ''' <summary>
    ''' Eighteen-slot group used only by SCJ, the largest group in the composite.
    ''' </summary>
    <Serializable> Public Class ScadMListWxWsun18xStructure
        Public Wsun1 As Double = 0.0
        Public Wsun2 As Double = 0.0
        Public Wsun3 As Double = 0.0
        Public Wsun4 As Double = 0.0
        Public Wsun5 As Double = 0.0
        Public Wsun6 As Double = 0.0
        Public Wsun7 As Double = 0.0
        Public Wsun8 As Double = 0.0
        Public Wsun9 As Double = 0.0
        Public Wsun10 As Double = 0.0
        Public Wsun11 As Double = 0.0
        Public Wsun12 As Double = 0.0
        Public Wsun13 As Double = 0.0
        Public Wsun14 As Double = 0.0
        Public Wsun15 As Double = 0.0
        Public Wsun16 As Double = 0.0
        Public Wsun17 As Double = 0.0
        Public Wsun18 As Double = 0.0
        Function Clone() As ScadMListWxWsun18xStructure
            'Copy
            Dim obj As ScadMListWxWsun18xStructure = DirectCast(Me.MemberwiseClone(), ScadMListWxWsun18xStructure)
            Clone = obj
        End Function
    End Class
    <Serializable> Partial Public Class ScadZuDimxStructure
        ''' <summary>
        ''' Record of a table id, an integer kind and 23 string parameters; every Param field starts
        ''' as an empty string rather than Nothing, so string methods can be called on a fresh
        ''' instance without a null check.
        ''' </summary>
        Public TblID As Integer = 0
        ''' <summary>
        ''' ZumenKind defaults to 0 and is a plain Integer with no range check, so any value can be
        ''' stored.
        ''' </summary>
        Public ZumenKind As Integer = 0
        Public Param001 As String = ""
        Public Param002 As String = ""
        Public Param003 As String = ""
        Public Param004 As String = ""
        Public Param005 As String = ""
        Public Param006 As String = ""
        Public Param007 As String = ""
        Public Param008 As String = ""
        Public Param009 As String = ""
        Public Param010 As String = ""
        Public Param011 As String = ""
        Public Param012 As String = ""
        Public Param013 As String = ""
        Public Param014 As String = ""
        Public Param015 As String = ""
        Public Param016 As String = ""
        Public Param017 As String = ""
        Public Param018 As String = ""
        Public Param019 As String = ""
        Public Param020 As String = ""
        Public Param021 As String = ""
        Public Param022 As String = ""
        Public Param023 As String = ""

    End Class

End Class
