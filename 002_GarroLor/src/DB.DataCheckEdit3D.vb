' Stores two settings records in SQLite through the shared _command: a four-flag data-check set
' and an 18-value 3D view set, each with one writer, one reader and one private table-setup
' routine. Each writer runs its setup routine, then binds every structure field as an Int16
' parameter and executes SQL built by joining SqlQueryText pieces. Each reader first counts
' records with GetRecordNumber, then copies columns into a fresh structure by matching column
' names. When AutoAccess is True every public method opens and closes the connection itself;
' otherwise the caller must already have it open. All four public methods return 0 on success or
' an error code, and clear _succeeded on failure.
Option Strict Off
Option Explicit On
Imports System.Data
Imports System.Data.SQLite

Partial Public Class DB

    '---------------------------------------------------------------------------
    '   Database Connect Class for 3D
    '--------------------------- Common used ----------------------------------

    Function WriteDataCheck(DataCheckData As FileFormat.DataCheckxStructure) As Integer
        ' Writes the four check flags. Returns 0 when the affected-row count is zero or positive,
        ' the provider's ErrorCode on a SQLiteException, or 10000 on any other exception, whose
        ' message is kept in _lastErrorMessage.
        Dim iRc As Integer
        Dim cs1 As String
        Dim rc As Integer
        '   OPEN PROC
        rc = 0
        ' With AutoAccess the method owns the connection for this one call, and each exit path
        ' below, including the Nothing case, closes it again.
        If AutoAccess Then
            Open()
        End If
        '   Create Table
        CreateDataCheckTable()
        ' Table setup has already run at this point, so passing Nothing still executes the setup
        ' routine and returns 0 without writing; the Boolean from setup is ignored.
        If DataCheckData Is Nothing Then
            If AutoAccess Then
                Close()
            End If
            iRc = rc
            Exit Function
        End If
        '   command text setup
        cs1 = SqlQueryText.Ϋь()
        ' The SQL text is the plain concatenation of these pieces in this order, so reordering or
        ' dropping a call changes the statement; the cti piece is also used in WriteEDIT3D.
        cs1 = cs1 & SqlQueryText.Τί()
        cs1 = cs1 & SqlQueryText.Τΰ()
        cs1 = cs1 & SqlQueryText.Τα()
        cs1 = cs1 & SqlQueryText.Τβ()
        cs1 = cs1 & SqlQueryText.cti()
        cs1 = cs1 & SqlQueryText.Τγ()
        cs1 = cs1 & SqlQueryText.Τδ()
        cs1 = cs1 & SqlQueryText.Τε()
        cs1 = cs1 & SqlQueryText.Τζ()

        '  Parameters setup
        Try
            ' _command is shared by every method here, so parameters left from an earlier call are
            ' cleared before the four flags are bound.
            _command.Parameters.Clear()
            ' The parameter names passed here must match the placeholders in the text assembled
            ' above, and each value is sent as DbType.Int16.
            _command.Parameters.Add(SqlQueryText.Τη(), DbType.Int16).Value = DataCheckData.CheckExport
            _command.Parameters.Add(SqlQueryText.Τθ(), DbType.Int16).Value = DataCheckData.Check3D
            _command.Parameters.Add(SqlQueryText.Τι(), DbType.Int16).Value = DataCheckData.CheckDraw
            _command.Parameters.Add(SqlQueryText.Τκ(), DbType.Int16).Value = DataCheckData.CheckEstm
            ' sql text
            _command.CommandText = cs1
            ' execute
            iRc = _command.ExecuteNonQuery()  ' 正常終了:1〜, ・異常終時:0
            ' Maps the row count onto the return convention: 1 becomes 0 (success) and 0 stays 0.
            ' A negative count such as -1 is left as it is and is treated as a failure below.
            If iRc > 0 Then iRc = 0
        Catch se As SQLiteException
            ' Only the generic branch records a message; on a database error the caller gets just
            ' the ErrorCode.
            iRc = se.ErrorCode
        Catch e As Exception
            _lastErrorMessage = e.Message
            iRc = 10000
        End Try
        ' This method only ever clears _succeeded and never sets it back to True.
        If iRc  <> 0 Then _succeeded = False

        If AutoAccess Then
            Close()
        End If
        WriteDataCheck = iRc
