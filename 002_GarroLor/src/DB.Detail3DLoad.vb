' Reads three kinds of 3D detail records for one owner number and item number from an SQLite
' database into 1-based arrays of FileFormat structures. It then fills each record's nested point,
' solid, plate or block lists through LoadPoints, LoadSolids, LoadPlates and LoadKisoKuiBlocks.
' Each function follows the same order: count the matching rows with GetRecordNumber, size the
' arrays from that count, read the rows through the shared _command into the structures by column
' name, close the reader, and only then run the child loads using the row ids gathered during the
' read. The result is 0 on success or when nothing matches, a SQLite error code, 10000 for other
' failures, or the first nonzero code returned by a child load.
Imports System.Data.SQLite

Partial Public Class DB

    ''' <summary>
    ''' Rows are stored in slots 1 to count of the ByRef array, and slot 0 is never filled. When
    ''' nothing matches, the caller gets a one-element array and a result of 0, so an array of
    ''' length one means no records.
    ''' </summary>
    Private Function LoadShukinxRecords(ByVal ownerNo As Integer, ByVal itemNo As Integer, ByRef records() As FileFormat.Detail3DShukinxStructure) As Integer
        Dim result As Integer
        Dim sql, whereClause As String
        Dim status As Integer = 0
        Dim count As Integer
        Dim i As Integer
        ' The ByRef array is reset first, so it never keeps a previous call's contents, even on
        ' the early count < 1 path.
        ReDim records(0)
        ' The filter is built by joining the two integers into SQL text taken from
        ' ab.SqlQueryText. The same whereClause is used for both the count and the select.
        whereClause = ab.SqlQueryText.ΨΙ() & CStr(ownerNo) & ab.SqlQueryText.ΨΡ() & CStr(itemNo)
        ' This count only sizes the arrays. The rows themselves come from the separate select
        ' built on the next line.
        count = GetRecordNumber(ab.SqlQueryText.Ψϊ(), whereClause)
        sql = ab.SqlQueryText.Ψϋ() + whereClause
        If count < 1 Then
            result = 0
        Else
            ' Example: a count of 3 gives records(0..3) and ids(0..3), and the rows land in slots
            ' 1 to 3. ids keeps each row's key column, which links each record to its children
            ' once the reader is closed.
            ReDim records(count)
            Dim ids(count) As Integer
            Dim reader As SQLiteDataReader = Nothing
            ' Each slot in use gets a new structure, so the column assignments below have an
            ' instance to write into.
            For i = 1 To count
                records(i) = New FileFormat.Detail3DShukinxStructure
            Next
            Try
                _command.CommandText = sql
                reader = _command.ExecuteReader
                ' From here on, count is reused as the 1-based slot of the row being read. After
                ' the loop, count - 1 is the number of rows stored.
                count = 1
                Do While True
                    reader.Read()
                    If Not reader.HasRows Then Exit Do
                    For i = 0 To reader.FieldCount - 1
                        ' NULL columns are skipped and leave the field at the structure's default.
                        ' Columns whose names match no case are ignored.
                        If Not reader.IsDBNull(i) Then
                            ' Columns are matched by name, so the order of columns in the select
                            ' does not matter.
                            Select Case reader.GetName(i)
                                Case ab.SqlQueryText.Ψό()
                                    ids(count) = CInt(reader.Item(ab.SqlQueryText.Ψό()))
                                Case ab.SqlQueryText.Ψύ()
                                    records(count).TekMark = CStr(reader.Item(ab.SqlQueryText.Ψύ()))
                                Case ab.SqlQueryText.ΠΟ()
                                    records(count).Shape5 = CStr(reader.Item(ab.SqlQueryText.ΠΟ()))
                                Case ab.SqlQueryText.Έҗ()
                                    records(count).Mate = CStr(reader.Item(ab.SqlQueryText.Έҗ()))
                                Case ab.SqlQueryText.Ψώ()
                                    records(count).MainPointNot = CInt(reader.Item(ab.SqlQueryText.Ψώ()))
                                Case ab.SqlQueryText.ΨЁ()
                                    records(count).MainPointNum = CInt(reader.Item(ab.SqlQueryText.ΨЁ()))
                                Case ab.SqlQueryText.ΨЂ()
                                    ' Val parses the value as a Double, unlike the CInt
                                    ' conversions used for the counts, indexes and flags.
                                    records(count).MainPointFlag = Val(reader.Item(ab.SqlQueryText.ΨЂ()))
                                Case ab.SqlQueryText.ΨЃ()
                                    records(count).MainVecX = Val(reader.Item(ab.SqlQueryText.ΨЃ()))
                                Case ab.SqlQueryText.ΨЄ()
                                    records(count).MainVecY = Val(reader.Item(ab.SqlQueryText.ΨЄ()))
                                Case ab.SqlQueryText.ΨЅ()
                                    records(count).MainVecZ = Val(reader.Item(ab.SqlQueryText.ΨЅ()))
                                Case ab.SqlQueryText.ΨІ()
                                    records(count).MainOrgDataBui = CInt(reader.Item(ab.SqlQueryText.ΨІ()))
                                Case ab.SqlQueryText.ΨЇ()
                                    records(count).MainOrgDataRot = Val(reader.Item(ab.SqlQueryText.ΨЇ()))
                                Case ab.SqlQueryText.ΨЈ()
                                    records(count).TeiIndex = CInt(reader.Item(ab.SqlQueryText.ΨЈ()))
                                Case ab.SqlQueryText.ΨЉ()
                                    records(count).TeiDanmenFlag = CInt(reader.Item(ab.SqlQueryText.ΨЉ()))
                                Case ab.SqlQueryText.ΨЊ()
                                    records(count).TeiBlock1N = CInt(reader.Item(ab.SqlQueryText.ΨЊ()))
                                Case ab.SqlQueryText.ΨЋ()
                                    records(count).TeiBlock2N = CInt(reader.Item(ab.SqlQueryText.ΨЋ()))
                                Case ab.SqlQueryText.ΨЌ()
                                    records(count).PlateFlg1 = CInt(reader.Item(ab.SqlQueryText.ΨЌ()))
                                Case ab.SqlQueryText.ΨЎ()
                                    records(count).PlateFlg2 = CInt(reader.Item(ab.SqlQueryText.ΨЎ()))
                                Case ab.SqlQueryText.Ψγ()
                                    records(count).BzType = CInt(reader.Item(ab.SqlQueryText.Ψγ()))
                            End Select
                        End If
                    Next i
                    count += 1
                Loop
                ' If count is still 1, no row was stored even though GetRecordNumber reported at
                ' least one. The 10000 then becomes the result, because the child loop below runs
                ' zero times.
                If count < 2 Then
                    status = 10000
                End If
                ' The reader is closed before any child load starts. From then on, only the ids
                ' collected above tie each record to its children.
                reader.Close()
                For i = 1 To count - 1
                    ' Each child list is loaded only when the record's own count or flag says it
                    ' has one. With three records and a failure on the second, the third record's
                    ' children are never loaded.
                    If records(i).MainPointNum > 0 Then
                        ' The loop stops at the first child load that fails, and its code is
                        ' returned.
                        status = LoadPoints(ownerNo, ab.SqlQueryText.Ψϊ(), itemNo, ids(i), 1, records(i).MainPoints)
                        If status <> 0 Then Exit For
                    End If
                    If records(i).TeiBlock1N > 0 Then
                        ' TeiSolid1 and TeiSolid2 use the same LoadSolids call; only the text key
                        ' from ab.SqlQueryText differs, which tells the two sets apart.
                        status = LoadSolids(ownerNo, ab.SqlQueryText.ΨЏ(), itemNo, ids(i), records(i).TeiSolid1)
                        If status <> 0 Then Exit For
                    End If
                    If records(i).TeiBlock2N > 0 Then
                        status = LoadSolids(ownerNo, ab.SqlQueryText.ΨА(), itemNo, ids(i), records(i).TeiSolid2)
                        If status <> 0 Then Exit For
                    End If
                    ' The plate flags must equal exactly 1. Any other nonzero value skips the
                    ' plate load.
                    If records(i).PlateFlg1 = 1 Then
                        status = LoadPlates(ownerNo, ab.SqlQueryText.ΨБ(), itemNo, ids(i), records(i).Plate1)
                        If status <> 0 Then Exit For
                    End If
                    If records(i).PlateFlg2 = 1 Then
                        status = LoadPlates(ownerNo, ab.SqlQueryText.ΨВ(), itemNo, ids(i), records(i).Plate2)
                        If status <> 0 Then Exit For
                    End If
                Next
            Catch ex As SQLiteException
                ' A SQLite failure returns the library's error code directly as the result,
                ' without setting _lastErrorMessage.
                status = ex.ErrorCode
            Catch exx As Exception
                ' Any other exception keeps its message in _lastErrorMessage and reports 10000,
                ' the same code used when no rows were read.
                _lastErrorMessage = exx.Message
                status = 10000
            Finally
                ' The reader is still open here only if an exception was thrown before the
                ' explicit Close above. This check closes it in that case.
                If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
            End Try
            ' result is 0, a SQLite error code, 10000, or the first failing child load's code.
            result = status
        End If
        LoadShukinxRecords = result
    End Function
    ''' <summary>
    ''' This function uses the same count, read and child-load sequence as LoadShukinxRecords,
    ''' applied to the sub-hoop structure with its own text keys.
    ''' </summary>
    Private Function LoadSubHoopRecords(ByVal ownerNo As Integer, ByVal itemNo As Integer, ByRef records() As FileFormat.Detail3DSubHoopStpxStructure) As Integer
        Dim result As Integer
        Dim sql, whereClause As String
        Dim status As Integer = 0
        Dim count As Integer
        Dim i As Integer
        ReDim records(0)
        whereClause = ab.SqlQueryText.ΨΙ() & CStr(ownerNo) & ab.SqlQueryText.ΨΡ() & CStr(itemNo)
        ' The count uses a different text key from the select below, but the same whereClause, so
        ' sizing and reading use the same filter.
        count = GetRecordNumber(ab.SqlQueryText.Ψο(), whereClause)
        sql = ab.SqlQueryText.Ψπ() + whereClause
        If count < 1 Then
            result = 0
        Else
            ReDim records(count)
            Dim ids(count) As Integer
            Dim reader As SQLiteDataReader = Nothing
            For i = 1 To count
                records(i) = New FileFormat.Detail3DSubHoopStpxStructure
            Next
            Try
                _command.CommandText = sql
                reader = _command.ExecuteReader
                count = 1
                Do While True
                    reader.Read()
                    If Not reader.HasRows Then Exit Do
                    For i = 0 To reader.FieldCount - 1
                        If Not reader.IsDBNull(i) Then
                            Select Case reader.GetName(i)
                                Case ab.SqlQueryText.Ψρ()
                                    ids(count) = CInt(reader.Item(ab.SqlQueryText.Ψρ()))
                                Case ab.SqlQueryText.Ψς()
                                    records(count).Num1 = CInt(reader.Item(ab.SqlQueryText.Ψς()))
                                Case ab.SqlQueryText.Έҗ()
                                    records(count).Mate = CStr(reader.Item(ab.SqlQueryText.Έҗ()))
                                Case ab.SqlQueryText.Ψσ()
                                    records(count).Num2 = CInt(reader.Item(ab.SqlQueryText.Ψσ()))
                                Case ab.SqlQueryText.Ψγ()
                                    records(count).BzType = CInt(reader.Item(ab.SqlQueryText.Ψγ()))
                            End Select
                        End If
                    Next i
                    count += 1
                Loop
                If count < 2 Then
                    status = 10000
                End If
                reader.Close()
                For i = 1 To count - 1
                    ' Num1 and Num2 each control one set of three point lists: start points, end
                    ' points and Info_XYZ. Within a set the three loads run in that order, and a
                    ' failure leaves the rest of the set unloaded.
                    If records(i).Num1 > 0 Then
                        ' The fifth argument is fixed at 1 in every LoadPoints call in this
                        ' document.
                        status = LoadPoints(ownerNo, ab.SqlQueryText.Ψτ(), itemNo, ids(i), 1, records(i).StartPoints1)
                        If status <> 0 Then Exit For
                        status = LoadPoints(ownerNo, ab.SqlQueryText.Ψυ(), itemNo, ids(i), 1, records(i).EndPoints1)
                        If status <> 0 Then Exit For
                        status = LoadPoints(ownerNo, ab.SqlQueryText.Ψφ(), itemNo, ids(i), 1, records(i).Info_XYZ1)
                        If status <> 0 Then Exit For
                    End If
                    ' The second set is loaded independently of the first, so a record can have
                    ' only Num2 lists filled when Num1 is zero.
                    If records(i).Num2 > 0 Then
                        status = LoadPoints(ownerNo, ab.SqlQueryText.Ψχ(), itemNo, ids(i), 1, records(i).StartPoints2)
                        If status <> 0 Then Exit For
                        status = LoadPoints(ownerNo, ab.SqlQueryText.Ψψ(), itemNo, ids(i), 1, records(i).EndPoints2)
                        If status <> 0 Then Exit For
                        status = LoadPoints(ownerNo, ab.SqlQueryText.Ψω(), itemNo, ids(i), 1, records(i).Info_XYZ2)
                        If status <> 0 Then Exit For
                    End If
                Next
            Catch ex As SQLiteException
                status = ex.ErrorCode
            Catch exx As Exception
                _lastErrorMessage = exx.Message
                status = 10000
            Finally
                If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
            End Try
            result = status
        End If
        LoadSubHoopRecords = result
    End Function
    ''' <summary>
    ''' This function uses the same sequence again, with a single child list of blocks for each
    ''' record.
    ''' </summary>
    Private Function LoadKisoKuiSubxRecords(ByVal ownerNo As Integer, ByVal itemNo As Integer, ByRef records() As FileFormat.Detail3DKisoKuiSubxStructure) As Integer
        Dim result As Integer
        Dim sql, whereClause As String
        Dim status As Integer = 0
        Dim count As Integer
        Dim i As Integer
        ReDim records(0)
        whereClause = ab.SqlQueryText.ΨΙ() & CStr(ownerNo) & ab.SqlQueryText.ΨΡ() & CStr(itemNo)
        count = GetRecordNumber(ab.SqlQueryText.Ψλ(), whereClause)
        sql = ab.SqlQueryText.Ψμ() + whereClause
        If count < 1 Then
            result = 0
        Else
            ReDim records(count)
            Dim ids(count) As Integer
            Dim reader As SQLiteDataReader = Nothing
            For i = 1 To count
                records(i) = New FileFormat.Detail3DKisoKuiSubxStructure
            Next
            Try
                _command.CommandText = sql
                reader = _command.ExecuteReader
                count = 1
                Do While True
                    reader.Read()
                    If Not reader.HasRows Then Exit Do
                    For i = 0 To reader.FieldCount - 1
                        If Not reader.IsDBNull(i) Then
                            Select Case reader.GetName(i)
                                Case ab.SqlQueryText.Ψν()
                                    ids(count) = CInt(reader.Item(ab.SqlQueryText.Ψν()))
                                Case ab.SqlQueryText.Ψγ()
                                    records(count).BzType = CInt(reader.Item(ab.SqlQueryText.Ψγ()))
                                ' The structure's ID field is read from a different column than
                                ' the one kept in ids. The child load below is keyed by ids(i),
                                ' not by records(i).ID.
                                Case ab.SqlQueryText.fsh()
                                    records(count).ID = CInt(reader.Item(ab.SqlQueryText.fsh()))
                                Case ab.SqlQueryText.ΠΟ()
                                    records(count).Shape4 = CStr(reader.Item(ab.SqlQueryText.ΠΟ()))
                                Case ab.SqlQueryText.Ψξ()
                                    records(count).BlockN = CInt(reader.Item(ab.SqlQueryText.Ψξ()))
                            End Select
                        End If
                    Next i
                    count += 1
                Loop
                If count < 2 Then
                    status = 10000
                End If
                reader.Close()
                For i = 1 To count - 1
                    ' LoadKisoKuiBlocks takes only the owner, item and row id, with no text key,
                    ' because this structure has one kind of child list.
                    If records(i).BlockN > 0 Then
                        status = LoadKisoKuiBlocks(ownerNo, itemNo, ids(i), records(i).Blocks)
                        If status <> 0 Then Exit For
                    End If
                Next
            Catch ex As SQLiteException
                status = ex.ErrorCode
            Catch exx As Exception
                _lastErrorMessage = exx.Message
                status = 10000
            Finally
                If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
            End Try
            ' As in the other two functions, a zero-row read leaves 10000 here, while a SQLite
            ' exception returns its own error code.
            result = status
        End If
        LoadKisoKuiSubxRecords = result
    End Function

End Class
