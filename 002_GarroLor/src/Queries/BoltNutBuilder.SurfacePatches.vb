' Builds surface patch points from stacked row blocks of point arrays. A first pass goes over the
' top slot and two bottom slots, decides which slots are used and how many rows each pattern
' takes, then sizes the outputs. A second pass walks the same row positions and fills one output
' row per used slot, either by copying points or by intersecting edges with planes.
' CoordTool.CalcMartinNewell gives the planes and CalcCrossLinePlane the intersections, whose -1
' result means the point is not replaced. Both passes step nPos back by the previous block when it
' reaches the last row, so they must stay in step.
Option Strict On
Option Explicit On

Imports GarroLor
Namespace Global.Queries
Partial Friend Class BoltNutBuilder

    ''' <summary>
    ''' Reads point blocks from ptX, ptY and ptZ, where each used slot owns nLn rows starting at
    ''' nPos + 1, with points in columns 1 to 8 and a count in column 0 of the block's first row.
    ''' Writes outX, outY and outZ as newly sized arrays with one row per used slot, starting at row
    ''' 1; row 0 is allocated but not written here. Slot choice and patterns come from the shared
    ''' GarroLor.FileFormat data, which is read throughout.
    ''' </summary>
    Friend Shared Sub ComputeSurfacePatches(ByVal ptX(,) As Double, ByVal ptY(,) As Double, ByVal ptZ(,) As Double, ByRef outX(,) As Double, ByRef outY(,) As Double, ByRef outZ(,) As Double)

        ' Row count of each slot's block, indexed by slot 0 to 2; 0 marks a skipped slot, and the
        ' second pass relies on that.
        Dim nLn() As Integer
        ' Which pattern set each slot uses: 0 for the top data (TPat, TXShape, TYShape), 1 for the
        ' bottom data (BPat, BXShape, BYShape).
        Dim nInd() As Integer
        Dim nshap As Integer
        Dim nSize As Integer
        Dim nYMax As Integer
        Dim nPos As Integer
        ' Row length of the last block that advanced nPos, used by the step-back rule.
        Dim nLast As Integer
        Dim nCnt As Integer
        Dim nRow As Integer
        Dim strPat As String
        Dim strShape1 As String
        Dim strShape2 As String
        Dim strDir1 As String
        Dim strDir2 As String
        Dim nbase As Integer
        Dim nXCnts As Integer
        Dim nLoop As Integer
        Dim nCol As Integer
        Dim nStep As Integer
        Dim nOfs As Integer
        Dim nIdx1 As Integer
        Dim nIdx2 As Integer
        Dim nIdx3 As Integer
        Dim nIdx4 As Integer
        Dim nSrc As Integer
        Dim nFrom As Integer
        Dim nTo As Integer
        Dim nSide As Integer
        Dim nDst As Integer
        Dim nRet As Integer
        Dim nSeg As Integer
        Dim nEdge1 As Integer
        Dim nEdge2 As Integer
        Dim nEdge3 As Integer
        Dim dDir1 As Double
        Dim dDir2 As Double
        Dim dDir3 As Double
        Dim dDir4 As Double
        Dim dPln1A As Double
        Dim dPln1B As Double
        Dim dPln1C As Double
        Dim dPln1D As Double
        Dim dPln2A As Double
        Dim dPln2B As Double
        Dim dPln2C As Double
        Dim dPln2D As Double
        Dim dPln3A As Double
        Dim dPln3B As Double
        Dim dPln3C As Double
        Dim dPln3D As Double
        Dim dPln4A As Double
        Dim dPln4B As Double
        Dim dPln4C As Double
        Dim dPln4D As Double
        Dim dPln5A As Double
        Dim dPln5B As Double
        Dim dPln5C As Double
        Dim dPln5D As Double
        Dim dPln6A As Double
        Dim dPln6B As Double
        Dim dPln6C As Double
        Dim dPln6D As Double
        Dim dPln7A As Double
        Dim dPln7B As Double
        Dim dPln7C As Double
        Dim dPln7D As Double
        Dim dPt1X As Double
        Dim dPt1Y As Double
        Dim dPt1Z As Double
        Dim dPt2X As Double
        Dim dPt2Y As Double
        Dim dPt2Z As Double
        Dim dPt3X As Double
        Dim dPt3Y As Double
        Dim dPt3Z As Double
        Dim dPt4X As Double
        Dim dPt4Y As Double
        Dim dPt4Z As Double
        Dim dPt5X As Double
        Dim dPt5Y As Double
        Dim dPt5Z As Double
        Dim dLen1 As Double
        Dim dLen2 As Double

        strPat = ""
        strShape1 = ""
        strShape2 = ""

        ' Exits when ptX has no row beyond 0 and leaves outX, outY and outZ as the caller passed
        ' them. It also guarantees that slot 0 never takes the step-back branch below, which has
        ' no earlier slot to step back by.
        If UBound(ptX, 1) = 0 Then Exit Sub

        ' ReDim zero-fills both arrays, so a slot skipped by Continue For keeps nLn at 0.
        ReDim nLn(2)
        ReDim nInd(2)
        nXCnts = 0
        nYMax = 0
        nPos = 0
        nSize = 0

        For nshap = 0 To 2

            ' Slot 0 always uses the top pattern; slots 1 and 2 both use the bottom pattern but
            ' each is gated by its own condition.
            Select Case nshap
                Case 0
                    strPat = SCLib4.NoSpc(GarroLor.FileFormat.ColumnStaticData.TPat)
                    nInd(nshap) = 0
                Case 1
                    strPat = SCLib4.NoSpc(GarroLor.FileFormat.ColumnStaticData.BPat)
                    nInd(nshap) = 1
                    ' The joint slot is used only when the joint flag is set and the joint
                    ' position is above ANKSB, or there is no base-plate data.
                    If GarroLor.FileFormat.ColumnHaiData.Joint.Flag = 0 OrElse (GarroLor.FileFormat.BasePlateStaticData IsNot Nothing AndAlso GarroLor.FileFormat.ColumnHaiData.Joint.Pos <= GarroLor.FileFormat.BasePlateStaticData.ANKSB) Then
                        ' A skipped slot has already had nInd set, but its nLn stays 0, so the
                        ' second pass ignores it.
                        Continue For
                    End If
                Case 2
                    strPat = SCLib4.NoSpc(GarroLor.FileFormat.ColumnStaticData.BPat)
                    nInd(nshap) = 1
                    ' Slot 2 is used only when base-plate data exists and its ANKSB is non-zero.
                    If GarroLor.FileFormat.BasePlateStaticData Is Nothing OrElse GarroLor.FileFormat.BasePlateStaticData.ANKSB = 0.0# Then
                        Continue For
                    End If
            End Select

            ' Maps the pattern to the number of rows its block takes in ptX. A pattern that
            ' matches no case leaves nbase as it was, which is 0 on the first slot.
            Select Case strPat
                Case ColumnNames.amn()
                    nbase = 3
                Case ColumnNames.aoj(), ColumnNames.aok()
                    nbase = 4
                Case ColumnNames.alx()
                    nbase = 4
                Case ColumnNames.alk()
                    nbase = 2
                Case ColumnNames.amy(), ColumnNames.akw()
                    nbase = 5
                Case ColumnNames.vw()
                    nbase = 7
            End Select

            If nshap = 1 And nSize + nbase > UBound(ptX, 1) Then
                strPat = SCLib4.NoSpc(GarroLor.FileFormat.ColumnStaticData.BPat)
                nInd(nshap) = 1
                Select Case strPat
                    Case ColumnNames.amn()
                        nbase = 3
                    Case ColumnNames.aoj(), ColumnNames.aok()
                        nbase = 4
                    Case ColumnNames.alx()
                        nbase = 4
                    Case ColumnNames.alk()
                        nbase = 2
                    Case ColumnNames.amy(), ColumnNames.akw()
                        nbase = 5
                    Case ColumnNames.vw()
                        nbase = 7
                End Select
            End If

            ' Only slots that pass their gate reach here, so nXCnts counts the used slots and
            ' becomes the last output row index.
            nLn(nshap) = nbase
            nSize = nSize + nbase
            nXCnts = nXCnts + 1

            ' If the previous block ended on the last row of ptX, this slot steps back by the
            ' last used slot's length and reuses its rows. For example, with a single 4-row top
            ' block and an upper bound of 4, nPos is 4 after the top, so the bottom slot reads
            ' rows 1 to 4 again.
            If nPos >= ptX.GetUpperBound(0) Then
                nPos = nPos - nLast
            End If

            ' Column 0 of a block's first row holds a count; CInt rounds it, and -1 is read as 4.
            ' The largest count across used slots sizes the second output dimension, so counts 8
            ' and -1 give nYMax 8.
            nCnt = CInt(ptX(nPos + 1, 0))
            If nCnt = -1 Then nCnt = 4

            If nYMax < nCnt Then nYMax = nCnt

            nPos = nPos + nLn(nshap)
            nLast = nLn(nshap)

        Next nshap

        ' Output rows run 0 to nXCnts and columns 0 to nYMax; the ReDim discards whatever the
        ' caller passed in.
        ReDim outX(nXCnts, nYMax)
        ReDim outY(nXCnts, nYMax)
        ReDim outZ(nXCnts, nYMax)

        ' The second pass must walk nPos exactly as the first did so each slot reads the same
        ' block; nbase now counts output rows from 1.
        nbase = 0
        nPos = 0
        nLast = 0

        For nshap = 0 To 2

            ' Slots left at length 0 by the first pass get no output row, so output rows stay
            ' packed in slot order.
            If nLn(nshap) <> 0 Then

                Select Case nInd(nshap)
                    Case 0
                        strPat = SCLib4.NoSpc(GarroLor.FileFormat.ColumnStaticData.TPat)
                        strShape1 = SCLib4.NoSpc(GarroLor.FileFormat.ColumnStaticData.TXShape.KEI)
                        strShape2 = SCLib4.NoSpc(GarroLor.FileFormat.ColumnStaticData.TYShape.KEI)
                    Case 1
                        strPat = SCLib4.NoSpc(GarroLor.FileFormat.ColumnStaticData.BPat)
                        strShape1 = SCLib4.NoSpc(GarroLor.FileFormat.ColumnStaticData.BXShape.KEI)
                        strShape2 = SCLib4.NoSpc(GarroLor.FileFormat.ColumnStaticData.BYShape.KEI)
                End Select

                nbase = nbase + 1

                ' Same step-back rule as the first pass; changing one without the other would make
                ' a slot read a different block from the one its count came from.
                If nPos >= ptX.GetUpperBound(0) Then
                    nPos = nPos - nLast
                End If

                ' Column 0 records the block's raw count in outX and the slot number 0, 1 or 2 in
                ' outY, which tells top and bottom rows apart.
                outX(nbase, 0) = ptX(nPos + 1, 0)
                outY(nbase, 0) = nshap

                ' Both direction strings start as vw() and are passed to ResolveDirections with
                ' the slot number; the patterns below compare them against apa().
                strDir1 = ColumnNames.vw()

                strDir2 = ColumnNames.vw()

                Call ResolveDirections(nshap, dDir1, strDir1, dDir2, dDir3, strDir2, dDir4)

                ' Each pattern fills columns 1 to 4 for the first point set (nLoop 0) and 5 to 8
                ' for the second (nLoop 1), except alk, which fills columns 0 to 4. A pattern that
                ' matches no case writes nothing past column 0.
                Select Case strPat
                    Case ColumnNames.amn(), ColumnNames.alx()
                        ' Plain copy: columns 1, 2, 5 and 6 come from the block's first row and
                        ' columns 3, 4, 7 and 8 from its second row.
                        nLoop = 0
                        Do

                            For nCol = 1 To 4
                                If nCol < 3 Then
                                    nRow = 1 + nPos
                                Else
                                    nRow = 2 + nPos
                                End If

                                ' For example, nLoop 1 and nCol 3 copy ptX(2 + nPos, 7) into
                                ' outX(nbase, 7).
                                outX(nbase, nCol + 4 * nLoop) = ptX(nRow, nCol + 4 * nLoop)

                                outY(nbase, nCol + 4 * nLoop) = ptY(nRow, nCol + 4 * nLoop)

                                outZ(nbase, nCol + 4 * nLoop) = ptZ(nRow, nCol + 4 * nLoop)
                            Next nCol
                            nLoop = nLoop + 1
                        Loop Until nLoop > 1

                    Case ColumnNames.alk()
                        ' Copies columns 0 to 4 of the block's single first row.
                        nLoop = 0
                        Do

                            ' Starting at column 0 writes outX's count again with the same value,
                            ' but replaces the slot number in outY(nbase, 0) with ptY(1 + nPos,
                            ' 0).
                            outX(nbase, nLoop) = ptX(1 + nPos, nLoop)

                            outY(nbase, nLoop) = ptY(1 + nPos, nLoop)

                            outZ(nbase, nLoop) = ptZ(1 + nPos, nLoop)

                            nLoop = nLoop + 1
                        Loop Until nLoop > 4

                    Case ColumnNames.amy()
                        ' bSwap is set when the first shape is amn, anl, anm or ann and the second
                        ' direction is apa, or when the second shape is in that set and the first
                        ' direction is apa.
                        Dim bSwap As Boolean = False
                        If strShape1 = ColumnNames.amn() OrElse strShape1 = ColumnNames.anl() OrElse strShape1 = ColumnNames.anm() OrElse strShape1 = ColumnNames.ann() Then
                            If strDir2 = ColumnNames.apa() Then
                                bSwap = True
                            End If
                        End If

                        If strShape2 = ColumnNames.amn() OrElse strShape2 = ColumnNames.anl() OrElse strShape2 = ColumnNames.anm() OrElse strShape2 = ColumnNames.ann() Then
                            If strDir1 = ColumnNames.apa() Then
                                bSwap = True
                            End If
                        End If

                        ' Plane 1 is built from columns 3, 4 and 8 of the block's fourth row; the
                        ' copied points are then replaced by edge intersections with it.
                        Call GarroLor.CoordTool.CalcMartinNewell(ptX(4 + nPos, 3), ptY(4 + nPos, 3), ptZ(4 + nPos, 3), ptX(4 + nPos, 4), ptY(4 + nPos, 4), ptZ(4 + nPos, 4), ptX(4 + nPos, 8), ptY(4 + nPos, 8), ptZ(4 + nPos, 8), dPln1A, dPln1B, dPln1C, dPln1D)

                        nLoop = 0
                        Do

                            For nCol = 1 To 4
                                If nCol < 3 Then
                                    nRow = 1 + nPos
                                Else
                                    nRow = 2 + nPos
                                End If

                                outX(nbase, nCol + 4 * nLoop) = ptX(nRow, nCol + 4 * nLoop)

                                outY(nbase, nCol + 4 * nLoop) = ptY(nRow, nCol + 4 * nLoop)

                                outZ(nbase, nCol + 4 * nLoop) = ptZ(nRow, nCol + 4 * nLoop)

                            Next nCol

                            ' nStep 1 and 3 pick the edges between columns 1 and 2 and between 3
                            ' and 4, plus 4 on the second pass. Step 1 writes the hit into nIdx2
                            ' and step 3 into nIdx1, as they stand after the optional SwapValue
                            ' call. Without bSwap, nLoop 1 and nStep 1 intersect the edge from
                            ' column 5 to 6 with plane 1 and overwrite column 6.
                            For nStep = 1 To 3 Step 2

                                nIdx1 = nStep + 4 * nLoop
                                nIdx2 = nStep + 1 + 4 * nLoop

                                If bSwap = True Then Call GarroLor.CoordTool.SwapValue(nIdx1, nIdx2)

                                ' A -1 result leaves the copied point in place.
                                If GarroLor.CoordTool.CalcCrossLinePlane(outX(nbase, nIdx1), outY(nbase, nIdx1), outZ(nbase, nIdx1), outX(nbase, nIdx2), outY(nbase, nIdx2), outZ(nbase, nIdx2), dPln1A, dPln1B, dPln1C, dPln1D, dPt1X, dPt1Y, dPt1Z) <> -1 Then
                                    Select Case nStep
                                        Case 1
                                            outX(nbase, nIdx2) = dPt1X
                                            outY(nbase, nIdx2) = dPt1Y
                                            outZ(nbase, nIdx2) = dPt1Z
                                        Case 3
                                            outX(nbase, nIdx1) = dPt1X
                                            outY(nbase, nIdx1) = dPt1Y
                                            outZ(nbase, nIdx1) = dPt1Z
                                    End Select
                                End If

                            Next nStep
                            nLoop = nLoop + 1
                        Loop Until nLoop > 1

                    Case ColumnNames.akw()
                        ' Three planes from the block's fourth row: plane 2 through columns 3, 4
                        ' and 8, plane 3 through 4, 1 and 5, and plane 4 through 3, 2 and 6.
                        Call GarroLor.CoordTool.CalcMartinNewell(ptX(4 + nPos, 3), ptY(4 + nPos, 3), ptZ(4 + nPos, 3), ptX(4 + nPos, 4), ptY(4 + nPos, 4), ptZ(4 + nPos, 4), ptX(4 + nPos, 8), ptY(4 + nPos, 8), ptZ(4 + nPos, 8), dPln2A, dPln2B, dPln2C, dPln2D)

                        Call GarroLor.CoordTool.CalcMartinNewell(ptX(4 + nPos, 4), ptY(4 + nPos, 4), ptZ(4 + nPos, 4), ptX(4 + nPos, 1), ptY(4 + nPos, 1), ptZ(4 + nPos, 1), ptX(4 + nPos, 5), ptY(4 + nPos, 5), ptZ(4 + nPos, 5), dPln3A, dPln3B, dPln3C, dPln3D)

                        Call GarroLor.CoordTool.CalcMartinNewell(ptX(4 + nPos, 3), ptY(4 + nPos, 3), ptZ(4 + nPos, 3), ptX(4 + nPos, 2), ptY(4 + nPos, 2), ptZ(4 + nPos, 2), ptX(4 + nPos, 6), ptY(4 + nPos, 6), ptZ(4 + nPos, 6), dPln4A, dPln4B, dPln4C, dPln4D)

                        nLoop = 0
                        Do
                            ' nSrc first serves as a row offset (1 or 2) for the copy and is then
                            ' reused below as a column index into the fourth row.
                            nSrc = 0

                            For nCol = 1 To 4

                                If nCol < 3 Then
                                    nSrc = 1
                                Else
                                    nSrc = 2
                                End If

                                outX(nbase, nCol + 4 * nLoop) = ptX(nSrc + nPos, nCol + 4 * nLoop)

                                outY(nbase, nCol + 4 * nLoop) = ptY(nSrc + nPos, nCol + 4 * nLoop)

                                outZ(nbase, nCol + 4 * nLoop) = ptZ(nSrc + nPos, nCol + 4 * nLoop)

                            Next nCol

                            ' Only four index sets (nSrc, nFrom, nTo, nSide, nDst) occur. With the
                            ' first shape in the amn, anl, anm, ann set: both directions apa gives
                            ' (4,3,4,2,1), only the first gives (3,4,3,1,2), only the second
                            ' (3,2,1,3,4) and neither (4,1,2,4,3). Otherwise: both gives
                            ' (3,2,1,3,4), only the second (4,1,2,4,3), only the first (4,3,4,2,1)
                            ' and neither (3,4,3,1,2).
                            If strShape1 = ColumnNames.amn() OrElse strShape1 = ColumnNames.anl() OrElse strShape1 = ColumnNames.anm() OrElse strShape1 = ColumnNames.ann() Then
                                If strDir1 = ColumnNames.apa() Then
                                    If strDir2 = ColumnNames.apa() Then
                                        nSrc = 4
                                        nFrom = 3
                                        nTo = 4
                                        nSide = 2
                                        nDst = 1
                                    Else
                                        nSrc = 3
                                        nFrom = 4
                                        nTo = 3
                                        nSide = 1
                                        nDst = 2
                                    End If

                                ElseIf strDir2 = ColumnNames.apa() Then
                                    nSrc = 3
                                    nFrom = 2
                                    nTo = 1
                                    nSide = 3
                                    nDst = 4
                                Else
                                    nSrc = 4
                                    nFrom = 1
                                    nTo = 2
                                    nSide = 4
                                    nDst = 3
                                End If
                            ElseIf strDir2 = ColumnNames.apa() Then
                                If strDir1 = ColumnNames.apa() Then
                                    nSrc = 3
                                    nFrom = 2
                                    nTo = 1
                                    nSide = 3
                                    nDst = 4
                                Else
                                    nSrc = 4
                                    nFrom = 1
                                    nTo = 2
                                    nSide = 4
                                    nDst = 3
                                End If
                            ElseIf strDir1 = ColumnNames.apa() Then
                                nSrc = 4
                                nFrom = 3
                                nTo = 4
                                nSide = 2
                                nDst = 1
                            Else
                                nSrc = 3
                                nFrom = 4
                                nTo = 3
                                nSide = 1
                                nDst = 2
                            End If

                            ' The edge from nFrom to nTo is cut by plane 2 and the hit replaces
                            ' the nTo point. With (4,3,4,2,1) on nLoop 0, column 4 moves onto
                            ' plane 2, column 1 takes the fourth row's column 4, and the edge from
                            ' column 3 to 2 is cut by plane 3 to replace column 2.
                            If GarroLor.CoordTool.CalcCrossLinePlane(outX(nbase, nFrom + 4 * nLoop), outY(nbase, nFrom + 4 * nLoop), outZ(nbase, nFrom + 4 * nLoop), outX(nbase, nTo + 4 * nLoop), outY(nbase, nTo + 4 * nLoop), outZ(nbase, nTo + 4 * nLoop), dPln2A, dPln2B, dPln2C, dPln2D, dPt2X, dPt2Y, dPt2Z) <> -1 Then
                                outX(nbase, nTo + 4 * nLoop) = dPt2X
                                outY(nbase, nTo + 4 * nLoop) = dPt2Y
                                outZ(nbase, nTo + 4 * nLoop) = dPt2Z
                            End If

                            ' The nDst column comes straight from the fourth row at column nSrc;
                            ' in every set nDst differs from nFrom, so the later intersection
                            ' still starts from the copied nFrom point.
                            outX(nbase, nDst + 4 * nLoop) = ptX(4 + nPos, nSrc + 4 * nLoop)

                            outY(nbase, nDst + 4 * nLoop) = ptY(4 + nPos, nSrc + 4 * nLoop)

                            outZ(nbase, nDst + 4 * nLoop) = ptZ(4 + nPos, nSrc + 4 * nLoop)

                            ' Starting at -1 means no replacement unless one of the two
                            ' intersections below is run and succeeds.
                            nRet = -1

                            ' nSrc 3 pairs with plane 4 and nSrc 4 with plane 3.
                            If nSrc = 3 Then
                                nRet = GarroLor.CoordTool.CalcCrossLinePlane(outX(nbase, nFrom + 4 * nLoop), outY(nbase, nFrom + 4 * nLoop), outZ(nbase, nFrom + 4 * nLoop), outX(nbase, nSide + 4 * nLoop), outY(nbase, nSide + 4 * nLoop), outZ(nbase, nSide + 4 * nLoop), dPln4A, dPln4B, dPln4C, dPln4D, dPt2X, dPt2Y, dPt2Z)
                            End If

                            If nSrc = 4 Then
                                nRet = GarroLor.CoordTool.CalcCrossLinePlane(outX(nbase, nFrom + 4 * nLoop), outY(nbase, nFrom + 4 * nLoop), outZ(nbase, nFrom + 4 * nLoop), outX(nbase, nSide + 4 * nLoop), outY(nbase, nSide + 4 * nLoop), outZ(nbase, nSide + 4 * nLoop), dPln3A, dPln3B, dPln3C, dPln3D, dPt2X, dPt2Y, dPt2Z)
                            End If

                            If nRet <> -1 Then
                                outX(nbase, nSide + 4 * nLoop) = dPt2X
                                outY(nbase, nSide + 4 * nLoop) = dPt2Y
                                outZ(nbase, nSide + 4 * nLoop) = dPt2Z
                            End If

                            nLoop = nLoop + 1
                        Loop Until nLoop > 1

                    Case ColumnNames.aoj()
                        ' Columns 1 and 3 are set only from intersections here, so a -1 result
                        ' leaves them at the 0 that ReDim gave them.
                        nLoop = 0
                        Do
                            nOfs = 4 * nLoop
                            Dim bFlip As Boolean = False

                            ' When exactly one direction is apa the indices are 3, 4 and 2 with
                            ' bFlip set; when both or neither are, they are 4, 3 and 1 without it,
                            ' each plus nOfs.
                            If strDir1 = ColumnNames.apa() Then
                                If strDir2 = ColumnNames.apa() Then
                                    nIdx1 = 4 + nOfs
                                    nIdx2 = 3 + nOfs
                                    nIdx3 = 1 + nOfs
                                    bFlip = False
                                Else
                                    nIdx1 = 3 + nOfs
                                    nIdx2 = 4 + nOfs
                                    nIdx3 = 2 + nOfs
                                    bFlip = True
                                End If
                            ElseIf strDir2 = ColumnNames.apa() Then
                                nIdx1 = 3 + nOfs
                                nIdx2 = 4 + nOfs
                                nIdx3 = 2 + nOfs
                                bFlip = True
                            Else
                                nIdx1 = 4 + nOfs
                                nIdx2 = 3 + nOfs
                                nIdx3 = 1 + nOfs
                                bFlip = False
                            End If

                            ' Plane 5 starts as the plane through columns 3, 4 and 8 of the first
                            ' row; these columns do not add nOfs, so both passes start from the
                            ' same plane.
                            Call GarroLor.CoordTool.CalcMartinNewell(ptX(1 + nPos, 3), ptY(1 + nPos, 3), ptZ(1 + nPos, 3), ptX(1 + nPos, 4), ptY(1 + nPos, 4), ptZ(1 + nPos, 4), ptX(1 + nPos, 8), ptY(1 + nPos, 8), ptZ(1 + nPos, 8), dPln5A, dPln5B, dPln5C, dPln5D)

                            ' Column 1 + nOfs becomes the point where the third row's edge from
                            ' nIdx1 to nIdx2 meets plane 5.
                            If GarroLor.CoordTool.CalcCrossLinePlane(ptX(3 + nPos, nIdx1), ptY(3 + nPos, nIdx1), ptZ(3 + nPos, nIdx1), ptX(3 + nPos, nIdx2), ptY(3 + nPos, nIdx2), ptZ(3 + nPos, nIdx2), dPln5A, dPln5B, dPln5C, dPln5D, dPt3X, dPt3Y, dPt3Z) <> -1 Then
                                outX(nbase, 1 + nOfs) = dPt3X
                                outY(nbase, 1 + nOfs) = dPt3Y
                                outZ(nbase, 1 + nOfs) = dPt3Z
                            End If

                            ' dLen1 is the full length of the second row's edge from column 4 to
                            ' column 1, plus nOfs.
                            dLen1 = Math.Sqrt((ptX(2 + nPos, 4 + nOfs) - ptX(2 + nPos, 1 + nOfs)) ^ 2.0# + (ptY(2 + nPos, 4 + nOfs) - ptY(2 + nPos, 1 + nOfs)) ^ 2.0# + (ptZ(2 + nPos, 4 + nOfs) - ptZ(2 + nPos, 1 + nOfs)) ^ 2.0#)

                            ' nIdx4 is nIdx3's counterpart in the other point set: +4 on the first
                            ' pass and -4 on the second.
                            If nLoop = 0 Then
                                nIdx4 = nIdx3 + 4
                            Else
                                nIdx4 = nIdx3 - 4
                            End If

                            ' Plane 5 is rebuilt through the third row's points nIdx1, nIdx3 and
                            ' nIdx4.
                            Call GarroLor.CoordTool.CalcMartinNewell(ptX(3 + nPos, nIdx1), ptY(3 + nPos, nIdx1), ptZ(3 + nPos, nIdx1), ptX(3 + nPos, nIdx3), ptY(3 + nPos, nIdx3), ptZ(3 + nPos, nIdx3), ptX(3 + nPos, nIdx4), ptY(3 + nPos, nIdx4), ptZ(3 + nPos, nIdx4), dPln5A, dPln5B, dPln5C, dPln5D)

                            If GarroLor.CoordTool.CalcCrossLinePlane(ptX(2 + nPos, 4 + nOfs), ptY(2 + nPos, 4 + nOfs), ptZ(2 + nPos, 4 + nOfs), ptX(2 + nPos, 1 + nOfs), ptY(2 + nPos, 1 + nOfs), ptZ(2 + nPos, 1 + nOfs), dPln5A, dPln5B, dPln5C, dPln5D, dPt3X, dPt3Y, dPt3Z) <> -1 Then

                                dLen2 = Math.Sqrt((ptX(2 + nPos, 4 + nOfs) - dPt3X) ^ 2.0# + (ptY(2 + nPos, 4 + nOfs) - dPt3Y) ^ 2.0# + (ptZ(2 + nPos, 4 + nOfs) - dPt3Z) ^ 2.0#)

                                ' If the hit lies closer to the column 4 end than the edge is
                                ' long, plane 5 is replaced by the second row's plane through
                                ' columns 1, 2 and 6, again without nOfs. An edge of length 10
                                ' with a hit 3 from column 4 switches planes; a hit 12 away keeps
                                ' the rebuilt one.
                                If dLen1 > dLen2 Then
                                    Call GarroLor.CoordTool.CalcMartinNewell(ptX(2 + nPos, 1), ptY(2 + nPos, 1), ptZ(2 + nPos, 1), ptX(2 + nPos, 2), ptY(2 + nPos, 2), ptZ(2 + nPos, 2), ptX(2 + nPos, 6), ptY(2 + nPos, 6), ptZ(2 + nPos, 6), dPln5A, dPln5B, dPln5C, dPln5D)
                                End If

                            End If

                            ' nIdx3 becomes nIdx2's neighbour: 2 + nOfs when nIdx2 is 3 + nOfs,
                            ' otherwise 1 + nOfs, since nIdx2 is then 4 + nOfs.
                            If nIdx2 = 3 + nOfs Then
                                nIdx3 = nIdx2 - 1
                            Else
                                nIdx3 = nIdx2 - 4 + 1
                            End If

                            ' Column 3 + nOfs becomes the point where the first row's edge from
                            ' nIdx2 to nIdx3 meets the chosen plane.
                            If GarroLor.CoordTool.CalcCrossLinePlane(ptX(1 + nPos, nIdx2), ptY(1 + nPos, nIdx2), ptZ(1 + nPos, nIdx2), ptX(1 + nPos, nIdx3), ptY(1 + nPos, nIdx3), ptZ(1 + nPos, nIdx3), dPln5A, dPln5B, dPln5C, dPln5D, dPt3X, dPt3Y, dPt3Z) <> -1 Then
                                outX(nbase, 3 + nOfs) = dPt3X
                                outY(nbase, 3 + nOfs) = dPt3Y
                                outZ(nbase, 3 + nOfs) = dPt3Z
                            End If

                            ' The SwapValue call comes after all intersections, so it only affects
                            ' which columns are copied into 2 + nOfs and 4 + nOfs. With neither
                            ' direction apa and nLoop 1, the indices are 8, 7 and 5 with nIdx4 1,
                            ' nIdx3 later becomes 6, column 6 gets the third row's column 8 and
                            ' column 8 gets the first row's column 7.
                            If bFlip = True Then Call GarroLor.CoordTool.SwapValue(nIdx1, nIdx2)

                            outX(nbase, 2 + nOfs) = ptX(3 + nPos, nIdx1)

                            outY(nbase, 2 + nOfs) = ptY(3 + nPos, nIdx1)

                            outZ(nbase, 2 + nOfs) = ptZ(3 + nPos, nIdx1)

                            outX(nbase, 4 + nOfs) = ptX(1 + nPos, nIdx2)

                            outY(nbase, 4 + nOfs) = ptY(1 + nPos, nIdx2)

                            outZ(nbase, 4 + nOfs) = ptZ(1 + nPos, nIdx2)

                            nLoop = nLoop + 1
                        Loop Until nLoop > 1

                    Case ColumnNames.aok()
                        ' Same steps as aoj, with rows 3, 1 and 4 in the roles aoj gives rows 1, 3
                        ' and 2, using plane 6. Column 4 + nOfs is copied and the other three
                        ' columns come from intersections; no SwapValue call is made.
                        nLoop = 0
                        Do

                            nOfs = 4 * nLoop

                            ' The index choice is the reverse of aoj: both or neither apa gives 3,
                            ' 4 and 2, exactly one gives 4, 3 and 1, each plus nOfs.
                            If strDir1 = ColumnNames.apa() Then
                                If strDir2 = ColumnNames.apa() Then
                                    nIdx1 = 3 + nOfs
                                    nIdx2 = 4 + nOfs
                                    nIdx3 = 2 + nOfs
                                Else
                                    nIdx1 = 4 + nOfs
                                    nIdx2 = 3 + nOfs
                                    nIdx3 = 1 + nOfs
                                End If
                            ElseIf strDir2 = ColumnNames.apa() Then
                                nIdx1 = 4 + nOfs
                                nIdx2 = 3 + nOfs
                                nIdx3 = 1 + nOfs
                            Else
                                nIdx1 = 3 + nOfs
                                nIdx2 = 4 + nOfs
                                nIdx3 = 2 + nOfs
                            End If

                            Call GarroLor.CoordTool.CalcMartinNewell(ptX(3 + nPos, 3), ptY(3 + nPos, 3), ptZ(3 + nPos, 3), ptX(3 + nPos, 4), ptY(3 + nPos, 4), ptZ(3 + nPos, 4), ptX(3 + nPos, 8), ptY(3 + nPos, 8), ptZ(3 + nPos, 8), dPln6A, dPln6B, dPln6C, dPln6D)

                            ' A -1 result here, or in the two intersections further down, leaves
                            ' that column at 0.
                            If GarroLor.CoordTool.CalcCrossLinePlane(ptX(1 + nPos, nIdx1), ptY(1 + nPos, nIdx1), ptZ(1 + nPos, nIdx1), ptX(1 + nPos, nIdx2), ptY(1 + nPos, nIdx2), ptZ(1 + nPos, nIdx2), dPln6A, dPln6B, dPln6C, dPln6D, dPt4X, dPt4Y, dPt4Z) <> -1 Then
                                outX(nbase, 1 + nOfs) = dPt4X
                                outY(nbase, 1 + nOfs) = dPt4Y
                                outZ(nbase, 1 + nOfs) = dPt4Z
                            End If

                            outX(nbase, 4 + nOfs) = ptX(3 + nPos, nIdx2)

                            outY(nbase, 4 + nOfs) = ptY(3 + nPos, nIdx2)

                            outZ(nbase, 4 + nOfs) = ptZ(3 + nPos, nIdx2)

                            ' dLen1 is the fourth row's edge length between columns 4 and 1, plus
                            ' nOfs; a hit on the rebuilt plane nearer than that to column 4
                            ' switches plane 6 to the fourth row's columns 1, 2 and 6.
                            dLen1 = Math.Sqrt((ptX(4 + nPos, 4 + nOfs) - ptX(4 + nPos, 1 + nOfs)) ^ 2.0# + (ptY(4 + nPos, 4 + nOfs) - ptY(4 + nPos, 1 + nOfs)) ^ 2.0# + (ptZ(4 + nPos, 4 + nOfs) - ptZ(4 + nPos, 1 + nOfs)) ^ 2.0#)

                            If nLoop = 0 Then
                                nIdx4 = nIdx3 + 4
                            Else
                                nIdx4 = nIdx3 - 4
                            End If

                            Call GarroLor.CoordTool.CalcMartinNewell(ptX(1 + nPos, nIdx1), ptY(1 + nPos, nIdx1), ptZ(1 + nPos, nIdx1), ptX(1 + nPos, nIdx3), ptY(1 + nPos, nIdx3), ptZ(1 + nPos, nIdx3), ptX(1 + nPos, nIdx4), ptY(1 + nPos, nIdx4), ptZ(1 + nPos, nIdx4), dPln6A, dPln6B, dPln6C, dPln6D)

                            If GarroLor.CoordTool.CalcCrossLinePlane(ptX(4 + nPos, 4 + nOfs), ptY(4 + nPos, 4 + nOfs), ptZ(4 + nPos, 4 + nOfs), ptX(4 + nPos, 1 + nOfs), ptY(4 + nPos, 1 + nOfs), ptZ(4 + nPos, 1 + nOfs), dPln6A, dPln6B, dPln6C, dPln6D, dPt4X, dPt4Y, dPt4Z) <> -1 Then
                                dLen2 = Math.Sqrt((ptX(4 + nPos, 4 + nOfs) - dPt4X) ^ 2.0# + (ptY(4 + nPos, 4 + nOfs) - dPt4Y) ^ 2.0# + (ptZ(4 + nPos, 4 + nOfs) - dPt4Z) ^ 2.0#)

                                If dLen1 > dLen2 Then
                                    Call GarroLor.CoordTool.CalcMartinNewell(ptX(4 + nPos, 1), ptY(4 + nPos, 1), ptZ(4 + nPos, 1), ptX(4 + nPos, 2), ptY(4 + nPos, 2), ptZ(4 + nPos, 2), ptX(4 + nPos, 6), ptY(4 + nPos, 6), ptZ(4 + nPos, 6), dPln6A, dPln6B, dPln6C, dPln6D)
                                End If
                            End If

                            ' As in aoj, nIdx3 becomes 2 + nOfs or 1 + nOfs, the column next to
                            ' nIdx2.
                            If nIdx2 = 3 + nOfs Then
                                nIdx3 = nIdx2 - 1
                            Else
                                nIdx3 = nIdx2 - 4 + 1
                            End If

                            If GarroLor.CoordTool.CalcCrossLinePlane(ptX(3 + nPos, nIdx2), ptY(3 + nPos, nIdx2), ptZ(3 + nPos, nIdx2), ptX(3 + nPos, nIdx3), ptY(3 + nPos, nIdx3), ptZ(3 + nPos, nIdx3), dPln6A, dPln6B, dPln6C, dPln6D, dPt4X, dPt4Y, dPt4Z) <> -1 Then
                                outX(nbase, 3 + nOfs) = dPt4X
                                outY(nbase, 3 + nOfs) = dPt4Y
                                outZ(nbase, 3 + nOfs) = dPt4Z
                            End If

                            ' Column 2 + nOfs comes from the first row's edge between nIdx2 and
                            ' nIdx1 cut by the final plane 6, the same edge that set column 1
                            ' against the starting plane.
                            If GarroLor.CoordTool.CalcCrossLinePlane(ptX(1 + nPos, nIdx2), ptY(1 + nPos, nIdx2), ptZ(1 + nPos, nIdx2), ptX(1 + nPos, nIdx1), ptY(1 + nPos, nIdx1), ptZ(1 + nPos, nIdx1), dPln6A, dPln6B, dPln6C, dPln6D, dPt4X, dPt4Y, dPt4Z) <> -1 Then
                                outX(nbase, 2 + nOfs) = dPt4X
                                outY(nbase, 2 + nOfs) = dPt4Y
                                outZ(nbase, 2 + nOfs) = dPt4Z
                            End If

                            nLoop = nLoop + 1
                        Loop Until nLoop > 1

                    Case ColumnNames.vw()
                        ' Each of the four segments builds plane 7 from one row and cuts an edge
                        ' of another row with it, writing column nSeg for the first point set and
                        ' nSeg + 4 for the second.
                        For nSeg = 1 To 4
                            Select Case nSeg
                                ' Segments 1 and 2 cut the edge from column 2 to 1 in rows 4 and
                                ' 1, with a fallback plane through columns 1, 4 and 8; segments 3
                                ' and 4 cut the edge from column 4 to 3 in rows 5 and 2, with a
                                ' fallback through 3, 2 and 6.
                                Case 1

                                    ' Segment 1's plane passes through columns 3, 4 and 8 of row
                                    ' 2; segment 2 uses row 4 columns 1, 2 and 6, segment 3 row 1
                                    ' columns 1, 2 and 6, and segment 4 row 5 columns 3, 4 and 8.
                                    Call GarroLor.CoordTool.CalcMartinNewell(ptX(2 + nPos, 3), ptY(2 + nPos, 3), ptZ(2 + nPos, 3), ptX(2 + nPos, 4), ptY(2 + nPos, 4), ptZ(2 + nPos, 4), ptX(2 + nPos, 8), ptY(2 + nPos, 8), ptZ(2 + nPos, 8), dPln7A, dPln7B, dPln7C, dPln7D)
                                    nRow = 4 + nPos

                                    nEdge1 = 2

                                    nEdge2 = 1

                                    nEdge3 = 4
                                Case 2

                                    Call GarroLor.CoordTool.CalcMartinNewell(ptX(4 + nPos, 1), ptY(4 + nPos, 1), ptZ(4 + nPos, 1), ptX(4 + nPos, 2), ptY(4 + nPos, 2), ptZ(4 + nPos, 2), ptX(4 + nPos, 6), ptY(4 + nPos, 6), ptZ(4 + nPos, 6), dPln7A, dPln7B, dPln7C, dPln7D)
                                    nRow = 1 + nPos

                                    nEdge1 = 2

                                    nEdge2 = 1

                                    nEdge3 = 4
                                Case 3
                                    Call GarroLor.CoordTool.CalcMartinNewell(ptX(1 + nPos, 1), ptY(1 + nPos, 1), ptZ(1 + nPos, 1), ptX(1 + nPos, 2), ptY(1 + nPos, 2), ptZ(1 + nPos, 2), ptX(1 + nPos, 6), ptY(1 + nPos, 6), ptZ(1 + nPos, 6), dPln7A, dPln7B, dPln7C, dPln7D)
                                    nRow = 5 + nPos

                                    nEdge1 = 4

                                    nEdge2 = 3

                                    nEdge3 = 2
                                Case 4
                                    Call GarroLor.CoordTool.CalcMartinNewell(ptX(5 + nPos, 3), ptY(5 + nPos, 3), ptZ(5 + nPos, 3), ptX(5 + nPos, 4), ptY(5 + nPos, 4), ptZ(5 + nPos, 4), ptX(5 + nPos, 8), ptY(5 + nPos, 8), ptZ(5 + nPos, 8), dPln7A, dPln7B, dPln7C, dPln7D)
                                    nRow = 2 + nPos

                                    nEdge1 = 4

                                    nEdge2 = 3

                                    nEdge3 = 2
                            End Select

                            ' Same fallback test as aoj and aok: if the edge meets plane 7 nearer
                            ' to nEdge1 than the edge's own length, plane 7 is rebuilt from the
                            ' target row itself.
                            dLen1 = Math.Sqrt((ptX(nRow, nEdge1) - ptX(nRow, nEdge2)) ^ 2.0# + (ptY(nRow, nEdge1) - ptY(nRow, nEdge2)) ^ 2.0# + (ptZ(nRow, nEdge1) - ptZ(nRow, nEdge2)) ^ 2.0#)

                            If GarroLor.CoordTool.CalcCrossLinePlane(ptX(nRow, nEdge1), ptY(nRow, nEdge1), ptZ(nRow, nEdge1), ptX(nRow, nEdge2), ptY(nRow, nEdge2), ptZ(nRow, nEdge2), dPln7A, dPln7B, dPln7C, dPln7D, dPt5X, dPt5Y, dPt5Z) <> -1 Then
                                dLen2 = Math.Sqrt((ptX(nRow, nEdge1) - dPt5X) ^ 2.0# + (ptY(nRow, nEdge1) - dPt5Y) ^ 2.0# + (ptZ(nRow, nEdge1) - dPt5Z) ^ 2.0#)

                                If dLen1 > dLen2 Then
                                    Call GarroLor.CoordTool.CalcMartinNewell(ptX(nRow, nEdge2), ptY(nRow, nEdge2), ptZ(nRow, nEdge2), ptX(nRow, nEdge3), ptY(nRow, nEdge3), ptZ(nRow, nEdge3), ptX(nRow, nEdge3 + 4), ptY(nRow, nEdge3 + 4), ptZ(nRow, nEdge3 + 4), dPln7A, dPln7B, dPln7C, dPln7D)
                                End If

                            End If


                            ' nLoop is reused here as a For counter; the second pass shifts both
                            ' edge columns by 4, so segment 2 writes column 6 from the edge
                            ' between columns 6 and 5.
                            For nLoop = 0 To 1

                                ' A -1 result leaves that column at 0.
                                If GarroLor.CoordTool.CalcCrossLinePlane(ptX(nRow, nEdge1 + 4 * nLoop), ptY(nRow, nEdge1 + 4 * nLoop), ptZ(nRow, nEdge1 + 4 * nLoop), ptX(nRow, nEdge2 + 4 * nLoop), ptY(nRow, nEdge2 + 4 * nLoop), ptZ(nRow, nEdge2 + 4 * nLoop), dPln7A, dPln7B, dPln7C, dPln7D, dPt5X, dPt5Y, dPt5Z) <> -1 Then
                                    outX(nbase, nSeg + 4 * nLoop) = dPt5X
                                    outY(nbase, nSeg + 4 * nLoop) = dPt5Y
                                    outZ(nbase, nSeg + 4 * nLoop) = dPt5Z
                                End If

                            Next nLoop
                        Next nSeg

                End Select
                ' Advancing by this slot's own length and remembering it keeps the next slot's
                ' step-back the same as in the first pass.
                nPos = nPos + nLn(nshap)
                nLast = nLn(nshap)
            End If
        Next nshap
    End Sub
End Class
End Namespace
