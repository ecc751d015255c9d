' Derives per-beam data for the conversion from the model held in StbDocument, reading settings
' from ConvData and JobData. The first xk overload picks default stirrup covers by girder kind and
' by the plan direction that the one-argument xk returns. It can override them from the beam's RC
' or SRC section, and it writes only plausible values into the member. BeamOffsets turns a beam's
' per-end offsets, or its uniform offset and level, into six end offsets. The long xk overload
' then finds where each beam end meets a column, the member named by an apw end node, a girder or
' another beam, placing those members with BeamOffsets and GirderOffsets before intersecting.
Option Strict Off
Option Explicit On

Imports SCLib4.Other
Imports SCLib4.SCToolClass

Partial Public Module FromSTB14

    'かぶり厚さの設定処理
    Private Sub xk(ByRef member As FileFormat.KOBTHAIxStructure,
                   ByVal beamNo As Integer, ByVal rcSecIndex() As Integer, ByVal srcSecIndex() As Integer)
        ' All four covers start at zero, so a side that neither the job defaults nor the section
        ' data raise to at least 30 never reaches member.Kbr.
        Dim coverL As Double = 0
        Dim coverR As Double = 0
        Dim coverD As Double = 0
        Dim coverU As Double = 0

        '部材の向き(X方向:0, Y方向:1)を調べる
        Dim direction As Integer = xk(member)

        'そのかぶりをふんづかむ
        If ConvData.gGirPos(beamNo).GirKIND = ab.di.apx() Or ConvData.gGirPos(beamNo).GirKIND = ab.di.º() Then
            ' Girder kinds matching either ab.di value take the FGStp defaults, and direction 0
            ' selects the X set. Because the direction comes from node positions and OffsetRC, the
            ' member's SNodeID, ENodeID and OffsetRC must be filled in before this routine runs.
            If direction = 0 Then
                coverL = JobData.BLDSTD.Kaburi.FGStpX.L
                coverR = JobData.BLDSTD.Kaburi.FGStpX.R
                coverD = JobData.BLDSTD.Kaburi.FGStpX.D
                coverU = JobData.BLDSTD.Kaburi.FGStpX.U
            Else
                coverL = JobData.BLDSTD.Kaburi.FGStpY.L
                coverR = JobData.BLDSTD.Kaburi.FGStpY.R
                coverD = JobData.BLDSTD.Kaburi.FGStpY.D
                coverU = JobData.BLDSTD.Kaburi.FGStpY.U
            End If
        Else
            ' Every other girder kind uses the GStp defaults, again split into X and Y sets by
            ' direction.
            If direction = 0 Then
                coverL = JobData.BLDSTD.Kaburi.GStpX.L
                coverR = JobData.BLDSTD.Kaburi.GStpX.R
                coverD = JobData.BLDSTD.Kaburi.GStpX.D
                coverU = JobData.BLDSTD.Kaburi.GStpX.U
            Else
                coverL = JobData.BLDSTD.Kaburi.GStpY.L
                coverR = JobData.BLDSTD.Kaburi.GStpY.R
                coverD = JobData.BLDSTD.Kaburi.GStpY.D
                coverU = JobData.BLDSTD.Kaburi.GStpY.U
            End If
        End If

        'かぶりはフォーム指定とするかデータ中の設定とするかは選択項目です
        If ConvData.ConvSettings.Kaburi_Flag = 0 Then
            ' Section covers override the defaults only when Kaburi_Flag is 0. The beam is looked
            ' up at position beamNo - 1, so beamNo is 1-based, and rcSecIndex or srcSecIndex map
            ' the section id to an index in the RC or SRC section list.
            Dim sectionId As Integer = StbDocument.StbModel.StbMembers.StbBeams(beamNo - 1).id_section '断面ID
            Dim secIndex As Integer = 0
            ' DefST 1 reads the RC list and 3 the SRC list, while any other value keeps the
            ' defaults. Each side is replaced only by a positive section value, so a zero cover in
            ' the data leaves the default in place. Example: default left 40, section left 0 and
            ' section top 50 give coverL 40 and coverU 50.
            Select Case ConvData.gGirPos(beamNo).DefST
                Case 1
                    secIndex = rcSecIndex(sectionId)
                    If StbDocument.StbModel.StbSections.StbSecBeams_RC(secIndex).depth_cover_left > 0 Then coverL = StbDocument.StbModel.StbSections.StbSecBeams_RC(secIndex).depth_cover_left
                    If StbDocument.StbModel.StbSections.StbSecBeams_RC(secIndex).depth_cover_right > 0 Then coverR = StbDocument.StbModel.StbSections.StbSecBeams_RC(secIndex).depth_cover_right
                    If StbDocument.StbModel.StbSections.StbSecBeams_RC(secIndex).depth_cover_bottom > 0 Then coverD = StbDocument.StbModel.StbSections.StbSecBeams_RC(secIndex).depth_cover_bottom
                    If StbDocument.StbModel.StbSections.StbSecBeams_RC(secIndex).depth_cover_top > 0 Then coverU = StbDocument.StbModel.StbSections.StbSecBeams_RC(secIndex).depth_cover_top
                Case 3
                    secIndex = srcSecIndex(sectionId)
                    If StbDocument.StbModel.StbSections.StbSecBeams_SRC(secIndex).depth_cover_left > 0 Then coverL = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secIndex).depth_cover_left
                    If StbDocument.StbModel.StbSections.StbSecBeams_SRC(secIndex).depth_cover_right > 0 Then coverR = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secIndex).depth_cover_right
                    If StbDocument.StbModel.StbSections.StbSecBeams_SRC(secIndex).depth_cover_bottom > 0 Then coverD = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secIndex).depth_cover_bottom
                    If StbDocument.StbModel.StbSections.StbSecBeams_SRC(secIndex).depth_cover_top > 0 Then coverU = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secIndex).depth_cover_top
            End Select
        End If

        'あり得ない値(30未満)は除く
        Dim minCover As Double = 30
        ' A side below 30 is skipped rather than clamped, so the member keeps whatever Kbr value
        ' it already held. Example: coverD 25 leaves member.Kbr.D unchanged, while coverL 40 is
        ' stored.
        If coverL >= minCover Then member.Kbr.L = coverL
        If coverR >= minCover Then member.Kbr.R = coverR
        If coverD >= minCover Then member.Kbr.D = coverD
        If coverU >= minCover Then member.Kbr.U = coverU

    End Sub

    ''' <summary>
    ''' Classifies a member as running along X (0) or Y (1) in plan, using its node positions
    ''' shifted by its RC offsets.
    ''' </summary>
    Private Function xk(ByVal member As FileFormat.KOBTHAIxStructure) As Integer
        Dim direction As Integer = 0
        ' KeiNode is indexed directly by SNodeID and ENodeID. The RC offsets move each end before
        ' the angle is measured, so offsets can move a near-diagonal member across the 45-degree
        ' boundary.
        Dim startX As Double = JobData.KeiNode(member.SNodeID).PosiX + member.OffsetRC.SX
        Dim startY As Double = JobData.KeiNode(member.SNodeID).PosiY + member.OffsetRC.SY
        Dim endX As Double = JobData.KeiNode(member.ENodeID).PosiX + member.OffsetRC.EX
        Dim endY As Double = JobData.KeiNode(member.ENodeID).PosiY + member.OffsetRC.EY

        ' The reference line runs 1000 units in +X from the start point, so the result is the
        ' member's angle against the X axis; the 1000 only fixes a direction.
        Dim angle As Double = CoordTool.LineLineDegree(
            startX, startY,
            startX + 1000.0, startY,
            startX, startY, endX, endY)
        ' Only an absolute angle strictly between 45 and 135 counts as Y. Example: start (0,0) and
        ' end (0,6000) give 90, so 1 is returned; an angle of exactly 45, or one near 0 or 180,
        ' returns 0.
        If Math.Abs(angle) > 45.0 And Math.Abs(angle) < 135.0 Then direction = 1

        Return direction
    End Function

    ''' <summary>
    ''' Returns the end offsets of the beam at 1-based position beamNo in StbBeams, given the node
    ''' indexes of its two ends. All six ByRef outputs are assigned on every path.
    ''' </summary>
    Private Sub BeamOffsets(ByVal beamNo As Integer, ByVal startIdx As Integer, ByVal endIdx As Integer,
                   ByRef ofsSX As Double, ByRef ofsSY As Double, ByRef ofsSZ As Double,
                   ByRef ofsEX As Double, ByRef ofsEY As Double, ByRef ofsEZ As Double)
        ' Node coordinates are used only for the plan direction in the uniform-offset case. The
        ' outputs are offsets, not positions, and callers add them to node coordinates themselves.
        Dim nodeSX As Double = StbDocument.StbModel.StbNodes(startIdx).x
        Dim nodeSY As Double = StbDocument.StbModel.StbNodes(startIdx).y
        Dim nodeSZ As Double = StbDocument.StbModel.StbNodes(startIdx).z
        Dim nodeEX As Double = StbDocument.StbModel.StbNodes(endIdx).x
        Dim nodeEY As Double = StbDocument.StbModel.StbNodes(endIdx).y
        Dim nodeEZ As Double = StbDocument.StbModel.StbNodes(endIdx).z
        Dim offStartX As Double = StbDocument.StbModel.StbMembers.StbBeams(beamNo - 1).offset_start_X
        Dim offStartY As Double = StbDocument.StbModel.StbMembers.StbBeams(beamNo - 1).offset_start_Y
        Dim offStartZ As Double = StbDocument.StbModel.StbMembers.StbBeams(beamNo - 1).offset_start_Z
        Dim offEndX As Double = StbDocument.StbModel.StbMembers.StbBeams(beamNo - 1).offset_end_X
        Dim offEndY As Double = StbDocument.StbModel.StbMembers.StbBeams(beamNo - 1).offset_end_Y
        Dim offEndZ As Double = StbDocument.StbModel.StbMembers.StbBeams(beamNo - 1).offset_end_Z
        Dim beamOffset As Double = StbDocument.StbModel.StbMembers.StbBeams(beamNo - 1).offset
        Dim beamLevel As Double = StbDocument.StbModel.StbMembers.StbBeams(beamNo - 1).level

        ' With LevelSet_Flag 1, both end Z offsets and the level become Standard_Level(1). X and Y
        ' still come from the beam data, but every height shift is the common standard level.
        If ConvData.ConvSettings.LevelSet_Flag = 1 Then
            offStartZ = ConvData.ConvSettings.Standard_Level(1)
            offEndZ = ConvData.ConvSettings.Standard_Level(1)
            beamLevel = ConvData.ConvSettings.Standard_Level(1)
        End If

        ' Absolute values are summed so that offsets of opposite sign, such as +50 and -50, still
        ' count as present.
        Dim sumStart As Double = Math.Abs(offStartX) + Math.Abs(offStartY) + Math.Abs(offStartZ)
        Dim sumEnd As Double = Math.Abs(offEndX) + Math.Abs(offEndY) + Math.Abs(offEndZ)
        ' This sum reads offset and level again from the beam record itself.
        Dim sumOffset As Double = Math.Abs(StbDocument.StbModel.StbMembers.StbBeams(beamNo - 1).offset) + Math.Abs(StbDocument.StbModel.StbMembers.StbBeams(beamNo - 1).level)
        ' When nothing is set, all six outputs are zero. With LevelSet_Flag 1 and a nonzero
        ' Standard_Level(1), sumStart and sumEnd are nonzero, so this branch and the next are
        ' skipped and the per-end values below are returned.
        If sumStart = 0 And sumEnd = 0 And sumOffset = 0 Then
            ofsSX = 0
            ofsSY = 0
            ofsSZ = 0
            ofsEX = 0
            ofsEY = 0
            ofsEZ = 0
            Exit Sub
        End If

        ' With no per-end offsets but a uniform offset or level, the whole beam shifts by offset
        ' at right angles to its plan direction and by level in Z. Both ends get the same values.
        If sumStart = 0 And sumEnd = 0 Then
            Dim dirX As Double = nodeEX - nodeSX
            Dim dirY As Double = nodeEY - nodeSY
            ' The plan direction is scaled to length 1, so after turning, multiplying by
            ' beamOffset gives exactly the offset distance. Example: ends (0,0) and (6000,0) give
            ' (1,0); after the 90-degree turn and with offset 100, both ends move 100 sideways.
            Dim length As Double = Math.Sqrt(Math.Pow(dirX, 2.0) + Math.Pow(dirY, 2.0))
            dirX = dirX / length
            dirY = dirY / length
            ' dirX and dirY are used afterwards as the perpendicular, so this call is relied on to
            ' turn them in place by 90 degrees about (0,0).
            CoordTool.Rotate(0, 0, 90.0, dirX, dirY)
            ofsSX = dirX * beamOffset
            ofsSY = dirY * beamOffset
            ofsSZ = beamLevel

            ofsEX = dirX * beamOffset
            ofsEY = dirY * beamOffset
            ofsEZ = beamLevel
            Exit Sub
        End If

        ' Otherwise the per-end values are returned as they are and the uniform offset and level
        ' are ignored. This holds even when only one end has a nonzero offset.
        ofsSX = offStartX
        ofsSY = offStartY
        ofsSZ = offStartZ
        ofsEX = offEndX
        ofsEY = offEndY
        ofsEZ = offEndZ

    End Sub

    ''' <summary>
    ''' Finds where each end of beam beamNo (1-based), given by its already offset end points, meets
    ''' a supporting member, and sets the ByRef cross outputs for that end. Stages run in order:
    ''' columns, then the member named by an apw end node, then all girders, then all beams. An end
    ''' stops searching at its first hit.
    ''' </summary>
    Private Sub xk(ByVal beamNo As Integer, ByVal startX As Double, ByVal startY As Double,
                   ByVal startZ As Double, ByVal endX As Double, ByVal endY As Double, ByVal endZ As Double,
                   ByRef startCrossX As Double, ByRef startCrossY As Double, ByRef startCrossZ As Double,
                   ByRef endCrossX As Double, ByRef endCrossY As Double, ByRef endCrossZ As Double)
        Dim startNodeId As Integer = 0
        Dim endNodeId As Integer = 0
        Dim startIdx As Integer
        Dim endIdx As Integer
        Dim memberNo As Integer = 0
        Dim targetId As Integer = 0
        Dim otherStartIdx As Integer
        Dim otherEndIdx As Integer
        Dim startFound As Boolean = False
        Dim endFound As Boolean = False
        Dim sectionSize As Double = 0
        Dim sectionSize2 As Double = 0
        Dim ofsSX As Double
        Dim ofsSY As Double
        Dim ofsSZ As Double
        Dim ofsEX As Double
        Dim ofsEY As Double
        Dim ofsEZ As Double
        Dim crossX As Double
        Dim crossY As Double
        Dim crossZ As Double
        Dim cross2X As Double
        Dim cross2Y As Double
        Dim cross2Z As Double

        ' An end that matches nothing keeps (0,0,0), so a miss cannot be told apart from a joint
        ' at the origin by the output values alone.
        startCrossX = 0.0#
        startCrossY = 0.0#
        startCrossZ = 0.0#
        endCrossX = 0.0#
        endCrossY = 0.0#
        endCrossZ = 0.0#

        startNodeId = StbDocument.StbModel.StbMembers.StbBeams(beamNo - 1).idNode_start
        endNodeId = StbDocument.StbModel.StbMembers.StbBeams(beamNo - 1).idNode_end
        ' A negative index is treated as a missing node by the checks below.
        startIdx = NodeIndexById(startNodeId)
        endIdx = NodeIndexById(endNodeId)
        Dim beamId As Integer = StbDocument.StbModel.StbMembers.StbBeams(beamNo - 1).id '作業中の梁フレームのID
        ' The column stage runs only when both nodes exist and at least one end is not an apw
        ' node. When both ends are apw nodes, columns are not tried at all.
        If startIdx > -1 And endIdx > -1 Then
            If StbDocument.StbModel.StbNodes(startIdx).kind <> ab.di.apw() Or StbDocument.StbModel.StbNodes(endIdx).kind <> ab.di.apw() Then
                ' An apw end whose id_member names another member is marked found here only to
                ' keep it out of the column search, and it is handled in the next stage. An apw
                ' end whose id_member is this beam stays open and can still match a column.
                If StbDocument.StbModel.StbNodes(startIdx).kind = ab.di.apw() Then
                    If beamId <> StbDocument.StbModel.StbNodes(startIdx).id_member Then startFound = True
                End If
                If StbDocument.StbModel.StbNodes(endIdx).kind = ab.di.apw() Then
                    If beamId <> StbDocument.StbModel.StbNodes(endIdx).id_member Then endFound = True
                End If
                If Not StbDocument.StbModel.StbMembers.StbColumns Is Nothing Then
                    ' Every column is tested. Once an end is matched, its flag blocks later
                    ' columns, so for each end the first qualifying column in list order wins.
                    For colNo As Integer = 1 To StbDocument.StbModel.StbMembers.StbColumns.Count
                        Dim colBottomIdx As Integer = NodeIndexById(StbDocument.StbModel.StbMembers.StbColumns(colNo - 1).idNode_bottom)
                        Dim colTopIdx As Integer = NodeIndexById(StbDocument.StbModel.StbMembers.StbColumns(colNo - 1).idNode_top)
                        If colBottomIdx > -1 And colTopIdx > -1 Then
                            Dim botOfsX As Double = StbDocument.StbModel.StbMembers.StbColumns(colNo - 1).offset_bottom_X
                            Dim botOfsY As Double = StbDocument.StbModel.StbMembers.StbColumns(colNo - 1).offset_bottom_Y
                            Dim botOfsZ As Double = StbDocument.StbModel.StbMembers.StbColumns(colNo - 1).offset_bottom_Z
                            Dim topOfsX As Double = StbDocument.StbModel.StbMembers.StbColumns(colNo - 1).offset_top_X
                            Dim topOfsY As Double = StbDocument.StbModel.StbMembers.StbColumns(colNo - 1).offset_top_Y
                            Dim topOfsZ As Double = StbDocument.StbModel.StbMembers.StbColumns(colNo - 1).offset_top_Z
                            ' For an end whose per-end X, Y and Z offsets are all zero, the
                            ' column's overall offset_X and offset_Y are used instead, and Z stays
                            ' zero.
                            If botOfsX = 0.0 And botOfsY = 0.0 And botOfsZ = 0.0 Then
                                botOfsX = StbDocument.StbModel.StbMembers.StbColumns(colNo - 1).offset_X
                                botOfsY = StbDocument.StbModel.StbMembers.StbColumns(colNo - 1).offset_Y
                            End If
                            If topOfsX = 0.0 And topOfsY = 0.0 And topOfsZ = 0.0 Then
                                topOfsX = StbDocument.StbModel.StbMembers.StbColumns(colNo - 1).offset_X
                                topOfsY = StbDocument.StbModel.StbMembers.StbColumns(colNo - 1).offset_Y
                            End If
                            ' Node coordinates plus these offsets give the column axis as a 3D
                            ' segment from bottom to top.
                            Dim colBottomX As Double = StbDocument.StbModel.StbNodes(colBottomIdx).x + botOfsX
                            Dim colBottomY As Double = StbDocument.StbModel.StbNodes(colBottomIdx).y + botOfsY
                            Dim colBottomZ As Double = StbDocument.StbModel.StbNodes(colBottomIdx).z + botOfsZ
                            Dim colTopX As Double = StbDocument.StbModel.StbNodes(colTopIdx).x + topOfsX
                            Dim colTopY As Double = StbDocument.StbModel.StbNodes(colTopIdx).y + topOfsY
                            Dim colTopZ As Double = StbDocument.StbModel.StbNodes(colTopIdx).z + topOfsZ

                            If startFound = False Then
                                ' CalcCross3D compares the beam line with the column axis at
                                ' tolerance 0.01. Only result kinds 1 and 2 are accepted, and the
                                ' nine-argument ab.b.aat call on the crossing must return 1 before
                                ' distance is checked.
                                Dim crossKind As Integer = CoordTool.CalcCross3D(startX, startY, startZ, endX, endY, endZ, colBottomX, colBottomY, colBottomZ, colTopX, colTopY, colTopZ, crossX, crossY, crossZ, cross2X, cross2Y, cross2Z, 0.01)
                                If crossKind > 0 And crossKind < 3 Then
                                    If ab.b.aat(colBottomX, colBottomY, colBottomZ, colTopX, colTopY, colTopZ, crossX, crossY, crossZ) = 1 Then
                                        Dim dist As Double = CoordTool.PointPointDist3D(startX, startY, startZ, crossX, crossY, crossZ)
                                        ' The crossing must lie within 200 of the beam's start
                                        ' point in 3D. Example: a beam starting 150 from the
                                        ' crossing is joined, while one starting 250 away is left
                                        ' for later stages. ab.b.aat is then called with 1 and the
                                        ' startCross outputs.
                                        If dist <= 200.0 Then
                                            startFound = True
                                            ab.b.aat(1, startX, startY, startZ, endX, endY, endZ, colBottomX, colBottomY, colBottomZ, colTopX, colTopY, colTopZ, startCrossX, startCrossY, startCrossZ)
                                        End If
                                    End If
                                End If
                            End If

                            If endFound = False Then
                                ' The end is tested against the same column, with distance
                                ' measured from the end point and ab.b.aat called with 2 and the
                                ' endCross outputs.
                                Dim crossKind As Integer = CoordTool.CalcCross3D(startX, startY, startZ, endX, endY, endZ, colBottomX, colBottomY, colBottomZ, colTopX, colTopY, colTopZ, crossX, crossY, crossZ, cross2X, cross2Y, cross2Z, 0.01)
                                If crossKind > 0 And crossKind < 3 Then
                                    If ab.b.aat(colBottomX, colBottomY, colBottomZ, colTopX, colTopY, colTopZ, crossX, crossY, crossZ) = 1 Then
                                        Dim dist As Double = CoordTool.PointPointDist3D(endX, endY, endZ, crossX, crossY, crossZ)
                                        If dist <= 200.0 Then
                                            endFound = True
                                            ab.b.aat(2, startX, startY, startZ, endX, endY, endZ, colBottomX, colBottomY, colBottomZ, colTopX, colTopY, colTopZ, endCrossX, endCrossY, endCrossZ)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                    ' The early return happens only after the whole column list has been scanned.
                    If startFound = True And endFound = True Then Exit Sub
                End If
            End If
        End If

        ' The flags of apw ends marked during the column pass are reset so that those ends are now
        ' resolved against the member named in id_member.
        If startIdx > -1 AndAlso StbDocument.StbModel.StbNodes(startIdx).kind = ab.di.apw() AndAlso beamId <> StbDocument.StbModel.StbNodes(startIdx).id_member Then startFound = False
        If endIdx > -1 AndAlso StbDocument.StbModel.StbNodes(endIdx).kind = ab.di.apw() AndAlso beamId <> StbDocument.StbModel.StbNodes(endIdx).id_member Then endFound = False
        ' Girders are searched first for the id held by an apw end node. A match goes through
        ' GirderOffsets and ab.b.aat, and the GoTo then skips the beam search, so a girder with
        ' that id wins over a beam with the same id.
        If startIdx > -1 And endIdx > -1 Then
            If StbDocument.StbModel.StbNodes(startIdx).kind = ab.di.apw() Then
                If beamId <> StbDocument.StbModel.StbNodes(startIdx).id_member Then
                    If Not StbDocument.StbModel.StbMembers.StbGirders Is Nothing Then
                        targetId = StbDocument.StbModel.StbNodes(startIdx).id_member
                        ' An id_member of zero or below names no member, and the end is left to
                        ' the general scans after CheckOthers.
                        If targetId > 0 Then
                            For memberNo = 1 To StbDocument.StbModel.StbMembers.StbGirders.Count
                                If StbDocument.StbModel.StbMembers.StbGirders(memberNo - 1).id = targetId Then
                                    otherStartIdx = NodeIndexById(StbDocument.StbModel.StbMembers.StbGirders(memberNo - 1).idNode_start)
                                    otherEndIdx = NodeIndexById(StbDocument.StbModel.StbMembers.StbGirders(memberNo - 1).idNode_end)
                                    If otherStartIdx > -1 And otherEndIdx > -1 Then
                                        GirderOffsets(memberNo, otherStartIdx, otherEndIdx, ofsSX, ofsSY, ofsSZ, ofsEX, ofsEY, ofsEZ)
                                        Dim memStartX As Double = StbDocument.StbModel.StbNodes(otherStartIdx).x + ofsSX
                                        Dim memStartY As Double = StbDocument.StbModel.StbNodes(otherStartIdx).y + ofsSY
                                        Dim memStartZ As Double = StbDocument.StbModel.StbNodes(otherStartIdx).z + ofsSZ
                                        Dim memEndX As Double = StbDocument.StbModel.StbNodes(otherEndIdx).x + ofsEX
                                        Dim memEndY As Double = StbDocument.StbModel.StbNodes(otherEndIdx).y + ofsEY
                                        Dim memEndZ As Double = StbDocument.StbModel.StbNodes(otherEndIdx).z + ofsEZ
                                        ' The named member's line is used with no distance, angle
                                        ' or level check, unlike the general scans below.
                                        ab.b.aat(1, startX, startY, startZ, endX, endY, endZ, memStartX, memStartY, memStartZ, memEndX, memEndY, memEndZ, startCrossX, startCrossY, startCrossZ)
                                        startFound = True
                                        GoTo CheckEndNode
                                    End If
                                End If
                            Next memberNo
                        End If
                    End If
                    ' This beam search is reached when the girder list is Nothing or no girder
                    ' with that id has both nodes resolvable.
                    If Not StbDocument.StbModel.StbMembers.StbBeams Is Nothing Then
                        targetId = StbDocument.StbModel.StbNodes(startIdx).id_member
                        If targetId > 0 Then
                            For memberNo = 1 To StbDocument.StbModel.StbMembers.StbBeams.Count
                                If StbDocument.StbModel.StbMembers.StbBeams(memberNo - 1).id = targetId Then
                                    otherStartIdx = NodeIndexById(StbDocument.StbModel.StbMembers.StbBeams(memberNo - 1).idNode_start)
                                    otherEndIdx = NodeIndexById(StbDocument.StbModel.StbMembers.StbBeams(memberNo - 1).idNode_end)
                                    If otherStartIdx > -1 And otherEndIdx > -1 Then
                                        ' memberNo is a 1-based position in StbBeams, not an id,
                                        ' matching the beamNo - 1 indexing inside BeamOffsets.
                                        BeamOffsets(memberNo, otherStartIdx, otherEndIdx, ofsSX, ofsSY, ofsSZ, ofsEX, ofsEY, ofsEZ)
                                        Dim memStartX As Double = StbDocument.StbModel.StbNodes(otherStartIdx).x + ofsSX
                                        Dim memStartY As Double = StbDocument.StbModel.StbNodes(otherStartIdx).y + ofsSY
                                        Dim memStartZ As Double = StbDocument.StbModel.StbNodes(otherStartIdx).z + ofsSZ
                                        Dim memEndX As Double = StbDocument.StbModel.StbNodes(otherEndIdx).x + ofsEX
                                        Dim memEndY As Double = StbDocument.StbModel.StbNodes(otherEndIdx).y + ofsEY
                                        Dim memEndZ As Double = StbDocument.StbModel.StbNodes(otherEndIdx).z + ofsEZ
                                        ab.b.aat(1, startX, startY, startZ, endX, endY, endZ, memStartX, memStartY, memStartZ, memEndX, memEndY, memEndZ, startCrossX, startCrossY, startCrossZ)
                                        startFound = True
                                        Exit For
                                    End If
                                End If
                            Next memberNo
                        End If
                    End If
                End If
            End If
