' Declares plain data records, nested inside FileFormat, made only of public fields: strings,
' numbers, arrays and further nested records. Each constructor gives the fields it sets a starting
' value of "", zero, a fixed default or a fresh nested instance, so no two records share a nested
' object. Each record class with a Clone method copies itself the same way: BinaryFormatter writes
' the whole object graph into a MemoryStream, the stream is rewound, and the graph is read back as
' new objects. Clone therefore works only while every type reachable from the record stays
' serializable. The records share no state, and nothing needs calling in any order beyond
' construction.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO

Partial Public Class FileFormat

    Partial Public Class GGGSTAxStructure
        '20210526 間詰め施工図対応
        Public Sub New()
            ' Every field set here starts at "" or 0. The L, C and R positions each get their own
            ' MAINTEK, STP, SHAPE and KABURI instance, so editing one position's record never
            ' changes another's.
            Bkai = 0
            Tkai = 0
            Fugo = ""
            KIND = ""
            ST = 0
            TypeRC = ""
            LBB = 0.0#
            LDD = 0.0#
            CBB = 0.0#
            CDD = 0.0#
            RBB = 0.0#
            RDD = 0.0#
            LLLRC = 0.0#
            RLLRC = 0.0#
            LTEK = New RGGSTAxMAINTEK()
            LSTP = New RGGSTAxSTP()
            CTEK = New RGGSTAxMAINTEK()
            CSTP = New RGGSTAxSTP()
            RTEK = New RGGSTAxMAINTEK()
            RSTP = New RGGSTAxSTP()
            STPS = 0
            HARD = 0
            HARK = ""
            SCUTOFF = 0.0#
            ECUTOFF = 0.0#
            TypeS = ""
            LShape = New SGGSTAxSHAPE()
            CShape = New SGGSTAxSHAPE()
            RShape = New SGGSTAxSHAPE()
            LLLS = 0.0#
            RLLS = 0.0#
            LKbr = New SGGSTAxKABURI()
            CKbr = New SGGSTAxKABURI()
            RKbr = New SGGSTAxKABURI()
            ActiveFlag = 0
            SRot = 0.0#
            JGFugo = ""
            JointBoltMark = ""
        End Sub
        ''' <summary>
        ''' Makes a deep copy. Nested records and strings in the result are new objects, so changing
        ''' clone.LShape.HH leaves the original's LShape.HH as it was.
        ''' </summary>
        Public Function Clone() As GGGSTAxStructure
            Using ms As New MemoryStream()
                Dim bf As New BinaryFormatter()
                bf.Serialize(ms, Me)
                ' Serialize leaves the position at the end of the written bytes. Without the
                ' rewind, Deserialize would start reading at the end of the stream and fail.
                ms.Position = 0
                ' Deserialize returns Object. DirectCast only unboxes to the exact type, and
                ' throws InvalidCastException rather than converting.
                Return DirectCast(bf.Deserialize(ms), GGGSTAxStructure)
            End Using
        End Function

        ''' <summary>
        ''' Holds two strings and twelve integers, arranged as futo/hoso pairs for u1 to u3 and d1
        ''' to d3. All of them start at "" or 0.
        ''' </summary>
        <Serializable()> _
        Public Class RGGSTAxMAINTEK
            Public FKEI As String
            Public HKEI As String
            Public u1futo As Integer
            Public u1hoso As Integer
            Public u2futo As Integer
            Public u2hoso As Integer
            Public u3futo As Integer
            Public u3hoso As Integer
            Public d1futo As Integer
            Public d1hoso As Integer
            Public d2futo As Integer
            Public d2hoso As Integer
            Public d3futo As Integer
            Public d3hoso As Integer
            Public Sub New()
                FKEI = ""
                HKEI = ""
                u1futo = 0
                u1hoso = 0
                u2futo = 0
                u2hoso = 0
                u3futo = 0
                u3hoso = 0
                d1futo = 0
                d1hoso = 0
                d2futo = 0
                d2hoso = 0
                d3futo = 0
                d3hoso = 0
            End Sub
        End Class

        ''' <summary>
        ''' Holds one string, one count, one type string and one pitch value. A new instance has ""
        ''' and 0 in all four.
        ''' </summary>
        <Serializable()> _
        Public Class RGGSTAxSTP
            '20210722 間詰め施工図対応
            Public KEI As String
            Public NUM As Integer
            Public TYPS As String
            Public PIT As Double
            Public Sub New()
                KEI = ""
                NUM = 0
                TYPS = ""
                PIT = 0.0#
            End Sub
        End Class

        ''' <summary>
        ''' The brackets around MM only escape the identifier, so the field is named MM in code and
        ''' in serialized data.
        ''' </summary>
        <Serializable()> _
        Public Class SGGSTAxSHAPE
            Public KEI As String
            Public HH As Double
            Public BB As Double
            Public TW As Double
            Public TF As Double
            Public RR As Double
            Public [MM] As Integer
            Public Sub New()
                KEI = ""
                HH = 0.0#
                BB = 0.0#
                TW = 0.0#
                TF = 0.0#
                RR = 0.0#
                [MM] = 0
            End Sub
            ''' <summary>
            ''' Copies only this shape. RGGSTAxMAINTEK, RGGSTAxSTP and SGGSTAxKABURI have no
            ''' Clone of their own and are copied only through the parent girder's Clone.
            ''' </summary>
            Public Function Clone() As SGGSTAxSHAPE
                ' Uses the same serialize, rewind and deserialize round trip as the outer Clone,
                ' but the graph here holds only this shape's own strings and numbers.
                Using ms As New MemoryStream()
                    Dim bf As New BinaryFormatter()
                    bf.Serialize(ms, Me)
                    ms.Position = 0
                    Return DirectCast(bf.Deserialize(ms), SGGSTAxSHAPE)
                End Using
            End Function
        End Class

        ''' <summary>
        ''' Holds two Doubles, e1 and e2, both 0.0 until set.
        ''' </summary>
        <Serializable()> _
        Public Class SGGSTAxKABURI
            Public e1 As Double
            Public e2 As Double
            Public Sub New()
                e1 = 0.0#
                e2 = 0.0#
            End Sub
        End Class

    End Class

    ' 20200225 梁追加（配筋）
    ''' <summary>
    ''' 梁天端・配筋データ構造体
    ''' </summary>
    <Serializable()> _
    Public Class SBBSGSTAxStructure
        Public Fugo As String
        Public KIND As String
        Public Stage As Integer
        Public Shape As SBBSGSTAxSHAPE
        Public TYP As String
        Public BN As Integer
        Public BKEI As Integer
        Public BND As Double
        Public T1 As Double
        Public T2 As Double
        Public PIT As Double
        Public ActiveFlag As Integer
        ''' <summary>
        ''' Shape gets a new SBBSGSTAxSHAPE, so Shape.KEI and the other shape fields can be read
        ''' right after construction without a Nothing check.
        ''' </summary>
        Public Sub New()
            Fugo = ""
            KIND = ""
            Stage = 0
            Shape = New SBBSGSTAxSHAPE()
            TYP = ""
            BN = 0
            BKEI = 0
            BND = 0.0#
            T1 = 0.0#
            T2 = 0.0#
            PIT = 0.0#
            ActiveFlag = 0
        End Sub
        ''' <summary>
        ''' The copy gets its own Shape. For example, setting copy.Shape.HH = 300 leaves the
        ''' original's Shape.HH at its old value.
        ''' </summary>
        Public Function Clone() As SBBSGSTAxStructure
            Using ms As New MemoryStream()
                Dim bf As New BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Return DirectCast(bf.Deserialize(ms), SBBSGSTAxStructure)
            End Using
        End Function

        ''' <summary>
        ''' Has the same field layout as SGGSTAxSHAPE but is a separate type, so one cannot be
        ''' assigned to the other. Copying between them has to go field by field.
        ''' </summary>
        <Serializable()> _
        Public Class SBBSGSTAxSHAPE
            Public KEI As String
            Public HH As Double
            Public BB As Double
            Public TW As Double
            Public TF As Double
            Public RR As Double
            Public [MM] As Integer
            Public Sub New()
                KEI = ""
                HH = 0.0#
                BB = 0.0#
                TW = 0.0#
                TF = 0.0#
                RR = 0.0#
                [MM] = 0
            End Sub
        End Class

    End Class

    ' 20200224 ブレース追加（配筋関連）
    ''' <summary>
    ''' ブレース構造体
    ''' </summary>
    <Serializable()> _
    Public Class BRACSTAxStructure
        ''' <summary>The brace's floor name, which the add-in lists with the job's names before an import (CheckJobNames). The job file holds no column for it: "" unless set.</summary>
        Public 階名 As String = ""
        Public Fugo As String
        Public Shape As BRACSTAxSHAPE
        Public ActiveFlag As Integer
        ''' <summary>
        ''' 階名 is not touched here. Its field initializer has already set it to "" before this body
        ''' runs.
        ''' </summary>
        Public Sub New()
            Fugo = ""
            Shape = New BRACSTAxSHAPE()
            ActiveFlag = 0
        End Sub
        ''' <summary>
        ''' Because 階名 is an ordinary field, the copy carries its value along with Fugo, Shape and
        ''' ActiveFlag.
        ''' </summary>
        Public Function Clone() As BRACSTAxStructure
            Using ms As New MemoryStream()
                Dim bf As New BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Return DirectCast(bf.Deserialize(ms), BRACSTAxStructure)
            End Using
        End Function

        ''' <summary>
        ''' Holds one string, five Doubles named P1 to P5 and an Integer MM.
        ''' </summary>
        <Serializable()> _
        Public Class BRACSTAxSHAPE
            Public KEI As String
            Public P1 As Double
            Public P2 As Double
            Public P3 As Double
            Public P4 As Double
            Public P5 As Double
            Public [MM] As Integer
            Public Sub New()
                KEI = ""
                ' The Integer literal 0 widens to 0.0 when stored in a Double field.
                P1 = 0
                P2 = 0
                P3 = 0
                P4 = 0
                P5 = 0
                [MM] = 0
            End Sub
        End Class
    End Class
    <Serializable()> _
    Public Class WWWSTAxStructure
        ''' <summary>The section's attribute name, which the add-in lists with the job's names before an import (CheckJobNames). The job file holds no column for it: "" unless set.</summary>
        Public 属性名 As String = ""
        Public Fugo As String
        Public KIND As String
        Public OIB As String
        Public ATU As Double
        Public Length4 As Double
        Public HTyp As String
        Public TOTEK As WWWSTAxTEKIN
        Public YOTEK As WWWSTAxTEKIN
        Public TITEK As WWWSTAxTEKIN
        Public YITEK As WWWSTAxTEKIN
        Public OpenTTEK As WWWSTAxOPENTEK
        Public OpenYTEK As WWWSTAxOPENTEK
        Public OpenNTEK As WWWSTAxOPENTEK
        Public ActiveFlag As Integer
        '20201002 複合ウェブ対応
        Public SYU As String
        Public T1OTEK As WWWSTAxTEKIN
        Public T2OTEK As WWWSTAxTEKIN
        Public T3OTEK As WWWSTAxTEKIN
        Public Y1OTEK As WWWSTAxTEKIN
        Public Y2OTEK As WWWSTAxTEKIN
        Public Y3OTEK As WWWSTAxTEKIN
        Public T1ITEK As WWWSTAxTEKIN
        Public T2ITEK As WWWSTAxTEKIN
        Public T3ITEK As WWWSTAxTEKIN
        Public Y1ITEK As WWWSTAxTEKIN
        Public Y2ITEK As WWWSTAxTEKIN
        Public Y3ITEK As WWWSTAxTEKIN
        ''' <summary>
        ''' 属性名 gets its "" from the field initializer, which runs before this body. Every other
        ''' field, including all nineteen nested records, is set below.
        ''' </summary>
        Public Sub New()
            Fugo = ""
            KIND = ""
            ATU = 0.0#
            HTyp = ""
            ActiveFlag = 0
            OIB = "" ' 20200630 上部躯体工事追加 改良版
            Length4 = 0.0#
            ' The four plain TEKIN records and the three OPENTEK records each get their own
            ' instance. A later change to one, such as TOTEK.PIT, cannot show up in another.
            TOTEK = New WWWSTAxTEKIN()
            YOTEK = New WWWSTAxTEKIN()
            TITEK = New WWWSTAxTEKIN()
            YITEK = New WWWSTAxTEKIN()
            OpenTTEK = New WWWSTAxOPENTEK()
            OpenYTEK = New WWWSTAxOPENTEK()
            OpenNTEK = New WWWSTAxOPENTEK()
            '20201002 複合ウェブ対応
            SYU = ""
            T1OTEK = New WWWSTAxTEKIN()
            T2OTEK = New WWWSTAxTEKIN()
            T3OTEK = New WWWSTAxTEKIN()
            Y1OTEK = New WWWSTAxTEKIN()
            Y2OTEK = New WWWSTAxTEKIN()
            Y3OTEK = New WWWSTAxTEKIN()
            T1ITEK = New WWWSTAxTEKIN()
            T2ITEK = New WWWSTAxTEKIN()
            T3ITEK = New WWWSTAxTEKIN()
            Y1ITEK = New WWWSTAxTEKIN()
            Y2ITEK = New WWWSTAxTEKIN()
            Y3ITEK = New WWWSTAxTEKIN()
        End Sub
        ''' <summary>
        ''' Copies all nineteen nested records as new objects, so the copy and the original can be
        ''' edited independently.
        ''' </summary>
        Public Function Clone() As WWWSTAxStructure
            Using ms As New MemoryStream()
                Dim bf As New BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Return DirectCast(bf.Deserialize(ms), WWWSTAxStructure)
            End Using
        End Function

        ''' <summary>
        ''' Has the same three fields as SSSSTAxTEKIN and VOIDSTAxHTEK, but the types are distinct.
        ''' A value of one cannot be assigned to a field of another.
        ''' </summary>
        <Serializable()> _
        Public Class WWWSTAxTEKIN
            Public KEI1 As String
            Public KEI2 As String
            Public PIT As Double
            Public Sub New()
                KEI1 = ""
                KEI2 = ""
                PIT = 0.0#
            End Sub
        End Class

        ''' <summary>
        ''' Pairs a count with a string. Both are 0 and "" on a new instance.
        ''' </summary>
        <Serializable()> _
        Public Class WWWSTAxOPENTEK
            Public NUM As Integer
            Public KEI As String
            Public Sub New()
                NUM = 0
                KEI = ""
            End Sub
        End Class
    End Class

    <Serializable()> _
    Public Class SSSSTAxStructure
        ''' <summary>The section's attribute name, which the add-in lists with the job's names before an import (CheckJobNames). The job file holds no column for it: "" unless set.</summary>
        Public 属性名 As String = ""
        Public Fugo As String
        Public SYU As String			'鋼材種類
        Public ATU As Double
        Public Length3 As Double
        Public HTyp As String
        Public HOKO As String	'補強方向  ':増厚,'#':千鳥
        Public MEUTEK As SSSSTAxTEKIN
        Public MEDTEK As SSSSTAxTEKIN
        Public MCUTEK As SSSSTAxTEKIN
        Public MCDTEK As SSSSTAxTEKIN
        Public MAXUTEK As SSSSTAxTEKIN
        Public MAXDTEK As SSSSTAxTEKIN
        Public SEUTEK As SSSSTAxTEKIN
        Public SEDTEK As SSSSTAxTEKIN
        Public SCUTEK As SSSSTAxTEKIN
        Public SCDTEK As SSSSTAxTEKIN
        '20200226 鋼板関連修正
        Public SAYUTEK As SSSSTAxTEKIN
        Public SAYDTEK As SSSSTAxTEKIN
        Public HN1ATU As Double
        Public HN1LNG As Double
        Public HN2ATU As Double
        Public HN2LNG As Double
        Public ActiveFlag As Integer
        '20200708 デッキ筋
        Public DeckDepth As Double   'デッキ筋傾斜勾配
        Public DeckPit As Double     'デッキ筋ピッチ
        Public DeckWay As Integer  'デッキ筋配置方向 :1=並列,2=千鳥
        ''' <summary>
        ''' 属性名 again comes from its initializer. This body sets the remaining scalars and gives
        ''' each of the twelve TEKIN records its own instance.
        ''' </summary>
        Public Sub New()
            Fugo = ""
            SYU = ""
            ATU = 0.0#
            Length3 = 0.0#
            HTyp = ""
            HOKO = ""
            MEUTEK = New SSSSTAxTEKIN()
            MEDTEK = New SSSSTAxTEKIN()
            MCUTEK = New SSSSTAxTEKIN()
            MCDTEK = New SSSSTAxTEKIN()
            MAXUTEK = New SSSSTAxTEKIN()
            MAXDTEK = New SSSSTAxTEKIN()
            SEUTEK = New SSSSTAxTEKIN()
            SEDTEK = New SSSSTAxTEKIN()
            SCUTEK = New SSSSTAxTEKIN()
            SCDTEK = New SSSSTAxTEKIN()
            SAYUTEK = New SSSSTAxTEKIN()
            SAYDTEK = New SSSSTAxTEKIN()
            HN1ATU = 0.0#
            HN1LNG = 0.0#
            HN2ATU = 0.0#
            HN2LNG = 0.0#
            ActiveFlag = 0
            ' A new record has DeckWay 0, which is neither of the two values listed in the field's
            ' comment.
            DeckDepth = 0.0          'デッキ筋傾斜勾配
            DeckPit = 0.0            'デッキ筋ピッチ
            DeckWay = 0              'デッキ筋配置方向
        End Sub
        ''' <summary>
        ''' The copy holds fresh copies of all twelve TEKIN records and the Deck values.
        ''' </summary>
        Public Function Clone() As SSSSTAxStructure
            Using ms As New MemoryStream()
                Dim bf As New BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Return DirectCast(bf.Deserialize(ms), SSSSTAxStructure)
            End Using
        End Function

        <Serializable()> _
        Public Class SSSSTAxTEKIN
            Public KEI1 As String
            Public KEI2 As String
            Public PIT As Double
            Public Sub New()
                KEI1 = ""
                KEI2 = ""
                PIT = 0.0#
            End Sub
        End Class
    End Class
    <Serializable()> _
    Public Class VOIDSTAxStructure
        Public Fugo As String
        Public HATU As Double
        Public HTyp As String
        Public VPAT As String
        Public VBBB As Double
        Public VDDD As Double
        Public VPIT As Double
        '20200302 梁貫通対応
        Public SEUS As VOIDSTAxSTEK
        Public SEDS As VOIDSTAxSTEK
        Public SEUH As VOIDSTAxHTEK
        Public SEDH As VOIDSTAxHTEK
        Public SCUS As VOIDSTAxSTEK
        Public SCDS As VOIDSTAxSTEK
        Public SCUH As VOIDSTAxHTEK
        Public SCDH As VOIDSTAxHTEK
        Public LEUS As VOIDSTAxSTEK
        Public LEDS As VOIDSTAxSTEK
        Public LEUH As VOIDSTAxHTEK
        Public LEDH As VOIDSTAxHTEK
        Public LCUS As VOIDSTAxSTEK
        Public LCDS As VOIDSTAxSTEK
        Public LCUH As VOIDSTAxHTEK
        Public LCDH As VOIDSTAxHTEK
        ''' <summary>
        ''' The array's length is fixed by the constructor. Code that indexes it should stay below
        ''' that length.
        ''' </summary>
        Public SATU() As Double ' 20200319 スタッド対応
        Public ActiveFlag As Integer ' 20200630 上部躯体工事追加
        ''' <summary>
        ''' Only SATU and the sixteen nested stiffener and plate records are set here, so Fugo,
        ''' HTyp and VPAT stay Nothing and HATU, VBBB, VDDD, VPIT and ActiveFlag stay
        ''' 0. String fields need a Nothing check before use.
        ''' </summary>
        Public Sub New()
            ' ReDim takes an upper bound, so the array holds EstZumenCtrlxTableVersion elements,
            ' all 0.0. For example, a value of 3 gives SATU(0) to SATU(2).
            ReDim Me.SATU(EstZumenCtrlxTableVersion - 1)
            SEUS = New VOIDSTAxSTEK()
            SEDS = New VOIDSTAxSTEK()
            SEUH = New VOIDSTAxHTEK()
            SEDH = New VOIDSTAxHTEK()
            SCUS = New VOIDSTAxSTEK()
            SCDS = New VOIDSTAxSTEK()
            SCUH = New VOIDSTAxHTEK()
            SCDH = New VOIDSTAxHTEK()
            LEUS = New VOIDSTAxSTEK()
            LEDS = New VOIDSTAxSTEK()
            LEUH = New VOIDSTAxHTEK()
            LEDH = New VOIDSTAxHTEK()
            LCUS = New VOIDSTAxSTEK()
            LCDS = New VOIDSTAxSTEK()
            LCUH = New VOIDSTAxHTEK()
            LCDH = New VOIDSTAxHTEK()
        End Sub
        ''' <summary>
        ''' SATU is serialized with the record, so the copy owns a separate array. Writing
        ''' copy.SATU(0) leaves the original's SATU(0) unchanged.
        ''' </summary>
        Public Function Clone() As VOIDSTAxStructure
            Using ms As New MemoryStream()
                Dim bf As New BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Return DirectCast(bf.Deserialize(ms), VOIDSTAxStructure)
            End Using
        End Function
        '20200302 梁貫通対応
        <Serializable()> _
        Public Class VOIDSTAxSTEK
            ''' <summary>
            ''' Holds two count and string pairs, NUM1/KEI1 and NUM2/KEI2, which start as 0 and "".
            ''' </summary>
            Public NUM1 As Integer
            Public KEI1 As String
            Public NUM2 As Integer
            Public KEI2 As String
            Public Sub New()
                NUM1 = 0
                KEI1 = ""
                NUM2 = 0
                KEI2 = ""
            End Sub
        End Class

        ''' <summary>
        ''' Holds two strings and a pitch, which start as "", "" and 0.0.
        ''' </summary>
        <Serializable()> _
        Public Class VOIDSTAxHTEK
            Public KEI1 As String
            Public KEI2 As String
            Public PIT As Double
            Public Sub New()
                KEI1 = ""
                KEI2 = ""
                PIT = 0.0#
            End Sub
        End Class

    End Class
    '20150611 追加
    <Serializable()> _
    Public Class KABEGSTAxStructure
        Public Fugo As String
        ''' <summary>
        ''' 0:通り芯基準 1:梁心基準
        ''' </summary>
        Public OrgPos As Integer
        ''' <summary>
        ''' Neither constructor assigns MainPartCount, BeamPartCount or NBRA, so each stays 0 until
        ''' set elsewhere.
        ''' </summary>
        Public MainPartCount As Integer
        Public BeamPartCount As Integer
        Public NBRA As Integer
        Public MABAH() As KABEGSTAxParts '間柱配列
        Public BeamParts() As KABEGSTAxParts '胴縁配列
        Public BraceParts() As KABEGSTAxParts 'V.ブレース配列
        ''' <summary>
        ''' Each of the three arrays gets exactly one element, at index 0, holding a new
        ''' KABEGSTAxParts. Code can read index 0 right after construction.
        ''' </summary>
        Public Sub New()
            Fugo = ""
            OrgPos = 1
            ReDim BeamParts(0)
            BeamParts(0) = New KABEGSTAxParts()
            ReDim MABAH(0)
            MABAH(0) = New KABEGSTAxParts()
            ReDim BraceParts(0)
            BraceParts(0) = New KABEGSTAxParts()
        End Sub
        ''' <summary>
        ''' Each argument is an upper bound, not a length. For example, nspp = 3 gives MABAH(0) to
        ''' MABAH(3), which is four parts. An argument of -1 gives an empty array, and its loop runs
        ''' zero times.
        ''' </summary>
        Public Sub New(ByVal nspp As Integer, ByVal nsbb As Integer, ByVal nbrac As Integer)
            ' OrgPos is not set in this constructor, so it keeps the Integer default 0. The
            ' parameterless constructor sets it to 1.
            Fugo = ""
            ReDim BeamParts(nsbb)
            For i As Integer = 0 To nsbb
                BeamParts(i) = New KABEGSTAxParts()
            Next
            ReDim MABAH(nspp)
            For i As Integer = 0 To nspp
                MABAH(i) = New KABEGSTAxParts()
            Next
            ReDim BraceParts(nbrac)
            For i As Integer = 0 To nbrac
                BraceParts(i) = New KABEGSTAxParts()
            Next
        End Sub
        ''' <summary>
        ''' The copy gets new arrays, and every element gets new Sigu and Stretch records. Resizing
        ''' or editing the copy's arrays leaves the original untouched.
        ''' </summary>
        Public Function Clone() As KABEGSTAxStructure
            Using ms As New MemoryStream()
                Dim bf As New BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Return DirectCast(bf.Deserialize(ms), KABEGSTAxStructure)
            End Using
        End Function

        <Serializable()>
        Public Class KABEGSTAxParts
            ''' <summary>
            ''' Holds one part of a wall. The S and E members (Offset_S*, Offset_E*, AutoFlagS/E,
            ''' Sigu.S/E, Stretch.S/E) pair a start value with an end value.
            ''' </summary>
            Public Fugo As String
            Public BzKind As String
            Public ParentMark As String
            Public BlockIndex As Integer
            Public TypeIndex As Integer
            Public Offset_SX As Double
            Public Offset_SZ As Double
            Public Offset_Sd As Double
            Public Offset_EX As Double
            Public Offset_EZ As Double
            Public Offset_Ed As Double
            Public AutoFlagS As Integer
            Public AutoFlagE As Integer
            Public Sigu As SiguxStructure
            Public Angle As Double
            Public Stretch As StretchxStructure
            Public Form As Integer
            Public GroupId As Integer
            Public Sub New()
                Fugo = ""
                Me.BzKind = ""
                Me.ParentMark = ""
                Me.BlockIndex = 0
                Me.TypeIndex = 0
                Me.Offset_SX = 0.0#
                Me.Offset_SZ = 0.0#
                Me.Offset_Sd = 0.0#
                Me.Offset_EX = 0.0#
                Me.Offset_EZ = 0.0#
                Me.Offset_Ed = 0.0#
                ' Both auto flags start at 1, unlike every other numeric field here, which starts
                ' at 0.
                Me.AutoFlagS = 1
                Me.AutoFlagE = 1
                Me.Sigu = New SiguxStructure()
                Me.Angle = 0.0#
                Me.Stretch = New StretchxStructure()
                Me.GroupId = 0
                Me.Form = 0
            End Sub
        End Class

        ''' <summary>
        ''' Holds a start and end pair as Integers. StretchxStructure below holds the same pair as
        ''' Doubles.
        ''' </summary>
        <Serializable()> _
        Public Class SiguxStructure
            Public S As Integer
            ''' <summary>
            ''' The brackets let E be used as a field name, in the same way as [E] in
            ''' StretchxStructure.
            ''' </summary>
            Public [E] As Integer
            Public Sub New()
                S = 0
                [E] = 0
            End Sub
        End Class

        <Serializable()> _
        Public Class StretchxStructure
            Public S As Double
            Public [E] As Double
            Public Sub New()
                S = 0.0#
                [E] = 0.0#
            End Sub
        End Class
    End Class

    ''' <summary>
    ''' 工事別フープ補強パラメータ（接続部用）
    ''' </summary>
    <Serializable()> _
    Public Class SiguHoopSetxStructure
        '増分係数(安全率)
        Public Rate As Double
        Public Multiplier As Double
        '増分ピッチ
        Public Pitch9 As Double
        '20180829 追加
        Public KeiFlag As Integer
        Public Grade As String
        '本数
        Public NumX As Integer
        Public NumY As Integer
        '20221030 フープ 必要鉄筋量 3列対応
        Public ThreeFlag As Integer
        Public ThreePit As Double

        ''' <summary>
        ''' Sets nonzero starting values: Rate 0.3, Multiplier 1.5, Pitch9 150, NumX and NumY 2,
        ''' ThreePit 150. KeiFlag and ThreeFlag start at 0, and Grade starts at "".
        ''' </summary>
        Public Sub New()
            '増分係数(安全率)
            Rate = 0.3
            Multiplier = 1.5
            '増分ピッチ
            Pitch9 = 150.0
            '20180829 追加
            KeiFlag = 0
            Grade = ""
            '本数
            NumX = 2
            NumY = 2
            '20221030 フープ 必要鉄筋量 3列対応
            ThreeFlag = 0
            ThreePit = 150.0
        End Sub
        ''' <summary>
        ''' A copy of a record that was never edited carries the constructor defaults, for example
        ''' NumX = 2 and Pitch9 = 150.
        ''' </summary>
        Public Function Clone() As SiguHoopSetxStructure
            Using ms As New MemoryStream()
                Dim bf As New BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Return DirectCast(bf.Deserialize(ms), SiguHoopSetxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' 柱付加符号データ構造体
    ''' </summary>
    <Serializable()> _
    Public Class FFFHAIxStructure
        Public GID As Integer
        Public NodeID As Integer
        ''' <summary>
        ''' X, Y and Z are Integers, while the Offset record holds its X, Y and Z as Doubles.
        ''' </summary>
        Public X As Integer
        Public Y As Integer
        Public Z As Integer
        Public Fugo As String	'符号名
        Public Yori As YORIxStructure
        Public Angle As Double	'符号の角度
        Public Level As LevelxStructure
        Public Offset As OffsetxStructure
        Public Fks As FUKASIxStructure
        Public Kbr As KABURIxStructure
        Public FugoPos As FUGOPOSxStructure
        Public GUID As String	'20170427 追加
        ''' <summary>
        ''' Each of the six nested records gets its own instance, and FugoPos builds four more of
        ''' its own. None of them is Nothing after construction.
        ''' </summary>
        Public Sub New()
            GID = 0
            NodeID = 0
            X = 0
            Y = 0
            Z = 0
            Fugo = ""
            Yori = New YORIxStructure()
            Angle = 0.0#
            Level = New LevelxStructure()
            Offset = New OffsetxStructure()
            Fks = New FUKASIxStructure()
            Kbr = New KABURIxStructure()
            FugoPos = New FUGOPOSxStructure()
            GUID = "" '20170427 追加
        End Sub
        ''' <summary>
        ''' Copies the record with all ten nested objects (six direct records and FugoPos's four
        ''' sub-records) as new instances.
        ''' </summary>
        Public Function Clone() As FFFHAIxStructure
            Using ms As New MemoryStream()
                Dim bf As New BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Return DirectCast(bf.Deserialize(ms), FFFHAIxStructure)
            End Using
        End Function

        <Serializable()> _
        Public Class YORIxStructure
            ''' <summary>
            ''' FX and FY are strings, each paired with a Double, X and Y.
            ''' </summary>
            Public FX As String
            Public FY As String
            Public X As Double
            Public Y As Double
            Public Sub New()
                FX = ""
                X = 0.0#
                FY = ""
                Y = 0.0#
            End Sub
        End Class

        <Serializable()> _
        Public Class LevelxStructure
            ''' <summary>
            ''' Holds Flag and Block as Integers and LevelValue as a Double, all starting at 0.
            ''' </summary>
            Public Flag As Integer
            Public Block As Integer
            Public LevelValue As Double
            Public Sub New()
                Flag = 0
                Block = 0
                LevelValue = 0.0#
            End Sub
        End Class

        <Serializable()> _
        Public Class OffsetxStructure
            ''' <summary>
            ''' Holds X, Y and Z as Doubles, in contrast to the Integer X, Y and Z of the outer
            ''' record.
            ''' </summary>
            Public X As Double
            Public Y As Double
            Public Z As Double
            Public Sub New()
                X = 0.0#
                Y = 0.0#
                Z = 0.0#
            End Sub
        End Class

        <Serializable()> _
        Public Class FUKASIxStructure
            ''' <summary>
            ''' Holds four Doubles, LW, DW, RW and UW, all 0.0 on a new instance.
            ''' </summary>
            Public LW As Double
            Public DW As Double
            Public RW As Double
            Public UW As Double
            Public Sub New()
                LW = 0.0#
                DW = 0.0#
                RW = 0.0#
                UW = 0.0#
            End Sub
        End Class

        <Serializable()> _
        Public Class KABURIxStructure
            ''' <summary>
            ''' Holds three Doubles, Com, Top and Btm, all starting at 0.0.
            ''' </summary>
            Public Com As Double
            Public Top As Double
            Public Btm As Double
            Public Sub New()
                Com = 0.0#
                Top = 0.0#
                Btm = 0.0#
            End Sub
        End Class

        <Serializable()> _
        Public Class FUGOPOSxStructure '20121211追加
            ''' <summary>
            ''' Holds four sub-records of the same type, FuseU, FuseD, JikuX and JikuY. Each is
            ''' created separately, so their Flag and position values stay independent.
            ''' </summary>
            Public FuseU As FUGOPOSxSUB
            Public FuseD As FUGOPOSxSUB
            Public JikuX As FUGOPOSxSUB
            Public JikuY As FUGOPOSxSUB
            Public Sub New()
                FuseU = New FUGOPOSxSUB()
                FuseD = New FUGOPOSxSUB()
                JikuX = New FUGOPOSxSUB()
                JikuY = New FUGOPOSxSUB()
            End Sub

            <Serializable()> _
            Public Class FUGOPOSxSUB
                ''' <summary>
                ''' Flag is a string that starts as "", next to two Double positions that start at
                ''' 0.0.
                ''' </summary>
                Public Flag As String
                Public Xpos As Double
                Public Ypos As Double
                Public Sub New()
                    Flag = ""
                    Xpos = 0.0#
                    Ypos = 0.0#
                End Sub
            End Class

        End Class

    End Class

End Class
