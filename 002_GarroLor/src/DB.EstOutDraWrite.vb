' Saves and loads estimate-output settings in SQLite tables through the shared DB connection,
' using a SystemFlag that switches every table name to its system copy and, when needed, points
' DBname at the table file. Writing runs WriteEstOutDraAll, which calls CreateTables and then, for
' each control row, WriteEstOutDra and WriteEstOutDraLayers, so one control row, its detail row
' and its layer rows all carry the same TblID. Reading runs ReadEstOutJwcAll or ReadEstOutJwc,
' which call ReadEstOutJwcDetail and then LoadLayers. All steps share _command, so each one resets
' its CommandText and parameters before it executes, and closes its reader before the next query
' runs. Status is 0 on success, the SQLiteException ErrorCode for SQLite failures, or 10000 for
' any other failure, and _succeeded is cleared whenever a failure occurs.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports SCLib4

Partial Public Class DB

    '############################################################################
    '
    '   [Function] Write Table EstOutDraCtrl
    '
    '   ARGUMENT
    '       EstOutDraCtrl   EstOutDraCtrlStructure      O   Data
    '
    '   RETURN
    '       Meg Identifer
    '
    '############################################################################
    Public Function WriteEstOutDraAll(ByRef EstOutDraCtrl() As FileFormat.EstOutDraCtrlxStructure,
                                                        Optional ByVal SystemFlag As Boolean = False) As Integer

        Dim sql As String
        Dim Meg As Integer = 0
        Dim TableName As String

        ' SystemFlag selects the system copy of the control table. The same flag is passed down so
        ' that the detail and layer rows go to the matching system tables.
        If SystemFlag = True Then
            TableName = Queries.SqlQueryText.SysEstOutDraCtrlTable
        Else
            TableName = Queries.SqlQueryText.EstOutDraCtrlTable
        End If

        '-----<DBname Guarded>-----
        If SystemFlag = True AndAlso (DBname = "" Or Not DBname.Contains(Queries.SqlQueryText.TableFileKeyword)) Then
            ' For the system tables only, DBname is replaced by BasicTool.TableFile when it is
            ' empty or lacks TableFileKeyword. A DBname that already contains the keyword is kept.
            ' The new value stays on the instance after this call returns.
            DBname = BasicTool.TableFile
        End If
        '--------------------

        If AutoAccess = True Then Open()

        '----- Create tables if needed -----
        CreateTables(SystemFlag)

        ' The arrays are 1-based and slot 0 is never written, so an array with UBound 0 counts as
        ' empty. At this point the tables have already been created, but no rows are inserted, and
        ' this early return skips SaveHeaderInfo.
        If EstOutDraCtrl Is Nothing OrElse UBound(EstOutDraCtrl) < 1 Then
            If AutoAccess = True Then Close()
            Return Meg
        End If

        '-----Make SQL-Statement-----
        sql = Queries.SqlQueryText.InsertInto & TableName & Queries.SqlQueryText.InsertColumnsOpen
        ' The INSERT text is built once and reused for every control row. Only the bound values
        ' change on each iteration.
        sql = sql & Queries.SqlQueryText.InsertTblIdColumn
        sql = sql & Queries.SqlQueryText.DraCtrlInsertColumn1
        sql = sql & Queries.SqlQueryText.DraCtrlInsertColumn2
        sql = sql & Queries.SqlQueryText.InsertValuesClause
        sql = sql & Queries.SqlQueryText.InsertTblIdValue
        sql = sql & Queries.SqlQueryText.DraCtrlInsertValue1
        sql = sql & Queries.SqlQueryText.DraCtrlInsertValue2

        ' An exception ends the rest of the loop. Rows already inserted for earlier TableIDs stay
        ' written, because this method begins no transaction.
        Try
            '-----Write to Table-----
            For TableID As Integer = 1 To UBound(EstOutDraCtrl)
                ' WriteEstOutDra and WriteEstOutDraLayers replace the shared command's parameters
                ' and CommandText. For that reason both are reset here for every control row
                ' before its insert runs.
                _command.Parameters.Clear()
                ' The stored TblID is the array position, not a field of the element. Element 3 is
                ' written with TblID 3, and its detail and layer rows get the same 3, which is the
                ' value the read side looks up.
                _command.Parameters.Add(Queries.SqlQueryText.TblIdParam, DbType.Int16).Value = TableID
                _command.Parameters.Add(Queries.SqlQueryText.TableNameParam, DbType.String).Value = EstOutDraCtrl(TableID).TableName
                _command.Parameters.Add(Queries.SqlQueryText.UseFlagParam, DbType.String).Value = EstOutDraCtrl(TableID).UseFlag
                _command.CommandText = sql
                ' ExecuteNonQuery returns the affected row count, which is 1 for a single-row
                ' insert. That count is folded to 0, so only a failure leaves a nonzero status,
                ' and failures arrive as exceptions rather than as counts.
                Meg = _command.ExecuteNonQuery()
                If Meg > 0 Then
                    Meg = 0
                End If
                ' The insert's row count is dropped here; the status kept for this TableID is the
                ' result of writing its detail row and layers. A nonzero status stops the loop and
                ' is the returned code.
                Meg = WriteEstOutDra(TableID, EstOutDraCtrl(TableID).OutDra, SystemFlag)
                If Meg <> 0 Then Exit For

            Next TableID

        Catch ex As SQLiteException
            ' A SQLite failure returns the provider's ErrorCode. Any other failure returns 10000
            ' and keeps its message in _lastErrorMessage. Errors inside the nested writes are
            ' caught there and come back as codes, not as exceptions.
            Meg = ex.ErrorCode
        Catch e As Exception
            _lastErrorMessage = e.Message
            Meg = 10000
        End Try

        ' This file only ever clears _succeeded and never sets it back to True, so a failure here
        ' stays recorded until other code resets it.
        If Not Meg = 0 Then
            _succeeded = False
        End If

        If AutoAccess = True Then Close()

        ' SaveHeaderInfo runs after Close whatever the status, so a failed write reaches it too.
        ' It receives the same SystemFlag.
        Call SaveHeaderInfo(SystemFlag)

        Return Meg

    End Function

    '############################################################################
    '
    '   [Function] Write EstOutDrax to Table
    '
    '############################################################################
    Private Function WriteEstOutDra(ByVal TableID As Integer,
                                    ByVal EstOutDra As FileFormat.EstOutDraxStructure,
                                    ByVal SystemFlag As Boolean) As Integer

        Dim sql As String
        Dim Meg As Integer = 0
        Dim TableName As String


        ' The table choice follows the caller's SystemFlag, so a detail row lands in the same
        ' table family as its control row.
        If SystemFlag = True Then
            TableName = Queries.SqlQueryText.SysEstOutDraTable
        Else
            TableName = Queries.SqlQueryText.EstOutDraTable
        End If

        ' An entry with no OutDra writes nothing here and returns 0, so the caller carries on.
        ' That entry is left with a control row but no detail or layer rows.
        If EstOutDra Is Nothing Then
            Return Meg
        End If

        '-----Make SQL-Statement-----
        sql = Queries.SqlQueryText.InsertInto & TableName & Queries.SqlQueryText.InsertColumnsOpen
        ' The column list is the TblId column plus 30 fragments, and the value list is the
        ' matching 31 fragments. Adding or removing a field means changing the column fragment,
        ' the value fragment, the bound parameter below and the column definition in CreateTables
        ' together.
        sql = sql & Queries.SqlQueryText.InsertTblIdColumn
        sql = sql & Queries.SqlQueryText.DraInsertColumn01
        sql = sql & Queries.SqlQueryText.DraInsertColumn02
        sql = sql & Queries.SqlQueryText.DraInsertColumn03
        sql = sql & Queries.SqlQueryText.DraInsertColumn04
        sql = sql & Queries.SqlQueryText.DraInsertColumn05
        sql = sql & Queries.SqlQueryText.DraInsertColumn06
        sql = sql & Queries.SqlQueryText.DraInsertColumn07
        sql = sql & Queries.SqlQueryText.DraInsertColumn08
        sql = sql & Queries.SqlQueryText.DraInsertColumn09
        sql = sql & Queries.SqlQueryText.DraInsertColumn10
        sql = sql & Queries.SqlQueryText.DraInsertColumn11
        sql = sql & Queries.SqlQueryText.DraInsertColumn12
        sql = sql & Queries.SqlQueryText.DraInsertColumn13
        sql = sql & Queries.SqlQueryText.DraInsertColumn14
        sql = sql & Queries.SqlQueryText.DraInsertColumn15
        sql = sql & Queries.SqlQueryText.DraInsertColumn16
        sql = sql & Queries.SqlQueryText.DraInsertColumn17
        sql = sql & Queries.SqlQueryText.DraInsertColumn18
        sql = sql & Queries.SqlQueryText.DraInsertColumn19
        sql = sql & Queries.SqlQueryText.DraInsertColumn20
        sql = sql & Queries.SqlQueryText.DraInsertColumn21
        sql = sql & Queries.SqlQueryText.DraInsertColumn22
        sql = sql & Queries.SqlQueryText.DraInsertColumn23
        sql = sql & Queries.SqlQueryText.DraInsertColumn24
        sql = sql & Queries.SqlQueryText.DraInsertColumn25
        sql = sql & Queries.SqlQueryText.DraInsertColumn26
        sql = sql & Queries.SqlQueryText.DraInsertColumn27
        sql = sql & Queries.SqlQueryText.DraInsertColumn28
        sql = sql & Queries.SqlQueryText.DraInsertColumn29
        sql = sql & Queries.SqlQueryText.DraInsertColumn30
        sql = sql & Queries.SqlQueryText.InsertValuesClause
        sql = sql & Queries.SqlQueryText.InsertTblIdValue
        sql = sql & Queries.SqlQueryText.DraInsertValue01
        sql = sql & Queries.SqlQueryText.DraInsertValue02
        sql = sql & Queries.SqlQueryText.DraInsertValue03
        sql = sql & Queries.SqlQueryText.DraInsertValue04
        sql = sql & Queries.SqlQueryText.DraInsertValue05
        sql = sql & Queries.SqlQueryText.DraInsertValue06
        sql = sql & Queries.SqlQueryText.DraInsertValue07
        sql = sql & Queries.SqlQueryText.DraInsertValue08
        sql = sql & Queries.SqlQueryText.DraInsertValue09
        sql = sql & Queries.SqlQueryText.DraInsertValue10
        sql = sql & Queries.SqlQueryText.DraInsertValue11
        sql = sql & Queries.SqlQueryText.DraInsertValue12
        sql = sql & Queries.SqlQueryText.DraInsertValue13
        sql = sql & Queries.SqlQueryText.DraInsertValue14
        sql = sql & Queries.SqlQueryText.DraInsertValue15
        sql = sql & Queries.SqlQueryText.DraInsertValue16
        sql = sql & Queries.SqlQueryText.DraInsertValue17
        sql = sql & Queries.SqlQueryText.DraInsertValue18
        sql = sql & Queries.SqlQueryText.DraInsertValue19
        sql = sql & Queries.SqlQueryText.DraInsertValue20
        sql = sql & Queries.SqlQueryText.DraInsertValue21
        sql = sql & Queries.SqlQueryText.DraInsertValue22
        sql = sql & Queries.SqlQueryText.DraInsertValue23
        sql = sql & Queries.SqlQueryText.DraInsertValue24
        sql = sql & Queries.SqlQueryText.DraInsertValue25
        sql = sql & Queries.SqlQueryText.DraInsertValue26
        sql = sql & Queries.SqlQueryText.DraInsertValue27
        sql = sql & Queries.SqlQueryText.DraInsertValue28
        sql = sql & Queries.SqlQueryText.DraInsertValue29
        sql = sql & Queries.SqlQueryText.DraInsertValue30

        Try
            ' The caller's control-row parameters are still attached to the shared command, so
            ' they are cleared first. 31 values are then bound: TblID, six PARAM fields as Double,
            ' four PARAM fields as Int16 and twenty LinePit values as Double.
            _command.Parameters.Clear()
            _command.Parameters.Add(Queries.SqlQueryText.TblIdParam, DbType.Int16).Value = TableID
            _command.Parameters.Add(Queries.SqlQueryText.DraParam1Param, DbType.Double).Value = EstOutDra.PARAM1
            _command.Parameters.Add(Queries.SqlQueryText.DraParam2Param, DbType.Double).Value = EstOutDra.PARAM2
            _command.Parameters.Add(Queries.SqlQueryText.DraParam3Param, DbType.Double).Value = EstOutDra.PARAM3
            _command.Parameters.Add(Queries.SqlQueryText.DraParam8Param, DbType.Double).Value = EstOutDra.PARAM8
            _command.Parameters.Add(Queries.SqlQueryText.DraParam9Param, DbType.Double).Value = EstOutDra.PARAM9
            _command.Parameters.Add(Queries.SqlQueryText.DraParam10Param, DbType.Double).Value = EstOutDra.PARAM10
            ' PARAM6, PARAM5, PARAM7 and PARAM12 are bound as Int16, unlike the Double PARAM
            ' fields above.
            _command.Parameters.Add(Queries.SqlQueryText.DraParam6Param, DbType.Int16).Value = EstOutDra.PARAM6
            _command.Parameters.Add(Queries.SqlQueryText.DraParam5Param, DbType.Int16).Value = EstOutDra.PARAM5
            _command.Parameters.Add(Queries.SqlQueryText.DraParam7Param, DbType.Int16).Value = EstOutDra.PARAM7
            _command.Parameters.Add(Queries.SqlQueryText.DraParam12Param, DbType.Int16).Value = EstOutDra.PARAM12
            _command.Parameters.Add(Queries.SqlQueryText.DraLinePit0Param, DbType.Double).Value = EstOutDra.LinePit0
            _command.Parameters.Add(Queries.SqlQueryText.DraLinePit1Param, DbType.Double).Value = EstOutDra.LinePit1
            _command.Parameters.Add(Queries.SqlQueryText.DraLinePit2Param, DbType.Double).Value = EstOutDra.LinePit2
            _command.Parameters.Add(Queries.SqlQueryText.DraLinePit3Param, DbType.Double).Value = EstOutDra.LinePit3
            _command.Parameters.Add(Queries.SqlQueryText.DraLinePit4Param, DbType.Double).Value = EstOutDra.LinePit4
            _command.Parameters.Add(Queries.SqlQueryText.DraLinePit5Param, DbType.Double).Value = EstOutDra.LinePit5
            _command.Parameters.Add(Queries.SqlQueryText.DraLinePit6Param, DbType.Double).Value = EstOutDra.LinePit6
            _command.Parameters.Add(Queries.SqlQueryText.DraLinePit7Param, DbType.Double).Value = EstOutDra.LinePit7
            _command.Parameters.Add(Queries.SqlQueryText.DraLinePit8Param, DbType.Double).Value = EstOutDra.LinePit8
            _command.Parameters.Add(Queries.SqlQueryText.DraLinePit9Param, DbType.Double).Value = EstOutDra.LinePit9
            _command.Parameters.Add(Queries.SqlQueryText.DraLinePit10Param, DbType.Double).Value = EstOutDra.LinePit10
            _command.Parameters.Add(Queries.SqlQueryText.DraLinePit11Param, DbType.Double).Value = EstOutDra.LinePit11
            _command.Parameters.Add(Queries.SqlQueryText.DraLinePit12Param, DbType.Double).Value = EstOutDra.LinePit12
            _command.Parameters.Add(Queries.SqlQueryText.DraLinePit13Param, DbType.Double).Value = EstOutDra.LinePit13
            _command.Parameters.Add(Queries.SqlQueryText.DraLinePit14Param, DbType.Double).Value = EstOutDra.LinePit14
            _command.Parameters.Add(Queries.SqlQueryText.DraLinePit15Param, DbType.Double).Value = EstOutDra.LinePit15
            _command.Parameters.Add(Queries.SqlQueryText.DraLinePit16Param, DbType.Double).Value = EstOutDra.LinePit16
            _command.Parameters.Add(Queries.SqlQueryText.DraLinePit17Param, DbType.Double).Value = EstOutDra.LinePit17
            _command.Parameters.Add(Queries.SqlQueryText.DraLinePit18Param, DbType.Double).Value = EstOutDra.LinePit18
            _command.Parameters.Add(Queries.SqlQueryText.DraLinePit19Param, DbType.Double).Value = EstOutDra.LinePit19
            _command.CommandText = sql
            Meg = _command.ExecuteNonQuery()
            ' As in the control loop, the single-row count of 1 becomes 0, because a failed insert
            ' throws instead of returning a count.
            If Meg > 0 Then
                Meg = 0
            End If

            ' The detail insert can only fail by throwing, so reaching this line means it
            ' succeeded. The returned status is therefore whatever the layer write reports for
            ' this TableID.
            Meg = WriteEstOutDraLayers(TableID, EstOutDra.Layer, SystemFlag)

        Catch ex As SQLiteException
            ' Catching here turns a failure into a code for WriteEstOutDraAll's loop, which stops
            ' on any nonzero value. A failure in WriteEstOutDraLayers is already caught inside
            ' that method and arrives as its return code.
            Meg = ex.ErrorCode
        Catch e As Exception
            _lastErrorMessage = e.Message
            Meg = 10000
        End Try

        Return Meg

    End Function

    '############################################################################
    '
    '   [Function] Write EstOutDraLayerx to Table
    '
    '############################################################################
    Private Function WriteEstOutDraLayers(ByVal TableID As Integer,
                                      ByVal EstOutDraLayer() As FileFormat.EstOutDraLayerxStructure,
                                      ByVal SystemFlag As Boolean) As Integer

        Dim sql As String
        Dim Meg As Integer = 0
        Dim TableName As String

        If SystemFlag = True Then
            TableName = Queries.SqlQueryText.SysEstOutDraLayerTable
        Else
            TableName = Queries.SqlQueryText.EstOutDraLayerTable
        End If

        ' Layer arrays are 1-based like the control array. Nothing, or an array holding only slot
        ' 0, means there are no layer rows, and that is reported as success.
        If EstOutDraLayer Is Nothing OrElse UBound(EstOutDraLayer) < 1 Then
            Return Meg
        End If

        '-----Make SQL-Statement-----
        sql = Queries.SqlQueryText.InsertInto & TableName & Queries.SqlQueryText.InsertColumnsOpen
        ' Each layer row is keyed by the pair TblID and LayerNo. The same SQL serves every layer,
        ' with only the values rebound.
        sql = sql & Queries.SqlQueryText.InsertTblIdColumn
        sql = sql & Queries.SqlQueryText.InsertLayerNoColumn
        sql = sql & Queries.SqlQueryText.DraLayerInsertColumn1
        sql = sql & Queries.SqlQueryText.DraLayerInsertColumn2
        sql = sql & Queries.SqlQueryText.DraLayerInsertColumn3
        sql = sql & Queries.SqlQueryText.DraLayerInsertColumn4
        sql = sql & Queries.SqlQueryText.InsertValuesClause
        sql = sql & Queries.SqlQueryText.InsertTblIdValue
        sql = sql & Queries.SqlQueryText.InsertLayerNoValue
        sql = sql & Queries.SqlQueryText.DraLayerInsertValue1
        sql = sql & Queries.SqlQueryText.DraLayerInsertValue2
        sql = sql & Queries.SqlQueryText.DraLayerInsertValue3
        sql = sql & Queries.SqlQueryText.DraLayerInsertValue4

        Try
            '-----Write to Table-----
            For LayerNo As Integer = 1 To UBound(EstOutDraLayer)
                ' LayerNo is the array position. A Layer array with UBound 4 writes LayerNo 1
                ' through 4 for this TableID and skips slot 0.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.TblIdParam, DbType.Int16).Value = TableID
                _command.Parameters.Add(Queries.SqlQueryText.LayerNoParam, DbType.Int16).Value = LayerNo
                ' ItemName and LayerName are bound as strings, while ColorNo and LineNo are bound
                ' as Int16.
                _command.Parameters.Add(Queries.SqlQueryText.ItemNameParam, DbType.String).Value = EstOutDraLayer(LayerNo).ItemName
                _command.Parameters.Add(Queries.SqlQueryText.LayerNameParam, DbType.String).Value = EstOutDraLayer(LayerNo).LayerName
                _command.Parameters.Add(Queries.SqlQueryText.ColorNoParam, DbType.Int16).Value = EstOutDraLayer(LayerNo).ColorNo
                _command.Parameters.Add(Queries.SqlQueryText.LineNoParam, DbType.Int16).Value = EstOutDraLayer(LayerNo).LineNo
                _command.CommandText = sql
                ' No status is checked per row. A failing insert throws, which ends the loop with
                ' this TableID's earlier layer rows already written.
                Meg = _command.ExecuteNonQuery()
                If Meg > 0 Then
                    Meg = 0
                End If

            Next LayerNo

        Catch ex As SQLiteException
            ' The codes match the other writers: the SQLite ErrorCode, or 10000 with the message
            ' saved in _lastErrorMessage.
            Meg = ex.ErrorCode
        Catch e As Exception
            _lastErrorMessage = e.Message
            Meg = 10000
        End Try

        Return Meg

    End Function

    '############################################################################
    '
    '   [Function] Create Tables
    '
    '############################################################################
    Private Function CreateTables(ByVal SystemFlag As Boolean) As Boolean

        ' TblCnt is 3 and both arrays have upper bound 3. Slots 1 to 3 hold the control, detail
        ' and layer tables, and slot 0 stays unused.
        Dim TblCnt As Integer = 3
        Dim Sql(TblCnt) As String
        Dim Meg As Boolean = True
        Dim TableName(TblCnt) As String
        Dim Cnt As Integer = 0

        If SystemFlag = True Then
            Cnt += 1
            TableName(Cnt) = Queries.SqlQueryText.SysEstOutDraCtrlTable
            Cnt += 1
            TableName(Cnt) = Queries.SqlQueryText.SysEstOutDraTable
            Cnt += 1
            TableName(Cnt) = Queries.SqlQueryText.SysEstOutDraLayerTable
        Else
            Cnt += 1
            TableName(Cnt) = Queries.SqlQueryText.EstOutDraCtrlTable
            Cnt += 1
            TableName(Cnt) = Queries.SqlQueryText.EstOutDraTable
            Cnt += 1
            TableName(Cnt) = Queries.SqlQueryText.EstOutDraLayerTable
        End If
        '-----SQL(Create Table)-----
        Cnt = 0

        ' Cnt restarts at 0 so that each CREATE statement is paired with the name in the same
        ' slot: 1 is control, 2 is detail and 3 is layer. This order must match the order in which
        ' the names were filled above.
        Cnt += 1
        Sql(Cnt) = Queries.SqlQueryText.CreateTablePrefix & TableName(Cnt) & Queries.SqlQueryText.CreateTableColumnsOpen
        ' The control and detail tables begin with the shared TblId column definition. The layer
        ' table below builds every column from its seven DraLayerColumnDef fragments, so those
        ' fragments must supply the TblId and LayerNo columns that its insert names.
        Sql(Cnt) += Queries.SqlQueryText.TblIdColumnDef
        Sql(Cnt) += Queries.SqlQueryText.DraCtrlColumnDef1
        Sql(Cnt) += Queries.SqlQueryText.DraCtrlColumnDef2

        Cnt += 1
        Sql(Cnt) = Queries.SqlQueryText.CreateTablePrefix & TableName(Cnt) & Queries.SqlQueryText.CreateTableColumnsOpen
        Sql(Cnt) += Queries.SqlQueryText.TblIdColumnDef
        ' The detail table gets 30 column definitions after TblId, one for each DraInsertColumn
        ' fragment that WriteEstOutDra writes.
        Sql(Cnt) += Queries.SqlQueryText.DraColumnDef01
        Sql(Cnt) += Queries.SqlQueryText.DraColumnDef02
        Sql(Cnt) += Queries.SqlQueryText.DraColumnDef03
        Sql(Cnt) += Queries.SqlQueryText.DraColumnDef04
        Sql(Cnt) += Queries.SqlQueryText.DraColumnDef05
        Sql(Cnt) += Queries.SqlQueryText.DraColumnDef06
        Sql(Cnt) += Queries.SqlQueryText.DraColumnDef07
        Sql(Cnt) += Queries.SqlQueryText.DraColumnDef08
        Sql(Cnt) += Queries.SqlQueryText.DraColumnDef09
        Sql(Cnt) += Queries.SqlQueryText.DraColumnDef10
        Sql(Cnt) += Queries.SqlQueryText.DraColumnDef11
        Sql(Cnt) += Queries.SqlQueryText.DraColumnDef12
        Sql(Cnt) += Queries.SqlQueryText.DraColumnDef13
        Sql(Cnt) += Queries.SqlQueryText.DraColumnDef14
        Sql(Cnt) += Queries.SqlQueryText.DraColumnDef15
        Sql(Cnt) += Queries.SqlQueryText.DraColumnDef16
        Sql(Cnt) += Queries.SqlQueryText.DraColumnDef17
        Sql(Cnt) += Queries.SqlQueryText.DraColumnDef18
        Sql(Cnt) += Queries.SqlQueryText.DraColumnDef19
        Sql(Cnt) += Queries.SqlQueryText.DraColumnDef20
        Sql(Cnt) += Queries.SqlQueryText.DraColumnDef21
        Sql(Cnt) += Queries.SqlQueryText.DraColumnDef22
        Sql(Cnt) += Queries.SqlQueryText.DraColumnDef23
        Sql(Cnt) += Queries.SqlQueryText.DraColumnDef24
        Sql(Cnt) += Queries.SqlQueryText.DraColumnDef25
        Sql(Cnt) += Queries.SqlQueryText.DraColumnDef26
        Sql(Cnt) += Queries.SqlQueryText.DraColumnDef27
        Sql(Cnt) += Queries.SqlQueryText.DraColumnDef28
        Sql(Cnt) += Queries.SqlQueryText.DraColumnDef29
        Sql(Cnt) += Queries.SqlQueryText.DraColumnDef30

        Cnt += 1
        Sql(Cnt) = Queries.SqlQueryText.CreateTablePrefix & TableName(Cnt) & Queries.SqlQueryText.CreateTableColumnsOpen
        Sql(Cnt) += Queries.SqlQueryText.DraLayerColumnDef1
        Sql(Cnt) += Queries.SqlQueryText.DraLayerColumnDef2
        Sql(Cnt) += Queries.SqlQueryText.DraLayerColumnDef3
        Sql(Cnt) += Queries.SqlQueryText.DraLayerColumnDef4
        Sql(Cnt) += Queries.SqlQueryText.DraLayerColumnDef5
        Sql(Cnt) += Queries.SqlQueryText.DraLayerColumnDef6
        Sql(Cnt) += Queries.SqlQueryText.DraLayerColumnDef7

        Try
            ' The statements run in slot order, 1 to 3. An exception on one of them skips the
            ' remaining tables and makes the result False.
            For idx As Integer = 1 To TblCnt
                _command.CommandText = Sql(idx)
                Dim i As Integer = _command.ExecuteNonQuery()
                ' A negative result from ExecuteNonQuery leads to DeleteFrom on that table's name.
                ' Any other result leaves that table's existing rows untouched by this method.
                If i < 0 Then
                    Call DeleteFrom(TableName(idx))
                End If
            Next idx

        Catch ex As Exception
            ' WriteEstOutDraAll discards this Boolean and goes on inserting rows either way.
            Meg = False
        End Try

        Return Meg
    End Function
    '****************************************************
    '*
    '*    Read EstOutJwc Table (All Data)
    '*
    '*    Arg :EstOutJwcCtrl data Class / ReadOnly flag
    '*    Ret : 0 if normal end , 10000 if major error
    '*
    '****************************************************

    Public Function ReadEstOutJwcAll(ByRef EstOutJwcCtrl() As FileFormat.EstOutJwcCtrlxStructure,
                                Optional ByVal SystemFlag As Boolean = False) As Integer

        ' DefaultData is built up front. It becomes the whole result when the table has no rows or
        ' when any read fails.
        Dim DefaultData() = DefaultDataSet.SetDefaultEstOutjwc
        Dim TblCnt As Integer
        Dim sql As String
        Dim Meg As Integer
        Dim reader As SQLiteDataReader = Nothing
        Dim TableName As String
        ' ReDim to a single slot discards whatever array the caller passed in, before any database
        ' access.
        ReDim EstOutJwcCtrl(0)

        '-----TableName change-----
        If SystemFlag = True Then
            TableName = Queries.SqlQueryText.SysEstOutJwcCtrlTable
        Else
            TableName = Queries.SqlQueryText.EstOutJwcCtrlTable
        End If
        '-----<DBname Guarded>-----
        If SystemFlag = True AndAlso (DBname = "" Or Not DBname.Contains(Queries.SqlQueryText.TableFileKeyword)) Then
            ' This is the same DBname guard as in WriteEstOutDraAll, applied only for the system
            ' tables.
            DBname = BasicTool.TableFile
        End If
        '--------------------


        If AutoAccess = True Then Open()

        ' GetRecordNumber counts the control rows. With none, the default set is returned with
        ' status 0, so an empty table reads as success rather than failure.
        TblCnt = GetRecordNumber(TableName, "")
        If TblCnt < 1 Then
            If AutoAccess = True Then Close()
            EstOutJwcCtrl = DefaultData
            Return 0
        End If

        ' Slots 1 to TblCnt get fresh structures, so fields whose columns are NULL or absent keep
        ' the structure's initial values. Slot 0 stays unset.
        ReDim EstOutJwcCtrl(TblCnt)
        For idx As Integer = 1 To TblCnt
            EstOutJwcCtrl(idx) = New FileFormat.EstOutJwcCtrlxStructure()
        Next

        sql = Queries.SqlQueryText.SelectAllFrom & TableName

        Try

            _command.CommandText = sql
            reader = _command.ExecuteReader()

            ' TblCnt is reused as the fill position. Rows go to slots 1, 2 and so on in the order
            ' the reader returns them, whatever their stored TblID.
            TblCnt = 0
            Do
                reader.Read()

                If reader.HasRows = False Then Exit Do

                TblCnt += 1
                ' Columns are matched by name, so their order in the table does not matter.
                ' Columns not listed are ignored, and NULL columns are skipped.
                For Fld As Integer = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(Fld) Then Continue For

                    Select Case reader.GetName(Fld)
                        Case Queries.SqlQueryText.TblIdField
                            EstOutJwcCtrl(TblCnt).TblID = CType(reader.Item(Queries.SqlQueryText.TblIdField), Integer)

                        Case Queries.SqlQueryText.TableNameField
                            EstOutJwcCtrl(TblCnt).TableName = CType(reader.Item(Queries.SqlQueryText.TableNameField), String)

                        Case Queries.SqlQueryText.UseFlagField
                            EstOutJwcCtrl(TblCnt).UseFlag = CType(reader.Item(Queries.SqlQueryText.UseFlagField), String)

                    End Select
                Next Fld

            Loop While (True)

            ' The reader is closed before the detail reads, because ReadEstOutJwcDetail runs new
            ' queries on the same shared _command.
            reader.Close()

            ' If the count was positive but no row filled a slot, the read is treated as a failure
            ' with status 10000.
            If TblCnt = 0 Then
                Meg = 10000
            Else
                Meg = 0
                For Idx As Integer = 1 To TblCnt
                    ' Details are looked up by the stored TblID, not by array position. The first
                    ' failing detail read ends the loop and decides Meg.
                    Meg = ReadEstOutJwcDetail(EstOutJwcCtrl(Idx).TblID, EstOutJwcCtrl(Idx).OutJwc, SystemFlag)
                    If Meg <> 0 Then Exit For
                Next
            End If

        Catch ex As SQLiteException
            Meg = ex.ErrorCode
        Catch e As Exception
            _lastErrorMessage = e.Message
            Meg = 10000
        Finally
            ' Finally closes a reader that an exception left open, so the shared command can run
            ' the next query.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        ' On any nonzero status, the partly filled array is replaced by the full default set.
        ' Callers therefore get either a fully read array or the defaults.
        If Not Meg = 0 Then
            EstOutJwcCtrl = DefaultData
            _succeeded = False
        End If

        If AutoAccess = True Then Close()

        Return Meg

    End Function

    '****************************************************
    '*
    '*    Read EstOutJwc Table
    '*
    '*    Arg : EstOutJwcCtrl data Class / ReadOnly flag
    '*    Ret : 0 if normal end , 10000 if major error
    '*
    '****************************************************

    Public Function ReadEstOutJwc(ByRef EstOutJwc As FileFormat.EstOutJwcCtrlxStructure,
                                Optional ByVal SystemFlag As Boolean = False) As Integer

        ' TblID starts at 0, and 0 is treated below as not found. A control row whose TblId is
        ' NULL or missing therefore makes the read fail.
        Dim TblID As Integer = 0
        Dim found As Boolean = False
        Dim sql As String
        Dim Meg As Integer
        Dim reader As SQLiteDataReader = Nothing
        Dim TableName As String
        Dim DefaultData() = DefaultDataSet.SetDefaultEstOutjwc


        If SystemFlag = True Then
            TableName = Queries.SqlQueryText.SysEstOutJwcCtrlTable
        Else
            TableName = Queries.SqlQueryText.EstOutJwcCtrlTable
        End If

        '-----<DBname Guarded>-----
        If SystemFlag = True AndAlso (DBname = "" Or Not DBname.Contains(Queries.SqlQueryText.TableFileKeyword)) Then
            DBname = BasicTool.TableFile
        End If
        '--------------------


        If AutoAccess = True Then Open()

        sql = Queries.SqlQueryText.SelectAllFrom & TableName
        ' EstOutJwcCtrlCondition narrows the control query. Only the first returned row is used,
        ' even if the condition matches several.
        sql = sql & Queries.SqlQueryText.EstOutJwcCtrlCondition

        Try
            _command.CommandText = sql
            reader = _command.ExecuteReader()

            reader.Read()
            If reader.HasRows = True Then
                For Fld As Integer = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(Fld) Then Continue For
                    ' Only TblId is taken from the control row. On success, the passed structure's
                    ' TableName and UseFlag are left as they were.
                    If reader.GetName(Fld) = Queries.SqlQueryText.TblIdField Then
                        TblID = CType(reader.Item(Queries.SqlQueryText.TblIdField), Integer)
                        Exit For
                    End If
                Next Fld
                found = True
            End If
            reader.Close()

            ' Example: no matching row leaves found False and gives status 10000. A row with TblId
            ' 5 goes on to read detail 5 into EstOutJwc.OutJwc.
            If Not found = True Or TblID = 0 Then
                Meg = 10000
            Else
                Meg = ReadEstOutJwcDetail(TblID, EstOutJwc.OutJwc, SystemFlag)
            End If

        Catch ex As SQLiteException
            Meg = ex.ErrorCode
        Catch e As Exception
            _lastErrorMessage = e.Message
            Meg = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        If Not Meg = 0 Then
            ' On failure, the caller's structure is replaced with slot 1 of the default set, the
            ' first real entry under the 1-based layout.
            EstOutJwc = DefaultData(1)
            _succeeded = False
        End If

        If AutoAccess = True Then Close()

        Return Meg

    End Function
    '****************************************************
    '*
    '*    Read EstOutJwc Table
    '*
    '****************************************************

    Private Function ReadEstOutJwcDetail(ByVal TblID As Integer, ByRef EstOutJwc As FileFormat.EstOutJwcxStructure,
                                       ByVal SystemFlag As Boolean) As Integer


        Dim sqlinsert As String, sqlvalue As String
        Dim Meg As Integer
        Dim reader As SQLiteDataReader = Nothing
        Dim TableName As String
        Dim found As Boolean = False


        ' The output is replaced by a new structure before any query runs. Every field that has no
        ' non-NULL column in the detail row keeps that new structure's initial value.
        EstOutJwc = New FileFormat.EstOutJwcxStructure
        If SystemFlag = True Then
            TableName = Queries.SqlQueryText.SysEstOutJwcTable
        Else
            TableName = Queries.SqlQueryText.EstOutJwcTable
        End If

        ' TblID is an Integer converted to text and appended to the WHERE clause. For example,
        ' TblID 7 yields WhereTblIdEquals followed by "7", so only digits and a possible minus
        ' sign reach the SQL.
        sqlvalue = Queries.SqlQueryText.WhereTblIdEquals & CType(TblID, String)

        sqlinsert = Queries.SqlQueryText.SelectAllFrom & TableName & sqlvalue

        Try
            _command.CommandText = sqlinsert
            reader = _command.ExecuteReader()

            ' Only the first matching row is read, and any further rows with the same TblID are
            ' ignored.
            reader.Read()
            If reader.HasRows = True Then
                For Fld As Integer = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(Fld) Then Continue For
                    Select Case reader.GetName(Fld)
                        Case Queries.SqlQueryText.JwcParam1Field
                            EstOutJwc.PARAM1 = CType(reader.Item(Queries.SqlQueryText.JwcParam1Field), Double)

                        Case Queries.SqlQueryText.JwcParam2Field
                            EstOutJwc.PARAM2 = CType(reader.Item(Queries.SqlQueryText.JwcParam2Field), Double)

                        Case Queries.SqlQueryText.JwcParam3Field
                            EstOutJwc.PARAM3 = CType(reader.Item(Queries.SqlQueryText.JwcParam3Field), Double)

                        Case Queries.SqlQueryText.JwcParam4Field
                            ' PARAM4 to PARAM6 are read as Integer and PARAM1 to PARAM3 as Double.
                            ' A stored value that CType cannot convert throws, and the general
                            ' catch turns that into status 10000.
                            EstOutJwc.PARAM4 = CType(reader.Item(Queries.SqlQueryText.JwcParam4Field), Integer)

                        Case Queries.SqlQueryText.JwcParam5Field
                            EstOutJwc.PARAM5 = CType(reader.Item(Queries.SqlQueryText.JwcParam5Field), Integer)

                        Case Queries.SqlQueryText.JwcParam6Field
                            EstOutJwc.PARAM6 = CType(reader.Item(Queries.SqlQueryText.JwcParam6Field), Integer)

                    End Select
                Next Fld

                found = True
            End If

            ' The reader is closed before LoadLayers runs its own query on the shared _command.
            reader.Close()

            ' A missing detail row is a failure with status 10000. When the row exists, the status
            ' is whatever LoadLayers returns for the layers of this TblID.
            If found = False Then
                Meg = 10000
            Else

                Meg = LoadLayers(TblID, EstOutJwc.Layer, SystemFlag)

            End If


        Catch ex As SQLiteException
            Meg = ex.ErrorCode
        Catch e As Exception
            _lastErrorMessage = e.Message
            Meg = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        Return Meg

    End Function

End Class
