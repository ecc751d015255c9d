' Stores and loads a SQLite database's jobs header record, its per-category menu on/off rows and
' its single KEI001 record, all through the shared _command. Methods that check AutoAccess open
' the connection on entry and close it before returning; when AutoAccess is off, the caller must
' already hold an open connection. A successful menu or KEI001 write then refreshes the header
' through UpdateJobInfo. UpdateJobInfo reads the current header, stamps the application name,
' version, time and user on it, and hands it to WriteJobInfo. Integer results follow one
' convention: 0 for success, the SQLite error code from a SQLiteException, or 10000 for any other
' failure or a write that affected no rows.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Partial Public Class DB

    ''' <summary>DB名</summary>
    Public DBname As String

    ''' <summary>
    ''' １レコード読込(最新版のデータに更新する)
    ''' </summary>
    ''' <param name="data"><データ構造参照渡し>
    ''' <strComments>データ</strComments>
    ''' </param>
    Public Function ReadJobInfo(ByRef data As FileFormat.ACCESSxStructure) As Integer
        ' 関数名         : ReadJobInfo
        ' 機能説明       : 管理情報テーブルの１レコードを取得する
        '
        ' 返り値         : 処理結果
        ' 引数           : data      データ構造参照渡し
        ' 機能詳細       :
        '   Update Version 0.0.1 (2013/10/28)
        '
        ' 備考           :
        Dim strsQL As String
        ' tmpdata is never filled, so it stays a freshly built structure. When result ends
        ' non-zero, it replaces data at the end, and a failed read hands back an empty structure
        ' rather than half-copied fields.
        Dim tmpdata As New FileFormat.ACCESSxStructure            ' データ
        Dim result As Integer               ' 処理結果
        ' Under Option Strict Off, False converts to 0, so result starts as the success code and
        ' only the Catch blocks below change it.
        result = False
        ''## 2013.10.28
        '' 基本情報の初期化
        data = New FileFormat.ACCESSxStructure             ' データをクリア

        ' With AutoAccess set, this method owns the connection and must close it on each exit
        ' below. Otherwise the caller must already have opened it.
        If AutoAccess = True Then
            Call Open()     'データベースをオープン
        End If
        ' An empty jobs table returns 0, the same value as a successful read, with data left as
        ' the new structure made above. The close must happen here because this exit is outside
        ' the Try/Finally.
        If (Me.GetRecordNumber(DbTables.Jobs.Name, "") < 1) Then
            If AutoAccess = True Then Call Close()          'データベースをクローズ
            ReadJobInfo = False                             'リターン
            Exit Function
        End If

        strsQL = DbTables.Jobs.CreateReadQuery()
        '' ■Dataにセット
        Dim dr As SQLiteDataReader = Nothing
        Try
            _command.CommandText = strsQL
            dr = _command.ExecuteReader()
            ' Only the first row returned by the read query is copied into data; any further rows
            ' are not read.
            dr.Read() '１レコード読み込み   
            If (dr.HasRows) Then
                For i As Integer = 0 To dr.FieldCount - 1
                    ' NULL columns are skipped, so those fields keep the defaults of the new
                    ' structure and the CStr/CInt conversions never see DBNull.
                    If dr.IsDBNull(i) Then Continue For
                    '結果が返ってきた場合
                    Dim strFieldName As String = dr.GetName(i)
                    ' Columns are matched by name, so the query's column order does not matter and
                    ' a column with no Case is ignored. A stored value that CInt cannot convert
                    ' throws and ends as a 10000 failure.
                    Select Case strFieldName
                        Case DbTables.Jobs.AppName
                            data.AppName = CStr(dr(DbTables.Jobs.AppName))
                        ' After the loop, AppVersion is split by ParseVersion into
                        ' AppMajorVersion, AppMinorVersion and AppRevision. A version string it
                        ' cannot split throws inside this Try and turns the whole read into a
                        ' 10000 failure.
                        Case DbTables.Jobs.AppVersion
                            data.AppVersion = CStr(dr(DbTables.Jobs.AppVersion))
                        Case DbTables.Jobs.UpdateDateTime
                            data.UpdateDateTime = CStr(dr(DbTables.Jobs.UpdateDateTime))
                        Case DbTables.Jobs.UpDateUserName
                            data.UpDateUserName = CStr(dr(DbTables.Jobs.UpDateUserName))
                        Case DbTables.Jobs.DataVersion
                            data.DataVersion = CInt(dr(DbTables.Jobs.DataVersion))
                        Case DbTables.Jobs.TableAppVersion
                            data.TableAppVersion = CStr(dr(DbTables.Jobs.TableAppVersion))
                        Case DbTables.Jobs.TableUpdateDateTime
                            data.TableUpdateDateTime = CStr(dr(DbTables.Jobs.TableUpdateDateTime))
                        Case DbTables.Jobs.TableUpDateUserName
                            data.TableUpDateUserName = CStr(dr(DbTables.Jobs.TableUpDateUserName))
                        Case DbTables.Jobs.TableVersion
                            data.TableVersion = CInt(dr(DbTables.Jobs.TableVersion))
                        Case DbTables.Jobs.TableTitle
                            data.TableTitle = CStr(dr(DbTables.Jobs.TableTitle))
                        Case DbTables.Jobs.TableComment
                            data.TableComment = CStr(dr(DbTables.Jobs.TableComment))
                        Case DbTables.Jobs.PolyMakeVersion
                            data.PolyMakeVersion = CInt(dr(DbTables.Jobs.PolyMakeVersion))
                        Case DbTables.Jobs.DetailMakeVersion
                            data.DetailMakeVersion = CInt(dr(DbTables.Jobs.DetailMakeVersion))
                    End Select
                Next
            End If
            ' アプリケーションバージョン解析処理
            Call ParseVersion(data.AppVersion, data.AppMajorVersion, data.AppMinorVersion, data.AppRevision)

            dr.Close()

        Catch ex As SQLiteException
            ' A SQLite failure returns the library's own error code as the result, and _succeeded
            ' is cleared so the failure stays visible after the method returns.
            result = ex.ErrorCode
            _succeeded = False

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ' 10000 is the code this class uses for any failure that is not a SQLiteException; the
            ' text is kept in _lastErrorMessage.
            result = 10000
            _succeeded = False

        Finally
            ' Finally closes the reader when an exception skipped the dr.Close above, so no open
            ' reader outlives this method.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try
        If AutoAccess = True Then Call Close()          'データベースをクローズ


        ' Any non-zero code counts as True here, so on failure data becomes the empty tmpdata; a
        ' result of 0 keeps what was read.
        If result Then
            data = tmpdata     ' 正常終了失敗の場合は現在の情報を返す
        End If

        ReadJobInfo = result     ' 結果を返す
    End Function

'## 2014/05/02
    ''' <summary>
    ''' 管理情報テーブル整合Update
    ''' </summary>
    ''' <returns>
    ''' bool 
    ''' False  失敗
    ''' </returns>
    Private Function EnsureSchema2() As Boolean
        ' 関数名        : EnsureSchema2
        ' 機能説明      : 管理情報テーブル整合Update
        '
        ' 返り値        : bool 
        ' False  失敗  
        ' 引数          : 
        '
        ' 機能詳細      :
        '（１）管理情報テーブルの新しいフィールドを更新する
        '
        '   Update Version 0.0.1 (2014/05/01)
        '' 備考 2010.04.12 削除
        Dim sSQLc As String
        ' 戻り値の初期化
        EnsureSchema2 = True

        ' 修正ステートメント生成(管理情報)
        sSQLc = DbTables.Jobs.CreateUpdateQuery() '最後の変更日時
        sSQLc = DbTables.Jobs.CreateWhereQuery(sSQLc) '一件のみ
        Try
            ''## 2017/05/05
            '' 新しいフィールドを追加する
            '' 既存のレコードの値に初期値を書く

            ' SQLステートメント実行でpolytypeが無い場合はここへ遷移する
            _command.CommandText = sSQLc
            ' The jobs rows are deleted and the two make-version fields are written with
            ' MakeVersionInit only when ExecuteNonQuery reports a negative count. An exception
            ' from the update skips this branch and the outer Catch returns False instead.
            If _command.ExecuteNonQuery() < 0 Then
                ''## 2013/11/15
                ''## 2016/10/18
                Call DeleteFrom(DbTables.Jobs.Name)                ' レコードを削除する

                ' Failures while writing the make-version fields are swallowed, so EnsureSchema2
                ' still returns True after this branch.
                Try
                    Call UpdateFieldWhere(DbTables.Jobs.Name, DbTables.Jobs.PolyMakeVersion, DbTables.Jobs.MakeVersionInit) ' フィールドを追加する
                    Call UpdateFieldWhere(DbTables.Jobs.Name, DbTables.Jobs.DetailMakeVersion, DbTables.Jobs.MakeVersionInit) ' フィールドを追加する

                Catch ex As Exception

                End Try

            End If


        Catch ex As Exception
            ' False comes only from an exception in the first update or in DeleteFrom.
            ' WriteAppInfo ignores this value and writes its record either way.
            EnsureSchema2 = False
        End Try

    End Function
    ''' <summary>
    ''' １レコード更新
    ''' </summary>
    Public Function UpdateJobInfo() As Integer
        ' 関数名           : UpdateJobInfo
        ' 機能説明         : 管理情報テーブルの１レコードを更新する
        '
        '   Update Version 0.0.1 (2013/10/28)
        '
        ' 返り値           : 処理結果
        ' 引数             : なし
        ' 機能詳細         :
        ' 備考             :
        Dim data As New FileFormat.ACCESSxStructure

        ' The read result is ignored. After an empty or failed read, data is a new structure, so
        ' the Table* and make-version fields written back are whatever ReadJobInfo left. Only the
        ' fields set below are always current, and DataVersion is 4 whichever way the development
        ' flag is set.
        Call ReadJobInfo(data)
        data.AppName = DbTables.Jobs.AppNameInit                   ' アプリケーション名をセット
        data.AppVersion = BasicTool.SystemVersion                  ' アプリケーションバージョン
        ' The time is stored as text formatted with UpdateFormatDateTime, and ReadJobInfo returns
        ' it as that same string.
        data.UpdateDateTime = System.DateTime.Now.ToString(DbTables.Jobs.UpdateFormatDateTime)    ' 最後の更新
        data.UpDateUserName = BasicTool.EvvavoHaspUserName       ' 作業ユーザー名
        ' 開発フラグ
        If (BasicTool.DevelopmentFlag.GirderBeamSideLeftRight) Then
            ' Ver.3 ＪＶ鋼桁入力
            data.DataVersion = 4
        Else
            ' Ver.2
            data.DataVersion = 4
        End If

        ' 更新処理
        UpdateJobInfo = WriteJobInfo(data)
    End Function


    ''' <summary>
    ''' Copies the table-side version, time, user, title, version number and comment from
    ''' TblAccessInfo into the header of a second DB instance whose name is derived from DBname.
    ''' That header is read first so its application fields go back to WriteJobInfo with the new
    ''' values. The write result is returned and the read result is discarded.
    ''' </summary>
    Public Function UpdateJobInfoFromSysTbl(ByVal TblAccessInfo As FileFormat.TblAccessxStructure) As Integer

        Dim CenterhozonDBname As String = ""                 '管理DB名
        Dim result As Integer
        Dim Pos As Integer
        ' When DBname contains DBnameNonSub, its last 7 characters are dropped and SubName is
        ' appended; for example, a 20-character name keeps its first 13 characters. A name of 7
        ' characters or fewer fails the Pos > 0 test and leaves CenterhozonDBname empty.
        If (DBname.Contains(DbTables.Jobs.DBnameNonSub)) Then
            'サブがなければ スクロールDB名を作成する
            Pos = DBname.Length - 7       '$空を除く
            If (Pos > 0 And Pos <= DBname.Length) Then
                CenterhozonDBname = Left(DBname, Pos) + DbTables.Jobs.SubName
            End If
        Else
            ' Otherwise the same name is passed to the new DB instance, so the header is read and
            ' written through a second object with its own connection.
            CenterhozonDBname = DBname   '管理DB名
        End If
        ' AutoAccess is turned off so that ReadJobInfo below neither opens nor closes on its own.
        ' The explicit Open and Close here bracket both the read and the write.
        Dim dbData As New DB(CenterhozonDBname, "") With {
            .AutoAccess = False                             '自動接続
        }
        Call dbData.Open()                         '台帳テーブルＤＢオープン
        Dim data As New FileFormat.ACCESSxStructure
        ' The read supplies AppName, AppVersion and the other application fields, so they are
        ' passed back to WriteJobInfo alongside the new table fields.
        result = dbData.ReadJobInfo(data)

        data.TableAppVersion = TblAccessInfo.AppVersion
        data.TableUpdateDateTime = TblAccessInfo.UpdateDateTime
        data.TableUpDateUserName = TblAccessInfo.UpDateUserName
        data.TableTitle = TblAccessInfo.Title
        data.TableVersion = TblAccessInfo.TableVersion
        data.TableComment = TblAccessInfo.Comment

        ' 更新処理
        result = dbData.WriteJobInfo(data)
        '台帳テーブルＤＢクローズ
        Call dbData.Close()
        UpdateJobInfoFromSysTbl = result   '更新処理
    End Function

    ''' <summary>
    ''' Splits a version string into three integers. Major is the text before the first
    ''' AppVersionSplitDot, minor is the text between it and the first AppVersionSplitKta, and
    ''' revision starts at 0-based index Pos2 + 4 and stops one character before the end.
    ''' </summary>
    Private Sub ParseVersion(ByVal strVersion As String, ByRef major As Integer, ByRef minor As Integer, ByRef revision As Integer)

        ' An empty string leaves major, minor and revision untouched, so they keep the values the
        ' caller passed in.
        If (strVersion = "") Then Exit Sub
        'バージョン文字列の長さを取得
        Dim Strlen As Integer = strVersion.Length
        Dim Pos As Integer
        Dim Pos2 As Integer

        'バージョンの解析
        Pos = InStr(strVersion, DbTables.Jobs.AppVersionSplitDot)
        ' InStr is 1-based and returns 0 when the marker is absent. Pos - 1 is then -1, Substring
        ' throws ArgumentOutOfRangeException, and ReadJobInfo catches it as a 10000 failure.
        Dim bfSt As String = strVersion.Substring(0, Pos - 1)   'DotまでのVerは桁を除く
        ' Integer.Parse throws FormatException on non-digit text, which likewise ends ReadJobInfo
        ' with 10000.
        major = Integer.Parse(bfSt) '文字列数値変換

        ' Pos and Pos2 are 1-based while Substring is 0-based, so Substring(Pos, Pos2 - Pos - 1)
        ' starts right after the dot and stops right before the marker. With the dot at 2 and the
        ' marker at 5, that is Substring(2, 2), the 3rd and 4th characters.
        Pos2 = InStr(strVersion, DbTables.Jobs.AppVersionSplitKta)         '一桁目”桁“
        bfSt = strVersion.Substring(Pos, Pos2 - Pos - 1)      'Dot→桁までのVerは桁を除く
        minor = Integer.Parse(bfSt) '文字列数値変換

        'バージョンの解析
        bfSt = strVersion.Substring(Pos2 + 4, Strlen - Pos2 - 5)
        ' The revision length Strlen - Pos2 - 5 always makes the slice end at index Strlen - 2.
        ' With the marker at 5 in a 12-character string, that is Substring(9, 2), the 10th and
        ' 11th characters, and the last character is left out.
        revision = Integer.Parse(bfSt) '文字列数値変換
    End Sub

    ''' <summary>
    ''' 管理情報１レコード書込み
    ''' </summary>
    ''' <param name="data">データ</param>
    ''' <returns>0=正常 0以外=エラー</returns>
    Private Function WriteAppInfo(ByVal data As FileFormat.ACCESSxStructure) As Integer
        ' 関数名         : WriteAppInfo
        ' 機能説明       : 管理情報テーブルの1レコードを更新する
        '
        ' 返り値         : 処理結果
        ' 引数           : data　　データ
        ' 備考           :
        Dim strSQL As String
        Dim result As Integer              '処理結果

        result = False

        ' テーブルの整合
        Call EnsureSchema2()

        ' レコードの更新
        strSQL = DbTables.Jobs.CreateInsertOrReplaceQuery()  'レコード更新SQL文
        ' EnsureSchema2 has already run by this point, and on a negative update count it deleted
        ' the jobs rows. This insert-or-replace therefore writes the full record from data.
        Try
            ' The DbType given to each parameter sets how it is bound: DataVersion and
            ' TableVersion as Int16, the two make-version fields as Int32, and the rest as text.
            _command.Parameters.Add(DbTables.Jobs.ParamAppName, DbType.String).Value = data.AppName
            _command.Parameters.Add(DbTables.Jobs.ParamAppVersion, DbType.String).Value = data.AppVersion
            _command.Parameters.Add(DbTables.Jobs.ParamUpdateDateTime, DbType.String).Value = data.UpdateDateTime.ToString()
            _command.Parameters.Add(DbTables.Jobs.ParamUpDateUserName, DbType.String).Value = data.UpDateUserName
            _command.Parameters.Add(DbTables.Jobs.ParamDataVersion, DbType.Int16).Value = data.DataVersion
            _command.Parameters.Add(DbTables.Jobs.ParamTableAppVersion, DbType.String).Value = data.TableAppVersion
            _command.Parameters.Add(DbTables.Jobs.ParamTableUpdateDateTime, DbType.String).Value = data.TableUpdateDateTime.ToString()
            _command.Parameters.Add(DbTables.Jobs.ParamTableUpDateUserName, DbType.String).Value = data.TableUpDateUserName
            _command.Parameters.Add(DbTables.Jobs.ParamTableVersion, DbType.Int16).Value = data.TableVersion
            _command.Parameters.Add(DbTables.Jobs.ParamTableTitle, DbType.String).Value = data.TableTitle.ToString()
            _command.Parameters.Add(DbTables.Jobs.ParamTableComment, DbType.String).Value = data.TableComment
            _command.Parameters.Add(DbTables.Jobs.ParamPolyMakeVersion, DbType.Int32).Value = data.PolyMakeVersion
            _command.Parameters.Add(DbTables.Jobs.ParamDetailMakeVersion, DbType.Int32).Value = data.DetailMakeVersion

            'レコードの追加
            _command.CommandText = strSQL
            result = _command.ExecuteNonQuery()
            ' A positive affected-row count is success and becomes 0; zero rows affected is
            ' treated as a failure and returns 10000.
            If result > 0 Then
                result = 0
            Else
                _succeeded = False
                result = 10000                  ' 更新されたレコードが1レコードでないのはおかしい
            End If

        Catch ex As SQLiteException
            result = ex.ErrorCode
            _succeeded = False

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
            _succeeded = False

        End Try

        WriteAppInfo = result
    End Function

    ''' <summary>
    ''' メニューのON/OFF情報を書き込む
    ''' </summary>
    ''' <param name="Category">メニューのカテゴリ</param>
    ''' <param name="wdata">メニューのON/OFF情報</param>
    ''' <returns>0=正常 0以外=エラー</returns>
    Public Function WriteMENUONOFF(Category As String, wdata() As FileFormat.MENUONOFFxStructure) As Integer
        ' 関数名         : WriteMENUONOFF
        ' 機能説明       : メニューのON/OFF情報を書き込む
        '
        ' 返り値         : 0=正常 0以外=エラー
        ' 引数           : Category, wdata
        ' 機能詳細       :
        '   Update Version 0.0.1 (2011/01/14)
        ' 備考           :
        Dim result As Integer
        Dim strSQL As String
        result = False                      '処理結果

        ' wdata is 1-based and slot 0 is never written. UBound(wdata) < 1 therefore means there
        ' are no entries, and the method returns 0 without opening the connection or touching the
        ' table.
        If (wdata Is Nothing OrElse UBound(wdata) < 1) Then     'データがない場合は何もしない
            WriteMENUONOFF = result
            Exit Function
        End If

        If AutoAccess = True Then
            Call Open()     'データベースをオープン
        End If
        ' ClearMenuOnOff only runs the create-if-not-exists statement, so the table exists before
        ' the inserts; rows already stored are not removed by it.
        Call ClearMenuOnOff(Category)

        If (wdata Is Nothing OrElse UBound(wdata) < 1) Then     'データがない場合は何もしない
            If AutoAccess = True Then Call Close()          'データベースをクローズ
            WriteMENUONOFF = result
            Exit Function
        End If

        ' 1レコードにデータをセットする
        ' レコードの更新
        strSQL = DbTables.MenuOnoff.CreateInsertOrReplaceQuery()    'レコード更新SQL文
        Try
            ' Each element from index 1 to UBound(wdata) is written as its own row under Category.
            ' Rows written before a failure or exception remain, because no transaction is opened
            ' here.
            For I As Integer = 1 To UBound(wdata)
                ' Parameters.Clear is needed because the same three parameter names are added
                ' again on every pass of this loop.
                _command.Parameters.Clear()
                _command.Parameters.Add(DbTables.MenuOnoff.ParamCategory, DbType.String).Value = Category
                _command.Parameters.Add(DbTables.MenuOnoff.ParamMenuName, DbType.String).Value = wdata(I).MenuName
                _command.Parameters.Add(DbTables.MenuOnoff.ParamEntered, DbType.Int16).Value = wdata(I).Entered
                'レコードの追加
                _command.CommandText = strSQL
                ' The loop stops at the first failed row, so its result is the one returned.
                result = _command.ExecuteNonQuery()
                If result > 0 Then
                    result = 0
                Else
                    _succeeded = False
                    result = 10000                  ' 更新されたレコードが1レコードでないのはおかしい
                End If
                If result <> 0 Then Exit For
            Next


        Catch ex As SQLiteException
            result = ex.ErrorCode
            _succeeded = False

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
            _succeeded = False

        End Try

        If AutoAccess = True Then Call Close()          'データベースをクローズ

        ' The header is refreshed only when every row succeeded. With AutoAccess set, the
        ' connection is already closed here and UpdateJobInfo's read reopens it.
        If result = 0 Then Call UpdateJobInfo()         ' 管理情報の更新
        WriteMENUONOFF = result

    End Function

    ''' <summary>
    ''' メニューのON/OFF情報を読込む
    ''' </summary>
    ''' <param name="Category">メニューのカテゴリ</param>
    ''' <param name="rdata">メニューのON/OFF情報</param>
    ''' <returns>0=正常（該当データなしを含む） 0以外=エラー</returns>

    Public Function ReadMENUONOFF(Category As String, ByRef rdata() As FileFormat.MENUONOFFxStructure, Optional MenuName As String = "") As Integer
        ' 関数名         : ReadMENUONOFF
        ' 機能説明       : メニューのON/OFF情報を読込む
        '
        ' 返り値         : 0=正常（該当データなしを含む） 0以外=エラー
        ' 引数           : Category, rdata, MenuName
        ' 機能詳細       :
        '   Update Version 0.0.1 (2011/01/14)
        ' 備考           :
        Dim result As Integer
        Dim WHERE As String = ""
        Dim strsQL As String                               ' SQL文文字列

        Dim Counter As Integer
        Dim cnt As Integer
        result = False                                      ' 処理結果

        ' rdata always comes back with at least slot 0, which is never filled. Records go into
        ' slots 1 onward, the same layout WriteMENUONOFF loops over.
        ReDim rdata(0)

        If AutoAccess = True Then
            Call Open()     'データベースをオープン
        End If

        ' レコードの取得
        If (Not (Category = "")) Then
            If MenuName = "" Then
                WHERE = DbTables.MenuOnoff.CreateWhereQuery(Category)      ' 該当データの全てを読込む
            Else
                WHERE = DbTables.MenuOnoff.CreateWhereQuery(Category, MenuName)    ' WHERE句中でシングルクウォートを扱う
            End If
            ' The count from GetRecordNumber sizes rdata before any row is read.
            cnt = GetRecordNumber(DbTables.MenuOnoff.Name, WHERE)
            ' No matching rows is not an error: 0 is returned with rdata holding only slot 0.
            If (cnt < 1) Then
                If AutoAccess = True Then Call Close()          'データベースをクローズ
                ReadMENUONOFF = 0
                Exit Function
            End If

            ' ReDim rdata(cnt) gives indices 0 to cnt. For example, cnt = 3 gives four slots, and
            ' slots 1 to 3 receive new structures below.
            ReDim rdata(cnt)     '取得数のメモリを確保
            For I As Integer = 1 To cnt
                rdata(I) = New FileFormat.MENUONOFFxStructure
            Next
            If MenuName = "" Then
                strsQL = DbTables.MenuOnoff.CreateReadQuery(Category)        ' 読込み
            Else
                strsQL = DbTables.MenuOnoff.CreateReadQuery(Category, MenuName)     ' WHERE句中でシングルクウォートを扱う
            End If
        Else
            '全て取得
            cnt = GetRecordNumber(DbTables.MenuOnoff.Name, "")
            If (cnt < 1) Then
                If AutoAccess = True Then Call Close()          'データベースをクローズ
                ReadMENUONOFF = 0
                Exit Function
            End If

            ReDim rdata(cnt)     '取得数のメモリを確保
            For I As Integer = 1 To cnt
                rdata(I) = New FileFormat.MENUONOFFxStructure
            Next
            strsQL = DbTables.MenuOnoff.CreateReadAllQuery()        ' 全読込み
        End If

        Dim dr As SQLiteDataReader = Nothing
        Try
            ' メニュー情報の取得
            _command.CommandText = strsQL
            dr = _command.ExecuteReader()
            ' Counter starts at 1 so the first row lands in rdata(1), and it moves up one slot per
            ' row read.
            Counter = 1                                ' 読込みレコード数
            Do
                dr.Read()                                   '１レコード読み込み   
                If (Not dr.HasRows) Then Exit Do             '全データを読込み終わった

                For I As Integer = 0 To dr.FieldCount - 1
                    ' NULL columns leave the field at the default of the new structure created
                    ' before the read.
                    If dr.IsDBNull(I) Then Continue For                                  '値が設定されていない場合
                    '結果が返ってきた場合
                    Dim strFieldName As String = dr.GetName(I)
                    ' Only the MenuName and Entered columns are copied into the structure; every
                    ' other column is matched by no Case and skipped.
                    Select Case strFieldName
                        Case DbTables.MenuOnoff.MenuName
                            rdata(Counter).MenuName = CStr(dr(DbTables.MenuOnoff.MenuName))
                        Case DbTables.MenuOnoff.Entered
                            rdata(Counter).Entered = CInt(dr(DbTables.MenuOnoff.Entered))
                    End Select
                Next
                Counter = Counter + 1
            Loop
            If Counter < 1 Then result = 10000            ' レコードを読込めなかった場合
            dr.Close()

        Catch ex As SQLiteException
            result = ex.ErrorCode
            _succeeded = False

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
            _succeeded = False

        Finally
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try

        If AutoAccess = True Then Call Close()          'データベースをクローズ

        ReadMENUONOFF = result
    End Function


    ''' <summary>
    ''' テーブル作成
    ''' </summary>
    ''' <param name="Category">メニューのカテゴリ</param>
    ''' <returns>True=正常 False=エラー発生</returns>
    ''' <remarks>メニュー情報を書き込む為のテーブルを作成する</remarks>
    Private Function ClearMenuOnOff(Category As String) As Boolean

        ' 関数名         : ClearMenuOnOff
        ' 機能説明       : メニュー情報保存用テーブルを作成する
        '
        ' 返り値         : True=正常 False=エラー発生
        ' 引数           : Category
        ' 機能詳細       :
        ' 
        '   Update Version 0.0.1 (2011/01/17)
        '
        ' 備考           :
        Dim boolResult As Boolean
        Dim strSQL As String                               ' SQL文文字列

        boolResult = True

        ' Runs only the create-if-not-exists statement, so an existing table and its rows are left
        ' as they are.
        strSQL = DbTables.MenuOnoff.CreateTableIfNotExistQuery()

        Try
            _command.CommandText = strSQL
            _command.ExecuteNonQuery()
        Catch ex As Exception
            ' Any exception becomes False, but WriteMENUONOFF ignores this value and goes on to
            ' write its rows.
            boolResult = False
        End Try

        ClearMenuOnOff = boolResult

    End Function

    ''' <summary>
    ''' １レコード更新
    ''' </summary>
    ''' <param name="wdata"><データ構造渡し>
    ''' <strComments>データ</strComments>
    ''' </param>
    Public Function WriteKEI001(ByVal wdata As FileFormat.KEI001xStructure) As Integer
        ' 関数名         : WriteKEI001
        ' 機能説明       : 工事情報テーブルの1レコードをを更新する
        '
        '   Update Version 0.0.2 (2011/10/16)
        ''## 2013.11.08
        '' Modify Version 0.0.2(2013.11.08)
        '' 引数名をData→wdataに修正する
        '
        ' 返り値         : 処理結果
        ' 引数           : wdata　　データ
        ' 機能詳細       :
        ' 備考           :
        Dim strSQL As String
        Dim result As Integer              '処理結果

        result = False

        ' With AutoAccess set, the connection opened here is closed on both exits below.
        If AutoAccess = True Then
            Call Open()     'データベースをオープン
        End If

        ' テーブルの整合
        Call CreateKei001Table()

        ' １レコードにデータをセットする
        If (wdata Is Nothing) Then
            ' CreateKei001Table has already run at this point, so the table is created even when
            ' wdata is Nothing and 0 is returned.
            If AutoAccess = True Then Call Close()          'データベースをクローズ
            WriteKEI001 = result
            Exit Function
        End If

        ' レコードの更新
        strSQL = DbTables.Kei001.CreateInsertOrReplaceQuery()  'レコード更新SQL文
        Try
            ' The parameter names are the Kei001 column names themselves. Title binds as text, the
            ' integer fields from Type to Kkai as Int16, GL and NearL as Double, and the three Max
            ' ID fields as Int32.
            _command.Parameters.Add(DbTables.Kei001.Title, DbType.String).Value = wdata.Title
            _command.Parameters.Add(DbTables.Kei001.Type, DbType.Int16).Value = wdata.Type
            _command.Parameters.Add(DbTables.Kei001.Xspan, DbType.Int16).Value = wdata.Xspan
            _command.Parameters.Add(DbTables.Kei001.Yspan, DbType.Int16).Value = wdata.Yspan
            _command.Parameters.Add(DbTables.Kei001.Zkai1, DbType.Int16).Value = wdata.Zkai1
            _command.Parameters.Add(DbTables.Kei001.Zkai2, DbType.Int16).Value = wdata.Zkai2
            _command.Parameters.Add(DbTables.Kei001.Zkai3, DbType.Int16).Value = wdata.Zkai3
            _command.Parameters.Add(DbTables.Kei001.Kkai, DbType.Int16).Value = wdata.KKAI
            _command.Parameters.Add(DbTables.Kei001.GL, DbType.Double).Value = wdata.GL
            _command.Parameters.Add(DbTables.Kei001.NearL, DbType.Double).Value = wdata.NearL
            _command.Parameters.Add(DbTables.Kei001.MaxNID, DbType.Int32).Value = wdata.MaxNID
            _command.Parameters.Add(DbTables.Kei001.MaxVID, DbType.Int32).Value = wdata.MaxVID
            _command.Parameters.Add(DbTables.Kei001.MaxHID, DbType.Int32).Value = wdata.MaxHID

            'レコードの追加
            _command.CommandText = strSQL
            result = _command.ExecuteNonQuery()
            ' A positive affected-row count is success and becomes 0; zero rows affected returns
            ' 10000.
            If result > 0 Then
                result = 0
            Else
                _succeeded = False
                result = 10000                  ' 更新されたレコードが1レコードでないのはおかしい
            End If

        Catch ex As SQLiteException
            result = ex.ErrorCode
            _succeeded = False

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
            _succeeded = False

        End Try

        If AutoAccess = True Then Call Close()          'データベースをクローズ

        ' The header refresh and WritePolygonAndDetailArrays run only after a successful write,
        ' once the connection is closed. Their results are not checked, and the KEI001 write
        ' result is what is returned.
        If result = 0 Then
            ' Ver.2.2
            Call UpdateJobInfo()
            '2018/05/19
            Call WritePolygonAndDetailArrays(True)

        End If

        WriteKEI001 = result
    End Function

    ''' <summary>
    ''' 工事情報テーブルの1レコードを読み込む. Returns 0 when it was read or the table is empty
    ''' (rdata then stays a new structure), a SQLite error code or 10000 on failure.
    ''' </summary>
    Public Function ReadKEI001(ByRef rdata As FileFormat.KEI001xStructure) As Integer
        Dim result As Integer = 0
        rdata = New FileFormat.KEI001xStructure
        If AutoAccess = True Then Call Open()
        If Me.GetRecordNumber(DbTables.Kei001.Name, "") < 1 Then
            If AutoAccess = True Then Call Close()
            Return result
        End If
        Try
            _command.CommandText = DbTables.Kei001.CreateReadQuery()
            Using dr As SQLiteDataReader = _command.ExecuteReader()
                ' Only the first row is read; when Read returns False nothing is copied and result
                ' stays 0.
                If dr.Read() Then
                    For i As Integer = 0 To dr.FieldCount - 1
                        ' Values are taken by ordinal with dr(i) after the column name is matched,
                        ' and NULL columns keep the structure's defaults.
                        If dr.IsDBNull(i) Then Continue For
                        Select Case dr.GetName(i)
                            Case DbTables.Kei001.Title : rdata.Title = CStr(dr(i))
                            Case DbTables.Kei001.Type : rdata.Type = CInt(dr(i))
                            Case DbTables.Kei001.Xspan : rdata.Xspan = CInt(dr(i))
                            Case DbTables.Kei001.Yspan : rdata.Yspan = CInt(dr(i))
                            Case DbTables.Kei001.Zkai1 : rdata.Zkai1 = CInt(dr(i))
                            Case DbTables.Kei001.Zkai2 : rdata.Zkai2 = CInt(dr(i))
                            Case DbTables.Kei001.Zkai3 : rdata.Zkai3 = CInt(dr(i))
                            Case DbTables.Kei001.Kkai : rdata.KKAI = CInt(dr(i))
                            Case DbTables.Kei001.GL : rdata.GL = CDbl(dr(i))
                            Case DbTables.Kei001.NearL : rdata.NearL = CDbl(dr(i))
                            Case DbTables.Kei001.MaxNID : rdata.MaxNID = CInt(dr(i))
                            Case DbTables.Kei001.MaxVID : rdata.MaxVID = CInt(dr(i))
                            Case DbTables.Kei001.MaxHID : rdata.MaxHID = CInt(dr(i))
                        End Select
                    Next
                End If
            End Using
        Catch ex As SQLiteException
            ' Unlike ReadJobInfo, a failure here leaves rdata holding whatever fields were copied
            ' before the exception.
            result = ex.ErrorCode
            _succeeded = False
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
            _succeeded = False
        End Try
        If AutoAccess = True Then Call Close()
        Return result
    End Function

    ''' <summary>
    ''' 工事情報テーブルを作成する (CREATE TABLE IF NOT EXISTS, as ClearMenuOnOff). False on failure.
    ''' </summary>
    Private Function CreateKei001Table() As Boolean
        Try
            _command.CommandText = DbTables.Kei001.CreateTableIfNotExistQuery()
            ' The affected-row count is discarded, so only an exception signals failure;
            ' WriteKEI001 ignores the Boolean returned.
            _command.ExecuteNonQuery()
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

End Class
