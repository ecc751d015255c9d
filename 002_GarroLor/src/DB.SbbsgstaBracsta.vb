' Moves two kinds of records between 1-based arrays of FileFormat structures and SQLite tables,
' using the class's shared _command. One table holds records tagged by KIND (SBBS or GS). The
' other holds records with KEI, P1 to P5 and MM shape values. Each public Write first runs a
' private clearing step on its target, then inserts one parameterised row per element; each Read
' sizes its array from GetRecordNumber and fills it by matching reader column names. When
' AutoAccess is True, all four public methods open and close the connection themselves, and on
' failure they clear _succeeded and return a nonzero code.
Imports System.Data.SQLite

Partial Public Class DB

#Region "Write"

    ''' <summary>
    ''' Flag selects what is cleared and written: 0 writes every element, 1 only elements whose KIND
    ''' equals SBBS, and 2 only GS. Returns 0 on success, including an empty array or no matching
    ''' element. Returns 10000 when a row count is zero or a general exception occurs, and the
    ''' SQLite error code when SQLite fails.
    ''' </summary>
    Public Function WriteSBBSGSTA(ByVal Flag As Integer, ByVal wdata() As FileFormat.SBBSGSTAxStructure) As Integer

        Dim ret As Integer
        Dim sqlCom As String
        ' Stays SBBS for Flag values outside 0 to 2. A positive value such as 3 then acts like
        ' Flag 1. A negative value limits the clearing step to SBBS rows, but since Flag > 0 is
        ' False no element is skipped.
        Dim sKIND As String = BasicTool.SBKIND.SBBS.ToString
        Dim cnt As Integer = 0

        If AutoAccess = True Then
            Open()
        End If
        ' sKIND is both the element filter and the scope of the clearing step; the empty string
        ' stands for all kinds.
        If Flag = 0 Then
            sKIND = ""
        ElseIf Flag = 1 Then
            sKIND = BasicTool.SBKIND.SBBS.ToString
        ElseIf Flag = 2 Then
            sKIND = BasicTool.SBKIND.GS.ToString
        End If

        ' Runs before the empty-input check, so even an empty array triggers the clearing step for
        ' the chosen kind. Its Boolean result is not checked.
        Call UpdateJobStatus(BasicTool.COLUMNAME.SBBSPARAMETER.ToString, sKIND)

        ' Arrays are used from index 1, so UBound 0 (only slot 0) counts as empty. The early
        ' return gives 0, the same value that signals success.
        If wdata Is Nothing OrElse UBound(wdata) < 1 Then
            If AutoAccess = True Then
                Close()
            End If
            Return cnt
        End If

        ' Assembled from enum member names: a column-name half followed by a VALUES half. The two
        ' halves pair up by position, so a new field needs a token in each half plus a matching
        ' parameter below.
        sqlCom = BasicTool.COMMON.STAPRE.ToString
        sqlCom = sqlCom & BasicTool.COMMON.COMSMID.ToString
        sqlCom = sqlCom & BasicTool.COMMON.COMSMSECMID.ToString
        sqlCom = sqlCom & BasicTool.COMMON.COMSMBRNO.ToString
        sqlCom = sqlCom & BasicTool.COMMON.INSKEI.ToString
        sqlCom = sqlCom & BasicTool.COMMON.INSHH.ToString
        sqlCom = sqlCom & BasicTool.COMMON.INSBB.ToString
        sqlCom = sqlCom & BasicTool.COMMON.INSTW.ToString
        sqlCom = sqlCom & BasicTool.COMMON.INSTF.ToString
        sqlCom = sqlCom & BasicTool.COMMON.INSRR.ToString
        sqlCom = sqlCom & BasicTool.COMMON.INSMM.ToString
        sqlCom = sqlCom & BasicTool.COMMON.INSTYP.ToString
        sqlCom = sqlCom & BasicTool.COMMON.INSBN.ToString
        sqlCom = sqlCom & BasicTool.COMMON.INSBKEI.ToString
        sqlCom = sqlCom & BasicTool.COMMON.INSBND.ToString
        sqlCom = sqlCom & BasicTool.COMMON.INST1.ToString
        sqlCom = sqlCom & BasicTool.COMMON.INST2.ToString
        sqlCom = sqlCom & BasicTool.COMMON.INSPIT.ToString
        sqlCom = sqlCom & BasicTool.COMMON.INSACTIVEFLAG.ToString
        sqlCom = sqlCom & BasicTool.COMMON.VALUESMID.ToString
        sqlCom = sqlCom & BasicTool.COMMON.VALID.ToString
        sqlCom = sqlCom & BasicTool.COMMON.VALFUGO.ToString
        sqlCom = sqlCom & BasicTool.COMMON.VALKIND.ToString
        sqlCom = sqlCom & BasicTool.COMMON.VALKEI.ToString
        sqlCom = sqlCom & BasicTool.COMMON.VALHH.ToString
        sqlCom = sqlCom & BasicTool.COMMON.VALBB.ToString
        sqlCom = sqlCom & BasicTool.COMMON.VALTW.ToString
        sqlCom = sqlCom & BasicTool.COMMON.VALTF.ToString
        sqlCom = sqlCom & BasicTool.COMMON.VALRR.ToString
        sqlCom = sqlCom & BasicTool.COMMON.VALMM.ToString
        sqlCom = sqlCom & BasicTool.COMMON.VALTYP.ToString
        sqlCom = sqlCom & BasicTool.COMMON.VALBN.ToString
        sqlCom = sqlCom & BasicTool.COMMON.VALBKEI.ToString
        sqlCom = sqlCom & BasicTool.COMMON.VALBND.ToString
        sqlCom = sqlCom & BasicTool.COMMON.VALT1.ToString
        sqlCom = sqlCom & BasicTool.COMMON.VALT2.ToString
        sqlCom = sqlCom & BasicTool.COMMON.VALPIT.ToString
        sqlCom = sqlCom & BasicTool.COMMON.STATAIL.ToString

        Try
            Dim i As Integer
            ' Slot 0 is skipped; for example, UBound 3 visits elements 1, 2 and 3.
            Dim j As Integer = UBound(wdata)
            For i = 1 To j
                ' With Flag 2, an element whose KIND is SBBS is skipped and does not advance cnt.
                If (Flag > 0) And (wdata(i).KIND <> sKIND) Then
                    Continue For
                End If
                ' cnt counts only written rows, so ids stay consecutive from 1. If only elements 1
                ' and 3 match, they get ids 1 and 2.
                cnt = cnt + 1
                ' The shared command keeps its parameters between executions, so they are cleared
                ' so that no value from the previous row remains.
                _command.Parameters.Clear()
                _command.Parameters.Add(BasicTool.COMMON.ARID.ToString, DbType.Int16).Value = cnt
                _command.Parameters.Add(BasicTool.COMMON.SMFUGO.ToString, DbType.String).Value = wdata(i).Fugo
                _command.Parameters.Add(BasicTool.COMMON.SMKIND2.ToString, DbType.String).Value = wdata(i).KIND
                _command.Parameters.Add(BasicTool.COMMON.SMSHAPEKEI.ToString, DbType.String).Value = wdata(i).Shape.KEI
                _command.Parameters.Add(BasicTool.COMMON.SMSHAPEHH.ToString, DbType.Double).Value = wdata(i).Shape.HH
                _command.Parameters.Add(BasicTool.COMMON.SMSHAPEBB.ToString, DbType.Double).Value = wdata(i).Shape.BB
                _command.Parameters.Add(BasicTool.COMMON.SMSHAPETW.ToString, DbType.Double).Value = wdata(i).Shape.TW
                _command.Parameters.Add(BasicTool.COMMON.SMSHAPETF.ToString, DbType.Double).Value = wdata(i).Shape.TF
                _command.Parameters.Add(BasicTool.COMMON.SMSHAPERR.ToString, DbType.Double).Value = wdata(i).Shape.RR
                _command.Parameters.Add(BasicTool.COMMON.SMSHAPEMM.ToString, DbType.Int16).Value = wdata(i).Shape.MM
                _command.Parameters.Add(BasicTool.COMMON.SMTYP.ToString, DbType.String).Value = wdata(i).TYP
                _command.Parameters.Add(BasicTool.COMMON.SMBN.ToString, DbType.Int16).Value = wdata(i).BN
                _command.Parameters.Add(BasicTool.COMMON.SMBKEI.ToString, DbType.Int16).Value = wdata(i).BKEI
                _command.Parameters.Add(BasicTool.COMMON.SMBND.ToString, DbType.Double).Value = wdata(i).BND
                _command.Parameters.Add(BasicTool.COMMON.SMT1.ToString, DbType.Double).Value = wdata(i).T1
                _command.Parameters.Add(BasicTool.COMMON.SMT2.ToString, DbType.Double).Value = wdata(i).T2
                _command.Parameters.Add(BasicTool.COMMON.SMPIT.ToString, DbType.Double).Value = wdata(i).PIT
                _command.Parameters.Add(BasicTool.COMMON.ACTIVEFLAG.ToString, DbType.Int16).Value = wdata(i).ActiveFlag
                _command.CommandText = sqlCom
                ret = _command.ExecuteNonQuery()
                ' Maps the affected-row count to a result code: one or more rows becomes 0, zero
                ' becomes 10000, and a negative count is kept as it is. Any nonzero code ends the
                ' loop, and rows inserted earlier stay in the table.
                If ret > 0 Then
                    ret = 0
                ElseIf ret = 0 Then
                    ret = 10000
                End If
                If ret <> 0 Then Exit For
            Next
        Catch ex As SQLiteException
            ' The SQLite error code becomes the return value, and the loop stops at the failing
            ' row.
            ret = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ret = 10000
        End Try
        ' _succeeded is only cleared here and is never set back to True by these methods.
        If ret <> 0 Then
            _succeeded = False
        End If
        If AutoAccess = True Then
            Call Close()
        End If
        ' Runs only on success, and after Close, so with AutoAccess the connection is already
        ' closed when it is called.
        If ret = 0 Then
            UpdateJobInfo()
        End If

        Return ret

    End Function

    ''' <summary>
    ''' Fills rdata for Flag 0 (all rows), 1 (SBBS) or 2 (GS), with data from index 1. Returns 0 and
    ''' a one-slot array when nothing is counted. Returns 10000 when rows were counted but none were
    ''' read, otherwise 0 or an error code.
    ''' </summary>
    Public Function ReadSBBSGSTA(ByVal Flag As Integer, ByRef rdata() As FileFormat.SBBSGSTAxStructure) As Integer

        Dim ret As Integer
        Dim i As Integer
        Dim sqlCom As String
        Dim sWH As String = ""
        Dim sKIND As String = BasicTool.SBKIND.SBBS.ToString
        Dim dr As SQLiteDataReader
        Dim cnt As Integer = 0

        ' The caller gets at least slot 0, even on an early return.
        ReDim rdata(0)

        If AutoAccess = True Then
            Open()
        End If

        ' The WHERE clause is WHEREEQ, then the kind with HYPON tokens replaced by HYPOF, then a
        ' closing HYPON. The same clause is used for the count and for the SELECT, so the array
        ' size and the rows read cover the same records.
        If Flag = 0 Then
            sKIND = ""
            sWH = ""
            cnt = GetRecordNumber(BasicTool.COLUMNAME.SBBSPARAMETER.ToString, "")
        ElseIf Flag = 1 Then
            sKIND = BasicTool.SBKIND.SBBS.ToString
            sWH = BasicTool.COMMON.WHEREEQ.ToString & sKIND.Replace(BasicTool.COMMON.HYPON.ToString, BasicTool.COMMON.HYPOF.ToString) & BasicTool.COMMON.HYPON.ToString
            cnt = GetRecordNumber(BasicTool.COLUMNAME.SBBSPARAMETER.ToString, sWH)
        ElseIf Flag = 2 Then
            sKIND = BasicTool.SBKIND.GS.ToString
            sWH = BasicTool.COMMON.WHEREEQ.ToString & sKIND.Replace(BasicTool.COMMON.HYPON.ToString, BasicTool.COMMON.HYPOF.ToString) & BasicTool.COMMON.HYPON.ToString
            cnt = GetRecordNumber(BasicTool.COLUMNAME.SBBSPARAMETER.ToString, sWH)
        End If
        ' Also reached for a Flag outside 0 to 2, because cnt then stays 0 and no query runs.
        If cnt < 1 Then
            If AutoAccess = True Then
                Call Close()
            End If
            Return 0
        Else
            ' Makes cnt + 1 slots; a count of 4 gives indexes 0 to 4. Every slot, including 0,
            ' gets a fresh structure, so fields not read keep its defaults.
            ReDim rdata(cnt)
            For i = 0 To cnt
                rdata(i) = New FileFormat.SBBSGSTAxStructure
            Next
        End If

        sqlCom = BasicTool.COMMON.SELECTALL.ToString & sWH

        Try
            _command.CommandText = sqlCom
            dr = _command.ExecuteReader()
            ' cnt is reused as the write index, starting at 1 so slot 0 stays unused. If the
            ' reader returns more rows than were counted, the index passes the upper bound and the
            ' general Catch returns 10000.
            cnt = 1
            While True
                If dr.Read() = False Then
                    Exit While
                End If
                ' Columns are matched by name, not position, so their order in the result does not
                ' matter. NULL values leave the field at its default, and unrecognised names fall
                ' through Case Else.
                Dim j As Integer = dr.FieldCount - 1
                For i = 0 To j
                    If dr.IsDBNull(i) = True Then
                        Continue For
                    End If
                    Dim colname As String = dr.GetName(i)
                    ' A CType that cannot convert the stored value throws, which the general Catch
                    ' turns into 10000.
                    Select Case colname
                        Case BasicTool.COMMON.COLFUGO.ToString
                            rdata(cnt).Fugo = CType(dr.Item(BasicTool.COMMON.COLFUGO.ToString), String)
                        Case BasicTool.COMMON.COLKIND.ToString
                            rdata(cnt).KIND = CType(dr.Item(BasicTool.COMMON.COLKIND.ToString), String)
                        Case BasicTool.COMMON.COLSHAPEKEI.ToString
                            rdata(cnt).Shape.KEI = CType(dr.Item(BasicTool.COMMON.COLSHAPEKEI.ToString), String)
                        Case BasicTool.COMMON.COLSHAPEHH.ToString
                            rdata(cnt).Shape.HH = CType(dr.Item(BasicTool.COMMON.COLSHAPEHH.ToString), Double)
                        Case BasicTool.COMMON.COLSHAPEBB.ToString
                            rdata(cnt).Shape.BB = CType(dr.Item(BasicTool.COMMON.COLSHAPEBB.ToString), Double)
                        Case BasicTool.COMMON.COLSHAPETW.ToString
                            rdata(cnt).Shape.TW = CType(dr.Item(BasicTool.COMMON.COLSHAPETW.ToString), Double)
                        Case BasicTool.COMMON.COLSHAPETF.ToString
                            rdata(cnt).Shape.TF = CType(dr.Item(BasicTool.COMMON.COLSHAPETF.ToString), Double)
                        Case BasicTool.COMMON.COLSHAPERR.ToString
                            rdata(cnt).Shape.RR = CType(dr.Item(BasicTool.COMMON.COLSHAPERR.ToString), Double)
                        Case BasicTool.COMMON.COLSHAPEMM.ToString
                            rdata(cnt).Shape.MM = CType(dr.Item(BasicTool.COMMON.COLSHAPEMM.ToString), Integer)
                        Case BasicTool.COMMON.COLTYP.ToString
                            rdata(cnt).TYP = CType(dr.Item(BasicTool.COMMON.COLTYP.ToString), String)
                        Case BasicTool.COMMON.COLBN.ToString
                            rdata(cnt).BN = CType(dr.Item(BasicTool.COMMON.COLBN.ToString), Integer)
                        Case BasicTool.COMMON.COLBKEI.ToString
                            rdata(cnt).BKEI = CType(dr.Item(BasicTool.COMMON.COLBKEI.ToString), Integer)
                        Case BasicTool.COMMON.COLBND.ToString
                            rdata(cnt).BND = CType(dr.Item(BasicTool.COMMON.COLBND.ToString), Double)
                        Case BasicTool.COMMON.COLT1.ToString
                            rdata(cnt).T1 = CType(dr.Item(BasicTool.COMMON.COLT1.ToString), Double)
                        Case BasicTool.COMMON.COLT2.ToString
                            rdata(cnt).T2 = CType(dr.Item(BasicTool.COMMON.COLT2.ToString), Double)
                        Case BasicTool.COMMON.COLPIT.ToString
                            rdata(cnt).PIT = CType(dr.Item(BasicTool.COMMON.COLPIT.ToString), Double)
                        Case BasicTool.COMMON.COLACTIVEFLAG.ToString
                            rdata(cnt).ActiveFlag = CType(dr.Item(BasicTool.COMMON.COLACTIVEFLAG.ToString), Integer)
                        Case Else
                    End Select
                Next
                cnt = cnt + 1
            End While
            ' cnt still at 1 means no row was read even though the count was positive. Otherwise
            ' ret keeps its default of 0.
            If cnt < 2 Then ret = 10000
            dr.Close()
        Catch ex As SQLiteException
            ret = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ret = 10000
        Finally
            ' Closes the reader only when an exception skipped the Close above. dr is Nothing when
            ' ExecuteReader itself failed, and the check covers that case.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try
        If ret <> 0 Then
            _succeeded = False
        End If
        If AutoAccess = True Then
            Call Close()
        End If

        Return ret

    End Function

    ''' <summary>
    ''' Runs an UPDATE statement assembled from enum tokens on table kind. Only when that statement
    ''' reports a negative count does it delete: all rows when data1 is empty, otherwise only the
    ''' rows matching the kind clause. Returns False on any exception and True otherwise.
    ''' </summary>
    Private Function UpdateJobStatus(ByVal kind As String, ByVal data1 As String) As Boolean

        Dim ret As Boolean = True
        Dim sqlCom As String

        sqlCom = BasicTool.COMMON.UPDATETABLE.ToString
        sqlCom = sqlCom & BasicTool.COMMON.COMRADIOTEXT1.ToString
        sqlCom = sqlCom & BasicTool.COMMON.TBLIDFUGO.ToString
        sqlCom = sqlCom & BasicTool.COMMON.TBLBRNO.ToString
        sqlCom = sqlCom & BasicTool.COMMON.TBLKIND.ToString
        sqlCom = sqlCom & BasicTool.COMMON.TBLKEI.ToString
        sqlCom = sqlCom & BasicTool.COMMON.TBLHH.ToString
        sqlCom = sqlCom & BasicTool.COMMON.TBLBB.ToString
        sqlCom = sqlCom & BasicTool.COMMON.TBLTW.ToString
        sqlCom = sqlCom & BasicTool.COMMON.TBLTF.ToString
        sqlCom = sqlCom & BasicTool.COMMON.TBLRR.ToString
        sqlCom = sqlCom & BasicTool.COMMON.TBLMM.ToString
        sqlCom = sqlCom & BasicTool.COMMON.TBLTYP.ToString
        sqlCom = sqlCom & BasicTool.COMMON.TBLBN.ToString
        sqlCom = sqlCom & BasicTool.COMMON.TBLBKEI.ToString
        sqlCom = sqlCom & BasicTool.COMMON.TBLBND.ToString
        sqlCom = sqlCom & BasicTool.COMMON.TBLT1.ToString
        sqlCom = sqlCom & BasicTool.COMMON.TBLT2.ToString
        sqlCom = sqlCom & BasicTool.COMMON.TBLPIT.ToString
        sqlCom = sqlCom & BasicTool.COMMON.TBLACTIVEFLAG.ToString
        sqlCom = sqlCom & BasicTool.COMMON.UPDATEEND.ToString

        Try
            _command.CommandText = sqlCom
            If _command.ExecuteNonQuery() < 0 Then
                If data1 = "" Then
                    Call DeleteFrom(kind)
                Else
                    ' Built like the WHERE clause in ReadSBBSGSTA, but it starts with FULLKIND
                    ' instead of WHEREEQ.
                    Dim sWH As String = BasicTool.COMMON.FULLKIND.ToString & _
                                            data1.Replace(BasicTool.COMMON.HYPON.ToString, BasicTool.COMMON.HYPOF.ToString) & BasicTool.COMMON.HYPON.ToString
                    Call DeleteWhere(kind, sWH)
                End If
            End If
        Catch ex As Exception
            ' Every exception is absorbed here; WriteSBBSGSTA ignores the result.
            ret = False
        End Try

        Return ret

    End Function

    ''' <summary>
    ''' Writes every element of wdata without filtering, after the table reset step. On success it
    ''' also runs UpdateJobInfo and WritePolygonAndDetailArrays. Returns 0 on success or empty
    ''' input, otherwise 10000 or the SQLite error code.
    ''' </summary>
    Public Function WriteBRACSTA(ByVal wdata() As FileFormat.BRACSTAxStructure) As Integer

        Dim ret As Integer
        Dim sqlCom As String
        Dim cnt As Integer = 0

        If AutoAccess = True Then
            Open()
        End If
        ' The reset runs before the empty check, so an empty array still triggers it and then
        ' returns 0.
        Call ResetBracstaTable()
        If wdata Is Nothing OrElse UBound(wdata) < 1 Then
            If AutoAccess = True Then
                Call Close()
            End If
            Return cnt
        End If

        ' Same two-half layout as the SBBS insert, with KEI, P1 to P5 and MM columns and no KIND
        ' or section-number columns.
        sqlCom = BasicTool.COMMON.STBPRE.ToString
        sqlCom = sqlCom & BasicTool.COMMON.COMSMID.ToString
        sqlCom = sqlCom & BasicTool.COMMON.COMSMSECMID.ToString
        sqlCom = sqlCom & BasicTool.COMMON.INSKEI.ToString
        sqlCom = sqlCom & BasicTool.COMMON.INSP1.ToString
        sqlCom = sqlCom & BasicTool.COMMON.INSP2.ToString
        sqlCom = sqlCom & BasicTool.COMMON.INSP3.ToString
        sqlCom = sqlCom & BasicTool.COMMON.INSP4.ToString
        sqlCom = sqlCom & BasicTool.COMMON.INSP5.ToString
        sqlCom = sqlCom & BasicTool.COMMON.INSMM.ToString
        sqlCom = sqlCom & BasicTool.COMMON.INSACTIVEFLAG.ToString
        sqlCom = sqlCom & BasicTool.COMMON.VALUESMID.ToString
        sqlCom = sqlCom & BasicTool.COMMON.VALID.ToString
        sqlCom = sqlCom & BasicTool.COMMON.VALFUGO.ToString
        sqlCom = sqlCom & BasicTool.COMMON.VALKEI.ToString
        sqlCom = sqlCom & BasicTool.COMMON.VALP1.ToString
        sqlCom = sqlCom & BasicTool.COMMON.VALP2.ToString
        sqlCom = sqlCom & BasicTool.COMMON.VALP3.ToString
        sqlCom = sqlCom & BasicTool.COMMON.VALP4.ToString
        sqlCom = sqlCom & BasicTool.COMMON.VALP5.ToString
        sqlCom = sqlCom & BasicTool.COMMON.VALMM.ToString
        sqlCom = sqlCom & BasicTool.COMMON.STATAIL.ToString

        Try
            Dim i As Integer

            For i = 1 To UBound(wdata)
                _command.Parameters.Clear()
                ' Nothing is skipped here, so the id is the array index itself; element 3 gets id
                ' 3.
                _command.Parameters.Add(BasicTool.COMMON.ARID.ToString, DbType.Int16).Value = i
                _command.Parameters.Add(BasicTool.COMMON.SMFUGO.ToString, DbType.String).Value = wdata(i).Fugo
                _command.Parameters.Add(BasicTool.COMMON.SMSHAPEKEI.ToString, DbType.String).Value = wdata(i).Shape.KEI
                _command.Parameters.Add(BasicTool.COMMON.BRSHAPEP1.ToString, DbType.Double).Value = wdata(i).Shape.P1
                _command.Parameters.Add(BasicTool.COMMON.BRSHAPEP2.ToString, DbType.Double).Value = wdata(i).Shape.P2
                _command.Parameters.Add(BasicTool.COMMON.BRSHAPEP3.ToString, DbType.Double).Value = wdata(i).Shape.P3
                _command.Parameters.Add(BasicTool.COMMON.BRSHAPEP4.ToString, DbType.Double).Value = wdata(i).Shape.P4
                _command.Parameters.Add(BasicTool.COMMON.BRSHAPEP5.ToString, DbType.Double).Value = wdata(i).Shape.P5
                _command.Parameters.Add(BasicTool.COMMON.SMSHAPEMM.ToString, DbType.Int16).Value = wdata(i).Shape.MM
                _command.Parameters.Add(BasicTool.COMMON.ACTIVEFLAG.ToString, DbType.Int16).Value = wdata(i).ActiveFlag
                _command.CommandText = sqlCom
                ret = _command.ExecuteNonQuery()
                ' Same result mapping as the SBBS insert: a positive count is success, zero is
                ' 10000, and a negative count stays as the code and ends the loop.
                If ret > 0 Then
                    ret = 0
                ElseIf ret = 0 Then
                    ret = 10000
                End If
                If ret <> 0 Then Exit For
            Next
        Catch ex As SQLiteException
            ret = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ret = 10000
        End Try
        If ret <> 0 Then
            _succeeded = False
        End If
        If AutoAccess = True Then
            Call Close()
        End If

        ' Both follow-up calls happen after Close, and only on success.
        If ret = 0 Then
            UpdateJobInfo()
            ' The argument is the inverse of StaChangePolyCalc1: when the flag is True, False is
            ' passed.
            If BasicTool.DevelopmentFlag.StaChangePolyCalc1 Then
                WritePolygonAndDetailArrays(False)
            Else
                WritePolygonAndDetailArrays(True)
            End If
        End If

        Return ret

    End Function

    ''' <summary>
    ''' Reads all rows of the table counted under APNKETA into rdata from index 1. There is no kind
    ''' filter, and the empty and failure results are the same as in ReadSBBSGSTA.
    ''' </summary>
    Public Function ReadBRACSTA(ByRef rdata() As FileFormat.BRACSTAxStructure) As Integer

        Dim ret As Integer
        Dim i As Integer
        Dim sqlCom As String
        Dim cnt As Integer = 0
        Dim dr As SQLiteDataReader

        ReDim rdata(0)

        If AutoAccess = True Then
            Open()
        End If

        ' The array is sized from this count, so the SELECTSTA query must return no more rows than
        ' it counts. Extra rows run past the bound and end in 10000 through the general Catch.
        cnt = GetRecordNumber(BasicTool.COLUMNAME.APNKETA.ToString, "")

        If cnt < 1 Then
            If AutoAccess = True Then
                Call Close()
            End If
            Return 0
        Else
            ' A count of 2 gives slots 0 to 2, each filled with a new structure.
            ReDim rdata(cnt)
            For i = 0 To cnt
                rdata(i) = New FileFormat.BRACSTAxStructure
            Next
        End If

        sqlCom = BasicTool.COMMON.SELECTSTA.ToString

        Try
            _command.CommandText = sqlCom
            dr = _command.ExecuteReader()
            ' Rows are stored from index 1, leaving slot 0 unused.
            cnt = 1
            While True
                If dr.Read() = False Then
                    Exit While
                End If
                Dim j As Integer = dr.FieldCount - 1
                ' NULL columns are skipped, and columns are matched by name. Names not listed,
                ' such as id columns, are ignored.
                For i = 0 To j
                    If dr.IsDBNull(i) = True Then
                        Continue For
                    End If
                    Dim colname As String = dr.GetName(i)
                    Select Case colname
                        Case BasicTool.COMMON.COLFUGO.ToString
                            rdata(cnt).Fugo = CType(dr.Item(BasicTool.COMMON.COLFUGO.ToString), String)
                        Case BasicTool.COMMON.COLSHAPEKEI.ToString
                            rdata(cnt).Shape.KEI = CType(dr.Item(BasicTool.COMMON.COLSHAPEKEI.ToString), String)
                        Case BasicTool.COMMON.COLSHAPEP1.ToString
                            rdata(cnt).Shape.P1 = CType(dr.Item(BasicTool.COMMON.COLSHAPEP1.ToString), Double)
                        Case BasicTool.COMMON.COLSHAPEP2.ToString
                            rdata(cnt).Shape.P2 = CType(dr.Item(BasicTool.COMMON.COLSHAPEP2.ToString), Double)
                        Case BasicTool.COMMON.COLSHAPEP3.ToString
                            rdata(cnt).Shape.P3 = CType(dr.Item(BasicTool.COMMON.COLSHAPEP3.ToString), Double)
                        Case BasicTool.COMMON.COLSHAPEP4.ToString
                            rdata(cnt).Shape.P4 = CType(dr.Item(BasicTool.COMMON.COLSHAPEP4.ToString), Double)
                        Case BasicTool.COMMON.COLSHAPEP5.ToString
                            rdata(cnt).Shape.P5 = CType(dr.Item(BasicTool.COMMON.COLSHAPEP5.ToString), Double)
                        Case BasicTool.COMMON.COLSHAPEMM.ToString
                            rdata(cnt).Shape.MM = CType(dr.Item(BasicTool.COMMON.COLSHAPEMM.ToString), Integer)
                        Case BasicTool.COMMON.COLACTIVEFLAG.ToString
                            rdata(cnt).ActiveFlag = CType(dr.Item(BasicTool.COMMON.COLACTIVEFLAG.ToString), Integer)
                        Case Else
                    End Select
                Next
                cnt = cnt + 1
            End While
            ' No row read despite a positive count becomes 10000; otherwise ret stays 0.
            If cnt < 2 Then ret = 10000
            dr.Close()
        Catch ex As SQLiteException
            ret = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ret = 10000
        Finally
            ' Closes the reader only if an exception bypassed the Close above.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try
        If ret <> 0 Then
            _succeeded = False
        End If
        If AutoAccess = True Then
            Call Close()
        End If

        Return ret

    End Function

    ''' <summary>
    ''' Runs the statement assembled from DELETESTA, DELETEFROM and the column tokens. Only when it
    ''' reports a negative count does it call DeleteFrom on the APNKETA table. Returns False on any
    ''' exception, a result WriteBRACSTA does not check.
    ''' </summary>
    Private Function ResetBracstaTable() As Boolean

        Dim ret As Boolean = True
        Dim sqlCom As String

        sqlCom = BasicTool.COMMON.DELETESTA.ToString
        sqlCom = sqlCom & BasicTool.COMMON.DELETEFROM.ToString
        sqlCom = sqlCom & BasicTool.COMMON.TBLIDFUGO.ToString
        sqlCom = sqlCom & BasicTool.COMMON.TBLKEI.ToString
        sqlCom = sqlCom & BasicTool.COMMON.TBLP1.ToString
        sqlCom = sqlCom & BasicTool.COMMON.TBLP2.ToString
        sqlCom = sqlCom & BasicTool.COMMON.TBLP3.ToString
        sqlCom = sqlCom & BasicTool.COMMON.TBLP4.ToString
        sqlCom = sqlCom & BasicTool.COMMON.TBLP5.ToString
        sqlCom = sqlCom & BasicTool.COMMON.TBLMM.ToString
        sqlCom = sqlCom & BasicTool.COMMON.DELETEEND.ToString
        Try
            _command.CommandText = sqlCom
            If _command.ExecuteNonQuery() < 0 Then
                Call DeleteFrom(BasicTool.COLUMNAME.APNKETA.ToString)
            End If
        Catch ex As Exception
            ret = False
        End Try

        Return ret

    End Function

#End Region

End Class
