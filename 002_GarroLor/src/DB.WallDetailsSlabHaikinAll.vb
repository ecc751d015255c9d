' Stores and restores wall and slab reinforcement data in an SQLite database through one shared
' command object, `_command`. `CreateWallTable`, `InsertDetails` and `LoadDetails` build the wall
' detail table, insert one parameterised row per array element, and map the selected columns back
' onto structures. `WriteTblSlabHaikinAll` and `ReadTblSlabHaikinAll` handle the slab control
' table, one row per entry, and pass each entry to `SaveSlabHaikin` or `LoadSlabHaikin` in turn.
' Every array is 1-based and slot 0 is unused. The integer results are 0 for success, an SQLite
' error code, or 10000 for any other exception, whose text goes to `_lastErrorMessage`.
Imports System.Data.SQLite
Imports GarroLor.Queries

Partial Public Class DB

    ''' <summary>
    ''' テーブルの定義をデータベース上に再現する
    ''' </summary>
    ''' <returns>正常:True，異常:False</returns>
    Private Function CreateWallTable() As Boolean
        ' The CREATE statement is built by joining fragments: the table clause, the id, ino and
        ' fugo key columns, then one column per structure field, ending with the active flag. A
        ' new field needs a fragment here, a column and value pair in InsertDetails, and a case in
        ' LoadDetails.
        Dim commandText As String
        Dim ret As Boolean = True
        commandText = SqlQueryText.CreateWallHaikin()
        commandText += SqlQueryText.CreateIdColumn()
        commandText += SqlQueryText.CreateInoColumn()
        commandText += SqlQueryText.CreateFugoColumn()
        commandText += SqlQueryText.CreateWallHaikinOIB()
        commandText += SqlQueryText.CreateWallHaikinATU()
        commandText += SqlQueryText.CreateWallHaikinJYU()
        commandText += SqlQueryText.CreateWallHaikinHTyp()
        commandText += SqlQueryText.CreateWallHaikinTOTEK_KEI1()
        commandText += SqlQueryText.CreateWallHaikinTOTEK_KEI2()
        commandText += SqlQueryText.CreateWallHaikinTOTEK_PIT()
        commandText += SqlQueryText.CreateWallHaikinYOTEK_KEI1()
        commandText += SqlQueryText.CreateWallHaikinYOTEK_KEI2()
        commandText += SqlQueryText.CreateWallHaikinYOTEK_PIT()
        commandText += SqlQueryText.CreateWallHaikinTITEK_KEI1()
        commandText += SqlQueryText.CreateWallHaikinTITEK_KEI2()
        commandText += SqlQueryText.CreateWallHaikinTITEK_PIT()
        commandText += SqlQueryText.CreateWallHaikinYITEK_KEI1()
        commandText += SqlQueryText.CreateWallHaikinYITEK_KEI2()
        commandText += SqlQueryText.CreateWallHaikinYITEK_PIT()
        commandText += SqlQueryText.CreateWallHaikinOpenTTEK_NUM()
        commandText += SqlQueryText.CreateWallHaikinOpenTTEK_KEI()
        commandText += SqlQueryText.CreateWallHaikinOpenYTEK_NUM()
        commandText += SqlQueryText.CreateWallHaikinOpenYTEK_KEI()
        commandText += SqlQueryText.CreateWallHaikinOpenNTEK_NUM()
        commandText += SqlQueryText.CreateWallHaikinOpenNTEK_KEI()
        commandText += SqlQueryText.CreateWallHaikinActiveFlag()

        Try
            _command.CommandText = commandText
            ' A negative count from the statement leads to a DeleteFrom call on the wall table
            ' name. A zero or positive count leaves things as they are.
            If _command.ExecuteNonQuery < 0 Then
                DeleteFrom(SqlQueryText.TblWallHaikinx())
            End If
        Catch ex As Exception
            ' Any exception gives False. Unlike the other methods, nothing is stored in
            ' `_lastErrorMessage`.
            ret = False
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' 配筋にデータを書き込む
    ''' </summary>
    ''' <param name="ID">書き込み先のID番号</param>
    Private Function InsertDetails(ByVal ID As Integer,
                                ByVal haikin As FileFormat.TblWallHaikinxStructure()) As Integer
        Dim ret As Integer = 0
        Dim commandText As String

        ' The arrays are 1-based, so an upper bound below 1 means only the unused slot 0 exists.
        ' Nothing is written and the result is 0, as it is for Nothing.
        If haikin Is Nothing OrElse UBound(haikin) < 1 Then Return ret

        '書き込み用SQL文の設定
        commandText = SqlQueryText.InsertWallHaikin()
        ' The column list built here and the placeholder list after InsertValues must stay in the
        ' same order. Each Insert...Column fragment pairs with the Insert...Value fragment at the
        ' same position and with one parameter added in the loop.
        commandText += SqlQueryText.InsertIdColumn()
        commandText += SqlQueryText.InsertInoColumn()
        commandText += SqlQueryText.InsertFugoColumn()
        commandText += SqlQueryText.InsertWallHaikinOIB()
        commandText += SqlQueryText.InsertAtuColumn()
        commandText += SqlQueryText.InsertJyuColumn()
        commandText += SqlQueryText.InsertHTypColumn()
        commandText += SqlQueryText.InsertWallHaikinTOTEK_KEI1()
        commandText += SqlQueryText.InsertWallHaikinTOTEK_KEI2()
        commandText += SqlQueryText.InsertWallHaikinTOTEK_PIT()
        commandText += SqlQueryText.InsertWallHaikinYOTEK_KEI1()
        commandText += SqlQueryText.InsertWallHaikinYOTEK_KEI2()
        commandText += SqlQueryText.InsertWallHaikinYOTEK_PIT()
        commandText += SqlQueryText.InsertWallHaikinTITEK_KEI1()
        commandText += SqlQueryText.InsertWallHaikinTITEK_KEI2()
        commandText += SqlQueryText.InsertWallHaikinTITEK_PIT()
        commandText += SqlQueryText.InsertWallHaikinYITEK_KEI1()
        commandText += SqlQueryText.InsertWallHaikinYITEK_KEI2()
        commandText += SqlQueryText.InsertWallHaikinYITEK_PIT()
        commandText += SqlQueryText.InsertWallHaikinOpenTTEK_NUM()
        commandText += SqlQueryText.InsertWallHaikinOpenTTEK_KEI()
        commandText += SqlQueryText.InsertWallHaikinOpenYTEK_NUM()
        commandText += SqlQueryText.InsertWallHaikinOpenYTEK_KEI()
        commandText += SqlQueryText.InsertWallHaikinOpenNTEK_NUM()
        commandText += SqlQueryText.InsertWallHaikinOpenNTEK_KEI()
        commandText += SqlQueryText.InsertActiveFlagColumn()
        ' The VALUES fragment separates the column names above from the parameter placeholders
        ' that follow.
        commandText += SqlQueryText.InsertValues()
        commandText += SqlQueryText.InsertIdValue()
        commandText += SqlQueryText.InsertInoValue()
        commandText += SqlQueryText.InsertFugoValue()
        commandText += SqlQueryText.InsertWallHaikinValueOIB()
        commandText += SqlQueryText.InsertAtuValue()
        commandText += SqlQueryText.InsertJyuValue()
        commandText += SqlQueryText.InsertHTypValue()
        commandText += SqlQueryText.InsertWallHaikinValueTOTEK_KEI1()
        commandText += SqlQueryText.InsertWallHaikinValueTOTEK_KEI2()
        commandText += SqlQueryText.InsertWallHaikinValueTOTEK_PIT()
        commandText += SqlQueryText.InsertWallHaikinValueYOTEK_KEI1()
        commandText += SqlQueryText.InsertWallHaikinValueYOTEK_KEI2()
        commandText += SqlQueryText.InsertWallHaikinValueYOTEK_PIT()
        commandText += SqlQueryText.InsertWallHaikinValueTITEK_KEI1()
        commandText += SqlQueryText.InsertWallHaikinValueTITEK_KEI2()
        commandText += SqlQueryText.InsertWallHaikinValueTITEK_PIT()
        commandText += SqlQueryText.InsertWallHaikinValueYITEK_KEI1()
        commandText += SqlQueryText.InsertWallHaikinValueYITEK_KEI2()
        commandText += SqlQueryText.InsertWallHaikinValueYITEK_PIT()
        commandText += SqlQueryText.InsertWallHaikinValueOpenTTEK_NUM()
        commandText += SqlQueryText.InsertWallHaikinValueOpenTTEK_KEI()
        commandText += SqlQueryText.InsertWallHaikinValueOpenYTEK_NUM()
        commandText += SqlQueryText.InsertWallHaikinValueOpenYTEK_KEI()
        commandText += SqlQueryText.InsertWallHaikinValueOpenNTEK_NUM()
        commandText += SqlQueryText.InsertWallHaikinValueOpenNTEK_KEI()
        commandText += SqlQueryText.InsertActiveFlagValue()

        Try
            ' Each element from 1 to the upper bound becomes one row. For example, haikin(0 To 3)
            ' writes three rows, with INO 1, 2 and 3.
            For i As Integer = 1 To UBound(haikin)
                ' The same command object is reused for every row and by the other methods.
                ' Clearing first stops parameters from the previous row or statement from piling
                ' up under the same names.
                _command.Parameters.Clear()
                ' Every row shares the caller's ID, sent as an Int16 parameter like the row index
                ' below.
                _command.Parameters.Add(SqlQueryText.ParamID(), DbType.Int16).Value = ID
                ' INO records the element's position in the array, so each row of one ID carries a
                ' distinct index.
                _command.Parameters.Add(SqlQueryText.ParamINO(), DbType.Int16).Value = i
                _command.Parameters.Add(SqlQueryText.ParamFugo(), DbType.String).Value = haikin(i).Fugo
                _command.Parameters.Add(SqlQueryText.ParamWallHaikinOIB(), DbType.String).Value = haikin(i).OIB
                _command.Parameters.Add(SqlQueryText.ParamATU(), DbType.Double).Value = haikin(i).ATU
                _command.Parameters.Add(SqlQueryText.ParamJYU(), DbType.Double).Value = haikin(i).JYU
                _command.Parameters.Add(SqlQueryText.ParamHTyp(), DbType.String).Value = haikin(i).HTyp
                _command.Parameters.Add(SqlQueryText.ParamWallHaikinTOTEK_KEI1(), DbType.String).Value = haikin(i).TOTEK.KEI1
                _command.Parameters.Add(SqlQueryText.ParamWallHaikinTOTEK_KEI2(), DbType.String).Value = haikin(i).TOTEK.KEI2
                _command.Parameters.Add(SqlQueryText.ParamWallHaikinTOTEK_PIT(), DbType.Double).Value = haikin(i).TOTEK.PIT
                _command.Parameters.Add(SqlQueryText.ParamWallHaikinYOTEK_KEI1(), DbType.String).Value = haikin(i).YOTEK.KEI1
                _command.Parameters.Add(SqlQueryText.ParamWallHaikinYOTEK_KEI2(), DbType.String).Value = haikin(i).YOTEK.KEI2
                _command.Parameters.Add(SqlQueryText.ParamWallHaikinYOTEK_PIT(), DbType.Double).Value = haikin(i).YOTEK.PIT
                _command.Parameters.Add(SqlQueryText.ParamWallHaikinTITEK_KEI1(), DbType.String).Value = haikin(i).TITEK.KEI1
                _command.Parameters.Add(SqlQueryText.ParamWallHaikinTITEK_KEI2(), DbType.String).Value = haikin(i).TITEK.KEI2
                _command.Parameters.Add(SqlQueryText.ParamWallHaikinTITEK_PIT(), DbType.Double).Value = haikin(i).TITEK.PIT
                _command.Parameters.Add(SqlQueryText.ParamWallHaikinYITEK_KEI1(), DbType.String).Value = haikin(i).YITEK.KEI1
                _command.Parameters.Add(SqlQueryText.ParamWallHaikinYITEK_KEI2(), DbType.String).Value = haikin(i).YITEK.KEI2
                _command.Parameters.Add(SqlQueryText.ParamWallHaikinYITEK_PIT(), DbType.Double).Value = haikin(i).YITEK.PIT
                _command.Parameters.Add(SqlQueryText.ParamWallHaikinOpenTTEK_NUM(), DbType.Int16).Value = haikin(i).OpenTTEK.NUM
                _command.Parameters.Add(SqlQueryText.ParamWallHaikinOpenTTEK_KEI(), DbType.String).Value = haikin(i).OpenTTEK.KEI
                _command.Parameters.Add(SqlQueryText.ParamWallHaikinOpenYTEK_NUM(), DbType.Int16).Value = haikin(i).OpenYTEK.NUM
                _command.Parameters.Add(SqlQueryText.ParamWallHaikinOpenYTEK_KEI(), DbType.String).Value = haikin(i).OpenYTEK.KEI
                _command.Parameters.Add(SqlQueryText.ParamWallHaikinOpenNTEK_NUM(), DbType.Int16).Value = haikin(i).OpenNTEK.NUM
                _command.Parameters.Add(SqlQueryText.ParamWallHaikinOpenNTEK_KEI(), DbType.String).Value = haikin(i).OpenNTEK.KEI
                _command.Parameters.Add(SqlQueryText.ParamActiveFlag(), DbType.Int16).Value = haikin(i).ActiveFlag

                ' The text is the same on every pass. It is set again because the command may hold
                ' another statement.
                _command.CommandText = commandText
                ret = _command.ExecuteNonQuery()      '実行された行数を返す

                ' A positive row count is mapped to 0. The next pass overwrites ret, so without an
                ' exception only the last row's result is returned.
                If ret > 0 Then ret = 0
            Next
        Catch ex As SQLiteException
            ' An SQLite failure stops the loop at that row and returns the provider's error code.
            ' Rows already executed are not undone here.
            ret = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ' 10000 is the code for any non-SQLite failure. The message is kept for the caller.
            ret = 10000
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' 配筋のデータを読み込む
    ''' </summary>
    ''' <param name="ID">ID番号</param>
    ''' <param name="haikin">配筋データ</param>
    ''' <returns>処理結果(正常:0以外:異常)</returns>
    ''' <remarks>データベースからコントロールファイル内の配筋データに変換し，
    ''' コントロールファイルに更新する</remarks>
    Private Function LoadDetails(ByVal ID As Integer,
                               ByRef haikin As FileFormat.TblWallHaikinxStructure()) As Integer
        Dim ret As Integer = 0
        Dim commandText As String
        Dim num As Integer      'レコードセットの個数
        Dim where As String
        Dim dr As SQLiteDataReader = Nothing
        Dim cnt As Integer
        Dim i As Integer

        ' The caller's array is reset to slot 0 alone, so an ID with no rows returns 0 with no
        ' entries.
        ReDim haikin(0)     '返却値のクリア

        ' The filter is the WhereID fragment followed by the ID's decimal text. An Integer gives
        ' only digits and an optional sign.
        where = SqlQueryText.WhereID() + ID.ToString()
        ' The counted rows set the array size. For example, 4 rows for this ID give haikin(0 To
        ' 4), with slots 1 to 4 filled in read order.
        num = GetRecordNumber(SqlQueryText.TblWallHaikinx(), where)
        If num < 1 Then
            Return 0
        End If

        '測線数に合わせて必要な構造体を割り当てる
        ReDim haikin(num)

        ' Each slot gets a fresh structure, so a field that is NULL or absent in the row keeps the
        ' structure's initial value.
        For i = 1 To num
            haikin(i) = New FileFormat.TblWallHaikinxStructure
        Next

        commandText = SqlQueryText.SelectWallHaikin() + where

        Try
            _command.CommandText = commandText
            dr = _command.ExecuteReader()
            cnt = 1

            ' cnt is the next slot to fill. It starts at 1 to match the 1-based layout and rises
            ' once per record.
            Do
                dr.Read()   '次レコードの読み込み

                If Not dr.HasRows Then Exit Do

                ' Columns are matched by name, not position. Columns without a case, such as the
                ' id and ino keys, are skipped, and each value is converted implicitly from the
                ' reader's Object to the field's type.
                For i = 0 To dr.FieldCount - 1
                    If Not dr.IsDBNull(i) Then
                        Dim name As String = dr.GetName(i)
                        Select Case name
                            Case SqlQueryText.ColumnFugo()
                                haikin(cnt).Fugo = dr(SqlQueryText.ColumnFugo())
                            Case SqlQueryText.ColumnWallHaikinOIB()
                                haikin(cnt).OIB = dr(SqlQueryText.ColumnWallHaikinOIB())
                            Case SqlQueryText.ColumnATU()
                                haikin(cnt).ATU = dr(SqlQueryText.ColumnATU())
                            Case SqlQueryText.ColumnJYU()
                                haikin(cnt).JYU = dr(SqlQueryText.ColumnJYU())
                            Case SqlQueryText.ColumnHTyp()
                                haikin(cnt).HTyp = dr(SqlQueryText.ColumnHTyp())
                            Case SqlQueryText.ColumnWallHaikinTOTEK_KEI1()
                                haikin(cnt).TOTEK.KEI1 = dr(SqlQueryText.ColumnWallHaikinTOTEK_KEI1())
                            Case SqlQueryText.ColumnWallHaikinTOTEK_KEI2()
                                haikin(cnt).TOTEK.KEI2 = dr(SqlQueryText.ColumnWallHaikinTOTEK_KEI2())
                            Case SqlQueryText.ColumnWallHaikinTOTEK_PIT()
                                haikin(cnt).TOTEK.PIT = dr(SqlQueryText.ColumnWallHaikinTOTEK_PIT())
                            Case SqlQueryText.ColumnWallHaikinYOTEK_KEI1()
                                haikin(cnt).YOTEK.KEI1 = dr(SqlQueryText.ColumnWallHaikinYOTEK_KEI1())
                            Case SqlQueryText.ColumnWallHaikinYOTEK_KEI2()
                                haikin(cnt).YOTEK.KEI2 = dr(SqlQueryText.ColumnWallHaikinYOTEK_KEI2())
                            Case SqlQueryText.ColumnWallHaikinYOTEK_PIT()
                                haikin(cnt).YOTEK.PIT = dr(SqlQueryText.ColumnWallHaikinYOTEK_PIT())
                            Case SqlQueryText.ColumnWallHaikinTITEK_KEI1()
                                haikin(cnt).TITEK.KEI1 = dr(SqlQueryText.ColumnWallHaikinTITEK_KEI1())
                            Case SqlQueryText.ColumnWallHaikinTITEK_KEI2()
                                haikin(cnt).TITEK.KEI2 = dr(SqlQueryText.ColumnWallHaikinTITEK_KEI2())
                            Case SqlQueryText.ColumnWallHaikinTITEK_PIT()
                                haikin(cnt).TITEK.PIT = dr(SqlQueryText.ColumnWallHaikinTITEK_PIT())
                            Case SqlQueryText.ColumnWallHaikinYITEK_KEI1()
                                haikin(cnt).YITEK.KEI1 = dr(SqlQueryText.ColumnWallHaikinYITEK_KEI1())
                            Case SqlQueryText.ColumnWallHaikinYITEK_KEI2()
                                haikin(cnt).YITEK.KEI2 = dr(SqlQueryText.ColumnWallHaikinYITEK_KEI2())
                            Case SqlQueryText.ColumnWallHaikinYITEK_PIT()
                                haikin(cnt).YITEK.PIT = dr(SqlQueryText.ColumnWallHaikinYITEK_PIT())
                            Case SqlQueryText.ColumnWallHaikinOpenTTEK_NUM()
                                haikin(cnt).OpenTTEK.NUM = dr(SqlQueryText.ColumnWallHaikinOpenTTEK_NUM())
                            Case SqlQueryText.ColumnWallHaikinOpenTTEK_KEI()
                                haikin(cnt).OpenTTEK.KEI = dr(SqlQueryText.ColumnWallHaikinOpenTTEK_KEI())
                            Case SqlQueryText.ColumnWallHaikinOpenYTEK_NUM()
                                haikin(cnt).OpenYTEK.NUM = dr(SqlQueryText.ColumnWallHaikinOpenYTEK_NUM())
                            Case SqlQueryText.ColumnWallHaikinOpenYTEK_KEI()
                                haikin(cnt).OpenYTEK.KEI = dr(SqlQueryText.ColumnWallHaikinOpenYTEK_KEI())
                            Case SqlQueryText.ColumnWallHaikinOpenNTEK_NUM()
                                haikin(cnt).OpenNTEK.NUM = dr(SqlQueryText.ColumnWallHaikinOpenNTEK_NUM())
                            Case SqlQueryText.ColumnWallHaikinOpenNTEK_KEI()
                                haikin(cnt).OpenNTEK.KEI = dr(SqlQueryText.ColumnWallHaikinOpenNTEK_KEI())
                            Case SqlQueryText.ColumnActiveFlag()
                                haikin(cnt).ActiveFlag = dr(SqlQueryText.ColumnActiveFlag())
                        End Select
                    End If
                Next i
                cnt += 1
            Loop

            ' cnt below 2 means no record was mapped even though the count was at least 1. That is
            ' reported as 10000.
            If cnt < 2 Then ret = 10000

            dr.Close()
        Catch ex As SQLiteException
            ret = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ret = 10000
        Finally
            ' This Finally close covers the exception paths. The Close inside the Try covers the
            ' normal path, and the IsClosed check stops a second close.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' 全てのテーブル壁倍筋のデータをデータベースの書き込む．
    ''' </summary>
    ''' <param name="TblSlabHaikinCtrlData">構造体の添え字は1番から開始</param>
    ''' <returns>処理結果(正常:0以外:異常)</returns>
    Public Function WriteTblSlabHaikinAll(ByVal TblSlabHaikinCtrlData As FileFormat.TblSlabHaikinCtrlxStructure()) As Integer
        Dim ret As Integer = 0
        Dim commandText As String

        ' Falls back to `BasicTool.TableFile` when the database name is empty or lacks the
        ' expected suffix.
        If DBname = "" Or Not DBname.Contains(SqlQueryText.DBnameSuffix()) Then DBname = BasicTool.TableFile
        ' Opening happens only when AutoAccess is set. Otherwise the caller must already have
        ' opened, and each exit below closes again under the same condition.
        If AutoAccess Then Open()

        ' The tables are created before the empty-input check, so even an empty call leaves them
        ' in place.
        CreateTables3()

        CreateSlabHaikinTable()

        ' An array with only slot 0, or Nothing, returns 0 after the tables exist and nothing is
        ' inserted.
        If TblSlabHaikinCtrlData Is Nothing OrElse UBound(TblSlabHaikinCtrlData) < 1 Then
            If AutoAccess Then Close()
            Return ret
        End If

        ' Each control row holds an id, a table name and a use flag, with placeholders in that
        ' same order.
        commandText = SqlQueryText.InsertSlabHaikinCtrl()
        commandText += SqlQueryText.InsertIdColumn()
        commandText += SqlQueryText.InsertTableNameColumn()
        commandText += SqlQueryText.InsertUseFlagColumn()
        commandText += SqlQueryText.InsertValues()
        commandText += SqlQueryText.InsertIdValue()
        commandText += SqlQueryText.InsertTableNameValue()
        commandText += SqlQueryText.InsertUseFlagValue()

        Try
            For i As Integer = 1 To UBound(TblSlabHaikinCtrlData)
                _command.Parameters.Clear()
                ' The stored id is the loop position i, not any ID field of the input structure.
                ' For example, entry 3 is written with id 3.
                _command.Parameters.Add(SqlQueryText.ParamID(), DbType.Int16).Value = i
                _command.Parameters.Add(SqlQueryText.ParamTableName(), DbType.String).Value = TblSlabHaikinCtrlData(i).TableName
                _command.Parameters.Add(SqlQueryText.ParamUseFlag(), DbType.String).Value = TblSlabHaikinCtrlData(i).UseFlag

                _command.CommandText = commandText
                ret = _command.ExecuteNonQuery()      '実行された行数を返す

                If ret > 0 Then ret = 0

                ' SaveSlabHaikin handles its own exceptions and returns a code. The loop stops at
                ' the first entry whose detail save fails, and the control-row count above is
                ' discarded.
                ret = SaveSlabHaikin(i, TblSlabHaikinCtrlData(i).TblSlabHaikin)
                If ret <> 0 Then Exit For
            Next
        Catch ex As SQLiteException
            ' An SQLite exception from the control insert ends the loop with the provider's code.
            ' Earlier entries stay written.
            ret = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ret = 10000
        End Try

        ' Any nonzero result clears `_succeeded`. This method never sets it back to True.
        If ret <> 0 Then _succeeded = False
        If AutoAccess Then Close()

        Return ret
    End Function

    ''' <summary>
    ''' 全てのテーブル壁倍筋のデータをデータベースから読み込み，
    ''' コントロールファイルの変更を行う
    ''' </summary>
    ''' <param name="TblSlabHaikinCtrlData">コントロールファイルのデータ</param>
    ''' <returns>処理結果(正常:0以外:異常)</returns>
    Public Function ReadTblSlabHaikinAll(ByRef TblSlabHaikinCtrlData As FileFormat.TblSlabHaikinCtrlxStructure()) As Integer
        Dim ret As Integer = 0
        Dim commandText As String
        Dim num As Integer      'レコードセットの個数
        Dim dr As SQLiteDataReader = Nothing
        Dim cnt As Integer
        Dim i As Integer
        ' `work` holds the default control data. It is returned instead of database content when
        ' the table is empty or the read fails.
        Dim work(1) As FileFormat.TblSlabHaikinCtrlxStructure

        ' The caller's array is reset first, so no earlier content survives any path.
        ReDim TblSlabHaikinCtrlData(0)     '返却値のクリア

        If DBname = "" Or Not DBname.Contains(SqlQueryText.DBnameSuffix()) Then DBname = BasicTool.TableFile
        If AutoAccess Then Open()

        '初期値の設定
        work = DefaultDataSet.TblSlabHaikinCtrlxStructure()

        ' The empty filter counts every control row in the table.
        num = GetRecordNumber(SqlQueryText.TblSlabHaikinCtrl(), "")
        If num < 1 Then
            If AutoAccess Then Close()
            ' With no control rows the defaults are returned with result 0. The array is replaced
            ' by the defaults array itself, so the ReDim size does not carry over.
            ReDim TblSlabHaikinCtrlData(1)
            TblSlabHaikinCtrlData = work
            Return ret      'ただしくは0
        End If

        '測線数に合わせて必要な構造体を割り当てる
        ReDim TblSlabHaikinCtrlData(num)

        For i = 1 To num
            TblSlabHaikinCtrlData(i) = New FileFormat.TblSlabHaikinCtrlxStructure()
        Next

        ' There is no WHERE clause, so all control rows are read and placed in slots 1 onward in
        ' the order the reader yields them.
        commandText = SqlQueryText.SelectSlabHaikinCtrl()

        Try
            _command.CommandText = commandText
            dr = _command.ExecuteReader()
            cnt = 1

            Do
                dr.Read()   '次レコードの読み込み

                If Not dr.HasRows Then Exit Do

                For i = 0 To dr.FieldCount - 1
                    If Not dr.IsDBNull(i) Then
                        Dim name As String = dr.GetName(i)
                        Select Case name
                            ' Only TblID, TableName and UseFlag are mapped. NULL columns keep the
                            ' values from the fresh structure.
                            Case SqlQueryText.ColumnTblID()
                                TblSlabHaikinCtrlData(cnt).TblID = dr(SqlQueryText.ColumnTblID())
                            Case SqlQueryText.ColumnTableName()
                                TblSlabHaikinCtrlData(cnt).TableName = dr(SqlQueryText.ColumnTableName())
                            Case SqlQueryText.ColumnUseFlag()
                                TblSlabHaikinCtrlData(cnt).UseFlag = dr(SqlQueryText.ColumnUseFlag())
                        End Select
                    End If
                Next i
                cnt += 1
            Loop

            ' The reader is closed before the per-entry detail loads start, so it is no longer
            ' open on the shared command while they run.
            dr.Close()

            ' After k records cnt equals k+1, so cnt below 2 means nothing was read and gives
            ' 10000.
            If cnt < 2 Then
                ret = 10000
            Else
                ret = 0

                ' The loop covers slots 1 to cnt−1, the entries actually filled from the reader.
                For i = 1 To cnt - 1
                    ' The key passed on is the TblID stored in the control row.
                    ' WriteTblSlabHaikinAll stores each entry's 1-based position as that ID. The
                    ' loop stops at the first entry whose load fails, and its result reaches the
                    ' default-data check below.
                    ret = LoadSlabHaikin(TblSlabHaikinCtrlData(i).TblID, TblSlabHaikinCtrlData(i).TblSlabHaikin)
                    If ret <> 0 Then Exit For
                Next

            End If
        Catch ex As SQLiteException
            ret = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ret = 10000
        Finally
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try

        ' A failure from the control read or any entry load clears `_succeeded`, then the
        ' connection is closed if AutoAccess opened it.
        If ret <> 0 Then _succeeded = False
        If AutoAccess Then Close()

        ' On any nonzero result the partly loaded control and detail data is discarded for the
        ' defaults. The caller then gets either complete database content or the defaults,
        ' together with the error code.
        If ret <> 0 Then
            '初期値の設定
            ReDim TblSlabHaikinCtrlData(1)
            TblSlabHaikinCtrlData = work
        End If

        Return ret
    End Function

End Class
