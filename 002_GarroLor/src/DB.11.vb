Imports GarroLor.Queries

Partial Public Class DB

    ''' <summary>
    ''' Writes bar diameter (BarKei) and bar material (BarMate) for the member group selected by
    ''' Kubun, running sqlText once per bar group with a freshly built parameter set each time.
    ''' Kubun chooses both the members of denpyou that are read and the strings bound to iix and Ρª.
    ''' Kubun is also bound itself through ΠΎ. Cases -1, 18, 19 and 20 run sqlText once. Cases 1 to
    ''' 7, 16 and 17 run it three times, for Main, Hokyo and Other. Cases 8 to 15 run it six times,
    ''' for MainX, MainY, HokyoX, HokyoY, OtherX and OtherY. Any other Kubun, including 0, matches
    ''' no Case, so nothing is executed and 0 is returned.
    ''' </summary>
    Private Function ExecuteCommandSet(ByVal sqlText As String, ByVal Kubun As Integer, ByVal denpyou As FileFormat.MATETKSTDxStructure, Optional ByVal cnt As Integer = -100) As Integer
        ' result is changed only by ExecuteNonQuery and the folding after it, so when no Case
        ' matches it keeps its initial 0.
        Dim result As Integer
        ' Every ".Member" below reads from denpyou, and only the members under the chosen case are
        ' ever touched. If a member path in that case is Nothing, the dereference throws before
        ' that group's command runs, after any earlier group of the same case has already been
        ' executed.
        With denpyou
            Select Case Kubun
                ' -1 is the only negative Kubun with a Case, so it is the only negative value that
                ' writes anything. It executes once, from SpecialMaterial.
                Case -1
                    ' The same _command object is reused for every execution in this function. Add
                    ' appends, so without Clear the previous group's parameters would remain and
                    ' each name would be added a second time.
                    _command.Parameters.Clear()
                    ' -100 is the default of cnt and means "not supplied". In that case ψг is not
                    ' added to the command at all, so any sqlText used without cnt must not depend
                    ' on ψг. Every other value of cnt is bound, including 0 and other negatives.
                    ' The same test guards ψг in every block below.
                    If cnt <> -100 Then
                        ' cnt is declared Integer but bound as Int16, so callers must keep it
                        ' within -32768 to 32767. The same applies to Kubun, which is also bound
                        ' as Int16 in every block.
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    ' ΠΎ receives Kubun itself in every execution, so the statement always gets
                    ' the case number alongside the bar data. Here that number is -1.
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    ' Case -1 binds empty strings to iix and Ρª, where every other case binds a
                    ' value from SqlQueryText.
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = ""
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = ""
                    ' iiy always carries BarKei and hqe always carries BarMate, in every case.
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .SpecialMaterial.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .SpecialMaterial.BarMate
                    ' CommandText is set after the parameters and again for every execution. The
                    ' same sqlText serves every group and every case, so it must accept the same
                    ' parameter names throughout: ψг when cnt is supplied, and ΠΎ, iix, Ρª, iiy
                    ' and hqe always.
                    _command.CommandText = sqlText
                    ' ExecuteNonQuery throws on a database error, and nothing here catches it. The
                    ' exception leaves the function at once, and groups already executed earlier
                    ' in the same case stay executed unless the caller encloses the call in a
                    ' transaction.
                    result = _command.ExecuteNonQuery()

                    ' A positive row count is folded to 0, so the caller sees 0 whether one row or
                    ' several were affected. A 0 or negative value from ExecuteNonQuery passes
                    ' through unchanged. Example: a statement that affects 1 row returns 1, which
                    ' becomes 0 here. The same folding follows every execution below.
                    If result > 0 Then
                        result = 0
                    End If

                ' Case 1 writes three groups from DetailClass01 in the order Main, Hokyo, Other.
                ' iix takes aky, ami and akz respectively. Ρª takes abk for all three, since these
                ' members have no X or Y split.
                Case 1
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    ' Main always pairs with aky, Hokyo with ami and Other with akz, in every case
                    ' from 1 to 17. A change to this pairing must be made in all of those cases,
                    ' or the same kind of group will be written with different keys depending on
                    ' Kubun.
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass01.Main.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass01.Main.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    ' Parameters are rebuilt from nothing for Hokyo rather than edited in place,
                    ' so no value from the Main execution can carry over.
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.ami()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass01.Hokyo.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass01.Hokyo.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    ' This is the last execution of case 1, so its result is the one the function
                    ' returns for Kubun 1.
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.akz()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass01.Other.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass01.Other.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If
                ' Case 2 has the same three-execution layout and keys as case 1, reading
                ' DetailClass02 instead.
                Case 2
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass02.Main.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass02.Main.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.ami()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass02.Hokyo.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass02.Hokyo.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.akz()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass02.Other.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass02.Other.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                ' Case 3 has the same layout as case 1, reading DetailClass03.
                Case 3
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass03.Main.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass03.Main.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.ami()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass03.Hokyo.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass03.Hokyo.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.akz()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass03.Other.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass03.Other.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                ' Case 4 has the same layout as case 1, reading DetailClass04.
                Case 4
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass04.Main.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass04.Main.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.ami()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass04.Hokyo.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass04.Hokyo.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.akz()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass04.Other.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass04.Other.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                ' Case 5 has the same layout as case 1, reading DetailClass05.
                Case 5
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass05.Main.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass05.Main.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.ami()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass05.Hokyo.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass05.Hokyo.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.akz()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass05.Other.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass05.Other.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If
                ' Case 6 has the same layout as case 1, reading DetailClass06.
                Case 6
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass06.Main.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass06.Main.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.ami()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass06.Hokyo.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass06.Hokyo.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.akz()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass06.Other.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass06.Other.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If
                ' Case 7 is the last undirected case before the X/Y cases, with the same layout as
                ' case 1, reading DetailClass07.
                Case 7
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass07.Main.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass07.Main.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.ami()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass07.Hokyo.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass07.Hokyo.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.akz()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass07.Other.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass07.Other.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If
                ' Cases 8 to 15 split each group by direction. Main, Hokyo and Other are each
                ' written twice, X first and then Y, giving six executions per case. iix keeps the
                ' aky/ami/akz pattern of cases 1 to 7. Ρª takes Њ for the X rows and Ћ for the Y
                ' rows instead of abk. The only parameter that differs between the X and Y
                ' executions of the same group is Ρª, apart from the source member.
                Case 8
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    ' Њ goes with every X member in cases 8 to 15, and abk is never bound in these
                    ' cases.
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Њ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass08.MainX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass08.MainX.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    ' iix is the same as in the previous execution. Only Ρª (Ћ instead of Њ) and
                    ' the MainY source differ, and that is what keeps the X and Y parameter sets
                    ' of Main apart.
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Ћ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass08.MainY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass08.MainY.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    ' HokyoX keeps ami in iix, the same key Hokyo uses in the undirected cases,
                    ' and adds Њ for the X direction.
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.ami()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Њ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass08.HokyoX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass08.HokyoX.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.ami()
                    ' HokyoY differs from HokyoX only in Ρª (Ћ) and its source member.
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Ћ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass08.HokyoY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass08.HokyoY.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    ' The Other groups take akz in both directions, as in cases 1 to 7.
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.akz()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Њ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass08.OtherX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass08.OtherX.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.akz()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Ћ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass08.OtherY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass08.OtherY.BarMate
                    ' This is the sixth and last execution of case 8, so the OtherY result is what
                    ' the function returns for Kubun 8.
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If
                ' Case 9 repeats the six-execution X/Y layout of case 8, reading DetailClass09.
                Case 9
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Њ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass09.MainX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass09.MainX.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Ћ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass09.MainY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass09.MainY.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.ami()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Њ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass09.HokyoX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass09.HokyoX.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.ami()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Ћ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass09.HokyoY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass09.HokyoY.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.akz()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Њ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass09.OtherX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass09.OtherX.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.akz()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Ћ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass09.OtherY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass09.OtherY.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If
                ' Case 10 repeats the layout of case 8, reading DetailClass10.
                Case 10
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Њ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass10.MainX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass10.MainX.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Ћ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass10.MainY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass10.MainY.BarMate

                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()

                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.ami()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Њ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass10.HokyoX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass10.HokyoX.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.ami()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Ћ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass10.HokyoY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass10.HokyoY.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.akz()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Њ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass10.OtherX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass10.OtherX.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.akz()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Ћ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass10.OtherY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass10.OtherY.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If
                ' Case 11 repeats the layout of case 8, reading DetailClass11.
                Case 11
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Њ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass11.MainX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass11.MainX.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Ћ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass11.MainY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass11.MainY.BarMate

                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()

                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.ami()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Њ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass11.HokyoX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass11.HokyoX.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.ami()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Ћ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass11.HokyoY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass11.HokyoY.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.akz()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Њ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass11.OtherX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass11.OtherX.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.akz()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Ћ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass11.OtherY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass11.OtherY.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                ' Case 12 repeats the layout of case 8, reading DetailClass12.
                Case 12
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Њ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass12.MainX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass12.MainX.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Ћ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass12.MainY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass12.MainY.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.ami()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Њ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass12.HokyoX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass12.HokyoX.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.ami()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Ћ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass12.HokyoY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass12.HokyoY.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.akz()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Њ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass12.OtherX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass12.OtherX.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.akz()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Ћ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass12.OtherY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass12.OtherY.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If
                ' Case 13 repeats the layout of case 8, reading DetailClass13.
                Case 13
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Њ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass13.MainX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass13.MainX.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Ћ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass13.MainY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass13.MainY.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.ami()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Њ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass13.HokyoX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass13.HokyoX.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.ami()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Ћ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass13.HokyoY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass13.HokyoY.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.akz()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Њ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass13.OtherX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass13.OtherX.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.akz()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Ћ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass13.OtherY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass13.OtherY.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If
                ' Case 14 repeats the layout of case 8, reading DetailClass14.
                Case 14
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Њ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass14.MainX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass14.MainX.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Ћ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass14.MainY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass14.MainY.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.ami()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Њ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass14.HokyoX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass14.HokyoX.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.ami()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Ћ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass14.HokyoY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass14.HokyoY.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.akz()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Њ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass14.OtherX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass14.OtherX.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.akz()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Ћ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass14.OtherY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass14.OtherY.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If
                ' Case 15 is the last X/Y case and repeats the layout of case 8, reading
                ' DetailClass15.
                Case 15
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Њ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass15.MainX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass15.MainX.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Ћ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass15.MainY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass15.MainY.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.ami()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Њ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass15.HokyoX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass15.HokyoX.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.ami()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Ћ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass15.HokyoY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass15.HokyoY.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.akz()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Њ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass15.OtherX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass15.OtherX.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.akz()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Ћ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass15.OtherY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass15.OtherY.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If
                    If result > 0 Then
                        result = 0
                    End If
                ' Case 16 returns to the undirected three-execution layout of cases 1 to 7,
                ' binding abk to Ρª and reading DetailClass16.
                Case 16
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass16.Main.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass16.Main.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.ami()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass16.Hokyo.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass16.Hokyo.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.akz()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass16.Other.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass16.Other.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If
                ' Case 17 has the same undirected layout as case 16, reading DetailClass17.
                Case 17
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass17.Main.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass17.Main.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.ami()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass17.Hokyo.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass17.Hokyo.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.akz()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .DetailClass17.Other.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .DetailClass17.Other.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If
                ' Cases 18, 19 and 20 each execute once and bind abk to both iix and Ρª. They read
                ' BarKei and BarMate directly from SteelClass, SteelFrameClass and VOID, which
                ' have no Main, Hokyo or Other level beneath them.
                Case 18
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    ' iix takes abk here, a value that cases 1 to 17 bind only to Ρª. In cases 18
                    ' to 20 the two keys therefore carry the same value.
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .SteelClass.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .SteelClass.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If
                ' Case 19 has the same single-execution form as case 18, reading SteelFrameClass.
                Case 19
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .SteelFrameClass.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .SteelFrameClass.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If
                ' Case 20 has the same single-execution form as case 18, reading VOID. It is the
                ' highest Kubun with a Case, so any larger value writes nothing.
                Case 20
                    _command.Parameters.Clear()

                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = 
                        SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .VOID.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .VOID.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If
            End Select
        End With

        ' Each execution overwrites result, so the value returned reflects only the last execution
        ' of the chosen case, and the counts from earlier groups are discarded. A positive count
        ' is folded to 0 after every call. The function therefore returns 0 when that last call
        ' affected rows, and otherwise whatever ExecuteNonQuery returned.
        Return result
    End Function

End Class
