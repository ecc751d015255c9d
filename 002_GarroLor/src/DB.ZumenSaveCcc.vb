' Writes one record of drawing-list settings held in a FileFormat.EstZumenListCCCxStructure into
' the SQLite database through the class's shared _command object. InsertStructure builds the
' INSERT text in three stages: a prefix with a kind fragment chosen by a flag, the column list,
' then the value list. It then binds every field of the record as a named parameter and runs the
' statement. The column fragments and the value fragments must appear in the same order. The
' parameter names must match the placeholders that the value fragments put in the text. Results
' come back as integer status codes, and _lastErrorMessage carries the text for failures that are
' not SQLite errors.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports SCLib4
Imports SCLib4.OtherLib

Partial Public Class DB

    ''' <summary>
    ''' Inserts the record sum, tagged with kpd, and returns a status code rather than a row count.
    ''' It returns 0 when the insert succeeds and also when sum is Nothing. A SQLiteException
    ''' returns its ErrorCode, and any other exception returns 10000. The shinkou flag only changes
    ''' which kind fragment goes into the statement prefix. It assumes _command is already tied to a
    ''' usable connection, because nothing here opens or assigns one.
    ''' </summary>
    Private Function InsertStructure(ByVal kpd As Integer, ByVal sum As FileFormat.EstZumenListCCCxStructure, ByVal shinkou As Boolean) As Integer
        ' Assigning to the function name presets the return value, so the early exit and any path
        ' that leaves it unchanged report 0, the success code.
        InsertStructure = 0

        ' KindStr starts as an empty string, but both branches below overwrite it before the
        ' command text uses it.
        Dim cmd As String, KindStr As String = ""

        ' Picks the kind fragment before the Nothing check, so the choice is made even when no
        ' insert follows. True takes KindShinKou and False takes KindTetKyo.
        If shinkou Then
            KindStr = SqlQueryText.KindShinKou()
        Else
            KindStr = SqlQueryText.KindTetKyo()
        End If
        ' With no record there is nothing to bind, so the method returns 0 without touching
        ' _command or the database. Callers therefore cannot tell a skipped Nothing record from a
        ' successful insert by the return value alone.
        If sum Is Nothing Then
            Return InsertStructure
        End If

        ' The prefix is the head, then the chosen kind fragment, then the tail, joined in that
        ' order. The kind fragment sits between the other two, so swapping the concatenation order
        ' would put it in the wrong place in the statement text.
        cmd = SqlQueryText.InsertIntoHead() & KindStr & SqlQueryText.InsertIntoTail()
        ' Column fragments start here, and their order must match the value fragments after
        ' ValuesClause position for position, because an INSERT pairs columns with values by
        ' position. For example, ColItemText1 is the 13th column and ValItemText1 is the 13th
        ' value. Adding a field means adding a Col call, a Val call at the same position and a
        ' Param binding.
        cmd = cmd & SqlQueryText.ColKouzaFileRecordNo()
        cmd = cmd & SqlQueryText.ColTitleFCC()
        cmd = cmd & SqlQueryText.ColTitleCCC()
        cmd = cmd & SqlQueryText.ColTitlePPP()
        cmd = cmd & SqlQueryText.ColScale()
        cmd = cmd & SqlQueryText.ColWakuWidth1()
        cmd = cmd & SqlQueryText.ColWakuWidth2()
        cmd = cmd & SqlQueryText.ColWakuWidth3()
        cmd = cmd & SqlQueryText.ColWakuHeight1()
        cmd = cmd & SqlQueryText.ColWakuHeight2()
        cmd = cmd & SqlQueryText.ColWakuHeight3()
        cmd = cmd & SqlQueryText.ColNoDataDraw()
        cmd = cmd & SqlQueryText.ColItemText1()
        cmd = cmd & SqlQueryText.ColItemText2()
        cmd = cmd & SqlQueryText.ColItemText3()
        cmd = cmd & SqlQueryText.ColItemText4()
        cmd = cmd & SqlQueryText.ColItemText5()
        cmd = cmd & SqlQueryText.ColItemText6()
        cmd = cmd & SqlQueryText.ColItemText7()
        cmd = cmd & SqlQueryText.ColItemText8()
        cmd = cmd & SqlQueryText.ColItemText9()
        cmd = cmd & SqlQueryText.ColItemText10()
        cmd = cmd & SqlQueryText.ColItemText11()
        cmd = cmd & SqlQueryText.ColItemText12()
        ' The sequence here departs from plain numbering, for example MojiOnOff14, then 11, then
        ' 16, with Item1OnOff1 between MojiOnOff16 and MojiOnOff15. The value list repeats the
        ' same order, so keep both lists in step when editing.
        cmd = cmd & SqlQueryText.ColDanOnOff2()
        cmd = cmd & SqlQueryText.ColMojiOnOff2()
        cmd = cmd & SqlQueryText.ColWakuWidth4()
        cmd = cmd & SqlQueryText.ColWaku2()
        cmd = cmd & SqlQueryText.ColMojiOnOff14()
        cmd = cmd & SqlQueryText.ColMojiOnOff11()
        cmd = cmd & SqlQueryText.ColMojiOnOff16()
        cmd = cmd & SqlQueryText.ColItem1OnOff1()
        cmd = cmd & SqlQueryText.ColMojiOnOff15()
        cmd = cmd & SqlQueryText.ColItem1OnOff2()
        cmd = cmd & SqlQueryText.ColItem1OnOff3()
        cmd = cmd & SqlQueryText.ColItem1OnOff4()
        cmd = cmd & SqlQueryText.ColItem1OnOff5()
        cmd = cmd & SqlQueryText.ColItem1OnOff6()
        cmd = cmd & SqlQueryText.ColItem1OnOff7()
        cmd = cmd & SqlQueryText.ColItem1OnOff8()
        cmd = cmd & SqlQueryText.ColItem1OnOff9()
        cmd = cmd & SqlQueryText.ColItem1OnOff10()
        cmd = cmd & SqlQueryText.ColItem1OnOff11()
        cmd = cmd & SqlQueryText.ColItem1OnOff12()
        cmd = cmd & SqlQueryText.ColItem1OnOff13()
        cmd = cmd & SqlQueryText.ColItem1OnOff14()
        cmd = cmd & SqlQueryText.ColItem1OnOff15()
        cmd = cmd & SqlQueryText.ColItem1OnOff16()
        cmd = cmd & SqlQueryText.ColItem1Order1()
        cmd = cmd & SqlQueryText.ColItem1Order2()
        cmd = cmd & SqlQueryText.ColItem1Order3()
        cmd = cmd & SqlQueryText.ColItem1Order4()
        cmd = cmd & SqlQueryText.ColItem1Order5()
        cmd = cmd & SqlQueryText.ColItem1Order6()
        cmd = cmd & SqlQueryText.ColItem1Order7()
        cmd = cmd & SqlQueryText.ColItem1Order8()
        cmd = cmd & SqlQueryText.ColItem1Order9()
        cmd = cmd & SqlQueryText.ColItem1Order10()
        cmd = cmd & SqlQueryText.ColItem1Order11()
        cmd = cmd & SqlQueryText.ColItem1Order12()
        cmd = cmd & SqlQueryText.ColItem1Order13()
        cmd = cmd & SqlQueryText.ColItem1Order14()
        cmd = cmd & SqlQueryText.ColItem1Order15()
        cmd = cmd & SqlQueryText.ColItem1Order16()
        cmd = cmd & SqlQueryText.ColItem1Order17()
        ' ItemText13 to ItemText23 come after the Item1Order block rather than after ItemText12.
        ' The value list follows this same order.
        cmd = cmd & SqlQueryText.ColItemText13()
        cmd = cmd & SqlQueryText.ColItemText14()
        cmd = cmd & SqlQueryText.ColItemText15()
        cmd = cmd & SqlQueryText.ColItemText16()
        cmd = cmd & SqlQueryText.ColItemText17()
        cmd = cmd & SqlQueryText.ColItemText18()
        cmd = cmd & SqlQueryText.ColItemText19()
        cmd = cmd & SqlQueryText.ColItemText20()
        cmd = cmd & SqlQueryText.ColItemText21()
        cmd = cmd & SqlQueryText.ColItemText22()
        cmd = cmd & SqlQueryText.ColItemText23()
        cmd = cmd & SqlQueryText.ColDanOnOff7()
        cmd = cmd & SqlQueryText.ColDanOnOff8()
        cmd = cmd & SqlQueryText.ColDanOnOff9()
        ' The DanOnOff columns are mixed here (7, 8, 9, then Rebar17, then 11, 5, 6), and the
        ' value list copies this interleaving.
        cmd = cmd & SqlQueryText.ColRebar17()
        cmd = cmd & SqlQueryText.ColDanOnOff11()
        cmd = cmd & SqlQueryText.ColDanOnOff5()
        cmd = cmd & SqlQueryText.ColDanOnOff6()
        cmd = cmd & SqlQueryText.ColZprm11()
        cmd = cmd & SqlQueryText.ColZprm12()
        cmd = cmd & SqlQueryText.ColZprm13()
        cmd = cmd & SqlQueryText.ColZprm14()
        cmd = cmd & SqlQueryText.ColZprm15()
        cmd = cmd & SqlQueryText.ColZprm16()
        cmd = cmd & SqlQueryText.ColZprm17()
        cmd = cmd & SqlQueryText.ColZprm18()
        cmd = cmd & SqlQueryText.ColNoCountHosoKei()
        cmd = cmd & SqlQueryText.ColShinTekkinSunpo()
        cmd = cmd & SqlQueryText.ColRebarNumberOnOff()
        cmd = cmd & SqlQueryText.ColListHoopKaburi()
        cmd = cmd & SqlQueryText.ColListRebarInterval()
        cmd = cmd & SqlQueryText.ColAutoCalcSize()
        ' Ends the column list and opens the value list. Every fragment after this line is a value
        ' placeholder rather than a column name.
        cmd = cmd & SqlQueryText.ValuesClause()
        ' Value fragments repeat the column sequence one for one. A missing or reordered Val call
        ' would put data in the wrong column or make the counts differ, which SQLite rejects as an
        ' error.
        cmd = cmd & SqlQueryText.ValKouzaFileRecordNo()
        cmd = cmd & SqlQueryText.ValTitleFCC()
        cmd = cmd & SqlQueryText.ValTitleCCC()
        cmd = cmd & SqlQueryText.ValTitlePPP()
        cmd = cmd & SqlQueryText.ValScale()
        cmd = cmd & SqlQueryText.ValWakuWidth1()
        cmd = cmd & SqlQueryText.ValWakuWidth2()
        cmd = cmd & SqlQueryText.ValWakuWidth3()
        cmd = cmd & SqlQueryText.ValWakuHeight1()
        cmd = cmd & SqlQueryText.ValWakuHeight2()
        cmd = cmd & SqlQueryText.ValWakuHeight3()
        cmd = cmd & SqlQueryText.ValNoDataDraw()
        cmd = cmd & SqlQueryText.ValItemText1()
        cmd = cmd & SqlQueryText.ValItemText2()
        cmd = cmd & SqlQueryText.ValItemText3()
        cmd = cmd & SqlQueryText.ValItemText4()
        cmd = cmd & SqlQueryText.ValItemText5()
        cmd = cmd & SqlQueryText.ValItemText6()
        cmd = cmd & SqlQueryText.ValItemText7()
        cmd = cmd & SqlQueryText.ValItemText8()
        cmd = cmd & SqlQueryText.ValItemText9()
        cmd = cmd & SqlQueryText.ValItemText10()
        cmd = cmd & SqlQueryText.ValItemText11()
        cmd = cmd & SqlQueryText.ValItemText12()
        cmd = cmd & SqlQueryText.ValDanOnOff2()
        cmd = cmd & SqlQueryText.ValMojiOnOff2()
        cmd = cmd & SqlQueryText.ValWakuWidth4()
        cmd = cmd & SqlQueryText.ValWaku2()
        cmd = cmd & SqlQueryText.ValMojiOnOff14()
        cmd = cmd & SqlQueryText.ValMojiOnOff11()
        cmd = cmd & SqlQueryText.ValMojiOnOff16()
        cmd = cmd & SqlQueryText.ValItem1OnOff1()
        cmd = cmd & SqlQueryText.ValMojiOnOff15()
        cmd = cmd & SqlQueryText.ValItem1OnOff2()
        cmd = cmd & SqlQueryText.ValItem1OnOff3()
        cmd = cmd & SqlQueryText.ValItem1OnOff4()
        cmd = cmd & SqlQueryText.ValItem1OnOff5()
        cmd = cmd & SqlQueryText.ValItem1OnOff6()
        cmd = cmd & SqlQueryText.ValItem1OnOff7()
        cmd = cmd & SqlQueryText.ValItem1OnOff8()
        cmd = cmd & SqlQueryText.ValItem1OnOff9()
        cmd = cmd & SqlQueryText.ValItem1OnOff10()
        cmd = cmd & SqlQueryText.ValItem1OnOff11()
        cmd = cmd & SqlQueryText.ValItem1OnOff12()
        cmd = cmd & SqlQueryText.ValItem1OnOff13()
        cmd = cmd & SqlQueryText.ValItem1OnOff14()
        cmd = cmd & SqlQueryText.ValItem1OnOff15()
        cmd = cmd & SqlQueryText.ValItem1OnOff16()
        cmd = cmd & SqlQueryText.ValItem1Order1()
        cmd = cmd & SqlQueryText.ValItem1Order2()
        cmd = cmd & SqlQueryText.ValItem1Order3()
        cmd = cmd & SqlQueryText.ValItem1Order4()
        cmd = cmd & SqlQueryText.ValItem1Order5()
        cmd = cmd & SqlQueryText.ValItem1Order6()
        cmd = cmd & SqlQueryText.ValItem1Order7()
        cmd = cmd & SqlQueryText.ValItem1Order8()
        cmd = cmd & SqlQueryText.ValItem1Order9()
        cmd = cmd & SqlQueryText.ValItem1Order10()
        cmd = cmd & SqlQueryText.ValItem1Order11()
        cmd = cmd & SqlQueryText.ValItem1Order12()
        cmd = cmd & SqlQueryText.ValItem1Order13()
        cmd = cmd & SqlQueryText.ValItem1Order14()
        cmd = cmd & SqlQueryText.ValItem1Order15()
        cmd = cmd & SqlQueryText.ValItem1Order16()
        cmd = cmd & SqlQueryText.ValItem1Order17()
        cmd = cmd & SqlQueryText.ValItemText13()
        cmd = cmd & SqlQueryText.ValItemText14()
        cmd = cmd & SqlQueryText.ValItemText15()
        cmd = cmd & SqlQueryText.ValItemText16()
        cmd = cmd & SqlQueryText.ValItemText17()
        cmd = cmd & SqlQueryText.ValItemText18()
        cmd = cmd & SqlQueryText.ValItemText19()
        cmd = cmd & SqlQueryText.ValItemText20()
        cmd = cmd & SqlQueryText.ValItemText21()
        cmd = cmd & SqlQueryText.ValItemText22()
        cmd = cmd & SqlQueryText.ValItemText23()
        cmd = cmd & SqlQueryText.ValDanOnOff7()
        cmd = cmd & SqlQueryText.ValDanOnOff8()
        cmd = cmd & SqlQueryText.ValDanOnOff9()
        cmd = cmd & SqlQueryText.ValRebar17()
        cmd = cmd & SqlQueryText.ValDanOnOff11()
        cmd = cmd & SqlQueryText.ValDanOnOff5()
        cmd = cmd & SqlQueryText.ValDanOnOff6()
        cmd = cmd & SqlQueryText.ValZprm11()
        cmd = cmd & SqlQueryText.ValZprm12()
        cmd = cmd & SqlQueryText.ValZprm13()
        cmd = cmd & SqlQueryText.ValZprm14()
        cmd = cmd & SqlQueryText.ValZprm15()
        cmd = cmd & SqlQueryText.ValZprm16()
        cmd = cmd & SqlQueryText.ValZprm17()
        cmd = cmd & SqlQueryText.ValZprm18()
        cmd = cmd & SqlQueryText.ValNoCountHosoKei()
        cmd = cmd & SqlQueryText.ValShinTekkinSunpo()
        cmd = cmd & SqlQueryText.ValRebarNumberOnOff()
        cmd = cmd & SqlQueryText.ValListHoopKaburi()
        cmd = cmd & SqlQueryText.ValListRebarInterval()
        cmd = cmd & SqlQueryText.ValAutoCalcSize()

        ' Everything from parameter binding to execution is inside the Try, so a failure surfaces
        ' as a status code and is not thrown to the caller.
        Try
            ' _command is a class field reused across calls, so parameters left from an earlier
            ' statement are cleared first. Otherwise they would stay on the command alongside the
            ' new ones.
            _command.Parameters.Clear()
            ' Each parameter takes its name from SqlQueryText and an explicit DbType. The Add call
            ' returns the new parameter, so its Value is set on the same line. kpd goes into the
            ' record-number column rather than coming from sum.
            _command.Parameters.Add(SqlQueryText.ParamKouzaFileRecordNo(), DbType.Int16).Value = kpd
            ' Title and item-text fields are bound as strings, taken straight from the record's
            ' properties.
            _command.Parameters.Add(SqlQueryText.ParamTitleFCC(), DbType.String).Value = sum.TitleFCC
            _command.Parameters.Add(SqlQueryText.ParamTitleCCC(), DbType.String).Value = sum.TitleCCC
            _command.Parameters.Add(SqlQueryText.ParamTitlePPP(), DbType.String).Value = sum.TitlePPP
            ' Scale and the frame widths and heights are bound as Double, so fractional sizes
            ' reach the database unrounded.
            _command.Parameters.Add(SqlQueryText.ParamScale(), DbType.Double).Value = sum.Scale
            _command.Parameters.Add(SqlQueryText.ParamWakuWidth1(), DbType.Double).Value = sum.WakuWidth1
            _command.Parameters.Add(SqlQueryText.ParamWakuWidth2(), DbType.Double).Value = sum.WakuWidth2
            _command.Parameters.Add(SqlQueryText.ParamWakuWidth3(), DbType.Double).Value = sum.WakuWidth3
            _command.Parameters.Add(SqlQueryText.ParamWakuHeight1(), DbType.Double).Value = sum.WakuHeight1
            _command.Parameters.Add(SqlQueryText.ParamWakuHeight2(), DbType.Double).Value = sum.WakuHeight2
            _command.Parameters.Add(SqlQueryText.ParamWakuHeight3(), DbType.Double).Value = sum.WakuHeight3
            ' NoDataDraw and the on/off and order fields below are bound as Int16 flags or small
            ' integers.
            _command.Parameters.Add(SqlQueryText.ParamNoDataDraw(), DbType.Int16).Value = sum.NoDataDraw
            _command.Parameters.Add(SqlQueryText.ParamItemText1(), DbType.String).Value = sum.ItemText1
            _command.Parameters.Add(SqlQueryText.ParamItemText2(), DbType.String).Value = sum.ItemText2
            _command.Parameters.Add(SqlQueryText.ParamItemText3(), DbType.String).Value = sum.ItemText3
            _command.Parameters.Add(SqlQueryText.ParamItemText4(), DbType.String).Value = sum.ItemText4
            _command.Parameters.Add(SqlQueryText.ParamItemText5(), DbType.String).Value = sum.ItemText5
            _command.Parameters.Add(SqlQueryText.ParamItemText6(), DbType.String).Value = sum.ItemText6
            _command.Parameters.Add(SqlQueryText.ParamItemText7(), DbType.String).Value = sum.ItemText7
            _command.Parameters.Add(SqlQueryText.ParamItemText8(), DbType.String).Value = sum.ItemText8
            _command.Parameters.Add(SqlQueryText.ParamItemText9(), DbType.String).Value = sum.ItemText9
            _command.Parameters.Add(SqlQueryText.ParamItemText10(), DbType.String).Value = sum.ItemText10
            _command.Parameters.Add(SqlQueryText.ParamItemText11(), DbType.String).Value = sum.ItemText11
            _command.Parameters.Add(SqlQueryText.ParamItemText12(), DbType.String).Value = sum.ItemText12
            _command.Parameters.Add(SqlQueryText.ParamDanOnOff2(), DbType.Int16).Value = sum.DanOnOff2
            _command.Parameters.Add(SqlQueryText.ParamMojiOnOff2(), DbType.Int16).Value = sum.MojiOnOff2
            ' WakuWidth4 is a Double, while its neighbor Waku2 is an Int16. Copy the DbType of the
            ' exact field when adding or moving a binding, not that of the line above it.
            _command.Parameters.Add(SqlQueryText.ParamWakuWidth4(), DbType.Double).Value = sum.WakuWidth4
            _command.Parameters.Add(SqlQueryText.ParamWaku2(), DbType.Int16).Value = sum.Waku2
            _command.Parameters.Add(SqlQueryText.ParamMojiOnOff14(), DbType.Int16).Value = sum.MojiOnOff14
            _command.Parameters.Add(SqlQueryText.ParamMojiOnOff11(), DbType.Int16).Value = sum.MojiOnOff11
            _command.Parameters.Add(SqlQueryText.ParamMojiOnOff16(), DbType.Int16).Value = sum.MojiOnOff16
            _command.Parameters.Add(SqlQueryText.ParamItem1OnOff1(), DbType.Int16).Value = sum.Item1OnOff1
            _command.Parameters.Add(SqlQueryText.ParamMojiOnOff15(), DbType.Int16).Value = sum.MojiOnOff15
            _command.Parameters.Add(SqlQueryText.ParamItem1OnOff2(), DbType.Int16).Value = sum.Item1OnOff2
            _command.Parameters.Add(SqlQueryText.ParamItem1OnOff3(), DbType.Int16).Value = sum.Item1OnOff3
            _command.Parameters.Add(SqlQueryText.ParamItem1OnOff4(), DbType.Int16).Value = sum.Item1OnOff4
            _command.Parameters.Add(SqlQueryText.ParamItem1OnOff5(), DbType.Int16).Value = sum.Item1OnOff5
            _command.Parameters.Add(SqlQueryText.ParamItem1OnOff6(), DbType.Int16).Value = sum.Item1OnOff6
            _command.Parameters.Add(SqlQueryText.ParamItem1OnOff7(), DbType.Int16).Value = sum.Item1OnOff7
            _command.Parameters.Add(SqlQueryText.ParamItem1OnOff8(), DbType.Int16).Value = sum.Item1OnOff8
            _command.Parameters.Add(SqlQueryText.ParamItem1OnOff9(), DbType.Int16).Value = sum.Item1OnOff9
            _command.Parameters.Add(SqlQueryText.ParamItem1OnOff10(), DbType.Int16).Value = sum.Item1OnOff10
            _command.Parameters.Add(SqlQueryText.ParamItem1OnOff11(), DbType.Int16).Value = sum.Item1OnOff11
            _command.Parameters.Add(SqlQueryText.ParamItem1OnOff12(), DbType.Int16).Value = sum.Item1OnOff12
            _command.Parameters.Add(SqlQueryText.ParamItem1OnOff13(), DbType.Int16).Value = sum.Item1OnOff13
            _command.Parameters.Add(SqlQueryText.ParamItem1OnOff14(), DbType.Int16).Value = sum.Item1OnOff14
            _command.Parameters.Add(SqlQueryText.ParamItem1OnOff15(), DbType.Int16).Value = sum.Item1OnOff15
            _command.Parameters.Add(SqlQueryText.ParamItem1OnOff16(), DbType.Int16).Value = sum.Item1OnOff16
            _command.Parameters.Add(SqlQueryText.ParamItem1Order1(), DbType.Int16).Value = sum.Item1Order1
            _command.Parameters.Add(SqlQueryText.ParamItem1Order2(), DbType.Int16).Value = sum.Item1Order2
            _command.Parameters.Add(SqlQueryText.ParamItem1Order3(), DbType.Int16).Value = sum.Item1Order3
            _command.Parameters.Add(SqlQueryText.ParamItem1Order4(), DbType.Int16).Value = sum.Item1Order4
            _command.Parameters.Add(SqlQueryText.ParamItem1Order5(), DbType.Int16).Value = sum.Item1Order5
            _command.Parameters.Add(SqlQueryText.ParamItem1Order6(), DbType.Int16).Value = sum.Item1Order6
            _command.Parameters.Add(SqlQueryText.ParamItem1Order7(), DbType.Int16).Value = sum.Item1Order7
            _command.Parameters.Add(SqlQueryText.ParamItem1Order8(), DbType.Int16).Value = sum.Item1Order8
            _command.Parameters.Add(SqlQueryText.ParamItem1Order9(), DbType.Int16).Value = sum.Item1Order9
            _command.Parameters.Add(SqlQueryText.ParamItem1Order10(), DbType.Int16).Value = sum.Item1Order10
            _command.Parameters.Add(SqlQueryText.ParamItem1Order11(), DbType.Int16).Value = sum.Item1Order11
            _command.Parameters.Add(SqlQueryText.ParamItem1Order12(), DbType.Int16).Value = sum.Item1Order12
            _command.Parameters.Add(SqlQueryText.ParamItem1Order13(), DbType.Int16).Value = sum.Item1Order13
            _command.Parameters.Add(SqlQueryText.ParamItem1Order14(), DbType.Int16).Value = sum.Item1Order14
            _command.Parameters.Add(SqlQueryText.ParamItem1Order15(), DbType.Int16).Value = sum.Item1Order15
            _command.Parameters.Add(SqlQueryText.ParamItem1Order16(), DbType.Int16).Value = sum.Item1Order16
            _command.Parameters.Add(SqlQueryText.ParamItem1Order17(), DbType.Int16).Value = sum.Item1Order17
            ' This binding order matches the column order, but the provider matches parameters by
            ' name, so what matters for correctness is that each Param name matches its
            ' placeholder.
            _command.Parameters.Add(SqlQueryText.ParamItemText13(), DbType.String).Value = sum.ItemText13
            _command.Parameters.Add(SqlQueryText.ParamItemText14(), DbType.String).Value = sum.ItemText14
            _command.Parameters.Add(SqlQueryText.ParamItemText15(), DbType.String).Value = sum.ItemText15
            _command.Parameters.Add(SqlQueryText.ParamItemText16(), DbType.String).Value = sum.ItemText16
            _command.Parameters.Add(SqlQueryText.ParamItemText17(), DbType.String).Value = sum.ItemText17
            _command.Parameters.Add(SqlQueryText.ParamItemText18(), DbType.String).Value = sum.ItemText18
            _command.Parameters.Add(SqlQueryText.ParamItemText19(), DbType.String).Value = sum.ItemText19
            _command.Parameters.Add(SqlQueryText.ParamItemText20(), DbType.String).Value = sum.ItemText20
            _command.Parameters.Add(SqlQueryText.ParamItemText21(), DbType.String).Value = sum.ItemText21
            _command.Parameters.Add(SqlQueryText.ParamItemText22(), DbType.String).Value = sum.ItemText22
            _command.Parameters.Add(SqlQueryText.ParamItemText23(), DbType.String).Value = sum.ItemText23
            _command.Parameters.Add(SqlQueryText.ParamDanOnOff7(), DbType.Int16).Value = sum.DanOnOff7
            _command.Parameters.Add(SqlQueryText.ParamDanOnOff8(), DbType.Int16).Value = sum.DanOnOff8
            _command.Parameters.Add(SqlQueryText.ParamDanOnOff9(), DbType.Int16).Value = sum.DanOnOff9
            ' Rebar17 is an Int16 binding placed between the DanOnOff flags, following its column
            ' position.
            _command.Parameters.Add(SqlQueryText.ParamRebar17(), DbType.Int16).Value = sum.Rebar17
            _command.Parameters.Add(SqlQueryText.ParamDanOnOff11(), DbType.Int16).Value = sum.DanOnOff11
            _command.Parameters.Add(SqlQueryText.ParamDanOnOff5(), DbType.Int16).Value = sum.DanOnOff5
            _command.Parameters.Add(SqlQueryText.ParamDanOnOff6(), DbType.Int16).Value = sum.DanOnOff6
            ' The Zprm group mixes types: 11 and 15 are Int16, while 12, 13, 14, 16, 17 and 18 are
            ' Double. Each binding must keep its own type.
            _command.Parameters.Add(SqlQueryText.ParamZprm11(), DbType.Int16).Value = sum.Zprm11
            _command.Parameters.Add(SqlQueryText.ParamZprm12(), DbType.Double).Value = sum.Zprm12
            _command.Parameters.Add(SqlQueryText.ParamZprm13(), DbType.Double).Value = sum.Zprm13
            _command.Parameters.Add(SqlQueryText.ParamZprm14(), DbType.Double).Value = sum.Zprm14
            _command.Parameters.Add(SqlQueryText.ParamZprm15(), DbType.Int16).Value = sum.Zprm15
            _command.Parameters.Add(SqlQueryText.ParamZprm16(), DbType.Double).Value = sum.Zprm16
            _command.Parameters.Add(SqlQueryText.ParamZprm17(), DbType.Double).Value = sum.Zprm17
            _command.Parameters.Add(SqlQueryText.ParamZprm18(), DbType.Double).Value = sum.Zprm18
            ' NoCountHosoKei is bound as a String, unlike the numeric fields around it.
            _command.Parameters.Add(SqlQueryText.ParamNoCountHosoKei(), DbType.String).Value = sum.NoCountHosoKei
            _command.Parameters.Add(SqlQueryText.ParamShinTekkinSunpo(), DbType.Int16).Value = sum.ShinTekkinSunpo
            _command.Parameters.Add(SqlQueryText.ParamRebarNumberOnOff(), DbType.Int16).Value = sum.RebarNumberOnOff
            ' ListHoopKaburi and ListRebarInterval are Double measurements, and AutoCalcSize below
            ' is an Int16 flag.
            _command.Parameters.Add(SqlQueryText.ParamListHoopKaburi(), DbType.Double).Value = sum.ListHoopKaburi
            _command.Parameters.Add(SqlQueryText.ParamListRebarInterval(), DbType.Double).Value = sum.ListRebarInterval
            _command.Parameters.Add(SqlQueryText.ParamAutoCalcSize(), DbType.Int16).Value = sum.AutoCalcSize
            ' The command text is assigned after the parameters are bound. Either order works,
            ' provided both are done before ExecuteNonQuery.
            _command.CommandText = cmd

            ' ExecuteNonQuery returns the number of rows affected, which is 1 for a successful
            ' single-row insert.
            InsertStructure = _command.ExecuteNonQuery
            ' A positive row count is turned into 0 so that success matches the Nothing case. A
            ' count of 0 also passes through as 0, so only the exception branches report a
            ' failure.
            If InsertStructure > 0 Then InsertStructure = 0
        Catch se As SQLiteException
            ' SQLite failures return the provider's ErrorCode and leave _lastErrorMessage
            ' unchanged. This handler must stay ahead of the general Exception handler, or that
            ' broader catch would take these errors too.
            InsertStructure = se.ErrorCode
        Catch ex As Exception
            ' Non-SQLite failures, such as a property that cannot be read or a parameter that will
            ' not convert, store their message so the caller can show it later.
            _lastErrorMessage = ex.Message
            ' 10000 is the fixed code for this branch, so callers tell it apart from SQLite codes
            ' by that value and read _lastErrorMessage for the details.
            InsertStructure = 10000
        End Try
    End Function

End Class
