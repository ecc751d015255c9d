' Stores wall records (XWTHAIxStructure) in a SQLite table and reads them back, together with each
' wall's node points and opening records. A write checks the table, builds indexes, and inserts
' each wall with one parameterized insert. Each wall's node-point inserts follow its own insert
' straight away, then opening records from all walls are inserted as one batch, then job info is
' updated. A read sizes its array from a record count and fills walls by column name, then loads
' node points for walls with Corner above 1 and openings by GID. Arrays are 1-based with slot 0
' unused, and BasicTool.DevelopmentFlag.WallSideOutIn decides whether side-type columns appear in
' table creation, inserts and bound parameters alike.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Partial Public Class DB

    ''' <summary>
    ''' Returns 0 on success; otherwise it returns a SQLite error code, or 10000 for a zero-row
    ''' insert or any other exception. wdata is 1-based: wdata(0) is never written, so an array with
    ''' UBound 3 yields three wall rows from wdata(1) to wdata(3).
    ''' </summary>
    Public Function WriteXWWHAI(wdata() As FileFormat.XWTHAIxStructure, Optional ByVal HistoryFlag As Boolean = False) As Integer

        Dim s As String
        Dim i, tcnt As Integer
        Dim retnum As Integer

        retnum = 0
        ' When AutoAccess is set, this method opens and closes the connection itself, and every
        ' exit path below closes it again before returning.
        If Me.AutoAccess Then Me.Open()

        ' The table and indexes are ensured on every write, before the empty-input check. The
        ' Boolean from EnsureTables is discarded here, so a failure there only shows up if an
        ' insert fails.
        Call Me.EnsureTables()
        Call Me.CreateIndexes()

        ' An array holding only slot 0 counts as empty and returns success without touching the
        ' data.
        If wdata Is Nothing OrElse UBound(wdata) < 1 Then

            If Me.AutoAccess Then Me.Close()
            Return retnum

        End If
        ' The SQL is built once from column fragments and then value fragments, and reused for
        ' every row; only the bound parameters change per wall.
        s = AccessStrings.Xwwhai.InsertHead
        s = s & AccessStrings.Xwwhai.InsGID
        s = s & AccessStrings.Xwwhai.InsBHID
        s = s & AccessStrings.Xwwhai.InsTHID
        s = s & AccessStrings.Xwwhai.InsWFugo
        s = s & AccessStrings.Xwwhai.InsCorner
        s = s & AccessStrings.Xwwhai.InsLW
        s = s & AccessStrings.Xwwhai.InsRW
        s = s & AccessStrings.Xwwhai.InsFuseUFlag
        s = s & AccessStrings.Xwwhai.InsFuseUX
        s = s & AccessStrings.Xwwhai.InsFuseUY
        s = s & AccessStrings.Xwwhai.InsFuseDFlag
        s = s & AccessStrings.Xwwhai.InsFuseDX
        s = s & AccessStrings.Xwwhai.InsFuseDY
        s = s & AccessStrings.Xwwhai.InsJikuXFlag
        s = s & AccessStrings.Xwwhai.InsJikuXX
        s = s & AccessStrings.Xwwhai.InsJikuXY
        s = s & AccessStrings.Xwwhai.InsJikuYFlag
        s = s & AccessStrings.Xwwhai.InsJikuYX
        s = s & AccessStrings.Xwwhai.InsJikuYY
        s = s & AccessStrings.Xwwhai.InsGUID
        ' The same flag must select the same branch here, in the value list below, in parameter
        ' binding and in EnsureTables, or the column, value and parameter counts would disagree.
        If BasicTool.DevelopmentFlag.WallSideOutIn Then
            s = s & AccessStrings.Xwwhai.InsBui
            s = s & AccessStrings.Xwwhai.InsSideTypeL
            s = s & AccessStrings.Xwwhai.InsSideTypeR
        Else
            s = s & AccessStrings.Xwwhai.InsBuiLast
        End If
        s = s & AccessStrings.Xwwhai.ValuesHead
        s = s & AccessStrings.Xwwhai.ValGID
        s = s & AccessStrings.Xwwhai.ValBHID
        s = s & AccessStrings.Xwwhai.ValTHID
        s = s & AccessStrings.Xwwhai.ValWFugo
        s = s & AccessStrings.Xwwhai.ValCorner
        s = s & AccessStrings.Xwwhai.ValLW
        s = s & AccessStrings.Xwwhai.ValRW
        s = s & AccessStrings.Xwwhai.ValFuseUFlag
        s = s & AccessStrings.Xwwhai.ValFuseUX
        s = s & AccessStrings.Xwwhai.ValFuseUY
        s = s & AccessStrings.Xwwhai.ValFuseDFlag
        s = s & AccessStrings.Xwwhai.ValFuseDX
        s = s & AccessStrings.Xwwhai.ValFuseDY
        s = s & AccessStrings.Xwwhai.ValJikuXFlag
        s = s & AccessStrings.Xwwhai.ValJikuXX
        s = s & AccessStrings.Xwwhai.ValJikuXY
        s = s & AccessStrings.Xwwhai.ValJikuYFlag
        s = s & AccessStrings.Xwwhai.ValJikuYX
        s = s & AccessStrings.Xwwhai.ValJikuYY
        s = s & AccessStrings.Xwwhai.ValGUID
        If BasicTool.DevelopmentFlag.WallSideOutIn Then
            s = s & AccessStrings.Xwwhai.ValBui
            s = s & AccessStrings.Xwwhai.ValSideTypeL
            s = s & AccessStrings.Xwwhai.ValSideTypeR
        Else
            s = s & AccessStrings.Xwwhai.ValBuiLast
        End If
        Try
            tcnt = UBound(wdata)

            ' tcnt is also used after the Try block to walk the openings, which happens only when
            ' retnum is 0, so tcnt has been set by then.
            For i = 1 To tcnt

                ' _command is shared with WriteNodePoints, which replaces its parameters and text.
                ' That is why both are reset at the top of every iteration rather than once before
                ' the loop.
                _command.Parameters.Clear()
                _command.Parameters.Add(AccessStrings.Xwwhai.PrmGID, System.Data.DbType.Int32).Value = wdata(i).GID
                _command.Parameters.Add(AccessStrings.Xwwhai.PrmBHID, System.Data.DbType.Int32).Value = wdata(i).BHID
                _command.Parameters.Add(AccessStrings.Xwwhai.PrmTHID, System.Data.DbType.Int32).Value = wdata(i).THID
                _command.Parameters.Add(AccessStrings.Xwwhai.PrmWFugo, System.Data.DbType.String).Value = wdata(i).WFugo
                _command.Parameters.Add(AccessStrings.Xwwhai.PrmCorner, System.Data.DbType.Int16).Value = wdata(i).Corner
                _command.Parameters.Add(AccessStrings.Xwwhai.PrmLW, System.Data.DbType.Double).Value = wdata(i).Fks.LW
                _command.Parameters.Add(AccessStrings.Xwwhai.PrmRW, System.Data.DbType.Double).Value = wdata(i).Fks.RW

                _command.Parameters.Add(AccessStrings.Xwwhai.PrmFuseUFlag, System.Data.DbType.String).Value = wdata(i).FugoPos.FuseU.Flag
                _command.Parameters.Add(AccessStrings.Xwwhai.PrmFuseUX, System.Data.DbType.Double).Value = wdata(i).FugoPos.FuseU.Xpos
                _command.Parameters.Add(AccessStrings.Xwwhai.PrmFuseUY, System.Data.DbType.Double).Value = wdata(i).FugoPos.FuseU.Ypos
                _command.Parameters.Add(AccessStrings.Xwwhai.PrmFuseDFlag, System.Data.DbType.String).Value = wdata(i).FugoPos.FuseD.Flag
                _command.Parameters.Add(AccessStrings.Xwwhai.PrmFuseDX, System.Data.DbType.Double).Value = wdata(i).FugoPos.FuseD.Xpos
                _command.Parameters.Add(AccessStrings.Xwwhai.PrmFuseDY, System.Data.DbType.Double).Value = wdata(i).FugoPos.FuseD.Ypos
                _command.Parameters.Add(AccessStrings.Xwwhai.PrmJikuXFlag, System.Data.DbType.String).Value = wdata(i).FugoPos.JikuX.Flag
                _command.Parameters.Add(AccessStrings.Xwwhai.PrmJikuXX, System.Data.DbType.Double).Value = wdata(i).FugoPos.JikuX.Xpos
                _command.Parameters.Add(AccessStrings.Xwwhai.PrmJikuXY, System.Data.DbType.Double).Value = wdata(i).FugoPos.JikuX.Ypos
                _command.Parameters.Add(AccessStrings.Xwwhai.PrmJikuYFlag, System.Data.DbType.String).Value = wdata(i).FugoPos.JikuY.Flag
                _command.Parameters.Add(AccessStrings.Xwwhai.PrmJikuYX, System.Data.DbType.Double).Value = wdata(i).FugoPos.JikuY.Xpos
                _command.Parameters.Add(AccessStrings.Xwwhai.PrmJikuYY, System.Data.DbType.Double).Value = wdata(i).FugoPos.JikuY.Ypos
                _command.Parameters.Add(AccessStrings.Xwwhai.PrmGUID, System.Data.DbType.String).Value = wdata(i).GUID
                ' Bui is bound whichever branch built the column list, while SideTypeL and
                ' SideTypeR are bound only under the flag that added their fragments.
                _command.Parameters.Add(AccessStrings.Xwwhai.PrmBui, System.Data.DbType.Int32).Value = wdata(i).BUI
                If BasicTool.DevelopmentFlag.WallSideOutIn Then
                    _command.Parameters.Add(AccessStrings.Xwwhai.PrmSideTypeL, System.Data.DbType.Int32).Value = wdata(i).SideType.Left
                    _command.Parameters.Add(AccessStrings.Xwwhai.PrmSideTypeR, System.Data.DbType.Int32).Value = wdata(i).SideType.Right
                    '2009,01/19
                End If
                _command.CommandText = s
                ' The affected-row count is turned into a status. For example, a count of 1
                ' becomes 0 (success), and a count of 0 becomes 10000, which stops the loop.
                retnum = _command.ExecuteNonQuery()
                If retnum > 0 Then
                    retnum = 0
                Else
                    retnum = 10000
                End If
                ' The first failing wall stops the loop. Walls already inserted stay in the table,
                ' and later walls are not written.
                If retnum <> 0 Then Exit For
                ' Node points are written right after their wall, keyed by the same GID.
                retnum = WriteNodePoints(wdata(i).GID, wdata(i).Point)
                If retnum <> 0 Then Exit For

            Next
        Catch ex As SQLiteException
            ' A SQLite failure returns the exception's error code as the status; other exceptions
            ' keep their message in _lastErrorMessage for the caller.
            retnum = ex.ErrorCode

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            retnum = 10000
        End Try
        ' _succeeded is only ever cleared here, never set back to True, so it records whether any
        ' failure has happened.
        If retnum <> 0 Then _succeeded = False

        ' The connection is closed before openings and job info are handled, so
        ' InsertXwkhaiRecords and UpdateJobInfo run after this method's own access has ended.
        If Me.AutoAccess Then Me.Close()

        If retnum = 0 Then

            Dim Openidx As Integer = 0
            ' lp2 follows the same 1-based layout, with lp2(0) left empty, so InsertXwkhaiRecords
            ' receives openings from every wall flattened into one array.
            Dim lp2(0) As FileFormat.XWKHAIxStructure

            Dim m As Integer
            For i = 1 To tcnt

                ' A wall's Open array counts only if it exists and its UBound is not 0. For
                ' example, if wall 1 has UBound 2, wall 2 has Nothing and wall 3 has UBound 1,
                ' then lp2 ends with UBound 3: slots 1 and 2 come from wall 1 and slot 3 from wall
                ' 3.
                If wdata(i).Open IsNot Nothing AndAlso UBound(wdata(i).Open) <> 0 Then
                    For m = 1 To UBound(wdata(i).Open)
                        Openidx += 1
                        ReDim Preserve lp2(Openidx)
                        ' Each opening is cloned and grown into lp2 one slot at a time with ReDim
                        ' Preserve.
                        lp2(Openidx) = wdata(i).Open(m).Clone
                    Next
                End If
            Next

            ' This runs even when no wall had openings; in that case lp2 still has only slot 0.
            retnum = Me.InsertXwkhaiRecords(lp2)
        End If
        ' Job info is updated only when walls, node points and openings all succeeded.
        If retnum = 0 Then Me.UpdateJobInfo()
        Return retnum

    End Function
    ''' <summary>
    ''' Inserts the node points of one wall into the point table under that wall's GID, numbering
    ''' them by their position in ipdata. Returns 0, a SQLite error code, or 10000.
    ''' </summary>
    Private Function WriteNodePoints(ByVal iGID As Integer, ByVal ipdata() As FileFormat.XWTHAIxStructure.XWWPOINTxStructure) As Integer

        Dim s As String
        Dim j As Integer
        Dim rtn As Integer

        rtn = 0

        ' A wall with no points, or with only slot 0, is treated as success, so the caller goes on
        ' to the next wall.
        If ipdata Is Nothing OrElse UBound(ipdata) < 1 Then

            Return rtn

        End If

        ' This statement uses the point table's insert head but shares the ValuesHead fragment
        ' with the wall insert.
        s = AccessStrings.Xwwhai.PointInsertHead
        s = s & AccessStrings.Xwwhai.InsGID
        s = s & AccessStrings.Xwwhai.InsSeq
        s = s & AccessStrings.Xwwhai.InsNodeID
        s = s & AccessStrings.Xwwhai.InsOffsetX
        s = s & AccessStrings.Xwwhai.InsOffsetY
        s = s & AccessStrings.Xwwhai.InsOffsetZ
        s = s & AccessStrings.Xwwhai.InsAutoFlag
        s = s & AccessStrings.Xwwhai.ValuesHead
        s = s & AccessStrings.Xwwhai.ValGID
        s = s & AccessStrings.Xwwhai.ValSeq
        s = s & AccessStrings.Xwwhai.ValNodeID
        s = s & AccessStrings.Xwwhai.ValOffsetX
        s = s & AccessStrings.Xwwhai.ValOffsetY
        s = s & AccessStrings.Xwwhai.ValOffsetZ
        s = s & AccessStrings.Xwwhai.ValAutoFlag
        Try
            ' The loop does not stop on a non-zero count. Each row's result overwrites rtn, so the
            ' returned value comes from the final row unless an exception ends the loop.
            For j = 1 To UBound(ipdata)
                _command.Parameters.Clear()
                _command.Parameters.Add(AccessStrings.Xwwhai.PrmGID, System.Data.DbType.Int32).Value = iGID
                ' Seq stores the 1-based array position as Int16. ReadNodePoints does not read it
                ' back, so the order of points on reload depends on the select text it uses.
                _command.Parameters.Add(AccessStrings.Xwwhai.PrmSeq, System.Data.DbType.Int16).Value = j
                _command.Parameters.Add(AccessStrings.Xwwhai.PrmNodeID, System.Data.DbType.Int32).Value = ipdata(j).NodeID
                _command.Parameters.Add(AccessStrings.Xwwhai.PrmOffsetX, System.Data.DbType.Double).Value = ipdata(j).Offset.X
                _command.Parameters.Add(AccessStrings.Xwwhai.PrmOffsetY, System.Data.DbType.Double).Value = ipdata(j).Offset.Y
                _command.Parameters.Add(AccessStrings.Xwwhai.PrmOffsetZ, System.Data.DbType.Double).Value = ipdata(j).Offset.Z
                _command.Parameters.Add(AccessStrings.Xwwhai.PrmAutoFlag, System.Data.DbType.Int16).Value = ipdata(j).AutoFlag

                _command.CommandText = s
                rtn = _command.ExecuteNonQuery()
                ' Only a positive count is turned into 0; a count of 0 stays 0 and is therefore
                ' also treated as success.
                If rtn > 0 Then
                    rtn = 0
                End If

            Next
        Catch ex As SQLiteException

            ' An exception ends the remaining point inserts for this wall, and the code is
            ' returned to WriteXWWHAI, which then stops its wall loop.
            rtn = ex.ErrorCode

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            rtn = 10000
        End Try

        Return rtn

    End Function
    ''' <summary>
    ''' Fills rdatas from whereinfo, which must be a full SELECT statement rather than a WHERE
    ''' clause. Returns 0 on success or when the table is empty, 10000 when no row is read or a
    ''' node-point read fails, or a SQLite error code.
    ''' </summary>
    Public Function ReadXWWHAI(ByRef rdatas() As FileFormat.XWTHAIxStructure, Optional ByVal whereinfo As String = "Select * FROM XWWHAI") As Integer

        Dim s As String
        Dim rs As SQLiteDataReader = Nothing
        Dim i, j, cnt As Integer
        Dim rtn As Integer
        rtn = 0
        ' Resetting to slot 0 first means every early return leaves the caller an empty 1-based
        ' array, never stale data.
        ReDim rdatas(0)

        If Me.AutoAccess Then Me.Open()

        ' The array is sized from the whole table's row count, with no filter. A whereinfo that
        ' selects fewer rows leaves trailing slots as freshly constructed, unfilled structures.
        cnt = Me.GetRecordNumber(AccessStrings.SDTables.WallPartsTable, "")
        If cnt < 1 Then
            If Me.AutoAccess Then Me.Close()
            Return 0
        End If


        ReDim rdatas(cnt)
        For i = 1 To cnt
            rdatas(i) = New FileFormat.XWTHAIxStructure
        Next
        s = whereinfo
        Try
            _command.CommandText = s
            rs = _command.ExecuteReader()
            ' cnt now marks the next slot to fill, starting at 1, and ends one past the last
            ' filled row.
            cnt = 1
            Do
                rs.Read()
                If rs.HasRows = False Then Exit Do
                ' Columns are matched by name, so their order in the query does not matter, and
                ' unrecognised columns are ignored. NULL columns are skipped, leaving the field as
                ' constructed.
                For j = 0 To rs.FieldCount - 1
                    If rs.IsDBNull(j) = False Then
                        Dim FieldName As String = rs.GetName(j)
                        ' The SideTypeL and SideTypeR cases are matched whether or not the flag is
                        ' set, so they simply find no column when the table was created without
                        ' them.
                        Select Case FieldName

                            Case AccessStrings.Xwwhai.FldGID
                                rdatas(cnt).GID = rs.Item(AccessStrings.Xwwhai.FldGID)
                            Case AccessStrings.Xwwhai.FldBHID
                                rdatas(cnt).BHID = rs.Item(AccessStrings.Xwwhai.FldBHID)
                            Case AccessStrings.Xwwhai.FldTHID
                                rdatas(cnt).THID = rs.Item(AccessStrings.Xwwhai.FldTHID)
                            Case AccessStrings.Xwwhai.FldWFugo
                                rdatas(cnt).WFugo = rs.Item(AccessStrings.Xwwhai.FldWFugo)
                            Case AccessStrings.Xwwhai.FldCorner
                                rdatas(cnt).Corner = rs.Item(AccessStrings.Xwwhai.FldCorner)
                            Case AccessStrings.Xwwhai.FldLW
                                rdatas(cnt).Fks.LW = rs.Item(AccessStrings.Xwwhai.FldLW)
                            Case AccessStrings.Xwwhai.FldRW
                                rdatas(cnt).Fks.RW = rs.Item(AccessStrings.Xwwhai.FldRW)

                            Case AccessStrings.Xwwhai.FldFuseUFlag
                                rdatas(cnt).FugoPos.FuseU.Flag = rs.Item(AccessStrings.Xwwhai.FldFuseUFlag)
                            Case AccessStrings.Xwwhai.FldFuseUX
                                rdatas(cnt).FugoPos.FuseU.Xpos = rs.Item(AccessStrings.Xwwhai.FldFuseUX)
                            Case AccessStrings.Xwwhai.FldFuseUY
                                rdatas(cnt).FugoPos.FuseU.Ypos = rs.Item(AccessStrings.Xwwhai.FldFuseUY)
                            Case AccessStrings.Xwwhai.FldFuseDFlag
                                rdatas(cnt).FugoPos.FuseD.Flag = rs.Item(AccessStrings.Xwwhai.FldFuseDFlag)
                            Case AccessStrings.Xwwhai.FldFuseDX
                                rdatas(cnt).FugoPos.FuseD.Xpos = rs.Item(AccessStrings.Xwwhai.FldFuseDX)
                            Case AccessStrings.Xwwhai.FldFuseDY
                                rdatas(cnt).FugoPos.FuseD.Ypos = rs.Item(AccessStrings.Xwwhai.FldFuseDY)

                            Case AccessStrings.Xwwhai.FldJikuXFlag
                                rdatas(cnt).FugoPos.JikuX.Flag = rs.Item(AccessStrings.Xwwhai.FldJikuXFlag)
                            Case AccessStrings.Xwwhai.FldJikuXX
                                rdatas(cnt).FugoPos.JikuX.Xpos = rs.Item(AccessStrings.Xwwhai.FldJikuXX)
                            Case AccessStrings.Xwwhai.FldJikuXY
                                rdatas(cnt).FugoPos.JikuX.Ypos = rs.Item(AccessStrings.Xwwhai.FldJikuXY)
                            Case AccessStrings.Xwwhai.FldJikuYFlag
                                rdatas(cnt).FugoPos.JikuY.Flag = rs.Item(AccessStrings.Xwwhai.FldJikuYFlag)
                            Case AccessStrings.Xwwhai.FldJikuYX
                                rdatas(cnt).FugoPos.JikuY.Xpos = rs.Item(AccessStrings.Xwwhai.FldJikuYX)
                            Case AccessStrings.Xwwhai.FldJikuYY
                                rdatas(cnt).FugoPos.JikuY.Ypos = rs.Item(AccessStrings.Xwwhai.FldJikuYY)

                            Case AccessStrings.Xwwhai.FldGUID
                                rdatas(cnt).GUID = rs.Item(AccessStrings.Xwwhai.FldGUID)
                            Case AccessStrings.Xwwhai.FldBui
                                rdatas(cnt).BUI = rs.Item(AccessStrings.Xwwhai.FldBui)
                            Case AccessStrings.Xwwhai.FldSideTypeL
                                rdatas(cnt).SideType.Left = rs.Item(AccessStrings.Xwwhai.FldSideTypeL)
                            Case AccessStrings.Xwwhai.FldSideTypeR
                                rdatas(cnt).SideType.Right = rs.Item(AccessStrings.Xwwhai.FldSideTypeR)
                                '2009,01/19
                        End Select
                    End If
                Next
                cnt += 1

            Loop
            ' The reader is closed before node points and openings are loaded, because those loads
            ' reuse the shared _command to run their own queries.
            rs.Close()


            ' cnt below 2 means the loop stored no row, which counts as a failure even though the
            ' record count was positive.
            If cnt < 2 Then
                rtn = 10000
            Else

                For j = 1 To cnt - 1
                    ' Only walls with Corner above 1 load node points. A failure stops all later
                    ' walls, including their openings, and becomes 10000 whatever code
                    ' ReadNodePoints returned.
                    If rdatas(j).Corner > 1 Then
                        rtn = ReadNodePoints(rdatas(j).GID, rdatas(j).Point)
                        If rtn <> 0 Then
                            rtn = 10000
                            Exit For
                        End If
                    End If
                    ' Openings are loaded for every read wall by its GID. The result of this call
                    ' does not affect rtn.
                    Me.LoadXwkhaiRecords(rdatas(j).Open, AccessStrings.Xwwjhai.SelectByGID & CStr(rdatas(j).GID))


                Next

            End If

        Catch ex As SQLiteException

            rtn = ex.ErrorCode

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            rtn = 10000
        Finally
            ' The Finally closes the reader only when an exception left it open; on the normal
            ' path it was already closed above.
            If rs IsNot Nothing AndAlso Not rs.IsClosed Then rs.Close()
        End Try
        ' As in the write path, any failure clears _succeeded, and the connection is closed when
        ' AutoAccess is set.
        If rtn <> 0 Then _succeeded = False
        If Me.AutoAccess Then Me.Close()

        Return rtn


    End Function

    ''' <summary>
    ''' Reads the node points stored under one GID into a 1-based ipdata. Returns 0, 10000 when none
    ''' exist or none are read, or a SQLite error code. It never opens or closes the connection
    ''' itself.
    ''' </summary>
    Private Function ReadNodePoints(ByVal iGID As Integer, ByRef ipdata() As FileFormat.XWTHAIxStructure.XWWPOINTxStructure) As Integer

        Dim s As String
        Dim rs As SQLiteDataReader = Nothing
        Dim j, cnt As Integer
        Dim rtn As Integer
        rtn = 0
        ' ipdata is reset before the count check, so a wall without points returns 10000 with an
        ' empty array.
        ReDim ipdata(0)
        ' The slot count comes from the same GID filter as the select below, so for example three
        ' stored points give ipdata(1) to ipdata(3).
        cnt = Me.GetRecordNumber(AccessStrings.SDTables.WallPartsPointTable, AccessStrings.Xwwhai.PointWhereGID & CStr(iGID))
        If cnt < 1 Then
            Return 10000
        End If

        ' Each slot and its Offset are constructed before any column value is assigned into them.
        ReDim ipdata(cnt)
        For j = 1 To cnt
            ipdata(j) = New FileFormat.XWTHAIxStructure.XWWPOINTxStructure
            ipdata(j).Offset = New FileFormat.XWTHAIxStructure.XWWPOINTxStructure.OffsetxStructure

        Next

        s = AccessStrings.Xwwhai.PointSelectByGID & CStr(iGID)
        Try
            _command.CommandText = s
            rs = _command.ExecuteReader()
            cnt = 1
            Do
                rs.Read()
                If rs.HasRows = False Then Exit Do
                For j = 0 To rs.FieldCount - 1
                    If rs.IsDBNull(j) = False Then
                        ' Only NodeID, the offsets and AutoFlag are read back; GID and Seq columns
                        ' fall through without a match.
                        Select Case rs.GetName(j)
                            Case AccessStrings.Xwwhai.FldNodeID
                                ipdata(cnt).NodeID = rs.Item(AccessStrings.Xwwhai.FldNodeID)
                            Case AccessStrings.Xwwhai.FldOffsetX
                                ipdata(cnt).Offset.X = rs.Item(AccessStrings.Xwwhai.FldOffsetX)
                            Case AccessStrings.Xwwhai.FldOffsetY
                                ipdata(cnt).Offset.Y = rs.Item(AccessStrings.Xwwhai.FldOffsetY)
                            Case AccessStrings.Xwwhai.FldOffsetZ
                                ipdata(cnt).Offset.Z = rs.Item(AccessStrings.Xwwhai.FldOffsetZ)
                            Case AccessStrings.Xwwhai.FldAutoFlag
                                ipdata(cnt).AutoFlag = rs.Item(AccessStrings.Xwwhai.FldAutoFlag)
                        End Select
                    End If
                Next

                cnt += 1
            Loop
            ' A positive count but no row read through the reader is reported as 10000, just like
            ' having no rows at all.
            If cnt < 2 Then
                rtn = 10000
            End If
            rs.Close()

        Catch ex As SQLiteException

            rtn = ex.ErrorCode

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            rtn = 10000
        Finally
            If rs IsNot Nothing AndAlso Not rs.IsClosed Then rs.Close()
        End Try

        Return rtn


    End Function



    ''' <summary>
    ''' Runs the create statement for the wall table, using the same flag-dependent column list as
    ''' the insert. Returns False only when that statement throws.
    ''' </summary>
    Private Function EnsureTables() As Boolean

        Dim s As String
        Dim rtn As Boolean = True
        s = AccessStrings.Xwwhai.CreateHead
        s = s & AccessStrings.Xwwhai.DefGID
        s = s & AccessStrings.Xwwhai.DefBHID
        s = s & AccessStrings.Xwwhai.DefTHID
        s = s & AccessStrings.Xwwhai.DefWFugo
        s = s & AccessStrings.Xwwhai.DefCorner
        s = s & AccessStrings.Xwwhai.DefLW
        s = s & AccessStrings.Xwwhai.DefRW
        s = s & AccessStrings.Xwwhai.DefFuseUFlag
        s = s & AccessStrings.Xwwhai.DefFuseUX
        s = s & AccessStrings.Xwwhai.DefFuseUY
        s = s & AccessStrings.Xwwhai.DefFuseDFlag
        s = s & AccessStrings.Xwwhai.DefFuseDX
        s = s & AccessStrings.Xwwhai.DefFuseDY
        s = s & AccessStrings.Xwwhai.DefJikuXFlag
        s = s & AccessStrings.Xwwhai.DefJikuXX
        s = s & AccessStrings.Xwwhai.DefJikuXY
        s = s & AccessStrings.Xwwhai.DefJikuYFlag
        s = s & AccessStrings.Xwwhai.DefJikuYX
        s = s & AccessStrings.Xwwhai.DefJikuYY
        s = s & AccessStrings.Xwwhai.DefGUID
        If BasicTool.DevelopmentFlag.WallSideOutIn Then
            s = s & AccessStrings.Xwwhai.DefBui
            s = s & AccessStrings.Xwwhai.DefSideTypeL
            s = s & AccessStrings.Xwwhai.DefSideTypeR
        Else
            s = s & AccessStrings.Xwwhai.DefBuiLast
        End If

        Try
            _command.CommandText = s
            ' A negative count from the create statement triggers the column update pass below.
            ' The count alone decides this branch.
            Dim count As Integer = _command.ExecuteNonQuery()
            If count < 0 Then
                Dim TableName As String = AccessStrings.SDTables.WallPartsTable
                ' Each UpdateFieldWhere call is wrapped so that a failure on one column does not
                ' stop the others or the delete that follows.
                Try
                    UpdateFieldWhere(TableName, AccessStrings.Xwwhai.FldBui, AccessStrings.SQLType.SQLInt)
                Catch ex As Exception
                End Try
                If BasicTool.DevelopmentFlag.WallSideOutIn Then
                    Try
                        UpdateFieldWhere(TableName, AccessStrings.Xwwhai.FldSideTypeL, AccessStrings.SQLType.SQLInt)
                        UpdateFieldWhere(TableName, AccessStrings.Xwwhai.FldSideTypeR, AccessStrings.SQLType.SQLInt)
                    Catch ex As Exception
                    End Try
                    '2009,01/19k
                End If
                ' In this branch the rows of the wall table are deleted after the column updates.
                ' Because WriteXWWHAI calls this before inserting, the new walls then replace what
                ' was there. The point table is not touched here.
                DeleteFrom(TableName)
            End If
        Catch ex As Exception
            ' Any exception from the create statement, or from DeleteFrom, is reduced to False
            ' with no message recorded.
            rtn = False
        End Try
        Return rtn

    End Function

End Class
