' Converts each strip footing in the loaded STB model into a placement record appended to haiData,
' writing progress, a member log record and level material data along the way. xl first builds a
' lookup from foundation section id to list position. For each footing it resolves both end nodes
' to grid indices through NodeIndexById and NodeAxes, and takes end offsets from kyi, which
' derives them from the footing's offset and level. It then anchors the record at a grid node
' chosen from the footing's midpoint. ConvData.gGirPos must already hold entries for the plain
' footings followed by the strip footings, since a footing with an empty DefFugo or an unknown
' node is skipped.
Imports SCLib4

Partial Public Module FromSTB14

    ''' <summary>
    ''' On return lastIndex is the index of the last record written and also haiData's upper bound;
    ''' the records for this call occupy the slots after the upper bound haiData had on entry.
    ''' </summary>
    Private Sub xl(ByRef lastIndex As Integer, ByRef haiData() As FileFormat.FFFHAIxStructure)
        Dim startId As Integer = 0
        Dim endId As Integer = 0
        Dim startIdx As Integer = 0
        Dim endIdx As Integer = 0
        Dim startGX As Integer = 0
        Dim startGY As Integer = 0
        Dim startGZ As Integer = 0
        Dim endGX As Integer = 0
        Dim endGY As Integer = 0
        Dim endGZ As Integer = 0
        Dim offX1 As Double = 0
        Dim offY1 As Double = 0
        Dim offZ1 As Double = 0
        Dim offX2 As Double = 0
        Dim offY2 As Double = 0
        Dim offZ2 As Double = 0
        Dim startKei As Integer = 0
        Dim endKei As Integer = 0
        ' With no strip footing list, neither haiData nor lastIndex is touched.
        If StbDocument.StbModel.StbMembers.StbStrip_Footings Is Nothing Then Exit Sub

        ' Strip footings follow the plain footings in the progress count and in ConvData.gGirPos. With 10
        ' footings and 30 strip footings the gauge starts at 25% and each strip footing adds about
        ' 2.5%.
        Dim gaug As Integer = 0
        If Not (StbDocument.StbModel.StbMembers.StbFootings Is Nothing) Then
            gaug = StbDocument.StbModel.StbMembers.StbFootings.Count
        End If

        Dim ct As Integer = 0
        Dim ct1 As Integer = 0
        ct = gaug
        ct1 = gaug + StbDocument.StbModel.StbMembers.StbStrip_Footings.Count

        BasicTool.GaugeProgress.GaugePercent(CInt(ct / ct1 * 100), GaugeTitle(10))

        ' stbSecFoundationRCid maps a section id straight to its position in StbSecFoundations_RC.
        ' For sections with ids 5 and 250 the array is sized 2, grown to 105 and then 350 while
        ' reading, and trimmed to 250, giving entry 5 = 0 and entry 250 = 1. Ids with no section
        ' keep the default 0.
        Dim stbSecFoundationRCid(0) As Integer
        Dim stbSecFoundationRCid1 As Integer = 0
        Dim stbSecFoundationRCmaxid As Integer = 0
        If Not (StbDocument.StbModel.StbSections.StbSecFoundations_RC Is Nothing) Then
            stbSecFoundationRCmaxid = StbDocument.StbModel.StbSections.StbSecFoundations_RC.Count
            ReDim stbSecFoundationRCid(stbSecFoundationRCmaxid)
            For i As Integer = 1 To StbDocument.StbModel.StbSections.StbSecFoundations_RC.Count
                stbSecFoundationRCid1 = StbDocument.StbModel.StbSections.StbSecFoundations_RC(i - 1).id
                If UBound(stbSecFoundationRCid, 1) < stbSecFoundationRCid1 Then
                    ReDim Preserve stbSecFoundationRCid(stbSecFoundationRCid1 + 100)
                End If
                stbSecFoundationRCid(stbSecFoundationRCid1) = i - 1
                If stbSecFoundationRCmaxid < stbSecFoundationRCid1 Then stbSecFoundationRCmaxid = stbSecFoundationRCid1
            Next
            ReDim Preserve stbSecFoundationRCid(stbSecFoundationRCmaxid)
        End If

        ' Room for every strip footing is reserved up front, with new records starting at
        ' lastIndex + 1; the unused tail left by skipped footings is cut after the loop.
        lastIndex = UBound(haiData, 1)
        ReDim Preserve haiData(lastIndex + StbDocument.StbModel.StbMembers.StbStrip_Footings.Count)
        BasicTool.GaugeProgress.GaugePercent(CInt(ct / ct1 * 100), GaugeTitle(10))

        For footNo As Integer = 1 To StbDocument.StbModel.StbMembers.StbStrip_Footings.Count
            ct = ct + 1
            BasicTool.GaugeProgress.GaugePercent(CInt(ct / ct1 * 100), GaugeTitle(10))
            ' ConvData.gGirPos is indexed 1-based, footings first, so strip footing footNo sits at gaug +
            ' footNo.
            If ConvData.gGirPos(gaug + footNo).DefFugo = "" Then Continue For

            ' This first log record is filled before the node lookups so that a missing-node
            ' message carries the member's ids and section; it is replaced once coordinates are
            ' known.
            ConvCommon.ConvLog.MemberRec = New ConvCommon.ConvLog.MemberLogStructure
            ConvCommon.ConvLog.MemberRec.stbBuzai = ab.di.atg()
            ConvCommon.ConvLog.MemberRec.stbId = StbDocument.StbModel.StbMembers.StbStrip_Footings(footNo - 1).id
            ConvCommon.ConvLog.MemberRec.stbName = StbDocument.StbModel.StbMembers.StbStrip_Footings(footNo - 1).name
            ConvCommon.ConvLog.MemberRec.stbIdsec = StbDocument.StbModel.StbMembers.StbStrip_Footings(footNo - 1).id_section
            ConvCommon.ConvLog.MemberRec.stbidnum = 2
            ConvCommon.ConvLog.MemberRec.stbIdNo(1) = StbDocument.StbModel.StbMembers.StbStrip_Footings(footNo - 1).idNode_start
            ConvCommon.ConvLog.MemberRec.stbIdNo(2) = StbDocument.StbModel.StbMembers.StbStrip_Footings(footNo - 1).idNode_end

            startId = StbDocument.StbModel.StbMembers.StbStrip_Footings(footNo - 1).idNode_start
            ' NodeIndexById maps a node id to an index used for both NodeAxes and StbNodes. -1 means the node was
            ' not found.
            startIdx = NodeIndexById(startId)
            ' A missing start node marks the gGirPos entry with -1 in both fields, logs the error
            ' and writes no placement record.
            If startIdx = -1 Then
                ConvData.gGirPos(gaug + footNo).STBHaichiInd = -1
                ConvData.gGirPos(gaug + footNo).STBSectionID = -1
                ConvCommon.ConvLog.MemberRec.stbErrorMes = ab.di.apz() & CStr(startId) & ab.di.anx()
                ConvCommon.ConvLog.AddMemberLog()
                Continue For
            Else
                startGX = NodeAxes.Xpos(startIdx)
                startGY = NodeAxes.Ypos(startIdx)
                startGZ = NodeAxes.Zpos(startIdx)
                ' With Kisokai_Flag equal to 1 the footing is put on Z grid level 1 whatever the
                ' node's own level; the end node gets the same treatment below.
                If ConvData.ConvSettings.Kisokai_Flag = 1 Then
                    startGZ = 1
                End If
                startKei = JikuTool.INDNODE(startGX, startGY, startGZ)
            End If

            endId = StbDocument.StbModel.StbMembers.StbStrip_Footings(footNo - 1).idNode_end
            endIdx = NodeIndexById(endId)
            If endIdx = -1 Then
                ConvData.gGirPos(gaug + footNo).STBHaichiInd = -1
                ConvData.gGirPos(gaug + footNo).STBSectionID = -1
                ConvCommon.ConvLog.MemberRec.stbErrorMes = ab.di.aqa() & CStr(endId) & ab.di.anx()
                ConvCommon.ConvLog.AddMemberLog()
                Continue For
            Else
                endGX = NodeAxes.Xpos(endIdx)
                endGY = NodeAxes.Ypos(endIdx)
                endGZ = NodeAxes.Zpos(endIdx)
                If ConvData.ConvSettings.Kisokai_Flag = 1 Then
                    endGZ = 1
                End If
                endKei = JikuTool.INDNODE(endGX, endGY, endGZ)
            End If

            ' kyi writes the start and end offsets into offX1 through offZ2, which are added to
            ' the node coordinates to get the footing's actual end points x1..z2 and x2..z2.
            kyi(footNo, startIdx, endIdx, offX1, offY1, offZ1, offX2, offY2, offZ2)

            Dim x1 As Double = 0
            Dim y1 As Double = 0
            Dim z1 As Double = 0
            Dim x2 As Double = 0
            Dim y2 As Double = 0
            Dim z2 As Double = 0
            x1 = StbDocument.StbModel.StbNodes(startIdx).x + offX1
            y1 = StbDocument.StbModel.StbNodes(startIdx).y + offY1
            z1 = StbDocument.StbModel.StbNodes(startIdx).z + offZ1
            x2 = StbDocument.StbModel.StbNodes(endIdx).x + offX2
            y2 = StbDocument.StbModel.StbNodes(endIdx).y + offY2
            z2 = StbDocument.StbModel.StbNodes(endIdx).z + offZ2

            stbSecFoundationRCid1 = StbDocument.StbModel.StbMembers.StbStrip_Footings(footNo - 1).id_section
            ' The footing's section id is turned into a list index through the lookup built above,
            ' and that index selects cover, concrete and bar data further down.
            Dim secIndex As Integer = stbSecFoundationRCid(stbSecFoundationRCid1)

            ' The second log record keeps the same ids and adds world coordinates Wx, Wy, Wz and
            ' grid indices Jx, Jy, Jz, with index 0 for the start node and index 1 for the end
            ' node.
            ConvCommon.ConvLog.MemberRec = New ConvCommon.ConvLog.MemberLogStructure
            ConvCommon.ConvLog.MemberRec.stbBuzai = ab.di.atg()
            ConvCommon.ConvLog.MemberRec.stbId = StbDocument.StbModel.StbMembers.StbStrip_Footings(footNo - 1).id
            ConvCommon.ConvLog.MemberRec.stbName = StbDocument.StbModel.StbMembers.StbStrip_Footings(footNo - 1).name
            ConvCommon.ConvLog.MemberRec.stbIdsec = StbDocument.StbModel.StbMembers.StbStrip_Footings(footNo - 1).id_section
            ConvCommon.ConvLog.MemberRec.stbidnum = 2
            ConvCommon.ConvLog.MemberRec.stbIdNo(1) = StbDocument.StbModel.StbMembers.StbStrip_Footings(footNo - 1).idNode_start
            ConvCommon.ConvLog.MemberRec.stbIdNo(2) = StbDocument.StbModel.StbMembers.StbStrip_Footings(footNo - 1).idNode_end
            ConvCommon.ConvLog.MemberRec.Wx(0) = x1
            ConvCommon.ConvLog.MemberRec.Wy(0) = y1
            ConvCommon.ConvLog.MemberRec.Wz(0) = z1
            ConvCommon.ConvLog.MemberRec.Wx(1) = x2
            ConvCommon.ConvLog.MemberRec.Wy(1) = y2
            ConvCommon.ConvLog.MemberRec.Wz(1) = z2
            ConvCommon.ConvLog.MemberRec.Jx(0) = startGX
            ConvCommon.ConvLog.MemberRec.Jy(0) = startGY
            ConvCommon.ConvLog.MemberRec.Jz(0) = startGZ
            ConvCommon.ConvLog.MemberRec.Jx(1) = endGX
            ConvCommon.ConvLog.MemberRec.Jy(1) = endGY
            ConvCommon.ConvLog.MemberRec.Jz(1) = endGZ

            If ConvData.gGirPos(gaug + footNo).DefFugo = "" Then
                ConvCommon.ConvLog.MemberRec.stbErrorMes = ab.di.anu()
                ConvCommon.ConvLog.AddMemberLog()
                Continue For
            End If

            ' The record sits at the footing's midpoint and is turned 90 degrees from the
            ' start-to-end direction. End points (0, 0, 0) and (6000, 0, 0) give the midpoint
            ' (3000, 0, 0).
            Dim dPosX As Double = (x2 + x1) / 2
            Dim dPosY As Double = (y2 + y1) / 2
            Dim dPosZ As Double = (z2 + z1) / 2
            Dim dPosAnguru As Double = CoordTool.PointPointDegree(x1, y1, x2, y2) + 90
            Dim gridX As Integer
            Dim gridY As Integer
            ' When ab.b.aat returns 0, the grid pair falls back to the end whose distance to the
            ' midpoint is not smaller. The midpoint is equally far from both ends, so ties go to
            ' the start node's grid.
            If ab.b.aat(dPosX, dPosY, startGZ, gridX, gridY, 0) = 0 Then
                If CoordTool.PointPointDist(x1, y1, dPosX, dPosY) >= CoordTool.PointPointDist(x2, y2, dPosX, dPosY) Then
                    gridX = startGX
                    gridY = startGY
                Else
                    gridX = endGX
                    gridY = endGY
                End If
            End If

            ' The anchor node always uses the start level startGZ. The offset is the midpoint
            ' minus that node's position, formatted with the ab.b.aan pattern and parsed back, so
            ' it keeps only the precision the pattern allows. offX1..offZ1 are reused here for
            ' this midpoint offset.
            Dim n3 As Integer = JikuTool.INDNODE(gridX, gridY, startGZ)
            offX1 = CDbl(Format(dPosX - JobData.KeiNode(n3).PosiX, ab.b.aan))
            offY1 = CDbl(Format(dPosY - JobData.KeiNode(n3).PosiY, ab.b.aan))
            offZ1 = CDbl(Format(dPosZ - JobData.KeiNode(n3).PosiZ, ab.b.aan))

            Dim dat As New FileFormat.FFFHAIxStructure
            dat.Fugo = ConvData.gGirPos(gaug + footNo).DefFugo
            dat.NodeID = n3
            dat.X = JobData.KeiNode(n3).VID1
            dat.Y = JobData.KeiNode(n3).VID2
            dat.Z = JobData.KeiNode(n3).HID
            dat.Angle = dPosAnguru
            dat.Offset = New FileFormat.FFFHAIxStructure.OffsetxStructure With {
                .X = offX1,
                .Y = offY1,
                .Z = offZ1
            }

            dat.Kbr.Btm = StbDocument.StbModel.StbSections.StbSecFoundations_RC(secIndex).depth_cover_bottom
            dat.Kbr.Top = StbDocument.StbModel.StbSections.StbSecFoundations_RC(secIndex).depth_cover_top
            dat.Kbr.Com = StbDocument.StbModel.StbSections.StbSecFoundations_RC(secIndex).depth_cover_side
            ' A cover of exactly zero is read as unset and replaced with 70 on each face
            ' separately.
            If dat.Kbr.Btm = 0.0# Then dat.Kbr.Btm = 70
            If dat.Kbr.Top = 0.0# Then dat.Kbr.Top = 70
            If dat.Kbr.Com = 0.0# Then dat.Kbr.Com = 70
            Dim c1 As String = StbDocument.StbModel.StbSections.StbSecFoundations_RC(secIndex).strength_concrete
            Dim fcShu As String = ""
            Dim fcValue As Double = 0
            Dim fcOther As String = ""
            ' xk splits the concrete strength text into fcShu, fcValue and fcOther. Only a
            ' non-empty strength writes to MateFcZs, in the row for the placement's level dat.Z
            ' shifted to 0-based. A later footing on the same level overwrites the values.
            xk(c1, fcShu, fcValue, fcOther)
            Dim zIndex As Integer = dat.Z
            If c1 <> "" Then
                JobData.MateFcZs(zIndex - 1).FFF.FcShu = fcShu
                JobData.MateFcZs(zIndex - 1).FFF.Fc = fcValue
            End If

            Dim c2 As String = ""
            Dim c3 As String = ""

            ' Only arrangement type 4 with a continuous bar list feeds the rebar table. Each entry
            ' with a non-empty diameter writes the same diameter and grade into the Main, Hokyo
            ' and Other parts of its slot, and later entries that map to the same slot overwrite
            ' earlier ones.
            Dim shuType As Integer = StbDocument.StbModel.StbSections.StbSecFoundations_RC(secIndex).StbSecBar_Arrangement.StbSecBar_ArrangementType
            If shuType = 4 AndAlso StbDocument.StbModel.StbSections.StbSecFoundations_RC(secIndex).StbSecBar_Arrangement.StbSecContinuous IsNot Nothing Then
                For i As Integer = 1 To StbDocument.StbModel.StbSections.StbSecFoundations_RC(secIndex).StbSecBar_Arrangement.StbSecContinuous.Count
                    If StbDocument.StbModel.StbSections.StbSecFoundations_RC(secIndex).StbSecBar_Arrangement.StbSecContinuous(i - 1) Is Nothing Then Continue For

                    c2 = StbDocument.StbModel.StbSections.StbSecFoundations_RC(secIndex).StbSecBar_Arrangement.StbSecContinuous(i - 1).D
                    c3 = StbDocument.StbModel.StbSections.StbSecFoundations_RC(secIndex).StbSecBar_Arrangement.StbSecContinuous(i - 1).strength
                    If c2 = "" Then Continue For

                    ' The size is read after the first character, so "D13" gives 13 before
                    ' g_aryRebar maps it. A result of 0 or less means no table slot.
                    Dim rebarSlot As Integer = g_aryRebar(CInt(Val(c2.Substring(1))))
                    If rebarSlot <= 0 Then Continue For

                    JobData.MateRebarZs(zIndex - 1, rebarSlot).FFF.Main = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE With {
                        .BarKei = c2,
                        .BarMate = c3
                    }

                    JobData.MateRebarZs(zIndex - 1, rebarSlot).FFF.Hokyo = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE With {
                        .BarKei = c2,
                        .BarMate = c3
                    }

                    JobData.MateRebarZs(zIndex - 1, rebarSlot).FFF.Other = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE With {
                        .BarKei = c2,
                        .BarMate = c3
                    }
                Next
            End If
            ' lastIndex only advances here, so footings that were skipped leave no gaps among the
            ' records.
            lastIndex = lastIndex + 1
            haiData(lastIndex) = New FileFormat.FFFHAIxStructure
            haiData(lastIndex) = dat

            ' placementGid is module-wide, so GIDs keep counting across calls and only count records
            ' actually written.
            placementGid = placementGid + 1
            ' A new GUID string, passed through a Replace, is used unless the strip footing
            ' carries its own non-empty guid.
            Dim guidText As String = System.Guid.NewGuid().ToString().Replace(ab.di.ϊ(), "")
            If StbDocument.StbModel.StbMembers.StbStrip_Footings(footNo - 1).guid <> "" Then
                guidText = StbDocument.StbModel.StbMembers.StbStrip_Footings(footNo - 1).guid
            End If
            haiData(lastIndex).GID = placementGid
            haiData(lastIndex).GUID = guidText

        Next
        ' The array is trimmed to the records actually written. If every footing was skipped, it
        ' returns to the upper bound it had on entry.
        ReDim Preserve haiData(lastIndex)

    End Sub

    ''' <summary>
    ''' Returns the offsets for both ends of strip footing footNo; startIdx and endIdx index
    ''' StbNodes. In the offset-and-level branch both ends get identical values.
    ''' </summary>
    Private Sub kyi(ByVal footNo As Integer, ByVal startIdx As Integer, ByVal endIdx As Integer, _
                    ByRef outX1 As Double, ByRef outY1 As Double, ByRef outZ1 As Double, _
                    ByRef outX2 As Double, ByRef outY2 As Double, ByRef outZ2 As Double)
        Dim offX1 As Double = 0
        Dim offY1 As Double = 0
        Dim offZ1 As Double = 0
        Dim offX2 As Double = 0
        Dim offY2 As Double = 0
        Dim offZ2 As Double = 0
        Dim startX As Double = StbDocument.StbModel.StbNodes(startIdx).x
        Dim startY As Double = StbDocument.StbModel.StbNodes(startIdx).y
        Dim startZ As Double = StbDocument.StbModel.StbNodes(startIdx).z
        Dim endX As Double = StbDocument.StbModel.StbNodes(endIdx).x
        Dim endY As Double = StbDocument.StbModel.StbNodes(endIdx).y
        Dim endZ As Double = StbDocument.StbModel.StbNodes(endIdx).z

        Dim ofs As Double = StbDocument.StbModel.StbMembers.StbStrip_Footings(footNo - 1).offset
        Dim lev As Double = StbDocument.StbModel.StbMembers.StbStrip_Footings(footNo - 1).level

        ' The local offsets start at zero, so sei1 and sei2 are zero here and the branch taken
        ' depends on sei, the sum of the footing's absolute offset and level.
        Dim sei1 As Double = System.Math.Abs(offX1) + System.Math.Abs(offY1) + System.Math.Abs(offZ1)
        Dim sei2 As Double = System.Math.Abs(offX2) + System.Math.Abs(offY2) + System.Math.Abs(offZ2)
        Dim sei As Double = System.Math.Abs(StbDocument.StbModel.StbMembers.StbStrip_Footings(footNo - 1).offset) + System.Math.Abs(StbDocument.StbModel.StbMembers.StbStrip_Footings(footNo - 1).level)
        ' A footing with zero offset and zero level gets zero offsets at both ends, leaving it on
        ' its node coordinates.
        If (sei1 = 0) And (sei2 = 0) And (sei = 0) Then
            outX1 = 0
            outY1 = 0
            outZ1 = 0
            outX2 = 0
            outY2 = 0
            outZ2 = 0
        ElseIf (sei1 = 0) And (sei2 = 0) Then
            ' The plan direction is normalised and turned 90 degrees to give the sideways unit
            ' vector scaled by offset. Start (0, 0) and end (3000, 4000) give length 5000 and unit
            ' (0.6, 0.8), and a 90-degree turn gives (-0.8, 0.6) or (0.8, -0.6) depending on the
            ' turn's sense. With offset 100 the result is (-80, 60) or (80, -60), and Z takes
            ' level. Ends at the same plan point give length 0, and the division yields NaN.
            Dim kettaix As Double = endX - startX
            Dim kettaiy As Double = endY - startY
            Dim nagasa As Double = Math.Sqrt(kettaix ^ 2 + kettaiy ^ 2)
            kettaix = kettaix / nagasa
            kettaiy = kettaiy / nagasa
            CoordTool.Rotate(0, 0, 90, kettaix, kettaiy)

            outX1 = kettaix * ofs
            outY1 = kettaiy * ofs
            outZ1 = lev
            outX2 = kettaix * ofs
            outY2 = kettaiy * ofs
            outZ2 = lev
        Else
            outX1 = offX1
            outY1 = offY1
            outZ1 = offZ1
            outX2 = offX2
            outY2 = offY2
            outZ2 = offZ2
        End If

    End Sub

End Module
