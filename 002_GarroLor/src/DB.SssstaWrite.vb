' Writes an array of SSSSTAX records into the database through the shared _command object of the
' DB partial class, and holds a private helper that runs a fixed batch of SQL and clears a target
' table when that batch reports a negative count. WriteSSSSTA opens the connection when AutoAccess
' is set and ensures the schema. It then builds one SQL text from Create_SSSSTAX followed by the
' Insert_SSSSTAX pieces, and binds and executes that text once per record from index 1 upward.
' Only a zero result leads on to UpdateJobInfo and WritePolygonAndDetailArrays, which run after
' the connection has been closed in AutoAccess mode. Any nonzero result clears _succeeded.
Option Explicit On
Option Strict On

Imports SCLib4


Partial Public Class DB

    '自動オープン・クローズ

    Private Function ExecuteSqlBatch(Optional keyValue As String = "") As Boolean
        ' Concatenates Batch_Statement01 through Batch_Statement65 into one command text and runs
        ' them as a single ExecuteNonQuery call, so their order in the string is their execution
        ' order. It neither opens nor closes the connection itself, so the caller must have
        ' _command bound to an open connection. The optional keyValue only decides how widely the
        ' cleanup delete reaches.
        Dim sqlstr As String
        ' Starts True and only an exception inside the Try turns it False, so a negative count
        ' followed by a successful delete still returns True.
        Dim result As Boolean = True

        ' The first piece is assigned rather than appended, so each call starts from fresh text.
        ' Adding, removing or reordering any piece changes the batch sent to the database.
        sqlstr = Queries.SqlQueryText.Batch_Statement01()
        sqlstr &= Queries.SqlQueryText.Batch_Statement02()
        sqlstr &= Queries.SqlQueryText.Batch_Statement03()
        sqlstr &= Queries.SqlQueryText.Batch_Statement04()
        sqlstr &= Queries.SqlQueryText.Batch_Statement05()
        sqlstr &= Queries.SqlQueryText.Batch_Statement06()
        sqlstr &= Queries.SqlQueryText.Batch_Statement07()
        sqlstr &= Queries.SqlQueryText.Batch_Statement08()
        sqlstr &= Queries.SqlQueryText.Batch_Statement09()
        sqlstr &= Queries.SqlQueryText.Batch_Statement10()
        sqlstr &= Queries.SqlQueryText.Batch_Statement11()
        sqlstr &= Queries.SqlQueryText.Batch_Statement12()
        sqlstr &= Queries.SqlQueryText.Batch_Statement13()
        sqlstr &= Queries.SqlQueryText.Batch_Statement14()
        sqlstr &= Queries.SqlQueryText.Batch_Statement15()
        sqlstr &= Queries.SqlQueryText.Batch_Statement16()
        sqlstr &= Queries.SqlQueryText.Batch_Statement17()
        sqlstr &= Queries.SqlQueryText.Batch_Statement18()
        sqlstr &= Queries.SqlQueryText.Batch_Statement19()
        sqlstr &= Queries.SqlQueryText.Batch_Statement20()
        sqlstr &= Queries.SqlQueryText.Batch_Statement21()
        sqlstr &= Queries.SqlQueryText.Batch_Statement22()
        sqlstr &= Queries.SqlQueryText.Batch_Statement23()
        sqlstr &= Queries.SqlQueryText.Batch_Statement24()
        sqlstr &= Queries.SqlQueryText.Batch_Statement25()
        sqlstr &= Queries.SqlQueryText.Batch_Statement26()
        sqlstr &= Queries.SqlQueryText.Batch_Statement27()
        sqlstr &= Queries.SqlQueryText.Batch_Statement28()
        sqlstr &= Queries.SqlQueryText.Batch_Statement29()
        sqlstr &= Queries.SqlQueryText.Batch_Statement30()
        sqlstr &= Queries.SqlQueryText.Batch_Statement31()
        sqlstr &= Queries.SqlQueryText.Batch_Statement32()
        sqlstr &= Queries.SqlQueryText.Batch_Statement33()
        sqlstr &= Queries.SqlQueryText.Batch_Statement34()
        sqlstr &= Queries.SqlQueryText.Batch_Statement35()
        sqlstr &= Queries.SqlQueryText.Batch_Statement36()
        sqlstr &= Queries.SqlQueryText.Batch_Statement37()
        sqlstr &= Queries.SqlQueryText.Batch_Statement38()
        sqlstr &= Queries.SqlQueryText.Batch_Statement39()
        sqlstr &= Queries.SqlQueryText.Batch_Statement40()
        sqlstr &= Queries.SqlQueryText.Batch_Statement41()
        sqlstr &= Queries.SqlQueryText.Batch_Statement42()
        sqlstr &= Queries.SqlQueryText.Batch_Statement43()
        sqlstr &= Queries.SqlQueryText.Batch_Statement44()
        sqlstr &= Queries.SqlQueryText.Batch_Statement45()
        sqlstr &= Queries.SqlQueryText.Batch_Statement46()
        sqlstr &= Queries.SqlQueryText.Batch_Statement47()
        sqlstr &= Queries.SqlQueryText.Batch_Statement48()
        sqlstr &= Queries.SqlQueryText.Batch_Statement49()
        sqlstr &= Queries.SqlQueryText.Batch_Statement50()
        sqlstr &= Queries.SqlQueryText.Batch_Statement51()
        sqlstr &= Queries.SqlQueryText.Batch_Statement52()
        sqlstr &= Queries.SqlQueryText.Batch_Statement53()
        sqlstr &= Queries.SqlQueryText.Batch_Statement54()
        sqlstr &= Queries.SqlQueryText.Batch_Statement55()
        sqlstr &= Queries.SqlQueryText.Batch_Statement56()
        sqlstr &= Queries.SqlQueryText.Batch_Statement57()
        sqlstr &= Queries.SqlQueryText.Batch_Statement58()
        sqlstr &= Queries.SqlQueryText.Batch_Statement59()
        sqlstr &= Queries.SqlQueryText.Batch_Statement60()
        sqlstr &= Queries.SqlQueryText.Batch_Statement61()
        sqlstr &= Queries.SqlQueryText.Batch_Statement62()
        sqlstr &= Queries.SqlQueryText.Batch_Statement63()
        sqlstr &= Queries.SqlQueryText.Batch_Statement64()
        sqlstr &= Queries.SqlQueryText.Batch_Statement65()

        Try
            ' The command object is shared with the class's other methods, so this replaces
            ' whatever text was last set on it. Parameters left on it by an earlier call are not
            ' cleared here.
            _command.CommandText = sqlstr
            ' Only a negative return from ExecuteNonQuery triggers the cleanup. Zero or a positive
            ' count leaves the target table as it is.
            If _command.ExecuteNonQuery() < 0 Then
                ' With the default empty keyValue, the whole Target_Table is emptied through
                ' DeleteFrom. Otherwise only the rows matched by the key are deleted.
                If keyValue = "" Then
                    DeleteFrom(Queries.SqlQueryText.Target_Table())
                Else
                    ' The clause is built from three parts in order: Where_KeyEquals, then
                    ' keyValue with every occurrence of the Double_Quotation text replaced by the
                    ' Replace_Double_Quotation text, then a closing Double_Quotation. For a key
                    ' that contains no such text, keyValue sits unchanged between the two fixed
                    ' parts.
                    Dim whereClause As String = Queries.SqlQueryText.Where_KeyEquals() &
                                            keyValue.Replace(Queries.SqlQueryText.Double_Quotation(), Queries.SqlQueryText.Replace_Double_Quotation()) & Queries.SqlQueryText.Double_Quotation()
                    DeleteWhere(Queries.SqlQueryText.Target_Table(), whereClause)
                End If
            End If

        Catch ex As Exception
            ' Exceptions from the batch or from either delete all land here. The message is not
            ' kept, so callers see only False.
            result = False

        End Try

        Return (result)

    End Function

    ''' <summary>
    ''' Expects a one-based array: element 0 is never read, and rows 1 to UBound(wdata) are written,
    ''' each with its index as the ID parameter. For example, an array with UBound 3 writes three
    ''' rows with IDs 1, 2 and 3. Every row runs the same SQL text, with new parameter values bound
    ''' each time.
    ''' </summary>
    Public Function WriteSSSSTA(wdata() As FileFormat.SSSSTAxStructure) As Integer

        Dim i As Integer
        Dim sqlstr As String
        ' Starts at 0, so the early return for an empty array reports success without writing
        ' anything, without clearing _succeeded and without reaching UpdateJobInfo.
        Dim enc As Integer = 0

        ' Open and EnsureSchema3 run outside the Try, so an exception from either reaches the
        ' caller directly and the Close calls below are not reached.
        If (AutoAccess) Then Open()

        ' Runs before the empty-input check, so the schema step happens even when there is nothing
        ' to write.
        EnsureSchema3()

        ' UBound is -1 for a zero-length array and 0 for an array holding only element 0. Both
        ' cases return 0 here, after closing the connection if AutoAccess opened it.
        If wdata Is Nothing OrElse UBound(wdata) < 1 Then
            If (AutoAccess) Then Close()
            Return enc
        End If

        ' The text is built once, outside the loop, from Create_SSSSTAX followed by
        ' Insert_SSSSTAX1 through Insert_SSSSTAX103 in order.
        sqlstr = Queries.SqlQueryText.Create_SSSSTAX()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX1()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX2()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX3()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX4()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX5()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX6()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX7()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX8()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX9()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX10()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX11()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX12()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX13()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX14()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX15()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX16()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX17()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX18()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX19()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX20()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX21()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX22()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX23()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX24()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX25()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX26()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX27()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX28()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX29()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX30()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX31()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX32()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX33()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX34()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX35()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX36()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX37()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX38()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX39()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX40()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX41()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX42()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX43()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX44()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX45()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX46()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX47()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX48()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX49()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX50()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX51()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX52()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX53()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX54()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX55()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX56()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX57()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX58()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX59()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX60()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX61()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX62()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX63()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX64()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX65()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX66()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX67()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX68()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX69()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX70()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX71()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX72()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX73()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX74()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX75()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX76()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX77()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX78()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX79()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX80()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX81()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX82()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX83()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX84()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX85()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX86()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX87()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX88()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX89()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX90()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX91()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX92()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX93()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX94()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX95()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX96()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX97()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX98()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX99()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX100()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX101()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX102()
        sqlstr &= Queries.SqlQueryText.Insert_SSSSTAX103()

        Try

            ' Starts at 1 to match the one-based layout checked above, so element 0 is skipped.
            For i = 1 To UBound(wdata)

                ' Clearing is needed because the same command is reused for each row. Without it,
                ' the previous row's parameters would remain and every name would be added again.
                _command.Parameters.Clear()

                ' The row's ID comes from its array index, not from a field of the record, so
                ' reordering wdata changes the stored IDs. The parameter is declared Int16, whose
                ' largest value is 32767.
                _command.Parameters.Add(Queries.SqlQueryText.Assign_ID(), System.Data.DbType.Int16).Value = i

                _command.Parameters.Add(Queries.SqlQueryText.Parameter_Fugo(), System.Data.DbType.String).Value = wdata(i).Fugo

                _command.Parameters.Add(Queries.SqlQueryText.Parameter_SYU(), System.Data.DbType.String).Value = wdata(i).SYU
                ' Parameter names and record fields don't always match: SSTAATU takes ATU and
                ' SSTAJYU takes Length3. Renaming either side requires keeping this mapping.
                _command.Parameters.Add(Queries.SqlQueryText.Parameter_SSTAATU(), System.Data.DbType.Double).Value = wdata(i).ATU
                _command.Parameters.Add(Queries.SqlQueryText.Parameter_SSTAJYU(), System.Data.DbType.Double).Value = wdata(i).Length3

                _command.Parameters.Add(Queries.SqlQueryText.ParameterHType(), System.Data.DbType.String).Value = wdata(i).HTyp
                _command.Parameters.Add(Queries.SqlQueryText.ParameterHOKO(), System.Data.DbType.String).Value = wdata(i).HOKO

                ' Each of the twelve TEK groups that follow binds the same three members of a
                ' nested structure: KEI1 and KEI2 as strings and PIT as a Double. They go to
                ' parameters whose names end in 1, 2 and 3.
                _command.Parameters.Add(Queries.SqlQueryText.ParameterMEUTEK1(), System.Data.DbType.String).Value = wdata(i).MEUTEK.KEI1
                _command.Parameters.Add(Queries.SqlQueryText.ParameterMEUTEK2(), System.Data.DbType.String).Value = wdata(i).MEUTEK.KEI2
                _command.Parameters.Add(Queries.SqlQueryText.ParameterMEUTEK3(), System.Data.DbType.Double).Value = wdata(i).MEUTEK.PIT

                _command.Parameters.Add(Queries.SqlQueryText.ParameterMEDTEK1(), System.Data.DbType.String).Value = wdata(i).MEDTEK.KEI1
                _command.Parameters.Add(Queries.SqlQueryText.ParameterMEDTEK2(), System.Data.DbType.String).Value = wdata(i).MEDTEK.KEI2
                _command.Parameters.Add(Queries.SqlQueryText.ParameterMEDTEK3(), System.Data.DbType.Double).Value = wdata(i).MEDTEK.PIT

                _command.Parameters.Add(Queries.SqlQueryText.ParameterMCUTEK1(), System.Data.DbType.String).Value = wdata(i).MCUTEK.KEI1
                _command.Parameters.Add(Queries.SqlQueryText.ParameterMCUTEK2(), System.Data.DbType.String).Value = wdata(i).MCUTEK.KEI2
                _command.Parameters.Add(Queries.SqlQueryText.ParameterMCUTEK3(), System.Data.DbType.Double).Value = wdata(i).MCUTEK.PIT

                _command.Parameters.Add(Queries.SqlQueryText.ParameterMCDTEK1(), System.Data.DbType.String).Value = wdata(i).MCDTEK.KEI1
                _command.Parameters.Add(Queries.SqlQueryText.ParameterMCDTEK2(), System.Data.DbType.String).Value = wdata(i).MCDTEK.KEI2
                _command.Parameters.Add(Queries.SqlQueryText.ParameterMCDTEK3(), System.Data.DbType.Double).Value = wdata(i).MCDTEK.PIT

                _command.Parameters.Add(Queries.SqlQueryText.ParameterMAXUTEK1(), System.Data.DbType.String).Value = wdata(i).MAXUTEK.KEI1
                _command.Parameters.Add(Queries.SqlQueryText.ParameterMAXUTEK2(), System.Data.DbType.String).Value = wdata(i).MAXUTEK.KEI2
                _command.Parameters.Add(Queries.SqlQueryText.ParameterMAXUTEK3(), System.Data.DbType.Double).Value = wdata(i).MAXUTEK.PIT

                _command.Parameters.Add(Queries.SqlQueryText.ParameterMAXDTEK1(), System.Data.DbType.String).Value = wdata(i).MAXDTEK.KEI1
                _command.Parameters.Add(Queries.SqlQueryText.ParameterMAXDTEK2(), System.Data.DbType.String).Value = wdata(i).MAXDTEK.KEI2
                _command.Parameters.Add(Queries.SqlQueryText.ParameterMAXDTEK3(), System.Data.DbType.Double).Value = wdata(i).MAXDTEK.PIT

                _command.Parameters.Add(Queries.SqlQueryText.ParameterSEUTEK1(), System.Data.DbType.String).Value = wdata(i).SEUTEK.KEI1
                _command.Parameters.Add(Queries.SqlQueryText.ParameterSEUTEK2(), System.Data.DbType.String).Value = wdata(i).SEUTEK.KEI2
                _command.Parameters.Add(Queries.SqlQueryText.ParameterSEUTEK3(), System.Data.DbType.Double).Value = wdata(i).SEUTEK.PIT

                _command.Parameters.Add(Queries.SqlQueryText.ParameterSEDTEK1(), System.Data.DbType.String).Value = wdata(i).SEDTEK.KEI1
                _command.Parameters.Add(Queries.SqlQueryText.ParameterSEDTEK2(), System.Data.DbType.String).Value = wdata(i).SEDTEK.KEI2
                _command.Parameters.Add(Queries.SqlQueryText.ParameterSEDTEK3(), System.Data.DbType.Double).Value = wdata(i).SEDTEK.PIT

                _command.Parameters.Add(Queries.SqlQueryText.ParameterSCUTEK1(), System.Data.DbType.String).Value = wdata(i).SCUTEK.KEI1
                _command.Parameters.Add(Queries.SqlQueryText.ParameterSCUTEK2(), System.Data.DbType.String).Value = wdata(i).SCUTEK.KEI2
                _command.Parameters.Add(Queries.SqlQueryText.ParameterSCUTEK3(), System.Data.DbType.Double).Value = wdata(i).SCUTEK.PIT

                _command.Parameters.Add(Queries.SqlQueryText.ParameterSCDTEK1(), System.Data.DbType.String).Value = wdata(i).SCDTEK.KEI1
                _command.Parameters.Add(Queries.SqlQueryText.ParameterSCDTEK2(), System.Data.DbType.String).Value = wdata(i).SCDTEK.KEI2
                _command.Parameters.Add(Queries.SqlQueryText.ParameterSCDTEK3(), System.Data.DbType.Double).Value = wdata(i).SCDTEK.PIT

                _command.Parameters.Add(Queries.SqlQueryText.ParameterSAYUTEK1(), System.Data.DbType.String).Value = wdata(i).SAYUTEK.KEI1
                _command.Parameters.Add(Queries.SqlQueryText.ParameterSAYUTEK2(), System.Data.DbType.String).Value = wdata(i).SAYUTEK.KEI2
                _command.Parameters.Add(Queries.SqlQueryText.ParameterSAYUTEK3(), System.Data.DbType.Double).Value = wdata(i).SAYUTEK.PIT

                _command.Parameters.Add(Queries.SqlQueryText.ParameterSAYDTEK1(), System.Data.DbType.String).Value = wdata(i).SAYDTEK.KEI1
                _command.Parameters.Add(Queries.SqlQueryText.ParameterSAYDTEK2(), System.Data.DbType.String).Value = wdata(i).SAYDTEK.KEI2
                _command.Parameters.Add(Queries.SqlQueryText.ParameterSAYDTEK3(), System.Data.DbType.Double).Value = wdata(i).SAYDTEK.PIT

                ' The ATU and LNG values of HN1 and HN2 are bound as doubles.
                _command.Parameters.Add(Queries.SqlQueryText.ParameterHN1ATU(), System.Data.DbType.Double).Value = wdata(i).HN1ATU
                _command.Parameters.Add(Queries.SqlQueryText.ParameterHN1LNG(), System.Data.DbType.Double).Value = wdata(i).HN1LNG
                _command.Parameters.Add(Queries.SqlQueryText.ParameterHN2ATU(), System.Data.DbType.Double).Value = wdata(i).HN2ATU
                _command.Parameters.Add(Queries.SqlQueryText.ParameterHN2LNG(), System.Data.DbType.Double).Value = wdata(i).HN2LNG

                ' ActiveFlag is sent as Int16, as is DeckWay below, while DeckDepth and DeckPit go
                ' as doubles.
                _command.Parameters.Add(Queries.SqlQueryText.ParameterActiveFlag(), System.Data.DbType.Int16).Value = wdata(i).ActiveFlag

                _command.Parameters.Add(Queries.SqlQueryText.ParaDeckDepth(), System.Data.DbType.Double).Value = wdata(i).DeckDepth
                _command.Parameters.Add(Queries.SqlQueryText.ParaDeckPit(), System.Data.DbType.Double).Value = wdata(i).DeckPit
                _command.Parameters.Add(Queries.SqlQueryText.ParaDeckWay(), System.Data.DbType.Int16).Value = wdata(i).DeckWay

                ' The same text is assigned on every pass; only the parameter values differ
                ' between rows.
                _command.CommandText = sqlstr

                ' enc is set for each row. A row with zero changes ends the loop, so its code
                ' is kept. A negative count passes through unchanged.
                enc = _command.ExecuteNonQuery()
                ' Some traces of the result: counts 1, 1, 1 leave enc at 0, and counts 1, 0 stop
                ' at the second row with 10000. Counts 1, -1 end the loop with enc at -1. Counts
                ' -1, 1 end with 0, because the later row overwrites the earlier result.
                If enc > 0 Then
                    enc = 0
                ElseIf enc = 0 Then
                    ' 10000 is also the code used for a general exception below, so the value
                    ' alone does not tell a caller which of the two cases happened.
                    enc = 10000
                    Exit For
                End If

            Next

        Catch ex As System.Data.SQLite.SQLiteException
            ' A SQLite error stores the provider's ErrorCode as the result. Unlike the general
            ' case, this branch does not update _lastErrorMessage. The exception also ends the
            ' loop, so later rows are not written, and rows already executed are not undone here.
            enc = ex.ErrorCode

        Catch ex As Exception
            ' Any other exception keeps its message in _lastErrorMessage for the caller and
            ' reports 10000.
            _lastErrorMessage = ex.Message
            enc = 10000
        End Try

        ' This method only clears _succeeded and never sets it to True, so one failed write leaves
        ' it False here.
        If enc <> 0 Then _succeeded = False

        ' Close comes after the Try, so it runs for every outcome of the loop, including caught
        ' exceptions.
        If AutoAccess Then Close()

        ' Follow-up work runs only on a zero result, and after the connection has been closed when
        ' AutoAccess is set.
        If enc = 0 Then
            UpdateJobInfo()
            ' The flag picks an inverted argument: when StaChangePolyCalc1 is True the call gets
            ' False, and otherwise it gets True.
            If BasicTool.DevelopmentFlag.StaChangePolyCalc1 Then
                WritePolygonAndDetailArrays(False)
            Else
                WritePolygonAndDetailArrays(True)
            End If

        End If

        ' Returns 0, 10000, the SQLite error code, or a negative count from the last executed row.
        Return enc

    End Function
End Class
