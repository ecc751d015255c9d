' Creates, upgrades, reads and writes drawing-frame tables in a SQLite database through the shared
' _command object of the partial DB class. ApplyMigration picks a list of table names by project
' kind and mode, builds one statement per table from ColumnNames fragments, probes the first table
' for a version column, then runs each statement and, for older data, updates fields in matching
' tables. LoadStructure and SaveStructure address one table, named by one of two prefixes plus a
' caller-given suffix, and move a single row keyed by the base number into or out of an
' EstDrawBasexStructure. All three overwrite _command's CommandText, and only SaveStructure clears
' its Parameters first. Failures are reported as return values, not exceptions: True/False for the
' migration, and for the others an SQLite error code, or 10000 when no SQLite code exists.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports SCLib4
Imports Queries

Partial Public Class DB

    'コメント:2014.03.17 触らない


    'コマンドオブジェクト

    'コメント:2014.03.17 触らない

    'エラーメッセージ

    Private Function ApplyMigration(ByVal bNewMode As Boolean, ByVal ProjectKind As String) As Boolean
        '図面枠テーブル作成        2013.09.20追加
        '引数 : in  bNewMode As Boolean      ,新規作成対象　True:構造深度有(新図)/False:構造深度無(旧図)
        '引数 : in  ProjectKind As String    ,目的  "SBIMSimen":図面モジュール用 "GarroLor":管理モジュール用
        '戻り値:  True、False
        Dim rtn As Boolean = True
        ' Sql is used only for the version probe; the per-table statements are kept in
        ' sqlCommands.
        Dim Sql As String
        ' ColName and sqlCommands are used 1-based: slot 0 is allocated by ReDim but never filled
        ' or read, so entries run from 1 to MaxCol.
        Dim ColName() As String    '列名称
        Dim MaxCol As Integer
        Dim sqlCommands() As String
        Dim CntSql As Integer


        '列名称設定
        If (ProjectKind = ColumnNames.ΐϊ) Then
            ' Four table names for this project kind, so ColName(1) to ColName(4) are filled and
            ' the loops below run over four tables.
            MaxCol = 4
            ReDim ColName(MaxCol)
            '新規作成
            CntSql = 0
            ' bNewMode only changes which names go into ColName; the statements built from them
            ' are the same for both modes.
            If (bNewMode = True) Then
                '新図面枠
                CntSql = CntSql + 1 : ColName(CntSql) = ColumnNames.ΐϋ  'ZUMEN_BASE_KIND    図面枠種別
                CntSql = CntSql + 1 : ColName(CntSql) = ColumnNames.ΐό  'ZUMEN_BASE_TITLE_L1 図面枠タイトル左1
                CntSql = CntSql + 1 : ColName(CntSql) = ColumnNames.ΐύ  'ZUMEN_BASE_TITLE_L2 図面枠タイトル左2
                CntSql = CntSql + 1 : ColName(CntSql) = ColumnNames.ΐώ  'ZUMEN_BASE_TITLE_L3 図面枠タイトル左3
            Else
                '旧図面枠
                CntSql = CntSql + 1 : ColName(CntSql) = ColumnNames.ΔΓ  '基礎枠定義図面名称(CMTITLE)
                CntSql = CntSql + 1 : ColName(CntSql) = ColumnNames.ΔΔ  'タイトル1
                CntSql = CntSql + 1 : ColName(CntSql) = ColumnNames.ΔΕ  'タイトル2
                CntSql = CntSql + 1 : ColName(CntSql) = ColumnNames.ΔΖ  'タイトル3
            End If
        Else
            ' Any other ProjectKind value falls here and gets three table names, so the later
            ' loops cover tables 1 to 3.
            MaxCol = 3
            ReDim ColName(MaxCol)
            '新規作成
            CntSql = 0
            If (bNewMode = True) Then
                '新図面枠
                CntSql = CntSql + 1 : ColName(CntSql) = ColumnNames.ΐЁ  'ZUMEN_BASE_KIND    図面枠種別
                CntSql = CntSql + 1 : ColName(CntSql) = ColumnNames.ΐЂ  'ZUMEN_BASE_TITLE_L1 図面枠タイトル左1
                CntSql = CntSql + 1 : ColName(CntSql) = ColumnNames.ΐЃ  'ZUMEN_BASE_TITLE_L2 図面枠タイトル左2
            Else
                '旧図面枠
                CntSql = CntSql + 1 : ColName(CntSql) = ColumnNames.hxn  '基礎枠定義図面名称(CMTITLE)
                CntSql = CntSql + 1 : ColName(CntSql) = ColumnNames.ΔΗ  'タイトル1
                CntSql = CntSql + 1 : ColName(CntSql) = ColumnNames.ΔΘ  'タイトル2
            End If
        End If
        ' Same size as ColName, so sqlCommands(i) is always the statement for table ColName(i).
        ReDim sqlCommands(MaxCol)

        ' CntSql is reset and now indexes statements; table 1 is handled alone because it gets a
        ' shorter fragment list than the rest.
        CntSql = 0
        '新図面枠テーブル作成
        CntSql = CntSql + 1
        ' The table name sits between the gme() and gmf() fragments, followed by four column
        ' fragments that differ from those used for the other tables.
        sqlCommands(CntSql) = ColumnNames.gme() & ColName(CntSql) & ColumnNames.gmf()                     '項目名称
        sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.Γө  'INTEGER    図郭番号 1 2 3
        sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.hct  'INTEGER    図面枠頂点基点座標 X (mm)
        sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.ΔΙ  'TEXT       図面枠頂点基点座標 Y (mm)
        sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.ΔΚ  'REAL       角度
        '新図面枠
        For CntSql = 2 To MaxCol
            sqlCommands(CntSql) = ColumnNames.gme() & ColName(CntSql) & ColumnNames.gmf()                 '項目名称
            sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.Γө  'INTEGER    図郭番号 1 2 3
            sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.ΔΛ  'INTEGER    図面枠頂点基点座標 X (mm)
            sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.Γή  'TEXT       図面枠頂点基点座標 Y (mm)
            sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.Γί  'REAL       角度
            sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.Γΰ  'INTEGER    スケール
            sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.ΔΜ  'TEXT       基準線から図面枠領域後端までの長さ(mm)
            sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.ΔΞ  'TEXT       基準線から図面枠領域左端までの長さ(mm)
            sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.ΔΟ  'TEXT       基準線から図面枠領域中心までの長さ(mm)
            sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.ΔΠ  'TEXT       基準線から図面枠領域右端までの長さ(mm)
            sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.Αҝ  '図枠回転方向 0:基準線に対し直角(90)方向に回転 1:基準線を回転無し  'Ver201.16.85 2022.05.13 Chg
            sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.ΔΡ   'INTEGER    空白
            sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.ΑЮ  'TEXT       図枠(パース位置 左, mm)
            sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.Αн  'TEXT       図枠図面名称編集区間(パース位置 左, mm)
            sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.Αо  'TEXT       図枠張度線(パース位置 左, mm)
            sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.Αп  'INTEGER    空白
            sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.Αр  'TEXT       図枠(パース位置 中央, mm)
            sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.Αс  'TEXT       図枠図面名称編集区間(パース位置 中央, mm)
            sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.Αт  'TEXT       図枠張度線(パース位置 中央, mm)
            sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.Αу  'INTEGER    空白
            sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.Αф  'TEXT       図枠(パース位置 右, mm)
            sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.Αч  'TEXT       図枠図面名称編集区間(パース位置 右, mm)
            sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.Αц  'TEXT       図枠張度線(パース位置 右, mm)
            sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.kbj  'INTEGER    データ存在チェック
            sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.Αш  'INTEGER    空白
            sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.Αщ  'INTEGER    空白
            sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.Αъ  'INTEGER    空白
            sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.Αы  'INTEGER    空白
            sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.Αь  'INTEGER    空白
            sqlCommands(CntSql) = sqlCommands(CntSql) & ColumnNames.ΔΣ  'TEXT       現在の尺度
        Next

        'テーブル有無のチェック
        Dim ColumnVersion As Integer = 1  'Table構成 0=旧図面枠 1=新図面枠
        Dim ExistTable As Boolean = False
        Dim cRead As SQLiteDataReader = Nothing
        Try
            ' The probe reads from ColName(1) only, so the version found there decides for all
            ' tables.
            Sql = ColumnNames.fsf & ColName(1)
            Sql = Sql & ColumnNames.ΈΘ
            _command.CommandText = Sql
            cRead = _command.ExecuteReader()

            Dim pOrdinal As Integer
            Dim ColumnName As String

            ' Set to 0 before scanning, so a row that lacks the version column, or holds null in
            ' it, leaves the version at 0.
            ColumnVersion = 0
            '列あり
            cRead.Read()
            If cRead.HasRows = True Then
                ' Columns are matched by name, so their order in the table does not matter; null
                ' values are skipped.
                For pOrdinal = 0 To cRead.FieldCount - 1
                    If cRead.IsDBNull(pOrdinal) = False Then
                        ColumnName = cRead.GetName(pOrdinal)
                        If (ColumnName = ColumnNames.ΐл) Then
                            '列有り
                            ColumnVersion = cRead.Item(ColumnNames.ΐл)
                            Exit For
                        End If
                    End If
                Next
                ' Set only when the probe returned rows, so an empty table counts as absent in the
                ' check below.
                ExistTable = True
            End If
            cRead.Close()

        Catch ex As Exception
            ' A failed probe, for example a missing table, sets 0 here but is turned back into 1
            ' below because ExistTable stays False.
            ColumnVersion = 0
            If cRead IsNot Nothing Then cRead.Close()

        End Try
        ' Trace: table missing or empty gives 1 and no updates; row found without the version
        ' column gives 0 and the updates run; row with version 1 gives 1.
        If (ExistTable = False) Then
            ColumnVersion = 1
        End If

        '現状のテーブルタイプが異なる場合、削除してから、再定義する
        Try

            '現在のテーブルを削除します。
            For CntSql = 1 To MaxCol
                ' Runs the statement built for table CntSql; DeleteFrom gets the table name only
                ' when the call reports a negative count.
                _command.CommandText = sqlCommands(CntSql)
                If (_command.ExecuteNonQuery() < 0) Then
                    'テーブル削除
                    DeleteFrom(ColName(CntSql))
                End If
                ' Applied per table inside the same loop, right after that table's statement has
                ' run.
                If (ColumnVersion < 1) Then
                    ' InStr matches substrings, so any table whose name contains either fragment
                    ' is updated, not only an exact match.
                    If (InStr(ColName(CntSql), ColumnNames.ΔΓ) > 0) OrElse (InStr(ColName(CntSql), ColumnNames.hxn) > 0) Then
                        'Version アップ 1.00.00 -> 1.01.00
                        UpdateFieldWhere(ColName(CntSql), ColumnNames.ΐл, ColumnNames.ΔΤ)
                    End If
                    ' A second field update, made only for tables whose names contain ΔΥ or ΔΦ.
                    If (InStr(ColName(CntSql), ColumnNames.ΔΥ) > 0) OrElse (InStr(ColName(CntSql), ColumnNames.ΔΦ) > 0) Then
                        'Version アップ 1.00.00 -> 1.01.00
                        UpdateFieldWhere(ColName(CntSql), ColumnNames.ΒΔ, ColumnNames.ΌΪ)
                    End If
                End If
            Next

        Catch ex As Exception
            ' An exception stops the loop, so later tables are not processed; statements already
            ' run are not undone here.
            rtn = False
        End Try

        Return rtn

    End Function
    ''' <summary>
    ''' Fills EstDrawBase from the single row whose base number is iBaseNo; returns 0 on success, an
    ''' SQLite error code, or 10000 when no row is found or a non-SQLite error occurs.
    ''' </summary>
    Private Function LoadStructure(ByVal iBaseNo As Integer, ByRef EstDrawBase As FileFormat.EstDrawBasexStructure, ByVal tableSuffix As String, ByVal useFirstPrefix As Boolean) As Integer
        '図面枠テーブル取得    2013.09.04追加

        '引数     in     iBaseNo As Integer,   図郭番号 1 2 3
        '戻り値   out    Integer               EstDrawBase構造体
        '戻り値   int   0:正常 Else:sqlite Error code

        Dim rtnCode As Integer = 0
        Dim Sql As String
        Dim ExistFlg As Boolean = False
        Dim cs_reader As SQLiteDataReader = Nothing
        Dim ColName As String 'OrdinalName

        ' Replaces the caller's structure but keeps its ZumenBaseKind, so the caller must pass an
        ' existing instance; this line runs before the Try, so Nothing here would raise to the
        ' caller.
        EstDrawBase = New FileFormat.EstDrawBasexStructure(EstDrawBase.ZumenBaseKind)

        Dim sDb As String
        ' Same prefix choice as in SaveStructure, so equal tableSuffix and useFirstPrefix
        ' arguments address the same table.
        If (useFirstPrefix) Then
            sDb = ColumnNames.Δµ & tableSuffix
        Else
            sDb = ColumnNames.hxr & tableSuffix
        End If

        ' iBaseNo is appended as text after the fse fragment; e.g. 2 gives the fse text followed
        ' by "2".
        Dim sColum As String = ColumnNames.fse & iBaseNo
        Sql = ColumnNames.fsf & sDb & sColum


        Try
            _command.CommandText = Sql
            cs_reader = _command.ExecuteReader

            '図面枠情報の取得
            cs_reader.Read()
            If (cs_reader.HasRows = True) Then
                For pOrdinal As Integer = 0 To cs_reader.FieldCount - 1
                    ' Null columns are skipped, so those fields keep the values the constructor
                    ' gave them.
                    If (cs_reader.IsDBNull(pOrdinal) = False) Then
                        ColName = cs_reader.GetName(pOrdinal)
                        ' Columns whose names match no Case are ignored, so extra table columns
                        ' cause no error.
                        Select Case ColName
                            Case ColumnNames.Γа
                                EstDrawBase.Title1 = CStr(cs_reader.Item(ColumnNames.Γа))    '図面枠定義図面名称(JIMU_BASE_NAME)
                            Case ColumnNames.Γб
                                EstDrawBase.Title2 = CStr(cs_reader.Item(ColumnNames.Γб))    '図面枠定義図面名称(KOJI_NAME)
                            Case ColumnNames.Γв
                                EstDrawBase.Title3 = CStr(cs_reader.Item(ColumnNames.Γв))    '図面枠定義図面名称(SHIYO_NAME)
                            Case ColumnNames.ΔΏ
                                EstDrawBase.Title4 = CStr(cs_reader.Item(ColumnNames.ΔΏ))    'タイトル１
                            Case ColumnNames.Δΐ
                                EstDrawBase.Title5 = CStr(cs_reader.Item(ColumnNames.Δΐ))    'タイトル２
                            Case ColumnNames.ΔΑ
                                EstDrawBase.Title6 = CStr(cs_reader.Item(ColumnNames.ΔΑ))    'タイトル３
                            Case ColumnNames.ΔΒ
                                EstDrawBase.Title7 = CStr(cs_reader.Item(ColumnNames.ΔΒ))    'タイトル４
                            Case ColumnNames.Βұ
                                ' CDbl and CInt throw on values that cannot convert; that reaches
                                ' the general Catch and returns 10000, and fields set before it
                                ' stay in EstDrawBase.
                                EstDrawBase.Scale = CDbl(cs_reader.Item(ColumnNames.Βұ))     '尺度
                            Case ColumnNames.ΒΔ
                                EstDrawBase.BoxROnOff = CInt(cs_reader.Item(ColumnNames.ΒΔ))    '図枠丸め   丸め基準に満たない差全てを調整する 0=なし:0 有り:1
                            Case ColumnNames.hwz
                                ' CInt rounds to the nearest integer with ties to even, so a
                                ' stored 12.5 comes back as 12, although SaveStructure binds this
                                ' value as Double.
                                EstDrawBase.TitleHeight = CInt(cs_reader.Item(ColumnNames.hwz))     '枠タイトルの高さ
                            Case ColumnNames.ΓΗ
                                EstDrawBase.AutoCalcAki = CInt(cs_reader.Item(ColumnNames.ΓΗ))
                            Case ColumnNames.ΓΘ
                                EstDrawBase.AkiL = CDbl(cs_reader.Item(ColumnNames.ΓΘ))
                            Case ColumnNames.ΓΙ
                                EstDrawBase.AkiD = CDbl(cs_reader.Item(ColumnNames.ΓΙ))
                            Case ColumnNames.ΓΚ
                                EstDrawBase.AkiR = CDbl(cs_reader.Item(ColumnNames.ΓΚ))
                            Case ColumnNames.ΓΛ
                                EstDrawBase.AkiU = CDbl(cs_reader.Item(ColumnNames.ΓΛ))
                            Case ColumnNames.ΓΜ
                                EstDrawBase.SpaceOnOffL = CInt(cs_reader.Item(ColumnNames.ΓΜ))
                            Case ColumnNames.ΓΞ
                                EstDrawBase.TnameAreaL = CDbl(cs_reader.Item(ColumnNames.ΓΞ))
                            Case ColumnNames.ΓΟ
                                EstDrawBase.SunpoAreaL = CDbl(cs_reader.Item(ColumnNames.ΓΟ))
                            Case ColumnNames.ΓΠ
                                EstDrawBase.SpaceOnOffD = CInt(cs_reader.Item(ColumnNames.ΓΠ))
                            Case ColumnNames.ΓΡ
                                EstDrawBase.TnameAreaD = CDbl(cs_reader.Item(ColumnNames.ΓΡ))
                            Case ColumnNames.ΓΣ
                                EstDrawBase.SunpoAreaD = CDbl(cs_reader.Item(ColumnNames.ΓΣ))
                            Case ColumnNames.ΓΤ
                                EstDrawBase.SpaceOnOffR = CInt(cs_reader.Item(ColumnNames.ΓΤ))
                            Case ColumnNames.ΓΥ
                                EstDrawBase.TnameAreaR = CDbl(cs_reader.Item(ColumnNames.ΓΥ))
                            Case ColumnNames.ΓΦ
                                EstDrawBase.SunpoAreaR = CDbl(cs_reader.Item(ColumnNames.ΓΦ))
                            Case ColumnNames.ΓΧ
                                EstDrawBase.SpaceOnOffU = CInt(cs_reader.Item(ColumnNames.ΓΧ))
                            Case ColumnNames.ΓΨ
                                EstDrawBase.TnameAreaU = CDbl(cs_reader.Item(ColumnNames.ΓΨ))
                            Case ColumnNames.ΓΩ
                                EstDrawBase.SunpoAreaU = CDbl(cs_reader.Item(ColumnNames.ΓΩ))

                        End Select
                    End If
                Next
                ExistFlg = True
            End If
            cs_reader.Close()
            ' An empty result is not an exception, so it is turned into the 10000 code here.
            If (ExistFlg = False) Then
                rtnCode = 10000    'error コード未設定
            End If

        Catch ex As SQLiteException
            ' SQLite failures return the library's error code and leave _lastErrorMessage
            ' unchanged; only other exceptions record their message.
            rtnCode = ex.ErrorCode

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            rtnCode = 10000    'error コード未設定

        Finally
            ' Also runs on the exception paths, so the reader is closed whether or not reading
            ' succeeded.
            If cs_reader IsNot Nothing Then cs_reader.Close()
        End Try

        Return rtnCode
    End Function
    ''' <summary>
    ''' Writes every field of EstDrawBase plus iBaseNo as one parameterized statement into the
    ''' chosen table; returns 0 on success, an SQLite error code, or 10000 for other failures.
    ''' </summary>
    Private Function SaveStructure(ByVal iBaseNo As Integer, ByVal EstDrawBase As FileFormat.EstDrawBasexStructure, ByVal tableSuffix As String, ByVal useFirstPrefix As Boolean) As Integer

        '図面枠テーブル追加    2013.09.03追加

        '引数     in     ByVal iBaseNo As Integer                         '図郭番号 1 2 3
        '引数     in     ByVal EstDrawBase As EstDrawBaseStructure        'EstDrawBase構造体
        '戻り値   int   0:正常 Else:sqlite Error code

        Dim rtnCode As Integer = 0
        Dim Sql As String
        Dim sDb As String
        If (useFirstPrefix) Then
            sDb = ColumnNames.Δµ & tableSuffix
        Else
            sDb = ColumnNames.hxr & tableSuffix
        End If

        ' A Nothing structure returns 0 without touching the database, so callers cannot tell it
        ' apart from a successful write.
        If (EstDrawBase Is Nothing) Then
            Return rtnCode
        End If

        ' Statement text is the cta fragment, the table name, the ctb fragment, then one fragment
        ' per column; the parameter names bound below have to match the names used in these
        ' fragments.
        Sql = ColumnNames.cta & sDb & ColumnNames.ctb
        Sql = Sql & ColumnNames.Γц
        Sql = Sql & ColumnNames.Γό
        Sql = Sql & ColumnNames.Γύ
        Sql = Sql & ColumnNames.Γώ
        Sql = Sql & ColumnNames.ΓЁ
        Sql = Sql & ColumnNames.hxs
        Sql = Sql & ColumnNames.hxt
        Sql = Sql & ColumnNames.hxu
        '枠丸め
        Sql = Sql & ColumnNames.Δº
        Sql = Sql & ColumnNames.ΑЁ
        Sql = Sql & ColumnNames.Βω
        Sql = Sql & ColumnNames.ΒΛ
        Sql = Sql & ColumnNames.Βά
        Sql = Sql & ColumnNames.Βέ
        Sql = Sql & ColumnNames.Βή
        Sql = Sql & ColumnNames.Βί
        Sql = Sql & ColumnNames.Βΰ
        Sql = Sql & ColumnNames.Βα
        Sql = Sql & ColumnNames.Ββ
        Sql = Sql & ColumnNames.Βγ
        Sql = Sql & ColumnNames.Βδ
        Sql = Sql & ColumnNames.Βε
        Sql = Sql & ColumnNames.Βζ
        Sql = Sql & ColumnNames.Βη
        Sql = Sql & ColumnNames.Βθ
        Sql = Sql & ColumnNames.Βι
        Sql = Sql & ColumnNames.Βκ
        Sql = Sql & ColumnNames.Βλ

        'データ存在チェック 空白列
        Sql = Sql & ColumnNames.hxv
        '図面作成尺度２から取得　Ver2.1  Chg   Start    2019.04.02
        Sql = Sql & ColumnNames.cti
        '図面作成尺度２から取得　Ver2.1  Chg    End    2019.04.02
        '2013.11.07追加
        Sql = Sql & ColumnNames.Γј
        Sql = Sql & ColumnNames.ΓЏ
        Sql = Sql & ColumnNames.ΓА
        Sql = Sql & ColumnNames.ΓБ
        Sql = Sql & ColumnNames.ΓВ
        Sql = Sql & ColumnNames.hxw
        Sql = Sql & ColumnNames.hxx
        Sql = Sql & ColumnNames.hxy
        Sql = Sql & ColumnNames.hxz

        ' The fragments from here to ΔΈ complete the statement text; it is assigned to CommandText
        ' only after all parameters are bound.
        Sql = Sql & ColumnNames.ΑІ
        Sql = Sql & ColumnNames.Βа
        Sql = Sql & ColumnNames.ΒЃ
        Sql = Sql & ColumnNames.ΒГ
        Sql = Sql & ColumnNames.ΒД
        Sql = Sql & ColumnNames.ΒЕ
        Sql = Sql & ColumnNames.ΒЖ
        Sql = Sql & ColumnNames.ΒЗ
        Sql = Sql & ColumnNames.ΒИ
        Sql = Sql & ColumnNames.ΒЙ
        Sql = Sql & ColumnNames.ΒК
        Sql = Sql & ColumnNames.ΒЛ
        Sql = Sql & ColumnNames.ΒМ
        Sql = Sql & ColumnNames.ΒН
        Sql = Sql & ColumnNames.ΒО
        Sql = Sql & ColumnNames.ΒП
        Sql = Sql & ColumnNames.ΒР
        Sql = Sql & ColumnNames.ΒС
        Sql = Sql & ColumnNames.ΒТ
        Sql = Sql & ColumnNames.ΔΈ

        Try
            ' _command is shared by every method of the class, so parameters left from an earlier
            ' call are removed before binding.
            _command.Parameters.Clear()
            '図面枠頂点基点座標
            _command.Parameters.Add(ColumnNames.ctp, DbType.Int16).Value = iBaseNo
            _command.Parameters.Add(ColumnNames.ΓП, DbType.String).Value = EstDrawBase.ZumenBaseKind
            _command.Parameters.Add(ColumnNames.ΓР, DbType.String).Value = EstDrawBase.Title1
            _command.Parameters.Add(ColumnNames.ΓС, DbType.String).Value = EstDrawBase.Title2
            _command.Parameters.Add(ColumnNames.ΓТ, DbType.String).Value = EstDrawBase.Title3
            _command.Parameters.Add(ColumnNames.ΔΉ, DbType.String).Value = EstDrawBase.Title4
            _command.Parameters.Add(ColumnNames.ΔΊ, DbType.String).Value = EstDrawBase.Title5
            _command.Parameters.Add(ColumnNames.ΔΌ, DbType.String).Value = EstDrawBase.Title6
            _command.Parameters.Add(ColumnNames.ΔΎ, DbType.String).Value = EstDrawBase.Title7
            _command.Parameters.Add(ColumnNames.ΑΡ, DbType.Double).Value = EstDrawBase.Scale
            'Ver201.16.85 2022.05.13 Add Start
            _command.Parameters.Add(ColumnNames.ΒҚ, DbType.Int16).Value = EstDrawBase.BoxROnOff
            'Ver201.16.85 2022.05.13 Add End
            _command.Parameters.Add(ColumnNames.Βи, DbType.Double).Value = EstDrawBase.TitleHeight
            _command.Parameters.Add(ColumnNames.kbl, DbType.Int16).Value = EstDrawBase.AutoCalcAki
            _command.Parameters.Add(ColumnNames.Βш, DbType.Double).Value = EstDrawBase.AkiL
            _command.Parameters.Add(ColumnNames.Βщ, DbType.Double).Value = EstDrawBase.AkiD
            _command.Parameters.Add(ColumnNames.Βъ, DbType.Double).Value = EstDrawBase.AkiR
            _command.Parameters.Add(ColumnNames.Βы, DbType.Double).Value = EstDrawBase.AkiU

            '2013.11.07追加
            _command.Parameters.Add(ColumnNames.Βь, DbType.Int16).Value = EstDrawBase.SpaceOnOffL
            _command.Parameters.Add(ColumnNames.Βэ, DbType.Double).Value = EstDrawBase.TnameAreaL
            _command.Parameters.Add(ColumnNames.Βю, DbType.Double).Value = EstDrawBase.SunpoAreaL
            _command.Parameters.Add(ColumnNames.Βя, DbType.Int16).Value = EstDrawBase.SpaceOnOffD
            _command.Parameters.Add(ColumnNames.Βё, DbType.Double).Value = EstDrawBase.TnameAreaD
            _command.Parameters.Add(ColumnNames.Βђ, DbType.Double).Value = EstDrawBase.SunpoAreaD
            _command.Parameters.Add(ColumnNames.Βѓ, DbType.Int16).Value = EstDrawBase.SpaceOnOffR
            _command.Parameters.Add(ColumnNames.Βє, DbType.Double).Value = EstDrawBase.TnameAreaR
            _command.Parameters.Add(ColumnNames.Βѕ, DbType.Double).Value = EstDrawBase.SunpoAreaR
            _command.Parameters.Add(ColumnNames.Βі, DbType.Int16).Value = EstDrawBase.SpaceOnOffU
            _command.Parameters.Add(ColumnNames.Βї, DbType.Double).Value = EstDrawBase.TnameAreaU
            _command.Parameters.Add(ColumnNames.Βј, DbType.Double).Value = EstDrawBase.SunpoAreaU
            '2013.11.07追加 End

            _command.CommandText = Sql
            ' ExecuteNonQuery returns the number of affected rows.
            rtnCode = _command.ExecuteNonQuery()
            ' Any positive row count becomes 0 to match the 0-means-success rule; a count of 0 or
            ' a negative value is returned unchanged.
            If (rtnCode > 0) Then rtnCode = 0

        Catch ex As SQLiteException
            ' As in LoadStructure, SQLite failures return the library's error code without setting
            ' _lastErrorMessage.
            rtnCode = ex.ErrorCode

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ' Non-SQLite failures, such as a value that cannot be converted for its parameter,
            ' return 10000 and keep the message for the caller.
            rtnCode = 10000    'error コード未設定
        End Try

        Return rtnCode
    End Function

End Class
