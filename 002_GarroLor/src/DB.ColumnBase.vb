Imports System.Data.SQLite

Partial Public Class DB
    ''' <summary>
    ''' 指定されたPlateテーブルを書き込みます。
    ''' </summary>
    Public Function WriteTblColumnBase(ByVal wdata() As FileFormat.ColumnBasexStructure) As Integer
        ' lResult carries the outcome through the whole method. 0 means success, a SQLite error
        ' code means a failed statement, and 10000 means any other exception. The value returned
        ' at the end is whatever this variable holds at that point.
        Dim lResult As Integer = 0
        ' The insert text is built once before the loop and reused for every row. Only the
        ' parameter values change from one row to the next.
        Dim lSQL As String
        ' A file name that is empty or lacks the ColumnBase text is replaced by the table file
        ' before opening.
        If DBname = "" Or DBname.Contains(Queries.SqlQueryText.ColumnBase) = False Then
            ' DBname is a field of the class, so this replacement persists after the call. Later
            ' calls that read or write through this object will also use the table file.
            DBname = BasicTool.TableFile
        End If

        ' When AutoAccess is False, nothing here opens a connection. The caller must already have
        ' an open connection behind _command before calling.
        If AutoAccess Then Open()
        ' The table is created even when there is nothing to write, so an empty call still leaves
        ' the table in place.
        CreateMainTable()

        ' A Nothing array returns 0, the same value as a successful write. The caller cannot tell
        ' "nothing to write" apart from "written".
        If wdata Is Nothing Then
            If AutoAccess Then Close()
            Return lResult
        End If
        ' An array holding only element 0 counts as empty and returns 0 without inserting
        ' anything.
        If UBound(wdata) < 1 Then
            If AutoAccess Then Close()
            Return lResult
        End If

        ' Column fragments and value fragments are appended in the same order, so the n-th column
        ' pairs with the n-th value. Adding or removing a column needs a change in both lists and
        ' a matching parameter in the loop below.
        lSQL = Queries.SqlQueryText.IntoTblColumnBase
        lSQL &= Queries.SqlQueryText.ColId
        lSQL &= Queries.SqlQueryText.ColProductName
        lSQL &= Queries.SqlQueryText.ColModelName
        lSQL &= Queries.SqlQueryText.ColPlateType
        lSQL &= Queries.SqlQueryText.ColPlateBx
        lSQL &= Queries.SqlQueryText.ColPlateBy
        lSQL &= Queries.SqlQueryText.ColPlateTT
        lSQL &= Queries.SqlQueryText.ColPlateDx
        lSQL &= Queries.SqlQueryText.ColPlateDy
        lSQL &= Queries.SqlQueryText.ColPlateEx
        lSQL &= Queries.SqlQueryText.ColPlateEy
        lSQL &= Queries.SqlQueryText.ColPlateMM
        lSQL &= Queries.SqlQueryText.ColBoltEx1
        lSQL &= Queries.SqlQueryText.ColBoltEx2
        lSQL &= Queries.SqlQueryText.ColBoltEx3
        lSQL &= Queries.SqlQueryText.ColBoltEy1
        lSQL &= Queries.SqlQueryText.ColBoltEy2
        lSQL &= Queries.SqlQueryText.ColBoltEy3
        lSQL &= Queries.SqlQueryText.ColBoltAB
        lSQL &= Queries.SqlQueryText.ColBoltLL
        lSQL &= Queries.SqlQueryText.ColBoltLT
        lSQL &= Queries.SqlQueryText.ColBoltMM
        ' ValuesClause separates the column list from the value list. It must stay between the
        ' last column fragment and the first value fragment.
        lSQL &= Queries.SqlQueryText.ValuesClause
        lSQL &= Queries.SqlQueryText.ValId
        lSQL &= Queries.SqlQueryText.ValProductName
        lSQL &= Queries.SqlQueryText.ValModelName
        lSQL &= Queries.SqlQueryText.ValPlateType
        lSQL &= Queries.SqlQueryText.ValPlateBx
        lSQL &= Queries.SqlQueryText.ValPlateBy
        lSQL &= Queries.SqlQueryText.ValPlateTT
        lSQL &= Queries.SqlQueryText.ValPlateDx
        lSQL &= Queries.SqlQueryText.ValPlateDy
        lSQL &= Queries.SqlQueryText.ValPlateEx
        lSQL &= Queries.SqlQueryText.ValPlateEy
        lSQL &= Queries.SqlQueryText.ValPlateMM
        lSQL &= Queries.SqlQueryText.ValBoltEx1
        lSQL &= Queries.SqlQueryText.ValBoltEx2
        lSQL &= Queries.SqlQueryText.ValBoltEx3
        lSQL &= Queries.SqlQueryText.ValBoltEy1
        lSQL &= Queries.SqlQueryText.ValBoltEy2
        lSQL &= Queries.SqlQueryText.ValBoltEy3
        lSQL &= Queries.SqlQueryText.ValBoltAB
        lSQL &= Queries.SqlQueryText.ValBoltLL
        lSQL &= Queries.SqlQueryText.ValBoltLT
        lSQL &= Queries.SqlQueryText.ValBoltMM

        ' Everything from here to End Try is covered by the two Catch blocks. An exception in any
        ' row stops the loop and turns into an error code instead of escaping the method.
        Try
            '-----------------------------------------------------------------------------
            Dim lRecordNumber As Integer = UBound(wdata)
            Dim Index As Integer
            ' The loop starts at 1, so element 0 of wdata is never written. For example, an array
            ' with UBound 3 inserts elements 1, 2 and 3, giving three rows with ids 1 to 3.
            For Index = 1 To lRecordNumber
                ' _command is shared by every method of the class. Clearing its parameters for
                ' each row stops values from the previous row, or from an earlier call, from being
                ' added twice.
                _command.Parameters.Clear()
                ' The id is the position in wdata, not a field of the record, so ids always run 1
                ' to n on each call.
                _command.Parameters.Add(Queries.SqlQueryText.ParamId, DbType.Int16).Value = Index

                ' Names and type strings are bound as DbType.String and measurements as
                ' DbType.Double. Each value comes straight from the record, with no conversion or
                ' check here.
                _command.Parameters.Add(Queries.SqlQueryText.ParamProductName, DbType.String).Value = wdata(Index).ProductName
                _command.Parameters.Add(Queries.SqlQueryText.ParamModelName, DbType.String).Value = wdata(Index).ModelName
                ' Plate and Bolt are nested members of each record. Their fields map one to one
                ' onto the Plate* and Bolt* parameters.
                _command.Parameters.Add(Queries.SqlQueryText.ParamPlateType, DbType.String).Value = wdata(Index).Plate.Type
                _command.Parameters.Add(Queries.SqlQueryText.ParamPlateBx, DbType.Double).Value = wdata(Index).Plate.Bx
                _command.Parameters.Add(Queries.SqlQueryText.ParamPlateBy, DbType.Double).Value = wdata(Index).Plate.By
                _command.Parameters.Add(Queries.SqlQueryText.ParamPlateTT, DbType.Double).Value = wdata(Index).Plate.TT
                _command.Parameters.Add(Queries.SqlQueryText.ParamPlateDx, DbType.Double).Value = wdata(Index).Plate.dx
                _command.Parameters.Add(Queries.SqlQueryText.ParamPlateDy, DbType.Double).Value = wdata(Index).Plate.dy
                _command.Parameters.Add(Queries.SqlQueryText.ParamPlateEx, DbType.Double).Value = wdata(Index).Plate.ex
                _command.Parameters.Add(Queries.SqlQueryText.ParamPlateEy, DbType.Double).Value = wdata(Index).Plate.ey
                ' Both MM fields are bound as strings, unlike the other plate and bolt
                ' measurements, which are bound as doubles.
                _command.Parameters.Add(Queries.SqlQueryText.ParamPlateMM, DbType.String).Value = wdata(Index).Plate.MM
                _command.Parameters.Add(Queries.SqlQueryText.ParamBoltEx1, DbType.Double).Value = wdata(Index).Bolt.ex1
                _command.Parameters.Add(Queries.SqlQueryText.ParamBoltEx2, DbType.Double).Value = wdata(Index).Bolt.ex2
                _command.Parameters.Add(Queries.SqlQueryText.ParamBoltEx3, DbType.Double).Value = wdata(Index).Bolt.ex3
                _command.Parameters.Add(Queries.SqlQueryText.ParamBoltEy1, DbType.Double).Value = wdata(Index).Bolt.ey1
                _command.Parameters.Add(Queries.SqlQueryText.ParamBoltEy2, DbType.Double).Value = wdata(Index).Bolt.ey2
                _command.Parameters.Add(Queries.SqlQueryText.ParamBoltEy3, DbType.Double).Value = wdata(Index).Bolt.ey3
                ' AB is the only bolt field besides MM that is bound as a string.
                _command.Parameters.Add(Queries.SqlQueryText.ParamBoltAB, DbType.String).Value = wdata(Index).Bolt.AB
                _command.Parameters.Add(Queries.SqlQueryText.ParamBoltLL, DbType.Double).Value = wdata(Index).Bolt.LL
                _command.Parameters.Add(Queries.SqlQueryText.ParamBoltLT, DbType.Double).Value = wdata(Index).Bolt.LT
                _command.Parameters.Add(Queries.SqlQueryText.ParamBoltMM, DbType.String).Value = wdata(Index).Bolt.MM

                '-----------------------------------------------------------------------------
                _command.CommandText = lSQL
                ' ExecuteNonQuery returns the affected row count, which is 1 for an insert. It is
                ' folded to 0 so lResult keeps one meaning: 0 is success, anything else is an
                ' error code.
                lResult = _command.ExecuteNonQuery()
                If lResult > 0 Then
                    lResult = 0
                End If
            Next
            '-----------------------------------------------------------------------------
        Catch ex As SQLiteException
            ' The first failing row ends the loop. Rows inserted before it are not removed here.
            lResult = ex.ErrorCode
        Catch ex As Exception
            ' Only non-SQLite exceptions record a message. For SQLite errors, the code is the only
            ' trace.
            _lastErrorMessage = ex.Message
            ' 10000 is the code this class uses for any failure that is not a SQLiteException.
            ' ReadTblColumnBase uses the same code when no row could be read.
            lResult = 10000
        End Try

        '-----------------------------------------------------------------------------
        If lResult <> 0 Then
            ' This method only ever sets _succeeded to False and never back to True. One failed
            ' call leaves the flag False until other code resets it.
            _succeeded = False
        End If
        ' The close runs after both the success and the error paths, because the Try above catches
        ' every exception thrown by the inserts.
        If AutoAccess Then Close()
        ' Rows inserted before a failure stay in the table even though a non-zero code is
        ' returned.
        Return lResult
    End Function
    ''' <summary>
    ''' 指定されたためプレートテーブルを読み込みます。
    ''' </summary>
    Public Function ReadTblColumnBase(ByRef rdata() As FileFormat.ColumnBasexStructure) As Integer
        ' As in the write methods, 0 means success. But the value here only decides whether
        ' defaults replace the read rows; it is not what gets returned.
        Dim lResult As Integer = 0
        Dim lSQL As String
        Dim lTmpTable(1345) As FileFormat.ColumnBasexStructure
        Dim Index As Integer
        ' This is the same file-name rule as in WriteTblColumnBase, so the reader and that writer
        ' target the same file unless DBname already contains the ColumnBase text.
        If DBname = "" Or DBname.Contains(Queries.SqlQueryText.ColumnBase) = False Then
            DBname = BasicTool.TableFile
        End If
        ' When AutoAccess is False, the caller must have opened the connection beforehand.
        If AutoAccess Then Open()

        ' The default set is loaded before the count so that the empty-table path and the error
        ' path can both hand it back.
        lTmpTable = DefaultDataSet.GetColumnBaseDefaultDataSet()
        ' The row count is taken before the select and used to size rdata. If more rows come back
        ' than were counted, rdata(Index) goes out of range. That error is caught by the general
        ' Catch, gives 10000, and the defaults are returned instead.
        Dim lRecordNumber As Integer = GetRecordNumber(Queries.SqlQueryText.TblColumnBase, "")
        ' An empty table is not an error: the caller gets the default set and _succeeded is left
        ' unchanged.
        If lRecordNumber < 1 Then
            If AutoAccess Then Close()
            ' rdata is ByRef, so both this ReDim and the assignment after it replace the caller's
            ' array, not just its contents.
            ReDim rdata(1345)
            ' rdata receives the array returned by DefaultDataSet.GetColumnBaseDefaultDataSet(). Its size, not the 1345
            ' of the ReDim, decides UBound(rdata).
            rdata = lTmpTable
            ' Taking this branch with the default set still counts as success.
            Return 0
        End If

        ' Sized to the counted rows plus the unused element 0, so the row count at call time sets
        ' the upper bound.
        ReDim rdata(lRecordNumber)
        ' Every slot from 1 upward gets a new instance before any row is read. A column that is
        ' NULL or absent leaves that instance's initial value in place. Element 0 is left as ReDim
        ' created it.
        For Index = 1 To lRecordNumber
            rdata(Index) = New FileFormat.ColumnBasexStructure
        Next

        '-----------------------------------------------------------------------------
        lSQL = Queries.SqlQueryText.FromTblColumnBase
        ' reader starts as Nothing so the Finally block can tell whether ExecuteReader ever
        ' returned a reader.
        Dim reader As SQLiteDataReader = Nothing
        Try
            '-----------------------------------------------------------------------------
            _command.CommandText = lSQL
            ' The reader runs on the shared _command. Any parameters left over from an earlier
            ' write stay attached but are not referenced by this query text.
            reader = _command.ExecuteReader()
            Index = 1
            Do
                ' The Boolean returned by Read is ignored. The loop instead ends when HasRows
                ' reports False after a Read, and only then does Exit Do skip the field copy.
                reader.Read()
                If reader.HasRows = False Then
                    Exit Do
                End If

                ' Fields are matched by column name, so column order in the query does not matter.
                ' NULL fields keep the value of the new structure, and unknown columns are
                ' ignored.
                For k As Integer = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(k) Then
                    ElseIf reader.GetName(k) = Queries.SqlQueryText.FieldProductName Then
                        ' The value is fetched by field name rather than by k, which addresses the
                        ' same column. CStr and CDbl run on the raw value, so text that is not
                        ' numeric in a Double column throws. That error is caught below as 10000,
                        ' and the defaults are returned.
                        rdata(Index).ProductName = CStr(reader(Queries.SqlQueryText.FieldProductName))
                    ElseIf reader.GetName(k) = Queries.SqlQueryText.FieldModelName Then
                        rdata(Index).ModelName = CStr(reader(Queries.SqlQueryText.FieldModelName))
                    ElseIf reader.GetName(k) = Queries.SqlQueryText.FieldPlateType Then
                        rdata(Index).Plate.Type = CStr(reader(Queries.SqlQueryText.FieldPlateType))
                    ElseIf reader.GetName(k) = Queries.SqlQueryText.FieldPlateBx Then
                        ' Every Plate and Bolt measurement except the MM and AB strings goes
                        ' through CDbl. Integer-stored values therefore widen to Double.
                        rdata(Index).Plate.Bx = CDbl(reader(Queries.SqlQueryText.FieldPlateBx))
                    ElseIf reader.GetName(k) = Queries.SqlQueryText.FieldPlateBy Then
                        rdata(Index).Plate.By = CDbl(reader(Queries.SqlQueryText.FieldPlateBy))
                    ElseIf reader.GetName(k) = Queries.SqlQueryText.FieldPlateTT Then
                        rdata(Index).Plate.TT = CDbl(reader(Queries.SqlQueryText.FieldPlateTT))
                    ElseIf reader.GetName(k) = Queries.SqlQueryText.FieldPlateDx Then
                        rdata(Index).Plate.dx = CDbl(reader(Queries.SqlQueryText.FieldPlateDx))
                    ElseIf reader.GetName(k) = Queries.SqlQueryText.FieldPlateDy Then
                        rdata(Index).Plate.dy = CDbl(reader(Queries.SqlQueryText.FieldPlateDy))
                    ElseIf reader.GetName(k) = Queries.SqlQueryText.FieldPlateEx Then
                        rdata(Index).Plate.ex = CDbl(reader(Queries.SqlQueryText.FieldPlateEx))
                    ElseIf reader.GetName(k) = Queries.SqlQueryText.FieldPlateEy Then
                        rdata(Index).Plate.ey = CDbl(reader(Queries.SqlQueryText.FieldPlateEy))
                    ElseIf reader.GetName(k) = Queries.SqlQueryText.FieldPlateMM Then
                        rdata(Index).Plate.MM = CStr(reader(Queries.SqlQueryText.FieldPlateMM))
                    ElseIf reader.GetName(k) = Queries.SqlQueryText.FieldBoltEx1 Then
                        rdata(Index).Bolt.ex1 = CDbl(reader(Queries.SqlQueryText.FieldBoltEx1))
                    ElseIf reader.GetName(k) = Queries.SqlQueryText.FieldBoltEx2 Then
                        rdata(Index).Bolt.ex2 = CDbl(reader(Queries.SqlQueryText.FieldBoltEx2))
                    ElseIf reader.GetName(k) = Queries.SqlQueryText.FieldBoltEx3 Then
                        rdata(Index).Bolt.ex3 = CDbl(reader(Queries.SqlQueryText.FieldBoltEx3))
                    ElseIf reader.GetName(k) = Queries.SqlQueryText.FieldBoltEy1 Then
                        rdata(Index).Bolt.ey1 = CDbl(reader(Queries.SqlQueryText.FieldBoltEy1))
                    ElseIf reader.GetName(k) = Queries.SqlQueryText.FieldBoltEy2 Then
                        rdata(Index).Bolt.ey2 = CDbl(reader(Queries.SqlQueryText.FieldBoltEy2))
                    ElseIf reader.GetName(k) = Queries.SqlQueryText.FieldBoltEy3 Then
                        rdata(Index).Bolt.ey3 = CDbl(reader(Queries.SqlQueryText.FieldBoltEy3))
                    ElseIf reader.GetName(k) = Queries.SqlQueryText.FieldBoltAB Then
                        rdata(Index).Bolt.AB = CStr(reader(Queries.SqlQueryText.FieldBoltAB))
                    ElseIf reader.GetName(k) = Queries.SqlQueryText.FieldBoltLL Then
                        rdata(Index).Bolt.LL = CDbl(reader(Queries.SqlQueryText.FieldBoltLL))
                    ElseIf reader.GetName(k) = Queries.SqlQueryText.FieldBoltLT Then
                        rdata(Index).Bolt.LT = CDbl(reader(Queries.SqlQueryText.FieldBoltLT))
                    ElseIf reader.GetName(k) = Queries.SqlQueryText.FieldBoltMM Then
                        rdata(Index).Bolt.MM = CStr(reader(Queries.SqlQueryText.FieldBoltMM))
                    End If
                Next
                ' Index ends as the number of rows read plus one. For example, three rows leave
                ' Index at 4, and no rows leave it at 1.
                Index += 1
            Loop

            ' Index is still 1 when no row was read, which is treated as a failure even though the
            ' count was positive.
            If Index < 2 Then
                ' This 10000 is a plain value, not an exception, so _lastErrorMessage is not
                ' updated for this case.
                lResult = 10000
            End If
            ' The reader is closed here on success. On an exception, this line is skipped and the
            ' Finally block below closes it instead.
            reader.Close()
            '-----------------------------------------------------------------------------
        Catch ex As SQLiteException
            ' A SQLite failure part way through leaves rdata partly filled, but the result check
            ' below replaces the whole array with the defaults.
            lResult = ex.ErrorCode
        Catch ex As Exception
            ' Only this branch records a message, so _lastErrorMessage holds text only for
            ' failures that are not from SQLite.
            _lastErrorMessage = ex.Message
            lResult = 10000
        Finally
            ' The IsClosed test keeps the reader from being closed a second time after the normal
            ' close in the Try block.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        '-----------------------------------------------------------------------------
        If lResult <> 0 Then
            ' _succeeded is the only way a caller can tell that the defaults came from a failure
            ' rather than from an empty table, since both paths return 0.
            _succeeded = False
        End If
        ' The connection is closed before rdata is chosen. The remaining work only swaps arrays in
        ' memory.
        If AutoAccess Then Close()

        ' On any error, rows already read are thrown away and replaced by the default set, and 0
        ' is returned anyway.
        If lResult <> 0 Then
            ReDim rdata(1345)
            ' rdata and the local lTmpTable then hold the same array that came back from
            ' GetColumnBaseDefaultDataSet.
            rdata = lTmpTable
            Return 0
        Else
            ' lResult is 0 on this branch, so every return in this method yields 0. Failures show
            ' up only through _succeeded and _lastErrorMessage.
            Return lResult
        End If
    End Function
    ''' <summary>
    ''' ColumnBaseデーブルを指定されたデーターで書き込みます
    ''' </summary>
    Public Function WriteColumnBase(ByVal wdata() As FileFormat.ColumnBasexStructure) As Integer
        ' lResult follows the same coding as the other methods: 0 for success, a SQLite code for a
        ' failed statement, or 10000 for any other exception.
        Dim lResult As Integer = 0
        Dim lSQL As String
        ' Unlike WriteTblColumnBase, this method does not adjust DBname. It writes to whichever
        ' file the object currently names.
        If AutoAccess Then Open()
        ' The detail table is created before the empty check, so an empty call still leaves the
        ' table in place.
        CreateDetailTable()

        ' A Nothing array returns 0 and, as with empty input, leaves the job info and polygon data
        ' untouched.
        If wdata Is Nothing Then
            If AutoAccess Then Close()
            Return lResult
        End If
        ' Empty input returns 0 before the job info and polygon data are refreshed.
        If UBound(wdata) < 1 Then
            If AutoAccess Then Close()
            Return lResult
        End If

        ' Only the target clause differs from WriteTblColumnBase. The column and value fragments
        ' are the same list in the same order, so a column change must be made in both methods.
        lSQL = Queries.SqlQueryText.IntoColumnBase
        lSQL &= Queries.SqlQueryText.ColId
        lSQL &= Queries.SqlQueryText.ColProductName
        lSQL &= Queries.SqlQueryText.ColModelName
        lSQL &= Queries.SqlQueryText.ColPlateType
        lSQL &= Queries.SqlQueryText.ColPlateBx
        lSQL &= Queries.SqlQueryText.ColPlateBy
        lSQL &= Queries.SqlQueryText.ColPlateTT
        lSQL &= Queries.SqlQueryText.ColPlateDx
        lSQL &= Queries.SqlQueryText.ColPlateDy
        lSQL &= Queries.SqlQueryText.ColPlateEx
        lSQL &= Queries.SqlQueryText.ColPlateEy
        lSQL &= Queries.SqlQueryText.ColPlateMM
        lSQL &= Queries.SqlQueryText.ColBoltEx1
        lSQL &= Queries.SqlQueryText.ColBoltEx2
        lSQL &= Queries.SqlQueryText.ColBoltEx3
        lSQL &= Queries.SqlQueryText.ColBoltEy1
        lSQL &= Queries.SqlQueryText.ColBoltEy2
        lSQL &= Queries.SqlQueryText.ColBoltEy3
        lSQL &= Queries.SqlQueryText.ColBoltAB
        lSQL &= Queries.SqlQueryText.ColBoltLL
        lSQL &= Queries.SqlQueryText.ColBoltLT
        lSQL &= Queries.SqlQueryText.ColBoltMM
        lSQL &= Queries.SqlQueryText.ValuesClause
        lSQL &= Queries.SqlQueryText.ValId
        lSQL &= Queries.SqlQueryText.ValProductName
        lSQL &= Queries.SqlQueryText.ValModelName
        lSQL &= Queries.SqlQueryText.ValPlateType
        lSQL &= Queries.SqlQueryText.ValPlateBx
        lSQL &= Queries.SqlQueryText.ValPlateBy
        lSQL &= Queries.SqlQueryText.ValPlateTT
        lSQL &= Queries.SqlQueryText.ValPlateDx
        lSQL &= Queries.SqlQueryText.ValPlateDy
        lSQL &= Queries.SqlQueryText.ValPlateEx
        lSQL &= Queries.SqlQueryText.ValPlateEy
        lSQL &= Queries.SqlQueryText.ValPlateMM
        lSQL &= Queries.SqlQueryText.ValBoltEx1
        lSQL &= Queries.SqlQueryText.ValBoltEx2
        lSQL &= Queries.SqlQueryText.ValBoltEx3
        lSQL &= Queries.SqlQueryText.ValBoltEy1
        lSQL &= Queries.SqlQueryText.ValBoltEy2
        lSQL &= Queries.SqlQueryText.ValBoltEy3
        lSQL &= Queries.SqlQueryText.ValBoltAB
        lSQL &= Queries.SqlQueryText.ValBoltLL
        lSQL &= Queries.SqlQueryText.ValBoltLT
        lSQL &= Queries.SqlQueryText.ValBoltMM
        ' Errors inside this block become codes. The job info and polygon refresh below then
        ' depends on lResult staying 0.
        Try
            '-----------------------------------------------------------------------------
            Dim lRecordNumber As Integer = UBound(wdata)
            Dim Index As Integer
            ' Element 0 is skipped here too, and each row's id is its position in wdata. A call
            ' with n records writes ids 1 to n.
            For Index = 1 To lRecordNumber
                ' The parameters are cleared for every row, because _command is also used by the
                ' other methods of the class.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.ParamId, DbType.Int16).Value = Index
                _command.Parameters.Add(Queries.SqlQueryText.ParamProductName, DbType.String).Value = wdata(Index).ProductName
                _command.Parameters.Add(Queries.SqlQueryText.ParamModelName, DbType.String).Value = wdata(Index).ModelName
                _command.Parameters.Add(Queries.SqlQueryText.ParamPlateType, DbType.String).Value = wdata(Index).Plate.Type
                _command.Parameters.Add(Queries.SqlQueryText.ParamPlateBx, DbType.Double).Value = wdata(Index).Plate.Bx
                _command.Parameters.Add(Queries.SqlQueryText.ParamPlateBy, DbType.Double).Value = wdata(Index).Plate.By
                _command.Parameters.Add(Queries.SqlQueryText.ParamPlateTT, DbType.Double).Value = wdata(Index).Plate.TT
                _command.Parameters.Add(Queries.SqlQueryText.ParamPlateDx, DbType.Double).Value = wdata(Index).Plate.dx
                _command.Parameters.Add(Queries.SqlQueryText.ParamPlateDy, DbType.Double).Value = wdata(Index).Plate.dy
                _command.Parameters.Add(Queries.SqlQueryText.ParamPlateEx, DbType.Double).Value = wdata(Index).Plate.ex
                _command.Parameters.Add(Queries.SqlQueryText.ParamPlateEy, DbType.Double).Value = wdata(Index).Plate.ey
                _command.Parameters.Add(Queries.SqlQueryText.ParamPlateMM, DbType.String).Value = wdata(Index).Plate.MM
                _command.Parameters.Add(Queries.SqlQueryText.ParamBoltEx1, DbType.Double).Value = wdata(Index).Bolt.ex1
                _command.Parameters.Add(Queries.SqlQueryText.ParamBoltEx2, DbType.Double).Value = wdata(Index).Bolt.ex2
                _command.Parameters.Add(Queries.SqlQueryText.ParamBoltEx3, DbType.Double).Value = wdata(Index).Bolt.ex3
                _command.Parameters.Add(Queries.SqlQueryText.ParamBoltEy1, DbType.Double).Value = wdata(Index).Bolt.ey1
                _command.Parameters.Add(Queries.SqlQueryText.ParamBoltEy2, DbType.Double).Value = wdata(Index).Bolt.ey2
                _command.Parameters.Add(Queries.SqlQueryText.ParamBoltEy3, DbType.Double).Value = wdata(Index).Bolt.ey3
                _command.Parameters.Add(Queries.SqlQueryText.ParamBoltAB, DbType.String).Value = wdata(Index).Bolt.AB
                _command.Parameters.Add(Queries.SqlQueryText.ParamBoltLL, DbType.Double).Value = wdata(Index).Bolt.LL
                _command.Parameters.Add(Queries.SqlQueryText.ParamBoltLT, DbType.Double).Value = wdata(Index).Bolt.LT
                _command.Parameters.Add(Queries.SqlQueryText.ParamBoltMM, DbType.String).Value = wdata(Index).Bolt.MM
                '-----------------------------------------------------------------------------
                _command.CommandText = lSQL
                ' Each row's result replaces the previous one. That is safe here because any
                ' failing row throws and leaves the loop before a later success could overwrite
                ' the error.
                lResult = _command.ExecuteNonQuery()
                ' Folding the affected-row count to 0 keeps lResult at 0 after a fully successful
                ' loop. The refresh below relies on that.
                If lResult > 0 Then
                    lResult = 0
                End If
            Next
            '-----------------------------------------------------------------------------
        Catch ex As SQLiteException
            ' A failure stops the remaining inserts and also skips the job info and polygon
            ' refresh below.
            lResult = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            lResult = 10000
        End Try
        '-----------------------------------------------------------------------------
        If lResult <> 0 Then
            ' As in WriteTblColumnBase, _succeeded is only cleared here and never set back to
            ' True.
            _succeeded = False
        End If
        ' The connection is closed before UpdateJobInfo and WritePolygonAndDetailArrays run. Any
        ' connection those two need, they must open themselves.
        If AutoAccess Then Close()
        ' The refresh runs only when every insert succeeded. When AutoAccess is set, it runs after
        ' the connection above has been closed.
        If lResult = 0 Then
            ' UpdateJobInfo runs first, and the polygon and detail arrays are written after it.
            ' Both are skipped when any insert failed.
            UpdateJobInfo()
            ' The argument passed is the negation of StaChangePolyCalc1.
            If BasicTool.DevelopmentFlag.StaChangePolyCalc1 Then
                ' When StaChangePolyCalc1 is set, False is passed.
                WritePolygonAndDetailArrays(False)
            Else
                WritePolygonAndDetailArrays(True)
            End If
        End If
        ' The returned code reflects only the inserts. Nothing from UpdateJobInfo or
        ' WritePolygonAndDetailArrays changes lResult.
        Return lResult
    End Function

    ''' <summary>
    ''' The column-base table of one kind: the common one (TblColumnBase, ReadTblColumnBase) or the
    ''' user's own list beside it (ReadColumnBase), read from this DB's file.
    ''' </summary>
    Friend Function ReadTblColumnBase(ByRef rdata() As FileFormat.ColumnBasexStructure, ByVal kind As FromSTB14.Kouhou) As Integer
        ' Only the User kind goes to ReadColumnBase. Every other Kouhou value falls through to the
        ' common table reader.
        If kind = FromSTB14.Kouhou.User Then Return ReadColumnBase(rdata)
        ' With a single argument, overload resolution picks the public ReadTblColumnBase above,
        ' not this method, so the call does not recurse.
        Return ReadTblColumnBase(rdata)
    End Function

End Class
