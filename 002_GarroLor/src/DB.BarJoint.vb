' Stores joint data per pick (BARJOINT), GBTMANC gap values and KOZAI entries in SQLite tables,
' and reads the first two back into FileFormat arrays. The BARJOINT and GBTMANC writes create
' their table if needed and empty it, then store one row per pick and part with INSERT OR REPLACE.
' Each read scans the whole table and sends every row to a structure field chosen by its part
' number. All calls share the class's _command object and open and close the connection themselves
' when AutoAccess is True. They also set _succeeded to False on a nonzero result and call
' UpdateJobInfo only when a write returns 0.
Imports System.Data.SQLite
Imports SCLib

Partial Public Class DB

#Region "Method"

    'AccessClass
#End Region

#Region "Function_Read/Write"
    ''' <summary>継手情報を書き込みます</summary>
    ''' <param name="wdata">書き込む継手情報</param>
    ''' <returns>0:正常終了以外:エラーコード</returns>
    Public Function WriteBARJOINT(ByVal wdata() As FileFormat.BARJOINTxStructure) As Integer

        ' The return variable starts at 0 and is reused for each statement's affected-row count,
        ' which is folded back to 0 when positive; an exception replaces it with an error code.
        WriteBARJOINT = 0
        If AutoAccess = True Then Call Open()

        ' The table is created if needed and emptied before the input is checked, so a Nothing or
        ' one-element array still leaves BARJOINT with no rows. The Boolean result of
        ' ClearBarJoint is not looked at.
        Call ClearBarJoint()

        ' UBound below 1 means the array holds at most index 0. That case returns 0 without
        ' writing rows and without calling UpdateJobInfo.
        If wdata Is Nothing OrElse UBound(wdata) < 1 Then
            If AutoAccess = True Then Call Close()
            Exit Function
        End If

        'SQL文の作成（DBにすでに登録されている場合はUPDATE、そうでなければINSERT）
        Dim SQLstr As String
        ' The table was just emptied and each PickNo and part pair is written once per call, so no
        ' statement here meets an existing row; ReadBARJOINT relies on that pair to place each
        ' row.
        SQLstr = "INSERT OR REPLACE INTO " & TabaleName.BARJOINT
        SQLstr += "(" & FieldName.PickNo
        SQLstr += "," & FieldName.BARJOINT_PART
        SQLstr += "," & FieldName.BARJOINT_WAY
        SQLstr += "," & FieldName.BARJOINT_TYPE
        SQLstr += "," & FieldName.BARJOINT_L1
        SQLstr += "," & FieldName.UpDateTime
        SQLstr += ") Values ( @" & FieldName.PickNo
        SQLstr += ", @" & FieldName.BARJOINT_PART
        SQLstr += ", @" & FieldName.BARJOINT_WAY
        SQLstr += ", @" & FieldName.BARJOINT_TYPE
        SQLstr += ", @" & FieldName.BARJOINT_L1
        ' The text from GetUpdateTime is spliced into the SQL rather than bound as a parameter.
        ' SQLstr is built once before the loop, so every row of this call gets the same text.
        SQLstr += "," & GetUpdateTime()
        SQLstr += ");"

        Try

            'レコードの追加
            Dim PickNo As Integer
            ' Unlike WriteKOZAI, the loop includes index 0. An array with UBound 2 yields picks 0,
            ' 1 and 2, each stored as 7 rows with parts 1 to 7, 21 rows in all.
            For PickNo = 0 To UBound(wdata)

                '柱
                _command.Parameters.Clear()
                ' Parameters are cleared before each part because the same _command is reused for
                ' every statement; every value here is bound as DbType.Int16.
                _command.Parameters.Add(FieldName.PickNo, DbType.Int16).Value = PickNo
                _command.Parameters.Add(FieldName.BARJOINT_PART, DbType.Int16).Value = 1
                ' Only the column part, part 1, binds a BARJOINT_WAY value. Parts 2 to 7 add no
                ' WAY parameter, and ReadBARJOINT reads Way back only for part 1.
                _command.Parameters.Add(FieldName.BARJOINT_WAY, DbType.Int16).Value = wdata(PickNo).Column.Way
                _command.Parameters.Add(FieldName.BARJOINT_TYPE, DbType.Int16).Value = wdata(PickNo).Column.JointType
                _command.Parameters.Add(FieldName.BARJOINT_L1, DbType.Int16).Value = wdata(PickNo).Column.L1
                _command.CommandText = SQLstr
                WriteBARJOINT = _command.ExecuteNonQuery()
                If WriteBARJOINT > 0 Then WriteBARJOINT = 0

                'ポスト
                _command.Parameters.Clear()
                _command.Parameters.Add(FieldName.PickNo, DbType.Int16).Value = PickNo
                _command.Parameters.Add(FieldName.BARJOINT_PART, DbType.Int16).Value = 2
                _command.Parameters.Add(FieldName.BARJOINT_TYPE, DbType.Int16).Value = wdata(PickNo).Post.JointType
                _command.Parameters.Add(FieldName.BARJOINT_L1, DbType.Int16).Value = wdata(PickNo).Post.L1
                _command.CommandText = SQLstr
                WriteBARJOINT = _command.ExecuteNonQuery()
                If WriteBARJOINT > 0 Then WriteBARJOINT = 0

                '壁
                _command.Parameters.Clear()
                _command.Parameters.Add(FieldName.PickNo, DbType.Int16).Value = PickNo
                _command.Parameters.Add(FieldName.BARJOINT_PART, DbType.Int16).Value = 3
                _command.Parameters.Add(FieldName.BARJOINT_TYPE, DbType.Int16).Value = wdata(PickNo).Wall.JointType
                _command.Parameters.Add(FieldName.BARJOINT_L1, DbType.Int16).Value = wdata(PickNo).Wall.L1
                _command.CommandText = SQLstr
                WriteBARJOINT = _command.ExecuteNonQuery()
                If WriteBARJOINT > 0 Then WriteBARJOINT = 0

                '梁
                _command.Parameters.Clear()
                _command.Parameters.Add(FieldName.PickNo, DbType.Int16).Value = PickNo
                _command.Parameters.Add(FieldName.BARJOINT_PART, DbType.Int16).Value = 4
                _command.Parameters.Add(FieldName.BARJOINT_TYPE, DbType.Int16).Value = wdata(PickNo).Girder.JointType
                _command.Parameters.Add(FieldName.BARJOINT_L1, DbType.Int16).Value = wdata(PickNo).Girder.L1
                _command.CommandText = SQLstr
                WriteBARJOINT = _command.ExecuteNonQuery()
                If WriteBARJOINT > 0 Then WriteBARJOINT = 0

                '小梁
                _command.Parameters.Clear()
                _command.Parameters.Add(FieldName.PickNo, DbType.Int16).Value = PickNo
                _command.Parameters.Add(FieldName.BARJOINT_PART, DbType.Int16).Value = 5
                _command.Parameters.Add(FieldName.BARJOINT_TYPE, DbType.Int16).Value = wdata(PickNo).Beam.JointType
                _command.Parameters.Add(FieldName.BARJOINT_L1, DbType.Int16).Value = wdata(PickNo).Beam.L1
                _command.CommandText = SQLstr
                WriteBARJOINT = _command.ExecuteNonQuery()
                If WriteBARJOINT > 0 Then WriteBARJOINT = 0

                'スラブ
                _command.Parameters.Clear()
                _command.Parameters.Add(FieldName.PickNo, DbType.Int16).Value = PickNo
                _command.Parameters.Add(FieldName.BARJOINT_PART, DbType.Int16).Value = 6
                _command.Parameters.Add(FieldName.BARJOINT_TYPE, DbType.Int16).Value = wdata(PickNo).Slab.JointType
                _command.Parameters.Add(FieldName.BARJOINT_L1, DbType.Int16).Value = wdata(PickNo).Slab.L1
                _command.CommandText = SQLstr
                WriteBARJOINT = _command.ExecuteNonQuery()
                If WriteBARJOINT > 0 Then WriteBARJOINT = 0

                '基礎
                _command.Parameters.Clear()
                _command.Parameters.Add(FieldName.PickNo, DbType.Int16).Value = PickNo
                _command.Parameters.Add(FieldName.BARJOINT_PART, DbType.Int16).Value = 7
                _command.Parameters.Add(FieldName.BARJOINT_TYPE, DbType.Int16).Value = wdata(PickNo).Kiso.JointType
                _command.Parameters.Add(FieldName.BARJOINT_L1, DbType.Int16).Value = wdata(PickNo).Kiso.L1
                _command.CommandText = SQLstr
                WriteBARJOINT = _command.ExecuteNonQuery()
                If WriteBARJOINT > 0 Then WriteBARJOINT = 0

            Next

        Catch ex As SQLiteException
            ' A SQLite failure ends the loop, so the remaining parts and picks are not written,
            ' and its ErrorCode becomes the result.
            WriteBARJOINT = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ' Any other exception keeps its message in _lastErrorMessage and returns the generic
            ' code &H2710, the same code the reads return when the reader yields no row.
            WriteBARJOINT = &H2710
        End Try

        'エラーが一つでもあればNG
        If WriteBARJOINT <> 0 Then _succeeded = False
        ' _succeeded is only ever set to False in these functions, never back to True, so one
        ' failure stays recorded across later calls.
        If AutoAccess = True Then Call Close()

        ' The job update runs after Close and only on a 0 result, so a failed write does not call
        ' UpdateJobInfo.
        If WriteBARJOINT = 0 Then
            '更新情報の書き込み
            Call UpdateJobInfo()
        End If

    End Function

    ''' <summary>継手情報を読み込みます</summary>
    ''' <param name="rdata">読み込む継手情報</param>
    ''' <returns>0:正常終了以外:エラーコード</returns>
    Public Function ReadBARJOINT(ByRef rdata() As FileFormat.BARJOINTxStructure) As Integer

        ' rdata is reset to a single default element first, so on every early exit the caller gets
        ' a one-element array, not its old contents.
        ReadBARJOINT = 0

        ReDim rdata(0)
        If AutoAccess = True Then Call Open()

        'レコード数の取得
        Dim recCnt As Integer
        ' The record count from GetRecordNumber sizes the array. A count below 1 jumps to the exit
        ' and returns 0 with the single-element array, not an error code.
        recCnt = GetRecordNumber(TabaleName.BARJOINT, "")
        If recCnt < 1 Then GoTo ExitFunction

        '読み込み用変数の準備
        ReDim rdata(recCnt)
        ' When the count matches the rows WriteBARJOINT stores, 7 per pick, the array is far
        ' larger than needed: 2 picks give 14 records and rdata(0 To 14). It is trimmed to the
        ' highest PickNo after the scan. A PickNo above the count would index past the end and
        ' return &H2710.
        Dim i As Integer
        For i = 0 To recCnt
            ' Each slot gets a new structure, so a part with no row in the table reads back with
            ' default values.
            rdata(i) = New FileFormat.BARJOINTxStructure
        Next

        Dim SQLstr As String
        ' No ORDER BY is used; rows may come in any order because each row is placed by its own
        ' PickNo and part.
        SQLstr = "SELECT * FROM " & TabaleName.BARJOINT & " ;"

        Dim w_reader As SQLiteDataReader = Nothing
        Try
            Dim DTL_PART As Integer
            Dim DTL_WAY As Integer
            Dim DTL_TYPE As Integer
            Dim DTL_L1 As Integer

            Dim PickNo As Integer
            Dim maxPickNo As Integer
            Dim recCount As Integer

            'SQLコマンドオブジェクトの生成
            _command.CommandText = SQLstr
            'SQLデータリーダーオブジェクトの生成
            w_reader = _command.ExecuteReader()
            ' recCount starts at 1 and grows once per row, so a value below 2 after the loop means
            ' the reader returned no row.
            recCount = 1
            maxPickNo = 0

            Do While w_reader.Read()
                If w_reader.HasRows = False Then Exit Do
                ' Columns are matched by name, so their order in the table does not matter. A NULL
                ' column is skipped and its variable keeps the previous row's value; that is how
                ' DTL_WAY carries over on parts 2 to 7, where it is not used.
                For i = 0 To w_reader.FieldCount - 1
                    If w_reader.IsDBNull(i) = False Then
                        Select Case w_reader.GetName(i)
                            Case FieldName.PickNo
                                PickNo = CInt(w_reader.Item(FieldName.PickNo))
                            Case FieldName.BARJOINT_PART
                                DTL_PART = CInt(w_reader.Item(FieldName.BARJOINT_PART))
                            Case FieldName.BARJOINT_WAY
                                DTL_WAY = CInt(w_reader.Item(FieldName.BARJOINT_WAY))
                            Case FieldName.BARJOINT_TYPE
                                DTL_TYPE = CInt(w_reader.Item(FieldName.BARJOINT_TYPE))
                            Case FieldName.BARJOINT_L1
                                DTL_L1 = CInt(w_reader.Item(FieldName.BARJOINT_L1))
                        End Select
                    End If
                Next i

                ' The part number written by WriteBARJOINT chooses the target member, and any part
                ' outside 1 to 7 is ignored.
                Select Case DTL_PART
                    Case 1
                        rdata(PickNo).Column.Way = DTL_WAY
                        rdata(PickNo).Column.JointType = DTL_TYPE
                        rdata(PickNo).Column.L1 = DTL_L1
                    Case 2
                        rdata(PickNo).Post.JointType = DTL_TYPE
                        rdata(PickNo).Post.L1 = DTL_L1
                    Case 3
                        rdata(PickNo).Wall.JointType = DTL_TYPE
                        rdata(PickNo).Wall.L1 = DTL_L1
                    Case 4
                        rdata(PickNo).Girder.JointType = DTL_TYPE
                        rdata(PickNo).Girder.L1 = DTL_L1
                    Case 5
                        rdata(PickNo).Beam.JointType = DTL_TYPE
                        rdata(PickNo).Beam.L1 = DTL_L1
                    Case 6
                        rdata(PickNo).Slab.JointType = DTL_TYPE
                        rdata(PickNo).Slab.L1 = DTL_L1
                    Case 7
                        rdata(PickNo).Kiso.JointType = DTL_TYPE
                        rdata(PickNo).Kiso.L1 = DTL_L1
                End Select

                ' maxPickNo tracks the largest PickNo seen. For example, rows for picks 0 and 1
                ' leave it at 1, so the trim below yields rdata(0 To 1).
                If maxPickNo < PickNo Then maxPickNo = PickNo
                recCount += 1

            Loop

            ' The trim runs only on the normal path; after an exception rdata keeps the full
            ' record-count size with whatever rows were already copied.
            ReDim Preserve rdata(maxPickNo)

            ' A positive record count with no row read is still reported as &H2710.
            If recCount < 2 Then
                ReadBARJOINT = &H2710
            End If

            w_reader.Close()

        Catch ex As SQLiteException
            ReadBARJOINT = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ReadBARJOINT = &H2710
        Finally
            ' The reader is closed on every path, including after an exception; on the normal path
            ' it is already closed and nothing happens.
            If w_reader IsNot Nothing AndAlso Not w_reader.IsClosed Then w_reader.Close()
        End Try

