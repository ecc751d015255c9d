' Reads and writes node, vertical plane, horizontal plane and KTSPTL tables through the shared
' _command. Arrays are 1-based, and slot 0 is not treated as data. Each method opens the
' connection at the start and closes it at the end when AutoAccess is set, so with AutoAccess off
' the caller must already have it open. Readers size their array from GetRecordNumber before
' querying and then fill rows by column name. Writers first prepare or clear the target table,
' then insert one parameterized row per element, and call UpdateJobInfo and
' WritePolygonAndDetailArrays(True) only when every insert succeeded. Integer results are 0 on
' success and otherwise nonzero, usually 10000 or a SQLiteException's ErrorCode, and most failure
' paths also set _succeeded to False.
Partial Public Class DB

    ''' <summary>
    ''' Fills records from tableName, optionally filtered, putting the n-th row read at records(n)
    ''' and never writing records(0). whereClause is concatenated straight after the table name, so
    ''' it must carry its own leading space and keyword. Returns 0 when nothing matches (records
    ''' becomes a one-slot array), 10000 when a positive count produced no row or a non-SQLite
    ''' exception occurred, or the SQLite error code.
    ''' </summary>
    Private Function LoadNodeRecords(tableName As String, ByRef records() As FileFormat.KEINODExStructure, Optional whereClause As String = "") As Integer
        Dim reader As SQLite.SQLiteDataReader = Nothing
        Dim sql As String
        Dim result As Integer = 0
        Dim index As Integer
        Dim count As Integer = 0

        If AutoAccess Then
            Open()
        End If

        ' The count and the SELECT use the same filter, so the array size matches the rows the
        ' query should return.
        If whereClause = "" Then
            count = GetRecordNumber(tableName, "")
            sql = Queries.SqlQueryText.SelectAllFrom() & tableName
        Else
            count = GetRecordNumber(tableName, whereClause)
            sql = Queries.SqlQueryText.SelectAllFrom() & tableName & whereClause
        End If

        ' No matching rows is a success: the caller gets 0 and a single unused slot, not an error
        ' code.
        If count < 1 Then
            If AutoAccess Then Close()
            ReDim records(0) : Return 0
        End If

        ' The array comes from the count taken before the query. For example, a count of 3 gives
        ' records(0..3) with slots 1 to 3 pre-created, and rows fill them in the order the reader
        ' returns them.
        ReDim records(count)
        For index = 1 To count
            records(index) = New FileFormat.KEINODExStructure
        Next

        Try

            _command.CommandText = sql
            reader = _command.ExecuteReader

            ' count is reused as the 1-based write position. After n rows it holds n + 1, which is
            ' why a value below 2 later means no row was filled.
            count = 1
            Do While True

                reader.Read()
                If reader.HasRows = False Then
                    Exit Do
                End If

                For index = 0 To reader.FieldCount - 1

                    ' NULL columns are skipped, so that field keeps the value it had when the slot
                    ' was created.
                    If reader.IsDBNull(index) = False Then

                        ' The node table maps only ID, VID1, VID2, HID and the three positions.
                        ' Any other table name also maps the GroupId column into GroupID.
                        If tableName = Queries.SqlQueryText.KeiNodeTable() Then
                            Select Case reader.GetName(index)
                                Case Queries.SqlQueryText.ColId()
                                    records(count).ID = reader.Item(Queries.SqlQueryText.ColId())
                                Case Queries.SqlQueryText.ColVid1()
                                    records(count).VID1 = reader.Item(Queries.SqlQueryText.ColVid1())
                                Case Queries.SqlQueryText.ColVid2()
                                    records(count).VID2 = reader.Item(Queries.SqlQueryText.ColVid2())
                                Case Queries.SqlQueryText.ColHid()
                                    records(count).HID = reader.Item(Queries.SqlQueryText.ColHid())
                                Case Queries.SqlQueryText.ColPosiX()
                                    ' Val turns the stored value into a number, so text without a
                                    ' leading number becomes 0 instead of raising an exception.
                                    records(count).PosiX = Val(reader.Item(Queries.SqlQueryText.ColPosiX()))
                                Case Queries.SqlQueryText.ColPosiY()
                                    records(count).PosiY = Val(reader.Item(Queries.SqlQueryText.ColPosiY()))
                                Case Queries.SqlQueryText.ColPosiZ()
                                    records(count).PosiZ = Val(reader.Item(Queries.SqlQueryText.ColPosiZ()))
                            End Select
                        Else
                            Select Case reader.GetName(index)
                                Case Queries.SqlQueryText.ColId()
                                    records(count).ID = reader.Item(Queries.SqlQueryText.ColId())
                                Case Queries.SqlQueryText.ColVid1()
                                    records(count).VID1 = reader.Item(Queries.SqlQueryText.ColVid1())
                                Case Queries.SqlQueryText.ColVid2()
                                    records(count).VID2 = reader.Item(Queries.SqlQueryText.ColVid2())
                                Case Queries.SqlQueryText.ColHid()
                                    records(count).HID = reader.Item(Queries.SqlQueryText.ColHid())
                                Case Queries.SqlQueryText.ColPosiX()
                                    records(count).PosiX = Val(reader.Item(Queries.SqlQueryText.ColPosiX()))
                                Case Queries.SqlQueryText.ColPosiY()
                                    records(count).PosiY = Val(reader.Item(Queries.SqlQueryText.ColPosiY()))
                                Case Queries.SqlQueryText.ColPosiZ()
                                    records(count).PosiZ = Val(reader.Item(Queries.SqlQueryText.ColPosiZ()))
                                Case Queries.SqlQueryText.ColGroupId()
                                    records(count).GroupID = reader.Item(Queries.SqlQueryText.ColGroupId())
                            End Select
                        End If

                    End If
                Next

                count = count + 1
            Loop
            ' This path returns the general failure code but leaves _succeeded unchanged, unlike
            ' the catch blocks below.
            If count < 2 Then result = 10000
            reader.Close()
        Catch sqlEx As SQLite.SQLiteException
            ' SQLite failures return the library's error code. Any other exception keeps its
            ' message in _lastErrorMessage and returns 10000.
            result = sqlEx.ErrorCode : _succeeded = False
        Catch ex As Exception
            _lastErrorMessage = ex.Message : result = 10000 : _succeeded = False
        Finally
            ' Releases the reader when an exception skipped the Close inside the Try.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        ' Closes only under AutoAccess, pairing with the Open at the top, so the early return
        ' above closes the same way.
        If AutoAccess Then Close()
        Return result
    End Function

    ''' <summary>
    ''' Replaces the vertical plane table's rows with wdata(1) to wdata(UBound) and ignores
    ''' wdata(0). For example, a three-element array (UBound 2) writes two rows. Returns 0 on
    ''' success, 10000 when a row reports no change or a non-SQLite exception occurs, or the SQLite
    ''' error code.
    ''' </summary>
    Public Function WriteVerticalPlane(wdata() As FileFormat.VerticalPlanexStructure) As Integer
        Dim sql As String
        Dim result As Integer = 0
        Dim index As Integer

        If AutoAccess Then Open()

        ' The table is created or emptied before the empty-input check, so passing Nothing or a
        ' one-slot array still leaves the table empty and returns 0. The Boolean result of the
        ' clear is not checked.
        ClearVerticalPlaneTable()

        If wdata Is Nothing OrElse UBound(wdata) < 1 Then
            If AutoAccess Then Close()
            Return result
        End If

        ' The INSERT text is built once, before the loop. The column fragments and the value
        ' fragments must stay in the same order, because SQL pairs the VALUES list with the column
        ' list by position.
        sql = Queries.SqlQueryText.InsertVerticalPlaneHead()
        sql &= Queries.SqlQueryText.InsertVidColumn()
        sql &= Queries.SqlQueryText.InsertSyuColumn()
        sql &= Queries.SqlQueryText.InsertTnoColumn()
        sql &= Queries.SqlQueryText.InsertTnameColumn()
        sql &= Queries.SqlQueryText.InsertKai1Column()
        sql &= Queries.SqlQueryText.InsertKai2ColumnEnd()
        sql &= Queries.SqlQueryText.ValuesOpen()
        sql &= Queries.SqlQueryText.InsertVidValue()
        sql &= Queries.SqlQueryText.InsertSyuValue()
        sql &= Queries.SqlQueryText.InsertTnoValue()
        sql &= Queries.SqlQueryText.InsertTnameValue()
        sql &= Queries.SqlQueryText.InsertKai1Value()
        sql &= Queries.SqlQueryText.InsertKai2ValueEnd()


        Try
            ' The loop stops at the first row that fails, so its code is the value after the loop.
            For index = 1 To UBound(wdata)
                ' The same command object is reused for every row, so clearing first leaves only
                ' this row's six values bound.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.ParamVid(), System.Data.DbType.Int32).Value = wdata(index).VID
                _command.Parameters.Add(Queries.SqlQueryText.ParamSyu(), System.Data.DbType.Int16).Value = wdata(index).Syu
                _command.Parameters.Add(Queries.SqlQueryText.ParamTno(), System.Data.DbType.Int32).Value = wdata(index).Tno
                _command.Parameters.Add(Queries.SqlQueryText.ParamTname(), System.Data.DbType.String).Value = wdata(index).Tname
                _command.Parameters.Add(Queries.SqlQueryText.ParamKai1(), System.Data.DbType.Int32).Value = wdata(index).Kai1
                _command.Parameters.Add(Queries.SqlQueryText.ParamKai2(), System.Data.DbType.Int32).Value = wdata(index).Kai2

                _command.CommandText = sql
                ' ExecuteNonQuery returns the number of rows changed. One or more becomes 0
                ' (success), and zero or a negative value becomes 10000.
                result = _command.ExecuteNonQuery()
                If result > 0 Then
                    result = 0
                Else
                    result = 10000
                End If
                If result <> 0 Then Exit For
            Next
        Catch sqlEx As SQLite.SQLiteException
            result = sqlEx.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message : result = 10000
        End Try

        ' Rows inserted before the failing one are not removed here, so a failed call can leave
        ' the table partly filled.
        If result <> 0 Then
            _succeeded = False
        End If

        ' The connection is closed before the follow-up calls. Those calls run only after a full
        ' successful write, and the empty-input path returns earlier, so it never reaches them.
        If AutoAccess Then Close()
        If result = 0 Then
            UpdateJobInfo()
            WritePolygonAndDetailArrays(True)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Reads the vertical plane table into rdata(1..n). rdata is reset to one slot first, so the
    ''' caller always gets an array, even on the early empty return. whereinfo is appended to the
    ''' SELECT as is and also passed to GetRecordNumber, so it must be a complete clause fragment
    ''' that both accept. Returns 0 for no rows or success, 10000 if a positive count produced no
    ''' row or a non-SQLite exception occurred, or the SQLite error code.
    ''' </summary>
    Public Function ReadVerticalPlane(ByRef rdata() As FileFormat.VerticalPlanexStructure, Optional whereinfo As String = "") As Integer
        Dim sql As String
        Dim result As Integer = 0
        Dim reader As System.Data.SQLite.SQLiteDataReader = Nothing
        Dim index As Integer
        Dim count As Integer

        ReDim rdata(0)

        If AutoAccess Then Open()

        sql = Queries.SqlQueryText.SelectVerticalPlane()
        If whereinfo = "" Then
            count = GetRecordNumber(Queries.SqlQueryText.VerticalPlaneTable(), "")
        Else
            count = GetRecordNumber(Queries.SqlQueryText.VerticalPlaneTable(), whereinfo)
            sql &= whereinfo
        End If

        If count < 1 Then
            If AutoAccess Then Close()
            Return 0
        End If

        ' Slots 1 to count receive fresh structures. rdata(0) is left as ReDim made it.
        ReDim rdata(count)
        For index = 1 To count
            rdata(index) = New FileFormat.VerticalPlanexStructure
        Next

        Try
            _command.CommandText = sql
            reader = _command.ExecuteReader()

            ' count becomes the write position, and ends one past the last filled slot.
            count = 1
            Do While True
                reader.Read()
                If reader.HasRows Then
                    For index = 0 To reader.FieldCount - 1
                        If Not reader.IsDBNull(index) Then
                            ' Columns are matched by name, so their order in the SELECT does not
                            ' matter and columns not listed here are ignored.
                            Select Case reader.GetName(index)
                                Case Queries.SqlQueryText.ColVid()
                                    rdata(count).VID = reader.Item(Queries.SqlQueryText.ColVid())
                                Case Queries.SqlQueryText.ColSyu()
                                    rdata(count).Syu = reader.Item(Queries.SqlQueryText.ColSyu())
                                Case Queries.SqlQueryText.ColTno()
                                    rdata(count).Tno = reader.Item(Queries.SqlQueryText.ColTno())
                                Case Queries.SqlQueryText.ColTname()
                                    rdata(count).Tname = reader.Item(Queries.SqlQueryText.ColTname())
                                Case Queries.SqlQueryText.ColKai1()
                                    rdata(count).Kai1 = reader.Item(Queries.SqlQueryText.ColKai1())
                                Case Queries.SqlQueryText.ColKai2()
                                    rdata(count).Kai2 = reader.Item(Queries.SqlQueryText.ColKai2())
                            End Select
                        End If
                    Next
                Else
                    Exit Do
                End If

                count += 1
            Loop
            ' A positive pre-count with no row read is reported as 10000, without touching
            ' _succeeded.
            If count < 2 Then result = 10000
            reader.Close()

        Catch sqlEx As SQLite.SQLiteException
            result = sqlEx.ErrorCode : _succeeded = False
        Catch ex As Exception
            _lastErrorMessage = ex.Message : result = 10000 : _succeeded = False
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        If AutoAccess Then Close()
        Return result
    End Function

    ''' <summary>
    ''' Runs the vertical plane DDL assembled from its head and column fragments. When
    ''' ExecuteNonQuery reports a negative count, the existing rows are removed through DeleteFrom.
    ''' Any exception, from the DDL or the delete, makes it return False, and otherwise it returns
    ''' True.
    ''' </summary>
    Private Function ClearVerticalPlaneTable() As Boolean
        Dim sql As String

        ClearVerticalPlaneTable = True

        sql = Queries.SqlQueryText.VerticalPlaneDdlHead()
        sql &= Queries.SqlQueryText.DdlVidColumn()
        sql &= Queries.SqlQueryText.DdlSyuColumn()
        sql &= Queries.SqlQueryText.DdlTnoColumn()
        sql &= Queries.SqlQueryText.DdlTnameColumn()
        sql &= Queries.SqlQueryText.DdlKai1Column()
        sql &= Queries.SqlQueryText.DdlKai2ColumnEnd()

        Try
            _command.CommandText = sql
            If _command.ExecuteNonQuery() < 0 Then
                DeleteFrom(Queries.SqlQueryText.VerticalPlaneTable())
            End If
        Catch ex As Exception
            ClearVerticalPlaneTable = False
        End Try
    End Function

    ''' <summary>
    ''' Follows the same flow as WriteVerticalPlane for the horizontal plane table, with HID, Syu,
    ''' Zno, Zname and ConnectHID as the five columns. Here _succeeded is cleared inside the loop
    ''' and in each catch, rather than once after the loop.
    ''' </summary>
    Public Function WriteHorizontalPlane(wdata() As FileFormat.HorizontalPlanexStructure) As Integer
        Dim sql As String
        Dim result As Integer = 0
        Dim index As Integer

        If AutoAccess Then Open()

        ClearHorizontalPlaneTable()

        ' As in the vertical writer, the table has already been cleared when empty input returns
        ' 0, and no follow-up calls run.
        If wdata Is Nothing OrElse UBound(wdata) < 1 Then
            If AutoAccess Then Close()
            Return result
        End If

        sql = Queries.SqlQueryText.InsertHorizontalPlaneHead()
        sql &= Queries.SqlQueryText.InsertHidColumn()
        sql &= Queries.SqlQueryText.InsertSyuColumn()
        sql &= Queries.SqlQueryText.InsertZnoColumn()
        sql &= Queries.SqlQueryText.InsertZnameColumn()
        sql &= Queries.SqlQueryText.InsertConnectHidColumnEnd()
        sql &= Queries.SqlQueryText.ValuesOpen()
        sql &= Queries.SqlQueryText.InsertHidValue()
        sql &= Queries.SqlQueryText.InsertSyuValue()
        sql &= Queries.SqlQueryText.InsertZnoValue()
        sql &= Queries.SqlQueryText.InsertZnameValue()
        sql &= Queries.SqlQueryText.InsertConnectHidValueEnd()

        Try
            For index = 1 To UBound(wdata)
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.ParamHid(), System.Data.DbType.Int32).Value = wdata(index).HID
                _command.Parameters.Add(Queries.SqlQueryText.ParamSyu(), System.Data.DbType.Int16).Value = wdata(index).Syu
                _command.Parameters.Add(Queries.SqlQueryText.ParamZno(), System.Data.DbType.Int32).Value = wdata(index).Zno
                _command.Parameters.Add(Queries.SqlQueryText.ParamZname(), System.Data.DbType.String).Value = wdata(index).Zname
                _command.Parameters.Add(Queries.SqlQueryText.ParamConnectHid(), System.Data.DbType.Int32).Value = wdata(index).ConnectHID

                _command.CommandText = sql
                ' A positive affected-row count means success. Zero or a negative count sets 10000
                ' and stops at this row, keeping any rows inserted before it.
                result = _command.ExecuteNonQuery()
                If result > 0 Then
                    result = 0
                Else
                    _succeeded = False
                    result = 10000
                End If
                If result <> 0 Then Exit For
            Next
        Catch sqlEx As SQLite.SQLiteException
            result = sqlEx.ErrorCode : _succeeded = False
        Catch ex As Exception
            _lastErrorMessage = ex.Message : result = 10000 : _succeeded = False
        End Try

        If AutoAccess Then Close()
        ' UpdateJobInfo and WritePolygonAndDetailArrays(True) run after the connection closes, and
        ' only when every row was inserted.
        If result = 0 Then
            UpdateJobInfo()
            WritePolygonAndDetailArrays(True)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Follows the same flow as ReadVerticalPlane for the horizontal plane table. The one
    ''' difference is that slot 0 also receives a fresh structure.
    ''' </summary>
    Public Function ReadHorizontalPlane(ByRef rdata() As FileFormat.HorizontalPlanexStructure, Optional whereinfo As String = "") As Integer
        Dim sql As String
        Dim result As Integer = 0
        Dim reader As System.Data.SQLite.SQLiteDataReader = Nothing
        Dim index As Integer
        Dim count As Integer

        ReDim rdata(0)

        If AutoAccess Then Open()

        sql = Queries.SqlQueryText.SelectHorizontalPlane()
        If whereinfo = "" Then
            count = GetRecordNumber(Queries.SqlQueryText.HorizontalPlaneTable(), "")
        Else
            count = GetRecordNumber(Queries.SqlQueryText.HorizontalPlaneTable(), whereinfo)
            sql &= whereinfo
        End If

        If count < 1 Then
            If AutoAccess Then Close()
            Return 0
        End If

        ReDim rdata(count)
        ' The loop starts at 0, so rdata(0) is initialized too, unlike the vertical reader, which
        ' starts at 1.
        For index = 0 To count
            rdata(index) = New FileFormat.HorizontalPlanexStructure
        Next

        Try
            _command.CommandText = sql
            reader = _command.ExecuteReader()

            ' After n rows, count is n + 1, so the check below tells whether any row was filled.
            count = 1
            Do While True
                reader.Read()
                If reader.HasRows Then
                    For index = 0 To reader.FieldCount - 1
                        If Not reader.IsDBNull(index) Then
                            ' Matching by column name keeps the mapping independent of the
                            ' SELECT's column order. NULL values are skipped one step earlier.
                            Select Case reader.GetName(index)
                                Case Queries.SqlQueryText.ColHid()
                                    rdata(count).HID = reader.Item(Queries.SqlQueryText.ColHid())
                                Case Queries.SqlQueryText.ColSyu()
                                    rdata(count).Syu = reader.Item(Queries.SqlQueryText.ColSyu())
                                Case Queries.SqlQueryText.ColZno()
                                    rdata(count).Zno = reader.Item(Queries.SqlQueryText.ColZno())
                                Case Queries.SqlQueryText.ColZname()
                                    rdata(count).Zname = reader.Item(Queries.SqlQueryText.ColZname())
                                Case Queries.SqlQueryText.ColConnectHid()
                                    rdata(count).ConnectHID = reader.Item(Queries.SqlQueryText.ColConnectHid())
                            End Select
                        End If
                    Next
                Else
                    Exit Do
                End If

                count += 1
            Loop
            ' Returns 10000 when the pre-count was positive but the reader filled nothing.
            If count < 2 Then result = 10000
            reader.Close()

        Catch sqlEx As SQLite.SQLiteException
            result = sqlEx.ErrorCode : _succeeded = False
        Catch ex As Exception
            _lastErrorMessage = ex.Message : result = 10000 : _succeeded = False
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        If AutoAccess Then Close()
        Return result
    End Function

    ''' <summary>
    ''' Runs the horizontal plane DDL and, on a negative result from ExecuteNonQuery, deletes the
    ''' existing rows. It returns False on any exception. WriteHorizontalPlane does not check this
    ''' value.
    ''' </summary>
    Private Function ClearHorizontalPlaneTable() As Boolean
        Dim sql As String

        ClearHorizontalPlaneTable = True

        sql = Queries.SqlQueryText.HorizontalPlaneDdlHead()
        sql &= Queries.SqlQueryText.DdlHidColumn()
        sql &= Queries.SqlQueryText.DdlSyuColumn()
        sql &= Queries.SqlQueryText.DdlZnoColumn()
        sql &= Queries.SqlQueryText.DdlZnameColumn()
        sql &= Queries.SqlQueryText.DdlConnectHidColumnEnd()

        Try
            _command.CommandText = sql
            If _command.ExecuteNonQuery() < 0 Then
                DeleteFrom(Queries.SqlQueryText.HorizontalPlaneTable())
            End If
        Catch ex As Exception
            ClearHorizontalPlaneTable = False
        End Try
    End Function

    ''' <summary>
    ''' Writes wdata(1) to wdata(UBound) into the KTSPTL table. Unlike the plane writers, a failed
    ''' PrepareKtsptlTable aborts with 10000 and sets _succeeded to False before any insert or
    ''' empty-input check.
    ''' </summary>
    Public Function WriteKTSPTL(wdata() As FileFormat.KTSPTLxStructure) As Integer
        Dim sql As String
        Dim result As Integer = 0
        Dim index As Integer

        If AutoAccess Then Open()

        If Not PrepareKtsptlTable() Then
            _succeeded = False
            If AutoAccess Then Close()
            Return 10000
        End If

        ' Empty input returns 0 only after preparation succeeded, and it skips the follow-up
        ' calls.
        If wdata Is Nothing OrElse UBound(wdata) < 1 Then
            If AutoAccess Then Close()
            Return result
        End If

        ' The INSERT fragments for eight columns are paired with eight value fragments in the same
        ' order, and the SQL is built once for all rows.
        sql = Queries.SqlQueryText.InsertKtsptlHead()
        sql &= Queries.SqlQueryText.InsertKtsptlIdColumn()
        sql &= Queries.SqlQueryText.InsertXyzColumn()
        sql &= Queries.SqlQueryText.InsertFrm1Column()
        sql &= Queries.SqlQueryText.InsertFrm2Column()
        sql &= Queries.SqlQueryText.InsertSxColumn()
        sql &= Queries.SqlQueryText.InsertSyColumn()
        sql &= Queries.SqlQueryText.InsertExColumn()
        sql &= Queries.SqlQueryText.InsertEyColumnEnd()
        sql &= Queries.SqlQueryText.ValuesOpen()
        sql &= Queries.SqlQueryText.InsertKtsptlIdValue()
        sql &= Queries.SqlQueryText.InsertXyzValue()
        sql &= Queries.SqlQueryText.InsertFrm1Value()
        sql &= Queries.SqlQueryText.InsertFrm2Value()
        sql &= Queries.SqlQueryText.InsertSxValue()
        sql &= Queries.SqlQueryText.InsertSyValue()
        sql &= Queries.SqlQueryText.InsertExValue()
        sql &= Queries.SqlQueryText.InsertEyValueEnd()

        Try

            For index = 1 To UBound(wdata)
                _command.Parameters.Clear()
                ' The ID column takes the array position, not a field of wdata. For example, a
                ' three-row write stores IDs 1, 2 and 3 whatever the input holds.
                _command.Parameters.Add(Queries.SqlQueryText.ParamKtsptlId(), System.Data.DbType.Int32).Value = index
                _command.Parameters.Add(Queries.SqlQueryText.ParamXyz(), System.Data.DbType.Int32).Value = wdata(index).XYZ
                _command.Parameters.Add(Queries.SqlQueryText.ParamFrm1(), System.Data.DbType.Int32).Value = wdata(index).Frm1
                _command.Parameters.Add(Queries.SqlQueryText.ParamFrm2(), System.Data.DbType.Int32).Value = wdata(index).Frm2
                ' The four coordinates SX, SY, EX and EY are bound as Double. The frame and axis
                ' fields are bound as Int32.
                _command.Parameters.Add(Queries.SqlQueryText.ParamSx(), System.Data.DbType.Double).Value = wdata(index).SX
                _command.Parameters.Add(Queries.SqlQueryText.ParamSy(), System.Data.DbType.Double).Value = wdata(index).SY
                _command.Parameters.Add(Queries.SqlQueryText.ParamEx(), System.Data.DbType.Double).Value = wdata(index).EX
                _command.Parameters.Add(Queries.SqlQueryText.ParamEy(), System.Data.DbType.Double).Value = wdata(index).EY

                _command.CommandText = sql
                result = _command.ExecuteNonQuery()
                ' Only a zero count is turned into 10000. A negative count is kept as is: it still
                ' ends the loop because it is nonzero, and it is returned, so -1 comes back as -1.
                If result > 0 Then
                    result = 0
                ElseIf result = 0 Then
                    result = 10000
                End If
                If result <> 0 Then Exit For
            Next
        Catch sqlEx As SQLite.SQLiteException
            result = sqlEx.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message : result = 10000
        End Try

        ' _succeeded is cleared once here for any nonzero result, whether from a row count or from
        ' either catch.
        If result <> 0 Then
            _succeeded = False
        End If

        ' The connection is closed first. The job info and polygon detail arrays are refreshed
        ' only after every row was written.
        If AutoAccess Then Close()
        If result = 0 Then
            UpdateJobInfo()
            WritePolygonAndDetailArrays(True)
        End If
        Return result
    End Function

End Class
