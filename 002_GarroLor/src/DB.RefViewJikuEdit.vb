' Reads and writes the reference-view data kept in SQLite for re-editing a drawing. A public
' writer stores an array of view records, each with a frame kind and two frame IDs, and a public
' reader fills such an array back. Both use 1-based arrays whose slot 0 is unused, and the slot
' position doubles as the view index that keys each view's series rows. Private loaders follow the
' same pattern for a view's layers and, per layer, its lines, circles, points and texts: count the
' rows with GetRecordNumber, size the array, then copy the non-null columns by name. Every method
' shares the class's _command and reports 0 for success, an SQLite error code, or 10000; the
' public methods open and close the connection themselves only when AutoAccess is set.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Partial Public Class DB


#Region "データＩ／Ｏ"

#Region "図面再編集専用"

    '------------------------------------------------------------
    'ReferenceUnput_TEXTT_TABLEテーブルにレコード書き込み
    '   INPUTS     : viewIndex  = ビュー・インデックス・ナンバー
    '              : layerIndex = レイヤ・インデックス・ナンバー
    '              : texts      = 書き込み情報構造体配列
    '   RETURNS    : ステータス
    '------------------------------------------------------------
    Private Function SaveTexts(ByVal viewIndex As Integer, ByVal layerIndex As Integer, ByVal texts() As FileFormat.REFTEXTxStructure) As Integer

        Dim sql As String
        Dim status As Integer = 0
        Dim index As Integer

        ' Arrays are 1-based with slot 0 unused, so an array holding only slot 0 counts as empty
        ' and returns success without touching the database; OrElse keeps UBound from being called
        ' on Nothing.
        If texts Is Nothing OrElse UBound(texts) < 1 Then Return 0

        'SQLコマンド文
        sql = Queries.SqlQueryText.ΧЮ
        ' The statement text is assembled once from fixed Queries.SqlQueryText pieces and reused
        ' for every row; only the bound parameter values change between rows.
        sql = sql & Queries.SqlQueryText.ΧЯ
        sql = sql & Queries.SqlQueryText.Αª
        sql = sql & Queries.SqlQueryText.Χа
        sql = sql & Queries.SqlQueryText.Χб
        sql = sql & Queries.SqlQueryText.Χв
        sql = sql & Queries.SqlQueryText.Χг
        sql = sql & Queries.SqlQueryText.Χд
        sql = sql & Queries.SqlQueryText.ΒΘ
        sql = sql & Queries.SqlQueryText.Χе
        sql = sql & Queries.SqlQueryText.cti
        sql = sql & Queries.SqlQueryText.Χж
        sql = sql & Queries.SqlQueryText.huy
        sql = sql & Queries.SqlQueryText.Χз
        sql = sql & Queries.SqlQueryText.Χи
        sql = sql & Queries.SqlQueryText.Χй
        sql = sql & Queries.SqlQueryText.Χк
        sql = sql & Queries.SqlQueryText.Χл
        sql = sql & Queries.SqlQueryText.Βώ
        sql = sql & Queries.SqlQueryText.Χм

        Try

            ' Each element becomes one row, and its array position is stored as the text's
            ' sequence number, so texts(1) through texts(n) are written as 1 to n under the given
            ' view and layer.
            For index = 1 To UBound(texts)

                ' Parameters.Add appends to the collection, so it is cleared first; otherwise each
                ' row would also carry the previous row's parameters.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.Χн, DbType.Int32).Value = viewIndex
                _command.Parameters.Add(Queries.SqlQueryText.ΑΓ, DbType.Int32).Value = layerIndex
                _command.Parameters.Add(Queries.SqlQueryText.Χо, DbType.Int32).Value = index
                _command.Parameters.Add(Queries.SqlQueryText.Χп, DbType.String).Value = texts(index).Text
                _command.Parameters.Add(Queries.SqlQueryText.Χр, DbType.Double).Value = texts(index).OX
                _command.Parameters.Add(Queries.SqlQueryText.Χс, DbType.Double).Value = texts(index).OY
                _command.Parameters.Add(Queries.SqlQueryText.Χт, DbType.Int16).Value = texts(index).Osae
                _command.Parameters.Add(Queries.SqlQueryText.Βе, DbType.Double).Value = texts(index).Rot
                _command.Parameters.Add(Queries.SqlQueryText.Χу, DbType.Double).Value = texts(index).Height
                _command.CommandText = sql
                status = _command.ExecuteNonQuery()
                ' ExecuteNonQuery returns the affected row count, and a positive count is folded
                ' to 0; status holds the outcome of the last row written when the loop ends.
                If status > 0 Then status = 0
            Next

        Catch exp As SQLiteException
            ' SQLite failures return the library's error code and leave _lastErrorMessage
            ' untouched; any other exception stores its message and maps to 10000. The other
            ' methods here use the same mapping.
            status = exp.ErrorCode
        Catch ep As Exception
            _lastErrorMessage = ep.Message
            status = 10000
        End Try

        Return status

    End Function

    '------------------------------------------------------------
    'ReferenceUnput_LAYER_TABLEテーブルから読み込み
    '   INPUTS     : viewIndex = ビュー・インデックス・ナンバー
    '   OUTPUT     : layers    = 読み込み情報構造体配列
    '   RETURNS    : ステータス
    '------------------------------------------------------------
    Private Function LoadLayers(ByVal viewIndex As Integer, ByRef layers() As FileFormat.REFLAYERxStructure) As Integer

        Dim count As Integer
        Dim sql As String
        Dim status As Integer
        Dim index As Integer
        Dim reader As SQLiteDataReader = Nothing

        ' ReDim runs first so the caller always gets at least slot 0, even when the method returns
        ' early.
        ReDim layers(0)

        count = GetRecordNumber(Queries.SqlQueryText.ΧЫ, Queries.SqlQueryText.ΧГ & viewIndex)
        ' No layer rows for the view counts as failure (10000), unlike ReadRefViewJikuEdit, where
        ' an empty table is success. For 3 layers, layers(0..3) is allocated and slots 1 to 3 get
        ' fresh structures.
        If count < 1 Then Return 10000

        ReDim layers(count)
        For index = 1 To count
            layers(index) = New FileFormat.REFLAYERxStructure
        Next

        ' The view number is appended to the ΧЬ text as a literal rather than bound as a
        ' parameter.
        sql = Queries.SqlQueryText.ΧЬ & viewIndex
        Try
            _command.CommandText = sql
            reader = _command.ExecuteReader
            ' count is reused as the write cursor starting at slot 1; after n rows it ends at n +
            ' 1, so the loaded layers occupy slots 1 to count - 1.
            count = 1
            Do While True
                reader.Read()
                If reader.HasRows Then
                    For index = 0 To reader.FieldCount - 1
                        If Not reader.IsDBNull(index) Then
                            ' Columns are matched by name, so column order does not matter; null
                            ' columns are skipped and keep the structure's default value.
                            Select Case reader.GetName(index)
                                Case Queries.SqlQueryText.ΔЏ
                                    layers(count).LayerName = reader(Queries.SqlQueryText.ΔЏ)
                                Case Queries.SqlQueryText.ΧЭ
                                    layers(count).DefaultOnOff = reader(Queries.SqlQueryText.ΧЭ)
                            End Select
                        End If
                    Next
                    count = count + 1
                Else
                    Exit Do
                End If
            Loop
            ' The reader is closed before the per-layer loads, which reuse the shared _command for
            ' their own readers.
            reader.Close()
            If count < 2 Then
                status = 10000
            Else
                ' Status starts at 10000 and turns to 0 once any single entity load for any layer
                ' succeeds; after that it stays 0 for the remaining layers.
                status = 10000

                'レイヤ固有定義データの読み込み
                For index = 1 To count - 1
                    ' The slot position serves as the layer index for the child tables. Example:
                    ' with two layers where only layer 1 has text rows, LoadTexts(view, 1, ...)
                    ' returns 0 and so does this method, while layer 2's four loads return 10000
                    ' and leave its arrays at slot 0 only.
                    Dim lineStatus As Integer = LoadLines(viewIndex, index, layers(index).Line)
                    Dim circleStatus As Integer = LoadCircles(viewIndex, index, layers(index).Circle)
                    Dim pointStatus As Integer = LoadPoints(viewIndex, index, layers(index).Point)
                    Dim textStatus As Integer = LoadTexts(viewIndex, index, layers(index).Text)
                    If (lineStatus = 0 Or
                        circleStatus = 0 Or
                        pointStatus = 0 Or
                        textStatus = 0) Then
                        ' 一つでも読み込みに成功していれば正常
                        status = 0
                    End If
                Next
            End If
        Catch exp As SQLiteException
            status = exp.ErrorCode
        Catch ep As Exception
            _lastErrorMessage = ep.Message
            status = 10000
        Finally
            ' The Finally closes a reader left open when an exception is thrown mid-read; the
            ' normal path has already closed it, hence the IsClosed check.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        Return status

    End Function

    '------------------------------------------------------------
    'ReferenceUnput_LINE_TABLEテーブルから読み込み
    '   INPUTS     : viewIndex  = ビュー・インデックス・ナンバー
    '              : layerIndex = レイヤ・インデックス・ナンバー
    '   OUTPUT     : lines      = 読み込み情報構造体配列
    '   RETURNS    : ステータス
    '------------------------------------------------------------
    Private Function LoadLines(ByVal viewIndex As Integer, ByVal layerIndex As Integer, ByRef lines() As FileFormat.REFLINExStructure) As Integer

        Dim sql As String
        Dim status As Integer = 0
        Dim index As Integer
        Dim reader As SQLiteDataReader = Nothing
        Dim count As Integer

        ' Same read pattern as LoadLayers: slot 0 is always allocated, and a view-and-layer pair
        ' with no line rows returns 10000.
        ReDim lines(0)

        'テーブルのimqム數を確認
        count = GetRecordNumber(Queries.SqlQueryText.ΧУ, Queries.SqlQueryText.ΧГ & viewIndex & Queries.SqlQueryText.ΧД & layerIndex)
        ' The condition is the ΧГ text plus viewIndex, then the ΧД text plus layerIndex; the row
        ' query below appends the same pair, so both select the same view and layer.
        If count < 1 Then Return 10000

        ReDim lines(count)
        For index = 1 To count
            lines(index) = New FileFormat.REFLINExStructure
        Next

        sql = Queries.SqlQueryText.ΧФ & viewIndex & Queries.SqlQueryText.ΧД & layerIndex
        Try
            _command.CommandText = sql

            reader = _command.ExecuteReader
            count = 1
            Do While True
                reader.Read()
                If reader.HasRows Then
                    For index = 0 To reader.FieldCount - 1
                        If Not reader.IsDBNull(index) Then
                            Select Case reader.GetName(index)
                                Case Queries.SqlQueryText.ΧЧ
                                    ' With Option Strict Off, each reader value (an Object) is
                                    ' converted implicitly to the field's type; a value that
                                    ' cannot be converted throws and ends up as 10000 through the
                                    ' general catch.
                                    lines(count).SX = reader(Queries.SqlQueryText.ΧЧ)
                                Case Queries.SqlQueryText.ΧЦ
                                    lines(count).SY = reader(Queries.SqlQueryText.ΧЦ)
                                Case Queries.SqlQueryText.kcw
                                    lines(count).EX = reader(Queries.SqlQueryText.kcw)
                                Case Queries.SqlQueryText.ΧШ
                                    lines(count).EY = reader(Queries.SqlQueryText.ΧШ)
                                Case Queries.SqlQueryText.ΧЩ
                                    lines(count).Startless = reader(Queries.SqlQueryText.ΧЩ)
                                Case Queries.SqlQueryText.ΧЪ
                                    lines(count).Endless = reader(Queries.SqlQueryText.ΧЪ)
                            End Select
                        End If
                    Next
                    count = count + 1
                Else
                    Exit Do
                End If
            Loop
            reader.Close()
            ' If count is still 1, the reader produced no row; that is reported as 10000 even
            ' though the earlier count was positive.
            If count < 2 Then status = 10000

        Catch exp As SQLiteException
            status = exp.ErrorCode
        Catch ep As Exception
            _lastErrorMessage = ep.Message
            status = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        Return status

    End Function

    '------------------------------------------------------------
    'ReferenceUnput_CIRCLE_TABLEテーブルから読み込み
    '   INPUTS     : viewIndex  = ビュー・インデックス・ナンバー
    '              : layerIndex = レイヤ・インデックス・ナンバー
    '   OUTPUT     : circles    = 読み込み情報構造体配列
    '   RETURNS    : ステータス
    '------------------------------------------------------------
    Private Function LoadCircles(ByVal viewIndex As Integer, ByVal layerIndex As Integer, ByRef circles() As FileFormat.REFCIRCLExStructure) As Integer

        Dim sql As String
        Dim status As Integer = 0
        Dim index As Integer
        Dim reader As SQLiteDataReader = Nothing
        Dim count As Integer

        ReDim circles(0)

        'テーブルのimqム數を確認
        count = GetRecordNumber(Queries.SqlQueryText.ΧП, Queries.SqlQueryText.ΧГ & viewIndex & Queries.SqlQueryText.ΧД & layerIndex)
        ' Circles follow the same pattern; the centre, radius, RotS and RotE are copied straight
        ' from their columns with no conversion beyond the implicit type change.
        If count < 1 Then Return 10000

        ReDim circles(count)
        For index = 1 To count
            circles(index) = New FileFormat.REFCIRCLExStructure
        Next

        sql = Queries.SqlQueryText.ΧР & viewIndex & Queries.SqlQueryText.ΧД & layerIndex
        Try
            _command.CommandText = sql

            reader = _command.ExecuteReader
            count = 1
            Do While True
                reader.Read()
                If reader.HasRows Then
                    For index = 0 To reader.FieldCount - 1
                        If Not reader.IsDBNull(index) Then
                            Select Case reader.GetName(index)
                                Case Queries.SqlQueryText.ΧС
                                    circles(count).CX = reader(Queries.SqlQueryText.ΧС)
                                Case Queries.SqlQueryText.ΧТ
                                    circles(count).CY = reader(Queries.SqlQueryText.ΧТ)
                                Case Queries.SqlQueryText.ΒҺ
                                    circles(count).Radius = reader(Queries.SqlQueryText.ΒҺ)
                                Case Queries.SqlQueryText.Ξϊ
                                    circles(count).RotS = reader(Queries.SqlQueryText.Ξϊ)
                                Case Queries.SqlQueryText.Ξϋ
                                    circles(count).RotE = reader(Queries.SqlQueryText.Ξϋ)
                            End Select
                        End If
                    Next
                    count = count + 1
                Else
                    Exit Do
                End If
            Loop
            reader.Close()
            If count < 2 Then status = 10000

        Catch exp As SQLiteException
            status = exp.ErrorCode
        Catch ep As Exception
            _lastErrorMessage = ep.Message
            status = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        Return status

    End Function

    '------------------------------------------------------------
    'ReferenceUnput_POINT_TABLEテーブルから読み込み
    '   INPUTS     : viewIndex  = ビュー・インデックス・ナンバー
    '              : layerIndex = レイヤ・インデックス・ナンバー
    '   OUTPUT     : points     = 読み込み情報構造体配列
    '   RETURNS    : ステータス
    '------------------------------------------------------------
    Private Function LoadPoints(ByVal viewIndex As Integer, ByVal layerIndex As Integer, ByRef points() As FileFormat.REFPOINTxStructure) As Integer

        Dim sql As String
        Dim status As Integer = 0
        Dim index As Integer
        Dim reader As SQLiteDataReader = Nothing
        Dim count As Integer

        ReDim points(0)

        'テーブルのimqム數を確認
        count = GetRecordNumber(Queries.SqlQueryText.ΧЛ, Queries.SqlQueryText.ΧГ & viewIndex & Queries.SqlQueryText.ΧД & layerIndex)
        ' A layer without point rows returns 10000; for LoadLayers this matters only if every
        ' other entity load of every layer also fails.
        If count < 1 Then Return 10000

        ReDim points(count)
        For index = 1 To count
            points(index) = New FileFormat.REFPOINTxStructure
        Next

        sql = Queries.SqlQueryText.ΧМ & viewIndex & Queries.SqlQueryText.ΧД & layerIndex
        Try
            _command.CommandText = sql

            reader = _command.ExecuteReader
            count = 1
            Do While True
                reader.Read()
                If reader.HasRows Then
                    For index = 0 To reader.FieldCount - 1
                        If Not reader.IsDBNull(index) Then
                            Select Case reader.GetName(index)
                                Case Queries.SqlQueryText.ΧН
                                    points(count).PX = reader(Queries.SqlQueryText.ΧН)
                                Case Queries.SqlQueryText.ΧО
                                    points(count).PY = reader(Queries.SqlQueryText.ΧО)
                            End Select
                        End If
                    Next
                    count = count + 1
                Else
                    Exit Do
                End If
            Loop
            reader.Close()
            If count < 2 Then status = 10000

        Catch exp As SQLiteException
            status = exp.ErrorCode
        Catch ep As Exception
            _lastErrorMessage = ep.Message
            status = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        Return status

    End Function
    '------------------------------------------------------------
    'ReferenceUnput_TEXTT_TABLEテーブルから読み込み
    '   INPUTS     : viewIndex  = ビュー・インデックス・ナンバー
    '              : layerIndex = レイヤ・インデックス・ナンバー
    '   OUTPUT     : texts      = 読み込み情報構造体配列
    '   RETURNS    : ステータス
    '------------------------------------------------------------
    Private Function LoadTexts(ByVal viewIndex As Integer, ByVal layerIndex As Integer, ByRef texts() As FileFormat.REFTEXTxStructure) As Integer

        Dim sql As String
        Dim status As Integer = 0
        Dim index As Integer
        Dim reader As SQLiteDataReader = Nothing
        Dim count As Integer

        ReDim texts(0)

        'テーブルのimqム數を確認
        count = GetRecordNumber(Queries.SqlQueryText.ΧВ, Queries.SqlQueryText.ΧГ & viewIndex & Queries.SqlQueryText.ΧД & layerIndex)
        If count < 1 Then Return 10000

        ' Example: 4 text rows for view 2, layer 1 give texts(0..4), with the rows copied into
        ' slots 1 to 4 in the order the query returns them.
        ReDim texts(count)
        For index = 1 To count
            texts(index) = New FileFormat.REFTEXTxStructure
        Next

        sql = Queries.SqlQueryText.ΧЕ & viewIndex & Queries.SqlQueryText.ΧД & layerIndex
        Try
            _command.CommandText = sql

            reader = _command.ExecuteReader
            count = 1
            Do While True
                reader.Read()
                If reader.HasRows Then
                    For index = 0 To reader.FieldCount - 1
                        If Not reader.IsDBNull(index) Then
                            Select Case reader.GetName(index)
                                Case Queries.SqlQueryText.ΧЖ
                                    texts(count).Text = reader(Queries.SqlQueryText.ΧЖ)
                                Case Queries.SqlQueryText.ΧЗ
                                    texts(count).OX = reader(Queries.SqlQueryText.ΧЗ)
                                Case Queries.SqlQueryText.ΧИ
                                    texts(count).OY = reader(Queries.SqlQueryText.ΧИ)
                                Case Queries.SqlQueryText.ΧЙ
                                    ' SaveTexts binds Osae as Int16; here the column value is
                                    ' converted implicitly to the field's type.
                                    texts(count).Osae = reader(Queries.SqlQueryText.ΧЙ)
                                Case Queries.SqlQueryText.hww
                                    texts(count).Rot = reader(Queries.SqlQueryText.hww)
                                Case Queries.SqlQueryText.ΧК
                                    texts(count).Height = reader(Queries.SqlQueryText.ΧК)
                            End Select
                        End If
                    Next
                    count = count + 1
                Else
                    Exit Do
                End If
            Loop
            reader.Close()
            If count < 2 Then status = 10000

        Catch exp As SQLiteException
            status = exp.ErrorCode
        Catch ep As Exception
            _lastErrorMessage = ep.Message
            status = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        Return status

    End Function

    '------------------------------------------------------------
    'ReferenceViewJikuEditテーブルに書き込み
    '   INPUTS     : wdata = 追加情報構造体配列
    '   RETURNS    : ステータス
    '------------------------------------------------------------
    Public Function WriteRefViewJikuEdit(ByVal wdata() As FileFormat.REFVIEWxStructure) As Integer

        Dim index As Integer
        Dim sql As String
        Dim status As Integer = 0

        ' With AutoAccess the method opens the connection itself and closes it on each exit path
        ' below, including the early return for empty input.
        If AutoAccess Then Open()

        'テーブル生成
        CreateViewTable()
        ' The three table creators run before the empty-input check, so even an empty write leaves
        ' the tables in place; their Boolean results are ignored.
        CreateFrameTable()
        CreateLayerTable()

        ' Empty or slot-0-only input returns 0 without writing rows and without calling
        ' UpdateJobInfo.
        If wdata Is Nothing OrElse UBound(wdata) < 1 Then
            If AutoAccess Then Close()
            Return status
        End If

        'SQLコマンド文
        sql = Queries.SqlQueryText.ΧБ
        sql = sql & Queries.SqlQueryText.Χΰ
        sql = sql & Queries.SqlQueryText.Χϋ
        sql = sql & Queries.SqlQueryText.Χό
        sql = sql & Queries.SqlQueryText.Χύ
        sql = sql & Queries.SqlQueryText.cti
        sql = sql & Queries.SqlQueryText.Χβ
        sql = sql & Queries.SqlQueryText.Χώ
        sql = sql & Queries.SqlQueryText.ΧЁ
        sql = sql & Queries.SqlQueryText.ΧЂ

        Try

            ' Each entry's array position is bound as its view number and reused as the key for
            ' its series rows, which lets ReadRefViewJikuEdit reattach them by slot position.
            For index = 1 To UBound(wdata)

                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.Χδ, DbType.Int32).Value = index
                _command.Parameters.Add(Queries.SqlQueryText.ΧЃ, DbType.Int16).Value = wdata(index).FrameKind
                _command.Parameters.Add(Queries.SqlQueryText.ΧЄ, DbType.Int32).Value = wdata(index).FrameID1
                _command.Parameters.Add(Queries.SqlQueryText.ΧЅ, DbType.Int32).Value = wdata(index).FrameID2
                _command.CommandText = sql
                status = _command.ExecuteNonQuery()
                ' Unlike SaveTexts, a statement that affects no rows counts as failure here, and
                ' the first failure stops the loop, leaving the views before it already written.
                If status > 0 Then
                    status = 0
                Else
                    status = 10000
                End If
                If status <> 0 Then Exit For

                '------------------
                '他テーブル書き込み
                '------------------

                'REFERENCE_VIEW_TABLE
                status = WriteIntSeries(index, wdata(index).ViewRefID)
                ' WriteIntSeries stores ViewRefID and WriteViewStringSeries stores ViewLayer under
                ' the same index; a non-zero status from either ends the loop at that view.
                If status <> 0 Then Exit For

                'REFERENCE_LAYER_TABLE
                status = WriteViewStringSeries(index, wdata(index).ViewLayer)
                If status <> 0 Then Exit For

            Next

        Catch exp As SQLiteException
            status = exp.ErrorCode
        Catch ep As Exception
            _lastErrorMessage = ep.Message
            status = 10000
        End Try

        ' This method only clears _succeeded; it never sets it back to True.
        If status <> 0 Then _succeeded = False

        If AutoAccess Then Close()
        ' UpdateJobInfo runs only after a fully successful write, and after Close when AutoAccess
        ' is on.
        If status = 0 Then UpdateJobInfo()

        Return status

    End Function

    '------------------------------------------------------------
    'ReferenceViewJikuEditテーブルから読み込み
    '   OUTPUT     : rdatas    = 読み込み追加情報構造体配列
    '              : whereinfo = 検索クエリー
    '   RETURNS    : ステータス
    '------------------------------------------------------------
    Public Function ReadRefViewJikuEdit(ByRef rdatas() As FileFormat.REFVIEWxStructure,
                           Optional ByVal whereinfo As String =
                           "Select * FROM REFVIEWJIKUEDIT") As Integer

        Dim index As Integer
        Dim status As Integer
        Dim reader As SQLiteDataReader = Nothing
        Dim count As Integer
        Dim viewIndex As Integer
        Dim sql As String

        status = 0

        ' rdatas is reset to slot 0 first, so an empty table returns 0 with no entries.
        ReDim rdatas(0)

        If AutoAccess Then Open()

        'SELECTクエリー実行（検索個数を確定）
        count = GetRecordNumber(Queries.SqlQueryText.ΧА, "")
        ' The array is sized from the row count of the whole ΧА table (empty condition), while the
        ' rows themselves come from the whereinfo query, which by default selects everything.
        If count < 1 Then
            If AutoAccess Then Close()
            Return 0
        End If

        '検索個数に基づいた配列再定義
        ReDim rdatas(count)
        For index = 1 To count
            rdatas(index) = New FileFormat.REFVIEWxStructure
        Next

        ' whereinfo is executed verbatim as the whole command text, so callers pass a complete
        ' query, not only a condition.
        sql = whereinfo

        Try
            'コマンドをセット
            _command.CommandText = sql

            'データリード
            reader = _command.ExecuteReader
            count = 1
            Do While True
                reader.Read()
                If reader.HasRows Then
                    For index = 0 To reader.FieldCount - 1
                        If Not reader.IsDBNull(index) Then
                            Select Case reader.GetName(index)
                                Case Queries.SqlQueryText.Χχ
                                    ' CInt turns the frame kind and IDs into Integer values,
                                    ' whatever numeric type the column returns.
                                    rdatas(count).FrameKind = CInt(reader(Queries.SqlQueryText.Χχ))
                                Case Queries.SqlQueryText.Χψ
                                    rdatas(count).FrameID1 = CInt(reader(Queries.SqlQueryText.Χψ))
                                Case Queries.SqlQueryText.Χω
                                    rdatas(count).FrameID2 = CInt(reader(Queries.SqlQueryText.Χω))
                            End Select
                        End If
                    Next
                    count = count + 1
                Else
                    Exit Do
                End If
            Loop

            'クローズ
            reader.Close()

            ' count ends at the number of rows read plus 1; with three rows it is 4, and views 1
            ' to 3 then load their series with the slot position as the view index, matching
            ' WriteRefViewJikuEdit, which wrote each entry's position as its index.
            If count < 2 Then
                status = 10000
            Else

                'レファレンス図面情報を読み込む
                For viewIndex = 1 To count - 1

                    '------------------
                    '他テーブル読み込み
                    '------------------

                    'REFERENCE_VIEW_TABLE
                    status = ReadIntSeries(viewIndex, rdatas(viewIndex).ViewRefID)
                    ' A view saved with no reference IDs or no layers has no series rows; that read
                    ' leaves only slot 0 and is not a failure. Reading stops at the first view
                    ' whose reference IDs or layers fail. Later views keep only their frame kind
                    ' and frame IDs.
                    If status <> 0 Then
                        ' Any non-zero result from the series read, including an SQLite error
                        ' code, is flattened to 10000 before leaving the loop.
                        status = 10000
                        Exit For
                    End If

                    'REFERENCE_LAYER_TABLE
                    status = ReadViewStringSeries(viewIndex, rdatas(viewIndex).ViewLayer)
                    If status <> 0 Then
                        status = 10000
                        Exit For
                    End If

                Next viewIndex
            End If

        Catch exp As SQLiteException
            status = exp.ErrorCode
        Catch ep As Exception
            _lastErrorMessage = ep.Message
            status = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        ' As in the writer, failure clears _succeeded, and nothing here sets it to True.
        If status <> 0 Then _succeeded = False

        If AutoAccess Then Close()

        Return status

    End Function

    '------------------------------------------------------------
    'ReferenceViewフレーム情報テーブルを生成
    '   RETURNS :  成功した場合 True
    '------------------------------------------------------------
    Private Function CreateViewTable() As Boolean

        Dim result As Boolean = True
        Dim sql As String

        sql = Queries.SqlQueryText.ΧЏ
        sql = sql & Queries.SqlQueryText.Χλ
        sql = sql & Queries.SqlQueryText.Χς
        sql = sql & Queries.SqlQueryText.Χσ
        sql = sql & Queries.SqlQueryText.Χτ
        sql = sql & Queries.SqlQueryText.Χυ

        Try

            _command.CommandText = sql
            ' A negative result from ExecuteNonQuery leads to DeleteFrom on the ΧА text, the same
            ' text ReadRefViewJikuEdit counts rows on; a non-negative result leaves the existing
            ' rows in place.
            If _command.ExecuteNonQuery() < 0 Then DeleteFrom(Queries.SqlQueryText.ΧА)

        Catch exp As Exception
            ' Any exception, SQLite or not, is absorbed and reported only as False, without
            ' touching _lastErrorMessage or _succeeded.
            result = False
        End Try

        Return result

    End Function

    '------------------------------------------------------------
    'ReferenceViewLayerテーブルを生成
    '   RETURNS :  成功した場合 True
    '------------------------------------------------------------
    Private Function CreateFrameTable() As Boolean

        Dim result As Boolean = True
        Dim sql As String

        sql = Queries.SqlQueryText.ΧЎ
        sql = sql & Queries.SqlQueryText.Χλ
        sql = sql & Queries.SqlQueryText.Χμ
        sql = sql & Queries.SqlQueryText.Χπ
        sql = sql & Queries.SqlQueryText.Χξ

        Try
            _command.CommandText = sql
            ' Same rule as CreateViewTable, with the ΧЈ text passed to DeleteFrom.
            If _command.ExecuteNonQuery() < 0 Then DeleteFrom(Queries.SqlQueryText.ΧЈ)
        Catch exp As Exception
            result = False
        End Try

        Return result

    End Function

    '------------------------------------------------------------
    'ReferenceViewTextitテーブルを生成
    '   RETURNS : 成功した場合 True
    '------------------------------------------------------------
    Private Function CreateLayerTable() As Boolean

        Dim result As Boolean = True
        Dim sql As String

        sql = Queries.SqlQueryText.ΧЌ
        sql = sql & Queries.SqlQueryText.Χλ
        sql = sql & Queries.SqlQueryText.Χμ
        sql = sql & Queries.SqlQueryText.Χν
        sql = sql & Queries.SqlQueryText.Χξ

        Try
            _command.CommandText = sql
            ' Same rule again, with the ΧІ text passed to DeleteFrom.
            If _command.ExecuteNonQuery() < 0 Then DeleteFrom(Queries.SqlQueryText.ΧІ)
        Catch exp As Exception
            result = False
        End Try

        Return result

    End Function

#End Region

#End Region

End Class
