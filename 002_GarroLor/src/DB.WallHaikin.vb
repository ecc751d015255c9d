' Moves settings between structure arrays and SQLite tables through the shared _command: one
' access record, button view settings grouped by category, and wall-haikin control entries with
' their detail rows. Every public method here follows one pattern. It calls Open when AutoAccess
' is set, runs SQL built by joining SQL constants, and copies reader columns into structure fields
' by column name. It then calls Close when AutoAccess is set. Arrays keep slot 0 empty, so an
' upper bound below 1 means no data. A result of 0 means success; otherwise it is an
' SQLiteException's ErrorCode or 10000, and any nonzero result clears _succeeded.
Imports SCLib4
Imports System.Data.SQLite

Partial Public Class DB



#Region "TblAccess"

    ''' <summary>
    ''' Fills TblAccessData from the access table. The structure is replaced first, so with no rows
    ''' the caller gets a fresh one, and after a failure it may be partly filled. Every row read
    ''' writes into the same fields, so with several rows the last row's non-null values win.
    ''' </summary>
    Public Function ReadTblAccess(ByRef TblAccessData As FileFormat.TblAccessxStructure) As Integer

        Dim sqlstr As String
        Dim ReturnCode As Integer = 0
        Dim RecNum As Integer

        'DB名が設定されていないか、tableファイルでなければ標準のDBをセットする
        TblAccessData = New FileFormat.TblAccessxStructure
        ' An empty DBname, or one that does not contain TB.TableFile, is replaced by
        ' BasicTool.TableFile, and the change stays on the instance for later calls.
        If (DBname = "" Or DBname.Contains(TB.TableFile) = False) Then
            DBname = BasicTool.TableFile
        End If

        'DB Open
        If (AutoAccess = True) Then
            Open()
        End If

        'データ数の取得
        RecNum = GetRecordNumber(TN.TblAccess, "") '最後のID番号を取得
        ' A count below 1 returns 0 without querying, so an empty table is not an error; Close
        ' runs first only under AutoAccess, matching the Open above.
        If (RecNum < 1) Then
            'データがない
            If (AutoAccess = True) Then
                Close()
            End If
            Return 0
        End If
        '取り込んだデータ数分DBから取り込む
        sqlstr = SQL.TblAccess

        Dim reader As SQLiteDataReader = Nothing
        Try
            _command.CommandText = sqlstr
            reader = _command.ExecuteReader()

            ' RecNum now counts rows read, starting at 1, so after the loop RecNum - 1 is the
            ' number of rows; below 2 means the count found rows but the query returned none,
            ' which is reported as 10000.
            RecNum = 1

            ' The Boolean returned by Read is not used; the loop exits only when HasRows reports
            ' False after a Read.
            Do While (True)
                reader.Read()
                If Not reader.HasRows Then
                    Exit Do
                End If

                ' Columns are matched by name, so their order in the query does not matter;
                ' unknown columns are skipped and a null column leaves its field unchanged.
                For i As Integer = 0 To reader.FieldCount - 1

                    If reader.IsDBNull(i) = False Then

                        Dim fld As String = reader.GetName(i)

                        Select Case fld
                            Case FN.AppName
                                TblAccessData.AppName = reader(FN.AppName)
                            Case FN.AppVersion
                                TblAccessData.AppVersion = reader(FN.AppVersion)
                            Case FN.UpdateDateTime
                                TblAccessData.UpdateDateTime = reader(FN.UpdateDateTime)
                            Case FN.UpDateUserName
                                TblAccessData.UpDateUserName = reader(FN.UpDateUserName)
                            Case FN.TableVersion
                                TblAccessData.TableVersion = reader(FN.TableVersion)
                            Case FN.Title
                                TblAccessData.Title = reader(FN.Title)
                            Case FN.Comment
                                TblAccessData.Comment = reader(FN.Comment)
                        End Select

                    End If
                Next i
                RecNum += 1
            Loop

            If RecNum < 2 Then
                ReturnCode = 10000
            End If
            reader.Close()

        Catch ex As SQLiteException
            ' The SQLite error code becomes the result, and on this path _lastErrorMessage is not
            ' set.
            ReturnCode = ex.ErrorCode

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ReturnCode = 10000

        Finally
            ' This covers the exception paths, where the Close after the loop was skipped.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        ' This method only clears _succeeded, so a successful call leaves it as it was.
        If (ReturnCode <> 0) Then
            _succeeded = False
        End If

        'DB Close
        If (AutoAccess = True) Then
            Close()
        End If

        Return ReturnCode
    End Function

    ''' <summary>
    ''' Sends the drop, create, column and initial-insert pieces as one batch. A negative
    ''' affected-row result triggers DeleteFrom on the access table, and any exception makes the
    ''' result False without being rethrown.
    ''' </summary>
    Private Function CreateAccessTable() As Boolean

        Dim sqlstr As String
        Dim rtn As Boolean = True

        sqlstr = SQL.TblAccessDrop
        sqlstr &= SQL.TblAccessCreate
        sqlstr &= SQL.TblAccessCreate0
        sqlstr &= SQL.TblAccessCreate1
        sqlstr &= SQL.TblAccessCreate2
        sqlstr &= SQL.TblAccessCreate3
        sqlstr &= SQL.TblAccessCreateEnd
        sqlstr &= SQL.TblAccessInstBfr

        Try
            _command.CommandText = sqlstr
            If _command.ExecuteNonQuery() < 0 Then
                Call DeleteFrom(TN.TblAccess)
            End If
        Catch ex As Exception
            rtn = False
        End Try

        Return rtn
    End Function
