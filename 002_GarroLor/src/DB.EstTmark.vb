' Reads and writes sets of mark definitions in four related SQLite tables: a control table, a
' diameter table, a line table and a circle table, each chosen from a system or a user group of
' names by a flag. ReadEstTmark reads one control row and passes its table id to LoadDiameters,
' which calls LoadLines and LoadCircles for each diameter number. WriteEstTmarkAll first prepares
' the tables with CreateEstTmarkTables and then writes each set through SaveDiameters and the line
' and circle savers. Every method shares the class's _command and opens or closes the connection
' only when AutoAccess is set. Arrays are one-based throughout: index 0 is allocated but never
' read or written.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports GarroLor.ab

Partial Public Class DB

    ''' <summary>
    ''' Fills the ByRef EstTmark from the control table and returns 0 on success. Any nonzero result
    ''' (an SQLite error code or 10000) replaces EstTmark with a copy of a default set and clears
    ''' _succeeded.
    ''' </summary>
    Public Function ReadEstTmark(ByRef EstTmark As FileFormat.EstTmarkCtrlxStructure, Optional SystemFlag As Boolean = False) As Integer
        Dim result As Integer
        Dim sql As String
        Dim reader As SQLiteDataReader = Nothing
        Dim tableName As String
        Dim tblId As Integer = 0
        Dim tableVersion As Integer = 0
        Dim count As Integer
        ' backup holds a copy of a default set's diameter tree, so a failed read hands the caller
        ' defaults instead of a partly filled structure. Only Diameter is copied; backup's other
        ' fields keep the values its constructor gives.
        Dim backup As New FileFormat.EstTmarkCtrlxStructure()
        Dim defaults() As FileFormat.EstTmarkCtrlxStructure = DefaultDataSet.SetDefaultEstTmark()

        ' Takes the first default set from index 1 whose UseFlag matches and stops. If no set
        ' matches, backup's diameters stay as constructed. Each diameter, line and circle is
        ' rebuilt through its constructor, field by field.
        For i As Integer = 1 To UBound(defaults, 1)
            If defaults(i).UseFlag = SqlQueryText.Τ() Then
                ReDim backup.Diameter(UBound(defaults(i).Diameter, 1))
                For j As Integer = 1 To UBound(defaults(i).Diameter, 1)
                    backup.Diameter(j) = New FileFormat.EstTmarkxStructure(defaults(i).Diameter(j).Designation, defaults(i).Diameter(j).DrawSize, defaults(i).Diameter(j).MarkOffset)
                    ReDim backup.Diameter(j).Line(UBound(defaults(i).Diameter(j).Line, 1))
                    For k As Integer = 1 To UBound(defaults(i).Diameter(j).Line, 1)
                        backup.Diameter(j).Line(k) = New FileFormat.EstTmarkLinexStructure(defaults(i).Diameter(j).Line(k).StartX, defaults(i).Diameter(j).Line(k).StartY, defaults(i).Diameter(j).Line(k).EndX, defaults(i).Diameter(j).Line(k).EndY)
                    Next
                    ReDim backup.Diameter(j).Circle(UBound(defaults(i).Diameter(j).Circle, 1))
                    For k As Integer = 1 To UBound(defaults(i).Diameter(j).Circle, 1)
                        backup.Diameter(j).Circle(k) = New FileFormat.EstTmarkCirclexStructure(defaults(i).Diameter(j).Circle(k).CenterX, defaults(i).Diameter(j).Circle(k).CenterY, defaults(i).Diameter(j).Circle(k).Radius, defaults(i).Diameter(j).Circle(k).RotS, defaults(i).Diameter(j).Circle(k).RotE)
                    Next
                Next
                Exit For
            End If
        Next

        ' EstTmark is reset before reading, so nothing from the caller's earlier value survives a
        ' successful read.
        EstTmark = New FileFormat.EstTmarkCtrlxStructure()

        If SystemFlag Then
            tableName = SqlQueryText.ΐС()
        Else
            tableName = SqlQueryText.ΞЅ()
        End If

        ' Only system reads redirect DBname to BasicTool.TableFile, and only when it is empty or
        ' lacks the expected text. User reads use whatever DBname already holds.
        If SystemFlag AndAlso (DBname = "" Or Not DBname.Contains(SqlQueryText.hof())) Then
            DBname = BasicTool.TableFile
        End If

        ' Open here pairs with Close at the end. With AutoAccess off, the caller must already have
        ' the connection open for _command to run.
        If AutoAccess Then
            Open()
        End If

        sql = SqlQueryText.fsf() & tableName
        sql &= SqlQueryText.ΈΘ()

        Try
            _command.CommandText = sql
            reader = _command.ExecuteReader()
            count = 0
            ' Only one row is read. If the control table holds several sets, only the first row
            ' returned is loaded, and its tblId decides which diameters follow.
            reader.Read()
            If reader.HasRows Then
                count += 1
                For i As Integer = 0 To reader.FieldCount - 1
                    ' Null columns are skipped, which leaves tblId and tableVersion at 0.
                    If Not reader.IsDBNull(i) Then
                        Select Case reader.GetName(i)
                            Case SqlQueryText.fsg()
                                tblId = CInt(reader(SqlQueryText.fsg()))
                            Case SqlQueryText.ΐл()
                                tableVersion = CInt(reader(SqlQueryText.ΐл()))
                        End Select
                    End If
                Next
                EstTmark.TblID = tblId
                EstTmark.TableVersion = tableVersion
            End If
            reader.Close()

            ' An empty control table counts as a failure (10000), so the default copy is returned.
            ' count is at most 1 here, so the loop calls LoadDiameters exactly once.
            If count = 0 Then
                result = 10000
            Else
                result = 0
                For i As Integer = 1 To count
                    result = LoadDiameters(tblId, EstTmark.Diameter, SystemFlag)
                Next
            End If
        Catch ex As SQLiteException
            ' The SQLite error code is returned as is, and _lastErrorMessage is not set on this
            ' path.
            result = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        Finally
            ' Closes the reader when an exception left it open, so the shared _command can run its
            ' next query.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then
                reader.Close()
            End If
        End Try

        ' The whole structure is replaced, including TblID and TableVersion. These may already
        ' have been set from the row when the failure came later, inside LoadDiameters.
        If result <> 0 Then
            EstTmark = backup
            _succeeded = False
        End If

        If AutoAccess Then
            Close()
        End If

        Return result
    End Function

    ''' <summary>
    ''' Writes each set of EstTmarkCtrl from index 1 as a control row followed by its diameters. A
    ''' set's position i becomes its table id, so the third set is stored under id 3, and
    ''' ReadEstTmark later passes that id to LoadDiameters.
    ''' </summary>
    Public Function WriteEstTmarkAll(ByRef EstTmarkCtrl As FileFormat.EstTmarkCtrlxStructure(), Optional SystemFlag As Boolean = False) As Integer
        Dim ret As Integer = 0
        Dim sql, tableName As String

        If SystemFlag Then
            tableName = SqlQueryText.ΐС()
        Else
            tableName = SqlQueryText.ΞЅ()
        End If

        If SystemFlag AndAlso (DBname = "" Or Not DBname.Contains(SqlQueryText.hof())) Then
            DBname = BasicTool.TableFile
        End If

        If AutoAccess Then
            Open()
        End If

        ' Runs before the empty check, so the tables are prepared even when nothing is written.
        ' Its Boolean result is not checked.
        CreateEstTmarkTables(SystemFlag)

        ' A null array, or one holding only slot 0, returns 0 without inserting anything. On this
        ' path SaveHeaderInfo is not called either.
        If EstTmarkCtrl Is Nothing OrElse UBound(EstTmarkCtrl, 1) < 1 Then
            If AutoAccess Then
                Close()
            End If
            Return ret
        End If

        sql = SqlQueryText.cta() & tableName & SqlQueryText.ctb()
        sql &= SqlQueryText.Γц()
        sql &= SqlQueryText.Δª()
        sql &= SqlQueryText.ΐп()
        sql &= SqlQueryText.ΓЎ()
        sql &= SqlQueryText.cti()
        sql &= SqlQueryText.Γј()
        sql &= SqlQueryText.hxl()
        sql &= SqlQueryText.ΐю()
        sql &= SqlQueryText.ΓО()

        Try
            For i As Integer = 1 To UBound(EstTmarkCtrl, 1)
                _command.Parameters.Clear()
                ' The table id is the loop position. The diameter, line and circle rows written by
                ' SaveDiameters carry the same id.
                _command.Parameters.Add(SqlQueryText.ctp(), DbType.Int16).Value = i
                _command.Parameters.Add(SqlQueryText.cvt(), DbType.String).Value = EstTmarkCtrl(i).TableName
                _command.Parameters.Add(SqlQueryText.cvu(), DbType.String).Value = EstTmarkCtrl(i).UseFlag
                ' The version column is written as 1. CreateEstTmarkTables runs its update steps
                ' only when this value reads below 1, so tables written here skip those steps on
                ' later calls.
                _command.Parameters.Add(SqlQueryText.ΐћ(), DbType.Int16).Value = 1
                _command.CommandText = sql
                ret = _command.ExecuteNonQuery()
                ' The insert's row count is discarded and ret then takes SaveDiameters' result.
                ' The loop stops at the first set whose diameters fail to save.
                If ret > 0 Then
                    ret = 0
                End If
                ret = SaveDiameters(i, EstTmarkCtrl(i).Diameter, SystemFlag)
                If ret <> 0 Then Exit For
            Next
        Catch ex As SQLiteException
            ' An SQLite error from any insert ends the loop and becomes the return value.
            ret = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ret = 10000
        End Try

        If ret <> 0 Then
            _succeeded = False
        End If

        If AutoAccess Then
            Close()
        End If

        ' Runs after Close and whatever ret holds, so it is reached on both success and failure
        ' once the empty-array return is passed.
        SaveHeaderInfo(SystemFlag)

        Return ret
    End Function

    ''' <summary>
    ''' Builds one statement per table for the group chosen by systemFlag, then reads the control
    ''' table's version, then runs each statement in turn. Returns False only when running the
    ''' statements throws; errors from the version probe are swallowed.
    ''' </summary>
    Private Function CreateEstTmarkTables(systemFlag As Boolean) As Boolean
        Dim result As Boolean = True
        Dim tableCount As Integer = 4
        ' Both arrays are sized tableCount + 1 and used from index 1, following the one-based
        ' convention.
        Dim sqls(tableCount) As String
        Dim tableNames(tableCount) As String
        Dim idx As Integer
        Dim version As Integer
        Dim exists As Boolean
        Dim sql As String
        Dim reader As SQLiteDataReader = Nothing

        If systemFlag Then
            idx += 1
            tableNames(idx) = SqlQueryText.ΐС()
            idx += 1
            tableNames(idx) = SqlQueryText.ΐТ()
            idx += 1
            tableNames(idx) = SqlQueryText.ΐУ()
            idx += 1
            tableNames(idx) = SqlQueryText.ΐФ()
        Else
            idx += 1
            tableNames(idx) = SqlQueryText.ΞЅ()
            idx += 1
            tableNames(idx) = SqlQueryText.Ξο()
            idx += 1
            tableNames(idx) = SqlQueryText.Ξί()
            idx += 1
            tableNames(idx) = SqlQueryText.ΞΥ()
        End If

        ' idx restarts so each statement lands at the same index as its table name. The check i =
        ' 2 below depends on slot 2 holding the diameter table, the same table LoadDiameters
        ' reads.
        idx = 0

        idx += 1
        ' Every statement is built from the same prefix, the table name and that table's column
        ' fragments. The line and circle tables share their leading fragments with the diameter
        ' table.
        sqls(idx) = SqlQueryText.gme() & tableNames(idx) & SqlQueryText.gmf()
        sqls(idx) &= SqlQueryText.Γө()
        sqls(idx) &= SqlQueryText.hct()
        sqls(idx) &= SqlQueryText.gmn()
        sqls(idx) &= SqlQueryText.ΔΚ()

        idx += 1
        sqls(idx) = SqlQueryText.gme() & tableNames(idx) & SqlQueryText.gmf()
        sqls(idx) &= SqlQueryText.ΞІ()
        sqls(idx) &= SqlQueryText.ΞЇ()
        sqls(idx) &= SqlQueryText.ΞЈ()
        sqls(idx) &= SqlQueryText.ΞЉ()
        sqls(idx) &= SqlQueryText.ΞЊ()
        sqls(idx) &= SqlQueryText.ΞЋ()
        sqls(idx) &= SqlQueryText.Δι()

        idx += 1
        sqls(idx) = SqlQueryText.gme() & tableNames(idx) & SqlQueryText.gmf()
        sqls(idx) &= SqlQueryText.ΞІ()
        sqls(idx) &= SqlQueryText.ΞЇ()
        sqls(idx) &= SqlQueryText.ΞЌ()
        sqls(idx) &= SqlQueryText.ΞЎ()
        sqls(idx) &= SqlQueryText.ΞЏ()
        sqls(idx) &= SqlQueryText.ΞА()
        sqls(idx) &= SqlQueryText.ΞБ()
        sqls(idx) &= SqlQueryText.ΞВ()

        idx += 1
        sqls(idx) = SqlQueryText.gme() & tableNames(idx) & SqlQueryText.gmf()
        sqls(idx) &= SqlQueryText.ΞІ()
        sqls(idx) &= SqlQueryText.ΞЇ()
        sqls(idx) &= SqlQueryText.ΞГ()
        sqls(idx) &= SqlQueryText.Αү()
        sqls(idx) &= SqlQueryText.ΑҰ()
        sqls(idx) &= SqlQueryText.Αұ()
        sqls(idx) &= SqlQueryText.ΞД()
        sqls(idx) &= SqlQueryText.ΞЕ()
        sqls(idx) &= SqlQueryText.ΞЖ()

        ' version starts at 1 and exists at False, so a probe that throws, for example on a
        ' missing table, leaves version at 1 after the check below. version ends below 1 only when
        ' a control row exists and its version column is null, absent or under 1. A row with
        ' version 0 gives 0 and the update steps run; a row with 1 gives 1; no row gives 1.
        version = 1
        exists = False
        Try
            sql = SqlQueryText.fsf() & tableNames(1)
            sql &= SqlQueryText.ΈΘ()
            _command.CommandText = sql
            reader = _command.ExecuteReader()
            version = 0
            reader.Read()
            If reader.HasRows Then
                For i As Integer = 0 To reader.FieldCount - 1
                    If Not reader.IsDBNull(i) Then
                        Select Case reader.GetName(i)
                            Case SqlQueryText.ΐл()
                                ' Leaves the column loop as soon as the version column is found.
                                version = CInt(reader(SqlQueryText.ΐл()))
                                Exit For
                        End Select
                    End If
                Next
                exists = True
            End If
            reader.Close()
        Catch ex As Exception
            version = 0
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then
                reader.Close()
            End If
        End Try

        If Not exists Then
            version = 1
        End If

        ' For each of the four tables: when ExecuteNonQuery reports a negative count, the table's
        ' rows are removed with DeleteFrom. On an old-version database, any table whose name
        ' contains the user control table name gets its version column updated, and the diameter
        ' table gets its ΞЄ column updated, which LoadDiameters reads as CornerRemove.
        Try
            For i As Integer = 1 To tableCount
                _command.CommandText = sqls(i)
                If _command.ExecuteNonQuery() < 0 Then
                    DeleteFrom(tableNames(i))
                    If version < 1 Then
                        If InStr(tableNames(i), SqlQueryText.ΞЅ()) > 0 Then
                            UpdateFieldWhere(tableNames(i), SqlQueryText.ΐл(), SqlQueryText.ΌΪ())
                        End If
                        If i = 2 Then
                            UpdateFieldWhere(tableNames(i), SqlQueryText.ΞЄ(), SqlQueryText.ΌΪ())
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            ' An exception skips the remaining tables. The False result is ignored by
            ' WriteEstTmarkAll.
            result = False
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Replaces diameters with the rows stored under tblId, then loads the lines and circles of
    ''' each diameter. When no rows exist, the result is a one-slot array holding only the unused
    ''' index 0, with return value 0.
    ''' </summary>
    Private Function LoadDiameters(tblId As Integer, ByRef diameters As FileFormat.EstTmarkxStructure(), systemFlag As Boolean) As Integer
        Dim ret As Integer = 0
        diameters = New FileFormat.EstTmarkxStructure(0) {}
        Dim sql, condition As String
        Dim reader As SQLiteDataReader = Nothing
        Dim tableName As String

        If systemFlag Then
            tableName = SqlQueryText.ΐТ()
        Else
            tableName = SqlQueryText.Ξο()
        End If

        condition = SqlQueryText.fse() & CStr(tblId)
        sql = SqlQueryText.fsf() & tableName & condition

        ' The count uses the same condition as the query, so the array matches the rows expected.
        ' For example, 3 rows give ReDim diameters(3), and slots 1 to 3 are filled in row order.
        Dim count As Integer = GetRecordNumber(tableName, condition)
        If count < 1 Then
            Return 0
        End If

        ReDim diameters(count)
        For i As Integer = 1 To count
            diameters(i) = New FileFormat.EstTmarkxStructure()
        Next

        Try
            _command.CommandText = sql
            reader = _command.ExecuteReader()
            count = 0
            ' Each row fills the next slot. Columns are matched by name, so the column order in
            ' the table does not matter, and null columns leave the field at its default.
            Do
                reader.Read()
                If Not reader.HasRows Then
                    Exit Do
                End If
                count += 1
                For i As Integer = 0 To reader.FieldCount - 1
                    If Not reader.IsDBNull(i) Then
                        Select Case reader.GetName(i)
                            Case SqlQueryText.Έξ()
                                diameters(count).Designation = CStr(reader(SqlQueryText.Έξ()))
                            Case SqlQueryText.ΞЂ()
                                diameters(count).DrawSize = CDbl(reader(SqlQueryText.ΞЂ()))
                            Case SqlQueryText.ΞЃ()
                                diameters(count).MarkOffset = CDbl(reader(SqlQueryText.ΞЃ()))
                            Case SqlQueryText.ΞЄ()
                                diameters(count).CornerRemove = CInt(reader(SqlQueryText.ΞЄ()))
                        End Select
                    End If
                Next
            Loop
            reader.Close()

            ' The count query found rows but the reader returned none, so the result is 10000.
            If count = 0 Then
                ret = 10000
            Else
                ' Shapes are looked up by the row's position i, which SaveDiameters wrote as the
                ' diameter number. This matches only while rows come back in the order they were
                ' saved. The first failing result of LoadLines or LoadCircles becomes ret and
                ' ends the loop.
                For i As Integer = 1 To count
                    ret = LoadLines(tblId, i, diameters(i).Line, systemFlag)
                    If ret = 0 Then ret = LoadCircles(tblId, i, diameters(i).Circle, systemFlag)
                    If ret <> 0 Then Exit For
                Next
            End If
        Catch ex As SQLiteException
            ret = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ret = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then
                reader.Close()
            End If
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Loads the lines saved for one diameter of one set, using the same count-then-fill steps as
    ''' LoadDiameters. A diameter with no lines is a success that leaves only slot 0.
    ''' </summary>
    Private Function LoadLines(tblId As Integer, diameterNo As Integer, ByRef lines As FileFormat.EstTmarkLinexStructure(), systemFlag As Boolean) As Integer
        Dim ret As Integer = 0
        lines = New FileFormat.EstTmarkLinexStructure(0) {}
        Dim sql, condition As String
        Dim reader As SQLiteDataReader = Nothing
        Dim tableName As String

        If systemFlag Then
            tableName = SqlQueryText.ΐУ()
        Else
            tableName = SqlQueryText.Ξί()
        End If

        ' The filter joins the table id and the diameter number. With tblId 2 and diameterNo 3,
        ' only the lines saved for the third diameter of set 2 are returned.
        condition = SqlQueryText.fse() & CStr(tblId) & SqlQueryText.Ξω() & CStr(diameterNo)
        sql = SqlQueryText.fsf() & tableName & condition

        Dim count As Integer = GetRecordNumber(tableName, condition)
        If count < 1 Then
            Return 0
        End If

        ReDim lines(count)
        For i As Integer = 1 To count
            lines(i) = New FileFormat.EstTmarkLinexStructure()
        Next

        Try
            _command.CommandText = sql
            reader = _command.ExecuteReader()
            count = 0
            Do
                reader.Read()
                If Not reader.HasRows Then
                    Exit Do
                End If
                count += 1
                For i As Integer = 0 To reader.FieldCount - 1
                    If Not reader.IsDBNull(i) Then
                        Select Case reader.GetName(i)
                            Case SqlQueryText.Ξό()
                                lines(count).StartX = CDbl(reader(SqlQueryText.Ξό()))
                            Case SqlQueryText.Ξύ()
                                lines(count).StartY = CDbl(reader(SqlQueryText.Ξύ()))
                            Case SqlQueryText.Ξώ()
                                lines(count).EndX = CDbl(reader(SqlQueryText.Ξώ()))
                            Case SqlQueryText.ΞЁ()
                                lines(count).EndY = CDbl(reader(SqlQueryText.ΞЁ()))
                        End Select
                    End If
                Next
            Loop
            reader.Close()

            ' A positive count followed by an empty read is reported as 10000.
            If count = 0 Then
                ret = 10000
            End If
        Catch ex As SQLiteException
            ret = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ret = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then
                reader.Close()
            End If
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Loads the circles saved for one diameter of one set, in the same way as LoadLines, with five
    ''' fields per row. A diameter with no circles returns 0 and leaves only slot 0.
    ''' </summary>
    Private Function LoadCircles(tblId As Integer, diameterNo As Integer, ByRef circles As FileFormat.EstTmarkCirclexStructure(), systemFlag As Boolean) As Integer
        Dim ret As Integer = 0
        circles = New FileFormat.EstTmarkCirclexStructure(0) {}
        Dim sql, condition As String
        Dim reader As SQLiteDataReader = Nothing
        Dim tableName As String

        If systemFlag Then
            tableName = SqlQueryText.ΐФ()
        Else
            tableName = SqlQueryText.ΞΥ()
        End If

        condition = SqlQueryText.fse() & CStr(tblId) & SqlQueryText.Ξω() & CStr(diameterNo)
        sql = SqlQueryText.fsf() & tableName & condition

        Dim count As Integer = GetRecordNumber(tableName, condition)
        If count < 1 Then
            Return 0
        End If

        ReDim circles(count)
        For i As Integer = 1 To count
            circles(i) = New FileFormat.EstTmarkCirclexStructure()
        Next

        Try
            _command.CommandText = sql
            reader = _command.ExecuteReader()
            count = 0
            Do
                reader.Read()
                If Not reader.HasRows Then
                    Exit Do
                End If
                count += 1
                For i As Integer = 0 To reader.FieldCount - 1
                    If Not reader.IsDBNull(i) Then
                        Select Case reader.GetName(i)
                            Case SqlQueryText.ΒҸ()
                                circles(count).CenterX = CDbl(reader(SqlQueryText.ΒҸ()))
                            Case SqlQueryText.Βҹ()
                                circles(count).CenterY = CDbl(reader(SqlQueryText.Βҹ()))
                            Case SqlQueryText.ΒҺ()
                                circles(count).Radius = CDbl(reader(SqlQueryText.ΒҺ()))
                            Case SqlQueryText.Ξϊ()
                                circles(count).RotS = CDbl(reader(SqlQueryText.Ξϊ()))
                            Case SqlQueryText.Ξϋ()
                                circles(count).RotE = CDbl(reader(SqlQueryText.Ξϋ()))
                        End Select
                    End If
                Next
            Loop
            reader.Close()

            ' As in LoadLines, a positive count followed by an empty read is reported as 10000.
            If count = 0 Then
                ret = 10000
            End If
        Catch ex As SQLiteException
            ret = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ret = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then
                reader.Close()
            End If
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Inserts one row per diameter from index 1 under tblId, numbering each row by its position,
    ''' then saves its lines and circles under the same table id and diameter number. LoadLines and
    ''' LoadCircles filter by that same pair.
    ''' </summary>
    Private Function SaveDiameters(tblId As Integer, diameters As FileFormat.EstTmarkxStructure(), systemFlag As Boolean) As Integer
        Dim ret As Integer = 0
        Dim sql, tableName As String

        If systemFlag Then
            tableName = SqlQueryText.ΐТ()
        Else
            tableName = SqlQueryText.Ξο()
        End If

        ' A null array, or one holding only slot 0, returns 0 with no inserts, so the set keeps
        ' only its control row.
        If diameters Is Nothing OrElse UBound(diameters, 1) < 1 Then
            Return ret
        End If

        sql = SqlQueryText.cta() & tableName & SqlQueryText.ctb()
        sql &= SqlQueryText.Γц()
        sql &= SqlQueryText.Ές()
        sql &= SqlQueryText.Έώ()
        sql &= SqlQueryText.Ξπ()
        sql &= SqlQueryText.Ξρ()
        sql &= SqlQueryText.Ξς()
        sql &= SqlQueryText.cti()
        sql &= SqlQueryText.Γј()
        sql &= SqlQueryText.ΈЄ()
        sql &= SqlQueryText.ΈБ()
        sql &= SqlQueryText.Ξσ()
        sql &= SqlQueryText.Ξτ()
        sql &= SqlQueryText.Ξυ()

        Try
            For i As Integer = 1 To UBound(diameters, 1)
                _command.Parameters.Clear()
                _command.Parameters.Add(SqlQueryText.ctp(), DbType.Int16).Value = tblId
                ' The diameter number is the position i, so the second diameter is stored as 2.
                ' LoadDiameters later passes each row's position as diameterNo when loading
                ' shapes.
                _command.Parameters.Add(SqlQueryText.ctq(), DbType.Int16).Value = i
                _command.Parameters.Add(SqlQueryText.ΈР(), DbType.String).Value = diameters(i).Designation
                _command.Parameters.Add(SqlQueryText.Ξφ(), DbType.Double).Value = diameters(i).DrawSize
                _command.Parameters.Add(SqlQueryText.Ξχ(), DbType.Double).Value = diameters(i).MarkOffset
                ' CornerRemove is stored as a 16-bit integer and read back with CInt in
                ' LoadDiameters.
                _command.Parameters.Add(SqlQueryText.Ξψ(), DbType.Int16).Value = diameters(i).CornerRemove
                _command.CommandText = sql
                ret = _command.ExecuteNonQuery()
                ' ret is overwritten by the two shape saves. The first failing result of
                ' SaveLineEntities or SaveCircleEntities is returned and ends the loop.
                If ret > 0 Then
                    ret = 0
                End If
                ret = SaveLineEntities(tblId, i, diameters(i).Line, systemFlag)
                If ret = 0 Then ret = SaveCircleEntities(tblId, i, diameters(i).Circle, systemFlag)
                If ret <> 0 Then Exit For
            Next
        Catch ex As SQLiteException
            ' An SQLite error on any insert in this loop ends it and is returned; WriteEstTmarkAll
            ' then stops at this set.
            ret = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ret = 10000
        End Try

        Return ret
    End Function

End Class
