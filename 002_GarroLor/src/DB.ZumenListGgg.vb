' Reads one settings row, chosen by an integer id, from one of two SQLite tables into a new
' settings structure, using the read-only table or the editable one according to a flag. The query
' text is built from fragments supplied by Queries.ColumnNames and run on the class's shared
' _command. The first row's columns are walked by name, and each recognized non-null value is
' copied into the matching field with a string, double or integer conversion. The result is 0 on
' success, the SQLite error code on a database error, and 10000 when no row is found or any other
' exception occurs. A Finally block closes the reader if it is still open.
Imports System.Data.SQLite

Partial Public Class DB
    ''' <summary>
    ''' Fills DataList from the row whose id equals Index and returns a status code. DataList is
    ''' passed ByRef and is always replaced with a new instance, so the caller never gets its old
    ''' object back, even when the call fails. Fields whose column is missing, NULL or unrecognized
    ''' keep the defaults of that new instance. A conversion error partway through leaves the fields
    ''' before it filled and the rest at their defaults.
    ''' </summary>
    Private Function LoadZumenStructure(ByVal Index As Integer, ByRef DataList As FileFormat.EstZumenListGGGxStructure, ByVal ReadOnlyMode As Boolean) As Integer
        Dim iRet As Integer = 0
        Dim j As Integer
        Dim k As Integer
        Dim cmdText As String
        Dim strWhere As String
        Dim tblName As String
        Dim reader As SQLiteDataReader = Nothing
        ' Records whether a row was actually read. It stays False when the id matches nothing, and
        ' that case is then reported as 10000 rather than 0.
        Dim flag As Boolean = False
        Dim strFieldName As String
        ' This happens before the query runs, so an empty query result or an exception still hands
        ' the caller a fresh default structure.
        DataList = New FileFormat.EstZumenListGGGxStructure

        ' ReadOnlyMode only chooses the table name. The column handling below is the same for both
        ' tables, so both must use the column names that ColumnNames returns.
        If ReadOnlyMode = True Then
            tblName = Queries.ColumnNames.GggListReadOnlyTable()
        Else
            tblName = Queries.ColumnNames.GggListTable()
        End If
        ' Index is joined into the SQL as decimal text, so Index 7 adds "7" after the id condition
        ' fragment. No parameter is used, and nothing is inserted between the fragments.
        strWhere = Queries.ColumnNames.IdCondition() & Index
        ' The statement is plain concatenation of the select fragment, the table name and the
        ' where fragment. Each fragment must therefore carry its own spaces and keywords.
        cmdText = Queries.ColumnNames.SelectAllFrom() & tblName & strWhere
        Try
            ' This overwrites the CommandText of the command shared by the class. Code that reuses
            ' _command afterwards sees this SELECT, and _command must already be able to run
            ' ExecuteReader, because this method sets only the text.
            Me._command.CommandText = cmdText
            reader = Me._command.ExecuteReader()
            ' Read is called once, so only the first matching row is used. If several rows share
            ' the id, the rest are ignored. With no match, Read returns False and HasRows is
            ' False, so the block below is skipped.
            reader.Read()
            If reader.HasRows Then
                '読み込めた場合の処理
                k = reader.FieldCount - 1
                ' Visits every column by position from 0 to FieldCount - 1. For example, a row of
                ' 90 columns gives j = 0 to 89. The table's column order does not matter, because
                ' each column is matched by name.
                For j = 0 To k
                    ' NULL columns are skipped, so their fields keep the default value. Passing
                    ' DBNull to CStr, CDbl or CInt would raise an exception and end the load with
                    ' 10000.
                    If reader.IsDBNull(j) = False Then
                        strFieldName = reader.GetName(j)
                        ' Each column name is compared with the strings from ColumnNames. A column
                        ' is copied only when its name equals one of them exactly as returned.
                        Select Case strFieldName
                            Case Queries.ColumnNames.TitleFGG()
                                ' The value is read again through Item with the column name, not
                                ' through ordinal j. Both refer to the same column, because the
                                ' case just matched that name.
                                DataList.TitleFGG = CStr(reader.Item(Queries.ColumnNames.TitleFGG()))
                            Case Queries.ColumnNames.TitleCFG()
                                DataList.TitleCFG = CStr(reader.Item(Queries.ColumnNames.TitleCFG()))
                            Case Queries.ColumnNames.TitleGGG()
                                DataList.TitleGGG = CStr(reader.Item(Queries.ColumnNames.TitleGGG()))
                            Case Queries.ColumnNames.TitleCGG()
                                DataList.TitleCGG = CStr(reader.Item(Queries.ColumnNames.TitleCGG()))
                            Case Queries.ColumnNames.TitleFBB()
                                DataList.TitleFBB = CStr(reader.Item(Queries.ColumnNames.TitleFBB()))
                            Case Queries.ColumnNames.TitleCFB()
                                DataList.TitleCFB = CStr(reader.Item(Queries.ColumnNames.TitleCFB()))
                            Case Queries.ColumnNames.TitleBBB()
                                DataList.TitleBBB = CStr(reader.Item(Queries.ColumnNames.TitleBBB()))
                            Case Queries.ColumnNames.TitleCBB()
                                DataList.TitleCBB = CStr(reader.Item(Queries.ColumnNames.TitleCBB()))
                            Case Queries.ColumnNames.Scale()
                                ' CDbl needs a value convertible to Double. A non-numeric text
                                ' value raises InvalidCastException, which the general Catch turns
                                ' into 10000.
                                DataList.Scale = CDbl(reader.Item(Queries.ColumnNames.Scale()))
                            Case Queries.ColumnNames.SlabAtuGGG()
                                DataList.SlabAtuGGG = CDbl(reader.Item(Queries.ColumnNames.SlabAtuGGG()))
                            Case Queries.ColumnNames.SlabAtuFGU()
                                DataList.SlabAtuFGU = CDbl(reader.Item(Queries.ColumnNames.SlabAtuFGU()))
                            Case Queries.ColumnNames.SlabAtuFGD()
                                DataList.SlabAtuFGD = CDbl(reader.Item(Queries.ColumnNames.SlabAtuFGD()))
                            Case Queries.ColumnNames.SuteAtu()
                                DataList.SuteAtu = CDbl(reader.Item(Queries.ColumnNames.SuteAtu()))
                            Case Queries.ColumnNames.GuriAtu()
                                DataList.GuriAtu = CDbl(reader.Item(Queries.ColumnNames.GuriAtu()))
                            Case Queries.ColumnNames.SlabSuteGuriDeLength()
                                DataList.SlabSuteGuriDeLength = CDbl(reader.Item(Queries.ColumnNames.SlabSuteGuriDeLength()))
                            Case Queries.ColumnNames.WakuWidth1()
                                DataList.WakuWidth1 = CDbl(reader.Item(Queries.ColumnNames.WakuWidth1()))
                            Case Queries.ColumnNames.WakuWidth2()
                                DataList.WakuWidth2 = CDbl(reader.Item(Queries.ColumnNames.WakuWidth2()))
                            Case Queries.ColumnNames.WakuHeight1()
                                DataList.WakuHeight1 = CDbl(reader.Item(Queries.ColumnNames.WakuHeight1()))
                            Case Queries.ColumnNames.WakuHeight2()
                                DataList.WakuHeight2 = CDbl(reader.Item(Queries.ColumnNames.WakuHeight2()))
                            Case Queries.ColumnNames.WakuHeight3()
                                DataList.WakuHeight3 = CDbl(reader.Item(Queries.ColumnNames.WakuHeight3()))
                            Case Queries.ColumnNames.WakuHeight4()
                                DataList.WakuHeight4 = CDbl(reader.Item(Queries.ColumnNames.WakuHeight4()))
                            Case Queries.ColumnNames.NoDataDraw()
                                ' CInt rounds a fractional stored value to the nearest integer,
                                ' with halves going to the even neighbour. For example, 2.5
                                ' becomes 2 and 3.5 becomes 4.
                                DataList.NoDataDraw = CInt(reader.Item(Queries.ColumnNames.NoDataDraw()))
                            Case Queries.ColumnNames.ItemText1()
                                DataList.ItemText1 = CStr(reader.Item(Queries.ColumnNames.ItemText1()))
                            Case Queries.ColumnNames.ItemText2()
                                DataList.ItemText2 = CStr(reader.Item(Queries.ColumnNames.ItemText2()))
                            Case Queries.ColumnNames.ItemText3()
                                DataList.ItemText3 = CStr(reader.Item(Queries.ColumnNames.ItemText3()))
                            Case Queries.ColumnNames.ItemText4()
                                DataList.ItemText4 = CStr(reader.Item(Queries.ColumnNames.ItemText4()))
                            Case Queries.ColumnNames.ItemText5()
                                DataList.ItemText5 = CStr(reader.Item(Queries.ColumnNames.ItemText5()))
                            Case Queries.ColumnNames.ItemText6()
                                DataList.ItemText6 = CStr(reader.Item(Queries.ColumnNames.ItemText6()))
                            Case Queries.ColumnNames.ItemText7()
                                DataList.ItemText7 = CStr(reader.Item(Queries.ColumnNames.ItemText7()))
                            Case Queries.ColumnNames.ItemText8()
                                DataList.ItemText8 = CStr(reader.Item(Queries.ColumnNames.ItemText8()))
                            Case Queries.ColumnNames.ItemText9()
                                DataList.ItemText9 = CStr(reader.Item(Queries.ColumnNames.ItemText9()))
                            Case Queries.ColumnNames.ItemText10()
                                DataList.ItemText10 = CStr(reader.Item(Queries.ColumnNames.ItemText10()))
                            Case Queries.ColumnNames.Item1OnOff1()
                                ' The twelve Item1OnOff and twelve Item1Order columns are all read
                                ' as integers with CInt. A fractional stored value is rounded as
                                ' described above.
                                DataList.Item1OnOff1 = CInt(reader.Item(Queries.ColumnNames.Item1OnOff1()))
                            Case Queries.ColumnNames.Item1OnOff2()
                                DataList.Item1OnOff2 = CInt(reader.Item(Queries.ColumnNames.Item1OnOff2()))
                            Case Queries.ColumnNames.Item1OnOff3()
                                DataList.Item1OnOff3 = CInt(reader.Item(Queries.ColumnNames.Item1OnOff3()))
                            Case Queries.ColumnNames.Item1OnOff4()
                                DataList.Item1OnOff4 = CInt(reader.Item(Queries.ColumnNames.Item1OnOff4()))
                            Case Queries.ColumnNames.Item1OnOff5()
                                DataList.Item1OnOff5 = CInt(reader.Item(Queries.ColumnNames.Item1OnOff5()))
                            Case Queries.ColumnNames.Item1OnOff6()
                                DataList.Item1OnOff6 = CInt(reader.Item(Queries.ColumnNames.Item1OnOff6()))
                            Case Queries.ColumnNames.Item1OnOff7()
                                DataList.Item1OnOff7 = CInt(reader.Item(Queries.ColumnNames.Item1OnOff7()))
                            Case Queries.ColumnNames.Item1OnOff8()
                                DataList.Item1OnOff8 = CInt(reader.Item(Queries.ColumnNames.Item1OnOff8()))
                            Case Queries.ColumnNames.Item1OnOff9()
                                DataList.Item1OnOff9 = CInt(reader.Item(Queries.ColumnNames.Item1OnOff9()))
                            Case Queries.ColumnNames.Item1OnOff10()
                                DataList.Item1OnOff10 = CInt(reader.Item(Queries.ColumnNames.Item1OnOff10()))
                            Case Queries.ColumnNames.Item1OnOff11()
                                DataList.Item1OnOff11 = CInt(reader.Item(Queries.ColumnNames.Item1OnOff11()))
                            Case Queries.ColumnNames.Item1OnOff12()
                                DataList.Item1OnOff12 = CInt(reader.Item(Queries.ColumnNames.Item1OnOff12()))
                            Case Queries.ColumnNames.Item1Order1()
                                DataList.Item1Order1 = CInt(reader.Item(Queries.ColumnNames.Item1Order1()))
                            Case Queries.ColumnNames.Item1Order2()
                                DataList.Item1Order2 = CInt(reader.Item(Queries.ColumnNames.Item1Order2()))
                            Case Queries.ColumnNames.Item1Order3()
                                DataList.Item1Order3 = CInt(reader.Item(Queries.ColumnNames.Item1Order3()))
                            Case Queries.ColumnNames.Item1Order4()
                                DataList.Item1Order4 = CInt(reader.Item(Queries.ColumnNames.Item1Order4()))
                            Case Queries.ColumnNames.Item1Order5()
                                DataList.Item1Order5 = CInt(reader.Item(Queries.ColumnNames.Item1Order5()))
                            Case Queries.ColumnNames.Item1Order6()
                                DataList.Item1Order6 = CInt(reader.Item(Queries.ColumnNames.Item1Order6()))
                            Case Queries.ColumnNames.Item1Order7()
                                DataList.Item1Order7 = CInt(reader.Item(Queries.ColumnNames.Item1Order7()))
                            Case Queries.ColumnNames.Item1Order8()
                                DataList.Item1Order8 = CInt(reader.Item(Queries.ColumnNames.Item1Order8()))
                            Case Queries.ColumnNames.Item1Order9()
                                DataList.Item1Order9 = CInt(reader.Item(Queries.ColumnNames.Item1Order9()))
                            Case Queries.ColumnNames.Item1Order10()
                                DataList.Item1Order10 = CInt(reader.Item(Queries.ColumnNames.Item1Order10()))
                            Case Queries.ColumnNames.Item1Order11()
                                DataList.Item1Order11 = CInt(reader.Item(Queries.ColumnNames.Item1Order11()))
                            Case Queries.ColumnNames.Item1Order12()
                                DataList.Item1Order12 = CInt(reader.Item(Queries.ColumnNames.Item1Order12()))
                            ' ItemText11 to ItemText15 are handled here, separately from ItemText1
                            ' to ItemText10. This makes no difference to the result, because
                            ' matching is by name and not by position.
                            Case Queries.ColumnNames.ItemText11()
                                DataList.ItemText11 = CStr(reader.Item(Queries.ColumnNames.ItemText11()))
                            Case Queries.ColumnNames.ItemText12()
                                DataList.ItemText12 = CStr(reader.Item(Queries.ColumnNames.ItemText12()))
                            Case Queries.ColumnNames.ItemText13()
                                DataList.ItemText13 = CStr(reader.Item(Queries.ColumnNames.ItemText13()))
                            Case Queries.ColumnNames.ItemText14()
                                DataList.ItemText14 = CStr(reader.Item(Queries.ColumnNames.ItemText14()))
                            Case Queries.ColumnNames.ItemText15()
                                DataList.ItemText15 = CStr(reader.Item(Queries.ColumnNames.ItemText15()))
                            Case Queries.ColumnNames.DanOnOff5()
                                DataList.DanOnOff5 = CInt(reader.Item(Queries.ColumnNames.DanOnOff5()))
                            Case Queries.ColumnNames.DanOnOff6()
                                DataList.DanOnOff6 = CInt(reader.Item(Queries.ColumnNames.DanOnOff6()))
                            Case Queries.ColumnNames.DanOnOff8()
                                DataList.DanOnOff8 = CInt(reader.Item(Queries.ColumnNames.DanOnOff8()))
                            Case Queries.ColumnNames.DanOnOff20()
                                DataList.DanOnOff20 = CInt(reader.Item(Queries.ColumnNames.DanOnOff20()))
                            ' The FGZprm group mixes types: prm11 and prm15 are converted with
                            ' CInt, while prm12 to prm14 and prm16 to prm18 use CDbl. Changing a
                            ' column's stored type must keep these conversions valid.
                            Case Queries.ColumnNames.FGZprm11()
                                DataList.FGZprm11 = CInt(reader.Item(Queries.ColumnNames.FGZprm11()))
                            Case Queries.ColumnNames.FGZprm12()
                                DataList.FGZprm12 = CDbl(reader.Item(Queries.ColumnNames.FGZprm12()))
                            Case Queries.ColumnNames.FGZprm13()
                                DataList.FGZprm13 = CDbl(reader.Item(Queries.ColumnNames.FGZprm13()))
                            Case Queries.ColumnNames.FGZprm14()
                                DataList.FGZprm14 = CDbl(reader.Item(Queries.ColumnNames.FGZprm14()))
                            Case Queries.ColumnNames.FGZprm15()
                                DataList.FGZprm15 = CInt(reader.Item(Queries.ColumnNames.FGZprm15()))
                            Case Queries.ColumnNames.FGZprm16()
                                DataList.FGZprm16 = CDbl(reader.Item(Queries.ColumnNames.FGZprm16()))
                            Case Queries.ColumnNames.FGZprm17()
                                DataList.FGZprm17 = CDbl(reader.Item(Queries.ColumnNames.FGZprm17()))
                            Case Queries.ColumnNames.FGZprm18()
                                DataList.FGZprm18 = CDbl(reader.Item(Queries.ColumnNames.FGZprm18()))
                            ' The GZprm group follows the same pattern as FGZprm: prm11 and prm15
                            ' are integers, and the others are doubles.
                            Case Queries.ColumnNames.GZprm11()
                                DataList.GZprm11 = CInt(reader.Item(Queries.ColumnNames.GZprm11()))
                            Case Queries.ColumnNames.GZprm12()
                                DataList.GZprm12 = CDbl(reader.Item(Queries.ColumnNames.GZprm12()))
                            Case Queries.ColumnNames.GZprm13()
                                DataList.GZprm13 = CDbl(reader.Item(Queries.ColumnNames.GZprm13()))
                            Case Queries.ColumnNames.GZprm14()
                                DataList.GZprm14 = CDbl(reader.Item(Queries.ColumnNames.GZprm14()))
                            Case Queries.ColumnNames.GZprm15()
                                DataList.GZprm15 = CInt(reader.Item(Queries.ColumnNames.GZprm15()))
                            Case Queries.ColumnNames.GZprm16()
                                DataList.GZprm16 = CDbl(reader.Item(Queries.ColumnNames.GZprm16()))
                            Case Queries.ColumnNames.GZprm17()
                                DataList.GZprm17 = CDbl(reader.Item(Queries.ColumnNames.GZprm17()))
                            Case Queries.ColumnNames.GZprm18()
                                DataList.GZprm18 = CDbl(reader.Item(Queries.ColumnNames.GZprm18()))
                            ' AutoCalcSize and the WakuWidth2A/2B and WakuHeight3A/3B values are
                            ' read like the other fields. Any relation between them is handled
                            ' outside this method.
                            Case Queries.ColumnNames.AutoCalcSize()
                                DataList.AutoCalcSize = CInt(reader.Item(Queries.ColumnNames.AutoCalcSize()))
                            Case Queries.ColumnNames.WakuWidth2A()
                                DataList.WakuWidth2A = CDbl(reader.Item(Queries.ColumnNames.WakuWidth2A()))
                            Case Queries.ColumnNames.WakuWidth2B()
                                DataList.WakuWidth2B = CDbl(reader.Item(Queries.ColumnNames.WakuWidth2B()))
                            Case Queries.ColumnNames.WakuHeight3A()
                                DataList.WakuHeight3A = CDbl(reader.Item(Queries.ColumnNames.WakuHeight3A()))
                            Case Queries.ColumnNames.WakuHeight3B()
                                DataList.WakuHeight3B = CDbl(reader.Item(Queries.ColumnNames.WakuHeight3B()))
                            Case Queries.ColumnNames.MainRebarListType()
                                DataList.MainRebarListType = CInt(reader.Item(Queries.ColumnNames.MainRebarListType()))
                            Case Queries.ColumnNames.SuteGuriSunpo()
                                DataList.SuteGuriSunpo = CInt(reader.Item(Queries.ColumnNames.SuteGuriSunpo()))
                            Case Queries.ColumnNames.RebarNumberOnOff()
                                DataList.RebarNumberOnOff = CInt(reader.Item(Queries.ColumnNames.RebarNumberOnOff()))
                            Case Queries.ColumnNames.ItiRanAllFloor()
                                DataList.ItiRanAllFloor = CInt(reader.Item(Queries.ColumnNames.ItiRanAllFloor()))
                            ' The two ListStirrupKaubri values and ListRebarInterval are read as
                            ' doubles.
                            Case Queries.ColumnNames.ListStirrupKaubriUD()
                                DataList.ListStirrupKaubriUD = CDbl(reader.Item(Queries.ColumnNames.ListStirrupKaubriUD()))
                            Case Queries.ColumnNames.ListStirrupKaubriLR()
                                DataList.ListStirrupKaubriLR = CDbl(reader.Item(Queries.ColumnNames.ListStirrupKaubriLR()))
                            Case Queries.ColumnNames.ListRebarInterval()
                                DataList.ListRebarInterval = CDbl(reader.Item(Queries.ColumnNames.ListRebarInterval()))
                            Case Queries.ColumnNames.MojiOnOff2()
                                DataList.MojiOnOff2 = CInt(reader.Item(Queries.ColumnNames.MojiOnOff2()))
                            Case Queries.ColumnNames.WakuWidth4()
                                DataList.WakuWidth4 = CDbl(reader.Item(Queries.ColumnNames.WakuWidth4()))
                            Case Queries.ColumnNames.MojiOnOff18()
                                DataList.MojiOnOff18 = CInt(reader.Item(Queries.ColumnNames.MojiOnOff18()))
                            ' Columns with no matching case are ignored without error. Adding a
                            ' column to the table therefore has no effect here until a case and a
                            ' field are added for it.
                            Case Else
                        End Select
                    End If
                Next
                ' Set only after the whole column loop finishes. A conversion exception inside the
                ' loop jumps to a Catch before reaching this line.
                flag = True

            End If
            ' The reader is closed in the normal path before the result is decided, so the Finally
            ' check finds it already closed.
            reader.Close()
            If flag = False Then
                ' 10000 here means the query succeeded but returned no row for this id. It is the
                ' same code the general Catch uses for other failures.
                iRet = 10000
            End If
        Catch ex As SQLiteException
            ' Database errors return the SQLite error code instead of 10000. _lastErrorMessage is
            ' not updated on this path, so it still holds any earlier message.
            iRet = ex.ErrorCode
        Catch ex As Exception
            ' For any other exception, such as a failed CStr, CDbl or CInt conversion, the message
            ' is kept for the caller and 10000 is returned.
            _lastErrorMessage = ex.Message
            iRet = 10000
        Finally
            ' Closes a reader left open when an exception happened after ExecuteReader succeeded.
            ' Leaving it open could block later use of the shared command and connection.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        ' 0 means the row was found and every non-null recognized column was converted. Callers
        ' must check this value, because DataList is a valid object even on failure.
        Return iRet
    End Function

End Class
