' Stores and loads joint-bolt rows in a SQLite table through the shared _command object, one row
' per element of a 1-based FileFormat.JTBOLTxStructure array whose slot 0 is left unused.
' WriteJTBOLT first runs DeleteExistingRecords, which issues the table-creation SQL and may clear
' every row or only those of one Buzai value, then inserts each element with a parameterised
' statement. ReadJTBOLT counts the matching rows, sizes the array to that count and fills it
' column by column by name. Both public methods open and close the connection themselves only when
' AutoAccess is True. They return 0 on success and otherwise an SQLite error code or 10000,
' clearing _succeeded on failure.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Partial Public Class DB

#Region "継手ボルト"

    ''' <summary>
    ''' <para>継手ボルト情報テーブルへレコードをセット</para>
    ''' </summary>
    Public Function WriteJTBOLT(ByVal JTBOLTdata() As FileFormat.JTBOLTxStructure, Optional BuzaiType As String = "") As Integer

        'ＤＢをオープンする
        If Me.AutoAccess = True Then
            ' Opening here, before the clear step, lets the table setup and deletes in
            ' DeleteExistingRecords run through the same _command as the inserts.
            Call Open()
        End If

        ' Old rows are cleared before the empty-input check, so passing Nothing or an array with
        ' only slot 0 still removes the existing rows (all of them, or only those for BuzaiType)
        ' and puts nothing in their place.
        Call DeleteExistingRecords(BuzaiType)

        ' Slot 0 is never written, so a UBound below 1 means no records; for example, ReDim x(0)
        ' gives UBound 0 and takes this path.
        If JTBOLTdata Is Nothing OrElse UBound(JTBOLTdata) < 1 Then

            If Me.AutoAccess = True Then ' AutoAccessがTrueの場合はクロ−スする
                Call Close()
            End If

            ' This early return skips UpdateJobInfo and the polygon rewrite that a successful
            ' insert triggers below.
            Return 0

        End If

        Dim Ret As Integer = 0

        ' The statement text is built once from column names and placeholder names and reused for
        ' each row; only the parameter values change inside the loop.
        Dim comSQL As String

        '追加
        comSQL = SqlQueryText.JtBoltInsertHead()               'INSERT INTO 構文の設定

        '項目の設定
        comSQL = comSQL & SqlQueryText.JtBoltInsertRecnoColumn()
        comSQL = comSQL & SqlQueryText.JtBoltInsertBuzaiColumn()
        comSQL = comSQL & SqlQueryText.JtBoltInsertDtypeColumn()
        comSQL = comSQL & SqlQueryText.JtBoltInsertBoltMColumn()
        comSQL = comSQL & SqlQueryText.JtBoltInsertBoltK100Column()
        comSQL = comSQL & SqlQueryText.JtBoltInsertBoltK125Column()
        comSQL = comSQL & SqlQueryText.JtBoltInsertBoltK150Column()
        comSQL = comSQL & SqlQueryText.JtBoltInsertBoltK175Column()
        comSQL = comSQL & SqlQueryText.JtBoltInsertBoltK200Column()
        comSQL = comSQL & SqlQueryText.JtBoltInsertBoltK250Column()
        comSQL = comSQL & SqlQueryText.JtBoltInsertBoltK300Column()
        comSQL = comSQL & SqlQueryText.JtBoltInsertBoltK350Column()
        comSQL = comSQL & SqlQueryText.JtBoltInsertBoltK400Column()
        comSQL = comSQL & SqlQueryText.JtBoltInsertH34KEISANColumn()
        comSQL = comSQL & SqlQueryText.JtBoltInsertNotHaitiFagColumn()

        '値の設定
        comSQL = comSQL & SqlQueryText.InsertValuesClause()
        comSQL = comSQL & SqlQueryText.JtBoltInsertRecnoValue()
        comSQL = comSQL & SqlQueryText.JtBoltInsertBuzaiValue()
        comSQL = comSQL & SqlQueryText.JtBoltInsertDtypeValue()
        comSQL = comSQL & SqlQueryText.JtBoltInsertBoltMValue()
        comSQL = comSQL & SqlQueryText.JtBoltInsertBoltK100Value()
        comSQL = comSQL & SqlQueryText.JtBoltInsertBoltK125Value()
        comSQL = comSQL & SqlQueryText.JtBoltInsertBoltK150Value()
        comSQL = comSQL & SqlQueryText.JtBoltInsertBoltK175Value()
        comSQL = comSQL & SqlQueryText.JtBoltInsertBoltK200Value()
        comSQL = comSQL & SqlQueryText.JtBoltInsertBoltK250Value()
        comSQL = comSQL & SqlQueryText.JtBoltInsertBoltK300Value()
        comSQL = comSQL & SqlQueryText.JtBoltInsertBoltK350Value()
        comSQL = comSQL & SqlQueryText.JtBoltInsertBoltK400Value()
        comSQL = comSQL & SqlQueryText.JtBoltInsertH34KEISANValue()
        comSQL = comSQL & SqlQueryText.JtBoltInsertNotHaitiFagValue()
        Try

            ' Records are inserted from index 1 to UBound, and recno is set to the array index, so
            ' an array with UBound 4 yields recno 1 through 4.
            For i As Integer = 1 To UBound(JTBOLTdata)

                ' The same command object is reused, so its parameters must be cleared on each
                ' pass; otherwise the second row's parameters would be added beside the first
                ' row's under the same names.
                _command.Parameters.Clear()

                'データをセットする
                _command.Parameters.Add(SqlQueryText.RecnoParameter(), DbType.Int16).Value = i
                ' A non-empty BuzaiType overrides each element's own Buzai, so the inserted rows
                ' match the subset that DeleteExistingRecords just cleared.
                If BuzaiType = "" Then
                    _command.Parameters.Add(SqlQueryText.JtBoltBuzaiParameter(), DbType.String).Value = JTBOLTdata(i).Buzai
                Else
                    _command.Parameters.Add(SqlQueryText.JtBoltBuzaiParameter(), DbType.String).Value = BuzaiType
                End If
                _command.Parameters.Add(SqlQueryText.JtBoltDtypeParameter(), DbType.Int16).Value = JTBOLTdata(i).Dtype
                _command.Parameters.Add(SqlQueryText.JtBoltBoltMParameter(), DbType.String).Value = JTBOLTdata(i).BoltM
                _command.Parameters.Add(SqlQueryText.JtBoltBoltK100Parameter(), DbType.Int16).Value = JTBOLTdata(i).BoltK100
                _command.Parameters.Add(SqlQueryText.JtBoltBoltK125Parameter(), DbType.Int16).Value = JTBOLTdata(i).BoltK125
                _command.Parameters.Add(SqlQueryText.JtBoltBoltK150Parameter(), DbType.Int16).Value = JTBOLTdata(i).BoltK150
                _command.Parameters.Add(SqlQueryText.JtBoltBoltK175Parameter(), DbType.Int16).Value = JTBOLTdata(i).BoltK175
                _command.Parameters.Add(SqlQueryText.JtBoltBoltK200Parameter(), DbType.Int16).Value = JTBOLTdata(i).BoltK200
                _command.Parameters.Add(SqlQueryText.JtBoltBoltK250Parameter(), DbType.Int16).Value = JTBOLTdata(i).BoltK250
                _command.Parameters.Add(SqlQueryText.JtBoltBoltK300Parameter(), DbType.Int16).Value = JTBOLTdata(i).BoltK300
                _command.Parameters.Add(SqlQueryText.JtBoltBoltK350Parameter(), DbType.Int16).Value = JTBOLTdata(i).BoltK350
                _command.Parameters.Add(SqlQueryText.JtBoltBoltK400Parameter(), DbType.Int16).Value = JTBOLTdata(i).BoltK400
                _command.Parameters.Add(SqlQueryText.JtBoltH34KEISANParameter(), DbType.Int16).Value = JTBOLTdata(i).H34KEISAN
                _command.Parameters.Add(SqlQueryText.JtBoltNotHaitiFagParameter(), DbType.Boolean).Value = JTBOLTdata(i).NotHaitiFag
                _command.CommandText = comSQL
                Ret = _command.ExecuteNonQuery()

                ' A positive affected-row count is normalised to 0 so that Ret carries the success
                ' code. An exception in a later iteration replaces Ret in the Catch blocks and
                ' stops the loop at that row, and the rows inserted before it stay in the table.
                If Ret > 0 Then
                    Ret = 0
                End If

            Next

        Catch SQex As SQLiteException

            ' SQLite failures return the provider's error code; other exceptions keep their
            ' message in _lastErrorMessage and return the fixed code 10000.
            Ret = SQex.ErrorCode

        Catch ex As Exception

            _lastErrorMessage = ex.Message
            Ret = 10000

        End Try

        If Ret <> 0 Then

            Me._succeeded = False

        End If

        If Me.AutoAccess = True Then ' AutoAccessがTrueの場合はクロ−スする
            Call Close()
        End If

        ' Job info and the polygon/detail arrays are rewritten only after every row went in
        ' without error, and after the connection has been closed here when AutoAccess is True.
        If Ret = 0 Then

            Call UpdateJobInfo()

            ' The argument passed is the inverse of the development flag: True when
            ' StaChangePolyCalc1 is off, and False when it is on.
            If BasicTool.DevelopmentFlag.StaChangePolyCalc1 = True Then
                Call WritePolygonAndDetailArrays(False)
            Else
                Call WritePolygonAndDetailArrays(True)
            End If

        End If

        Return Ret

    End Function

    ''' <summary>
    ''' <para>継手ボルト情報テーブルの読み込み</para>
    ''' </summary>
    Public Function ReadJTBOLT(ByRef JTBOLTdata() As FileFormat.JTBOLTxStructure, Optional BuzaiType As String = "") As Integer

        Dim Ret As Integer = 0
        ' Resetting the array to a single empty slot first means callers get a 0..0 array, not the
        ' old contents, on every early return.
        ReDim JTBOLTdata(0)
        Dim ptr As Integer

        If Me.AutoAccess = True Then
            Call Open()
        End If

        Dim sqlstr As String

        If BuzaiType <> "" Then

            ' Single quotes inside BuzaiType are doubled before the value is spliced into the SQL
            ' literal, so O'B becomes O''B and the single quote appended after it still closes the
            ' string.
            ptr = GetRecordNumber(SqlQueryText.JtBoltTableName(), SqlQueryText.JtBoltCountBuzaiCondition() & BuzaiType.Replace(SqlQueryText.SingleQuote(), SqlQueryText.DoubledQuote()) & SqlQueryText.SingleQuote())
            If ptr < 1 Then
                If Me.AutoAccess = True Then
                    Call Close()
                End If
                Return 0
            End If

            ' The array is sized to the counted rows plus the unused slot 0. Each slot gets a new
            ' structure, so any field that is absent or NULL in the database keeps the structure's
            ' default.
            ReDim JTBOLTdata(ptr)
            For i As Integer = 1 To ptr
                JTBOLTdata(i) = New FileFormat.JTBOLTxStructure
            Next i

            'データの読み込み
            sqlstr = SqlQueryText.JtBoltSelectByBuzai() & BuzaiType.Replace(SqlQueryText.SingleQuote(), SqlQueryText.DoubledQuote()) & SqlQueryText.SingleQuote()

        Else
            ptr = GetRecordNumber(SqlQueryText.JtBoltTableName(), "")
            If ptr < 1 Then
                If Me.AutoAccess = True Then
                    Call Close()
                End If
                Return 0
            End If

            ReDim JTBOLTdata(ptr)
            For i As Integer = 1 To ptr
                JTBOLTdata(i) = New FileFormat.JTBOLTxStructure
            Next i

            'データの読み込み
            sqlstr = SqlQueryText.JtBoltSelectAll()

        End If


        Try

            _command.CommandText = sqlstr
            Using sqldr As SQLiteDataReader = _command.ExecuteReader()
            ' ptr is reused as the write position and starts at 1 to match the 1-based layout that
            ' WriteJTBOLT writes.
            ptr = 1
            Do
                sqldr.Read()
                If Not sqldr.HasRows = True Then Exit Do
                Dim cc As Integer
                ' Columns are matched by name, so the SELECT column order does not matter; a
                ' column with no Case, such as the record number, is read but not copied.
                For cc = 0 To sqldr.FieldCount - 1

                    ' NULL columns are skipped, leaving the field at the value it got when the
                    ' slot was created.
                    If Not sqldr.IsDBNull(cc) Then

                        '項目名を取得
                        Dim fn As String = sqldr.GetName(cc)

                        Select Case fn
                            Case SqlQueryText.JtBoltBuzaiField()

                                JTBOLTdata(ptr).Buzai = sqldr(SqlQueryText.JtBoltBuzaiField())

                            Case SqlQueryText.JtBoltDtypeField()

                                JTBOLTdata(ptr).Dtype = sqldr(SqlQueryText.JtBoltDtypeField())

                            Case SqlQueryText.JtBoltBoltMField()

                                JTBOLTdata(ptr).BoltM = sqldr(SqlQueryText.JtBoltBoltMField())

                            Case SqlQueryText.JtBoltBoltK100Field()

                                JTBOLTdata(ptr).BoltK100 = sqldr(SqlQueryText.JtBoltBoltK100Field())

                            Case SqlQueryText.JtBoltBoltK125Field()

                                JTBOLTdata(ptr).BoltK125 = sqldr(SqlQueryText.JtBoltBoltK125Field())

                            Case SqlQueryText.JtBoltBoltK150Field()

                                JTBOLTdata(ptr).BoltK150 = sqldr(SqlQueryText.JtBoltBoltK150Field())

                            Case SqlQueryText.JtBoltBoltK175Field()

                                JTBOLTdata(ptr).BoltK175 = sqldr(SqlQueryText.JtBoltBoltK175Field())

                            Case SqlQueryText.JtBoltBoltK200Field()

                                JTBOLTdata(ptr).BoltK200 = sqldr(SqlQueryText.JtBoltBoltK200Field())

                            Case SqlQueryText.JtBoltBoltK250Field()

                                JTBOLTdata(ptr).BoltK250 = sqldr(SqlQueryText.JtBoltBoltK250Field())

                            Case SqlQueryText.JtBoltBoltK300Field()

                                JTBOLTdata(ptr).BoltK300 = sqldr(SqlQueryText.JtBoltBoltK300Field())

                            Case SqlQueryText.JtBoltBoltK350Field()

                                JTBOLTdata(ptr).BoltK350 = sqldr(SqlQueryText.JtBoltBoltK350Field())

                            Case SqlQueryText.JtBoltBoltK400Field()

                                JTBOLTdata(ptr).BoltK400 = sqldr(SqlQueryText.JtBoltBoltK400Field())

                            Case SqlQueryText.JtBoltH34KEISANField()

                                JTBOLTdata(ptr).H34KEISAN = sqldr(SqlQueryText.JtBoltH34KEISANField())

                            Case SqlQueryText.JtBoltNotHaitiFagField()

                                JTBOLTdata(ptr).NotHaitiFag = sqldr(SqlQueryText.JtBoltNotHaitiFagField())


                        End Select

                    End If

                Next cc

                ' ptr advances once per row, so after n rows it equals n + 1.
                ptr += 1

            Loop

            ' If ptr is still 1, no row was copied, and the method reports 10000 even though the
            ' earlier count was positive.
            If ptr < 2 Then
                Ret = 10000 'データがない
            End If

            sqldr.Close()
            End Using


        Catch SQex As SQLiteException

            Ret = SQex.ErrorCode

        Catch ex As Exception

            _lastErrorMessage = ex.Message
            Ret = 10000

        End Try

        If Ret <> 0 Then

            Me._succeeded = False

        End If

        If Me.AutoAccess = True Then
            Call Close()
        End If

        Return Ret

    End Function

    ''' <summary>継手ボルト情報テーブルを作成する</summary>
    Private Function DeleteExistingRecords(Optional BuzaiType As String = "") As Boolean

        Dim comSQL As String
        Dim Ret As Boolean = True

        ' The table is defined from the same column set that the insert and the Read mapping use,
        ' so a column added to one must be added to the others.
        comSQL = SqlQueryText.JtBoltCreateHead()             'TABLE作成の構文設定

        comSQL = comSQL & SqlQueryText.JtBoltCreateRecno()      'フィールド recno の設定
        comSQL = comSQL & SqlQueryText.JtBoltCreateBuzai()      'フィールド Buzai の設定
        comSQL = comSQL & SqlQueryText.JtBoltCreateDtype()      'フィールド Dtype の設定
        comSQL = comSQL & SqlQueryText.JtBoltCreateBoltM()     'フィールド BoltM の設定
        comSQL = comSQL & SqlQueryText.JtBoltCreateBoltK100()       'フィールド BoltK100 の設定
        comSQL = comSQL & SqlQueryText.JtBoltCreateBoltK125()       'フィールド BoltK125 の設定
        comSQL = comSQL & SqlQueryText.JtBoltCreateBoltK150()       'フィールド BoltK150 の設定
        comSQL = comSQL & SqlQueryText.JtBoltCreateBoltK175()       'フィールド BoltK175 の設定
        comSQL = comSQL & SqlQueryText.JtBoltCreateBoltK200()       'フィールド BoltK200 の設定
        comSQL = comSQL & SqlQueryText.JtBoltCreateBoltK250()       'フィールド BoltK250 の設定
        comSQL = comSQL & SqlQueryText.JtBoltCreateBoltK300()       'フィールド BoltK300 の設定
        comSQL = comSQL & SqlQueryText.JtBoltCreateBoltK350()       'フィールド BoltK350 の設定
        comSQL = comSQL & SqlQueryText.JtBoltCreateBoltK400()       'フィールド BoltK400 の設定
        comSQL = comSQL & SqlQueryText.JtBoltCreateH34KEISAN()       'フィールド H34KEISAN の設定
        comSQL = comSQL & SqlQueryText.JtBoltCreateNotHaitiFag()

        Try

            _command.CommandText = comSQL 'テーブルを作成する

            ' Existing rows are cleared only when this execution reports a negative count; any
            ' other result leaves the table contents as they were.
            If _command.ExecuteNonQuery() < 0 Then

                If BuzaiType = "" Then
                    ' データベースの指定されたフィールドをクリア
                    Call DeleteFrom(SqlQueryText.JtBoltTableName())
                Else

                    ' The Buzai value is quoted the same way as in ReadJTBOLT, with single quotes
                    ' doubled before the literal is closed.
                    Dim FiledName As String = SqlQueryText.JtBoltClearBuzaiCondition() & BuzaiType.Replace(SqlQueryText.SingleQuote(), SqlQueryText.DoubledQuote()) & SqlQueryText.SingleQuote()

                    ' データベースの指定されたフィールドをクリア
                    Call DeleteWhere(SqlQueryText.JtBoltTableName(), FiledName)

                End If

            End If

        Catch ex As Exception
            ' Any failure while creating or clearing the table is turned into a False result
            ' rather than rethrown.
            Ret = False
        End Try

        Return Ret

    End Function

#End Region

End Class
