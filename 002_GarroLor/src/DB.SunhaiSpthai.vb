' Copies two kinds of record arrays, FileFormat.SUNHAIxStructure and FileFormat.SPTHAIxStructure,
' between the program and a SQLite database through the DB class's shared _command object. Each
' Write function first runs its private Clear helper, then runs one parameterised statement per
' array element from index 1 upward, and calls UpdateJobInfo only when its final result is 0. Each
' Read function counts matching records with GetRecordNumber, sizes the caller's array to that
' count and fills it from a data reader, column by column. All four public functions return 0,
' 10000 or a SQLite error code, and they open and close the connection themselves when AutoAccess
' is True.
Imports System.Data.SQLite

Partial Public Class DB
    ''' <summary>
    ''' Replaces the stored SUNHAI records with elements 1 to UBound(wdata) and returns 0 on
    ''' success. It returns 10000 when an insert affects no row or when a non-SQLite exception
    ''' occurs, and it returns the SQLite error code when the provider raises an exception.
    ''' </summary>
    Public Function WriteSUNHAI(ByVal wdata() As FileFormat.SUNHAIxStructure) As Integer
        Dim r As Integer = 0, sql As String, i As Integer

        ' Every exit path below calls Close again under the same AutoAccess condition, so a call
        ' opened here is also closed here.
        If AutoAccess = True Then Call Open()

        ' The clear runs before the empty check, so passing Nothing or a one-element array still
        ' removes the stored records and returns 0.
        Call ClearSunhaiRecords()

        ' The arrays are used from index 1, and element 0 is never written. A UBound of 0
        ' therefore means there is nothing to insert.
        If wdata Is Nothing OrElse UBound(wdata) < 1 Then
            If AutoAccess = True Then Call Close()
            WriteSUNHAI = r
            Exit Function
        End If

        ' The statement text is assembled once and reused for every element. Only the parameter
        ' values change between rows.
        sql = Queries.SqlQueryText.θζ
        sql = sql & Queries.SqlQueryText.Ές
        sql = sql & Queries.SqlQueryText.Χϋ
        sql = sql & Queries.SqlQueryText.θΌ
        sql = sql & Queries.SqlQueryText.θη
        sql = sql & Queries.SqlQueryText.Ϊμ
        sql = sql & Queries.SqlQueryText.Ϊν
        sql = sql & Queries.SqlQueryText.Ϊπ
        sql = sql & Queries.SqlQueryText.Ϊρ
        sql = sql & Queries.SqlQueryText.θθ
        sql = sql & Queries.SqlQueryText.θι
        sql = sql & Queries.SqlQueryText.θκ
        sql = sql & Queries.SqlQueryText.θλ
        sql = sql & Queries.SqlQueryText.θμ
        sql = sql & Queries.SqlQueryText.θν
        sql = sql & Queries.SqlQueryText.θξ
        sql = sql & Queries.SqlQueryText.θο
        sql = sql & Queries.SqlQueryText.θπ
        sql = sql & Queries.SqlQueryText.cti
        sql = sql & Queries.SqlQueryText.ΈЄ
        sql = sql & Queries.SqlQueryText.Χώ
        sql = sql & Queries.SqlQueryText.θΐ
        sql = sql & Queries.SqlQueryText.θρ
        sql = sql & Queries.SqlQueryText.ΪД
        sql = sql & Queries.SqlQueryText.ΪЕ
        sql = sql & Queries.SqlQueryText.ΪИ
        sql = sql & Queries.SqlQueryText.ΪЙ
        sql = sql & Queries.SqlQueryText.θς
        sql = sql & Queries.SqlQueryText.θσ
        sql = sql & Queries.SqlQueryText.θτ
        sql = sql & Queries.SqlQueryText.θυ
        sql = sql & Queries.SqlQueryText.θφ
        sql = sql & Queries.SqlQueryText.θχ
        sql = sql & Queries.SqlQueryText.θψ
        sql = sql & Queries.SqlQueryText.θω
        sql = sql & Queries.SqlQueryText.θϊ

        Try

            ' For example, with UBound(wdata) = 3, three statements run with wdata(1), wdata(2)
            ' and wdata(3). Any exception leaves the loop, so the elements after the failing one
            ' are not written.
            For i = 1 To UBound(wdata)

                ' The same _command object is reused on every pass. Without this clear, each row
                ' would add a second set of identically named parameters.
                _command.Parameters.Clear()
                ' This parameter gets the loop index, not a field of the structure, so stored
                ' records are numbered by their array position: 1, 2, 3 and so on.
                _command.Parameters.Add(Queries.SqlQueryText.ctq, DbType.Int32).Value = i
                _command.Parameters.Add(Queries.SqlQueryText.ΧЃ, DbType.Int16).Value = wdata(i).FrameKind
                _command.Parameters.Add(Queries.SqlQueryText.θΓ, DbType.Int32).Value = wdata(i).FrameID
                _command.Parameters.Add(Queries.SqlQueryText.θϋ, DbType.Int16).Value = wdata(i).HOU
                _command.Parameters.Add(Queries.SqlQueryText.Ϊй, DbType.Double).Value = wdata(i).STX
                _command.Parameters.Add(Queries.SqlQueryText.Ϊк, DbType.Double).Value = wdata(i).STY
                _command.Parameters.Add(Queries.SqlQueryText.Ϊн, DbType.Double).Value = wdata(i).ENX
                _command.Parameters.Add(Queries.SqlQueryText.Ϊо, DbType.Double).Value = wdata(i).ENY
                _command.Parameters.Add(Queries.SqlQueryText.θό, DbType.Double).Value = wdata(i).SUN
                _command.Parameters.Add(Queries.SqlQueryText.θύ, DbType.String).Value = wdata(i).AttachS.Tbl
                _command.Parameters.Add(Queries.SqlQueryText.θώ, DbType.Int16).Value = wdata(i).AttachS.GID
                _command.Parameters.Add(Queries.SqlQueryText.θЁ, DbType.String).Value = wdata(i).AttachE.Tbl
                _command.Parameters.Add(Queries.SqlQueryText.θЂ, DbType.Int16).Value = wdata(i).AttachE.GID
                _command.Parameters.Add(Queries.SqlQueryText.θЃ, DbType.Int32).Value = wdata(i).BLOCK.StepFlag
                _command.Parameters.Add(Queries.SqlQueryText.θЄ, DbType.Double).Value = wdata(i).BLOCK.OffSet
                _command.Parameters.Add(Queries.SqlQueryText.θЅ, DbType.Double).Value = wdata(i).BLOCK.Faki
                _command.Parameters.Add(Queries.SqlQueryText.θІ, DbType.Double).Value = wdata(i).BLOCK.Saki

                _command.CommandText = sql

                ' ExecuteNonQuery returns the number of affected rows. One or more maps to 0, and
                ' zero maps to the generic failure code 10000.
                r = _command.ExecuteNonQuery()

                If r > 0 Then
                    r = 0
                Else
                    r = 10000
                End If

            Next

        Catch ex As SQLiteException
            ' SQLite failures report the provider's error code and leave _lastErrorMessage
            ' unchanged. Any other exception stores its message and reports 10000.
            r = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            r = 10000
        End Try

        ' This code only ever sets _succeeded to False, never back to True.
        If r <> 0 Then _succeeded = False

        If AutoAccess = True Then Call Close()

        ' The job information is updated after Close, and only when the final result is 0.
        If r = 0 Then Call UpdateJobInfo()

        WriteSUNHAI = r

    End Function

    ''' <summary>
    ''' Fills rdata with stored SUNHAI records, either all of them or, when ArrangeFlag is set, only
    ''' those matching one plane and ArrangeLook. The result is at index 1 to n, and a return of 0
    ''' with UBound(rdata) = 0 means no records.
    ''' </summary>
    Public Function ReadSUNHAI(ByRef rdata() As FileFormat.SUNHAIxStructure) As Integer
        Dim r As Integer = 0, sql As String, dr As SQLiteDataReader, i As Integer, c As Integer
        Dim j As Integer, k As String

        ' Resetting to a single element means every early exit hands back an array with no
        ' records, whatever the caller passed in.
        ReDim rdata(0)

        ' In arrange mode, the plane is looked up first so that its identifier can become part of
        ' the filter for both the count and the select.
        If ArrangeFlag = True Then
            Dim vp(0) As FileFormat.VerticalPlanexStructure, hp(0) As FileFormat.HorizontalPlanexStructure, part As String
            ' Two ArrangeFrame values look up a vertical plane, each with its own query prefix.
            ' Any other value looks up a horizontal plane.
            If ArrangeFrame = Queries.SqlQueryText.Њ Then
                sql = Queries.SqlQueryText.θΤ & ArrangeFrameNo
                r = ReadVerticalPlane(vp, sql)
                ' These exits happen before Open, so there is no connection for this function to
                ' close.
                If r <> 0 Then
                    ReadSUNHAI = 10000
                    Exit Function
                End If
                ' A missing plane is not an error: the function returns 0 with the empty array.
                If UBound(vp) = 0 Then
                    ReadSUNHAI = 0
                    Exit Function
                End If
                ' Only the first plane found, vp(1), is used. Its VID and ArrangeLook are joined
                ' into the filter text.
                part = Queries.SqlQueryText.θΥ & vp(1).VID & Queries.SqlQueryText.θΦ & ArrangeLook & Queries.SqlQueryText.θΧ
            ElseIf ArrangeFrame = Queries.SqlQueryText.Ћ Then
                sql = Queries.SqlQueryText.θΨ & ArrangeFrameNo
                r = ReadVerticalPlane(vp, sql)
                If r <> 0 Then
                    ReadSUNHAI = 10000
                    Exit Function
                End If
                If UBound(vp) = 0 Then
                    ReadSUNHAI = 0
                    Exit Function
                End If
                part = Queries.SqlQueryText.θΥ & vp(1).VID & Queries.SqlQueryText.θΦ & ArrangeLook & Queries.SqlQueryText.θΧ
            Else
                sql = Queries.SqlQueryText.θΩ & ArrangeFrameNo
                r = ReadHorizontalPlane(hp, sql)
                If r <> 0 Then
                    ReadSUNHAI = 10000
                    Exit Function
                End If
                If UBound(hp) = 0 Then
                    ReadSUNHAI = 0
                    Exit Function
                End If
                ' This is the same filter shape as the vertical case, built from the horizontal
                ' plane's HID instead.
                part = Queries.SqlQueryText.θΪ & hp(1).HID & Queries.SqlQueryText.θΦ & ArrangeLook & Queries.SqlQueryText.θΧ
            End If

            If AutoAccess = True Then Call Open()

            ' The same filter text goes to both the count and the select, which keeps the array
            ' size in line with the rows read.
            c = GetRecordNumber(Queries.SqlQueryText.θΣ, part)

            sql = Queries.SqlQueryText.θΫ & part
        Else
            If AutoAccess = True Then Call Open()

            c = GetRecordNumber(Queries.SqlQueryText.θΣ, "")

            sql = Queries.SqlQueryText.θΫ
        End If

        ' A count of zero returns success with the one-element array.
        If c < 1 Then
            If AutoAccess = True Then Call Close()
            ReadSUNHAI = 0
            Exit Function
        End If

        ' For example, a count of 5 gives rdata(0 To 5), with elements 1 to 5 newly constructed
        ' and element 0 left as it is.
        ReDim rdata(c)
        For i = 1 To c
            rdata(i) = New FileFormat.SUNHAIxStructure
        Next
        dr = Nothing

        Try

            _command.CommandText = sql
            dr = _command.ExecuteReader()

            i = 1
            Do
                dr.Read()
                ' The HasRows test is the loop's only exit.
                If dr.HasRows = False Then Exit Do
                For j = 0 To dr.FieldCount - 1
                    ' Null columns are skipped, so the matching field keeps the value it got when
                    ' its structure was constructed.
                    If dr.IsDBNull(j) = False Then
                        k = dr.GetName(j)
                        ' Columns are matched by name, so their order in the result does not
                        ' matter. Columns not listed here are ignored.
                        Select Case k
                            Case Queries.SqlQueryText.Χχ : rdata(i).FrameKind = dr(Queries.SqlQueryText.Χχ)
                            Case Queries.SqlQueryText.θέ : rdata(i).SUN = dr(Queries.SqlQueryText.θέ)
                            Case Queries.SqlQueryText.ΪΓ : rdata(i).STX = dr(Queries.SqlQueryText.ΪΓ)
                            Case Queries.SqlQueryText.ΪΔ : rdata(i).STY = dr(Queries.SqlQueryText.ΪΔ)
                            Case Queries.SqlQueryText.ΪΗ : rdata(i).ENX = dr(Queries.SqlQueryText.ΪΗ)
                            Case Queries.SqlQueryText.ΪΘ : rdata(i).ENY = dr(Queries.SqlQueryText.ΪΘ)
                            Case Queries.SqlQueryText.θβ : rdata(i).BLOCK.StepFlag = dr(Queries.SqlQueryText.θβ)
                            Case Queries.SqlQueryText.θγ : rdata(i).BLOCK.OffSet = dr(Queries.SqlQueryText.θγ)
                            Case Queries.SqlQueryText.θδ : rdata(i).BLOCK.Faki = dr(Queries.SqlQueryText.θδ)
                            Case Queries.SqlQueryText.θε : rdata(i).BLOCK.Saki = dr(Queries.SqlQueryText.θε)
                            Case Queries.SqlQueryText.θί : rdata(i).AttachS.GID = dr(Queries.SqlQueryText.θί)
                            Case Queries.SqlQueryText.θά : rdata(i).HOU = dr(Queries.SqlQueryText.θά)
                            Case Queries.SqlQueryText.θΰ : rdata(i).AttachE.Tbl = dr(Queries.SqlQueryText.θΰ)
                            Case Queries.SqlQueryText.θα : rdata(i).AttachE.GID = dr(Queries.SqlQueryText.θα)
                            Case Queries.SqlQueryText.jes : rdata(i).FrameID = dr(Queries.SqlQueryText.jes)
                            Case Queries.SqlQueryText.θή : rdata(i).AttachS.Tbl = dr(Queries.SqlQueryText.θή)
                        End Select
                    End If
                Next
                ' If the reader yields more rows than were counted, the next pass indexes past
                ' UBound(rdata). The general Catch then turns that into 10000.
                i = i + 1
            Loop
            ' If no row was processed, i is still 1 and the call reports 10000, even though the
            ' count was at least 1.
            If i < 2 Then r = 10000
            dr.Close()

        Catch ex As SQLiteException
            r = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            r = 10000
        Finally
            ' This closes the reader on the exception paths. On the normal path it was already
            ' closed above.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try

        If r <> 0 Then _succeeded = False

        If AutoAccess = True Then Call Close()

        ReadSUNHAI = r
    End Function

    ''' <summary>
    ''' Runs the assembled statement and, when it reports a negative affected count, calls
    ''' DeleteFrom with the same constant ReadSUNHAI counts against. It returns False only when an
    ''' exception occurs, and WriteSUNHAI ignores the return value.
    ''' </summary>
    Private Function ClearSunhaiRecords() As Boolean
        Dim bl As Boolean = True, sql As String

        sql = Queries.SqlQueryText.θΕ
        sql = sql & Queries.SqlQueryText.θΖ
        sql = sql & Queries.SqlQueryText.jek
        sql = sql & Queries.SqlQueryText.jel
        sql = sql & Queries.SqlQueryText.θΗ
        sql = sql & Queries.SqlQueryText.jem
        sql = sql & Queries.SqlQueryText.jen
        sql = sql & Queries.SqlQueryText.θº
        sql = sql & Queries.SqlQueryText.jeo
        sql = sql & Queries.SqlQueryText.θΘ
        sql = sql & Queries.SqlQueryText.θΙ
        sql = sql & Queries.SqlQueryText.θΚ
        sql = sql & Queries.SqlQueryText.θΛ
        sql = sql & Queries.SqlQueryText.θΜ
        sql = sql & Queries.SqlQueryText.θΞ
        sql = sql & Queries.SqlQueryText.θΟ
        sql = sql & Queries.SqlQueryText.θΠ
        sql = sql & Queries.SqlQueryText.θΡ

        Try
            _command.CommandText = sql
            If _command.ExecuteNonQuery() < 0 Then Call DeleteFrom(Queries.SqlQueryText.θΣ)
        Catch ex As Exception
            bl = False
        End Try

        ClearSunhaiRecords = bl
    End Function

    ''' <summary>
    ''' Follows the same flow and result codes as WriteSUNHAI, but for SPTHAI records, with a
    ''' shorter statement and fewer parameters.
    ''' </summary>
    Public Function WriteSPTHAI(ByVal wdata() As FileFormat.SPTHAIxStructure) As Integer
        Dim r As Integer = 0, sql As String, i As Integer

        If AutoAccess = True Then Call Open()

        ' As in WriteSUNHAI, the stored records are cleared even when wdata turns out to be empty.
        Call ClearSpthaiRecords()

        If wdata Is Nothing OrElse UBound(wdata) < 1 Then
            If AutoAccess = True Then Call Close()
            WriteSPTHAI = r
            Exit Function
        End If

        sql = Queries.SqlQueryText.θΉ
        sql = sql & Queries.SqlQueryText.θΊ
        sql = sql & Queries.SqlQueryText.Χϋ
        sql = sql & Queries.SqlQueryText.θΌ
        sql = sql & Queries.SqlQueryText.Ϊμ
        sql = sql & Queries.SqlQueryText.Ϊν
        sql = sql & Queries.SqlQueryText.Ϊπ
        sql = sql & Queries.SqlQueryText.Ϊρ
        sql = sql & Queries.SqlQueryText.θΎ
        sql = sql & Queries.SqlQueryText.cti
        sql = sql & Queries.SqlQueryText.θΏ
        sql = sql & Queries.SqlQueryText.Χώ
        sql = sql & Queries.SqlQueryText.θΐ
        sql = sql & Queries.SqlQueryText.ΪД
        sql = sql & Queries.SqlQueryText.ΪЕ
        sql = sql & Queries.SqlQueryText.ΪИ
        sql = sql & Queries.SqlQueryText.ΪЙ
        sql = sql & Queries.SqlQueryText.θΑ

        Try

            For i = 1 To UBound(wdata)

                _command.Parameters.Clear()
                ' Here the position index is sent as Int16, whereas WriteSUNHAI sends it as Int32.
                _command.Parameters.Add(Queries.SqlQueryText.θΒ, DbType.Int16).Value = i
                _command.Parameters.Add(Queries.SqlQueryText.ΧЃ, DbType.Int16).Value = wdata(i).FrameKind
                _command.Parameters.Add(Queries.SqlQueryText.θΓ, DbType.Int32).Value = wdata(i).FrameID
                _command.Parameters.Add(Queries.SqlQueryText.Ϊй, DbType.Double).Value = wdata(i).STX
                _command.Parameters.Add(Queries.SqlQueryText.Ϊк, DbType.Double).Value = wdata(i).STY
                _command.Parameters.Add(Queries.SqlQueryText.Ϊн, DbType.Double).Value = wdata(i).ENX
                _command.Parameters.Add(Queries.SqlQueryText.Ϊо, DbType.Double).Value = wdata(i).ENY
                _command.Parameters.Add(Queries.SqlQueryText.θΔ, DbType.Int16).Value = wdata(i).DRW

                _command.CommandText = sql

                ' As in WriteSUNHAI, an insert that affects no row becomes 10000.
                r = _command.ExecuteNonQuery()

                If r > 0 Then
                    r = 0
                Else
                    r = 10000
                End If

            Next

        Catch ex As SQLiteException
            ' SQLite failures return the provider's code, while other exceptions record their
            ' message and return 10000. Either way, the remaining elements are skipped.
            r = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            r = 10000
        End Try

        If r <> 0 Then _succeeded = False

        If AutoAccess = True Then Call Close()

        ' The job information is refreshed only after a successful write, and only after the
        ' connection has been closed.
        If r = 0 Then Call UpdateJobInfo()

        WriteSPTHAI = r
    End Function

    ''' <summary>
    ''' Reads all stored SPTHAI records into rdata at index 1 to n. Unlike ReadSUNHAI, it applies no
    ''' arrange filter.
    ''' </summary>
    Public Function ReadSPTHAI(ByRef rdata() As FileFormat.SPTHAIxStructure) As Integer
        Dim r As Integer = 0, sql As String, dr As SQLiteDataReader, i As Integer, c As Integer
        Dim j As Integer, k As String

        ReDim rdata(0)

        If AutoAccess = True Then Call Open()
        ' The empty filter string counts every record. The array is sized from this count before
        ' the select runs.
        c = GetRecordNumber(Queries.SqlQueryText.jeq, "")
        If c < 1 Then
            If AutoAccess = True Then Call Close()
            ReadSPTHAI = 0
            Exit Function
        End If

        ReDim rdata(c)
        For i = 1 To c
            rdata(i) = New FileFormat.SPTHAIxStructure
        Next

        sql = Queries.SqlQueryText.jer
        dr = Nothing

        Try

            _command.CommandText = sql
            dr = _command.ExecuteReader()

            i = 1
            ' Reading follows the ReadSUNHAI pattern: columns are matched by name, nulls are
            ' skipped, and one array element is filled per row.
            Do
                dr.Read()
                If dr.HasRows = False Then Exit Do
                For j = 0 To dr.FieldCount - 1
                    If dr.IsDBNull(j) = False Then
                        k = dr.GetName(j)
                        Select Case k
                            Case Queries.SqlQueryText.Χχ : rdata(i).FrameKind = dr(Queries.SqlQueryText.Χχ)
                            Case Queries.SqlQueryText.jes : rdata(i).FrameID = dr(Queries.SqlQueryText.jes)
                            Case Queries.SqlQueryText.ΪΓ : rdata(i).STX = dr(Queries.SqlQueryText.ΪΓ)
                            Case Queries.SqlQueryText.ΪΔ : rdata(i).STY = dr(Queries.SqlQueryText.ΪΔ)
                            Case Queries.SqlQueryText.ΪΗ : rdata(i).ENX = dr(Queries.SqlQueryText.ΪΗ)
                            Case Queries.SqlQueryText.ΪΘ : rdata(i).ENY = dr(Queries.SqlQueryText.ΪΘ)
                            Case Queries.SqlQueryText.θΈ : rdata(i).DRW = dr(Queries.SqlQueryText.θΈ)
                        End Select
                    End If
                Next
                i = i + 1
            Loop
            ' If no row was processed, the call reports 10000 even though the count was at least
            ' 1.
            If i < 2 Then r = 10000
            dr.Close()

        Catch ex As SQLiteException
            r = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            r = 10000
        Finally
            ' This only closes the reader when an exception left it open.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try

        If r <> 0 Then _succeeded = False

        If AutoAccess = True Then Call Close()

        ReadSPTHAI = r

    End Function

    ''' <summary>
    ''' Same pattern as ClearSunhaiRecords, using the constant that ReadSPTHAI counts against for
    ''' the DeleteFrom fallback. It returns False only on an exception.
    ''' </summary>
    Private Function ClearSpthaiRecords() As Boolean
        Dim bl As Boolean = True, sql As String

        sql = Queries.SqlQueryText.jej
        sql = sql & Queries.SqlQueryText.θµ
        sql = sql & Queries.SqlQueryText.jek
        sql = sql & Queries.SqlQueryText.jel
        sql = sql & Queries.SqlQueryText.jem
        sql = sql & Queries.SqlQueryText.jen
        sql = sql & Queries.SqlQueryText.θº
        sql = sql & Queries.SqlQueryText.jeo
        sql = sql & Queries.SqlQueryText.jep

        Try
            _command.CommandText = sql
            If _command.ExecuteNonQuery() < 0 Then Call DeleteFrom(Queries.SqlQueryText.jeq)
        Catch ex As Exception
            bl = False
        End Try

        ClearSpthaiRecords = bl
    End Function


End Class
