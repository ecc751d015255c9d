' Stores and reloads arrays of XWKHAIxStructure records, and writes BRATHAIxStructure records,
' through the partial DB class's shared SQLite command _command, with SQL text built by joining
' fragments returned by ColumnNames. The write methods bind one parameter set per array element
' and run the same statement once for each. Arrays are 1-based: slot 0 never carries data, and an
' array whose upper bound is below 1 counts as empty. When AutoAccess is set, the writers open and
' close the connection themselves and prepare the table or schema first. They return 0 on success,
' or else an SQLiteException ErrorCode or 10000, clear _succeeded on failure, and call
' UpdateJobInfo only after success. Loading sizes its output array from a record count before
' reading and trims it afterwards.
Option Strict Off

Imports System.Data
Imports System.Data.SQLite
Imports SCLib4
Imports Queries

Partial Public Class DB

    ''' <summary>
    ''' Runs the joined ColumnNames fragments as one command and returns True unless an exception is
    ''' thrown. Any exception is swallowed and turned into False, including one raised by the
    ''' DeleteFrom call, because that call also sits inside the Try.
    ''' </summary>
    Private Function CreateIndexes() As Boolean

        Dim result As Boolean = True
        Dim sql As String

        ' The fragments are joined with no separator, so each one has to carry its own spacing and
        ' terminators for the combined text to parse.
        sql = ColumnNames.κб()
        sql &= ColumnNames.κв()
        sql &= ColumnNames.κг()
        sql &= ColumnNames.κд()
        sql &= ColumnNames.θЋ()
        sql &= ColumnNames.θЌ()
        sql &= ColumnNames.θЎ()
        sql &= ColumnNames.κе()
        sql &= ColumnNames.θА()


        Try
            _command.CommandText = sql
            ' Only a negative affected count leads to DeleteFrom with the κж value; zero or
            ' positive counts leave the result True.
            If _command.ExecuteNonQuery() < 0 Then
                DeleteFrom(ColumnNames.κж())
            End If
        Catch ex As Exception
            result = False
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Inserts elements 1 through UBound(records), one parameterised execution each, and never
    ''' writes element 0. It returns 0 on success, 10000 when a row reports no effect or a
    ''' non-SQLite exception occurs, or the SQLiteException ErrorCode.
    ''' </summary>
    Private Function InsertXwkhaiRecords(ByVal records As FileFormat.XWKHAIxStructure()) As Integer
        Dim result As Integer = 0
        Dim sql As String
        Dim i As Integer

        ' With AutoAccess the method owns the connection for this call, and both return paths
        ' below close it again.
        If AutoAccess Then
            Open()
        End If
        ' Runs even when records is empty, so the table is prepared before the early return. Its
        ' Boolean result is ignored, so a failed creation shows up only as errors in the inserts.
        CreateXwkhaiTable()
        ' Because slot 0 is unused, an array such as records(0) (UBound 0) counts as empty and
        ' returns 0 without touching _succeeded or calling UpdateJobInfo.
        If records Is Nothing OrElse UBound(records) < 1 Then
            If AutoAccess Then
                Close()
            End If
            Return result
        End If

        ' The INSERT text is built once before the loop and reused for every element; only the
        ' parameter values change per row.
        sql = ColumnNames.κЏ()
        sql &= ColumnNames.θо()
        sql &= ColumnNames.κА()
        sql &= ColumnNames.Έτ()
        sql &= ColumnNames.ΥБ()
        sql &= ColumnNames.κБ()
        sql &= ColumnNames.κВ()
        sql &= ColumnNames.κГ()
        sql &= ColumnNames.κД()
        sql &= ColumnNames.κЕ()
        sql &= ColumnNames.κЖ()
        sql &= ColumnNames.κЗ()
        sql &= ColumnNames.Ϋζ()
        sql &= ColumnNames.ΦИ()
        sql &= ColumnNames.ΦЙ()
        sql &= ColumnNames.κИ()
        sql &= ColumnNames.ΦК()
        sql &= ColumnNames.ΦЛ()
        sql &= ColumnNames.κЙ()
        sql &= ColumnNames.ΦМ()
        sql &= ColumnNames.ΦН()
        sql &= ColumnNames.κК()
        sql &= ColumnNames.cti()
        sql &= ColumnNames.θч()
        sql &= ColumnNames.κЛ()
        sql &= ColumnNames.ΈІ()
        sql &= ColumnNames.Υо()
        sql &= ColumnNames.κМ()
        sql &= ColumnNames.κН()
        sql &= ColumnNames.κО()
        sql &= ColumnNames.κП()
        sql &= ColumnNames.κР()
        sql &= ColumnNames.κС()
        sql &= ColumnNames.κТ()
        sql &= ColumnNames.Ϋψ()
        sql &= ColumnNames.ΦЫ()
        sql &= ColumnNames.ΦЬ()
        sql &= ColumnNames.κУ()
        sql &= ColumnNames.ΦЭ()
        sql &= ColumnNames.ΦЮ()
        sql &= ColumnNames.κФ()
        sql &= ColumnNames.ΦЯ()
        sql &= ColumnNames.Φа()
        sql &= ColumnNames.κЧ()

        Try
            ' Each iteration overwrites result, so a loop that finishes without exceptions returns
            ' the outcome of the last element. For example, with three elements where the second
            ' affects no rows and the third inserts one, the method returns 0.
            For i = 1 To UBound(records)
                ' Parameters are cleared per element so bindings from the previous row cannot
                ' carry over. The ColumnNames parameter names have to match the placeholders in
                ' sql.
                _command.Parameters.Clear()
                _command.Parameters.Add(ColumnNames.θь(), DbType.Int32).Value = records(i).GID
                _command.Parameters.Add(ColumnNames.κЦ(), DbType.Int32).Value = records(i).WallID
                _command.Parameters.Add(ColumnNames.ΈЖ(), DbType.String).Value = records(i).Fugo
                _command.Parameters.Add(ColumnNames.Υү(), DbType.String).Value = records(i).SYU
                _command.Parameters.Add(ColumnNames.kei(), DbType.Int16).Value = records(i).KTYP
                _command.Parameters.Add(ColumnNames.κШ(), DbType.Double).Value = records(i).XLL
                _command.Parameters.Add(ColumnNames.κЩ(), DbType.Double).Value = records(i).YLL
                _command.Parameters.Add(ColumnNames.κЪ(), DbType.String).Value = records(i).XIT
                _command.Parameters.Add(ColumnNames.κЫ(), DbType.String).Value = records(i).YIT
                _command.Parameters.Add(ColumnNames.κЬ(), DbType.Double).Value = records(i).WWW
                _command.Parameters.Add(ColumnNames.κЭ(), DbType.Double).Value = records(i).HHH
                _command.Parameters.Add(ColumnNames.ΫЌ(), DbType.String).Value = records(i).GUID
                ' The nested OpenTTEK, OpenYTEK and OpenNTEK members are flattened into three
                ' parameters each: NUM as Int16, KEI as String and Length as Double.
                _command.Parameters.Add(ColumnNames.Φо(), DbType.Int16).Value = records(i).OpenTTEK.NUM
                _command.Parameters.Add(ColumnNames.Φп(), DbType.String).Value = records(i).OpenTTEK.KEI
                _command.Parameters.Add(ColumnNames.κЮ(), DbType.Double).Value = records(i).OpenTTEK.Length
                _command.Parameters.Add(ColumnNames.Φр(), DbType.Int16).Value = records(i).OpenYTEK.NUM
                _command.Parameters.Add(ColumnNames.Φс(), DbType.String).Value = records(i).OpenYTEK.KEI
                _command.Parameters.Add(ColumnNames.κЯ(), DbType.Double).Value = records(i).OpenYTEK.Length
                _command.Parameters.Add(ColumnNames.Φт(), DbType.Int16).Value = records(i).OpenNTEK.NUM
                _command.Parameters.Add(ColumnNames.Φу(), DbType.String).Value = records(i).OpenNTEK.KEI
                _command.Parameters.Add(ColumnNames.κа(), DbType.Double).Value = records(i).OpenNTEK.Length
                _command.CommandText = sql
                result = _command.ExecuteNonQuery()
                ' A positive count becomes 0 and exactly 0 becomes 10000. A negative count is kept
                ' as it is and so is returned as a non-zero result.
                If result > 0 Then
                    result = 0
                ElseIf result = 0 Then
                    result = 10000
                End If

            Next
        Catch ex As SQLiteException
            ' An exception ends the loop at the failing element; rows executed by earlier
            ' iterations are not undone here.
            result = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        End Try

        ' _succeeded is only cleared here and is never set back to True.
        If result <> 0 Then
            _succeeded = False
        End If
        If AutoAccess Then
            Close()
        End If
        ' UpdateJobInfo runs after Close, so with AutoAccess set the connection this method opened
        ' has already been closed when it is called.
        If result = 0 Then
            UpdateJobInfo()
        End If
        Return result
    End Function

    ''' <summary>
    ''' Fills records from the query, by default every row of XWKHAI, as a 1-based array. It returns
    ''' 0 on success, 10000 for an empty result or a non-SQLite exception, or the SQLiteException
    ''' ErrorCode. It neither opens nor closes the connection, so _command must already be usable.
    ''' </summary>
    Private Function LoadXwkhaiRecords(ByRef records As FileFormat.XWKHAIxStructure(), Optional ByVal query As String = "Select * FROM XWKHAI") As Integer
        Dim result As Integer = 0
        Dim fieldIndex As Integer = 0
        Dim i As Integer
        Dim sql As String
        Dim reader As SQLiteDataReader = Nothing
        Dim fieldName As String
        Dim row As Integer

        ' Whenever nothing is loaded the caller receives records(0), so UBound 0 stands for both
        ' an empty table and an error.
        ReDim records(0)
        ' The count comes from GetRecordNumber with the same ank value that CreateXwkhaiTable
        ' passes to DeleteFrom. A count below 1 returns 0, not 10000, with records left at
        ' records(0).
        row = GetRecordNumber(ColumnNames.ank(), "")
        If row < 1 Then
            Return 0
        End If

        ' Slots 1 to row are pre-filled with new structures, so columns that are NULL or not
        ' selected keep those default values.
        ReDim records(row)
        For i = 1 To row
            records(i) = New FileFormat.XWKHAIxStructure
        Next

        ' A custom query may select any subset of columns, because unrecognised names fall through
        ' the Select Case and are ignored. It must not return more rows than the count, or
        ' records(row) indexes past the array and the generic Catch returns 10000.
        sql = query
        Try
            _command.CommandText = sql
            reader = _command.ExecuteReader

            row = 1
            Do
                ' The Boolean from Read is not used; the loop ends only when HasRows reports False
                ' after a Read.
                reader.Read()
                If Not reader.HasRows Then
                    Exit Do
                End If

                For fieldIndex = 0 To reader.FieldCount - 1
                    ' NULL columns are skipped, which leaves the pre-filled default in place
                    ' instead of failing the CType conversion of DBNull.
                    If Not reader.IsDBNull(fieldIndex) Then
                        fieldName = reader.GetName(fieldIndex)
                        Select Case fieldName
                            Case ColumnNames.θа()
                                records(row).GID = CType(reader(ColumnNames.θа()), Integer)
                            Case ColumnNames.κЄ()
                                records(row).WallID = CType(reader(ColumnNames.κЄ()), Integer)
                            Case ColumnNames.Έδ()
                                records(row).Fugo = CType(reader(ColumnNames.Έδ()), String)
                            Case ColumnNames.Υΰ()
                                records(row).SYU = CType(reader(ColumnNames.Υΰ()), String)
                            Case ColumnNames.κЅ()
                                ' KTYP and the three NUM fields are read back as Integer, although
                                ' the insert binds them as Int16.
                                records(row).KTYP = CType(reader(ColumnNames.κЅ()), Integer)
                            Case ColumnNames.κІ()
                                records(row).XLL = CType(reader(ColumnNames.κІ()), Double)
                            Case ColumnNames.κЇ()
                                records(row).YLL = CType(reader(ColumnNames.κЇ()), Double)
                            Case ColumnNames.κЈ()
                                records(row).XIT = CType(reader(ColumnNames.κЈ()), String)
                            Case ColumnNames.κЉ()
                                records(row).YIT = CType(reader(ColumnNames.κЉ()), String)
                            Case ColumnNames.aui()
                                records(row).WWW = CType(reader(ColumnNames.aui()), Double)
                            Case ColumnNames.κЊ()
                                records(row).HHH = CType(reader(ColumnNames.κЊ()), Double)
                            Case ColumnNames.ΫΣ()
                                records(row).GUID = CType(reader(ColumnNames.ΫΣ()), String)
                            Case ColumnNames.ΦЃ()
                                records(row).OpenTTEK.NUM = CType(reader(ColumnNames.ΦЃ()), Integer)
                            Case ColumnNames.ΦЄ()
                                records(row).OpenTTEK.KEI = CType(reader(ColumnNames.ΦЄ()), String)
                            Case ColumnNames.κЋ()
                                records(row).OpenTTEK.Length = CType(reader(ColumnNames.κЋ()), Double)
                            Case ColumnNames.ΦЅ()
                                records(row).OpenYTEK.NUM = CType(reader(ColumnNames.ΦЅ()), Integer)
                            Case ColumnNames.ΦІ()
                                records(row).OpenYTEK.KEI = CType(reader(ColumnNames.ΦІ()), String)
                            Case ColumnNames.κЌ()
                                records(row).OpenYTEK.Length = CType(reader(ColumnNames.κЌ()), Double)
                            Case ColumnNames.ΦЇ()
                                records(row).OpenNTEK.NUM = CType(reader(ColumnNames.ΦЇ()), Integer)
                            Case ColumnNames.ΦЈ()
                                records(row).OpenNTEK.KEI = CType(reader(ColumnNames.ΦЈ()), String)
                            Case ColumnNames.κЎ()
                                records(row).OpenNTEK.Length = CType(reader(ColumnNames.κЎ()), Double)
                        End Select
                    End If
                Next
                ' After n rows have been read, row stands at n + 1, one past the last filled slot.
                row += 1
            Loop
            ' Trims to the rows actually read. With a count of 5 and 3 rows returned, row ends at
            ' 4 and records becomes records(3), dropping slots 4 and 5.
            ReDim Preserve records(row - 1)
            reader.Close()

            ' A row below 2 means no row was read, so an empty result is reported as 10000 even
            ' though the count was positive, with records left at records(0).
            If row < 2 Then
                result = 10000
            End If
        Catch ex As SQLiteException
            Dim sqliteError As SQLiteException
            sqliteError = ex
            result = sqliteError.ErrorCode
            ' Both catch paths discard partly filled data by resetting records to records(0).
            ReDim records(0)
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
            ReDim records(0)
        Finally
            ' Closes the reader only when an exception left it open; on the normal path it was
            ' already closed above.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then
                reader.Close()
            End If
        End Try

        Return result
    End Function


    ''' <summary>
    ''' Builds the XWKHAI table statement from ColumnNames fragments and runs it, returning False
    ''' only when an exception is thrown and swallowed. A negative affected count triggers
    ''' DeleteFrom with the ank value, the same value LoadXwkhaiRecords counts with.
    ''' </summary>
    Private Function CreateXwkhaiTable() As Boolean

        Dim result As Boolean = True
        Dim sql As String

        sql = ColumnNames.κς()
        sql &= ColumnNames.κσ()
        sql &= ColumnNames.κτ()
        sql &= ColumnNames.ΈΥ()
        sql &= ColumnNames.ΦΏ()
        sql &= ColumnNames.κυ()
        sql &= ColumnNames.κφ()
        sql &= ColumnNames.κχ()
        sql &= ColumnNames.κψ()
        sql &= ColumnNames.κω()
        sql &= ColumnNames.κϊ()
        sql &= ColumnNames.κϋ()
        sql &= ColumnNames.ΫΌ()
        sql &= ColumnNames.κό()
        sql &= ColumnNames.Φѕ()
        sql &= ColumnNames.κύ()
        sql &= ColumnNames.κώ()
        sql &= ColumnNames.Φї()
        sql &= ColumnNames.κЁ()
        sql &= ColumnNames.κЂ()
        sql &= ColumnNames.Φљ()
        sql &= ColumnNames.κЃ()

        Try
            _command.CommandText = sql
            If _command.ExecuteNonQuery() < 0 Then
                DeleteFrom(ColumnNames.ank())
            End If
        Catch ex As Exception
            result = False
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Writes BRATHAIxStructure elements 1 through UBound(wdata) in the same order as
    ''' InsertXwkhaiRecords: open, prepare, bind and execute per element, close, then UpdateJobInfo
    ''' on success. It prepares through EnsureSchema instead of a table-specific method.
    ''' </summary>
    Public Function WriteBRATHAI(ByVal wdata As FileFormat.BRATHAIxStructure()) As Integer
        Dim result As Integer = 0
        Dim sql As String
        Dim i As Integer

        If AutoAccess Then
            Open()
        End If
        ' EnsureSchema runs before the empty check, so even a call with no elements prepares the
        ' schema.
        EnsureSchema()
        If wdata Is Nothing OrElse UBound(wdata) < 1 Then
            If AutoAccess Then
                Close()
            End If
            Return result
        End If

        ' As in the XWKHAI insert, the statement text is assembled once, without separators, and
        ' reused for every element; kbn and cti are referenced without parentheses.
        sql = ColumnNames.jgq()
        sql &= ColumnNames.θо()
        sql &= ColumnNames.ιω()
        sql &= ColumnNames.ιϊ()
        sql &= ColumnNames.κΈ()
        sql &= ColumnNames.κΉ()
        sql &= ColumnNames.κΊ()
        sql &= ColumnNames.κΌ()
        sql &= ColumnNames.κΎ()
        sql &= ColumnNames.κΏ()
        sql &= ColumnNames.Έτ()
        sql &= ColumnNames.κΐ()
        sql &= ColumnNames.κΑ()
        sql &= ColumnNames.ΉΚ()
        sql &= ColumnNames.ΉΛ()
        sql &= ColumnNames.ιЅ()
        sql &= ColumnNames.κΒ()
        sql &= ColumnNames.κΓ()
        sql &= ColumnNames.θњ()
        sql &= ColumnNames.θћ()
        sql &= ColumnNames.θќ()
        sql &= ColumnNames.θў()
        sql &= ColumnNames.θџ()
        sql &= ColumnNames.θҐ()
        sql &= ColumnNames.κΔ()
        sql &= ColumnNames.κΕ()
        sql &= ColumnNames.κΖ()
        sql &= ColumnNames.κΗ()
        sql &= ColumnNames.κΘ()
        sql &= ColumnNames.κΙ()
        sql &= ColumnNames.Ϋζ()
        sql &= ColumnNames.ιЇ()
        sql &= ColumnNames.ιЈ()
        sql &= ColumnNames.kbn
        sql &= ColumnNames.κΚ()
        sql &= ColumnNames.κΛ()
        sql &= ColumnNames.cti
        sql &= ColumnNames.θч()
        sql &= ColumnNames.ιР()
        sql &= ColumnNames.ιС()
        sql &= ColumnNames.κΜ()
        sql &= ColumnNames.κΞ()
        sql &= ColumnNames.κΟ()
        sql &= ColumnNames.κΠ()
        sql &= ColumnNames.κΡ()
        sql &= ColumnNames.κΣ()
        sql &= ColumnNames.ΈІ()
        sql &= ColumnNames.κΤ()
        sql &= ColumnNames.κΥ()
        sql &= ColumnNames.ΉЉ()
        sql &= ColumnNames.ΉЊ()
        sql &= ColumnNames.ιЪ()
        sql &= ColumnNames.κΦ()
        sql &= ColumnNames.κΧ()
        sql &= ColumnNames.θҢ()
        sql &= ColumnNames.θң()
        sql &= ColumnNames.θҮ()
        sql &= ColumnNames.θү()
        sql &= ColumnNames.θҰ()
        sql &= ColumnNames.θұ()
        sql &= ColumnNames.κΨ()
        sql &= ColumnNames.κΩ()
        sql &= ColumnNames.κΪ()
        sql &= ColumnNames.κΫ()
        sql &= ColumnNames.κά()
        sql &= ColumnNames.κέ()
        sql &= ColumnNames.Ϋψ()
        sql &= ColumnNames.ιЬ()
        sql &= ColumnNames.ιЭ()
        sql &= ColumnNames.Γљ()
        sql &= ColumnNames.κή()
        sql &= ColumnNames.κί()

        Try
            For i = 1 To UBound(wdata)
                _command.Parameters.Clear()
                _command.Parameters.Add(ColumnNames.θь(), DbType.Int32).Value = wdata(i).GID
                _command.Parameters.Add(ColumnNames.ιф(), DbType.Int32).Value = wdata(i).SNodeID
                _command.Parameters.Add(ColumnNames.ιч(), DbType.Int32).Value = wdata(i).ENodeID
                ' Offset's SX, SY, EX, EY, SZ and EZ are bound as separate Double parameters in
                ' that order.
                _command.Parameters.Add(ColumnNames.κΰ(), DbType.Double).Value = wdata(i).Offset.SX
                _command.Parameters.Add(ColumnNames.κα(), DbType.Double).Value = wdata(i).Offset.SY
                _command.Parameters.Add(ColumnNames.κβ(), DbType.Double).Value = wdata(i).Offset.EX
                _command.Parameters.Add(ColumnNames.κγ(), DbType.Double).Value = wdata(i).Offset.EY
                _command.Parameters.Add(ColumnNames.κδ(), DbType.Double).Value = wdata(i).Offset.SZ
                _command.Parameters.Add(ColumnNames.κε(), DbType.Double).Value = wdata(i).Offset.EZ
                _command.Parameters.Add(ColumnNames.ΈЖ(), DbType.String).Value = wdata(i).Fugo
                _command.Parameters.Add(ColumnNames.κζ(), DbType.Int16).Value = wdata(i).ATT.Flag
                _command.Parameters.Add(ColumnNames.κη(), DbType.Int32).Value = wdata(i).ATT.HVID
                _command.Parameters.Add(ColumnNames.ιю(), DbType.Int16).Value = wdata(i).Sigu.S
                _command.Parameters.Add(ColumnNames.ιя(), DbType.Int16).Value = wdata(i).Sigu.E
                _command.Parameters.Add(ColumnNames.ιё(), DbType.Double).Value = wdata(i).Angle
                _command.Parameters.Add(ColumnNames.κθ(), DbType.Double).Value = wdata(i).Stretch.S
                _command.Parameters.Add(ColumnNames.κι(), DbType.Double).Value = wdata(i).Stretch.E
                ' Each FugoPos entry (FuseU, FuseD, JikuX, JikuY) is flattened into a String Flag
                ' followed by Double Xpos and Ypos.
                _command.Parameters.Add(ColumnNames.θө(), DbType.String).Value = wdata(i).FugoPos.FuseU.Flag
                _command.Parameters.Add(ColumnNames.jet(), DbType.Double).Value = wdata(i).FugoPos.FuseU.Xpos
                _command.Parameters.Add(ColumnNames.jeu(), DbType.Double).Value = wdata(i).FugoPos.FuseU.Ypos
                _command.Parameters.Add(ColumnNames.jev(), DbType.String).Value = wdata(i).FugoPos.FuseD.Flag
                _command.Parameters.Add(ColumnNames.jew(), DbType.Double).Value = wdata(i).FugoPos.FuseD.Xpos
                _command.Parameters.Add(ColumnNames.jex(), DbType.Double).Value = wdata(i).FugoPos.FuseD.Ypos
                _command.Parameters.Add(ColumnNames.κκ(), DbType.String).Value = wdata(i).FugoPos.JikuX.Flag
                _command.Parameters.Add(ColumnNames.κλ(), DbType.Double).Value = wdata(i).FugoPos.JikuX.Xpos
                _command.Parameters.Add(ColumnNames.κμ(), DbType.Double).Value = wdata(i).FugoPos.JikuX.Ypos
                _command.Parameters.Add(ColumnNames.κν(), DbType.String).Value = wdata(i).FugoPos.JikuY.Flag
                _command.Parameters.Add(ColumnNames.κξ(), DbType.Double).Value = wdata(i).FugoPos.JikuY.Xpos
                _command.Parameters.Add(ColumnNames.κο(), DbType.Double).Value = wdata(i).FugoPos.JikuY.Ypos
                _command.Parameters.Add(ColumnNames.ΫЌ(), DbType.String).Value = wdata(i).GUID
                _command.Parameters.Add(ColumnNames.ιѓ(), DbType.Int16).Value = wdata(i).AutoFlagS
                _command.Parameters.Add(ColumnNames.ιє(), DbType.Int16).Value = wdata(i).AutoFlagE
                _command.Parameters.Add(ColumnNames.eef(), DbType.Int16).Value = wdata(i).Kind
                _command.Parameters.Add(ColumnNames.κπ(), DbType.Int16).Value = wdata(i).KEIJYO
                ' Two group numbers are stored per member: GID under one name and GroupID
                ' under another. They are separate fields, not duplicates.
                _command.Parameters.Add(ColumnNames.κρ(), DbType.Int32).Value = wdata(i).GroupID

                _command.CommandText = sql
                result = _command.ExecuteNonQuery
                ' Unlike InsertXwkhaiRecords, a negative count also maps to 10000, so every
                ' non-zero result here is either 10000 or an SQLite error code.
                If result > 0 Then
                    result = 0
                Else
                    result = 10000
                End If

            Next
        Catch ex As SQLiteException
            ' The loop stops at the first exception, and elements executed before it stay written.
            result = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        End Try

        ' The completion rule is the same as for the XWKHAI insert: failure clears _succeeded,
        ' AutoAccess closes the connection, and only a zero result then calls UpdateJobInfo.
        If result <> 0 Then
            _succeeded = False
        End If
        If AutoAccess Then
            Close()
        End If
        If result = 0 Then
            UpdateJobInfo()
        End If
        Return result
    End Function

End Class
