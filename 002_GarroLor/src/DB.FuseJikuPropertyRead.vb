' Reads every record of one SQLite table into a 1-based array of
' FileFormat.FuseJikuPropertyxStructure, then loads each record's DrawData through
' ReadFuseJikuPropDrawData. The method first counts the rows with GetRecordNumber to size the
' array, then copies columns into fields by matching column names. When AutoAccess is set, it
' opens and closes the connection itself. Open, Close, _command and the error fields are members
' of DB kept outside this file.
Imports System.Data.SQLite

Partial Public Class DB

#Region "DB Table Read"

    ''' <summary>
    ''' Returns 0 on success or when the table is empty. Returns a SQLiteException error code, the
    ''' first nonzero code from ReadFuseJikuPropDrawData, or 10000 when no row is read or another
    ''' exception occurs. On any nonzero result the caller gets a one-element array.
    ''' </summary>
    Public Function ReadFuseJikuProperty(ByRef ZumenProp() As FileFormat.FuseJikuPropertyxStructure) As Integer
        Dim recordCount As Integer, result As Integer = 0
        Dim sql As String, reader As SQLiteDataReader = Nothing
        Dim tableName As String = SqlQueryText.ΑР()

        ' Resetting the array first means an early return for an empty table still leaves a valid
        ' one-element array, with no stale records from the caller.
        ReDim ZumenProp(0)

        If AutoAccess = True Then
            Call Open()
        End If

        ' The count only sizes the array. An empty table returns 0, not an error, and leaves
        ' _succeeded unchanged.
        recordCount = GetRecordNumber(tableName, "")
        If recordCount < 1 Then
            If AutoAccess = True Then
                Call Close()
            End If
            Return 0
        End If

        ' Index 0 is not filled and records use 1 to recordCount. For example, 3 rows give an
        ' array of length 4, with elements 1, 2 and 3 created by the loop below.
        ReDim ZumenProp(recordCount)
        For i As Integer = 1 To recordCount
            ZumenProp(i) = New FileFormat.FuseJikuPropertyxStructure
        Next

        ' The query text is the SqlQueryText prefix followed by the table name.
        sql = SqlQueryText.fsf() & tableName
        Try
            _command.CommandText = sql
            reader = _command.ExecuteReader

            ' From here on recordCount counts the rows actually read, so it also serves as the
            ' target index. If more rows arrive than GetRecordNumber reported, the index runs past
            ' the array and the general Catch returns 10000.
            recordCount = 0

            Do
                reader.Read()
                If reader.HasRows = False Then Exit Do

                recordCount += 1
                ' ID is the record's 1-based position in read order, not a value from the table.
                ZumenProp(recordCount).ID = recordCount


                ' Columns are matched by name, so their order in the table does not matter. Names
                ' not listed in the Select Case are ignored. NULL columns are skipped, so those
                ' fields keep the value they had when the structure was created.
                For i As Integer = 0 To reader.FieldCount - 1

                    If reader.IsDBNull(i) = False Then
                        Dim temp As String
                        temp = reader.GetName(i)
                        Select Case temp
                            ' Each value is converted with CInt, CDbl or CStr. A value that cannot
                            ' be converted throws, and the general Catch turns that into result
                            ' 10000.
                            Case SqlQueryText.fxh() : ZumenProp(recordCount).ZumenKind = CInt(reader.Item(SqlQueryText.fxh()))
                            Case SqlQueryText.Βº() : ZumenProp(recordCount).AutoPosition = CInt(reader.Item(SqlQueryText.Βº()))
                            Case SqlQueryText.hwv() : ZumenProp(recordCount).Zxo = CDbl(reader.Item(SqlQueryText.hwv()))
                            Case SqlQueryText.Γº() : ZumenProp(recordCount).Zyo = CDbl(reader.Item(SqlQueryText.Γº()))
                            Case SqlQueryText.hww() : ZumenProp(recordCount).Rot = CDbl(reader.Item(SqlQueryText.hww()))
                            Case SqlQueryText.hwx() : ZumenProp(recordCount).Ipos = CInt(reader.Item(SqlQueryText.hwx()))
                            Case SqlQueryText.hwy() : ZumenProp(recordCount).Ztitle = CStr(reader.Item(SqlQueryText.hwy()))
                            Case SqlQueryText.hwz() : ZumenProp(recordCount).TitleHeight = CDbl(reader.Item(SqlQueryText.hwz()))
                            Case SqlQueryText.hxa() : ZumenProp(recordCount).FrameXYZ = CStr(reader.Item(SqlQueryText.hxa()))
                            Case SqlQueryText.ΓΈ() : ZumenProp(recordCount).FrameNo = CInt(reader.Item(SqlQueryText.ΓΈ()))
                            Case SqlQueryText.ΓΉ() : ZumenProp(recordCount).Xs = CInt(reader.Item(SqlQueryText.ΓΉ()))
                            Case SqlQueryText.ΓΊ() : ZumenProp(recordCount).Xe = CInt(reader.Item(SqlQueryText.ΓΊ()))
                            Case SqlQueryText.ΓΌ() : ZumenProp(recordCount).Ys = CInt(reader.Item(SqlQueryText.ΓΌ()))
                            Case SqlQueryText.ΓΎ() : ZumenProp(recordCount).Ye = CInt(reader.Item(SqlQueryText.ΓΎ()))
                            Case SqlQueryText.ΓΏ() : ZumenProp(recordCount).Zs = CInt(reader.Item(SqlQueryText.ΓΏ()))
                            Case SqlQueryText.Γΐ() : ZumenProp(recordCount).Ze = CInt(reader.Item(SqlQueryText.Γΐ()))
                            Case SqlQueryText.ΓΑ() : ZumenProp(recordCount).ViewRCZ = CInt(reader.Item(SqlQueryText.ΓΑ()))
                            Case SqlQueryText.ΓΒ() : ZumenProp(recordCount).ViewSZ = CInt(reader.Item(SqlQueryText.ΓΒ()))
                            Case SqlQueryText.ΓΓ() : ZumenProp(recordCount).Idst = CDbl(reader.Item(SqlQueryText.ΓΓ()))
                            Case SqlQueryText.ΓΔ() : ZumenProp(recordCount).Ikyori = CDbl(reader.Item(SqlQueryText.ΓΔ()))
                            Case SqlQueryText.ΓΕ() : ZumenProp(recordCount).Scale1 = CDbl(reader.Item(SqlQueryText.ΓΕ()))
                            Case SqlQueryText.ΓΖ() : ZumenProp(recordCount).Scale2 = CDbl(reader.Item(SqlQueryText.ΓΖ()))
                            Case SqlQueryText.ΓΗ() : ZumenProp(recordCount).AutoCalcAki = CInt(reader.Item(SqlQueryText.ΓΗ()))
                            Case SqlQueryText.ΓΘ() : ZumenProp(recordCount).AkiL = CDbl(reader.Item(SqlQueryText.ΓΘ()))
                            Case SqlQueryText.ΓΙ() : ZumenProp(recordCount).AkiD = CDbl(reader.Item(SqlQueryText.ΓΙ()))
                            Case SqlQueryText.ΓΚ() : ZumenProp(recordCount).AkiR = CDbl(reader.Item(SqlQueryText.ΓΚ()))
                            Case SqlQueryText.ΓΛ() : ZumenProp(recordCount).AkiU = CDbl(reader.Item(SqlQueryText.ΓΛ()))
                            Case SqlQueryText.ΓΜ() : ZumenProp(recordCount).SpaceOnOffL = CInt(reader.Item(SqlQueryText.ΓΜ()))
                            Case SqlQueryText.ΓΞ() : ZumenProp(recordCount).TnameAreaL = CDbl(reader.Item(SqlQueryText.ΓΞ()))
                            Case SqlQueryText.ΓΟ() : ZumenProp(recordCount).SunpoAreaL = CDbl(reader.Item(SqlQueryText.ΓΟ()))
                            Case SqlQueryText.ΓΠ() : ZumenProp(recordCount).SpaceOnOffD = CInt(reader.Item(SqlQueryText.ΓΠ()))
                            Case SqlQueryText.ΓΡ() : ZumenProp(recordCount).TnameAreaD = CDbl(reader.Item(SqlQueryText.ΓΡ()))
                            Case SqlQueryText.ΓΣ() : ZumenProp(recordCount).SunpoAreaD = CDbl(reader.Item(SqlQueryText.ΓΣ()))
                            Case SqlQueryText.ΓΤ() : ZumenProp(recordCount).SpaceOnOffR = CInt(reader.Item(SqlQueryText.ΓΤ()))
                            Case SqlQueryText.ΓΥ() : ZumenProp(recordCount).TnameAreaR = CDbl(reader.Item(SqlQueryText.ΓΥ()))
                            Case SqlQueryText.ΓΦ() : ZumenProp(recordCount).SunpoAreaR = CDbl(reader.Item(SqlQueryText.ΓΦ()))
                            Case SqlQueryText.ΓΧ() : ZumenProp(recordCount).SpaceOnOffU = CInt(reader.Item(SqlQueryText.ΓΧ()))
                            Case SqlQueryText.ΓΨ() : ZumenProp(recordCount).TnameAreaU = CDbl(reader.Item(SqlQueryText.ΓΨ()))
                            Case SqlQueryText.ΓΩ() : ZumenProp(recordCount).SunpoAreaU = CDbl(reader.Item(SqlQueryText.ΓΩ()))
                            Case SqlQueryText.hvx() : ZumenProp(recordCount).LevelOnOffFGG = CInt(reader.Item(SqlQueryText.hvx()))
                            Case SqlQueryText.hvz() : ZumenProp(recordCount).LevelOnOffFBB = CInt(reader.Item(SqlQueryText.hvz()))
                            Case SqlQueryText.hwa() : ZumenProp(recordCount).LevelOnOffGGG = CInt(reader.Item(SqlQueryText.hwa()))
                            Case SqlQueryText.hwb() : ZumenProp(recordCount).LevelOnOffBBB = CInt(reader.Item(SqlQueryText.hwb()))
                            Case SqlQueryText.ΒΈ() : ZumenProp(recordCount).LevelOnOffFSS = CInt(reader.Item(SqlQueryText.ΒΈ()))
                            Case SqlQueryText.ΒΉ() : ZumenProp(recordCount).LevelOnOffSSS = CInt(reader.Item(SqlQueryText.ΒΉ()))
                            Case SqlQueryText.ΒΊ() : ZumenProp(recordCount).LevelFGG = CDbl(reader.Item(SqlQueryText.ΒΊ()))
                            Case SqlQueryText.ΒΎ() : ZumenProp(recordCount).LevelFBB = CDbl(reader.Item(SqlQueryText.ΒΎ()))
                            Case SqlQueryText.ΒΏ() : ZumenProp(recordCount).LevelGGG = CDbl(reader.Item(SqlQueryText.ΒΏ()))
                            Case SqlQueryText.Βΐ() : ZumenProp(recordCount).LevelBBB = CDbl(reader.Item(SqlQueryText.Βΐ()))
                            Case SqlQueryText.ΒΑ() : ZumenProp(recordCount).LevelFSS = CDbl(reader.Item(SqlQueryText.ΒΑ()))
                            Case SqlQueryText.ΒΒ() : ZumenProp(recordCount).LevelSSS = CDbl(reader.Item(SqlQueryText.ΒΒ()))
                            Case SqlQueryText.ΒΔ() : ZumenProp(recordCount).BoxROnOff = CInt(reader.Item(SqlQueryText.ΒΔ()))
                            ' TableVersion is read like any other column and is not checked
                            ' against anything here.
                            Case SqlQueryText.ΐл() : ZumenProp(recordCount).TableVersion = CInt(reader.Item(SqlQueryText.ΐл()))
                        End Select
                    End If

                Next

            Loop
            ' The reader is closed before the draw data reads begin, so only the Finally block has
            ' to deal with a reader left open by an exception.
            reader.Close()
            ' Zero rows read even though the count was at least 1 is treated as a failure, unlike
            ' the empty-table return above.
            If recordCount = 0 Then
                result = 10000
            Else
                result = 0
                ' The loop stops at the first failing draw data read, so its code is the one
                ' returned.
                For i As Integer = 1 To recordCount
                    result = ReadFuseJikuPropDrawData(i, ZumenProp(i).DrawData)
                    If result <> 0 Then Exit For
                Next
            End If
        Catch oraex As SQLiteException
            ' The SQLite error code becomes the return value, and _lastErrorMessage is not set on
            ' this path.
            result = oraex.ErrorCode
        Catch ex As Exception
            ' Other exceptions, such as conversion or index errors from the loop, keep their
            ' message in _lastErrorMessage and return the fixed code 10000.
            _lastErrorMessage = ex.Message
            result = 10000
        Finally
            ' The reader is closed here when an exception left it open during the row loop.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        ' Any failure throws away the partly filled records, so callers never see half-loaded
        ' data. _succeeded is cleared on failure but never set to True here.
        If result <> 0 Then
            ReDim ZumenProp(0)
            _succeeded = False
        End If

        ' The close happens after error handling, so a method that opened the connection also
        ' closes it on every path that reaches this point.
        If AutoAccess = True Then
            Call Close()
        End If

        Return result
    End Function

#End Region

End Class
