' Defines, inside the partial FileFormat class, the serializable record types for structural model
' data: wall panel outlines with corner points, span frames, column base lines, steel stress
' records, concrete reinforcement details, high-strength bolt defaults, and the steel column base,
' column joint and column–beam connection lists. Each type is a set of public fields with default
' initializers, and nested classes group related values, so one record is a small tree of objects.
' Each top-level record, and FlangexStructure, has a Clone that deep-copies the whole tree by
' writing it to a memory stream with BinaryFormatter and reading it back. The one
' construction-order rule is in SLBTHAIxStructure, whose Point array is sized from the corner
' count only inside its constructors.
Partial Public Class FileFormat


#Region "構造体 壁板データ"

    ''' <summary>
    ''' 壁板データ
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> _
    Class SLBTHAIxStructure


        '''' <summary>階ID</summary>
        '''' <remarks></remarks>
        Public GID As Integer = 0


        '''' <summary>壁板ID</summary>
        '''' <remarks></remarks>
        Public HID As Integer = 0


        '''' <summary>符号</summary>
        '''' <remarks></remarks>
        Public Fugo As String = ""


        '''' <summary>脈流れフラグ(0..下側+ X、Y , 1..左側+ X、Y , 2..上側x)</summary>
        '''' <remarks></remarks>
        Public ShuFlag As Integer = 0


        '''' <summary>角数</summary>
        '''' <remarks></remarks>
        Public Corner As Integer = 0

        ''' <summary>節点構造体</summary>
        <Serializable()> _
            Class SLBPOINTxStructure
            '''' <summary>節点</summary>
            '''' <remarks></remarks>
            Public NodeID As Integer = 0


            '''' <summary>配置の際押し込む最大距離</summary>
            '''' <remarks></remarks>
            Public Offset As New OffsetxStructure


            ''' <summary>
            ''' Holds the X, Y and Z distances for one point. Each SLBPOINTxStructure creates its
            ''' own instance through its Offset field, so points never share an offset object, and
            ''' Clone copies each one separately.
            ''' </summary>
            <Serializable()> _
            Class OffsetxStructure

                '''' <summary>押し込む距離(X軸方向)</summary>
                '''' <remarks></remarks>
                Public X As Double = 0


                '''' <summary>押し込む距離(Y軸方向)</summary>
                '''' <remarks></remarks>
                Public Y As Double = 0


                '''' <summary>押し込む距離(Z軸方向)</summary>
                '''' <remarks></remarks>
                Public Z As Double = 0

            End Class

            ''' <summary>オートフラグ追加</summary>
            ''' <remarks></remarks>
            Public AutoFlag As Integer = 1

        End Class

        ''' <summary>
        ''' Only the constructors size this array, to Corner + 1 slots with indices 0 through
        ''' Corner, because ReDim takes an upper bound rather than a length. For example, Corner = 4
        ''' gives five slots. Assigning Corner later does not resize the array, so code that loops
        ''' over the points must keep the two in step itself or use the array's own bounds.
        ''' </summary>
        Public Point() As SLBPOINTxStructure

        ''' <summary>オフセットフラグ</summary>
        ''' <remarks></remarks>
        Public OffsetFlag As Integer = 0

        ''' <summary>レベル構造体</summary>
        <Serializable()> _
        Public Class LevelxStructure
            ''' <summary>押さえ(T,M,B)</summary>
            Public Osae As String = ""
            ''' <summary>レベル</summary>
            Public Level As Double = 0.0F
        End Class
        ''' <summary>レベル</summary>
        ''' <remarks></remarks>
        Public Level As New LevelxStructure

        ''' <summary>深さ</summary>
        <Serializable()> _
        Public Class FUKASIxStructure
            ''' <summary>左下への下げ</summary>
            ''' <remarks></remarks>
            Public DW As Double = 0

            ''' <summary>右上への下げ</summary>
            ''' <remarks></remarks>
            Public UW As Double = 0
        End Class
        ''' <summary>
        ''' Each panel gets a fresh FUKASIxStructure with DW and UW at 0 until set. Clone copies
        ''' this object rather than sharing it.
        ''' </summary>
        Public Fks As New FUKASIxStructure


        ''' <summary>符号位置</summary>
        <Serializable()> _
        Public Class FUGOPOSxStructure
            ''' <summary>符号位置(上側)</summary>
            ''' <remarks></remarks>
            Public FuseU As New FUGOPOSxSUB()

            ''' <summary>符号位置(下側)</summary>
            ''' <remarks></remarks>
            Public FuseD As New FUGOPOSxSUB()

            ''' <summary>
            ''' This position record is used twice, once for FuseU and once for FuseD, and each use
            ''' is its own instance. Flag starts as an empty string and both coordinates start at 0.
            ''' </summary>
            <Serializable()> _
            Class FUGOPOSxSUB

                ''' <summary>符号フラグ</summary>
                ''' <remarks></remarks>
                Public Flag As String = ""

                ''' <summary>X軸方向の位置</summary>
                 Public Xpos As Double = 0

                ''' <summary>Y軸方向の位置</summary>
                Public Ypos As Double = 0

            End Class


        End Class
        ''' <summary>
        ''' Created with the panel, so FugoPos.FuseU and FugoPos.FuseD can be read on a new record
        ''' without a check for Nothing.
        ''' </summary>
        Public FugoPos As New FUGOPOSxStructure


        ''' <summary>GUID</summary>
        ''' <remarks></remarks>
        Public GUID As String = ""

        ''' <summary>片持ち梁エッジNo 1999.09.07 add </summary>
        ''' <remarks></remarks>
        <Serializable()> _
            Class CANTIEDGENOxStructure
            ''' <summary>基点側エッジNO-1</summary>
            ''' <remarks></remarks>
            Public Base1 As Integer = 0

            ''' <summary>基点側エッジNO-2</summary>
            ''' <remarks></remarks>
            Public Base2 As Integer = 0

            ''' <summary>終点側エッジNO-1</summary>
            ''' <remarks></remarks>
            Public Tip1 As Integer = 0

            ''' <summary>終点側エッジNO-2</summary>
            ''' <remarks></remarks>
            Public Tip2 As Integer = 0
        End Class
        ''' <summary>
        ''' Each panel owns one edge-number set, whose four values default to 0.
        ''' </summary>
        Public CantiEdgeNo As New CANTIEDGENOxStructure

        ''' <summary>
        ''' In this parameterless form, Corner is still 0 from its initializer, so the array gets
        ''' upper bound 0, which is a single slot, and that slot is filled with a new point. Callers
        ''' that do not yet know the corner count get this constructor.
        ''' </summary>
        Public Sub New()
            ' ReDim replaces whatever array the field held. At this point the field is still
            ' Nothing, so no point data is discarded.
            ReDim Point(Corner)
            ' Indexing with Corner rather than 0 fills the last slot. With Corner at 0 that is the
            ' only slot, so no element of the array is left as Nothing.
            Point(Corner) = New SLBPOINTxStructure
        End Sub

        ''' <summary>
        ''' Sets the corner count first and then builds the point array from it, so Corner and the
        ''' array's upper bound agree when construction ends.
        ''' </summary>
        Public Sub New(ByVal ncorner As Integer)
            Corner = ncorner
            ' The array gets ncorner + 1 slots, so ncorner = 3 gives indices 0 to 3. With ncorner
            ' = -1 the array is empty and the loop below does not run.
            ReDim Point(Corner)
            ' Every slot from 0 through Corner inclusive gets its own new point with NodeID 0, a
            ' zero offset and AutoFlag 1. Callers can therefore write to any point's fields
            ' without creating the point first.
            For i As Integer = 0 To Corner
                Point(i) = New SLBPOINTxStructure
            Next
        End Sub

        ''' <summary>
        ''' Data複製
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Clone() As SLBTHAIxStructure
            ' Makes a deep copy through a serialize-and-deserialize round trip. The whole object
            ' tree, including Point, each point's Offset, Level, Fks, FugoPos and CantiEdgeNo, is
            ' rebuilt as new objects, so changing the copy never changes the original. The Using
            ' block disposes the memory stream once the copy has been returned.
            Using ms As New System.IO.MemoryStream()
                ' BinaryFormatter writes every field of every object it reaches and throws if a
                ' reachable object's type lacks the Serializable attribute, which is why each
                ' nested class here carries that attribute. Any field added later must likewise
                ' hold a serializable type, or every Clone call on this record fails.
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                'この構造体を書き込む
                bf.Serialize(ms, Me)
                ' Serialize leaves the stream positioned at its end. Rewinding to the start is
                ' required, or Deserialize would find no data and throw.
                ms.Position = 0
                'シリアル化されたものから、元のオブジェクトを復元する
                Dim obj As SLBTHAIxStructure = _
                    DirectCast(bf.Deserialize(ms), SLBTHAIxStructure)
                ' The deserialized object is built without running either constructor, so its
                ' Point array has the same length as the source's array, even if Corner was
                ' changed after construction.
                Return obj
            End Using
        End Function


    End Class

#End Region

#Region "構造体 スパンフレームデータ"

    ''' <summary>
    ''' スパンフレームデータ
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> _
    Class SUNHAIxStructure
        ''' <summary>スパン種類</summary>
        ''' <remarks></remarks>
        Public FrameKind As Integer = 0


        ''' <summary>スパンID</summary>
        ''' <remarks></remarks>
        Public FrameID As Integer = 0


        ''' <summary>方向　０：Ｘ軸方向　１：Ｙ軸方向</summary>
        ''' <remarks></remarks>
        Public HOU As Integer = 0


        ''' <summary>開始節点始点側Ｘ座標</summary>
        ''' <remarks></remarks>
        Public STX As Double = 0

        ''' <summary>開始節点始点側Ｙ座標</summary>
        ''' <remarks></remarks>
        Public STY As Double = 0

        ''' <summary>終了節点始点側Ｘ座標</summary>
        ''' <remarks></remarks>
        Public ENX As Double = 0


        ''' <summary>終了節点始点側Ｙ座標</summary>
        ''' <remarks></remarks>
        Public ENY As Double = 0

        ''' <summary>スパン名</summary>
        ''' <remarks></remarks>
        Public SUN As Double = 0


        '添付先姿勢 1997.08.18 add
        ''' <summary>スパン開始位置(実座標)</summary>
        ''' <remarks></remarks>
        <Serializable()> _
            Class ATTACHxStructure
            ''' <summary>添付先テーブル名</summary>
            ''' <remarks></remarks>
            Public Tbl As String = ""

            ''' <summary>添付先ID</summary>
            ''' <remarks></remarks>
            Public GID As Integer = 0
        End Class
        ''' <summary>
        ''' AttachS and AttachE share the ATTACHxStructure type but are separate instances, one for
        ''' each end. Each starts with an empty table name and a GID of 0.
        ''' </summary>
        Public AttachS As New ATTACHxStructure()

        '終点 1997.08.18 add
        ''' <summary>スパン終了位置(実座標)</summary>
        ''' <remarks></remarks>
        Public AttachE As New ATTACHxStructure()

        '壁増し判定パラメータ
        ''' <summary>段差データ</summary>
        ''' <remarks></remarks>
        <Serializable()> _
        Class BLOCKxStructure
            ''' <summary>（無し：0、前側 ：1、後側　：2）</summary>
            ''' <remarks></remarks>
            Public StepFlag As Integer = 0

            ''' <summary>
            ''' 段差長さ
            ''' </summary>
            Public OffSet As Double = 0

            ''' <summary>先側要素数</summary>
            ''' <remarks></remarks>
            Public Faki As Double = 0


            ''' <summary>先側タイプ（非公開）</summary>
            ''' <remarks></remarks>
            Public Saki As Double = 0

        End Class
        ''' <summary>
        ''' Each span starts with its own BLOCK instance whose fields are all 0, so StepFlag reads 0
        ''' until it is set.
        ''' </summary>
        Public BLOCK As New BLOCKxStructure()

        ''' <summary>
        ''' The body is empty because all state comes from the field initializers, which run before
        ''' this constructor body.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Data複製
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Clone() As SUNHAIxStructure
            ' Uses the same round-trip deep copy as the other records. AttachS, AttachE and BLOCK
            ' come back as new objects, so editing the copy leaves the source span untouched.
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                'この構造体を書き込む
                bf.Serialize(ms, Me)
                ' Moves back to the first byte written. Without this, Deserialize would start at
                ' the end of the stream and fail.
                ms.Position = 0
                'シリアル化されたものから、元のオブジェクトを復元する
                Dim obj As SUNHAIxStructure = _
                    DirectCast(bf.Deserialize(ms), SUNHAIxStructure)
                ' The cast cannot fail here, because the stream holds exactly one object of this
                ' type, written from Me a moment earlier.
                Return obj
            End Using
        End Function

    End Class

#End Region

#Region "構造体 柱脚線材"

    ''' <summary>
    ''' 柱脚線材
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> _
    Public Class SPTHAIxStructure

        ''' <summary>元フレームの種類(&H1007)</summary>
        Public FrameKind As Integer = 0

        ''' <summary>元フレームgid</summary>
        Public FrameID As Integer = 0

        ''' <summary>開始点X座標</summary>
        Public STX As Double = 0

        ''' <summary>開始点Y座標</summary>
        Public STY As Double = 0

        ''' <summary>終了点X座標</summary>
        Public ENX As Double = 0

        ''' <summary>終了点Y座標</summary>
        Public ENY As Double = 0


        ''' <summary>
        ''' Integer field kept alongside the coordinates and copied by Clone like them. It starts at
        ''' 0.
        ''' </summary>
        Public DRW As Integer = 0

        ''' <summary>
        ''' Every field of this record is an Integer or a Double, so the round trip produces the
        ''' same values a member-wise copy would, and the copy shares no objects with the source.
        ''' </summary>
        Public Function Clone() As SPTHAIxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                'この構造体を書き込む
                bf.Serialize(ms, Me)
                ' Rewinds the stream so the object just written can be read back from its start.
                ms.Position = 0
                'シリアル化されたものから、元のオブジェクトを復元する
                Dim obj As SPTHAIxStructure = _
                    DirectCast(bf.Deserialize(ms), SPTHAIxStructure)
                Return obj
            End Using
        End Function


    End Class

#End Region

#Region "構造体 断面力データ 鉄骨"

    ''' <summary>
    ''' 断面力データ 鉄骨
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> _
    Public Class SCCSIGPxStructure

        ''' <summary>パターン名</summary>
        ''' <remarks></remarks>
        Public Pat As String = ""

        ''' <summary>荷重種類</summary>
        ''' <remarks></remarks>
        Public TOSI As Integer = 0

        ''' <summary>荷重種
        ''' </summary>
        ''' <remarks></remarks>
        Public Ghou As Integer = 0

        ''' <summary>ケース</summary>
        ''' <remarks></remarks>
        Public SJIN As Integer = 0

        ''' <summary>標準荷重倍率</summary>
        ''' <remarks></remarks>
        Public SFE As Double = 0

        ''' <summary>応力種類番号</summary>
        ''' <remarks></remarks>
        Public SFTp As Integer = 0

        ''' <summary>スパンのタイプ</summary>
        ''' <remarks></remarks>
        Public TPTp As Integer = 0

        ''' <summary>
        ''' Copies this stress-pattern record. Its fields are numbers and strings, and strings
        ''' cannot be changed in place, so altering a field of the copy never shows up in the
        ''' source.
        ''' </summary>
        Public Function Clone() As SCCSIGPxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                'この構造体を書き込む
                bf.Serialize(ms, Me)
                ' Deserialize reads from the current position, so the stream must be returned to 0
                ' after writing.
                ms.Position = 0
                'シリアル化されたものから、元のオブジェクトを復元する
                Dim obj As SCCSIGPxStructure = _
                    DirectCast(bf.Deserialize(ms), SCCSIGPxStructure)
                Return obj
            End Using
        End Function

    End Class

    ''' <summary>
    ''' Per-node stress record. It holds the node ID and coordinates, the same load identifiers Pat,
    ''' TOSI, Ghou, SJIN, TPTp, SFTp and SFE that SCCSIGPxStructure has, and pairs of Double value
    ''' fields followed by Integer fields. The node coordinates X, Y and Z are Integer, so they hold
    ''' whole numbers only, unlike the Double position fields SFXW and SFYW. The two types are
    ''' separate classes, and nothing in this code links one to the other.
    ''' </summary>
    <Serializable()> _
    Public Class SCCSIGDxStructure

        ''' <summary>節点id</summary>
        ''' <remarks></remarks>
        Public NodeID As Integer = 0

        ''' <summary>節点Ｘ座標</summary>
        ''' <remarks></remarks>
        Public X As Integer = 0

        ''' <summary>節点Ｙ座標</summary>
        ''' <remarks></remarks>
        Public Y As Integer = 0

        ''' <summary>節点Ｚ座標</summary>
        ''' <remarks></remarks>
        Public Z As Integer = 0

        ''' <summary>パターン名</summary>
        ''' <remarks></remarks>
        Public Pat As String = ""

        ''' <summary>荷重種類</summary>
        ''' <remarks></remarks>
        Public TOSI As Integer = 0


        ''' <summary>荷重の種類</summary>
        ''' <remarks></remarks>
        Public Ghou As Integer = 0


        ''' <summary>ケース </summary>
        ''' <remarks></remarks>
        Public SJIN As Integer = 0

        ''' <summary>スパンのタイプ</summary>
        ''' <remarks></remarks>
        Public TPTp As Integer = 0


        ''' <summary>軸力（長期荷重による値）</summary>
        ''' <remarks></remarks>
        Public TpTT As Double = 0


        ''' <summary>軸力（長期荷重による値）</summary>
        ''' <remarks></remarks>
        Public TPMM As Integer = 0


        ''' <summary>上半部軸力（含地震力）ＨＵ</summary>
        ''' <remarks></remarks>
        Public HU As Double = 0

        ''' <summary>下半部軸力（含地震力）ＨＬ</summary>
        ''' <remarks></remarks>
        Public HL As Double = 0

        ''' <summary>荷重ケース名</summary>
        ''' <remarks></remarks>
        Public P1F As String = ""

        ''' <summary>部材応力のうちの少なくとも着目方向に関する脚側応力(第一優先)の符号付き値(地震時)</summary>
        ''' <remarks></remarks>
        Public P1TT As Double = 0

        ''' <summary>P1TTが節点±の値であることを示す.P1TT>0ならば=節点-、P1TT<0ならば=節点+である.</summary>
        ''' <remarks></remarks>
        Public P1MM As Integer = 0

        ''' <summary>部材応力の第一優先である脚側応力が節点+についての値であるとき,応力のうちの少なくとも着目方向に関する節点+側の値・</summary>
        ''' <remarks></remarks>
        Public P1PU As Double = 0

        ''' <summary>部材応力の第一優先である脚側応力が節点-についての値であるとき,応力のうちの少なくとも着目方向に関する節点-側の値.</summary>
        ''' <remarks></remarks>
        Public P1PL As Double = 0

        ''' <summary>Ｘ方向モーメント（長期荷重による値）</summary>
        ''' <remarks></remarks>
        Public P2XTT As Double = 0

        ''' <summary>
        ''' Integer field paired with P2XTT. It follows the same pattern of a Double field followed
        ''' by an Integer field as TpTT/TPMM and P1TT/P1MM, and it defaults to 0.
        ''' </summary>
        Public P2XMM As Integer = 0

        ''' <summary>Ｙ方向モーメント（長期荷重による値）</summary>
        ''' <remarks></remarks>
        Public P2YTT As Double = 0

        ''' <summary>
        ''' Integer field paired with P2YTT in the same way, with a default of 0.
        ''' </summary>
        Public P2YMM As Integer = 0

        ''' <summary>応力種類番号</summary>
        ''' <remarks></remarks>
        Public SFTp As Integer = 0

        ''' <summary>端部か中間部かの区別</summary>
        ''' <remarks></remarks>
        Public SFMM As Integer = 0

        ''' <summary>着目部の位置を示すＸ座標</summary>
        ''' <remarks></remarks>
        Public SFXW As Double = 0

        ''' <summary>着目部の位置を示すＹ座標</summary>
        ''' <remarks></remarks>
        Public SFYW As Double = 0

        ''' <summary>着目部の材軸に対する相対位置</summary>
        ''' <remarks></remarks>
        Public SFR As Double = 0

        ''' <summary>標準荷重倍率</summary>
        ''' <remarks></remarks>
        Public SFE As Double = 0

        ''' <summary>部材の方向余弦（共役）</summary>
        ''' <remarks></remarks>
        Public DimensionA As Double = 0

        ''' <summary>部材の方向余弦（共役）</summary>
        ''' <remarks></remarks>
        Public DimensionB As Double = 0

        ''' <summary>部材の方向余弦（共役）</summary>
        ''' <remarks></remarks>
        Public DimensionC As Double = 0

        ''' <summary>部材の方向余弦（共役）</summary>
        ''' <remarks></remarks>
        Public DimensionD As Double = 0

        ''' <summary>部材の方向余弦（共役）</summary>
        ''' <remarks></remarks>
        Public DimensionE As Double = 0

        ''' <summary>部材の方向余弦（共役）</summary>
        ''' <remarks></remarks>
        Public DimensionF As Double = 0

        ''' <summary>部材の方向余弦（共役）</summary>
        ''' <remarks></remarks>
        Public DimensionG As Double = 0

        ''' <summary>部材の方向余弦（共役）</summary>
        ''' <remarks></remarks>
        Public DimensionH As Double = 0

        ''' <summary>
        ''' Integer field with a default of 0, placed after the eight Dimension values. Clone copies
        ''' it along with the rest of the record.
        ''' </summary>
        Public SDMM As Integer = 0

        ''' <summary>Ｘ方向変位（長期荷重による値）</summary>
        ''' <remarks></remarks>
        Public SFXTT As Double = 0

        ''' <summary>
        ''' Integer field paired with SFXTT, with a default of 0.
        ''' </summary>
        Public SFXMM As Integer = 0

        ''' <summary>Ｙ方向変位（長期荷重による値）</summary>
        ''' <remarks></remarks>
        Public SFYTT As Double = 0

        ''' <summary>
        ''' Integer field paired with SFYTT, with a default of 0.
        ''' </summary>
        Public SFYMM As Integer = 0

        ''' <summary>GUID</summary>
        ''' <remarks></remarks>
        Public GUID As String = ""


        ''' <summary>
        ''' The body is empty, so every field keeps its initializer value. String fields such as
        ''' Pat, P1F and GUID therefore start as empty strings rather than Nothing.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Makes a deep copy of the node record. All fields are numbers or strings, so the copy is
        ''' independent of the source once it is returned.
        ''' </summary>
        Public Function Clone() As SCCSIGDxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                'この構造体を書き込む
                bf.Serialize(ms, Me)
                ' Rewinds the stream before reading, because after Serialize it sits past the last
                ' byte written.
                ms.Position = 0
                'シリアル化されたものから、元のオブジェクトを復元する
                Dim obj As SCCSIGDxStructure = _
                    DirectCast(bf.Deserialize(ms), SCCSIGDxStructure)
                ' The returned record is a separate object, so writing to its GUID or its stress
                ' values does not change the record it was cloned from.
                Return obj
            End Using
        End Function

    End Class
