' Defines serializable settings and data records, nested inside FileFormat, whose constructors
' fill in default values and whose Clone methods return deep copies. ScadSakuzuCtrlxStructure sits
' at the top: its constructor builds fixed-size arrays of coded entries, creates its single
' sub-records and leaves the open-ended arrays at one empty slot. ScadDwMsizexStructure holds
' groups of Tate, Aida and Hi triples built from ScadDwMsizexItemxStructure, and sets a default
' for each one it touches. Every Clone works the same way: it serializes Me into a MemoryStream
' with BinaryFormatter, rewinds the stream and deserializes a new object graph. For that to work,
' every type the graph reaches must carry the Serializable attribute.
Option Strict Off
Option Explicit On

Imports System
Imports System.IO
Imports System.Collections.Generic
Imports System.Runtime.Serialization.Formatters.Binary

Partial Public Class FileFormat

    Partial Public Class EstmSteelxStructure
        Partial Public Class TugiteBozaixStructure
            ''' <summary>
            ''' TugiteBozaixStructure is the only class here without the Serializable attribute.
            ''' None of the serialized classes shown hold a field of this type, so their Clone calls
            ''' never reach it. Adding such a field to one of them would make its BinaryFormatter
            ''' call throw.
            ''' </summary>
            Public Hoko As Integer = 0 '0 1 2
            Public Sunpo As String = ""
            Public h3 As Double = 0
            Public h4 As Double = 0
            Public Mate As String = ""
        End Class

        <Serializable()>
        Public Class TugitePlatexStructure
            ''' <summary>
            ''' Each of the four parts gets its own ItemxStructure instance at construction, so none
            ''' of them is Nothing and changing one part never changes another.
            ''' </summary>
            Public FlanOut As New ItemxStructure
            Public FlanIn As New ItemxStructure
            Public web As New ItemxStructure
            Public webH4 As New ItemxStructure
            ''' <summary>
            ''' OneSetWeight is a stored value. Nothing here derives it from the Weight fields of
            ''' the four items, so callers must keep the two in step themselves.
            ''' </summary>
            Public OneSetWeight As Double = 0
            <Serializable()>
            Public Class ItemxStructure
                Public Sunpo As String = ""
                Public T As Double = 0
                Public Mate As String = ""
                Public WeiPlate As Double = 0
                Public NN As Integer = 0
                Public Weight As Double = 0
            End Class
        End Class
        <Serializable()>
        Public Class TugiteBoltxStructure
            ''' <summary>
            ''' Flan, web and webH4 each start as a separate ItemxStructure, so every count and text
            ''' field begins at 0 or an empty string rather than Nothing.
            ''' </summary>
            Public Flan As New ItemxStructure
            Public web As New ItemxStructure
            Public webH4 As New ItemxStructure
            <Serializable()>
            Public Class ItemxStructure
                Public KEI As String = ""
                Public KubiLen As Double = 0
                Public Mate As String = ""
                Public Matrix As String = ""
                Public MatrixFlag As Integer = 0
                Public NN As Integer = 0
            End Class
        End Class
    End Class
    <Serializable()>
    Public Class EstmRebarPTNxStructure
        ''' <summary>
        ''' X1, Y1, X2 and Y2 here are Integer, while the matching fields in OffsetxStructure are
        ''' Double. Assigning fractional offsets into these fields narrows them, which Option Strict
        ''' Off permits without a cast.
        ''' </summary>
        Public ID As Integer = 0
        Public BuzaiType As Integer = 0
        Public Fugo As String = ""
        Public Floor As Integer = 0
        Public X1 As Integer = 0
        Public Y1 As Integer = 0
        Public X2 As Integer = 0
        Public Y2 As Integer = 0
        ''' <summary>
        ''' Offset is created with the record, so Offset.X1 and the other offsets can be read right
        ''' away and all start at 0.
        ''' </summary>
        Public Offset As New OffsetxStructure
        Public Span As String = ""
        Public TeichakuType As Integer = 0
        Public Quantity As Integer = 0
        Public Remarks As String = ""
        ''' <summary>
        ''' Deep copy by round trip: Me is written into an in-memory stream and read back as a new
        ''' object. The copy gets its own OffsetxStructure, so editing the clone's offsets leaves
        ''' the source unchanged.
        ''' </summary>
        Public Overloads Function Clone() As EstmRebarPTNxStructure
            Dim cloneObj As EstmRebarPTNxStructure
            Using ms As New MemoryStream()
                Dim bf As New BinaryFormatter()
                bf.Serialize(ms, Me)
                ' Serialize leaves the stream positioned at its end. Without rewinding to 0,
                ' Deserialize would find no data to read and throw.
                ms.Position = 0
                cloneObj = CType(bf.Deserialize(ms), EstmRebarPTNxStructure)
            End Using
            Return cloneObj
        End Function
        <Serializable()>
        Public Class OffsetxStructure
            ''' <summary>
            ''' These Double offsets default to 0 and are copied into the clone together with their
            ''' parent.
            ''' </summary>
            Public X1 As Double = 0
            Public Y1 As Double = 0
            Public X2 As Double = 0
            Public Y2 As Double = 0
        End Class
    End Class
    '----------ScadSakuzuCtrlxStructure------複製用
    <Serializable()>
    Public Class ScadSakuzuCtrlxStructure
        ''' <summary>
        ''' TblID is still 0 when the constructor passes it to each DrawingDimensions and TagStCtrl
        ''' entry, because only this initializer has run by then. Setting TblID afterwards does not
        ''' reassign those entries.
        ''' </summary>
        Public TblID As Integer = 0
        Public St3Title As String = ""
        Public St3Comment As String = ""
        Public St3FileName As String = ""
        Public MgrTableName As String = ""
        Public MgrTableComment As String = ""
        Public SakuzuTableMgrID As Integer = 0
        Public UseFlag As String = ""
        Public DwMsize As New ScadDwMsizexStructure
        Public DwMfont As New ScadDwMfontxStructure
        Public DwMichi As New ScadDwMichixStructure
        Public MarkSlitSettings As New ScadDwMsltxStructure
        Public DwMrot As New ScadDwMrotxStructure
        Public HistoryParameters As New ScadKakoParxStructure
        Public MListW As New ScadMListWxStructure
        ''' <summary>
        ''' The bound given here creates an array that the constructor at once replaces with ReDim.
        ''' The constructor's ReDim decides the size actually used.
        ''' </summary>
        Public DrawingDimensions(50) As ScadZuDimxStructure
        Public TagStCtrl(9) As ScadTagStCtrlxStructure
        ''' <summary>
        ''' TagDef, TekName, Tcorner and LineKind have no New here. They are Nothing until the
        ''' constructor assigns them, so any other way of creating this object must set them too.
        ''' </summary>
        Public TagDef As ScadTagDefxStructure
        Public MarkConditions(20) As ScadDwJyokenxStructure
        ''' <summary>
        ''' The initializer gives TekkinCtrl one slot, but the constructor ReDims it to ten slots,
        ''' indexed 0 to 9.
        ''' </summary>
        Public TekkinCtrl(0) As ScadTekkinCtrlxStructure
        Public TekName As ScadTekNamexStructure
        Public SteelMembers(0) As ScadSKouzaixStructure
        Public Tcorner As ScadTcornerxStructure
        ''' <summary>
        ''' LayerCtrl, LayerAttributes and SakuzuEdit are declared without bounds and stay Nothing
        ''' until the constructor ReDims each of them.
        ''' </summary>
        Public LayerCtrl() As ScadLayerCtrlxStructure
        Public LayerAttributes() As ScadLayZokuxStructure
        Public LineKind As ScadLineKindxStructure
        Public SakuzuEdit() As ScadSakuzuEditxStructure
        ''' <summary>
        ''' Field initializers run before this body, so each ReDim below throws away the array the
        ''' initializer built and builds a new one.
        ''' </summary>
        Public Sub New()
            ' ReDim (50) gives 51 slots. Slot 0 is left Nothing, so loops over this array must
            ' start at 1 or check each slot for Nothing.
            ReDim DrawingDimensions(50)
            ' The second argument is a code, not the slot number. For example, slot 3 holds code
            ' 4, no slot holds code 3, and slot 26 holds 221 between 211 and 212. Finding an entry
            ' by code therefore means scanning the slots rather than indexing by the code.
            DrawingDimensions(1) = New ScadZuDimxStructure(TblID, 1)
            DrawingDimensions(2) = New ScadZuDimxStructure(TblID, 2)
            DrawingDimensions(3) = New ScadZuDimxStructure(TblID, 4)
            DrawingDimensions(4) = New ScadZuDimxStructure(TblID, 5)
            DrawingDimensions(5) = New ScadZuDimxStructure(TblID, 6)
            DrawingDimensions(6) = New ScadZuDimxStructure(TblID, 7)
            DrawingDimensions(7) = New ScadZuDimxStructure(TblID, 101)
            DrawingDimensions(8) = New ScadZuDimxStructure(TblID, 102)
            DrawingDimensions(9) = New ScadZuDimxStructure(TblID, 103)
            DrawingDimensions(10) = New ScadZuDimxStructure(TblID, 801)
            DrawingDimensions(11) = New ScadZuDimxStructure(TblID, 804)
            DrawingDimensions(12) = New ScadZuDimxStructure(TblID, 810)
            DrawingDimensions(13) = New ScadZuDimxStructure(TblID, 811)
            DrawingDimensions(14) = New ScadZuDimxStructure(TblID, 812)
            DrawingDimensions(15) = New ScadZuDimxStructure(TblID, 201)
            DrawingDimensions(16) = New ScadZuDimxStructure(TblID, 202)
            DrawingDimensions(17) = New ScadZuDimxStructure(TblID, 203)
            DrawingDimensions(18) = New ScadZuDimxStructure(TblID, 204)
            DrawingDimensions(19) = New ScadZuDimxStructure(TblID, 205)
            DrawingDimensions(20) = New ScadZuDimxStructure(TblID, 206)
            DrawingDimensions(21) = New ScadZuDimxStructure(TblID, 207)
            DrawingDimensions(22) = New ScadZuDimxStructure(TblID, 208)
            DrawingDimensions(23) = New ScadZuDimxStructure(TblID, 209)
            DrawingDimensions(24) = New ScadZuDimxStructure(TblID, 210)
            DrawingDimensions(25) = New ScadZuDimxStructure(TblID, 211)
            DrawingDimensions(26) = New ScadZuDimxStructure(TblID, 221)
            DrawingDimensions(27) = New ScadZuDimxStructure(TblID, 212)
            DrawingDimensions(28) = New ScadZuDimxStructure(TblID, 213)
            DrawingDimensions(29) = New ScadZuDimxStructure(TblID, 216)
            DrawingDimensions(30) = New ScadZuDimxStructure(TblID, 217)
            DrawingDimensions(31) = New ScadZuDimxStructure(TblID, 218)
            DrawingDimensions(32) = New ScadZuDimxStructure(TblID, 219)
            DrawingDimensions(33) = New ScadZuDimxStructure(TblID, 220)
            DrawingDimensions(34) = New ScadZuDimxStructure(TblID, 3011)
            DrawingDimensions(35) = New ScadZuDimxStructure(TblID, 3012)
            DrawingDimensions(36) = New ScadZuDimxStructure(TblID, 3021)
            DrawingDimensions(37) = New ScadZuDimxStructure(TblID, 3022)
            DrawingDimensions(38) = New ScadZuDimxStructure(TblID, 3023)
            DrawingDimensions(39) = New ScadZuDimxStructure(TblID, 3024)
            DrawingDimensions(40) = New ScadZuDimxStructure(TblID, 303)
            DrawingDimensions(41) = New ScadZuDimxStructure(TblID, 304)
            DrawingDimensions(42) = New ScadZuDimxStructure(TblID, 305)
            DrawingDimensions(43) = New ScadZuDimxStructure(TblID, 306)
            DrawingDimensions(44) = New ScadZuDimxStructure(TblID, 307)
            DrawingDimensions(45) = New ScadZuDimxStructure(TblID, 308)
            DrawingDimensions(46) = New ScadZuDimxStructure(TblID, 309)
            DrawingDimensions(47) = New ScadZuDimxStructure(TblID, 3101)
            DrawingDimensions(48) = New ScadZuDimxStructure(TblID, 3102)
            DrawingDimensions(49) = New ScadZuDimxStructure(TblID, 311)
            DrawingDimensions(50) = New ScadZuDimxStructure(TblID, 312)
            ReDim TagStCtrl(9)
            ' Only tag slot 1 gets a name and comment. Slots 2 to 9 start blank and slot 0 stays
            ' Nothing. Global makes Queries resolve from the root namespace, not from any Queries
            ' inside GarroLor.
            TagStCtrl(1) = New ScadTagStCtrlxStructure(TblID, 1, Global.Queries.ColumnNames.TagDefaultName(), Global.Queries.ColumnNames.DefaultComment())
            TagStCtrl(2) = New ScadTagStCtrlxStructure(TblID, 2, "", "")
            TagStCtrl(3) = New ScadTagStCtrlxStructure(TblID, 3, "", "")
            TagStCtrl(4) = New ScadTagStCtrlxStructure(TblID, 4, "", "")
            TagStCtrl(5) = New ScadTagStCtrlxStructure(TblID, 5, "", "")
            TagStCtrl(6) = New ScadTagStCtrlxStructure(TblID, 6, "", "")
            TagStCtrl(7) = New ScadTagStCtrlxStructure(TblID, 7, "", "")
            TagStCtrl(8) = New ScadTagStCtrlxStructure(TblID, 8, "", "")
            TagStCtrl(9) = New ScadTagStCtrlxStructure(TblID, 9, "", "")
            TagDef = New ScadTagDefxStructure
            ' MarkConditions gets 21 slots with slot 0 left Nothing. Unlike the tag and dimension
            ' entries, these take only a code and no TblID. Slot 1 holds 400, and 401 and 402 come
            ' last in slots 19 and 20.
            ReDim MarkConditions(20)
            MarkConditions(1) = New ScadDwJyokenxStructure(400)
            MarkConditions(2) = New ScadDwJyokenxStructure(1)
            MarkConditions(3) = New ScadDwJyokenxStructure(5)
            MarkConditions(4) = New ScadDwJyokenxStructure(6)
            MarkConditions(5) = New ScadDwJyokenxStructure(101)
            MarkConditions(6) = New ScadDwJyokenxStructure(102)
            MarkConditions(7) = New ScadDwJyokenxStructure(103)
            MarkConditions(8) = New ScadDwJyokenxStructure(801)
            MarkConditions(9) = New ScadDwJyokenxStructure(811)
            MarkConditions(10) = New ScadDwJyokenxStructure(201)
            MarkConditions(11) = New ScadDwJyokenxStructure(202)
            MarkConditions(12) = New ScadDwJyokenxStructure(210)
            MarkConditions(13) = New ScadDwJyokenxStructure(212)
            MarkConditions(14) = New ScadDwJyokenxStructure(213)
            MarkConditions(15) = New ScadDwJyokenxStructure(216)
            MarkConditions(16) = New ScadDwJyokenxStructure(218)
            MarkConditions(17) = New ScadDwJyokenxStructure(219)
            MarkConditions(18) = New ScadDwJyokenxStructure(220)
            MarkConditions(19) = New ScadDwJyokenxStructure(401)
            MarkConditions(20) = New ScadDwJyokenxStructure(402)
            ' The constructor sets the number of TekkinCtrl entries to ten, with slot 0 Nothing.
            ' As with TagStCtrl, only slot 1 gets a name and comment, and no TblID is passed.
            ReDim TekkinCtrl(9)
            TekkinCtrl(1) = New ScadTekkinCtrlxStructure(1, Global.Queries.ColumnNames.MetalFittingDefaultName(), Global.Queries.ColumnNames.DefaultComment())
            TekkinCtrl(2) = New ScadTekkinCtrlxStructure(2, "", "")
            TekkinCtrl(3) = New ScadTekkinCtrlxStructure(3, "", "")
            TekkinCtrl(4) = New ScadTekkinCtrlxStructure(4, "", "")
            TekkinCtrl(5) = New ScadTekkinCtrlxStructure(5, "", "")
            TekkinCtrl(6) = New ScadTekkinCtrlxStructure(6, "", "")
            TekkinCtrl(7) = New ScadTekkinCtrlxStructure(7, "", "")
            TekkinCtrl(8) = New ScadTekkinCtrlxStructure(8, "", "")
            TekkinCtrl(9) = New ScadTekkinCtrlxStructure(9, "", "")
            TekName = New ScadTekNamexStructure
            ' ReDim (0) leaves an array of length one whose single slot is Nothing, not an empty
            ' array. Code that counts members must skip the Nothing slot. LayerCtrl,
            ' LayerAttributes and SakuzuEdit below start the same way.
            ReDim SteelMembers(0)
            Tcorner = New ScadTcornerxStructure
            ReDim LayerCtrl(0)
            ReDim LayerAttributes(0)
            LineKind = New ScadLineKindxStructure
            ReDim SakuzuEdit(0)
        End Sub
        ''' <summary>
        ''' The copy holds new instances of every array and nested record, including the slots that
        ''' are Nothing. BinaryFormatter fills fields without running Sub New, so the clone keeps
        ''' the source's current values rather than the defaults. If any reachable element type
        ''' lacks the Serializable attribute, Serialize throws.
        ''' </summary>
        Public Overloads Function Clone() As ScadSakuzuCtrlxStructure
            Dim cloneObj As ScadSakuzuCtrlxStructure
            Using ms As New MemoryStream()
                Dim bf As New BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                cloneObj = CType(bf.Deserialize(ms), ScadSakuzuCtrlxStructure)
            End Using
            Return cloneObj
        End Function
    End Class
    <Serializable()>
    Public Class ScadDwMsizexStructure
        ''' <summary>
        ''' TblID is set to 0 in the constructor. Nothing in this class passes it down to the nested
        ''' records.
        ''' </summary>
        Public TblID As Integer
        Public Title As ScadDwMsizexTitlexStructure
        Public Scale As ScadDwMsizexScalexStructure
        Public ToriSunpo As ScadDwMsizexToriSunpoxStructure
        Public ToriFugo As ScadDwMsizexToriFugoxStructure
        Public KaiFugo As ScadDwMsizexKaiFugoxStructure
        Public BuzaiFugo As ScadDwMsizexBuzaiFugoxStructure
        Public BuzaiSunpo As ScadDwMsizexBuzaiSunpoxStructure
        Public MaterialDisplay As ScadDwMsizexBuzaiHyojixStructure
        Public ItemHyoji As ScadDwMsizexItemHyojixStructure
        Public HopStpMarkW As Double
        Public HopStpMarkH As Double
        Public HopStpType2 As Integer
        ''' <summary>
        ''' All nine sub-records must be created before the assignment chains below run. Setting
        ''' Title.Fuse.Kanji.Tate on a Nothing Title would throw a NullReferenceException.
        ''' </summary>
        Public Sub New()
            TblID = 0
            Title = New ScadDwMsizexTitlexStructure
            Scale = New ScadDwMsizexScalexStructure
            ToriSunpo = New ScadDwMsizexToriSunpoxStructure
            ToriFugo = New ScadDwMsizexToriFugoxStructure
            KaiFugo = New ScadDwMsizexKaiFugoxStructure
            BuzaiFugo = New ScadDwMsizexBuzaiFugoxStructure
            BuzaiSunpo = New ScadDwMsizexBuzaiSunpoxStructure
            MaterialDisplay = New ScadDwMsizexBuzaiHyojixStructure
            ItemHyoji = New ScadDwMsizexItemHyojixStructure
            '-----------------------Title
            Title.Fuse.Kanji.Tate = 5.5
            ' In every group set below, Tate and Aida get the same value. Hi is 100 in every group
            ' except ToriSunpo.
            Title.Fuse.Kanji.Aida = 5.5
            Title.Fuse.Kanji.Hi = 100
            ' Jiku takes 5 for its kanji size while the other four title kinds take 5.5.
            ' Alphanumeric sizes are 5 for all five.
            Title.Jiku.Kanji.Tate = 5
            Title.Jiku.Kanji.Aida = 5
            Title.Jiku.Kanji.Hi = 100
            Title.FuseColumn.Kanji.Tate = 5.5
            Title.FuseColumn.Kanji.Aida = 5.5
            Title.FuseColumn.Kanji.Hi = 100
            Title.JikuDetail.Kanji.Tate = 5.5
            Title.JikuDetail.Kanji.Aida = 5.5
            Title.JikuDetail.Kanji.Hi = 100
            Title.List.Kanji.Tate = 5.5
            Title.List.Kanji.Aida = 5.5
            Title.List.Kanji.Hi = 100
            Title.Fuse.AN.Tate = 5
            Title.Fuse.AN.Aida = 5
            Title.Fuse.AN.Hi = 100
            Title.Jiku.AN.Tate = 5
            Title.Jiku.AN.Aida = 5
            Title.Jiku.AN.Hi = 100
            Title.FuseColumn.AN.Tate = 5
            Title.FuseColumn.AN.Aida = 5
            Title.FuseColumn.AN.Hi = 100
            Title.JikuDetail.AN.Tate = 5
            Title.JikuDetail.AN.Aida = 5
            Title.JikuDetail.AN.Hi = 100
            Title.List.AN.Tate = 5
            Title.List.AN.Aida = 5
            Title.List.AN.Hi = 100
            '-----------------------Scale
            Scale.Fuse.AN.Tate = 3
            ' Scale gets size 3 for AN in all five title kinds. No Kanji values are set for Scale.
            Scale.Fuse.AN.Aida = 3
            Scale.Fuse.AN.Hi = 100
            Scale.Jiku.AN.Tate = 3
            Scale.Jiku.AN.Aida = 3
            Scale.Jiku.AN.Hi = 100
            Scale.FuseColumn.AN.Tate = 3
            Scale.FuseColumn.AN.Aida = 3
            Scale.FuseColumn.AN.Hi = 100
            Scale.JikuDetail.AN.Tate = 3
            Scale.JikuDetail.AN.Aida = 3
            Scale.JikuDetail.AN.Hi = 100
            Scale.List.AN.Tate = 3
            Scale.List.AN.Aida = 3
            Scale.List.AN.Hi = 100
            '---------------------ToriSunpo
            ToriSunpo.Fuse.AN.Tate = 0
            ' ToriSunpo is the only group set entirely to 0, including Hi, so its Hi does not keep
            ' the 100 used by the other groups. No List entry is set for it.
            ToriSunpo.Fuse.AN.Aida = 0
            ToriSunpo.Fuse.AN.Hi = 0
            ToriSunpo.Jiku.AN.Tate = 0
            ToriSunpo.Jiku.AN.Aida = 0
            ToriSunpo.Jiku.AN.Hi = 0
            ToriSunpo.FuseColumn.AN.Tate = 0
            ToriSunpo.FuseColumn.AN.Aida = 0
            ToriSunpo.FuseColumn.AN.Hi = 0
            ToriSunpo.JikuDetail.AN.Tate = 0
            ToriSunpo.JikuDetail.AN.Aida = 0
            ToriSunpo.JikuDetail.AN.Hi = 0
            '-------------------------------ToriFugo
            ToriFugo.Fuse.AN.Tate = 3
            ' ToriFugo uses size 3 for the four kinds other than List, for AN only.
            ToriFugo.Fuse.AN.Aida = 3
            ToriFugo.Fuse.AN.Hi = 100
            ToriFugo.Jiku.AN.Tate = 3
            ToriFugo.Jiku.AN.Aida = 3
            ToriFugo.Jiku.AN.Hi = 100
            ToriFugo.FuseColumn.AN.Tate = 3
            ToriFugo.FuseColumn.AN.Aida = 3
            ToriFugo.FuseColumn.AN.Hi = 100
            ToriFugo.JikuDetail.AN.Tate = 3
            ToriFugo.JikuDetail.AN.Aida = 3
            ToriFugo.JikuDetail.AN.Hi = 100
            '-------------------KaiFugo
            KaiFugo.List.Kanji.Tate = 3
            ' KaiFugo sets Kanji only for List, and sets AN for Jiku, JikuDetail and List. Its
            ' Fuse and FuseColumn entries are left at whatever their own defaults give.
            KaiFugo.List.Kanji.Aida = 3
            KaiFugo.List.Kanji.Hi = 100
            KaiFugo.Jiku.AN.Tate = 3
            KaiFugo.Jiku.AN.Aida = 3
            KaiFugo.Jiku.AN.Hi = 100
            KaiFugo.JikuDetail.AN.Tate = 3
            KaiFugo.JikuDetail.AN.Aida = 3
            KaiFugo.JikuDetail.AN.Hi = 100
            KaiFugo.List.AN.Tate = 3
            KaiFugo.List.AN.Aida = 3
            KaiFugo.List.AN.Hi = 100
            '-------------------BuzaiFugo
            BuzaiFugo.Fuse.AN.Tate = 2.5
            ' BuzaiFugo and BuzaiSunpo below both set AN to 2.5 for all five kinds.
            BuzaiFugo.Fuse.AN.Aida = 2.5
            BuzaiFugo.Fuse.AN.Hi = 100
            BuzaiFugo.Jiku.AN.Tate = 2.5
            BuzaiFugo.Jiku.AN.Aida = 2.5
            BuzaiFugo.Jiku.AN.Hi = 100
            BuzaiFugo.FuseColumn.AN.Tate = 2.5
            BuzaiFugo.FuseColumn.AN.Aida = 2.5
            BuzaiFugo.FuseColumn.AN.Hi = 100
            BuzaiFugo.JikuDetail.AN.Tate = 2.5
            BuzaiFugo.JikuDetail.AN.Aida = 2.5
            BuzaiFugo.JikuDetail.AN.Hi = 100
            BuzaiFugo.List.AN.Tate = 2.5
            BuzaiFugo.List.AN.Aida = 2.5
            BuzaiFugo.List.AN.Hi = 100
            '-------------------BuzaiSunpo
            BuzaiSunpo.Fuse.AN.Tate = 2.5
            BuzaiSunpo.Fuse.AN.Aida = 2.5
            BuzaiSunpo.Fuse.AN.Hi = 100
            BuzaiSunpo.Jiku.AN.Tate = 2.5
            BuzaiSunpo.Jiku.AN.Aida = 2.5
            BuzaiSunpo.Jiku.AN.Hi = 100
            BuzaiSunpo.FuseColumn.AN.Tate = 2.5
            BuzaiSunpo.FuseColumn.AN.Aida = 2.5
            BuzaiSunpo.FuseColumn.AN.Hi = 100
            BuzaiSunpo.JikuDetail.AN.Tate = 2.5
            BuzaiSunpo.JikuDetail.AN.Aida = 2.5
            BuzaiSunpo.JikuDetail.AN.Hi = 100
            BuzaiSunpo.List.AN.Tate = 2.5
            BuzaiSunpo.List.AN.Aida = 2.5
            BuzaiSunpo.List.AN.Hi = 100
            '-----BuzaiHyoji
            MaterialDisplay.FuseColumn.Kanji.Tate = 2.5
            ' MaterialDisplay sets both Kanji and AN to 2.5, but only for FuseColumn, JikuDetail
            ' and List. Fuse and Jiku are not set here.
            MaterialDisplay.FuseColumn.Kanji.Aida = 2.5
            MaterialDisplay.FuseColumn.Kanji.Hi = 100
            MaterialDisplay.JikuDetail.Kanji.Tate = 2.5
            MaterialDisplay.JikuDetail.Kanji.Aida = 2.5
            MaterialDisplay.JikuDetail.Kanji.Hi = 100
            MaterialDisplay.List.Kanji.Tate = 2.5
            MaterialDisplay.List.Kanji.Aida = 2.5
            MaterialDisplay.List.Kanji.Hi = 100
            MaterialDisplay.FuseColumn.AN.Tate = 2.5
            MaterialDisplay.FuseColumn.AN.Aida = 2.5
            MaterialDisplay.FuseColumn.AN.Hi = 100
            MaterialDisplay.JikuDetail.AN.Tate = 2.5
            MaterialDisplay.JikuDetail.AN.Aida = 2.5
            MaterialDisplay.JikuDetail.AN.Hi = 100
            MaterialDisplay.List.AN.Tate = 2.5
            MaterialDisplay.List.AN.Aida = 2.5
            MaterialDisplay.List.AN.Hi = 100
            '-----ItemHyoji
            ItemHyoji.List.Kanji.Tate = 2.5
            ' ItemHyoji is set only for List, with Kanji and AN both at 2.5.
            ItemHyoji.List.Kanji.Aida = 2.5
            ItemHyoji.List.Kanji.Hi = 100
            ItemHyoji.List.AN.Tate = 2.5
            ItemHyoji.List.AN.Aida = 2.5
            ItemHyoji.List.AN.Hi = 100
            '-------Mark
            HopStpMarkW = 100
            ' HopStpMarkW and HopStpMarkH both start at 100 and HopStpType2 at 1. These are plain
            ' fields with no link to the text groups above.
            HopStpMarkH = 100
            HopStpType2 = 1
        End Sub
        ''' <summary>
        ''' This produces the same kind of deep copy as the other Clone methods. All nine
        ''' sub-records and their triples are duplicated, so changing a size in the clone never
        ''' changes the source.
        ''' </summary>
        Public Overloads Function Clone() As ScadDwMsizexStructure
            Dim cloneObj As ScadDwMsizexStructure
            Using ms As New MemoryStream()
                Dim bf As New BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                cloneObj = CType(bf.Deserialize(ms), ScadDwMsizexStructure)
            End Using
            Return cloneObj
        End Function
    End Class
    <Serializable()>
    Public Class ScadDwMsizexItemxStructure
        ''' <summary>
        ''' Tate, Aida and Hi have no initializers. Their starting values come only from Sub New,
        ''' and a deserialized copy keeps the serialized values instead.
        ''' </summary>
        Public Tate As Double
        Public Aida As Double
        Public Hi As Double
        Public Sub New()
            Tate = 0
            Aida = 0
            ' Hi defaults to 100 while Tate and Aida default to 0. A record built here that
            ' only gets Tate and Aida set keeps Hi at 100.
            Hi = 100
        End Sub
        ''' <summary>
        ''' The copy is a separate object, so changing its Hi leaves the source's Hi as it was.
        ''' </summary>
        Public Overloads Function Clone() As ScadDwMsizexItemxStructure
            Dim cloneObj As ScadDwMsizexItemxStructure
            Using ms As New MemoryStream()
                Dim bf As New BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                cloneObj = CType(bf.Deserialize(ms), ScadDwMsizexItemxStructure)
            End Using
            Return cloneObj
        End Function
    End Class
    <Serializable()>
    Public Class ScadDwMsizexKanjiANxStructure
        ''' <summary>
        ''' Each field gets its own instance, so changing Kanji never changes AN
        ''' of the same record.
        ''' </summary>
        Public Kanji As New ScadDwMsizexItemxStructure
        Public AN As New ScadDwMsizexItemxStructure
        ''' <summary>
        ''' Both Kanji and AN are duplicated in the copy, so the clone shares no ItemxStructure with
        ''' the source.
        ''' </summary>
        Public Overloads Function Clone() As ScadDwMsizexKanjiANxStructure
            Dim cloneObj As ScadDwMsizexKanjiANxStructure
            Using ms As New MemoryStream()
                Dim bf As New BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                cloneObj = CType(bf.Deserialize(ms), ScadDwMsizexKanjiANxStructure)
            End Using
            Return cloneObj
        End Function
    End Class
    <Serializable()>
    Public Class ScadDwMsizexANxStructure
        ''' <summary>
        ''' AN starts with Tate 0, Aida 0 and Hi 100, taken from the ScadDwMsizexItemxStructure
        ''' constructor.
        ''' </summary>
        Public AN As New ScadDwMsizexItemxStructure
        Public Overloads Function Clone() As ScadDwMsizexANxStructure
            Dim cloneObj As ScadDwMsizexANxStructure
            Using ms As New MemoryStream()
                Dim bf As New BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                cloneObj = CType(bf.Deserialize(ms), ScadDwMsizexANxStructure)
            End Using
            Return cloneObj
        End Function
    End Class

    <Serializable()>
    Partial Public Class ScadDwMsizexTitlexStructure
        ''' <summary>
        ''' Each of the five kinds gets its own ScadDwMsizexKanjiANxStructure, so Fuse and List
        ''' never share a triple. No Clone is declared on this class; Title is copied by
        ''' ScadDwMsizexStructure.Clone together with the rest of its parent.
        ''' </summary>
        Public Fuse As New ScadDwMsizexKanjiANxStructure
        Public Jiku As New ScadDwMsizexKanjiANxStructure
        Public FuseColumn As New ScadDwMsizexKanjiANxStructure
        Public JikuDetail As New ScadDwMsizexKanjiANxStructure
        Public List As New ScadDwMsizexKanjiANxStructure
    End Class

End Class
