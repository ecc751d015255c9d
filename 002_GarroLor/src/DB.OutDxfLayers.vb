' Reads the DXF layer settings stored for one estimation number into a 1-based array, then appends
' every default layer that the database rows lack. The table comes from the plain or the copy
' variant, chosen by a flag, and rows are counted first so the array can be sized before the
' reader runs. After loading, a scan records which row holds each base item, and a pass over the
' default layer list uses those row indexes so that each missing entry takes its colour, line type
' and, in most cases, name and width from a related stored row. The function returns 0 on success,
' a SQLite error code, or 10000 for other failures or an empty result.
Option Strict Off
Option Explicit On

Imports SQLite
Imports System.Data.SQLite
Imports GarroLor.FileFormat
Partial Public Class DB

    ''' <summary>
    ''' DxfLayerx is replaced, never merged: callers get a new array whose used slots run from 1 to
    ''' the count of loaded plus appended entries, with slot 0 left unused.
    ''' </summary>
    Private Function LoadDxfLayers(
        ByVal EstimationNo As Integer,
        ByRef DxfLayerx() As EstOutDxfLayerxStructure,
        ByVal CopyFlag As Boolean
        ) As Integer

        ' Success value, returned unchanged by the early exit below when no stored rows exist.
        LoadDxfLayers = 0

        ' Resetting to a single slot first means a caller that hits the early return never sees
        ' stale entries from an earlier call.
        ReDim DxfLayerx(0)
        Dim strFrom As String
        Dim strWhere As String
        Dim dbTable As String
        ' CopyFlag only chooses the table; the query, parsing and merging are identical for both
        ' tables.
        If CopyFlag = True Then
            dbTable = ED.EstOutCtrlDxfLayer1_copy
        Else
            dbTable = ED.EstOutCtrlDxfLayer1
        End If

        strFrom = ED.From & dbTable
        ' The estimation number is concatenated straight into the WHERE text, and the same clause
        ' drives both the count and the select, so both read the same set of rows.
        strWhere = ED.Where & ED.EstimationNo & ED.EqualenEst & EstimationNo

        ' The count sizes the array before any rows are read. With no stored rows the function
        ' returns 0 at once, without merging defaults, leaving the one-slot array from above.
        Dim rtRows As Integer = GetRecordNumber(dbTable, strWhere)
        If rtRows < 1 Then
            Return 0
        End If

        ' ReDim to rtRows gives indexes 0..rtRows, so each row fits at 1..rtRows. The query must
        ' return no more rows than this count, or the index at the store below overflows and the
        ' general catch reports 10000.
        ReDim DxfLayerx(rtRows)
        For i01 = 1 To rtRows
            DxfLayerx(i01) = New EstOutDxfLayerxStructure
        Next

        ' Only element 1 of this default set is used; its DxfOutput.Layer list is the reference
        ' for which layers must exist.
        Dim SetDefaultDataSet As EstOutDxfCtrlxStructure()
        SetDefaultDataSet = DefaultDataSet.SetDefaultEstOutDxf

        Dim strExec As String
        strExec = strFrom & strWhere

        Dim ErrorCode As Integer = 0

        ' Declared outside the Try so the Finally block can close the reader when an exception
        ' stops the loop early.
        Dim myData As SQLiteDataReader = Nothing

        Try
            Dim RecordNum As Integer
            With _command
                .CommandText = strExec
                myData = .ExecuteReader
                RecordNum = 0
                ' The loop stops when HasRows reads False after a Read; RecordNum then holds the
                ' number of rows actually parsed, which can be below rtRows.
                Do
                    myData.Read()
                    If myData.HasRows = False Then
                        Exit Do
                    End If
                    RecordNum += 1


                    Dim EstDXFLayerrx As New EstOutDxfLayerxStructure
                    If True Then
                        Dim myName As String
                        ' Fields are matched by column name, not position, so column order does
                        ' not matter and unrecognised columns are ignored.
                        Dim curFieldCount As Integer = myData.FieldCount - 1
                        For y As Integer = 0 To curFieldCount

                            Dim flgNull As Boolean
                            ' A NULL column is skipped, leaving that member at whatever a fresh
                            ' EstOutDxfLayerxStructure holds.
                            flgNull = myData.IsDBNull(y)
                            If flgNull = False Then
                                myName = myData.GetName(y)
                                ' The ItemNo column feeds the ItemName member. ItemName is the key
                                ' that every later lookup in this function compares.
                                Select Case myName
                                    Case ED.ItemNo
                                        EstDXFLayerrx.ItemName = CType(myData.Item(ED.ItemNo), String)
                                    Case ED.LayerName
                                        EstDXFLayerrx.LayerName = CType(myData.Item(ED.LayerName), String)
                                    Case ED.ColorNo
                                        EstDXFLayerrx.ColorNo = CType(myData.Item(ED.ColorNo), Integer)
                                    Case ED.LineNo
                                        EstDXFLayerrx.LineNo = CType(myData.Item(ED.LineNo), Integer)
                                    Case ED.LineWidth
                                        EstDXFLayerrx.LineWidth = CType(myData.Item(ED.LineWidth), Double)
                                End Select
                            End If
                        Next
                    End If
                    ' Each row is stored through the five-argument constructor at its 1-based
                    ' position, replacing the placeholder put there earlier.
                    DxfLayerx(RecordNum) = New EstOutDxfLayerxStructure(
                        EstDXFLayerrx.ItemName,
                        EstDXFLayerrx.LayerName,
                        EstDXFLayerrx.ColorNo,
                        EstDXFLayerrx.LineNo,
                        EstDXFLayerrx.LineWidth
                        )
                Loop
                myData.Close()

                'DxfLayerxの中身を検索してリストを作る.
                '初期設定データにない場合はデータを追加する.
                'そのデータについてはレイヤーネームを修正する.

                Dim t_DanmenThick As Integer = 0
                ' Each t_ variable holds the 1-based row index where its base item was loaded, and
                ' 0 means no row carries it. Values above 0 are later used directly as indexes
                ' into DxfLayerx.
                Dim t_DxfBaseItem02 As Integer = 0
                Dim t_DxfBaseItem03 As Integer = 0
                Dim t_DxfBaseItem04 As Integer = 0
                Dim t_DxfBaseItem05 As Integer = 0
                Dim t_DxfBaseItem06 As Integer = 0
                Dim t_DxfBaseItem07 As Integer = 0
                Dim t_DxfBaseItem08 As Integer = 0
                Dim t_DXFFrontName As Integer = 0
                Dim t_DxfBaseItem10 As Integer = 0
                Dim t_DxfBaseItem11 As Integer = 0
                Dim t_DxfBaseItem12 As Integer = 0
                Dim t_DxfBaseItem13 As Integer = 0
                Dim t_DxfBaseItem14 As Integer = 0
                Dim t_DxfBaseItem15 As Integer = 0
                Dim t_DxfBaseItem16 As Integer = 0
                Dim t_DxfBaseItem17 As Integer = 0
                Dim t_DxfBaseItem18 As Integer = 0
                Dim t_DxfBaseItem19 As Integer = 0
                Dim t_DxfBaseItem20 As Integer = 0
                Dim t_DxfBaseItem21 As Integer = 0
                Dim t_DxfBaseItem22 As Integer = 0
                Dim t_DxfBaseItem23 As Integer = 0
                Dim t_DxfBaseItem24 As Integer = 0
                Dim t_DxfBaseItem25 As Integer = 0
                Dim t_DxfBaseItem26 As Integer = 0
                Dim t_DxfBaseItem27 As Integer = 0
                Dim t_DxfBaseItem28 As Integer = 0
                Dim t_DxfBaseItem29 As Integer = 0
                Dim t_DxfBaseItem30 As Integer = 0
                Dim t_DxfBaseItem31 As Integer = 0
                Dim t_DxfBaseItem32 As Integer = 0
                Dim t_DxfBaseItem33 As Integer = 0
                Dim t_DxfBaseItem34 As Integer = 0
                Dim t_DxfBaseItem35 As Integer = 0
                Dim t_DxfBaseItem36 As Integer = 0
                Dim t_DxfBaseItem37 As Integer = 0
                ' Filled from the same row as t_DxfBaseItem10 and looked up separately for
                ' DxfAddItem41, while t_DxfBaseItem10 serves DxfAddItem09 and DxfAddItem40.
                Dim t_DxfBaseItem10Sub As Integer = 0
                Dim t_DxfBaseItem38 As Integer = 0
                Dim t_DxfBaseItem39 As Integer = 0
                ' Filled from the same row as t_DxfBaseItem21 and used only for DxfAddItem54,
                ' while t_DxfBaseItem21 serves DxfAddItem20 and DxfAddItem53.
                Dim t_DxfBaseItem21Sub As Integer = 0

                ' The scan covers only the rows read from the database, before anything is
                ' appended. When an item name repeats, the later row's index wins.
                For i02 = 1 To RecordNum
                    Dim strItem As String
                    strItem = DxfLayerx(i02).ItemName
                    Select Case strItem
                        ' A DanmenThick row also fills t_DXFFrontName, so a stored DXFFrontName
                        ' row can be absent and its dependants still get a source. Whichever of
                        ' the two rows comes later decides the value: with DXFFrontName at row 1
                        ' and DanmenThick at row 3, t_DXFFrontName ends as 3.
                        Case ED.DanmenThick : t_DanmenThick = i02 : t_DXFFrontName = i02
                        Case ED.DxfBaseItem02 : t_DxfBaseItem02 = i02
                        Case ED.DxfBaseItem03 : t_DxfBaseItem03 = i02
                        Case ED.DxfBaseItem04 : t_DxfBaseItem04 = i02
                        Case ED.DxfBaseItem05 : t_DxfBaseItem05 = i02
                        Case ED.DxfBaseItem06 : t_DxfBaseItem06 = i02
                        Case ED.DxfBaseItem07 : t_DxfBaseItem07 = i02
                        Case ED.DxfBaseItem08 : t_DxfBaseItem08 = i02
                        Case ED.DXFFrontName : t_DXFFrontName = i02
                        Case ED.DxfBaseItem10 : t_DxfBaseItem10 = i02 : t_DxfBaseItem10Sub = i02
                        Case ED.DxfBaseItem11 : t_DxfBaseItem11 = i02
                        Case ED.DxfBaseItem12 : t_DxfBaseItem12 = i02
                        Case ED.DxfBaseItem13 : t_DxfBaseItem13 = i02
                        Case ED.DxfBaseItem14 : t_DxfBaseItem14 = i02
                        Case ED.DxfBaseItem15 : t_DxfBaseItem15 = i02
                        Case ED.DxfBaseItem16 : t_DxfBaseItem16 = i02
                        Case ED.DxfBaseItem17 : t_DxfBaseItem17 = i02
                        Case ED.DxfBaseItem18 : t_DxfBaseItem18 = i02
                        Case ED.DxfBaseItem19 : t_DxfBaseItem19 = i02
                        Case ED.DxfBaseItem20 : t_DxfBaseItem20 = i02
                        Case ED.DxfBaseItem21 : t_DxfBaseItem21 = i02 : t_DxfBaseItem21Sub = i02
                        Case ED.DxfBaseItem22 : t_DxfBaseItem22 = i02
                        Case ED.DxfBaseItem23 : t_DxfBaseItem23 = i02
                        Case ED.DxfBaseItem24 : t_DxfBaseItem24 = i02
                        Case ED.DxfBaseItem25 : t_DxfBaseItem25 = i02
                        Case ED.DxfBaseItem26 : t_DxfBaseItem26 = i02
                        Case ED.DxfBaseItem27 : t_DxfBaseItem27 = i02
                        Case ED.DxfBaseItem28 : t_DxfBaseItem28 = i02
                        Case ED.DxfBaseItem29 : t_DxfBaseItem29 = i02
                        Case ED.DxfBaseItem30 : t_DxfBaseItem30 = i02
                        Case ED.DxfBaseItem31 : t_DxfBaseItem31 = i02
                        Case ED.DxfBaseItem32 : t_DxfBaseItem32 = i02
                        Case ED.DxfBaseItem33 : t_DxfBaseItem33 = i02
                        Case ED.DxfBaseItem34 : t_DxfBaseItem34 = i02
                        Case ED.DxfBaseItem35 : t_DxfBaseItem35 = i02
                        Case ED.DxfBaseItem36 : t_DxfBaseItem36 = i02
                        Case ED.DxfBaseItem37 : t_DxfBaseItem37 = i02
                        Case ED.DxfBaseItem38 : t_DxfBaseItem38 = i02
                        Case ED.DxfBaseItem39 : t_DxfBaseItem39 = i02
                    End Select
                Next

                ' Loops over default layers from index 1 to the upper bound; slot 0 of the default
                ' layer list is not visited.
                For j01 = 1 To UBound(SetDefaultDataSet(1).DxfOutput.Layer)


                    ' With DrawLayerFuseJikuList False, every DxfAddItem01 to DxfAddItem65 default
                    ' is skipped here, so only the other default layers can be appended.
                    If BasicTool.DevelopmentFlag.DrawLayerFuseJikuList = False Then
                        Dim strCheck As String
                        strCheck = SetDefaultDataSet(1).DxfOutput.Layer(j01).ItemName
                        Select Case strCheck
                            Case ED.DxfAddItem01 : Continue For
                            Case ED.DxfAddItem02 : Continue For
                            Case ED.DxfAddItem03 : Continue For
                            Case ED.DxfAddItem04 : Continue For
                            Case ED.DxfAddItem05 : Continue For
                            Case ED.DxfAddItem06 : Continue For
                            Case ED.DxfAddItem07 : Continue For
                            Case ED.DxfAddItem08 : Continue For
                            Case ED.DxfAddItem09 : Continue For
                            Case ED.DxfAddItem10 : Continue For
                            Case ED.DxfAddItem11 : Continue For
                            Case ED.DxfAddItem12 : Continue For
                            Case ED.DxfAddItem13 : Continue For
                            Case ED.DxfAddItem14 : Continue For
                            Case ED.DxfAddItem15 : Continue For
                            Case ED.DxfAddItem16 : Continue For
                            Case ED.DxfAddItem17 : Continue For
                            Case ED.DxfAddItem18 : Continue For
                            Case ED.DxfAddItem19 : Continue For
                            Case ED.DxfAddItem20 : Continue For
                            Case ED.DxfAddItem21 : Continue For
                            Case ED.DxfAddItem22 : Continue For
                            Case ED.DxfAddItem23 : Continue For
                            Case ED.DxfAddItem24 : Continue For
                            Case ED.DxfAddItem25 : Continue For
                            Case ED.DxfAddItem26 : Continue For
                            Case ED.DxfAddItem27 : Continue For
                            Case ED.DxfAddItem28 : Continue For
                            Case ED.DxfAddItem29 : Continue For
                            Case ED.DxfAddItem30 : Continue For
                            Case ED.DxfAddItem31 : Continue For
                            Case ED.DxfAddItem32 : Continue For
                            Case ED.DxfAddItem33 : Continue For
                            Case ED.DxfAddItem34 : Continue For
                            Case ED.DxfAddItem35 : Continue For
                            Case ED.DxfAddItem36 : Continue For
                            Case ED.DxfAddItem37 : Continue For
                            Case ED.DxfAddItem38 : Continue For
                            Case ED.DxfAddItem39 : Continue For
                            Case ED.DxfAddItem40 : Continue For
                            Case ED.DxfAddItem41 : Continue For
                            Case ED.DxfAddItem42 : Continue For
                            Case ED.DxfAddItem43 : Continue For
                            Case ED.DxfAddItem44 : Continue For
                            Case ED.DxfAddItem45 : Continue For
                            Case ED.DxfAddItem46 : Continue For
                            Case ED.DxfAddItem47 : Continue For
                            Case ED.DxfAddItem48 : Continue For
                            Case ED.DxfAddItem49 : Continue For
                            Case ED.DxfAddItem50 : Continue For
                            Case ED.DxfAddItem51 : Continue For
                            Case ED.DxfAddItem52 : Continue For
                            Case ED.DxfAddItem53 : Continue For
                            Case ED.DxfAddItem54 : Continue For
                            Case ED.DxfAddItem55 : Continue For
                            Case ED.DxfAddItem56 : Continue For
                            Case ED.DxfAddItem57 : Continue For
                            Case ED.DxfAddItem58 : Continue For
                            Case ED.DxfAddItem59 : Continue For
                            Case ED.DxfAddItem60 : Continue For
                            Case ED.DxfAddItem61 : Continue For
                            Case ED.DxfAddItem62 : Continue For
                            Case ED.DxfAddItem63 : Continue For
                            Case ED.DxfAddItem64 : Continue For
                            Case ED.DxfAddItem65 : Continue For
                            Case Else
                        End Select
                    End If


                    ' Linear search by item name. RecordNum grows as entries are appended, so a
                    ' default item repeated later in the list finds the appended entry and is not
                    ' added twice.
                    Dim t_flag As Boolean = False
                    For ji = 1 To RecordNum
                        If DxfLayerx(ji).ItemName = SetDefaultDataSet(1).DxfOutput.Layer(j01).ItemName Then
                            t_flag = True
                            Exit For
                        End If
                    Next
                    If t_flag = False Then

                        ' Stays 0 when the matched base row was not loaded or the item has no
                        ' mapping. In that case the default layer is appended exactly as the
                        ' default set provides it.
                        Dim t_Val As Integer = 0

                        Dim strPrameter As String = SetDefaultDataSet(1).DxfOutput.Layer(j01).ItemName
                        Select Case strPrameter

                            ' DXFFrontName only reaches this point when no stored row has that
                            ' name, so it borrows from the DanmenThick row if one exists.
                            Case ED.DXFFrontName : t_Val = t_DanmenThick
                            Case ED.DxfAddItem01 : t_Val = t_DxfBaseItem02
                            Case ED.DxfAddItem02 : t_Val = t_DxfBaseItem03
                            Case ED.DxfAddItem03 : t_Val = t_DxfBaseItem04
                            Case ED.DxfAddItem04 : t_Val = t_DxfBaseItem05
                            Case ED.DxfAddItem05 : t_Val = t_DxfBaseItem06
                            Case ED.DxfAddItem06 : t_Val = t_DxfBaseItem07
                            Case ED.DxfAddItem07 : t_Val = t_DxfBaseItem08
                            ' t_DXFFrontName may hold the DanmenThick row index, per the base scan
                            ' above, so DxfAddItem08 can inherit from that row.
                            Case ED.DxfAddItem08 : t_Val = t_DXFFrontName
                            Case ED.DxfAddItem09 : t_Val = t_DxfBaseItem10
                            Case ED.DxfAddItem10 : t_Val = t_DxfBaseItem11
                            Case ED.DxfAddItem11 : t_Val = t_DxfBaseItem12
                            Case ED.DxfAddItem12 : t_Val = t_DxfBaseItem13
                            Case ED.DxfAddItem13 : t_Val = t_DxfBaseItem14
                            Case ED.DxfAddItem14 : t_Val = t_DxfBaseItem15
                            Case ED.DxfAddItem15 : t_Val = t_DxfBaseItem16
                            Case ED.DxfAddItem16 : t_Val = t_DxfBaseItem17
                            Case ED.DxfAddItem17 : t_Val = t_DxfBaseItem18
                            Case ED.DxfAddItem18 : t_Val = t_DxfBaseItem19
                            Case ED.DxfAddItem19 : t_Val = t_DxfBaseItem20
                            Case ED.DxfAddItem20 : t_Val = t_DxfBaseItem21
                            Case ED.DxfAddItem21 : t_Val = t_DxfBaseItem22
                            Case ED.DxfAddItem22 : t_Val = t_DxfBaseItem23
                            Case ED.DxfAddItem23 : t_Val = t_DxfBaseItem24
                            Case ED.DxfAddItem24 : t_Val = t_DxfBaseItem25
                            Case ED.DxfAddItem25 : t_Val = t_DxfBaseItem26
                            Case ED.DxfAddItem26 : t_Val = t_DxfBaseItem27
                            Case ED.DxfAddItem27 : t_Val = t_DxfBaseItem28
                            Case ED.DxfAddItem28 : t_Val = t_DxfBaseItem29
                            Case ED.DxfAddItem29 : t_Val = t_DxfBaseItem30
                            Case ED.DxfAddItem30 : t_Val = t_DxfBaseItem31
                            ' Several add items share one source row: 31, 32 and 33 all take
                            ' DxfBaseItem32. Most items from 42 to 65 alternate between
                            ' DxfBaseItem38 and DxfBaseItem39, except 53 and 54, which use the
                            ' DxfBaseItem21 pair.
                            Case ED.DxfAddItem31 : t_Val = t_DxfBaseItem32
                            Case ED.DxfAddItem32 : t_Val = t_DxfBaseItem32
                            Case ED.DxfAddItem33 : t_Val = t_DxfBaseItem32
                            Case ED.DxfAddItem34 : t_Val = t_DxfBaseItem08
                            Case ED.DxfAddItem35 : t_Val = t_DxfBaseItem33
                            Case ED.DxfAddItem36 : t_Val = t_DxfBaseItem34
                            Case ED.DxfAddItem37 : t_Val = t_DxfBaseItem35
                            Case ED.DxfAddItem38 : t_Val = t_DxfBaseItem36
                            Case ED.DxfAddItem39 : t_Val = t_DxfBaseItem37
                            ' DxfAddItem40 and DxfAddItem41 read the two variables that the
                            ' DxfBaseItem10 case sets to the same row, so both end up with the
                            ' same source index.
                            Case ED.DxfAddItem40 : t_Val = t_DxfBaseItem10
                            Case ED.DxfAddItem41 : t_Val = t_DxfBaseItem10Sub
                            Case ED.DxfAddItem42 : t_Val = t_DxfBaseItem38
                            Case ED.DxfAddItem43 : t_Val = t_DxfBaseItem38
                            Case ED.DxfAddItem44 : t_Val = t_DxfBaseItem39
                            Case ED.DxfAddItem45 : t_Val = t_DxfBaseItem39
                            Case ED.DxfAddItem46 : t_Val = t_DxfBaseItem38
                            Case ED.DxfAddItem47 : t_Val = t_DxfBaseItem38
                            Case ED.DxfAddItem48 : t_Val = t_DxfBaseItem39
                            Case ED.DxfAddItem49 : t_Val = t_DxfBaseItem39
                            Case ED.DxfAddItem50 : t_Val = t_DxfBaseItem38
                            Case ED.DxfAddItem51 : t_Val = t_DxfBaseItem39
                            Case ED.DxfAddItem52 : t_Val = t_DxfBaseItem39
                            Case ED.DxfAddItem53 : t_Val = t_DxfBaseItem21
                            Case ED.DxfAddItem54 : t_Val = t_DxfBaseItem21Sub
                            Case ED.DxfAddItem55 : t_Val = t_DxfBaseItem38
                            Case ED.DxfAddItem56 : t_Val = t_DxfBaseItem38
                            Case ED.DxfAddItem57 : t_Val = t_DxfBaseItem39
                            Case ED.DxfAddItem58 : t_Val = t_DxfBaseItem39
                            Case ED.DxfAddItem59 : t_Val = t_DxfBaseItem38
                            Case ED.DxfAddItem60 : t_Val = t_DxfBaseItem38
                            Case ED.DxfAddItem61 : t_Val = t_DxfBaseItem39
                            Case ED.DxfAddItem62 : t_Val = t_DxfBaseItem39
                            Case ED.DxfAddItem63 : t_Val = t_DxfBaseItem38
                            Case ED.DxfAddItem64 : t_Val = t_DxfBaseItem39
                            Case ED.DxfAddItem65 : t_Val = t_DxfBaseItem39

                            ' Unlisted defaults, including non-add items other than DXFFrontName,
                            ' keep t_Val at 0.
                            Case Else
                        End Select

                        Dim EstDXFLayerrx As New EstOutDxfLayerxStructure
                        ' The entry to append starts from the default layer's Clone, so an item
                        ' with no source row keeps all of the default's values.
                        EstDXFLayerrx = SetDefaultDataSet(1).DxfOutput.Layer(j01).Clone

                        ' Example: DxfAddItem40 is missing and DxfBaseItem10 was loaded at row 4
                        ' with ColorNo 3. The appended entry then gets ColorNo 3, plus row 4's
                        ' layer name, line number and width, while its ItemName stays the
                        ' default's.
                        If t_Val > 0 Then
                            ' DXFFrontName takes only colour and line number from its source,
                            ' keeping the default layer name and width. Other items also take the
                            ' layer name and line width.
                            If SetDefaultDataSet(1).DxfOutput.Layer(j01).ItemName = ED.DXFFrontName Then
                                EstDXFLayerrx.ColorNo = DxfLayerx(t_Val).ColorNo '変更する
                                EstDXFLayerrx.LineNo = DxfLayerx(t_Val).LineNo '変更する
                            Else
                                EstDXFLayerrx.LayerName = DxfLayerx(t_Val).LayerName '変更する
                                EstDXFLayerrx.ColorNo = DxfLayerx(t_Val).ColorNo '変更する
                                EstDXFLayerrx.LineNo = DxfLayerx(t_Val).LineNo '変更する
                                EstDXFLayerrx.LineWidth = DxfLayerx(t_Val).LineWidth  '変更する.
                            End If
                        End If

                        ' Appended entries go after every loaded row, so the indexes held in the
                        ' t_ variables still point at the same stored rows.
                        RecordNum = RecordNum + 1

                        ' ReDim Preserve grows the array to exactly RecordNum so the new entry
                        ' lands in the last slot. Earlier slots keep their contents.
                        ReDim Preserve DxfLayerx(RecordNum)
                        DxfLayerx(RecordNum) = New EstOutDxfLayerxStructure(
                            EstDXFLayerrx.ItemName,
                            EstDXFLayerrx.LayerName,
                            EstDXFLayerrx.ColorNo,
                            EstDXFLayerrx.LineNo,
                            EstDXFLayerrx.LineWidth
                        )
                    End If
                Next

                ' Zero entries after both loading and merging is reported as failure 10000, even
                ' though no exception occurred.
                If RecordNum = 0 Then
                    ErrorCode = 10000
                End If
            End With
        Catch My As SQLiteException
            ' The SQLite error code is returned as-is, with no message stored, unlike the general
            ' catch below.
            ErrorCode = My.ErrorCode
        Catch ex As Exception
            ' Any other exception, including an out-of-range index while storing rows, is recorded
            ' in _lastErrorMessage and mapped to the same 10000 code used for an empty result.
            _lastErrorMessage = ex.Message
            ErrorCode = 10000
        Finally
            ' Closes the reader only when an exception left it open; on the normal path it was
            ' already closed after the read loop.
            If myData IsNot Nothing AndAlso Not myData.IsClosed Then
                myData.Close()
            End If
        End Try
        ' The array holds whatever had been built when an error stopped the work, so callers
        ' should check this code before trusting DxfLayerx.
        LoadDxfLayers = ErrorCode


    End Function

End Class
