' Stores and loads two lookup tables, the high-bar table and the Kozai table, in the SQLite table
' file through the shared _command object of the partial DB class. Each write points DBname at the
' table file unless a backup database is selected, opens the connection when AutoAccess is set,
' and runs the matching Ensure method. It then inserts rows 1 to UBound one at a time and calls
' UpdateJobInfo only after every insert succeeds. Each read counts the records, fills a 1-based
' array by column name, and falls back to a default set from DefaultDataSet when the table is
' empty or reading fails. Status is 0 on success, otherwise an SQLite error code or 10000, and any
' failure clears _succeeded.
Imports System.Data.SQLite

Partial Public Class DB

    Public Function WriteTblHighBar(ByVal wdata() As FileFormat.HIGHBARxStructure) As Integer
        Dim sqlstr As String
        Dim ret As Integer = 0
        ' A DBname that contains the backup suffix is kept; any other name, including an empty
        ' one, is replaced by the table file.
        If DBname = "" Or DBname.Contains(Queries.SqlQueryText.sufBackup) = False Then DBname = BasicTool.TableFile
        If AutoAccess Then Open()
        ' The table is prepared before the empty-input check, so even a call with no rows runs the
        ' create statement. When that statement reports a negative result, the table is emptied.
        ' The Boolean result is not checked here.
        EnsureHighBarTable()
        ' Arrays are 1-based and element 0 is never written, so an array with UBound 0 counts as
        ' empty and returns 0 without inserting anything.
        If wdata Is Nothing OrElse UBound(wdata) < 1 Then
            If AutoAccess Then Close()
            Return ret
        End If
        ' The insert text is concatenated from fragments, with InsertSqlMiddle between the
        ' column-list part and the values part. The parameter names added below must match
        ' placeholders in these fragments.
        sqlstr = Queries.SqlQueryText.HighBarInsert01
        sqlstr &= Queries.SqlQueryText.HighBarInsert02
        sqlstr &= Queries.SqlQueryText.HighBarInsert03
        sqlstr &= Queries.SqlQueryText.HighBarInsert04
        sqlstr &= Queries.SqlQueryText.HighBarInsert05
        sqlstr &= Queries.SqlQueryText.HighBarInsert06
        sqlstr &= Queries.SqlQueryText.HighBarInsert07
        sqlstr &= Queries.SqlQueryText.InsertSqlMiddle
        sqlstr &= Queries.SqlQueryText.HighBarInsert08
        sqlstr &= Queries.SqlQueryText.HighBarInsert09
        sqlstr &= Queries.SqlQueryText.HighBarInsert10
        sqlstr &= Queries.SqlQueryText.HighBarInsert11
        sqlstr &= Queries.SqlQueryText.HighBarInsert12
        sqlstr &= Queries.SqlQueryText.HighBarInsert13
        Try
            For I As Integer = 1 To UBound(wdata)
                ' The same shared _command serves every row, so its parameters are cleared on each
                ' pass before the row's values are bound.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.TblHighBarParamKeiKigoM, DbType.String).Value = wdata(I).KeiM
                _command.Parameters.Add(Queries.SqlQueryText.TblHighBarParamKeiKigoS, DbType.Double).Value = wdata(I).KeiS
                _command.Parameters.Add(Queries.SqlQueryText.TblHighBarParamMate, DbType.String).Value = wdata(I).Mate
                _command.Parameters.Add(Queries.SqlQueryText.TblHighBarParamArea, DbType.Double).Value = wdata(I).Area
                _command.Parameters.Add(Queries.SqlQueryText.TblHighBarParamWeight, DbType.Double).Value = wdata(I).Weight
                _command.Parameters.Add(Queries.SqlQueryText.TblHighBarParamActiveFlag, DbType.Int16).Value = wdata(I).ActiveFlag
                _command.CommandText = sqlstr 'INSERT INTO table name(colum name list) VALUES (data list)
                ' ExecuteNonQuery returns the number of rows affected. A positive count becomes 0
                ' (success) and zero rows becomes 10000. A negative value is left unchanged, so
                ' any nonzero result stops the loop at that row.
                ret = _command.ExecuteNonQuery()
                If ret > 0 Then
                    ret = 0
                ElseIf ret = 0 Then
                    ret = 10000
                End If
                If ret <> 0 Then Exit For
            Next I
        Catch ex As SQLiteException
            ' SQLite failures return the library's error code. Other exceptions store their
            ' message in _lastErrorMessage and return 10000.
            ret = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ret = 10000
        End Try
        ' A nonzero Integer converts to True, so any failure status clears _succeeded.
        If ret Then _succeeded = False
        If AutoAccess Then Close()
        ' UpdateJobInfo runs after the connection is closed, and only when every row was inserted.
        If ret = 0 Then UpdateJobInfo()
        Return ret
    End Function

    ''' <summary>
    ''' Fills rdata with high-bar records at indices 1 to the record count. On an empty table it
    ''' returns 0 with the default set. On a read error it returns the nonzero status with the
    ''' default set.
    ''' </summary>
    Public Function ReadTblHighBar(ByRef rdata() As FileFormat.HIGHBARxStructure) As Integer
        Dim sqlstr As String
        Dim dr As SQLiteDataReader = Nothing
        Dim ret As Integer = 0
        Dim I As Integer, J As Integer
        ' The declared size is not kept, because the assignment from DefaultDataSet.ib replaces
        ' this array.
        Dim cprmr(57) As FileFormat.HIGHBARxStructure
        ReDim rdata(0)
        If DBname = "" Or DBname.Contains(Queries.SqlQueryText.sufBackup) = False Then DBname = BasicTool.TableFile
        If AutoAccess Then Open()
        cprmr = DefaultDataSet.ib() 'データセットで標準データをコピーする。
        ' GetRecordNumber sets the array size. If fewer rows are read than it reported, the unread
        ' entries keep the values of freshly created structures.
        J = GetRecordNumber(Queries.SqlQueryText.TblHighBar, "")
        If J < 1 Then
            If AutoAccess Then Close()
            ReDim rdata(57)
            rdata = cprmr
            Return 0
        End If
        ReDim rdata(J)
        ' Each slot 1..J gets a new structure, so NULL columns, which are skipped below, keep that
        ' structure's initial values.
        For I = 1 To J
            rdata(I) = New FileFormat.HIGHBARxStructure
        Next I
        sqlstr = Queries.SqlQueryText.HighBarSelectQuery
        Try
            _command.CommandText = sqlstr
            dr = _command.ExecuteReader()
            J = 1
            ' The loop ends when HasRows reports false after Read. J is always one more than the
            ' number of rows read.
            Do
                dr.Read()
                If dr.HasRows = False Then Exit Do
                For I = 0 To dr.FieldCount - 1
                    If dr.IsDBNull(I) Then Continue For
                    ' Columns are matched by name, so the SELECT column order does not matter and
                    ' unlisted columns are ignored.
                    Select Case dr.GetName(I)
                        Case Queries.SqlQueryText.TblHighBarColmKeiKigoM
                            rdata(J).KeiM = dr(Queries.SqlQueryText.TblHighBarColmKeiKigoM)
                        Case Queries.SqlQueryText.TblHighBarColmKeiKigoS
                            rdata(J).KeiS = dr(Queries.SqlQueryText.TblHighBarColmKeiKigoS)
                        Case Queries.SqlQueryText.TblHighBarColmMate
                            rdata(J).Mate = dr(Queries.SqlQueryText.TblHighBarColmMate)
                        Case Queries.SqlQueryText.TblHighBarColmArea
                            rdata(J).Area = dr(Queries.SqlQueryText.TblHighBarColmArea)
                        Case Queries.SqlQueryText.TblHighBarColmWeight
                            rdata(J).Weight = dr(Queries.SqlQueryText.TblHighBarColmWeight)
                        Case Queries.SqlQueryText.TblHighBarColmActiveFlag
                            rdata(J).ActiveFlag = dr(Queries.SqlQueryText.TblHighBarColmActiveFlag)
                    End Select
                Next I
                J += 1
            Loop
            ' If J is still 1, no row was read even though GetRecordNumber reported records, and
            ' this is treated as error 10000.
            If J < 2 Then
                ret = 10000
            End If
            dr.Close()
        Catch ex As SQLiteException
            ret = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ret = 10000
        Finally
            ' The Finally block closes the reader when an exception skipped the Close inside the
            ' Try.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try
        If ret Then
            _succeeded = False
        End If
        If AutoAccess Then Close()
        ' On any failure the caller gets the default set instead of partly filled data, together
        ' with the nonzero status.
        If ret Then
            ReDim rdata(57)
            rdata = cprmr
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Builds the CREATE statement from fragments and runs it on the shared command. A negative
    ''' result from ExecuteNonQuery leads DeleteFrom to empty the table. Any exception is turned
    ''' into a False result rather than passed to the caller.
    ''' </summary>
    Private Function EnsureHighBarTable() As Boolean
        Dim sqlstr As String
        Dim ans As Boolean = True
        sqlstr = Queries.SqlQueryText.HighBarCreate01
        sqlstr &= Queries.SqlQueryText.HighBarCreate02
        sqlstr &= Queries.SqlQueryText.HighBarCreate03
        sqlstr &= Queries.SqlQueryText.HighBarCreate04
        sqlstr &= Queries.SqlQueryText.HighBarCreate05
        sqlstr &= Queries.SqlQueryText.HighBarCreate06
        sqlstr &= Queries.SqlQueryText.HighBarCreate07
        sqlstr &= Queries.SqlQueryText.HighBarCreate08
        Try
            _command.CommandText = sqlstr
            If _command.ExecuteNonQuery() < 0 Then
                DeleteFrom(Queries.SqlQueryText.TblHighBar)
            End If
        Catch ex As Exception
            ans = False
        End Try
        Return ans
    End Function

    Public Function WriteTblKozai(ByVal wdata() As FileFormat.KOZAIxStructure) As Integer
        Dim sqlstr As String
        Dim ret As Integer = 0
        If DBname = "" Or DBname.Contains(Queries.SqlQueryText.sufBackup) = False Then DBname = BasicTool.TableFile
        If AutoAccess Then Open()
        EnsureKozaiTable()
        If wdata Is Nothing OrElse UBound(wdata) < 1 Then
            If AutoAccess Then Close()
            Return ret
        End If
        sqlstr = Queries.SqlQueryText.KozaiInsert01
        sqlstr &= Queries.SqlQueryText.KozaiInsert02
        sqlstr &= Queries.SqlQueryText.KozaiInsert03
        sqlstr &= Queries.SqlQueryText.KozaiInsert04
        ' TblKozaiFlag selects the extended column set: Dev01–Dev09 extend the column list and
        ' Dev10–Dev18 the values, otherwise Std01 and Std02 are used. The flag must also agree
        ' with the parameters bound in the loop and with the table built by EnsureKozaiTable.
        If BasicTool.DevelopmentFlag.TblKozaiFlag Then
            sqlstr &= Queries.SqlQueryText.KozaiInsertDev01
            sqlstr &= Queries.SqlQueryText.KozaiInsertDev02
            sqlstr &= Queries.SqlQueryText.KozaiInsertDev03
            sqlstr &= Queries.SqlQueryText.KozaiInsertDev04
            sqlstr &= Queries.SqlQueryText.KozaiInsertDev05
            sqlstr &= Queries.SqlQueryText.KozaiInsertDev06
            sqlstr &= Queries.SqlQueryText.KozaiInsertDev07
            sqlstr &= Queries.SqlQueryText.KozaiInsertDev08
            sqlstr &= Queries.SqlQueryText.KozaiInsertDev09
        Else
            sqlstr &= Queries.SqlQueryText.KozaiInsertStd01
        End If
        sqlstr &= Queries.SqlQueryText.InsertSqlMiddle
        sqlstr &= Queries.SqlQueryText.KozaiInsert05
        sqlstr &= Queries.SqlQueryText.KozaiInsert06
        sqlstr &= Queries.SqlQueryText.KozaiInsert07
        If BasicTool.DevelopmentFlag.TblKozaiFlag Then
            sqlstr &= Queries.SqlQueryText.KozaiInsertDev10
            sqlstr &= Queries.SqlQueryText.KozaiInsertDev11
            sqlstr &= Queries.SqlQueryText.KozaiInsertDev12
            sqlstr &= Queries.SqlQueryText.KozaiInsertDev13
            sqlstr &= Queries.SqlQueryText.KozaiInsertDev14
            sqlstr &= Queries.SqlQueryText.KozaiInsertDev15
            sqlstr &= Queries.SqlQueryText.KozaiInsertDev16
            sqlstr &= Queries.SqlQueryText.KozaiInsertDev17
            sqlstr &= Queries.SqlQueryText.KozaiInsertDev18
        Else
            sqlstr &= Queries.SqlQueryText.KozaiInsertStd02
        End If
        Try
            For I As Integer = 1 To UBound(wdata)
                _command.Parameters.Clear()
                ' MM is written as the loop index, not as wdata(I).MM, so stored MM values follow
                ' array order. For example, passing three rows stores MM 1, 2 and 3.
                _command.Parameters.Add(Queries.SqlQueryText.TblKozaiParamMM, DbType.Int16).Value = I
                _command.Parameters.Add(Queries.SqlQueryText.TblKozaiParamKozai, DbType.String).Value = wdata(I).Kozai
                _command.Parameters.Add(Queries.SqlQueryText.TblKozaiParamSuffix, DbType.String).Value = wdata(I).Suffix
                _command.Parameters.Add(Queries.SqlQueryText.TblKozaiParamUnchange, DbType.Boolean).Value = wdata(I).UnChange
                ' The eight extra parameters are bound only when the flag is set, matching the
                ' extended SQL fragments built above.
                If BasicTool.DevelopmentFlag.TblKozaiFlag Then
                    _command.Parameters.Add(Queries.SqlQueryText.TblKozaiParamKoshu, DbType.String).Value = wdata(I).Koshu
                    _command.Parameters.Add(Queries.SqlQueryText.TblKozaiParamSigmaU, DbType.Double).Value = wdata(I).SigmaU
                    _command.Parameters.Add(Queries.SqlQueryText.TblKozaiParamFt1, DbType.Double).Value = wdata(I).ft1
                    _command.Parameters.Add(Queries.SqlQueryText.TblKozaiParamFt2, DbType.Double).Value = wdata(I).ft2
                    _command.Parameters.Add(Queries.SqlQueryText.TblKozaiParamFt3, DbType.Double).Value = wdata(I).ft3
                    _command.Parameters.Add(Queries.SqlQueryText.TblKozaiParamAlfaM, DbType.Double).Value = wdata(I).alfaM
                    _command.Parameters.Add(Queries.SqlQueryText.TblKozaiParamAlfaQ, DbType.Double).Value = wdata(I).alfaQ
                    _command.Parameters.Add(Queries.SqlQueryText.TblKozaiParamDataVersion, DbType.Int16).Value = wdata(I).DataVersion
                End If
                _command.CommandText = sqlstr 'INSERT INTO table name(colum name list) VALUES (data list)
                ' The status mapping is the same as in WriteTblHighBar: only a positive row count
                ' lets the loop continue.
                ret = _command.ExecuteNonQuery()
                If ret > 0 Then
                    ret = 0
                ElseIf ret = 0 Then
                    ret = 10000
                End If
                If ret <> 0 Then Exit For
            Next I
        Catch ex As SQLiteException
            ret = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ret = 10000
        End Try
        If ret Then _succeeded = False
        If AutoAccess Then Close()
        If ret = 0 Then UpdateJobInfo()
        Return ret
    End Function

    ''' <summary>
    ''' Reads the Kozai table into rdata from index 1. Unlike ReadTblHighBar, it returns 0 even when
    ''' reading fails, handing back the default set. With TblKozaiFlag set it can also upgrade old
    ''' rows and write the result back.
    ''' </summary>
    Public Function ReadTblKozai(ByRef rdata() As FileFormat.KOZAIxStructure) As Integer
        Dim sqlstr As String
        Dim ret As Integer = 0
        Dim I As Integer, J As Integer
        Dim cprmr(58) As FileFormat.KOZAIxStructure
        Dim dr As SQLiteDataReader = Nothing
        Dim writeflag As Boolean = False
        If DBname = "" Or DBname.Contains(Queries.SqlQueryText.sufBackup) = False Then DBname = BasicTool.TableFile
        If AutoAccess Then Open()
        ' DefaultDataSet.jxr supplies the default rows, used both as the fallback and as the
        ' source for the upgrade merge. The declared size of cprmr is replaced by this assignment.
        cprmr = DefaultDataSet.jxr() 'データセットで標準データをコピーする。
        J = GetRecordNumber(Queries.SqlQueryText.TblKozai, "")
        If J < 1 Then
            If AutoAccess Then Close()
            ' The fallback array is sized from the default set itself, unlike the fixed 57 in
            ' ReadTblHighBar.
            ReDim rdata(UBound(cprmr))
            rdata = cprmr
            Return 0
        End If
        ReDim rdata(J)
        For I = 1 To J
            rdata(I) = New FileFormat.KOZAIxStructure
        Next
        sqlstr = Queries.SqlQueryText.KozaiSelectQuery
        Try
            _command.CommandText = sqlstr
            dr = _command.ExecuteReader()
            J = 1
            Do
                dr.Read()
                If dr.HasRows = False Then Exit Do
                For I = 0 To dr.FieldCount - 1
                    If dr.IsDBNull(I) Then Continue For
                    Select Case dr.GetName(I)
                        Case Queries.SqlQueryText.TblKozaiColmMM
                            rdata(J).MM = dr(Queries.SqlQueryText.TblKozaiColmMM)
                        Case Queries.SqlQueryText.TblKozaiColmKozai
                            rdata(J).Kozai = dr(Queries.SqlQueryText.TblKozaiColmKozai)
                        Case Queries.SqlQueryText.TblKozaiColmSuffix
                            rdata(J).Suffix = dr(Queries.SqlQueryText.TblKozaiColmSuffix)
                        Case Queries.SqlQueryText.TblKozaiColmUnchange
                            rdata(J).UnChange = dr(Queries.SqlQueryText.TblKozaiColmUnchange)
                        Case Queries.SqlQueryText.TblKozaiColmKoshu
                            rdata(J).Koshu = dr(Queries.SqlQueryText.TblKozaiColmKoshu)
                        Case Queries.SqlQueryText.TblKozaiColmSigmaU
                            rdata(J).SigmaU = dr(Queries.SqlQueryText.TblKozaiColmSigmaU)
                        Case Queries.SqlQueryText.TblKozaiColmFt1
                            rdata(J).ft1 = dr(Queries.SqlQueryText.TblKozaiColmFt1)
                        Case Queries.SqlQueryText.TblKozaiColmFt2
                            rdata(J).ft2 = dr(Queries.SqlQueryText.TblKozaiColmFt2)
                        Case Queries.SqlQueryText.TblKozaiColmFt3
                            rdata(J).ft3 = dr(Queries.SqlQueryText.TblKozaiColmFt3)
                        Case Queries.SqlQueryText.TblKozaiColmAlfaM
                            rdata(J).alfaM = dr(Queries.SqlQueryText.TblKozaiColmAlfaM)
                        Case Queries.SqlQueryText.TblKozaiColmAlfaQ
                            rdata(J).alfaQ = dr(Queries.SqlQueryText.TblKozaiColmAlfaQ)
                        Case Queries.SqlQueryText.TblKozaiColmDataVersion
                            rdata(J).DataVersion = dr(Queries.SqlQueryText.TblKozaiColmDataVersion)
                    End Select
                Next I
                J += 1
            Loop
            If J < 2 Then
                ret = 10000
            Else
                ' The upgrade runs only when the flag is set and the first row's DataVersion is 0.
                ' Later rows are not checked.
                If BasicTool.DevelopmentFlag.TblKozaiFlag AndAlso rdata(1).DataVersion = 0 Then '開発中の拡張対応
                    '新しいデータ項目を追加する処理を追加して対応する。
                    Dim srslt() As Integer, sflag() As Integer
                    Dim cnt1 As Integer = UBound(rdata)
                    ' srslt marks stored rows that found a default match. sflag marks defaults
                    ' already used, so each default is copied into at most one stored row.
                    ReDim srslt(cnt1), sflag(UBound(cprmr))
                    For I = 1 To UBound(rdata) : srslt(I) = 0 : Next
                    For I = 1 To UBound(cprmr) : sflag(I) = 0 : Next
                    For I = 1 To UBound(rdata) 'TblKozaiから読んだデータと標準データとが一致するものがあるか調べる。
                        '旧データの項目がないフラグをfalseに
                        srslt(I) = 0
                        For J = 1 To UBound(cprmr)
                            ' Rows are matched on Kozai and Suffix joined into one string. The
                            ' first unused default with the same key replaces the stored row
                            ' entirely by a clone, with MM reset to the row's position. This loop
                            ' reuses J, which no longer holds the row count.
                            If sflag(J) <> 1 AndAlso rdata(I).Kozai & rdata(I).Suffix = cprmr(J).Kozai & cprmr(J).Suffix Then
                                rdata(I) = cprmr(J).Clone()
                                rdata(I).MM = I
                                srslt(I) = 1
                                sflag(J) = 1
                                Exit For 'rdataにコピーしたデータがあった
                            End If
                        Next J
                    Next I
                    ' Stored rows with no default counterpart keep their own values. They are
                    ' marked UnChange True and DataVersion 1 and renumbered by position.
                    For I = 1 To UBound(rdata) '一致項目がなかった既存データを新しい項目としてセット
                        If srslt(I) = 0 Then
                            rdata(I).UnChange = True
                            rdata(I).DataVersion = 1
                            rdata(I).MM = I
                        End If
                    Next I
                    ' Defaults that matched no stored row are appended after the last stored row
                    ' and numbered onward. For example, stored keys A, B, X and defaults A, B, C,
                    ' D give A and B copied from the defaults as MM 1 and 2, X kept as MM 3, and C
                    ' and D appended as MM 4 and 5.
                    For J = 1 To UBound(cprmr)
                        If sflag(J) = 0 Then '標準セットを追加する必要がある項目
                            cnt1 += 1
                            ReDim Preserve rdata(cnt1)
                            rdata(cnt1) = cprmr(J).Clone()
                            rdata(cnt1).MM = cnt1
                        End If
                    Next J
                    ' writeflag causes the merged array to be written back after the connection is
                    ' closed.
                    writeflag = True
                End If
            End If
            dr.Close()
        Catch ex As SQLiteException
            ret = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ret = 10000
        Finally
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try
        If ret Then
            _succeeded = False
        End If
        If AutoAccess Then Close()
        ' On failure the default set is returned with status 0, so only _succeeded shows that the
        ' fallback was used.
        If ret Then
            ReDim rdata(58)
            rdata = cprmr
            Return 0
        Else
            If ret = 0 And writeflag Then
                ' The write-back reopens the connection itself when AutoAccess is set, runs
                ' EnsureKozaiTable, and inserts with MM equal to the index. Its status is ignored,
                ' so this read still returns 0 if the write fails.
                WriteTblKozai(rdata)
            End If
            Return ret
        End If
    End Function

    ''' <summary>
    ''' Creates the Kozai table with the column set chosen by TblKozaiFlag and returns False only if
    ''' an exception escapes the outer Try.
    ''' </summary>
    Private Function EnsureKozaiTable() As Boolean
        Dim sqlstr As String
        Dim tblKozaiName As String = Queries.SqlQueryText.TblKozai
        Dim ans As Boolean = True
        sqlstr = Queries.SqlQueryText.KozaiCreate01
        sqlstr &= Queries.SqlQueryText.KozaiCreate02
        sqlstr &= Queries.SqlQueryText.KozaiCreate03
        sqlstr &= Queries.SqlQueryText.KozaiCreate04
        If BasicTool.DevelopmentFlag.TblKozaiFlag Then
            sqlstr &= Queries.SqlQueryText.KozaiCreateDev01
            sqlstr &= Queries.SqlQueryText.KozaiCreateDev02
            sqlstr &= Queries.SqlQueryText.KozaiCreateDev03
            sqlstr &= Queries.SqlQueryText.KozaiCreateDev04
            sqlstr &= Queries.SqlQueryText.KozaiCreateDev05
            sqlstr &= Queries.SqlQueryText.KozaiCreateDev06
            sqlstr &= Queries.SqlQueryText.KozaiCreateDev07
            sqlstr &= Queries.SqlQueryText.KozaiCreateDev08
            sqlstr &= Queries.SqlQueryText.KozaiCreateDev09
        Else
            sqlstr &= Queries.SqlQueryText.KozaiCreateStd01
        End If
        Try
            _command.CommandText = sqlstr
            If _command.ExecuteNonQuery() < 0 Then
                If BasicTool.DevelopmentFlag.TblKozaiFlag Then
                    ' For a negative create result with the flag set, each extended column is
                    ' passed to UpdateFieldWhere with its type. Because of the empty Catch, the
                    ' first failing call skips the rest without changing the result, and
                    ' DeleteFrom still empties the table afterward.
                    Try
                        UpdateFieldWhere(tblKozaiName, Queries.SqlQueryText.TblKozaiColmKoshu, Queries.SqlQueryText.KoshuColumnType)
                        UpdateFieldWhere(tblKozaiName, Queries.SqlQueryText.TblKozaiColmSigmaU, Queries.SqlQueryText.DoubleColumnType)
                        UpdateFieldWhere(tblKozaiName, Queries.SqlQueryText.TblKozaiColmFt1, Queries.SqlQueryText.DoubleColumnType)
                        UpdateFieldWhere(tblKozaiName, Queries.SqlQueryText.TblKozaiColmFt2, Queries.SqlQueryText.DoubleColumnType)
                        UpdateFieldWhere(tblKozaiName, Queries.SqlQueryText.TblKozaiColmFt3, Queries.SqlQueryText.DoubleColumnType)
                        UpdateFieldWhere(tblKozaiName, Queries.SqlQueryText.TblKozaiColmAlfaM, Queries.SqlQueryText.DoubleColumnType)
                        UpdateFieldWhere(tblKozaiName, Queries.SqlQueryText.TblKozaiColmAlfaQ, Queries.SqlQueryText.DoubleColumnType)
                        UpdateFieldWhere(tblKozaiName, Queries.SqlQueryText.TblKozaiColmDataVersion, Queries.SqlQueryText.IntegerColumnType)
                    Catch
                    End Try
                End If
                DeleteFrom(Queries.SqlQueryText.TblKozai)
            End If
        Catch ex As Exception
            ans = False
        End Try
        Return ans
    End Function

End Class
