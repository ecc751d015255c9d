Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports System
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Queries

Partial Public Class FileFormat
#Region "構造体"

    ''' <summary>
    ''' 図面出力設定
    ''' </summary>
    Partial Public Class EstOutDxfxStructure
        ''' <summary>
        ''' Holds the default settings for writing drawings as DXF: five line-type names, full- and
        ''' half-width character scales, a text style with its font and big font, three integer
        ''' settings, and a layer table. Each row of that table gives one drawing item a layer name,
        ''' colour number, line number and line width. The constructor fills the table with a fixed
        ''' list of EstOutDxfLayerxStructure rows, numbered from 1, and then trims the array to fit.
        ''' Clone copies the scalar settings through MemberwiseClone and then rebuilds every layer
        ''' row, so a copy can be edited without touching the original. EstOutDxfLayerxStructure is
        ''' the row type: a plain holder whose two constructors either keep its field defaults or
        ''' take all five values.
        ''' </summary>
        Public LTYPEname1 As String = ColumnNames.ahx
        Public LTYPEname2 As String = ColumnNames.ahy
        Public LTYPEname3 As String = ColumnNames.ahz
        Public LTYPEname4 As String = ColumnNames.aia
        Public LTYPEname5 As String = ColumnNames.aib
        ''' <summary>
        ''' From here down the settings are Double, Integer or String fields. The MemberwiseClone in
        ''' Clone already gives a copy its own values for these, so only Layer needs the extra
        ''' copying done there.
        ''' </summary>
        Public FullCharScale As Double = 0.9
        Public HalfCharScale As Double = 0.9
        Public TextType As Integer = 0
        Public StyleName As String = ColumnNames.aic
        Public TextFont As String = ColumnNames.yd
        Public BigFont As String = ""
        ''' <summary>
        ''' TextType, SunpoType and ByLayerFlag start at 0, and the constructor leaves them there.
        ''' Callers change them directly as public fields, with no range check in this class.
        ''' </summary>
        Public SunpoType As Integer = 0
        Public ByLayerFlag As Integer = 0
        ''' <summary>
        ''' Builds the fixed default layer table. Every new instance gets its own 165 layer objects,
        ''' so two instances never share a layer unless one is assigned to the other.
        ''' </summary>
        Public Sub New()

            ' Cnt counts the rows stored so far and sets the final size of Layer. It must stay at
            ' or below 300, the bound of the first ReDim. The table stops at 165, so up to 135
            ' more rows fit before a store would throw IndexOutOfRangeException.
            Dim Cnt As Integer = 0
            'レイヤーオブジェクト作成
            ReDim Layer(300)
            ' Cnt is raised before each store, so the first layer lands at index 1 and index 0 is
            ' never filled. Each entry's index is its position in this list, so inserting or
            ' removing a line shifts every later index.
            Cnt += 1
            ' Several items share one layer name, as these first two do. Each entry is a separate
            ' object, so changing the colour or width of one does not change the others with the
            ' same layer name, and LayerName cannot serve as a unique key.
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.yh, ColumnNames.Τ, 7, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.yk, ColumnNames.Τ, 7, 1, 0.05)
            Cnt += 1
            ' Index 3. yl and ym share layer Υ, just as the rows at indexes 1 and 2 share layer Τ.
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.yl, ColumnNames.Υ, 7, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.ym, ColumnNames.Υ, 7, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.yo, ColumnNames.δ, 7, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.yp, ColumnNames.ν, 7, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.yq, ColumnNames.γ, 7, 1, 0.05)
            Cnt += 1
            ' The table keeps runs of equal colour numbers together (7, then 8, then 9, then 5,
            ' then 3), but it is not sorted by colour or by name. Code that needs a particular row
            ' has to search for it rather than assume an order.
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.yr, ColumnNames.Ё, 8, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.yt, ColumnNames.aey, 8, 1, 0.05)
            Cnt += 1
            ' Index 10 begins the first run's colour-9 rows, which end at zf at index 20. All of
            ' them use line number 1 except za at index 15.
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.yu, ColumnNames.Φ, 9, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.yv, ColumnNames.ό, 9, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.yw, ColumnNames.ύ, 9, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.yx, ColumnNames.ι, 9, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.yz, ColumnNames.Б, 9, 1, 0.05)
            Cnt += 1
            ' za and the later acs, both on layer Χ, are the only rows in the default table with
            ' line number 3.
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.za, ColumnNames.Χ, 9, 3, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.zb, ColumnNames.aez, 9, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.zc, ColumnNames.afa, 9, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.zd, ColumnNames.afb, 9, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.ze, ColumnNames.ε, 9, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.zf, ColumnNames.afc, 9, 1, 0.05)
            Cnt += 1
            ' zg at index 21 begins the first run's colour-5 block, which ends at aag at index 44.
            ' For example, zg is the 21st store, so it holds index 21 because Cnt has been raised
            ' 21 times.
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.zg, ColumnNames.λ, 5, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.zh, ColumnNames.afd, 5, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.zi, ColumnNames.afe, 5, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.zk, ColumnNames.aff, 5, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.zl, ColumnNames.afg, 5, 1, 0.05)
            Cnt += 1
            ' This is the first row with line number 2. Fourteen rows of the default table use 2,
            ' and every other row uses 1, apart from the two rows that use 3.
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.zm, ColumnNames.џ, 5, 2, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.zo, ColumnNames.җ, 5, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.zp, ColumnNames.afh, 5, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.zq, ColumnNames.afi, 5, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.zr, ColumnNames.afj, 5, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.zs, ColumnNames.afk, 5, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.zt, ColumnNames.afl, 5, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.zu, ColumnNames.afm, 5, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.zv, ColumnNames.afn, 5, 2, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.zw, ColumnNames.afo, 5, 2, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.zx, ColumnNames.В, 5, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.zy, ColumnNames.afp, 5, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aaa, ColumnNames.afq, 5, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aab, ColumnNames.afr, 5, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aac, ColumnNames.afs, 5, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aad, ColumnNames.aft, 5, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aae, ColumnNames.afu, 5, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aaf, ColumnNames.afv, 5, 2, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aag, ColumnNames.afw, 5, 2, 0.05)
            Cnt += 1
            ' aah at index 45 begins the colour-3 block, which runs to aay at index 62.
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aah, ColumnNames.Ψ, 3, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aai, ColumnNames.afx, 3, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aaj, ColumnNames.afy, 3, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aak, ColumnNames.afz, 3, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aal, ColumnNames.aga, 3, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aam, ColumnNames.agb, 3, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aan, ColumnNames.agc, 3, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aao, ColumnNames.agd, 3, 2, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aap, ColumnNames.age, 3, 2, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aaq, ColumnNames.Ђ, 3, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aar, ColumnNames.agf, 3, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aas, ColumnNames.agg, 3, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aat, ColumnNames.agh, 3, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aau, ColumnNames.agi, 3, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aav, ColumnNames.agj, 3, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aaw, ColumnNames.agk, 3, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aax, ColumnNames.agl, 3, 2, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aay, ColumnNames.agm, 3, 2, 0.05)
            Cnt += 1
            ' aaz and aba, at indexes 63 and 64, use colour 6. Colour 6 returns at abi, abj, abp
            ' and abw and again in the second run, so rows with the same colour do not form one
            ' contiguous block.
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aaz, ColumnNames.agn, 6, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aba, ColumnNames.ago, 6, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.abb, ColumnNames.agp, 1, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.abc, ColumnNames.agq, 1, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.abd, ColumnNames.agr, 1, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.abe, ColumnNames.ags, 1, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.abf, ColumnNames.agt, 1, 2, 0.05)
            Cnt += 1
            ' Four rows use colour 18: abg at index 70, abh at 71, acb at 90 and adn at 128.
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.abg, ColumnNames.κ, 18, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.abh, ColumnNames.agu, 18, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.abi, ColumnNames.agv, 6, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.abj, ColumnNames.agw, 6, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.abl, ColumnNames.agx, 4, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.abm, ColumnNames.agy, 4, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.abn, ColumnNames.agz, 4, 1, 0.05)
            Cnt += 1
            ' abo sits at index 77. Its layer name agl also appears at aax, index 61, with colour
            ' 3 and line number 2, but here it gets colour 1 and line number 1. Rows that share a
            ' layer name therefore do not always carry the same colour and line settings.
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.abo, ColumnNames.agl, 1, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.abp, ColumnNames.aha, 6, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.abq, ColumnNames.ahb, 7, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.abr, ColumnNames.ahc, 7, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.abs, ColumnNames.ahd, 1, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.abt, ColumnNames.ahe, 1, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.abu, ColumnNames.ahf, 9, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.abv, ColumnNames.ahg, 5, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.abw, ColumnNames.ahh, 6, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.abx, ColumnNames.ahi, 5, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aby, ColumnNames.ahj, 3, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.abz, ColumnNames.ahk, 3, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aca, ColumnNames.ahl, 1, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.acb, ColumnNames.ahm, 18, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.acc, ColumnNames.ahn, 4, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.acd, ColumnNames.aho, 4, 1, 0.05)
            Cnt += 1
            ' ace through acl, indexes 93 to 100, are eight colour-7 rows with eight different
            ' layer names, and they close the first run.
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.ace, ColumnNames.ahp, 7, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.acf, ColumnNames.ahq, 7, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.acg, ColumnNames.ahr, 7, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.ach, ColumnNames.ahs, 7, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aci, ColumnNames.aht, 7, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.acj, ColumnNames.ahu, 7, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.ack, ColumnNames.ahv, 7, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.acl, ColumnNames.ahw, 7, 1, 0.05)
            ' This increment brings Cnt to 101. The rows from yh to acl filled indexes 1 to 100,
            ' and the run from acm to aex fills indexes 101 to 165.
            Cnt += 1
            ' This run repeats layer names, colours and line numbers used earlier in the table,
            ' for example Ё with colour 8 as at yr. Editing the earlier entry does not update
            ' these.
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.acm, ColumnNames.Ё, 8, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.acn, ColumnNames.aey, 8, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aco, ColumnNames.ό, 9, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.acp, ColumnNames.ύ, 9, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.acq, ColumnNames.ι, 9, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.jys, ColumnNames.Б, 9, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.acr, ColumnNames.aez, 9, 1, 0.05)
            Cnt += 1
            ' acs at index 108 repeats za's layer Χ, colour 9 and line number 3. Changing za's row
            ' does not change this one.
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.acs, ColumnNames.Χ, 9, 3, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.act, ColumnNames.afh, 5, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.acu, ColumnNames.afj, 5, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.acv, ColumnNames.afk, 5, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.acw, ColumnNames.afl, 5, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.acx, ColumnNames.afm, 5, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.acy, ColumnNames.afn, 5, 2, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.acz, ColumnNames.afi, 5, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.ada, ColumnNames.afo, 5, 2, 0.05)
            Cnt += 1
            ' adb, adc and ade, at indexes 115 to 117, repeat the colour-6 layers agv, agw and aha
            ' that abi, abj and abp use in the first run.
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.adb, ColumnNames.agv, 6, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.adc, ColumnNames.agw, 6, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.ade, ColumnNames.aha, 6, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.adf, ColumnNames.afx, 3, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.adg, ColumnNames.afz, 3, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.adh, ColumnNames.aga, 3, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.adi, ColumnNames.agb, 3, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.adj, ColumnNames.agc, 3, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.adk, ColumnNames.agd, 3, 2, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.adl, ColumnNames.age, 3, 2, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.adm, ColumnNames.afy, 3, 1, 0.05)
            Cnt += 1
            ' adn at index 128 repeats abh's layer agu with colour 18. These two are the only rows
            ' on that layer.
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.adn, ColumnNames.agu, 18, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.ado, ColumnNames.agq, 1, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.adp, ColumnNames.agr, 1, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.adq, ColumnNames.ags, 1, 1, 0.05)
            Cnt += 1
            ' Layer agr appears on four rows: abd at index 67, adp at 130, adr at 132 and ads at
            ' 133. All four use colour 1 and line number 1.
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.adr, ColumnNames.agr, 1, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.ads, ColumnNames.agr, 1, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.adt, ColumnNames.aez, 9, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.adu, ColumnNames.afa, 9, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.adv, ColumnNames.afb, 9, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.adw, ColumnNames.ε, 9, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.jyt, ColumnNames.afc, 9, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.adx, ColumnNames.ago, 6, 1, 0.05)
            Cnt += 1
            ' Layer afi appears on four rows: zq at index 29, acz at 115, ady at 140 and adz at
            ' 141. All four use colour 5 and line number 1.
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.ady, ColumnNames.afi, 5, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.adz, ColumnNames.afi, 5, 1, 0.05)
            Cnt += 1
            ' From aea at index 142 to aex at index 165, every row uses layer agy or agz with
            ' colour 4, except ael and aem at indexes 153 and 154. Those two use afy with colour
            ' 3.
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aea, ColumnNames.agy, 4, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aeb, ColumnNames.agy, 4, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aec, ColumnNames.agz, 4, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aed, ColumnNames.agz, 4, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aee, ColumnNames.agy, 4, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aef, ColumnNames.agy, 4, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aeg, ColumnNames.agz, 4, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aeh, ColumnNames.agz, 4, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aei, ColumnNames.agy, 4, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aej, ColumnNames.agz, 4, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aek, ColumnNames.agz, 4, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.ael, ColumnNames.afy, 3, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aem, ColumnNames.afy, 3, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aen, ColumnNames.agy, 4, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aeo, ColumnNames.agy, 4, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aep, ColumnNames.agz, 4, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aeq, ColumnNames.agz, 4, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aer, ColumnNames.agy, 4, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aes, ColumnNames.agy, 4, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aet, ColumnNames.agz, 4, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aeu, ColumnNames.agz, 4, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aev, ColumnNames.agy, 4, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aew, ColumnNames.agz, 4, 1, 0.05)
            Cnt += 1
            Layer(Cnt) = New EstOutDxfLayerxStructure(ColumnNames.aex, ColumnNames.agz, 4, 1, 0.05)
            ' Trims the 301-slot buffer to Cnt + 1 elements, here 166 (165 layers plus the unused
            ' slot 0). Preserve keeps the filled entries and slot 0 stays Nothing, so any loop
            ' over Layer must start at 1 or check each slot for Nothing.
            ReDim Preserve Layer(Cnt)
        End Sub

        ''' <summary>
        ''' インスタンスの複製を返します
        ''' </summary>
        Public Function Clone() As EstOutDxfxStructure

            ' The shallow copy made next already holds every scalar field of this instance. It
            ' also holds the same Layer array reference, which is replaced below. If Layer is
            ' Nothing, the copy keeps that Nothing.
            Dim cloneObj As EstOutDxfxStructure = Nothing
            '値のメンバーを複製する
            cloneObj = DirectCast(Me.MemberwiseClone(), EstOutDxfxStructure)
            'レイヤーを個別に複製する
            If Layer IsNot Nothing Then
                ' MemberwiseClone copied only the array reference, so without a new array the copy
                ' and the original would share and edit the same layer objects. The bound
                ' Layer.Length - 1 gives an array of the same length, for example 166 for the
                ' default table.
                cloneObj.Layer = New EstOutDxfLayerxStructure(Layer.Length - 1) {}
                ' The loop runs over every slot, including slot 0. If other code has filled slot
                ' 0, that row is copied as well. With the default table the loop visits 166 slots
                ' and builds 165 new rows.
                For i As Integer = 0 To Layer.Length - 1
                    ' Skips empty slots, so slot 0 stays Nothing in the copy as it is in the
                    ' original.
                    If Layer(i) IsNot Nothing Then
                        ' Rebuilds each layer from its five fields. A field added to
                        ' EstOutDxfLayerxStructure must also be passed here, or the copy gets that
                        ' field's default instead of the original's value.
                        cloneObj.Layer(i) = New EstOutDxfLayerxStructure(Layer(i).ItemName, Layer(i).LayerName, Layer(i).ColorNo, Layer(i).LineNo, Layer(i).LineWidth)
                    End If
                Next
            End If
            ' The returned copy shares no layer objects with this instance, so a layer edited
            ' through either one stays unchanged in the other.
            Return cloneObj
        End Function
    End Class

    ''' <summary>
    ''' 図面出力設定
    ''' </summary>
    <Serializable()> _
    Partial Public Class EstOutDxfLayerxStructure
        ''' <summary>
        ''' One row of the layer table: item, layer name, colour number, line number and width. The
        ''' fields are public and unchecked, so callers can store any value.
        ''' </summary>
        Public ItemName As String = "" '項目名
        ''' <summary>
        ''' In the default table, agy is the layer name of eleven rows and agz of thirteen rows.
        ''' </summary>
        Public LayerName As String = "" 'レイヤー名
        ''' <summary>
        ''' 256 lies outside the 1 to 255 palette and in DXF colour numbering means ByLayer. Every
        ''' entry in the default table passes an explicit colour, so this default applies only to
        ''' layers made with the parameterless constructor.
        ''' </summary>
        Public ColorNo As Integer = 256 '色番号
        ''' <summary>
        ''' The default table passes only 1, 2 and 3 here.
        ''' </summary>
        Public LineNo As Integer = 1 '線種番号
        ''' <summary>
        ''' Matches the 0.05 width passed for every default layer.
        ''' </summary>
        Public LineWidth As Double = 0.05 '線幅

        ''' <summary>
        ''' Leaves all field defaults in place: empty names, colour 256, line number 1 and width
        ''' 0.05.
        ''' </summary>
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Stores the five values as given, with no range or Nothing checks.
        ''' </summary>
        Public Sub New(ByVal Item As String, ByVal Layer As String, ByVal ColNo As Integer, ByVal LineStyle As Integer, _
                             ByVal LineWid As Double)
            ' Arguments map by position: Item to ItemName, Layer to LayerName, ColNo to ColorNo,
            ' LineStyle to LineNo and LineWid to LineWidth. The default table and Clone both pass
            ' values in this order. Because colour and line number are both Integer, swapping
            ' those two parameters would still compile but would exchange their values on every
            ' row.
            Me.ItemName = Item
            ' This Layer parameter is a layer name string and is unrelated to the Layer array of
            ' EstOutDxfxStructure.
            Me.LayerName = Layer
            Me.ColorNo = ColNo
            Me.LineNo = LineStyle
            Me.LineWidth = LineWid
        End Sub

    End Class

#End Region

End Class
