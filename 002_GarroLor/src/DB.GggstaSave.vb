Imports GarroLor.FileFormat

Partial Public Class DB

    ''' <summary>
    ''' Builds change-history entries by comparing each structure with the stored row that has the
    ''' same Fugo, KIND, Bkai and Tkai, then writes them in one call. Returns 0 for empty
    ''' input, 10000 when no entry was collected, and otherwise the result of WriteHISTORYINFO.
    ''' </summary>
    Private Function SaveStructureHistory(tableName As String,
                       structures() As GGGSTAxStructure) As Integer
        ' A single-slot array is created once, and the same array goes to every
        ' AppendChangeHistory call and then to WriteHISTORYINFO. Entries gathered for all items
        ' are therefore handed over in that one write call, not one call per item.
        Dim historyInfos(0) As HISTORYINFOxStructure
        ' Follows the 1-based convention; only current(1) is read or cleared.
        Dim current(1) As GGGSTAxStructure

        ' upper is the last index of the 1-based input. historyCount is shared with
        ' AppendChangeHistory and is the only value the code after the loop checks to decide
        ' whether anything was collected.
        Dim upper, historyCount As Integer
        Dim whereClause As String
        ' result is not reset for each item. It carries the outcome of the previous read or append
        ' into the next pass, and that outcome decides whether the pass appends an entry.
        Dim result As Integer
        ' recordCount is read once for the whole call. The same value then decides, for every item
        ' alike, between a per-item read and a comparison against Nothing.
        Dim recordCount As Integer
        Dim index As Integer

        ' Structure arrays are 1-based; an upper bound below 1 means nothing to compare.
        If ((structures Is Nothing)) OrElse (UBound(structures) < 1) Then Return 0
        ' With AutoAccess off, this method never opens or closes the connection, so its state is
        ' left entirely to the caller.
        If AutoAccess Then Open()
        ' The record count is read under its own open and close when AutoAccess is on. When the
        ' table reports no records, no per-item read runs and every structure is compared against
        ' Nothing.
        recordCount = GetRecordNumber(tableName, "")
        ' The connection is closed straight after the count, and nothing later in this method
        ' reopens it. The per-item ReadGGGSTA and AppendChangeHistory calls therefore get no Open
        ' from here.
        If AutoAccess Then Close()
        upper = UBound(structures)
        ' The starting value of 1 is the baseline for both checks after the loop. Only a value of
        ' 2 or more leads to WriteHISTORYINFO.
        historyCount = 1
        ' Starting at 0 lets the first item pass the append test when recordCount is below 1 and
        ' no read runs.
        result = 0
        Dim timeStamp As String
        ' One timestamp is used for the whole call, so all entries from one save share it.
        timeStamp = Date.Now.ToString
        ' With recordCount below 1, the append outcomes chain from item to item. For three items
        ' where item 1's AppendChangeHistory returns 5, items 2 and 3 both see 5 and are skipped,
        ' because nothing in this branch resets result.
        For index = 1 To upper
            If (recordCount < 1) Then
                ' current(1) is cleared instead of read, so AppendChangeHistory gets Nothing as
                ' the stored side for every item in this case.
                current(1) = Nothing
            Else
                ' Fugo and KIND are embedded in the query text, so EscapeFrom is replaced by
                ' EscapeTo in both before concatenation. Bkai and Tkai are numbers and
                ' are appended as they are.
                whereClause = Queries.SqlQueryText.GggStaWhereFugo() & structures(index).Fugo.Replace(Queries.SqlQueryText.EscapeFrom(), Queries.SqlQueryText.EscapeTo()) & Queries.SqlQueryText.GggStaWhereKind() & Replace(structures(index).KIND, Queries.SqlQueryText.EscapeFrom(), Queries.SqlQueryText.EscapeTo()) & Queries.SqlQueryText.GggStaWhereBlockIndex() & structures(index).Bkai & Queries.SqlQueryText.GggStaWhereTypeIndex() & structures(index).Tkai
                ' ReadGGGSTA gets the where clause and the current array, and only current(1) is
                ' used afterwards. current(1) is not cleared for a code other than 0 or 10000, but
                ' the test below then skips the append, so that value is not compared.
                result = ReadGGGSTA(0, current, whereClause)
                ' 10000 from the read means no matching row. The structure is then treated as new,
                ' with nothing to compare against.
                If result = 10000 Then current(1) = Nothing
            End If
            ' When the table reported no records, no read runs. This test then sees the result
            ' left by the previous item's AppendChangeHistory, or 0 for the first item. Any other
            ' code skips the history entry for this item.
            If (result = 0 Or result = 10000) Then result = AppendChangeHistory(Queries.SqlQueryText.GirderStaTable(), timeStamp, current(1), structures(index), historyInfos, historyCount, 0, 0, 0, 0, 0, 0, 0)
        Next
        ' historyCount starts at 1, so a value above 1 is taken to mean at least one entry was
        ' collected. With none, nothing is written and 10000 is returned.
        If (historyCount > 1) Then result = WriteHISTORYINFO(historyInfos)
        ' This runs after the write test, so it replaces result only when nothing was collected.
        ' Together with the line before it, this means a read error or a failed append on any item
        ' never reaches the caller on its own.
        If historyCount < 2 Then result = 10000
        Return result
    End Function

    ''' <summary>
    ''' Writes the structures into tableName, limited to one kind when kindIndex is above 0. Returns
    ''' 0 on success and 10000 when a row affected nothing or a non-SQLite error occurred;
    ''' otherwise it returns the SQLite error code.
    ''' </summary>
    Private Function InsertStructures(kindIndex As Integer,
                        tableName As String,
                        ByVal structures() As GGGSTAxStructure) As Integer
        ' sql holds one statement built below in stages: the column list, the value list, and a
        ' per-table tail for each. It is not changed inside the row loop.
        Dim sql As String
        ' result serves both as each row's outcome and as the method's return value. Its final
        ' value also decides whether the follow-up writes at the end run.
        Dim result As Integer
        Dim index As Integer
        ' rowNumber counts only the items that pass the kind filter, so the stored row numbers run
        ' from 1 without gaps even when input items are skipped.
        Dim rowNumber As Integer
        Dim upper As Integer
        ' kind stays empty unless kindIndex is 1 to 4. The filter below applies only when
        ' kindIndex is above 0, so a negative kindIndex also leaves kind empty and saves every
        ' item, just as 0 does.
        Dim kind As String = String.Empty

        ' Starting at 0 means both the empty-input return and a run where the filter keeps no item
        ' report success.
        result = 0

        ' kindIndex 0 means no filtering and saves every structure. Values 1 to 4 pick a kind
        ' string: girder kinds for the girder table and beam kinds for any other table.
        If (tableName = Queries.SqlQueryText.GirderStaTable()) Then
            If (kindIndex = 0) Then
                kind = ""
            ElseIf (kindIndex = 1) Then
                ' Each index picks a fixed kind string. The same string is passed to SaveRecord
                ' and compared with each item's KIND in the loop, so an item is kept only when its
                ' KIND equals it.
                kind = Queries.SqlQueryText.GirderKind1()
            ElseIf (kindIndex = 2) Then
                kind = Queries.SqlQueryText.GirderKind2()
            ElseIf (kindIndex = 3) Then
                kind = Queries.SqlQueryText.GirderKind3()
            ElseIf (kindIndex = 4) Then
                kind = Queries.SqlQueryText.GirderKind4()
            End If
        Else
            If (kindIndex = 0) Then
                kind = ""
            ElseIf (kindIndex = 1) Then
                ' Every table name other than the girder table takes the beam kind strings. Any
                ' such name is handled as a beam table everywhere in this method, because each
                ' test only checks for the girder table.
                kind = Queries.SqlQueryText.BeamKind1()
            ElseIf (kindIndex = 2) Then
                kind = Queries.SqlQueryText.BeamKind2()
            ElseIf (kindIndex = 3) Then
                kind = Queries.SqlQueryText.BeamKind3()
            ElseIf (kindIndex = 4) Then
                kind = Queries.SqlQueryText.BeamKind4()
            End If
        End If

        ' With AutoAccess off, nothing here opens or closes the connection, so it must already be
        ' open.
        If (AutoAccess) Then Open()
        ' SaveRecord runs before the empty check, so it is called with the chosen kind even when
        ' there is nothing to insert.
        SaveRecord(tableName, kind)
        ' Arrays are 1-based and element 0 is ignored, so an upper bound below 1 means there are
        ' no structures. The method returns 0 in that case.
        If ((structures Is Nothing)) OrElse (UBound(structures) < 1) Then
            ' The connection opened above is closed before the early return, so Open and Close
            ' stay paired on this path too.
            If (AutoAccess) Then Close()
            Return result
        End If

        ' The statement text is built once and reused for every row; only the bound values change
        ' between executions.
        sql = Queries.SqlQueryText.InsertInto() & tableName & Queries.SqlQueryText.InsertColumnsOpen()
        ' The row number is the first column. The position of every name matters, because the
        ' placeholders and parameters are appended in the same sequence.
        sql = sql & Queries.SqlQueryText.ColRowNumber()
        ' Bkai and Tkai columns exist only for the girder table. The values part and
        ' the parameter binding test the same condition.
        If (tableName = Queries.SqlQueryText.GirderStaTable()) Then
            ' These two names follow the row number only for the girder table. The value list and
            ' the parameter binding add their counterparts at the same point under the same test.
            sql = sql & Queries.SqlQueryText.ColBlockIndex()
            sql = sql & Queries.SqlQueryText.ColTypeIndex()
        End If
        ' Counting one call per column name, the shared part from here through ColRightEndE2 is
        ' 101 calls. Before the tail, a girder statement therefore has 104 names and a beam
        ' statement 102.
        sql = sql & Queries.SqlQueryText.ColFugo()
        sql = sql & Queries.SqlQueryText.ColKind()
        sql = sql & Queries.SqlQueryText.ColStage()
        sql = sql & Queries.SqlQueryText.ColTypeRC()
        ' Width and depth alternate for left, center and right across these six calls. The same
        ' left, center, right order holds for the ratio pair and for every grouped section below,
        ' including their values and parameters.
        sql = sql & Queries.SqlQueryText.ColLeftWidth()
        sql = sql & Queries.SqlQueryText.ColLeftDepth()
        sql = sql & Queries.SqlQueryText.ColCenterWidth()
        sql = sql & Queries.SqlQueryText.ColCenterDepth()
        sql = sql & Queries.SqlQueryText.ColRightWidth()
        sql = sql & Queries.SqlQueryText.ColRightDepth()
        sql = sql & Queries.SqlQueryText.ColLeftLengthRatio()
        sql = sql & Queries.SqlQueryText.ColRightLengthRatio()
        ' The Ltek, Ctek and Rtek groups have 14 calls each, in the same internal order: Fkei,
        ' Hkei, then Futo and Hoso pairs for U1 to U3 and D1 to D3.
        sql = sql & Queries.SqlQueryText.ColLtekFkei()
        sql = sql & Queries.SqlQueryText.ColLtekHkei()
        sql = sql & Queries.SqlQueryText.ColLtekU1Futo()
        sql = sql & Queries.SqlQueryText.ColLtekU1Hoso()
        sql = sql & Queries.SqlQueryText.ColLtekU2Futo()
        sql = sql & Queries.SqlQueryText.ColLtekU2Hoso()
        sql = sql & Queries.SqlQueryText.ColLtekU3Futo()
        sql = sql & Queries.SqlQueryText.ColLtekU3Hoso()
        sql = sql & Queries.SqlQueryText.ColLtekD1Futo()
        sql = sql & Queries.SqlQueryText.ColLtekD1Hoso()
        sql = sql & Queries.SqlQueryText.ColLtekD2Futo()
        sql = sql & Queries.SqlQueryText.ColLtekD2Hoso()
        sql = sql & Queries.SqlQueryText.ColLtekD3Futo()
        sql = sql & Queries.SqlQueryText.ColLtekD3Hoso()
        sql = sql & Queries.SqlQueryText.ColCtekFkei()
        sql = sql & Queries.SqlQueryText.ColCtekHkei()
        sql = sql & Queries.SqlQueryText.ColCtekU1Futo()
        sql = sql & Queries.SqlQueryText.ColCtekU1Hoso()
        sql = sql & Queries.SqlQueryText.ColCtekU2Futo()
        sql = sql & Queries.SqlQueryText.ColCtekU2Hoso()
        sql = sql & Queries.SqlQueryText.ColCtekU3Futo()
        sql = sql & Queries.SqlQueryText.ColCtekU3Hoso()
        sql = sql & Queries.SqlQueryText.ColCtekD1Futo()
        sql = sql & Queries.SqlQueryText.ColCtekD1Hoso()
        sql = sql & Queries.SqlQueryText.ColCtekD2Futo()
        sql = sql & Queries.SqlQueryText.ColCtekD2Hoso()
        sql = sql & Queries.SqlQueryText.ColCtekD3Futo()
        sql = sql & Queries.SqlQueryText.ColCtekD3Hoso()
        sql = sql & Queries.SqlQueryText.ColRtekFkei()
        sql = sql & Queries.SqlQueryText.ColRtekHkei()
        sql = sql & Queries.SqlQueryText.ColRtekU1Futo()
        sql = sql & Queries.SqlQueryText.ColRtekU1Hoso()
        sql = sql & Queries.SqlQueryText.ColRtekU2Futo()
        sql = sql & Queries.SqlQueryText.ColRtekU2Hoso()
        sql = sql & Queries.SqlQueryText.ColRtekU3Futo()
        sql = sql & Queries.SqlQueryText.ColRtekU3Hoso()
        sql = sql & Queries.SqlQueryText.ColRtekD1Futo()
        sql = sql & Queries.SqlQueryText.ColRtekD1Hoso()
        sql = sql & Queries.SqlQueryText.ColRtekD2Futo()
        sql = sql & Queries.SqlQueryText.ColRtekD2Hoso()
        sql = sql & Queries.SqlQueryText.ColRtekD3Futo()
        sql = sql & Queries.SqlQueryText.ColRtekD3Hoso()
        ' The stiffener groups have four calls per side (Kei, Num, Typs, Pit) for left, center and
        ' right, twelve in all.
        sql = sql & Queries.SqlQueryText.ColLeftStiffenerKei()
        sql = sql & Queries.SqlQueryText.ColLeftStiffenerNum()
        sql = sql & Queries.SqlQueryText.ColLeftStiffenerTyps()
        sql = sql & Queries.SqlQueryText.ColLeftStiffenerPit()
        sql = sql & Queries.SqlQueryText.ColCenterStiffenerKei()
        sql = sql & Queries.SqlQueryText.ColCenterStiffenerNum()
        sql = sql & Queries.SqlQueryText.ColCenterStiffenerTyps()
        sql = sql & Queries.SqlQueryText.ColCenterStiffenerPit()
        sql = sql & Queries.SqlQueryText.ColRightStiffenerKei()
        sql = sql & Queries.SqlQueryText.ColRightStiffenerNum()
        sql = sql & Queries.SqlQueryText.ColRightStiffenerTyps()
        sql = sql & Queries.SqlQueryText.ColRightStiffenerPit()
        ' Six single names sit between the stiffener and shape groups. Their order here sets the
        ' order of the matching value and parameter lines.
        sql = sql & Queries.SqlQueryText.ColHard()
        sql = sql & Queries.SqlQueryText.ColHark()
        sql = sql & Queries.SqlQueryText.ColStiffenerCount()
        sql = sql & Queries.SqlQueryText.ColStartCutoff()
        sql = sql & Queries.SqlQueryText.ColEndCutoff()
        sql = sql & Queries.SqlQueryText.ColTypeS()
        ' The shape groups have seven calls per side: Kei, HH, BB, TW, TF, RR and MM.
        sql = sql & Queries.SqlQueryText.ColLeftShapeKei()
        sql = sql & Queries.SqlQueryText.ColLeftShapeHH()
        sql = sql & Queries.SqlQueryText.ColLeftShapeBB()
        sql = sql & Queries.SqlQueryText.ColLeftShapeTW()
        sql = sql & Queries.SqlQueryText.ColLeftShapeTF()
        sql = sql & Queries.SqlQueryText.ColLeftShapeRR()
        sql = sql & Queries.SqlQueryText.ColLeftShapeMM()
        sql = sql & Queries.SqlQueryText.ColCenterShapeKei()
        sql = sql & Queries.SqlQueryText.ColCenterShapeHH()
        sql = sql & Queries.SqlQueryText.ColCenterShapeBB()
        sql = sql & Queries.SqlQueryText.ColCenterShapeTW()
        sql = sql & Queries.SqlQueryText.ColCenterShapeTF()
        sql = sql & Queries.SqlQueryText.ColCenterShapeRR()
        sql = sql & Queries.SqlQueryText.ColCenterShapeMM()
        sql = sql & Queries.SqlQueryText.ColRightShapeKei()
        sql = sql & Queries.SqlQueryText.ColRightShapeHH()
        sql = sql & Queries.SqlQueryText.ColRightShapeBB()
        sql = sql & Queries.SqlQueryText.ColRightShapeTW()
        sql = sql & Queries.SqlQueryText.ColRightShapeTF()
        sql = sql & Queries.SqlQueryText.ColRightShapeRR()
        sql = sql & Queries.SqlQueryText.ColRightShapeMM()
        ' The two span names and the three End E1/E2 pairs finish the shared part of the list at
        ' ColRightEndE2.
        sql = sql & Queries.SqlQueryText.ColLeftLengthSpan()
        sql = sql & Queries.SqlQueryText.ColRightLengthSpan()
        sql = sql & Queries.SqlQueryText.ColLeftEndE1()
        sql = sql & Queries.SqlQueryText.ColLeftEndE2()
        sql = sql & Queries.SqlQueryText.ColCenterEndE1()
        sql = sql & Queries.SqlQueryText.ColCenterEndE2()
        sql = sql & Queries.SqlQueryText.ColRightEndE1()
        sql = sql & Queries.SqlQueryText.ColRightEndE2()

        ' The tail of the column list depends on the table and a development flag. The value list
        ' below must take the same branch so that columns and values line up in count and order.
        If (tableName = Queries.SqlQueryText.GirderStaTable()) Then
            ' Only the last call in each of the four branches has an End-suffixed name, so it must
            ' stay last if a name is added to a branch. With the tail included, a girder statement
            ' has 106 names with ColGirJointSTA on and 105 with it off.
            If (BasicTool.DevelopmentFlag.ColGirJointSTA) Then
                sql = sql & Queries.SqlQueryText.ColActiveFlag()
                sql = sql & Queries.SqlQueryText.ColJointGroupMarkEnd()
            Else
                sql = sql & Queries.SqlQueryText.ColActiveFlagEnd()
            End If
        Else
            ' Both beam branches put ColActiveFlag before the SRot name. The branch with
            ' BeamConSpecSTA on then adds the bolt-mark name as its end call, giving 105 names;
            ' the other ends on ColSRotEnd with 104.
            If (BasicTool.DevelopmentFlag.BeamConSpecSTA) Then
                sql = sql & Queries.SqlQueryText.ColActiveFlag()
                sql = sql & Queries.SqlQueryText.ColSRot()
                sql = sql & Queries.SqlQueryText.ColJointBoltMarkEnd()
            Else
                sql = sql & Queries.SqlQueryText.ColActiveFlag()
                sql = sql & Queries.SqlQueryText.ColSRotEnd()
            End If
        End If

        ' Placeholders must follow exactly the order of the column names above.
        sql = sql & Queries.SqlQueryText.ValuesOpen()
        ' Each Col call above has a Val counterpart here at the same position. A girder statement
        ' with ColGirJointSTA on, for example, gets 106 Val calls to match its 106 Col calls.
        sql = sql & Queries.SqlQueryText.ValRowNumber()
        If (tableName = Queries.SqlQueryText.GirderStaTable()) Then
            ' This uses the same girder-only test as the column names, at the same position right
            ' after the row number.
            sql = sql & Queries.SqlQueryText.ValBlockIndex()
            sql = sql & Queries.SqlQueryText.ValTypeIndex()
        End If
        ' From here through ValRightEndE2, the 101 shared calls match the 101 shared column calls
        ' one to one.
        sql = sql & Queries.SqlQueryText.ValFugo()
        sql = sql & Queries.SqlQueryText.ValKind()
        sql = sql & Queries.SqlQueryText.ValStage()
        sql = sql & Queries.SqlQueryText.ValTypeRC()
        sql = sql & Queries.SqlQueryText.ValLeftWidth()
        sql = sql & Queries.SqlQueryText.ValLeftDepth()
        sql = sql & Queries.SqlQueryText.ValCenterWidth()
        sql = sql & Queries.SqlQueryText.ValCenterDepth()
        sql = sql & Queries.SqlQueryText.ValRightWidth()
        sql = sql & Queries.SqlQueryText.ValRightDepth()
        sql = sql & Queries.SqlQueryText.ValLeftLengthRatio()
        sql = sql & Queries.SqlQueryText.ValRightLengthRatio()
        sql = sql & Queries.SqlQueryText.ValLtekFkei()
        sql = sql & Queries.SqlQueryText.ValLtekHkei()
        sql = sql & Queries.SqlQueryText.ValLtekU1Futo()
        sql = sql & Queries.SqlQueryText.ValLtekU1Hoso()
        sql = sql & Queries.SqlQueryText.ValLtekU2Futo()
        sql = sql & Queries.SqlQueryText.ValLtekU2Hoso()
        sql = sql & Queries.SqlQueryText.ValLtekU3Futo()
        sql = sql & Queries.SqlQueryText.ValLtekU3Hoso()
        sql = sql & Queries.SqlQueryText.ValLtekD1Futo()
        sql = sql & Queries.SqlQueryText.ValLtekD1Hoso()
        sql = sql & Queries.SqlQueryText.ValLtekD2Futo()
        sql = sql & Queries.SqlQueryText.ValLtekD2Hoso()
        sql = sql & Queries.SqlQueryText.ValLtekD3Futo()
        sql = sql & Queries.SqlQueryText.ValLtekD3Hoso()
        sql = sql & Queries.SqlQueryText.ValCtekFkei()
        sql = sql & Queries.SqlQueryText.ValCtekHkei()
        sql = sql & Queries.SqlQueryText.ValCtekU1Futo()
        sql = sql & Queries.SqlQueryText.ValCtekU1Hoso()
        sql = sql & Queries.SqlQueryText.ValCtekU2Futo()
        sql = sql & Queries.SqlQueryText.ValCtekU2Hoso()
        sql = sql & Queries.SqlQueryText.ValCtekU3Futo()
        sql = sql & Queries.SqlQueryText.ValCtekU3Hoso()
        sql = sql & Queries.SqlQueryText.ValCtekD1Futo()
        sql = sql & Queries.SqlQueryText.ValCtekD1Hoso()
        sql = sql & Queries.SqlQueryText.ValCtekD2Futo()
        sql = sql & Queries.SqlQueryText.ValCtekD2Hoso()
        sql = sql & Queries.SqlQueryText.ValCtekD3Futo()
        sql = sql & Queries.SqlQueryText.ValCtekD3Hoso()
        sql = sql & Queries.SqlQueryText.ValRtekFkei()
        sql = sql & Queries.SqlQueryText.ValRtekHkei()
        sql = sql & Queries.SqlQueryText.ValRtekU1Futo()
        sql = sql & Queries.SqlQueryText.ValRtekU1Hoso()
        sql = sql & Queries.SqlQueryText.ValRtekU2Futo()
        sql = sql & Queries.SqlQueryText.ValRtekU2Hoso()
        sql = sql & Queries.SqlQueryText.ValRtekU3Futo()
        sql = sql & Queries.SqlQueryText.ValRtekU3Hoso()
        sql = sql & Queries.SqlQueryText.ValRtekD1Futo()
        sql = sql & Queries.SqlQueryText.ValRtekD1Hoso()
        sql = sql & Queries.SqlQueryText.ValRtekD2Futo()
        sql = sql & Queries.SqlQueryText.ValRtekD2Hoso()
        sql = sql & Queries.SqlQueryText.ValRtekD3Futo()
        sql = sql & Queries.SqlQueryText.ValRtekD3Hoso()
        sql = sql & Queries.SqlQueryText.ValLeftStiffenerKei()
        sql = sql & Queries.SqlQueryText.ValLeftStiffenerNum()
        sql = sql & Queries.SqlQueryText.ValLeftStiffenerTyps()
        sql = sql & Queries.SqlQueryText.ValLeftStiffenerPit()
        sql = sql & Queries.SqlQueryText.ValCenterStiffenerKei()
        sql = sql & Queries.SqlQueryText.ValCenterStiffenerNum()
        sql = sql & Queries.SqlQueryText.ValCenterStiffenerTyps()
        sql = sql & Queries.SqlQueryText.ValCenterStiffenerPit()
        sql = sql & Queries.SqlQueryText.ValRightStiffenerKei()
        sql = sql & Queries.SqlQueryText.ValRightStiffenerNum()
        sql = sql & Queries.SqlQueryText.ValRightStiffenerTyps()
        sql = sql & Queries.SqlQueryText.ValRightStiffenerPit()
        sql = sql & Queries.SqlQueryText.ValHard()
        sql = sql & Queries.SqlQueryText.ValHark()
        sql = sql & Queries.SqlQueryText.ValStiffenerCount()
        sql = sql & Queries.SqlQueryText.ValStartCutoff()
        sql = sql & Queries.SqlQueryText.ValEndCutoff()
        sql = sql & Queries.SqlQueryText.ValTypeS()
        sql = sql & Queries.SqlQueryText.ValLeftShapeKei()
        sql = sql & Queries.SqlQueryText.ValLeftShapeHH()
        sql = sql & Queries.SqlQueryText.ValLeftShapeBB()
        sql = sql & Queries.SqlQueryText.ValLeftShapeTW()
        sql = sql & Queries.SqlQueryText.ValLeftShapeTF()
        sql = sql & Queries.SqlQueryText.ValLeftShapeRR()
        sql = sql & Queries.SqlQueryText.ValLeftShapeMM()
        sql = sql & Queries.SqlQueryText.ValCenterShapeKei()
        sql = sql & Queries.SqlQueryText.ValCenterShapeHH()
        sql = sql & Queries.SqlQueryText.ValCenterShapeBB()
        sql = sql & Queries.SqlQueryText.ValCenterShapeTW()
        sql = sql & Queries.SqlQueryText.ValCenterShapeTF()
        sql = sql & Queries.SqlQueryText.ValCenterShapeRR()
        sql = sql & Queries.SqlQueryText.ValCenterShapeMM()
        sql = sql & Queries.SqlQueryText.ValRightShapeKei()
        sql = sql & Queries.SqlQueryText.ValRightShapeHH()
        sql = sql & Queries.SqlQueryText.ValRightShapeBB()
        sql = sql & Queries.SqlQueryText.ValRightShapeTW()
        sql = sql & Queries.SqlQueryText.ValRightShapeTF()
        sql = sql & Queries.SqlQueryText.ValRightShapeRR()
        sql = sql & Queries.SqlQueryText.ValRightShapeMM()
        sql = sql & Queries.SqlQueryText.ValLeftLengthSpan()
        sql = sql & Queries.SqlQueryText.ValRightLengthSpan()
        sql = sql & Queries.SqlQueryText.ValLeftEndE1()
        sql = sql & Queries.SqlQueryText.ValLeftEndE2()
        sql = sql & Queries.SqlQueryText.ValCenterEndE1()
        sql = sql & Queries.SqlQueryText.ValCenterEndE2()
        sql = sql & Queries.SqlQueryText.ValRightEndE1()
        sql = sql & Queries.SqlQueryText.ValRightEndE2()

        ' The flags are read again here rather than reusing the earlier choice. The value tail
        ' matches the column tail only because both reads give the same result.
        If (tableName = Queries.SqlQueryText.GirderStaTable()) Then
            If (BasicTool.DevelopmentFlag.ColGirJointSTA) Then
                sql = sql & Queries.SqlQueryText.ValActiveFlag()
                sql = sql & Queries.SqlQueryText.ValJointGroupMarkEnd()
            Else
                sql = sql & Queries.SqlQueryText.ValActiveFlagEnd()
            End If
        Else
            If (BasicTool.DevelopmentFlag.BeamConSpecSTA) Then
                sql = sql & Queries.SqlQueryText.ValActiveFlag()
                sql = sql & Queries.SqlQueryText.ValSRot()
                sql = sql & Queries.SqlQueryText.ValJointBoltMarkEnd()
            Else
                sql = sql & Queries.SqlQueryText.ValActiveFlag()
                sql = sql & Queries.SqlQueryText.ValSRotEnd()
            End If
        End If
        ' Only the row loop is inside the Try. An exception from SaveRecord or from building the
        ' text propagates to the caller instead of becoming a result code.
        Try
            upper = UBound(structures)
            ' rowNumber starts at 0 and is raised before binding, so the first kept item gets row
            ' 1.
            rowNumber = 0
            ' If no item passes the kind filter, the body never runs and result stays 0, so the
            ' success follow-ups below still run.
            For index = 1 To upper
                ' Rows are numbered over the kept items only. With kindIndex 2 and items 1 to 3 of
                ' kinds (Kind2, other, Kind2), item 1 gets row 1, item 2 is skipped and item 3
                ' gets row 2. When kindIndex is above 4, kind stays empty but this test still
                ' applies, so only items whose KIND is empty are kept.
                If (kindIndex > 0 And structures(index).KIND <> kind) Then Continue For
                ' rowNumber is raised only after the filter, so skipped items use up no row
                ' number.
                rowNumber += 1
                ' The same command object is reused for each row, so the previous row's parameters
                ' are cleared first.
                _command.Parameters.Clear()
                ' Parameters are added in the same order as the columns and placeholders, starting
                ' with the row number bound as DbType.Int16.
                _command.Parameters.Add(Queries.SqlQueryText.ParamRowNumber(), DbType.Int16).Value = rowNumber
                If (tableName = Queries.SqlQueryText.GirderStaTable()) Then
                    ' Bkai and Tkai are bound as DbType.Int16, only for the girder table, at the
                    ' same point where their column and placeholder were added.
                    _command.Parameters.Add(Queries.SqlQueryText.ParamBlockIndex(), DbType.Int16).Value = structures(index).Bkai
                    _command.Parameters.Add(Queries.SqlQueryText.ParamTypeIndex(), DbType.Int16).Value = structures(index).Tkai
                End If
                ' Fugo and KIND go in as bound values here, so no EscapeFrom to EscapeTo
                ' replacement is applied, unlike the where clause built in SaveStructureHistory.
                _command.Parameters.Add(Queries.SqlQueryText.ParamFugo(), DbType.String).Value = structures(index).Fugo
                _command.Parameters.Add(Queries.SqlQueryText.ParamKind(), DbType.String).Value = structures(index).KIND
                ' Several fields are named differently from their parameters, so each line's
                ' pairing is the only mapping between them. For example, ST goes to ParamStage,
                ' LBB to ParamLeftWidth and LLLRC to ParamLeftLengthRatio.
                _command.Parameters.Add(Queries.SqlQueryText.ParamStage(), DbType.Int16).Value = structures(index).ST
                _command.Parameters.Add(Queries.SqlQueryText.ParamTypeRC(), DbType.String).Value = structures(index).TypeRC
                _command.Parameters.Add(Queries.SqlQueryText.ParamLeftWidth(), DbType.Double).Value = structures(index).LBB
                _command.Parameters.Add(Queries.SqlQueryText.ParamLeftDepth(), DbType.Double).Value = structures(index).LDD
                _command.Parameters.Add(Queries.SqlQueryText.ParamCenterWidth(), DbType.Double).Value = structures(index).CBB
                _command.Parameters.Add(Queries.SqlQueryText.ParamCenterDepth(), DbType.Double).Value = structures(index).CDD
                _command.Parameters.Add(Queries.SqlQueryText.ParamRightWidth(), DbType.Double).Value = structures(index).RBB
                _command.Parameters.Add(Queries.SqlQueryText.ParamRightDepth(), DbType.Double).Value = structures(index).RDD
                _command.Parameters.Add(Queries.SqlQueryText.ParamLeftLengthRatio(), DbType.Double).Value = structures(index).LLLRC
                _command.Parameters.Add(Queries.SqlQueryText.ParamRightLengthRatio(), DbType.Double).Value = structures(index).RLLRC
                ' LTEK, CTEK and RTEK each bind 14 values: FKEI and HKEI as strings and the twelve
                ' futo and hoso fields as Int16, in the same order as their column group.
                _command.Parameters.Add(Queries.SqlQueryText.ParamLtekFkei(), DbType.String).Value = structures(index).LTEK.FKEI
                _command.Parameters.Add(Queries.SqlQueryText.ParamLtekHkei(), DbType.String).Value = structures(index).LTEK.HKEI
                _command.Parameters.Add(Queries.SqlQueryText.ParamLtekU1Futo(), DbType.Int16).Value = structures(index).LTEK.u1futo
                _command.Parameters.Add(Queries.SqlQueryText.ParamLtekU1Hoso(), DbType.Int16).Value = structures(index).LTEK.u1hoso
                _command.Parameters.Add(Queries.SqlQueryText.ParamLtekU2Futo(), DbType.Int16).Value = structures(index).LTEK.u2futo
                _command.Parameters.Add(Queries.SqlQueryText.ParamLtekU2Hoso(), DbType.Int16).Value = structures(index).LTEK.u2hoso
                _command.Parameters.Add(Queries.SqlQueryText.ParamLtekU3Futo(), DbType.Int16).Value = structures(index).LTEK.u3futo
                _command.Parameters.Add(Queries.SqlQueryText.ParamLtekU3Hoso(), DbType.Int16).Value = structures(index).LTEK.u3hoso
                _command.Parameters.Add(Queries.SqlQueryText.ParamLtekD1Futo(), DbType.Int16).Value = structures(index).LTEK.d1futo
                _command.Parameters.Add(Queries.SqlQueryText.ParamLtekD1Hoso(), DbType.Int16).Value = structures(index).LTEK.d1hoso
                _command.Parameters.Add(Queries.SqlQueryText.ParamLtekD2Futo(), DbType.Int16).Value = structures(index).LTEK.d2futo
                _command.Parameters.Add(Queries.SqlQueryText.ParamLtekD2Hoso(), DbType.Int16).Value = structures(index).LTEK.d2hoso
                _command.Parameters.Add(Queries.SqlQueryText.ParamLtekD3Futo(), DbType.Int16).Value = structures(index).LTEK.d3futo
                _command.Parameters.Add(Queries.SqlQueryText.ParamLtekD3Hoso(), DbType.Int16).Value = structures(index).LTEK.d3hoso
                _command.Parameters.Add(Queries.SqlQueryText.ParamCtekFkei(), DbType.String).Value = structures(index).CTEK.FKEI
                _command.Parameters.Add(Queries.SqlQueryText.ParamCtekHkei(), DbType.String).Value = structures(index).CTEK.HKEI
                _command.Parameters.Add(Queries.SqlQueryText.ParamCtekU1Futo(), DbType.Int16).Value = structures(index).CTEK.u1futo
                _command.Parameters.Add(Queries.SqlQueryText.ParamCtekU1Hoso(), DbType.Int16).Value = structures(index).CTEK.u1hoso
                _command.Parameters.Add(Queries.SqlQueryText.ParamCtekU2Futo(), DbType.Int16).Value = structures(index).CTEK.u2futo
                _command.Parameters.Add(Queries.SqlQueryText.ParamCtekU2Hoso(), DbType.Int16).Value = structures(index).CTEK.u2hoso
                _command.Parameters.Add(Queries.SqlQueryText.ParamCtekU3Futo(), DbType.Int16).Value = structures(index).CTEK.u3futo
                _command.Parameters.Add(Queries.SqlQueryText.ParamCtekU3Hoso(), DbType.Int16).Value = structures(index).CTEK.u3hoso
                _command.Parameters.Add(Queries.SqlQueryText.ParamCtekD1Futo(), DbType.Int16).Value = structures(index).CTEK.d1futo
                _command.Parameters.Add(Queries.SqlQueryText.ParamCtekD1Hoso(), DbType.Int16).Value = structures(index).CTEK.d1hoso
                _command.Parameters.Add(Queries.SqlQueryText.ParamCtekD2Futo(), DbType.Int16).Value = structures(index).CTEK.d2futo
                _command.Parameters.Add(Queries.SqlQueryText.ParamCtekD2Hoso(), DbType.Int16).Value = structures(index).CTEK.d2hoso
                _command.Parameters.Add(Queries.SqlQueryText.ParamCtekD3Futo(), DbType.Int16).Value = structures(index).CTEK.d3futo
                _command.Parameters.Add(Queries.SqlQueryText.ParamCtekD3Hoso(), DbType.Int16).Value = structures(index).CTEK.d3hoso
                _command.Parameters.Add(Queries.SqlQueryText.ParamRtekFkei(), DbType.String).Value = structures(index).RTEK.FKEI
                _command.Parameters.Add(Queries.SqlQueryText.ParamRtekHkei(), DbType.String).Value = structures(index).RTEK.HKEI
                _command.Parameters.Add(Queries.SqlQueryText.ParamRtekU1Futo(), DbType.Int16).Value = structures(index).RTEK.u1futo
                _command.Parameters.Add(Queries.SqlQueryText.ParamRtekU1Hoso(), DbType.Int16).Value = structures(index).RTEK.u1hoso
                _command.Parameters.Add(Queries.SqlQueryText.ParamRtekU2Futo(), DbType.Int16).Value = structures(index).RTEK.u2futo
                _command.Parameters.Add(Queries.SqlQueryText.ParamRtekU2Hoso(), DbType.Int16).Value = structures(index).RTEK.u2hoso
                _command.Parameters.Add(Queries.SqlQueryText.ParamRtekU3Futo(), DbType.Int16).Value = structures(index).RTEK.u3futo
                _command.Parameters.Add(Queries.SqlQueryText.ParamRtekU3Hoso(), DbType.Int16).Value = structures(index).RTEK.u3hoso
                _command.Parameters.Add(Queries.SqlQueryText.ParamRtekD1Futo(), DbType.Int16).Value = structures(index).RTEK.d1futo
                _command.Parameters.Add(Queries.SqlQueryText.ParamRtekD1Hoso(), DbType.Int16).Value = structures(index).RTEK.d1hoso
                _command.Parameters.Add(Queries.SqlQueryText.ParamRtekD2Futo(), DbType.Int16).Value = structures(index).RTEK.d2futo
                _command.Parameters.Add(Queries.SqlQueryText.ParamRtekD2Hoso(), DbType.Int16).Value = structures(index).RTEK.d2hoso
                _command.Parameters.Add(Queries.SqlQueryText.ParamRtekD3Futo(), DbType.Int16).Value = structures(index).RTEK.d3futo
                _command.Parameters.Add(Queries.SqlQueryText.ParamRtekD3Hoso(), DbType.Int16).Value = structures(index).RTEK.d3hoso
                ' Each stiffener group binds KEI and TYPS as strings, NUM as Int16 and PIT as
                ' Double, for LSTP, CSTP and RSTP in turn.
                _command.Parameters.Add(Queries.SqlQueryText.ParamLeftStiffenerKei(), DbType.String).Value = structures(index).LSTP.KEI
                _command.Parameters.Add(Queries.SqlQueryText.ParamLeftStiffenerNum(), DbType.Int16).Value = structures(index).LSTP.NUM
                _command.Parameters.Add(Queries.SqlQueryText.ParamLeftStiffenerTyps(), DbType.String).Value = structures(index).LSTP.TYPS
                _command.Parameters.Add(Queries.SqlQueryText.ParamLeftStiffenerPit(), DbType.Double).Value = structures(index).LSTP.PIT
                _command.Parameters.Add(Queries.SqlQueryText.ParamCenterStiffenerKei(), DbType.String).Value = structures(index).CSTP.KEI
                _command.Parameters.Add(Queries.SqlQueryText.ParamCenterStiffenerNum(), DbType.Int16).Value = structures(index).CSTP.NUM
                _command.Parameters.Add(Queries.SqlQueryText.ParamCenterStiffenerTyps(), DbType.String).Value = structures(index).CSTP.TYPS
                _command.Parameters.Add(Queries.SqlQueryText.ParamCenterStiffenerPit(), DbType.Double).Value = structures(index).CSTP.PIT
                _command.Parameters.Add(Queries.SqlQueryText.ParamRightStiffenerKei(), DbType.String).Value = structures(index).RSTP.KEI
                _command.Parameters.Add(Queries.SqlQueryText.ParamRightStiffenerNum(), DbType.Int16).Value = structures(index).RSTP.NUM
                _command.Parameters.Add(Queries.SqlQueryText.ParamRightStiffenerTyps(), DbType.String).Value = structures(index).RSTP.TYPS
                _command.Parameters.Add(Queries.SqlQueryText.ParamRightStiffenerPit(), DbType.Double).Value = structures(index).RSTP.PIT
                ' HARD and STPS are bound as Int16, HARK and TypeS as strings, and the two cutoff
                ' values as Double.
                _command.Parameters.Add(Queries.SqlQueryText.ParamHard(), DbType.Int16).Value = structures(index).HARD
                _command.Parameters.Add(Queries.SqlQueryText.ParamHark(), DbType.String).Value = structures(index).HARK
                _command.Parameters.Add(Queries.SqlQueryText.ParamStiffenerCount(), DbType.Int16).Value = structures(index).STPS
                _command.Parameters.Add(Queries.SqlQueryText.ParamStartCutoff(), DbType.Double).Value = structures(index).SCUTOFF
                _command.Parameters.Add(Queries.SqlQueryText.ParamEndCutoff(), DbType.Double).Value = structures(index).ECUTOFF
                _command.Parameters.Add(Queries.SqlQueryText.ParamTypeS(), DbType.String).Value = structures(index).TypeS
                ' In each shape group, MM is the only Int16 value; KEI is a string and the other
                ' five are Double.
                _command.Parameters.Add(Queries.SqlQueryText.ParamLeftShapeKei(), DbType.String).Value = structures(index).LShape.KEI
                _command.Parameters.Add(Queries.SqlQueryText.ParamLeftShapeHH(), DbType.Double).Value = structures(index).LShape.HH
                _command.Parameters.Add(Queries.SqlQueryText.ParamLeftShapeBB(), DbType.Double).Value = structures(index).LShape.BB
                _command.Parameters.Add(Queries.SqlQueryText.ParamLeftShapeTW(), DbType.Double).Value = structures(index).LShape.TW
                _command.Parameters.Add(Queries.SqlQueryText.ParamLeftShapeTF(), DbType.Double).Value = structures(index).LShape.TF
                _command.Parameters.Add(Queries.SqlQueryText.ParamLeftShapeRR(), DbType.Double).Value = structures(index).LShape.RR
                _command.Parameters.Add(Queries.SqlQueryText.ParamLeftShapeMM(), DbType.Int16).Value = structures(index).LShape.MM
                _command.Parameters.Add(Queries.SqlQueryText.ParamCenterShapeKei(), DbType.String).Value = structures(index).CShape.KEI
                _command.Parameters.Add(Queries.SqlQueryText.ParamCenterShapeHH(), DbType.Double).Value = structures(index).CShape.HH
                _command.Parameters.Add(Queries.SqlQueryText.ParamCenterShapeBB(), DbType.Double).Value = structures(index).CShape.BB
                _command.Parameters.Add(Queries.SqlQueryText.ParamCenterShapeTW(), DbType.Double).Value = structures(index).CShape.TW
                _command.Parameters.Add(Queries.SqlQueryText.ParamCenterShapeTF(), DbType.Double).Value = structures(index).CShape.TF
                _command.Parameters.Add(Queries.SqlQueryText.ParamCenterShapeRR(), DbType.Double).Value = structures(index).CShape.RR
                _command.Parameters.Add(Queries.SqlQueryText.ParamCenterShapeMM(), DbType.Int16).Value = structures(index).CShape.MM
                _command.Parameters.Add(Queries.SqlQueryText.ParamRightShapeKei(), DbType.String).Value = structures(index).RShape.KEI
                _command.Parameters.Add(Queries.SqlQueryText.ParamRightShapeHH(), DbType.Double).Value = structures(index).RShape.HH
                _command.Parameters.Add(Queries.SqlQueryText.ParamRightShapeBB(), DbType.Double).Value = structures(index).RShape.BB
                _command.Parameters.Add(Queries.SqlQueryText.ParamRightShapeTW(), DbType.Double).Value = structures(index).RShape.TW
                _command.Parameters.Add(Queries.SqlQueryText.ParamRightShapeTF(), DbType.Double).Value = structures(index).RShape.TF
                _command.Parameters.Add(Queries.SqlQueryText.ParamRightShapeRR(), DbType.Double).Value = structures(index).RShape.RR
                _command.Parameters.Add(Queries.SqlQueryText.ParamRightShapeMM(), DbType.Int16).Value = structures(index).RShape.MM
                ' LLLS and RLLS go to the span parameters, and the LKbr, CKbr and RKbr pairs
                ' supply the six End E1 and E2 values.
                _command.Parameters.Add(Queries.SqlQueryText.ParamLeftLengthSpan(), DbType.Double).Value = structures(index).LLLS
                _command.Parameters.Add(Queries.SqlQueryText.ParamRightLengthSpan(), DbType.Double).Value = structures(index).RLLS
                _command.Parameters.Add(Queries.SqlQueryText.ParamLeftEndE1(), DbType.Double).Value = structures(index).LKbr.e1
                _command.Parameters.Add(Queries.SqlQueryText.ParamLeftEndE2(), DbType.Double).Value = structures(index).LKbr.e2
                _command.Parameters.Add(Queries.SqlQueryText.ParamCenterEndE1(), DbType.Double).Value = structures(index).CKbr.e1
                _command.Parameters.Add(Queries.SqlQueryText.ParamCenterEndE2(), DbType.Double).Value = structures(index).CKbr.e2
                _command.Parameters.Add(Queries.SqlQueryText.ParamRightEndE1(), DbType.Double).Value = structures(index).RKbr.e1
                _command.Parameters.Add(Queries.SqlQueryText.ParamRightEndE2(), DbType.Double).Value = structures(index).RKbr.e2
                ' ActiveFlag is bound on every row, for both tables and every flag setting. This
                ' matches the four tails, each of which starts with an ActiveFlag name.
                _command.Parameters.Add(Queries.SqlQueryText.ParamActiveFlag(), DbType.Int16).Value = structures(index).ActiveFlag
                ' The parameters bound here must match the placeholders picked by the same flags
                ' when the statement text was built. ActiveFlag is always bound, SRot is always
                ' bound for beams, and the mark columns only when their flag is on.
                If (tableName = Queries.SqlQueryText.GirderStaTable()) Then
                    ' ColGirJointSTA is read a third time here. The mark is bound only when the
                    ' flag is on, which matches the 106-name form of the girder statement.
                    If (BasicTool.DevelopmentFlag.ColGirJointSTA) Then
                        _command.Parameters.Add(Queries.SqlQueryText.ParamJointGroupMark(), DbType.String).Value = structures(index).JGFugo
                    End If
                Else
                    ' SRot is bound for every beam row, matching the ActiveFlag-then-SRot column
                    ' order used in both beam branches.
                    _command.Parameters.Add(Queries.SqlQueryText.ParamSRot(), DbType.Double).Value = structures(index).SRot
                    ' With BeamConSpecSTA on, the bolt mark brings a beam row to 105 bound values;
                    ' with it off there are 104, matching the placeholder counts.
                    If (BasicTool.DevelopmentFlag.BeamConSpecSTA) Then _command.Parameters.Add(Queries.SqlQueryText.ParamJointBoltMark(), DbType.String).Value = structures(index).JointBoltMark
                End If
                ' The text is assigned on each pass just before execution. If the filter keeps no
                ' item, the command is neither assigned nor executed.
                _command.CommandText = sql
                ' For an insert, ExecuteNonQuery returns the number of affected rows, which the
                ' branch below turns into the method's codes.
                result = _command.ExecuteNonQuery
                ' The loop stops at the first row whose outcome is not 0, so a row that affected
                ' nothing ends as 10000. A negative count is left unchanged and counts as a
                ' failure below.
                If (result > 0) Then
                    ' One or more affected rows counts as success for this row and clears result,
                    ' so the loop moves on.
                    result = 0
                ElseIf (result = 0) Then
                    result = 10000
                End If
                ' Once the loop exits, later items are not inserted. With five kept items where
                ' the third affects nothing, rows 1 and 2 have already run and the method returns
                ' 10000.
                If (result <> 0) Then Exit For
            Next
        Catch SQLErr As SQLite.SQLiteException
            ' Rows executed before the exception stay written as far as this code goes, since
            ' nothing here undoes them. Only the general handler records a message. The SQLite
            ' case returns the provider error code rather than 10000.
            result = SQLErr.ErrorCode
        Catch err As Exception
            ' Any non-SQLite exception, including one raised while binding a field value, ends the
            ' loop the same way and maps to 10000.
            _lastErrorMessage = err.Message
            result = 10000
        End Try
        ' This method only clears _succeeded and never sets it back to True, so a clean run leaves
        ' any earlier False in place.
        If (result <> 0) Then _succeeded = False
        ' The close runs for every outcome of the loop, because both handlers fall through to it.
        If (AutoAccess) Then Close()
        ' These follow-ups run only when result is 0. When AutoAccess is on, they run after the
        ' connection has already been closed.
        If (result = 0) Then
            ' UpdateJobInfo runs only after a clean run, which includes runs where the kind filter
            ' kept no item.
            UpdateJobInfo()
            ' The flag is passed inverted, so the argument is True when StaChangePolyCalc1 is off.
            If (BasicTool.DevelopmentFlag.StaChangePolyCalc1) Then
                WritePolygonAndDetailArrays(False)
            Else
                WritePolygonAndDetailArrays(True)
            End If
        End If

        ' Apart from a negative count left unchanged, the value returned is 0, 10000 or the SQLite
        ' error code, never a positive row count.
        Return result
    End Function

End Class
