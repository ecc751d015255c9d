' Reads, writes and creates the SQLite tables for CBPSTA, GGGSTA and BBBSTA records, all through
' the shared _command of the DB class. ReadCBPSTA first counts the rows, then sizes a 1-based
' array and fills it column by column from one SELECT reader. The GGGSTA and BBBSTA read and write
' methods only pass a table name to the shared LoadRecords and InsertStructures helpers.
' CreateTables8 and SaveRecord join many create fragments into one command string and run it once;
' when ExecuteNonQuery returns a negative value they clear the existing rows. Option Strict Off
' lets the Object values from Reader(...) be assigned to typed fields with implicit conversion.
Option Strict Off
Imports System.Math
Imports SB.BasicTool
Imports GarroLor.FileFormat
Imports NIC

Partial Public Class DB

    ''' <summary>
    ''' Reads all records of CBPSTA
    ''' </summary>
    ''' <param name="rdata">Records read, starting at index 1</param>
    ''' <returns>Error code</returns>
    Public Function ReadCBPSTA(ByRef rdata() As CBPSTAxStructure) As Integer
        ' Sizing to one element first means an early return on an empty table still hands back an
        ' array, with only the unused slot 0.
        ReDim rdata(0)
        ' With AutoAccess the method opens the connection itself, so each exit path below must
        ' close it again.
        If AutoAccess Then Open()
        Dim a As Integer
        Dim I As Integer
        Dim Reader As SQLite.SQLiteDataReader = Nothing
        ' The array is sized from this count before the SELECT runs. If the query returns more
        ' rows than counted, rdata(N) goes past the bounds and the general Catch returns 10000.
        Dim Nrec As Integer = GetRecordNumber(CBPSTAx.NameOf_DB, "")
        ' Example: an empty table gives Nrec = 0, so rdata keeps length 1 and the result is 0,
        ' which counts as success and not as an error.
        If Nrec < 1 Then
            If AutoAccess Then Close()
            Return 0
        End If
        ' ReDim(Nrec) gives indices 0..Nrec; records go in 1..Nrec, and slot 0 is never filled.
        ReDim rdata(Nrec)
        For I = 1 To Nrec
            rdata(I) = New CBPSTAxStructure
        Next
        Dim SQL As String = Command_SELECTFROM_CBPSTAx
        Try
            Dim iCol As Integer
            Dim N As Integer
            _command.CommandText = SQL
            Reader = _command.ExecuteReader
            ' N is the next slot to fill, so after the loop N - 1 is the number of rows read.
            N = 1
            Do
                Reader.Read()
                ' An empty result set stops at the first pass, which leaves N at 1.
                If Not Reader.HasRows Then Exit Do
                ' Columns are matched by name, not position, so the column order of the SELECT
                ' does not matter. Columns with no Case are ignored.
                For iCol = 0 To Reader.FieldCount - 1
                    ' A NULL column is skipped, so that field keeps the value the new instance
                    ' started with.
                    If Not Reader.IsDBNull(iCol) Then
                        Dim FN As String = Reader.GetName(iCol)
                        Select Case FN
                            Case CBPSTAx.Kai.Name : rdata(N).Kai = Reader(CBPSTAx.Kai.Name)
                            Case CBPSTAx.Fugo.Name : rdata(N).Fugo = Reader(CBPSTAx.Fugo.Name)
                            Case CBPSTAx.ProductName.Name : rdata(N).ProductName = Reader(CBPSTAx.ProductName.Name)
                            Case CBPSTAx.ModelName.Name : rdata(N).ModelName = Reader(CBPSTAx.ModelName.Name)
                            Case CBPSTAx.LV.Name : rdata(N).LV = Reader(CBPSTAx.LV.Name)
                            Case CBPSTAx.Pat.Name : rdata(N).Pat = Reader(CBPSTAx.Pat.Name)
                            ' The Plate columns fill the nested Plate member; the MillSymbol
                            ' column goes to its MM field.
                            Case CBPSTAx.PlateType.Name : rdata(N).Plate.Type = Reader(CBPSTAx.PlateType.Name)
                            Case CBPSTAx.PlateBx.Name : rdata(N).Plate.Bx = Reader(CBPSTAx.PlateBx.Name)
                            Case CBPSTAx.PlateBy.Name : rdata(N).Plate.By = Reader(CBPSTAx.PlateBy.Name)
                            Case CBPSTAx.PlateTT.Name : rdata(N).Plate.TT = Reader(CBPSTAx.PlateTT.Name)
                            Case CBPSTAx.Plate_dx.Name : rdata(N).Plate.dx = Reader(CBPSTAx.Plate_dx.Name)
                            Case CBPSTAx.Plate_dy.Name : rdata(N).Plate.dy = Reader(CBPSTAx.Plate_dy.Name)
                            Case CBPSTAx.Plate_ex.Name : rdata(N).Plate.ex = Reader(CBPSTAx.Plate_ex.Name)
                            Case CBPSTAx.Plate_ey.Name : rdata(N).Plate.ey = Reader(CBPSTAx.Plate_ey.Name)
                            Case CBPSTAx.Plate_MillSymbol.Name : rdata(N).Plate.MM = Reader(CBPSTAx.Plate_MillSymbol.Name)
                            ' The Bolt columns fill the nested Bolt member in the same way, with
                            ' Bolt_MillSymbol going to MM.
                            Case CBPSTAx.Bolt_ex1.Name : rdata(N).Bolt.ex1 = Reader(CBPSTAx.Bolt_ex1.Name)
                            Case CBPSTAx.Bolt_ex2.Name : rdata(N).Bolt.ex2 = Reader(CBPSTAx.Bolt_ex2.Name)
                            Case CBPSTAx.Bolt_ex3.Name : rdata(N).Bolt.ex3 = Reader(CBPSTAx.Bolt_ex3.Name)
                            Case CBPSTAx.Bolt_ey1.Name : rdata(N).Bolt.ey1 = Reader(CBPSTAx.Bolt_ey1.Name)
                            Case CBPSTAx.Bolt_ey2.Name : rdata(N).Bolt.ey2 = Reader(CBPSTAx.Bolt_ey2.Name)
                            Case CBPSTAx.Bolt_ey3.Name : rdata(N).Bolt.ey3 = Reader(CBPSTAx.Bolt_ey3.Name)
                            Case CBPSTAx.Bolt_AB.Name : rdata(N).Bolt.AB = Reader(CBPSTAx.Bolt_AB.Name)
                            Case CBPSTAx.Bolt_LL.Name : rdata(N).Bolt.LL = Reader(CBPSTAx.Bolt_LL.Name)
                            Case CBPSTAx.Bolt_LT.Name : rdata(N).Bolt.LT = Reader(CBPSTAx.Bolt_LT.Name)
                            Case CBPSTAx.Bolt_MillSymbol.Name : rdata(N).Bolt.MM = Reader(CBPSTAx.Bolt_MillSymbol.Name)
                            Case CBPSTAx.ActiveFlag.Name : rdata(N).ActiveFlag = Reader(CBPSTAx.ActiveFlag.Name)
                        End Select
                    End If
                Next
                N = N + 1
            Loop
            ' Example: Nrec was 3 but the reader produced no row, so N stays 1 and the call
            ' reports 10000 even though nothing threw.
            If N < 2 Then a = 10000
            Reader.Close()
        Catch ex As System.Data.SQLite.SQLiteException
            ' The SQLite error code is returned as is, and _lastErrorMessage is left unchanged on
            ' this path.
            a = ex.ErrorCode
        Catch ex As Exception
            ' Any other failure, such as a conversion error on assignment, stores the message and
            ' maps to the generic code 10000.
            _lastErrorMessage = ex.Message
            a = 10000
        Finally
            ' This covers the case where an exception skipped the Close after the loop.
            If Reader IsNot Nothing AndAlso Not Reader.IsClosed Then Reader.Close()
        End Try
        ' _succeeded is only ever cleared here, never set, so a failure flag from an earlier call
        ' stays until other code resets it.
        If a <> 0 Then _succeeded = False
        If AutoAccess Then Close()
        Return a
    End Function

    ''' <summary>
    ''' Builds the CBPSTA create script as one string and runs it. It returns False only when
    ''' execution throws.
    ''' </summary>
    Private Function CreateTables8() As Boolean

        Dim SQL As String
        Dim bool As Boolean = True
        SQL = CBPSTAx.Command_CreateTable
        SQL += CBPSTAx.Command_CreateColumn01
        SQL += CBPSTAx.Command_CreateColumn02
        ' The MGAxLTJoin table option goes between columns 02 and 03, so moving it changes the
        ' generated SQL.
        SQL += MGAxLTJoin.Command_CreateTableOption
        SQL += CBPSTAx.Command_CreateColumn03
        SQL += CBPSTAx.Command_CreateColumn04
        SQL += CBPSTAx.Command_CreateColumn05
        SQL += CBPSTAx.Command_CreateColumn06
        SQL += CBPSTAx.Command_CreateColumn07
        SQL += CBPSTAx.Command_CreateColumn08
        SQL += CBPSTAx.Command_CreateColumn09
        SQL += CBPSTAx.Command_CreateColumn10
        SQL += CBPSTAx.Command_CreateColumn11
        SQL += CBPSTAx.Command_CreateColumn12
        SQL += CBPSTAx.Command_CreateColumn13
        SQL += CBPSTAx.Command_CreateColumn14
        SQL += CBPSTAx.Command_CreateColumn15
        SQL += CBPSTAx.Command_CreateColumn16
        SQL += CBPSTAx.Command_CreateColumn17
        SQL += CBPSTAx.Command_CreateColumn18
        SQL += CBPSTAx.Command_CreateColumn19
        SQL += CBPSTAx.Command_CreateColumn20
        SQL += CBPSTAx.Command_CreateColumn21
        SQL += CBPSTAx.Command_CreateColumn22
        SQL += CBPSTAx.Command_CreateColumn23
        SQL += CBPSTAx.Command_CreateColumn24
        SQL += CBPSTAx.Command_CreateColumn25
        SQL += CBPSTAx.Command_CreateIndex
        Try
            _command.CommandText = SQL
            ' A negative return empties the CBPSTA table through DeleteFrom.
            If _command.ExecuteNonQuery < 0 Then
                DeleteFrom(CBPSTAx.NameOf_DB)
            End If
        Catch ex As Exception
            ' The exception is discarded; the caller sees only False.
            bool = False
        End Try
        Return bool

    End Function

    ''' <summary>
    ''' With HistoryFlag the history copy is saved before the insert. Flag is passed unchanged to
    ''' InsertStructures.
    ''' </summary>
    Public Function WriteGGGSTA(Flag As Integer, wdata() As GGGSTAxStructure, Optional HistoryFlag As Boolean = False) As Integer
        If HistoryFlag Then
            SaveStructureHistory(GGGSTAx.NameOf_DB_GGG, wdata)
        End If
        Return InsertStructures(Flag, GGGSTAx.NameOf_DB_GGG, wdata)
    End Function

    ''' <summary>
    ''' Despite its name, whereinfo holds a whole SQL statement, and the default selects every
    ''' GGGSTA row.
    ''' </summary>
    Public Function ReadGGGSTA(Flag As Integer, ByRef rdata() As GGGSTAxStructure, Optional whereinfo As String = "SELECT * FROM GGGSTA") As Integer
        Return LoadRecords(Flag, GGGSTAx.NameOf_DB_GGG, rdata, whereinfo)
    End Function

    ''' <summary>
    ''' BBBSTA uses the same GGGSTAxStructure as GGGSTA; only the table name passed on differs.
    ''' </summary>
    Public Function WriteBBBSTA(Flag As Integer, wdata() As GGGSTAxStructure) As Integer
        Return InsertStructures(Flag, BBBSTAx.NameOf_DB, wdata)
    End Function

    Public Function ReadBBBSTA(Flag As Integer, ByRef rdata() As GGGSTAxStructure, Optional whereinfo As String = "SELECT * FROM BBBSTA") As Integer
        Return LoadRecords(Flag, BBBSTAx.NameOf_DB, rdata, whereinfo)
    End Function

    ''' <summary>
    ''' Builds and runs a create script for TableName, with extra parts that depend on whether it is
    ''' the GGGSTA table. FlangeMainInfo decides how much existing data is deleted afterwards. It
    ''' returns False only if execution throws.
    ''' </summary>
    Private Function SaveRecord(TableName As String, FlangeMainInfo As String) As Boolean

        Dim SQL As String
        Dim bool As Boolean = True
        ' TableName is joined straight into the SQL text.
        SQL = Command_CreateTableP & TableName & Command_CreateTableP2
        SQL += CreateTableColumnName.ColumnNames()
        ' Only the GGGSTA table gets the flD and flh fragments before the table option.
        If TableName = GGGSTAx.NameOf_DB_GGG Then
            SQL += GGGSTAx.flD
            SQL += flh
        End If
        SQL += MGAxLTJoin.Command_CreateTableOption
        SQL += Command_CreateIndexP
        SQL += CreatePrimaryKeyName
        SQL += Command_CreateIndexP2
        SQL += CreateTableName
        SQL += CreateIndexOption
        ' After the index part, the create scripts of several related structures are added to the
        ' same command.
        SQL += GGGSTAx.Command_CreateTable
        SQL += MInfo.Command_CreateTable
        SQL += BracisInfo.Command_CreateTable
        SQL += Stiffener.Command_CreateTable
        SQL += MGAxLT.Command_CreateTable
        SQL += MGAxETC.Command_CreateTableColumns
        SQL += MGAxKH.Command_CreateTable
        SQL += MGAxLTJoin.Command_CreateTable
        SQL += GGGSTAx.Command_CreateColumn01
        SQL += GGGSTAx.Command_CreateColumn02
        SQL += GGGSTAx.Command_CreateColumn03
        SQL += GGGSTAx.Command_CreateColumn04
        SQL += GGGSTAx.Command_CreateColumn05
        SQL += GGGSTAx.Command_CreateColumn06
        SQL += GGGSTAx.Command_CreateColumn07
        SQL += GGGSTAx.Command_CreateColumn08
        SQL += GGGSTAx.Command_CreateColumn09
        SQL += GGGSTAx.Command_CreateColumn10
        SQL += GGGSTAx.Command_CreateColumn11
        SQL += GGGSTAx.Command_CreateColumn12
        SQL += GGGSTAx.Command_CreateColumn13
        SQL += GGGSTAx.Command_CreateColumn14
        SQL += GGGSTAx.Command_CreateColumn15
        SQL += GGGSTAx.Command_CreateColumn16
        SQL += GGGSTAx.Command_CreateColumn17
        SQL += GGGSTAx.Command_CreateColumn18
        SQL += GGGSTAx.Command_CreateColumn19
        SQL += GGGSTAx.Command_CreateColumn20
        SQL += GGGSTAx.Command_CreateColumn21
        SQL += GGGSTAx.Command_CreateColumn22
        SQL += GGGSTAx.Command_CreateColumn23
        SQL += GGGSTAx.Command_CreateColumn24
        SQL += GGGSTAx.Command_CreateColumn25
        SQL += GGGSTAx.Command_CreateColumn26
        SQL += GGGSTAx.Command_CreateColumn27
        SQL += GGGSTAx.Command_CreateColumn28
        SQL += GGGSTAx.Command_CreateColumn29
        SQL += GGGSTAx.Command_CreateColumn30
        SQL += GGGSTAx.Command_CreateColumn31
        SQL += GGGSTAx.Command_CreateColumn32
        SQL += GGGSTAx.Command_CreateColumn33
        SQL += GGGSTAx.Command_CreateColumn34
        SQL += GGGSTAx.Command_CreateColumn35
        SQL += GGGSTAx.Command_CreateColumn36
        SQL += GGGSTAx.Command_CreateColumn37
        SQL += GGGSTAx.Command_CreateColumn38
        SQL += GGGSTAx.Command_CreateColumn39
        SQL += GGGSTAx.Command_CreateColumn40
        SQL += GGGSTAx.Command_CreateColumn41
        SQL += GGGSTAx.Command_CreateColumn42
        SQL += GGGSTAx.Command_CreateColumn43
        SQL += GGGSTAx.Command_CreateColumn44
        SQL += GGGSTAx.Command_CreateColumn45
        SQL += GGGSTAx.Command_CreateColumn46
        SQL += GGGSTAx.Command_CreateColumn47
        SQL += GGGSTAx.Command_CreateColumn48
        SQL += GGGSTAx.Command_CreateColumn49
        SQL += GGGSTAx.Command_CreateColumn50
        SQL += GGGSTAx.Command_CreateColumn51
        SQL += GGGSTAx.Command_CreateColumn52
        SQL += GGGSTAx.Command_CreateColumn53
        SQL += GGGSTAx.Command_CreateColumn54
        SQL += GGGSTAx.Command_CreateColumn55
        SQL += GGGSTAx.Command_CreateColumn56
        SQL += GGGSTAx.Command_CreateColumn57
        SQL += GGGSTAx.Command_CreateColumn58
        SQL += GGGSTAx.Command_CreateColumn59
        SQL += GGGSTAx.Command_CreateColumn60
        SQL += GGGSTAx.Command_CreateColumn61
        SQL += GGGSTAx.Command_CreateColumn62
        SQL += GGGSTAx.Command_CreateColumn63
        SQL += GGGSTAx.Command_CreateColumn64
        SQL += GGGSTAx.Command_CreateColumn65
        SQL += GGGSTAx.Command_CreateColumn66
        SQL += GGGSTAx.Command_CreateColumn67
        SQL += GGGSTAx.Command_CreateColumn68
        SQL += GGGSTAx.Command_CreateColumn69
        SQL += GGGSTAx.Command_CreateColumn70
        SQL += GGGSTAx.Command_CreateColumn71
        SQL += GGGSTAx.Command_CreateColumn72
        SQL += GGGSTAx.Command_CreateColumn73
        SQL += GGGSTAx.Command_CreateColumn74
        SQL += GGGSTAx.Command_CreateColumn75
        SQL += GGGSTAx.Command_CreateColumn76
        SQL += GGGSTAx.Command_CreateColumn77
        SQL += GGGSTAx.Command_CreateColumn78
        SQL += GGGSTAx.Command_CreateColumn79
        SQL += GGGSTAx.Command_CreateColumn80
        SQL += GGGSTAx.Command_CreateColumn81
        SQL += GGGSTAx.Command_CreateColumn82
        SQL += GGGSTAx.Command_CreateColumn83
        SQL += GGGSTAx.Command_CreateColumn84
        SQL += GGGSTAx.Command_CreateColumn85
        SQL += GGGSTAx.Command_CreateColumn86
        SQL += GGGSTAx.Command_CreateColumn87
        SQL += CreateTableLastPart
        ' For any table other than GGGSTA, the BeamConSpecSTA part is always added. BeamConSTA is
        ' added only under its development flag, and the MGAxETC table is appended in both
        ' branches.
        If TableName <> GGGSTAx.NameOf_DB_GGG Then

            SQL += BeamConSpecSTA.Command_CreateTable
            If BasicTool.DevelopmentFlag.BeamConSpecSTA Then
                SQL += BeamConSTA.Command_CreateTable
                SQL += MGAxETC.Command_CreateTable
            Else
                SQL += MGAxETC.Command_CreateTable
            End If

        End If
        ' For GGGSTA, the CJsta table is added only when the ColGirJointSTA development flag is
        ' on; MGAxETC follows either way.
        If TableName = GGGSTAx.NameOf_DB_GGG Then
            If BasicTool.DevelopmentFlag.ColGirJointSTA Then
                SQL += CJsta.Command_CreateTable
                SQL += MGAxETC.Command_CreateTable
            Else
                SQL += MGAxETC.Command_CreateTable
            End If
        End If
        Try
            _command.CommandText = SQL
            ' A negative return first rewrites the primary keys and then deletes rows.
            If _command.ExecuteNonQuery < 0 Then
                If TableName = GGGSTAx.NameOf_DB_GGG Then
                    If BasicTool.DevelopmentFlag.ColGirJointSTA Then
                        Try
                            ' Each key update has its own empty Catch, so a failure there still
                            ' lets the delete below run.
                            UpdateFieldWhere(TableName, CJsta.PrimaryKeyName, CJsta.PrimaryKeyFormat())
                        Catch ex As Exception
                        End Try
                    End If
                Else
                    Try
                        UpdateFieldWhere(TableName, MGAxLTJoin.PrimaryKeyName, MGAxLTJoin.PrimaryKeyFormat)
                        If BasicTool.DevelopmentFlag.ColGirJointSTA Then
                            Try
                                ' This update on the non-GGGSTA path depends on the ColGirJointSTA
                                ' flag and uses the CJsta key format for the BeamConSpecSTA key.
                                UpdateFieldWhere(TableName, BeamConSpecSTA.PrimaryKeyName, CJsta.PrimaryKeyFormat())
                            Catch ex As Exception
                            End Try
                        End If
                    Catch ex As Exception
                    End Try
                End If
                ' An empty FlangeMainInfo clears the whole table; otherwise only the rows matching
                ' the condition are removed.
                If FlangeMainInfo = "" Then
                    DeleteFrom(TableName)
                Else
                    ' Single quotes inside the value are doubled before it is wrapped into the
                    ' condition after clm. Example: A'B becomes A''B.
                    Dim aaa As String = clm & FlangeMainInfo.Replace(DB_SingleQ, DB_DoubleQ) & DB_SingleQ
                    DeleteWhere(TableName, aaa)
                End If
            End If
        Catch ex As Exception
            ' As in CreateTables8, the exception detail is dropped and only False is returned.
            bool = False
        End Try
        Return bool
    End Function

End Class
