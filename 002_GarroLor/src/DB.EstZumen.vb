' Reads and writes a set of control records, each with many nested lists, through the shared
' SQLite command `_command`, using either the system tables or the regular ones depending on a
' flag. The readers first fill the header rows, then load each entry's sub-lists by calling one
' loader per list with that entry's TblID. The writer does the reverse with one saver per list,
' all keyed by the same id. Every array is 1-based and slot 0 is unused. Results use one status
' scheme: 0 for success, the SQLite error code for database exceptions, and 10000 for any other
' failure, whose message goes to `_lastErrorMessage`.
Option Strict Off
Option Explicit On
Imports System.Data.SQLite
Imports GarroLor.Queries

Partial Public Class DB

    ''' <summary>
    ''' Inserts one row per line segment under the (tblId, subId) key and returns the status code of
    ''' the last step.
    ''' </summary>
    Private Function SaveLineEntities(ByVal tblId As Integer, ByVal subId As Integer, ByVal lines As FileFormat.EstTmarkLinexStructure(), ByVal systemFlag As Boolean) As Integer

        Dim result As Integer = 0
        Dim sql As String
        Dim targetTable As String
        ' The flag picks the table: `systemFlag` true writes to the system table set, false to the
        ' regular one.
        If systemFlag = True Then
            targetTable = SqlQueryText.ΐУ()
        Else
            targetTable = SqlQueryText.Ξί()
        End If

        ' Slot 0 is unused, so `UBound = 0` means no entries. In that case the function returns 0
        ' without touching the database.
        If lines Is Nothing OrElse UBound(lines) < 1 Then
            SaveLineEntities = result
        Else
            ' The statement text is assembled once from fragments with the table name spliced in,
            ' and every value is bound as a parameter, so the same text serves every row.
            sql = SqlQueryText.cta() + targetTable + SqlQueryText.ctb()
            sql += SqlQueryText.Γц() + SqlQueryText.Ές()
            sql += SqlQueryText.Ξΰ() + SqlQueryText.Ξα() + SqlQueryText.Ξβ() + SqlQueryText.Ξγ() + SqlQueryText.Ξδ()
            sql += SqlQueryText.cti() + SqlQueryText.Γј() + SqlQueryText.ΈЄ()
            sql += SqlQueryText.Ξε() + SqlQueryText.Ξζ() + SqlQueryText.Ξη() + SqlQueryText.Ξθ() + SqlQueryText.Ξι()

            Try

                Dim count As Integer = UBound(lines)
                For index As Integer = 1 To count

                    ' `_command` is shared by every method of the class, so leftover parameters
                    ' from the previous row or an earlier call must be cleared before binding this
                    ' row.
                    _command.Parameters.Clear()
                    _command.Parameters.Add(SqlQueryText.ctp(), DbType.Int16).Value = tblId
                    _command.Parameters.Add(SqlQueryText.ctq(), DbType.Int16).Value = subId

                    ' The array position is stored as the row's sequence number. For example,
                    ' `lines(3)` is written with 3, which lets a reader restore the order.
                    _command.Parameters.Add(SqlQueryText.Ξκ(), DbType.Int16).Value = index

                    _command.Parameters.Add(SqlQueryText.Ξλ(), DbType.Double).Value = lines(index).StartX
                    _command.Parameters.Add(SqlQueryText.Ξμ(), DbType.Double).Value = lines(index).StartY
                    _command.Parameters.Add(SqlQueryText.Ξν(), DbType.Double).Value = lines(index).EndX
                    _command.Parameters.Add(SqlQueryText.Ξξ(), DbType.Double).Value = lines(index).EndY

                    _command.CommandText = sql
                    ' `ExecuteNonQuery` returns the number of affected rows, such as 1. Any
                    ' positive count is folded to 0 so the status scheme stays uniform.
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then result = 0

                Next

            Catch sqlEx As SQLiteException
                ' An exception leaves the loop, so rows after the failing one are never attempted.
                ' Rows executed before it are not undone here.
                result = sqlEx.ErrorCode
            Catch ex As System.Exception
                _lastErrorMessage = ex.Message
                ' 10000 is the generic non-SQLite failure code. The message is kept for the caller
                ' to read.
                result = 10000
            End Try

            SaveLineEntities = result
        End If

    End Function

    ''' <summary>
    ''' Inserts one row per circle or arc under the (tblId, subId) key. It follows the same flow and
    ''' status rules as `SaveLineEntities`.
    ''' </summary>
    Private Function SaveCircleEntities(ByVal tblId As Integer, ByVal subId As Integer, ByVal circles As FileFormat.EstTmarkCirclexStructure(), ByVal systemFlag As Boolean) As Integer

        Dim result As Integer = 0
        Dim sql As String
        Dim targetTable As String
        If systemFlag = True Then
            targetTable = SqlQueryText.ΐФ()
        Else
            targetTable = SqlQueryText.ΞΥ()
        End If

        If circles Is Nothing OrElse UBound(circles) < 1 Then
            SaveCircleEntities = result
        Else
            sql = SqlQueryText.cta() + targetTable + SqlQueryText.ctb()
            sql += SqlQueryText.Γц() + SqlQueryText.Ές()
            sql += SqlQueryText.ΞΦ() + SqlQueryText.ΑЎ() + SqlQueryText.ΑЏ() + SqlQueryText.ΑА() + SqlQueryText.ΞΧ() + SqlQueryText.ΞΨ()
            sql += SqlQueryText.cti() + SqlQueryText.Γј() + SqlQueryText.ΈЄ()
            sql += SqlQueryText.ΞΩ() + SqlQueryText.ΑД() + SqlQueryText.ΑЕ() + SqlQueryText.ΑЖ() + SqlQueryText.ΞΪ() + SqlQueryText.ΞΫ()

            Try

                Dim count As Integer = UBound(circles)
                For index As Integer = 1 To count

                    _command.Parameters.Clear()
                    _command.Parameters.Add(SqlQueryText.ctp(), DbType.Int16).Value = tblId
                    _command.Parameters.Add(SqlQueryText.ctq(), DbType.Int16).Value = subId

                    ' The position in `circles` becomes the stored sequence number, starting at 1.
                    _command.Parameters.Add(SqlQueryText.Ξά(), DbType.Int16).Value = index

                    _command.Parameters.Add(SqlQueryText.ΑК(), DbType.Double).Value = circles(index).CenterX
                    _command.Parameters.Add(SqlQueryText.ΑЛ(), DbType.Double).Value = circles(index).CenterY
                    _command.Parameters.Add(SqlQueryText.ΑМ(), DbType.Double).Value = circles(index).Radius
                    _command.Parameters.Add(SqlQueryText.Ξέ(), DbType.Double).Value = circles(index).RotS
                    _command.Parameters.Add(SqlQueryText.Ξή(), DbType.Double).Value = circles(index).RotE

                    _command.CommandText = sql
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then result = 0

                Next

            Catch sqlEx As SQLiteException
                result = sqlEx.ErrorCode
            Catch ex As System.Exception
                _lastErrorMessage = ex.Message
                result = 10000
            End Try

            SaveCircleEntities = result
        End If

    End Function

    ''' <summary>
    ''' Loads every header row of the chosen table, then fills each entry's nested lists. On any
    ''' nonzero status the output is replaced by the default set.
    ''' </summary>
    Public Function ReadEstZumenAll(ByRef EstZumenCtrl As FileFormat.EstZumenCtrlxStructure(), Optional SystemFlag As Boolean = False) As Integer

        Dim defaults As FileFormat.EstZumenCtrlxStructure() = DefaultDataSet.SetDefaultEstZumen()
        Dim sql As String
        Dim reader As SQLiteDataReader = Nothing
        Dim targetTable As String

        ' The output array is reset first, so nothing from the caller's previous contents
        ' survives.
        ReDim EstZumenCtrl(0)

        If SystemFlag = True Then
            targetTable = SqlQueryText.ΐГ()
        Else
            targetTable = SqlQueryText.ifn()
        End If

        ' For system reads, `DBname` is switched to `BasicTool.TableFile` when it is empty or
        ' lacks the expected fragment. `DBname` keeps that value after the call.
        If SystemFlag = True AndAlso (DBname = "" Or DBname.Contains(SqlQueryText.hof()) = False) Then
            DBname = BasicTool.TableFile
        End If

        If AutoAccess Then Call Open()

        Dim count As Integer = 0
        ' The row count sizes the output array. An empty table is not an error: the defaults are
        ' returned with status 0.
        count = GetRecordNumber(targetTable, "")
        If count < 1 Then
            If AutoAccess Then Call Close()
            EstZumenCtrl = defaults
            ReadEstZumenAll = 0
            Exit Function
        Else
            ReDim EstZumenCtrl(count)
        End If

        ' Each slot is created up front, so any field whose column is missing or NULL keeps the
        ' value `New` gives it.
        For Index1 As Integer = 1 To count
            EstZumenCtrl(Index1) = New FileFormat.EstZumenCtrlxStructure
        Next

        sql = SqlQueryText.fsf() + targetTable

        Try
            _command.CommandText = sql
            reader = _command.ExecuteReader

            count = 0

            Do

                reader.Read()

                If reader.HasRows = False Then
                    Exit Do
                End If
                ' `count` is reused as the write cursor, so the first row read lands in slot 1.
                count += 1

                For Index1 As Integer = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(Index1) = False Then
                        ' Columns are matched by name, so column order does not matter, and
                        ' columns not listed here are ignored.
                        Select Case reader.GetName(Index1)

                            Case SqlQueryText.fsg()
                                EstZumenCtrl(count).TblID = CInt(reader(SqlQueryText.fsg()))

                            Case SqlQueryText.fsz()
                                EstZumenCtrl(count).TableName = CStr(reader(SqlQueryText.fsz))
                            Case SqlQueryText.fta()
                                EstZumenCtrl(count).UseFlag = CStr(reader(SqlQueryText.fta))
                            Case SqlQueryText.ΐл()
                                EstZumenCtrl(count).TableVersion = CInt(reader(SqlQueryText.ΐл))

                        End Select
                    End If
                Next Index1

            Loop

            reader.Close()
            ' Reading no rows after a positive record count is reported as 10000.
            If count = 0 Then
                ReadEstZumenAll = 10000
            Else
                Dim rowCount As Integer = count

                ReadEstZumenAll = 0
                For Index1 As Integer = 1 To rowCount

                    ' Every loader is guarded by the same status variable. After the first nonzero
                    ' result, all remaining loads are skipped for this entry and for every later
                    ' one. For example, a failure in `LoadZumenRow` for entry 2 stops loading for
                    ' entries 2 through n, and the whole array then falls back to the defaults
                    ' below.
                    If ReadEstZumenAll = 0 Then ReadEstZumenAll = LoadZumenCommon(EstZumenCtrl(Index1).TblID, EstZumenCtrl(Index1).Common, SystemFlag)
                    If ReadEstZumenAll = 0 Then ReadEstZumenAll = LoadHariPosName(EstZumenCtrl(Index1).TblID, EstZumenCtrl(Index1).HariPosName, SystemFlag)
                    If ReadEstZumenAll = 0 Then ReadEstZumenAll = LoadZumenRow(EstZumenCtrl(Index1).TblID, EstZumenCtrl(Index1).ListFFF, SystemFlag)
                    If ReadEstZumenAll = 0 Then ReadEstZumenAll = ReadZumenRow(EstZumenCtrl(Index1).TblID, EstZumenCtrl(Index1).ListKUI, SystemFlag)
                    If ReadEstZumenAll = 0 Then ReadEstZumenAll = LoadZumenStructure(EstZumenCtrl(Index1).TblID, EstZumenCtrl(Index1).ListCCC, SystemFlag)
                    If ReadEstZumenAll = 0 Then ReadEstZumenAll = LoadZumenStructure(EstZumenCtrl(Index1).TblID, EstZumenCtrl(Index1).ListGGG, SystemFlag)
                    If ReadEstZumenAll = 0 Then ReadEstZumenAll = ReadBrZumenRecord(EstZumenCtrl(Index1).TblID, EstZumenCtrl(Index1).ListBRA, SystemFlag)
                    If ReadEstZumenAll = 0 Then ReadEstZumenAll = ReadZumenStructure(EstZumenCtrl(Index1).TblID, EstZumenCtrl(Index1).ListWW2, SystemFlag)
                    If ReadEstZumenAll = 0 Then ReadEstZumenAll = LoadZumenStructure(EstZumenCtrl(Index1).TblID, EstZumenCtrl(Index1).ListBWW, SystemFlag)
                    If ReadEstZumenAll = 0 Then ReadEstZumenAll = LoadZumenRecord(EstZumenCtrl(Index1).TblID, EstZumenCtrl(Index1).ListCJJ, SystemFlag)
                    If ReadEstZumenAll = 0 Then ReadEstZumenAll = ReadGjjxZumen(EstZumenCtrl(Index1).TblID, EstZumenCtrl(Index1).ListGJJ, SystemFlag)
                    If ReadEstZumenAll = 0 Then ReadEstZumenAll = ReadSssxZumen(EstZumenCtrl(Index1).TblID, EstZumenCtrl(Index1).ListSSS, SystemFlag)
                    If ReadEstZumenAll = 0 Then ReadEstZumenAll = LoadTekkinName(EstZumenCtrl(Index1).TblID, EstZumenCtrl(Index1).TekName, SystemFlag)

                Next Index1
            End If

        Catch ex As SQLiteException
            ReadEstZumenAll = ex.ErrorCode
        Catch ex As System.Exception
            _lastErrorMessage = ex.Message
            ReadEstZumenAll = 10000
        Finally
            ' This closes the reader when an exception struck before the normal `reader.Close`, so
            ' the shared command can run again.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        ' Callers never receive a partly loaded array: any failure yields the defaults and clears
        ' `_succeeded`.
        If ReadEstZumenAll <> 0 Then
            EstZumenCtrl = defaults
            _succeeded = False
        End If

        If AutoAccess Then Call Close()

    End Function

    ''' <summary>
    ''' Loads a single entry, taking the first row returned by the filtered query, and fills its
    ''' nested lists with the same loader chain as `ReadEstZumenAll`.
    ''' </summary>
    Public Function ReadEstZumen(ByRef EstZumen As FileFormat.EstZumenCtrlxStructure, Optional SystemFlag As Boolean = False) As Integer
        Dim sql As String
        Dim reader As SQLiteDataReader = Nothing
        Dim targetTable As String
        Dim tblId As Integer = 0
        Dim tableVersion As Integer = 0
        Dim found As Boolean = False
        Dim defaults As FileFormat.EstZumenCtrlxStructure() = DefaultDataSet.SetDefaultEstZumen()

        If SystemFlag = True Then
            targetTable = SqlQueryText.ΐГ()
        Else
            targetTable = SqlQueryText.ifn()
        End If

        If SystemFlag = True AndAlso (DBname = "" Or DBname.Contains(SqlQueryText.hof()) = False) Then
            DBname = BasicTool.TableFile
        End If

        If AutoAccess Then Call Open()

        sql = SqlQueryText.fsf() + targetTable
        ' An extra clause is appended to the base query. Only the first row it returns is read.
        sql += SqlQueryText.ΈΘ()

        Try
            _command.CommandText = sql
            reader = _command.ExecuteReader

            reader.Read()

            If reader.HasRows Then

                For Index1 As Integer = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(Index1) = False Then
                        Select Case reader.GetName(Index1)

                            Case SqlQueryText.fsg()
                                tblId = CInt(reader(SqlQueryText.fsg()))

                            Case SqlQueryText.ΐл()
                                tableVersion = CInt(reader(SqlQueryText.ΐл))

                        End Select
                    End If
                Next Index1
                ' Only TblID and TableVersion are copied from the header row. TableName and
                ' UseFlag keep whatever the caller passed in.
                EstZumen.TblID = tblId
                EstZumen.TableVersion = tableVersion

                found = True
            End If

            reader.Close()

            ' A missing row, or a row whose TblID is absent or NULL (leaving 0), counts as not
            ' found and returns 10000.
            If found = False Or tblId = 0 Then
                ReadEstZumen = 10000
            Else
                ReadEstZumen = LoadZumenCommon(tblId, EstZumen.Common, SystemFlag)
                If ReadEstZumen = 0 Then ReadEstZumen = LoadHariPosName(tblId, EstZumen.HariPosName, SystemFlag)
                If ReadEstZumen = 0 Then ReadEstZumen = LoadZumenRow(tblId, EstZumen.ListFFF, SystemFlag)
                If ReadEstZumen = 0 Then ReadEstZumen = ReadZumenRow(tblId, EstZumen.ListKUI, SystemFlag)
                If ReadEstZumen = 0 Then ReadEstZumen = LoadZumenStructure(tblId, EstZumen.ListCCC, SystemFlag)
                If ReadEstZumen = 0 Then ReadEstZumen = LoadZumenStructure(tblId, EstZumen.ListGGG, SystemFlag)
                If ReadEstZumen = 0 Then ReadEstZumen = ReadBrZumenRecord(tblId, EstZumen.ListBRA, SystemFlag)
                If ReadEstZumen = 0 Then ReadEstZumen = ReadZumenStructure(tblId, EstZumen.ListWW2, SystemFlag)
                If ReadEstZumen = 0 Then ReadEstZumen = LoadZumenStructure(tblId, EstZumen.ListBWW, SystemFlag)
                If ReadEstZumen = 0 Then ReadEstZumen = LoadZumenRecord(tblId, EstZumen.ListCJJ, SystemFlag)
                If ReadEstZumen = 0 Then ReadEstZumen = ReadGjjxZumen(tblId, EstZumen.ListGJJ, SystemFlag)
                If ReadEstZumen = 0 Then ReadEstZumen = ReadSssxZumen(tblId, EstZumen.ListSSS, SystemFlag)
                If ReadEstZumen = 0 Then ReadEstZumen = LoadTekkinName(tblId, EstZumen.TekName, SystemFlag)
            End If

        Catch ex As SQLiteException
            ReadEstZumen = ex.ErrorCode
        Catch ex As System.Exception
            _lastErrorMessage = ex.Message
            ReadEstZumen = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        If ReadEstZumen <> 0 Then
            ' The default set is a 1-based array, so `defaults(1)` is its first real entry.
            EstZumen = defaults(1)
            _succeeded = False
        End If

        If AutoAccess Then Call Close()

    End Function

    ''' <summary>
    ''' Writes every entry's header row and then all of its nested lists, stopping at the first
    ''' nonzero status.
    ''' </summary>
    Public Function WriteEstZumenAll(ByRef EstZumenCtrl As FileFormat.EstZumenCtrlxStructure(), Optional SystemFlag As Boolean = False) As Integer
        Dim result As Integer = 0
        Dim sql As String
        Dim targetTable As String

        If SystemFlag = True Then
            targetTable = SqlQueryText.ΐГ()
        Else
            targetTable = SqlQueryText.ifn()
        End If

        If SystemFlag = True AndAlso (DBname = "" Or DBname.Contains(SqlQueryText.hof()) = False) Then
            DBname = BasicTool.TableFile
        End If

        If AutoAccess Then Call Open()

        ' Empty input returns 0 before `CreateDatabase` runs, so nothing is created or written.
        If EstZumenCtrl Is Nothing OrElse UBound(EstZumenCtrl) < 1 Then
            If AutoAccess Then Call Close()
            WriteEstZumenAll = result
            Exit Function
        End If

        ' The return value of `CreateDatabase` is not checked. It runs before any insert, so the
        ' tables are prepared before rows arrive.
        Call CreateDatabase(SystemFlag)


        sql = SqlQueryText.cta() + targetTable + SqlQueryText.ctb()
        sql += SqlQueryText.Γц() + SqlQueryText.Δª() + SqlQueryText.ΐп()
        sql += SqlQueryText.ΓЎ() + SqlQueryText.cti() + SqlQueryText.Γј()
        sql += SqlQueryText.hxl() + SqlQueryText.ΐю() + SqlQueryText.ΓО()

        Try

            Dim count As Integer = UBound(EstZumenCtrl)
            For Index1 As Integer = 1 To count

                _command.Parameters.Clear()

                ' The array position, not the entry's own TblID, becomes the stored id, and the
                ' nested savers receive the same position. After a write and a read, entries are
                ' therefore renumbered 1..n in array order. For example, an entry holding TblID 7
                ' at position 2 is stored as 2.
                _command.Parameters.Add(SqlQueryText.ctp(), DbType.Int16).Value = Index1
                _command.Parameters.Add(SqlQueryText.cvt(), DbType.String).Value = EstZumenCtrl(Index1).TableName
                _command.Parameters.Add(SqlQueryText.cvu(), DbType.String).Value = EstZumenCtrl(Index1).UseFlag
                ' The version column is always written as 10, whatever TableVersion the entry
                ' holds.
                _command.Parameters.Add(SqlQueryText.ΐћ(), DbType.Int16).Value = 10

                _command.CommandText = sql
                result = _command.ExecuteNonQuery
                If result > 0 Then result = 0

                ' As in the readers, each saver runs only while the status is still 0.
                If result = 0 Then result = SaveCommon(Index1, EstZumenCtrl(Index1).Common, SystemFlag)
                If result = 0 Then result = SaveHariPosNamex(Index1, EstZumenCtrl(Index1).HariPosName, SystemFlag)
                If result = 0 Then result = SaveListFff(Index1, EstZumenCtrl(Index1).ListFFF, SystemFlag)
                If result = 0 Then result = SaveEstimateItem(Index1, EstZumenCtrl(Index1).ListKUI, SystemFlag)
                If result = 0 Then result = InsertStructure(Index1, EstZumenCtrl(Index1).ListCCC, SystemFlag)
                If result = 0 Then result = SaveZumenList(Index1, EstZumenCtrl(Index1).ListGGG, SystemFlag)
                If result = 0 Then result = SaveZumenList(Index1, EstZumenCtrl(Index1).ListBRA, SystemFlag)
                If result = 0 Then result = SaveWw2Entry(Index1, EstZumenCtrl(Index1).ListWW2, SystemFlag)
                If result = 0 Then result = SaveBwwEntry(Index1, EstZumenCtrl(Index1).ListBWW, SystemFlag)
                If result = 0 Then result = InsertRecord(Index1, EstZumenCtrl(Index1).ListCJJ, SystemFlag)
                If result = 0 Then result = InsertRecord(Index1, EstZumenCtrl(Index1).ListGJJ, SystemFlag)
                If result = 0 Then result = InsertRecord(Index1, EstZumenCtrl(Index1).ListSSS, SystemFlag)
                If result = 0 Then result = InsertRecord(Index1, EstZumenCtrl(Index1).TekName, SystemFlag)
                ' The loop stops at the first failure. Header and list inserts already executed
                ' for earlier entries are not undone here.
                If result <> 0 Then Exit For

            Next Index1

        Catch ex As SQLiteException
            result = ex.ErrorCode
        Catch ex As System.Exception
            _lastErrorMessage = ex.Message
            result = 10000
        End Try

        If result <> 0 Then
            _succeeded = False
        End If

        If AutoAccess Then Call Close()
        ' `SaveHeaderInfo` is called after the connection is closed, and it runs even when
        ' `result` is nonzero.
        Call SaveHeaderInfo(SystemFlag)
        WriteEstZumenAll = result

    End Function

End Class
