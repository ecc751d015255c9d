' Stores and loads slab records and their per-slab point lists in two SQLite tables through the
' shared _command object. Writing first makes sure both tables exist, then inserts one main row
' per slab and, right after it, that slab's point rows keyed by its GID. Reading sizes 1-based
' arrays from a record count, fills fields by matching column names, and then loads points only
' for slabs whose Corner exceeds 1. Every public and private method reports 0 for success, a
' SQLite error code, or 10000 for any other failure. When AutoAccess is set, the public methods
' open and close the connection themselves.
Option Strict Off
Option Explicit On

Imports System.Math
Imports SCLib4

Partial Public Class DB


    ''' <summary>
    ''' Inserts every slab in the 1-based array wdata, whose element 0 is ignored, together with its
    ''' points. It returns the first nonzero status it meets, but keeps processing the remaining
    ''' slabs after a failure. For example, if slab 1's insert affects no rows, the result becomes
    ''' 10000 and stays 10000 even when later slabs succeed.
    ''' </summary>
    Public Function WriteSLBTHAI(wdata() As FileFormat.SLBTHAIxStructure) As Integer

        Dim i As Integer

        ' The result doubles as the running status: 0 means no failure recorded yet, and only the
        ' first nonzero code is kept.
        WriteSLBTHAI = 0

        ' Open is called before the table checks because EnsureMainTable and EnsurePointTable run
        ' their statements on the same connection.
        If Me.AutoAccess Then Call Open()

        ' Both tables are prepared before the empty-input check, so even a call with no data can
        ' create the tables or clear them.
        Call Me.EnsureMainTable()

        Call Me.EnsurePointTable()

        ' With a Nothing array or only the unused slot 0 there is nothing to insert. The method
        ' returns 0 without calling UpdateJobInfo.
        If wdata Is Nothing OrElse UBound(wdata) < 1 Then
            If Me.AutoAccess Then Call Close()
            Return WriteSLBTHAI
        End If


        Dim sql As String

        ' The insert statement is assembled once from column-name fragments and reused for every
        ' row. Its column list must match, in count and order, the parameters bound inside the
        ' loop.
        sql = Queries.ColumnNames.θє()
        sql = sql & Queries.ColumnNames.θо()
        sql = sql & Queries.ColumnNames.θѕ()
        sql = sql & Queries.ColumnNames.Έτ()
        sql = sql & Queries.ColumnNames.θі()
        sql = sql & Queries.ColumnNames.θї()
        sql = sql & Queries.ColumnNames.θј()
        sql = sql & Queries.ColumnNames.θљ()
        sql = sql & Queries.ColumnNames.θњ()
        sql = sql & Queries.ColumnNames.θћ()
        sql = sql & Queries.ColumnNames.θќ()
        sql = sql & Queries.ColumnNames.θў()
        sql = sql & Queries.ColumnNames.θџ()
        sql = sql & Queries.ColumnNames.θҐ()

        ' The development flag widens the statement with four extra edge-number columns. The same
        ' flag controls which parameters are bound below and how the main table is created, so all
        ' three places must stay in step.
        If BasicTool.DevelopmentFlag.SlabCantiBaseTipEdgeNo Then
            sql = sql & Queries.ColumnNames.Ϋζ()
            sql = sql & Queries.ColumnNames.θґ()
            sql = sql & Queries.ColumnNames.θҒ()
            sql = sql & Queries.ColumnNames.θғ()
            sql = sql & Queries.ColumnNames.θҖ()
        Else
            sql = sql & Queries.ColumnNames.ήέ()
        End If

        sql = sql & Queries.ColumnNames.cti()
        sql = sql & Queries.ColumnNames.θч()
        sql = sql & Queries.ColumnNames.θҗ()
        sql = sql & Queries.ColumnNames.ΈІ()
        sql = sql & Queries.ColumnNames.θҍ()
        sql = sql & Queries.ColumnNames.θқ()
        sql = sql & Queries.ColumnNames.θҜ()
        sql = sql & Queries.ColumnNames.θҿ()
        sql = sql & Queries.ColumnNames.θҢ()
        sql = sql & Queries.ColumnNames.θң()
        sql = sql & Queries.ColumnNames.θҮ()
        sql = sql & Queries.ColumnNames.θү()
        sql = sql & Queries.ColumnNames.θҰ()
        sql = sql & Queries.ColumnNames.θұ()

        ' The flag is tested again at this point because the statement has a second segment that
        ' differs between the two layouts.
        If BasicTool.DevelopmentFlag.SlabCantiBaseTipEdgeNo Then
            sql = sql & Queries.ColumnNames.Ϋψ()
            sql = sql & Queries.ColumnNames.θҲ()
            sql = sql & Queries.ColumnNames.θҳ()
            sql = sql & Queries.ColumnNames.θҏ()
            sql = sql & Queries.ColumnNames.θҟ()
        Else
            sql = sql & Queries.ColumnNames.ήύ()
        End If

        ' A single Try surrounds the whole loop, so an exception stops all remaining slabs and
        ' replaces any status recorded earlier with the exception's code.
        Try
            For i = 1 To UBound(wdata)

                ' _command is shared with WritePoints and the table helpers, so parameters left
                ' over from the previous row or from the point inserts are cleared first.
                _command.Parameters.Clear()

                _command.Parameters.Add(Queries.ColumnNames.θь(), DbType.Int32).Value = wdata(i).GID
                _command.Parameters.Add(Queries.ColumnNames.θҺ(), DbType.Int32).Value = wdata(i).HID
                _command.Parameters.Add(Queries.ColumnNames.ΈЖ(), DbType.String).Value = wdata(i).Fugo
                _command.Parameters.Add(Queries.ColumnNames.θһ(), DbType.Int16).Value = wdata(i).ShuFlag
                _command.Parameters.Add(Queries.ColumnNames.θӘ(), DbType.Int16).Value = wdata(i).Corner

                _command.Parameters.Add(Queries.ColumnNames.θә(), DbType.Double).Value = wdata(i).Fks.UW
                _command.Parameters.Add(Queries.ColumnNames.θӨ(), DbType.Double).Value = wdata(i).Fks.DW

                _command.Parameters.Add(Queries.ColumnNames.θө(), DbType.String).Value = wdata(i).FugoPos.FuseU.Flag
                _command.Parameters.Add(Queries.ColumnNames.jet(), DbType.Double).Value = wdata(i).FugoPos.FuseU.Xpos
                _command.Parameters.Add(Queries.ColumnNames.jeu(), DbType.Double).Value = wdata(i).FugoPos.FuseU.Ypos
                _command.Parameters.Add(Queries.ColumnNames.jev(), DbType.String).Value = wdata(i).FugoPos.FuseD.Flag
                _command.Parameters.Add(Queries.ColumnNames.jew(), DbType.Double).Value = wdata(i).FugoPos.FuseD.Xpos
                _command.Parameters.Add(Queries.ColumnNames.jex(), DbType.Double).Value = wdata(i).FugoPos.FuseD.Ypos

                _command.Parameters.Add(Queries.ColumnNames.ΫЌ(), DbType.String).Value = wdata(i).GUID

                ' These four parameters are bound only when the flag also added their columns to
                ' the statement above.
                If BasicTool.DevelopmentFlag.SlabCantiBaseTipEdgeNo Then
                    _command.Parameters.Add(Queries.ColumnNames.jey(), DbType.Int32).Value = wdata(i).CantiEdgeNo.Base1
                    _command.Parameters.Add(Queries.ColumnNames.jez(), DbType.Int32).Value = wdata(i).CantiEdgeNo.Base2
                    _command.Parameters.Add(Queries.ColumnNames.jfa(), DbType.Int32).Value = wdata(i).CantiEdgeNo.Tip1
                    _command.Parameters.Add(Queries.ColumnNames.jfb(), DbType.Int32).Value = wdata(i).CantiEdgeNo.Tip2
                End If


                ' CommandText is set again for every row because WritePoints replaces it with the
                ' point insert on the previous iteration.
                _command.CommandText = sql
                Dim rc As Integer = _command.ExecuteNonQuery()

                ' ExecuteNonQuery returns the number of affected rows. Any positive count counts
                ' as success, while zero is turned into the generic failure code 10000.
                If rc > 0 Then
                    rc = 0
                Else
                    rc = 10000
                End If
                ' An earlier failure is never overwritten by a later success, so the first failing
                ' slab decides the result.
                If WriteSLBTHAI = 0 Then WriteSLBTHAI = rc

                ' The slab's points are inserted right after its main row, keyed by the same GID.
                ' A point failure is recorded only when nothing has failed before it.
                rc = Me.WritePoints(wdata(i).GID, wdata(i).Point)
                If WriteSLBTHAI = 0 Then WriteSLBTHAI = rc

            Next
        Catch ex As SQLite.SQLiteException
            ' SQLite errors report their own error code instead of 10000. _lastErrorMessage is
            ' left unchanged in this branch.
            WriteSLBTHAI = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            WriteSLBTHAI = 10000
        End Try

        ' _succeeded is only ever set to False here and never back to True, so it records any
        ' failure across calls.
        If WriteSLBTHAI <> 0 Then
            _succeeded = False
        End If

        ' The connection is closed before UpdateJobInfo runs, so the job information is updated
        ' only after a fully successful write.
        If Me.AutoAccess Then Call Close()

        If WriteSLBTHAI = 0 Then
            Call UpdateJobInfo()
        End If

        Return WriteSLBTHAI

    End Function


    ''' <summary>
    ''' Inserts the 1-based point list for one slab. Each point is stored with the slab's gid and
    ''' its array position i as a sequence number; for example, the third point is stored with
    ''' sequence 3. A missing or empty list returns 0.
    ''' </summary>
    Private Function WritePoints(gid As Integer, datas() As FileFormat.SLBTHAIxStructure.SLBPOINTxStructure) As Integer

        Dim i As Integer

        WritePoints = 0

        If datas Is Nothing OrElse UBound(datas) < 1 Then
            Return WritePoints
        End If


        Dim sql As String

        ' The point insert is built from fragments on every call. Its placeholders must line up
        ' with the seven parameters bound in the loop.
        sql = Queries.ColumnNames.θн()
        sql = sql & Queries.ColumnNames.θо()
        sql = sql & Queries.ColumnNames.θп()
        sql = sql & Queries.ColumnNames.θр()
        sql = sql & Queries.ColumnNames.θс()
        sql = sql & Queries.ColumnNames.θт()
        sql = sql & Queries.ColumnNames.θу()
        sql = sql & Queries.ColumnNames.θф()

        sql = sql & Queries.ColumnNames.cti()
        sql = sql & Queries.ColumnNames.θч()

        sql = sql & Queries.ColumnNames.θц()
        sql = sql & Queries.ColumnNames.kef()

        sql = sql & Queries.ColumnNames.θш()
        sql = sql & Queries.ColumnNames.θщ()
        sql = sql & Queries.ColumnNames.θъ()
        sql = sql & Queries.ColumnNames.θы()

        Try
            For i = 1 To UBound(datas)

                _command.Parameters.Clear()

                _command.Parameters.Add(Queries.ColumnNames.θь(), DbType.Int32).Value = gid
                ' The loop index itself is stored as the point's sequence value, typed as Int16,
                ' so positions beyond the Int16 range cannot be bound.
                _command.Parameters.Add(Queries.ColumnNames.θэ(), DbType.Int16).Value = i
                _command.Parameters.Add(Queries.ColumnNames.θю(), DbType.Int32).Value = datas(i).NodeID
                _command.Parameters.Add(Queries.ColumnNames.θя(), DbType.Double).Value = datas(i).Offset.X
                _command.Parameters.Add(Queries.ColumnNames.θё(), DbType.Double).Value = datas(i).Offset.Y
                _command.Parameters.Add(Queries.ColumnNames.θђ(), DbType.Double).Value = datas(i).Offset.Z
                _command.Parameters.Add(Queries.ColumnNames.θѓ(), DbType.Int16).Value = datas(i).AutoFlag

                _command.CommandText = sql
                ' Each row overwrites the status. A positive row count becomes 0 and a zero count
                ' stays 0, so a row that inserts nothing does not turn into a failure here.
                WritePoints = _command.ExecuteNonQuery()

                If WritePoints > 0 Then
                    WritePoints = 0
                End If

            Next
        Catch ex As SQLite.SQLiteException
            ' As in WriteSLBTHAI, one exception ends the loop for all remaining points, and SQLite
            ' errors return their own code.
            WritePoints = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            WritePoints = 10000
        End Try

    End Function


    ''' <summary>
    ''' Loads slab records into rdatas using whereinfo as the full query text, by default every row
    ''' of the table. The array is sized from the total record count of the main table, not from the
    ''' rows that whereinfo returns. If the table is empty, rdatas holds only slot 0 and 0 is
    ''' returned.
    ''' </summary>
    Public Function ReadSLBTHAI(ByRef rdatas() As FileFormat.SLBTHAIxStructure, Optional whereinfo As String = "Select * FROM SLBTHAI") As Integer

        Dim i, j As Integer

        Dim sql As String
        Dim dr As SQLite.SQLiteDataReader = Nothing

        ReadSLBTHAI = 0

        ' rdatas is reset first so that every early return leaves a valid one-element array and no
        ' data from a previous call.
        ReDim rdatas(0)

        If Me.AutoAccess Then Call Open()

        ' The table name passed to the count is the same fragment that EnsureMainTable uses as the
        ' name of the table it clears.
        j = Me.GetRecordNumber(Queries.ColumnNames.θФ(), "")
        If j < 1 Then
            If Me.AutoAccess Then Call Close()
            Return 0
        End If

        ' Slots 1 to j are pre-created, so fields that are never assigned below keep the
        ' structure's default values.
        ReDim rdatas(j)
        For i = 1 To j
            rdatas(i) = New FileFormat.SLBTHAIxStructure
        Next

        sql = whereinfo

        Try

            _command.CommandText = sql
            dr = _command.ExecuteReader()

            j = 1
            Do

                dr.Read()
                If dr.HasRows = False Then Exit Do

                ' Columns are matched by name rather than by position, so the query may return
                ' them in any order or return only some of them. NULL values are skipped and leave
                ' the defaults in place.
                For i = 0 To dr.FieldCount - 1
                    If dr.IsDBNull(i) Then
                        Continue For
                    End If

                    Select Case dr.GetName(i)
                        Case Queries.ColumnNames.θа()
                            rdatas(j).GID = CType(dr(Queries.ColumnNames.θа()), Integer)

                        Case Queries.ColumnNames.θб()
                            rdatas(j).HID = CType(dr(Queries.ColumnNames.θб()), Integer)

                        Case Queries.ColumnNames.Έδ()
                            rdatas(j).Fugo = CType(dr(Queries.ColumnNames.Έδ()), String)

                        Case Queries.ColumnNames.θв()
                            rdatas(j).ShuFlag = CType(dr(Queries.ColumnNames.θв()), Integer)

                        Case Queries.ColumnNames.θг()
                            rdatas(j).Corner = CType(dr(Queries.ColumnNames.θг()), Integer)

                        Case Queries.ColumnNames.θд()
                            rdatas(j).Fks.UW = CType(dr(Queries.ColumnNames.θд()), Double)

                        Case Queries.ColumnNames.θе()
                            rdatas(j).Fks.DW = CType(dr(Queries.ColumnNames.θе()), Double)

                        Case Queries.ColumnNames.θж()
                            rdatas(j).FugoPos.FuseU.Flag = CType(dr(Queries.ColumnNames.θж()), String)

                        Case Queries.ColumnNames.θз()
                            rdatas(j).FugoPos.FuseU.Xpos = CType(dr(Queries.ColumnNames.θз()), Double)

                        Case Queries.ColumnNames.θи()
                            rdatas(j).FugoPos.FuseU.Ypos = CType(dr(Queries.ColumnNames.θи()), Double)

                        Case Queries.ColumnNames.θй()
                            rdatas(j).FugoPos.FuseD.Flag = CType(dr(Queries.ColumnNames.θй()), String)

                        Case Queries.ColumnNames.θк()
                            rdatas(j).FugoPos.FuseD.Xpos = CType(dr(Queries.ColumnNames.θк()), Double)

                        Case Queries.ColumnNames.θл()
                            rdatas(j).FugoPos.FuseD.Ypos = CType(dr(Queries.ColumnNames.θл()), Double)

                        ' A column matched by this case is recognised but deliberately not stored
                        ' in the structure.
                        Case Queries.ColumnNames.θм()

                        Case Queries.ColumnNames.ΫΣ()
                            rdatas(j).GUID = CType(dr(Queries.ColumnNames.ΫΣ()), String)

                        Case Queries.ColumnNames.θЧ()
                            rdatas(j).CantiEdgeNo.Base1 = CType(dr(Queries.ColumnNames.θЧ()), Integer)

                        Case Queries.ColumnNames.θЦ()
                            rdatas(j).CantiEdgeNo.Base2 = CType(dr(Queries.ColumnNames.θЦ()), Integer)

                        Case Queries.ColumnNames.kee()
                            rdatas(j).CantiEdgeNo.Tip1 = CType(dr(Queries.ColumnNames.kee()), Integer)

                        Case Queries.ColumnNames.θШ()
                            rdatas(j).CantiEdgeNo.Tip2 = CType(dr(Queries.ColumnNames.θШ()), Integer)
                    End Select

                Next

                j += 1
            Loop

            dr.Close()

            ' If the query produced no slab row at all, the read counts as a failure (10000). An
            ' empty table instead returns 0 earlier.
            If j < 2 Then
                ReadSLBTHAI = 10000
            Else
                For i = 1 To j - 1
                    ' Points are loaded only for slabs whose Corner is greater than 1. Any other
                    ' slab keeps whatever Point value the structure creates by default.
                    If rdatas(i).Corner > 1 Then

                        ReadSLBTHAI = Me.ReadPoints(rdatas(i).GID, rdatas(i).Point)

                        ' Any failure from ReadPoints, including a SQLite code, is reported as
                        ' 10000, and the remaining slabs are not processed.
                        If ReadSLBTHAI <> 0 Then
                            ReadSLBTHAI = 10000
                            Exit For
                        End If

                    End If

                Next
            End If

        Catch ex As SQLite.SQLiteException
            ReadSLBTHAI = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ReadSLBTHAI = 10000
        Finally
            ' The reader is closed here as well, so an exception thrown after ExecuteReader does
            ' not leave it open on the shared command.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try

        ' As with writing, any failure clears _succeeded before the connection is closed.
        If ReadSLBTHAI <> 0 Then
            _succeeded = False
        End If

        If Me.AutoAccess Then Call Close()

    End Function

    ''' <summary>
    ''' Fills the 1-based datas array with the points stored for one GID. Unlike the main read,
    ''' finding no points is treated as an error and returns 10000.
    ''' </summary>
    Private Function ReadPoints(GID As Integer, ByRef datas() As FileFormat.SLBTHAIxStructure.SLBPOINTxStructure) As Integer

        Dim i, j As Integer
        Dim sql As String
        Dim dr As SQLite.SQLiteDataReader = Nothing

        ReadPoints = 0

        ReDim datas(0)

        ' The count is restricted to this GID by appending its number to a filter fragment.
        ' Because GID is an Integer, only digits are added to the SQL text.
        j = Me.GetRecordNumber(Queries.ColumnNames.θБ(), Queries.ColumnNames.θЩ() & CStr(GID))
        If j < 1 Then
            Return 10000
        End If

        ReDim datas(j)
        For i = 1 To j
            ' Each element receives its own Offset instance before the reader assigns X, Y and Z.
            datas(i) = New FileFormat.SLBTHAIxStructure.SLBPOINTxStructure With {.Offset = New FileFormat.SLBTHAIxStructure.SLBPOINTxStructure.OffsetxStructure}
        Next

        ' The select statement filters on the same GID as the count, so the array size and the
        ' rows returned refer to the same point set.
        sql = Queries.ColumnNames.θЪ() & CStr(GID)

        Try

            _command.CommandText = sql
            dr = _command.ExecuteReader()

            j = 1
            Do

                dr.Read()
                If dr.HasRows = False Then Exit Do

                For i = 0 To dr.FieldCount - 1
                    If dr.IsDBNull(i) Then
                        Continue For
                    End If

                    Select Case dr.GetName(i)
                        Case Queries.ColumnNames.θЫ()
                            datas(j).NodeID = CType(dr(Queries.ColumnNames.θЫ()), Integer)

                        Case Queries.ColumnNames.θЬ()
                            datas(j).Offset.X = CType(dr(Queries.ColumnNames.θЬ()), Double)

                        Case Queries.ColumnNames.θЭ()
                            datas(j).Offset.Y = CType(dr(Queries.ColumnNames.θЭ()), Double)

                        Case Queries.ColumnNames.θЮ()
                            datas(j).Offset.Z = CType(dr(Queries.ColumnNames.θЮ()), Double)

                        Case Queries.ColumnNames.θЯ()
                            datas(j).AutoFlag = CType(dr(Queries.ColumnNames.θЯ()), Integer)
                    End Select

                Next

                j += 1
            Loop

            ' This check catches the case where the earlier count found rows but the query
            ' returned none.
            If j < 2 Then
                ReadPoints = 10000
            End If

            dr.Close()

        Catch ex As SQLite.SQLiteException
            ReadPoints = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ReadPoints = 10000
        Finally
            ' This closes the reader when an exception skipped the normal dr.Close above.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try

    End Function

    ''' <summary>
    ''' Runs the table-definition statement for the main slab table, whose column set depends on the
    ''' development flag. It returns False only when an exception is thrown.
    ''' </summary>
    Private Function EnsureMainTable() As Boolean

        Dim sql As String

        EnsureMainTable = True

        sql = Queries.ColumnNames.θВ()
        sql = sql & Queries.ColumnNames.θГ()
        sql = sql & Queries.ColumnNames.θД()
        sql = sql & Queries.ColumnNames.ΈΥ()
        sql = sql & Queries.ColumnNames.θЕ()
        sql = sql & Queries.ColumnNames.θЖ()
        sql = sql & Queries.ColumnNames.θЗ()
        sql = sql & Queries.ColumnNames.θИ()
        sql = sql & Queries.ColumnNames.θЙ()
        sql = sql & Queries.ColumnNames.θК()
        sql = sql & Queries.ColumnNames.θЛ()
        sql = sql & Queries.ColumnNames.θМ()
        sql = sql & Queries.ColumnNames.θН()
        sql = sql & Queries.ColumnNames.θО()

        If BasicTool.DevelopmentFlag.SlabCantiBaseTipEdgeNo Then
            sql = sql & Queries.ColumnNames.ΫΌ()
            sql = sql & Queries.ColumnNames.θП()
            sql = sql & Queries.ColumnNames.θР()
            sql = sql & Queries.ColumnNames.θС()
            sql = sql & Queries.ColumnNames.θТ()
        Else
            sql = sql & Queries.ColumnNames.θУ()
        End If
        Try

            _command.CommandText = sql
            ' When the statement reports a negative count, the existing table is cleared of all
            ' rows. Under the flag, the four edge-number columns are first updated through
            ' UpdateFieldWhere.
            If _command.ExecuteNonQuery() < 0 Then

                Dim tblName As String = ""

                tblName = Queries.ColumnNames.θФ()

                ' Any exception from the four column updates is swallowed, so DeleteFrom still
                ' runs even when they fail.
                If BasicTool.DevelopmentFlag.SlabCantiBaseTipEdgeNo Then
                    Try
                        Me.UpdateFieldWhere(tblName, Queries.ColumnNames.θЧ(), Queries.ColumnNames.ΞΛ())
                        Me.UpdateFieldWhere(tblName, Queries.ColumnNames.θЦ(), Queries.ColumnNames.ΞΛ())
                        Me.UpdateFieldWhere(tblName, Queries.ColumnNames.kee(), Queries.ColumnNames.ΞΛ())
                        Me.UpdateFieldWhere(tblName, Queries.ColumnNames.θШ(), Queries.ColumnNames.ΞΛ())

                    Catch ex As Exception

                    End Try
                End If
                ' Every existing slab row is removed in this branch. A later ReadSLBTHAI therefore
                ' sees an empty table unless new rows are written afterwards.
                Call Me.DeleteFrom(tblName)
            End If

        Catch ex As Exception
            ' Errors from the table statement or from DeleteFrom only set the result to False.
            ' WriteSLBTHAI ignores this result and goes on inserting.
            EnsureMainTable = False
        End Try

    End Function


    ''' <summary>
    ''' Runs the same kind of table-definition statement for the point table and returns False only
    ''' when an exception is thrown.
    ''' </summary>
    Private Function EnsurePointTable() As Boolean

        Dim sql As String

        EnsurePointTable = True

        sql = Queries.ColumnNames.θЇ()
        sql = sql & Queries.ColumnNames.θЈ()
        sql = sql & Queries.ColumnNames.θЉ()
        sql = sql & Queries.ColumnNames.θЊ()
        sql = sql & Queries.ColumnNames.θЋ()
        sql = sql & Queries.ColumnNames.θЌ()
        sql = sql & Queries.ColumnNames.θЎ()
        sql = sql & Queries.ColumnNames.θЏ()
        sql = sql & Queries.ColumnNames.θА()

        Try

            _command.CommandText = sql
            ' A negative count clears all stored points for every slab, in the same way that
            ' EnsureMainTable clears the slab rows.
            If _command.ExecuteNonQuery() < 0 Then
                Call Me.DeleteFrom(Queries.ColumnNames.θБ())
            End If

        Catch ex As Exception
            EnsurePointTable = False
        End Try

    End Function


End Class
