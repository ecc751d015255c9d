' Saves and reloads two sets of estimate output settings in SQLite: a JWC output-condition tree
' and a base-structure drawing control set. The JWC tree has control rows, one parameter record
' per control and layer rows per control. The base-structure set has control rows whose Fuse, Jiku
' and Shosai parts go through LoadStructure and SaveStructure. Each public method uses SystemFlag
' to pick the system or normal table names, and for system data it points DBname at
' BasicTool.TableFile when needed. The connection is opened and closed here only when AutoAccess
' is set. All methods share the class-level _command, so its parameters are cleared before each
' insert. Arrays are 1-based, with slot 0 unused and loops running 1 to UBound; the result is 0, a
' SQLite error code or 10000, and any nonzero result sets _succeeded to False.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Partial Public Class DB

    ''' <summary>
    ''' Each control element 1..UBound becomes one control row whose id is its array index, and its
    ''' parameter record and layer rows are then written under that same id. Returns 0 when the
    ''' array is Nothing or holds only slot 0; otherwise it returns the first nonzero row result or
    ''' the exception's code.
    ''' </summary>
    Function WriteEstOutJwcAll(ByRef EstOutJwcCtrl() As FileFormat.EstOutJwcCtrlxStructure,
        Optional ByVal SystemFlag As Boolean = False) As Integer
        Dim err As Integer = 0
        Dim sql As String

        Dim TableName As String
        If SystemFlag = True Then
            TableName = SqlQueryText.TableNameSystemEstOutJwcCtrl
        Else
            TableName = SqlQueryText.TableNameEstOutJwcCtrl
        End If
        ' DBname falls back to BasicTool.TableFile for system data when it is empty or lacks
        ' SqlQueryText.CategoryString; a DBname that already contains it is kept.
        If SystemFlag = True AndAlso (DBname = "" Or Not DBname.Contains(SqlQueryText.CategoryString)) Then
            DBname = BasicTool.TableFile
        End If

        If AutoAccess = True Then
            Open()
        End If
        ' Tables are created before the empty-input check, so the three JWC tables exist after
        ' this call even when nothing is inserted.
        Me.CreateTables3(SystemFlag)

        '出力条件制御テーブルが1件も無い場合
        If EstOutJwcCtrl Is Nothing OrElse UBound(EstOutJwcCtrl) < 1 Then
            If AutoAccess = True Then
                Close()
            End If
            Return (err)
        End If

        ' The statement text is built once and reused for every row; only the bound parameters
        ' change per iteration.
        sql = SqlQueryText.InsertInto & TableName & SqlQueryText.InsertIntoSuffix
        sql = sql & SqlQueryText.ColumnsBegin
        sql = sql & SqlQueryText.CtrlColumns
        sql = sql & SqlQueryText.EstOutJwcCtrlColumns
        sql = sql & SqlQueryText.ColumnsEnd
        sql = sql & SqlQueryText.ValuesBegin
        sql = sql & SqlQueryText.CtrlValues
        sql = sql & SqlQueryText.EstOutJwcCtrlValues

        Try
            For lc As Integer = 1 To UBound(EstOutJwcCtrl)
                ' _command is shared by all methods of the class, so parameters left from an
                ' earlier statement must be cleared before this row's are added.
                _command.Parameters.Clear()

                ' The array index is the stored id, so control 2 gets id 2, and
                ' WriteEstOutJwcRecord receives the same value to key its child rows.
                _command.Parameters.Add(SqlQueryText.TableIdParam, DbType.Int16).Value = lc
                _command.Parameters.Add(SqlQueryText.TableNameParam, DbType.String).Value = EstOutJwcCtrl(lc).TableName
                _command.Parameters.Add(SqlQueryText.UseFlagParam, DbType.String).Value = EstOutJwcCtrl(lc).UseFlag

                _command.CommandText = sql
                Dim rowErr As Integer = _command.ExecuteNonQuery()
                ' A positive affected-row count is folded to 0 so that success reads as 0; any
                ' other value is kept as the error.
                If rowErr > 0 Then rowErr = 0
                ' Only the first nonzero result is kept, and the loop goes on with later elements,
                ' so a failing row that does not throw does not stop the rest.
                If err = 0 Then err = rowErr

                rowErr = WriteEstOutJwcRecord(lc, EstOutJwcCtrl(lc).OutJwc, SystemFlag)
                If err = 0 Then err = rowErr
            Next lc
        Catch ex As SQLiteException
            err = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            err = 10000
        End Try

        If err <> 0 Then
            Me._succeeded = False
        End If

        If AutoAccess = True Then
            Close()
        End If

        ' Header info is saved whatever err holds, but not on the early return for empty input.
        Call SaveHeaderInfo(SystemFlag)

        Return (err)
    End Function

    ''' <summary>
    ''' Inserts the single parameter record for one control, keyed by layer (the control's index),
    ''' then passes the control's layer array to WriteEstOutJwcLayers. A Nothing record writes
    ''' nothing and returns 0, so its layers are skipped too.
    ''' </summary>
    Private Function WriteEstOutJwcRecord(ByVal layer As Integer, ByVal OutJwc As FileFormat.EstOutJwcxStructure, ByVal SystemFlag As Boolean) As Integer
        Dim err As Integer = 0
        Dim sql As String

        Dim TableName As String
        If SystemFlag = True Then
            TableName = SqlQueryText.TableNameSystemEstOutJwc
        Else
            TableName = SqlQueryText.TableNameEstOutJwc
        End If

        If OutJwc Is Nothing Then
            Return (err)
        End If

        sql = SqlQueryText.InsertInto & TableName & SqlQueryText.InsertIntoSuffix
        sql = sql & SqlQueryText.ColumnsBegin
        sql = sql & SqlQueryText.EstOutJwcColumns1
        sql = sql & SqlQueryText.EstOutJwcColumns2
        sql = sql & SqlQueryText.EstOutJwcColumns3
        sql = sql & SqlQueryText.EstOutJwcColumns4
        sql = sql & SqlQueryText.EstOutJwcColumns5
        sql = sql & SqlQueryText.EstOutJwcColumns6
        sql = sql & SqlQueryText.ColumnsEnd
        sql = sql & SqlQueryText.ValuesBegin
        sql = sql & SqlQueryText.EstOutJwcValues1
        sql = sql & SqlQueryText.EstOutJwcValues2
        sql = sql & SqlQueryText.EstOutJwcValues3
        sql = sql & SqlQueryText.EstOutJwcValues4
        sql = sql & SqlQueryText.EstOutJwcValues5
        sql = sql & SqlQueryText.EstOutJwcValues6
        Try
            _command.Parameters.Clear()

            _command.Parameters.Add(SqlQueryText.TableIdParam, DbType.Int16).Value = layer

            ' PARAM1 to PARAM3 are bound as doubles and PARAM4 to PARAM6 as 16-bit integers; the
            ' item parameter names must match the placeholders in EstOutJwcValues1 to 6.
            _command.Parameters.Add(SqlQueryText.EstOutJwcItem1, DbType.Double).Value = OutJwc.PARAM1
            _command.Parameters.Add(SqlQueryText.EstOutJwcItem2, DbType.Double).Value = OutJwc.PARAM2
            _command.Parameters.Add(SqlQueryText.EstOutJwcItem3, DbType.Double).Value = OutJwc.PARAM3
            _command.Parameters.Add(SqlQueryText.EstOutJwcItem4, DbType.Int16).Value = OutJwc.PARAM4
            _command.Parameters.Add(SqlQueryText.EstOutJwcItem5, DbType.Int16).Value = OutJwc.PARAM5
            _command.Parameters.Add(SqlQueryText.EstOutJwcItem6, DbType.Int16).Value = OutJwc.PARAM6

            _command.CommandText = sql
            err = _command.ExecuteNonQuery()
            If err > 0 Then err = 0

            ' The value returned is the layer writer's result; the insert count above was folded
            ' to 0 on success before this assignment.
            err = WriteEstOutJwcLayers(layer, OutJwc.Layer, SystemFlag)
        Catch ex As SQLiteException
            err = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            err = 10000
        End Try

        Return (err)
    End Function

    ''' <summary>
    ''' Inserts one row per layer element 1..UBound, each keyed by the parent control id plus its
    ''' own index as sub-id. For example, control 2 with three layers gives rows (2,1), (2,2) and
    ''' (2,3). A Nothing array, or one with only slot 0, writes nothing and returns 0.
    ''' </summary>
    Private Function WriteEstOutJwcLayers(ByVal layer As Integer, ByVal OutJwcLayer() As FileFormat.EstOutJwcLayerxStructure, ByVal SystemFlag As Boolean) As Integer
        Dim err As Integer = 0
        Dim sql As String

        Dim TableName As String
        If SystemFlag = True Then
            TableName = SqlQueryText.TableNameSystemEstOutJwcLayer
        Else
            TableName = SqlQueryText.TableNameEstOutJwcLayer
        End If

        If OutJwcLayer Is Nothing OrElse UBound(OutJwcLayer) < 1 Then
            Return (err)
        End If

        sql = SqlQueryText.InsertInto & TableName & SqlQueryText.InsertIntoSuffix
        sql = sql & SqlQueryText.ColumnsBegin
        sql = sql & SqlQueryText.EstOutJwcLayerColumns1
        sql = sql & SqlQueryText.EstOutJwcLayerColumns2
        sql = sql & SqlQueryText.EstOutJwcLayerColumns3
        sql = sql & SqlQueryText.EstOutJwcLayerColumns4
        sql = sql & SqlQueryText.EstOutJwcLayerColumns5
        sql = sql & SqlQueryText.EstOutJwcLayerColumns6
        sql = sql & SqlQueryText.ColumnsEnd
        sql = sql & SqlQueryText.ValuesBegin
        sql = sql & SqlQueryText.EstOutJwcLayerValues1
        sql = sql & SqlQueryText.EstOutJwcLayerValues2
        sql = sql & SqlQueryText.EstOutJwcLayerValues3
        sql = sql & SqlQueryText.EstOutJwcLayerValues4
        sql = sql & SqlQueryText.EstOutJwcLayerValues5
        sql = sql & SqlQueryText.EstOutJwcLayerValues6
        Try
            For lc As Integer = 1 To UBound(OutJwcLayer)
                _command.Parameters.Clear()

                _command.Parameters.Add(SqlQueryText.TableIdParam, DbType.Int16).Value = layer
                _command.Parameters.Add(SqlQueryText.TableSubIdParam, DbType.Int16).Value = lc

                _command.Parameters.Add(SqlQueryText.EstLayerItemName, DbType.String).Value = OutJwcLayer(lc).ItemName
                _command.Parameters.Add(SqlQueryText.EstLayerGroupName, DbType.String).Value = OutJwcLayer(lc).GroupName
                _command.Parameters.Add(SqlQueryText.EstLayerLayerName, DbType.String).Value = OutJwcLayer(lc).LayerName
                _command.Parameters.Add(SqlQueryText.EstLayerColorNo, DbType.Int16).Value = OutJwcLayer(lc).ColorNo
                _command.Parameters.Add(SqlQueryText.EstLayerLineNo, DbType.Int16).Value = OutJwcLayer(lc).LineNo

                _command.CommandText = sql
                ' Each iteration overwrites err, so after a full loop the returned value reflects
                ' the last insert.
                err = _command.ExecuteNonQuery()
                If err > 0 Then err = 0
            Next lc
        Catch ex As SQLiteException
            err = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            err = 10000
        End Try

        Return (err)
    End Function

    ''' <summary>
    ''' JWC出力条件テーブル作成
    ''' </summary>
    Private Function CreateTables3(ByVal SystemFlag As Boolean) As Boolean
        ' Three tables are created in control, record, layer order; sql and tables are sized by
        ' TableCount, so indices 1..3 are used and slot 0 stays empty.
        Dim TableCount As Integer = 3
        Dim sql(TableCount) As String
        CreateTables3 = True
        Dim tables(TableCount) As String
        Dim tc As Integer

        tc = 0
        ' SystemFlag selects the system or normal set of the same three tables; the create text
        ' built below is the same for either set.
        If SystemFlag = True Then
            tc = tc + 1
            tables(tc) = SqlQueryText.TableNameSystemEstOutJwcCtrl
            tc = tc + 1
            tables(tc) = SqlQueryText.TableNameSystemEstOutJwc
            tc = tc + 1
            tables(tc) = SqlQueryText.TableNameSystemEstOutJwcLayer
        Else
            tc = tc + 1
            tables(tc) = SqlQueryText.TableNameEstOutJwcCtrl
            tc = tc + 1
            tables(tc) = SqlQueryText.TableNameEstOutJwc
            tc = tc + 1
            tables(tc) = SqlQueryText.TableNameEstOutJwcLayer
        End If

        tc = 0
        tc = tc + 1
        sql(tc) = SqlQueryText.CreateTablePrefix & tables(tc) & SqlQueryText.CreateTableColumnsBegin
        sql(tc) &= SqlQueryText.CreateColumnsCommon1
        sql(tc) &= SqlQueryText.CreateEstOutJwcCtrlColumns1
        sql(tc) &= SqlQueryText.CreateEstOutJwcCtrlColumns2
        tc = tc + 1
        sql(tc) = SqlQueryText.CreateTablePrefix & tables(tc) & SqlQueryText.CreateTableColumnsBegin
        sql(tc) &= SqlQueryText.CreateColumnsCommon1
        sql(tc) &= SqlQueryText.CreateEstOutJwcColumns1
        sql(tc) &= SqlQueryText.CreateEstOutJwcColumns2
        sql(tc) &= SqlQueryText.CreateEstOutJwcColumns3
        sql(tc) &= SqlQueryText.CreateEstOutJwcColumns4
        sql(tc) &= SqlQueryText.CreateEstOutJwcColumns5
        sql(tc) &= SqlQueryText.CreateEstOutJwcColumns6
        tc = tc + 1
        ' The layer table puts CreateEstOutJwcLayerColumns1 ahead of CreateColumnsCommon2, while
        ' the other two tables start with CreateColumnsCommon1.
        sql(tc) = SqlQueryText.CreateTablePrefix & tables(tc) & SqlQueryText.CreateTableColumnsBegin
        sql(tc) &= SqlQueryText.CreateEstOutJwcLayerColumns1
        sql(tc) &= SqlQueryText.CreateColumnsCommon2
        sql(tc) &= SqlQueryText.CreateEstOutJwcLayerColumns2
        sql(tc) &= SqlQueryText.CreateEstOutJwcLayerColumns3
        sql(tc) &= SqlQueryText.CreateEstOutJwcLayerColumns4
        sql(tc) &= SqlQueryText.CreateEstOutJwcLayerColumns5
        sql(tc) &= SqlQueryText.CreateEstOutJwcLayerColumns6
        sql(tc) &= SqlQueryText.CreateEstOutJwcLayerColumns7

        Try
            For lp As Integer = 1 To TableCount
                _command.CommandText = sql(lp)
                ' When a create statement reports a negative value, that table is passed to
                ' DeleteFrom before the caller's inserts run.
                If _command.ExecuteNonQuery() < 0 Then
                    Me.DeleteFrom(tables(lp))
                End If
            Next lp

        Catch ex As Exception
            CreateTables3 = False
        End Try

        Return (CreateTables3)
    End Function

    ''' <summary>
    ''' Loads all base-structure control rows into a 1-based array, then fills each element's Fuse,
    ''' Jiku and Shosai parts through LoadStructure, keyed by the row's TblID. With no rows, or on
    ''' any error, the caller gets the array from DefaultDataSet.SetDefaultEstDrawBaseKozo instead.
    ''' </summary>
    Function ReadEstDrawBaseKozoAll(ByRef EstDrawBaseKozo() As FileFormat.EstDrawBaseKozoCtrlxStructure,
         Optional ByVal SystemFlag As Boolean = False) As Integer
        Dim sql As String
        Dim rd As SQLiteDataReader = Nothing
        Dim err As Integer
        Dim recn As Integer

        Dim DefestDrawBaseKozo() As FileFormat.EstDrawBaseKozoCtrlxStructure
        Dim TableName As String

        ' Defaults are fetched up front so they are at hand for both fallback paths below, the
        ' empty table and the error case.
        DefestDrawBaseKozo = DefaultDataSet.SetDefaultEstDrawBaseKozo()
        ReDim EstDrawBaseKozo(0)
        If SystemFlag = True Then
            TableName = SqlQueryText.TableNameSystemEstDrawBaseKozoCtrl
        Else
            TableName = SqlQueryText.TableNameEstDrawBaseKozoCtrl
        End If
        If SystemFlag = True AndAlso (DBname = "" Or Not DBname.Contains(SqlQueryText.CategoryString)) Then
            DBname = BasicTool.TableFile
        End If

        'DB Open
        If AutoAccess = True Then
            Me.Open()
        End If

        ' The row count sizes the array; 3 rows gives ReDim (3) with elements 1..3 created new and
        ' slot 0 not filled.
        recn = GetRecordNumber(TableName, "")

        'レコードが1件もない場合
        If recn < 1 Then
            If AutoAccess = True Then
                Close()
            End If
            EstDrawBaseKozo = DefestDrawBaseKozo
            Return (0)
        End If

        ReDim EstDrawBaseKozo(recn)
        For i As Integer = 1 To recn
            EstDrawBaseKozo(i) = New FileFormat.EstDrawBaseKozoCtrlxStructure
        Next i
        sql = SqlQueryText.SelectAllFrom + TableName

        Try
            _command.CommandText = sql
            rd = _command.ExecuteReader

            ' recn is reused to count the rows actually read, so the array index follows read
            ' order rather than TblID.
            recn = 0
            Dim str As String
            While True
                rd.Read()
                If rd.HasRows Then
                    recn = recn + 1
                    ' Columns are matched by name, so column order does not matter; null columns
                    ' and unlisted names leave the element's field as created.
                    For rc = 0 To rd.FieldCount - 1
                        If rd.IsDBNull(rc) = False Then
                            str = rd.GetName(rc)
                            Select Case str
                                Case SqlQueryText.TableId
                                    ' TblID and TableVersion are assigned from the reader without
                                    ' explicit conversion, which Option Strict Off permits.
                                    EstDrawBaseKozo(recn).TblID = rd.Item(SqlQueryText.TableId)

                                Case SqlQueryText.TableName
                                    EstDrawBaseKozo(recn).TableName = CStr(rd.Item(SqlQueryText.TableName))

                                Case SqlQueryText.UseFlag
                                    EstDrawBaseKozo(recn).UseFlag = CStr(rd.Item(SqlQueryText.UseFlag))

                                Case SqlQueryText.TableVersion
                                    EstDrawBaseKozo(recn).TableVersion = rd.Item(SqlQueryText.TableVersion)
                            End Select
                        End If
                    Next
                Else
                    Exit While
                End If
            End While

            rd.Close()

            ' Reading zero rows after a positive count is treated as error 10000, which later
            ' swaps in the defaults.
            If recn = 0 Then
                err = 10000

            Else
                err = 0
                For lp As Integer = 1 To recn
                    ' Each LoadStructure runs only while err is still 0, so the first failure
                    ' skips all later loads, including those of later elements.
                    If err = 0 Then err = Me.LoadStructure(EstDrawBaseKozo(lp).TblID, EstDrawBaseKozo(lp).DrawBaseKozoFuse, SqlQueryText.TablefestDrawBaseKozoCtrlFuse, SystemFlag)
                    If err = 0 Then err = Me.LoadStructure(EstDrawBaseKozo(lp).TblID, EstDrawBaseKozo(lp).DrawBaseKozoJiku, SqlQueryText.TablefestDrawBaseKozoCtrlJiku, SystemFlag)
                    If err = 0 Then err = Me.LoadStructure(EstDrawBaseKozo(lp).TblID, EstDrawBaseKozo(lp).DrawBaseKozoShosai, SqlQueryText.TablefestDrawBaseKozoCtrlShosai, SystemFlag)
                Next lp
            End If
        Catch ex As SQLiteException
            err = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            err = 10000
        Finally
            ' Closes the reader if an exception left it open; the normal path already closed it
            ' before the LoadStructure calls.
            If rd IsNot Nothing AndAlso Not rd.IsClosed Then rd.Close()
        End Try

        ' On error the whole array is replaced by the defaults, discarding any rows already read.
        If err <> 0 Then
            EstDrawBaseKozo = DefestDrawBaseKozo
            Me._succeeded = False
        End If

        If AutoAccess = True Then
            Close()
        End If

        ReadEstDrawBaseKozoAll = err
    End Function

    ''' <summary>
    ''' Reads only the first row returned by the select with OrderByLimit1 appended, and fills the
    ''' passed structure's three parts from that row's TblID. Only TblID is copied from the row;
    ''' TableName, UseFlag and TableVersion are not set here.
    ''' </summary>
    Function ReadEstDrawBaseKozo(ByRef EstDrawBaseKozo As FileFormat.EstDrawBaseKozoCtrlxStructure,
         Optional ByVal SystemFlag As Boolean = False) As Integer
        Dim sql As String
        Dim rd As SQLiteDataReader = Nothing
        Dim err As Integer
        Dim TblID As Integer = 0
        Dim recex As Boolean = False

        Dim DefEstDrawBaseKozo() As FileFormat.EstDrawBaseKozoCtrlxStructure
        Dim TableName As String

        DefEstDrawBaseKozo = DefaultDataSet.SetDefaultEstDrawBaseKozo()
        If SystemFlag = True Then
            TableName = SqlQueryText.TableNameSystemEstDrawBaseKozoCtrl
        Else
            TableName = SqlQueryText.TableNameEstDrawBaseKozoCtrl
        End If
        If SystemFlag = True AndAlso (DBname = "" Or Not DBname.Contains(SqlQueryText.CategoryString)) Then
            DBname = BasicTool.TableFile
        End If

        'DB Open
        If AutoAccess = True Then
            Me.Open()
        End If

        sql = SqlQueryText.SelectAllFrom + TableName
        sql = sql + SqlQueryText.OrderByLimit1

        Try
            _command.CommandText = sql
            rd = _command.ExecuteReader

            rd.Read()
            If rd.HasRows Then
                For rc = 0 To rd.FieldCount - 1
                    If rd.IsDBNull(rc) = False Then
                        Dim str As String
                        str = rd.GetName(rc)
                        Select Case str
                            Case SqlQueryText.TableId
                                TblID = rd.Item(SqlQueryText.TableId)
                        End Select
                    End If
                Next
                EstDrawBaseKozo.TblID = TblID
                recex = True
            End If
            rd.Close()

            ' A missing row and a row whose TblID is null or 0 both give error 10000; TblID stays
            ' 0 when the column is null.
            If recex = False Or TblID = 0 Then
                err = 10000
            Else
                err = Me.LoadStructure(TblID, EstDrawBaseKozo.DrawBaseKozoFuse, SqlQueryText.TablefestDrawBaseKozoCtrlFuse, SystemFlag)
                If err = 0 Then err = Me.LoadStructure(TblID, EstDrawBaseKozo.DrawBaseKozoJiku, SqlQueryText.TablefestDrawBaseKozoCtrlJiku, SystemFlag)
                If err = 0 Then err = Me.LoadStructure(TblID, EstDrawBaseKozo.DrawBaseKozoShosai, SqlQueryText.TablefestDrawBaseKozoCtrlShosai, SystemFlag)
            End If
        Catch ex As SQLiteException
            err = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            err = 10000
        Finally
            If rd IsNot Nothing AndAlso Not rd.IsClosed Then rd.Close()
        End Try
        If err <> 0 Then
            ' On error the parameter is replaced by element 1 of the default array, not the whole
            ' array.
            EstDrawBaseKozo = DefEstDrawBaseKozo(1)
            Me._succeeded = False
        End If

        If AutoAccess = True Then
            Close()
        End If

        ReadEstDrawBaseKozo = err
    End Function

    ''' <summary>
    ''' Writes a control row for each element 1..UBound with its index as id, then saves its Fuse,
    ''' Jiku and Shosai parts through SaveStructure under that id. ReadEstDrawBaseKozoAll later
    ''' finds these parts through the stored TblID.
    ''' </summary>
    Function WriteEstDrawBaseKozoAll(ByRef EstDrawBaseKozo() As FileFormat.EstDrawBaseKozoCtrlxStructure,
         Optional ByVal SystemFlag As Boolean = False) As Integer
        Dim err As Integer = 0
        Dim sql As String

        Dim TableName As String
        If SystemFlag = True Then
            TableName = SqlQueryText.TableNameSystemEstDrawBaseKozoCtrl
        Else
            TableName = SqlQueryText.TableNameEstDrawBaseKozoCtrl
        End If
        If SystemFlag = True AndAlso (DBname = "" Or Not DBname.Contains(SqlQueryText.CategoryString)) Then
            DBname = BasicTool.TableFile
        End If

        If AutoAccess = True Then
            Open()
        End If

        '基本構造制御テーブルが1件も無い場合
        If EstDrawBaseKozo Is Nothing OrElse UBound(EstDrawBaseKozo) < 1 Then
            If AutoAccess = True Then
                Close()
            End If
            Return (err)
        End If

        ' The migration runs only once the input is known to be non-empty, and before the insert
        ' that uses the control columns.
        Me.ApplyMigration(SystemFlag, SqlQueryText.EstDrawBaseKozoCtrlMigration)

        sql = SqlQueryText.InsertInto + TableName + SqlQueryText.InsertIntoSuffix
        sql = sql + SqlQueryText.ColumnsBegin
        sql = sql + SqlQueryText.CtrlColumns
        sql = sql + SqlQueryText.EstDrawBaseKozoCtrlColumns1
        sql = sql + SqlQueryText.EstDrawBaseKozoCtrlColumns2
        sql = sql + SqlQueryText.ColumnsEnd
        sql = sql + SqlQueryText.ValuesBegin
        sql = sql + SqlQueryText.CtrlValues
        sql = sql + SqlQueryText.EstDrawBaseKozoCtrlValues1
        sql = sql + SqlQueryText.EstDrawBaseKozoCtrlValues2

        Try
            For lc As Integer = 1 To UBound(EstDrawBaseKozo)
                _command.Parameters.Clear()

                _command.Parameters.Add(SqlQueryText.TableIdParam, DbType.Int16).Value = lc
                _command.Parameters.Add(SqlQueryText.TableNameParam, DbType.String).Value = EstDrawBaseKozo(lc).TableName
                _command.Parameters.Add(SqlQueryText.UseFlagParam, DbType.String).Value = EstDrawBaseKozo(lc).UseFlag

                ' The system-flag column is always bound as 1, whichever SystemFlag was passed.
                _command.Parameters.Add(SqlQueryText.SystemFlagParam, DbType.Int16).Value = 1

                _command.CommandText = sql
                Dim rowErr As Integer = _command.ExecuteNonQuery()
                If rowErr > 0 Then rowErr = 0
                If err = 0 Then err = rowErr

                ' Each part is saved even when an earlier step for this element failed; err keeps
                ' only the first nonzero result.
                rowErr = Me.SaveStructure(lc, EstDrawBaseKozo(lc).DrawBaseKozoFuse, SqlQueryText.TablefestDrawBaseKozoCtrlFuse, SystemFlag)
                If err = 0 Then err = rowErr
                rowErr = Me.SaveStructure(lc, EstDrawBaseKozo(lc).DrawBaseKozoJiku, SqlQueryText.TablefestDrawBaseKozoCtrlJiku, SystemFlag)
                If err = 0 Then err = rowErr
                rowErr = Me.SaveStructure(lc, EstDrawBaseKozo(lc).DrawBaseKozoShosai, SqlQueryText.TablefestDrawBaseKozoCtrlShosai, SystemFlag)
                If err = 0 Then err = rowErr
            Next lc
        Catch ex As SQLiteException
            err = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            err = 10000
        End Try

        If err <> 0 Then
            Me._succeeded = False
        End If

        If AutoAccess = True Then
            Close()
        End If

        ' Runs after the AutoAccess close and whatever err holds, matching WriteEstOutJwcAll.
        Call SaveHeaderInfo(SystemFlag)

        WriteEstDrawBaseKozoAll = err
    End Function

End Class
