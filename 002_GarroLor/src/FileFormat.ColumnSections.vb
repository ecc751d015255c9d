' Holds plain serializable records for section and setting data, each a class of public fields,
' with its child records nested inside it. Each constructor shown gives its fields empty strings,
' zeros or new child objects, so reading a field such as DKIN.YNUM on a fresh record needs no null
' check. Most top-level records have a Clone that deep-copies by serializing Me into a
' MemoryStream, rewinding it and deserializing. That only works if every class reachable from the
' record carries Serializable. Option Strict Off lets the file's code rely on implicit narrowing
' and late binding.
Option Strict Off
Option Explicit On

Imports SCLib4

Partial Public Class FileFormat

    Partial Public Class BARJOINTxStructure

        ''' <summary>
        ''' Serializable lets this record be written by BinaryFormatter as part of any serialized
        ''' record that holds it.
        ''' </summary>
        <Serializable()> _
        Public Class BARJOINTxSUB
            Public Way As Integer
            Public JointType As Integer
            Public L1 As Integer

            ''' <summary>
            ''' Integer fields already default to 0, so these assignments only state the starting
            ''' values.
            ''' </summary>
            Public Sub New()
                Me.Way = 0
                Me.JointType = 0
                Me.L1 = 0
            End Sub
        End Class
    End Class

    ''' <summary>
    ''' Eight integer settings in two groups of four, girder and beam, each with Main, Column,
    ''' Flange and ColumnFlange variants. A caller changing one group can find the matching field in
    ''' the other by swapping Girder for Beam.
    ''' </summary>
    <Serializable()> _
    Public Class GBTMANCxStructure
        Public GirderGapMain As Integer
        Public ColumnGirderGap As Integer
        Public FlangeGirderGap As Integer
        Public ColumnFlangeGirderGap As Integer
        Public BeamGapMain As Integer
        Public ColumnBeamGap As Integer
        Public FlangeBeamGap As Integer
        Public ColumnFlangeBeamGap As Integer

        ''' <summary>
        ''' Unlike the other records here, every field starts at 1 rather than 0, so a fresh
        ''' instance never holds 0 until a caller assigns it.
        ''' </summary>
        Public Sub New()
            GirderGapMain = 1
            ColumnGirderGap = 1
            FlangeGirderGap = 1
            ColumnFlangeGirderGap = 1
            BeamGapMain = 1
            ColumnBeamGap = 1
            FlangeBeamGap = 1
            ColumnFlangeBeamGap = 1
        End Sub

        ''' <summary>
        ''' Serialization copies the whole object graph, so the returned instance shares no
        ''' reference with Me and can be changed without touching the original.
        ''' </summary>
        Public Function Clone() As GBTMANCxStructure
            'DeepCopyの全自動版(シリアライズする方法)

            Dim Mydeepc As GBTMANCxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ' Serialize leaves the stream positioned at its end, so Deserialize would find no
                ' data without this rewind.
                ms.Position = 0

                Mydeepc = DirectCast(bf.Deserialize(ms), GBTMANCxStructure)
            End Using

            Return Mydeepc
        End Function
    End Class

    ''' <summary>
    ''' One entry pairs an integer MM and a steel symbol string Kozai with a Suffix and a group of
    ''' stress-analysis values. UnChange tells whether those values are meant to be edited.
    ''' </summary>
    <Serializable()> _
    Public Class KOZAIxStructure

        Public MM As Integer
        Public Kozai As String

        '***************************************
        '   構造要素鋼材記号比較毎の付加文字
        '***************************************
        Public Suffix As String
        Public UnChange As Boolean        'TRUEのとき下記項目は変更されない。
        '変更される場合は常にFALSEでなければならない。

        '応力解析比較記号の項目
        Public Koshu As String
        ''' <summary>
        ''' These analysis values all start at 0 in New, so an entry whose UnChange is still True
        ''' carries zeros here.
        ''' </summary>
        Public SigmaU As Double
        Public ft1 As Double
        Public ft2 As Double
        Public ft3 As Double
        Public alfaM As Double
        Public alfaQ As Double


        ''' <summary>
        ''' New leaves this at 0, so an entry that later code never stamps reads as version 0.
        ''' </summary>
        Public DataVersion As Integer           'Ver.1.2.27以降で使用
        Public Sub New()
            'ｶﾝｽﾄﾗｸﾀ
            Me.MM = 0
            Me.Kozai = ""        '構造要素鋼材記号
            Me.Suffix = ""
            ' This is the only field whose default is not empty or zero, so a new entry counts as
            ' unchanged until a caller sets it False.
            Me.UnChange = True
            Me.Koshu = ""
            Me.SigmaU = 0
            Me.ft1 = 0
            Me.ft2 = 0
            Me.ft3 = 0
            Me.alfaM = 0
            Me.alfaQ = 0
            Me.DataVersion = 0
        End Sub
        'ｸﾛｰﾝﾒｿﾞｯﾄﾞ
        Public Function Clone() As KOZAIxStructure
            'DeepCopyの全自動版(シリアライズする方法)

            Dim Mydeepc As KOZAIxStructure
            ' The Using block disposes the MemoryStream even if Serialize or Deserialize throws,
            ' and any such exception passes to the caller.
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0

                Mydeepc = DirectCast(bf.Deserialize(ms), KOZAIxStructure)
            End Using

            Return Mydeepc
        End Function


    End Class

    ''' <summary>
    ''' Holds 25 named slots, each a DEFKEYxVALUE that pairs a key string taken from KEYDEF with a
    ''' descriptive comment. New fills every slot, so none is Nothing after construction.
    ''' </summary>
    <Serializable()> _
    Public Class DEFKEYxStructure
        Public FFF As DEFKEYxVALUE
        Public FCC As DEFKEYxVALUE
        Public NNN As DEFKEYxVALUE
        Public CCC As DEFKEYxVALUE
        Public PPP As DEFKEYxVALUE
        Public FGG As DEFKEYxVALUE
        Public CFG As DEFKEYxVALUE
        Public GGG As DEFKEYxVALUE
        Public CGG As DEFKEYxVALUE
        Public FBB As DEFKEYxVALUE
        Public CFB As DEFKEYxVALUE
        Public BBB As DEFKEYxVALUE
        Public CBB As DEFKEYxVALUE
        Public WWW As DEFKEYxVALUE
        Public BWW As DEFKEYxVALUE
        Public KKK As DEFKEYxVALUE
        Public BRAC As DEFKEYxVALUE
        Public SSS As DEFKEYxVALUE
        Public VOID As DEFKEYxVALUE
        Public YUKAG As DEFKEYxVALUE
        Public KABEG As DEFKEYxVALUE
        Public VBRA As DEFKEYxVALUE
        Public JCC As DEFKEYxVALUE
        Public JGG As DEFKEYxVALUE
        Public JBB As DEFKEYxVALUE


        ''' <summary>
        ''' The field names and the KEYDEF names do not follow one pattern: FGG takes _WF_WALL_KEY
        ''' and CCC takes _RC_SHAPE_KEY. Look the pair up here rather than infer it from the name.
        ''' </summary>
        Public Sub New()
            FFF = New DEFKEYxVALUE With {.BuzaiKey = KEYDEF._WF_SHAPE_KEY, .Comment = "普通の架構"}
            FCC = New DEFKEYxVALUE With {.BuzaiKey = KEYDEF._TF_SHAPE_KEY, .Comment = "ＳＲＣ柱梁が鉄骨"}
            NNN = New DEFKEYxVALUE With {.BuzaiKey = KEYDEF._BRACE_SHAPE_KEY, .Comment = "鉄骨ブレース"}
            CCC = New DEFKEYxVALUE With {.BuzaiKey = KEYDEF._RC_SHAPE_KEY, .Comment = "RC柱及び梁"}
            PPP = New DEFKEYxVALUE With {.BuzaiKey = KEYDEF._STN_SHAPE_KEY, .Comment = "ＳＲＣブレース"}
            FGG = New DEFKEYxVALUE With {.BuzaiKey = KEYDEF._WF_WALL_KEY, .Comment = "ＲＣ架構に取り付く腰壁"}
            CFG = New DEFKEYxVALUE With {.BuzaiKey = KEYDEF._CF_WALL_KEY, .Comment = "コンクリート打ち充填鋼管"}
            GGG = New DEFKEYxVALUE With {.BuzaiKey = KEYDEF._WW_WALL_KEY, .Comment = "ＭＡＣも壁もＲＣ"}
            CGG = New DEFKEYxVALUE With {.BuzaiKey = KEYDEF._RCW_WALL_KEY, .Comment = "RC壁"}
            ' Several slots are given an empty Comment, so code that shows comments has to allow
            ' for "".
            FBB = New DEFKEYxVALUE With {.BuzaiKey = KEYDEF._WF_BEAM_KEY, .Comment = ""}
            CFB = New DEFKEYxVALUE With {.BuzaiKey = KEYDEF._CF_BEAM_KEY, .Comment = ""}
            BBB = New DEFKEYxVALUE With {.BuzaiKey = KEYDEF._STN_BEAM_KEY, .Comment = ""}
            CBB = New DEFKEYxVALUE With {.BuzaiKey = KEYDEF._RC_BEAM_KEY, .Comment = ""}
            WWW = New DEFKEYxVALUE With {.BuzaiKey = KEYDEF._W_WALL_KEY, .Comment = "RC壁のようなもの"}
            BWW = New DEFKEYxVALUE With {.BuzaiKey = KEYDEF._W_BEAM_KEY, .Comment = ""}
            KKK = New DEFKEYxVALUE With {.BuzaiKey = KEYDEF._KAIDAN_KEY, .Comment = ""}
            BRAC = New DEFKEYxVALUE With {.BuzaiKey = KEYDEF._BRACEC_KEY, .Comment = "なんだこりゃ"}
            SSS = New DEFKEYxVALUE With {.BuzaiKey = KEYDEF._FLAME_KEY, .Comment = "    :本当の架構"}
            VOID = New DEFKEYxVALUE With {.BuzaiKey = KEYDEF._VOID_KEY, .Comment = ""}

            ' These three level and horizontal-brace slots sit apart from the shape, wall and beam
            ' slots above, but they are built the same way.
            YUKAG = New DEFKEYxVALUE With {.BuzaiKey = KEYDEF._YUKA_KEY, .Comment = "床レベル"}
            KABEG = New DEFKEYxVALUE With {.BuzaiKey = KEYDEF._KABE_KEY, .Comment = "壁レベル"}
            VBRA = New DEFKEYxVALUE With {.BuzaiKey = KEYDEF._VBRACE_KEY, .Comment = "水平ブレース"}

            ' The three joint slots come last, and each also gets an empty Comment.
            JCC = New DEFKEYxVALUE With {.BuzaiKey = KEYDEF._RCJOINT_KEY, .Comment = ""}
            JGG = New DEFKEYxVALUE With {.BuzaiKey = KEYDEF._WALLJOINT_KEY, .Comment = ""}
            JBB = New DEFKEYxVALUE With {.BuzaiKey = KEYDEF._BEAMJOINT_KEY, .Comment = ""}
        End Sub

        ''' <summary>
        ''' DEFKEYxVALUE is Serializable, so the copy gets its own value objects. Setting
        ''' copy.FFF.Comment leaves Me.FFF.Comment as it was.
        ''' </summary>
        Public Function Clone() As DEFKEYxStructure
            Dim copy As DEFKEYxStructure
            Using msData As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(msData, Me)
                msData.Position = 0
                copy = DirectCast(bf.Deserialize(msData), DEFKEYxStructure)
            End Using
            Return copy
        End Function

        ''' <summary>
        ''' Has no constructor, so both fields are Nothing until assigned. The With initializers in
        ''' DEFKEYxStructure.New set both for each slot.
        ''' </summary>
        <Serializable()>
        Public Class DEFKEYxVALUE
            Public BuzaiKey As String
            Public Comment As String
        End Class

    End Class

    ''' <summary>
    ''' Holds one section's scalar values, two FFFSTAxTEKKIN child records (DKIN and UKIN) and a
    ''' group of SS7-prefixed values. New resets everything except the SS7 fields and 属性名.
    ''' </summary>
    <Serializable()> _
        Public Class FFFSTAxStructure   'ＲＣ架構用
        ''' <summary>The section's attribute name, which the add-in lists with the job's names before an import (CheckJobNames). The job file holds no column for it: "" unless set.</summary>
        Public 属性名 As String = ""
        Public Fugo As String
        Public Type As Integer

        ''' <summary>
        ''' The KUIT, KEI, PIT, Aki, KUIL, KUIDep and KUIM values all start at 0 in New.
        ''' </summary>
        Public KUIT As Integer
        Public KEI As Double
        Public KEI2 As Double
        Public KEI3 As Double
        Public PIT As Double

        Public Aki As Double
        Public KUIL As Double
        Public KUIDep As Double
        Public KUIM As Integer

        ''' <summary>
        ''' DXY is a string while BB1 to GRI are doubles, so parsing or writing them takes different
        ''' conversions.
        ''' </summary>
        Public DXY As String
        Public BB1 As Double
        Public BB2 As Double
        Public FH1 As Double
        Public FH2 As Double
        Public STE As Double
        Public GRI As Double
        Public DKIN As FFFSTAxTEKKIN
        Public UKIN As FFFSTAxTEKKIN
        ''' <summary>
        ''' TunagiKEI is a string and TunagiNUM an integer count. New gives them "" and 0.
        ''' </summary>
        Public TunagiKEI As String
        Public TunagiNUM As Integer
        Public CX As Double
        Public CY As Double
        Public ex As Double         '2017/06/14 追加
        Public ey As Double         '2017/06/14 追加
        Public Typ As String        '2017/08/29 追加
        Public KSOU As String       '2017/06/14 追加
        Public KLVL As Double       '2017/06/14 追加
        ''' <summary>
        ''' In VB.NET a declaration like this gives every listed name the type Integer. New does not
        ''' assign these fields, so they start at the default 0.
        ''' </summary>
        Public SS7PileCnt, SS7PosType, SS7CutCorner, SS7Fdir As Integer
        ''' <summary>
        ''' The same rule applies here: all four names are Double and start at 0.0, because New
        ''' leaves them alone.
        ''' </summary>
        Public SS7Px, SS7Py, SS7Ex, SS7Ey As Double

        ''' <summary>
        ''' New sets this to 0, so a fresh record has no bit set.
        ''' </summary>
        Public ActiveFlag As Integer    'オーナーＩＤのビット制御

        Public Sub New()
            Me.Fugo = ""
            Me.Type = 0
            Me.KUIT = 0
            Me.KEI = 0
            Me.KEI2 = 0 '2017/08/29 追加
            Me.KEI3 = 0 '2017/08/29 追加
            Me.PIT = 0
            Me.Aki = 0
            Me.KUIL = 0
            Me.KUIDep = 0 '2017/08/29 追加
            Me.KUIM = 0
            Me.DXY = ""
            Me.BB1 = 0
            Me.BB2 = 0
            Me.FH1 = 0
            Me.FH2 = 0
            Me.STE = 0
            Me.GRI = 0
            ' Both children are created here so callers can write into them at once. Clone copies
            ' them deeply because FFFSTAxTEKKIN is Serializable.
            Me.DKIN = New FFFSTAxTEKKIN
            Me.UKIN = New FFFSTAxTEKKIN
            Me.TunagiKEI = "" 'Ver4.22.06
            Me.TunagiNUM = 0  'Ver4.22.06
            Me.CX = 0
            Me.CY = 0
            Me.ex = 0 '2017/06/14 追加
            Me.ey = 0 '2017/06/14 追加
            Me.Typ = "" '2017/08/29 追加
            Me.KSOU = "" '2017/06/14 追加
            Me.KLVL = 0 '2017/06/14 追加
            Me.ActiveFlag = 0
        End Sub

        ''' <summary>
        ''' If FFFSTAxTEKKIN lost its Serializable attribute, bf.Serialize would throw a
        ''' SerializationException here, since DKIN and UKIN are part of the graph.
        ''' </summary>
        Public Function Clone() As FFFSTAxStructure
            'DeepCopyの全自動版(シリアライズする方法)

            Dim Mydeepc As FFFSTAxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0

                Mydeepc = DirectCast(bf.Deserialize(ms), FFFSTAxStructure)
            End Using

            Return Mydeepc
        End Function

        ''' <summary>
        ''' Three count and string pairs: YNUM with YKEI, TNUM with TKEI, NNUM with NKEI. This class
        ''' has no Clone of its own and is copied together with its parent.
        ''' </summary>
        <Serializable()> _
        Public Class FFFSTAxTEKKIN
            Public YNUM As Integer
            Public YKEI As String
            Public TNUM As Integer
            Public TKEI As String
            Public NNUM As Integer
            Public NKEI As String

            Public Sub New()
                Me.YNUM = 0
                Me.YKEI = ""
                Me.TNUM = 0
                Me.TKEI = ""
                Me.NNUM = 0
                Me.NKEI = ""
            End Sub
        End Class
    End Class

    ''' <summary>
    ''' Holds top and bottom sets of main, hoop and standard child records (the T and B fields),
    ''' plus a C set and a run of double dimensions. New creates the T and B children.
    ''' </summary>
    <Serializable()> _
        Public Class KUISTAxStructure
        Public Fugo As String
        Public KuiFugo As String
        Public KEI1 As Double
        Public KEI1b As Double
        Public KEI2 As Double
        Public KEI2b As Double
        Public TKIN As KUISTAxMAINTEK
        Public BKIN As KUISTAxMAINTEK
        Public THOOP As KUISTAxHOOP
        Public BHOOP As KUISTAxHOOP
        Public TKINSTD As KUISTAxSTDTEK
        Public BKINSTD As KUISTAxSTDTEK
        ''' <summary>
        ''' KuiType is not assigned in New and starts at 0.
        ''' </summary>
        Public KuiType As Integer
        ''' <summary>
        ''' Field initializers run before the body of New, so TBMat, CKIN and CHOOP are already set
        ''' when New begins.
        ''' </summary>
        Public TBMat As String = ""
        ''' <summary>
        ''' All ten names on this line are Double. New does not touch them, so each starts at 0.0.
        ''' </summary>
        Public TBpt, TBpl, TLeng, TKEI, CLeng, CKEI, BLeng, BKEI, BSKEI, KuiLeng As Double
        Public CKIN As New KUISTAxMAINTEK
        Public CHOOP As New KUISTAxHOOP

        Public ActiveFlag As Integer    'オーナーＩＤのビット制御

        Public Sub New()
            Me.Fugo = ""
            Me.KuiFugo = ""
            Me.KEI1 = 0
            Me.KEI1b = 0
            Me.KEI2 = 0
            Me.KEI2b = 0
            Me.TKIN = New KUISTAxMAINTEK
            Me.BKIN = New KUISTAxMAINTEK
            Me.THOOP = New KUISTAxHOOP
            Me.BHOOP = New KUISTAxHOOP
            Me.TKINSTD = New KUISTAxSTDTEK
            Me.BKINSTD = New KUISTAxSTDTEK
            Me.ActiveFlag = 0
        End Sub

        Public Function Clone() As KUISTAxStructure
            'DeepCopyの全自動版(シリアライズする方法)

            Dim Mydeepc As KUISTAxStructure
            ' The Using block disposes the stream even if deserialization fails. A failure reaches
            ' the caller as an exception rather than as Nothing.
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0

                Mydeepc = DirectCast(bf.Deserialize(ms), KUISTAxStructure)
            End Using

            Return Mydeepc
        End Function

        ''' <summary>
        ''' KUISTAxMAINTEK, KUISTAxHOOP and KUISTAxSTDTEK have no Clone. They are copied only
        ''' through KUISTAxStructure.Clone.
        ''' </summary>
        <Serializable()> _
        Public Class KUISTAxMAINTEK
            ''' <summary>
            ''' Two count and string pairs, NUM1 with KEI1 and NUM2 with KEI2, starting at 0 and "".
            ''' </summary>
            Public NUM1 As Integer
            Public KEI1 As String
            Public NUM2 As Integer
            Public KEI2 As String

            Public Sub New()
                Me.NUM1 = 0
                Me.KEI1 = ""
                Me.NUM2 = 0
                Me.KEI2 = ""
            End Sub
        End Class

        <Serializable()> _
        Public Class KUISTAxHOOP
            ''' <summary>
            ''' A string KEI with a double PIT. New gives them "" and 0.
            ''' </summary>
            Public KEI As String
            Public PIT As Double

            Public Sub New()
                Me.KEI = ""
                Me.PIT = 0
            End Sub
        End Class

        <Serializable()> _
        Public Class KUISTAxSTDTEK
            ''' <summary>
            ''' A single count NUM with its string KEI.
            ''' </summary>
            Public NUM As Integer
            Public KEI As String

            Public Sub New()
                Me.NUM = 0
                Me.KEI = ""
            End Sub
        End Class
    End Class

    ''' <summary>
    ''' Holds an RC part (TypeRC with top and bottom main, hoop, SIN, HABA and SiguHoop records) and
    ''' an S part (TypeS with top and bottom patterns, X and Y shapes and KABURI records). T and B
    ''' prefixes pair the two ends.
    ''' </summary>
    <Serializable()> _
        Public Class CCCSTAxStructure      'ＲＣ梁及び柱断面
        ''' <summary>The section's attribute name, which the add-in lists with the job's names before an import (CheckJobNames). The job file holds no column for it: "" unless set.</summary>
        Public 属性名 As String = ""
        Public Bkai As Integer
        Public Tkai As Integer
        Public Fugo As String
        Public ST As Integer
        Public KEIJYO As String
        Public DX As Double
        Public DY As Double
        Public TypeRC As String

        Public TKIN As RCCSTAxMAINTEK
        Public BKIN As RCCSTAxMAINTEK
        Public THOOP As RCCSTAxHOOP
        Public BHOOP As RCCSTAxHOOP
        Public TSIN As RCCSTAxSINTEK
        Public BSIN As RCCSTAxSINTEK
        Public THABA As RCCSTAxHABATEK
        Public BHABA As RCCSTAxHABATEK
        Public TSiguHoop As RCCSTAxSiguHoop
        Public BSiguHoop As RCCSTAxSiguHoop

        Public TypeS As String
        Public TPat As String
        Public TCFT As String
        Public TXShape As SCCSTAxSHAPE
        Public TYShape As SCCSTAxSHAPE
        Public BPat As String
        Public BCFT As String
        Public BXShape As SCCSTAxSHAPE
        Public BYShape As SCCSTAxSHAPE
        Public TOSI As String
        Public TKbr As SCCSTAxKABURI
        Public BKbr As SCCSTAxKABURI

        Public ActiveFlag As Integer    'オーナーＩＤのビット制御
        ''' <summary>
        ''' JCFugo plays the same role here as JGFugo does in GGGSTAxStructure, and New sets it to
        ''' "".
        ''' </summary>
        Public JCFugo As String

        Public Sub New()
            Me.Bkai = 0
            Me.Tkai = 0
            Me.Fugo = ""
            Me.ST = 0
            Me.KEIJYO = ""
            Me.DX = 0
            Me.DY = 0
            Me.TypeRC = ""
            ' New creates all 16 child records, the T set before the B set. Each is independent,
            ' so the order has no effect.
            Me.TKIN = New RCCSTAxMAINTEK
            Me.THOOP = New RCCSTAxHOOP
            Me.TSIN = New RCCSTAxSINTEK
            Me.THABA = New RCCSTAxHABATEK
            Me.BKIN = New RCCSTAxMAINTEK
            Me.BHOOP = New RCCSTAxHOOP
            Me.BSIN = New RCCSTAxSINTEK
            Me.BHABA = New RCCSTAxHABATEK
            Me.TSiguHoop = New RCCSTAxSiguHoop
            Me.BSiguHoop = New RCCSTAxSiguHoop
            Me.TypeS = ""
            Me.TPat = ""
            Me.TCFT = ""
            Me.TXShape = New SCCSTAxSHAPE
            Me.TYShape = New SCCSTAxSHAPE
            Me.BPat = ""
            Me.BCFT = ""
            Me.BXShape = New SCCSTAxSHAPE
            Me.BYShape = New SCCSTAxSHAPE
            Me.TOSI = ""
            Me.TKbr = New SCCSTAxKABURI
            Me.BKbr = New SCCSTAxKABURI
            Me.ActiveFlag = 0
            Me.JCFugo = ""
        End Sub

        ''' <summary>
        ''' This copies every child, including the SCCSTAxSHAPE and RCCSTAxSiguHoop records. Those
        ''' two also have their own Clone, so a single child can be copied without copying the whole
        ''' section.
        ''' </summary>
        Public Function Clone() As CCCSTAxStructure
            'DeepCopyの全自動版(シリアライズする方法)

            Dim Mydeepc As CCCSTAxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0

                Mydeepc = DirectCast(bf.Deserialize(ms), CCCSTAxStructure)
            End Using

            Return Mydeepc
        End Function

        ''' <summary>
        ''' Two strings, FKEI and HKEI, then eight counts: a futo and a hoso value for each of x1,
        ''' x2, y1 and y2.
        ''' </summary>
        <Serializable()> _
        Public Class RCCSTAxMAINTEK
            Public FKEI As String
            Public HKEI As String

            Public x1futo As Integer
            Public x1hoso As Integer
            Public x2futo As Integer
            Public x2hoso As Integer
            Public y1futo As Integer
            Public y1hoso As Integer
            Public y2futo As Integer
            Public y2hoso As Integer

            Public Sub New()
                Me.FKEI = ""
                Me.HKEI = ""
                Me.x1futo = 0
                Me.x1hoso = 0
                Me.x2futo = 0
                Me.x2hoso = 0
                Me.y1futo = 0
                Me.y1hoso = 0
                Me.y2futo = 0
                Me.y2hoso = 0
            End Sub
        End Class

        ''' <summary>
        ''' A string KEI, X and Y counts, a string TYPS and a double pitch.
        ''' </summary>
        <Serializable()> _
        Public Class RCCSTAxHOOP
            Public KEI As String
            Public XNUM As Integer
            Public YNUM As Integer
            Public TYPS As String
            Public PIT As Double

            Public Sub New()
                Me.KEI = ""
                Me.XNUM = 0
                Me.YNUM = 0
                Me.TYPS = ""
                Me.PIT = 0
            End Sub
        End Class

        ''' <summary>
        ''' Built like RCCSTAxMAINTEK, but with a single x and y pair of counts and two double
        ''' offsets, Dsx and Dsy.
        ''' </summary>
        <Serializable()> _
        Public Class RCCSTAxSINTEK
            Public FKEI As String
            Public HKEI As String
            Public xfuto As Integer
            Public xhoso As Integer
            Public yfuto As Integer
            Public yhoso As Integer
            Public Dsx As Double
            Public Dsy As Double

            Public Sub New()
                Me.FKEI = ""
                Me.HKEI = ""
                Me.xfuto = 0
                Me.xhoso = 0
                Me.yfuto = 0
                Me.yhoso = 0
                Me.Dsx = 0
                Me.Dsy = 0
            End Sub
        End Class

        ''' <summary>
        ''' Has the same fields as KUISTAxHOOP but is a separate type, so instances of one cannot be
        ''' assigned to fields of the other.
        ''' </summary>
        <Serializable()> _
        Public Class RCCSTAxHABATEK
            Public KEI As String
            Public PIT As Double

            Public Sub New()
                Me.KEI = ""
                Me.PIT = 0
            End Sub
        End Class

        ''' <summary>
        ''' Extends the hoop fields with a string Mate. It is one of the few child records with its
        ''' own Clone.
        ''' </summary>
        <Serializable()> _
        Public Class RCCSTAxSiguHoop
            Public KEI As String
            Public XNUM As Integer
            Public YNUM As Integer
            Public PIT As Double
            Public Mate As String

            Public Sub New()
                Me.KEI = ""
                Me.XNUM = 0
                Me.YNUM = 0
                Me.PIT = 0
                Me.Mate = ""
            End Sub

            ''' <summary>
            ''' A copy made here can be assigned to BSiguHoop from TSiguHoop without the two fields
            ''' sharing one instance.
            ''' </summary>
            Public Function Clone() As RCCSTAxSiguHoop
                'DeepCopyの全自動版(シリアライズする方法)

                Dim Mydeepc As RCCSTAxSiguHoop
                Using ms As New System.IO.MemoryStream()
                    Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                    bf.Serialize(ms, Me)
                    ms.Position = 0

                    Mydeepc = DirectCast(bf.Deserialize(ms), RCCSTAxSiguHoop)
                End Using

                Return Mydeepc
            End Function
        End Class

        ''' <summary>
        ''' A string KEI with five double dimensions (HH, BB, TW, TF, RR) and an integer MM. The X
        ''' and Y shapes at each end each hold their own instance.
        ''' </summary>
        <Serializable()> _
        Public Class SCCSTAxSHAPE
            Public KEI As String
            Public HH As Double
            Public BB As Double
            Public TW As Double
            Public TF As Double
            Public RR As Double
            Public MM As Integer

            Public Sub New()
                Me.KEI = ""
                Me.HH = 0
                Me.BB = 0
                Me.TW = 0
                Me.TF = 0
                Me.RR = 0
                Me.MM = 0
            End Sub
            ''' <summary>
            ''' Copies only this shape, for example TXShape.Clone() assigned to BXShape to give the
            ''' bottom the same shape as the top.
            ''' </summary>
            Public Function Clone() As SCCSTAxSHAPE
                'DeepCopyの全自動版(シリアライズする方法)

                Dim Mydeepc As SCCSTAxSHAPE
                Using ms As New System.IO.MemoryStream()
                    Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                    bf.Serialize(ms, Me)
                    ms.Position = 0

                    Mydeepc = DirectCast(bf.Deserialize(ms), SCCSTAxSHAPE)
                End Using

                Return Mydeepc
            End Function
        End Class

        ''' <summary>
        ''' Four doubles, WX, FX, WY and FY, all starting at 0.
        ''' </summary>
        <Serializable()> _
        Public Class SCCSTAxKABURI
            Public WX As Double
            Public FX As Double
            Public WY As Double
            Public FY As Double

            Public Sub New()
                Me.WX = 0
                Me.FX = 0
                Me.WY = 0
                Me.FY = 0
            End Sub
        End Class
    End Class

    ''' <summary>
    ''' Holds scalar section values with separate X and Y bolt records. New creates both bolt
    ''' records so neither is Nothing.
    ''' </summary>
    <Serializable()> _
        Public Class NNNSTAxStructure   'ブレース用
        Public Kai As Integer
        Public Fugo As String
        Public Pat As String
        Public DX As Double
        Public DY As Double
        Public HH As Double
        Public SYUKEI As String
        Public SYUXNUM As Integer
        Public SYUYNUM As Integer
        Public HOOPKEI As String
        Public HOOPPIT As Double
        Public XBOLT As NNNSTAxSTDBOLT
        Public YBOLT As NNNSTAxSTDBOLT

        Public ActiveFlag As Integer    'オーナーＩＤのビット制御

        Public Sub New()
            Me.Kai = 0
            Me.Fugo = ""
            Me.Pat = ""
            Me.DX = 0
            Me.DY = 0
            Me.HH = 0
            Me.SYUKEI = ""
            Me.SYUXNUM = 0
            Me.SYUYNUM = 0
            Me.HOOPKEI = ""
            Me.HOOPPIT = 0
            Me.XBOLT = New NNNSTAxSTDBOLT
            Me.YBOLT = New NNNSTAxSTDBOLT
            Me.ActiveFlag = 0
        End Sub

        Public Function Clone() As NNNSTAxStructure
            'DeepCopyの全自動版(シリアライズする方法)

            Dim Mydeepc As NNNSTAxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0

                Mydeepc = DirectCast(bf.Deserialize(ms), NNNSTAxStructure)
            End Using

            Return Mydeepc
        End Function

        ''' <summary>
        ''' KEI is an Integer here, while most KEI fields in this file are strings, so code that
        ''' moves values between them depends on the implicit conversions Option Strict Off allows.
        ''' </summary>
        <Serializable()> _
        Public Class NNNSTAxSTDBOLT '通しボルト

            Public KEI As Integer
            Public H As Double        'ボルトのアキ

            Public N As Integer
            Public E As Double
            Public M As Integer
            Public Level As Double     'レベルオフセット
            Public PIT As Double

            Public Sub New()
                Me.KEI = 0
                Me.H = 0
                Me.N = 0
                Me.E = 0
                Me.M = 0
                Me.Level = 0
                Me.PIT = 0
            End Sub
        End Class
    End Class

    ''' <summary>
    ''' Holds only scalar fields, with no child records: section values followed by ten ANK-prefixed
    ''' values. New sets all of them to "" or 0.
    ''' </summary>
    <Serializable()> _
        Public Class BPLSTAxStructure
        Public Kai As Integer
        Public Fugo As String
        Public Pat As String
        Public Type As String
        Public TT As Double
        Public MM As Integer
        Public LV As Double

        ''' <summary>
        ''' The ANK fields mix Integer (DD, MM, LL, N1, N2) and Double (E1, E2, L1, L2, SB), so the
        ''' type matters when parsing them.
        ''' </summary>
        Public ANKDD As Integer
        Public ANKMM As Integer
        Public ANKLL As Integer
        Public ANKE1 As Double
        Public ANKE2 As Double
        Public ANKN1 As Integer
        Public ANKN2 As Integer
        Public ANKL1 As Double
        Public ANKL2 As Double
        Public ANKSB As Double

        Public ActiveFlag As Integer    'オーナーＩＤのビット制御

        Public Sub New()
            Me.Kai = 0
            Me.Fugo = ""
            Me.Pat = ""
            Me.Type = ""
            Me.TT = 0
            Me.MM = 0
            Me.LV = 0

            Me.ANKDD = 0
            Me.ANKMM = 0
            Me.ANKLL = 0
            Me.ANKE1 = 0
            Me.ANKE2 = 0
            Me.ANKN1 = 0
            Me.ANKN2 = 0
            Me.ANKL1 = 0
            Me.ANKL2 = 0
            Me.ANKSB = 0
            Me.ActiveFlag = 0
        End Sub

        Public Function Clone() As BPLSTAxStructure
            'DeepCopyの全自動版(シリアライズする方法)

            Dim Mydeepc As BPLSTAxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0

                Mydeepc = DirectCast(bf.Deserialize(ms), BPLSTAxStructure)
            End Using

            Return Mydeepc
        End Function
    End Class

    ''' <summary>
    ''' Holds identifying strings, a level offset, and Plate and Bolt child records created in New.
    ''' </summary>
    <Serializable()> _
        Public Class CBPSTAxStructure

        Public Kai As Integer
        Public Fugo As String
        Public ProductName As String

        Public ModelName As String
        Public LV As Double 'レベルオフセット
        Public Pat As String
        ''' <summary>
        ''' Clone copies Plate and Bolt with the record, because both classes are Serializable.
        ''' </summary>
        Public Plate As CBPSTAxPLATE
        Public Bolt As CBPSTAxBOLT

        Public ActiveFlag As Integer    'オーナーＩＤのビット制御

        Public Sub New()
            Me.Kai = 0
            Me.Fugo = ""
            Me.ProductName = ""

            Me.ModelName = ""
            Me.LV = 0
            Me.Plate = New CBPSTAxPLATE
            Me.Bolt = New CBPSTAxBOLT
            Me.ActiveFlag = 0
        End Sub

        Public Function Clone() As CBPSTAxStructure
            'DeepCopyの全自動版(シリアライズする方法)

            Dim Mydeepc As CBPSTAxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0

                Mydeepc = DirectCast(bf.Deserialize(ms), CBPSTAxStructure)
            End Using

            Return Mydeepc
        End Function

        ''' <summary>
        ''' MM is a String here, while MM is an Integer in KOZAIxStructure, SCCSTAxSHAPE and
        ''' BPLSTAxStructure.
        ''' </summary>
        <Serializable()> _
        Public Class CBPSTAxPLATE
            Public Type As String
            Public Bx As Double
            Public By As Double
            Public TT As Double
            Public dx As Double
            Public dy As Double
            Public ex As Double
            Public ey As Double
            Public MM As String

            Public Sub New()
                Me.Type = ""
                Me.Bx = 0
                Me.By = 0
                Me.TT = 0
                Me.dx = 0
                Me.dy = 0
                Me.ex = 0
                Me.ey = 0
                Me.MM = ""
            End Sub
        End Class

        ''' <summary>
        ''' Three x and three y double values, a string AB, two doubles LL and LT, and a string MM,
        ''' all starting at "" or 0.
        ''' </summary>
        <Serializable()> _
        Public Class CBPSTAxBOLT

            Public ex1 As Double
            Public ex2 As Double
            Public ex3 As Double
            Public ey1 As Double
            Public ey2 As Double
            Public ey3 As Double
            Public AB As String
            Public LL As Double
            Public LT As Double
            Public MM As String

            Public Sub New()
                Me.ex1 = 0
                Me.ex2 = 0
                Me.ex3 = 0
                Me.ey1 = 0
                Me.ey2 = 0
                Me.ey3 = 0
                Me.AB = ""
                Me.LL = 0
                Me.LT = 0
                Me.MM = ""
            End Sub
        End Class
    End Class

    <Serializable()> _
