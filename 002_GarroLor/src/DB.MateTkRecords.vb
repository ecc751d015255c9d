' Saves and loads arrays of FileFormat.MATETKSTDxStructure to and from a SQLite database, as part
' of the DB class. The two save methods each build one insert statement from query fragments, then
' call ExecuteBarUpdate once for every member of each element that is not Nothing, tagging each
' call with a class number. The two load methods first build a default array with slots 1 to
' TableCount, named from TableNames. They check a row count, then read rows and keep those whose
' key column equals keyNo, handing each one to AssignBarValues and moving to the next slot when
' the group key changes. When no data is found, or a read fails, the loaders replace the caller's
' array with a copy of the defaults made by CloneStructures, and they report the error code as the
' integer result.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Partial Public Class DB
    ''' <summary>
    ''' Highest slot index in the default arrays built by both loaders. Slot i reads TableNames(i -
    ''' 1), so TableNames must hold at least TableCount entries or building the defaults throws. It
    ''' is not set in this file.
    ''' </summary>
    Private TableCount As Integer

    ''' <summary>
    ''' Writes every filled member of every element of structures under keyNo and returns the value
    ''' of the last ExecuteBarUpdate call made. If a database error stops the loop, it returns that
    ''' error's code instead, and 10000 for any other exception.
    ''' </summary>
    Private Function SaveStructures(keyNo As Integer, structures() As FileFormat.MATETKSTDxStructure) As Integer
        Dim sql As String
        Dim result = 0

        ' Arrays are treated as 1-based: element 0 is never written. Nothing, an array holding
        ' only index 0, or an empty array (UBound -1) returns 0 without touching the database.
        If structures Is Nothing OrElse UBound(structures) < 1 Then Return result

        ' The statement text is assembled once, outside the loop, and reused for every call. Only
        ' keyNo, the class number and the element passed to ExecuteBarUpdate change from call to
        ' call.
        sql = Queries.SqlQueryText.ParaInsertHead()
        sql = sql & Queries.SqlQueryText.ParaInsertPart01()
        sql = sql & Queries.SqlQueryText.ParaInsertPart02()
        sql = sql & Queries.SqlQueryText.ParaInsertPart03()
        sql = sql & Queries.SqlQueryText.ParaInsertPart04()
        sql = sql & Queries.SqlQueryText.ParaInsertPart05()
        sql = sql & Queries.SqlQueryText.ParaInsertPart06()
        sql = sql & Queries.SqlQueryText.ParaInsertPart07()
        sql = sql & Queries.SqlQueryText.ParaInsertPart08()
        sql = sql & Queries.SqlQueryText.ParaInsertPart09()
        sql = sql & Queries.SqlQueryText.ParaInsertPart10()
        sql = sql & Queries.SqlQueryText.ParaInsertPart11()
        sql = sql & Queries.SqlQueryText.ParaInsertPart12()
        sql = sql & Queries.SqlQueryText.ParaInsertPart13()
        Try
            ' Each element can produce up to 21 calls, one per member. For example, two elements
            ' that each have only TKSTD and SSS filled give four calls: class -1 and 18 for
            ' element 1, then the same for element 2.
            For i = 1 To UBound(structures)
                If Not (structures(i).TKSTD Is Nothing) Then
                    ' Class numbers sent per member are -1 for the special material, 1 to 17 for
                    ' FFF to BWW, 18 for steel, 19 for steel frame and 20 for void. A
                    ' member left Nothing writes no row.
                    result = ExecuteBarUpdate(sql, keyNo, -1, structures(i))
                End If
                If Not (structures(i).FFF Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 1, structures(i))
                End If
                If Not (structures(i).KUI Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 2, structures(i))
                End If
                If Not (structures(i).NNN Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 3, structures(i))
                End If
                If Not (structures(i).CCC Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 4, structures(i))
                End If
                If Not (structures(i).CFT Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 5, structures(i))
                End If
                If Not (structures(i).FCC Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 6, structures(i))
                End If
                If Not (structures(i).PPP Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 7, structures(i))
                End If
                If Not (structures(i).FGG Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 8, structures(i))
                End If
                If Not (structures(i).CFG Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 9, structures(i))
                End If
                If Not (structures(i).GGG Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 10, structures(i))
                End If
                If Not (structures(i).CGG Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 11, structures(i))
                End If
                If Not (structures(i).FBB Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 12, structures(i))
                End If
                If Not (structures(i).CFB Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 13, structures(i))
                End If
                If Not (structures(i).BBB Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 14, structures(i))
                End If
                If Not (structures(i).CBB Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 15, structures(i))
                End If
                If Not (structures(i).WWW Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 16, structures(i))
                End If
                If Not (structures(i).BWW Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 17, structures(i))
                End If
                If Not (structures(i).SSS Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 18, structures(i))
                End If
                If Not (structures(i).SSF Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 19, structures(i))
                End If
                If Not (structures(i).VOID Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 20, structures(i))
                End If
            Next i
        Catch ex As SQLiteException
            ' The loop stops at the first exception, so rows sent by earlier calls are not undone
            ' here. The SQLite error code replaces whatever result held.
            result = ex.ErrorCode
        Catch ex As Exception
            ' The message is kept in _lastErrorMessage for callers to read. The code 10000 marks
            ' any failure that is not a SQLiteException.
            _lastErrorMessage = ex.Message
            result = 10000
        End Try

        ' Because every call overwrites result, a failure code returned by an earlier call is lost
        ' if a later call returns something else. Only the final call's value reaches the caller.
        Return result
    End Function


    ''' <summary>
    ''' Identical to SaveStructures except that the statement starts with ParaKeyInsertHead instead
    ''' of ParaInsertHead. The class-number mapping, the 1-based loop and the error codes must be
    ''' kept in step with that method.
    ''' </summary>
    Private Function SaveStructuresByKey(keyNo As Integer, structures() As FileFormat.MATETKSTDxStructure) As Integer
        Dim sql As String
        Dim result = 0

        If structures Is Nothing OrElse UBound(structures) < 1 Then Return result

        ' Only this head fragment differs; the thirteen body parts are the same ones
        ' SaveStructures appends.
        sql = Queries.SqlQueryText.ParaKeyInsertHead()
        sql = sql & Queries.SqlQueryText.ParaInsertPart01()
        sql = sql & Queries.SqlQueryText.ParaInsertPart02()
        sql = sql & Queries.SqlQueryText.ParaInsertPart03()
        sql = sql & Queries.SqlQueryText.ParaInsertPart04()
        sql = sql & Queries.SqlQueryText.ParaInsertPart05()
        sql = sql & Queries.SqlQueryText.ParaInsertPart06()
        sql = sql & Queries.SqlQueryText.ParaInsertPart07()
        sql = sql & Queries.SqlQueryText.ParaInsertPart08()
        sql = sql & Queries.SqlQueryText.ParaInsertPart09()
        sql = sql & Queries.SqlQueryText.ParaInsertPart10()
        sql = sql & Queries.SqlQueryText.ParaInsertPart11()
        sql = sql & Queries.SqlQueryText.ParaInsertPart12()
        sql = sql & Queries.SqlQueryText.ParaInsertPart13()

        Try
            For i = 1 To UBound(structures)
                If Not (structures(i).TKSTD Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, -1, structures(i))
                End If
                If Not (structures(i).FFF Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 1, structures(i))
                End If
                If Not (structures(i).KUI Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 2, structures(i))
                End If
                If Not (structures(i).NNN Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 3, structures(i))
                End If
                If Not (structures(i).CCC Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 4, structures(i))
                End If
                If Not (structures(i).CFT Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 5, structures(i))
                End If
                If Not (structures(i).FCC Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 6, structures(i))
                End If
                If Not (structures(i).PPP Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 7, structures(i))
                End If
                If Not (structures(i).FGG Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 8, structures(i))
                End If
                If Not (structures(i).CFG Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 9, structures(i))
                End If
                If Not (structures(i).GGG Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 10, structures(i))
                End If
                If Not (structures(i).CGG Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 11, structures(i))
                End If
                If Not (structures(i).FBB Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 12, structures(i))
                End If
                If Not (structures(i).CFB Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 13, structures(i))
                End If
                If Not (structures(i).BBB Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 14, structures(i))
                End If
                If Not (structures(i).CBB Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 15, structures(i))
                End If
                If Not (structures(i).WWW Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 16, structures(i))
                End If
                If Not (structures(i).BWW Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 17, structures(i))
                End If
                If Not (structures(i).SSS Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 18, structures(i))
                End If
                If Not (structures(i).SSF Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 19, structures(i))
                End If
                If Not (structures(i).VOID Is Nothing) Then
                    result = ExecuteBarUpdate(sql, keyNo, 20, structures(i))
                End If
            Next i
        Catch ex As SQLiteException
            ' Same error mapping as SaveStructures: the SQLite error code, or 10000 with the
            ' message kept for other exceptions.
            result = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Replaces structures with one slot per distinct group key found among the rows for keyNo. It
    ''' returns 0 on success or when the count query finds nothing. It returns a nonzero code when
    ''' no row matches keyNo or reading fails, and in that case it also clears _succeeded and puts
    ''' the defaults in place.
    ''' </summary>
    Private Function LoadStructures(keyNo As Integer, ByRef structures() As FileFormat.MATETKSTDxStructure) As Integer
        Dim sql As String
        Dim reader As SQLiteDataReader = Nothing
        Dim result = 0
        Dim classNo, count As Integer
        Dim rowKeyNo As Integer = 0
        Dim valueA As String = ""
        Dim valueB As String = ""
        Dim groupKey As String = String.Empty
        Dim lastGroupKey As String = String.Empty
        Dim valueC As String = ""

        ' The array has TableCount + 1 entries, but the loop below fills only 1 to TableCount.
        ' Slot 0 keeps its default value, matching the 1-based convention used by the save
        ' methods.
        Dim defaults(TableCount) As FileFormat.MATETKSTDxStructure
        For i = 1 To TableCount
            defaults(i) = New FileFormat.MATETKSTDxStructure
            ' Slot numbers are 1-based while TableNames is 0-based. With TableCount = 3, slots 1,
            ' 2 and 3 take TableNames(0), (1) and (2).
            defaults(i).TKSTD.BarKei = TableNames(i - 1)
            ' TKSTD is the only member that also gets a default BarMate; the others get only
            ' BarKei.
            defaults(i).TKSTD.BarMate = Queries.SqlQueryText.DefaultBarMate()
            defaults(i).FFF.Hokyo.BarKei = TableNames(i - 1)
            defaults(i).FFF.Main.BarKei = TableNames(i - 1)
            defaults(i).FFF.Other.BarKei = TableNames(i - 1)
            defaults(i).KUI.Hokyo.BarKei = TableNames(i - 1)
            defaults(i).KUI.Main.BarKei = TableNames(i - 1)
            defaults(i).KUI.Other.BarKei = TableNames(i - 1)
            defaults(i).NNN.Hokyo.BarKei = TableNames(i - 1)
            defaults(i).NNN.Main.BarKei = TableNames(i - 1)
            defaults(i).NNN.Other.BarKei = TableNames(i - 1)
            defaults(i).CCC.Hokyo.BarKei = TableNames(i - 1)
            defaults(i).CCC.Main.BarKei = TableNames(i - 1)
            defaults(i).CCC.Other.BarKei = TableNames(i - 1)
            defaults(i).CFT.Hokyo.BarKei = TableNames(i - 1)
            defaults(i).CFT.Main.BarKei = TableNames(i - 1)
            defaults(i).CFT.Other.BarKei = TableNames(i - 1)
            defaults(i).FCC.Hokyo.BarKei = TableNames(i - 1)
            defaults(i).FCC.Main.BarKei = TableNames(i - 1)
            defaults(i).FCC.Other.BarKei = TableNames(i - 1)
            defaults(i).PPP.Hokyo.BarKei = TableNames(i - 1)
            defaults(i).PPP.Main.BarKei = TableNames(i - 1)
            defaults(i).PPP.Other.BarKei = TableNames(i - 1)
            ' From FGG through CBB, each member has separate X and Y variants of its Hokyo, Main
            ' and Other parts, so six BarKei values are set instead of three.
            defaults(i).FGG.HokyoX.BarKei = TableNames(i - 1)
            defaults(i).FGG.HokyoY.BarKei = TableNames(i - 1)
            defaults(i).FGG.MainX.BarKei = TableNames(i - 1)
            defaults(i).FGG.MainY.BarKei = TableNames(i - 1)
            defaults(i).FGG.OtherX.BarKei = TableNames(i - 1)
            defaults(i).FGG.OtherY.BarKei = TableNames(i - 1)
            defaults(i).CFG.HokyoX.BarKei = TableNames(i - 1)
            defaults(i).CFG.HokyoY.BarKei = TableNames(i - 1)
            defaults(i).CFG.MainX.BarKei = TableNames(i - 1)
            defaults(i).CFG.MainY.BarKei = TableNames(i - 1)
            defaults(i).CFG.OtherX.BarKei = TableNames(i - 1)
            defaults(i).CFG.OtherY.BarKei = TableNames(i - 1)
            defaults(i).GGG.HokyoX.BarKei = TableNames(i - 1)
            defaults(i).GGG.HokyoY.BarKei = TableNames(i - 1)
            defaults(i).GGG.MainX.BarKei = TableNames(i - 1)
            defaults(i).GGG.MainY.BarKei = TableNames(i - 1)
            defaults(i).GGG.OtherX.BarKei = TableNames(i - 1)
            defaults(i).GGG.OtherY.BarKei = TableNames(i - 1)
            defaults(i).CGG.HokyoX.BarKei = TableNames(i - 1)
            defaults(i).CGG.HokyoY.BarKei = TableNames(i - 1)
            defaults(i).CGG.MainX.BarKei = TableNames(i - 1)
            defaults(i).CGG.MainY.BarKei = TableNames(i - 1)
            defaults(i).CGG.OtherX.BarKei = TableNames(i - 1)
            defaults(i).CGG.OtherY.BarKei = TableNames(i - 1)
            defaults(i).FBB.HokyoX.BarKei = TableNames(i - 1)
            defaults(i).FBB.HokyoY.BarKei = TableNames(i - 1)
            defaults(i).FBB.MainX.BarKei = TableNames(i - 1)
            defaults(i).FBB.MainY.BarKei = TableNames(i - 1)
            defaults(i).FBB.OtherX.BarKei = TableNames(i - 1)
            defaults(i).FBB.OtherY.BarKei = TableNames(i - 1)
            defaults(i).CFB.HokyoX.BarKei = TableNames(i - 1)
            defaults(i).CFB.HokyoY.BarKei = TableNames(i - 1)
            defaults(i).CFB.MainX.BarKei = TableNames(i - 1)
            defaults(i).CFB.MainY.BarKei = TableNames(i - 1)
            defaults(i).CFB.OtherX.BarKei = TableNames(i - 1)
            defaults(i).CFB.OtherY.BarKei = TableNames(i - 1)
            defaults(i).BBB.HokyoX.BarKei = TableNames(i - 1)
            defaults(i).BBB.HokyoY.BarKei = TableNames(i - 1)
            defaults(i).BBB.MainX.BarKei = TableNames(i - 1)
            defaults(i).BBB.MainY.BarKei = TableNames(i - 1)
            defaults(i).BBB.OtherX.BarKei = TableNames(i - 1)
            defaults(i).BBB.OtherY.BarKei = TableNames(i - 1)
            defaults(i).CBB.HokyoX.BarKei = TableNames(i - 1)
            defaults(i).CBB.HokyoY.BarKei = TableNames(i - 1)
            defaults(i).CBB.MainX.BarKei = TableNames(i - 1)
            defaults(i).CBB.MainY.BarKei = TableNames(i - 1)
            defaults(i).CBB.OtherX.BarKei = TableNames(i - 1)
            defaults(i).CBB.OtherY.BarKei = TableNames(i - 1)
            defaults(i).WWW.Hokyo.BarKei = TableNames(i - 1)
            defaults(i).WWW.Main.BarKei = TableNames(i - 1)
            defaults(i).WWW.Other.BarKei = TableNames(i - 1)
            defaults(i).BWW.Hokyo.BarKei = TableNames(i - 1)
            defaults(i).BWW.Main.BarKei = TableNames(i - 1)
            defaults(i).BWW.Other.BarKei = TableNames(i - 1)
            defaults(i).SSS.BarKei = TableNames(i - 1)
            defaults(i).SSF.BarKei = TableNames(i - 1)
            defaults(i).VOID.BarKei = TableNames(i - 1)
        Next i

        ' The empty second argument is passed as given. When no rows are counted, the defaults are
        ' returned with result 0 and _succeeded is left unchanged, unlike the fallback at the end,
        ' which reports a nonzero code.
        count = GetRecordNumber(Queries.SqlQueryText.ParaCountQuery(), "")
        '該当データなしの時
        If count < 1 Then
            Call CloneStructures(defaults, structures)
            LoadStructures = 0
            Exit Function
        End If

        ' The shared _command is reused, so its previous CommandText is overwritten here.
        sql = Queries.SqlQueryText.ParaSelectQuery()
        Try
            _command.CommandText = sql
            reader = _command.ExecuteReader
            count = 0

            Do
                reader.Read()
                ' The loop's While 1 condition is always true, so the loop ends only through this
                ' Exit Do or through an exception caught below.
                If Not reader.HasRows Then Exit Do

                For i = 0 To reader.FieldCount - 1
                    ' NULL columns are skipped, so the matching local keeps the value read from
                    ' the previous row rather than being reset.
                    If Not reader.IsDBNull(i) Then
                        Dim columnName As String
                        columnName = reader.GetName(i)
                        ' Columns are matched by name, so their order in the select does not
                        ' matter, and columns with other names are ignored.
                        Select Case columnName
                            Case Queries.SqlQueryText.KeyNoColumn()
                                ' Option Strict Off lets the Object from the reader convert
                                ' implicitly to Integer or String. A value that cannot convert
                                ' throws, is caught as a general exception, and gives result
                                ' 10000.
                                rowKeyNo = reader(Queries.SqlQueryText.KeyNoColumn())
                            Case Queries.SqlQueryText.ClassNoColumn()
                                classNo = reader(Queries.SqlQueryText.ClassNoColumn())
                            Case Queries.SqlQueryText.ValueColumnA()
                                valueA = reader(Queries.SqlQueryText.ValueColumnA())
                            Case Queries.SqlQueryText.ValueColumnB()
                                valueB = reader(Queries.SqlQueryText.ValueColumnB())
                            Case Queries.SqlQueryText.GroupKeyColumn()
                                groupKey = reader(Queries.SqlQueryText.GroupKeyColumn())
                            Case Queries.SqlQueryText.ValueColumnC()
                                valueC = reader(Queries.SqlQueryText.ValueColumnC())
                        End Select
                    End If
                Next

                ' Rows belonging to other keys are still read, but they leave structures
                ' untouched.
                If rowKeyNo = keyNo Then
                    ' A slot starts only when the group key differs from the previous matching
                    ' row's key, so rows must arrive grouped. For example, keys A, A, B, A give
                    ' three slots (1, 2, 3), not two. The comparison is case-sensitive, so "a"
                    ' after "A" also starts a new slot.
                    If String.Compare(groupKey, lastGroupKey) <> 0 Then
                        count = count + 1
                        ' The array grows by one each time. Any elements the caller passed beyond
                        ' count are dropped, and elements up to count are replaced with new
                        ' instances.
                        ReDim Preserve structures(count)
                        structures(count) = New FileFormat.MATETKSTDxStructure
                        lastGroupKey = groupKey
                    End If

                    ' Every matching row of the current group is merged into the same slot. If the
                    ' first matching row has an empty group key, it equals the initial
                    ' lastGroupKey, so it goes to slot 0.
                    Call AssignBarValues(structures(count), classNo, valueA, valueB, groupKey, valueC)
                End If
            Loop While 1
            ' A successful read that matched no row for keyNo is treated as a failure, so the
            ' defaults are used below.
            If count < 1 Then result = 10000

            reader.Close()

        Catch ex As SQLiteException
            result = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        Finally
            ' Covers the exception paths, which skip the Close call inside the Try, so the reader
            ' is released before _command is used again.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        '対象データなしの時
        If result <> 0 Then
            ' Any data already read is discarded: the whole array is rebuilt from defaults, and
            ' _succeeded tells callers the load did not succeed.
            _succeeded = False

            Call CloneStructures(defaults, structures)
        End If

        Return result
    End Function


    ''' <summary>
    ''' Variant of LoadStructures that keeps structures at a fixed size of TableCount + 1. Each slot
    ''' is pre-seeded from the defaults, and rows for keyNo are merged into slot 1, 2 and so on in
    ''' group order. It uses the key-specific count and select queries, and falls back the same way
    ''' with the same codes.
    ''' </summary>
    Private Function LoadStructuresIndexed(keyNo As Integer, ByRef structures() As FileFormat.MATETKSTDxStructure) As Integer
        Dim sql As String
        Dim reader As SQLiteDataReader = Nothing
        Dim result = 0
        Dim count, classNo As Integer
        Dim rowKeyNo As Integer = 0
        Dim valueA As String = ""
        Dim valueB As String = ""
        Dim groupKey As String = String.Empty
        Dim lastGroupKey As String = String.Empty
        Dim valueC As String = ""

        Dim defaults(TableCount) As FileFormat.MATETKSTDxStructure

        ' Every slot, including slot 0, is created here so that AssignBarValues always receives an
        ' instance. Slots 1 to TableCount are then replaced with copies of the defaults in the
        ' loop below.
        ReDim structures(TableCount)
        For i = 0 To TableCount
            structures(i) = New FileFormat.MATETKSTDxStructure
        Next i

        For i = 1 To TableCount
            defaults(i) = New FileFormat.MATETKSTDxStructure
            defaults(i).TKSTD.BarKei = TableNames(i - 1)
            defaults(i).TKSTD.BarMate = Queries.SqlQueryText.DefaultBarMate()
            defaults(i).FFF.Hokyo.BarKei = TableNames(i - 1)
            defaults(i).FFF.Main.BarKei = TableNames(i - 1)
            defaults(i).FFF.Other.BarKei = TableNames(i - 1)
            defaults(i).KUI.Hokyo.BarKei = TableNames(i - 1)
            defaults(i).KUI.Main.BarKei = TableNames(i - 1)
            defaults(i).KUI.Other.BarKei = TableNames(i - 1)
            defaults(i).NNN.Hokyo.BarKei = TableNames(i - 1)
            defaults(i).NNN.Main.BarKei = TableNames(i - 1)
            defaults(i).NNN.Other.BarKei = TableNames(i - 1)
            defaults(i).CCC.Hokyo.BarKei = TableNames(i - 1)
            defaults(i).CCC.Main.BarKei = TableNames(i - 1)
            defaults(i).CCC.Other.BarKei = TableNames(i - 1)
            defaults(i).CFT.Hokyo.BarKei = TableNames(i - 1)
            defaults(i).CFT.Main.BarKei = TableNames(i - 1)
            defaults(i).CFT.Other.BarKei = TableNames(i - 1)
            defaults(i).FCC.Hokyo.BarKei = TableNames(i - 1)
            defaults(i).FCC.Main.BarKei = TableNames(i - 1)
            defaults(i).FCC.Other.BarKei = TableNames(i - 1)
            defaults(i).PPP.Hokyo.BarKei = TableNames(i - 1)
            defaults(i).PPP.Main.BarKei = TableNames(i - 1)
            defaults(i).PPP.Other.BarKei = TableNames(i - 1)
            defaults(i).FGG.HokyoX.BarKei = TableNames(i - 1)
            defaults(i).FGG.HokyoY.BarKei = TableNames(i - 1)
            defaults(i).FGG.MainX.BarKei = TableNames(i - 1)
            defaults(i).FGG.MainY.BarKei = TableNames(i - 1)
            defaults(i).FGG.OtherX.BarKei = TableNames(i - 1)
            defaults(i).FGG.OtherY.BarKei = TableNames(i - 1)
            defaults(i).CFG.HokyoX.BarKei = TableNames(i - 1)
            defaults(i).CFG.HokyoY.BarKei = TableNames(i - 1)
            defaults(i).CFG.MainX.BarKei = TableNames(i - 1)
            defaults(i).CFG.MainY.BarKei = TableNames(i - 1)
            defaults(i).CFG.OtherX.BarKei = TableNames(i - 1)
            defaults(i).CFG.OtherY.BarKei = TableNames(i - 1)
            defaults(i).GGG.HokyoX.BarKei = TableNames(i - 1)
            defaults(i).GGG.HokyoY.BarKei = TableNames(i - 1)
            defaults(i).GGG.MainX.BarKei = TableNames(i - 1)
            defaults(i).GGG.MainY.BarKei = TableNames(i - 1)
            defaults(i).GGG.OtherX.BarKei = TableNames(i - 1)
            defaults(i).GGG.OtherY.BarKei = TableNames(i - 1)
            defaults(i).CGG.HokyoX.BarKei = TableNames(i - 1)
            defaults(i).CGG.HokyoY.BarKei = TableNames(i - 1)
            defaults(i).CGG.MainX.BarKei = TableNames(i - 1)
            defaults(i).CGG.MainY.BarKei = TableNames(i - 1)
            defaults(i).CGG.OtherX.BarKei = TableNames(i - 1)
            defaults(i).CGG.OtherY.BarKei = TableNames(i - 1)
            defaults(i).FBB.HokyoX.BarKei = TableNames(i - 1)
            defaults(i).FBB.HokyoY.BarKei = TableNames(i - 1)
            defaults(i).FBB.MainX.BarKei = TableNames(i - 1)
            defaults(i).FBB.MainY.BarKei = TableNames(i - 1)
            defaults(i).FBB.OtherX.BarKei = TableNames(i - 1)
            defaults(i).FBB.OtherY.BarKei = TableNames(i - 1)
            defaults(i).CFB.HokyoX.BarKei = TableNames(i - 1)
            defaults(i).CFB.HokyoY.BarKei = TableNames(i - 1)
            defaults(i).CFB.MainX.BarKei = TableNames(i - 1)
            defaults(i).CFB.MainY.BarKei = TableNames(i - 1)
            defaults(i).CFB.OtherX.BarKei = TableNames(i - 1)
            defaults(i).CFB.OtherY.BarKei = TableNames(i - 1)
            defaults(i).BBB.HokyoX.BarKei = TableNames(i - 1)
            defaults(i).BBB.HokyoY.BarKei = TableNames(i - 1)
            defaults(i).BBB.MainX.BarKei = TableNames(i - 1)
            defaults(i).BBB.MainY.BarKei = TableNames(i - 1)
            defaults(i).BBB.OtherX.BarKei = TableNames(i - 1)
            defaults(i).BBB.OtherY.BarKei = TableNames(i - 1)
            defaults(i).CBB.HokyoX.BarKei = TableNames(i - 1)
            defaults(i).CBB.HokyoY.BarKei = TableNames(i - 1)
            defaults(i).CBB.MainX.BarKei = TableNames(i - 1)
            defaults(i).CBB.MainY.BarKei = TableNames(i - 1)
            defaults(i).CBB.OtherX.BarKei = TableNames(i - 1)
            defaults(i).CBB.OtherY.BarKei = TableNames(i - 1)
            defaults(i).WWW.Hokyo.BarKei = TableNames(i - 1)
            defaults(i).WWW.Main.BarKei = TableNames(i - 1)
            defaults(i).WWW.Other.BarKei = TableNames(i - 1)
            defaults(i).BWW.Hokyo.BarKei = TableNames(i - 1)
            defaults(i).BWW.Main.BarKei = TableNames(i - 1)
            defaults(i).BWW.Other.BarKei = TableNames(i - 1)
            defaults(i).SSS.BarKei = TableNames(i - 1)
            defaults(i).SSF.BarKei = TableNames(i - 1)
            defaults(i).VOID.BarKei = TableNames(i - 1)
            ' Each working slot is seeded with a Clone of its default, so rows read later are
            ' merged into that copy while defaults stays available for the fallback.
            structures(i) = defaults(i).Clone
        Next i

        ' Uses ParaKeyCountQuery rather than the count query used by LoadStructures; zero rows
        ' return the defaults with result 0.
        count = GetRecordNumber(Queries.SqlQueryText.ParaKeyCountQuery(), "")
        '該当データなしの時
        If count < 1 Then
            ' CloneStructures allocates a new array, so the slot 0 instance created above is
            ' replaced by a slot left at its default value.
            Call CloneStructures(defaults, structures)
            Return 0
        End If
        '主データの読み込み
        sql = Queries.SqlQueryText.ParaKeySelectQuery()
        Try
            _command.CommandText = sql
            reader = _command.ExecuteReader
            count = 0

            Do
                reader.Read()
                If Not reader.HasRows Then Exit Do

                For fieldIndex = 0 To reader.FieldCount - 1
                    If Not reader.IsDBNull(fieldIndex) Then
                        Dim columnName As String
                        columnName = reader.GetName(fieldIndex)
                        Select Case columnName
                            Case Queries.SqlQueryText.KeyNoColumn()
                                rowKeyNo = reader(Queries.SqlQueryText.KeyNoColumn())
                            Case Queries.SqlQueryText.ClassNoColumn()
                                classNo = reader(Queries.SqlQueryText.ClassNoColumn())
                            Case Queries.SqlQueryText.ValueColumnA()
                                valueA = reader(Queries.SqlQueryText.ValueColumnA())
                            Case Queries.SqlQueryText.ValueColumnB()
                                valueB = reader(Queries.SqlQueryText.ValueColumnB())
                            Case Queries.SqlQueryText.GroupKeyColumn()
                                groupKey = reader(Queries.SqlQueryText.GroupKeyColumn())
                            Case Queries.SqlQueryText.ValueColumnC()
                                valueC = reader(Queries.SqlQueryText.ValueColumnC())
                        End Select
                    End If
                Next

                ' Rows for other keys are skipped, exactly as in LoadStructures.
                If rowKeyNo = keyNo Then
                    ' count is used directly as the slot index. The first group goes to slot 1,
                    ' the second to slot 2, and so on. With more than TableCount groups, the index
                    ' passes the array's end and throws; the general catch turns this into 10000
                    ' and the defaults fallback.
                    If String.Compare(groupKey, lastGroupKey) <> 0 Then
                        count = count + 1
                        lastGroupKey = groupKey
                    End If

                    ' Rows are merged on top of the default-seeded slot, so members that no row
                    ' touches keep their default BarKei values.
                    Call AssignBarValues(structures(count), classNo, valueA, valueB, groupKey, valueC)
                End If
            Loop While 1

            ' Reaching here with count 0 means no row matched keyNo, which is reported as 10000.
            If count < 1 Then result = 10000

            reader.Close()

        Catch ex As SQLiteException
            result = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message
            result = 10000
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        '対象データなしの時
        If result <> 0 Then
            ' Slots already filled from the database are discarded along with the preallocated
            ' array when the defaults are restored.
            _succeeded = False

            Call CloneStructures(defaults, structures)
        End If

        ' Returns 0, the SQLite error code, or 10000, following the same rules as LoadStructures.
        LoadStructuresIndexed = result
    End Function


    ''' <summary>
    ''' Rebuilds target with the same upper bound as source and fills slots 1 to UBound(source) with
    ''' each source slot's Clone. Slot 0 is not copied and keeps its default value in the new array.
    ''' </summary>
    Private Sub CloneStructures(source() As FileFormat.MATETKSTDxStructure, ByRef target() As FileFormat.MATETKSTDxStructure)
        Dim i, upper As Integer

        ' Whatever array target held before is replaced, so the caller's earlier elements and
        ' length are not kept.
        ReDim target(UBound(source))
        upper = UBound(source)
        For i = 1 To upper
            target(i) = New FileFormat.MATETKSTDxStructure
            target(i) = source(i).Clone
        Next i
    End Sub

End Class