CheckEndNode:
            ' The end node is handled in the same way after the start, whatever the start stage
            ' did. A girder match here jumps to CheckOthers and skips the beam search.
            If StbDocument.StbModel.StbNodes(endIdx).kind = ab.di.apw() Then
                If beamId <> StbDocument.StbModel.StbNodes(endIdx).id_member Then
                    If Not StbDocument.StbModel.StbMembers.StbGirders Is Nothing Then
                        targetId = StbDocument.StbModel.StbNodes(endIdx).id_member
                        If targetId > 0 Then
                            For memberNo = 1 To StbDocument.StbModel.StbMembers.StbGirders.Count
                                If StbDocument.StbModel.StbMembers.StbGirders(memberNo - 1).id = targetId Then
                                    otherStartIdx = NodeIndexById(StbDocument.StbModel.StbMembers.StbGirders(memberNo - 1).idNode_start)
                                    otherEndIdx = NodeIndexById(StbDocument.StbModel.StbMembers.StbGirders(memberNo - 1).idNode_end)
                                    If otherStartIdx > -1 And otherEndIdx > -1 Then
                                        GirderOffsets(memberNo, otherStartIdx, otherEndIdx, ofsSX, ofsSY, ofsSZ, ofsEX, ofsEY, ofsEZ)
                                        Dim memStartX As Double = StbDocument.StbModel.StbNodes(otherStartIdx).x + ofsSX
                                        Dim memStartY As Double = StbDocument.StbModel.StbNodes(otherStartIdx).y + ofsSY
                                        Dim memStartZ As Double = StbDocument.StbModel.StbNodes(otherStartIdx).z + ofsSZ
                                        Dim memEndX As Double = StbDocument.StbModel.StbNodes(otherEndIdx).x + ofsEX
                                        Dim memEndY As Double = StbDocument.StbModel.StbNodes(otherEndIdx).y + ofsEY
                                        Dim memEndZ As Double = StbDocument.StbModel.StbNodes(otherEndIdx).z + ofsEZ
                                        ab.b.aat(2, startX, startY, startZ, endX, endY, endZ, memStartX, memStartY, memStartZ, memEndX, memEndY, memEndZ, endCrossX, endCrossY, endCrossZ)
                                        endFound = True
                                        GoTo CheckOthers
                                    End If
                                End If
                            Next memberNo
                        End If
                    End If

                    If Not StbDocument.StbModel.StbMembers.StbBeams Is Nothing Then
                        targetId = StbDocument.StbModel.StbNodes(endIdx).id_member
                        If targetId > 0 Then
                            For memberNo = 1 To StbDocument.StbModel.StbMembers.StbBeams.Count
                                If StbDocument.StbModel.StbMembers.StbBeams(memberNo - 1).id = targetId Then
                                    otherStartIdx = NodeIndexById(StbDocument.StbModel.StbMembers.StbBeams(memberNo - 1).idNode_start)
                                    otherEndIdx = NodeIndexById(StbDocument.StbModel.StbMembers.StbBeams(memberNo - 1).idNode_end)
                                    If otherStartIdx > -1 And otherEndIdx > -1 Then
                                        BeamOffsets(memberNo, otherStartIdx, otherEndIdx, ofsSX, ofsSY, ofsSZ, ofsEX, ofsEY, ofsEZ)
                                        Dim memStartX As Double = StbDocument.StbModel.StbNodes(otherStartIdx).x + ofsSX
                                        Dim memStartY As Double = StbDocument.StbModel.StbNodes(otherStartIdx).y + ofsSY
                                        Dim memStartZ As Double = StbDocument.StbModel.StbNodes(otherStartIdx).z + ofsSZ
                                        Dim memEndX As Double = StbDocument.StbModel.StbNodes(otherEndIdx).x + ofsEX
                                        Dim memEndY As Double = StbDocument.StbModel.StbNodes(otherEndIdx).y + ofsEY
                                        Dim memEndZ As Double = StbDocument.StbModel.StbNodes(otherEndIdx).z + ofsEZ
                                        ab.b.aat(2, startX, startY, startZ, endX, endY, endZ, memStartX, memStartY, memStartZ, memEndX, memEndY, memEndZ, endCrossX, endCrossY, endCrossZ)
                                        endFound = True
                                        Exit For
                                    End If
                                End If
                            Next memberNo
                        End If
                    End If
                End If
            End If
        End If
