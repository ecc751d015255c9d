' Writes an array of CJTSTA records into the SQLite database through the `_command` object that
' the partial DB class shares between its methods. `WriteCJTSTA` first runs a section statement
' built by `RunSectionQuery`. It then assembles one insert statement from numbered text pieces and
' runs it once per array element, binding every field of that element as a parameter, including
' the nested flange and web groups for both X and Y. The connection is opened and closed around
' this work only when `AutoAccess` is True. A zero result goes on to `UpdateJobInfo` and
' `WritePolygonAndDetailArrays`, and a nonzero result clears `_succeeded`. `RunCommonQuery` builds
' and runs a second statement the same way, against its own table name.
Imports System.Data.SQLite

Partial Public Class DB

    ''' <summary>
    ''' Builds one SQL statement by joining text pieces from `ab.SqlQueryText` in a fixed order,
    ''' runs it on the shared `_command`, and returns True unless running it or the follow-up delete
    ''' throws. The pieces are plain strings joined with `&amp;`, so their order is the statement's
    ''' order: inserting, removing or reordering a call changes the SQL text itself.
    ''' </summary>
    Private Function RunCommonQuery() As Boolean
        Dim sql As String
        ' Starts as True and only the `Catch` below turns it False, so a run that takes the delete
        ' branch still reports success.
        Dim result As Boolean = True

        ' The two `QueryKeyPart` pieces are spliced in right after the first fragment.
        ' `RunSectionQuery` splices the same two pieces in at the same position, so editing them
        ' changes both statements at once.
        sql = ab.SqlQueryText.CommonQuery1()
        sql = sql & ab.SqlQueryText.QueryKeyPart1()
        sql = sql & ab.SqlQueryText.QueryKeyPart2()
        sql = sql & ab.SqlQueryText.CommonQuery2()
        sql = sql & ab.SqlQueryText.CommonQuery3()
        sql = sql & ab.SqlQueryText.CommonQuery4()
        sql = sql & ab.SqlQueryText.CommonQuery5()
        sql = sql & ab.SqlQueryText.CommonQuery6()
        sql = sql & ab.SqlQueryText.CommonQuery7()
        sql = sql & ab.SqlQueryText.CommonQuery8()
        sql = sql & ab.SqlQueryText.CommonQuery9()
        sql = sql & ab.SqlQueryText.CommonQuery10()
        sql = sql & ab.SqlQueryText.CommonQuery11()
        sql = sql & ab.SqlQueryText.CommonQuery12()
        sql = sql & ab.SqlQueryText.CommonQuery13()
        sql = sql & ab.SqlQueryText.CommonQuery14()
        sql = sql & ab.SqlQueryText.CommonQuery15()
        sql = sql & ab.SqlQueryText.CommonQuery16()
        sql = sql & ab.SqlQueryText.CommonQuery17()
        sql = sql & ab.SqlQueryText.CommonQuery18()
        sql = sql & ab.SqlQueryText.CommonQuery19()
        sql = sql & ab.SqlQueryText.CommonQuery20()
        sql = sql & ab.SqlQueryText.CommonQuery21()
        sql = sql & ab.SqlQueryText.CommonQuery22()
        sql = sql & ab.SqlQueryText.CommonQuery23()
        sql = sql & ab.SqlQueryText.CommonQuery24()
        sql = sql & ab.SqlQueryText.CommonQuery25()
        sql = sql & ab.SqlQueryText.CommonQuery26()
        sql = sql & ab.SqlQueryText.CommonQuery27()
        sql = sql & ab.SqlQueryText.CommonQuery28()
        sql = sql & ab.SqlQueryText.CommonQuery29()
        sql = sql & ab.SqlQueryText.CommonQuery30()
        sql = sql & ab.SqlQueryText.CommonQuery31()
        sql = sql & ab.SqlQueryText.CommonQuery32()
        sql = sql & ab.SqlQueryText.CommonQuery33()
        sql = sql & ab.SqlQueryText.CommonQuery34()
        sql = sql & ab.SqlQueryText.CommonQuery35()
        sql = sql & ab.SqlQueryText.CommonQuery36()
        sql = sql & ab.SqlQueryText.CommonQuery37()
        sql = sql & ab.SqlQueryText.CommonQuery38()
        sql = sql & ab.SqlQueryText.CommonQuery39()
        sql = sql & ab.SqlQueryText.CommonQuery40()
        sql = sql & ab.SqlQueryText.CommonQuery41()
        sql = sql & ab.SqlQueryText.CommonQuery42()
        sql = sql & ab.SqlQueryText.CommonQuery43()
        sql = sql & ab.SqlQueryText.CommonQuery44()
        sql = sql & ab.SqlQueryText.CommonQuery45()
        sql = sql & ab.SqlQueryText.CommonQuery46()
        sql = sql & ab.SqlQueryText.CommonQuery47()
        sql = sql & ab.SqlQueryText.CommonQuery48()
        sql = sql & ab.SqlQueryText.CommonQuery49()
        sql = sql & ab.SqlQueryText.CommonQuery50()
        sql = sql & ab.SqlQueryText.CommonQuery51()
        sql = sql & ab.SqlQueryText.CommonQuery52()
        sql = sql & ab.SqlQueryText.CommonQuery53()
        sql = sql & ab.SqlQueryText.CommonQuery54()
        sql = sql & ab.SqlQueryText.CommonQuery55()
        sql = sql & ab.SqlQueryText.CommonQuery56()
        sql = sql & ab.SqlQueryText.CommonQuery57()
        sql = sql & ab.SqlQueryText.CommonQuery58()
        sql = sql & ab.SqlQueryText.CommonQuery59()
        sql = sql & ab.SqlQueryText.CommonQuery60()
        sql = sql & ab.SqlQueryText.CommonQuery61()
        sql = sql & ab.SqlQueryText.CommonQuery62()
        sql = sql & ab.SqlQueryText.CommonQuery63()
        sql = sql & ab.SqlQueryText.CommonQuery64()
        sql = sql & ab.SqlQueryText.CommonQuery65()
        sql = sql & ab.SqlQueryText.CommonQuery66()
        sql = sql & ab.SqlQueryText.CommonQuery67()
        sql = sql & ab.SqlQueryText.CommonQuery68()
        sql = sql & ab.SqlQueryText.CommonQuery69()
        sql = sql & ab.SqlQueryText.CommonQuery70()
        sql = sql & ab.SqlQueryText.CommonQuery71()
        sql = sql & ab.SqlQueryText.CommonQuery72()
        sql = sql & ab.SqlQueryText.CommonQuery73()
        sql = sql & ab.SqlQueryText.CommonQuery74()
        sql = sql & ab.SqlQueryText.CommonQuery75()
        sql = sql & ab.SqlQueryText.CommonQuery76()
        sql = sql & ab.SqlQueryText.CommonQuery77()
        sql = sql & ab.SqlQueryText.CommonQuery78()
        sql = sql & ab.SqlQueryText.CommonQuery79()
        sql = sql & ab.SqlQueryText.CommonQuery80()
        sql = sql & ab.SqlQueryText.CommonQuery81()
        sql = sql & ab.SqlQueryText.CommonQuery82()
        sql = sql & ab.SqlQueryText.CommonQuery83()
        sql = sql & ab.SqlQueryText.CommonQuery84()
        sql = sql & ab.SqlQueryText.CommonQuery85()
        sql = sql & ab.SqlQueryText.CommonQuery86()
        sql = sql & ab.SqlQueryText.CommonQuery87()
        sql = sql & ab.SqlQueryText.CommonQuery88()
        sql = sql & ab.SqlQueryText.CommonQuery89()
        sql = sql & ab.SqlQueryText.CommonQuery90()
        sql = sql & ab.SqlQueryText.CommonQuery91()
        sql = sql & ab.SqlQueryText.CommonQuery92()
        sql = sql & ab.SqlQueryText.CommonQuery93()
        sql = sql & ab.SqlQueryText.CommonQuery94()
        sql = sql & ab.SqlQueryText.CommonQuery95()
        sql = sql & ab.SqlQueryText.CommonQuery96()
        sql = sql & ab.SqlQueryText.CommonQuery97()
        sql = sql & ab.SqlQueryText.CommonQuery98()
        sql = sql & ab.SqlQueryText.CommonQuery99()
        sql = sql & ab.SqlQueryText.CommonQuery100()
        sql = sql & ab.SqlQueryText.CommonQuery101()
        sql = sql & ab.SqlQueryText.CommonQuery102()
        sql = sql & ab.SqlQueryText.CommonQuery103()
        sql = sql & ab.SqlQueryText.CommonQuery104()
        sql = sql & ab.SqlQueryText.CommonQuery105()
        sql = sql & ab.SqlQueryText.CommonQuery106()
        ' `QueryEnd` closes the statement and is shared with `RunSectionQuery`, so any text it
        ' adds must suit both statements.
        sql = sql & ab.SqlQueryText.QueryEnd()
        ' Only the execution and the delete fallback are guarded. An exception raised while the
        ' pieces are being fetched and joined above is not caught here and reaches the caller.
        Try
            ' `_command` is shared across the class, so this overwrites whatever text it held
            ' before. Its parameter collection is left as it is.
            _command.CommandText = sql
            ' A negative count from `ExecuteNonQuery` is the only case that triggers the fallback.
            ' Zero or any positive count leaves the table alone, and the method still returns
            ' True.
            If _command.ExecuteNonQuery() < 0 Then
                ' Clears the table named by `CommonTableName` through `DeleteFrom`. If that call
                ' throws, the `Catch` below turns the result into False.
                Call DeleteFrom(ab.SqlQueryText.CommonTableName())
            End If
        Catch ex As Exception
            ' The exception is discarded without being recorded in `_lastErrorMessage`, so callers
            ' learn only that the step failed, not why.
            result = False
        End Try
        ' True when execution finished without an exception, whether or not the delete fallback
        ' ran; False when either call threw.
        Return result
    End Function

    ''' <summary>
    ''' Same pattern as `RunCommonQuery`, using the `SectionQuery` pieces and the section table
    ''' name. It is the step that `WriteCJTSTA` runs before inserting any rows, and it reports
    ''' success as a Boolean that swallows exceptions.
    ''' </summary>
    Private Function RunSectionQuery() As Boolean
        Dim sql As String
        Dim result As Boolean = True

        ' Like the common statement, the section statement puts `QueryKeyPart1` and
        ' `QueryKeyPart2` directly after its first fragment, then the numbered section pieces,
        ' then `QueryEnd`.
        sql = ab.SqlQueryText.SectionQuery1()
        sql = sql & ab.SqlQueryText.QueryKeyPart1()
        sql = sql & ab.SqlQueryText.QueryKeyPart2()
        sql = sql & ab.SqlQueryText.SectionQuery2()
        sql = sql & ab.SqlQueryText.SectionQuery3()
        sql = sql & ab.SqlQueryText.SectionQuery4()
        sql = sql & ab.SqlQueryText.SectionQuery5()
        sql = sql & ab.SqlQueryText.SectionQuery6()
        sql = sql & ab.SqlQueryText.SectionQuery7()
        sql = sql & ab.SqlQueryText.SectionQuery8()
        sql = sql & ab.SqlQueryText.SectionQuery9()
        sql = sql & ab.SqlQueryText.SectionQuery10()
        sql = sql & ab.SqlQueryText.SectionQuery11()
        sql = sql & ab.SqlQueryText.SectionQuery12()
        sql = sql & ab.SqlQueryText.SectionQuery13()
        sql = sql & ab.SqlQueryText.SectionQuery14()
        sql = sql & ab.SqlQueryText.SectionQuery15()
        sql = sql & ab.SqlQueryText.SectionQuery16()
        sql = sql & ab.SqlQueryText.SectionQuery17()
        sql = sql & ab.SqlQueryText.SectionQuery18()
        sql = sql & ab.SqlQueryText.SectionQuery19()
        sql = sql & ab.SqlQueryText.SectionQuery20()
        sql = sql & ab.SqlQueryText.SectionQuery21()
        sql = sql & ab.SqlQueryText.SectionQuery22()
        sql = sql & ab.SqlQueryText.SectionQuery23()
        sql = sql & ab.SqlQueryText.SectionQuery24()
        sql = sql & ab.SqlQueryText.SectionQuery25()
        sql = sql & ab.SqlQueryText.SectionQuery26()
        sql = sql & ab.SqlQueryText.SectionQuery27()
        sql = sql & ab.SqlQueryText.SectionQuery28()
        sql = sql & ab.SqlQueryText.SectionQuery29()
        sql = sql & ab.SqlQueryText.SectionQuery30()
        sql = sql & ab.SqlQueryText.SectionQuery31()
        sql = sql & ab.SqlQueryText.SectionQuery32()
        sql = sql & ab.SqlQueryText.SectionQuery33()
        sql = sql & ab.SqlQueryText.SectionQuery34()
        sql = sql & ab.SqlQueryText.SectionQuery35()
        sql = sql & ab.SqlQueryText.SectionQuery36()
        sql = sql & ab.SqlQueryText.SectionQuery37()
        sql = sql & ab.SqlQueryText.SectionQuery38()
        sql = sql & ab.SqlQueryText.SectionQuery39()
        sql = sql & ab.SqlQueryText.SectionQuery40()
        sql = sql & ab.SqlQueryText.SectionQuery41()
        sql = sql & ab.SqlQueryText.SectionQuery42()
        sql = sql & ab.SqlQueryText.SectionQuery43()
        sql = sql & ab.SqlQueryText.SectionQuery44()
        sql = sql & ab.SqlQueryText.SectionQuery45()
        sql = sql & ab.SqlQueryText.SectionQuery46()
        sql = sql & ab.SqlQueryText.SectionQuery47()
        sql = sql & ab.SqlQueryText.SectionQuery48()
        sql = sql & ab.SqlQueryText.SectionQuery49()
        sql = sql & ab.SqlQueryText.SectionQuery50()
        sql = sql & ab.SqlQueryText.SectionQuery51()
        sql = sql & ab.SqlQueryText.SectionQuery52()
        sql = sql & ab.SqlQueryText.SectionQuery53()
        sql = sql & ab.SqlQueryText.SectionQuery54()
        sql = sql & ab.SqlQueryText.SectionQuery55()
        sql = sql & ab.SqlQueryText.SectionQuery56()
        sql = sql & ab.SqlQueryText.SectionQuery57()
        sql = sql & ab.SqlQueryText.SectionQuery58()
        sql = sql & ab.SqlQueryText.SectionQuery59()
        sql = sql & ab.SqlQueryText.SectionQuery60()
        sql = sql & ab.SqlQueryText.SectionQuery61()
        sql = sql & ab.SqlQueryText.SectionQuery62()
        sql = sql & ab.SqlQueryText.SectionQuery63()
        sql = sql & ab.SqlQueryText.SectionQuery64()
        sql = sql & ab.SqlQueryText.SectionQuery65()
        sql = sql & ab.SqlQueryText.SectionQuery66()
        sql = sql & ab.SqlQueryText.SectionQuery67()
        sql = sql & ab.SqlQueryText.SectionQuery68()
        sql = sql & ab.SqlQueryText.SectionQuery69()
        sql = sql & ab.SqlQueryText.SectionQuery70()
        sql = sql & ab.SqlQueryText.SectionQuery71()
        sql = sql & ab.SqlQueryText.SectionQuery72()
        ' `QueryEnd` is the same closing piece used by `RunCommonQuery`.
        sql = sql & ab.SqlQueryText.QueryEnd()
        ' Building the string above happens outside the `Try`, so only a failure while executing
        ' or deleting becomes a False result.
        Try
            _command.CommandText = sql
            ' A negative count sends the method to delete from the section table. Any other count
            ' leaves the table as it is.
            If _command.ExecuteNonQuery() < 0 Then
                Call DeleteFrom(ab.SqlQueryText.SectionTableName())
            End If
        Catch ex As Exception
            ' Failure is reported only by the False return. `WriteCJTSTA` ignores that value, so a
            ' failure here does not change its return code.
            result = False
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Writes the elements of `CJTSTAdata` from index 1 up to its upper bound as rows, one insert
    ''' per element. Returns 0 on success, the `ErrorCode` of a `SQLiteException`, 10000 for any
    ''' other exception, or a negative count if the last insert reported one.
    ''' </summary>
    Public Function WriteCJTSTA(ByVal CJTSTAdata() As FileFormat.CJTSTAxStructure) As Integer
        Dim sql As String
        ' Stays 0 for an empty or null input. The write loop overwrites it on every row.
        Dim returnCode As Integer = 0
        ' With `AutoAccess` on, this method owns the connection for its whole run. Each exit path
        ' below must call `Close` to match this `Open`.
        If AutoAccess = True Then
            Call Open()
        End If
        ' Runs before the empty-input check, so the section statement executes even when there is
        ' nothing to insert. Its Boolean result is not checked.
        RunSectionQuery()

        ' Element 0 is never written. An array whose upper bound is 0 (only element 0) counts as
        ' empty, the same as `Nothing`. Example: an array declared with upper bound 3 writes
        ' elements 1, 2 and 3.
        If CJTSTAdata Is Nothing OrElse UBound(CJTSTAdata) < 1 Then
            ' This early return must close the connection itself, because the `Close` further down
            ' is never reached on this path.
            If AutoAccess = True Then
                Call Close()
            End If
            ' Returns 0, so an empty input looks like success to the caller. `UpdateJobInfo` and
            ' `WritePolygonAndDetailArrays` are skipped on this path.
            Return returnCode
        End If

        ' The insert text is assembled once from 150 pieces, in order, and reused for every row.
        ' Only the bound parameter values change between rows.
        sql = ab.SqlQueryText.InsertQuery1()
        sql = sql & ab.SqlQueryText.InsertQuery2()
        sql = sql & ab.SqlQueryText.InsertQuery3()
        sql = sql & ab.SqlQueryText.InsertQuery4()
        sql = sql & ab.SqlQueryText.InsertQuery5()
        sql = sql & ab.SqlQueryText.InsertQuery6()
        sql = sql & ab.SqlQueryText.InsertQuery7()
        sql = sql & ab.SqlQueryText.InsertQuery8()
        sql = sql & ab.SqlQueryText.InsertQuery9()
        sql = sql & ab.SqlQueryText.InsertQuery10()
        sql = sql & ab.SqlQueryText.InsertQuery11()
        sql = sql & ab.SqlQueryText.InsertQuery12()
        sql = sql & ab.SqlQueryText.InsertQuery13()
        sql = sql & ab.SqlQueryText.InsertQuery14()
        sql = sql & ab.SqlQueryText.InsertQuery15()
        sql = sql & ab.SqlQueryText.InsertQuery16()
        sql = sql & ab.SqlQueryText.InsertQuery17()
        sql = sql & ab.SqlQueryText.InsertQuery18()
        sql = sql & ab.SqlQueryText.InsertQuery19()
        sql = sql & ab.SqlQueryText.InsertQuery20()
        sql = sql & ab.SqlQueryText.InsertQuery21()
        sql = sql & ab.SqlQueryText.InsertQuery22()
        sql = sql & ab.SqlQueryText.InsertQuery23()
        sql = sql & ab.SqlQueryText.InsertQuery24()
        sql = sql & ab.SqlQueryText.InsertQuery25()
        sql = sql & ab.SqlQueryText.InsertQuery26()
        sql = sql & ab.SqlQueryText.InsertQuery27()
        sql = sql & ab.SqlQueryText.InsertQuery28()
        sql = sql & ab.SqlQueryText.InsertQuery29()
        sql = sql & ab.SqlQueryText.InsertQuery30()
        sql = sql & ab.SqlQueryText.InsertQuery31()
        sql = sql & ab.SqlQueryText.InsertQuery32()
        sql = sql & ab.SqlQueryText.InsertQuery33()
        sql = sql & ab.SqlQueryText.InsertQuery34()
        sql = sql & ab.SqlQueryText.InsertQuery35()
        sql = sql & ab.SqlQueryText.InsertQuery36()
        sql = sql & ab.SqlQueryText.InsertQuery37()
        sql = sql & ab.SqlQueryText.InsertQuery38()
        sql = sql & ab.SqlQueryText.InsertQuery39()
        sql = sql & ab.SqlQueryText.InsertQuery40()
        sql = sql & ab.SqlQueryText.InsertQuery41()
        sql = sql & ab.SqlQueryText.InsertQuery42()
        sql = sql & ab.SqlQueryText.InsertQuery43()
        sql = sql & ab.SqlQueryText.InsertQuery44()
        sql = sql & ab.SqlQueryText.InsertQuery45()
        sql = sql & ab.SqlQueryText.InsertQuery46()
        sql = sql & ab.SqlQueryText.InsertQuery47()
        sql = sql & ab.SqlQueryText.InsertQuery48()
        sql = sql & ab.SqlQueryText.InsertQuery49()
        sql = sql & ab.SqlQueryText.InsertQuery50()
        sql = sql & ab.SqlQueryText.InsertQuery51()
        sql = sql & ab.SqlQueryText.InsertQuery52()
        sql = sql & ab.SqlQueryText.InsertQuery53()
        sql = sql & ab.SqlQueryText.InsertQuery54()
        sql = sql & ab.SqlQueryText.InsertQuery55()
        sql = sql & ab.SqlQueryText.InsertQuery56()
        sql = sql & ab.SqlQueryText.InsertQuery57()
        sql = sql & ab.SqlQueryText.InsertQuery58()
        sql = sql & ab.SqlQueryText.InsertQuery59()
        sql = sql & ab.SqlQueryText.InsertQuery60()
        sql = sql & ab.SqlQueryText.InsertQuery61()
        sql = sql & ab.SqlQueryText.InsertQuery62()
        sql = sql & ab.SqlQueryText.InsertQuery63()
        sql = sql & ab.SqlQueryText.InsertQuery64()
        sql = sql & ab.SqlQueryText.InsertQuery65()
        sql = sql & ab.SqlQueryText.InsertQuery66()
        sql = sql & ab.SqlQueryText.InsertQuery67()
        sql = sql & ab.SqlQueryText.InsertQuery68()
        sql = sql & ab.SqlQueryText.InsertQuery69()
        sql = sql & ab.SqlQueryText.InsertQuery70()
        sql = sql & ab.SqlQueryText.InsertQuery71()
        sql = sql & ab.SqlQueryText.InsertQuery72()
        sql = sql & ab.SqlQueryText.InsertQuery73()
        sql = sql & ab.SqlQueryText.InsertQuery74()
        sql = sql & ab.SqlQueryText.InsertQuery75()
        sql = sql & ab.SqlQueryText.InsertQuery76()
        sql = sql & ab.SqlQueryText.InsertQuery77()
        sql = sql & ab.SqlQueryText.InsertQuery78()
        sql = sql & ab.SqlQueryText.InsertQuery79()
        sql = sql & ab.SqlQueryText.InsertQuery80()
        sql = sql & ab.SqlQueryText.InsertQuery81()
        sql = sql & ab.SqlQueryText.InsertQuery82()
        sql = sql & ab.SqlQueryText.InsertQuery83()
        sql = sql & ab.SqlQueryText.InsertQuery84()
        sql = sql & ab.SqlQueryText.InsertQuery85()
        sql = sql & ab.SqlQueryText.InsertQuery86()
        sql = sql & ab.SqlQueryText.InsertQuery87()
        sql = sql & ab.SqlQueryText.InsertQuery88()
        sql = sql & ab.SqlQueryText.InsertQuery89()
        sql = sql & ab.SqlQueryText.InsertQuery90()
        sql = sql & ab.SqlQueryText.InsertQuery91()
        sql = sql & ab.SqlQueryText.InsertQuery92()
        sql = sql & ab.SqlQueryText.InsertQuery93()
        sql = sql & ab.SqlQueryText.InsertQuery94()
        sql = sql & ab.SqlQueryText.InsertQuery95()
        sql = sql & ab.SqlQueryText.InsertQuery96()
        sql = sql & ab.SqlQueryText.InsertQuery97()
        sql = sql & ab.SqlQueryText.InsertQuery98()
        sql = sql & ab.SqlQueryText.InsertQuery99()
        sql = sql & ab.SqlQueryText.InsertQuery100()
        sql = sql & ab.SqlQueryText.InsertQuery101()
        sql = sql & ab.SqlQueryText.InsertQuery102()
        sql = sql & ab.SqlQueryText.InsertQuery103()
        sql = sql & ab.SqlQueryText.InsertQuery104()
        sql = sql & ab.SqlQueryText.InsertQuery105()
        sql = sql & ab.SqlQueryText.InsertQuery106()
        sql = sql & ab.SqlQueryText.InsertQuery107()
        sql = sql & ab.SqlQueryText.InsertQuery108()
        sql = sql & ab.SqlQueryText.InsertQuery109()
        sql = sql & ab.SqlQueryText.InsertQuery110()
        sql = sql & ab.SqlQueryText.InsertQuery111()
        sql = sql & ab.SqlQueryText.InsertQuery112()
        sql = sql & ab.SqlQueryText.InsertQuery113()
        sql = sql & ab.SqlQueryText.InsertQuery114()
        sql = sql & ab.SqlQueryText.InsertQuery115()
        sql = sql & ab.SqlQueryText.InsertQuery116()
        sql = sql & ab.SqlQueryText.InsertQuery117()
        sql = sql & ab.SqlQueryText.InsertQuery118()
        sql = sql & ab.SqlQueryText.InsertQuery119()
        sql = sql & ab.SqlQueryText.InsertQuery120()
        sql = sql & ab.SqlQueryText.InsertQuery121()
        sql = sql & ab.SqlQueryText.InsertQuery122()
        sql = sql & ab.SqlQueryText.InsertQuery123()
        sql = sql & ab.SqlQueryText.InsertQuery124()
        sql = sql & ab.SqlQueryText.InsertQuery125()
        sql = sql & ab.SqlQueryText.InsertQuery126()
        sql = sql & ab.SqlQueryText.InsertQuery127()
        sql = sql & ab.SqlQueryText.InsertQuery128()
        sql = sql & ab.SqlQueryText.InsertQuery129()
        sql = sql & ab.SqlQueryText.InsertQuery130()
        sql = sql & ab.SqlQueryText.InsertQuery131()
        sql = sql & ab.SqlQueryText.InsertQuery132()
        sql = sql & ab.SqlQueryText.InsertQuery133()
        sql = sql & ab.SqlQueryText.InsertQuery134()
        sql = sql & ab.SqlQueryText.InsertQuery135()
        sql = sql & ab.SqlQueryText.InsertQuery136()
        sql = sql & ab.SqlQueryText.InsertQuery137()
        sql = sql & ab.SqlQueryText.InsertQuery138()
        sql = sql & ab.SqlQueryText.InsertQuery139()
        sql = sql & ab.SqlQueryText.InsertQuery140()
        sql = sql & ab.SqlQueryText.InsertQuery141()
        sql = sql & ab.SqlQueryText.InsertQuery142()
        sql = sql & ab.SqlQueryText.InsertQuery143()
        sql = sql & ab.SqlQueryText.InsertQuery144()
        sql = sql & ab.SqlQueryText.InsertQuery145()
        sql = sql & ab.SqlQueryText.InsertQuery146()
        sql = sql & ab.SqlQueryText.InsertQuery147()
        sql = sql & ab.SqlQueryText.InsertQuery148()
        sql = sql & ab.SqlQueryText.InsertQuery149()
        sql = sql & ab.SqlQueryText.InsertQuery150()
        ' One `Try` wraps the whole loop, so the first exception stops all remaining rows. Rows
        ' already executed before the failure are not undone in this method.
        Try
            ' The upper bound is read once. The loop runs from 1 through this value inclusive,
            ' matching the 1-based layout checked above.
            Dim lastIndex As Integer = UBound(CJTSTAdata)
            For i1 = 1 To lastIndex
                ' Clearing at the top of each pass keeps values from the previous row, or from any
                ' earlier use of the shared `_command`, out of this insert.
                _command.Parameters.Clear()
                ' The loop position itself is stored as the row index, so the row's index equals
                ' its array position: element 3 is written with index 3. The parameter is declared
                ' as `Int16`.
                _command.Parameters.Add(ab.SqlQueryText.ParamIndex(), DbType.Int16).Value = i1
                ' Each parameter name comes from an `ab.SqlQueryText` `Param` function and must
                ' match a placeholder in the assembled insert text. Renaming either side alone
                ' breaks the binding.
                _command.Parameters.Add(ab.SqlQueryText.ParamFugo(), DbType.String).Value = CJTSTAdata(i1).Fugo
                _command.Parameters.Add(ab.SqlQueryText.ParamType(), DbType.String).Value = CJTSTAdata(i1).Type
                _command.Parameters.Add(ab.SqlQueryText.ParamBoltKei(), DbType.String).Value = CJTSTAdata(i1).BoltKEI
                _command.Parameters.Add(ab.SqlQueryText.ParamBoltMate(), DbType.String).Value = CJTSTAdata(i1).BoltMate
                ' `PlateMM` is the only field bound as `Int32`. The other integer fields in this
                ' block are bound as `Int16`.
                _command.Parameters.Add(ab.SqlQueryText.ParamPlateMM(), DbType.Int32).Value = CJTSTAdata(i1).PlateMM
                ' Sizes and distances from here on are bound as `Double`. Counts and flags are
                ' bound as `Int16`.
                _command.Parameters.Add(ab.SqlQueryText.ParamShapeHX(), DbType.Double).Value = CJTSTAdata(i1).ShapeHX
                _command.Parameters.Add(ab.SqlQueryText.ParamShapeHY(), DbType.Double).Value = CJTSTAdata(i1).ShapeHY
                _command.Parameters.Add(ab.SqlQueryText.ParamShapeClearance(), DbType.Double).Value = CJTSTAdata(i1).ShapeClearance
                ' X flange group: the zigzag flag and the `nf`/`mf` counts come first as `Int16`,
                ' followed by the gauges, pitch, edge distance and the outside and inside plate
                ' thickness, width and length as `Double`.
                _command.Parameters.Add(ab.SqlQueryText.ParamXFlangeIsZigzag(), DbType.Int16).Value = CJTSTAdata(i1).XFlange.isZigzag
                _command.Parameters.Add(ab.SqlQueryText.ParamXFlangeNf(), DbType.Int16).Value = CJTSTAdata(i1).XFlange.nf
                _command.Parameters.Add(ab.SqlQueryText.ParamXFlangeMf(), DbType.Int16).Value = CJTSTAdata(i1).XFlange.mf
                _command.Parameters.Add(ab.SqlQueryText.ParamXFlangeKubiL(), DbType.Double).Value = CJTSTAdata(i1).XFlange.KubiL                                         ''首長さ
                _command.Parameters.Add(ab.SqlQueryText.ParamXFlangeG1(), DbType.Double).Value = CJTSTAdata(i1).XFlange.g1                                         ''gage1
                _command.Parameters.Add(ab.SqlQueryText.ParamXFlangeG2(), DbType.Double).Value = CJTSTAdata(i1).XFlange.g2                                         ''gage2
                _command.Parameters.Add(ab.SqlQueryText.ParamXFlangePitch(), DbType.Double).Value = CJTSTAdata(i1).XFlange.pitch
                _command.Parameters.Add(ab.SqlQueryText.ParamXFlangeE1(), DbType.Double).Value = CJTSTAdata(i1).XFlange.e1
                _command.Parameters.Add(ab.SqlQueryText.ParamXFlangeOutsideThickness(), DbType.Double).Value = CJTSTAdata(i1).XFlange.OutsideThickness
                _command.Parameters.Add(ab.SqlQueryText.ParamXFlangeOutsideWidth(), DbType.Double).Value = CJTSTAdata(i1).XFlange.OutsideWidth
                _command.Parameters.Add(ab.SqlQueryText.ParamXFlangeOutsideLength(), DbType.Double).Value = CJTSTAdata(i1).XFlange.OutsideLength
                _command.Parameters.Add(ab.SqlQueryText.ParamXFlangeInsideThickness(), DbType.Double).Value = CJTSTAdata(i1).XFlange.InsideThickness
                _command.Parameters.Add(ab.SqlQueryText.ParamXFlangeInsideWidth(), DbType.Double).Value = CJTSTAdata(i1).XFlange.InsideWidth
                _command.Parameters.Add(ab.SqlQueryText.ParamXFlangeInsideLength(), DbType.Double).Value = CJTSTAdata(i1).XFlange.InsideLength
                ' X web H3 group: the `mw`/`nw` counts first, then the measurements and the plate
                ' thickness, width and length. The H4 group that follows repeats this layout field
                ' for field.
                _command.Parameters.Add(ab.SqlQueryText.ParamXWebH3Mw(), DbType.Int16).Value = CJTSTAdata(i1).XWebH3.mw
                _command.Parameters.Add(ab.SqlQueryText.ParamXWebH3Nw(), DbType.Int16).Value = CJTSTAdata(i1).XWebH3.nw
                _command.Parameters.Add(ab.SqlQueryText.ParamXWebH3KubiL(), DbType.Double).Value = CJTSTAdata(i1).XWebH3.KubiL                                         ''首長さ
                _command.Parameters.Add(ab.SqlQueryText.ParamXWebH3PC(), DbType.Double).Value = CJTSTAdata(i1).XWebH3.pC                                         ''PitchCent
                _command.Parameters.Add(ab.SqlQueryText.ParamXWebH3PL(), DbType.Double).Value = CJTSTAdata(i1).XWebH3.pL                                         ''PitchLength
                _command.Parameters.Add(ab.SqlQueryText.ParamXWebH3E1(), DbType.Double).Value = CJTSTAdata(i1).XWebH3.e1
                _command.Parameters.Add(ab.SqlQueryText.ParamXWebH3PlateThickness(), DbType.Double).Value = CJTSTAdata(i1).XWebH3.PlateThickness
                _command.Parameters.Add(ab.SqlQueryText.ParamXWebH3PlateWidth(), DbType.Double).Value = CJTSTAdata(i1).XWebH3.PlateWidth
                _command.Parameters.Add(ab.SqlQueryText.ParamXWebH3PlateLength(), DbType.Double).Value = CJTSTAdata(i1).XWebH3.PlateLength
                ' X web H4 group, bound in the same order and with the same types as the H3 group
                ' above.
                _command.Parameters.Add(ab.SqlQueryText.ParamXWebH4Mw(), DbType.Int16).Value = CJTSTAdata(i1).XWebH4.mw
                _command.Parameters.Add(ab.SqlQueryText.ParamXWebH4Nw(), DbType.Int16).Value = CJTSTAdata(i1).XWebH4.nw
                _command.Parameters.Add(ab.SqlQueryText.ParamXWebH4KubiL(), DbType.Double).Value = CJTSTAdata(i1).XWebH4.KubiL                                         ''首長さ
                _command.Parameters.Add(ab.SqlQueryText.ParamXWebH4PC(), DbType.Double).Value = CJTSTAdata(i1).XWebH4.pC                                         ''PitchCent
                _command.Parameters.Add(ab.SqlQueryText.ParamXWebH4PL(), DbType.Double).Value = CJTSTAdata(i1).XWebH4.pL                                         ''PitchLength
                _command.Parameters.Add(ab.SqlQueryText.ParamXWebH4E1(), DbType.Double).Value = CJTSTAdata(i1).XWebH4.e1
                _command.Parameters.Add(ab.SqlQueryText.ParamXWebH4PlateThickness(), DbType.Double).Value = CJTSTAdata(i1).XWebH4.PlateThickness
                _command.Parameters.Add(ab.SqlQueryText.ParamXWebH4PlateWidth(), DbType.Double).Value = CJTSTAdata(i1).XWebH4.PlateWidth
                _command.Parameters.Add(ab.SqlQueryText.ParamXWebH4PlateLength(), DbType.Double).Value = CJTSTAdata(i1).XWebH4.PlateLength
                ' The Y flange group mirrors the X flange group exactly. Only the source member
                ' and the parameter names differ.
                _command.Parameters.Add(ab.SqlQueryText.ParamYFlangeIsZigzag(), DbType.Int16).Value = CJTSTAdata(i1).YFlange.isZigzag
                _command.Parameters.Add(ab.SqlQueryText.ParamYFlangeNf(), DbType.Int16).Value = CJTSTAdata(i1).YFlange.nf
                _command.Parameters.Add(ab.SqlQueryText.ParamYFlangeMf(), DbType.Int16).Value = CJTSTAdata(i1).YFlange.mf
                _command.Parameters.Add(ab.SqlQueryText.ParamYFlangeKubiL(), DbType.Double).Value = CJTSTAdata(i1).YFlange.KubiL                                         ''首長さ
                _command.Parameters.Add(ab.SqlQueryText.ParamYFlangeG1(), DbType.Double).Value = CJTSTAdata(i1).YFlange.g1                                         ''gage1
                _command.Parameters.Add(ab.SqlQueryText.ParamYFlangeG2(), DbType.Double).Value = CJTSTAdata(i1).YFlange.g2                                         ''gage2
                _command.Parameters.Add(ab.SqlQueryText.ParamYFlangePitch(), DbType.Double).Value = CJTSTAdata(i1).YFlange.pitch
                _command.Parameters.Add(ab.SqlQueryText.ParamYFlangeE1(), DbType.Double).Value = CJTSTAdata(i1).YFlange.e1
                _command.Parameters.Add(ab.SqlQueryText.ParamYFlangeOutsideThickness(), DbType.Double).Value = CJTSTAdata(i1).YFlange.OutsideThickness
                _command.Parameters.Add(ab.SqlQueryText.ParamYFlangeOutsideWidth(), DbType.Double).Value = CJTSTAdata(i1).YFlange.OutsideWidth
                _command.Parameters.Add(ab.SqlQueryText.ParamYFlangeOutsideLength(), DbType.Double).Value = CJTSTAdata(i1).YFlange.OutsideLength
                _command.Parameters.Add(ab.SqlQueryText.ParamYFlangeInsideThickness(), DbType.Double).Value = CJTSTAdata(i1).YFlange.InsideThickness
                _command.Parameters.Add(ab.SqlQueryText.ParamYFlangeInsideWidth(), DbType.Double).Value = CJTSTAdata(i1).YFlange.InsideWidth
                _command.Parameters.Add(ab.SqlQueryText.ParamYFlangeInsideLength(), DbType.Double).Value = CJTSTAdata(i1).YFlange.InsideLength
                ' Y web H3 group, laid out like the X web H3 group.
                _command.Parameters.Add(ab.SqlQueryText.ParamYWebH3Mw(), DbType.Int16).Value = CJTSTAdata(i1).YWebH3.mw
                _command.Parameters.Add(ab.SqlQueryText.ParamYWebH3Nw(), DbType.Int16).Value = CJTSTAdata(i1).YWebH3.nw
                _command.Parameters.Add(ab.SqlQueryText.ParamYWebH3KubiL(), DbType.Double).Value = CJTSTAdata(i1).YWebH3.KubiL                                        ''首長さ
                _command.Parameters.Add(ab.SqlQueryText.ParamYWebH3PC(), DbType.Double).Value = CJTSTAdata(i1).YWebH3.pC                                        ''PitchCent
                _command.Parameters.Add(ab.SqlQueryText.ParamYWebH3PL(), DbType.Double).Value = CJTSTAdata(i1).YWebH3.pL                                        ''PitchLength
                _command.Parameters.Add(ab.SqlQueryText.ParamYWebH3E1(), DbType.Double).Value = CJTSTAdata(i1).YWebH3.e1
                _command.Parameters.Add(ab.SqlQueryText.ParamYWebH3PlateThickness(), DbType.Double).Value = CJTSTAdata(i1).YWebH3.PlateThickness
                _command.Parameters.Add(ab.SqlQueryText.ParamYWebH3PlateWidth(), DbType.Double).Value = CJTSTAdata(i1).YWebH3.PlateWidth
                _command.Parameters.Add(ab.SqlQueryText.ParamYWebH3PlateLength(), DbType.Double).Value = CJTSTAdata(i1).YWebH3.PlateLength
                ' Y web H4 group, laid out like the X web H4 group. This is the last nested group
                ' before the row's active flag.
                _command.Parameters.Add(ab.SqlQueryText.ParamYWebH4Mw(), DbType.Int16).Value = CJTSTAdata(i1).YWebH4.mw
                _command.Parameters.Add(ab.SqlQueryText.ParamYWebH4Nw(), DbType.Int16).Value = CJTSTAdata(i1).YWebH4.nw
                _command.Parameters.Add(ab.SqlQueryText.ParamYWebH4KubiL(), DbType.Double).Value = CJTSTAdata(i1).YWebH4.KubiL                                         ''首長さ
                _command.Parameters.Add(ab.SqlQueryText.ParamYWebH4PC(), DbType.Double).Value = CJTSTAdata(i1).YWebH4.pC                                         ''PitchCent
                _command.Parameters.Add(ab.SqlQueryText.ParamYWebH4PL(), DbType.Double).Value = CJTSTAdata(i1).YWebH4.pL                                         ''PitchLength
                _command.Parameters.Add(ab.SqlQueryText.ParamYWebH4E1(), DbType.Double).Value = CJTSTAdata(i1).YWebH4.e1
                _command.Parameters.Add(ab.SqlQueryText.ParamYWebH4PlateThickness(), DbType.Double).Value = CJTSTAdata(i1).YWebH4.PlateThickness
                _command.Parameters.Add(ab.SqlQueryText.ParamYWebH4PlateWidth(), DbType.Double).Value = CJTSTAdata(i1).YWebH4.PlateWidth
                _command.Parameters.Add(ab.SqlQueryText.ParamYWebH4PlateLength(), DbType.Double).Value = CJTSTAdata(i1).YWebH4.PlateLength
                ' `ActiveFlag` is the final parameter and is bound as `Int16`.
                _command.Parameters.Add(ab.SqlQueryText.ParamActiveFlag(), DbType.Int16).Value = CJTSTAdata(i1).ActiveFlag
                ' The text is set again on every pass because `_command` is shared. Setting it
                ' inside the loop keeps each insert on this statement.
                _command.CommandText = sql
                ' Each pass overwrites `returnCode`, so after the loop only the last row's result
                ' remains.
                returnCode = _command.ExecuteNonQuery()
                ' A positive row count becomes 0, and 0 stays 0. A negative count is kept, and it
                ' survives only if it comes from the last row. Example: counts 1, 1, 1 give 0;
                ' counts -1, 1 also give 0; counts 1, -1 give -1.
                If returnCode > 0 Then returnCode = 0
            Next
        Catch ex As SQLiteException
            ' The SQLite error code becomes the return value, and `_lastErrorMessage` is left
            ' unchanged on this path.
            returnCode = ex.ErrorCode
        Catch ex As Exception
            ' Non-SQLite failures keep their message in `_lastErrorMessage` and return 10000, so
            ' callers can tell them apart from SQLite error codes.
            _lastErrorMessage = ex.Message
            returnCode = 10000
        End Try
        ' `_succeeded` is only ever cleared here, never set to True, so once it is False it stays
        ' False until other code resets it.
        If returnCode <> 0 Then _succeeded = False

        ' Closing happens before the follow-up calls below, so with `AutoAccess` on they run after
        ' this method has closed its connection.
        If AutoAccess = True Then
            Call Close()
        End If
        ' The follow-up steps run only for a zero code: at least one row was written and the last
        ' insert reported no negative count. An empty input returns earlier and never gets here.
        If returnCode = 0 Then
            ' Called first, so the job information is updated before the polygon and detail arrays
            ' are written.
            Call UpdateJobInfo()
            ' The Boolean passed on is the opposite of `StaChangePolyCalc1`: the flag set passes
            ' False, and the flag clear passes True.
            If BasicTool.DevelopmentFlag.StaChangePolyCalc1 Then
                Call WritePolygonAndDetailArrays(False)
            Else
                Call WritePolygonAndDetailArrays(True)
            End If
        End If

        ' 0 for success or empty input; otherwise a SQLite error code, 10000, or a negative count
        ' from the final insert.
        Return returnCode
    End Function

End Class
