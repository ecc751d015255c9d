' Stores and loads the four arrays of a TblConvComnxStructure as rows keyed by Howkx, and writes
' one VIEW3DxStructure record, all through the shared _command. The SQL text is concatenated from
' SqlQueryText fragment methods and filled with named parameters. SaveHarakinRows tags each
' array's rows with a kind number from 1 to 4, and LoadHarakinRows uses the same numbers to send
' each row back to its array. SQLite errors come back as their ErrorCode, and any other exception
' sets _lastErrorMessage and returns 10000. With Option Strict Off, values read through
' reader.Item are converted to the target field types at run time.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports GarroLor.Queries

Partial Public Class DB

    ''' <summary>
    ''' Returns True unless executing the combined batch throws; a thrown exception is swallowed and
    ''' only turns the result to False.
    ''' </summary>
    Private Function RunSqlBatch() As Boolean

        Dim sql As String

        ' The result starts as True, so reaching the end without an exception counts as success
        ' whatever ExecuteNonQuery returned.
        RunSqlBatch = True

        ' The fragments are joined in this order into one command text, so their order is the
        ' order the statements run.
        sql = SqlQueryText.ΥΠ()
        sql = sql & SqlQueryText.ΞІ()
        sql = sql & SqlQueryText.ΞЇ()
        sql = sql & SqlQueryText.ΥΡ()
        sql = sql & SqlQueryText.ΥΣ()
        sql = sql & SqlQueryText.ΥΤ()
        sql = sql & SqlQueryText.ΥΥ()
        sql = sql & SqlQueryText.ΥΦ()
        sql = sql & SqlQueryText.ΊΧ()
        sql = sql & SqlQueryText.ΥΧ()
        sql = sql & SqlQueryText.ΥΨ()
        sql = sql & SqlQueryText.ΥΩ()

        Try
            _command.CommandText = sql
            ' A negative affected-row count from the batch leads to DeleteFrom on the imf()
            ' fragment; zero or a positive count leaves things as they are.
            If _command.ExecuteNonQuery < 0 Then
                DeleteFrom(SqlQueryText.imf())
            End If

        Catch most As System.Exception
            RunSqlBatch = False

        End Try

    End Function

    ''' <summary>
    ''' Runs the same parameterised statement once for each used element (index 1 up to UBound) of
    ''' GGGHara, FGGHara, BBBHara and FBBHara in that order, all under the key Howkx. Returns 0 on
    ''' success, the SQLite error code, or 10000 for other exceptions.
    ''' </summary>
    Private Function SaveHarakinRows(Howkx As Integer, Soilx As FileFormat.TblConvComnxStructure) As Integer
        Dim Rval As Integer
        Dim sql As String
        Dim index As Integer

        Rval = 0

        ' With no structure there is nothing to store, and 0 is returned as if it had succeeded.
        If Soilx Is Nothing Then
            SaveHarakinRows = Rval
            Exit Function
        End If

        ' The statement is built once and reused for every row of all four arrays; only the
        ' parameter values change between executions.
        sql = SqlQueryText.ΥΊ()
        sql = sql & SqlQueryText.Γц()
        sql = sql & SqlQueryText.Ές()
        sql = sql & SqlQueryText.ihu()
        sql = sql & SqlQueryText.ΥΌ()
        sql = sql & SqlQueryText.ΥΎ()
        sql = sql & SqlQueryText.ΥΏ()
        sql = sql & SqlQueryText.Υΐ()
        sql = sql & SqlQueryText.ΊЙ()
        sql = sql & SqlQueryText.ΥΑ()
        sql = sql & SqlQueryText.ΥΒ()
        sql = sql & SqlQueryText.cti()
        sql = sql & SqlQueryText.Γј()
        sql = sql & SqlQueryText.ΈЄ()
        sql = sql & SqlQueryText.iig()
        sql = sql & SqlQueryText.ΥΓ()

        sql = sql & SqlQueryText.ΥΔ()
        sql = sql & SqlQueryText.ΥΕ()
        sql = sql & SqlQueryText.ΥΖ()
        sql = sql & SqlQueryText.Ίд()
        sql = sql & SqlQueryText.ΥΗ()
        sql = sql & SqlQueryText.ΥΘ()

        Try
            ' An array that is Nothing is skipped rather than treated as an error.
            If Not (Soilx.GGGHara Is Nothing) Then
                ' Element 0 is never stored, so an array whose UBound is 0 holds no data and is
                ' skipped. For example, UBound 3 gives three executions with index 1, 2 and 3.
                If UBound(Soilx.GGGHara) <> 0 Then
                    For index = 1 To UBound(Soilx.GGGHara)
                        ' Parameters are cleared before each row so the ones added for the
                        ' previous row are not kept alongside the new ones.
                        _command.Parameters.Clear() 'パラメータの初期化
                        ' Howkx and index are bound as Int16 and make up the row's key together
                        ' with the kind value below.
                        _command.Parameters.Add(SqlQueryText.ctp(), DbType.Int16).Value = Howkx
                        _command.Parameters.Add(SqlQueryText.ctq(), DbType.Int16).Value = index

                        ' The literal 1 marks rows from GGGHara; LoadHarakinRows uses this number
                        ' to send the row back to GGGHara.
                        _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = 1
                        _command.Parameters.Add(SqlQueryText.Ίя(), DbType.Double).Value = Soilx.GGGHara(index).DD
                        _command.Parameters.Add(SqlQueryText.ΥΙ(), DbType.Int16).Value = Soilx.GGGHara(index).HARD
                        _command.Parameters.Add(SqlQueryText.ΥΚ(), DbType.String).Value = Soilx.GGGHara(index).HARK
                        ' The four on/off flags belong to the whole structure, so every row of
                        ' every array stores the same four values.
                        _command.Parameters.Add(SqlQueryText.ΥΛ(), DbType.Int16).Value = Soilx.GGGHaraOnOff
                        _command.Parameters.Add(SqlQueryText.ΥΜ(), DbType.Int16).Value = Soilx.FGGHaraOnOff
                        _command.Parameters.Add(SqlQueryText.ΥΞ(), DbType.Int16).Value = Soilx.BBBHaraOnOff
                        _command.Parameters.Add(SqlQueryText.ΥΟ(), DbType.Int16).Value = Soilx.FBBHaraOnOff

                        _command.CommandText = sql
                        ' Rval keeps only the last execution's result; a positive row count is
                        ' folded to 0 below, so success is reported as 0.
                        Rval = _command.ExecuteNonQuery

                        If Rval > 0 Then
                            Rval = 0
                        End If

                    Next
                End If
            End If

            If Not (Soilx.FGGHara Is Nothing) Then
                If UBound(Soilx.FGGHara) <> 0 Then
                    For index = 1 To UBound(Soilx.FGGHara)
                        _command.Parameters.Clear() 'パラメータの初期化
                        _command.Parameters.Add(SqlQueryText.ctp(), DbType.Int16).Value = Howkx
                        _command.Parameters.Add(SqlQueryText.ctq(), DbType.Int16).Value = index

                        ' Kind 2 marks FGGHara rows.
                        _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = 2
                        _command.Parameters.Add(SqlQueryText.Ίя(), DbType.Double).Value = Soilx.FGGHara(index).DD
                        _command.Parameters.Add(SqlQueryText.ΥΙ(), DbType.Int16).Value = Soilx.FGGHara(index).HARD
                        _command.Parameters.Add(SqlQueryText.ΥΚ(), DbType.String).Value = Soilx.FGGHara(index).HARK
                        _command.Parameters.Add(SqlQueryText.ΥΛ(), DbType.Int16).Value = Soilx.GGGHaraOnOff
                        _command.Parameters.Add(SqlQueryText.ΥΜ(), DbType.Int16).Value = Soilx.FGGHaraOnOff
                        _command.Parameters.Add(SqlQueryText.ΥΞ(), DbType.Int16).Value = Soilx.BBBHaraOnOff
                        _command.Parameters.Add(SqlQueryText.ΥΟ(), DbType.Int16).Value = Soilx.FBBHaraOnOff
                        _command.CommandText = sql
                        Rval = _command.ExecuteNonQuery

                        If Rval > 0 Then
                            Rval = 0
                        End If

                    Next
                End If
            End If

            If Not (Soilx.BBBHara Is Nothing) Then
                If UBound(Soilx.BBBHara) <> 0 Then
                    For index = 1 To UBound(Soilx.BBBHara)
                        _command.Parameters.Clear() 'パラメータの初期化
                        _command.Parameters.Add(SqlQueryText.ctp(), DbType.Int16).Value = Howkx
                        _command.Parameters.Add(SqlQueryText.ctq(), DbType.Int16).Value = index

                        ' Kind 3 marks BBBHara rows.
                        _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = 3
                        _command.Parameters.Add(SqlQueryText.Ίя(), DbType.Double).Value = Soilx.BBBHara(index).DD
                        _command.Parameters.Add(SqlQueryText.ΥΙ(), DbType.Int16).Value = Soilx.BBBHara(index).HARD
                        _command.Parameters.Add(SqlQueryText.ΥΚ(), DbType.String).Value = Soilx.BBBHara(index).HARK
                        _command.Parameters.Add(SqlQueryText.ΥΛ(), DbType.Int16).Value = Soilx.GGGHaraOnOff
                        _command.Parameters.Add(SqlQueryText.ΥΜ(), DbType.Int16).Value = Soilx.FGGHaraOnOff
                        _command.Parameters.Add(SqlQueryText.ΥΞ(), DbType.Int16).Value = Soilx.BBBHaraOnOff
                        _command.Parameters.Add(SqlQueryText.ΥΟ(), DbType.Int16).Value = Soilx.FBBHaraOnOff
                        _command.CommandText = sql
                        Rval = _command.ExecuteNonQuery

                        If Rval > 0 Then
                            Rval = 0
                        End If

                    Next
                End If
            End If

            If Not (Soilx.FBBHara Is Nothing) Then
                If UBound(Soilx.FBBHara) <> 0 Then
                    For index = 1 To UBound(Soilx.FBBHara)
                        _command.Parameters.Clear() 'パラメータの初期化
                        _command.Parameters.Add(SqlQueryText.ctp(), DbType.Int16).Value = Howkx
                        _command.Parameters.Add(SqlQueryText.ctq(), DbType.Int16).Value = index

                        ' Kind 4 marks FBBHara rows.
                        _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = 4
                        _command.Parameters.Add(SqlQueryText.Ίя(), DbType.Double).Value = Soilx.FBBHara(index).DD
                        _command.Parameters.Add(SqlQueryText.ΥΙ(), DbType.Int16).Value = Soilx.FBBHara(index).HARD
                        _command.Parameters.Add(SqlQueryText.ΥΚ(), DbType.String).Value = Soilx.FBBHara(index).HARK
                        _command.Parameters.Add(SqlQueryText.ΥΛ(), DbType.Int16).Value = Soilx.GGGHaraOnOff
                        _command.Parameters.Add(SqlQueryText.ΥΜ(), DbType.Int16).Value = Soilx.FGGHaraOnOff
                        _command.Parameters.Add(SqlQueryText.ΥΞ(), DbType.Int16).Value = Soilx.BBBHaraOnOff
                        _command.Parameters.Add(SqlQueryText.ΥΟ(), DbType.Int16).Value = Soilx.FBBHaraOnOff
                        _command.CommandText = sql
                        Rval = _command.ExecuteNonQuery

                        If Rval > 0 Then
                            Rval = 0
                        End If
                    Next
                End If
            End If

        Catch serr As SQLiteException
            ' An SQLite failure stops the remaining rows and arrays, and the engine's error code
            ' becomes the return value.
            Rval = serr.ErrorCode

        Catch most As System.Exception
            ' Any other exception keeps its message for the caller and returns the fixed code
            ' 10000.
            _lastErrorMessage = most.Message
            Rval = 10000

        End Try

        SaveHarakinRows = Rval

    End Function

    ''' <summary>
    ''' Replaces Soilx with a new structure and fills its four arrays from the rows stored under
    ''' Howkx. Each array is sized from a per-kind row count before reading, so element 0 stays
    ''' unused as in SaveHarakinRows. Returns 0 when no rows exist or on success, and otherwise an
    ''' error code as in SaveHarakinRows.
    ''' </summary>
    Private Function LoadHarakinRows(Howkx As Integer, ByRef Soilx As FileFormat.TblConvComnxStructure) As Integer

        Dim Rval As Integer
        Dim sql As String, condition As String
        Dim index As Integer
        Dim rowNo As Integer, kind As Integer
        Dim count1 As Integer, count2 As Integer, count3 As Integer, count4 As Integer
        Dim rowCount As Integer
        Dim prevKind As Integer = -1

        Rval = 0

        ' The caller's structure is replaced even when nothing is found, so any previous contents
        ' are lost.
        Soilx = New FileFormat.TblConvComnxStructure

        condition = SqlQueryText.fse() & Howkx

        ' The condition is the fse() fragment with Howkx appended as text; it counts every row for
        ' this key regardless of kind.
        rowCount = GetRecordNumber(SqlQueryText.imf(), condition)

        ' No stored rows is not an error: an empty structure comes back with result 0.
        If rowCount < 1 Then
            LoadHarakinRows = 0
            Exit Function
        End If

        ' The Υº() fragment followed by the kind number narrows the count to one kind, giving each
        ' array's size, for example count2 for kind 2.
        condition = SqlQueryText.fse() & Howkx.ToString & SqlQueryText.Υº() & 1
        count1 = GetRecordNumber(SqlQueryText.imf(), condition)

        condition = SqlQueryText.fse() & Howkx.ToString & SqlQueryText.Υº() & 2
        count2 = GetRecordNumber(SqlQueryText.imf(), condition)

        condition = SqlQueryText.fse() & Howkx.ToString & SqlQueryText.Υº() & 3
        count3 = GetRecordNumber(SqlQueryText.imf(), condition)

        condition = SqlQueryText.fse() & Howkx.ToString & SqlQueryText.Υº() & 4
        count4 = GetRecordNumber(SqlQueryText.imf(), condition)

        ' Sizing to the count gives indexes 0 to count, so rows numbered 1 to count fit and index
        ' 0 stays unused, matching what SaveHarakinRows writes.
        ReDim Preserve Soilx.GGGHara(count1)
        ReDim Preserve Soilx.FGGHara(count2)
        ReDim Preserve Soilx.BBBHara(count3)
        ReDim Preserve Soilx.FBBHara(count4)

        ' Every slot from 1 up is given a new HarakinxStructure, so the field assignments below
        ' never hit an empty element.
        For index = 1 To count1
            Soilx.GGGHara(index) = New FileFormat.TblConvComnxStructure.HarakinxStructure
        Next
        For index = 1 To count2
            Soilx.FGGHara(index) = New FileFormat.TblConvComnxStructure.HarakinxStructure
        Next
        For index = 1 To count3
            Soilx.BBBHara(index) = New FileFormat.TblConvComnxStructure.HarakinxStructure
        Next
        For index = 1 To count4
            Soilx.FBBHara(index) = New FileFormat.TblConvComnxStructure.HarakinxStructure
        Next

        ' The same key condition is appended to the img() fragment to read every row for Howkx in
        ' one pass.
        condition = SqlQueryText.fse() & Howkx
        sql = SqlQueryText.img() & condition
        Dim reader As SQLiteDataReader = Nothing
        Try
            _command.CommandText = sql
            reader = _command.ExecuteReader()

            ' rowNo defaults to 1, and kind stays 0 until a kind column is seen; value columns
            ' read while kind is 0 match no branch and are dropped.
            rowNo = 1
            Do
                reader.Read()
                If reader.HasRows = False Then Exit Do
                For index = 0 To reader.FieldCount - 1
                    If reader.IsDBNull(index) = False Then
                        Dim columnName As String = reader.GetName(index)
                        ' Columns are handled in the reader's order, so the row-number and kind
                        ' columns must come before the value columns in each row. Otherwise the
                        ' values go to the previous row's position or kind.
                        Select Case columnName
                            Case SqlQueryText.fsh()
                                rowNo = reader.Item(SqlQueryText.fsh())
                            ' rowCount is reused here as a counter of rows within the current kind
                            ' and is reset whenever the kind changes from the previous row's.
                            Case SqlQueryText.Οұ()
                                kind = reader.Item(SqlQueryText.Οұ())
                                If prevKind <> kind Then
                                    rowCount = 0
                                    prevKind = kind
                                End If
                            ' The value is sent by kind and row number; for example, a row with
                            ' kind 3 and row number 2 sets BBBHara(2).DD. A row number greater
                            ' than that kind's count falls outside the array and ends up in the
                            ' general exception handler.
                            Case SqlQueryText.Ίϊ()
                                If kind = 1 Then
                                    Soilx.GGGHara(rowNo).DD = reader.Item(SqlQueryText.Ίϊ())
                                ElseIf kind = 2 Then
                                    Soilx.FGGHara(rowNo).DD = reader.Item(SqlQueryText.Ίϊ())
                                ElseIf kind = 3 Then
                                    Soilx.BBBHara(rowNo).DD = reader.Item(SqlQueryText.Ίϊ())
                                ElseIf kind = 4 Then
                                    Soilx.FBBHara(rowNo).DD = reader.Item(SqlQueryText.Ίϊ())
                                End If

                            Case SqlQueryText.imh()
                                If kind = 1 Then
                                    Soilx.GGGHara(rowNo).HARD = reader.Item(SqlQueryText.imh())
                                ElseIf kind = 2 Then
                                    Soilx.FGGHara(rowNo).HARD = reader.Item(SqlQueryText.imh())
                                ElseIf kind = 3 Then
                                    Soilx.BBBHara(rowNo).HARD = reader.Item(SqlQueryText.imh())
                                ElseIf kind = 4 Then
                                    Soilx.FBBHara(rowNo).HARD = reader.Item(SqlQueryText.imh())
                                End If

                            Case SqlQueryText.imi()
                                If kind = 1 Then
                                    Soilx.GGGHara(rowNo).HARK = reader.Item(SqlQueryText.imi())
                                ElseIf kind = 2 Then
                                    Soilx.FGGHara(rowNo).HARK = reader.Item(SqlQueryText.imi())
                                ElseIf kind = 3 Then
                                    Soilx.BBBHara(rowNo).HARK = reader.Item(SqlQueryText.imi())
                                ElseIf kind = 4 Then
                                    Soilx.FBBHara(rowNo).HARK = reader.Item(SqlQueryText.imi())
                                End If

                            ' The on/off flags are stored on every row, so each row overwrites
                            ' them and the last row read decides the final values.
                            Case SqlQueryText.imj()
                                Soilx.GGGHaraOnOff = reader.Item(SqlQueryText.imj())
                            Case SqlQueryText.imk()
                                Soilx.FGGHaraOnOff = reader.Item(SqlQueryText.imk())
                            Case SqlQueryText.ΥΈ()
                                Soilx.BBBHaraOnOff = reader.Item(SqlQueryText.ΥΈ())
                            Case SqlQueryText.ΥΉ()
                                Soilx.FBBHaraOnOff = reader.Item(SqlQueryText.ΥΉ())
                        End Select

                    End If
                Next
                ' Counted once per row read, after all its columns have been handled.
                rowCount = rowCount + 1
            Loop

            ' Finishing the loop with no rows counted for the current kind is reported with the
            ' generic code 10000.
            If rowCount < 1 Then
                Rval = 10000
            End If

            reader.Close()

        Catch serr As SQLiteException
            Rval = serr.ErrorCode

        Catch most As System.Exception
            _lastErrorMessage = most.Message
            Rval = 10000

        Finally
            ' The Finally block closes the reader on the exception paths, where the Close inside
            ' the Try is skipped.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        LoadHarakinRows = Rval

    End Function

    ''' <summary>
    ''' Writes one VIEW3DxStructure record with a single parameterised statement and returns 0 on
    ''' success, an SQLite error code, or 10000. When AutoAccess is True it opens and closes the
    ''' connection itself, so callers with AutoAccess False must already have it open.
    ''' </summary>
    Public Function WriteTblView3D(VIEW3Ddata As FileFormat.VIEW3DxStructure) As Integer

        Dim Rval As Integer
        Dim sql As String

        Rval = 0

        ' An empty DBname, or one that does not contain the hof() fragment, is replaced by
        ' BasicTool.TableFile before any access.
        If DBname = "" Or DBname.Contains(SqlQueryText.hof()) = False Then
            DBname = BasicTool.TableFile
        End If

        ' CreateTable3 runs even when VIEW3Ddata turns out to be Nothing, so the table setup
        ' happens on every call.
        If AutoAccess = True Then Open()
        CreateTable3()

        ' A missing record is not an error: the connection opened above is closed again and 0 is
        ' returned.
        If VIEW3Ddata Is Nothing Then
            If AutoAccess = True Then Close()
            WriteTblView3D = Rval
            Exit Function
        End If

        ' The statement is concatenated from many fragments; their order has to match the
        ' parameter names bound below.
        sql = SqlQueryText.ΤЯ()
        sql = sql & SqlQueryText.Τа()
        sql = sql & SqlQueryText.Τб()
        sql = sql & SqlQueryText.Τв()
        sql = sql & SqlQueryText.Τг()
        sql = sql & SqlQueryText.Τд()
        sql = sql & SqlQueryText.Τе()
        sql = sql & SqlQueryText.Τж()
        sql = sql & SqlQueryText.Τз()
        sql = sql & SqlQueryText.Τи()
        sql = sql & SqlQueryText.Τй()
        sql = sql & SqlQueryText.Τк()
        sql = sql & SqlQueryText.Τл()
        sql = sql & SqlQueryText.Τм()
        sql = sql & SqlQueryText.Τн()
        sql = sql & SqlQueryText.Τо()
        sql = sql & SqlQueryText.Τп()
        sql = sql & SqlQueryText.Τр()
        sql = sql & SqlQueryText.Τс()
        sql = sql & SqlQueryText.Τт()
        sql = sql & SqlQueryText.Τу()
        sql = sql & SqlQueryText.Τф()
        sql = sql & SqlQueryText.Τч()
        sql = sql & SqlQueryText.Τц()
        sql = sql & SqlQueryText.kcr()

        sql = sql & SqlQueryText.Τш()
        sql = sql & SqlQueryText.Τщ()
        sql = sql & SqlQueryText.Τъ()
        sql = sql & SqlQueryText.Τы()
        sql = sql & SqlQueryText.Τь()
        sql = sql & SqlQueryText.Τэ()
        sql = sql & SqlQueryText.Τю()
        sql = sql & SqlQueryText.cti()

        sql = sql & SqlQueryText.Τя()
        sql = sql & SqlQueryText.Τё()
        sql = sql & SqlQueryText.Τђ()
        sql = sql & SqlQueryText.Τѓ()
        sql = sql & SqlQueryText.Τє()
        sql = sql & SqlQueryText.Τѕ()
        sql = sql & SqlQueryText.Τі()
        sql = sql & SqlQueryText.Τї()
        sql = sql & SqlQueryText.Τј()
        sql = sql & SqlQueryText.Τљ()
        sql = sql & SqlQueryText.Τњ()
        sql = sql & SqlQueryText.Τћ()
        sql = sql & SqlQueryText.Τќ()
        sql = sql & SqlQueryText.Τў()
        sql = sql & SqlQueryText.Τџ()
        sql = sql & SqlQueryText.ΤҐ()
        sql = sql & SqlQueryText.Τґ()
        sql = sql & SqlQueryText.ΤҒ()
        sql = sql & SqlQueryText.Τғ()
        sql = sql & SqlQueryText.ΤҖ()
        sql = sql & SqlQueryText.Τҗ()
        sql = sql & SqlQueryText.ΤҚ()
        sql = sql & SqlQueryText.Τқ()
        sql = sql & SqlQueryText.ΤҜ()
        sql = sql & SqlQueryText.Τҝ()
        sql = sql & SqlQueryText.ΤҢ()
        sql = sql & SqlQueryText.Τң()
        sql = sql & SqlQueryText.ΤҮ()
        sql = sql & SqlQueryText.Τү()
        sql = sql & SqlQueryText.ΤҰ()
        sql = sql & SqlQueryText.Τұ()


        Try
            ' All parameters are cleared first, because _command is shared with the other methods
            ' and may still hold their parameters.
            _command.Parameters.Clear() 'パラメータの初期化 
            _command.Parameters.Add(SqlQueryText.ΤҲ(), DbType.Int16).Value = VIEW3Ddata.ViewApp
            _command.Parameters.Add(SqlQueryText.Τҳ(), DbType.Int16).Value = VIEW3Ddata.ViewArea
            _command.Parameters.Add(SqlQueryText.ΤҸ(), DbType.Int16).Value = VIEW3Ddata.ViewXs
            _command.Parameters.Add(SqlQueryText.Τҹ(), DbType.Int16).Value = VIEW3Ddata.ViewXe
            _command.Parameters.Add(SqlQueryText.ΤҺ(), DbType.Int16).Value = VIEW3Ddata.ViewYs
            _command.Parameters.Add(SqlQueryText.Τһ(), DbType.Int16).Value = VIEW3Ddata.ViewYe
            _command.Parameters.Add(SqlQueryText.ΤӘ(), DbType.Int16).Value = VIEW3Ddata.ViewZs
            _command.Parameters.Add(SqlQueryText.Τә(), DbType.Int16).Value = VIEW3Ddata.ViewZe
            _command.Parameters.Add(SqlQueryText.ΤӨ(), DbType.Boolean).Value = VIEW3Ddata.DrawFlagTori      '1:枠を作成、0:作成しない
            _command.Parameters.Add(SqlQueryText.Τө(), DbType.Boolean).Value = VIEW3Ddata.DrawFlagRC        '1:RC造作成、0:作成しない
            _command.Parameters.Add(SqlQueryText.ilm(), DbType.Boolean).Value = VIEW3Ddata.DrawFlagS        '1:S造作成、0:作成しない
            _command.Parameters.Add(SqlQueryText.iln(), DbType.Boolean).Value = VIEW3Ddata.DrawFlagTekkin   '1:鉄筋作成、0:作成しない
            _command.Parameters.Add(SqlQueryText.ilo(), DbType.Boolean).Value = VIEW3Ddata.DrawFlagPlateBolt   '1:プレート作成、0:作成しない
            _command.Parameters.Add(SqlQueryText.ilp(), DbType.Boolean).Value = VIEW3Ddata.SegFlagRC        '1:RC造枠分け、0:分けない
            _command.Parameters.Add(SqlQueryText.ilq(), DbType.Boolean).Value = VIEW3Ddata.SegFlagS         '1:S造枠分け、0:分けない
            _command.Parameters.Add(SqlQueryText.ilr(), DbType.Boolean).Value = VIEW3Ddata.SegFlagTekkin    '1:鉄筋枠分け、0:分けない
            _command.Parameters.Add(SqlQueryText.ils(), DbType.Boolean).Value = VIEW3Ddata.DrawFlagSinTekkin    '1:鉄筋を外観のみに作成,0:鉄筋全体
            _command.Parameters.Add(SqlQueryText.ilt(), DbType.Boolean).Value = VIEW3Ddata.UseFlagMechRebar ' 1:定着鉄筋を作成する 0:作成しない
            _command.Parameters.Add(SqlQueryText.ilu(), DbType.Boolean).Value = VIEW3Ddata.DrawFlagMechRebar ' 1:定着鉄筋を外観のみに作成 0:定着鉄筋全体に作成
            _command.Parameters.Add(SqlQueryText.Υª(), DbType.Boolean).Value = VIEW3Ddata.SegFlagPlateBolt ' 1:プレートボルトを枠分けする 0:一体で作成する
            ' The transparency values are bound as Double without range checks, so values outside
            ' 0.0 to 1.0 are stored as given.
            _command.Parameters.Add(SqlQueryText.ilv(), DbType.Double).Value = VIEW3Ddata.TransparentRC     'RC透過率(0.0〜1.0)
            _command.Parameters.Add(SqlQueryText.ilw(), DbType.Double).Value = VIEW3Ddata.TransparentWall
            _command.Parameters.Add(SqlQueryText.ilx(), DbType.Double).Value = VIEW3Ddata.TransparentSlab
            _command.Parameters.Add(SqlQueryText.ily(), DbType.Double).Value = VIEW3Ddata.RateKui           'RC・S造の杭表示割合
            _command.Parameters.Add(SqlQueryText.ilz(), DbType.Double).Value = VIEW3Ddata.RateTekkin        '鉄筋のかぶり表示割合
            _command.Parameters.Add(SqlQueryText.ima(), DbType.String).Value = VIEW3Ddata.XvlApp
            _command.Parameters.Add(SqlQueryText.imb(), DbType.Int16).Value = VIEW3Ddata.XvlCircleDiv
            _command.Parameters.Add(SqlQueryText.Υµ(), DbType.String).Value = VIEW3Ddata.FileNameVRML
            _command.Parameters.Add(SqlQueryText.imc(), DbType.String).Value = VIEW3Ddata.FileNameXVL
            _command.Parameters.Add(SqlQueryText.imd(), DbType.String).Value = VIEW3Ddata.FileNameSCviewer
            _command.Parameters.Add(SqlQueryText.ime(), DbType.String).Value = VIEW3Ddata.FileName3DDXF
            _command.CommandText = sql

            Rval = _command.ExecuteNonQuery

            ' A positive affected-row count means success and is folded to 0, so callers only need
            ' to test for nonzero.
            If Rval > 0 Then
                Rval = 0
            End If

        Catch serr As System.Data.SQLite.SQLiteException
            Rval = serr.ErrorCode

        Catch most As System.Exception
            _lastErrorMessage = most.Message
            Rval = 10000

        End Try

        ' Any failure also clears _succeeded, which stays False for later checks because this
        ' method never sets it back to True.
        If Rval <> 0 Then _succeeded = False

        ' The connection is closed after the error handling, so it is released on the failure
        ' paths too when AutoAccess is True.
        If AutoAccess = True Then Close()

        WriteTblView3D = Rval

    End Function
End Class
