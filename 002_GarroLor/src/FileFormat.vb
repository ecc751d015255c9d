' Holds one shared, application-wide instance of each data section, plus version constants, a bolt
' and nut sizing helper, and the serializable record classes that make up the data. Each class
' nested directly in FileFormat has a Clone method that makes a deep copy: it writes the object to
' a memory stream with BinaryFormatter and reads it back, so nested objects and arrays in the copy
' never share storage with the source. Constructors set each record's defaults. New records are
' stamped with the version constants declared here. BLDSTDxStructure builds a whole tree of nested
' defaults, and some of its values replace the ones set by the nested constructors.
Partial Public Class FileFormat
    ''' <summary>
    ''' Copied into ACCESSxStructure.DataVersion by that class's constructor. As a Const, it is
    ''' compiled into every assembly that references it, so those assemblies must be rebuilt to see
    ''' a new value.
    ''' </summary>
    Public Const FormatVersion As Integer = 4
    ''' <summary>
    ''' Copied into ACCESSxStructure.TableVersion by that class's constructor. Like FormatVersion,
    ''' its value is baked into callers when they compile.
    ''' </summary>
    Public Const TableFormatVersion As Integer = 1
    ''' <summary>
    ''' These fields are Shared, so each one holds a single value for the whole application domain,
    ''' not one per FileFormat instance. Every caller reads and writes the same slot. Nothing in
    ''' this class gives them an initial value.
    ''' </summary>
    Public Shared DefKEY As DEFKEYxStructure
    Public Shared FrameStaticData As FFFSTAxStructure
    Public Shared KUIS As KUISTAxStructure
    Public Shared ColumnStaticData As CCCSTAxStructure
    Public Shared NodeStaticData As NNNSTAxStructure
    Public Shared BasePlateStaticData As BPLSTAxStructure
    Public Shared ConcreteBasePlateData As CBPSTAxStructure
    Public Shared GirderStaticData As GGGSTAxStructure
    Public Shared SteelBeamGroupData As SBBSGSTAxStructure
    Public Shared BRACS As BRACSTAxStructure
    Public Shared WebStaticData As WWWSTAxStructure
    Public Shared SlabStaticData As SSSSTAxStructure
    Public Shared VOIDS As VOIDSTAxStructure
    Public Shared KABEGS As KABEGSTAxStructure
    Public Shared SiguHoopSet As SiguHoopSetxStructure
    Public Shared FrameHaiData As FFFHAIxStructure
    Public Shared NodeHaiData As NNNHAIxStructure
    Public Shared FcHaiData As FCCHAIxStructure
    Public Shared ColumnHaiData As CCCHAIxStructure
    Public Shared PileHaiData As PPTHAIxStructure
    Public Shared GirderHaiData As GGGHAIxStructure
    Public Shared WebHaiData As WWWHAIxStructure
    Public Shared WebKeyHaiData As WWKHAIxStructure
    Public Shared CrossWebHaiData As XWTHAIxStructure
    Public Shared CrossWebKeyHaiData As XWKHAIxStructure
    Public Shared BRATH As BRATHAIxStructure
    Public Shared KobHaiData As KOBTHAIxStructure
    Public Shared SLABH As SLBTHAIxStructure
    Public Shared SUNH As SUNHAIxStructure
    Public Shared SpHaiData As SPTHAIxStructure
    Public Shared SigPData As SCCSIGPxStructure
    Public Shared SigDData As SCCSIGDxStructure
    ''' <summary>
    ''' The three JTBOLTxStructure fields share a type but are separate slots. Assigning one of them
    ''' leaves the other two unchanged.
    ''' </summary>
    Public Shared JointBoltDataC As JTBOLTxStructure
    Public Shared JointBoltDataG As JTBOLTxStructure
    Public Shared JointBoltDataB As JTBOLTxStructure
    Public Shared CjjStaticData As CJJSTAxStructure
    Public Shared CjtStaticData As CJTSTAxStructure
    Public Shared GjjStaticData As GJJSTAxStructure
    Public Shared GjtStaticData As GJTSTAxStructure
    Public Shared BSIG As BSIGSTAxStructure

    ''' <summary>
    ''' Of these table version constants, only EstZumenCtrlxTableVersion is read in this file, where
    ''' it becomes the default Kei of DWTNAMExStructure.
    ''' </summary>
    Public Const EstTmarkCtrlxTableVersion As Integer = 1
    Public Const EstZumenCtrlxTableVersion As Integer = 10
    Public Const EstMojiListCtrlxTableVersion As Integer = 2
    Public Const EstDrawBaseKozoSekoCtrlTableVersion As Integer = 1
    Public Const FusejikuTableVersion As Integer = 2
    Public Const EstDrawListSelectCtrlxTableVersion As Integer = 1
    Public Const SakuzuTableMgrxTableVersion As Integer = 1

    ''' <summary>
    ''' The constructor has nothing to set up, because every field of FileFormat is Shared and the
    ''' rest of the class is nested types.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Returns three bolt and nut dimensions through its ByRef arguments. Sizes 16, 20, 22 and 24
    ''' are looked up in a fixed table. Every other size is derived by formula.
    ''' </summary>
    Public Shared Sub AccessBoltNutSize(ByVal Kei As Integer, _
                                        ByRef BtH As Double, ByRef NtH As Double, ByRef HabaB As Double)
        ' The table values do not follow the formula. For Kei = 24, the formula would give BtH =
        ' Int(14.4 + 0.5) = 14 and HabaB = Int(38.4 + 0.5) = 38, but the table returns 15 and 41.
        Select Case Kei
            Case 16
                BtH = 10
                NtH = 16
                HabaB = 27
            Case 20
                BtH = 13
                NtH = 20
                HabaB = 32
            Case 22
                BtH = 14
                NtH = 22
                HabaB = 36
            Case 24
                BtH = 15
                NtH = 24
                HabaB = 41
            Case Else
                ' Int floors its argument, so adding 0.5 first rounds positive results half up.
                ' For Kei = 30: BtH = Int(18.5) = 18, NtH = 30, HabaB = Int(48.5) = 48. For Kei =
                ' 12: BtH = Int(7.7) = 7, HabaB = Int(19.7) = 19. For Kei = 0, all three outputs
                ' are 0.
                BtH = Int(Kei * 0.6 + 0.5)
                NtH = Kei
                HabaB = Int(Kei * 1.6 + 0.5)
        End Select
    End Sub

    ''' <summary>
    ''' BinaryFormatter, which Clone relies on, throws when it meets a type without this attribute.
    ''' The same holds for every type reachable from the object being cloned.
    ''' </summary>
    <Serializable()> _
    Public Class ACCESSxStructure
        Public AppName As String
        Public AppVersion As String
        Public AppMajorVersion As Integer
        Public AppMinorVersion As Integer
        Public AppRevision As Integer
        Public UpdateDateTime As String
        Public UpDateUserName As String
        Public DataVersion As Integer

        Public TableAppVersion As String
        Public TableAppMajorVersion As Integer
        Public TableAppMinorVersion As Integer
        Public TableAppRevision As Integer
        Public TableUpdateDateTime As String
        Public TableUpDateUserName As String

        Public TableVersion As Integer
        Public TableTitle As String
        Public TableComment As String

        ''' <summary>
        ''' Neither this field nor the other make-version field is tied to a constant. Both start at
        ''' 0.
        ''' </summary>
        Public PolyMakeVersion As Integer
        Public DetailMakeVersion As Integer

        ''' <summary>
        ''' AppMajorVersion and the other numeric App fields are zeroed here. TableAppMajorVersion,
        ''' TableAppMinorVersion and TableAppRevision are not set, so they keep the Integer default
        ''' of 0. The two data-version fields take this build's constants, so a new record reports
        ''' the current format until it is overwritten.
        ''' </summary>
        Public Sub New()
            AppName = ""
            AppVersion = ""
            AppMajorVersion = 0
            AppMinorVersion = 0
            AppRevision = 0
            UpdateDateTime = ""
            UpDateUserName = ""
            DataVersion = FileFormat.FormatVersion
            TableAppVersion = ""
            TableUpdateDateTime = ""
            TableUpDateUserName = ""
            TableVersion = FileFormat.TableFormatVersion
            TableTitle = ""
            TableComment = ""
            PolyMakeVersion = 0
            DetailMakeVersion = 0
        End Sub

        ''' <summary>
        ''' Serializes Me into a memory stream and deserializes a new object from it. The result is
        ''' a deep copy: its strings and values are separate from Me, and later edits to either
        ''' object do not reach the other.
        ''' </summary>
        Public Function Clone() As ACCESSxStructure
            Dim Obj As ACCESSxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary. _
                                BinaryFormatter()
                bf.Serialize(ms, Me)
                ' Serialize leaves the stream positioned at its end. Without rewinding to 0,
                ' Deserialize would find no data to read and would throw.
                ms.Position = 0
                Obj = CType(bf.Deserialize(ms), ACCESSxStructure)
            End Using

            Return Obj
        End Function
    End Class

    <Serializable()> _
    Public Class MENUONOFFxStructure
        Public MenuName As String
        Public Entered As Integer
        Public Sub New()
            MenuName = ""
            Entered = 0
        End Sub

        ''' <summary>
        ''' Same serialize-and-read-back deep copy as the other Clone methods. The local variable
        ''' named MenuName shadows the field, so inside this function MenuName is the copy being
        ''' returned, not the field.
        ''' </summary>
        Public Function Clone() As MENUONOFFxStructure
            Dim MenuName As MENUONOFFxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary. _
                                BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                MenuName = CType(bf.Deserialize(ms), MENUONOFFxStructure)
            End Using
            Return MenuName
        End Function
    End Class

    <Serializable()> _
     Public Class KEI001xStructure
        Public Title As String
        Public Type As Integer
        Public Xspan As Integer
        Public Yspan As Integer

        Public Zkai1 As Integer
        Public Zkai2 As Integer
        Public Zkai3 As Integer
        Public KKAI As Integer
        Public GL As Double
        Public NearL As Double
        Public Z0level As Double

        Public MaxNID As Integer
        Public MaxVID As Integer
        Public MaxHID As Integer
        ''' <summary>
        ''' The field and constructor lines below list every member except BaseXjikuNo and
        ''' BaseYjikuNo. Those two are never assigned in the constructor, so they start at the
        ''' Integer default of 0.
        ''' </summary>
        Public BaseXjikuNo, BaseYjikuNo As Integer

        ''' <summary>
        ''' Defaults are not all zero: Zkai2 and KKAI start at 1, and NearL starts at 10.0. Code
        ''' that tests any of these for zero to mean unset will not see a fresh record that way.
        ''' </summary>
        Public Sub New()
            Title = ""
            Type = 0
            Xspan = 0
            Yspan = 0

            Zkai1 = 0
            Zkai2 = 1
            Zkai3 = 0
            KKAI = 1
            GL = 0.0#
            NearL = 10.0#
            Z0level = 0.0#

            MaxNID = 0
            MaxVID = 0
            MaxHID = 0
        End Sub
        Public Function Clone() As KEI001xStructure
            Dim KEI001x As KEI001xStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary. _
                                BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                KEI001x = CType(bf.Deserialize(ms), KEI001xStructure)
            End Using
            Return KEI001x
        End Function
    End Class

    <Serializable()> _
      Public Class KEI002xStructure
        Public Xspan() As Double
        Public Yspan() As Double
        Public Zspan() As Double

        ''' <summary>
        ''' ReDim with an upper bound of 0 gives each array exactly one element, at index 0, so the
        ''' arrays are never Nothing on a fresh record.
        ''' </summary>
        Public Sub New()
            ReDim Xspan(0)
            ReDim Yspan(0)
            ReDim Zspan(0)
        End Sub
        ''' <summary>
        ''' VB arrays take an upper bound, not a count. For example, Xsn = 5 creates Xspan with six
        ''' elements, indices 0 through 5. A negative argument would make ReDim throw.
        ''' </summary>
        Public Sub New(ByVal Xsn As Integer, ByVal Ysn As Integer, ByVal Zsn As Integer)
            ReDim Xspan(Xsn)
            ReDim Yspan(Ysn)
            ReDim Zspan(Zsn)
        End Sub

        ''' <summary>
        ''' The deep copy duplicates all three arrays. Resizing or editing the copy's arrays leaves
        ''' the source's arrays unchanged.
        ''' </summary>
        Public Function Clone() As KEI002xStructure
            Dim KEI002x As KEI002xStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary. _
                                BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                KEI002x = CType(bf.Deserialize(ms), KEI002xStructure)
            End Using
            Return KEI002x
        End Function
    End Class

    <Serializable()> _
     Public Class DWTNAMExStructure
        Public Xname() As String
        Public Yname() As String
        Public Zname() As String
        Public Kei As Integer

        ''' <summary>
        ''' The three name arrays hold one element each, and each element is Nothing until assigned.
        ''' Kei starts as EstZumenCtrlxTableVersion, which is 10.
        ''' </summary>
        Public Sub New()
            ReDim Xname(0)
            ReDim Yname(0)
            ReDim Zname(0)
            Kei = EstZumenCtrlxTableVersion
        End Sub
        ''' <summary>
        ''' Each argument is an upper bound, so Xjk = 3 yields four elements in Xname. The string
        ''' elements stay Nothing until set.
        ''' </summary>
        Public Sub New(ByVal Xjk As Integer, ByVal Yjk As Integer, ByVal Zjk As Integer)
            ReDim Xname(Xjk)
            ReDim Yname(Yjk)
            ReDim Zname(Zjk)
            Kei = EstZumenCtrlxTableVersion
        End Sub

        Public Function Clone() As DWTNAMExStructure
            Dim DWTNAMEx As DWTNAMExStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary. _
                                BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                DWTNAMEx = CType(bf.Deserialize(ms), DWTNAMExStructure)
            End Using
            Return DWTNAMEx
        End Function
    End Class

    <Serializable()> _
     Public Class KEI401xStructure
        Public Sx As Integer
        Public Ex As Integer
        Public Sy As Integer
        Public Ey As Integer
        Public Kai1 As Integer
        Public Kai2 As Integer

        Public Flag As String

        Public X As Double
        Public Y As Double
        Public Z As Double
        'ゾーン配置Activeflag
        Public ActiveFlag As Integer
        ''' <summary>
        ''' Every field is reset, including ActiveFlag, so a new record starts with an empty Flag
        ''' and all coordinates at 0.0.
        ''' </summary>
        Public Sub New()
            Sx = 0
            Ex = 0
            Sy = 0
            Ey = 0
            Kai1 = 0
            Kai2 = 0
            Flag = ""
            X = 0.0 : Y = 0.0 : Z = 0.0
            ActiveFlag = 0
        End Sub
        Public Function Clone() As KEI401xStructure
            Dim KEI401x As KEI401xStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary. _
                                BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                KEI401x = CType(bf.Deserialize(ms), KEI401xStructure)
            End Using
            Return KEI401x
        End Function
    End Class

    <Serializable()> _
    Public Class KEI301xStructure
        Public ConnectZ As String
        Public Sub New()
            ConnectZ = ""
        End Sub
        Public Function Clone() As KEI301xStructure
            Dim KEI301x As KEI301xStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary. _
                                BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                KEI301x = CType(bf.Deserialize(ms), KEI301xStructure)
            End Using
            Return KEI301x
        End Function
    End Class

    <Serializable()> _
    Public Class KEINODExStructure
        Public ID As Integer
        Public VID1 As Integer
        Public VID2 As Integer
        Public HID As Integer
        Public PosiX As Double
        Public PosiY As Double
        Public PosiZ As Double
        Public GroupID As Integer
        Public Sub New()
            ID = 0
            VID1 = 0
            VID2 = 0
            HID = 0
            PosiX = 0.0#
            PosiY = 0.0#
            PosiZ = 0.0#
            GroupID = 0
        End Sub
        ''' <summary>
        ''' Copies the eight fields one by one. All of them are Integer or Double, so the new node
        ''' is fully independent of Node, just as a Clone would be, but without the serialization
        ''' round trip. Passing Nothing throws on the first field access.
        ''' </summary>
        Public Sub New(ByVal Node As KEINODExStructure)
            ID = Node.ID
            VID1 = Node.VID1
            VID2 = Node.VID2
            HID = Node.HID
            PosiX = Node.PosiX
            PosiY = Node.PosiY
            PosiZ = Node.PosiZ
            GroupID = Node.GroupID
        End Sub
        ''' <summary>
        ''' Gives the same result as the copy constructor above, by the serialization route used
        ''' across this file.
        ''' </summary>
        Public Function Clone() As KEINODExStructure
            Dim KEINODEx As KEINODExStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary. _
                                BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                KEINODEx = CType(bf.Deserialize(ms), KEINODExStructure)
            End Using
            Return KEINODEx
        End Function
    End Class

    <Serializable()> _
    Public Class VerticalPlanexStructure
        Public VID As Integer
        Public Syu As Integer
        Public Tno As Integer
        Public Tname As String
        Public Kai1 As Integer
        Public Kai2 As Integer
        ''' <summary>
        ''' All numeric fields start at 0, and Tname starts as an empty string rather than Nothing.
        ''' </summary>
        Public Sub New()
            VID = 0
            Syu = 0
            Tno = 0
            Tname = ""
            Kai1 = 0
            Kai2 = 0
        End Sub
        Public Function Clone() As VerticalPlanexStructure
            Dim VPln As VerticalPlanexStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary. _
                                BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                VPln = CType(bf.Deserialize(ms), VerticalPlanexStructure)
            End Using
            Return VPln
        End Function
    End Class

    <Serializable()> _
    Public Class HorizontalPlanexStructure
        Public HID As Integer
        Public Syu As Integer
        Public Zno As Integer
        Public Zname As String
        Public ConnectHID As Integer
        ''' <summary>
        ''' ConnectHID starts at 0. Like the other numeric fields here, it is only a default, not a
        ''' link to any existing record.
        ''' </summary>
        Public Sub New()
            HID = 0
            Syu = 0
            Zno = 0
            Zname = ""
            ConnectHID = 0
        End Sub
        Public Function Clone() As HorizontalPlanexStructure
            Dim HPln As HorizontalPlanexStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary. _
                                BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                HPln = CType(bf.Deserialize(ms), HorizontalPlanexStructure)
            End Using
            Return HPln
        End Function
    End Class

    <Serializable()> _
    Public Class KEIFLAGxStructure
        Public Type As String
        Public Flag As Integer
        Public Sub New()
            Type = ""
            Flag = 0
        End Sub
        Public Function Clone() As KEIFLAGxStructure
            Dim KEIFLAGx As KEIFLAGxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary. _
                                BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                KEIFLAGx = CType(bf.Deserialize(ms), KEIFLAGxStructure)
            End Using
            Return KEIFLAGx
        End Function
    End Class

    <Serializable()> _
    Public Class KTSPTLxStructure
        Public XYZ As Integer
        Public Frm1 As Integer
        Public Frm2 As Integer

        Public SX As Double
        Public SY As Double
        Public EX As Double
        Public EY As Double

        ''' <summary>
        ''' The four coordinates are zeroed on one line with statement separators. Each assignment
        ''' still runs separately, in order.
        ''' </summary>
        Public Sub New()
            XYZ = 0
            Frm1 = 0
            Frm2 = 0
            SX = 0 : SY = 0 : EX = 0 : EY = 0
        End Sub

        Public Function Clone() As KTSPTLxStructure
            Dim KTSPTL As KTSPTLxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary. _
                                BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                KTSPTL = CType(bf.Deserialize(ms), KTSPTLxStructure)
            End Using
            Return KTSPTL
        End Function
    End Class

    <Serializable()> _
    Public Class KEIENKOxStructure
        Public VID As Integer
        Public Kai1 As Integer
        Public Kai2 As Integer
        Public CX As Double
        Public CY As Double
        Public R As Double
        Public SAngle As Double
        Public EAngle As Double
        Public ActiveFlag As Integer
        ''' <summary>
        ''' ActiveFlag is not assigned here, but an Integer field already defaults to 0. A new
        ''' record therefore matches KEI401xStructure, which sets ActiveFlag to 0 explicitly.
        ''' </summary>
        Public Sub New()
            VID = 0
            Kai1 = 0
            Kai2 = 0
            CX = 0.0#
            CY = 0.0#
            R = 0.0#
            SAngle = 0.0#
            EAngle = 0.0#
        End Sub
        Public Function Clone() As KEIENKOxStructure
            Dim KEIENKOx As KEIENKOxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary. _
                                BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                KEIENKOx = CType(bf.Deserialize(ms), KEIENKOxStructure)
            End Using
            Return KEIENKOx
        End Function
    End Class

    <Serializable()> _
    Partial Public Class BLDSTDxStructure
        ''' <summary>
        ''' Each group of settings is a separate nested object. Clone copies the whole tree, so a
        ''' cloned BLDSTDxStructure can be edited without touching the source's nested objects.
        ''' </summary>
        Public Kutai As BLDSTDxKUTAI
        Public Rebar As BLDSTDxREBAR
        Public Kaburi As BLDSTDxKABURI
        Public ColumnFukasi As BLDSTDxCOLUMNFUKASI
        Public GirderFukasi As BLDSTDxGIRDERFUKASI
        Public BarJoint As BLDSTDxBARJOINT
        Public GBtmAnc As BLDSTDxGBTMANC
        Public PlateNutUse As Integer
        Public GirderRebar As BLDSTDxHARIHAIKIN
        Public BeamRebar As BLDSTDxHARIHAIKIN
        ''' <summary>
        ''' Each nested constructor runs first and sets its own defaults. The object initializers
        ''' written here then run afterwards, so their values win. One example: BLDSTDxKUTAI.New
        ''' sets Chihanryoku to 0, but the initializer below leaves it at 1. Fields that no
        ''' initializer mentions keep the nested default, such as FCom, FTop and FBtm, which stay at
        ''' 70.
        ''' </summary>
        Public Sub New()
            Kutai = New BLDSTDxKUTAI With {
                .WallStretch = True,
                .PileStretch = New BLDSTDxKUTAI.BLDSTDxKUTAIxPILESTRETCH With {
                    .Girder = True,
                    .Beam = True,
                    .Slab = True
                },
                .Diaphragm = True,
                .PinAki = 0,
                .Chihanryoku = 1,
                .BuzaiConnectDist = 300
            }

            ' Mate takes the result of Queries.SqlQueryText.GetHoopMaterial(), so that call runs
            ' every time a BLDSTDxStructure is constructed. If the call throws, construction of
            ' the whole object fails with it.
            Rebar = New BLDSTDxREBAR With {
                .SiguHoop = New BLDSTDxREBAR.BLDSTDxREBARxSIGUHOOP With {
                    .Pitch = 150.0,
                    .Mate = Queries.SqlQueryText.GetHoopMaterial()
                },
                .GBtmAnchor = 1,
                .CTopHook = 1,
                .ColumnTeichaku = New BLDSTDxREBAR.BLDSTDxREBARxCOLUMN,
                .GirderTeichaku = New BLDSTDxREBAR.BLDSTDxREBARxGIRDER,
                .TeichakuType = 0
            }
            Rebar.ColumnTeichaku.MinKei = 16
            ' ReDim replaces the array made by BLDSTDxREBARxCOLUMN.New with a new three-element
            ' array whose elements are all Nothing. Only indices 1 and 2 are then set to empty
            ' strings, so index 0 of U, D, L and R stays Nothing.
            ReDim Rebar.ColumnTeichaku.U(2)
            Rebar.ColumnTeichaku.U(1) = ""
            Rebar.ColumnTeichaku.U(2) = ""
            ReDim Rebar.ColumnTeichaku.D(2)
            Rebar.ColumnTeichaku.D(1) = ""
            Rebar.ColumnTeichaku.D(2) = ""
            ReDim Rebar.ColumnTeichaku.L(2)
            Rebar.ColumnTeichaku.L(1) = ""
            Rebar.ColumnTeichaku.L(2) = ""
            ReDim Rebar.ColumnTeichaku.R(2)
            Rebar.ColumnTeichaku.R(1) = ""
            Rebar.ColumnTeichaku.R(2) = ""
            Rebar.ColumnTeichaku.Cir = ""
            ' The girder arrays follow the same pattern with upper bound 3. Indices 1 through 3
            ' become empty strings, and index 0 of U and D stays Nothing.
            Rebar.GirderTeichaku.MinKei = 16
            ReDim Rebar.GirderTeichaku.U(3)
            Rebar.GirderTeichaku.U(1) = ""
            Rebar.GirderTeichaku.U(2) = ""
            Rebar.GirderTeichaku.U(3) = ""
            ReDim Rebar.GirderTeichaku.D(3)
            Rebar.GirderTeichaku.D(1) = ""
            Rebar.GirderTeichaku.D(2) = ""
            Rebar.GirderTeichaku.D(3) = ""
            Rebar.GirderTeichaku.Top = 0
            Rebar.GirderTeichaku.Btm = 0
            Rebar.TeichakuType = 0

            ' Several values here differ from the nested constructors. ListZu.StpLR becomes 40,
            ' where BLDSTDxKABURIxLIST.New sets 50. GStpX.D and GStpY.U become 80, where
            ' EdgeDistances.New sets 40 on every side. The FGStp pairs differ on every side. Hoop
            ' is restated as 40, the same as its nested default.
            Kaburi = New BLDSTDxKABURI With {
                .ListZu = New BLDSTDxKABURI.BLDSTDxKABURIxLIST With {
                    .Hoop = 40,
                    .StpU = 50,
                    .StpD = 50,
                    .StpLR = 40
                },
                .Hoop = 40,
                .GStpX = New BLDSTDxKABURI.EdgeDistances With {
                    .U = 40,
                    .D = 80,
                    .L = 40,
                    .R = 40
                },
                .GStpY = New BLDSTDxKABURI.EdgeDistances With {
                    .U = 80,
                    .D = 40,
                    .L = 40,
                    .R = 40
                },
                .FGStpX = New BLDSTDxKABURI.EdgeDistances With {
                    .U = 50,
                    .D = 110,
                    .L = 50,
                    .R = 50
                },
                .FGStpY = New BLDSTDxKABURI.EdgeDistances With {
                    .U = 90,
                    .D = 70,
                    .L = 50,
                    .R = 50
                }
            }

            '柱配筋要領
            ColumnFukasi = New BLDSTDxCOLUMNFUKASI With {
                .Hokyo = New BLDSTDxFUKASIxHOKYO With {
                    .Atu1 = 70,
                    .Atu2 = 200,
                    .KEI1 = 16,
                    .Pitch1 = 300,
                    .KEI2 = 16,
                    .Pitch2 = 300,
                    .Kei3 = 16,
                    .Pitch3 = 300,
                    .TeiType = 1,
                    .TeiD = 20,
                    .TeiMM = 320
                },
                .Hoop = New BLDSTDxFUKASIxSUB With {
                    .KeiFlag = 1,
                    .KEI = 16,
                    .PitchFlag = 0,
                    .Pitch = 200,
                    .TeiType = 1,
                    .TeiD = 15,
                    .TeiMM = 200,
                    .Kaburi = 40
                }
            }
            '大梁配筋要領
            GirderFukasi = New BLDSTDxGIRDERFUKASI With {
                .Hokyo = New BLDSTDxFUKASIxHOKYO With {
                    .Atu1 = 70,
                    .Atu2 = 200,
                    .KEI1 = 16,
                    .Pitch1 = 300,
                    .KEI2 = 16,
                    .Pitch2 = 300,
                    .Kei3 = 16,
                    .Pitch3 = 300,
                    .TeiType = 1,
                    .TeiD = 20,
                    .TeiMM = 320
                },
                .Stp = New BLDSTDxFUKASIxSUB With {
                    .KeiFlag = 1,
                    .KEI = 16,
                    .PitchFlag = 0,
                    .Pitch = 200,
                    .TeiType = 1,
                    .TeiD = 15,
                    .TeiMM = 200,
                    .Kaburi = 40
                },
                .Hara = New BLDSTDxFUKASIxHARA With {
                    .KeiFlag = 1,
                    .KEI = 16
                }
            }

            'バージョン6.0.58追加
            'バーの継ぎ手　継ぎ手定着使用区分
            BarJoint = New BLDSTDxBARJOINT With {
                .KEI1 = 19,
                .KEI2 = 41
            }

            'バージョン6.2.36追加
            '基礎梁定着方法　上端筋は標準、下端筋は折り返し定着
            GBtmAnc = New BLDSTDxGBTMANC With {
                .Top = 2,
                .Btm = 1
            }

            '梁配筋要領初期値
            GirderRebar = New BLDSTDxHARIHAIKIN With {
                .Nige = New BLDSTDxHARIHAIKIN.BLDSTDxHARIHAIKINxNIGE With {
                    .U1 = 150.0#,
                    .U2 = 220.0#,
                    .U3 = 250.0#,
                    .D3 = 250.0#,
                    .D2 = 220.0#,
                    .D1 = 150.0#
                },
                .TopYocho = New BLDSTDxHARIHAIKIN.BLDSTDxHARIHAIKINxTOPYOCHO With {
                    .Tanbu = 15.0#,
                    .Chuou = 20.0#
                },
                .AnchorMinLength = 8.0#,
                .Hara = New BLDSTDxHARIHAIKIN.BLDSTDxHARIHAIKINxHARA With {
                    .Yocho = 30.0#,
                    .MinKEI = 16,
                    .Teichaku = 5.0#
                }
            }

            '小梁配筋要領初期値
            BeamRebar = New BLDSTDxHARIHAIKIN With {
                .Nige = New BLDSTDxHARIHAIKIN.BLDSTDxHARIHAIKINxNIGE With {
                    .U1 = 100.0#,
                    .U2 = 155.0#,
                    .U3 = 210.0#,
                    .D3 = 210.0#,
                    .D2 = 155.0#,
                    .D1 = 100.0#
                },
                .TopYocho = New BLDSTDxHARIHAIKIN.BLDSTDxHARIHAIKINxTOPYOCHO With {
                    .Tanbu = 15.0#,
                    .Chuou = 20.0#
                },
                .AnchorMinLength = 8.0#,
                .Hara = New BLDSTDxHARIHAIKIN.BLDSTDxHARIHAIKINxHARA With {
                    .Yocho = 30.0#,
                    .MinKEI = 16,
                    .Teichaku = 5.0#
                }
            }
        End Sub
        ''' <summary>
        ''' The serialization round trip reaches every nested object, so each type in the tree must
        ''' be serializable or the copy throws at run time. That includes the fukasi, bar joint,
        ''' anchor and haikin classes, whose parts are declared elsewhere.
        ''' </summary>
        Public Function Clone() As BLDSTDxStructure
            Dim BLDSTDx As BLDSTDxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary. _
                                BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                BLDSTDx = CType(bf.Deserialize(ms), BLDSTDxStructure)
            End Using
            Return BLDSTDx
        End Function
        ''' <summary>
        ''' These defaults apply only when the class is constructed on its own. Inside
        ''' BLDSTDxStructure, Chihanryoku is raised to 1, while the other values are restated
        ''' unchanged.
        ''' </summary>
        <Serializable()> _
        Public Class BLDSTDxKUTAI
            Public WallStretch As Boolean
            Public PileStretch As BLDSTDxKUTAIxPILESTRETCH
            Public Diaphragm As Boolean
            Public PinAki As Integer
            Public Chihanryoku As Integer
            ''' <summary>
            ''' BuzaiConnectDist is a Double, even though the outer initializer assigns it the whole
            ''' number 300.
            ''' </summary>
            Public BuzaiConnectDist As Double
            Public Sub New()
                WallStretch = True
                ' A fresh pile-stretch object is created for every BLDSTDxKUTAI, so two settings
                ' objects never share one.
                PileStretch = New BLDSTDxKUTAIxPILESTRETCH
                Diaphragm = True
                PinAki = 0
                Chihanryoku = 0
                BuzaiConnectDist = 300.0#
            End Sub
            ''' <summary>
            ''' All three flags default to True. The outer initializer sets the same three values
            ''' again, so building either way gives the same result.
            ''' </summary>
            <Serializable()> _
            Public Class BLDSTDxKUTAIxPILESTRETCH
                Public Girder As Boolean
                Public Beam As Boolean
                Public Slab As Boolean
                Public Sub New()
                    Girder = True
                    Beam = True
                    Slab = True
                End Sub
            End Class
        End Class
        <Serializable()> _
        Public Class BLDSTDxREBAR
            Public SiguHoop As BLDSTDxREBARxSIGUHOOP
            Public GBtmAnchor As Integer
            Public CTopHook As Integer
            Public ColumnTeichaku As BLDSTDxREBARxCOLUMN
            Public GirderTeichaku As BLDSTDxREBARxGIRDER
            Public TeichakuType As Integer
            ''' <summary>
            ''' CTopHook and GBtmAnchor both default to 1, and the outer initializer keeps those
            ''' values.
            ''' </summary>
            Public Sub New()
                SiguHoop = New BLDSTDxREBARxSIGUHOOP
                GBtmAnchor = 1 '基礎梁下端筋定着は折り返し定着
                CTopHook = 1 '柱頭曲げ込み
                ColumnTeichaku = New BLDSTDxREBARxCOLUMN
                GirderTeichaku = New BLDSTDxREBARxGIRDER
                TeichakuType = 0
            End Sub
            <Serializable()> _
            Public Class BLDSTDxREBARxSIGUHOOP
                Public Pitch As Double
                Public Mate As String
                Public Sub New()
                    ' Mate is an empty string when this class is built directly. BLDSTDxStructure
                    ' replaces it with the value it gets from the hoop material query.
                    Pitch = 150
                    Mate = ""
                End Sub
            End Class
            ''' <summary>
            ''' Each side array holds three elements, indices 0 to 2. The elements stay Nothing
            ''' until assigned, and MinKei starts at 0; the outer constructor raises MinKei to 16.
            ''' </summary>
            <Serializable()> _
            Public Class BLDSTDxREBARxCOLUMN
                Public MinKei As Integer
                Public U() As String
                Public D() As String
                Public L() As String
                Public R() As String
                Public Cir As String
                Public Sub New()
                    MinKei = 0
                    ReDim U(2)
                    ReDim D(2)
                    ReDim L(2)
                    ReDim R(2)
                    Cir = ""
                End Sub
            End Class
            ''' <summary>
            ''' U and D hold four elements each, indices 0 to 3. Top and Btm start at 0, and MinKei
            ''' starts at 0 until the outer constructor sets it to 16.
            ''' </summary>
            <Serializable()> _
            Public Class BLDSTDxREBARxGIRDER
                Public MinKei As Integer
                Public U() As String
                Public D() As String
                Public Top As Integer
                Public Btm As Integer
                Public Sub New()
                    MinKei = 0
                    ReDim U(3)
                    ReDim D(3)
                    Top = 0
                    Btm = 0
                End Sub
            End Class
        End Class
        ''' <summary>
        ''' FCom, FTop and FBtm default to 70. Hoop and every EdgeDistances side start at 40 before
        ''' any override from the outer constructor.
        ''' </summary>
        <Serializable()> _
        Public Class BLDSTDxKABURI
            Public ListZu As BLDSTDxKABURIxLIST
            Public FCom As Double
            Public FTop As Double
            Public FBtm As Double
            Public Hoop As Double
            Public GStpX As EdgeDistances
            Public GStpY As EdgeDistances
            Public FGStpX As EdgeDistances
            Public FGStpY As EdgeDistances
            Public Sub New()
                ListZu = New BLDSTDxKABURIxLIST
                FCom = 70
                FTop = 70
                FBtm = 70
                Hoop = 40
                GStpX = New EdgeDistances
                GStpY = New EdgeDistances
                FGStpX = New EdgeDistances
                FGStpY = New EdgeDistances
            End Sub
            ''' <summary>
            ''' The standalone default for StpLR is 50. BLDSTDxStructure lowers it to 40 when
            ''' building its own copy.
            ''' </summary>
            <Serializable()> _
            Public Class BLDSTDxKABURIxLIST
                Public Hoop As Double
                Public StpU As Double
                Public StpD As Double
                Public StpLR As Double
                Public Sub New()
                    Hoop = 40
                    StpU = 50
                    StpD = 50
                    StpLR = 50
                End Sub
            End Class
            ''' <summary>
            ''' Every side starts at 40. Each stirrup group in BLDSTDxKABURI gets its own instance,
            ''' so changing one side of one group never shifts another group.
            ''' </summary>
            <Serializable()> _
            Public Class EdgeDistances
                Public U As Double
                Public D As Double
                Public L As Double
                Public R As Double
                Public Sub New()
                    U = 40
                    D = 40
                    L = 40
                    R = 40
                End Sub
            End Class
        End Class
        <Serializable()> _
        Partial Public Class BLDSTDxFUKASIxHOKYO
        End Class

    End Class


End Class
