' Reads one row of font settings from a SQLite table into a font structure supplied by the caller,
' and reports the outcome as an integer code. LoadScadFontData picks one of two table names from
' an optional flag and builds a SELECT from text pieces supplied by Queries.SqlQueryText. It runs
' the query on the class's shared _command. It then copies each non-null column of the first row
' into the structure field whose column-name function matches that column's name. The reader is
' closed on both the normal and the exception path. The codes are 0 when a row was found, 10000
' when no row came back or a non-SQLite error occurred, and the SQLite exception's ErrorCode
' otherwise.
Imports System.Data.SQLite

Partial Public Class DB

#Region "作業用データテーブル取得"

    ''' <summary>
    ''' フォント情報テーブルから指定IDの値を取得する
    ''' </summary>
    ''' <param name="prmID">取得対象のID</param>
    ''' <param name="oScadDwMFont">フォント情報を格納する構造体</param>
    ''' <returns>
    ''' 処理結果を返す（0=正常、0以外エラー:10000=取得0件）
    ''' </returns>
    Private Function LoadScadFontData(ByVal prmID As Integer, ByRef oScadDwMFont As FileFormat.ScadDwMfontxStructure, Optional prmOriShitu As Boolean = False) As Integer
        ' Stays 0 only when a row is found and no exception is raised; every other path overwrites
        ' it before the single Return at the end.
        Dim intRet As Integer = 0
        'テーブル名
        Dim strWorkTableName As String = ""
        ' Holds the ID condition text followed by the numeric ID; it is assigned before any use,
        ' so its empty starting value is never read.
        Dim strID As String = ""
        Dim strSQLSELECT As String = ""
        ' Starts as Nothing so the Finally block can tell whether ExecuteReader ever returned a
        ' reader; if ExecuteReader itself throws, there is nothing to close.
        Dim R As SQLiteDataReader = Nothing
        ' Set only after every column of a returned row has been processed; still False after the
        ' read means no row came back, which becomes code 10000.
        Dim blnFoundFlag As Boolean = False

        ' An explicit False or an omitted argument selects the ordinary font table; only True
        ' switches to the other table. Both tables go through the same name-based mapping below,
        ' so a column in either table is filled only if its name matches one of the SqlQueryText
        ' column functions.
        If prmOriShitu = True Then
            '外執用フォント情報テーブル
            strWorkTableName = Queries.SqlQueryText.FontTableNameOriShitu()
        Else
            'フォント情報テーブル
            strWorkTableName = Queries.SqlQueryText.FontTableName()
        End If
        ' prmID is an Integer, so the & operator appends its decimal text after the condition
        ' text, for example 42 appends the characters 42 and -3 appends -3; only digits and an
        ' optional leading minus sign can enter the statement here.
        strID = Queries.SqlQueryText.TblIdCondition() & prmID
        ' The statement is the select prefix, then the table name, then the ID condition, joined
        ' with no separators added here, so any spacing the SQL needs must already be inside the
        ' pieces returned by SqlQueryText.
        strSQLSELECT = Queries.SqlQueryText.SelectAllFrom() & strWorkTableName & strID

        ' Everything that touches the database sits inside this Try, and the final Catch takes any
        ' Exception, so failures come back to the caller as return codes instead of propagating.
        Try
            'SQL文設定
            _command.CommandText = strSQLSELECT
            ' _command is a class-level field rather than a local, so this method reuses that
            ' command object and overwrites whatever CommandText it held before.
            R = _command.ExecuteReader()
            ' The result of Read is ignored; this single call moves the reader onto the first row
            ' when one exists, and any further rows with the same ID are never examined. On an
            ' empty result Read returns False, and the HasRows test below skips all field access.
            R.Read()

            ' HasRows reports whether the query produced any row, independently of the Read above,
            ' so this test alone decides between filling the structure and returning 10000.
            If R.HasRows Then
                ' oScadDwMFont is passed ByRef, so assignments through this With block change the
                ' caller's structure directly; fields whose columns are absent, null or unmatched
                ' keep whatever values the caller set before the call.
                With oScadDwMFont
                    ' Columns are walked by position from 0 to FieldCount - 1, so the mapping does
                    ' not depend on column order in the table; a result with 81 columns, for
                    ' example, runs the loop with indices 0 through 80.
                    For intColumnCnt As Integer = 0 To R.FieldCount - 1
                        ' Null columns are skipped entirely, so a NULL in the database leaves the
                        ' matching structure field unchanged instead of attempting to convert
                        ' DBNull into the field's type.
                        If R.IsDBNull(intColumnCnt) = False Then
                            'フォント情報格納テーブルの場合
                            Select Case R.GetName(intColumnCnt)
                                ' The Select Case compares the column name against 81 Case labels:
                                ' one table ID plus eight columns for each of ten font sections. A
                                ' name matching none of them falls through and is ignored. Each
                                ' branch reads R with the same function used in its Case label,
                                ' re-reading by name rather than by the loop index. For distinct
                                ' column names this yields the same value, and only TableId is
                                ' converted explicitly with CInt.
                                Case Queries.SqlQueryText.ColTblId()
                                    'テーブルID
                                    .TableId = CInt(R(Queries.SqlQueryText.ColTblId()))
                                ' Title fills two sub-structures, Kanji and AN, each with
                                ' FontName, Style, UnderLine and Strikethrough. These branches
                                ' assign the reader's Object directly and rely on Visual Basic's
                                ' implicit conversion to each field's type, so a value that cannot
                                ' convert throws and ends up in the general Catch.
                                Case Queries.SqlQueryText.ColTitleKanjiFontName()
                                    'Title 漢字フォント名
                                    .Title.Kanji.FontName = R(Queries.SqlQueryText.ColTitleKanjiFontName())
                                Case Queries.SqlQueryText.ColTitleKanjiStyle()
                                    'Title 漢字スタイル
                                    .Title.Kanji.Style = R(Queries.SqlQueryText.ColTitleKanjiStyle())
                                Case Queries.SqlQueryText.ColTitleKanjiUnderLine()
                                    'Title 漢字アンダーライン
                                    .Title.Kanji.UnderLine = R(Queries.SqlQueryText.ColTitleKanjiUnderLine())
                                Case Queries.SqlQueryText.ColTitleKanjiStrikethrough()
                                    'Title 漢字取り消し線
                                    .Title.Kanji.Strikethrough = R(Queries.SqlQueryText.ColTitleKanjiStrikethrough())
                                Case Queries.SqlQueryText.ColTitleANFontName()
                                    'Title 数字英字フォント名
                                    .Title.AN.FontName = R(Queries.SqlQueryText.ColTitleANFontName())
                                Case Queries.SqlQueryText.ColTitleANStyle()
                                    'Title 数字英字スタイル
                                    .Title.AN.Style = R(Queries.SqlQueryText.ColTitleANStyle())
                                Case Queries.SqlQueryText.ColTitleANUnderLine()
                                    'Title 数字英字アンダーライン
                                    .Title.AN.UnderLine = R(Queries.SqlQueryText.ColTitleANUnderLine())
                                Case Queries.SqlQueryText.ColTitleANStrikethrough()
                                    'Title 数字英字取り消し線
                                    .Title.AN.Strikethrough = R(Queries.SqlQueryText.ColTitleANStrikethrough())

                                ' Scale follows the same eight-branch layout as Title, four Kanji
                                ' fields and then four AN fields, each copied from the column
                                ' whose name the paired function returns.
                                Case Queries.SqlQueryText.ColScaleKanjiFontName()
                                    'Scale 漢字フォント名
                                    .Scale.Kanji.FontName = R(Queries.SqlQueryText.ColScaleKanjiFontName())
                                Case Queries.SqlQueryText.ColScaleKanjiStyle()
                                    'Scale 漢字スタイル
                                    .Scale.Kanji.Style = R(Queries.SqlQueryText.ColScaleKanjiStyle())
                                Case Queries.SqlQueryText.ColScaleKanjiUnderLine()
                                    'Scale 漢字アンダーライン
                                    .Scale.Kanji.UnderLine = R(Queries.SqlQueryText.ColScaleKanjiUnderLine())
                                Case Queries.SqlQueryText.ColScaleKanjiStrikethrough()
                                    'Scale 漢字取り消し線
                                    .Scale.Kanji.Strikethrough = R(Queries.SqlQueryText.ColScaleKanjiStrikethrough())
                                Case Queries.SqlQueryText.ColScaleANFontName()
                                    'Scale 数字英字フォント名
                                    .Scale.AN.FontName = R(Queries.SqlQueryText.ColScaleANFontName())
                                Case Queries.SqlQueryText.ColScaleANStyle()
                                    'Scale 数字英字スタイル
                                    .Scale.AN.Style = R(Queries.SqlQueryText.ColScaleANStyle())
                                Case Queries.SqlQueryText.ColScaleANUnderLine()
                                    'Scale 数字英字アンダーライン
                                    .Scale.AN.UnderLine = R(Queries.SqlQueryText.ColScaleANUnderLine())
                                Case Queries.SqlQueryText.ColScaleANStrikethrough()
                                    'Scale 数字英字取り消し線
                                    .Scale.AN.Strikethrough = R(Queries.SqlQueryText.ColScaleANStrikethrough())

                                ' ToriSunpo repeats the eight-branch layout; a new field in any
                                ' section needs both a column-name function in SqlQueryText and a
                                ' branch here, because unmatched columns are skipped without any
                                ' error.
                                Case Queries.SqlQueryText.ColToriSunpoKanjiFontName()
                                    'ToriSunpo 漢字フォント名
                                    .ToriSunpo.Kanji.FontName = R(Queries.SqlQueryText.ColToriSunpoKanjiFontName())
                                Case Queries.SqlQueryText.ColToriSunpoKanjiStyle()
                                    'ToriSunpo 漢字スタイル
                                    .ToriSunpo.Kanji.Style = R(Queries.SqlQueryText.ColToriSunpoKanjiStyle())
                                Case Queries.SqlQueryText.ColToriSunpoKanjiUnderLine()
                                    'ToriSunpo 漢字アンダーライン
                                    .ToriSunpo.Kanji.UnderLine = R(Queries.SqlQueryText.ColToriSunpoKanjiUnderLine())
                                Case Queries.SqlQueryText.ColToriSunpoKanjiStrikethrough()
                                    'ToriSunpo 漢字取り消し線
                                    .ToriSunpo.Kanji.Strikethrough = R(Queries.SqlQueryText.ColToriSunpoKanjiStrikethrough())
                                Case Queries.SqlQueryText.ColToriSunpoANFontName()
                                    'ToriSunpo 数字英字フォント名
                                    .ToriSunpo.AN.FontName = R(Queries.SqlQueryText.ColToriSunpoANFontName())
                                Case Queries.SqlQueryText.ColToriSunpoANStyle()
                                    'ToriSunpo 数字英字スタイル
                                    .ToriSunpo.AN.Style = R(Queries.SqlQueryText.ColToriSunpoANStyle())
                                Case Queries.SqlQueryText.ColToriSunpoANUnderLine()
                                    'ToriSunpo 数字英字アンダーライン
                                    .ToriSunpo.AN.UnderLine = R(Queries.SqlQueryText.ColToriSunpoANUnderLine())
                                Case Queries.SqlQueryText.ColToriSunpoANStrikethrough()
                                    'ToriSunpo 数字英字取り消し線
                                    .ToriSunpo.AN.Strikethrough = R(Queries.SqlQueryText.ColToriSunpoANStrikethrough())

                                ' Because each branch is picked by name, the order of these Case
                                ' blocks does not affect the result while the column-name
                                ' functions return distinct names; if two returned the same name,
                                ' only the first matching Case would ever run.
                                Case Queries.SqlQueryText.ColToriFugoKanjiFontName()
                                    'ToriFugo 漢字フォント名
                                    .ToriFugo.Kanji.FontName = R(Queries.SqlQueryText.ColToriFugoKanjiFontName())
                                Case Queries.SqlQueryText.ColToriFugoKanjiStyle()
                                    'ToriFugo 漢字スタイル
                                    .ToriFugo.Kanji.Style = R(Queries.SqlQueryText.ColToriFugoKanjiStyle())
                                Case Queries.SqlQueryText.ColToriFugoKanjiUnderLine()
                                    'ToriFugo 漢字アンダーライン
                                    .ToriFugo.Kanji.UnderLine = R(Queries.SqlQueryText.ColToriFugoKanjiUnderLine())
                                Case Queries.SqlQueryText.ColToriFugoKanjiStrikethrough()
                                    'ToriFugo 漢字取り消し線
                                    .ToriFugo.Kanji.Strikethrough = R(Queries.SqlQueryText.ColToriFugoKanjiStrikethrough())
                                Case Queries.SqlQueryText.ColToriFugoANFontName()
                                    'ToriFugo 数字英字フォント名
                                    .ToriFugo.AN.FontName = R(Queries.SqlQueryText.ColToriFugoANFontName())
                                Case Queries.SqlQueryText.ColToriFugoANStyle()
                                    'ToriFugo 数字英字スタイル
                                    .ToriFugo.AN.Style = R(Queries.SqlQueryText.ColToriFugoANStyle())
                                Case Queries.SqlQueryText.ColToriFugoANUnderLine()
                                    'ToriFugo 数字英字アンダーライン
                                    .ToriFugo.AN.UnderLine = R(Queries.SqlQueryText.ColToriFugoANUnderLine())
                                Case Queries.SqlQueryText.ColToriFugoANStrikethrough()
                                    'ToriFugo 数字英字取り消し線
                                    .ToriFugo.AN.Strikethrough = R(Queries.SqlQueryText.ColToriFugoANStrikethrough())

                                ' KaiFugo uses the same eight columns; as in every section, its
                                ' Kanji and AN halves are filled independently, so null columns in
                                ' one half leave that half at the caller's values while the other
                                ' half is still set.
                                Case Queries.SqlQueryText.ColKaiFugoKanjiFontName()
                                    'KaiFugo 漢字フォント名
                                    .KaiFugo.Kanji.FontName = R(Queries.SqlQueryText.ColKaiFugoKanjiFontName())
                                Case Queries.SqlQueryText.ColKaiFugoKanjiStyle()
                                    'KaiFugo 漢字スタイル
                                    .KaiFugo.Kanji.Style = R(Queries.SqlQueryText.ColKaiFugoKanjiStyle())
                                Case Queries.SqlQueryText.ColKaiFugoKanjiUnderLine()
                                    'KaiFugo 漢字アンダーライン
                                    .KaiFugo.Kanji.UnderLine = R(Queries.SqlQueryText.ColKaiFugoKanjiUnderLine())
                                Case Queries.SqlQueryText.ColKaiFugoKanjiStrikethrough()
                                    'KaiFugo 漢字取り消し線
                                    .KaiFugo.Kanji.Strikethrough = R(Queries.SqlQueryText.ColKaiFugoKanjiStrikethrough())
                                Case Queries.SqlQueryText.ColKaiFugoANFontName()
                                    'KaiFugo 数字英字フォント名
                                    .KaiFugo.AN.FontName = R(Queries.SqlQueryText.ColKaiFugoANFontName())
                                Case Queries.SqlQueryText.ColKaiFugoANStyle()
                                    'KaiFugo 数字英字スタイル
                                    .KaiFugo.AN.Style = R(Queries.SqlQueryText.ColKaiFugoANStyle())
                                Case Queries.SqlQueryText.ColKaiFugoANUnderLine()
                                    'KaiFugo 数字英字アンダーライン
                                    .KaiFugo.AN.UnderLine = R(Queries.SqlQueryText.ColKaiFugoANUnderLine())
                                Case Queries.SqlQueryText.ColKaiFugoANStrikethrough()
                                    'KaiFugo 数字英字取り消し線
                                    .KaiFugo.AN.Strikethrough = R(Queries.SqlQueryText.ColKaiFugoANStrikethrough())

                                ' BuzaiFugo, BuzaiSunpo and BuzaiHyoji are three separate sections
                                ' of the structure, each with its own eight columns and its own
                                ' Kanji and AN sub-structures, despite the shared name prefix.
                                Case Queries.SqlQueryText.ColBuzaiFugoKanjiFontName()
                                    'BuzaiFugo 漢字フォント名
                                    .BuzaiFugo.Kanji.FontName = R(Queries.SqlQueryText.ColBuzaiFugoKanjiFontName())
                                Case Queries.SqlQueryText.ColBuzaiFugoKanjiStyle()
                                    'BuzaiFugo 漢字スタイル
                                    .BuzaiFugo.Kanji.Style = R(Queries.SqlQueryText.ColBuzaiFugoKanjiStyle())
                                Case Queries.SqlQueryText.ColBuzaiFugoKanjiUnderLine()
                                    'BuzaiFugo 漢字アンダーライン
                                    .BuzaiFugo.Kanji.UnderLine = R(Queries.SqlQueryText.ColBuzaiFugoKanjiUnderLine())
                                Case Queries.SqlQueryText.ColBuzaiFugoKanjiStrikethrough()
                                    'BuzaiFugo 漢字取り消し線
                                    .BuzaiFugo.Kanji.Strikethrough = R(Queries.SqlQueryText.ColBuzaiFugoKanjiStrikethrough())
                                Case Queries.SqlQueryText.ColBuzaiFugoANFontName()
                                    'BuzaiFugo 数字英字フォント名
                                    .BuzaiFugo.AN.FontName = R(Queries.SqlQueryText.ColBuzaiFugoANFontName())
                                Case Queries.SqlQueryText.ColBuzaiFugoANStyle()
                                    'BuzaiFugo 数字英字スタイル
                                    .BuzaiFugo.AN.Style = R(Queries.SqlQueryText.ColBuzaiFugoANStyle())
                                Case Queries.SqlQueryText.ColBuzaiFugoANUnderLine()
                                    'BuzaiFugo 数字英字アンダーライン
                                    .BuzaiFugo.AN.UnderLine = R(Queries.SqlQueryText.ColBuzaiFugoANUnderLine())
                                Case Queries.SqlQueryText.ColBuzaiFugoANStrikethrough()
                                    'BuzaiFugo 数字英字取り消し線
                                    .BuzaiFugo.AN.Strikethrough = R(Queries.SqlQueryText.ColBuzaiFugoANStrikethrough())

                                ' BuzaiSunpo uses the same pattern; within each branch the section
                                ' and property names in the Case function match those of the
                                ' assigned field, which makes a mismatched pair easy to spot when
                                ' editing.
                                Case Queries.SqlQueryText.ColBuzaiSunpoKanjiFontName()
                                    'BuzaiSunpo 漢字フォント名
                                    .BuzaiSunpo.Kanji.FontName = R(Queries.SqlQueryText.ColBuzaiSunpoKanjiFontName())
                                Case Queries.SqlQueryText.ColBuzaiSunpoKanjiStyle()
                                    'BuzaiSunpo 漢字スタイル
                                    .BuzaiSunpo.Kanji.Style = R(Queries.SqlQueryText.ColBuzaiSunpoKanjiStyle())
                                Case Queries.SqlQueryText.ColBuzaiSunpoKanjiUnderLine()
                                    'BuzaiSunpo 漢字アンダーライン
                                    .BuzaiSunpo.Kanji.UnderLine = R(Queries.SqlQueryText.ColBuzaiSunpoKanjiUnderLine())
                                Case Queries.SqlQueryText.ColBuzaiSunpoKanjiStrikethrough()
                                    'BuzaiSunpo 漢字取り消し線
                                    .BuzaiSunpo.Kanji.Strikethrough = R(Queries.SqlQueryText.ColBuzaiSunpoKanjiStrikethrough())
                                Case Queries.SqlQueryText.ColBuzaiSunpoANFontName()
                                    'BuzaiSunpo 数字英字フォント名
                                    .BuzaiSunpo.AN.FontName = R(Queries.SqlQueryText.ColBuzaiSunpoANFontName())
                                Case Queries.SqlQueryText.ColBuzaiSunpoANStyle()
                                    'BuzaiSunpo 数字英字スタイル
                                    .BuzaiSunpo.AN.Style = R(Queries.SqlQueryText.ColBuzaiSunpoANStyle())
                                Case Queries.SqlQueryText.ColBuzaiSunpoANUnderLine()
                                    'BuzaiSunpo 数字英字アンダーライン
                                    .BuzaiSunpo.AN.UnderLine = R(Queries.SqlQueryText.ColBuzaiSunpoANUnderLine())
                                Case Queries.SqlQueryText.ColBuzaiSunpoANStrikethrough()
                                    'BuzaiSunpo 数字英字取り消し線
                                    .BuzaiSunpo.AN.Strikethrough = R(Queries.SqlQueryText.ColBuzaiSunpoANStrikethrough())

                                ' BuzaiHyoji follows the same eight-branch pattern, with the same
                                ' implicit conversion of each reader value into the target field.
                                Case Queries.SqlQueryText.ColBuzaiHyojiKanjiFontName()
                                    'BuzaiHyoji 漢字フォント名
                                    .BuzaiHyoji.Kanji.FontName = R(Queries.SqlQueryText.ColBuzaiHyojiKanjiFontName())
                                Case Queries.SqlQueryText.ColBuzaiHyojiKanjiStyle()
                                    'BuzaiHyoji 漢字スタイル
                                    .BuzaiHyoji.Kanji.Style = R(Queries.SqlQueryText.ColBuzaiHyojiKanjiStyle())
                                Case Queries.SqlQueryText.ColBuzaiHyojiKanjiUnderLine()
                                    'BuzaiHyoji 漢字アンダーライン
                                    .BuzaiHyoji.Kanji.UnderLine = R(Queries.SqlQueryText.ColBuzaiHyojiKanjiUnderLine())
                                Case Queries.SqlQueryText.ColBuzaiHyojiKanjiStrikethrough()
                                    'BuzaiHyoji 漢字取り消し線
                                    .BuzaiHyoji.Kanji.Strikethrough = R(Queries.SqlQueryText.ColBuzaiHyojiKanjiStrikethrough())
                                Case Queries.SqlQueryText.ColBuzaiHyojiANFontName()
                                    'BuzaiHyoji 数字英字フォント名
                                    .BuzaiHyoji.AN.FontName = R(Queries.SqlQueryText.ColBuzaiHyojiANFontName())
                                Case Queries.SqlQueryText.ColBuzaiHyojiANStyle()
                                    'BuzaiHyoji 数字英字スタイル
                                    .BuzaiHyoji.AN.Style = R(Queries.SqlQueryText.ColBuzaiHyojiANStyle())
                                Case Queries.SqlQueryText.ColBuzaiHyojiANUnderLine()
                                    'BuzaiHyoji 数字英字アンダーライン
                                    .BuzaiHyoji.AN.UnderLine = R(Queries.SqlQueryText.ColBuzaiHyojiANUnderLine())
                                Case Queries.SqlQueryText.ColBuzaiHyojiANStrikethrough()
                                    'BuzaiHyoji 数字英字取り消し線
                                    .BuzaiHyoji.AN.Strikethrough = R(Queries.SqlQueryText.ColBuzaiHyojiANStrikethrough())

                                ' ItemHyoji is the ninth of the ten sections and is filled in the
                                ' same way, one column per field.
                                Case Queries.SqlQueryText.ColItemHyojiKanjiFontName()
                                    'ItemHyoji 漢字フォント名
                                    .ItemHyoji.Kanji.FontName = R(Queries.SqlQueryText.ColItemHyojiKanjiFontName())
                                Case Queries.SqlQueryText.ColItemHyojiKanjiStyle()
                                    'ItemHyoji 漢字スタイル
                                    .ItemHyoji.Kanji.Style = R(Queries.SqlQueryText.ColItemHyojiKanjiStyle())
                                Case Queries.SqlQueryText.ColItemHyojiKanjiUnderLine()
                                    'ItemHyoji 漢字アンダーライン
                                    .ItemHyoji.Kanji.UnderLine = R(Queries.SqlQueryText.ColItemHyojiKanjiUnderLine())
                                Case Queries.SqlQueryText.ColItemHyojiKanjiStrikethrough()
                                    'ItemHyoji 漢字取り消し線
                                    .ItemHyoji.Kanji.Strikethrough = R(Queries.SqlQueryText.ColItemHyojiKanjiStrikethrough())
                                Case Queries.SqlQueryText.ColItemHyojiANFontName()
                                    'ItemHyoji 数字英字フォント名
                                    .ItemHyoji.AN.FontName = R(Queries.SqlQueryText.ColItemHyojiANFontName())
                                Case Queries.SqlQueryText.ColItemHyojiANStyle()
                                    'ItemHyoji 数字英字スタイル
                                    .ItemHyoji.AN.Style = R(Queries.SqlQueryText.ColItemHyojiANStyle())
                                Case Queries.SqlQueryText.ColItemHyojiANUnderLine()
                                    'ItemHyoji 数字英字アンダーライン
                                    .ItemHyoji.AN.UnderLine = R(Queries.SqlQueryText.ColItemHyojiANUnderLine())
                                Case Queries.SqlQueryText.ColItemHyojiANStrikethrough()
                                    'ItemHyoji 数字英字取り消し線
                                    .ItemHyoji.AN.Strikethrough = R(Queries.SqlQueryText.ColItemHyojiANStrikethrough())

                                ' Comment is the last mapped section; a column whose name matches
                                ' none of the labels above or below leaves the Select Case with no
                                ' effect.
                                Case Queries.SqlQueryText.ColCommentKanjiFontName()
                                    'コメント情報漢字フォント名
                                    .Comment.Kanji.FontName = R(Queries.SqlQueryText.ColCommentKanjiFontName())
                                Case Queries.SqlQueryText.ColCommentKanjiStyle()
                                    'コメント情報漢字スタイル
                                    .Comment.Kanji.Style = R(Queries.SqlQueryText.ColCommentKanjiStyle())
                                Case Queries.SqlQueryText.ColCommentKanjiUnderLine()
                                    'コメント情報漢字アンダーライン
                                    .Comment.Kanji.UnderLine = R(Queries.SqlQueryText.ColCommentKanjiUnderLine())
                                Case Queries.SqlQueryText.ColCommentKanjiStrikethrough()
                                    'コメント情報漢字取り消し線
                                    .Comment.Kanji.Strikethrough = R(Queries.SqlQueryText.ColCommentKanjiStrikethrough())
                                Case Queries.SqlQueryText.ColCommentANFontName()
                                    'コメント情報数字英字フォント名
                                    .Comment.AN.FontName = R(Queries.SqlQueryText.ColCommentANFontName())
                                Case Queries.SqlQueryText.ColCommentANStyle()
                                    'コメント情報数字英字スタイル
                                    .Comment.AN.Style = R(Queries.SqlQueryText.ColCommentANStyle())
                                Case Queries.SqlQueryText.ColCommentANUnderLine()
                                    'コメント情報数字英字アンダーライン
                                    .Comment.AN.UnderLine = R(Queries.SqlQueryText.ColCommentANUnderLine())
                                ' Last mapped column. Once the loop ends, the row counts as found
                                ' even if every column was null or unmatched, so a row holding
                                ' only NULLs still returns 0 with the structure untouched.
                                Case Queries.SqlQueryText.ColCommentANStrikethrough()
                                    'コメント情報数字英字取り消し線
                                    .Comment.AN.Strikethrough = R(Queries.SqlQueryText.ColCommentANStrikethrough())
                            End Select
                        End If
                    Next
                End With
                '取得できた場合
                blnFoundFlag = True
            End If

            ' The reader is closed here on the normal path and in Finally otherwise. It must be
            ' closed before _command is used for another statement.
            R.Close()
            ' Still False here only when HasRows was False, for example an ID not present in the
            ' chosen table, which yields 10000.
            If blnFoundFlag = False Then
                '取得0件の場合
                intRet = 10000
            End If

        Catch ex As SQLiteException
            ' A SQLite failure, such as a missing table or malformed SQL, returns the exception's
            ' ErrorCode; _lastErrorMessage is not updated on this path, so the caller gets only
            ' the code.
            intRet = ex.ErrorCode
        Catch ex As Exception
            ' Any other exception, such as a failed implicit conversion in one of the field
            ' assignments, records its message in _lastErrorMessage for the caller.
            _lastErrorMessage = ex.Message
            ' This is the same 10000 as the no-row case, so the code alone does not separate a
            ' missing row from this failure; fields assigned before the exception remain changed
            ' in the caller's structure.
            intRet = 10000
        Finally
            ' On the normal path the reader is already closed and this is skipped. After an
            ' exception between ExecuteReader and the Close above, this closes the reader so the
            ' shared command can be used again.
            If R IsNot Nothing AndAlso Not R.IsClosed Then
                R.Close()
            End If
        End Try

        ' Single exit point, returning 0, 10000 or a SQLite error code, as set by the paths above.
        Return intRet
    End Function
#End Region

End Class
