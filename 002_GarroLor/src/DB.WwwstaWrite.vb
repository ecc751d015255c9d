Partial Public Class DB

    ''' <summary>
    ''' Writes the survey rows for one inspection phase: Flag 0 writes both phases, Flag 1 the first
    ''' phase only, and Flag 2 the second phase only. Returns 0 on success, 10000 on a general
    ''' failure or when a row inserted nothing, or the SQLite error code.
    ''' </summary>
    Public Function WriteWWWSTA(Flag As Integer, wdata() As FileFormat.WWWSTAxStructure) As Integer
        ' SQL holds one INSERT statement. It is built once from column and value fragments and
        ' then reused unchanged for every written row, so only the bound parameters differ between
        ' executions.
        Dim SQL As String
        ' KIND has two uses. It is passed to ExecuteSqlBatch before any row is written, and inside
        ' the loop it is the value a row's KIND must equal for Flag 1 or 2 to write that row. It
        ' starts empty and stays empty for Flag 0 and for any Flag outside 0 to 2.
        Dim KIND As String = ""
        ' ret starts at 0 and is the value returned on every path. It changes only inside the
        ' loop: to 10000, to a SQLite error code, or to a negative affected-row count left as
        ' returned.
        Dim ret As Integer = 0

        ' With AutoAccess set, this method opens the connection itself and closes it again on both
        ' of its return paths: once at the empty-data return and once after the insert loop.
        If AutoAccess = True Then Open()
        ' Flag picks both the phase kind used for filtering and the column, value and parameter
        ' blocks added below. The same test on Flag is repeated in each of those places, so a new
        ' Flag value needs a branch in all of them.
        If (Flag = 0) Then
            ' For Flag 0 the empty KIND is never used to filter rows, because the loop's Flag <= 0
            ' test already lets every row through.
            KIND = ""
        ElseIf (Flag = 1) Then
            ' For the first phase, KIND becomes the first-inspection kind value, and only rows
            ' whose KIND field equals it are written.
            KIND = Queries.SqlQueryText.KindFirstInspection()
        ElseIf (Flag = 2) Then
            ' For the second phase, KIND becomes the second-inspection kind value and filters the
            ' rows in the same way.
            KIND = Queries.SqlQueryText.KindSecondInspection()
        End If
        ' This runs before the empty-data check, so it still happens when wdata is Nothing or
        ' holds no rows and nothing is inserted.
        ExecuteSqlBatch(KIND)
        ' Element 0 is never read, and rows start at index 1. An array whose only element is index
        ' 0 counts as empty and returns 0.
        If (wdata Is Nothing OrElse UBound(wdata) < 1) Then 'データ無し
            ' The empty-data path closes the AutoAccess connection before returning, matching the
            ' close after the loop.
            If AutoAccess = True Then Close()
            ' This early return skips _succeeded, UpdateJobInfo and WritePolygonAndDetailArrays.
            ' An empty array therefore returns 0 without refreshing job info, unlike a non-empty
            ' array in which no row matches the phase kind.
            Return ret
        Else
            ' The column list built here and the value list built from the ValuesHeader line
            ' onward must name the same fields in the same order for each Flag. Adding or moving a
            ' column in one branch needs the matching change in the other.
            SQL = Queries.SqlQueryText.InsertHeader()
            ' The seven common columns, from slice through head type, lead the statement for every
            ' Flag. Their order matches the seven common values after ValuesHeader and the seven
            ' common parameters bound first in the loop.
            SQL &= Queries.SqlQueryText.ColSlice()
            SQL &= Queries.SqlQueryText.ColFugo()
            SQL &= Queries.SqlQueryText.ColKind()
            SQL &= Queries.SqlQueryText.ColRegion()
            SQL &= Queries.SqlQueryText.ColThickness()
            SQL &= Queries.SqlQueryText.ColLength4()
            ' After the head type column the list splits by Flag. The first phase adds 19 columns
            ' (12 measurement, 6 option and the active flag), and the second phase adds 37 (Syu
            ' plus two groups of 18). So Flag 1 lists 7 + 19 = 26 columns, Flag 2 lists 7 + 37 =
            ' 44, and Flag 0 lists 7 + 19 + 37 = 63.
            SQL &= Queries.SqlQueryText.ColHeadType()
            ' In this branch the active flag is the last column, which is why it uses the Last
            ' variant. The Flag 0 branch uses the plain variant because the second-phase columns
            ' follow it.
            If (Flag = 1) Then '一次検診
                ' The first-phase measurements come in four groups of three columns, each group
                ' being Kei1, Kei2 and Pit. The loop binds the two Kei values of each group as
                ' strings and Pit as a double.
                SQL &= Queries.SqlQueryText.ColTotekKei1()
                SQL &= Queries.SqlQueryText.ColTotekKei2()
                SQL &= Queries.SqlQueryText.ColTotekPit()
                SQL &= Queries.SqlQueryText.ColYotekKei1()
                SQL &= Queries.SqlQueryText.ColYotekKei2()
                SQL &= Queries.SqlQueryText.ColYotekPit()
                SQL &= Queries.SqlQueryText.ColTitekKei1()
                SQL &= Queries.SqlQueryText.ColTitekKei2()
                SQL &= Queries.SqlQueryText.ColTitekPit()
                SQL &= Queries.SqlQueryText.ColYitekKei1()
                SQL &= Queries.SqlQueryText.ColYitekKei2()
                SQL &= Queries.SqlQueryText.ColYitekPit()
                ' The option columns form three Num and Kei pairs. In the loop each Num is bound
                ' as Int16 and each Kei as a string.
                SQL &= Queries.SqlQueryText.ColOpenTNum() 'オプション##################################
                SQL &= Queries.SqlQueryText.ColOpenTKei()
                SQL &= Queries.SqlQueryText.ColOpenYNum()
                SQL &= Queries.SqlQueryText.ColOpenYKei()
                SQL &= Queries.SqlQueryText.ColOpenNNum()
                SQL &= Queries.SqlQueryText.ColOpenNKei()
                SQL &= Queries.SqlQueryText.ColActiveFlagLast() 'オプション　End ##################################
            ElseIf (Flag = 0) Then
                '一次検診
                SQL &= Queries.SqlQueryText.ColTotekKei1()
                ' This first-phase block repeats the Flag 1 block column for column except for its
                ' final active flag entry. A change to one must be made in the other and in both
                ' matching value blocks.
                SQL &= Queries.SqlQueryText.ColTotekKei2()
                SQL &= Queries.SqlQueryText.ColTotekPit()
                SQL &= Queries.SqlQueryText.ColYotekKei1()
                SQL &= Queries.SqlQueryText.ColYotekKei2()
                SQL &= Queries.SqlQueryText.ColYotekPit()
                SQL &= Queries.SqlQueryText.ColTitekKei1()
                SQL &= Queries.SqlQueryText.ColTitekKei2()
                SQL &= Queries.SqlQueryText.ColTitekPit()
                SQL &= Queries.SqlQueryText.ColYitekKei1()
                SQL &= Queries.SqlQueryText.ColYitekKei2()
                SQL &= Queries.SqlQueryText.ColYitekPit()
                SQL &= Queries.SqlQueryText.ColOpenTNum() 'オプション##################################
                SQL &= Queries.SqlQueryText.ColOpenTKei()
                SQL &= Queries.SqlQueryText.ColOpenYNum()
                SQL &= Queries.SqlQueryText.ColOpenYKei()
                SQL &= Queries.SqlQueryText.ColOpenNNum()
                SQL &= Queries.SqlQueryText.ColOpenNKei()
                SQL &= Queries.SqlQueryText.ColActiveFlag()  'オプション　End ##################################
                ' From Syu onward, the Flag 0 list is identical, in the same order, to the whole
                ' Flag 2 block. These two column copies, their two value copies and the single
                ' second-phase parameter block in the loop must all be changed together.
                SQL &= Queries.SqlQueryText.ColSyu()
                ' The Otek columns are six groups, T1 to T3 and Y1 to Y3, each with Kei1, Kei2 and
                ' Pit, giving 18 columns. The Itek columns that follow repeat the same 18-column
                ' pattern.
                SQL &= Queries.SqlQueryText.ColT1OtekKei1()
                SQL &= Queries.SqlQueryText.ColT1OtekKei2()
                SQL &= Queries.SqlQueryText.ColT1OtekPit()
                SQL &= Queries.SqlQueryText.ColT2OtekKei1()
                SQL &= Queries.SqlQueryText.ColT2OtekKei2()
                SQL &= Queries.SqlQueryText.ColT2OtekPit()
                SQL &= Queries.SqlQueryText.ColT3OtekKei1()
                SQL &= Queries.SqlQueryText.ColT3OtekKei2()
                SQL &= Queries.SqlQueryText.ColT3OtekPit()
                SQL &= Queries.SqlQueryText.ColY1OtekKei1()
                SQL &= Queries.SqlQueryText.ColY1OtekKei2()
                SQL &= Queries.SqlQueryText.ColY1OtekPit()
                SQL &= Queries.SqlQueryText.ColY2OtekKei1()
                SQL &= Queries.SqlQueryText.ColY2OtekKei2()
                SQL &= Queries.SqlQueryText.ColY2OtekPit()
                SQL &= Queries.SqlQueryText.ColY3OtekKei1()
                SQL &= Queries.SqlQueryText.ColY3OtekKei2()
                SQL &= Queries.SqlQueryText.ColY3OtekPit()
                '二次所見
                SQL &= Queries.SqlQueryText.ColT1ItekKei1()
                SQL &= Queries.SqlQueryText.ColT1ItekKei2()
                SQL &= Queries.SqlQueryText.ColT1ItekPit()
                SQL &= Queries.SqlQueryText.ColT2ItekKei1()
                SQL &= Queries.SqlQueryText.ColT2ItekKei2()
                SQL &= Queries.SqlQueryText.ColT2ItekPit()
                SQL &= Queries.SqlQueryText.ColT3ItekKei1()
                SQL &= Queries.SqlQueryText.ColT3ItekKei2()
                SQL &= Queries.SqlQueryText.ColT3ItekPit()
                SQL &= Queries.SqlQueryText.ColY1ItekKei1()
                SQL &= Queries.SqlQueryText.ColY1ItekKei2()
                SQL &= Queries.SqlQueryText.ColY1ItekPit()
                SQL &= Queries.SqlQueryText.ColY2ItekKei1()
                SQL &= Queries.SqlQueryText.ColY2ItekKei2()
                SQL &= Queries.SqlQueryText.ColY2ItekPit()
                SQL &= Queries.SqlQueryText.ColY3ItekKei1()
                SQL &= Queries.SqlQueryText.ColY3ItekKei2()
                ' The Flag 0 column list ends with the same entry as the Flag 2 list, so both
                ' statements close their column list identically.
                SQL &= Queries.SqlQueryText.ColY3ItekPit()
            ElseIf (Flag = 2) Then  '二次検診
                ' The Flag 2 statement has no first-phase or option columns, so the row's active
                ' flag and option values are not written for the second phase.
                SQL &= Queries.SqlQueryText.ColSyu()
                SQL &= Queries.SqlQueryText.ColT1OtekKei1()
                SQL &= Queries.SqlQueryText.ColT1OtekKei2()
                SQL &= Queries.SqlQueryText.ColT1OtekPit()
                SQL &= Queries.SqlQueryText.ColT2OtekKei1()
                SQL &= Queries.SqlQueryText.ColT2OtekKei2()
                SQL &= Queries.SqlQueryText.ColT2OtekPit()
                SQL &= Queries.SqlQueryText.ColT3OtekKei1()
                SQL &= Queries.SqlQueryText.ColT3OtekKei2()
                SQL &= Queries.SqlQueryText.ColT3OtekPit()
                SQL &= Queries.SqlQueryText.ColY1OtekKei1()
                SQL &= Queries.SqlQueryText.ColY1OtekKei2()
                SQL &= Queries.SqlQueryText.ColY1OtekPit()
                SQL &= Queries.SqlQueryText.ColY2OtekKei1()
                SQL &= Queries.SqlQueryText.ColY2OtekKei2()
                SQL &= Queries.SqlQueryText.ColY2OtekPit()
                SQL &= Queries.SqlQueryText.ColY3OtekKei1()
                SQL &= Queries.SqlQueryText.ColY3OtekKei2()
                SQL &= Queries.SqlQueryText.ColY3OtekPit()
                '二次所見
                SQL &= Queries.SqlQueryText.ColT1ItekKei1()
                SQL &= Queries.SqlQueryText.ColT1ItekKei2()
                SQL &= Queries.SqlQueryText.ColT1ItekPit()
                SQL &= Queries.SqlQueryText.ColT2ItekKei1()
                SQL &= Queries.SqlQueryText.ColT2ItekKei2()
                SQL &= Queries.SqlQueryText.ColT2ItekPit()
                SQL &= Queries.SqlQueryText.ColT3ItekKei1()
                SQL &= Queries.SqlQueryText.ColT3ItekKei2()
                SQL &= Queries.SqlQueryText.ColT3ItekPit()
                SQL &= Queries.SqlQueryText.ColY1ItekKei1()
                SQL &= Queries.SqlQueryText.ColY1ItekKei2()
                SQL &= Queries.SqlQueryText.ColY1ItekPit()
                SQL &= Queries.SqlQueryText.ColY2ItekKei1()
                SQL &= Queries.SqlQueryText.ColY2ItekKei2()
                SQL &= Queries.SqlQueryText.ColY2ItekPit()
                SQL &= Queries.SqlQueryText.ColY3ItekKei1()
                SQL &= Queries.SqlQueryText.ColY3ItekKei2()
                SQL &= Queries.SqlQueryText.ColY3ItekPit()
            End If
            ' A Flag other than 0, 1 or 2 adds no phase columns or values here, so only the common
            ' fields are listed.
            SQL &= Queries.SqlQueryText.ValuesHeader()
            ' For each value appended from here on, the loop binds one parameter for the same
            ' Flag. That is 7 common values, 19 more for Flags 0 and 1, and 37 more for Flags 0
            ' and 2.
            SQL &= Queries.SqlQueryText.ValSlice()
            SQL &= Queries.SqlQueryText.ValFugo()
            SQL &= Queries.SqlQueryText.ValKind()
            SQL &= Queries.SqlQueryText.ValRegion()
            SQL &= Queries.SqlQueryText.ValThickness()
            SQL &= Queries.SqlQueryText.ValLength4()
            SQL &= Queries.SqlQueryText.ValHeadType()
            ' The value branches mirror the column branches above one for one, including the Last
            ' variant for Flag 1.
            If (Flag = 1) Then '一次検診
                SQL &= Queries.SqlQueryText.ValTotekKei1()
                SQL &= Queries.SqlQueryText.ValTotekKei2()
                SQL &= Queries.SqlQueryText.ValTotekPit()
                SQL &= Queries.SqlQueryText.ValYotekKei1()
                SQL &= Queries.SqlQueryText.ValYotekKei2()
                SQL &= Queries.SqlQueryText.ValYotekPit()
                SQL &= Queries.SqlQueryText.ValTitekKei1()
                SQL &= Queries.SqlQueryText.ValTitekKei2()
                SQL &= Queries.SqlQueryText.ValTitekPit()
                SQL &= Queries.SqlQueryText.ValYitekKei1()
                SQL &= Queries.SqlQueryText.ValYitekKei2()
                SQL &= Queries.SqlQueryText.ValYitekPit()
                SQL &= Queries.SqlQueryText.ValOpenTNum() 'オプション############################
                SQL &= Queries.SqlQueryText.ValOpenTKei()
                SQL &= Queries.SqlQueryText.ValOpenYNum()
                SQL &= Queries.SqlQueryText.ValOpenYKei()
                SQL &= Queries.SqlQueryText.ValOpenNNum()
                SQL &= Queries.SqlQueryText.ValOpenNKei()
                SQL &= Queries.SqlQueryText.ValActiveFlagLast() 'オプション END ############################
            ElseIf (Flag = 0) Then
                '一次検診
                SQL &= Queries.SqlQueryText.ValTotekKei1()
                SQL &= Queries.SqlQueryText.ValTotekKei2()
                SQL &= Queries.SqlQueryText.ValTotekPit()
                SQL &= Queries.SqlQueryText.ValYotekKei1()
                SQL &= Queries.SqlQueryText.ValYotekKei2()
                SQL &= Queries.SqlQueryText.ValYotekPit()
                SQL &= Queries.SqlQueryText.ValTitekKei1()
                SQL &= Queries.SqlQueryText.ValTitekKei2()
                SQL &= Queries.SqlQueryText.ValTitekPit()
                SQL &= Queries.SqlQueryText.ValYitekKei1()
                SQL &= Queries.SqlQueryText.ValYitekKei2()
                SQL &= Queries.SqlQueryText.ValYitekPit()
                SQL &= Queries.SqlQueryText.ValOpenTNum() 'オプション############################
                SQL &= Queries.SqlQueryText.ValOpenTKei()
                SQL &= Queries.SqlQueryText.ValOpenYNum()
                SQL &= Queries.SqlQueryText.ValOpenYKei()
                SQL &= Queries.SqlQueryText.ValOpenNNum()
                SQL &= Queries.SqlQueryText.ValOpenNKei()
                SQL &= Queries.SqlQueryText.ValActiveFlag() 'オプション END ############################
                ' ValSyu starts the second-phase values for Flag 0, matching ColSyu at the same
                ' position in the column list. From here to the end of this block, this copy
                ' equals the Flag 2 value block.
                SQL &= Queries.SqlQueryText.ValSyu()
                SQL &= Queries.SqlQueryText.ValT1OtekKei1()
                SQL &= Queries.SqlQueryText.ValT1OtekKei2()
                SQL &= Queries.SqlQueryText.ValT1OtekPit()
                SQL &= Queries.SqlQueryText.ValT2OtekKei1()
                SQL &= Queries.SqlQueryText.ValT2OtekKei2()
                SQL &= Queries.SqlQueryText.ValT2OtekPit()
                SQL &= Queries.SqlQueryText.ValT3OtekKei1()
                SQL &= Queries.SqlQueryText.ValT3OtekKei2()
                SQL &= Queries.SqlQueryText.ValT3OtekPit()
                SQL &= Queries.SqlQueryText.ValY1OtekKei1()
                SQL &= Queries.SqlQueryText.ValY1OtekKei2()
                SQL &= Queries.SqlQueryText.ValY1OtekPit()
                SQL &= Queries.SqlQueryText.ValY2OtekKei1()
                SQL &= Queries.SqlQueryText.ValY2OtekKei2()
                SQL &= Queries.SqlQueryText.ValY2OtekPit()
                SQL &= Queries.SqlQueryText.ValY3OtekKei1()
                SQL &= Queries.SqlQueryText.ValY3OtekKei2()
                SQL &= Queries.SqlQueryText.ValY3OtekPit()
                '二次所見
                SQL &= Queries.SqlQueryText.ValT1ItekKei1()
                SQL &= Queries.SqlQueryText.ValT1ItekKei2()
                SQL &= Queries.SqlQueryText.ValT1ItekPit()
                SQL &= Queries.SqlQueryText.ValT2ItekKei1()
                SQL &= Queries.SqlQueryText.ValT2ItekKei2()
                SQL &= Queries.SqlQueryText.ValT2ItekPit()
                SQL &= Queries.SqlQueryText.ValT3ItekKei1()
                SQL &= Queries.SqlQueryText.ValT3ItekKei2()
                SQL &= Queries.SqlQueryText.ValT3ItekPit()
                SQL &= Queries.SqlQueryText.ValY1ItekKei1()
                SQL &= Queries.SqlQueryText.ValY1ItekKei2()
                SQL &= Queries.SqlQueryText.ValY1ItekPit()
                SQL &= Queries.SqlQueryText.ValY2ItekKei1()
                SQL &= Queries.SqlQueryText.ValY2ItekKei2()
                SQL &= Queries.SqlQueryText.ValY2ItekPit()
                SQL &= Queries.SqlQueryText.ValY3ItekKei1()
                SQL &= Queries.SqlQueryText.ValY3ItekKei2()
                SQL &= Queries.SqlQueryText.ValY3ItekPit()
            ElseIf (Flag = 2) Then  '二次検診
                ' Flag 2 values begin directly with Syu after the common values, matching its
                ' column list, which has no first-phase entries.
                SQL &= Queries.SqlQueryText.ValSyu()
                SQL &= Queries.SqlQueryText.ValT1OtekKei1()
                SQL &= Queries.SqlQueryText.ValT1OtekKei2()
                SQL &= Queries.SqlQueryText.ValT1OtekPit()
                SQL &= Queries.SqlQueryText.ValT2OtekKei1()
                SQL &= Queries.SqlQueryText.ValT2OtekKei2()
                SQL &= Queries.SqlQueryText.ValT2OtekPit()
                SQL &= Queries.SqlQueryText.ValT3OtekKei1()
                SQL &= Queries.SqlQueryText.ValT3OtekKei2()
                SQL &= Queries.SqlQueryText.ValT3OtekPit()
                SQL &= Queries.SqlQueryText.ValY1OtekKei1()
                SQL &= Queries.SqlQueryText.ValY1OtekKei2()
                SQL &= Queries.SqlQueryText.ValY1OtekPit()
                SQL &= Queries.SqlQueryText.ValY2OtekKei1()
                SQL &= Queries.SqlQueryText.ValY2OtekKei2()
                SQL &= Queries.SqlQueryText.ValY2OtekPit()
                SQL &= Queries.SqlQueryText.ValY3OtekKei1()
                SQL &= Queries.SqlQueryText.ValY3OtekKei2()
                SQL &= Queries.SqlQueryText.ValY3OtekPit()
                '二次所見
                SQL &= Queries.SqlQueryText.ValT1ItekKei1()
                SQL &= Queries.SqlQueryText.ValT1ItekKei2()
                SQL &= Queries.SqlQueryText.ValT1ItekPit()
                SQL &= Queries.SqlQueryText.ValT2ItekKei1()
                SQL &= Queries.SqlQueryText.ValT2ItekKei2()
                SQL &= Queries.SqlQueryText.ValT2ItekPit()
                SQL &= Queries.SqlQueryText.ValT3ItekKei1()
                SQL &= Queries.SqlQueryText.ValT3ItekKei2()
                SQL &= Queries.SqlQueryText.ValT3ItekPit()
                SQL &= Queries.SqlQueryText.ValY1ItekKei1()
                SQL &= Queries.SqlQueryText.ValY1ItekKei2()
                SQL &= Queries.SqlQueryText.ValY1ItekPit()
                SQL &= Queries.SqlQueryText.ValY2ItekKei1()
                SQL &= Queries.SqlQueryText.ValY2ItekKei2()
                SQL &= Queries.SqlQueryText.ValY2ItekPit()
                SQL &= Queries.SqlQueryText.ValY3ItekKei1()
                SQL &= Queries.SqlQueryText.ValY3ItekKei2()
                SQL &= Queries.SqlQueryText.ValY3ItekPit()
            End If

            ' SQL is complete at this point and does not change inside the loop. Only the row loop
            ' is inside this Try. An exception from Open, from ExecuteSqlBatch or from the SQL
            ' building above reaches the caller instead of becoming a return code.
            Try
                ' UBound gives the highest index, and the loop runs up to and including it while
                ' skipping element 0. For example, UBound 3 visits indexes 1, 2 and 3, so three
                ' rows are candidates.
                Dim MaxCnt As Integer = UBound(wdata)
                Dim idx As Integer
                ' iSlice counts only the rows actually written. It is raised before binding, so
                ' the first written row gets slice 1.
                Dim iSlice As Integer = 0
                For idx = 1 To MaxCnt
                    ' With Flag 0, every row is written. With Flag 1 or 2, only rows whose KIND
                    ' equals the phase kind are written, so the slice numbers stay consecutive
                    ' across the rows actually written. Example: rows 1 to 4 with kinds A, B, A, A
                    ' and Flag 1 selecting A get slices 1, 2 and 3.
                    If (Flag <= 0) Or (wdata(idx).KIND = KIND) Then
                        iSlice += 1
                        ' The same command object is reused for every row, so the previous row's
                        ' parameters must be removed first. Otherwise the names would be added
                        ' twice.
                        _command.Parameters.Clear()
                        ' The slice is the running count of written rows, not the array index.
                        _command.Parameters.Add(Queries.SqlQueryText.PrmSlice(), DbType.Int16).Value = iSlice
                        ' The structure fields feed differently named parameters: Region takes
                        ' OIB, Thickness takes ATU and HeadType takes HTyp. Thickness and Length4
                        ' are bound as doubles, the other common fields as strings, and the slice
                        ' as Int16.
                        _command.Parameters.Add(Queries.SqlQueryText.PrmFugo(), DbType.String).Value = wdata(idx).Fugo
                        _command.Parameters.Add(Queries.SqlQueryText.PrmKind(), DbType.String).Value = wdata(idx).KIND
                        _command.Parameters.Add(Queries.SqlQueryText.PrmRegion(), DbType.String).Value = wdata(idx).OIB
                        _command.Parameters.Add(Queries.SqlQueryText.PrmThickness(), DbType.Double).Value = wdata(idx).ATU
                        _command.Parameters.Add(Queries.SqlQueryText.PrmLength4(), DbType.Double).Value = wdata(idx).Length4
                        _command.Parameters.Add(Queries.SqlQueryText.PrmHeadType(), DbType.String).Value = wdata(idx).HTyp
                        ' Flags 0 and 1 bind the first-phase parameters, matching the columns
                        ' appended for those flags.
                        If (Flag <> 2) Then '二次検診以外
                            ' Each measurement group binds its Kei1 and Kei2 as strings and its
                            ' Pit as a double. The groups follow the same order as the columns:
                            ' TOTEK, YOTEK, TITEK, then YITEK.
                            _command.Parameters.Add(Queries.SqlQueryText.PrmTotekKei1(), DbType.String).Value = wdata(idx).TOTEK.KEI1
                            _command.Parameters.Add(Queries.SqlQueryText.PrmTotekKei2(), DbType.String).Value = wdata(idx).TOTEK.KEI2
                            _command.Parameters.Add(Queries.SqlQueryText.PrmTotekPit(), DbType.Double).Value = wdata(idx).TOTEK.PIT
                            _command.Parameters.Add(Queries.SqlQueryText.PrmYotekKei1(), DbType.String).Value = wdata(idx).YOTEK.KEI1
                            _command.Parameters.Add(Queries.SqlQueryText.PrmYotekKei2(), DbType.String).Value = wdata(idx).YOTEK.KEI2
                            _command.Parameters.Add(Queries.SqlQueryText.PrmYotekPit(), DbType.Double).Value = wdata(idx).YOTEK.PIT
                            _command.Parameters.Add(Queries.SqlQueryText.PrmTitekKei1(), DbType.String).Value = wdata(idx).TITEK.KEI1
                            _command.Parameters.Add(Queries.SqlQueryText.PrmTitekKei2(), DbType.String).Value = wdata(idx).TITEK.KEI2
                            _command.Parameters.Add(Queries.SqlQueryText.PrmTitekPit(), DbType.Double).Value = wdata(idx).TITEK.PIT
                            _command.Parameters.Add(Queries.SqlQueryText.PrmYitekKei1(), DbType.String).Value = wdata(idx).YITEK.KEI1
                            _command.Parameters.Add(Queries.SqlQueryText.PrmYitekKei2(), DbType.String).Value = wdata(idx).YITEK.KEI2
                            _command.Parameters.Add(Queries.SqlQueryText.PrmYitekPit(), DbType.Double).Value = wdata(idx).YITEK.PIT
                            'オプション#################################################
                            _command.Parameters.Add(Queries.SqlQueryText.PrmOpenTNum(), DbType.Int16).Value = wdata(idx).OpenTTEK.NUM
                            _command.Parameters.Add(Queries.SqlQueryText.PrmOpenTKei(), DbType.String).Value = wdata(idx).OpenTTEK.KEI
                            _command.Parameters.Add(Queries.SqlQueryText.PrmOpenYNum(), DbType.Int16).Value = wdata(idx).OpenYTEK.NUM
                            _command.Parameters.Add(Queries.SqlQueryText.PrmOpenYKei(), DbType.String).Value = wdata(idx).OpenYTEK.KEI
                            _command.Parameters.Add(Queries.SqlQueryText.PrmOpenNNum(), DbType.Int16).Value = wdata(idx).OpenNTEK.NUM
                            _command.Parameters.Add(Queries.SqlQueryText.PrmOpenNKei(), DbType.String).Value = wdata(idx).OpenNTEK.KEI
                            ' The same PrmActiveFlag binding serves Flag 0 and Flag 1, although
                            ' the value list ends with ValActiveFlagLast for Flag 1 and
                            ' ValActiveFlag for Flag 0.
                            _command.Parameters.Add(Queries.SqlQueryText.PrmActiveFlag(), DbType.Int16).Value = wdata(idx).ActiveFlag
                            'オプション　END ##################################################
                        End If
                        ' Flags 0 and 2 bind the second-phase parameters, so Flag 0 binds both
                        ' blocks, matching its combined column list.
                        If (Flag <> 1) Then '一次検診以外
                            ' Syu and the 36 Kei and Pit parameters after it make up the
                            ' second-phase values. For Flag 0 they come after the 26 parameters
                            ' above; for Flag 2 they come directly after the 7 common ones.
                            _command.Parameters.Add(Queries.SqlQueryText.PrmSyu(), DbType.String).Value = wdata(idx).SYU
                            _command.Parameters.Add(Queries.SqlQueryText.PrmT1OtekKei1(), DbType.String).Value = wdata(idx).T1OTEK.KEI1
                            _command.Parameters.Add(Queries.SqlQueryText.PrmT1OtekKei2(), DbType.String).Value = wdata(idx).T1OTEK.KEI2
                            _command.Parameters.Add(Queries.SqlQueryText.PrmT1OtekPit(), DbType.Double).Value = wdata(idx).T1OTEK.PIT
                            _command.Parameters.Add(Queries.SqlQueryText.PrmT2OtekKei1(), DbType.String).Value = wdata(idx).T2OTEK.KEI1
                            _command.Parameters.Add(Queries.SqlQueryText.PrmT2OtekKei2(), DbType.String).Value = wdata(idx).T2OTEK.KEI2
                            _command.Parameters.Add(Queries.SqlQueryText.PrmT2OtekPit(), DbType.Double).Value = wdata(idx).T2OTEK.PIT
                            _command.Parameters.Add(Queries.SqlQueryText.PrmT3OtekKei1(), DbType.String).Value = wdata(idx).T3OTEK.KEI1
                            _command.Parameters.Add(Queries.SqlQueryText.PrmT3OtekKei2(), DbType.String).Value = wdata(idx).T3OTEK.KEI2
                            _command.Parameters.Add(Queries.SqlQueryText.PrmT3OtekPit(), DbType.Double).Value = wdata(idx).T3OTEK.PIT
                            _command.Parameters.Add(Queries.SqlQueryText.PrmY1OtekKei1(), DbType.String).Value = wdata(idx).Y1OTEK.KEI1
                            _command.Parameters.Add(Queries.SqlQueryText.PrmY1OtekKei2(), DbType.String).Value = wdata(idx).Y1OTEK.KEI2
                            _command.Parameters.Add(Queries.SqlQueryText.PrmY1OtekPit(), DbType.Double).Value = wdata(idx).Y1OTEK.PIT
                            _command.Parameters.Add(Queries.SqlQueryText.PrmY2OtekKei1(), DbType.String).Value = wdata(idx).Y2OTEK.KEI1
                            _command.Parameters.Add(Queries.SqlQueryText.PrmY2OtekKei2(), DbType.String).Value = wdata(idx).Y2OTEK.KEI2
                            _command.Parameters.Add(Queries.SqlQueryText.PrmY2OtekPit(), DbType.Double).Value = wdata(idx).Y2OTEK.PIT
                            _command.Parameters.Add(Queries.SqlQueryText.PrmY3OtekKei1(), DbType.String).Value = wdata(idx).Y3OTEK.KEI1
                            _command.Parameters.Add(Queries.SqlQueryText.PrmY3OtekKei2(), DbType.String).Value = wdata(idx).Y3OTEK.KEI2
                            _command.Parameters.Add(Queries.SqlQueryText.PrmY3OtekPit(), DbType.Double).Value = wdata(idx).Y3OTEK.PIT
                            '二次検診
                            _command.Parameters.Add(Queries.SqlQueryText.PrmT1ItekKei1(), DbType.String).Value = wdata(idx).T1ITEK.KEI1
                            _command.Parameters.Add(Queries.SqlQueryText.PrmT1ItekKei2(), DbType.String).Value = wdata(idx).T1ITEK.KEI2
                            _command.Parameters.Add(Queries.SqlQueryText.PrmT1ItekPit(), DbType.Double).Value = wdata(idx).T1ITEK.PIT
                            _command.Parameters.Add(Queries.SqlQueryText.PrmT2ItekKei1(), DbType.String).Value = wdata(idx).T2ITEK.KEI1
                            _command.Parameters.Add(Queries.SqlQueryText.PrmT2ItekKei2(), DbType.String).Value = wdata(idx).T2ITEK.KEI2
                            _command.Parameters.Add(Queries.SqlQueryText.PrmT2ItekPit(), DbType.Double).Value = wdata(idx).T2ITEK.PIT
                            _command.Parameters.Add(Queries.SqlQueryText.PrmT3ItekKei1(), DbType.String).Value = wdata(idx).T3ITEK.KEI1
                            _command.Parameters.Add(Queries.SqlQueryText.PrmT3ItekKei2(), DbType.String).Value = wdata(idx).T3ITEK.KEI2
                            _command.Parameters.Add(Queries.SqlQueryText.PrmT3ItekPit(), DbType.Double).Value = wdata(idx).T3ITEK.PIT
                            _command.Parameters.Add(Queries.SqlQueryText.PrmY1ItekKei1(), DbType.String).Value = wdata(idx).Y1ITEK.KEI1
                            _command.Parameters.Add(Queries.SqlQueryText.PrmY1ItekKei2(), DbType.String).Value = wdata(idx).Y1ITEK.KEI2
                            _command.Parameters.Add(Queries.SqlQueryText.PrmY1ItekPit(), DbType.Double).Value = wdata(idx).Y1ITEK.PIT
                            _command.Parameters.Add(Queries.SqlQueryText.PrmY2ItekKei1(), DbType.String).Value = wdata(idx).Y2ITEK.KEI1
                            _command.Parameters.Add(Queries.SqlQueryText.PrmY2ItekKei2(), DbType.String).Value = wdata(idx).Y2ITEK.KEI2
                            _command.Parameters.Add(Queries.SqlQueryText.PrmY2ItekPit(), DbType.Double).Value = wdata(idx).Y2ITEK.PIT
                            _command.Parameters.Add(Queries.SqlQueryText.PrmY3ItekKei1(), DbType.String).Value = wdata(idx).Y3ITEK.KEI1
                            _command.Parameters.Add(Queries.SqlQueryText.PrmY3ItekKei2(), DbType.String).Value = wdata(idx).Y3ITEK.KEI2
                            _command.Parameters.Add(Queries.SqlQueryText.PrmY3ItekPit(), DbType.Double).Value = wdata(idx).Y3ITEK.PIT

                        End If

                        ' The SQL text is the same for every row, and only the bound values
                        ' change.
                        _command.CommandText = SQL
                        ' The loop stops at the first row that fails or throws, and the rows after
                        ' it are not attempted.
                        ret = _command.ExecuteNonQuery()
                        ' A positive affected-row count maps to 0, and zero rows affected maps to
                        ' 10000. Any other value is left as returned.
                        If (ret > 0) Then
                            ' Example: an insert that reports 1 affected row becomes 0, and the
                            ' loop moves on to the next row.
                            ret = 0
                        ElseIf (ret = 0) Then
                            ' Example: an insert that reports 0 affected rows becomes 10000, which
                            ' ends the loop at the next line.
                            ret = 10000
                        End If
                        ' ret is overwritten by each executed row, so a run of successes keeps it
                        ' at 0, and the first nonzero value is the one that leaves the loop and is
                        ' returned.
                        If ret <> 0 Then Exit For
                    End If
                Next idx
            Catch ex2 As SQLite.SQLiteException
                ' SQLite failures return the provider's error code and leave _lastErrorMessage
                ' unchanged. Only other exceptions record a message.
                ret = ex2.ErrorCode
            Catch ex As Exception
                ' For a failure that is not a SQLite exception, this message is the only detail
                ' kept, since the return value is the general 10000.
                _lastErrorMessage = ex.Message
                ' 10000 is the same code used for an insert that affected no rows, so callers
                ' cannot tell the two apart by the return value.
                ret = 10000
            End Try
            ' _succeeded is only ever cleared here and never set back to True, so it reflects
            ' failures until reset elsewhere.
            If (ret <> 0) Then
                _succeeded = False
            End If
            ' The close happens before the follow-up steps below, so with AutoAccess those steps
            ' run after this method's own Close.
            If AutoAccess = True Then Close()
            ' When Flag is 1 or 2 and no row matches the phase kind, nothing is inserted and ret
            ' stays 0, so the job info update and drawing recalculation still run.
            If (ret = 0) Then
                ' UpdateJobInfo runs only when every selected row succeeded, and it runs after the
                ' AutoAccess close above.
                UpdateJobInfo()
                ' The argument is the inverse of the development flag: True here passes False, and
                ' False passes True.
                If BasicTool.DevelopmentFlag.StaChangePolyCalc1 = True Then
                    WritePolygonAndDetailArrays(False)
                Else
                    WritePolygonAndDetailArrays(True)
                End If
            End If
            ' The returned ret is the same value that decided whether UpdateJobInfo and the
            ' polygon writes ran; neither of them can change it, since ret is local to this
            ' method.
            Return ret
        End If
    End Function

End Class
