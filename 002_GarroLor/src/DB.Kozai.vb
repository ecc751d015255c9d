' Reads and writes two SQLite-backed tables for the DB class, using the shared _command object and
' SQL text taken from SqlQueryText. ReadKOZAI fills a 1-based KOZAIxStructure array from the table
' named by SqlQueryText.ψР(). It falls back to the array from DefaultDataSet.jxr() when there are
' no rows or the read fails. Under BasicTool.DevelopmentFlag.TblKozaiFlag it merges version-0 rows
' with those defaults and saves the result through WriteKOZAI. CreateTables6 runs a statement
' assembled from fragments against the same table, and WriteDEFKEY stores each sub-record of a
' DEFKEYxStructure with one reused parameterised statement. Each public method opens and closes
' the connection itself only when AutoAccess is set, and signals failure through a nonzero code
' and _succeeded.
Option Strict Off
Option Explicit On

Imports SCLib4
Imports System.Data.SQLite
Imports GarroLor.FileFormat
Imports GarroLor.Queries

Partial Public Class DB
    '----------------------------------------------------------------------------
    '   SQLite アクセス用
    '----------------------------------------------------------------------------

#Region "モジュール変数      "
#End Region

#Region "KOZAIx用"
    ''' <summary>
    ''' Counts the rows first to size the result array, then copies each row's non-NULL columns into
    ''' it by column name. On success it returns 0 and may save the merged records back to the
    ''' table. When there are no rows or the read fails, rdata becomes the default array and the
    ''' return is still 0.
    ''' </summary>
    Public Function ReadKOZAI(ByRef rdata() As KOZAIxStructure) As Integer
        Dim Ec As Integer = 0
        Dim Sql As String

        Dim i As Integer = 0
        Dim j As Integer

        ' This 58-element array is replaced on the next assignment, so only the array returned by
        ' DefaultDataSet.jxr() is ever used as the default set.
        Dim JJ() As KOZAIxStructure = New KOZAIxStructure(58) {}

        Dim dbR As SQLiteDataReader = Nothing
        Dim status As Boolean = False

        If AutoAccess Then Open()

        JJ = DefaultDataSet.jxr()
        ' Uses the same table name that CreateTables6 works on. A count below 1 means there is
        ' nothing to read, so the defaults are returned without running the select.
        j = GetRecordNumber(SqlQueryText.ψР(), "")
        If j < 1 Then       ' レコード無し
            If AutoAccess Then Close()

            ' Assigning an array in VB makes rdata refer to the array held by JJ, so the
            ' allocation made by this ReDim is discarded.
            ReDim rdata(UBound(JJ))
            rdata = JJ
            Return 0
        Else
            ' Slot 0 is left empty. Slots 1 to j each get a fresh instance, so columns that are
            ' NULL keep that instance's initial values.
            ReDim rdata(j)
            For i = 1 To j
                rdata(i) = New KOZAIxStructure
            Next
        End If

        Sql = SqlQueryText.ψУ()
        Try
            _command.CommandText = Sql

            dbR = _command.ExecuteReader()

            ' From here on, j is the slot that the current row is written into rather than the row
            ' count.
            j = 1
            Do
                dbR.Read()

                ' This is the only exit from the Do loop. Any exception raised while reading a row
                ' leaves the loop through the Catch blocks instead.
                If dbR.HasRows = False Then Exit Do

                For i = 0 To dbR.FieldCount - 1
                    If dbR.IsDBNull(i) = False Then
                        Dim FN As String = dbR.GetName(i)
                        ' Columns are matched by name, so their order in the result set does not
                        ' matter. Any column whose name is not listed here is ignored.
                        Select Case FN
                            Case SqlQueryText.ΡΦ()
                                rdata(j).MM = dbR.Item(SqlQueryText.ΡΦ())
                            Case SqlQueryText.fux()
                                rdata(j).Kozai = dbR.Item(SqlQueryText.fux())
                            Case SqlQueryText.ΣΦ()
                                rdata(j).Suffix = dbR.Item(SqlQueryText.ΣΦ())
                            Case SqlQueryText.ΣΧ()
                                rdata(j).UnChange = dbR.Item(SqlQueryText.ΣΧ())
                            Case SqlQueryText.ΣΚ()
                                rdata(j).Koshu = dbR.Item(SqlQueryText.ΣΚ())
                            Case SqlQueryText.ΣΜ()
                                rdata(j).SigmaU = dbR.Item(SqlQueryText.ΣΜ())
                            Case SqlQueryText.ΣΞ()
                                rdata(j).ft1 = dbR.Item(SqlQueryText.ΣΞ())
                            Case SqlQueryText.ΣΟ()
                                rdata(j).ft2 = dbR.Item(SqlQueryText.ΣΟ())
                            Case SqlQueryText.ΣΠ()
                                rdata(j).ft3 = dbR.Item(SqlQueryText.ΣΠ())
                            Case SqlQueryText.ΣΡ()
                                rdata(j).alfaM = dbR.Item(SqlQueryText.ΣΡ())
                            Case SqlQueryText.ΣΣ()
                                rdata(j).alfaQ = dbR.Item(SqlQueryText.ΣΣ())
                            Case SqlQueryText.ΣΤ()
                                rdata(j).DataVersion = dbR.Item(SqlQueryText.ΣΤ())
                        End Select
                    End If
                Next
                j += 1
            Loop
            ' j starts at 1 and is raised after every pass, so a value below 2 means no row was
            ' copied. That case is treated as a failure with code 10000.
            If j < 2 Then       ' レコードが無い
                Ec = 10000
            Else
                If BasicTool.DevelopmentFlag.TblKozaiFlag Then        ' 新へ移行
                    ' Only the first record's DataVersion decides whether the whole array is
                    ' merged with the defaults. status records that the merged result must be
                    ' written back.
                    If rdata(1).DataVersion = 0 Then
                        status = True
                        ' k(i) marks stored record i as matched to a default, and l(j) marks
                        ' default j as already used. Index 0 of both arrays is never used.
                        Dim k(), l() As Integer
                        Dim m As Integer
                        m = UBound(rdata)
                        ReDim k(m), l(UBound(JJ))
                        For i = 1 To UBound(rdata)
                            k(i) = 0
                        Next
                        For i = 1 To UBound(JJ)
                            l(i) = 0
                        Next

                        ' Each stored record takes the first unused default with the same key.
                        ' Because of the jump to Lp1, a used default is skipped, so each default
                        ' can be matched at most once.
                        For i = 1 To UBound(rdata)
                            k(i) = 0
                            For j = 1 To UBound(JJ)
                                If l(j) = 1 Then GoTo Lp1
                                ' The key is Kozai and Suffix joined with no separator. For
                                ' example, Kozai "AB" with Suffix "C" compares equal to Kozai "A"
                                ' with Suffix "BC".
                                If rdata(i).Kozai & rdata(i).Suffix = JJ(j).Kozai & JJ(j).Suffix Then
                                    ' The matched record is replaced wholesale by a copy of the
                                    ' default. Only its position is kept, by setting MM to its
                                    ' index, and every value read from the table is dropped.
                                    rdata(i) = JJ(j).Clone
                                    rdata(i).MM = i
                                    k(i) = 1
                                    l(j) = 1
                                    Exit For
                                End If
