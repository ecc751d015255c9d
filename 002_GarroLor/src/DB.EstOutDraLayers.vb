' Loads the drawing-output layer settings for one code number from a SQLite table into a 1-based
' array, then completes that list from the default layer set. ReadLayers chooses the table by
' FlagOutAllPrt and sizes the array from GetRecordNumber. It copies four known columns from each
' row and records the array index where each known source item landed. Each default layer missing
' from the table is appended in default order, and many of them borrow their layer name, color and
' line number from a mapped source row. The method uses the class's shared _command and writes
' _lastErrorMessage only for non-SQLite failures.
Imports System.Data.SQLite
Imports GarroLor.Queries

Partial Public Class DB

    ''' <summary>
    ''' Entries start at index 1 and index 0 is never filled, so row n of the table sits at index n.
    ''' The method returns 0 both on success and when GetRecordNumber reports no records; in the
    ''' second case the array holds only index 0. It returns 10000 when nothing ends up in the array
    ''' or on a non-SQLite exception, and the SQLite error code on a SQLiteException. Callers must
    ''' check the array length as well as the return code to tell an empty table from a loaded one.
    ''' </summary>
    Private Function ReadLayers(ByVal CodeNo As Integer, ByRef EstPrtCtrlLayerx() As FileFormat.EstOutDraLayerxStructure, ByVal FlagOutAllPrt As Boolean) As Integer
        ' Stays 0 unless the empty-result check or one of the Catch blocks sets it.
        Dim RetCode As Integer
        ' Holds the row count from GetRecordNumber first, then the number of filled slots, which
        ' is also the array's upper bound.
        Dim Record As Integer
        ' Set per default entry to say whether its item name already exists in the array.
        Dim flagFetchData As Boolean
        Dim SQLCmd_String1 As String
        Dim dbTableName As String
        Dim ColNo As Integer
        Dim reader As SQLiteDataReader = Nothing

        ' Only element 1 of this default set is used, through its OutDra.Layer list.
        Dim DefEstPrtLayerx() As FileFormat.EstOutDraCtrlxStructure

        ' Gives the caller a non-null array even when the method returns early.
        ReDim EstPrtCtrlLayerx(0)

        Dim tableType As String
        ' The count query and the SELECT use the same tableType, so the array size and the rows
        ' read come from the same table.
        If FlagOutAllPrt Then
            tableType = SqlQueryText.DraAllLayerTable()
        Else
            tableType = SqlQueryText.DraLayerTable()
        End If
        ' Each code number has its own table, named by the code prefix followed by the decimal
        ' CodeNo.
        dbTableName = SqlQueryText.CodeTablePrefix() & CodeNo
        ' Built by concatenation, and CodeNo is an Integer, so only digits come from the argument.
        SQLCmd_String1 = SqlQueryText.SelectFromPrefix() & tableType & dbTableName

        ' The count is taken before the reader opens and decides the initial array size.
        Record = GetRecordNumber(tableType, dbTableName)
        ' No records means no merge with defaults either: the array stays at index 0 only and 0 is
        ' returned.
        If Record < 1 Then
            ReadLayers = 0
            Exit Function
        Else
            ' ReDim(Record) gives indices 0 to Record. Slots 1 to Record get fresh instances so
            ' that every counted slot is non-empty before rows are copied in.
            ReDim EstPrtCtrlLayerx(Record)
            For ColNo = 1 To Record
                EstPrtCtrlLayerx(ColNo) = New FileFormat.EstOutDraLayerxStructure
            Next
        End If

        'Defaultレイヤー情報
        DefEstPrtLayerx = DefaultDataSet.SetDefaultEstOutDra()

        ' One Try covers both the read and the merge, so an exception can leave the array partly
        ' filled and partly defaulted.
        Try
            'SQLite用コマンドに変換
            _command.CommandText = SQLCmd_String1
            ' Overwrites CommandText on the shared _command, so this call must not overlap with
            ' other users of that command.
            reader = _command.ExecuteReader

            ' Reset here so that it now counts rows actually copied, not the earlier count.
            Record = 0
            Do
                reader.Read()
                If Not reader.HasRows Then
                    Exit Do
                Else
                    ' Incremented before the write, so the first row lands at index 1.
                    Record = Record + 1

                    Dim tempEstPrtCtrlLayerx As FileFormat.EstOutDraLayerxStructure

                    ' A fresh instance per row means a null column leaves that field at its
                    ' new-instance value instead of carrying over the previous row's value.
                    tempEstPrtCtrlLayerx = New FileFormat.EstOutDraLayerxStructure

                    Dim column_count As Integer
                    Dim columnName As String

                    With reader
                        'フィールド数だけループ
                        For column_count = 0 To .FieldCount - 1
                            '対象が無ければ次

                            If .IsDBNull(column_count) Then Continue For
                            ' Columns are matched by name, so their order in the table does not
                            ' matter, and columns other than the four listed are ignored.
                            columnName = .GetName(column_count)
                            Select Case columnName
                                Case SqlQueryText.ItemNameColumn()
                                    tempEstPrtCtrlLayerx.ItemName = .Item(SqlQueryText.ItemNameColumn())
                                Case SqlQueryText.LayerNameColumn()
                                    tempEstPrtCtrlLayerx.LayerName = .Item(SqlQueryText.LayerNameColumn())
                                Case SqlQueryText.ColorNoColumn()
                                    tempEstPrtCtrlLayerx.ColorNo = .Item(SqlQueryText.ColorNoColumn())
                                Case SqlQueryText.LineNoColumn()
                                    tempEstPrtCtrlLayerx.LineNo = .Item(SqlQueryText.LineNoColumn())
                                Case Else
                                    '不要な項目は何もしない
                            End Select
                        Next column_count
                    End With
                    ' Only ItemName, LayerName, ColorNo and LineNo are carried into the stored
                    ' entry.
                    EstPrtCtrlLayerx(Record) = New FileFormat.EstOutDraLayerxStructure(tempEstPrtCtrlLayerx.ItemName, tempEstPrtCtrlLayerx.LayerName, tempEstPrtCtrlLayerx.ColorNo, tempEstPrtCtrlLayerx.LineNo)
                End If
            Loop
            ' Closed before the merge, which works only on the array from here on.
            reader.Close()
            '============================================================================================================================
            '   Default設定データに存在して、レイヤーに存在しないデータを追加。
            '============================================================================================================================
            '読み込んだレイヤーの行番号を記録
            Dim layerRow01 As Integer = 0
            ' Each layerRowNN holds the array index of a source item read from the table, or 0 if
            ' that item was absent. 0 works as the not-found marker because the array is 1-based.
            Dim layerRow02 As Integer = 0
            Dim layerRow03 As Integer = 0
            Dim layerRow04 As Integer = 0
            Dim layerRow05 As Integer = 0
            Dim layerRow06 As Integer = 0
            Dim layerRow07 As Integer = 0
            Dim layerRow08 As Integer = 0
            Dim layerRow09 As Integer = 0
            Dim layerRow10 As Integer = 0
            Dim layerRow11 As Integer = 0
            Dim layerRow12 As Integer = 0
            Dim layerRow13 As Integer = 0
            Dim layerRow14 As Integer = 0
            Dim layerRow15 As Integer = 0
            Dim layerRow16 As Integer = 0
            Dim layerRow17 As Integer = 0
            Dim layerRow18 As Integer = 0
            Dim layerRow19 As Integer = 0
            Dim layerRow20 As Integer = 0
            Dim layerRow21 As Integer = 0
            Dim layerRow22 As Integer = 0
            Dim layerRow23 As Integer = 0
            Dim layerRow24 As Integer = 0
            Dim layerRow25 As Integer = 0
            Dim layerRow26 As Integer = 0
            Dim layerRow27 As Integer = 0
            Dim layerRow28 As Integer = 0
            Dim layerRow29 As Integer = 0
            Dim layerRow30 As Integer = 0
            Dim layerRow31 As Integer = 0
            Dim layerRow32 As Integer = 0
            Dim layerRow33 As Integer = 0
            Dim layerRow34 As Integer = 0
            Dim layerRow35 As Integer = 0
            Dim layerRow36 As Integer = 0
            Dim layerRow37 As Integer = 0
            Dim layerRow38 As Integer = 0
            Dim layerRow39 As Integer = 0
            Dim layerRow40 As Integer = 0
            Dim layerRow41 As Integer = 0

            ' Runs only over the rows read from the table, before any default is appended, so
            ' every recorded index points at a table row. If an item name repeats, its last
            ' occurrence wins.
            For RowNo As Integer = 1 To Record
                Select Case EstPrtCtrlLayerx(RowNo).ItemName
                    ' SourceLayerItem01 fills layerRow01 and also layerRow09. SourceLayerItem09
                    ' also writes layerRow09, so when both items are present layerRow09 ends at
                    ' whichever row comes later.
                    Case SqlQueryText.SourceLayerItem01()
                        layerRow01 = RowNo
                        layerRow09 = RowNo
                    Case SqlQueryText.SourceLayerItem02()
                        layerRow02 = RowNo
                    Case SqlQueryText.SourceLayerItem03()
                        layerRow03 = RowNo
                    Case SqlQueryText.SourceLayerItem04()
                        layerRow04 = RowNo
                    Case SqlQueryText.SourceLayerItem05()
                        layerRow05 = RowNo
                    Case SqlQueryText.SourceLayerItem06()
                        layerRow06 = RowNo
                    Case SqlQueryText.SourceLayerItem07()
                        layerRow07 = RowNo
                    Case SqlQueryText.SourceLayerItem08()
                        layerRow08 = RowNo
                    Case SqlQueryText.SourceLayerItem09()
                        layerRow09 = RowNo
                    ' SourceLayerItem10 fills both layerRow10 and layerRow38, so two later
                    ' mappings can both follow this row.
                    Case SqlQueryText.SourceLayerItem10()
                        layerRow10 = RowNo
                        layerRow38 = RowNo
                    Case SqlQueryText.SourceLayerItem11()
                        layerRow11 = RowNo
                    Case SqlQueryText.SourceLayerItem12()
                        layerRow12 = RowNo
                    Case SqlQueryText.SourceLayerItem13()
                        layerRow13 = RowNo
                    Case SqlQueryText.SourceLayerItem14()
                        layerRow14 = RowNo
                    Case SqlQueryText.SourceLayerItem15()
                        layerRow15 = RowNo
                    Case SqlQueryText.SourceLayerItem16()
                        layerRow16 = RowNo
                    Case SqlQueryText.SourceLayerItem17()
                        layerRow17 = RowNo
                    Case SqlQueryText.SourceLayerItem18()
                        layerRow18 = RowNo
                    Case SqlQueryText.SourceLayerItem19()
                        layerRow19 = RowNo
                    Case SqlQueryText.SourceLayerItem20()
                        layerRow20 = RowNo
                    ' SourceLayerItem21 fills both layerRow21 and layerRow41.
                    Case SqlQueryText.SourceLayerItem21()
                        layerRow21 = RowNo
                        layerRow41 = RowNo
                    Case SqlQueryText.SourceLayerItem22()
                        layerRow22 = RowNo
                    Case SqlQueryText.SourceLayerItem23()
                        layerRow23 = RowNo
                    Case SqlQueryText.SourceLayerItem24()
                        layerRow24 = RowNo
                    Case SqlQueryText.SourceLayerItem25()
                        layerRow25 = RowNo
                    Case SqlQueryText.SourceLayerItem26()
                        layerRow26 = RowNo
                    Case SqlQueryText.SourceLayerItem27()
                        layerRow27 = RowNo
                    Case SqlQueryText.SourceLayerItem28()
                        layerRow28 = RowNo
                    Case SqlQueryText.SourceLayerItem29()
                        layerRow29 = RowNo
                    Case SqlQueryText.SourceLayerItem30()
                        layerRow30 = RowNo
                    Case SqlQueryText.SourceLayerItem31()
                        layerRow31 = RowNo
                    Case SqlQueryText.SourceLayerItem32()
                        layerRow32 = RowNo
                    Case SqlQueryText.SourceLayerItem33()
                        layerRow33 = RowNo
                    Case SqlQueryText.SourceLayerItem34()
                        layerRow34 = RowNo
                    Case SqlQueryText.SourceLayerItem35()
                        layerRow35 = RowNo
                    Case SqlQueryText.SourceLayerItem36()
                        layerRow36 = RowNo
                    Case SqlQueryText.SourceLayerItem37()
                        layerRow37 = RowNo
                    ' From here on the variable number is one above the item number:
                    ' SourceLayerItem38 goes to layerRow39 and SourceLayerItem39 to layerRow40.
                    Case SqlQueryText.SourceLayerItem38()
                        layerRow39 = RowNo
                    Case SqlQueryText.SourceLayerItem39()
                        layerRow40 = RowNo
                End Select
            Next

            ' Walks the defaults in their own order, which is the order missing entries get
            ' appended. ColNo is reused from the slot-initialising loop above.
            For ColNo = 1 To UBound(DefEstPrtLayerx(1).OutDra.Layer)
                ' With DrawLayerFuseJikuList off, every AddedLayerItem01 to AddedLayerItem65
                ' default is skipped outright. The result is then the table rows plus only the
                ' missing defaults not in that list.
                If Not BasicTool.DevelopmentFlag.DrawLayerFuseJikuList Then
                    Select Case DefEstPrtLayerx(1).OutDra.Layer(ColNo).ItemName
                        Case SqlQueryText.AddedLayerItem01()
                            Continue For
                        Case SqlQueryText.AddedLayerItem02()
                            Continue For
                        Case SqlQueryText.AddedLayerItem03()
                            Continue For
                        Case SqlQueryText.AddedLayerItem04()
                            Continue For
                        Case SqlQueryText.AddedLayerItem05()
                            Continue For
                        Case SqlQueryText.AddedLayerItem06()
                            Continue For
                        Case SqlQueryText.AddedLayerItem07()
                            Continue For
                        Case SqlQueryText.AddedLayerItem08()
                            Continue For
                        Case SqlQueryText.AddedLayerItem09()
                            Continue For
                        Case SqlQueryText.AddedLayerItem10()
                            Continue For
                        Case SqlQueryText.AddedLayerItem11()
                            Continue For
                        Case SqlQueryText.AddedLayerItem12()
                            Continue For
                        Case SqlQueryText.AddedLayerItem13()
                            Continue For
                        Case SqlQueryText.AddedLayerItem14()
                            Continue For
                        Case SqlQueryText.AddedLayerItem15()
                            Continue For
                        Case SqlQueryText.AddedLayerItem16()
                            Continue For
                        Case SqlQueryText.AddedLayerItem17()
                            Continue For
                        Case SqlQueryText.AddedLayerItem18()
                            Continue For
                        Case SqlQueryText.AddedLayerItem19()
                            Continue For
                        Case SqlQueryText.AddedLayerItem20()
                            Continue For
                        Case SqlQueryText.AddedLayerItem21()
                            Continue For
                        Case SqlQueryText.AddedLayerItem22()
                            Continue For
                        Case SqlQueryText.AddedLayerItem23()
                            Continue For
                        Case SqlQueryText.AddedLayerItem24()
                            Continue For
                        Case SqlQueryText.AddedLayerItem25()
                            Continue For
                        Case SqlQueryText.AddedLayerItem26()
                            Continue For
                        Case SqlQueryText.AddedLayerItem27()
                            Continue For
                        Case SqlQueryText.AddedLayerItem28()
                            Continue For
                        Case SqlQueryText.AddedLayerItem29()
                            Continue For
                        Case SqlQueryText.AddedLayerItem30()
                            Continue For
                        Case SqlQueryText.AddedLayerItem31()
                            Continue For
                        Case SqlQueryText.AddedLayerItem32()
                            Continue For
                        Case SqlQueryText.AddedLayerItem33()
                            Continue For
                        Case SqlQueryText.AddedLayerItem34()
                            Continue For
                        Case SqlQueryText.AddedLayerItem35()
                            Continue For
                        Case SqlQueryText.AddedLayerItem36()
                            Continue For
                        Case SqlQueryText.AddedLayerItem37()
                            Continue For
                        Case SqlQueryText.AddedLayerItem38()
                            Continue For
                        Case SqlQueryText.AddedLayerItem39()
                            Continue For
                        Case SqlQueryText.AddedLayerItem40()
                            Continue For
                        Case SqlQueryText.AddedLayerItem41()
                            Continue For
                        Case SqlQueryText.AddedLayerItem42()
                            Continue For
                        Case SqlQueryText.AddedLayerItem43()
                            Continue For
                        Case SqlQueryText.AddedLayerItem44()
                            Continue For
                        Case SqlQueryText.AddedLayerItem45()
                            Continue For
                        Case SqlQueryText.AddedLayerItem46()
                            Continue For
                        Case SqlQueryText.AddedLayerItem47()
                            Continue For
                        Case SqlQueryText.AddedLayerItem48()
                            Continue For
                        Case SqlQueryText.AddedLayerItem49()
                            Continue For
                        Case SqlQueryText.AddedLayerItem50()
                            Continue For
                        Case SqlQueryText.AddedLayerItem51()
                            Continue For
                        Case SqlQueryText.AddedLayerItem52()
                            Continue For
                        Case SqlQueryText.AddedLayerItem53()
                            Continue For
                        Case SqlQueryText.AddedLayerItem54()
                            Continue For
                        Case SqlQueryText.AddedLayerItem55()
                            Continue For
                        Case SqlQueryText.AddedLayerItem56()
                            Continue For
                        Case SqlQueryText.AddedLayerItem57()
                            Continue For
                        Case SqlQueryText.AddedLayerItem58()
                            Continue For
                        Case SqlQueryText.AddedLayerItem59()
                            Continue For
                        Case SqlQueryText.AddedLayerItem60()
                            Continue For
                        Case SqlQueryText.AddedLayerItem61()
                            Continue For
                        Case SqlQueryText.AddedLayerItem62()
                            Continue For
                        Case SqlQueryText.AddedLayerItem63()
                            Continue For
                        Case SqlQueryText.AddedLayerItem64()
                            Continue For
                        Case SqlQueryText.AddedLayerItem65()
                            Continue For
                        Case Else
                            '不要な項目は何もしない
                    End Select

                End If

                flagFetchData = False
                ' Record grows as defaults are appended, so this search also sees entries appended
                ' earlier in this loop. A name that repeats in the default set is therefore
                ' appended only once.
                For ColNo2 As Integer = 1 To Record

                    '20151021修正
                    If EstPrtCtrlLayerx(ColNo2).ItemName = DefEstPrtLayerx(1).OutDra.Layer(ColNo).ItemName Then
                        flagFetchData = True
                        Exit For
                    End If
                Next
                ' Only missing defaults are appended. A default already present in the table keeps
                ' the table's values untouched.
                If flagFetchData = False Then
                    'レコードが存在しない場合
                    Dim sortArrayNo As Integer = 0
                    ' Chooses which table row a missing default borrows its settings from. Several
                    ' added items share one source. AddedLayerItem31 to 33 all use layerRow32,
                    ' AddedLayerItem42 to 65 mostly use layerRow39 or layerRow40
                    ' (SourceLayerItem38 or 39), and 53/54 both follow SourceLayerItem21.
                    Select Case DefEstPrtLayerx(1).OutDra.Layer(ColNo).ItemName
                        ' A missing SourceLayerItem09 borrows from the SourceLayerItem01 row.
                        Case SqlQueryText.SourceLayerItem09()
                            sortArrayNo = layerRow01
                        Case SqlQueryText.AddedLayerItem01()
                            sortArrayNo = layerRow02
                        Case SqlQueryText.AddedLayerItem02()
                            sortArrayNo = layerRow03
                        Case SqlQueryText.AddedLayerItem03()
                            sortArrayNo = layerRow04
                        Case SqlQueryText.AddedLayerItem04()
                            sortArrayNo = layerRow05
                        Case SqlQueryText.AddedLayerItem05()
                            sortArrayNo = layerRow06
                        Case SqlQueryText.AddedLayerItem06()
                            sortArrayNo = layerRow07
                        Case SqlQueryText.AddedLayerItem07()
                            sortArrayNo = layerRow08
                        Case SqlQueryText.AddedLayerItem08()
                            ' layerRow09 holds the SourceLayerItem09 row or the SourceLayerItem01
                            ' row, depending on which came later in the table.
                            sortArrayNo = layerRow09
                        Case SqlQueryText.AddedLayerItem09()
                            sortArrayNo = layerRow10
                        Case SqlQueryText.AddedLayerItem10()
                            sortArrayNo = layerRow11
                        Case SqlQueryText.AddedLayerItem11()
                            sortArrayNo = layerRow12
                        Case SqlQueryText.AddedLayerItem12()
                            sortArrayNo = layerRow13
                        Case SqlQueryText.AddedLayerItem13()
                            sortArrayNo = layerRow14
                        Case SqlQueryText.AddedLayerItem14()
                            sortArrayNo = layerRow15
                        Case SqlQueryText.AddedLayerItem15()
                            sortArrayNo = layerRow16
                        Case SqlQueryText.AddedLayerItem16()
                            sortArrayNo = layerRow17
                        Case SqlQueryText.AddedLayerItem17()
                            sortArrayNo = layerRow18
                        Case SqlQueryText.AddedLayerItem18()
                            sortArrayNo = layerRow19
                        Case SqlQueryText.AddedLayerItem19()
                            sortArrayNo = layerRow20
                        Case SqlQueryText.AddedLayerItem20()
                            sortArrayNo = layerRow21
                        Case SqlQueryText.AddedLayerItem21()
                            sortArrayNo = layerRow22
                        Case SqlQueryText.AddedLayerItem22()
                            sortArrayNo = layerRow23
                        Case SqlQueryText.AddedLayerItem23()
                            sortArrayNo = layerRow24
                        Case SqlQueryText.AddedLayerItem24()
                            sortArrayNo = layerRow25
                        Case SqlQueryText.AddedLayerItem25()
                            sortArrayNo = layerRow26
                        Case SqlQueryText.AddedLayerItem26()
                            sortArrayNo = layerRow27
                        Case SqlQueryText.AddedLayerItem27()
                            sortArrayNo = layerRow28
                        Case SqlQueryText.AddedLayerItem28()
                            sortArrayNo = layerRow29
                        Case SqlQueryText.AddedLayerItem29()
                            sortArrayNo = layerRow30
                        Case SqlQueryText.AddedLayerItem30()
                            sortArrayNo = layerRow31
                        Case SqlQueryText.AddedLayerItem31()
                            sortArrayNo = layerRow32
                        Case SqlQueryText.AddedLayerItem32()
                            sortArrayNo = layerRow32
                        Case SqlQueryText.AddedLayerItem33()
                            sortArrayNo = layerRow32
                        Case SqlQueryText.AddedLayerItem34()
                            ' Out of sequence: AddedLayerItem34 borrows from the SourceLayerItem08
                            ' row, the same as AddedLayerItem07.
                            sortArrayNo = layerRow08
                        Case SqlQueryText.AddedLayerItem35()
                            sortArrayNo = layerRow33
                        Case SqlQueryText.AddedLayerItem36()
                            sortArrayNo = layerRow34
                        Case SqlQueryText.AddedLayerItem37()
                            sortArrayNo = layerRow35
                        Case SqlQueryText.AddedLayerItem38()
                            sortArrayNo = layerRow36
                        Case SqlQueryText.AddedLayerItem39()
                            sortArrayNo = layerRow37
                        Case SqlQueryText.AddedLayerItem40()
                            ' AddedLayerItem40 uses layerRow10 and AddedLayerItem41 uses
                            ' layerRow38. Both hold the SourceLayerItem10 row, so both follow that
                            ' row.
                            sortArrayNo = layerRow10
                        Case SqlQueryText.AddedLayerItem41()
                            sortArrayNo = layerRow38
                        Case SqlQueryText.AddedLayerItem42()
                            sortArrayNo = layerRow39
                        Case SqlQueryText.AddedLayerItem43()
                            sortArrayNo = layerRow39
                        Case SqlQueryText.AddedLayerItem44()
                            sortArrayNo = layerRow40
                        Case SqlQueryText.AddedLayerItem45()
                            sortArrayNo = layerRow40
                        Case SqlQueryText.AddedLayerItem46()
                            sortArrayNo = layerRow39
                        Case SqlQueryText.AddedLayerItem47()
                            sortArrayNo = layerRow39
                        Case SqlQueryText.AddedLayerItem48()
                            sortArrayNo = layerRow40
                        Case SqlQueryText.AddedLayerItem49()
                            sortArrayNo = layerRow40
                        Case SqlQueryText.AddedLayerItem50()
                            sortArrayNo = layerRow39
                        Case SqlQueryText.AddedLayerItem51()
                            sortArrayNo = layerRow40
                        Case SqlQueryText.AddedLayerItem52()
                            sortArrayNo = layerRow40
                        Case SqlQueryText.AddedLayerItem53()
                            sortArrayNo = layerRow21
                        Case SqlQueryText.AddedLayerItem54()
                            sortArrayNo = layerRow41
                        Case SqlQueryText.AddedLayerItem55()
                            sortArrayNo = layerRow39
                        Case SqlQueryText.AddedLayerItem56()
                            sortArrayNo = layerRow39
                        Case SqlQueryText.AddedLayerItem57()
                            sortArrayNo = layerRow40
                        Case SqlQueryText.AddedLayerItem58()
                            sortArrayNo = layerRow40
                        Case SqlQueryText.AddedLayerItem59()
                            sortArrayNo = layerRow39
                        Case SqlQueryText.AddedLayerItem60()
                            sortArrayNo = layerRow39
                        Case SqlQueryText.AddedLayerItem61()
                            sortArrayNo = layerRow40
                        Case SqlQueryText.AddedLayerItem62()
                            sortArrayNo = layerRow40
                        Case SqlQueryText.AddedLayerItem63()
                            sortArrayNo = layerRow39
                        Case SqlQueryText.AddedLayerItem64()
                            sortArrayNo = layerRow40
                        Case SqlQueryText.AddedLayerItem65()
                            sortArrayNo = layerRow40
                        ' Unmapped items keep sortArrayNo at 0 and are appended with pure default
                        ' values.
                        Case Else
                            '不要な項目は何もしない
                    End Select

                    Dim tempEstPrtCtrlLayerx As FileFormat.EstOutDraLayerxStructure

                    tempEstPrtCtrlLayerx = New FileFormat.EstOutDraLayerxStructure
                    ' The appended entry starts as the default entry's Clone, and the borrowed
                    ' fields are then written over it.
                    tempEstPrtCtrlLayerx = DefEstPrtLayerx(1).OutDra.Layer(ColNo).Clone

                    ' Skipped when the mapped source item was absent from the table. For example,
                    ' with table rows Item01 at 1, Item02 at 2 and Item10 at 3, a missing
                    ' SourceLayerItem09 takes color and line from row 1 and is appended at 4. A
                    ' missing AddedLayerItem40 then takes all three values from row 3 and is
                    ' appended at 5.
                    If sortArrayNo > 0 Then
                        ' SourceLayerItem09 keeps its default layer name and takes only the color
                        ' and line number from the source row.
                        If DefEstPrtLayerx(1).OutDra.Layer(ColNo).ItemName = SqlQueryText.SourceLayerItem09() Then
                            tempEstPrtCtrlLayerx.ColorNo = EstPrtCtrlLayerx(sortArrayNo).ColorNo
                            tempEstPrtCtrlLayerx.LineNo = EstPrtCtrlLayerx(sortArrayNo).LineNo
                        Else
                            ' Other items also take the source's layer name, so they are drawn on
                            ' the same layer as the row they follow.
                            tempEstPrtCtrlLayerx.LayerName = EstPrtCtrlLayerx(sortArrayNo).LayerName
                            tempEstPrtCtrlLayerx.ColorNo = EstPrtCtrlLayerx(sortArrayNo).ColorNo
                            tempEstPrtCtrlLayerx.LineNo = EstPrtCtrlLayerx(sortArrayNo).LineNo
                        End If
                    End If

                    ' The array grows by one for each append. ReDim Preserve keeps every earlier
                    ' entry, including the table rows the mappings point at.
                    Record = Record + 1

                    'サイズUPして末尾に追加
                    ReDim Preserve EstPrtCtrlLayerx(Record)
                    ' Like the table rows, only the four copied fields are kept in the appended
                    ' entry.
                    EstPrtCtrlLayerx(Record) = New FileFormat.EstOutDraLayerxStructure(tempEstPrtCtrlLayerx.ItemName, tempEstPrtCtrlLayerx.LayerName, tempEstPrtCtrlLayerx.ColorNo, tempEstPrtCtrlLayerx.LineNo)
                End If
            Next
            ' Record is 0 here only when the reader copied no rows and no default was appended.
            If Record = 0 Then
                RetCode = 10000
            End If

        Catch ex As SQLiteException
            ' Returns the provider's error code as the result. _lastErrorMessage is left as it was
            ' on this path.
            RetCode = ex.ErrorCode
        Catch ex As Exception
            ' Any other exception stores its message for the caller and reports the general
            ' failure code 10000.
            _lastErrorMessage = ex.Message
            RetCode = 10000
        Finally
            ' Closes the reader only if an exception left it open; the normal path has already
            ' closed it before the merge.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then
                reader.Close()
            End If
        End Try
        ' The array passed ByRef already holds whatever was built before any failure, whatever
        ' code is returned.
        ReadLayers = RetCode


    End Function
End Class
