' Defines the serializable record classes nested in FileFormat: joint plan and standard records,
' gusset and rib records, bolt property records, 3D polygon arrays, and 3D detail records with
' their hoop, shukin, sub-hoop and block parts. Each class is a container of public fields. Its
' parameterless constructor sets numbers to zero, strings to empty and nested objects to fresh
' instances, and pre-sizes arrays with ReDim so that at least one element exists. Each Clone makes
' a deep copy by writing the object through BinaryFormatter into a MemoryStream and reading it
' back, so the copy and the original share no nested objects or arrays.
Partial Public Class FileFormat

    Partial Public Class CJTSTAxStructure
        Partial Public Class WebH3xStructure
            ''' <summary>
            ''' Returns a deep copy that shares no references with this object. BinaryFormatter
            ''' throws SerializationException if this type, or any object reachable from it, is not
            ''' marked serializable. A new field of a non-serializable type therefore breaks Clone
            ''' at run time, not at compile time.
            ''' </summary>
            Function Clone() As WebH3xStructure
                Dim obj As WebH3xStructure
                ' Using disposes the stream even when Serialize or Deserialize throws, and the
                ' exception still reaches the caller.
                Using st As New System.IO.MemoryStream()
                    Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                    bf.Serialize(st, Me)
                    ' Writing leaves the position at the end of the data. Without this rewind,
                    ' Deserialize would start reading at the end and throw.
                    st.Position = 0
                    ' Deserialize returns Object. The cast back to WebH3xStructure matches because
                    ' the stream holds exactly the object that was just written.
                    obj = CType(bf.Deserialize(st), WebH3xStructure)
                End Using
                Return obj
            End Function
        End Class

        ''' <summary>
        ''' Has the same field names and types as GJTSTAxStructure.WebxStructure, but it is a
        ''' separate type. Values cannot be assigned from one to the other; they must be copied
        ''' field by field.
        ''' </summary>
        <Serializable()>
        Public Class WebH4xStructure
            Public mw As Integer
            Public nw As Integer
            Public KubiL As Double
            Public pC As Double
            Public pL As Double
            Public e1 As Double

            Public PlateThickness As Double
            Public PlateWidth As Double
            Public PlateLength As Double

            Public Sub New()
                mw = 0
                nw = 0
                KubiL = 0.0
                pC = 0.0
                pL = 0.0
                e1 = 0.0

                PlateThickness = 0.0
                PlateWidth = 0.0
                PlateLength = 0.0
            End Sub

            ''' <summary>
            ''' Uses the same serialize-and-read-back copy as WebH3xStructure.Clone. All fields here
            ''' are value types, so the copy matches a member-by-member copy.
            ''' </summary>
            Function Clone() As WebH4xStructure
                Dim obj As WebH4xStructure
                Using st As New System.IO.MemoryStream()
                    Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                    bf.Serialize(st, Me)
                    st.Position = 0
                    obj = CType(bf.Deserialize(st), WebH4xStructure)
                End Using
                Return obj
            End Function
        End Class
    End Class

    ''' <summary>
    ''' Plan record that owns one ShapexStructure, one FRANGExStructure and one WEBxStructure. These
    ''' nested classes belong to this record and are distinct from the like-named classes in
    ''' GJJSTAxStructure and GJTSTAxStructure.
    ''' </summary>
    <Serializable()> _
    Public Class GJJPLANxStructure
        Public KaiName As String
        Public Fugo As String
        ''' <summary>
        ''' The constructor does not assign JGFugo. On a new record it is Nothing, not an empty
        ''' string, so string handling must allow for Nothing until a value is set.
        ''' </summary>
        Public JGFugo As String
        Public prnFlag As Integer
        Public lockFlag As Integer
        Public Shape As ShapexStructure
        Public Mritu As Double
        Public SupportMember As Integer
        Public BoltMaterial As String
        Public Fran As FRANGExStructure
        Public Web As WEBxStructure
        Public CalFlag As Boolean
        Public H97Flag As Integer
        ''' <summary>
        ''' MrituHosei starts at 1.0. The other numeric fields of this record start at 0.
        ''' </summary>
        Public MrituHosei As Double
        Public AlfaJ As Double
        Public Hantei As Boolean
        Public ActiveFlag As Integer

        ''' <summary>
        ''' This class is separate from GJJSTAxStructure.ShapexStructure. The two differ in field
        ''' names and in BltMei, so values cannot be assigned across them.
        ''' </summary>
        <Serializable()> _
        Public Class ShapexStructure
            Public KEI As String
            Public HH As Double
            Public BB As Double
            Public TW As Double
            Public TF As Double
            Public RR As Double
            Public MM As Integer
            Public BltMei As String

            Public Sub New()
                KEI = ""
                HH = 0
                BB = 0
                TW = 0 : TF = 0
                RR = 0 : MM = 0 : BltMei = ""
            End Sub
        End Class

        ''' <summary>
        ''' Holds two plate groups, pl_Atu1, pl_Wid1 and pl_Len1, and the same three names ending in
        ''' 2. Both groups start at 0 and are stored independently of each other.
        ''' </summary>
        <Serializable()> _
        Public Class FRANGExStructure
            Public Blt_nf As Integer
            Public Blt_mf As Integer
            Public KubiLen As Double
            Public g1 As Double
            Public g2 As Double
            Public PIT As Double
            Public Aki As Double
            Public chidori As Integer
            Public pl_Atu1 As Double
            Public pl_Wid1 As Double
            Public pl_Len1 As Double
            Public pl_Atu2 As Double
            Public pl_Wid2 As Double
            Public pl_Len2 As Double

            Public Sub New()
                Blt_nf = 0 : Blt_mf = 0 : KubiLen = 0 : g1 = 0
                g2 = 0 : PIT = 0 : Aki = 0 : chidori = 0
                pl_Atu1 = 0 : pl_Wid1 = 0 : pl_Len1 = 0 : pl_Atu2 = 0 : pl_Wid2 = 0 : pl_Len2 = 0
            End Sub
        End Class

        ''' <summary>
        ''' Holds a single plate group, pl_Atu, pl_Wid and pl_Len, unlike the two groups in
        ''' FRANGExStructure. Aki and Aki0 are separate fields, and both start at 0.
        ''' </summary>
        <Serializable()> _
        Public Class WEBxStructure
            Public Blt_mw As Integer
            Public Blt_nw As Integer
            Public KubiLen As Double
            Public Pc As Double
            Public pL As Double
            Public Aki As Double
            Public Aki0 As Double
            Public pl_Atu As Double
            Public pl_Wid As Double
            Public pl_Len As Double

            Public Sub New()
                Blt_mw = 0 : Blt_nw = 0 : KubiLen = 0.0 : Pc = 0
                pL = 0 : Aki = 0 : Aki0 = 0.0
                pl_Atu = 0 : pl_Wid = 0 : pl_Len = 0
            End Sub
        End Class

        ''' <summary>
        ''' Shape, Fran and Web are created here, so callers can write to their fields straight
        ''' after New without checking for Nothing.
        ''' </summary>
        Public Sub New()
            KaiName = "" : Fugo = "" : prnFlag = 0 : lockFlag = 0 : Shape = New ShapexStructure : Mritu = 0 : SupportMember = 0 : BoltMaterial = ""
            Fran = New FRANGExStructure : Web = New WEBxStructure
            CalFlag = False : H97Flag = 0 : MrituHosei = 1.0 : AlfaJ = 0.0
            Hantei = False : ActiveFlag = 0
        End Sub
        ''' <summary>
        ''' The copy includes Shape, Fran and Web. Edits to those nested objects on the clone leave
        ''' the original record untouched.
        ''' </summary>
        Function Clone() As GJJPLANxStructure
            Dim obj As GJJPLANxStructure
            Using st As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(st, Me)
                st.Position = 0
                obj = CType(bf.Deserialize(st), GJJPLANxStructure)
            End Using
            Return obj
        End Function
    End Class

    ''' <summary>
    ''' Record that owns exactly one ShapexStructure and one JOINxStructure, both created by its
    ''' constructor.
    ''' </summary>
    <Serializable()> _
    Public Class GJJSTAxStructure
        Public Fugo As String
        Public Shape As ShapexStructure
        Public JOIN As JOINxStructure
        Public ActiveFlag As Integer

        ''' <summary>
        ''' This class is separate from GJJPLANxStructure.ShapexStructure and has no BltMei field.
        ''' </summary>
        <Serializable()> _
        Public Class ShapexStructure
            Public KEI As String
            Public HH As Double
            Public BB As Double
            Public TW As Double
            Public TF As Double
            Public RR As Double
            Public MM As Integer

            Public Sub New()
                KEI = "" : HH = 0 : BB = 0 : TW = 0 : TF = 0 : MM = 0 : RR = 0

            End Sub
        End Class


        ''' <summary>
        ''' The fields form two parallel groups. Those starting with F or Fla mirror those starting
        ''' with W or Web one for one: FNN and WNN, FBN and WBN, FBKEI and WBKei, FlaPN and WebPN,
        ''' and so on through FlaBH and WebBH. FT1 and FT2 stand opposite WP3 and WT3.
        ''' </summary>
        <Serializable()> _
        Public Class JOINxStructure
            Public FNN As Integer
            Public FBN As Integer
            Public FBKEI As String
            Public FT1 As Double
            Public FT2 As Double
            Public FlaPN As Integer
            Public FlaPP As Double
            Public FlaPE As Double
            Public FlaPES As Double
            Public FlaGN As Integer
            Public FlaGP As Double
            Public FlaGE As Double
            Public FlaGES As Double
            Public FlaBH As Double

            Public WNN As Integer
            Public WBN As Integer
            Public WBKei As String
            Public WP3 As Double
            Public WT3 As Double
            Public WebPN As Integer
            Public WebPP As Double
            Public WebPE As Double
            Public WebPES As Double
            Public WebGN As Integer
            Public WebGP As Double
            Public WebGE As Double
            Public WebGES As Double
            Public WebBH As Double

            Public Sub New()
                FNN = 0 : FBN = 0 : FBKEI = "" : FT1 = 0 : FT2 = 0 : FlaPN = 0 : FlaPP = 0 : FlaPE = 0 : FlaPES = 0
                FlaGN = 0 : FlaGP = 0 : FlaGE = 0 : FlaGES = 0 : FlaBH = 0
                WNN = 0 : WBN = 0 : WBKei = "" : WP3 = 0 : WT3 = 0 : WebPN = 0 : WebPP = 0 : WebPE = 0 : WebPES = 0
                WebGN = 0 : WebGP = 0 : WebGE = 0 : WebGES = 0 : WebBH = 0
            End Sub
        End Class
        Public Sub New()
            Fugo = "" : Shape = New ShapexStructure : JOIN = New JOINxStructure : ActiveFlag = 0
        End Sub
        ''' <summary>
        ''' Copies Shape and JOIN together with Fugo and ActiveFlag, so the clone's JOIN values can
        ''' be changed without affecting the original.
        ''' </summary>
        Function Clone() As GJJSTAxStructure
            Dim obj As GJJSTAxStructure
            Using st As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(st, Me)
                st.Position = 0
                obj = CType(bf.Deserialize(st), GJJSTAxStructure)
            End Using
            Return obj
        End Function
    End Class

    ''' <summary>
    ''' Record that owns one FlangexStructure and one WebxStructure. Its nested ShapexStructure is
    ''' not used here; the record carries ShapeClearance as a single value instead.
    ''' </summary>
    <Serializable()> _
    Public Class GJTSTAxStructure
        Public Fugo As String
        Public BoltKEI As String
        Public BoltMate As String
        Public PlateMM As Integer
        Public ShapeClearance As Double
        Public Flange As FlangexStructure
        Public Web As WebxStructure
        ''' <summary>
        ''' The constructor does not assign ActiveFlag, so it takes the Integer default of 0.
        ''' </summary>
        Public ActiveFlag As Integer

        ''' <summary>
        ''' isZigzag is an Integer, not a Boolean. The plate data comes in two groups, prefixed
        ''' Outside and Inside, each with its own thickness, width and length, all starting at 0.
        ''' </summary>
        <Serializable()> _
        Public Class FlangexStructure
            Public isZigzag As Integer
            Public nf As Integer
            Public mf As Integer
            Public KubiL As Double
            Public g1 As Double
            Public g2 As Double
            Public pitch As Double
            Public e1 As Double


            Public OutsideThickness As Double
            Public OutsideWidth As Double
            Public OutsideLength As Double

            Public InsideThickness As Double
            Public InsideWidth As Double
            Public InsideLength As Double
            Public Sub New()
                isZigzag = 0
                nf = 0
                mf = 0
                KubiL = 0.0
                g1 = 0.0
                g2 = 0.0
                pitch = 0.0
                e1 = 0.0

                OutsideThickness = 0.0
                OutsideWidth = 0.0
                OutsideLength = 0.0

                InsideThickness = 0.0
                InsideWidth = 0.0
                InsideLength = 0.0
            End Sub
        End Class

        ''' <summary>
        ''' Field for field the same as CJTSTAxStructure.WebH4xStructure, but a distinct type, so
        ''' assignments between the two need a field-by-field copy.
        ''' </summary>
        <Serializable()> _
        Public Class WebxStructure
            Public mw As Integer
            Public nw As Integer
            Public KubiL As Double
            Public pC As Double
            Public pL As Double
            Public e1 As Double

            Public PlateThickness As Double
            Public PlateWidth As Double
            Public PlateLength As Double

            Public Sub New()
                mw = 0
                nw = 0
                KubiL = 0.0
                pC = 0.0
                pL = 0.0
                e1 = 0.0

                PlateThickness = 0.0
                PlateWidth = 0.0
                PlateLength = 0.0
            End Sub
        End Class

        ''' <summary>
        ''' ShapeClearance starts at 10. Every other numeric field in this record and its nested
        ''' objects starts at 0.
        ''' </summary>
        Public Sub New()
            Fugo = "" : BoltKEI = "" : BoltMate = "" : PlateMM = 0 : ShapeClearance = 10
            Flange = New FlangexStructure : Web = New WebxStructure
        End Sub
        ''' <summary>
        ''' The deep copy includes Flange and Web. The clone's plate and bolt values can be edited
        ''' independently of the original.
        ''' </summary>
        Function Clone() As GJTSTAxStructure
            Dim obj As GJTSTAxStructure
            Using st As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(st, Me)
                st.Position = 0
                obj = CType(bf.Deserialize(st), GJTSTAxStructure)
            End Using
            Return obj
        End Function
    End Class

    ''' <summary>
    ''' Owns one GussetxStructure, which in turn owns a BoltxStructure, and one RibxStructure. Clone
    ''' copies all three levels.
    ''' </summary>
    <Serializable()> _
    Public Class BSIGSTAxStructure
        Public Fugo As String
        Public Gusset As GussetxStructure
        Public Rib As RibxStructure

        Public ActiveFlag As Integer
        <Serializable()> _
        Public Class GussetxStructure
            Public connectiontype As Integer
            Public flangetype As Integer
            Public strengthplate As Integer 'for BSG  0:StandardPlate 1:StrengthPlate
            Public thickness As Double
            Public Bolt As BoltxStructure
            Public Clearance As Double
            Public flangecut As Double
            Public e1 As Double
            Public e2 As Double
            Public e3 As Double
            Public e4 As Double
            Public h1 As Double
            Public h2 As Double
            Public EY As Double
            Public EZ As Double
            Public R As Double
            ''' <summary>
            ''' Bolt data nested in the gusset. The names pC, pL and KubiL match those in the Web
            ''' records above, but this is a separate type and cannot be assigned to or from them.
            ''' </summary>
            <Serializable()> _
            Public Class BoltxStructure
                Public name As String
                Public strength As String
                Public n As Integer
                Public pC As Double
                Public M As Integer
                Public pL As Double
                Public KubiL As Double
                Public Sub New()
                    strength = "" : name = "" : n = 0 : pC = 0 : M = 0 : pL = 0 : KubiL = 0
                End Sub
            End Class
            Public Sub New()
                connectiontype = 0
                flangetype = 0
                strengthplate = 0
                thickness = 0
                Bolt = New BoltxStructure
                ' Clearance starts at 10, the same default as GJTSTAxStructure.ShapeClearance. The
                ' remaining numeric fields start at 0.
                Clearance = 10
                flangecut = 0
                e1 = 0 : e2 = 0 : e3 = 0 : e4 = 0 : h1 = 0 : h2 = 0 : EY = 0 : EZ = 0 : R = 0
            End Sub
        End Class
        <Serializable()> _
        Public Class RibxStructure
            Public strengthplate As Integer   '0:StandardPlate,1:StrengthPlate 
            Public thickness As Double        ' mm
            Public Sub New()
                strengthplate = 0
                thickness = 0
            End Sub
        End Class

        ''' <summary>
        ''' Gusset and Rib are created here, and the Gusset constructor also creates its Bolt, so
        ''' Gusset.Bolt is usable on a new record.
        ''' </summary>
        Public Sub New()
            Fugo = ""
            Gusset = New GussetxStructure
            Rib = New RibxStructure
            ActiveFlag = 0
        End Sub
        ''' <summary>
        ''' Copies Gusset together with its Bolt, and Rib, so the clone's nested objects are
        ''' independent of the original.
        ''' </summary>
        Function Clone() As BSIGSTAxStructure
            Dim obj As BSIGSTAxStructure
            Using st As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(st, Me)
                st.Position = 0
                obj = CType(bf.Deserialize(st), BSIGSTAxStructure)
            End Using
            Return obj
        End Function
    End Class

    ''' <summary>
    ''' Flat record of Strings and Doubles with no nested objects. Number is declared Double, not
    ''' Integer.
    ''' </summary>
    <Serializable()> _
    Public Class KOBOLTSTxStructure
        Public BoltMaterial As String
        Public AllowableTension As Double
        Public AllowableShear As Double
        Public Number As Double
        Public YieldStrength As Double
        Public Comment As String

        Public Sub New()
            BoltMaterial = "" : AllowableTension = 0 : AllowableShear = 0 : Number = 0 : YieldStrength = 0 : Comment = ""
        End Sub
        ''' <summary>
        ''' There are no nested objects, so this copy holds only the scalar fields. It still goes
        ''' through BinaryFormatter like every other Clone here.
        ''' </summary>
        Function Clone() As KOBOLTSTxStructure
            Dim obj As KOBOLTSTxStructure
            Using st As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(st, Me)
                st.Position = 0
                obj = CType(bf.Deserialize(st), KOBOLTSTxStructure)
            End Using
            Return obj
        End Function
    End Class

    ''' <summary>
    ''' Holds one geometry entry as an array of Polygon3DSolid, each with its own Polygon3DPoint
    ''' array, plus an array of Polygon3DConnect. SolidNum and each PointNum are stored apart from
    ''' the array lengths, so code that resizes an array must update the matching number itself.
    ''' </summary>
    <Serializable()> _
    Public Class Polygon3DArrayxStructure
        Public LineID As Integer
        Public MarkID As Integer
        Public FgoName As String
        Public FloorStart As Integer
        Public FloorEnd As Integer
        Public HaiFile As String
        Public HaiRec As Integer
        Public StaFile As String
        Public StaRec As Integer
        Public Buzai1 As Double
        Public Buzai2 As Double
        Public SakuzuFlag As Integer

        Public Det3DRec As Integer

        Public SinSx As Double
        Public SinSy As Double
        Public SinSz As Double

        Public SinEx As Double
        Public SinEy As Double
        Public SinEz As Double

        Public GUID As String
        Public ShapeType As Integer
        Public SolidNum As Integer
        ''' <summary>
        ''' Following the VB upper-bound rule, ReDim Solids(n) gives n + 1 elements. The constructor
        ''' creates Solids(0) while SolidNum is still 0.
        ''' </summary>
        Public Solids() As Polygon3DSolid

        Public Connect() As Polygon3DConnect
        ''' <summary>
        ''' A solid owns its own point array. PointNum holds the array's upper bound, not its
        ''' element count.
        ''' </summary>
        <Serializable()> _
        Public Class Polygon3DSolid
            Public PointNum As Integer
            Public Points() As Polygon3DPoint
            Public PointFlag As Double
            Public PointNot As Boolean

            ''' <summary>
            ''' Gives one point at index 0 while PointNum is 0, the same result as calling New(0).
            ''' </summary>
            Public Sub New()
                PointNum = 0
                ReDim Points(0)
                Points(0) = New Polygon3DPoint

                PointFlag = 0
                PointNot = False
            End Sub
            ''' <summary>
            ''' PointN is the upper bound. ReDim Points(PointN) makes PointN + 1 slots, and the loop
            ''' fills every one of them. For example, New(4) gives PointNum 4 and five points,
            ''' Points(0) through Points(4), each at the origin.
            ''' </summary>
            Public Sub New(ByVal PointN As Integer)
                PointNum = PointN
                ReDim Points(PointN)
                Dim i As Integer
                For i = 0 To PointN
                    Points(i) = New Polygon3DPoint
                Next i

                PointFlag = 0
                PointNot = False
            End Sub
        End Class

        <Serializable()> _
        Public Class Polygon3DPoint
            Public x As Double
            Public y As Double
            Public z As Double

            Public Sub New()
                x = 0
                y = 0
                z = 0
            End Sub

            ''' <summary>
            ''' Sets the coordinates in x, y, z order. The parameterless constructor places the
            ''' point at the origin.
            ''' </summary>
            Public Sub New(ByVal px As Double, ByVal py As Double, ByVal pz As Double)
                x = px
                y = py
                z = pz
            End Sub
        End Class

        <Serializable()> _
        Public Class Polygon3DConnect
            Public PartIndex As Integer
            Public ConnectHaiRec As Integer

            Public Sub New()
                PartIndex = 0
                ConnectHaiRec = 0
            End Sub

            ''' <summary>
            ''' Stores nBUI in PartIndex and nConnectHaiRec in ConnectHaiRec, in that argument
            ''' order.
            ''' </summary>
            Public Sub New(ByVal nBUI As Integer, ByVal nConnectHaiRec As Integer)
                PartIndex = nBUI
                ConnectHaiRec = nConnectHaiRec
            End Sub
        End Class

        Public Sub New()
            LineID = 0
            MarkID = 0
            FgoName = ""
            FloorStart = 0
            FloorEnd = 0
            HaiFile = ""
            HaiRec = 0
            StaFile = ""
            StaRec = 0
            Buzai1 = 0
            Buzai2 = 0
            SakuzuFlag = 0

            Det3DRec = 0
            SinSx = 0
            SinSy = 0
            SinSz = 0
            SinEx = 0
            SinEy = 0
            SinEz = 0
            GUID = ""
            ShapeType = 0
            SolidNum = 0
            ' Solids(0) is first given a one-point array by the Polygon3DSolid constructor. The
            ' next ReDim replaces that array with a new one-slot array, whose slot is Nothing
            ' until the following line fills it. The net result is one solid holding one point at
            ' the origin.
            ReDim Solids(0)
            Solids(0) = New Polygon3DSolid
            ReDim Solids(0).Points(0)
            Solids(0).Points(0) = New Polygon3DPoint
            ' Connect also starts with one default element at index 0, holding PartIndex 0 and
            ' ConnectHaiRec 0.
            ReDim Connect(0)
            Connect(0) = New Polygon3DConnect
        End Sub

        ''' <summary>
        ''' Copies the whole tree of solids, their point arrays and the connection array. Resizing
        ''' or editing arrays on the clone leaves the original intact.
        ''' </summary>
        Function Clone() As Polygon3DArrayxStructure
            Dim obj As Polygon3DArrayxStructure
            Using st As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(st, Me)
                st.Position = 0
                obj = CType(bf.Deserialize(st), Polygon3DArrayxStructure)
            End Using
            Return obj
        End Function
    End Class

    ''' <summary>
    ''' Detail record that owns coordinate objects, a Detail3DArrayxKbr boundary, and arrays of
    ''' hoop, shukin, sub-hoop, panel and block records. Each array starts with one default element
    ''' at index 0.
    ''' </summary>
    <Serializable()> _
    Public Class Detail3DArrayxStructure
        ''' <summary>
        ''' Declared with upper bound 3, so it has indices 0 to 3. The constructor creates objects
        ''' only at 1, 2 and 3, so Danm(0) is Nothing on a new record.
        ''' </summary>
        Public Danm(3) As Detail3DArrayxDanm
        Public BzType As Integer

        Public Fugo As String

        ''' <summary>
        ''' These start and end values are Integers and are separate from the Double-valued StPos
        ''' and EdPos objects below. Nothing in this class keeps the two sets in step.
        ''' </summary>
        Public StartX As Integer
        Public StartY As Integer
        Public StartZ As Integer
        Public EndX As Integer
        Public EndY As Integer
        Public EndZ As Integer
        Public HoCode As Integer

        Public StPos As Detail3DArrayxCoord
        Public EdPos As Detail3DArrayxCoord
        Public XVec As Detail3DArrayxCoord
        Public YVec As Detail3DArrayxCoord

        Public StationName1 As String
        Public StationName2 As String
        Public StationName3 As String

        Public HaiRec As Integer
        Public ShapeCode As Integer

        Public Boundary As Detail3DArrayxKbr

        ''' <summary>
        ''' HoopStpN starts at 0 while HoopStps already holds one element, so the counter and the
        ''' array length are kept apart. ShukinN with Shukins and PanelN with Panels follow the same
        ''' pattern.
        ''' </summary>
        Public HoopStpN As Integer
        Public HoopStps() As Detail3DHoopStpxStructure

        Public ShukinN As Integer
        Public Shukins() As Detail3DShukinxStructure

        Public SubHoopStp() As Detail3DSubHoopStpxStructure

        Public PanelN As Integer
        ''' <summary>
        ''' Panels uses the same element type as HoopStps, so every panel also carries the nine-slot
        ''' Points array and the Solids array of Detail3DHoopStpxStructure.
        ''' </summary>
        Public Panels() As Detail3DHoopStpxStructure

        Public Teks() As Detail3DKisoKuiSubxStructure

        ''' <summary>
        ''' Plain X, Y, Z triple with Double precision, used for StPos, EdPos, XVec and YVec. All
        ''' four start at zero, so XVec and YVec are zero vectors on a new record.
        ''' </summary>
        <Serializable()> _
        Public Class Detail3DArrayxCoord
            Public X As Double
            Public Y As Double
            Public Z As Double

            Public Sub New()
                X = 0 : Y = 0 : Z = 0
            End Sub

        End Class

        <Serializable()> _
        Public Class Detail3DArrayxDanm
            Public BB As Double
            Public DD As Double

            Public Sub New()
                BB = 0 : DD = 0
            End Sub
        End Class
        ''' <summary>
        ''' Holds four Integer values named Top, Btm, Lft and Rgt, each starting at 0.
        ''' </summary>
        <Serializable()> _
        Public Class Detail3DArrayxKbr
            Public Top As Integer
            Public Btm As Integer
            Public Lft As Integer
            Public Rgt As Integer

            Public Sub New()
                Top = 0 : Btm = 0 : Lft = 0 : Rgt = 0
            End Sub
        End Class
        Public Sub New()
            BzType = 0
            Fugo = ""

            StartX = 0 : StartY = 0 : StartZ = 0
            EndX = 0 : EndY = 0 : EndZ = 0
            HoCode = 0

            StPos = New Detail3DArrayxCoord
            EdPos = New Detail3DArrayxCoord
            XVec = New Detail3DArrayxCoord
            YVec = New Detail3DArrayxCoord

            StationName1 = "" : StationName2 = "" : StationName3 = ""

            HaiRec = 0
            ShapeCode = 0

            ' Index 0 is skipped on purpose here, to match the one-based use shown by the Danm(3)
            ' declaration.
            Danm(1) = New Detail3DArrayxDanm
            Danm(2) = New Detail3DArrayxDanm
            Danm(3) = New Detail3DArrayxDanm

            Boundary = New Detail3DArrayxKbr

            ' Each array gets a single default element, so element 0 can be read straight after
            ' construction without a Nothing check.
            HoopStpN = 0
            ReDim HoopStps(0)
            HoopStps(0) = New Detail3DHoopStpxStructure

            ShukinN = 0
            ReDim Shukins(0)
            Shukins(0) = New Detail3DShukinxStructure

            ReDim SubHoopStp(0)
            SubHoopStp(0) = New Detail3DSubHoopStpxStructure

            PanelN = 0
            ReDim Panels(0)
            Panels(0) = New Detail3DHoopStpxStructure


            ReDim Teks(0)
            Teks(0) = New Detail3DKisoKuiSubxStructure
        End Sub

        ''' <summary>
        ''' Deep-copies every nested array along with each element's own arrays. The cost grows with
        ''' the total number of hoop, shukin, panel, point and solid elements held.
        ''' </summary>
        Function Clone() As Detail3DArrayxStructure
            Dim obj As Detail3DArrayxStructure
            Using st As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(st, Me)
                st.Position = 0
                obj = CType(bf.Deserialize(st), Detail3DArrayxStructure)
            End Using
            Return obj
        End Function

    End Class

    ''' <summary>
    ''' Hoop record whose Points array is one-based and whose Solids array starts with one element.
    ''' The same type is used for both HoopStps and Panels in Detail3DArrayxStructure.
    ''' </summary>
    <Serializable()> _
    Public Class Detail3DHoopStpxStructure
        Public HoopStpKind As Integer
        Public Points() As Detail3DPointxStructure
        Public TekMark As String
        Public Shape3 As String
        Public Mate As String
        Public SpFlag As Integer
        Public TypeCode As Integer
        Public Pitch4 As Integer
        Public Num As Integer
        Public Solids() As Detail3DSolidxStructure
        Public BzType As Integer
        Public Sub New()
            HoopStpKind = 0
            ' ReDim Points(8) creates indices 0 to 8, but the loop fills only 1 to 8. Points(0) is
            ' Nothing, and eight points are usable.
            ReDim Points(8)

            Dim i As Integer
            For i = 1 To 8
                Points(i) = New Detail3DPointxStructure
            Next i
            TekMark = ""
            Shape3 = ""
            Mate = ""
            SpFlag = 0
            TypeCode = 0
            Pitch4 = 0

            Num = 0
            ' Solids starts with one default element, and Num starts at 0. As elsewhere, the
            ' counter is not derived from the array length.
            ReDim Solids(0)
            Solids(0) = New Detail3DSolidxStructure
            BzType = 0
        End Sub

        ''' <summary>
        ''' Copies Points and Solids, including the Nothing in Points(0), so the clone has the same
        ''' layout as the original.
        ''' </summary>
        Function Clone() As Detail3DHoopStpxStructure
            Dim obj As Detail3DHoopStpxStructure
            Using st As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(st, Me)
                st.Position = 0
                obj = CType(bf.Deserialize(st), Detail3DHoopStpxStructure)
            End Using
            Return obj
        End Function
    End Class

    ''' <summary>
    ''' Holds a main point array with direction and rotation fields, plus two parallel sets. One set
    ''' is TeiBlock1N, PlateFlg1, TeiSolid1 and Plate1; the other is the matching set ending in 2.
    ''' Plate1 and Plate2 use the type name Detail3DPlatexStructrue as spelled.
    ''' </summary>
    <Serializable()> _
    Public Class Detail3DShukinxStructure
        Public TekMark As String
        Public Shape5 As String
        Public Mate As String
        Public MainPointNum As Integer
        Public MainPoints() As Detail3DPointxStructure
        Public MainPointFlag As Double
        ''' <summary>
        ''' MainPointNot is an Integer, whereas the similar Polygon3DSolid.PointNot is a Boolean.
        ''' Values copied between the two need a conversion.
        ''' </summary>
        Public MainPointNot As Integer
        Public MainVecX As Double
        Public MainVecY As Double
        Public MainVecZ As Double
        Public MainOrgDataBui As Integer
        Public MainOrgDataRot As Double

        Public TeiIndex As Integer
        Public TeiDanmenFlag As Integer
        Public TeiBlock1N As Integer
        Public TeiBlock2N As Integer
        Public PlateFlg1 As Integer
        Public PlateFlg2 As Integer
        Public TeiSolid1() As Detail3DSolidxStructure
        Public TeiSolid2() As Detail3DSolidxStructure

        Public Plate1() As Detail3DPlatexStructrue
        Public Plate2() As Detail3DPlatexStructrue

        Public BzType As Integer

        ''' <summary>
        ''' Every array below starts with one default element at index 0, while MainPointNum,
        ''' TeiBlock1N and TeiBlock2N start at 0.
        ''' </summary>
        Public Sub New()
            TekMark = ""
            Shape5 = ""
            Mate = ""
            MainPointNum = 0
            ReDim MainPoints(0)
            MainPoints(0) = New Detail3DPointxStructure
            MainPointFlag = 0
            MainPointNot = 0
            MainVecX = 0 : MainVecY = 0 : MainVecZ = 0
            MainOrgDataBui = 0 : MainOrgDataRot = 0

            TeiIndex = 0
            TeiDanmenFlag = 0
            TeiBlock1N = 0
            TeiBlock2N = 0
            PlateFlg1 = 0
            PlateFlg2 = 0
            ReDim TeiSolid1(0)
            TeiSolid1(0) = New Detail3DSolidxStructure
            ReDim TeiSolid2(0)
            TeiSolid2(0) = New Detail3DSolidxStructure

            ReDim Plate1(0)
            Plate1(0) = New Detail3DPlatexStructrue
            ReDim Plate2(0)
            Plate2(0) = New Detail3DPlatexStructrue

            BzType = 0
        End Sub


        ''' <summary>
        ''' Copies the main points and both solid and plate sets, so the clone's arrays can be
        ''' resized without touching the original.
        ''' </summary>
        Function Clone() As Detail3DShukinxStructure
            Dim obj As Detail3DShukinxStructure
            Using st As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(st, Me)
                st.Position = 0
                obj = CType(bf.Deserialize(st), Detail3DShukinxStructure)
            End Using
            Return obj
        End Function
    End Class

    ''' <summary>
    ''' Holds two parallel groups, ending in 1 and 2. Each group has a counter and StartPoints,
    ''' EndPoints and Info_XYZ arrays; Mate and BzType are shared by both groups.
    ''' </summary>
    <Serializable()> _
    Public Class Detail3DSubHoopStpxStructure
        Public Num1 As Integer
        Public StartPoints1() As Detail3DPointxStructure
        Public EndPoints1() As Detail3DPointxStructure
        Public Info_XYZ1() As Detail3DPointxStructure
        Public Mate As String
        Public Num2 As Integer
        Public StartPoints2() As Detail3DPointxStructure
        Public EndPoints2() As Detail3DPointxStructure
        Public Info_XYZ2() As Detail3DPointxStructure
        Public BzType As Integer

        ''' <summary>
        ''' The six point arrays each begin with one default point, while Num1 and Num2 start at 0.
        ''' </summary>
        Public Sub New()
            Num1 = 0
            ReDim StartPoints1(0)
            StartPoints1(0) = New Detail3DPointxStructure
            ReDim EndPoints1(0)
            EndPoints1(0) = New Detail3DPointxStructure
            ReDim Info_XYZ1(0)
            Info_XYZ1(0) = New Detail3DPointxStructure

            Mate = ""
            Num2 = 0
            ReDim StartPoints2(0)
            StartPoints2(0) = New Detail3DPointxStructure
            ReDim EndPoints2(0)
            EndPoints2(0) = New Detail3DPointxStructure
            ReDim Info_XYZ2(0)
            Info_XYZ2(0) = New Detail3DPointxStructure

            BzType = 0
        End Sub


        ''' <summary>
        ''' Copies all six point arrays independently, so the start and end arrays of the clone
        ''' share nothing with the original.
        ''' </summary>
        Function Clone() As Detail3DSubHoopStpxStructure
            Dim obj As Detail3DSubHoopStpxStructure
            Using st As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(st, Me)
                st.Position = 0
                obj = CType(bf.Deserialize(st), Detail3DSubHoopStpxStructure)
            End Using
            Return obj
        End Function
    End Class

    <Serializable()>
    Partial Public Class Detail3DKisoKuiSubxStructure
        ''' <summary>
        ''' BlockN starts at 0 while Blocks already holds one default Detail3DKisoKuiSubxBlock at
        ''' index 0. The counter does not follow the array length.
        ''' </summary>
        Public BzType As Integer
        Public ID As Integer
        Public Shape4 As String
        Public BlockN As Integer
        Public Blocks() As Detail3DKisoKuiSubxBlock

        Public Sub New()
            BzType = 0
            ID = 0
            Shape4 = ""
            BlockN = 0
            ReDim Blocks(0)
            Blocks(0) = New Detail3DKisoKuiSubxBlock
        End Sub
        ''' <summary>
        ''' Copies the Blocks array and its elements. Because this class is Partial, fields in any
        ''' other part of the class are copied too, as long as they are serializable.
        ''' </summary>
        Function Clone() As Detail3DKisoKuiSubxStructure
            Dim obj As Detail3DKisoKuiSubxStructure
            Using st As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(st, Me)
                st.Position = 0
                obj = CType(bf.Deserialize(st), Detail3DKisoKuiSubxStructure)
            End Using
            Return obj
        End Function
    End Class

End Class