#End Region
#Region "構造体 コンクリートフレーム配筋詳細"

    ''' <summary>
    ''' コンクリートフレーム配筋詳細
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> _
    Public Class CCCHPxStructure

        ''' <summary>適応開始フラグ</summary>
        ''' <remarks></remarks>
        Public ZKAI As Integer = 0

        ''' <summary>柱符号</summary>
        ''' <remarks></remarks>
        Public Fugo As String = ""

        ''' <summary>開始点からのＸ方向の距離</summary>
        ''' <remarks></remarks>
        Public DX As Double = 0

        ''' <summary>開始点からのＹ方向の距離</summary>
        ''' <remarks></remarks>
        Public DY As Double = 0

        ''' <summary>頭部配筋種類(1:上筋入れ替え 2:在来)</summary>
        ''' <remarks></remarks>
        Public Htype As String = ""

        ''' <summary>上部配筋集計（頭）</summary>
        ''' <remarks></remarks>
        Public TH As New HoopxStructure()

        ''' <summary>下部配筋集計（頭）</summary>
        ''' <remarks></remarks>
        Public BH As New HoopxStructure()

        ''' <summary>継手種類(1:上筋入れ替え 2:在来)</summary>
        ''' <remarks></remarks>
        Public JType As String = ""

        ''' <summary>上部配筋集計（継）</summary>
        ''' <remarks></remarks>
        Public TJ As New HoopxStructure()

        ''' <summary>下部配筋集計（継）</summary>
        ''' <remarks></remarks>
        Public BJ As New HoopxStructure()


        ''' <summary>
        ''' String field that starts empty and is stored next to Htype, TH and BH. Clone copies it
        ''' with the rest of the record.
        ''' </summary>
        Public Hflag As String = ""

        ''' <summary>
        ''' Second string field, stored next to JType, TJ and BJ. It also starts as an empty string.
        ''' </summary>
        Public Jflag As String = ""

        ''' <summary>
        ''' Four independent instances of this type, TH, BH, TJ and BJ, are created with each
        ''' record, so changing the pitch or bar data of one leaves the other three unchanged.
        ''' </summary>
        <Serializable()> _
            Class HoopxStructure
            ''' <summary>鋼種</summary>
            ''' <remarks></remarks>
            Public Kei As String = ""

            ''' <summary>主筋種類</summary>
            ''' <remarks></remarks>
            Public TypX As Integer = 0

            ''' <summary>副筋種類</summary>
            ''' <remarks></remarks>
            Public TypY As Integer = 0

            ''' <summary>主筋名</summary>
            ''' <remarks></remarks>
            Public TypS As String = ""

            ''' <summary>スターラップピッチ</summary>
            ''' <remarks></remarks>
            Public PIT As Double = 0
        End Class

        ''' <summary>Ｘ方向頭部大梁との比較結果</summary>
        ''' <remarks></remarks>
        Public AnsTHX As New JudgxStructure

        ''' <summary>Ｙ方向頭部大梁との比較結果</summary>
        ''' <remarks></remarks>
        Public AnsTHY As New JudgxStructure

        ''' <summary>Ｘ方向頭部大梁との比較結果</summary>
        ''' <remarks></remarks>
        Public AnsBHX As New JudgxStructure

        ''' <summary>Ｙ方向頭部大梁との比較結果</summary>
        ''' <remarks></remarks>
        Public AnsBHY As New JudgxStructure

        ''' <summary>Ｘ方向頭部大梁との比較結果</summary>
        ''' <remarks></remarks>
        Public AnsTJX As New JudgxStructure

        ''' <summary>Ｙ方向頭部大梁との比較結果</summary>
        ''' <remarks></remarks>
        Public AnsTJY As New JudgxStructure

        ''' <summary>Ｘ方向頭部大梁との比較結果</summary>
        ''' <remarks></remarks>
        Public AnsBJX As New JudgxStructure

        ''' <summary>Ｙ方向頭部大梁との比較結果</summary>
        ''' <remarks></remarks>
        Public AnsBJY As New JudgxStructure

        ''' <summary>柱データがアクティヴか</summary>
        ''' <remarks></remarks>
        Public ActiveFlag As Integer = 0

        ''' <summary>
        ''' Eight instances of this type, AnsTHX through AnsBJY, are created with each record, and
        ''' each one is its own object. Every numeric field starts at 0, and Judg starts as an empty
        ''' string.
        ''' </summary>
        <Serializable()> _
        Class JudgxStructure


            ''' <summary>総ボルト本数</summary>
            ''' <remarks></remarks>
            Public A As Double = 0

            ''' <summary>縦列数</summary>
            ''' <remarks></remarks>
            Public n As Integer = 0

            ''' <summary>最終縦列のボルト本数</summary>
            ''' <remarks></remarks>
            Public Aw As Double = 0

            ''' <summary>スプライスプレートとフランジ接触部の幅b2</summary>
            ''' <remarks></remarks>
            Public B As Double = 0

            ''' <summary>列間隔</summary>
            ''' <remarks></remarks>
            Public X As Double = 0

            ''' <summary>最終縦列の列間隔</summary>
            ''' <remarks></remarks>
            Public Pw As Double = 0

            ''' <summary>検定比</summary>
            ''' <remarks></remarks>
            Public Judg As String = ""

        End Class


        ''' <summary>
        ''' The body is empty. The four HoopxStructure and eight JudgxStructure objects already
        ''' exist at this point, because their field initializers have run.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Makes a deep copy that includes all four HoopxStructure and all eight JudgxStructure
        ''' instances, each of which the copy receives as a new object.
        ''' </summary>
        Public Function Clone() As CCCHPxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                'この構造体を書き込む
                bf.Serialize(ms, Me)
                ' Returns the stream to its start so the bytes just written can be read back into
                ' a new object.
                ms.Position = 0
                'シリアル化されたものから、元のオブジェクトを復元する
                Dim obj As CCCHPxStructure = _
                    DirectCast(bf.Deserialize(ms), CCCHPxStructure)
                ' The caller owns the returned copy. Nothing in it refers back to the source
                ' record.
                Return obj
            End Using
        End Function


    End Class

#End Region

#Region "構造体 ＨＴＢボルト"

    ''' <summary>
    ''' ＨＴＢボルト
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> _
    Public Class JTBOLTxStructure

        ''' <summary>部材識別</summary>
        ''' <remarks></remarks>
        Public Buzai As String = ""

        ''' <summary>鋼材詳細[0:H型鋼  1:ボックス]</summary>
        ''' <remarks></remarks>
        Public Dtype As Integer = 0

        '''' <summary>ボルト種類</summary>
        '''' <remarks></remarks>
        Public BoltM As String = ""

        ''' <summary>ボルト径</summary>
        ''' <remarks></remarks>
        Public BoltK100 As Integer = 16

        ''' <summary>ボルト径</summary>
        ''' <remarks></remarks>
        Public BoltK125 As Integer = 16

        ''' <summary>ボルト径</summary>
        ''' <remarks></remarks>
        Public BoltK150 As Integer = 20

        ''' <summary>ボルト径</summary>
        ''' <remarks></remarks>
        Public BoltK175 As Integer = 20

        ''' <summary>ボルト径</summary>
        ''' <remarks></remarks>
        Public BoltK200 As Integer = 22

        ''' <summary>ボルト径</summary>
        ''' <remarks></remarks>
        Public BoltK250 As Integer = 22

        ''' <summary>ボルト径</summary>
        ''' <remarks></remarks>
        Public BoltK300 As Integer = 22

        ''' <summary>ボルト径</summary>
        ''' <remarks></remarks>
        Public BoltK350 As Integer = 22

        ''' <summary>ボルト径</summary>
        ''' <remarks></remarks>
        Public BoltK400 As Integer = 22

        ''' <summary>３４算定時の最小規制の採否 0：添接板幅に用いる 1：用いない</summary>
        ''' <remarks></remarks>
        Public H34KEISAN As Integer = 0

        '継手伝達能のノット端処理は行わないフラグ(1993.11.22 add )
        ''' <summary>継手伝達能のノット端処理は行わない時</summary>
        Public NotHaitiFag As Boolean = False


        ''' <summary>
        ''' Leaves Buzai and BoltM as empty strings and Dtype at 0. The bolt diameter fields take
        ''' their initializer values: 16 for the 100 and 125 fields, 20 for the 150 and 175 fields,
        ''' and 22 for the rest.
        ''' </summary>
        Public Sub New()

        End Sub


        ''' <summary>
        ''' Builds a record for the member identifier CGstr. Dtype becomes 1 only when CGstr equals
        ''' the value returned by Queries.ColumnNames.ala. A match with Queries.ColumnNames.vw, or
        ''' no match at all, leaves Dtype at 0, so an unrecognized identifier is treated the same as
        ''' the first case.
        ''' </summary>
        Public Sub New(ByVal CGstr As String)
            Buzai = CGstr
            ' The cases are tried in order and the first equal value wins. With no Case Else, an
            ' unmatched string passes through without error and Dtype keeps its current value.
            Select Case CGstr
                Case Queries.ColumnNames.vw()
                    Dtype = 0
                Case Queries.ColumnNames.ala()
                    Dtype = 1
            End Select
            ' BoltM is filled only in this constructor. The parameterless constructor leaves it as
            ' an empty string.
            BoltM = Queries.ColumnNames.alb()
            ' These assignments repeat the field initializers, so both constructors give the same
            ' diameters: 16 for the 100 and 125 fields, 20 for the 150 and 175 fields, and 22 from
            ' 200 upward. A changed default has to be made both here and on the field, or the two
            ' constructors will disagree.
            BoltK100 = 16
            BoltK125 = 16
            BoltK150 = 20
            BoltK175 = 20
            BoltK200 = 22
            BoltK250 = 22
            BoltK300 = 22
            BoltK350 = 22
            BoltK400 = 22
            H34KEISAN = 0
            NotHaitiFag = False
        End Sub

        ''' <summary>
        ''' Makes a deep copy of the bolt record. The copy keeps Buzai, Dtype, BoltM, every
        ''' diameter, H34KEISAN and NotHaitiFag exactly as they are in the source, without running
        ''' either constructor.
        ''' </summary>
        Public Function Clone() As JTBOLTxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                'この構造体を書き込む
                bf.Serialize(ms, Me)
                ' Rewinds the stream; otherwise Deserialize finds nothing after the written data
                ' and throws.
                ms.Position = 0
                'シリアル化されたものから、元のオブジェクトを復元する
                Dim obj As JTBOLTxStructure = _
                    DirectCast(bf.Deserialize(ms), JTBOLTxStructure)
                ' The returned object is separate from the source, so changing a diameter on the
                ' copy leaves the source's value as it was.
                Return obj
            End Using
        End Function


    End Class