' The early exit for an empty table jumps here, so _succeeded is updated and the AutoAccess
' connection is closed on every path.
ExitFunction:
        'エラーが一つでもあればNG
        If ReadBARJOINT <> 0 Then _succeeded = False
        If AutoAccess = True Then Call Close()

    End Function

    Private Function ClearBarJoint() As Boolean

        ClearBarJoint = True

        Dim SQLcmd As String

        ' PickNo and part are required integers, while Way, type, L1 and UpDateTime may be NULL.
        ' The schema declares no key or unique constraint, and an existing table is left as it is.
        SQLcmd = "CREATE TABLE IF NOT EXISTS " & TabaleName.BARJOINT
        SQLcmd += "(" & FieldName.PickNo & " INTEGER NOT NULL " & _
                    "," & FieldName.BARJOINT_PART & " INTEGER NOT NULL " & _
                    "," & FieldName.BARJOINT_WAY & " INTEGER " & _
                    "," & FieldName.BARJOINT_TYPE & " INTEGER " & _
                    "," & FieldName.BARJOINT_L1 & " INTEGER" & _
                    "," & FieldName.UpDateTime & " TEXT );"

        Try

            _command.CommandText = SQLcmd
            ' Existing rows are deleted, so the writes that follow replace the whole table.
            _command.ExecuteNonQuery()
            Call DeleteFrom(TabaleName.BARJOINT)

        Catch ex As Exception

            ' Any exception from either the CREATE or the delete gives False. WriteBARJOINT calls
            ' this with Call and never sees the result, so the write goes on anyway.
            ClearBarJoint = False

        End Try


    End Function

    ''' <summary>梁継手情報を書き込みます</summary>
    ''' <param name="wdata">書き込む梁継手情報</param>
    ''' <returns>0:正常終了以外:エラーコード</returns>
    Public Function WriteGBTMANC(ByVal wdata() As FileFormat.GBTMANCxStructure) As Integer

        WriteGBTMANC = 0
        If AutoAccess = True Then Call Open()

        ' Same order as WriteBARJOINT: the table is emptied before the input check, so empty input
        ' clears GBTMANC and returns 0.
        Call ClearGbtManc()

        If wdata Is Nothing OrElse UBound(wdata) < 1 Then
            If AutoAccess = True Then Call Close()
            Exit Function
        End If

        'SQL文の作成（DBにすでに登録されている場合はUPDATE、そうでなければINSERT）
        Dim SQLstr As String
        ' Each pick is stored as 8 rows, parts 1 to 8, each holding one value from the structure.
        ' ReadGBTMANC maps the same part numbers back to the same fields.
        SQLstr = "INSERT OR REPLACE INTO " & TabaleName.GBTMANC
        SQLstr += "(" & FieldName.PickNo
        SQLstr += "," & FieldName.part_GBTMANC
        SQLstr += "," & FieldName.GBTMANC_Value
        SQLstr += "," & FieldName.UpDateTime
        SQLstr += ") Values ( @" & FieldName.PickNo
        SQLstr += ", @" & FieldName.part_GBTMANC
        SQLstr += ", @" & FieldName.GBTMANC_Value
        SQLstr += "," & GetUpdateTime()
        SQLstr += ");"

        Try
            Dim PickNo As Integer
            ' Index 0 is included; UBound 3 gives picks 0 to 3, which is 32 rows.
            For PickNo = 0 To UBound(wdata)

                '1:単項:外端
                _command.Parameters.Clear()
                _command.Parameters.Add(FieldName.PickNo, DbType.Int16).Value = PickNo
                _command.Parameters.Add(FieldName.part_GBTMANC, DbType.Int16).Value = 1
                _command.Parameters.Add(FieldName.GBTMANC_Value, DbType.Int16).Value = wdata(PickNo).GirderGapMain
                _command.CommandText = SQLstr
                ' The result variable holds each statement's outcome in turn: a positive row count
                ' becomes 0, a count of 0 becomes &H2710, and the next statement sets it anew.
                WriteGBTMANC = _command.ExecuteNonQuery()
                If WriteGBTMANC > 0 Then
                    WriteGBTMANC = 0
                ElseIf WriteGBTMANC = 0 Then
                    WriteGBTMANC = &H2710
                End If

                '2:連続:中間外端
                _command.Parameters.Clear()
                _command.Parameters.Add(FieldName.PickNo, DbType.Int16).Value = PickNo
                _command.Parameters.Add(FieldName.part_GBTMANC, DbType.Int16).Value = 2
                _command.Parameters.Add(FieldName.GBTMANC_Value, DbType.Int16).Value = wdata(PickNo).ColumnGirderGap
                _command.CommandText = SQLstr
                WriteGBTMANC = _command.ExecuteNonQuery()
                If WriteGBTMANC > 0 Then
                    WriteGBTMANC = 0
                ElseIf WriteGBTMANC = 0 Then
                    WriteGBTMANC = &H2710
                End If

                '3:単項:中央
                _command.Parameters.Clear()
                _command.Parameters.Add(FieldName.PickNo, DbType.Int16).Value = PickNo
                _command.Parameters.Add(FieldName.part_GBTMANC, DbType.Int16).Value = 3
                _command.Parameters.Add(FieldName.GBTMANC_Value, DbType.Int16).Value = wdata(PickNo).FlangeGirderGap
                _command.CommandText = SQLstr
                WriteGBTMANC = _command.ExecuteNonQuery()
                If WriteGBTMANC > 0 Then
                    WriteGBTMANC = 0
                ElseIf WriteGBTMANC = 0 Then
                    WriteGBTMANC = &H2710
                End If

                '4:連続:中間中央
                _command.Parameters.Clear()
                _command.Parameters.Add(FieldName.PickNo, DbType.Int16).Value = PickNo
                _command.Parameters.Add(FieldName.part_GBTMANC, DbType.Int16).Value = 4
                _command.Parameters.Add(FieldName.GBTMANC_Value, DbType.Int16).Value = wdata(PickNo).ColumnFlangeGirderGap
                _command.CommandText = SQLstr
                WriteGBTMANC = _command.ExecuteNonQuery()
                If WriteGBTMANC > 0 Then
                    WriteGBTMANC = 0
                ElseIf WriteGBTMANC = 0 Then
                    WriteGBTMANC = &H2710
                End If

                '5:単項:左末端
                _command.Parameters.Clear()
                _command.Parameters.Add(FieldName.PickNo, DbType.Int16).Value = PickNo
                _command.Parameters.Add(FieldName.part_GBTMANC, DbType.Int16).Value = 5
                _command.Parameters.Add(FieldName.GBTMANC_Value, DbType.Int16).Value = wdata(PickNo).BeamGapMain
                _command.CommandText = SQLstr
                WriteGBTMANC = _command.ExecuteNonQuery()
                If WriteGBTMANC > 0 Then WriteGBTMANC = 0

                '6:連続:左中間
                _command.Parameters.Clear()
                _command.Parameters.Add(FieldName.PickNo, DbType.Int16).Value = PickNo
                _command.Parameters.Add(FieldName.part_GBTMANC, DbType.Int16).Value = 6
                _command.Parameters.Add(FieldName.GBTMANC_Value, DbType.Int16).Value = wdata(PickNo).ColumnBeamGap
                _command.CommandText = SQLstr
                WriteGBTMANC = _command.ExecuteNonQuery()
                If WriteGBTMANC > 0 Then
                    WriteGBTMANC = 0
                ElseIf WriteGBTMANC = 0 Then
                    WriteGBTMANC = &H2710
                End If

                '7:単項:右末端
                _command.Parameters.Clear()
                _command.Parameters.Add(FieldName.PickNo, DbType.Int16).Value = PickNo
                _command.Parameters.Add(FieldName.part_GBTMANC, DbType.Int16).Value = 7
                _command.Parameters.Add(FieldName.GBTMANC_Value, DbType.Int16).Value = wdata(PickNo).FlangeBeamGap
                _command.CommandText = SQLstr
                WriteGBTMANC = _command.ExecuteNonQuery()
                If WriteGBTMANC > 0 Then
                    WriteGBTMANC = 0
                ElseIf WriteGBTMANC = 0 Then
                    WriteGBTMANC = &H2710
                End If

                '8:連続:右中間
                _command.Parameters.Clear()
                _command.Parameters.Add(FieldName.PickNo, DbType.Int16).Value = PickNo
                _command.Parameters.Add(FieldName.part_GBTMANC, DbType.Int16).Value = 8
                _command.Parameters.Add(FieldName.GBTMANC_Value, DbType.Int16).Value = wdata(PickNo).ColumnFlangeBeamGap
                _command.CommandText = SQLstr
                WriteGBTMANC = _command.ExecuteNonQuery()
                If WriteGBTMANC > 0 Then
                    WriteGBTMANC = 0
                ElseIf WriteGBTMANC = 0 Then
                    WriteGBTMANC = &H2710
                End If
            Next
        Catch ex As SQLiteException
            ' A SQLite exception ends the loop, so later parts and picks are not written, and its
            ' ErrorCode is returned.
            WriteGBTMANC = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            WriteGBTMANC = &H2710
        End Try

        'エラーが一つでもあればNG
        If WriteGBTMANC <> 0 Then _succeeded = False
        If AutoAccess = True Then Call Close()

        If WriteGBTMANC = 0 Then
            ' 更新情報を書き込む
            Call UpdateJobInfo()
        End If
    End Function

    ''' <summary>梁継手情報を読み込みます</summary>
    ''' <param name="rdata">読み込む梁継手情報</param>
    ''' <returns>0:正常終了以外:エラーコード</returns>
    Public Function ReadGBTMANC(ByRef rdata() As FileFormat.GBTMANCxStructure) As Integer

        ReadGBTMANC = 0

        ' As in ReadBARJOINT, the caller gets at least a fresh one-element array on every path.
        ReDim rdata(0)
        If AutoAccess = True Then Call Open()

        '読み込み用変数の準備
        Dim recCnt As Integer
        ' The highest index is the record count divided by the 8 parts, minus 1. For example, 16
        ' records give 1, so rdata(0 To 1). "/" yields a Double and CInt rounds to the nearest
        ' even number, so 20 records give 1.5, which becomes 2.
        recCnt = CInt(GetRecordNumber(TabaleName.GBTMANC, "") / 8 - 1)
        ' 8 records, one pick's worth, give 0. The function exits here returning 0 without
        ' reading, and rdata(0) keeps its defaults.
        If recCnt <= 0 Then GoTo ExitFunction

        ' No trim follows the scan, so the size stays as computed from the count. A PickNo beyond
        ' it raises an index error inside the Try, and the function returns &H2710.
        ReDim rdata(recCnt)

        Dim i As Integer
        For i = 0 To recCnt
            rdata(i) = New FileFormat.GBTMANCxStructure
        Next

        Dim SQLstr As String
        SQLstr = "SELECT * FROM " & TabaleName.GBTMANC & " ;"

        Dim w_reader As SQLiteDataReader = Nothing
        Try
            Dim DNF As Integer
            Dim Wert As Integer
            Dim PickNo As Integer
            Dim recCount As Integer

            'SQLコマンドオブジェクトの生成
            _command.CommandText = SQLstr
            'SQLデータリーダーオブジェクトの生成
            w_reader = _command.ExecuteReader()
            recCount = 1

            Do While w_reader.Read()
                If Not w_reader.HasRows Then
                    Exit Do
                End If
                For i = 0 To w_reader.FieldCount - 1
                    If Not w_reader.IsDBNull(i) Then
                        ' Columns are matched by name. A NULL column is skipped, so PickNo, DNF or
                        ' Wert keeps the previous row's value.
                        Select Case w_reader.GetName(i)
                            Case FieldName.PickNo
                                PickNo = CInt(w_reader.Item(FieldName.PickNo))
                            Case FieldName.part_GBTMANC
                                DNF = CInt(w_reader.Item(FieldName.part_GBTMANC))
                            Case FieldName.GBTMANC_Value
                                Wert = CInt(w_reader.Item(FieldName.GBTMANC_Value))
                        End Select
                    End If
                Next i
                ' Parts 1 to 8 follow the order used in WriteGBTMANC, and any other part value is
                ' ignored.
                Select Case DNF
                    Case 1
                        rdata(PickNo).GirderGapMain = Wert
                    Case 2
                        rdata(PickNo).ColumnGirderGap = Wert
                    Case 3
                        rdata(PickNo).FlangeGirderGap = Wert
                    Case 4
                        rdata(PickNo).ColumnFlangeGirderGap = Wert
                    Case 5
                        rdata(PickNo).BeamGapMain = Wert
                    Case 6
                        rdata(PickNo).ColumnBeamGap = Wert
                    Case 7
                        rdata(PickNo).FlangeBeamGap = Wert
                    Case 8
                        rdata(PickNo).ColumnFlangeBeamGap = Wert
                End Select
                recCount += 1
            Loop

            ' &H2710 is returned when the reader yields no row although the record count allowed
            ' at least one slot.
            If recCount < 2 Then
                ReadGBTMANC = &H2710
            End If

            w_reader.Close()
        Catch ex As SQLiteException
            ReadGBTMANC = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ReadGBTMANC = &H2710
        Finally
            If w_reader IsNot Nothing AndAlso Not w_reader.IsClosed Then w_reader.Close()
        End Try

