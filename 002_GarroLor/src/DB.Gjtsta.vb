' Saves and loads an array of joint records in a SQLite table and builds a second table with the
' same pattern, all through the shared _command of the partial DB class. Every statement is put
' together by joining fragments from Queries.SqlQueryText. WriteGJTSTA opens the connection when
' AutoAccess is set, creates the table, inserts array elements 1 to UBound and, only on success,
' refreshes the job info and the polygon and detail arrays. ReadGJTSTA counts the rows, sizes the
' array to fit and fills it by matching column names. Index 0 of each array is an unused slot, and
' both methods return 0, a SQLite error code or 10000. Option Strict Off is what lets the Object
' values from the reader be assigned straight to typed fields.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Partial Public Class DB

#Region "GJTSTA"
    '機能：GJTSTAテーブル作成
    '引数：なし
    '戻値：True=正常、False=異常

    Private Function CreateGjtstaTable() As Boolean
        Dim sql As String
        ' The result starts as True and only the Catch below turns it False, so a create that runs
        ' without throwing always counts as success.
        CreateGjtstaTable = True
        ' The order of the fragments makes up one CREATE statement: the table-specific head, then
        ' the two shared parts, then the column fragments, and finally the shared closing part.
        ' Reordering or dropping a fragment gives invalid SQL, which only shows up as an exception
        ' at run time.
        sql = Queries.SqlQueryText.GjtstaCreateSql01
        sql = sql & Queries.SqlQueryText.CreateTableSqlCommon1
        sql = sql & Queries.SqlQueryText.CreateTableSqlCommon2
        sql = sql & Queries.SqlQueryText.GjtstaCreateSql02
        sql = sql & Queries.SqlQueryText.GjtstaCreateSql03
        sql = sql & Queries.SqlQueryText.GjtstaCreateSql04
        sql = sql & Queries.SqlQueryText.GjtstaCreateSql05
        sql = sql & Queries.SqlQueryText.GjtstaCreateSql06
        sql = sql & Queries.SqlQueryText.GjtstaCreateSql07
        sql = sql & Queries.SqlQueryText.GjtstaCreateSql08
        sql = sql & Queries.SqlQueryText.GjtstaCreateSql09
        sql = sql & Queries.SqlQueryText.GjtstaCreateSql10
        sql = sql & Queries.SqlQueryText.GjtstaCreateSql11
        sql = sql & Queries.SqlQueryText.GjtstaCreateSql12
        sql = sql & Queries.SqlQueryText.GjtstaCreateSql13
        sql = sql & Queries.SqlQueryText.GjtstaCreateSql14
        sql = sql & Queries.SqlQueryText.GjtstaCreateSql15
        sql = sql & Queries.SqlQueryText.GjtstaCreateSql16
        sql = sql & Queries.SqlQueryText.GjtstaCreateSql17
        sql = sql & Queries.SqlQueryText.GjtstaCreateSql18
        sql = sql & Queries.SqlQueryText.GjtstaCreateSql19
        sql = sql & Queries.SqlQueryText.GjtstaCreateSql20
        sql = sql & Queries.SqlQueryText.GjtstaCreateSql21
        sql = sql & Queries.SqlQueryText.GjtstaCreateSql22
        sql = sql & Queries.SqlQueryText.GjtstaCreateSql23
        sql = sql & Queries.SqlQueryText.GjtstaCreateSql24
        sql = sql & Queries.SqlQueryText.GjtstaCreateSql25
        sql = sql & Queries.SqlQueryText.GjtstaCreateSql26
        sql = sql & Queries.SqlQueryText.GjtstaCreateSql27
        sql = sql & Queries.SqlQueryText.GjtstaCreateSql28
        sql = sql & Queries.SqlQueryText.CreateTableSqlEnd
        Try
            ' The command object is shared by the whole class, so this overwrites whatever
            ' CommandText the previous call left on it.
            _command.CommandText = sql
            ' DeleteFrom is called with this table's name only when ExecuteNonQuery reports a
            ' negative count. A count of zero or more leaves the table's rows as they are.
            If (_command.ExecuteNonQuery() < 0) Then Call DeleteFrom(Queries.SqlQueryText.GjtstaTableName())
        Catch ex As Exception
            ' Any exception during the create ends up here. The result is False and the cause is
            ' kept in _lastErrorMessage.
            _lastErrorMessage = ex.Message
            CreateGjtstaTable = False
        End Try
    End Function

    '機能：GJTSTA書込
    '引数：GJTSTAdata ········································ STA書込データ
    '備考：なし
    '戻値：0=正常、それ以外はエラーコード

    Public Function WriteGJTSTA(ByVal GJTSTAdata() As FileFormat.GJTSTAxStructure) As Integer
        ' Stays 0 when the array is empty, so that case reports success.
        Dim rtn As Integer = 0
        Dim sql As String
        ' With AutoAccess the method opens and closes the connection itself. Without it the caller
        ' must already have opened the connection that _command uses.
        If AutoAccess Then Call Open()
        ' The Boolean result is not checked here. If the create fails, the only sign is
        ' _lastErrorMessage, unless the inserts below also throw.
        Call CreateGjtstaTable()
        ' Slot 0 is never written, so an array built with ReDim x(0) has UBound 0 and counts as
        ' empty, just like Nothing. Either way the table has already been created, but nothing is
        ' inserted, and UpdateJobInfo and WritePolygonAndDetailArrays are not called.
        If GJTSTAdata Is Nothing OrElse UBound(GJTSTAdata) < 1 Then
            If AutoAccess Then Call Close()
            Return rtn
        End If

        ' The INSERT text is built once and reused for every row. Its parameter placeholders must
        ' match the parameter names bound in the loop below.
        sql = Queries.SqlQueryText.GjtstaInsertSql01
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql02
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql03
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql04
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql05
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql06
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql07
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql08
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql09
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql10
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql11
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql12
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql13
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql14
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql15
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql16
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql17
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql18
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql19
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql20
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql21
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql22
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql23
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql24
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql25
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql26
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql27
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql28
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql29
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql30
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql31
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql32
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql33
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql34
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql35
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql36
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql37
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql38
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql39
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql40
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql41
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql42
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql43
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql44
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql45
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql46
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql47
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql48
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql49
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql50
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql51
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql52
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql53
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql54
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql55
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql56
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql57
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql58
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql59
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql60
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql61
        sql = sql & Queries.SqlQueryText.GjtstaInsertSql62
        Try
            With _command
                Dim i As Integer
                ' Each element from 1 up to UBound becomes one row. For example, an array declared
                ' (3) inserts three rows whose number parameter is 1, 2 and 3.
                For i = 1 To UBound(GJTSTAdata)
                    ' The parameters are cleared on every pass, so each row binds a fresh set
                    ' instead of adding duplicate names to the previous row's set.
                    _command.Parameters.Clear()
                    ' The row number stored is the array index itself, sent as a 16-bit integer.
                    _command.Parameters.Add(Queries.SqlQueryText.ParamNo, DbType.Int16).Value = i
                    _command.Parameters.Add(Queries.SqlQueryText.ParamFugo, DbType.String).Value = GJTSTAdata(i).Fugo
                    _command.Parameters.Add(Queries.SqlQueryText.ParamBoltKei, DbType.String).Value = GJTSTAdata(i).BoltKEI
                    _command.Parameters.Add(Queries.SqlQueryText.ParamBoltMate, DbType.String).Value = GJTSTAdata(i).BoltMate
                    _command.Parameters.Add(Queries.SqlQueryText.ParamPlateMM, DbType.Int32).Value = GJTSTAdata(i).PlateMM
                    _command.Parameters.Add(Queries.SqlQueryText.ParamShapeClearance, DbType.Double).Value = GJTSTAdata(i).ShapeClearance
                    _command.Parameters.Add(Queries.SqlQueryText.ParamFlangeIsZigzag, DbType.Int16).Value = GJTSTAdata(i).Flange.isZigzag
                    _command.Parameters.Add(Queries.SqlQueryText.ParamFlangeNf, DbType.Int16).Value = GJTSTAdata(i).Flange.nf
                    _command.Parameters.Add(Queries.SqlQueryText.ParamFlangeMf, DbType.Int16).Value = GJTSTAdata(i).Flange.mf
                    _command.Parameters.Add(Queries.SqlQueryText.ParamFlangeKubiL, DbType.Double).Value = GJTSTAdata(i).Flange.KubiL
                    _command.Parameters.Add(Queries.SqlQueryText.ParamFlangeG1, DbType.Double).Value = GJTSTAdata(i).Flange.g1
                    _command.Parameters.Add(Queries.SqlQueryText.ParamFlangeG2, DbType.Double).Value = GJTSTAdata(i).Flange.g2
                    _command.Parameters.Add(Queries.SqlQueryText.ParamFlangePitch, DbType.Double).Value = GJTSTAdata(i).Flange.pitch
                    _command.Parameters.Add(Queries.SqlQueryText.ParamFlangeE1, DbType.Double).Value = GJTSTAdata(i).Flange.e1
                    _command.Parameters.Add(Queries.SqlQueryText.ParamFlangeOutsideThickness, DbType.Double).Value = GJTSTAdata(i).Flange.OutsideThickness
                    _command.Parameters.Add(Queries.SqlQueryText.ParamFlangeOutsideWidth, DbType.Double).Value = GJTSTAdata(i).Flange.OutsideWidth
                    _command.Parameters.Add(Queries.SqlQueryText.ParamFlangeOutsideLength, DbType.Double).Value = GJTSTAdata(i).Flange.OutsideLength
                    _command.Parameters.Add(Queries.SqlQueryText.ParamFlangeInsideThickness, DbType.Double).Value = GJTSTAdata(i).Flange.InsideThickness
                    _command.Parameters.Add(Queries.SqlQueryText.ParamFlangeInsideWidth, DbType.Double).Value = GJTSTAdata(i).Flange.InsideWidth
                    _command.Parameters.Add(Queries.SqlQueryText.ParamFlangeInsideLength, DbType.Double).Value = GJTSTAdata(i).Flange.InsideLength
                    _command.Parameters.Add(Queries.SqlQueryText.ParamWebMw, DbType.Int16).Value = GJTSTAdata(i).Web.mw
                    _command.Parameters.Add(Queries.SqlQueryText.ParamWebNw, DbType.Int16).Value = GJTSTAdata(i).Web.nw
                    _command.Parameters.Add(Queries.SqlQueryText.ParamWebKubiL, DbType.Double).Value = GJTSTAdata(i).Web.KubiL
                    _command.Parameters.Add(Queries.SqlQueryText.ParamWebPC, DbType.Double).Value = GJTSTAdata(i).Web.pC
                    _command.Parameters.Add(Queries.SqlQueryText.ParamWebPL, DbType.Double).Value = GJTSTAdata(i).Web.pL
                    _command.Parameters.Add(Queries.SqlQueryText.ParamWebE1, DbType.Double).Value = GJTSTAdata(i).Web.e1
                    _command.Parameters.Add(Queries.SqlQueryText.ParamWebPlateThickness, DbType.Double).Value = GJTSTAdata(i).Web.PlateThickness
                    _command.Parameters.Add(Queries.SqlQueryText.ParamWebPlateWidth, DbType.Double).Value = GJTSTAdata(i).Web.PlateWidth
                    _command.Parameters.Add(Queries.SqlQueryText.ParamWebPlateLength, DbType.Double).Value = GJTSTAdata(i).Web.PlateLength
                    _command.Parameters.Add(Queries.SqlQueryText.ParamActiveFlag, DbType.Int16).Value = GJTSTAdata(i).ActiveFlag
                    ' The same SQL string is assigned again on every pass. Only the bound values
                    ' differ from row to row.
                    _command.CommandText = sql
                    ' rtn is overwritten for each row. If nothing throws, the value left after the
                    ' loop comes from the last row executed.
                    rtn = _command.ExecuteNonQuery()
                    ' A positive affected-row count, normally 1 for an insert, is folded to 0 so
                    ' that rtn keeps its meaning of 0 for success.
                    If 0 < rtn Then rtn = 0
                Next i
            End With
        Catch ex As SQLiteException
            ' A SQLite failure stops the loop at that row, and its ErrorCode becomes the result.
            ' Rows inserted before it are not removed here.
            rtn = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ' Any other failure, a bad conversion of a field value for example, is reported as
            ' 10000, the same code ReadGJTSTA uses, and the message is kept.
            rtn = 10000
        End Try

        ' _succeeded is only ever cleared in this method, never set back to True, so one failure
        ' stays recorded for whoever reads the flag later.
        If rtn <> 0 Then _succeeded = False
        ' Under AutoAccess the connection is closed here, before the follow-up calls below run.
        If AutoAccess Then Call Close()

        ' The job info and the polygon and detail arrays are refreshed only after a write with no
        ' error.
        If 0 = rtn Then
            Call Me.UpdateJobInfo()

            ' The development flag is inverted into the argument: a True flag passes False, and a
            ' False flag passes True.
            If BasicTool.DevelopmentFlag.StaChangePolyCalc1 Then
                '新計算式
                Call Me.WritePolygonAndDetailArrays(False)
            Else
                '旧計算式
                Call Me.WritePolygonAndDetailArrays(True)
            End If
        End If

        ' 0 on success or empty input, a SQLite error code, or 10000.
        Return rtn
    End Function

    '機能：GJTSTA読込
    '引数：GJTSTAdata ········· STA読込データ

    Public Function ReadGJTSTA(ByRef GJTSTAdata() As FileFormat.GJTSTAxStructure) As Integer
        ' Stays 0 for an empty table, which is reported as success.
        Dim rtn As Integer = 0
        Dim sql As String
        Dim Reader As SQLiteDataReader = Nothing
        ' The array is reset first, so on every path, empty or failed, the caller gets at least a
        ' one-element array holding only the unused slot 0.
        ReDim GJTSTAdata(0)
        If AutoAccess Then Call Open()
        Dim RecordNumber As Integer
        ' The row count taken here decides the array size before any row is read.
        RecordNumber = Me.GetRecordNumber(Queries.SqlQueryText.GjtstaTableName, "")
        ' An empty table is not an error. The method returns 0 with only the placeholder slot in
        ' the array.
        If 1 > RecordNumber Then
            If AutoAccess Then Call Close()
            Return 0
        End If
        ' ReDim x(N) gives indexes 0 to N, and rows fill 1 to N.
        ReDim GJTSTAdata(RecordNumber)
        For i As Integer = 1 To RecordNumber
            ' Each used slot gets a new instance. Fields whose column is NULL or has no matching
            ' case then keep their default values.
            GJTSTAdata(i) = New FileFormat.GJTSTAxStructure
        Next i
        sql = Queries.SqlQueryText.GjtstaSelectSql
        Try
            With _command
                _command.CommandText = sql
                Reader = _command.ExecuteReader
                ' The counter is reused from here on as the 1-based write position for the current
                ' row.
                RecordNumber = 1
                Do
                    ' The loop exits on HasRows, not on the Boolean that Read returns.
                    Reader.Read()
                    If Not Reader.HasRows Then Exit Do
                    ' Columns are matched by name, not by position, so the column order of the
                    ' SELECT does not matter. Any column without a case is ignored.
                    For i As Integer = 0 To Reader.FieldCount - 1
                        ' NULL columns are skipped, so the matching field keeps the default set
                        ' when the slot was created.
                        If Not Reader.IsDBNull(i) Then
                            Dim fldname As String
                            fldname = Reader.GetName(i)
                            Select Case fldname
                                Case Queries.SqlQueryText.ColumnFugo
                                    ' Reader.Item returns Object, and Option Strict Off converts
                                    ' it implicitly to the field's type. A value that cannot be
                                    ' converted throws and ends as code 10000.
                                    GJTSTAdata(RecordNumber).Fugo = Reader.Item(Queries.SqlQueryText.ColumnFugo)
                                Case Queries.SqlQueryText.ColumnBoltKei
                                    GJTSTAdata(RecordNumber).BoltKEI = Reader.Item(Queries.SqlQueryText.ColumnBoltKei)
                                Case Queries.SqlQueryText.ColumnBoltMate
                                    GJTSTAdata(RecordNumber).BoltMate = Reader.Item(Queries.SqlQueryText.ColumnBoltMate)
                                Case Queries.SqlQueryText.ColumnPlateMM
                                    GJTSTAdata(RecordNumber).PlateMM = Reader.Item(Queries.SqlQueryText.ColumnPlateMM)
                                Case Queries.SqlQueryText.ColumnShapeClearance
                                    GJTSTAdata(RecordNumber).ShapeClearance = Reader.Item(Queries.SqlQueryText.ColumnShapeClearance)
                                Case Queries.SqlQueryText.ColumnFlangeIsZigzag
                                    GJTSTAdata(RecordNumber).Flange.isZigzag = Reader.Item(Queries.SqlQueryText.ColumnFlangeIsZigzag)
                                Case Queries.SqlQueryText.ColumnFlangeNf
                                    GJTSTAdata(RecordNumber).Flange.nf = Reader.Item(Queries.SqlQueryText.ColumnFlangeNf)
                                Case Queries.SqlQueryText.ColumnFlangeMf
                                    GJTSTAdata(RecordNumber).Flange.mf = Reader.Item(Queries.SqlQueryText.ColumnFlangeMf)
                                Case Queries.SqlQueryText.ColumnFlangeKubiL
                                    GJTSTAdata(RecordNumber).Flange.KubiL = Reader.Item(Queries.SqlQueryText.ColumnFlangeKubiL)
                                Case Queries.SqlQueryText.ColumnFlangeG1
                                    GJTSTAdata(RecordNumber).Flange.g1 = Reader.Item(Queries.SqlQueryText.ColumnFlangeG1)
                                Case Queries.SqlQueryText.ColumnFlangeG2
                                    GJTSTAdata(RecordNumber).Flange.g2 = Reader.Item(Queries.SqlQueryText.ColumnFlangeG2)
                                Case Queries.SqlQueryText.ColumnFlangePitch
                                    GJTSTAdata(RecordNumber).Flange.pitch = Reader.Item(Queries.SqlQueryText.ColumnFlangePitch)
                                Case Queries.SqlQueryText.ColumnFlangeE1
                                    GJTSTAdata(RecordNumber).Flange.e1 = Reader.Item(Queries.SqlQueryText.ColumnFlangeE1)
                                Case Queries.SqlQueryText.ColumnFlangeOutsideThickness
                                    GJTSTAdata(RecordNumber).Flange.OutsideThickness = Reader.Item(Queries.SqlQueryText.ColumnFlangeOutsideThickness)
                                Case Queries.SqlQueryText.ColumnFlangeOutsideWidth
                                    GJTSTAdata(RecordNumber).Flange.OutsideWidth = Reader.Item(Queries.SqlQueryText.ColumnFlangeOutsideWidth)
                                Case Queries.SqlQueryText.ColumnFlangeOutsideLength
                                    GJTSTAdata(RecordNumber).Flange.OutsideLength = Reader.Item(Queries.SqlQueryText.ColumnFlangeOutsideLength)
                                Case Queries.SqlQueryText.ColumnFlangeInsideThickness
                                    GJTSTAdata(RecordNumber).Flange.InsideThickness = Reader.Item(Queries.SqlQueryText.ColumnFlangeInsideThickness)
                                Case Queries.SqlQueryText.ColumnFlangeInsideWidth
                                    GJTSTAdata(RecordNumber).Flange.InsideWidth = Reader.Item(Queries.SqlQueryText.ColumnFlangeInsideWidth)
                                Case Queries.SqlQueryText.ColumnFlangeInsideLength
                                    GJTSTAdata(RecordNumber).Flange.InsideLength = Reader.Item(Queries.SqlQueryText.ColumnFlangeInsideLength)
                                Case Queries.SqlQueryText.ColumnWebMw
                                    GJTSTAdata(RecordNumber).Web.mw = Reader.Item(Queries.SqlQueryText.ColumnWebMw)
                                Case Queries.SqlQueryText.ColumnWebNw
                                    GJTSTAdata(RecordNumber).Web.nw = Reader.Item(Queries.SqlQueryText.ColumnWebNw)
                                Case Queries.SqlQueryText.ColumnWebKubiL
                                    GJTSTAdata(RecordNumber).Web.KubiL = Reader.Item(Queries.SqlQueryText.ColumnWebKubiL)
                                Case Queries.SqlQueryText.ColumnWebPC
                                    GJTSTAdata(RecordNumber).Web.pC = Reader.Item(Queries.SqlQueryText.ColumnWebPC)
                                Case Queries.SqlQueryText.ColumnWebPL
                                    GJTSTAdata(RecordNumber).Web.pL = Reader.Item(Queries.SqlQueryText.ColumnWebPL)
                                Case Queries.SqlQueryText.ColumnWebE1
                                    GJTSTAdata(RecordNumber).Web.e1 = Reader.Item(Queries.SqlQueryText.ColumnWebE1)
                                Case Queries.SqlQueryText.ColumnWebPlateThickness
                                    GJTSTAdata(RecordNumber).Web.PlateThickness = Reader.Item(Queries.SqlQueryText.ColumnWebPlateThickness)
                                Case Queries.SqlQueryText.ColumnWebPlateWidth
                                    GJTSTAdata(RecordNumber).Web.PlateWidth = Reader.Item(Queries.SqlQueryText.ColumnWebPlateWidth)
                                Case Queries.SqlQueryText.ColumnWebPlateLength
                                    GJTSTAdata(RecordNumber).Web.PlateLength = Reader.Item(Queries.SqlQueryText.ColumnWebPlateLength)
                                Case Queries.SqlQueryText.ColumnActiveFlag
                                    GJTSTAdata(RecordNumber).ActiveFlag = Reader.Item(Queries.SqlQueryText.ColumnActiveFlag)
                                Case Else
                                    '何もしない
                            End Select
                        End If
                    Next i
                    ' If the query returns more rows than the earlier count, the next row writes
                    ' past index N. That throws, and the result becomes 10000.
                    RecordNumber = RecordNumber + 1
                Loop
                ' After reading N rows the counter is N + 1. For example, 3 rows leave it at 4. A
                ' value below 2 therefore means no row was read even though the count was at least
                ' 1.
                If RecordNumber < 2 Then
                    '0件
                    rtn = 10000
                End If
                ' The reader is closed on the normal path. The Finally block closes it only if it
                ' is still open, so it is never closed twice.
                Reader.Close()
            End With
        Catch ex As SQLiteException
            ' A SQLite failure returns its ErrorCode. Slots not yet filled keep their default
            ' values.
            rtn = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ' Other failures, including a conversion error or an index past the counted rows,
            ' return 10000, and the message is kept.
            rtn = 10000
        Finally
            ' Runs on every path. Reader can still be Nothing here if ExecuteReader threw before
            ' it was assigned.
            If Reader IsNot Nothing AndAlso Not Reader.IsClosed Then Reader.Close()
        End Try

        ' As in WriteGJTSTA, _succeeded is only ever cleared here, never set back to True.
        If rtn <> 0 Then _succeeded = False
        ' Under AutoAccess the connection opened at the start is closed on this path as well as on
        ' the early return for an empty table.
        If AutoAccess Then Call Close()

        ' 0 on success or an empty table, a SQLite error code, or 10000, including the case where
        ' the count said there were rows but none were read.
        Return rtn
    End Function

    '機能：BSIGSTAテーブル作成
    '引数：なし
    '戻値：True=正常、False=異常

    Public Function CreateTable_BSIGSTA() As Boolean
        ' Unlike the GJTSTA create, this method is Public, and it keeps the ExecuteNonQuery count
        ' in a variable before testing it.
        Dim sql As String
        Dim ret As Integer
        CreateTable_BSIGSTA = True
        ' This uses the same fragment order as the GJTSTA create: the table head, the two shared
        ' parts, 24 column fragments and the shared closing part.
        sql = Queries.SqlQueryText.BsigstaCreateSql01
        sql = sql & Queries.SqlQueryText.CreateTableSqlCommon1
        sql = sql & Queries.SqlQueryText.CreateTableSqlCommon2
        sql = sql & Queries.SqlQueryText.BsigstaCreateSql02
        sql = sql & Queries.SqlQueryText.BsigstaCreateSql03
        sql = sql & Queries.SqlQueryText.BsigstaCreateSql04
        sql = sql & Queries.SqlQueryText.BsigstaCreateSql05
        sql = sql & Queries.SqlQueryText.BsigstaCreateSql06
        sql = sql & Queries.SqlQueryText.BsigstaCreateSql07
        sql = sql & Queries.SqlQueryText.BsigstaCreateSql08
        sql = sql & Queries.SqlQueryText.BsigstaCreateSql09
        sql = sql & Queries.SqlQueryText.BsigstaCreateSql10
        sql = sql & Queries.SqlQueryText.BsigstaCreateSql11
        sql = sql & Queries.SqlQueryText.BsigstaCreateSql12
        sql = sql & Queries.SqlQueryText.BsigstaCreateSql13
        sql = sql & Queries.SqlQueryText.BsigstaCreateSql14
        sql = sql & Queries.SqlQueryText.BsigstaCreateSql15
        sql = sql & Queries.SqlQueryText.BsigstaCreateSql16
        sql = sql & Queries.SqlQueryText.BsigstaCreateSql17
        sql = sql & Queries.SqlQueryText.BsigstaCreateSql18
        sql = sql & Queries.SqlQueryText.BsigstaCreateSql19
        sql = sql & Queries.SqlQueryText.BsigstaCreateSql20
        sql = sql & Queries.SqlQueryText.BsigstaCreateSql21
        sql = sql & Queries.SqlQueryText.BsigstaCreateSql22
        sql = sql & Queries.SqlQueryText.BsigstaCreateSql23
        sql = sql & Queries.SqlQueryText.BsigstaCreateSql24
        sql = sql & Queries.SqlQueryText.BsigstaCreateSql25
        sql = sql & Queries.SqlQueryText.CreateTableSqlEnd
        Try
            _command.CommandText = sql
            ret = _command.ExecuteNonQuery
            ' As with GJTSTA, DeleteFrom is called with the table name only on a negative count.
            ' Zero or more leaves the table's rows untouched.
            If 0 > ret Then Call DeleteFrom(Queries.SqlQueryText.BsigstaTableName)
        Catch ex As Exception
            ' Any exception is turned into False plus the kept message. Nothing else is reported,
            ' and _succeeded is not changed here.
            _lastErrorMessage = ex.Message
            CreateTable_BSIGSTA = False
        End Try
    End Function

#End Region

End Class
