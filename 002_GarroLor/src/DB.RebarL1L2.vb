' Stores and loads L1L2 rebar data in a SQLite database. The data sits in two tables: a control
' table with one row per set (id, name, use flag, La2010) and a detail table whose rows carry the
' set's id. Two parallel families of methods do the work. The Tbl-prefixed methods use the current
' table names and first redirect DBname to the table file. The other three methods use the older
' table names and leave DBname as it is. Each family has three steps: write-all builds both
' tables, then inserts a control row per array entry followed by that entry's detail rows;
' read-all counts the control rows, reads them into a 1-based array and then loads each set's
' details by id; read-used loads only the details of the first set flagged as used. All methods
' share the class's _command, the AutoAccess open/close switch, the DBname target, the _succeeded
' flag and _lastErrorMessage, and they return 0, a SQLite ErrorCode, or 10000.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports GarroLor.Queries

Partial Public Class DB

    ''' <summary>
    ''' Fills records with the detail rows whose table id equals tblId, in slots 1 to n, and leaves
    ''' slot 0 unused. ReadRebarL1L2All and ReadRebarL1L2 call it for the older-format tables.
    ''' Finding no rows is not an error: it returns 0 with a one-slot array. A SQLite failure
    ''' returns that exception's ErrorCode; any other failure, or a count that finds rows when the
    ''' select finds none, returns Interop.errno_err10000.
    ''' </summary>
    Private Function LoadRebarRecords(ByVal tblId As Integer, ByRef records() As FileFormat.RebarL1L2xStructure) As Integer

        Dim query As String
        Dim condition As String

        Dim errorCode As Integer = 0
        ' The array is reset before anything can return, so on the no-row path the caller gets a
        ' single empty slot 0 rather than Nothing or the array it passed in.
        ReDim records(0)

        ' The integer id is appended straight after the WHERE fragment, e.g. tblId 3 gives the
        ' fragment followed by "3". The count below and the select use this same text, so both
        ' look at the same rows.
        condition = Queries.SqlQueryText.RebarWhereTblId() & tblId

        Dim i As Integer

        ' The count alone sizes the array. If the select later returned more rows than were
        ' counted, records(row) would index past the end, and the general catch would turn that
        ' into errno_err10000.
        Dim row As Integer = GetRecordNumber(Queries.SqlQueryText.RebarTableName(), condition)
        If row < 1 Then
            LoadRebarRecords = 0
            Exit Function
        End If

        ' Every slot from 1 to row gets a new instance before the read, so fields that are never
        ' assigned (NULL or unmatched columns) keep that instance's defaults.
        ReDim records(row)
        Dim reader As SQLiteDataReader = Nothing

        For i = 1 To row
            records(i) = New FileFormat.RebarL1L2xStructure
        Next i

        query = Queries.SqlQueryText.RebarSelectQuery() & condition

        Try
            ' _command is shared by the whole class, so its CommandText is replaced here. Callers
            ' must have closed any reader they opened on it before calling.
            _command.CommandText = query
            'DB接続  
            reader = _command.ExecuteReader()

            ' row is reused as the write position. Reading three rows fills slots 1, 2 and 3 and
            ' leaves row at 4.
            row = 1
            Do
                reader.Read() 'デ－タ取得
                If reader.HasRows() = False Then Exit Do

                ' Columns are matched by name, not position, so the column order of the select
                ' does not matter. Columns not listed below are ignored, and NULL values skip the
                ' assignment.
                For i = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(i) = False Then
                        Select Case reader.GetName(i)
                            ' The two concrete strengths are read as Double, and the five BarMate
                            ' entries as String into indexes 1 to 5.
                            Case Queries.SqlQueryText.ColConcreteStrength1() 'records(row).ConcreteStrength1
                                records(row).ConcreteStrength1 = CDbl(reader.Item(Queries.SqlQueryText.ColConcreteStrength1()))
                            Case Queries.SqlQueryText.ColConcreteStrength2() 'records(row).ConcreteStrength2
                                records(row).ConcreteStrength2 = CDbl(reader.Item(Queries.SqlQueryText.ColConcreteStrength2()))
                            Case Queries.SqlQueryText.ColBarMate1() 'records(row).BarMate(1)
                                records(row).BarMate(1) = CStr(reader.Item(Queries.SqlQueryText.ColBarMate1()))
                            Case Queries.SqlQueryText.ColBarMate2() 'records(row).BarMate(2)
                                records(row).BarMate(2) = CStr(reader.Item(Queries.SqlQueryText.ColBarMate2()))
                            Case Queries.SqlQueryText.ColBarMate3() 'records(row).BarMate(3)
                                records(row).BarMate(3) = CStr(reader.Item(Queries.SqlQueryText.ColBarMate3()))
                            Case Queries.SqlQueryText.ColBarMate4() 'records(row).BarMate(4)
                                records(row).BarMate(4) = CStr(reader.Item(Queries.SqlQueryText.ColBarMate4()))
                            Case Queries.SqlQueryText.ColBarMate5() 'records(row).BarMate(5)
                                records(row).BarMate(5) = CStr(reader.Item(Queries.SqlQueryText.ColBarMate5()))
                            ' LevelSpecs(0) and LevelSpecs(1) take the same eight fields. L3Sm and
                            ' L3Vm are Double; the other six go through CInt, which rounds a
                            ' stored real to even, so 2.5 becomes 2 and 3.5 becomes 4.
                            Case Queries.SqlQueryText.ColLevel0L1() 'records(row).LevelSpecs(0).L1
                                records(row).LevelSpecs(0).L1 = CInt(reader.Item(Queries.SqlQueryText.ColLevel0L1()))
                            Case Queries.SqlQueryText.ColLevel0L2() 'records(row).LevelSpecs(0).L2
                                records(row).LevelSpecs(0).L2 = CInt(reader.Item(Queries.SqlQueryText.ColLevel0L2()))

                            Case Queries.SqlQueryText.ColLevel0L3B() 'records(row).LevelSpecs(0).L3B
                                records(row).LevelSpecs(0).L3B = CInt(reader.Item(Queries.SqlQueryText.ColLevel0L3B()))
                            Case Queries.SqlQueryText.ColLevel0L3Sd() 'records(row).LevelSpecs(0).L3Sd
                                records(row).LevelSpecs(0).L3Sd = CInt(reader.Item(Queries.SqlQueryText.ColLevel0L3Sd()))
                            Case Queries.SqlQueryText.ColLevel0L3Sm() 'records(row).LevelSpecs(0).L3Sm
                                records(row).LevelSpecs(0).L3Sm = CDbl(reader.Item(Queries.SqlQueryText.ColLevel0L3Sm()))

                            Case Queries.SqlQueryText.ColLevel0L2V() 'records(row).LevelSpecs(0).L2V
                                records(row).LevelSpecs(0).L2V = CInt(reader.Item(Queries.SqlQueryText.ColLevel0L2V()))
                            Case Queries.SqlQueryText.ColLevel0L3Vd() 'records(row).LevelSpecs(0).L3Vd
                                records(row).LevelSpecs(0).L3Vd = CInt(reader.Item(Queries.SqlQueryText.ColLevel0L3Vd()))
                            Case Queries.SqlQueryText.ColLevel0L3Vm() 'records(row).LevelSpecs(0).L3Vm
                                records(row).LevelSpecs(0).L3Vm = CDbl(reader.Item(Queries.SqlQueryText.ColLevel0L3Vm()))

                            Case Queries.SqlQueryText.ColLevel1L1() 'records(row).LevelSpecs(1).L1
                                records(row).LevelSpecs(1).L1 = CInt(reader.Item(Queries.SqlQueryText.ColLevel1L1()))
                            Case Queries.SqlQueryText.ColLevel1L2() 'records(row).LevelSpecs(1).L2
                                records(row).LevelSpecs(1).L2 = CInt(reader.Item(Queries.SqlQueryText.ColLevel1L2()))

                            Case Queries.SqlQueryText.ColLevel1L3B() 'records(row).LevelSpecs(1).L3B
                                records(row).LevelSpecs(1).L3B = CInt(reader.Item(Queries.SqlQueryText.ColLevel1L3B()))
                            Case Queries.SqlQueryText.ColLevel1L3Sd() 'records(row).LevelSpecs(1).L3Sd
                                records(row).LevelSpecs(1).L3Sd = CInt(reader.Item(Queries.SqlQueryText.ColLevel1L3Sd()))
                            Case Queries.SqlQueryText.ColLevel1L3Sm() 'records(row).LevelSpecs(1).L3Sm
                                records(row).LevelSpecs(1).L3Sm = CDbl(reader.Item(Queries.SqlQueryText.ColLevel1L3Sm()))

                            Case Queries.SqlQueryText.ColLevel1L2V() 'records(row).LevelSpecs(1).L2V
                                records(row).LevelSpecs(1).L2V = CInt(reader.Item(Queries.SqlQueryText.ColLevel1L2V()))
                            Case Queries.SqlQueryText.ColLevel1L3Vd() 'records(row).LevelSpecs(1).L3Vd
                                records(row).LevelSpecs(1).L3Vd = CInt(reader.Item(Queries.SqlQueryText.ColLevel1L3Vd()))
                            Case Queries.SqlQueryText.ColLevel1L3Vm() 'records(row).LevelSpecs(1).L3Vm
                                records(row).LevelSpecs(1).L3Vm = CDbl(reader.Item(Queries.SqlQueryText.ColLevel1L3Vm()))
                        End Select
                    End If
                Next i

                row = row + 1    '◆18'08'09
            Loop

            ' row below 2 means the count found rows but the select produced none, which is
            ' reported as errno_err10000. Otherwise errorCode stays 0.
            If row < 2 Then errorCode = Interop.errno_err10000
            reader.Close()
        Catch sqlEx As SQLiteException
            ' This path passes the SQLite error code through as the return value and does not set
            ' _lastErrorMessage; only the general catch records a message.
            errorCode = sqlEx.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            errorCode = Interop.errno_err10000
        Finally
            ' This close covers the exception paths. After the normal Close above, IsClosed is
            ' True and nothing happens here.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        LoadRebarRecords = errorCode
    End Function

    ''' <summary>
    ''' Writes the current-format control and detail tables from wdata. The control row of each
    ''' entry gets its array position as its id, and InsertRebarRecords then writes that entry's
    ''' detail rows under the same number. Writing stops at the first detail insert that does not
    ''' return 0.
    ''' </summary>
    Public Function WriteTblRebarL1L2All(ByVal wdata() As FileFormat.RebarL1L2CtrlxStructure) As Integer
        '-------------------------------------------------------------------------------
        '	機能：L1L2管理テーブルに複数レコード書き込む
        '	引数：wdata()   :書き込もうとしているデータ
        '	戻値：0         :正常終了
        '         10000     :異常終了
        '         10001以上 :SQLITEエラー
        '-------------------------------------------------------------------------------

        Dim errcode As Integer = 0
        Dim sql As String

        '***** 対象ファイル確認 *****
        If DBname = "" OrElse Not DBname.Contains(SqlQueryText.TableFile()) Then
            ' The redirect changes the shared DBname field, so later calls also use
            ' BasicTool.TableFile until DBname is set again.
            DBname = BasicTool.TableFile
        End If

        ' Without AutoAccess nothing is opened here, so the connection behind _command must
        ' already be open for the statements below to run.
        If AutoAccess Then
            Open()
        End If

        '************************
        '*****   テーブル作成   *****
        '************************
        Call PrepareTblRebarCtrlx()
        ' Both table helpers run before the empty-input check, and their Boolean results are
        ' discarded. A failed create only shows up later, when an insert throws.
        Call CreateTblRebarL1L2()

        '************************
        '*****　データ挿入　*****
        '************************

        If wdata Is Nothing OrElse UBound(wdata) < 1 Then
            ' With no entries past slot 0, the tables are still created (and emptied if a helper's
            ' ExecuteNonQuery returned a negative count). The method then returns 0 without
            ' touching _succeeded.
            If AutoAccess Then
                Close()
            End If
            Return errcode
        End If

        '********************************************
        '*****   構造体テーブルの入力   *****
        '********************************************
        '***** SQL文設定 *****
        sql = SqlQueryText.SQLINS_TblRebarL1L2()
        ' The insert text is assembled from fixed pieces. WriteRebarL1L2All appends the same nine
        ' pieces after a different statement head.
        sql &= SqlQueryText.RebarCtrlIns01()
        sql &= SqlQueryText.RebarCtrlIns02()
        sql &= SqlQueryText.RebarCtrlIns03()
        sql &= SqlQueryText.RebarCtrlIns04()
        sql &= SqlQueryText.RebarCtrlIns05()
        sql &= SqlQueryText.RebarCtrlIns06()
        sql &= SqlQueryText.RebarCtrlIns07()
        sql &= SqlQueryText.RebarCtrlIns08()
        sql &= SqlQueryText.RebarCtrlIns09()

        Try
            With _command
                ' Index 0 of wdata is never written; entries run from 1 to UBound. The loop stops
                ' at the first detail insert that fails, and errcode holds its value.
                For Lcnt As Integer = 1 To UBound(wdata)
                    '***** パラメータ削除・設定 *****
                    .Parameters.Clear()
                    ' The id comes from the loop position, not from wdata(Lcnt).TblID. For
                    ' example, wdata(1) is stored under id 1 and wdata(2) under id 2, whatever
                    ' TblID values they hold. The id is passed as Int16.
                    .Parameters.Add(SqlQueryText.LCnt(), DbType.Int16).Value = Lcnt
                    .Parameters.Add(SqlQueryText.ParamTableName(), DbType.String).Value = wdata(Lcnt).TableName
                    .Parameters.Add(SqlQueryText.ParamUseFlag(), DbType.String).Value = wdata(Lcnt).UseFlag
                    .Parameters.Add(SqlQueryText.ParamLa2010(), DbType.Int16).Value = wdata(Lcnt).La2010
                    .CommandText = sql
                    ' Any row count returned here is overwritten by the detail insert on the next
                    ' step. Only that insert's code, or an exception, decides the result.
                    errcode = .ExecuteNonQuery()
                    If errcode > 0 Then
                        errcode = 0
                    End If

                    '*****　詳細データ挿入　*****
                    errcode = InsertRebarRecords(Lcnt, wdata(Lcnt).TblRebarL1L2)
                    If errcode <> 0 Then Exit For
                Next
            End With

        Catch ex As SQLiteException
            ' Control and detail rows inserted before the exception remain as written, because
            ' this method starts no transaction of its own.
            errcode = ex.ErrorCode

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            errcode = 10000
        End Try

        '***** エラー検出(主にSQL文エラー) *****
        If errcode <> 0 Then
            ' _succeeded is only ever set to False in this file, so one failure stays visible
            ' after later successful calls.
            _succeeded = False
        End If

        '***** クローズ *****
        If AutoAccess Then
            Close()
        End If

        Return errcode

    End Function

    ''' <summary>
    ''' Reads every current-format control row into rdata(1..n) and then loads each row's detail set
    ''' into its TblRebarL1L2 array through LoadRebarRecords2. An empty control table is not an
    ''' error: it yields one default entry.
    ''' </summary>
    Public Function ReadTblRebarL1L2All(ByRef rdata() As FileFormat.RebarL1L2CtrlxStructure) As Integer
        '********************************************************************
        '	機能：L1L2管理テーブルからL1L2データ全件読込み
        '	引数：rdata()   :読込データ
        '	戻値：正常終了  :0
        '         異常終了  :0以外
        '********************************************************************

        '***** 対象ファイル確認 *****
        If DBname = "" OrElse Not DBname.Contains(SqlQueryText.TableFile()) Then
            DBname = BasicTool.TableFile
        End If

        If AutoAccess Then
            Open()
        End If

        Dim errcode As Integer
        Dim sql As String
        Dim recnum As Integer
        Dim Lcnt As Integer
        Dim un As Integer
        Dim ilist As Integer
        Dim dr As SQLiteDataReader = Nothing
        '構造体テーブル
        Dim tblstcData As New FileFormat.RebarL1L2CtrlxStructure
        ' This default record is used only on the empty-table path below. Elsewhere the slots are
        ' filled from plain new instances.
        Call DefaultDataSet.Init(tblstcData)

        ReDim rdata(0)
        '*****　レコード数取得　*****
        recnum = GetRecordNumber(SqlQueryText.TblRebarL1L2CtrlxStructure(), "")
        If recnum < 1 Then
            If AutoAccess Then
                Close()
            End If
            ' An empty table returns 0 with a Clone of the default record in rdata(1), so callers
            ' still find one set to work with. ReadTblRebarL1L2 instead returns only slot 0 in the
            ' same case.
            ReDim rdata(1)
            rdata(1) = tblstcData.Clone()
            Return 0
        End If

        ' The slots are created up front because the read loop assigns fields straight into
        ' rdata(un).
        ReDim rdata(recnum)
        For Lcnt = 1 To recnum
            rdata(Lcnt) = New FileFormat.RebarL1L2CtrlxStructure
        Next

        '******************************
        '*****   読込実行   *****
        '******************************

        '***** データ読込 *****
        sql = SqlQueryText.SQLSEL_TblRebarL1L2()

        Try
            With _command
                .CommandText = sql
                dr = .ExecuteReader()

                'レコードインデックス
                un = 1

                Do While (True)
                    'オブジェクトへデータコピー
                    dr.Read()

                    If Not dr.HasRows Then     '読込データ無し
                        Exit Do
                    End If

                    ' Only the four control columns are copied. TblID is taken from the stored
                    ' row, and the detail loads below use it as their key.
                    For ilist = 0 To dr.FieldCount - 1

                        'Null値はコピーしない
                        If Not dr.IsDBNull(ilist) Then
                            Select Case dr.GetName(ilist)

                                Case SqlQueryText.TblID()
                                    rdata(un).TblID = CType(dr(SqlQueryText.TblID()), Integer)

                                Case SqlQueryText.TableName()
                                    rdata(un).TableName = CType(dr(SqlQueryText.TableName()), String)

                                Case SqlQueryText.UseFlag()
                                    rdata(un).UseFlag = CType(dr(SqlQueryText.UseFlag()), String)

                                Case SqlQueryText.La2010()
                                    rdata(un).La2010 = CType(dr(SqlQueryText.La2010()), Integer)

                            End Select
                        End If
                    Next

                    un += 1
                Loop

                ' The reader is closed before the detail loads, which issue their own queries over
                ' the same connection. The Finally block only closes it when an exception skipped
                ' this line.
                dr.Close()

                '***** データなし *****
                If un < 2 Then
                    ' For example, if the count reports 2 but the select returns no rows, un stays
                    ' 1 and the result is 10000. If fewer rows come back than were counted, the
                    ' extra slots keep blank instances, and the detail loop below, which only runs
                    ' to un - 1, never visits them.
                    errcode = 10000
                Else
                    '***** 詳細テーブルの読込み *****
                    errcode = 0
                    ' Each control row loads its own detail set through the TblID read from the
                    ' table. The loop stops at the first load that fails and returns its code.
                    For Lcnt = 1 To un - 1
                        errcode = LoadRebarRecords2(rdata(Lcnt).TblID, rdata(Lcnt).TblRebarL1L2)
                        If errcode <> 0 Then Exit For
                    Next
                End If
            End With

        Catch ex As SQLiteException
            errcode = ex.ErrorCode

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            errcode = 10000
        Finally
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try

        '***** エラー検出(主にSQL文エラー) *****
        If errcode <> 0 Then
            _succeeded = False
        End If

        '***** クローズ *****
        If AutoAccess Then
            Close()
        End If

        Return errcode

    End Function

    ''' <summary>
    ''' Reads the current-format control rows into a local array and loads the details of the first
    ''' row flagged as used straight into TblRebarL1L2Data. The control rows themselves are not
    ''' returned.
    ''' </summary>
    Public Function ReadTblRebarL1L2(ByRef TblRebarL1L2Data() As FileFormat.RebarL1L2xStructure) As Integer
        '********************************************************************
        '	機能：L1L2管理テーブルから使用中のL1L2データ読込み
        '	引数：TblRebarL1L2Data() :読込データ
        '	戻値：正常終了           :0
        '         異常終了           :0以外
        '********************************************************************

        '***** 対象ファイル確認 *****
        If DBname = "" OrElse Not DBname.Contains(SqlQueryText.TableFile()) Then
            DBname = BasicTool.TableFile
        End If

        If AutoAccess Then
            Open()
        End If

        Dim errcode As Integer
        Dim sql As String
        Dim recnum As Integer
        Dim Lcnt As Integer
        Dim un As Integer
        Dim ilist As Integer
        Dim dr As SQLiteDataReader = Nothing
        '構造体テーブル
        ReDim TblRebarL1L2Data(0)

        '*****　レコード数取得　*****
        recnum = GetRecordNumber(SqlQueryText.TblRebarL1L2CtrlxStructure(), "")
        If recnum < 1 Then
            If AutoAccess Then
                Close()
            End If
            Return 0
        End If

        '*****　構造体テーブル用配列作成　*****
        Dim TblRebarL1L2CtrlxStructureData(recnum) As FileFormat.RebarL1L2CtrlxStructure
        For Lcnt = 1 To recnum
            TblRebarL1L2CtrlxStructureData(Lcnt) = New FileFormat.RebarL1L2CtrlxStructure
        Next

        '******************************
        '*****　構造体読込み実行　*****
        '******************************

        '*****　構造体読込　*****
        sql = SqlQueryText.SQLSEL_TblRebarL1L2()

        Try
            With _command
                .CommandText = sql
                dr = .ExecuteReader()

                'レコードインデックス
                un = 1
                Do While (True)
                    'オブジェクトへデータコピー
                    dr.Read()
                    If Not dr.HasRows Then     '読込データ無し
                        Exit Do
                    End If

                    For ilist = 0 To dr.FieldCount - 1

                        'Null値はコピーしない
                        If Not dr.IsDBNull(ilist) Then
                            Select Case dr.GetName(ilist)

                                Case SqlQueryText.TblID()
                                    TblRebarL1L2CtrlxStructureData(un).TblID = CType(dr(SqlQueryText.TblID()), Integer)

                                Case SqlQueryText.TableName()
                                    TblRebarL1L2CtrlxStructureData(un).TableName = CType(dr(SqlQueryText.TableName()), String)

                                Case SqlQueryText.UseFlag()
                                    TblRebarL1L2CtrlxStructureData(un).UseFlag = CType(dr(SqlQueryText.UseFlag()), String)

                                Case SqlQueryText.La2010()
                                    TblRebarL1L2CtrlxStructureData(un).La2010 = CType(dr(SqlQueryText.La2010()), Integer)

                            End Select
                        End If
                    Next

                    un += 1

                Loop

                dr.Close()

                '***** データなし *****
                If un < 2 Then
                    errcode = 10000
                Else
                    '***** 詳細テーブルの読込み *****
                    errcode = 0
                    For Lcnt = 1 To un - 1
                        ' Only the first match in read order is loaded. For example, with flags
                        ' unused, used, used, only the second row's TblID is loaded and the loop
                        ' ends. With no match, errcode stays 0.
                        If TblRebarL1L2CtrlxStructureData(Lcnt).UseFlag = SqlQueryText.UseUsedFlag() Then
                            errcode = LoadRebarRecords2(TblRebarL1L2CtrlxStructureData(Lcnt).TblID, TblRebarL1L2Data)
                            Exit For
                        End If
                    Next
                End If
            End With

        Catch ex As SQLiteException
            errcode = ex.ErrorCode

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            errcode = 10000
        Finally
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try

        '***** エラー検出(主にSQL文エラー) *****
        If errcode <> 0 Then
            _succeeded = False
        End If

        '***** クローズ *****
        If AutoAccess Then
            Close()
        End If

        Return errcode

    End Function

    ''' <summary>
    ''' Writes the older-format control and detail tables and, only on success, follows up with
    ''' UpdateJobInfo and WritePolygonAndDetailArrays(True). Unlike WriteTblRebarL1L2All, it leaves
    ''' DBname as it is and writes details through UpdateRebarRecords.
    ''' </summary>
    Public Function WriteRebarL1L2All(ByVal wdata() As FileFormat.RebarL1L2CtrlxStructure) As Integer
        '-------------------------------------------------------------------------------
        '	機能：L1L2管理テーブル(旧形式)に複数レコード書き込む
        '	引数：wdata()   :書き込もうとしているデータ
        '	戻値：0         :正常終了
        '         10000     :異常終了
        '         10001以上 :SQLITEエラー
        '-------------------------------------------------------------------------------

        Dim errcode As Integer = 0
        Dim sql As String

        If AutoAccess Then
            Open()
        End If

        '************************
        '*****   テーブル作成   *****
        '************************
        Call PrepareRebarCtrlx()
        ' The older-format table helpers run here; as in the current-format writer, their results
        ' are discarded.
        Call CreateRebarL1L2()

        '************************
        '*****　データ挿入　*****
        '************************

        If wdata Is Nothing OrElse UBound(wdata) < 1 Then
            ' Returning early here with 0 also skips UpdateJobInfo and WritePolygonAndDetailArrays
            ' below.
            If AutoAccess Then
                Close()
            End If
            Return errcode
        End If

        '********************************************
        '*****   構造体テーブルの入力   *****
        '********************************************
        '***** SQL文設定 *****
        sql = SqlQueryText.SQLINS_TblRebarL1L2_Old()
        ' The pieces are the same nine the current-format writer uses; only the head from
        ' SQLINS_TblRebarL1L2_Old differs.
        sql &= SqlQueryText.RebarCtrlIns01()
        sql &= SqlQueryText.RebarCtrlIns02()
        sql &= SqlQueryText.RebarCtrlIns03()
        sql &= SqlQueryText.RebarCtrlIns04()
        sql &= SqlQueryText.RebarCtrlIns05()
        sql &= SqlQueryText.RebarCtrlIns06()
        sql &= SqlQueryText.RebarCtrlIns07()
        sql &= SqlQueryText.RebarCtrlIns08()
        sql &= SqlQueryText.RebarCtrlIns09()

        Try
            With _command
                For Lcnt As Integer = 1 To UBound(wdata)
                    '***** パラメータ削除・設定 *****
                    .Parameters.Clear()
                    ' As in WriteTblRebarL1L2All, each control row's id is its array position, not
                    ' its TblID.
                    .Parameters.Add(SqlQueryText.LCnt(), DbType.Int16).Value = Lcnt
                    .Parameters.Add(SqlQueryText.ParamTableName(), DbType.String).Value = wdata(Lcnt).TableName
                    .Parameters.Add(SqlQueryText.ParamUseFlag(), DbType.String).Value = wdata(Lcnt).UseFlag
                    .Parameters.Add(SqlQueryText.ParamLa2010(), DbType.Int16).Value = wdata(Lcnt).La2010
                    .CommandText = sql
                    errcode = .ExecuteNonQuery()
                    If errcode > 0 Then
                        errcode = 0
                    End If

                    '*****　詳細データ挿入　*****
                    errcode = UpdateRebarRecords(Lcnt, wdata(Lcnt).TblRebarL1L2)
                    If errcode <> 0 Then Exit For

                Next
            End With

        Catch ex As SQLiteException
            errcode = ex.ErrorCode

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            errcode = 10000
        End Try

        '***** エラー検出(主にSQL文エラー) *****
        If errcode <> 0 Then
            _succeeded = False
        End If

        '***** クローズ *****
        If AutoAccess Then
            Close()
        End If

        ' These follow-up calls run only when errcode is 0. When AutoAccess is set they run after
        ' Close, and the result of WritePolygonAndDetailArrays is discarded.
        If errcode = 0 Then
            UpdateJobInfo()
            Call WritePolygonAndDetailArrays(True)
        End If

        Return errcode

    End Function

    ''' <summary>
    ''' Works like ReadTblRebarL1L2All but on the older-format tables: the count uses
    ''' TblRebarL1L2CtrlxStructureVAR, the select uses SQLSEL_TblRebarL1L2_Old, and details come
    ''' from LoadRebarRecords above. An empty table still yields one default entry.
    ''' </summary>
    Public Function ReadRebarL1L2All(ByRef rdata() As FileFormat.RebarL1L2CtrlxStructure) As Integer
        '********************************************************************
        '	機能：L1L2管理テーブル(旧形式)からL1L2データ全件読込み
        '	引数：rdata()   :読込データ
        '	戻値：正常終了  :0
        '         異常終了  :0以外
        '********************************************************************

        If AutoAccess Then
            Open()
        End If

        Dim errcode As Integer
        Dim sql As String
        Dim recnum As Integer
        Dim Lcnt As Integer
        Dim un As Integer
        Dim ilist As Integer
        Dim dr As SQLiteDataReader = Nothing
        '構造体テーブル
        Dim tblstcData As New FileFormat.RebarL1L2CtrlxStructure
        Call DefaultDataSet.Init(tblstcData)

        ReDim rdata(0)
        '*****　レコード数取得　*****
        recnum = GetRecordNumber(SqlQueryText.TblRebarL1L2CtrlxStructureVAR(), "")
        If recnum < 1 Then
            If AutoAccess Then
                Close()
            End If
            ReDim rdata(1)
            rdata(1) = tblstcData.Clone()
            Return 0
        End If

        ReDim rdata(recnum)
        For Lcnt = 1 To recnum
            rdata(Lcnt) = New FileFormat.RebarL1L2CtrlxStructure
        Next

        '******************************
        '*****   読込実行   *****
        '******************************

        '***** データ読込 *****
        sql = SqlQueryText.SQLSEL_TblRebarL1L2_Old()

        Try
            With _command
                .CommandText = sql
                dr = .ExecuteReader()

                'レコードインデックス
                un = 1

                Do While (True)
                    'オブジェクトへデータコピー
                    dr.Read()

                    If Not dr.HasRows Then     '読込データ無し
                        Exit Do
                    End If

                    For ilist = 0 To dr.FieldCount - 1

                        'Null値はコピーしない
                        If Not dr.IsDBNull(ilist) Then
                            Select Case dr.GetName(ilist)

                                Case SqlQueryText.TblID()
                                    rdata(un).TblID = CType(dr(SqlQueryText.TblID()), Integer)

                                Case SqlQueryText.TableName()
                                    rdata(un).TableName = CType(dr(SqlQueryText.TableName()), String)

                                Case SqlQueryText.UseFlag()
                                    rdata(un).UseFlag = CType(dr(SqlQueryText.UseFlag()), String)

                                Case SqlQueryText.La2010()
                                    rdata(un).La2010 = CType(dr(SqlQueryText.La2010()), Integer)

                            End Select
                        End If
                    Next

                    un += 1
                Loop

                ' LoadRebarRecords sets _command.CommandText and opens its own reader on the same
                ' command, so this reader has to be closed first.
                dr.Close()

                '***** データなし *****
                If un < 2 Then
                    errcode = 10000
                Else
                    '***** 詳細テーブルの読込み *****
                    errcode = 0
                    For Lcnt = 1 To un - 1
                        ' LoadRebarRecords resizes each set's TblRebarL1L2 to its own row count. A
                        ' control row with no detail rows therefore gets a one-slot array and code
                        ' 0. The loop stops at the first nonzero code, which becomes the return
                        ' value.
                        errcode = LoadRebarRecords(rdata(Lcnt).TblID, rdata(Lcnt).TblRebarL1L2)
                        If errcode <> 0 Then Exit For
                    Next
                End If
            End With

        Catch ex As SQLiteException
            errcode = ex.ErrorCode

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            errcode = 10000
        Finally
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try

        '***** エラー検出(主にSQL文エラー) *****
        If errcode <> 0 Then
            _succeeded = False
        End If

        '***** クローズ *****
        If AutoAccess Then
            Close()
        End If

        Return errcode

    End Function

    ''' <summary>
    ''' Works like ReadTblRebarL1L2 but on the older-format tables, loading the first used set's
    ''' details through LoadRebarRecords.
    ''' </summary>
    Public Function ReadRebarL1L2(ByRef RebarL1L2Data() As FileFormat.RebarL1L2xStructure) As Integer
        '********************************************************************
        '	機能：L1L2管理テーブル(旧形式)から使用中のL1L2データ読込み
        '	引数：RebarL1L2Data() :読込データ
        '	戻値：正常終了           :0
        '         異常終了           :0以外
        '********************************************************************

        If AutoAccess Then
            Open()
        End If

        Dim errcode As Integer
        Dim sql As String
        Dim recnum As Integer
        Dim Lcnt As Integer
        Dim un As Integer
        Dim ilist As Integer
        Dim dr As SQLiteDataReader = Nothing
        '構造体テーブル
        ReDim RebarL1L2Data(0)
        '*****　レコード数取得　*****
        recnum = GetRecordNumber(SqlQueryText.TblRebarL1L2CtrlxStructureVAR(), "")
        If recnum < 1 Then
            If AutoAccess Then
                Close()
            End If
            Return 0
        End If

        '*****　構造体テーブル用配列作成　*****
        Dim TblRebarL1L2CtrlxStructureData(recnum) As FileFormat.RebarL1L2CtrlxStructure
        For Lcnt = 1 To recnum
            TblRebarL1L2CtrlxStructureData(Lcnt) = New FileFormat.RebarL1L2CtrlxStructure
        Next

        '******************************
        '*****　構造体読込み実行　*****
        '******************************

        '*****　構造体読込　*****
        sql = SqlQueryText.SQLSEL_TblRebarL1L2_Old()

        Try
            With _command
                .CommandText = sql
                dr = .ExecuteReader()

                'レコードインデックス
                un = 1
                Do While (True)
                    'オブジェクトへデータコピー
                    dr.Read()
                    If Not dr.HasRows Then     '読込データ無し
                        Exit Do
                    End If

                    For ilist = 0 To dr.FieldCount - 1

                        'Null値はコピーしない
                        If Not dr.IsDBNull(ilist) Then
                            Select Case dr.GetName(ilist)

                                Case SqlQueryText.TblID()
                                    TblRebarL1L2CtrlxStructureData(un).TblID = CType(dr(SqlQueryText.TblID()), Integer)

                                Case SqlQueryText.TableName()
                                    TblRebarL1L2CtrlxStructureData(un).TableName = CType(dr(SqlQueryText.TableName()), String)

                                Case SqlQueryText.UseFlag()
                                    TblRebarL1L2CtrlxStructureData(un).UseFlag = CType(dr(SqlQueryText.UseFlag()), String)

                                Case SqlQueryText.La2010()
                                    TblRebarL1L2CtrlxStructureData(un).La2010 = CType(dr(SqlQueryText.La2010()), Integer)

                            End Select
                        End If
                    Next

                    un += 1

                Loop

                dr.Close()

                '***** データなし *****
                If un < 2 Then
                    errcode = 10000
                Else
                    '***** 詳細テーブルの読込み *****
                    errcode = 0
                    For Lcnt = 1 To un - 1
                        ' The first row in read order whose UseFlag equals UseUsedFlag is chosen;
                        ' any later used rows are ignored.
                        If TblRebarL1L2CtrlxStructureData(Lcnt).UseFlag = SqlQueryText.UseUsedFlag() Then
                            ' LoadRebarRecords resizes RebarL1L2Data itself, to row count plus
                            ' one, replacing the single slot set at the start.
                            errcode = LoadRebarRecords(TblRebarL1L2CtrlxStructureData(Lcnt).TblID, RebarL1L2Data)
                            Exit For
                        End If
                    Next
                End If
            End With

        Catch ex As SQLiteException
            errcode = ex.ErrorCode

        Catch ex As Exception
            _lastErrorMessage = ex.Message
            errcode = 10000
        Finally
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try

        '***** エラー検出(主にSQL文エラー) *****
        If errcode <> 0 Then
            _succeeded = False
        End If

        '***** クローズ *****
        If AutoAccess Then
            Close()
        End If

        Return errcode

    End Function

    ''' <summary>
    ''' Builds the current-format control table from a head plus four definition pieces that
    ''' PrepareRebarCtrlx also uses. It returns False only when the statement throws.
    ''' </summary>
    Private Function PrepareTblRebarCtrlx() As Boolean
        '-------------------------------------------------------------------------------
        '   機能：データベース内にL1L2管理テーブルを作成する
        '	戻値：True    :正常終了
        '	      False   :異常終了
        '-------------------------------------------------------------------------------

        Dim sql As String
        Dim flg As Boolean = True

        '***** 作成用ＳＱＬ文 *****
        sql = SqlQueryText.SQLCRE_TblRebarL1L2()
        sql &= SqlQueryText.RebarCtrlDef01()
        sql &= SqlQueryText.RebarCtrlDef02()
        sql &= SqlQueryText.RebarCtrlDef03()
        sql &= SqlQueryText.RebarCtrlDef04()

        Try
            _command.CommandText = sql
            ' Only a negative count from ExecuteNonQuery leads to DeleteFrom on the control table.
            ' A zero or positive count leaves existing rows in place.
            If _command.ExecuteNonQuery() < 0 Then
                Call DeleteFrom(SqlQueryText.TblRebarL1L2CtrlxStructure())
            End If
        Catch ex As Exception
            flg = False
        End Try

        Return flg

    End Function

    ''' <summary>
    ''' Builds the current-format detail table from a head plus 26 definition pieces shared with
    ''' CreateRebarL1L2. It returns False only when the statement throws.
    ''' </summary>
    Private Function CreateTblRebarL1L2() As Boolean
        '-------------------------------------------------------------------------------
        '   機能：データベース内にL1L2詳細テーブルを作成する
        '	戻値：True    :正常終了
        '	      False   :異常終了
        '-------------------------------------------------------------------------------

        Dim sql As String
        Dim flg As Boolean = True

        '***** 作成用ＳＱＬ文 *****
        sql = SqlQueryText.SQLCRE_TblRebarL1L2Detail()
        sql &= SqlQueryText.RebarDetailDef01()
        sql &= SqlQueryText.RebarDetailDef02()
        sql &= SqlQueryText.RebarDetailDef03()
        sql &= SqlQueryText.RebarDetailDef04()
        sql &= SqlQueryText.RebarDetailDef05()
        sql &= SqlQueryText.RebarDetailDef06()
        sql &= SqlQueryText.RebarDetailDef07()
        sql &= SqlQueryText.RebarDetailDef08()
        sql &= SqlQueryText.RebarDetailDef09()
        sql &= SqlQueryText.RebarDetailDef10()
        sql &= SqlQueryText.RebarDetailDef11()
        sql &= SqlQueryText.RebarDetailDef12()
        sql &= SqlQueryText.RebarDetailDef13()
        sql &= SqlQueryText.RebarDetailDef14()
        sql &= SqlQueryText.RebarDetailDef15()
        sql &= SqlQueryText.RebarDetailDef16()
        sql &= SqlQueryText.RebarDetailDef17()
        sql &= SqlQueryText.RebarDetailDef18()
        sql &= SqlQueryText.RebarDetailDef19()
        sql &= SqlQueryText.RebarDetailDef20()
        sql &= SqlQueryText.RebarDetailDef21()
        sql &= SqlQueryText.RebarDetailDef22()
        sql &= SqlQueryText.RebarDetailDef23()
        sql &= SqlQueryText.RebarDetailDef24()
        sql &= SqlQueryText.RebarDetailDef25()
        sql &= SqlQueryText.RebarDetailDef26()

        Try
            _command.CommandText = sql
            ' A negative count clears the table named by TblRebarL1L2_L3L4 through DeleteFrom. Any
            ' other count leaves it untouched.
            If _command.ExecuteNonQuery() < 0 Then
                Call DeleteFrom(SqlQueryText.TblRebarL1L2_L3L4())
            End If
        Catch ex As Exception
            flg = False
        End Try

        Return flg

    End Function

    ''' <summary>
    ''' Same as PrepareTblRebarCtrlx, but with the older-format statement head. On a negative count
    ''' it clears the TblRebarL1L2CtrlxStructureVAR table, the one ReadRebarL1L2All and
    ''' ReadRebarL1L2 count.
    ''' </summary>
    Private Function PrepareRebarCtrlx() As Boolean
        '-------------------------------------------------------------------------------
        '   機能：データベース内にL1L2管理テーブル(旧形式)を作成する
        '	戻値：True    :正常終了
        '	      False   :異常終了
        '-------------------------------------------------------------------------------

        Dim sql As String
        Dim flg As Boolean = True

        '***** 作成用ＳＱＬ文 *****
        sql = SqlQueryText.SQLCRE_TblRebarL1L2_Old()
        sql &= SqlQueryText.RebarCtrlDef01()
        sql &= SqlQueryText.RebarCtrlDef02()
        sql &= SqlQueryText.RebarCtrlDef03()
        sql &= SqlQueryText.RebarCtrlDef04()

        Try
            _command.CommandText = sql
            If _command.ExecuteNonQuery() < 0 Then
                Call DeleteFrom(SqlQueryText.TblRebarL1L2CtrlxStructureVAR())
            End If
        Catch ex As Exception
            flg = False
        End Try

        Return flg

    End Function

    ''' <summary>
    ''' Same as CreateTblRebarL1L2, but with the older-format statement head. On a negative count it
    ''' clears the table named by TblRebarL1L2Var.
    ''' </summary>
    Private Function CreateRebarL1L2() As Boolean
        '-------------------------------------------------------------------------------
        '   機能：データベース内にL1L2詳細テーブル(旧形式)を作成する
        '	戻値：True    :正常終了
        '	      False   :異常終了
        '-------------------------------------------------------------------------------

        Dim sql As String
        Dim flg As Boolean = True

        '***** 作成用ＳＱＬ文 *****
        sql = SqlQueryText.SQLCRE_TblRebarL1L2Detail_Old()
        sql &= SqlQueryText.RebarDetailDef01()
        sql &= SqlQueryText.RebarDetailDef02()
        sql &= SqlQueryText.RebarDetailDef03()
        sql &= SqlQueryText.RebarDetailDef04()
        sql &= SqlQueryText.RebarDetailDef05()
        sql &= SqlQueryText.RebarDetailDef06()
        sql &= SqlQueryText.RebarDetailDef07()
        sql &= SqlQueryText.RebarDetailDef08()
        sql &= SqlQueryText.RebarDetailDef09()
        sql &= SqlQueryText.RebarDetailDef10()
        sql &= SqlQueryText.RebarDetailDef11()
        sql &= SqlQueryText.RebarDetailDef12()
        sql &= SqlQueryText.RebarDetailDef13()
        sql &= SqlQueryText.RebarDetailDef14()
        sql &= SqlQueryText.RebarDetailDef15()
        sql &= SqlQueryText.RebarDetailDef16()
        sql &= SqlQueryText.RebarDetailDef17()
        sql &= SqlQueryText.RebarDetailDef18()
        sql &= SqlQueryText.RebarDetailDef19()
        sql &= SqlQueryText.RebarDetailDef20()
        sql &= SqlQueryText.RebarDetailDef21()
        sql &= SqlQueryText.RebarDetailDef22()
        sql &= SqlQueryText.RebarDetailDef23()
        sql &= SqlQueryText.RebarDetailDef24()
        sql &= SqlQueryText.RebarDetailDef25()
        sql &= SqlQueryText.RebarDetailDef26()

        Try
            _command.CommandText = sql
            If _command.ExecuteNonQuery() < 0 Then
                Call DeleteFrom(SqlQueryText.TblRebarL1L2Var())
            End If
        Catch ex As Exception
            flg = False
        End Try

        Return flg

    End Function

End Class
