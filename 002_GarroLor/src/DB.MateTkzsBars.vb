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
            ' Kubun picks the member of denpyou to read: -1 TKSTD, 1 FFF, 2 KUI, 3 NNN, 4 CCC, 5
            ' CFT, 6 FCC, 7 PPP, 8 FGG, 9 CFG, 10 GGG, 11 CGG, 12 FBB, 13 CFB, 14 BBB, 15 CBB, 16
            ' WWW, 17 BWW, 18 SSS, 19 SSF, 20 VOID. These are the members whose BarKei
            ' ReadMATETKSTD seeds. One call for each of the 21 Kubun values runs 1 + 7×3 + 8×6 +
            ' 2×3 + 3 = 79 executions, which is one for each BarKei that ReadMATETKSTD assigns per
            ' slot.
            Select Case Kubun
                ' -1 is the only negative Kubun with a Case, so it is the only negative value that
                ' writes anything. It executes once, from TKSTD.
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
                    ' Apart from ΠΎ = -1, these two empty strings are what set the TKSTD row apart
                    ' from the keyed rows of the other cases. The shared sqlText can therefore
                    ' bind the same names here as everywhere else, with no separate statement form
                    ' for TKSTD.
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = ""
                    ' iiy always carries BarKei and hqe always carries BarMate, in every case.
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .TKSTD.BarKei
                    ' Of the defaults ReadMATETKSTD builds, TKSTD is the only member given a
                    ' BarMate, from IntVoidDataPtn. For a slot that kept those defaults, Kubun -1
                    ' sends that value as hqe, while the other cases send whatever BarMate their
                    ' member holds.
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .TKSTD.BarMate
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
                        ' For Kubun -1 this is the only execution, so this folded value is
                        ' returned directly. Example: with cnt = 5 and one row changed,
                        ' ExecuteNonQuery gives 1, this line turns it into 0, and 0 is returned.
                        ' With no row changed, 0 is returned unchanged.
                        result = 0
                    End If

                ' Case 1 writes three groups from FFF in the order Main, Hokyo, Other.
                ' iix takes aky, ami and akz respectively. Ρª takes abk for all three, since these
                ' members have no X or Y split.
                Case 1
                    ' Clearing first also removes parameters left on _command by an earlier call
                    ' of this function. Nothing does the same for the class's other users:
                    ' ReadMATETKSTD and ExecuteUpdate only assign CommandText on this same
                    ' _command. The parameters added by this function's last execution are
                    ' therefore still attached when either of them runs next, unless some other
                    ' code clears them.
                    _command.Parameters.Clear()
                    ' Because -100 is also the default, the value -100 itself can never be bound
                    ' through cnt, and passing it behaves exactly like omitting the argument. Each
                    ' execution therefore carries six parameters when cnt is any other value and
                    ' five when cnt is -100.
                    If cnt <> -100 Then
                        ' Add returns the parameter it created, and .Value is set on that return
                        ' value in the same statement. Every parameter therefore gets its value
                        ' the moment it is added, and none is left without one between Add and
                        ' ExecuteNonQuery.
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    ' Binding Kubun here rather than a literal keeps this line the same in every
                    ' block of every case, so a block copied into a new Case needs only its member
                    ' path and its iix and Ρª keys changed. Kubun is ByVal and never assigned in
                    ' this function, so every execution of one call sends the same ΠΎ.
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    ' Main always pairs with aky, Hokyo with ami and Other with akz, in every case
                    ' from 1 to 17. A change to this pairing must be made in all of those cases,
                    ' or the same kind of group will be written with different keys depending on
                    ' Kubun.
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    ' abk is the same for all three executions of case 1. Within one call for
                    ' Kubun 1, iix is therefore the only key that separates the Main, Hokyo and
                    ' Other rows, through aky, ami and akz.
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    ' FFF.Main.BarKei is one of the fields ReadMATETKSTD seeds with TableNames(i -
                    ' 1). For slot 1 of an unchanged default array this binds TableNames(0), and
                    ' for slot 3 it binds TableNames(2).
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .FFF.Main.BarKei
                    ' ReadMATETKSTD gives FFF.Main a BarKei default but no BarMate. Unless the
                    ' slot was overwritten by the active material set or by rows read from the
                    ' database, hqe carries whatever the structure itself leaves in this field.
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .FFF.Main.BarMate
                    _command.CommandText = sqlText
                    ' Worked through for Kubun 1 with cnt = 2: this execution sees ψг = 2, ΠΎ = 1,
                    ' iix from aky, Ρª from abk, iiy = FFF.Main.BarKei and hqe = FFF.Main.BarMate,
                    ' six parameters in the order added. With cnt omitted, the same execution sees
                    ' only the last five.
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        ' Nothing tests result before the next group begins. A 0 or negative count
                        ' from the Main row does not stop the Hokyo and Other rows from running,
                        ' and only an exception ends the case early.
                        result = 0
                    End If

                    ' Parameters are rebuilt from nothing for Hokyo rather than edited in place,
                    ' so no value from the Main execution can carry over.
                    _command.Parameters.Clear()
                    ' ψг is always added first when present, so parameter positions in
                    ' _command.Parameters depend on cnt. With cnt omitted, ΠΎ sits at index 0 and
                    ' hqe at index 4. With cnt supplied, ΠΎ moves to index 1 and hqe to index 5.
                    ' Code that reads these parameters by index after the call must allow for both
                    ' layouts.
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    ' For the Hokyo row, iix switches from aky to ami while Ρª stays abk. The Main
                    ' and Hokyo parameter sets of case 1 therefore differ only in iix and in the
                    ' member data.
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.ami()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .FFF.Hokyo.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .FFF.Hokyo.BarMate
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
                        .FFF.Other.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .FFF.Other.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    ' Worked through for Kubun 1: Main changes 1 row and is folded to 0, Hokyo
                    ' changes 2 rows and is folded to 0, and Other changes 0 rows and stays 0, so
                    ' 0 is returned. The counts 1 and 2 from the earlier rows never reach the
                    ' caller.
                    If result > 0 Then
                        result = 0
                    End If
                ' Case 2 has the same three-execution layout and keys as case 1, reading
                ' KUI instead.
                Case 2
                    ' Select Case runs at most one branch per call, so no parameter from the case
                    ' 1 blocks can be present here in the same call. This first Clear matters only
                    ' for parameters left on _command by an earlier call or by other use of the
                    ' command.
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    ' ΠΎ = 2 is what separates KUI rows from FFF rows. Kubun 1 Main and Kubun 2
                    ' Main both bind iix from aky and Ρª from abk, so apart from the member data
                    ' read, only ΠΎ (1 or 2) differs between them.
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    ' ReadMATETKSTD seeds KUI.Main, KUI.Hokyo and KUI.Other with the same
                    ' TableNames entry, so for an unchanged default slot all three KUI executions
                    ' send the same iiy. Example: slot 2 sends TableNames(1) three times, told
                    ' apart only by iix.
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .KUI.Main.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .KUI.Main.BarMate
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
                        .KUI.Hokyo.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .KUI.Hokyo.BarMate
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
                        .KUI.Other.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .KUI.Other.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                ' Case 3 has the same layout as case 1, reading NNN.
                Case 3
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        ' Only -100 suppresses ψг. A caller passing cnt = 0 to mean no count still
                        ' gets ψг bound as 0 on every NNN execution, and the same holds for any
                        ' negative value other than -100.
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .NNN.Main.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .NNN.Main.BarMate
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
                        .NNN.Hokyo.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .NNN.Hokyo.BarMate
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
                        .NNN.Other.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .NNN.Other.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                ' Case 4 has the same layout as case 1, reading CCC.
                Case 4
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    ' Every Kubun value that reaches a Case lies between -1 and 20, so the Int16
                    ' binding of ΠΎ always fits here. Of the two Int16 parameters, only ψг,
                    ' through cnt, can receive a value outside -32768 to 32767.
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .CCC.Main.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .CCC.Main.BarMate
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
                        .CCC.Hokyo.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .CCC.Hokyo.BarMate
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
                        .CCC.Other.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .CCC.Other.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                ' Case 5 has the same layout as case 1, reading CFT.
                Case 5
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    ' Each execution rebuilds the collection after Clear, so for Kubun 5 with cnt
                    ' supplied, 18 parameters are added over the three executions, and 15 with cnt
                    ' omitted. No parameter object is shared between the Main, Hokyo and Other
                    ' rows.
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .CFT.Main.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .CFT.Main.BarMate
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
                        .CFT.Hokyo.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .CFT.Hokyo.BarMate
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
                        .CFT.Other.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .CFT.Other.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If
                ' Case 6 has the same layout as case 1, reading FCC.
                Case 6
                    ' The function only reads denpyou through the With block. No member of FCC or
                    ' of any other group is assigned here, so the values the caller passed in are
                    ' exactly the values written.
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .FCC.Main.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .FCC.Main.BarMate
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
                        .FCC.Hokyo.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .FCC.Hokyo.BarMate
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
                        .FCC.Other.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .FCC.Other.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If
                ' Case 7 is the last undirected case before the X/Y cases, with the same layout as
                ' case 1, reading PPP.
                Case 7
                    ' PPP closes the undirected run of cases 1 to 7. Every member read in that
                    ' run, and in cases 16 and 17, is reached through Main, Hokyo and Other, which
                    ' is why all nine cases share the three-execution form with abk in Ρª.
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .PPP.Main.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .PPP.Main.BarMate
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
                        .PPP.Hokyo.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .PPP.Hokyo.BarMate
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
                        .PPP.Other.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .PPP.Other.BarMate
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
                    ' Worked through for Kubun 8: the six executions bind the (iix, Ρª) pairs
                    ' (aky, Њ), (aky, Ћ), (ami, Њ), (ami, Ћ), (akz, Њ) and (akz, Ћ), in that
                    ' order. Each pair occurs once, and no two executions of the case share a
                    ' pair.
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    ' Њ goes with every X member in cases 8 to 15, and abk is never bound in these
                    ' cases.
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Њ()
                    ' ReadMATETKSTD seeds FGG.MainX and FGG.MainY from the same TableNames entry.
                    ' For an unchanged default slot, the X and Y executions of Main therefore send
                    ' identical iiy values, and only Ρª separates them.
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .FGG.MainX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .FGG.MainX.BarMate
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
                        .FGG.MainY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .FGG.MainY.BarMate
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
                        .FGG.HokyoX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .FGG.HokyoX.BarMate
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
                        .FGG.HokyoY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .FGG.HokyoY.BarMate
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
                        .FGG.OtherX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .FGG.OtherX.BarMate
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
                        .FGG.OtherY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .FGG.OtherY.BarMate
                    ' This is the sixth and last execution of case 8, so the OtherY result is what
                    ' the function returns for Kubun 8.
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If
                ' Case 9 repeats the six-execution X/Y layout of case 8, reading CFG.
                Case 9
                    ' Case 9 reads CFG with the same keys as case 8, so pair by pair the two cases
                    ' bind the same iix and Ρª values. ΠΎ (8 or 9) and the member data are the
                    ' only differences.
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Њ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .CFG.MainX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .CFG.MainX.BarMate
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
                        .CFG.MainY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .CFG.MainY.BarMate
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
                        .CFG.HokyoX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .CFG.HokyoX.BarMate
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
                        .CFG.HokyoY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .CFG.HokyoY.BarMate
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
                        .CFG.OtherX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .CFG.OtherX.BarMate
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
                        .CFG.OtherY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .CFG.OtherY.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If
                ' Case 10 repeats the layout of case 8, reading GGG.
                Case 10
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Њ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .GGG.MainX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .GGG.MainX.BarMate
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
                        .GGG.MainY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .GGG.MainY.BarMate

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
                        .GGG.HokyoX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .GGG.HokyoX.BarMate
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
                        .GGG.HokyoY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .GGG.HokyoY.BarMate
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
                        .GGG.OtherX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .GGG.OtherX.BarMate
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
                        .GGG.OtherY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .GGG.OtherY.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If
                ' Case 11 repeats the layout of case 8, reading CGG.
                Case 11
                    ' Cases 9, 11, 13 and 15 read CFG, CGG, CFB and CBB, and block for block they
                    ' match cases 8, 10, 12 and 14 except for the member name. A change to the
                    ' keys or the parameter list of one X/Y case has to be repeated in all eight.
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Њ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .CGG.MainX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .CGG.MainX.BarMate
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
                        .CGG.MainY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .CGG.MainY.BarMate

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
                        .CGG.HokyoX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .CGG.HokyoX.BarMate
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
                        .CGG.HokyoY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .CGG.HokyoY.BarMate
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
                        .CGG.OtherX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .CGG.OtherX.BarMate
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
                        .CGG.OtherY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .CGG.OtherY.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If

                ' Case 12 repeats the layout of case 8, reading FBB.
                Case 12
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Њ()
                    ' ReadMATETKSTD seeds all six FBB members, MainX through OtherY, with one
                    ' TableNames entry. For an unchanged default slot, the six executions of case
                    ' 12 send the same iiy six times and differ only in iix and Ρª.
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .FBB.MainX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .FBB.MainX.BarMate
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
                        .FBB.MainY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .FBB.MainY.BarMate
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
                        .FBB.HokyoX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .FBB.HokyoX.BarMate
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
                        .FBB.HokyoY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .FBB.HokyoY.BarMate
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
                        .FBB.OtherX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .FBB.OtherX.BarMate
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
                        .FBB.OtherY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .FBB.OtherY.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If
                ' Case 13 repeats the layout of case 8, reading CFB.
                Case 13
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Њ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .CFB.MainX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .CFB.MainX.BarMate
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
                        .CFB.MainY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .CFB.MainY.BarMate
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
                        .CFB.HokyoX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .CFB.HokyoX.BarMate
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
                        .CFB.HokyoY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .CFB.HokyoY.BarMate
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
                        .CFB.OtherX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .CFB.OtherX.BarMate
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
                        .CFB.OtherY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .CFB.OtherY.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If
                ' Case 14 repeats the layout of case 8, reading BBB.
                Case 14
                    ' BBB is read in the same MainX, MainY, HokyoX, HokyoY, OtherX, OtherY order
                    ' as every X/Y case. When a member path is Nothing, the number of executions
                    ' already completed shows which member stopped the case. For example, a
                    ' Nothing BBB.HokyoX leaves exactly two BBB executions done.
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Њ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .BBB.MainX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .BBB.MainX.BarMate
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
                        .BBB.MainY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .BBB.MainY.BarMate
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
                        .BBB.HokyoX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .BBB.HokyoX.BarMate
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
                        .BBB.HokyoY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .BBB.HokyoY.BarMate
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
                        .BBB.OtherX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .BBB.OtherX.BarMate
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
                        .BBB.OtherY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .BBB.OtherY.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If
                ' Case 15 is the last X/Y case and repeats the layout of case 8, reading
                ' CBB.
                Case 15
                    ' Case 15 closes the X/Y run. Cases 8 to 15 together account for 8 × 6 = 48 of
                    ' the 79 executions that one call per Kubun value produces.
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.Њ()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .CBB.MainX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .CBB.MainX.BarMate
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
                        .CBB.MainY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .CBB.MainY.BarMate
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
                        .CBB.HokyoX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .CBB.HokyoX.BarMate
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
                        .CBB.HokyoY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .CBB.HokyoY.BarMate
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
                        .CBB.OtherX.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .CBB.OtherX.BarMate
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
                        .CBB.OtherY.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .CBB.OtherY.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If
                    If result > 0 Then
                        result = 0
                    End If
                ' Case 16 returns to the undirected three-execution layout of cases 1 to 7,
                ' binding abk to Ρª and reading WWW.
                Case 16
                    ' WWW is reached through Main, Hokyo and Other like FFF, so case 16 uses the
                    ' three-execution form with abk in Ρª rather than Њ and Ћ. ReadMATETKSTD seeds
                    ' these three WWW members with the slot's TableNames entry.
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .WWW.Main.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .WWW.Main.BarMate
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
                        .WWW.Hokyo.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .WWW.Hokyo.BarMate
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
                        .WWW.Other.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .WWW.Other.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If
                ' Case 17 has the same undirected layout as case 16, reading BWW.
                Case 17
                    ' BWW rows are kept apart from WWW rows by ΠΎ alone (17 against 16), since
                    ' both cases bind the same three iix values and abk.
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.aky()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .BWW.Main.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .BWW.Main.BarMate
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
                        .BWW.Hokyo.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .BWW.Hokyo.BarMate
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
                        .BWW.Other.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .BWW.Other.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If
                ' Cases 18, 19 and 20 each execute once and bind abk to both iix and Ρª. They read
                ' BarKei and BarMate directly from SSS, SSF and VOID, which
                ' have no Main, Hokyo or Other level beneath them.
                Case 18
                    ' Case 18 runs a single execution, so for Kubun 18 its folded result is
                    ' returned directly, as with Kubun -1.
                    _command.Parameters.Clear()
                    ' Only ψг and ΠΎ are bound as Int16. The other four parameters are bound as
                    ' DbType.String, so in every case the BarKei and BarMate values reach sqlText
                    ' as text.
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    ' iix takes abk here, a value that cases 1 to 17 bind only to Ρª. In cases 18
                    ' to 20 the two keys therefore carry the same value.
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    ' ReadMATETKSTD seeds SSS.BarKei directly rather than through Main, Hokyo or
                    ' Other, which matches the single execution here.
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .SSS.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .SSS.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If
                ' Case 19 has the same single-execution form as case 18, reading SSF.
                Case 19
                    ' SSF rows differ from SSS and VOID rows only by ΠΎ (19 against 18 and 20) and
                    ' by the member data, because all three cases bind abk to both keys.
                    _command.Parameters.Clear()
                    If cnt <> -100 Then
                        _command.Parameters.Add(SqlQueryText.ψг(), DbType.Int16).Value = cnt
                    End If
                    _command.Parameters.Add(SqlQueryText.ΠΎ(), DbType.Int16).Value = Kubun
                    _command.Parameters.Add(SqlQueryText.iix(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.Ρª(), DbType.String).Value = SqlQueryText.abk()
                    _command.Parameters.Add(SqlQueryText.iiy(), DbType.String).Value = 
                        .SSF.BarKei
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .SSF.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    If result > 0 Then
                        result = 0
                    End If
                ' Case 20 has the same single-execution form as case 18, reading VOID. It is the
                ' highest Kubun with a Case, so any larger value writes nothing.
                Case 20
                    ' VOID is the last member, so a new member group needs its own Case. Without
                    ' one, a call with the new Kubun executes nothing and returns 0, the same
                    ' value a successful write returns.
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
                    ' ReadMATETKSTD gives VOID only a BarKei default, so the BarMate sent here
                    ' comes from whatever later filled the slot, or from the structure itself.
                    _command.Parameters.Add(SqlQueryText.hqe(), DbType.String).Value = 
                        .VOID.BarMate
                    _command.CommandText = sqlText
                    result = _command.ExecuteNonQuery()
                    ' For Kubun 20, as for every case, a returned 0 covers both a write that
                    ' changed rows and one that changed none. A VOID update that matches no row
                    ' gives 0, and one that matches a row gives 1, folded to 0, so the caller
                    ' cannot tell them apart from the result.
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
