' Copies arrays of HYsteelxStructure and SHsteelxStructure records to and from SQLite tables, all
' through the shared _command object. The Tbl variants first point DBname at BasicTool.TableFile
' unless it already contains TableFileKeyword, while the plain variants use whatever DBname is
' current. Each write opens the connection when AutoAccess is True, prepares the target table,
' then inserts array elements 1 to UBound one parameterised row at a time, leaving element 0
' unused. Each read sizes the caller's array from GetRecordNumber and fills elements 1 to count by
' matching column names. The public methods return 0 on success, an SQLiteException error code or
' 10000 on failure, set _succeeded to False when they fail, and close the connection again when
' AutoAccess is True.
Imports System.Data.SQLite

Partial Public Class DB

#Region "DB作成"
    ''' <summary>
    ''' Builds the table-creation statement from the SqlQueryText fragments in a fixed order (head,
    ''' opening of the column list, then name and type for each of four columns) and runs it on the
    ''' already open _command; the caller must open the connection first, because this method does
    ''' not.
    ''' </summary>
    Private Function CreateTblHYsteel() As Boolean
        Dim SqlCmd As String
        Dim bRet As Boolean = True

        SqlCmd = Queries.SqlQueryText.CreateTblHYsteelHead()
        SqlCmd = SqlCmd & Queries.SqlQueryText.ColumnsOpen()
        SqlCmd = SqlCmd & Queries.SqlQueryText.TblHYsteelColumn1()
        SqlCmd = SqlCmd & Queries.SqlQueryText.TblHYsteelColumn1Type()
        SqlCmd = SqlCmd & Queries.SqlQueryText.TblHYsteelColumn2()
        SqlCmd = SqlCmd & Queries.SqlQueryText.TblHYsteelColumn2Type()
        SqlCmd = SqlCmd & Queries.SqlQueryText.TblHYsteelColumn3()
        SqlCmd = SqlCmd & Queries.SqlQueryText.TblHYsteelColumn3Type()
        SqlCmd = SqlCmd & Queries.SqlQueryText.TblHYsteelColumn4()
        SqlCmd = SqlCmd & Queries.SqlQueryText.TblHYsteelColumn4Type()
        Try
            _command.CommandText = SqlCmd
            ' A negative count from ExecuteNonQuery hands the CreateTblHYsteelFailed text to
            ' DeleteFrom; that path still returns True, so only an exception makes this method
            ' return False.
            If (_command.ExecuteNonQuery() < 0) Then
                DeleteFrom(Queries.SqlQueryText.CreateTblHYsteelFailed())
            End If
        Catch ex As Exception
            ' The exception is swallowed without recording a message, so the Boolean is the only
            ' failure signal.
            bRet = False
        End Try
        Return (bRet)
    End Function

    ''' <summary>
    ''' Replaces the rows of the HY table in the table file with TblHYsteeldata(1..UBound), giving
    ''' each row its array index as record number.
    ''' </summary>
    Public Function WriteTblHYsteel(ByVal TblHYsteeldata As FileFormat.HYsteelxStructure()) As Integer
        Dim i As Integer
        Dim bRet As Integer = 0
        Dim cs_command As String

        ' The table file is chosen here, before Open, so that Open connects to it; a DBname that
        ' already contains the keyword is kept as it is.
        If (DBname = "") Or (DBname.Contains(Queries.SqlQueryText.TableFileKeyword()) = False) Then
            DBname = BasicTool.TableFile
        End If


        If (AutoAccess = True) Then
            Open()
        End If
        ' Clearing runs before the Nothing and size checks, so passing Nothing or an array with
        ' only element 0 still empties the table and returns 0.
        ClearTblHYsteel()

        If (TblHYsteeldata Is Nothing) Then
            If (AutoAccess = True) Then
                Close()
            End If
            Return (bRet)
        End If
        ' UBound of 0 means only the unused slot 0 exists, which is exactly the shape
        ' ReadTblHYsteel hands back for an empty table, so such an array is treated as "no
        ' records".
        If (UBound(TblHYsteeldata) < 1) Then
            If (AutoAccess = True) Then
                Close()
            End If
            Return (bRet)
        End If
        ' The insert text is identical for every row, so it is assembled once outside the loop;
        ' only the head differs between the four writers, while InsertPart1 to InsertPart15 are
        ' shared.
        cs_command = Queries.SqlQueryText.InsertTblHYsteelHead()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart1()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart2()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart3()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart4()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart5()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart6()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart7()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart8()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart9()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart10()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart11()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart12()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart13()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart14()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart15()
        Try
            With _command.Parameters
                For i = 1 To UBound(TblHYsteeldata)
                    ' The same command object is reused for every row, so earlier parameters are
                    ' removed first; otherwise each pass would add a second set under the same
                    ' names.
                    _command.Parameters.Clear()
                    ' Record numbers follow array positions, for example element 3 is stored with
                    ' record number 3, and they are bound as Int16.
                    _command.Parameters.Add(Queries.SqlQueryText.ParamRecordNo(), DbType.Int16).Value = i
                    _command.Parameters.Add(Queries.SqlQueryText.ParamDesignation(), DbType.String).Value = TblHYsteeldata(i).Designation
                    _command.Parameters.Add(Queries.SqlQueryText.ParamHeight(), DbType.Double).Value = TblHYsteeldata(i).Height10
                    _command.Parameters.Add(Queries.SqlQueryText.ParamWidth(), DbType.Double).Value = TblHYsteeldata(i).Width9
                    _command.Parameters.Add(Queries.SqlQueryText.ParamWebThickness(), DbType.Double).Value = TblHYsteeldata(i).WebThickness
                    _command.Parameters.Add(Queries.SqlQueryText.ParamFlangeThickness(), DbType.Double).Value = TblHYsteeldata(i).FlangeThickness
                    _command.Parameters.Add(Queries.SqlQueryText.ParamRadius(), DbType.Double).Value = TblHYsteeldata(i).RootRadius
                    _command.CommandText = cs_command
                    ' bRet is overwritten on every pass, so after a normal loop it holds the
                    ' outcome of the last insert only.
                    bRet = _command.ExecuteNonQuery()
                    If (bRet > 0) Then
                        bRet = 0    ' insert成功なら1,0なら失敗
                    End If
                Next
            End With
        Catch ex As SQLiteException
            ' Any exception ends the loop at the failing row; rows inserted before it are left in
            ' the table by this method.
            bRet = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ' 10000 marks failures that are not SQLiteExceptions, and the message is kept in
            ' _lastErrorMessage for the caller.
            bRet = 10000
        End Try
        If (bRet <> 0) Then
            ' This method only lowers _succeeded; it never sets it back to True.
            _succeeded = False
        End If
        If (AutoAccess = True) Then
            Close()
        End If
        Return (bRet)
    End Function

    ''' <summary>
    ''' Loads every row of the HY table in the table file into TblHYsteeldata, using slots 1 to N
    ''' and leaving slot 0 as an empty placeholder.
    ''' </summary>
    Public Function ReadTblHYsteel(ByRef TblHYsteeldata As FileFormat.HYsteelxStructure()) As Integer
        Dim bRet As Integer = 0
        Dim i As Integer
        Dim count As Integer
        Dim cs_command As String
        Dim dr As SQLiteDataReader = Nothing   'データリーダー

        ' The caller's array is reset first, so every early return still gives back a one-slot
        ' array and never the previous contents.
        ReDim TblHYsteeldata(0)
        If (DBname = "") Or (DBname.Contains(Queries.SqlQueryText.TableFileKeyword()) = False) Then
            DBname = BasicTool.TableFile
        End If
        If (AutoAccess = True) Then
            Open()
        End If
        ' The row count sizes the array up front; an empty table returns 0 with only slot 0
        ' allocated, not an error.
        count = GetRecordNumber(Queries.SqlQueryText.TblHYsteelTableName(), "")   '行数
        If (count < 1) Then
            If (AutoAccess = True) Then
                Close()
            End If
            Return (0)
        End If
        ' With N rows the array is dimensioned 0 to N and slots 1 to N get fresh records, for
        ' example 3 rows give slots 1, 2 and 3.
        ReDim TblHYsteeldata(count)
        For i = 1 To count
            TblHYsteeldata(i) = New FileFormat.HYsteelxStructure
        Next
        cs_command = Queries.SqlQueryText.SelectTblHYsteel()
        Try
            _command.CommandText = cs_command
            ' The SELECT runs on the same _command; GetRecordNumber above was called before it, so
            ' its count comes from a separate query.
            dr = _command.ExecuteReader()
            ' count is reused as the 1-based slot index for the next row to fill.
            count = 1
            Do
                ' The return value of Read is ignored; the loop ends when HasRows reports False
                ' after a Read.
                dr.Read()
                If (dr.HasRows() = False) Then
                    Exit Do
                End If
                For i = 0 To dr.FieldCount - 1
                    If (dr.IsDBNull(i) = False) Then
                        ' Fields are matched by column name rather than position, so the SELECT's
                        ' column order does not matter, unknown columns fall to Case Else, and
                        ' NULL fields leave the record's default value.
                        Select Case dr.GetName(i)
                            Case Queries.SqlQueryText.ColumnDesignation()
                                TblHYsteeldata(count).Designation = CStr(dr.Item(Queries.SqlQueryText.ColumnDesignation()))
                            Case Queries.SqlQueryText.ColumnHeight()
                                TblHYsteeldata(count).Height10 = CDbl(dr.Item(Queries.SqlQueryText.ColumnHeight()))
                            Case Queries.SqlQueryText.ColumnWidth()
                                TblHYsteeldata(count).Width9 = CDbl(dr.Item(Queries.SqlQueryText.ColumnWidth()))
                            Case Queries.SqlQueryText.ColumnWebThickness()
                                TblHYsteeldata(count).WebThickness = CDbl(dr.Item(Queries.SqlQueryText.ColumnWebThickness()))
                            Case Queries.SqlQueryText.ColumnFlangeThickness()
                                TblHYsteeldata(count).FlangeThickness = CDbl(dr.Item(Queries.SqlQueryText.ColumnFlangeThickness()))
                            Case Queries.SqlQueryText.ColumnRadius()
                                TblHYsteeldata(count).RootRadius = CDbl(dr.Item(Queries.SqlQueryText.ColumnRadius()))
                            Case Else
                        End Select

                    End If
                Next
                ' If the table gains rows between the count and the SELECT, the index passes the
                ' array bound and the resulting exception is reported as 10000.
                count = count + 1
            Loop
            ' After 3 rows count is 4; a value of 1 means not one row was read although the
            ' earlier count was at least 1, which is treated as a failure.
            If (count < 2) Then
                bRet = 10000
            End If
            dr.Close()
        Catch ex As SQLiteException
            bRet = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            bRet = 10000
        Finally
            ' Closes the reader when an exception skipped the dr.Close above, so the connection is
            ' not left with an open reader when Close is called.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try
        If (bRet <> 0) Then
            _succeeded = False
        End If
        If (AutoAccess = True) Then
            Close()
        End If
        Return (bRet)
    End Function

    ''' <summary>
    ''' Same flow as WriteTblHYsteel but against the HY table of whatever database DBname currently
    ''' names, with no redirect to the table file.
    ''' </summary>
    Public Function WriteHYsteel(ByVal HYsteeldata As FileFormat.HYsteelxStructure()) As Integer
        Dim i As Integer
        Dim bRet As Integer = 0
        Dim cs_command As String

        If (AutoAccess = True) Then
            Open()
        End If
        ' As in WriteTblHYsteel, the table is emptied before the input is checked, so Nothing or a
        ' one-slot array clears it and returns 0.
        ClearHYsteel()

        If (HYsteeldata Is Nothing) Then
            If (AutoAccess = True) Then
                Close()
            End If
            Return (bRet)
        End If
        If (UBound(HYsteeldata) < 1) Then
            If (AutoAccess = True) Then
                Close()
            End If
            Return (bRet)
        End If
        cs_command = Queries.SqlQueryText.InsertHYsteelHead()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart1()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart2()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart3()

        cs_command = cs_command & Queries.SqlQueryText.InsertPart4()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart5()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart6()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart7()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart8()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart9()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart10()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart11()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart12()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart13()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart14()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart15()
        Try
            With _command.Parameters
                For i = 1 To UBound(HYsteeldata)
                    _command.Parameters.Clear()
                    _command.Parameters.Add(Queries.SqlQueryText.ParamRecordNo(), DbType.Int16).Value = i
                    _command.Parameters.Add(Queries.SqlQueryText.ParamDesignation(), DbType.String).Value = HYsteeldata(i).Designation
                    _command.Parameters.Add(Queries.SqlQueryText.ParamHeight(), DbType.Double).Value = HYsteeldata(i).Height10
                    _command.Parameters.Add(Queries.SqlQueryText.ParamWidth(), DbType.Double).Value = HYsteeldata(i).Width9
                    _command.Parameters.Add(Queries.SqlQueryText.ParamWebThickness(), DbType.Double).Value = HYsteeldata(i).WebThickness
                    _command.Parameters.Add(Queries.SqlQueryText.ParamFlangeThickness(), DbType.Double).Value = HYsteeldata(i).FlangeThickness
                    _command.Parameters.Add(Queries.SqlQueryText.ParamRadius(), DbType.Double).Value = HYsteeldata(i).RootRadius
                    _command.CommandText = cs_command
                    bRet = _command.ExecuteNonQuery()
                    If (bRet > 0) Then
                        bRet = 0    ' insert成功なら1,0なら失敗
                    End If
                Next
            End With
        Catch ex As SQLiteException
            bRet = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            bRet = 10000
        End Try
        If (bRet <> 0) Then
            _succeeded = False
        End If
        If (AutoAccess = True) Then
            Close()
        End If
        ' The follow-up updates run only after a successful write with at least one record and
        ' after the connection has been closed; the early returns above skip them.
        If (bRet = 0) Then
            UpdateJobInfo()
            WritePolygonAndDetailArrays(True)
        End If
        Return (bRet)
    End Function

    ''' <summary>
    ''' Same flow as ReadTblHYsteel but reads from the current DBname without redirecting to the
    ''' table file.
    ''' </summary>
    Public Function ReadHYsteel(ByRef HYsteeldata As FileFormat.HYsteelxStructure()) As Integer
        Dim bRet As Integer = 0
        Dim i As Integer
        Dim count As Integer
        Dim cs_command As String
        Dim dr As SQLiteDataReader = Nothing   'データリーダー

        ' Resetting the array first means an empty table or a failure never leaves stale records
        ' in the caller's array.
        ReDim HYsteeldata(0)
        If (AutoAccess = True) Then
            Open()
        End If
        count = GetRecordNumber(Queries.SqlQueryText.HYsteelTableName(), "")   '行数
        If (count < 1) Then
            If (AutoAccess = True) Then
                Close()
            End If
            Return (0)
        End If
        ReDim HYsteeldata(count)
        For i = 1 To count
            HYsteeldata(i) = New FileFormat.HYsteelxStructure
        Next
        cs_command = Queries.SqlQueryText.SelectHYsteel()
        Try
            _command.CommandText = cs_command
            dr = _command.ExecuteReader()
            count = 1
            Do
                dr.Read()
                If (dr.HasRows() = False) Then
                    Exit Do
                End If
                For i = 0 To dr.FieldCount - 1
                    If (dr.IsDBNull(i) = False) Then
                        Select Case dr.GetName(i)
                            Case Queries.SqlQueryText.ColumnDesignation()
                                HYsteeldata(count).Designation = CStr(dr.Item(Queries.SqlQueryText.ColumnDesignation()))
                            Case Queries.SqlQueryText.ColumnHeight()
                                HYsteeldata(count).Height10 = CDbl(dr.Item(Queries.SqlQueryText.ColumnHeight()))
                            Case Queries.SqlQueryText.ColumnWidth()
                                HYsteeldata(count).Width9 = CDbl(dr.Item(Queries.SqlQueryText.ColumnWidth()))
                            Case Queries.SqlQueryText.ColumnWebThickness()
                                HYsteeldata(count).WebThickness = CDbl(dr.Item(Queries.SqlQueryText.ColumnWebThickness()))
                            Case Queries.SqlQueryText.ColumnFlangeThickness()
                                HYsteeldata(count).FlangeThickness = CDbl(dr.Item(Queries.SqlQueryText.ColumnFlangeThickness()))
                            Case Queries.SqlQueryText.ColumnRadius()
                                HYsteeldata(count).RootRadius = CDbl(dr.Item(Queries.SqlQueryText.ColumnRadius()))
                            Case Else
                        End Select

                    End If
                Next
                count = count + 1
            Loop
            If (count < 2) Then
                bRet = 10000
            End If
            dr.Close()
        Catch ex As SQLiteException
            bRet = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            bRet = 10000
        Finally
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try
        If (bRet <> 0) Then
            _succeeded = False
        End If
        If (AutoAccess = True) Then
            Close()
        End If
        Return (bRet)
    End Function

    ''' <summary>
    ''' Runs the statement built from ClearTblHYsteelHead and the three key-column fragments; the
    ''' caller must have the connection open.
    ''' </summary>
    Private Function ClearTblHYsteel() As Boolean
        Dim SqlCmd As String
        Dim bRet As Boolean = True

        SqlCmd = Queries.SqlQueryText.ClearTblHYsteelHead()
        SqlCmd = SqlCmd & Queries.SqlQueryText.ColumnsOpen()
        SqlCmd = SqlCmd & Queries.SqlQueryText.KeyColumn1()
        SqlCmd = SqlCmd & Queries.SqlQueryText.KeyColumn1Type()
        SqlCmd = SqlCmd & Queries.SqlQueryText.KeyColumn2()
        SqlCmd = SqlCmd & Queries.SqlQueryText.KeyColumn2Type()
        SqlCmd = SqlCmd & Queries.SqlQueryText.KeyColumn3()
        SqlCmd = SqlCmd & Queries.SqlQueryText.KeyColumn3Tail()
        Try
            _command.CommandText = SqlCmd
            ' A negative count from ExecuteNonQuery triggers DeleteFrom on the table name as a
            ' second way to empty the table.
            If (_command.ExecuteNonQuery() < 0) Then
                DeleteFrom(Queries.SqlQueryText.TblHYsteelTableName())
            End If
        Catch ex As Exception
            ' Failures are swallowed; WriteTblHYsteel ignores this return value and goes on to
            ' insert.
            bRet = False
        End Try
        Return (bRet)
    End Function

    ''' <summary>
    ''' Same as ClearTblHYsteel but the statement starts with ClearHYsteelHead and the DeleteFrom
    ''' fallback targets the plain HY table.
    ''' </summary>
    Private Function ClearHYsteel() As Boolean
        Dim SqlCmd As String
        Dim bRet As Boolean = True

        SqlCmd = Queries.SqlQueryText.ClearHYsteelHead()
        SqlCmd = SqlCmd & Queries.SqlQueryText.ColumnsOpen()
        SqlCmd = SqlCmd & Queries.SqlQueryText.KeyColumn1()
        SqlCmd = SqlCmd & Queries.SqlQueryText.KeyColumn1Type()
        SqlCmd = SqlCmd & Queries.SqlQueryText.KeyColumn2()
        SqlCmd = SqlCmd & Queries.SqlQueryText.KeyColumn2Type()
        SqlCmd = SqlCmd & Queries.SqlQueryText.KeyColumn3()
        SqlCmd = SqlCmd & Queries.SqlQueryText.KeyColumn3Tail()
        Try
            _command.CommandText = SqlCmd
            If (_command.ExecuteNonQuery() < 0) Then
                DeleteFrom(Queries.SqlQueryText.HYsteelTableName())
            End If
        Catch ex As Exception
            bRet = False
        End Try
        Return (bRet)
    End Function

    ''' <summary>
    ''' Writes TblSHsteeldata(1..UBound) into the SH table of the table file, following the same
    ''' steps as WriteTblHYsteel.
    ''' </summary>
    Public Function WriteTblSHsteel(ByVal TblSHsteeldata As FileFormat.SHsteelxStructure()) As Integer
        Dim i As Integer
        Dim bRet As Integer = 0
        Dim cs_command As String

        If (DBname = "") Or (DBname.Contains(Queries.SqlQueryText.TableFileKeyword()) = False) Then
            DBname = BasicTool.TableFile
        End If


        If (AutoAccess = True) Then
            Open()
        End If
        ' Unlike the HY writers this calls InsertSettingsRow rather than a clear method, and it
        ' runs before the input checks, so it happens even when there is nothing to write.
        InsertSettingsRow()

        If (TblSHsteeldata Is Nothing) Then
            If (AutoAccess = True) Then
                Close()
            End If
            Return (bRet)
        End If
        If (UBound(TblSHsteeldata) < 1) Then
            If (AutoAccess = True) Then
                Close()
            End If
            Return (bRet)
        End If
        ' Only the head differs from the HY inserts; the shared parts and parameter names are
        ' reused, so SH fields go into the same column names.
        cs_command = Queries.SqlQueryText.InsertTblSHsteelHead()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart1()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart2()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart3()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart4()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart5()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart6()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart7()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart8()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart9()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart10()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart11()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart12()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart13()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart14()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart15()
        Try
            With _command.Parameters
                For i = 1 To UBound(TblSHsteeldata)
                    _command.Parameters.Clear()
                    _command.Parameters.Add(Queries.SqlQueryText.ParamRecordNo(), DbType.Int16).Value = i
                    _command.Parameters.Add(Queries.SqlQueryText.ParamDesignation(), DbType.String).Value = TblSHsteeldata(i).Designation
                    _command.Parameters.Add(Queries.SqlQueryText.ParamHeight(), DbType.Double).Value = TblSHsteeldata(i).Height13
                    _command.Parameters.Add(Queries.SqlQueryText.ParamWidth(), DbType.Double).Value = TblSHsteeldata(i).Width13
                    ' WallThickness is bound to the web-thickness parameter and CornerRadius to
                    ' the radius parameter; ReadTblSHsteel maps those columns back the same way.
                    _command.Parameters.Add(Queries.SqlQueryText.ParamWebThickness(), DbType.Double).Value = TblSHsteeldata(i).WallThickness
                    _command.Parameters.Add(Queries.SqlQueryText.ParamFlangeThickness(), DbType.Double).Value = TblSHsteeldata(i).FlangeThickness
                    _command.Parameters.Add(Queries.SqlQueryText.ParamRadius(), DbType.Double).Value = TblSHsteeldata(i).CornerRadius
                    _command.CommandText = cs_command
                    bRet = _command.ExecuteNonQuery()
                    If (bRet > 0) Then
                        bRet = 0    ' insert成功なら1,0なら失敗
                    End If
                Next
            End With
        Catch ex As SQLiteException
            bRet = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            bRet = 10000
        End Try
        If (bRet <> 0) Then
            _succeeded = False
        End If
        If (AutoAccess = True) Then
            Close()
        End If
        Return (bRet)
    End Function

    ''' <summary>
    ''' Reads the SH table of the table file into slots 1 to N of TblSHsteeldata, returning a
    ''' one-slot array when the table is empty.
    ''' </summary>
    Public Function ReadTblSHsteel(ByRef TblSHsteeldata As FileFormat.SHsteelxStructure()) As Integer
        Dim bRet As Integer = 0
        Dim i As Integer
        Dim count As Integer
        Dim cs_command As String
        Dim dr As SQLiteDataReader = Nothing   'データリーダー

        ReDim TblSHsteeldata(0)
        If (DBname = "") Or (DBname.Contains(Queries.SqlQueryText.TableFileKeyword()) = False) Then
            DBname = BasicTool.TableFile
        End If
        If (AutoAccess = True) Then
            Open()
        End If
        count = GetRecordNumber(Queries.SqlQueryText.TblSHsteelTableName(), "")   '行数
        If (count < 1) Then
            If (AutoAccess = True) Then
                Close()
            End If
            Return (0)
        End If
        ReDim TblSHsteeldata(count)
        For i = 1 To count
            TblSHsteeldata(i) = New FileFormat.SHsteelxStructure
        Next
        cs_command = Queries.SqlQueryText.SelectTblSHsteel()
        Try
            _command.CommandText = cs_command
            dr = _command.ExecuteReader()
            count = 1
            Do
                dr.Read()
                If (dr.HasRows() = False) Then
                    Exit Do
                End If
                For i = 0 To dr.FieldCount - 1
                    If (dr.IsDBNull(i) = False) Then
                        Select Case dr.GetName(i)
                            Case Queries.SqlQueryText.ColumnDesignation()
                                TblSHsteeldata(count).Designation = CStr(dr.Item(Queries.SqlQueryText.ColumnDesignation()))
                            Case Queries.SqlQueryText.ColumnHeight()
                                TblSHsteeldata(count).Height13 = CDbl(dr.Item(Queries.SqlQueryText.ColumnHeight()))
                            Case Queries.SqlQueryText.ColumnWidth()
                                TblSHsteeldata(count).Width13 = CDbl(dr.Item(Queries.SqlQueryText.ColumnWidth()))
                            Case Queries.SqlQueryText.ColumnWebThickness()
                                ' The web-thickness column fills WallThickness, and the radius
                                ' column below fills CornerRadius, mirroring the bindings in
                                ' WriteTblSHsteel.
                                TblSHsteeldata(count).WallThickness = CDbl(dr.Item(Queries.SqlQueryText.ColumnWebThickness()))
                            Case Queries.SqlQueryText.ColumnFlangeThickness()
                                TblSHsteeldata(count).FlangeThickness = CDbl(dr.Item(Queries.SqlQueryText.ColumnFlangeThickness()))
                            Case Queries.SqlQueryText.ColumnRadius()
                                TblSHsteeldata(count).CornerRadius = CDbl(dr.Item(Queries.SqlQueryText.ColumnRadius()))
                            Case Else
                        End Select

                    End If
                Next
                count = count + 1
            Loop
            If (count < 2) Then
                bRet = 10000
            End If
            dr.Close()
        Catch ex As SQLiteException
            bRet = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            bRet = 10000
        Finally
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try
        If (bRet <> 0) Then
            _succeeded = False
        End If
        If (AutoAccess = True) Then
            Close()
        End If
        Return (bRet)
    End Function

    ''' <summary>
    ''' Writes SHsteeldata into the SH table of the current DBname and, on success, triggers the
    ''' same follow-up updates as WriteHYsteel.
    ''' </summary>
    Public Function WriteSHsteel(ByVal SHsteeldata As FileFormat.SHsteelxStructure()) As Integer
        Dim i As Integer
        Dim bRet As Integer = 0
        Dim cs_command As String

        If (AutoAccess = True) Then
            Open()
        End If
        ' ReplaceSettingsRow runs before the input checks, so it happens even when SHsteeldata is
        ' Nothing or holds only slot 0.
        ReplaceSettingsRow()

        If (SHsteeldata Is Nothing) Then
            If (AutoAccess = True) Then
                Close()
            End If
            Return (bRet)
        End If
        If (UBound(SHsteeldata) < 1) Then
            If (AutoAccess = True) Then
                Close()
            End If
            Return (bRet)
        End If
        cs_command = Queries.SqlQueryText.InsertSHsteelHead()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart1()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart2()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart3()

        cs_command = cs_command & Queries.SqlQueryText.InsertPart4()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart5()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart6()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart7()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart8()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart9()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart10()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart11()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart12()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart13()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart14()
        cs_command = cs_command & Queries.SqlQueryText.InsertPart15()
        Try
            With _command.Parameters
                For i = 1 To UBound(SHsteeldata)
                    _command.Parameters.Clear()
                    _command.Parameters.Add(Queries.SqlQueryText.ParamRecordNo(), DbType.Int16).Value = i
                    _command.Parameters.Add(Queries.SqlQueryText.ParamDesignation(), DbType.String).Value = SHsteeldata(i).Designation
                    _command.Parameters.Add(Queries.SqlQueryText.ParamHeight(), DbType.Double).Value = SHsteeldata(i).Height13
                    _command.Parameters.Add(Queries.SqlQueryText.ParamWidth(), DbType.Double).Value = SHsteeldata(i).Width13
                    _command.Parameters.Add(Queries.SqlQueryText.ParamWebThickness(), DbType.Double).Value = SHsteeldata(i).WallThickness
                    _command.Parameters.Add(Queries.SqlQueryText.ParamFlangeThickness(), DbType.Double).Value = SHsteeldata(i).FlangeThickness
                    _command.Parameters.Add(Queries.SqlQueryText.ParamRadius(), DbType.Double).Value = SHsteeldata(i).CornerRadius
                    _command.CommandText = cs_command
                    bRet = _command.ExecuteNonQuery()
                    If (bRet > 0) Then
                        bRet = 0    ' insert成功なら1,0なら失敗
                    End If
                Next
            End With
        Catch ex As SQLiteException
            bRet = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            bRet = 10000
        End Try
        If (bRet <> 0) Then
            _succeeded = False
        End If
        If (AutoAccess = True) Then
            Close()
        End If
        ' As in WriteHYsteel, these calls run only after a successful write of at least one record
        ' and after the connection is closed.
        If (bRet = 0) Then
            UpdateJobInfo()
            WritePolygonAndDetailArrays(True)
        End If
        Return (bRet)
    End Function

#End Region

End Class
