' Rebuilds the structural node table on a grid of X, Y and Z lines and keeps member references
' pointing into it. kxo and kxp both read the spans (KEI002) and arc records (KEIENKO), lay out
' cumulative line positions with a JikuAki margin on each side, store the outer bounds in the
' shared fields, and place a node at each interior crossing (intersecting arcs where la returns 2)
' and at each margin crossing. Both then write KEINODE, a KEITORI copy and KEI001. kxo builds the
' table afresh with consecutive IDs, while kxp only moves the positions of the existing nodes that
' NODEARRAY locates. CrossAtPosition intersects a guide line with the segment between two
' neighbouring nodes, using the bounds left by the last kxo or kxp run, and RepointNodes rewrites
' member node IDs by looking each node up again through its HID/VID1/VID2 triple.
Option Strict Off
Option Explicit On

Imports SCrossC
Imports BasicTool.FileIO

Partial Public Class JikuTool

    ''' <summary>
    ''' Margin added before the first and after the last grid line on every axis. For example, X
    ''' spans of 6000 and 4000 give lines at 0, 6000 and 10000, and the margin lines at -2000 and
    ''' 12000 become indices 0 and N+2.
    ''' </summary>
    Public Const JikuAki As Double = 2000
    ''' <summary>
    ''' Outer X bounds (outerMinX, outerMaxX), Y bounds (outerMinY, outerMaxY) and Z bounds (outerMinZ, outerMaxZ), including the JikuAki
    ''' margin. kxo and kxp set them, and the crossing helpers read them.
    ''' </summary>
    Private Shared outerMinX As Double
    Private Shared outerMaxX As Double
    Private Shared outerMinY As Double
    Private Shared outerMaxY As Double
    Private Shared outerMinZ As Double
    Private Shared outerMaxZ As Double
    ''' <summary>
    ''' Map a grid index from 0 to N+2 to the axis ID stored in a node: xAxisIds for X into VID1, yAxisIds for Y
    ''' into VID2, zAxisIds for Z into HID.
    ''' </summary>
    Private Shared xAxisIds As Integer()
    Private Shared yAxisIds As Integer()
    Private Shared zAxisIds As Integer()

    ''' <summary>
    ''' For each member array in hs, reads the HID, VID1 and VID2 of the node each entry currently
    ''' points at in JobData.KeiNode, and replaces the ID with what FindNodeIndex returns for that
    ''' triple. A reference therefore follows its grid position rather than its old index. Null
    ''' arrays are skipped, and every loop starts at 1, so element 0 of each array is left
    ''' untouched.
    ''' </summary>
    Private Shared Sub RepointNodes(ByRef hs As JobData.StockData)

        ' Each lookup reads KeiNode through the ID before that ID is overwritten, and KeiNode
        ' itself is never changed here, so the order in which entries are processed does not
        ' affect the result.
        If hs.FFhai IsNot Nothing Then
            For i = 1 To UBound(hs.FFhai)
                Dim NewHTNo As Integer = FindNodeIndex(hs, JobData.KeiNode(hs.FFhai(i).NodeID).HID, JobData.KeiNode(hs.FFhai(i).NodeID).VID1, JobData.KeiNode(hs.FFhai(i).NodeID).VID2)
                hs.FFhai(i).NodeID = NewHTNo
            Next
        End If

        If hs.NNhai IsNot Nothing Then
            For i = 1 To UBound(hs.NNhai)
                Dim NewHTNo As Integer = FindNodeIndex(hs, JobData.KeiNode(hs.NNhai(i).NodeID).HID, JobData.KeiNode(hs.NNhai(i).NodeID).VID1, JobData.KeiNode(hs.NNhai(i).NodeID).VID2)
                hs.NNhai(i).NodeID = NewHTNo
            Next
        End If

        If hs.FChai IsNot Nothing Then
            For i = 1 To UBound(hs.FChai)
                Dim NewHTNo As Integer = FindNodeIndex(hs, JobData.KeiNode(hs.FChai(i).NodeID).HID, JobData.KeiNode(hs.FChai(i).NodeID).VID1, JobData.KeiNode(hs.FChai(i).NodeID).VID2)
                hs.FChai(i).NodeID = NewHTNo
            Next
        End If

        ' Two-ended members have both ends remapped independently. The T lookup reads the
        ' unchanged TNodeID, so replacing BNodeID first does not disturb it.
        If hs.CChai IsNot Nothing Then
            For i = 1 To UBound(hs.CChai)
                Dim NewHTNo2 As Integer
                NewHTNo2 = FindNodeIndex(hs, JobData.KeiNode(hs.CChai(i).BNodeID).HID, JobData.KeiNode(hs.CChai(i).BNodeID).VID1, JobData.KeiNode(hs.CChai(i).BNodeID).VID2)
                hs.CChai(i).BNodeID = NewHTNo2
                NewHTNo2 = FindNodeIndex(hs, JobData.KeiNode(hs.CChai(i).TNodeID).HID, JobData.KeiNode(hs.CChai(i).TNodeID).VID1, JobData.KeiNode(hs.CChai(i).TNodeID).VID2)
                hs.CChai(i).TNodeID = NewHTNo2
            Next
        End If

        If hs.PPhai IsNot Nothing Then
            For i = 1 To UBound(hs.PPhai)
                Dim NewHTNo2 As Integer
                NewHTNo2 = FindNodeIndex(hs, JobData.KeiNode(hs.PPhai(i).BNodeID).HID, JobData.KeiNode(hs.PPhai(i).BNodeID).VID1, JobData.KeiNode(hs.PPhai(i).BNodeID).VID2)
                hs.PPhai(i).BNodeID = NewHTNo2
                NewHTNo2 = FindNodeIndex(hs, JobData.KeiNode(hs.PPhai(i).TNodeID).HID, JobData.KeiNode(hs.PPhai(i).TNodeID).VID1, JobData.KeiNode(hs.PPhai(i).TNodeID).VID2)
                hs.PPhai(i).TNodeID = NewHTNo2
            Next
        End If

        ' Same two-lookup pattern as above, here on the S and E ends.
        If hs.GGhai IsNot Nothing Then
            For i = 1 To UBound(hs.GGhai)
                Dim NewHTNo2 As Integer
                NewHTNo2 = FindNodeIndex(hs, JobData.KeiNode(hs.GGhai(i).SNodeID).HID, JobData.KeiNode(hs.GGhai(i).SNodeID).VID1, JobData.KeiNode(hs.GGhai(i).SNodeID).VID2)
                hs.GGhai(i).SNodeID = NewHTNo2
                NewHTNo2 = FindNodeIndex(hs, JobData.KeiNode(hs.GGhai(i).ENodeID).HID, JobData.KeiNode(hs.GGhai(i).ENodeID).VID1, JobData.KeiNode(hs.GGhai(i).ENodeID).VID2)
                hs.GGhai(i).ENodeID = NewHTNo2
            Next
        End If

        ' Multi-point members store one node per corner, and only Point(1) through Point(Corner)
        ' are remapped for each entry.
        If hs.WWhai IsNot Nothing Then
            For i = 1 To UBound(hs.WWhai)
                For j = 1 To hs.WWhai(i).Corner
                    Dim NewHTNo As Integer = FindNodeIndex(hs, JobData.KeiNode(hs.WWhai(i).Point(j).NodeID).HID, JobData.KeiNode(hs.WWhai(i).Point(j).NodeID).VID1, JobData.KeiNode(hs.WWhai(i).Point(j).NodeID).VID2)
                    hs.WWhai(i).Point(j).NodeID = NewHTNo
                Next
            Next
        End If

        If hs.XWhai IsNot Nothing Then
            For i = 1 To UBound(hs.XWhai)
                For j = 1 To hs.XWhai(i).Corner
                    Dim NewHTNo As Integer = FindNodeIndex(hs, JobData.KeiNode(hs.XWhai(i).Point(j).NodeID).HID, JobData.KeiNode(hs.XWhai(i).Point(j).NodeID).VID1, JobData.KeiNode(hs.XWhai(i).Point(j).NodeID).VID2)
                    hs.XWhai(i).Point(j).NodeID = NewHTNo
                Next
            Next
        End If

        If hs.BRAThai IsNot Nothing Then
            For i = 1 To UBound(hs.BRAThai)
                Dim NewHTNo2 As Integer
                NewHTNo2 = FindNodeIndex(hs, JobData.KeiNode(hs.BRAThai(i).SNodeID).HID, JobData.KeiNode(hs.BRAThai(i).SNodeID).VID1, JobData.KeiNode(hs.BRAThai(i).SNodeID).VID2)
                hs.BRAThai(i).SNodeID = NewHTNo2
                NewHTNo2 = FindNodeIndex(hs, JobData.KeiNode(hs.BRAThai(i).ENodeID).HID, JobData.KeiNode(hs.BRAThai(i).ENodeID).VID1, JobData.KeiNode(hs.BRAThai(i).ENodeID).VID2)
                hs.BRAThai(i).ENodeID = NewHTNo2
            Next
        End If

        If hs.KOBAhai IsNot Nothing Then
            For i = 1 To UBound(hs.KOBAhai)
                Dim NewHTNo2 As Integer
                NewHTNo2 = FindNodeIndex(hs, JobData.KeiNode(hs.KOBAhai(i).SNodeID).HID, JobData.KeiNode(hs.KOBAhai(i).SNodeID).VID1, JobData.KeiNode(hs.KOBAhai(i).SNodeID).VID2)
                hs.KOBAhai(i).SNodeID = NewHTNo2
                NewHTNo2 = FindNodeIndex(hs, JobData.KeiNode(hs.KOBAhai(i).ENodeID).HID, JobData.KeiNode(hs.KOBAhai(i).ENodeID).VID1, JobData.KeiNode(hs.KOBAhai(i).ENodeID).VID2)
                hs.KOBAhai(i).ENodeID = NewHTNo2
            Next
        End If

        ' Slab corners are remapped exactly like the other multi-point members, one FindNodeIndex
        ' call per corner.
        If hs.SLABhai IsNot Nothing Then
            For i = 1 To UBound(hs.SLABhai)
                Dim HTNo As Integer = hs.SLABhai(i).HID
                For j = 1 To hs.SLABhai(i).Corner
                    Dim NewHTNo As Integer = FindNodeIndex(hs, JobData.KeiNode(hs.SLABhai(i).Point(j).NodeID).HID, JobData.KeiNode(hs.SLABhai(i).Point(j).NodeID).VID1, JobData.KeiNode(hs.SLABhai(i).Point(j).NodeID).VID2)
                    hs.SLABhai(i).Point(j).NodeID = NewHTNo
                Next
            Next
        End If

        ' Single-node records, remapped the same way as FFhai.
        If hs.SCSIGD IsNot Nothing Then
            For i = 1 To UBound(hs.SCSIGD)
                Dim NewHTNo As Integer = FindNodeIndex(hs, JobData.KeiNode(hs.SCSIGD(i).NodeID).HID, JobData.KeiNode(hs.SCSIGD(i).NodeID).VID1, JobData.KeiNode(hs.SCSIGD(i).NodeID).VID2)
                hs.SCSIGD(i).NodeID = NewHTNo
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns 0 and sets newVID1 and newVID2 to CP's x and y only when both end nodes are found
    ''' and CalcCross gives a non-negative result. Otherwise it returns -1 and leaves the ByRef
    ''' outputs as the caller passed them. The two end nodes share PrevHID and PrevVID2 and differ
    ''' only in VID1 (PrevVID1 versus NextVID1).
    ''' </summary>
    Private Shared Function CrossAtPosition(PrevHID As Integer, PrevVID1 As Integer, NextVID1 As Integer, PrevVID2 As Integer, NewPosi As Double, HenkouJiku As Integer, ByRef newVID1 As Double, ByRef newVID2 As Double) As Integer
        CrossAtPosition = -1

        ' A missing table, or one whose only slot is index 0, fails at once, because node entries
        ' are read from index 1.
        If JobData.KeiNode Is Nothing Then GoTo ExitSub
        If UBound(JobData.KeiNode) <= 0 Then GoTo ExitSub

        Dim cnt As Short = 0
        Dim EN1 As New CoordTool.Point2D
        Dim EN2 As New CoordTool.Point2D
        Dim EL1 As New CoordTool.Point2D
        Dim EL2 As New CoordTool.Point2D
        Dim CP As New CoordTool.Point2D

        ' HenkouJiku = 1 gives the line x = NewPosi across the Y bounds outerMinY..outerMaxY; any other value
        ' gives y = NewPosi across outerMinX..outerMaxX. These bounds come from the last kxo or kxp run, so one
        ' of them must run first.
        If HenkouJiku = 1 Then
            EL1.x = NewPosi
            EL1.y = outerMinY
            EL2.x = NewPosi
            EL2.y = outerMaxY
        Else
            EL1.y = NewPosi
            EL1.x = outerMinX
            EL2.y = NewPosi
            EL2.x = outerMaxX
        End If

        ' The node matching PrevVID1 fills EN1 and the one matching NextVID1 fills EN2, and the
        ' scan stops once two matches are counted. For example, with ends at (0,0) and (6000,0),
        ' HenkouJiku = 1, NewPosi = 2500 and a single 5000 Y span, CalcCross receives that segment
        ' and the guide from (2500,-2000) to (2500,7000).
        For i = 1 To UBound(JobData.KeiNode)
            If JobData.KeiNode(i).HID = PrevHID And
            JobData.KeiNode(i).VID1 = PrevVID1 And
            JobData.KeiNode(i).VID2 = PrevVID2 Then
                EN1.x = JobData.KeiNode(i).PosiX
                EN1.y = JobData.KeiNode(i).PosiY
                cnt += 1
            ElseIf JobData.KeiNode(i).HID = PrevHID And
            JobData.KeiNode(i).VID1 = NextVID1 And
            JobData.KeiNode(i).VID2 = PrevVID2 Then
                EN2.x = JobData.KeiNode(i).PosiX
                EN2.y = JobData.KeiNode(i).PosiY
                cnt += 1
            End If

            If cnt >= 2 Then Exit For
        Next

        ' Fewer than two matches returns -1 without calling CalcCross.
        If cnt = 2 Then
            cnt = CoordTool.CalcCross(EN1, EN2, EL1, EL2, CP)
            If cnt < 0 Then GoTo ExitSub
        Else
            GoTo ExitSub
        End If

        newVID1 = CP.x
        newVID2 = CP.y
        CrossAtPosition = 0

