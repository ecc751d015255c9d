Partial Public Class DB

#Region "SCAD_MMサイズレイアウト 更新・挿入"

	''' <summary>SCADレイアウト(SCAD_MMサイズレイアウト) 更新・挿入</summary>
	''' <param name="data">対象データ</param>
	''' <param name="recordId">データレコードID</param>
	''' <param name="isUpdate">更新=True、挿入=False</param>
	Private Function SaveMapData(ByVal recordId As Integer, ByVal data As FileFormat.ScadDwMsizexStructure, ByVal isUpdate As Boolean) As Integer

		' Result codes are 0 for success or null data, the SQLite error code for a database
		' failure, and 10000 for any other exception.
		Dim result As Integer
		' ret carries the working code through both branches. On the null-data branch it is never
		' changed, so its starting 0 is what the method returns. Otherwise ExecuteNonQuery or one
		' of the catch blocks overwrites it before it is copied to result.
		Dim ret As Integer = 0
		' verb starts empty, but both arms of the isUpdate test below assign it before sql is
		' built, so the empty value never reaches the statement.
		Dim verb As String = ""
		' sql is assigned only on the non-null branch and is rebuilt from the start on every call.
		' No text from an earlier call carries over into it.
		Dim sql As String = ""

		' Null data skips the database entirely and returns 0, the same value a successful save
		' returns. No error message is recorded on this path.
		If data Is Nothing Then

			' Changing the starting value of ret would change what a call with null data returns,
			' because this branch copies ret unchanged.
			result = ret

		Else

			' Insert and update differ only in this verb fragment. Everything appended after it,
			' and every parameter bound below, is shared by both statements, so a column added for
			' one form must also work in the other.
			If isUpdate Then
				' The fragment calls from here down to the Try are outside any exception handler.
				' An exception thrown while the statement is being built leaves the method
				' directly instead of being turned into 10000, and _lastErrorMessage is not set
				' for it.
				verb = Queries.SqlQueryText.fch()
			Else
				' isUpdate is read only by this test. After it, both forms follow one path through
				' binding, execution and the folding of the result.
				verb = Queries.SqlQueryText.fci()
			End If

			' The fragments are joined in a fixed order to build a single statement. Moving,
			' dropping or repeating a fragment changes that statement, and every placeholder it
			' names must have a parameter of the same name added below.
			sql = Queries.SqlQueryText.cta() & verb & Queries.SqlQueryText.ctb()
			' ctc follows cta, the verb and ctb. The remaining appends, down to fmv, are taken in
			' exactly the order listed, so a fragment's place in this list is its place in the
			' statement text.
			sql &= Queries.SqlQueryText.ctc()
			' Each &= makes a new string holding all the text so far, because .NET strings cannot
			' be changed in place. The growing statement is therefore copied again on every append
			' and rebuilt in full on every call to this method.
			sql &= Queries.SqlQueryText.fcj()
			sql &= Queries.SqlQueryText.fck()
			sql &= Queries.SqlQueryText.fcl()
			sql &= Queries.SqlQueryText.fcm()
			sql &= Queries.SqlQueryText.fcn()
			sql &= Queries.SqlQueryText.fco()
			sql &= Queries.SqlQueryText.fcp()
			sql &= Queries.SqlQueryText.fcq()
			sql &= Queries.SqlQueryText.fcr()
			sql &= Queries.SqlQueryText.fcs()
			sql &= Queries.SqlQueryText.fct()
			sql &= Queries.SqlQueryText.fcu()
			sql &= Queries.SqlQueryText.fcv()
			sql &= Queries.SqlQueryText.fcw()
			sql &= Queries.SqlQueryText.fcx()
			sql &= Queries.SqlQueryText.fcy()
			sql &= Queries.SqlQueryText.fcz()
			sql &= Queries.SqlQueryText.fda()
			sql &= Queries.SqlQueryText.fdb()
			sql &= Queries.SqlQueryText.fdc()
			sql &= Queries.SqlQueryText.fdd()
			sql &= Queries.SqlQueryText.fde()
			sql &= Queries.SqlQueryText.fdf()
			sql &= Queries.SqlQueryText.fdg()
			sql &= Queries.SqlQueryText.fdh()
			sql &= Queries.SqlQueryText.fdi()
			sql &= Queries.SqlQueryText.fdj()
			sql &= Queries.SqlQueryText.fdk()
			sql &= Queries.SqlQueryText.fdl()
			sql &= Queries.SqlQueryText.fdm()
			sql &= Queries.SqlQueryText.fdn()
			sql &= Queries.SqlQueryText.fdo()
			sql &= Queries.SqlQueryText.fdp()
			sql &= Queries.SqlQueryText.fdq()
			sql &= Queries.SqlQueryText.fdr()
			sql &= Queries.SqlQueryText.fds()
			sql &= Queries.SqlQueryText.fdt()
			sql &= Queries.SqlQueryText.fdu()
			sql &= Queries.SqlQueryText.fdv()
			sql &= Queries.SqlQueryText.fdw()
			sql &= Queries.SqlQueryText.fdx()
			sql &= Queries.SqlQueryText.fdy()
			sql &= Queries.SqlQueryText.fdz()
			sql &= Queries.SqlQueryText.fea()
			sql &= Queries.SqlQueryText.feb()
			sql &= Queries.SqlQueryText.fec()
			sql &= Queries.SqlQueryText.fed()
			sql &= Queries.SqlQueryText.fee()
			sql &= Queries.SqlQueryText.fef()
			sql &= Queries.SqlQueryText.feg()
			sql &= Queries.SqlQueryText.feh()
			sql &= Queries.SqlQueryText.fei()
			sql &= Queries.SqlQueryText.fej()
			sql &= Queries.SqlQueryText.fek()
			sql &= Queries.SqlQueryText.fel()
			sql &= Queries.SqlQueryText.fem()
			sql &= Queries.SqlQueryText.fen()
			' kac is appended between fen and feo. Names from outside the f run, here and further
			' down, sit where the statement needs them, so letter order is no guide to where a new
			' fragment belongs.
			sql &= Queries.SqlQueryText.kac()
			sql &= Queries.SqlQueryText.feo()
			sql &= Queries.SqlQueryText.fep()
			sql &= Queries.SqlQueryText.feq()
			sql &= Queries.SqlQueryText.fer()
			sql &= Queries.SqlQueryText.fes()
			sql &= Queries.SqlQueryText.fet()
			sql &= Queries.SqlQueryText.feu()
			sql &= Queries.SqlQueryText.fev()
			sql &= Queries.SqlQueryText.few()
			sql &= Queries.SqlQueryText.fex()
			sql &= Queries.SqlQueryText.fey()
			sql &= Queries.SqlQueryText.fez()
			sql &= Queries.SqlQueryText.ffa()
			sql &= Queries.SqlQueryText.ffb()
			sql &= Queries.SqlQueryText.ffc()
			sql &= Queries.SqlQueryText.ffd()
			sql &= Queries.SqlQueryText.ffe()
			sql &= Queries.SqlQueryText.fff()
			sql &= Queries.SqlQueryText.ffg()
			sql &= Queries.SqlQueryText.ffh()
			sql &= Queries.SqlQueryText.ffi()
			sql &= Queries.SqlQueryText.ffj()
			sql &= Queries.SqlQueryText.ffk()
			sql &= Queries.SqlQueryText.ffl()
			sql &= Queries.SqlQueryText.ffm()
			sql &= Queries.SqlQueryText.ffn()
			sql &= Queries.SqlQueryText.ffo()
			sql &= Queries.SqlQueryText.ffp()
			sql &= Queries.SqlQueryText.ffq()
			sql &= Queries.SqlQueryText.ffr()
			sql &= Queries.SqlQueryText.ffs()
			' kad falls between ffs and fft. Moving it to the end of the list, or next to kac,
			' would change the statement even though the set of fragments stays the same.
			sql &= Queries.SqlQueryText.kad()
			sql &= Queries.SqlQueryText.fft()
			sql &= Queries.SqlQueryText.ffu()
			sql &= Queries.SqlQueryText.ffv()
			sql &= Queries.SqlQueryText.ffw()
			sql &= Queries.SqlQueryText.ffx()
			sql &= Queries.SqlQueryText.ffy()
			sql &= Queries.SqlQueryText.ffz()
			sql &= Queries.SqlQueryText.fga()
			sql &= Queries.SqlQueryText.fgb()
			sql &= Queries.SqlQueryText.fgc()
			sql &= Queries.SqlQueryText.fgd()
			sql &= Queries.SqlQueryText.fge()
			sql &= Queries.SqlQueryText.fgf()
			sql &= Queries.SqlQueryText.fgg()
			sql &= Queries.SqlQueryText.fgh()
			sql &= Queries.SqlQueryText.fgi()
			sql &= Queries.SqlQueryText.fgj()
			sql &= Queries.SqlQueryText.fgk()
			sql &= Queries.SqlQueryText.fgl()
			' The fragment calls take no arguments and receive nothing from data or recordId.
			' Every value reaches the statement only through the named parameters bound inside the
			' With block below.
			sql &= Queries.SqlQueryText.fgm()
			sql &= Queries.SqlQueryText.fgn()
			sql &= Queries.SqlQueryText.fgo()
			sql &= Queries.SqlQueryText.fgp()
			sql &= Queries.SqlQueryText.fgq()
			sql &= Queries.SqlQueryText.fgr()
			sql &= Queries.SqlQueryText.fgs()
			sql &= Queries.SqlQueryText.fgt()
			sql &= Queries.SqlQueryText.fgu()
			sql &= Queries.SqlQueryText.fgv()
			sql &= Queries.SqlQueryText.fgw()
			sql &= Queries.SqlQueryText.fgx()
			sql &= Queries.SqlQueryText.fgy()
			sql &= Queries.SqlQueryText.fgz()
			sql &= Queries.SqlQueryText.fha()
			sql &= Queries.SqlQueryText.fhb()
			sql &= Queries.SqlQueryText.fhc()
			sql &= Queries.SqlQueryText.fhd()
			sql &= Queries.SqlQueryText.fhe()
			sql &= Queries.SqlQueryText.fhf()
			sql &= Queries.SqlQueryText.fhg()
			sql &= Queries.SqlQueryText.fhh()
			sql &= Queries.SqlQueryText.fhi()
			sql &= Queries.SqlQueryText.fhj()
			sql &= Queries.SqlQueryText.fhk()
			sql &= Queries.SqlQueryText.fhl()
			sql &= Queries.SqlQueryText.fhm()
			sql &= Queries.SqlQueryText.fhn()
			sql &= Queries.SqlQueryText.fho()
			' cti and ctj are added as a pair between fho and fhp. Like the cta, ctb and ctc calls
			' at the start, they come from outside the f run, and their position is set by the
			' statement rather than by their names.
			sql &= Queries.SqlQueryText.cti()
			sql &= Queries.SqlQueryText.ctj()
			sql &= Queries.SqlQueryText.fhp()
			sql &= Queries.SqlQueryText.fhq()
			sql &= Queries.SqlQueryText.fhr()
			sql &= Queries.SqlQueryText.fhs()
			sql &= Queries.SqlQueryText.fht()
			sql &= Queries.SqlQueryText.fhu()
			sql &= Queries.SqlQueryText.fhv()
			sql &= Queries.SqlQueryText.fhw()
			sql &= Queries.SqlQueryText.fhx()
			sql &= Queries.SqlQueryText.fhy()
			sql &= Queries.SqlQueryText.fhz()
			sql &= Queries.SqlQueryText.fia()
			sql &= Queries.SqlQueryText.fib()
			sql &= Queries.SqlQueryText.fic()
			sql &= Queries.SqlQueryText.fid()
			sql &= Queries.SqlQueryText.fie()
			sql &= Queries.SqlQueryText.fif()
			sql &= Queries.SqlQueryText.fig()
			sql &= Queries.SqlQueryText.fih()
			sql &= Queries.SqlQueryText.fii()
			sql &= Queries.SqlQueryText.fij()
			sql &= Queries.SqlQueryText.fik()
			sql &= Queries.SqlQueryText.fil()
			sql &= Queries.SqlQueryText.fim()
			sql &= Queries.SqlQueryText.fin()
			sql &= Queries.SqlQueryText.fio()
			sql &= Queries.SqlQueryText.fip()
			sql &= Queries.SqlQueryText.fiq()
			sql &= Queries.SqlQueryText.fir()
			sql &= Queries.SqlQueryText.fis()
			sql &= Queries.SqlQueryText.fit()
			sql &= Queries.SqlQueryText.fiu()
			sql &= Queries.SqlQueryText.fiv()
			sql &= Queries.SqlQueryText.fiw()
			sql &= Queries.SqlQueryText.fix()
			sql &= Queries.SqlQueryText.fiy()
			sql &= Queries.SqlQueryText.fiz()
			sql &= Queries.SqlQueryText.fja()
			sql &= Queries.SqlQueryText.fjb()
			sql &= Queries.SqlQueryText.fjc()
			sql &= Queries.SqlQueryText.fjd()
			sql &= Queries.SqlQueryText.fje()
			sql &= Queries.SqlQueryText.fjf()
			sql &= Queries.SqlQueryText.fjg()
			sql &= Queries.SqlQueryText.fjh()
			sql &= Queries.SqlQueryText.fji()
			sql &= Queries.SqlQueryText.fjj()
			sql &= Queries.SqlQueryText.fjk()
			sql &= Queries.SqlQueryText.fjl()
			sql &= Queries.SqlQueryText.fjm()
			sql &= Queries.SqlQueryText.fjn()
			sql &= Queries.SqlQueryText.fjo()
			sql &= Queries.SqlQueryText.fjp()
			sql &= Queries.SqlQueryText.fjq()
			sql &= Queries.SqlQueryText.fjr()
			sql &= Queries.SqlQueryText.fjs()
			sql &= Queries.SqlQueryText.fjt()
			sql &= Queries.SqlQueryText.fju()
			sql &= Queries.SqlQueryText.fjv()
			sql &= Queries.SqlQueryText.fjw()
			sql &= Queries.SqlQueryText.fjx()
			sql &= Queries.SqlQueryText.fjy()
			sql &= Queries.SqlQueryText.fjz()
			sql &= Queries.SqlQueryText.fka()
			sql &= Queries.SqlQueryText.fkb()
			sql &= Queries.SqlQueryText.fkc()
			sql &= Queries.SqlQueryText.fkd()
			sql &= Queries.SqlQueryText.fke()
			sql &= Queries.SqlQueryText.fkf()
			' A fragment left out of this list is simply absent from the statement. Nothing here
			' checks that the text is complete, so a broken statement first shows up when
			' ExecuteNonQuery runs inside the Try and fails there.
			sql &= Queries.SqlQueryText.fkg()
			sql &= Queries.SqlQueryText.fkh()
			sql &= Queries.SqlQueryText.fki()
			sql &= Queries.SqlQueryText.fkj()
			sql &= Queries.SqlQueryText.fkk()
			sql &= Queries.SqlQueryText.fkl()
			sql &= Queries.SqlQueryText.fkm()
			sql &= Queries.SqlQueryText.fkn()
			sql &= Queries.SqlQueryText.fko()
			sql &= Queries.SqlQueryText.fkp()
			sql &= Queries.SqlQueryText.fkq()
			sql &= Queries.SqlQueryText.fkr()
			sql &= Queries.SqlQueryText.fks()
			sql &= Queries.SqlQueryText.fkt()
			sql &= Queries.SqlQueryText.fku()
			sql &= Queries.SqlQueryText.fkv()
			sql &= Queries.SqlQueryText.fkw()
			sql &= Queries.SqlQueryText.fkx()
			sql &= Queries.SqlQueryText.fky()
			sql &= Queries.SqlQueryText.fkz()
			sql &= Queries.SqlQueryText.fla()
			sql &= Queries.SqlQueryText.flb()
			sql &= Queries.SqlQueryText.flc()
			sql &= Queries.SqlQueryText.fld()
			sql &= Queries.SqlQueryText.fle()
			sql &= Queries.SqlQueryText.flf()
			sql &= Queries.SqlQueryText.flg()
			sql &= Queries.SqlQueryText.flh()
			sql &= Queries.SqlQueryText.fli()
			sql &= Queries.SqlQueryText.flj()
			sql &= Queries.SqlQueryText.flk()
			sql &= Queries.SqlQueryText.fll()
			sql &= Queries.SqlQueryText.flm()
			sql &= Queries.SqlQueryText.fln()
			sql &= Queries.SqlQueryText.flo()
			sql &= Queries.SqlQueryText.flp()
			sql &= Queries.SqlQueryText.flq()
			sql &= Queries.SqlQueryText.flr()
			sql &= Queries.SqlQueryText.fls()
			sql &= Queries.SqlQueryText.flt()
			sql &= Queries.SqlQueryText.flu()
			sql &= Queries.SqlQueryText.flv()
			sql &= Queries.SqlQueryText.flw()
			sql &= Queries.SqlQueryText.flx()
			sql &= Queries.SqlQueryText.fly()
			sql &= Queries.SqlQueryText.flz()
			sql &= Queries.SqlQueryText.fma()
			sql &= Queries.SqlQueryText.fmb()
			sql &= Queries.SqlQueryText.fmc()
			sql &= Queries.SqlQueryText.fmd()
			sql &= Queries.SqlQueryText.fme()
			sql &= Queries.SqlQueryText.fmf()
			sql &= Queries.SqlQueryText.fmg()
			sql &= Queries.SqlQueryText.fmh()
			sql &= Queries.SqlQueryText.fmi()
			sql &= Queries.SqlQueryText.fmj()
			sql &= Queries.SqlQueryText.fmk()
			sql &= Queries.SqlQueryText.fml()
			sql &= Queries.SqlQueryText.fmm()
			sql &= Queries.SqlQueryText.fmn()
			sql &= Queries.SqlQueryText.fmo()
			sql &= Queries.SqlQueryText.fmp()
			sql &= Queries.SqlQueryText.fmq()
			' kae is the last name from outside the f run, placed between fmq and fmr.
			sql &= Queries.SqlQueryText.kae()
			sql &= Queries.SqlQueryText.fmr()
			sql &= Queries.SqlQueryText.fms()
			sql &= Queries.SqlQueryText.fmt()
			sql &= Queries.SqlQueryText.fmu()
			' fmv ends the statement. Nothing is appended after this line, and sql is not used
			' again until it becomes CommandText once every parameter is bound.
			sql &= Queries.SqlQueryText.fmv()

			' The Try begins only after the statement text is complete. It covers parameter
			' binding, execution and the folding of the row count into the result code.
			Try

				' _command is neither created nor opened in this method, so it must already be
				' usable when the call arrives. If it is not, the failure from ExecuteNonQuery is
				' handled by one of the catch blocks below like any other failure.
				With _command

					' _command is a shared field, so parameters left from an earlier call must be
					' cleared first. If an exception stops binding part-way, a partial parameter
					' set stays on the command until the next call clears it.
					.Parameters.Clear()
					' recordId is bound for both insert and update, so the statement must
					' reference it in either form.
					.Parameters.Add(Queries.SqlQueryText.ctp(), DbType.Int32).Value = recordId

					' From here on, each setting is bound as three Double values, Tate, Aida and
					' Hi, read from a single Kanji or AN entry. Each parameter name must match the
					' placeholder its fragment places in the SQL above.
					.Parameters.Add(Queries.SqlQueryText.fmw(), DbType.Double).Value = data.Title.Fuse.Kanji.Tate
					' Within each triple the fragment names follow one another in letter order,
					' here fmw, fmx and fmy for Tate, Aida and Hi. Swapping two names would bind
					' each value to the other's placeholder without raising any error, as long as
					' both placeholders exist.
					.Parameters.Add(Queries.SqlQueryText.fmx(), DbType.Double).Value = data.Title.Fuse.Kanji.Aida
					.Parameters.Add(Queries.SqlQueryText.fmy(), DbType.Double).Value = data.Title.Fuse.Kanji.Hi

					' Title's entries are bound in the order Fuse, Jiku, FuseColumn, JikuDetail,
					' List. Each later group keeps this relative order for the entries it binds,
					' even where some of them are left out.
					.Parameters.Add(Queries.SqlQueryText.fmz(), DbType.Double).Value = data.Title.Jiku.Kanji.Tate
					.Parameters.Add(Queries.SqlQueryText.fna(), DbType.Double).Value = data.Title.Jiku.Kanji.Aida
					.Parameters.Add(Queries.SqlQueryText.fnb(), DbType.Double).Value = data.Title.Jiku.Kanji.Hi

					.Parameters.Add(Queries.SqlQueryText.fnc(), DbType.Double).Value = data.Title.FuseColumn.Kanji.Tate
					.Parameters.Add(Queries.SqlQueryText.fnd(), DbType.Double).Value = data.Title.FuseColumn.Kanji.Aida
					.Parameters.Add(Queries.SqlQueryText.fne(), DbType.Double).Value = data.Title.FuseColumn.Kanji.Hi

					.Parameters.Add(Queries.SqlQueryText.fnf(), DbType.Double).Value = data.Title.JikuDetail.Kanji.Tate
					.Parameters.Add(Queries.SqlQueryText.fng(), DbType.Double).Value = data.Title.JikuDetail.Kanji.Aida
					.Parameters.Add(Queries.SqlQueryText.fnh(), DbType.Double).Value = data.Title.JikuDetail.Kanji.Hi

					.Parameters.Add(Queries.SqlQueryText.fni(), DbType.Double).Value = data.Title.List.Kanji.Tate
					.Parameters.Add(Queries.SqlQueryText.fnj(), DbType.Double).Value = data.Title.List.Kanji.Aida
					.Parameters.Add(Queries.SqlQueryText.fnk(), DbType.Double).Value = data.Title.List.Kanji.Hi

					' Title is the only group that binds all five entries in both forms: the five
					' Kanji triples above, then the five AN triples starting here, in the same
					' entry order.
					.Parameters.Add(Queries.SqlQueryText.fnl(), DbType.Double).Value = data.Title.Fuse.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.fnm(), DbType.Double).Value = data.Title.Fuse.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.fnn(), DbType.Double).Value = data.Title.Fuse.AN.Hi

					.Parameters.Add(Queries.SqlQueryText.fno(), DbType.Double).Value = data.Title.Jiku.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.fnp(), DbType.Double).Value = data.Title.Jiku.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.fnq(), DbType.Double).Value = data.Title.Jiku.AN.Hi

					.Parameters.Add(Queries.SqlQueryText.fnr(), DbType.Double).Value = data.Title.FuseColumn.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.fns(), DbType.Double).Value = data.Title.FuseColumn.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.fnt(), DbType.Double).Value = data.Title.FuseColumn.AN.Hi

					.Parameters.Add(Queries.SqlQueryText.fnu(), DbType.Double).Value = data.Title.JikuDetail.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.fnv(), DbType.Double).Value = data.Title.JikuDetail.AN.Aida
					' This parameter name comes from kaf rather than from the surrounding fn run.
					' Keep it matched with the placeholder used in the SQL instead of renaming it
					' to fit the sequence.
					.Parameters.Add(Queries.SqlQueryText.kaf(), DbType.Double).Value = data.Title.JikuDetail.AN.Hi

					.Parameters.Add(Queries.SqlQueryText.fnw(), DbType.Double).Value = data.Title.List.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.fnx(), DbType.Double).Value = data.Title.List.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.fny(), DbType.Double).Value = data.Title.List.AN.Hi

					' Scale binds only AN values, for all five entries, which gives fifteen
					' parameters from fnz through fon.
					.Parameters.Add(Queries.SqlQueryText.fnz(), DbType.Double).Value = data.Scale.Fuse.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.foa(), DbType.Double).Value = data.Scale.Fuse.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.fob(), DbType.Double).Value = data.Scale.Fuse.AN.Hi

					.Parameters.Add(Queries.SqlQueryText.foc(), DbType.Double).Value = data.Scale.Jiku.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.fod(), DbType.Double).Value = data.Scale.Jiku.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.foe(), DbType.Double).Value = data.Scale.Jiku.AN.Hi

					.Parameters.Add(Queries.SqlQueryText.fof(), DbType.Double).Value = data.Scale.FuseColumn.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.fog(), DbType.Double).Value = data.Scale.FuseColumn.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.foh(), DbType.Double).Value = data.Scale.FuseColumn.AN.Hi

					.Parameters.Add(Queries.SqlQueryText.foi(), DbType.Double).Value = data.Scale.JikuDetail.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.foj(), DbType.Double).Value = data.Scale.JikuDetail.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.fok(), DbType.Double).Value = data.Scale.JikuDetail.AN.Hi

					.Parameters.Add(Queries.SqlQueryText.fol(), DbType.Double).Value = data.Scale.List.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.fom(), DbType.Double).Value = data.Scale.List.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.fon(), DbType.Double).Value = data.Scale.List.AN.Hi

					' ToriSunpo binds four AN entries and no List entry, so it contributes twelve
					' parameters rather than fifteen.
					.Parameters.Add(Queries.SqlQueryText.foo(), DbType.Double).Value = data.ToriSunpo.Fuse.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.fop(), DbType.Double).Value = data.ToriSunpo.Fuse.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.foq(), DbType.Double).Value = data.ToriSunpo.Fuse.AN.Hi

					' The name here is fos, directly after foq. As with kaf above, what matters is
					' that each name matches a placeholder in the statement, not that the run of
					' names has no gaps.
					.Parameters.Add(Queries.SqlQueryText.fos(), DbType.Double).Value = data.ToriSunpo.Jiku.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.fot(), DbType.Double).Value = data.ToriSunpo.Jiku.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.fou(), DbType.Double).Value = data.ToriSunpo.Jiku.AN.Hi

					.Parameters.Add(Queries.SqlQueryText.fov(), DbType.Double).Value = data.ToriSunpo.FuseColumn.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.fow(), DbType.Double).Value = data.ToriSunpo.FuseColumn.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.fox(), DbType.Double).Value = data.ToriSunpo.FuseColumn.AN.Hi

					.Parameters.Add(Queries.SqlQueryText.foy(), DbType.Double).Value = data.ToriSunpo.JikuDetail.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.foz(), DbType.Double).Value = data.ToriSunpo.JikuDetail.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.fpa(), DbType.Double).Value = data.ToriSunpo.JikuDetail.AN.Hi

					' ToriFugo has the same shape as ToriSunpo: four AN entries, no List entry and
					' no Kanji values, twelve parameters from fpb through fpm.
					.Parameters.Add(Queries.SqlQueryText.fpb(), DbType.Double).Value = data.ToriFugo.Fuse.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.fpc(), DbType.Double).Value = data.ToriFugo.Fuse.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.fpd(), DbType.Double).Value = data.ToriFugo.Fuse.AN.Hi

					.Parameters.Add(Queries.SqlQueryText.fpe(), DbType.Double).Value = data.ToriFugo.Jiku.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.fpf(), DbType.Double).Value = data.ToriFugo.Jiku.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.fpg(), DbType.Double).Value = data.ToriFugo.Jiku.AN.Hi

					.Parameters.Add(Queries.SqlQueryText.fph(), DbType.Double).Value = data.ToriFugo.FuseColumn.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.fpi(), DbType.Double).Value = data.ToriFugo.FuseColumn.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.fpj(), DbType.Double).Value = data.ToriFugo.FuseColumn.AN.Hi

					.Parameters.Add(Queries.SqlQueryText.fpk(), DbType.Double).Value = data.ToriFugo.JikuDetail.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.fpl(), DbType.Double).Value = data.ToriFugo.JikuDetail.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.fpm(), DbType.Double).Value = data.ToriFugo.JikuDetail.AN.Hi

					' KaiFugo binds its List Kanji entry first, then its Jiku, JikuDetail and List
					' AN entries. Unlike the groups above, it binds no Fuse or FuseColumn values.
					.Parameters.Add(Queries.SqlQueryText.fpn(), DbType.Double).Value = data.KaiFugo.List.Kanji.Tate
					.Parameters.Add(Queries.SqlQueryText.fpo(), DbType.Double).Value = data.KaiFugo.List.Kanji.Aida
					.Parameters.Add(Queries.SqlQueryText.fpp(), DbType.Double).Value = data.KaiFugo.List.Kanji.Hi

					' KaiFugo's twelve parameters run from fpn through fpy without a gap: three
					' Kanji values first, then nine AN values.
					.Parameters.Add(Queries.SqlQueryText.fpq(), DbType.Double).Value = data.KaiFugo.Jiku.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.fpr(), DbType.Double).Value = data.KaiFugo.Jiku.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.fps(), DbType.Double).Value = data.KaiFugo.Jiku.AN.Hi

					.Parameters.Add(Queries.SqlQueryText.fpt(), DbType.Double).Value = data.KaiFugo.JikuDetail.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.fpu(), DbType.Double).Value = data.KaiFugo.JikuDetail.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.fpv(), DbType.Double).Value = data.KaiFugo.JikuDetail.AN.Hi

					.Parameters.Add(Queries.SqlQueryText.fpw(), DbType.Double).Value = data.KaiFugo.List.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.fpx(), DbType.Double).Value = data.KaiFugo.List.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.fpy(), DbType.Double).Value = data.KaiFugo.List.AN.Hi

					' BuzaiFugo binds all five AN entries and no Kanji entries, fifteen parameters
					' from fpz through fqn.
					.Parameters.Add(Queries.SqlQueryText.fpz(), DbType.Double).Value = data.BuzaiFugo.Fuse.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.fqa(), DbType.Double).Value = data.BuzaiFugo.Fuse.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.fqb(), DbType.Double).Value = data.BuzaiFugo.Fuse.AN.Hi

					.Parameters.Add(Queries.SqlQueryText.fqc(), DbType.Double).Value = data.BuzaiFugo.Jiku.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.fqd(), DbType.Double).Value = data.BuzaiFugo.Jiku.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.fqe(), DbType.Double).Value = data.BuzaiFugo.Jiku.AN.Hi

					.Parameters.Add(Queries.SqlQueryText.fqf(), DbType.Double).Value = data.BuzaiFugo.FuseColumn.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.fqg(), DbType.Double).Value = data.BuzaiFugo.FuseColumn.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.fqh(), DbType.Double).Value = data.BuzaiFugo.FuseColumn.AN.Hi

					.Parameters.Add(Queries.SqlQueryText.fqi(), DbType.Double).Value = data.BuzaiFugo.JikuDetail.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.fqj(), DbType.Double).Value = data.BuzaiFugo.JikuDetail.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.fqk(), DbType.Double).Value = data.BuzaiFugo.JikuDetail.AN.Hi

					.Parameters.Add(Queries.SqlQueryText.fql(), DbType.Double).Value = data.BuzaiFugo.List.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.fqm(), DbType.Double).Value = data.BuzaiFugo.List.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.fqn(), DbType.Double).Value = data.BuzaiFugo.List.AN.Hi

					' BuzaiSunpo has the same five AN entries. Its fifteen names run from fqo
					' through frc and continue straight on from BuzaiFugo's last name.
					.Parameters.Add(Queries.SqlQueryText.fqo(), DbType.Double).Value = data.BuzaiSunpo.Fuse.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.fqp(), DbType.Double).Value = data.BuzaiSunpo.Fuse.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.fqq(), DbType.Double).Value = data.BuzaiSunpo.Fuse.AN.Hi

					.Parameters.Add(Queries.SqlQueryText.fqr(), DbType.Double).Value = data.BuzaiSunpo.Jiku.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.fqs(), DbType.Double).Value = data.BuzaiSunpo.Jiku.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.fqt(), DbType.Double).Value = data.BuzaiSunpo.Jiku.AN.Hi

					.Parameters.Add(Queries.SqlQueryText.fqu(), DbType.Double).Value = data.BuzaiSunpo.FuseColumn.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.fqv(), DbType.Double).Value = data.BuzaiSunpo.FuseColumn.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.fqw(), DbType.Double).Value = data.BuzaiSunpo.FuseColumn.AN.Hi

					.Parameters.Add(Queries.SqlQueryText.fqx(), DbType.Double).Value = data.BuzaiSunpo.JikuDetail.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.fqy(), DbType.Double).Value = data.BuzaiSunpo.JikuDetail.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.fqz(), DbType.Double).Value = data.BuzaiSunpo.JikuDetail.AN.Hi

					.Parameters.Add(Queries.SqlQueryText.fra(), DbType.Double).Value = data.BuzaiSunpo.List.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.frb(), DbType.Double).Value = data.BuzaiSunpo.List.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.frc(), DbType.Double).Value = data.BuzaiSunpo.List.AN.Hi

					' MaterialDisplay binds only its FuseColumn, JikuDetail and List entries, with
					' all Kanji values ahead of the AN values.
					.Parameters.Add(Queries.SqlQueryText.frd(), DbType.Double).Value = data.MaterialDisplay.FuseColumn.Kanji.Tate
					.Parameters.Add(Queries.SqlQueryText.fre(), DbType.Double).Value = data.MaterialDisplay.FuseColumn.Kanji.Aida
					.Parameters.Add(Queries.SqlQueryText.frf(), DbType.Double).Value = data.MaterialDisplay.FuseColumn.Kanji.Hi

					' MaterialDisplay contributes eighteen parameters, frd through fru: nine Kanji
					' values and then nine AN values, each block in FuseColumn, JikuDetail, List
					' order.
					.Parameters.Add(Queries.SqlQueryText.frg(), DbType.Double).Value = data.MaterialDisplay.JikuDetail.Kanji.Tate
					.Parameters.Add(Queries.SqlQueryText.frh(), DbType.Double).Value = data.MaterialDisplay.JikuDetail.Kanji.Aida
					.Parameters.Add(Queries.SqlQueryText.fri(), DbType.Double).Value = data.MaterialDisplay.JikuDetail.Kanji.Hi

					.Parameters.Add(Queries.SqlQueryText.frj(), DbType.Double).Value = data.MaterialDisplay.List.Kanji.Tate
					.Parameters.Add(Queries.SqlQueryText.frk(), DbType.Double).Value = data.MaterialDisplay.List.Kanji.Aida
					.Parameters.Add(Queries.SqlQueryText.frl(), DbType.Double).Value = data.MaterialDisplay.List.Kanji.Hi

					.Parameters.Add(Queries.SqlQueryText.frm(), DbType.Double).Value = data.MaterialDisplay.FuseColumn.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.frn(), DbType.Double).Value = data.MaterialDisplay.FuseColumn.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.fro(), DbType.Double).Value = data.MaterialDisplay.FuseColumn.AN.Hi

					.Parameters.Add(Queries.SqlQueryText.frp(), DbType.Double).Value = data.MaterialDisplay.JikuDetail.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.frq(), DbType.Double).Value = data.MaterialDisplay.JikuDetail.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.frr(), DbType.Double).Value = data.MaterialDisplay.JikuDetail.AN.Hi

					.Parameters.Add(Queries.SqlQueryText.frs(), DbType.Double).Value = data.MaterialDisplay.List.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.frt(), DbType.Double).Value = data.MaterialDisplay.List.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.fru(), DbType.Double).Value = data.MaterialDisplay.List.AN.Hi

					' ItemHyoji binds only its List entry, Kanji first and AN second.
					.Parameters.Add(Queries.SqlQueryText.frv(), DbType.Double).Value = data.ItemHyoji.List.Kanji.Tate
					.Parameters.Add(Queries.SqlQueryText.frw(), DbType.Double).Value = data.ItemHyoji.List.Kanji.Aida
					.Parameters.Add(Queries.SqlQueryText.frx(), DbType.Double).Value = data.ItemHyoji.List.Kanji.Hi

					' ItemHyoji adds six parameters, frv through fsa, from its List entry alone.
					.Parameters.Add(Queries.SqlQueryText.fry(), DbType.Double).Value = data.ItemHyoji.List.AN.Tate
					.Parameters.Add(Queries.SqlQueryText.frz(), DbType.Double).Value = data.ItemHyoji.List.AN.Aida
					.Parameters.Add(Queries.SqlQueryText.fsa(), DbType.Double).Value = data.ItemHyoji.List.AN.Hi

					' The last three values are read directly from data rather than from a nested
					' entry. The two mark sizes are bound as Double and HopStpType2 as Int32.
					.Parameters.Add(Queries.SqlQueryText.fsb(), DbType.Double).Value = data.HopStpMarkW
					.Parameters.Add(Queries.SqlQueryText.fsc(), DbType.Double).Value = data.HopStpMarkH
					' Apart from recordId, this is the only Int32 parameter. Counting every call
					' in this block gives 139 parameters: recordId, 45 triples of Double values,
					' the two mark sizes and this one.
					.Parameters.Add(Queries.SqlQueryText.fsd(), DbType.Int32).Value = data.HopStpType2

					' CommandText is set after binding. Parameters are matched to placeholders by
					' name when the command runs, so this order works. Until this line the command
					' still holds the text from its previous use.
					.CommandText = sql

					' This method opens no transaction of its own. The write runs against the
					' connection's state as it is at this point.
					ret = .ExecuteNonQuery()

					' ExecuteNonQuery returns the number of affected rows, and any positive count
					' is folded into 0 so that callers see 0 for success. A count of 0 also stays
					' 0. This happens when an update finds no row with this recordId, so the
					' return value alone does not show whether a row was written. Example: one row
					' updated gives 1, which is returned as 0.
					If ret > 0 Then
						' Only values above 0 are folded. A negative count from ExecuteNonQuery
						' would pass through to the caller unchanged.
						ret = 0
					End If

				End With

			Catch ex As System.Data.SQLite.SQLiteException

				' SQLite failures return the provider's error code unchanged and leave
				' _lastErrorMessage as it was. A message read after this path may therefore belong
				' to an earlier failure.
				ret = ex.ErrorCode

			Catch ex As Exception

				' The success path also leaves _lastErrorMessage untouched, so a 0 result does not
				' clear a message stored by an earlier failure.
				_lastErrorMessage = ex.Message
				' Any other exception returns 10000 and keeps its message in _lastErrorMessage.
				' This includes a NullReferenceException from a missing nested section of data,
				' such as Title.Fuse or an AN entry. Callers tell the two failure paths apart by
				' this value.
				ret = 10000

			End Try

			' Both branches pass through result, so the function has a single return point.
			result = ret

		End If

		' Nothing here resets _command. Its parameters and text from this call stay in place until
		' the next call clears them.
		Return result

	End Function

#End Region

End Class
