' Inserts one drawing-list record into a SQLite table, with one SaveZumenList overload for the
' GGGx record structure and one for the BRAx structure. Each overload chooses between a main and
' an alternate table, builds the INSERT text by joining fixed fragments from Queries.SqlQueryText,
' then binds the record's fields as named parameters on the class's shared _command and runs it.
' The fragments never read the record, so only the bound values differ from call to call. Both
' overloads report the outcome through the same integer convention: 0 for success or a skipped
' Nothing record, the SQLite error code, or 10000 with the message kept in _lastErrorMessage.
Imports SCLib

Partial Public Class DB

    ''' <summary>
    ''' <para xml:lang="ja">
    ''' 積算見積図面新枠リストのデータベースへの登録
    ''' </para>
    ''' </summary>
    ''' <param name="code">図面コード</param>
    ''' <param name="data">登録データ</param>
    ''' <param name="altTable">登録先テーブルの切替</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Private Function SaveZumenList(ByVal code As Integer, ByVal data As FileFormat.EstZumenListGGGxStructure, ByVal altTable As Boolean) As Integer

        ' res is both the return value and the status code. It stays 0 when data is Nothing or the
        ' insert succeeds. Otherwise it becomes a SQLiteException error code or 10000.
        Dim res As Integer = 0
        ' sm collects the full INSERT statement piece by piece, and sd holds the table-name
        ' fragment that altTable selects.
        Dim sm As String
        Dim sd As String

        ' Both tables get exactly the same column list and parameters from this method, so every
        ' column named below must exist in whichever table is chosen. For example, altTable = True
        ' sends the row to the table given by TableZumenListGGGAlt.
        If altTable Then
            sd = Queries.SqlQueryText.TableZumenListGGGAlt()
        Else
            sd = Queries.SqlQueryText.TableZumenListGGG()
        End If

        ' A Nothing record returns 0 before _command is touched. The caller therefore cannot tell
        ' a skipped save from a successful one by the result, and any parameters from an earlier
        ' call stay on the command.
        If IsNothing(data) Then
            SaveZumenList = res
            Exit Function
        End If

        ' The statement is built from the insert head, the table fragment and the opening of the
        ' column list. After that come the column fragments, the values opening and the value
        ' fragments. Nothing else is appended, so every separator and bracket must come from the
        ' fragments themselves.
        sm = Queries.SqlQueryText.SqlInsertHead() & sd & Queries.SqlQueryText.SqlColumnsOpen()

        ' None of the fragments below depend on data, so for a given altTable the SQL text is the
        ' same on every call. Only the parameter values bound in the Try block vary.
        With data
            ' Each column fragment pairs by position with the value fragment at the same place in
            ' the second list, as an INSERT column list requires. Adding, removing or reordering a
            ' column means making the same change in the value list.
            sm &= Queries.SqlQueryText.ColDataNo()
            sm &= Queries.SqlQueryText.ColTitleFGG()
            sm &= Queries.SqlQueryText.ColTitleCFG()
            sm &= Queries.SqlQueryText.ColTitleGGG()
            sm &= Queries.SqlQueryText.ColTitleCGG()
            sm &= Queries.SqlQueryText.ColTitleFBB()
            sm &= Queries.SqlQueryText.ColTitleCFB()
            sm &= Queries.SqlQueryText.ColTitleBBB()
            sm &= Queries.SqlQueryText.ColTitleCBB()
            ' Scale, the slab, sute and guri thickness columns and SlabSuteGuriDeLength are all
            ' bound as Double further down.
            sm &= Queries.SqlQueryText.ColScale()
            sm &= Queries.SqlQueryText.ColSlabAtuGGG()
            sm &= Queries.SqlQueryText.ColSlabAtuFGU()
            sm &= Queries.SqlQueryText.ColSlabAtuFGD()
            sm &= Queries.SqlQueryText.ColSuteAtu()
            sm &= Queries.SqlQueryText.ColGuriAtu()
            sm &= Queries.SqlQueryText.ColSlabSuteGuriDeLength()
            ' The frame width and height columns come first in numbered order. WakuWidth2A/2B,
            ' WakuHeight3A/3B and WakuWidth4 appear much later in the list, and their value
            ' fragments must sit at the matching later positions.
            sm &= Queries.SqlQueryText.ColWakuWidth1()
            sm &= Queries.SqlQueryText.ColWakuWidth2()
            sm &= Queries.SqlQueryText.ColWakuHeight1()
            sm &= Queries.SqlQueryText.ColWakuHeight2()
            sm &= Queries.SqlQueryText.ColWakuHeight3()
            sm &= Queries.SqlQueryText.ColWakuHeight4()
            sm &= Queries.SqlQueryText.ColNoDataDraw()
            ' ItemText1 to ItemText10 come here, followed by the twelve Item1OnOff and twelve
            ' Item1Order columns. ItemText11 to ItemText15 only follow after those, so the text
            ' columns are split into two runs.
            sm &= Queries.SqlQueryText.ColItemText1()
            sm &= Queries.SqlQueryText.ColItemText2()
            sm &= Queries.SqlQueryText.ColItemText3()
            sm &= Queries.SqlQueryText.ColItemText4()
            sm &= Queries.SqlQueryText.ColItemText5()
            sm &= Queries.SqlQueryText.ColItemText6()
            sm &= Queries.SqlQueryText.ColItemText7()
            sm &= Queries.SqlQueryText.ColItemText8()
            sm &= Queries.SqlQueryText.ColItemText9()
            sm &= Queries.SqlQueryText.ColItemText10()
            sm &= Queries.SqlQueryText.ColItem1OnOff1()
            sm &= Queries.SqlQueryText.ColItem1OnOff2()
            sm &= Queries.SqlQueryText.ColItem1OnOff3()
            sm &= Queries.SqlQueryText.ColItem1OnOff4()
            sm &= Queries.SqlQueryText.ColItem1OnOff5()
            sm &= Queries.SqlQueryText.ColItem1OnOff6()
            sm &= Queries.SqlQueryText.ColItem1OnOff7()
            sm &= Queries.SqlQueryText.ColItem1OnOff8()
            sm &= Queries.SqlQueryText.ColItem1OnOff9()
            sm &= Queries.SqlQueryText.ColItem1OnOff10()
            sm &= Queries.SqlQueryText.ColItem1OnOff11()
            sm &= Queries.SqlQueryText.ColItem1OnOff12()
            sm &= Queries.SqlQueryText.ColItem1Order1()
            sm &= Queries.SqlQueryText.ColItem1Order2()
            sm &= Queries.SqlQueryText.ColItem1Order3()
            sm &= Queries.SqlQueryText.ColItem1Order4()
            sm &= Queries.SqlQueryText.ColItem1Order5()
            sm &= Queries.SqlQueryText.ColItem1Order6()
            sm &= Queries.SqlQueryText.ColItem1Order7()
            sm &= Queries.SqlQueryText.ColItem1Order8()
            sm &= Queries.SqlQueryText.ColItem1Order9()
            sm &= Queries.SqlQueryText.ColItem1Order10()
            sm &= Queries.SqlQueryText.ColItem1Order11()
            sm &= Queries.SqlQueryText.ColItem1Order12()
            sm &= Queries.SqlQueryText.ColItemText11()
            sm &= Queries.SqlQueryText.ColItemText12()
            sm &= Queries.SqlQueryText.ColItemText13()
            sm &= Queries.SqlQueryText.ColItemText14()
            sm &= Queries.SqlQueryText.ColItemText15()
            ' Only DanOnOff5, 6, 8 and 20 are written by this insert. Any other DanOnOff column
            ' the table may hold is left to its default.
            sm &= Queries.SqlQueryText.ColDanOnOff5()
            sm &= Queries.SqlQueryText.ColDanOnOff6()
            sm &= Queries.SqlQueryText.ColDanOnOff8()
            sm &= Queries.SqlQueryText.ColDanOnOff20()
            ' The FGZprm and GZprm groups each cover numbers 11 to 18, in ascending order and
            ' FGZprm first.
            sm &= Queries.SqlQueryText.ColFGZprm11()
            sm &= Queries.SqlQueryText.ColFGZprm12()
            sm &= Queries.SqlQueryText.ColFGZprm13()
            sm &= Queries.SqlQueryText.ColFGZprm14()
            sm &= Queries.SqlQueryText.ColFGZprm15()
            sm &= Queries.SqlQueryText.ColFGZprm16()
            sm &= Queries.SqlQueryText.ColFGZprm17()
            sm &= Queries.SqlQueryText.ColFGZprm18()
            sm &= Queries.SqlQueryText.ColGZprm11()
            sm &= Queries.SqlQueryText.ColGZprm12()
            sm &= Queries.SqlQueryText.ColGZprm13()
            sm &= Queries.SqlQueryText.ColGZprm14()
            sm &= Queries.SqlQueryText.ColGZprm15()
            sm &= Queries.SqlQueryText.ColGZprm16()
            sm &= Queries.SqlQueryText.ColGZprm17()
            sm &= Queries.SqlQueryText.ColGZprm18()
            ' From here on, each setting is a single column with no numbered group.
            sm &= Queries.SqlQueryText.ColAutoCalcSize()
            sm &= Queries.SqlQueryText.ColWakuWidth2A()
            sm &= Queries.SqlQueryText.ColWakuWidth2B()
            sm &= Queries.SqlQueryText.ColWakuHeight3A()
            sm &= Queries.SqlQueryText.ColWakuHeight3B()
            sm &= Queries.SqlQueryText.ColMainRebarListType()
            sm &= Queries.SqlQueryText.ColSuteGuriSunpo()
            sm &= Queries.SqlQueryText.ColRebarNumberOnOff()
            sm &= Queries.SqlQueryText.ColItiRanAllFloor()
            sm &= Queries.SqlQueryText.ColListStirrupKaubriUD()
            sm &= Queries.SqlQueryText.ColListStirrupKaubriLR()
            sm &= Queries.SqlQueryText.ColListRebarInterval()
            sm &= Queries.SqlQueryText.ColMojiOnOff2()
            sm &= Queries.SqlQueryText.ColMojiOnOff18()
            ' WakuWidth4 is the last column, and SqlValuesOpen follows directly. Whatever ends the
            ' column list has to be inside one of these two fragments.
            sm &= Queries.SqlQueryText.ColWakuWidth4()

            ' This switches from the column list to the value list of the INSERT.
            sm &= Queries.SqlQueryText.SqlValuesOpen()

            ' The value fragments repeat the column list above entry for entry. DataNo is first,
            ' and its parameter is filled from code rather than from data.
            sm &= Queries.SqlQueryText.ValDataNo()
            sm &= Queries.SqlQueryText.ValTitleFGG()
            sm &= Queries.SqlQueryText.ValTitleCFG()
            sm &= Queries.SqlQueryText.ValTitleGGG()
            sm &= Queries.SqlQueryText.ValTitleCGG()
            sm &= Queries.SqlQueryText.ValTitleFBB()
            sm &= Queries.SqlQueryText.ValTitleCFB()
            sm &= Queries.SqlQueryText.ValTitleBBB()
            sm &= Queries.SqlQueryText.ValTitleCBB()
            sm &= Queries.SqlQueryText.ValScale()
            sm &= Queries.SqlQueryText.ValSlabAtuGGG()
            sm &= Queries.SqlQueryText.ValSlabAtuFGU()
            sm &= Queries.SqlQueryText.ValSlabAtuFGD()
            sm &= Queries.SqlQueryText.ValSuteAtu()
            sm &= Queries.SqlQueryText.ValGuriAtu()
            sm &= Queries.SqlQueryText.ValSlabSuteGuriDeLength()
            sm &= Queries.SqlQueryText.ValWakuWidth1()
            sm &= Queries.SqlQueryText.ValWakuWidth2()
            sm &= Queries.SqlQueryText.ValWakuHeight1()
            sm &= Queries.SqlQueryText.ValWakuHeight2()
            sm &= Queries.SqlQueryText.ValWakuHeight3()
            sm &= Queries.SqlQueryText.ValWakuHeight4()
            sm &= Queries.SqlQueryText.ValNoDataDraw()
            sm &= Queries.SqlQueryText.ValItemText1()
            sm &= Queries.SqlQueryText.ValItemText2()
            sm &= Queries.SqlQueryText.ValItemText3()
            sm &= Queries.SqlQueryText.ValItemText4()
            sm &= Queries.SqlQueryText.ValItemText5()
            sm &= Queries.SqlQueryText.ValItemText6()
            sm &= Queries.SqlQueryText.ValItemText7()
            sm &= Queries.SqlQueryText.ValItemText8()
            sm &= Queries.SqlQueryText.ValItemText9()
            sm &= Queries.SqlQueryText.ValItemText10()
            sm &= Queries.SqlQueryText.ValItem1OnOff1()
            sm &= Queries.SqlQueryText.ValItem1OnOff2()
            sm &= Queries.SqlQueryText.ValItem1OnOff3()
            sm &= Queries.SqlQueryText.ValItem1OnOff4()
            sm &= Queries.SqlQueryText.ValItem1OnOff5()
            sm &= Queries.SqlQueryText.ValItem1OnOff6()
            sm &= Queries.SqlQueryText.ValItem1OnOff7()
            sm &= Queries.SqlQueryText.ValItem1OnOff8()
            sm &= Queries.SqlQueryText.ValItem1OnOff9()
            sm &= Queries.SqlQueryText.ValItem1OnOff10()
            sm &= Queries.SqlQueryText.ValItem1OnOff11()
            sm &= Queries.SqlQueryText.ValItem1OnOff12()
            sm &= Queries.SqlQueryText.ValItem1Order1()
            sm &= Queries.SqlQueryText.ValItem1Order2()
            sm &= Queries.SqlQueryText.ValItem1Order3()
            sm &= Queries.SqlQueryText.ValItem1Order4()
            sm &= Queries.SqlQueryText.ValItem1Order5()
            sm &= Queries.SqlQueryText.ValItem1Order6()
            sm &= Queries.SqlQueryText.ValItem1Order7()
            sm &= Queries.SqlQueryText.ValItem1Order8()
            sm &= Queries.SqlQueryText.ValItem1Order9()
            sm &= Queries.SqlQueryText.ValItem1Order10()
            sm &= Queries.SqlQueryText.ValItem1Order11()
            sm &= Queries.SqlQueryText.ValItem1Order12()
            sm &= Queries.SqlQueryText.ValItemText11()
            sm &= Queries.SqlQueryText.ValItemText12()
            sm &= Queries.SqlQueryText.ValItemText13()
            sm &= Queries.SqlQueryText.ValItemText14()
            sm &= Queries.SqlQueryText.ValItemText15()
            ' The DanOnOff values mirror the columns 5, 6, 8 and 20 above.
            sm &= Queries.SqlQueryText.ValDanOnOff5()
            sm &= Queries.SqlQueryText.ValDanOnOff6()
            sm &= Queries.SqlQueryText.ValDanOnOff8()
            sm &= Queries.SqlQueryText.ValDanOnOff20()
            ' The FGZprm values are followed by the GZprm values, matching the column order.
            sm &= Queries.SqlQueryText.ValFGZprm11()
            sm &= Queries.SqlQueryText.ValFGZprm12()
            sm &= Queries.SqlQueryText.ValFGZprm13()
            sm &= Queries.SqlQueryText.ValFGZprm14()
            sm &= Queries.SqlQueryText.ValFGZprm15()
            sm &= Queries.SqlQueryText.ValFGZprm16()
            sm &= Queries.SqlQueryText.ValFGZprm17()
            sm &= Queries.SqlQueryText.ValFGZprm18()
            sm &= Queries.SqlQueryText.ValGZprm11()
            sm &= Queries.SqlQueryText.ValGZprm12()
            sm &= Queries.SqlQueryText.ValGZprm13()
            sm &= Queries.SqlQueryText.ValGZprm14()
            sm &= Queries.SqlQueryText.ValGZprm15()
            sm &= Queries.SqlQueryText.ValGZprm16()
            sm &= Queries.SqlQueryText.ValGZprm17()
            sm &= Queries.SqlQueryText.ValGZprm18()
            ' AutoCalcSize and the later frame dimension values keep the same late position as
            ' their columns.
            sm &= Queries.SqlQueryText.ValAutoCalcSize()
            sm &= Queries.SqlQueryText.ValWakuWidth2A()
            sm &= Queries.SqlQueryText.ValWakuWidth2B()
            sm &= Queries.SqlQueryText.ValWakuHeight3A()
            sm &= Queries.SqlQueryText.ValWakuHeight3B()
            sm &= Queries.SqlQueryText.ValMainRebarListType()
            sm &= Queries.SqlQueryText.ValSuteGuriSunpo()
            sm &= Queries.SqlQueryText.ValRebarNumberOnOff()
            sm &= Queries.SqlQueryText.ValItiRanAllFloor()
            sm &= Queries.SqlQueryText.ValListStirrupKaubriUD()
            sm &= Queries.SqlQueryText.ValListStirrupKaubriLR()
            sm &= Queries.SqlQueryText.ValListRebarInterval()
            sm &= Queries.SqlQueryText.ValMojiOnOff2()
            sm &= Queries.SqlQueryText.ValMojiOnOff18()
            ' This is the last value fragment and nothing is appended after it, so the closing of
            ' the value list must be part of it.
            sm &= Queries.SqlQueryText.ValWakuWidth4()
        End With

        ' Only parameter binding and execution are inside the Try. An exception thrown while the
        ' SQL text is being built above is not caught by this method.
        Try
            ' _command is a member shared by both overloads. Without Clear, parameters from the
            ' previous call would still be attached, for example the single Title parameter the
            ' BRA overload adds.
            _command.Parameters.Clear()
            ' The DataNo key comes from the code argument and not from any field of data. Saving
            ' the same record under another code only needs a different argument.
            _command.Parameters.Add(Queries.SqlQueryText.PrmDataNo(), System.Data.DbType.Int16).Value = code
            ' The nine title fields each go into their own String parameter.
            _command.Parameters.Add(Queries.SqlQueryText.PrmTitleFGG(), System.Data.DbType.String).Value = data.TitleFGG
            _command.Parameters.Add(Queries.SqlQueryText.PrmTitleCFG(), System.Data.DbType.String).Value = data.TitleCFG
            _command.Parameters.Add(Queries.SqlQueryText.PrmTitleGGG(), System.Data.DbType.String).Value = data.TitleGGG
            _command.Parameters.Add(Queries.SqlQueryText.PrmTitleCGG(), System.Data.DbType.String).Value = data.TitleCGG
            _command.Parameters.Add(Queries.SqlQueryText.PrmTitleFBB(), System.Data.DbType.String).Value = data.TitleFBB
            _command.Parameters.Add(Queries.SqlQueryText.PrmTitleCFB(), System.Data.DbType.String).Value = data.TitleCFB
            _command.Parameters.Add(Queries.SqlQueryText.PrmTitleBBB(), System.Data.DbType.String).Value = data.TitleBBB
            _command.Parameters.Add(Queries.SqlQueryText.PrmTitleCBB(), System.Data.DbType.String).Value = data.TitleCBB
            ' Measurements and thicknesses from Scale down to SlabSuteGuriDeLength are bound as
            ' Double.
            _command.Parameters.Add(Queries.SqlQueryText.PrmScale(), System.Data.DbType.Double).Value = data.Scale           '縮尺
            _command.Parameters.Add(Queries.SqlQueryText.PrmSlabAtuGGG(), System.Data.DbType.Double).Value = data.SlabAtuGGG
            _command.Parameters.Add(Queries.SqlQueryText.PrmSlabAtuFGU(), System.Data.DbType.Double).Value = data.SlabAtuFGU
            _command.Parameters.Add(Queries.SqlQueryText.PrmSlabAtuFGD(), System.Data.DbType.Double).Value = data.SlabAtuFGD

            ' The sute and guri thicknesses and SlabSuteGuriDeLength follow the slab thicknesses
            ' as Double values.
            _command.Parameters.Add(Queries.SqlQueryText.PrmSuteAtu(), System.Data.DbType.Double).Value = data.SuteAtu
            _command.Parameters.Add(Queries.SqlQueryText.PrmGuriAtu(), System.Data.DbType.Double).Value = data.GuriAtu
            _command.Parameters.Add(Queries.SqlQueryText.PrmSlabSuteGuriDeLength(), System.Data.DbType.Double).Value = data.SlabSuteGuriDeLength

            ' The base frame widths and heights are bound as Double. The A/B variants and
            ' WakuWidth4 are bound further down.
            _command.Parameters.Add(Queries.SqlQueryText.PrmWakuWidth1(), System.Data.DbType.Double).Value = data.WakuWidth1    '枠横幅1
            _command.Parameters.Add(Queries.SqlQueryText.PrmWakuWidth2(), System.Data.DbType.Double).Value = data.WakuWidth2    '枠横幅2
            _command.Parameters.Add(Queries.SqlQueryText.PrmWakuHeight1(), System.Data.DbType.Double).Value = data.WakuHeight1 '枠縦寸法1
            _command.Parameters.Add(Queries.SqlQueryText.PrmWakuHeight2(), System.Data.DbType.Double).Value = data.WakuHeight2 '枠縦寸法2
            _command.Parameters.Add(Queries.SqlQueryText.PrmWakuHeight3(), System.Data.DbType.Double).Value = data.WakuHeight3 '枠縦寸法3
            _command.Parameters.Add(Queries.SqlQueryText.PrmWakuHeight4(), System.Data.DbType.Double).Value = data.WakuHeight4 '枠縦寸法4
            ' NoDataDraw is bound as Int16, like the other on/off and order settings in this
            ' method.
            _command.Parameters.Add(Queries.SqlQueryText.PrmNoDataDraw(), System.Data.DbType.Int16).Value = data.NoDataDraw
            ''
            _command.Parameters.Add(Queries.SqlQueryText.PrmItemText1(), System.Data.DbType.String).Value = data.ItemText1        '項目内容１
            ' The first ten item texts are bound as String. Their parameter names must match the
            ' names used in the value fragments.
            _command.Parameters.Add(Queries.SqlQueryText.PrmItemText2(), System.Data.DbType.String).Value = data.ItemText2        '項目内容２
            _command.Parameters.Add(Queries.SqlQueryText.PrmItemText3(), System.Data.DbType.String).Value = data.ItemText3        '項目内容３
            _command.Parameters.Add(Queries.SqlQueryText.PrmItemText4(), System.Data.DbType.String).Value = data.ItemText4        '項目内容４
            _command.Parameters.Add(Queries.SqlQueryText.PrmItemText5(), System.Data.DbType.String).Value = data.ItemText5        '項目内容５
            _command.Parameters.Add(Queries.SqlQueryText.PrmItemText6(), System.Data.DbType.String).Value = data.ItemText6        '項目内容６
            _command.Parameters.Add(Queries.SqlQueryText.PrmItemText7(), System.Data.DbType.String).Value = data.ItemText7        '項目内容７
            _command.Parameters.Add(Queries.SqlQueryText.PrmItemText8(), System.Data.DbType.String).Value = data.ItemText8        '項目内容８
            _command.Parameters.Add(Queries.SqlQueryText.PrmItemText9(), System.Data.DbType.String).Value = data.ItemText9        '項目内容９
            _command.Parameters.Add(Queries.SqlQueryText.PrmItemText10(), System.Data.DbType.String).Value = data.ItemText10      '項目内容１０
            ''
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1OnOff1(), System.Data.DbType.Int16).Value = data.Item1OnOff1 '項目1表示1
            ' The twelve Item1OnOff display switches are bound as Int16.
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1OnOff2(), System.Data.DbType.Int16).Value = data.Item1OnOff2 '項目1表示2
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1OnOff3(), System.Data.DbType.Int16).Value = data.Item1OnOff3 '項目1表示3
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1OnOff4(), System.Data.DbType.Int16).Value = data.Item1OnOff4 '項目1表示4
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1OnOff5(), System.Data.DbType.Int16).Value = data.Item1OnOff5 '項目1表示5
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1OnOff6(), System.Data.DbType.Int16).Value = data.Item1OnOff6 '項目1表示6
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1OnOff7(), System.Data.DbType.Int16).Value = data.Item1OnOff7 '項目1表示7
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1OnOff8(), System.Data.DbType.Int16).Value = data.Item1OnOff8 '項目1表示8
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1OnOff9(), System.Data.DbType.Int16).Value = data.Item1OnOff9 '項目1表示9
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1OnOff10(), System.Data.DbType.Int16).Value = data.Item1OnOff10 '項目1表示10
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1OnOff11(), System.Data.DbType.Int16).Value = data.Item1OnOff11 '項目1表示11
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1OnOff12(), System.Data.DbType.Int16).Value = data.Item1OnOff12 '項目1表示12
            ''
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1Order1(), System.Data.DbType.Int16).Value = data.Item1Order1 '項目1順位1
            ' The twelve Item1Order values are bound as Int16. Each OnOff and Order pair shares
            ' the same index from 1 to 12.
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1Order2(), System.Data.DbType.Int16).Value = data.Item1Order2 '項目1順位2
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1Order3(), System.Data.DbType.Int16).Value = data.Item1Order3 '項目1順位3
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1Order4(), System.Data.DbType.Int16).Value = data.Item1Order4 '項目1順位4
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1Order5(), System.Data.DbType.Int16).Value = data.Item1Order5 '項目1順位5
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1Order6(), System.Data.DbType.Int16).Value = data.Item1Order6 '項目1順位6
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1Order7(), System.Data.DbType.Int16).Value = data.Item1Order7 '項目1順位7
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1Order8(), System.Data.DbType.Int16).Value = data.Item1Order8 '項目1順位8
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1Order9(), System.Data.DbType.Int16).Value = data.Item1Order9 '項目1順位9
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1Order10(), System.Data.DbType.Int16).Value = data.Item1Order10 '項目1順位10
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1Order11(), System.Data.DbType.Int16).Value = data.Item1Order11 '項目1順位11
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1Order12(), System.Data.DbType.Int16).Value = data.Item1Order12 '項目1順位12
            ''
            _command.Parameters.Add(Queries.SqlQueryText.PrmItemText11(), System.Data.DbType.String).Value = data.ItemText11       '項目内容１１
            ' ItemText11 to ItemText15 are bound after the order values, following the same split
            ' as the column list.
            _command.Parameters.Add(Queries.SqlQueryText.PrmItemText12(), System.Data.DbType.String).Value = data.ItemText12       '項目内容１２
            _command.Parameters.Add(Queries.SqlQueryText.PrmItemText13(), System.Data.DbType.String).Value = data.ItemText13       '項目内容１３
            _command.Parameters.Add(Queries.SqlQueryText.PrmItemText14(), System.Data.DbType.String).Value = data.ItemText14       '項目内容１４
            _command.Parameters.Add(Queries.SqlQueryText.PrmItemText15(), System.Data.DbType.String).Value = data.ItemText15       '項目内容１５
            ''

            _command.Parameters.Add(Queries.SqlQueryText.PrmDanOnOff5(), System.Data.DbType.Int16).Value = data.DanOnOff5
            ' Only DanOnOff5, 6, 8 and 20 are bound, matching the four DanOnOff columns.
            _command.Parameters.Add(Queries.SqlQueryText.PrmDanOnOff6(), System.Data.DbType.Int16).Value = data.DanOnOff6
            _command.Parameters.Add(Queries.SqlQueryText.PrmDanOnOff8(), System.Data.DbType.Int16).Value = data.DanOnOff8

            _command.Parameters.Add(Queries.SqlQueryText.PrmDanOnOff20(), System.Data.DbType.Int16).Value = data.DanOnOff20

            ' In both the FGZprm and GZprm groups, members 11 and 15 are bound as Int16 and the
            ' other six as Double. A type change in one group is not copied to the other.
            _command.Parameters.Add(Queries.SqlQueryText.PrmFGZprm11(), System.Data.DbType.Int16).Value = data.FGZprm11
            _command.Parameters.Add(Queries.SqlQueryText.PrmFGZprm12(), System.Data.DbType.Double).Value = data.FGZprm12
            _command.Parameters.Add(Queries.SqlQueryText.PrmFGZprm13(), System.Data.DbType.Double).Value = data.FGZprm13
            _command.Parameters.Add(Queries.SqlQueryText.PrmFGZprm14(), System.Data.DbType.Double).Value = data.FGZprm14
            _command.Parameters.Add(Queries.SqlQueryText.PrmFGZprm15(), System.Data.DbType.Int16).Value = data.FGZprm15
            _command.Parameters.Add(Queries.SqlQueryText.PrmFGZprm16(), System.Data.DbType.Double).Value = data.FGZprm16
            _command.Parameters.Add(Queries.SqlQueryText.PrmFGZprm17(), System.Data.DbType.Double).Value = data.FGZprm17
            _command.Parameters.Add(Queries.SqlQueryText.PrmFGZprm18(), System.Data.DbType.Double).Value = data.FGZprm18

            ' The GZprm group uses the same pattern of DbTypes as FGZprm, member by member.
            _command.Parameters.Add(Queries.SqlQueryText.PrmGZprm11(), System.Data.DbType.Int16).Value = data.GZprm11
            _command.Parameters.Add(Queries.SqlQueryText.PrmGZprm12(), System.Data.DbType.Double).Value = data.GZprm12
            _command.Parameters.Add(Queries.SqlQueryText.PrmGZprm13(), System.Data.DbType.Double).Value = data.GZprm13
            _command.Parameters.Add(Queries.SqlQueryText.PrmGZprm14(), System.Data.DbType.Double).Value = data.GZprm14
            _command.Parameters.Add(Queries.SqlQueryText.PrmGZprm15(), System.Data.DbType.Int16).Value = data.GZprm15
            _command.Parameters.Add(Queries.SqlQueryText.PrmGZprm16(), System.Data.DbType.Double).Value = data.GZprm16
            _command.Parameters.Add(Queries.SqlQueryText.PrmGZprm17(), System.Data.DbType.Double).Value = data.GZprm17
            _command.Parameters.Add(Queries.SqlQueryText.PrmGZprm18(), System.Data.DbType.Double).Value = data.GZprm18

            ' AutoCalcSize is bound as Int16 here.
            _command.Parameters.Add(Queries.SqlQueryText.PrmAutoCalcSize(), System.Data.DbType.Int16).Value = data.AutoCalcSize

            ' The A/B frame width and height variants are bound as Double, like the base frame
            ' dimensions.
            _command.Parameters.Add(Queries.SqlQueryText.PrmWakuWidth2A(), System.Data.DbType.Double).Value = data.WakuWidth2A   '枠横幅2A
            _command.Parameters.Add(Queries.SqlQueryText.PrmWakuWidth2B(), System.Data.DbType.Double).Value = data.WakuWidth2B   '枠横幅2B
            _command.Parameters.Add(Queries.SqlQueryText.PrmWakuHeight3A(), System.Data.DbType.Double).Value = data.WakuHeight3A '枠縦寸法3A
            _command.Parameters.Add(Queries.SqlQueryText.PrmWakuHeight3B(), System.Data.DbType.Double).Value = data.WakuHeight3B '枠縦寸法3B

            ' MainRebarListType, SuteGuriSunpo, RebarNumberOnOff and ItiRanAllFloor are Int16. The
            ' ListStirrup and ListRebarInterval values below are Double.
            _command.Parameters.Add(Queries.SqlQueryText.PrmMainRebarListType(), System.Data.DbType.Int16).Value = data.MainRebarListType
            _command.Parameters.Add(Queries.SqlQueryText.PrmSuteGuriSunpo(), System.Data.DbType.Int16).Value = data.SuteGuriSunpo
            _command.Parameters.Add(Queries.SqlQueryText.PrmRebarNumberOnOff(), System.Data.DbType.Int16).Value = data.RebarNumberOnOff
            _command.Parameters.Add(Queries.SqlQueryText.PrmItiRanAllFloor(), System.Data.DbType.Int16).Value = data.ItiRanAllFloor
            _command.Parameters.Add(Queries.SqlQueryText.PrmListStirrupKaubriUD(), System.Data.DbType.Double).Value = data.ListStirrupKaubriUD
            _command.Parameters.Add(Queries.SqlQueryText.PrmListStirrupKaubriLR(), System.Data.DbType.Double).Value = data.ListStirrupKaubriLR
            _command.Parameters.Add(Queries.SqlQueryText.PrmListRebarInterval(), System.Data.DbType.Double).Value = data.ListRebarInterval
            ' MojiOnOff2 and MojiOnOff18 are the only MojiOnOff values written, both as Int16.
            ' WakuWidth4 closes the parameters as a Double.
            _command.Parameters.Add(Queries.SqlQueryText.PrmMojiOnOff2(), System.Data.DbType.Int16).Value = data.MojiOnOff2
            _command.Parameters.Add(Queries.SqlQueryText.PrmMojiOnOff18(), System.Data.DbType.Int16).Value = data.MojiOnOff18
            _command.Parameters.Add(Queries.SqlQueryText.PrmWakuWidth4(), System.Data.DbType.Double).Value = data.WakuWidth4 '枠横幅4

            '
            _command.CommandText = sm
            ' For this single-row INSERT, ExecuteNonQuery returns the number of rows affected. For
            ' example, one inserted row returns 1, which the next line turns into 0.
            res = _command.ExecuteNonQuery()
            ' Only positive counts are folded to 0, so a returned 0 is also reported as success.
            ' The success result does not carry the row count.
            If res > 0 Then res = 0
        Catch ex As System.Data.SQLite.SQLiteException
            ' A SQLiteException is reported only through its ErrorCode. _lastErrorMessage is not
            ' updated on this path, so it may still hold the message from an earlier failure.
            res = ex.ErrorCode
        Catch ex As Exception
            ' Any other exception keeps its message for the caller and returns the fixed value
            ' 10000. Callers can tell this case apart from the SQLiteException codes by that
            ' value.
            _lastErrorMessage = ex.Message
            res = 10000
        End Try

        ' The function returns 0, a SQLite error code or 10000. Nothing outside this method
        ' records which table or code was written.
        SaveZumenList = res
        '
    End Function
    ''' <summary>
    ''' <para xml:lang="ja">
    ''' 積算見積図面新枠リスト（BRA）のデータベースへの登録
    ''' </para>
    ''' </summary>
    ''' <param name="code">図面コード</param>
    ''' <param name="data">登録データ</param>
    ''' <param name="altTable">登録先テーブルの切替</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Private Function SaveZumenList(ByVal code As Integer, ByVal data As FileFormat.EstZumenListBRAxStructure, ByVal altTable As Boolean) As Integer
        ' This overload follows the same conventions as the GGG overload: res is 0 on success or
        ' Nothing data, a SQLiteException code, or 10000.
        Dim res As Integer = 0
        Dim sm As String
        Dim sd As String

        ' altTable chooses between the BRA table and its alternate. The same column list below
        ' must exist in both.
        If altTable Then
            sd = Queries.SqlQueryText.TableZumenListBRAAlt()
        Else
            sd = Queries.SqlQueryText.TableZumenListBRA()
        End If

        ' A Nothing record returns 0 without touching _command, just as in the GGG overload.
        If IsNothing(data) Then
            SaveZumenList = res
            Exit Function
        End If

        ' The statement is assembled in the same way as the GGG version, from the same head,
        ' column-opening and values-opening fragments. Only the table fragment differs.
        sm = Queries.SqlQueryText.SqlInsertHead() & sd & Queries.SqlQueryText.SqlColumnsOpen()

        With data
            ' The BRA column list is shorter. It has a single Title instead of nine title columns,
            ' three frame heights, and seven OnOff and Order pairs instead of twelve.
            sm &= Queries.SqlQueryText.ColDataNo()
            sm &= Queries.SqlQueryText.ColTitle()
            sm &= Queries.SqlQueryText.ColScale()
            sm &= Queries.SqlQueryText.ColWakuWidth1()
            sm &= Queries.SqlQueryText.ColWakuWidth2()
            sm &= Queries.SqlQueryText.ColWakuHeight1()
            sm &= Queries.SqlQueryText.ColWakuHeight2()
            sm &= Queries.SqlQueryText.ColWakuHeight3()
            ' ItemText1 to ItemText3 come before the OnOff and Order columns. ItemText4 to
            ' ItemText8 follow them, and the value list must keep the same split.
            sm &= Queries.SqlQueryText.ColItemText1()
            sm &= Queries.SqlQueryText.ColItemText2()
            sm &= Queries.SqlQueryText.ColItemText3()
            sm &= Queries.SqlQueryText.ColItem1OnOff1()
            sm &= Queries.SqlQueryText.ColItem1OnOff2()
            sm &= Queries.SqlQueryText.ColItem1OnOff3()
            sm &= Queries.SqlQueryText.ColItem1OnOff4()
            sm &= Queries.SqlQueryText.ColItem1OnOff5()
            sm &= Queries.SqlQueryText.ColItem1OnOff6()
            sm &= Queries.SqlQueryText.ColItem1OnOff7()
            sm &= Queries.SqlQueryText.ColItem1Order1()
            sm &= Queries.SqlQueryText.ColItem1Order2()
            sm &= Queries.SqlQueryText.ColItem1Order3()
            sm &= Queries.SqlQueryText.ColItem1Order4()
            sm &= Queries.SqlQueryText.ColItem1Order5()
            sm &= Queries.SqlQueryText.ColItem1Order6()
            sm &= Queries.SqlQueryText.ColItem1Order7()
            sm &= Queries.SqlQueryText.ColItemText4()
            sm &= Queries.SqlQueryText.ColItemText5()
            sm &= Queries.SqlQueryText.ColItemText6()
            sm &= Queries.SqlQueryText.ColItemText7()
            sm &= Queries.SqlQueryText.ColItemText8()
            ' This list ends with the AutoCalcSizeBra column fragment. Its value is bound further
            ' down through PrmAutoCalcSize, the same parameter-name accessor the GGG overload
            ' uses.
            sm &= Queries.SqlQueryText.ColAutoCalcSizeBra()
            '
            sm &= Queries.SqlQueryText.SqlValuesOpen()
            ' The value fragments mirror the BRA column list position for position, from DataNo
            ' through ValAutoCalcSizeBra.
            sm &= Queries.SqlQueryText.ValDataNo()
            sm &= Queries.SqlQueryText.ValTitle()
            sm &= Queries.SqlQueryText.ValScale()
            sm &= Queries.SqlQueryText.ValWakuWidth1()
            sm &= Queries.SqlQueryText.ValWakuWidth2()
            sm &= Queries.SqlQueryText.ValWakuHeight1()
            sm &= Queries.SqlQueryText.ValWakuHeight2()
            sm &= Queries.SqlQueryText.ValWakuHeight3()
            sm &= Queries.SqlQueryText.ValItemText1()
            sm &= Queries.SqlQueryText.ValItemText2()
            sm &= Queries.SqlQueryText.ValItemText3()
            sm &= Queries.SqlQueryText.ValItem1OnOff1()
            sm &= Queries.SqlQueryText.ValItem1OnOff2()
            sm &= Queries.SqlQueryText.ValItem1OnOff3()
            sm &= Queries.SqlQueryText.ValItem1OnOff4()
            sm &= Queries.SqlQueryText.ValItem1OnOff5()
            sm &= Queries.SqlQueryText.ValItem1OnOff6()
            sm &= Queries.SqlQueryText.ValItem1OnOff7()
            ' The seven Item1Order values follow the seven Item1OnOff values, as in the column
            ' list.
            sm &= Queries.SqlQueryText.ValItem1Order1()
            sm &= Queries.SqlQueryText.ValItem1Order2()
            sm &= Queries.SqlQueryText.ValItem1Order3()
            sm &= Queries.SqlQueryText.ValItem1Order4()
            sm &= Queries.SqlQueryText.ValItem1Order5()
            sm &= Queries.SqlQueryText.ValItem1Order6()
            sm &= Queries.SqlQueryText.ValItem1Order7()
            sm &= Queries.SqlQueryText.ValItemText4()
            sm &= Queries.SqlQueryText.ValItemText5()
            sm &= Queries.SqlQueryText.ValItemText6()
            sm &= Queries.SqlQueryText.ValItemText7()
            sm &= Queries.SqlQueryText.ValItemText8()
            ' This last value fragment is followed by nothing, so it must close the value list.
            sm &= Queries.SqlQueryText.ValAutoCalcSizeBra()
        End With

        ' As in the GGG overload, only binding and execution are guarded by the Try.
        Try
            ' The parameters are cleared so that none of the many GGG parameters left on the
            ' shared _command remain attached to this shorter BRA insert.
            _command.Parameters.Clear()
            ' The DataNo key again comes from code rather than from the record.
            _command.Parameters.Add(Queries.SqlQueryText.PrmDataNo(), System.Data.DbType.Int16).Value = code
            ' BRA records carry one Title string instead of the nine title fields of the GGG
            ' structure.
            _command.Parameters.Add(Queries.SqlQueryText.PrmTitle(), System.Data.DbType.String).Value = data.Title
            ' Scale and the frame width and height values are Double. Only WakuHeight1 to
            ' WakuHeight3 exist for BRA.
            _command.Parameters.Add(Queries.SqlQueryText.PrmScale(), System.Data.DbType.Double).Value = data.Scale     '縮尺
            _command.Parameters.Add(Queries.SqlQueryText.PrmWakuWidth1(), System.Data.DbType.Double).Value = data.WakuWidth1    '枠横幅1
            _command.Parameters.Add(Queries.SqlQueryText.PrmWakuWidth2(), System.Data.DbType.Double).Value = data.WakuWidth2    '枠横幅2
            _command.Parameters.Add(Queries.SqlQueryText.PrmWakuHeight1(), System.Data.DbType.Double).Value = data.WakuHeight1 '枠縦寸法1
            _command.Parameters.Add(Queries.SqlQueryText.PrmWakuHeight2(), System.Data.DbType.Double).Value = data.WakuHeight2 '枠縦寸法2
            _command.Parameters.Add(Queries.SqlQueryText.PrmWakuHeight3(), System.Data.DbType.Double).Value = data.WakuHeight3 '枠縦寸法3
            ''
            _command.Parameters.Add(Queries.SqlQueryText.PrmItemText1(), System.Data.DbType.String).Value = data.ItemText1       '項目内容１
            ' ItemText2 and ItemText3 complete the first run of item texts.
            _command.Parameters.Add(Queries.SqlQueryText.PrmItemText2(), System.Data.DbType.String).Value = data.ItemText2       '項目内容２
            _command.Parameters.Add(Queries.SqlQueryText.PrmItemText3(), System.Data.DbType.String).Value = data.ItemText3       '項目内容３
            ''
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1OnOff1(), System.Data.DbType.Int16).Value = data.Item1OnOff1 '項目1表示1
            ' Seven Item1OnOff switches are bound as Int16, indices 1 to 7.
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1OnOff2(), System.Data.DbType.Int16).Value = data.Item1OnOff2 '項目1表示2
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1OnOff3(), System.Data.DbType.Int16).Value = data.Item1OnOff3 '項目1表示3
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1OnOff4(), System.Data.DbType.Int16).Value = data.Item1OnOff4 '項目1表示4
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1OnOff5(), System.Data.DbType.Int16).Value = data.Item1OnOff5 '項目1表示5
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1OnOff6(), System.Data.DbType.Int16).Value = data.Item1OnOff6 '項目1表示6
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1OnOff7(), System.Data.DbType.Int16).Value = data.Item1OnOff7 '項目1表示7
            ' The seven Item1Order values pair with the OnOff switches of the same index.
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1Order1(), System.Data.DbType.Int16).Value = data.Item1Order1 '項目1順位1
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1Order2(), System.Data.DbType.Int16).Value = data.Item1Order2 '項目1順位2
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1Order3(), System.Data.DbType.Int16).Value = data.Item1Order3 '項目1順位3
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1Order4(), System.Data.DbType.Int16).Value = data.Item1Order4 '項目1順位4
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1Order5(), System.Data.DbType.Int16).Value = data.Item1Order5 '項目1順位5
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1Order6(), System.Data.DbType.Int16).Value = data.Item1Order6 '項目1順位6
            _command.Parameters.Add(Queries.SqlQueryText.PrmItem1Order7(), System.Data.DbType.Int16).Value = data.Item1Order7 '項目1順位7
            ''
            _command.Parameters.Add(Queries.SqlQueryText.PrmItemText4(), System.Data.DbType.String).Value = data.ItemText4       '項目内容４
            ' ItemText5 to ItemText8 complete the second run of item texts, bound after the order
            ' values.
            _command.Parameters.Add(Queries.SqlQueryText.PrmItemText5(), System.Data.DbType.String).Value = data.ItemText5       '項目内容５
            _command.Parameters.Add(Queries.SqlQueryText.PrmItemText6(), System.Data.DbType.String).Value = data.ItemText6       '項目内容６
            _command.Parameters.Add(Queries.SqlQueryText.PrmItemText7(), System.Data.DbType.String).Value = data.ItemText7       '項目内容７
            _command.Parameters.Add(Queries.SqlQueryText.PrmItemText8(), System.Data.DbType.String).Value = data.ItemText8       '項目内容８
            '
            _command.Parameters.Add(Queries.SqlQueryText.PrmAutoCalcSize(), System.Data.DbType.Int16).Value = data.AutoCalcSize
            ' The command text is set only after all parameters are attached, so both are in place
            ' when the statement runs.
            _command.CommandText = sm
            ' A successful single-row insert returns 1, which the next line maps to 0. A count of
            ' 0 or below passes through unchanged.
            res = _command.ExecuteNonQuery()
            If res > 0 Then res = 0
        Catch ex As System.Data.SQLite.SQLiteException
            ' SQLite failures return their ErrorCode and leave _lastErrorMessage unchanged.
            res = ex.ErrorCode
        Catch ex As Exception
            ' Any other exception stores its message and returns 10000, the same value the GGG
            ' overload uses.
            _lastErrorMessage = ex.Message
            res = 10000
        End Try

        ' The result convention matches the GGG overload, so callers can treat the two overloads
        ' the same way.
        SaveZumenList = res
        '
    End Function
End Class
