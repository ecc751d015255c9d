' Reads and writes one site's tag settings, held in an EstSekoTagxStructure, in a SQLite table.
' The table name joins a base name chosen by isPropertyTable with a suffix chosen by propertyKind,
' and both functions build that name the same way. Both run through the class's shared _command,
' and each call overwrites its CommandText. Both return 0 on success and the SQLiteException's
' ErrorCode on a database error. Any other exception returns 10000 with _lastErrorMessage set, and
' the read also returns 10000 when no row comes back.
Imports System.Data.SQLite
Imports SCLib4.Util

Partial Public Class DB

    ''' <summary>
    ''' Fills tagData from the first row for siteId, matching columns by name, so column order in
    ''' the table does not matter. tagData is recreated on entry, so the caller's previous structure
    ''' is never partly updated. Fields whose columns are absent, NULL or unmatched keep the values
    ''' the constructor gave them.
    ''' </summary>
    Private Function ReadEstSekoTagSet(siteId As Integer,
                    ByRef tagData As FileFormat.EstSekoTagxStructure,
                    propertyKind As Integer,
                    isPropertyTable As Boolean) As Integer
        '物件データ読込
        ' 引数   ：siteId - (I)現場ID
        '        ：tagData - (O)枠データ構造体
        '        ：propertyKind - (I)物件種別
        '        ：isPropertyTable - (I)true:物件テーブル false:データテーブル
        ' 戻り値 ：0-正常
        '        ：0以外-異常、エラーコード

        Dim result As Integer = 0
        Dim sql As String
        Dim whereClause As String
        Dim reader As SQLiteDataReader = Nothing
        Dim tableName As String
        ' Records whether a row was read; after the reader closes, this flag alone decides the
        ' 10000 no-data result.
        Dim found As Boolean = False
        Dim tableSuffix As String = ""
        'データ構造体を初期化
        tagData = New FileFormat.EstSekoTagxStructure(1)
        '物件タイプにより、テーブル名を追加
        Select Case propertyKind
            ' Kinds 1 to 6 each select a suffix; any other kind leaves tableSuffix empty, so the
            ' bare base table name is used. For example, kind 3 with isPropertyTable True reads
            ' from Γф() & Γр().
            Case 1
                tableSuffix = Queries.SqlQueryText.Γо()
            Case 2
                tableSuffix = Queries.SqlQueryText.Γп()
            Case 3
                tableSuffix = Queries.SqlQueryText.Γр()
            Case 4
                tableSuffix = Queries.SqlQueryText.Γс()
            Case 5
                tableSuffix = Queries.SqlQueryText.Γт()
            Case 6
                tableSuffix = Queries.SqlQueryText.Γу()
        End Select

        If isPropertyTable Then '物件情報の場合
            tableName = Queries.SqlQueryText.Γф() & tableSuffix
        Else
            tableName = Queries.SqlQueryText.Γч() & tableSuffix
        End If
        ' siteId is appended to the WHERE text as its decimal string. The full query is the fsf()
        ' text, then the table name, then this clause.
        whereClause = Queries.SqlQueryText.fse() & siteId
        sql = Queries.SqlQueryText.fsf() & tableName & whereClause

        Try
            _command.CommandText = sql
            '読み込み実行
            reader = _command.ExecuteReader()

            ' Only the first row is examined, and any further matching rows are ignored. HasRows
            ' then tells whether the query returned anything at all.
            reader.Read()
            If reader.HasRows Then
                '取得データがある場合
                For i = 0 To reader.FieldCount - 1
                    '項目がNONでない場合
                    If Not reader.IsDBNull(i) Then
                        ' Each non-NULL column's name is compared with the known names, and
                        ' unmatched columns are skipped. CInt and CDbl throw on a value they
                        ' cannot convert, which lands in the general Catch and returns 10000.
                        Dim columnName As String = reader.GetName(i)
                        Select Case columnName
                            Case Queries.SqlQueryText.ºб()
                                tagData.Kind = CInt(reader(Queries.SqlQueryText.ºб()))
                            Case Queries.SqlQueryText.ºв()
                                tagData.MojiSizeB = CDbl(reader(Queries.SqlQueryText.ºв()))
                            Case Queries.SqlQueryText.ºе()
                                tagData.MojiSizeS = CDbl(reader(Queries.SqlQueryText.ºе()))
                            Case Queries.SqlQueryText.ºи()
                                tagData.MojiSizeN = CDbl(reader(Queries.SqlQueryText.ºи()))
                            Case Queries.SqlQueryText.ΓҰ()
                                tagData.TagStyle = CInt(reader(Queries.SqlQueryText.ΓҰ()))
                            Case Queries.SqlQueryText.ºн()
                                tagData.TagStyleSunpo = CDbl(reader(Queries.SqlQueryText.ºн()))
                            Case Queries.SqlQueryText.Γұ()
                                tagData.ItemType = CInt(reader(Queries.SqlQueryText.Γұ()))
                            Case Queries.SqlQueryText.ºр()
                                tagData.ItemOnOff1 = CInt(reader(Queries.SqlQueryText.ºр()))
                            Case Queries.SqlQueryText.ºс()
                                tagData.T1 = CInt(reader(Queries.SqlQueryText.ºс()))
                            Case Queries.SqlQueryText.ºт()
                                tagData.T2 = CInt(reader(Queries.SqlQueryText.ºт()))
                            Case Queries.SqlQueryText.aon()
                                tagData.H1 = CDbl(reader(Queries.SqlQueryText.aon()))
                            Case Queries.SqlQueryText.aox()
                                tagData.H2 = CDbl(reader(Queries.SqlQueryText.aox()))
                            Case Queries.SqlQueryText.aoy()
                                tagData.H3 = CDbl(reader(Queries.SqlQueryText.aoy()))
                            Case Queries.SqlQueryText.aou()
                                tagData.H4 = CDbl(reader(Queries.SqlQueryText.aou()))
                            Case Queries.SqlQueryText.ΓҲ()
                                tagData.I1 = CDbl(reader(Queries.SqlQueryText.ΓҲ()))
                            Case Queries.SqlQueryText.Γҳ()
                                tagData.I2 = CDbl(reader(Queries.SqlQueryText.Γҳ()))
                        End Select
                    End If
                Next
                '取得できたら フラグを立てる
                found = True
            End If
            reader.Close()
            ' An empty result raises no exception but is still reported as 10000, the same code as
            ' an unexpected error, and _lastErrorMessage is left unchanged.
            If Not found Then
                result = 10000
            End If
        Catch sqlEx As SQLiteException
            ' _lastErrorMessage is not set for SQLite errors; the caller gets only the provider's
            ' error code.
            result = sqlEx.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        Finally
            ' reader is Nothing if ExecuteReader itself failed, and it is already closed on the
            ' normal path. This close therefore only acts when an exception is thrown between
            ' those points.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then
                reader.Close()
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Writes one site's tag settings to the table chosen by propertyKind and isPropertyTable, as
    ''' in ReadEstSekoTagSet. Returns 0 on success, otherwise an error code.
    ''' </summary>
    Private Function WriteEstSekoTagSet(siteId As Integer,
                     tagData As FileFormat.EstSekoTagxStructure,
                     propertyKind As Integer,
                     isPropertyTable As Boolean) As Integer
        '物件データ書き込み

        ' 引数   ：siteId - (I)現場ID
        '        ：tagData - (I)枠データ構造体
        '        ：propertyKind - (I)物件種別
        '        ：isPropertyTable - (I)true:物件テーブル false:データテーブル
        ' 戻り値 ：0-正常
        '        ：0以外-異常、エラーコード

        Dim result As Integer = 0
        Dim sql As String
        Dim tableName As String
        Dim tableSuffix As String = ""

        '物件タイプにより、テーブル名を追加
        Select Case propertyKind
            Case 1
                tableSuffix = Queries.SqlQueryText.Γо()
            Case 2
                tableSuffix = Queries.SqlQueryText.Γп()
            Case 3
                tableSuffix = Queries.SqlQueryText.Γр()
            Case 4
                tableSuffix = Queries.SqlQueryText.Γс()
            Case 5
                tableSuffix = Queries.SqlQueryText.Γт()
            Case 6
                tableSuffix = Queries.SqlQueryText.Γу()
        End Select

        If isPropertyTable Then '物件情報の場合
            tableName = Queries.SqlQueryText.Γф() & tableSuffix
        Else
            tableName = Queries.SqlQueryText.Γч() & tableSuffix
        End If

        ' A Nothing tagData counts as nothing to write: the function returns 0 without touching
        ' _command or the database, although the table name has already been built.
        If tagData Is Nothing Then
            '書き込むデータがない場合、終了
            Return result
        End If

        ' The statement text is assembled only from the table name and fixed fragments. All values
        ' go in as named parameters below, so none of tagData's contents become part of the SQL
        ' text.
        sql = Queries.SqlQueryText.cta() & tableName & Queries.SqlQueryText.ctb()
        sql &= Queries.SqlQueryText.Γц()
        sql &= Queries.SqlQueryText.kbn()
        sql &= Queries.SqlQueryText.Γш()
        sql &= Queries.SqlQueryText.Γщ()
        sql &= Queries.SqlQueryText.Γъ()
        sql &= Queries.SqlQueryText.Γы()
        sql &= Queries.SqlQueryText.Γь()
        sql &= Queries.SqlQueryText.Γэ()
        sql &= Queries.SqlQueryText.Γю()
        sql &= Queries.SqlQueryText.Γя()
        sql &= Queries.SqlQueryText.Γё()
        sql &= Queries.SqlQueryText.Γђ()
        sql &= Queries.SqlQueryText.Γѓ()
        sql &= Queries.SqlQueryText.Γє()
        sql &= Queries.SqlQueryText.Γѕ()
        sql &= Queries.SqlQueryText.Γі()
        sql &= Queries.SqlQueryText.Γї()
        sql &= Queries.SqlQueryText.cti()
        sql &= Queries.SqlQueryText.Γј()
        sql &= Queries.SqlQueryText.Γљ()
        sql &= Queries.SqlQueryText.Γњ()
        sql &= Queries.SqlQueryText.Γћ()
        sql &= Queries.SqlQueryText.Γќ()
        sql &= Queries.SqlQueryText.Γў()
        sql &= Queries.SqlQueryText.Γџ()
        sql &= Queries.SqlQueryText.ΓҐ()
        sql &= Queries.SqlQueryText.Γґ()
        sql &= Queries.SqlQueryText.ΓҒ()
        sql &= Queries.SqlQueryText.Γғ()
        sql &= Queries.SqlQueryText.ΓҖ()
        sql &= Queries.SqlQueryText.Γҗ()
        sql &= Queries.SqlQueryText.ΓҚ()
        sql &= Queries.SqlQueryText.Γқ()
        sql &= Queries.SqlQueryText.ΓҜ()
        sql &= Queries.SqlQueryText.Γҝ()
        Try
            'パラメータークリア
            _command.Parameters.Clear()
            'パラメーター設定
            _command.Parameters.Add(Queries.SqlQueryText.ctp(), DbType.Int16).Value = siteId
            _command.Parameters.Add(Queries.SqlQueryText.eef(), DbType.Int16).Value = tagData.Kind
            _command.Parameters.Add(Queries.SqlQueryText.eeg(), DbType.Double).Value = tagData.MojiSizeB
            _command.Parameters.Add(Queries.SqlQueryText.eej(), DbType.Double).Value = tagData.MojiSizeS
            _command.Parameters.Add(Queries.SqlQueryText.eem(), DbType.Double).Value = tagData.MojiSizeN
            _command.Parameters.Add(Queries.SqlQueryText.ΓҢ(), DbType.Int16).Value = tagData.TagStyle
            _command.Parameters.Add(Queries.SqlQueryText.eer(), DbType.Double).Value = tagData.TagStyleSunpo
            _command.Parameters.Add(Queries.SqlQueryText.Γң(), DbType.Int16).Value = tagData.ItemType
            _command.Parameters.Add(Queries.SqlQueryText.eeu(), DbType.Int16).Value = tagData.ItemOnOff1
            _command.Parameters.Add(Queries.SqlQueryText.eev(), DbType.String).Value = tagData.T1
            _command.Parameters.Add(Queries.SqlQueryText.eew(), DbType.String).Value = tagData.T2
            _command.Parameters.Add(Queries.SqlQueryText.eex(), DbType.Double).Value = tagData.H1
            _command.Parameters.Add(Queries.SqlQueryText.eey(), DbType.Double).Value = tagData.H2
            _command.Parameters.Add(Queries.SqlQueryText.eez(), DbType.Double).Value = tagData.H3
            _command.Parameters.Add(Queries.SqlQueryText.efa(), DbType.Double).Value = tagData.H4
            _command.Parameters.Add(Queries.SqlQueryText.ΓҮ(), DbType.Double).Value = tagData.I1
            _command.Parameters.Add(Queries.SqlQueryText.Γү(), DbType.Double).Value = tagData.I2

            'SQL設定
            _command.CommandText = sql
            '処理を実行
            result = _command.ExecuteNonQuery()
            ' ExecuteNonQuery returns the affected row count. Any positive count becomes 0, while
            ' 0 or a negative value is returned unchanged, and 0 also reads as success.
            If result > 0 Then
                result = 0
            End If
        Catch sqlEx As SQLiteException
            ' Errors map the same way as in ReadEstSekoTagSet: the provider code for SQLite
            ' errors, and 10000 with the message kept for anything else. The bound parameters stay
            ' on _command after the call in every case.
            result = sqlEx.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        End Try

        Return result
    End Function

End Class
