Partial Public Class DB

    ''' <summary>
    ''' Writes the bar diameter (BarKei) and material (BarMate) settings of one element class to the
    ''' project database. It runs the single statement in sql once per variant row. mid is bound
    ''' unchanged on every row, and bid picks which member of bar is read and how many rows run. Ids
    ''' -1 and 18 to 20 write one row. Ids 1 and 2 write two rows. Ids 3 to 7, 16 and 17 write three
    ''' rows, and ids 8 to 15 write six. Each row binds the same six parameters, so sql has to use
    ''' the parameter names produced by the MidParam, BidParam, GroupParam, RangeParam, BarKeiParam
    ''' and BarMateParam helpers. The return value is not a row count; see the note at the first
    ''' ExecuteNonQuery.
    ''' </summary>
    Private Function ExecuteBarUpdate(ByVal sql As String, ByVal mid As Integer, ByVal bid As Integer, ByVal bar As FileFormat.MATETKSTDxStructure) As Integer
        ' This stays 0 when bid matches no Case. An unknown class id therefore returns the same
        ' value as a successful write, even though no row was touched.
        Dim rc As Integer = 0

        ' Only the member of bar that belongs to bid is read. The DetailClass members of the other
        ' classes, SSS, SSF, VOID and TKSTD are not touched for that
        ' id. A null bar, or a null member for the chosen case, raises a NullReferenceException at
        ' the first row that reads it. Rows executed before that point stay executed. An id that
        ' matches no Case, such as 0, 21 or -2, runs no statement at all.
        Select Case bid
            ' Select Case compares bid by value and runs at most one block, so the position of
            ' this block among the others does not change what a given id writes. The value -1
            ' reaches this block and no other.
            Case -1
                ' _command is shared and still holds the parameters of its previous use, whether
                ' from an earlier row or an earlier call. Clearing first means each execution
                ' binds exactly the six values added below, and no name is left over from before.
                _command.Parameters.Clear()
                ' mid and bid are bound with DbType.Int16 on every row. bid is the same value that
                ' chose the case, so each row is stored under the class whose member it was read
                ' from.
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                ' Inside this block bid can only be -1, so the row written here is stored under
                ' class -1. It is never stored under one of the positive ids handled below.
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                ' Here group and range are empty strings, while every other case takes its keys
                ' from a Queries.SqlQueryText value. A later read of this row has to match on
                ' these same empty keys, not on NoneValue().
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = ""
                ' Two calls with bid -1 and the same mid bind the same mid, bid, group and range
                ' values, so their rows agree on all four keys. Whether the second call replaces,
                ' adds to or leaves the earlier row is decided by sql alone.
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = ""
                ' Only bid -1 reads TKSTD. BarKei and BarMate of a row always come from
                ' one and the same member.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.TKSTD.BarKei
                ' If bar.TKSTD is null, the exception comes from the BarKei read one line up. That
                ' happens after Clear and four Adds but before ExecuteNonQuery. The command is
                ' left holding a partial parameter set, and no statement of this call has run.
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.TKSTD.BarMate
                ' CommandText is set again on every row, so the statement does not depend on what
                ' the command held before this call. All rows of one call run the same sql and
                ' differ only in their bound values.
                _command.CommandText = sql
                ' ExecuteNonQuery returns how many rows the statement changed. A positive count is
                ' turned into 0 just below. Every later row then overwrites rc. The value that
                ' leaves the method therefore comes only from the last statement run. It is 0
                ' whether that statement changed one row, several or none, and a negative value is
                ' returned only if the last call itself gave one. Failures do not show up in rc.
                ' An exception from the provider leaves the method at once, and nothing here
                ' undoes rows already executed in the same call.
                rc = _command.ExecuteNonQuery()
                ' Callers get 0 instead of a count. A result of 0 does not tell whether any row
                ' was actually written or matched.
                If rc > 0 Then
                    ' Worked values for this test: a result of 3 becomes 0, 1 becomes 0, 0 stays 0
                    ' and -1 stays -1. After the fold, rc is 0 or negative and never positive.
                    rc = 0
                End If

            ' Classes 1 and 2 have only a Main and an Other group, with no Hokyo row. Each row
            ' uses the NoneValue() range. That makes two executions in the order Main, then Other.
            Case 1
                ' For bid 1 this is the first of two Clear calls in the call. It discards whatever
                ' the previous use of the shared command left behind, whichever class that use was
                ' for.
                _command.Parameters.Clear()
                ' mid is an Integer but is bound as DbType.Int16, here and in each row below.
                ' Nothing in this method checks that it fits in -32768 to 32767, so how a larger
                ' value is handled is left to the provider's conversion.
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                ' Within this case the two rows differ only in the group value. The range is
                ' NoneValue() for both, so the group alone keeps the Main row apart from the Other
                ' row.
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.MainGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.NoneValue()
                ' The diameter and material here both come from FFF.Main. The next row
                ' reads FFF.Other for the same two fields.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.FFF.Main.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.FFF.Main.BarMate
                _command.CommandText = sql
                ' For bid 1, suppose the Main statement reports 1 changed row and the Other
                ' statement reports 0. rc goes to 1, is folded to 0, and then becomes 0 again, so
                ' the caller cannot tell which of the two rows was written.
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                ' This is the second row of the class. If the first statement threw, this one is
                ' never reached. If this one throws, the Main row has already been executed.
                _command.Parameters.Clear()
                ' The Other row starts from an empty collection. mid and bid are added again with
                ' the same values as before, because Clear removed them together with the group,
                ' range and bar values of the Main row.
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.OtherGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.NoneValue()
                ' FFF.Other is read only now; it is not checked at the start of the call. A null
                ' Other with a non-null Main therefore shows up here, after the Main statement has
                ' already run.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.FFF.Other.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.FFF.Other.BarMate
                _command.CommandText = sql
                ' This is the last statement of class 1, so its folded result is the value the
                ' method returns for bid 1.
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If

            ' Same two-row layout as class 1, with values read from KUI.Main and
            ' KUI.Other.
            Case 2
                ' A call with bid 2 takes the same two steps as bid 1. For example, mid 7 and bid
                ' 2 first bind (7, 2, MainGroup, NoneValue) with the KUI.Main diameter and
                ' material. It then binds (7, 2, OtherGroup, NoneValue) with the KUI.Other values.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.MainGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.NoneValue()
                ' FFF is not read for bid 2, so a null FFF does not affect this call. Only bar,
                ' KUI and its Main and Other members have to be present.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.KUI.Main.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.KUI.Main.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                ' After this Clear, the Main row's values remain only in what the first statement
                ' stored. Nothing later in the call can run that row again.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.OtherGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.NoneValue()
                ' A null KUI.Other throws here, after the Main statement has run. rc then holds
                ' that statement's folded result, but the value is never returned because the
                ' exception leaves the method.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.KUI.Other.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.KUI.Other.BarMate
                _command.CommandText = sql
                ' The folded result of this Other row is the return value for bid 2. A Main row
                ' that changed nothing leaves no trace in it.
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If

            ' Classes 3 to 7 put a Hokyo row between Main and Other, which gives three executions,
            ' all with the NoneValue() range. For example, bid 5 writes (MainGroup, NoneValue),
            ' (HokyoGroup, NoneValue) and (OtherGroup, NoneValue), taken from CFT.Main,
            ' Hokyo and Other in that order.
            Case 3
                ' Bid 3 reads NNN and runs three statements in the order Main, Hokyo, Other. Each
                ' statement is preceded by its own Clear, so no value from one row reaches the
                ' next.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                ' The Main row of class 3 binds MainGroup with NoneValue. The six-row classes bind
                ' the same MainGroup with RangeX or RangeY, so a class 3 Main row and a class 8
                ' Main row differ in range as well as in bid.
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.MainGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.NoneValue()
                ' If NNN or NNN.Main is null, the exception comes here, on the first read of bar
                ' in this case, and none of the three statements has run.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.NNN.Main.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.NNN.Main.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                ' Without this Clear, the Hokyo execution would run with twelve parameters on the
                ' command, six of them still carrying the Main row's group, range and bar values.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                ' The Hokyo row takes its group from HokyoGroup() and its values from the Hokyo
                ' member, which the class 1 and 2 members are not read for.
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.HokyoGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.NoneValue()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.NNN.Hokyo.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.NNN.Hokyo.BarMate
                _command.CommandText = sql
                ' This is the second of three statements for bid 3. If it throws, the Main row
                ' stays executed and the Other row is never attempted.
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.OtherGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.NoneValue()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.NNN.Other.BarKei
                ' NNN.Other is the last member of bar read for bid 3. A null Other is found only
                ' after two statements have already run.
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.NNN.Other.BarMate
                _command.CommandText = sql
                ' The result of this Other statement is the one returned for bid 3. With counts of
                ' 1, 1 and 1 from the three rows, rc is set to 0 three times and the call returns
                ' 0.
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If

            ' Three-row layout as for class 3, read from CCC.
            Case 4
                ' Bid 4 runs the same three keys as bid 3: (MainGroup, NoneValue), (HokyoGroup,
                ' NoneValue) and (OtherGroup, NoneValue). The difference is that bid is bound as 4
                ' and the values are read from CCC.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.MainGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.NoneValue()
                ' NNN is not read for bid 4, so the members of bar that belong to other classes
                ' may be null without affecting this call.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.CCC.Main.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.CCC.Main.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                ' This Clear comes before the Hokyo row of class 4. The mid and bid values added
                ' next equal those of the Main row; only group and the bar values change.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.HokyoGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.NoneValue()
                ' CCC.Hokyo is read only after the Main statement has run, so a null Hokyo leaves
                ' the Main row of class 4 executed and stops the call before the Other row.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.CCC.Hokyo.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.CCC.Hokyo.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.OtherGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.NoneValue()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.CCC.Other.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.CCC.Other.BarMate
                _command.CommandText = sql
                ' This is the last of the three statements for bid 4. With counts of 0, 0 and 0,
                ' each fold leaves rc at 0, which is the same return as when all three rows are
                ' changed.
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If

            ' Three-row layout as for class 3, read from CFT.
            Case 5
                ' Bid 5 writes the three rows of this layout with CFT as the source, starting with
                ' the Main row.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.MainGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.NoneValue()
                ' The CFT.Main values fill the fifth and sixth parameters added. If the provider
                ' binds by position rather than by name, sql has to list its placeholders in the
                ' order mid, bid, group, range, BarKei, BarMate.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.CFT.Main.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.CFT.Main.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                ' This Clear removes the CFT.Main values before the middle row. The three rows of
                ' class 5 share mid, bid and range and differ in group and in the member read.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.HokyoGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.NoneValue()
                ' CFT.Hokyo supplies the middle row of class 5. A null Hokyo throws after the Main
                ' statement and before the Other statement.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.CFT.Hokyo.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.CFT.Hokyo.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.OtherGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.NoneValue()
                ' CFT.Other is read last. Its values are stored under (OtherGroup, NoneValue) for
                ' bid 5.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.CFT.Other.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.CFT.Other.BarMate
                _command.CommandText = sql
                ' The return value for bid 5 comes from this statement. A negative result here
                ' passes through the fold unchanged, while a negative result from the two earlier
                ' rows is overwritten.
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If

            ' Three-row layout as for class 3, read from FCC.
            Case 6
                ' Bid 6 takes FCC as its source and runs the Main, Hokyo and Other rows in that
                ' order.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.MainGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.NoneValue()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.FCC.Main.BarKei
                ' Both fields of a row come from the same FCC member, here Main. Changing one of
                ' the two reads without the other would store a diameter and a material taken from
                ' different groups under one key.
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.FCC.Main.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                ' This Clear is the second of three for bid 6. From here on, the FCC.Main values
                ' are no longer on the command.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.HokyoGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.NoneValue()
                ' FCC.Hokyo is read here, with the HokyoGroup key two parameters earlier. Reading
                ' FCC.Main or FCC.Other here instead would store their values under the Hokyo key.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.FCC.Hokyo.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.FCC.Hokyo.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                ' This Clear comes before the last row of class 6. By this point two statements
                ' have been executed, and nothing in this method undoes them if the next one
                ' fails.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.OtherGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.NoneValue()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.FCC.Other.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.FCC.Other.BarMate
                _command.CommandText = sql
                ' The folded result of this FCC.Other row is what bid 6 returns.
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If

            ' Three-row layout as for class 3, read from PPP.
            Case 7
                ' Bid 7 reads PPP and follows the three-row layout. The first statement binds
                ' (mid, 7, MainGroup, NoneValue) with the PPP.Main values.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.MainGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.NoneValue()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.PPP.Main.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.PPP.Main.BarMate
                _command.CommandText = sql
                ' An exception thrown by this first statement for bid 7 leaves the method before
                ' the Hokyo and Other rows, so none of the three rows of class 7 run past the one
                ' that failed.
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                ' The Hokyo row of class 7 binds HokyoGroup with the same NoneValue range as the
                ' row before.
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.HokyoGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.NoneValue()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.PPP.Hokyo.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.PPP.Hokyo.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.OtherGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.NoneValue()
                ' PPP.Other is read here, after two statements of class 7 have run. A null Other
                ' shows up at this point and not earlier.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.PPP.Other.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.PPP.Other.BarMate
                _command.CommandText = sql
                ' This is the third and last statement for bid 7, and its folded result is
                ' returned.
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If

            ' Classes 8 to 15 split every group into an X range and a Y range, so each call runs
            ' six statements. The order is Main X, Main Y, Hokyo X, Hokyo Y, Other X, Other Y. The
            ' member read follows the same pairing; for example, MainY goes with MainGroup() and
            ' RangeY().
            Case 8
                ' Bid 8 is the first of the six-row classes. Bids 9 to 15 repeat this layout, each
                ' with a different member of bar.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.MainGroup()
                ' The range is RangeX() here and RangeY() in the next row. Exchanging them would
                ' store the X bar settings under the Y key and the Y settings under the X key.
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeX()
                ' FGG.MainX is the first member read for bid 8, so a null FGG or MainX throws
                ' before any of the six statements runs.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.FGG.MainX.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.FGG.MainX.BarMate
                _command.CommandText = sql
                ' This is the first of six executions for bid 8. With counts of 1, 1, 1, 1, 1 and
                ' 1, rc is folded to 0 six times and the call returns 0, just as it would with six
                ' counts of 0.
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                ' This Clear comes before the MainY row. The mid, bid and group values added next
                ' equal those of the MainX row.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.MainGroup()
                ' Same group as the row above, now with RangeY(), read from MainY. Only the range
                ' separates these two rows.
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeY()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.FGG.MainY.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.FGG.MainY.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                ' This is the third Clear of bid 8. By this point the MainX and MainY rows have
                ' been executed and cannot be taken back from here.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                ' The Hokyo pair follows the Main pair, again X first, read from HokyoX and then
                ' HokyoY.
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.HokyoGroup()
                ' The Hokyo pair reuses the same two range keys as the Main pair. Group is
                ' therefore what separates (HokyoGroup, RangeX) from (MainGroup, RangeX).
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeX()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.FGG.HokyoX.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.FGG.HokyoX.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.HokyoGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeY()
                ' A null FGG.HokyoY throws here, with three statements of the call already run:
                ' MainX, MainY and HokyoX.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.FGG.HokyoY.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.FGG.HokyoY.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                ' This Clear comes before the fifth row of bid 8, the first row of the Other pair.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                ' The Other pair closes the class, read from OtherX and then OtherY. Its result is
                ' the one this method returns for bid 8.
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.OtherGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeX()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.FGG.OtherX.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.FGG.OtherX.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                ' This Clear comes before the sixth and last row of bid 8. After it, the command
                ' holds only the OtherY row's values.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.OtherGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeY()
                ' OtherY is the last member of FGG read. A null OtherY leaves the first five rows
                ' of class 8 executed.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.FGG.OtherY.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.FGG.OtherY.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If

            ' Six-row layout as for class 8, read from CFG.
            Case 9
                ' Bid 9 binds the same six (group, range) pairs as bid 8, in the same order, with
                ' bid 9 and values from CFG. For example, the fourth statement binds (HokyoGroup,
                ' RangeY) with CFG.HokyoY.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.MainGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeX()
                ' FGG is not read for bid 9. Only CFG and its six X and Y members have to be
                ' present for this call.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.CFG.MainX.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.CFG.MainX.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                ' This Clear comes before the MainY row of class 9. Only the range and the bar
                ' values differ from the previous row.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.MainGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeY()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.CFG.MainY.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.CFG.MainY.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.HokyoGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeX()
                ' CFG.HokyoX is read here, after the MainX and MainY statements have run.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.CFG.HokyoX.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.CFG.HokyoX.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.HokyoGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeY()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.CFG.HokyoY.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.CFG.HokyoY.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.OtherGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeX()
                ' CFG.OtherX supplies the fifth row. A failure in this row or the next leaves the
                ' four rows before it executed.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.CFG.OtherX.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.CFG.OtherX.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.OtherGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeY()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.CFG.OtherY.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.CFG.OtherY.BarMate
                _command.CommandText = sql
                ' The folded result of the CFG.OtherY statement is returned for bid 9.
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If

            ' Six-row layout as for class 8, read from GGG.
            Case 10
                ' Bid 10 reads GGG with the six-row layout. The first statement binds (mid, 10,
                ' MainGroup, RangeX) with the GGG.MainX values.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.MainGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeX()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.GGG.MainX.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.GGG.MainX.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.MainGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeY()
                ' GGG.MainY supplies the second row of class 10. The MainGroup key is the same as
                ' in the first row, and the range switches to RangeY.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.GGG.MainY.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.GGG.MainY.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.HokyoGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeX()
                ' This is the first Hokyo row of bid 10. Swapping HokyoX and HokyoY here would not
                ' be caught by anything in this method, because both are read the same way.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.GGG.HokyoX.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.GGG.HokyoX.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.HokyoGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeY()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.GGG.HokyoY.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.GGG.HokyoY.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.OtherGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeX()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.GGG.OtherX.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.GGG.OtherX.BarMate
                _command.CommandText = sql
                ' This is the fifth statement for bid 10. If it returns a negative value and the
                ' sixth returns a positive count, the call still returns 0.
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.OtherGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeY()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.GGG.OtherY.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.GGG.OtherY.BarMate
                _command.CommandText = sql
                ' The last of the six executions for bid 10 decides the returned value.
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If

            ' Six-row layout as for class 8, read from CGG.
            Case 11
                ' Bid 11 reads CGG. Its six rows follow the same order as bid 8: Main X, Main Y,
                ' Hokyo X, Hokyo Y, Other X, Other Y.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.MainGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeX()
                ' The first read of CGG is here, so a null CGG fails before any row of class 11 is
                ' written.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.CGG.MainX.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.CGG.MainX.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.MainGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeY()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.CGG.MainY.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.CGG.MainY.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                ' The Hokyo pair of class 11 starts here, after the two Main rows have been
                ' executed.
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.HokyoGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeX()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.CGG.HokyoX.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.CGG.HokyoX.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.HokyoGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeY()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.CGG.HokyoY.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.CGG.HokyoY.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.OtherGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeX()
                ' CGG.OtherX is read only after four statements of class 11 have run.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.CGG.OtherX.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.CGG.OtherX.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.OtherGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeY()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.CGG.OtherY.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.CGG.OtherY.BarMate
                _command.CommandText = sql
                ' This sixth execution's folded result is the one bid 11 returns.
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If

            ' Six-row layout as for class 8, read from FBB.
            Case 12
                ' Bid 12 reads FBB with the six-row layout. Its first row binds (mid, 12,
                ' MainGroup, RangeX).
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.MainGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeX()
                ' FBB.MainX and FBB.MainY are read in separate rows. A null MainY therefore throws
                ' only after the MainX statement has run.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.FBB.MainX.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.FBB.MainX.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.MainGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeY()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.FBB.MainY.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.FBB.MainY.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                ' The third row of class 12 binds HokyoGroup with RangeX and reads FBB.HokyoX.
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.HokyoGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeX()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.FBB.HokyoX.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.FBB.HokyoX.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.HokyoGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeY()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.FBB.HokyoY.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.FBB.HokyoY.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.OtherGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeX()
                ' The Other pair of class 12 starts here with RangeX and FBB.OtherX.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.FBB.OtherX.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.FBB.OtherX.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.OtherGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeY()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.FBB.OtherY.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.FBB.OtherY.BarMate
                _command.CommandText = sql
                ' The return for bid 12 comes from this FBB.OtherY statement after the fold.
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If

            ' Six-row layout as for class 8, read from CFB.
            Case 13
                ' Bid 13 reads CFB, again as six rows in the order of bid 8.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.MainGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeX()
                ' CFB.MainX is the first member read for bid 13. A null CFB throws here, with only
                ' four parameters added and no statement run.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.CFB.MainX.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.CFB.MainX.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.MainGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeY()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.CFB.MainY.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.CFB.MainY.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                ' This is the first Hokyo row of class 13, reading CFB.HokyoX under (HokyoGroup,
                ' RangeX).
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.HokyoGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeX()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.CFB.HokyoX.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.CFB.HokyoX.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.HokyoGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeY()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.CFB.HokyoY.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.CFB.HokyoY.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.OtherGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeX()
                ' CFB.OtherX supplies the fifth row of class 13.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.CFB.OtherX.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.CFB.OtherX.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.OtherGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeY()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.CFB.OtherY.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.CFB.OtherY.BarMate
                _command.CommandText = sql
                ' The folded result of this last CFB statement is returned for bid 13.
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If

            ' Six-row layout as for class 8, read from BBB.
            Case 14
                ' Bid 14 reads BBB with the six-row layout. Its first statement binds (mid, 14,
                ' MainGroup, RangeX).
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.MainGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeX()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.BBB.MainX.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.BBB.MainX.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.MainGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeY()
                ' BBB.MainY goes with RangeY here. The X and Y members of one group are stored
                ' under the same group key and differ only in range.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.BBB.MainY.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.BBB.MainY.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.HokyoGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeX()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.BBB.HokyoX.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.BBB.HokyoX.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.HokyoGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeY()
                ' This is the fourth row of class 14. If the HokyoY read throws, MainX, MainY and
                ' HokyoX are already executed.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.BBB.HokyoY.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.BBB.HokyoY.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.OtherGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeX()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.BBB.OtherX.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.BBB.OtherX.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.OtherGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeY()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.BBB.OtherY.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.BBB.OtherY.BarMate
                _command.CommandText = sql
                ' This sixth BBB statement gives the value returned for bid 14.
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If

            ' Six-row layout as for class 8, read from CBB.
            Case 15
                ' Bid 15 reads CBB and closes the run of six-row classes, again in the order Main
                ' X, Main Y, Hokyo X, Hokyo Y, Other X, Other Y.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.MainGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeX()
                ' CBB.MainX is read first, so a null CBB fails before any statement of class 15.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.CBB.MainX.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.CBB.MainX.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.MainGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeY()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.CBB.MainY.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.CBB.MainY.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.HokyoGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeX()
                ' The Hokyo pair of class 15 starts with CBB.HokyoX under (HokyoGroup, RangeX).
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.CBB.HokyoX.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.CBB.HokyoX.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.HokyoGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeY()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.CBB.HokyoY.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.CBB.HokyoY.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.OtherGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeX()
                ' CBB.OtherX is read here, after four statements of class 15 have run.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.CBB.OtherX.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.CBB.OtherX.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.OtherGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.RangeY()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.CBB.OtherY.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.CBB.OtherY.BarMate
                _command.CommandText = sql
                ' The folded result of this CBB.OtherY statement is the value bid 15 returns.
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                If rc > 0 Then
                    rc = 0
                End If

            ' Classes 16 and 17 return to the three-row layout of classes 3 to 7, with no X and Y
            ' split. Every row uses the NoneValue() range.
            Case 16
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.MainGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.NoneValue()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.WWW.Main.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.WWW.Main.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.HokyoGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.NoneValue()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.WWW.Hokyo.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.WWW.Hokyo.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.OtherGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.NoneValue()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.WWW.Other.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.WWW.Other.BarMate
                _command.CommandText = sql
                ' This is the third and last statement for bid 16, and its folded result is
                ' returned.
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If

            ' Three-row layout as for class 16, read from BWW.
            Case 17
                ' Bid 17 follows the same three keys as bid 16. The rows are bound with bid 17 and
                ' read from BWW, for example (mid, 17, HokyoGroup, NoneValue) for the second row.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.MainGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.NoneValue()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.BWW.Main.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.BWW.Main.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.HokyoGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.NoneValue()
                ' BWW.Hokyo is read after the Main row of class 17 has been executed, so a null
                ' Hokyo leaves that row in place.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.BWW.Hokyo.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.BWW.Hokyo.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.OtherGroup()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.NoneValue()
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.BWW.Other.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.BWW.Other.BarMate
                _command.CommandText = sql
                ' This BWW.Other statement ends class 17, and its folded result is returned.
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If

            ' Classes 18 to 20 write a single row with both group and range set to NoneValue().
            ' The values come from SSS, SSF and VOID respectively, not from a
            ' DetailClass member.
            Case 18
                ' For bids 18 to 20 a single Clear and a single execution make up the whole call.
                ' A failure here leaves no other row of the call executed.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                ' Group uses NoneValue() here. The single row for bid -1 uses an empty string
                ' instead, so the two kinds of single-row class are keyed differently.
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.NoneValue()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.NoneValue()
                ' SSS is read directly for BarKei and BarMate, with no Main, Hokyo or Other level
                ' below it. A null SSS is therefore the only null that stops this case once bar
                ' itself is present.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.SSS.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.SSS.BarMate
                _command.CommandText = sql
                ' With one statement in the case, the folded result of this execution is the
                ' return value for bid 18.
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If

            ' Single row as for class 18, read from SSF.
            Case 19
                ' Bid 19 writes one row keyed (mid, 19, NoneValue, NoneValue) with the SSF values.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.NoneValue()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.NoneValue()
                ' A null SSF throws here, before the single statement of class 19 runs, so nothing
                ' is written for this call.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.SSF.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.SSF.BarMate
                _command.CommandText = sql
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If

            ' Single row as for class 18, read from VOID.
            Case 20
                ' Bid 20 writes one row keyed (mid, 20, NoneValue, NoneValue) with the VOID
                ' values. It is the highest id with a Case, so 21 and above reach no block.
                _command.Parameters.Clear()
                _command.Parameters.Add(Queries.SqlQueryText.MidParam(), DbType.Int16).Value = mid
                _command.Parameters.Add(Queries.SqlQueryText.BidParam(), DbType.Int16).Value = bid
                _command.Parameters.Add(Queries.SqlQueryText.GroupParam(), DbType.String).Value = Queries.SqlQueryText.NoneValue()
                _command.Parameters.Add(Queries.SqlQueryText.RangeParam(), DbType.String).Value = Queries.SqlQueryText.NoneValue()
                ' VOID is read here and nowhere else in the method. A null VOID stops bid 20
                ' before its statement runs.
                _command.Parameters.Add(Queries.SqlQueryText.BarKeiParam(), DbType.String).Value = bar.VOID.BarKei
                _command.Parameters.Add(Queries.SqlQueryText.BarMateParam(), DbType.String).Value = bar.VOID.BarMate
                _command.CommandText = sql
                ' This single statement's folded result is what bid 20 returns. It is 0 for any
                ' positive count, including a count of 1 for the row that was written.
                rc = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                End If
        End Select

        ' Returns the result of the last statement of the chosen case after the positive-to-0
        ' folding, or 0 when bid matched no case.
        Return rc

    End Function

End Class
