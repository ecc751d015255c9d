' Moves material control entries and their per-slot section values between 1-based arrays and
' SQLite tables, in two parallel sets: the public Tbl methods first point DBname at
' BasicTool.TableFile when needed, while the others keep the current DBname and use their own
' tables and helpers. Writes create the tables, insert one control row per entry with its array
' index as id, then save that entry's sections, stopping at the first nonzero status. Reads count
' the control rows, size the array, fill it from a reader and load sections for each stored TblID.
' The public methods share _command and return 0, an SQLite error code, or 10000 with
' _lastErrorMessage set.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports System.Globalization.CultureInfo
Imports GarroLor.FileFormat


Partial Public Class DB
    '-----------------------------

    Private Function WriteStdSections(ByVal tblId As Integer, ByVal stdData As MATESTDxStructure) As Integer
        ' Writes one row for each populated slot of stdData under tblId and returns 0 or the first
        ' failing status. A Nothing stdData writes nothing and returns 0. The one statement built
        ' below is passed to InsertMateFcRow for every slot, together with the slot number, FcShu
        ' and Fc.
        Dim result As Integer
        Dim sql As String
        Dim ret As Integer = 0
        If stdData Is Nothing Then
            result = ret
        Else
            ' The insert statement is assembled from ten query fragments, and their order here is
            ' their order in the SQL text, so reordering these lines changes the statement.
            sql = Queries.SqlQueryText.ΡΎ()
            sql &= Queries.SqlQueryText.Γц()
            sql &= Queries.SqlQueryText.ihu()
            sql &= Queries.SqlQueryText.ΡΏ()
            sql &= Queries.SqlQueryText.Ίв()
            sql &= Queries.SqlQueryText.cti()
            sql &= Queries.SqlQueryText.Γј()
            sql &= Queries.SqlQueryText.iig()
            sql &= Queries.SqlQueryText.Ρΐ()
            sql &= Queries.SqlQueryText.Ίэ()
            Try
                ' FFF to SSF are stored as slot numbers 1 to 19. Slots
                ' that are Nothing get no row, so the stored numbers can have gaps.
                If stdData.FFF IsNot Nothing Then ret = InsertMateFcRow(sql, tblId, 1, stdData.FFF.FcShu, stdData.FFF.Fc)
                ' Each later slot runs only while ret is still 0, so the first nonzero status from
                ' InsertMateFcRow skips every remaining slot and becomes the result. For example,
                ' if slot 3 (NNN) fails, slots 4 to 20 are never attempted.
                If ret = 0 AndAlso stdData.KUI IsNot Nothing Then ret = InsertMateFcRow(sql, tblId, 2, stdData.KUI.FcShu, stdData.KUI.Fc)
                If ret = 0 AndAlso stdData.NNN IsNot Nothing Then ret = InsertMateFcRow(sql, tblId, 3, stdData.NNN.FcShu, stdData.NNN.Fc)
                If ret = 0 AndAlso stdData.CCC IsNot Nothing Then ret = InsertMateFcRow(sql, tblId, 4, stdData.CCC.FcShu, stdData.CCC.Fc)
                If ret = 0 AndAlso stdData.CFT IsNot Nothing Then ret = InsertMateFcRow(sql, tblId, 5, stdData.CFT.FcShu, stdData.CFT.Fc)
                If ret = 0 AndAlso stdData.FCC IsNot Nothing Then ret = InsertMateFcRow(sql, tblId, 6, stdData.FCC.FcShu, stdData.FCC.Fc)
                If ret = 0 AndAlso stdData.PPP IsNot Nothing Then ret = InsertMateFcRow(sql, tblId, 7, stdData.PPP.FcShu, stdData.PPP.Fc)
                If ret = 0 AndAlso stdData.FGG IsNot Nothing Then ret = InsertMateFcRow(sql, tblId, 8, stdData.FGG.FcShu, stdData.FGG.Fc)
                If ret = 0 AndAlso stdData.CFG IsNot Nothing Then ret = InsertMateFcRow(sql, tblId, 9, stdData.CFG.FcShu, stdData.CFG.Fc)
                If ret = 0 AndAlso stdData.GGG IsNot Nothing Then ret = InsertMateFcRow(sql, tblId, 10, stdData.GGG.FcShu, stdData.GGG.Fc)
                If ret = 0 AndAlso stdData.CGG IsNot Nothing Then ret = InsertMateFcRow(sql, tblId, 11, stdData.CGG.FcShu, stdData.CGG.Fc)
                If ret = 0 AndAlso stdData.FBB IsNot Nothing Then ret = InsertMateFcRow(sql, tblId, 12, stdData.FBB.FcShu, stdData.FBB.Fc)
                If ret = 0 AndAlso stdData.CFB IsNot Nothing Then ret = InsertMateFcRow(sql, tblId, 13, stdData.CFB.FcShu, stdData.CFB.Fc)
                If ret = 0 AndAlso stdData.BBB IsNot Nothing Then ret = InsertMateFcRow(sql, tblId, 14, stdData.BBB.FcShu, stdData.BBB.Fc)
                If ret = 0 AndAlso stdData.CBB IsNot Nothing Then ret = InsertMateFcRow(sql, tblId, 15, stdData.CBB.FcShu, stdData.CBB.Fc)
                If ret = 0 AndAlso stdData.WWW IsNot Nothing Then ret = InsertMateFcRow(sql, tblId, 16, stdData.WWW.FcShu, stdData.WWW.Fc)
                If ret = 0 AndAlso stdData.BWW IsNot Nothing Then ret = InsertMateFcRow(sql, tblId, 17, stdData.BWW.FcShu, stdData.BWW.Fc)
                If ret = 0 AndAlso stdData.SSS IsNot Nothing Then ret = InsertMateFcRow(sql, tblId, 18, stdData.SSS.FcShu, stdData.SSS.Fc)
                If ret = 0 AndAlso stdData.SSF IsNot Nothing Then ret = InsertMateFcRow(sql, tblId, 19, stdData.SSF.FcShu, stdData.SSF.Fc)
                ' VOID takes slot 20, after the nineteen named slots.
                If ret = 0 AndAlso stdData.VOID IsNot Nothing Then ret = InsertMateFcRow(sql, tblId, 20, stdData.VOID.FcShu, stdData.VOID.Fc)

            Catch ex As SQLiteException
                ' An SQLite failure returns the provider's error code. Any other exception returns
                ' 10000 and leaves its message in _lastErrorMessage, the same status scheme the
                ' read and write methods below use.
                ret = ex.ErrorCode
            Catch ex As Exception
                _lastErrorMessage = ex.Message : ret = 10000
            End Try
            result = ret
        End If
        Return result
    End Function

    ''' <summary>
    ''' Rebuilds stdData from the rows matching tblId, counted with ΡΊ and selected with ΡΌ. stdData
    ''' is replaced with a new empty structure first, so when no rows match, the caller gets an
    ''' empty, non-Nothing structure and status 0. Each row's class number, FcShu and Fc go to
    ''' SetMateFcValue, which places them in the structure.
    ''' </summary>
    Private Function ReadTblStdSections(ByVal tblId As Integer, ByRef stdData As MATESTDxStructure) As Integer
        Dim result As Integer
        Dim sql, whereText As String
        Dim count, col As Integer
        Dim ret As Integer = 0
        Dim classNo As Integer
        Dim fc As Double
        Dim fcShu As String = String.Empty
        stdData = New MATESTDxStructure
        ' The filter is the fse fragment with the id appended as text, and the same whereText
        ' drives both the row count and the select.
        whereText = Queries.SqlQueryText.fse & CStr(tblId)
        count = GetRecordNumber(Queries.SqlQueryText.ΡΊ, whereText)
        ' A count below 1 returns 0 without opening a reader.
        If count < 1 Then
            result = 0
        Else
            sql = Queries.SqlQueryText.ΡΌ & whereText
            Dim reader As SQLite.SQLiteDataReader = Nothing
            Try
                _command.CommandText = sql
                reader = _command.ExecuteReader
                ' From here count is a row counter: it starts at 1 and gains 1 per row, so three
                ' rows leave it at 4. A value still below 2 afterwards means the reader gave no
                ' rows although the count said there were some.
                count = 1
                Do
                    ' The result of Read is not tested, so the loop relies on HasRows being False
                    ' once Read has no further row to give.
                    reader.Read()
                    If reader.HasRows = False Then Exit Do
                    ' Columns are matched by name, so their order in the select does not matter,
                    ' and columns with other names are ignored.
                    For col = 0 To reader.FieldCount - 1
                        ' classNo, fcShu and fc are declared outside the loop and never reset. A
                        ' NULL column therefore keeps the previous row's value, or 0, the empty
                        ' string or 0.0 on the first row.
                        If reader.IsDBNull(col) = False Then
                            Select Case reader.GetName(col)
                                Case Queries.SqlQueryText.Οұ() : classNo = reader.Item(Queries.SqlQueryText.Οұ())
                                Case Queries.SqlQueryText.ΡΉ() : fcShu = reader.Item(Queries.SqlQueryText.ΡΉ())
                                Case Queries.SqlQueryText.asi() : fc = reader.Item(Queries.SqlQueryText.asi())
                            End Select
                        End If
                    Next col
                    ' Each row's SetMateFcValue status overwrites ret, and the loop does not stop
                    ' on a failure. Only the last row's status reaches the caller, unless the
                    ' count check below replaces it.
                    ret = SetMateFcValue(stdData, classNo, fcShu, fc)
                    count += 1
                Loop
                ' 10000 here signals that counted rows could not be read back.
                If count < 2 Then ret = 10000
                ' The explicit Close ends the reader on the normal path. Finally closes it only if
                ' an exception left it open, which frees _command for the next statement.
                reader.Close()

            Catch ex As SQLiteException
                ret = ex.ErrorCode
            Catch ex As Exception
                _lastErrorMessage = ex.Message : ret = 10000
            Finally
                If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
            End Try
            result = ret
        End If

        Return result
    End Function

    ''' <summary>
    ''' Same steps as ReadTblStdSections, except that the row count uses ijn and the select uses ΡΈ.
    ''' The carried-over column values and the last-row status behave the same way.
    ''' </summary>
    Private Function ReadStdSections(ByVal tblId As Integer, ByRef stdData As MATESTDxStructure) As Integer
        Dim result As Integer
        Dim sql, whereText As String
        Dim count, col As Integer
        Dim ret As Integer = 0
        Dim classNo As Integer
        Dim fc As Double
        Dim fcShu As String = String.Empty
        stdData = New MATESTDxStructure
        whereText = Queries.SqlQueryText.fse & CStr(tblId)
        count = GetRecordNumber(Queries.SqlQueryText.ijn, whereText)
        If count < 1 Then
            result = 0
        Else
            sql = Queries.SqlQueryText.ΡΈ & whereText
            Dim reader As SQLite.SQLiteDataReader = Nothing
            Try
                _command.CommandText = sql
                reader = _command.ExecuteReader
                count = 1
                Do
                    reader.Read()
                    If reader.HasRows = False Then Exit Do
                    For col = 0 To reader.FieldCount - 1
                        If reader.IsDBNull(col) = False Then
                            Select Case reader.GetName(col)
                                Case Queries.SqlQueryText.Οұ() : classNo = reader.Item(Queries.SqlQueryText.Οұ())
                                Case Queries.SqlQueryText.ΡΉ() : fcShu = reader.Item(Queries.SqlQueryText.ΡΉ())
                                Case Queries.SqlQueryText.asi() : fc = reader.Item(Queries.SqlQueryText.asi())
                            End Select
                        End If
                    Next col
                    ret = SetMateFcValue(stdData, classNo, fcShu, fc)
                    count += 1
                Loop
                If count < 2 Then ret = 10000
                reader.Close()

            Catch ex As SQLiteException
                ret = ex.ErrorCode
            Catch ex As Exception
                _lastErrorMessage = ex.Message : ret = 10000
            Finally
                If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
            End Try
            result = ret
        End If
        Return result
    End Function
    '############################################################### Table for Material Control Data
    Public Function WriteTblMateTkAll(ByVal TblMateTkCtrlData() As MateTkCtrlxStructure) As Integer
        ' Saves a 1-based array of control entries and their sections. Index 0 is ignored, and
        ' each entry i is written with i itself as its id, so stored ids follow array position
        ' rather than the entry's TblID field. Processing stops at the first entry whose save
        ' fails.
        Dim result As Integer
        Dim sql As String
        Dim i As Integer
        Dim ret As Integer = 0
        ' When DBname is empty or lacks the hof fragment, the target switches to
        ' BasicTool.TableFile before opening. The assignment stays in place for later calls on
        ' this instance.
        If DBname = "" Or Not DBname.Contains(Queries.SqlQueryText.hof) Then DBname = BasicTool.TableFile
        ' With AutoAccess set, the method opens and later closes the connection itself; otherwise
        ' the caller must already have it open.
        If AutoAccess Then Open()
        ' Both table-creation steps run before the empty-input check, so an empty array still goes
        ' through them.
        CreateTblMateTkTable()
        TryExecuteFirstBatch()
        ' Nothing, or an array holding only index 0, counts as no entries and returns 0.
        If TblMateTkCtrlData Is Nothing OrElse UBound(TblMateTkCtrlData) < 1 Then
            If AutoAccess Then Close()
            result = ret
        Else
            sql = Queries.SqlQueryText.ijm
            sql &= Queries.SqlQueryText.Γц()
            sql &= Queries.SqlQueryText.Δª()
            sql &= Queries.SqlQueryText.hxk()
            sql &= Queries.SqlQueryText.cti()
            sql &= Queries.SqlQueryText.Γј()
            sql &= Queries.SqlQueryText.hxl()
            sql &= Queries.SqlQueryText.hxm()
            Try
                For i = 1 To UBound(TblMateTkCtrlData)
                    ' Parameters are cleared and added again for each entry because _command is
                    ' shared. The Int16 id, the name and the use flag bind to the statement's
                    ' three placeholders.
                    With _command.Parameters
                        .Clear()
                        .Add(Queries.SqlQueryText.ctp, DbType.Int16).Value = i
                        .Add(Queries.SqlQueryText.cvt, DbType.String).Value = TblMateTkCtrlData(i).TableName
                        .Add(Queries.SqlQueryText.cvu, DbType.String).Value = TblMateTkCtrlData(i).UseFlag
                    End With
                    _command.CommandText = sql
                    ret = _command.ExecuteNonQuery()
                    ' A positive affected-row count becomes 0, but SaveStructures' status replaces
                    ' ret at once, so that status alone decides whether the loop goes on.
                    If ret > 0 Then ret = 0
                    ' An entry that is Nothing raises an exception here, which the general catch
                    ' turns into 10000.
                    ret = SaveStructures(i, TblMateTkCtrlData(i).MateTKStd)
                    If ret <> 0 Then Exit For
                Next i

            Catch ex As SQLiteException
                ret = ex.ErrorCode
            Catch ex As Exception
                _lastErrorMessage = ex.Message : ret = 10000
            End Try
            ' Failure sets _succeeded to False; success leaves it as it was.
            If ret = 0 Then
            Else
                _succeeded = False
            End If
            If AutoAccess Then Close()
            ' UpdateJobInfo runs only after a fully successful write, and after the connection has
            ' been closed when AutoAccess is set.
            If ret = 0 Then UpdateJobInfo()
            result = ret
        End If
        Return result
    End Function

    ''' <summary>
    ''' Loads every control row, and each entry's sections, into a new 1-based array. The array is
    ''' reset to one unused element first, so it is never Nothing on return; when there are no
    ''' control rows it stays that way and 0 is returned.
    ''' </summary>
    Public Function ReadTblMateTkAll(ByRef TblMateTkCtrlData() As MateTkCtrlxStructure) As Integer
        Dim count, i As Integer
        Dim sql As String
        Dim ret As Integer
        If DBname = "" Or Not DBname.Contains(Queries.SqlQueryText.hof) Then DBname = BasicTool.TableFile
        If AutoAccess Then Open()
        ReDim TblMateTkCtrlData(0)
        count = GetRecordNumber(Queries.SqlQueryText.Ρº, "")
        '#########################################################################################
        If count < 1 Then
            If AutoAccess Then Close()
            ReadTblMateTkAll = 0
            Exit Function
        End If
        ' The array is sized from the earlier count, so n rows give indexes 0 to n. Slots 1 to n
        ' get fresh structures so the reader can assign into them. A select that returned more
        ' rows than were counted would index past the end, and the general catch would report
        ' 10000.
        ReDim TblMateTkCtrlData(count)
        For i = 1 To count
            TblMateTkCtrlData(i) = New MateTkCtrlxStructure
        Next i
        sql = Queries.SqlQueryText.ijl
        Dim reader As SQLite.SQLiteDataReader = Nothing
        Try
            _command.CommandText = sql
            reader = _command.ExecuteReader
            ' count restarts at 1 as the next slot to fill, so after n rows it is n + 1, which is
            ' why the section loop runs to count - 1.
            count = 1
            Do
                reader.Read()
                If reader.HasRows = False Then Exit Do
                For i = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(i) = False Then
                        Select Case reader.GetName(i)
                            Case Queries.SqlQueryText.fsg() : TblMateTkCtrlData(count).TblID = reader.Item(Queries.SqlQueryText.fsg())
                            Case Queries.SqlQueryText.fsz() : TblMateTkCtrlData(count).TableName = reader.Item(Queries.SqlQueryText.fsz())
                            Case Queries.SqlQueryText.fta() : TblMateTkCtrlData(count).UseFlag = reader.Item(Queries.SqlQueryText.fta())
                        End Select
                    End If
                Next i
                count += 1
            Loop
            reader.Close()
            ' Reading no rows despite a positive count returns 10000 and skips section loading.
            If count < 2 Then
                ret = 10000
            Else
                ret = 0
                ' Sections are read for each loaded entry by its stored TblID. The loop stops at
                ' the first entry whose status is not 0.
                For i = 1 To count - 1
                    ret = LoadStructures(TblMateTkCtrlData(i).TblID, TblMateTkCtrlData(i).MateTKStd)
                    If ret <> 0 Then Exit For
                Next i
            End If

        Catch ex As SQLiteException
            ret = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message : ret = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        If ret = 0 Then
        Else
            _succeeded = False
        End If
        If AutoAccess Then Close()
        ReadTblMateTkAll = ret
    End Function

    ''' <summary>
    ''' Reads the same control rows as ReadTblMateTkAll but returns only section data. The control
    ''' entries stay in the local ctrlData, and every TblID is passed to LoadStructures with the one
    ''' TblMateTkData array.
    ''' </summary>
    Public Function ReadTblMateTk(ByRef TblMateTkData() As MATETKSTDxStructure) As Integer
        Dim count, i As Integer
        Dim sql As String
        Dim ret As Integer
        Dim ctrlData() As MateTkCtrlxStructure
        ' The output is reset before anything else, so every return path, including the no-rows
        ' one, leaves at least a one-element array.
        ReDim TblMateTkData(0)
        If DBname = "" Or Not DBname.Contains(Queries.SqlQueryText.hof) Then DBname = BasicTool.TableFile
        If AutoAccess Then Open()
        count = GetRecordNumber(Queries.SqlQueryText.Ρº, "")
        '#########################################################################################
        If count < 1 Then
            If AutoAccess Then Close()
            ReadTblMateTk = 0
            Exit Function
        End If
        ReDim ctrlData(count)
        For i = 1 To count
            ctrlData(i) = New MateTkCtrlxStructure
        Next i
        sql = Queries.SqlQueryText.ijl
        Dim reader As SQLite.SQLiteDataReader = Nothing
        Try
            _command.CommandText = sql
            reader = _command.ExecuteReader
            count = 1
            Do
                reader.Read()
                If reader.HasRows = False Then Exit Do
                For i = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(i) = False Then
                        Select Case reader.GetName(i)
                            Case Queries.SqlQueryText.fsg() : ctrlData(count).TblID = reader.Item(Queries.SqlQueryText.fsg())
                            Case Queries.SqlQueryText.fsz() : ctrlData(count).TableName = reader.Item(Queries.SqlQueryText.fsz())
                            Case Queries.SqlQueryText.fta() : ctrlData(count).UseFlag = reader.Item(Queries.SqlQueryText.fta())
                        End Select
                    End If
                Next i
                count += 1
            Loop
            reader.Close()
            If count < 2 Then
                ret = 10000
            Else
                ret = 0
                For i = 1 To count - 1
                    ' Every entry writes into the same output array, so LoadStructures decides
                    ' whether later entries add to or replace earlier ones. The loop stops at the
                    ' first nonzero status.
                    ret = LoadStructures(ctrlData(i).TblID, TblMateTkData)
                    If ret <> 0 Then Exit For
                Next i
            End If

        Catch ex As SQLiteException
            ret = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message : ret = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        If ret = 0 Then
        Else
            _succeeded = False
        End If
        If AutoAccess Then Close()
        ReadTblMateTk = ret
    End Function

    ''' <summary>
    ''' Job counterpart of WriteTblMateTkAll. It writes to whatever DBname is current without
    ''' switching to the table file, uses the ijk insert with the CreateMateTkTable and
    ''' TryExecuteSecondBatch steps, and saves sections through SaveStructuresByKey. Ids again
    ''' follow array position from 1.
    ''' </summary>
    Public Function WriteMateTkAll(ByVal MateTkCtrlData() As MateTkCtrlxStructure) As Integer
        Dim result As Integer
        Dim sql As String
        Dim i As Integer
        Dim ret As Integer = 0
        If AutoAccess Then Open()
        CreateMateTkTable()
        TryExecuteSecondBatch()
        If MateTkCtrlData Is Nothing OrElse UBound(MateTkCtrlData) < 1 Then
            If AutoAccess Then Close()
            result = ret
        Else
            sql = Queries.SqlQueryText.ijk
            sql &= Queries.SqlQueryText.Γц()
            sql &= Queries.SqlQueryText.Δª()
            sql &= Queries.SqlQueryText.hxk()
            sql &= Queries.SqlQueryText.cti()
            sql &= Queries.SqlQueryText.Γј()
            sql &= Queries.SqlQueryText.hxl()
            sql &= Queries.SqlQueryText.hxm()
            Try
                For i = 1 To UBound(MateTkCtrlData)
                    With _command.Parameters
                        .Clear()
                        .Add(Queries.SqlQueryText.ctp, DbType.Int16).Value = i
                        .Add(Queries.SqlQueryText.cvt, DbType.String).Value = MateTkCtrlData(i).TableName
                        .Add(Queries.SqlQueryText.cvu, DbType.String).Value = MateTkCtrlData(i).UseFlag
                    End With
                    _command.CommandText = sql
                    ret = _command.ExecuteNonQuery()
                    ' As in WriteTblMateTkAll, the insert's own count is discarded, and
                    ' SaveStructuresByKey's status alone decides whether the loop continues.
                    If ret > 0 Then ret = 0
                    ret = SaveStructuresByKey(i, MateTkCtrlData(i).MateTKStd)
                    If ret <> 0 Then Exit For
                Next i

            Catch ex As SQLiteException
                ret = ex.ErrorCode
            Catch ex As Exception
                _lastErrorMessage = ex.Message : ret = 10000
            End Try
            If ret = 0 Then
            Else
                _succeeded = False
            End If
            If AutoAccess Then Close()
            ' UpdateJobInfo follows only a write in which every entry returned 0.
            If ret = 0 Then UpdateJobInfo()
            result = ret
        End If
        Return result
    End Function

    ''' <summary>
    ''' Job counterpart of ReadTblMateTkAll. It counts rows with ijh and selects with ijj against
    ''' the current DBname, then loads each entry's sections with LoadStructuresIndexed by its
    ''' stored TblID, stopping at the first nonzero status.
    ''' </summary>
    Public Function ReadMateTkAll(ByRef MateTkCtrlData() As MateTkCtrlxStructure) As Integer
        Dim count, i As Integer
        Dim sql As String
        Dim ret As Integer
        If AutoAccess Then Open()
        ReDim MateTkCtrlData(0)
        count = GetRecordNumber(Queries.SqlQueryText.ijh, "")
        If count < 1 Then
            If AutoAccess Then Close()
            ReadMateTkAll = 0
            Exit Function
        End If
        ReDim MateTkCtrlData(count)
        For i = 1 To count
            MateTkCtrlData(i) = New MateTkCtrlxStructure
        Next i
        sql = Queries.SqlQueryText.ijj
        Dim reader As SQLite.SQLiteDataReader = Nothing
        Try
            _command.CommandText = sql
            reader = _command.ExecuteReader
            count = 1
            Do
                reader.Read()
                If reader.HasRows = False Then Exit Do
                For i = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(i) = False Then
                        Select Case reader.GetName(i)
                            Case Queries.SqlQueryText.fsg() : MateTkCtrlData(count).TblID = reader.Item(Queries.SqlQueryText.fsg())
                            Case Queries.SqlQueryText.fsz() : MateTkCtrlData(count).TableName = reader.Item(Queries.SqlQueryText.fsz())
                            Case Queries.SqlQueryText.fta() : MateTkCtrlData(count).UseFlag = reader.Item(Queries.SqlQueryText.fta())
                        End Select
                    End If
                Next i
                count += 1
            Loop
            reader.Close()
            ' Reading no rows despite a positive ijh count returns 10000 and skips section
            ' loading.
            If count < 2 Then
                ret = 10000
            Else
                ret = 0
                For i = 1 To count - 1
                    ret = LoadStructuresIndexed(MateTkCtrlData(i).TblID, MateTkCtrlData(i).MateTKStd)
                    If ret <> 0 Then Exit For
                Next i
            End If

        Catch ex As SQLiteException
            ret = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message : ret = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        If ret = 0 Then
        Else
            _succeeded = False
        End If
        If AutoAccess Then Close()
        ReadMateTkAll = ret
    End Function

    ''' <summary>
    ''' Like ReadTblMateTk but for the job tables. Control rows from ijj go into the local ctrlData,
    ''' and each TblID is passed to LoadStructuresIndexed with the single MateTkData array, which
    ''' that method fills.
    ''' </summary>
    Public Function ReadMateTk(ByRef MateTkData() As MATETKSTDxStructure) As Integer
        Dim count, i As Integer
        Dim sql As String
        Dim ret As Integer
        ' ctrlData starts with one element and is resized once the row count is known.
        Dim ctrlData(0) As MateTkCtrlxStructure
        ReDim MateTkData(0)
        If AutoAccess Then Open()
        count = GetRecordNumber(Queries.SqlQueryText.ijh, "")
        If count < 1 Then
            If AutoAccess Then Close()
            ReadMateTk = 0
            Exit Function
        End If
        ReDim ctrlData(count)
        For i = 1 To count
            ctrlData(i) = New MateTkCtrlxStructure
        Next i
        sql = Queries.SqlQueryText.ijj
        Dim reader As SQLite.SQLiteDataReader = Nothing
        Try
            _command.CommandText = sql
            reader = _command.ExecuteReader
            count = 1
            Do
                reader.Read()
                If reader.HasRows = False Then Exit Do
                For i = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(i) = False Then
                        Select Case reader.GetName(i)
                            Case Queries.SqlQueryText.fsg() : ctrlData(count).TblID = reader.Item(Queries.SqlQueryText.fsg())
                            Case Queries.SqlQueryText.fsz() : ctrlData(count).TableName = reader.Item(Queries.SqlQueryText.fsz())
                            Case Queries.SqlQueryText.fta() : ctrlData(count).UseFlag = reader.Item(Queries.SqlQueryText.fta())
                        End Select
                    End If
                Next i
                count += 1
            Loop
            reader.Close()
            If count < 2 Then
                ret = 10000
            Else
                ret = 0
                For i = 1 To count - 1
                    ret = LoadStructuresIndexed(ctrlData(i).TblID, MateTkData)
                    If ret <> 0 Then Exit For
                Next i
            End If

        Catch ex As SQLiteException
            ret = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message : ret = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
        If ret = 0 Then
        Else
            _succeeded = False
        End If
        If AutoAccess Then Close()
        ReadMateTk = ret
    End Function

    ''' <summary>
    ''' Creates the control table from four fragments and returns False only when the statement
    ''' throws; the exception message is not kept. If ExecuteNonQuery reports a negative count, the
    ''' rows of Ρº are deleted; Ρº is the table ReadTblMateTkAll and ReadTblMateTk count.
    ''' </summary>
    Private Function CreateTblMateTkTable() As Boolean
        Dim sql As String
        CreateTblMateTkTable = True
        sql = Queries.SqlQueryText.iji
        sql &= Queries.SqlQueryText.Γө
        sql &= Queries.SqlQueryText.hct
        sql &= Queries.SqlQueryText.hxb
        Try
            _command.CommandText = sql
            If _command.ExecuteNonQuery() < 0 Then DeleteFrom(Queries.SqlQueryText.Ρº)
        Catch ex As Exception
            CreateTblMateTkTable = False
        End Try
    End Function

    ''' <summary>
    ''' Same steps as CreateTblMateTkTable for the table built from the ijg fragments. A negative
    ''' count clears ijh, the table ReadMateTkAll and ReadMateTk count.
    ''' </summary>
    Private Function CreateMateTkTable() As Boolean
        Dim sql As String
        CreateMateTkTable = True
        sql = Queries.SqlQueryText.ijg
        sql &= Queries.SqlQueryText.Γө
        sql &= Queries.SqlQueryText.hct
        sql &= Queries.SqlQueryText.hxb
        Try
            _command.CommandText = sql
            If _command.ExecuteNonQuery() < 0 Then DeleteFrom(Queries.SqlQueryText.ijh)
        Catch ex As Exception
            CreateMateTkTable = False
        End Try
    End Function

    ''' <summary>
    ''' The bar material detail tables, as CreateTblMateTkTable: the one of the table file
    ''' (WriteTblMateTkAll) and the one of the job (WriteMateTkAll).
    ''' </summary>
    Private Function TryExecuteFirstBatch() As Boolean
        ' Runs the single TblMateTkDetailCreate statement and clears TblMateTkDetailName when it
        ' reports a negative count. Any exception is swallowed and returns False, and
        ' _lastErrorMessage is not set.
        Dim sql As String = Queries.SqlQueryText.TblMateTkDetailCreate
        Try
            _command.CommandText = sql
            If _command.ExecuteNonQuery() < 0 Then DeleteFrom(Queries.SqlQueryText.TblMateTkDetailName)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Counterpart called by WriteMateTkAll. It runs MateTkDetailCreate, clears MateTkDetailName on
    ''' a negative count, and returns False on any exception without recording its message.
    ''' </summary>
    Private Function TryExecuteSecondBatch() As Boolean
        Dim sql As String = Queries.SqlQueryText.MateTkDetailCreate
        Try
            _command.CommandText = sql
            If _command.ExecuteNonQuery() < 0 Then DeleteFrom(Queries.SqlQueryText.MateTkDetailName)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

End Class
