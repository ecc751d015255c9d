' Saves and loads three record arrays in SQLite tables through the partial DB class's shared
' _command: the SCCSIGP records and two bar-record tables that use the same structure and column
' set. Each write resolves the database file, opens the connection when AutoAccess is set, makes
' sure the table exists, builds one INSERT from SqlQueryText fragments and runs it once per array
' element from index 1, with element 0 left unused. Each read sizes its ByRef array from
' GetRecordNumber, then fills elements 1 onward by matching column names. Every public method
' returns 0 on success or an error code, and clears _succeeded on failure.
Option Strict Off
Imports System.Data.SQLite
Imports SCLib4

Partial Public Class DB

    ''' <summary>
    ''' Write SCCSIGPdata to Table SCCSIGP
    ''' </summary>
    ''' <param name="SCCSIGPdata">SCCSIGPxStructure data</param>
    ''' <returns>0:success,10000:error,else:error code</returns>
    Public Function WriteTblSccSigP(ByVal SCCSIGPdata() As FileFormat.SCCSIGPxStructure) As Integer
        Dim returnValue As Integer = 0
        Dim sqlstring As String
        Dim i As Integer

        ' Any name that is empty or lacks the database extension is replaced by
        ' BasicTool.TableFile, so this table is always written to a file whose name has the
        ' expected extension.
        If DBname = "" Or DBname.Contains(SqlQueryText.DbFileExtension()) = False Then DBname = BasicTool.TableFile
        ' With AutoAccess each call opens and closes its own connection; without it the caller
        ' must have opened the connection already, because _command is used directly below.
        If AutoAccess Then Open()
        ' The table is created before the empty-input check, so even an empty or Nothing array
        ' leaves the table in place; its Boolean result is not checked.
        CreateSccSigTable()
        ' Element 0 is never written, so an array with UBound 0 counts as empty and returns 0
        ' without inserting anything.
        If SCCSIGPdata Is Nothing OrElse UBound(SCCSIGPdata) < 1 Then
            If AutoAccess Then Close()
            Return returnValue
        End If
        ' The statement text is built once outside the loop; each row changes only the bound
        ' parameter values.
        sqlstring = SqlQueryText.SccSigInsertSql01()
        sqlstring &= SqlQueryText.SccSigInsertSql02()
        sqlstring &= SqlQueryText.SccSigInsertSql03()
        sqlstring &= SqlQueryText.SccSigInsertSql04()
        sqlstring &= SqlQueryText.SccSigInsertSql05()
        sqlstring &= SqlQueryText.SccSigInsertSql06()
        sqlstring &= SqlQueryText.SccSigInsertSql07()
        sqlstring &= SqlQueryText.SccSigInsertSql08()
        sqlstring &= SqlQueryText.InsertSqlSharedPart()
        sqlstring &= SqlQueryText.SccSigInsertSql10()
        sqlstring &= SqlQueryText.SccSigInsertSql11()
        sqlstring &= SqlQueryText.SccSigInsertSql12()
        sqlstring &= SqlQueryText.SccSigInsertSql13()
        sqlstring &= SqlQueryText.SccSigInsertSql14()
        sqlstring &= SqlQueryText.SccSigInsertSql15()
        sqlstring &= SqlQueryText.SccSigInsertSql16()
        Try
            ' For an array with UBound 3, elements 1, 2 and 3 become three separate inserts; an
            ' exception stops the loop, and rows already inserted stay in the table.
            For i = 1 To UBound(SCCSIGPdata)
                ' Parameters are cleared each pass because Add appends, and a repeated name would
                ' otherwise pile up on the shared command.
                _command.Parameters.Clear()
                _command.Parameters.Add(SqlQueryText.SccSigParamPat(), DbType.String).Value = SCCSIGPdata(i).Pat
                _command.Parameters.Add(SqlQueryText.SccSigParamTosi(), DbType.Int16).Value = SCCSIGPdata(i).TOSI
                _command.Parameters.Add(SqlQueryText.SccSigParamGhou(), DbType.Int16).Value = SCCSIGPdata(i).Ghou
                _command.Parameters.Add(SqlQueryText.SccSigParamSjin(), DbType.Int16).Value = SCCSIGPdata(i).SJIN
                _command.Parameters.Add(SqlQueryText.SccSigParamSfe(), DbType.Int16).Value = SCCSIGPdata(i).SFE
                _command.Parameters.Add(SqlQueryText.SccSigParamSfTp(), DbType.Int16).Value = SCCSIGPdata(i).SFTp
                _command.Parameters.Add(SqlQueryText.SccSigParamTpTp(), DbType.Int16).Value = SCCSIGPdata(i).TPTp
                _command.CommandText = sqlstring
                ' ExecuteNonQuery returns the affected row count; a positive count is folded to 0
                ' so that only failures leave a nonzero value, and each pass overwrites the
                ' previous result.
                returnValue = _command.ExecuteNonQuery
                If returnValue > 0 Then returnValue = 0
            Next
        Catch ex As SQLiteException
            ' SQLite failures return the provider's ErrorCode and leave _lastErrorMessage
            ' unchanged; any other exception records its message and returns 10000.
            returnValue = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            returnValue = 10000
        End Try
        ' Under Option Strict Off the Integer converts to Boolean, so any nonzero code, negative
        ' ones included, marks the object as failed.
        If returnValue Then _succeeded = False
        If AutoAccess Then Close()
        Return returnValue
    End Function

    ''' <summary>
    ''' Read SCCSIGP from Table SCCSIGP
    ''' </summary>
    ''' <param name="SCCSIGPdata">Return SCCSIGPxStructureData</param>
    ''' <returns>0:success>0:error code</returns>
    Public Function ReadTblSccSigP(ByRef SCCSIGPdata() As FileFormat.SCCSIGPxStructure) As Integer
        Dim returnValue As Integer = 0
        Dim sqlstring As String
        Dim i As Integer
        Dim SQLREAD As SQLiteDataReader = Nothing
        Dim count As Integer
        Dim fieldname As String
        Dim readcount As Integer
        Dim defaultData(8) As FileFormat.SCCSIGPxStructure

        ' The ByRef array is reset at once, so callers never get back their old contents, even on
        ' an early return.
        ReDim SCCSIGPdata(0)
        If DBname = "" Or DBname.Contains(SqlQueryText.DbFileExtension()) = False Then DBname = BasicTool.TableFile
        If AutoAccess Then Open()
        ' The defaults are loaded before the count check so that an empty or missing table can be
        ' answered with the stock SCCSIGP set.
        defaultData = DefaultDataSet.DefaultSCCSIGP
        readcount = GetRecordNumber(SqlQueryText.SccSigTableName(), "")
        ' With no stored rows this read alone falls back to defaults and reports 0; the two
        ' bar-table reads return a one-element empty array instead.
        If readcount < 1 Then
            If AutoAccess Then Close()
            ReDim SCCSIGPdata(8)
            SCCSIGPdata = defaultData
            Return 0
        End If
        ' The array keeps the 1-based layout used by the writers: a count of 4 gives elements 0 to
        ' 4, with element 0 left at its default.
        ReDim SCCSIGPdata(readcount)
        ' Each used element gets a fresh structure so that columns read as NULL keep that
        ' structure's initial values instead of stale data.
        For i = 1 To readcount
            SCCSIGPdata(i) = New FileFormat.SCCSIGPxStructure
        Next
        sqlstring = SqlQueryText.SccSigSelectSql()
        Try
            _command.CommandText = sqlstring
            SQLREAD = _command.ExecuteReader
            ' readcount now serves as the target index; row k of the result goes to element k.
            readcount = 1
            Do
                SQLREAD.Read()
                ' The loop stops when HasRows reports False; the result of Read itself is not
                ' checked.
                If SQLREAD.HasRows = False Then Exit Do
                count = SQLREAD.FieldCount - 1
                For i = 0 To count
                    ' NULL columns are skipped, so the matching field keeps the value set by New.
                    If SQLREAD.IsDBNull(i) = False Then
                        fieldname = SQLREAD.GetName(i)
                        ' Fields are matched by column name, not by position, so the column order
                        ' of the SELECT does not matter and unknown columns are ignored.
                        Select Case fieldname
                            Case SqlQueryText.SccSigColumnPat()
                                SCCSIGPdata(readcount).Pat = SQLREAD(SqlQueryText.SccSigColumnPat())
                            Case SqlQueryText.SccSigColumnTosi()
                                SCCSIGPdata(readcount).TOSI = SQLREAD(SqlQueryText.SccSigColumnTosi())
                            Case SqlQueryText.SccSigColumnGhou()
                                SCCSIGPdata(readcount).Ghou = SQLREAD(SqlQueryText.SccSigColumnGhou())
                            Case SqlQueryText.SccSigColumnSjin()
                                SCCSIGPdata(readcount).SJIN = SQLREAD(SqlQueryText.SccSigColumnSjin())
                            Case SqlQueryText.SccSigColumnSfe()
                                SCCSIGPdata(readcount).SFE = SQLREAD(SqlQueryText.SccSigColumnSfe())
                            Case SqlQueryText.SccSigColumnSfTp()
                                SCCSIGPdata(readcount).SFTp = SQLREAD(SqlQueryText.SccSigColumnSfTp())
                            Case SqlQueryText.SccSigColumnTpTp()
                                SCCSIGPdata(readcount).TPTp = SQLREAD(SqlQueryText.SccSigColumnTpTp())
                        End Select
                    End If
                Next
                ' After 4 rows readcount is 5, one past the last filled element.
                readcount += 1
            Loop
            ' If the count said rows exist but the reader produced none, readcount stays 1 and the
            ' call reports 10000.
            If readcount < 2 Then returnValue = 10000
            SQLREAD.Close()
        Catch ex As SQLiteException
            returnValue = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            returnValue = 10000
        Finally
            ' The Finally block closes the reader when an exception skipped the Close inside the
            ' Try, so the shared command can run again.
            If SQLREAD IsNot Nothing AndAlso Not SQLREAD.IsClosed Then SQLREAD.Close()
        End Try
        If returnValue Then _succeeded = False
        If AutoAccess Then Close()
        Return returnValue
    End Function

    ''' <summary>
    ''' Builds the table definition from SqlQueryText fragments and runs it on the open connection;
    ''' the caller must already have opened it.
    ''' </summary>
    Private Function CreateSccSigTable() As Boolean
        Dim sqlstring As String
        CreateSccSigTable = True
        sqlstring = SqlQueryText.SccSigCreateSql01()
        sqlstring &= SqlQueryText.SccSigCreateSql02()
        sqlstring &= SqlQueryText.SccSigCreateSql03()
        sqlstring &= SqlQueryText.SccSigCreateSql04()
        sqlstring &= SqlQueryText.SccSigCreateSql05()
        sqlstring &= SqlQueryText.SccSigCreateSql06()
        sqlstring &= SqlQueryText.SccSigCreateSql07()
        sqlstring &= SqlQueryText.SccSigCreateSql08()
        Try
            _command.CommandText = sqlstring
            ' A negative result from ExecuteNonQuery makes the table's name go to DeleteFrom
            ' before the new inserts; other results leave existing rows in place.
            If _command.ExecuteNonQuery < 0 Then DeleteFrom(SqlQueryText.SccSigTableName())
        Catch ex As Exception
            ' Any exception only makes the result False; the caller ignores it, so a failure here
            ' shows up later as a failed insert.
            CreateSccSigTable = False
        End Try
    End Function

    ''' <summary>
    ''' Write TblBarLadata to Table TblBarLa
    ''' </summary>
    ''' <param name="TblBarLadata">TblBarLaxStructure data</param>
    ''' <returns>0:success,10000:error,else:error code</returns>
    Public Function WriteTblBarLa(ByVal TblBarLadata() As FileFormat.BarLAxStructure) As Integer
        Dim returnValue As Integer = 0
        Dim sqlstring As String
        Dim i As Integer

        ' Same file fallback as the SCCSIGP methods; WriteBarLa and ReadBarLa below skip it and
        ' use whatever DBname already holds.
        If DBname = "" Or DBname.Contains(SqlQueryText.DbFileExtension()) = False Then DBname = BasicTool.TableFile
        If AutoAccess Then Open()
        ' Ensures TblBarLa exists before the empty check, the same way the SCCSIGP writer does.
        CreateBarLaTable()
        If TblBarLadata Is Nothing OrElse UBound(TblBarLadata) < 1 Then
            If AutoAccess Then Close()
            Return returnValue
        End If
        ' Only the first fragment differs from WriteBarLa; fragments 02 to 20 and the shared part
        ' are the same, so both tables take the same parameter set.
        sqlstring = SqlQueryText.TblBarLaInsertSql01()
        sqlstring &= SqlQueryText.BarLaInsertSql02()
        sqlstring &= SqlQueryText.BarLaInsertSql03()
        sqlstring &= SqlQueryText.BarLaInsertSql04()
        sqlstring &= SqlQueryText.BarLaInsertSql05()
        sqlstring &= SqlQueryText.BarLaInsertSql06()
        sqlstring &= SqlQueryText.BarLaInsertSql07()
        sqlstring &= SqlQueryText.BarLaInsertSql08()
        sqlstring &= SqlQueryText.BarLaInsertSql09()
        sqlstring &= SqlQueryText.BarLaInsertSql10()
        sqlstring &= SqlQueryText.InsertSqlSharedPart()
        sqlstring &= SqlQueryText.BarLaInsertSql12()
        sqlstring &= SqlQueryText.BarLaInsertSql13()
        sqlstring &= SqlQueryText.BarLaInsertSql14()
        sqlstring &= SqlQueryText.BarLaInsertSql15()
        sqlstring &= SqlQueryText.BarLaInsertSql16()
        sqlstring &= SqlQueryText.BarLaInsertSql17()
        sqlstring &= SqlQueryText.BarLaInsertSql18()
        sqlstring &= SqlQueryText.BarLaInsertSql19()
        sqlstring &= SqlQueryText.BarLaInsertSql20()
        Try
            For i = 1 To UBound(TblBarLadata)
                _command.Parameters.Clear()
                ' The row id is the array index, so element 1 is stored as id 1 and ids follow the
                ' array order rather than any value in the structure.
                _command.Parameters.Add(SqlQueryText.TopIdParam(), DbType.Int16).Value = i
                _command.Parameters.Add(SqlQueryText.BarLaParamFc1(), DbType.Double).Value = TblBarLadata(i).Fc1
                _command.Parameters.Add(SqlQueryText.BarLaParamFc2(), DbType.Double).Value = TblBarLadata(i).Fc2
                ' BarMate is read at positions 1 to 5 only; each structure's BarMate array must
                ' reach index 5 or the write throws and stops the loop.
                _command.Parameters.Add(SqlQueryText.BarLaParamRebar1(), DbType.String).Value = TblBarLadata(i).BarMate(1)
                _command.Parameters.Add(SqlQueryText.BarLaParamRebar2(), DbType.String).Value = TblBarLadata(i).BarMate(2)
                _command.Parameters.Add(SqlQueryText.BarLaParamRebar3(), DbType.String).Value = TblBarLadata(i).BarMate(3)
                _command.Parameters.Add(SqlQueryText.BarLaParamRebar4(), DbType.String).Value = TblBarLadata(i).BarMate(4)
                _command.Parameters.Add(SqlQueryText.BarLaParamRebar5(), DbType.String).Value = TblBarLadata(i).BarMate(5)
                ' The length is bound as a 16-bit integer, while Fc1 and Fc2 go in as doubles.
                _command.Parameters.Add(SqlQueryText.BarLaParamLength(), DbType.Int16).Value = TblBarLadata(i).BarLength
                _command.CommandText = sqlstring
                returnValue = _command.ExecuteNonQuery
                If returnValue > 0 Then returnValue = 0
            Next
        Catch ex As SQLiteException
            returnValue = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            returnValue = 10000
        End Try
        If returnValue Then _succeeded = False
        If AutoAccess Then Close()
        Return returnValue
    End Function

    ''' <summary>
    ''' Read data from Table TblBarLa
    ''' </summary>
    ''' <param name="TblBarLadata">Return TblBarLaxStructureData</param>
    ''' <returns>0:success>0:error code</returns>
    Public Function ReadTblBarLa(ByRef TblBarLadata() As FileFormat.BarLAxStructure) As Integer
        Dim returnValue As Integer = 0
        Dim sqlstring As String
        Dim i As Integer
        Dim SQLREAD As SQLiteDataReader = Nothing
        Dim count As Integer
        Dim fieldname As String
        Dim readcount As Integer

        ' The ByRef array is reset first, so an empty table returns a single unused element 0 with
        ' result 0.
        ReDim TblBarLadata(0)
        If DBname = "" Or DBname.Contains(SqlQueryText.DbFileExtension()) = False Then DBname = BasicTool.TableFile
        If AutoAccess Then Open()
        readcount = GetRecordNumber(SqlQueryText.TblBarLaTableName(), "")
        If readcount < 1 Then
            If AutoAccess Then Close()
            Return 0
        End If
        ' A count of 3 gives elements 0 to 3, filled from 1 upward to match how WriteTblBarLa
        ' numbered them.
        ReDim TblBarLadata(readcount)
        For i = 1 To readcount
            TblBarLadata(i) = New FileFormat.BarLAxStructure
        Next
        sqlstring = SqlQueryText.TblBarLaSelectSql()
        Try
            _command.CommandText = sqlstring
            SQLREAD = _command.ExecuteReader
            readcount = 1
            Do
                SQLREAD.Read()
                If SQLREAD.HasRows = False Then Exit Do
                count = SQLREAD.FieldCount - 1
                For i = 0 To count
                    If SQLREAD.IsDBNull(i) = False Then
                        fieldname = SQLREAD.GetName(i)
                        Select Case fieldname
                            Case SqlQueryText.BarLaColumnFc1()
                                TblBarLadata(readcount).Fc1 = SQLREAD(SqlQueryText.BarLaColumnFc1())
                            Case SqlQueryText.BarLaColumnFc2()
                                TblBarLadata(readcount).Fc2 = SQLREAD(SqlQueryText.BarLaColumnFc2())
                            Case SqlQueryText.BarLaColumnRebar1()
                                ' BarMate slots 1 to 5 map one-to-one onto the five rebar columns;
                                ' slot 0 is never filled.
                                TblBarLadata(readcount).BarMate(1) = SQLREAD(SqlQueryText.BarLaColumnRebar1())
                            Case SqlQueryText.BarLaColumnRebar2()
                                TblBarLadata(readcount).BarMate(2) = SQLREAD(SqlQueryText.BarLaColumnRebar2())
                            Case SqlQueryText.BarLaColumnRebar3()
                                TblBarLadata(readcount).BarMate(3) = SQLREAD(SqlQueryText.BarLaColumnRebar3())
                            Case SqlQueryText.BarLaColumnRebar4()
                                TblBarLadata(readcount).BarMate(4) = SQLREAD(SqlQueryText.BarLaColumnRebar4())
                            Case SqlQueryText.BarLaColumnRebar5()
                                TblBarLadata(readcount).BarMate(5) = SQLREAD(SqlQueryText.BarLaColumnRebar5())
                            Case SqlQueryText.BarLaColumnLength()
                                TblBarLadata(readcount).BarLength = SQLREAD(SqlQueryText.BarLaColumnLength())
                        End Select
                    End If
                Next
                readcount += 1
            Loop
            ' As in the SCCSIGP read, a positive count with no readable rows reports 10000.
            If readcount < 2 Then returnValue = 10000
            SQLREAD.Close()
        Catch ex As SQLiteException
            returnValue = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            returnValue = 10000
        Finally
            If SQLREAD IsNot Nothing AndAlso Not SQLREAD.IsClosed Then SQLREAD.Close()
        End Try
        If returnValue Then _succeeded = False
        If AutoAccess Then Close()
        Return returnValue
    End Function

    ''' <summary>
    ''' Write BarLa data to Database
    ''' </summary>
    ''' <param name="BarLadata">BarLa data</param>
    ''' <returns>0:success else:error code</returns>
    Public Function WriteBarLa(ByVal BarLadata() As FileFormat.BarLAxStructure) As Integer
        Dim returnValue As Integer = 0
        Dim sqlstring As String
        Dim i As Integer

        ' Unlike WriteTblBarLa, this method does not replace DBname, so it writes to whatever
        ' database is currently named.
        If AutoAccess Then Open()
        ' The table step here is CreateTblHYsteel, not CreateBarLaTable; it still runs before the
        ' empty-input check.
        CreateTblHYsteel()
        If BarLadata Is Nothing OrElse UBound(BarLadata) < 1 Then
            If AutoAccess Then Close()
            Return returnValue
        End If
        ' The rest of the statement and the parameter binding below match WriteTblBarLa; only the
        ' first fragment selects the target table.
        sqlstring = SqlQueryText.BarLaInsertSql01()
        sqlstring &= SqlQueryText.BarLaInsertSql02()
        sqlstring &= SqlQueryText.BarLaInsertSql03()
        sqlstring &= SqlQueryText.BarLaInsertSql04()
        sqlstring &= SqlQueryText.BarLaInsertSql05()
        sqlstring &= SqlQueryText.BarLaInsertSql06()
        sqlstring &= SqlQueryText.BarLaInsertSql07()
        sqlstring &= SqlQueryText.BarLaInsertSql08()
        sqlstring &= SqlQueryText.BarLaInsertSql09()
        sqlstring &= SqlQueryText.BarLaInsertSql10()
        sqlstring &= SqlQueryText.InsertSqlSharedPart()
        sqlstring &= SqlQueryText.BarLaInsertSql12()
        sqlstring &= SqlQueryText.BarLaInsertSql13()
        sqlstring &= SqlQueryText.BarLaInsertSql14()
        sqlstring &= SqlQueryText.BarLaInsertSql15()
        sqlstring &= SqlQueryText.BarLaInsertSql16()
        sqlstring &= SqlQueryText.BarLaInsertSql17()
        sqlstring &= SqlQueryText.BarLaInsertSql18()
        sqlstring &= SqlQueryText.BarLaInsertSql19()
        sqlstring &= SqlQueryText.BarLaInsertSql20()
        Try
            For i = 1 To UBound(BarLadata)
                _command.Parameters.Clear()
                ' Ids again follow the 1-based array index, so the order of the array decides the
                ' stored ids.
                _command.Parameters.Add(SqlQueryText.TopIdParam(), DbType.Int16).Value = i
                _command.Parameters.Add(SqlQueryText.BarLaParamFc1(), DbType.Double).Value = BarLadata(i).Fc1
                _command.Parameters.Add(SqlQueryText.BarLaParamFc2(), DbType.Double).Value = BarLadata(i).Fc2
                _command.Parameters.Add(SqlQueryText.BarLaParamRebar1(), DbType.String).Value = BarLadata(i).BarMate(1)
                _command.Parameters.Add(SqlQueryText.BarLaParamRebar2(), DbType.String).Value = BarLadata(i).BarMate(2)
                _command.Parameters.Add(SqlQueryText.BarLaParamRebar3(), DbType.String).Value = BarLadata(i).BarMate(3)
                _command.Parameters.Add(SqlQueryText.BarLaParamRebar4(), DbType.String).Value = BarLadata(i).BarMate(4)
                _command.Parameters.Add(SqlQueryText.BarLaParamRebar5(), DbType.String).Value = BarLadata(i).BarMate(5)
                _command.Parameters.Add(SqlQueryText.BarLaParamLength(), DbType.Int16).Value = BarLadata(i).BarLength
                _command.CommandText = sqlstring
                returnValue = _command.ExecuteNonQuery
                If returnValue > 0 Then returnValue = 0
            Next
        Catch ex As SQLiteException
            returnValue = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            returnValue = 10000
        End Try
        ' The connection is closed before the follow-up steps, so with AutoAccess those calls must
        ' open their own access.
        If returnValue Then _succeeded = False
        If AutoAccess Then Close()
        ' Job info and the polygon and detail arrays are rewritten only when every insert
        ' succeeded; a failed write leaves them unchanged.
        If returnValue = 0 Then
            UpdateJobInfo()
            WritePolygonAndDetailArrays(True)
        End If
        Return returnValue
    End Function

    ''' <summary>
    ''' Read BarLa data from Database
    ''' </summary>
    ''' <param name="BarLadata">Return BarLa data</param>
    ''' <returns>0:success >0:error code</returns>
    Public Function ReadBarLa(ByRef BarLadata() As FileFormat.BarLAxStructure) As Integer
        Dim returnValue As Integer = 0
        Dim sqlstring As String
        Dim i As Integer
        Dim SQLREAD As SQLiteDataReader = Nothing
        Dim count As Integer
        Dim fieldname As String
        Dim readcount As Integer

        ReDim BarLadata(0)
        ' Reads from the current DBname without the extension fallback used by ReadTblBarLa.
        If AutoAccess Then Open()
        readcount = GetRecordNumber(SqlQueryText.BarLaTableName(), "")
        ' No stored rows gives a one-element array and 0, with no defaults applied.
        If readcount < 1 Then
            If AutoAccess Then Close()
            Return 0
        End If
        ' Elements 1 to the count get fresh structures; element 0 stays unused, following the
        ' writer's indexing.
        ReDim BarLadata(readcount)
        For i = 1 To readcount
            BarLadata(i) = New FileFormat.BarLAxStructure
        Next
        sqlstring = SqlQueryText.BarLaSelectSql()
        Try
            _command.CommandText = sqlstring
            SQLREAD = _command.ExecuteReader
            readcount = 1
            Do
                SQLREAD.Read()
                If SQLREAD.HasRows = False Then Exit Do
                count = SQLREAD.FieldCount - 1
                For i = 0 To count
                    If SQLREAD.IsDBNull(i) = False Then
                        fieldname = SQLREAD.GetName(i)
                        Select Case fieldname
                            Case SqlQueryText.BarLaColumnFc1()
                                BarLadata(readcount).Fc1 = SQLREAD(SqlQueryText.BarLaColumnFc1())
                            Case SqlQueryText.BarLaColumnFc2()
                                BarLadata(readcount).Fc2 = SQLREAD(SqlQueryText.BarLaColumnFc2())
                            Case SqlQueryText.BarLaColumnRebar1()
                                BarLadata(readcount).BarMate(1) = SQLREAD(SqlQueryText.BarLaColumnRebar1())
                            Case SqlQueryText.BarLaColumnRebar2()
                                BarLadata(readcount).BarMate(2) = SQLREAD(SqlQueryText.BarLaColumnRebar2())
                            Case SqlQueryText.BarLaColumnRebar3()
                                BarLadata(readcount).BarMate(3) = SQLREAD(SqlQueryText.BarLaColumnRebar3())
                            Case SqlQueryText.BarLaColumnRebar4()
                                BarLadata(readcount).BarMate(4) = SQLREAD(SqlQueryText.BarLaColumnRebar4())
                            Case SqlQueryText.BarLaColumnRebar5()
                                BarLadata(readcount).BarMate(5) = SQLREAD(SqlQueryText.BarLaColumnRebar5())
                            Case SqlQueryText.BarLaColumnLength()
                                BarLadata(readcount).BarLength = SQLREAD(SqlQueryText.BarLaColumnLength())
                        End Select
                    End If
                Next
                readcount += 1
            Loop
            ' A nonzero count with no rows from the reader is reported as 10000, and _succeeded is
            ' cleared below.
            If readcount < 2 Then returnValue = 10000
            SQLREAD.Close()
        Catch ex As SQLiteException
            returnValue = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            returnValue = 10000
        Finally
            If SQLREAD IsNot Nothing AndAlso Not SQLREAD.IsClosed Then SQLREAD.Close()
        End Try
        If returnValue Then _succeeded = False
        If AutoAccess Then Close()
        Return returnValue
    End Function

    ''' <summary>
    ''' Creates TblBarLa for WriteTblBarLa; its Boolean result is not checked by that caller.
    ''' </summary>
    Private Function CreateBarLaTable() As Boolean
        Dim sqlstring As String
        CreateBarLaTable = True
        sqlstring = SqlQueryText.TblBarLaCreateSql01()
        sqlstring &= SqlQueryText.TblBarLaCreateSql02()
        sqlstring &= SqlQueryText.TblBarLaCreateSql03()
        sqlstring &= SqlQueryText.TblBarLaCreateSql04()
        sqlstring &= SqlQueryText.TblBarLaCreateSql05()
        sqlstring &= SqlQueryText.TblBarLaCreateSql06()
        sqlstring &= SqlQueryText.TblBarLaCreateSql07()
        sqlstring &= SqlQueryText.TblBarLaCreateSql08()
        sqlstring &= SqlQueryText.TblBarLaCreateSql09()
        sqlstring &= SqlQueryText.TblBarLaCreateSql10()
        Try
            _command.CommandText = sqlstring
            ' As with the SCCSIGP table, a negative result sends the table's name to DeleteFrom
            ' before rows are inserted.
            If _command.ExecuteNonQuery < 0 Then DeleteFrom(SqlQueryText.TblBarLaTableName())
        Catch ex As Exception
            ' Any error is reduced to a False result and no message is recorded, so a later insert
            ' failure carries the error code instead.
            CreateBarLaTable = False
        End Try
    End Function

End Class
