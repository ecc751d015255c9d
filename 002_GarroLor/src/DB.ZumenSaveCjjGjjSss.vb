' Writes one row of drawing-list settings into a SQLite table through four private InsertRecord
' overloads, one for each FileFormat structure type. Each overload uses its Boolean flag to pick
' one of two tables. It then builds the INSERT text from fragments supplied by
' Queries.SqlQueryText, binds the structure's fields as named parameters on the shared _command
' field, and executes the statement. All four use the same result convention: 0 when the structure
' is Nothing or the insert runs, the SQLiteException's ErrorCode on a database error, and 10000
' with _lastErrorMessage set on any other exception. Every overload clears and refills _command's
' parameters and CommandText, so two calls running at once on one DB instance would overwrite each
' other's state.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Partial Public Class DB

#Region "private変数"
#End Region

#Region "テーブル項目リスト"
    ''' <summary>
    ''' Inserts one row for an EstZumenListCJJxStructure under sequence number i_Id. The statement
    ''' has 49 columns: sequence number, drawing name, scale, two frame widths, four frame heights,
    ''' ten on/off flags, ten order values, nineteen item texts, DanMSize and the auto-calculation
    ''' flag. The return value follows the shared convention: 0 for success or a Nothing structure,
    ''' the SQLite error code, or 10000.
    ''' </summary>
    Private Function InsertRecord(ByVal i_Id As Integer, ByVal i_Struct As FileFormat.EstZumenListCJJxStructure, ByVal i_blnGaSave As Boolean) As Integer
        Dim iRet As Integer
        Dim iCnt As Integer
        Dim lsCmd As String
        Dim lsTableName As String

        ' Starting at 0 means the Nothing exit below reports the same value as a successful
        ' insert.
        iCnt = 0

        ' True selects TableEstZumenListCjjx and False selects its Shozoku counterpart. Both
        ' tables are given the same column list, so they must share that layout. The name is
        ' joined into the SQL text rather than bound, because a table name cannot be a parameter.
        If (i_blnGaSave = True) Then
            lsTableName = Queries.SqlQueryText.TableEstZumenListCjjx()
        Else
            lsTableName = Queries.SqlQueryText.TableEstZumenListCjjxShozoku()
        End If

        ' A Nothing structure writes no row and never touches _command. The caller receives 0 and
        ' cannot tell this case apart from a successful insert.
        If (i_Struct Is Nothing) Then
            iRet = iCnt
            Return iRet
        End If

        ' The fragments are joined with nothing between them, so any separators must come from
        ' SqlQueryText itself. In an INSERT the nth column takes the nth value, so the column list
        ' built here and the bind list that starts after ValuesClause must stay in the same order
        ' and have the same length.
        lsCmd = Queries.SqlQueryText.InsertInto() & lsTableName & Queries.SqlQueryText.ColumnListOpen()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSeqNo()
        lsCmd = lsCmd & Queries.SqlQueryText.ColZumenName()
        lsCmd = lsCmd & Queries.SqlQueryText.ColScale()
        lsCmd = lsCmd & Queries.SqlQueryText.ColWakuWidth1()
        lsCmd = lsCmd & Queries.SqlQueryText.ColWakuWidth2()
        lsCmd = lsCmd & Queries.SqlQueryText.ColWakuHeight1()
        lsCmd = lsCmd & Queries.SqlQueryText.ColWakuHeight2()
        lsCmd = lsCmd & Queries.SqlQueryText.ColWakuHeight3()
        lsCmd = lsCmd & Queries.SqlQueryText.ColWakuHeight4()
        ' The on/off columns are numbered 1 to 10. The matching parameters below read Item1OnOff1
        ' to Item1OnOff10 from the structure.
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOnOff1()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOnOff2()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOnOff3()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOnOff4()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOnOff5()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOnOff6()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOnOff7()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOnOff8()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOnOff9()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOnOff10()
        ' The order columns are numbered 1 to 10 and are filled from Item1Order1 to Item1Order10.
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOrder1()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOrder2()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOrder3()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOrder4()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOrder5()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOrder6()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOrder7()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOrder8()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOrder9()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOrder10()
        ' The item-text columns run from 1 to 19, the widest set of the four overloads. They are
        ' filled from ItemText1 to ItemText19.
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem1()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem2()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem3()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem4()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem5()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem6()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem7()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem8()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem9()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem10()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem11()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem12()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem13()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem14()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem15()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem16()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem17()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem18()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem19()
        lsCmd = lsCmd & Queries.SqlQueryText.ColDanMSize()
        ' The final column uses its own ...Last method instead of the ordinary one. To add a
        ' column after it, the new column must become the Last call and this one must switch to
        ' the ordinary form. The same rule applies to the bind list.
        lsCmd = lsCmd & Queries.SqlQueryText.ColAutoCalcSizeLast()
        ' ValuesClause separates the column names from the placeholders that follow.
        lsCmd = lsCmd & Queries.SqlQueryText.ValuesClause()
        ' The placeholders mirror the column list one for one, 49 in total for this overload.
        lsCmd = lsCmd & Queries.SqlQueryText.BindSeqNo()
        lsCmd = lsCmd & Queries.SqlQueryText.BindZumenName()
        lsCmd = lsCmd & Queries.SqlQueryText.BindScale()
        lsCmd = lsCmd & Queries.SqlQueryText.BindWakuWidth1()
        lsCmd = lsCmd & Queries.SqlQueryText.BindWakuWidth2()
        lsCmd = lsCmd & Queries.SqlQueryText.BindWakuHeight1()
        lsCmd = lsCmd & Queries.SqlQueryText.BindWakuHeight2()
        lsCmd = lsCmd & Queries.SqlQueryText.BindWakuHeight3()
        lsCmd = lsCmd & Queries.SqlQueryText.BindWakuHeight4()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOnOff1()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOnOff2()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOnOff3()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOnOff4()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOnOff5()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOnOff6()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOnOff7()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOnOff8()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOnOff9()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOnOff10()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOrder1()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOrder2()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOrder3()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOrder4()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOrder5()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOrder6()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOrder7()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOrder8()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOrder9()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOrder10()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem1()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem2()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem3()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem4()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem5()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem6()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem7()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem8()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem9()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem10()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem11()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem12()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem13()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem14()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem15()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem16()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem17()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem18()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem19()
        lsCmd = lsCmd & Queries.SqlQueryText.BindDanMSize()
        ' This closes the bind list, matching ColAutoCalcSizeLast at the end of the column list.
        lsCmd = lsCmd & Queries.SqlQueryText.BindAutoCalcSizeLast()

        ' Only binding and execution are inside the Try. An exception thrown while the text was
        ' built above reaches the caller instead of being turned into a return code.
        Try
            ' _command is shared by every overload, so without this Clear the parameters from the
            ' previous insert (for example the 13 from the Tekkin overload) would still be
            ' attached to this statement.
            _command.Parameters.Clear()

            ' Each Param name has to correspond to the Bind placeholder written into the text for
            ' the same column. The Add calls follow the column order. The sequence number is
            ' declared as Int16.
            _command.Parameters.Add(Queries.SqlQueryText.ParamSeqNo(), System.Data.DbType.Int16).Value = i_Id
            ' The drawing-name column takes the structure's Title.
            _command.Parameters.Add(Queries.SqlQueryText.ParamZumenName(), System.Data.DbType.String).Value = i_Struct.Title
            ' Scale and the frame dimensions are bound as Double.
            _command.Parameters.Add(Queries.SqlQueryText.ParamScale(), System.Data.DbType.Double).Value = i_Struct.Scale
            _command.Parameters.Add(Queries.SqlQueryText.ParamWakuWidth1(), System.Data.DbType.Double).Value = i_Struct.WakuWidth1
            _command.Parameters.Add(Queries.SqlQueryText.ParamWakuWidth2(), System.Data.DbType.Double).Value = i_Struct.WakuWidth2
            _command.Parameters.Add(Queries.SqlQueryText.ParamWakuHeight1(), System.Data.DbType.Double).Value = i_Struct.WakuHeight1
            _command.Parameters.Add(Queries.SqlQueryText.ParamWakuHeight2(), System.Data.DbType.Double).Value = i_Struct.WakuHeight2
            _command.Parameters.Add(Queries.SqlQueryText.ParamWakuHeight3(), System.Data.DbType.Double).Value = i_Struct.WakuHeight3
            _command.Parameters.Add(Queries.SqlQueryText.ParamWakuHeight4(), System.Data.DbType.Double).Value = i_Struct.WakuHeight4
            ' The on/off flags are bound as Int16 values.
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOnOff1(), System.Data.DbType.Int16).Value = i_Struct.Item1OnOff1
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOnOff2(), System.Data.DbType.Int16).Value = i_Struct.Item1OnOff2
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOnOff3(), System.Data.DbType.Int16).Value = i_Struct.Item1OnOff3
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOnOff4(), System.Data.DbType.Int16).Value = i_Struct.Item1OnOff4
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOnOff5(), System.Data.DbType.Int16).Value = i_Struct.Item1OnOff5
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOnOff6(), System.Data.DbType.Int16).Value = i_Struct.Item1OnOff6
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOnOff7(), System.Data.DbType.Int16).Value = i_Struct.Item1OnOff7
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOnOff8(), System.Data.DbType.Int16).Value = i_Struct.Item1OnOff8
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOnOff9(), System.Data.DbType.Int16).Value = i_Struct.Item1OnOff9
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOnOff10(), System.Data.DbType.Int16).Value = i_Struct.Item1OnOff10
            ' The order values are also bound as Int16.
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOrder1(), System.Data.DbType.Int16).Value = i_Struct.Item1Order1
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOrder2(), System.Data.DbType.Int16).Value = i_Struct.Item1Order2
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOrder3(), System.Data.DbType.Int16).Value = i_Struct.Item1Order3
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOrder4(), System.Data.DbType.Int16).Value = i_Struct.Item1Order4
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOrder5(), System.Data.DbType.Int16).Value = i_Struct.Item1Order5
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOrder6(), System.Data.DbType.Int16).Value = i_Struct.Item1Order6
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOrder7(), System.Data.DbType.Int16).Value = i_Struct.Item1Order7
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOrder8(), System.Data.DbType.Int16).Value = i_Struct.Item1Order8
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOrder9(), System.Data.DbType.Int16).Value = i_Struct.Item1Order9
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOrder10(), System.Data.DbType.Int16).Value = i_Struct.Item1Order10
            ' All nineteen item texts are bound as strings.
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem1(), System.Data.DbType.String).Value = i_Struct.ItemText1
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem2(), System.Data.DbType.String).Value = i_Struct.ItemText2
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem3(), System.Data.DbType.String).Value = i_Struct.ItemText3
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem4(), System.Data.DbType.String).Value = i_Struct.ItemText4
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem5(), System.Data.DbType.String).Value = i_Struct.ItemText5
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem6(), System.Data.DbType.String).Value = i_Struct.ItemText6
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem7(), System.Data.DbType.String).Value = i_Struct.ItemText7
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem8(), System.Data.DbType.String).Value = i_Struct.ItemText8
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem9(), System.Data.DbType.String).Value = i_Struct.ItemText9
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem10(), System.Data.DbType.String).Value = i_Struct.ItemText10
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem11(), System.Data.DbType.String).Value = i_Struct.ItemText11
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem12(), System.Data.DbType.String).Value = i_Struct.ItemText12
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem13(), System.Data.DbType.String).Value = i_Struct.ItemText13
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem14(), System.Data.DbType.String).Value = i_Struct.ItemText14
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem15(), System.Data.DbType.String).Value = i_Struct.ItemText15
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem16(), System.Data.DbType.String).Value = i_Struct.ItemText16
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem17(), System.Data.DbType.String).Value = i_Struct.ItemText17
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem18(), System.Data.DbType.String).Value = i_Struct.ItemText18
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem19(), System.Data.DbType.String).Value = i_Struct.ItemText19
            ' DanMsize is a Double. The auto-calculation flag is an Int16 whose parameter name
            ' comes from ParamAutoCalcSize, not from the Last variant used for its column and
            ' placeholder.
            _command.Parameters.Add(Queries.SqlQueryText.ParamDanMSize(), System.Data.DbType.Double).Value = i_Struct.DanMsize
            _command.Parameters.Add(Queries.SqlQueryText.ParamAutoCalcSize(), System.Data.DbType.Int16).Value = i_Struct.AutoCalcSize

            ' CommandText is replaced only at this point. If an Add above throws, _command still
            ' holds the previous call's text together with a partly filled parameter list, until
            ' the next call clears it.
            _command.CommandText = lsCmd

            ' ExecuteNonQuery returns the number of rows affected. A single-row INSERT normally
            ' gives 1.
            iCnt = _command.ExecuteNonQuery

            ' Any positive count is folded to 0, so a successful insert returns 0. For example, a
            ' count of 1 becomes 0, and a count of 0 is already 0.
            If (iCnt > 0) Then
                iCnt = 0
            End If

        Catch SqlEx As System.Data.SQLite.SQLiteException
            ' The SQLite error code is returned as it is. This branch leaves _lastErrorMessage
            ' untouched, so that field may still hold the message from an earlier failure.
            iCnt = SqlEx.ErrorCode
        Catch ex As Exception
            ' For any other exception, such as a missing _command, the message is recorded and the
            ' fixed code 10000 is returned.
            _lastErrorMessage = ex.Message
            iCnt = 10000
        End Try

        iRet = iCnt

        Return iRet

    End Function

    ''' <summary>
    ''' Inserts one row for an EstZumenListGJJxStructure using the same steps as the CJJ overload.
    ''' The column set is narrower: three frame heights, nine on/off flags, nine order values and
    ''' fourteen item texts. That gives 42 columns and parameters in total.
    ''' </summary>
    Private Function InsertRecord(ByVal i_Id As Integer, ByVal i_Struct As FileFormat.EstZumenListGJJxStructure, ByVal i_blnGaSave As Boolean) As Integer
        Dim iRet As Integer
        Dim iCnt As Integer
        Dim lsCmd As String
        Dim lsTableName As String


        ' Initialising to 0 means a Nothing structure is reported as 0.
        iCnt = 0

        ' True writes to TableEstZumenListGjjx and False to its Shozoku counterpart.
        If (i_blnGaSave = True) Then
            lsTableName = Queries.SqlQueryText.TableEstZumenListGjjx()
        Else
            lsTableName = Queries.SqlQueryText.TableEstZumenListGjjxShozoku()
        End If

        ' A Nothing structure returns 0 without writing.
        If (i_Struct Is Nothing) Then
            iRet = iCnt
            Return iRet
        End If

        ' The column list stops at WakuHeight3, SizeOnOff9, SizeOrder9 and SizeItem14. The bind
        ' list below must stop at the same numbers.
        lsCmd = Queries.SqlQueryText.InsertInto() & lsTableName & Queries.SqlQueryText.ColumnListOpen()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSeqNo()
        lsCmd = lsCmd & Queries.SqlQueryText.ColZumenName()
        lsCmd = lsCmd & Queries.SqlQueryText.ColScale()
        lsCmd = lsCmd & Queries.SqlQueryText.ColWakuWidth1()
        lsCmd = lsCmd & Queries.SqlQueryText.ColWakuWidth2()
        lsCmd = lsCmd & Queries.SqlQueryText.ColWakuHeight1()
        lsCmd = lsCmd & Queries.SqlQueryText.ColWakuHeight2()
        lsCmd = lsCmd & Queries.SqlQueryText.ColWakuHeight3()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOnOff1()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOnOff2()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOnOff3()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOnOff4()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOnOff5()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOnOff6()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOnOff7()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOnOff8()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOnOff9()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOrder1()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOrder2()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOrder3()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOrder4()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOrder5()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOrder6()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOrder7()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOrder8()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeOrder9()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem1()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem2()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem3()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem4()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem5()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem6()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem7()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem8()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem9()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem10()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem11()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem12()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem13()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem14()
        lsCmd = lsCmd & Queries.SqlQueryText.ColDanMSize()
        ' ColAutoCalcSizeLast ends the column list here as well, so the tail of this overload
        ' matches the CJJ one.
        lsCmd = lsCmd & Queries.SqlQueryText.ColAutoCalcSizeLast()
        ' There are 42 placeholders, paired in order with the columns above.
        lsCmd = lsCmd & Queries.SqlQueryText.ValuesClause()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSeqNo()
        lsCmd = lsCmd & Queries.SqlQueryText.BindZumenName()
        lsCmd = lsCmd & Queries.SqlQueryText.BindScale()
        lsCmd = lsCmd & Queries.SqlQueryText.BindWakuWidth1()
        lsCmd = lsCmd & Queries.SqlQueryText.BindWakuWidth2()
        lsCmd = lsCmd & Queries.SqlQueryText.BindWakuHeight1()
        lsCmd = lsCmd & Queries.SqlQueryText.BindWakuHeight2()
        lsCmd = lsCmd & Queries.SqlQueryText.BindWakuHeight3()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOnOff1()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOnOff2()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOnOff3()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOnOff4()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOnOff5()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOnOff6()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOnOff7()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOnOff8()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOnOff9()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOrder1()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOrder2()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOrder3()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOrder4()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOrder5()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOrder6()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOrder7()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOrder8()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeOrder9()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem1()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem2()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem3()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem4()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem5()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem6()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem7()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem8()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem9()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem10()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem11()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem12()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem13()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem14()
        lsCmd = lsCmd & Queries.SqlQueryText.BindDanMSize()
        lsCmd = lsCmd & Queries.SqlQueryText.BindAutoCalcSizeLast()


        Try
            ' Clearing removes whatever parameters the previous overload call left on the shared
            ' command.
            _command.Parameters.Clear()

            ' The parameters follow the shortened column set, with the drawing name taken from
            ' Title.
            _command.Parameters.Add(Queries.SqlQueryText.ParamSeqNo(), System.Data.DbType.Int16).Value = i_Id
            _command.Parameters.Add(Queries.SqlQueryText.ParamZumenName(), System.Data.DbType.String).Value = i_Struct.Title
            _command.Parameters.Add(Queries.SqlQueryText.ParamScale(), System.Data.DbType.Double).Value = i_Struct.Scale
            _command.Parameters.Add(Queries.SqlQueryText.ParamWakuWidth1(), System.Data.DbType.Double).Value = i_Struct.WakuWidth1
            _command.Parameters.Add(Queries.SqlQueryText.ParamWakuWidth2(), System.Data.DbType.Double).Value = i_Struct.WakuWidth2
            _command.Parameters.Add(Queries.SqlQueryText.ParamWakuHeight1(), System.Data.DbType.Double).Value = i_Struct.WakuHeight1
            _command.Parameters.Add(Queries.SqlQueryText.ParamWakuHeight2(), System.Data.DbType.Double).Value = i_Struct.WakuHeight2
            _command.Parameters.Add(Queries.SqlQueryText.ParamWakuHeight3(), System.Data.DbType.Double).Value = i_Struct.WakuHeight3
            ' Flags and order values are bound as Int16 from Item1OnOff1 to 9 and Item1Order1 to
            ' 9.
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOnOff1(), System.Data.DbType.Int16).Value = i_Struct.Item1OnOff1
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOnOff2(), System.Data.DbType.Int16).Value = i_Struct.Item1OnOff2
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOnOff3(), System.Data.DbType.Int16).Value = i_Struct.Item1OnOff3
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOnOff4(), System.Data.DbType.Int16).Value = i_Struct.Item1OnOff4
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOnOff5(), System.Data.DbType.Int16).Value = i_Struct.Item1OnOff5
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOnOff6(), System.Data.DbType.Int16).Value = i_Struct.Item1OnOff6
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOnOff7(), System.Data.DbType.Int16).Value = i_Struct.Item1OnOff7
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOnOff8(), System.Data.DbType.Int16).Value = i_Struct.Item1OnOff8
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOnOff9(), System.Data.DbType.Int16).Value = i_Struct.Item1OnOff9
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOrder1(), System.Data.DbType.Int16).Value = i_Struct.Item1Order1
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOrder2(), System.Data.DbType.Int16).Value = i_Struct.Item1Order2
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOrder3(), System.Data.DbType.Int16).Value = i_Struct.Item1Order3
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOrder4(), System.Data.DbType.Int16).Value = i_Struct.Item1Order4
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOrder5(), System.Data.DbType.Int16).Value = i_Struct.Item1Order5
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOrder6(), System.Data.DbType.Int16).Value = i_Struct.Item1Order6
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOrder7(), System.Data.DbType.Int16).Value = i_Struct.Item1Order7
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOrder8(), System.Data.DbType.Int16).Value = i_Struct.Item1Order8
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeOrder9(), System.Data.DbType.Int16).Value = i_Struct.Item1Order9
            ' Item texts 1 to 14 are bound as strings.
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem1(), System.Data.DbType.String).Value = i_Struct.ItemText1
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem2(), System.Data.DbType.String).Value = i_Struct.ItemText2
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem3(), System.Data.DbType.String).Value = i_Struct.ItemText3
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem4(), System.Data.DbType.String).Value = i_Struct.ItemText4
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem5(), System.Data.DbType.String).Value = i_Struct.ItemText5
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem6(), System.Data.DbType.String).Value = i_Struct.ItemText6
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem7(), System.Data.DbType.String).Value = i_Struct.ItemText7
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem8(), System.Data.DbType.String).Value = i_Struct.ItemText8
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem9(), System.Data.DbType.String).Value = i_Struct.ItemText9
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem10(), System.Data.DbType.String).Value = i_Struct.ItemText10
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem11(), System.Data.DbType.String).Value = i_Struct.ItemText11
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem12(), System.Data.DbType.String).Value = i_Struct.ItemText12
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem13(), System.Data.DbType.String).Value = i_Struct.ItemText13
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem14(), System.Data.DbType.String).Value = i_Struct.ItemText14
            ' DanMsize is a Double and AutoCalcSize an Int16, the same as in the CJJ overload.
            _command.Parameters.Add(Queries.SqlQueryText.ParamDanMSize(), System.Data.DbType.Double).Value = i_Struct.DanMsize
            _command.Parameters.Add(Queries.SqlQueryText.ParamAutoCalcSize(), System.Data.DbType.Int16).Value = i_Struct.AutoCalcSize

            ' The text is assigned only after every parameter has been added.
            _command.CommandText = lsCmd

            iCnt = _command.ExecuteNonQuery

            ' A positive affected-row count becomes 0, so 0 signals success.
            If (iCnt > 0) Then
                iCnt = 0
            End If

        Catch SqlEx As System.Data.SQLite.SQLiteException
            ' The SQLite error code is passed back without updating _lastErrorMessage.
            iCnt = SqlEx.ErrorCode
        Catch ex As Exception
            ' Other failures record their message and return 10000.
            _lastErrorMessage = ex.Message
            iCnt = 10000
        End Try

        iRet = iCnt

        Return iRet

    End Function


    ''' <summary>
    ''' Inserts one row for an EstZumenListSSSxStructure. This is the smallest of the list tables,
    ''' with 19 columns: sequence number, drawing name, four frame widths, two frame heights and
    ''' eleven item texts. It has no scale, flags, order values, DanMSize or auto-calculation
    ''' column.
    ''' </summary>
    Private Function InsertRecord(ByVal i_Id As Integer, ByVal i_Struct As FileFormat.EstZumenListSSSxStructure, ByVal i_blnGaSave As Boolean) As Integer
        Dim iRet As Integer
        Dim iCnt As Integer
        Dim lsCmd As String
        Dim lsTableName As String


        ' Initialising to 0 gives the Nothing exit below the same result as a successful insert.
        iCnt = 0

        ' True selects TableEstZumenListSssx and False its Shozoku counterpart.
        If (i_blnGaSave = True) Then
            lsTableName = Queries.SqlQueryText.TableEstZumenListSssx()
        Else
            lsTableName = Queries.SqlQueryText.TableEstZumenListSssxShozoku()
        End If

        ' A Nothing structure returns 0 and nothing is written.
        If (i_Struct Is Nothing) Then
            iRet = iCnt
            Return iRet
        End If

        ' Unlike the other list overloads, there is no Scale column between the drawing name and
        ' the frame widths, and this is the only one with WakuWidth3 and WakuWidth4.
        lsCmd = Queries.SqlQueryText.InsertInto() & lsTableName & Queries.SqlQueryText.ColumnListOpen()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSeqNo()
        lsCmd = lsCmd & Queries.SqlQueryText.ColZumenName()
        lsCmd = lsCmd & Queries.SqlQueryText.ColWakuWidth1()
        lsCmd = lsCmd & Queries.SqlQueryText.ColWakuWidth2()
        lsCmd = lsCmd & Queries.SqlQueryText.ColWakuWidth3()
        lsCmd = lsCmd & Queries.SqlQueryText.ColWakuWidth4()
        lsCmd = lsCmd & Queries.SqlQueryText.ColWakuHeight1()
        lsCmd = lsCmd & Queries.SqlQueryText.ColWakuHeight2()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem1()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem2()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem3()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem4()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem5()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem6()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem7()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem8()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem9()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem10()
        ' ColSizeItem11Last closes the column list here in place of the AutoCalcSize fragment used
        ' by the other list overloads.
        lsCmd = lsCmd & Queries.SqlQueryText.ColSizeItem11Last()
        ' The 19 placeholders follow in the same order as the columns.
        lsCmd = lsCmd & Queries.SqlQueryText.ValuesClause()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSeqNo()
        lsCmd = lsCmd & Queries.SqlQueryText.BindZumenName()
        lsCmd = lsCmd & Queries.SqlQueryText.BindWakuWidth1()
        lsCmd = lsCmd & Queries.SqlQueryText.BindWakuWidth2()
        lsCmd = lsCmd & Queries.SqlQueryText.BindWakuWidth3()
        lsCmd = lsCmd & Queries.SqlQueryText.BindWakuWidth4()
        lsCmd = lsCmd & Queries.SqlQueryText.BindWakuHeight1()
        lsCmd = lsCmd & Queries.SqlQueryText.BindWakuHeight2()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem1()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem2()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem3()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem4()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem5()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem6()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem7()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem8()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem9()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem10()
        ' BindSizeItem11Last closes the placeholder list to match ColSizeItem11Last.
        lsCmd = lsCmd & Queries.SqlQueryText.BindSizeItem11Last()

        Try
            ' The previous call's parameters are cleared from the shared command.
            _command.Parameters.Clear()

            ' The sequence number is bound as Int16 and the drawing name comes from Title.
            _command.Parameters.Add(Queries.SqlQueryText.ParamSeqNo(), System.Data.DbType.Int16).Value = i_Id
            _command.Parameters.Add(Queries.SqlQueryText.ParamZumenName(), System.Data.DbType.String).Value = i_Struct.Title
            ' The four widths and two heights are bound as Double.
            _command.Parameters.Add(Queries.SqlQueryText.ParamWakuWidth1(), System.Data.DbType.Double).Value = i_Struct.WakuWidth1
            _command.Parameters.Add(Queries.SqlQueryText.ParamWakuWidth2(), System.Data.DbType.Double).Value = i_Struct.WakuWidth2
            _command.Parameters.Add(Queries.SqlQueryText.ParamWakuWidth3(), System.Data.DbType.Double).Value = i_Struct.WakuWidth3
            _command.Parameters.Add(Queries.SqlQueryText.ParamWakuWidth4(), System.Data.DbType.Double).Value = i_Struct.WakuWidth4
            _command.Parameters.Add(Queries.SqlQueryText.ParamWakuHeight1(), System.Data.DbType.Double).Value = i_Struct.WakuHeight1
            _command.Parameters.Add(Queries.SqlQueryText.ParamWakuHeight2(), System.Data.DbType.Double).Value = i_Struct.WakuHeight2
            ' Item texts 1 to 11 are bound as strings. The last one uses ParamSizeItem11, although
            ' its column and placeholder used the Last variants.
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem1(), System.Data.DbType.String).Value = i_Struct.ItemText1
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem2(), System.Data.DbType.String).Value = i_Struct.ItemText2
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem3(), System.Data.DbType.String).Value = i_Struct.ItemText3
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem4(), System.Data.DbType.String).Value = i_Struct.ItemText4
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem5(), System.Data.DbType.String).Value = i_Struct.ItemText5
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem6(), System.Data.DbType.String).Value = i_Struct.ItemText6
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem7(), System.Data.DbType.String).Value = i_Struct.ItemText7
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem8(), System.Data.DbType.String).Value = i_Struct.ItemText8
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem9(), System.Data.DbType.String).Value = i_Struct.ItemText9
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem10(), System.Data.DbType.String).Value = i_Struct.ItemText10
            _command.Parameters.Add(Queries.SqlQueryText.ParamSizeItem11(), System.Data.DbType.String).Value = i_Struct.ItemText11

            ' The command text is set only after all 19 parameters are in place.
            _command.CommandText = lsCmd

            iCnt = _command.ExecuteNonQuery

            ' A positive row count collapses to 0, the success code.
            If (iCnt > 0) Then
                iCnt = 0
            End If

        Catch SqlEx As System.Data.SQLite.SQLiteException
            ' A SQLite failure returns its ErrorCode and leaves _lastErrorMessage as it was.
            iCnt = SqlEx.ErrorCode
        Catch ex As Exception
            ' Any other exception stores its message and returns 10000.
            _lastErrorMessage = ex.Message
            iCnt = 10000
        End Try

        iRet = iCnt

        Return iRet

    End Function

    ''' <summary>
    ''' Inserts one row for an EstZumenTekkinNamexStructure: the sequence number plus twelve string
    ''' name columns, suffixed D10 through D51. That makes 13 parameters. The table choice, Nothing
    ''' handling and return codes match the other overloads.
    ''' </summary>
    Private Function InsertRecord(ByVal i_Id As Integer, ByVal i_Struct As FileFormat.EstZumenTekkinNamexStructure, ByVal i_blnGaSave As Boolean) As Integer
        Dim iRet As Integer
        Dim iCnt As Integer
        Dim lsCmd As String
        Dim lsTableName As String


        ' Initialising to 0 means a Nothing structure returns the success value.
        iCnt = 0

        ' True selects TableEstZumenTekkinNamex and False its Shozoku counterpart.
        If (i_blnGaSave = True) Then
            lsTableName = Queries.SqlQueryText.TableEstZumenTekkinNamex()
        Else
            lsTableName = Queries.SqlQueryText.TableEstZumenTekkinNamexShozoku()
        End If

        ' No row is written for a Nothing structure, and the result is 0.
        If (i_Struct Is Nothing) Then
            iRet = iCnt
            Return iRet
        End If

        lsCmd = Queries.SqlQueryText.InsertInto() & lsTableName & Queries.SqlQueryText.ColumnListOpen()
        lsCmd = lsCmd & Queries.SqlQueryText.ColSeqNo()

        ' The twelve name columns run in ascending suffix order, ending with ColTekkinNameD51Last.
        ' The bind list below must use the same order.
        lsCmd = lsCmd & Queries.SqlQueryText.ColTekkinNameD10()
        lsCmd = lsCmd & Queries.SqlQueryText.ColTekkinNameD13()
        lsCmd = lsCmd & Queries.SqlQueryText.ColTekkinNameD16()
        lsCmd = lsCmd & Queries.SqlQueryText.ColTekkinNameD19()
        lsCmd = lsCmd & Queries.SqlQueryText.ColTekkinNameD22()
        lsCmd = lsCmd & Queries.SqlQueryText.ColTekkinNameD25()
        lsCmd = lsCmd & Queries.SqlQueryText.ColTekkinNameD29()
        lsCmd = lsCmd & Queries.SqlQueryText.ColTekkinNameD32()
        lsCmd = lsCmd & Queries.SqlQueryText.ColTekkinNameD35()
        lsCmd = lsCmd & Queries.SqlQueryText.ColTekkinNameD38()
        lsCmd = lsCmd & Queries.SqlQueryText.ColTekkinNameD41()
        lsCmd = lsCmd & Queries.SqlQueryText.ColTekkinNameD51Last()

        ' The placeholders pair one for one with the columns: the sequence number first, then the
        ' twelve names.
        lsCmd = lsCmd & Queries.SqlQueryText.ValuesClause()
        lsCmd = lsCmd & Queries.SqlQueryText.BindSeqNo()
        lsCmd = lsCmd & Queries.SqlQueryText.BindTekkinNameD10()
        lsCmd = lsCmd & Queries.SqlQueryText.BindTekkinNameD13()
        lsCmd = lsCmd & Queries.SqlQueryText.BindTekkinNameD16()
        lsCmd = lsCmd & Queries.SqlQueryText.BindTekkinNameD19()
        lsCmd = lsCmd & Queries.SqlQueryText.BindTekkinNameD22()
        lsCmd = lsCmd & Queries.SqlQueryText.BindTekkinNameD25()
        lsCmd = lsCmd & Queries.SqlQueryText.BindTekkinNameD29()
        lsCmd = lsCmd & Queries.SqlQueryText.BindTekkinNameD32()
        lsCmd = lsCmd & Queries.SqlQueryText.BindTekkinNameD35()
        lsCmd = lsCmd & Queries.SqlQueryText.BindTekkinNameD38()
        lsCmd = lsCmd & Queries.SqlQueryText.BindTekkinNameD41()
        ' BindTekkinNameD51Last closes the value list, matching the final column.
        lsCmd = lsCmd & Queries.SqlQueryText.BindTekkinNameD51Last()

        Try
            ' The shared command's parameters from any previous insert are removed before binding.
            _command.Parameters.Clear()

            ' The sequence number is bound as Int16, and each name is bound as a string from the
            ' matching TekName field.
            _command.Parameters.Add(Queries.SqlQueryText.ParamSeqNo(), System.Data.DbType.Int16).Value = i_Id
            _command.Parameters.Add(Queries.SqlQueryText.ParamTekkinNameD10(), System.Data.DbType.String).Value = i_Struct.TekNameD10
            _command.Parameters.Add(Queries.SqlQueryText.ParamTekkinNameD13(), System.Data.DbType.String).Value = i_Struct.TekNameD13
            _command.Parameters.Add(Queries.SqlQueryText.ParamTekkinNameD16(), System.Data.DbType.String).Value = i_Struct.TekNameD16
            _command.Parameters.Add(Queries.SqlQueryText.ParamTekkinNameD19(), System.Data.DbType.String).Value = i_Struct.TekNameD19
            _command.Parameters.Add(Queries.SqlQueryText.ParamTekkinNameD22(), System.Data.DbType.String).Value = i_Struct.TekNameD22
            _command.Parameters.Add(Queries.SqlQueryText.ParamTekkinNameD25(), System.Data.DbType.String).Value = i_Struct.TekNameD25
            _command.Parameters.Add(Queries.SqlQueryText.ParamTekkinNameD29(), System.Data.DbType.String).Value = i_Struct.TekNameD29
            _command.Parameters.Add(Queries.SqlQueryText.ParamTekkinNameD32(), System.Data.DbType.String).Value = i_Struct.TekNameD32
            _command.Parameters.Add(Queries.SqlQueryText.ParamTekkinNameD35(), System.Data.DbType.String).Value = i_Struct.TekNameD35
            _command.Parameters.Add(Queries.SqlQueryText.ParamTekkinNameD38(), System.Data.DbType.String).Value = i_Struct.TekNameD38
            _command.Parameters.Add(Queries.SqlQueryText.ParamTekkinNameD41(), System.Data.DbType.String).Value = i_Struct.TekNameD41
            ' The last parameter uses ParamTekkinNameD51, even though its column and placeholder
            ' used the Last variants.
            _command.Parameters.Add(Queries.SqlQueryText.ParamTekkinNameD51(), System.Data.DbType.String).Value = i_Struct.TekNameD51

            ' The command text is assigned only once all parameters are added.
            _command.CommandText = lsCmd

            ' The affected-row count returned here is normally 1 for this single-row insert.
            iCnt = _command.ExecuteNonQuery

            ' Any positive count is mapped to 0 so that every overload reports success the same
            ' way.
            If (iCnt > 0) Then
                iCnt = 0
            End If

        Catch SqlEx As System.Data.SQLite.SQLiteException
            ' The SQLite error code is returned and _lastErrorMessage is not changed.
            iCnt = SqlEx.ErrorCode
        Catch ex As Exception
            ' Other exceptions store their message and return the fixed code 10000.
            _lastErrorMessage = ex.Message
            iCnt = 10000
        End Try

        iRet = iCnt

        Return iRet

    End Function


#End Region

End Class
