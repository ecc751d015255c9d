' Moves plate-structure arrays and joint-bolt rows between the program and an SQLite database
' through a shared command object, _command, which every method reuses by clearing its parameters
' and resetting CommandText. Two tables are handled the same way: InsertStructures and
' ReadStructures work on the PlateVb table, and SaveStructures and FetchStructures work on the
' PlateZs table, with the same column lists and nine double fields. The arrays are 1-based, and
' every loop here skips slot 0, so a caller's data starts at index 1. The readers return the
' DefaultDataSet.kanLPL set, and 0, whenever nothing comes back or an error occurs. WriteTblJtBolt
' opens and closes the connection itself when AutoAccess is set.
Imports System.Data.SQLite
Imports GarroLor.FileFormat

Partial Public Class DB

    ''' <summary>
    ''' Inserts one row per array element from index 1 to the upper bound. Each row carries the
    ''' given record number and uses the element's array position as the index column, so an array
    ''' with upper bound 3 gives rows with index 1, 2 and 3. It returns 0 on success, the SQLite
    ''' error code on a database exception, or 10000 with _lastErrorMessage set on any other
    ''' exception. This method opens no transaction around the loop.
    ''' </summary>
    Private Function InsertStructures(ByVal record As Integer, ByVal PlatexVB As TkPlatexStructure()) As Integer
        Dim result As Integer = 0
        Dim sqlstr As String


        'SQL文（INSERT文）を生成する
        sqlstr = SqlQueryText.InsertPlateVbHead()
        sqlstr &= SqlQueryText.RecordColumn()
        sqlstr &= SqlQueryText.IndexColumn()
        sqlstr &= SqlQueryText.PlateColDesignation()
        sqlstr &= SqlQueryText.PlateColRootRadius()
        sqlstr &= SqlQueryText.PlateColWidth()
        sqlstr &= SqlQueryText.PlateColClearance()
        sqlstr &= SqlQueryText.PlateColThickness()
        sqlstr &= SqlQueryText.PlateColStraightLength()
        sqlstr &= SqlQueryText.PlateColStraightNetLength()
        sqlstr &= SqlQueryText.PlateColTotalLength()
        sqlstr &= SqlQueryText.PlateColTotalNetLength()
        sqlstr &= SqlQueryText.ValuesClause()
        sqlstr &= SqlQueryText.RecordValue()
        sqlstr &= SqlQueryText.IndexValue()
        sqlstr &= SqlQueryText.PlateValDesignation()
        sqlstr &= SqlQueryText.PlateValRootRadius()
        sqlstr &= SqlQueryText.PlateValWidth()
        sqlstr &= SqlQueryText.PlateValClearance()
        sqlstr &= SqlQueryText.PlateValThickness()
        sqlstr &= SqlQueryText.PlateValStraightLength()
        sqlstr &= SqlQueryText.PlateValStraightNetLength()
        sqlstr &= SqlQueryText.PlateValTotalLength()
        sqlstr &= SqlQueryText.PlateValTotalNetLength()

        Try
            ' The loop starts at 1, so element 0 is never stored. An array holding only element 0
            ' runs no iterations, and the method returns 0.
            For i As Integer = 1 To UBound(PlatexVB, 1)

                ' _command is shared, so its parameters are cleared on each pass. Otherwise the
                ' previous row's parameters would build up alongside the new ones.
                _command.Parameters.Clear()
                _command.Parameters.Add(SqlQueryText.RecordParam(), System.Data.DbType.Int16).Value = record
                _command.Parameters.Add(SqlQueryText.IndexParam(), System.Data.DbType.Int16).Value = i
                _command.Parameters.Add(SqlQueryText.PlateParamDesignation(), System.Data.DbType.Double).Value = PlatexVB(i).Designation
                _command.Parameters.Add(SqlQueryText.PlateParamRootRadius(), System.Data.DbType.Double).Value = PlatexVB(i).RootRadius
                _command.Parameters.Add(SqlQueryText.PlateParamWidth(), System.Data.DbType.Double).Value = PlatexVB(i).Width16
                _command.Parameters.Add(SqlQueryText.PlateParamClearance(), System.Data.DbType.Double).Value = PlatexVB(i).Clearance4
                _command.Parameters.Add(SqlQueryText.PlateParamThickness(), System.Data.DbType.Double).Value = PlatexVB(i).Thickness
                _command.Parameters.Add(SqlQueryText.PlateParamStraightLength(), System.Data.DbType.Double).Value = PlatexVB(i).StraightLength
                _command.Parameters.Add(SqlQueryText.PlateParamStraightNetLength(), System.Data.DbType.Double).Value = PlatexVB(i).StraightNetLength
                _command.Parameters.Add(SqlQueryText.PlateParamTotalLength(), System.Data.DbType.Double).Value = PlatexVB(i).TotalLength
                _command.Parameters.Add(SqlQueryText.PlateParamTotalNetLength(), System.Data.DbType.Double).Value = PlatexVB(i).TotalNetLength
                ' The same SQL text is used for every row; only the bound values change.
                _command.CommandText = sqlstr

                ' ExecuteNonQuery returns the number of affected rows. A positive count is turned
                ' into 0 so that success matches the 0-means-success convention of the error
                ' paths.
                result = _command.ExecuteNonQuery

                If result > 0 Then
                    result = 0
                End If
            Next
        Catch ex2 As SQLiteException
            ' A SQLite failure returns the provider's error code without storing a message; only
            ' the general handler fills _lastErrorMessage. Either way the loop stops at the
            ' failing row.
            result = ex2.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        End Try

        Return result
    End Function
    ''' <summary>
    ''' Loads the PlateVb rows for one record into a 1-based array passed by reference. It first
    ''' counts the matching rows with GetRecordNumber to size the array, then reads each row into
    ''' the next slot. If no rows match, if the reader yields nothing, or if any exception occurs,
    ''' the caller gets the DefaultDataSet.kanLPL set instead. Every path returns 0, so a failure
    ''' shows only in the returned data and, for non-SQLite exceptions, in _lastErrorMessage.
    ''' </summary>
    Private Function ReadStructures(ByVal record As Integer, ByRef PlatexVb As TkPlatexStructure()) As Integer
        Dim result As Integer = 0
        Dim sqlstr1 As String
        Dim sqlstr2 As String
        Dim I As Integer
        Dim i2 As Integer
        Dim drSQLite As SQLiteDataReader = Nothing
        Dim defopenvou As TkPlatexStructure() = New TkPlatexStructure(9) {}
        '初期化

        defopenvou = DefaultDataSet.kanLPL()

        ' The caller's array is cut to one slot before anything else, so whatever was passed in is
        ' thrown away on every path.
        ReDim PlatexVb(0)
        ' The WHERE text is built by concatenating the record number. The same string is used for
        ' both the count and the SELECT, so both see the same rows.
        sqlstr2 = SqlQueryText.RecordWhere() & CStr(record)

        i2 = Me.GetRecordNumber(SqlQueryText.PlateVbTable(), sqlstr2)

        ' When no rows match, the default set is assigned directly and replaces the array that was
        ' just dimensioned.
        If i2 < 1 Then
            ReDim PlatexVb(9)
            PlatexVb = defopenvou
            result = 0
            Return result  '制約マスタが見つからない場合は 0 を返す
        End If

        ' The array is sized to the row count plus slot 0. For a count of 4 it has indexes 0 to 4,
        ' and slots 1 to 4 get fresh structures, so any NULL column keeps the structure's initial
        ' value.
        ReDim PlatexVb(i2)
        For I = 1 To i2
            PlatexVb(I) = New TkPlatexStructure
        Next

        sqlstr1 = SqlQueryText.SelectPlateVb() & sqlstr2

        Try
            _command.CommandText = sqlstr1

            drSQLite = _command.ExecuteReader    '制約マスタを取得
            ' i2 switches from holding the row count to holding the next slot to fill. It starts
            ' at 1 to keep the 1-based layout.
            i2 = 1 '  1 から

            Do
                drSQLite.Read()
                If drSQLite.HasRows = False Then
                    Exit Do
                End If
                ' Columns are matched by name, not by position, so their order in the SELECT does
                ' not matter. Unlisted columns and NULL values are skipped.
                For I = 0 To drSQLite.FieldCount - 1
                    If drSQLite.IsDBNull(I) = False Then
                        Select Case drSQLite.GetName(I)
                            Case SqlQueryText.DesignationField()
                                PlatexVb(i2).Designation = CType(drSQLite(SqlQueryText.DesignationField()), System.Double)
                            Case SqlQueryText.RootRadiusField()
                                PlatexVb(i2).RootRadius = CType(drSQLite(SqlQueryText.RootRadiusField()), System.Double)
                            Case SqlQueryText.WidthField()
                                PlatexVb(i2).Width16 = CType(drSQLite(SqlQueryText.WidthField()), System.Double)
                            Case SqlQueryText.ClearanceField()
                                PlatexVb(i2).Clearance4 = CType(drSQLite(SqlQueryText.ClearanceField()), System.Double)
                            Case SqlQueryText.ThicknessField()
                                PlatexVb(i2).Thickness = CType(drSQLite(SqlQueryText.ThicknessField()), System.Double)
                            Case SqlQueryText.StraightLengthField()
                                PlatexVb(i2).StraightLength = CType(drSQLite(SqlQueryText.StraightLengthField()), System.Double)
                            Case SqlQueryText.StraightNetLengthField()
                                PlatexVb(i2).StraightNetLength = CType(drSQLite(SqlQueryText.StraightNetLengthField()), System.Double)
                            Case SqlQueryText.TotalLengthField()
                                PlatexVb(i2).TotalLength = CType(drSQLite(SqlQueryText.TotalLengthField()), System.Double)
                            Case SqlQueryText.TotalNetLengthField()
                                PlatexVb(i2).TotalNetLength = CType(drSQLite(SqlQueryText.TotalNetLengthField()), System.Double)
                        End Select
                    End If
                Next
                ' After the loop, i2 is one past the last filled slot; for example, 3 rows read
                ' leaves it at 4.
                i2 += 1
            Loop

            ' A value of 1 means no row was copied even though the count was positive. This is
            ' treated as an error, so the default set is returned below.
            If i2 < 2 Then
                result = 10000
            End If
            drSQLite.Close()

        Catch ex2 As SQLiteException
            result = ex2.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        Finally
            ' Closes the reader if an exception skipped the Close inside the Try block.
            If drSQLite IsNot Nothing AndAlso Not drSQLite.IsClosed Then drSQLite.Close()
        End Try

        ' Any non-zero result, whether a SQLite error code or 10000, is absorbed here: the default
        ' set is returned and the function reports 0.
        If result <> 0 Then
            ReDim PlatexVb(9)
            PlatexVb = defopenvou
            ReadStructures = 0

        Else
            ReadStructures = result
        End If
    End Function
    ''' <summary>
    ''' Works like InsertStructures but writes to the PlateZs table. The index column again holds
    ''' the array position starting at 1, and the return value follows the same scheme: 0, the
    ''' SQLite error code, or 10000.
    ''' </summary>
    Private Function SaveStructures(ByVal record As Integer, ByVal PlatexVB As TkPlatexStructure()) As Integer
        Dim result As Integer = 0
        Dim sqlstr As String

        'SQL文（INSERT文）を生成する
        sqlstr = SqlQueryText.InsertPlateZsHead()
        sqlstr &= SqlQueryText.RecordColumn()
        sqlstr &= SqlQueryText.IndexColumn()
        sqlstr &= SqlQueryText.PlateColDesignation()
        sqlstr &= SqlQueryText.PlateColRootRadius()
        sqlstr &= SqlQueryText.PlateColWidth()
        sqlstr &= SqlQueryText.PlateColClearance()
        sqlstr &= SqlQueryText.PlateColThickness()
        sqlstr &= SqlQueryText.PlateColStraightLength()
        sqlstr &= SqlQueryText.PlateColStraightNetLength()
        sqlstr &= SqlQueryText.PlateColTotalLength()
        sqlstr &= SqlQueryText.PlateColTotalNetLength()
        sqlstr &= SqlQueryText.ValuesClause()
        sqlstr &= SqlQueryText.RecordValue()
        sqlstr &= SqlQueryText.IndexValue()
        sqlstr &= SqlQueryText.PlateValDesignation()
        sqlstr &= SqlQueryText.PlateValRootRadius()
        sqlstr &= SqlQueryText.PlateValWidth()
        sqlstr &= SqlQueryText.PlateValClearance()
        sqlstr &= SqlQueryText.PlateValThickness()
        sqlstr &= SqlQueryText.PlateValStraightLength()
        sqlstr &= SqlQueryText.PlateValStraightNetLength()
        sqlstr &= SqlQueryText.PlateValTotalLength()
        sqlstr &= SqlQueryText.PlateValTotalNetLength()
        Try
            ' A failing row ends the loop. result then holds that row's error, and rows written
            ' before it stay as they are.
            For i As Integer = 1 To UBound(PlatexVB, 1)

                ' Cleared on each pass because _command is shared with the other methods in this
                ' class.
                _command.Parameters.Clear()
                _command.Parameters.Add(SqlQueryText.RecordParam(), System.Data.DbType.Int16).Value = record
                _command.Parameters.Add(SqlQueryText.IndexParam(), System.Data.DbType.Int16).Value = i
                _command.Parameters.Add(SqlQueryText.PlateParamDesignation(), System.Data.DbType.Double).Value = PlatexVB(i).Designation
                _command.Parameters.Add(SqlQueryText.PlateParamRootRadius(), System.Data.DbType.Double).Value = PlatexVB(i).RootRadius
                _command.Parameters.Add(SqlQueryText.PlateParamWidth(), System.Data.DbType.Double).Value = PlatexVB(i).Width16
                _command.Parameters.Add(SqlQueryText.PlateParamClearance(), System.Data.DbType.Double).Value = PlatexVB(i).Clearance4
                _command.Parameters.Add(SqlQueryText.PlateParamThickness(), System.Data.DbType.Double).Value = PlatexVB(i).Thickness
                _command.Parameters.Add(SqlQueryText.PlateParamStraightLength(), System.Data.DbType.Double).Value = PlatexVB(i).StraightLength
                _command.Parameters.Add(SqlQueryText.PlateParamStraightNetLength(), System.Data.DbType.Double).Value = PlatexVB(i).StraightNetLength
                _command.Parameters.Add(SqlQueryText.PlateParamTotalLength(), System.Data.DbType.Double).Value = PlatexVB(i).TotalLength
                _command.Parameters.Add(SqlQueryText.PlateParamTotalNetLength(), System.Data.DbType.Double).Value = PlatexVB(i).TotalNetLength
                _command.CommandText = sqlstr

                ' A positive affected-row count is turned into 0 so that success reads as 0.
                result = _command.ExecuteNonQuery
                If result > 0 Then
                    result = 0
                End If
            Next

        Catch ex2 As SQLiteException
            result = ex2.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        End Try

        Return result
    End Function
    ''' <summary>
    ''' The PlateZs counterpart of ReadStructures. It counts the record's rows, sizes a 1-based
    ''' array to that count, and fills it by column name. When nothing matches, nothing is read, or
    ''' anything throws, it substitutes the DefaultDataSet.kanLPL set, and it returns 0 in every
    ''' case.
    ''' </summary>
    Private Function FetchStructures(ByVal record As Integer, ByRef PlatexVB As TkPlatexStructure()) As Integer
        Dim result As Integer = 0
        Dim drSQLite As SQLiteDataReader = Nothing
        Dim i, i2 As Integer
        Dim sqlstr1 As String
        Dim sqlstr2 As String
        Dim defopenvou As TkPlatexStructure() = New TkPlatexStructure(9) {}
        '構造体の配列の初期化
        defopenvou = DefaultDataSet.kanLPL()
        ReDim PlatexVB(0)
        sqlstr2 = SqlQueryText.RecordWhere() & CStr(record)

        ' The row count sizes the array. A count below 1 returns the default set immediately,
        ' without opening a reader.
        i2 = Me.GetRecordNumber(SqlQueryText.PlateZsTable(), sqlstr2)

        If i2 < 1 Then
            'vouから制約マスタをセットする
            ReDim PlatexVB(9)
            PlatexVB = defopenvou

            Return 0  '制約マスタが見つからない場合は 0 を返す
        End If

        ' For a count of 2, the array gets indexes 0 to 2. Slots 1 and 2 receive new structures,
        ' and slot 0 is left as dimensioned.
        ReDim PlatexVB(i2)
        For i = 1 To i2
            PlatexVB(i) = New TkPlatexStructure
        Next

        sqlstr1 = SqlQueryText.SelectPlateZs() & sqlstr2

        Try
            _command.CommandText = sqlstr1

            drSQLite = _command.ExecuteReader    '制約マスタを取得
            ' i2 now tracks the slot to fill, starting at 1.
            i2 = 1

            Do
                drSQLite.Read()
                If drSQLite.HasRows = False Then
                    Exit Do
                End If
                ' Fields are assigned by column name. NULL columns keep the values of the fresh
                ' structure created above.
                For i = 0 To drSQLite.FieldCount - 1
                    If drSQLite.IsDBNull(i) = False Then
                        Select Case drSQLite.GetName(i)
                            Case SqlQueryText.DesignationField()
                                PlatexVB(i2).Designation = CType(drSQLite(SqlQueryText.DesignationField()), System.Double)
                            Case SqlQueryText.RootRadiusField()
                                PlatexVB(i2).RootRadius = CType(drSQLite(SqlQueryText.RootRadiusField()), System.Double)
                            Case SqlQueryText.WidthField()
                                PlatexVB(i2).Width16 = CType(drSQLite(SqlQueryText.WidthField()), System.Double)
                            Case SqlQueryText.ClearanceField()
                                PlatexVB(i2).Clearance4 = CType(drSQLite(SqlQueryText.ClearanceField()), System.Double)
                            Case SqlQueryText.ThicknessField()
                                PlatexVB(i2).Thickness = CType(drSQLite(SqlQueryText.ThicknessField()), System.Double)
                            Case SqlQueryText.StraightLengthField()
                                PlatexVB(i2).StraightLength = CType(drSQLite(SqlQueryText.StraightLengthField()), System.Double)
                            Case SqlQueryText.StraightNetLengthField()
                                PlatexVB(i2).StraightNetLength = CType(drSQLite(SqlQueryText.StraightNetLengthField()), System.Double)
                            Case SqlQueryText.TotalLengthField()
                                PlatexVB(i2).TotalLength = CType(drSQLite(SqlQueryText.TotalLengthField()), System.Double)
                            Case SqlQueryText.TotalNetLengthField()
                                PlatexVB(i2).TotalNetLength = CType(drSQLite(SqlQueryText.TotalNetLengthField()), System.Double)
                        End Select
                    End If
                Next

                i2 += 1
            Loop

            ' If i2 is still 1, the loop ended on its first pass and nothing was copied, so the
            ' result is set to 10000 and the default set is used.
            If i2 < 2 Then
                result = 10000
            End If
            drSQLite.Close()

        Catch ex2 As SQLiteException
            result = ex2.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        Finally
            If drSQLite IsNot Nothing AndAlso Not drSQLite.IsClosed Then drSQLite.Close()
        End Try

        ' Errors are absorbed here, as in ReadStructures: the default set is returned and the
        ' function reports 0.
        If result <> 0 Then
            ReDim PlatexVB(9)
            PlatexVB = defopenvou
            FetchStructures = 0

        Else
            FetchStructures = result
        End If

    End Function
#Region "TBL-JTBOLT"
    ''' <summary>
    ''' Writes joint-bolt rows to the table file. It points DBname at the table file when DBname is
    ''' empty or names another file, opens the connection when AutoAccess is set, calls
    ''' ExecuteUpdate with BuzaiType, and then inserts one row per element from index 1.
    ''' ExecuteUpdate runs even when the array is empty or Nothing; in that case the method closes
    ''' the connection and returns 0 without inserting. A non-zero result clears _succeeded.
    ''' </summary>
    Public Function WriteTblJtBolt(ByVal JTBOLTdata As JTBOLTxStructure(), Optional ByVal BuzaiType As String = "") As Integer
        Dim result As Integer = 0
        Dim sqlstr As String

        'Mainテーブル名の確認
        If DBname = "" Or DBname.Contains(SqlQueryText.TableFileName()) = False Then
            DBname = BasicTool.TableFile
        End If

        ' The matching Close is reached on every return path below, including after an exception,
        ' because both handlers fall through to it.
        If AutoAccess Then Me.Open()

        Me.ExecuteUpdate(BuzaiType)

        ' An array holding only slot 0 counts as empty, because slot 0 is never written.
        If JTBOLTdata Is Nothing OrElse UBound(JTBOLTdata, 1) < 1 Then
            If AutoAccess Then Me.Close()
            Return result
        End If

        'SQL文（INSERT文）を生成する
        sqlstr = SqlQueryText.InsertJtBoltHead()
        ' There are fourteen columns, followed by the same fourteen placeholders after
        ' ValuesClause in the same order. Each one needs a parameter in the loop below.
        sqlstr &= SqlQueryText.BoltBuzaiColumn()
        sqlstr &= SqlQueryText.BoltDtypeColumn()
        sqlstr &= SqlQueryText.BoltMColumn()
        sqlstr &= SqlQueryText.BoltK100Column()
        sqlstr &= SqlQueryText.BoltK125Column()
        sqlstr &= SqlQueryText.BoltK150Column()
        sqlstr &= SqlQueryText.BoltK175Column()
        sqlstr &= SqlQueryText.BoltK200Column()
        sqlstr &= SqlQueryText.BoltK250Column()
        sqlstr &= SqlQueryText.BoltK300Column()
        sqlstr &= SqlQueryText.BoltK350Column()
        sqlstr &= SqlQueryText.BoltK400Column()
        sqlstr &= SqlQueryText.BoltH34KeisanColumn()
        sqlstr &= SqlQueryText.BoltNotHaitiColumn()
        sqlstr &= SqlQueryText.ValuesClause()
        sqlstr &= SqlQueryText.BoltBuzaiValue()
        sqlstr &= SqlQueryText.BoltDtypeValue()
        sqlstr &= SqlQueryText.BoltMValue()
        sqlstr &= SqlQueryText.BoltK100Value()
        sqlstr &= SqlQueryText.BoltK125Value()
        sqlstr &= SqlQueryText.BoltK150Value()
        sqlstr &= SqlQueryText.BoltK175Value()
        sqlstr &= SqlQueryText.BoltK200Value()
        sqlstr &= SqlQueryText.BoltK250Value()
        sqlstr &= SqlQueryText.BoltK300Value()
        sqlstr &= SqlQueryText.BoltK350Value()
        sqlstr &= SqlQueryText.BoltK400Value()
        sqlstr &= SqlQueryText.BoltH34KeisanValue()
        sqlstr &= SqlQueryText.BoltNotHaitiValue()

        Try
            For i As Integer = 1 To UBound(JTBOLTdata, 1)
                _command.Parameters.Clear()

                ' A non-empty BuzaiType overrides every element's own Buzai, so all rows written
                ' by the call share one value. An empty string keeps each element's Buzai.
                If BuzaiType = "" Then
                    _command.Parameters.Add(SqlQueryText.BoltBuzaiParam(), System.Data.DbType.String).Value = JTBOLTdata(i).Buzai
                Else
                    _command.Parameters.Add(SqlQueryText.BoltBuzaiParam(), System.Data.DbType.String).Value = BuzaiType
                End If

                _command.Parameters.Add(SqlQueryText.BoltDtypeParam(), System.Data.DbType.Int16).Value = JTBOLTdata(i).Dtype
                _command.Parameters.Add(SqlQueryText.BoltMParam(), System.Data.DbType.String).Value = JTBOLTdata(i).BoltM
                _command.Parameters.Add(SqlQueryText.BoltK100Param(), System.Data.DbType.Int16).Value = JTBOLTdata(i).BoltK100
                _command.Parameters.Add(SqlQueryText.BoltK125Param(), System.Data.DbType.Int16).Value = JTBOLTdata(i).BoltK125
                _command.Parameters.Add(SqlQueryText.BoltK150Param(), System.Data.DbType.Int16).Value = JTBOLTdata(i).BoltK150
                _command.Parameters.Add(SqlQueryText.BoltK175Param(), System.Data.DbType.Int16).Value = JTBOLTdata(i).BoltK175
                _command.Parameters.Add(SqlQueryText.BoltK200Param(), System.Data.DbType.Int16).Value = JTBOLTdata(i).BoltK200
                _command.Parameters.Add(SqlQueryText.BoltK250Param(), System.Data.DbType.Int16).Value = JTBOLTdata(i).BoltK250
                _command.Parameters.Add(SqlQueryText.BoltK300Param(), System.Data.DbType.Int16).Value = JTBOLTdata(i).BoltK300
                _command.Parameters.Add(SqlQueryText.BoltK350Param(), System.Data.DbType.Int16).Value = JTBOLTdata(i).BoltK350
                _command.Parameters.Add(SqlQueryText.BoltK400Param(), System.Data.DbType.Int16).Value = JTBOLTdata(i).BoltK400
                _command.Parameters.Add(SqlQueryText.BoltH34KeisanParam(), System.Data.DbType.Int16).Value = JTBOLTdata(i).H34KEISAN
                ' This column is bound as Boolean, the bolt size as String, and the remaining
                ' values as Int16.
                _command.Parameters.Add(SqlQueryText.BoltNotHaitiParam(), System.Data.DbType.Boolean).Value = JTBOLTdata(i).NotHaitiFag
                _command.CommandText = sqlstr
                result = _command.ExecuteNonQuery

                If result > 0 Then
                    result = 0
                End If
            Next

        Catch ex2 As SQLiteException
            result = ex2.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        End Try

        ' This method only ever sets _succeeded to False, never back to True.
        If result <> 0 Then
            _succeeded = False
        End If
        If AutoAccess Then Me.Close()
        Return result
    End Function
#End Region

End Class
