' Reads and writes rows of a SQLite-backed part data store as part of the partial DB class.
' ReadDEFKEY walks every row of the DEFKEY table and copies each row's key and comment into the
' matching member of a DEFKEYxStructure. WriteFFFSTA inserts one FFFSTA row per array element,
' then refreshes job and polygon data when all inserts succeed. Both methods open and close the
' connection themselves only when AutoAccess is True. They report errors as an integer (0, 10000
' or a SQLite error code) and clear _succeeded. CreateInsertStatement builds its column list from
' the table's live schema, so inserts follow whatever columns the table has.
Imports System.Data.SQLite

Partial Public Class DB

    ''' <summary>
    ''' 部材キー定義の読込
    ''' </summary>
    ''' <param name="rdata"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReadDEFKEY(ByRef rdata As FileFormat.DEFKEYxStructure) As Integer
        Dim i, rcount As Integer
        Dim sql As String
        Dim ErrNumber As Integer = 0
        Dim w1 As String = String.Empty
        Dim w2 As String = String.Empty
        Dim w3 As String = String.Empty

        ' A fresh structure is assigned first, so any member without a matching row keeps its
        ' default values, including on the early return for an empty table.
        rdata = New FileFormat.DEFKEYxStructure

        If AutoAccess = True Then
            Open()
        End If

        'レコード数の確認
        rcount = GetRecordNumber(TableName.DEFKEY, "")
        ' An empty table is not an error: the method returns 0 with the empty structure.
        If rcount < 1 Then
            If AutoAccess = True Then
                Close()
            End If
            Return (0)
        End If

        'SELECT文の作成
        sql = CreateSelectStatement(TableName.DEFKEY)

        Dim reader As System.Data.SQLite.SQLiteDataReader = Nothing
        Try
            _command.CommandText = sql

            reader = _command.ExecuteReader()

            ' rcount now counts rows. It starts at 1 and is incremented once per row read, so
            ' after n rows it holds n+1.
            rcount = 1
            Do
                reader.Read()

                ' The loop leaves when HasRows reports false after the Read call.
                If reader.HasRows = False Then
                    Exit Do
                End If

                ' The three work values are reset for each row, so a NULL column is read as an
                ' empty string.
                w1 = String.Empty
                w2 = String.Empty
                w3 = String.Empty
                ' Columns are matched by name, so their order in the table does not matter, and
                ' columns other than the three listed are ignored.
                For i = 0 To reader.FieldCount - 1

                    If reader.IsDBNull(i) = True Then
                        Continue For
                    End If

                    Select Case reader.GetName(i)
                        Case DB.ItemName.FDNM
                            w1 = reader.Item(DB.ItemName.FDNM)
                        Case DB.ItemName.BuzaiKey
                            w2 = reader.Item(DB.ItemName.BuzaiKey)
                        Case DB.ItemName.Comment
                            w3 = reader.Item(DB.ItemName.Comment)
                    End Select
                Next


                ' The FDNM value is compared with the enum member's name. For example, a row with
                ' FDNM "FCC" fills rdata.FCC. A name with no case is dropped silently, and a later
                ' row with the same name overwrites an earlier one.
                Select Case w1
                    Case FileFormat.StructureType.FFF.ToString
                        rdata.FFF.BuzaiKey = w2
                        rdata.FFF.Comment = w3
                    Case FileFormat.StructureType.FCC.ToString
                        rdata.FCC.BuzaiKey = w2
                        rdata.FCC.Comment = w3
                    Case FileFormat.StructureType.NNN.ToString
                        rdata.NNN.BuzaiKey = w2
                        rdata.NNN.Comment = w3
                    Case FileFormat.StructureType.CCC.ToString
                        rdata.CCC.BuzaiKey = w2
                        rdata.CCC.Comment = w3
                    Case FileFormat.StructureType.PPP.ToString
                        rdata.PPP.BuzaiKey = w2
                        rdata.PPP.Comment = w3
                    Case FileFormat.StructureType.FGG.ToString
                        rdata.FGG.BuzaiKey = w2
                        rdata.FGG.Comment = w3
                    Case FileFormat.StructureType.CFG.ToString
                        rdata.CFG.BuzaiKey = w2
                        rdata.CFG.Comment = w3
                    Case FileFormat.StructureType.GGG.ToString
                        rdata.GGG.BuzaiKey = w2
                        rdata.GGG.Comment = w3
                    Case FileFormat.StructureType.CGG.ToString
                        rdata.CGG.BuzaiKey = w2
                        rdata.CGG.Comment = w3
                    Case FileFormat.StructureType.FBB.ToString
                        rdata.FBB.BuzaiKey = w2
                        rdata.FBB.Comment = w3
                    Case FileFormat.StructureType.CFB.ToString
                        rdata.CFB.BuzaiKey = w2
                        rdata.CFB.Comment = w3
                    Case FileFormat.StructureType.BBB.ToString
                        rdata.BBB.BuzaiKey = w2
                        rdata.BBB.Comment = w3
                    Case FileFormat.StructureType.CBB.ToString
                        rdata.CBB.BuzaiKey = w2
                        rdata.CBB.Comment = w3
                    Case FileFormat.StructureType.WWW.ToString
                        rdata.WWW.BuzaiKey = w2
                        rdata.WWW.Comment = w3
                    Case FileFormat.StructureType.BWW.ToString
                        rdata.BWW.BuzaiKey = w2
                        rdata.BWW.Comment = w3
                    Case FileFormat.StructureType.KKK.ToString
                        rdata.KKK.BuzaiKey = w2
                        rdata.KKK.Comment = w3
                    Case FileFormat.StructureType.BRAC.ToString
                        rdata.BRAC.BuzaiKey = w2
                        rdata.BRAC.Comment = w3
                    Case FileFormat.StructureType.SSS.ToString
                        rdata.SSS.BuzaiKey = w2
                        rdata.SSS.Comment = w3
                    Case FileFormat.StructureType.VOID.ToString
                        rdata.VOID.BuzaiKey = w2
                        rdata.VOID.Comment = w3
                    Case FileFormat.StructureType.YUKAG.ToString
                        rdata.YUKAG.BuzaiKey = w2
                        rdata.YUKAG.Comment = w3
                    Case FileFormat.StructureType.KABEG.ToString
                        rdata.KABEG.BuzaiKey = w2
                        rdata.KABEG.Comment = w3
                    Case FileFormat.StructureType.VBRA.ToString
                        rdata.VBRA.BuzaiKey = w2
                        rdata.VBRA.Comment = w3
                    Case FileFormat.StructureType.JCC.ToString
                        rdata.JCC.BuzaiKey = w2
                        rdata.JCC.Comment = w3
                    Case FileFormat.StructureType.JGG.ToString
                        rdata.JGG.BuzaiKey = w2
                        rdata.JGG.Comment = w3
                    Case FileFormat.StructureType.JBB.ToString
                        rdata.JBB.BuzaiKey = w2
                        rdata.JBB.Comment = w3
                End Select

                rcount = rcount + 1
            Loop

            ' If the loop read no rows, rcount is still 1 and the result is 10000, even though the
            ' earlier count reported at least one record.
            If rcount < 2 Then
                ErrNumber = 10000
            End If

            reader.Close()

        Catch ex As SQLiteException
            ' The SQLite error code itself becomes the return value, and _lastErrorMessage is not
            ' updated on this path.
            ErrNumber = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ErrNumber = 10000
        Finally
            ' The reader is closed on every path, including after an exception thrown during Read
            ' or field access.
            If reader IsNot Nothing Then
                reader.Close()
            End If
        End Try

        ' _succeeded is only ever cleared here, never set back to True, so it stays False after
        ' any failure.
        If ErrNumber <> 0 Then
            _succeeded = False
        End If

        If AutoAccess = True Then
            Close()
        End If

        ReadDEFKEY = (ErrNumber)
    End Function


    ''' <summary>
    ''' 部材キー定義の削除
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ExecuteStatement() As Boolean
        ' Removes every row of the DEFKEY table using the CmDeleteData format filled with the
        ' table name.
        Dim sql As String
        Dim ret As Boolean = True

        sql = String.Format(CmDeleteData, TableName.DEFKEY)

        Try
            _command.CommandText = sql
            Dim count As Integer
            count = _command.ExecuteNonQuery()

            ' A negative row count from the delete falls back to DeleteFrom for the same table.
            If count < 0 Then
                DeleteFrom(TableName.DEFKEY)
            End If

        Catch ex As Exception
            ' Any exception is reduced to a False result, with no message stored.
            ret = False
        End Try

        Return ret
    End Function
    ''' <summary>
    ''' FFFSTA書込
    ''' </summary>
    ''' <param name="wdata"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function WriteFFFSTA(ByVal wdata() As FileFormat.FFFSTAxStructure,
                                Optional ByVal HistoryFlag As Boolean = False) As Integer
        Dim i As Integer
        Dim sql As String
        Dim ErrNumber As Integer = 0

        If AutoAccess = True Then
            Open()
        End If

        ' Tables are created before the empty-input check, so even a call with nothing to write
        ' still runs CreateTables7.
        CreateTables7()

        ' Index 0 is never written. An array whose upper bound is 0 therefore counts as empty and
        ' returns 0 without inserting anything.
        If IsNothing(wdata) = True OrElse UBound(wdata) < 1 Then
            If AutoAccess = True Then
                Close()
            End If

            '正常終了
            Return ErrNumber
        End If

        'SQL文の作成
        sql = CreateInsertStatement(TableName.FFFSTA)

        Try
            ' Each element is inserted by its own ExecuteNonQuery, so a failure at element k
            ' leaves elements 1 through k-1 already executed.
            For i = 1 To UBound(wdata)

                ' Parameters are cleared so values bound for the previous element are not carried
                ' into this insert.
                _command.Parameters.Clear()

                ' KNTZ takes the array position rather than a field of the element. For example,
                ' wdata(3) is stored with KNTZ 3.
                _command.Parameters.Add(ItemName.KNTZ, DbType.Int16).Value = i
                _command.Parameters.Add(ItemName.FDGO, DbType.String).Value = wdata(i).Fugo
                _command.Parameters.Add(ItemName.FDZU, DbType.Int16).Value = wdata(i).Type
                _command.Parameters.Add(ItemName.KUIT, DbType.Int16).Value = wdata(i).KUIT
                _command.Parameters.Add(ItemName.FD1E, DbType.Double).Value = wdata(i).KEI
                _command.Parameters.Add(ItemName.FD2E, DbType.Double).Value = wdata(i).KEI2
                _command.Parameters.Add(ItemName.FD3E, DbType.Double).Value = wdata(i).KEI3
                _command.Parameters.Add(ItemName.KSPT, DbType.Double).Value = wdata(i).PIT
                _command.Parameters.Add(ItemName.KAKI, DbType.Double).Value = wdata(i).Aki
                _command.Parameters.Add(ItemName.KUIL, DbType.Double).Value = wdata(i).KUIL
                _command.Parameters.Add(ItemName.KUID, DbType.Double).Value = wdata(i).KUIDep
                _command.Parameters.Add(ItemName.KUIM, DbType.Int16).Value = wdata(i).KUIM
                _command.Parameters.Add(ItemName.DXY, DbType.String).Value = wdata(i).DXY
                _command.Parameters.Add(ItemName.FDB1, DbType.Double).Value = wdata(i).BB1
                _command.Parameters.Add(ItemName.FDB2, DbType.Double).Value = wdata(i).BB2
                _command.Parameters.Add(ItemName.FDH1, DbType.Double).Value = wdata(i).FH1
                _command.Parameters.Add(ItemName.FDH2, DbType.Double).Value = wdata(i).FH2
                _command.Parameters.Add(ItemName.FDTE, DbType.Double).Value = wdata(i).STE
                _command.Parameters.Add(ItemName.FDGR, DbType.Double).Value = wdata(i).GRI
                _command.Parameters.Add(ItemName.DKYNUM, DbType.Int16).Value = wdata(i).DKIN.YNUM
                _command.Parameters.Add(ItemName.DKYKEI, DbType.String).Value = wdata(i).DKIN.YKEI
                _command.Parameters.Add(ItemName.DKTNUM, DbType.Int16).Value = wdata(i).DKIN.TNUM
                _command.Parameters.Add(ItemName.DKTKEI, DbType.String).Value = wdata(i).DKIN.TKEI
                _command.Parameters.Add(ItemName.DKNNUM, DbType.Int16).Value = wdata(i).DKIN.NNUM
                _command.Parameters.Add(ItemName.DKNKEI, DbType.String).Value = wdata(i).DKIN.NKEI
                _command.Parameters.Add(ItemName.UKYNUM, DbType.Int16).Value = wdata(i).UKIN.YNUM
                _command.Parameters.Add(ItemName.UKYKEI, DbType.String).Value = wdata(i).UKIN.YKEI
                _command.Parameters.Add(ItemName.UKTNUM, DbType.Int16).Value = wdata(i).UKIN.TNUM
                _command.Parameters.Add(ItemName.UKTKEI, DbType.String).Value = wdata(i).UKIN.TKEI
                _command.Parameters.Add(ItemName.UKNNUM, DbType.Int16).Value = wdata(i).UKIN.NNUM
                _command.Parameters.Add(ItemName.UKNKEI, DbType.String).Value = wdata(i).UKIN.NKEI
                _command.Parameters.Add(ItemName.KRXY, DbType.Double).Value = wdata(i).CX
                _command.Parameters.Add(ItemName.KRYY, DbType.Double).Value = wdata(i).CY
                _command.Parameters.Add(ItemName.FDEX, DbType.Double).Value = wdata(i).ex
                _command.Parameters.Add(ItemName.FDEY, DbType.Double).Value = wdata(i).ey
                _command.Parameters.Add(ItemName.TYP, DbType.String).Value = wdata(i).Typ
                _command.Parameters.Add(ItemName.KSOU, DbType.String).Value = wdata(i).KSOU
                _command.Parameters.Add(ItemName.KLVL, DbType.Double).Value = wdata(i).KLVL
                _command.Parameters.Add(ItemName.FFFF, DbType.Int16).Value = wdata(i).ActiveFlag
                _command.Parameters.Add(ItemName.TUNAG, DbType.String).Value = wdata(i).TunagiKEI

                _command.Parameters.Add(ItemName.TUNANO, DbType.Int16).Value = wdata(i).TunagiNUM

                ' CommandText must be set inside the loop, because CreateInsertStatement left the
                ' command holding its schema select.
                _command.CommandText = sql
                ' The affected-row count is turned into a status. A positive count becomes 0 and
                ' zero rows becomes 10000; the loop stops at the first row that fails.
                ErrNumber = _command.ExecuteNonQuery()

                ' A negative count is left unchanged, so it is also non-zero and ends the loop as
                ' a failure.
                If ErrNumber > 0 Then
                    ErrNumber = 0
                ElseIf ErrNumber = 0 Then
                    ErrNumber = 10000
                End If
                If ErrNumber <> 0 Then Exit For

            Next

        Catch ex As SQLiteException
            ErrNumber = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            ErrNumber = 10000
        End Try

        If ErrNumber <> 0 Then
            _succeeded = False
        End If

        ' The connection is closed before the follow-up updates, so those run independently of
        ' this method's connection handling.
        If AutoAccess = True Then
            Close()
        End If

        ' The job update and polygon rewrite happen only when every element was inserted without
        ' error.
        If ErrNumber = 0 Then
            'ジョブファイルの更新
            UpdateJobInfo()

            ' The development flag inverts the argument: when StaChangePolyCalc1 is True,
            ' WritePolygonAndDetailArrays receives False.
            If BasicTool.DevelopmentFlag.StaChangePolyCalc1 = True Then
                Call WritePolygonAndDetailArrays(False)
            Else
                Call WritePolygonAndDetailArrays(True)
            End If
        End If

        WriteFFFSTA = (ErrNumber)
    End Function

    ''' <summary>
    ''' Every column of the table: the select text RecordExists uses, without its condition.
    ''' </summary>
    Private Function CreateSelectStatement(ByVal tableName As String) As String
        ' The table name is appended directly to the resource text, so that text must end where a
        ' table name can follow.
        Return My.Resources.CommandSelectFrom + tableName
    End Function

    ''' <summary>
    ''' An insert of one row into every column of the table, each value a parameter named after its
    ''' column (the callers add the parameters under the column names).
    ''' </summary>
    Private Function CreateInsertStatement(ByVal tableName As String) As String
        ' Column names collected here define both the column list and the parameter names. Every
        ' table column therefore needs a parameter of the same name from the caller.
        Dim columns As New List(Of String)
        ' A table that cannot be read gives an insert without columns, which then fails in the
        ' caller's Try and is reported there.
        Try
            _command.CommandText = CreateSelectStatement(tableName)
            ' SchemaOnly returns column metadata without fetching rows, so the column list is
            ' available even for an empty table.
            Using reader As SQLiteDataReader = _command.ExecuteReader(CommandBehavior.SchemaOnly)
                For i As Integer = 0 To reader.FieldCount - 1
                    columns.Add(reader.GetName(i))
                Next
            End Using
        Catch ex As Exception
            _lastErrorMessage = ex.Message
        End Try
        ' For a table with columns KNTZ and FDGO, the result is Sql_INSERT_INTO, then
        ' "FFFSTA(KNTZ,FDGO)", then Sql_VALUES, then "(@KNTZ,@FDGO)".
        Return Sql_INSERT_INTO & tableName & "(" & String.Join(",", columns) & ")" & Sql_VALUES &
               "(" & String.Join(",", columns.Select(Function(c) "@" & c)) & ")"
    End Function

End Class
