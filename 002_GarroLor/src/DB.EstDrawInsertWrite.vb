' Writes one drawing-placement record into a SQLite job table, after preparing that table through
' SetProperty. WriteEstEstDrawInsert opens the connection when AutoAccess is set and calls
' SetProperty. It then builds a parameterised statement from query fragments and the JobTableId
' value, binds the record's fields, runs it on the shared _command and turns the row count or
' exception into a result code. SetProperty reads the stored version for the BaseKind and runs its
' own prepared statement; when that statement reports a negative count, it updates fields by
' version and deletes rows for the BaseKind. Both methods reuse _command, so each sets its own
' CommandText before executing.
Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Data.SQLite
Imports SCLib4

Partial Public Class DB

    '図面配置データの書込み
    Public Function WriteEstEstDrawInsert(ByVal BaseKind As Integer, ByVal wdata As FileFormat.EstDrawInsertFuseJikuxStructure) As Integer

        ' The job table id is spliced into the statement text, right after the first fragment,
        ' rather than bound as a parameter.
        Dim JobID As String = Queries.SqlQueryText.JobTableId()
        ' Result code: 0 means success. 10000 means no row was written or a non-SQLite exception
        ' occurred. Any other value is a SQLite error code, or a negative count passed through
        ' unchanged.
        Dim Ecd As Integer = 0

        ' When AutoAccess is False, the caller must already have opened the connection, because
        ' SetProperty and the write both use _command straight away.
        If AutoAccess = True Then Open()

        ' SetProperty runs before the Nothing check, so the table preparation happens even when
        ' there is no record to write. Its Boolean result is not examined here, and the write goes
        ' ahead either way.
        SetProperty(BaseKind)

        ' A Nothing record is not an error: the connection is closed if it was opened here, and 0
        ' is returned without running the write or UpdateJobInfo.
        If wdata Is Nothing Then
            If AutoAccess = True Then Close()
            WriteEstEstDrawInsert = Ecd
            Exit Function
        End If

        ' The statement is assembled from 97 fragments in a fixed order. The parameter names bound
        ' below must match the placeholders these fragments contain.
        Dim SqlStr1 As String = Queries.SqlQueryText.DrawInsertSql01() + JobID + Queries.SqlQueryText.DrawInsertSql02()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql03()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql04()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql05()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql06()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql07()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql08()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql09()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql10()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql11()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql12()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql13()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql14()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql15()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql16()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql17()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql18()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql19()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql20()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql21()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql22()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql23()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql24()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql25()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql26()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql27()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql28()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql29()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql30()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql31()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql32()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql33()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql34()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql35()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql36()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql37()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql38()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql39()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql40()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql41()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql42()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql43()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql44()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql45()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql46()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql47()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql48()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql49()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql50()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql51()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql52()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql53()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql54()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql55()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql56()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql57()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql58()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql59()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql60()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql61()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql62()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql63()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql64()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql65()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql66()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql67()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql68()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql69()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql70()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql71()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql72()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql73()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql74()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql75()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql76()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql77()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql78()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql79()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql80()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql81()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql82()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql83()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql84()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql85()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql86()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql87()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql88()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql89()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql90()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql91()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql92()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql93()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql94()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql95()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql96()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.DrawInsertSql97()

        Try

            ' _command is shared with SetProperty and earlier calls, so leftover parameters are
            ' removed before binding this record's 47 values.
            _command.Parameters.Clear()

            ' BaseKind comes from the argument, not from wdata, so the row is stored under the
            ' kind the caller passed, which is also the kind SetProperty prepared.
            _command.Parameters.Add(Queries.SqlQueryText.ParamBaseKind(), DbType.Int16).Value = BaseKind
            _command.Parameters.Add(Queries.SqlQueryText.ParamZumenBaseKind(), DbType.Int16).Value = wdata.ZumenBaseKind
            _command.Parameters.Add(Queries.SqlQueryText.ParamIpos(), DbType.Int16).Value = wdata.Ipos
            _command.Parameters.Add(Queries.SqlQueryText.ParamTitle1(), DbType.String).Value = wdata.Title1
            _command.Parameters.Add(Queries.SqlQueryText.ParamTitle2(), DbType.String).Value = wdata.Title2
            _command.Parameters.Add(Queries.SqlQueryText.ParamTitle3(), DbType.String).Value = wdata.Title3
            ' The coordinate and flag values are declared as Int16, so they are expected to fit in
            ' the 16-bit range.
            _command.Parameters.Add(Queries.SqlQueryText.ParamXs(), DbType.Int16).Value = wdata.Xs
            _command.Parameters.Add(Queries.SqlQueryText.ParamXe(), DbType.Int16).Value = wdata.Xe
            _command.Parameters.Add(Queries.SqlQueryText.ParamYs(), DbType.Int16).Value = wdata.Ys
            _command.Parameters.Add(Queries.SqlQueryText.ParamYe(), DbType.Int16).Value = wdata.Ye
            _command.Parameters.Add(Queries.SqlQueryText.ParamXXs(), DbType.Int16).Value = wdata.XXs
            _command.Parameters.Add(Queries.SqlQueryText.ParamXXe(), DbType.Int16).Value = wdata.XXe
            _command.Parameters.Add(Queries.SqlQueryText.ParamXYs(), DbType.Int16).Value = wdata.XYs
            _command.Parameters.Add(Queries.SqlQueryText.ParamXYe(), DbType.Int16).Value = wdata.XYe
            _command.Parameters.Add(Queries.SqlQueryText.ParamYXs(), DbType.Int16).Value = wdata.YXs
            _command.Parameters.Add(Queries.SqlQueryText.ParamYXe(), DbType.Int16).Value = wdata.YXe
            _command.Parameters.Add(Queries.SqlQueryText.ParamYYs(), DbType.Int16).Value = wdata.YYs
            _command.Parameters.Add(Queries.SqlQueryText.ParamYYe(), DbType.Int16).Value = wdata.YYe
            _command.Parameters.Add(Queries.SqlQueryText.ParamZs(), DbType.Int16).Value = wdata.Zs
            _command.Parameters.Add(Queries.SqlQueryText.ParamZe(), DbType.Int16).Value = wdata.Ze
            _command.Parameters.Add(Queries.SqlQueryText.ParamViewRCZ(), DbType.Int16).Value = wdata.ViewRCZ
            _command.Parameters.Add(Queries.SqlQueryText.ParamViewSZ(), DbType.Int16).Value = wdata.ViewSZ
            ' The distances, scales and levels below are bound as Double, unlike the integer
            ' position and on/off fields.
            _command.Parameters.Add(Queries.SqlQueryText.ParamIdst(), DbType.Double).Value = wdata.Idst
            _command.Parameters.Add(Queries.SqlQueryText.ParamIkyori(), DbType.Double).Value = wdata.Ikyori
            _command.Parameters.Add(Queries.SqlQueryText.ParamScale1(), DbType.Double).Value = wdata.Scale1
            _command.Parameters.Add(Queries.SqlQueryText.ParamScale2(), DbType.Double).Value = wdata.Scale2
            _command.Parameters.Add(Queries.SqlQueryText.ParamZumenOnOff1(), DbType.Int16).Value = wdata.ZumenOnOff1
            _command.Parameters.Add(Queries.SqlQueryText.ParamZumenOnOff2(), DbType.Int16).Value = wdata.ZumenOnOff2
            _command.Parameters.Add(Queries.SqlQueryText.ParamZumenOnOff3(), DbType.Int16).Value = wdata.ZumenOnOff3
            _command.Parameters.Add(Queries.SqlQueryText.ParamSpaceOnOffL(), DbType.Int16).Value = wdata.SpaceOnOffL
            _command.Parameters.Add(Queries.SqlQueryText.ParamSpaceOnOffD(), DbType.Int16).Value = wdata.SpaceOnOffD
            _command.Parameters.Add(Queries.SqlQueryText.ParamSpaceOnOffR(), DbType.Int16).Value = wdata.SpaceOnOffR
            _command.Parameters.Add(Queries.SqlQueryText.ParamSpaceOnOffU(), DbType.Int16).Value = wdata.SpaceOnOffU
            _command.Parameters.Add(Queries.SqlQueryText.ParamLevelOnOffFGG(), DbType.Int16).Value = wdata.LevelOnOffFGG
            _command.Parameters.Add(Queries.SqlQueryText.ParamLevelOnOffFBB(), DbType.Int16).Value = wdata.LevelOnOffFBB
            _command.Parameters.Add(Queries.SqlQueryText.ParamLevelOnOffGGG(), DbType.Int16).Value = wdata.LevelOnOffGGG
            _command.Parameters.Add(Queries.SqlQueryText.ParamLevelOnOffBBB(), DbType.Int16).Value = wdata.LevelOnOffBBB
            _command.Parameters.Add(Queries.SqlQueryText.ParamLevelOnOffFSS(), DbType.Int16).Value = wdata.LevelOnOffFSS
            _command.Parameters.Add(Queries.SqlQueryText.ParamLevelOnOffSSS(), DbType.Int16).Value = wdata.LevelOnOffSSS
            _command.Parameters.Add(Queries.SqlQueryText.ParamLevelFGG(), DbType.Double).Value = wdata.LevelFGG
            _command.Parameters.Add(Queries.SqlQueryText.ParamLevelFBB(), DbType.Double).Value = wdata.LevelFBB
            _command.Parameters.Add(Queries.SqlQueryText.ParamLevelGGG(), DbType.Double).Value = wdata.LevelGGG
            _command.Parameters.Add(Queries.SqlQueryText.ParamLevelBBB(), DbType.Double).Value = wdata.LevelBBB
            _command.Parameters.Add(Queries.SqlQueryText.ParamLevelFSS(), DbType.Double).Value = wdata.LevelFSS
            _command.Parameters.Add(Queries.SqlQueryText.ParamLevelSSS(), DbType.Double).Value = wdata.LevelSSS
            _command.Parameters.Add(Queries.SqlQueryText.ParamBoxROnOff(), DbType.Int16).Value = wdata.BoxROnOff
            ' The version column is always written as 2, whatever the record holds. SetProperty
            ' reads this column back on later calls to decide which field updates to run.
            _command.Parameters.Add(Queries.SqlQueryText.ParamVersion(), DbType.Int16).Value = 2

            ' CommandText must be reset here, because SetProperty left its own statement text on
            ' the shared _command.
            _command.CommandText = SqlStr1
            ' ExecuteNonQuery returns the number of rows changed. That number is converted below
            ' into the method's result code.
            Ecd = _command.ExecuteNonQuery()

            ' Example: one row written gives 1, which becomes 0 (success). No row written gives 0,
            ' which becomes 10000. A negative count is returned as it stands.
            If Ecd > 0 Then
                Ecd = 0
            ElseIf Ecd = 0 Then
                Ecd = 10000 'NRecord
            End If

        Catch ex As SQLiteException

            ' A SQLite failure returns the library's error code as the result, and
            ' _lastErrorMessage is left untouched.
            Ecd = ex.ErrorCode

        Catch ex As Exception

            ' Any other failure keeps the exception text in _lastErrorMessage for the caller and
            ' reports the same 10000 code used for "no record written".
            _lastErrorMessage = ex.Message
            Ecd = 10000

        End Try

        ' _succeeded is only ever cleared here, never set, so a single failure stays recorded
        ' until other code resets it.
        If Ecd <> 0 Then _succeeded = False

        ' The connection is closed only when this method opened it, so callers that manage the
        ' connection keep it open.
        If AutoAccess = True Then Close()

        ' UpdateJobInfo runs only after a successful write, and after the AutoAccess close.
        If Ecd = 0 Then UpdateJobInfo() 'JobInfoUpdate

        WriteEstEstDrawInsert = Ecd

    End Function

    ''' <summary>
    ''' Prepares the job table before a write. It builds a 50-fragment statement, reads the version
    ''' stored for this BaseKind, runs the statement, and, only when that run reports a negative
    ''' count, applies field updates chosen by the version, then deletes the existing rows for the
    ''' BaseKind. It returns False only if that final run, update or delete step throws; a failing
    ''' version read does not change the result.
    ''' </summary>
    Private Function SetProperty(ByVal BaseKind As Integer) As Boolean

        Dim JobID As String = Queries.SqlQueryText.JobTableId()
        SetProperty = True

        Dim SqlStr1 As String = Queries.SqlQueryText.PropertySql01() + JobID + Queries.SqlQueryText.PropertySql02()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql03()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql04()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql05()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql06()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql07()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql08()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql09()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql10()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql11()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql12()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql13()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql14()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql15()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql16()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql17()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql18()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql19()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql20()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql21()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql22()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql23()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql24()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql25()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql26()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql27()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql28()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql29()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql30()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql31()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql32()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql33()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql34()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql35()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql36()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql37()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql38()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql39()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql40()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql41()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql42()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql43()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql44()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql45()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql46()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql47()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql48()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql49()
        SqlStr1 = SqlStr1 + Queries.SqlQueryText.PropertySql50()
        ' Eno holds the version used to choose the updates. It starts at 2, which selects no
        ' updates.
        Dim Eno As Integer = 2

        ' The select is built by concatenation, with BaseKind's decimal text inserted. For
        ' BaseKind 3, the text "3" sits between PropertySelectSql2 and PropertySelectSql3.
        Dim SqlStr2 As String = Queries.SqlQueryText.PropertySelectSql1() + JobID
        SqlStr2 = SqlStr2 + Queries.SqlQueryText.PropertySelectSql2() + BaseKind.ToString() + Queries.SqlQueryText.PropertySelectSql3()
        _command.CommandText = SqlStr2
        Dim OK As Boolean = False
        Dim reader As SQLiteDataReader = Nothing

        Try

            reader = _command.ExecuteReader()
            ' Once the reader opens, Eno drops to 0. A row whose version column is NULL or absent
            ' therefore keeps 0 and later gets the full set of updates.
            Eno = 0
            ' Only the first row is read. HasRows then tells whether the select matched anything
            ' at all.
            reader.Read()

            If reader.HasRows Then
                Dim Cno As Integer
                For Cno = 0 To reader.FieldCount - 1
                    ' NULL columns are skipped before the name check, so a NULL version leaves Eno
                    ' at 0 instead of failing the conversion.
                    If reader.IsDBNull(Cno) = False Then
                        Dim sName As String = reader.GetName(Cno)
                        If sName = Queries.SqlQueryText.VersionField() Then
                            ' With Option Strict Off, the column value is converted implicitly to
                            ' Integer.
                            Eno = reader(Queries.SqlQueryText.VersionField())
                            Exit For
                        End If
                    End If
                Next
                ' OK marks that a row was found. Without it, Eno is forced back to 2 below.
                OK = True
            End If

            ' The reader must be closed before _command is reused for the next statement. The
            ' Finally block repeats this only if the reader is still open, for example after an
            ' exception.
            reader.Close()

        Catch ex As Exception
            ' A failed read sets Eno to 0 here, but OK is still False, so Eno becomes 2 on the
            ' next step and no updates run.
            Eno = 0
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        ' Outcome of the read: no row or a failure gives 2; a row with a version gives that value;
        ' a row without one gives 0.
        If OK = False Then Eno = 2

        Try
            ' The prepared statement is run only after the version read, so the version it sees is
            ' the one stored before this call.
            _command.CommandText = SqlStr1
            ' The field updates and deletes below run only when this statement reports a negative
            ' count. Any count of zero or more leaves the table as it is.
            If _command.ExecuteNonQuery() < 0 Then

                ' Eno 0 or lower rewrites twelve fields, using two argument values, and also
                ' rewrites the version field with a third.
                If Eno < 1 Then
                    UpdateFieldWhere(JobID, Queries.SqlQueryText.PropertyField01(), Queries.SqlQueryText.PropertyArg1())
                    UpdateFieldWhere(JobID, Queries.SqlQueryText.PropertyField02(), Queries.SqlQueryText.PropertyArg1())
                    UpdateFieldWhere(JobID, Queries.SqlQueryText.PropertyField03(), Queries.SqlQueryText.PropertyArg1())
                    UpdateFieldWhere(JobID, Queries.SqlQueryText.PropertyField04(), Queries.SqlQueryText.PropertyArg1())
                    UpdateFieldWhere(JobID, Queries.SqlQueryText.PropertyField05(), Queries.SqlQueryText.PropertyArg1())
                    UpdateFieldWhere(JobID, Queries.SqlQueryText.PropertyField06(), Queries.SqlQueryText.PropertyArg1())
                    UpdateFieldWhere(JobID, Queries.SqlQueryText.PropertyField07(), Queries.SqlQueryText.PropertyArg2())
                    UpdateFieldWhere(JobID, Queries.SqlQueryText.PropertyField08(), Queries.SqlQueryText.PropertyArg2())
                    UpdateFieldWhere(JobID, Queries.SqlQueryText.PropertyField09(), Queries.SqlQueryText.PropertyArg2())
                    UpdateFieldWhere(JobID, Queries.SqlQueryText.PropertyField10(), Queries.SqlQueryText.PropertyArg2())
                    UpdateFieldWhere(JobID, Queries.SqlQueryText.PropertyField11(), Queries.SqlQueryText.PropertyArg2())
                    UpdateFieldWhere(JobID, Queries.SqlQueryText.PropertyField12(), Queries.SqlQueryText.PropertyArg2())
                    UpdateFieldWhere(JobID, Queries.SqlQueryText.VersionField(), Queries.SqlQueryText.PropertyArg3())
                End If

                ' Eno below 2 also rewrites field 13. So Eno 0 triggers 14 updates, Eno 1 triggers
                ' only this one, and Eno 2 or higher triggers none.
                If Eno < 2 Then
                    UpdateFieldWhere(JobID, Queries.SqlQueryText.PropertyField13(), Queries.SqlQueryText.PropertyArg1())
                End If

                ' BaseKind 0 clears every row of the job table. Any other kind removes only rows
                ' matching BaseKindCondition plus that number, for example the condition text
                ' followed by "3".
                If BaseKind = 0 Then
                    DeleteFrom(JobID)
                Else
                    Dim ns As String = Queries.SqlQueryText.BaseKindCondition() + BaseKind.ToString()
                    DeleteWhere(JobID, ns)
                End If

            End If

        Catch ex As Exception
            ' Exceptions from the statement, updates or deletes are caught here and reported only
            ' through the False return.
            SetProperty = False
        End Try

    End Function

End Class
