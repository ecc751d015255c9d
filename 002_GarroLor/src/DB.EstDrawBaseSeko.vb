' Reads and writes EstDrawBaseSeko records and EstSekoTag records held in SQLite, using either a
' system table or a user table chosen by SystemFlag. Each read fills a 1-based array (slot 0 left
' unused) from a parent table. It then loads each record's child structures through LoadStructure
' or ReadEstSekoTagSet, and each write follows the same path back through SaveStructure or
' WriteEstSekoTagSet. All methods share the class's connection state: DBname, _command, AutoAccess
' (which makes each call open and close the connection itself), _succeeded and _lastErrorMessage.
' Results are 0 on success, a SQLite error code, or 10000 for other failures, and failed reads
' hand back the defaults from DefaultDataSet. Writing tags first clears all seven tag tables
' through CreateTables2.
Imports System.Data.SQLite

Partial Public Class DB

#Region " oLD MODULE "

    '  Usage: All Table or  1Row
#Region "EstDrawBaseSeko"
    ''' <summary>
    ''' 図面仮定情報 Read 
    ''' </summary>
    ''' <param name="EstDrawBaseSeko"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 2020/05/26
    ''' </remarks>
    Public Function ReadEstDrawBaseSekoAll(ByRef EstDrawBaseSeko() As FileFormat.EstDrawBaseSekoCtrlxStructure,
                                       Optional ByVal SystemFlag As Boolean = False) As Integer
        ' Returns 0 on success or when the table is empty, the SQLite error code on a
        ' SQLiteException, and 10000 when no rows are read or another exception occurs; on any
        ' nonzero result the caller's array is replaced by the defaults.
        Dim result As Integer
        Dim dbResult As Integer
        Dim SqlText As String
        Dim DR As SQLiteDataReader = Nothing
        Dim TableName As String

        Dim EstDrawBaseSekoDefault() As FileFormat.EstDrawBaseSekoCtrlxStructure

        ' Defaults are built up front so each failure path below can fall back to them.
        EstDrawBaseSekoDefault = DefaultDataSet.SetDefaultEstDrawBaseSeko()

        ' Resets the caller's array to the single unused slot 0 before anything is read.
        ReDim EstDrawBaseSeko(0)

        If SystemFlag Then
            TableName = BasicTool.EstDrawBaseSekoSystemTable
        Else
            TableName = BasicTool.EstDrawBaseSekoUserTable
        End If

        ' For system tables the database name is switched to BasicTool.TableFile whenever it is
        ' empty or does not contain BasicTool.SystemFile; user reads keep whatever DBname is
        ' already set.
        If SystemFlag AndAlso (DBname = "" Or Not DBname.Contains(BasicTool.SystemFile)) Then
            DBname = BasicTool.TableFile
        End If

        ' With AutoAccess the method owns the connection: it opens here and closes again on both
        ' return paths below.
        If AutoAccess = True Then
            Open()
        End If

        Dim lcRecordNum As Integer
        ' Counts rows first so the array can be sized before the reader runs.
        lcRecordNum = GetRecordNumber(TableName, "")

        ' An empty table is not an error here: defaults are returned with result 0, unlike an
        ' empty reader further down, which yields 10000.
        If lcRecordNum < 1 Then

            If AutoAccess = True Then
                Close()
            End If
            EstDrawBaseSeko = EstDrawBaseSekoDefault
            result = 0
            Return result
        Else
            ' ReDim to lcRecordNum gives lcRecordNum+1 slots; slot 0 stays empty and rows go to
            ' 1..lcRecordNum, e.g. 3 rows give indices 0..3 with 1..3 filled.
            ReDim EstDrawBaseSeko(lcRecordNum)

            For i As Integer = 1 To lcRecordNum
                EstDrawBaseSeko(i) = New FileFormat.EstDrawBaseSekoCtrlxStructure
            Next
        End If

        SqlText = "SELECT *" & " FROM " & TableName

        Try
            _command.CommandText = SqlText

            '検索実行
            DR = _command.ExecuteReader()
            ' Reused as the 1-based row index while reading, so after the loop it holds the number
            ' of rows actually read.
            lcRecordNum = 0
            Do

                DR.Read()
                If Not DR.HasRows Then Exit Do
                lcRecordNum += 1
                ' Columns are matched by name rather than by position, so unknown columns are
                ' ignored and NULL columns leave the field as New left it.
                For lp As Integer = 0 To DR.FieldCount - 1

                    If DR.IsDBNull(lp) = False Then
                        Select Case DR.GetName(lp)
                            Case BasicTool.TblID
                                EstDrawBaseSeko(lcRecordNum).TblID = DR.Item(BasicTool.TblID)
                            Case BasicTool.TableName
                                EstDrawBaseSeko(lcRecordNum).TableName = DR.Item(BasicTool.TableName)
                            Case BasicTool.UseFlag
                                EstDrawBaseSeko(lcRecordNum).UseFlag = DR.Item(BasicTool.UseFlag)
                            Case BasicTool.TableVersion
                                EstDrawBaseSeko(lcRecordNum).TableVersion = DR.Item(BasicTool.TableVersion)
                        End Select
                    End If
                Next
            Loop
            DR.Close()

            ' Reading no rows is treated as a failure at this point even though the count above
            ' was positive.
            If lcRecordNum = 0 Then
                dbResult = 10000
            Else
                dbResult = 0

                ' Child structures are loaded per record keyed by that record's TblID; once any
                ' call returns nonzero, the remaining calls are skipped and that code becomes the
                ' result.
                For i As Integer = 1 To lcRecordNum
                    If dbResult = 0 Then dbResult = LoadStructure(EstDrawBaseSeko(i).TblID, EstDrawBaseSeko(i).DrawBaseSekoFuse, BasicTool.EstDrawFuse, SystemFlag)
                    If dbResult = 0 Then dbResult = LoadStructure(EstDrawBaseSeko(i).TblID, EstDrawBaseSeko(i).DrawBaseSekoDanmen, BasicTool.EstDrawDanmen, SystemFlag)
                Next

            End If

        Catch ex As SQLiteException
            ' SQLite errors pass their own code to the caller; _lastErrorMessage is only set for
            ' other exceptions.
            dbResult = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            dbResult = 10000
        Finally
            ' Covers the case where an exception left the reader open before its explicit Close.
            If DR IsNot Nothing AndAlso Not DR.IsClosed Then DR.Close()
        End Try

        ' Any failure discards the partly filled records and marks the shared _succeeded flag
        ' false; success does not set it back to true.
        If dbResult <> 0 Then
            EstDrawBaseSeko = EstDrawBaseSekoDefault
            _succeeded = False
        End If
        If AutoAccess = True Then
            Close()
        End If

        result = dbResult
        Return result
    End Function

    Public Function ReadEstDrawBaseSeko(ByRef EstDrawBaseSeko As FileFormat.EstDrawBaseSekoCtrlxStructure,
                                        Optional ByVal SystemFlag As Boolean = False) As Integer
        ' Single-record counterpart of ReadEstDrawBaseSekoAll: reads only the first parent row
        ' (maxOneRead is appended to the SELECT) and loads that record's two child structures.
        Dim result As Integer
        Dim SqlText As String
        Dim DR As SQLiteDataReader = Nothing
        Dim dbResult As Integer
        Dim TableName As String

        ' A tblID of 0 means not found, so a row whose TblID is NULL or zero is handled like a
        ' missing row.
        Dim tblID As Integer = 0
        Dim HaveData As Boolean = False

        Dim EstDrawBaseSekoDefault() As FileFormat.EstDrawBaseSekoCtrlxStructure

        EstDrawBaseSekoDefault = DefaultDataSet.SetDefaultEstDrawBaseSeko()

        If SystemFlag Then
            TableName = BasicTool.EstDrawBaseSekoSystemTable
        Else
            TableName = BasicTool.EstDrawBaseSekoUserTable
        End If

        If SystemFlag AndAlso (DBname = "" Or Not DBname.Contains(BasicTool.SystemFile)) Then
            DBname = BasicTool.TableFile
        End If

        If AutoAccess = True Then
            Open()
        End If

        SqlText = "SELECT *" & " FROM " & TableName

        SqlText = SqlText & BasicTool.maxOneRead

        Try
            _command.CommandText = SqlText

            '検索実行
            DR = _command.ExecuteReader()
            ' One Read is enough because at most one row is requested.
            DR.Read()
            If DR.HasRows Then
                For lp As Integer = 0 To DR.FieldCount - 1
                    If DR.IsDBNull(lp) = False Then
                        If DR.GetName(lp) = BasicTool.TblID Then
                            tblID = DR.Item(BasicTool.TblID)
                        End If
                    End If
                Next
                EstDrawBaseSeko.TblID = tblID
                HaveData = True
            End If
            DR.Close()

            ' A missing row or a zero ID gives 10000 without querying the child tables.
            If HaveData = False Or tblID = 0 Then
                dbResult = 10000

            Else
                'テーブル操作
                dbResult = LoadStructure(tblID, EstDrawBaseSeko.DrawBaseSekoFuse, BasicTool.EstDrawFuse, SystemFlag)
                If dbResult = 0 Then dbResult = LoadStructure(tblID, EstDrawBaseSeko.DrawBaseSekoDanmen, BasicTool.EstDrawDanmen, SystemFlag)
            End If

        Catch ex As SQLiteException
            dbResult = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            dbResult = 10000
        Finally
            If DR IsNot Nothing AndAlso Not DR.IsClosed Then DR.Close()
        End Try

        If dbResult <> 0 Then
            ' Falls back to element 1 of the default array, matching the 1-based record layout.
            EstDrawBaseSeko = EstDrawBaseSekoDefault(1)
            _succeeded = False
        End If
        If AutoAccess = True Then
            Close()
        End If

        result = dbResult

        Return result

    End Function
    ''' <summary>
    ''' 図面仮定情報 Write 
    ''' </summary>
    ''' <param name="EstDrawBaseSeko"></param>
    ''' <param name="SystemFlag"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 2020/05/26
    ''' </remarks>
    Public Function WriteEstDrawBaseSekoAll(ByRef EstDrawBaseSeko() As FileFormat.EstDrawBaseSekoCtrlxStructure,
                                           Optional ByVal SystemFlag As Boolean = False) As Integer
        ' Upserts each record from index 1 up, then saves that record's two child structures,
        ' stopping at the first failure; returns 0, a SQLite error code or 10000.
        Dim result As Integer
        Dim dbResult As Integer = 0
        Dim TableName As String
        Dim SqlText As String

        If SystemFlag Then
            TableName = BasicTool.EstDrawBaseSekoSystemTable
        Else
            TableName = BasicTool.EstDrawBaseSekoUserTable
        End If

        If SystemFlag AndAlso (DBname = "" Or Not DBname.Contains(BasicTool.SystemFile)) Then
            DBname = BasicTool.TableFile
        End If

        If AutoAccess = True Then
            Open()
        End If

        ' A length below 2 holds at most the unused slot 0, so nothing is written and 0 is
        ' returned; unlike WriteEstSekoTagAll, existing rows stay as they are.
        If EstDrawBaseSeko Is Nothing OrElse EstDrawBaseSeko.Length < 2 Then
            If AutoAccess = True Then
                Close()
            End If
            result = dbResult
            Return result

        End If

        ' ApplyMigration is called only once there is data to write, and before any INSERT runs.
        Call ApplyMigration(SystemFlag, BasicTool.EstDrawBaseSekoName)

        ' INSERT OR REPLACE overwrites a row whose key already exists instead of adding a
        ' duplicate; the column list and the value list are both assembled from BasicTool
        ' fragments.
        SqlText = "INSERT OR REPLACE INTO " & TableName & BasicTool.ValueText

        SqlText = SqlText & BasicTool.ValueTextTableName
        SqlText = SqlText & BasicTool.ValueTextUseFlag
        SqlText = SqlText & BasicTool.ValueTextTableVersion       'レコードバージョン
        SqlText = SqlText & BasicTool.ValueTextEnd

        SqlText = SqlText & BasicTool.InValueText
        SqlText = SqlText & BasicTool.InValueSysName 'パラメータ
        SqlText = SqlText & BasicTool.InValueTableName 'パラメータ
        SqlText = SqlText & BasicTool.InValueUseFlag 'パラメータ
        SqlText = SqlText & BasicTool.x4BetuEnd

        Try

            ' keyDB, the array position, is used as the row key instead of the record's own TblID,
            ' so a 2-record array writes keys 1 and 2 even if its records were read with other
            ' IDs.
            For keyDB = 1 To EstDrawBaseSeko.Length - 1

                ' The shared _command keeps its parameters between calls, so they are cleared
                ' before each record's values are added.
                _command.Parameters.Clear()
                _command.Parameters.Add(BasicTool.ValueSysName, DbType.Int16).Value = keyDB
                _command.Parameters.Add(BasicTool.ValueTableName, DbType.String).Value = EstDrawBaseSeko(keyDB).TableName
                _command.Parameters.Add(BasicTool.ValueUseFlag, DbType.String).Value = EstDrawBaseSeko(keyDB).UseFlag
                ' The table version is written as 1 whatever TableVersion the record holds.
                _command.Parameters.Add(BasicTool.ValueDBVer, DbType.Int16).Value = 1
                _command.CommandText = SqlText

                dbResult = _command.ExecuteNonQuery()
                ' ExecuteNonQuery returns the affected row count; a positive count is turned into
                ' 0 so it fits the 0-means-success chain, and a count of 0 passes as well.
                If dbResult > 0 Then

                    dbResult = 0
                End If

                If dbResult = 0 Then dbResult = SaveStructure(keyDB, EstDrawBaseSeko(keyDB).DrawBaseSekoFuse, BasicTool.EstDrawFuse, SystemFlag)
                If dbResult = 0 Then dbResult = SaveStructure(keyDB, EstDrawBaseSeko(keyDB).DrawBaseSekoDanmen, BasicTool.EstDrawDanmen, SystemFlag)
                ' The first nonzero result ends the loop, leaving later records unwritten.
                If dbResult <> 0 Then Exit For

            Next

        Catch ex As SQLiteException
            dbResult = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            dbResult = 10000
        End Try

        If dbResult <> 0 Then
            _succeeded = False
        End If
        If AutoAccess = True Then
            Close()
        End If
        ' SaveHeaderInfo runs after Close and regardless of dbResult, so it is also called after a
        ' failed write.
        Call SaveHeaderInfo(SystemFlag)

        result = dbResult
        Return result

    End Function
#End Region

#Region "EstSekoTag"
    ''' <summary>
    ''' 施工情報タグ設定 Read
    ''' </summary>
    ''' <param name="EstSekoTagCtrl"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 2020/05/26
    ''' </remarks>
    Public Function ReadEstSekoTagAll(ByRef EstSekoTagCtrl() As FileFormat.EstSekoTagCtrlxStructure,
                                       Optional ByVal SystemFlag As Boolean = False) As Integer
        ' Same flow as ReadEstDrawBaseSekoAll, but each record carries six tag sets read by
        ' ReadEstSekoTagSet instead of two child structures, and no TableVersion column is mapped.
        Dim result As Integer
        Dim dbResult As Integer
        Dim SqlText As String
        Dim DR As SQLiteDataReader = Nothing
        Dim TableName As String

        Dim EstSekoTagDefault() As FileFormat.EstSekoTagCtrlxStructure

        EstSekoTagDefault = DefaultDataSet.SetDefaultEstSekoTag()

        ReDim EstSekoTagCtrl(0)

        If SystemFlag Then
            TableName = BasicTool.EstSekoTagTagSystemTable
        Else
            TableName = BasicTool.EstSekoTagTagUserTable
        End If

        If SystemFlag AndAlso (DBname = "" Or Not DBname.Contains(BasicTool.SystemFile)) Then
            DBname = BasicTool.TableFile
        End If

        If AutoAccess = True Then
            Open()
        End If

        Dim lcRecordNum As Integer
        lcRecordNum = GetRecordNumber(TableName, "")

        ' An empty tag table returns the defaults with result 0.
        If lcRecordNum < 1 Then

            If AutoAccess = True Then
                Close()
            End If
            EstSekoTagCtrl = EstSekoTagDefault
            result = 0
            Return result
        Else
            ReDim EstSekoTagCtrl(lcRecordNum)

            For i As Integer = 1 To lcRecordNum
                EstSekoTagCtrl(i) = New FileFormat.EstSekoTagCtrlxStructure
            Next
        End If

        SqlText = "SELECT *" & " FROM " & TableName

        Try
            _command.CommandText = SqlText

            '検索実行
            DR = _command.ExecuteReader()
            ' Becomes the 1-based row index during the read and ends as the number of rows read.
            lcRecordNum = 0
            Do

                DR.Read()
                If Not DR.HasRows Then Exit Do
                lcRecordNum += 1
                For lp As Integer = 0 To DR.FieldCount - 1

                    If DR.IsDBNull(lp) = False Then
                        Select Case DR.GetName(lp)
                            Case BasicTool.TblID
                                EstSekoTagCtrl(lcRecordNum).TblID = DR.Item(BasicTool.TblID)
                            Case BasicTool.TableName
                                EstSekoTagCtrl(lcRecordNum).TableName = DR.Item(BasicTool.TableName)
                            Case BasicTool.UseFlag
                                EstSekoTagCtrl(lcRecordNum).UseFlag = DR.Item(BasicTool.UseFlag)
                        End Select
                    End If
                Next
            Loop
            DR.Close()

            If lcRecordNum = 0 Then
                dbResult = 10000
            Else
                dbResult = 0

                ' Set numbers 1 to 6 select Kiso, RcHari, SHari, Slab, Teiban and Kaiko;
                ' WriteEstSekoTagAll passes the same numbers for the same fields, so the two lists
                ' have to change together.
                For i As Integer = 1 To lcRecordNum
                    If dbResult = 0 Then dbResult = ReadEstSekoTagSet(EstSekoTagCtrl(i).TblID, EstSekoTagCtrl(i).TagKiso, 1, SystemFlag)
                    If dbResult = 0 Then dbResult = ReadEstSekoTagSet(EstSekoTagCtrl(i).TblID, EstSekoTagCtrl(i).TagRcHari, 2, SystemFlag)
                    If dbResult = 0 Then dbResult = ReadEstSekoTagSet(EstSekoTagCtrl(i).TblID, EstSekoTagCtrl(i).TagSHari, 3, SystemFlag)
                    If dbResult = 0 Then dbResult = ReadEstSekoTagSet(EstSekoTagCtrl(i).TblID, EstSekoTagCtrl(i).TagSlab, 4, SystemFlag)
                    If dbResult = 0 Then dbResult = ReadEstSekoTagSet(EstSekoTagCtrl(i).TblID, EstSekoTagCtrl(i).TagTeiban, 5, SystemFlag)
                    If dbResult = 0 Then dbResult = ReadEstSekoTagSet(EstSekoTagCtrl(i).TblID, EstSekoTagCtrl(i).TagKaiko, 6, SystemFlag)
                Next

            End If

        Catch ex As SQLiteException
            dbResult = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            dbResult = 10000
        Finally
            If DR IsNot Nothing AndAlso Not DR.IsClosed Then DR.Close()
        End Try

        ' Any nonzero result discards partly loaded records in favour of the defaults.
        If dbResult <> 0 Then
            EstSekoTagCtrl = EstSekoTagDefault
            _succeeded = False
        End If
        If AutoAccess = True Then
            Close()
        End If

        result = dbResult
        Return result
    End Function

    Public Function ReadEstSekoTagOne(ByRef EstSekoTag As FileFormat.EstSekoTagCtrlxStructure,
                                        Optional ByVal SystemFlag As Boolean = False) As Integer
        ' Single-record counterpart of ReadEstSekoTagAll: reads the first tag row only, then its
        ' six sets in order, stopping at the first nonzero result.
        Dim result As Integer
        Dim SqlText As String
        Dim DR As SQLiteDataReader = Nothing
        Dim dbResult As Integer
        Dim TableName As String

        Dim tblID As Integer = 0
        Dim HaveData As Boolean = False

        Dim EstSekoTagDefault() As FileFormat.EstSekoTagCtrlxStructure

        EstSekoTagDefault = DefaultDataSet.SetDefaultEstSekoTag()

        If SystemFlag Then
            TableName = BasicTool.EstSekoTagTagSystemTable
        Else
            TableName = BasicTool.EstSekoTagTagUserTable
        End If

        If SystemFlag AndAlso (DBname = "" Or Not DBname.Contains(BasicTool.SystemFile)) Then
            DBname = BasicTool.TableFile
        End If

        If AutoAccess = True Then
            Open()
        End If

        SqlText = "SELECT *" & " FROM " & TableName

        SqlText = SqlText & BasicTool.maxOneRead

        Try
            _command.CommandText = SqlText

            '検索実行
            DR = _command.ExecuteReader()
            DR.Read()
            If DR.HasRows Then
                For lp As Integer = 0 To DR.FieldCount - 1
                    If DR.IsDBNull(lp) = False Then
                        If DR.GetName(lp) = BasicTool.TblID Then
                            tblID = DR.Item(BasicTool.TblID)
                        End If
                    End If
                Next
                EstSekoTag.TblID = tblID
                HaveData = True
            End If
            DR.Close()

            ' As with the draw-base single read, a missing row or a TblID of 0 gives 10000 before
            ' any set is read.
            If HaveData = False Or tblID = 0 Then
                dbResult = 10000

            Else
                dbResult = ReadEstSekoTagSet(tblID, EstSekoTag.TagKiso, 1, SystemFlag)
                If dbResult = 0 Then dbResult = ReadEstSekoTagSet(tblID, EstSekoTag.TagRcHari, 2, SystemFlag)
                If dbResult = 0 Then dbResult = ReadEstSekoTagSet(tblID, EstSekoTag.TagSHari, 3, SystemFlag)
                If dbResult = 0 Then dbResult = ReadEstSekoTagSet(tblID, EstSekoTag.TagSlab, 4, SystemFlag)
                If dbResult = 0 Then dbResult = ReadEstSekoTagSet(tblID, EstSekoTag.TagTeiban, 5, SystemFlag)
                If dbResult = 0 Then dbResult = ReadEstSekoTagSet(tblID, EstSekoTag.TagKaiko, 6, SystemFlag)
            End If

        Catch ex As SQLiteException
            dbResult = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            dbResult = 10000
        Finally
            If DR IsNot Nothing AndAlso Not DR.IsClosed Then DR.Close()
        End Try

        If dbResult <> 0 Then
            ' Falls back to element 1 of the default tag array.
            EstSekoTag = EstSekoTagDefault(1)
            _succeeded = False
        End If
        If AutoAccess = True Then
            Close()
        End If

        result = dbResult

        Return result

    End Function
    ''' <summary>
    ''' 施工情報タグ設定 Write 
    ''' </summary>
    ''' <param name="EstSekoTagCtrl"></param>
    ''' <param name="SystemFlag"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 2020/05/26
    ''' </remarks>
    Public Function WriteEstSekoTagAll(ByVal EstSekoTagCtrl() As FileFormat.EstSekoTagCtrlxStructure,
                                           Optional ByVal SystemFlag As Boolean = False) As Integer
        ' Unlike the draw-base write, this replaces the whole tag data: all seven tag tables are
        ' cleared first, then each record and its six sets are inserted under keys 1..n.
        Dim result As Integer
        Dim dbResult As Integer = 0
        Dim TableName As String
        Dim SqlText As String

        If SystemFlag Then
            TableName = BasicTool.EstSekoTagTagSystemTable
        Else
            TableName = BasicTool.EstSekoTagTagUserTable
        End If

        If SystemFlag AndAlso (DBname = "" Or Not DBname.Contains(BasicTool.SystemFile)) Then
            DBname = BasicTool.TableFile
        End If

        If AutoAccess = True Then
            Open()
        End If

        '全テーブルクリア
        If Not CreateTables2(SystemFlag) Then
            ' A failed clear returns 10000 before anything is inserted.
            dbResult = 10000
            _succeeded = False
        End If


        ' The clear runs before this emptiness check, so passing Nothing or a one-slot array
        ' empties the tag tables and still returns 0.
        If dbResult <> 0 OrElse EstSekoTagCtrl Is Nothing OrElse EstSekoTagCtrl.Length < 2 Then
            If AutoAccess = True Then
                Close()
            End If
            result = dbResult
            Return result

        End If

        ' The statement has no TableVersion column, and its value list ends with x3BetuEnd instead
        ' of the draw-base x4BetuEnd.
        SqlText = "INSERT OR REPLACE INTO " & TableName & BasicTool.ValueText

        SqlText = SqlText & BasicTool.ValueTextTableName
        SqlText = SqlText & BasicTool.ValueTextUseFlag
        SqlText = SqlText & BasicTool.ValueTextSekoTagEnd

        SqlText = SqlText & BasicTool.InValueText
        SqlText = SqlText & BasicTool.InValueSysName 'パラメータ
        SqlText = SqlText & BasicTool.InValueTableName 'パラメータ
        SqlText = SqlText & BasicTool.x3BetuEnd

        Try

            ' As in the draw-base write, the array position is the row key, so records are stored
            ' under 1..n in array order.
            For keyDB = 1 To EstSekoTagCtrl.Length - 1

                _command.Parameters.Clear()
                _command.Parameters.Add(BasicTool.ValueSysName, DbType.Int16).Value = keyDB
                _command.Parameters.Add(BasicTool.ValueTableName, DbType.String).Value = EstSekoTagCtrl(keyDB).TableName
                _command.Parameters.Add(BasicTool.ValueUseFlag, DbType.String).Value = EstSekoTagCtrl(keyDB).UseFlag
                _command.CommandText = SqlText

                dbResult = _command.ExecuteNonQuery()
                ' A positive affected-row count is turned into 0 so the set writes below can run.
                If dbResult > 0 Then

                    dbResult = 0
                End If

                If dbResult = 0 Then dbResult = WriteEstSekoTagSet(keyDB, EstSekoTagCtrl(keyDB).TagKiso, 1, SystemFlag)
                If dbResult = 0 Then dbResult = WriteEstSekoTagSet(keyDB, EstSekoTagCtrl(keyDB).TagRcHari, 2, SystemFlag)
                If dbResult = 0 Then dbResult = WriteEstSekoTagSet(keyDB, EstSekoTagCtrl(keyDB).TagSHari, 3, SystemFlag)
                If dbResult = 0 Then dbResult = WriteEstSekoTagSet(keyDB, EstSekoTagCtrl(keyDB).TagSlab, 4, SystemFlag)
                If dbResult = 0 Then dbResult = WriteEstSekoTagSet(keyDB, EstSekoTagCtrl(keyDB).TagTeiban, 5, SystemFlag)
                If dbResult = 0 Then dbResult = WriteEstSekoTagSet(keyDB, EstSekoTagCtrl(keyDB).TagKaiko, 6, SystemFlag)
                ' The first nonzero result ends the loop; tables were already cleared, so records
                ' after it are absent from the database.
                If dbResult <> 0 Then Exit For
            Next

        Catch ex As SQLiteException
            dbResult = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            dbResult = 10000
        End Try

        If dbResult <> 0 Then
            _succeeded = False
        End If
        If AutoAccess = True Then
            Close()
        End If
        ' Header info is saved after Close whatever the outcome of the writes.
        Call SaveHeaderInfo(SystemFlag)

        result = dbResult
        Return result

    End Function
