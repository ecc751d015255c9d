' Writes four groups of settings from FileFormat structures into SQLite through the shared
' `_command` object: font attribute sets, pairs of double values, a single slit entry, and a
' rotation header whose area array goes on to `SaveAreaStructures`. Every save method follows the
' same sequence. It returns 0 at once when the settings object is Nothing, then picks one of two
' table names from the `primaryTable` flag. Next it builds the statement text from
' `Queries.SqlQueryText` fragments, binds `recordId` and the setting values as named parameters,
' and runs the statement. Every method reports 0 on success, the SQLite `ErrorCode` on a database
' error, or 10000 for any other exception.
Imports System.Data.SQLite

Partial Public Class DB

    ''' <summary>
    ''' Saves one record of font settings. There are ten groups (`Title`, `Scale`, `ToriSunpo`,
    ''' `ToriFugo`, `KaiFugo`, `BuzaiFugo`, `BuzaiSunpo`, `BuzaiHyoji`, `ItemHyoji`, `Comment`),
    ''' each with a `Kanji` set and an `AN` set of four values. That gives 80 setting values plus
    ''' `recordId`, 81 parameters in all. The return value is a status code, not a row count.
    ''' </summary>
    Private Function SaveFontRecord(recordId As Integer, settings As FileFormat.ScadDwMfontxStructure, primaryTable As Boolean) As Integer
        Dim result As Integer
        Dim status As Integer = 0
        Dim tableName As String = ""
        Dim sql As String = ""

        ' A missing settings object is skipped without touching the database. It returns the same
        ' 0 as a successful save, so a caller cannot tell "nothing to save" from "saved".
        If settings Is Nothing Then
            result = status
            Return (result)
        End If

        ' The same column layout is written to one of two tables, and the caller's flag alone
        ' chooses which one. `SaveRotationRecord` passes the same flag on to `SaveAreaStructures`,
        ' so both parts of a rotation record land on the same side.
        If primaryTable Then
            tableName = Queries.SqlQueryText.etb
        Else
            tableName = Queries.SqlQueryText.etc
        End If

        ' The table name is spliced into the text between the first fragments, while every value
        ' is sent as a bound parameter. The run of fragments before `cti` holds 80 entries, and
        ' the run after `ctj` holds another 80, the same count as the setting values bound below.
        ' A new font field therefore needs a fragment in each run and one more parameter, or the
        ' statement and its parameters will disagree.
        sql = Queries.SqlQueryText.cta & tableName & Queries.SqlQueryText.ctb
        sql &= Queries.SqlQueryText.ctc
        sql &= Queries.SqlQueryText.etd
        sql &= Queries.SqlQueryText.ete
        sql &= Queries.SqlQueryText.etf
        sql &= Queries.SqlQueryText.etg
        sql &= Queries.SqlQueryText.eth
        sql &= Queries.SqlQueryText.eti
        sql &= Queries.SqlQueryText.etj
        sql &= Queries.SqlQueryText.etk
        sql &= Queries.SqlQueryText.etl
        sql &= Queries.SqlQueryText.etm
        sql &= Queries.SqlQueryText.etn
        sql &= Queries.SqlQueryText.eto
        sql &= Queries.SqlQueryText.etp
        sql &= Queries.SqlQueryText.etq
        sql &= Queries.SqlQueryText.etr
        sql &= Queries.SqlQueryText.ets
        sql &= Queries.SqlQueryText.ett
        sql &= Queries.SqlQueryText.etu
        sql &= Queries.SqlQueryText.etv
        sql &= Queries.SqlQueryText.etw
        sql &= Queries.SqlQueryText.etx
        sql &= Queries.SqlQueryText.ety
        sql &= Queries.SqlQueryText.etz
        sql &= Queries.SqlQueryText.eua
        sql &= Queries.SqlQueryText.eub
        sql &= Queries.SqlQueryText.euc
        sql &= Queries.SqlQueryText.eud
        sql &= Queries.SqlQueryText.eue
        sql &= Queries.SqlQueryText.euf
        sql &= Queries.SqlQueryText.eug
        sql &= Queries.SqlQueryText.euh
        sql &= Queries.SqlQueryText.eui
        sql &= Queries.SqlQueryText.euj
        sql &= Queries.SqlQueryText.euk
        sql &= Queries.SqlQueryText.eul
        sql &= Queries.SqlQueryText.eum
        sql &= Queries.SqlQueryText.eun
        sql &= Queries.SqlQueryText.euo
        sql &= Queries.SqlQueryText.eup
        sql &= Queries.SqlQueryText.euq
        sql &= Queries.SqlQueryText.eur
        sql &= Queries.SqlQueryText.eus
        sql &= Queries.SqlQueryText.eut
        sql &= Queries.SqlQueryText.euu
        sql &= Queries.SqlQueryText.euv
        sql &= Queries.SqlQueryText.euw
        sql &= Queries.SqlQueryText.eux
        sql &= Queries.SqlQueryText.euy
        sql &= Queries.SqlQueryText.euz
        sql &= Queries.SqlQueryText.eva
        sql &= Queries.SqlQueryText.evb
        sql &= Queries.SqlQueryText.evc
        sql &= Queries.SqlQueryText.evd
        sql &= Queries.SqlQueryText.eve
        sql &= Queries.SqlQueryText.evf
        sql &= Queries.SqlQueryText.evg
        sql &= Queries.SqlQueryText.evh
        sql &= Queries.SqlQueryText.evi
        sql &= Queries.SqlQueryText.evj
        sql &= Queries.SqlQueryText.evk
        sql &= Queries.SqlQueryText.evl
        sql &= Queries.SqlQueryText.evm
        sql &= Queries.SqlQueryText.evn
        sql &= Queries.SqlQueryText.evo
        sql &= Queries.SqlQueryText.evp
        sql &= Queries.SqlQueryText.evq
        sql &= Queries.SqlQueryText.evr
        sql &= Queries.SqlQueryText.evs
        sql &= Queries.SqlQueryText.evt
        sql &= Queries.SqlQueryText.evu
        sql &= Queries.SqlQueryText.evv
        sql &= Queries.SqlQueryText.evw
        sql &= Queries.SqlQueryText.evx
        sql &= Queries.SqlQueryText.evy
        sql &= Queries.SqlQueryText.evz
        sql &= Queries.SqlQueryText.ewa
        sql &= Queries.SqlQueryText.ewb
        sql &= Queries.SqlQueryText.ewc
        sql &= Queries.SqlQueryText.ewd
        sql &= Queries.SqlQueryText.ewe
        ' These two fragments separate the first run of 80 fragments from the second. The same
        ' `cti`/`ctj` pair sits at this point in every save method of the class.
        sql &= Queries.SqlQueryText.cti
        sql &= Queries.SqlQueryText.ctj
        sql &= Queries.SqlQueryText.ewf
        sql &= Queries.SqlQueryText.ewg
        sql &= Queries.SqlQueryText.ewh
        sql &= Queries.SqlQueryText.ewi
        sql &= Queries.SqlQueryText.ewj
        sql &= Queries.SqlQueryText.ewk
        sql &= Queries.SqlQueryText.kaa
        sql &= Queries.SqlQueryText.ewl
        sql &= Queries.SqlQueryText.ewm
        sql &= Queries.SqlQueryText.ewn
        sql &= Queries.SqlQueryText.ewo
        sql &= Queries.SqlQueryText.ewp
        sql &= Queries.SqlQueryText.ewq
        sql &= Queries.SqlQueryText.ewr
        sql &= Queries.SqlQueryText.ews
        sql &= Queries.SqlQueryText.ewt
        sql &= Queries.SqlQueryText.ewu
        sql &= Queries.SqlQueryText.ewv
        sql &= Queries.SqlQueryText.eww
        sql &= Queries.SqlQueryText.ewx
        sql &= Queries.SqlQueryText.ewy
        sql &= Queries.SqlQueryText.ewz
        sql &= Queries.SqlQueryText.exa
        sql &= Queries.SqlQueryText.exb
        sql &= Queries.SqlQueryText.exc
        sql &= Queries.SqlQueryText.exd
        sql &= Queries.SqlQueryText.exe
        sql &= Queries.SqlQueryText.exf
        sql &= Queries.SqlQueryText.exg
        sql &= Queries.SqlQueryText.exh
        sql &= Queries.SqlQueryText.exi
        sql &= Queries.SqlQueryText.exj
        sql &= Queries.SqlQueryText.exk
        sql &= Queries.SqlQueryText.exl
        sql &= Queries.SqlQueryText.exm
        sql &= Queries.SqlQueryText.exn
        sql &= Queries.SqlQueryText.exo
        sql &= Queries.SqlQueryText.exp
        sql &= Queries.SqlQueryText.kab
        sql &= Queries.SqlQueryText.exq
        sql &= Queries.SqlQueryText.exr
        sql &= Queries.SqlQueryText.exs
        sql &= Queries.SqlQueryText.ext
        sql &= Queries.SqlQueryText.exu
        sql &= Queries.SqlQueryText.exv
        sql &= Queries.SqlQueryText.exw
        sql &= Queries.SqlQueryText.exx
        sql &= Queries.SqlQueryText.exy
        sql &= Queries.SqlQueryText.exz
        sql &= Queries.SqlQueryText.eya
        sql &= Queries.SqlQueryText.eyb
        sql &= Queries.SqlQueryText.eyc
        sql &= Queries.SqlQueryText.eyd
        sql &= Queries.SqlQueryText.eye
        sql &= Queries.SqlQueryText.eyf
        sql &= Queries.SqlQueryText.eyg
        sql &= Queries.SqlQueryText.eyh
        sql &= Queries.SqlQueryText.eyi
        sql &= Queries.SqlQueryText.eyj
        sql &= Queries.SqlQueryText.eyk
        sql &= Queries.SqlQueryText.eyl
        sql &= Queries.SqlQueryText.eym
        sql &= Queries.SqlQueryText.eyn
        sql &= Queries.SqlQueryText.eyo
        sql &= Queries.SqlQueryText.eyp
        sql &= Queries.SqlQueryText.eyq
        sql &= Queries.SqlQueryText.eyr
        sql &= Queries.SqlQueryText.eys
        sql &= Queries.SqlQueryText.eyt
        sql &= Queries.SqlQueryText.eyu
        sql &= Queries.SqlQueryText.eyv
        sql &= Queries.SqlQueryText.eyw
        sql &= Queries.SqlQueryText.eyx
        sql &= Queries.SqlQueryText.eyy
        sql &= Queries.SqlQueryText.eyz
        sql &= Queries.SqlQueryText.eza
        sql &= Queries.SqlQueryText.ezb
        sql &= Queries.SqlQueryText.ezc
        sql &= Queries.SqlQueryText.ezd
        sql &= Queries.SqlQueryText.eze


        ' Everything that touches `_command` sits inside the Try, so a failure while binding
        ' values is caught as well as a failure while executing.
        Try
            ' `_command` is a shared field that every save method reuses. Clearing it drops the
            ' parameters left by the previous call, which would otherwise stay attached under
            ' their old names and values.
            _command.Parameters.Clear()
            ' The record key is bound under the same `ctp` name in all four save methods, so one
            ' parameter name serves every table's key.
            _command.Parameters.Add(Queries.SqlQueryText.ctp, DbType.Int32).Value = recordId

            ' Each group binds four values in a fixed sequence: font name as a string, then style,
            ' underline and strikethrough as Int32. The `Kanji` set comes first, then the `AN`
            ' set.
            _command.Parameters.Add(Queries.SqlQueryText.ezf, DbType.String).Value = settings.Title.Kanji.FontName
            _command.Parameters.Add(Queries.SqlQueryText.ezg, DbType.Int32).Value = settings.Title.Kanji.Style
            _command.Parameters.Add(Queries.SqlQueryText.ezh, DbType.Int32).Value = settings.Title.Kanji.UnderLine
            _command.Parameters.Add(Queries.SqlQueryText.ezi, DbType.Int32).Value = settings.Title.Kanji.Strikethrough

            _command.Parameters.Add(Queries.SqlQueryText.ezj, DbType.String).Value = settings.Title.AN.FontName
            _command.Parameters.Add(Queries.SqlQueryText.ezk, DbType.Int32).Value = settings.Title.AN.Style
            _command.Parameters.Add(Queries.SqlQueryText.ezl, DbType.Int32).Value = settings.Title.AN.UnderLine
            _command.Parameters.Add(Queries.SqlQueryText.ezm, DbType.Int32).Value = settings.Title.AN.Strikethrough

            _command.Parameters.Add(Queries.SqlQueryText.ezn, DbType.String).Value = settings.Scale.Kanji.FontName
            _command.Parameters.Add(Queries.SqlQueryText.ezo, DbType.Int32).Value = settings.Scale.Kanji.Style
            _command.Parameters.Add(Queries.SqlQueryText.ezp, DbType.Int32).Value = settings.Scale.Kanji.UnderLine
            _command.Parameters.Add(Queries.SqlQueryText.ezq, DbType.Int32).Value = settings.Scale.Kanji.Strikethrough

            _command.Parameters.Add(Queries.SqlQueryText.ezr, DbType.String).Value = settings.Scale.AN.FontName
            _command.Parameters.Add(Queries.SqlQueryText.ezs, DbType.Int32).Value = settings.Scale.AN.Style
            _command.Parameters.Add(Queries.SqlQueryText.ezt, DbType.Int32).Value = settings.Scale.AN.UnderLine
            _command.Parameters.Add(Queries.SqlQueryText.ezu, DbType.Int32).Value = settings.Scale.AN.Strikethrough

            _command.Parameters.Add(Queries.SqlQueryText.ezv, DbType.String).Value = settings.ToriSunpo.Kanji.FontName
            _command.Parameters.Add(Queries.SqlQueryText.ezw, DbType.Int32).Value = settings.ToriSunpo.Kanji.Style
            _command.Parameters.Add(Queries.SqlQueryText.ezx, DbType.Int32).Value = settings.ToriSunpo.Kanji.UnderLine
            _command.Parameters.Add(Queries.SqlQueryText.ezy, DbType.Int32).Value = settings.ToriSunpo.Kanji.Strikethrough

            _command.Parameters.Add(Queries.SqlQueryText.ezz, DbType.String).Value = settings.ToriSunpo.AN.FontName
            _command.Parameters.Add(Queries.SqlQueryText.faa, DbType.Int32).Value = settings.ToriSunpo.AN.Style
            _command.Parameters.Add(Queries.SqlQueryText.fab, DbType.Int32).Value = settings.ToriSunpo.AN.UnderLine
            _command.Parameters.Add(Queries.SqlQueryText.fac, DbType.Int32).Value = settings.ToriSunpo.AN.Strikethrough

            _command.Parameters.Add(Queries.SqlQueryText.fad, DbType.String).Value = settings.ToriFugo.Kanji.FontName
            _command.Parameters.Add(Queries.SqlQueryText.fae, DbType.Int32).Value = settings.ToriFugo.Kanji.Style
            _command.Parameters.Add(Queries.SqlQueryText.faf, DbType.Int32).Value = settings.ToriFugo.Kanji.UnderLine
            _command.Parameters.Add(Queries.SqlQueryText.fag, DbType.Int32).Value = settings.ToriFugo.Kanji.Strikethrough

            _command.Parameters.Add(Queries.SqlQueryText.fah, DbType.String).Value = settings.ToriFugo.AN.FontName
            _command.Parameters.Add(Queries.SqlQueryText.fai, DbType.Int32).Value = settings.ToriFugo.AN.Style
            _command.Parameters.Add(Queries.SqlQueryText.faj, DbType.Int32).Value = settings.ToriFugo.AN.UnderLine
            _command.Parameters.Add(Queries.SqlQueryText.fak, DbType.Int32).Value = settings.ToriFugo.AN.Strikethrough

            _command.Parameters.Add(Queries.SqlQueryText.fal, DbType.String).Value = settings.KaiFugo.Kanji.FontName
            _command.Parameters.Add(Queries.SqlQueryText.fam, DbType.Int32).Value = settings.KaiFugo.Kanji.Style
            _command.Parameters.Add(Queries.SqlQueryText.fan, DbType.Int32).Value = settings.KaiFugo.Kanji.UnderLine
            _command.Parameters.Add(Queries.SqlQueryText.fao, DbType.Int32).Value = settings.KaiFugo.Kanji.Strikethrough

            _command.Parameters.Add(Queries.SqlQueryText.fap, DbType.String).Value = settings.KaiFugo.AN.FontName
            _command.Parameters.Add(Queries.SqlQueryText.faq, DbType.Int32).Value = settings.KaiFugo.AN.Style
            _command.Parameters.Add(Queries.SqlQueryText.far, DbType.Int32).Value = settings.KaiFugo.AN.UnderLine
            _command.Parameters.Add(Queries.SqlQueryText.fas, DbType.Int32).Value = settings.KaiFugo.AN.Strikethrough

            _command.Parameters.Add(Queries.SqlQueryText.fat, DbType.String).Value = settings.BuzaiFugo.Kanji.FontName
            _command.Parameters.Add(Queries.SqlQueryText.fau, DbType.Int32).Value = settings.BuzaiFugo.Kanji.Style
            _command.Parameters.Add(Queries.SqlQueryText.fav, DbType.Int32).Value = settings.BuzaiFugo.Kanji.UnderLine
            _command.Parameters.Add(Queries.SqlQueryText.faw, DbType.Int32).Value = settings.BuzaiFugo.Kanji.Strikethrough

            _command.Parameters.Add(Queries.SqlQueryText.fax, DbType.String).Value = settings.BuzaiFugo.AN.FontName
            _command.Parameters.Add(Queries.SqlQueryText.fay, DbType.Int32).Value = settings.BuzaiFugo.AN.Style
            _command.Parameters.Add(Queries.SqlQueryText.faz, DbType.Int32).Value = settings.BuzaiFugo.AN.UnderLine
            _command.Parameters.Add(Queries.SqlQueryText.fba, DbType.Int32).Value = settings.BuzaiFugo.AN.Strikethrough

            _command.Parameters.Add(Queries.SqlQueryText.fbb, DbType.String).Value = settings.BuzaiSunpo.Kanji.FontName
            _command.Parameters.Add(Queries.SqlQueryText.fbc, DbType.Int32).Value = settings.BuzaiSunpo.Kanji.Style
            _command.Parameters.Add(Queries.SqlQueryText.fbd, DbType.Int32).Value = settings.BuzaiSunpo.Kanji.UnderLine
            _command.Parameters.Add(Queries.SqlQueryText.fbe, DbType.Int32).Value = settings.BuzaiSunpo.Kanji.Strikethrough

            _command.Parameters.Add(Queries.SqlQueryText.fbf, DbType.String).Value = settings.BuzaiSunpo.AN.FontName
            _command.Parameters.Add(Queries.SqlQueryText.fbg, DbType.Int32).Value = settings.BuzaiSunpo.AN.Style
            _command.Parameters.Add(Queries.SqlQueryText.fbh, DbType.Int32).Value = settings.BuzaiSunpo.AN.UnderLine
            _command.Parameters.Add(Queries.SqlQueryText.fbi, DbType.Int32).Value = settings.BuzaiSunpo.AN.Strikethrough

            _command.Parameters.Add(Queries.SqlQueryText.fbj, DbType.String).Value = settings.BuzaiHyoji.Kanji.FontName
            _command.Parameters.Add(Queries.SqlQueryText.fbk, DbType.Int32).Value = settings.BuzaiHyoji.Kanji.Style
            _command.Parameters.Add(Queries.SqlQueryText.fbl, DbType.Int32).Value = settings.BuzaiHyoji.Kanji.UnderLine
            _command.Parameters.Add(Queries.SqlQueryText.fbm, DbType.Int32).Value = settings.BuzaiHyoji.Kanji.Strikethrough

            _command.Parameters.Add(Queries.SqlQueryText.fbn, DbType.String).Value = settings.BuzaiHyoji.AN.FontName
            _command.Parameters.Add(Queries.SqlQueryText.fbo, DbType.Int32).Value = settings.BuzaiHyoji.AN.Style
            _command.Parameters.Add(Queries.SqlQueryText.fbp, DbType.Int32).Value = settings.BuzaiHyoji.AN.UnderLine
            _command.Parameters.Add(Queries.SqlQueryText.fbq, DbType.Int32).Value = settings.BuzaiHyoji.AN.Strikethrough

            _command.Parameters.Add(Queries.SqlQueryText.fbr, DbType.String).Value = settings.ItemHyoji.Kanji.FontName
            _command.Parameters.Add(Queries.SqlQueryText.fbs, DbType.Int32).Value = settings.ItemHyoji.Kanji.Style
            _command.Parameters.Add(Queries.SqlQueryText.fbt, DbType.Int32).Value = settings.ItemHyoji.Kanji.UnderLine
            _command.Parameters.Add(Queries.SqlQueryText.fbu, DbType.Int32).Value = settings.ItemHyoji.Kanji.Strikethrough

            _command.Parameters.Add(Queries.SqlQueryText.fbv, DbType.String).Value = settings.ItemHyoji.AN.FontName
            _command.Parameters.Add(Queries.SqlQueryText.fbw, DbType.Int32).Value = settings.ItemHyoji.AN.Style
            _command.Parameters.Add(Queries.SqlQueryText.fbx, DbType.Int32).Value = settings.ItemHyoji.AN.UnderLine
            _command.Parameters.Add(Queries.SqlQueryText.fby, DbType.Int32).Value = settings.ItemHyoji.AN.Strikethrough

            _command.Parameters.Add(Queries.SqlQueryText.fbz, DbType.String).Value = settings.Comment.Kanji.FontName
            _command.Parameters.Add(Queries.SqlQueryText.fca, DbType.Int32).Value = settings.Comment.Kanji.Style
            _command.Parameters.Add(Queries.SqlQueryText.fcb, DbType.Int32).Value = settings.Comment.Kanji.UnderLine
            _command.Parameters.Add(Queries.SqlQueryText.fcc, DbType.Int32).Value = settings.Comment.Kanji.Strikethrough

            _command.Parameters.Add(Queries.SqlQueryText.fcd, DbType.String).Value = settings.Comment.AN.FontName
            _command.Parameters.Add(Queries.SqlQueryText.fce, DbType.Int32).Value = settings.Comment.AN.Style
            _command.Parameters.Add(Queries.SqlQueryText.fcf, DbType.Int32).Value = settings.Comment.AN.UnderLine
            _command.Parameters.Add(Queries.SqlQueryText.fcg, DbType.Int32).Value = settings.Comment.AN.Strikethrough

            ' The command text is set only after all parameters are bound. Both must be in place
            ' before `ExecuteNonQuery` runs, since the text names the parameters.
            _command.CommandText = sql
            ' `ExecuteNonQuery` returns the number of rows the statement changed.
            status = _command.ExecuteNonQuery()
            ' A positive row count is folded into 0, so any success reads as 0. For example, 1
            ' changed row gives status 0. A count of 0 or below passes through unchanged.
            If status > 0 Then status = 0

        Catch ex As SQLiteException
            ' A database failure reports the exception's `ErrorCode` as the status.
            ' `_lastErrorMessage` is left as it was on this path.
            status = ex.ErrorCode
        Catch ex As Exception
            ' Any other exception, such as a failed conversion of a bound value, keeps its message
            ' in `_lastErrorMessage` and reports the fixed status 10000. Callers can read the
            ' message from that field afterwards.
            _lastErrorMessage = ex.Message
            status = 10000
        End Try

        ' The status is the only result. On success it is 0, on a SQLite error it is that error's
        ' code, and otherwise it is 10000.
        result = status

        Return (result)

    End Function

    ''' <summary>
    ''' Saves one record of double values. `Fuse` has six members (`F`, `C`, `GX`, `GY`, `WX`,
    ''' `WY`), `Axis` four (`F`, `C`, `G`, `W`), `FuseColumn` one (`C`) and `JikuDetail` four (`F`,
    ''' `C`, `G`, `W`). Each member supplies a `Yoko` and a `Tate` value, so 15 pairs give 30
    ''' doubles, plus `recordId`. Status handling matches `SaveFontRecord`.
    ''' </summary>
    Private Function SaveGridRecord(recordId As Integer, settings As FileFormat.ScadDwMichixStructure, primaryTable As Boolean) As Integer
        Dim result As Integer
        Dim status As Integer = 0
        Dim tableName As String = ""
        Dim sql As String = ""

        ' As in the other save methods, Nothing settings return 0 without writing a row.
        If settings Is Nothing Then
            result = status
            Return (result)
        End If

        ' The flag picks between this method's own pair of table names, which differ from the
        ' font, slit and rotation tables.
        If primaryTable Then
            tableName = Queries.SqlQueryText.µш
        Else
            tableName = Queries.SqlQueryText.µщ
        End If

        ' The first run has 30 fragments and the run after `ctj` has another 30, matching the 30
        ' doubles bound below. The `erj` to `erw` fragments at the end belong to the second run.
        sql = Queries.SqlQueryText.cta & tableName & Queries.SqlQueryText.ctb
        sql &= Queries.SqlQueryText.ctc
        sql &= Queries.SqlQueryText.µъ
        sql &= Queries.SqlQueryText.µы
        sql &= Queries.SqlQueryText.µь
        sql &= Queries.SqlQueryText.µэ
        sql &= Queries.SqlQueryText.µю
        sql &= Queries.SqlQueryText.µя
        sql &= Queries.SqlQueryText.µё
        sql &= Queries.SqlQueryText.µђ
        sql &= Queries.SqlQueryText.µѓ
        sql &= Queries.SqlQueryText.µє
        sql &= Queries.SqlQueryText.µѕ
        sql &= Queries.SqlQueryText.µі
        sql &= Queries.SqlQueryText.µї
        sql &= Queries.SqlQueryText.µј
        sql &= Queries.SqlQueryText.µљ
        sql &= Queries.SqlQueryText.µњ
        sql &= Queries.SqlQueryText.µћ
        sql &= Queries.SqlQueryText.µќ
        sql &= Queries.SqlQueryText.µў
        sql &= Queries.SqlQueryText.µџ
        sql &= Queries.SqlQueryText.µҐ
        sql &= Queries.SqlQueryText.µґ
        sql &= Queries.SqlQueryText.µҒ
        sql &= Queries.SqlQueryText.µғ
        sql &= Queries.SqlQueryText.µҖ
        sql &= Queries.SqlQueryText.µҗ
        sql &= Queries.SqlQueryText.µҚ
        sql &= Queries.SqlQueryText.µқ
        sql &= Queries.SqlQueryText.µҜ
        sql &= Queries.SqlQueryText.µҝ
        ' The shared `cti`/`ctj` pair marks the boundary between the two runs of 30 fragments.
        sql &= Queries.SqlQueryText.cti
        sql &= Queries.SqlQueryText.ctj
        ' The second run mixes two naming sequences: 16 fragments from `µҢ` to `µө`, then 14 from
        ' `erj` to `erw`.
        sql &= Queries.SqlQueryText.µҢ
        sql &= Queries.SqlQueryText.µң
        sql &= Queries.SqlQueryText.µҮ
        sql &= Queries.SqlQueryText.µү
        sql &= Queries.SqlQueryText.µҰ
        sql &= Queries.SqlQueryText.µұ
        sql &= Queries.SqlQueryText.µҲ
        sql &= Queries.SqlQueryText.µҳ
        sql &= Queries.SqlQueryText.µҸ
        sql &= Queries.SqlQueryText.µҹ
        sql &= Queries.SqlQueryText.µҺ
        sql &= Queries.SqlQueryText.µһ
        sql &= Queries.SqlQueryText.µӘ
        sql &= Queries.SqlQueryText.µә
        sql &= Queries.SqlQueryText.µӨ
        sql &= Queries.SqlQueryText.µө
        sql &= Queries.SqlQueryText.erj
        sql &= Queries.SqlQueryText.erk
        sql &= Queries.SqlQueryText.erl
        sql &= Queries.SqlQueryText.erm
        sql &= Queries.SqlQueryText.ern
        sql &= Queries.SqlQueryText.ero
        sql &= Queries.SqlQueryText.erp
        sql &= Queries.SqlQueryText.erq
        sql &= Queries.SqlQueryText.err
        sql &= Queries.SqlQueryText.ers
        sql &= Queries.SqlQueryText.ert
        sql &= Queries.SqlQueryText.eru
        sql &= Queries.SqlQueryText.erv
        sql &= Queries.SqlQueryText.erw


        Try
            _command.Parameters.Clear()
            ' The key is bound under the shared `ctp` name after clearing, just as in every other
            ' save method.
            _command.Parameters.Add(Queries.SqlQueryText.ctp, DbType.Int32).Value = recordId

            ' For every member, `Yoko` is bound before `Tate`, and all values go in as Double. The
            ' order of the groups is `Fuse`, `Axis`, `FuseColumn`, `JikuDetail`.
            _command.Parameters.Add(Queries.SqlQueryText.erx, DbType.Double).Value = settings.Fuse.F.Yoko
            _command.Parameters.Add(Queries.SqlQueryText.ery, DbType.Double).Value = settings.Fuse.F.Tate
            _command.Parameters.Add(Queries.SqlQueryText.erz, DbType.Double).Value = settings.Fuse.C.Yoko
            _command.Parameters.Add(Queries.SqlQueryText.esa, DbType.Double).Value = settings.Fuse.C.Tate
            _command.Parameters.Add(Queries.SqlQueryText.esb, DbType.Double).Value = settings.Fuse.GX.Yoko
            _command.Parameters.Add(Queries.SqlQueryText.esc, DbType.Double).Value = settings.Fuse.GX.Tate
            _command.Parameters.Add(Queries.SqlQueryText.esd, DbType.Double).Value = settings.Fuse.GY.Yoko
            _command.Parameters.Add(Queries.SqlQueryText.ese, DbType.Double).Value = settings.Fuse.GY.Tate
            _command.Parameters.Add(Queries.SqlQueryText.esf, DbType.Double).Value = settings.Fuse.WX.Yoko
            _command.Parameters.Add(Queries.SqlQueryText.esg, DbType.Double).Value = settings.Fuse.WX.Tate
            _command.Parameters.Add(Queries.SqlQueryText.esh, DbType.Double).Value = settings.Fuse.WY.Yoko
            _command.Parameters.Add(Queries.SqlQueryText.esi, DbType.Double).Value = settings.Fuse.WY.Tate

            _command.Parameters.Add(Queries.SqlQueryText.esj, DbType.Double).Value = settings.Axis.F.Yoko
            _command.Parameters.Add(Queries.SqlQueryText.esk, DbType.Double).Value = settings.Axis.F.Tate
            _command.Parameters.Add(Queries.SqlQueryText.esl, DbType.Double).Value = settings.Axis.C.Yoko
            _command.Parameters.Add(Queries.SqlQueryText.esm, DbType.Double).Value = settings.Axis.C.Tate
            _command.Parameters.Add(Queries.SqlQueryText.esn, DbType.Double).Value = settings.Axis.G.Yoko
            _command.Parameters.Add(Queries.SqlQueryText.eso, DbType.Double).Value = settings.Axis.G.Tate
            _command.Parameters.Add(Queries.SqlQueryText.esp, DbType.Double).Value = settings.Axis.W.Yoko
            _command.Parameters.Add(Queries.SqlQueryText.esq, DbType.Double).Value = settings.Axis.W.Tate

            ' `FuseColumn` contributes a single pair (`C`), so this group adds just two
            ' parameters. The 30-parameter total depends on it.
            _command.Parameters.Add(Queries.SqlQueryText.esr, DbType.Double).Value = settings.FuseColumn.C.Yoko
            _command.Parameters.Add(Queries.SqlQueryText.ess, DbType.Double).Value = settings.FuseColumn.C.Tate

            _command.Parameters.Add(Queries.SqlQueryText.est, DbType.Double).Value = settings.JikuDetail.F.Yoko
            _command.Parameters.Add(Queries.SqlQueryText.esu, DbType.Double).Value = settings.JikuDetail.F.Tate
            _command.Parameters.Add(Queries.SqlQueryText.esv, DbType.Double).Value = settings.JikuDetail.C.Yoko
            _command.Parameters.Add(Queries.SqlQueryText.esw, DbType.Double).Value = settings.JikuDetail.C.Tate
            _command.Parameters.Add(Queries.SqlQueryText.esx, DbType.Double).Value = settings.JikuDetail.G.Yoko
            _command.Parameters.Add(Queries.SqlQueryText.esy, DbType.Double).Value = settings.JikuDetail.G.Tate
            _command.Parameters.Add(Queries.SqlQueryText.esz, DbType.Double).Value = settings.JikuDetail.W.Yoko
            _command.Parameters.Add(Queries.SqlQueryText.eta, DbType.Double).Value = settings.JikuDetail.W.Tate

            ' The text is assigned after binding, and `ExecuteNonQuery` then runs with the 31
            ' parameters now on `_command`.
            _command.CommandText = sql
            status = _command.ExecuteNonQuery()
            ' A positive row count becomes 0, so one written row reports success as 0.
            If status > 0 Then status = 0

        Catch ex As SQLiteException
            ' A SQLite failure returns that exception's `ErrorCode` and leaves `_lastErrorMessage`
            ' untouched.
            status = ex.ErrorCode
        Catch ex As Exception
            ' Any other exception stores its message and reports 10000, the same fallback as the
            ' other save methods.
            _lastErrorMessage = ex.Message
            status = 10000
        End Try

        result = status

        Return (result)

    End Function

    ''' <summary>
    ''' Saves one slit entry of seven flat values: a mark string, two doubles (`SizeTate`,
    ''' `SizeHi`), a font name and three Int32 font flags. The values are bound beside `recordId`,
    ''' and the same status rules apply as in the other save methods.
    ''' </summary>
    Private Function SaveSlitRecord(recordId As Integer, settings As FileFormat.ScadDwMsltxStructure, primaryTable As Boolean) As Integer
        Dim result As Integer
        Dim status As Integer = 0
        Dim tableName As String = ""
        Dim sql As String = ""

        ' Nothing settings skip the write and return 0, the same value as a successful save.
        If settings Is Nothing Then
            result = status
            Return (result)
        End If

        ' The flag chooses between this method's two table names, so primary and secondary slit
        ' data stay apart.
        If primaryTable Then
            tableName = Queries.SqlQueryText.µб
        Else
            tableName = Queries.SqlQueryText.µв
        End If

        ' Each run here has 7 fragments, equal to the 7 setting values bound below. A new slit
        ' field needs a fragment in each run.
        sql = Queries.SqlQueryText.cta & tableName & Queries.SqlQueryText.ctb
        sql &= Queries.SqlQueryText.ctc
        sql &= Queries.SqlQueryText.µг
        sql &= Queries.SqlQueryText.µд
        sql &= Queries.SqlQueryText.µе
        sql &= Queries.SqlQueryText.µж
        sql &= Queries.SqlQueryText.µз
        sql &= Queries.SqlQueryText.µи
        sql &= Queries.SqlQueryText.µй
        ' The shared `cti`/`ctj` boundary splits the two runs of 7 fragments.
        sql &= Queries.SqlQueryText.cti
        sql &= Queries.SqlQueryText.ctj
        ' The second run of 7 fragments, `µк` to `µр`, closes the statement.
        sql &= Queries.SqlQueryText.µк
        sql &= Queries.SqlQueryText.µл
        sql &= Queries.SqlQueryText.µм
        sql &= Queries.SqlQueryText.µн
        sql &= Queries.SqlQueryText.µо
        sql &= Queries.SqlQueryText.µп
        sql &= Queries.SqlQueryText.µр

        Try
            _command.Parameters.Clear()
            _command.Parameters.Add(Queries.SqlQueryText.ctp, DbType.Int32).Value = recordId

            ' The values are bound as string, double, double, string, then three Int32 style
            ' flags. The three flags are the same style, underline and strikethrough fields that
            ' `SaveFontRecord` binds for each font set.
            _command.Parameters.Add(Queries.SqlQueryText.µс, DbType.String).Value = settings.SlitMark
            _command.Parameters.Add(Queries.SqlQueryText.µт, DbType.Double).Value = settings.SizeTate
            _command.Parameters.Add(Queries.SqlQueryText.µу, DbType.Double).Value = settings.SizeHi
            _command.Parameters.Add(Queries.SqlQueryText.µф, DbType.String).Value = settings.FontName
            _command.Parameters.Add(Queries.SqlQueryText.µч, DbType.Int32).Value = settings.Style
            _command.Parameters.Add(Queries.SqlQueryText.µц, DbType.Int32).Value = settings.UnderLine
            _command.Parameters.Add(Queries.SqlQueryText.jzz, DbType.Int32).Value = settings.Strikethrough

            _command.CommandText = sql
            status = _command.ExecuteNonQuery()
            ' A positive row count becomes 0, so a single-row write reports success as 0.
            If status > 0 Then status = 0

        Catch ex As SQLiteException
            ' A SQLite error reports its `ErrorCode`, and the stored error message is not touched.
            status = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            status = 10000
        End Try

        result = status

        Return (result)

    End Function

    ''' <summary>
    ''' Saves a rotation header of two values, an on/off value and the highest index of `RotArea`.
    ''' It then calls `SaveAreaStructures` with the same key, array and table flag. The method's
    ''' result is whatever `SaveAreaStructures` returns, unless an exception interrupts either step
    ''' first.
    ''' </summary>
    Private Function SaveRotationRecord(recordId As Integer, settings As FileFormat.ScadDwMrotxStructure, primaryTable As Boolean) As Integer
        Dim result As Integer
        Dim status As Integer = 0
        Dim tableName As String = ""
        Dim sql As String = ""

        ' With Nothing settings, neither the header nor the areas are written, and 0 is returned.
        If settings Is Nothing Then
            result = status
            Return (result)
        End If

        If primaryTable Then
            tableName = Queries.SqlQueryText.µЩ
        Else
            tableName = Queries.SqlQueryText.µЪ
        End If

        ' Each run here has just 2 fragments, matching the two header values bound below.
        sql = Queries.SqlQueryText.cta & tableName & Queries.SqlQueryText.ctb
        sql &= Queries.SqlQueryText.ctc
        sql &= Queries.SqlQueryText.µЫ
        sql &= Queries.SqlQueryText.µЬ
        sql &= Queries.SqlQueryText.cti
        sql &= Queries.SqlQueryText.ctj
        sql &= Queries.SqlQueryText.µЭ
        sql &= Queries.SqlQueryText.µЮ

        Try
            _command.Parameters.Clear()
            ' The parameters are cleared here as well, because `SaveAreaStructures` runs later on
            ' the shared `_command`.
            _command.Parameters.Add(Queries.SqlQueryText.ctp, DbType.Int32).Value = recordId

            ' `RotOnOff` is bound as Int32 under the `µЯ` name.
            _command.Parameters.Add(Queries.SqlQueryText.µЯ, DbType.Int32).Value = settings.RotOnOff
            ' `UBound` gives the highest index, not the element count. A `RotArea` of 3 elements
            ' stores 2, and an empty array stores -1. If `RotArea` is Nothing, `UBound` throws,
            ' and the generic handler returns 10000 before anything is written.
            _command.Parameters.Add(Queries.SqlQueryText.µа, DbType.Int32).Value = UBound(settings.RotArea)
            _command.CommandText = sql
            ' Any positive row count for the header is folded into 0. That value is then
            ' overwritten by the next step.
            status = _command.ExecuteNonQuery()
            If status > 0 Then status = 0

            ' Area saving runs only after the header statement returns without an exception. Its
            ' return value replaces the header status, so the method reports the area step's
            ' status. The same `recordId` and `primaryTable` are passed on, so the areas join the
            ' header on the same side.
            status = SaveAreaStructures(recordId, settings.RotArea, primaryTable)

        Catch ex As SQLiteException
            ' A SQLite exception from the header write, or one escaping `SaveAreaStructures`, is
            ' reported by its `ErrorCode`.
            status = ex.ErrorCode
        Catch ex As Exception
            ' Any other exception, including the one `UBound` raises for a Nothing array, stores
            ' its message and reports 10000.
            _lastErrorMessage = ex.Message
            status = 10000
        End Try

        result = status

        Return (result)

    End Function

End Class

'End OF File