#End Region

#Region "構造体 ⑥ 鉄骨柱脚図データ"
    ''' <summary>
    ''' Steel column base drawing record. It owns two shapes, two flange sets and four web sets,
    ''' each a separate instance created at construction, plus per-direction flags, ratios and
    ''' correction values. JCFugo has no initializer, so on a new record it is Nothing rather than
    ''' an empty string, unlike Fugo and KaiName, and code that reads it must allow for that.
    ''' </summary>
    <Serializable()> _
    Public Class CJJPLANxStructure

        ''' <summary>カイ名称</summary>
        ''' <remarks></remarks>
        Public KaiName As String = ""

        ''' <summary>符号</summary>
        ''' <remarks></remarks>
        Public Fugo As String = ""

        ''' <summary>柱脚符号</summary>
        ''' <remarks></remarks>
        Public JCFugo As String

        ''' <summary>表示フラグ</summary>
        ''' <remarks></remarks>
        Public prnFlag As Integer = 0

        ''' <summary>ロックフラグ</summary>
        ''' <remarks></remarks>
        Public lockFlag As Integer = 0

        ''' <summary>最小限のタイプ</summary>
        ''' <remarks></remarks>
        Public Pat As String = ""

        ''' <summary>
        ''' This is a different type from CJJSTAxStructure.ShapexStructure despite the same name. It
        ''' adds h3, h4 and BltMei, and neither can be assigned to the other.
        ''' </summary>
        <Serializable()> _
            Class ShapexStructure

            ''' <summary>型鋼記号</summary>
            ''' <remarks></remarks>
            Public KEI As String = ""

            ''' <summary>梁せい</summary>
            ''' <remarks></remarks>
            Public HH As Double = 0

            ''' <summary>梁幅</summary>
            ''' <remarks></remarks>
            Public BB As Double = 0

            ''' <summary>ウェブ厚さ</summary>
            ''' <remarks></remarks>
            Public TW As Double = 0

            ''' <summary>フランジ厚さ</summary>
            ''' <remarks></remarks>
            Public TF As Double = 0

            ''' <summary>リブ厚</summary>
            ''' <remarks></remarks>
            Public RR As Double = 0

            ''' <summary>ウェブ構成数</summary>
            ''' <remarks></remarks>
            Public MM As Integer = 0

            ''' <summary>スチフナーからのスプライスPL間隔（Ｘ方向）</summary>
            ''' <remarks></remarks>
            Public h3 As Double = 0

            ''' <summary>スチフナーからのスプライスPL間隔（Ｙ方向）</summary>
            ''' <remarks></remarks>
            Public h4 As Double = 0

            ''' <summary>下段部材名</summary>
            ''' <remarks></remarks>
            Public BltMei As String = ""

        End Class

        ''' <summary>Ｘ方向形状</summary>
        ''' <remarks></remarks>
        Public XShape As New ShapexStructure

        ''' <summary>Ｙ方向形状</summary>
        ''' <remarks></remarks>
        Public YShape As New ShapexStructure

        ''' <summary>Ｍ率</summary>
        ''' <remarks></remarks>
        Public Mritu As Double = 0

        ''' <summary>材料種類（ローカル）</summary>
        ''' <remarks></remarks>
        Public SoeZai As Integer = 0


        ''' <summary>防錆処理（空白：なし　５％：アルミ溶射） </summary>
        ''' <remarks></remarks>
        Public BltZai As String = ""


        ''' <summary>フランジ継手情報構造体</summary>
        ''' <remarks></remarks>
        <Serializable()> _
            Class FRANGExStructure

            ''' <summary>(I)ボルトフランジ本数</summary>
            ''' <remarks></remarks>
            Public Blt_nf As Integer = 0

            ''' <summary>(I)ボルトフランジ列数</summary>
            ''' <remarks></remarks>
            Public Blt_mf As Integer = 0

            ''' <summary>(I)ボルトフランジ首長さ（柱面から１列目ボルト心までの距離）</summary>
            ''' <remarks></remarks>
            Public KubiLen As Double = 0

            ''' <summary>(I)ボルトフランジ列間隔</summary>
            ''' <remarks></remarks>
            Public g1 As Double = 0

            ''' <summary>(I)ボルトフランジ列間隔</summary>
            ''' <remarks></remarks>
            Public g2 As Double = 0

            ''' <summary>(I)ボルトフランジ本数隔</summary>
            ''' <remarks></remarks>
            Public PIT As Double = 0

            ''' <summary>(I)ボルトフランジ列間隔</summary>
            ''' <remarks></remarks>
            Public Aki As Double = 0

            '* 3/1機能追加 千鳥配置用に追加 ここから

            ''' <summary>(I)千鳥配置フラッグ。0:並行配置,1:千鳥配置</summary>
            ''' <remarks></remarks>
            Public chidori As Integer = 0

            ''' <summary>(I)上段（フランジ)添接板厚さ e.g. 6</summary>
            ''' <remarks></remarks>
            Public pl_Atu1 As Double = 0

            ''' <summary>(I)上段（フランジ）添接板幅  e.g. 120</summary>
            ''' <remarks></remarks>
            Public pl_Wid1 As Double = 0

            ''' <summary>(I)上段（フランジ）添接板長さ e.g.160</summary>
            ''' <remarks></remarks>
            Public pl_Len1 As Double = 0

            ''' <summary>(I)下段（フランジ)添接板厚さ e.g. 8</summary>
            ''' <remarks></remarks>
            Public pl_Atu2 As Double = 0

            ''' <summary>(I)下段（フランジ）添接板幅  e.g. 120</summary>
            ''' <remarks></remarks>
            Public pl_Wid2 As Double = 0

            ''' <summary>(I)下段（フランジ）添接板長さ e.g.160</summary>
            ''' <remarks></remarks>
            Public pl_Len2 As Double = 0

            '* 3/1機能追加 千鳥配置用に追加 ここまで

        End Class


        ''' <summary>Ｘ方向フランジ</summary>
        ''' <remarks></remarks>
        Public FranX As New FRANGExStructure

        ''' <summary>Ｘ方向ｗ１</summary>
        ''' <remarks></remarks>
        Public WebX1 As New WEBxStructure

        ''' <summary>Ｘ方向ｗ２</summary>
        ''' <remarks></remarks>
        Public WebX2 As New WEBxStructure

        ''' <summary>H３ 20091007 項目追加</summary>
        ''' <remarks></remarks>
        Public h34xL As Integer = 0

        ''' <summary>H４ 20091007 項目追加</summary>
        ''' <remarks></remarks>
        Public h34xR As Integer = 0


        ''' <summary>Ｙ方向フランジ</summary>
        ''' <remarks></remarks>
        Public FranY As New FRANGExStructure

        ''' <summary>Ｙ方向ｗ１</summary>
        ''' <remarks></remarks>
        Public WebY1 As New WEBxStructure

        ''' <summary>Ｙ方向ｗ２</summary>
        ''' <remarks></remarks>
        Public WebY2 As New WEBxStructure

        ''' <summary>H３ 20091007 項目追加</summary>
        ''' <remarks></remarks>
        Public h34yL As Integer = 0

        ''' <summary>H４ 20091007 項目追加</summary>
        ''' <remarks></remarks>
        Public h34yR As Integer = 0

        ''' <summary>計算が終わったかどうか</summary>
        ''' <remarks></remarks>
        Public CalFlag As Boolean = False


        ''' <summary>H９７の決定したか否か 0..未決定 ０以外..決定</summary>
        ''' <remarks></remarks>
        Public H97Flag As Integer = 0

        ''' <summary>Ｍ率補正値 (H9.12.18)</summary>
        ''' <remarks></remarks>
        Public MrituHosei As Double = 0

        ''' <summary>Ｙ方向アルファーJ (H9.12.18)</summary>
        ''' <remarks></remarks>
        Public AlfaJ As Double = 0

        ''' <summary>Ｙ方向フェイスオーバー判定データ (H9.12.18)</summary>
        ''' <remarks></remarks>
        Public Hantei As Boolean = False

        ''' <summary>Ｘ方向計算の終了フラグ　H10.02.15</summary>
        ''' <remarks></remarks>
        Public CalFlagX As Boolean = False

        ''' <summary>Ｙ方向計算の終了フラグ　H10.02.15</summary>
        ''' <remarks></remarks>
        Public CalFlagY As Boolean = False

        ''' <summary>Ｘ方向Ｈ９７の決定したか否か 0..未決定 ０以外..決定　H10.02.15</summary>
        ''' <remarks></remarks>
        Public H97FlagX As Integer = 0

        ''' <summary>Ｙ方向Ｈ９７の決定したか否か 0..未決定 ０以外..決定　H10.02.15</summary>
        ''' <remarks></remarks>
        Public H97FlagY As Integer = 0

        ''' <summary>Ｍ率補正値(X軸)</summary>
        ''' <remarks></remarks>
        Public MrituHoseiX As Double = 0

        ''' <summary>Ｍ率補正値(Y軸)</summary>
        ''' <remarks></remarks>
        Public MrituHoseiY As Double = 0

        ''' <summary>アルファーＪ補正値(X軸)</summary>
        ''' <remarks></remarks>
        Public AlfaJX As Double = 0

        ''' <summary>アルファーＪ補正値(Y軸)</summary>
        ''' <remarks></remarks>
        Public AlfaJY As Double = 0

        ''' <summary>フェイスオーバー判定結果</summary>
        ''' <remarks></remarks>
        Public HanteiX As Boolean = False

        ''' <summary>フェイスオーバー判定結果</summary>
        ''' <remarks></remarks>
        Public HanteiY As Boolean = False


        ''' <summary>柱脚データがアクティヴか</summary>
        ''' <remarks></remarks>
        Public ActiveFlag As Integer = 0

        ''' <summary>
        ''' Web bolt and plate set. WebX1, WebX2, WebY1 and WebY2 are four independent instances,
        ''' each starting with every count and dimension at 0.
        ''' </summary>
        <Serializable()> _
        Class WEBxStructure
            ''' <summary>(I)ボルトウェブ列数</summary>
            ''' <remarks></remarks>
            Public Blt_mw As Integer = 0
            ''' <summary>(I)ボルトウェブ本数</summary>
            ''' <remarks></remarks>
            Public Blt_nw As Integer = 0
            ''' <summary>(I)ボルトウェブ首長さ（柱面から１列目ボルト心までの距離）</summary>
            ''' <remarks></remarks>
            Public KubiLen As Double = 0
            ''' <summary>(I)ボルトウェブピッチ</summary>
            ''' <remarks></remarks>
            Public Pc As Double = 0
            ''' <summary>(I)ボルトウェブゲージ</summary>
            ''' <remarks></remarks>
            Public pL As Double = 0
            ''' <summary>(I)ボルトウェブ縁端距離</summary>
            ''' <remarks></remarks>
            Public Aki As Double = 0

            ''' <summary>I)ボルトウェブ縁端距離</summary>
            ''' <remarks></remarks>
            Public Aki0 As Double = 0


            ''' <summary>スプライスプレート厚さ
            ''' </summary>
            ''' <remarks></remarks>
            Public pl_Atu As Double = 0

            ''' <summary>Ｈ寸法</summary>
            ''' <remarks></remarks>
            Public pl_Wid As Double = 0

            ''' <summary>Ｌ寸法</summary>
            ''' <remarks></remarks>
            Public pl_Len As Double = 0

        End Class

        ''' <summary>
        ''' The body is empty. Shapes, flange sets and web sets already exist at this point, because
        ''' of their field initializers.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Makes a deep copy covering XShape, YShape, FranX, FranY and the four web sets. If JCFugo
        ''' was Nothing in the source, it is still Nothing in the copy.
        ''' </summary>
        Public Function Clone() As CJJPLANxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                'この構造体を書き込む
                bf.Serialize(ms, Me)
                ' Rewinds the stream to the first written byte before deserializing.
                ms.Position = 0
                'シリアル化されたものから、元のオブジェクトを復元する
                Dim obj As CJJPLANxStructure = _
                    DirectCast(bf.Deserialize(ms), CJJPLANxStructure)
                ' Every nested object in the returned record is new, so editing a flange or web
                ' value on the copy does not reach the source.
                Return obj
            End Using
        End Function

    End Class

