' Defines serializable data holders for settings tables: joint settings per bar size, names for
' those sizes, S mark entries, corner mark values, layer tables with their layers, layer
' attributes, line widths and drawing edit settings. The classes hold only public fields and
' constructors that fill defaults. Every class here offers Clone, which round-trips the instance
' through a BinaryFormatter in memory to produce an independent deep copy. Nested objects, such as
' the eleven per-size joint settings or the Layer array, are therefore duplicated rather than
' shared between original and copy.
Partial Public Class FileFormat
    'c----- 旧タイプ　定義------
    '-------------------------------------------------------------------------------
    '　　ch間裏のスパン条件
    '-------------------------------------------------------------------------------
    Partial Public Class ScadDwJyokenxStructure '-09.09.25
        ''' <summary>
        ''' Produces a deep copy by binary serialization, so the copy shares no reference fields
        ''' with the original; Serialize throws a SerializationException if this type, or any field
        ''' type reachable from it, is not marked Serializable.
        ''' </summary>
        Public Function Clone() As ScadDwJyokenxStructure
            ' The Using block disposes the MemoryStream even when Serialize or Deserialize throws.
            Using ms As New System.IO.MemoryStream()
                Dim f As System.Runtime.Serialization.Formatters.Binary.BinaryFormatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                ' Writes the whole object graph reachable from Me into the in-memory stream.
                f.Serialize(ms, Me)
                ' Serialize leaves the stream positioned at its end, so it must be rewound;
                ' otherwise Deserialize would start reading past the written data and fail.
                ms.Position = 0
                ' Deserialize returns Object, so the result is cast back; the stream holds exactly
                ' the graph just written from this instance, so the cast matches the type.
                Return CType(f.Deserialize(ms), ScadDwJyokenxStructure)
            End Using
        End Function
    End Class
    '-------------------------------------------------------------------------------
    '　　継手テーブル
    '-------------------------------------------------------------------------------
    <Serializable()> _
    Public Class ScadTekkinCtrlxStructure
        ''' <summary>
        ''' Joint settings table holding one ScadTekkinxStructure per bar size, D10 through D41,
        ''' eleven in all, plus the table's identity and a use flag kept as a string; both
        ''' constructors leave TblID at 0.
        ''' </summary>
        Public TblID As Integer '                   ' テーブルID
        Public TableNo As Integer '                 ' テーブルNo(01-20)
        Public TableName As String '                ' テーブル名
        Public UseFlag As String '                  ' 使用flag(1:使用,他:未使用)
        Public D10 As ScadTekkinxStructure '        ' D10継手設定
        Public D13 As ScadTekkinxStructure '        ' D13継手設定
        Public D16 As ScadTekkinxStructure '        ' D16継手設定
        Public D19 As ScadTekkinxStructure '        ' D19継手設定
        Public D22 As ScadTekkinxStructure '        ' D22継手設定
        Public D25 As ScadTekkinxStructure '        ' D25継手設定
        Public D29 As ScadTekkinxStructure '        ' D29継手設定
        Public D32 As ScadTekkinxStructure '        ' D32継手設定
        Public D35 As ScadTekkinxStructure '        ' D35継手設定
        Public D38 As ScadTekkinxStructure '        ' D38継手設定
        Public D41 As ScadTekkinxStructure '        ' D41継手設定

        ''' <summary>
        ''' Creates every per-size entry as a zeroed ScadTekkinxStructure, so none of the eleven
        ''' fields is Nothing and callers can set members such as D10.MarkNo directly after
        ''' construction.
        ''' </summary>
        Public Sub New()
            ' 初期設定
            TblID = 0
            TableNo = 0
            TableName = ""
            UseFlag = ""
            D10 = New ScadTekkinxStructure
            D13 = New ScadTekkinxStructure
            D16 = New ScadTekkinxStructure
            D19 = New ScadTekkinxStructure
            D22 = New ScadTekkinxStructure
            D25 = New ScadTekkinxStructure
            D29 = New ScadTekkinxStructure
            D32 = New ScadTekkinxStructure
            D35 = New ScadTekkinxStructure
            D38 = New ScadTekkinxStructure
            D41 = New ScadTekkinxStructure
        End Sub

        ''' <summary>
        ''' Builds a table with the given number, name and use flag and fills every size with the
        ''' standard joint values below; TblID is still left at 0.
        ''' </summary>
        Public Sub New(ByVal No As Integer, ByVal TblName As String, ByVal UseFlg As String)
            ' 初期設定
            TblID = 0
            TableNo = No
            TableName = TblName
            UseFlag = UseFlg
            ' 標準継手テーブル
            D10 = New ScadTekkinxStructure(1, 0.6, 0.0, 0.0, 8)
            D13 = New ScadTekkinxStructure(2, 1.2, 0.0, 0.0, 0)
            D16 = New ScadTekkinxStructure(3, 1.2, 0.0, 0.0, 0)
            D19 = New ScadTekkinxStructure(4, 1.2, 0.0, 0.0, 8)
            D22 = New ScadTekkinxStructure(5, 1.2, 0.0, 0.0, 0)
            ' Several larger sizes get a non-zero InSize (D25 0.3, D32 0.6, D35 0.8, D38 0.3, D41
            ' 0.6), while MoveDist is 0.0 for every size.
            D25 = New ScadTekkinxStructure(6, 1.2, 0.3, 0.0, 0)
            D29 = New ScadTekkinxStructure(7, 1.2, 0.0, 0.0, 0)
            D32 = New ScadTekkinxStructure(8, 1.2, 0.6, 0.0, 0)
            ' MarkNo values are fixed per size and do not follow the size order: D35 uses 29 and
            ' D41 uses 26, while D38 uses 9. They cannot be computed from the field position.
            D35 = New ScadTekkinxStructure(29, 1.2, 0.8, 0.0, 0)
            D38 = New ScadTekkinxStructure(9, 1.2, 0.3, 0.0, 0)
            D41 = New ScadTekkinxStructure(26, 1.2, 0.6, 0.0, 0)
        End Sub

        ''' <summary>
        ''' Deep copy through binary serialization that also duplicates the eleven nested
        ''' ScadTekkinxStructure objects, so changing a size on the copy leaves the original table
        ''' untouched.
        ''' </summary>
        Public Function Clone() As ScadTekkinCtrlxStructure
            Using ms As New System.IO.MemoryStream()
                Dim f As System.Runtime.Serialization.Formatters.Binary.BinaryFormatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                f.Serialize(ms, Me)
                ms.Position = 0
                Return CType(f.Deserialize(ms), ScadTekkinCtrlxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' One joint setting for a single bar size: a mark number, outer and inner sizes, a move
    ''' distance and a circle count.
    ''' </summary>
    <Serializable()> _
    Public Class ScadTekkinxStructure
        Public MarkNo As Integer '          ' マークNo
        Public OutSize As Double '          ' 外円サイズ
        Public InSize As Double '           ' 内円サイズ
        Public MoveDist As Double '         ' 中心からの移動距離
        Public CircleNum As Integer '       ' 円数

        ''' <summary>
        ''' Every field starts at zero; this is the state of each size in a table built with the
        ''' parameterless ScadTekkinCtrlxStructure constructor.
        ''' </summary>
        Public Sub New()
            ' 初期設定
            MarkNo = 0
            OutSize = 0.0
            InSize = 0.0
            MoveDist = 0.0
            CircleNum = 0
        End Sub

        ''' <summary>
        ''' Copies the five arguments straight into the fields, without range checks.
        ''' </summary>
        Public Sub New(ByVal Mno As Integer, ByVal SizeO As Double, ByVal SizeI As Double, ByVal Dist As Double, ByVal CirNum As Integer)
            ' 初期設定
            MarkNo = Mno
            OutSize = SizeO
            InSize = SizeI
            MoveDist = Dist
            CircleNum = CirNum
        End Sub

        ''' <summary>
        ''' Holds only Integer and Double fields, so the copy is fully independent of the original.
        ''' </summary>
        Public Function Clone() As ScadTekkinxStructure
            Using ms As New System.IO.MemoryStream()
                Dim f As System.Runtime.Serialization.Formatters.Binary.BinaryFormatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                f.Serialize(ms, Me)
                ms.Position = 0
                Return CType(f.Deserialize(ms), ScadTekkinxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' Display names for the eleven bar sizes, parallel to the D10 to D41 fields of
    ''' ScadTekkinCtrlxStructure.
    ''' </summary>
    <Serializable()> _
    Public Class ScadTekNamexStructure
        Public TblID As Integer '           ' テーブルID
        Public D10 As String '             ' D10名称
        Public D13 As String '             ' D13名称
        Public D16 As String '             ' D16名称
        Public D19 As String '             ' D19名称
        Public D22 As String '             ' D22名称
        Public D25 As String '             ' D25名称
        Public D29 As String '             ' D29名称
        Public D32 As String '             ' D32名称
        Public D35 As String '             ' D35名称
        Public D38 As String '             ' D38名称
        Public D41 As String '             ' D41名称

        ''' <summary>
        ''' Each name comes from the matching Queries.SqlQueryText method, and the field keeps
        ''' whatever string that call returned at construction time.
        ''' </summary>
        Public Sub New()
            ' 初期設定
            TblID = 0
            D10 = Queries.SqlQueryText.D10Name()
            D13 = Queries.SqlQueryText.D13Name()
            D16 = Queries.SqlQueryText.D16Name()
            D19 = Queries.SqlQueryText.D19Name()
            D22 = Queries.SqlQueryText.D22Name()
            D25 = Queries.SqlQueryText.D25Name()
            D29 = Queries.SqlQueryText.D29Name()
            D32 = Queries.SqlQueryText.D32Name()
            D35 = Queries.SqlQueryText.D35Name()
            D38 = Queries.SqlQueryText.D38Name()
            D41 = Queries.SqlQueryText.D41Name()
        End Sub

        ''' <summary>
        ''' The eleven name strings and TblID are carried through the serializer into the copy.
        ''' </summary>
        Public Function Clone() As ScadTekNamexStructure
            Using ms As New System.IO.MemoryStream()
                Dim f As System.Runtime.Serialization.Formatters.Binary.BinaryFormatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                f.Serialize(ms, Me)
                ms.Position = 0
                Return CType(f.Deserialize(ms), ScadTekNamexStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' One S mark entry that pairs a joint symbol with structural material text and with options
    ''' for the left and right list columns and for drawing.
    ''' </summary>
    <Serializable()> _
    Public Class ScadSKouzaixStructure
        Public TblID As Integer '           ' テーブルID
        Public SmarkSYM As String '         ' 接合部シンボル(Sマーク)"S1","S2"..
        Public Kozai As String '            ' 構造材表記
        Public ListKindL As Integer '       ' リストL欄 +0:なし +1:材料記号 +2:分類 +3:その他 
        Public ListTextL As String '        ' リストL欄その他テキスト
        Public ListKindR As Integer '       ' リストR欄 [ScadListTypeRenew]参照
        Public ListTextR As String '        ' リストR欄その他テキスト
        Public DrawKind As Integer '        ' 作図 +0:なし +1:記号など +2:Sマーク記入
        Public DrawText As String '         ' 作図時テキスト
        Public TokkiFlag As Integer '       ' 個別明細項目描画有効フラグ
        ''' <summary>
        ''' Starts with every option code at 0 and every text at "", so an unfilled entry has "none"
        ''' for the list and drawing choices, as the field comments define 0.
        ''' </summary>
        Public Sub New()
            ' 初期設定
            TblID = 0
            SmarkSYM = ""
            Kozai = ""
            ListKindL = 0
            ListTextL = ""
            ListKindR = 0
            ListTextR = ""
            DrawKind = 0
            DrawText = ""
            TokkiFlag = 0
        End Sub

        ''' <summary>
        ''' Deep copy by binary serialization; all fields are Integer or String.
        ''' </summary>
        Public Function Clone() As ScadSKouzaixStructure
            Using ms As New System.IO.MemoryStream()
                Dim f As System.Runtime.Serialization.Formatters.Binary.BinaryFormatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                f.Serialize(ms, Me)
                ms.Position = 0
                Return CType(f.Deserialize(ms), ScadSKouzaixStructure)
            End Using
        End Function

    End Class

    ''' <summary>
    ''' Table of 47 Double values, one per corner mark named in the field comments, in order from
    ''' Mark01 to Mark47.
    ''' </summary>
    <Serializable()> _
    Public Class ScadTcornerxStructure
        Public TblID As Integer '           ' テーブルID
        Public Mark01 As Double '           ' EG11
        Public Mark02 As Double '           ' EG12
        Public Mark03 As Double '           ' EG13
        Public Mark04 As Double '           ' EG21
        Public Mark05 As Double '           ' EG22
        Public Mark06 As Double '           ' EG23
        Public Mark07 As Double '           ' EG31
        Public Mark08 As Double '           ' EG32
        Public Mark09 As Double '           ' EG33
        Public Mark10 As Double '           ' IG201
        Public Mark11 As Double '           ' IG202
        Public Mark12 As Double '           ' EA2
        Public Mark13 As Double '           ' EA3
        Public Mark14 As Double '           ' ES301
        Public Mark15 As Double '           ' ES302
        Public Mark16 As Double '           ' EB152
        Public Mark17 As Double '           ' EB201Z
        Public Mark18 As Double '           ' EB202Z
        Public Mark19 As Double '           ' EB203Z
        Public Mark20 As Double '           ' EB204Z
        Public Mark21 As Double '           ' EB301
        Public Mark22 As Double '           ' EB302+
        Public Mark23 As Double '           ' EB302-
        Public Mark24 As Double '           ' EB402
        Public Mark25 As Double '           ' EB403
        Public Mark26 As Double '           ' EB404
        Public Mark27 As Double '           ' IB152
        Public Mark28 As Double '           ' IB202
        Public Mark29 As Double '           ' IB3021L
        Public Mark30 As Double '           ' IB3021W
        Public Mark31 As Double '           ' IB302+
        Public Mark32 As Double '           ' IB302-
        Public Mark33 As Double '           ' IB4021L
        Public Mark34 As Double '           ' IB4021W
        Public Mark35 As Double '           ' IB403
        Public Mark36 As Double '           ' ES4
        Public Mark37 As Double '           ' EG41
        Public Mark38 As Double '           ' EG42
        Public Mark39 As Double '           ' EG43
        Public Mark40 As Double '           ' EG232R
        Public Mark41 As Double '           ' EG23R
        Public Mark42 As Double '           ' EG20R
        Public Mark43 As Double '           ' EG31R
        Public Mark44 As Double '           ' EG43R
        Public Mark45 As Double '           ' EG33R
        Public Mark46 As Double '           ' EG30R
        Public Mark47 As Double '           ' EG4R

        ''' <summary>
        ''' Every Mark field starts at 1.0, not 0.0, so a table that is never filled still holds 1.0
        ''' for each of the 47 marks; only TblID starts at 0.
        ''' </summary>
        Public Sub New()
            ' 初期設定
            TblID = 0
            Mark01 = 1.0
            Mark02 = 1.0
            Mark03 = 1.0
            Mark04 = 1.0
            Mark05 = 1.0
            Mark06 = 1.0
            Mark07 = 1.0
            Mark08 = 1.0
            Mark09 = 1.0
            Mark10 = 1.0
            Mark11 = 1.0
            Mark12 = 1.0
            Mark13 = 1.0
            Mark14 = 1.0
            Mark15 = 1.0
            Mark16 = 1.0
            Mark17 = 1.0
            Mark18 = 1.0
            Mark19 = 1.0
            Mark20 = 1.0
            Mark21 = 1.0
            Mark22 = 1.0
            Mark23 = 1.0
            Mark24 = 1.0
            Mark25 = 1.0
            Mark26 = 1.0
            Mark27 = 1.0
            Mark28 = 1.0
            Mark29 = 1.0
            Mark30 = 1.0
            Mark31 = 1.0
            Mark32 = 1.0
            Mark33 = 1.0
            Mark34 = 1.0
            Mark35 = 1.0
            Mark36 = 1.0
            Mark37 = 1.0
            Mark38 = 1.0
            Mark39 = 1.0
            Mark40 = 1.0
            Mark41 = 1.0
            Mark42 = 1.0
            Mark43 = 1.0
            Mark44 = 1.0
            Mark45 = 1.0
            Mark46 = 1.0
            Mark47 = 1.0
        End Sub

        ''' <summary>
        ''' Copies TblID and all 47 values into a new instance by binary serialization.
        ''' </summary>
        Public Function Clone() As ScadTcornerxStructure
            Using ms As New System.IO.MemoryStream()
                Dim f As System.Runtime.Serialization.Formatters.Binary.BinaryFormatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                f.Serialize(ms, Me)
                ms.Position = 0
                Return CType(f.Deserialize(ms), ScadTcornerxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' Layer table header: identity, use flag, CAD data type and the array of layers that belong to
    ''' it.
    ''' </summary>
    <Serializable()> _
    Public Class ScadLayerCtrlxStructure
        Public TblID As Integer '           ' テーブルID
        Public TableNo As Integer '         ' テーブルNo(01-20)
        Public TableName As String '        ' テーブル名
        Public UseFlag As String '          ' 使用flag(1:使用,他:未使用)
        Public CadType As Integer '         ' CADデータ種別
        ''' <summary>
        ''' The array holds references to layer objects, and Clone duplicates the referenced layers
        ''' along with the array.
        ''' </summary>
        Public Layer() As ScadLayerxStructure

        Public Sub New()
            ' 初期設定
            TblID = 0
            TableNo = 0
            TableName = ""
            UseFlag = ""
            CadType = 0
            ' ReDim Layer(0) creates an array of length one whose single element, index 0, is
            ' Nothing. The array is never empty after construction, so code walking it must handle
            ' or replace that Nothing slot.
            ReDim Layer(0)
        End Sub

        ''' <summary>
        ''' Same as the parameterless form, but sets the number, name, flag and CAD type; Layer
        ''' again gets one Nothing slot.
        ''' </summary>
        Public Sub New(ByVal No As Integer, ByVal TblName As String, ByVal UseFlg As String, ByVal UseCadType As Integer)
            ' 初期設定
            TblID = 0
            TableNo = No
            TableName = TblName
            UseFlag = UseFlg
            CadType = UseCadType
            ReDim Layer(0)
        End Sub

        ''' <summary>
        ''' Deserialization rebuilds the Layer array and every element in it, so the copy's layers
        ''' can be edited without touching the original table.
        ''' </summary>
        Public Function Clone() As ScadLayerCtrlxStructure
            Using ms As New System.IO.MemoryStream()
                Dim f As System.Runtime.Serialization.Formatters.Binary.BinaryFormatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                f.Serialize(ms, Me)
                ms.Position = 0
                Return CType(f.Deserialize(ms), ScadLayerCtrlxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' One layer definition: part, tag, attribute, name, line type code and color number, with
    ''' TableNo holding the parent table number.
    ''' </summary>
    <Serializable()> _
    Public Class ScadLayerxStructure
        Public TblID As Integer '           ' テーブルID
        Public TableNo As Integer '         ' 親テーブルID
        Public LayID As Integer '           ' テーブル内のID(1-)
        Public LayBui As String '           ' 部位 {"基礎", "BAG", "1F", "2F", "3F", "屋根"}	※全部
        Public LayKind As String '          ' 記号(タグ)	SC,SW,SG,SR,CC,CW,CR..
        Public LayAttrib As String '        ' 属性  A,B,C,D,E,F,G,H,I,X,O,M, S,T,H,W
        Public LayName As String '          ' 名称
        ''' <summary>
        ''' Only an integer code is stored; nothing here checks that it stays within the three codes
        ''' listed.
        ''' </summary>
        Public LayLineKind As Integer '     ' 線種  0=DxfLineType.Continuous, 1=DxfLineType.Hidden, 2=DxfLineType.Dashdot
        Public LayColorNo As Integer '      ' 色No	（１－７）

        ''' <summary>
        ''' Every field starts at 0 or "", including the color, which lies outside the 1 to 7 range
        ''' noted for LayColorNo.
        ''' </summary>
        Public Sub New()
            ' 初期設定
            TblID = 0
            TableNo = 0
            LayID = 0
            LayBui = ""
            LayKind = ""
            LayAttrib = ""
            LayName = ""
            LayLineKind = 0
            LayColorNo = 0
        End Sub

        ''' <summary>
        ''' The seven-argument form leaves TableNo at 0, so the parent table number must be set
        ''' afterwards unless the eight-argument form is used.
        ''' </summary>
        Public Sub New(ByVal ID As Integer, ByVal Bui As String, ByVal Kind As String, ByVal Attrib As String, ByVal LayerName As String, ByVal LineKind As Integer, ByVal ColorNo As Integer)
            ' 初期設定
            TblID = 0
            TableNo = 0
            LayID = ID
            LayBui = Bui
            LayKind = Kind
            LayAttrib = Attrib
            LayName = LayerName
            LayLineKind = LineKind
            LayColorNo = ColorNo
        End Sub

        ''' <summary>
        ''' Differs from the seven-argument form only by taking the parent table number first; in
        ''' both forms TblID stays 0.
        ''' </summary>
        Public Sub New(ByVal TblNo As Integer, ByVal ID As Integer, ByVal Bui As String, ByVal Kind As String, ByVal Attrib As String, ByVal LayerName As String, ByVal LineKind As Integer, ByVal ColorNo As Integer)
            ' 初期設定
            TblID = 0
            TableNo = TblNo
            LayID = ID
            LayBui = Bui
            LayKind = Kind
            LayAttrib = Attrib
            LayName = LayerName
            LayLineKind = LineKind
            LayColorNo = ColorNo
        End Sub

        ''' <summary>
        ''' Deep copy by binary serialization of this single layer.
        ''' </summary>
        Public Function Clone() As ScadLayerxStructure
            Using ms As New System.IO.MemoryStream()
                Dim f As System.Runtime.Serialization.Formatters.Binary.BinaryFormatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                f.Serialize(ms, Me)
                ms.Position = 0
                Return CType(f.Deserialize(ms), ScadLayerxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' Layer attribute entry, identified by a layer number instead of part and tag, carrying a
    ''' name, line type code and color number.
    ''' </summary>
    <Serializable()> _
    Public Class ScadLayZokuxStructure
        Public TblID As Integer '           ' テーブルID
        Public LayNo As Integer '           ' レイヤNo
        Public LayName As String '          ' レイヤ名
        Public LayLineKind As Integer '     ' 線種  0=DxfLineType.Continuous, 1=DxfLineType.Hidden, 2=DxfLineType.Dashdot
        Public LayColorNo As Integer '      ' 色No	（１－７）

        Public Sub New()
            ' 初期設定
            TblID = 0
            LayNo = 0
            LayName = ""
            LayLineKind = 0
            LayColorNo = 0
        End Sub

        ''' <summary>
        ''' Sets the number, name, line type and color; TblID stays 0.
        ''' </summary>
        Public Sub New(ByVal No As Integer, ByVal LayerName As String, ByVal LineKind As Integer, ByVal ColorNo As Integer)
            ' 初期設定
            TblID = 0
            LayNo = No
            LayName = LayerName
            LayLineKind = LineKind
            LayColorNo = ColorNo
        End Sub

        ''' <summary>
        ''' Deep copy by binary serialization; all fields are Integer or String.
        ''' </summary>
        Public Function Clone() As ScadLayZokuxStructure
            Using ms As New System.IO.MemoryStream()
                Dim f As System.Runtime.Serialization.Formatters.Binary.BinaryFormatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                f.Serialize(ms, Me)
                ms.Position = 0
                Return CType(f.Deserialize(ms), ScadLayZokuxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' Three pen widths, for thin, regular and thick lines.
    ''' </summary>
    <Serializable()> _
    Public Class ScadLineKindxStructure
        Public TblID As Integer '           ' テーブルID
        Public LineHoso As Double '         ' 細線・・ w=0.18
        Public LineRegular As Double '      ' 普通・・ w=0.35
        Public LineFuto As Double '         ' 太線・・ w=0.70

        ''' <summary>
        ''' Sets all three widths to 0.0, not the widths quoted in the field comments; real widths
        ''' only come in through the three-argument constructor.
        ''' </summary>
        Public Sub New()
            ' 初期設定
            TblID = 0
            LineHoso = 0.0
            LineRegular = 0.0
            LineFuto = 0.0
        End Sub

        ''' <summary>
        ''' Arguments map in order to thin, regular and thick; for example, New(0.18, 0.35, 0.70)
        ''' gives the widths named in the field comments.
        ''' </summary>
        Public Sub New(ByVal HosoW As Double, ByVal RegW As Double, ByVal FutoW As Double)
            ' 初期設定
            TblID = 0
            LineHoso = HosoW
            LineRegular = RegW
            LineFuto = FutoW
        End Sub

        ''' <summary>
        ''' Copies the three widths and TblID into a new instance by binary serialization.
        ''' </summary>
        Public Function Clone() As ScadLineKindxStructure
            Using ms As New System.IO.MemoryStream()
                Dim f As System.Runtime.Serialization.Formatters.Binary.BinaryFormatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                f.Serialize(ms, Me)
                ms.Position = 0
                Return CType(f.Deserialize(ms), ScadLineKindxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' One drawing edit setting: a category ID and name, a file name, an item index and the value
    ''' for that item.
    ''' </summary>
    <Serializable()> _
    Public Class ScadSakuzuEditxStructure
        Public TblID As Integer '           ' テーブルID
        Public ID As Integer '              ' 分類項目
        Public Bunrui As String '           ' 分類
        Public FileTitle As String '        ' ファイル名
        Public IndexNo As Integer '         ' 項目index
        ''' <summary>
        ''' The value is held as text, so any numeric use needs a conversion by the reader.
        ''' </summary>
        Public ValueText As String '        ' 設定値
        ''' <summary>
        ''' Every field starts at 0 or "", so a new entry names no category, file or item.
        ''' </summary>
        Public Sub New()
            ' 初期設定
            TblID = 0
            ID = 0
            Bunrui = ""
            FileTitle = ""
            IndexNo = 0
            ValueText = ""
        End Sub

        ''' <summary>
        ''' Deep copy by binary serialization, like the other Clone methods here; all fields are
        ''' Integer or String.
        ''' </summary>
        Public Function Clone() As ScadSakuzuEditxStructure
            Using ms As New System.IO.MemoryStream()
                Dim f As System.Runtime.Serialization.Formatters.Binary.BinaryFormatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                f.Serialize(ms, Me)
                ms.Position = 0
                Return CType(f.Deserialize(ms), ScadSakuzuEditxStructure)
            End Using
        End Function
    End Class

End Class
