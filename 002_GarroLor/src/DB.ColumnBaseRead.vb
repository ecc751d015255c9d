' Reads the column base list from the SQLite database into an array of
' FileFormat.ColumnBasexStructure, and builds the CREATE statements for the main and column base
' tables. ReadColumnBase sends reference reads to ReadTblColumnBase. For its own list it counts
' the rows and maps each returned column by name onto the matching record field. It falls back to
' the built-in default set when the table is empty or the read fails. All three methods work
' through the shared _command, and the read opens and closes the connection itself only when
' AutoAccess is set.
Imports System.Data.SQLite

''' <summary>The column-base list ReadColumnBase reads: this DB's own (the job's) or the reference list.</summary>
Public Enum ColumnBaseDiv
    ''' <summary>
    ''' This is the default for ReadColumnBase: it reads this DB's column base table, with the
    ''' built-in defaults as the fallback.
    ''' </summary>
    MasterData
    ''' <summary>
    ''' Sends ReadColumnBase straight to ReadTblColumnBase, so none of the fallback logic below
    ''' applies.
    ''' </summary>
    RefData
End Enum

Partial Public Class DB



    ''' <summary>
    ''' Read data from Table of column base list
    ''' </summary>
    Public Function ReadColumnBase(ByRef rdata() As FileFormat.ColumnBasexStructure, Optional ByVal div As ColumnBaseDiv = ColumnBaseDiv.MasterData) As Integer
        ' RefData reads the reference list of the table file, as the other readers' SystemFlag does.
        If div = ColumnBaseDiv.RefData Then Return ReadTblColumnBase(rdata)

        ' Result is 0 for a good read, 10000 for no rows or a general error, or else the SQLite
        ' error code. Any nonzero value clears _succeeded and is replaced by the defaults, so this
        ' branch always returns 0 and callers must check _succeeded to detect a failure.
        Dim Result As Integer = 0

        Dim i, Rcount As Integer

        Dim cr As SQLiteDataReader = Nothing

        Dim s As String

        ' The array allocated here is replaced. DefaultData takes whatever array
        ' GetColumnBaseDefaultDataSet returns, and it is loaded before the count so that every
        ' fallback path has it.
        Dim DefaultData(1345) As FileFormat.ColumnBasexStructure

        If AutoAccess = True Then Open()

        'Get default column base dimension data
        DefaultData = DefaultDataSet.GetColumnBaseDefaultDataSet()

        'Get number of record
        Rcount = GetRecordNumber(Queries.ColumnNames.ColumnBaseTableName(), "")
        ' An empty table is not treated as an error: the connection is closed here and the
        ' defaults are returned without touching _succeeded.
        If Rcount < 1 Then
            If AutoAccess = True Then Close()
            GoTo NoDatax
        End If

        ' Records are 1-based. With a count of 3 the array has indices 0 to 3, slot 0 stays
        ' Nothing, and slots 1 to 3 get fresh structures, so a field whose column is NULL keeps
        ' the structure's initial value.
        ReDim rdata(Rcount)
        For i = 1 To Rcount
            rdata(i) = New FileFormat.ColumnBasexStructure
        Next i


        s = Queries.ColumnNames.SelectColumnBaseText()

        Try


            _command.CommandText = s
            ' The reader is held in cr so the Finally block can close it if an error leaves it
            ' open.
            cr = _command.ExecuteReader

            ' i is the record slot being filled, and it advances once per pass through the loop.
            i = 1

