' Writes each steel member record in the given array as one row through a single parameterised
' SQLite statement, then refreshes the job information and the polygon and detail arrays if every
' row succeeded. The statement text is assembled once from fixed fragments, and the same shared
' _command is reused for each row by clearing and rebinding its parameters. When AutoAccess is
' True the method opens and closes the connection itself; otherwise the caller must have it open
' before the call and close it afterwards. The return value is 0 on success, a SQLite error code,
' or 10000 for any other exception.
Option Strict Off
Imports System.Data.SQLite

Partial Public Class DB

    ''' <summary>
    ''' 鉄骨材片情報&lt;CJJSTA&gt;へのデーター書込
    ''' </summary>
    ''' <param name="CJJSTAdata">tdcjjの鉄骨部材強度情報を示す構造体の配列</param>
    ''' <returns>成功なら 0</returns>
    Public Function WriteCJJSTA(ByVal CJJSTAdata() As FileFormat.CJJSTAxStructure) As Integer

        ' RetValue serves both as the method's result and as the per-row scratch value from
        ' ExecuteNonQuery, so after the loop it holds the outcome of the last row attempted.
        Dim RetValue As Integer = 0
        ' データーベースオープン
        If AutoAccess = True Then
            ' Only opened here when AutoAccess is True; with AutoAccess False nothing in this
            ' method opens or closes the connection, so _command must already be usable.
            Open()
        End If

        ' RunCommonQuery is called before the input check, so it runs even when nothing will be
        ' written.
        RunCommonQuery()

        ' Element 0 is never written, so an array whose upper bound is 0 counts as empty just like
        ' Nothing; for example, an array dimensioned (0) exits here with 0.
        If CJJSTAdata Is Nothing OrElse UBound(CJJSTAdata) < 1 Then
            ' The early exit still closes a connection that this method opened, so AutoAccess
            ' callers never see it left open.
            If AutoAccess = True Then
                Close()
            End If
            ' Returns 0 without touching _succeeded and without calling UpdateJobInfo or
            ' WritePolygonAndDetailArrays, so empty input is treated as success but triggers no
            ' follow-up updates.
            Return RetValue
        End If

        '       クエリーワードセット
        Dim Query As String = Nothing
        ' The statement is built by appending fixed SqlQueryText fragments in this exact order;
        ' the parameter names bound inside the loop must match the placeholders in this text, so
        ' adding, removing or reordering a fragment here needs a matching change to the bindings
        ' below. The text does not depend on the row, which is why it is built once outside the
        ' loop.
        Query &= Queries.SqlQueryText.δπ
        Query &= Queries.SqlQueryText.Ές
        Query &= Queries.SqlQueryText.Έτ
        Query &= Queries.SqlQueryText.δρ
        Query &= Queries.SqlQueryText.δς
        Query &= Queries.SqlQueryText.δσ
        Query &= Queries.SqlQueryText.δτ
        Query &= Queries.SqlQueryText.δυ
        Query &= Queries.SqlQueryText.δφ
        Query &= Queries.SqlQueryText.δχ
        Query &= Queries.SqlQueryText.δψ
        Query &= Queries.SqlQueryText.δω
        Query &= Queries.SqlQueryText.δϊ
        Query &= Queries.SqlQueryText.δϋ
        Query &= Queries.SqlQueryText.δό
        Query &= Queries.SqlQueryText.δύ
        Query &= Queries.SqlQueryText.δώ
        Query &= Queries.SqlQueryText.δЁ
        Query &= Queries.SqlQueryText.δЂ
        Query &= Queries.SqlQueryText.δЃ
        Query &= Queries.SqlQueryText.δЄ
        Query &= Queries.SqlQueryText.δЅ
        Query &= Queries.SqlQueryText.δІ
        Query &= Queries.SqlQueryText.δЇ
        Query &= Queries.SqlQueryText.δЈ
        Query &= Queries.SqlQueryText.δЉ
        Query &= Queries.SqlQueryText.δЊ
        Query &= Queries.SqlQueryText.δЋ
        Query &= Queries.SqlQueryText.δЌ
        Query &= Queries.SqlQueryText.δЎ
        Query &= Queries.SqlQueryText.δЏ
        Query &= Queries.SqlQueryText.δА
        Query &= Queries.SqlQueryText.δБ
        Query &= Queries.SqlQueryText.δВ
        Query &= Queries.SqlQueryText.δГ
        Query &= Queries.SqlQueryText.δД
        Query &= Queries.SqlQueryText.δЕ
        Query &= Queries.SqlQueryText.δЖ
        Query &= Queries.SqlQueryText.δЗ
        Query &= Queries.SqlQueryText.δИ
        Query &= Queries.SqlQueryText.δЙ
        Query &= Queries.SqlQueryText.δК
        Query &= Queries.SqlQueryText.δЛ
        Query &= Queries.SqlQueryText.δМ
        Query &= Queries.SqlQueryText.δН
        Query &= Queries.SqlQueryText.δО
        Query &= Queries.SqlQueryText.δП
        Query &= Queries.SqlQueryText.δР
        Query &= Queries.SqlQueryText.δС
        Query &= Queries.SqlQueryText.δТ
        Query &= Queries.SqlQueryText.δУ
        Query &= Queries.SqlQueryText.δФ
        Query &= Queries.SqlQueryText.δЧ
        Query &= Queries.SqlQueryText.δЦ
        Query &= Queries.SqlQueryText.kdw
        Query &= Queries.SqlQueryText.δШ
        Query &= Queries.SqlQueryText.δЩ
        Query &= Queries.SqlQueryText.δЪ
        Query &= Queries.SqlQueryText.δЫ
        Query &= Queries.SqlQueryText.δЬ
        Query &= Queries.SqlQueryText.δЭ
        Query &= Queries.SqlQueryText.δЮ
        Query &= Queries.SqlQueryText.δЯ
        Query &= Queries.SqlQueryText.δа
        Query &= Queries.SqlQueryText.δб
        Query &= Queries.SqlQueryText.δв
        Query &= Queries.SqlQueryText.δг
        Query &= Queries.SqlQueryText.δд
        Query &= Queries.SqlQueryText.δе
        Query &= Queries.SqlQueryText.δж
        Query &= Queries.SqlQueryText.δз
        Query &= Queries.SqlQueryText.δи
        Query &= Queries.SqlQueryText.δй
        Query &= Queries.SqlQueryText.δк
        Query &= Queries.SqlQueryText.δл
        Query &= Queries.SqlQueryText.δм
        Query &= Queries.SqlQueryText.δн
        Query &= Queries.SqlQueryText.δо
        Query &= Queries.SqlQueryText.δп
        Query &= Queries.SqlQueryText.δр
        Query &= Queries.SqlQueryText.δс
        Query &= Queries.SqlQueryText.δт
        Query &= Queries.SqlQueryText.δу
        Query &= Queries.SqlQueryText.δф
        Query &= Queries.SqlQueryText.δч
        Query &= Queries.SqlQueryText.δц
        Query &= Queries.SqlQueryText.kdx
        Query &= Queries.SqlQueryText.δш
        Query &= Queries.SqlQueryText.δщ
        Query &= Queries.SqlQueryText.δъ
        Query &= Queries.SqlQueryText.δы
        Query &= Queries.SqlQueryText.δь
        Query &= Queries.SqlQueryText.δэ
        Query &= Queries.SqlQueryText.δю
        Query &= Queries.SqlQueryText.δя
        Query &= Queries.SqlQueryText.δё
        Query &= Queries.SqlQueryText.δђ
        Query &= Queries.SqlQueryText.δѓ
        Query &= Queries.SqlQueryText.δє
        Query &= Queries.SqlQueryText.δѕ
        Query &= Queries.SqlQueryText.δі
        Query &= Queries.SqlQueryText.δї
        Query &= Queries.SqlQueryText.δј
        Query &= Queries.SqlQueryText.δљ
        Query &= Queries.SqlQueryText.δњ
        Query &= Queries.SqlQueryText.δћ
        Query &= Queries.SqlQueryText.δќ
        Query &= Queries.SqlQueryText.δў
        Query &= Queries.SqlQueryText.ΣВ
        Query &= Queries.SqlQueryText.cti
        Query &= Queries.SqlQueryText.ΈЄ
        Query &= Queries.SqlQueryText.ΈІ
        Query &= Queries.SqlQueryText.δџ
        Query &= Queries.SqlQueryText.δҐ
        Query &= Queries.SqlQueryText.δґ
        Query &= Queries.SqlQueryText.δҒ
        Query &= Queries.SqlQueryText.δғ
        Query &= Queries.SqlQueryText.δҖ
        Query &= Queries.SqlQueryText.δҗ
        Query &= Queries.SqlQueryText.δҚ
        Query &= Queries.SqlQueryText.δқ
        Query &= Queries.SqlQueryText.δҜ
        Query &= Queries.SqlQueryText.δҝ
        Query &= Queries.SqlQueryText.δҢ
        Query &= Queries.SqlQueryText.δң
        Query &= Queries.SqlQueryText.δҮ
        Query &= Queries.SqlQueryText.δү
        Query &= Queries.SqlQueryText.δҦ
        Query &= Queries.SqlQueryText.δұ
        Query &= Queries.SqlQueryText.δҲ
        Query &= Queries.SqlQueryText.δҳ
        Query &= Queries.SqlQueryText.δҏ
        Query &= Queries.SqlQueryText.δҟ
        Query &= Queries.SqlQueryText.δҎ
        Query &= Queries.SqlQueryText.δһ
        Query &= Queries.SqlQueryText.δӘ
        Query &= Queries.SqlQueryText.δә
        Query &= Queries.SqlQueryText.δӨ
        Query &= Queries.SqlQueryText.δө
        Query &= Queries.SqlQueryText.jax
        Query &= Queries.SqlQueryText.jay
        Query &= Queries.SqlQueryText.jaz
        Query &= Queries.SqlQueryText.jba
        Query &= Queries.SqlQueryText.jbb
        Query &= Queries.SqlQueryText.jbc
        Query &= Queries.SqlQueryText.jbd
        Query &= Queries.SqlQueryText.jbe
        Query &= Queries.SqlQueryText.jbf
        Query &= Queries.SqlQueryText.εª
        Query &= Queries.SqlQueryText.jbg
        Query &= Queries.SqlQueryText.jbh
        Query &= Queries.SqlQueryText.jbi
        Query &= Queries.SqlQueryText.jbj
        Query &= Queries.SqlQueryText.jbk
        Query &= Queries.SqlQueryText.jbl
        Query &= Queries.SqlQueryText.jbm
        Query &= Queries.SqlQueryText.εµ
        Query &= Queries.SqlQueryText.jbn
        Query &= Queries.SqlQueryText.jbo
        Query &= Queries.SqlQueryText.jbp
        Query &= Queries.SqlQueryText.jbq
        Query &= Queries.SqlQueryText.εº
        Query &= Queries.SqlQueryText.jbr
        Query &= Queries.SqlQueryText.jbs
        Query &= Queries.SqlQueryText.jbt
        Query &= Queries.SqlQueryText.jbu
        Query &= Queries.SqlQueryText.jbv
        Query &= Queries.SqlQueryText.εΈ
        Query &= Queries.SqlQueryText.εΉ
        Query &= Queries.SqlQueryText.εΊ
        Query &= Queries.SqlQueryText.εΌ
        Query &= Queries.SqlQueryText.εΎ
        Query &= Queries.SqlQueryText.εΏ
        Query &= Queries.SqlQueryText.εΐ
        Query &= Queries.SqlQueryText.εΑ
        Query &= Queries.SqlQueryText.εΒ
        Query &= Queries.SqlQueryText.εΓ
        Query &= Queries.SqlQueryText.εΔ
        Query &= Queries.SqlQueryText.εΕ
        Query &= Queries.SqlQueryText.εΖ
        Query &= Queries.SqlQueryText.εΗ
        Query &= Queries.SqlQueryText.εΘ
        Query &= Queries.SqlQueryText.εΙ
        Query &= Queries.SqlQueryText.εΚ
        Query &= Queries.SqlQueryText.εΛ
        Query &= Queries.SqlQueryText.εΜ
        Query &= Queries.SqlQueryText.εΞ
        Query &= Queries.SqlQueryText.εΟ
        Query &= Queries.SqlQueryText.εΠ
        Query &= Queries.SqlQueryText.εΡ
        Query &= Queries.SqlQueryText.εΣ
        Query &= Queries.SqlQueryText.εΤ
        Query &= Queries.SqlQueryText.εΥ
        Query &= Queries.SqlQueryText.εΦ
        Query &= Queries.SqlQueryText.εΧ
        Query &= Queries.SqlQueryText.εΨ
        Query &= Queries.SqlQueryText.εΩ
        Query &= Queries.SqlQueryText.εΪ
        Query &= Queries.SqlQueryText.εΫ
        Query &= Queries.SqlQueryText.εά
        Query &= Queries.SqlQueryText.εέ
        Query &= Queries.SqlQueryText.εή
        Query &= Queries.SqlQueryText.εί
        Query &= Queries.SqlQueryText.εΰ
        Query &= Queries.SqlQueryText.εα
        Query &= Queries.SqlQueryText.εβ
        Query &= Queries.SqlQueryText.εγ
        Query &= Queries.SqlQueryText.εδ
        Query &= Queries.SqlQueryText.εε
        Query &= Queries.SqlQueryText.εζ
        Query &= Queries.SqlQueryText.εη
        Query &= Queries.SqlQueryText.εθ
        Query &= Queries.SqlQueryText.ει
        Query &= Queries.SqlQueryText.εκ
        Query &= Queries.SqlQueryText.ελ
        Query &= Queries.SqlQueryText.εμ
        Query &= Queries.SqlQueryText.εν
        Query &= Queries.SqlQueryText.ΣЖ

        ' One Try covers the whole loop, so the first failing row ends the loop; rows written
        ' before it are left as they are and later rows are not attempted.
        Try

            ' Starts at 1, matching the check above that treats element 0 as unused; with UBound 3
            ' the statement runs three times, for elements 1, 2 and 3.
            For i As Integer = 1 To UBound(CJJSTAdata)

                ' The same _command object is reused for every row, so the previous row's
                ' parameters are removed first; otherwise each pass would add a second set of
                ' parameters with the same names on top of the old ones.
                _command.Parameters.Clear()

                ' コマンドの材片番号
                _command.Parameters.Add(Queries.SqlQueryText.ctq, DbType.Int16).Value = i
                ' コマンド　符号（ラベル）
                _command.Parameters.Add(Queries.SqlQueryText.ΈЖ, DbType.String).Value = CJJSTAdata(i).Fugo
                ' パターン名
                _command.Parameters.Add(Queries.SqlQueryText.εξ, DbType.String).Value = CJJSTAdata(i).PAT
                '
                'X軸 部材断面形状
                _command.Parameters.Add(Queries.SqlQueryText.εο, DbType.String).Value = CJJSTAdata(i).XShape.KEI
                '部材断面寸法 せい
                _command.Parameters.Add(Queries.SqlQueryText.επ, DbType.Double).Value = CJJSTAdata(i).XShape.HH
                '部材断面寸法 幅
                _command.Parameters.Add(Queries.SqlQueryText.ερ, DbType.Double).Value = CJJSTAdata(i).XShape.BB
                '部材断面寸法 t1
                _command.Parameters.Add(Queries.SqlQueryText.ες, DbType.Double).Value = CJJSTAdata(i).XShape.TW
                '部材断面寸法 t2
                _command.Parameters.Add(Queries.SqlQueryText.εσ, DbType.Double).Value = CJJSTAdata(i).XShape.TF
                '部材断面寸法 R
                _command.Parameters.Add(Queries.SqlQueryText.ετ, DbType.Double).Value = CJJSTAdata(i).XShape.RR
                ' The section type (KEI) is bound as a string and the dimensions as Double, while
                ' MM is bound as Int16; the Y-axis block below binds YShape in the same order and
                ' with the same types.
                _command.Parameters.Add(Queries.SqlQueryText.ευ, DbType.Int16).Value = CJJSTAdata(i).XShape.MM
                '
                'Ｙ軸 部材断面形状
                _command.Parameters.Add(Queries.SqlQueryText.εφ, DbType.String).Value = CJJSTAdata(i).YShape.KEI
                ' 部材断面寸法 せい
                _command.Parameters.Add(Queries.SqlQueryText.εχ, DbType.Double).Value = CJJSTAdata(i).YShape.HH
                ' 部材断面寸法 幅
                _command.Parameters.Add(Queries.SqlQueryText.εψ, DbType.Double).Value = CJJSTAdata(i).YShape.BB
                ' 部材断面寸法 t1
                _command.Parameters.Add(Queries.SqlQueryText.εω, DbType.Double).Value = CJJSTAdata(i).YShape.TW
                ' 部材断面寸法 t2
                _command.Parameters.Add(Queries.SqlQueryText.εϊ, DbType.Double).Value = CJJSTAdata(i).YShape.TF
                '部材断面寸法 R
                _command.Parameters.Add(Queries.SqlQueryText.εϋ, DbType.Double).Value = CJJSTAdata(i).YShape.RR
                ' YShape ends with MM just as XShape does; both section blocks must stay in step
                ' with the column fragments assembled into Query.
                _command.Parameters.Add(Queries.SqlQueryText.εό, DbType.Int16).Value = CJJSTAdata(i).YShape.MM
                '
                'X軸　フランジボルト本数
                _command.Parameters.Add(Queries.SqlQueryText.εύ, DbType.Int16).Value = CJJSTAdata(i).XJOIN.FNN
                'フランジボルト径№
                _command.Parameters.Add(Queries.SqlQueryText.εώ, DbType.Int16).Value = CJJSTAdata(i).XJOIN.FBN
                'フランジボルト径
                _command.Parameters.Add(Queries.SqlQueryText.εЁ, DbType.String).Value = CJJSTAdata(i).XJOIN.FBKEI
                'フランジ板厚１
                _command.Parameters.Add(Queries.SqlQueryText.εЂ, DbType.Double).Value = CJJSTAdata(i).XJOIN.FT1
                'フランジ板厚２
                _command.Parameters.Add(Queries.SqlQueryText.εЃ, DbType.Double).Value = CJJSTAdata(i).XJOIN.FT2
                'フランジボルトピッチ内外側Ｎ
                _command.Parameters.Add(Queries.SqlQueryText.εЄ, DbType.Int16).Value = CJJSTAdata(i).XJOIN.FlaPN
                'フランジボルトピッチ内外側ｐ
                _command.Parameters.Add(Queries.SqlQueryText.εЅ, DbType.Double).Value = CJJSTAdata(i).XJOIN.FlaPP
                'フランジボルトピッチ内外側ｅ
                _command.Parameters.Add(Queries.SqlQueryText.εІ, DbType.Double).Value = CJJSTAdata(i).XJOIN.FlaPE
                'フランジボルトピッチ内外側ｅ'
                _command.Parameters.Add(Queries.SqlQueryText.εЇ, DbType.Double).Value = CJJSTAdata(i).XJOIN.FlaPES
                'フランジボルトゲージ数
                _command.Parameters.Add(Queries.SqlQueryText.εЈ, DbType.Int16).Value = CJJSTAdata(i).XJOIN.FlaGN
                'フランジボルトゲージｐ
                _command.Parameters.Add(Queries.SqlQueryText.εЉ, DbType.Double).Value = CJJSTAdata(i).XJOIN.FlaGP
                'フランジボルトゲージｅ
                _command.Parameters.Add(Queries.SqlQueryText.εЊ, DbType.Double).Value = CJJSTAdata(i).XJOIN.FlaGE
                'フランジボルトゲージｅ'
                _command.Parameters.Add(Queries.SqlQueryText.εЋ, DbType.Double).Value = CJJSTAdata(i).XJOIN.FlaGES
                ' FlaBH closes the X-axis flange group, which binds count, bolt-diameter number,
                ' diameter string, two thicknesses, then pitch and gauge values; the Y-axis flange
                ' group below repeats this layout from YJOIN, so a field added to one joint
                ' usually needs the same addition in the other.
                _command.Parameters.Add(Queries.SqlQueryText.εЌ, DbType.Double).Value = CJJSTAdata(i).XJOIN.FlaBH
                '
                'X軸　ウェブボルト本数
                _command.Parameters.Add(Queries.SqlQueryText.εЎ, DbType.Int16).Value = CJJSTAdata(i).XJOIN.W1N
                'ウェブプレート高さ
                _command.Parameters.Add(Queries.SqlQueryText.εЏ, DbType.Double).Value = CJJSTAdata(i).XJOIN.W1H3
                'ウェブボルト径№
                _command.Parameters.Add(Queries.SqlQueryText.εА, DbType.Int16).Value = CJJSTAdata(i).XJOIN.W1BN
                'ウェブボルト径
                _command.Parameters.Add(Queries.SqlQueryText.εБ, DbType.String).Value = CJJSTAdata(i).XJOIN.W1BKei
                'ウェブプレート幅
                _command.Parameters.Add(Queries.SqlQueryText.εВ, DbType.Double).Value = CJJSTAdata(i).XJOIN.W1P3
                'ウェブプレート厚
                _command.Parameters.Add(Queries.SqlQueryText.εГ, DbType.Double).Value = CJJSTAdata(i).XJOIN.W1T3
                '
                'Web１　ボルトピッチ内外側Ｎ
                _command.Parameters.Add(Queries.SqlQueryText.εД, DbType.Int16).Value = CJJSTAdata(i).XJOIN.Web1PN
                'Web1　ボルトピッチ内外側ｐ
                _command.Parameters.Add(Queries.SqlQueryText.εЕ, DbType.Double).Value = CJJSTAdata(i).XJOIN.Web1PP
                'Web1　ボルトピッチ内外側ｅ
                _command.Parameters.Add(Queries.SqlQueryText.εЖ, DbType.Double).Value = CJJSTAdata(i).XJOIN.Web1PE
                'Web1　ボルトピッチ内外側ｅ'
                _command.Parameters.Add(Queries.SqlQueryText.εЗ, DbType.Double).Value = CJJSTAdata(i).XJOIN.Web1PES
                'Web1　ボルトゲージ数
                _command.Parameters.Add(Queries.SqlQueryText.εИ, DbType.Int16).Value = CJJSTAdata(i).XJOIN.Web1GN
                'Web1　ボルトゲージｐ
                _command.Parameters.Add(Queries.SqlQueryText.εЙ, DbType.Double).Value = CJJSTAdata(i).XJOIN.Web1GP
                'Web1　ボルトゲージｅ
                _command.Parameters.Add(Queries.SqlQueryText.εК, DbType.Double).Value = CJJSTAdata(i).XJOIN.Web1GE
                'Web1　ボルトゲージｅ'
                _command.Parameters.Add(Queries.SqlQueryText.εЛ, DbType.Double).Value = CJJSTAdata(i).XJOIN.Web1GES
                'Web1　ウェブプレート高さ
                _command.Parameters.Add(Queries.SqlQueryText.εМ, DbType.Double).Value = CJJSTAdata(i).XJOIN.Web1BH
                '
                'X軸　ウェブボルト本数
                _command.Parameters.Add(Queries.SqlQueryText.εН, DbType.Int16).Value = CJJSTAdata(i).XJOIN.W2N
                'ウェブプレート高さ
                _command.Parameters.Add(Queries.SqlQueryText.εО, DbType.Double).Value = CJJSTAdata(i).XJOIN.W2H4
                'ウェブボルト径№
                _command.Parameters.Add(Queries.SqlQueryText.εП, DbType.Int16).Value = CJJSTAdata(i).XJOIN.W2BN
                'ウェブボルト径
                _command.Parameters.Add(Queries.SqlQueryText.εР, DbType.String).Value = CJJSTAdata(i).XJOIN.W2BKei
                'ウェブプレート幅
                _command.Parameters.Add(Queries.SqlQueryText.εС, DbType.Double).Value = CJJSTAdata(i).XJOIN.W2P4
                'ウェブプレート厚
                _command.Parameters.Add(Queries.SqlQueryText.εТ, DbType.Double).Value = CJJSTAdata(i).XJOIN.W2T4
                'ウェブプレート厚
                _command.Parameters.Add(Queries.SqlQueryText.εУ, DbType.Double).Value = CJJSTAdata(i).XJOIN.W2T5
                '
                'Web２　ボルトピッチ内外側Ｎ
                _command.Parameters.Add(Queries.SqlQueryText.εФ, DbType.Int16).Value = CJJSTAdata(i).XJOIN.Web2PN
                'Web２　ボルトピッチ内外側ｐ
                _command.Parameters.Add(Queries.SqlQueryText.εЧ, DbType.Double).Value = CJJSTAdata(i).XJOIN.Web2PP
                'Web２　ボルトピッチ内外側ｅ
                _command.Parameters.Add(Queries.SqlQueryText.εЦ, DbType.Double).Value = CJJSTAdata(i).XJOIN.Web2PE
                'Web２　ボルトピッチ内外側ｅ'
                _command.Parameters.Add(Queries.SqlQueryText.kdy, DbType.Double).Value = CJJSTAdata(i).XJOIN.Web2PES
                'Web２　ボルトゲージ数
                _command.Parameters.Add(Queries.SqlQueryText.εШ, DbType.Int16).Value = CJJSTAdata(i).XJOIN.Web2GN
                'Web２　ボルトゲージｐ
                _command.Parameters.Add(Queries.SqlQueryText.εЩ, DbType.Double).Value = CJJSTAdata(i).XJOIN.Web2GP
                'Web２　ボルトゲージｅ
                _command.Parameters.Add(Queries.SqlQueryText.εЪ, DbType.Double).Value = CJJSTAdata(i).XJOIN.Web2GE
                'Web２　ボルトゲージｅ'
                _command.Parameters.Add(Queries.SqlQueryText.εЫ, DbType.Double).Value = CJJSTAdata(i).XJOIN.Web2GES
                'Web２　ウェブプレート高さ
                _command.Parameters.Add(Queries.SqlQueryText.εЬ, DbType.Double).Value = CJJSTAdata(i).XJOIN.Web2BH
                '
                '
                'Ｙ軸　フランジボルト本数
                _command.Parameters.Add(Queries.SqlQueryText.εЭ, DbType.Int16).Value = CJJSTAdata(i).YJOIN.FNN
                'フランジボルト径№
                _command.Parameters.Add(Queries.SqlQueryText.εЮ, DbType.Int16).Value = CJJSTAdata(i).YJOIN.FBN
                'フランジボルト径
                _command.Parameters.Add(Queries.SqlQueryText.εЯ, DbType.String).Value = CJJSTAdata(i).YJOIN.FBKEI
                'フランジ板厚１
                _command.Parameters.Add(Queries.SqlQueryText.εа, DbType.Double).Value = CJJSTAdata(i).YJOIN.FT1
                'フランジ板厚２
                _command.Parameters.Add(Queries.SqlQueryText.εб, DbType.Double).Value = CJJSTAdata(i).YJOIN.FT2
                'フランジボルトピッチ内外側Ｎ
                _command.Parameters.Add(Queries.SqlQueryText.εв, DbType.Int16).Value = CJJSTAdata(i).YJOIN.FlaPN
                'フランジボルトピッチ内外側ｐ
                _command.Parameters.Add(Queries.SqlQueryText.εг, DbType.Double).Value = CJJSTAdata(i).YJOIN.FlaPP
                'フランジボルトピッチ内外側ｅ
                _command.Parameters.Add(Queries.SqlQueryText.εд, DbType.Double).Value = CJJSTAdata(i).YJOIN.FlaPE
                'フランジボルトピッチ内外側ｅ'
                _command.Parameters.Add(Queries.SqlQueryText.εе, DbType.Double).Value = CJJSTAdata(i).YJOIN.FlaPES
                'フランジボルトゲージ数
                _command.Parameters.Add(Queries.SqlQueryText.εж, DbType.Int16).Value = CJJSTAdata(i).YJOIN.FlaGN
                'フランジボルトゲージｐ
                _command.Parameters.Add(Queries.SqlQueryText.εз, DbType.Double).Value = CJJSTAdata(i).YJOIN.FlaGP
                'フランジボルトゲージｅ
                _command.Parameters.Add(Queries.SqlQueryText.εи, DbType.Double).Value = CJJSTAdata(i).YJOIN.FlaGE
                'フランジボルトゲージｅ'
                _command.Parameters.Add(Queries.SqlQueryText.εй, DbType.Double).Value = CJJSTAdata(i).YJOIN.FlaGES
                ' Last value of the Y-axis flange group, matching FlaBH in the X-axis group; the
                ' web groups that follow again mirror the X-axis web blocks field for field,
                ' including the extra W2T5 thickness in the second web block.
                _command.Parameters.Add(Queries.SqlQueryText.εк, DbType.Double).Value = CJJSTAdata(i).YJOIN.FlaBH
                '
                'Ｙ軸　ウェブボルト本数
                _command.Parameters.Add(Queries.SqlQueryText.εл, DbType.Int16).Value = CJJSTAdata(i).YJOIN.W1N
                'ウェブプレート高さ
                _command.Parameters.Add(Queries.SqlQueryText.εм, DbType.Double).Value = CJJSTAdata(i).YJOIN.W1H3
                'ウェブボルト径№
                _command.Parameters.Add(Queries.SqlQueryText.εн, DbType.Int16).Value = CJJSTAdata(i).YJOIN.W1BN
                'ウェブボルト径
                _command.Parameters.Add(Queries.SqlQueryText.εо, DbType.String).Value = CJJSTAdata(i).YJOIN.W1BKei
                'ウェブプレート幅
                _command.Parameters.Add(Queries.SqlQueryText.εп, DbType.Double).Value = CJJSTAdata(i).YJOIN.W1P3
                'ウェブプレート厚
                _command.Parameters.Add(Queries.SqlQueryText.εр, DbType.Double).Value = CJJSTAdata(i).YJOIN.W1T3
                '
                'Web１　ボルトピッチ内外側Ｎ
                _command.Parameters.Add(Queries.SqlQueryText.εс, DbType.Int16).Value = CJJSTAdata(i).YJOIN.Web1PN
                'Web１　ボルトピッチ内外側ｐ
                _command.Parameters.Add(Queries.SqlQueryText.εт, DbType.Double).Value = CJJSTAdata(i).YJOIN.Web1PP
                'Web１　ボルトピッチ内外側ｅ
                _command.Parameters.Add(Queries.SqlQueryText.εу, DbType.Double).Value = CJJSTAdata(i).YJOIN.Web1PE
                'Web１　ボルトピッチ内外側ｅ'
                _command.Parameters.Add(Queries.SqlQueryText.εф, DbType.Double).Value = CJJSTAdata(i).YJOIN.Web1PES
                'Web１　ボルトゲージ数
                _command.Parameters.Add(Queries.SqlQueryText.εч, DbType.Int16).Value = CJJSTAdata(i).YJOIN.Web1GN
                'Web１　ボルトゲージｐ
                _command.Parameters.Add(Queries.SqlQueryText.εц, DbType.Double).Value = CJJSTAdata(i).YJOIN.Web1GP
                'Web１　ボルトゲージｅ
                _command.Parameters.Add(Queries.SqlQueryText.kdz, DbType.Double).Value = CJJSTAdata(i).YJOIN.Web1GE
                'Web１　ボルトゲージｅ'
                _command.Parameters.Add(Queries.SqlQueryText.εш, DbType.Double).Value = CJJSTAdata(i).YJOIN.Web1GES
                'Web１　ウェブプレート高さ
                _command.Parameters.Add(Queries.SqlQueryText.εщ, DbType.Double).Value = CJJSTAdata(i).YJOIN.Web1BH
                '
                'Ｙ軸　ウェブボルト本数
                _command.Parameters.Add(Queries.SqlQueryText.εъ, DbType.Int16).Value = CJJSTAdata(i).YJOIN.W2N
                'ウェブプレート高さ
                _command.Parameters.Add(Queries.SqlQueryText.εы, DbType.Double).Value = CJJSTAdata(i).YJOIN.W2H4
                'ウェブボルト径№
                _command.Parameters.Add(Queries.SqlQueryText.εь, DbType.Int16).Value = CJJSTAdata(i).YJOIN.W2BN
                'ウェブボルト径
                _command.Parameters.Add(Queries.SqlQueryText.εэ, DbType.String).Value = CJJSTAdata(i).YJOIN.W2BKei
                'ウェブプレート幅
                _command.Parameters.Add(Queries.SqlQueryText.εю, DbType.Double).Value = CJJSTAdata(i).YJOIN.W2P4
                'ウェブプレート厚
                _command.Parameters.Add(Queries.SqlQueryText.εя, DbType.Double).Value = CJJSTAdata(i).YJOIN.W2T4
                'ウェブプレート厚
                _command.Parameters.Add(Queries.SqlQueryText.εё, DbType.Double).Value = CJJSTAdata(i).YJOIN.W2T5
                '
                'Web２　ボルトピッチ内外側Ｎ
                _command.Parameters.Add(Queries.SqlQueryText.εђ, DbType.Int16).Value = CJJSTAdata(i).YJOIN.Web2PN
                'Web２　ボルトピッチ内外側ｐ
                _command.Parameters.Add(Queries.SqlQueryText.εѓ, DbType.Double).Value = CJJSTAdata(i).YJOIN.Web2PP
                'Web２　ボルトピッチ内外側ｅ
                _command.Parameters.Add(Queries.SqlQueryText.εє, DbType.Double).Value = CJJSTAdata(i).YJOIN.Web2PE
                'Web２　ボルトピッチ内外側ｅ'
                _command.Parameters.Add(Queries.SqlQueryText.εѕ, DbType.Double).Value = CJJSTAdata(i).YJOIN.Web2PES
                'Web２　ボルトゲージ数
                _command.Parameters.Add(Queries.SqlQueryText.εі, DbType.Int16).Value = CJJSTAdata(i).YJOIN.Web2GN
                'Web２　ボルトゲージｐ
                _command.Parameters.Add(Queries.SqlQueryText.εї, DbType.Double).Value = CJJSTAdata(i).YJOIN.Web2GP
                'Web２　ボルトゲージｅ
                _command.Parameters.Add(Queries.SqlQueryText.εј, DbType.Double).Value = CJJSTAdata(i).YJOIN.Web2GE
                'Web２　ボルトゲージｅ'
                _command.Parameters.Add(Queries.SqlQueryText.εљ, DbType.Double).Value = CJJSTAdata(i).YJOIN.Web2GES
                'Web２　ウェブプレート高さ
                _command.Parameters.Add(Queries.SqlQueryText.εњ, DbType.Double).Value = CJJSTAdata(i).YJOIN.Web2BH

                'アクティブフラグ
                _command.Parameters.Add(Queries.SqlQueryText.ΣЛ, DbType.Int16).Value = CJJSTAdata(i).ActiveFlag

                ' CommandText is the same string on every pass; it is set after the parameters,
                ' and the values are applied only when ExecuteNonQuery runs.
                _command.CommandText = Query

                ' ExecuteNonQuery returns the number of rows affected, so for a normal insert or
                ' update RetValue becomes a positive count here.
                RetValue = _command.ExecuteNonQuery()

                ' A positive row count is turned into 0 so that success reads as 0 and never as an
                ' error code; a count of 0 is left as 0, so a statement that affects no rows still
                ' counts as success, while a negative result is kept and later makes the method
                ' report failure.
                If RetValue > 0 Then
                    RetValue = 0
                End If

            Next

        Catch ex As SQLiteException
            ' SQLite failures return their ErrorCode directly, so callers can tell them apart from
            ' the fixed 10000 used for other exceptions; _lastErrorMessage is not set on this
            ' path.
            RetValue = ex.ErrorCode
        Catch ex As Exception
            ' Only non-SQLite exceptions record their message, for example a failure while reading
            ' the record fields or binding a value.
            _lastErrorMessage = ex.Message
            ' 10000 is the fixed code for any failure that is not a SQLiteException.
            RetValue = 10000
        End Try

        ' This method only ever clears _succeeded and never sets it back to True, so any nonzero
        ' result here marks failure in that shared flag.
        If RetValue <> 0 Then _succeeded = False

        ' The connection is closed before the job information update, so a failure leaves no
        ' connection open from this call when AutoAccess is True.
        If AutoAccess = True Then
            Close()
        End If

        ' JobInfoテーブル更新
        If RetValue = 0 Then
            ' Runs only when every row was written, for example not after a SQLiteException on row
            ' 2 of 3; it is called after the connection opened by this method has already been
            ' closed.
            UpdateJobInfo()

            ' The argument passed to WritePolygonAndDetailArrays is the opposite of the
            ' development flag: True for the flag sends False, and False sends True.
            If BasicTool.DevelopmentFlag.StaChangePolyCalc1 = True Then
                WritePolygonAndDetailArrays(False)

            Else
                WritePolygonAndDetailArrays(True)

            End If

        End If


        ' Returns 0 when all rows succeeded or the input was empty, otherwise the SQLite error
        ' code, 10000, or a negative value left over from ExecuteNonQuery.
        Return RetValue

    End Function

End Class