ExitFunction:
        'エラーが一つでもあればNG
        If ReadGBTMANC <> 0 Then _succeeded = False
        If AutoAccess = True Then Call Close()

    End Function

    ''' <summary>
    ''' Does for GBTMANC what ClearBarJoint does for BARJOINT: creates the table if absent, then
    ''' deletes all rows, and returns False on any exception. WriteGBTMANC ignores the result.
    ''' </summary>
    Private Function ClearGbtManc() As Boolean

        ClearGbtManc = True

        Dim SQLstr As String

        '梁継手チェックテーブルなし時は、テーブルを作成します。
        SQLstr = "CREATE TABLE IF NOT EXISTS " & TabaleName.GBTMANC
        ' PickNo and part are required; the value and UpDateTime may be NULL. No key is declared.
        SQLstr += "(" & FieldName.PickNo & " INTEGER NOT NULL " & _
                    "," & FieldName.part_GBTMANC & " INTEGER NOT NULL " & _
                    "," & FieldName.GBTMANC_Value & " INTEGER " & _
                    "," & FieldName.UpDateTime & " TEXT );"

        Try

            'テーブルを作成します。
            _command.CommandText = SQLstr
            ' Existing rows are deleted, so the writes that follow replace the whole table.
            _command.ExecuteNonQuery()
            ' Rows are removed after the CREATE, so the table exists by the time the delete runs.
            Call DeleteFrom(TabaleName.GBTMANC)

        Catch ex As Exception

            ClearGbtManc = False

        End Try


    End Function

    ''' <summary>
    ''' Unlike the other two writes, this one calls CreateTables6 and deletes no rows itself.
    ''' Whether INSERT OR REPLACE updates or adds a row depends on the constraints the KOZAI table
    ''' was created with.
    ''' </summary>
    Public Function WriteKOZAI(ByVal wdata() As FileFormat.KOZAIxStructure) As Integer
        'データが未登録の場合は新規追加、登録済みの場合は登録済みデータを更新します。
        Dim SQLstr As String
        Dim i As Integer

        WriteKOZAI = 0
        If AutoAccess = True Then Call Open()

        Call CreateTables6()

        ' Entries are read from index 1, so an array with only index 0 counts as empty. It returns
        ' 0 with nothing written and UpdateJobInfo not called.
        If wdata Is Nothing OrElse UBound(wdata) < 1 Then
            If AutoAccess = True Then Call Close()
            Exit Function
        End If

        SQLstr = "INSERT OR REPLACE INTO " & TabaleName.KOZAI
        SQLstr += "(" & FieldName.Men
        SQLstr += "," & FieldName.ksx_KOZAI
        SQLstr += "," & FieldName.usx_KOZAI
        SQLstr += "," & FieldName.hyousiki_KOZAI
        ' The extra columns are included only when BasicTool.DevelopmentFlag.TblKozaiFlag is True.
        ' The flag is tested again for the placeholders and for the parameters, so it must read
        ' the same in all three places. Each branch ends with UpDateTime, so the column and value
        ' lists stay the same length.
        If BasicTool.DevelopmentFlag.TblKozaiFlag Then
            SQLstr += "," & FieldName.koshu_KOZAI
            SQLstr += "," & FieldName.SigmaU
            SQLstr += "," & FieldName.Firstc
            SQLstr += "," & FieldName.FInals
            SQLstr += "," & FieldName.Fc
            SQLstr += "," & FieldName.alfaMb
            SQLstr += "," & FieldName.alfaQb
            SQLstr += "," & FieldName.Native_ver
            SQLstr += "," & FieldName.UpDateTime
        Else
            SQLstr += "," & FieldName.UpDateTime
        End If
        SQLstr += ") Values ( @" & FieldName.Men
        SQLstr += ", @" & FieldName.ksx_KOZAI
        SQLstr += ", @" & FieldName.usx_KOZAI
        SQLstr += ", @" & FieldName.hyousiki_KOZAI
        If BasicTool.DevelopmentFlag.TblKozaiFlag Then
            SQLstr += ", @" & FieldName.koshu_KOZAI
            SQLstr += ", @" & FieldName.SigmaU
            SQLstr += ", @" & FieldName.Firstc
            SQLstr += ", @" & FieldName.FInals
            SQLstr += ", @" & FieldName.Fc
            SQLstr += ", @" & FieldName.alfaMb
            SQLstr += ", @" & FieldName.alfaQb
            SQLstr += ", @" & FieldName.Native_ver
            SQLstr += "," & GetUpdateTime()
        Else

            SQLstr += "," & GetUpdateTime()
        End If
        SQLstr += ")"

        Try
            ' The loop starts at 1, so index 0 is never stored; UBound 3 stores entries 1, 2 and
            ' 3.
            For i = 1 To UBound(wdata)
                _command.Parameters.Clear()
                ' MM is bound as Int16, Kozai and Suffix as strings and UnChange as Boolean. With
                ' the flag on, Koshu is a string, six values are Double and DataVersion is Int16.
                _command.Parameters.Add(FieldName.Men, DbType.Int16).Value = wdata(i).MM
                _command.Parameters.Add(FieldName.ksx_KOZAI, DbType.String).Value = wdata(i).Kozai
                _command.Parameters.Add(FieldName.usx_KOZAI, DbType.String).Value = wdata(i).Suffix
                _command.Parameters.Add(FieldName.hyousiki_KOZAI, DbType.Boolean).Value = wdata(i).UnChange
                If BasicTool.DevelopmentFlag.TblKozaiFlag Then
                    _command.Parameters.Add(FieldName.koshu_KOZAI, DbType.String).Value = wdata(i).Koshu
                    _command.Parameters.Add(FieldName.SigmaU, DbType.Double).Value = wdata(i).SigmaU
                    _command.Parameters.Add(FieldName.Firstc, DbType.Double).Value = wdata(i).ft1
                    _command.Parameters.Add(FieldName.FInals, DbType.Double).Value = wdata(i).ft2
                    _command.Parameters.Add(FieldName.Fc, DbType.Double).Value = wdata(i).ft3
                    _command.Parameters.Add(FieldName.alfaMb, DbType.Double).Value = wdata(i).alfaM
                    _command.Parameters.Add(FieldName.alfaQb, DbType.Double).Value = wdata(i).alfaQ
                    _command.Parameters.Add(FieldName.Native_ver, DbType.Int16).Value = wdata(i).DataVersion
                End If
                _command.CommandText = SQLstr
                ' A positive count becomes 0 and a count of 0 becomes &H2710; the next entry then
                ' sets the variable again.
                WriteKOZAI = _command.ExecuteNonQuery()
                If WriteKOZAI > 0 Then
                    WriteKOZAI = 0
                ElseIf WriteKOZAI = 0 Then
                    WriteKOZAI = &H2710
                End If
            Next
        Catch ex As SQLiteException
            ' An exception ends the loop, so the remaining entries are not written; its code is
            ' returned and _succeeded is cleared below.
            WriteKOZAI = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            WriteKOZAI = &H2710

        End Try

        'エラーが一つでもあればNG
        If WriteKOZAI <> 0 Then _succeeded = False
        If AutoAccess = True Then Call Close()

        ' UpdateJobInfo is called only when the final result is 0, after the AutoAccess connection
        ' has been closed.
        If WriteKOZAI = 0 Then
            ' 更新情報を書き込む
            Call UpdateJobInfo()
        End If

    End Function

#End Region
End Class
