' Persists and restores two kinds of SQLite tables for the shared DB class: a table named by the
' caller that holds one row per section-shape record, and a fixed bolt-material table. Each Write
' method opens the connection when AutoAccess is set, makes sure its table exists through a
' private CREATE builder, then inserts array elements 1 through UBound with one parameterized
' INSERT per element on the shared _command. Element 0 is never written. Each Read method counts
' rows with GetRecordNumber, sizes the caller's array to that count plus an unused slot 0, and
' fills the slots in SELECT order by matching column names. Results come back as an integer: 0 on
' success, the SQLite error code, or 10000, and any nonzero result clears _succeeded.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Partial Public Class DB

#Region "断面性能テーブル"


    '<KO通告>
    Public Function WriteCG400490520(ByVal wdata() As FileFormat.CG400490520xStructure, ByVal TblName As String) As Integer

        ' Stays 0 for success or an empty input; otherwise it ends up holding the SQLite ErrorCode
        ' or 10000, as set in the Catch blocks below.
        Dim res As Integer = 0
        Dim sq As String
        Dim rno As Integer

        ' Open has to come before CreateTable2 because the CREATE runs on the shared _command.
        ' With AutoAccess off, opening and closing the connection is left to the caller.
        If Me.AutoAccess Then Open()                            'データベースオープン

        ' The table is created before the empty-input check, so even a call with no records leaves
        ' the table in place. The Boolean result is not checked, so a failed CREATE only shows up
        ' later as an INSERT error.
        Me.CreateTable2(TblName)                               'テーブル作成

        ' Records are 1-based: an array whose only element is index 0 counts as empty and returns
        ' 0 without inserting anything.
        If wdata Is Nothing OrElse UBound(wdata) < 1 Then
            If Me.AutoAccess Then Close() 'データベースクローズ
            Return res
        End If

        'レコードの挿入
        'INSERT INTO table_name (列1, 列2,...) VALUES (値1, 値2,....)
        sq = MyTbl.INSERT.V() + TblName + MyTbl.LBR.V()
        ' This column order must match the placeholder list after VALUES and the 22 columns
        ' declared in CreateTable2.
        sq = sq + MyTbl.KEYNO.V()
        sq = sq + MyTbl.K_HH.V()
        sq = sq + MyTbl.K_BB.V()
        sq = sq + MyTbl.K_TW.V()
        sq = sq + MyTbl.K_TF.V()
        sq = sq + MyTbl.BoltK.V()
        sq = sq + MyTbl.Nf.V()
        sq = sq + MyTbl.Mf.V()
        sq = sq + MyTbl.g1.V()
        sq = sq + MyTbl.g2.V()
        sq = sq + MyTbl.K_OA.V()
        sq = sq + MyTbl.K_OL.V()
        sq = sq + MyTbl.K_IA.V()
        sq = sq + MyTbl.K_IH.V()
        sq = sq + MyTbl.mW.V()
        sq = sq + MyTbl.nW.V()
        sq = sq + MyTbl.COMMENT.V()
        sq = sq + MyTbl.K_WA.V()
        sq = sq + MyTbl.K_WH.V()
        sq = sq + MyTbl.K_WL.V()
        sq = sq + MyTbl.K_FK.V()
        sq = sq + MyTbl.K_WK.V()
        sq = sq + MyTbl.RBR.V() + MyTbl.VALUES.V() + MyTbl.LBR.V()
        ' Each placeholder is "@" plus the column name, and each parameter in the loop is added
        ' under that same MyTbl entry, so a column renamed in one place must be renamed in both.
        sq = sq + "@" + MyTbl.KEYNO.V()
        sq = sq + ",@" + MyTbl.K_HH.V()
        sq = sq + ",@" + MyTbl.K_BB.V()
        sq = sq + ",@" + MyTbl.K_TW.V()
        sq = sq + ",@" + MyTbl.K_TF.V()
        sq = sq + ",@" + MyTbl.BoltK.V()
        sq = sq + ",@" + MyTbl.Nf.V()
        sq = sq + ",@" + MyTbl.Mf.V()
        sq = sq + ",@" + MyTbl.g1.V()
        sq = sq + ",@" + MyTbl.g2.V()
        sq = sq + ",@" + MyTbl.K_OA.V()
        sq = sq + ",@" + MyTbl.K_OL.V()
        sq = sq + ",@" + MyTbl.K_IA.V()
        sq = sq + ",@" + MyTbl.K_IH.V()
        sq = sq + ",@" + MyTbl.mW.V()
        sq = sq + ",@" + MyTbl.nW.V()
        sq = sq + ",@" + MyTbl.COMMENT.V()
        sq = sq + ",@" + MyTbl.K_WA.V()
        sq = sq + ",@" + MyTbl.K_WH.V()
        sq = sq + ",@" + MyTbl.K_WL.V()
        sq = sq + ",@" + MyTbl.K_FK.V()
        sq = sq + ",@" + MyTbl.K_WK.V() + MyTbl.RBR.V()

        Try
            With _command
                ' Each pass reuses one command text and rebuilds its parameters. KEYNO comes from
                ' the loop index rather than from the record, so element 3 is stored with KEYNO 3.
                For rno = 1 To UBound(wdata)
                    ' Clearing first keeps the previous row's 22 parameters from piling up on the
                    ' shared command.
                    .Parameters.Clear()
                    .Parameters.Add(MyTbl.KEYNO.V, DbType.Int16).Value = rno
                    .Parameters.Add(MyTbl.K_HH.V, DbType.Double).Value = wdata(rno).Height6
                    .Parameters.Add(MyTbl.K_BB.V, DbType.Double).Value = wdata(rno).Width3
                    .Parameters.Add(MyTbl.K_TW.V, DbType.Double).Value = wdata(rno).WebThickness
                    .Parameters.Add(MyTbl.K_TF.V, DbType.Double).Value = wdata(rno).FlangeThickness
                    .Parameters.Add(MyTbl.BoltK.V, DbType.Int16).Value = wdata(rno).BoltK
                    .Parameters.Add(MyTbl.Nf.V, DbType.Int16).Value = wdata(rno).RowCount
                    .Parameters.Add(MyTbl.Mf.V, DbType.Int16).Value = wdata(rno).ColumnCount
                    .Parameters.Add(MyTbl.g1.V, DbType.Double).Value = wdata(rno).EdgeDistance1
                    .Parameters.Add(MyTbl.g2.V, DbType.Double).Value = wdata(rno).EdgeDistance2
                    .Parameters.Add(MyTbl.K_OA.V, DbType.Double).Value = wdata(rno).OuterAnchorDepth
                    .Parameters.Add(MyTbl.K_OL.V, DbType.Double).Value = wdata(rno).OuterAnchorLength
                    .Parameters.Add(MyTbl.K_IA.V, DbType.Double).Value = wdata(rno).InnerAnchorDepth
                    .Parameters.Add(MyTbl.K_IH.V, DbType.Double).Value = wdata(rno).InnerAnchorHeight
                    .Parameters.Add(MyTbl.mW.V, DbType.Int16).Value = wdata(rno).WeldColumnCount
                    .Parameters.Add(MyTbl.nW.V, DbType.Int16).Value = wdata(rno).WeldRowCount
                    ' PitchCount has no column of its own: it goes into the COMMENT column as a
                    ' Double, and ReadCG400490520 reads it back from that column.
                    .Parameters.Add(MyTbl.COMMENT.V, DbType.Double).Value = wdata(rno).PitchCount 'PCはCOMMENTにwite
                    .Parameters.Add(MyTbl.K_WA.V, DbType.Double).Value = wdata(rno).WeldA
                    .Parameters.Add(MyTbl.K_WH.V, DbType.Double).Value = wdata(rno).WeldHeight
                    .Parameters.Add(MyTbl.K_WL.V, DbType.Double).Value = wdata(rno).WeldLength
                    .Parameters.Add(MyTbl.K_FK.V, DbType.Double).Value = wdata(rno).FlangeKnee
                    .Parameters.Add(MyTbl.K_WK.V, DbType.Double).Value = wdata(rno).WebKnee

                    .CommandText = sq              'SQL文のセット

                    ' res is overwritten on every row. An exception stops the loop at the failing
                    ' row, and this method does not undo the rows inserted before it.
                    res = .ExecuteNonQuery()      'SQLiteの実行
                    ' ExecuteNonQuery returns the affected row count, for example 1 for a single
                    ' INSERT; any positive count is folded to 0 so that the return value means
                    ' success.
                    If 0 < res Then res = 0
                Next
            End With
        Catch ex As SQLiteException
            ' SQLite failures return the provider's error code. Other exceptions keep their
            ' message in _lastErrorMessage and return 10000.
            res = ex.ErrorCode
        Catch ex As Exception               'その他の例外が発生
            _lastErrorMessage = ex.Message
            res = 10000
        End Try
        ' This method only clears _succeeded and never sets it, so after a failure it stays false
        ' across later calls unless something else resets it.
        If res <> 0 Then _succeeded = False

        ' This Close pairs with the Open above only when AutoAccess is on.
        If Me.AutoAccess Then Close()     'データベースクローズ

        Return res
    End Function

    '<KO通告>
    Public Function ReadCG400490520(ByRef rdata() As FileFormat.CG400490520xStructure, ByVal TblName As String) As Integer
        ' Returns 0 on success or when the count is below 1; returns 10000 when no row was stored
        ' or a non-SQLite exception occurs; otherwise returns the SQLite error code.
        Dim res As Integer = 0
        Dim sq As String
        Dim crs As SQLiteDataReader = Nothing
        Dim rno, i As Integer
        ' Resetting to a single slot means an early return leaves the caller an array with UBound
        ' 0, the same shape WriteCG400490520 treats as empty.
        ReDim rdata(0)

        If Me.AutoAccess Then Open()                            'データベースオープン

        ' The row count sizes the array before the SELECT runs. For example, 5 rows gives
        ' rdata(0..5), with slots 1 to 5 pre-created.
        rno = GetRecordNumber(TblName, "")
        ' A count below 1 is not an error: it returns 0 with rdata holding only slot 0.
        If rno < 1 Then
            If Me.AutoAccess Then Close() 'データベースクローズ
            Return 0
        End If

        ReDim rdata(rno)
        For i = 1 To rno
            ' Each slot gets a fresh structure, so any field whose column is NULL keeps the
            ' structure's initial value.
            rdata(i) = New FileFormat.CG400490520xStructure
        Next
        sq = MyTbl.SELECT.V & TblName

        Try
            _command.CommandText = sq              'SQL文のセット
            crs = _command.ExecuteReader()          'SQLiteの実行
            ' rno now walks the slots: the first row read fills rdata(1), the next fills rdata(2),
            ' and so on, in the order the SELECT returns them.
            rno = 1
            Do
                crs.Read()
                If Not crs.HasRows Then Exit Do 'データなしの場合中断する

                ' Fields are matched by column name rather than by position, so the table's column
                ' order does not matter. KEYNO and any unknown column fall through to Case Else
                ' and are ignored.
                For i = 0 To crs.FieldCount - 1
                    If Not crs.IsDBNull(i) Then
                        Dim fnam As String = crs.GetName(i)
                        Select Case fnam
                            Case MyTbl.K_HH.V
                                ' With Option Strict Off, each reader value is converted
                                ' implicitly to the type of the structure field it is assigned to.
                                rdata(rno).Height6 = crs(MyTbl.K_HH.V)
                            Case MyTbl.K_BB.V
                                rdata(rno).Width3 = crs(MyTbl.K_BB.V)
                            Case MyTbl.K_TW.V
                                rdata(rno).WebThickness = crs(MyTbl.K_TW.V)
                            Case MyTbl.K_TF.V
                                rdata(rno).FlangeThickness = crs(MyTbl.K_TF.V)
                            Case MyTbl.BoltK.V
                                rdata(rno).BoltK = crs(MyTbl.BoltK.V)
                            Case MyTbl.Nf.V
                                rdata(rno).RowCount = crs(MyTbl.Nf.V)
                            Case MyTbl.Mf.V
                                rdata(rno).ColumnCount = crs(MyTbl.Mf.V)
                            Case MyTbl.g1.V
                                rdata(rno).EdgeDistance1 = crs(MyTbl.g1.V)
                            Case MyTbl.g2.V
                                rdata(rno).EdgeDistance2 = crs(MyTbl.g2.V)
                            Case MyTbl.K_OA.V
                                rdata(rno).OuterAnchorDepth = crs(MyTbl.K_OA.V)
                            Case MyTbl.K_OL.V
                                rdata(rno).OuterAnchorLength = crs(MyTbl.K_OL.V)
                            Case MyTbl.K_IA.V
                                rdata(rno).InnerAnchorDepth = crs(MyTbl.K_IA.V)
                            Case MyTbl.K_IH.V
                                rdata(rno).InnerAnchorHeight = crs(MyTbl.K_IH.V)
                            Case MyTbl.mW.V
                                rdata(rno).WeldColumnCount = crs(MyTbl.mW.V)
                            Case MyTbl.nW.V
                                rdata(rno).WeldRowCount = crs(MyTbl.nW.V)
                            Case MyTbl.COMMENT.V
                                ' Mirrors the write side: the COMMENT column carries PitchCount.
                                rdata(rno).PitchCount = crs(MyTbl.COMMENT.V)
                            Case MyTbl.K_WA.V
                                rdata(rno).WeldA = crs(MyTbl.K_WA.V)
                            Case MyTbl.K_WH.V
                                rdata(rno).WeldHeight = crs(MyTbl.K_WH.V)
                            Case MyTbl.K_WL.V
                                rdata(rno).WeldLength = crs(MyTbl.K_WL.V)
                            Case MyTbl.K_FK.V
                                rdata(rno).FlangeKnee = crs(MyTbl.K_FK.V)
                            Case MyTbl.K_WK.V
                                rdata(rno).WebKnee = crs(MyTbl.K_WK.V)
                            Case Else
                        End Select
                    End If
                Next
                rno += 1
            Loop
            ' If rno is still 1, the loop left before storing any row, and this is reported as
            ' 10000 even though GetRecordNumber counted rows.
            If rno < 2 Then res = 10000
            crs.Close()                       'データリーダーオブジェクトクローズ
        Catch ex As SQLiteException
            res = ex.ErrorCode
        Catch ex As Exception               'その他の例外が発生
            _lastErrorMessage = ex.Message
            res = 10000
        Finally
            ' Releases the reader when an exception skipped the Close inside the Try block.
            If crs IsNot Nothing AndAlso Not crs.IsClosed Then crs.Close()
        End Try
        If res <> 0 Then _succeeded = False

        If Me.AutoAccess Then Close()     'データベースクローズ

        Return res
    End Function

