' Holds output aggregation settings as plain serializable records. A layer entry maps an item name
' to a layer, color and line type. A control entry pairs a table ID, table name and use flag with
' its own output parameter object. Each record copies itself by writing to an in-memory stream
' with DataContractSerializer and reading it back, so the copy is a separate object graph.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Partial Public Class FileFormat

#Region "出力集計設定"
    ''' <summary>
    ''' レイヤー設定情報
    ''' </summary>
    ''' <remarks>項目・レイヤーのマップ用</remarks>
    <Serializable()>
    Public Class EstOutDraLayerxStructure
        Public ItemName As String ' 項目名
        Public LayerName As String ' レイヤー名
        Public ColorNo As Integer ' 色
        Public LineNo As Integer ' 線種
        ''' <summary>
        ''' Defaults leave the names empty and the color at 0, but set the line type to 3 rather
        ''' than 0.
        ''' </summary>
        Public Sub New()
            ItemName = ""
            LayerName = ""
            ColorNo = 0
            LineNo = 3
        End Sub
        Public Sub New(ByVal Item As String, ByVal Layer As String, ByVal ColNo As Integer, ByVal LineStyle As Integer)
            ItemName = Item
            LayerName = Layer
            ColorNo = ColNo
            LineNo = LineStyle
        End Sub
        ''' <summary>
        ''' ディープコピー(as New)
        ''' </summary>
        Public Function Clone() As EstOutDraLayerxStructure
            ' Serializing and reading back yields a new object rather than a shallow copy of the
            ' members.
            Using ms As New System.IO.MemoryStream()
                Dim serializer As New System.Runtime.Serialization.DataContractSerializer(GetType(EstOutDraLayerxStructure))

                serializer.WriteObject(ms, Me)
                ' Rewinds to the start; otherwise ReadObject would begin at the end of the written
                ' data.
                ms.Position = 0

                Return DirectCast(serializer.ReadObject(ms), EstOutDraLayerxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' 出力制御(集計用)
    ''' </summary>
    <Serializable()>
    Public Class EstOutJwcCtrlxStructure
        Public TblID As Integer
        Public TableName As String
        Public UseFlag As String
        Public OutJwc As EstOutJwcxStructure
        Public Sub New()
            TblID = 0
            TableName = ""
            UseFlag = ""
            ' Both constructors create a fresh OutJwc, so it is set after construction and Clone
            ' copies it along with the other fields.
            OutJwc = New EstOutJwcxStructure()
        End Sub
        Public Sub New(ByVal no As Integer, ByVal TblName As String, ByVal use As String)
            TblID = no
            TableName = TblName
            UseFlag = use
            OutJwc = New EstOutJwcxStructure()
        End Sub
        ''' <summary>
        ''' ディープコピー(as New)
        ''' </summary>
        Public Function Clone() As EstOutJwcCtrlxStructure
            ' Uses the same serializer round trip as the layer entry, so the copy gets its own
            ' OutJwc instance.
            Using ms As New System.IO.MemoryStream()
                Dim serializer As New System.Runtime.Serialization.DataContractSerializer(GetType(EstOutJwcCtrlxStructure))

                serializer.WriteObject(ms, Me)
                ms.Position = 0

                Return DirectCast(serializer.ReadObject(ms), EstOutJwcCtrlxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' 出力制御(集計) パラメータ情報
    ''' </summary>
    <Serializable()>
    Partial Public Class EstOutJwcxStructure
    End Class
#End Region

End Class
