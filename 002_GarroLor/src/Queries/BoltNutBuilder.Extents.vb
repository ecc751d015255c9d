' Derives two counters from joint data and builds quadrilateral segment records for one column
' section, both driven by the pattern name read from FileFormat.ColumnStaticData.
' AccumulateExtents uses SetDataClass.SetCJJpos to pick the T- or B-prefixed pattern and shapes.
' It then walks a fixed sequence of axis and row lookups through SetDataClass.SetJointData, adding
' per-step amounts to its two ByRef counters whenever the returned jtVal4 is positive.
' CollectSegmentPairs clears its output arrays, chooses row and corner indices for the pattern and
' section, and hands them to AddIntersectionPoints, which appends up to two eight-point segments
' per call. Segment rows are numbered from 1, so segCount is also the index of the last filled
' row.
Imports GarroLor
Imports SCLib4

Namespace Global.Queries
Partial Friend Class BoltNutBuilder

    ''' <summary>
    ''' Adds to cntOL and cntOH without resetting them, so the caller must set both first; for
    ''' PatternKey2 or any pattern not listed, neither counter changes. In every branch a step adds
    ''' addNum to cntOL and the possibly rescaled jtCount to cntOH, but only when that step's jtVal4
    ''' is above zero.
    ''' </summary>
    Private Shared Sub AccumulateExtents(ByRef cntOL As Integer, ByRef cntOH As Integer)

        ' These receive the values from each SetJointData call; afterwards only jtCount and jtVal4
        ' are read, jtCount as the amount for cntOH and jtVal4 as the gate.
        Dim jtInt1 As Integer
        Dim jtCount As Integer
        Dim jtVal1 As Double
        Dim jtVal2 As Double
        Dim jtVal3 As Double
        Dim jtVal4 As Double
        Dim jtInt2 As Integer
        Dim jtVal5 As Double
        Dim jtVal6 As Double
        Dim jtVal7 As Double
        Dim jtInt3 As Integer
        Dim jtVal8 As Double
        Dim jtVal9 As Double
        Dim jtVal10 As Double
        ' addNum needs no initial value because every step of every loop assigns it before it is
        ' used.
        Dim addNum As Integer

        Dim patName As String = ""
        Dim xShape As String = ""
        Dim yShape As String = ""
        Dim jointKey As String = ""

        ' Zero selects the T-prefixed pattern and shapes, and any other value the B-prefixed ones;
        ' the same value is passed on to every SetJointData call.
        Dim cjjPos As Integer = SetDataClass.SetCJJpos()

        If cjjPos = 0 Then
            patName = SCLib4.NoSpc(FileFormat.ColumnStaticData.TPat)
            xShape = SCLib4.NoSpc(FileFormat.ColumnStaticData.TXShape.KEI)
            yShape = SCLib4.NoSpc(FileFormat.ColumnStaticData.TYShape.KEI)
        Else
            patName = SCLib4.NoSpc(FileFormat.ColumnStaticData.BPat)
            xShape = SCLib4.NoSpc(FileFormat.ColumnStaticData.BXShape.KEI)
            yShape = SCLib4.NoSpc(FileFormat.ColumnStaticData.BYShape.KEI)
        End If

        ' Each case fixes which axis keys are looked up, in what row order, and how much each step
        ' contributes, so changing one step's addNum or row affects only that pattern.
        Select Case patName
            Case ColumnNames.PatternKey4()
                ' The Y test runs after the X test, so when both shapes match the Y axis key wins;
                ' when neither matches, jointKey stays an empty string.
                If xShape = ColumnNames.PatternKey4() OrElse xShape = ColumnNames.ShapeKey1() OrElse xShape = ColumnNames.ShapeKey2() OrElse xShape = ColumnNames.ShapeKey3() Then
                    jointKey = ColumnNames.XAxisKey()
                End If
                If yShape = ColumnNames.PatternKey4() OrElse yShape = ColumnNames.ShapeKey1() OrElse yShape = ColumnNames.ShapeKey2() OrElse yShape = ColumnNames.ShapeKey3() Then
                    jointKey = ColumnNames.YAxisKey()
                End If

                ' Example: if row 0 returns jtCount 3 with jtVal4 above zero, cntOL grows by 2 and
                ' cntOH by 6; row 1 adds 4 to cntOL and nothing to cntOH; row 2 adds 2 and its
                ' jtCount unchanged.
                For rowNo As Integer = 0 To 2
                    SetDataClass.SetJointData(cjjPos, jointKey, rowNo, jtInt1, jtCount, jtVal1, jtVal2, jtVal3, jtVal4, jtInt2, jtVal5, jtVal6, jtVal7, jtInt3, jtVal8, jtVal9, jtVal10)
                    Select Case rowNo
                        Case 0
                            addNum = 2
                            ' The doubling happens after the lookup, so it scales only the count
                            ' returned for row 0.
                            jtCount = jtCount * 2
                        Case 1
                            addNum = 4
                            jtCount = 0
                        Case 2
                            addNum = 2
                    End Select
                    If jtVal4 > 0 Then
                        cntOL = cntOL + addNum
                        cntOH = cntOH + jtCount
                    End If
                Next

            Case ColumnNames.PatternKey3()
                ' Only the X shape is compared; any other X shape sends all four steps to the Y
                ' axis key.
                If xShape = ColumnNames.PatternKey3() Then
                    jointKey = ColumnNames.XAxisKey()
                Else
                    jointKey = ColumnNames.YAxisKey()
                End If

                ' Steps 3 and 4 both read row 2, so when that row's jtVal4 is positive it is
                ' counted twice: 4 is added to cntOL and twice its jtCount to cntOH.
                For stepNo As Integer = 1 To 4
                    Dim rowNo As Integer = 0
                    Select Case stepNo
                        Case 1
                            rowNo = 0
                        Case 2
                            rowNo = 1
                        Case 3
                            rowNo = 2
                        Case 4
                            rowNo = 2
                    End Select
                    SetDataClass.SetJointData(cjjPos, jointKey, rowNo, jtInt1, jtCount, jtVal1, jtVal2, jtVal3, jtVal4, jtInt2, jtVal5, jtVal6, jtVal7, jtInt3, jtVal8, jtVal9, jtVal10)
                    Select Case stepNo
                        Case 1
                            addNum = 2
                            ' addNum is 2 here, so this doubles the row 0 count exactly as in the
                            ' PatternKey4 branch.
                            jtCount = jtCount * addNum
                        Case 2
                            addNum = 4
                            jtCount = 0
                        Case 3
                            addNum = 2
                        Case 4
                            addNum = 2
                    End Select
                    If jtVal4 > 0 Then
                        cntOL = cntOL + addNum
                        cntOH = cntOH + jtCount
                    End If
                Next

            Case ColumnNames.PatternKey5()
                Dim firstKey As String = ""
                Dim secondKey As String = ""
                ' firstKey and secondKey are always set as a pair, so the axes swap as a unit; if
                ' the Y shape also matches it overrides the X assignment and Y becomes the first
                ' axis.
                If xShape = ColumnNames.PatternKey4() OrElse xShape = ColumnNames.ShapeKey1() OrElse xShape = ColumnNames.ShapeKey2() OrElse xShape = ColumnNames.ShapeKey3() Then
                    firstKey = ColumnNames.XAxisKey()
                    secondKey = ColumnNames.YAxisKey()
                End If
                If yShape = ColumnNames.PatternKey4() OrElse yShape = ColumnNames.ShapeKey1() OrElse yShape = ColumnNames.ShapeKey2() OrElse yShape = ColumnNames.ShapeKey3() Then
                    firstKey = ColumnNames.YAxisKey()
                    secondKey = ColumnNames.XAxisKey()
                End If

                ' Steps 1 to 4 read rows 0 to 3 of firstKey and steps 5 to 7 read rows 0 to 2 of
                ' secondKey; jointKey is assigned only on steps 1 and 5 and carries over to the
                ' steps between.
                For stepNo As Integer = 1 To 7
                    Dim rowNo As Integer = 0
                    Select Case stepNo
                        Case 1
                            jointKey = firstKey
                            rowNo = 0
                        Case 2
                            rowNo = 1
                        Case 3
                            rowNo = 2
                        Case 4
                            rowNo = 3
                        Case 5
                            jointKey = secondKey
                            rowNo = 0
                        Case 6
                            rowNo = 1
                        Case 7
                            rowNo = 2
                    End Select
                    SetDataClass.SetJointData(cjjPos, jointKey, rowNo, jtInt1, jtCount, jtVal1, jtVal2, jtVal3, jtVal4, jtInt2, jtVal5, jtVal6, jtVal7, jtInt3, jtVal8, jtVal9, jtVal10)
                    Select Case stepNo
                        Case 1
                            addNum = 2
                            jtCount = jtCount * addNum
                        Case 2
                            addNum = 4
                            jtCount = 0
                        ' Steps 3, 4 and 7 keep jtCount as returned, while steps 2 and 6 zero it,
                        ' so those two rows affect cntOL only.
                        Case 3
                            addNum = 1
                        Case 4
                            addNum = 2
                        Case 5
                            addNum = 1
                        Case 6
                            addNum = 2
                            jtCount = 0
                        Case 7
                            addNum = 2
                    End Select
                    If jtVal4 > 0 Then
                        cntOL = cntOL + addNum
                        cntOH = cntOH + jtCount
                    End If
                Next

            ' Uses the same axis choice as PatternKey5, but each axis is read for rows 0 to 2
            ' only, giving six steps.
            Case ColumnNames.PatternKey1()
                Dim firstKey As String = ""
                Dim secondKey As String = ""
                If xShape = ColumnNames.PatternKey4() OrElse xShape = ColumnNames.ShapeKey1() OrElse xShape = ColumnNames.ShapeKey2() OrElse xShape = ColumnNames.ShapeKey3() Then
                    firstKey = ColumnNames.XAxisKey()
                    secondKey = ColumnNames.YAxisKey()
                End If
                If yShape = ColumnNames.PatternKey4() OrElse yShape = ColumnNames.ShapeKey1() OrElse yShape = ColumnNames.ShapeKey2() OrElse yShape = ColumnNames.ShapeKey3() Then
                    firstKey = ColumnNames.YAxisKey()
                    secondKey = ColumnNames.XAxisKey()
                End If

                For stepNo As Integer = 1 To 6
                    Dim rowNo As Integer = 0
                    Select Case stepNo
                        Case 1
                            jointKey = firstKey
                            rowNo = 0
                        Case 2
                            rowNo = 1
                        Case 3
                            rowNo = 2
                        Case 4
                            jointKey = secondKey
                            rowNo = 0
                        Case 5
                            rowNo = 1
                        Case 6
                            rowNo = 2
                    End Select
                    SetDataClass.SetJointData(cjjPos, jointKey, rowNo, jtInt1, jtCount, jtVal1, jtVal2, jtVal3, jtVal4, jtInt2, jtVal5, jtVal6, jtVal7, jtInt3, jtVal8, jtVal9, jtVal10)
                    Select Case stepNo
                        Case 1
                            addNum = 2
                            jtCount = jtCount * addNum
                        Case 2
                            addNum = 4
                            jtCount = 0
                        ' Example: with all six jtVal4 positive, cntOL grows by 2+4+2+1+2+2 = 13,
                        ' and cntOH by twice step 1's count plus the counts of steps 3, 4 and 6.
                        Case 3
                            addNum = 2
                        Case 4
                            addNum = 1
                        Case 5
                            addNum = 2
                            jtCount = 0
                        Case 6
                            addNum = 2
                    End Select
                    If jtVal4 > 0 Then
                        cntOL = cntOL + addNum
                        cntOH = cntOH + jtCount
                    End If
                Next

            ' The two patterns share one table and differ only in which axis's row 2 adds 3
            ' instead of 2.
            Case ColumnNames.PatternKey6(), ColumnNames.PatternKey7()
                Dim firstKey As String = ""
                Dim secondKey As String = ""
                ' Unlike the other branches, the axes are tested independently against ShapeKey4
                ' and ShapeKey5, so the first key is X or empty and the second key is Y or empty,
                ' never swapped.
                If xShape = ColumnNames.ShapeKey4() Or xShape = ColumnNames.ShapeKey5() Then
                    firstKey = ColumnNames.XAxisKey()
                End If
                If yShape = ColumnNames.ShapeKey4() Or yShape = ColumnNames.ShapeKey5() Then
                    secondKey = ColumnNames.YAxisKey()
                End If

                For stepNo As Integer = 1 To 6
                    Dim rowNo As Integer = 0
                    Select Case stepNo
                        Case 1
                            jointKey = firstKey
                            rowNo = 0
                        Case 2
                            rowNo = 1
                        Case 3
                            rowNo = 2
                        Case 4
                            jointKey = secondKey
                            rowNo = 0
                        Case 5
                            rowNo = 1
                        Case 6
                            rowNo = 2
                    End Select
                    SetDataClass.SetJointData(cjjPos, jointKey, rowNo, jtInt1, jtCount, jtVal1, jtVal2, jtVal3, jtVal4, jtInt2, jtVal5, jtVal6, jtVal7, jtInt3, jtVal8, jtVal9, jtVal10)
                    ' No step doubles jtCount here; steps 2 and 5 zero it, and the rest pass it
                    ' through.
                    Select Case stepNo
                        Case 1
                            addNum = 1
                        Case 2
                            addNum = 2
                            jtCount = 0
                        Case 3
                            ' Example: for PatternKey6 with all jtVal4 positive, cntOL grows by
                            ' 1+2+3+1+2+2 = 11; PatternKey7 also gives 1+2+2+1+2+3 = 11, but its
                            ' extra unit comes from the second axis.
                            If patName = ColumnNames.PatternKey6() Then
                                addNum = 3
                            Else
                                addNum = 2
                            End If
                        Case 4
                            addNum = 1
                        Case 5
                            addNum = 2
                            jtCount = 0
                        Case 6
                            If patName = ColumnNames.PatternKey7() Then
                                addNum = 3
                            Else
                                addNum = 2
                            End If
                    End Select
                    If jtVal4 > 0 Then
                        cntOL = cntOL + addNum
                        cntOH = cntOH + jtCount
                    End If
                Next

            Case ColumnNames.PatternKey8()
                Dim firstKey As String = ""
                Dim secondKey As String = ""
                ' As in PatternKey6 and PatternKey7, X and Y are assigned independently, so either
                ' key may stay empty while the other is set.
                If xShape = ColumnNames.PatternKey4() OrElse xShape = ColumnNames.ShapeKey1() OrElse xShape = ColumnNames.ShapeKey2() OrElse xShape = ColumnNames.ShapeKey3() Then
                    firstKey = ColumnNames.XAxisKey()
                End If
                If yShape = ColumnNames.PatternKey4() OrElse yShape = ColumnNames.ShapeKey1() OrElse yShape = ColumnNames.ShapeKey2() OrElse yShape = ColumnNames.ShapeKey3() Then
                    secondKey = ColumnNames.YAxisKey()
                End If

                For stepNo As Integer = 1 To 6
                    Dim rowNo As Integer = 0
                    Select Case stepNo
                        Case 1
                            jointKey = firstKey
                            rowNo = 0
                        Case 2
                            rowNo = 1
                        Case 3
                            rowNo = 2
                        Case 4
                            jointKey = secondKey
                            rowNo = 0
                        Case 5
                            rowNo = 1
                        Case 6
                            rowNo = 2
                    End Select
                    SetDataClass.SetJointData(cjjPos, jointKey, rowNo, jtInt1, jtCount, jtVal1, jtVal2, jtVal3, jtVal4, jtInt2, jtVal5, jtVal6, jtVal7, jtInt3, jtVal8, jtVal9, jtVal10)
                    ' Both axes follow the same 2/4/4 table: row 0's count is doubled, row 1's is
                    ' zeroed and row 2's passes through; with all jtVal4 positive, cntOL grows by
                    ' 20.
                    Select Case stepNo
                        Case 1
                            addNum = 2
                            jtCount = jtCount * addNum
                        Case 2
                            addNum = 4
                            jtCount = 0
                        Case 3
                            addNum = 4
                        Case 4
                            addNum = 2
                            jtCount = jtCount * addNum
                        Case 5
                            addNum = 4
                            jtCount = 0
                        Case 6
                            addNum = 4
                    End Select
                    If jtVal4 > 0 Then
                        cntOL = cntOL + addNum
                        cntOH = cntOH + jtCount
                    End If
                Next

            ' PatternKey2 contributes nothing to either counter.
            Case ColumnNames.PatternKey2()

        End Select

    End Sub

    ''' <summary>
    ''' Rebuilds the segment arrays for one section and fills them only for PatternKey5,
    ''' PatternKey6, PatternKey7 and PatternKey8 at specific section numbers; every other pattern or
    ''' section returns with segCount 0 and zeroed arrays. ptX, ptY and ptZ are indexed as (row,
    ''' corner), with corners 1 to 4 on one layer and 5 to 8 on the other, and sectionNo is passed
    ''' on as the base row.
    ''' </summary>
    Private Shared Sub CollectSegmentPairs(ByVal posMode As Integer, ByVal sectionNo As Integer, ByVal ptX(,) As Double, ByVal ptY(,) As Double, ByVal ptZ(,) As Double,
  ByRef segCount As Integer, ByRef segX(,) As Double, ByRef segY(,) As Double, ByRef segZ(,) As Double, ByRef segKind() As Integer, ByRef segDir() As Integer, ByRef segSide() As Integer)

        Dim dirVal1 As Double
        Dim dirVal2 As Double
        Dim dirVal3 As Double
        Dim dirVal4 As Double
        Dim patName As String = ""
        Dim tosi As String = ""

        If posMode = 0 Then
            patName = SCLib4.NoSpc(FileFormat.ColumnStaticData.TPat)
            SCLib4.NoSpc(FileFormat.ColumnStaticData.TXShape.KEI)
            SCLib4.NoSpc(FileFormat.ColumnStaticData.TYShape.KEI)
        Else
            patName = SCLib4.NoSpc(FileFormat.ColumnStaticData.BPat)
            SCLib4.NoSpc(FileFormat.ColumnStaticData.BXShape.KEI)
            SCLib4.NoSpc(FileFormat.ColumnStaticData.BYShape.KEI)
        End If
        ' tosi is read from the same field whatever posMode is, and only the PatternKey8 branch
        ' consults it.
        tosi = FileFormat.ColumnStaticData.TOSI

        ' ReDim without Preserve discards earlier contents, so any slot a call does not write
        ' stays zero. Rows 1 to 4 hold segments and row 0 is unused, which allows four segments,
        ' the most that two AddIntersectionPoints calls can add.
        segCount = 0
        ReDim segX(4, 8)
        ReDim segY(4, 8)
        ReDim segZ(4, 8)
        ReDim segKind(4)
        ReDim segDir(4)
        ReDim segSide(4)

        Dim otherRow As Integer
        Dim otherA As Integer
        Dim otherB As Integer
        Dim otherC As Integer
        Dim otherD As Integer
        Dim cornerC As Integer
        Dim cornerD As Integer
        Dim cornerA As Integer
        Dim cornerB As Integer
        Dim sideCode As Integer

        ' Both names start equal to PatternKey8 and go to ResolveDirections together with posMode
        ' before any branch compares them.
        Dim dirName1 As String = ColumnNames.PatternKey8()
        Dim dirName2 As String = ColumnNames.PatternKey8()

        ResolveDirections(posMode, dirVal1, dirName1, dirVal2, dirVal3, dirName2, dirVal4)

        Select Case patName
            Case ColumnNames.PatternKey4()

            Case ColumnNames.PatternKey3()

            Case ColumnNames.PatternKey5()
                ' Section 3 is paired with row 5; the side is 4 when either direction name equals
                ' DirectionKey, and otherwise 2 with the mirrored corner set.
                If sectionNo = 3 Then
                    otherRow = 5
                    otherC = 4
                    otherD = 3
                    otherA = 1
                    otherB = 2
                    ' Side 4 uses A=1, B=4, C=2, D=3 and side 2 uses A=3, B=2, C=4, D=1, so the
                    ' intersection plane is built on edge 1-4 for side 4 and on edge 3-2 for side
                    ' 2.
                    If dirName2 = ColumnNames.DirectionKey() Or dirName1 = ColumnNames.DirectionKey() Then
                        sideCode = 4
                        cornerA = 1
                        cornerB = 4
                        cornerC = 2
                        cornerD = 3
                    Else
                        sideCode = 2
                        cornerA = 3
                        cornerB = 2
                        cornerC = 4
                        cornerD = 1
                    End If
                    AddIntersectionPoints(sideCode, sectionNo, otherRow, ptX, ptY, ptZ, cornerA, cornerB, cornerC, cornerD, otherA, otherB, otherC, otherD, segCount, segX, segY, segZ, segKind, segDir, segSide)
                End If

            Case ColumnNames.PatternKey1()

            Case ColumnNames.PatternKey6()
                ' Section 2 is paired with row 4; equal direction names select side 4.
                If sectionNo = 2 Then
                    otherRow = 4
                    otherC = 4
                    otherD = 3
                    otherA = 1
                    otherB = 2
                    If dirName1 = dirName2 Then
                        sideCode = 4
                        cornerA = 1
                        cornerB = 4
                        cornerC = 2
                        cornerD = 3
                    Else
                        sideCode = 2
                        cornerA = 3
                        cornerB = 2
                        cornerC = 4
                        cornerD = 1
                    End If
                    AddIntersectionPoints(sideCode, sectionNo, otherRow, ptX, ptY, ptZ, cornerA, cornerB, cornerC, cornerD, otherA, otherB, otherC, otherD, segCount, segX, segY, segZ, segKind, segDir, segSide)
                End If

            Case ColumnNames.PatternKey7()
                If sectionNo = 4 Then
                    otherRow = 2
                    otherC = 4
                    otherD = 3
                    otherA = 1
                    otherB = 2
                    ' This inverts the PatternKey6 rule: here equal direction names select side 2,
                    ' for section 4 paired with row 2.
                    If dirName1 = dirName2 Then
                        sideCode = 2
                        cornerA = 3
                        cornerB = 2
                        cornerC = 4
                        cornerD = 1
                    Else
                        sideCode = 4
                        cornerA = 1
                        cornerB = 4
                        cornerC = 2
                        cornerD = 3
                    End If
                    AddIntersectionPoints(sideCode, sectionNo, otherRow, ptX, ptY, ptZ, cornerA, cornerB, cornerC, cornerD, otherA, otherB, otherC, otherD, segCount, segX, segY, segZ, segKind, segDir, segSide)
                End If

            Case ColumnNames.PatternKey8()
                ' PatternKey8 makes two calls for one base row, so it can produce up to four
                ' segments. The other-row corner order flips between the calls: A=3, B=4, C=2, D=1
                ' for the first and A=1, B=2, C=4, D=3 for the second.
                If sectionNo = 3 And tosi = ColumnNames.XAxisKey() Then
                    otherRow = 6
                    sideCode = 4
                    otherC = 2
                    otherD = 1
                    otherA = 3
                    otherB = 4
                    cornerA = 1
                    cornerB = 4
                    cornerC = 2
                    cornerD = 3
                    AddIntersectionPoints(sideCode, sectionNo, otherRow, ptX, ptY, ptZ, cornerA, cornerB, cornerC, cornerD, otherA, otherB, otherC, otherD, segCount, segX, segY, segZ, segKind, segDir, segSide)
                    otherRow = 7
                    sideCode = 2
                    otherC = 4
                    otherD = 3
                    otherA = 1
                    otherB = 2
                    cornerA = 3
                    cornerB = 2
                    cornerC = 4
                    cornerD = 1
                    AddIntersectionPoints(sideCode, sectionNo, otherRow, ptX, ptY, ptZ, cornerA, cornerB, cornerC, cornerD, otherA, otherB, otherC, otherD, segCount, segX, segY, segZ, segKind, segDir, segSide)
                ElseIf sectionNo = 6 And tosi = ColumnNames.YAxisKey() Then
                    otherRow = 3
                    sideCode = 2
                    otherC = 2
                    otherD = 1
                    otherA = 3
                    otherB = 4
                    cornerA = 3
                    cornerB = 2
                    cornerC = 4
                    cornerD = 1
                    AddIntersectionPoints(sideCode, sectionNo, otherRow, ptX, ptY, ptZ, cornerA, cornerB, cornerC, cornerD, otherA, otherB, otherC, otherD, segCount, segX, segY, segZ, segKind, segDir, segSide)
                    otherRow = 7
                    sideCode = 4
                    otherC = 4
                    otherD = 3
                    otherA = 1
                    otherB = 2
                    cornerA = 1
                    cornerB = 4
                    cornerC = 2
                    cornerD = 3
                    AddIntersectionPoints(sideCode, sectionNo, otherRow, ptX, ptY, ptZ, cornerA, cornerB, cornerC, cornerD, otherA, otherB, otherC, otherD, segCount, segX, segY, segZ, segKind, segDir, segSide)
                End If

            Case ColumnNames.PatternKey2()

        End Select

    End Sub

    ''' <summary>
    ''' Appends up to two segments that bridge the base row's quad to another row's quad, reading
    ''' both layers of each. The first segment covers the gap on the cornerC side and the second the
    ''' gap on the cornerD side; a zero gap produces no segment for that side.
    ''' </summary>
    Private Shared Sub AddIntersectionPoints(ByVal sideCode As Integer, ByVal baseRow As Integer, ByVal otherRow As Integer, ByVal ptX(,) As Double, ByVal ptY(,) As Double, ByVal ptZ(,) As Double,
  ByVal cornerA As Integer, ByVal cornerB As Integer, ByVal cornerC As Integer, ByVal cornerD As Integer, ByVal otherA As Integer, ByVal otherB As Integer, ByVal otherC As Integer, ByVal otherD As Integer,
  ByRef segCount As Integer, ByRef segX(,) As Double, ByRef segY(,) As Double, ByRef segZ(,) As Double, ByRef segKind() As Integer, ByRef segDir() As Integer, ByRef segSide() As Integer)

        Dim lenFirst As Double = 0
        Dim lenSecond As Double = 0

        ' Example: base cornerC at (0,0,0) and other otherA at (3,4,0) give lenFirst 5; lenSecond
        ' is the matching distance from base cornerD to other otherB, and both are measured on the
        ' first layer only.
        lenFirst = Math.Sqrt((ptX(baseRow, cornerC) - ptX(otherRow, otherA)) ^ 2 + (ptY(baseRow, cornerC) - ptY(otherRow, otherA)) ^ 2 + (ptZ(baseRow, cornerC) - ptZ(otherRow, otherA)) ^ 2)
        lenSecond = Math.Sqrt((ptX(baseRow, cornerD) - ptX(otherRow, otherB)) ^ 2 + (ptY(baseRow, cornerD) - ptY(otherRow, otherB)) ^ 2 + (ptZ(baseRow, cornerD) - ptZ(otherRow, otherB)) ^ 2)

        ' Kinds are written by position before any segment is appended, so when one gap is zero
        ' only slot segCount+1 is marked, matching the single segment that lands there. With
        ' unequal gaps the longer side gets 2 and the shorter 3; for example, lenFirst 5 and
        ' lenSecond 3 give 2 then 3.
        If lenFirst = 0 Or lenSecond = 0 Then
            segKind(segCount + 1) = 2
        ElseIf lenFirst = lenSecond Then
            segKind(segCount + 1) = 2
            segKind(segCount + 2) = 2
        ElseIf lenFirst > lenSecond Then
            segKind(segCount + 1) = 2
            segKind(segCount + 2) = 3
        Else
            segKind(segCount + 1) = 3
            segKind(segCount + 2) = 2
        End If

        Dim planeA As Double
        Dim planeB As Double
        Dim planeC As Double
        Dim planeD As Double
        ' The plane passes through base cornerA and cornerB on the first layer and cornerB+4 on
        ' the second, so it spans both layers; its four coefficients are reused for every
        ' intersection below.
        CoordTool.CalcMartinNewell(ptX(baseRow, cornerA), ptY(baseRow, cornerA), ptZ(baseRow, cornerA), ptX(baseRow, cornerB), ptY(baseRow, cornerB), ptZ(baseRow, cornerB), ptX(baseRow, cornerB + 4), ptY(baseRow, cornerB + 4), ptZ(baseRow, cornerB + 4), planeA, planeB, planeC, planeD)

        Dim crossX As Double
        Dim crossY As Double
        Dim crossZ As Double

        ' Column 0 of segX is set to 8 as a marker and dropped to 0 if any intersection on either
        ' layer fails; nothing sets it back to 8, so a failure on layer 0 sticks even if layer 1
        ' succeeds.
        If lenFirst > 0 Then
            segCount = segCount + 1
            segX(segCount, 0) = 8
            segDir(segCount) = sideCode
            segSide(segCount) = 0
            ' Layer 0 uses corners 1 to 4 and layer 1 uses corners 5 to 8, so each segment fills
            ' all eight corner slots of its row.
            For layer As Integer = 0 To 1
                Dim offset As Integer = 4 * layer
                segX(segCount, cornerC + offset) = ptX(baseRow, cornerC + offset)
                segY(segCount, cornerC + offset) = ptY(baseRow, cornerC + offset)
                segZ(segCount, cornerC + offset) = ptZ(baseRow, cornerC + offset)
                ' The cornerD slot takes the other row's otherA point, closing the gap that
                ' lenFirst measured.
                segX(segCount, cornerD + offset) = ptX(otherRow, otherA + offset)
                segY(segCount, cornerD + offset) = ptY(otherRow, otherA + offset)
                segZ(segCount, cornerD + offset) = ptZ(otherRow, otherA + offset)
                segX(segCount, cornerA + offset) = ptX(baseRow, cornerA + offset)
                segY(segCount, cornerA + offset) = ptY(baseRow, cornerA + offset)
                segZ(segCount, cornerA + offset) = ptZ(baseRow, cornerA + offset)
                ' The line from otherA to otherC on the other row is cut by the base plane, and
                ' the crossing fills the cornerB slot. A result of -1 is treated as no crossing
                ' and leaves that slot at its ReDim value of zero.
                If CoordTool.CalcCrossLinePlane(ptX(otherRow, otherA + offset), ptY(otherRow, otherA + offset), ptZ(otherRow, otherA + offset), ptX(otherRow, otherC + offset), ptY(otherRow, otherC + offset), ptZ(otherRow, otherC + offset), planeA, planeB, planeC, planeD, crossX, crossY, crossZ) <> -1 Then
                    segX(segCount, cornerB + offset) = crossX
                    segY(segCount, cornerB + offset) = crossY
                    segZ(segCount, cornerB + offset) = crossZ
                Else
                    segX(segCount, 0) = 0
                End If
            Next
        End If

        If lenSecond > 0 Then
            segCount = segCount + 1
            segX(segCount, 0) = 8
            segDir(segCount) = sideCode
            ' segSide tells the two halves apart: 0 for the cornerC-side segment and 1 for the
            ' cornerD-side one.
            segSide(segCount) = 1
            For layer As Integer = 0 To 1
                Dim offset As Integer = 4 * layer
                ' This mirrors the first segment: the other row's otherB point goes into cornerC
                ' and base cornerD is kept, while the plane crossing of the line from otherB to
                ' otherD fills cornerA.
                segX(segCount, cornerC + offset) = ptX(otherRow, otherB + offset)
                segY(segCount, cornerC + offset) = ptY(otherRow, otherB + offset)
                segZ(segCount, cornerC + offset) = ptZ(otherRow, otherB + offset)
                segX(segCount, cornerD + offset) = ptX(baseRow, cornerD + offset)
                segY(segCount, cornerD + offset) = ptY(baseRow, cornerD + offset)
                segZ(segCount, cornerD + offset) = ptZ(baseRow, cornerD + offset)
                If CoordTool.CalcCrossLinePlane(ptX(otherRow, otherB + offset), ptY(otherRow, otherB + offset), ptZ(otherRow, otherB + offset), ptX(otherRow, otherD + offset), ptY(otherRow, otherD + offset), ptZ(otherRow, otherD + offset), planeA, planeB, planeC, planeD, crossX, crossY, crossZ) <> -1 Then
                    segX(segCount, cornerA + offset) = crossX
                    segY(segCount, cornerA + offset) = crossY
                    segZ(segCount, cornerA + offset) = crossZ
                Else
                    segX(segCount, 0) = 0
                End If
                ' cornerB is copied from the base row after the intersection test, so it is
                ' written even when the crossing fails.
                segX(segCount, cornerB + offset) = ptX(baseRow, cornerB + offset)
                segY(segCount, cornerB + offset) = ptY(baseRow, cornerB + offset)
                segZ(segCount, cornerB + offset) = ptZ(baseRow, cornerB + offset)
            Next
        End If

    End Sub

End Class
End Namespace