#End Region

#Region "断面形状テーブル"
    ''' <summary>
    ''' Builds and runs the same CREATE statement as CreateTable2 for the given name. A negative
    ''' ExecuteNonQuery result calls DeleteFrom on that table, and any exception is swallowed and
    ''' reported as False.
    ''' </summary>
    Private Function RecreateTable(ByVal TName As String) As Boolean
        Dim res As Boolean = True
        Dim sq As String

        '----------------------------------------------
        '断面形状テーブル作成
        '----------------------------------------------
        sq = MyTbl.CREATE1.V + TName + MyTbl.LBR.V
        ' The integer-typed columns (KEYNO, BoltK, Nf, Mf, mW, nW) take the DEFAvl0 default and
        ' the Double columns take DEFAvl1. Every column is NOT NULL.
        sq = sq + MyTbl.KEYNO.V + MyTbl.DEFAvl0 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.K_HH.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.K_BB.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.K_TW.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.K_TF.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.BoltK.V + MyTbl.DEFAvl0 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.Nf.V + MyTbl.DEFAvl0 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.Mf.V + MyTbl.DEFAvl0 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.g1.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.g2.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.K_OA.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.K_OL.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.K_IA.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.K_IH.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.mW.V + MyTbl.DEFAvl0 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.nW.V + MyTbl.DEFAvl0 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.COMMENT.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.K_WA.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.K_WH.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.K_WL.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.K_FK.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.K_WK.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V + MyTbl.RBR.V + MyTbl.SEMI.V

        Try
            _command.CommandText = sq
            If _command.ExecuteNonQuery < 0 Then
                DeleteFrom(TName)
            End If
        Catch ex As Exception
            res = False
        End Try

        Return res
    End Function

    ''' <summary>
    ''' Called by WriteCG400490520 before inserting. Its column list must stay identical to the
    ''' INSERT there and to the Case list in ReadCG400490520; otherwise inserts fail or values go
    ''' unread.
    ''' </summary>
    Private Function CreateTable2(ByVal TName As String) As Boolean
        Dim res As Boolean = True
        Dim sq As String

        '----------------------------------------------
        '断面形状テーブル作成
        '----------------------------------------------
        sq = MyTbl.CREATE1.V + TName + MyTbl.LBR.V
        sq = sq + MyTbl.KEYNO.V + MyTbl.DEFAvl0 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.K_HH.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.K_BB.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.K_TW.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.K_TF.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.BoltK.V + MyTbl.DEFAvl0 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.Nf.V + MyTbl.DEFAvl0 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.Mf.V + MyTbl.DEFAvl0 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.g1.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.g2.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.K_OA.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.K_OL.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.K_IA.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.K_IH.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.mW.V + MyTbl.DEFAvl0 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.nW.V + MyTbl.DEFAvl0 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.COMMENT.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.K_WA.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.K_WH.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.K_WL.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.K_FK.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.K_WK.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V + MyTbl.RBR.V + MyTbl.SEMI.V

        Try
            _command.CommandText = sq
            ' DeleteFrom runs only when ExecuteNonQuery reports a negative count; a zero or
            ' positive result leaves existing rows untouched.
            If _command.ExecuteNonQuery < 0 Then
                DeleteFrom(TName)
            End If
        Catch ex As Exception
            ' Any failure, including an SQLiteException, only turns the result to False. No error
            ' code or message is stored.
            res = False
        End Try

        Return res
    End Function