LoopLb:

            cr.Read()

            If cr.HasRows = False Then GoTo ReadLast

            ' Rcount is reused here as the field index, so the record count is no longer held
            ' after this point.
            For Rcount = 0 To cr.FieldCount - 1

                'If data is NULL column, skip this column
                If cr.IsDBNull(Rcount) = True Then Continue For

                'select column index case
                Select Case cr.GetName(Rcount)

                    ' Columns are matched by name rather than by position, so the SELECT text may
                    ' list them in any order, and a column whose name matches no case is ignored.
                    Case Queries.ColumnNames.ProductNameColumn()

                        rdata(i).ProductName = cr(Queries.ColumnNames.ProductNameColumn())

                    Case Queries.ColumnNames.ModelNameColumn()

                        rdata(i).ModelName = cr(Queries.ColumnNames.ModelNameColumn())

                    Case Queries.ColumnNames.PlateTypeColumn()

                        ' Plate and Bolt values go into nested members of the record, and each
                        ' value is converted implicitly from the reader's Object.
                        rdata(i).Plate.Type = cr(Queries.ColumnNames.PlateTypeColumn())

                    Case Queries.ColumnNames.PlateBxColumn()

                        rdata(i).Plate.Bx = cr(Queries.ColumnNames.PlateBxColumn())

                    Case Queries.ColumnNames.PlateByColumn()

                        rdata(i).Plate.By = cr(Queries.ColumnNames.PlateByColumn())

                    Case Queries.ColumnNames.PlateTTColumn()

                        rdata(i).Plate.TT = cr(Queries.ColumnNames.PlateTTColumn())

                    Case Queries.ColumnNames.PlateDxColumn()

                        rdata(i).Plate.dx = cr(Queries.ColumnNames.PlateDxColumn())

                    Case Queries.ColumnNames.PlateDyColumn()

                        rdata(i).Plate.dy = cr(Queries.ColumnNames.PlateDyColumn())

                    Case Queries.ColumnNames.PlateExColumn()

                        rdata(i).Plate.ex = cr(Queries.ColumnNames.PlateExColumn())

                    Case Queries.ColumnNames.PlateEyColumn()

                        rdata(i).Plate.ey = cr(Queries.ColumnNames.PlateEyColumn())

                    Case Queries.ColumnNames.PlateMMColumn()

                        rdata(i).Plate.MM = cr(Queries.ColumnNames.PlateMMColumn())

                    Case Queries.ColumnNames.BoltEx1Column()

                        rdata(i).Bolt.ex1 = cr(Queries.ColumnNames.BoltEx1Column())

                    Case Queries.ColumnNames.BoltEx2Column()

                        rdata(i).Bolt.ex2 = cr(Queries.ColumnNames.BoltEx2Column())

                    Case Queries.ColumnNames.BoltEx3Column()

                        rdata(i).Bolt.ex3 = cr(Queries.ColumnNames.BoltEx3Column())

                    Case Queries.ColumnNames.BoltEy1Column()

                        rdata(i).Bolt.ey1 = cr(Queries.ColumnNames.BoltEy1Column())

                    Case Queries.ColumnNames.BoltEy2Column()

                        rdata(i).Bolt.ey2 = cr(Queries.ColumnNames.BoltEy2Column())

                    Case Queries.ColumnNames.BoltEy3Column()

                        rdata(i).Bolt.ey3 = cr(Queries.ColumnNames.BoltEy3Column())

                    Case Queries.ColumnNames.BoltABColumn()

                        rdata(i).Bolt.AB = cr(Queries.ColumnNames.BoltABColumn())

                    Case Queries.ColumnNames.BoltLLColumn()

                        rdata(i).Bolt.LL = cr(Queries.ColumnNames.BoltLLColumn())

                    Case Queries.ColumnNames.BoltLTColumn()

                        rdata(i).Bolt.LT = cr(Queries.ColumnNames.BoltLTColumn())

                    Case Queries.ColumnNames.BoltMMColumn()

                        rdata(i).Bolt.MM = cr(Queries.ColumnNames.BoltMMColumn())

                End Select

            Next

            i = i + 1

            GoTo LoopLb

ReadLast:
            ' i starts at 1 and is incremented after each row, so a value below 2 means no row was
            ' processed; that counts as a failure and leads to the defaults.
            If i < 2 Then Result = 10000

            cr.Close()

            GoTo ReadExit

        Catch ey As SQLiteException

            'SQLite error
            Result = ey.ErrorCode
            ' The SQLite error code becomes the result, which is nonzero and so sends the read to
            ' the defaults.
            GoTo ReadExit

        Catch ex As Exception

            'Other error
            _lastErrorMessage = ex.Message
            ' Only general exceptions record their message in _lastErrorMessage.
            Result = 10000
            GoTo ReadExit

        Finally
            ' This also runs when a catch jumps out to ReadExit, so on error paths the reader is
            ' closed before the connection is.
            If cr IsNot Nothing AndAlso Not cr.IsClosed Then cr.Close()
        End Try


ReadExit:

        If Result <> 0 Then _succeeded = False

        If AutoAccess = True Then Close()

        ' Any failure, including a read that found no rows, goes to the default set instead of
        ' returning the partly filled array.
        If Result <> 0 Then GoTo NoDatax

        Return Result


