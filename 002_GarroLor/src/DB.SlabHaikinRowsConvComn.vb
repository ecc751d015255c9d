' Copies rows between SQLite tables and 1-based arrays of FileFormat structures, where slot 0 is
' never filled. WriteTblConvComnAll empties the tblconvcomn table through CreateTables4 and
' RunSqlBatch. It then inserts one control row per array entry and passes that entry's rows to
' SaveHarakinRows. ReadTblConvComnAll reverses this, loading each control row's table through
' LoadHarakinRows and falling back to DefaultDataSet on failure. All methods share _command,
' DBname, AutoAccess, _succeeded and _lastErrorMessage, and they return 0 on success, a SQLite
' error code, or 10000 for other failures.
Option Strict On
Imports System.Data.SQLite
Partial Public Class DB
    ''' <summary>
    ''' Fills SHaikin with the tblslabhaikin rows selected by the filter built from cnt. It returns
    ''' 0 when the count query finds nothing, 10000 when no row is read or a non-SQLite exception
    ''' occurs, and the provider's ErrorCode for a SQLiteException.
    ''' </summary>
    Private Function LoadSlabHaikin(ByVal cnt As Integer, ByRef SHaikin() As FileFormat.TblSlabHaikinxStructure) As Integer
        Dim ret As Integer  'Return Value
        Dim sqlstr As String 'SQL string
        Dim IData As Integer
        Dim RecNum As Integer
        Dim reader As SQLiteDataReader = Nothing
        Dim i As Integer
        Dim fld As Integer
        Dim fldname As String
        ret = 0
        '構造体初期化
        ReDim SHaikin(0)
        ' The same filter text serves two purposes: it goes to GetRecordNumber for the count, and
        ' it becomes the SELECT once select_from is put in front of it.
        sqlstr = My.Resources.tblslabhaikin_id & cnt.ToString
        RecNum = GetRecordNumber(My.Resources.tblslabhaikin, sqlstr)
        If RecNum < 1 Then
            LoadSlabHaikin = 0
            Exit Function
        End If
        ' The array is sized RecNum+1 so rows land in slots 1..RecNum. Each slot gets a fresh
        ' structure, so a field whose column is null or absent keeps its New value.
        ReDim SHaikin(RecNum)
        For i = 1 To RecNum
            SHaikin(i) = New FileFormat.TblSlabHaikinxStructure
        Next
        sqlstr = My.Resources.select_from & sqlstr
        Try
            _command.CommandText = sqlstr
            reader = _command.ExecuteReader
            ' IData is the 1-based slot for the current row; after three rows it has reached 4.
            IData = 1
            Do
                reader.Read()
                If Not reader.HasRows Then Exit Do
                For fld = 0 To reader.FieldCount - 1
                    ' Columns are matched by name against resource strings, so their order in the
                    ' result does not matter. Names that match no Case are ignored, and null
                    ' values are skipped so the field keeps its default.
                    If reader.IsDBNull(fld) = False Then
                        fldname = reader.GetName(fld)
                        Select Case fldname
                            Case My.Resources.fugo
                                ' Under Option Strict each value is converted with CStr, CDbl or
                                ' CInt; a value that cannot convert throws and ends in the generic
                                ' catch with 10000.
                                SHaikin(IData).Fugo = CStr(reader.Item(My.Resources.fugo))
                            Case My.Resources.syu
                                SHaikin(IData).SYU = CStr(reader.Item(My.Resources.syu))
                            Case My.Resources.Atu
                                SHaikin(IData).ATU = CDbl(reader.Item(My.Resources.Atu))
                            Case My.Resources.jyu
                                SHaikin(IData).JYU = CDbl(reader.Item(My.Resources.jyu))
                            Case My.Resources.htyp
                                SHaikin(IData).HTyp = CStr(reader.Item(My.Resources.htyp))
                            Case My.Resources.hoko
                                SHaikin(IData).HOKO = CStr(reader.Item(My.Resources.hoko))
                            Case My.Resources.meutek_kei1
                                ' Each *TEK group is filled from three columns: KEI1 and KEI2 as
                                ' text, PIT as a Double.
                                SHaikin(IData).MEUTEK.KEI1 = CStr(reader.Item(My.Resources.meutek_kei1))
                            Case My.Resources.meutek_kei2
                                SHaikin(IData).MEUTEK.KEI2 = CStr(reader.Item(My.Resources.meutek_kei2))
                            Case My.Resources.meutek_pit
                                SHaikin(IData).MEUTEK.PIT = CDbl(reader.Item(My.Resources.meutek_pit))
                            Case My.Resources.medtek_kei1
                                SHaikin(IData).MEDTEK.KEI1 = CStr(reader.Item(My.Resources.medtek_kei1))
                            Case My.Resources.medtek_kei2
                                SHaikin(IData).MEDTEK.KEI2 = CStr(reader.Item(My.Resources.medtek_kei2))
                            Case My.Resources.medtek_pit
                                SHaikin(IData).MEDTEK.PIT = CDbl(reader.Item(My.Resources.medtek_pit))
                            Case My.Resources.mcutek_kei1
                                SHaikin(IData).MCUTEK.KEI1 = CStr(reader.Item(My.Resources.mcutek_kei1))
                            Case My.Resources.mcutek_kei2
                                SHaikin(IData).MCUTEK.KEI2 = CStr(reader.Item(My.Resources.mcutek_kei2))
                            Case My.Resources.mcutek_pit
                                SHaikin(IData).MCUTEK.PIT = CDbl(reader.Item(My.Resources.mcutek_pit))
                            Case My.Resources.mcdtek_kei1
                                SHaikin(IData).MCDTEK.KEI1 = CStr(reader.Item(My.Resources.mcdtek_kei1))
                            Case My.Resources.mcdtek_kei2
                                SHaikin(IData).MCDTEK.KEI2 = CStr(reader.Item(My.Resources.mcdtek_kei2))
                            Case My.Resources.mcdtek_pit
                                SHaikin(IData).MCDTEK.PIT = CDbl(reader.Item(My.Resources.mcdtek_pit))
                            Case My.Resources.maxutek_kei1
                                SHaikin(IData).MAXUTEK.KEI1 = CStr(reader.Item(My.Resources.maxutek_kei1))
                            Case My.Resources.maxutek_kei2
                                SHaikin(IData).MAXUTEK.KEI2 = CStr(reader.Item(My.Resources.maxutek_kei2))
                            Case My.Resources.maxutek_pit
                                SHaikin(IData).MAXUTEK.PIT = CDbl(reader.Item(My.Resources.maxutek_pit))
                            Case My.Resources.maxdtek_kei1
                                SHaikin(IData).MAXDTEK.KEI1 = CStr(reader.Item(My.Resources.maxdtek_kei1))
                            Case My.Resources.maxdtek_kei2
                                SHaikin(IData).MAXDTEK.KEI2 = CStr(reader.Item(My.Resources.maxdtek_kei2))
                            Case My.Resources.maxdtek_pit
                                SHaikin(IData).MAXDTEK.PIT = CDbl(reader.Item(My.Resources.maxdtek_pit))

                            Case My.Resources.seutek_kei1
                                SHaikin(IData).SEUTEK.KEI1 = CStr(reader.Item(My.Resources.seutek_kei1))
                            Case My.Resources.seutek_kei2
                                SHaikin(IData).SEUTEK.KEI2 = CStr(reader.Item(My.Resources.seutek_kei2))
                            Case My.Resources.seutek_pit
                                SHaikin(IData).SEUTEK.PIT = CDbl(reader.Item(My.Resources.seutek_pit))
                            Case My.Resources.sedtek_kei1
                                SHaikin(IData).SEDTEK.KEI1 = CStr(reader.Item(My.Resources.sedtek_kei1))
                            Case My.Resources.sedtek_kei2
                                SHaikin(IData).SEDTEK.KEI2 = CStr(reader.Item(My.Resources.sedtek_kei2))
                            Case My.Resources.sedtek_pit
                                SHaikin(IData).SEDTEK.PIT = CDbl(reader.Item(My.Resources.sedtek_pit))
                            Case My.Resources.scutek_kei1
                                SHaikin(IData).SCUTEK.KEI1 = CStr(reader.Item(My.Resources.scutek_kei1))
                            Case My.Resources.scutek_kei2
                                SHaikin(IData).SCUTEK.KEI2 = CStr(reader.Item(My.Resources.scutek_kei2))
                            Case My.Resources.scutek_pit
                                SHaikin(IData).SCUTEK.PIT = CDbl(reader.Item(My.Resources.scutek_pit))
                            Case My.Resources.scdtek_kei1
                                SHaikin(IData).SCDTEK.KEI1 = CStr(reader.Item(My.Resources.scdtek_kei1))
                            Case My.Resources.scdtek_kei2
                                SHaikin(IData).SCDTEK.KEI2 = CStr(reader.Item(My.Resources.scdtek_kei2))
                            Case My.Resources.scdtek_pit
                                SHaikin(IData).SCDTEK.PIT = CDbl(reader.Item(My.Resources.scdtek_pit))
                            Case My.Resources.sayutek_kei1
                                SHaikin(IData).SAYUTEK.KEI1 = CStr(reader.Item(My.Resources.sayutek_kei1))
                            Case My.Resources.sayutek_kei2
                                SHaikin(IData).SAYUTEK.KEI2 = CStr(reader.Item(My.Resources.sayutek_kei2))
                            Case My.Resources.sayutek_pit
                                SHaikin(IData).SAYUTEK.PIT = CDbl(reader.Item(My.Resources.sayutek_pit))
                            Case My.Resources.saydtek_kei1
                                SHaikin(IData).SAYDTEK.KEI1 = CStr(reader.Item(My.Resources.saydtek_kei1))
                            Case My.Resources.saydtek_kei2
                                SHaikin(IData).SAYDTEK.KEI2 = CStr(reader.Item(My.Resources.saydtek_kei2))
                            Case My.Resources.saydtek_pit
                                SHaikin(IData).SAYDTEK.PIT = CDbl(reader.Item(My.Resources.saydtek_pit))
                            Case My.Resources.hn1atu
                                ' The HN1/HN2 pairs take ATU and LNG values as Doubles in the same
                                ' way as the top-level ATU and JYU.
                                SHaikin(IData).HN1ATU = CDbl(reader.Item(My.Resources.hn1atu))
                            Case My.Resources.hn1lng
                                SHaikin(IData).HN1LNG = CDbl(reader.Item(My.Resources.hn1lng))
                            Case My.Resources.hn2atu
                                SHaikin(IData).HN2ATU = CDbl(reader.Item(My.Resources.hn2atu))
                            Case My.Resources.hn2lng
                                SHaikin(IData).HN2LNG = CDbl(reader.Item(My.Resources.hn2lng))
                            Case My.Resources.rec_activeflag
                                SHaikin(IData).ActiveFlag = CInt(reader.Item(My.Resources.rec_activeflag))
                        End Select
                    End If
                Next
                IData = IData + 1
            Loop
            ' IData still at 1 means no row went through the field loop; this returns 10000,
            ' unlike the count-based exit above, which returns 0.
            If IData < 2 Then
                ret = 10000
            End If
            reader.Close()
        Catch e As SQLiteException
            ' SQLite failures return the provider's own code so callers can tell them from 10000;
            ' only other exceptions record _lastErrorMessage.
            ret = e.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ret = 10000
        Finally
            ' Closing again here covers the exception paths that skip the Close inside the Try.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        LoadSlabHaikin = ret
    End Function
    ''' <summary>
    ''' Replaces the whole tblconvcomn table with the entries in slots 1..UBound, then writes each
    ''' entry's row set through SaveHarakinRows under the same id.
    ''' </summary>
    Public Function WriteTblConvComnAll(ByVal TblConvComnCtrlData() As FileFormat.TblConvComnCtrlxStructure) As Integer
        Dim ret As Integer  'Return Value
        Dim sqlstr As String 'SQL string
        Dim i As Integer
        ret = 0
        ' An empty DBname, or one without the table-file suffix, is redirected to
        ' BasicTool.TableFile; ReadTblConvComnAll applies the same rule, so both work on the same
        ' file.
        If DBname = "" OrElse DBname.Contains(My.Resources.tablefilename_suffix) = False Then
            DBname = BasicTool.TableFile
        End If
        ' With AutoAccess the method opens and closes the connection itself; otherwise the
        ' connection is left as the caller set it.
        If AutoAccess Then Open()
        '"drop table if exists tblconvcomn" と　"create tblconvcomn " を行う
        CreateTables4()
        ' The table is emptied before the input is checked, so a Nothing or empty array still
        ' leaves it with no rows and returns 0.
        RunSqlBatch()
        ' UBound below 1 means only slot 0 exists, which is never written; a one-element array
        ' therefore counts as empty.
        If TblConvComnCtrlData Is Nothing OrElse UBound(TblConvComnCtrlData) < 1 Then
            If AutoAccess Then Close()
            WriteTblConvComnAll = ret
            Exit Function
        End If
        '"insert into tblconvcomn values" の文字列を作成
        sqlstr = My.Resources.insert_into
        sqlstr = sqlstr & My.Resources.tblconvcomn_insert
        sqlstr = sqlstr & My.Resources.values
        sqlstr = sqlstr & My.Resources.lpare
        ' The three placeholders are added in column order id, name, use flag, and are filled by
        ' the parameters added in the loop.
        sqlstr = sqlstr & My.Resources.tblid_paramname
        sqlstr = sqlstr & My.Resources.tblnm_paramname
        sqlstr = sqlstr & My.Resources.useflg_paramname
        sqlstr = sqlstr & My.Resources.rpare
        Try
            ' Entry i is stored under id i, its position, not its own TblID field, and the same i
            ' goes to SaveHarakinRows, so the control row and its child rows share a key. The
            ' third entry is stored as id 3 even if its TblID holds another value.
            For i = 1 To UBound(TblConvComnCtrlData)
                ' _command is reused for every statement, so parameters from the previous pass
                ' must be cleared before new ones are added.
                _command.Parameters.Clear()
                _command.Parameters.Add(My.Resources.tblid_highpramid, System.Data.DbType.Int16).Value = i
                _command.Parameters.Add(My.Resources.tblnm_highpramname, System.Data.DbType.String).Value = TblConvComnCtrlData(i).TableName
                _command.Parameters.Add(My.Resources.useflg_highpramname, System.Data.DbType.String).Value = TblConvComnCtrlData(i).UseFlag
                _command.CommandText = sqlstr
                ret = _command.ExecuteNonQuery()
                ' The insert's row count is turned into 0. The next line then overwrites ret, and
                ' the loop stops at the first entry whose SaveHarakinRows fails.
                If ret > 0 Then ret = 0
                ret = SaveHarakinRows(i, TblConvComnCtrlData(i).TblConvComn)
                If ret <> 0 Then Exit For
            Next
            '#8928 対応
        Catch ex As SQLiteException
            ret = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            '#8928 対応　IF条件にてエラーリターン追加
            ret = 10000
        End Try
        ' A nonzero result clears _succeeded; nothing in these methods sets it back to True.
        If ret <> 0 Then _succeeded = False
        If AutoAccess Then Close()
        WriteTblConvComnAll = ret
    End Function
    ''' <summary>
    ''' Loads every tblconvcomn row and then each row's table through LoadHarakinRows. On any
    ''' failure the output is replaced by DefaultDataSet's set, so the caller gets either database
    ''' data or the defaults, never a partial mix.
    ''' </summary>
    Public Function ReadTblConvComnAll(ByRef TblConvComnCtrlData() As FileFormat.TblConvComnCtrlxStructure) As Integer
        Dim ret As Integer  'Return Value
        Dim sqlstr As String 'SQL string
        Dim reader As SQLiteDataReader = Nothing
        Dim RecNum As Integer
        Dim i As Integer
        Dim fld As Integer
        ' The 58 slots declared here are replaced at once by the array DefaultDataSet returns.
        Dim TblConvComnCtrlDefault(57) As FileFormat.TblConvComnCtrlxStructure
        Dim fldname As String
        '構造体初期化
        ReDim TblConvComnCtrlData(0)

        If DBname = "" OrElse DBname.Contains(My.Resources.tablefilename_suffix) = False Then
            DBname = BasicTool.TableFile
        End If
        If AutoAccess Then
            Open()
        End If
        '"select * from tblconvcomn" を読み込む
        TblConvComnCtrlDefault = DefaultDataSet.GetTblConvComnDefaultDataSet

        ' An empty filter makes GetRecordNumber count every row of the table.
        RecNum = GetRecordNumber(My.Resources.tblconvcomn, "")
        ' An empty table is not treated as an error: the defaults come back with result 0.
        If RecNum < 1 Then
            If AutoAccess Then
                Close()
            End If
            ReDim TblConvComnCtrlData(1)
            TblConvComnCtrlData = TblConvComnCtrlDefault
            ReadTblConvComnAll = 0
            Exit Function
        End If
        ReDim TblConvComnCtrlData(RecNum)
        '構造体初期化
        For i = 1 To RecNum
            TblConvComnCtrlData(i) = New FileFormat.TblConvComnCtrlxStructure
        Next
        '"select * from tblconvcomn" の文字列を作成
        sqlstr = My.Resources.select_from_tblconvcomn
        Try
            _command.CommandText = sqlstr
            reader = _command.ExecuteReader
            ' RecNum is reused as the 1-based row cursor; after n rows it equals n+1, so the bound
            ' RecNum-1 below covers exactly the rows read.
            RecNum = 1
            Do
                reader.Read()
                If Not reader.HasRows Then Exit Do
                For fld = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(fld) = False Then
                        fldname = reader.GetName(fld)
                        Select Case fldname
                            Case My.Resources.tblid
                                ' This TblID is the key later passed to LoadHarakinRows, matching
                                ' the position id written by WriteTblConvComnAll.
                                TblConvComnCtrlData(RecNum).TblID = CInt(reader.Item(My.Resources.tblid))
                            Case My.Resources.tblnm
                                TblConvComnCtrlData(RecNum).TableName = CStr(reader.Item(My.Resources.tblnm))
                            Case My.Resources.useflg
                                TblConvComnCtrlData(RecNum).UseFlag = CStr(reader.Item(My.Resources.useflg))
                        End Select
                    End If
                Next
                RecNum += 1
            Loop
            ' The reader is closed before the per-table loads run, so its use of _command is
            ' finished first.
            reader.Close()
            If RecNum < 2 Then
                ' A positive count but no row from the SELECT still counts as a failure, and the
                ' caller gets the defaults.
                ret = 10000
            Else
                ret = 0
                ' Each table's rows are keyed by the TblID read from the database. The loop stops
                ' at the first table whose load fails.
                For i = 1 To RecNum - 1
                    ret = LoadHarakinRows(TblConvComnCtrlData(i).TblID, TblConvComnCtrlData(i).TblConvComn)
                    If ret <> 0 Then Exit For
                Next
            End If
        Catch e As SQLiteException
            ret = e.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ret = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        If ret <> 0 Then _succeeded = False
        If AutoAccess Then
            Close()
        End If
        ' This runs after the connection is closed, so a failed read always leaves the caller
        ' holding the default set rather than the rows loaded so far.
        If ret <> 0 Then
            ReDim TblConvComnCtrlData(1)
            TblConvComnCtrlData = TblConvComnCtrlDefault
        End If
        ReadTblConvComnAll = ret
    End Function
    ''' <summary>
    ''' Issues the drop statement for tblconvcomn and returns False only when an exception is
    ''' thrown; the exception itself is swallowed.
    ''' </summary>
    Private Function CreateTables4() As Boolean
        Dim sqlstr As String 'SQL string
        Dim Stat As Boolean
        Dim ret As Integer

        Stat = True
        '"drop table if exists tblconvcomn" をSQLに渡す
        sqlstr = My.Resources.drop_table_if_exists
        sqlstr = sqlstr & My.Resources.tblconvcomn_drop
        sqlstr = sqlstr & My.Resources.drop_option
        sqlstr = sqlstr & My.Resources.semicolon
        Try
            _command.CommandText = sqlstr
            ret = _command.ExecuteNonQuery()
            ' A negative result from ExecuteNonQuery falls back to DeleteFrom on the table, a
            ' second way of leaving it empty.
            If ret < 0 Then
                DeleteFrom(My.Resources.tblconvcomn)
            End If
        Catch ex As Exception
            Stat = False
        End Try
        CreateTables4 = Stat
    End Function
End Class