CheckOthers:

        ' Open ends go through general scans of all girders and then all beams. An apw end whose
        ' named member was not found also lands here.
        If startFound = True And endFound = True Then Exit Sub

        If Not StbDocument.StbModel.StbMembers.StbGirders Is Nothing Then
            ' Each girder's end points are its node coordinates plus the GirderOffsets outputs,
            ' computed before either end is tested.
            For memberNo = 1 To StbDocument.StbModel.StbMembers.StbGirders.Count
                otherStartIdx = NodeIndexById(StbDocument.StbModel.StbMembers.StbGirders(memberNo - 1).idNode_start)
                otherEndIdx = NodeIndexById(StbDocument.StbModel.StbMembers.StbGirders(memberNo - 1).idNode_end)
                If otherStartIdx > -1 And otherEndIdx > -1 Then
                    GirderOffsets(memberNo, otherStartIdx, otherEndIdx, ofsSX, ofsSY, ofsSZ, ofsEX, ofsEY, ofsEZ)
                    Dim memStartX As Double = StbDocument.StbModel.StbNodes(otherStartIdx).x + ofsSX
                    Dim memStartY As Double = StbDocument.StbModel.StbNodes(otherStartIdx).y + ofsSY
                    Dim memStartZ As Double = StbDocument.StbModel.StbNodes(otherStartIdx).z + ofsSZ
                    Dim memEndX As Double = StbDocument.StbModel.StbNodes(otherEndIdx).x + ofsEX
                    Dim memEndY As Double = StbDocument.StbModel.StbNodes(otherEndIdx).y + ofsEY
                    Dim memEndZ As Double = StbDocument.StbModel.StbNodes(otherEndIdx).z + ofsEZ

                    If startFound = False Then
                        ' A girder is considered for the start only when its start node has the
                        ' same NodeAxes.Zpos value as the beam's start node. The end test pairs
                        ' the two end nodes in the same way.
                        If NodeAxes.Zpos(startIdx) = NodeAxes.Zpos(otherStartIdx) Then
                            ' From here the intersection is 2D in plan. A CalcCross result of -1
                            ' is rejected, and PointOnSegmentCheck on the girder's end points and
                            ' the crossing must return 1.
                            Dim crossKind As Integer = CoordTool.CalcCross(startX, startY, endX, endY, memStartX, memStartY, memEndX, memEndY, crossX, crossY)
                            If crossKind > -1 Then
                                If FromStBridgeAutoConvert.PointOnSegmentCheck(memStartX, memStartY, memEndX, memEndY, crossX, crossY) = 1 Then
                                    Dim dist As Double = CoordTool.PointPointDist(startX, startY, crossX, crossY)
                                    ' A crossing within 100 of the beam start in plan is accepted
                                    ' at once; otherwise the girder's section size sets the
                                    ' tolerance. Example: at distance 250, a section size of 300
                                    ' accepts the girder, while 200 rejects it and the next girder
                                    ' is tried.
                                    If dist <= 100.0 Then
                                        ab.b.aat(1, startX, startY, startZ, endX, endY, endZ, memStartX, memStartY, memStartZ, memEndX, memEndY, memEndZ, startCrossX, startCrossY, startCrossZ)
                                        startFound = True
                                        ' Jumping to NextGirder after a hit skips the end test for
                                        ' this girder in this iteration, so one girder cannot
                                        ' resolve both ends.
                                        GoTo NextGirder
                                    End If
                                    ' Only the first value returned by GetSectionSize is used as
                                    ' the tolerance; sectionSize2 is not read.
                                    GetSectionSize(StbDocument.StbModel.StbMembers.StbGirders(memberNo - 1).id_section, sectionSize, sectionSize2)
                                    If dist <= sectionSize Then
                                        ab.b.aat(1, startX, startY, startZ, endX, endY, endZ, memStartX, memStartY, memStartZ, memEndX, memEndY, memEndZ, startCrossX, startCrossY, startCrossZ)
                                        startFound = True
                                        GoTo NextGirder
                                    End If
                                End If
                            End If
                        End If
                    End If

                    If endFound = False Then
                        If NodeAxes.Zpos(endIdx) = NodeAxes.Zpos(otherEndIdx) Then
                            Dim crossKind As Integer = CoordTool.CalcCross(startX, startY, endX, endY, memStartX, memStartY, memEndX, memEndY, crossX, crossY)
                            If crossKind > -1 Then
                                If FromStBridgeAutoConvert.PointOnSegmentCheck(memStartX, memStartY, memEndX, memEndY, crossX, crossY) = 1 Then
                                    Dim dist As Double = CoordTool.PointPointDist(endX, endY, crossX, crossY)
                                    If dist <= 100.0 Then
                                        ab.b.aat(2, startX, startY, startZ, endX, endY, endZ, memStartX, memStartY, memStartZ, memEndX, memEndY, memEndZ, endCrossX, endCrossY, endCrossZ)
                                        endFound = True
                                        GoTo NextGirder
                                    End If
                                    GetSectionSize(StbDocument.StbModel.StbMembers.StbGirders(memberNo - 1).id_section, sectionSize, sectionSize2)
                                    If dist <= sectionSize Then
                                        ab.b.aat(2, startX, startY, startZ, endX, endY, endZ, memStartX, memStartY, memStartZ, memEndX, memEndY, memEndZ, endCrossX, endCrossY, endCrossZ)
                                        endFound = True
                                        GoTo NextGirder
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
NextGirder:
                ' The loop stops as soon as both ends are resolved; otherwise later girders can
                ' still fill the remaining end.
                If startFound = True And endFound = True Then Exit For
            Next memberNo
        End If

        If startFound = True And endFound = True Then Exit Sub

        ' The beam scan mirrors the girder scan with two differences: there is no
        ' PointOnSegmentCheck, and the other beam must cross at an absolute angle strictly between
        ' 45 and 135 degrees.
        If Not StbDocument.StbModel.StbMembers.StbBeams Is Nothing Then
            For memberNo = 1 To StbDocument.StbModel.StbMembers.StbBeams.Count
                otherStartIdx = NodeIndexById(StbDocument.StbModel.StbMembers.StbBeams(memberNo - 1).idNode_start)
                otherEndIdx = NodeIndexById(StbDocument.StbModel.StbMembers.StbBeams(memberNo - 1).idNode_end)
                If otherStartIdx > -1 And otherEndIdx > -1 Then
                    BeamOffsets(memberNo, otherStartIdx, otherEndIdx, ofsSX, ofsSY, ofsSZ, ofsEX, ofsEY, ofsEZ)
                    Dim memStartX As Double = StbDocument.StbModel.StbNodes(otherStartIdx).x + ofsSX
                    Dim memStartY As Double = StbDocument.StbModel.StbNodes(otherStartIdx).y + ofsSY
                    Dim memStartZ As Double = StbDocument.StbModel.StbNodes(otherStartIdx).z + ofsSZ
                    Dim memEndX As Double = StbDocument.StbModel.StbNodes(otherEndIdx).x + ofsEX
                    Dim memEndY As Double = StbDocument.StbModel.StbNodes(otherEndIdx).y + ofsEY
                    Dim memEndZ As Double = StbDocument.StbModel.StbNodes(otherEndIdx).z + ofsEZ

                    If startFound = False Then
                        If NodeAxes.Zpos(startIdx) = NodeAxes.Zpos(otherStartIdx) Then
                            Dim angle As Double = CoordTool.LineLineDegree(
                                startX, startY,
                                endX, endY,
                                memStartX, memStartY,
                                memEndX, memEndY)
                            ' The angle filter keeps out parallel and collinear beams, including
                            ' this beam itself when the loop reaches it, since its angle is 0 or
                            ' 180. Example: a beam crossing at 90 passes, while one at 30 or 150
                            ' is skipped.
                            If 45 < Math.Abs(angle) And Math.Abs(angle) < 135 Then
                                Dim crossKind As Integer = CoordTool.CalcCross(startX, startY, endX, endY, memStartX, memStartY, memEndX, memEndY, crossX, crossY)
                                If crossKind > -1 Then
                                    Dim dist As Double = CoordTool.PointPointDist(startX, startY, crossX, crossY)
                                    If dist <= 100.0 Then
                                        ab.b.aat(1, startX, startY, startZ, endX, endY, endZ, memStartX, memStartY, memStartZ, memEndX, memEndY, memEndZ, startCrossX, startCrossY, startCrossZ)
                                        startFound = True
                                        GoTo NextBeam
                                    End If
                                    ' Here a crossing is accepted on plan distance alone: within
                                    ' 100, or otherwise within the other beam's first section
                                    ' size.
                                    GetSectionSize(StbDocument.StbModel.StbMembers.StbBeams(memberNo - 1).id_section, sectionSize, sectionSize2)
                                    If dist <= sectionSize Then
                                        ab.b.aat(1, startX, startY, startZ, endX, endY, endZ, memStartX, memStartY, memStartZ, memEndX, memEndY, memEndZ, startCrossX, startCrossY, startCrossZ)
                                        startFound = True
                                        GoTo NextBeam
                                    End If
                                End If
                            End If
                        End If
                    End If

                    If endFound = False Then
                        If NodeAxes.Zpos(endIdx) = NodeAxes.Zpos(otherEndIdx) Then
                            Dim angle As Double = CoordTool.LineLineDegree(
                                startX, startY,
                                endX, endY,
                                memStartX, memStartY,
                                memEndX, memEndY)
                            If 45 < Math.Abs(angle) And Math.Abs(angle) < 135 Then
                                Dim crossKind As Integer = CoordTool.CalcCross(startX, startY, endX, endY, memStartX, memStartY, memEndX, memEndY, crossX, crossY)
                                If crossKind > -1 Then
                                    Dim dist As Double = CoordTool.PointPointDist(endX, endY, crossX, crossY)
                                    If dist <= 100.0 Then
                                        ab.b.aat(2, startX, startY, startZ, endX, endY, endZ, memStartX, memStartY, memStartZ, memEndX, memEndY, memEndZ, endCrossX, endCrossY, endCrossZ)
                                        endFound = True
                                        GoTo NextBeam
                                    End If
                                    GetSectionSize(StbDocument.StbModel.StbMembers.StbBeams(memberNo - 1).id_section, sectionSize, sectionSize2)
                                    If dist <= sectionSize Then
                                        ab.b.aat(2, startX, startY, startZ, endX, endY, endZ, memStartX, memStartY, memStartZ, memEndX, memEndY, memEndZ, endCrossX, endCrossY, endCrossZ)
                                        endFound = True
                                        GoTo NextBeam
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
NextBeam:
                ' As with girders, the scan stops once both ends are found. Ends still open after
                ' this loop keep their zero outputs.
                If startFound = True And endFound = True Then Exit For
            Next memberNo
        End If

    End Sub

End Module
