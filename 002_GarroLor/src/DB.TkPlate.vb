' Replaces and loads lists of plate control records, each paired with an array of plate details,
' in two parallel table pairs: a Tbl pair and a plain pair. Write functions clear both tables of a
' pair first. They then insert one control row per slot 1..n of the input and hand each slot's
' detail array to a per-table helper. Read functions size the result from a row count, fill
' control fields by column name, then load each record's details by its stored TblID. When
' AutoAccess is set, every public call wraps its work in Open and Close, and any non-zero result
' clears _succeeded.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports EVTARO

Partial Public Class DB
    '------------------------------------------------------------------------------------
    '   鉄筋断面情報に関するDBアクセス関数を集めたファイル
    '------------------------------------------------------------------------------------

    'Privateグローバル変数の定義

    ''' <summary>
    ''' Replaces all stored Tbl plate tables with wdata(1..n), ignoring slot 0. Returns the code of
    ''' the first failing step, or of the last step.
    ''' </summary>
    Public Function WriteTblTkPlateAll(ByVal wdata() As FileFormat.TkPlateCtrlxStructure) As Integer

        ' Starts as success so that the empty-input exits below report success without running any
        ' insert.
        Dim result As Integer = Interop.errno_succeed
        Dim sql As String
        Dim index As Integer

        ' Unless DBname is set and contains the table-file marker, it is pointed at
        ' BasicTool.TableFile, so this Tbl pair is always stored in that file.
        If DBname = "" Or DBname.Contains(Queries.SqlQueryText.TableFileMarker()) = False Then DBname = BasicTool.TableFile
        If AutoAccess = True Then Open()

        ' Both resets run before the input is checked, so passing Nothing or an array with only
        ' slot 0 empties the stored tables and still returns success.
        ResetTblTkPlateTables()
        ResetTblTkPlateDetails()

        ' For example, an array declared as (0) has UBound 0 and takes the second exit below,
        ' while an array declared as (3) writes slots 1, 2 and 3.
        If wdata Is Nothing Then
            If AutoAccess = True Then Close()
            WriteTblTkPlateAll = result
            Exit Function
        ElseIf UBound(wdata) < 1 Then
            If AutoAccess = True Then Close()
            WriteTblTkPlateAll = result
            Exit Function
        End If

        'INSERT文 作成
        sql = Queries.SqlQueryText.InsertIntoTblTkPlateCtrl()
        ' The INSERT text is built once from fixed pieces and reused for every row; only the three
        ' parameters change per iteration.
        sql = sql & Queries.SqlQueryText.CtrlInsertPart1()
        sql = sql & Queries.SqlQueryText.CtrlInsertPart2()
        sql = sql & Queries.SqlQueryText.CtrlInsertPart3()
        sql = sql & Queries.SqlQueryText.CtrlInsertPart4()
        sql = sql & Queries.SqlQueryText.CtrlInsertPart5()
        sql = sql & Queries.SqlQueryText.CtrlInsertPart6()
        sql = sql & Queries.SqlQueryText.CtrlInsertPart7()

        Try
            With _command
                For index = 1 To UBound(wdata)
                    .Parameters.Clear()
                    ' The stored TblId is the array slot number, not wdata(index).TblID, so ids
                    ' are renumbered 1..n on every write. Because parameters are cleared each
                    ' pass, no value from the previous row carries over.
                    .Parameters.Add(Queries.SqlQueryText.ParamTblId(), DbType.Int16).Value = index
                    .Parameters.Add(Queries.SqlQueryText.ParamTableName(), DbType.String).Value = wdata(index).TableName
                    .Parameters.Add(Queries.SqlQueryText.ParamUseFlag(), DbType.String).Value = wdata(index).UseFlag

                    '◆18'10'04
                    .CommandText = sql
                    result = .ExecuteNonQuery() '成功した場合0を返す仕様
                    ' The insert count is overwritten on the next step by InsertStructures. The
                    ' loop stops at the first table whose InsertStructures fails.
                    If result > 0 Then result = Interop.errno_succeed '失敗した場合、1以上(2147942485)を返す場合があるため
                    '◆18'10'04

                    result = InsertStructures(index, wdata(index).TblTkPlate)
                    If result <> 0 Then Exit For
                Next
            End With
        Catch sqlEx As SQLiteException
            ' SQLite failures return the provider's error code; the loop is abandoned at the
            ' failing row and earlier rows stay written.
            result = sqlEx.ErrorCode
        Catch ex As Exception
            ' Any other exception keeps its message in _lastErrorMessage and maps to the generic
            ' error code.
            _lastErrorMessage = ex.Message
            result = Interop.errno_err10000
        End Try
        ' _succeeded is only ever cleared here, never set back to True.
        If result <> 0 Then _succeeded = False
        ' Every exception is caught above, so the connection opened for AutoAccess is closed on
        ' both the success and the error path.
        If AutoAccess = True Then Close()

        WriteTblTkPlateAll = result
    End Function

    ''' <summary>
    ''' Loads the Tbl control rows into rdata(1..n) and each record's plate array. It returns 0 or
    ''' an error code, and falls back to one default record when the table is empty.
    ''' </summary>
    Public Function ReadTblTkPlateAll(ByRef rdata() As FileFormat.TkPlateCtrlxStructure) As Integer

        ' Uses the same table-file redirect as WriteTblTkPlateAll, so reads and writes of this
        ' pair target the same file.
        If DBname = "" Or DBname.Contains(Queries.SqlQueryText.TableFileMarker()) = False Then DBname = BasicTool.TableFile

        If AutoAccess = True Then Open()
        Dim result As Integer
        Dim reader As SQLiteDataReader = Nothing
        Dim sql As String
        Dim i As Integer
        ' The row count (no condition) sizes the result array before any data is read.
        Dim row As Integer = GetRecordNumber(Queries.SqlQueryText.TblTkPlateCtrlTable(), "")
        ' With no stored rows, the caller gets a single default record in slot 1 with TblID 1, a
        ' default name and use flag, and the default plate set. The result is 0, and _succeeded is
        ' left untouched.
        If row < 1 Then
            If AutoAccess = True Then Close()
            ReDim rdata(1)
            rdata(1) = New FileFormat.TkPlateCtrlxStructure
            rdata(1).TableName = Queries.SqlQueryText.DefaultTkPlateTableName()
            rdata(1).TblID = 1
            rdata(1).UseFlag = Queries.SqlQueryText.DefaultUseFlag()
            ReDim rdata(1).TblTkPlate(9)
            rdata(1).TblTkPlate = DefaultDataSet.DefaultTkPlates()
            ReadTblTkPlateAll = 0
            Exit Function
        End If

        ' Slots 0..row exist, but only 1..row are created below; slot 0 is never filled.
        ReDim rdata(row)

        For i = 1 To row
            rdata(i) = New FileFormat.TkPlateCtrlxStructure
        Next

        sql = Queries.SqlQueryText.SelectTblTkPlateCtrl()

        Try
            _command.CommandText = sql
            'DB接続  
            reader = _command.ExecuteReader()

            ' row is reused as a 1-based write cursor. After reading three records it holds 4, so
            ' the detail loop below runs i = 1 to 3.
            row = 1
            Do
                reader.Read() 'デ－タ取得
                ' The loop ends when HasRows reports no data. If the select returns more rows than
                ' the earlier count, indexing past rdata raises an exception, which maps to the
                ' generic error.
                If reader.HasRows() = False Then Exit Do

                For i = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(i) = False Then
                        ' Columns are matched by name, so their order in the select does not
                        ' matter. NULL columns are skipped and keep the value from New, and
                        ' unknown columns are ignored.
                        Select Case reader.GetName(i)
                            Case Queries.SqlQueryText.ColTblId()
                                rdata(row).TblID = CInt(reader.Item(Queries.SqlQueryText.ColTblId()))
                            Case Queries.SqlQueryText.ColTableName()
                                rdata(row).TableName = CStr(reader.Item(Queries.SqlQueryText.ColTableName()))
                            Case Queries.SqlQueryText.ColUseFlag()
                                rdata(row).UseFlag = CStr(reader.Item(Queries.SqlQueryText.ColUseFlag()))
                        End Select
                    End If
                Next i

                row = row + 1
            Loop

            reader.Close()

            ' A count of at least one but an empty select leaves row at 1, which is reported as
            ' the generic error.
            If row < 2 Then
                result = Interop.errno_err10000
            Else
                result = Interop.errno_succeed
                ' Each table's plates are looked up by the TblID stored in its row, not by
                ' position. The loop stops at the first table whose read fails.
                For i = 1 To row - 1
                    result = ReadStructures(rdata(i).TblID, rdata(i).TblTkPlate)
                    If result <> 0 Then Exit For
                Next
            End If
        Catch sqlEx As SQLiteException
            result = sqlEx.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = Interop.errno_err10000
        Finally
            ' Closes the reader when an exception skipped the explicit Close above.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        If result <> 0 Then _succeeded = False
        If AutoAccess = True Then Close()

        ReadTblTkPlateAll = result
    End Function

    ''' <summary>
    ''' Same replace-and-insert flow as WriteTblTkPlateAll but for the plain table pair. It has no
    ''' DBname redirect, and details go through SaveStructures.
    ''' </summary>
    Public Function WriteTkPlateAll(ByVal wdata() As FileFormat.TkPlateCtrlxStructure) As Integer

        Dim result As Integer = Interop.errno_succeed
        Dim sql As String
        Dim index As Integer

        ' Without the redirect used by the Tbl functions, this writes to whatever DBname currently
        ' names.
        If AutoAccess = True Then Open()

        ResetTkPlateTables()
        ResetTkPlateDetails()

        If wdata Is Nothing Then
            If AutoAccess = True Then Close()
            WriteTkPlateAll = result
            Exit Function
        ElseIf UBound(wdata) < 1 Then
            If AutoAccess = True Then Close()
            WriteTkPlateAll = result
            Exit Function
        End If

        'INSERT文 作成
        sql = Queries.SqlQueryText.InsertIntoTkPlateCtrl()
        sql = sql & Queries.SqlQueryText.CtrlInsertPart1()
        sql = sql & Queries.SqlQueryText.CtrlInsertPart2()
        sql = sql & Queries.SqlQueryText.CtrlInsertPart3()
        sql = sql & Queries.SqlQueryText.CtrlInsertPart4()
        sql = sql & Queries.SqlQueryText.CtrlInsertPart5()
        sql = sql & Queries.SqlQueryText.CtrlInsertPart6()
        sql = sql & Queries.SqlQueryText.CtrlInsertPart7()

        Try
            With _command
                ' As above, slots 1..UBound are written with TblId equal to the slot number, and
                ' the first failing SaveStructures stops the loop.
                For index = 1 To UBound(wdata)
                    .Parameters.Clear()
                    .Parameters.Add(Queries.SqlQueryText.ParamTblId(), DbType.Int16).Value = index
                    .Parameters.Add(Queries.SqlQueryText.ParamTableName(), DbType.String).Value = wdata(index).TableName
                    .Parameters.Add(Queries.SqlQueryText.ParamUseFlag(), DbType.String).Value = wdata(index).UseFlag

                    '◆18'10'04
                    .CommandText = sql
                    result = .ExecuteNonQuery() '成功した場合0を返す仕様
                    If result > 0 Then result = Interop.errno_succeed '失敗した場合、1以上(2147942485)を返す場合があるため
                    '◆18'10'04

                    result = SaveStructures(index, wdata(index).TblTkPlate)
                    If result <> 0 Then Exit For
                Next
            End With
        Catch sqlEx As SQLiteException
            result = sqlEx.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = Interop.errno_err10000
        End Try
        If result <> 0 Then _succeeded = False
        If AutoAccess = True Then Close()

        ' The job info update and WritePolygonAndDetailArrays(True) run only after a fully
        ' successful write, and only after the AutoAccess connection has been closed.
        If result = Interop.errno_succeed Then
            UpdateJobInfo()
            WritePolygonAndDetailArrays(True)
        End If

        WriteTkPlateAll = result
    End Function

    ''' <summary>
    ''' Plain-table counterpart of ReadTblTkPlateAll. It uses the current DBname, has the same
    ''' default-record fallback and row cursor, and loads details through FetchStructures.
    ''' </summary>
    Public Function ReadTkPlateAll(ByRef rdata() As FileFormat.TkPlateCtrlxStructure) As Integer

        If AutoAccess = True Then Open()
        Dim result As Integer
        Dim reader As SQLiteDataReader = Nothing
        Dim sql As String
        Dim i As Integer
        ' An empty or missing count (below 1) takes the default-record path, exactly as in the Tbl
        ' read.
        Dim row As Integer = GetRecordNumber(Queries.SqlQueryText.TkPlateCtrlTable(), "")
        If row < 1 Then
            If AutoAccess = True Then Close()
            ReDim rdata(1)
            rdata(1) = New FileFormat.TkPlateCtrlxStructure
            rdata(1).TableName = Queries.SqlQueryText.DefaultTkPlateTableName()
            rdata(1).TblID = 1
            rdata(1).UseFlag = Queries.SqlQueryText.DefaultUseFlag()
            ReDim rdata(1).TblTkPlate(9)
            rdata(1).TblTkPlate = DefaultDataSet.DefaultTkPlates()
            ReadTkPlateAll = 0
            Exit Function
        End If

        ReDim rdata(row)

        For i = 1 To row
            rdata(i) = New FileFormat.TkPlateCtrlxStructure
        Next

        sql = Queries.SqlQueryText.SelectTkPlateCtrl()

        Try
            _command.CommandText = sql
            'DB接続  
            reader = _command.ExecuteReader()

            row = 1
            Do
                reader.Read() 'デ－タ取得
                If reader.HasRows() = False Then Exit Do

                For i = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(i) = False Then
                        Select Case reader.GetName(i)
                            Case Queries.SqlQueryText.ColTblId()
                                rdata(row).TblID = CInt(reader.Item(Queries.SqlQueryText.ColTblId()))
                            Case Queries.SqlQueryText.ColTableName()
                                rdata(row).TableName = CStr(reader.Item(Queries.SqlQueryText.ColTableName()))
                            Case Queries.SqlQueryText.ColUseFlag()
                                rdata(row).UseFlag = CStr(reader.Item(Queries.SqlQueryText.ColUseFlag()))
                        End Select
                    End If
                Next i

                row = row + 1
            Loop

            reader.Close()

            ' row still at 1 means the select yielded nothing despite a positive count, so the
            ' generic error is returned.
            If row < 2 Then
                result = Interop.errno_err10000
            Else
                result = Interop.errno_succeed
                ' As in ReadTblTkPlateAll, lookup is by stored TblID and the loop stops at the
                ' first FetchStructures that fails.
                For i = 1 To row - 1
                    result = FetchStructures(rdata(i).TblID, rdata(i).TblTkPlate)
                    If result <> 0 Then Exit For
                Next
            End If
        Catch sqlEx As SQLiteException
            result = sqlEx.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = Interop.errno_err10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        If result <> 0 Then _succeeded = False
        If AutoAccess = True Then Close()

        ReadTkPlateAll = result
    End Function

    ''' <summary>
    ''' Resets the Tbl control table with a statement composed from fixed parts. If ExecuteNonQuery
    ''' reports a negative count, it falls back to DeleteFrom on the same table.
    ''' </summary>
    Private Function ResetTblTkPlateTables() As Boolean

        Dim sql As String
        ResetTblTkPlateTables = True

        sql = Queries.SqlQueryText.ResetTblTkPlateCtrlHead() & Queries.SqlQueryText.CtrlResetPart1() & Queries.SqlQueryText.CtrlResetPart2() & Queries.SqlQueryText.CtrlResetPart3()

        Try
            _command.CommandText = sql
            If _command.ExecuteNonQuery() < 0 Then Call DeleteFrom(Queries.SqlQueryText.TblTkPlateCtrlTable())
        Catch ex As Exception
            ' Only an exception produces False; a zero or positive count is treated as success
            ' without the fallback delete.
            ResetTblTkPlateTables = False
        End Try
    End Function

    ''' <summary>
    ''' Resets the Tbl plate detail table in the same way, from a statement composed of a head and
    ''' twelve parts, with DeleteFrom on the detail table as the fallback.
    ''' </summary>
    Private Function ResetTblTkPlateDetails() As Boolean

        Dim sql As String
        ResetTblTkPlateDetails = True

        sql = Queries.SqlQueryText.ResetTblTkPlateHead() & Queries.SqlQueryText.PlateResetPart1() & Queries.SqlQueryText.PlateResetPart2() & Queries.SqlQueryText.PlateResetPart3()
        sql = sql & Queries.SqlQueryText.PlateResetPart4() & Queries.SqlQueryText.PlateResetPart5() & Queries.SqlQueryText.PlateResetPart6()
        sql = sql & Queries.SqlQueryText.PlateResetPart7() & Queries.SqlQueryText.PlateResetPart8() & Queries.SqlQueryText.PlateResetPart9()
        sql = sql & Queries.SqlQueryText.PlateResetPart10() & Queries.SqlQueryText.PlateResetPart11() & Queries.SqlQueryText.PlateResetPart12()

        Try
            _command.CommandText = sql
            If _command.ExecuteNonQuery() < 0 Then Call DeleteFrom(Queries.SqlQueryText.TblTkPlateTable())
        Catch ex As Exception
            ResetTblTkPlateDetails = False
        End Try
    End Function

    ''' <summary>
    ''' Plain-pair version of the control reset: the same pieces after a different head, with the
    ''' fallback delete on the plain control table.
    ''' </summary>
    Private Function ResetTkPlateTables() As Boolean

        Dim sql As String
        ResetTkPlateTables = True

        sql = Queries.SqlQueryText.ResetTkPlateCtrlHead() & Queries.SqlQueryText.CtrlResetPart1() & Queries.SqlQueryText.CtrlResetPart2() & Queries.SqlQueryText.CtrlResetPart3()

        Try
            _command.CommandText = sql
            If _command.ExecuteNonQuery() < 0 Then Call DeleteFrom(Queries.SqlQueryText.TkPlateCtrlTable())
        Catch ex As Exception
            ResetTkPlateTables = False
        End Try
    End Function

    ''' <summary>
    ''' Plain-pair version of the detail reset. It shares the twelve parts with
    ''' ResetTblTkPlateDetails and differs only in the head and the fallback table.
    ''' </summary>
    Private Function ResetTkPlateDetails() As Boolean

        Dim sql As String
        ResetTkPlateDetails = True

        sql = Queries.SqlQueryText.ResetTkPlateHead() & Queries.SqlQueryText.PlateResetPart1() & Queries.SqlQueryText.PlateResetPart2() & Queries.SqlQueryText.PlateResetPart3()
        sql = sql & Queries.SqlQueryText.PlateResetPart4() & Queries.SqlQueryText.PlateResetPart5() & Queries.SqlQueryText.PlateResetPart6()
        sql = sql & Queries.SqlQueryText.PlateResetPart7() & Queries.SqlQueryText.PlateResetPart8() & Queries.SqlQueryText.PlateResetPart9()
        sql = sql & Queries.SqlQueryText.PlateResetPart10() & Queries.SqlQueryText.PlateResetPart11() & Queries.SqlQueryText.PlateResetPart12()

        Try
            _command.CommandText = sql
            If _command.ExecuteNonQuery() < 0 Then Call DeleteFrom(Queries.SqlQueryText.TkPlateTable())
        Catch ex As Exception
            ResetTkPlateDetails = False
        End Try
    End Function

End Class
