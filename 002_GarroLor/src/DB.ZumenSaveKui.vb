' Writes one EstZumenListKUIxStructure record into one of two SQLite tables, chosen by a flag,
' using a single parameterized insert. The statement text is built from SqlQueryText fragments in
' a fixed order: a prefix, the table name, an opening fragment, 75 column fragments, a values
' fragment, then 75 value fragments. Each value is then bound as a named parameter on the shared
' _command field before the statement runs. The method returns an integer code instead of
' throwing: 0 for success or a missing record, the SQLite error code for database errors, and
' 10000 for other failures, whose message goes to _lastErrorMessage. Since ADO.NET runs commands
' only on an open connection, _command must already be attached to one.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports FileFormat

Partial Public Class DB

    ''' <summary>
    ''' zumenNo fills the zumen number column, and every other column comes from list. isCurrent
    ''' True targets the ZUMENLIST_KUIX table and False targets HOZONZUMENLIST_KUIX. Both tables
    ''' must accept the same column set, because one statement text serves both.
    ''' </summary>
    Private Function SaveEstimateItem(ByVal zumenNo As Integer, ByVal list As EstZumenListKUIxStructure, ByVal isCurrent As Boolean) As Integer
        ' Starting at 0 means the early return for a Nothing list reports the same code as a
        ' successful insert, so a caller cannot tell the two apart from the return value alone.
        Dim result As Integer = 0
        Dim sql As String
        Dim tableName As String
        If isCurrent Then
            ' Only the table name differs between the two targets; the rest of the statement and
            ' every bound value are identical.
            tableName = SqlQueryText.ZUMENLIST_KUIX()
        Else
            tableName = SqlQueryText.HOZONZUMENLIST_KUIX()
        End If

        'レコードが無い場合は何もしない
        If list Is Nothing Then
            ' This return happens before any SQL is built or _command is touched, so the
            ' parameters and command text from the previous use of _command stay as they were.
            Return result
        End If

        'Insert実行
        sql = SqlQueryText.KUIX_INSERTTABLE() & tableName & SqlQueryText.KUIX_INSERTSTART()
        ' Column fragments and value fragments are paired by position: the Nth COL_ fragment here
        ' and the Nth VAL_ fragment below must name the same field. Adding or moving a column
        ' therefore means editing both lists at the same position, plus adding a matching
        ' parameter in the Try block.
        sql = sql & SqlQueryText.COL_ZUMEN_NO()
        sql = sql & SqlQueryText.COL_TITLE()
        sql = sql & SqlQueryText.COL_SCALE()
        sql = sql & SqlQueryText.COL_WAKU_WIDTH1()
        sql = sql & SqlQueryText.COL_WAKU_WIDTH2()
        sql = sql & SqlQueryText.COL_WAKU_WIDTH3()
        sql = sql & SqlQueryText.COL_WAKU_HEIGHT1()
        sql = sql & SqlQueryText.COL_WAKU_HEIGHT2()
        sql = sql & SqlQueryText.COL_WAKU_HEIGHT3()
        sql = sql & SqlQueryText.COL_ITEM_TEXT1()
        sql = sql & SqlQueryText.COL_ITEM_TEXT2()
        sql = sql & SqlQueryText.COL_ITEM_TEXT3()
        sql = sql & SqlQueryText.COL_ITEM_TEXT4()
        sql = sql & SqlQueryText.COL_ITEM_TEXT5()
        sql = sql & SqlQueryText.COL_ITEM_TEXT6()
        sql = sql & SqlQueryText.COL_ITEM_TEXT7()
        sql = sql & SqlQueryText.COL_ITEM_TEXT8()
        sql = sql & SqlQueryText.COL_KUIKEI_MARK()
        sql = sql & SqlQueryText.COL_WAKU1()
        ' Item1 on/off and order fields are numbered 2 to 11, while the Item2 groups below run
        ' from 2 to 13. Both items have text fields 2 to 6 only, so the groups differ in length.
        sql = sql & SqlQueryText.COL_ITEM1_ONOFF2()
        sql = sql & SqlQueryText.COL_ITEM1_ONOFF3()
        sql = sql & SqlQueryText.COL_ITEM1_ONOFF4()
        sql = sql & SqlQueryText.COL_ITEM1_ONOFF5()
        sql = sql & SqlQueryText.COL_ITEM1_ONOFF6()
        sql = sql & SqlQueryText.COL_ITEM1_ONOFF7()
        sql = sql & SqlQueryText.COL_ITEM1_ONOFF8()
        sql = sql & SqlQueryText.COL_ITEM1_ONOFF9()
        sql = sql & SqlQueryText.COL_ITEM1_ONOFF10()
        sql = sql & SqlQueryText.COL_ITEM1_ONOFF11()
        sql = sql & SqlQueryText.COL_ITEM1_ORDER2()
        sql = sql & SqlQueryText.COL_ITEM1_ORDER3()
        sql = sql & SqlQueryText.COL_ITEM1_ORDER4()
        sql = sql & SqlQueryText.COL_ITEM1_ORDER5()
        sql = sql & SqlQueryText.COL_ITEM1_ORDER6()
        sql = sql & SqlQueryText.COL_ITEM1_ORDER7()
        sql = sql & SqlQueryText.COL_ITEM1_ORDER8()
        sql = sql & SqlQueryText.COL_ITEM1_ORDER9()
        sql = sql & SqlQueryText.COL_ITEM1_ORDER10()
        sql = sql & SqlQueryText.COL_ITEM1_ORDER11()
        sql = sql & SqlQueryText.COL_ITEM1_TEXT2()
        sql = sql & SqlQueryText.COL_ITEM1_TEXT3()
        sql = sql & SqlQueryText.COL_ITEM1_TEXT4()
        sql = sql & SqlQueryText.COL_ITEM1_TEXT5()
        sql = sql & SqlQueryText.COL_ITEM1_TEXT6()
        sql = sql & SqlQueryText.COL_ITEM2_ONOFF2()
        sql = sql & SqlQueryText.COL_ITEM2_ONOFF3()
        sql = sql & SqlQueryText.COL_ITEM2_ONOFF4()
        sql = sql & SqlQueryText.COL_ITEM2_ONOFF5()
        sql = sql & SqlQueryText.COL_ITEM2_ONOFF6()
        sql = sql & SqlQueryText.COL_ITEM2_ONOFF7()
        sql = sql & SqlQueryText.COL_ITEM2_ONOFF8()
        sql = sql & SqlQueryText.COL_ITEM2_ONOFF9()
        sql = sql & SqlQueryText.COL_ITEM2_ONOFF10()
        sql = sql & SqlQueryText.COL_ITEM2_ONOFF11()
        sql = sql & SqlQueryText.COL_ITEM2_ONOFF12()
        sql = sql & SqlQueryText.COL_ITEM2_ONOFF13()
        sql = sql & SqlQueryText.COL_ITEM2_ORDER2()
        sql = sql & SqlQueryText.COL_ITEM2_ORDER3()
        sql = sql & SqlQueryText.COL_ITEM2_ORDER4()
        sql = sql & SqlQueryText.COL_ITEM2_ORDER5()
        sql = sql & SqlQueryText.COL_ITEM2_ORDER6()
        sql = sql & SqlQueryText.COL_ITEM2_ORDER7()
        sql = sql & SqlQueryText.COL_ITEM2_ORDER8()
        sql = sql & SqlQueryText.COL_ITEM2_ORDER9()
        sql = sql & SqlQueryText.COL_ITEM2_ORDER10()
        sql = sql & SqlQueryText.COL_ITEM2_ORDER11()
        sql = sql & SqlQueryText.COL_ITEM2_ORDER12()
        sql = sql & SqlQueryText.COL_ITEM2_ORDER13()
        sql = sql & SqlQueryText.COL_ITEM2_TEXT2()
        sql = sql & SqlQueryText.COL_ITEM2_TEXT3()
        sql = sql & SqlQueryText.COL_ITEM2_TEXT4()
        sql = sql & SqlQueryText.COL_ITEM2_TEXT5()
        sql = sql & SqlQueryText.COL_ITEM2_TEXT6()
        sql = sql & SqlQueryText.COL_AUTO_CALC_SIZE()
        sql = sql & SqlQueryText.COL_DRAW_BOTTOM_TYPE()
        ' Because nothing separates this call from DRAW_BOTTOM_TYPE above, closing the column list
        ' must be handled by this fragment or the one before it.
        sql = sql & SqlQueryText.KUIX_INSERTVALUES()
        ' Each VAL_ fragment must carry a placeholder whose name matches the one passed to
        ' Parameters.Add below. Named parameters are matched by name, so the order of the Add
        ' calls only needs to follow this list for readability, not for correctness.
        sql = sql & SqlQueryText.VAL_ZUMEN_NO()
        sql = sql & SqlQueryText.VAL_TITLE()
        sql = sql & SqlQueryText.VAL_SCALE()
        sql = sql & SqlQueryText.VAL_WAKU_WIDTH1()
        sql = sql & SqlQueryText.VAL_WAKU_WIDTH2()
        sql = sql & SqlQueryText.VAL_WAKU_WIDTH3()
        sql = sql & SqlQueryText.VAL_WAKU_HEIGHT1()
        sql = sql & SqlQueryText.VAL_WAKU_HEIGHT2()
        sql = sql & SqlQueryText.VAL_WAKU_HEIGHT3()
        sql = sql & SqlQueryText.VAL_ITEM_TEXT1()
        sql = sql & SqlQueryText.VAL_ITEM_TEXT2()
        sql = sql & SqlQueryText.VAL_ITEM_TEXT3()
        sql = sql & SqlQueryText.VAL_ITEM_TEXT4()
        sql = sql & SqlQueryText.VAL_ITEM_TEXT5()
        sql = sql & SqlQueryText.VAL_ITEM_TEXT6()
        sql = sql & SqlQueryText.VAL_ITEM_TEXT7()
        sql = sql & SqlQueryText.VAL_ITEM_TEXT8()
        sql = sql & SqlQueryText.VAL_KUIKEI_MARK()
        sql = sql & SqlQueryText.VAL_WAKU1()
        sql = sql & SqlQueryText.VAL_ITEM1_ONOFF2()
        sql = sql & SqlQueryText.VAL_ITEM1_ONOFF3()
        sql = sql & SqlQueryText.VAL_ITEM1_ONOFF4()
        sql = sql & SqlQueryText.VAL_ITEM1_ONOFF5()
        sql = sql & SqlQueryText.VAL_ITEM1_ONOFF6()
        sql = sql & SqlQueryText.VAL_ITEM1_ONOFF7()
        sql = sql & SqlQueryText.VAL_ITEM1_ONOFF8()
        sql = sql & SqlQueryText.VAL_ITEM1_ONOFF9()
        sql = sql & SqlQueryText.VAL_ITEM1_ONOFF10()
        sql = sql & SqlQueryText.VAL_ITEM1_ONOFF11()
        sql = sql & SqlQueryText.VAL_ITEM1_ORDER2()
        sql = sql & SqlQueryText.VAL_ITEM1_ORDER3()
        sql = sql & SqlQueryText.VAL_ITEM1_ORDER4()
        sql = sql & SqlQueryText.VAL_ITEM1_ORDER5()
        sql = sql & SqlQueryText.VAL_ITEM1_ORDER6()
        sql = sql & SqlQueryText.VAL_ITEM1_ORDER7()
        sql = sql & SqlQueryText.VAL_ITEM1_ORDER8()
        sql = sql & SqlQueryText.VAL_ITEM1_ORDER9()
        sql = sql & SqlQueryText.VAL_ITEM1_ORDER10()
        sql = sql & SqlQueryText.VAL_ITEM1_ORDER11()
        sql = sql & SqlQueryText.VAL_ITEM1_TEXT2()
        sql = sql & SqlQueryText.VAL_ITEM1_TEXT3()
        sql = sql & SqlQueryText.VAL_ITEM1_TEXT4()
        sql = sql & SqlQueryText.VAL_ITEM1_TEXT5()
        sql = sql & SqlQueryText.VAL_ITEM1_TEXT6()
        sql = sql & SqlQueryText.VAL_ITEM2_ONOFF2()
        sql = sql & SqlQueryText.VAL_ITEM2_ONOFF3()
        sql = sql & SqlQueryText.VAL_ITEM2_ONOFF4()
        sql = sql & SqlQueryText.VAL_ITEM2_ONOFF5()
        sql = sql & SqlQueryText.VAL_ITEM2_ONOFF6()
        sql = sql & SqlQueryText.VAL_ITEM2_ONOFF7()
        sql = sql & SqlQueryText.VAL_ITEM2_ONOFF8()
        sql = sql & SqlQueryText.VAL_ITEM2_ONOFF9()
        sql = sql & SqlQueryText.VAL_ITEM2_ONOFF10()
        sql = sql & SqlQueryText.VAL_ITEM2_ONOFF11()
        sql = sql & SqlQueryText.VAL_ITEM2_ONOFF12()
        sql = sql & SqlQueryText.VAL_ITEM2_ONOFF13()
        sql = sql & SqlQueryText.VAL_ITEM2_ORDER2()
        sql = sql & SqlQueryText.VAL_ITEM2_ORDER3()
        sql = sql & SqlQueryText.VAL_ITEM2_ORDER4()
        sql = sql & SqlQueryText.VAL_ITEM2_ORDER5()
        sql = sql & SqlQueryText.VAL_ITEM2_ORDER6()
        sql = sql & SqlQueryText.VAL_ITEM2_ORDER7()
        sql = sql & SqlQueryText.VAL_ITEM2_ORDER8()
        sql = sql & SqlQueryText.VAL_ITEM2_ORDER9()
        sql = sql & SqlQueryText.VAL_ITEM2_ORDER10()
        sql = sql & SqlQueryText.VAL_ITEM2_ORDER11()
        sql = sql & SqlQueryText.VAL_ITEM2_ORDER12()
        sql = sql & SqlQueryText.VAL_ITEM2_ORDER13()
        sql = sql & SqlQueryText.VAL_ITEM2_TEXT2()
        sql = sql & SqlQueryText.VAL_ITEM2_TEXT3()
        sql = sql & SqlQueryText.VAL_ITEM2_TEXT4()
        sql = sql & SqlQueryText.VAL_ITEM2_TEXT5()
        sql = sql & SqlQueryText.VAL_ITEM2_TEXT6()
        sql = sql & SqlQueryText.VAL_AUTO_CALC_SIZE()
        ' This last value fragment must also end the statement, because the Try block runs sql
        ' exactly as built here, with nothing appended.
        sql = sql & SqlQueryText.VAL_DRAW_BOTTOM_TYPE()

        ' Both exception types are caught, so binding or execution failures come back as codes
        ' rather than exceptions. Anything thrown while the SqlQueryText fragments were being
        ' joined above is outside this block and reaches the caller.
        Try
            ' _command is a class-level object reused across calls, so Clear removes parameters
            ' bound by an earlier statement. Without it, this insert would carry leftover names
            ' and values from the previous command.
            _command.Parameters.Clear()
            ' zumenNo comes from the argument rather than from list, so the same structure can be
            ' saved under any drawing number the caller passes.
            _command.Parameters.Add(SqlQueryText.ZUMEN_NO(), DbType.Int16).Value = zumenNo
            _command.Parameters.Add(SqlQueryText.TITLE(), DbType.String).Value = list.Title
            ' Scale and the six frame width and height values are bound as Double, the flag, order
            ' and mode fields as Int16, and the texts as String. Changing a column's storage type
            ' means changing its DbType here as well.
            _command.Parameters.Add(SqlQueryText.SCALE(), DbType.Double).Value = list.Scale
            _command.Parameters.Add(SqlQueryText.WAKU_WIDTH1(), DbType.Double).Value = list.WakuWidth1
            _command.Parameters.Add(SqlQueryText.WAKU_WIDTH2(), DbType.Double).Value = list.WakuWidth2
            _command.Parameters.Add(SqlQueryText.WAKU_WIDTH3(), DbType.Double).Value = list.WakuWidth3
            _command.Parameters.Add(SqlQueryText.WAKU_HEIGHT1(), DbType.Double).Value = list.WakuHeight1
            _command.Parameters.Add(SqlQueryText.WAKU_HEIGHT2(), DbType.Double).Value = list.WakuHeight2
            _command.Parameters.Add(SqlQueryText.WAKU_HEIGHT3(), DbType.Double).Value = list.WakuHeight3
            _command.Parameters.Add(SqlQueryText.ITEM_TEXT1(), DbType.String).Value = list.ItemText1
            _command.Parameters.Add(SqlQueryText.ITEM_TEXT2(), DbType.String).Value = list.ItemText2
            _command.Parameters.Add(SqlQueryText.ITEM_TEXT3(), DbType.String).Value = list.ItemText3
            _command.Parameters.Add(SqlQueryText.ITEM_TEXT4(), DbType.String).Value = list.ItemText4
            _command.Parameters.Add(SqlQueryText.ITEM_TEXT5(), DbType.String).Value = list.ItemText5
            _command.Parameters.Add(SqlQueryText.ITEM_TEXT6(), DbType.String).Value = list.ItemText6
            _command.Parameters.Add(SqlQueryText.ITEM_TEXT7(), DbType.String).Value = list.ItemText7
            _command.Parameters.Add(SqlQueryText.ITEM_TEXT8(), DbType.String).Value = list.ItemText8
            _command.Parameters.Add(SqlQueryText.KUIKEI_MARK(), DbType.String).Value = list.KuiKeiMark
            ' From Waku1 through DrawBottomType, every field is bound as Int16 except the Item1
            ' and Item2 text entries.
            _command.Parameters.Add(SqlQueryText.WAKU1(), DbType.Int16).Value = list.Waku1
            _command.Parameters.Add(SqlQueryText.ITEM1_ONOFF2(), DbType.Int16).Value = list.Item1OnOff2
            _command.Parameters.Add(SqlQueryText.ITEM1_ONOFF3(), DbType.Int16).Value = list.Item1OnOff3
            _command.Parameters.Add(SqlQueryText.ITEM1_ONOFF4(), DbType.Int16).Value = list.Item1OnOff4
            _command.Parameters.Add(SqlQueryText.ITEM1_ONOFF5(), DbType.Int16).Value = list.Item1OnOff5
            _command.Parameters.Add(SqlQueryText.ITEM1_ONOFF6(), DbType.Int16).Value = list.Item1OnOff6
            _command.Parameters.Add(SqlQueryText.ITEM1_ONOFF7(), DbType.Int16).Value = list.Item1OnOff7
            _command.Parameters.Add(SqlQueryText.ITEM1_ONOFF8(), DbType.Int16).Value = list.Item1OnOff8
            _command.Parameters.Add(SqlQueryText.ITEM1_ONOFF9(), DbType.Int16).Value = list.Item1OnOff9
            _command.Parameters.Add(SqlQueryText.ITEM1_ONOFF10(), DbType.Int16).Value = list.Item1OnOff10
            _command.Parameters.Add(SqlQueryText.ITEM1_ONOFF11(), DbType.Int16).Value = list.Item1OnOff11
            _command.Parameters.Add(SqlQueryText.ITEM1_ORDER2(), DbType.Int16).Value = list.Item1Order2
            _command.Parameters.Add(SqlQueryText.ITEM1_ORDER3(), DbType.Int16).Value = list.Item1Order3
            _command.Parameters.Add(SqlQueryText.ITEM1_ORDER4(), DbType.Int16).Value = list.Item1Order4
            _command.Parameters.Add(SqlQueryText.ITEM1_ORDER5(), DbType.Int16).Value = list.Item1Order5
            _command.Parameters.Add(SqlQueryText.ITEM1_ORDER6(), DbType.Int16).Value = list.Item1Order6
            _command.Parameters.Add(SqlQueryText.ITEM1_ORDER7(), DbType.Int16).Value = list.Item1Order7
            _command.Parameters.Add(SqlQueryText.ITEM1_ORDER8(), DbType.Int16).Value = list.Item1Order8
            _command.Parameters.Add(SqlQueryText.ITEM1_ORDER9(), DbType.Int16).Value = list.Item1Order9
            _command.Parameters.Add(SqlQueryText.ITEM1_ORDER10(), DbType.Int16).Value = list.Item1Order10
            _command.Parameters.Add(SqlQueryText.ITEM1_ORDER11(), DbType.Int16).Value = list.Item1Order11
            _command.Parameters.Add(SqlQueryText.ITEM1_TEXT2(), DbType.String).Value = list.Item1Text2
            _command.Parameters.Add(SqlQueryText.ITEM1_TEXT3(), DbType.String).Value = list.Item1Text3
            _command.Parameters.Add(SqlQueryText.ITEM1_TEXT4(), DbType.String).Value = list.Item1Text4
            _command.Parameters.Add(SqlQueryText.ITEM1_TEXT5(), DbType.String).Value = list.Item1Text5
            _command.Parameters.Add(SqlQueryText.ITEM1_TEXT6(), DbType.String).Value = list.Item1Text6
            ' The Item2 block repeats the Item1 pattern of on/off, then order, then text, but with
            ' two more on/off and order entries. Its parameters must stay aligned with the
            ' COL_ITEM2 and VAL_ITEM2 fragments above.
            _command.Parameters.Add(SqlQueryText.ITEM2_ONOFF2(), DbType.Int16).Value = list.Item2OnOff2
            _command.Parameters.Add(SqlQueryText.ITEM2_ONOFF3(), DbType.Int16).Value = list.Item2OnOff3
            _command.Parameters.Add(SqlQueryText.ITEM2_ONOFF4(), DbType.Int16).Value = list.Item2OnOff4
            _command.Parameters.Add(SqlQueryText.ITEM2_ONOFF5(), DbType.Int16).Value = list.Item2OnOff5
            _command.Parameters.Add(SqlQueryText.ITEM2_ONOFF6(), DbType.Int16).Value = list.Item2OnOff6
            _command.Parameters.Add(SqlQueryText.ITEM2_ONOFF7(), DbType.Int16).Value = list.Item2OnOff7
            _command.Parameters.Add(SqlQueryText.ITEM2_ONOFF8(), DbType.Int16).Value = list.Item2OnOff8
            _command.Parameters.Add(SqlQueryText.ITEM2_ONOFF9(), DbType.Int16).Value = list.Item2OnOff9
            _command.Parameters.Add(SqlQueryText.ITEM2_ONOFF10(), DbType.Int16).Value = list.Item2OnOff10
            _command.Parameters.Add(SqlQueryText.ITEM2_ONOFF11(), DbType.Int16).Value = list.Item2OnOff11
            _command.Parameters.Add(SqlQueryText.ITEM2_ONOFF12(), DbType.Int16).Value = list.Item2OnOff12
            _command.Parameters.Add(SqlQueryText.ITEM2_ONOFF13(), DbType.Int16).Value = list.Item2OnOff13
            _command.Parameters.Add(SqlQueryText.ITEM2_ORDER2(), DbType.Int16).Value = list.Item2Order2
            _command.Parameters.Add(SqlQueryText.ITEM2_ORDER3(), DbType.Int16).Value = list.Item2Order3
            _command.Parameters.Add(SqlQueryText.ITEM2_ORDER4(), DbType.Int16).Value = list.Item2Order4
            _command.Parameters.Add(SqlQueryText.ITEM2_ORDER5(), DbType.Int16).Value = list.Item2Order5
            _command.Parameters.Add(SqlQueryText.ITEM2_ORDER6(), DbType.Int16).Value = list.Item2Order6
            _command.Parameters.Add(SqlQueryText.ITEM2_ORDER7(), DbType.Int16).Value = list.Item2Order7
            _command.Parameters.Add(SqlQueryText.ITEM2_ORDER8(), DbType.Int16).Value = list.Item2Order8
            _command.Parameters.Add(SqlQueryText.ITEM2_ORDER9(), DbType.Int16).Value = list.Item2Order9
            _command.Parameters.Add(SqlQueryText.ITEM2_ORDER10(), DbType.Int16).Value = list.Item2Order10
            _command.Parameters.Add(SqlQueryText.ITEM2_ORDER11(), DbType.Int16).Value = list.Item2Order11
            _command.Parameters.Add(SqlQueryText.ITEM2_ORDER12(), DbType.Int16).Value = list.Item2Order12
            _command.Parameters.Add(SqlQueryText.ITEM2_ORDER13(), DbType.Int16).Value = list.Item2Order13
            _command.Parameters.Add(SqlQueryText.ITEM2_TEXT2(), DbType.String).Value = list.Item2Text2
            _command.Parameters.Add(SqlQueryText.ITEM2_TEXT3(), DbType.String).Value = list.Item2Text3
            _command.Parameters.Add(SqlQueryText.ITEM2_TEXT4(), DbType.String).Value = list.Item2Text4
            _command.Parameters.Add(SqlQueryText.ITEM2_TEXT5(), DbType.String).Value = list.Item2Text5
            _command.Parameters.Add(SqlQueryText.ITEM2_TEXT6(), DbType.String).Value = list.Item2Text6
            ' With DRAW_BOTTOM_TYPE on the next line, these are the last two of the 75 parameters,
            ' matching the final COL_ and VAL_ fragments.
            _command.Parameters.Add(SqlQueryText.AUTO_CALC_SIZE(), DbType.Int16).Value = list.AutoCalcSize
            _command.Parameters.Add(SqlQueryText.DRAW_BOTTOM_TYPE(), DbType.Int16).Value = list.DrawBottomType
            ' The command text is set only after all parameters are added. The statement and its
            ' bindings are sent together when ExecuteNonQuery runs, so this order is not
            ' significant.
            _command.CommandText = sql
            ' ExecuteNonQuery reports the number of rows the insert changed, so a successful
            ' single-row insert yields 1 here.
            result = _command.ExecuteNonQuery()
            ' Any positive row count is reduced to 0, so success and the Nothing-list case share
            ' the code 0. For example, one inserted row gives 1, which becomes 0.
            If result > 0 Then
                result = 0
            End If
        Catch ex2 As SQLiteException
            ' The SQLite error code is returned as is, and _lastErrorMessage is left untouched.
            ' After this branch, the stored message may still describe an earlier failure.
            result = ex2.ErrorCode
        Catch ex As Exception
            ' Only exceptions other than SQLiteException record their message here, before the
            ' fixed code is set.
            _lastErrorMessage = ex.Message
            ' 10000 marks a failure that did not arrive as an SQLiteException; callers that need
            ' the reason must read _lastErrorMessage.
            result = 10000
        End Try

        ' Callers test against 0 for success. Other values are either an SQLite error code or the
        ' fixed 10000, and only the latter comes with a fresh message.
        Return result

    End Function

End Class
