' Reads and writes DXF output settings held in SQLite tables, and a flag picks the user or system
' table names. Writing goes from InsertDxfEntity to InsertDxfLayers: one header row, then one row
' per layer entry, each a parameterised INSERT on the shared _command. Reading goes from
' ReadEstOutDraAll or ReadEstOutDra, which take TblIDs from the control table, to
' LoadEstOutDraValues, which loads one parameter row and then calls ReadLayers. Each method
' returns 0 on success, the SQLite error code, or 10000 for other failures or missing rows, and
' the public readers replace their output with defaults on any non-zero result. The readers open
' and close the connection only when AutoAccess is set, while the insert methods do neither, so
' the connection must already be open.
Option Strict Off
Option Explicit On
Imports System.Data.SQLite

Partial Public Class DB

    '--------------------------------------------------------------------------------
    '　機能：帳表作成出力条件テーブル(on memory)の値をセットする
    '　引数：in    項目番号
    '　　　：in    帳表出力情報
    '　　　：in    システム情報の場合はTrue
    '　戻値：0=正常,0以外=エラー
    '--------------------------------------------------------------------------------
    Private Function InsertDxfEntity(ByVal TblID As Integer, ByVal T As FileFormat.EstOutDxfxStructure, ByVal SystemFlag As Boolean) As Integer
        Dim com As String
        Dim Result As Integer = 0
        Dim wkTableName As String

        ' The flag only chooses the table name that goes into the SQL; the column list and the
        ' parameters are the same for both tables.
        If SystemFlag Then
            wkTableName = TB.EstOutDxfSys
        Else
            wkTableName = TB.EstOutDxf
        End If

        ' A missing header inserts nothing, including its layers, and still reports success.
        If T Is Nothing Then
            InsertDxfEntity = Result
            Exit Function
        End If

        '保存
        com = TB.SetTablePrefix & wkTableName & TB.SetTableSuffix
        ' Column names and value placeholders are appended in the same order, fourteen of each, so
        ' a new column must go at the same position in both lists and also get a parameter below.
        com = com & TB.DBstructEstOutDxf.TblID
        com = com & TB.DBstructEstOutDxf.LTYPEname1
        com = com & TB.DBstructEstOutDxf.LTYPEname2
        com = com & TB.DBstructEstOutDxf.LTYPEname3
        com = com & TB.DBstructEstOutDxf.LTYPEname4
        com = com & TB.DBstructEstOutDxf.LTYPEname5
        com = com & TB.DBstructEstOutDxf.FullCharScale
        com = com & TB.DBstructEstOutDxf.HalfCharScale
        com = com & TB.DBstructEstOutDxf.TextType
        com = com & TB.DBstructEstOutDxf.StyleName
        com = com & TB.DBstructEstOutDxf.TextFont
        com = com & TB.DBstructEstOutDxf.BigFont
        com = com & TB.DBstructEstOutDxf.SunpoType
        com = com & TB.DBstructEstOutDxf.ByLayerFlag
        com = com & TB.SetTableValuesPrefix
        com = com & TB.DBvalueEstOutDxf.TblID
        com = com & TB.DBvalueEstOutDxf.LTYPEname1
        com = com & TB.DBvalueEstOutDxf.LTYPEname2
        com = com & TB.DBvalueEstOutDxf.LTYPEname3
        com = com & TB.DBvalueEstOutDxf.LTYPEname4
        com = com & TB.DBvalueEstOutDxf.LTYPEname5
        com = com & TB.DBvalueEstOutDxf.FullCharScale
        com = com & TB.DBvalueEstOutDxf.HalfCharScale
        com = com & TB.DBvalueEstOutDxf.TextType
        com = com & TB.DBvalueEstOutDxf.StyleName
        com = com & TB.DBvalueEstOutDxf.TextFont
        com = com & TB.DBvalueEstOutDxf.BigFont
        com = com & TB.DBvalueEstOutDxf.SunpoType
        com = com & TB.DBvalueEstOutDxf.ByLayerFlag
        Try
            ' Parameters are cleared first because _command is shared by every method in this
            ' class and may still hold parameters from an earlier call.
            _command.Parameters.Clear()
            ' The ID comes from the TblID argument, not from T, so the same settings can be stored
            ' under any ID.
            _command.Parameters.Add(TB.DBparamTblID, DbType.Int16).Value = TblID
            _command.Parameters.Add(TB.DBcolLTYPEname1, DbType.String).Value = T.LTYPEname1
            _command.Parameters.Add(TB.DBcolLTYPEname2, DbType.String).Value = T.LTYPEname2
            _command.Parameters.Add(TB.DBcolLTYPEname3, DbType.String).Value = T.LTYPEname3
            _command.Parameters.Add(TB.DBcolLTYPEname4, DbType.String).Value = T.LTYPEname4
            _command.Parameters.Add(TB.DBcolLTYPEname5, DbType.String).Value = T.LTYPEname5
            _command.Parameters.Add(TB.DBcolFullCharScale, DbType.Double).Value = T.FullCharScale
            _command.Parameters.Add(TB.DBcolHalfCharScale, DbType.Double).Value = T.HalfCharScale
            _command.Parameters.Add(TB.DBcolTextType, DbType.Int16).Value = T.TextType
            _command.Parameters.Add(TB.DBcolStyleName, DbType.String).Value = T.StyleName
            _command.Parameters.Add(TB.DBcolTextFont, DbType.String).Value = T.TextFont
            _command.Parameters.Add(TB.DBcolBigFont, DbType.String).Value = T.BigFont
            _command.Parameters.Add(TB.DBcolSunpoType, DbType.Int16).Value = T.SunpoType
            _command.Parameters.Add(TB.DBcolByLayerFlag, DbType.Int16).Value = T.ByLayerFlag

            _command.CommandText = com
            Result = _command.ExecuteNonQuery()
            ' ExecuteNonQuery returns the count of rows written, so a positive count becomes the 0
            ' success code. The header's status is then overwritten by the InsertDxfLayers result,
            ' so a header row that was written stays written even if the layers fail.
            If Result > 0 Then Result = 0

            '帳表作成出力層情報設定
            Result = InsertDxfLayers(TblID, T.Layer, SystemFlag)

        Catch SQLex As SQLite.SQLiteException
            ' A SQLite error returns the provider's code and leaves _lastErrorMessage unchanged;
            ' any other exception stores its message and returns 10000.
            Result = SQLex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            Result = 10000
        End Try

        InsertDxfEntity = Result

    End Function

    '--------------------------------------------------------------------------------
    '　機能：帳表作成出力アイテム条件テーブル(on memory)の値をセットする
    '　引数：in    項目番号
    '　　　：in    帳表出力アイテム情報
    '　　　：in    システム情報の場合はTrue
    '　戻値：0=正常,0以外=エラー
    '--------------------------------------------------------------------------------
    Private Function InsertDxfLayers(ByVal tblID As Integer, ByVal T() As FileFormat.EstOutDxfLayerxStructure, ByVal SystemFlag As Boolean) As Integer
        Dim com As String
        Dim Result As Integer = 0
        Dim i As Integer
        Dim wkTableName As String

        If SystemFlag Then
            wkTableName = TB.EstOutDxfLayerSys
        Else
            wkTableName = TB.EstOutDxfLayer
        End If

        ' Layer arrays are used from index 1 and element 0 is never written, so an array holding
        ' only element 0 (UBound 0) counts as empty and returns 0.
        If T Is Nothing OrElse UBound(T) < 1 Then
            InsertDxfLayers = Result
            Exit Function
        End If

        '保存
        com = TB.SetTablePrefix & wkTableName & TB.SetTableSuffix
        ' Seven columns and seven placeholders, in matching order.
        com = com & TB.DBstructEstOutDxfLayer.TblID
        com = com & TB.DBstructEstOutDxfLayer.LayerNo
        com = com & TB.DBstructEstOutDxfLayer.ItemName
        com = com & TB.DBstructEstOutDxfLayer.LayerName
        com = com & TB.DBstructEstOutDxfLayer.ColorNo
        com = com & TB.DBstructEstOutDxfLayer.LineNo
        com = com & TB.DBstructEstOutDxfLayer.LineWidth
        com = com & TB.SetTableValuesPrefix
        com = com & TB.DBvalueEstOutDxfLayer.TblID
        com = com & TB.DBvalueEstOutDxfLayer.LayerNo
        com = com & TB.DBvalueEstOutDxfLayer.ItemName
        com = com & TB.DBvalueEstOutDxfLayer.LayerName
        com = com & TB.DBvalueEstOutDxfLayer.ColorNo
        com = com & TB.DBvalueEstOutDxfLayer.LineNo
        com = com & TB.DBvalueEstOutDxfLayer.LineWidth
        Try
            ' One INSERT runs per element from 1 to UBound, reusing the same SQL text with fresh
            ' parameters. An array sized 0 to 3 writes three rows, with LayerNo 1, 2 and 3.
            For i = 1 To UBound(T)
                _command.Parameters.Clear()
                _command.Parameters.Add(TB.DBparamTblID, DbType.Int16).Value = tblID
                ' LayerNo is the array index, not a field of the element, so reordering the array
                ' renumbers the stored layers.
                _command.Parameters.Add(TB.DBcolLayerNo, DbType.Int16).Value = i
                _command.Parameters.Add(TB.DBcolItemName, DbType.String).Value = T(i).ItemName
                _command.Parameters.Add(TB.DBcolLayerName, DbType.String).Value = T(i).LayerName
                _command.Parameters.Add(TB.DBcolColorNo, DbType.Int16).Value = T(i).ColorNo
                _command.Parameters.Add(TB.DBcolLineNo, DbType.Int16).Value = T(i).LineNo
                _command.Parameters.Add(TB.DBcolLineWidth, DbType.Double).Value = T(i).LineWidth

                _command.CommandText = com
                ' An exception at element k jumps to the Catch with rows 1 to k-1 already written,
                ' and nothing here removes them.
                Result = _command.ExecuteNonQuery()
                If Result > 0 Then Result = 0

            Next

        Catch SQLex As SQLite.SQLiteException
            Result = SQLex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            Result = 10000
        End Try

        InsertDxfLayers = Result

    End Function

    '----------------------------------------------------------------------
    '機能：帳表作成出力条件テーブル(on memory)全読込み
    '引数：ref out デバイスセットデータ
    '　　：in    システム情報の場合はTrue(省略可)
    '戻値：0=正常,0以外=エラー
    '----------------------------------------------------------------------
    Public Function ReadEstOutDraAll(ByRef EstOutDraCtrl() As FileFormat.EstOutDraCtrlxStructure, Optional ByVal SystemFlag As Boolean = False) As Integer
        Dim Result As Integer
        Dim recordCount As Integer
        Dim i As Integer
        Dim com As String
        Dim dr As SQLiteDataReader = Nothing
        Dim wkTableName As String
        ' Defaults are built before any reading, so each failure path can return them in place of
        ' partial data.
        Dim def() As FileFormat.EstOutDraCtrlxStructure = DefaultDataSet.SetDefaultEstOutDra()

        ' Emptied first; every later path either fills the array or replaces it with the defaults.
        ReDim EstOutDraCtrl(0)

        If SystemFlag Then
            wkTableName = TB.EstOutDraCtrlSys
        Else
            wkTableName = TB.EstOutDraCtrl
        End If

        '既存DBのオープンが済んでいない場合はシステムDBをセットする
        If SystemFlag AndAlso (DBname = "" Or Not DBname.Contains(TB.GetSysDBName)) Then
            ' When system data is requested and DBname is empty or does not contain the system
            ' database name, the target is switched to BasicTool.TableFile. The change stays in
            ' DBname for later calls; with SystemFlag False, DBname is left as it is.
            DBname = BasicTool.TableFile
        End If

        '自動オープンをセットしている場合はここでオープンする
        If AutoAccess Then
            ' Open is called outside the Try, so an exception it throws passes to the caller
            ' instead of becoming a return code.
            Open()
        End If

        'レコード数の取得
        recordCount = GetRecordNumber(wkTableName, "")

        'レコードが存在しない場合は規定値を返す
        If recordCount < 1 Then
            ' An empty table is not an error: the connection opened above is closed and the
            ' defaults are returned with 0.
            If AutoAccess Then
                Close()
            End If
            EstOutDraCtrl = def
            ReadEstOutDraAll = 0
            Exit Function
        End If

        'デバイスセットデータ領域の確保
        ReDim EstOutDraCtrl(recordCount)
        ' ReDim(recordCount) gives recordCount+1 elements, and index 0 stays unset. With 3 records
        ' the array runs 0 to 3 and elements 1 to 3 get new structures.
        For i = 1 To recordCount
            EstOutDraCtrl(i) = New FileFormat.EstOutDraCtrlxStructure
        Next

        '情報の取得
        com = TB.SelectSentence & wkTableName
        Try
            _command.CommandText = com
            dr = _command.ExecuteReader()

            ' recordCount is reused as the write position, starting from 1, while rows are read;
            ' it ends as the number of rows actually stored.
            recordCount = 0
            Do
                dr.Read()

                If Not dr.HasRows Then Exit Do
                recordCount = recordCount + 1

                ' Columns are matched by name, so their order in the table does not matter. NULL
                ' columns and columns with other names leave the new structure's values as they
                ' are.
                For i = 0 To dr.FieldCount - 1
                    If Not dr.IsDBNull(i) Then
                        Select Case dr.GetName(i)
                            Case TB.DBcolTblID
                                ' With Option Strict Off, the column value is converted to the
                                ' field's type at run time; a value that cannot convert throws and
                                ' ends as 10000.
                                EstOutDraCtrl(recordCount).TblID = dr.Item(TB.DBcolTblID)
                            Case TB.DBcolTableName
                                EstOutDraCtrl(recordCount).TableName = dr.Item(TB.DBcolTableName)
                            Case TB.DBcolUseFlag
                                EstOutDraCtrl(recordCount).UseFlag = dr.Item(TB.DBcolUseFlag)
                        End Select
                    End If
                Next
            Loop

            dr.Close()

            ' Reading zero rows after a positive count is treated as an error.
            If recordCount = 0 Then
                Result = 10000
            Else
                Result = 0
                ' The loop stops at the first TblID that fails, so its status reaches the
                ' caller and is not hidden by a later success.
                For i = 1 To recordCount
                    ' Records after a failing one keep the empty structures made above, but the
                    ' whole array is replaced by the defaults below anyway.
                    Result = LoadEstOutDraValues(EstOutDraCtrl(i).TblID, EstOutDraCtrl(i).OutDra, SystemFlag)
                    If Result <> 0 Then Exit For
                Next
            End If

        Catch SQLex As SQLite.SQLiteException
            Result = SQLex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            Result = 10000
        Finally
            ' Closes the reader only if an exception left it open; on normal paths it is already
            ' closed before LoadEstOutDraValues runs further commands on _command.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try

        '正常終了でない場合は0件取得と同等に初期化する
        If Not Result = 0 Then
            ' A non-zero result throws away partial data and sets _succeeded to False; a success
            ' here does not set _succeeded back to True.
            EstOutDraCtrl = def
            _succeeded = False
        End If

        '自動ｸﾛｰｽﾞがセットされている場合はクローズする
        If AutoAccess Then Close()

        ReadEstOutDraAll = Result

    End Function

    '----------------------------------------------------------------------
    '機能：帳表作成出力条件テーブル(on memory)読込み
    '引数：ref out デバイスセットデータ
    '　　：in    システム情報の場合はTrue(省略可)
    '戻値：0=正常,0以外=エラー
    '----------------------------------------------------------------------
    Public Function ReadEstOutDra(ByRef EstOutDra As FileFormat.EstOutDraCtrlxStructure, Optional ByVal SystemFlag As Boolean = False) As Integer
        Dim Result As Integer
        Dim com As String
        Dim dr As SQLiteDataReader = Nothing
        Dim wkTableName As String
        Dim TblID As Integer = 0
        Dim found As Boolean = False
        Dim def() As FileFormat.EstOutDraCtrlxStructure = DefaultDataSet.SetDefaultEstOutDra()

        If SystemFlag Then
            wkTableName = TB.EstOutDraCtrlSys
        Else
            wkTableName = TB.EstOutDraCtrl
        End If

        '既存DBのオープンが済んでいない場合はシステムDBをセットする
        If SystemFlag AndAlso (DBname = "" Or Not DBname.Contains(TB.GetSysDBName)) Then
            DBname = BasicTool.TableFile
        End If

        '自動オープンをセットしている場合はここでオープンする
        If AutoAccess Then
            Open()
        End If

        '出力IDの取得
        com = TB.SelectSentence & wkTableName
        ' The query is the control-table select followed by TB.SeparateSQL, and only the first row
        ' returned is used.
        com = com & TB.SeparateSQL

        Try
            _command.CommandText = com
            dr = _command.ExecuteReader()

            dr.Read()
            If dr.HasRows Then
                For i As Integer = 0 To dr.FieldCount - 1
                    If Not dr.IsDBNull(i) Then
                        Select Case dr.GetName(i)
                            Case TB.DBcolTblID
                                '帳表ID
                                TblID = dr.Item(TB.DBcolTblID)
                                ' Reading stops at the TblID column; no other column of the row is
                                ' copied into EstOutDra.
                                Exit For
                        End Select
                    End If
                Next
                ' found only means a row existed. If its TblID was NULL, TblID stays 0.
                found = True
            End If

            ' Only EstOutDra.OutDra is loaded below; the TblID, TableName and UseFlag fields keep
            ' whatever the caller passed.
            dr.Close()

            ' 0 doubles as "no ID". No row gives 10000, and so does a first row whose TblID is
            ' NULL or 0.
            If Not found Or TblID = 0 Then
                Result = 10000
            Else
                ' 帳表出力項目情報の取得
                Result = LoadEstOutDraValues(TblID, EstOutDra.OutDra, SystemFlag)
            End If

        Catch SQLex As SQLite.SQLiteException
            Result = SQLex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            Result = 10000
        Finally
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try

        '正常終了でない場合は0件取得と同等に初期化する
        If Not Result = 0 Then
            ' On failure the caller's structure is replaced by the defaults' element 1, the first
            ' entry under the indexing from 1 used throughout this class.
            EstOutDra = def(1)
            _succeeded = False
        End If

        '自動ｸﾛｰｽﾞがセットされている場合はクローズする
        If AutoAccess Then Close()

        ReadEstOutDra = Result

    End Function

    '--------------------------------------------------------------------------------
    '　機能：帳表作成出力アイテム条件テーブルの値をセットする
    '　引数：in    帳表ID
    '　　　：out   Est帳表出力項目情報
    '　　　：in    システム情報の場合はTrue
    '　戻値：0=正常,0以外=エラー
    '--------------------------------------------------------------------------------
    Private Function LoadEstOutDraValues(ByVal TblID As Integer, ByRef OutDra As FileFormat.EstOutDraxStructure, ByVal SystemFlag As Boolean) As Integer
        Dim Result As Integer
        Dim com As String
        Dim strID As String
        Dim dr As SQLiteDataReader = Nothing
        Dim wkTableName As String
        Dim found As Boolean = False

        ' OutDra is replaced at once, so the caller's earlier contents are lost even when the load
        ' fails, and a failed load leaves a blank structure or one that is only partly filled.
        OutDra = New FileFormat.EstOutDraxStructure

        If SystemFlag Then
            wkTableName = TB.EstOutDraSys
        Else
            wkTableName = TB.EstOutDra
        End If

        ' TblID goes into the SQL text as its decimal digits, not as a parameter. For TblID 12 the
        ' query ends with TB.SetQueryStr followed by 12.
        strID = TB.SetQueryStr & CStr(TblID)

        '読込
        com = TB.SelectSentence & wkTableName & strID

        Try
            _command.CommandText = com
            dr = _command.ExecuteReader()

            ' Only the first row for this ID is read.
            dr.Read()
            If dr.HasRows Then
                For i As Integer = 0 To dr.FieldCount - 1
                    If Not dr.IsDBNull(i) Then
                        Select Case dr.GetName(i)
                            ' PARAM4 and PARAM11 have no case here, so those fields keep the
                            ' values of a new structure; any other column without a case is
                            ' ignored.
                            Case TB.DBcolPARAM1
                                OutDra.PARAM1 = dr.Item(TB.DBcolPARAM1)
                            Case TB.DBcolPARAM2
                                OutDra.PARAM2 = dr.Item(TB.DBcolPARAM2)
                            Case TB.DBcolPARAM3
                                OutDra.PARAM3 = dr.Item(TB.DBcolPARAM3)
                            Case TB.DBcolPARAM5
                                OutDra.PARAM5 = dr.Item(TB.DBcolPARAM5)
                            Case TB.DBcolPARAM6
                                OutDra.PARAM6 = dr.Item(TB.DBcolPARAM6)
                            Case TB.DBcolPARAM7
                                OutDra.PARAM7 = dr.Item(TB.DBcolPARAM7)
                            Case TB.DBcolPARAM8
                                OutDra.PARAM8 = dr.Item(TB.DBcolPARAM8)
                            Case TB.DBcolPARAM9
                                OutDra.PARAM9 = dr.Item(TB.DBcolPARAM9)
                            Case TB.DBcolPARAM10
                                OutDra.PARAM10 = dr.Item(TB.DBcolPARAM10)
                            Case TB.DBcolPARAM12
                                OutDra.PARAM12 = dr.Item(TB.DBcolPARAM12)
                            Case TB.DBcolLinePit0
                                OutDra.LinePit0 = dr.Item(TB.DBcolLinePit0)
                            Case TB.DBcolLinePit1
                                OutDra.LinePit1 = dr.Item(TB.DBcolLinePit1)
                            Case TB.DBcolLinePit2
                                OutDra.LinePit2 = dr.Item(TB.DBcolLinePit2)
                            Case TB.DBcolLinePit3
                                OutDra.LinePit3 = dr.Item(TB.DBcolLinePit3)
                            Case TB.DBcolLinePit4
                                OutDra.LinePit4 = dr.Item(TB.DBcolLinePit4)

                            Case TB.DBcolLinePit5
                                OutDra.LinePit5 = dr.Item(TB.DBcolLinePit5)
                            Case TB.DBcolLinePit6
                                OutDra.LinePit6 = dr.Item(TB.DBcolLinePit6)
                            Case TB.DBcolLinePit7
                                OutDra.LinePit7 = dr.Item(TB.DBcolLinePit7)
                            Case TB.DBcolLinePit8
                                OutDra.LinePit8 = dr.Item(TB.DBcolLinePit8)
                            Case TB.DBcolLinePit9
                                OutDra.LinePit9 = dr.Item(TB.DBcolLinePit9)

                            Case TB.DBcolLinePit10
                                OutDra.LinePit10 = dr.Item(TB.DBcolLinePit10)
                            Case TB.DBcolLinePit11
                                OutDra.LinePit11 = dr.Item(TB.DBcolLinePit11)
                            Case TB.DBcolLinePit12
                                OutDra.LinePit12 = dr.Item(TB.DBcolLinePit12)
                            Case TB.DBcolLinePit13
                                OutDra.LinePit13 = dr.Item(TB.DBcolLinePit13)
                            Case TB.DBcolLinePit14
                                OutDra.LinePit14 = dr.Item(TB.DBcolLinePit14)

                            Case TB.DBcolLinePit15
                                OutDra.LinePit15 = dr.Item(TB.DBcolLinePit15)
                            Case TB.DBcolLinePit16
                                OutDra.LinePit16 = dr.Item(TB.DBcolLinePit16)
                            Case TB.DBcolLinePit17
                                OutDra.LinePit17 = dr.Item(TB.DBcolLinePit17)
                            Case TB.DBcolLinePit18
                                OutDra.LinePit18 = dr.Item(TB.DBcolLinePit18)
                            Case TB.DBcolLinePit19
                                OutDra.LinePit19 = dr.Item(TB.DBcolLinePit19)
                        End Select
                    End If
                Next
                found = True
            End If

            ' The reader is closed before the layer read runs; the Finally acts only when an
            ' exception skipped this line.
            dr.Close()

            ' With no row for the ID the result is 10000 and ReadLayers is not called.
            If Not found Then
                Result = 10000
            Else
                '帳表作成出力項目情報取得
                Result = ReadLayers(TblID, OutDra.Layer, SystemFlag)
            End If

        Catch SQLex As SQLite.SQLiteException
            Result = SQLex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            Result = 10000
        Finally
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try

        ' After a found row this is the ReadLayers status, so a layer failure also fails the whole
        ' load and, through the callers, brings back the defaults.
        LoadEstOutDraValues = Result

    End Function

End Class
