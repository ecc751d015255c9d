Option Explicit On
Imports System.Data
Imports System.Data.SQLite

Partial Public Class DB

#Region "table defkey"

    ' table defkey の追加
    Function WriteTblDefKey(ByVal wdata As FileFormat.DEFKEYxStructure) As Integer
        ' Writes every element key from wdata as one row each. Returns 0 on success, 10000 when
        ' a statement reports no row changed or a non-SQLite exception occurs, and the
        ' SQLite error code on a database error.
        Dim ret As Integer = 0
        Dim sqlstr As String
        If DBname = "" Or DBname.Contains(RDB.DBnameMap) = False Then DBname = BasicTool.TableFile
        ' Without AutoAccess the caller owns the connection, so _command must already be usable,
        ' and this method neither opens nor closes it on any path.
        If AutoAccess Then Open()
        ' This is called before the Nothing check, so it runs even when there is nothing to write.
        CreateTblRolHCtrlTable()
        ' Nothing is not an error: the connection is closed and 0 is returned without calling
        ' UpdateJobInfo.
        If wdata Is Nothing Then
            ' This Close matches the Open above only when AutoAccess is set, so a connection the
            ' caller owns stays open.
            If AutoAccess Then Close()
            Return ret
        End If
        'データ追加
        sqlstr = RDB.SQLtblDefKeyIns1
        ' One statement text serves every row; only the three parameter values change between
        ' executions.
        sqlstr += RDB.SQLtblDefKeyIns2
        ' The fragments are joined in order into one statement. Its placeholders are bound through
        ' the names RDB.SQLtblDefKeyItem, RDB.SQLParam1 and RDB.SQLParam2, which each insert below
        ' adds.
        sqlstr += RDB.SQLtblDefKeyIns3
        sqlstr += RDB.SQLtblDefKeyIns4
        sqlstr += RDB.SQLtblDefKeyIns5
        sqlstr += RDB.SQLtblDefKeyIns6
        sqlstr += RDB.SQLtblDefKeyIns7
        sqlstr += RDB.SQLtblDefKeyIns8
        ' A single Try covers every insert. Exit Try jumps past End Try, so after the first
        ' failure the remaining inserts are skipped and control goes straight to the _succeeded
        ' and Close steps.
        Try
            ' _command is a class member reused by every insert, so its parameter list is cleared
            ' before each row. Without this the list would grow by three entries per row.
            _command.Parameters.Clear()
            ' The item name tells ReadTblDefKey which field of the record the row belongs to, so
            ' it must match a Case there or the row is never read back.
            _command.Parameters.Add(RDB.SQLtblDefKeyItem, DbType.String).Value = RDB.DefKeyFFF
            ' BuzaiKey and Comment are bound as DbType.String values and stored as given, with no
            ' trimming or checks in this method.
            _command.Parameters.Add(RDB.SQLParam1, DbType.String).Value = wdata.FFF.BuzaiKey
            _command.Parameters.Add(RDB.SQLParam2, DbType.String).Value = wdata.FFF.Comment
            _command.CommandText = sqlstr
            ' ExecuteNonQuery returns the number of rows the statement changed, so a one-row
            ' insert normally gives 1, which becomes 0 below.
            ret = _command.ExecuteNonQuery()
            ' A positive count becomes 0 and zero becomes 10000. A negative count is kept and
            ' still counts as a failure at the end. Each following insert runs only while ret is
            ' 0, so the value returned comes from the first statement that failed.
            If ret > 0 Then
                ret = 0
            ElseIf ret = 0 Then
                ret = 10000
            End If
            ' If this first insert changes no row, ret is 10000 here and Exit Try skips every
            ' other item, so the method returns 10000 with nothing written.
            If ret <> 0 Then Exit Try
            ' Each following block repeats the same steps for one item, with only the RDB.DefKey
            ' name and the wdata member changing. The order of the blocks is the order in which
            ' the rows are inserted.
            _command.Parameters.Clear()
            _command.Parameters.Add(RDB.SQLtblDefKeyItem, DbType.String).Value = RDB.DefKeyFCC
            _command.Parameters.Add(RDB.SQLParam1, DbType.String).Value = wdata.FCC.BuzaiKey
            _command.Parameters.Add(RDB.SQLParam2, DbType.String).Value = wdata.FCC.Comment
            _command.CommandText = sqlstr
            ret = _command.ExecuteNonQuery()
            If ret > 0 Then
                ret = 0
            ElseIf ret = 0 Then
                ret = 10000
            End If
            If ret <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(RDB.SQLtblDefKeyItem, DbType.String).Value = RDB.DefKeyNNN
            _command.Parameters.Add(RDB.SQLParam1, DbType.String).Value = wdata.NNN.BuzaiKey
            _command.Parameters.Add(RDB.SQLParam2, DbType.String).Value = wdata.NNN.Comment
            _command.CommandText = sqlstr
            ret = _command.ExecuteNonQuery()
            If ret > 0 Then
                ret = 0
            ElseIf ret = 0 Then
                ret = 10000
            End If
            If ret <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(RDB.SQLtblDefKeyItem, DbType.String).Value = RDB.DefKeyCCC
            _command.Parameters.Add(RDB.SQLParam1, DbType.String).Value = wdata.CCC.BuzaiKey
            _command.Parameters.Add(RDB.SQLParam2, DbType.String).Value = wdata.CCC.Comment
            _command.CommandText = sqlstr
            ret = _command.ExecuteNonQuery()
            If ret > 0 Then
                ret = 0
            ElseIf ret = 0 Then
                ret = 10000
            End If
            ' For example, if the CCC insert above reported 0 rows, ret became 10000 and this Exit
            ' Try skips PPP and every later item. The FFF, FCC and NNN rows already inserted stay
            ' in the table.
            If ret <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(RDB.SQLtblDefKeyItem, DbType.String).Value = RDB.DefKeyPPP
            _command.Parameters.Add(RDB.SQLParam1, DbType.String).Value = wdata.PPP.BuzaiKey
            _command.Parameters.Add(RDB.SQLParam2, DbType.String).Value = wdata.PPP.Comment
            _command.CommandText = sqlstr
            ret = _command.ExecuteNonQuery()
            If ret > 0 Then
                ret = 0
            ElseIf ret = 0 Then
                ret = 10000
            End If
            If ret <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(RDB.SQLtblDefKeyItem, DbType.String).Value = RDB.DefKeyFGG
            _command.Parameters.Add(RDB.SQLParam1, DbType.String).Value = wdata.FGG.BuzaiKey
            _command.Parameters.Add(RDB.SQLParam2, DbType.String).Value = wdata.FGG.Comment
            _command.CommandText = sqlstr
            ret = _command.ExecuteNonQuery()
            If ret > 0 Then
                ret = 0
            ElseIf ret = 0 Then
                ret = 10000
            End If
            If ret <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(RDB.SQLtblDefKeyItem, DbType.String).Value = RDB.DefKeyCFG
            _command.Parameters.Add(RDB.SQLParam1, DbType.String).Value = wdata.CFG.BuzaiKey
            _command.Parameters.Add(RDB.SQLParam2, DbType.String).Value = wdata.CFG.Comment
            _command.CommandText = sqlstr
            ret = _command.ExecuteNonQuery()
            If ret > 0 Then
                ret = 0
            ElseIf ret = 0 Then
                ret = 10000
            End If
            If ret <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(RDB.SQLtblDefKeyItem, DbType.String).Value = RDB.DefKeyGGG
            _command.Parameters.Add(RDB.SQLParam1, DbType.String).Value = wdata.GGG.BuzaiKey
            _command.Parameters.Add(RDB.SQLParam2, DbType.String).Value = wdata.GGG.Comment
            _command.CommandText = sqlstr
            ret = _command.ExecuteNonQuery()
            If ret > 0 Then
                ret = 0
            ElseIf ret = 0 Then
                ret = 10000
            End If
            If ret <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(RDB.SQLtblDefKeyItem, DbType.String).Value = RDB.DefKeyCGG
            _command.Parameters.Add(RDB.SQLParam1, DbType.String).Value = wdata.CGG.BuzaiKey
            _command.Parameters.Add(RDB.SQLParam2, DbType.String).Value = wdata.CGG.Comment
            _command.CommandText = sqlstr
            ret = _command.ExecuteNonQuery()
            If ret > 0 Then
                ret = 0
            ElseIf ret = 0 Then
                ret = 10000
            End If
            If ret <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(RDB.SQLtblDefKeyItem, DbType.String).Value = RDB.DefKeyFBB
            _command.Parameters.Add(RDB.SQLParam1, DbType.String).Value = wdata.FBB.BuzaiKey
            _command.Parameters.Add(RDB.SQLParam2, DbType.String).Value = wdata.FBB.Comment
            _command.CommandText = sqlstr
            ret = _command.ExecuteNonQuery()
            If ret > 0 Then
                ret = 0
            ElseIf ret = 0 Then
                ret = 10000
            End If
            If ret <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(RDB.SQLtblDefKeyItem, DbType.String).Value = RDB.DefKeyCFB
            _command.Parameters.Add(RDB.SQLParam1, DbType.String).Value = wdata.CFB.BuzaiKey
            _command.Parameters.Add(RDB.SQLParam2, DbType.String).Value = wdata.CFB.Comment
            _command.CommandText = sqlstr
            ret = _command.ExecuteNonQuery()
            If ret > 0 Then
                ret = 0
            ElseIf ret = 0 Then
                ret = 10000
            End If
            If ret <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(RDB.SQLtblDefKeyItem, DbType.String).Value = RDB.DefKeyBBB
            _command.Parameters.Add(RDB.SQLParam1, DbType.String).Value = wdata.BBB.BuzaiKey
            _command.Parameters.Add(RDB.SQLParam2, DbType.String).Value = wdata.BBB.Comment
            _command.CommandText = sqlstr
            ret = _command.ExecuteNonQuery()
            If ret > 0 Then
                ret = 0
            ElseIf ret = 0 Then
                ret = 10000
            End If
            If ret <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(RDB.SQLtblDefKeyItem, DbType.String).Value = RDB.DefKeyCBB
            _command.Parameters.Add(RDB.SQLParam1, DbType.String).Value = wdata.CBB.BuzaiKey
            _command.Parameters.Add(RDB.SQLParam2, DbType.String).Value = wdata.CBB.Comment
            _command.CommandText = sqlstr
            ret = _command.ExecuteNonQuery()
            If ret > 0 Then
                ret = 0
            ElseIf ret = 0 Then
                ret = 10000
            End If
            If ret <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(RDB.SQLtblDefKeyItem, DbType.String).Value = RDB.DefKeyWWW
            _command.Parameters.Add(RDB.SQLParam1, DbType.String).Value = wdata.WWW.BuzaiKey
            _command.Parameters.Add(RDB.SQLParam2, DbType.String).Value = wdata.WWW.Comment
            _command.CommandText = sqlstr
            ret = _command.ExecuteNonQuery()
            If ret > 0 Then
                ret = 0
            ElseIf ret = 0 Then
                ret = 10000
            End If
            If ret <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(RDB.SQLtblDefKeyItem, DbType.String).Value = RDB.DefKeyBWW
            _command.Parameters.Add(RDB.SQLParam1, DbType.String).Value = wdata.BWW.BuzaiKey
            _command.Parameters.Add(RDB.SQLParam2, DbType.String).Value = wdata.BWW.Comment
            _command.CommandText = sqlstr
            ret = _command.ExecuteNonQuery()
            If ret > 0 Then
                ret = 0
            ElseIf ret = 0 Then
                ret = 10000
            End If
            If ret <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(RDB.SQLtblDefKeyItem, DbType.String).Value = RDB.DefKeyKKK
            _command.Parameters.Add(RDB.SQLParam1, DbType.String).Value = wdata.KKK.BuzaiKey
            _command.Parameters.Add(RDB.SQLParam2, DbType.String).Value = wdata.KKK.Comment
            _command.CommandText = sqlstr
            ret = _command.ExecuteNonQuery()
            If ret > 0 Then
                ret = 0
            ElseIf ret = 0 Then
                ret = 10000
            End If
            If ret <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(RDB.SQLtblDefKeyItem, DbType.String).Value = RDB.DefKeyBRAC
            _command.Parameters.Add(RDB.SQLParam1, DbType.String).Value = wdata.BRAC.BuzaiKey
            _command.Parameters.Add(RDB.SQLParam2, DbType.String).Value = wdata.BRAC.Comment
            _command.CommandText = sqlstr
            ret = _command.ExecuteNonQuery()
            If ret > 0 Then
                ret = 0
            ElseIf ret = 0 Then
                ret = 10000
            End If
            If ret <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(RDB.SQLtblDefKeyItem, DbType.String).Value = RDB.DefKeySSS
            _command.Parameters.Add(RDB.SQLParam1, DbType.String).Value = wdata.SSS.BuzaiKey
            _command.Parameters.Add(RDB.SQLParam2, DbType.String).Value = wdata.SSS.Comment
            _command.CommandText = sqlstr
            ret = _command.ExecuteNonQuery()
            If ret > 0 Then
                ret = 0
            ElseIf ret = 0 Then
                ret = 10000
            End If
            If ret <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(RDB.SQLtblDefKeyItem, DbType.String).Value = RDB.DefKeyVOID
            _command.Parameters.Add(RDB.SQLParam1, DbType.String).Value = wdata.VOID.BuzaiKey
            _command.Parameters.Add(RDB.SQLParam2, DbType.String).Value = wdata.VOID.Comment
            _command.CommandText = sqlstr
            ret = _command.ExecuteNonQuery()
            If ret > 0 Then
                ret = 0
            ElseIf ret = 0 Then
                ret = 10000
            End If
            If ret <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(RDB.SQLtblDefKeyItem, DbType.String).Value = RDB.DefKeyYUKAG
            _command.Parameters.Add(RDB.SQLParam1, DbType.String).Value = wdata.YUKAG.BuzaiKey
            _command.Parameters.Add(RDB.SQLParam2, DbType.String).Value = wdata.YUKAG.Comment
            _command.CommandText = sqlstr
            ret = _command.ExecuteNonQuery()
            If ret > 0 Then
                ret = 0
            ElseIf ret = 0 Then
                ret = 10000
            End If
            If ret <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(RDB.SQLtblDefKeyItem, DbType.String).Value = RDB.DefKeyKABEG
            _command.Parameters.Add(RDB.SQLParam1, DbType.String).Value = wdata.KABEG.BuzaiKey
            _command.Parameters.Add(RDB.SQLParam2, DbType.String).Value = wdata.KABEG.Comment
            _command.CommandText = sqlstr
            ret = _command.ExecuteNonQuery()
            If ret > 0 Then
                ret = 0
            ElseIf ret = 0 Then
                ret = 10000
            End If
            If ret <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(RDB.SQLtblDefKeyItem, DbType.String).Value = RDB.DefKeyVBRA
            _command.Parameters.Add(RDB.SQLParam1, DbType.String).Value = wdata.VBRA.BuzaiKey
            _command.Parameters.Add(RDB.SQLParam2, DbType.String).Value = wdata.VBRA.Comment
            _command.CommandText = sqlstr
            ret = _command.ExecuteNonQuery()
            If ret > 0 Then
                ret = 0
            ElseIf ret = 0 Then
                ret = 10000
            End If
            ' The column and girder joint rows are written only while this flag is set, but the
            ' beam joint row below is always written. ReadTblDefKey accepts all three rows
            ' regardless of the flag.
            If BasicTool.DevelopmentFlag.ColGirJointSTA Then
                ' When the flag is set, this Exit Try checks the VBRA result. When it is not set,
                ' the check after End If does the same job, so a failed VBRA insert stops the JBB
                ' insert either way.
                If ret <> 0 Then Exit Try
                _command.Parameters.Clear()
                _command.Parameters.Add(RDB.SQLtblDefKeyItem, DbType.String).Value = RDB.DefKeyJCC
                _command.Parameters.Add(RDB.SQLParam1, DbType.String).Value = wdata.JCC.BuzaiKey
                _command.Parameters.Add(RDB.SQLParam2, DbType.String).Value = wdata.JCC.Comment
                _command.CommandText = sqlstr
                ret = _command.ExecuteNonQuery()
                If ret > 0 Then
                    ret = 0
                ElseIf ret = 0 Then
                    ret = 10000
                End If
                ' A JCC failure stops JGG here and stops JBB at the check after End If.
                If ret <> 0 Then Exit Try
                _command.Parameters.Clear()
                _command.Parameters.Add(RDB.SQLtblDefKeyItem, DbType.String).Value = RDB.DefKeyJGG
                _command.Parameters.Add(RDB.SQLParam1, DbType.String).Value = wdata.JGG.BuzaiKey
                _command.Parameters.Add(RDB.SQLParam2, DbType.String).Value = wdata.JGG.Comment
                _command.CommandText = sqlstr
                ret = _command.ExecuteNonQuery()
                If ret > 0 Then
                    ret = 0
                ElseIf ret = 0 Then
                    ret = 10000
                End If
            End If
            ' This check sees the VBRA result when the flag is off and the JGG result when it is
            ' on.
            If ret <> 0 Then Exit Try
            _command.Parameters.Clear()
            _command.Parameters.Add(RDB.SQLtblDefKeyItem, DbType.String).Value = RDB.DefKeyJBB
            _command.Parameters.Add(RDB.SQLParam1, DbType.String).Value = wdata.JBB.BuzaiKey
            _command.Parameters.Add(RDB.SQLParam2, DbType.String).Value = wdata.JBB.Comment
            _command.CommandText = sqlstr
            ' JBB is the last insert, so it needs no Exit Try, and its converted result is the
            ' method's result.
            ret = _command.ExecuteNonQuery()
            If ret > 0 Then
                ret = 0
            ElseIf ret = 0 Then
                ret = 10000
            End If
        Catch ex As SQLiteException
            ' An exception stops the remaining inserts, and rows inserted before it are not
            ' removed here. A SQLite error leaves _lastErrorMessage unchanged.
            ret = ex.ErrorCode
        Catch ex As Exception
            ' Any other exception is stored as text and reported as 10000, the same code as a
            ' zero-row insert. _lastErrorMessage is the only way a caller can tell the two apart.
            _lastErrorMessage = ex.Message
            ret = 10000
        End Try
        ' _succeeded is only cleared here and never set to True, so after any failed call it stays
        ' False until other code resets it.
        If ret <> 0 Then _succeeded = False
        ' Both Catch blocks swallow their exception, so this Close runs on every path after the
        ' Nothing check, whether the inserts succeeded or failed.
        If AutoAccess Then Close()
        ' UpdateJobInfo runs only when the final result is 0, and only after the connection has
        ' been closed when AutoAccess is set.
        If ret = 0 Then UpdateJobInfo()
        ' Besides 0 and 10000, the caller can get a SQLite error code or a negative row count
        ' passed through unchanged.
        Return ret
    End Function

    ' table Defkey の読み込み
    Function ReadTblDefKey(ByRef rdata As FileFormat.DEFKEYxStructure) As Integer
        ' Fills rdata from the defkey rows. rdata is always replaced with a new record first, so
        ' fields with no matching row keep their default values. Returns 0 also when the table has
        ' no records, 10000 when records were counted but none were read, and the SQLite error
        ' code on a database error.
        Dim ret As Integer = 0
        Dim sqlstr As String
        ' i walks the columns of one row. n first holds the record count and is later reused as
        ' the row counter.
        Dim i, n As Integer
        ' ik, bk and cm hold the item name, BuzaiKey and Comment of the row being read.
        Dim ik As String = String.Empty
        Dim bk As String = String.Empty
        Dim cm As String = String.Empty
        ' The new record is made before the connection is opened or any query runs. On every
        ' return, including errors, the caller's earlier contents are gone, and only what this
        ' call read is kept.
        rdata = New FileFormat.DEFKEYxStructure
        ' This is the same name test as WriteTblDefKey, so a read with an unsuitable DBname goes
        ' to BasicTool.TableFile, the file where the write would have put the rows.
        If DBname = "" Or DBname.Contains(RDB.DBnameMap) = False Then DBname = BasicTool.TableFile
        If AutoAccess Then Open()
        ' A count below 1 returns 0 with the empty record, so the return value alone does not tell
        ' an empty table from a loaded one.
        n = GetRecordNumber(RDB.SQLtblDefKeyName, "")
        If n < 1 Then
            If AutoAccess Then Close()
            Return ret
        End If
        ' The reading query is one fixed text from RDB. It binds no values and returns the table's
        ' rows in whatever order the query gives.
        sqlstr = RDB.SQLtblDefKeyAll
        ' dr starts as Nothing outside the Try, so the Finally block can tell whether
        ' ExecuteReader ever returned a reader.
        Dim dr As SQLiteDataReader = Nothing
        Try
            _command.CommandText = sqlstr
            dr = _command.ExecuteReader
            '値の取得
            n = 1
            ' n now counts rows read, starting from 1. After three rows it is 4, and it stays 1
            ' when no row was read. The loop ends when HasRows is False after Read; the Boolean
            ' returned by Read is not used.
            While True
                dr.Read()
                If dr.HasRows = False Then
                    Exit While
                End If
                ' Columns are matched by name, so their order in RDB.SQLtblDefKeyAll does not
                ' matter and other columns are ignored.
                ' ik, bk and cm are reset for each row, so a NULL column is read as an empty
                ' string.
                ik = String.Empty
                bk = String.Empty
                cm = String.Empty
                ' Every column of the row is visited. FieldCount comes from the query's result, so
                ' it is the same for each row.
                For i = 0 To dr.FieldCount - 1
                    ' A NULL column is skipped and keeps the empty string set just above.
                    If dr.IsDBNull(i) = False Then
                        Select Case dr.GetName(i)
                            Case RDB.SQLtblDefKeyColItem
                                ' dr.Item returns Object, which goes into the String variable by
                                ' implicit conversion, so a numeric column arrives as its text
                                ' form.
                                ik = dr.Item(RDB.SQLtblDefKeyColItem)
                            Case RDB.SQLtblDefKeyColBuzaiKey
                                bk = dr.Item(RDB.SQLtblDefKeyColBuzaiKey)
                            Case RDB.SQLColComment
                                cm = dr.Item(RDB.SQLColComment)
                            Case Else
                        End Select
                    End If
                Next
                ' An item name with no matching Case is skipped. If the same item appears in two
                ' rows, the later row wins.
                Select Case ik
                    ' Example: a row with item RDB.DefKeyFFF, BuzaiKey "A" and a NULL comment sets
                    ' rdata.FFF.BuzaiKey to "A" and rdata.FFF.Comment to an empty string.
                    Case RDB.DefKeyFFF
                        rdata.FFF.BuzaiKey = bk
                        rdata.FFF.Comment = cm
                    Case RDB.DefKeyFCC
                        rdata.FCC.BuzaiKey = bk
                        rdata.FCC.Comment = cm
                    Case RDB.DefKeyNNN
                        rdata.NNN.BuzaiKey = bk
                        rdata.NNN.Comment = cm
                    Case RDB.DefKeyCCC
                        rdata.CCC.BuzaiKey = bk
                        rdata.CCC.Comment = cm
                    Case RDB.DefKeyPPP
                        rdata.PPP.BuzaiKey = bk
                        rdata.PPP.Comment = cm
                    Case RDB.DefKeyFGG
                        rdata.FGG.BuzaiKey = bk
                        rdata.FGG.Comment = cm
                    Case RDB.DefKeyCFG
                        rdata.CFG.BuzaiKey = bk
                        rdata.CFG.Comment = cm
                    Case RDB.DefKeyGGG
                        rdata.GGG.BuzaiKey = bk
                        rdata.GGG.Comment = cm
                    Case RDB.DefKeyCGG
                        rdata.CGG.BuzaiKey = bk
                        rdata.CGG.Comment = cm
                    Case RDB.DefKeyFBB
                        rdata.FBB.BuzaiKey = bk
                        rdata.FBB.Comment = cm
                    Case RDB.DefKeyCFB
                        rdata.CFB.BuzaiKey = bk
                        rdata.CFB.Comment = cm
                    Case RDB.DefKeyBBB
                        rdata.BBB.BuzaiKey = bk
                        rdata.BBB.Comment = cm
                    Case RDB.DefKeyCBB
                        rdata.CBB.BuzaiKey = bk
                        rdata.CBB.Comment = cm
                    Case RDB.DefKeyWWW
                        rdata.WWW.BuzaiKey = bk
                        rdata.WWW.Comment = cm
                    Case RDB.DefKeyBWW
                        rdata.BWW.BuzaiKey = bk
                        rdata.BWW.Comment = cm
                    Case RDB.DefKeyKKK
                        rdata.KKK.BuzaiKey = bk
                        rdata.KKK.Comment = cm
                    Case RDB.DefKeyBRAC
                        rdata.BRAC.BuzaiKey = bk
                        rdata.BRAC.Comment = cm
                    Case RDB.DefKeySSS
                        rdata.SSS.BuzaiKey = bk
                        rdata.SSS.Comment = cm
                    Case RDB.DefKeyVOID
                        rdata.VOID.BuzaiKey = bk
                        rdata.VOID.Comment = cm
                    Case RDB.DefKeyYUKAG
                        rdata.YUKAG.BuzaiKey = bk
                        rdata.YUKAG.Comment = cm
                    Case RDB.DefKeyKABEG
                        rdata.KABEG.BuzaiKey = bk
                        rdata.KABEG.Comment = cm
                    Case RDB.DefKeyVBRA
                        rdata.VBRA.BuzaiKey = bk
                        rdata.VBRA.Comment = cm
                    ' When the development flag kept the JCC and JGG rows out of the table,
                    ' rdata.JCC and rdata.JGG keep the values of the new record.
                    Case RDB.DefKeyJCC
                        rdata.JCC.BuzaiKey = bk
                        rdata.JCC.Comment = cm
                    Case RDB.DefKeyJGG
                        rdata.JGG.BuzaiKey = bk
                        rdata.JGG.Comment = cm
                    Case RDB.DefKeyJBB
                        rdata.JBB.BuzaiKey = bk
                        rdata.JBB.Comment = cm
                End Select
                ' n counts every row, including rows whose item matched no Case, so a table with
                ' only unknown items still returns 0 with nothing filled in.
                n += 1
            End While
            ' This is reached only after the table was counted as non-empty, so reading no rows
            ' here is treated as an error.
            If n < 2 Then
                ' Example: a count above 0 with no row from the reader leaves n at 1 here and
                ' gives 10000. A single row read makes n equal 2, which is enough to pass.
                ret = 10000
            End If
            ' The reader is closed here on the normal path. The IsClosed check in Finally keeps it
            ' from being closed a second time.
            dr.Close()
        Catch ex As SQLiteException
            ' A SQLite error keeps any values already copied into rdata, so rdata can be partly
            ' filled when a nonzero code is returned.
            ret = ex.ErrorCode
        Catch ex As Exception
            ' For any other exception the message is kept in _lastErrorMessage and the result is
            ' 10000, the same code as a read that found no rows.
            _lastErrorMessage = ex.Message
            ret = 10000
        Finally
            ' This runs on every path, so the reader is closed even when an exception stopped the
            ' loop before the Close inside the Try.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try
        ' Uses the same result codes as WriteTblDefKey, and _succeeded is cleared on any nonzero
        ' result.
        If ret <> 0 Then _succeeded = False
        ' The reader is already closed here, so when AutoAccess is set the connection is closed
        ' after it.
        If AutoAccess Then Close()
        ' Unlike WriteTblDefKey, a successful read does not call UpdateJobInfo.
        Return ret
    End Function

#End Region

End Class
