' Stores material Fc coefficient sets in SQLite using two pairs of tables. Each control table
' (TblMateFcAll or MateFcAll) holds one row per coefficient set, with its name and use flag. Each
' detail table holds up to twenty coefficient records per set, keyed by TableID and RecordNameID.
' The write methods create the tables, insert one control row per array slot starting at index 1,
' and pass that slot's MATESTDxStructure to a detail writer under the same TableID. The read
' methods count the control rows, load them in TableID order into a 1-based array, and then fill
' in coefficients for each row; the single-set readers use only the first row whose UseFlag equals
' ColumnUse. All public methods open and close the connection themselves when AutoAccess is set,
' share _command, return an SQLite status (or 10000 for other failures), and clear _succeeded when
' they fail.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports GarroLor.FileFormat
Imports SCLib4.SCMathLib

Partial Public Class DB

#Region "变量定义及属性"
#End Region


#Region "私有变量定义"
#End Region


#Region "TblMateFcAll,表依次相对初值VALUE_MATE_FC"
    ''' <summary>
    ''' 写入TblMateFcAll，表依次相对初值VALUE_MATE_FC，返回错误码,
    ''' </summary>
    ''' <param name="TblMateFcCtrlData">表依次相对初值VALUE_MATE_FC</param>
    Public Function WriteTblMateFcAll(TblMateFcCtrlData() As MateFcCtrlxStructure) As Integer
        Dim sRet As Integer = 0
        Dim sSql As String
        Dim i As Integer
        ' The TblMateFc methods fall back to BasicTool.TableFile when DBname is empty or does not
        ' contain TableFileName. The MateFc methods further down skip this step and use whatever
        ' DBname already names.
        If (DBname = "" Or Not DBname.Contains(TableFileName)) Then DBname = BasicTool.TableFile
        ' With AutoAccess set, the connection is opened here and closed on every exit path below,
        ' including the early return for empty input.
        If (AutoAccess = True) Then Open()

        ' Both create calls run before the empty-input check, so the control and detail tables are
        ' set up even when nothing is written. Their Boolean results are not checked.
        CreateCtrlTable2()
        CreateCtrlSchema()
        ' Data starts at index 1 and slot 0 is never written. A Nothing array, or one holding only
        ' slot 0, returns 0 without inserting rows and without calling UpdateJobInfo.
        If TblMateFcCtrlData Is Nothing OrElse UBound(TblMateFcCtrlData) < 1 Then
            If (AutoAccess = True) Then Close()
            Return sRet
        End If

        ' The insert text uses named parameters and is built once outside the loop. Only the bound
        ' values change from row to row.
        sSql = Sql_INSERT_INTO & Sql_TblMateFcAll
        sSql += "(" & Sql_TblMateFcAll_TableID
        sSql += "," & Sql_TblMateFcAll_TableName
        sSql += "," & Sql_TblMateFcAll_UseFlag
        sSql += ")" & Sql_VALUES
        sSql += "(" & Sql_v_TblMateFcAll_TableID
        sSql += "," & Sql_v_TblMateFcAll_TableName
        sSql += "," & Sql_v_TblMateFcAll_UseFlag & ")"
        Try
            For i = 1 To UBound(TblMateFcCtrlData)
                ' _command is shared by every query in this class, so its parameter list must be
                ' emptied before each row. Otherwise values bound for an earlier row or statement
                ' would remain attached.
                _command.Parameters.Clear()
                ' TableID is the loop index, not the slot's TblID, so stored IDs always run
                ' 1..UBound. The same i is passed to WriteMateFcRecords, which ties the detail
                ' rows to this control row. Example: an array with indices 0..3 writes TableIDs 1,
                ' 2 and 3.
                _command.Parameters.Add(Sql_v_TblMateFcAll_TableID, DbType.Int16).Value = i
                _command.Parameters.Add(Sql_v_TblMateFcAll_TableName, DbType.String).Value = TblMateFcCtrlData(i).TableName
                _command.Parameters.Add(Sql_v_TblMateFcAll_UseFlag, DbType.String).Value = TblMateFcCtrlData(i).UseFlag
                _command.CommandText = sSql
                sRet = _command.ExecuteNonQuery
                ' ExecuteNonQuery returns the number of affected rows, so one inserted row is
                ' turned into SQLITE_OK.
                If sRet > 0 Then sRet = SQLITE_OK

                ' This result overwrites the control-row insert status, and the loop stops at the
                ' first table whose detail rows fail.
                sRet = WriteMateFcRecords(i, TblMateFcCtrlData(i).MateFC)
                If sRet <> SQLITE_OK Then Exit For
            Next i
        Catch SQLex As SQLiteException
            ' A SQLite failure reports its own error code. Any other exception records its message
            ' and reports 10000. Either one ends the loop, and the tables already inserted stay in
            ' the database.
            sRet = SQLex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            sRet = 10000
        End Try

        ' These methods only ever clear _succeeded; none of them sets it back to True.
        If (sRet <> SQLITE_OK) Then _succeeded = False
        If (AutoAccess = True) Then Close()
        ' UpdateJobInfo runs only after a fully successful write. When AutoAccess is set, it runs
        ' after the connection has already been closed.
        If (sRet = SQLITE_OK) Then UpdateJobInfo()
        Return sRet
    End Function
    ''' <summary>
    ''' 读取TblMateFcAll，表依次相对初值VALUE_MATE_FC，返回错误码
    ''' </summary>
    ''' <param name="TblMateFcCtrlData">表依次相对初值VALUE_MATE_FC</param>
    Public Function ReadTblMateFcAll(ByRef TblMateFcCtrlData() As MateFcCtrlxStructure) As Integer
        Dim sRet As Integer
        Dim i As Integer, sRecordNumber As Integer
        Dim sSql As String
        If (DBname = "" Or Not DBname.Contains(TableFileName)) Then DBname = BasicTool.TableFile
        If (AutoAccess = True) Then Open()
        ' The output is reset first, so an empty control table leaves the caller a one-slot array
        ' whose slot 0 is Nothing.
        ReDim TblMateFcCtrlData(0)

        ' A separate count query sizes the array before any rows are read.
        sRecordNumber = GetRecordNumber(Sql_TblMateFcAll, "")
        If sRecordNumber < 1 Then
            If (AutoAccess = True) Then Close()
            Return (0)
        End If

        ' The array is 1-based: slot i receives the i-th control row in TableID order, and slot 0
        ' stays Nothing.
        ReDim TblMateFcCtrlData(sRecordNumber)
        For i = 1 To sRecordNumber                          '按实际的记录数重新定义数组
            TblMateFcCtrlData(i) = New MateFcCtrlxStructure()
        Next i

        sSql = Sql_SELECT_From & Sql_TblMateFcAll & " ORDER BY TableID ASC" '按ID升序读取数据文件，未排序的数据
        Dim reader As SQLiteDataReader = Nothing
        Try
            _command.CommandText = sSql
            reader = _command.ExecuteReader()
            Dim iCount As Integer

            ' sRecordNumber is reused here as the next slot to fill. After the loop it is one more
            ' than the number of rows copied, which is why the checks below compare against 2 and
            ' loop to sRecordNumber - 1.
            sRecordNumber = 1   '记录数计数
            Do
                reader.Read()
                If (reader.HasRows) = False Then Exit Do

                For iCount = 0 To reader.FieldCount - 1
                    ' NULL columns are skipped and keep the structure's default value. Columns are
                    ' matched by name, so their position in the result set does not matter.
                    If Not reader.IsDBNull(iCount) Then
                        Dim name As String = reader.GetName(iCount)
                        Select Case name
                            Case Sql_TblMateFcAll_TableID
                                TblMateFcCtrlData(sRecordNumber).TblID = reader.Item(Sql_TblMateFcAll_TableID)
                            Case Sql_TblMateFcAll_TableName
                                TblMateFcCtrlData(sRecordNumber).TableName = reader.Item(Sql_TblMateFcAll_TableName)
                            Case Sql_TblMateFcAll_UseFlag
                                TblMateFcCtrlData(sRecordNumber).UseFlag = reader.Item(Sql_TblMateFcAll_UseFlag)
                        End Select
                    End If
                Next
                sRecordNumber += 1
            Loop While True
            reader.Close()

            ' Below 2 means no control row was copied even though the count query was positive,
            ' and that case is reported as 10000.
            If sRecordNumber < 2 Then
                sRet = 10000
            Else
                sRet = SQLITE_OK
                For i = 1 To sRecordNumber - 1
                    ' The loop stops at the first table whose ReadTblStdSections status is not
                    ' SQLITE_OK, and that status is returned.
                    sRet = ReadTblStdSections(TblMateFcCtrlData(i).TblID, TblMateFcCtrlData(i).MateFC)
                    If sRet <> SQLITE_OK Then Exit For
                Next i
            End If

        Catch SQLex As SQLiteException
            sRet = SQLex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            sRet = 10000
        Finally
            ' This closes the reader if an exception left it open. On the normal path it was
            ' already closed before the section reads reused _command.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        If (sRet <> SQLITE_OK) Then _succeeded = False
        If (AutoAccess = True) Then Close()
        Return sRet
    End Function
    ''' <summary>
    ''' 读取TblMateFc，表依次相对初值VALUE_MATE_FC，返回错误码
    ''' </summary>
    ''' <param name="TblMateFcData">表依次相对初值VALUE_MATE_FC</param>
    Public Function ReadTblMateFc(ByRef TblMateFcData As MATESTDxStructure) As Integer
        Dim sRet As Integer
        Dim i As Integer, sRecordNumber As Integer
        Dim sSql As String
        If (DBname = "" Or Not DBname.Contains(TableFileName)) Then DBname = BasicTool.TableFile
        If (AutoAccess = True) Then Open()
        ' The output starts as a new empty structure. The caller gets that empty set when the
        ' control table has no rows or no row matches ColumnUse.
        TblMateFcData = New MATESTDxStructure

        sRecordNumber = GetRecordNumber(Sql_TblMateFcAll, "")
        If sRecordNumber < 1 Then
            If (AutoAccess = True) Then Close()
            Return (0)
        End If

        ' The control rows go into a local array that is used only to choose which set to read; it
        ' is not returned.
        Dim VALUE_MATE_FC(sRecordNumber) As MateFcCtrlxStructure '临时版本
        For i = 1 To sRecordNumber
            VALUE_MATE_FC(i) = New MateFcCtrlxStructure()
        Next i

        sSql = Sql_SELECT_From & Sql_TblMateFcAll & " ORDER BY TableID ASC" '按ID升序读取数据文件，未排序的数据
        Dim reader As SQLiteDataReader = Nothing
        Try
            _command.CommandText = sSql
            reader = _command.ExecuteReader()
            Dim iCount As Integer

            sRecordNumber = 1   '记录数计数
            Do
                reader.Read()
                If (reader.HasRows) = False Then Exit Do

                For iCount = 0 To reader.FieldCount - 1
                    If Not reader.IsDBNull(iCount) Then
                        Dim name As String = reader.GetName(iCount)
                        Select Case name
                            Case Sql_TblMateFcAll_TableID
                                VALUE_MATE_FC(sRecordNumber).TblID = reader.Item(Sql_TblMateFcAll_TableID)
                            Case Sql_TblMateFcAll_TableName
                                VALUE_MATE_FC(sRecordNumber).TableName = reader.Item(Sql_TblMateFcAll_TableName)
                            Case Sql_TblMateFcAll_UseFlag
                                VALUE_MATE_FC(sRecordNumber).UseFlag = reader.Item(Sql_TblMateFcAll_UseFlag)
                        End Select
                    End If
                Next
                sRecordNumber += 1
            Loop While True
            reader.Close()

            If sRecordNumber < 2 Then
                sRet = 10000
            Else
                sRet = SQLITE_OK
                For i = 1 To sRecordNumber - 1
                    ' Only the first control row whose UseFlag equals ColumnUse is read, and its
                    ' sections fill TblMateFcData directly. If no row matches, sRet stays
                    ' SQLITE_OK. Example: if rows 2 and 3 both match, only row 2's TblID is read.
                    If VALUE_MATE_FC(i).UseFlag = ColumnUse Then
                        sRet = ReadTblStdSections(VALUE_MATE_FC(i).TblID, TblMateFcData)
                        Exit For
                    End If
                Next i
            End If

        Catch SQLex As SQLiteException
            sRet = SQLex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            sRet = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        If (sRet <> SQLITE_OK) Then _succeeded = False
        If (AutoAccess = True) Then Close()
        Return sRet
    End Function
