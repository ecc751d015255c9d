' Reads and writes estimating settings kept in SQLite tables: one paper layout record for
' drawings, a drawing-management list, and DXF output control rows with their per-table text style
' data, all through the shared _command object. Methods that take SystemFlag use the Sys table
' names and may point DBname at BasicTool.TableFile; otherwise they use the drawing-level tables.
' Each public method opens the connection when AutoAccess is set, makes sure the table exists
' (write paths only), runs parameterized INSERTs or a full SELECT, and closes again. Every public
' method returns 0 on success, or a SQLite error code or 10000 on failure, and a nonzero result
' clears _succeeded. Read methods fill 1-based arrays sized by GetRecordNumber and fall back to
' DefaultDataSet arrays when the table is empty or the read fails.
Option Strict Off
Option Explicit On
Imports GarroLor.BasicTool
Imports GarroLor.FileFormat
Imports System.Data.SQLite
Partial Public Class DB

    '*********************************************************************************************
    '　機能：積算　図面用紙設定
    '　引数：ePaper　	：図面用紙設定格納先
    '　　　：SystemFlag:True:テーブル名をカスタマイズマスターとする
    '　戻値：0:正常           0以外はエラー
    '*********************************************************************************************
    Public Function WriteEstPaper(ByVal ePaper As EstPaperxStructure, Optional ByVal SystemFlag As Boolean = False) As Integer
        ' Starts at 0 so the early return for a Nothing argument reports success.
        Dim ReturnCode As Integer = 0

        Dim sql As String
        Dim Tablename As String

        ' CreateTable repeats this same choice of table, so the two branches must stay in step or
        ' the insert would target a table that was never created.
        If SystemFlag Then
            Tablename = Sys.estPaper()              '対象テーブル
        Else
            Tablename = estPaper_Zumen()         '対象テーブル
        End If
        '下記テーブルは全社共根のものがおいてあるDB
        'Table_File
        If SystemFlag AndAlso (DBname = "" Or DBname.Contains(hoka.estimate_Db) = False) Then
            DBname = BasicTool.TableFile
        End If

        ' Open must come before CreateTable because the CREATE statement runs on _command; with
        ' AutoAccess False the caller must already hold an open connection.
        If AutoAccess Then Open()
        '用紙設定テーブルの存在確認　なければ作成
        CreateTable(SystemFlag)

        ' The Nothing check comes after CreateTable, so a Nothing argument still ensures the table
        ' exists, returns 0 without inserting, and skips SaveHeaderInfo.
        If ePaper Is Nothing Then
            If AutoAccess Then Close()
            WriteEstPaper = ReturnCode
            Exit Function
        End If

        'テーブルへの書き込み
        sql = Const_Work_Insert & Tablename & Const_Work_Insert2                'レコード追加SQL
        ' The ten column names here and the ten @-placeholders after Const_Work_Insert3 must list
        ' the same columns in the same order, because values are matched by position in the
        ' INSERT.
        sql = sql & Col_PaperLandscape & "," '	横置き
        sql = sql & Col_PaperSizeType & "," '	用紙サイズタイプ　1:A2 その他
        sql = sql & Col_PaperSizeW & "," '	用紙サイズW
        sql = sql & Col_PaperSizeH & "," '	用紙サイズH
        sql = sql & Col_PaperMarginU & "," '	上余白
        sql = sql & Col_PaperMarginD & "," '	下余白
        sql = sql & Col_PaperMarginL & "," '	左余白
        sql = sql & Col_PaperMarginR & "," '	右余白
        sql = sql & Col_PaperAlignmentH & "," '	用紙選択フレームに対する位置決め　横
        sql = sql & Col_PaperAlignmentV & "," '	用紙選択フレームに対する位置決め　縦
        sql = sql & Const_Work_Insert3
        ' Each placeholder is "@" plus the column name, matching the parameters added below under
        ' the bare column names.
        sql = sql & "@" & Col_PaperLandscape & ","
        sql = sql & "@" & Col_PaperSizeType & ","
        sql = sql & "@" & Col_PaperSizeW & ","
        sql = sql & "@" & Col_PaperSizeH & ","
        sql = sql & "@" & Col_PaperMarginU & ","
        sql = sql & "@" & Col_PaperMarginD & ","
        sql = sql & "@" & Col_PaperMarginL & ","
        sql = sql & "@" & Col_PaperMarginR & ","
        sql = sql & "@" & Col_PaperAlignmentH & ","
        sql = sql & "@" & Col_PaperAlignmentV & ")"

        Try
            'SQLパラメータ設定
            _command.Parameters.Clear()

            ' The landscape flag and both alignment flags are bound as Boolean; paper size type,
            ' width, height and the four margins are bound as Int16.
            _command.Parameters.Add(Col_PaperLandscape, DbType.Boolean).Value = ePaper.PaperLandscape
            _command.Parameters.Add(Col_PaperSizeType, DbType.Int16).Value = ePaper.PaperSizeType
            _command.Parameters.Add(Col_PaperSizeW, DbType.Int16).Value = ePaper.PaperSizeW
            _command.Parameters.Add(Col_PaperSizeH, DbType.Int16).Value = ePaper.PaperSizeH
            _command.Parameters.Add(Col_PaperMarginU, DbType.Int16).Value = ePaper.PaperMarginU
            _command.Parameters.Add(Col_PaperMarginD, DbType.Int16).Value = ePaper.PaperMarginD
            _command.Parameters.Add(Col_PaperMarginL, DbType.Int16).Value = ePaper.PaperMarginL
            _command.Parameters.Add(Col_PaperMarginR, DbType.Int16).Value = ePaper.PaperMarginR
            _command.Parameters.Add(Col_PaperAlignmentH, DbType.Boolean).Value = ePaper.PaperAlignmentH
            _command.Parameters.Add(Col_PaperAlignmentV, DbType.Boolean).Value = ePaper.PaperAlignmentV

            _command.CommandText = sql                            'SQL文を設定
            ReturnCode = _command.ExecuteNonQuery()               'SQLの発行
            ' ExecuteNonQuery returns the number of affected rows; any positive count is folded to
            ' 0 so that 0 alone means success to the caller.
            If ReturnCode > 0 Then ReturnCode = 0

        Catch ex As SQLiteException
            ' A SQLite failure returns its ErrorCode and leaves _lastErrorMessage unchanged; any
            ' other exception records its message and returns 10000.
            ReturnCode = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ReturnCode = 10000
        End Try
        If ReturnCode <> 0 Then _succeeded = False
        If AutoAccess Then Close()

        ' Runs after Close and regardless of ReturnCode, with the same SystemFlag that chose the
        ' table.
        SaveHeaderInfo(SystemFlag)       'テーブルバージョンアップ
        WriteEstPaper = ReturnCode
    End Function

    '*********************************************************************************************
    '　機能：積算　用紙設定テーブルが存在しなければ作成する
    '　引数：systemフラグ
    '　戻値：成否(True:存在する、新規に作成した   False:作成不可)
    '*********************************************************************************************
    Private Function CreateTable(ByVal SystemFlag As Boolean) As Boolean

        Dim sql As String
        Dim Tablename As String

        ' Stays True unless building or running the CREATE statement throws; the table name is
        ' chosen exactly as in WriteEstPaper.
        CreateTable = True
        If SystemFlag Then
            Tablename = Sys.estPaper()              '対象テーブル
        Else
            Tablename = estPaper_Zumen()         '対象テーブル
        End If
        '最新のテーブルを作成
        sql = Const_table & Const_TableCheck & Tablename & Const_TableCheck2
        ' Every column but the last is followed by Const_int; the final column takes
        ' Const_booleanLast, which closes the column list.
        sql = sql & Col_PaperLandscape & Const_int 	'横置き
        sql = sql & Col_PaperSizeType & Const_int 	'用紙サイズタイプ　1:A2 その他
        sql = sql & Col_PaperSizeW & Const_int 	'用紙サイズW
        sql = sql & Col_PaperSizeH & Const_int 	'用紙サイズH
        sql = sql & Col_PaperMarginU & Const_int 	'上余白
        sql = sql & Col_PaperMarginD & Const_int 	'下余白
        sql = sql & Col_PaperMarginL & Const_int 	'左余白
        sql = sql & Col_PaperMarginR & Const_int 	'右余白
        sql = sql & Col_PaperAlignmentH & Const_int	'用紙選択フレームに対する位置決め　横
        sql = sql & Col_PaperAlignmentV & Const_booleanLast	'用紙選択フレームに対する位置決め　縦

        Try
            _command.CommandText = sql
            ' A negative result is treated as the case where the table was newly created, and
            ' DeleteFrom then empties it; any exception is swallowed and only turns the return
            ' value to False.
            If _command.ExecuteNonQuery() < 0 Then
                'テーブルが作成されたとき
                DeleteFrom(Tablename)
            End If

        Catch ex As Exception
            CreateTable = False

        End Try
    End Function

    '*********************************************************************************************
    '　機能：積算　図面管理表を取得
    '　引数：DrawSelect()　	：図面管理表格納先
    '　戻値：0:正常           0以外はエラー
    '*********************************************************************************************
    Public Function ReadEstDrawListSelect(ByRef DrawSelect() As EstDrawListSelectxStructure) As Integer
        Dim ReturnCode As Integer

        Dim sql As String
        Dim dr As SQLiteDataReader = Nothing
        Dim TableName As String = Kouji.estDrawlist()       '対象テーブル
        ' The default set is prepared up front and handed back both when the table is empty and
        ' when the read fails.
        Dim DrawSelect_NULL() As EstDrawListSelectxStructure = DefaultDataSet.SetDefaultDrawListSelect()

        If AutoAccess Then Open()
        'データ数取得
        Dim kensu As Integer = GetRecordNumber(TableName, "")
        ' An empty table counts as success: the caller gets the default set and 0, not an error
        ' code.
        If kensu < 1 Then
            '該当レコードが無かったとき
            If AutoAccess Then Close()
            DrawSelect = DrawSelect_NULL
            ReadEstDrawListSelect = 0
            Exit Function
        End If
        '件数が判ったのでテーブルを再定義
        ReDim DrawSelect(kensu)
        ' ReDim(kensu) gives indexes 0..kensu; only 1..kensu are filled, so for 3 records elements
        ' 1, 2 and 3 are created and index 0 stays unused, matching the 1-based loop in
        ' WriteEstDrawListSelect.
        For ii As Integer = 1 To kensu
            DrawSelect(ii) = New EstDrawListSelectxStructure
        Next
        '全レコード取得
        sql = Kouji.Const_select & TableName
        Try
            _command.CommandText = sql
            '２．データリーダーオブジェクト作成
            dr = _command.ExecuteReader()
            '３．リストに図面管理表をすべて見る
            kensu = 0
            Do
                dr.Read()
                If dr.HasRows = False Then Exit Do
                ' kensu is reset to 0 before the loop and reused as the 1-based row index into
                ' DrawSelect.
                kensu += 1
                For rc As Integer = 0 To dr.FieldCount - 1
                    ' NULL columns are skipped, so the matching structure field keeps whatever
                    ' value New gave it.
                    If dr.IsDBNull(rc) Then
                        '全てのフィールドが処理対象ではない
                    Else
                        ' Columns are matched by name, so their order in the table does not matter
                        ' and columns not listed here are ignored.
                        Select Case dr.GetName(rc)
                            Case Kouji.Col_ZumenKey
                                '１．選択した図面ＩＤ
                                DrawSelect(kensu).SelectZumenKey = dr.Item(Kouji.Col_ZumenKey) 'データを1つ取り出す
                            Case Kouji.Col_TableVer
                                'テーブルバージョン
                                DrawSelect(kensu).TableVersion = dr.Item(Kouji.Col_TableVer)
                            Case Kouji.Col_Kai1
                                '段数（被覆）
                                DrawSelect(kensu).Floor1 = dr.Item(Kouji.Col_Kai1)
                            Case Kouji.Col_Kai2
                                '段数（うもれ）
                                DrawSelect(kensu).Floor2 = dr.Item(Kouji.Col_Kai2)
                            Case Kouji.Col_Canti
                                'キャンチフラグ
                                DrawSelect(kensu).CantiFlag = dr.Item(Kouji.Col_Canti)
                        End Select
                    End If
                Next
            Loop

            '後処理
            dr.Close()  'リーダーを閉じる
            ' A positive count from GetRecordNumber followed by no rows read is reported as error
            ' 10000.
            If kensu = 0 Then
                '該当レコードが無かったとき
                ReturnCode = 10000
            Else
                ReturnCode = 0
            End If
            dr.Close()  'リーダーを閉じる
        Catch ex As SQLiteException
            ReturnCode = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ReturnCode = 10000
        Finally
            ' Closes the reader when an exception left it open before the explicit Close calls in
            ' the Try block.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try
        ' On any failure the partly filled array is replaced by the default set, so callers never
        ' see half-read rows.
        If ReturnCode <> 0 Then
            DrawSelect = DrawSelect_NULL
            _succeeded = False
        End If
        If AutoAccess Then Close()
        ReadEstDrawListSelect = ReturnCode

    End Function

    '*********************************************************************************************
    '　機能：積算　図面管理表を書き込み
    '　引数：DrawSelect()　   ：図面管理表 
    '　戻値：0:正常           0以外はエラー
    '*********************************************************************************************
    Public Function WriteEstDrawListSelect(ByVal DrawSelect() As EstDrawListSelectxStructure) As Integer
        Dim ReturnCode As Integer = 0

        Dim sql As String
        Dim TableName As String = Kouji.estDrawlist()       '対象テーブル

        If AutoAccess Then Open()
        '図面管理表テーブルの存在確認　なければ作成
        MigrateDrawListTable()
        '渡されるデータの要素数チェック
        If DrawSelect Is Nothing OrElse UBound(DrawSelect) < 1 Then
            ' Nothing, or an array holding only index 0, writes no rows and returns 0 without
            ' calling SaveHeaderInfo, since element 0 is never written.
            If AutoAccess Then Close()
            WriteEstDrawListSelect = ReturnCode
            Exit Function
        End If

        'テーブルへの書き込み
        sql = Const_Work_Insert & TableName & Const_Work_Insert2                'レコード追加SQL
        ' Five columns here must pair in order with the five @-placeholders that follow
        ' Const_Work_Insert3.
        sql = sql & Kouji.Col_ZumenKey & ","
        sql = sql & Kouji.Col_TableVer & ","
        sql = sql & Kouji.Col_Kai1 & ","
        sql = sql & Kouji.Col_Kai2 & ","
        sql = sql & Kouji.Col_Canti & ","
        sql = sql & Const_Work_Insert3
        sql = sql & "@" & Kouji.Col_ZumenKey & ","
        sql = sql & "@" & Kouji.Col_TableVer & ","
        sql = sql & "@" & Kouji.Col_Kai1 & ","
        sql = sql & "@" & Kouji.Col_Kai2 & ","
        sql = sql & "@" & Kouji.Col_Canti & ")"

        Try
            '全図面情報を順次処理
            For CustomerIndex As Integer = 1 To UBound(DrawSelect)
                'SQLパラメータ設定
                _command.Parameters.Clear()

                ' Parameters are cleared and re-added for each element, so each pass inserts
                ' exactly one row from DrawSelect(CustomerIndex).
                _command.Parameters.Add(Kouji.Col_ZumenKey, DbType.String).Value = DrawSelect(CustomerIndex).SelectZumenKey
                ' The table version is always written as 1; the TableVersion field read by
                ' ReadEstDrawListSelect is not used when writing.
                _command.Parameters.Add(Kouji.Col_TableVer, DbType.Int16).Value = 1
                _command.Parameters.Add(Kouji.Col_Kai1, DbType.Int16).Value = DrawSelect(CustomerIndex).Floor1
                _command.Parameters.Add(Kouji.Col_Kai2, DbType.Int16).Value = DrawSelect(CustomerIndex).Floor2
                _command.Parameters.Add(Kouji.Col_Canti, DbType.Boolean).Value = DrawSelect(CustomerIndex).CantiFlag

                _command.CommandText = sql                            'SQL文を設定
                ReturnCode = _command.ExecuteNonQuery()               'SQLの発行
                ' ReturnCode is reset per row so a finished loop reports 0; an exception stops the
                ' loop, and rows inserted before the failing one are not removed by this method.
                If ReturnCode > 0 Then ReturnCode = 0
            Next

        Catch ex As SQLiteException
            ReturnCode = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ReturnCode = 10000
        End Try
        If ReturnCode <> 0 Then _succeeded = False
        If AutoAccess Then Close()
        ' Always called with False because the drawing list has no system-table variant.
        SaveHeaderInfo(False)       'テーブルバージョンアップ
        WriteEstDrawListSelect = ReturnCode
    End Function

    '*********************************************************************************************
    '　機能：積算　図面管理表テーブルが存在しなければ作成する
    '　引数：なし
    '　戻値：成否(True:存在する、新規に作成した   False:作成不可)
    '*********************************************************************************************
    Private Function MigrateDrawListTable() As Boolean

        Dim sql As String
        Dim TableName As String = Kouji.estDrawlist()   '対象テーブル

        '最新のテーブルを作成
        MigrateDrawListTable = True
        ' The CREATE statement uses the same Const_int / Const_booleanLast pattern as CreateTable,
        ' with the Canti flag as the last column.
        sql = Const_table & Const_TableCheck & TableName & Const_TableCheck2
        sql = sql & Kouji.Col_ZumenKey & Const_int
        sql = sql & Kouji.Col_TableVer & Const_int
        sql = sql & Kouji.Col_Kai1 & Const_int
        sql = sql & Kouji.Col_Kai2 & Const_int
        sql = sql & Kouji.Col_Canti & Const_booleanLast

        'テーブルバージョン取得
        Dim TableVersion As Integer = 1
        Dim datafound As Boolean = False
        Dim dr As SQLiteDataReader = Nothing
        Try
            Dim selectSql As String = Const_select & TableName
            _command.CommandText = selectSql
            dr = _command.ExecuteReader()
            ' Set to 0 before reading so a row without a usable TableVer value leaves the version
            ' at 0.
            TableVersion = 0
            dr.Read()
            If dr.HasRows Then
                ' Only the first row is inspected, and the scan stops at the first non-NULL
                ' TableVer column.
                For rc As Integer = 0 To dr.FieldCount - 1
                    If Not dr.IsDBNull(rc) Then
                        Select Case dr.GetName(rc)
                            Case Kouji.Col_TableVer
                                TableVersion = dr.Item(Kouji.Col_TableVer)
                                Exit For
                        End Select
                    End If
                Next
                ' A row counts as found even when it has no TableVer value, which is what lets the
                ' version stay 0.
                datafound = True
            End If
            dr.Close()  'リーダーを閉じる
        Catch ex As Exception
            TableVersion = 0
        Finally
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try
        ' Without a found row the version falls back to 1, so only an existing row lacking
        ' TableVer leads to the UpdateFieldWhere calls below.
        If Not datafound Then TableVersion = 1

        Try
            _command.CommandText = sql
            ' The CREATE statement is built before the version read but run only after it, so the
            ' version comes from whatever table existed before this call.
            If _command.ExecuteNonQuery() < 0 Then
                'テーブルが作成されたとき
                DeleteFrom(TableName)
                ' With version below 1, UpdateFieldWhere is called for the version, both
                ' floor-count columns and the Canti flag, each with an empty third argument.
                If TableVersion < 1 Then
                    UpdateFieldWhere(TableName, Kouji.Col_TableVer, "")
                    UpdateFieldWhere(TableName, Kouji.Col_Kai1, "")
                    UpdateFieldWhere(TableName, Kouji.Col_Kai2, "")
                    UpdateFieldWhere(TableName, Kouji.Col_Canti, "")
                End If
            End If

        Catch ex As Exception
            ' Exceptions from the CREATE step or the follow-up calls are swallowed and only make
            ' the result False.
            MigrateDrawListTable = False

        End Try
    End Function

    '積算　アウトプットデータ出力設定(Dxf)
    '*********************************************************************************************
    '　機能：積算　アウトプットデータ出力設定(Dxf)を全て取得　（AutoCadLT）
    '　引数：EstOutDxfCtrl()　	：アウトプットデータ出力設定(Dxf)の格納先
    '　戻値：0:正常           0以外はエラー
    '*********************************************************************************************
    Public Function ReadEstOutDxfAll(ByRef EstOutDxfCtrl() As EstOutDxfCtrlxStructure, Optional ByVal SystemFlag As Boolean = False) As Integer
        Dim ReturnCode As Integer   '関数の戻り値
        Dim sql As String
        Dim dr As SQLiteDataReader = Nothing
        Dim TableName As String       '対象テーブル
        ' The default set is returned when the table is empty or any step fails.
        Dim EstOutDxfCtrl_NULL() As EstOutDxfCtrlxStructure = DefaultDataSet.SetDefaultEstOutDxf()

        ' The caller's array is reset first, so no earlier contents survive even if a later step
        ' fails.
        ReDim EstOutDxfCtrl(0)
        If SystemFlag Then
            TableName = Sys.estOutDxf()
        Else
            TableName = estOutDxf_Zumen()       '対象テーブル
        End If
        If SystemFlag AndAlso (DBname = "" Or DBname.Contains(hoka.estimate_Db) = False) Then
            DBname = BasicTool.TableFile
        End If
        ' The target DBname is fixed before Open, so the redirect to BasicTool.TableFile takes
        ' effect for this connection.
        If AutoAccess Then Open()                               '作業DBを開く

        Dim kensu As Integer = GetRecordNumber(TableName, "")       'データ数
        ' An empty table returns the default set with 0, as in ReadEstDrawListSelect.
        If kensu < 1 Then
            '該当レコードが無かったとき
            If AutoAccess Then Close()
            EstOutDxfCtrl = EstOutDxfCtrl_NULL
            ReadEstOutDxfAll = 0
            Exit Function
        End If
        '件数が判ったのでテーブルを再定義
        ReDim EstOutDxfCtrl(kensu)
        ' Index 0 stays unused; rows are stored from index 1 up to the counted number.
        For ii As Integer = 1 To kensu
            EstOutDxfCtrl(ii) = New EstOutDxfCtrlxStructure
        Next
        '全レコード取得
        sql = Const_select & TableName
        Try
            _command.CommandText = sql
            '２．データリーダーオブジェクト作成
            dr = _command.ExecuteReader()
            kensu = 0
            Do
                dr.Read()
                If dr.HasRows = False Then Exit Do
                kensu += 1
                For rc As Integer = 0 To dr.FieldCount - 1
                    If dr.IsDBNull(rc) Then
                        '全てのフィールドが処理対象ではない
                    Else
                        ' Only the table id, table name and use flag come from this table;
                        ' DxfOutput is filled later by ReadTextStyle.
                        Select Case dr.GetName(rc)
                            Case Col_TblID
                                EstOutDxfCtrl(kensu).TableId = dr.Item(Col_TblID)              'データを1つ取り出す
                            Case Col_TableName
                                EstOutDxfCtrl(kensu).TableName = dr.Item(Col_TableName)      'データを1つ取り出す
                            Case Col_UseFlag
                                EstOutDxfCtrl(kensu).UseFlag = dr.Item(Col_UseFlag)          'データを1つ取り出す
                        End Select
                    End If
                Next
            Loop

            '後処理
            dr.Close()  'リーダーを閉じる
            If kensu = 0 Then
                '該当レコードが無かったとき
                ReturnCode = 10000
            Else
                ReturnCode = 0
                ' Runs after the reader is closed but while the connection is still open; each
                ' row's TableId is passed to ReadTextStyle with its DxfOutput and SystemFlag, and
                ' the first nonzero result stops the loop and becomes the return value.
                For ii As Integer = 1 To kensu
                    '搬入　DxfDataを要求された情報を設定する
                    ReturnCode = ReadTextStyle(EstOutDxfCtrl(ii).TableId, EstOutDxfCtrl(ii).DxfOutput, SystemFlag)
                    If ReturnCode <> 0 Then Exit For
                Next
            End If

        Catch ex As SQLiteException
            ReturnCode = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ReturnCode = 10000
        Finally
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try
        ' A failure in any ReadTextStyle call discards every row read so far and hands back the
        ' default set.
        If ReturnCode <> 0 Then
            EstOutDxfCtrl = EstOutDxfCtrl_NULL
            _succeeded = False
        End If
        If AutoAccess Then Close()
        ReadEstOutDxfAll = ReturnCode

    End Function

    '*********************************************************************************************
    '　機能：積算　アウトプットデータ出力設定(Dxf)を取得　（AutoCadLT）
    '　引数：EstOutDxf	：アウトプットデータ出力設定(Dxf)　	格納先
    '　戻値：0:正常           0以外はエラー
    '*********************************************************************************************
    Public Function ReadEstOutDxf(ByRef EstOutDxf As EstOutDxfCtrlxStructure, Optional ByVal SystemFlag As Boolean = False) As Integer

        Dim ReturnCode As Integer   '関数の戻り値
        Dim sql As String
        Dim dr As SQLiteDataReader = Nothing
        Dim TableName As String       '対象テーブル
        ' TblID 0 is treated as not found, alongside the case where no row is returned.
        Dim TblID As Integer = 0
        Dim datafound As Boolean = False
        Dim EstOutDxfCtrl_NULL() As EstOutDxfCtrlxStructure = DefaultDataSet.SetDefaultEstOutDxf()

        If SystemFlag Then
            TableName = Sys.estOutDxf()
        Else
            TableName = estOutDxf_Zumen()       '対象テーブル
        End If
        '下記テーブルは全社共根のものがおいてあるDB
        'Table_File
        If SystemFlag AndAlso (DBname = "" Or DBname.Contains(hoka.estimate_Db) = False) Then
            DBname = BasicTool.TableFile
        End If

        If AutoAccess Then Open()
        'データベースを操作するコマンドオブジェクトを作成
        sql = Const_select & TableName
        ' The WHERE clause selects rows whose table name matches the literal for drawings; only
        ' the first matching row is read below.
        sql = sql & Const_Where & Col_TableName & Const_Like & """図面"""
        Try
            _command.CommandText = sql
            '２．データリーダーオブジェクト作成
            dr = _command.ExecuteReader()
            dr.Read()   '図面は1レコードのみ
            If dr.HasRows = True Then
                For rc As Integer = 0 To dr.FieldCount - 1
                    If dr.IsDBNull(rc) Then
                        '全てのフィールドが処理対象ではない
                    Else
                        Select Case dr.GetName(rc)
                            ' Once the table id is taken, the remaining columns are not examined.
                            Case Col_TblID
                                TblID = dr.Item(Col_TblID)              'データを1つ取り出す
                                Exit For
                            Case Else
                        End Select
                    End If
                Next
                datafound = True
            End If
            dr.Close()  'リーダーを閉じる
            '後処理
            If datafound = False Or TblID = 0 Then
                '該当レコードが無かったとき
                ReturnCode = 10000
            Else
                ' Only DxfOutput of EstOutDxf is filled here; its table id, name and use flag are
                ' not set from the row.
                ReturnCode = ReadTextStyle(TblID, EstOutDxf.DxfOutput, SystemFlag)
            End If

        Catch ex As SQLiteException
            ReturnCode = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ReturnCode = 10000
        Finally
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try
        If ReturnCode <> 0 Then
            ' On failure EstOutDxf is replaced with element 1 of the default set, so that set must
            ' have at least two elements.
            EstOutDxf = EstOutDxfCtrl_NULL(1)
            _succeeded = False
        End If
        If AutoAccess Then Close()
        ReadEstOutDxf = ReturnCode

    End Function

    '*********************************************************************************************
    '　機能：積算　アウトプットデータ出力設定(Dxf)をすべて書き込み
    '　引数：EstOutDxfCtrl()　	：書き込みデータ
    '　戻値：0:正常           0以外はエラー
    '*********************************************************************************************
    Public Function WriteEstOutDxfAll(ByRef EstOutDxfCtrl() As EstOutDxfCtrlxStructure, Optional ByVal SystemFlag As Boolean = False) As Integer
        Dim ReturnCode As Integer = 0

        Dim sql As String
        Dim TableName As String
        '下記テーブルは全社共根のものがおいてあるDB
        'Table_File
        If SystemFlag Then
            TableName = Sys.estOutDxf()             '対象テーブル
        Else
            TableName = estOutDxf_Zumen()           '対象テーブル
        End If
        If SystemFlag AndAlso (DBname = "" Or DBname.Contains(hoka.estimate_Db) = False) Then
            DBname = BasicTool.TableFile
        End If
        ' Open precedes CreateEstOutDxfTables because that method runs its statements on _command.
        If AutoAccess Then Open()
        'アウトプットデータ出力設定(Dxf)テーブルの存在確認　なければ作成
        CreateEstOutDxfTables(SystemFlag)

        '渡されるデータの要素数チェック
        If EstOutDxfCtrl Is Nothing OrElse UBound(EstOutDxfCtrl) < 1 Then
            ' Nothing, or an array with only index 0, returns 0 without inserting and without
            ' SaveHeaderInfo; the tables have still been ensured.
            If AutoAccess Then Close()
            WriteEstOutDxfAll = ReturnCode
            Exit Function
        End If

        'テーブルへの書き込み
        sql = Const_Work_Insert & TableName & Const_Work_Insert2                'レコード追加SQL
        ' Three columns here and three @-placeholders after Const_Work_Insert3 must match in
        ' order.
        sql = sql & Col_TblID & ","
        sql = sql & Col_TableName & ","
        sql = sql & Col_UseFlag & ","
        sql = sql & Const_Work_Insert3
        sql = sql & "@" & Col_TblID & ","
        sql = sql & "@" & Col_TableName & ","
        sql = sql & "@" & Col_UseFlag & ")"

        Try
            ' TblID is both the array index and the value stored in the id column, so the
            ' element's own TableId field is not written; element 2 is stored with id 2.
            For TblID As Integer = 1 To UBound(EstOutDxfCtrl)
                'SQLパラメータ設定
                _command.Parameters.Clear()
                _command.Parameters.Add(Col_TblID, DbType.Int16).Value = TblID
                _command.Parameters.Add(Col_TableName, DbType.String).Value = EstOutDxfCtrl(TblID).TableName
                _command.Parameters.Add(Col_UseFlag, DbType.String).Value = EstOutDxfCtrl(TblID).UseFlag

                _command.CommandText = sql                            'SQL文を設定
                ' The insert count is overwritten by the next assignment, so this statement
                ' affects the result only by throwing.
                ReturnCode = _command.ExecuteNonQuery()               'SQLの発行
                If ReturnCode > 0 Then ReturnCode = 0

                ' InsertDxfEntity stores the element's DxfOutput under the same TblID, which is
                ' the link ReadTextStyle later follows from the control row.
                ReturnCode = InsertDxfEntity(TblID, EstOutDxfCtrl(TblID).DxfOutput, SystemFlag)
                ' The first nonzero result from InsertDxfEntity stops the loop; control rows and
                ' entities already written stay in place.
                If ReturnCode <> 0 Then Exit For

            Next

        Catch ex As SQLiteException
            ReturnCode = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ReturnCode = 10000
        End Try
        If ReturnCode <> 0 Then _succeeded = False
        If AutoAccess Then Close()

        ' Runs after Close whatever ReturnCode is, with the same SystemFlag that chose the tables.
        SaveHeaderInfo(SystemFlag)       'テーブルバージョンアップ
        WriteEstOutDxfAll = ReturnCode
    End Function

    '*********************************************************************************************
    '　機能：積算　アウトプットデータ出力設定(Dxf)テーブルを作成
    '　引数：systemフラグ
    '　戻値：成否
    '*********************************************************************************************
    Private Function CreateEstOutDxfTables(ByVal SystemFlag As Boolean) As Boolean
        ' Three tables are handled; both arrays are sized itemMax+1 so indexes 1..3 are used and 0
        ' stays empty.
        Dim itemMax As Integer = 3
        Dim sql(itemMax) As String               'sql文字列
        CreateEstOutDxfTables = True
        Dim TableName(itemMax) As String                                         'テーブル名
        Dim ii As Integer = 0

        If SystemFlag Then
            ' The three names go into indexes 1..3 in the same order as the statements built
            ' below, so sql(jj) and TableName(jj) refer to the same table.
            ii = ii + 1 : TableName(ii) = Sys.estOutDxf()      '対象テーブル
            ii = ii + 1 : TableName(ii) = Sys.estOutDxf_X()
            ii = ii + 1 : TableName(ii) = Sys.estOutDxf_Y()
        Else
            ii = ii + 1 : TableName(ii) = Kouji.EstOutDxf_Zumen()       '対象テーブル
            ii = ii + 1 : TableName(ii) = Kouji.EstOutDxf_X()
            ii = ii + 1 : TableName(ii) = Kouji.EstOutDxf_Y()
        End If

        'テーブル作成
        ii = 0
        ' The control table gets the id, the table name and the use flag, with Const_booleanLast
        ' closing the column list.
        ii = ii + 1 : sql(ii) = Const_table & Const_TableCheck & TableName(ii) & Const_TableCheck2
        sql(ii) = sql(ii) & Col_TblID & Const_int
        sql(ii) = sql(ii) & Col_TableName & Const_int
        sql(ii) = sql(ii) & Col_UseFlag & Const_booleanLast

        ii = ii + 1 : sql(ii) = Const_table & Const_TableCheck & TableName(ii) & Const_TableCheck2
        sql(ii) = sql(ii) & Col_TblID & Const_int
        sql(ii) = sql(ii) & ""
        sql(ii) = sql(ii) & ""
        sql(ii) = sql(ii) & ""
        sql(ii) = sql(ii) & ""
        sql(ii) = sql(ii) & ""
        sql(ii) = sql(ii) & ""
        sql(ii) = sql(ii) & ""
        sql(ii) = sql(ii) & ""
        sql(ii) = sql(ii) & ""
        sql(ii) = sql(ii) & ""
        sql(ii) = sql(ii) & ""
        sql(ii) = sql(ii) & ""
        sql(ii) = sql(ii) & ""

        ii = ii + 1 : sql(ii) = Const_table & Const_TableCheck & TableName(ii) & Const_TableCheck2
        sql(ii) = sql(ii) & ""
        sql(ii) = sql(ii) & ""
        sql(ii) = sql(ii) & ""
        sql(ii) = sql(ii) & ""
        sql(ii) = sql(ii) & ""
        sql(ii) = sql(ii) & ""
        sql(ii) = sql(ii) & ""
        sql(ii) = sql(ii) & ""

        Dim jj As Integer
        Try
            ' Statements run in index order; a negative result clears that table through
            ' DeleteFrom, and an exception stops the remaining statements and makes the result
            ' False.
            For jj = 1 To itemMax
                _command.CommandText = sql(jj)
                If _command.ExecuteNonQuery() < 0 Then
                    'テーブルが作成されたとき
                    DeleteFrom(TableName(jj))
                End If
            Next

        Catch ex As Exception
            CreateEstOutDxfTables = False
        End Try

    End Function


End Class
