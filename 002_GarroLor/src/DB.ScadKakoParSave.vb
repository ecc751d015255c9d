Imports System.Data.SQLite
Imports SCLib4

Partial Public Class DB

    ''' <summary>
    ''' Inserts one row per rotation area into the standard or normal area table. Returns 0 on
    ''' success, the SQLite error code on a database error, or 10000 on any other failure.
    ''' </summary>
    Private Function SaveAreaStructures(ByVal koujiKey As Integer, ByVal areas() As FileFormat.ScadDwMrotAreaxStructure, ByVal useStandard As Boolean) As Integer
        ' Every branch below assigns result before the single Return, so the method has one exit
        ' point whichever case applies.
        Dim result As Integer
        ' ret starts at 0, so paths that write nothing, or that end the loop without an error,
        ' report success.
        Dim ret As Integer = 0
        ' The table name is filled in only on the writing path, from useStandard. The null and
        ' one-element cases never read it.
        Dim tableName As String = ""
        ' sql is built once per call and then reused unchanged for every row the loop inserts.
        Dim sql As String = ""
        ' A null array writes nothing and counts as success.
        If areas Is Nothing Then
            ' No command is touched on this path, so _command keeps whatever parameters and text
            ' an earlier call left on it.
            result = ret
        ElseIf UBound(areas) = 0 Then
            ' UBound 0 means the array holds only element 0, which the loop below skips. A
            ' one-element array therefore writes nothing and returns 0, the same as a null array.
            ' An empty array (UBound -1) falls through to the Else branch instead. There the SQL
            ' is built, the loop runs zero times and 0 is returned.
            result = ret
        Else
            'モード判定
            If useStandard Then
                ' The standard and normal tables receive the same column list and parameters. Both
                ' tables must therefore have columns with the names that the Col functions return.
                tableName = Queries.SqlQueryText.TableDwMrotAreaStd()
            Else
                ' When useStandard is False, the same INSERT targets the normal area table.
                tableName = Queries.SqlQueryText.TableDwMrotArea()
            End If
            ' Each ValX placeholder must sit at the same position as its ColX column, since INSERT
            ' pairs them by order.
            sql = Queries.SqlQueryText.SqlInsertInto() & tableName & Queries.SqlQueryText.SqlOpenColumns()
            ' The pieces are joined with plain concatenation and nothing is added between them.
            ' Any commas, parentheses or spacing must come from the strings that SqlQueryText
            ' returns.
            sql &= Queries.SqlQueryText.ColKoujiKey()
            sql &= Queries.SqlQueryText.ColId()
            sql &= Queries.SqlQueryText.ColStartAngle()
            sql &= Queries.SqlQueryText.ColEndAngle()
            ' This piece sits between the column list and the value list. It has to close the
            ' first and open the second, because the code here adds no text of its own.
            sql &= Queries.SqlQueryText.SqlCloseColumnsValues()
            ' The value list starts here and follows the same four-item order as the columns
            ' above: key, Id, start angle, end angle.
            sql &= Queries.SqlQueryText.ValKoujiKey()
            sql &= Queries.SqlQueryText.ValId()
            sql &= Queries.SqlQueryText.ValStartAngle()
            sql &= Queries.SqlQueryText.ValEndAngle()
            ' The single Try wraps the whole loop. One exception on any row leaves the loop and
            ' goes straight to the Catch blocks.
            Try
                ' Element 0 is never written. For example, UBound 3 stores areas(1) to areas(3) as
                ' Id 1, 2 and 3.
                For i As Integer = 1 To UBound(areas)
                    ' The command is reused, so without this clear every pass would add a second
                    ' set of same-named parameters.
                    _command.Parameters.Clear()
                    ' Every area row for this call gets the same koujiKey. Only the Id and the two
                    ' angles differ between rows.
                    _command.Parameters.Add(Queries.SqlQueryText.ParamKoujiKey(), System.Data.DbType.Int32).Value = koujiKey
                    ' The stored Id is the array index, not a field of the structure, so
                    ' reordering the array renumbers the rows.
                    _command.Parameters.Add(Queries.SqlQueryText.ParamId(), System.Data.DbType.Int32).Value = i
                    ' The angles are copied from the structure as Double with no conversion or
                    ' range check. Whatever the array holds is stored as is.
                    _command.Parameters.Add(Queries.SqlQueryText.ParamStartAngle(), System.Data.DbType.Double).Value = areas(i).StartAngle
                    _command.Parameters.Add(Queries.SqlQueryText.ParamEndAngle(), System.Data.DbType.Double).Value = areas(i).EndAngle
                    ' The text is set again on every pass to the same string. Because _command is
                    ' a field shared with SaveKakoParxStructure, it must be set before each
                    ' execute rather than assumed.
                    _command.CommandText = sql
                    ' Any positive affected-row count is treated as success. The loop stops at the
                    ' first exception, and rows already inserted for lower indices are not removed
                    ' here.
                    ret = _command.ExecuteNonQuery()
                    ' A count of 0 or below is kept as is. The loop does not stop on it, so after
                    ' the last pass ret holds only that row's mapped value.
                    If ret > 0 Then
                        ' For example, three successful inserts each return 1. Each becomes 0, and
                        ' the method returns 0.
                        ret = 0
                    End If
                Next
            Catch exp As SQLiteException
                ' The SQLite error code becomes the return value, so callers must treat any
                ' nonzero result as failure.
                ret = exp.ErrorCode
            Catch ex As Exception
                ' This is reached only for exceptions other than SQLiteException. The more
                ' specific Catch is listed first, and swapping the two would route SQLite errors
                ' here.
                _lastErrorMessage = ex.Message
                ' 10000 separates non-SQLite failures from SQLite error codes. The detail is kept
                ' in _lastErrorMessage.
                ret = 10000
            End Try
            ' Whatever the loop or a Catch left in ret becomes the result. So an exception on row
            ' 2 of 3 returns that error even though row 1 was inserted.
            result = ret
        End If
        ' The 0, SQLite error code or 10000 from the paths above is the caller's only signal.
        ' Nothing is thrown out of this method.
        Return result
    End Function

    ''' <summary>
    ''' Inserts one row of processing settings into the standard or normal table. The return codes
    ''' are the same as SaveAreaStructures: 0, a SQLite error code, or 10000.
    ''' </summary>
    Private Function SaveKakoParxStructure(ByVal koujiKey As Integer, ByVal kakoPar As FileFormat.ScadKakoParxStructure, ByVal useStandard As Boolean) As Integer
        ' As in SaveAreaStructures, result is set on each path and returned once at the end.
        Dim result As Integer
        ' Starting at 0 makes the null case return success without writing.
        Dim ret As Integer = 0
        ' The table is chosen below from useStandard, and both choices get identical SQL.
        Dim tableName As String = ""
        Dim sql As String = ""
        ' A null settings object writes nothing and returns 0.
        If kakoPar Is Nothing Then
            ' Nothing is written and _command is left untouched, so no row exists for this
            ' koujiKey from this call.
            result = ret
        Else
            'モード判定
            If useStandard Then
                ' The standard table must have every one of the 50 columns listed below under the
                ' same names.
                tableName = Queries.SqlQueryText.TableKakoParStd()
            Else
                ' When useStandard is False, the normal settings table gets the same 50-column
                ' insert.
                tableName = Queries.SqlQueryText.TableKakoPar()
            End If
            ' The column list and the value list are built in the same order. Adding, removing or
            ' moving a setting means editing the column list, the value list and the parameter
            ' list together.
            sql = Queries.SqlQueryText.SqlInsertInto() & tableName & Queries.SqlQueryText.SqlOpenColumns()
            ' koujiKey is the first of 50 columns. The other 49 are settings read from kakoPar.
            sql &= Queries.SqlQueryText.ColKoujiKey()
            sql &= Queries.SqlQueryText.ColTkin1()
            sql &= Queries.SqlQueryText.ColTkin2()
            sql &= Queries.SqlQueryText.ColHoopPit()
            sql &= Queries.SqlQueryText.ColHantTei()
            sql &= Queries.SqlQueryText.ColHasi1()
            sql &= Queries.SqlQueryText.ColHasi2()
            sql &= Queries.SqlQueryText.ColHasi3()
            sql &= Queries.SqlQueryText.ColHasi4()
            sql &= Queries.SqlQueryText.ColHari1()
            sql &= Queries.SqlQueryText.ColHari2()
            sql &= Queries.SqlQueryText.ColHari3()
            sql &= Queries.SqlQueryText.ColHari4()
            sql &= Queries.SqlQueryText.ColDSUN1()
            sql &= Queries.SqlQueryText.ColDSUN2()
            sql &= Queries.SqlQueryText.ColDSUN3()
            sql &= Queries.SqlQueryText.ColDSUN4()
            sql &= Queries.SqlQueryText.ColMojiW()
            sql &= Queries.SqlQueryText.ColKeibai()
            sql &= Queries.SqlQueryText.ColHariW()
            sql &= Queries.SqlQueryText.ColLinC1()
            sql &= Queries.SqlQueryText.ColLinC2()
            sql &= Queries.SqlQueryText.ColLinC3()
            sql &= Queries.SqlQueryText.ColLinC4()
            sql &= Queries.SqlQueryText.ColLinC5()
            sql &= Queries.SqlQueryText.ColLinG1()
            sql &= Queries.SqlQueryText.ColLinG2()
            sql &= Queries.SqlQueryText.ColLinG3()
            sql &= Queries.SqlQueryText.ColLinY()
            ' HariMageAge and HashiraHook sit between LinY and DtlHikC1 in the column list, the
            ' value list and the parameter list alike. Their later Int32 binding depends on that
            ' shared position only through the parameter names.
            sql &= Queries.SqlQueryText.ColHariMageAge()
            sql &= Queries.SqlQueryText.ColHashiraHook()
            sql &= Queries.SqlQueryText.ColDtlHikC1()
            sql &= Queries.SqlQueryText.ColDtlHikC2()
            sql &= Queries.SqlQueryText.ColDtlHikG1()
            sql &= Queries.SqlQueryText.ColDtlHikG2()
            sql &= Queries.SqlQueryText.ColDtlHikG3()
            sql &= Queries.SqlQueryText.ColHikItiC1()
            sql &= Queries.SqlQueryText.ColHikItiC2()
            sql &= Queries.SqlQueryText.ColHikItiC3()
            sql &= Queries.SqlQueryText.ColHikItiC4()
            sql &= Queries.SqlQueryText.ColHikItiG1()
            sql &= Queries.SqlQueryText.ColHikItiG2()
            sql &= Queries.SqlQueryText.ColHikItiG3()
            sql &= Queries.SqlQueryText.ColHikItiG4()
            sql &= Queries.SqlQueryText.ColHikItiG5()
            sql &= Queries.SqlQueryText.ColHikItiG6()
            sql &= Queries.SqlQueryText.ColHikLngC()
            sql &= Queries.SqlQueryText.ColHikLngG()
            sql &= Queries.SqlQueryText.ColMojiOffset()
            ' CutOffset closes the column list. The value list below must end with ValCutOffset so
            ' that the counts stay at 50 each.
            sql &= Queries.SqlQueryText.ColCutOffset()
            ' This joins the two lists, exactly as in SaveAreaStructures, with no separator added
            ' by this code.
            sql &= Queries.SqlQueryText.SqlCloseColumnsValues()
            ' The value list repeats the 50 entries in column order, starting with the key.
            sql &= Queries.SqlQueryText.ValKoujiKey()
            sql &= Queries.SqlQueryText.ValTkin1()
            sql &= Queries.SqlQueryText.ValTkin2()
            sql &= Queries.SqlQueryText.ValHoopPit()
            sql &= Queries.SqlQueryText.ValHantTei()
            sql &= Queries.SqlQueryText.ValHasi1()
            sql &= Queries.SqlQueryText.ValHasi2()
            sql &= Queries.SqlQueryText.ValHasi3()
            sql &= Queries.SqlQueryText.ValHasi4()
            sql &= Queries.SqlQueryText.ValHari1()
            sql &= Queries.SqlQueryText.ValHari2()
            sql &= Queries.SqlQueryText.ValHari3()
            sql &= Queries.SqlQueryText.ValHari4()
            sql &= Queries.SqlQueryText.ValDSUN1()
            sql &= Queries.SqlQueryText.ValDSUN2()
            sql &= Queries.SqlQueryText.ValDSUN3()
            sql &= Queries.SqlQueryText.ValDSUN4()
            sql &= Queries.SqlQueryText.ValMojiW()
            sql &= Queries.SqlQueryText.ValKeibai()
            sql &= Queries.SqlQueryText.ValHariW()
            sql &= Queries.SqlQueryText.ValLinC1()
            sql &= Queries.SqlQueryText.ValLinC2()
            sql &= Queries.SqlQueryText.ValLinC3()
            sql &= Queries.SqlQueryText.ValLinC4()
            sql &= Queries.SqlQueryText.ValLinC5()
            sql &= Queries.SqlQueryText.ValLinG1()
            sql &= Queries.SqlQueryText.ValLinG2()
            sql &= Queries.SqlQueryText.ValLinG3()
            sql &= Queries.SqlQueryText.ValLinY()
            sql &= Queries.SqlQueryText.ValHariMageAge()
            sql &= Queries.SqlQueryText.ValHashiraHook()
            sql &= Queries.SqlQueryText.ValDtlHikC1()
            sql &= Queries.SqlQueryText.ValDtlHikC2()
            sql &= Queries.SqlQueryText.ValDtlHikG1()
            sql &= Queries.SqlQueryText.ValDtlHikG2()
            sql &= Queries.SqlQueryText.ValDtlHikG3()
            sql &= Queries.SqlQueryText.ValHikItiC1()
            sql &= Queries.SqlQueryText.ValHikItiC2()
            sql &= Queries.SqlQueryText.ValHikItiC3()
            sql &= Queries.SqlQueryText.ValHikItiC4()
            sql &= Queries.SqlQueryText.ValHikItiG1()
            sql &= Queries.SqlQueryText.ValHikItiG2()
            sql &= Queries.SqlQueryText.ValHikItiG3()
            sql &= Queries.SqlQueryText.ValHikItiG4()
            sql &= Queries.SqlQueryText.ValHikItiG5()
            sql &= Queries.SqlQueryText.ValHikItiG6()
            sql &= Queries.SqlQueryText.ValHikLngC()
            sql &= Queries.SqlQueryText.ValHikLngG()
            sql &= Queries.SqlQueryText.ValMojiOffset()
            ' The value list ends here. A setting added to only one list would leave a column and
            ' value count mismatch that SQLite reports at execute time.
            sql &= Queries.SqlQueryText.ValCutOffset()
            ' The Try covers only binding and execution. Building sql above is plain string work
            ' outside it.
            Try
                ' Clears anything left on the shared command by an earlier call, including the
                ' area parameters.
                _command.Parameters.Clear()
                ' 50 parameters are bound below: 3 as Int32 (the key, HariMageAge and HashiraHook)
                ' and 47 as Double.
                _command.Parameters.Add(Queries.SqlQueryText.ParamKoujiKey(), System.Data.DbType.Int32).Value = koujiKey
                ' Values are copied straight from kakoPar with no rounding or validation, so a
                ' stored value equals the structure field.
                _command.Parameters.Add(Queries.SqlQueryText.ParamTkin1(), System.Data.DbType.Double).Value = kakoPar.Tkin1
                _command.Parameters.Add(Queries.SqlQueryText.ParamTkin2(), System.Data.DbType.Double).Value = kakoPar.Tkin2
                _command.Parameters.Add(Queries.SqlQueryText.ParamHoopPit(), System.Data.DbType.Double).Value = kakoPar.HoopPit
                _command.Parameters.Add(Queries.SqlQueryText.ParamHantTei(), System.Data.DbType.Double).Value = kakoPar.HantTei
                _command.Parameters.Add(Queries.SqlQueryText.ParamHasi1(), System.Data.DbType.Double).Value = kakoPar.Hasi1
                _command.Parameters.Add(Queries.SqlQueryText.ParamHasi2(), System.Data.DbType.Double).Value = kakoPar.Hasi2
                _command.Parameters.Add(Queries.SqlQueryText.ParamHasi3(), System.Data.DbType.Double).Value = kakoPar.Hasi3
                _command.Parameters.Add(Queries.SqlQueryText.ParamHasi4(), System.Data.DbType.Double).Value = kakoPar.Hasi4
                _command.Parameters.Add(Queries.SqlQueryText.ParamHari1(), System.Data.DbType.Double).Value = kakoPar.Hari1
                _command.Parameters.Add(Queries.SqlQueryText.ParamHari2(), System.Data.DbType.Double).Value = kakoPar.Hari2
                _command.Parameters.Add(Queries.SqlQueryText.ParamHari3(), System.Data.DbType.Double).Value = kakoPar.Hari3
                _command.Parameters.Add(Queries.SqlQueryText.ParamHari4(), System.Data.DbType.Double).Value = kakoPar.Hari4
                _command.Parameters.Add(Queries.SqlQueryText.ParamDSUN1(), System.Data.DbType.Double).Value = kakoPar.DSUN1
                _command.Parameters.Add(Queries.SqlQueryText.ParamDSUN2(), System.Data.DbType.Double).Value = kakoPar.DSUN2
                _command.Parameters.Add(Queries.SqlQueryText.ParamDSUN3(), System.Data.DbType.Double).Value = kakoPar.DSUN3
                _command.Parameters.Add(Queries.SqlQueryText.ParamDSUN4(), System.Data.DbType.Double).Value = kakoPar.DSUN4
                _command.Parameters.Add(Queries.SqlQueryText.ParamMojiW(), System.Data.DbType.Double).Value = kakoPar.MojiW
                _command.Parameters.Add(Queries.SqlQueryText.ParamKeibai(), System.Data.DbType.Double).Value = kakoPar.Keibai
                _command.Parameters.Add(Queries.SqlQueryText.ParamHariW(), System.Data.DbType.Double).Value = kakoPar.HariW
                _command.Parameters.Add(Queries.SqlQueryText.ParamLinC1(), System.Data.DbType.Double).Value = kakoPar.LinC1
                _command.Parameters.Add(Queries.SqlQueryText.ParamLinC2(), System.Data.DbType.Double).Value = kakoPar.LinC2
                _command.Parameters.Add(Queries.SqlQueryText.ParamLinC3(), System.Data.DbType.Double).Value = kakoPar.LinC3
                _command.Parameters.Add(Queries.SqlQueryText.ParamLinC4(), System.Data.DbType.Double).Value = kakoPar.LinC4
                _command.Parameters.Add(Queries.SqlQueryText.ParamLinC5(), System.Data.DbType.Double).Value = kakoPar.LinC5
                _command.Parameters.Add(Queries.SqlQueryText.ParamLinG1(), System.Data.DbType.Double).Value = kakoPar.LinG1
                _command.Parameters.Add(Queries.SqlQueryText.ParamLinG2(), System.Data.DbType.Double).Value = kakoPar.LinG2
                _command.Parameters.Add(Queries.SqlQueryText.ParamLinG3(), System.Data.DbType.Double).Value = kakoPar.LinG3
                _command.Parameters.Add(Queries.SqlQueryText.ParamLinY(), System.Data.DbType.Double).Value = kakoPar.LinY
                ' HariMageAge and HashiraHook are bound as Int32 option values. Every other
                ' setting is a Double.
                _command.Parameters.Add(Queries.SqlQueryText.ParamHariMageAge(), System.Data.DbType.Int32).Value = kakoPar.HariMageAge
                _command.Parameters.Add(Queries.SqlQueryText.ParamHashiraHook(), System.Data.DbType.Int32).Value = kakoPar.HashiraHook
                ' From here to the end, the settings are all Double again, in the same order as
                ' the DtlHikC1 to CutOffset columns.
                _command.Parameters.Add(Queries.SqlQueryText.ParamDtlHikC1(), System.Data.DbType.Double).Value = kakoPar.DtlHikC1
                _command.Parameters.Add(Queries.SqlQueryText.ParamDtlHikC2(), System.Data.DbType.Double).Value = kakoPar.DtlHikC2
                _command.Parameters.Add(Queries.SqlQueryText.ParamDtlHikG1(), System.Data.DbType.Double).Value = kakoPar.DtlHikG1
                _command.Parameters.Add(Queries.SqlQueryText.ParamDtlHikG2(), System.Data.DbType.Double).Value = kakoPar.DtlHikG2
                _command.Parameters.Add(Queries.SqlQueryText.ParamDtlHikG3(), System.Data.DbType.Double).Value = kakoPar.DtlHikG3
                _command.Parameters.Add(Queries.SqlQueryText.ParamHikItiC1(), System.Data.DbType.Double).Value = kakoPar.HikItiC1
                _command.Parameters.Add(Queries.SqlQueryText.ParamHikItiC2(), System.Data.DbType.Double).Value = kakoPar.HikItiC2
                _command.Parameters.Add(Queries.SqlQueryText.ParamHikItiC3(), System.Data.DbType.Double).Value = kakoPar.HikItiC3
                _command.Parameters.Add(Queries.SqlQueryText.ParamHikItiC4(), System.Data.DbType.Double).Value = kakoPar.HikItiC4
                _command.Parameters.Add(Queries.SqlQueryText.ParamHikItiG1(), System.Data.DbType.Double).Value = kakoPar.HikItiG1
                _command.Parameters.Add(Queries.SqlQueryText.ParamHikItiG2(), System.Data.DbType.Double).Value = kakoPar.HikItiG2
                _command.Parameters.Add(Queries.SqlQueryText.ParamHikItiG3(), System.Data.DbType.Double).Value = kakoPar.HikItiG3
                _command.Parameters.Add(Queries.SqlQueryText.ParamHikItiG4(), System.Data.DbType.Double).Value = kakoPar.HikItiG4
                _command.Parameters.Add(Queries.SqlQueryText.ParamHikItiG5(), System.Data.DbType.Double).Value = kakoPar.HikItiG5
                _command.Parameters.Add(Queries.SqlQueryText.ParamHikItiG6(), System.Data.DbType.Double).Value = kakoPar.HikItiG6
                _command.Parameters.Add(Queries.SqlQueryText.ParamHikLngC(), System.Data.DbType.Double).Value = kakoPar.HikLngC
                _command.Parameters.Add(Queries.SqlQueryText.ParamHikLngG(), System.Data.DbType.Double).Value = kakoPar.HikLngG
                _command.Parameters.Add(Queries.SqlQueryText.ParamMojiOffset(), System.Data.DbType.Double).Value = kakoPar.MojiOffset
                ' This is the fiftieth parameter, and it matches the last entry of the value list.
                _command.Parameters.Add(Queries.SqlQueryText.ParamCutOffset(), System.Data.DbType.Double).Value = kakoPar.CutOffset
                ' The text is set after all 50 parameters are bound, and both are in place before
                ' ExecuteNonQuery runs. Only one row is inserted per call, so there is no loop as
                ' in SaveAreaStructures.
                _command.CommandText = sql
                ' Any positive affected-row count maps to 0, so the caller only sees success or an
                ' error code.
                ret = _command.ExecuteNonQuery()
                ' A single-row insert normally returns 1, which becomes 0. A count of 0 or below
                ' is returned unchanged.
                If ret > 0 Then
                    ret = 0
                End If
            Catch exp As SQLiteException
                ' The SQLite error code becomes the return value, and _lastErrorMessage is left
                ' unchanged.
                ret = exp.ErrorCode
            Catch ex As Exception
                ' This is reached only for exceptions that are not SQLiteException, because that
                ' Catch comes first.
                _lastErrorMessage = ex.Message
                ' Non-SQLite failures return 10000, with the message saved in _lastErrorMessage.
                ret = 10000
            End Try
            ' Only one statement runs here, so a nonzero result means the settings row for this
            ' call was not written by it.
            result = ret
        End If
        ' The 0, SQLite error code or 10000 goes back to the caller without any exception being
        ' rethrown.
        Return result
    End Function
End Class