#End Region


#Region "MateFcAll,Fc系数，依次可变"
    ''' <summary>
    ''' 写入MateFcAll，Fc系数，依次可变，返回错误码,
    ''' </summary>
    ''' <param name="MateFcCtrlData">Fc系数，依次可变</param>
    Public Function WriteMateFcAll(MateFcCtrlData() As MateFcCtrlxStructure) As Integer
        Dim sRet As Integer = 0
        Dim sSql As String
        Dim i As Integer
        ' Unlike WriteTblMateFcAll, this method does not redirect DBname, so it writes to
        ' whichever file DBname currently names.
        If (AutoAccess = True) Then Open()

        ' These create the MateFcAll pair, which uses the same column layout as the TblMateFcAll
        ' pair. Their Boolean results are not checked.
        CreateMateTable()
        CreateMateSchema()
        If MateFcCtrlData Is Nothing OrElse UBound(MateFcCtrlData) < 1 Then
            If (AutoAccess = True) Then Close()
            Return sRet
        End If

        sSql = Sql_INSERT_INTO & Sql_MateFcAll
        sSql += "(" & Sql_MateFcAll_TableID
        sSql += "," & Sql_MateFcAll_TableName
        sSql += "," & Sql_MateFcAll_UseFlag
        sSql += ")" & Sql_VALUES
        sSql += "(" & Sql_v_MateFcAll_TableID
        sSql += "," & Sql_v_MateFcAll_TableName
        sSql += "," & Sql_v_MateFcAll_UseFlag & ")"
        Try
            For i = 1 To UBound(MateFcCtrlData)
                _command.Parameters.Clear()
                ' As in WriteTblMateFcAll, TableID is the loop index i, and the same index links
                ' this control row to the rows written by WriteStdSections.
                _command.Parameters.Add(Sql_v_MateFcAll_TableID, DbType.Int16).Value = i
                _command.Parameters.Add(Sql_v_MateFcAll_TableName, DbType.String).Value = MateFcCtrlData(i).TableName
                _command.Parameters.Add(Sql_v_MateFcAll_UseFlag, DbType.String).Value = MateFcCtrlData(i).UseFlag
                _command.CommandText = sSql
                sRet = _command.ExecuteNonQuery
                If sRet > 0 Then sRet = SQLITE_OK

                ' This result overwrites the control-row insert status, and the loop stops at the
                ' first table whose WriteStdSections status is not SQLITE_OK.
                sRet = WriteStdSections(i, MateFcCtrlData(i).MateFC)
                If sRet <> SQLITE_OK Then Exit For
            Next i
        Catch SQLex As SQLiteException
            sRet = SQLex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            sRet = 10000
        End Try

        If (sRet <> SQLITE_OK) Then _succeeded = False
        If (AutoAccess = True) Then Close()
        If (sRet = SQLITE_OK) Then UpdateJobInfo()
        Return sRet
    End Function
    ''' <summary>
    ''' 读取MateFcAll，Fc系数，依次可变，返回错误码
    ''' </summary>
    ''' <param name="MateFcCtrlData">Fc系数，依次可变</param>
    Public Function ReadMateFcAll(ByRef MateFcCtrlData() As MateFcCtrlxStructure) As Integer
        Dim sRet As Integer
        Dim i As Integer, sRecordNumber As Integer
        Dim sSql As String
        If (AutoAccess = True) Then Open()
        ' The output is reset before the count, so an empty MateFcAll table leaves a one-slot
        ' array.
        ReDim MateFcCtrlData(0)

        sRecordNumber = GetRecordNumber(Sql_MateFcAll, "")
        If sRecordNumber < 1 Then
            If (AutoAccess = True) Then Close()
            Return (0)
        End If

        ReDim MateFcCtrlData(sRecordNumber)
        For i = 1 To sRecordNumber                          '按实际的记录数重新定义数组
            MateFcCtrlData(i) = New MateFcCtrlxStructure()
        Next i

        sSql = Sql_SELECT_From & Sql_MateFcAll & " ORDER BY TableID ASC" '按ID升序读取数据文件，未排序的数据
        Dim reader As SQLiteDataReader = Nothing
        Try
            _command.CommandText = sSql
            reader = _command.ExecuteReader()
            Dim iCount As Integer

            sRecordNumber = 1   '记录数计数
            Do
                reader.Read()
                If (reader.HasRows) = False Then Exit Do

                For iCount = 0 To reader.FieldCount - 1
                    If Not reader.IsDBNull(iCount) Then
                        Dim name As String = reader.GetName(iCount)
                        Select Case name
                            Case Sql_MateFcAll_TableID
                                MateFcCtrlData(sRecordNumber).TblID = reader.Item(Sql_MateFcAll_TableID)
                            Case Sql_MateFcAll_TableName
                                MateFcCtrlData(sRecordNumber).TableName = reader.Item(Sql_MateFcAll_TableName)
                            Case Sql_MateFcAll_UseFlag
                                MateFcCtrlData(sRecordNumber).UseFlag = reader.Item(Sql_MateFcAll_UseFlag)
                        End Select
                    End If
                Next
                sRecordNumber += 1
            Loop While True
            reader.Close()

            If sRecordNumber < 2 Then
                sRet = 10000
            Else
                sRet = SQLITE_OK
                For i = 1 To sRecordNumber - 1
                    ' The loop stops at the first table whose ReadStdSections status is not
                    ' SQLITE_OK, and that status is returned.
                    sRet = ReadStdSections(MateFcCtrlData(i).TblID, MateFcCtrlData(i).MateFC)
                    If sRet <> SQLITE_OK Then Exit For
                Next i
            End If

        Catch SQLex As SQLiteException
            sRet = SQLex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            sRet = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        If (sRet <> SQLITE_OK) Then _succeeded = False
        If (AutoAccess = True) Then Close()
        Return sRet
    End Function
    ''' <summary>
    ''' 读取MateFc，依次可变，返回错误码
    ''' </summary>
    ''' <param name="MateFcData">依次可变控制系数</param>
    Public Function ReadMateFc(ByRef MateFcData As MATESTDxStructure) As Integer
        Dim sRet As Integer
        Dim i As Integer, sRecordNumber As Integer
        Dim sSql As String
        If (AutoAccess = True) Then Open()
        MateFcData = New MATESTDxStructure

        ' This array is declared with one slot so it exists before the count check, then resized
        ' to the row count.
        Dim VALUE_MATE_FC(0) As MateFcCtrlxStructure '临时版本
        sRecordNumber = GetRecordNumber(Sql_MateFcAll, "")
        If sRecordNumber < 1 Then
            If (AutoAccess = True) Then Close()
            Return (0)
        End If

        ReDim VALUE_MATE_FC(sRecordNumber)
        For i = 1 To sRecordNumber
            VALUE_MATE_FC(i) = New MateFcCtrlxStructure()
        Next i

        sSql = Sql_SELECT_From & Sql_MateFcAll & " ORDER BY TableID ASC" '按ID升序读取数据文件，未排序的数据
        Dim reader As SQLiteDataReader = Nothing
        Try
            _command.CommandText = sSql
            reader = _command.ExecuteReader()
            Dim iCount As Integer

            sRecordNumber = 1   '记录数计数
            Do
                reader.Read()
                If (reader.HasRows) = False Then Exit Do

                For iCount = 0 To reader.FieldCount - 1
                    If Not reader.IsDBNull(iCount) Then
                        Dim name As String = reader.GetName(iCount)
                        Select Case name
                            Case Sql_MateFcAll_TableID
                                VALUE_MATE_FC(sRecordNumber).TblID = reader.Item(Sql_MateFcAll_TableID)
                            Case Sql_MateFcAll_TableName
                                VALUE_MATE_FC(sRecordNumber).TableName = reader.Item(Sql_MateFcAll_TableName)
                            Case Sql_MateFcAll_UseFlag
                                VALUE_MATE_FC(sRecordNumber).UseFlag = reader.Item(Sql_MateFcAll_UseFlag)
                        End Select
                    End If
                Next
                sRecordNumber += 1
            Loop While True
            reader.Close()

            If sRecordNumber < 2 Then
                ' Reaching here means the count was positive but no row was copied, which is
                ' reported as 10000.
                sRet = 10000
            Else
                sRet = SQLITE_OK
                For i = 1 To sRecordNumber - 1
                    ' Same selection rule as ReadTblMateFc: the first MateFcAll row with UseFlag
                    ' equal to ColumnUse wins, and the later rows are ignored.
                    If VALUE_MATE_FC(i).UseFlag = ColumnUse Then
                        sRet = ReadStdSections(VALUE_MATE_FC(i).TblID, MateFcData)
                        Exit For
                    End If
                Next i
            End If

        Catch SQLex As SQLiteException
            sRet = SQLex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            sRet = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        If (sRet <> SQLITE_OK) Then _succeeded = False
        If (AutoAccess = True) Then Close()
        Return sRet
    End Function
