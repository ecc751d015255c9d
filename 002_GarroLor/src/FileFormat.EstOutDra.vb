' Holds settings objects for condition-list entries and gives each of them a deep copy.
' EstOutDraCtrlxStructure pairs a table ID, a name and a flag string with one EstOutDraxStructure.
' That structure's field initializers and constructor fill in numeric defaults and a fixed list of
' 165 layer entries built from Queries.SqlQueryText values. Creating a control object therefore
' always builds a full default layer table, because its OutDra field is created in every
' constructor. Each Clone writes the object through BinaryFormatter into a MemoryStream and reads
' it back, so the copy shares no arrays or nested objects with the source, and no constructor runs
' for the copy. Option Strict Off lets implicit narrowing and late binding compile anywhere in
' this file.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Partial Public Class FileFormat

#Region "条件入力リスト情報(EstOutDxf.Tbl)"
    Partial Public Class EstOutDxfLayerxStructure

        ''' <summary>
        ''' Returns a deep copy by serializing this object and everything reachable from its fields
        ''' into memory, then reading it back. Serialize throws a SerializationException if this
        ''' type, or any object reachable from it, is not marked serializable. A field of a
        ''' non-serializable type would therefore make every call fail.
        ''' </summary>
        Public Function Clone() As EstOutDxfLayerxStructure

            ' The Using block disposes the stream even when Serialize or Deserialize throws. The
            ' exception then reaches the caller unchanged, and no partial copy is returned.
            Using ms As New MemoryStream()
                ' A new formatter is created on each call, so Clone keeps no formatter state from
                ' one call to the next.
                Dim bf As New BinaryFormatter()
                bf.Serialize(ms, Me)
                ' Serialize leaves the position at the end of the written bytes. Without rewinding
                ' to 0, Deserialize would start reading at the end of the stream and fail.
                ms.Position = 0
                ' Deserialize returns Object, so the cast restores the static type; the stream
                ' holds exactly the graph written from Me. Returning from inside Using still
                ' disposes the stream before control leaves the method.
                Return DirectCast(bf.Deserialize(ms), EstOutDxfLayerxStructure)
            End Using
        End Function

    End Class
#End Region

