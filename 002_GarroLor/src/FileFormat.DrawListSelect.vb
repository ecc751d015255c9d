' Holds serializable data classes for a tag/value list, a drawing selection used for list output,
' and DXF output control settings. Each Clone makes a deep copy: it binary-serializes the object
' into a memory stream and deserializes it again, so the copy shares no nested objects with the
' source. ItemAdd grows the tag list one slot per call. EstOutDxfCtrlxStructure builds its
' DxfOutput in both constructors.
Partial Public Class FileFormat

#Region "総括表自由項目STRUCTURE"
    Partial Public Class FuseJikuPropSekoTagxStructure

        Public Sub ItemAdd(ByVal TagData As String, ByVal ValueData As String)
            ' The count is raised before the resize, so the upper bound equals ItemNum and the new
            ' pair lands at that index; starting from 0, it goes to index 1, and this method never
            ' fills index 0.
            ItemNum += 1
            ReDim Preserve Item(ItemNum)

            ' A new item is made on each call, so no two entries share one object.
            Item(ItemNum) = New FuseJikuPropTagItemxStructure()
            Item(ItemNum).Tag = TagData
            Item(ItemNum).Value = ValueData
        End Sub

        '   配列をコピーする時はこれを使う
        '   こっちはクラスのインスタンスの参照をコピーするのではなく
        '   クラスの中身をコピーする.
        ' ｸﾛｰﾝのｺﾋﾟｰを作成する（値のコピー)
        Public Function Clone() As FuseJikuPropSekoTagxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization. _
                Formatters.Binary.BinaryFormatter()
                ' Serialization throws unless this object and everything it reaches, such as the
                ' Item entries, is marked serializable.
                bf.Serialize(ms, Me)
                'ストリームの位置を先頭に戻す
                ms.Position = 0

                ' Without the rewind, Deserialize would start reading at the end of the stream.
                Return DirectCast(bf.Deserialize(ms), FuseJikuPropSekoTagxStructure)
            End Using
        End Function

    End Class

    ''' <summary>
    ''' BinaryFormatter needs this attribute, both for Clone here and for cloning the owning tag
    ''' list.
    ''' </summary>
    <Serializable()> _
    Public Class FuseJikuPropTagItemxStructure
        Public Tag As String
        Public Value As String

        Public Sub New()
            ' Tag and Value start as empty strings rather than Nothing.
            Tag = ""
            Value = ""
        End Sub
        Public Sub New(ByVal TagData As String, ByVal ValueData As String)
            Tag = TagData
            Value = ValueData
        End Sub
        '   配列をコピーする時はこれを使う
        '   こっちはクラスのインスタンスの参照をコピーするのではなく
        '   クラスの中身をコピーする.
        ' ｸﾛｰﾝのｺﾋﾟｰを作成する（値のコピー)
        Public Function Clone() As FuseJikuPropTagItemxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization. _
                Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                'ストリームの位置を先頭に戻す
                ms.Position = 0

                Return DirectCast(bf.Deserialize(ms), FuseJikuPropTagItemxStructure)
            End Using
        End Function
    End Class

#End Region

#Region "伏図　帳票出力項目選択STRUCTURE"
    ''' <summary>
    ''' Needed because Clone serializes this class.
    ''' </summary>
    <Serializable()> _
    Public Class EstDrawListSelectxStructure
        Public SelectZumenKey As String  '選択図面名・ファイルパス
        Public TableVersion As Integer    '図面バージョン　FlowSheetMDIフォームでの実行結果　=0 EstSelectActiveListFormでの実行結果=1
        Public Floor1 As Integer
        Public Floor2 As Integer
        Public CantiFlag As Boolean

        Public Sub New()
            SelectZumenKey = ""
            TableVersion = 0
            Floor1 = 0
            Floor2 = 0
            CantiFlag = False
        End Sub

        '選択図面作成
        Public Sub New(ByVal Key As String)
            ' The other fields keep their language defaults (0 and False), which match the
            ' parameterless constructor.
            SelectZumenKey = Key
        End Sub

        '   配列をコピーする時はこれを使う
        '   こっちはクラスのインスタンスの参照をコピーするのではなく
        '   クラスの中身をコピーする.
        ' ｸﾛｰﾝのｺﾋﾟｰを作成する（値のコピー)
        Public Function Clone() As EstDrawListSelectxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization. _
                Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                'ストリームの位置を先頭に戻す
                ms.Position = 0

                Return DirectCast(bf.Deserialize(ms), EstDrawListSelectxStructure)
            End Using
        End Function
    End Class
#End Region

#Region "DXF 出力制御・設定STRUCTURE"
    ''' <summary>
    ''' Both this class and the EstOutDxfxStructure it holds must be serializable for Clone to work.
    ''' </summary>
    <Serializable()> _
    Public Class EstOutDxfCtrlxStructure
        Public TableId As Integer
        Public TableName As String
        Public UseFlag As String
        Public DxfOutput As EstOutDxfxStructure

        Public Sub New()
            TableId = 0
            TableName = ""
            UseFlag = ""
            ' DxfOutput is never Nothing after construction, but its Layer array stays unset until
            ' it is assigned.
            DxfOutput = New EstOutDxfxStructure
        End Sub
        Public Sub New(ByVal no As Integer, ByVal TblName As String, ByVal use As String)
            TableId = no
            TableName = TblName
            UseFlag = use
            DxfOutput = New EstOutDxfxStructure
        End Sub

        '   配列をコピーする時はこれを使う
        '   こっちはクラスのインスタンスの参照をコピーするのではなく
        '   クラスの中身をコピーする.
        ' ｸﾛｰﾝのｺﾋﾟｰを作成する（値のコピー)
        Public Function Clone() As EstOutDxfCtrlxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization. _
                Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                'ストリームの位置を先頭に戻す
                ms.Position = 0

                ' The copy gets its own DxfOutput and Layer array, so changes to it do not reach
                ' the source.
                Return DirectCast(bf.Deserialize(ms), EstOutDxfCtrlxStructure)
            End Using
        End Function
    End Class

    <Serializable()> _
    Partial Public Class EstOutDxfxStructure

        ''断面図符号用レイヤ
        Public Layer() As EstOutDxfLayerxStructure

    End Class
#End Region
End Class
