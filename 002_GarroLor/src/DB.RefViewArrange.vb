' Stores an array of reference-view arrangement records in SQLite and loads them back. Each record
' is a frame kind plus two frame IDs, with two child lists (integer reference IDs and string layer
' names) kept in separate tables keyed by the record's array position. Writing rebuilds the three
' tables, inserts one parent row per element from index 1 with that index as Id, then inserts each
' child list one row at a time with the same Id and a 1-based No. Reading counts the parent rows,
' sizes the array, runs the query, then loads each record's two lists by position. Every statement
' runs on the shared _command, and results come back as integers: 0 for success, the SQLite error
' code, or 10000 for other failures and for empty reads.
Option Strict Off
Option Explicit On
Imports System.Data
Imports System.Data.SQLite
Imports GarroLor.Queries

Partial Public Class DB

    ''' <summary>
    ''' Separate command used only by the history methods at the end of the class, so their
    ''' statement text never replaces the CommandText on the shared _command.
    ''' </summary>
    Private HistoryCommand As SQLiteCommand

    ''' <summary>
    ''' Inserts values(1..UBound) into the int-series table as (index, i, values(i)) rows; slot 0 is
    ''' never written. For example, values = {x, 7, 9} with index 4 gives rows (4,1,7) and (4,2,9).
    ''' Returns 0 for Nothing or a one-slot array, otherwise the outcome of the last insert or the
    ''' code of the first exception.
    ''' </summary>
    Private Function WriteIntSeries(ByVal index As Integer, ByVal values() As Integer) As Integer
        Dim _error_number As Integer = 0
        Dim sqlstring As String
        If values Is Nothing Then
            WriteIntSeries = 0
            Exit Function
        End If
        ' UBound 0 means only the unused slot 0 exists, so there is nothing to store.
        If UBound(values) < 1 Then Return 0
        ' The statement is assembled once, column list first and matching placeholders after the
        ' values clause, then reused for every element; column and placeholder parts must stay in
        ' the same order.
        sqlstring = SqlQueryText.InsertIntSeries()
        sqlstring = sqlstring & SqlQueryText.IdColumnPart()
        sqlstring = sqlstring & SqlQueryText.NoColumnPart()
        sqlstring = sqlstring & SqlQueryText.IntValueColumnPart()
        sqlstring = sqlstring & SqlQueryText.ValuesClause()
        sqlstring = sqlstring & SqlQueryText.IdParamPart()
        sqlstring = sqlstring & SqlQueryText.NoParamPart()
        sqlstring = sqlstring & SqlQueryText.IntValueParamPart()
        Try
            Dim i As Integer
            For i = 1 To UBound(values)
                ' _command is shared by every method in the class, so parameters left by an
                ' earlier statement are cleared before this row's three are added.
                _command.Parameters.Clear()
                _command.Parameters.Add(SqlQueryText.IdParam(), DbType.Int32).Value = index
                _command.Parameters.Add(SqlQueryText.NoParam(), DbType.Int32).Value = i
                _command.Parameters.Add(SqlQueryText.IntValueParam(), DbType.Int32).Value = values(i)
                _command.CommandText = sqlstring
                ' ExecuteNonQuery gives the affected row count; a positive count is turned into 0,
                ' and each pass overwrites the previous pass's result.
                _error_number = _command.ExecuteNonQuery
                If _error_number > 0 Then
                    _error_number = 0
                End If
            Next
        Catch Sqlex As SQLiteException
            ' A SQLite failure returns the library's error code, while any other exception stores
            ' its message in _lastErrorMessage and returns 10000; either way the loop stops at the
            ' failing element because the Try surrounds it.
            _error_number = Sqlex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            _error_number = 10000
        End Try
        Return _error_number
    End Function

    ''' <summary>
    ''' Same row-per-element layout as WriteIntSeries but targeting the string-series table, with
    ''' each values(i) bound as DbType.String.
    ''' </summary>
    Private Function WriteStringSeries(ByVal index As Integer, ByVal values() As String) As Integer
        Dim _error_number As Integer = 0
        Dim sqlstring As String
        If values Is Nothing Then
            WriteStringSeries = 0
            Exit Function
        End If
        If UBound(values) < 1 Then Return 0
        sqlstring = SqlQueryText.InsertStringSeries()
        sqlstring = sqlstring & SqlQueryText.IdColumnPart()
        sqlstring = sqlstring & SqlQueryText.NoColumnPart()
        sqlstring = sqlstring & SqlQueryText.StringValueColumnPart()
        sqlstring = sqlstring & SqlQueryText.ValuesClause()
        sqlstring = sqlstring & SqlQueryText.IdParamPart()
        sqlstring = sqlstring & SqlQueryText.NoParamPart()
        sqlstring = sqlstring & SqlQueryText.StringValueParamPart()
        Try
            Dim i As Integer
            For i = 1 To UBound(values)
                _command.Parameters.Clear()
                _command.Parameters.Add(SqlQueryText.IdParam(), DbType.Int32).Value = index
                _command.Parameters.Add(SqlQueryText.NoParam(), DbType.Int32).Value = i
                _command.Parameters.Add(SqlQueryText.StringValueParam(), DbType.String).Value = values(i)
                _command.CommandText = sqlstring
                _error_number = _command.ExecuteNonQuery
                If _error_number > 0 Then
                    _error_number = 0
                End If
            Next
        Catch Sqlex As SQLiteException
            _error_number = Sqlex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            _error_number = 10000
        End Try
        Return _error_number
    End Function

    ''' <summary>
    ''' Fills values(1..n) with the int series stored under index, in the order the SELECT returns
    ''' them. Returns 0 when no row exists (a view saved with an empty list), leaving values with
    ''' only slot 0.
    ''' </summary>
    Private Function ReadIntSeries(ByVal index As Integer, ByRef values() As Integer) As Integer
        Dim _error_number As Integer = 0
        Dim sqlstring As String
        Dim i As Integer
        ' values is reset before anything else, so every return path, failures included, leaves
        ' the caller an array with at least slot 0.
        ReDim values(0)
        ' The array is sized from this count before the SELECT runs, so the two must agree: a
        ' SELECT returning more rows than counted indexes past the array and ends in the general
        ' catch with 10000.
        Dim count As Integer = GetRecordNumber(SqlQueryText.IntSeriesTable(), SqlQueryText.WhereIdEquals() & index)
        If count < 1 Then
            ReadIntSeries = 0
            Exit Function
        End If
        ' Slots 1..count start at 0, so a row whose value column is NULL leaves its slot at 0.
        ReDim values(count)
        For i = 1 To count
            values(i) = 0
        Next
        ' The Id is appended to the SELECT as text; slots are filled in the order the SELECT
        ' returns rows, not by the stored No column.
        sqlstring = SqlQueryText.SelectIntSeriesWhereId() & index
        Dim reader As SQLiteDataReader = Nothing
        Try
            _command.CommandText = sqlstring
            reader = _command.ExecuteReader
            ' count is reused from here on as the next slot to fill, starting at 1.
            count = 1
            Do While True
                reader.Read()
                ' The loop ends when HasRows reports false, not on the return value of Read.
                If Not reader.HasRows Then Exit Do
                For i = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(i) = False Then
                        ' Columns are matched by name, so only the int value column is taken and
                        ' any other selected column is ignored.
                        Select Case reader.GetName(i)
                            Case SqlQueryText.IntValueColumn()
                                values(count) = CInt(reader(SqlQueryText.IntValueColumn()))
                        End Select
                    End If
                Next
                count = count + 1
            Loop
            reader.Close()
            ' count still 1 means rows were counted but the SELECT returned none, which is
            ' reported as 10000.
            If count < 2 Then
                _error_number = 10000
            End If
        Catch Sqlex As SQLiteException
            _error_number = Sqlex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            _error_number = 10000
        Finally
            ' Closes the reader on the exception path too, which the normal path already did after
            ' the loop.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        Return _error_number
    End Function

    ''' <summary>
    ''' Mirror of ReadIntSeries for the string-series table: values is sized from the row count for
    ''' this Id, filled in SELECT order, and slots without a non-NULL value stay "". Returns 0 with
    ''' only slot 0 when no rows exist.
    ''' </summary>
    Private Function ReadStringSeries(ByVal index As Integer, ByRef values() As String) As Integer
        Dim _error_number As Integer = 0
        Dim sqlstring As String
        Dim i As Integer
        ReDim values(0)
        Dim count As Integer = GetRecordNumber(SqlQueryText.StringSeriesTable(), SqlQueryText.WhereIdEquals() & index)
        If count < 1 Then
            ReadStringSeries = 0
            Exit Function
        End If
        ReDim values(count)
        For i = 1 To count
            values(i) = ""
        Next
        sqlstring = SqlQueryText.SelectStringSeriesWhereId() & index
        Dim reader As SQLiteDataReader = Nothing
        Try
            _command.CommandText = sqlstring
            reader = _command.ExecuteReader
            count = 1
            Do While True
                reader.Read()
                If Not reader.HasRows Then Exit Do
                For i = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(i) = False Then
                        Select Case reader.GetName(i)
                            Case SqlQueryText.StringValueColumn()
                                values(count) = CStr(reader(SqlQueryText.StringValueColumn()))
                        End Select
                    End If
                Next
                count = count + 1
            Loop
            reader.Close()
            If count < 2 Then
                _error_number = 10000
            End If
        Catch Sqlex As SQLiteException
            _error_number = Sqlex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            _error_number = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        Return _error_number
    End Function


    ''' <summary>
    ''' Replaces the stored arrangement with wdata(1..UBound). The three tables are recreated before
    ''' wdata is checked, so that step runs even when there is nothing to write. Each element i
    ''' becomes a parent row with Id = i, followed by its ViewRefID and ViewLayer lists under the
    ''' same Id. Returns 0 or the first error and stops writing at that element.
    ''' </summary>
    Public Function WriteRefViewArrange(ByVal wdata() As FileFormat.REFVIEWxStructure) As Integer
        Dim _error_number As Integer = 0
        Dim sqlstring As String

        ' With AutoAccess the connection is opened here and must be closed on every exit, which is
        ' why each early Return below calls Close first.
        If AutoAccess = True Then Open()
        RecreateRefViewArrangeTable()
        RecreateViewRefTable()
        RecreateViewLayerTable()
        If wdata Is Nothing Then
            If AutoAccess = True Then Close()
            Return _error_number
        End If
        If UBound(wdata) < 1 Then
            If AutoAccess = True Then Close()
            Return _error_number
        End If
        sqlstring = SqlQueryText.InsertRefViewArrange()
        sqlstring = sqlstring & SqlQueryText.IdColumnPart()
        sqlstring = sqlstring & SqlQueryText.FrameKindColumnPart()
        sqlstring = sqlstring & SqlQueryText.FrameId1ColumnPart()
        sqlstring = sqlstring & SqlQueryText.FrameId2ColumnPart()
        sqlstring = sqlstring & SqlQueryText.ValuesClause()
        sqlstring = sqlstring & SqlQueryText.IdParamPart()
        sqlstring = sqlstring & SqlQueryText.FrameKindParamPart()
        sqlstring = sqlstring & SqlQueryText.FrameId1ParamPart()
        sqlstring = sqlstring & SqlQueryText.FrameId2ParamPart()
        Try
            Dim i As Integer
            For i = 1 To UBound(wdata)
                _command.Parameters.Clear()
                ' The Id is the array position rather than a field of the structure;
                ' ReadRefViewArrange relies on this to pair each record with its child rows.
                _command.Parameters.Add(SqlQueryText.IdParam(), DbType.Int32).Value = i
                _command.Parameters.Add(SqlQueryText.FrameKindParam(), DbType.Int16).Value = wdata(i).FrameKind
                _command.Parameters.Add(SqlQueryText.FrameId1Param(), DbType.Int32).Value = wdata(i).FrameID1
                _command.Parameters.Add(SqlQueryText.FrameId2Param(), DbType.Int32).Value = wdata(i).FrameID2

                _command.CommandText = sqlstring
                _error_number = _command.ExecuteNonQuery()
                ' Unlike the series writers, a parent insert that affects no row counts as a
                ' failure (10000) here.
                If _error_number > 0 Then
                    _error_number = 0
                Else
                    _error_number = 10000
                End If
                If _error_number <> 0 Then Exit For
                ' The child lists are written only after the parent row succeeds and use the same
                ' i; a Nothing or one-slot list writes no rows and returns 0.
                _error_number = WriteViewIntSeries(i, wdata(i).ViewRefID)
                If _error_number <> 0 Then Exit For
                _error_number = WriteViewStringSeries(i, wdata(i).ViewLayer)
                If _error_number <> 0 Then Exit For
            Next
        Catch Sqlex As SQLiteException
            _error_number = Sqlex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            _error_number = 10000
        End Try
        ' Any failure clears the instance-wide _succeeded flag; this method never sets it back to
        ' True.
        If _error_number <> 0 Then _succeeded = False
        If AutoAccess = True Then Close()
        ' UpdateJobInfo runs only after a fully successful write, and after the AutoAccess Close.
        If _error_number = 0 Then
            UpdateJobInfo()
        End If
        Return _error_number
    End Function

    ''' <summary>
    ''' Fills rdatas(1..n) with arrangement records and their two child lists. whereinfo is run as
    ''' the complete SQL text, not appended as a WHERE clause; its default selects the whole table.
    ''' The array is sized from the table's full row count, so a filtering query leaves trailing
    ''' slots as newly constructed structures, and a query returning more rows than that count fails
    ''' with 10000.
    ''' </summary>
    Public Function ReadRefViewArrange(ByRef rdatas() As FileFormat.REFVIEWxStructure, Optional ByVal whereinfo As String = "Select * FROM REFVIEWARRANGE") As Integer
        Dim _error_number As Integer = 0
        Dim sqlstring As String
        Dim i As Integer
        Dim use_index As Integer = 0
        ' rdatas always has slot 0, even on the early return for an empty table.
        ReDim rdatas(0)

        If AutoAccess = True Then Open()
        ' The empty filter counts every row of the arrangement table.
        use_index = GetRecordNumber(SqlQueryText.RefViewArrangeTable(), "")
        If use_index < 1 Then
            If AutoAccess = True Then Close()
            Return 0
        End If
        ReDim rdatas(use_index)
        ' Each slot gets its own new structure so the field assignments below have an instance to
        ' write to; columns that come back NULL keep whatever the constructor set.
        For i = 1 To use_index
            rdatas(i) = New FileFormat.REFVIEWxStructure()
        Next

        sqlstring = whereinfo
        Dim reader As SQLiteDataReader = Nothing
        Try
            _command.CommandText = sqlstring
            reader = _command.ExecuteReader()
            use_index = 1
            Do While True
                reader.Read()
                If reader.HasRows = False Then Exit Do
                For i = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(i) = False Then
                        ' Matching by column name lets whereinfo return columns in any order or
                        ' extra ones; the Id column is not read, so a record's position comes only
                        ' from row order.
                        Select Case reader.GetName(i)
                            Case SqlQueryText.FrameKindColumn()
                                rdatas(use_index).FrameKind = CInt(reader(SqlQueryText.FrameKindColumn()))
                            Case SqlQueryText.FrameId1Column()
                                rdatas(use_index).FrameID1 = CInt(reader(SqlQueryText.FrameId1Column()))
                            Case SqlQueryText.FrameId2Column()
                                rdatas(use_index).FrameID2 = CInt(reader(SqlQueryText.FrameId2Column()))
                        End Select
                    End If
                Next
                use_index = use_index + 1
            Loop
            reader.Close()
            ' use_index still 1 means the table had rows but the query returned none, for example
            ' a filter that matches nothing, which is reported as 10000.
            If use_index < 2 Then
                _error_number = 10000
            Else
                ' Record i loads its lists by Id = i, which pairs correctly only when the query
                ' returns arrangement rows in Id order starting at 1. Any series failure becomes
                ' 10000 and stops the loop, so later records keep empty lists.
                For i = 1 To use_index - 1
                    ' A view saved with no reference IDs or no layers has no series rows; that
                    ' read leaves only slot 0 and is not a failure.
                    _error_number = ReadViewIntSeries(i, rdatas(i).ViewRefID)
                    If _error_number <> 0 Then
                        _error_number = 10000
                        Exit For
                    End If
                    _error_number = ReadViewStringSeries(i, rdatas(i).ViewLayer)
                    If _error_number <> 0 Then
                        _error_number = 10000
                        Exit For
                    End If
                Next
            End If
        Catch Sqlex As SQLiteException
            _error_number = Sqlex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            _error_number = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        If _error_number <> 0 Then _succeeded = False
        If AutoAccess = True Then Close()
        Return _error_number
    End Function

    ''' <summary>
    ''' Builds the table statement from a head, four column definitions and a tail, and runs it;
    ''' when ExecuteNonQuery reports a negative count, the table's rows are removed with DeleteFrom.
    ''' Returns False only if an exception is thrown, a result WriteRefViewArrange does not check.
    ''' </summary>
    Private Function RecreateRefViewArrangeTable() As Boolean
        Dim sqlstring As String

        RecreateRefViewArrangeTable = True
        sqlstring = SqlQueryText.CreateRefViewArrangeHead()
        sqlstring = sqlstring & SqlQueryText.IdColumnDef()
        sqlstring = sqlstring & SqlQueryText.FrameKindColumnDef()
        sqlstring = sqlstring & SqlQueryText.FrameId1ColumnDef()
        sqlstring = sqlstring & SqlQueryText.FrameId2ColumnDef()
        sqlstring = sqlstring & SqlQueryText.RefViewArrangeTail()
        Try
            _command.CommandText = sqlstring
            If _command.ExecuteNonQuery() < 0 Then
                DeleteFrom(SqlQueryText.RefViewArrangeTable())
            End If
        Catch ex As Exception
            RecreateRefViewArrangeTable = False
        End Try
    End Function

    ''' <summary>
    ''' Same pattern for the reference-ID child table, defined by Id, No and int value columns with
    ''' the series tail.
    ''' </summary>
    Private Function RecreateViewRefTable() As Boolean
        Dim sqlstring As String

        RecreateViewRefTable = True
        sqlstring = SqlQueryText.CreateViewRefHead()
        sqlstring = sqlstring & SqlQueryText.IdColumnDef()
        sqlstring = sqlstring & SqlQueryText.NoColumnDef()
        sqlstring = sqlstring & SqlQueryText.IntValueColumnDef()
        sqlstring = sqlstring & SqlQueryText.SeriesTableTail()
        Try
            _command.CommandText = sqlstring
            If _command.ExecuteNonQuery() < 0 Then
                DeleteFrom(SqlQueryText.ViewRefTable())
            End If
        Catch ex As Exception
            RecreateViewRefTable = False
        End Try
    End Function

    ''' <summary>
    ''' Same pattern for the layer child table, using a string value column in place of the int one.
    ''' </summary>
    Private Function RecreateViewLayerTable() As Boolean
        Dim sqlstring As String

        RecreateViewLayerTable = True
        sqlstring = SqlQueryText.CreateViewLayerHead()
        sqlstring = sqlstring & SqlQueryText.IdColumnDef()
        sqlstring = sqlstring & SqlQueryText.NoColumnDef()
        sqlstring = sqlstring & SqlQueryText.StringValueColumnDef()
        sqlstring = sqlstring & SqlQueryText.SeriesTableTail()
        Try
            _command.CommandText = sqlstring
            If _command.ExecuteNonQuery() < 0 Then
                DeleteFrom(SqlQueryText.ViewLayerTable())
            End If
        Catch ex As Exception
            RecreateViewLayerTable = False
        End Try
    End Function


    ''' <summary>
    ''' Writes one view's reference IDs into the view-ref child table as (index, position, value)
    ''' rows. A Nothing or slot-0-only list writes nothing, and ReadViewIntSeries later returns that
    ''' view as an empty list.
    ''' </summary>
    Private Function WriteViewIntSeries(ByVal index As Integer, ByVal values() As Integer) As Integer
        Dim _error_number As Integer = 0
        Dim sqlstring As String
        If values Is Nothing Then
            WriteViewIntSeries = 0
            Exit Function
        End If
        If UBound(values) < 1 Then Return 0
        sqlstring = SqlQueryText.InsertViewRef()
        sqlstring = sqlstring & SqlQueryText.IdColumnPart()
        sqlstring = sqlstring & SqlQueryText.NoColumnPart()
        sqlstring = sqlstring & SqlQueryText.IntValueColumnPart()
        sqlstring = sqlstring & SqlQueryText.ValuesClause()
        sqlstring = sqlstring & SqlQueryText.IdParamPart()
        sqlstring = sqlstring & SqlQueryText.NoParamPart()
        sqlstring = sqlstring & SqlQueryText.IntValueParamPart()
        Try
            Dim i As Integer
            For i = 1 To UBound(values)
                _command.Parameters.Clear()
                ' index is the parent row's Id and i the 1-based position, so each entry is
                ' identified by the (index, i) pair.
                _command.Parameters.Add(SqlQueryText.IdParam(), DbType.Int32).Value = index
                _command.Parameters.Add(SqlQueryText.NoParam(), DbType.Int32).Value = i
                _command.Parameters.Add(SqlQueryText.IntValueParam(), DbType.Int32).Value = values(i)
                _command.CommandText = sqlstring
                _error_number = _command.ExecuteNonQuery
                If _error_number > 0 Then
                    _error_number = 0
                End If
            Next
        Catch Sqlex As SQLiteException
            _error_number = Sqlex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            _error_number = 10000
        End Try
        Return _error_number
    End Function

    ''' <summary>
    ''' Writes one view's layer names into the view-layer child table, one row per element from
    ''' position 1, binding each name as DbType.String.
    ''' </summary>
    Private Function WriteViewStringSeries(ByVal index As Integer, ByVal values() As String) As Integer
        Dim _error_number As Integer = 0
        Dim sqlstring As String
        If values Is Nothing Then
            WriteViewStringSeries = 0
            Exit Function
        End If
        If UBound(values) < 1 Then Return 0
        sqlstring = SqlQueryText.InsertViewLayer()
        sqlstring = sqlstring & SqlQueryText.IdColumnPart()
        sqlstring = sqlstring & SqlQueryText.NoColumnPart()
        sqlstring = sqlstring & SqlQueryText.StringValueColumnPart()
        sqlstring = sqlstring & SqlQueryText.ValuesClause()
        sqlstring = sqlstring & SqlQueryText.IdParamPart()
        sqlstring = sqlstring & SqlQueryText.NoParamPart()
        sqlstring = sqlstring & SqlQueryText.StringValueParamPart()
        Try
            Dim i As Integer
            For i = 1 To UBound(values)
                _command.Parameters.Clear()
                _command.Parameters.Add(SqlQueryText.IdParam(), DbType.Int32).Value = index
                _command.Parameters.Add(SqlQueryText.NoParam(), DbType.Int32).Value = i
                _command.Parameters.Add(SqlQueryText.StringValueParam(), DbType.String).Value = values(i)
                _command.CommandText = sqlstring
                _error_number = _command.ExecuteNonQuery
                If _error_number > 0 Then
                    _error_number = 0
                End If
            Next
        Catch Sqlex As SQLiteException
            _error_number = Sqlex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            _error_number = 10000
        End Try
        Return _error_number
    End Function

    ''' <summary>
    ''' Reads one view's reference IDs into values(1..n); returns 0 with only slot 0 when the view
    ''' has none stored.
    ''' </summary>
    Private Function ReadViewIntSeries(ByVal index As Integer, ByRef values() As Integer) As Integer
        Dim _error_number As Integer = 0
        Dim sqlstring As String
        Dim i As Integer
        ReDim values(0)
        Dim count As Integer = GetRecordNumber(SqlQueryText.ViewRefTable(), SqlQueryText.WhereIdEquals() & index)
        If count < 1 Then
            ReadViewIntSeries = 0
            Exit Function
        End If
        ReDim values(count)
        For i = 1 To count
            values(i) = 0
        Next
        sqlstring = SqlQueryText.SelectViewRefWhereId() & index
        Dim reader As SQLiteDataReader = Nothing
        Try
            _command.CommandText = sqlstring
            reader = _command.ExecuteReader
            count = 1
            Do While True
                reader.Read()
                If Not reader.HasRows Then Exit Do
                For i = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(i) = False Then
                        Select Case reader.GetName(i)
                            Case SqlQueryText.IntValueColumn()
                                values(count) = CInt(reader(SqlQueryText.IntValueColumn()))
                        End Select
                    End If
                Next
                count = count + 1
            Loop
            reader.Close()
            If count < 2 Then
                _error_number = 10000
            End If
        Catch Sqlex As SQLiteException
            _error_number = Sqlex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            _error_number = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        Return _error_number
    End Function

    ''' <summary>
    ''' Reads one view's layer names into values(1..n); returns 0 with only slot 0 when the view
    ''' has none stored.
    ''' </summary>
    Private Function ReadViewStringSeries(ByVal index As Integer, ByRef values() As String) As Integer
        Dim _error_number As Integer = 0
        Dim sqlstring As String
        Dim i As Integer
        ReDim values(0)
        Dim count As Integer = GetRecordNumber(SqlQueryText.ViewLayerTable(), SqlQueryText.WhereIdEquals() & index)
        If count < 1 Then
            ReadViewStringSeries = 0
            Exit Function
        End If
        ReDim values(count)
        For i = 1 To count
            values(i) = ""
        Next
        sqlstring = SqlQueryText.SelectViewLayerWhereId() & index
        Dim reader As SQLiteDataReader = Nothing
        Try
            _command.CommandText = sqlstring
            reader = _command.ExecuteReader
            count = 1
            Do While True
                reader.Read()
                If Not reader.HasRows Then Exit Do
                For i = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(i) = False Then
                        Select Case reader.GetName(i)
                            Case SqlQueryText.StringValueColumn()
                                values(count) = CStr(reader(SqlQueryText.StringValueColumn()))
                        End Select
                    End If
                Next
                count = count + 1
            Loop
            reader.Close()
            If count < 2 Then
                _error_number = 10000
            End If
        Catch Sqlex As SQLiteException
            _error_number = Sqlex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            _error_number = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        Return _error_number
    End Function


    Public Function WriteHISTORYINFO(ByVal wdata() As FileFormat.HISTORYINFOxStructure) As Integer
        Dim _error_number As Integer = 0

        Return _error_number
    End Function

    Public Function ReadHISTORYINFO(ByRef rdata() As FileFormat.HISTORYINFOxStructure, Optional ByVal whereinfo As String = "") As Integer
        Dim _error_number As Integer = 0

        Return _error_number
    End Function

    ''' <summary>
    ''' Concatenates the seventeen HistoryTableSql parts in numeric order into one statement and
    ''' runs it on HistoryCommand. Returns True only when ExecuteNonQuery reports exactly 0 and no
    ''' exception occurs.
    ''' </summary>
    Private Function DropHistoryTable() As Boolean
        Dim sqlstring As String

        DropHistoryTable = True
        sqlstring = SqlQueryText.HistoryTableSql01()
        sqlstring = sqlstring & SqlQueryText.HistoryTableSql02()
        sqlstring = sqlstring & SqlQueryText.HistoryTableSql03()
        sqlstring = sqlstring & SqlQueryText.HistoryTableSql04()
        sqlstring = sqlstring & SqlQueryText.HistoryTableSql05()
        sqlstring = sqlstring & SqlQueryText.HistoryTableSql06()
        sqlstring = sqlstring & SqlQueryText.HistoryTableSql07()
        sqlstring = sqlstring & SqlQueryText.HistoryTableSql08()
        sqlstring = sqlstring & SqlQueryText.HistoryTableSql09()
        sqlstring = sqlstring & SqlQueryText.HistoryTableSql10()
        sqlstring = sqlstring & SqlQueryText.HistoryTableSql11()
        sqlstring = sqlstring & SqlQueryText.HistoryTableSql12()
        sqlstring = sqlstring & SqlQueryText.HistoryTableSql13()
        sqlstring = sqlstring & SqlQueryText.HistoryTableSql14()
        sqlstring = sqlstring & SqlQueryText.HistoryTableSql15()
        sqlstring = sqlstring & SqlQueryText.HistoryTableSql16()
        sqlstring = sqlstring & SqlQueryText.HistoryTableSql17()
        Try
            HistoryCommand.CommandText = sqlstring
            If HistoryCommand.ExecuteNonQuery() <> 0 Then DropHistoryTable = False
        Catch ex As Exception
            DropHistoryTable = False
        End Try
    End Function

    ''' <summary>
    ''' Runs the clear statement on HistoryCommand and returns False when it affects no rows, so
    ''' clearing an already-empty history reports False; any exception also gives False.
    ''' </summary>
    Public Function ClearHistory() As Boolean
        Dim sqlstring As String

        ClearHistory = True
        sqlstring = SqlQueryText.ClearHistorySql()
        Try
            HistoryCommand.CommandText = sqlstring
            If HistoryCommand.ExecuteNonQuery <= 0 Then
                ClearHistory = False
            End If
        Catch ex As Exception
            ClearHistory = False
        End Try
    End Function


    ''' <summary>
    ''' Appends one access record after CreateAccessTable; rows already in the table are not removed
    ''' here. An insert affecting no rows still returns 0, unlike the parent insert in
    ''' WriteRefViewArrange.
    ''' </summary>
    Public Function WriteTblAccess(ByVal TblAccessData As FileFormat.TblAccessxStructure) As Integer
        Dim _error_number As Integer = 0
        Dim sqlstring As String

        ' In VB a Nothing string equals "", so a Nothing DBname also takes this branch and OrElse
        ' skips the Contains call. The switch to BasicTool.TableFile happens before Open.
        If DBname = "" OrElse DBname.Contains(SqlQueryText.TableFileMarker()) = False Then
            DBname = BasicTool.TableFile
        End If
        If AutoAccess = True Then Open()
        CreateAccessTable()
        ' The Nothing check comes after the open and table creation, so the connection is closed
        ' before this early return.
        If TblAccessData Is Nothing Then
            If AutoAccess = True Then Close()
            Return _error_number
        End If
        sqlstring = SqlQueryText.InsertTblAccess()
        sqlstring = sqlstring & SqlQueryText.AppNameColumnPart()
        sqlstring = sqlstring & SqlQueryText.AppVersionColumnPart()
        sqlstring = sqlstring & SqlQueryText.UpdateDateTimeColumnPart()
        sqlstring = sqlstring & SqlQueryText.UpdateUserNameColumnPart()
        sqlstring = sqlstring & SqlQueryText.TableVersionColumnPart()
        sqlstring = sqlstring & SqlQueryText.TitleColumnPart()
        sqlstring = sqlstring & SqlQueryText.CommentColumnPart()
        sqlstring = sqlstring & SqlQueryText.ValuesClause()
        sqlstring = sqlstring & SqlQueryText.AppNameParamPart()
        sqlstring = sqlstring & SqlQueryText.AppVersionParamPart()
        sqlstring = sqlstring & SqlQueryText.UpdateDateTimeParamPart()
        sqlstring = sqlstring & SqlQueryText.UpdateUserNameParamPart()
        sqlstring = sqlstring & SqlQueryText.TableVersionParamPart()
        sqlstring = sqlstring & SqlQueryText.TitleParamPart()
        sqlstring = sqlstring & SqlQueryText.CommentParamPart()
        Try
            _command.Parameters.Clear()
            _command.Parameters.Add(SqlQueryText.AppNameParam(), DbType.String).Value = TblAccessData.AppName
            _command.Parameters.Add(SqlQueryText.AppVersionParam(), DbType.String).Value = TblAccessData.AppVersion
            _command.Parameters.Add(SqlQueryText.UpdateDateTimeParam(), DbType.String).Value = TblAccessData.UpdateDateTime
            _command.Parameters.Add(SqlQueryText.UpdateUserNameParam(), DbType.String).Value = TblAccessData.UpDateUserName
            ' TableVersion is bound as Int16; the other six fields, UpdateDateTime included, are
            ' bound as strings.
            _command.Parameters.Add(SqlQueryText.TableVersionParam(), DbType.Int16).Value = TblAccessData.TableVersion
            _command.Parameters.Add(SqlQueryText.TitleParam(), DbType.String).Value = TblAccessData.Title
            _command.Parameters.Add(SqlQueryText.CommentParam(), DbType.String).Value = TblAccessData.Comment
            _command.CommandText = sqlstring

            _error_number = _command.ExecuteNonQuery()
            If _error_number > 0 Then
                _error_number = 0
            End If
        Catch Sqlex As SQLiteException
            _error_number = Sqlex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            _error_number = 10000
        End Try
        ' A failed insert clears _succeeded before the AutoAccess Close, matching the other public
        ' writers.
        If _error_number <> 0 Then _succeeded = False
        If AutoAccess = True Then Close()
        Return _error_number
    End Function
End Class