Partial Public Class GGGSTAxStructure
        ''' <summary>The section's attribute name, which the add-in lists with the job's names before an import (CheckJobNames). The job file holds no column for it: "" unless set.</summary>
        Public 属性名 As String = ""
        ''' <summary>
        ''' Groups values by the left (L), centre (C) and right (R) positions along the member:
        ''' widths and depths, main reinforcement, stirrups, shapes and KABURI records.
        ''' </summary>
        Public Bkai As Integer
        Public Tkai As Integer
        Public Fugo As String
        Public KIND As String
        Public ST As Integer
        Public TypeRC As String

        Public LBB As Double
        Public LDD As Double
        Public CBB As Double
        Public CDD As Double
        Public RBB As Double
        Public RDD As Double
        Public LLLRC As Double
        Public RLLRC As Double

        ''' <summary>
        ''' Each position has its own RGGSTAxMAINTEK, so changing CTEK does not affect LTEK or RTEK.
        ''' </summary>
        Public LTEK As RGGSTAxMAINTEK
        Public CTEK As RGGSTAxMAINTEK
        Public RTEK As RGGSTAxMAINTEK

        Public LSTP As RGGSTAxSTP
        Public CSTP As RGGSTAxSTP
        Public RSTP As RGGSTAxSTP

        ''' <summary>
        ''' STPS is an integer code, which the trailing comment documents for 0 and 1.
        ''' </summary>
        Public STPS As Integer '2018/11/22 追加 0:両端にある  1:片方のみ有り
        Public HARD As Integer
        Public HARK As String

        ''' <summary>
        ''' SCUTOFF and ECUTOFF are a pair of doubles, one for each end.
        ''' </summary>
        Public SCUTOFF As Double
        Public ECUTOFF As Double

        Public TypeS As String
        ''' <summary>
        ''' The three shape references follow the same left, centre and right scheme as the RC
        ''' fields above, with LLLS and RLLS matching LLLRC and RLLRC.
        ''' </summary>
        Public LShape As SGGSTAxSHAPE
        Public CShape As SGGSTAxSHAPE
        Public RShape As SGGSTAxSHAPE
        Public LLLS As Double
        Public RLLS As Double
        Public LKbr As SGGSTAxKABURI
        Public CKbr As SGGSTAxKABURI
        Public RKbr As SGGSTAxKABURI

        Public ActiveFlag As Integer    'オーナーＩＤのビット制御
        Public SRot As Double           'Strip Rotation 2016/04/11
        ''' <summary>
        ''' JGFugo and JointBoltMark are plain strings declared alongside the other identifiers.
        ''' </summary>
        Public JGFugo As String '2017/01/21 ADD
        Public JointBoltMark As String '2017/01/21 ADD

    End Class

End Class