#End Region

#Region "EstSekoTag"
    ''' <summary>
    '''  施工情報タグ設定 all
    ''' </summary>
    ''' <param name="SystemFlag"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 2020/05/26
    ''' </remarks>
    Private Function CreateTables2(ByVal SystemFlag As Boolean) As Boolean

        ' Returns True unless a statement throws; tables are processed in order 1 to 7, and the
        ' first exception stops the rest.
        Dim result As Boolean = True
        ' Seven tables, the tag table plus one per tag set; arrays dimensioned with TotalRecord
        ' have slots 0..7, and slot 0 is unused.
        Dim TotalRecord As Integer = 7

        '                                      1   2   3   4    5    6    7
        Dim DeleteSqlSub(TotalRecord) As String

        Dim TableNames(TotalRecord) As String
        Dim ii As Integer
        ii = 0
        ' Slot order is fixed: 1 is the tag table and 2..7 hold the Kiso, RcHari, SHari, Slab,
        ' Teiban and Kaikou set tables, the same order as set numbers 1 to 6 in the read and write
        ' methods.
        If SystemFlag Then

            ii = ii + 1
            TableNames(ii) = BasicTool.EstSekoTagTagSystemTable
            ii = ii + 1
            TableNames(ii) = BasicTool.EstSekoTagKisoSystemTable

            ii = ii + 1
            TableNames(ii) = BasicTool.EstSekoTagRcHariSystemTable
            ii = ii + 1
            TableNames(ii) = BasicTool.EstSekoTagSHariSystemTable

            ii = ii + 1
            TableNames(ii) = BasicTool.EstSekoTagSlabSystemTable
            ii = ii + 1
            TableNames(ii) = BasicTool.EstSekoTagTeibanSystemTable
            ii = ii + 1
            TableNames(ii) = BasicTool.EstSekoTagKaikouSystemTable

        Else
            ii = ii + 1
            TableNames(ii) = BasicTool.EstSekoTagTagUserTable
            ii = ii + 1
            TableNames(ii) = BasicTool.EstSekoTagKisoUserTable

            ii = ii + 1
            TableNames(ii) = BasicTool.EstSekoTagRcHariUserTable
            ii = ii + 1
            TableNames(ii) = BasicTool.EstSekoTagSHariUserTable

            ii = ii + 1
            TableNames(ii) = BasicTool.EstSekoTagSlabUserTable
            ii = ii + 1
            TableNames(ii) = BasicTool.EstSekoTagTeibanUserTable
            ii = ii + 1
            TableNames(ii) = BasicTool.EstSekoTagKaikouUserTable

        End If

        ii = 0
        ii = ii + 1

        ' The tag table's command text is its DELETE followed by SqlColumnFirst and the two
        ' SqlColumnTag fragments, so each command carries more than the DELETE.
        DeleteSqlSub(ii) = "DELETE FROM " & TableNames(ii) & ";"
        DeleteSqlSub(ii) &= BasicTool.SqlColumnFirst
        DeleteSqlSub(ii) &= BasicTool.SqlColumnTag1
        DeleteSqlSub(ii) &= BasicTool.SqlColumnTag2
        ii = ii + 1

        ' The upper bound ii + 5 is evaluated once when the loop starts: with ii = 2 it runs 2..7,
        ' building one command for each of the six set tables with the sixteen SqlColumnSet
        ' fragments.
        For ii = ii To ii + 5
            DeleteSqlSub(ii) = "DELETE FROM " & TableNames(ii) & ";"
            DeleteSqlSub(ii) &= BasicTool.SqlColumnFirst
            DeleteSqlSub(ii) &= BasicTool.SqlColumnSet1
            DeleteSqlSub(ii) &= BasicTool.SqlColumnSet2
            DeleteSqlSub(ii) &= BasicTool.SqlColumnSet3
            DeleteSqlSub(ii) &= BasicTool.SqlColumnSet4
            DeleteSqlSub(ii) &= BasicTool.SqlColumnSet5
            DeleteSqlSub(ii) &= BasicTool.SqlColumnSet6
            DeleteSqlSub(ii) &= BasicTool.SqlColumnSet7
            DeleteSqlSub(ii) &= BasicTool.SqlColumnSet8
            DeleteSqlSub(ii) &= BasicTool.SqlColumnSet9
            DeleteSqlSub(ii) &= BasicTool.SqlColumnSet10
            DeleteSqlSub(ii) &= BasicTool.SqlColumnSet11
            DeleteSqlSub(ii) &= BasicTool.SqlColumnSet12
            DeleteSqlSub(ii) &= BasicTool.SqlColumnSet13
            DeleteSqlSub(ii) &= BasicTool.SqlColumnSet14
            DeleteSqlSub(ii) &= BasicTool.SqlColumnSet15
            DeleteSqlSub(ii) &= BasicTool.SqlColumnSet16
        Next

        Try

            ' Each table's whole command text is run as one command.
            For i As Integer = 1 To TotalRecord
                _command.CommandText = DeleteSqlSub(i)
                ' A negative return from ExecuteNonQuery falls back to DeleteFrom for that table;
                ' zero or a positive count counts as success.
                If _command.ExecuteNonQuery() < 0 Then
                    Call DeleteFrom(TableNames(i))
                End If
            Next

        Catch ex As Exception
            ' Any exception, including one from DeleteFrom, yields False without setting
            ' _lastErrorMessage, and the tables after the failing one are not processed.
            result = False
        End Try

        Return result

    End Function


#End Region

#End Region

End Class
