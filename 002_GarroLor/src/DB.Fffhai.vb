' Stores and loads two kinds of data in a SQLite database through the shared connection and
' `_command` of the `DB` class: a single integer HaiGid in the Jobs table, and an array of
' piping-part position records in the FFFHAI table. Each public method opens the connection first
' and closes it at the end when AutoAccess is set. Each method returns 0 on success, a SQLite
' error code, or 10000 for other failures, and clears `_succeeded` on any non-zero result. The
' write methods create the table and index before writing. Record arrays are 1-based, and slot 0
' is never used.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Partial Public Class DB

#Region "テーブル作成  - Jobs - "
    ''' <summary>
    ''' Writes the single HaiGid value to the Jobs table. Returns 0 when at least one row is
    ''' affected, 10000 when none is or a non-SQLite exception occurs, and the provider's error code
    ''' on a SQLiteException.
    ''' </summary>
    Public Function WriteHAIGID(ByVal wdata As Integer) As Integer
        If AutoAccess = True Then
            Open()
        End If

        ' Negative input is clamped, so -5 is stored as 0 and no negative id reaches the table.
        If wdata <= 0 Then
            wdata = 0
        End If

        Dim result As Integer = Nothing
        ' The table and index are ensured on every write. The Boolean result is ignored, so a
        ' schema failure only shows up as a failure of the write that follows.
        EnsureHaigSchema()
        Dim sqlstr As String = Nothing

        ' The full statement is joined from four fragments into one command text, and it takes the
        ' single HaiGid parameter bound below.
        sqlstr = CmnDB.TB_Jobs.InsertF
        sqlstr = sqlstr & CmnDB.TB_Jobs.VFromI
        sqlstr = sqlstr & CmnDB.TB_Jobs.UpdateF
        sqlstr = sqlstr & CmnDB.TB_Jobs.Where_Catch

        Try
            ' `_command` is shared by every method of the class, so parameters left by an earlier
            ' call are removed before binding.
            _command.Parameters.Clear()
            _command.Parameters.Add(CmnDB.TB_Jobs.HaiGid, DbType.Int32).Value = wdata
            _command.CommandText = sqlstr
            result = _command.ExecuteNonQuery()
            ' Row count 1 or more maps to 0 and 0 maps to 10000. A negative count is returned
            ' unchanged.
            If result > 0 Then
                result = 0
            ElseIf result = 0 Then
                result = 10000
            End If
        Catch s As SQLiteException
            ' `_lastErrorMessage` is only set for non-SQLite exceptions. For SQLite errors the
            ' caller gets the raw error code instead.
            result = s.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        End Try

        ' `_succeeded` is only ever cleared here, never set back to True, so one failed call stays
        ' visible after later successful ones.
        If result <> 0 Then
            _succeeded = False
        End If

        If AutoAccess = True Then
            Close()
        End If
        Return result
    End Function

    ''' <summary>
    ''' Reads HaiGid into rdata. If the Jobs table has no rows, it writes 0 as the initial value,
    ''' sets rdata to 0 and returns 0.
    ''' </summary>
    Public Function ReadHAIGID(ByRef rdata As Integer) As Integer
        Dim sqlstr As String
        Dim result As Integer = Nothing
        Dim icount As Integer = Nothing
        Dim tempstr As String = Nothing
        Dim Reader As SQLiteDataReader = Nothing

        If AutoAccess = True Then
            Open()
        End If

        ' The row count is taken before the read so that an empty table can be seeded instead of
        ' being reported as a failure.
        icount = GetRecordNumber(CmnDB.TB_Jobs.TbName, "")
        If icount < 1 Then
            rdata = 0
            ' AutoAccess is switched off so that WriteHAIGID reuses the connection opened above
            ' instead of opening and closing its own. After the write, the flag is restored to
            ' its earlier value and the connection is closed here if it was on.
            Dim savedAutoAccess As Boolean = AutoAccess
            AutoAccess = False
            ' The result of the seeding write is discarded, so this path returns 0 even if that
            ' insert fails.
            Call WriteHAIGID(rdata)
            AutoAccess = savedAutoAccess
            If AutoAccess = True Then
                Close()
            End If
            Return 0
        End If

        sqlstr = CmnDB.TB_Jobs.ReadT
        Try
            _command.CommandText = sqlstr
            Reader = _command.ExecuteReader()
            ' icount starts at 1 and grows by one for each row processed, so it stays below 2 only
            ' when no row was read.
            icount = 1
            Do
                Reader.Read()
                If Reader.HasRows = False Then
                    Exit Do
                End If

                For idx As Integer = 0 To Reader.FieldCount - 1
                    If Reader.IsDBNull(idx) = False Then
                        tempstr = Reader.GetName(idx)
                        Select Case tempstr
                            ' Columns are matched by name and null values are skipped. When
                            ' several rows come back, each non-null HaiGid overwrites rdata, so
                            ' the last row's value is kept.
                            Case CmnDB.TB_Jobs.HaiGid : rdata = CType(Reader.Item(CmnDB.TB_Jobs.HaiGid), Integer)
                        End Select
                    End If
                Next
                icount = icount + 1
            Loop

            ' For example, a query that returns no rows leaves icount at 1, and the method returns
            ' 10000 while rdata keeps its incoming value.
            If icount < 2 Then
                result = 10000
            End If
            Reader.Close()

        Catch s As SQLiteException
            result = s.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        Finally
            ' Closes the reader when an exception skipped the Close inside the Try block.
            If Reader IsNot Nothing AndAlso Not Reader.IsClosed Then
                Reader.Close()
            End If
        End Try
        If result <> 0 Then
            _succeeded = False
        End If

        If AutoAccess = True Then
            Close()
        End If
        Return result
    End Function

    ''' <summary>
    ''' Runs the table-creation and index-creation SQL as one command text. Returns False only when
    ''' that command throws, and the exception is swallowed.
    ''' </summary>
    Private Function EnsureHaigSchema() As Boolean
        Dim sqlstr As String
        Dim result As Boolean = True

        sqlstr = CmnDB.TB_Jobs.CreateTable
        sqlstr = sqlstr & CmnDB.TB_Jobs.IndexCreate

        Try
            _command.CommandText = sqlstr
            ' A negative return from the DDL command empties the Jobs table through DeleteFrom.
            If _command.ExecuteNonQuery() < 0 Then
                DeleteFrom(CmnDB.TB_Jobs.TbName)
            End If

        Catch ex As Exception
            result = False
        End Try
        Return result
    End Function
#End Region

#Region "テーブル作成  - FFFHAI： 配管部位位置の親子関係情報 -"
    ''' <summary>
    ''' Writes elements 1 to UBound of wdata to the FFFHAI table, one statement per element. Calls
    ''' UpdateJobInfo only when every write succeeded.
    ''' </summary>
    Public Function WriteFFFHAI(ByVal wdata() As FileFormat.FFFHAIxStructure) As Integer
        Dim result As Integer = Nothing
        Dim sqlstr As String
        Dim ic As Integer = Nothing

        If AutoAccess = True Then
            Open()
        End If

        ' The schema is ensured before the input check, so even an empty call leaves the table and
        ' index in place.
        EnsureFffhaiSchema()
        ' Element 0 is never written. An array with UBound 0 counts as empty, returns 0, and skips
        ' UpdateJobInfo.
        If wdata Is Nothing = True OrElse UBound(wdata) < 1 Then
            If AutoAccess = True Then
                Close()
            End If
            Return result
        End If

        sqlstr = CmnDB.TB_FFFHAIx.InsertF
        sqlstr = sqlstr & CmnDB.TB_FFFHAIx.VFromI
        sqlstr = sqlstr & CmnDB.TB_FFFHAIx.UpdateF
        sqlstr = sqlstr & CmnDB.TB_Jobs.Where_Catch

        Try
            ' Each element gets a freshly cleared parameter set bound to the same statement text,
            ' and the statement runs once per element.
            For ic = 1 To UBound(wdata)
                _command.Parameters.Clear()

                ' Nested structures are flattened into columns: Offset into X/Y/Z, Fks into the
                ' four arm lengths, Kbr into three values, and each of the four FugoPos entries
                ' into a flag plus an X and Y position.
                _command.Parameters.Add(CmnDB.TB_FFFHAIx.GID, DbType.Int32).Value = wdata(ic).GID  'FFF_FFF1/GID
                _command.Parameters.Add(CmnDB.TB_FFFHAIx.NodeID, DbType.Int32).Value = wdata(ic).NodeID  '親への外部キー

                _command.Parameters.Add(CmnDB.TB_FFFHAIx.Fugo, DbType.String).Value = wdata(ic).Fugo  'FFF_FFF1/配管記号
                _command.Parameters.Add(CmnDB.TB_FFFHAIx.Angle, DbType.Double).Value = wdata(ic).Angle

                _command.Parameters.Add(CmnDB.TB_FFFHAIx.OffsetX, DbType.Double).Value = wdata(ic).Offset.X  'オフセットX
                _command.Parameters.Add(CmnDB.TB_FFFHAIx.OffsetY, DbType.Double).Value = wdata(ic).Offset.Y  'オフセットY
                _command.Parameters.Add(CmnDB.TB_FFFHAIx.OffsetZ, DbType.Double).Value = wdata(ic).Offset.Z  'オフセットZ

                _command.Parameters.Add(CmnDB.TB_FFFHAIx.ArmL, DbType.Double).Value = wdata(ic).Fks.LW       'ローカル座標系長さ
                _command.Parameters.Add(CmnDB.TB_FFFHAIx.ArmD, DbType.Double).Value = wdata(ic).Fks.DW
                _command.Parameters.Add(CmnDB.TB_FFFHAIx.ArmR, DbType.Double).Value = wdata(ic).Fks.RW
                _command.Parameters.Add(CmnDB.TB_FFFHAIx.ArmU, DbType.Double).Value = wdata(ic).Fks.UW

                _command.Parameters.Add(CmnDB.TB_FFFHAIx.KbrCom, DbType.Double).Value = wdata(ic).Kbr.Com      'FFF_FFF2
                _command.Parameters.Add(CmnDB.TB_FFFHAIx.KbrTop, DbType.Double).Value = wdata(ic).Kbr.Top
                _command.Parameters.Add(CmnDB.TB_FFFHAIx.KbrBtm, DbType.Double).Value = wdata(ic).Kbr.Btm

                _command.Parameters.Add(CmnDB.TB_FFFHAIx.FuseUFlag, DbType.String).Value = wdata(ic).FugoPos.FuseU.Flag  'FFF_FFF3
                _command.Parameters.Add(CmnDB.TB_FFFHAIx.FuseUXp, DbType.Double).Value = wdata(ic).FugoPos.FuseU.Xpos
                _command.Parameters.Add(CmnDB.TB_FFFHAIx.FuseUYp, DbType.Double).Value = wdata(ic).FugoPos.FuseU.Ypos

                _command.Parameters.Add(CmnDB.TB_FFFHAIx.FuseDFlag, DbType.String).Value = wdata(ic).FugoPos.FuseD.Flag
                _command.Parameters.Add(CmnDB.TB_FFFHAIx.FuseDXp, DbType.Double).Value = wdata(ic).FugoPos.FuseD.Xpos
                _command.Parameters.Add(CmnDB.TB_FFFHAIx.FuseDYp, DbType.Double).Value = wdata(ic).FugoPos.FuseD.Ypos

                _command.Parameters.Add(CmnDB.TB_FFFHAIx.JikuXFlag, DbType.String).Value = wdata(ic).FugoPos.JikuX.Flag
                _command.Parameters.Add(CmnDB.TB_FFFHAIx.JikuXXp, DbType.Double).Value = wdata(ic).FugoPos.JikuX.Xpos
                _command.Parameters.Add(CmnDB.TB_FFFHAIx.JikuXYp, DbType.Double).Value = wdata(ic).FugoPos.JikuX.Ypos

                _command.Parameters.Add(CmnDB.TB_FFFHAIx.JikuYFlag, DbType.String).Value = wdata(ic).FugoPos.JikuY.Flag
                _command.Parameters.Add(CmnDB.TB_FFFHAIx.JikuYXp, DbType.Double).Value = wdata(ic).FugoPos.JikuY.Xpos
                _command.Parameters.Add(CmnDB.TB_FFFHAIx.JikuYYp, DbType.Double).Value = wdata(ic).FugoPos.JikuY.Ypos
                _command.Parameters.Add(CmnDB.TB_FFFHAIx.GUID, DbType.String).Value = wdata(ic).GUID  ' FFF_FFF13
                _command.CommandText = sqlstr

                result = _command.ExecuteNonQuery()
                ' An element that affects no rows stops the loop with 10000, and the remaining
                ' elements are not sent.
                If result > 0 Then
                    result = 0
                ElseIf result = 0 Then
                    result = 10000
                    Exit For
                End If
            Next
        Catch s As SQLiteException
            ' An exception also ends the loop, so elements after the failing one are not
            ' attempted.
            result = s.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        End Try

        If result <> 0 Then
            _succeeded = False
        End If

        If AutoAccess = True Then
            Close()
        End If
        ' UpdateJobInfo runs only on full success and after the connection has been closed here
        ' when AutoAccess is set.
        If result = 0 Then
            UpdateJobInfo()
        End If
        Return result
    End Function

    ''' <summary>
    ''' Loads FFFHAI rows into a 1-based array. The array is sized from the table's total row count,
    ''' and each slot is filled from the rows returned by whereinfo.
    ''' </summary>
    Public Function ReadFFFHAI(ByRef rdatas() As FileFormat.FFFHAIxStructure, _
              Optional ByVal whereinfo As String = "SELECT * FROM FFFHAI") As Integer

        Dim result As Integer = Nothing
        Dim tempstr As String = Nothing
        Dim Reader As SQLiteDataReader = Nothing
        Dim icount As Integer = Nothing
        Dim idx As Integer = Nothing
        ' rdatas is reset at once, so every exit path returns a usable array, with at least the
        ' unused slot 0.
        ReDim rdatas(0)

        If AutoAccess = True Then
            Open()
        End If

        ' DBcount counts the whole table, whatever whereinfo selects. An empty table returns 0
        ' with only slot 0 present.
        Dim DBcount As Integer = GetRecordNumber(CmnDB.TB_FFFHAIx.TbName, "")
        If DBcount < 1 Then
            If AutoAccess = True Then
                Close()
            End If
            Return 0
        End If

        ' For example, 3 rows in the table give slots 0 to 3, and slots 1 to 3 are initialised. If
        ' the query returns fewer rows, the trailing slots keep their fresh defaults.
        ReDim rdatas(DBcount)
        For icc = 1 To DBcount
            rdatas(icc) = New FileFormat.FFFHAIxStructure
        Next

        ' whereinfo is run as a complete SQL statement, not as a WHERE clause appended to a fixed
        ' query.
        tempstr = whereinfo
        Try
            _command.CommandText = tempstr
            Reader = _command.ExecuteReader()
            icount = 1
            Do
                Reader.Read()
                If Reader.HasRows = False Then
                    Exit Do
                End If

                For idx = 0 To Reader.FieldCount - 1
                    ' Columns are matched by name, so column order in the result does not matter.
                    ' Null columns are skipped and leave the field at its default.
                    If Reader.IsDBNull(idx) = False Then
                        Dim data As String
                        data = Reader.GetName(idx)
                        Select Case data
                            Case CmnDB.TB_FFFHAIx.GID
                                rdatas(icount).GID = CType(Reader.Item(CmnDB.TB_FFFHAIx.GID), Int32)

                            Case CmnDB.TB_FFFHAIx.NodeID
                                rdatas(icount).NodeID = CType(Reader.Item(CmnDB.TB_FFFHAIx.NodeID), Int32)

                            Case CmnDB.TB_FFFHAIx.Fugo
                                rdatas(icount).Fugo = CType(Reader.Item(CmnDB.TB_FFFHAIx.Fugo), String)

                            Case CmnDB.TB_FFFHAIx.Angle
                                rdatas(icount).Angle = CType(Reader.Item(CmnDB.TB_FFFHAIx.Angle), Double)

                            Case CmnDB.TB_FFFHAIx.OffsetX
                                rdatas(icount).Offset.X = CType(Reader.Item(CmnDB.TB_FFFHAIx.OffsetX), Double)
                                ' Reading OffsetX also fills Yori, pairing the DISTANCE_FX
                                ' constant with a copy of the X offset.
                                rdatas(icount).Yori.Fx = ContentsMakeDB.DISTANCE_FX
                                rdatas(icount).Yori.X = rdatas(icount).Offset.X

                            Case CmnDB.TB_FFFHAIx.OffsetY
                                rdatas(icount).Offset.Y = CType(Reader.Item(CmnDB.TB_FFFHAIx.OffsetY), Double)
                                ' In the same way, OffsetY fills the Y half of Yori with the
                                ' DISTANCE_FY constant and a copy of the Y offset.
                                rdatas(icount).Yori.Fy = ContentsMakeDB.DISTANCE_FY
                                rdatas(icount).Yori.Y = rdatas(icount).Offset.Y

                            ' OffsetZ has no Yori counterpart and only sets Offset.Z.
                            Case CmnDB.TB_FFFHAIx.OffsetZ
                                rdatas(icount).Offset.Z = CType(Reader.Item(CmnDB.TB_FFFHAIx.OffsetZ), Double)

                            Case CmnDB.TB_FFFHAIx.ArmL
                                rdatas(icount).Fks.LW = CType(Reader.Item(CmnDB.TB_FFFHAIx.ArmL), Double)

                            Case CmnDB.TB_FFFHAIx.ArmD
                                rdatas(icount).Fks.DW = CType(Reader.Item(CmnDB.TB_FFFHAIx.ArmD), Double)

                            Case CmnDB.TB_FFFHAIx.ArmR
                                rdatas(icount).Fks.RW = CType(Reader.Item(CmnDB.TB_FFFHAIx.ArmR), Double)

                            Case CmnDB.TB_FFFHAIx.ArmU
                                rdatas(icount).Fks.UW = CType(Reader.Item(CmnDB.TB_FFFHAIx.ArmU), Double)

                            Case CmnDB.TB_FFFHAIx.KbrCom
                                rdatas(icount).Kbr.Com = CType(Reader.Item(CmnDB.TB_FFFHAIx.KbrCom), Double)

                            Case CmnDB.TB_FFFHAIx.KbrTop
                                rdatas(icount).Kbr.Top = CType(Reader.Item(CmnDB.TB_FFFHAIx.KbrTop), Double)

                            Case CmnDB.TB_FFFHAIx.KbrBtm
                                rdatas(icount).Kbr.Btm = CType(Reader.Item(CmnDB.TB_FFFHAIx.KbrBtm), Double)


                            Case CmnDB.TB_FFFHAIx.FuseUFlag
                                rdatas(icount).FugoPos.FuseU.Flag = CType(Reader.Item(CmnDB.TB_FFFHAIx.FuseUFlag), String)

                            Case CmnDB.TB_FFFHAIx.FuseUXp
                                rdatas(icount).FugoPos.FuseU.Xpos = CType(Reader.Item(CmnDB.TB_FFFHAIx.FuseUXp), Double)

                            Case CmnDB.TB_FFFHAIx.FuseUYp
                                rdatas(icount).FugoPos.FuseU.Ypos = CType(Reader.Item(CmnDB.TB_FFFHAIx.FuseUYp), Double)

                            Case CmnDB.TB_FFFHAIx.FuseDFlag
                                rdatas(icount).FugoPos.FuseD.Flag = CType(Reader.Item(CmnDB.TB_FFFHAIx.FuseDFlag), String)

                            Case CmnDB.TB_FFFHAIx.FuseDXp
                                rdatas(icount).FugoPos.FuseD.Xpos = CType(Reader.Item(CmnDB.TB_FFFHAIx.FuseDXp), Double)

                            Case CmnDB.TB_FFFHAIx.FuseDYp
                                rdatas(icount).FugoPos.FuseD.Ypos = CType(Reader.Item(CmnDB.TB_FFFHAIx.FuseDYp), Double)


                            Case CmnDB.TB_FFFHAIx.JikuXFlag
                                rdatas(icount).FugoPos.JikuX.Flag = CType(Reader.Item(CmnDB.TB_FFFHAIx.JikuXFlag), String)

                            Case CmnDB.TB_FFFHAIx.JikuXXp
                                rdatas(icount).FugoPos.JikuX.Xpos = CType(Reader.Item(CmnDB.TB_FFFHAIx.JikuXXp), Double)

                            Case CmnDB.TB_FFFHAIx.JikuXYp
                                rdatas(icount).FugoPos.JikuX.Ypos = CType(Reader.Item(CmnDB.TB_FFFHAIx.JikuXYp), Double)


                            Case CmnDB.TB_FFFHAIx.JikuYFlag
                                rdatas(icount).FugoPos.JikuY.Flag = CType(Reader.Item(CmnDB.TB_FFFHAIx.JikuYFlag), String)

                            Case CmnDB.TB_FFFHAIx.JikuYXp
                                rdatas(icount).FugoPos.JikuY.Xpos = CType(Reader.Item(CmnDB.TB_FFFHAIx.JikuYXp), Double)

                            Case CmnDB.TB_FFFHAIx.JikuYYp
                                rdatas(icount).FugoPos.JikuY.Ypos = CType(Reader.Item(CmnDB.TB_FFFHAIx.JikuYYp), Double)

                            Case CmnDB.TB_FFFHAIx.GUID
                                rdatas(icount).GUID = CType(Reader.Item(CmnDB.TB_FFFHAIx.GUID), String)

                        End Select
                    End If
                Next
                ' icount is the next slot to fill, so after 3 rows it is 4.
                icount = icount + 1
            Loop

            Reader.Close()
            ' A query that returns no rows, even though the table has rows, leaves icount at 1 and
            ' reports 10000.
            If icount < 2 Then
                result = 10000
            End If
        Catch s As SQLiteException
            result = s.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        Finally
            If Reader IsNot Nothing AndAlso Not Reader.IsClosed Then
                Reader.Close()
            End If
        End Try

        If result <> 0 Then
            _succeeded = False
        End If

        If AutoAccess = True Then
            Close()
        End If
        Return result
    End Function

    ''' <summary>
    ''' Creates the FFFHAI table and its indexes in one command. Returns False only if that command
    ''' throws, and WriteFFFHAI ignores the result.
    ''' </summary>
    Private Function EnsureFffhaiSchema() As Boolean
        Dim sqlstr As String
        Dim result As Boolean = True

        sqlstr = CmnDB.TB_FFFHAIx.CreateTable

        'recrodkey等のインデックス作成
        sqlstr = sqlstr & CmnDB.TB_FFFHAIx.IndexCreate

        Try
            _command.CommandText = sqlstr
            ' As with the Jobs table, a negative return from the DDL command clears all FFFHAI
            ' rows through DeleteFrom.
            If _command.ExecuteNonQuery() < 0 Then
                DeleteFrom(CmnDB.TB_FFFHAIx.TbName)
            End If

        Catch ex As Exception
            result = False
        End Try
        Return result
    End Function
#End Region

End Class
