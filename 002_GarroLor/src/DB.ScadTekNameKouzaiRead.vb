' Reads records for a given table ID from SQLite into FileFormat structures for the partial DB
' class. Each function uses the first_base flag to choose between a base table and the normal
' table. It builds its SQL by joining MainDataBase text pieces with the ID, runs it on the shared
' _command, and copies non-null columns into the output by matching column names. The result code
' is 0 when data is read, 10000 when no row is read or a non-SQLite exception occurs (its message
' goes to _lastErrorMessage), and the SQLite error code on a database error.
Imports SQ = System.Data.SQLite

Partial Public Class DB


    '#############################################################################################################
    '　名称：ReadNamexRecord
    '　機能：ScadTekNamexテーブルの値を返す
    '　引数：Integer     　:[I] データリレーションテーブルＩＤ
    '　　　：ScadTekNamexStructure:[O] ScadTekNamexテーブル　構造体
    '　　　：Boolean 基本アドレスを優先するか否か
    '　戻値：Integer     　:[O] 0=正常,10000=Dataなし,その他=異常,
    '　備考：
    '#############################################################################################################
    Private Function ReadNamexRecord(ByVal nTblID As Integer, ByRef lpCAT As FileFormat.ScadTekNamexStructure, Optional ByVal first_base As Boolean = False) As Integer
        '----------------------------------------------------------
        '   初期設定
        '----------------------------------------------------------
        ReadNamexRecord = 0
        Dim SQLEX As SQ.SQLiteException
        Dim SQLFrom As String = ""
        Dim SQLWhere As String = ""
        Dim sqlWhereBase As String = ""
        Dim rs_get As SQ.SQLiteDataReader = Nothing
        Dim lpTBL As String
        Dim DataFind As Boolean = False

        ' first_base True reads the _B table variant; the default False reads the normal table.
        If first_base = True Then
            lpTBL = MainDataBase.tSCADTEK_NAMEX_B
        Else
            lpTBL = MainDataBase.tSCADTEK_NAMEX
        End If

        ' The ID is appended as text after the where prefix, so nTblID 12 adds the characters "12"
        ' to MainDataBase.wSCADTEK_TABLEID.
        sqlWhereBase = MainDataBase.wSCADTEK_TABLEID & CStr(nTblID)
        ' The full query is the field-list prefix, then the table name, then the where text.
        SQLFrom = MainDataBase.fSCADTEK_NAMEX & lpTBL
        SQLWhere = SQLFrom & sqlWhereBase

        '----------------------------------------------------------
        '   データを返す
        '----------------------------------------------------------
        Try
            'sqlCommand 作成
            _command.CommandText = SQLWhere
            ' The reader runs on the shared _command, whose CommandText was just overwritten, so
            ' it reflects only this call's query.
            rs_get = _command.ExecuteReader

            '----------------------------------------------------------
            '   データを返す
            '----------------------------------------------------------
            '指定したテーブルにデータを作成
            rs_get.Read()

            ' The return value of Read is not checked; HasRows decides instead, and only the first
            ' row is copied, so any further matching rows are ignored.
            If rs_get.HasRows = True Then
                '検索結果の表示
                For CNT = 0 To rs_get.FieldCount - 1
                    ' Null columns are skipped, so those fields of the ByRef lpCAT keep whatever
                    ' the caller passed in.
                    If Not rs_get.IsDBNull(CNT) Then
                        Dim fldName As String = rs_get.GetName(CNT)
                        ' Columns are matched by name, not position, so the column order in the
                        ' select does not matter and unlisted names fall through untouched.
                        Select Case fldName
                            Case MainDataBase.fldTBLID
                                lpCAT.TblID = CType(rs_get(MainDataBase.fldTBLID), Integer)
                            Case MainDataBase.fldScadTekNAMEX_D10
                                lpCAT.D10 = CType(rs_get(MainDataBase.fldScadTekNAMEX_D10), String)
                            Case MainDataBase.fldScadTekNAMEX_D13
                                lpCAT.D13 = CType(rs_get(MainDataBase.fldScadTekNAMEX_D13), String)
                            Case MainDataBase.fldScadTekNAMEX_D16
                                lpCAT.D16 = CType(rs_get(MainDataBase.fldScadTekNAMEX_D16), String)
                            Case MainDataBase.fldScadTekNAMEX_D19
                                lpCAT.D19 = CType(rs_get(MainDataBase.fldScadTekNAMEX_D19), String)
                            Case MainDataBase.fldScadTekNAMEX_D22
                                lpCAT.D22 = CType(rs_get(MainDataBase.fldScadTekNAMEX_D22), String)
                            Case MainDataBase.fldScadTekNAMEX_D25
                                lpCAT.D25 = CType(rs_get(MainDataBase.fldScadTekNAMEX_D25), String)
                            Case MainDataBase.fldScadTekNAMEX_D29
                                lpCAT.D29 = CType(rs_get(MainDataBase.fldScadTekNAMEX_D29), String)
                            Case MainDataBase.fldScadTekNAMEX_D32
                                lpCAT.D32 = CType(rs_get(MainDataBase.fldScadTekNAMEX_D32), String)
                            Case MainDataBase.fldScadTekNAMEX_D35
                                lpCAT.D35 = CType(rs_get(MainDataBase.fldScadTekNAMEX_D35), String)
                            Case MainDataBase.fldScadTekNAMEX_D38
                                lpCAT.D38 = CType(rs_get(MainDataBase.fldScadTekNAMEX_D38), String)
                            Case MainDataBase.fldScadTekNAMEX_D41
                                lpCAT.D41 = CType(rs_get(MainDataBase.fldScadTekNAMEX_D41), String)
                        End Select
                    End If
                Next CNT

                '読み込みデータあり
                DataFind = True
            End If

            '---------------------------------------
            rs_get.Close()

            '照合データを返す
            If DataFind = False Then
                'データなし
                ReadNamexRecord = 10000  'データなし
            End If

            'Errorトラップ
        Catch ex As SQ.SQLiteException
            SQLEX = ex
            ' A database error returns the SQLite error code unchanged rather than 10000.
            ReadNamexRecord = SQLEX.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ' Any other exception is reported to the caller as no data, with only its message kept
            ' in _lastErrorMessage.
            ReadNamexRecord = 10000  'データなし
        Finally
            ' Closes the reader when an exception skipped the normal Close inside the Try.
            If rs_get IsNot Nothing AndAlso Not rs_get.IsClosed Then rs_get.Close()
        End Try

    End Function

    '#############################################################################################################
    '　名称：ReadSKouzaixRecords
    '　機能：指定したテーブルＩＤのシンボルリレーション情報を取得
    '　引数：Integer       ：[I] データリレーションテーブルＩＤ
    '　　　：FileFormat.ScadSKouzaixStructure：[O] シンボルリレーション構造体配列
    '　　　：Boolean 基本アドレスを優先するか否か
    '　戻値：Integer       ：[O] 0=正常,10000=Dataなし,その他=異常
    '　備考：
    '#############################################################################################################
    Private Function ReadSKouzaixRecords(ByVal nTblID As Integer, ByRef lpSym() As FileFormat.ScadSKouzaixStructure, Optional ByVal first_base As Boolean = False) As Integer
        '----------------------------------------------------------
        '   初期設定
        '----------------------------------------------------------
        ReadSKouzaixRecords = 0
        Dim SQLEX As SQ.SQLiteException
        Dim SQLSelect As String = ""
        Dim sqlWhereBase As String = ""
        Dim lpTABLE As String
        Dim rs_get As SQ.SQLiteDataReader = Nothing

        ' Same base/normal table choice as ReadNamexRecord, here for the symbol relation tables.
        If first_base = True Then
            lpTABLE = MainDataBase.tSCADTEK_SYMBOLREL_B
        Else
            lpTABLE = MainDataBase.tSCADTEK_SYMBOLREL
        End If

        sqlWhereBase = MainDataBase.wSCADTEK_TABLEID & CStr(nTblID)
        SQLSelect = MainDataBase.fSCADTEK_SYMBOLREL & lpTABLE & sqlWhereBase

        'データ数を求める
        Dim cnt As Integer = GetRecordNumber(lpTABLE, sqlWhereBase)

        ' With no counted rows, lpSym becomes a single unused element and the result is 0, not
        ' 10000, so callers see an empty set as success.
        If cnt < 1 Then
            'データなし
            ReDim lpSym(0)
            Return 0
        End If
        ' The array is used from index 1: a count of 3 gives elements 0 to 3, and rows fill 1, 2
        ' and 3.
        ReDim lpSym(cnt)

        For loopCnt As Integer = 1 To cnt
            ' Only elements 1 to cnt get a new structure; element 0 stays as ReDim left it.
            lpSym(loopCnt) = New FileFormat.ScadSKouzaixStructure
        Next

        '----------------------------------------------------------
        '   シンボルリレーション表データ取得
        '----------------------------------------------------------
        Try
            'sqlCommand 作成
            _command.CommandText = SQLSelect
            rs_get = _command.ExecuteReader
            ' cnt is reused as the row index for filling the array.
            cnt = 0

            '----------------------------------------------------------
            '   データを返す
            '----------------------------------------------------------
            Do
                '指定したテーブルにデータを作成
                If rs_get.Read() Then
                    ' The index is incremented before the fields are copied, so the first row
                    ' lands in lpSym(1).
                    cnt += 1

                    '検索結果の表示
                    For fldNo As Integer = 0 To rs_get.FieldCount - 1
                        ' Null columns are skipped, so those fields keep the values of the freshly
                        ' created structure.
                        If Not rs_get.IsDBNull(fldNo) Then
                            Dim fldName As String = rs_get.GetName(fldNo)
                            Select Case fldName
                                Case MainDataBase.fldTBLID
                                    lpSym(cnt).TblID = CType(rs_get(MainDataBase.fldTBLID), Integer)
                                Case MainDataBase.fldSCADTEK_SYMBOLREL_SmarkSYM
                                    lpSym(cnt).SmarkSYM = CType(rs_get(MainDataBase.fldSCADTEK_SYMBOLREL_SmarkSYM), String)
                                Case MainDataBase.fldSCADTEK_SYMBOLREL_Kozai
                                    lpSym(cnt).Kozai = CType(rs_get(MainDataBase.fldSCADTEK_SYMBOLREL_Kozai), String)
                                Case MainDataBase.fldSCADTEK_SYMBOLREL_ListKindL
                                    lpSym(cnt).ListKindL = CType(rs_get(MainDataBase.fldSCADTEK_SYMBOLREL_ListKindL), Integer)
                                Case MainDataBase.fldSCADTEK_SYMBOLREL_ListTextL
                                    lpSym(cnt).ListTextL = CType(rs_get(MainDataBase.fldSCADTEK_SYMBOLREL_ListTextL), String)
                                Case MainDataBase.fldSCADTEK_SYMBOLREL_ListKindR
                                    lpSym(cnt).ListKindR = CType(rs_get(MainDataBase.fldSCADTEK_SYMBOLREL_ListKindR), Integer)
                                Case MainDataBase.fldSCADTEK_SYMBOLREL_ListTextR
                                    lpSym(cnt).ListTextR = CType(rs_get(MainDataBase.fldSCADTEK_SYMBOLREL_ListTextR), String)
                                Case MainDataBase.fldSCADTEK_SYMBOLREL_DrawKind
                                    lpSym(cnt).DrawKind = CType(rs_get(MainDataBase.fldSCADTEK_SYMBOLREL_DrawKind), Integer)
                                Case MainDataBase.fldSCADTEK_SYMBOLREL_DrawText
                                    lpSym(cnt).DrawText = CType(rs_get(MainDataBase.fldSCADTEK_SYMBOLREL_DrawText), String)
                                Case MainDataBase.fldSCADTEK_SYMBOLREL_TokkiFlag
                                    lpSym(cnt).TokkiFlag = CType(rs_get(MainDataBase.fldSCADTEK_SYMBOLREL_TokkiFlag), Integer)
                                Case Else
                                    '読み飛ばす
                            End Select
                        End If
                    Next fldNo
                Else
                    ' The loop ends at the first Read that returns False.
                    Exit Do
                End If
            Loop
            rs_get.Close()

            ' Reaching here with cnt 0 means the count found rows but the query returned none,
            ' which is reported as 10000.
            If cnt = 0 Then
                ReadSKouzaixRecords = 10000 'データなし
            End If

            'Errorトラップ
        Catch ex As SQ.SQLiteException
            SQLEX = ex
            ' A database error returns the SQLite error code, and the array keeps any rows filled
            ' before the failure.
            ReadSKouzaixRecords = SQLEX.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ' Other exceptions are reported as no data, with the message stored in
            ' _lastErrorMessage.
            ReadSKouzaixRecords = 10000 'データなし
        Finally
            ' Closes the reader if an exception left it open.
            If rs_get IsNot Nothing AndAlso Not rs_get.IsClosed Then rs_get.Close()
        End Try

    End Function

End Class
