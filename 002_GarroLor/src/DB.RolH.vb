' Stores and loads steel part lists in a SQLite database as numbered sets. Each set is one control
' row (ID, table name, use flag) plus part rows linked to it by that ID. The "Tbl" methods pair
' 数量集計管理テーブル with 鉄骨情報RolHテーブル, and the others pair 数量集計管理CSVテーブル with RolH集計入力部品テーブル. Writers
' create both tables, then insert each array slot's control row followed by its parts; readers
' count the control rows, read them, and pass each TblID to a detail reader. All methods share the
' class's single _command, every array is used from slot 1 with slot 0 left empty, and public
' methods open and close the connection themselves only when AutoAccess is True.
Option Strict Off
Option Explicit On

Imports System.Data.Common
Imports System.Data.SQLite
Imports GarroLor.FileFormat
Imports System.Runtime.InteropServices

Partial Public Class DB

    '//////////////////////////////////////////////////////////////////////////////////////////////
    '   ▼▼▼編集禁止▼▼▼
    ' DB基本操作関連
    '//////////////////////////////////////////////////////////////////////////////////////////////

    '   ▲▲▲編集禁止▲▲▲
    '//////////////////////////////////////////////////////////////////////////////////////////////
    ' End Of Area 
    '//////////////////////////////////////////////////////////////////////////////////////////////


    Private Function CreateTblRolHCtrlTable() As Boolean

        Dim sqlstr As String            '制御文字列

        Dim rc As Integer

        ' Builds a create statement for 集計用RolHCSVテーブル from the shared column fragments 項目1, 項目2
        ' and 項目9. The result is True unless execution throws. A negative ExecuteNonQuery result
        ' empties the table through DeleteFrom rather than counting as a failure.
        CreateTblRolHCtrlTable = True
        sqlstr = コマンド文字列_テーブル作成("集計用RolHCSVテーブル")
        sqlstr = sqlstr & コマンド文字列_項目1
        sqlstr = sqlstr & コマンド文字列_項目2
        sqlstr = sqlstr & コマンド文字列_項目9
        Try
            _command.CommandText = sqlstr
            rc = _command.ExecuteNonQuery()
            If rc < 0 Then Call DeleteFrom("集計用RolHCSVテーブル")
        Catch ex As Exception
            CreateTblRolHCtrlTable = False
        End Try

    End Function


    ''' <summary>
    ''' Writes sets 1 to UBound of TblRolHCtrlData: the control rows go to 数量集計管理テーブル and each set's
    ''' parts to 鉄骨情報RolHテーブル. It returns 0 on success, the provider's error code for a SQLite
    ''' failure, or 10000 for any other exception. Slot i is stored with control ID i; the input's
    ''' TblID field is never written.
    ''' </summary>
    Public Function WriteTblRolHAll(ByVal TblRolHCtrlData() As RolHCtrlxStructure) As Integer
        '---------------------------------------------------------------------------------------
        '	機能：RolH数量情報CSVテーブルのデータを全て書き込む（テーブルID付き）
        '
        '	引数：TblRolHCtrlData() IO  　数量集計管理付RolH鉄骨情報配列
        '             [TblID]              I   数量集計テーブルID
        '             [TableName]          I   数量集計テーブル名
        '             [UseFlag]            I   使用フラグ
        '             [TblRolH()]        I   RolH鉄骨情報配列
        '
        '	戻値：0             :   正常終了
        '　　　正数     :   異常終了（エラーコード もしくは　Dao.Execptionエラー）
        '　　　負数     :   異常終了
        '
        '---------------------------------------------------------------------------------------

        Dim sqlstr As String            '制御文字列
        Dim rc1 As Integer
        rc1 = 0
        '書き込み先のDBの指定が無い場合は、FileNameで代用する
        If DBname = "" Or DBname.Contains(ブランクDATABASE名称) = False Then DBname = TableFile

        ' Before this, DBname is replaced by TableFile when it is empty or lacks ブランクDATABASE名称,
        ' so only names holding that marker are kept. Or evaluates both operands, so DBname must
        ' not be Nothing there. Without AutoAccess, the caller must already have opened the
        ' connection.
        If AutoAccess = True Then
            Call Open()
        End If

        ' Both tables are created before the empty check, so a call with no data still leaves them
        ' in place. The Boolean results are discarded, so a failed create only shows up later as
        ' an insert error.
        Call CreateTblRolHTable()
        Call CreateRolHTableFull()
        ' A Nothing array, or one holding only slot 0, counts as empty: the method closes and
        ' returns 0 with nothing inserted.
        If TblRolHCtrlData Is Nothing OrElse UBound(TblRolHCtrlData) < 1 Then
            '書き込み対象データがない
            If AutoAccess = True Then
                Call Close()
            End If
            WriteTblRolHAll = rc1
            Exit Function
        End If
        'コマンドの作成
        sqlstr = コマンド文字列_挿入("数量集計管理テーブル")
        ' The insert statement is assembled once from shared fragments and reused for every set;
        ' only the bound parameters change between passes.
        sqlstr = sqlstr & コマンド文字列_項目1
        sqlstr = sqlstr & コマンド文字列_項目0
        sqlstr = sqlstr & コマンド文字列_項目2
        sqlstr = sqlstr & コマンド文字列_項目3_挿入()
        sqlstr = sqlstr & コマンド文字列_項目4_挿入
        sqlstr = sqlstr & コマンド文字列_項目4_挿入
        sqlstr = sqlstr & コマンド文字列_項目9
        Try
            '                       このTBL情報書き込み

            For i As Integer = 1 To UBound(TblRolHCtrlData)
                ' Cleared on every pass because InsertTblRolH binds its own part parameters to the
                ' same shared _command, and they would otherwise still be attached here.
                _command.Parameters.Clear()
                _command.Parameters.Add(フィールド名_ID, DbType.Int16).Value = i                                      'ID
                _command.Parameters.Add(フィールド名_テーブル名称, DbType.String).Value = TblRolHCtrlData(i).TableName  'Table名
                _command.Parameters.Add(フィールド名_有効フラグ, DbType.String).Value = TblRolHCtrlData(i).UseFlag      '有効フラグ
                ' Set again inside the loop because the previous pass's InsertTblRolH replaced
                ' CommandText with the part insert statement.
                _command.CommandText = sqlstr
                rc1 = _command.ExecuteNonQuery()

                ' The row count from the control insert is folded to 0 and then overwritten by the
                ' part write. The exit test therefore looks only at InsertTblRolH's result; a
                ' failed control insert surfaces as an exception instead.
                If rc1 > 0 Then rc1 = 0
                'このテーブルのRolH鉄骨情報を書き込む
                rc1 = InsertTblRolH(i, TblRolHCtrlData(i).TblRolH)
                ' Stops at the first set whose parts fail. Earlier sets stay written and later
                ' ones are not written.
                If rc1 <> 0 Then Exit For
            Next

        Catch sx As System.Data.SQLite.SQLiteException
            ' SQLite failures return the provider's ErrorCode. Any other exception stores its
            ' message in _lastErrorMessage and returns 10000.
            rc1 = sx.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            rc1 = 10000
        End Try
        ' _succeeded is only cleared on a nonzero result; nothing in these methods sets it back to
        ' True.
        If rc1 <> 0 Then _succeeded = False

        If AutoAccess = True Then
            Call Close()
        End If

        WriteTblRolHAll = rc1


    End Function
    ''' <summary>
    ''' Loads every set from 数量集計管理テーブル into TblRolHCtrlData, then fills each set's TblRolH through
    ''' ReadTblBldHDetail. An empty table returns 0 with a one-slot array. A table counted as
    ''' non-empty that yields no rows when read returns 10000.
    ''' </summary>
    Public Function ReadTblRolHAll(ByRef TblRolHCtrlData() As RolHCtrlxStructure) As Integer
        '---------------------------------------------------------------------------------------
        '	機能：RolH数量情報CSVテーブルのデータを全て読み込む（テーブルID付き）
        '
        '	引数：TblRolHCtrlData() IO  　数量集計管理付RolH鉄骨情報配列
        '             [TblID]              I   数量集計テーブルID
        '             [TableName]          I   数量集計テーブル名
        '             [UseFlag]            I   使用フラグ
        '             [TblRolH()]        I   RolH鉄骨情報配列
        '
        '	戻値：0             :   正常終了
        '　　　正数     :   異常終了（エラーコード もしくは　Dao.Execptionエラー）
        '　　　負数     :   異常終了
        '
        '---------------------------------------------------------------------------------------
        Dim rc0 As Integer            '処理結果
        Dim rc1 As Integer            '処理結果
        Dim r As SQLiteDataReader = Nothing
        Dim sqlstr As String           '制御文字列
        Dim recN As Integer             'レコード数カウンタ
        Dim fldC As Integer             'フィールド数カウンタ

        ' The output starts as slot 0 only, so every early exit hands back an array with no data
        ' slots.
        ReDim TblRolHCtrlData(0)

        '読み込み先のDBの指定が無い場合は、FileNameで代用する
        If DBname = "" Or DBname.Contains(ブランクDATABASE名称) = False Then DBname = TableFile

        If AutoAccess = True Then
            Call Open()
        End If
        ' The row count taken in advance sizes the array. Slots 1 to rc0 get fresh structures so
        ' the field assignments below have an object to write into.
        rc0 = GetRecordNumber("数量集計管理テーブル", "")
        If rc0 < 1 Then
            If AutoAccess = True Then
                Call Close()
            End If
            ReadTblRolHAll = 0                '該当なし(スルー）
            Exit Function
        End If
        ReDim TblRolHCtrlData(rc0)
        For i As Integer = 1 To rc0
            TblRolHCtrlData(i) = New RolHCtrlxStructure
        Next

        sqlstr = コマンド文字列_読込("数量集計管理テーブル")  '制御文字列を作る
        Try
            _command.CommandText = sqlstr
            r = _command.ExecuteReader()
            recN = 1

            ' The loop ends when HasRows reads False after Read; the Boolean that Read returns is
            ' not checked. If the reader yields more rows than rc0, recN runs past the array, and
            ' the exception that follows returns 10000.
            Do While True
                r.Read()
                'データの取得
                If r.HasRows = False Then Exit Do
                'データがある
                'レコード内の全フィールドに対して処理を行う
                For fldC = 0 To r.FieldCount - 1        'フィールド数分ループ
                    ' Columns are matched by name, so their order in the table does not matter.
                    ' NULL values and any column not listed leave the structure's defaults in
                    ' place.
                    If r.IsDBNull(fldC) = False Then
                        Select Case r.GetName(fldC)         'フィールド名の取得
                            Case フィールド名_ID
                                TblRolHCtrlData(recN).TblID = CInt(r(フィールド名_ID))
                            Case フィールド名_テーブル名称
                                TblRolHCtrlData(recN).TableName = CStr(r(フィールド名_テーブル名称))
                            Case フィールド名_有効フラグ
                                TblRolHCtrlData(recN).UseFlag = CStr(r(フィールド名_有効フラグ))
                        End Select                          'フィールド名で別れる処理エンド
                    End If
                    'レコードフィールド処理;エンド
                Next fldC
                'レコード処理エンド
                recN = recN + 1
            Loop
            ' Closed here before the detail reads begin. Finally closes it again only when an
            ' exception skipped this line.
            r.Close()
            'ここで取り出し完了
            If recN < 2 Then
                ' recN ends one past the last filled slot: after 3 rows it is 4. A value below 2
                ' therefore means no row was read even though the count was positive.
                rc1 = 10000
            Else
                rc1 = 0

                ' Each table's part list is loaded by the TblID read back, which the writers set
                ' to the row's position. The loop stops at the first table whose load fails, and
                ' its result is returned.
                For i As Integer = 1 To recN - 1
                    rc1 = ReadTblBldHDetail(TblRolHCtrlData(i).TblID, TblRolHCtrlData(i).TblRolH)
                    If rc1 <> 0 Then Exit For
                Next

            End If

        Catch sx As System.Data.SQLite.SQLiteException
            rc1 = sx.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            rc1 = 10000
        Finally
            If r IsNot Nothing AndAlso Not r.IsClosed Then r.Close()
        End Try
        If rc1 <> 0 Then _succeeded = False

        If AutoAccess = True Then
            Call Close()
        End If

        ReadTblRolHAll = rc1


    End Function
    ''' <summary>
    ''' Loads only the first set in 数量集計管理テーブル whose UseFlag equals 使用中テーブル名, putting its parts
    ''' straight into TblRolHData. The control rows stay in a local work array and are not returned.
    ''' </summary>
    Public Function ReadTblRolH(ByRef TblRolHData() As RolHxStructure) As Integer
        '---------------------------------------------------------------------------------------
        '	機能：RolH数量情報CSVテーブルのデータの内、現在有効であるもの（TblID/Flag_uT）を読み込む（テーブルIDなし）
        '
        '	引数：TblRolHData() 　　O   RolH鉄骨情報配列
        '
        '	戻値：0             :   正常終了
        '　　　正数     :   異常終了（エラーコード もしくは　Dao.Execptionエラー）
        '　　　負数     :   異常終了
        '
        '---------------------------------------------------------------------------------------
        Dim rc0 As Integer            '処理結果
        Dim rc1 As Integer            '処理結果
        Dim r As SQLiteDataReader = Nothing
        Dim sqlstr As String           '制御文字列
        Dim recN As Integer             'レコード数カウンタ
        Dim fldC As Integer             'フィールド数カウンタ
        ' Holds the control rows only for the flag search; it is dropped on return.
        Dim WorkTblRolHCtrlData(0) As RolHCtrlxStructure        '数量集計管理付RolH配列用

        ' As in ReadTblRolHAll, every early exit leaves the output at slot 0 only.
        ReDim TblRolHData(0)

        '読み込み先のDBの指定が無い場合は、FileNameで代用する
        If DBname = "" Or DBname.Contains(ブランクDATABASE名称) = False Then DBname = TableFile

        If AutoAccess = True Then
            Call Open()
        End If
        rc0 = GetRecordNumber("数量集計管理テーブル", "")
        If rc0 < 1 Then
            If AutoAccess = True Then
                Call Close()
            End If
            ReadTblRolH = 0                '該当なし(スルー）
            Exit Function
        End If
        ReDim WorkTblRolHCtrlData(rc0)
        For i As Integer = 1 To rc0
            WorkTblRolHCtrlData(i) = New RolHCtrlxStructure
        Next

        sqlstr = コマンド文字列_読込("数量集計管理テーブル")  '制御文字列を作る
        Try
            _command.CommandText = sqlstr
            r = _command.ExecuteReader()
            recN = 1

            Do While True
                r.Read()
                'データの取得
                If r.HasRows = False Then Exit Do
                'データがある
                'レコード内の全フィールドに対して処理を行う
                For fldC = 0 To r.FieldCount - 1        'フィールド数分ループ
                    ' The same by-name field mapping as ReadTblRolHAll. A NULL UseFlag keeps the
                    ' default value, so that row cannot match the active flag.
                    If r.IsDBNull(fldC) = False Then
                        Select Case r.GetName(fldC)         'フィールド名の取得
                            Case フィールド名_ID
                                WorkTblRolHCtrlData(recN).TblID = CInt(r(フィールド名_ID))
                            Case フィールド名_テーブル名称
                                WorkTblRolHCtrlData(recN).TableName = CStr(r(フィールド名_テーブル名称))
                            Case フィールド名_有効フラグ
                                WorkTblRolHCtrlData(recN).UseFlag = CStr(r(フィールド名_有効フラグ))
                        End Select                          'フィールド名で別れる処理エンド
                    End If
                    'レコードフィールド処理;エンド
                Next fldC
                'レコード処理エンド
                recN = recN + 1
            Loop
            r.Close()
            'ここで取り出し完了
            If recN < 2 Then
                rc1 = 10000
            Else
                rc1 = 0

                ' If no row carries the active flag, rc1 stays 0 and TblRolHData is returned with
                ' slot 0 only, which a caller cannot tell apart from an empty table.
                For i As Integer = 1 To recN - 1
                    ' Example: flags read as some other value, then 使用中テーブル名, then 使用中テーブル名 again.
                    ' Only row 2's TblID is loaded, and row 3 is never examined because of Exit
                    ' For.
                    If WorkTblRolHCtrlData(i).UseFlag = 使用中テーブル名 Then
                        ' The detail reader's result becomes the return value; a failure is not
                        ' retried with another flagged row.
                        rc1 = ReadTblBldHDetail(WorkTblRolHCtrlData(i).TblID, TblRolHData)
                        Exit For
                    End If
                Next

            End If

        Catch sx As System.Data.SQLite.SQLiteException
            rc1 = sx.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            rc1 = 10000
        Finally
            If r IsNot Nothing AndAlso Not r.IsClosed Then r.Close()
        End Try
        If rc1 <> 0 Then _succeeded = False

        If AutoAccess = True Then
            Call Close()
        End If

        ReadTblRolH = rc1


    End Function

    '''<summary>
    ''' RolH 鉄骨数量情報の全Idシリーズをデータベースに書き込む
    '''</summary>
    '''<param name="RolHCtrlData"> RolH集計管理付きの情報　[In]</param>
    '''<remarks></remarks>
    Public Function WriteRolHAll(ByVal RolHCtrlData() As RolHCtrlxStructure) As Integer
        '---------------------------------------------------------------------------------------
        '	機能：RolH数量情報をCSVバックアップテーブル　に書込む（テーブルID付き）
        '
        '	引数：RolH()            IO  　集計管理付　RolH鉄骨情報
        '       RolHCtrlData 　O　集計管理付データ
        '               [TblID,TableNane]
        '               [RolH]   　O　RolH鉄骨情報　
        '	戻値：0             :   正常終了
        '　　　正数     :   異常終了（エラーコード もしくは　Dao.Execptionエラー）
        '　　　負数     :   異常終了
        '
        '---------------------------------------------------------------------------------------

        Dim sqlstr As String            '制御文字列
        ' Same write pattern as WriteTblRolHAll, but it targets 数量集計管理CSVテーブル and RolH集計入力部品テーブル
        ' and leaves DBname unchanged. Slot i is again stored with control ID i.
        Dim rc1 As Integer
        rc1 = 0

        If AutoAccess = True Then
            Call Open()
        End If
        ' Both tables are created before the empty check, and their Boolean results are ignored,
        ' as in WriteTblRolHAll.
        Call CreateRolHCtrlTable()
        Call CreateRolHTable()
        If RolHCtrlData Is Nothing OrElse UBound(RolHCtrlData) < 1 Then
            '書き込み対象データがない
            If AutoAccess = True Then
                Call Close()
            End If
            WriteRolHAll = rc1
            Exit Function
        End If
        'コマンドの作成
        sqlstr = コマンド文字列_挿入("数量集計管理CSVテーブル")
        sqlstr = sqlstr & コマンド文字列_項目1
        sqlstr = sqlstr & コマンド文字列_項目0
        sqlstr = sqlstr & コマンド文字列_項目2
        sqlstr = sqlstr & コマンド文字列_項目3_挿入()
        sqlstr = sqlstr & コマンド文字列_項目4_挿入
        sqlstr = sqlstr & コマンド文字列_項目4_挿入
        sqlstr = sqlstr & コマンド文字列_項目9
        Try
            '                       このRolH情報書き込み

            For i As Integer = 1 To UBound(RolHCtrlData)
                ' Cleared on every pass because InsertRolH binds its part parameters to the same
                ' shared _command.
                _command.Parameters.Clear()
                _command.Parameters.Add(フィールド名_ID, DbType.Int16).Value = i      'ID
                _command.Parameters.Add(フィールド名_テーブル名称, DbType.String).Value = RolHCtrlData(i).TableName  'Table名
                _command.Parameters.Add(フィールド名_有効フラグ, DbType.String).Value = RolHCtrlData(i).UseFlag  '有効フラグ
                ' Reassigned on every pass because InsertRolH leaves its own insert statement on
                ' _command.
                _command.CommandText = sqlstr
                rc1 = _command.ExecuteNonQuery()

                ' The control insert's row count is overwritten by InsertRolH's result, so only
                ' the part write decides whether the loop continues.
                If rc1 > 0 Then rc1 = 0
                'このテーブルのRolH鉄骨情報を書き込む
                rc1 = InsertRolH(i, RolHCtrlData(i).TblRolH)
                If rc1 <> 0 Then Exit For
            Next

        Catch sx As System.Data.SQLite.SQLiteException
            rc1 = sx.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            rc1 = 10000
        End Try
        If rc1 <> 0 Then _succeeded = False

        If AutoAccess = True Then
            Call Close()
        End If
        ' UpdateJobInfo and WritePolygonAndDetailArrays(True) run only after a fully successful
        ' write, and only after Close, so in AutoAccess mode they start with the connection
        ' already closed. An empty input returns earlier and skips them too.
        If rc1 = 0 Then
            Call UpdateJobInfo()
            Call WritePolygonAndDetailArrays(True)
        End If

        WriteRolHAll = rc1

    End Function

    '''<summary>
    ''' 　集計管理付き RolH鉄骨情報をDBより全て取得する
    '''</summary>
    '''<returns>0=Success/非0:Error(Exception Code)</returns>
    Public Function ReadRolHAll(ByRef RolHCtrlData() As RolHCtrlxStructure) As Integer
        '---------------------------------------------------------------------------------------
        '	機能：RolH数量情報CSVテーブルのデータを全て読み込む（テーブルID付き）
        '
        '	引数：RolH()      　              O   鉄骨情報
        '             [TblID]                 O   集計用テーブルID
        '             [TableName]             O   集計用テーブルName
        '             [数量集計管理 有効フラグ]       O   保存時フラグ
        '             [RolH()]                ○　鉄骨情報
        '　　　　　　[RolH.ID]                ○　鉄骨情報ID
        '                   [品目・・・]      ○  RolHデータ
        '                   [切断長acm]　     ○  RolHデータ
        '　　　　　　[RolH.数量情報]              ○　鉄骨数量情報
        '　　　　　　[RolH.数量情報.数]
        '
        '	戻値：0             :   正常終了
        '　　　正数     :   異常終了（エラーコード もしくは　Dao.Execptionエラー）
        '　　　負数     :   異常終了
        '
        '---------------------------------------------------------------------------------------
        Dim rc0 As Integer            '処理結果
        ' Mirrors ReadTblRolHAll against 数量集計管理CSVテーブル, loading parts with ReadBldHDetail and
        ' leaving DBname unchanged. Slot counts, field mapping and return codes follow the same
        ' rules.
        Dim rc1 As Integer            '処理結果
        Dim r As SQLiteDataReader = Nothing
        Dim sqlstr As String           '制御文字列
        Dim recN As Integer             'レコード数カウンタ
        Dim fldC As Integer             'フィールド数カウンタ

        ReDim RolHCtrlData(0)

        If AutoAccess = True Then
            Call Open()
        End If
        ' An empty or missing count returns 0 with RolHCtrlData at slot 0 only.
        rc0 = GetRecordNumber("数量集計管理CSVテーブル", "")
        If rc0 < 1 Then
            If AutoAccess = True Then
                Call Close()
            End If
            ReadRolHAll = 0                '該当なし(スルー)
            Exit Function
        End If
        '数が判明したので、それに+1 の基本TTプロパティの数だけ鉄骨情報を用意する
        ReDim RolHCtrlData(rc0)

        ' Slots 1 to rc0 are created so the reader loop can assign fields without first checking
        ' each slot.
        For i As Integer = 1 To rc0
            RolHCtrlData(i) = New RolHCtrlxStructure
        Next
        sqlstr = コマンド文字列_読込("数量集計管理CSVテーブル")

        Try
            _command.CommandText = sqlstr
            r = _command.ExecuteReader()
            recN = 1
            Do While True
                r.Read()
                'データの取得
                If r.HasRows = False Then Exit Do
                'データがある
                'レコード内の全フィールドに対して処理を行う
                For fldC = 0 To r.FieldCount - 1        'フィールド数分ループ
                    ' Fields are matched by column name; NULLs and unlisted columns keep the
                    ' structure's defaults.
                    If r.IsDBNull(fldC) = False Then
                        Select Case r.GetName(fldC)         'フィールド名の取得
                            Case フィールド名_ID
                                RolHCtrlData(recN).TblID = CInt(r(フィールド名_ID))
                            Case フィールド名_テーブル名称
                                RolHCtrlData(recN).TableName = CStr(r(フィールド名_テーブル名称))
                            Case フィールド名_有効フラグ
                                RolHCtrlData(recN).UseFlag = CStr(r(フィールド名_有効フラグ))
                        End Select                          'フィールド名で別れる処理エンド
                    End If
                    'レコードフィールド処理;エンド
                Next fldC
                'レコード処理エンド
                recN = recN + 1
            Loop
            r.Close()
            'ここで取り出し完了
            If recN < 2 Then
                rc1 = 10000
            Else
                rc1 = 0

                ' Each set's own TblID selects its parts. The first nonzero result stops the loop
                ' and is returned, leaving later sets without parts.
                For i As Integer = 1 To recN - 1
                    rc1 = ReadBldHDetail(RolHCtrlData(i).TblID, RolHCtrlData(i).TblRolH)
                    If rc1 <> 0 Then Exit For
                Next

            End If


        Catch sx As System.Data.SQLite.SQLiteException
            rc1 = sx.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            rc1 = 10000
        Finally
            If r IsNot Nothing AndAlso Not r.IsClosed Then r.Close()
        End Try
        If rc1 <> 0 Then _succeeded = False

        If AutoAccess = True Then
            Call Close()
        End If

        ReadRolHAll = rc1

    End Function

    '''<summary>
    ''' DBより RolH 鉄骨数量情報のID（TblID/Flag_uT）をRolHデータとして取得する
    '''</summary>
    '''<param name="RolHData">RolH鉄骨種リスト</param>
    '''<returns>0=Success/非0:Error(Exception Code)</returns>

    Public Function ReadRolH(ByRef RolHData() As RolHxStructure) As Integer
        '---------------------------------------------------------------------------------------
        '	機能：RolH数量情報CSVテーブルのデータのうち現在有効であるもの（TblID/Flag_uT）　をRolHデータとして読み込む
        '
        '	引数：RolH()                O   RolH情報
        '　　　　　　[RolH.数量情報]              ○　鉄骨数量情報
        '　　　　　　[RolH.数量情報.数]
        '
        '	戻値：0             :   正常終了
        '　　　正数     :   異常終了（エラーコード もしくは　Dao.Execptionエラー）
        '　　　負数     :   異常終了
        '
        '---------------------------------------------------------------------------------------
        Dim rc0 As Integer            '処理結果
        ' Mirrors ReadTblRolH on 数量集計管理CSVテーブル: the first row whose UseFlag equals 使用中テーブル名
        ' supplies the TblID for ReadBldHDetail. RolHData stays at slot 0 only when the table is
        ' empty or no row is flagged.
        Dim rc1 As Integer            '処理結果
        Dim r As SQLiteDataReader = Nothing 'リーダーオブジェクト
        Dim sqlstr As String           '制御文字列
        Dim recN As Integer             'レコード数カウンタ
        Dim fldC As Integer             'フィールド数カウンタ
        Dim WorkTblRolHCtrlData(0) As RolHCtrlxStructure        '数量集計管理付RolH配列用

        'RolH鉄骨種クラスインスタンスの生成と配列の数確定
        '配列数＝　現在のRolH鉄骨種個数＋１
        '　　　　　　　(0データは未使用）
        ReDim RolHData(0)

        If AutoAccess = True Then
            Call Open()
        End If
        ' The count sizes only the local work array; RolHData itself is filled by the detail
        ' reader.
        rc0 = GetRecordNumber("数量集計管理CSVテーブル", "")
        If rc0 < 1 Then
            If AutoAccess = True Then
                Call Close()
            End If
            ReadRolH = 0                '該当なし(スルー)
            Exit Function
        End If
        '数が判明したので、それに+1 の基本TTプロパティの数だけ鉄骨情報を用意する
        ReDim WorkTblRolHCtrlData(rc0)

        For i As Integer = 1 To rc0
            WorkTblRolHCtrlData(i) = New RolHCtrlxStructure
        Next
        sqlstr = コマンド文字列_読込("数量集計管理CSVテーブル")
        Try
            _command.CommandText = sqlstr
            r = _command.ExecuteReader()

            recN = 1
            Do While True
                r.Read()
                'データの取得
                If r.HasRows = False Then Exit Do
                'データがある
                'レコード内の全フィールドに対して処理を行う
                For fldC = 0 To r.FieldCount - 1        'フィールド数分ループ
                    If r.IsDBNull(fldC) = False Then
                        Select Case r.GetName(fldC)         'フィールド名の取得
                            Case フィールド名_ID
                                WorkTblRolHCtrlData(recN).TblID = CInt(r(フィールド名_ID))
                            Case フィールド名_テーブル名称
                                WorkTblRolHCtrlData(recN).TableName = CStr(r(フィールド名_テーブル名称))
                            Case フィールド名_有効フラグ
                                WorkTblRolHCtrlData(recN).UseFlag = CStr(r(フィールド名_有効フラグ))
                        End Select                          'フィールド名で別れる処理エンド
                    End If
                    'レコードフィールド処理;エンド
                Next fldC
                'レコード処理エンド
                recN = recN + 1
            Loop
            ' Closed before the flag search and the detail read; Finally covers the exception
            ' path.
            r.Close()
            'ここで取り出し完了
            If recN < 2 Then
                rc1 = 10000
            Else
                rc1 = 0

                For i As Integer = 1 To recN - 1
                    ' Exit For makes the earliest flagged row win even if several rows carry the
                    ' active flag.
                    If WorkTblRolHCtrlData(i).UseFlag = 使用中テーブル名 Then
                        rc1 = ReadBldHDetail(WorkTblRolHCtrlData(i).TblID, RolHData)
                        Exit For
                    End If
                Next

            End If

        Catch sx As System.Data.SQLite.SQLiteException
            rc1 = sx.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            rc1 = 10000
        Finally
            If r IsNot Nothing AndAlso Not r.IsClosed Then r.Close()
        End Try
        If rc1 <> 0 Then _succeeded = False

        If AutoAccess = True Then
            Call Close()
        End If

        ReadRolH = rc1


    End Function


    Private Function CreateTblRolHTable() As Boolean

        Dim sqlstr As String            '制御文字列

        Dim rc As Integer

        ' The column fragments 項目1, 項目2, 項目4_作成 and 項目9 match CreateRolHCtrlTable, so both control
        ' tables share one layout and the read loops use the same field names.
        CreateTblRolHTable = True
        sqlstr = コマンド文字列_テーブル作成("数量集計管理テーブル")
        sqlstr = sqlstr & コマンド文字列_項目1
        sqlstr = sqlstr & コマンド文字列_項目2
        sqlstr = sqlstr & コマンド文字列_項目4_作成()
        sqlstr = sqlstr & コマンド文字列_項目9
        Try
            _command.CommandText = sqlstr
            rc = _command.ExecuteNonQuery()
            If rc < 0 Then Call DeleteFrom("数量集計管理テーブル")
        Catch ex As Exception
            CreateTblRolHTable = False
        End Try

    End Function

    Private Function CreateRolHCtrlTable() As Boolean

        Dim sqlstr As String            '制御文字列

        Dim rc As Integer

        ' Gives 数量集計管理CSVテーブル the same layout as 数量集計管理テーブル. A negative execute result clears its
        ' rows, and an exception yields False, which WriteRolHAll ignores.
        CreateRolHCtrlTable = True
        sqlstr = コマンド文字列_テーブル作成("数量集計管理CSVテーブル")
        sqlstr = sqlstr & コマンド文字列_項目1
        sqlstr = sqlstr & コマンド文字列_項目2
        sqlstr = sqlstr & コマンド文字列_項目4_作成()
        sqlstr = sqlstr & コマンド文字列_項目9
        Try
            _command.CommandText = sqlstr
            rc = _command.ExecuteNonQuery()
            If rc < 0 Then Call DeleteFrom("数量集計管理CSVテーブル")
        Catch ex As Exception
            CreateRolHCtrlTable = False
        End Try

    End Function

    Private Function CreateRolHTableFull() As Boolean

        Dim sqlstr As String            '制御文字列

        Dim rc As Integer
        ' This is the part table that InsertTblRolH fills. It is built from 項目1, 項目5 and 項目9, the
        ' same fragments as RolH集計入力部品テーブル.
        CreateRolHTableFull = True
        sqlstr = コマンド文字列_テーブル作成("鉄骨情報RolHテーブル")
        sqlstr = sqlstr & コマンド文字列_項目1
        sqlstr = sqlstr & コマンド文字列_項目5
        sqlstr = sqlstr & コマンド文字列_項目9
        Try
            _command.CommandText = sqlstr
            rc = _command.ExecuteNonQuery()
            If rc < 0 Then Call DeleteFrom("鉄骨情報RolHテーブル")
        Catch ex As Exception
            CreateRolHTableFull = False
        End Try

    End Function

    '''<summary>
    ''' RolHテーブル（UC見積→Excelパック時使用）を作る
    '''</summary>
    Private Function CreateRolHTable() As Boolean

        Dim sqlstr As String            '制御文字列

        Dim rc As Integer
        ' The same fragments as 鉄骨情報RolHテーブル, so InsertRolH can bind exactly the parameter set
        ' that InsertTblRolH uses.
        CreateRolHTable = True
        sqlstr = コマンド文字列_テーブル作成("RolH集計入力部品テーブル")
        sqlstr = sqlstr & コマンド文字列_項目1
        sqlstr = sqlstr & コマンド文字列_項目5
        sqlstr = sqlstr & コマンド文字列_項目9

        Try
            _command.CommandText = sqlstr
            rc = _command.ExecuteNonQuery()
            If rc < 0 Then Call DeleteFrom("RolH集計入力部品テーブル")
        Catch ex As Exception
            CreateRolHTable = False
        End Try

    End Function

    Private Function InsertTblRolH(ByVal intTblID As Integer, ByVal RolH() As RolHxStructure) As Integer
        '---------------------------------------------------------------------------------------
        '	機能：RolH数量情報RolH集計データの書込み実関数（テーブルID付き）
        '
        '	引数：intTblID          I   テーブルID
        '       RolH()            I   RolH鉄骨情報
        '	戻値：0             :   正常終了
        '　　　正数     :   異常終了（エラーコード もしくは　Dao.Execptionエラー）
        '　　　負数     :   不正終了
        '
        '---------------------------------------------------------------------------------------

        Dim sqlstr As String            '制御文字列

        ' Writes parts 1 to UBound(RolH) under link ID intTblID, numbering each part by its array
        ' position. A Nothing array, or one holding only slot 0, writes nothing and returns 0.
        InsertTblRolH = 0
        'RolHのデータ数が0件の場合、またはカラの場合の処理
        If RolH Is Nothing OrElse UBound(RolH) < 1 Then
            '書き込み対象データがない
            Exit Function
        End If
        'コマンドの作成
        sqlstr = コマンド文字列_挿入("鉄骨情報RolHテーブル")
        ' The statement text is built once and reused for every part row.
        sqlstr = sqlstr & コマンド文字列_項目1
        sqlstr = sqlstr & コマンド文字列_項目5
        sqlstr = sqlstr & コマンド文字列_項目3_挿入()
        sqlstr = sqlstr & コマンド文字列_項目6鉄骨_挿入
        sqlstr = sqlstr & コマンド文字列_項目9

        Try
            '                       このRolH情報書き込み

            For i As Integer = 1 To UBound(RolH)
                ' Cleared on every row so that neither the caller's control parameters nor the
                ' previous part's values stay bound.
                _command.Parameters.Clear()
                _command.Parameters.Add(フィールド名_テーブルリンクID, DbType.Int16).Value = intTblID    'tblID
                ' Part IDs restart at 1 for every set, so a stored part is identified by its link
                ' ID together with its position. For example, set 2's third part is stored as link
                ' 2, ID 3.
                _command.Parameters.Add(フィールド名_鉄骨情報ID, DbType.Int16).Value = i                      'ID
                _command.Parameters.Add(フィールド名_部品名, DbType.String).Value = RolH(i).KEI                      '形状
                _command.Parameters.Add(フィールド名_高さ, DbType.Double).Value = RolH(i).HH                     '高さ
                _command.Parameters.Add(フィールド名_幅, DbType.Double).Value = RolH(i).BB       '幅
                _command.Parameters.Add(フィールド名_Web厚み, DbType.Double).Value = RolH(i).TW          'Web厚
                _command.Parameters.Add(フィールド名_フランジ厚み, DbType.Double).Value = RolH(i).TF     'フランジ厚
                _command.Parameters.Add(フィールド名_面取り半径, DbType.Double).Value = RolH(i).RR   'C
                _command.Parameters.Add(フィールド名_材料指定, DbType.Int16).Value = RolH(i).Category       '材料指定
                ' Set on every row, although nothing inside this loop changes it.
                _command.CommandText = sqlstr
                ' A positive row count is reported as 0. The value is overwritten on each row, and
                ' a failing row throws, which ends the loop.
                InsertTblRolH = _command.ExecuteNonQuery()
                If InsertTblRolH > 0 Then InsertTblRolH = 0
            Next

        Catch sx As System.Data.SQLite.SQLiteException
            ' Rows written before a failure stay in the table. The nonzero code makes the caller
            ' stop writing further sets.
            InsertTblRolH = sx.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            InsertTblRolH = 10000
        End Try
    End Function

    Private Function InsertRolH(ByVal intTblID As Integer, ByVal RolH() As RolHxStructure) As Integer
        '---------------------------------------------------------------------------------------
        '	機能：RolH数量情報RolH集計データの書込み実関数（テーブル指定）
        '       　【主に数量表作成用】
        '	引数：RolH()            I   RolH鉄骨情報
        '	戻値：0             :   正常終了
        '　　　正数     :   異常終了（エラーコード もしくは　Dao.Execptionエラー）
        '　　　負数     :   不正終了
        '
        '---------------------------------------------------------------------------------------

        Dim sqlstr As String            '制御文字列

        ' Identical to InsertTblRolH except that it writes to RolH集計入力部品テーブル, the part table that
        ' WriteRolHAll fills. Empty input returns 0 without touching _command.
        InsertRolH = 0
        'RolHのデータ数が0件の場合、またはカラの場合の処理
        If RolH Is Nothing OrElse UBound(RolH) < 1 Then
            '書き込み対象データがない
            Exit Function
        End If
        'コマンドの作成
        sqlstr = コマンド文字列_挿入("RolH集計入力部品テーブル")
        sqlstr = sqlstr & コマンド文字列_項目1
        sqlstr = sqlstr & コマンド文字列_項目5
        sqlstr = sqlstr & コマンド文字列_項目3_挿入()
        sqlstr = sqlstr & コマンド文字列_項目6鉄骨_挿入
        sqlstr = sqlstr & コマンド文字列_項目9

        Try
            '                       このRolH情報書き込み

            For i As Integer = 1 To UBound(RolH)
                ' Cleared on every row for the same reason as in InsertTblRolH: the caller's
                ' control parameters are still bound to the shared _command.
                _command.Parameters.Clear()
                _command.Parameters.Add(フィールド名_テーブルリンクID, DbType.Int16).Value = intTblID    'tblID
                _command.Parameters.Add(フィールド名_鉄骨情報ID, DbType.Int16).Value = i                      'ID
                _command.Parameters.Add(フィールド名_部品名, DbType.String).Value = RolH(i).KEI                      '形状
                _command.Parameters.Add(フィールド名_高さ, DbType.Double).Value = RolH(i).HH                     '高さ
                _command.Parameters.Add(フィールド名_幅, DbType.Double).Value = RolH(i).BB       '幅
                _command.Parameters.Add(フィールド名_Web厚み, DbType.Double).Value = RolH(i).TW          'Web厚
                _command.Parameters.Add(フィールド名_フランジ厚み, DbType.Double).Value = RolH(i).TF     'フランジ厚
                _command.Parameters.Add(フィールド名_面取り半径, DbType.Double).Value = RolH(i).RR   'C
                _command.Parameters.Add(フィールド名_材料指定, DbType.Int16).Value = RolH(i).Category       '材料指定
                _command.CommandText = sqlstr
                ' A positive row count becomes 0. A failing row throws, so the catch blocks below
                ' supply the error code.
                InsertRolH = _command.ExecuteNonQuery()
                If InsertRolH > 0 Then InsertRolH = 0
            Next

        Catch sx As System.Data.SQLite.SQLiteException
            ' SQLite errors return the provider's code; other exceptions store the message and
            ' return 10000. Rows already written are kept.
            InsertRolH = sx.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            InsertRolH = 10000
        End Try
    End Function

End Class
