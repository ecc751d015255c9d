' Loads and saves estimate list data in the SQLite database through the shared _command, calling
' Open and Close itself only when AutoAccess is set. ReadDanGListSlab copies rows of one slab
' table into a 1-based array, optionally filtered on a column picked by Flag. The two list-control
' readers first fetch control rows, then fill each entry's sections through a chain of per-section
' readers keyed on the table ID; the writer does the reverse with per-section save calls. Each
' method returns 0 on success or a nonzero code: a SQLite error code, 10000, or a code from a
' failed step. Option Strict Off lets the Object values from the reader be assigned straight to
' typed structure fields.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Partial Public Class DB

#Region "杭表"
#Region "杭J抋背゛"
    ''' <summary>
    ''' Reads slab rows into rdata starting at index 1 and returns 0 on success; on an exception or
    ''' when the query yields no row it returns a nonzero code and clears _succeeded.
    ''' </summary>
    Public Function ReadDanGListSlab(ByVal Flag As Integer, ByRef rdata() As FileFormat.EstDanGListSlabKaburixStructure) As Integer
        Dim db_reccount As Integer
        Dim sql_text As String
        Dim err_code As Integer
        Dim tbl_name As String
        Dim fild_name As String
        Dim sql_wh As String
        Dim reader As SQLiteDataReader = Nothing
        Dim i As Integer
        Dim j As Integer
        Dim fild As String

        tbl_name = BasicTool.DBString.EstDanGListSlab
        ' Reset to a one-element array so that the empty-table return below still hands back a
        ' usable array with upper bound 0.
        rdata = New FileFormat.EstDanGListSlabKaburixStructure(0) {}
        'data database open....
        If AutoAccess Then Open()

        'query execute....
        sql_text = BasicTool.DBSqlSelect & tbl_name

        ' Flag picks the column for the WHERE clause, e.g. Flag = 3 filters on the Fugo column; 0,
        ' negatives and anything above 8 give no filter and read the whole table.
        Select Case Flag
            Case 1
                fild_name = BasicTool.DBString.EstDanGListSlab_KIND
            Case 2
                fild_name = BasicTool.DBString.EstDanGListSlab_OrderNo
            Case 3
                fild_name = BasicTool.DBString.EstDanGListSlab_Fugo
            Case 4
                fild_name = BasicTool.DBString.EstDanGListSlab_Kai
            Case 5
                fild_name = BasicTool.DBString.EstDanGListSlab_SlabAtuL
            Case 6
                fild_name = BasicTool.DBString.EstDanGListSlab_SlabAtuR
            Case 7
                fild_name = BasicTool.DBString.EstDanGListSlab_SlabLevelL
            Case 8
                fild_name = BasicTool.DBString.EstDanGListSlab_StpKaburiU
            Case Else
                fild_name = ""
        End Select

        If fild_name <> "" Then
            sql_wh = BasicTool.DBSqlWhere & fild_name & BasicTool.DBSqlWhereEnd
        Else
            sql_wh = ""
        End If

        ' The count uses the same filter as the query, so the array sized from it matches the rows
        ' the reader returns.
        db_reccount = GetRecordNumber(tbl_name, sql_wh)

        ' No matching rows: err_code is still 0 at this point, so _succeeded is left as it was,
        ' and the function returns 0 with rdata at upper bound 0.
        If db_reccount < 1 Then
            If err_code Then
                _succeeded = False
            End If
            If AutoAccess Then Close()
            Return 0
        End If

        ' ReDim gives indices 0 to db_reccount; slot 0 stays unused and rows go to 1..count, e.g.
        ' a count of 5 gives six slots.
        ReDim rdata(db_reccount)

        For i = 1 To db_reccount
            rdata(i) = New FileFormat.EstDanGListSlabKaburixStructure
        Next i

        ' The WHERE text is appended only when a column was chosen, so the select runs unfiltered
        ' for other Flag values.
        If fild_name <> "" Then sql_text = sql_text & sql_wh

        Try

            'execute query
            _command.CommandText = sql_text
            reader = _command.ExecuteReader

            ' From here db_reccount is reused as the next write index into rdata rather than the
            ' record total.
            db_reccount = 1

            Do
                reader.Read()
                If reader.HasRows = False Then
                    Exit Do
                Else
                    ' Columns are matched by name, so their order in the table does not matter;
                    ' NULL columns are skipped and leave the structure field at its default, and
                    ' names not listed below are ignored.
                    For j = 0 To reader.FieldCount - 1

                        If reader.IsDBNull(j) = False Then
                            fild = reader.GetName(j)
                            Select Case fild
                                Case BasicTool.DBString.EstDanGListSlab_KIND
                                    rdata(db_reccount).KIND = reader(BasicTool.DBString.EstDanGListSlab_KIND)
                                Case BasicTool.DBString.EstDanGListSlab_OrderNo
                                    rdata(db_reccount).OrderNo = reader(BasicTool.DBString.EstDanGListSlab_OrderNo)
                                Case BasicTool.DBString.EstDanGListSlab_Fugo
                                    rdata(db_reccount).Fugo = reader(BasicTool.DBString.EstDanGListSlab_Fugo)
                                Case BasicTool.DBString.EstDanGListSlab_Kai
                                    rdata(db_reccount).Kai = reader(BasicTool.DBString.EstDanGListSlab_Kai)
                                Case BasicTool.DBString.EstDanGListSlab_SlabAtuL
                                    rdata(db_reccount).SlabAtuL = reader(BasicTool.DBString.EstDanGListSlab_SlabAtuL)
                                Case BasicTool.DBString.EstDanGListSlab_SlabAtuR
                                    rdata(db_reccount).SlabAtuR = reader(BasicTool.DBString.EstDanGListSlab_SlabAtuR)
                                Case BasicTool.DBString.EstDanGListSlab_SlabLevelL
                                    rdata(db_reccount).SlabLevelL = reader(BasicTool.DBString.EstDanGListSlab_SlabLevelL)
                                Case BasicTool.DBString.EstDanGListSlab_SlabLevelR
                                    rdata(db_reccount).SlabLevelR = reader(BasicTool.DBString.EstDanGListSlab_SlabLevelR)
                                Case BasicTool.DBString.EstDanGListSlab_TeibanAtuL
                                    rdata(db_reccount).TeibanAtuL = reader(BasicTool.DBString.EstDanGListSlab_TeibanAtuL)
                                Case BasicTool.DBString.EstDanGListSlab_TeibanAtuR
                                    rdata(db_reccount).TeibanAtuR = reader(BasicTool.DBString.EstDanGListSlab_TeibanAtuR)
                                Case BasicTool.DBString.EstDanGListSlab_TeibanLevelL
                                    rdata(db_reccount).TeibanLevelL = reader(BasicTool.DBString.EstDanGListSlab_TeibanLevelL)
                                Case BasicTool.DBString.EstDanGListSlab_TeibanLevelR
                                    rdata(db_reccount).TeibanLevelR = reader(BasicTool.DBString.EstDanGListSlab_TeibanLevelR)
                                Case BasicTool.DBString.EstDanGListSlab_StpKaburiU
                                    rdata(db_reccount).StpKaburiU = reader(BasicTool.DBString.EstDanGListSlab_StpKaburiU)
                                Case BasicTool.DBString.EstDanGListSlab_StpKaburiD
                                    rdata(db_reccount).StpKaburiD = reader(BasicTool.DBString.EstDanGListSlab_StpKaburiD)
                                Case BasicTool.DBString.EstDanGListSlab_StpKaburiL
                                    rdata(db_reccount).StpKaburiL = reader(BasicTool.DBString.EstDanGListSlab_StpKaburiL)
                                Case BasicTool.DBString.EstDanGListSlab_StpKaburiR
                                    rdata(db_reccount).StpKaburiR = reader(BasicTool.DBString.EstDanGListSlab_StpKaburiR)
                            End Select
                        End If
                    Next j
                    db_reccount = db_reccount + 1
                End If
            Loop

            ' After the loop db_reccount equals rows read plus one, e.g. 5 rows leave it at 6; if
            ' it is still 1, no row was copied and the call is reported as failed with 10000.
            If db_reccount < 2 Then
                err_code = 10000
            End If

            reader.Close()

        Catch ex As SQLiteException
            ' SQLite failures return the engine's error code; any other exception stores its
            ' message for later retrieval and returns 10000.
            err_code = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            err_code = 10000
        Finally
            ' Closes the reader when an exception skipped the Close inside the Try block.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        If err_code <> 0 Then
            _succeeded = False
        End If

        If AutoAccess Then Close()

        ReadDanGListSlab = err_code

    End Function
