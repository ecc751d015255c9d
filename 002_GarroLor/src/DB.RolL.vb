' Stores and restores two kinds of record sets in a SQLite database through the shared _command
' object. One is a control table, where each row holds an id, a table name and a use flag. The
' other is a set of detail records tied to a control row by an id, plus a separate set of RolCx
' records. ReadRolLCtrl and WriteRolLCtrl move the whole control list together with each row's
' detail records, and ReadTblRolL returns only the detail records of the first control row whose
' flag matches; the private Save/Load helpers do the per-row work. Arrays are filled from index 1
' and slot 0 stays empty. The Integer-returning methods give 0 on success, the SQLite error code
' on a database exception, or 10000 on any other failure, which also stores the message in
' _lastErrorMessage.
Option Strict Off
Option Explicit On
Imports System.Data.SQLite
Imports GarroLor.Queries
Partial Public Class DB

    ''' <summary>
    ''' Inserts one row for each element of records(1..UBound) into the table chosen by systemFlag,
    ''' tagging each row with mmId and its 1-based position so LoadRolCxRecords can read the set
    ''' back by the same id. Returns 0 when there is nothing to save or every insert completes. On
    ''' an exception the loop stops at the failing row, and rows already inserted are not removed
    ''' here.
    ''' </summary>
    Private Function SaveRolCxRecords(mmId As Integer, records() As FileFormat.RolCxStructure, systemFlag As Boolean) As Integer
        Dim result As Integer
        Dim ret As Integer = 0
        Dim sql As String
        Dim tableName As String
        Dim index As Integer

        If systemFlag Then
            tableName = SqlQueryText.Ρι()
        Else
            tableName = SqlQueryText.Ρκ()
        End If

        ' Nothing, or an array holding only slot 0 (UBound 0), counts as empty and returns 0
        ' without touching the database; an array ReDim'd to 3 gives three inserts, at positions
        ' 1, 2 and 3.
        If records Is Nothing OrElse UBound(records) < 1 Then
            result = ret
        Else
            ' The statement is built once from fixed fragments around the table name, and its
            ' placeholders must stay in step with the ten parameters bound in the loop below.
            sql = SqlQueryText.cta() + tableName + SqlQueryText.ctb()
            sql = sql + SqlQueryText.Γц()
            sql = sql + SqlQueryText.Ές()
            sql = sql + SqlQueryText.Έώ()
            sql = sql + SqlQueryText.ΡΧ()
            sql = sql + SqlQueryText.ΊИ()
            sql = sql + SqlQueryText.Γя()
            sql = sql + SqlQueryText.Γё()
            sql = sql + SqlQueryText.ΠΨ()
            sql = sql + SqlQueryText.ΡΩ()
            sql = sql + SqlQueryText.ΡΪ()
            sql = sql + SqlQueryText.cti()
            sql = sql + SqlQueryText.Γј()
            sql = sql + SqlQueryText.ΈЄ()
            sql = sql + SqlQueryText.ΈБ()
            sql = sql + SqlQueryText.ΡΫ()
            sql = sql + SqlQueryText.Ίг()
            sql = sql + SqlQueryText.ΓҒ()
            sql = sql + SqlQueryText.Γғ()
            sql = sql + SqlQueryText.Πα()
            sql = sql + SqlQueryText.Ρέ()
            sql = sql + SqlQueryText.Ρή()

            Try
                For index = 1 To UBound(records)
                    ' The same _command object is reused for every row, so its parameters are
                    ' cleared each pass; otherwise the previous row's parameters would stay and
                    ' Add would pile up duplicates.
                    _command.Parameters.Clear()
                    ' The id and the position are bound as Int16, so both are expected to fit in
                    ' 16 bits.
                    _command.Parameters.Add(SqlQueryText.ctp(), DbType.Int16).Value = mmId
                    _command.Parameters.Add(SqlQueryText.ctq(), DbType.Int16).Value = index
                    _command.Parameters.Add(SqlQueryText.ΈР(), DbType.String).Value = records(index).Designation
                    _command.Parameters.Add(SqlQueryText.Ρί(), DbType.Double).Value = records(index).Depth
                    _command.Parameters.Add(SqlQueryText.Ίю(), DbType.Double).Value = records(index).Width10
                    _command.Parameters.Add(SqlQueryText.eev(), DbType.Double).Value = records(index).FlangeThickness
                    _command.Parameters.Add(SqlQueryText.eew(), DbType.Double).Value = records(index).WebThickness
                    _command.Parameters.Add(SqlQueryText.Πκ(), DbType.Double).Value = records(index).RootRadius
                    _command.Parameters.Add(SqlQueryText.Ρα(), DbType.Double).Value = records(index).ToeRadius
                    _command.Parameters.Add(SqlQueryText.Ρβ(), DbType.Int16).Value = records(index).Category
                    _command.CommandText = sql
                    ' ExecuteNonQuery gives the affected row count; a positive count is turned
                    ' into 0 so that the last pass reports success, while a zero or negative value
                    ' passes through unchanged.
                    ret = _command.ExecuteNonQuery()
                    If ret > 0 Then
                        ret = 0
                    End If
                Next
            Catch ex As SQLiteException
                ' A database failure returns the SQLite error code as the result, while any other
                ' exception returns 10000 and keeps its message in _lastErrorMessage.
                ret = ex.ErrorCode
            Catch ex As Exception
                _lastErrorMessage = ex.Message
                ret = 10000
            End Try
            result = ret
        End If

        Return result
    End Function

    ''' <summary>
    ''' Counts the matching rows with GetRecordNumber, using the same condition as the query, and
    ''' sizes records to that count. Each slot from 1 gets a fresh structure, and then the columns
    ''' of each row read are copied by name into consecutive slots. When the count is below 1 it
    ''' returns 0 and leaves records untouched.
    ''' </summary>
    Private Function LoadRolCxRecords(mmId As Integer, ByRef records() As FileFormat.RolCxStructure, systemFlag As Boolean) As Integer
        Dim result As Integer
        ' ret starts at 0 by the Integer default, so a read that needs no error code returns 0
        ' without an explicit assignment.
        Dim ret As Integer
        Dim index As Integer
        Dim sql As String
        Dim columnName As String
        Dim reader As SQLiteDataReader = Nothing
        Dim column As Integer
        Dim condition As String
        Dim tableName As String
        Dim recordCount As Integer
        Dim row As Integer

        If systemFlag Then
            tableName = SqlQueryText.Ρι()
        Else
            tableName = SqlQueryText.Ρκ()
        End If

        ' The condition is the text from SqlQueryText.fse() followed by mmId in decimal, so mmId 7
        ' appends "7". The same string is used for both the count and the selection, which keeps
        ' the array size and the rows read in agreement.
        condition = SqlQueryText.fse() + CStr(mmId)
        sql = SqlQueryText.fsf() + tableName + condition
        recordCount = GetRecordNumber(tableName, condition)
        If recordCount < 1 Then
            result = 0
        Else
            ' A plain ReDim throws away whatever array the caller passed in; a count of 4 gives
            ' slots 0..4, with 1..4 filled by new structures.
            ReDim records(recordCount)
            For index = 1 To recordCount
                records(index) = New FileFormat.RolCxStructure
            Next index

            Try
                _command.CommandText = sql
                reader = _command.ExecuteReader()
                row = 1
                Do
                    reader.Read()
                    If reader.HasRows = False Then
                        Exit Do
                    End If
                    ' Columns are matched by name rather than position, so column order does not
                    ' matter. NULL values are skipped, which leaves that field at the new
                    ' structure's initial value, and unlisted column names are ignored.
                    For column = 0 To reader.FieldCount - 1
                        If reader.IsDBNull(column) = False Then
                            columnName = reader.GetName(column)
                            Select Case columnName
                                Case SqlQueryText.Έξ()
                                    records(row).Designation = reader.Item(SqlQueryText.Έξ())
                                Case SqlQueryText.ΡΤ()
                                    records(row).Depth = reader.Item(SqlQueryText.ΡΤ())
                                Case SqlQueryText.Ίω()
                                    records(row).Width10 = reader.Item(SqlQueryText.Ίω())
                                Case SqlQueryText.ºс()
                                    records(row).FlangeThickness = reader.Item(SqlQueryText.ºс())
                                Case SqlQueryText.ºт()
                                    records(row).WebThickness = reader.Item(SqlQueryText.ºт())
                                Case SqlQueryText.aqm()
                                    records(row).RootRadius = reader.Item(SqlQueryText.aqm())
                                Case SqlQueryText.aqo()
                                    records(row).ToeRadius = reader.Item(SqlQueryText.aqo())
                                Case SqlQueryText.ΡΦ()
                                    records(row).Category = reader.Item(SqlQueryText.ΡΦ())
                            End Select
                        End If
                    Next column
                    row += 1
                Loop

                ' row starts at 1 and advances after each copied row, so a value below 2 means no
                ' row was copied even though the count was positive; that case is reported as
                ' 10000.
                If row < 2 Then
                    ret = 10000
                End If

                reader.Close()

            Catch ex As SQLiteException
                ret = ex.ErrorCode
            Catch ex As Exception
                _lastErrorMessage = ex.Message
                ret = 10000
            Finally
                ' Closes the reader when an exception jumped past the Close call above, so the
                ' reader is not left open on _command.
                If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
            End Try

            result = ret
        End If

        Return result
    End Function

    ''' <summary>
    ''' Reads every row of the control table into RolLCtrl(1..n), then fills each row's TblRolL
    ''' through LoadRolLxRecords, keyed by the TblID read for that row. On any nonzero result the
    ''' output is replaced with the default set and _succeeded is cleared. When AutoAccess is set,
    ''' the connection is opened here and closed again before returning.
    ''' </summary>
    Public Function ReadRolLCtrl(ByRef RolLCtrl() As FileFormat.RolLCtrlxStructure, SystemFlag As Boolean) As Integer
        Dim result As Integer
        Dim ret As Integer
        Dim sql As String
        Dim reader As SQLiteDataReader = Nothing
        Dim tableName As String
        Dim recordCount As Integer
        Dim column As Integer
        Dim columnName As String
        Dim index As Integer
        ' The defaults are fetched before any database work, so a replacement is ready when the
        ' read fails.
        Dim defaults() As FileFormat.RolLCtrlxStructure = DefaultDataSet.SetDefaultRolL()

        ' The output is reset to a single empty slot so that an empty table hands back an array
        ' with no records instead of the caller's old data.
        ReDim RolLCtrl(0)

        If SystemFlag Then
            tableName = SqlQueryText.Ρη()
        Else
            tableName = SqlQueryText.Ρθ()
        End If

        If SystemFlag Then
            ' For the system tables, DBname is switched to BasicTool.TableFile when it is empty or
            ' lacks the text from SqlQueryText.hof(). This runs before the Open below.
            If DBname = "" Or DBname.Contains(SqlQueryText.hof()) = False Then
                DBname = BasicTool.TableFile
            End If
        End If

        If AutoAccess Then Open()
        recordCount = GetRecordNumber(tableName, "")
        ' An empty control table returns 0 with RolLCtrl left at slot 0 only; the defaults are not
        ' applied in this case.
        If recordCount < 1 Then
            If AutoAccess Then Close()
            result = 0
        Else
            ReDim RolLCtrl(recordCount)
            For index = 1 To recordCount
                RolLCtrl(index) = New FileFormat.RolLCtrlxStructure
            Next index

            sql = SqlQueryText.fsf() + tableName

            Try

                _command.CommandText = sql
                reader = _command.ExecuteReader()
                ' recordCount is reused as the slot being filled. It is incremented before the
                ' columns are copied, so the first row lands in slot 1.
                recordCount = 0
                Do
                    reader.Read()
                    If reader.HasRows = False Then
                        Exit Do
                    End If
                    recordCount += 1

                    For column = 0 To reader.FieldCount - 1
                        If reader.IsDBNull(column) = False Then
                            columnName = reader.GetName(column)
                            Select Case columnName
                                Case SqlQueryText.fsg()
                                    RolLCtrl(recordCount).TblID = reader.Item(SqlQueryText.fsg())
                                Case SqlQueryText.fsz()
                                    RolLCtrl(recordCount).TableName = reader.Item(SqlQueryText.fsz())
                                Case SqlQueryText.fta()
                                    RolLCtrl(recordCount).UseFlag = reader.Item(SqlQueryText.fta())
                            End Select
                        End If
                    Next column
                Loop
                reader.Close()

                ' Reaching this point with no row read yields 10000, which makes the code below
                ' substitute the defaults.
                If recordCount = 0 Then
                    ret = 10000
                Else
                    ret = 0
                    ' Detail records are loaded one control row at a time, and the first nonzero
                    ' code stops the loop and becomes the result. For example, if row 2 fails, row
                    ' 3 onward is never loaded and the whole array is then replaced by the
                    ' defaults.
                    For index = 1 To recordCount
                        ret = LoadRolLxRecords(RolLCtrl(index).TblID, RolLCtrl(index).TblRolL, SystemFlag)
                        If ret <> 0 Then Exit For
                    Next index
                End If

            Catch ex As SQLiteException
                ret = ex.ErrorCode
            Catch ex As Exception
                _lastErrorMessage = ex.Message
                ret = 10000
            Finally
                If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
            End Try

            If ret <> 0 Then
                ' The whole array is swapped out, including control rows that were read correctly,
                ' so a caller never gets a partly loaded list after a failure.
                RolLCtrl = defaults
                _succeeded = False
            End If

            If AutoAccess Then Close()

            result = ret
        End If

        Return result
    End Function

    ''' <summary>
    ''' Makes sure the control and detail tables exist, then for each element 1..n inserts one
    ''' control row and right after it that element's detail records through SaveRolLxRecords. The
    ''' first nonzero code stops the loop. When there was input, SaveHeaderInfo is called at the
    ''' end.
    ''' </summary>
    Public Function WriteRolLCtrl(ByRef RolLCtrl() As FileFormat.RolLCtrlxStructure, SystemFlag As Boolean) As Integer
        Dim result As Integer
        Dim ret As Integer = 0
        Dim sql As String
        Dim tableName As String
        Dim index As Integer

        If SystemFlag Then
            tableName = SqlQueryText.Ρη()
        Else
            tableName = SqlQueryText.Ρθ()
        End If

        If SystemFlag Then
            If DBname = "" Or DBname.Contains(SqlQueryText.hof()) = False Then
                DBname = BasicTool.TableFile
            End If
        End If

        If AutoAccess Then Open()
        ' Both tables are prepared before the empty check, so this step also runs for empty input.
        CreateRolLCtrlTable(SystemFlag)
        CreateRolLxTable(SystemFlag)
        ' Nothing, or only slot 0, returns 0 without inserting anything and without calling
        ' SaveHeaderInfo.
        If RolLCtrl Is Nothing OrElse UBound(RolLCtrl) < 1 Then
            If AutoAccess Then Close()
            result = ret
        Else
            sql = SqlQueryText.cta() + tableName + SqlQueryText.ctb()
            sql = sql + SqlQueryText.Γц()
            sql = sql + SqlQueryText.Δª()
            sql = sql + SqlQueryText.hxk()
            sql = sql + SqlQueryText.cti()
            sql = sql + SqlQueryText.Γј()
            sql = sql + SqlQueryText.hxl()
            sql = sql + SqlQueryText.hxm()

            Try
                For index = 1 To UBound(RolLCtrl)
                    _command.Parameters.Clear()
                    ' The control row's id is the array position, not the element's TblID, and the
                    ' same position is passed below as the id for that element's detail rows.
                    _command.Parameters.Add(SqlQueryText.ctp(), DbType.Int16).Value = index
                    _command.Parameters.Add(SqlQueryText.cvt(), DbType.String).Value = RolLCtrl(index).TableName
                    _command.Parameters.Add(SqlQueryText.cvu(), DbType.String).Value = RolLCtrl(index).UseFlag
                    _command.CommandText = sql
                    ret = _command.ExecuteNonQuery()
                    If ret > 0 Then
                        ret = 0
                    End If
                    ' This overwrites the insert count from above, so only the detail save and any
                    ' exception decide the result.
                    ret = SaveRolLxRecords(index, RolLCtrl(index).TblRolL, SystemFlag)
                    If ret <> 0 Then Exit For
                Next index

            Catch ex As SQLiteException
                ret = ex.ErrorCode
            Catch ex As Exception
                _lastErrorMessage = ex.Message
                ret = 10000
            End Try

            ' _succeeded is cleared on failure, but rows written before the failure are not
            ' removed by this method.
            If ret <> 0 Then _succeeded = False

            If AutoAccess Then Close()

            ' SaveHeaderInfo runs after the connection has been released, whatever the value of
            ' ret.
            SaveHeaderInfo(SystemFlag)

            result = ret
        End If

        Return result
    End Function

    ''' <summary>
    ''' Reads the control table, then returns in TblRolLData only the detail records of the first
    ''' control row whose UseFlag equals the text from SqlQueryText.Τ(). When no row matches, it
    ''' returns 0 and TblRolLData stays a single empty slot.
    ''' </summary>
    Public Function ReadTblRolL(ByRef TblRolLData() As FileFormat.RolLxStructure, SystemFlag As Boolean) As Integer
        Dim result As Integer
        Dim sql As String
        Dim reader As SQLiteDataReader = Nothing
        Dim ret As Integer
        Dim index As Integer
        Dim recordCount As Integer
        Dim controls() As FileFormat.RolLCtrlxStructure
        Dim tableName As String

        If SystemFlag Then
            tableName = SqlQueryText.Ρη()
        Else
            tableName = SqlQueryText.Ρθ()
        End If

        ' The reset means an empty table, or a read with no matching flag, never leaves the
        ' caller's previous data in place.
        ReDim TblRolLData(0)

        If SystemFlag Then
            If DBname = "" Or DBname.Contains(SqlQueryText.hof()) = False Then
                DBname = BasicTool.TableFile
            End If
        End If

        If AutoAccess Then Open()
        recordCount = GetRecordNumber(tableName, "")
        If recordCount < 1 Then
            If AutoAccess Then Close()
            result = 0
        Else
            ReDim controls(recordCount)
            For index = 1 To recordCount
                controls(index) = New FileFormat.RolLCtrlxStructure
            Next index

            sql = SqlQueryText.fsf() + tableName

            Try

                _command.CommandText = sql
                reader = _command.ExecuteReader()
                ' recordCount here is the next slot to fill, starting at 1, so after n rows it
                ' holds n+1 and the rows actually read number recordCount - 1.
                recordCount = 1
                Do
                    reader.Read()
                    If reader.HasRows = False Then
                        Exit Do
                    End If

                    ' index serves as the column counter here and as the control-row counter
                    ' further down; each loop sets it from the start.
                    For index = 0 To reader.FieldCount - 1
                        If reader.IsDBNull(index) = False Then
                            Select Case reader.GetName(index)
                                Case SqlQueryText.fsg()
                                    controls(recordCount).TblID = reader.Item(SqlQueryText.fsg())
                                Case SqlQueryText.fsz()
                                    controls(recordCount).TableName = reader.Item(SqlQueryText.fsz())
                                Case SqlQueryText.fta()
                                    controls(recordCount).UseFlag = reader.Item(SqlQueryText.fta())
                            End Select
                        End If
                    Next index
                    recordCount += 1
                Loop
                reader.Close()

                ' A value below 2 means the reader gave no row, which is reported as 10000.
                If recordCount < 2 Then
                    ret = 10000
                Else
                    ret = 0
                    '           有効なテーブル情報を取得（初めのレコードだけ）
                    For index = 1 To recordCount - 1
                        ' Rows are checked in read order. With flags of no match, match, match,
                        ' only the second row's TblID is loaded and the scan ends.
                        If controls(index).UseFlag = SqlQueryText.Τ() Then
                            ret = LoadRolLxRecords(controls(index).TblID, TblRolLData, SystemFlag)
                            Exit For
                        End If
                    Next index
                End If

            Catch ex As SQLiteException
                ret = ex.ErrorCode
            Catch ex As Exception
                _lastErrorMessage = ex.Message
                ret = 10000
            Finally
                If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
            End Try

            ' Unlike ReadRolLCtrl, no default set is substituted here. TblRolLData keeps whatever
            ' LoadRolLxRecords left in it, or the empty array.
            If ret <> 0 Then _succeeded = False

            If AutoAccess Then Close()

            result = ret
        End If

        Return result
    End Function

    ''' <summary>
    ''' Runs a table-definition statement built from fragments around the control table name that
    ''' systemFlag selects. If ExecuteNonQuery reports a negative count, DeleteFrom is called on
    ''' that table. It returns False when any exception occurs, and True otherwise.
    ''' </summary>
    Private Function CreateRolLCtrlTable(systemFlag As Boolean) As Boolean
        Dim sql As String
        Dim result As Boolean = True
        Dim tableName As String

        If systemFlag Then
            tableName = SqlQueryText.Ρη()
        Else
            tableName = SqlQueryText.Ρθ()
        End If

        sql = SqlQueryText.gme() + tableName + SqlQueryText.gmf()
        sql = sql + SqlQueryText.Γө()
        sql = sql + SqlQueryText.hct()
        sql = sql + SqlQueryText.hxb()

        Try
            _command.CommandText = sql
            If _command.ExecuteNonQuery() < 0 Then
                DeleteFrom(tableName)
            End If
        Catch ex As Exception
            result = False
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Works the same way as CreateRolLCtrlTable, but for the detail table names that
    ''' SaveRolLxRecords and LoadRolLxRecords use, so its column list has to cover the fields those
    ''' two methods bind and read.
    ''' </summary>
    Private Function CreateRolLxTable(systemFlag As Boolean) As Boolean
        Dim sql As String
        Dim result As Boolean = True
        Dim tableName As String

        If systemFlag Then
            tableName = SqlQueryText.ΡΡ()
        Else
            tableName = SqlQueryText.ΡΣ()
        End If

        sql = SqlQueryText.gme() + tableName + SqlQueryText.gmf()
        sql = sql + SqlQueryText.ΞІ()
        sql = sql + SqlQueryText.ΞЇ()
        sql = sql + SqlQueryText.Ξщ()
        sql = sql + SqlQueryText.Ργ()
        sql = sql + SqlQueryText.ΊΦ()
        sql = sql + SqlQueryText.Ρδ()
        sql = sql + SqlQueryText.Πχ()
        sql = sql + SqlQueryText.Ρε()
        sql = sql + SqlQueryText.Ρζ()
        sql = sql + SqlQueryText.Δι()

        Try
            _command.CommandText = sql
            If _command.ExecuteNonQuery() < 0 Then
                DeleteFrom(tableName)
            End If
        Catch ex As Exception
            result = False
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Uses the same insert pattern as SaveRolCxRecords, but writes to the detail tables. It binds
    ''' LegLength, LegWidth and a single Thickness in place of Depth, Width10 and the two thickness
    ''' values, so its statement fragments and parameter names differ at those points. WriteRolLCtrl
    ''' passes the control row's array position as mmId.
    ''' </summary>
    Private Function SaveRolLxRecords(mmId As Integer, records() As FileFormat.RolLxStructure, systemFlag As Boolean) As Integer
        Dim result As Integer
        Dim ret As Integer = 0
        Dim sql As String
        Dim tableName As String
        Dim index As Integer

        If systemFlag Then
            tableName = SqlQueryText.ΡΡ()
        Else
            tableName = SqlQueryText.ΡΣ()
        End If

        If records Is Nothing OrElse UBound(records) < 1 Then
            result = ret
        Else
            sql = SqlQueryText.cta() + tableName + SqlQueryText.ctb()
            sql = sql + SqlQueryText.Γц()
            sql = sql + SqlQueryText.Ές()
            sql = sql + SqlQueryText.Έώ()
            sql = sql + SqlQueryText.ΡΧ()
            sql = sql + SqlQueryText.ΊИ()
            sql = sql + SqlQueryText.ΡΨ()
            sql = sql + SqlQueryText.ΠΨ()
            sql = sql + SqlQueryText.ΡΩ()
            sql = sql + SqlQueryText.ΡΪ()
            sql = sql + SqlQueryText.cti()
            sql = sql + SqlQueryText.Γј()
            sql = sql + SqlQueryText.ΈЄ()
            sql = sql + SqlQueryText.ΈБ()
            sql = sql + SqlQueryText.ΡΫ()
            sql = sql + SqlQueryText.Ίг()
            sql = sql + SqlQueryText.Ρά()
            sql = sql + SqlQueryText.Πα()
            sql = sql + SqlQueryText.Ρέ()
            sql = sql + SqlQueryText.Ρή()

            Try
                ' Each element is stored with its own position. An exception stops the loop, and
                ' the returned code makes WriteRolLCtrl stop as well.
                For index = 1 To UBound(records)
                    _command.Parameters.Clear()
                    _command.Parameters.Add(SqlQueryText.ctp(), DbType.Int16).Value = mmId
                    _command.Parameters.Add(SqlQueryText.ctq(), DbType.Int16).Value = index
                    _command.Parameters.Add(SqlQueryText.ΈР(), DbType.String).Value = records(index).Designation
                    _command.Parameters.Add(SqlQueryText.Ρί(), DbType.Double).Value = records(index).LegLength
                    _command.Parameters.Add(SqlQueryText.Ίю(), DbType.Double).Value = records(index).LegWidth
                    _command.Parameters.Add(SqlQueryText.Ρΰ(), DbType.Double).Value = records(index).Thickness
                    _command.Parameters.Add(SqlQueryText.Πκ(), DbType.Double).Value = records(index).RootRadius
                    _command.Parameters.Add(SqlQueryText.Ρα(), DbType.Double).Value = records(index).ToeRadius
                    _command.Parameters.Add(SqlQueryText.Ρβ(), DbType.Int16).Value = records(index).Category
                    _command.CommandText = sql
                    ret = _command.ExecuteNonQuery()
                    If ret > 0 Then
                        ret = 0
                    End If
                Next
            Catch ex As SQLiteException
                ret = ex.ErrorCode
            Catch ex As Exception
                _lastErrorMessage = ex.Message
                ret = 10000
            End Try
            result = ret
        End If

        Return result
    End Function

    ''' <summary>
    ''' Works like LoadRolCxRecords, but reads the detail tables and fills LegLength, LegWidth and
    ''' Thickness. ReadRolLCtrl calls it for every control row, and ReadTblRolL calls it for the one
    ''' row it selects. When no row matches it returns 0 and leaves records unchanged, so that
    ''' control row's TblRolL stays as it was first constructed.
    ''' </summary>
    Private Function LoadRolLxRecords(mmId As Integer, ByRef records() As FileFormat.RolLxStructure, systemFlag As Boolean) As Integer
        Dim result As Integer
        Dim ret As Integer
        Dim index As Integer
        Dim sql As String
        Dim columnName As String
        Dim reader As SQLiteDataReader = Nothing
        Dim column As Integer
        Dim condition As String
        Dim tableName As String
        Dim recordCount As Integer
        Dim row As Integer

        If systemFlag Then
            tableName = SqlQueryText.ΡΡ()
        Else
            tableName = SqlQueryText.ΡΣ()
        End If

        condition = SqlQueryText.fse() + CStr(mmId)
        sql = SqlQueryText.fsf() + tableName + condition
        recordCount = GetRecordNumber(tableName, condition)
        If recordCount < 1 Then
            result = 0
        Else
            ' The ReDim replaces the caller's array; in ReadTblRolL it replaces the single-slot
            ' array set up there.
            ReDim records(recordCount)
            For index = 1 To recordCount
                records(index) = New FileFormat.RolLxStructure
            Next index

            Try
                _command.CommandText = sql
                reader = _command.ExecuteReader()
                row = 1
                Do
                    reader.Read()
                    If reader.HasRows = False Then
                        Exit Do
                    End If
                    For column = 0 To reader.FieldCount - 1
                        If reader.IsDBNull(column) = False Then
                            columnName = reader.GetName(column)
                            Select Case columnName
                                Case SqlQueryText.Έξ()
                                    records(row).Designation = reader.Item(SqlQueryText.Έξ())
                                Case SqlQueryText.ΡΤ()
                                    records(row).LegLength = reader.Item(SqlQueryText.ΡΤ())
                                Case SqlQueryText.Ίω()
                                    records(row).LegWidth = reader.Item(SqlQueryText.Ίω())
                                Case SqlQueryText.ΡΥ()
                                    records(row).Thickness = reader.Item(SqlQueryText.ΡΥ())
                                Case SqlQueryText.aqm()
                                    records(row).RootRadius = reader.Item(SqlQueryText.aqm())
                                Case SqlQueryText.aqo()
                                    records(row).ToeRadius = reader.Item(SqlQueryText.aqo())
                                Case SqlQueryText.ΡΦ()
                                    records(row).Category = reader.Item(SqlQueryText.ΡΦ())
                            End Select
                        End If
                    Next column
                    row += 1
                Loop

                ' As in LoadRolCxRecords, a value below 2 means a positive count but no row
                ' copied, reported as 10000.
                If row < 2 Then
                    ret = 10000
                End If

                reader.Close()

            Catch ex As SQLiteException
                ret = ex.ErrorCode
            Catch ex As Exception
                _lastErrorMessage = ex.Message
                ret = 10000
            Finally
                If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
            End Try

            result = ret
        End If

        Return result
    End Function

End Class
