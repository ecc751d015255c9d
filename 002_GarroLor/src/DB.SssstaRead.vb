' Loads every row of the SQLite table named by FileNameConst.C_TableSSSS into an array of
' FileFormat.SSSSTAxStructure, and builds the SQL that creates that table and adds the Deck
' columns when it already exists. ReadSSSSTA sizes the array from GetRecordNumber, runs
' SQL.SSSSTA.Read on the shared _command, and copies each column into the structure field whose
' SQL.SSSSTA name matches it. When AutoAccess is True the reader opens and closes the connection
' itself; otherwise the caller must have opened it first. Both methods report failure through a
' return value, and ReadSSSSTA also clears _succeeded.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Partial Public Class DB

    ''' <summary>
    ''' Returns 0 on success, 10000 when no row was stored or a non-SQLite exception occurred, or
    ''' the SQLite error code. Rows go into rdata from index 1 upward, so index 0 is never filled
    ''' from the table.
    ''' </summary>
    Public Function ReadSSSSTA(ByRef rdata() As FileFormat.SSSSTAxStructure) As Integer

        Dim i As Integer
        Dim SQLComm As String
        Dim Rd_SQLite As SQLiteDataReader = Nothing
        Dim TempErr As Integer = 0

        ' Resetting first means an early return leaves the caller a one-element array rather than
        ' data from an earlier call.
        ReDim rdata(0)

        ' Open runs before GetRecordNumber, so the count query already has a connection when
        ' AutoAccess manages it.
        If AutoAccess = True Then
            Call Open()
        End If

        Dim Rmax = Me.GetRecordNumber(FileNameConst.C_TableSSSS, "")

        ' An empty table returns 0, not an error code, and leaves rdata with its single index 0.
        If Rmax < 1 Then
            If AutoAccess = True Then
                Call Close()
            End If
            Return 0
        End If

        ' VB bounds are inclusive, so Rmax = 3 gives indices 0 to 3: three row slots at 1 to 3
        ' plus the unused slot 0.
        ReDim rdata(Rmax)

        ' Every slot gets an instance, so fields of a column that is NULL or absent keep the
        ' structure's defaults.
        For i = 0 To Rmax
            'インスタンスを作成する
            rdata(i) = New FileFormat.SSSSTAxStructure()
        Next

        SQLComm = SQL.SSSSTA.Read

        Try
            With _command
                .CommandText = SQLComm
                Rd_SQLite = .ExecuteReader()

                ' Starts at 1 to match the slot layout above; after the loop, i is one more than
                ' the number of rows stored.
                i = 1
                Do While True
                    Rd_SQLite.Read()
                    If Not Rd_SQLite.HasRows Then
                        Exit Do
                    End If
                    ' The SQL.SSSSTA instance supplies the column names that the Case branches
                    ' compare against.
                    With New SQL.SSSSTA
                        ' Columns are matched by name, not by position, so the column order in the
                        ' Read query does not matter and columns without a Case are ignored.
                        For inf As Integer = 0 To Rd_SQLite.FieldCount - 1
                            'テーブルに無い場合などに備える
                            If Rd_SQLite.IsDBNull(inf) = True Then Continue For

                            ' Text columns are converted with CStr and numeric ones with CDbl or
                            ' CInt, so a value that cannot be converted throws and the general
                            ' Catch returns 10000.
                            Select Case Rd_SQLite.GetName(inf)
                                Case .Fugo
                                    rdata(i).Fugo = CStr(Rd_SQLite.Item(.Fugo))
                                Case .SYU
                                    rdata(i).SYU = CStr(Rd_SQLite.Item(.SYU))

                                Case .ATU
                                    rdata(i).ATU = CDbl(Rd_SQLite.Item(.ATU))
                                Case .JYU
                                    ' The JYU column is stored in Length3, not in a field named
                                    ' JYU.
                                    rdata(i).Length3 = CDbl(Rd_SQLite.Item(.JYU))
                                Case .HTyp
                                    rdata(i).HTyp = CStr(Rd_SQLite.Item(.HTyp))
                                Case .HOKO
                                    rdata(i).HOKO = CStr(Rd_SQLite.Item(.HOKO))
                                Case .MEUT1
                                    ' Each group of three columns fills one nested member: 1 into
                                    ' KEI1, 2 into KEI2 and 3 into PIT as a Double.
                                    rdata(i).MEUTEK.KEI1 = CStr(Rd_SQLite.Item(.MEUT1))
                                Case .MEUT2
                                    rdata(i).MEUTEK.KEI2 = CStr(Rd_SQLite.Item(.MEUT2))
                                Case .MEUT3
                                    rdata(i).MEUTEK.PIT = CDbl(Rd_SQLite.Item(.MEUT3))
                                Case .MEDT1
                                    rdata(i).MEDTEK.KEI1 = CStr(Rd_SQLite.Item(.MEDT1))
                                Case .MEDT2
                                    rdata(i).MEDTEK.KEI2 = CStr(Rd_SQLite.Item(.MEDT2))
                                Case .MEDT3
                                    rdata(i).MEDTEK.PIT = CDbl(Rd_SQLite.Item(.MEDT3))
                                Case .MCUT1
                                    rdata(i).MCUTEK.KEI1 = CStr(Rd_SQLite.Item(.MCUT1))
                                Case .MCUT2
                                    rdata(i).MCUTEK.KEI2 = CStr(Rd_SQLite.Item(.MCUT2))
                                Case .MCUT3
                                    rdata(i).MCUTEK.PIT = CDbl(Rd_SQLite.Item(.MCUT3))
                                Case .MCDT1
                                    rdata(i).MCDTEK.KEI1 = CStr(Rd_SQLite.Item(.MCDT1))
                                Case .MCDT2
                                    rdata(i).MCDTEK.KEI2 = CStr(Rd_SQLite.Item(.MCDT2))
                                Case .MCDT3
                                    rdata(i).MCDTEK.PIT = CDbl(Rd_SQLite.Item(.MCDT3))
                                Case .MAUT1
                                    rdata(i).MAXUTEK.KEI1 = CStr(Rd_SQLite.Item(.MAUT1))
                                Case .MAUT2
                                    rdata(i).MAXUTEK.KEI2 = CStr(Rd_SQLite.Item(.MAUT2))
                                Case .MAUT3
                                    rdata(i).MAXUTEK.PIT = CDbl(Rd_SQLite.Item(.MAUT3))
                                Case .MADT1
                                    rdata(i).MAXDTEK.KEI1 = CStr(Rd_SQLite.Item(.MADT1))
                                Case .MADT2
                                    rdata(i).MAXDTEK.KEI2 = CStr(Rd_SQLite.Item(.MADT2))
                                Case .MADT3
                                    rdata(i).MAXDTEK.PIT = CDbl(Rd_SQLite.Item(.MADT3))
                                Case .SEUT1
                                    rdata(i).SEUTEK.KEI1 = CStr(Rd_SQLite.Item(.SEUT1))
                                Case .SEUT2
                                    rdata(i).SEUTEK.KEI2 = CStr(Rd_SQLite.Item(.SEUT2))
                                Case .SEUT3
                                    rdata(i).SEUTEK.PIT = CDbl(Rd_SQLite.Item(.SEUT3))
                                Case .SEDT1
                                    rdata(i).SEDTEK.KEI1 = CStr(Rd_SQLite.Item(.SEDT1))
                                Case .SEDT2
                                    rdata(i).SEDTEK.KEI2 = CStr(Rd_SQLite.Item(.SEDT2))
                                Case .SEDT3
                                    rdata(i).SEDTEK.PIT = CDbl(Rd_SQLite.Item(.SEDT3))
                                Case .SCUT1
                                    rdata(i).SCUTEK.KEI1 = CStr(Rd_SQLite.Item(.SCUT1))
                                Case .SCUT2
                                    rdata(i).SCUTEK.KEI2 = CStr(Rd_SQLite.Item(.SCUT2))
                                Case .SCUT3
                                    rdata(i).SCUTEK.PIT = CDbl(Rd_SQLite.Item(.SCUT3))
                                Case .SCDT1
                                    rdata(i).SCDTEK.KEI1 = CStr(Rd_SQLite.Item(.SCDT1))
                                Case .SCDT2
                                    rdata(i).SCDTEK.KEI2 = CStr(Rd_SQLite.Item(.SCDT2))
                                Case .SCDT3
                                    rdata(i).SCDTEK.PIT = CDbl(Rd_SQLite.Item(.SCDT3))
                                Case .SAUT1
                                    rdata(i).SAYUTEK.KEI1 = CStr(Rd_SQLite.Item(.SAUT1))
                                Case .SAUT2
                                    rdata(i).SAYUTEK.KEI2 = CStr(Rd_SQLite.Item(.SAUT2))
                                Case .SAUT3
                                    rdata(i).SAYUTEK.PIT = CDbl(Rd_SQLite.Item(.SAUT3))
                                Case .SADT1
                                    rdata(i).SAYDTEK.KEI1 = CStr(Rd_SQLite.Item(.SADT1))
                                Case .SADT2
                                    rdata(i).SAYDTEK.KEI2 = CStr(Rd_SQLite.Item(.SADT2))
                                Case .SADT3
                                    rdata(i).SAYDTEK.PIT = CDbl(Rd_SQLite.Item(.SADT3))
                                Case .HN1ATU
                                    rdata(i).HN1ATU = CDbl(Rd_SQLite.Item(.HN1ATU))
                                Case .HN1LNGα
                                    ' Columns whose names end in α fill the fields without α,
                                    ' HN1LNG here and HN2LNG below.
                                    rdata(i).HN1LNG = CDbl(Rd_SQLite.Item(.HN1LNGα))
                                Case .HN2ATU
                                    rdata(i).HN2ATU = CDbl(Rd_SQLite.Item(.HN2ATU))
                                Case .HN2LNGα
                                    rdata(i).HN2LNG = CDbl(Rd_SQLite.Item(.HN2LNGα))

                                ' ActiveFlag and DeckWay are read as Integer; the other numeric
                                ' columns are read as Double.
                                Case .ActiveFlag
                                    rdata(i).ActiveFlag = CInt(Rd_SQLite.Item(.ActiveFlag))

                                Case .DeckDepth
                                    rdata(i).DeckDepth = CDbl(Rd_SQLite.Item(.DeckDepth))
                                Case .DeckPit
                                    rdata(i).DeckPit = CDbl(Rd_SQLite.Item(.DeckPit))
                                Case .DeckWay
                                    rdata(i).DeckWay = CInt(Rd_SQLite.Item(.DeckWay))

                            End Select
                        Next inf
                    End With

                    i += 1
                Loop

                ' i is still 1 when the loop stored no row, so i < 2 turns an empty result into
                ' 10000 even though the count was at least 1.
                If i < 2 Then
                    TempErr = 10000
                End If
                Rd_SQLite.Close()

            End With

        Catch TempEx As SQLiteException
            ' The SQLite branch returns the provider's error code and leaves _lastErrorMessage
            ' unchanged.
            TempErr = TempEx.ErrorCode
        Catch ex As Exception
            ' Only this branch records a message for the caller to read.
            _lastErrorMessage = ex.Message
            TempErr = 10000
        Finally
            ' Covers the exception paths, where the Close inside the Try was skipped.
            If Rd_SQLite IsNot Nothing AndAlso Not Rd_SQLite.IsClosed Then Rd_SQLite.Close()
        End Try

        ' _succeeded is only cleared here, never set to True, so it stays False after any earlier
        ' failure until other code resets it.
        If TempErr <> 0 Then
            _succeeded = False
        End If

        ' Close runs on both success and failure paths, matching the Open above.
        If AutoAccess = True Then
            Call Close()
        End If

        ' A nonzero result comes with whatever rows were copied before the error.
        Return TempErr

    End Function

    ''' <summary>
    ''' SSSSTAテーブルを作成する(更新対応)
    ''' </summary>
    Private Function EnsureSchema3() As Boolean

        ' Stays True unless an exception is raised inside the Try.
        Dim result As Boolean = True

        Dim SQLComm As String

        ' The statement is built by appending one fragment per column in a fixed order, so a new
        ' column needs a fragment here and a matching Case in ReadSSSSTA.
        SQLComm = SQL.SSSSTA.Create.head
        SQLComm &= SQL.SSSSTA.Create.Fugo
        SQLComm &= SQL.SSSSTA.Create.SYU
        SQLComm &= SQL.SSSSTA.Create.ATU
        SQLComm &= SQL.SSSSTA.Create.JYU
        SQLComm &= SQL.SSSSTA.Create.HTyp
        SQLComm &= SQL.SSSSTA.Create.HOKO
        SQLComm &= SQL.SSSSTA.Create.MEUT1
        SQLComm &= SQL.SSSSTA.Create.MEUT2
        SQLComm &= SQL.SSSSTA.Create.MEUT3
        SQLComm &= SQL.SSSSTA.Create.MEDT1
        SQLComm &= SQL.SSSSTA.Create.MEDT2
        SQLComm &= SQL.SSSSTA.Create.MEDT3
        SQLComm &= SQL.SSSSTA.Create.MCUT1
        SQLComm &= SQL.SSSSTA.Create.MCUT2
        SQLComm &= SQL.SSSSTA.Create.MCUT3
        SQLComm &= SQL.SSSSTA.Create.MCDT1
        SQLComm &= SQL.SSSSTA.Create.MCDT2
        SQLComm &= SQL.SSSSTA.Create.MCDT3
        SQLComm &= SQL.SSSSTA.Create.MAUT1
        SQLComm &= SQL.SSSSTA.Create.MAUT2
        SQLComm &= SQL.SSSSTA.Create.MAUT3
        SQLComm &= SQL.SSSSTA.Create.MADT1
        SQLComm &= SQL.SSSSTA.Create.MADT2
        SQLComm &= SQL.SSSSTA.Create.MADT3
        SQLComm &= SQL.SSSSTA.Create.SEUT1
        SQLComm &= SQL.SSSSTA.Create.SEUT2
        SQLComm &= SQL.SSSSTA.Create.SEUT3
        SQLComm &= SQL.SSSSTA.Create.SEDT1
        SQLComm &= SQL.SSSSTA.Create.SEDT2
        SQLComm &= SQL.SSSSTA.Create.SEDT3
        SQLComm &= SQL.SSSSTA.Create.SCUT1
        SQLComm &= SQL.SSSSTA.Create.SCUT2
        SQLComm &= SQL.SSSSTA.Create.SCUT3
        SQLComm &= SQL.SSSSTA.Create.SCDT1
        SQLComm &= SQL.SSSSTA.Create.SCDT2
        SQLComm &= SQL.SSSSTA.Create.SCDT3
        SQLComm &= SQL.SSSSTA.Create.SAUT1
        SQLComm &= SQL.SSSSTA.Create.SAUT2
        SQLComm &= SQL.SSSSTA.Create.SAUT3
        SQLComm &= SQL.SSSSTA.Create.SADT1
        SQLComm &= SQL.SSSSTA.Create.SADT2
        SQLComm &= SQL.SSSSTA.Create.SADT3
        SQLComm &= SQL.SSSSTA.Create.HN1ATU
        SQLComm &= SQL.SSSSTA.Create.HN1LNGα
        SQLComm &= SQL.SSSSTA.Create.HN2ATU
        SQLComm &= SQL.SSSSTA.Create.HN2LNGα
        SQLComm &= SQL.SSSSTA.Create.ActiveFlag

        ' The three Deck fragments are also the columns checked and added below.
        SQLComm &= SQL.SSSSTA.Create.DeckDepth
        SQLComm &= SQL.SSSSTA.Create.DeckPit
        SQLComm &= SQL.SSSSTA.Create.DeckWay

        '★テーブル作成(SQLコマンド実行)
        Try
            _command.CommandText = SQLComm
            ' The integer returned by ExecuteNonQuery decides whether the update step runs.
            Dim i As Integer = _command.ExecuteNonQuery()

            '★テーブルが存在する場合、それに設定が抜けているキーを追加(DeckDepth以降を追加)
            If i < 0 Then
                ' Only a negative result reaches here, and DeleteFrom runs on the table before any
                ' column check.
                Call DeleteFrom(FileNameConst.C_TableSSSS)
                ' Each column is checked separately, so only missing ones are added: DeckDepth and
                ' DeckPit as SQL.Field.Real, DeckWay as SQL.Field.Integer.
                If RecordExists(FileNameConst.C_TableSSSS, SQL.SSSSTA.DeckDepth) = False Then
                    Call UpdateFieldWhere(FileNameConst.C_TableSSSS, SQL.SSSSTA.DeckDepth, SQL.Field.Real)
                End If
                If RecordExists(FileNameConst.C_TableSSSS, SQL.SSSSTA.DeckPit) = False Then
                    Call UpdateFieldWhere(FileNameConst.C_TableSSSS, SQL.SSSSTA.DeckPit, SQL.Field.Real)
                End If
                If RecordExists(FileNameConst.C_TableSSSS, SQL.SSSSTA.DeckWay) = False Then
                    Call UpdateFieldWhere(FileNameConst.C_TableSSSS, SQL.SSSSTA.DeckWay, SQL.Field.Integer)
                End If

            End If

        Catch ex As Exception
            ' The exception is discarded, and any helper that throws ends the remaining checks
            ' with False.
            result = False
        End Try

        ' Returns True both when the create statement ran normally and when the Deck columns were
        ' checked without an exception.
        Return result

    End Function

End Class
