' Stores and loads three record sets of a model (PPPSTA, NNNSTA and BPLSTA) in the SQLite database
' behind this partial DB class. PPPSTA goes through the shared SaveStructures and ReadStructures
' helpers under MODELNAME. NNNSTA and BPLSTA are written row by row through the class's shared
' _command, binding array elements 1..UBound to named parameters of one SQL text built from
' FieldName fragments. NNNSTA is read back by matching reader column names to structure fields.
' With AutoAccess True each NNNSTA/BPLSTA method opens and closes the connection itself; otherwise
' the caller must already have it open. Once rows are stored without error, each write method
' refreshes the job table and rebuilds the polygon and detail arrays.
Imports System.Data.SQLite
Partial Public Class DB
#Region "ReadWriteAccess"
#End Region

    ''' <summary>
    ''' PPPSTAの書き込み（名前付きレコードセット集合として書き込み）
    ''' </summary>
    ''' <param name="wdata">CCCSTA構造の配列（ゼロは無効)</param>
    ''' <param name="HistoryFlag">ヒストリーを保存する時True</param>
    ''' <returns>DMDファイル書き込み関数と同じ</returns>
    Function WritePPPSTA(ByVal wdata As FileFormat.CCCSTAxStructure(), Optional HistoryFlag As Boolean = False) As Integer

        ' With HistoryFlag set, the history copy is saved before SaveStructures writes the current
        ' data, and its outcome is not folded into the returned code.
        If HistoryFlag Then SaveWithHistory(MODELNAME, wdata)
        ' errcode is whatever SaveStructures reports for MODELNAME; only 0 leads to the job-table
        ' and polygon updates below.
        Dim errcode As Integer = SaveStructures(MODELNAME, wdata)
        If errcode = 0 Then
            Call UpdateJobInfo()        'ジョブテーブルをアップデート
            ' The development flag only chooses the Boolean handed to WritePolygonAndDetailArrays:
            ' False when StaChangePolyCalc1 is set, True otherwise. The same switch is repeated in
            ' WriteNNNSTA and WriteBPLSTA, so a change here should be mirrored there.
            If BasicTool.DevelopmentFlag.StaChangePolyCalc1 Then
                Call WritePolygonAndDetailArrays(False)    'ポリゴン計算実行
            Else
                Call WritePolygonAndDetailArrays(True)
            End If
        End If
        ' Returns the SaveStructures code; the history save and the follow-up calls do not change
        ' it.
        Return errcode
    End Function
    ''' <summary>
    ''' PPPSTAの読み込み（名前付きレコードセット集合として読み込み）
    ''' </summary>
    ''' <param name="rdata">CCCSTA構造の配列（ゼロは無効)</param>
    ''' <param name="whereinfo">条件付きの読み込みの場合（通常指定しない）</param>
    ''' <returns>DMDファイル書き込み関数と同じ</returns>
    Public Function ReadPPPSTA(ByRef rdata() As FileFormat.CCCSTAxStructure, Optional whereinfo As String = "SELECT * FROM PPPSTA") As Integer
        ' Reading is delegated entirely to ReadStructures. whereinfo is passed as a complete SQL
        ' statement, so a caller wanting a filter must supply the whole SELECT, not just a WHERE
        ' clause.
        Return ReadStructures(MODELNAME, whereinfo, rdata)
    End Function

    ''' <summary>
    ''' AUTO DATA
    ''' NNNSTAの書き込み
    ''' </summary>
    ''' <param name="wdata">NNNSTA構造の配列（添え字ゼロ</param>
    ''' <param name="HistoryFlag"></param>
    ''' <returns>DMDファイル書き込み関数と同じ</returns>
    Public Function WriteNNNSTA(ByVal wdata() As FileFormat.NNNSTAxStructure, Optional ByVal HistoryFlag As Boolean = False) As Integer
        ' Writes wdata(1..UBound) as one execution of the same statement per element. Returns 0 on
        ' success, 10000 when a row changes nothing or a non-SQLite error occurs, otherwise
        ' the SQLite error code.
        Dim errcode As Integer = 0

        ' With AutoAccess the method owns the connection for its whole run, and every return path
        ' below closes it again.
        If AutoAccess = True Then Call Open()
        ' CreateTable4 runs before the empty-input check, so even a call with no rows executes its
        ' statement and may clear NNNSTAx. The insert loop proceeds whatever CreateTable4 returns.
        Call CreateTable4()
        ' Nothing, or an array holding only index 0, counts as empty: 0 is returned without
        ' touching the job table or the polygons.
        If (wdata Is Nothing) OrElse UBound(wdata) < 1 Then
            If AutoAccess = True Then Call Close()
            Return errcode
        End If

        'SQL文
        Dim i As Integer
        Dim SQLstr As String
        ' The statement is built by concatenating FieldName fragments in a fixed order, and those
        ' fragments supply the whole statement text. Reordering or dropping a line changes the
        ' statement. Values are bound by parameter name below, so those names are what tie each
        ' value to this text.
        SQLstr = FieldName.NNNSTA.Koutei.Bunrui
        SQLstr &= FieldName.NNNSTA.Koutei.Number
        SQLstr &= FieldName.NNNSTA.Koutei.Week
        SQLstr &= FieldName.NNNSTA.Koutei.Day
        SQLstr &= FieldName.NNNSTA.Koutei.Mode
        SQLstr &= FieldName.NNNSTA.Koutei.X
        SQLstr &= FieldName.NNNSTA.Koutei.Y
        SQLstr &= FieldName.NNNSTA.Koutei.Z
        SQLstr &= FieldName.NNNSTA.Keijyou.Type
        SQLstr &= FieldName.NNNSTA.Keijyou.Mode
        SQLstr &= FieldName.NNNSTA.Keijyou.KD1
        SQLstr &= FieldName.NNNSTA.Akande
        SQLstr &= FieldName.NNNSTA.Keikan.Kei
        SQLstr &= FieldName.NNNSTA.Hole.X.Kei
        SQLstr &= FieldName.NNNSTA.Hole.X.H
        SQLstr &= FieldName.NNNSTA.Hole.X.N
        SQLstr &= FieldName.NNNSTA.Hole.X.E
        SQLstr &= FieldName.NNNSTA.Hole.X.M
        SQLstr &= FieldName.NNNSTA.Hole.X.Level
        SQLstr &= FieldName.NNNSTA.Hole.X.Pit
        SQLstr &= FieldName.NNNSTA.Hole.Y.Kei
        SQLstr &= FieldName.NNNSTA.Hole.Y.H
        SQLstr &= FieldName.NNNSTA.Hole.Y.N
        SQLstr &= FieldName.NNNSTA.Hole.Y.E
        SQLstr &= FieldName.NNNSTA.Hole.Y.M
        SQLstr &= FieldName.NNNSTA.Hole.Y.Level
        SQLstr &= FieldName.NNNSTA.Hole.Y.Pit
        SQLstr &= FieldName.ActiveFlag
        SQLstr &= FieldName.Values.Head
        SQLstr &= FieldName.Values.Koutei.Number
        SQLstr &= FieldName.Values.Koutei.Week
        SQLstr &= FieldName.Values.Koutei.Day
        SQLstr &= FieldName.Values.Koutei.Mode
        SQLstr &= FieldName.NNNSTA.Values.Koutei.X
        SQLstr &= FieldName.NNNSTA.Values.Koutei.Y
        SQLstr &= FieldName.NNNSTA.Values.Koutei.Z
        SQLstr &= FieldName.NNNSTA.Values.Keijyou.Type
        SQLstr &= FieldName.NNNSTA.Values.Keijyou.Mode
        SQLstr &= FieldName.NNNSTA.Values.Keijyou.KD1
        SQLstr &= FieldName.NNNSTA.Values.Akande
        SQLstr &= FieldName.NNNSTA.Values.Keikan.Kei
        SQLstr &= FieldName.NNNSTA.Values.Hole.X.Kei
        SQLstr &= FieldName.NNNSTA.Values.Hole.X.H
        SQLstr &= FieldName.NNNSTA.Values.Hole.X.N
        SQLstr &= FieldName.NNNSTA.Values.Hole.X.E
        SQLstr &= FieldName.NNNSTA.Values.Hole.X.M
        SQLstr &= FieldName.NNNSTA.Values.Hole.X.Level
        SQLstr &= FieldName.NNNSTA.Values.Hole.X.Pit
        SQLstr &= FieldName.NNNSTA.Values.Hole.Y.Kei
        SQLstr &= FieldName.NNNSTA.Values.Hole.Y.H
        SQLstr &= FieldName.NNNSTA.Values.Hole.Y.N
        SQLstr &= FieldName.NNNSTA.Values.Hole.Y.E
        SQLstr &= FieldName.NNNSTA.Values.Hole.Y.M
        SQLstr &= FieldName.NNNSTA.Values.Hole.Y.Level
        SQLstr &= FieldName.NNNSTA.Values.Hole.Y.Pit
        SQLstr &= FieldName.RecordAdditionalSQL
        Try
            'パラメータクリア
            For i = 1 To UBound(wdata)

                ' The same _command is reused for every row, so its parameters are cleared first;
                ' adding the same names again without clearing would leave the previous row's
                ' parameters in the collection.
                _command.Parameters.Clear()
                ' NameNumber receives the array index i, so the stored numbering follows array
                ' order 1..UBound and element 0 is never bound.
                _command.Parameters.Add(FieldName.NameNumber, DbType.Int16).Value = i 'pointer
                _command.Parameters.Add(FieldName.NNNSTA.Kai, DbType.Int16).Value = wdata(i).Kai
                _command.Parameters.Add(FieldName.NNNSTA.Fugo, DbType.String).Value = wdata(i).Fugo
                _command.Parameters.Add(FieldName.NNNSTA.Pat, DbType.String).Value = wdata(i).Pat
                _command.Parameters.Add(FieldName.NNNSTA.Koutei.X, DbType.Double).Value = wdata(i).DX
                _command.Parameters.Add(FieldName.NNNSTA.Koutei.Y, DbType.Double).Value = wdata(i).DY
                _command.Parameters.Add(FieldName.NNNSTA.Koutei.Z, DbType.Double).Value = wdata(i).HH

                _command.Parameters.Add(FieldName.NNNSTA.Keijyou.Type, DbType.String).Value = wdata(i).SYUKEI
                _command.Parameters.Add(FieldName.NNNSTA.Keijyou.Mode, DbType.Int16).Value = wdata(i).SYUXNUM
                _command.Parameters.Add(FieldName.NNNSTA.Keijyou.KD1, DbType.Int16).Value = wdata(i).SYUYNUM
                _command.Parameters.Add(FieldName.NNNSTA.Akande, DbType.String).Value = wdata(i).HOOPKEI
                _command.Parameters.Add(FieldName.NNNSTA.Keikan.Kei, DbType.Double).Value = wdata(i).HOOPPIT
                _command.Parameters.Add(FieldName.NNNSTA.Hole.X.Kei, DbType.Int16).Value = wdata(i).XBOLT.KEI
                _command.Parameters.Add(FieldName.NNNSTA.Hole.X.H, DbType.Double).Value = wdata(i).XBOLT.H
                _command.Parameters.Add(FieldName.NNNSTA.Hole.X.N, DbType.Int16).Value = wdata(i).XBOLT.N
                _command.Parameters.Add(FieldName.NNNSTA.Hole.X.E, DbType.Double).Value = wdata(i).XBOLT.E
                _command.Parameters.Add(FieldName.NNNSTA.Hole.X.M, DbType.Int16).Value = wdata(i).XBOLT.M
                _command.Parameters.Add(FieldName.NNNSTA.Hole.X.Level, DbType.Double).Value = wdata(i).XBOLT.Level
                _command.Parameters.Add(FieldName.NNNSTA.Hole.X.Pit, DbType.Double).Value = wdata(i).XBOLT.PIT

                _command.Parameters.Add(FieldName.NNNSTA.Hole.Y.Kei, DbType.Int16).Value = wdata(i).YBOLT.KEI
                _command.Parameters.Add(FieldName.NNNSTA.Hole.Y.H, DbType.Double).Value = wdata(i).YBOLT.H
                _command.Parameters.Add(FieldName.NNNSTA.Hole.Y.N, DbType.Int16).Value = wdata(i).YBOLT.N
                _command.Parameters.Add(FieldName.NNNSTA.Hole.Y.E, DbType.Double).Value = wdata(i).YBOLT.E
                _command.Parameters.Add(FieldName.NNNSTA.Hole.Y.M, DbType.Int16).Value = wdata(i).YBOLT.M
                _command.Parameters.Add(FieldName.NNNSTA.Hole.Y.Level, DbType.Double).Value = wdata(i).YBOLT.Level
                _command.Parameters.Add(FieldName.NNNSTA.Hole.Y.Pit, DbType.Double).Value = wdata(i).YBOLT.PIT
                _command.Parameters.Add(FieldName.ActiveFlag, DbType.Int16).Value = wdata(i).ActiveFlag

                ' The statement text is identical for every element; only the bound parameter
                ' values differ between passes.
                _command.CommandText = SQLstr
                '実行
                errcode = _command.ExecuteNonQuery()
                ' The loop stops at the first row whose count is not positive, so if row 2 of 3
                ' changes nothing the method returns 10000. A negative count passes through
                ' unchanged as the error code.
                If errcode > 0 Then
                    errcode = 0
                ElseIf errcode = 0 Then
                    errcode = 10000    '該当するデータなし
                End If
                If errcode <> 0 Then Exit For
            Next
        Catch ex As SQLiteException
            ' An SQLite failure on any row ends the loop with the provider's error code. No
            ' transaction is opened in this method, so statements for earlier rows have already
            ' run when the error is reported.
            errcode = ex.ErrorCode
        Catch ex As Exception
            ' Any other exception is reduced to 10000, with its message kept in _lastErrorMessage
            ' for the caller.
            _lastErrorMessage = ex.Message
            errcode = 10000
        End Try
        ' This method only clears _succeeded; it does not set it back to True on success.
        If errcode <> 0 Then _succeeded = False
        ' The connection is closed before the job-table and polygon updates, so with AutoAccess
        ' those calls run after this method has released it.
        If AutoAccess = True Then Close()

        ' Only a write in which every element reported a positive count refreshes the job table
        ' and recomputes polygons. A failure part-way leaves both as they were.
        If errcode = 0 Then
            Call UpdateJobInfo()        'ジョブテーブルをアップデート

            If BasicTool.DevelopmentFlag.StaChangePolyCalc1 Then
                Call WritePolygonAndDetailArrays(False)    'ポリゴン計算実行
            Else
                Call WritePolygonAndDetailArrays(True)
            End If

        End If
        ' The empty-input early exit above also returns 0, so the code alone does not distinguish
        ' it from a write that stored rows.
        Return errcode
    End Function

    ''' <summary>
    ''' NNNSTAの読み込み（名前付きレコードセット集合として読み込み）
    ''' </summary>
    ''' <param name="rdata">NNNSTA構造の配列（ゼロ指定無効)</param>
    ''' <returns></returns>
    Public Function ReadNNNSTA(ByRef rdata() As FileFormat.NNNSTAxStructure) As Integer
        Dim errcode As Integer = 0
        Dim SQLstr As String
        Dim dr As SQLiteDataReader = Nothing
        ' rdata is replaced by a one-element array before anything else, so an empty table or an
        ' early failure hands back only the unused element 0 instead of the caller's old contents.
        rdata = New FileFormat.NNNSTAxStructure(0) {}

        If AutoAccess Then Call Open()

        Dim num As Integer
        Dim i As Integer
        ' The row count comes from a separate query before the SELECT. It alone sizes the result
        ' array, and the reader loop below trusts it.
        num = GetRecordNumber(TableName.NNNSTAx, "")
        ' An empty table is not an error here: 0 is returned along with the one-element array.
        If num < 1 Then
            If AutoAccess Then Call Close()
            Return 0
        End If

        ' ReDim gives indices 0..num. Each of 1..num then gets a fresh structure, so a column that
        ' is absent or NULL leaves that field as the new structure holds it. For example, num = 3
        ' yields rdata(0..3) with rdata(1..3) newly created.
        ReDim rdata(num)
        For i = 1 To num
            rdata(i) = New FileFormat.NNNSTAxStructure
        Next

        ' Columns are matched by name below, so SelectSQL may return them in any order. Returned
        ' columns without a matching Case are ignored.
        SQLstr = FieldName.NNNSTA.SelectSQL
        Try
            _command.CommandText = SQLstr
            ' If the SELECT yields more rows than num, rdata(row) runs past the array end and the
            ' general handler returns 10000. Fewer rows leave the remaining elements as freshly
            ' created.
            dr = _command.ExecuteReader()
            Dim f As Integer
            Dim row As Integer
            ' row counts passes, not rows read. It is incremented before each Read, so it ends one
            ' past the last row. With 3 rows, passes 1 to 3 fill rdata(1..3), pass 4 finds no row,
            ' and row is left at 4.
            Do
                row += 1
                dr.Read()
                ' A pass fills data only while HasRows is True. The Loop Until test on the same
                ' property is what ends the loop once Read has moved past the last row.
                If dr.HasRows = True Then
                    For f = 0 To dr.FieldCount - 1
                        ' NULL columns are skipped, so the field keeps its current value instead
                        ' of failing a conversion from DBNull.
                        If dr.IsDBNull(f) = False Then
                            Select Case dr.GetName(f)
                                Case FieldName.NNNSTA.Kai
                                    ' Each assignment relies on Visual Basic converting the
                                    ' reader's Object to the field's type. A value that cannot be
                                    ' converted throws, and the general handler reports it as
                                    ' 10000.
                                    rdata(row).Kai = dr(FieldName.NNNSTA.Kai)
                                Case FieldName.NNNSTA.Fugo
                                    rdata(row).Fugo = dr(FieldName.NNNSTA.Fugo)
                                Case FieldName.NNNSTA.Pat
                                    rdata(row).Pat = dr(FieldName.NNNSTA.Pat)
                                Case FieldName.NNNSTA.Koutei.X
                                    rdata(row).DX = dr(FieldName.NNNSTA.Koutei.X)
                                Case FieldName.NNNSTA.Koutei.Y
                                    rdata(row).DY = dr(FieldName.NNNSTA.Koutei.Y)
                                Case FieldName.NNNSTA.Koutei.Z
                                    rdata(row).HH = dr(FieldName.NNNSTA.Koutei.Z)
                                Case FieldName.NNNSTA.Keijyou.Type
                                    rdata(row).SYUKEI = dr(FieldName.NNNSTA.Keijyou.Type)
                                Case FieldName.NNNSTA.Keijyou.Mode
                                    rdata(row).SYUXNUM = dr(FieldName.NNNSTA.Keijyou.Mode)
                                Case FieldName.NNNSTA.Keijyou.KD1
                                    rdata(row).SYUYNUM = dr(FieldName.NNNSTA.Keijyou.KD1)
                                Case FieldName.NNNSTA.Akande
                                    rdata(row).HOOPKEI = dr(FieldName.NNNSTA.Akande)
                                Case FieldName.NNNSTA.Keikan.Kei
                                    rdata(row).HOOPPIT = dr(FieldName.NNNSTA.Keikan.Kei)
                                Case FieldName.NNNSTA.Hole.X.Kei
                                    rdata(row).XBOLT.KEI = dr(FieldName.NNNSTA.Hole.X.Kei)
                                Case FieldName.NNNSTA.Hole.X.H
                                    rdata(row).XBOLT.H = dr(FieldName.NNNSTA.Hole.X.H)
                                Case FieldName.NNNSTA.Hole.X.N
                                    rdata(row).XBOLT.N = dr(FieldName.NNNSTA.Hole.X.N)
                                Case FieldName.NNNSTA.Hole.X.E
                                    rdata(row).XBOLT.E = dr(FieldName.NNNSTA.Hole.X.E)
                                Case FieldName.NNNSTA.Hole.X.M
                                    rdata(row).XBOLT.M = dr(FieldName.NNNSTA.Hole.X.M)
                                Case FieldName.NNNSTA.Hole.X.Level
                                    rdata(row).XBOLT.Level = dr(FieldName.NNNSTA.Hole.X.Level)
                                Case FieldName.NNNSTA.Hole.X.Pit
                                    rdata(row).XBOLT.PIT = dr(FieldName.NNNSTA.Hole.X.Pit)
                                Case FieldName.NNNSTA.Hole.Y.Kei
                                    rdata(row).YBOLT.KEI = dr(FieldName.NNNSTA.Hole.Y.Kei)
                                Case FieldName.NNNSTA.Hole.Y.H
                                    rdata(row).YBOLT.H = dr(FieldName.NNNSTA.Hole.Y.H)
                                Case FieldName.NNNSTA.Hole.Y.N
                                    rdata(row).YBOLT.N = dr(FieldName.NNNSTA.Hole.Y.N)
                                Case FieldName.NNNSTA.Hole.Y.E
                                    rdata(row).YBOLT.E = dr(FieldName.NNNSTA.Hole.Y.E)
                                Case FieldName.NNNSTA.Hole.Y.M
                                    rdata(row).YBOLT.M = dr(FieldName.NNNSTA.Hole.Y.M)
                                Case FieldName.NNNSTA.Hole.Y.Level
                                    rdata(row).YBOLT.Level = dr(FieldName.NNNSTA.Hole.Y.Level)
                                Case FieldName.NNNSTA.Hole.Y.Pit
                                    rdata(row).YBOLT.PIT = dr(FieldName.NNNSTA.Hole.Y.Pit)
                                Case FieldName.ActiveFlag
                                    rdata(row).ActiveFlag = dr(FieldName.ActiveFlag)
                            End Select
                        End If
                    Next
                End If
            Loop Until dr.HasRows = False
            ' row < 2 means the very first Read found no row: the SELECT returned nothing although
            ' the count query reported at least one record. That case is reported as 10000.
            If row < 2 Then
                errcode = 10000
            End If
            dr.Close()
        Catch ex As SQLiteException
            errcode = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            errcode = 10000
        Finally
            ' When an exception skips the Close inside Try, the reader is closed here instead. The
            ' connection is closed separately afterwards.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try
        If errcode <> 0 Then _succeeded = False
        ' The connection is closed on every path that got past the count check, including the
        ' error paths.
        If AutoAccess Then Call Close()
        Return errcode
    End Function

    ''' <summary>
    ''' 自動座標計算データの消去
    ''' </summary>
    ''' <returns></returns>
    Private Function CreateTable4() As Boolean
        ' The result starts as True and becomes False only if building or executing the statement
        ' throws. That exception is swallowed rather than passed on.
        CreateTable4 = True
        Dim SQLstr As String
        ' Unlike the insert text in WriteNNNSTA, this list starts with the CCCSTA, FNAME, TPNAME
        ' and NAME fragments and has no Values part.
        SQLstr = FieldName.NNNSTA.CCCSTA
        SQLstr &= FieldName.NNNSTA.FNAME
        SQLstr &= FieldName.NNNSTA.TPNAME
        SQLstr &= FieldName.NNNSTA.NAME
        SQLstr &= FieldName.NNNSTA.Koutei.Bunrui
        SQLstr &= FieldName.NNNSTA.Koutei.X
        SQLstr &= FieldName.NNNSTA.Koutei.Y
        SQLstr &= FieldName.NNNSTA.Koutei.Z
        SQLstr &= FieldName.NNNSTA.Keijyou.Type
        SQLstr &= FieldName.NNNSTA.Keijyou.Mode
        SQLstr &= FieldName.NNNSTA.Keijyou.KD1
        SQLstr &= FieldName.NNNSTA.Akande
        SQLstr &= FieldName.NNNSTA.Keikan.Kei
        SQLstr &= FieldName.NNNSTA.Hole.X.Kei
        SQLstr &= FieldName.NNNSTA.Hole.X.H
        SQLstr &= FieldName.NNNSTA.Hole.X.N
        SQLstr &= FieldName.NNNSTA.Hole.X.E
        SQLstr &= FieldName.NNNSTA.Hole.X.M
        SQLstr &= FieldName.NNNSTA.Hole.X.Level
        SQLstr &= FieldName.NNNSTA.Hole.X.Pit
        SQLstr &= FieldName.NNNSTA.Hole.Y.Kei
        SQLstr &= FieldName.NNNSTA.Hole.Y.H
        SQLstr &= FieldName.NNNSTA.Hole.Y.N
        SQLstr &= FieldName.NNNSTA.Hole.Y.E
        SQLstr &= FieldName.NNNSTA.Hole.Y.M
        SQLstr &= FieldName.NNNSTA.Hole.Y.Level
        SQLstr &= FieldName.NNNSTA.Hole.Y.Pit
        SQLstr &= FieldName.ActiveFlag

        Try
            _command.CommandText = SQLstr
            ' A negative count from ExecuteNonQuery leads to DeleteFrom on NNNSTAx, emptying the
            ' table before WriteNNNSTA inserts. A count of 0 or more leaves existing rows in
            ' place.
            If _command.ExecuteNonQuery < 0 Then
                DeleteFrom(TableName.NNNSTAx)
            End If

        Catch ex As Exception
            CreateTable4 = False
        End Try

    End Function