End Function

    ' DataCheck Read Process
    Function ReadDataCheck(ByRef DataCheckData As FileFormat.DataCheckxStructure) As Integer
        ' Reads the data-check flags into a new structure. Returns 0 if no record is counted or
        ' the read succeeds, 10000 if the select yields no rows or a non-SQLite exception occurs,
        ' and otherwise the SQLiteException ErrorCode.
        Dim iRc As Integer
        Dim cs1 As String
        Dim rc As Integer
        '  New Data and clear 
        Dim drReader As SQLiteDataReader = Nothing
        rc = 0
        ' The caller's reference is replaced before anything is read, so on every return path,
        ' errors included, DataCheckData is a new structure whose unread fields keep their
        ' defaults.
        DataCheckData = New FileFormat.DataCheckxStructure
        '   OPEN PROC
        If AutoAccess Then
            Open()
        End If
        Dim nCount As Integer
        '  Record number  
        nCount = GetRecordNumber(SqlQueryText.Ϋъ(), "")
        If nCount < 1 Then
            If AutoAccess Then
                Close()
            End If
            iRc = 0
            Exit Function
        End If
        '   command text setup
        cs1 = SqlQueryText.Ϋы()
        Try
            _command.CommandText = cs1
            ' execute
            drReader = _command.ExecuteReader()
            ' nCount is reused as a row counter starting at 1, and each successful Read adds one:
            ' after the loop, 1 means no rows and 3 means two rows.
            nCount = 1

            Do
                If drReader.Read() = False Then Exit Do Else nCount += 1

                ' Columns are matched by name rather than position. Each row overwrites the
                ' fields, so with several rows the last one wins, while NULL or unmatched columns
                ' leave the default value.
                For i As Integer = 0 To drReader.FieldCount - 1     ' Check Field Exit
                    If drReader.IsDBNull(i) = False Then
                        Dim cs2 As String
                        cs2 = drReader.GetName(i)
                        Select Case cs2
                            Case SqlQueryText.ΤΪ()
                                ' CInt converts the stored value to Integer; a value that cannot
                                ' be converted throws and is reported through the generic branch
                                ' as 10000.
                                DataCheckData.CheckExport = CInt(drReader(SqlQueryText.ΤΪ()))
                            Case SqlQueryText.ΤΫ()
                                DataCheckData.Check3D = CInt(drReader(SqlQueryText.ΤΫ()))
                            Case SqlQueryText.Τά()
                                DataCheckData.CheckDraw = CInt(drReader(SqlQueryText.Τά()))
                            Case SqlQueryText.Τέ()
                                DataCheckData.CheckEstm = CInt(drReader(SqlQueryText.Τέ()))
                        End Select
                    End If
                Next i
            Loop
            ' A counter still at 1 means GetRecordNumber found records but the select returned
            ' none, which is reported as 10000.
            If nCount < 2 Then
                rc = 10000
            End If
            drReader.Close()
        Catch se As SQLiteException
            rc = se.ErrorCode
        Catch e As Exception
            _lastErrorMessage = e.Message
            rc = 10000
        Finally
            ' Closes the reader when an exception skipped the Close inside the Try, so no open
            ' reader stays attached to the shared command.
            If drReader IsNot Nothing AndAlso Not drReader.IsClosed Then drReader.Close()
        End Try
        If rc <> 0 Then
            _succeeded = False
        End If

        If AutoAccess Then
            Close()
        End If
        iRc = rc
        ReadDataCheck = iRc

    End Function

    ''' <summary>
    ''' Runs its statement on the connection as it stands, without opening it. It returns False only
    ''' when something inside the Try throws, and WriteDataCheck ignores the result.
    ''' </summary>
    Private Function CreateDataCheckTable() As Boolean
        Dim rc As Boolean
        Dim cs1 As String
        rc = True
        '   command text setup
        cs1 = SqlQueryText.Ϋч()
        cs1 = cs1 & SqlQueryText.Ϋц()
        cs1 = cs1 & SqlQueryText.kdf()
        cs1 = cs1 & SqlQueryText.Ϋш()
        cs1 = cs1 & SqlQueryText.Ϋщ()

        Try
            _command.CommandText = cs1
            ' A negative result triggers DeleteFrom with SqlQueryText.Ϋъ, the same argument
            ' ReadDataCheck passes to GetRecordNumber; a zero or positive result leaves existing
            ' rows alone.
            If _command.ExecuteNonQuery() < 0 Then
                DeleteFrom(SqlQueryText.Ϋъ())
            End If
        Catch ex As Exception
            rc = False
        End Try
        CreateDataCheckTable = rc
    End Function

    ' Edit3D Table Write Process
    Function WriteEDIT3D(EDIT3Ddata As FileFormat.EDIT3DxStructure) As Integer
        ' Writes all 18 view, transparency and rebar values in one statement, with the same return
        ' codes as WriteDataCheck: 0 for a non-negative row count, the ErrorCode, or 10000 with
        ' _lastErrorMessage set.
        Dim iRc As Integer
        Dim cs1 As String
        Dim rc As Integer
        '   OPEN PROC
        rc = 0
        If AutoAccess Then
            Open()
        End If
        '   Create Table
        CreateEdit3DTable()
        ' As in WriteDataCheck, table setup, including any column updates and row deletion it
        ' performs, happens even when EDIT3Ddata is Nothing.
        If EDIT3Ddata Is Nothing Then
            If AutoAccess Then
                Close()
            End If
            iRc = rc
            Exit Function
        End If
        '   command text setup
        cs1 = SqlQueryText.ΫЬ()
        ' Thirty-eight pieces are joined in this order; adding a column means adding its piece
        ' here and a matching parameter below.
        cs1 = cs1 & SqlQueryText.Τб()
        cs1 = cs1 & SqlQueryText.Τв()
        cs1 = cs1 & SqlQueryText.Τг()
        cs1 = cs1 & SqlQueryText.Τд()
        cs1 = cs1 & SqlQueryText.Τе()
        cs1 = cs1 & SqlQueryText.Τж()
        cs1 = cs1 & SqlQueryText.Τз()
        cs1 = cs1 & SqlQueryText.Τф()
        cs1 = cs1 & SqlQueryText.Τч()
        cs1 = cs1 & SqlQueryText.Τц()
        cs1 = cs1 & SqlQueryText.ΫЭ()
        cs1 = cs1 & SqlQueryText.ΫЮ()
        cs1 = cs1 & SqlQueryText.ΫЯ()
        cs1 = cs1 & SqlQueryText.Ϋа()
        cs1 = cs1 & SqlQueryText.Ϋб()
        cs1 = cs1 & SqlQueryText.Ϋв()
        cs1 = cs1 & SqlQueryText.Ϋг()
        cs1 = cs1 & SqlQueryText.Ϋд()
        cs1 = cs1 & SqlQueryText.cti()
        cs1 = cs1 & SqlQueryText.Τё()
        cs1 = cs1 & SqlQueryText.Τђ()
        cs1 = cs1 & SqlQueryText.Τѓ()
        cs1 = cs1 & SqlQueryText.Τє()
        cs1 = cs1 & SqlQueryText.Τѕ()
        cs1 = cs1 & SqlQueryText.Τі()
        cs1 = cs1 & SqlQueryText.Τї()
        cs1 = cs1 & SqlQueryText.Τҗ()
        cs1 = cs1 & SqlQueryText.ΤҚ()
        cs1 = cs1 & SqlQueryText.Τқ()
        cs1 = cs1 & SqlQueryText.Ϋе()
        cs1 = cs1 & SqlQueryText.Ϋж()
        cs1 = cs1 & SqlQueryText.Ϋз()
        cs1 = cs1 & SqlQueryText.Ϋи()
        cs1 = cs1 & SqlQueryText.Ϋй()
        cs1 = cs1 & SqlQueryText.Ϋк()
        cs1 = cs1 & SqlQueryText.Ϋл()
        cs1 = cs1 & SqlQueryText.Ϋм()

        '  Parameters setup
        Try
            ' Parameters are rebound from scratch because _command is shared, and all 18 values go
            ' out as Int16 under names that must match the placeholders in the text above.
            _command.Parameters.Clear()
            _command.Parameters.Add(SqlQueryText.Τҳ(), DbType.Int16).Value = EDIT3Ddata.ViewArea
            _command.Parameters.Add(SqlQueryText.ΤҸ(), DbType.Int16).Value = EDIT3Ddata.ViewXs
            _command.Parameters.Add(SqlQueryText.Τҹ(), DbType.Int16).Value = EDIT3Ddata.ViewXe
            _command.Parameters.Add(SqlQueryText.ΤҺ(), DbType.Int16).Value = EDIT3Ddata.ViewYs
            _command.Parameters.Add(SqlQueryText.Τһ(), DbType.Int16).Value = EDIT3Ddata.ViewYe
            _command.Parameters.Add(SqlQueryText.ΤӘ(), DbType.Int16).Value = EDIT3Ddata.ViewZs
            _command.Parameters.Add(SqlQueryText.Τә(), DbType.Int16).Value = EDIT3Ddata.ViewZe
            _command.Parameters.Add(SqlQueryText.ilv(), DbType.Int16).Value = EDIT3Ddata.TransparentRC
            _command.Parameters.Add(SqlQueryText.ilw(), DbType.Int16).Value = EDIT3Ddata.TransparentWall
            _command.Parameters.Add(SqlQueryText.ilx(), DbType.Int16).Value = EDIT3Ddata.TransparentSlab
            _command.Parameters.Add(SqlQueryText.Ϋн(), DbType.Int16).Value = EDIT3Ddata.RebarFlag
            _command.Parameters.Add(SqlQueryText.Ϋо(), DbType.Int16).Value = EDIT3Ddata.RebarViewArea
            _command.Parameters.Add(SqlQueryText.Ϋп(), DbType.Int16).Value = EDIT3Ddata.RebarViewXs
            _command.Parameters.Add(SqlQueryText.Ϋр(), DbType.Int16).Value = EDIT3Ddata.RebarViewXe
            _command.Parameters.Add(SqlQueryText.Ϋс(), DbType.Int16).Value = EDIT3Ddata.RebarViewYs
            _command.Parameters.Add(SqlQueryText.Ϋт(), DbType.Int16).Value = EDIT3Ddata.RebarViewYe
            _command.Parameters.Add(SqlQueryText.Ϋу(), DbType.Int16).Value = EDIT3Ddata.RebarViewZs
            _command.Parameters.Add(SqlQueryText.Ϋф(), DbType.Int16).Value = EDIT3Ddata.RebarViewZe
            ' sql text
            _command.CommandText = cs1
            ' execute
            iRc = _command.ExecuteNonQuery()  ' 正常終了:1〜, ・異常終時:0
            ' Same mapping as WriteDataCheck: a positive row count becomes 0, and a negative count
            ' stays non-zero and marks a failure.
            If iRc > 0 Then iRc = 0
        Catch se As SQLiteException
            iRc = se.ErrorCode
        Catch e As Exception
            _lastErrorMessage = e.Message
            iRc = 10000
        End Try
        If iRc <> 0 Then _succeeded = False

        If AutoAccess Then
            Close()
        End If
        WriteEDIT3D = iRc
    End Function

    ' Edit3D Read Process
    Function ReadEDIT3D(ByRef EDIT3Ddata As FileFormat.EDIT3DxStructure) As Integer
        ' Reads the 3D settings into a new EDIT3Ddata, with the same return codes as
        ' ReadDataCheck; the eight rebar Case values are the same SqlQueryText members that
        ' CreateEdit3DTable passes to UpdateFieldWhere.
        Dim iRc As Integer
        Dim cs1 As String
        Dim rc As Integer
        '   OPEN PROC
        rc = 0
        If AutoAccess Then
            Open()
        End If

        ' Replaced after the optional Open but before counting, so even the early return hands
        ' back a default structure.
        EDIT3Ddata = New FileFormat.EDIT3DxStructure
        Dim nCount As Integer
        '  Record number  
        nCount = GetRecordNumber(SqlQueryText.ΫТ(), "")
        If nCount < 1 Then
            If AutoAccess Then
                Close()
            End If
            ReadEDIT3D = 0
            Exit Function
        End If
        '   command text setup
        cs1 = SqlQueryText.ΫЫ()
        Dim drReader As SQLiteDataReader = Nothing
        Try
            _command.CommandText = cs1
            ' execute
            drReader = _command.ExecuteReader()
            ' Row counter as in ReadDataCheck: it starts at 1 and gains one per row, so a value of
            ' 1 after the loop means the select produced nothing.
            nCount = 1

            Do
                If drReader.Read() = False Then Exit Do Else nCount += 1

                ' Matching by column name lets columns come back in any order. A NULL column keeps
                ' the structure's default, and with several rows the last row's values remain.
                For i As Integer = 0 To drReader.FieldCount - 1     ' Check Field Exit
                    If drReader.IsDBNull(i) = False Then
                        Dim cs2 As String
                        cs2 = drReader.GetName(i)
                        Select Case cs2
                            Case SqlQueryText.ΤБ()
                                EDIT3Ddata.ViewArea = CInt(drReader(SqlQueryText.ΤБ()))
                            Case SqlQueryText.ΤВ()
                                EDIT3Ddata.ViewXs = CInt(drReader(SqlQueryText.ΤВ()))
                            Case SqlQueryText.ΤГ()
                                EDIT3Ddata.ViewXe = CInt(drReader(SqlQueryText.ΤГ()))
                            Case SqlQueryText.ΤД()
                                EDIT3Ddata.ViewYs = CInt(drReader(SqlQueryText.ΤД()))
                            Case SqlQueryText.ΤЕ()
                                EDIT3Ddata.ViewYe = CInt(drReader(SqlQueryText.ΤЕ()))
                            Case SqlQueryText.ΤЖ()
                                EDIT3Ddata.ViewZs = CInt(drReader(SqlQueryText.ΤЖ()))
                            Case SqlQueryText.ΤЗ()
                                EDIT3Ddata.ViewZe = CInt(drReader(SqlQueryText.ΤЗ()))
                            Case SqlQueryText.ΤФ()
                                EDIT3Ddata.TransparentRC = CInt(drReader(SqlQueryText.ΤФ()))
                            Case SqlQueryText.ΤЧ()
                                EDIT3Ddata.TransparentWall = CInt(drReader(SqlQueryText.ΤЧ()))
                            Case SqlQueryText.ΤЦ()
                                EDIT3Ddata.TransparentSlab = CInt(drReader(SqlQueryText.ΤЦ()))
                            Case SqlQueryText.ΫУ()
                                EDIT3Ddata.RebarFlag = CInt(drReader(SqlQueryText.ΫУ()))
                            Case SqlQueryText.ΫФ()
                                EDIT3Ddata.RebarViewArea = CInt(drReader(SqlQueryText.ΫФ()))
                            Case SqlQueryText.ΫЧ()
                                EDIT3Ddata.RebarViewXs = CInt(drReader(SqlQueryText.ΫЧ()))
                            Case SqlQueryText.ΫЦ()
                                EDIT3Ddata.RebarViewXe = CInt(drReader(SqlQueryText.ΫЦ()))
                            Case SqlQueryText.kde()
                                EDIT3Ddata.RebarViewYs = CInt(drReader(SqlQueryText.kde()))
                            Case SqlQueryText.ΫШ()
                                EDIT3Ddata.RebarViewYe = CInt(drReader(SqlQueryText.ΫШ()))
                            Case SqlQueryText.ΫЩ()
                                EDIT3Ddata.RebarViewZs = CInt(drReader(SqlQueryText.ΫЩ()))
                            Case SqlQueryText.ΫЪ()
                                EDIT3Ddata.RebarViewZe = CInt(drReader(SqlQueryText.ΫЪ()))
                        End Select
                    End If
                Next i
            Loop
            ' Records were counted but no row was read, so the call reports 10000 and clears
            ' _succeeded.
            If nCount < 2 Then
                rc = 10000
            End If
            drReader.Close()
        Catch se As SQLiteException
            rc = se.ErrorCode
        Catch e As Exception
            _lastErrorMessage = e.Message
            rc = 10000
        Finally
            ' Ensures the reader is closed when an exception jumped past the Close in the Try
            ' block.
            If drReader IsNot Nothing AndAlso Not drReader.IsClosed Then drReader.Close()
        End Try
        If rc <> 0 Then
            _succeeded = False
        End If

        If AutoAccess Then
            Close()
        End If
        iRc = rc
        ReadEDIT3D = iRc
    End Function

    ''' <summary>
    ''' Setup routine called only from WriteEDIT3D. It uses the connection as it stands and returns
    ''' False only when something in the outer Try throws, including DeleteFrom.
    ''' </summary>
    Private Function CreateEdit3DTable() As Boolean
        Dim rc As Boolean
        Dim cs1 As String
        rc = True
        '   command text setup
        cs1 = SqlQueryText.ΫЏ()
        cs1 = cs1 & SqlQueryText.ΫА()
        cs1 = cs1 & SqlQueryText.ΫБ()
        cs1 = cs1 & SqlQueryText.ΫВ()
        cs1 = cs1 & SqlQueryText.ΫГ()
        cs1 = cs1 & SqlQueryText.ΫД()
        cs1 = cs1 & SqlQueryText.ΫЕ()
        cs1 = cs1 & SqlQueryText.ΫЖ()
        cs1 = cs1 & SqlQueryText.ΫЗ()
        cs1 = cs1 & SqlQueryText.ΫИ()
        cs1 = cs1 & SqlQueryText.ΫЙ()
        cs1 = cs1 & SqlQueryText.ΫК()
        cs1 = cs1 & SqlQueryText.ΫЛ()
        cs1 = cs1 & SqlQueryText.ΫМ()
        cs1 = cs1 & SqlQueryText.ΫН()
        cs1 = cs1 & SqlQueryText.ΫО()
        cs1 = cs1 & SqlQueryText.ΫП()
        cs1 = cs1 & SqlQueryText.ΫР()
        cs1 = cs1 & SqlQueryText.ΫС()

        Try
            _command.CommandText = cs1
            ' On a negative result, UpdateFieldWhere is applied to the columns that ReadEDIT3D
            ' maps to RebarFlag through RebarViewZe: the first two get SqlQueryText.hvy and the
            ' six coordinate columns get SqlQueryText.ΒΓ. DeleteFrom then runs on the same table.
            If _command.ExecuteNonQuery() < 0 Then
                Dim tableName As String = SqlQueryText.ΫТ()
                ' Failures in the updates are swallowed here: a throw skips the remaining updates,
                ' but DeleteFrom below still runs.
                Try
                    UpdateFieldWhere(tableName, SqlQueryText.ΫУ(), SqlQueryText.hvy())
                    UpdateFieldWhere(tableName, SqlQueryText.ΫФ(), SqlQueryText.hvy())
                    UpdateFieldWhere(tableName, SqlQueryText.ΫЧ(), SqlQueryText.ΒΓ())
                    UpdateFieldWhere(tableName, SqlQueryText.ΫЦ(), SqlQueryText.ΒΓ())
                    UpdateFieldWhere(tableName, SqlQueryText.kde(), SqlQueryText.ΒΓ())
                    UpdateFieldWhere(tableName, SqlQueryText.ΫШ(), SqlQueryText.ΒΓ())
                    UpdateFieldWhere(tableName, SqlQueryText.ΫЩ(), SqlQueryText.ΒΓ())
                    UpdateFieldWhere(tableName, SqlQueryText.ΫЪ(), SqlQueryText.ΒΓ())
                Catch ex As Exception
                End Try
                ' Runs after the updates whether or not they succeeded; if it throws, the outer
                ' Catch makes the routine return False.
                DeleteFrom(tableName)
            End If
        Catch ex As Exception
            rc = False
        End Try
        CreateEdit3DTable = rc
    End Function


End Class
