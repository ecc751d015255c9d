' Reads CCCSTA rows into structures and prepares either the CCCSTA table or a same-shaped backup
' table in SQLite, using the shared _command of the DB class. SyncTable concatenates SqlQueryText
' fragments into one statement and executes it. When the execution result is negative, it tries to
' add extra columns to the main table and then calls DeleteFrom on the table. SyncDefault runs
' that sequence for the main table name, and ReadCCCSTA hands the query text and the caller's
' array to ReadStructures. Errors from the column additions are swallowed, while errors from
' execution or DeleteFrom turn the result to False.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Partial Public Class DB

    ''' <summary>
    ''' Passes the table name from SqlQueryText, the query text and the array straight to
    ''' ReadStructures and returns its Integer result unchanged. The optional parameter holds a
    ''' complete SELECT statement rather than only a condition, so a caller that overrides it must
    ''' supply whole query text. Because rdata is ByRef, ReadStructures may replace the caller's
    ''' array.
    ''' </summary>
    Public Function ReadCCCSTA(ByRef rdata() As FileFormat.CCCSTAxStructure, Optional whereinfo As String = "SELECT * FROM CCCSTA") As Integer
        Return ReadStructures(SqlQueryText.CccstaTableName(), whereinfo, rdata)
    End Function

    ''' <summary>
    ''' Returns True unless setting or executing the statement, or the later DeleteFrom, throws. The
    ''' text building above the Try is not guarded, so an exception from a SqlQueryText call
    ''' propagates to the caller. tn selects between the full main-table layout and the shorter
    ''' backup layout.
    ''' </summary>
    Private Function SyncTable(tn As String) As Boolean

        Dim tst As String
        Dim flag As Boolean = True

        ' The statement starts with the head fragment, the table name and the open fragment. Then
        ' 101 column fragments shared by every table name are appended in fixed numeric order, so
        ' these column positions are the same for main and backup tables.
        tst = SqlQueryText.CreateTableHead() & tn & SqlQueryText.CreateTableOpen()

        tst = tst & SqlQueryText.CccstaColumn001()
        tst = tst & SqlQueryText.CccstaColumn002()
        tst = tst & SqlQueryText.CccstaColumn003()
        tst = tst & SqlQueryText.CccstaColumn004()
        tst = tst & SqlQueryText.CccstaColumn005()
        tst = tst & SqlQueryText.CccstaColumn006()
        tst = tst & SqlQueryText.CccstaColumn007()
        tst = tst & SqlQueryText.CccstaColumn008()
        tst = tst & SqlQueryText.CccstaColumn009()
        tst = tst & SqlQueryText.CccstaColumn010()
        tst = tst & SqlQueryText.CccstaColumn011()
        tst = tst & SqlQueryText.CccstaColumn012()
        tst = tst & SqlQueryText.CccstaColumn013()
        tst = tst & SqlQueryText.CccstaColumn014()
        tst = tst & SqlQueryText.CccstaColumn015()
        tst = tst & SqlQueryText.CccstaColumn016()
        tst = tst & SqlQueryText.CccstaColumn017()
        tst = tst & SqlQueryText.CccstaColumn018()
        tst = tst & SqlQueryText.CccstaColumn019()
        tst = tst & SqlQueryText.CccstaColumn020()
        tst = tst & SqlQueryText.CccstaColumn021()
        tst = tst & SqlQueryText.CccstaColumn022()
        tst = tst & SqlQueryText.CccstaColumn023()
        tst = tst & SqlQueryText.CccstaColumn024()
        tst = tst & SqlQueryText.CccstaColumn025()
        tst = tst & SqlQueryText.CccstaColumn026()
        tst = tst & SqlQueryText.CccstaColumn027()
        tst = tst & SqlQueryText.CccstaColumn028()
        tst = tst & SqlQueryText.CccstaColumn029()
        tst = tst & SqlQueryText.CccstaColumn030()
        tst = tst & SqlQueryText.CccstaColumn031()
        tst = tst & SqlQueryText.CccstaColumn032()
        tst = tst & SqlQueryText.CccstaColumn033()
        tst = tst & SqlQueryText.CccstaColumn034()
        tst = tst & SqlQueryText.CccstaColumn035()
        tst = tst & SqlQueryText.CccstaColumn036()
        tst = tst & SqlQueryText.CccstaColumn037()
        tst = tst & SqlQueryText.CccstaColumn038()
        tst = tst & SqlQueryText.CccstaColumn039()
        tst = tst & SqlQueryText.CccstaColumn040()
        tst = tst & SqlQueryText.CccstaColumn041()
        tst = tst & SqlQueryText.CccstaColumn042()
        tst = tst & SqlQueryText.CccstaColumn043()
        tst = tst & SqlQueryText.CccstaColumn044()
        tst = tst & SqlQueryText.CccstaColumn045()
        tst = tst & SqlQueryText.CccstaColumn046()
        tst = tst & SqlQueryText.CccstaColumn047()
        tst = tst & SqlQueryText.CccstaColumn048()
        tst = tst & SqlQueryText.CccstaColumn049()
        tst = tst & SqlQueryText.CccstaColumn050()
        tst = tst & SqlQueryText.CccstaColumn051()
        tst = tst & SqlQueryText.CccstaColumn052()
        tst = tst & SqlQueryText.CccstaColumn053()
        tst = tst & SqlQueryText.CccstaColumn054()
        tst = tst & SqlQueryText.CccstaColumn055()
        tst = tst & SqlQueryText.CccstaColumn056()
        tst = tst & SqlQueryText.CccstaColumn057()
        tst = tst & SqlQueryText.CccstaColumn058()
        tst = tst & SqlQueryText.CccstaColumn059()
        tst = tst & SqlQueryText.CccstaColumn060()
        tst = tst & SqlQueryText.CccstaColumn061()
        tst = tst & SqlQueryText.CccstaColumn062()
        tst = tst & SqlQueryText.CccstaColumn063()
        tst = tst & SqlQueryText.CccstaColumn064()
        tst = tst & SqlQueryText.CccstaColumn065()
        tst = tst & SqlQueryText.CccstaColumn066()
        tst = tst & SqlQueryText.CccstaColumn067()
        tst = tst & SqlQueryText.CccstaColumn068()
        tst = tst & SqlQueryText.CccstaColumn069()
        tst = tst & SqlQueryText.CccstaColumn070()
        tst = tst & SqlQueryText.CccstaColumn071()
        tst = tst & SqlQueryText.CccstaColumn072()
        tst = tst & SqlQueryText.CccstaColumn073()
        tst = tst & SqlQueryText.CccstaColumn074()
        tst = tst & SqlQueryText.CccstaColumn075()
        tst = tst & SqlQueryText.CccstaColumn076()
        tst = tst & SqlQueryText.CccstaColumn077()
        tst = tst & SqlQueryText.CccstaColumn078()
        tst = tst & SqlQueryText.CccstaColumn079()
        tst = tst & SqlQueryText.CccstaColumn080()
        tst = tst & SqlQueryText.CccstaColumn081()
        tst = tst & SqlQueryText.CccstaColumn082()
        tst = tst & SqlQueryText.CccstaColumn083()
        tst = tst & SqlQueryText.CccstaColumn084()
        tst = tst & SqlQueryText.CccstaColumn085()
        tst = tst & SqlQueryText.CccstaColumn086()
        tst = tst & SqlQueryText.CccstaColumn087()
        tst = tst & SqlQueryText.CccstaColumn088()
        tst = tst & SqlQueryText.CccstaColumn089()
        tst = tst & SqlQueryText.CccstaColumn090()
        tst = tst & SqlQueryText.CccstaColumn091()
        tst = tst & SqlQueryText.CccstaColumn092()
        tst = tst & SqlQueryText.CccstaColumn093()
        tst = tst & SqlQueryText.CccstaColumn094()
        tst = tst & SqlQueryText.CccstaColumn095()
        tst = tst & SqlQueryText.CccstaColumn096()
        tst = tst & SqlQueryText.CccstaColumn097()
        tst = tst & SqlQueryText.CccstaColumn098()
        tst = tst & SqlQueryText.CccstaColumn099()
        tst = tst & SqlQueryText.CccstaColumn100()
        tst = tst & SqlQueryText.CccstaColumn101()

        ' Only the main table name gets the ten A-columns and the closing fragment chosen by the
        ' development flag. Any other name, such as a backup table, is closed with the backup end
        ' fragment right after column 101. Example: SyncTable with the main name and the flag on
        ' appends A01 to A10, the joint column and the joint end.
        If tn = SqlQueryText.CccstaTableName() Then
            tst = tst & SqlQueryText.CccstaColumnA01()
            tst = tst & SqlQueryText.CccstaColumnA02()
            tst = tst & SqlQueryText.CccstaColumnA03()
            tst = tst & SqlQueryText.CccstaColumnA04()
            tst = tst & SqlQueryText.CccstaColumnA05()
            tst = tst & SqlQueryText.CccstaColumnA06()
            tst = tst & SqlQueryText.CccstaColumnA07()
            tst = tst & SqlQueryText.CccstaColumnA08()
            tst = tst & SqlQueryText.CccstaColumnA09()
            tst = tst & SqlQueryText.CccstaColumnA10()
            If BasicTool.DevelopmentFlag.ColGirJointSTA Then
                tst = tst & SqlQueryText.CccstaJointColumn()
                tst = tst & SqlQueryText.CccstaJointColumnEnd()
            Else
                tst = tst & SqlQueryText.CccstaColumnEnd()
            End If
        Else
            tst = tst & SqlQueryText.CccstaBackupColumnEnd()
        End If

        Try

            ' Overwrites the CommandText of the class-wide _command, so any statement previously
            ' set on it is replaced.
            _command.CommandText = tst

            ' The follow-up steps run only when ExecuteNonQuery reports a negative value. A zero
            ' or positive result leaves the table untouched and returns True.
            If _command.ExecuteNonQuery() < 0 Then

                If tn = SqlQueryText.CccstaTableName() Then
                    ' All ten additions share one Try, so the first call that throws skips every
                    ' remaining call in this group and the exception is discarded. The column type
                    ' pattern A, B, B, C, D repeats for columns 01 to 05 and 06 to 10.
                    Try
                        UpdateFieldWhere(tn, SqlQueryText.CccstaAddColumn01(), SqlQueryText.ColumnTypeA())
                        UpdateFieldWhere(tn, SqlQueryText.CccstaAddColumn02(), SqlQueryText.ColumnTypeB())
                        UpdateFieldWhere(tn, SqlQueryText.CccstaAddColumn03(), SqlQueryText.ColumnTypeB())
                        UpdateFieldWhere(tn, SqlQueryText.CccstaAddColumn04(), SqlQueryText.ColumnTypeC())
                        UpdateFieldWhere(tn, SqlQueryText.CccstaAddColumn05(), SqlQueryText.ColumnTypeD())
                        UpdateFieldWhere(tn, SqlQueryText.CccstaAddColumn06(), SqlQueryText.ColumnTypeA())
                        UpdateFieldWhere(tn, SqlQueryText.CccstaAddColumn07(), SqlQueryText.ColumnTypeB())
                        UpdateFieldWhere(tn, SqlQueryText.CccstaAddColumn08(), SqlQueryText.ColumnTypeB())
                        UpdateFieldWhere(tn, SqlQueryText.CccstaAddColumn09(), SqlQueryText.ColumnTypeC())
                        UpdateFieldWhere(tn, SqlQueryText.CccstaAddColumn10(), SqlQueryText.ColumnTypeD())
                    Catch ex As Exception
                    End Try

                    ' The joint column is added in its own Try, so it is attempted even when the
                    ' group above stopped early. It is added only when the same development flag
                    ' that chose the joint end fragment is on.
                    If BasicTool.DevelopmentFlag.ColGirJointSTA Then
                        Try
                            UpdateFieldWhere(tn, SqlQueryText.CccstaJointAddColumn(), SqlQueryText.ColumnTypeE())
                        Catch ex As Exception
                        End Try
                    End If
                End If

                ' Runs for the main and backup names alike after a negative result. An exception
                ' here is caught below and makes the method return False.
                DeleteFrom(tn)

            End If

        Catch ex As Exception
            ' The exception itself is discarded, so callers only see False.
            flag = False
        End Try

        Return flag

    End Function

    ''' <summary>
    ''' Syncs only the main table name, so it always takes the branch with the A-columns and the
    ''' flag-dependent ending.
    ''' </summary>
    Private Function SyncDefault() As Boolean

        Return SyncTable(SqlQueryText.CccstaTableName())

    End Function

End Class