NoDatax:

        ReDim rdata(1345)

        ' rdata is pointed at the default array itself, so its length comes from
        ' GetColumnBaseDefaultDataSet.
        rdata = DefaultData

        Return 0

    End Function

    ''' <summary>
    ''' Create main table
    ''' </summary>
    Private Function CreateMainTable() As Boolean

        Dim s As String

        Dim Result As Boolean = True

        ' The statement is the table header text followed by definitions 01 to 22 in order.
        ' CreateDetailTable uses the same list, so editing one definition changes both tables.
        s = Queries.ColumnNames.CreateMainTableText()
        s += Queries.ColumnNames.ColumnDefinition01()
        s += Queries.ColumnNames.ColumnDefinition02()
        s += Queries.ColumnNames.ColumnDefinition03()
        s += Queries.ColumnNames.ColumnDefinition04()
        s += Queries.ColumnNames.ColumnDefinition05()
        s += Queries.ColumnNames.ColumnDefinition06()
        s += Queries.ColumnNames.ColumnDefinition07()
        s += Queries.ColumnNames.ColumnDefinition08()
        s += Queries.ColumnNames.ColumnDefinition09()
        s += Queries.ColumnNames.ColumnDefinition10()
        s += Queries.ColumnNames.ColumnDefinition11()
        s += Queries.ColumnNames.ColumnDefinition12()
        s += Queries.ColumnNames.ColumnDefinition13()
        s += Queries.ColumnNames.ColumnDefinition14()
        s += Queries.ColumnNames.ColumnDefinition15()
        s += Queries.ColumnNames.ColumnDefinition16()
        s += Queries.ColumnNames.ColumnDefinition17()
        s += Queries.ColumnNames.ColumnDefinition18()
        s += Queries.ColumnNames.ColumnDefinition19()
        s += Queries.ColumnNames.ColumnDefinition20()
        s += Queries.ColumnNames.ColumnDefinition21()
        s += Queries.ColumnNames.ColumnDefinition22()

        ' _command must already be bound to a usable connection, because this method does not call
        ' Open.
        Try

            'Set command string
            _command.CommandText = s

            'Execute command
            If _command.ExecuteNonQuery < 0 Then DeleteFrom(Queries.ColumnNames.MainTableName())

        Catch ex As Exception
            'error
            Result = False
        End Try

        ' Only an exception makes the result False. A negative ExecuteNonQuery result calls
        ' DeleteFrom on the main table but still returns True.
        Return Result

    End Function

    ''' <summary>
    ''' Create column base table
    ''' </summary>
    Private Function CreateDetailTable() As Boolean

        Dim s As String

        Dim Result As Boolean = True

        ' Uses the same column list as CreateMainTable, but with the column base table's header
        ' text.
        s = Queries.ColumnNames.CreateDetailTableText()
        s += Queries.ColumnNames.ColumnDefinition01()
        s += Queries.ColumnNames.ColumnDefinition02()
        s += Queries.ColumnNames.ColumnDefinition03()
        s += Queries.ColumnNames.ColumnDefinition04()
        s += Queries.ColumnNames.ColumnDefinition05()
        s += Queries.ColumnNames.ColumnDefinition06()
        s += Queries.ColumnNames.ColumnDefinition07()
        s += Queries.ColumnNames.ColumnDefinition08()
        s += Queries.ColumnNames.ColumnDefinition09()
        s += Queries.ColumnNames.ColumnDefinition10()
        s += Queries.ColumnNames.ColumnDefinition11()
        s += Queries.ColumnNames.ColumnDefinition12()
        s += Queries.ColumnNames.ColumnDefinition13()
        s += Queries.ColumnNames.ColumnDefinition14()
        s += Queries.ColumnNames.ColumnDefinition15()
        s += Queries.ColumnNames.ColumnDefinition16()
        s += Queries.ColumnNames.ColumnDefinition17()
        s += Queries.ColumnNames.ColumnDefinition18()
        s += Queries.ColumnNames.ColumnDefinition19()
        s += Queries.ColumnNames.ColumnDefinition20()
        s += Queries.ColumnNames.ColumnDefinition21()
        s += Queries.ColumnNames.ColumnDefinition22()

        ' As in CreateMainTable, _command must already be usable, because no Open call is made
        ' here.
        Try

            'Set command string
            _command.CommandText = s

            'Execute command
            If _command.ExecuteNonQuery < 0 Then DeleteFrom(Queries.ColumnNames.ColumnBaseTableName())

        Catch ex As Exception
            'error
            Result = False
        End Try

        ' A negative count calls DeleteFrom on the column base table and still returns True; only
        ' an exception returns False.
        Return Result

    End Function

End Class
