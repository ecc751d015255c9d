' Writes wall records and their points and openings to a SQLite database, and reads them back, as
' part of the DB class. WriteWWWHAI builds one parameterized insert and writes each record. It
' hands each record's points to WritePoints under the same GID. After the connection is closed, it
' flattens every record's openings into one array for SaveRecords. ReadWWWHAI sizes its output
' from the table's row count, maps columns into records by name, then loads points and openings
' per GID. All methods share the class's _command object, use 1-based arrays with index 0 unused,
' and return 0 on success, 10000 on a general failure, or a SQLite error code.
Imports SCLib4
Imports System.Data.SQLite

Partial Public Class DB
    '**** openig physical character *****
    Public Function WriteWWWHAI(ByVal wdata() As FileFormat.WWWHAIxStructure, Optional ByVal HistoryFlag As Boolean = False) As Integer
        ' ans carries the status through every stage: rows, points, openings and job info each run
        ' only while it is still 0.
        Dim ans As Integer = 0
        Dim udata As String
        Dim i, j, br As Integer
        ' When AutoAccess is set the method opens and closes the connection itself; otherwise the
        ' caller must already hold it open.
        If AutoAccess Then Open()
        ' Tables are ensured before the empty-input check, so even a call with no records leaves
        ' them created.
        CreateTables2() : CreateLookupTable()
        '----- データ処理開始 -----
        If (wdata Is Nothing OrElse UBound(wdata) < 1) Then
            If AutoAccess Then Close()
            Return ans
        End If
        '*** create insert sql statement ***
        udata = Queries.SqlQueryText.InsertWwwhaiHead : udata += Queries.SqlQueryText.ColGid : udata += Queries.SqlQueryText.ColBhid : udata += Queries.SqlQueryText.ColThid
        udata += Queries.SqlQueryText.ColWFugo : udata += Queries.SqlQueryText.ColCorner : udata += Queries.SqlQueryText.ColSlitSflag : udata += Queries.SqlQueryText.ColSlitEflag
        udata += Queries.SqlQueryText.ColSlitBflag : udata += Queries.SqlQueryText.ColSlitSodeSflag : udata += Queries.SqlQueryText.ColSlitSodeEflag : udata += Queries.SqlQueryText.ColSlitOpenSflag
        udata += Queries.SqlQueryText.ColSlitOpenEflag : udata += Queries.SqlQueryText.ColFinishLw : udata += Queries.SqlQueryText.ColFinishRw : udata += Queries.SqlQueryText.ColFuseUFlag
        udata += Queries.SqlQueryText.ColFuseUXpos : udata += Queries.SqlQueryText.ColFuseUYpos : udata += Queries.SqlQueryText.ColFuseDFlag : udata += Queries.SqlQueryText.ColFuseDXpos
        udata += Queries.SqlQueryText.ColFuseDYpos : udata += Queries.SqlQueryText.ColJikuXFlag : udata += Queries.SqlQueryText.ColJikuXXpos : udata += Queries.SqlQueryText.ColJikuXYpos
        udata += Queries.SqlQueryText.ColJikuYFlag : udata += Queries.SqlQueryText.ColJikuYXpos : udata += Queries.SqlQueryText.ColJikuYYpos : udata += Queries.SqlQueryText.ColGuid
        udata += Queries.SqlQueryText.ColAttFlag : udata += Queries.SqlQueryText.ColAttHvid
        ' With WallSideOutIn set, the building column is followed by the two side columns;
        ' otherwise the building fragment closes the list. The same flag shapes the values half
        ' and which parameters are bound, so all three must agree.
        If BasicTool.DevelopmentFlag.WallSideOutIn Then
            udata += Queries.SqlQueryText.ColBuilding : udata += Queries.SqlQueryText.ColSideLeft : udata += Queries.SqlQueryText.ColSideRight
        Else
            udata += Queries.SqlQueryText.ColBuildingLast
        End If
        udata += Queries.SqlQueryText.ValuesClause : udata += Queries.SqlQueryText.ValGid : udata += Queries.SqlQueryText.ValBhid : udata += Queries.SqlQueryText.ValThid
        udata += Queries.SqlQueryText.ValWFugo : udata += Queries.SqlQueryText.ValCorner
        udata += Queries.SqlQueryText.ValSlitSflag : udata += Queries.SqlQueryText.ValSlitEflag : udata += Queries.SqlQueryText.ValSlitBflag : udata += Queries.SqlQueryText.ValSlitSodeSflag : udata += Queries.SqlQueryText.ValSlitSodeEflag : udata += Queries.SqlQueryText.ValSlitOpenSflag
        udata += Queries.SqlQueryText.ValSlitOpenEflag
        udata += Queries.SqlQueryText.ValFinishLw : udata += Queries.SqlQueryText.ValFinishRw
        udata += Queries.SqlQueryText.ValFuseUFlag : udata += Queries.SqlQueryText.ValFuseUXpos : udata += Queries.SqlQueryText.ValFuseUYpos : udata += Queries.SqlQueryText.ValFuseDFlag : udata += Queries.SqlQueryText.ValFuseDXpos : udata += Queries.SqlQueryText.ValFuseDYpos
        udata += Queries.SqlQueryText.ValJikuXFlag : udata += Queries.SqlQueryText.ValJikuXXpos : udata += Queries.SqlQueryText.ValJikuXYpos : udata += Queries.SqlQueryText.ValJikuYFlag : udata += Queries.SqlQueryText.ValJikuYXpos : udata += Queries.SqlQueryText.ValJikuYYpos
        udata += Queries.SqlQueryText.ValGuid : udata += Queries.SqlQueryText.ValAttFlag : udata += Queries.SqlQueryText.ValAttHvid
        If BasicTool.DevelopmentFlag.WallSideOutIn Then
            udata += Queries.SqlQueryText.ValBuilding : udata += Queries.SqlQueryText.ValSideLeft : udata += Queries.SqlQueryText.ValSideRight
        Else
            udata += Queries.SqlQueryText.ValBuildingLast
        End If

        '*** write out table ***
        Try
            ' br is kept outside the loop because the openings pass after the connection closes
            ' walks the same range.
            br = UBound(wdata)
            For i = 1 To br                   'データ数分
                ' Parameters are cleared per row because the shared command keeps them between
                ' executions, and WritePoints binds its own set on the same object.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.ParamGid, Data.DbType.Int32).Value = wdata(i).GID
                _command.Parameters.Add(Queries.SqlQueryText.ParamBhid, Data.DbType.Int32).Value = wdata(i).BHID
                _command.Parameters.Add(Queries.SqlQueryText.ParamThid, Data.DbType.Int32).Value = wdata(i).THID
                _command.Parameters.Add(Queries.SqlQueryText.ParamWFugo, Data.DbType.String).Value = wdata(i).WFugo
                _command.Parameters.Add(Queries.SqlQueryText.ParamCorner, Data.DbType.Int16).Value = wdata(i).Corner
                _command.Parameters.Add(Queries.SqlQueryText.ParamSlitSflag, Data.DbType.Int16).Value = wdata(i).Slit.Sflag
                _command.Parameters.Add(Queries.SqlQueryText.ParamSlitEflag, Data.DbType.Int16).Value = wdata(i).Slit.Eflag
                _command.Parameters.Add(Queries.SqlQueryText.ParamSlitBflag, Data.DbType.Int16).Value = wdata(i).Slit.Bflag
                _command.Parameters.Add(Queries.SqlQueryText.ParamSlitSodeSflag, Data.DbType.Int16).Value = wdata(i).Slit.SodeSflag
                _command.Parameters.Add(Queries.SqlQueryText.ParamSlitSodeEflag, Data.DbType.Int16).Value = wdata(i).Slit.SodeEflag
                _command.Parameters.Add(Queries.SqlQueryText.ParamSlitOpenSflag, Data.DbType.Int16).Value = wdata(i).Slit.OpenSflag
                _command.Parameters.Add(Queries.SqlQueryText.ParamSlitOpenEflag, Data.DbType.Int16).Value = wdata(i).Slit.OpenEflag
                _command.Parameters.Add(Queries.SqlQueryText.ParamFinishLw, Data.DbType.Double).Value = wdata(i).Fks.LW
                _command.Parameters.Add(Queries.SqlQueryText.ParamFinishRw, Data.DbType.Double).Value = wdata(i).Fks.RW
                _command.Parameters.Add(Queries.SqlQueryText.ParamFuseUFlag, Data.DbType.String).Value = wdata(i).FugoPos.FuseU.Flag
                _command.Parameters.Add(Queries.SqlQueryText.ParamFuseUXpos, Data.DbType.Double).Value = wdata(i).FugoPos.FuseU.Xpos
                _command.Parameters.Add(Queries.SqlQueryText.ParamFuseUYpos, Data.DbType.Double).Value = wdata(i).FugoPos.FuseU.Ypos
                _command.Parameters.Add(Queries.SqlQueryText.ParamFuseDFlag, Data.DbType.String).Value = wdata(i).FugoPos.FuseD.Flag
                _command.Parameters.Add(Queries.SqlQueryText.ParamFuseDXpos, Data.DbType.Double).Value = wdata(i).FugoPos.FuseD.Xpos
                _command.Parameters.Add(Queries.SqlQueryText.ParamFuseDYpos, Data.DbType.Double).Value = wdata(i).FugoPos.FuseD.Ypos
                _command.Parameters.Add(Queries.SqlQueryText.ParamJikuXFlag, Data.DbType.String).Value = wdata(i).FugoPos.JikuX.Flag
                _command.Parameters.Add(Queries.SqlQueryText.ParamJikuXXpos, Data.DbType.Double).Value = wdata(i).FugoPos.JikuX.Xpos
                _command.Parameters.Add(Queries.SqlQueryText.ParamJikuXYpos, Data.DbType.Double).Value = wdata(i).FugoPos.JikuX.Ypos
                _command.Parameters.Add(Queries.SqlQueryText.ParamJikuYFlag, Data.DbType.String).Value = wdata(i).FugoPos.JikuY.Flag
                _command.Parameters.Add(Queries.SqlQueryText.ParamJikuYXpos, Data.DbType.Double).Value = wdata(i).FugoPos.JikuY.Xpos
                _command.Parameters.Add(Queries.SqlQueryText.ParamJikuYYpos, Data.DbType.Double).Value = wdata(i).FugoPos.JikuY.Ypos
                _command.Parameters.Add(Queries.SqlQueryText.ParamGuid, Data.DbType.String).Value = wdata(i).GUID
                _command.Parameters.Add(Queries.SqlQueryText.ParamAttFlag, Data.DbType.Int16).Value = wdata(i).ATT.Flag
                _command.Parameters.Add(Queries.SqlQueryText.ParamAttHvid, Data.DbType.Int32).Value = wdata(i).ATT.HVID
                ' Building is bound in both flag modes, since both SQL shapes contain a building
                ' placeholder.
                _command.Parameters.Add(Queries.SqlQueryText.ParamBuilding, Data.DbType.Int32).Value = wdata(i).BUI
                If BasicTool.DevelopmentFlag.WallSideOutIn Then
                    _command.Parameters.Add(Queries.SqlQueryText.ParamSideLeft, Data.DbType.Int32).Value = wdata(i).SideType.Left
                    _command.Parameters.Add(Queries.SqlQueryText.ParamSideRight, Data.DbType.Int32).Value = wdata(i).SideType.Right
                End If
                ' CommandText is set inside the loop because WritePoints replaces it with the
                ' point insert on the shared command, so the next record would otherwise run the
                ' wrong statement.
                _command.CommandText = udata
                ans = _command.ExecuteNonQuery
                ' An insert that reports no affected rows counts as failure: 1 row affected gives
                ' 0 and the loop continues, while 0 rows gives 10000 and ends it.
                If ans > 0 Then ans = 0 Else ans = 10000
                If ans <> 0 Then Exit For
                ' The wall's points are inserted right after its row, keyed by the same GID.
                ans = WritePoints(wdata(i).GID, wdata(i).Point)
                If ans <> 0 Then Exit For
            Next
        Catch ex1 As SQLiteException
            ' A SQLite failure returns the provider's error code instead of 10000, so callers can
            ' tell database errors from general ones.
            ans = ex1.ErrorCode
        Catch ex As Exception
            ' The message is kept so the caller can read it after the 10000 result.
            _lastErrorMessage = ex.Message
            ans = 10000
        End Try
        ' Any nonzero result, from either catch or from a failed row, clears the success flag.
        If ans <> 0 Then _succeeded = False 'Flagをクリア
        '┏-------------------DataBase Close------------------┓
        If AutoAccess Then Close()
        '┗-------------------DataBase Close------------------┛
        '*** Write OPEN Information ***
        If ans = 0 Then
            ' Openings are gathered only when every wall row and its points were written. Each
            ' record's Open array is flattened into fd, which grows one slot at a time with index
            ' 0 unused. For example, records holding 2, 0 and 1 openings give fd(1) and fd(2) from
            ' the first record and fd(3) from the third.
            Dim er As Integer = 0
            Dim fd(0) As FileFormat.WWKHAIxStructure
            For i = 1 To br
                ' A null Open array or one with only index 0 means the record has no openings to
                ' add.
                If wdata(i).Open Is Nothing OrElse UBound(wdata(i).Open) = 0 Then Continue For
                For j = 1 To UBound(wdata(i).Open)
                    er += 1
                    ReDim Preserve fd(er)
                    fd(er) = wdata(i).Open(j).Clone
                Next
            Next
            ' SaveRecords' result becomes the method's result, so a failed opening save also skips
            ' UpdateJobInfo.
            ans = SaveRecords(fd)
        End If
        ' Job info is updated only when walls, points and openings all succeeded.
        If ans = 0 Then UpdateJobInfo()
        Return ans
    End Function

    ''' <summary>
    ''' Inserts one row per point of a single wall, each tagged with the wall's GID; it is called
    ''' once per wall, right after that wall's row is written.
    ''' </summary>
    Private Function WritePoints(ByVal GID As Integer, ByVal pdat() As FileFormat.WWWHAIxStructure.WWWPOINTxStructure) As Integer
        Dim udata As String
        Dim ans As Integer = 0
        Dim i As Integer

        ' A null array, or one holding only index 0, writes nothing and counts as success.
        If pdat Is Nothing OrElse UBound(pdat) < 1 Then Return 0
        udata = Queries.SqlQueryText.InsertWwwhaiPointHead
        udata += Queries.SqlQueryText.ColGid : udata += Queries.SqlQueryText.ColPointNo : udata += Queries.SqlQueryText.ColNodeId : udata += Queries.SqlQueryText.ColOffsetX : udata += Queries.SqlQueryText.ColOffsetY : udata += Queries.SqlQueryText.ColOffsetZ : udata += Queries.SqlQueryText.ColAutoFlag : udata += Queries.SqlQueryText.ValuesClause
        udata += Queries.SqlQueryText.ValGid : udata += Queries.SqlQueryText.ValPointNo : udata += Queries.SqlQueryText.ValNodeId : udata += Queries.SqlQueryText.ValOffsetX : udata += Queries.SqlQueryText.ValOffsetY : udata += Queries.SqlQueryText.ValOffsetZ : udata += Queries.SqlQueryText.ValAutoFlag
        '**** Insert SQL文作成 ****
        Try
            ' The statement text is built once and reused for every point.
            For i = 1 To UBound(pdat)
                _command.Parameters.Clear()                                           'パラメータクリア
                _command.Parameters.Add(Queries.SqlQueryText.ParamGid, Data.DbType.Int32).Value = GID
                ' The stored point number is the array index, so points are numbered 1, 2, 3 in
                ' array order rather than taken from a field of the point.
                _command.Parameters.Add(Queries.SqlQueryText.ParamPointNo, Data.DbType.Int16).Value = i
                _command.Parameters.Add(Queries.SqlQueryText.ParamNodeId, Data.DbType.Int32).Value = pdat(i).NodeID
                _command.Parameters.Add(Queries.SqlQueryText.ParamOffsetX, Data.DbType.Double).Value = pdat(i).Offset.X
                _command.Parameters.Add(Queries.SqlQueryText.ParamOffsetY, Data.DbType.Double).Value = pdat(i).Offset.Y
                _command.Parameters.Add(Queries.SqlQueryText.ParamOffsetZ, Data.DbType.Double).Value = pdat(i).Offset.Z
                _command.Parameters.Add(Queries.SqlQueryText.ParamAutoFlag, Data.DbType.Int16).Value = pdat(i).AutoFlag
                _command.CommandText = udata
                ans = _command.ExecuteNonQuery
                ' A positive row count maps to 0, and the loop moves on to the next point without
                ' checking, so the value returned comes from the last insert unless an exception
                ' ends the loop early.
                If (ans > 0) Then ans = 0
            Next
        Catch ex1 As SQLiteException
            ' An exception stops the remaining points, and its code goes back to WriteWWWHAI,
            ' which then stops writing further walls.
            ans = ex1.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ans = 10000
        End Try
        Return ans
    End Function

    '**** Reading WWWHAI Data ****
    Public Overloads Function ReadWWWHAI(ByRef rdatas() As FileFormat.WWWHAIxStructure, Optional ByVal whereinfo As String = "SELECT * FROM WWWHAI") As Integer
        Dim bdr As SQLiteDataReader = Nothing
        Dim Sval As String
        Dim colName As String
        Dim bi As Integer = 0
        Dim ii, i As Integer
        ' rdatas is reset first, so when the table is empty the caller gets an array holding only
        ' index 0.
        ReDim rdatas(0)

        '*** Open Physcal Database ***
        If AutoAccess Then Open()
        '*** Reading Data ***
        i = GetRecordNumber(Queries.SqlQueryText.TableWwwhai, "")       'count data number
        If i < 1 Then           '   no data
            If AutoAccess Then Close()
            Return 0
        End If
        ReDim rdatas(i)
        ' Every slot gets a freshly constructed record before reading, so fields whose column is
        ' NULL or not selected keep that record's defaults.
        For ii = 1 To i
            rdatas(ii) = New FileFormat.WWWHAIxStructure
        Next
        Sval = whereinfo
        Try
            _command.CommandText = Sval
            bdr = _command.ExecuteReader()                 'データリード
            ' i is the slot for the next row; rows fill from index 1, so after n rows i is n + 1.
            i = 1
            Do
                bdr.Read()
                If bdr.HasRows = False Then Exit Do
                For ii = 0 To bdr.FieldCount - 1
                    ' NULL values are skipped rather than assigned, which leaves the default from
                    ' the freshly constructed record.
                    If bdr.IsDBNull(ii) Then
                        'Ignore
                    Else
                        colName = bdr.GetName(ii)
                        ' Columns are matched by name, so the column order in the query does not
                        ' matter, and columns with no matching Case are ignored.
                        Select Case colName               'カラム名で判定
                            'Table:WWWHAI ------------------------------------------
                            Case Queries.SqlQueryText.NameGid
                                rdatas(i).GID = bdr(Queries.SqlQueryText.NameGid)
                            Case Queries.SqlQueryText.NameBhid
                                rdatas(i).BHID = bdr(Queries.SqlQueryText.NameBhid)
                            Case Queries.SqlQueryText.NameThid
                                rdatas(i).THID = bdr(Queries.SqlQueryText.NameThid)
                            Case Queries.SqlQueryText.NameWFugo
                                rdatas(i).WFugo = bdr(Queries.SqlQueryText.NameWFugo)
                            Case Queries.SqlQueryText.NameCorner
                                rdatas(i).Corner = bdr(Queries.SqlQueryText.NameCorner)

                            Case Queries.SqlQueryText.NameSlitSflag
                                rdatas(i).Slit.Sflag = bdr(Queries.SqlQueryText.NameSlitSflag)
                            Case Queries.SqlQueryText.NameSlitEflag
                                rdatas(i).Slit.Eflag = bdr(Queries.SqlQueryText.NameSlitEflag)
                            Case Queries.SqlQueryText.NameSlitBflag
                                rdatas(i).Slit.Bflag = bdr(Queries.SqlQueryText.NameSlitBflag)
                            Case Queries.SqlQueryText.NameSlitSodeSflag
                                rdatas(i).Slit.SodeSflag = bdr(Queries.SqlQueryText.NameSlitSodeSflag)
                            Case Queries.SqlQueryText.NameSlitSodeEflag
                                rdatas(i).Slit.SodeEflag = bdr(Queries.SqlQueryText.NameSlitSodeEflag)
                            Case Queries.SqlQueryText.NameSlitOpenSflag
                                rdatas(i).Slit.OpenSflag = bdr(Queries.SqlQueryText.NameSlitOpenSflag)
                            Case Queries.SqlQueryText.NameSlitOpenEflag
                                rdatas(i).Slit.OpenEflag = bdr(Queries.SqlQueryText.NameSlitOpenEflag)

                            Case Queries.SqlQueryText.NameFinishLw
                                rdatas(i).Fks.LW = bdr(Queries.SqlQueryText.NameFinishLw)
                            Case Queries.SqlQueryText.NameFinishRw
                                rdatas(i).Fks.RW = bdr(Queries.SqlQueryText.NameFinishRw)

                            Case Queries.SqlQueryText.NameFuseUFlag
                                rdatas(i).FugoPos.FuseU.Flag = bdr(Queries.SqlQueryText.NameFuseUFlag)
                            Case Queries.SqlQueryText.NameFuseUXpos
                                rdatas(i).FugoPos.FuseU.Xpos = bdr(Queries.SqlQueryText.NameFuseUXpos)
                            Case Queries.SqlQueryText.NameFuseUYpos
                                rdatas(i).FugoPos.FuseU.Ypos = bdr(Queries.SqlQueryText.NameFuseUYpos)

                            Case Queries.SqlQueryText.NameFuseDFlag
                                rdatas(i).FugoPos.FuseD.Flag = bdr(Queries.SqlQueryText.NameFuseDFlag)
                            Case Queries.SqlQueryText.NameFuseDXpos
                                rdatas(i).FugoPos.FuseD.Xpos = bdr(Queries.SqlQueryText.NameFuseDXpos)
                            Case Queries.SqlQueryText.NameFuseDYpos
                                rdatas(i).FugoPos.FuseD.Ypos = bdr(Queries.SqlQueryText.NameFuseDYpos)

                            Case Queries.SqlQueryText.NameJikuXFlag
                                rdatas(i).FugoPos.JikuX.Flag = bdr(Queries.SqlQueryText.NameJikuXFlag)
                            Case Queries.SqlQueryText.NameJikuXXpos
                                rdatas(i).FugoPos.JikuX.Xpos = bdr(Queries.SqlQueryText.NameJikuXXpos)
                            Case Queries.SqlQueryText.NameJikuXYpos
                                rdatas(i).FugoPos.JikuX.Ypos = bdr(Queries.SqlQueryText.NameJikuXYpos)

                            Case Queries.SqlQueryText.NameJikuYFlag
                                rdatas(i).FugoPos.JikuY.Flag = bdr(Queries.SqlQueryText.NameJikuYFlag)
                            Case Queries.SqlQueryText.NameJikuYXpos
                                rdatas(i).FugoPos.JikuY.Xpos = bdr(Queries.SqlQueryText.NameJikuYXpos)
                            Case Queries.SqlQueryText.NameJikuYYpos
                                rdatas(i).FugoPos.JikuY.Ypos = bdr(Queries.SqlQueryText.NameJikuYYpos)

                            Case Queries.SqlQueryText.NameGuid
                                rdatas(i).GUID = bdr(Queries.SqlQueryText.NameGuid)
                            Case Queries.SqlQueryText.NameAttFlag
                                rdatas(i).ATT.Flag = bdr(Queries.SqlQueryText.NameAttFlag)
                            Case Queries.SqlQueryText.NameAttHvid
                                rdatas(i).ATT.HVID = bdr(Queries.SqlQueryText.NameAttHvid)
                            Case Queries.SqlQueryText.NameBuilding
                                rdatas(i).BUI = bdr(Queries.SqlQueryText.NameBuilding)
                            Case Queries.SqlQueryText.NameSideLeft
                                rdatas(i).SideType.Left = bdr(Queries.SqlQueryText.NameSideLeft)
                            Case Queries.SqlQueryText.NameSideRight
                                rdatas(i).SideType.Right = bdr(Queries.SqlQueryText.NameSideRight)
                        End Select
                    End If
                Next
                i += 1
            Loop
            bdr.Close()
            ' i below 2 means no row was read, which counts as failure (10000) even though the
            ' table count was positive.
            If i < 2 Then
                bi = 10000
            Else
                For ii = 1 To i - 1
                    ' Only records with Corner above 1 get node points loaded: Corner 2 loads
                    ' them, while Corner 0 or 1 leaves Point as constructed. A LoadNodePoints
                    ' failure becomes 10000 and stops the remaining records, openings included.
                    If rdatas(ii).Corner > 1 Then       'Wallの場合はPOINT座標を取得する
                        bi = LoadNodePoints(rdatas(ii).GID, rdatas(ii).Point)
                        If bi <> 0 Then
                            bi = 10000
                            Exit For
                        End If
                    End If
                    ' Openings are looked up for every record, whatever its Corner, by its
                    ' GID.
                    LoadRecords(rdatas(ii).Open, Queries.SqlQueryText.WhereWgidFrom & rdatas(ii).GID)
                Next
            End If
        Catch ex1 As SQLiteException
            ' As in the write path, a SQLite failure returns its own error code and a general one
            ' returns 10000 with the message kept.
            bi = ex1.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            bi = 10000
        Finally
            ' The Finally closes the reader if an exception left it open, before the connection
            ' may be closed below.
            If bdr IsNot Nothing AndAlso Not bdr.IsClosed Then bdr.Close()
        End Try
        ' Any nonzero result clears the success flag, matching the write path.
        If bi <> 0 Then _succeeded = False 'Flagをクリア
        '┏-------------------DataBase Close------------------┓
        If AutoAccess Then Close()
        '┗-------------------DataBase Close------------------┛
        Return bi
    End Function

End Class   'end of Class Define
