' Loads and saves foundation column section records (CCCSTAxStructure) for the DB class over
' SQLite. ReadFCCSTA runs a query through the shared _command and copies each row, column by
' column, into a 1-based array. The write methods hand the array to SaveStructures, can first
' record history with SaveWithHistory, and call UpdateJobInfo only when the save returns 0.
' ExecuteCommandBatch joins ColumnTypeString fragments into one statement and runs it on the same
' _command without opening the connection itself. The methods share AutoAccess, _command,
' _succeeded and _lastErrorMessage with the rest of the class.
Imports System.Data.SQLite
Imports SCLib4.BasicTool
Imports GarroLor.BasicTool
Imports GarroLor.FileFormat

Partial Public Class DB

    ''' <summary>
    ''' Returns 0 on success, the SQLite error code if the query fails, or 10000 when no row was
    ''' read or another exception occurred. rdata is replaced in every case, and index 0 is never
    ''' filled.
    ''' </summary>
    Public Function ReadFCCSTA(ByRef rdata() As CCCSTAxStructure, Optional ByVal whereinfo As String = "SELECT * FROM FCCSTA") As Integer

        Dim sqlstr As String

        Dim rnum As Integer
        Dim cpos As Integer

        Dim errflag As Integer

        Dim dr As SQLiteDataReader = Nothing

        Dim colstr As String

        errflag = 0

        ' Resetting the array first means that even the early return for an empty table hands back
        ' a fresh array, holding only the unused slot 0.
        ReDim rdata(0)

        ' When AutoAccess is set, this method owns the connection, so every path out closes it
        ' again: the early exit below and the end of the method.
        If AutoAccess = True Then
            Call Open()
        End If

        sqlstr = whereinfo

        Select Case sqlstr
            Case Is = ExtCmd.kkCSTA

                ' Only the kkCSTA command sizes the array from a row count. An empty filter counts
                ' the whole FCCSTA table.
                rnum = GetRecordNumber(TableName.FCCSTA, "")

                ' An empty table is not treated as an error: the method returns 0 before any query
                ' runs, and the caller gets an array with no records from index 1 up.
                If rnum < 1 Then

                    If AutoAccess = True Then

                        Call Close()

                    End If

                    ReadFCCSTA = 0

                    Exit Function

                End If

                ' Worked example: a count of 3 gives rdata(0 To 3), and slots 1 to 3 get new
                ' structures, so rows map to indexes 1, 2 and 3.
                ReDim rdata(rnum)

                For cpos = 1 To rnum
                    rdata(cpos) = New CCCSTAxStructure
                Next cpos

            Case Else

                ' For any other query, including the default SELECT, only one record slot at index
                ' 1 is prepared.
                ReDim rdata(1)
                rdata(1) = New CCCSTAxStructure

        End Select

        Try

            ' Whatever whereinfo holds is run as SQL text as it stands, so a caller can pass a
            ' filtered SELECT as well as the kkCSTA command.
            _command.CommandText = sqlstr
            dr = _command.ExecuteReader

            ' rnum now serves as the write index, starting at 1 to match the allocation above.
            ' After the loop it equals rows read plus one.
            rnum = 1
            Do
                dr.Read()

                ' The loop ends when HasRows is False.
                If dr.HasRows = False Then Exit Do

                ' Columns are matched by name, not position, so any column order or subset from
                ' the query works. Unlisted names are skipped, and NULL columns leave the field at
                ' its constructor default.
                For cpos = 0 To dr.FieldCount - 1

                    If dr.IsDBNull(cpos) = False Then

                        colstr = dr.GetName(cpos)

                        Select Case colstr
                            Case Is = ColumnName.Fugo

                                ' dr(...) is the reader's default Item property, so this reads the
                                ' same way as the other cases. Each Object value is converted
                                ' implicitly to the field's type, and a value that cannot convert
                                ' throws, which ends up as errflag 10000.
                                rdata(rnum).Fugo = dr(ColumnName.Fugo)
                            Case Is = ColumnName.KEIJYO


                                rdata(rnum).KEIJYO = dr.Item(ColumnName.KEIJYO)
                            Case Is = ColumnName.DX

                                rdata(rnum).DX = dr.Item(ColumnName.DX)
                            Case Is = ColumnName.DY

                                rdata(rnum).DY = dr.Item(ColumnName.DY)
                            Case Is = ColumnName.TypeRC

                                rdata(rnum).TypeRC = dr.Item(ColumnName.TypeRC)
                            Case Is = ColumnName.TFKEI

                                ' Columns prefixed T and B fill paired sub-structures with the
                                ' same member names: TKIN/BKIN, THOOP/BHOOP, TSIN/BSIN and
                                ' THABA/BHABA.
                                rdata(rnum).TKIN.FKEI = dr.Item(ColumnName.TFKEI)
                            Case Is = ColumnName.THKEI

                                rdata(rnum).TKIN.HKEI = dr.Item(ColumnName.THKEI)
                            Case Is = ColumnName.Tx1futo

                                rdata(rnum).TKIN.x1futo = dr.Item(ColumnName.Tx1futo)
                            Case Is = ColumnName.Tx1hoso

                                rdata(rnum).TKIN.x1hoso = dr.Item(ColumnName.Tx1hoso)
                            Case Is = ColumnName.Tx2futo

                                rdata(rnum).TKIN.x2futo = dr.Item(ColumnName.Tx2futo)
                            Case Is = ColumnName.Tx2hoso

                                rdata(rnum).TKIN.x2hoso = dr.Item(ColumnName.Tx2hoso)
                            Case Is = ColumnName.Ty1futo

                                rdata(rnum).TKIN.y1futo = dr.Item(ColumnName.Ty1futo)
                            Case Is = ColumnName.Ty1hoso

                                rdata(rnum).TKIN.y1hoso = dr.Item(ColumnName.Ty1hoso)
                            Case Is = ColumnName.Ty2futo

                                rdata(rnum).TKIN.y2futo = dr.Item(ColumnName.Ty2futo)
                            Case Is = ColumnName.Ty2hoso

                                rdata(rnum).TKIN.y2hoso = dr.Item(ColumnName.Ty2hoso)


                            Case Is = ColumnName.BFKEI

                                rdata(rnum).BKIN.FKEI = dr.Item(ColumnName.BFKEI)
                            Case Is = ColumnName.BHKEI

                                rdata(rnum).BKIN.HKEI = dr.Item(ColumnName.BHKEI)
                            Case Is = ColumnName.Bx1futo

                                rdata(rnum).BKIN.x1futo = dr.Item(ColumnName.Bx1futo)
                            Case Is = ColumnName.Bx1hoso

                                rdata(rnum).BKIN.x1hoso = dr.Item(ColumnName.Bx1hoso)
                            Case Is = ColumnName.Bx2futo

                                rdata(rnum).BKIN.x2futo = dr.Item(ColumnName.Bx2futo)
                            Case Is = ColumnName.Bx2hoso

                                rdata(rnum).BKIN.x2hoso = dr.Item(ColumnName.Bx2hoso)
                            Case Is = ColumnName.By1futo

                                rdata(rnum).BKIN.y1futo = dr.Item(ColumnName.By1futo)
                            Case Is = ColumnName.By1hoso

                                rdata(rnum).BKIN.y1hoso = dr.Item(ColumnName.By1hoso)
                            Case Is = ColumnName.By2futo

                                rdata(rnum).BKIN.y2futo = dr.Item(ColumnName.By2futo)
                            Case Is = ColumnName.By2hoso

                                rdata(rnum).BKIN.y2hoso = dr.Item(ColumnName.By2hoso)

                            Case Is = ColumnName.THOOPKEI

                                rdata(rnum).THOOP.KEI = dr.Item(ColumnName.THOOPKEI)
                            Case Is = ColumnName.TXNUM

                                rdata(rnum).THOOP.XNUM = dr.Item(ColumnName.TXNUM)
                            Case Is = ColumnName.TYNUM

                                rdata(rnum).THOOP.YNUM = dr.Item(ColumnName.TYNUM)
                            Case Is = ColumnName.TTYPS

                                rdata(rnum).THOOP.TYPS = dr.Item(ColumnName.TTYPS)

                            Case Is = ColumnName.TPIT

                                rdata(rnum).THOOP.PIT = dr.Item(ColumnName.TPIT)
                            Case Is = ColumnName.BHOOPKEI

                                rdata(rnum).BHOOP.KEI = dr.Item(ColumnName.BHOOPKEI)
                            Case Is = ColumnName.BXNUM

                                rdata(rnum).BHOOP.XNUM = dr.Item(ColumnName.BXNUM)

                            Case Is = ColumnName.BYNUM

                                rdata(rnum).BHOOP.YNUM = dr.Item(ColumnName.BYNUM)
                            Case Is = ColumnName.BTYPS

                                rdata(rnum).BHOOP.TYPS = dr.Item(ColumnName.BTYPS)

                            Case Is = ColumnName.BPIT

                                rdata(rnum).BHOOP.PIT = dr.Item(ColumnName.BPIT)

                            Case Is = ColumnName.TSFKEI

                                rdata(rnum).TSIN.FKEI = dr.Item(ColumnName.TSFKEI)
                            Case Is = ColumnName.TSHKEI

                                rdata(rnum).TSIN.HKEI = dr.Item(ColumnName.TSHKEI)
                            Case Is = ColumnName.TSxfuto

                                rdata(rnum).TSIN.xfuto = dr.Item(ColumnName.TSxfuto)
                            Case Is = ColumnName.TSxhoso

                                rdata(rnum).TSIN.xhoso = dr.Item(ColumnName.TSxhoso)
                            Case Is = ColumnName.TSyfuto

                                rdata(rnum).TSIN.yfuto = dr.Item(ColumnName.TSyfuto)
                            Case Is = ColumnName.TSyhoso

                                rdata(rnum).TSIN.yhoso = dr.Item(ColumnName.TSyhoso)
                            Case Is = ColumnName.TSDsx

                                rdata(rnum).TSIN.Dsx = dr.Item(ColumnName.TSDsx)
                            Case Is = ColumnName.TSDsy

                                rdata(rnum).TSIN.Dsy = dr.Item(ColumnName.TSDsy)

                            Case Is = ColumnName.BSFKEI

                                rdata(rnum).BSIN.FKEI = dr.Item(ColumnName.BSFKEI)
                            Case Is = ColumnName.BSHKEI

                                rdata(rnum).BSIN.HKEI = dr.Item(ColumnName.BSHKEI)
                            Case Is = ColumnName.BSxfuto

                                rdata(rnum).BSIN.xfuto = dr.Item(ColumnName.BSxfuto)
                            Case Is = ColumnName.BSxhoso

                                rdata(rnum).BSIN.xhoso = dr.Item(ColumnName.BSxhoso)
                            Case Is = ColumnName.BSyfuto

                                rdata(rnum).BSIN.yfuto = dr.Item(ColumnName.BSyfuto)
                            Case Is = ColumnName.BSyhoso

                                rdata(rnum).BSIN.yhoso = dr.Item(ColumnName.BSyhoso)
                            Case Is = ColumnName.BSDsx

                                rdata(rnum).BSIN.Dsx = dr.Item(ColumnName.BSDsx)
                            Case Is = ColumnName.BSDsy

                                rdata(rnum).BSIN.Dsy = dr.Item(ColumnName.BSDsy)

                            Case Is = ColumnName.TABHKEI

                                ' The TABHKEI and BABHKEI columns feed the KEI member of THABA and
                                ' BHABA, not a member named after the column.
                                rdata(rnum).THABA.KEI = dr.Item(ColumnName.TABHKEI)
                            Case Is = ColumnName.TABPIT

                                rdata(rnum).THABA.PIT = dr.Item(ColumnName.TABPIT)

                            Case Is = ColumnName.BABHKEI

                                rdata(rnum).BHABA.KEI = dr.Item(ColumnName.BABHKEI)
                            Case Is = ColumnName.BABPIT

                                rdata(rnum).BHABA.PIT = dr.Item(ColumnName.BABPIT)

                            Case Is = ColumnName.ActiveFlag

                                rdata(rnum).ActiveFlag = dr.Item(ColumnName.ActiveFlag)

                        End Select

                    End If

                Next cpos

                ' The index moves forward only after all columns of a row are copied.
                rnum = rnum + 1

            Loop

            ' rnum still at 1 means no row was read, which is reported as 10000 rather than as
            ' success.
            If rnum < 2 Then

                errflag = 10000

            End If

            dr.Close()

        Catch ex As SQLiteException

            ' Only the SQLite error code is kept here. _lastErrorMessage is set only in the
            ' general exception branch.
            errflag = ex.ErrorCode

        Catch ex As Exception

            ' Any other failure, such as a type conversion or an index past the end of rdata, is
            ' reported as 10000 with its message kept.
            _lastErrorMessage = ex.Message

            errflag = 10000

        Finally

            ' The Finally block closes the reader only if an exception skipped the Close inside
            ' Try, because closing it twice is not needed.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()

        End Try

        ' The Integer is tested as a Boolean, so any nonzero code counts as failure. _succeeded is
        ' only ever cleared here, never set back to True.
        If errflag Then

            _succeeded = False

        End If

        If AutoAccess = True Then

            Call Close()

        End If

        ' Returns the same code that decided _succeeded above.
        ReadFCCSTA = errflag

        Exit Function


    End Function


    ''' <summary>
    ''' Returns False only if building or running the command throws. A negative result from
    ''' ExecuteNonQuery still returns True after the table is cleared.
    ''' </summary>
    Private Function ExecuteCommandBatch() As Boolean

        Dim sqlstr As String

        ExecuteCommandBatch = True

        ' The statement is built from fixed fragments in a set order. The column groups follow the
        ' same T/B grouping that ReadFCCSTA fills, with ActiveFlag placed near the start and TDSIN
        ' at the end.
        sqlstr = ColumnTypeString.FCCSTA0

        sqlstr = sqlstr & ColumnTypeString.FNUM

        sqlstr = sqlstr & ColumnTypeString.FCCSTA1

        sqlstr = sqlstr & ColumnTypeString.ActiveFlag

        sqlstr = sqlstr & ColumnTypeString.FCCSTA2

        sqlstr = sqlstr & ColumnTypeString.FCCSTA3

        sqlstr = sqlstr & ColumnTypeString.FCCSTA4

        sqlstr = sqlstr & ColumnTypeString.TKIN.FKEI
        sqlstr = sqlstr & ColumnTypeString.TKIN.HKEI
        sqlstr = sqlstr & ColumnTypeString.TKIN.x1futo
        sqlstr = sqlstr & ColumnTypeString.TKIN.x1hoso
        sqlstr = sqlstr & ColumnTypeString.TKIN.x2futo
        sqlstr = sqlstr & ColumnTypeString.TKIN.x2hoso
        sqlstr = sqlstr & ColumnTypeString.TKIN.y1futo
        sqlstr = sqlstr & ColumnTypeString.TKIN.y1hoso
        sqlstr = sqlstr & ColumnTypeString.TKIN.y2futo
        sqlstr = sqlstr & ColumnTypeString.TKIN.y2hoso

        sqlstr = sqlstr & ColumnTypeString.BKIN.FKEI
        sqlstr = sqlstr & ColumnTypeString.BKIN.HKEI
        sqlstr = sqlstr & ColumnTypeString.BKIN.x1futo
        sqlstr = sqlstr & ColumnTypeString.BKIN.x1hoso
        sqlstr = sqlstr & ColumnTypeString.BKIN.x2futo
        sqlstr = sqlstr & ColumnTypeString.BKIN.x2hoso
        sqlstr = sqlstr & ColumnTypeString.BKIN.y1futo
        sqlstr = sqlstr & ColumnTypeString.BKIN.y1hoso
        sqlstr = sqlstr & ColumnTypeString.BKIN.y2futo
        sqlstr = sqlstr & ColumnTypeString.BKIN.y2hoso

        sqlstr = sqlstr & ColumnTypeString.THOOP.KEI
        sqlstr = sqlstr & ColumnTypeString.THOOP.XNUM
        sqlstr = sqlstr & ColumnTypeString.THOOP.YNUM
        sqlstr = sqlstr & ColumnTypeString.THOOP.TYPS
        sqlstr = sqlstr & ColumnTypeString.THOOP.PIT

        sqlstr = sqlstr & ColumnTypeString.BHOOP.KEI
        sqlstr = sqlstr & ColumnTypeString.BHOOP.XNUM
        sqlstr = sqlstr & ColumnTypeString.BHOOP.YNUM
        sqlstr = sqlstr & ColumnTypeString.BHOOP.TYPS
        sqlstr = sqlstr & ColumnTypeString.BHOOP.PIT

        sqlstr = sqlstr & ColumnTypeString.TSIN.FKEI
        sqlstr = sqlstr & ColumnTypeString.TSIN.HKEI
        sqlstr = sqlstr & ColumnTypeString.TSIN.xfuto
        sqlstr = sqlstr & ColumnTypeString.TSIN.xhoso
        sqlstr = sqlstr & ColumnTypeString.TSIN.yfuto
        sqlstr = sqlstr & ColumnTypeString.TSIN.yhoso
        sqlstr = sqlstr & ColumnTypeString.TSIN.Dsx
        sqlstr = sqlstr & ColumnTypeString.TSIN.Dsy

        sqlstr = sqlstr & ColumnTypeString.BSIN.FKEI
        sqlstr = sqlstr & ColumnTypeString.BSIN.HKEI
        sqlstr = sqlstr & ColumnTypeString.BSIN.xfuto
        sqlstr = sqlstr & ColumnTypeString.BSIN.xhoso
        sqlstr = sqlstr & ColumnTypeString.BSIN.yfuto
        sqlstr = sqlstr & ColumnTypeString.BSIN.yhoso
        sqlstr = sqlstr & ColumnTypeString.BSIN.Dsx
        sqlstr = sqlstr & ColumnTypeString.BSIN.Dsy

        sqlstr = sqlstr & ColumnTypeString.THABA.KEI
        sqlstr = sqlstr & ColumnTypeString.THABA.PIT

        sqlstr = sqlstr & ColumnTypeString.BHABA.KEI
        sqlstr = sqlstr & ColumnTypeString.BHABA.PIT

        sqlstr = sqlstr & ColumnTypeString.TDSIN

        ' No Open or Close happens here, so the caller must have the connection open on _command
        ' first.
        Try

            _command.CommandText = sqlstr

            ' A negative affected-row count from the statement triggers DeleteFrom on FCCSTA.
            If _command.ExecuteNonQuery() < 0 Then

                Call DeleteFrom(TableName.FCCSTA)

            End If

        Catch ex As Exception
            ExecuteCommandBatch = False

        End Try

    End Function

    ''' <summary>
    ''' Saves foundation column section records to FCCSTA (ReadFCCSTA's table), as WriteCCCSTA saves
    ''' CCCSTA. Returns the result of SaveStructures, where 0 means success.
    ''' </summary>
    Public Function WriteFCCSTA(ByVal wdata() As FileFormat.CCCSTAxStructure, Optional ByVal HistoryFlag As Boolean = False) As Integer
        ' History is written before the save and whatever the save's result, so it is recorded
        ' even when SaveStructures then fails.
        If HistoryFlag Then Call SaveWithHistory(TableName.FCCSTA, wdata)
        WriteFCCSTA = SaveStructures(TableName.FCCSTA, wdata)
        ' Job info is refreshed only when SaveStructures reports 0.
        If WriteFCCSTA = 0 Then Call Me.UpdateJobInfo()
    End Function

    ''' <summary>
    ''' Saves column section records to the CCCSTA table and returns SaveStructures' result, where 0
    ''' means success. On success it also refreshes job info and rewrites the polygon and detail
    ''' arrays.
    ''' </summary>
    Public Function WriteCCCSTA(ByVal wdata() As FileFormat.CCCSTAxStructure, Optional ByVal HistoryFlag As Boolean = False) As Integer

        If HistoryFlag Then

            ' As in WriteFCCSTA, history is saved first and regardless of whether the following
            ' save succeeds.
            Call SaveWithHistory(TableName.CCCSTA, wdata)

        End If

        WriteCCCSTA = SaveStructures(TableName.CCCSTA, wdata)

        If WriteCCCSTA = 0 Then
            Call Me.UpdateJobInfo()

            ' The development flag only picks the Boolean passed on: True when StaChangePolyCalc1
            ' is off, False when it is on. Both branches run only after a successful save and
            ' after UpdateJobInfo.
            If BasicTool.DevelopmentFlag.StaChangePolyCalc1 Then

                Call WritePolygonAndDetailArrays(False)

            Else

                Call WritePolygonAndDetailArrays(True)

            End If

        End If

    End Function


End Class
