' Converts the beam sections of the loaded model into job-file section tables, and holds helpers
' that reshape a member's vertex list in place. ImportBeamSections walks the RC, S and SRC beam
' section lists and hands each section to a per-type routine that appends records. It then sorts
' the records, splits them by KIND into four lists and writes each non-empty list to the job file,
' switching on menu flags as it goes. The xk overloads snap a node onto a grid node while keeping
' its offset point in place, and rotate a member's vertices into a chosen direction and start
' vertex. xl drops vertices where the outline runs nearly straight. They share the StbDocument
' node table, the NodeAxes grid indices and the members array.
Imports SBIM.Section
Imports SCrcITem_tools


Partial Public Module FromSTB14
    ''' <summary>
    ''' Moves node nodeIdx onto grid node (gridX, gridY, gridZ) and records those grid indices in
    ''' NodeAxes with Kind 1. The offset at pointIdx of members(memberNo - 1) absorbs the move. For
    ''' example, with old X 1050, grid X 1000 and offset 0, the offset becomes 50, so node plus
    ''' offset is still 1050.
    ''' </summary>
    Private Sub xk(memberNo As Integer, members() As bq, nodeIdx As Integer, pointIdx As Integer, gridX As Integer, gridY As Integer, gridZ As Integer)
        NodeAxes.Xpos(nodeIdx) = gridX
        NodeAxes.Ypos(nodeIdx) = gridY
        NodeAxes.Zpos(nodeIdx) = gridZ
        NodeAxes.Kind(nodeIdx) = 1
        Dim offsetX As Double = 0 'オフセット移動量X
        Dim offsetY As Double = 0 'オフセット移動量Y
        Dim offsetZ As Double = 0 'オフセット移動量Z
        Dim newX As Double '新しい節点座標X
        Dim newY As Double '新しい節点座標Y
        Dim newZ As Double '新しい節点座標Z
        Dim oldX As Double 'もともとの節点座標X
        Dim oldY As Double 'もともとの節点座標Y
        Dim oldZ As Double 'もともとの節点座標Z
        oldX = StbDocument.StbModel.StbNodes(nodeIdx).X
        oldY = StbDocument.StbModel.StbNodes(nodeIdx).Y
        oldZ = StbDocument.StbModel.StbNodes(nodeIdx).Z
        newX = ab.b.node(gridX, gridY, gridZ).x
        newY = ab.b.node(gridX, gridY, gridZ).y
        newZ = ab.b.node(gridX, gridY, gridZ).z
        offsetX = members(memberNo - 1).offset_x(pointIdx)
        offsetY = members(memberNo - 1).offset_y(pointIdx)
        offsetZ = members(memberNo - 1).offset_z(pointIdx)
        ' Format applies the format held in ab.b.aan, and its string result is converted back to
        ' Double on assignment. The old coordinates must be read before the node is moved below,
        ' or the difference would be zero.
        offsetX = Format(offsetX + (oldX - newX), ab.b.aan)
        offsetY = Format(offsetY + (oldY - newY), ab.b.aan)
        offsetZ = Format(offsetZ + (oldZ - newZ), ab.b.aan)
        members(memberNo - 1).offset_x(pointIdx) = offsetX
        members(memberNo - 1).offset_y(pointIdx) = offsetY
        members(memberNo - 1).offset_z(pointIdx) = offsetZ
        ' The node moves last. Other members that use this node see the new grid coordinate, but
        ' only this member's offset was compensated.
        StbDocument.StbModel.StbNodes(nodeIdx).X = ab.b.node(gridX, gridY, gridZ).x
        StbDocument.StbModel.StbNodes(nodeIdx).Y = ab.b.node(gridX, gridY, gridZ).y
        StbDocument.StbModel.StbNodes(nodeIdx).Z = ab.b.node(gridX, gridY, gridZ).z
    End Sub
    ''' <summary>
    ''' Reorders the vertices of members(memberNo - 1) in place. The id and offset lists are copied,
    ''' then written back in a rotated and possibly reversed order, with each id keeping its own
    ''' offsets. seq holds the visiting order and starts as the identity.
    ''' </summary>
    Private Sub xk(memberNo As Integer, ByRef members() As bq)
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim pointCount As Integer
        Dim ids() As Integer
        Dim offX(), offY(), offZ() As Double
        Dim seq() As Integer
        Dim ptX() As Double
        Dim ptY() As Double
        Dim ptZ() As Double
        ' The offset lists are read at the same indices as id, so they need at least id.Count
        ' entries.
        pointCount = members(memberNo - 1).id.Count
        ReDim ids(pointCount)
        ReDim offX(pointCount)
        ReDim offY(pointCount)
        ReDim offZ(pointCount)
        For i = 0 To pointCount - 1
            Dim nodeId As Integer
            nodeId = members(memberNo - 1).id(i)
            ids(i) = nodeId
            offX(i) = members(memberNo - 1).offset_x(i)
            offY(i) = members(memberNo - 1).offset_y(i)
            offZ(i) = members(memberNo - 1).offset_z(i)
        Next
        ReDim seq(pointCount - 1)
        For i = 0 To pointCount - 1
            seq(i) = i
        Next
        ReDim ptX(pointCount)
        ReDim ptY(pointCount)
        ReDim ptZ(pointCount)
        ' ptX, ptY and ptZ are filled from index 1. Slot 0 and any vertex whose node is not found
        ' (NodeIndexById = -1) stay at 0.
        For i = 1 To pointCount
            Dim nodeIdx As Integer
            nodeIdx = NodeIndexById(ids(i - 1))
            If nodeIdx <> -1 Then
                ptX(i) = StbDocument.StbModel.StbNodes(nodeIdx).X
                ptY(i) = StbDocument.StbModel.StbNodes(nodeIdx).Y
                ptZ(i) = StbDocument.StbModel.StbNodes(nodeIdx).Z
            Else
            End If
        Next
        Dim viewX As Double
        Dim viewY As Double
        Dim viewZ As Double
        viewX = 1000
        viewY = 1000
        viewZ = 0
        ' The 1-based coordinate arrays and a fixed view point are passed in. On -1, seq is
        ' reversed: for 4 vertices it becomes 3, 2, 1, 0.
        If CoordTool.CalcPointTurnDirection3D(ptX, ptY, ptZ, viewX, viewY, viewZ) = -1 Then
            For i = 0 To pointCount - 1
                seq(i) = pointCount - 1 - i
            Next
        End If
        Dim memberId As Integer
        Dim firstIdx As Integer
        Dim minZ As Integer
        Dim startPos As Integer
        Dim curIdx As Integer
        Dim firstZ As Double
        ' The start search compares NodeAxes grid indices, so Xpos, Ypos and Zpos must already be
        ' filled for these nodes. firstIdx is the node at seq(0), and each candidate is compared
        ' with it rather than with the current best. startPos is a position in seq, not a node
        ' index.
        memberId = members(memberNo - 1).id(seq(0))
        firstIdx = NodeIndexById(memberId)
        minZ = NodeAxes.Zpos(firstIdx)
        startPos = 0
        firstZ = StbDocument.StbModel.StbNodes(firstIdx).Z
        ' A vertex whose node is not found is skipped. A vertex whose grid Z is not above minZ
        ' becomes the start when its grid X or grid Y is below the first vertex's. With equal grid
        ' Z, and the Xpos and Ypos read at index startPos matching its own, a real Z below firstZ
        ' also makes it the start. Later qualifying vertices override earlier ones.
        For j = 1 To pointCount - 1
            i = seq(j)
            memberId = members(memberNo - 1).id(i)
            curIdx = NodeIndexById(memberId)
            If curIdx <> -1 Then
                Dim curZ As Double
                curZ = StbDocument.StbModel.StbNodes(curIdx).Z
                If minZ >= NodeAxes.Zpos(curIdx) Then
                    If NodeAxes.Xpos(firstIdx) > NodeAxes.Xpos(curIdx) Then
                        minZ = NodeAxes.Zpos(curIdx)
                        startPos = j
                    Else
                    End If
                    If NodeAxes.Ypos(firstIdx) > NodeAxes.Ypos(curIdx) Then
                        minZ = NodeAxes.Zpos(curIdx)
                        startPos = j
                    Else
                    End If
                    If minZ = NodeAxes.Zpos(curIdx) And NodeAxes.Xpos(startPos) = NodeAxes.Xpos(curIdx) And NodeAxes.Ypos(startPos) = NodeAxes.Ypos(curIdx) Then
                        If firstZ > curZ Then
                            minZ = NodeAxes.Zpos(curIdx)
                            startPos = j
                        Else
                        End If
                    Else
                    End If
                Else
                End If
            Else
            End If
        Next
        ' Only id is re-dimensioned, and the offset lists are overwritten at indices 0 to
        ' pointCount - 1. Positions wrap past the end: with seq 3, 2, 1, 0 and startPos 2, the
        ' vertices come out in the order 1, 0, 3, 2.
        ReDim members(memberNo - 1).id(pointCount - 1)
        For j = 0 To pointCount - 1
            If j = 0 Then
                i = seq(startPos)
            Else
                startPos += 1
                If startPos > pointCount - 1 Then startPos = 0
                i = seq(startPos)
            End If
            members(memberNo - 1).id(j) = ids(i)
            members(memberNo - 1).offset_x(j) = offX(i)
            members(memberNo - 1).offset_y(j) = offY(i)
            members(memberNo - 1).offset_z(j) = offZ(i)
        Next
    End Sub
    ''' <summary>
    ''' Removes vertices of members(memberNo - 1) where the outline passes nearly straight through
    ''' them. It tests absolute points, each being a node coordinate plus that vertex's offset. The
    ''' member is rewritten only when at least one vertex was removed.
    ''' </summary>
    Private Sub xl(memberNo As Integer, ByRef members() As bq)
        Dim i, j, pos, idxA, idxB, idxC, pointCount As Integer
        Dim ids() As Integer
        Dim offX(), offY(), offZ() As Double
        Dim removed As Boolean = False
        pointCount = members(memberNo - 1).id.Count
        ReDim ids(pointCount)
        ReDim offX(pointCount)
        ReDim offY(pointCount)
        ReDim offZ(pointCount)
        For i = 0 To pointCount - 1
            Dim nodeId As Integer
            nodeId = members(memberNo - 1).id(i)
            ids(i) = nodeId
            offX(i) = members(memberNo - 1).offset_x(i)
            offY(i) = members(memberNo - 1).offset_y(i)
            offZ(i) = members(memberNo - 1).offset_z(i)
        Next
        Dim v1X As Double
        Dim v1Y As Double
        Dim v1Z As Double
        ' An open polygon is closed with a copy of its first vertex, so the corner at the last
        ' vertex can be tested too. After the append UBound equals the old count, which is below
        ' pointCount, so the arrays always grow by one.
        If ids(pointCount - 1) <> ids(0) Then
            ids(pointCount) = ids(0)
            offX(pointCount) = offX(0)
            offY(pointCount) = offY(0)
            offZ(pointCount) = offZ(0)
            pointCount += 1
            If UBound(ids) < pointCount Then
                ReDim Preserve ids(pointCount)
                ReDim Preserve offX(pointCount)
                ReDim Preserve offY(pointCount)
                ReDim Preserve offZ(pointCount)
            End If
        End If
        ' The last slot is set to 0 so the shift loop below has a value to pull down into the
        ' vacated tail.
        ids(pointCount) = 0
        pos = 0
        ' Each pass tests the corner at pos + 1. After a removal pos stays put, so the new triple
        ' is tested again. Example: A(0,0) B(500,0) C(1000,0) D(1000,1000) E(0,1000), closed with
        ' A. At pos 0 both edges point along X and the angle is 0, so B is dropped. A, C, D then
        ' gives 90 and pos advances, leaving A C D E.
        While pos <= pointCount - 3
            idxA = NodeIndexById(ids(pos))
            idxB = NodeIndexById(ids(pos + 1))
            idxC = NodeIndexById(ids(pos + 2))
            ' v1 and v2 are the two edges meeting at vertex pos + 1, each built from node
            ' coordinate plus offset.
            v1X = StbDocument.StbModel.StbNodes(idxB).X + offX(pos + 1) - (StbDocument.StbModel.StbNodes(idxA).X + offX(pos))
            v1Y = StbDocument.StbModel.StbNodes(idxB).Y + offY(pos + 1) - (StbDocument.StbModel.StbNodes(idxA).Y + offY(pos))
            v1Z = StbDocument.StbModel.StbNodes(idxB).Z + offZ(pos + 1) - (StbDocument.StbModel.StbNodes(idxA).Z + offZ(pos))
            Dim v2X As Double
            Dim v2Y As Double
            Dim v2Z As Double
            v2X = StbDocument.StbModel.StbNodes(idxC).X + offX(pos + 2) - (StbDocument.StbModel.StbNodes(idxB).X + offX(pos + 1))
            v2Y = StbDocument.StbModel.StbNodes(idxC).Y + offY(pos + 2) - (StbDocument.StbModel.StbNodes(idxB).Y + offY(pos + 1))
            v2Z = StbDocument.StbModel.StbNodes(idxC).Z + offZ(pos + 2) - (StbDocument.StbModel.StbNodes(idxB).Z + offZ(pos + 1))
            ' The middle vertex goes when the value VectorVectorDegree3D returns, with 0.0001 as
            ' its last argument, is at most 2 in absolute value. The later entries, including the
            ' 0 slot, shift down by one.
            If Math.Abs(CoordTool.VectorVectorDegree3D(v1X, v1Y, v1Z, v2X, v2Y, v2Z, 0.0001)) <= 2 Then
                For j = pos + 2 To pointCount
                    ids(j - 1) = ids(j)
                    offX(j - 1) = offX(j)
                    offY(j - 1) = offY(j)
                    offZ(j - 1) = offZ(j)
                Next
                pointCount -= 1
                removed = True
            Else
                pos += 1
            End If
        End While
        ' Drops the closing copy. A list that arrived already closed also loses its duplicate end
        ' here, but that result is stored only when removed is True.
        If ids(pointCount - 1) = ids(0) Then pointCount -= 1
        If removed Then
            ' Only id shrinks. The offset entries past pointCount - 1 keep their old values.
            ReDim members(memberNo - 1).id(pointCount - 1)
            For i = 0 To pointCount - 1
                members(memberNo - 1).id(i) = ids(i)
                members(memberNo - 1).offset_x(i) = offX(i)
                members(memberNo - 1).offset_y(i) = offY(i)
                members(memberNo - 1).offset_z(i) = offZ(i)
            Next
        Else
        End If
    End Sub
    ''' <summary>
    ''' Converts RC, S and SRC beam sections into job-file records. records keeps a placeholder at
    ''' slot 0. xp, SetSTBGirFugoOyobi and SetGirderDT each receive records, recordCount, a type
    ''' number 1 to 3 and the 1-based section index.
    ''' </summary>
    Private Sub ImportBeamSections()
        Dim recordCount As Integer
        Dim records(0) As FileFormat.GGGSTAxStructure
        records(0) = New FileFormat.GGGSTAxStructure
        Dim i As Integer
        Dim rcCount As Integer = 0
        Dim srcCount As Integer = 0
        Dim sCount As Integer = 0
        Dim progress As Integer = 0
        Dim total As Integer = 0
        Dim cnt1 As Integer
        Dim cnt2 As Integer
        Dim cnt3 As Integer
        Dim cnt4 As Integer
        ' The gauge starts at 0 and moves one step per section across all three types, with total
        ' as their combined count.
        BasicTool.GaugeProgress.GaugePercent(progress, GaugeTitle(17))
        If StbDocument.StbModel.StbSections.StbSecBeams_RC IsNot Nothing Then
            total = StbDocument.StbModel.StbSections.StbSecBeams_RC.Count
            rcCount = StbDocument.StbModel.StbSections.StbSecBeams_RC.Count
        Else
        End If
        If StbDocument.StbModel.StbSections.StbSecBeams_SRC IsNot Nothing Then
            total += StbDocument.StbModel.StbSections.StbSecBeams_SRC.Count
            srcCount = StbDocument.StbModel.StbSections.StbSecBeams_SRC.Count
        Else
        End If
        If StbDocument.StbModel.StbSections.StbSecBeams_S IsNot Nothing Then
            total += StbDocument.StbModel.StbSections.StbSecBeams_S.Count
            sCount = StbDocument.StbModel.StbSections.StbSecBeams_S.Count
        Else
        End If
        ' gGirPos is reset here whether or not any beam sections exist, holding one entry per beam
        ' plus slot 0.
        If StbDocument.StbModel.StbMembers.StbBeams Is Nothing Then
            ReDim ConvData.gGirPos(0)
        Else
            ' ConvData.gGirPos is 1-based. Slot 0 is filled too, so no entry is Nothing.
            ReDim ConvData.gGirPos(StbDocument.StbModel.StbMembers.StbBeams.Count)
            ConvData.gGirPos(0) = New ConvData.GirPosInfo
            For i = 1 To StbDocument.StbModel.StbMembers.StbBeams.Count
                ConvData.gGirPos(i) = New ConvData.GirPosInfo
            Next
        End If
        ' With no beam sections nothing is written, and the gauge stays at 0.
        If rcCount = 0 And srcCount = 0 And sCount = 0 Then
        Else
            For i = 1 To rcCount
                progress += 1
                ' total is at least 1 whenever a loop runs. For example, section 3 of 8 gives
                ' CInt(37.5), which rounds to 38.
                BasicTool.GaugeProgress.GaugePercent(CInt(progress / total * 100), GaugeTitle(17))
                ' SecLog names the section being converted while the call below runs.
                ConvCommon.ConvLog.SecLog = New ConvCommon.ConvLog.SecLogStructure With {
                    .SecID = StbDocument.StbModel.StbSections.StbSecBeams_RC(i - 1).id,
                    .SecName = StbDocument.StbModel.StbSections.StbSecBeams_RC(i - 1).name,
                    .SecFloor = StbDocument.StbModel.StbSections.StbSecBeams_RC(i - 1).floor,
                    .SecBuzai = ab.di.aqn()}
                xp(records, recordCount, 1, i)
            Next
            For i = 1 To sCount
                progress += 1
                BasicTool.GaugeProgress.GaugePercent(CInt(progress / total * 100), GaugeTitle(17))
                ConvCommon.ConvLog.SecLog = New ConvCommon.ConvLog.SecLogStructure With {
                    .SecID = StbDocument.StbModel.StbSections.StbSecBeams_S(i - 1).id,
                    .SecName = StbDocument.StbModel.StbSections.StbSecBeams_S(i - 1).name,
                    .SecFloor = StbDocument.StbModel.StbSections.StbSecBeams_S(i - 1).floor,
                    .SecBuzai = ab.di.aqo()}
                SetSTBGirFugoOyobi(records, recordCount, 2, i)
            Next
            For i = 1 To srcCount
                progress += 1
                BasicTool.GaugeProgress.GaugePercent(CInt(progress / total * 100), GaugeTitle(17))
                ConvCommon.ConvLog.SecLog = New ConvCommon.ConvLog.SecLogStructure With {
                    .SecID = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).id,
                    .SecName = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).name,
                    .SecFloor = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).floor,
                    .SecBuzai = ab.di.aqp()}
                SetGirderDT(records, recordCount, 3, i)
            Next
            ' Trims records to slots 0 to recordCount, so the sort and the section log see only
            ' filled entries.
            ReDim Preserve records(recordCount)
            SortCCCSTA(records, 2)
            ConvCommon.ConvLog.AddSecLog(records)
            cnt1 = 0
            cnt3 = 0
            cnt4 = 0
            cnt2 = 0
            ' Each list can hold every record and, like records, keeps slot 0 as a placeholder.
            ' cnt1 to cnt4 are therefore also the last used index of each list.
            Dim list1(UBound(records)), list3(UBound(records)), list4(UBound(records)), list2(UBound(records)) As FileFormat.GGGSTAxStructure
            list1(0) = New FileFormat.GGGSTAxStructure
            list3(0) = New FileFormat.GGGSTAxStructure
            list4(0) = New FileFormat.GGGSTAxStructure
            list2(0) = New FileFormat.GGGSTAxStructure
            ' Records are split by KIND, and each copy gets Bkai 0 and Tkai JobData.Nspz + 1. A
            ' record of any other KIND is not written.
            For k As Integer = 1 To UBound(records)
                Select Case records(k).KIND
                    Case ab.di.π()
                        cnt1 += 1
                        list1(cnt1) = records(k)
                        list1(cnt1).Bkai = 0
                        list1(cnt1).Tkai = JobData.Nspz + 1
                    Case ab.di.aqg()
                        cnt2 += 1
                        list2(cnt2) = records(k)
                        list2(cnt2).Bkai = 0
                        list2(cnt2).Tkai = JobData.Nspz + 1
                    Case ab.di.apx()
                        cnt3 += 1
                        list3(cnt3) = records(k)
                        list3(cnt3).Bkai = 0
                        list3(cnt3).Tkai = JobData.Nspz + 1
                    Case ab.di.º()
                        cnt4 += 1
                        list4(cnt4) = records(k)
                        list4(cnt4).Bkai = 0
                        list4(cnt4).Tkai = JobData.Nspz + 1
                    Case Else
                End Select
            Next
            BasicTool.GaugeProgress.GaugePercent(100, GaugeTitle(17))
            BasicTool.GaugeProgress.GaugePercent(100, ab.di.aqq())
            Dim jobDb As DB = New DB(BasicTool.JobFile, "")
            Dim result As Integer = 0
            ' Lists are written in the order 1 to 4. The first failing write adds its message to
            ' ConvCommon.ConvLog.ErrorList and stops, and lists already written stay in the job file.
            If cnt1 > 0 Then
                ReDim Preserve list1(cnt1)
                result = jobDb.WriteBBBSTA(1, list1)
                If result <> 0 Then
                    ConvCommon.ConvLog.ErrorList.Add(jobDb.GetErrorMsg(result))
                    Exit Sub
                End If
                ' The menu flag for a list is switched on only after that list was written without
                ' error.
                AddMENUONOFF(1343, 1)
            End If
            If cnt2 > 0 Then
                ReDim Preserve list2(cnt2)
                result = jobDb.WriteBBBSTA(2, list2)
                If result <> 0 Then
                    ConvCommon.ConvLog.ErrorList.Add(jobDb.GetErrorMsg(result))
                    Exit Sub
                End If
                AddMENUONOFF(1344, 1)
            End If
            If cnt3 > 0 Then
                ReDim Preserve list3(cnt3)
                result = jobDb.WriteBBBSTA(3, list3)
                If result <> 0 Then
                    ConvCommon.ConvLog.ErrorList.Add(jobDb.GetErrorMsg(result))
                    Exit Sub
                End If
                AddMENUONOFF(1341, 1)
            End If
            If cnt4 > 0 Then
                ReDim Preserve list4(cnt4)
                result = jobDb.WriteBBBSTA(4, list4)
                If result <> 0 Then
                    ConvCommon.ConvLog.ErrorList.Add(jobDb.GetErrorMsg(result))
                    Exit Sub
                End If
                AddMENUONOFF(1342, 1)
            End If
            ' This step is reached only when every attempted write succeeded, since a failure
            ' leaves the Sub earlier.
            If cnt1 > 0 Or cnt2 > 0 Or cnt3 > 0 Or cnt4 > 0 Then
                AddMENUONOFF(1340, 1)
            Else
            End If
        End If
    End Sub
End Module