#Region "BPL"
    ''' <summary>
    ''' BPLSTAの書き込み（名前付きレコードセット集合として書き込み）
    ''' </summary>
    ''' <param name="wdata">CCCSTA構造の配列（ゼロは無効)</param>
    ''' <param name="HistoryFlag">ヒストリーを保存する時True</param>
    ''' <returns>DMDファイル書き込み関数と同じ</returns>
    Public Function WriteBPLSTA(ByVal wdata() As FileFormat.BPLSTAxStructure, Optional HistoryFlag As Boolean = False) As Integer
        Dim errcode As Integer = 0

        ' Follows the same sequence as WriteNNNSTA: open, prepare, check for empty input, insert
        ' row by row, then run the follow-up updates. The difference is that it prepares with
        ' CreateTable instead of CreateTable4.
        If AutoAccess = True Then Call Open()
        Call CreateTable()
        ' As in WriteNNNSTA, Nothing or an index-0-only array returns 0 without the job-table or
        ' polygon updates, after CreateTable has already run.
        If (wdata Is Nothing) OrElse UBound(wdata) < 1 Then
            If AutoAccess = True Then Call Close()
            Return errcode
        End If

        'SQL文
        Dim i As Integer
        Dim SQLstr As String
        ' The column list is assembled the same way as for NNNSTA. The Koutei and Keijyou
        ' fragments come from FieldName.BPLSTA, the Values.Koutei ones from the shared
        ' FieldName.Values, and the remaining Values ones from FieldName.BPLSTA.Values.
        SQLstr = FieldName.BPLSTA.Koutei.Bunrui
        SQLstr &= FieldName.BPLSTA.Koutei.Number
        SQLstr &= FieldName.BPLSTA.Koutei.Week
        SQLstr &= FieldName.BPLSTA.Koutei.Day
        SQLstr &= FieldName.BPLSTA.Koutei.Mode
        SQLstr &= FieldName.BPLSTA.Keijyou.Type
        SQLstr &= FieldName.BPLSTA.Keijyou.TIME
        SQLstr &= FieldName.BPLSTA.Keijyou.MODE
        SQLstr &= FieldName.BPLSTA.Keijyou.LV
        SQLstr &= FieldName.BPLSTA.SDAY.Year
        SQLstr &= FieldName.BPLSTA.SDAY.Month
        SQLstr &= FieldName.BPLSTA.SDAY.Day
        SQLstr &= FieldName.BPLSTA.SDAY.X
        SQLstr &= FieldName.BPLSTA.SDAY.Y
        SQLstr &= FieldName.BPLSTA.SDAY.NUMBER1
        SQLstr &= FieldName.BPLSTA.SDAY.NUMBER2
        SQLstr &= FieldName.BPLSTA.SDAY.LX1
        SQLstr &= FieldName.BPLSTA.SDAY.LY1
        SQLstr &= FieldName.BPLSTA.SDAY.NX
        SQLstr &= FieldName.ActiveFlag
        SQLstr &= FieldName.Values.Head
        SQLstr &= FieldName.Values.Koutei.Number
        SQLstr &= FieldName.Values.Koutei.Week
        SQLstr &= FieldName.Values.Koutei.Day
        SQLstr &= FieldName.Values.Koutei.Mode
        SQLstr &= FieldName.BPLSTA.Values.Keijyou.Type
        SQLstr &= FieldName.BPLSTA.Values.Keijyou.TIME
        SQLstr &= FieldName.BPLSTA.Values.Keijyou.MODE
        SQLstr &= FieldName.BPLSTA.Values.Keijyou.LV
        SQLstr &= FieldName.BPLSTA.Values.SDAY.Year
        SQLstr &= FieldName.BPLSTA.Values.SDAY.Month
        SQLstr &= FieldName.BPLSTA.Values.SDAY.Day
        SQLstr &= FieldName.BPLSTA.Values.SDAY.X
        SQLstr &= FieldName.BPLSTA.Values.SDAY.Y
        SQLstr &= FieldName.BPLSTA.Values.SDAY.NUMBER1
        SQLstr &= FieldName.BPLSTA.Values.SDAY.NUMBER2
        SQLstr &= FieldName.BPLSTA.Values.SDAY.LX1
        SQLstr &= FieldName.BPLSTA.Values.SDAY.LY1
        SQLstr &= FieldName.BPLSTA.Values.SDAY.NX
        SQLstr &= FieldName.RecordAdditionalSQL

        Try
            'パラメータクリア
            For i = 1 To UBound(wdata)

                ' Parameters are cleared for each element because the shared _command keeps the
                ' previous row's collection.
                _command.Parameters.Clear()
                ' As in WriteNNNSTA, NameNumber is the 1-based array index, so element order in
                ' wdata fixes the stored numbering.
                _command.Parameters.Add(FieldName.NameNumber, DbType.Int16).Value = i 'pointer
                _command.Parameters.Add(FieldName.BPLSTA.Kai, DbType.Int16).Value = wdata(i).Kai
                _command.Parameters.Add(FieldName.BPLSTA.Fugo, DbType.String).Value = wdata(i).Fugo
                _command.Parameters.Add(FieldName.BPLSTA.Pat, DbType.String).Value = wdata(i).Pat

                _command.Parameters.Add(FieldName.BPLSTA.Keijyou.Type, DbType.String).Value = wdata(i).Type
                _command.Parameters.Add(FieldName.BPLSTA.Keijyou.TIME, DbType.Double).Value = wdata(i).TT
                _command.Parameters.Add(FieldName.BPLSTA.Keijyou.MODE, DbType.Int16).Value = wdata(i).MM
                _command.Parameters.Add(FieldName.BPLSTA.Keijyou.LV, DbType.Double).Value = wdata(i).LV

                ' The SDAY parameters take their values from the ANK fields in the pairing shown,
                ' for example SDAY.Year from ANKDD. Code reading these columns back has to use the
                ' same pairing.
                _command.Parameters.Add(FieldName.BPLSTA.SDAY.Year, DbType.Int16).Value = wdata(i).ANKDD
                _command.Parameters.Add(FieldName.BPLSTA.SDAY.Month, DbType.Int16).Value = wdata(i).ANKMM
                _command.Parameters.Add(FieldName.BPLSTA.SDAY.Day, DbType.Int16).Value = wdata(i).ANKLL

                _command.Parameters.Add(FieldName.BPLSTA.SDAY.X, DbType.Double).Value = wdata(i).ANKE1
                _command.Parameters.Add(FieldName.BPLSTA.SDAY.Y, DbType.Double).Value = wdata(i).ANKE2
                _command.Parameters.Add(FieldName.BPLSTA.SDAY.NUMBER1, DbType.Int16).Value = wdata(i).ANKN1
                _command.Parameters.Add(FieldName.BPLSTA.SDAY.NUMBER2, DbType.Int16).Value = wdata(i).ANKN2
                _command.Parameters.Add(FieldName.BPLSTA.SDAY.LX1, DbType.Double).Value = wdata(i).ANKL1
                _command.Parameters.Add(FieldName.BPLSTA.SDAY.LY1, DbType.Double).Value = wdata(i).ANKL2
                _command.Parameters.Add(FieldName.BPLSTA.SDAY.NX, DbType.Double).Value = wdata(i).ANKSB
                _command.Parameters.Add(FieldName.ActiveFlag, DbType.Int16).Value = wdata(i).ActiveFlag

                _command.CommandText = SQLstr
                '実行
                errcode = _command.ExecuteNonQuery()
                ' As in WriteNNNSTA, the loop stops at the first row that fails.
                If errcode > 0 Then
                    errcode = 0
                ElseIf errcode = 0 Then
                    errcode = 10000    '該当するデータなし
                End If
                If errcode <> 0 Then Exit For
            Next
        Catch ex As SQLiteException
            ' An SQLite error stops the loop with the provider's code. Statements for earlier rows
            ' have already run, since no transaction is opened here.
            errcode = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            errcode = 10000
        End Try
        ' As in WriteNNNSTA, _succeeded is only cleared on failure and never set to True here.
        If errcode <> 0 Then _succeeded = False
        ' The connection is released before the follow-up updates, matching WriteNNNSTA.
        If AutoAccess = True Then Call Close()

        ' The job-table and polygon refresh happens only after every element was written with a
        ' positive affected-row count.
        If errcode = 0 Then
            Call UpdateJobInfo()        'ジョブテーブルをアップデート

            If BasicTool.DevelopmentFlag.StaChangePolyCalc1 Then
                Call WritePolygonAndDetailArrays(False)    'ポリゴン計算実行
            Else
                Call WritePolygonAndDetailArrays(True)
            End If

        End If
        Return errcode
    End Function
#End Region

End Class
