' Loads every row of the FNCJJSTA table from the SQLite database into a 1-based array of
' CJJSTAxStructure records, one per row. ReadCJJSTA first counts the rows with GetRecordNumber to
' size the array, then runs SelectCJJSTA and copies each non-null column into the matching member
' by comparing the column name with the SqlQueryText constants. When AutoAccess is set, the
' connection is opened before the count and closed on every exit path, so callers need not manage
' it. The result is 0 on success or when the table is empty, the SQLite error code on a database
' error, and 10000 otherwise; any non-zero result also clears _succeeded.
Option Strict Off
Option Explicit On
Imports System.Data.SQLite

Partial Public Class DB

#Region "CODE解析側で使用する関数"
        ''' <summary>
        ''' 柱・継手・仕口データ(FNCJJSTA)読込関数
        ''' </summary>
        ''' <remarks>FNCJJSTAの該当データをすべて読み込む</remarks>
	Public Function ReadCJJSTA(ByRef CJJSTAdata() As FileFormat.CJJSTAxStructure) As Integer

		' The function name acts as the result variable. It stays 0 unless the no-row check or one
		' of the Catch blocks overwrites it, and the later _succeeded check reads it.
		ReadCJJSTA = 0      '初期値
        ' The caller always gets at least a one-element array, even when the table is empty.
        ' Records are stored from index 1, so slot 0 never holds read data.
        ReDim CJJSTAdata(0)

        'ｵｰﾌﾟﾝでなければ ｵｰﾌﾟﾝにする
        If AutoAccess Then
            ' Opening here pairs with the Close calls in the early-return branch and at the end of
            ' the function. Without it, GetRecordNumber and the query would run on a connection
            ' that AutoAccess mode expects this method to open.
            Call Open()
        End If

		' The row count only decides the array size. The query below fetches the rows on its own,
		' so the array fits only if the table is not changed between the two calls.
		Dim readnum As Integer = GetRecordNumber(SqlQueryText.TBN_CJJSTA, "")

		Dim i As Integer
		' An empty table counts as success: the function returns 0 and leaves the caller a single,
		' unused slot 0, so callers should test the result and the upper bound rather than the
		' array length.
		If readnum < 1 Then

			'ｸﾛｰｽﾞでなければ ｸﾛｰｽﾞにする
            If AutoAccess Then
                ' This branch returns before the Close at the end of the function, so it has to
                ' close the connection itself in AutoAccess mode.
                Call Close()
            End If

            Return 0
        Else

			'取得レコード数分エリア確保
			ReDim CJJSTAdata(readnum)
			' Only indices 1 to readnum get new records. For example, readnum = 3 gives indices 0
			' to 3, and slots 1, 2 and 3 are initialised while slot 0 keeps whatever ReDim gave
			' it.
			For i = 1 To readnum
				CJJSTAdata(i) = New FileFormat.CJJSTAxStructure
			Next i

			' The query text comes from SqlQueryText, and the column names returned are matched
			' against the same class's constants below, so the two must stay in step.
			Dim sqlstring As String = SqlQueryText.SelectCJJSTA
			Try
                ' The shared _command object is reused, so its CommandText is replaced here on
                ' every call.
                _command.CommandText = sqlstring

                ' The Using block disposes of the reader even when a column conversion throws and
                ' control jumps to a Catch block.
                Using datareader As SQLiteDataReader = _command.ExecuteReader()    'SQL実行
                ' wCount starts at 1 to match the 1-based array, and it is the index of the record
                ' that the current row fills.
                Dim wCount As Integer = 1
				Do
					' The Boolean result of Read is not used. The only exit test inside the loop
					' is HasRows on the next line, and the loop condition repeats that test.
					datareader.Read()       'これ以降レコード無しなら抜ける
					' HasRows describes the whole result set. It is False here only when the query
					' returned no rows at all, and then the loop ends with wCount still 1.
					If datareader.HasRows() = False Then
						Exit Do
					End If

					' 取得した値をすべてイテレートする
					For fld As Integer = 0 To datareader.FieldCount - 1

						'値がDBNullでないか確認
						If datareader.IsDBNull(fld) = False Then
							' Each field is picked by column name rather than by position, so the
							' order of columns in the query does not matter. A column whose name
							' matches no case is simply ignored.
							Select Case datareader.GetName(fld)
								' Fugo and PAT are text fields and go straight into the record's
								' top-level members. A NULL column is skipped by the IsDBNull
								' check, so the member keeps the value it got from New.
								Case SqlQueryText.FUGO : CJJSTAdata(wCount).Fugo = CStr(datareader(SqlQueryText.FUGO))                              'TEXT,         -- 符号
								Case SqlQueryText.PAT : CJJSTAdata(wCount).PAT = CStr(datareader(SqlQueryText.PAT))                                'TEXT,         -- 符号分類(SC,WC,SG,WG)
								' These cases fill the record's XShape members, and the yKEI to
								' yMM cases below fill YShape in the same way. Numeric columns use
								' CDbl or CInt, which under Option Strict Off convert whatever the
								' reader returns.
								Case SqlQueryText.xKEI : CJJSTAdata(wCount).XShape.KEI = CStr(datareader(SqlQueryText.xKEI))                              'TEXT,         -- X方向部材主材形鋼種 H,T,C,L,BH,THC,THL,THH,CFHB,CFHR,CFL,ST,RB,φ
								Case SqlQueryText.xHH : CJJSTAdata(wCount).XShape.HH = CDbl(datareader(SqlQueryText.xHH))                               'DOUBLE,       -- X方向部材主材断面H
								Case SqlQueryText.xBB : CJJSTAdata(wCount).XShape.BB = CDbl(datareader(SqlQueryText.xBB))                               'DOUBLE,       -- X方向部材主材断面B
								Case SqlQueryText.xTW : CJJSTAdata(wCount).XShape.TW = CDbl(datareader(SqlQueryText.xTW))                               'DOUBLE,       -- X方向部材主材断面tw
								Case SqlQueryText.xTF : CJJSTAdata(wCount).XShape.TF = CDbl(datareader(SqlQueryText.xTF))                               'DOUBLE,       -- X方向部材主材断面tf
								Case SqlQueryText.xRR : CJJSTAdata(wCount).XShape.RR = CDbl(datareader(SqlQueryText.xRR))                               'DOUBLE,       -- X方向部材主材断面r
								' CInt rounds to the nearest even integer, so a stored real value
								' of 2.5 becomes 2 and 3.5 becomes 4, while a stored integer
								' passes through unchanged.
								Case SqlQueryText.xMM : CJJSTAdata(wCount).XShape.MM = CInt(datareader(SqlQueryText.xMM))                               'INT,          -- X方向主筋材料No(C被り用)
								Case SqlQueryText.yKEI : CJJSTAdata(wCount).YShape.KEI = CStr(datareader(SqlQueryText.yKEI))                              'TEXT,         -- Y方向部材主材形鋼種 H,T,C,L,BH,THC,THL,THH,CFHB,CFHR,CFL,ST,RB,φ
								Case SqlQueryText.yHH : CJJSTAdata(wCount).YShape.HH = CDbl(datareader(SqlQueryText.yHH))                               'DOUBLE,       -- Y方向部材主材断面H
								Case SqlQueryText.yBB : CJJSTAdata(wCount).YShape.BB = CDbl(datareader(SqlQueryText.yBB))                               'DOUBLE,       -- Y方向部材主材断面B
								Case SqlQueryText.yTW : CJJSTAdata(wCount).YShape.TW = CDbl(datareader(SqlQueryText.yTW))                               'DOUBLE,       -- Y方向部材主材断面tw
								Case SqlQueryText.yTF : CJJSTAdata(wCount).YShape.TF = CDbl(datareader(SqlQueryText.yTF))                               'DOUBLE,       -- Y方向部材主材断面tf
								Case SqlQueryText.yRR : CJJSTAdata(wCount).YShape.RR = CDbl(datareader(SqlQueryText.yRR))                               'DOUBLE,       -- Y方向部材主材断面r
								Case SqlQueryText.yMM : CJJSTAdata(wCount).YShape.MM = CInt(datareader(SqlQueryText.yMM))                               'INT,          -- Y方向主筋材料No(C被り用)


								' From here to XWeb2BH, each column fills the XJOIN member of the
								' same name. The count columns use CInt, the dimension columns use
								' CDbl, and the grade columns use CStr.
								Case SqlQueryText.XFNN : CJJSTAdata(wCount).XJOIN.FNN = CInt(datareader(SqlQueryText.XFNN))                              'INT,          -- Ｘ上下フランジ添板枚数
								Case SqlQueryText.XFBN : CJJSTAdata(wCount).XJOIN.FBN = CInt(datareader(SqlQueryText.XFBN))                              'INT,          -- Ｘ上下フランジ添板 鋼種・規格
								Case SqlQueryText.XFBKei : CJJSTAdata(wCount).XJOIN.FBKEI = CStr(datareader(SqlQueryText.XFBKei))                          'TEXT,         -- Ｘ上下フランジ添板 鋼種・規格
								Case SqlQueryText.XFT1 : CJJSTAdata(wCount).XJOIN.FT1 = CDbl(datareader(SqlQueryText.XFT1))                             'DOUBLE,       -- Ｘ上下フランジ添板 板厚(t1)
								Case SqlQueryText.XFT2 : CJJSTAdata(wCount).XJOIN.FT2 = CDbl(datareader(SqlQueryText.XFT2))                             'DOUBLE,       -- Ｘ上下フランジ添板 板厚(t2)
								Case SqlQueryText.XFlaPN : CJJSTAdata(wCount).XJOIN.FlaPN = CInt(datareader(SqlQueryText.XFlaPN))                            'INT,          -- Ｘ上下フランジ添板 H(ﾋﾟｯﾁ)
								Case SqlQueryText.XFlaPP : CJJSTAdata(wCount).XJOIN.FlaPP = CDbl(datareader(SqlQueryText.XFlaPP))                            'DOUBLE,       -- Ｘ上下フランジ添板 B(ﾋﾟｯﾁ)
								Case SqlQueryText.XFlaPE : CJJSTAdata(wCount).XJOIN.FlaPE = CDbl(datareader(SqlQueryText.XFlaPE))                            'DOUBLE,       -- Ｘ上下フランジ添板 B(ｴﾝﾄﾞ1)
								Case SqlQueryText.XFlaPES : CJJSTAdata(wCount).XJOIN.FlaPES = CDbl(datareader(SqlQueryText.XFlaPES))                          'DOUBLE,       -- Ｘ上下フランジ添板 B(ｴﾝﾄﾞ2)
								Case SqlQueryText.XFlaGN : CJJSTAdata(wCount).XJOIN.FlaGN = CInt(datareader(SqlQueryText.XFlaGN))                            'INT,          -- Ｘ上下フランジ添板 N(ｹﾞｰｼﾞ)
								Case SqlQueryText.XFlaGP : CJJSTAdata(wCount).XJOIN.FlaGP = CDbl(datareader(SqlQueryText.XFlaGP))                            'DOUBLE,       -- Ｘ上下フランジ添板 ｹﾞｰｼﾞ(H)
								Case SqlQueryText.XFlaGE : CJJSTAdata(wCount).XJOIN.FlaGE = CDbl(datareader(SqlQueryText.XFlaGE))                            'DOUBLE,       -- Ｘ上下フランジ添板 ｹﾞｰｼﾞ(e1)
								Case SqlQueryText.XFlaGES : CJJSTAdata(wCount).XJOIN.FlaGES = CDbl(datareader(SqlQueryText.XFlaGES))                          'DOUBLE,       -- Ｘ上下フランジ添板 ｹﾞｰｼﾞ(e2)
								Case SqlQueryText.XFlaBH : CJJSTAdata(wCount).XJOIN.FlaBH = CDbl(datareader(SqlQueryText.XFlaBH))                            'DOUBLE,       -- Ｘ上下フランジ添板幅
								Case SqlQueryText.Xw1N : CJJSTAdata(wCount).XJOIN.W1N = CInt(datareader(SqlQueryText.Xw1N))                                  'INT,          -- Ｘウェブ添板1枚数
								Case SqlQueryText.Xw1H3 : CJJSTAdata(wCount).XJOIN.W1H3 = CDbl(datareader(SqlQueryText.Xw1H3))                              'DOUBLE,       -- Ｘウェブ添板1(h1)(H3)
								Case SqlQueryText.Xw1BN : CJJSTAdata(wCount).XJOIN.W1BN = CInt(datareader(SqlQueryText.Xw1BN))                              'INT,          -- Ｘウェブ添板1規格
								Case SqlQueryText.Xw1BKei : CJJSTAdata(wCount).XJOIN.W1BKei = CStr(datareader(SqlQueryText.Xw1BKei))                        'TEXT,         -- Ｘウェブ添板1規格
								Case SqlQueryText.Xw1P3 : CJJSTAdata(wCount).XJOIN.W1P3 = CDbl(datareader(SqlQueryText.Xw1P3))                              'DOUBLE,       -- Ｘウェブ添板1 P(H3)
								Case SqlQueryText.Xw1T3 : CJJSTAdata(wCount).XJOIN.W1T3 = CDbl(datareader(SqlQueryText.Xw1T3))                              'DOUBLE,       -- Ｘウェブ添板1 t3
								Case SqlQueryText.XWeb1PN : CJJSTAdata(wCount).XJOIN.Web1PN = CInt(datareader(SqlQueryText.XWeb1PN))                        'INT,          -- Ｘウェブ添板1 N(ﾋﾟｯﾁ)
								Case SqlQueryText.XWeb1PP : CJJSTAdata(wCount).XJOIN.Web1PP = CDbl(datareader(SqlQueryText.XWeb1PP))                        'DOUBLE,       -- Ｘウェブ添板1 ﾋﾟｯﾁ(P)
								Case SqlQueryText.XWeb1PE : CJJSTAdata(wCount).XJOIN.Web1PE = CDbl(datareader(SqlQueryText.XWeb1PE))                        'DOUBLE,       -- Ｘウェブ添板1 ﾋﾟｯﾁ(e1)
								Case SqlQueryText.XWeb1PES : CJJSTAdata(wCount).XJOIN.Web1PES = CDbl(datareader(SqlQueryText.XWeb1PES))                     'DOUBLE,       -- Ｘウェブ添板1 ピッチ(e2)
								Case SqlQueryText.XWeb1GN : CJJSTAdata(wCount).XJOIN.Web1GN = CInt(datareader(SqlQueryText.XWeb1GN))                        'INT,          -- Ｘウェブ添板1 N(ｹﾞｰｼﾞ)
								Case SqlQueryText.XWeb1GP : CJJSTAdata(wCount).XJOIN.Web1GP = CDbl(datareader(SqlQueryText.XWeb1GP))                        'DOUBLE,       -- Ｘウェブ添板1 ｹﾞｰｼﾞ(H)
								Case SqlQueryText.XWeb1GE : CJJSTAdata(wCount).XJOIN.Web1GE = CDbl(datareader(SqlQueryText.XWeb1GE))                        'DOUBLE,       -- Ｘウェブ添板1 ｹﾞｰｼﾞ(e1)
								Case SqlQueryText.XWeb1GES : CJJSTAdata(wCount).XJOIN.Web1GES = CDbl(datareader(SqlQueryText.XWeb1GES))                     'DOUBLE,       -- Ｘウェブ添板1 ｹﾞｰｼﾞ(e2)
								Case SqlQueryText.XWeb1BH : CJJSTAdata(wCount).XJOIN.Web1BH = CDbl(datareader(SqlQueryText.XWeb1BH))                        'DOUBLE,       -- Ｘウェブ添板1幅
								Case SqlQueryText.Xw2N : CJJSTAdata(wCount).XJOIN.W2N = CInt(datareader(SqlQueryText.Xw2N))                                  'INT,          -- Ｘウェブ添板2 添板枚数
								Case SqlQueryText.Xw2H4 : CJJSTAdata(wCount).XJOIN.W2H4 = CDbl(datareader(SqlQueryText.Xw2H4))                              'DOUBLE,       -- Ｘウェブ添板2 h2(H4)
								Case SqlQueryText.Xw2BN : CJJSTAdata(wCount).XJOIN.W2BN = CInt(datareader(SqlQueryText.Xw2BN))                              'INT,          -- Ｘウェブ添板2 鋼種・規格
								Case SqlQueryText.Xw2BKei : CJJSTAdata(wCount).XJOIN.W2BKei = CStr(datareader(SqlQueryText.Xw2BKei))                        'TEXT,         -- Ｘウェブ添板2 鋼種・規格
								Case SqlQueryText.Xw2P4 : CJJSTAdata(wCount).XJOIN.W2P4 = CDbl(datareader(SqlQueryText.Xw2P4))                              'DOUBLE,       -- Ｘウェブ添板2 P(H4)
								Case SqlQueryText.Xw2T4 : CJJSTAdata(wCount).XJOIN.W2T4 = CDbl(datareader(SqlQueryText.Xw2T4))                              'DOUBLE,       -- Ｘウェブ添板2 t4
								Case SqlQueryText.Xw2T5 : CJJSTAdata(wCount).XJOIN.W2T5 = CDbl(datareader(SqlQueryText.Xw2T5))                              'DOUBLE,       -- Ｘウェブ添板2 t5
								Case SqlQueryText.XWeb2PN : CJJSTAdata(wCount).XJOIN.Web2PN = CInt(datareader(SqlQueryText.XWeb2PN))                        'INT,          -- Ｘウェブ添板2 N(ﾋﾟｯﾁ)
								Case SqlQueryText.XWeb2PP : CJJSTAdata(wCount).XJOIN.Web2PP = CDbl(datareader(SqlQueryText.XWeb2PP))                        'DOUBLE,       -- Ｘウェブ添板2 ﾋﾟｯﾁ(P)
								Case SqlQueryText.XWeb2PE : CJJSTAdata(wCount).XJOIN.Web2PE = CDbl(datareader(SqlQueryText.XWeb2PE))                        'DOUBLE,       -- Ｘウェブ添板2 ﾋﾟｯﾁ(e1)
								Case SqlQueryText.XWeb2PES : CJJSTAdata(wCount).XJOIN.Web2PES = CDbl(datareader(SqlQueryText.XWeb2PES))                     'DOUBLE,       -- Ｘウェブ添板2 ピッチ(e2)
								Case SqlQueryText.XWeb2GN : CJJSTAdata(wCount).XJOIN.Web2GN = CInt(datareader(SqlQueryText.XWeb2GN))                        'INT,          -- Ｘウェブ添板2 N(ｹﾞｰｼﾞ)
								Case SqlQueryText.XWeb2GP : CJJSTAdata(wCount).XJOIN.Web2GP = CDbl(datareader(SqlQueryText.XWeb2GP))                        'DOUBLE,       -- Ｘウェブ添板2 ｹﾞｰｼﾞ(H)
								Case SqlQueryText.XWeb2GE : CJJSTAdata(wCount).XJOIN.Web2GE = CDbl(datareader(SqlQueryText.XWeb2GE))                        'DOUBLE,       -- Ｘウェブ添板2 ｹﾞｰｼﾞ(e1)
								Case SqlQueryText.XWeb2GES : CJJSTAdata(wCount).XJOIN.Web2GES = CDbl(datareader(SqlQueryText.XWeb2GES))                     'DOUBLE,       -- Ｘウェブ添板2 ｹﾞｰｼﾞ(e2)
								Case SqlQueryText.XWeb2BH : CJJSTAdata(wCount).XJOIN.Web2BH = CDbl(datareader(SqlQueryText.XWeb2BH))                        'DOUBLE,       -- Ｘウェブ添板2幅

								' The YJOIN cases mirror the XJOIN block one for one, so a column
								' added to one direction usually needs its twin case here too.
								Case SqlQueryText.YFNN : CJJSTAdata(wCount).YJOIN.FNN = CInt(datareader(SqlQueryText.YFNN))                               'INT,          -- Ｙ上下フランジ添板枚数
								Case SqlQueryText.YFBN : CJJSTAdata(wCount).YJOIN.FBN = CInt(datareader(SqlQueryText.YFBN))                               'INT,          -- Ｙ上下フランジ添板 鋼種・規格
								Case SqlQueryText.YFBKei : CJJSTAdata(wCount).YJOIN.FBKEI = CStr(datareader(SqlQueryText.YFBKei))                            'TEXT,         -- Ｙ上下フランジ添板 鋼種・規格
								Case SqlQueryText.YFT1 : CJJSTAdata(wCount).YJOIN.FT1 = CDbl(datareader(SqlQueryText.YFT1))                              'DOUBLE,       -- Ｙ上下フランジ添板 板厚(t1)
								Case SqlQueryText.YFT2 : CJJSTAdata(wCount).YJOIN.FT2 = CDbl(datareader(SqlQueryText.YFT2))                              'DOUBLE,       -- Ｙ上下フランジ添板 板厚(t2)
								Case SqlQueryText.YFlaPN : CJJSTAdata(wCount).YJOIN.FlaPN = CInt(datareader(SqlQueryText.YFlaPN))                            'INT,          -- Ｙ上下フランジ添板 H(ﾋﾟｯﾁ)
								Case SqlQueryText.YFlaPP : CJJSTAdata(wCount).YJOIN.FlaPP = CDbl(datareader(SqlQueryText.YFlaPP))                            'DOUBLE,       -- Ｙ上下フランジ添板 B(ﾋﾟｯﾁ)
								Case SqlQueryText.YFlaPE : CJJSTAdata(wCount).YJOIN.FlaPE = CDbl(datareader(SqlQueryText.YFlaPE))                            'DOUBLE,       -- Ｙ上下フランジ添板 B(ｴﾝﾄﾞ1)
								Case SqlQueryText.YFlaPES : CJJSTAdata(wCount).YJOIN.FlaPES = CDbl(datareader(SqlQueryText.YFlaPES))                         'DOUBLE,       -- Ｙ上下フランジ添板 B(ｴﾝﾄﾞ2)
								Case SqlQueryText.YFlaGN : CJJSTAdata(wCount).YJOIN.FlaGN = CInt(datareader(SqlQueryText.YFlaGN))                            'INT,          -- Ｙ上下フランジ添板 N(ｹﾞｰｼﾞ)
								Case SqlQueryText.YFlaGP : CJJSTAdata(wCount).YJOIN.FlaGP = CDbl(datareader(SqlQueryText.YFlaGP))                           'DOUBLE,       -- Ｙ上下フランジ添板 ｹﾞｰｼﾞ(H)
								Case SqlQueryText.YFlaGE : CJJSTAdata(wCount).YJOIN.FlaGE = CDbl(datareader(SqlQueryText.YFlaGE))                            'DOUBLE,       -- Ｙ上下フランジ添板 ｹﾞｰｼﾞ(e1)
								Case SqlQueryText.YFlaGES : CJJSTAdata(wCount).YJOIN.FlaGES = CDbl(datareader(SqlQueryText.YFlaGES))                        'DOUBLE,       -- Ｙ上下フランジ添板 ｹﾞｰｼﾞ(e2)
								Case SqlQueryText.YFlaBH : CJJSTAdata(wCount).YJOIN.FlaBH = CDbl(datareader(SqlQueryText.YFlaBH))                           'DOUBLE,       -- Ｙ上下フランジ添板幅
								Case SqlQueryText.Yw1N : CJJSTAdata(wCount).YJOIN.W1N = CInt(datareader(SqlQueryText.Yw1N))                                  'INT,          -- Ｙウェブ添板1枚数
								Case SqlQueryText.Yw1H3 : CJJSTAdata(wCount).YJOIN.W1H3 = CDbl(datareader(SqlQueryText.Yw1H3))                              'DOUBLE,       -- Ｙウェブ添板1(h1)(H3)
								Case SqlQueryText.Yw1BN : CJJSTAdata(wCount).YJOIN.W1BN = CInt(datareader(SqlQueryText.Yw1BN))                              'INT,          -- Ｙウェブ添板1規格
								Case SqlQueryText.Yw1BKei : CJJSTAdata(wCount).YJOIN.W1BKei = CStr(datareader(SqlQueryText.Yw1BKei))                        'TEXT,         -- Ｙウェブ添板1規格
								Case SqlQueryText.Yw1P3 : CJJSTAdata(wCount).YJOIN.W1P3 = CDbl(datareader(SqlQueryText.Yw1P3))                              'DOUBLE,       -- Ｙウェブ添板1 P(H3)
								Case SqlQueryText.Yw1t3 : CJJSTAdata(wCount).YJOIN.W1T3 = CDbl(datareader(SqlQueryText.Yw1t3))                              'DOUBLE,       -- Ｙウェブ添板1 t3
								Case SqlQueryText.YWeb1PN : CJJSTAdata(wCount).YJOIN.Web1PN = CInt(datareader(SqlQueryText.YWeb1PN))                        'INT,          -- Ｙウェブ添板1 N(ﾋﾟｯﾁ)
								Case SqlQueryText.YWeb1PP : CJJSTAdata(wCount).YJOIN.Web1PP = CDbl(datareader(SqlQueryText.YWeb1PP))                        'DOUBLE,       -- Ｙウェブ添板1 ﾋﾟｯﾁ(P)
								Case SqlQueryText.YWeb1PE : CJJSTAdata(wCount).YJOIN.Web1PE = CDbl(datareader(SqlQueryText.YWeb1PE))                        'DOUBLE,       -- Ｙウェブ添板1 ﾋﾟｯﾁ(e1)
								Case SqlQueryText.YWeb1PES : CJJSTAdata(wCount).YJOIN.Web1PES = CDbl(datareader(SqlQueryText.YWeb1PES))                     'DOUBLE,       -- Ｙウェブ添板1 ピッチ(e2)
								Case SqlQueryText.YWeb1GN : CJJSTAdata(wCount).YJOIN.Web1GN = CInt(datareader(SqlQueryText.YWeb1GN))                        'INT,          -- Ｙウェブ添板1 N(ｹﾞｰｼﾞ)
								Case SqlQueryText.YWeb1GP : CJJSTAdata(wCount).YJOIN.Web1GP = CDbl(datareader(SqlQueryText.YWeb1GP))                        'DOUBLE,       -- Ｙウェブ添板1 ｹﾞｰｼﾞ(H)
								Case SqlQueryText.YWeb1GE : CJJSTAdata(wCount).YJOIN.Web1GE = CDbl(datareader(SqlQueryText.YWeb1GE))                        'DOUBLE,       -- Ｙウェブ添板1 ｹﾞｰｼﾞ(e1)
								Case SqlQueryText.YWeb1GES : CJJSTAdata(wCount).YJOIN.Web1GES = CDbl(datareader(SqlQueryText.YWeb1GES))                     'DOUBLE,       -- Ｙウェブ添板1 ｹﾞｰｼﾞ(e2)
								Case SqlQueryText.YWeb1BH : CJJSTAdata(wCount).YJOIN.Web1BH = CDbl(datareader(SqlQueryText.YWeb1BH))                        'DOUBLE,       -- Ｙウェブ添板1幅
								Case SqlQueryText.Yw2N : CJJSTAdata(wCount).YJOIN.W2N = CInt(datareader(SqlQueryText.Yw2N))                                  'INT,          -- Ｙウェブ添板2 添板枚数
								Case SqlQueryText.Yw2H4 : CJJSTAdata(wCount).YJOIN.W2H4 = CDbl(datareader(SqlQueryText.Yw2H4))                              'DOUBLE,       -- Ｙウェブ添板2 h2(H4)
								Case SqlQueryText.Yw2BN : CJJSTAdata(wCount).YJOIN.W2BN = CInt(datareader(SqlQueryText.Yw2BN))                              'INT,          -- Ｙウェブ添板2 鋼種・規格
								Case SqlQueryText.Yw2BKei : CJJSTAdata(wCount).YJOIN.W2BKei = CStr(datareader(SqlQueryText.Yw2BKei))                        'TEXT,         -- Ｙウェブ添板2 鋼種・規格
								Case SqlQueryText.Yw2P4 : CJJSTAdata(wCount).YJOIN.W2P4 = CDbl(datareader(SqlQueryText.Yw2P4))                              'DOUBLE,       -- Ｙウェブ添板2 P(H4)
								Case SqlQueryText.Yw2T4 : CJJSTAdata(wCount).YJOIN.W2T4 = CDbl(datareader(SqlQueryText.Yw2T4))                              'DOUBLE,       -- Ｙウェブ添板2 t4
								Case SqlQueryText.Yw2t5 : CJJSTAdata(wCount).YJOIN.W2T5 = CDbl(datareader(SqlQueryText.Yw2t5))                              'DOUBLE,       -- Ｙウェブ添板2 t5
								Case SqlQueryText.YWeb2PN : CJJSTAdata(wCount).YJOIN.Web2PN = CInt(datareader(SqlQueryText.YWeb2PN))                        'INT,          -- Ｙウェブ添板2 N(ﾋﾟｯﾁ)
								Case SqlQueryText.YWeb2PP : CJJSTAdata(wCount).YJOIN.Web2PP = CDbl(datareader(SqlQueryText.YWeb2PP))                        'DOUBLE,       -- Ｙウェブ添板2 ﾋﾟｯﾁ(P)
								Case SqlQueryText.YWeb2PE : CJJSTAdata(wCount).YJOIN.Web2PE = CDbl(datareader(SqlQueryText.YWeb2PE))                        'DOUBLE,       -- Ｙウェブ添板2 ﾋﾟｯﾁ(e1)
								Case SqlQueryText.YWeb2PES : CJJSTAdata(wCount).YJOIN.Web2PES = CDbl(datareader(SqlQueryText.YWeb2PES))                     'DOUBLE,       -- Ｙウェブ添板2 ピッチ(e2)
								Case SqlQueryText.YWeb2GN : CJJSTAdata(wCount).YJOIN.Web2GN = CInt(datareader(SqlQueryText.YWeb2GN))                        'INT,          -- Ｙウェブ添板2 N(ｹﾞｰｼﾞ)
								Case SqlQueryText.YWeb2GP : CJJSTAdata(wCount).YJOIN.Web2GP = CDbl(datareader(SqlQueryText.YWeb2GP))                        'DOUBLE,       -- Ｙウェブ添板2 ｹﾞｰｼﾞ(H)
								Case SqlQueryText.YWeb2GE : CJJSTAdata(wCount).YJOIN.Web2GE = CDbl(datareader(SqlQueryText.YWeb2GE))                        'DOUBLE,       -- Ｙウェブ添板2 ｹﾞｰｼﾞ(e1)
								Case SqlQueryText.YWeb2GES : CJJSTAdata(wCount).YJOIN.Web2GES = CDbl(datareader(SqlQueryText.YWeb2GES))                     'DOUBLE,       -- Ｙウェブ添板2 ｹﾞｰｼﾞ(e2)
								Case SqlQueryText.YWeb2BH : CJJSTAdata(wCount).YJOIN.Web2BH = CDbl(datareader(SqlQueryText.YWeb2BH))                        'DOUBLE,       -- Ｙウェブ添板2幅

								' The Flag column is stored as ActiveFlag, and CInt rounds it the
								' same way as the other integer fields.
								Case SqlQueryText.Flag : CJJSTAdata(wCount).ActiveFlag = CInt(datareader(SqlQueryText.Flag))                      'INT,          -- 表示フラグ
							End Select
						End If
					Next fld
					' The index advances once per pass whether or not any column was copied, so a
					' row whose columns are all NULL still uses a slot.
					wCount += 1
				Loop While datareader.HasRows()
                '最後まで正常に読み込めていればエラーコードは０（初期値）。レコードを最後まで読みきっていない場合はエラーコードを設定
                If wCount < 2 Then
                    ' wCount is still 1 only when the loop exited on its first pass. That means
                    ' the count said there were rows but the query returned none, and the mismatch
                    ' is reported as 10000.
                    ReadCJJSTA = 10000
                End If
                'リーダーを閉じる
                datareader.Close()
                End Using
			Catch ex As SQLiteException
				' The SQLite error code is returned unchanged as the result. This branch does not
				' update _lastErrorMessage, so that field may still hold a message from an earlier
				' failure.
				ReadCJJSTA = ex.ErrorCode
			Catch ex As Exception
				' For any other exception, such as a failed CStr, CDbl or CInt conversion or an
				' array index out of range, the message is kept in _lastErrorMessage and the
				' result is fixed at 10000.
				_lastErrorMessage = ex.Message
				ReadCJJSTA = 10000
			End Try
		End If

		' Any non-zero result marks the database object as failed. This method never sets
		' _succeeded back to True, so an earlier failure stays recorded after a later successful
		' read.
		If ReadCJJSTA <> 0 Then
			_succeeded = False
		End If

		'ｸﾛｰｽﾞでなければ ｸﾛｰｽﾞにする
        If AutoAccess Then
            ' The final close runs after both the success path and the Catch paths, because the
            ' Try block handles every exception before reaching this point.
            Call Close()
        End If

    End Function
#End Region


End Class