#End Region

#Region "構造体 ⑦ 鉄骨柱継手図リスト"

    ''' <summary>⑦ 鉄骨柱継手図リスト</summary>
    ''' <remarks></remarks>
    <Serializable()> _
    Public Class CJJSTAxStructure

        ''' <summary>符号</summary>
        ''' <remarks></remarks>
        Public Fugo As String = ""

        ''' <summary>タイプＰ₀ｉ</summary>
        ''' <remarks></remarks>
        Public PAT As String = ""

        ''' <summary>
        ''' Holds the shape fields KEI through MM only. XShape and YShape below are instances of
        ''' this nested type, not of the similarly named type inside CJJPLANxStructure.
        ''' </summary>
        <Serializable()> _
            Class ShapexStructure

            ''' <summary>型鋼記号</summary>
            ''' <remarks></remarks>
            Public KEI As String = ""

            ''' <summary>梁せい</summary>
            ''' <remarks></remarks>
            Public HH As Double = 0

            ''' <summary>梁幅</summary>
            ''' <remarks></remarks>
            Public BB As Double = 0

            ''' <summary>ウェブ厚さ</summary>
            ''' <remarks></remarks>
            Public TW As Double = 0

            ''' <summary>フランジ厚さ</summary>
            ''' <remarks></remarks>
            Public TF As Double = 0

            ''' <summary>フランジ厚さ</summary>
            ''' <remarks></remarks>
            Public RR As Double = 0

            ''' <summary>ウェブ構成数</summary>
            ''' <remarks></remarks>
            Public MM As Integer = 0

        End Class

        ''' <summary>Ｘ方向形状</summary>
        ''' <remarks></remarks>
        Public XShape As New ShapexStructure

        ''' <summary>Ｙ方向形状</summary>
        ''' <remarks></remarks>
        Public YShape As New ShapexStructure

        ''' <summary>
        ''' Joint data for one direction, grouped by field prefix into flange values (F and Fla),
        ''' web H3 values (W1 and Web1) and web H4 values (W2 and Web2). XJOIN and YJOIN are
        ''' separate instances, with every field at 0 or empty.
        ''' </summary>
        <Serializable()> _
        Class JOINxStructure


            ''' <summary>(フランジ)ボルト列数</summary>
            ''' <remarks></remarks>
            Public FNN As Integer = 0

            ''' <summary>(フランジ)ボルト段数</summary>
            ''' <remarks></remarks>
            Public FBN As Integer = 0

            ''' <summary>(フランジ)ボルト継手のボルトの記号</summary>
            ''' <remarks></remarks>
            Public FBKEI As String = ""

            ''' <summary>(フランジ)防せい厚(上側)</summary>
            ''' <remarks></remarks>
            Public FT1 As Double = 0

            ''' <summary>(フランジ)防せい厚(下側)</summary>
            ''' <remarks></remarks>
            Public FT2 As Double = 0

            ''' <summary>(フランジ)フランジPLのボルト孔数</summary>
            ''' <remarks></remarks>
            Public FlaPN As Integer = 0

            ''' <summary>(フランジ)フランジPLのピッチ</summary>
            ''' <remarks></remarks>
            Public FlaPP As Double = 0

            ''' <summary>(フランジ)フランジPLの先端からの距離</summary>
            ''' <remarks></remarks>
            Public FlaPE As Double = 0

            ''' <summary>(フランジ)フランジPLの先端からの距離</summary>
            ''' <remarks></remarks>
            Public FlaPES As Double = 0

            ''' <summary>(フランジ)フランジPLのボルト孔数</summary>
            ''' <remarks></remarks>
            Public FlaGN As Integer = 0

            ''' <summary>(フランジ)フランジPLのゲージ</summary>
            ''' <remarks></remarks>
            Public FlaGP As Double = 0

            ''' <summary>(フランジ)フランジPLの中心から上列までの距離</summary>
            ''' <remarks></remarks>
            Public FlaGE As Double = 0

            ''' <summary>(フランジ)フランジPLの中心から下列までの距離</summary>
            ''' <remarks></remarks>
            Public FlaGES As Double = 0

            ''' <summary>(フランジ)ボルト高さ</summary>
            ''' <remarks></remarks>
            Public FlaBH As Double = 0

            ''' <summary>(ウェブH3)縦列数</summary>
            ''' <remarks></remarks>
            Public W1N As Integer = 0

            ''' <summary>(ウェブH3)ボルト間隔</summary>
            ''' <remarks></remarks>
            Public W1H3 As Double = 0

            ''' <summary>(ウェブH3)ボルト数</summary>
            ''' <remarks></remarks>
            Public W1BN As Integer = 0

            ''' <summary>(ウェブH3)ボルトの記号</summary>
            ''' <remarks></remarks>
            Public W1BKei As String = ""

            ''' <summary>(ウェブH3)スプライスプレートの幅</summary>
            ''' <remarks></remarks>
            Public W1P3 As Double = 0

            ''' <summary>(ウェブH3)スプライスプレートの板厚t4</summary>
            ''' <remarks></remarks>
            Public W1T3 As Double = 0

            ''' <summary>(ウェブH3)PLのボルト孔数</summary>
            ''' <remarks></remarks>
            Public Web1PN As Integer = 0

            ''' <summary>(ウェブH3)ピッチ</summary>
            ''' <remarks></remarks>
            Public Web1PP As Double = 0

            ''' <summary>(ウェブH3)PLの先端からの距離</summary>
            ''' <remarks></remarks>
            Public Web1PE As Double = 0

            ''' <summary>(ウェブH3)PLの先端からの距離</summary>
            ''' <remarks></remarks>
            Public Web1PES As Double = 0

            ''' <summary>(ウェブH3)PLのボルト孔数</summary>
            ''' <remarks></remarks>
            Public Web1GN As Integer = 0

            ''' <summary>(ウェブH3)ゲージ</summary>
            ''' <remarks></remarks>
            Public Web1GP As Double = 0

            ''' <summary>(ウェブH3)PLの中心から上列までの距離</summary>
            ''' <remarks></remarks>
            Public Web1GE As Double = 0

            ''' <summary>(ウェブH3)PLの中心から下列までの距離</summary>
            ''' <remarks></remarks>
            Public Web1GES As Double = 0

            ''' <summary>(ウェブH3)ボルト高さを用いるとき</summary>
            ''' <remarks></remarks>
            Public Web1BH As Double = 0

            ''' <summary>(ウェブH4)縦列数</summary>
            ''' <remarks></remarks>
            Public W2N As Integer = 0

            ''' <summary>(ウェブH4)間隔</summary>
            ''' <remarks></remarks>
            Public W2H4 As Double = 0

            ''' <summary>(ウェブH4)ボルト数</summary>
            ''' <remarks></remarks>
            Public W2BN As Integer = 0

            ''' <summary>(ウェブH4)ボルトの記号</summary>
            ''' <remarks></remarks>
            Public W2BKei As String = ""

            ''' <summary>(ウェブH4)スプライスプレートの幅</summary>
            ''' <remarks></remarks>
            Public W2P4 As Double = 0

            ''' <summary>(ウェブH4)スプライスプレートの板厚T4</summary>
            ''' <remarks></remarks>
            Public W2T4 As Double = 0

            ''' <summary>(ウェブH4)スプライスプレートの板厚T5</summary>
            ''' <remarks></remarks>
            Public W2T5 As Double = 0

            ''' <summary>(ウェブH4)PLのボルト孔数</summary>
            ''' <remarks></remarks>
            Public Web2PN As Integer = 0

            ''' <summary>(ウェブH4)ピッチ</summary>
            ''' <remarks></remarks>
            Public Web2PP As Double = 0

            ''' <summary>(ウェブH4)PLの先端からの距離</summary>
            ''' <remarks></remarks>
            Public Web2PE As Double = 0

            ''' <summary>(ウェブH4)PLの先端からの距離</summary>
            ''' <remarks></remarks>
            Public Web2PES As Double = 0

            ''' <summary>(ウェブH4)PLのボルト孔数</summary>
            ''' <remarks></remarks>
            Public Web2GN As Integer = 0

            ''' <summary>(ウェブH4)ゲージ</summary>
            ''' <remarks></remarks>
            Public Web2GP As Double = 0

            ''' <summary>(ウェブH4)PLの中心から上列までの距離</summary>
            ''' <remarks></remarks>
            Public Web2GE As Double = 0

            ''' <summary>(ウェブH4)PLの中心から下列までの距離</summary>
            ''' <remarks></remarks>
            Public Web2GES As Double = 0

            ''' <summary>(ウェブH4)ボルト高さを用いるとき</summary>
            ''' <remarks></remarks>
            Public Web2BH As Double = 0

        End Class

        ''' <summary>Ｘ方向継手</summary>
        ''' <remarks></remarks>
        Public XJOIN As New JOINxStructure

        ''' <summary>Ｙ方向継手</summary>
        ''' <remarks></remarks>
        Public YJOIN As New JOINxStructure

        ''' <summary>
        ''' The body is empty. ActiveFlag is declared after this constructor but is still set to 0,
        ''' because field initializers run no matter where the fields appear in the class.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>柱データがアクティヴか</summary>
        ''' <remarks></remarks>
        Public ActiveFlag As Integer = 0

        ''' <summary>
        ''' Makes a deep copy that includes both shapes and both joint sets. Each comes back as a
        ''' new object, and all their values are equal to the source's values.
        ''' </summary>
        Public Function Clone() As CJJSTAxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                'この構造体を書き込む
                bf.Serialize(ms, Me)
                ' Rewinds the stream, because Serialize leaves the write position at the end.
                ms.Position = 0
                'シリアル化されたものから、元のオブジェクトを復元する
                Dim obj As CJJSTAxStructure = _
                    DirectCast(bf.Deserialize(ms), CJJSTAxStructure)
                ' The copy and the source can then be edited independently, for example when
                ' changing YJOIN on one of them.
                Return obj
            End Using
        End Function

    End Class

#End Region

#Region "構造体 鉄骨柱大梁接合リスト ⑧ 鉄骨柱大梁接合リスト"
    ''' <summary>
    ''' ⑧ 鉄骨柱大梁接合リスト 
    ''' </summary>
    ''' <remarks>更新結果のみ保存</remarks>
    <Serializable()> _
    Partial Public Class CJTSTAxStructure

        ''' <summary>符号</summary>
        ''' <remarks></remarks>
        Public Fugo As String = ""

        ''' <summary>(X)接合種類Ｔ₀.. 根巻柱頭タイプ Ｔ₃.． ノンスカラップ(H13.10.4改)</summary>
        ''' <remarks></remarks>
        Public Type As String = ""

        ''' <summary>ボルトK₀.. ボルト種別　Ｋ₃:ハイテンションボルト(JIS規格品) Ｋ₄:新ボルト　改 (H19.12.28)</summary>
        ''' <remarks></remarks>
        Public BoltKEI As String = ""

        ''' <summary>(X)ボルト孔等の部材識別</summary>
        ''' <remarks></remarks>
        Public BoltMate As String = ""

        ''' <summary>(X)添接板厚さ</summary>
        ''' <remarks></remarks>
        Public PlateMM As Integer = 0

        ''' <summary>(X)断面係数用Ｈ断面の全高さ</summary>
        ''' <remarks></remarks>
        Public ShapeHX As Double = 0

        ''' <summary>(Y)断面係数用Ｈ断面の全高さ</summary>
        ''' <remarks></remarks>
        Public ShapeHY As Double = 0

        ''' <summary>(X)ボルト孔等の部材識別</summary>
        ''' <remarks></remarks>
        Public ShapeClearance As Double = 10


        ''' <summary>
        ''' Flange bolt and plate set used for XFlange and YFlange. Unlike the other nested classes
        ''' here, it has its own Clone, so one flange set can be copied without copying the whole
        ''' connection record, for example to start YFlange from a copy of XFlange.
        ''' </summary>
        <Serializable()> _
        Class FlangexStructure

            ''' <summary>千鳥配置フラグ　0:並行配置,1:千鳥配置</summary>
            ''' <remarks></remarks>
            Public isZigzag As Integer = 0

            ''' <summary>ボルトフランジ本数</summary>
            ''' <remarks></remarks>
            Public nf As Integer = 0

            ''' <summary>ボルトフランジ列数</summary>
            ''' <remarks></remarks>
            Public mf As Integer = 0

            ''' <summary>ボルトフランジ首長さ（柱面から１列目ボルト心までの距離）</summary>
            ''' <remarks></remarks>
            Public KubiL As Double = 0

            ''' <summary>ボルトフランジ列間隔</summary>
            ''' <remarks></remarks>
            Public g1 As Double = 0

            ''' <summary>ボルトフランジ列間隔</summary>
            ''' <remarks></remarks>
            Public g2 As Double = 0

            ''' <summary>ボルトフランジ本数隔</summary>
            ''' <remarks></remarks>
            Public pitch As Double = 0

            ''' <summary>ボルトフランジ列間隔</summary>
            ''' <remarks></remarks>
            Public e1 As Double = 0

            ''' <summary>上段（フランジ)添接板厚さ e.g. 6</summary>
            ''' <remarks></remarks>
            Public OutsideThickness As Double = 0

            ''' <summary>上段（フランジ）添接板幅  e.g. 120</summary>
            ''' <remarks></remarks>
            Public OutsideWidth As Double = 0

            ''' <summary>上段（フランジ）添接板長さ e.g.160</summary>
            ''' <remarks></remarks>
            Public OutsideLength As Double = 0

            ''' <summary>下段（フランジ)添接板厚さ e.g. 8</summary>
            ''' <remarks></remarks>
            Public InsideThickness As Double = 0

            ''' <summary>下段（フランジ）添接板幅  e.g. 120</summary>
            ''' <remarks></remarks>
            Public InsideWidth As Double = 0

            ''' <summary>下段（フランジ）添接板長さ e.g.160</summary>
            ''' <remarks></remarks>
            Public InsideLength As Double = 0

            ''' <summary>
            ''' Copies just this flange set. All of its fields are numbers, so the copy shares
            ''' nothing with the source.
            ''' </summary>
            Public Function Clone() As FlangexStructure
                Using ms As New System.IO.MemoryStream()
                    Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                    'この構造体を書き込む
                    bf.Serialize(ms, Me)
                    ' Rewinds the stream before reading the flange set back.
                    ms.Position = 0
                    'シリアル化されたものから、元のオブジェクトを復元する
                    Dim obj As FlangexStructure = _
                        DirectCast(bf.Deserialize(ms), FlangexStructure)
                    ' Assigning the returned object to another field gives that field its own
                    ' flange set, not a shared reference to this one.
                    Return obj
                End Using
            End Function

        End Class


        ''' <summary>
        ''' The body is empty. Both flange sets and all four web sets come from their field
        ''' initializers.
        ''' </summary>
        Public Sub New()

        End Sub

        <Serializable()> _
            Partial Public Class WebH3xStructure

            ''' <summary>(H3)縦列数</summary>
            ''' <remarks></remarks>
            Public mw As Integer = 0

            ''' <summary>(H3)ボルト列数</summary>
            ''' <remarks></remarks>
            Public nw As Integer = 0

            ''' <summary>(H3)h3</summary>
            ''' <remarks></remarks>
            Public KubiL As Double = 0

            ''' <summary>(H3)p3c</summary>
            ''' <remarks></remarks>
            Public pC As Double = 0

            ''' <summary>(H3)p3L</summary>
            ''' <remarks></remarks>
            Public pL As Double = 0

            ''' <summary>(H3)e</summary>
            ''' <remarks></remarks>
            Public e1 As Double = 0

            ''' <summary>ウェブの添接板の板厚</summary>
            ''' <remarks></remarks>
            Public PlateThickness As Double = 0

            ''' <summary>ウェブの添接板幅</summary>
            ''' <remarks></remarks>
            Public PlateWidth As Double = 0

            ''' <summary>ウェブの添接板の長さ</summary>
            ''' <remarks></remarks>
            Public PlateLength As Double = 0

        End Class


        ''' <summary>Ｘフランジ情報</summary>
        ''' <remarks></remarks>
        Public XFlange As New FlangexStructure

        ''' <summary>Ｘウェブ情報(H3)</summary>
        ''' <remarks></remarks>
        Public XWebH3 As New WebH3xStructure

        ''' <summary>Ｘウェブ情報(H4)</summary>
        ''' <remarks></remarks>
        Public XWebH4 As New WebH4xStructure

        ''' <summary>Ｙフランジ情報</summary>
        ''' <remarks></remarks>
        Public YFlange As New FlangexStructure

        ''' <summary>Ｙウェブ情報(H3)</summary>
        ''' <remarks></remarks>
        Public YWebH3 As New WebH3xStructure

        ''' <summary>Ｙウェブ情報(H4)</summary>
        ''' <remarks></remarks>
        Public YWebH4 As New WebH4xStructure

        ''' <summary>柱データがアクティヴか</summary>
        ''' <remarks></remarks>
        Public ActiveFlag As Integer = 0

        ''' <summary>
        ''' Makes a deep copy of the whole connection record, including both flange sets and the H3
        ''' and H4 web sets for each direction. Every object reached must have a serializable type,
        ''' or Serialize throws.
        ''' </summary>
        Public Function Clone() As CJTSTAxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                'この構造体を書き込む
                bf.Serialize(ms, Me)
                ' Rewinds the stream so Deserialize reads the record from its first byte.
                ms.Position = 0
                'シリアル化されたものから、元のオブジェクトを復元する
                Dim obj As CJTSTAxStructure = _
                    DirectCast(bf.Deserialize(ms), CJTSTAxStructure)
                ' The returned record is detached from the source, so setting ActiveFlag or any
                ' flange value on the copy leaves the source unchanged.
                Return obj
            End Using
        End Function


    End Class


#End Region


End Class
