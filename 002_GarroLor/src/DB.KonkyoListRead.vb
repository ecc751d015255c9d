' Reads one settings table of sheet on/off switches, builds that table, and inserts two kinds of
' estimate rows into SQLite, all through the shared _command. When AutoAccess is True, the reading
' and saving methods open the connection themselves and close it on every return path.
' CreateKonkyoListTable never opens or closes the connection, so it must already be open. The
' reading and saving methods return an integer code: 0 for success, the SQLite error code for a
' SQLiteException, or 10000 for other failures or missing rows. Exceptions, and in the save
' methods any nonzero code, clear _succeeded, and each save method calls UpdateJobInfo only after
' it returns 0.
Partial Public Class DB

    ''' <summary>
    ''' 積算設定情報を読み込む
    ''' </summary>
    Public Function ReadKonkyoListSet(ByRef rdata As FileFormat.KonkyoListSetxStructure) As Integer
        ' Rtn stays 0 unless an error path below sets it.
        Dim Rtn As Integer = 0
        Dim sql As String
        Dim dbReader As System.Data.SQLite.SQLiteDataReader = Nothing
        Dim i As Integer
        Dim cou As Integer
        Dim tablename As String = FileFormat.KonkyoListSetxStructure.TBLNAME

        ' zdata is a fresh default structure; it is handed back whenever the read finds nothing or
        ' fails, so the caller never keeps partly filled values.
        Dim zdata As New FileFormat.KonkyoListSetxStructure

        ' Every exit below closes the connection again when AutoAccess is True: the empty-table
        ' return just below and the Finally block.
        If (AutoAccess = True) Then Open()

        ' rdata is reset first, so any field whose column is missing or null keeps its default
        ' instead of a value from the structure the caller passed in.
        rdata = New FileFormat.KonkyoListSetxStructure

        ' GetRecordNumber is given an empty condition. When it returns 0, the query is never run
        ' and the method returns 0, so an empty table counts as success with all defaults.
        cou = GetRecordNumber(tablename, "")
        If (cou < 1) Then
            If (AutoAccess = True) Then Close()
            rdata = zdata
            Return 0
        End If

        sql = cSESSEI & tablename
        Try
            _command.CommandText = sql
            dbReader = _command.ExecuteReader()

            i = 0
            ' Each pass calls Read and copies the current row's columns, and i counts the passes.
            ' If the table holds several rows, a later row's non-null values overwrite the earlier
            ' ones.
            Do
                dbReader.Read()
                If (dbReader.HasRows = False) Then Exit Do
                For col = 0 To dbReader.FieldCount - 1
                    ' Null columns are skipped because CInt on DBNull throws. A non-numeric value
                    ' in a column still throws inside CInt and ends in the general catch with code
                    ' 10000.
                    If dbReader.IsDBNull(col) = False Then
                        ' Columns are matched by name, so their order in the table does not
                        ' matter. A column with no Case here, such as the cSETTEI_KNM_FILENAME
                        ' text column created below, is read but ignored.
                        Select Case dbReader.GetName(col)

                            Case cSETTEI_KNM_FIRSTFLAG
                                ' CInt rounds a stored fraction to the nearest even integer: a
                                ' stored 1.5 becomes 2, and 2.5 also becomes 2.
                                rdata.FirstFlag = CInt(dbReader(cSETTEI_KNM_FIRSTFLAG))

                                '表示コンクリートシート表示スイッチ_4 ～ 15
                            Case cSHEETONOFFCONC4
                                rdata.SheetOnOffConc4 = CInt(dbReader(cSHEETONOFFCONC4))
                            Case cSHEETONOFFCONC5
                                rdata.SheetOnOffConc5 = CInt(dbReader(cSHEETONOFFCONC5))
                            Case cSHEETONOFFCONC6
                                rdata.SheetOnOffConc6 = CInt(dbReader(cSHEETONOFFCONC6))
                            Case cSHEETONOFFCONC7
                                rdata.SheetOnOffConc7 = CInt(dbReader(cSHEETONOFFCONC7))
                            Case cSHEETONOFFCONC8
                                rdata.SheetOnOffConc8 = CInt(dbReader(cSHEETONOFFCONC8))
                            Case cSHEETONOFFCONC9
                                rdata.SheetOnOffConc9 = CInt(dbReader(cSHEETONOFFCONC9))
                            Case cSHEETONOFFCONC10
                                rdata.SheetOnOffConc10 = CInt(dbReader(cSHEETONOFFCONC10))
                            Case cSHEETONOFFCONC11
                                rdata.SheetOnOffConc11 = CInt(dbReader(cSHEETONOFFCONC11))
                            Case cSHEETONOFFCONC12
                                rdata.SheetOnOffConc12 = CInt(dbReader(cSHEETONOFFCONC12))
                            Case cSHEETONOFFCONC13
                                rdata.SheetOnOffConc13 = CInt(dbReader(cSHEETONOFFCONC13))
                            Case cSHEETONOFFCONC14
                                rdata.SheetOnOffConc14 = CInt(dbReader(cSHEETONOFFCONC14))
                            Case cSHEETONOFFCONC15
                                rdata.SheetOnOffConc15 = CInt(dbReader(cSHEETONOFFCONC15))

                                '表示鉄筋コンクリート用鉄筋ブロックシート表示スイッチ_4 ～ 21
                            Case cSHEETONOFFREBAR4
                                rdata.SheetOnOffRebar4 = CInt(dbReader(cSHEETONOFFREBAR4))
                            Case cSHEETONOFFREBAR5
                                rdata.SheetOnOffRebar5 = CInt(dbReader(cSHEETONOFFREBAR5))
                            Case cSHEETONOFFREBAR6
                                rdata.SheetOnOffRebar6 = CInt(dbReader(cSHEETONOFFREBAR6))
                            Case cSHEETONOFFREBAR7
                                rdata.SheetOnOffRebar7 = CInt(dbReader(cSHEETONOFFREBAR7))
                            Case cSHEETONOFFREBAR8
                                rdata.SheetOnOffRebar8 = CInt(dbReader(cSHEETONOFFREBAR8))
                            Case cSHEETONOFFREBAR9
                                rdata.SheetOnOffRebar9 = CInt(dbReader(cSHEETONOFFREBAR9))
                            Case cSHEETONOFFREBAR10
                                rdata.SheetOnOffRebar10 = CInt(dbReader(cSHEETONOFFREBAR10))
                            Case cSHEETONOFFREBAR11
                                rdata.SheetOnOffRebar11 = CInt(dbReader(cSHEETONOFFREBAR11))
                            Case cSHEETONOFFREBAR12
                                rdata.SheetOnOffRebar12 = CInt(dbReader(cSHEETONOFFREBAR12))
                            Case cSHEETONOFFREBAR13
                                rdata.SheetOnOffRebar13 = CInt(dbReader(cSHEETONOFFREBAR13))
                            Case cSHEETONOFFREBAR14
                                rdata.SheetOnOffRebar14 = CInt(dbReader(cSHEETONOFFREBAR14))
                            Case cSHEETONOFFREBAR15
                                rdata.SheetOnOffRebar15 = CInt(dbReader(cSHEETONOFFREBAR15))
                            Case cSHEETONOFFREBAR16
                                rdata.SheetOnOffRebar16 = CInt(dbReader(cSHEETONOFFREBAR16))
                            Case cSHEETONOFFREBAR17
                                rdata.SheetOnOffRebar17 = CInt(dbReader(cSHEETONOFFREBAR17))
                            Case cSHEETONOFFREBAR18
                                rdata.SheetOnOffRebar18 = CInt(dbReader(cSHEETONOFFREBAR18))
                            Case cSHEETONOFFREBAR19
                                rdata.SheetOnOffRebar19 = CInt(dbReader(cSHEETONOFFREBAR19))
                            Case cSHEETONOFFREBAR20
                                rdata.SheetOnOffRebar20 = CInt(dbReader(cSHEETONOFFREBAR20))
                            Case cSHEETONOFFREBAR21
                                rdata.SheetOnOffRebar21 = CInt(dbReader(cSHEETONOFFREBAR21))

                                '表示溶融亜鉛メッキ処理量シート_10 ～ 16
                            Case cSHEETONOFFSTEEL10
                                rdata.SheetOnOffSteel10 = CInt(dbReader(cSHEETONOFFSTEEL10))
                            Case cSHEETONOFFSTEEL11
                                rdata.SheetOnOffSteel11 = CInt(dbReader(cSHEETONOFFSTEEL11))
                            Case cSHEETONOFFSTEEL12
                                rdata.SheetOnOffSteel12 = CInt(dbReader(cSHEETONOFFSTEEL12))
                            Case cSHEETONOFFSTEEL13
                                rdata.SheetOnOffSteel13 = CInt(dbReader(cSHEETONOFFSTEEL13))
                            Case cSHEETONOFFSTEEL14
                                rdata.SheetOnOffSteel14 = CInt(dbReader(cSHEETONOFFSTEEL14))
                            Case cSHEETONOFFSTEEL15
                                rdata.SheetOnOffSteel15 = CInt(dbReader(cSHEETONOFFSTEEL15))
                            Case cSHEETONOFFSTEEL16
                                rdata.SheetOnOffSteel16 = CInt(dbReader(cSHEETONOFFSTEEL16))

                            Case cSESSEI_KNM_ZEROVIEWFLAG
                                rdata.ZeroViewFlag = CInt(dbReader(cSESSEI_KNM_ZEROVIEWFLAG))

                        End Select
                    End If
                Next

                i += 1
            Loop

            ' The count said rows exist, but if no pass ran, the result is 10000, and the Finally
            ' block still closes everything.
            If (i < 1) Then
                Rtn = 10000
            End If

            dbReader.Close()

        Catch ex As System.Data.SQLite.SQLiteException
            ' A SQLite failure returns the provider's error code as is; unlike the general branch,
            ' it does not store the message in _lastErrorMessage.
            Rtn = ex.ErrorCode
            _succeeded = False
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            Rtn = 10000
            _succeeded = False
        Finally
            ' Closing the reader here covers exceptions thrown before the normal Close, and it
            ' must happen before the connection itself is closed.
            If dbReader IsNot Nothing AndAlso dbReader.IsClosed = False Then dbReader.Close()
            If (AutoAccess = True) Then Close()
        End Try

        ' Any nonzero code throws away what was already copied. For example, if a conversion fails
        ' in the third column after two fields were set, the caller gets the default structure
        ' instead.
        If Rtn <> 0 Then
            rdata = zdata
        End If
        Return Rtn
    End Function

    ''' <summary>
    ''' 積算設定情報テーブルを作成する
    ''' </summary>
    Private Function CreateKonkyoListTable() As Boolean
        ' The result is False only when an exception escapes. The negative-count branch below
        ' still returns True.
        Dim rtn As Boolean = True
        Dim sql As String
        Dim tablename As String = FileFormat.KonkyoListSetxStructure.TBLNAME

        ' The statement builds 40 columns: a TEXT file-name column, FirstFlag, 12 concrete
        ' switches (4 to 15), 18 rebar switches (4 to 21), 7 steel switches (10 to 16) and
        ' ZeroViewFlag, all INTEGER. Only the last column ends with cWAKC instead of cCMA. A new
        ' column belongs before that line and needs a matching Case in ReadKonkyoListSet.
        sql = cCREATE_TABLE & tablename & cWAKO
        sql &= cSETTEI_KNM_FILENAME & cTEXT & cCMA
        sql &= cSETTEI_KNM_FIRSTFLAG & cINTEGER & cCMA
        sql &= cSHEETONOFFCONC4 & cINTEGER & cCMA
        sql &= cSHEETONOFFCONC5 & cINTEGER & cCMA
        sql &= cSHEETONOFFCONC6 & cINTEGER & cCMA
        sql &= cSHEETONOFFCONC7 & cINTEGER & cCMA
        sql &= cSHEETONOFFCONC8 & cINTEGER & cCMA
        sql &= cSHEETONOFFCONC9 & cINTEGER & cCMA
        sql &= cSHEETONOFFCONC10 & cINTEGER & cCMA
        sql &= cSHEETONOFFCONC11 & cINTEGER & cCMA
        sql &= cSHEETONOFFCONC12 & cINTEGER & cCMA
        sql &= cSHEETONOFFCONC13 & cINTEGER & cCMA
        sql &= cSHEETONOFFCONC14 & cINTEGER & cCMA
        sql &= cSHEETONOFFCONC15 & cINTEGER & cCMA
        sql &= cSHEETONOFFREBAR4 & cINTEGER & cCMA
        sql &= cSHEETONOFFREBAR5 & cINTEGER & cCMA
        sql &= cSHEETONOFFREBAR6 & cINTEGER & cCMA
        sql &= cSHEETONOFFREBAR7 & cINTEGER & cCMA
        sql &= cSHEETONOFFREBAR8 & cINTEGER & cCMA
        sql &= cSHEETONOFFREBAR9 & cINTEGER & cCMA
        sql &= cSHEETONOFFREBAR10 & cINTEGER & cCMA
        sql &= cSHEETONOFFREBAR11 & cINTEGER & cCMA
        sql &= cSHEETONOFFREBAR12 & cINTEGER & cCMA
        sql &= cSHEETONOFFREBAR13 & cINTEGER & cCMA
        sql &= cSHEETONOFFREBAR14 & cINTEGER & cCMA
        sql &= cSHEETONOFFREBAR15 & cINTEGER & cCMA
        sql &= cSHEETONOFFREBAR16 & cINTEGER & cCMA
        sql &= cSHEETONOFFREBAR17 & cINTEGER & cCMA
        sql &= cSHEETONOFFREBAR18 & cINTEGER & cCMA
        sql &= cSHEETONOFFREBAR19 & cINTEGER & cCMA
        sql &= cSHEETONOFFREBAR20 & cINTEGER & cCMA
        sql &= cSHEETONOFFREBAR21 & cINTEGER & cCMA
        sql &= cSHEETONOFFSTEEL10 & cINTEGER & cCMA
        sql &= cSHEETONOFFSTEEL11 & cINTEGER & cCMA
        sql &= cSHEETONOFFSTEEL12 & cINTEGER & cCMA
        sql &= cSHEETONOFFSTEEL13 & cINTEGER & cCMA
        sql &= cSHEETONOFFSTEEL14 & cINTEGER & cCMA
        sql &= cSHEETONOFFSTEEL15 & cINTEGER & cCMA
        sql &= cSHEETONOFFSTEEL16 & cINTEGER & cCMA
        sql &= cSESSEI_KNM_ZEROVIEWFLAG & cINTEGER & cWAKC

        Try
            _command.CommandText = sql
            ' Only when ExecuteNonQuery reports a negative count does this call DeleteFrom and
            ' then UpdateFieldWhere with "No Record" on the rebar-21 column. Errors from
            ' UpdateFieldWhere are swallowed, but an error from DeleteFrom reaches the outer catch
            ' and yields False.
            If (_command.ExecuteNonQuery() < 0) Then
                DeleteFrom(tablename)
                Try
                    UpdateFieldWhere(tablename, cSHEETONOFFREBAR21, "No Record")
                Catch
                End Try
            End If

        Catch ex As Exception
            rtn = False
        End Try
        Return rtn
    End Function

    ''' <summary>
    ''' 積算情報（積算－コンクリート仮設）
    ''' </summary>
    Private Function SaveEstmConcOpenxs(ByVal rdata() As FileFormat.EstmConcOpenxStructure) As Integer
        ' rtn first holds each insert's affected-row count and then the final code.
        Dim rtn As Integer = 0

        Dim tablename As String = FileFormat.EstmConcOpenxStructure.TBLNAME

        If (AutoAccess = True) Then Open()

        ' This runs before the empty-input check, so it happens even when nothing is saved.
        CreateEstmRebarTable()

        ' The array is treated as 1-based and element 0 is never saved. A Nothing array, or one
        ' holding only slot 0, returns 0 without calling UpdateJobInfo.
        If rdata Is Nothing OrElse UBound(rdata) < 1 Then
            If (AutoAccess = True) Then Close()
            Return 0
        End If

        ' The INSERT text is built once with named placeholders (cP followed by the column name);
        ' each loop pass only rebinds the parameter values.
        Dim sql As String = cINSERT_INTO & tablename & cWAKO
        sql &= cID_FKEY & cCMA
        sql &= cID & cCMA
        sql &= cFUGO & cCMA
        sql &= cL & cCMA
        sql &= cH_ & cCMA
        sql &= cDELAREAFLAG & cCMA
        sql &= cDELVOLFLAG
        sql &= cWAKC & cVALUES & cWAKO
        sql &= cP & cID_FKEY & cCMA
        sql &= cP & cID & cCMA
        sql &= cP & cFUGO & cCMA
        sql &= cP & cL & cCMA
        sql &= cP & cH_ & cCMA
        sql &= cP & cDELAREAFLAG & cCMA
        sql &= cP & cDELVOLFLAG & cWAKC

        Try
            ' For example, with UBound 3 and rdata(2).ID = 0, only elements 1 and 3 are inserted.
            ' If every ID is 0, nothing is inserted, yet rtn stays 0 and UpdateJobInfo still runs.
            For i As Integer = 1 To UBound(rdata)
                If rdata(i).ID <> 0 Then
                    ' The command object is shared, so clearing the parameters first stops
                    ' bindings from the previous row or another method from building up.
                    _command.Parameters.Clear()
                    'Insert
                    _command.Parameters.Add(cID_FKEY, System.Data.DbType.Int32).Value = rdata(i).ConcID
                    _command.Parameters.Add(cID, System.Data.DbType.Int32).Value = rdata(i).ID
                    _command.Parameters.Add(cFUGO, System.Data.DbType.String).Value = rdata(i).Fugo
                    _command.Parameters.Add(cL, System.Data.DbType.Double).Value = rdata(i).L
                    _command.Parameters.Add(cH_, System.Data.DbType.Double).Value = rdata(i).H
                    ' Both flags are bound as Int16.
                    _command.Parameters.Add(cDELAREAFLAG, System.Data.DbType.Int16).Value = rdata(i).DelAreaFlag
                    _command.Parameters.Add(cDELVOLFLAG, System.Data.DbType.Int16).Value = rdata(i).DelVolFlag
                    _command.CommandText = sql
                    rtn = _command.ExecuteNonQuery()
                    ' Maps the affected-row count to 0 for one or more rows and 10000 for none. A
                    ' negative count is kept as is. The loop stops at the first row that fails,
                    ' so its code is the one returned.
                    If rtn > 0 Then
                        rtn = 0
                    ElseIf rtn = 0 Then
                        rtn = 10000
                    End If
                    If rtn <> 0 Then Exit For
                End If
            Next

        Catch ex As System.Data.SQLite.SQLiteException
            ' No transaction is started in this method, so rows inserted before the failing one
            ' are not undone here.
            rtn = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            rtn = 10000
        End Try

        ' This method only ever clears _succeeded; it never sets it back to True.
        If rtn <> 0 Then _succeeded = False

        If (AutoAccess = True) Then Close()

        If (rtn = 0) Then
            ' UpdateJobInfo runs only after every non-zero-ID element was inserted, and it runs
            ' after the connection has already been closed when AutoAccess is True.
            UpdateJobInfo()
        End If

        Return rtn
    End Function

    ''' <summary>
    ''' 積算情報（積算－コンクリート重複分　Ff/Ff1/Ff2）
    ''' </summary>
    Private Function SaveEstmConcDupFxs(ByVal rdata() As FileFormat.EstmConcDupFxStructure) As Integer
        Dim rtn As Integer = 0

        Dim tablename As String = FileFormat.EstmConcDupFxStructure.TBLNAME

        If (AutoAccess = True) Then Open()

        ' As in the method above, the schema call happens before the empty-input check.
        CreateConcDupSchema()

        ' The same 1-based rule applies: slot 0 is ignored, and an array with nothing past it
        ' returns 0 without touching job info.
        If rdata Is Nothing OrElse UBound(rdata) < 1 Then
            If (AutoAccess = True) Then Close()
            Return 0
        End If

        ' The column list and the placeholder list must stay in the same order and the same count,
        ' which is seven here.
        Dim sql As String = cINSERT_INTO & tablename & cWAKO
        sql &= cID_FKEY & cCMA
        sql &= cID & cCMA
        sql &= cDUPFFFUGO & cCMA
        sql &= cDUPFFFB1 & cCMA
        sql &= cDUPFFFB2 & cCMA
        sql &= cDUPFFFD & cCMA
        sql &= cDUPFFFLENG
        sql &= cWAKC & cVALUES & cWAKO
        sql &= cP & cID_FKEY & cCMA
        sql &= cP & cID & cCMA
        sql &= cP & cDUPFFFUGO & cCMA
        sql &= cP & cDUPFFFB1 & cCMA
        sql &= cP & cDUPFFFB2 & cCMA
        sql &= cP & cDUPFFFD & cCMA
        sql &= cP & cDUPFFFLENG & cWAKC

        Try
            For i As Integer = 1 To UBound(rdata)
                ' Elements with ID 0 are skipped and do not change rtn.
                If rdata(i).ID <> 0 Then
                    _command.Parameters.Clear()
                    'Insert
                    _command.Parameters.Add(cID_FKEY, System.Data.DbType.Int32).Value = rdata(i).ConcID
                    _command.Parameters.Add(cID, System.Data.DbType.Int32).Value = rdata(i).ID
                    _command.Parameters.Add(cDUPFFFUGO, System.Data.DbType.String).Value = rdata(i).DupFFFFugo
                    _command.Parameters.Add(cDUPFFFB1, System.Data.DbType.Double).Value = rdata(i).DupFFFB1
                    _command.Parameters.Add(cDUPFFFB2, System.Data.DbType.Double).Value = rdata(i).DupFFFB2
                    _command.Parameters.Add(cDUPFFFD, System.Data.DbType.Double).Value = rdata(i).DupFFFD
                    _command.Parameters.Add(cDUPFFFLENG, System.Data.DbType.Double).Value = rdata(i).DupFFFLeng
                    _command.CommandText = sql
                    rtn = _command.ExecuteNonQuery()
                    ' Rows affected greater than 0 map to 0, and 0 maps to 10000. The loop stops
                    ' at the first row that fails.
                    If rtn > 0 Then
                        rtn = 0
                    ElseIf rtn = 0 Then
                        rtn = 10000
                    End If
                    If rtn <> 0 Then Exit For
                End If
            Next

        Catch ex As System.Data.SQLite.SQLiteException
            ' This returns the provider's error code; the message is kept only in the general
            ' branch below.
            rtn = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            rtn = 10000
        End Try

        If rtn <> 0 Then _succeeded = False

        If (AutoAccess = True) Then Close()

        If (rtn = 0) Then
            ' Job info is updated only on a 0 result, after the connection has been closed.
            UpdateJobInfo()
        End If

        Return rtn
    End Function

End Class