Lp1:
                            Next
                        Next

                        ' Stored records with no matching default keep their table values. They
                        ' are flagged UnChange, moved to DataVersion 1 and renumbered by position.
                        For i = 1 To UBound(rdata)
                            If k(i) = 0 Then
                                rdata(i).UnChange = True
                                rdata(i).DataVersion = 1
                                rdata(i).MM = i
                            End If
                        Next

                        ' Defaults that were never matched are appended after the stored records.
                        ' For example, with 3 stored rows and 5 defaults of which 2 matched, m
                        ' grows from 3 to 6 and the appended records get MM values 4, 5 and 6.
                        For j = 1 To UBound(JJ)
                            If l(j) = 0 Then
                                m += 1
                                ReDim Preserve rdata(m)
                                rdata(m) = JJ(j).Clone
                                rdata(m).MM = m
                            End If
                        Next
                    End If
                End If
            End If

            dbR.Close()

        Catch ex As SQLiteException
            Ec = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            Ec = 10000
        Finally
            ' Closes the reader when an exception skipped the Close call inside the Try, so the
            ' connection can be closed below.
            If dbR IsNot Nothing AndAlso Not dbR.IsClosed Then dbR.Close()
        End Try

        ' _lastErrorMessage is set only for non-SQLite exceptions. For an SQLiteException only the
        ' code is kept, and it is then discarded by the fallback below.
        If Ec <> 0 Then _succeeded = False      ' DB開放中

        If AutoAccess Then Close()      ' DBを閉じる

        ' Every failure, including the no-rows code 10000, ends here with the default array and a
        ' return value of 0. Callers can tell this apart from a successful read only through
        ' _succeeded.
        If Ec <> 0 Then
            ReDim rdata(58)
            rdata = JJ
            Return 0
        Else
            ' The merged array is saved only after a successful read that went through the merge.
            ' This happens after the connection was closed for AutoAccess.
            If Ec = 0 And status Then
                WriteKOZAI(rdata)
            End If
            Return Ec
        End If
    End Function

    ''' <summary>
    ''' Builds one command from SqlQueryText fragments, with nine extra fragments under TblKozaiFlag
    ''' or one other fragment without it, and runs it as a single non-query. Returns False only when
    ''' an exception escapes the outer Try.
    ''' </summary>
    Private Function CreateTables6() As Boolean
        Dim Sql As String
        Dim Ret As Boolean
        Dim TableName As String = SqlQueryText.ψР()

        Ret = True
        Sql = SqlQueryText.ψС()
        Sql &= SqlQueryText.ψТ()
        Sql &= SqlQueryText.ΣΎ()
        Sql &= SqlQueryText.ΣΏ()
        If BasicTool.DevelopmentFlag.TblKozaiFlag Then
            Sql &= SqlQueryText.Σΐ()
            Sql &= SqlQueryText.ΣΑ()
            Sql &= SqlQueryText.ΣΒ()
            Sql &= SqlQueryText.ΣΓ()
            Sql &= SqlQueryText.ΣΔ()
            Sql &= SqlQueryText.ΣΕ()
            Sql &= SqlQueryText.ΣΖ()
            Sql &= SqlQueryText.ΣΗ()
            Sql &= SqlQueryText.ΣΘ()
        Else
            Sql &= SqlQueryText.ΣΙ()
        End If

        Try
            _command.CommandText = Sql
            ' A zero or positive count ends the method with True and nothing else done. Only a
            ' negative count leads to the column updates and the delete below.
            If _command.ExecuteNonQuery() < 0 Then
                If BasicTool.DevelopmentFlag.TblKozaiFlag Then
                    ' The eight columns passed here are the ones ReadKOZAI copies into Koshu,
                    ' SigmaU, ft1, ft2, ft3, alfaM, alfaQ and DataVersion. Six of them get the
                    ' same value argument, ΒΌ.
                    Try
                        ' The inner Try swallows any failure in these updates, so a failed update
                        ' stops the remaining ones but DeleteFrom below still runs.
                        UpdateFieldWhere(TableName, SqlQueryText.ΣΚ(), SqlQueryText.ΣΛ())
                        UpdateFieldWhere(TableName, SqlQueryText.ΣΜ(), SqlQueryText.ΒΌ())
                        UpdateFieldWhere(TableName, SqlQueryText.ΣΞ(), SqlQueryText.ΒΌ())
                        UpdateFieldWhere(TableName, SqlQueryText.ΣΟ(), SqlQueryText.ΒΌ())
                        UpdateFieldWhere(TableName, SqlQueryText.ΣΠ(), SqlQueryText.ΒΌ())
                        UpdateFieldWhere(TableName, SqlQueryText.ΣΡ(), SqlQueryText.ΒΌ())
                        UpdateFieldWhere(TableName, SqlQueryText.ΣΣ(), SqlQueryText.ΒΌ())
                        UpdateFieldWhere(TableName, SqlQueryText.ΣΤ(), SqlQueryText.Γϊ())
                    Catch ex As Exception
                    End Try
                End If
                ' Runs whether or not TblKozaiFlag is set. The table it empties is the one
                ' ReadKOZAI counts, so the next read returns the defaults.
                DeleteFrom(SqlQueryText.ψР())
            End If
        Catch ex As Exception
            ' Covers failures of the main command and of DeleteFrom. Failures in the column
            ' updates never reach here because the inner Try catches them.
            Ret = False
        End Try

        Return Ret
    End Function

#End Region

#Region "DEFKEYx用"
    ''' <summary>
    ''' Writes each sub-record of wdata as one execution of the same statement. Each execution pairs
    ''' a category value taken from SqlQueryText with that sub-record's BuzaiKey and Comment. There
    ''' are 25 executions in a fixed order, from FFF to JBB. Returns 0 when all succeed, otherwise
    ''' the code of the first failure.
    ''' </summary>
    Public Function WriteDEFKEY(ByVal wdata As DEFKEYxStructure) As Integer
        Dim Ec As Integer = 0
        Dim Sql As String

        If AutoAccess Then Open()

        ' Runs after the connection is opened and before the Nothing check, so it also runs when
        ' wdata is Nothing.
        ExecuteStatement()

        ' A missing argument is not an error. The method closes the connection it opened and
        ' returns 0 without calling UpdateJobInfo.
        If wdata Is Nothing Then
            If AutoAccess Then Close()
            Return Ec
        End If

        ' The statement text is built once and reused for every category. Only the three parameter
        ' values change between executions.
        Sql = SqlQueryText.ψП()
        Sql &= SqlQueryText.ΡН()
        Sql &= SqlQueryText.ΡО()
        Sql &= SqlQueryText.Οφ()
        Sql &= SqlQueryText.cti()
        Sql &= SqlQueryText.ΡП()
        Sql &= SqlQueryText.ΡР()
        Sql &= SqlQueryText.Οϋ()

        Try
            ' The parameters are cleared before each execution so the three named parameters are
            ' added fresh each time rather than accumulating on the shared _command.
            _command.Parameters.Clear()
            ' The first parameter holds a fixed category value, so each sub-record is stored under
            ' its own category.
            _command.Parameters.Add(SqlQueryText.ΡС(), DbType.String).Value = SqlQueryText.ale()
            _command.Parameters.Add(SqlQueryText.ΡТ(), DbType.String).Value = wdata.FFF.BuzaiKey
            _command.Parameters.Add(SqlQueryText.ΐќ(), DbType.String).Value = wdata.FFF.Comment
            _command.CommandText = Sql
            ' Each later category's statement runs only while Ec is 0, so the value returned is
            ' that of the first statement that failed. A failure or an exception stops the
            ' sequence, and later categories are not written.
            Ec = _command.ExecuteNonQuery()
            ' Maps the affected-row count to a status code. For example, a count of 1 becomes 0
            ' and the next category runs. A count of 0 becomes 10000. A negative count, such as
            ' -1, is kept as it is and returned as the failure code.
            If Ec > 0 Then
                Ec = 0
            ElseIf Ec = 0 Then
                Ec = 10000
            End If

            ' This same check-and-stop step comes before every later category, so a category runs
            ' only after every earlier one reported at least one affected row.
            If Ec <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(SqlQueryText.ΡС(), DbType.String).Value = SqlQueryText.alg()
            _command.Parameters.Add(SqlQueryText.ΡТ(), DbType.String).Value = wdata.FCC.BuzaiKey
            _command.Parameters.Add(SqlQueryText.ΐќ(), DbType.String).Value = wdata.FCC.Comment
            _command.CommandText = Sql
            Ec = _command.ExecuteNonQuery()
            If Ec > 0 Then
                Ec = 0
            ElseIf Ec = 0 Then
                Ec = 10000
            End If

            If Ec <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(SqlQueryText.ΡС(), DbType.String).Value = SqlQueryText.ali()
            _command.Parameters.Add(SqlQueryText.ΡТ(), DbType.String).Value = wdata.NNN.BuzaiKey
            _command.Parameters.Add(SqlQueryText.ΐќ(), DbType.String).Value = wdata.NNN.Comment
            _command.CommandText = Sql
            Ec = _command.ExecuteNonQuery()
            If Ec > 0 Then
                Ec = 0
            ElseIf Ec = 0 Then
                Ec = 10000
            End If

            If Ec <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(SqlQueryText.ΡС(), DbType.String).Value = SqlQueryText.alj()
            _command.Parameters.Add(SqlQueryText.ΡТ(), DbType.String).Value = wdata.CCC.BuzaiKey
            _command.Parameters.Add(SqlQueryText.ΐќ(), DbType.String).Value = wdata.CCC.Comment
            _command.CommandText = Sql
            Ec = _command.ExecuteNonQuery()
            If Ec > 0 Then
                Ec = 0
            ElseIf Ec = 0 Then
                Ec = 10000
            End If

            If Ec <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(SqlQueryText.ΡС(), DbType.String).Value = SqlQueryText.all()
            _command.Parameters.Add(SqlQueryText.ΡТ(), DbType.String).Value = wdata.PPP.BuzaiKey
            _command.Parameters.Add(SqlQueryText.ΐќ(), DbType.String).Value = wdata.PPP.Comment
            _command.CommandText = Sql
            Ec = _command.ExecuteNonQuery()
            If Ec > 0 Then
                Ec = 0
            ElseIf Ec = 0 Then
                Ec = 10000
            End If

            If Ec <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(SqlQueryText.ΡС(), DbType.String).Value = SqlQueryText.aln()
            _command.Parameters.Add(SqlQueryText.ΡТ(), DbType.String).Value = wdata.FGG.BuzaiKey
            _command.Parameters.Add(SqlQueryText.ΐќ(), DbType.String).Value = wdata.FGG.Comment
            _command.CommandText = Sql
            Ec = _command.ExecuteNonQuery()
            If Ec > 0 Then
                Ec = 0
            ElseIf Ec = 0 Then
                Ec = 10000
            End If

            If Ec <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(SqlQueryText.ΡС(), DbType.String).Value = SqlQueryText.alp()
            _command.Parameters.Add(SqlQueryText.ΡТ(), DbType.String).Value = wdata.CFG.BuzaiKey
            _command.Parameters.Add(SqlQueryText.ΐќ(), DbType.String).Value = wdata.CFG.Comment
            _command.CommandText = Sql
            Ec = _command.ExecuteNonQuery()
            If Ec > 0 Then
                Ec = 0
            ElseIf Ec = 0 Then
                Ec = 10000
            End If

            If Ec <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(SqlQueryText.ΡС(), DbType.String).Value = SqlQueryText.alq()
            _command.Parameters.Add(SqlQueryText.ΡТ(), DbType.String).Value = wdata.GGG.BuzaiKey
            _command.Parameters.Add(SqlQueryText.ΐќ(), DbType.String).Value = wdata.GGG.Comment
            _command.CommandText = Sql
            Ec = _command.ExecuteNonQuery()
            If Ec > 0 Then
                Ec = 0
            ElseIf Ec = 0 Then
                Ec = 10000
            End If

            If Ec <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(SqlQueryText.ΡС(), DbType.String).Value = SqlQueryText.als()
            _command.Parameters.Add(SqlQueryText.ΡТ(), DbType.String).Value = wdata.CGG.BuzaiKey
            _command.Parameters.Add(SqlQueryText.ΐќ(), DbType.String).Value = wdata.CGG.Comment
            _command.CommandText = Sql
            Ec = _command.ExecuteNonQuery()
            If Ec > 0 Then
                Ec = 0
            ElseIf Ec = 0 Then
                Ec = 10000
            End If

            If Ec <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(SqlQueryText.ΡС(), DbType.String).Value = SqlQueryText.alu()
            _command.Parameters.Add(SqlQueryText.ΡТ(), DbType.String).Value = wdata.FBB.BuzaiKey
            _command.Parameters.Add(SqlQueryText.ΐќ(), DbType.String).Value = wdata.FBB.Comment
            _command.CommandText = Sql
            Ec = _command.ExecuteNonQuery()
            If Ec > 0 Then
                Ec = 0
            ElseIf Ec = 0 Then
                Ec = 10000
            End If

            If Ec <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(SqlQueryText.ΡС(), DbType.String).Value = SqlQueryText.alw()
            _command.Parameters.Add(SqlQueryText.ΡТ(), DbType.String).Value = wdata.CFB.BuzaiKey
            _command.Parameters.Add(SqlQueryText.ΐќ(), DbType.String).Value = wdata.CFB.Comment
            _command.CommandText = Sql
            Ec = _command.ExecuteNonQuery()
            If Ec > 0 Then
                Ec = 0
            ElseIf Ec = 0 Then
                Ec = 10000
            End If

            If Ec <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(SqlQueryText.ΡС(), DbType.String).Value = SqlQueryText.aly()
            _command.Parameters.Add(SqlQueryText.ΡТ(), DbType.String).Value = wdata.BBB.BuzaiKey
            _command.Parameters.Add(SqlQueryText.ΐќ(), DbType.String).Value = wdata.BBB.Comment
            _command.CommandText = Sql
            Ec = _command.ExecuteNonQuery()
            If Ec > 0 Then
                Ec = 0
            ElseIf Ec = 0 Then
                Ec = 10000
            End If

            If Ec <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(SqlQueryText.ΡС(), DbType.String).Value = SqlQueryText.jyv()
            _command.Parameters.Add(SqlQueryText.ΡТ(), DbType.String).Value = wdata.CBB.BuzaiKey
            _command.Parameters.Add(SqlQueryText.ΐќ(), DbType.String).Value = wdata.CBB.Comment
            _command.CommandText = Sql
            Ec = _command.ExecuteNonQuery()
            If Ec > 0 Then
                Ec = 0
            ElseIf Ec = 0 Then
                Ec = 10000
            End If

            If Ec <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(SqlQueryText.ΡС(), DbType.String).Value = SqlQueryText.amb()
            _command.Parameters.Add(SqlQueryText.ΡТ(), DbType.String).Value = wdata.WWW.BuzaiKey
            _command.Parameters.Add(SqlQueryText.ΐќ(), DbType.String).Value = wdata.WWW.Comment
            _command.CommandText = Sql
            Ec = _command.ExecuteNonQuery()
            If Ec > 0 Then
                Ec = 0
            ElseIf Ec = 0 Then
                Ec = 10000
            End If

            If Ec <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(SqlQueryText.ΡС(), DbType.String).Value = SqlQueryText.amd()
            _command.Parameters.Add(SqlQueryText.ΡТ(), DbType.String).Value = wdata.BWW.BuzaiKey
            _command.Parameters.Add(SqlQueryText.ΐќ(), DbType.String).Value = wdata.BWW.Comment
            _command.CommandText = Sql
            Ec = _command.ExecuteNonQuery()
            If Ec > 0 Then
                Ec = 0
            ElseIf Ec = 0 Then
                Ec = 10000
            End If

            If Ec <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(SqlQueryText.ΡС(), DbType.String).Value = SqlQueryText.amf()
            _command.Parameters.Add(SqlQueryText.ΡТ(), DbType.String).Value = wdata.KKK.BuzaiKey
            _command.Parameters.Add(SqlQueryText.ΐќ(), DbType.String).Value = wdata.KKK.Comment
            _command.CommandText = Sql
            Ec = _command.ExecuteNonQuery()
            If Ec > 0 Then
                Ec = 0
            ElseIf Ec = 0 Then
                Ec = 10000
            End If

            If Ec <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(SqlQueryText.ΡС(), DbType.String).Value = SqlQueryText.amh()
            _command.Parameters.Add(SqlQueryText.ΡТ(), DbType.String).Value = wdata.BRAC.BuzaiKey
            _command.Parameters.Add(SqlQueryText.ΐќ(), DbType.String).Value = wdata.BRAC.Comment
            _command.CommandText = Sql
            Ec = _command.ExecuteNonQuery()
            If Ec > 0 Then
                Ec = 0
            ElseIf Ec = 0 Then
                Ec = 10000
            End If

            If Ec <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(SqlQueryText.ΡС(), DbType.String).Value = SqlQueryText.amj()
            _command.Parameters.Add(SqlQueryText.ΡТ(), DbType.String).Value = wdata.SSS.BuzaiKey
            _command.Parameters.Add(SqlQueryText.ΐќ(), DbType.String).Value = wdata.SSS.Comment
            _command.CommandText = Sql
            Ec = _command.ExecuteNonQuery()
            If Ec > 0 Then
                Ec = 0
            ElseIf Ec = 0 Then
                Ec = 10000
            End If

            If Ec <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(SqlQueryText.ΡС(), DbType.String).Value = SqlQueryText.aml()
            ' Written through the same statement as the other categories. The only differences are
            ' its category value and the VOID sub-record's key and comment.
            _command.Parameters.Add(SqlQueryText.ΡТ(), DbType.String).Value = wdata.VOID.BuzaiKey
            _command.Parameters.Add(SqlQueryText.ΐќ(), DbType.String).Value = wdata.VOID.Comment
            _command.CommandText = Sql
            Ec = _command.ExecuteNonQuery()
            If Ec > 0 Then
                Ec = 0
            ElseIf Ec = 0 Then
                Ec = 10000
            End If

            If Ec <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(SqlQueryText.ΡС(), DbType.String).Value = SqlQueryText.amm()
            _command.Parameters.Add(SqlQueryText.ΡТ(), DbType.String).Value = wdata.YUKAG.BuzaiKey
            _command.Parameters.Add(SqlQueryText.ΐќ(), DbType.String).Value = wdata.YUKAG.Comment
            _command.CommandText = Sql
            Ec = _command.ExecuteNonQuery()
            If Ec > 0 Then
                Ec = 0
            ElseIf Ec = 0 Then
                Ec = 10000
            End If

            If Ec <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(SqlQueryText.ΡС(), DbType.String).Value = SqlQueryText.amo()
            _command.Parameters.Add(SqlQueryText.ΡТ(), DbType.String).Value = wdata.KABEG.BuzaiKey
            _command.Parameters.Add(SqlQueryText.ΐќ(), DbType.String).Value = wdata.KABEG.Comment
            _command.CommandText = Sql
            Ec = _command.ExecuteNonQuery()
            If Ec > 0 Then
                Ec = 0
            ElseIf Ec = 0 Then
                Ec = 10000
            End If

            If Ec <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(SqlQueryText.ΡС(), DbType.String).Value = SqlQueryText.amq()
            _command.Parameters.Add(SqlQueryText.ΡТ(), DbType.String).Value = wdata.VBRA.BuzaiKey
            _command.Parameters.Add(SqlQueryText.ΐќ(), DbType.String).Value = wdata.VBRA.Comment
            _command.CommandText = Sql
            Ec = _command.ExecuteNonQuery()
            If Ec > 0 Then
                Ec = 0
            ElseIf Ec = 0 Then
                Ec = 10000
            End If

            If Ec <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(SqlQueryText.ΡС(), DbType.String).Value = SqlQueryText.ams()
            _command.Parameters.Add(SqlQueryText.ΡТ(), DbType.String).Value = wdata.JCC.BuzaiKey
            _command.Parameters.Add(SqlQueryText.ΐќ(), DbType.String).Value = wdata.JCC.Comment
            _command.CommandText = Sql
            Ec = _command.ExecuteNonQuery()
            If Ec > 0 Then
                Ec = 0
            ElseIf Ec = 0 Then
                Ec = 10000
            End If

            If Ec <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(SqlQueryText.ΡС(), DbType.String).Value = SqlQueryText.amu()
            _command.Parameters.Add(SqlQueryText.ΡТ(), DbType.String).Value = wdata.JGG.BuzaiKey
            _command.Parameters.Add(SqlQueryText.ΐќ(), DbType.String).Value = wdata.JGG.Comment
            _command.CommandText = Sql
            Ec = _command.ExecuteNonQuery()
            If Ec > 0 Then
                Ec = 0
            ElseIf Ec = 0 Then
                Ec = 10000
            End If

            If Ec <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(SqlQueryText.ΡС(), DbType.String).Value = SqlQueryText.amw()
            _command.Parameters.Add(SqlQueryText.ΡТ(), DbType.String).Value = wdata.JBB.BuzaiKey
            _command.Parameters.Add(SqlQueryText.ΐќ(), DbType.String).Value = wdata.JBB.Comment
            _command.CommandText = Sql
            Ec = _command.ExecuteNonQuery()
            ' JBB is the last category. A positive count here leaves Ec at 0, and only that leads
            ' to UpdateJobInfo below.
            If Ec > 0 Then
                Ec = 0
            ElseIf Ec = 0 Then
                Ec = 10000
            End If

        Catch ex As SQLiteException
            ' An SQLite failure returns the library's error code instead of 10000. Any other
            ' exception, such as one raised while reading a sub-record's BuzaiKey or Comment,
            ' returns 10000 with its message saved.
            Ec = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            Ec = 10000
        End Try

        ' _succeeded is only ever set to False here, never back to True.
        If Ec <> 0 Then _succeeded = False

        If AutoAccess Then Close()

        ' UpdateJobInfo runs only after every category was written, and it runs after the
        ' connection opened for AutoAccess has been closed.
        If Ec = 0 Then
            UpdateJobInfo()
        End If

        Return Ec
    End Function
#End Region

End Class