#End Region

#Region "孔テーブル"
    Public Function WriteTblKoBoltST(ByVal KOBOLTSTdata() As FileFormat.KOBOLTSTxStructure) As Integer
        ' Uses the same return convention as WriteCG400490520: 0, the SQLite error code, or 10000.
        Dim res As Integer = 0
        Dim sq As String
        Dim rno As Integer

        '2020.11.10 UPDATE→INSERTに変更
        If Me.DBname = "" _
        OrElse Not (DBname.Contains(MyTbl.TableFile.V())) Then Me.DBname = BasicTool.TableFile

        ' Just before this, DBname is redirected to BasicTool.TableFile if it is empty or does not
        ' contain the table-file name. That change stays on the instance for later calls, and
        ' opening afterwards makes the connection target the table file.
        If Me.AutoAccess Then Open()                            'データベースオープン

        ' Unlike CreateTable2, this builder always uses the fixed bolt-material table name.
        Call CreateBoltMaterialTable()                          'テーブル作成

        ' Index 0 is unused here too, so an array with fewer than two elements means nothing to
        ' insert.
        If KOBOLTSTdata Is Nothing OrElse UBound(KOBOLTSTdata) < 1 Then
            If Me.AutoAccess Then Close() 'データベースクローズ
            Return res
        End If

        'レコードの挿入
        sq = MyTbl.INSERT.V() + MyTbl.TBLKoBoltSTName.V() + MyTbl.LBR.V()
        sq = sq + MyTbl.BltMat.V()
        sq = sq + MyTbl.ft.V()
        sq = sq + MyTbl.fs.V()
        sq = sq + MyTbl.N.V()
        sq = sq + MyTbl.Sy.V()
        sq = sq + MyTbl.COMMENT.V()
        sq = sq + MyTbl.RBR.V() + MyTbl.VALUES.V() + MyTbl.LBR.V()
        ' These placeholders are written as literal names, so they must stay equal to the names
        ' MyTbl.BltMat, ft, fs, N, Sy and COMMENT return, which the loop uses for the parameters.
        sq = sq + "@BltMat"
        sq = sq + ",@ft"
        sq = sq + ",@fs"
        sq = sq + ",@N"
        sq = sq + ",@Sy"
        sq = sq + ",@COMMENT" + MyTbl.RBR.V()

        Try
            With _command

                ' Runs one INSERT per element from 1 to UBound. A failing row stops the loop, and
                ' earlier rows stay inserted.
                For rno = 1 To UBound(KOBOLTSTdata)
                    .Parameters.Clear()
                    .Parameters.Add(MyTbl.BltMat.V(), DbType.String).Value = KOBOLTSTdata(rno).BoltMaterial
                    .Parameters.Add(MyTbl.ft.V(), DbType.Double).Value = KOBOLTSTdata(rno).AllowableTension
                    .Parameters.Add(MyTbl.fs.V(), DbType.Double).Value = KOBOLTSTdata(rno).AllowableShear
                    ' Number is stored as a Double and read back with CDbl.
                    .Parameters.Add(MyTbl.N.V(), DbType.Double).Value = KOBOLTSTdata(rno).Number
                    .Parameters.Add(MyTbl.Sy.V(), DbType.Double).Value = KOBOLTSTdata(rno).YieldStrength
                    .Parameters.Add(MyTbl.COMMENT.V(), DbType.String).Value = KOBOLTSTdata(rno).Comment

                    .CommandText = sq              'SQL文のセット

                    res = .ExecuteNonQuery()      'SQLiteの実行
                    ' A positive affected-row count is folded to 0, meaning success.
                    If 0 < res Then res = 0
                Next
            End With
        Catch ex As SQLiteException
            res = ex.ErrorCode
        Catch ex As Exception               'その他の例外が発生
            _lastErrorMessage = ex.Message
            res = 10000
        End Try
        If res <> 0 Then _succeeded = False

        If Me.AutoAccess Then Close()     'データベースクローズ

        Return res
    End Function

    Public Function ReadTblKoBoltST(ByRef KOBOLTSTdata() As FileFormat.KOBOLTSTxStructure) As Integer
        Dim res As Integer = 0
        Dim sq As String
        Dim cr As SQLiteDataReader = Nothing
        Dim rno, i As Integer
        Dim dat() As FileFormat.KOBOLTSTxStructure
        ' This pre-sized array is replaced outright by the defaults call below, so its size has no
        ' effect.
        ReDim dat(6)
        ReDim KOBOLTSTdata(0)

        If Me.DBname = "" _
            OrElse Not DBname.Contains(MyTbl.TableFile.V()) Then Me.DBname = BasicTool.TableFile

        ' The same DBname redirection as in WriteTblKoBoltST runs before opening, so both methods
        ' use the same file when DBname is empty or names another file.
        If Me.AutoAccess Then Open()           'データベースオープン

        ' The defaults are fetched before the count so they are ready for the fallback below.
        dat = DefaultDataSet.GetDefaultBoltMaterials()
        rno = GetRecordNumber(MyTbl.TBLKoBoltSTName.V, "")
        ' With no stored rows, the caller receives the default material set and 0. Nothing is
        ' written to the table.
        If rno < 1 Then
            If Me.AutoAccess Then Close() 'データベースクローズ
            ' The ReDim is immediately replaced by the assignment, so the array's length is
            ' whatever GetDefaultBoltMaterials returned.
            ReDim KOBOLTSTdata(6)
            KOBOLTSTdata = dat
            Return 0
        End If

        ' Otherwise the stored rows fully replace the defaults: slots 1 to count are created fresh
        ' and slot 0 is left unfilled.
        ReDim KOBOLTSTdata(rno)
        For i = 1 To rno
            KOBOLTSTdata(i) = New FileFormat.KOBOLTSTxStructure
        Next
        sq = MyTbl.SELECT.V + MyTbl.TBLKoBoltSTName.V

        Try
            _command.CommandText = sq         'SQL文のセット
            cr = _command.ExecuteReader()         'SQLiteの実行
            rno = 1
            Do
                cr.Read()
                If Not cr.HasRows Then Exit Do 'データなしの場合中断する

                ' Columns are matched by name. Strings go through CType and numbers through CDbl,
                ' so a non-numeric value in ft, fs, N or Sy raises an exception that is caught
                ' below and returned as 10000.
                For i = 0 To cr.FieldCount - 1
                    If Not cr.IsDBNull(i) Then
                        Select Case cr.GetName(i)
                            Case MyTbl.BltMat.V
                                KOBOLTSTdata(rno).BoltMaterial = CType(cr(MyTbl.BltMat.V), String)
                            Case MyTbl.ft.V
                                KOBOLTSTdata(rno).AllowableTension = CDbl(cr(MyTbl.ft.V))
                            Case MyTbl.fs.V
                                KOBOLTSTdata(rno).AllowableShear = CDbl(cr(MyTbl.fs.V))
                            Case MyTbl.N.V
                                KOBOLTSTdata(rno).Number = CDbl(cr(MyTbl.N.V))
                            Case MyTbl.Sy.V
                                KOBOLTSTdata(rno).YieldStrength = CDbl(cr(MyTbl.Sy.V))
                            Case MyTbl.COMMENT.V
                                KOBOLTSTdata(rno).Comment = CType(cr(MyTbl.COMMENT.V), String)
                            Case Else
                        End Select
                    End If
                Next
                rno += 1
            Loop
            ' If no row was stored, the result is 10000, as in ReadCG400490520.
            If rno < 2 Then res = 10000
            cr.Close()                  'データリーダーオブジェクトクローズ
        Catch ex As SQLiteException
            res = ex.ErrorCode
        Catch ex As Exception               'その他の例外が発生
            _lastErrorMessage = ex.Message
            res = 10000
        Finally
            ' Releases the reader when an exception skipped the Close above.
            If cr IsNot Nothing AndAlso Not cr.IsClosed Then cr.Close()
        End Try
        ' Like the writes, a nonzero result here clears _succeeded.
        If res <> 0 Then _succeeded = False

        If Me.AutoAccess Then Close()     'データベースクローズ

        Return res

    End Function

    ''' <summary>
    ''' Creates the bolt-material table under MyTbl.TBLKoBoltSTName. BltMat and COMMENT, which are
    ''' written as strings, get their own defaults (DEFAvl1c, DEFAvlNN); ft, fs and N use DEFAvl1
    ''' and Sy uses DEFAvl0. All columns are NOT NULL.
    ''' </summary>
    Private Function CreateBoltMaterialTable() As Boolean
        Dim res As Boolean = True
        Dim sq As String

        '----------------------------------------------
        '孔形状テーブル作成
        '----------------------------------------------
        sq = MyTbl.CREATE1.V + MyTbl.TBLKoBoltSTName.V + MyTbl.LBR.V
        sq = sq + MyTbl.BltMat.V + MyTbl.DEFAvl1c + MyTbl.NOTNUL.V
        sq = sq + MyTbl.ft.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.fs.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.N.V + MyTbl.DEFAvl1 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.Sy.V + MyTbl.DEFAvl0 + MyTbl.NOTNUL.V
        sq = sq + MyTbl.COMMENT.V + MyTbl.DEFAvlNN + MyTbl.NOTNUL.V + MyTbl.RBR.V + MyTbl.SEMI.V

        Try
            _command.CommandText = sq
            ' A negative ExecuteNonQuery result triggers DeleteFrom on the bolt-material table. An
            ' exception gives False, and WriteTblKoBoltST does not check this result.
            If _command.ExecuteNonQuery < 0 Then
                DeleteFrom(MyTbl.TBLKoBoltSTName.V)
            End If
        Catch ex As Exception
            res = False
        End Try
        Return res

    End Function


#End Region


End Class
