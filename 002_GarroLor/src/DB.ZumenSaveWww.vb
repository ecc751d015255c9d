' Writes one drawing-list record into a SQLite table. There is one private function per record
' layout: SaveWwwEntry for EstZumenListWWWxStructure, SaveWw2Entry for EstZumenListWW2xStructure
' and SaveBwwEntry for EstZumenListBWWxStructure. Each function picks an add or update table from
' its isAdd flag, assembles the statement text from fragments returned by Queries.SqlQueryText,
' binds the record's fields as named parameters on the shared Me._command and executes it once.
' All three use the same status convention: 0 for success or a Nothing record, the SQLiteException
' error code for database failures, and 10000 with Me._lastErrorMessage set for any other
' exception.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Partial Public Class DB

    ''' <summary>
    ''' Stores the WWW layout, which binds 32 values: Idx, two titles (TitleWWW and TitleBWW),
    ''' Scale, DrawHeight, WakuWidth1 to 3, WakuHeight1 to 4 and twenty item texts. It has no on/off
    ''' flags, no order values and no AutoCalcSize. With isAdd = True the statement targets the
    ''' table named by ZumenWwwAddTable, and with False the one named by ZumenWwwUpdTable. Both
    ''' tables receive the same columns and values from this method, and idx is written to the Idx
    ''' column alongside the record's fields.
    ''' </summary>
    Private Function SaveWwwEntry(ByVal idx As Integer, ByVal zumen As FileFormat.EstZumenListWWWxStructure, ByVal isAdd As Boolean) As Integer

        ' Starts at 0, so the early return for a Nothing record reports the same value as a
        ' successful write; a caller cannot tell the two apart from the return value alone.
        Dim result As Integer = 0
        ' Assembled outside the Try block, so an exception thrown by any Queries.SqlQueryText call
        ' during assembly reaches the caller instead of becoming a status code. The text is the
        ' prefix, the table name, the column-list opener, 32 column fragments, the values clause
        ' and the 32 matching value fragments. Each column and its value must sit at the same
        ' position in both lists, and the fragments ending in Last close each list, so a new field
        ' has to go before them.
        Dim sql As String
        Dim tableName As String

        ' The table is chosen before the Nothing check, so the name is looked up even when nothing
        ' will be written.
        If isAdd Then
            tableName = Queries.SqlQueryText.ZumenWwwAddTable()
        Else
            tableName = Queries.SqlQueryText.ZumenWwwUpdTable()
        End If

        ' A missing record counts as nothing to save rather than as an error: no statement is
        ' built, Me._command is left untouched and 0 is returned.
        If zumen Is Nothing Then
            Return (result)
        End If

        ' コマンドの生成
        sql = Queries.SqlQueryText.ReplaceIntoPrefix() & tableName & Queries.SqlQueryText.ColumnListOpen()

        ' 追加or更新コマンドの生成
        sql &=
            Queries.SqlQueryText.ColIdx() &
            Queries.SqlQueryText.ColTitleWww() &
            Queries.SqlQueryText.ColTitleBww() &
            Queries.SqlQueryText.ColScale() &
            Queries.SqlQueryText.ColDrawHeight() &
            Queries.SqlQueryText.ColWakuWidth1() &
            Queries.SqlQueryText.ColWakuWidth2() &
            Queries.SqlQueryText.ColWakuWidth3() &
            Queries.SqlQueryText.ColWakuHeight1() &
            Queries.SqlQueryText.ColWakuHeight2() &
            Queries.SqlQueryText.ColWakuHeight3() &
            Queries.SqlQueryText.ColWakuHeight4() &
            Queries.SqlQueryText.ColItemText01() &
            Queries.SqlQueryText.ColItemText02() &
            Queries.SqlQueryText.ColItemText03() &
            Queries.SqlQueryText.ColItemText04() &
            Queries.SqlQueryText.ColItemText05() &
            Queries.SqlQueryText.ColItemText06() &
            Queries.SqlQueryText.ColItemText07() &
            Queries.SqlQueryText.ColItemText08() &
            Queries.SqlQueryText.ColItemText09() &
            Queries.SqlQueryText.ColItemText10() &
            Queries.SqlQueryText.ColItemText11() &
            Queries.SqlQueryText.ColItemText12() &
            Queries.SqlQueryText.ColItemText13() &
            Queries.SqlQueryText.ColItemText14() &
            Queries.SqlQueryText.ColItemText15() &
            Queries.SqlQueryText.ColItemText16() &
            Queries.SqlQueryText.ColItemText17() &
            Queries.SqlQueryText.ColItemText18() &
            Queries.SqlQueryText.ColItemText19() &
            Queries.SqlQueryText.ColItemText20Last() &
            Queries.SqlQueryText.ValuesClause() &
            Queries.SqlQueryText.ValIdx() &
            Queries.SqlQueryText.ValTitleWww() &
            Queries.SqlQueryText.ValTitleBww() &
            Queries.SqlQueryText.ValScale() &
            Queries.SqlQueryText.ValDrawHeight() &
            Queries.SqlQueryText.ValWakuWidth1() &
            Queries.SqlQueryText.ValWakuWidth2() &
            Queries.SqlQueryText.ValWakuWidth3() &
            Queries.SqlQueryText.ValWakuHeight1() &
            Queries.SqlQueryText.ValWakuHeight2() &
            Queries.SqlQueryText.ValWakuHeight3() &
            Queries.SqlQueryText.ValWakuHeight4() &
            Queries.SqlQueryText.ValItemText01() &
            Queries.SqlQueryText.ValItemText02() &
            Queries.SqlQueryText.ValItemText03() &
            Queries.SqlQueryText.ValItemText04() &
            Queries.SqlQueryText.ValItemText05() &
            Queries.SqlQueryText.ValItemText06() &
            Queries.SqlQueryText.ValItemText07() &
            Queries.SqlQueryText.ValItemText08() &
            Queries.SqlQueryText.ValItemText09() &
            Queries.SqlQueryText.ValItemText10() &
            Queries.SqlQueryText.ValItemText11() &
            Queries.SqlQueryText.ValItemText12() &
            Queries.SqlQueryText.ValItemText13() &
            Queries.SqlQueryText.ValItemText14() &
            Queries.SqlQueryText.ValItemText15() &
            Queries.SqlQueryText.ValItemText16() &
            Queries.SqlQueryText.ValItemText17() &
            Queries.SqlQueryText.ValItemText18() &
            Queries.SqlQueryText.ValItemText19() &
            Queries.SqlQueryText.ValItemText20Last()

        ' データの設定
        Try
            ' Me._command is shared by every save in this class, so without this clear, parameters
            ' bound by an earlier call would stay attached to this statement. An example is the
            ' ItemOnOff, ItemOrder and AutoCalcSize values that SaveWw2Entry adds and this method
            ' never sets.
            Me._command.Parameters.Clear()

            ' Each parameter takes its name from a Param* function, and that name has to be the
            ' one the matching Val* fragment places in the statement text, or the value will not
            ' reach its column. idx is passed here as the Idx value for both the add and the
            ' update table.
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamIdx(), DbType.Int16).Value = idx

            ' This is the only layout with two titles: TitleWWW goes to the TitleWww parameter and
            ' TitleBWW to the TitleBww parameter, where the other two layouts bind a single Title.
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamTitleWww(), DbType.String).Value = zumen.TitleWWW
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamTitleBww(), DbType.String).Value = zumen.TitleBWW
            ' Scale, DrawHeight and all Waku sizes are passed with DbType.Double, unlike the
            ' integer flags and order values of the other layouts.
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamScale(), DbType.Double).Value = zumen.Scale
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamDrawHeight(), DbType.Double).Value = zumen.DrawHeight
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamWakuWidth1(), DbType.Double).Value = zumen.WakuWidth1
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamWakuWidth2(), DbType.Double).Value = zumen.WakuWidth2
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamWakuWidth3(), DbType.Double).Value = zumen.WakuWidth3
            ' This layout binds four WakuHeight values, as BWW does, while WW2 binds only three.
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamWakuHeight1(), DbType.Double).Value = zumen.WakuHeight1
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamWakuHeight2(), DbType.Double).Value = zumen.WakuHeight2
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamWakuHeight3(), DbType.Double).Value = zumen.WakuHeight3
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamWakuHeight4(), DbType.Double).Value = zumen.WakuHeight4
            ' The structure's properties are named ItemText1 to ItemText20 without padding, while
            ' the parameter functions use two digits (ItemText01 to ItemText20), so both spellings
            ' must be kept in step when a text field is added or renumbered.
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText01(), DbType.String).Value = zumen.ItemText1
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText02(), DbType.String).Value = zumen.ItemText2
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText03(), DbType.String).Value = zumen.ItemText3
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText04(), DbType.String).Value = zumen.ItemText4
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText05(), DbType.String).Value = zumen.ItemText5
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText06(), DbType.String).Value = zumen.ItemText6
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText07(), DbType.String).Value = zumen.ItemText7
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText08(), DbType.String).Value = zumen.ItemText8
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText09(), DbType.String).Value = zumen.ItemText9
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText10(), DbType.String).Value = zumen.ItemText10
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText11(), DbType.String).Value = zumen.ItemText11
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText12(), DbType.String).Value = zumen.ItemText12
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText13(), DbType.String).Value = zumen.ItemText13
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText14(), DbType.String).Value = zumen.ItemText14
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText15(), DbType.String).Value = zumen.ItemText15
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText16(), DbType.String).Value = zumen.ItemText16
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText17(), DbType.String).Value = zumen.ItemText17
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText18(), DbType.String).Value = zumen.ItemText18
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText19(), DbType.String).Value = zumen.ItemText19
            ' ItemText20 is the final value in this layout, which pairs with ColItemText20Last and
            ' ValItemText20Last at the end of the two fragment lists.
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText20(), DbType.String).Value = zumen.ItemText20

            ' Set on every call because the shared command may still hold the statement for
            ' another layout or table from the previous save.
            Me._command.CommandText = sql

            ' ExecuteNonQuery returns the number of rows the statement changed. Any positive count
            ' is collapsed to 0, so one written row gives 1 and becomes 0. A count of 0 is already
            ' 0, so a statement that changed nothing also reads as success.
            result = Me._command.ExecuteNonQuery
            If result > 0 Then
                result = 0
            End If

        Catch exSQL As SQLiteException

            ' The SQLite error code is returned unchanged. Me._lastErrorMessage is not updated on
            ' this path, so it may still hold the message from an earlier non-SQLite failure.
            result = exSQL.ErrorCode

        Catch ex As Exception

            ' For any other exception the message is kept in Me._lastErrorMessage for the caller
            ' to read, and the fixed value 10000 marks this path in the return value.
            Me._lastErrorMessage = ex.Message
            result = 10000

        End Try

        ' Every path ends here except the early return for a Nothing record.
        Return (result)

    End Function

    ''' <summary>
    ''' Stores the WW2 layout, which binds 53 values: Idx, one Title, Scale, DrawHeight, WakuWidth1
    ''' to 3, WakuHeight1 to 3, eleven ItemOnOff flags, eleven ItemOrder values, twenty item texts
    ''' and AutoCalcSize. Apart from this field set it follows the same steps as SaveWwwEntry: a
    ''' table from ZumenWw2AddTable when isAdd is True or ZumenWw2UpdTable when it is False, the
    ''' Nothing check, statement assembly, binding on the shared command, execution and the same
    ''' status mapping.
    ''' </summary>
    Private Function SaveWw2Entry(ByVal idx As Integer, ByVal zumen As FileFormat.EstZumenListWW2xStructure, ByVal isAdd As Boolean) As Integer

        ' As in the other save functions, 0 serves both as the early-return value for a Nothing
        ' record and as the success value.
        Dim result As Integer = 0
        ' Assembled outside the Try block, so exceptions from the fragment functions are not
        ' converted into a status code. The column and value lists each hold 53 fragments in the
        ' same order. Here AutoCalcSize closes both lists through ColAutoCalcSizeLast and
        ' ValAutoCalcSizeLast, so item text 20 uses the plain ColItemText20 and ValItemText20
        ' fragments rather than the Last variants used by SaveWwwEntry.
        Dim sql As String
        Dim tableName As String

        ' isAdd only selects which table name is placed into the statement; the columns and bound
        ' values are identical for both tables.
        If isAdd Then
            tableName = Queries.SqlQueryText.ZumenWw2AddTable()
        Else
            tableName = Queries.SqlQueryText.ZumenWw2UpdTable()
        End If

        ' Returns 0 without building a statement or touching Me._command when no record is given.
        If zumen Is Nothing Then
            Return (result)
        End If

        ' コマンドの生成
        sql = Queries.SqlQueryText.ReplaceIntoPrefix() & tableName & Queries.SqlQueryText.ColumnListOpen()

        ' 追加or更新コマンドの生成
        sql &=
            Queries.SqlQueryText.ColIdx() &
            Queries.SqlQueryText.ColTitle() &
            Queries.SqlQueryText.ColScale() &
            Queries.SqlQueryText.ColDrawHeight() &
            Queries.SqlQueryText.ColWakuWidth1() &
            Queries.SqlQueryText.ColWakuWidth2() &
            Queries.SqlQueryText.ColWakuWidth3() &
            Queries.SqlQueryText.ColWakuHeight1() &
            Queries.SqlQueryText.ColWakuHeight2() &
            Queries.SqlQueryText.ColWakuHeight3() &
            Queries.SqlQueryText.ColItemOnOff1() &
            Queries.SqlQueryText.ColItemOnOff2() &
            Queries.SqlQueryText.ColItemOnOff3() &
            Queries.SqlQueryText.ColItemOnOff4() &
            Queries.SqlQueryText.ColItemOnOff5() &
            Queries.SqlQueryText.ColItemOnOff6() &
            Queries.SqlQueryText.ColItemOnOff7() &
            Queries.SqlQueryText.ColItemOnOff8() &
            Queries.SqlQueryText.ColItemOnOff9() &
            Queries.SqlQueryText.ColItemOnOff10() &
            Queries.SqlQueryText.ColItemOnOff11() &
            Queries.SqlQueryText.ColItemOrder1() &
            Queries.SqlQueryText.ColItemOrder2() &
            Queries.SqlQueryText.ColItemOrder3() &
            Queries.SqlQueryText.ColItemOrder4() &
            Queries.SqlQueryText.ColItemOrder5() &
            Queries.SqlQueryText.ColItemOrder6() &
            Queries.SqlQueryText.ColItemOrder7() &
            Queries.SqlQueryText.ColItemOrder8() &
            Queries.SqlQueryText.ColItemOrder9() &
            Queries.SqlQueryText.ColItemOrder10() &
            Queries.SqlQueryText.ColItemOrder11() &
            Queries.SqlQueryText.ColItemText01() &
            Queries.SqlQueryText.ColItemText02() &
            Queries.SqlQueryText.ColItemText03() &
            Queries.SqlQueryText.ColItemText04() &
            Queries.SqlQueryText.ColItemText05() &
            Queries.SqlQueryText.ColItemText06() &
            Queries.SqlQueryText.ColItemText07() &
            Queries.SqlQueryText.ColItemText08() &
            Queries.SqlQueryText.ColItemText09() &
            Queries.SqlQueryText.ColItemText10() &
            Queries.SqlQueryText.ColItemText11() &
            Queries.SqlQueryText.ColItemText12() &
            Queries.SqlQueryText.ColItemText13() &
            Queries.SqlQueryText.ColItemText14() &
            Queries.SqlQueryText.ColItemText15() &
            Queries.SqlQueryText.ColItemText16() &
            Queries.SqlQueryText.ColItemText17() &
            Queries.SqlQueryText.ColItemText18() &
            Queries.SqlQueryText.ColItemText19() &
            Queries.SqlQueryText.ColItemText20() &
            Queries.SqlQueryText.ColAutoCalcSizeLast() &
            Queries.SqlQueryText.ValuesClause() &
            Queries.SqlQueryText.ValIdx() &
            Queries.SqlQueryText.ValTitle() &
            Queries.SqlQueryText.ValScale() &
            Queries.SqlQueryText.ValDrawHeight() &
            Queries.SqlQueryText.ValWakuWidth1() &
            Queries.SqlQueryText.ValWakuWidth2() &
            Queries.SqlQueryText.ValWakuWidth3() &
            Queries.SqlQueryText.ValWakuHeight1() &
            Queries.SqlQueryText.ValWakuHeight2() &
            Queries.SqlQueryText.ValWakuHeight3() &
            Queries.SqlQueryText.ValItemOnOff1() &
            Queries.SqlQueryText.ValItemOnOff2() &
            Queries.SqlQueryText.ValItemOnOff3() &
            Queries.SqlQueryText.ValItemOnOff4() &
            Queries.SqlQueryText.ValItemOnOff5() &
            Queries.SqlQueryText.ValItemOnOff6() &
            Queries.SqlQueryText.ValItemOnOff7() &
            Queries.SqlQueryText.ValItemOnOff8() &
            Queries.SqlQueryText.ValItemOnOff9() &
            Queries.SqlQueryText.ValItemOnOff10() &
            Queries.SqlQueryText.ValItemOnOff11() &
            Queries.SqlQueryText.ValItemOrder1() &
            Queries.SqlQueryText.ValItemOrder2() &
            Queries.SqlQueryText.ValItemOrder3() &
            Queries.SqlQueryText.ValItemOrder4() &
            Queries.SqlQueryText.ValItemOrder5() &
            Queries.SqlQueryText.ValItemOrder6() &
            Queries.SqlQueryText.ValItemOrder7() &
            Queries.SqlQueryText.ValItemOrder8() &
            Queries.SqlQueryText.ValItemOrder9() &
            Queries.SqlQueryText.ValItemOrder10() &
            Queries.SqlQueryText.ValItemOrder11() &
            Queries.SqlQueryText.ValItemText01() &
            Queries.SqlQueryText.ValItemText02() &
            Queries.SqlQueryText.ValItemText03() &
            Queries.SqlQueryText.ValItemText04() &
            Queries.SqlQueryText.ValItemText05() &
            Queries.SqlQueryText.ValItemText06() &
            Queries.SqlQueryText.ValItemText07() &
            Queries.SqlQueryText.ValItemText08() &
            Queries.SqlQueryText.ValItemText09() &
            Queries.SqlQueryText.ValItemText10() &
            Queries.SqlQueryText.ValItemText11() &
            Queries.SqlQueryText.ValItemText12() &
            Queries.SqlQueryText.ValItemText13() &
            Queries.SqlQueryText.ValItemText14() &
            Queries.SqlQueryText.ValItemText15() &
            Queries.SqlQueryText.ValItemText16() &
            Queries.SqlQueryText.ValItemText17() &
            Queries.SqlQueryText.ValItemText18() &
            Queries.SqlQueryText.ValItemText19() &
            Queries.SqlQueryText.ValItemText20() &
            Queries.SqlQueryText.ValAutoCalcSizeLast()

        ' データの設定
        Try
            ' Cleared because a preceding SaveWwwEntry call would leave TitleWww and TitleBww
            ' parameters on the shared command, and this statement has no place for them.
            Me._command.Parameters.Clear()

            ' The same idx handling as the other layouts; the parameter name has to match the one
            ' inside the ValIdx fragment.
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamIdx(), DbType.Int16).Value = idx

            ' A single Title is bound here through ParamTitle, matching ColTitle and ValTitle in
            ' the statement text.
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamTitle(), DbType.String).Value = zumen.Title
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamScale(), DbType.Double).Value = zumen.Scale
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamDrawHeight(), DbType.Double).Value = zumen.DrawHeight
            ' Three widths and three heights are bound in this layout, so WakuHeight4, which the
            ' other two layouts use, is absent from both the statement and the parameters.
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamWakuWidth1(), DbType.Double).Value = zumen.WakuWidth1
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamWakuWidth2(), DbType.Double).Value = zumen.WakuWidth2
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamWakuWidth3(), DbType.Double).Value = zumen.WakuWidth3
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamWakuHeight1(), DbType.Double).Value = zumen.WakuHeight1
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamWakuHeight2(), DbType.Double).Value = zumen.WakuHeight2
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamWakuHeight3(), DbType.Double).Value = zumen.WakuHeight3
            ' The structure's properties are named Item1OnOff1 to Item1OnOff11, while the
            ' parameters are ItemOnOff1 to ItemOnOff11. Values pair by the trailing number, not by
            ' the "Item1" part, and are passed as Int16.
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOnOff1(), DbType.Int16).Value = zumen.Item1OnOff1
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOnOff2(), DbType.Int16).Value = zumen.Item1OnOff2
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOnOff3(), DbType.Int16).Value = zumen.Item1OnOff3
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOnOff4(), DbType.Int16).Value = zumen.Item1OnOff4
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOnOff5(), DbType.Int16).Value = zumen.Item1OnOff5
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOnOff6(), DbType.Int16).Value = zumen.Item1OnOff6
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOnOff7(), DbType.Int16).Value = zumen.Item1OnOff7
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOnOff8(), DbType.Int16).Value = zumen.Item1OnOff8
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOnOff9(), DbType.Int16).Value = zumen.Item1OnOff9
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOnOff10(), DbType.Int16).Value = zumen.Item1OnOff10
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOnOff11(), DbType.Int16).Value = zumen.Item1OnOff11
            ' Item1Order1 to Item1Order11 feed ItemOrder1 to ItemOrder11 by trailing number, also
            ' as Int16. This layout has eleven order values, one more than BWW.
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOrder1(), DbType.Int16).Value = zumen.Item1Order1
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOrder2(), DbType.Int16).Value = zumen.Item1Order2
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOrder3(), DbType.Int16).Value = zumen.Item1Order3
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOrder4(), DbType.Int16).Value = zumen.Item1Order4
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOrder5(), DbType.Int16).Value = zumen.Item1Order5
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOrder6(), DbType.Int16).Value = zumen.Item1Order6
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOrder7(), DbType.Int16).Value = zumen.Item1Order7
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOrder8(), DbType.Int16).Value = zumen.Item1Order8
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOrder9(), DbType.Int16).Value = zumen.Item1Order9
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOrder10(), DbType.Int16).Value = zumen.Item1Order10
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOrder11(), DbType.Int16).Value = zumen.Item1Order11
            ' All twenty item texts are bound here, each through its two-digit parameter name and
            ' paired with the unpadded property of the same number.
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText01(), DbType.String).Value = zumen.ItemText1
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText02(), DbType.String).Value = zumen.ItemText2
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText03(), DbType.String).Value = zumen.ItemText3
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText04(), DbType.String).Value = zumen.ItemText4
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText05(), DbType.String).Value = zumen.ItemText5
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText06(), DbType.String).Value = zumen.ItemText6
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText07(), DbType.String).Value = zumen.ItemText7
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText08(), DbType.String).Value = zumen.ItemText8
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText09(), DbType.String).Value = zumen.ItemText9
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText10(), DbType.String).Value = zumen.ItemText10
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText11(), DbType.String).Value = zumen.ItemText11
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText12(), DbType.String).Value = zumen.ItemText12
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText13(), DbType.String).Value = zumen.ItemText13
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText14(), DbType.String).Value = zumen.ItemText14
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText15(), DbType.String).Value = zumen.ItemText15
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText16(), DbType.String).Value = zumen.ItemText16
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText17(), DbType.String).Value = zumen.ItemText17
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText18(), DbType.String).Value = zumen.ItemText18
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText19(), DbType.String).Value = zumen.ItemText19
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText20(), DbType.String).Value = zumen.ItemText20
            ' AutoCalcSize is passed as Int16 and is the last value, matching the Last fragments
            ' that close the column and value lists.
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamAutoCalcSize(), DbType.Int16).Value = zumen.AutoCalcSize

            ' Reassigned each call, since the shared command may still carry the text built by
            ' another save function.
            Me._command.CommandText = sql

            ' A positive changed-row count becomes 0, for example 1 becomes 0. Zero changes also
            ' return 0, so callers see success in both cases.
            result = Me._command.ExecuteNonQuery
            If result > 0 Then
                result = 0
            End If

        Catch exSQL As SQLiteException

            ' The SQLite error code is passed back as is, and Me._lastErrorMessage keeps whatever
            ' it held before.
            result = exSQL.ErrorCode

        Catch ex As Exception

            ' Non-SQLite failures store their message and report 10000, the same value the other
            ' two save functions use for this path.
            Me._lastErrorMessage = ex.Message
            result = 10000

        End Try

        ' Returns 0, the SQLite error code or 10000, depending on which path the Try block took.
        Return (result)

    End Function

    ''' <summary>
    ''' Stores the BWW layout, which binds 51 values: Idx, one Title, Scale, DrawHeight, WakuWidth1
    ''' and 2, WakuHeight1 to 4, MojiOnOff2, ten ItemOnOff flags, ten ItemOrder values, nineteen
    ''' item texts and AutoCalcSize. isAdd = True targets the table from ZumenBwwAddTable, and False
    ''' the table from ZumenBwwUpdTable. The remaining steps and the status convention match
    ''' SaveWwwEntry and SaveWw2Entry.
    ''' </summary>
    Private Function SaveBwwEntry(ByVal idx As Integer, ByVal zumen As FileFormat.EstZumenListBWWxStructure, ByVal isAdd As Boolean) As Integer

        ' Starts at 0, which is returned unchanged for a Nothing record and is also the value
        ' reported after a successful write.
        Dim result As Integer = 0
        ' Built outside the Try block, from 51 column fragments and 51 value fragments in the same
        ' order. MojiOnOff2 sits between WakuHeight4 and ItemOnOff1 in both lists, ItemText19 is
        ' the last text, and ColAutoCalcSizeLast and ValAutoCalcSizeLast close the lists.
        Dim sql As String
        Dim tableName As String

        ' The add/update choice only changes the table name; the same 51 columns are written
        ' either way.
        If isAdd Then
            tableName = Queries.SqlQueryText.ZumenBwwAddTable()
        Else
            tableName = Queries.SqlQueryText.ZumenBwwUpdTable()
        End If

        ' Nothing to write: no statement is built and 0 is returned, the same as success.
        If zumen Is Nothing Then
            Return (result)
        End If

        ' コマンドの生成
        sql = Queries.SqlQueryText.ReplaceIntoPrefix() & tableName & Queries.SqlQueryText.ColumnListOpen()

        ' 追加or更新コマンドの生成
        sql &=
            Queries.SqlQueryText.ColIdx() &
            Queries.SqlQueryText.ColTitle() &
            Queries.SqlQueryText.ColScale() &
            Queries.SqlQueryText.ColDrawHeight() &
            Queries.SqlQueryText.ColWakuWidth1() &
            Queries.SqlQueryText.ColWakuWidth2() &
            Queries.SqlQueryText.ColWakuHeight1() &
            Queries.SqlQueryText.ColWakuHeight2() &
            Queries.SqlQueryText.ColWakuHeight3() &
            Queries.SqlQueryText.ColWakuHeight4() &
            Queries.SqlQueryText.ColMojiOnOff2() &
            Queries.SqlQueryText.ColItemOnOff1() &
            Queries.SqlQueryText.ColItemOnOff2() &
            Queries.SqlQueryText.ColItemOnOff3() &
            Queries.SqlQueryText.ColItemOnOff4() &
            Queries.SqlQueryText.ColItemOnOff5() &
            Queries.SqlQueryText.ColItemOnOff6() &
            Queries.SqlQueryText.ColItemOnOff7() &
            Queries.SqlQueryText.ColItemOnOff8() &
            Queries.SqlQueryText.ColItemOnOff9() &
            Queries.SqlQueryText.ColItemOnOff10() &
            Queries.SqlQueryText.ColItemOrder1() &
            Queries.SqlQueryText.ColItemOrder2() &
            Queries.SqlQueryText.ColItemOrder3() &
            Queries.SqlQueryText.ColItemOrder4() &
            Queries.SqlQueryText.ColItemOrder5() &
            Queries.SqlQueryText.ColItemOrder6() &
            Queries.SqlQueryText.ColItemOrder7() &
            Queries.SqlQueryText.ColItemOrder8() &
            Queries.SqlQueryText.ColItemOrder9() &
            Queries.SqlQueryText.ColItemOrder10() &
            Queries.SqlQueryText.ColItemText01() &
            Queries.SqlQueryText.ColItemText02() &
            Queries.SqlQueryText.ColItemText03() &
            Queries.SqlQueryText.ColItemText04() &
            Queries.SqlQueryText.ColItemText05() &
            Queries.SqlQueryText.ColItemText06() &
            Queries.SqlQueryText.ColItemText07() &
            Queries.SqlQueryText.ColItemText08() &
            Queries.SqlQueryText.ColItemText09() &
            Queries.SqlQueryText.ColItemText10() &
            Queries.SqlQueryText.ColItemText11() &
            Queries.SqlQueryText.ColItemText12() &
            Queries.SqlQueryText.ColItemText13() &
            Queries.SqlQueryText.ColItemText14() &
            Queries.SqlQueryText.ColItemText15() &
            Queries.SqlQueryText.ColItemText16() &
            Queries.SqlQueryText.ColItemText17() &
            Queries.SqlQueryText.ColItemText18() &
            Queries.SqlQueryText.ColItemText19() &
            Queries.SqlQueryText.ColAutoCalcSizeLast() &
            Queries.SqlQueryText.ValuesClause() &
            Queries.SqlQueryText.ValIdx() &
            Queries.SqlQueryText.ValTitle() &
            Queries.SqlQueryText.ValScale() &
            Queries.SqlQueryText.ValDrawHeight() &
            Queries.SqlQueryText.ValWakuWidth1() &
            Queries.SqlQueryText.ValWakuWidth2() &
            Queries.SqlQueryText.ValWakuHeight1() &
            Queries.SqlQueryText.ValWakuHeight2() &
            Queries.SqlQueryText.ValWakuHeight3() &
            Queries.SqlQueryText.ValWakuHeight4() &
            Queries.SqlQueryText.ValMojiOnOff2() &
            Queries.SqlQueryText.ValItemOnOff1() &
            Queries.SqlQueryText.ValItemOnOff2() &
            Queries.SqlQueryText.ValItemOnOff3() &
            Queries.SqlQueryText.ValItemOnOff4() &
            Queries.SqlQueryText.ValItemOnOff5() &
            Queries.SqlQueryText.ValItemOnOff6() &
            Queries.SqlQueryText.ValItemOnOff7() &
            Queries.SqlQueryText.ValItemOnOff8() &
            Queries.SqlQueryText.ValItemOnOff9() &
            Queries.SqlQueryText.ValItemOnOff10() &
            Queries.SqlQueryText.ValItemOrder1() &
            Queries.SqlQueryText.ValItemOrder2() &
            Queries.SqlQueryText.ValItemOrder3() &
            Queries.SqlQueryText.ValItemOrder4() &
            Queries.SqlQueryText.ValItemOrder5() &
            Queries.SqlQueryText.ValItemOrder6() &
            Queries.SqlQueryText.ValItemOrder7() &
            Queries.SqlQueryText.ValItemOrder8() &
            Queries.SqlQueryText.ValItemOrder9() &
            Queries.SqlQueryText.ValItemOrder10() &
            Queries.SqlQueryText.ValItemText01() &
            Queries.SqlQueryText.ValItemText02() &
            Queries.SqlQueryText.ValItemText03() &
            Queries.SqlQueryText.ValItemText04() &
            Queries.SqlQueryText.ValItemText05() &
            Queries.SqlQueryText.ValItemText06() &
            Queries.SqlQueryText.ValItemText07() &
            Queries.SqlQueryText.ValItemText08() &
            Queries.SqlQueryText.ValItemText09() &
            Queries.SqlQueryText.ValItemText10() &
            Queries.SqlQueryText.ValItemText11() &
            Queries.SqlQueryText.ValItemText12() &
            Queries.SqlQueryText.ValItemText13() &
            Queries.SqlQueryText.ValItemText14() &
            Queries.SqlQueryText.ValItemText15() &
            Queries.SqlQueryText.ValItemText16() &
            Queries.SqlQueryText.ValItemText17() &
            Queries.SqlQueryText.ValItemText18() &
            Queries.SqlQueryText.ValItemText19() &
            Queries.SqlQueryText.ValAutoCalcSizeLast()

        ' データの設定
        Try
            ' Cleared because an earlier SaveWw2Entry call would leave parameters such as
            ' WakuWidth3, ItemOnOff11, ItemOrder11 and ItemText20, which this statement never
            ' names.
            Me._command.Parameters.Clear()

            ' idx is passed under the ParamIdx name, like in the other layouts.
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamIdx(), DbType.Int16).Value = idx

            ' One Title, bound through ParamTitle as in the WW2 layout.
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamTitle(), DbType.String).Value = zumen.Title
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamScale(), DbType.Double).Value = zumen.Scale
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamDrawHeight(), DbType.Double).Value = zumen.DrawHeight
            ' Only two widths exist in this layout, so WakuWidth3 is neither in the statement nor
            ' among the parameters.
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamWakuWidth1(), DbType.Double).Value = zumen.WakuWidth1
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamWakuWidth2(), DbType.Double).Value = zumen.WakuWidth2
            ' Four heights are bound, the same count as the WWW layout.
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamWakuHeight1(), DbType.Double).Value = zumen.WakuHeight1
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamWakuHeight2(), DbType.Double).Value = zumen.WakuHeight2
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamWakuHeight3(), DbType.Double).Value = zumen.WakuHeight3
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamWakuHeight4(), DbType.Double).Value = zumen.WakuHeight4

            ' MojiOnOff2 is a field that only this layout writes. Its column and value fragments
            ' sit between WakuHeight4 and ItemOnOff1, so its parameter must keep that place in the
            ' statement text.
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamMojiOnOff2(), DbType.Double).Value = zumen.MojiOnOff2


            ' Item1OnOff1 to Item1OnOff10 feed ItemOnOff1 to ItemOnOff10 by trailing number as
            ' Int16. Ten flags here versus eleven in WW2.
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOnOff1(), DbType.Int16).Value = zumen.Item1OnOff1
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOnOff2(), DbType.Int16).Value = zumen.Item1OnOff2
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOnOff3(), DbType.Int16).Value = zumen.Item1OnOff3
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOnOff4(), DbType.Int16).Value = zumen.Item1OnOff4
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOnOff5(), DbType.Int16).Value = zumen.Item1OnOff5
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOnOff6(), DbType.Int16).Value = zumen.Item1OnOff6
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOnOff7(), DbType.Int16).Value = zumen.Item1OnOff7
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOnOff8(), DbType.Int16).Value = zumen.Item1OnOff8
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOnOff9(), DbType.Int16).Value = zumen.Item1OnOff9
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOnOff10(), DbType.Int16).Value = zumen.Item1OnOff10
            ' Item1Order1 to Item1Order10 feed ItemOrder1 to ItemOrder10 by trailing number as
            ' Int16, matching the ten order fragments in the statement.
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOrder1(), DbType.Int16).Value = zumen.Item1Order1
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOrder2(), DbType.Int16).Value = zumen.Item1Order2
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOrder3(), DbType.Int16).Value = zumen.Item1Order3
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOrder4(), DbType.Int16).Value = zumen.Item1Order4
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOrder5(), DbType.Int16).Value = zumen.Item1Order5
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOrder6(), DbType.Int16).Value = zumen.Item1Order6
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOrder7(), DbType.Int16).Value = zumen.Item1Order7
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOrder8(), DbType.Int16).Value = zumen.Item1Order8
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOrder9(), DbType.Int16).Value = zumen.Item1Order9
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemOrder10(), DbType.Int16).Value = zumen.Item1Order10
            ' Nineteen item texts are bound, so ItemText20 has no parameter here even though
            ' SaveWwwEntry and SaveWw2Entry use it.
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText01(), DbType.String).Value = zumen.ItemText1
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText02(), DbType.String).Value = zumen.ItemText2
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText03(), DbType.String).Value = zumen.ItemText3
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText04(), DbType.String).Value = zumen.ItemText4
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText05(), DbType.String).Value = zumen.ItemText5
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText06(), DbType.String).Value = zumen.ItemText6
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText07(), DbType.String).Value = zumen.ItemText7
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText08(), DbType.String).Value = zumen.ItemText8
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText09(), DbType.String).Value = zumen.ItemText9
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText10(), DbType.String).Value = zumen.ItemText10
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText11(), DbType.String).Value = zumen.ItemText11
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText12(), DbType.String).Value = zumen.ItemText12
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText13(), DbType.String).Value = zumen.ItemText13
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText14(), DbType.String).Value = zumen.ItemText14
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText15(), DbType.String).Value = zumen.ItemText15
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText16(), DbType.String).Value = zumen.ItemText16
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText17(), DbType.String).Value = zumen.ItemText17
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText18(), DbType.String).Value = zumen.ItemText18
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamItemText19(), DbType.String).Value = zumen.ItemText19
            ' AutoCalcSize is the final parameter, paired with ColAutoCalcSizeLast and
            ' ValAutoCalcSizeLast.
            Me._command.Parameters.Add(Queries.SqlQueryText.ParamAutoCalcSize(), DbType.Int16).Value = zumen.AutoCalcSize

            ' Reassigned on every call because the shared command may still hold a statement built
            ' for another layout.
            Me._command.CommandText = sql

            ' Any positive changed-row count is reduced to 0, so success is always reported as 0;
            ' one written row gives 1 and becomes 0.
            result = Me._command.ExecuteNonQuery
            If result > 0 Then
                result = 0
            End If

        Catch exSQL As SQLiteException

            ' The error code from SQLiteException becomes the return value, and no message is
            ' stored on this path.
            result = exSQL.ErrorCode

        Catch ex As Exception

            ' Other exceptions leave their text in Me._lastErrorMessage and return 10000, matching
            ' the other two save functions.
            Me._lastErrorMessage = ex.Message
            result = 10000

        End Try

        ' The single exit for all paths except the early return for a Nothing record.
        Return (result)

    End Function

End Class
