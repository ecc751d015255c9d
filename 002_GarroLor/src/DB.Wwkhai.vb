' Moves wall data between in-memory arrays and a SQLite database through the shared _command
' object. The Load functions fill 1-based arrays from query results, SaveRecords inserts opening
' records one parameterised row at a time, and the Create functions build CREATE statements from
' fragments held in Queries.SqlQueryText. Integer-returning functions give 0 for success and
' nonzero for failure: a SQLite error code when SQLiteException is caught, or &H2710 otherwise,
' with other exceptions' messages kept in _lastErrorMessage. SaveRecords calls CreateRecordTable
' before inserting, and it opens and closes the connection itself when AutoAccess is set.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Partial Public Class DB

    ''' <summary>
    ''' Fills ANODE with the added nodes of one wall and returns 0 on success. The array is 1-based:
    ''' slot 0 is left unfilled, and slots 1..N are created with their Offset objects before any row
    ''' is read, where N is the row count that GetRecordNumber reports for that wall. With no
    ''' matching rows the caller gets ANODE(0) and &amp;H2710, so an empty wall counts as a failure
    ''' here, unlike in LoadRecords.
    ''' </summary>
    Private Function LoadNodePoints(ByVal WallID As Integer, ByRef ANODE() As FileFormat.WWWHAIxStructure.WWWPOINTxStructure) As Integer
        Dim stSQL As String
        Dim reader As SQLiteDataReader = Nothing
        Dim lngRtn As Integer = 0
        Dim lngNMAX As Integer
        Dim lngN As Integer

        '-------------------------------------------------------------------------------------------------
        ReDim ANODE(0)

        ' Counting first lets the array be sized once; the filter is built by appending the
        ' numeric WallID to the condition text.
        lngNMAX = GetRecordNumber(Queries.SqlQueryText.WallAddNodeTable(), Queries.SqlQueryText.WallIdCondition() & WallID)
        If lngNMAX < 1 Then Return &H2710
        ReDim ANODE(lngNMAX)
        For lngN = 1 To lngNMAX
            ANODE(lngN) = New FileFormat.WWWHAIxStructure.WWWPOINTxStructure
            ANODE(lngN).Offset = New FileFormat.WWWHAIxStructure.WWWPOINTxStructure.OffsetxStructure
        Next

        ' The select is completed the same way as the count query, and it must return no more rows
        ' than were counted, because lngN indexes the array directly.
        stSQL = Queries.SqlQueryText.SelectWallAddNodes() & WallID
        Try
            _command.CommandText = stSQL
            reader = _command.ExecuteReader()
            lngN = 1
            Do
                reader.Read()
                If Not reader.HasRows Then Exit Do

                ' Columns are matched by name rather than position, so their order in the select
                ' does not matter and unknown columns are ignored; a NULL column is skipped,
                ' leaving that field as the freshly created element had it.
                For i = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(i) Then Continue For
                    Select Case reader.GetName(i)
                        Case Queries.SqlQueryText.NodeIdColumn()
                            ANODE(lngN).NodeID = CType(reader.Item(Queries.SqlQueryText.NodeIdColumn()), Integer)
                        Case Queries.SqlQueryText.OffsetXColumn()
                            ANODE(lngN).Offset.X = CType(reader.Item(Queries.SqlQueryText.OffsetXColumn()), Double)
                        Case Queries.SqlQueryText.OffsetYColumn()
                            ANODE(lngN).Offset.Y = CType(reader.Item(Queries.SqlQueryText.OffsetYColumn()), Double)
                        Case Queries.SqlQueryText.OffsetZColumn()
                            ANODE(lngN).Offset.Z = CType(reader.Item(Queries.SqlQueryText.OffsetZColumn()), Double)
                        Case Queries.SqlQueryText.AutoFlagColumn()
                            ANODE(lngN).AutoFlag = CType(reader.Item(Queries.SqlQueryText.AutoFlagColumn()), Integer)
                    End Select
                Next
                lngN += 1
            Loop

            ' lngN starts at 1 and advances once per row, so a value below 2 means no row was
            ' copied, and the call fails even though the count was positive.
            If lngN < 2 Then lngRtn = &H2710
            reader.Close()
        Catch ex1 As SQLiteException
            ' SQLite failures return the provider's ErrorCode instead of &H2710, and
            ' _lastErrorMessage is left unchanged in that case.
            lngRtn = ex1.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            lngRtn = &H2710
        Finally
            ' Closing here as well covers an exception thrown mid-loop, so the reader does not
            ' stay open on the shared command; on the normal path it is already closed.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        Return lngRtn
    End Function

    ''' <summary>
    ''' Creates the basic table from column-definition fragments and returns False only if an
    ''' exception escapes. The final columns depend on BasicTool.DevelopmentFlag.WallSideOutIn: when
    ''' it is set, three side columns are appended, otherwise a single alternative definition, so
    ''' the table shape differs between the two modes.
    ''' </summary>
    Private Function CreateTables2() As Boolean
        Dim stSQL As String
        Dim bolRtn As Boolean = True
        Dim intRet As Integer

        stSQL = Queries.SqlQueryText.CreateBasicTable()
        stSQL &= Queries.SqlQueryText.BasicColumnDef01()
        stSQL &= Queries.SqlQueryText.BasicColumnDef02()
        stSQL &= Queries.SqlQueryText.BasicColumnDef03()
        stSQL &= Queries.SqlQueryText.BasicColumnDef04()
        stSQL &= Queries.SqlQueryText.BasicColumnDef05()
        stSQL &= Queries.SqlQueryText.BasicColumnDef06()
        stSQL &= Queries.SqlQueryText.BasicColumnDef07()
        stSQL &= Queries.SqlQueryText.BasicColumnDef08()
        stSQL &= Queries.SqlQueryText.BasicColumnDef09()
        stSQL &= Queries.SqlQueryText.BasicColumnDef10()
        stSQL &= Queries.SqlQueryText.BasicColumnDef11()
        stSQL &= Queries.SqlQueryText.BasicColumnDef12()
        stSQL &= Queries.SqlQueryText.BasicColumnDef13()
        stSQL &= Queries.SqlQueryText.BasicColumnDef14()
        stSQL &= Queries.SqlQueryText.BasicColumnDef15()
        stSQL &= Queries.SqlQueryText.BasicColumnDef16()
        stSQL &= Queries.SqlQueryText.BasicColumnDef17()
        stSQL &= Queries.SqlQueryText.BasicColumnDef18()
        stSQL &= Queries.SqlQueryText.BasicColumnDef19()
        stSQL &= Queries.SqlQueryText.BasicColumnDef20()
        stSQL &= Queries.SqlQueryText.BasicColumnDef21()
        stSQL &= Queries.SqlQueryText.BasicColumnDef22()
        stSQL &= Queries.SqlQueryText.BasicColumnDef23()
        stSQL &= Queries.SqlQueryText.BasicColumnDef24()
        stSQL &= Queries.SqlQueryText.BasicColumnDef25()
        stSQL &= Queries.SqlQueryText.BasicColumnDef26()
        ' The order of these appends fixes the column order of the created table, with the shared
        ' GUID definition placed between fragments 26 and 27.
        stSQL &= Queries.SqlQueryText.GuidColumnDef()
        stSQL &= Queries.SqlQueryText.BasicColumnDef27()
        stSQL &= Queries.SqlQueryText.BasicColumnDef28()

        If BasicTool.DevelopmentFlag.WallSideOutIn = True Then
            stSQL &= Queries.SqlQueryText.SideOutInColumnDef1()
            stSQL &= Queries.SqlQueryText.SideOutInColumnDef2()
            stSQL &= Queries.SqlQueryText.SideOutInColumnDef3()
        Else
            stSQL &= Queries.SqlQueryText.SideNoneColumnDef()
        End If

        Try
            _command.CommandText = stSQL
            intRet = _command.ExecuteNonQuery()
            ' On a negative result, the table's rows are updated and then emptied with DeleteFrom.
            ' The updates swallow their own errors, but a failure in DeleteFrom reaches the outer
            ' Catch and makes the function return False.
            If intRet < 0 Then
                Dim cw As String = Queries.SqlQueryText.BasicTableName()
                '-------------------------------------
                Try : UpdateFieldWhere(cw, Queries.SqlQueryText.BasicUpdateField1(), Queries.SqlQueryText.BasicUpdateValue()) : Catch : End Try

                ' The two extra updates apply only in WallSideOutIn mode, matching the extra
                ' columns added above; they share one Try, so a failure in the first skips the
                ' second.
                If BasicTool.DevelopmentFlag.WallSideOutIn = True Then
                    Try
                        UpdateFieldWhere(cw, Queries.SqlQueryText.BasicUpdateField2(), Queries.SqlQueryText.BasicUpdateValue())
                        UpdateFieldWhere(cw, Queries.SqlQueryText.BasicUpdateField3(), Queries.SqlQueryText.BasicUpdateValue())
                    Catch
                    End Try
                End If
                '--------------------------------------
                DeleteFrom(cw)
            End If
        Catch ex As Exception
            bolRtn = False
        End Try
        Return bolRtn
    End Function

    ''' <summary>
    ''' Builds the wall add-node table that LoadNodePoints reads by WallID, using eight definition
    ''' fragments. It clears the table with DeleteFrom on a negative result and returns False only
    ''' when an exception occurs.
    ''' </summary>
    Private Function CreateLookupTable() As Boolean
        Dim stSQL As String
        Dim bolRtn As Boolean = True
        Dim intRet As Integer

        stSQL = Queries.SqlQueryText.CreateWallAddNodeTable()
        stSQL &= Queries.SqlQueryText.AddNodeColumnDef1()
        stSQL &= Queries.SqlQueryText.AddNodeColumnDef2()
        stSQL &= Queries.SqlQueryText.AddNodeColumnDef3()
        stSQL &= Queries.SqlQueryText.AddNodeColumnDef4()
        stSQL &= Queries.SqlQueryText.AddNodeColumnDef5()
        stSQL &= Queries.SqlQueryText.AddNodeColumnDef6()
        stSQL &= Queries.SqlQueryText.AddNodeColumnDef7()
        stSQL &= Queries.SqlQueryText.AddNodeColumnDef8()

        Try
            _command.CommandText = stSQL
            intRet = _command.ExecuteNonQuery()
            If intRet < 0 Then
                DeleteFrom(Queries.SqlQueryText.WallAddNodeTable())
            End If
        Catch ex As Exception
            bolRtn = False
        End Try
        Return bolRtn
    End Function

    ''' <summary>
    ''' Inserts the openings in OPN into the opening table and returns 0 on success or the first
    ''' nonzero code. The INSERT text is built once from column names, the VALUES clause and
    ''' placeholders, while the parameters are rebound for each row. The column list and the
    ''' placeholder list must stay in matching order; binding order below does not matter, since
    ''' each parameter is added by name.
    ''' </summary>
    Private Function SaveRecords(ByVal OPN() As FileFormat.WWKHAIxStructure) As Integer
        Dim stSQL As String
        Dim lngRtn As Integer = 0
        Dim lngN As Integer

        ' With AutoAccess set, this function owns the connection: it opens it here and closes it
        ' before each return below, including the empty-input return.
        If AutoAccess Then Open()
        ' The table is created before the empty check and its Boolean result is ignored. If the
        ' CREATE reports a negative count, CreateRecordTable deletes the existing rows, so this
        ' save then replaces the table contents rather than adding to them.
        CreateRecordTable()

        ' Nothing, or an array holding only slot 0, counts as success: 0 is returned without
        ' UpdateJobInfo being called.
        If OPN Is Nothing OrElse UBound(OPN, 1) < 1 Then
            If AutoAccess Then Close()
            Return lngRtn
        End If

        stSQL = Queries.SqlQueryText.InsertOpening()
        stSQL &= Queries.SqlQueryText.OpeningGidName()
        stSQL &= Queries.SqlQueryText.OpeningWallIdName()
        stSQL &= Queries.SqlQueryText.OpeningFugoName()
        stSQL &= Queries.SqlQueryText.OpeningCategoryName()
        stSQL &= Queries.SqlQueryText.OpeningTypeCodeName()
        stSQL &= Queries.SqlQueryText.OpeningLowerLeftXName()
        stSQL &= Queries.SqlQueryText.OpeningLowerLeftYName()
        stSQL &= Queries.SqlQueryText.OpeningXLabelName()
        stSQL &= Queries.SqlQueryText.OpeningYLabelName()
        stSQL &= Queries.SqlQueryText.OpeningWidthName()
        stSQL &= Queries.SqlQueryText.OpeningHeightName()
        stSQL &= Queries.SqlQueryText.OpeningGuidName()
        stSQL &= Queries.SqlQueryText.OpenTTekNumName()
        stSQL &= Queries.SqlQueryText.OpenTTekKeiName()
        stSQL &= Queries.SqlQueryText.OpenTTekLengthName()
        stSQL &= Queries.SqlQueryText.OpenYTekNumName()
        stSQL &= Queries.SqlQueryText.OpenYTekKeiName()
        stSQL &= Queries.SqlQueryText.OpenYTekLengthName()
        stSQL &= Queries.SqlQueryText.OpenNTekNumName()
        stSQL &= Queries.SqlQueryText.OpenNTekKeiName()
        stSQL &= Queries.SqlQueryText.OpenNTekLengthName()
        stSQL &= Queries.SqlQueryText.ValuesClause()
        stSQL &= Queries.SqlQueryText.OpeningGidValue()
        stSQL &= Queries.SqlQueryText.OpeningWallIdValue()
        stSQL &= Queries.SqlQueryText.OpeningFugoValue()
        stSQL &= Queries.SqlQueryText.OpeningCategoryValue()
        stSQL &= Queries.SqlQueryText.OpeningTypeCodeValue()
        stSQL &= Queries.SqlQueryText.OpeningLowerLeftXValue()
        stSQL &= Queries.SqlQueryText.OpeningLowerLeftYValue()
        stSQL &= Queries.SqlQueryText.OpeningXLabelValue()
        stSQL &= Queries.SqlQueryText.OpeningYLabelValue()
        stSQL &= Queries.SqlQueryText.OpeningWidthValue()
        stSQL &= Queries.SqlQueryText.OpeningHeightValue()
        stSQL &= Queries.SqlQueryText.OpeningGuidValue()
        stSQL &= Queries.SqlQueryText.OpenTTekNumValue()
        stSQL &= Queries.SqlQueryText.OpenTTekKeiValue()
        stSQL &= Queries.SqlQueryText.OpenTTekLengthValue()
        stSQL &= Queries.SqlQueryText.OpenYTekNumValue()
        stSQL &= Queries.SqlQueryText.OpenYTekKeiValue()
        stSQL &= Queries.SqlQueryText.OpenYTekLengthValue()
        stSQL &= Queries.SqlQueryText.OpenNTekNumValue()
        stSQL &= Queries.SqlQueryText.OpenNTekKeiValue()
        stSQL &= Queries.SqlQueryText.OpenNTekLengthValue()

        Try
            ' Slot 0 is never written, and entries with GID = 0 are skipped. Each row is a
            ' separate statement with no transaction here, so an exception stops the loop and
            ' leaves earlier rows inserted.
            For lngN = 1 To UBound(OPN, 1)
                If OPN(lngN).GID <> 0 Then
                    ' The shared command keeps its parameters between executions, so without
                    ' clearing, each row would add another full set on top of the previous ones.
                    _command.Parameters.Clear()
                    _command.Parameters.Add(Queries.SqlQueryText.GidParam(), DbType.Int32).Value = OPN(lngN).GID
                    _command.Parameters.Add(Queries.SqlQueryText.WallIdParam(), DbType.Int32).Value = OPN(lngN).WallID
                    _command.Parameters.Add(Queries.SqlQueryText.FugoParam(), DbType.String).Value = OPN(lngN).Fugo
                    _command.Parameters.Add(Queries.SqlQueryText.CategoryParam(), DbType.String).Value = OPN(lngN).SYU
                    ' The type code and the three NUM fields are bound as Int16, while LoadRecords
                    ' reads them back as Integer.
                    _command.Parameters.Add(Queries.SqlQueryText.TypeCodeParam(), DbType.Int16).Value = OPN(lngN).KTYP
                    _command.Parameters.Add(Queries.SqlQueryText.LowerLeftXParam(), DbType.Double).Value = OPN(lngN).XLL
                    _command.Parameters.Add(Queries.SqlQueryText.LowerLeftYParam(), DbType.Double).Value = OPN(lngN).YLL
                    _command.Parameters.Add(Queries.SqlQueryText.XLabelParam(), DbType.String).Value = OPN(lngN).XIT
                    _command.Parameters.Add(Queries.SqlQueryText.YLabelParam(), DbType.String).Value = OPN(lngN).YIT
                    _command.Parameters.Add(Queries.SqlQueryText.WidthParam(), DbType.Double).Value = OPN(lngN).WWW
                    _command.Parameters.Add(Queries.SqlQueryText.HeightParam(), DbType.Double).Value = OPN(lngN).HHH
                    _command.Parameters.Add(Queries.SqlQueryText.GuidParam(), DbType.String).Value = OPN(lngN).GUID
                    _command.Parameters.Add(Queries.SqlQueryText.OpenTTekNumParam(), DbType.Int16).Value = OPN(lngN).OpenTTEK.NUM
                    _command.Parameters.Add(Queries.SqlQueryText.OpenTTekKeiParam(), DbType.String).Value = OPN(lngN).OpenTTEK.KEI
                    _command.Parameters.Add(Queries.SqlQueryText.OpenTTekLengthParam(), DbType.Double).Value = OPN(lngN).OpenTTEK.Length
                    _command.Parameters.Add(Queries.SqlQueryText.OpenYTekNumParam(), DbType.Int16).Value = OPN(lngN).OpenYTEK.NUM
                    _command.Parameters.Add(Queries.SqlQueryText.OpenYTekKeiParam(), DbType.String).Value = OPN(lngN).OpenYTEK.KEI
                    _command.Parameters.Add(Queries.SqlQueryText.OpenYTekLengthParam(), DbType.Double).Value = OPN(lngN).OpenYTEK.Length
                    _command.Parameters.Add(Queries.SqlQueryText.OpenNTekNumParam(), DbType.Int16).Value = OPN(lngN).OpenNTEK.NUM
                    _command.Parameters.Add(Queries.SqlQueryText.OpenNTekKeiParam(), DbType.String).Value = OPN(lngN).OpenNTEK.KEI
                    _command.Parameters.Add(Queries.SqlQueryText.OpenNTekLengthParam(), DbType.Double).Value = OPN(lngN).OpenNTEK.Length
                    _command.CommandText = stSQL
                    lngRtn = _command.ExecuteNonQuery()
                    ' ExecuteNonQuery returns the rows affected. For example, 1 becomes 0 and the
                    ' loop continues, 0 becomes &H2710, and a negative value is kept as it is; any
                    ' nonzero result stops the loop at that row.
                    If lngRtn > 0 Then
                        lngRtn = 0
                    ElseIf lngRtn = 0 Then
                        lngRtn = &H2710
                    End If
                    If lngRtn <> 0 Then Exit For
                End If
            Next
        Catch ex1 As SQLiteException
            lngRtn = ex1.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            lngRtn = &H2710
        End Try

        ' _succeeded is cleared on failure but not set on success, so the flag reflects any
        ' earlier failure until something else resets it.
        If lngRtn <> 0 Then _succeeded = False
        If AutoAccess Then Close()
        ' UpdateJobInfo runs only after a fully successful save, and after the connection has
        ' already been closed when AutoAccess is set.
        If lngRtn = 0 Then UpdateJobInfo()
        Return lngRtn
    End Function

    ''' <summary>
    ''' Fills OPN from the opening table, every row by default, or from the query passed in strSQL.
    ''' The array is sized from the full table count whatever strSQL selects, then trimmed after
    ''' reading, so a filtered query yields a shorter array. For example, a count of 5 with 2 rows
    ''' returned leaves lngN at 3 and OPN resized to slots 0..2. An empty table returns 0 with
    ''' OPN(0), while a positive count with no rows returned gives &amp;H2710.
    ''' </summary>
    Private Function LoadRecords(ByRef OPN() As FileFormat.WWKHAIxStructure, Optional ByVal strSQL As String = "Select * FROM WWKHAI") As Integer
        Dim stSQL As String
        Dim reader As SQLiteDataReader = Nothing
        Dim lngRtn As Integer = 0
        Dim lngNMAX As Integer
        Dim lngN As Integer

        ' As in LoadNodePoints, the ByRef array is reset first, so early returns hand back only
        ' slot 0.
        ReDim OPN(0)

        lngNMAX = GetRecordNumber(Queries.SqlQueryText.OpeningTableName(), "")
        If lngNMAX < 1 Then Return 0
        ReDim OPN(lngNMAX)
        For lngN = 1 To lngNMAX
            OPN(lngN) = New FileFormat.WWKHAIxStructure
        Next

        ' strSQL runs exactly as given, so a caller's query must return no more rows than the
        ' table holds, and its columns must carry the names matched below for those fields to be
        ' filled.
        stSQL = strSQL
        Try
            _command.CommandText = stSQL
            reader = _command.ExecuteReader()
            lngN = 1
            Do
                reader.Read()
                If Not reader.HasRows Then Exit Do

                For i = 0 To reader.FieldCount - 1
                    ' A NULL column leaves the field as the new WWKHAIxStructure had it, and
                    ' columns with unmatched names are ignored.
                    If reader.IsDBNull(i) Then Continue For
                    Select Case reader.GetName(i)
                        Case Queries.SqlQueryText.GidColumn()
                            OPN(lngN).GID = CType(reader.Item(Queries.SqlQueryText.GidColumn()), Integer)
                        Case Queries.SqlQueryText.WallIdColumn()
                            OPN(lngN).WallID = CType(reader.Item(Queries.SqlQueryText.WallIdColumn()), Integer)
                        Case Queries.SqlQueryText.FugoColumn()
                            OPN(lngN).Fugo = CType(reader.Item(Queries.SqlQueryText.FugoColumn()), String)
                        Case Queries.SqlQueryText.CategoryColumn()
                            OPN(lngN).SYU = CType(reader.Item(Queries.SqlQueryText.CategoryColumn()), String)
                        Case Queries.SqlQueryText.TypeCodeColumn()
                            OPN(lngN).KTYP = CType(reader.Item(Queries.SqlQueryText.TypeCodeColumn()), Integer)
                        Case Queries.SqlQueryText.LowerLeftXColumn()
                            OPN(lngN).XLL = CType(reader.Item(Queries.SqlQueryText.LowerLeftXColumn()), Double)
                        Case Queries.SqlQueryText.LowerLeftYColumn()
                            OPN(lngN).YLL = CType(reader.Item(Queries.SqlQueryText.LowerLeftYColumn()), Double)
                        Case Queries.SqlQueryText.XLabelColumn()
                            OPN(lngN).XIT = CType(reader.Item(Queries.SqlQueryText.XLabelColumn()), String)
                        Case Queries.SqlQueryText.YLabelColumn()
                            OPN(lngN).YIT = CType(reader.Item(Queries.SqlQueryText.YLabelColumn()), String)
                        Case Queries.SqlQueryText.WidthColumn()
                            OPN(lngN).WWW = CType(reader.Item(Queries.SqlQueryText.WidthColumn()), Double)
                        Case Queries.SqlQueryText.HeightColumn()
                            OPN(lngN).HHH = CType(reader.Item(Queries.SqlQueryText.HeightColumn()), Double)
                        Case Queries.SqlQueryText.GuidColumn()
                            OPN(lngN).GUID = CType(reader.Item(Queries.SqlQueryText.GuidColumn()), String)
                        Case Queries.SqlQueryText.OpenTTekNumColumn()
                            OPN(lngN).OpenTTEK.NUM = CType(reader.Item(Queries.SqlQueryText.OpenTTekNumColumn()), Integer)
                        Case Queries.SqlQueryText.OpenTTekKeiColumn()
                            OPN(lngN).OpenTTEK.KEI = CType(reader.Item(Queries.SqlQueryText.OpenTTekKeiColumn()), String)
                        Case Queries.SqlQueryText.OpenTTekLengthColumn()
                            OPN(lngN).OpenTTEK.Length = CType(reader.Item(Queries.SqlQueryText.OpenTTekLengthColumn()), Double)
                        Case Queries.SqlQueryText.OpenYTekNumColumn()
                            OPN(lngN).OpenYTEK.NUM = CType(reader.Item(Queries.SqlQueryText.OpenYTekNumColumn()), Integer)
                        Case Queries.SqlQueryText.OpenYTekKeiColumn()
                            OPN(lngN).OpenYTEK.KEI = CType(reader.Item(Queries.SqlQueryText.OpenYTekKeiColumn()), String)
                        Case Queries.SqlQueryText.OpenYTekLengthColumn()
                            OPN(lngN).OpenYTEK.Length = CType(reader.Item(Queries.SqlQueryText.OpenYTekLengthColumn()), Double)
                        Case Queries.SqlQueryText.OpenNTekNumColumn()
                            OPN(lngN).OpenNTEK.NUM = CType(reader.Item(Queries.SqlQueryText.OpenNTekNumColumn()), Integer)
                        Case Queries.SqlQueryText.OpenNTekKeiColumn()
                            OPN(lngN).OpenNTEK.KEI = CType(reader.Item(Queries.SqlQueryText.OpenNTekKeiColumn()), String)
                        Case Queries.SqlQueryText.OpenNTekLengthColumn()
                            OPN(lngN).OpenNTEK.Length = CType(reader.Item(Queries.SqlQueryText.OpenNTekLengthColumn()), Double)
                    End Select
                Next
                lngN += 1
            Loop

            ' lngN is one past the last filled slot, so Preserve keeps slots 1..lngN-1 with their
            ' rows and drops the unused tail.
            ReDim Preserve OPN(lngN - 1)
            reader.Close()
            If lngN < 2 Then lngRtn = &H2710
        Catch ex1 As SQLiteException
            lngRtn = ex1.ErrorCode
            ' On any exception the partly filled array is discarded, unlike in LoadNodePoints,
            ' which keeps whatever it had already copied.
            ReDim OPN(0)
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            lngRtn = &H2710
            ReDim OPN(0)
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        Return lngRtn
    End Function

    ''' <summary>
    ''' Builds the opening table in the same column order as the INSERT in SaveRecords. Like the
    ''' other Create functions, it deletes all rows when ExecuteNonQuery reports a negative count,
    ''' and it returns False only when an exception occurs.
    ''' </summary>
    Private Function CreateRecordTable() As Boolean
        Dim stSQL As String
        Dim bolRtn As Boolean = True
        Dim intRet As Integer

        stSQL = Queries.SqlQueryText.CreateOpeningTable()
        stSQL &= Queries.SqlQueryText.OpeningGidDef()
        stSQL &= Queries.SqlQueryText.OpeningWallIdDef()
        stSQL &= Queries.SqlQueryText.OpeningFugoDef()
        stSQL &= Queries.SqlQueryText.OpeningCategoryDef()
        stSQL &= Queries.SqlQueryText.OpeningTypeCodeDef()
        stSQL &= Queries.SqlQueryText.OpeningLowerLeftXDef()
        stSQL &= Queries.SqlQueryText.OpeningLowerLeftYDef()
        stSQL &= Queries.SqlQueryText.OpeningXLabelDef()
        stSQL &= Queries.SqlQueryText.OpeningYLabelDef()
        stSQL &= Queries.SqlQueryText.OpeningWidthDef()
        stSQL &= Queries.SqlQueryText.OpeningHeightDef()
        ' The same GuidColumnDef fragment is used by CreateTables2, so changing it alters both
        ' tables.
        stSQL &= Queries.SqlQueryText.GuidColumnDef()
        stSQL &= Queries.SqlQueryText.OpenTTekNumDef()
        stSQL &= Queries.SqlQueryText.OpenTTekKeiDef()
        stSQL &= Queries.SqlQueryText.OpenTTekLengthDef()
        stSQL &= Queries.SqlQueryText.OpenYTekNumDef()
        stSQL &= Queries.SqlQueryText.OpenYTekKeiDef()
        stSQL &= Queries.SqlQueryText.OpenYTekLengthDef()
        stSQL &= Queries.SqlQueryText.OpenNTekNumDef()
        stSQL &= Queries.SqlQueryText.OpenNTekKeiDef()
        stSQL &= Queries.SqlQueryText.OpenNTekLengthDef()

        Try
            _command.CommandText = stSQL
            intRet = _command.ExecuteNonQuery()
            If intRet < 0 Then
                DeleteFrom(Queries.SqlQueryText.OpeningTableName())
            End If
        Catch ex As Exception
            bolRtn = False
        End Try
        Return bolRtn
    End Function

End Class