#End Region


#Region "建表"
    ''' <summary>
    ''' 创建跟Fc相关的表格,返回是否成功
    ''' </summary>
    Private Function CreateCtrlTable2() As Boolean
        Dim sSql As String
        Dim result As Boolean
        result = True

        ' The CREATE text is joined from the prefix constant and the column fragment constants
        ' with no separators added here, so each constant must carry its own punctuation.
        sSql = Sql_CREATE_TblMateFcAll
        sSql += Sql_FcAllCol_TableID
        sSql += Sql_FcAllCol_TableName
        sSql += Sql_FcAllCol_UseFlag
        Try
            _command.CommandText = sSql
            Dim i As Integer = _command.ExecuteNonQuery
            ' A negative result from ExecuteNonQuery clears the table's existing rows through
            ' DeleteFrom. The result is False only when an exception is thrown.
            If (i < 0) Then DeleteFrom(Sql_TblMateFcAll)

        Catch ex As Exception
            result = False
        End Try

        Return result
    End Function
    ''' <summary>
    ''' Works like CreateCtrlTable2 but for MateFcAll. It uses the same column fragments, so both
    ''' control tables share one layout.
    ''' </summary>
    Private Function CreateMateTable() As Boolean
        Dim sSql As String
        Dim result As Boolean
        result = True

        sSql = Sql_CREATE_MateFcAll
        sSql += Sql_FcAllCol_TableID
        sSql += Sql_FcAllCol_TableName
        sSql += Sql_FcAllCol_UseFlag
        Try
            _command.CommandText = sSql
            Dim i As Integer = _command.ExecuteNonQuery
            ' Same rule as CreateCtrlTable2: a negative count empties MateFcAll, and only an
            ' exception makes the result False.
            If (i < 0) Then DeleteFrom(Sql_MateFcAll)

        Catch ex As Exception
            result = False
        End Try

        Return result
    End Function
    ''' <summary>
    ''' Creates the TblMateFc detail table, filled by WriteMateFcRecords. RecordID is part of the
    ''' schema but is never bound by the inserts in this class.
    ''' </summary>
    Private Function CreateCtrlSchema() As Boolean
        Dim sSql As String
        Dim result As Boolean
        result = True

        sSql = Sql_CREATE_TblMateFc
        sSql += Sql_FcCol_RecordID
        sSql += Sql_FcCol_TableID
        sSql += Sql_FcCol_RecordNameID
        sSql += Sql_FcCol_FcShu
        sSql += Sql_FcCol_Fc
        Try
            _command.CommandText = sSql
            Dim i As Integer = _command.ExecuteNonQuery
            ' A negative count empties TblMateFc through DeleteFrom, which removes the detail rows
            ' of every set.
            If (i < 0) Then DeleteFrom(Sql_TblMateFc)

        Catch ex As Exception
            result = False
        End Try

        Return result
    End Function
    ''' <summary>
    ''' Creates the MateFc detail table from the same column fragments as CreateCtrlSchema, so both
    ''' detail tables share one layout.
    ''' </summary>
    Private Function CreateMateSchema() As Boolean
        Dim sSql As String
        Dim result As Boolean
        result = True

        sSql = Sql_CREATE_MateFc
        sSql += Sql_FcCol_RecordID
        sSql += Sql_FcCol_TableID
        sSql += Sql_FcCol_RecordNameID
        sSql += Sql_FcCol_FcShu
        sSql += Sql_FcCol_Fc
        Try
            _command.CommandText = sSql
            Dim i As Integer = _command.ExecuteNonQuery
            If (i < 0) Then DeleteFrom(Sql_MateFc)

        Catch ex As Exception
            result = False
        End Try

        Return result
    End Function
#End Region


#Region "函数"
    ''' <summary>
    ''' Inserts one detail row using the prepared sSql, which omits RecordID. One affected row gives
    ''' SQLITE_OK, zero rows gives 10000, and a negative count is returned unchanged.
    ''' </summary>
    Private Function InsertMateFcRow(sSql As String, sTblID As Integer, sValue As Integer, sFcShu As String, sFc As Double) As Integer
        _command.Parameters.Clear()
        ' TableID and RecordNameID are bound as Int16, so the set index and record number must fit
        ' in that range.
        _command.Parameters.Add(Sql_v_TblMateFc_TableID, DbType.Int16).Value = sTblID
        _command.Parameters.Add(Sql_v_TblMateFc_RecordNameID, DbType.Int16).Value = sValue
        _command.Parameters.Add(Sql_v_TblMateFc_FcShu, DbType.String).Value = sFcShu
        _command.Parameters.Add(Sql_v_TblMateFc_Fc, DbType.Double).Value = sFc
        _command.CommandText = sSql
        Dim sRet As Integer
        sRet = _command.ExecuteNonQuery
        If sRet > 0 Then
            sRet = SQLITE_OK
        ElseIf sRet = 0 Then
            sRet = 10000
        End If
        Return sRet
    End Function
    ''' <summary>
    ''' Copies one record into the matching member of MateFc, using the same numbering as
    ''' WriteMateFcRecords. Only FcShu and Fc are assigned, so the target member must already exist.
    ''' </summary>
    Private Function SetMateFcValue(ByRef MateFc As MATESTDxStructure, sRecordID As Integer, sFcShu As String, sFc As Double) As Integer
        Dim sRet As Integer = SQLITE_OK
        ' Record IDs 1-19 map to FFF to SSF (slots 01-19) and 20 maps to VOID, the same numbering
        ' WriteMateFcRecords uses. Any other ID is ignored and still returns SQLITE_OK.
        Select Case sRecordID
            Case 1 : MateFc.FFF.FcShu = sFcShu : MateFc.FFF.Fc = sFc
            Case 2 : MateFc.KUI.FcShu = sFcShu : MateFc.KUI.Fc = sFc
            Case 3 : MateFc.NNN.FcShu = sFcShu : MateFc.NNN.Fc = sFc
            Case 4 : MateFc.CCC.FcShu = sFcShu : MateFc.CCC.Fc = sFc
            Case 5 : MateFc.CFT.FcShu = sFcShu : MateFc.CFT.Fc = sFc
            Case 6 : MateFc.FCC.FcShu = sFcShu : MateFc.FCC.Fc = sFc
            Case 7 : MateFc.PPP.FcShu = sFcShu : MateFc.PPP.Fc = sFc
            Case 8 : MateFc.FGG.FcShu = sFcShu : MateFc.FGG.Fc = sFc
            Case 9 : MateFc.CFG.FcShu = sFcShu : MateFc.CFG.Fc = sFc
            Case 10 : MateFc.GGG.FcShu = sFcShu : MateFc.GGG.Fc = sFc
            Case 11 : MateFc.CGG.FcShu = sFcShu : MateFc.CGG.Fc = sFc
            Case 12 : MateFc.FBB.FcShu = sFcShu : MateFc.FBB.Fc = sFc
            Case 13 : MateFc.CFB.FcShu = sFcShu : MateFc.CFB.Fc = sFc
            Case 14 : MateFc.BBB.FcShu = sFcShu : MateFc.BBB.Fc = sFc
            Case 15 : MateFc.CBB.FcShu = sFcShu : MateFc.CBB.Fc = sFc
            Case 16 : MateFc.WWW.FcShu = sFcShu : MateFc.WWW.Fc = sFc
            Case 17 : MateFc.BWW.FcShu = sFcShu : MateFc.BWW.Fc = sFc
            Case 18 : MateFc.SSS.FcShu = sFcShu : MateFc.SSS.Fc = sFc
            Case 19 : MateFc.SSF.FcShu = sFcShu : MateFc.SSF.Fc = sFc
            Case 20 : MateFc.VOID.FcShu = sFcShu : MateFc.VOID.Fc = sFc
        End Select
        ' This method never reports a failure; an unmatched ID leaves MateFc unchanged.
        Return sRet
    End Function
    ''' <summary>
    ''' Writes up to twenty coefficient records for one set under sTblID. A Nothing structure writes
    ''' nothing and counts as success.
    ''' </summary>
    Private Function WriteMateFcRecords(sTblID As Integer, TblMateFc As MATESTDxStructure) As Integer
        Dim sRet As Integer = SQLITE_OK
        If (TblMateFc Is Nothing = True) Then Return sRet
        Dim sSql As String
        ' The insert text is built once and reused for each member. RecordNameID is fixed per
        ' member (FFF = 1 through VOID = 20), so readers depend on this order.
        sSql = Sql_INSERT_INTO & Sql_TblMateFc
        sSql += "(" & Sql_TblMateFc_TableID
        sSql += "," & Sql_TblMateFc_RecordNameID
        sSql += "," & Sql_TblMateFc_FcShu
        sSql += "," & Sql_TblMateFc_Fc
        sSql += ")" & Sql_VALUES
        sSql += "(" & Sql_v_TblMateFc_TableID
        sSql += "," & Sql_v_TblMateFc_RecordNameID
        sSql += "," & Sql_v_TblMateFc_FcShu
        sSql += "," & Sql_v_TblMateFc_Fc & ")"
        Try
            ' Members that are Nothing are skipped, so a table can have gaps in RecordNameID. The
            ' members after the first failing insert are not written, and sRet keeps its status.
            If TblMateFc.FFF IsNot Nothing Then sRet = InsertMateFcRow(sSql, sTblID, 1, TblMateFc.FFF.FcShu, TblMateFc.FFF.Fc)
            If sRet = SQLITE_OK AndAlso TblMateFc.KUI IsNot Nothing Then sRet = InsertMateFcRow(sSql, sTblID, 2, TblMateFc.KUI.FcShu, TblMateFc.KUI.Fc)
            If sRet = SQLITE_OK AndAlso TblMateFc.NNN IsNot Nothing Then sRet = InsertMateFcRow(sSql, sTblID, 3, TblMateFc.NNN.FcShu, TblMateFc.NNN.Fc)
            If sRet = SQLITE_OK AndAlso TblMateFc.CCC IsNot Nothing Then sRet = InsertMateFcRow(sSql, sTblID, 4, TblMateFc.CCC.FcShu, TblMateFc.CCC.Fc)
            If sRet = SQLITE_OK AndAlso TblMateFc.CFT IsNot Nothing Then sRet = InsertMateFcRow(sSql, sTblID, 5, TblMateFc.CFT.FcShu, TblMateFc.CFT.Fc)
            If sRet = SQLITE_OK AndAlso TblMateFc.FCC IsNot Nothing Then sRet = InsertMateFcRow(sSql, sTblID, 6, TblMateFc.FCC.FcShu, TblMateFc.FCC.Fc)
            If sRet = SQLITE_OK AndAlso TblMateFc.PPP IsNot Nothing Then sRet = InsertMateFcRow(sSql, sTblID, 7, TblMateFc.PPP.FcShu, TblMateFc.PPP.Fc)
            If sRet = SQLITE_OK AndAlso TblMateFc.FGG IsNot Nothing Then sRet = InsertMateFcRow(sSql, sTblID, 8, TblMateFc.FGG.FcShu, TblMateFc.FGG.Fc)
            If sRet = SQLITE_OK AndAlso TblMateFc.CFG IsNot Nothing Then sRet = InsertMateFcRow(sSql, sTblID, 9, TblMateFc.CFG.FcShu, TblMateFc.CFG.Fc)
            If sRet = SQLITE_OK AndAlso TblMateFc.GGG IsNot Nothing Then sRet = InsertMateFcRow(sSql, sTblID, 10, TblMateFc.GGG.FcShu, TblMateFc.GGG.Fc)
            If sRet = SQLITE_OK AndAlso TblMateFc.CGG IsNot Nothing Then sRet = InsertMateFcRow(sSql, sTblID, 11, TblMateFc.CGG.FcShu, TblMateFc.CGG.Fc)
            If sRet = SQLITE_OK AndAlso TblMateFc.FBB IsNot Nothing Then sRet = InsertMateFcRow(sSql, sTblID, 12, TblMateFc.FBB.FcShu, TblMateFc.FBB.Fc)
            If sRet = SQLITE_OK AndAlso TblMateFc.CFB IsNot Nothing Then sRet = InsertMateFcRow(sSql, sTblID, 13, TblMateFc.CFB.FcShu, TblMateFc.CFB.Fc)
            If sRet = SQLITE_OK AndAlso TblMateFc.BBB IsNot Nothing Then sRet = InsertMateFcRow(sSql, sTblID, 14, TblMateFc.BBB.FcShu, TblMateFc.BBB.Fc)
            If sRet = SQLITE_OK AndAlso TblMateFc.CBB IsNot Nothing Then sRet = InsertMateFcRow(sSql, sTblID, 15, TblMateFc.CBB.FcShu, TblMateFc.CBB.Fc)
            If sRet = SQLITE_OK AndAlso TblMateFc.WWW IsNot Nothing Then sRet = InsertMateFcRow(sSql, sTblID, 16, TblMateFc.WWW.FcShu, TblMateFc.WWW.Fc)
            If sRet = SQLITE_OK AndAlso TblMateFc.BWW IsNot Nothing Then sRet = InsertMateFcRow(sSql, sTblID, 17, TblMateFc.BWW.FcShu, TblMateFc.BWW.Fc)
            If sRet = SQLITE_OK AndAlso TblMateFc.SSS IsNot Nothing Then sRet = InsertMateFcRow(sSql, sTblID, 18, TblMateFc.SSS.FcShu, TblMateFc.SSS.Fc)
            If sRet = SQLITE_OK AndAlso TblMateFc.SSF IsNot Nothing Then sRet = InsertMateFcRow(sSql, sTblID, 19, TblMateFc.SSF.FcShu, TblMateFc.SSF.Fc)
            If sRet = SQLITE_OK AndAlso TblMateFc.VOID IsNot Nothing Then sRet = InsertMateFcRow(sSql, sTblID, 20, TblMateFc.VOID.FcShu, TblMateFc.VOID.Fc)
        Catch SQLex As SQLiteException
            ' An exception stops the remaining members, and the rows already inserted for this set
            ' stay in the table. The caller then stops its own loop as well.
            sRet = SQLex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            sRet = 10000
        End Try
        Return sRet
    End Function
#End Region


End Class