#End Region

#Region "ボタン設定テーブル"

    ''' <summary>
    ''' ボタン設定テーブル作成
    ''' </summary>
    ''' <param name="category">カテゴリー</param>
    ''' <param name="ViewSetdata">ボタンデータ</param>
    Public Function WriteViewSetTable(ByVal Category As Integer, ByVal ViewSetdata() As FileFormat.ViewSetxStructure) As Integer

        Dim sqlstr As String
        Dim ReturnCode As Integer = 0
        Dim RecNum As Integer

        'DB Open
        If (AutoAccess = True) Then
            Open()
        End If

        ' This runs before the empty check, so Nothing or an array with only slot 0 still creates
        ' the table and deletes the category's rows, and then writes no rows.
        Call DeleteViewSetRows(Category)

        If ViewSetdata Is Nothing OrElse UBound(ViewSetdata) < 1 Then
            'データがない
            If (AutoAccess = True) Then
                Close()
            End If
            ' This early return also skips SaveHeaderInfo, which the normal path calls after
            ' closing.
            Return ReturnCode
        End If

        '作成したデータ数分DBに書き込む
        '書き込み用SQL文の設定
        sqlstr = SQL.TblViewSetInst
        sqlstr &= SQL.TblViewSetInst8
        sqlstr &= SQL.TblViewSetInst0
        sqlstr &= SQL.TblViewSetInst1
        sqlstr &= SQL.TblViewSetInst2
        sqlstr &= SQL.TblViewSetInst3
        sqlstr &= SQL.TblViewSetInst4
        sqlstr &= SQL.TblViewSetInst9
        sqlstr &= SQL.TblViewSetInstA
        sqlstr &= SQL.TblViewSetInst5
        sqlstr &= SQL.InstSeparator
        sqlstr &= SQL.TblViewSetInst7
        sqlstr &= SQL.TblViewSetInstB
        sqlstr &= SQL.TblViewSetInstC
        sqlstr &= SQL.TblViewSetInstD
        sqlstr &= SQL.TblViewSetInstE
        sqlstr &= SQL.TblViewSetInstF
        sqlstr &= SQL.TblViewSetInstG
        sqlstr &= SQL.TblViewSetInstH
        sqlstr &= SQL.TblViewStyleSetInstEnd

        Try
            '書き込み
            For RecNum = 1 To UBound(ViewSetdata)

                ' Parameters are cleared for each row because _command is shared; on the first row
                ' this also drops the category parameter left by DeleteViewSetRows.
                _command.Parameters.Clear()

                _command.Parameters.Add(PN.LineID, DbType.Int16).Value = ViewSetdata(RecNum).LineID
                ' Category comes from the argument, not from the row, so every inserted row is
                ' tagged with the category whose rows were just deleted.
                _command.Parameters.Add(PN.Category, DbType.Int16).Value = Category
                _command.Parameters.Add(PN.OnOff, DbType.Int16).Value = ViewSetdata(RecNum).OnOff
                _command.Parameters.Add(PN.Color, DbType.Int32).Value = ViewSetdata(RecNum).Color
                _command.Parameters.Add(PN.LineKind, DbType.Int16).Value = ViewSetdata(RecNum).LineKind
                _command.Parameters.Add(PN.LineWidth, DbType.Double).Value = ViewSetdata(RecNum).LineWidth
                _command.Parameters.Add(PN.FillType, DbType.Int16).Value = ViewSetdata(RecNum).FillType
                _command.Parameters.Add(PN.FontName, DbType.String).Value = ViewSetdata(RecNum).FontName
                _command.Parameters.Add(PN.FontSize, DbType.Double).Value = ViewSetdata(RecNum).FontSize


                _command.CommandText = sqlstr
                ' A positive affected-row count becomes 0. Each row overwrites ReturnCode, so a
                ' nonzero value does not stop the loop and only the last row's value is returned.
                ' An exception ends the loop early and leaves the later rows unwritten.
                ReturnCode = _command.ExecuteNonQuery()
                If (ReturnCode > 0) Then
                    ReturnCode = 0
                End If

            Next

        Catch ex As SQLiteException
            ReturnCode = ex.ErrorCode

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ReturnCode = 10000

        End Try
        If (ReturnCode <> 0) Then
            _succeeded = False
        End If

        'DB Close
        If (AutoAccess = True) Then
            Close()
        End If

        ' This runs after Close whatever ReturnCode is, including after an exception.
        Call SaveHeaderInfo(True)

        Return ReturnCode

    End Function

    ''' <summary>
    ''' ボタン設定テーブル読み込み
    ''' </summary>
    Public Function ReadViewSetTable(ByVal Category As Integer, ByRef ViewSetdata() As FileFormat.ViewSetxStructure) As Integer

        Dim sqlstr As String
        Dim ReturnCode As Integer = 0
        Dim RecNum As Integer
        Dim Wstr As String

        '配列の設定
        ReDim ViewSetdata(0)

        'DB Open
        If (AutoAccess = True) Then
            Open()
        End If

        'データ数の取得
        Wstr = SQL.Category & Category
        ' The count uses SQL.Category followed by the value as its filter. For example, Category 3
        ' with five stored rows gives RecNum 5, and the array then has slots 0 to 5.
        RecNum = GetRecordNumber(TN.TblViewSet, Wstr) '最後のレコード数を取得
        If (RecNum < 1) Then
            'データがない
            If (AutoAccess = True) Then
                Close()
            End If
            ' This returns 0 with a one-slot array, the same shape that WriteViewSetTable treats
            ' as empty.
            Return 0
        End If
        '取り込んだデータ数分DBから取り込む
        '配列の再設定
        ReDim ViewSetdata(RecNum)
        ' Slots 1 to RecNum get new structures, so a null column, or a row the query does not
        ' return, leaves default values in place.
        For RecNum = 1 To UBound(ViewSetdata)
            ViewSetdata(RecNum) = New FileFormat.ViewSetxStructure
        Next

        '検索用SQL文の設定
        sqlstr = SQL.TblViewSet & Category

        Dim reader As SQLiteDataReader = Nothing
        Try
            ' The category value is appended to the query text, not passed as a parameter, and it
            ' must select the same rows the count saw.
            _command.CommandText = sqlstr
            reader = _command.ExecuteReader()

            RecNum = 1

            ' If the query returns more rows than were counted, RecNum passes UBound and the
            ' general catch turns the exception into 10000; fewer rows leave the trailing slots at
            ' their defaults.
            Do While (True)
                reader.Read()
                If Not reader.HasRows Then
                    Exit Do
                End If

                For i As Integer = 0 To reader.FieldCount - 1

                    If reader.IsDBNull(i) = False Then

                        Dim fld As String = reader.GetName(i)

                        Select Case fld
                            Case FN.LineID
                                ViewSetdata(RecNum).LineID = reader(FN.LineID)
                            Case FN.OnOff
                                ViewSetdata(RecNum).OnOff = reader(FN.OnOff)
                            Case FN.Color
                                ViewSetdata(RecNum).Color = reader(FN.Color)
                            Case FN.LineKind
                                ViewSetdata(RecNum).LineKind = reader(FN.LineKind)
                            Case FN.LineWidth
                                ' Val parses the value's text form, so a number stored as text
                                ' still converts, and text that does not start with a number gives
                                ' 0.
                                ViewSetdata(RecNum).LineWidth = Val(reader(FN.LineWidth))
                            Case FN.FillType
                                ViewSetdata(RecNum).FillType = reader(FN.FillType)
                            Case FN.FontName
                                ViewSetdata(RecNum).FontName = reader(FN.FontName)
                            Case FN.FontSize
                                ViewSetdata(RecNum).FontSize = Val(reader(FN.FontSize))
                        End Select

                    End If
                Next i
                RecNum += 1
            Loop

            If RecNum < 2 Then
                ReturnCode = 10000
            End If
            reader.Close()

        Catch ex As SQLiteException
            ReturnCode = ex.ErrorCode

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ReturnCode = 10000

        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        If (ReturnCode <> 0) Then
            _succeeded = False
        End If

        'DB Close
        If (AutoAccess = True) Then
            Close()
        End If

        Return ReturnCode
    End Function

    ''' <summary>
    ''' viewStyleテーブル作成
    ''' </summary>
    ''' <param name="category"></param>
    ''' <remarks>v108</remarks>
    Private Function DeleteViewSetRows(category As Integer) As Boolean

        Dim sqlstr As String
        Dim rtn As Boolean = True

        'テーブル作成
        sqlstr = SQL.TblViewSetCreat
        sqlstr &= SQL.TblViewSetCreat8
        sqlstr &= SQL.TblViewSetCreat0
        sqlstr &= SQL.TblViewSetCreat1
        sqlstr &= SQL.TblViewSetCreat2
        sqlstr &= SQL.TblViewSetCreat3
        sqlstr &= SQL.TblViewSetCreat4
        sqlstr &= SQL.TblViewSetCreat9
        sqlstr &= SQL.TblViewSetCreatA
        sqlstr &= SQL.TblViewStyleSetCreatEnd

        ' If the create statement fails, the result is False but the delete below still runs;
        ' WriteViewSetTable ignores the result either way.
        Try
            _command.CommandText = sqlstr
            _command.ExecuteNonQuery()
        Catch ex As Exception
            rtn = False
        End Try

        ' Only this category's rows are deleted, with the same category filter as ReadViewSetTable,
        ' so the buttons of the other categories stay.
        Try
            _command.Parameters.Clear()
            _command.Parameters.Add(PN.Category, DbType.Int16).Value = category
            ' PN.Category is both the placeholder in the text and the parameter name, so the two
            ' match; the parameter stays on _command after this call.
            _command.CommandText = My.Resources.CommandDeleteFrom & TN.TblViewSet & SQL.Category & PN.Category
            _command.ExecuteNonQuery()
        Catch ex As Exception
            rtn = False
        End Try

        Return rtn
    End Function
#End Region

    ''' <summary>
    ''' Writes each control entry and then its detail rows. The TblID stored is the array position,
    ''' not the entry's own TblID field, so IDs are renumbered on every write. For example, slots 0
    ''' to 3 store IDs 1, 2 and 3, and InsertDetails gets the same numbers.
    ''' </summary>
    Public Function WriteTblWallHaikinAll(ByVal TblWallHaikinCtrlData() As FileFormat.TblWallHaikinCtrlxStructure) As Integer

        Dim sqlstr As String
        Dim ReturnCode As Integer = 0
        Dim RecNum As Integer

        'DB名が設定されていないか、tableファイルでなければ標準のDBをセットする
        If (DBname = "" Or DBname.Contains(TB.TableFile) = False) Then
            DBname = BasicTool.TableFile
        End If

        'DB Open
        If (AutoAccess = True) Then
            Open()
        End If

        ' Both table setup calls run before the empty check, so they take effect even when no rows
        ' are written, and their Boolean results are ignored.
        Call CreateWallHaikinTable()
        Call CreateWallTable()

        If TblWallHaikinCtrlData Is Nothing OrElse UBound(TblWallHaikinCtrlData) < 1 Then
            'データがない
            If (AutoAccess = True) Then
                Close()
            End If
            Return ReturnCode
        End If

        '作成したデータ数分DBに書き込む
        '書き込み用SQL文の設定
        sqlstr = SQL.TblWallHaikinInst
        sqlstr &= SQL.TblWallHaikinCtrlInst
        sqlstr &= SQL.TblWallHaikinCtrlInst0
        sqlstr &= SQL.TblWallHaikinCtrlInst1
        sqlstr &= SQL.InstSeparator
        sqlstr &= SQL.TblWallHaikinCtrlInst2
        sqlstr &= SQL.TblWallHaikinCtrlInst3
        sqlstr &= SQL.TblWallHaikinInstEnd

        Try
            '書き込み
            For RecNum = 1 To UBound(TblWallHaikinCtrlData)

                ' Cleared for each entry because the same _command is used across the loop and by
                ' the calls inside it.
                _command.Parameters.Clear()

                _command.Parameters.Add(PN.TblID, DbType.Int16).Value = RecNum
                _command.Parameters.Add(PN.TableName, DbType.String).Value = TblWallHaikinCtrlData(RecNum).TableName
                _command.Parameters.Add(PN.UseFlag, DbType.String).Value = TblWallHaikinCtrlData(RecNum).UseFlag
                _command.CommandText = sqlstr

                ReturnCode = _command.ExecuteNonQuery()
                If (ReturnCode > 0) Then
                    ReturnCode = 0
                End If

                ' The detail insert's result replaces the control insert's result. The loop stops
                ' at the first table whose details fail, and that code is returned.
                ReturnCode = InsertDetails(RecNum, TblWallHaikinCtrlData(RecNum).TblWallHaikin)
                If (ReturnCode <> 0) Then Exit For
            Next

        Catch ex As SQLiteException
            ReturnCode = ex.ErrorCode

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ReturnCode = 10000

        End Try
        If (ReturnCode <> 0) Then
            _succeeded = False
        End If

        'DB Close
        If (AutoAccess = True) Then
            Close()
        End If

        Return ReturnCode
    End Function

    ''' <summary>
    ''' Reads all control rows, then loads each entry's details by the TblID read from the table. If
    ''' the control table is empty or any step fails, the caller gets the DefaultDataSet array
    ''' instead. On failure the nonzero code is still returned along with the defaults.
    ''' </summary>
    Public Function ReadTblWallHaikinAll(ByRef TblWallHaikinCtrlData() As FileFormat.TblWallHaikinCtrlxStructure) As Integer

        Dim sqlstr As String
        Dim ReturnCode As Integer
        Dim RecNum As Integer
        Dim ctrlRecNum As Integer
        Dim TblDefault(1) As FileFormat.TblWallHaikinCtrlxStructure

        '配列の設定
        ReDim TblWallHaikinCtrlData(0)

        'DB名が設定されていないか、tableファイルでなければ標準のDBをセットする
        If (DBname = "" Or DBname.Contains(TB.TableFile) = False) Then
            DBname = BasicTool.TableFile
        End If

        'DB Open
        If (AutoAccess = True) Then
            Open()
        End If

        ' Fetched before the count, so both the empty path and the failure path below can use it.
        TblDefault = DefaultDataSet.TblWallHaikinCtrlxStructure

        'データ数の取得(ctrlテーブルから取得)
        ctrlRecNum = GetRecordNumber(TN.TblWallHaikinCtrl, "") '最後のレコード数を取得
        ' No control rows is not an error: the defaults are returned with 0.
        If (ctrlRecNum < 1) Then
            If (AutoAccess = True) Then
                Close()
            End If
            ReDim TblWallHaikinCtrlData(1)
            '初期データセット
            TblWallHaikinCtrlData = TblDefault
            Return 0
        End If

        '配列の再設定
        ReDim TblWallHaikinCtrlData(ctrlRecNum)
        For RecNum = 1 To UBound(TblWallHaikinCtrlData)
            TblWallHaikinCtrlData(RecNum) = New FileFormat.TblWallHaikinCtrlxStructure
        Next

        '検索用SQL文の設定
        sqlstr = SQL.TblWallHaikinCtrl

        Dim reader As SQLiteDataReader = Nothing
        Try
            '読み込み
            _command.CommandText = sqlstr
            reader = _command.ExecuteReader()

            ' ctrlRecNum is reused as the 1-based write position; after three rows it is 4, so the
            ' detail loop below runs from 1 to 3.
            ctrlRecNum = 1

            Do While (True)
                reader.Read()
                If Not reader.HasRows Then
                    Exit Do
                End If

                For i As Integer = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(i) = False Then
                        Dim fld As String = reader.GetName(i)
                        Select Case fld
                            Case FN.TblID
                                TblWallHaikinCtrlData(ctrlRecNum).TblID = reader(FN.TblID)
                            Case FN.TableName
                                TblWallHaikinCtrlData(ctrlRecNum).TableName = reader(FN.TableName)
                            Case FN.UseFlag
                                TblWallHaikinCtrlData(ctrlRecNum).UseFlag = reader(FN.UseFlag)
                        End Select
                    End If
                Next i

                ctrlRecNum += 1
            Loop
            ' Closed before the detail loads, so no reader from this query is open while
            ' LoadDetails runs; the Finally then finds it closed.
            reader.Close()

            ' Below 2 means the count found control rows but the query returned none.
            If ctrlRecNum < 2 Then
                ReturnCode = 10000
            Else
                ReturnCode = 0
                ' The loop stops at the first table whose LoadDetails fails, and that code is
                ' returned.
                For RecNum = 1 To ctrlRecNum - 1
                    ReturnCode = LoadDetails(TblWallHaikinCtrlData(RecNum).TblID, TblWallHaikinCtrlData(RecNum).TblWallHaikin)
                    If (ReturnCode <> 0) Then Exit For
                Next
            End If

        Catch ex As SQLiteException
            ReturnCode = ex.ErrorCode

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ReturnCode = 10000

        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        If (ReturnCode <> 0) Then
            _succeeded = False
        End If

        'DB Close
        If (AutoAccess = True) Then
            Close()
        End If

        ' Any failure, including one in a later LoadDetails, discards the rows already read and
        ' returns the defaults together with the error code.
        If ReturnCode <> 0 Then
            ReDim TblWallHaikinCtrlData(1)
            TblWallHaikinCtrlData = TblDefault
        End If

        Return ReturnCode

    End Function

    ''' <summary>
    ''' Returns only the details of the first control entry whose UseFlag equals FG.USE. If no entry
    ''' is flagged, TblWallHaikin stays a one-slot array and the result is 0.
    ''' </summary>
    Public Function ReadTblWallHaikin(ByRef TblWallHaikin() As FileFormat.TblWallHaikinxStructure) As Integer

        Dim sqlstr As String
        Dim ReturnCode As Integer
        Dim ctrlRecNum As Integer
        Dim i As Integer
        Dim TblDefault(1) As FileFormat.TblWallHaikinCtrlxStructure
        Dim TblWallHaikinCtrlData() As FileFormat.TblWallHaikinCtrlxStructure

        ReDim TblWallHaikinCtrlData(0)
        ReDim TblWallHaikin(0)

        'DB名が設定されていないか、tableファイルでなければ標準のDBをセットする
        If (DBname = "" Or DBname.Contains(TB.TableFile) = False) Then
            DBname = BasicTool.TableFile
        End If

        'DB Open
        If (AutoAccess = True) Then
            Open()
        End If

        TblDefault = DefaultDataSet.TblWallHaikinCtrlxStructure

        'データ数の取得(ctrlテーブルから取得)
        ctrlRecNum = GetRecordNumber(TN.TblWallHaikinCtrl, "") '最後のレコード数を取得
        If (ctrlRecNum < 1) Then
            If (AutoAccess = True) Then
                Close()
            End If
            '初期データセット
            ReDim TblWallHaikinCtrlData(1)
            TblWallHaikinCtrlData = TblDefault
            ' Only the first default entry is checked, since i runs from 1 to 1. If it is not
            ' flagged FG.USE, TblWallHaikin keeps only slot 0. Details are taken through Clone
            ' from index 1, and slot 0 stays at its default.
            For i = 1 To 1
                If (TblWallHaikinCtrlData(i).UseFlag = FG.USE) Then
                    ReDim TblWallHaikin(UBound(TblWallHaikinCtrlData(i).TblWallHaikin))
                    For j As Integer = 1 To UBound(TblWallHaikinCtrlData(i).TblWallHaikin)
                        TblWallHaikin(j) = TblWallHaikinCtrlData(i).TblWallHaikin(j).Clone
                    Next
                    Exit For
                End If
            Next
            Return 0
        End If

        '配列の再設定
        ReDim TblWallHaikinCtrlData(ctrlRecNum)
        For i = 1 To UBound(TblWallHaikinCtrlData)
            TblWallHaikinCtrlData(i) = New FileFormat.TblWallHaikinCtrlxStructure
        Next

        '検索用SQL文の設定
        sqlstr = SQL.TblWallHaikinCtrl

        Dim reader As SQLiteDataReader = Nothing
        Try
            '読み込み
            _command.CommandText = sqlstr
            reader = _command.ExecuteReader()

            ctrlRecNum = 1

            Do While (True)
                reader.Read()
                If Not reader.HasRows Then
                    Exit Do
                End If

                ' j is the column index here because i is the method-level variable used by the
                ' loops below.
                For j As Integer = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(j) = False Then
                        Dim fld As String = reader.GetName(j)
                        Select Case fld
                            Case FN.TblID
                                TblWallHaikinCtrlData(ctrlRecNum).TblID = reader(FN.TblID)
                            Case FN.TableName
                                TblWallHaikinCtrlData(ctrlRecNum).TableName = reader(FN.TableName)
                            Case FN.UseFlag
                                TblWallHaikinCtrlData(ctrlRecNum).UseFlag = reader(FN.UseFlag)
                        End Select
                    End If
                Next j

                ctrlRecNum += 1
            Loop
            reader.Close()

            If ctrlRecNum < 2 Then
                ReturnCode = 10000
            Else
                ReturnCode = 0
                ' Stops at the first flagged entry whether or not its LoadDetails succeeds, so
                ' later entries are never examined.
                For i = 1 To ctrlRecNum - 1
                    If (TblWallHaikinCtrlData(i).UseFlag = FG.USE) Then
                        ReturnCode = LoadDetails(TblWallHaikinCtrlData(i).TblID, TblWallHaikin)
                        Exit For
                    End If
                Next
            End If

        Catch ex As SQLiteException
            ReturnCode = ex.ErrorCode

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ReturnCode = 10000

        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        If (ReturnCode <> 0) Then
            _succeeded = False
        End If

        'DB Close
        If (AutoAccess = True) Then
            Close()
        End If

        ' Same fallback as the empty path. The error code is kept, but TblWallHaikin is rebuilt
        ' from the first default entry, replacing anything LoadDetails had already put into it.
        If ReturnCode <> 0 Then
            ReDim TblWallHaikinCtrlData(1)
            TblWallHaikinCtrlData = TblDefault
            For i = 1 To 1
                If (TblWallHaikinCtrlData(i).UseFlag = FG.USE) Then
                    ReDim TblWallHaikin(UBound(TblWallHaikinCtrlData(i).TblWallHaikin))
                    For j As Integer = 1 To UBound(TblWallHaikinCtrlData(i).TblWallHaikin)
                        TblWallHaikin(j) = TblWallHaikinCtrlData(i).TblWallHaikin(j).Clone
                    Next
                    Exit For
                End If
            Next
        End If

        Return ReturnCode

    End Function

    ''' <summary>
    ''' TblWallHaikinCtrl(TblWallHaikinCtrl)テーブル作成
    ''' </summary>
    Private Function CreateWallHaikinTable() As Boolean

        Dim sqlstr As String
        Dim rtn As Boolean = True

        sqlstr = SQL.TblWallHaikinCtrlDrop
        sqlstr &= SQL.TblWallHaikinCtrlCreate
        sqlstr &= SQL.TblWallHaikinCtrlfdt
        sqlstr &= SQL.TblWallHaikinCtrlInstBfr

        ' The four pieces run as one batch. A negative affected-row result triggers DeleteFrom on
        ' the control table, and an exception only makes the result False.
        Try
            _command.CommandText = sqlstr
            If _command.ExecuteNonQuery() < 0 Then
                Call DeleteFrom(TN.TblWallHaikinCtrl)
            End If
        Catch ex As Exception
            rtn = False
        End Try

        Return rtn
    End Function
End Class
