' Loads control rows and their detail rows from SQLite into a 1-based array of
' ScadTekkinCtrlxStructure, switching between the control tables and the seigyo tables with one
' flag. LoadTableTree first counts the matching control rows to size the array, then reads them
' through the shared _command, closes that reader, and calls LoadDetailRecord once per row so each
' element also gets its D10 to D41 values. Both functions return 0 on success, the SQLite error
' code when SQLite throws, or 10000 for other failures. For non-SQLite exceptions the message is
' also left in _lastErrorMessage.
Option Explicit On

Imports System.Data.SQLite
Imports FileFormat
Imports GarroLor.clsLibRecInfo

Partial Public Class DB

    '******************************************************************************
    '  スキャード鉄筋：レコード取得(TBL_SCTKNN_CTRLX)
    '******************************************************************************
    Private Function LoadTableTree(tblID As Integer, ByRef recinfo() As ScadTekkinCtrlxStructure, Optional bSeigyoOnly As Boolean = False) As Integer
        ' Returns 0 when the table has no matching control rows. Returns 10000 when the count was
        ' positive but no row was read. Returns the SQLite error code if SQLite throws. Otherwise
        ' returns the first nonzero LoadDetailRecord code, or 0.
        Dim lResult As Integer
        ' Holds the code returned to the caller; it stays 0 unless a read fails or a detail load
        ' reports a nonzero code.
        Dim errCode As Integer = 0
        Dim tblname As String = ""
        Dim sqlExec As String = ""
        Dim sqlWhere As String = ""
        Dim reader As SQLiteDataReader = Nothing
        ' Loop index for creating elements and for the detail pass, running from 1 because slot 0
        ' of recinfo is never filled.
        Dim intRow As Integer
        ' First holds the count from GetRecordNumber to size the array, then is reset and reused
        ' as the index of the row being filled.
        Dim numRecords As Integer

        ' The flag picks the seigyo control table or the ordinary one, and the same flag is passed
        ' to LoadDetailRecord, so control and detail rows always come from the matching pair.
        If bSeigyoOnly Then
            tblname = clsSCD_CTRLX.TBL_SCTKNN_SEIGYO
        Else
            tblname = clsSCD_CTRLX.TBL_SCTKNN_CTRLX
        End If

        ' The parent-field constant has tblID appended directly as text, so the constant must end
        ' just before the value; for tblID 5 the clause ends in "5". The same clause drives both
        ' the count and the select, so both see the same rows.
        sqlWhere = clsSCD_CTRLX.FIELD_PARENT & tblID
        sqlExec = FIELD_SELECT & tblname & sqlWhere
        numRecords = GetRecordNumber(tblname, sqlWhere)                       ' レコード数
        ' With no matching rows the caller gets a single-slot array whose slot 0 is left as ReDim
        ' made it, and 0 is returned.
        If numRecords < 1 Then
            ReDim recinfo(0)
            lResult = 0
        Else
            ' Sized to the count so indexes 1 to numRecords are usable; for a count of 3 the array
            ' has slots 0 to 3, and slots 1 to 3 receive new objects below.
            ReDim recinfo(numRecords)                                       ' データセット作成
            For intRow = 1 To numRecords
                recinfo(intRow) = New ScadTekkinCtrlxStructure
            Next

            Try
                _command.CommandText = sqlExec
                reader = _command.ExecuteReader()
                ' Reset so each row read is stored in the next slot, starting at 1.
                numRecords = 0
                Do

                    reader.Read()
                    ' Ends the loop once Read leaves the reader without rows.
                    If reader.HasRows = False Then Exit Do

                    ' データセット作成
                    numRecords += 1                                             ' レコードカウント

                    ' Columns are matched by name rather than by position. NULL columns are
                    ' skipped and leave the element's existing value, and columns with any other
                    ' name are ignored.
                    For i = 0 To reader.FieldCount - 1                          ' フィールド数設定
                        If reader.IsDBNull(i) = False Then
                            Dim fieldName As String = reader.GetName(i)
                            Select Case fieldName
                                Case clsCMN.FIELD_TBLID
                                    recinfo(numRecords).TblID = reader(clsCMN.FIELD_TBLID)
                                Case clsCMN.FIELD_TBLNO
                                    recinfo(numRecords).TableNo = reader(clsCMN.FIELD_TBLNO)
                                Case clsCMN.FIELD_TBLNAME
                                    recinfo(numRecords).TableName = reader(clsCMN.FIELD_TBLNAME)
                                Case clsCMN.FIELD_USEFLAG
                                    recinfo(numRecords).UseFlag = reader(clsCMN.FIELD_USEFLAG)
                            End Select
                        End If
                    Next
                Loop
                ' The control reader is closed before the detail loop because each
                ' LoadDetailRecord call reassigns and executes the same _command.
                reader.Close()

                ' A positive count with no row actually read is reported as 10000 rather than 0,
                ' so the caller can tell it apart from an empty table.
                If numRecords = 0 Then
                    errCode = 10000
                Else
                    ' The first nonzero LoadDetailRecord code is kept and returned.
                    For intRow = 1 To numRecords
                        ' Each element is passed by reference, so LoadDetailRecord fills the array
                        ' entry itself; its own TblID and TableNo select the detail row.
                        Dim detailCode As Integer = LoadDetailRecord(recinfo(intRow).TblID, recinfo(intRow).TableNo, recinfo(intRow), bSeigyoOnly)
                        ' Every row is still loaded after a failure, but only the first nonzero
                        ' code is kept; detail codes 0, 10000, 5 give 10000.
                        If errCode = 0 Then errCode = detailCode
                    Next
                End If

            Catch ex As SQLiteException
                ' SQLite failures return the engine's error code and leave _lastErrorMessage
                ' unchanged.
                errCode = ex.ErrorCode
            Catch ex As Exception
                _lastErrorMessage = ex.Message                              ' エラーメッセージ
                ' Any other exception, including a failed implicit conversion of a column value,
                ' maps to the generic code 10000.
                errCode = 10000                                             ' エラーコード
            Finally
                ' Closes the reader only if an exception left it open; on the normal path it is
                ' already closed.
                If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
            End Try

            lResult = errCode
        End If

        Return lResult

    End Function

    '******************************************************************************
    '  スキャード鉄筋：レコード取得(1レコード)
    '******************************************************************************
    Private Function LoadDetailRecord(tblID As Integer, tblNo As Integer, ByRef recinfo As ScadTekkinCtrlxStructure, Optional bSeigyoOnly As Boolean = False) As Integer
        ' Stays 0 only when a detail row is found and read without an exception.
        Dim lResult As Integer = 0
        Dim errCode As Integer = 0
        Dim tblname As String = ""
        Dim sqlExec As String = ""
        Dim sqlWhere As String = ""
        Dim reader As SQLiteDataReader = Nothing

        ' Uses the seigyo detail table or the ordinary detail table, following the same flag
        ' LoadTableTree used for the control table.
        If bSeigyoOnly Then
            tblname = clsSCD_CTRLX.TBL_SCTKNN_SEIGYO_DETAIL
        Else
            tblname = clsSCD_CTRLX.TBL_SCTKNN_CTRLX_DETAIL
        End If

        ' Two constants with values appended as text; for tblID 3 and tblNo 2 the clause is the
        ' parent constant, "3", the table-number constant, "2", so FIELD_TABLENO must carry its
        ' own connector.
        sqlWhere = clsSCD_CTRLX.FIELD_PARENT & tblID & clsSCD_CTRLX.FIELD_TABLENO & tblNo
        sqlExec = FIELD_SELECT & tblname & sqlWhere

        ' Set True only after a row has been read. A row whose columns are all NULL still counts
        ' as found.
        Dim isNotNull As Boolean = False
        Try
            _command.CommandText = sqlExec
            reader = _command.ExecuteReader()
            ' Only the first returned row is used; any further rows matching the same parent and
            ' table number are not read.
            reader.Read()
            If reader.HasRows = True Then
                ' Each of the D10 to D41 groups is filled with the same five properties (MarkNo,
                ' OutSize, InSize, MoveDist, CircleNum) by column name. NULL or unlisted columns
                ' leave recinfo unchanged.
                For i = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(i) = False Then
                        Dim fieldName As String = reader.GetName(i)
                        Select Case fieldName
                            Case clsCMN.FIELD_TBLID
                                ' TblID and TableNo are also overwritten from the detail row when
                                ' those columns are present and not NULL.
                                recinfo.TblID = reader(clsCMN.FIELD_TBLID)
                            Case clsCMN.FIELD_TBLNO
                                recinfo.TableNo = reader(clsCMN.FIELD_TBLNO)
                            Case D10.FIELD_MARKNO
                                recinfo.D10.MarkNo = reader(D10.FIELD_MARKNO)
                            Case D10.FIELD_OUT_SIZE
                                recinfo.D10.OutSize = reader(D10.FIELD_OUT_SIZE)
                            Case D10.FIELD_IN_SIZE
                                recinfo.D10.InSize = reader(D10.FIELD_IN_SIZE)
                            Case D10.FIELD_MOVE_DIST
                                recinfo.D10.MoveDist = reader(D10.FIELD_MOVE_DIST)
                            Case D10.FIELD_CIRCLENUM
                                recinfo.D10.CircleNum = reader(D10.FIELD_CIRCLENUM)
                            Case D13.FIELD_MARKNO
                                recinfo.D13.MarkNo = reader(D13.FIELD_MARKNO)
                            Case D13.FIELD_OUT_SIZE
                                recinfo.D13.OutSize = reader(D13.FIELD_OUT_SIZE)
                            Case D13.FIELD_IN_SIZE
                                recinfo.D13.InSize = reader(D13.FIELD_IN_SIZE)
                            Case D13.FIELD_MOVE_DIST
                                recinfo.D13.MoveDist = reader(D13.FIELD_MOVE_DIST)
                            Case D13.FIELD_CIRCLENUM
                                recinfo.D13.CircleNum = reader(D13.FIELD_CIRCLENUM)
                            Case D16.FIELD_MARKNO
                                recinfo.D16.MarkNo = reader(D16.FIELD_MARKNO)
                            Case D16.FIELD_OUT_SIZE
                                recinfo.D16.OutSize = reader(D16.FIELD_OUT_SIZE)
                            Case D16.FIELD_IN_SIZE
                                recinfo.D16.InSize = reader(D16.FIELD_IN_SIZE)
                            Case D16.FIELD_MOVE_DIST
                                recinfo.D16.MoveDist = reader(D16.FIELD_MOVE_DIST)
                            Case D16.FIELD_CIRCLENUM
                                recinfo.D16.CircleNum = reader(D16.FIELD_CIRCLENUM)
                            Case D19.FIELD_MARKNO
                                recinfo.D19.MarkNo = reader(D19.FIELD_MARKNO)
                            Case D19.FIELD_OUT_SIZE
                                recinfo.D19.OutSize = reader(D19.FIELD_OUT_SIZE)
                            Case D19.FIELD_IN_SIZE
                                recinfo.D19.InSize = reader(D19.FIELD_IN_SIZE)
                            Case D19.FIELD_MOVE_DIST
                                recinfo.D19.MoveDist = reader(D19.FIELD_MOVE_DIST)
                            Case D19.FIELD_CIRCLENUM
                                recinfo.D19.CircleNum = reader(D19.FIELD_CIRCLENUM)
                            Case D22.FIELD_MARKNO
                                recinfo.D22.MarkNo = reader(D22.FIELD_MARKNO)
                            Case D22.FIELD_OUT_SIZE
                                recinfo.D22.OutSize = reader(D22.FIELD_OUT_SIZE)
                            Case D22.FIELD_IN_SIZE
                                recinfo.D22.InSize = reader(D22.FIELD_IN_SIZE)
                            Case D22.FIELD_MOVE_DIST
                                recinfo.D22.MoveDist = reader(D22.FIELD_MOVE_DIST)
                            Case D22.FIELD_CIRCLENUM
                                recinfo.D22.CircleNum = reader(D22.FIELD_CIRCLENUM)
                            Case D25.FIELD_MARKNO
                                recinfo.D25.MarkNo = reader(D25.FIELD_MARKNO)
                            Case D25.FIELD_OUT_SIZE
                                recinfo.D25.OutSize = reader(D25.FIELD_OUT_SIZE)
                            Case D25.FIELD_IN_SIZE
                                recinfo.D25.InSize = reader(D25.FIELD_IN_SIZE)
                            Case D25.FIELD_MOVE_DIST
                                recinfo.D25.MoveDist = reader(D25.FIELD_MOVE_DIST)
                            Case D25.FIELD_CIRCLENUM
                                recinfo.D25.CircleNum = reader(D25.FIELD_CIRCLENUM)
                            Case D29.FIELD_MARKNO
                                recinfo.D29.MarkNo = reader(D29.FIELD_MARKNO)
                            Case D29.FIELD_OUT_SIZE
                                recinfo.D29.OutSize = reader(D29.FIELD_OUT_SIZE)
                            Case D29.FIELD_IN_SIZE
                                recinfo.D29.InSize = reader(D29.FIELD_IN_SIZE)
                            Case D29.FIELD_MOVE_DIST
                                recinfo.D29.MoveDist = reader(D29.FIELD_MOVE_DIST)
                            Case D29.FIELD_CIRCLENUM
                                recinfo.D29.CircleNum = reader(D29.FIELD_CIRCLENUM)
                            Case D32.FIELD_MARKNO
                                recinfo.D32.MarkNo = reader(D32.FIELD_MARKNO)
                            Case D32.FIELD_OUT_SIZE
                                recinfo.D32.OutSize = reader(D32.FIELD_OUT_SIZE)
                            Case D32.FIELD_IN_SIZE
                                recinfo.D32.InSize = reader(D32.FIELD_IN_SIZE)
                            Case D32.FIELD_MOVE_DIST
                                recinfo.D32.MoveDist = reader(D32.FIELD_MOVE_DIST)
                            Case D32.FIELD_CIRCLENUM
                                recinfo.D32.CircleNum = reader(D32.FIELD_CIRCLENUM)
                            Case D35.FIELD_MARKNO
                                recinfo.D35.MarkNo = reader(D35.FIELD_MARKNO)
                            Case D35.FIELD_OUT_SIZE
                                recinfo.D35.OutSize = reader(D35.FIELD_OUT_SIZE)
                            Case D35.FIELD_IN_SIZE
                                recinfo.D35.InSize = reader(D35.FIELD_IN_SIZE)
                            Case D35.FIELD_MOVE_DIST
                                recinfo.D35.MoveDist = reader(D35.FIELD_MOVE_DIST)
                            Case D35.FIELD_CIRCLENUM
                                recinfo.D35.CircleNum = reader(D35.FIELD_CIRCLENUM)
                            Case D38.FIELD_MARKNO
                                recinfo.D38.MarkNo = reader(D38.FIELD_MARKNO)
                            Case D38.FIELD_OUT_SIZE
                                recinfo.D38.OutSize = reader(D38.FIELD_OUT_SIZE)
                            Case D38.FIELD_IN_SIZE
                                recinfo.D38.InSize = reader(D38.FIELD_IN_SIZE)
                            Case D38.FIELD_MOVE_DIST
                                recinfo.D38.MoveDist = reader(D38.FIELD_MOVE_DIST)
                            Case D38.FIELD_CIRCLENUM
                                recinfo.D38.CircleNum = reader(D38.FIELD_CIRCLENUM)
                            Case D41.FIELD_MARKNO
                                recinfo.D41.MarkNo = reader(D41.FIELD_MARKNO)
                            Case D41.FIELD_OUT_SIZE
                                recinfo.D41.OutSize = reader(D41.FIELD_OUT_SIZE)
                            Case D41.FIELD_IN_SIZE
                                recinfo.D41.InSize = reader(D41.FIELD_IN_SIZE)
                            Case D41.FIELD_MOVE_DIST
                                recinfo.D41.MoveDist = reader(D41.FIELD_MOVE_DIST)
                            Case D41.FIELD_CIRCLENUM
                                recinfo.D41.CircleNum = reader(D41.FIELD_CIRCLENUM)
                        End Select
                    End If
                Next
                isNotNull = True
            End If
            reader.Close()

            ' No matching detail row is reported as 10000, while recinfo keeps whatever values it
            ' already had.
            If isNotNull = False Then
                errCode = 10000
            End If

        Catch ex As SQLiteException
            ' As in LoadTableTree, SQLite errors return the engine code and other exceptions
            ' return 10000 with the message saved.
            errCode = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message                              ' エラーメッセージ
            errCode = 10000
        Finally
            ' Reached on every path; closes the reader only when an exception occurred before the
            ' explicit Close.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        lResult = errCode

        Return lResult

    End Function

End Class