#End Region

#End Region


#Region "杭r腹"
    ''' <summary>
    ''' Reads every control row of the user or system list table into a 1-based array and then loads
    ''' each entry's sections; on any failure the caller gets the default list set instead.
    ''' </summary>
    Public Function ReadEstMojiListAll(ByRef EstMojiListCtrl() As FileFormat.EstMojiListCtrlxStructure, Optional ByVal SystemFlag As Boolean = False) As Integer
        Dim sql_text As String
        Dim reader As SQLiteDataReader = Nothing
        Dim err_code As Integer
        Dim count As Integer
        Dim i As Integer, j As Integer
        Dim tbl_name As String
        Dim list As Integer
        Dim defEstMojiListCtrlx() As FileFormat.EstMojiListCtrlxStructure

        ' Defaults are fetched first so that both the empty-table path and every failure path can
        ' return them.
        defEstMojiListCtrlx = DefaultDataSet.SetDefaultEstMojiList
        EstMojiListCtrl = New FileFormat.EstMojiListCtrlxStructure(0) {}
        If SystemFlag Then
            tbl_name = BasicTool.DBString.SysEstMojiListCtrl
        Else
            tbl_name = BasicTool.DBString.EstMojiListCtrl
        End If

        ' For the system table the database name is redirected to the table file when it is empty
        ' or lacks the expected name part; this happens before Open so the connection uses that
        ' file.
        If SystemFlag Then
            If DBname = "" Or Not DBname.Contains(BasicTool.DBString.HautiName) Then DBname = BasicTool.TableFile
        End If

        If AutoAccess Then Open()

        count = GetRecordNumber(tbl_name, "")
        ' An empty control table is not an error: the defaults are returned with code 0.
        If count < 1 Then
            If AutoAccess Then Close()
            EstMojiListCtrl = defEstMojiListCtrlx
            Return 0
        Else
            ' Sized count + 1 so entries sit at 1..count, matching the index used while reading.
            ReDim EstMojiListCtrl(count)
            For i = 1 To count
                EstMojiListCtrl(i) = New FileFormat.EstMojiListCtrlxStructure
            Next i
        End If

        sql_text = BasicTool.DBSqlSelectAll & tbl_name
        Try
            'execute query
            _command.CommandText = sql_text
            reader = _command.ExecuteReader

            ' count is reset and reused as the write index, then ends as the number of rows
            ' actually read.
            count = 0
            Do
                reader.Read()
                If reader.HasRows = False Then
                    Exit Do
                Else
                    count = count + 1
                    For j = 0 To reader.FieldCount - 1
                        If reader.IsDBNull(j) = False Then
                            Select Case reader.GetName(j)
                                Case BasicTool.DBString.CommonTblID
                                    EstMojiListCtrl(count).TblID = reader(BasicTool.DBString.CommonTblID)
                                Case BasicTool.DBString.CommonTableName
                                    EstMojiListCtrl(count).TableName = reader(BasicTool.DBString.CommonTableName)
                                Case BasicTool.DBString.CommonUseFlag
                                    EstMojiListCtrl(count).UseFlag = reader(BasicTool.DBString.CommonUseFlag)
                                Case BasicTool.DBString.CommonVer
                                    EstMojiListCtrl(count).TableVersion = reader(BasicTool.DBString.CommonVer)
                            End Select
                        End If
                    Next j
                End If
            Loop

            reader.Close()

            ' Zero rows read after a positive record count is treated as failure.
            If count = 0 Then
                err_code = 10000
            Else
                err_code = 0
                ' Each section load runs only while err_code is 0, so the first failing step skips
                ' every later step and every later entry, although the loop itself still runs to
                ' the end.
                For list = 1 To count

                    ' Sections are keyed by the TblID stored in the control row, not by the
                    ' entry's position in the array.
                    If err_code = 0 Then err_code = ReadCommonxRow(EstMojiListCtrl(list).TblID, EstMojiListCtrl(list).Common, SystemFlag)
                    If err_code = 0 Then err_code = ReadHariPosNameRow(EstMojiListCtrl(list).TblID, EstMojiListCtrl(list).HariPosName, SystemFlag)
                    If err_code = 0 Then err_code = ReadTekkinNameRow(EstMojiListCtrl(list).TblID, EstMojiListCtrl(list).TekName, SystemFlag)
                    If err_code = 0 Then err_code = ReadCCCxRow(EstMojiListCtrl(list).TblID, EstMojiListCtrl(list).ListCCC, SystemFlag)
                    If err_code = 0 Then err_code = ReadGggxLayout(EstMojiListCtrl(list).TblID, EstMojiListCtrl(list).ListGGG, SystemFlag)
                    If err_code = 0 Then err_code = ReadBraxLayout(EstMojiListCtrl(list).TblID, EstMojiListCtrl(list).ListBRA, SystemFlag)
                    If err_code = 0 Then err_code = ReadWwwLayout(EstMojiListCtrl(list).TblID, EstMojiListCtrl(list).ListWWW, SystemFlag)
                    If err_code = 0 Then err_code = ReadBwwLayout(EstMojiListCtrl(list).TblID, EstMojiListCtrl(list).ListBWW, SystemFlag)
                    If err_code = 0 Then err_code = LoadSssxFrame(EstMojiListCtrl(list).TblID, EstMojiListCtrl(list).ListSSS, SystemFlag)
                    If err_code = 0 Then err_code = LoadKuixFrame(EstMojiListCtrl(list).TblID, EstMojiListCtrl(list).ListKUI, SystemFlag)
                    If err_code = 0 Then err_code = LoadKusFrame(EstMojiListCtrl(list).TblID, EstMojiListCtrl(list).ListKUS, SystemFlag)
                    If err_code = 0 Then err_code = LoadCjjFrame(EstMojiListCtrl(list).TblID, EstMojiListCtrl(list).ListCJJ, SystemFlag)
                    If err_code = 0 Then err_code = LoadGjjFrame(EstMojiListCtrl(list).TblID, EstMojiListCtrl(list).ListGJJ, SystemFlag)
                Next
            End If


        Catch ex As SQLiteException

            err_code = ex.ErrorCode

        Catch ex As Exception

            _lastErrorMessage = ex.Message
            err_code = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        ' Any failure discards the partly filled array and hands back the whole default set.
        If err_code <> 0 Then
            EstMojiListCtrl = defEstMojiListCtrlx
            _succeeded = False
        End If

        If AutoAccess Then Close()

        ReadEstMojiListAll = err_code

    End Function

    ''' <summary>
    ''' Loads a single list: only the first control row supplies the table ID and version, and that
    ''' ID then keys all section loads into EstMojiList.
    ''' </summary>
    Public Function ReadEstMojiList(ByRef EstMojiList As FileFormat.EstMojiListCtrlxStructure, Optional ByVal SystemFlag As Boolean = False) As Integer
        Dim sql_text As String
        Dim reader As SQLiteDataReader = Nothing
        Dim err_code As Integer
        Dim j As Integer
        Dim tbl_name As String
        Dim ListId As Integer
        Dim ListVer As Integer
        Dim OK As Boolean

        ListId = 0
        ListVer = 0
        OK = False
        Dim defEstMojiListCtrlx() As FileFormat.EstMojiListCtrlxStructure

        defEstMojiListCtrlx = DefaultDataSet.SetDefaultEstMojiList

        If SystemFlag Then
            tbl_name = BasicTool.DBString.SysEstMojiListCtrl
        Else
            tbl_name = BasicTool.DBString.EstMojiListCtrl
        End If

        If SystemFlag Then
            If DBname = "" Or Not DBname.Contains(BasicTool.DBString.HautiName) Then DBname = BasicTool.TableFile
        End If

        If AutoAccess Then Open()

        sql_text = BasicTool.DBSqlSelectAll & tbl_name
        ' LIMIT 1 restricts the read to the first control row, so any further lists in the table
        ' are ignored here.
        sql_text = sql_text & BasicTool.DBSqlLimit1

        Try
            'execute query
            _command.CommandText = sql_text
            reader = _command.ExecuteReader

            reader.Read()

            ' Only the ID and version are taken from the row; TableName and UseFlag of EstMojiList
            ' are not set by this read.
            If reader.HasRows = True Then
                For j = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(j) = False Then
                        Select Case reader.GetName(j)
                            Case BasicTool.DBString.CommonTblID
                                ListId = reader(BasicTool.DBString.CommonTblID)
                            Case BasicTool.DBString.CommonVer
                                ListVer = reader(BasicTool.DBString.CommonVer)
                        End Select
                    End If
                Next j
                EstMojiList.TblID = ListId
                EstMojiList.TableVersion = ListVer
                OK = True
            End If

            reader.Close()
            ' A missing row or a TblID of 0 (NULL or absent column) counts as failure, since no
            ' section could be keyed on it.
            If Not OK Or ListId = 0 Then
                err_code = 10000
            Else

                ' Same section chain as ReadEstMojiListAll, each step running only if all earlier
                ' ones returned 0.
                err_code = ReadCommonxRow(ListId, EstMojiList.Common, SystemFlag)
                If err_code = 0 Then err_code = ReadHariPosNameRow(ListId, EstMojiList.HariPosName, SystemFlag)
                If err_code = 0 Then err_code = ReadTekkinNameRow(ListId, EstMojiList.TekName, SystemFlag)
                If err_code = 0 Then err_code = ReadCCCxRow(ListId, EstMojiList.ListCCC, SystemFlag)
                If err_code = 0 Then err_code = ReadGggxLayout(ListId, EstMojiList.ListGGG, SystemFlag)
                If err_code = 0 Then err_code = ReadBraxLayout(ListId, EstMojiList.ListBRA, SystemFlag)
                If err_code = 0 Then err_code = ReadWwwLayout(ListId, EstMojiList.ListWWW, SystemFlag)
                If err_code = 0 Then err_code = ReadBwwLayout(ListId, EstMojiList.ListBWW, SystemFlag)
                If err_code = 0 Then err_code = LoadSssxFrame(ListId, EstMojiList.ListSSS, SystemFlag)
                If err_code = 0 Then err_code = LoadKuixFrame(ListId, EstMojiList.ListKUI, SystemFlag)
                If err_code = 0 Then err_code = LoadKusFrame(ListId, EstMojiList.ListKUS, SystemFlag)
                If err_code = 0 Then err_code = LoadCjjFrame(ListId, EstMojiList.ListCJJ, SystemFlag)
                If err_code = 0 Then err_code = LoadGjjFrame(ListId, EstMojiList.ListGJJ, SystemFlag)
            End If

        Catch ex As SQLiteException

            err_code = ex.ErrorCode

        Catch ex As Exception

            _lastErrorMessage = ex.Message
            err_code = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        If err_code <> 0 Then
            ' On failure the result is element 1 of the default set, since the defaults use the
            ' same 1-based layout as the arrays read above.
            EstMojiList = defEstMojiListCtrlx(1)
            _succeeded = False
        End If

        If AutoAccess Then Close()

        ReadEstMojiList = err_code

    End Function

    ''' <summary>
    ''' Inserts one control row per entry and then saves that entry's sections, stopping at the
    ''' first failure; returns 0 on success, including when there is nothing to write.
    ''' </summary>
    Public Function WriteEstMojiListAll(ByRef EstMojiListCtrl() As FileFormat.EstMojiListCtrlxStructure, Optional ByVal SystemFlag As Boolean = False) As Integer
        Dim sql_text As String
        Dim cnt As Integer
        Dim j As Integer

        cnt = 0

        Dim tbl_name As String

        If SystemFlag Then
            tbl_name = BasicTool.DBString.SysEstMojiListCtrl
        Else
            tbl_name = BasicTool.DBString.EstMojiListCtrl
        End If
        If SystemFlag Then
            If DBname = "" Or Not DBname.Contains(BasicTool.DBString.HautiName) Then DBname = BasicTool.TableFile
        End If
        If AutoAccess Then Open()

        ' Nothing, or an array holding only slot 0, returns 0 without writing; slot 0 is never
        ' written in any case.
        If EstMojiListCtrl Is Nothing Then
            If AutoAccess Then Close()
            Return cnt
        ElseIf UBound(EstMojiListCtrl) < 1 Then
            If AutoAccess Then Close()
            Return cnt
        End If

        ' The schema update runs before any insert so the target tables can take the rows written
        ' below.
        UpdateSchema(SystemFlag)

        ' The insert text is assembled once from BasicTool pieces and takes its four values
        ' through named parameters filled per row.
        sql_text = BasicTool.DBSqlInsertInto & tbl_name & BasicTool.DBSqlInsertValue
        sql_text = sql_text & BasicTool.DBSqlInsertTblID
        sql_text = sql_text & BasicTool.DBSqlInsertTblName
        sql_text = sql_text & BasicTool.DBSqlInsertUseFlag
        sql_text = sql_text & BasicTool.DBSqlInsertDefTbl
        sql_text = sql_text & BasicTool.DBSqlInsertValues
        sql_text = sql_text & BasicTool.DBSqlInsertValueTblID
        sql_text = sql_text & BasicTool.DBSqlInsertValueTblName
        sql_text = sql_text & BasicTool.DBSqlInsertValueUseFlag
        sql_text = sql_text & BasicTool.DBSqlInsertValueDefTbl

        Try
            For j = 1 To UBound(EstMojiListCtrl)
                ' Parameters.Add appends to the shared command, so clearing first keeps the
                ' previous row's parameters from piling up.
                _command.Parameters.Clear()

                ' The stored ID is the array position, not the entry's TblID field, e.g. an array
                ' with upper bound 3 is written as IDs 1, 2 and 3, and the same j keys every
                ' section save for that row; DefTbl is always stored as 2.
                _command.Parameters.Add(BasicTool.DBSqlInsertParamTblID, DbType.Int16).Value = j
                _command.Parameters.Add(BasicTool.DBSqlInsertParamTblName, DbType.String).Value = EstMojiListCtrl(j).TableName
                _command.Parameters.Add(BasicTool.DBSqlInsertParamUseFlag, DbType.String).Value = EstMojiListCtrl(j).UseFlag
                _command.Parameters.Add(BasicTool.DBSqlInsertParamDefTbl, DbType.Int16).Value = 2
                'execute query
                _command.CommandText = sql_text
                cnt = _command.ExecuteNonQuery()

                ' ExecuteNonQuery returns the affected row count; folding it to 0 lets cnt act as
                ' the error code for the save chain that follows.
                If cnt > 0 Then
                    cnt = 0
                End If
                If cnt = 0 Then cnt = SaveCommonLayout(j, EstMojiListCtrl(j).Common, SystemFlag)
                If cnt = 0 Then cnt = SaveHariPosNames(j, EstMojiListCtrl(j).HariPosName, SystemFlag)
                If cnt = 0 Then cnt = SaveTekkinNames(j, EstMojiListCtrl(j).TekName, SystemFlag)
                If cnt = 0 Then cnt = SaveCccLayout(j, EstMojiListCtrl(j).ListCCC, SystemFlag)
                If cnt = 0 Then cnt = SaveGggLayout(j, EstMojiListCtrl(j).ListGGG, SystemFlag)
                If cnt = 0 Then cnt = SaveBraLayout(j, EstMojiListCtrl(j).ListBRA, SystemFlag)
                If cnt = 0 Then cnt = SaveWwwLayout(j, EstMojiListCtrl(j).ListWWW, SystemFlag)
                If cnt = 0 Then cnt = SaveMojiList(j, EstMojiListCtrl(j).ListBWW, SystemFlag)
                If cnt = 0 Then cnt = SaveMojiList(j, EstMojiListCtrl(j).ListSSS, SystemFlag)
                If cnt = 0 Then cnt = SaveMojiList(j, EstMojiListCtrl(j).ListKUI, SystemFlag)
                If cnt = 0 Then cnt = SaveMojiList(j, EstMojiListCtrl(j).ListKUS, SystemFlag)
                If cnt = 0 Then cnt = SaveMojiList(j, EstMojiListCtrl(j).ListCJJ, SystemFlag)
                If cnt = 0 Then cnt = SaveMojiList(j, EstMojiListCtrl(j).ListGJJ, SystemFlag)
                ' A nonzero code from any step ends the loop, leaving later entries unwritten.
                If cnt <> 0 Then Exit For
            Next
        Catch ex As SQLiteException

            ' SQLite failures return the engine's error code; other exceptions keep their message
            ' and return 10000.
            cnt = ex.ErrorCode

        Catch ex As Exception

            _lastErrorMessage = ex.Message
            cnt = 10000
        End Try

        If cnt <> 0 Then
            _succeeded = False

        End If

        If AutoAccess Then Close()

        ' Header info is saved after the Close above and runs whether or not the rows were
        ' written.
        SaveHeaderInfo(SystemFlag)

        WriteEstMojiListAll = cnt

    End Function

#End Region

End Class