#Region "条件入力リスト情報(条件ファイル)"
    ''' <summary>
    ''' BinaryFormatter refuses types without this attribute, so Clone depends on it. The type of
    ''' OutDra carries the attribute too, so the whole graph can be written.
    ''' </summary>
    <Serializable()> _
    Public Class EstOutDraCtrlxStructure
        ''' <summary>
        ''' TblID, TableName and UseFlag are plain public fields with no validation. Whatever a
        ''' caller or the second constructor stores stays as given, including Nothing for the two
        ''' strings.
        ''' </summary>
        Public TblID As Integer
        Public TableName As String
        Public UseFlag As String
        ''' <summary>
        ''' Because this field is initialized inline, VB runs this New before the body of either
        ''' constructor. Every control object, however it is created, gets its own
        ''' EstOutDraxStructure with the full default layer table. Each construction therefore makes
        ''' 330 SqlQueryText calls: two for each of the 165 entries.
        ''' </summary>
        Public OutDra As New EstOutDraxStructure

        ''' <summary>
        ''' Sets the three identifying fields to zero and empty strings, so code that reads
        ''' TableName or UseFlag on a fresh object gets strings rather than Nothing.
        ''' </summary>
        Public Sub New()
            TblID = 0
            TableName = ""
            UseFlag = ""
        End Sub

        ''' <summary>
        ''' Copies the three values as passed, without checks. OutDra is still built with defaults
        ''' by its field initializer, so any other settings have to be assigned to OutDra after
        ''' construction.
        ''' </summary>
        Public Sub New(ByVal no As Integer, ByVal TblName As String, ByVal use As String)
            TblID = no
            TableName = TblName
            UseFlag = use
        End Sub

        ''' <summary>
        ''' Deep-copies the control entry together with its OutDra object and that object's Layer
        ''' array, so editing the copy's layers leaves the original untouched. Deserialization runs
        ''' neither constructor, so the copy keeps the source's current values rather than defaults.
        ''' </summary>
        Public Function Clone() As EstOutDraCtrlxStructure

            Using ms As New MemoryStream()
                Dim bf As New BinaryFormatter()
                ' Writes the whole graph, down to each Layer element. A failure here, such as a
                ' non-serializable object reached through OutDra, propagates out of Clone.
                bf.Serialize(ms, Me)
                ' Rewinds so the reader sees the bytes just written from their start.
                ms.Position = 0
                ' The result is a new instance: comparing it with Me by reference gives False,
                ' even though every field value matches.
                Return DirectCast(bf.Deserialize(ms), EstOutDraCtrlxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' Marked serializable because it is reached from EstOutDraCtrlxStructure.OutDra and is also
    ''' cloned on its own. Every Layer element must be serializable as well, or both Clone methods
    ''' throw.
    ''' </summary>
    <Serializable()> _
    Public Class EstOutDraxStructure
        ''' <summary>
        ''' These defaults apply only through construction, so a cloned object carries whatever
        ''' values the source held. The declaration order does not follow the numeric suffixes.
        ''' BinaryFormatter matches fields by name, so reordering them does not affect Clone.
        ''' </summary>
        Public PARAM1 As Double = 1.1
        Public PARAM8 As Double = 1.1   '2007.04.07
        Public PARAM2 As Double = 0.9
        Public PARAM9 As Double = 2
        Public PARAM3 As Double = 0.9
        Public PARAM10 As Double = 0.9  '2007.04.07
        ''' <summary>
        ''' These settings are Integer, unlike the Double ones above. With Option Strict Off,
        ''' assigning a Double to one of them compiles and is rounded to even rather than rejected;
        ''' for example, 2.5 becomes 2 and 3.5 becomes 4.
        ''' </summary>
        Public PARAM6 As Integer = 0
        Public PARAM5 As Integer = 0
        Public PARAM7 As Integer = 1
        Public PARAM12 As Integer = 0

        ''' <summary>
        ''' Twenty Double defaults, LinePit0 through LinePit19, each declared as a separate field
        ''' rather than as an array, so code that handles them by position must name each one. Only
        ''' the values 0.4, 0.8, 1, 2 and 5 occur among them.
        ''' </summary>
        Public LinePit0 As Double = 1
        Public LinePit1 As Double = 2
        Public LinePit2 As Double = 2
        Public LinePit3 As Double = 2
        Public LinePit4 As Double = 1
        Public LinePit5 As Double = 0.4
        Public LinePit6 As Double = 0.8
        Public LinePit7 As Double = 0.4
        Public LinePit8 As Double = 5
        Public LinePit9 As Double = 0.8
        Public LinePit10 As Double = 0.4
        Public LinePit11 As Double = 0.8
        Public LinePit12 As Double = 5
        Public LinePit13 As Double = 5
        Public LinePit14 As Double = 0.8
        Public LinePit15 As Double = 0.4
        Public LinePit16 As Double = 0.8
        Public LinePit17 As Double = 0.4
        Public LinePit18 As Double = 0.8
        Public LinePit19 As Double = 5

        ''' <summary>
        ''' Filled by the constructor. Slots 1 through 165 hold entries and slot 0 stays Nothing, so
        ''' a loop over the entries runs from 1 to UBound(Layer), which is 165 after construction.
        ''' </summary>
        Public Layer() As EstOutDraLayerxStructure

        ''' <summary>
        ''' Builds the default layer table by filling slots in order with a running counter, then
        ''' trims the array to the last slot used. Because the trim uses the counter, adding or
        ''' removing an entry block changes UBound(Layer) with no other edit.
        ''' </summary>
        Public Sub New()
            ' Counts the filled slots and doubles as the index of the most recent entry.
            Dim MaxCnt As Integer = 0
            ' Allocates indexes 0 to 300 as working room. More than 300 entries before the trim
            ' would make the next assignment throw an IndexOutOfRangeException.
            ReDim Layer(300)
            ' Incrementing before each assignment is what leaves slot 0 empty: the first entry
            ' lands at 1, the second at 2, and so on.
            MaxCnt += 1     '1
            ' Each entry is built from two Queries.SqlQueryText values and two integers, all
            ' handed to EstOutDraLayerxStructure's constructor. Each New makes a separate object,
            ' so no two slots share an instance, even when their arguments match.
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.yh(), Queries.SqlQueryText.Τ(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.yk(), Queries.SqlQueryText.Τ(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.yl(), Queries.SqlQueryText.Υ(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.ym(), Queries.SqlQueryText.Υ(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.yo(), Queries.SqlQueryText.δ(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.yp(), Queries.SqlQueryText.ν(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.yq(), Queries.SqlQueryText.γ(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.yr(), Queries.SqlQueryText.Ё(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.yt(), Queries.SqlQueryText.aey(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.yu(), Queries.SqlQueryText.Φ(), 0, 3)
            MaxCnt += 1
            ' In this table a fourth argument of 2 appears only together with a third argument of
            ' 3, as it does here. A third argument of 3 also occurs with a fourth of 3, as in the
            ' abh entry.
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.yv(), Queries.SqlQueryText.ό(), 3, 2)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.yw(), Queries.SqlQueryText.ύ(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.yx(), Queries.SqlQueryText.ι(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.yz(), Queries.SqlQueryText.Б(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.za(), Queries.SqlQueryText.Χ(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.zb(), Queries.SqlQueryText.aez(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.zc(), Queries.SqlQueryText.afa(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.zd(), Queries.SqlQueryText.afb(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.ze(), Queries.SqlQueryText.ε(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.zf(), Queries.SqlQueryText.afc(), 0, 3)
            MaxCnt += 1
            ' The third argument changes from 0 to 1 here. The values 0 to 4 come in runs rather
            ' than in sorted order, so entries that share a value are not necessarily next to each
            ' other.
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.zg(), Queries.SqlQueryText.λ(), 1, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.zh(), Queries.SqlQueryText.afd(), 3, 2)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.zi(), Queries.SqlQueryText.afe(), 1, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.zk(), Queries.SqlQueryText.aff(), 1, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.zl(), Queries.SqlQueryText.afg(), 1, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.zm(), Queries.SqlQueryText.џ(), 1, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.zo(), Queries.SqlQueryText.җ(), 1, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.zp(), Queries.SqlQueryText.afh(), 3, 2)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.zq(), Queries.SqlQueryText.afi(), 1, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.zr(), Queries.SqlQueryText.afj(), 1, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.zs(), Queries.SqlQueryText.afk(), 1, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.zt(), Queries.SqlQueryText.afl(), 1, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.zu(), Queries.SqlQueryText.afm(), 1, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.zv(), Queries.SqlQueryText.afn(), 1, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.zw(), Queries.SqlQueryText.afo(), 1, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.zx(), Queries.SqlQueryText.В(), 1, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.zy(), Queries.SqlQueryText.afp(), 3, 2)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aaa(), Queries.SqlQueryText.afq(), 1, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aab(), Queries.SqlQueryText.afr(), 1, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aac(), Queries.SqlQueryText.afs(), 1, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aad(), Queries.SqlQueryText.aft(), 1, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aae(), Queries.SqlQueryText.afu(), 1, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aaf(), Queries.SqlQueryText.afv(), 1, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aag(), Queries.SqlQueryText.afw(), 1, 3)
            MaxCnt += 1
            ' Entries with a third argument of 4 start here; the run is broken by single (3, 2)
            ' entries such as aai and aar.
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aah(), Queries.SqlQueryText.Ψ(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aai(), Queries.SqlQueryText.afx(), 3, 2)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aaj(), Queries.SqlQueryText.afy(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aak(), Queries.SqlQueryText.afz(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aal(), Queries.SqlQueryText.aga(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aam(), Queries.SqlQueryText.agb(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aan(), Queries.SqlQueryText.agc(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aao(), Queries.SqlQueryText.agd(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aap(), Queries.SqlQueryText.age(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aaq(), Queries.SqlQueryText.Ђ(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aar(), Queries.SqlQueryText.agf(), 3, 2)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aas(), Queries.SqlQueryText.agg(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aat(), Queries.SqlQueryText.agh(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aau(), Queries.SqlQueryText.agi(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aav(), Queries.SqlQueryText.agj(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aaw(), Queries.SqlQueryText.agk(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aax(), Queries.SqlQueryText.agl(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aay(), Queries.SqlQueryText.agm(), 4, 3)
            MaxCnt += 1
            ' The third argument drops to 2 after a run of 4s, which again shows that the table is
            ' not sorted by that value.
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aaz(), Queries.SqlQueryText.agn(), 2, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aba(), Queries.SqlQueryText.ago(), 2, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.abb(), Queries.SqlQueryText.agp(), 2, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.abc(), Queries.SqlQueryText.agq(), 3, 2)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.abd(), Queries.SqlQueryText.agr(), 2, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.abe(), Queries.SqlQueryText.ags(), 2, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.abf(), Queries.SqlQueryText.agt(), 2, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.abg(), Queries.SqlQueryText.κ(), 2, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.abh(), Queries.SqlQueryText.agu(), 3, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.abi(), Queries.SqlQueryText.agv(), 3, 2)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.abj(), Queries.SqlQueryText.agw(), 3, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.abl(), Queries.SqlQueryText.agx(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.abm(), Queries.SqlQueryText.agy(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.abn(), Queries.SqlQueryText.agz(), 4, 3)
            MaxCnt += 1
            ' The second argument agl is also used by the aax entry, so second arguments are not
            ' unique across the table and cannot serve as a lookup key.
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.abo(), Queries.SqlQueryText.agl(), 2, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.abp(), Queries.SqlQueryText.aha(), 3, 2)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.abq(), Queries.SqlQueryText.ahb(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.abr(), Queries.SqlQueryText.ahc(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.abs(), Queries.SqlQueryText.ahd(), 2, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.abt(), Queries.SqlQueryText.ahe(), 2, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.abu(), Queries.SqlQueryText.ahf(), 3, 2)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.abv(), Queries.SqlQueryText.ahg(), 3, 2)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.abw(), Queries.SqlQueryText.ahh(), 3, 2)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.abx(), Queries.SqlQueryText.ahi(), 3, 2)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aby(), Queries.SqlQueryText.ahj(), 3, 2)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.abz(), Queries.SqlQueryText.ahk(), 3, 2)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aca(), Queries.SqlQueryText.ahl(), 3, 2)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.acb(), Queries.SqlQueryText.ahm(), 3, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.acc(), Queries.SqlQueryText.ahn(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.acd(), Queries.SqlQueryText.aho(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.ace(), Queries.SqlQueryText.ahp(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.acf(), Queries.SqlQueryText.ahq(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.acg(), Queries.SqlQueryText.ahr(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.ach(), Queries.SqlQueryText.ahs(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aci(), Queries.SqlQueryText.aht(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.acj(), Queries.SqlQueryText.ahu(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.ack(), Queries.SqlQueryText.ahv(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.acl(), Queries.SqlQueryText.ahw(), 0, 3)
            MaxCnt += 1
            ' From here on, many second arguments repeat ones used earlier (Ё, aey, ό and others)
            ' with different first arguments. A lookup that needs exactly one entry has to go by
            ' slot index.
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.acm(), Queries.SqlQueryText.Ё(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.acn(), Queries.SqlQueryText.aey(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aco(), Queries.SqlQueryText.ό(), 3, 2)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.acp(), Queries.SqlQueryText.ύ(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.acq(), Queries.SqlQueryText.ι(), 0, 3)
            MaxCnt += 1
            ' jys interrupts the alphabetical run of first-argument names. The order of the calls,
            ' not the names, decides which slot each entry fills.
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.jys(), Queries.SqlQueryText.Б(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.acr(), Queries.SqlQueryText.aez(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.acs(), Queries.SqlQueryText.Χ(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.act(), Queries.SqlQueryText.afh(), 3, 2)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.acu(), Queries.SqlQueryText.afj(), 1, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.acv(), Queries.SqlQueryText.afk(), 1, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.acw(), Queries.SqlQueryText.afl(), 1, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.acx(), Queries.SqlQueryText.afm(), 1, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.acy(), Queries.SqlQueryText.afn(), 1, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.acz(), Queries.SqlQueryText.afi(), 1, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.ada(), Queries.SqlQueryText.afo(), 1, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.adb(), Queries.SqlQueryText.agv(), 3, 2)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.adc(), Queries.SqlQueryText.agw(), 3, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.ade(), Queries.SqlQueryText.aha(), 3, 2)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.adf(), Queries.SqlQueryText.afx(), 3, 2)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.adg(), Queries.SqlQueryText.afz(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.adh(), Queries.SqlQueryText.aga(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.adi(), Queries.SqlQueryText.agb(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.adj(), Queries.SqlQueryText.agc(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.adk(), Queries.SqlQueryText.agd(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.adl(), Queries.SqlQueryText.age(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.adm(), Queries.SqlQueryText.afy(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.adn(), Queries.SqlQueryText.agu(), 3, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.ado(), Queries.SqlQueryText.agq(), 3, 2)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.adp(), Queries.SqlQueryText.agr(), 2, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.adq(), Queries.SqlQueryText.ags(), 2, 3)
            MaxCnt += 1
            ' adp, adr and ads all pass agr with the same two integers, giving three entries that
            ' differ only in their first argument.
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.adr(), Queries.SqlQueryText.agr(), 2, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.ads(), Queries.SqlQueryText.agr(), 2, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.adt(), Queries.SqlQueryText.aez(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.adu(), Queries.SqlQueryText.afa(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.adv(), Queries.SqlQueryText.afb(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.adw(), Queries.SqlQueryText.ε(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.jyt(), Queries.SqlQueryText.afc(), 0, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.adx(), Queries.SqlQueryText.ago(), 2, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.ady(), Queries.SqlQueryText.afi(), 1, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.adz(), Queries.SqlQueryText.afi(), 1, 3)
            MaxCnt += 1
            ' From this entry to the end of the table, every entry passes 4 and 3, and the second
            ' argument is only ever agy, agz or afy.
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aea(), Queries.SqlQueryText.agy(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aeb(), Queries.SqlQueryText.agy(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aec(), Queries.SqlQueryText.agz(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aed(), Queries.SqlQueryText.agz(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aee(), Queries.SqlQueryText.agy(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aef(), Queries.SqlQueryText.agy(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aeg(), Queries.SqlQueryText.agz(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aeh(), Queries.SqlQueryText.agz(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aei(), Queries.SqlQueryText.agy(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aej(), Queries.SqlQueryText.agz(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aek(), Queries.SqlQueryText.agz(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.ael(), Queries.SqlQueryText.afy(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aem(), Queries.SqlQueryText.afy(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aen(), Queries.SqlQueryText.agy(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aeo(), Queries.SqlQueryText.agy(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aep(), Queries.SqlQueryText.agz(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aeq(), Queries.SqlQueryText.agz(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aer(), Queries.SqlQueryText.agy(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aes(), Queries.SqlQueryText.agy(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aet(), Queries.SqlQueryText.agz(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aeu(), Queries.SqlQueryText.agz(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aev(), Queries.SqlQueryText.agy(), 4, 3)
            MaxCnt += 1
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aew(), Queries.SqlQueryText.agz(), 4, 3)
            MaxCnt += 1
            ' Last entry. MaxCnt reaches 165 here, one increment for each assignment above.
            Layer(MaxCnt) = New EstOutDraLayerxStructure(Queries.SqlQueryText.aex(), Queries.SqlQueryText.agz(), 4, 3)

            ' Shrinks the array to indexes 0 through MaxCnt, here 0 to 165 (166 slots). The built
            ' entries are kept and the never-filled slots 166 to 300 are dropped. Preserve is
            ' needed because a plain ReDim would discard every entry.
            ReDim Preserve Layer(MaxCnt)

        End Sub

        ''' <summary>
        ''' Deep-copies the settings and every Layer element. The copy's Layer array is the
        ''' serialized one, not a rebuilt one, because deserialization skips this constructor. A
        ''' source whose table was edited or resized keeps those changes in the copy.
        ''' </summary>
        Public Function Clone() As EstOutDraxStructure

            Using ms As New MemoryStream()
                Dim bf As New BinaryFormatter()
                ' Writes every field along with the Layer array and its elements, including the
                ' Nothing in slot 0, which comes back as Nothing.
                bf.Serialize(ms, Me)
                ms.Position = 0
                ' Reading starts from the rewound position. The returned object has the same
                ' UBound(Layer) as the source, which is 165 for an unmodified default.
                Return DirectCast(bf.Deserialize(ms), EstOutDraxStructure)
            End Using
        End Function

    End Class
#End Region

End Class
