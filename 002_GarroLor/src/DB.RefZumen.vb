' Moves Ref control records and their layer geometry between 1-based FileFormat structure arrays
' and SQLite tables through the shared _command, and reads ViewSet rows for one category. Writing
' makes sure the control, layer, line, circle, point and text tables exist, inserts each control
' record, and then works down through SaveLayers into the per-layer SaveLines, SaveCircles,
' SavePoints and SaveTexts. All child rows are keyed by RefID plus a layer number taken from the
' array index. Reading sizes the output array from a record count, fills it column by column from
' a data reader, and passes each record's RefID to LoadLayers. Results are integers, either 0, an
' SQLite error code or 10000, and any failure also sets _succeeded to False.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Partial Public Class DB

    ''' <summary>
    ''' Fills ViewSetdata with the ViewSet rows for Category in slots 1 to n, leaving slot 0 unused.
    ''' It returns 0 on success or when no row matches, otherwise an SQLite error code or 10000. The
    ''' where fragment and the SELECT both end by appending Category as text, so Category 3 yields
    ''' the fragment followed by "3".
    ''' </summary>
    Public Function ReadViewSet(ByVal Category As Integer, ByRef ViewSetdata() As FileFormat.ViewSetxStructure) As Integer
        Dim result As Integer = 0
        Dim i As Integer
        Dim SQL As String
        Dim Recordnum As Integer
        Dim whereinfo As String

        ' Resets the array to a single unused slot, so a caller that gets 0 from the early exit
        ' sees UBound 0, which means no records.
        ReDim ViewSetdata(0)
        ' With AutoAccess set, this method opens the connection itself and closes it again on both
        ' return paths.
        If AutoAccess = True Then Call Open()

        whereinfo = SqlQueryText.ViewSetCategoryWhere() & Category
        ' The count uses the same category condition as the SELECT below, so the array is sized to
        ' the rows the reader should return. For example, 3 matching rows give ReDim (3), which
        ' has indices 0 to 3.
        Recordnum = GetRecordNumber(SqlQueryText.ViewSetTable(), whereinfo)
        If Recordnum < 1 Then
            If AutoAccess = True Then Call Close()
            Return 0
        End If

        ' Every used slot is created before reading, so fields can be assigned directly, and
        ' columns that come back NULL keep the structure's defaults.
        ReDim ViewSetdata(Recordnum)
        For i = 1 To Recordnum
            ViewSetdata(i) = New FileFormat.ViewSetxStructure
        Next

        SQL = SqlQueryText.ViewSetSelectByCategory() & Category

        Dim dtrd As SQLite.SQLiteDataReader = Nothing

        Try
            _command.CommandText = SQL
            dtrd = _command.ExecuteReader()

            ' From here on Recordnum is the 1-based slot being written, not the count.
            Recordnum = 1
            Do While True
                Call dtrd.Read()
                ' The loop ends when HasRows is False, and the value returned by Read is not
                ' checked.
                If dtrd.HasRows = False Then Exit Do
                ' Columns are matched by name rather than position, so the SELECT may return them
                ' in any order, and a column not named in the Select Case is ignored.
                For i = 0 To dtrd.FieldCount - 1
                    If dtrd.IsDBNull(i) = False Then
                        Select Case dtrd.GetName(i)
                            Case SqlQueryText.ViewSetLineIDColumn()
                                ViewSetdata(Recordnum).LineID = dtrd.Item(SqlQueryText.ViewSetLineIDColumn())
                            Case SqlQueryText.ViewSetOnOffColumn()
                                ViewSetdata(Recordnum).OnOff = dtrd.Item(SqlQueryText.ViewSetOnOffColumn())
                            Case SqlQueryText.ViewSetColorColumn()
                                ViewSetdata(Recordnum).Color = dtrd.Item(SqlQueryText.ViewSetColorColumn())
                            Case SqlQueryText.ViewSetLineKindColumn()
                                ViewSetdata(Recordnum).LineKind = dtrd.Item(SqlQueryText.ViewSetLineKindColumn())
                            Case SqlQueryText.LineWidthColumn()
                                ' Val parses the leading numeric part of the value's text and
                                ' gives 0 when there is none, so a stored "0.35" becomes 0.35.
                                ViewSetdata(Recordnum).LineWidth = Val(dtrd.Item(SqlQueryText.LineWidthColumn()))
                            Case SqlQueryText.ViewSetFillTypeColumn()
                                ViewSetdata(Recordnum).FillType = dtrd.Item(SqlQueryText.ViewSetFillTypeColumn())
                            Case SqlQueryText.FontNameColumn()
                                ViewSetdata(Recordnum).FontName = dtrd.Item(SqlQueryText.FontNameColumn())
                            Case SqlQueryText.ViewSetFontSizeColumn()
                                ' FontSize goes through Val like LineWidth, and the other columns
                                ' are assigned as they come under Option Strict Off.
                                ViewSetdata(Recordnum).FontSize = Val(dtrd.Item(SqlQueryText.ViewSetFontSizeColumn()))
                        End Select
                    End If
                Next

                ' After n rows have been read, Recordnum is n + 1.
                Recordnum += 1
            Loop

            ' If Recordnum is still 1, the reader gave no rows even though the count was at least
            ' 1, and this is reported as 10000.
            If Recordnum < 2 Then
                result = 10000
            End If

            dtrd.Close()

        Catch ex As SQLiteException
            ' SQLite failures return the provider's error code. Any other exception keeps its
            ' message in _lastErrorMessage and maps to 10000.
            result = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        Finally
            ' This covers the exception paths, where the Close inside the Try was skipped.
            If dtrd IsNot Nothing AndAlso Not dtrd.IsClosed Then dtrd.Close()
        End Try

        ' _succeeded is only set to False here and is never reset to True in this method.
        If result <> 0 Then
            _succeeded = False
        End If

        If AutoAccess = True Then Call Close()
        Return result

    End Function

    ''' <summary>
    ''' Joins the eleven ViewSetSql fragments into one command text and runs it with a single
    ''' ExecuteNonQuery. It returns True unless an exception is thrown, and the exception's details
    ''' are discarded.
    ''' </summary>
    Private Function ExecuteStatements(ByVal Category As Integer) As Boolean
        Dim result As Boolean = True
        Dim SQL As String

        SQL = SqlQueryText.ViewSetSql1()
        SQL = SQL & SqlQueryText.ViewSetSql2()
        SQL = SQL & SqlQueryText.ViewSetSql3()
        SQL = SQL & SqlQueryText.ViewSetSql4()
        SQL = SQL & SqlQueryText.ViewSetSql5()
        SQL = SQL & SqlQueryText.ViewSetSql6()
        SQL = SQL & SqlQueryText.ViewSetSql7()
        SQL = SQL & SqlQueryText.ViewSetSql8()

        SQL = SQL & SqlQueryText.ViewSetSql9()
        SQL = SQL & SqlQueryText.ViewSetSql10()
        SQL = SQL & SqlQueryText.ViewSetSql11()

        Try
            ' CommandText is overwritten on the shared _command, so whatever text a caller set
            ' before is gone after this call.
            _command.CommandText = SQL
            _command.ExecuteNonQuery()

        Catch ex As Exception
            result = False
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Inserts each control record of wdata from index 1 up, followed by its layers. It returns 0
    ''' when everything succeeds or when there is nothing to write, otherwise the first failing
    ''' code. UpdateJobInfo runs only after a fully successful write.
    ''' </summary>
    Public Function WriteRefZumen(ByVal wdata() As FileFormat.REFCTRLxStructure) As Integer
        Dim result As Integer = 0
        Dim SQL As String
        Dim i As Integer

        If AutoAccess = True Then Call Open()

        ' The six table checks run before the empty-input test, so even a call with nothing to
        ' write leaves the tables created.
        Call EnsureRefTable()
        Call EnsureLineTable()
        Call EnsureCircleTable()
        Call EnsurePointTable2()
        Call EnsureTextTable()
        Call EnsureLayerTable()

        ' Both Nothing and an array holding only slot 0 count as empty, which matches the 1-based
        ' convention.
        If wdata Is Nothing OrElse UBound(wdata) < 1 Then
            If AutoAccess = True Then Call Close()
            Return result
        End If

        ' The insert text is built once from column-list and placeholder fragments, and only the
        ' parameter values change per record.
        SQL = SqlQueryText.RefCtrlInsert()

        SQL = SQL & SqlQueryText.RefIDInsertColumn()
        SQL = SQL & SqlQueryText.TitleInsertColumn()
        SQL = SQL & SqlQueryText.FrameKindInsertColumn()
        SQL = SQL & SqlQueryText.InsertValuesClause()

        SQL = SQL & SqlQueryText.RefIDInsertValue()
        SQL = SQL & SqlQueryText.TitleInsertValue()
        SQL = SQL & SqlQueryText.FrameKindInsertValue()

        Try
            For i = 1 To UBound(wdata)
                ' Parameters are cleared and CommandText is reassigned on every pass because
                ' SaveLayers and the methods below it reuse the same _command with their own text
                ' and parameters.
                _command.Parameters.Clear()
                _command.Parameters.Add(SqlQueryText.RefIDParam(), DbType.Int32).Value = wdata(i).RefID
                _command.Parameters.Add(SqlQueryText.TitleParam(), DbType.String).Value = wdata(i).Title
                _command.Parameters.Add(SqlQueryText.FrameKindParam(), DbType.Int16).Value = wdata(i).FrameKind

                _command.CommandText = SQL
                result = _command.ExecuteNonQuery()
                ' ExecuteNonQuery returns the affected row count. One or more rows maps to 0, zero
                ' rows maps to 10000, and either failure stops the loop before later records.
                If result > 0 Then result = 0 Else result = 10000
                If result <> 0 Then Exit For

                ' The record's own RefID keys every layer, line, circle, point and text row
                ' written beneath it.
                result = SaveLayers(wdata(i).RefID, wdata(i).Layer)
                If result <> 0 Then Exit For

            Next

        Catch ex As SQLiteException
            ' An exception leaves records already inserted in place, because nothing here rolls
            ' them back.
            result = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        End Try

        If result <> 0 Then
            _succeeded = False
        End If
        If AutoAccess = True Then Call Close()

        ' UpdateJobInfo is called after Close, so with AutoAccess set the connection this method
        ' opened is already closed at that point.
        If result = 0 Then
            Call UpdateJobInfo()
        End If

        Return result
    End Function

    ''' <summary>
    ''' Reads control records into rdatas slots 1 to n and then loads each record's layers.
    ''' whereinfo is run as a complete statement, not as a condition. The method returns 0 when the
    ''' table is empty or all loads succeed, otherwise an SQLite error code or 10000.
    ''' </summary>
    Public Function ReadRefZumen(ByRef rdatas() As FileFormat.REFCTRLxStructure,
                                 Optional ByVal whereinfo As String = "Select * FROM REFCTRL") As Integer
        Dim SQL As String
        Dim i As Integer
        Dim Recordnum As Integer
        Dim result As Integer = 0

        ReDim rdatas(0)
        If AutoAccess = True Then Call Open()

        ' The empty condition counts every row in the control table, so the array is sized for the
        ' whole table even when whereinfo selects fewer rows. Any extra slots stay as default
        ' structures.
        Recordnum = GetRecordNumber(SqlQueryText.RefCtrlTable(), "")
        If Recordnum < 1 Then
            If AutoAccess = True Then Call Close()
            Return 0
        End If

        ReDim rdatas(Recordnum)
        For i = 1 To Recordnum
            rdatas(i) = New FileFormat.REFCTRLxStructure
        Next

        ' The caller's text is used verbatim as the command, so it must select the RefID, Title
        ' and FrameKind column names for any field to be filled.
        SQL = whereinfo

        Dim dtrd As SQLite.SQLiteDataReader = Nothing
        Try
            _command.CommandText = SQL
            dtrd = _command.ExecuteReader()

            Recordnum = 1
            Do While True
                Call dtrd.Read()
                If dtrd.HasRows = False Then Exit Do
                For i = 0 To dtrd.FieldCount - 1
                    If dtrd.IsDBNull(i) = False Then
                        Select Case dtrd.GetName(i)
                            Case SqlQueryText.RefIDColumn()
                                rdatas(Recordnum).RefID = dtrd.Item(SqlQueryText.RefIDColumn())
                            Case SqlQueryText.TitleColumn()
                                rdatas(Recordnum).Title = dtrd.Item(SqlQueryText.TitleColumn())
                            Case SqlQueryText.FrameKindColumn()
                                rdatas(Recordnum).FrameKind = dtrd.Item(SqlQueryText.FrameKindColumn())
                        End Select
                    End If
                Next
                Recordnum = Recordnum + 1
            Loop

            ' The reader is closed before LoadLayers, which runs further statements on the same
            ' _command.
            dtrd.Close()

            ' Recordnum - 1 is the number of rows actually read, so only filled slots get layers.
            ' For example, 2 rows leave Recordnum at 3, and slots 1 and 2 are loaded.
            If Recordnum < 2 Then
                result = 10000
            Else
                For i = 1 To Recordnum - 1
                    result = LoadLayers(rdatas(i).RefID, rdatas(i).Layer)
                    ' Any non-zero LoadLayers result becomes 10000, and the records after it get
                    ' no layers loaded.
                    If result <> 0 Then
                        result = 10000
                        Exit For
                    End If
                Next
            End If

        Catch ex As SQLiteException
            result = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        Finally
            ' On the normal path the reader is already closed, so this only acts after an
            ' exception.
            If dtrd IsNot Nothing AndAlso Not dtrd.IsClosed Then dtrd.Close()
        End Try

        If result <> 0 Then
            _succeeded = False
        End If

        If AutoAccess = True Then Call Close()
        Return result
    End Function

    ''' <summary>
    ''' Builds a create statement for the control table from the RefID, Title and FrameKind
    ''' definitions and runs it. A negative result from ExecuteNonQuery leads to ExecuteStatements
    ''' with the control table value. It returns False only when an exception is thrown.
    ''' </summary>
    Private Function EnsureRefTable() As Boolean

        Dim result As Boolean = True
        Dim SQL As String

        ' テーブル確認
        SQL = SqlQueryText.RefCtrlCreate()
        SQL = SQL & SqlQueryText.RefIDColumnDef()
        SQL = SQL & SqlQueryText.TitleColumnDef()
        SQL = SQL & SqlQueryText.FrameKindColumnDef()
        SQL = SQL & SqlQueryText.RefCtrlCreateEnd()

        Try
            _command.CommandText = SQL
            If _command.ExecuteNonQuery() < 0 Then
                Call ExecuteStatements(SqlQueryText.RefCtrlTable())
            End If

        Catch ex As Exception
            result = False
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Uses the same create-then-check pattern for the layer table. Its RefID, FrameLayerNo,
    ''' LayerName and DefOnoff columns match what SaveLayers inserts.
    ''' </summary>
    Private Function EnsureLineTable() As Boolean

        Dim result As Boolean = True
        Dim SQL As String

        ' テーブル確認
        SQL = SqlQueryText.RefLayerCreate()
        SQL = SQL & SqlQueryText.RefIDColumnDef()
        SQL = SQL & SqlQueryText.FrameLayerNoColumnDef()
        SQL = SQL & SqlQueryText.LayerNameColumnDef()
        SQL = SQL & SqlQueryText.DefOnoffColumnDef()
        SQL = SQL & SqlQueryText.RefLayerCreateEnd()

        Try
            _command.CommandText = SQL
            If _command.ExecuteNonQuery() < 0 Then
                Call ExecuteStatements(SqlQueryText.RefLayerTable())
            End If

        Catch ex As Exception
            result = False
        End Try
        Return result

    End Function

    ''' <summary>
    ''' Uses the same pattern for the line table. The RefID, FrameLayerNo, LineNo, SX, SY, EX, EY,
    ''' Startless and Endless columns match the parameters SaveLines binds.
    ''' </summary>
    Private Function EnsureCircleTable() As Boolean

        Dim result As Boolean = True
        Dim SQL As String

        ' テーブル確認
        SQL = SqlQueryText.RefLineCreate()
        SQL = SQL & SqlQueryText.RefIDColumnDef()
        SQL = SQL & SqlQueryText.FrameLayerNoColumnDef()
        SQL = SQL & SqlQueryText.LineNoColumnDef()
        SQL = SQL & SqlQueryText.SXColumnDef()
        SQL = SQL & SqlQueryText.SYColumnDef()
        SQL = SQL & SqlQueryText.EXColumnDef()
        SQL = SQL & SqlQueryText.EYColumnDef()
        SQL = SQL & SqlQueryText.StartlessColumnDef()
        SQL = SQL & SqlQueryText.EndlessColumnDef()

        SQL = SQL & SqlQueryText.RefLineCreateEnd()

        Try
            _command.CommandText = SQL
            If _command.ExecuteNonQuery() < 0 Then
                Call ExecuteStatements(SqlQueryText.RefLineTable())
            End If

        Catch ex As Exception
            result = False
        End Try
        Return result

    End Function

    ''' <summary>
    ''' Uses the same pattern for the circle table. Its columns, including CircleNo, CX, CY, Radius,
    ''' RotS and RotE, match SaveCircles.
    ''' </summary>
    Private Function EnsurePointTable2() As Boolean

        Dim result As Boolean = True
        Dim SQL As String

        ' テーブル確認
        SQL = SqlQueryText.RefCircleCreate()
        SQL = SQL & SqlQueryText.RefIDColumnDef()
        SQL = SQL & SqlQueryText.FrameLayerNoColumnDef()
        SQL = SQL & SqlQueryText.CircleNoColumnDef()
        SQL = SQL & SqlQueryText.CXColumnDef()
        SQL = SQL & SqlQueryText.CYColumnDef()
        SQL = SQL & SqlQueryText.RadiusColumnDef()
        SQL = SQL & SqlQueryText.RotSColumnDef()
        SQL = SQL & SqlQueryText.RotEColumnDef()
        SQL = SQL & SqlQueryText.RefCircleCreateEnd()

        Try
            _command.CommandText = SQL
            If _command.ExecuteNonQuery() < 0 Then
                Call ExecuteStatements(SqlQueryText.RefCircleTable())
            End If

        Catch ex As Exception
            result = False
        End Try
        Return result

    End Function

    ''' <summary>
    ''' Uses the same pattern for the point table. Its columns are RefID, FrameLayerNo, PointNo, PX
    ''' and PY, matching SavePoints.
    ''' </summary>
    Private Function EnsureTextTable() As Boolean

        Dim result As Boolean = True
        Dim SQL As String

        ' テーブル確認
        SQL = SqlQueryText.RefPointCreate()
        SQL = SQL & SqlQueryText.RefIDColumnDef()
        SQL = SQL & SqlQueryText.FrameLayerNoColumnDef()
        SQL = SQL & SqlQueryText.PointNoColumnDef()
        SQL = SQL & SqlQueryText.PXColumnDef()
        SQL = SQL & SqlQueryText.PYColumnDef()
        SQL = SQL & SqlQueryText.RefPointCreateEnd()

        Try
            _command.CommandText = SQL
            If _command.ExecuteNonQuery() < 0 Then
                Call ExecuteStatements(SqlQueryText.RefPointTable())
            End If

        Catch ex As Exception
            result = False
        End Try
        Return result

    End Function

    ''' <summary>
    ''' Uses the same pattern for the text table, where RefID and FrameLayerNo are followed by seven
    ''' RefTextColumnDef fragments.
    ''' </summary>
    Private Function EnsureLayerTable() As Boolean

        Dim result As Boolean = True
        Dim SQL As String

        ' テーブル確認
        SQL = SqlQueryText.RefTextCreate()
        SQL = SQL & SqlQueryText.RefIDColumnDef()

        SQL = SQL & SqlQueryText.FrameLayerNoColumnDef()

        SQL = SQL & SqlQueryText.RefTextColumnDef1()
        SQL = SQL & SqlQueryText.RefTextColumnDef2()
        SQL = SQL & SqlQueryText.RefTextColumnDef3()
        SQL = SQL & SqlQueryText.RefTextColumnDef4()
        SQL = SQL & SqlQueryText.RefTextColumnDef5()
        SQL = SQL & SqlQueryText.RefTextColumnDef6()
        SQL = SQL & SqlQueryText.RefTextColumnDef7()
        SQL = SQL & SqlQueryText.RefTextCreateEnd()

        Try
            _command.CommandText = SQL
            If _command.ExecuteNonQuery() < 0 Then
                Call ExecuteStatements(SqlQueryText.RefTextTable())
            End If

        Catch ex As Exception
            result = False
        End Try
        Return result

    End Function

    ''' <summary>
    ''' Inserts each layer of one control record, then that layer's lines, circles, points and
    ''' texts. It stops at the first non-zero child result and returns it. An input of Nothing or
    ''' one with only slot 0 returns 0 without touching the database.
    ''' </summary>
    Private Function SaveLayers(ByVal RefID As Integer, ByVal LayerdataX() As FileFormat.REFLAYERxStructure) As Integer
        Dim result As Integer = 0
        Dim SQL As String
        Dim j As Integer

        If LayerdataX Is Nothing OrElse UBound(LayerdataX) < 1 Then
            Return 0
        End If

        SQL = SqlQueryText.RefLayerInsert()

        SQL = SQL & SqlQueryText.RefIDInsertColumn()
        SQL = SQL & SqlQueryText.FrameLayerNoInsertColumn()
        SQL = SQL & SqlQueryText.LayerNameInsertColumn()
        SQL = SQL & SqlQueryText.DefOnoffInsertColumn()
        SQL = SQL & SqlQueryText.InsertValuesClause()

        SQL = SQL & SqlQueryText.RefIDInsertValue()
        SQL = SQL & SqlQueryText.FrameLayerNoInsertValue()
        SQL = SQL & SqlQueryText.LayerNameInsertValue()
        SQL = SQL & SqlQueryText.DefOnoffInsertValue()


        Try
            For j = 1 To UBound(LayerdataX)
                _command.Parameters.Clear()
                _command.Parameters.Add(SqlQueryText.RefIDParam(), DbType.Int32).Value = RefID
                ' The stored FrameLayerNo is the array position j, not a field of the structure.
                ' Child rows use the same j, so reordering the array renumbers the layers on the
                ' next write.
                _command.Parameters.Add(SqlQueryText.FrameLayerNoParam(), DbType.Int32).Value = j
                _command.Parameters.Add(SqlQueryText.LayerNameParam(), DbType.String).Value = LayerdataX(j).LayerName
                _command.Parameters.Add(SqlQueryText.DefOnoffParam(), DbType.Boolean).Value = LayerdataX(j).DefaultOnOff

                _command.CommandText = SQL
                result = _command.ExecuteNonQuery()
                ' A positive row count becomes 0, and the value is then replaced by the SaveLines
                ' result on the next line.
                If result > 0 Then result = 0

                ' The order is lines, circles, points, texts. Every call receives the same RefID
                ' and j, which form the key joining child rows to this layer.
                result = SaveLines(RefID, j, LayerdataX(j).Line)
                If result <> 0 Then Exit For
                result = SaveCircles(RefID, j, LayerdataX(j).Circle)
                If result <> 0 Then Exit For
                result = SavePoints(RefID, j, LayerdataX(j).Point)
                If result <> 0 Then Exit For
                result = SaveTexts(RefID, j, LayerdataX(j).Text)
                If result <> 0 Then Exit For

            Next

        Catch ex As SQLiteException
            ' Errors are mapped as in the public methods, but _succeeded is left to the caller,
            ' which sees the non-zero result.
            result = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        End Try
        Return result

    End Function

    ''' <summary>
    ''' Inserts one row per line of a layer, with LineNo equal to the array index. It returns 0 for
    ''' empty input, the last row's normalised result, or an error code from the first exception,
    ''' which also stops the loop.
    ''' </summary>
    Private Function SaveLines(ByVal RefID As Integer, ByVal LayerNo As Integer, ByVal Line() As FileFormat.REFLINExStructure) As Integer
        Dim result As Integer = 0
        Dim SQL As String
        Dim j As Integer

        If Line Is Nothing OrElse UBound(Line) < 1 Then
            Return 0
        End If

        SQL = SqlQueryText.RefLineInsert()

        SQL = SQL & SqlQueryText.RefIDInsertColumn()
        SQL = SQL & SqlQueryText.FrameLayerNoInsertColumn()
        SQL = SQL & SqlQueryText.LineNoInsertColumn()

        SQL = SQL & SqlQueryText.SXInsertColumn()
        SQL = SQL & SqlQueryText.SYInsertColumn()
        SQL = SQL & SqlQueryText.EXInsertColumn()
        SQL = SQL & SqlQueryText.EYInsertColumn()
        SQL = SQL & SqlQueryText.StartlessInsertColumn()
        SQL = SQL & SqlQueryText.EndlessInsertColumn()
        SQL = SQL & SqlQueryText.InsertValuesClause()

        SQL = SQL & SqlQueryText.RefIDInsertValue()
        SQL = SQL & SqlQueryText.FrameLayerNoInsertValue()
        SQL = SQL & SqlQueryText.LineNoInsertValue()

        SQL = SQL & SqlQueryText.SXInsertValue()
        SQL = SQL & SqlQueryText.SYInsertValue()
        SQL = SQL & SqlQueryText.EXInsertValue()
        SQL = SQL & SqlQueryText.EYInsertValue()
        SQL = SQL & SqlQueryText.StartlessInsertValue()
        SQL = SQL & SqlQueryText.EndlessInsertValue()

        Try
            For j = 1 To UBound(Line)
                _command.Parameters.Clear()
                _command.Parameters.Add(SqlQueryText.RefIDParam(), DbType.Int32).Value = RefID
                _command.Parameters.Add(SqlQueryText.FrameLayerNoParam(), DbType.Int32).Value = LayerNo
                ' Line numbers restart at 1 for every layer, so a line is identified by RefID,
                ' layer number and LineNo together.
                _command.Parameters.Add(SqlQueryText.LineNoParam(), DbType.Int32).Value = j

                _command.Parameters.Add(SqlQueryText.SXParam(), DbType.Double).Value = Line(j).SX
                _command.Parameters.Add(SqlQueryText.SYParam(), DbType.Double).Value = Line(j).SY
                _command.Parameters.Add(SqlQueryText.EXParam(), DbType.Double).Value = Line(j).EX
                _command.Parameters.Add(SqlQueryText.EYParam(), DbType.Double).Value = Line(j).EY
                ' Startless and Endless are bound as Boolean parameters, alongside the four Double
                ' coordinates of the start and end points.
                _command.Parameters.Add(SqlQueryText.StartlessParam(), DbType.Boolean).Value = Line(j).Startless
                _command.Parameters.Add(SqlQueryText.EndlessParam(), DbType.Boolean).Value = Line(j).Endless

                _command.CommandText = SQL
                result = _command.ExecuteNonQuery()
                ' Positive row counts become 0, and a zero count is already 0, so only an
                ' exception ends the loop early.
                If result > 0 Then result = 0

            Next
        Catch ex As SQLiteException
            result = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        End Try
        Return result

    End Function

    ''' <summary>
    ''' Inserts one row per circle of a layer, with CircleNo equal to the array index. It handles
    ''' empty input, result normalisation and exceptions the same way SaveLines does.
    ''' </summary>
    Private Function SaveCircles(ByVal RefID As Integer, ByVal LayerNo As Integer, ByVal circle() As FileFormat.REFCIRCLExStructure) As Integer
        Dim result As Integer = 0
        Dim SQL As String
        Dim j As Integer

        If circle Is Nothing OrElse UBound(circle) < 1 Then
            Return 0
        End If

        SQL = SqlQueryText.RefCircleInsert()

        SQL = SQL & SqlQueryText.RefIDInsertColumn()
        SQL = SQL & SqlQueryText.FrameLayerNoInsertColumn()
        SQL = SQL & SqlQueryText.CircleNoInsertColumn()

        SQL = SQL & SqlQueryText.CXInsertColumn()
        SQL = SQL & SqlQueryText.CYInsertColumn()
        SQL = SQL & SqlQueryText.RadiusInsertColumn()
        SQL = SQL & SqlQueryText.RotSInsertColumn()
        SQL = SQL & SqlQueryText.RotEInsertColumn()
        SQL = SQL & SqlQueryText.InsertValuesClause()


        SQL = SQL & SqlQueryText.RefIDInsertValue()
        SQL = SQL & SqlQueryText.FrameLayerNoInsertValue()
        SQL = SQL & SqlQueryText.CircleNoInsertValue()

        SQL = SQL & SqlQueryText.CXInsertValue()
        SQL = SQL & SqlQueryText.CYInsertValue()
        SQL = SQL & SqlQueryText.RadiusInsertValue()
        SQL = SQL & SqlQueryText.RotSInsertValue()
        SQL = SQL & SqlQueryText.RotEInsertValue()

        Try
            For j = 1 To UBound(circle)
                _command.Parameters.Clear()
                _command.Parameters.Add(SqlQueryText.RefIDParam(), DbType.Int32).Value = RefID
                _command.Parameters.Add(SqlQueryText.FrameLayerNoParam(), DbType.Int32).Value = LayerNo
                ' Circle numbers restart at 1 within each layer, so a circle is identified by
                ' RefID, layer number and CircleNo together.
                _command.Parameters.Add(SqlQueryText.CircleNoParam(), DbType.Int32).Value = j

                _command.Parameters.Add(SqlQueryText.CXParam(), DbType.Double).Value = circle(j).CX
                _command.Parameters.Add(SqlQueryText.CYParam(), DbType.Double).Value = circle(j).CY
                _command.Parameters.Add(SqlQueryText.RadiusParam(), DbType.Double).Value = circle(j).Radius
                _command.Parameters.Add(SqlQueryText.RotSParam(), DbType.Double).Value = circle(j).RotS
                ' The center, radius and both rotation values are bound as Double, so fractional
                ' values are kept.
                _command.Parameters.Add(SqlQueryText.RotEParam(), DbType.Double).Value = circle(j).RotE

                _command.CommandText = SQL
                result = _command.ExecuteNonQuery()
                If result > 0 Then result = 0

            Next
        Catch ex As SQLiteException
            result = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        End Try
        Return result

    End Function


    ''' <summary>
    ''' Inserts one row per point of a layer, with PointNo equal to the array index, and handles
    ''' empty input, results and exceptions the same way SaveLines does.
    ''' </summary>
    Private Function SavePoints(ByVal RefID As Integer, ByVal LayerNo As Integer, ByVal Point() As FileFormat.REFPOINTxStructure) As Integer
        Dim result As Integer = 0
        Dim SQL As String
        Dim j As Integer

        If Point Is Nothing OrElse UBound(Point) < 1 Then
            Return 0
        End If

        SQL = SqlQueryText.RefPointInsert()

        SQL = SQL & SqlQueryText.RefIDInsertColumn()
        SQL = SQL & SqlQueryText.FrameLayerNoInsertColumn()
        SQL = SQL & SqlQueryText.PointNoInsertColumn()

        SQL = SQL & SqlQueryText.PXInsertColumn()
        SQL = SQL & SqlQueryText.PYInsertColumn()
        SQL = SQL & SqlQueryText.InsertValuesClause()

        SQL = SQL & SqlQueryText.RefIDInsertValue()
        SQL = SQL & SqlQueryText.FrameLayerNoInsertValue()
        SQL = SQL & SqlQueryText.PointNoInsertValue()

        SQL = SQL & SqlQueryText.PXInsertValue()
        SQL = SQL & SqlQueryText.PYInsertValue()

        Try
            For j = 1 To UBound(Point)
                _command.Parameters.Clear()
                _command.Parameters.Add(SqlQueryText.RefIDParam(), DbType.Int32).Value = RefID
                _command.Parameters.Add(SqlQueryText.FrameLayerNoParam(), DbType.Int32).Value = LayerNo
                ' Point numbers restart at 1 within each layer, so a point is identified by RefID,
                ' layer number and PointNo together.
                _command.Parameters.Add(SqlQueryText.PointNoParam(), DbType.Int32).Value = j

                _command.Parameters.Add(SqlQueryText.PXParam(), DbType.Double).Value = Point(j).PX
                _command.Parameters.Add(SqlQueryText.PYParam(), DbType.Double).Value = Point(j).PY

                _command.CommandText = SQL
                result = _command.ExecuteNonQuery()
                ' Positive row counts become 0, and a zero count stays 0, so the value returned
                ' comes from the last point written.
                If result > 0 Then result = 0

            Next
        Catch ex As SQLiteException
            result = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        End Try
        Return result

    End Function
End Class