ExitSub:
        Return CrossAtPosition
    End Function

    ''' <summary>
    ''' Runs the same steps as the overload above, but searches the caller-supplied knKZ array
    ''' instead of JobData.KeiNode. The same guards apply to knKZ, and the guide line still uses the
    ''' shared outer bounds.
    ''' </summary>
    Private Shared Function CrossAtPosition(PrevHID As Integer, PrevVID1 As Integer, NextVID1 As Integer, PrevVID2 As Integer, NewPosi As Double, HenkouJiku As Integer, ByRef newVID1 As Double, ByRef newVID2 As Double, knKZ() As FileFormat.KEINODExStructure) As Integer
        CrossAtPosition = -1

        If knKZ Is Nothing Then GoTo ExitSub
        If UBound(knKZ) <= 0 Then GoTo ExitSub

        Dim cnt As Short = 0
        Dim EN1 As New CoordTool.Point2D
        Dim EN2 As New CoordTool.Point2D
        Dim EL1 As New CoordTool.Point2D
        Dim EL2 As New CoordTool.Point2D
        Dim CP As New CoordTool.Point2D

        If HenkouJiku = 1 Then
            EL1.x = NewPosi
            EL1.y = outerMinY
            EL2.x = NewPosi
            EL2.y = outerMaxY
        Else
            EL1.y = NewPosi
            EL1.x = outerMinX
            EL2.y = NewPosi
            EL2.x = outerMaxX
        End If

        For i = 1 To UBound(knKZ)
            If knKZ(i).HID = PrevHID And
            knKZ(i).VID1 = PrevVID1 And
            knKZ(i).VID2 = PrevVID2 Then
                EN1.x = knKZ(i).PosiX
                EN1.y = knKZ(i).PosiY
                cnt += 1
            ElseIf knKZ(i).HID = PrevHID And
            knKZ(i).VID1 = NextVID1 And
            knKZ(i).VID2 = PrevVID2 Then
                EN2.x = knKZ(i).PosiX
                EN2.y = knKZ(i).PosiY
                cnt += 1
            End If

            If cnt >= 2 Then Exit For
        Next

        If cnt = 2 Then
            cnt = CoordTool.CalcCross(EN1, EN2, EL1, EL2, CP)
            If cnt < 0 Then GoTo ExitSub
        Else
            GoTo ExitSub
        End If

        newVID1 = CP.x
        newVID2 = CP.y
        CrossAtPosition = 0

ExitSub:
        Return CrossAtPosition
    End Function

    ''' <summary>
    ''' Builds JobData.KeiNode from scratch and writes it, with a cloned KEITORI copy and KEI001. It
    ''' returns -1 when the span read fails or there are no X or Y spans, and otherwise the result
    ''' of the last write. KoujinData only decides whether the progress gauge is shown. xAxisIds,
    ''' yAxisIds and zAxisIds are read at every index from 0 to N+2, so they must be filled for the
    ''' current spans beforehand.
    ''' </summary>
    Private Shared Function kxo(ByVal KoujinData As Boolean) As Integer
        Dim retCode As Integer
        Dim Low As Integer
        Dim i3 As Integer
        Dim i4 As Integer
        Dim iLc As Integer
        Dim iy As Integer
        Dim iz As Integer
        Dim CrossStatus As Short
        Dim CurrentNID As Integer
        Dim LowEnko As Integer
        Dim LcEnko As Integer

        Dim db As New DB(selectedJob, "")
        retCode = db.ReadKEI002(JobData.KEI002)

        ' Xspan and Yspan are used from index 1, so a UBound of 0 means no spans. In that case the
        ' method returns before the gauge opens or anything is written.
        If retCode <> 0 Or
            UBound(JobData.KEI002.Xspan) = 0 Or
            UBound(JobData.KEI002.Yspan) = 0 Then
            kxo = -1
            Exit Function
        End If


        Dim Caption(1) As String
        Dim LastPercent(1) As Integer
        Caption(1) = ab.di.bms()
        LastPercent(1) = 0

        If KoujinData Then
            BasicTool.GaugeProgress.GaugeShow(Caption, Nothing)
            BasicTool.GaugeProgress.GaugePercent(LastPercent(1), Caption(1))
        End If


        ' The arc records are used only where la returns 2. This read's return code is reassigned
        ' later without being checked.
        retCode = db.ReadKEIENKO(JobData.KeiEnko)

        ' Each position array runs from 0 to N+2. Indices 1 to N+1 are the real grid lines, built
        ' as running sums of the spans, and indices 0 and N+2 are the margin lines. Yst(1) and
        ' Zst(1) are never assigned and keep the default 0, matching Xst(1) = 0. The values
        ' written to index 0 here are replaced by the margin below.
        Dim Xst(JobData.Nspx + 1 + 1) As Double
        Dim Yst(JobData.Nspy + 1 + 1) As Double
        Dim Zst(JobData.Nspz + 1 + 1) As Double

        Xst(1) = 0
        Yst(0) = 0
        Zst(0) = 0

        For i1 = 2 To JobData.Nspx + 1
            Xst(i1) = Xst(i1 - 1) + JobData.KEI002.Xspan(i1 - 1)
        Next
        For i2 = 2 To JobData.Nspy + 1
            Yst(i2) = Yst(i2 - 1) + JobData.KEI002.Yspan(i2 - 1)
        Next
        For i3 = 2 To JobData.Nspz + 1
            Zst(i3) = Zst(i3 - 1) + JobData.KEI002.Zspan(i3 - 1)
        Next


        ' The margin lines sit JikuAki outside the first and last real lines. For example, Y spans
        ' of 5000 give Yst = -2000, 0, 5000, 7000.
        Xst(0) = -JikuAki
        Xst(JobData.Nspx + 2) = Xst(JobData.Nspx + 1) + JikuAki
        Yst(0) = -JikuAki
        Yst(JobData.Nspy + 2) = Yst(JobData.Nspy + 1) + JikuAki
        Zst(0) = -JikuAki
        Zst(JobData.Nspz + 2) = Zst(JobData.Nspz + 1) + JikuAki


        ' The upper bound equals the number of crossings, N+3 per axis, and index 0 stays unused.
        ' For example, Nspx = 2, Nspy = 1 and Nspz = 1 give 5 * 4 * 4 = 80.
        ReDim JobData.KeiNode((JobData.Nspx + 3) * (JobData.Nspy + 3) * (JobData.Nspz + 3))

        ' MaxNID doubles as the append cursor. Each new node takes MaxNID + 1 as both its ID and
        ' its array index, so the IDs run 1..MaxNID without gaps.
        JobData.KEI001.MaxNID = 0

        ' These bounds are what CrossAtPosition uses for its guide lines until kxo or kxp runs
        ' again.
        outerMinX = Xst(0)
        outerMaxX = Xst(JobData.Nspx + 2)
        outerMinY = Yst(0)
        outerMaxY = Yst(JobData.Nspy + 2)
        outerMinZ = Zst(0)
        outerMaxZ = Zst(JobData.Nspz + 2)

        CurrentNID = 0
        iy = 0
        Dim maxtotal As Integer = (JobData.Nspx + 3) * (JobData.Nspy + 3) * (JobData.Nspz + 3)

        ' Only the real Z levels 1..Nspz+1 are visited here; the margin levels follow in the later
        ' loop. Progress advances by one level's share of maxtotal each time. With Nspz = 1 that
        ' is 1/4, so the gauge shows 25 and then 50 before jumping to 100 at the end.
        For iz = 1 To JobData.Nspz + 1
            iy = iy + (JobData.Nspy + 3) * (JobData.Nspx + 3)
            LastPercent(1) = CInt((iy / maxtotal) * 100)

            If KoujinData Then
                BasicTool.GaugeProgress.GaugePercent(LastPercent(1), Caption(1))
            End If

            ' Low is taken once per Y line and iLc once per X line. The code treats a result of 2
            ' as "use the KeiEnko record at the index left in LowEnko or LcEnko as an arc for that
            ' line".
            For i3 = 1 To JobData.Nspy + 1
                Low = la(iz, i3, 2, LowEnko)
                For i4 = 1 To JobData.Nspx + 1
                    iLc = la(iz, i4, 1, LcEnko)
                    ' There are four cases: arc meets arc, Y arc meets straight X line, straight Y
                    ' line meets X arc, and two straight lines. Every node made gets the axis IDs
                    ' zAxisIds(iz), xAxisIds(i4) and yAxisIds(i3), GroupID 0 and PosiZ = Zst(iz).
                    If Low = 2 Then
                        If iLc = 2 Then
                            Dim Crc As New CoordTool.Circle2D
                            Dim Clc As New CoordTool.Circle2D
                            Dim CP1 As New CoordTool.Point2D
                            Dim CP2 As New CoordTool.Point2D


                            ' Crc comes from the Y line's arc and Clc from the X line's arc.
                            ' SAngle and EAngle go into r1 and r2.
                            Crc.cx = JobData.KeiEnko(LowEnko).CX
                            Crc.cy = JobData.KeiEnko(LowEnko).CY
                            Crc.r = JobData.KeiEnko(LowEnko).R
                            Crc.r1 = JobData.KeiEnko(LowEnko).SAngle
                            Crc.r2 = JobData.KeiEnko(LowEnko).EAngle
                            Clc.cx = JobData.KeiEnko(LcEnko).CX
                            Clc.cy = JobData.KeiEnko(LcEnko).CY
                            Clc.r = JobData.KeiEnko(LcEnko).R
                            Clc.r1 = JobData.KeiEnko(LcEnko).SAngle
                            Clc.r2 = JobData.KeiEnko(LcEnko).EAngle

                            ' A result of 1 adds one node at CP1. A result of 2 adds two nodes
                            ' with the same axis-ID triple, at CP1 and at CP2. Any other result
                            ' adds no node at this crossing. The node count can therefore differ
                            ' from the plain grid count.
                            retCode = CoordTool.CalcCircleCircleCrossPoint(Clc, Crc, CP1, CP2)

                            If retCode = 1 Then
                                CurrentNID = JobData.KEI001.MaxNID + 1
                                JobData.KeiNode(CurrentNID) = New FileFormat.KEINODExStructure() With {
                                    .ID = CurrentNID,
                                    .HID = zAxisIds(iz),
                                    .VID1 = xAxisIds(i4),
                                    .VID2 = yAxisIds(i3),
                                    .GroupID = 0,
                                    .PosiX = CP1.x,
                                    .PosiY = CP1.y,
                                    .PosiZ = Zst(iz)
                                }
                                JobData.KEI001.MaxNID += 1
                            ElseIf retCode = 2 Then
                                CurrentNID = JobData.KEI001.MaxNID + 1
                                JobData.KeiNode(CurrentNID) = New FileFormat.KEINODExStructure() With {
                                    .ID = CurrentNID,
                                    .HID = zAxisIds(iz),
                                    .VID1 = xAxisIds(i4),
                                    .VID2 = yAxisIds(i3),
                                    .GroupID = 0,
                                    .PosiX = CP1.x,
                                    .PosiY = CP1.y,
                                    .PosiZ = Zst(iz)
                                }
                                JobData.KEI001.MaxNID += 1
                                CurrentNID = JobData.KEI001.MaxNID + 1
                                JobData.KeiNode(CurrentNID) = New FileFormat.KEINODExStructure() With {
                                    .ID = CurrentNID,
                                    .HID = zAxisIds(iz),
                                    .VID1 = xAxisIds(i4),
                                    .VID2 = yAxisIds(i3),
                                    .GroupID = 0,
                                    .PosiX = CP2.x,
                                    .PosiY = CP2.y,
                                    .PosiZ = Zst(iz)
                                }
                                JobData.KEI001.MaxNID += 1
                            End If
                        Else

                            Dim Crc As New CoordTool.Circle2D
                            Dim Ln As New CoordTool.Line2D
                            Dim CP1 As New CoordTool.Point2D
                            Dim CP2 As New CoordTool.Point2D


                            Crc.cx = JobData.KeiEnko(LowEnko).CX
                            Crc.cy = JobData.KeiEnko(LowEnko).CY
                            Crc.r = JobData.KeiEnko(LowEnko).R
                            Crc.r1 = JobData.KeiEnko(LowEnko).SAngle
                            Crc.r2 = JobData.KeiEnko(LowEnko).EAngle

                            ' The straight X line runs the full Y range, margins included, at
                            ' Xst(i4). Only when the value-4 bit of CrossStatus is set is a node
                            ' added, at CP1; CP2 is not used.
                            Ln.sx = Xst(i4)
                            Ln.sy = Yst(0)
                            Ln.ex = Xst(i4)
                            Ln.ey = Yst(JobData.Nspy + 2)

                            CoordTool.LineCircleCrossPoint(Ln, Crc.cx, Crc.cy, Crc.r, Crc.r1, Crc.r2, CP1, CP2, CrossStatus)

                            If (CrossStatus And 4) <> 0 Then
                                CurrentNID = JobData.KEI001.MaxNID + 1
                                JobData.KeiNode(CurrentNID) = New FileFormat.KEINODExStructure() With {
                                    .ID = CurrentNID,
                                    .HID = zAxisIds(iz),
                                    .VID1 = xAxisIds(i4),
                                    .VID2 = yAxisIds(i3),
                                    .GroupID = 0,
                                    .PosiX = CP1.x,
                                    .PosiY = CP1.y,
                                    .PosiZ = Zst(iz)
                                }
                                JobData.KEI001.MaxNID += 1
                            End If

                        End If
                    Else
                        If iLc = 2 Then
                            Dim Crc As New CoordTool.Circle2D
                            Dim Ln As New CoordTool.Line2D
                            Dim CP1 As New CoordTool.Point2D
                            Dim CP2 As New CoordTool.Point2D

                            ' The straight Y line runs the full X range at Yst(i3), margins
                            ' included. The arc comes from the X line's record at LcEnko.
                            Ln.sx = Xst(0)
                            Ln.sy = Yst(i3)
                            Ln.ex = Xst(JobData.Nspx + 2)
                            Ln.ey = Yst(i3)

                            Crc.cx = JobData.KeiEnko(LcEnko).CX
                            Crc.cy = JobData.KeiEnko(LcEnko).CY
                            Crc.r = JobData.KeiEnko(LcEnko).R
                            Crc.r1 = JobData.KeiEnko(LcEnko).SAngle
                            Crc.r2 = JobData.KeiEnko(LcEnko).EAngle

                            CoordTool.LineCircleCrossPoint(Ln, Crc.cx, Crc.cy, Crc.r, Crc.r1, Crc.r2, CP1, CP2, CrossStatus)

                            If (CrossStatus And 4) <> 0 Then
                                CurrentNID = JobData.KEI001.MaxNID + 1
                                JobData.KeiNode(CurrentNID) = New FileFormat.KEINODExStructure() With {
                                    .ID = CurrentNID,
                                    .HID = zAxisIds(iz),
                                    .VID1 = xAxisIds(i4),
                                    .VID2 = yAxisIds(i3),
                                    .GroupID = 0,
                                    .PosiX = CP1.x,
                                    .PosiY = CP1.y,
                                    .PosiZ = Zst(iz)
                                }
                                JobData.KEI001.MaxNID += 1
                            End If

                        Else
                            ' When neither line is an arc, the node sits exactly at the grid
                            ' crossing.
                            CurrentNID = JobData.KEI001.MaxNID + 1
                            JobData.KeiNode(CurrentNID) = New FileFormat.KEINODExStructure() With {
                                .ID = CurrentNID,
                                .HID = zAxisIds(iz),
                                .VID1 = xAxisIds(i4),
                                .VID2 = yAxisIds(i3),
                                .GroupID = 0,
                                .PosiX = Xst(i4),
                                .PosiY = Yst(i3),
                                .PosiZ = Zst(iz)
                            }
                            JobData.KEI001.MaxNID += 1

                        End If
                    End If
                Next i4
            Next i3
        Next iz


        ' This loop adds the margin shell: every crossing where at least one index is 0 or N+2,
        ' placed at its straight-line position. With 2, 1 and 1 spans that is 80 - 3 * 2 * 2 = 68
        ' nodes. Because they come after the interior nodes, they get the higher IDs.
        For i5 = 0 To JobData.Nspz + 2
            For i6 = 0 To JobData.Nspy + 2
                For i7 = 0 To JobData.Nspx + 2
                    If Not (i5 > 0 And i5 < JobData.Nspz + 2 And i6 > 0 And i6 < JobData.Nspy + 2 And i7 > 0 And i7 < JobData.Nspx + 2) Then
                        CurrentNID = JobData.KEI001.MaxNID + 1
                        JobData.KeiNode(CurrentNID) = New FileFormat.KEINODExStructure() With {
                            .ID = CurrentNID,
                            .HID = zAxisIds(i5),
                            .VID1 = xAxisIds(i7),
                            .VID2 = yAxisIds(i6),
                            .GroupID = 0,
                            .PosiX = Xst(i7),
                            .PosiY = Yst(i6),
                            .PosiZ = Zst(i5)
                        }
                        JobData.KEI001.MaxNID += 1
                    End If
                Next i7
            Next i6
        Next i5

        ' KeiTori is sized like KeiNode and filled with a Clone of every slot from 1 to UBound,
        ' not just up to MaxNID.
        retCode = db.WriteKEINODE(JobData.KeiNode)

        ReDim JobData.KeiTori(UBound(JobData.KeiNode))
        For i8 = 1 To UBound(JobData.KeiNode)
            JobData.KeiTori(i8) = New FileFormat.KEINODExStructure
            JobData.KeiTori(i8) = JobData.KeiNode(i8).Clone
        Next i8
        retCode = db.WriteKEITORI(JobData.KeiTori)
        ' Only this write's result reaches the caller; the KEINODE and KEITORI results are
        ' overwritten.
        retCode = db.WriteKEI001(JobData.KEI001)


        If KoujinData Then
            LastPercent(1) = 100
            BasicTool.GaugeProgress.GaugePercent(LastPercent(1), Caption(1))
            BasicTool.GaugeProgress.GaugeClose()
        End If

        kxo = retCode
    End Function


    ''' <summary>
    ''' Repeats kxo's layout and its four crossing cases, but instead of creating nodes it takes the
    ''' index NODEARRAY returns for each crossing and overwrites only PosiX, PosiY and PosiZ. IDs,
    ''' axis IDs, GroupID and MaxNID are kept, and KeiNode is neither resized nor cleared, so it
    ''' must already hold the nodes that NODEARRAY indexes. Return values match kxo.
    ''' </summary>
    Private Shared Function kxp(ByVal KoujinData As Boolean) As Integer
        Dim retCode As Integer

        Dim db As New DB(selectedJob, "")
        retCode = db.ReadKEI002(JobData.KEI002)

        If retCode <> 0 Or
            UBound(JobData.KEI002.Xspan) = 0 Or
            UBound(JobData.KEI002.Yspan) = 0 Then
            kxp = -1
            Exit Function
        End If


        Dim Caption(1) As String
        Dim LastPercent(1) As Integer
        Caption(1) = ab.di.bms()
        LastPercent(1) = 0

        If KoujinData Then
            BasicTool.GaugeProgress.GaugeShow(Caption, Nothing)
            BasicTool.GaugeProgress.GaugePercent(LastPercent(1), Caption(1))
        End If

        retCode = db.ReadKEIENKO(JobData.KeiEnko)

        Dim Xst(JobData.Nspx + 1 + 1) As Double
        Dim Yst(JobData.Nspy + 1 + 1) As Double
        Dim Zst(JobData.Nspz + 1 + 1) As Double

        Xst(1) = 0
        Yst(0) = 0
        Zst(0) = 0

        For i1 = 2 To JobData.Nspx + 1
            Xst(i1) = Xst(i1 - 1) + JobData.KEI002.Xspan(i1 - 1)
        Next
        For i2 = 2 To JobData.Nspy + 1
            Yst(i2) = Yst(i2 - 1) + JobData.KEI002.Yspan(i2 - 1)
        Next
        For i9 = 2 To JobData.Nspz + 1
            Zst(i9) = Zst(i9 - 1) + JobData.KEI002.Zspan(i9 - 1)
        Next

        Xst(0) = -JikuAki
        Xst(JobData.Nspx + 2) = Xst(JobData.Nspx + 1) + JikuAki
        Yst(0) = -JikuAki
        Yst(JobData.Nspy + 2) = Yst(JobData.Nspy + 1) + JikuAki
        Zst(0) = -JikuAki
        Zst(JobData.Nspz + 2) = Zst(JobData.Nspz + 1) + JikuAki

        ' The same outer bounds as in kxo are stored, so a later CrossAtPosition call sees this
        ' run's margins.
        outerMinX = Xst(0)
        outerMaxX = Xst(JobData.Nspx + 2)
        outerMinY = Yst(0)
        outerMaxY = Yst(JobData.Nspy + 2)
        outerMinZ = Zst(0)
        outerMaxZ = Zst(JobData.Nspz + 2)

        Dim iy As Integer
        Dim iz As Integer
        Dim CrossStatus As Short

        Dim Low As Integer
        Dim i3 As Integer
        Dim i4 As Integer
        Dim iLc As Integer
        Dim LowEnko As Integer
        Dim LcEnko As Integer

        Dim NID As Integer
        Dim MinX As Integer, MinY As Integer, MinZ As Integer, MinID As Integer

        iy = 0
        Dim maxtotal As Integer = (JobData.Nspx + 3) * (JobData.Nspy + 3) * (JobData.Nspz + 3)

        ' The progress steps are the same as in kxo: one Z level's share of maxtotal per pass.
        For iz = 1 To JobData.Nspz + 1
            iy = iy + (JobData.Nspy + 3) * (JobData.Nspx + 3)

            LastPercent(1) = CInt((iy / maxtotal) * 100)

            If KoujinData Then
                BasicTool.GaugeProgress.GaugePercent(LastPercent(1), Caption(1))
            End If


            For i3 = 1 To JobData.Nspy + 1
                Low = la(iz, i3, 2, LowEnko)
                For i4 = 1 To JobData.Nspx + 1
                    iLc = la(iz, i4, 1, LcEnko)

                    If Low = 2 Then
                        If iLc = 2 Then
                            Dim Crc As New CoordTool.Circle2D
                            Dim Clc As New CoordTool.Circle2D
                            Dim CP1 As New CoordTool.Point2D
                            Dim CP2 As New CoordTool.Point2D

                            Crc.cx = JobData.KeiEnko(LowEnko).CX
                            Crc.cy = JobData.KeiEnko(LowEnko).CY
                            Crc.r = JobData.KeiEnko(LowEnko).R
                            Crc.r1 = JobData.KeiEnko(LowEnko).SAngle
                            Crc.r2 = JobData.KeiEnko(LowEnko).EAngle
                            Clc.cx = JobData.KeiEnko(LcEnko).CX
                            Clc.cy = JobData.KeiEnko(LcEnko).CY
                            Clc.r = JobData.KeiEnko(LcEnko).R
                            Clc.r1 = JobData.KeiEnko(LcEnko).SAngle
                            Clc.r2 = JobData.KeiEnko(LcEnko).EAngle

                            retCode = CoordTool.CalcCircleCircleCrossPoint(Clc, Crc, CP1, CP2)

                            ' Unlike kxo, a result of 2 moves the single node to CP2, and a result
                            ' of 1 moves it to CP1. Any other result leaves that node's position
                            ' as it was.
                            If retCode = 1 Then
                                NID = NODEARRAY(i4, i3, iz, MinX, MinY, MinZ, MinID)
                                JobData.KeiNode(NID).PosiX = CP1.x
                                JobData.KeiNode(NID).PosiY = CP1.y
                                JobData.KeiNode(NID).PosiZ = Zst(iz)
                            ElseIf retCode = 2 Then
                                NID = NODEARRAY(i4, i3, iz, MinX, MinY, MinZ, MinID)
                                JobData.KeiNode(NID).PosiX = CP2.x
                                JobData.KeiNode(NID).PosiY = CP2.y
                                JobData.KeiNode(NID).PosiZ = Zst(iz)
                            End If
                        Else
                            Dim Crc As New CoordTool.Circle2D
                            Dim Ln As New CoordTool.Line2D
                            Dim CP1 As New CoordTool.Point2D
                            Dim CP2 As New CoordTool.Point2D

                            Crc.cx = JobData.KeiEnko(LowEnko).CX
                            Crc.cy = JobData.KeiEnko(LowEnko).CY
                            Crc.r = JobData.KeiEnko(LowEnko).R
                            Crc.r1 = JobData.KeiEnko(LowEnko).SAngle
                            Crc.r2 = JobData.KeiEnko(LowEnko).EAngle

                            Ln.sx = Xst(i4)
                            Ln.sy = Yst(0)
                            Ln.ex = Xst(i4)
                            Ln.ey = Yst(JobData.Nspy + 2)

                            CoordTool.LineCircleCrossPoint(Ln, Crc.cx, Crc.cy, Crc.r, Crc.r1, Crc.r2, CP1, CP2, CrossStatus)

                            ' As in kxo, only the value-4 bit of CrossStatus moves the node, and
                            ' it moves to CP1. Otherwise its old position stays.
                            If (CrossStatus And 4) <> 0 Then
                                NID = NODEARRAY(i4, i3, iz, MinX, MinY, MinZ, MinID)
                                JobData.KeiNode(NID).PosiX = CP1.x
                                JobData.KeiNode(NID).PosiY = CP1.y
                                JobData.KeiNode(NID).PosiZ = Zst(iz)
                            End If

                        End If
                    Else
                        If iLc = 2 Then
                            Dim Crc As New CoordTool.Circle2D
                            Dim Ln As New CoordTool.Line2D
                            Dim CP1 As New CoordTool.Point2D
                            Dim CP2 As New CoordTool.Point2D

                            Ln.sx = Xst(0)
                            Ln.sy = Yst(i3)
                            Ln.ex = Xst(JobData.Nspx + 2)
                            Ln.ey = Yst(i3)

                            Crc.cx = JobData.KeiEnko(LcEnko).CX
                            Crc.cy = JobData.KeiEnko(LcEnko).CY
                            Crc.r = JobData.KeiEnko(LcEnko).R
                            Crc.r1 = JobData.KeiEnko(LcEnko).SAngle
                            Crc.r2 = JobData.KeiEnko(LcEnko).EAngle

                            CoordTool.LineCircleCrossPoint(Ln, Crc.cx, Crc.cy, Crc.r, Crc.r1, Crc.r2, CP1, CP2, CrossStatus)

                            If (CrossStatus And 4) <> 0 Then
                                NID = NODEARRAY(i4, i3, iz, MinX, MinY, MinZ, MinID)
                                JobData.KeiNode(NID).PosiX = CP1.x
                                JobData.KeiNode(NID).PosiY = CP1.y
                                JobData.KeiNode(NID).PosiZ = Zst(iz)
                            End If


                        Else
                            ' A plain crossing resets the node to its grid position, discarding
                            ' any earlier arc placement.
                            NID = NODEARRAY(i4, i3, iz, MinX, MinY, MinZ, MinID)
                            JobData.KeiNode(NID).PosiX = Xst(i4)
                            JobData.KeiNode(NID).PosiY = Yst(i3)
                            JobData.KeiNode(NID).PosiZ = Zst(iz)
                        End If
                    End If
                Next i4
            Next i3
        Next iz


        ' The margin shell is reset to straight grid positions, using the same index test as in
        ' kxo.
        For i5 = 0 To JobData.Nspz + 2
            For i6 = 0 To JobData.Nspy + 2
                For i7 = 0 To JobData.Nspx + 2
                    If Not (i5 > 0 And i5 < JobData.Nspz + 2 And i6 > 0 And i6 < JobData.Nspy + 2 And i7 > 0 And i7 < JobData.Nspx + 2) Then
                        NID = NODEARRAY(i7, i6, i5, MinX, MinY, MinZ, MinID)
                        JobData.KeiNode(NID).PosiX = Xst(i7)
                        JobData.KeiNode(NID).PosiY = Yst(i6)
                        JobData.KeiNode(NID).PosiZ = Zst(i5)
                    End If
                Next i7
            Next i6
        Next i5

        retCode = db.WriteKEINODE(JobData.KeiNode)

        ' KeiTori gets fresh records built field by field from KeiNode, over every slot from 1 to
        ' UBound.
        ReDim JobData.KeiTori(UBound(JobData.KeiNode))
        For i8 = 1 To UBound(JobData.KeiNode)
            JobData.KeiTori(i8) = New FileFormat.KEINODExStructure With {
                .GroupID = JobData.KeiNode(i8).GroupID,
                .ID = JobData.KeiNode(i8).ID,
                .HID = JobData.KeiNode(i8).HID,
                .VID1 = JobData.KeiNode(i8).VID1,
                .VID2 = JobData.KeiNode(i8).VID2,
                .PosiX = JobData.KeiNode(i8).PosiX,
                .PosiY = JobData.KeiNode(i8).PosiY,
                .PosiZ = JobData.KeiNode(i8).PosiZ
            }
        Next i8
        retCode = db.WriteKEITORI(JobData.KeiTori)
        ' KEI001 is written back, although this method does not change it.
        retCode = db.WriteKEI001(JobData.KEI001)


        If KoujinData Then
            LastPercent(1) = 100
            BasicTool.GaugeProgress.GaugePercent(LastPercent(1), Caption(1))
            BasicTool.GaugeProgress.GaugeClose()
        End If

        ' As in kxo, the caller receives only the KEI001 write result.
        kxp = retCode
    End Function


End Class
