' Reads one layer's text-style settings from an SQLite table and then hands off to LoadDxfLayers
' for that layer. A flag picks which of two text-style tables is queried. Each non-null column of
' the first matching row is copied into the structure by its column name. The return value is an
' integer status: LoadDxfLayers' result on success, 10000 when no row matches or a general
' exception occurs, or the SQLite error code.
Imports System.Data.SQLite

Partial Public Class DB
#Region "Private変数"
#End Region
#Region "publicメソッド"
#Region "一般データテーブル操作メソッド"
    ''' <summary>
    ''' 文字スタイルテーブル読み込み
    ''' </summary>
    ''' <param name="Layer"></param>
    ''' <param name="LayerData"></param>
    ''' <param name="IsFff"></param>
    ''' <returns></returns>
    Private Function ReadTextStyle(ByVal Layer As Integer, ByRef LayerData As FileFormat.EstOutDxfxStructure, ByVal IsFff As Boolean) As Integer
        Dim found As Boolean = False

        ' Resetting the ByRef structure first means fields whose columns are missing or null keep
        ' the defaults of a new instance, not values from an earlier call.
        LayerData = New FileFormat.EstOutDxfxStructure

        Dim TableName As String
        If IsFff Then
            TableName = Queries.SqlQueryText.FffTextStyleTableName()
        Else
            TableName = Queries.SqlQueryText.EstTextStyleTableName()
        End If

        ' The layer number is appended as text, so Layer 3 produces the WhereLayerEquals fragment
        ' followed by "3".
        Dim layerColumn As String = Queries.SqlQueryText.WhereLayerEquals() & CStr(Layer)
        Dim CommandText As String = Queries.SqlQueryText.SelectAllFrom() & TableName & layerColumn

        Try
            ' The shared _command object is reused, so its previous CommandText is overwritten.
            _command.CommandText = CommandText

            Using dr As SQLiteDataReader = _command.ExecuteReader()
            ' Only the first row is read; any further rows for the same layer are ignored.
            dr.Read()

            If dr.HasRows = True Then


                For i As Integer = 0 To dr.FieldCount - 1
                    ' Null columns are skipped, since CStr, CDbl or CInt on a DBNull value would
                    ' throw.
                    If dr.IsDBNull(i) = False Then
                        Dim ColumnName As String = dr.GetName(i)
                        Select Case ColumnName

                            Case Queries.SqlQueryText.LTYPEname1Column()
                                LayerData.LTYPEname1 = CStr(dr.Item(Queries.SqlQueryText.LTYPEname1Column()))
                            Case Queries.SqlQueryText.LTYPEname2Column()
                                LayerData.LTYPEname2 = CStr(dr.Item(Queries.SqlQueryText.LTYPEname2Column()))
                            Case Queries.SqlQueryText.LTYPEname3Column()
                                LayerData.LTYPEname3 = CStr(dr.Item(Queries.SqlQueryText.LTYPEname3Column()))
                            Case Queries.SqlQueryText.LTYPEname4Column()
                                LayerData.LTYPEname4 = CStr(dr.Item(Queries.SqlQueryText.LTYPEname4Column()))
                            Case Queries.SqlQueryText.LTYPEname5Column()
                                LayerData.LTYPEname5 = CStr(dr.Item(Queries.SqlQueryText.LTYPEname5Column()))
                            Case Queries.SqlQueryText.FullCharScaleColumn()
                                LayerData.FullCharScale = CDbl(dr.Item(Queries.SqlQueryText.FullCharScaleColumn()))
                            Case Queries.SqlQueryText.HalfCharScaleColumn()
                                LayerData.HalfCharScale = CDbl(dr.Item(Queries.SqlQueryText.HalfCharScaleColumn()))
                            Case Queries.SqlQueryText.TextTypeColumn()
                                LayerData.TextType = CInt(dr.Item(Queries.SqlQueryText.TextTypeColumn()))
                            Case Queries.SqlQueryText.StyleNameColumn()
                                LayerData.StyleName = CStr(dr.Item(Queries.SqlQueryText.StyleNameColumn()))
                            Case Queries.SqlQueryText.TextFontColumn()
                                LayerData.TextFont = CStr(dr.Item(Queries.SqlQueryText.TextFontColumn()))
                            Case Queries.SqlQueryText.BigFontColumn()
                                LayerData.BigFont = CStr(dr.Item(Queries.SqlQueryText.BigFontColumn()))
                            Case Queries.SqlQueryText.SunpoTypeColumn()
                                LayerData.SunpoType = CInt(dr.Item(Queries.SqlQueryText.SunpoTypeColumn()))
                            Case Queries.SqlQueryText.ByLayerFlagColumn()
                                LayerData.ByLayerFlag = CInt(dr.Item(Queries.SqlQueryText.ByLayerFlagColumn()))


                        End Select
                    End If
                Next

                ' A row counts as found even when all of its columns were null.
                found = True
            End If
            dr.Close()
            End Using

            If found = False Then
                ' Not-found uses the same 10000 code as a general exception, but it leaves
                ' _lastErrorMessage untouched.
                Return 10000
            End If

            ' The function's final result comes from LoadDxfLayers, which receives both the
            ' requested layer number and the structure's Layer field.
            Return LoadDxfLayers(Layer, LayerData.Layer, IsFff)
        Catch ex As SQLiteException
            ' SQLite failures return the driver's error code and do not record _lastErrorMessage.
            Return ex.ErrorCode

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            Return 10000

        End Try
    End Function

#End Region

#End Region

End Class
