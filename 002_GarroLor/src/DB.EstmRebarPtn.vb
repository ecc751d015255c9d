Option Strict Off
Option Explicit On
Imports System.Data.SQLite
Imports GarroLor.FileFormat
Imports GarroLor.ab

Partial Public Class DB

    '================================================================
    ' テーブルを初期化する
    '           返値：True→処理成功,False→失敗
    '================================================================
    Private Function CreateDefaultTable() As Boolean
        ' CreateDefaultTable builds one CREATE statement from SqlQueryText fragments for the table
        ' named by DefaultTableName and runs it on the current command. It returns False only when
        ' building or running that statement throws.
        Dim TableName As String
        Dim sqlc As String
        Dim ret As Boolean = True
        '
        TableName = SqlQueryText.DefaultTableName
        '
        sqlc = SqlQueryText.CreateTableHead & TableName & SqlQueryText.CreateTableOpen
        ' The fragments are joined in this order, which sets the column order of the created
        ' table.
        sqlc &= SqlQueryText.ColumnDef01
        ' ColumnDef01 to ColumnDef12 are the same fragments that CreateEstmRebarPTNTable uses, so
        ' editing one of them changes the column definitions of both tables.
        sqlc &= SqlQueryText.ColumnDef02
        sqlc &= SqlQueryText.ColumnDef03
        sqlc &= SqlQueryText.ColumnDef04
        sqlc &= SqlQueryText.ColumnDef05
        sqlc &= SqlQueryText.ColumnDef06
        sqlc &= SqlQueryText.ColumnDef07
        sqlc &= SqlQueryText.ColumnDef08
        sqlc &= SqlQueryText.ColumnDef09
        sqlc &= SqlQueryText.ColumnDef10
        sqlc &= SqlQueryText.ColumnDef11
        sqlc &= SqlQueryText.ColumnDef12
        sqlc &= SqlQueryText.DefaultColumnDef13
        sqlc &= SqlQueryText.DefaultColumnDef14
        sqlc &= SqlQueryText.DefaultColumnDef15
        sqlc &= SqlQueryText.DefaultColumnDef16
        sqlc &= SqlQueryText.DefaultColumnDef17
        sqlc &= SqlQueryText.DefaultColumnDef18
        ' At this nineteenth position the shared ColumnDef15 is appended, not a Default-prefixed
        ' fragment, so this column also changes with any edit made to ColumnDef15 for the
        ' EstmRebarPTN table.
        sqlc &= SqlQueryText.ColumnDef15
        sqlc &= SqlQueryText.DefaultColumnDef20
        sqlc &= SqlQueryText.DefaultColumnDef21
        sqlc &= SqlQueryText.DefaultColumnDef22
        sqlc &= SqlQueryText.DefaultColumnDef23
        sqlc &= SqlQueryText.DefaultColumnDef24
        sqlc &= SqlQueryText.DefaultColumnDef25
        sqlc &= SqlQueryText.DefaultColumnDef26
        sqlc &= SqlQueryText.DefaultColumnDef27
        sqlc &= SqlQueryText.DefaultColumnDef28
        sqlc &= SqlQueryText.DefaultColumnDef29
        sqlc &= SqlQueryText.DefaultColumnDef30
        sqlc &= SqlQueryText.DefaultColumnDef31
        sqlc &= SqlQueryText.DefaultColumnDef32
        sqlc &= SqlQueryText.DefaultColumnDef33
        sqlc &= SqlQueryText.DefaultColumnDef34
        sqlc &= SqlQueryText.DefaultColumnDef35
        sqlc &= SqlQueryText.DefaultColumnDef36
        sqlc &= SqlQueryText.DefaultColumnDef37
        sqlc &= SqlQueryText.DefaultColumnDef38
        sqlc &= SqlQueryText.DefaultColumnDef39
        sqlc &= SqlQueryText.DefaultColumnDef40
        sqlc &= SqlQueryText.DefaultColumnDef41
        sqlc &= SqlQueryText.DefaultColumnDef42
        sqlc &= SqlQueryText.DefaultColumnDef43
        sqlc &= SqlQueryText.DefaultColumnDef44
        sqlc &= SqlQueryText.DefaultColumnDef45
        sqlc &= SqlQueryText.DefaultColumnDef46
        sqlc &= SqlQueryText.DefaultColumnDef47
        sqlc &= SqlQueryText.DefaultColumnDef48
        sqlc &= SqlQueryText.DefaultColumnDef49
        sqlc &= SqlQueryText.DefaultColumnDef50
        sqlc &= SqlQueryText.DefaultColumnDef51
        sqlc &= SqlQueryText.DefaultColumnDef52
        sqlc &= SqlQueryText.DefaultColumnDef53
        sqlc &= SqlQueryText.DefaultColumnDef54
        sqlc &= SqlQueryText.DefaultColumnDef55
        sqlc &= SqlQueryText.DefaultColumnDef56
        sqlc &= SqlQueryText.DefaultColumnDef57
        sqlc &= SqlQueryText.DefaultColumnDef58
        sqlc &= SqlQueryText.DefaultColumnDef59
        sqlc &= SqlQueryText.DefaultColumnDef60
        sqlc &= SqlQueryText.DefaultColumnDef61
        sqlc &= SqlQueryText.DefaultColumnDef62
        sqlc &= SqlQueryText.DefaultColumnDef63
        sqlc &= SqlQueryText.DefaultColumnDef64
        sqlc &= SqlQueryText.DefaultColumnDef65
        sqlc &= SqlQueryText.DefaultColumnDef66
        sqlc &= SqlQueryText.DefaultColumnDef67
        sqlc &= SqlQueryText.DefaultColumnDef68
        sqlc &= SqlQueryText.DefaultColumnDef69
        sqlc &= SqlQueryText.DefaultColumnDef70
        sqlc &= SqlQueryText.DefaultColumnDef71
        ' The string is executed exactly as built. A new column fragment therefore goes after this
        ' line and before the Try, at the position it should take in the table.
        sqlc &= SqlQueryText.DefaultColumnDef72

        Try
            ' Nothing here calls Open or Close, so the command's connection must already be open
            ' when this method is called.
            _command.CommandText = sqlc
            ' A negative count from the CREATE statement leads to DeleteFrom on the table; any
            ' exception only makes the result False.
            If _command.ExecuteNonQuery < 0 Then Call DeleteFrom(TableName)
        Catch ex As Exception
            ' The exception is swallowed and neither _lastErrorMessage nor _succeeded is touched.
            ' The caller learns of the failure only from the False result.
            ret = False
        End Try
        Return ret
    End Function

    '============================================================
    '　EstmRebarPTNテーブルへ書き込む
    '　　RetV =  0   : 処理成功
    '　　RetV <> 0   : エラーコード
    '============================================================
    Public Overloads Function WriteEstmRebarPTN(wdata() As EstmRebarPTNxStructure) As Integer
        ' RetV holds each insert's affected-row count until that count is turned into 0 or an
        ' error code. It is also the method's final return value.
        Dim RetV As Integer = 0
        Dim TableName As String
        Dim sqlc As String
        Dim UB1 As Integer
        Dim i As Integer
        '
        TableName = SqlQueryText.RebarPtnTableName
        '
        If AutoAccess = True Then Call Open()
        ' Runs before every write so that the insert finds the table; its result is not checked
        ' here.
        Call CreateEstmRebarPTNTable()
        '
        If wdata Is Nothing OrElse UBound(wdata) < 1 Then
            ' Slot 0 is never written, so an array whose upper bound is 0 counts as empty. OrElse
            ' keeps UBound from being called on Nothing. The table has already been created by
            ' this point.
            If AutoAccess = True Then Call Close()
            ' This early return gives 0 and skips UpdateJobInfo, because that call sits only at
            ' the end of the method.
            Return RetV
        End If
        '
        sqlc = SqlQueryText.InsertIntoHead & TableName & SqlQueryText.InsertColumnsOpen
        ' The sixteen RebarInsertColumn fragments pair by position with the sixteen
        ' RebarInsertValue fragments after ValuesClause. Both lists must keep the same count and
        ' order.
        sqlc &= SqlQueryText.RebarInsertColumn01
        sqlc &= SqlQueryText.RebarInsertColumn02
        sqlc &= SqlQueryText.RebarInsertColumn03
        sqlc &= SqlQueryText.RebarInsertColumn04
        sqlc &= SqlQueryText.RebarInsertColumn05
        sqlc &= SqlQueryText.RebarInsertColumn06
        sqlc &= SqlQueryText.RebarInsertColumn07
        sqlc &= SqlQueryText.RebarInsertColumn08
        sqlc &= SqlQueryText.RebarInsertColumn09
        sqlc &= SqlQueryText.RebarInsertColumn10
        sqlc &= SqlQueryText.RebarInsertColumn11
        sqlc &= SqlQueryText.RebarInsertColumn12
        sqlc &= SqlQueryText.RebarInsertColumn13
        sqlc &= SqlQueryText.RebarInsertColumn14
        sqlc &= SqlQueryText.RebarInsertColumn15
        sqlc &= SqlQueryText.RebarInsertColumn16
        sqlc &= SqlQueryText.ValuesClause
        sqlc &= SqlQueryText.RebarInsertValue01
        sqlc &= SqlQueryText.RebarInsertValue02
        sqlc &= SqlQueryText.RebarInsertValue03
        sqlc &= SqlQueryText.RebarInsertValue04
        sqlc &= SqlQueryText.RebarInsertValue05
        sqlc &= SqlQueryText.RebarInsertValue06
        sqlc &= SqlQueryText.RebarInsertValue07
        sqlc &= SqlQueryText.RebarInsertValue08
        sqlc &= SqlQueryText.RebarInsertValue09
        sqlc &= SqlQueryText.RebarInsertValue10
        sqlc &= SqlQueryText.RebarInsertValue11
        sqlc &= SqlQueryText.RebarInsertValue12
        sqlc &= SqlQueryText.RebarInsertValue13
        sqlc &= SqlQueryText.RebarInsertValue14
        sqlc &= SqlQueryText.RebarInsertValue15
        sqlc &= SqlQueryText.RebarInsertValue16

        Try
            ' Only entries 1 to UB1 are written. For example, an array declared with upper bound 3
            ' inserts entries 1, 2 and 3 and ignores entry 0.
            UB1 = UBound(wdata)
            For i = 1 To UB1
                ' The same command object is reused for every row, so the previous row's
                ' parameters must be cleared before binding.
                _command.Parameters.Clear()
                ' The parameter names must match the placeholders in the RebarInsertValue
                ' fragments; ID is bound as Int32, the small codes as Int16.
                _command.Parameters.Add(SqlQueryText.ParamId, DbType.Int32).Value = wdata(i).ID
                _command.Parameters.Add(SqlQueryText.ParamBuzaiType, DbType.Int16).Value = wdata(i).BuzaiType
                _command.Parameters.Add(SqlQueryText.ParamFugo, DbType.String).Value = wdata(i).Fugo
                _command.Parameters.Add(SqlQueryText.ParamFloor, DbType.Int16).Value = wdata(i).Floor
                _command.Parameters.Add(SqlQueryText.ParamX1, DbType.Int16).Value = wdata(i).X1
                _command.Parameters.Add(SqlQueryText.ParamY1, DbType.Int16).Value = wdata(i).Y1
                _command.Parameters.Add(SqlQueryText.ParamX2, DbType.Int16).Value = wdata(i).X2
                _command.Parameters.Add(SqlQueryText.ParamY2, DbType.Int16).Value = wdata(i).Y2
                ' The four offsets are read from each entry's nested Offset member and bound as
                ' Double. They are the only floating-point parameters.
                _command.Parameters.Add(SqlQueryText.ParamOffsetX1, DbType.Double).Value = wdata(i).Offset.X1
                _command.Parameters.Add(SqlQueryText.ParamOffsetY1, DbType.Double).Value = wdata(i).Offset.Y1
                _command.Parameters.Add(SqlQueryText.ParamOffsetX2, DbType.Double).Value = wdata(i).Offset.X2
                _command.Parameters.Add(SqlQueryText.ParamOffsetY2, DbType.Double).Value = wdata(i).Offset.Y2
                _command.Parameters.Add(SqlQueryText.ParamSpan, DbType.String).Value = wdata(i).Span
                _command.Parameters.Add(SqlQueryText.ParamTeichakuType, DbType.Int16).Value = wdata(i).TeichakuType
                _command.Parameters.Add(SqlQueryText.ParamQuantity, DbType.Int32).Value = wdata(i).Quantity
                _command.Parameters.Add(SqlQueryText.ParamRemarks, DbType.String).Value = wdata(i).Remarks

                ' The statement text is the same for every row; only the parameter values change.
                _command.CommandText = sqlc
                ' ExecuteNonQuery returns the number of rows changed by this INSERT, and the test
                ' below checks that count.
                RetV = _command.ExecuteNonQuery
                ' Each insert must affect a row; zero affected rows is reported as 10000.
                If RetV > 0 Then
                    ' Resetting to 0 matters because RetV is tested after the loop. Leaving the
                    ' count of 1 would mark a successful write as failed and skip UpdateJobInfo.
                    RetV = 0
                Else
                    RetV = 10000
                    ' This method starts no transaction, so entries inserted before the failing
                    ' one are not undone here. If entry 3 fails, entries 1 and 2 remain in the
                    ' table.
                    Exit For
                End If
            Next i
        Catch ex As SQLiteException
            ' SQLite errors return the library's error code; any other exception returns 10000 and
            ' keeps its message in _lastErrorMessage.
            RetV = ex.ErrorCode
        Catch ex As Exception
            ' Only this branch records a message. The SQLiteException branch leaves
            ' _lastErrorMessage holding whatever it held before.
            _lastErrorMessage = ex.Message
            RetV = 10000
        End Try
        '
        If RetV <> 0 Then _succeeded = False
        '
        If AutoAccess = True Then Call Close()
        ' Job info is updated only when the write succeeded, and only after the connection has
        ' been closed.
        If RetV = 0 Then UpdateJobInfo()
        Return RetV
    End Function

    '============================================================
    '　EstmRebarPTNテーブルを読み込む
    '　　whereinfo : SELECT文
    '     rdatas(i) : データ
    '　　RetV =  0      : 処理成功
    '　　RetV <> 0      : エラーコード
    '============================================================
    Public Overloads Function ReadEstmRebarPTN(ByRef rdatas() As EstmRebarPTNxStructure, Optional ByVal whereinfo As String = "SELECT * FROM EstmRebarPTN") As Integer
        Dim RetV As Integer = 0
        Dim TableName As String
        Dim sqlc As String
        Dim i, RecNum As Integer
        Dim reader As SQLiteDataReader = Nothing
        Dim key As String
        '
        TableName = SqlQueryText.RebarPtnTableName
        '
        ReDim rdatas(0)
        '
        If AutoAccess = True Then Call Open()
        '
        'レコード数を取得
        '
        RecNum = GetRecordNumber(TableName, "")
        ' An empty table returns 0 with rdatas holding only slot 0.
        If RecNum < 1 Then
            If AutoAccess = True Then Call Close()
            ' The connection is closed here because this return skips the common close at the end.
            Return 0
        End If
        '
        'レコード数分のデータ域を確保
        '
        ReDim rdatas(RecNum)
        ' The array is sized from the whole table count, not from whereinfo; if whereinfo selects
        ' fewer rows, the trailing entries stay as fresh empty structures.
        For i = 1 To RecNum
            ' Each entry from 1 to the table's record count gets a fresh instance before the
            ' reader fills it. Slot 0 stays as ReDim left it.
            rdatas(i) = New EstmRebarPTNxStructure
        Next i
        '
        'データセットを作成する
        '
        sqlc = whereinfo
        ' whereinfo is run as the complete SQL text rather than appended to a fixed SELECT. The
        ' default reads the whole EstmRebarPTN table, and the result columns are matched by name
        ' below.
        Try
            _command.CommandText = sqlc
            reader = _command.ExecuteReader              'SELECT実行
            '
            RecNum = 1
            Do
                reader.Read()
                If reader.HasRows = False Then Exit Do
                '
                'フィールド数分の処理
                '
                For i = 0 To reader.FieldCount - 1
                    ' NULL columns are skipped and keep the value set by New.
                    If reader.IsDBNull(i) = True Then Continue For
                    ' Matching by the reported column name lets the query return its columns in
                    ' any order. Columns with no Case are ignored.
                    key = reader.GetName(i)
                    '
                    Select Case key
                        Case SqlQueryText.ColId
                            ' Values are assigned without explicit conversion. With Option Strict
                            ' Off the runtime converts each one to its field's type, and a value
                            ' that cannot convert throws into the general Catch, which gives
                            ' 10000.
                            rdatas(RecNum).ID = reader.Item(SqlQueryText.ColId)
                        Case SqlQueryText.ColBuzaiType
                            rdatas(RecNum).BuzaiType = reader.Item(SqlQueryText.ColBuzaiType)
                        Case SqlQueryText.ColFugo
                            rdatas(RecNum).Fugo = reader.Item(SqlQueryText.ColFugo)
                        Case SqlQueryText.ColFloor
                            rdatas(RecNum).Floor = reader.Item(SqlQueryText.ColFloor)
                        Case SqlQueryText.ColX1
                            rdatas(RecNum).X1 = reader.Item(SqlQueryText.ColX1)
                        Case SqlQueryText.ColY1
                            rdatas(RecNum).Y1 = reader.Item(SqlQueryText.ColY1)
                        Case SqlQueryText.ColX2
                            rdatas(RecNum).X2 = reader.Item(SqlQueryText.ColX2)
                        Case SqlQueryText.ColY2
                            rdatas(RecNum).Y2 = reader.Item(SqlQueryText.ColY2)
                        Case SqlQueryText.ColOffsetX1
                            ' The offset columns go into the nested Offset member, mirroring how
                            ' WriteEstmRebarPTN binds them.
                            rdatas(RecNum).Offset.X1 = reader.Item(SqlQueryText.ColOffsetX1)
                        Case SqlQueryText.ColOffsetY1
                            rdatas(RecNum).Offset.Y1 = reader.Item(SqlQueryText.ColOffsetY1)
                        Case SqlQueryText.ColOffsetX2
                            rdatas(RecNum).Offset.X2 = reader.Item(SqlQueryText.ColOffsetX2)
                        Case SqlQueryText.ColOffsetY2
                            rdatas(RecNum).Offset.Y2 = reader.Item(SqlQueryText.ColOffsetY2)
                        Case SqlQueryText.ColSpan
                            rdatas(RecNum).Span = reader.Item(SqlQueryText.ColSpan)
                        Case SqlQueryText.ColTeichakuType
                            rdatas(RecNum).TeichakuType = reader.Item(SqlQueryText.ColTeichakuType)
                        Case SqlQueryText.ColQuantity
                            rdatas(RecNum).Quantity = reader.Item(SqlQueryText.ColQuantity)
                        Case SqlQueryText.ColRemarks
                            rdatas(RecNum).Remarks = reader.Item(SqlQueryText.ColRemarks)
                    End Select
                Next i
                RecNum = RecNum + 1
            Loop
            ' On the normal path the reader is closed here. The Finally closes it only when an
            ' exception skipped this line.
            reader.Close()
            ' A count of 1 left over means the query returned no rows even though the table had
            ' records.
            If RecNum < 2 Then RetV = 10000
        Catch ex As SQLiteException
            ' rdatas is not reset on failure, so the caller may receive the entries filled before
            ' the error together with the error code.
            RetV = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            RetV = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        '
        If RetV <> 0 Then _succeeded = False
        '
        If AutoAccess = True Then Call Close()
        Return RetV
    End Function

    '================================================================
    ' EstmRebarPTNテーブルを初期化する
    '           返値：True→処理成功,False→失敗
    '================================================================
    Private Function CreateEstmRebarPTNTable() As Boolean
        ' CreateEstmRebarPTNTable builds the CREATE statement for the RebarPtnTableName table. It
        ' returns False only if building or running that statement throws, and the error text is
        ' discarded.
        Dim TableName As String
        Dim sqlc As String
        Dim ret As Boolean = True
        '
        TableName = SqlQueryText.RebarPtnTableName
        '
        sqlc = SqlQueryText.CreateTableHead & TableName & SqlQueryText.CreateTableOpen
        ' A column added to these sixteen definitions is written only if a matching
        ' RebarInsertColumn and RebarInsertValue pair exists. It is read only if ReadEstmRebarPTN
        ' has a matching Col case.
        sqlc &= SqlQueryText.ColumnDef01
        sqlc &= SqlQueryText.ColumnDef02
        sqlc &= SqlQueryText.ColumnDef03
        sqlc &= SqlQueryText.ColumnDef04
        sqlc &= SqlQueryText.ColumnDef05
        sqlc &= SqlQueryText.ColumnDef06
        sqlc &= SqlQueryText.ColumnDef07
        sqlc &= SqlQueryText.ColumnDef08
        sqlc &= SqlQueryText.ColumnDef09
        sqlc &= SqlQueryText.ColumnDef10
        sqlc &= SqlQueryText.ColumnDef11
        sqlc &= SqlQueryText.ColumnDef12
        sqlc &= SqlQueryText.ColumnDef13
        sqlc &= SqlQueryText.ColumnDef14
        sqlc &= SqlQueryText.ColumnDef15
        sqlc &= SqlQueryText.ColumnDef16

        Try
            ' This method neither opens nor closes the connection. WriteEstmRebarPTN calls it
            ' right after its own optional Open.
            _command.CommandText = sqlc
            ' Same rule as the default table: a negative count clears the table and an exception
            ' gives False.
            If _command.ExecuteNonQuery < 0 Then Call DeleteFrom(TableName)
        Catch ex As Exception
            ' WriteEstmRebarPTN ignores this result, so a failed create shows up there only when
            ' the later inserts fail.
            ret = False
        End Try
        Return ret
    End Function

    '============================================================
    '　作図制御テーブル全体リードを行う
    '　　Scadsakuzuctrl()       :管理区分データ
    '　　sysFlag : True    : システムトランザクションDB
    '                        False   : ジョブごとの入力トランザクションDB
    '　　RetV = 0   : 処理成功
    '　　RetV <> 0  : エラーコード
    '============================================================
    Public Overloads Function ReadScadSakuzuCtrlAll(ByRef ScadSakuzuCtrl() As ScadSakuzuCtrlxStructure, Optional ByVal SystemFlag As Boolean = False) As Integer
        Dim RetV As Integer = 0
        Dim TableName As String
        Dim sqlc As String
        Dim i, RecNum As Integer
        Dim reader As SQLiteDataReader = Nothing
        Dim key As String
        ' The defaults are built before any access so that both the empty-table path and the
        ' failure path can hand them back.
        Dim Tdata() As ScadSakuzuCtrlxStructure = DefaultDataSet.CreateSakuzuCtrlDefaults()
        '
        ReDim ScadSakuzuCtrl(0)
        '
        If SystemFlag = True Then
            ' SystemFlag picks the system-wide table; otherwise the per-job table is read.
            TableName = SqlQueryText.SysSakuzuCtrlTableName
        Else
            TableName = SqlQueryText.JobSakuzuCtrlTableName
        End If
        '
        If SystemFlag = True Then
            ' For a system read, an empty name or one without the DB extension is replaced by
            ' BasicTool.TableFile, and the new name stays in the public DBname field for later
            ' calls.
            If DBname = "" Or DBname.Contains(SqlQueryText.DbFileExtension) = False Then
                DBname = BasicTool.TableFile
            End If
        End If
        '
        If AutoAccess = True Then Call Open()
        '
        'レコード数を取得
        '
        RecNum = GetRecordNumber(TableName, "")
        If RecNum < 1 Then
            ' Closing here is needed because this return skips the Close at the end. The caller
            ' then receives Tdata itself rather than the one-slot array made by ReDim.
            If AutoAccess = True Then Call Close()
            ' An empty table is not an error here: the defaults are returned with code 0.
            ScadSakuzuCtrl = Tdata
            Return 0
        End If
        '
        'レコード数分のデータ域を確保
        '
        ReDim ScadSakuzuCtrl(RecNum)
        For i = 1 To RecNum
            ' Every entry from 1 to the count gets a fresh instance, so a field whose column is
            ' NULL keeps the value New gave it.
            ScadSakuzuCtrl(i) = New ScadSakuzuCtrlxStructure
        Next i
        '
        'データセットを作成する
        '
        sqlc = SqlQueryText.SelectAllFrom & TableName
        ' Unlike ReadEstmRebarPTN, the query here is fixed and selects every column of the chosen
        ' table.
        Try
            _command.CommandText = sqlc
            reader = _command.ExecuteReader              'SELECT実行
            '
            RecNum = 0
            Do
                reader.Read()
                If reader.HasRows = False Then Exit Do
                '
                'フィールド数分の処理
                '
                RecNum = RecNum + 1
                ' RecNum is raised before the fields are read, so the first row fills slot 1 and
                ' RecNum ends equal to the number of rows read. Two rows leave it at 2, where
                ' ReadEstmRebarPTN would end at 3.
                For i = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(i) = True Then Continue For
                    key = reader.GetName(i)
                    '
                    Select Case key
                        Case SqlQueryText.ColTblId
                            ' As in ReadEstmRebarPTN, values are assigned with implicit
                            ' conversion. A value that cannot convert lands in the general Catch,
                            ' which returns the defaults with 10000.
                            ScadSakuzuCtrl(RecNum).TblID = reader.Item(SqlQueryText.ColTblId)
                        Case SqlQueryText.ColSt3Title
                            ScadSakuzuCtrl(RecNum).St3Title = reader.Item(SqlQueryText.ColSt3Title)
                        Case SqlQueryText.ColSt3Comment
                            ScadSakuzuCtrl(RecNum).St3Comment = reader.Item(SqlQueryText.ColSt3Comment)
                        Case SqlQueryText.ColSt3FileName
                            ScadSakuzuCtrl(RecNum).St3FileName = reader.Item(SqlQueryText.ColSt3FileName)
                        Case SqlQueryText.ColMgrTableName
                            ScadSakuzuCtrl(RecNum).MgrTableName = reader.Item(SqlQueryText.ColMgrTableName)
                        Case SqlQueryText.ColMgrTableComment
                            ScadSakuzuCtrl(RecNum).MgrTableComment = reader.Item(SqlQueryText.ColMgrTableComment)
                        Case SqlQueryText.ColSakuzuTableMgrID
                            ScadSakuzuCtrl(RecNum).SakuzuTableMgrID = reader.Item(SqlQueryText.ColSakuzuTableMgrID)
                        Case SqlQueryText.ColUseFlag
                            ScadSakuzuCtrl(RecNum).UseFlag = reader.Item(SqlQueryText.ColUseFlag)
                    End Select
                Next i
            Loop
            ' On the normal path the reader is closed before the sub-loads start. The Finally
            ' closes it only when an exception skipped this line.
            reader.Close()

            ' Records were counted above but none came back from the SELECT, so this is treated as
            ' a failure.
            If RecNum = 0 Then
                RetV = 10000
            Else
                RetV = 0
                ' The sub-loads run only after reader.Close and are keyed by the TblID read above;
                ' each result overwrites the last and RetV is set to 0 after the loop, so only an
                ' exception from them changes the returned code.
                For i = 1 To RecNum
                    ' Each loader receives this entry's TblID, one member of the same entry to
                    ' fill, and SystemFlag. The nineteen calls run in this fixed order for every
                    ' entry.
                    RetV = Me.FillStructureFromReader(ScadSakuzuCtrl(i).TblID, ScadSakuzuCtrl(i).DwMsize, SystemFlag)     '各制御ファイルの読込
                    RetV = Me.LoadScadFontData(ScadSakuzuCtrl(i).TblID, ScadSakuzuCtrl(i).DwMfont, SystemFlag)     '文字制御
                    RetV = Me.LoadShapeDimensions(ScadSakuzuCtrl(i).TblID, ScadSakuzuCtrl(i).DwMichi, SystemFlag)   '通芯制御
                    RetV = Me.LoadTextStyle(ScadSakuzuCtrl(i).TblID, ScadSakuzuCtrl(i).MarkSlitSettings, SystemFlag)    '断面スリット
                    RetV = Me.LoadRotation(ScadSakuzuCtrl(i).TblID, ScadSakuzuCtrl(i).DwMrot, SystemFlag)  '名称回転
                    RetV = Me.ReadScadKakoParxStructure(ScadSakuzuCtrl(i).TblID, ScadSakuzuCtrl(i).HistoryParameters, SystemFlag)   '加工寸法制御
                    RetV = Me.ReadStructureValues(ScadSakuzuCtrl(i).TblID, ScadSakuzuCtrl(i).MListW, SystemFlag)    '表作成モード
                    RetV = Me.LoadDimensions(ScadSakuzuCtrl(i).TblID, ScadSakuzuCtrl(i).DrawingDimensions, SystemFlag)      '図面モード
                    RetV = Me.LoadTags(ScadSakuzuCtrl(i).TblID, ScadSakuzuCtrl(i).TagStCtrl, SystemFlag) 'スケッチコード
                    RetV = Me.ReadParamCsv(ScadSakuzuCtrl(i).TblID, ScadSakuzuCtrl(i).TagDef, SystemFlag)  '鉄筋タグデフォルト
                    RetV = Me.LoadRecords(ScadSakuzuCtrl(i).TblID, ScadSakuzuCtrl(i).MarkConditions, SystemFlag)
                    RetV = Me.LoadTableTree(ScadSakuzuCtrl(i).TblID, ScadSakuzuCtrl(i).TekkinCtrl, SystemFlag)
                    RetV = Me.ReadNamexRecord(ScadSakuzuCtrl(i).TblID, ScadSakuzuCtrl(i).TekName, SystemFlag)
                    RetV = Me.ReadSKouzaixRecords(ScadSakuzuCtrl(i).TblID, ScadSakuzuCtrl(i).SteelMembers, SystemFlag)
                    RetV = Me.LoadTcorner(ScadSakuzuCtrl(i).TblID, ScadSakuzuCtrl(i).Tcorner, SystemFlag)
                    RetV = Me.LoadLayerCtrls(ScadSakuzuCtrl(i).TblID, ScadSakuzuCtrl(i).LayerCtrl, SystemFlag)
                    RetV = Me.LoadLayerList(ScadSakuzuCtrl(i).TblID, ScadSakuzuCtrl(i).LayerAttributes, SystemFlag)
                    RetV = Me.LoadLineKind(ScadSakuzuCtrl(i).TblID, ScadSakuzuCtrl(i).LineKind, SystemFlag)
                    RetV = Me.LoadEditRecords(ScadSakuzuCtrl(i).TblID, ScadSakuzuCtrl(i).SakuzuEdit, SystemFlag)
                Next i
                RetV = 0
            End If
        Catch ex As SQLiteException
            ' The SQLite error code is returned as is, and the Finally and the default
            ' substitution below still run.
            RetV = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            RetV = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        '
        If RetV <> 0 Then
            ' On any failure the caller gets the full default set, never the rows read so far.
            ScadSakuzuCtrl = Tdata
            ' This method clears _succeeded only on failure and never sets it back to True.
            _succeeded = False
        End If
        '
        If AutoAccess = True Then Call Close()
        ' The connection is closed after the defaults have been chosen, on every path that reaches
        ' this point.
        Return RetV
    End Function


End Class
