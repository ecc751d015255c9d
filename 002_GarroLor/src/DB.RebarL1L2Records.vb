' Stores, reads back and rewrites the set of rebar records that belong to one id in a SQLite
' table, all through the class's shared _command object. Insert and update build one statement
' from a head plus the same 51 SQL fragments. They then run it once for each array element from
' index 1 upward, binding the id, the element's position and its fields as named parameters. Load
' first counts the matching rows, sizes the caller's array to that count with slot 0 unused, and
' fills each slot from one result row by column name. Each method returns 0 on success, a SQLite
' error code on a database error, or 10000 with the message kept in _lastErrorMessage for any
' other failure.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports GarroLor.FileFormat
Imports GarroLor.Queries

Partial Public Class DB

#Region "Declarations"

#Region "Tabela HMS"

    'Add REBARL1L2x collection to SQLite 
    Private Function InsertRebarRecords(id As Int32, rebars() As RebarL1L2xStructure) As Int32

        Dim sql As String
        Dim index As Integer, result As Integer
        ' The statement text is built once, before the loop, and reused for every element; only
        ' the bound values change between executions. The same 51 fragments and the same parameter
        ' list appear in UpdateRebarRecords, so a field change belongs in both methods.
        sql = SqlQueryText.RebarInsertSqlHead
        sql = sql & SqlQueryText.RebarSqlPart01
        sql = sql & SqlQueryText.RebarSqlPart02
        sql = sql & SqlQueryText.RebarSqlPart03
        sql = sql & SqlQueryText.RebarSqlPart04
        sql = sql & SqlQueryText.RebarSqlPart05
        sql = sql & SqlQueryText.RebarSqlPart06
        sql = sql & SqlQueryText.RebarSqlPart07
        sql = sql & SqlQueryText.RebarSqlPart08
        sql = sql & SqlQueryText.RebarSqlPart09

        sql = sql & SqlQueryText.RebarSqlPart10
        sql = sql & SqlQueryText.RebarSqlPart11
        sql = sql & SqlQueryText.RebarSqlPart12
        sql = sql & SqlQueryText.RebarSqlPart13
        sql = sql & SqlQueryText.RebarSqlPart14
        sql = sql & SqlQueryText.RebarSqlPart15
        sql = sql & SqlQueryText.RebarSqlPart16
        sql = sql & SqlQueryText.RebarSqlPart17
        sql = sql & SqlQueryText.RebarSqlPart18
        sql = sql & SqlQueryText.RebarSqlPart19

        sql = sql & SqlQueryText.RebarSqlPart20

        sql = sql & SqlQueryText.RebarSqlPart21
        sql = sql & SqlQueryText.RebarSqlPart22
        sql = sql & SqlQueryText.RebarSqlPart23
        sql = sql & SqlQueryText.RebarSqlPart24
        sql = sql & SqlQueryText.RebarSqlPart25


        sql = sql & SqlQueryText.RebarSqlPart26
        sql = sql & SqlQueryText.RebarSqlPart27
        sql = sql & SqlQueryText.RebarSqlPart28
        sql = sql & SqlQueryText.RebarSqlPart29

        sql = sql & SqlQueryText.RebarSqlPart30
        sql = sql & SqlQueryText.RebarSqlPart31
        sql = sql & SqlQueryText.RebarSqlPart32
        sql = sql & SqlQueryText.RebarSqlPart33
        sql = sql & SqlQueryText.RebarSqlPart34
        sql = sql & SqlQueryText.RebarSqlPart35

        sql = sql & SqlQueryText.RebarSqlPart36
        sql = sql & SqlQueryText.RebarSqlPart37
        sql = sql & SqlQueryText.RebarSqlPart38
        sql = sql & SqlQueryText.RebarSqlPart39
        sql = sql & SqlQueryText.RebarSqlPart40
        sql = sql & SqlQueryText.RebarSqlPart41
        sql = sql & SqlQueryText.RebarSqlPart42
        sql = sql & SqlQueryText.RebarSqlPart43
        sql = sql & SqlQueryText.RebarSqlPart44
        sql = sql & SqlQueryText.RebarSqlPart45
        sql = sql & SqlQueryText.RebarSqlPart46
        sql = sql & SqlQueryText.RebarSqlPart47
        sql = sql & SqlQueryText.RebarSqlPart48
        sql = sql & SqlQueryText.RebarSqlPart49
        sql = sql & SqlQueryText.RebarSqlPart50
        sql = sql & SqlQueryText.RebarSqlPart51


        ' Stays 0 when the array has no element above index 0, because the loop then never runs.
        result = 0

        Try

            ' Element 0 is skipped, giving the 1-based layout the loader also uses. A Nothing
            ' array makes UBound throw, which ends in the generic handler as 10000. A failure
            ' part-way stops the loop, and rows written by earlier passes are not undone here.
            For index = 1 To UBound(rebars)

                ' _command is shared by the class, so parameters left by the previous pass or by
                ' another method are cleared first; otherwise a second copy of each name would be
                ' added.
                _command.Parameters.Clear()

                _command.Parameters.Add(SqlQueryText.ParamId, DbType.Int16).Value = id
                ' The array position is stored next to the id, so an array with slots 1 to 3
                ' writes index values 1, 2 and 3.
                _command.Parameters.Add(SqlQueryText.ParamIndex, DbType.Int16).Value = index

                _command.Parameters.Add(SqlQueryText.ParamFc1, DbType.Double).Value = rebars(index).ConcreteStrength1
                _command.Parameters.Add(SqlQueryText.ParamFc2, DbType.Double).Value = rebars(index).ConcreteStrength2
                ' Only BarMate positions 1 through 5 are bound; any position 0 is not stored.
                _command.Parameters.Add(SqlQueryText.ParamBarMate1, DbType.String).Value = rebars(index).BarMate(1)
                _command.Parameters.Add(SqlQueryText.ParamBarMate2, DbType.String).Value = rebars(index).BarMate(2)
                _command.Parameters.Add(SqlQueryText.ParamBarMate3, DbType.String).Value = rebars(index).BarMate(3)
                _command.Parameters.Add(SqlQueryText.ParamBarMate4, DbType.String).Value = rebars(index).BarMate(4)
                _command.Parameters.Add(SqlQueryText.ParamBarMate5, DbType.String).Value = rebars(index).BarMate(5)

                ' The two level entries, LevelSpecs(0) and LevelSpecs(1), are bound in the same
                ' field order; the loader maps them back by column name.
                _command.Parameters.Add(SqlQueryText.ParamLevel0L1, DbType.Int16).Value = rebars(index).LevelSpecs(0).L1
                _command.Parameters.Add(SqlQueryText.ParamLevel0L2, DbType.Int16).Value = rebars(index).LevelSpecs(0).L2
                _command.Parameters.Add(SqlQueryText.ParamLevel0L3B, DbType.Int16).Value = rebars(index).LevelSpecs(0).L3B
                _command.Parameters.Add(SqlQueryText.ParamLevel0L3Sd, DbType.Int16).Value = rebars(index).LevelSpecs(0).L3Sd
                _command.Parameters.Add(SqlQueryText.ParamLevel0L3Sm, DbType.Double).Value = rebars(index).LevelSpecs(0).L3Sm
                _command.Parameters.Add(SqlQueryText.ParamLevel0L2V, DbType.Int16).Value = rebars(index).LevelSpecs(0).L2V
                _command.Parameters.Add(SqlQueryText.ParamLevel0L3Vd, DbType.Int16).Value = rebars(index).LevelSpecs(0).L3Vd
                _command.Parameters.Add(SqlQueryText.ParamLevel0L3Vm, DbType.Double).Value = rebars(index).LevelSpecs(0).L3Vm

                _command.Parameters.Add(SqlQueryText.ParamLevel1L1, DbType.Int16).Value = rebars(index).LevelSpecs(1).L1
                _command.Parameters.Add(SqlQueryText.ParamLevel1L2, DbType.Int16).Value = rebars(index).LevelSpecs(1).L2
                _command.Parameters.Add(SqlQueryText.ParamLevel1L3B, DbType.Int16).Value = rebars(index).LevelSpecs(1).L3B
                _command.Parameters.Add(SqlQueryText.ParamLevel1L3Sd, DbType.Int16).Value = rebars(index).LevelSpecs(1).L3Sd
                _command.Parameters.Add(SqlQueryText.ParamLevel1L3Sm, DbType.Double).Value = rebars(index).LevelSpecs(1).L3Sm
                _command.Parameters.Add(SqlQueryText.ParamLevel1L2V, DbType.Int16).Value = rebars(index).LevelSpecs(1).L2V
                _command.Parameters.Add(SqlQueryText.ParamLevel1L3Vd, DbType.Int16).Value = rebars(index).LevelSpecs(1).L3Vd
                _command.Parameters.Add(SqlQueryText.ParamLevel1L3Vm, DbType.Double).Value = rebars(index).LevelSpecs(1).L3Vm

                _command.CommandText = sql

                ' ExecuteNonQuery returns the number of rows the statement changed.
                result = _command.ExecuteNonQuery

                ' A positive row count becomes 0 so callers can treat 0 as success. result is
                ' overwritten on each pass, so after the loop it reflects only the last element.
                If result > 0 Then result = 0

            Next

        Catch SQLExc As SQLiteException

            ' The SQLite error code is returned as is, with no message saved, and no element after
            ' the failing one is written.
            result = SQLExc.ErrorCode
        Catch tExc As Exception

            ' Non-SQLite failures, such as a Nothing array, all share the code 10000; the text is
            ' kept in _lastErrorMessage for the caller to read.
            _lastErrorMessage = tExc.Message
            result = 10000
        End Try

        Return result

    End Function

    ' Get REBARL1L2x collection from SQLite
    Private Function LoadRebarRecords2(id As Int32, ByRef rebars() As RebarL1L2xStructure) As Int32

        Dim fieldIndex As Int32
        Dim rowNo As Integer
        Dim result As Integer
        Dim sql As String
        Dim whereClause As String

        result = 0

        ' The caller's array is reset first, so even the no-row exit leaves a one-slot array
        ' rather than the caller's earlier data.
        ReDim rebars(0)

        ' id is an integer, so CStr yields only digits, and the same clause serves both the count
        ' and the select.
        whereClause = SqlQueryText.IdWherePrefix & CStr(id)

        ' Rows are counted before reading so the array can be sized once, up front.
        rowNo = GetRecordNumber(SqlQueryText.RebarTableName, whereClause)

        ' No matching rows is not an error: the method returns 0 with rebars holding only slot 0.
        If rowNo < 1 Then
            LoadRebarRecords2 = 0
            Exit Function
        End If

        ' ReDim to rowNo gives slots 0 through rowNo. For 3 rows that is 4 slots, and slot 0 stays
        ' unused to keep the 1-based layout that insert and update write from.
        ReDim rebars(rowNo)

        For fieldIndex = 1 To rowNo

            ' Each used slot gets a fresh structure, so any field whose column comes back NULL
            ' keeps the value a new structure starts with.
            rebars(fieldIndex) = New RebarL1L2xStructure

        Next

        ' Declared outside the Try block so Finally can still reach and close it after a failure.
        Dim reader As SQLiteDataReader = Nothing

        sql = SqlQueryText.RebarSelectSqlHead & whereClause

        Try
            _command.CommandText = sql

            reader = _command.ExecuteReader

            ' rowNo is reused as the write position, starting at slot 1.
            rowNo = 1

            Do
                reader.Read()
                If Not reader.HasRows Then Exit Do

                ' Columns are matched by name rather than position, so their order in the select
                ' does not matter, and columns not listed in the Select Case are ignored.
                For fieldIndex = 0 To reader.FieldCount - 1

                    ' A NULL column is skipped rather than assigned, leaving that field's initial
                    ' value.
                    If Not reader.IsDBNull(fieldIndex) Then

                        Dim columnName As String

                        columnName = reader.GetName(fieldIndex)

                        Select Case columnName

                            Case SqlQueryText.ColFc1
                                ' With Option Strict Off, reader.Item returns an Object that is
                                ' converted to the field's type at run time; a value that cannot
                                ' be converted throws and is reported as 10000.
                                rebars(rowNo).ConcreteStrength1 = reader.Item(SqlQueryText.ColFc1)
                            Case SqlQueryText.ColFc2
                                rebars(rowNo).ConcreteStrength2 = reader.Item(SqlQueryText.ColFc2)
                            Case SqlQueryText.ColBarMate1
                                rebars(rowNo).BarMate(1) = reader.Item(SqlQueryText.ColBarMate1)
                            Case SqlQueryText.ColBarMate2
                                rebars(rowNo).BarMate(2) = reader.Item(SqlQueryText.ColBarMate2)
                            Case SqlQueryText.ColBarMate3
                                rebars(rowNo).BarMate(3) = reader.Item(SqlQueryText.ColBarMate3)
                            Case SqlQueryText.ColBarMate4
                                rebars(rowNo).BarMate(4) = reader.Item(SqlQueryText.ColBarMate4)
                            Case SqlQueryText.ColBarMate5
                                rebars(rowNo).BarMate(5) = reader.Item(SqlQueryText.ColBarMate5)
                            Case SqlQueryText.ColLevel0L1
                                rebars(rowNo).LevelSpecs(0).L1 = reader.Item(SqlQueryText.ColLevel0L1)
                            Case SqlQueryText.ColLevel0L2
                                rebars(rowNo).LevelSpecs(0).L2 = reader.Item(SqlQueryText.ColLevel0L2)
                            Case SqlQueryText.ColLevel0L3B
                                rebars(rowNo).LevelSpecs(0).L3B = reader.Item(SqlQueryText.ColLevel0L3B)
                            Case SqlQueryText.ColLevel0L3Sd
                                rebars(rowNo).LevelSpecs(0).L3Sd = reader.Item(SqlQueryText.ColLevel0L3Sd)
                            Case SqlQueryText.ColLevel0L3Sm
                                rebars(rowNo).LevelSpecs(0).L3Sm = reader.Item(SqlQueryText.ColLevel0L3Sm)
                            Case SqlQueryText.ColLevel0L2V
                                rebars(rowNo).LevelSpecs(0).L2V = reader.Item(SqlQueryText.ColLevel0L2V)
                            Case SqlQueryText.ColLevel0L3Vd
                                rebars(rowNo).LevelSpecs(0).L3Vd = reader.Item(SqlQueryText.ColLevel0L3Vd)
                            Case SqlQueryText.ColLevel0L3Vm
                                rebars(rowNo).LevelSpecs(0).L3Vm = reader.Item(SqlQueryText.ColLevel0L3Vm)
                            Case SqlQueryText.ColLevel1L1
                                rebars(rowNo).LevelSpecs(1).L1 = reader.Item(SqlQueryText.ColLevel1L1)
                            Case SqlQueryText.ColLevel1L2
                                rebars(rowNo).LevelSpecs(1).L2 = reader.Item(SqlQueryText.ColLevel1L2)
                            Case SqlQueryText.ColLevel1L3B
                                rebars(rowNo).LevelSpecs(1).L3B = reader.Item(SqlQueryText.ColLevel1L3B)
                            Case SqlQueryText.ColLevel1L3Sd
                                rebars(rowNo).LevelSpecs(1).L3Sd = reader.Item(SqlQueryText.ColLevel1L3Sd)
                            Case SqlQueryText.ColLevel1L3Sm
                                rebars(rowNo).LevelSpecs(1).L3Sm = reader.Item(SqlQueryText.ColLevel1L3Sm)
                            Case SqlQueryText.ColLevel1L2V
                                rebars(rowNo).LevelSpecs(1).L2V = reader.Item(SqlQueryText.ColLevel1L2V)
                            Case SqlQueryText.ColLevel1L3Vd
                                rebars(rowNo).LevelSpecs(1).L3Vd = reader.Item(SqlQueryText.ColLevel1L3Vd)
                            Case SqlQueryText.ColLevel1L3Vm
                                rebars(rowNo).LevelSpecs(1).L3Vm = reader.Item(SqlQueryText.ColLevel1L3Vm)

                        End Select

                    End If

                Next fieldIndex

                ' Advances after each row, so after n rows rowNo is n + 1. A row beyond the count
                ' taken earlier would index past the array and end in the generic handler as
                ' 10000.
                rowNo = rowNo + 1
            Loop

            ' rowNo still at 1 means no row was stored even though the count found some, and this
            ' is reported as 10000 without any exception.
            If rowNo < 2 Then
                result = 10000
            End If

            ' Closes the reader on the normal path before the method returns.
            reader.Close()

        Catch SQLExc As SQLiteException

            ' Slots filled before the error stay in rebars alongside the returned code.
            result = SQLExc.ErrorCode
        Catch tExc As Exception

            _lastErrorMessage = tExc.Message
            result = 10000
        Finally
            ' Runs on every path; the IsClosed check keeps the reader from being closed a second
            ' time after the normal Close above.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        Return result

    End Function

    ' Update REBARL1L2x collection to SQLite 
    Private Function UpdateRebarRecords(id As Int32, rebars() As RebarL1L2xStructure) As Int32

        Dim sql As String
        Dim index As Integer, result As Integer
        ' Only this head differs from InsertRebarRecords; every fragment and parameter that
        ' follows is the same.
        sql = SqlQueryText.RebarUpdateSqlHead
        sql = sql & SqlQueryText.RebarSqlPart01
        sql = sql & SqlQueryText.RebarSqlPart02
        sql = sql & SqlQueryText.RebarSqlPart03
        sql = sql & SqlQueryText.RebarSqlPart04
        sql = sql & SqlQueryText.RebarSqlPart05
        sql = sql & SqlQueryText.RebarSqlPart06
        sql = sql & SqlQueryText.RebarSqlPart07
        sql = sql & SqlQueryText.RebarSqlPart08
        sql = sql & SqlQueryText.RebarSqlPart09

        sql = sql & SqlQueryText.RebarSqlPart10
        sql = sql & SqlQueryText.RebarSqlPart11
        sql = sql & SqlQueryText.RebarSqlPart12
        sql = sql & SqlQueryText.RebarSqlPart13
        sql = sql & SqlQueryText.RebarSqlPart14
        sql = sql & SqlQueryText.RebarSqlPart15
        sql = sql & SqlQueryText.RebarSqlPart16
        sql = sql & SqlQueryText.RebarSqlPart17
        sql = sql & SqlQueryText.RebarSqlPart18
        sql = sql & SqlQueryText.RebarSqlPart19

        sql = sql & SqlQueryText.RebarSqlPart20

        sql = sql & SqlQueryText.RebarSqlPart21
        sql = sql & SqlQueryText.RebarSqlPart22
        sql = sql & SqlQueryText.RebarSqlPart23
        sql = sql & SqlQueryText.RebarSqlPart24
        sql = sql & SqlQueryText.RebarSqlPart25


        sql = sql & SqlQueryText.RebarSqlPart26
        sql = sql & SqlQueryText.RebarSqlPart27
        sql = sql & SqlQueryText.RebarSqlPart28
        sql = sql & SqlQueryText.RebarSqlPart29

        sql = sql & SqlQueryText.RebarSqlPart30
        sql = sql & SqlQueryText.RebarSqlPart31
        sql = sql & SqlQueryText.RebarSqlPart32
        sql = sql & SqlQueryText.RebarSqlPart33
        sql = sql & SqlQueryText.RebarSqlPart34
        sql = sql & SqlQueryText.RebarSqlPart35

        sql = sql & SqlQueryText.RebarSqlPart36
        sql = sql & SqlQueryText.RebarSqlPart37
        sql = sql & SqlQueryText.RebarSqlPart38
        sql = sql & SqlQueryText.RebarSqlPart39
        sql = sql & SqlQueryText.RebarSqlPart40
        sql = sql & SqlQueryText.RebarSqlPart41
        sql = sql & SqlQueryText.RebarSqlPart42
        sql = sql & SqlQueryText.RebarSqlPart43
        sql = sql & SqlQueryText.RebarSqlPart44
        sql = sql & SqlQueryText.RebarSqlPart45
        sql = sql & SqlQueryText.RebarSqlPart46
        sql = sql & SqlQueryText.RebarSqlPart47
        sql = sql & SqlQueryText.RebarSqlPart48
        sql = sql & SqlQueryText.RebarSqlPart49
        sql = sql & SqlQueryText.RebarSqlPart50
        sql = sql & SqlQueryText.RebarSqlPart51


        ' Stays 0 when the array has no element above index 0, since no statement is run.
        result = 0

        Try

            ' As in insert, slot 0 is skipped and each element is sent with its 1-based position.
            For index = 1 To UBound(rebars)

                ' Clears parameters left on the shared command so each pass binds exactly one set.
                _command.Parameters.Clear()

                _command.Parameters.Add(SqlQueryText.ParamId, DbType.Int16).Value = id
                _command.Parameters.Add(SqlQueryText.ParamIndex, DbType.Int16).Value = index

                _command.Parameters.Add(SqlQueryText.ParamFc1, DbType.Double).Value = rebars(index).ConcreteStrength1
                _command.Parameters.Add(SqlQueryText.ParamFc2, DbType.Double).Value = rebars(index).ConcreteStrength2
                _command.Parameters.Add(SqlQueryText.ParamBarMate1, DbType.String).Value = rebars(index).BarMate(1)
                _command.Parameters.Add(SqlQueryText.ParamBarMate2, DbType.String).Value = rebars(index).BarMate(2)
                _command.Parameters.Add(SqlQueryText.ParamBarMate3, DbType.String).Value = rebars(index).BarMate(3)
                _command.Parameters.Add(SqlQueryText.ParamBarMate4, DbType.String).Value = rebars(index).BarMate(4)
                _command.Parameters.Add(SqlQueryText.ParamBarMate5, DbType.String).Value = rebars(index).BarMate(5)

                _command.Parameters.Add(SqlQueryText.ParamLevel0L1, DbType.Int16).Value = rebars(index).LevelSpecs(0).L1
                _command.Parameters.Add(SqlQueryText.ParamLevel0L2, DbType.Int16).Value = rebars(index).LevelSpecs(0).L2
                _command.Parameters.Add(SqlQueryText.ParamLevel0L3B, DbType.Int16).Value = rebars(index).LevelSpecs(0).L3B
                _command.Parameters.Add(SqlQueryText.ParamLevel0L3Sd, DbType.Int16).Value = rebars(index).LevelSpecs(0).L3Sd
                _command.Parameters.Add(SqlQueryText.ParamLevel0L3Sm, DbType.Double).Value = rebars(index).LevelSpecs(0).L3Sm
                _command.Parameters.Add(SqlQueryText.ParamLevel0L2V, DbType.Int16).Value = rebars(index).LevelSpecs(0).L2V
                _command.Parameters.Add(SqlQueryText.ParamLevel0L3Vd, DbType.Int16).Value = rebars(index).LevelSpecs(0).L3Vd
                _command.Parameters.Add(SqlQueryText.ParamLevel0L3Vm, DbType.Double).Value = rebars(index).LevelSpecs(0).L3Vm

                _command.Parameters.Add(SqlQueryText.ParamLevel1L1, DbType.Int16).Value = rebars(index).LevelSpecs(1).L1
                _command.Parameters.Add(SqlQueryText.ParamLevel1L2, DbType.Int16).Value = rebars(index).LevelSpecs(1).L2
                _command.Parameters.Add(SqlQueryText.ParamLevel1L3B, DbType.Int16).Value = rebars(index).LevelSpecs(1).L3B
                _command.Parameters.Add(SqlQueryText.ParamLevel1L3Sd, DbType.Int16).Value = rebars(index).LevelSpecs(1).L3Sd
                _command.Parameters.Add(SqlQueryText.ParamLevel1L3Sm, DbType.Double).Value = rebars(index).LevelSpecs(1).L3Sm
                _command.Parameters.Add(SqlQueryText.ParamLevel1L2V, DbType.Int16).Value = rebars(index).LevelSpecs(1).L2V
                _command.Parameters.Add(SqlQueryText.ParamLevel1L3Vd, DbType.Int16).Value = rebars(index).LevelSpecs(1).L3Vd
                _command.Parameters.Add(SqlQueryText.ParamLevel1L3Vm, DbType.Double).Value = rebars(index).LevelSpecs(1).L3Vm

                _command.CommandText = sql

                result = _command.ExecuteNonQuery

                ' An update that changes no row gets 0 from ExecuteNonQuery and still counts as
                ' success, so a record that does not exist is not reported as an error.
                If result > 0 Then result = 0

            Next

        Catch SQLExc As SQLiteException

            ' The SQLite error code is returned, and elements after the failing one are not
            ' updated.
            result = SQLExc.ErrorCode
        Catch tExc As Exception

            ' Any other failure is reported as 10000, with its message kept in _lastErrorMessage.
            _lastErrorMessage = tExc.Message
            result = 10000
        End Try

        Return result

    End Function


#End Region


#End Region

End Class
