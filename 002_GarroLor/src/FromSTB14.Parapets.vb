' Converts the model's parapet members into four-corner wall records that are appended to a
' caller's wall array, and logs members whose definition is empty or whose end nodes cannot be
' found. TblConv_NKANA maps section ids to list positions, resolves each parapet's two end nodes
' to grid nodes through NodeIndexById, NodeAxes and JikuTool.INDNODE, and measures corner offsets
' from the KeiNode positions. It then calls the rebar-material overload of xk and, when ab.b.zq is
' set, raises the corners by a matching beam's offset. The geometric xk overload shifts a member
' line sideways, xl sets wall rebar materials, and CalcWindowPosition turns an opening position
' into an end-based coordinate. The methods share module state: StbDocument,
' ConvCommon.ConvLog.MemberRec, MateRebarZsBase, MateRebarZs and placementGid.
Imports GarroLor.BasicTool
Imports GarroLor.JobData
Imports GarroLor.JobProperty

Partial Public Module FromSTB14

    ''' <summary>
    ''' wallCount is the number of entries already filled in wallData, with entries starting at
    ''' index 1. Each parapet that passes every check adds one entry, and on return the array is
    ''' trimmed to exactly wallCount. The method expects ab.b.aap to be filled for indexes 1 to the
    ''' parapet count with DefFugo, STBSectionID and STBHaichiInd. The parapet list is 0-based, so
    ''' parapetNo - 1 indexes it while parapetNo indexes aap.
    ''' </summary>
    Private Sub TblConv_NKANA(ByRef wallCount As Integer, ByRef wallData() As FileFormat.XWTHAIxStructure)
        ' パラペット入力
        Dim startNodeId As Integer
        Dim endNodeId As Integer
        Dim startGridX As Integer, startGridY As Integer, startGridZ As Integer
        Dim endGridX As Integer, endGridY As Integer, endGridZ As Integer
        Dim startIndex As Integer, endIndex As Integer

        ' Grid-node indices returned by JikuTool.INDNODE. They index JobData.KeiNode for its
        ' positions and HIDs, and they become the NodeID of the corners.
        Dim startKei As Integer
        Dim endKei As Integer
        ' These first receive the sideways shift from the geometric xk overload. They are then
        ' replaced by the displacement from the grid node's KeiNode position.
        Dim startOffsetX As Double
        Dim startOffsetY As Double
        Dim startOffsetZ As Double
        Dim endOffsetX As Double
        Dim endOffsetY As Double
        Dim endOffsetZ As Double

        startKei = 0 : endKei = 0

        startOffsetX = 0 : startOffsetY = 0 : startOffsetZ = 0
        endOffsetX = 0 : endOffsetY = 0 : endOffsetZ = 0

        Dim wallDef As New FileFormat.XWTHAIxStructure
        Dim parapetCount As Integer
        parapetCount = 0
        ' Without a parapet list the count stays 0, the loop does not run and wallData is only
        ' resized back to wallCount.
        If StbDocument.StbModel.StbMembers.StbParapets IsNot Nothing Then
            parapetCount = StbDocument.StbModel.StbMembers.StbParapets.Count
        End If

        ' sectionMap maps a section id to its 0-based position in StbSecParapets_RC. For example,
        ' sections with ids 5 and 2 give a first ReDim to 2, a grow to 105 when id 5 arrives,
        ' sectionMap(5) = 0 and sectionMap(2) = 1, and a final trim to 5. Any id that is not
        ' present reads 0, which is the first section.
        Dim sectionMap() As Integer
        Dim maxSectionId As Integer
        maxSectionId = 0
        ' The array is given one element even when no parapet sections exist, so it can still be
        ' passed to xk.
        ReDim sectionMap(0)
        If StbDocument.StbModel.StbSections.StbSecParapets_RC IsNot Nothing Then
            maxSectionId = StbDocument.StbModel.StbSections.StbSecParapets_RC.Count
            ReDim sectionMap(maxSectionId)
            For sectionNo As Integer = 1 To StbDocument.StbModel.StbSections.StbSecParapets_RC.Count
                Dim sectionId As Integer
                sectionId = StbDocument.StbModel.StbSections.StbSecParapets_RC(sectionNo - 1).id
                If UBound(sectionMap) < sectionId Then
                    ReDim Preserve sectionMap(sectionId + 100)
                End If
                sectionMap(sectionId) = sectionNo - 1
                If maxSectionId < sectionId Then maxSectionId = sectionId
            Next
            ' maxSectionId starts at the section count, so the trim keeps at least 0 to count. It
            ' also drops the +100 headroom added while growing.
            ReDim Preserve sectionMap(maxSectionId)
        End If
        Dim progressValue As Integer, progressMax As Integer
        progressValue = 0 : progressMax = 0
        progressValue = 0 : progressMax = parapetCount
        ' Shows the gauge at zero before the loop, using the same title as the per-parapet
        ' updates.
        GaugeProgress.GaugePercent(progressValue, GaugeTitle(16))
        ' Room for every parapet is reserved at once. Slots left by skipped parapets are removed
        ' by the final ReDim Preserve.
        ReDim Preserve wallData(wallCount + parapetCount)

        ' パラペット
        For parapetNo As Integer = 1 To parapetCount
            progressValue = progressValue + 1
            ' For example, after 3 of 4 parapets this gives 3 / 4 * 100 = 75 percent. progressMax
            ' is never 0 here, because the loop only runs when parapetCount is at least 1.
            GaugeProgress.GaugePercent(CInt(progressValue / progressMax * 100), GaugeTitle(16))

            ' Each parapet gets a fresh log record so that any error entry carries its own id,
            ' name, section and both node ids. AddMemberLog is called only on the failure paths
            ' below.
            ConvCommon.ConvLog.MemberRec = New ConvCommon.ConvLog.MemberLogStructure
            With ConvCommon.ConvLog.MemberRec
                .stbBuzai = ab.di.aqx
                .stbId = StbDocument.StbModel.StbMembers.StbParapets(parapetNo - 1).id
                .stbName = StbDocument.StbModel.StbMembers.StbParapets(parapetNo - 1).name
                .stbIdsec = StbDocument.StbModel.StbMembers.StbParapets(parapetNo - 1).id_section
                .stbidnum = 2
                .stbIdNo(1) = StbDocument.StbModel.StbMembers.StbParapets(parapetNo - 1).idNode_start
                .stbIdNo(2) = StbDocument.StbModel.StbMembers.StbParapets(parapetNo - 1).idNode_end

            End With

            ' パラペットは定義符号に応じたパラペットを求める
            If ab.b.aap(parapetNo).DefFugo = "" Then
                ' A parapet with no definition code is logged and produces no wall entry.
                ConvCommon.ConvLog.MemberRec.stbErrorMes = ab.di.bcb
                ConvCommon.ConvLog.AddMemberLog()
            Else
                ' If either id is -1, the parapet is skipped without a log entry.
                If ab.b.aap(parapetNo).STBSectionID <> -1 AndAlso ab.b.aap(parapetNo).STBHaichiInd <> -1 Then

                    startNodeId = StbDocument.StbModel.StbMembers.StbParapets(parapetNo - 1).idNode_start
                    endNodeId = StbDocument.StbModel.StbMembers.StbParapets(parapetNo - 1).idNode_end

                    ' NodeIndexById gives -1 for an unknown node id. The aap entry is then marked
                    ' with -1 ids and the missing id is written into the error message.
                    startIndex = NodeIndexById(startNodeId)
                    If startIndex = -1 Then
                        ab.b.aap(parapetNo).STBHaichiInd = -1
                        ab.b.aap(parapetNo).STBSectionID = -1
                        ConvCommon.ConvLog.MemberRec.stbErrorMes = ab.di.apz & startNodeId & ab.di.anx
                        ConvCommon.ConvLog.AddMemberLog()
                    Else
                        startGridX = NodeAxes.Xpos(startIndex) : startGridY = NodeAxes.Ypos(startIndex) : startGridZ = NodeAxes.Zpos(startIndex)
                        ' Grid positions from NodeAxes are combined into one grid-node index.
                        ' Offsets are then measured from that index's KeiNode position.
                        startKei = JikuTool.INDNODE(startGridX, startGridY, startGridZ)

                        endIndex = NodeIndexById(endNodeId)
                        If endIndex = -1 Then
                            ab.b.aap(parapetNo).STBHaichiInd = -1
                            ab.b.aap(parapetNo).STBSectionID = -1
                            ConvCommon.ConvLog.MemberRec.stbErrorMes = ab.di.aqa & endNodeId & ab.di.anx
                            ConvCommon.ConvLog.AddMemberLog()
                        Else
                            endGridX = NodeAxes.Xpos(endIndex) : endGridY = NodeAxes.Ypos(endIndex) : endGridZ = NodeAxes.Zpos(endIndex)
                            endKei = JikuTool.INDNODE(endGridX, endGridY, endGridZ)

                            ' These are reset for every parapet because xk writes them only when
                            ' the parapet offset is non-zero.
                            startOffsetX = 0 : startOffsetY = 0 : startOffsetZ = 0
                            endOffsetX = 0 : endOffsetY = 0 : endOffsetZ = 0

                            'パラペットオフセット
                            If StbDocument.StbModel.StbMembers.StbParapets(parapetNo - 1).offset <> 0 Then
                                ' This overload moves the line sideways by the parapet offset.
                                ' Only the X and Y shifts are returned; the Z shifts stay 0.
                                xk(StbDocument.StbModel.StbMembers.StbParapets(parapetNo - 1).offset, _
                                   StbDocument.StbModel.StbNodes(startIndex).x, StbDocument.StbModel.StbNodes(startIndex).y, StbDocument.StbModel.StbNodes(startIndex).z, _
                                   StbDocument.StbModel.StbNodes(endIndex).x, StbDocument.StbModel.StbNodes(endIndex).y, StbDocument.StbModel.StbNodes(endIndex).z, _
                                   startOffsetX, startOffsetY, endOffsetX, endOffsetY)
                            End If

                            Dim startPosX As Double : Dim startPosY As Double : Dim startPosZ As Double
                            Dim endPosX As Double : Dim endPosY As Double : Dim endPosZ As Double

                            ' The absolute corner positions are the node coordinates plus the
                            ' sideways shift.
                            startPosX = StbDocument.StbModel.StbNodes(startIndex).x + startOffsetX
                            startPosY = StbDocument.StbModel.StbNodes(startIndex).y + startOffsetY
                            startPosZ = StbDocument.StbModel.StbNodes(startIndex).z + startOffsetZ
                            endPosX = StbDocument.StbModel.StbNodes(endIndex).x + endOffsetX
                            endPosY = StbDocument.StbModel.StbNodes(endIndex).y + endOffsetY
                            endPosZ = StbDocument.StbModel.StbNodes(endIndex).z + endOffsetZ
                            ' Each value is turned into a displacement from the grid node's
                            ' KeiNode position and rounded by formatting with ab.b.aan and
                            ' converting back. For example, a shifted start X of 6050 over a
                            ' KeiNode PosiX of 6000 gives 50.
                            startOffsetX = CDbl(Format(startPosX - JobData.KeiNode(startKei).PosiX, ab.b.aan)) : startOffsetY = CDbl(Format(startPosY - JobData.KeiNode(startKei).PosiY, ab.b.aan)) : startOffsetZ = CDbl(Format(startPosZ - JobData.KeiNode(startKei).PosiZ, ab.b.aan))
                            endOffsetX = CDbl(Format(endPosX - JobData.KeiNode(endKei).PosiX, ab.b.aan)) : endOffsetY = CDbl(Format(endPosY - JobData.KeiNode(endKei).PosiY, ab.b.aan)) : endOffsetZ = CDbl(Format(endPosZ - JobData.KeiNode(endKei).PosiZ, ab.b.aan))

                            ' 座標１
                            ConvCommon.ConvLog.MemberRec.Wx(0) = startPosX : ConvCommon.ConvLog.MemberRec.Wy(0) = startPosY : ConvCommon.ConvLog.MemberRec.Wz(0) = startPosZ
                            ConvCommon.ConvLog.MemberRec.Jx(0) = startGridX : ConvCommon.ConvLog.MemberRec.Jy(0) = startGridY : ConvCommon.ConvLog.MemberRec.Jz(0) = startGridZ

                            'パラペット形状
                            Dim sectionIdUsed As Integer
                            sectionIdUsed = ab.b.aap(parapetNo).STBSectionID
                            ' The height comes from the section that aap's STBSectionID names,
                            ' looked up through sectionMap. The level comes from the parapet
                            ' member itself.
                            Dim depth As Double = StbDocument.StbModel.StbSections.StbSecParapets_RC(sectionMap(sectionIdUsed)).depth_H
                            Dim level As Double = StbDocument.StbModel.StbMembers.StbParapets(parapetNo - 1).level

                            ' wallDef is rebuilt for each parapet. BHID and THID come from the
                            ' start and end KeiNode, and they later bound the HID range in the
                            ' material step.
                            wallDef = New FileFormat.XWTHAIxStructure
                            With wallDef
                                .WFugo = ab.b.aap(parapetNo).DefFugo
                                .BHID = JobData.KeiNode(startKei).HID
                                .THID = JobData.KeiNode(endKei).HID
                                ' The wall is a quadrilateral with both Fks widths set to zero.
                                .Corner = 4
                                .Fks = New FileFormat.XWTHAIxStructure.FUKASIxStructure
                                .Fks.RW = 0
                                .Fks.LW = 0
                            End With

                            ' Point is sized 0 to 4 and only corners 1 to 4 are filled; element 0
                            ' stays Nothing.
                            ReDim wallDef.Point(4)
                            Dim guidText As String
                            Dim pointNo As Integer
                            For pointNo = 1 To 4
                                wallDef.Point(pointNo) = New FileFormat.XWTHAIxStructure.XWWPOINTxStructure
                                With wallDef.Point(pointNo)
                                    .AutoFlag = 0
                                End With

                                ' Corners 1 and 4 sit on the start node and corners 2 and 3 on the
                                ' end node. This order, 1 start-bottom, 2 end-bottom, 3 end-top
                                ' and 4 start-top, runs around the outline.
                                Select Case pointNo
                                    Case 1, 4
                                        wallDef.Point(pointNo).NodeID = startKei
                                    Case 2, 3
                                        wallDef.Point(pointNo).NodeID = endKei
                                End Select

                                Select Case pointNo
                                    Case 1
                                        ' 座標1
                                        With wallDef.Point(1)
                                            .Offset = New FileFormat.XWTHAIxStructure.XWWPOINTxStructure.OffsetxStructure
                                            .Offset.X = startOffsetX
                                            .Offset.Y = startOffsetY
                                            .Offset.Z = startOffsetZ
                                        End With
                                    Case 2
                                        ' 座標2
                                        With wallDef.Point(2)
                                            .Offset = New FileFormat.XWTHAIxStructure.XWWPOINTxStructure.OffsetxStructure
                                            .Offset.X = endOffsetX
                                            .Offset.Y = endOffsetY
                                            .Offset.Z = endOffsetZ
                                        End With
                                    Case 3
                                        ' 座標2
                                        With wallDef.Point(3)
                                            .Offset = New FileFormat.XWTHAIxStructure.XWWPOINTxStructure.OffsetxStructure
                                            .Offset.X = endOffsetX
                                            .Offset.Y = endOffsetY
                                            ' The top corners are raised by level + depth. For
                                            ' example, a bottom Z offset of 0 with level 100 and
                                            ' depth_H 600 gives 700.
                                            .Offset.Z = endOffsetZ + level + depth
                                        End With
                                    Case 4
                                        ' 座標1
                                        With wallDef.Point(4)
                                            .Offset = New FileFormat.XWTHAIxStructure.XWWPOINTxStructure.OffsetxStructure
                                            .Offset.X = startOffsetX
                                            .Offset.Y = startOffsetY
                                            .Offset.Z = startOffsetZ + level + depth
                                        End With

                                End Select
                            Next pointNo

                            ' 配筋材質
                            xk(parapetNo, sectionMap, wallDef.BHID, wallDef.THID)

                            'パラペット要素格納
                            wallCount = wallCount + 1
                            ' The stored entry gets new Fks, Point and Offset objects whose fields
                            ' are copied from wallDef, so it does not hold wallDef's own
                            ' instances.
                            wallData(wallCount) = New FileFormat.XWTHAIxStructure
                            With wallData(wallCount)
                                .BHID = wallDef.BHID
                                .THID = wallDef.THID
                                .WFugo = wallDef.WFugo
                                .Corner = wallDef.Corner
                                .Fks = New FileFormat.XWTHAIxStructure.FUKASIxStructure
                                .Fks.LW = wallDef.Fks.LW
                                .Fks.RW = wallDef.Fks.RW
                            End With

                            ' Point is sized by Corner, which is 4 here, so corners 1 to 4 match
                            ' wallDef.
                            ReDim wallData(wallCount).Point(wallData(wallCount).Corner)

                            For pointNo = 1 To wallData(wallCount).Corner
                                wallData(wallCount).Point(pointNo) = New FileFormat.XWTHAIxStructure.XWWPOINTxStructure
                                With wallData(wallCount).Point(pointNo)
                                    .NodeID = wallDef.Point(pointNo).NodeID
                                    .Offset = New FileFormat.XWTHAIxStructure.XWWPOINTxStructure.OffsetxStructure
                                    .Offset.X = wallDef.Point(pointNo).Offset.X
                                    .Offset.Y = wallDef.Point(pointNo).Offset.Y
                                    .Offset.Z = wallDef.Point(pointNo).Offset.Z
                                    .AutoFlag = wallDef.Point(pointNo).AutoFlag
                                End With
                            Next
                            ' タテ通りキー梁オフセット対応
                            If ab.b.zq Then
                                ' NodeIndexById is indexed by the NodeID stored on corners 1 and 2. Point 2
                                ' only decides the direction; the beam match below tests point 1
                                ' alone.
                                Dim point1Index As Integer = NodeIndexById(wallData(wallCount).Point(1).NodeID)
                                Dim point2Index As Integer = NodeIndexById(wallData(wallCount).Point(2).NodeID)
                                Dim point1X As Integer = NodeAxes.Xpos(point1Index)
                                Dim point1Y As Integer = NodeAxes.Ypos(point1Index)
                                Dim point1Z As Integer = NodeAxes.Zpos(point1Index)
                                Dim point2X As Integer = NodeAxes.Xpos(point2Index)
                                Dim point2Y As Integer = NodeAxes.Ypos(point2Index)
                                Dim point2Z As Integer = NodeAxes.Zpos(point2Index)

                                ' direction 0 means both corners share an X grid, so the parapet
                                ' runs along Y. direction 1 means they share a Y grid. A diagonal
                                ' parapet keeps -1 and gets no beam adjustment.
                                Dim direction As Integer = -1
                                If point1X = point2X Then
                                    direction = 0
                                ElseIf point1Y = point2Y Then
                                    direction = 1
                                End If
                                If direction >= 0 Then

                                    ' 梁データを読込む
                                    Dim beamDb As New DB(BasicTool.JobFile, "")
                                    Dim beams(0) As FileFormat.GGGHAIxStructure
                                    beamDb.ReadGGGHAI(beams, ab.di.ή)

                                    '梁のオフセット取得
                                    Dim beamOffset As Double = 0
                                    For beamNo As Integer = 1 To UBound(beams)
                                        Dim beamStartIndex As Integer = NodeIndexById(beams(beamNo).SNodeID)
                                        Dim beamEndIndex As Integer = NodeIndexById(beams(beamNo).ENodeID)
                                        Dim beamStartZ As Integer = NodeAxes.Zpos(beamStartIndex)
                                        Dim beamEndZ As Integer = NodeAxes.Zpos(beamEndIndex)
                                        ' A beam is considered only when its start node is on the
                                        ' same Z grid level as corner 1.
                                        If point1Z = beamStartZ Then
                                            ' Zが同じ
                                            Dim beamStartX As Integer = NodeAxes.Xpos(beamStartIndex)
                                            Dim beamStartY As Integer = NodeAxes.Ypos(beamStartIndex)
                                            Dim beamEndX As Integer = NodeAxes.Xpos(beamEndIndex)
                                            Dim beamEndY As Integer = NodeAxes.Ypos(beamEndIndex)
                                            Select Case direction
                                                Case 0
                                                    ' The beam must lie on corner 1's X grid line and
                                                    ' span its Y grid. The swap allows either beam
                                                    ' direction; for example, Y grids 3 to 1 become 1 to
                                                    ' 3, and a corner at 2 matches.
                                                    If beamStartX = beamEndX And beamStartX = point1X Then
                                                        If beamStartY > beamEndY Then CoordTool.SwapValue(beamStartY, beamEndY)
                                                        If beamStartY <= point1Y And point1Y <= beamEndY Then
                                                            beamOffset = beams(beamNo).OffsetRC.SZ
                                                            Exit For
                                                        End If
                                                    End If
                                                Case 1
                                                    ' This is the same test for lines along X: the beam
                                                    ' must be on corner 1's Y grid line and its X range
                                                    ' must include corner 1.
                                                    If beamStartY = beamEndY And beamStartY = point1Y Then
                                                        If beamStartX > beamEndX Then CoordTool.SwapValue(beamStartX, beamEndX)
                                                        If beamStartX <= point1X And point1X <= beamEndX Then
                                                            beamOffset = beams(beamNo).OffsetRC.SZ
                                                            Exit For
                                                        End If
                                                    End If
                                            End Select
                                        End If
                                    Next beamNo
                                    ' The one beam offset is added to the Z offset of every
                                    ' corner, so the whole parapet moves by the same amount.
                                    For cornerNo As Integer = 1 To wallData(wallCount).Corner
                                        wallData(wallCount).Point(cornerNo).Offset.Z = wallData(wallCount).Point(cornerNo).Offset.Z + beamOffset
                                    Next
                                End If
                            End If
                            'レコードID取得
                            placementGid = placementGid + 1

                            'ユニークGUID取得
                            guidText = Guid.NewGuid.ToString.Replace(ab.di.ϊ(), "")
                            If StbDocument.StbModel.StbMembers.StbParapets(parapetNo - 1).guid <> "" Then guidText = StbDocument.StbModel.StbMembers.StbParapets(parapetNo - 1).guid

                            wallData(wallCount).GID = placementGid
                            wallData(wallCount).GUID = guidText

                            ' A single empty opening element at index 0 gives the parapet wall no
                            ' openings.
                            ReDim wallData(wallCount).Open(0)
                            wallData(wallCount).Open(0) = New FileFormat.XWKHAIxStructure

                            ' 使用した要素はクリアする
                            ab.b.aap(parapetNo).DefFugo = ""
                        End If
                    End If
                End If
            End If
        Next parapetNo

        ' This trims the slots reserved for parapets that were skipped.
        ReDim Preserve wallData(wallCount)

    End Sub

    ''' <summary>
    ''' Sets bar materials for the parapet's section, found through its id_section and sectionMap.
    ''' Because of the ElseIf chain only the first non-null arrangement kind is used, in the order
    ''' Single, Zigzag, Double_Net. Each bar with a non-empty name is split by SeparateRebarName and
    ''' its strength is written to the base table and to every HID in the range. For example,
    ''' startHid 2 and endHid 4 update HIDs 2 and 3. If endHid is not above startHid, only the base
    ''' entry changes.
    ''' </summary>
    Private Sub xk(ByVal parapetNo As Integer, ByVal sectionMap() As Integer, ByVal startHid As Integer, ByVal endHid As Integer)
        Dim sectionId As Integer
        sectionId = StbDocument.StbModel.StbMembers.StbParapets(parapetNo - 1).id_section
        Dim sectionIndex As Integer
        sectionIndex = sectionMap(sectionId)

        Dim barName As String, strength As String
        barName = "" : strength = ""

        Dim rebarIndex As Integer, rebarSub As Integer
        rebarIndex = 0 : rebarSub = 0
        ' A section without a bar arrangement leaves every material unchanged.
        If StbDocument.StbModel.StbSections.StbSecParapets_RC(sectionIndex).StbSecBar_Arrangement IsNot Nothing Then
            If StbDocument.StbModel.StbSections.StbSecParapets_RC(sectionIndex).StbSecBar_Arrangement.StbSecSingle IsNot Nothing Then
                For barNo As Integer = 1 To StbDocument.StbModel.StbSections.StbSecParapets_RC(sectionIndex).StbSecBar_Arrangement.StbSecSingle.Count
                    barName = StbDocument.StbModel.StbSections.StbSecParapets_RC(sectionIndex).StbSecBar_Arrangement.StbSecSingle(barNo - 1).D
                    strength = StbDocument.StbModel.StbSections.StbSecParapets_RC(sectionIndex).StbSecBar_Arrangement.StbSecSingle(barNo - 1).strength

                    If barName <> "" Then
                        Dim found As Integer
                        found = ab.b.SeparateRebarName(barName, rebarIndex, rebarSub)
                        ' SeparateRebarName's index is 0-based and is stored one higher. A later entry with the
                        ' same bar name overwrites an earlier strength.
                        If found >= 1 Then
                            MateRebarZsBase(rebarIndex + 1).WWW.Main.BarMate = strength
                            For hid As Integer = startHid To endHid - 1
                                MateRebarZs(hid, rebarIndex + 1).WWW.Main.BarMate = strength
                            Next
                        End If
                    End If
                Next
            ElseIf StbDocument.StbModel.StbSections.StbSecParapets_RC(sectionIndex).StbSecBar_Arrangement.StbSecZigzag IsNot Nothing Then
                ' Zigzag bars are used only when no Single list exists, with the same name split
                ' and writes.
                For barNo As Integer = 1 To StbDocument.StbModel.StbSections.StbSecParapets_RC(sectionIndex).StbSecBar_Arrangement.StbSecZigzag.Count
                    barName = StbDocument.StbModel.StbSections.StbSecParapets_RC(sectionIndex).StbSecBar_Arrangement.StbSecZigzag(barNo - 1).D
                    strength = StbDocument.StbModel.StbSections.StbSecParapets_RC(sectionIndex).StbSecBar_Arrangement.StbSecZigzag(barNo - 1).strength

                    If barName <> "" Then
                        Dim found As Integer
                        found = ab.b.SeparateRebarName(barName, rebarIndex, rebarSub)
                        If found >= 1 Then
                            MateRebarZsBase(rebarIndex + 1).WWW.Main.BarMate = strength
                            For hid As Integer = startHid To endHid - 1
                                MateRebarZs(hid, rebarIndex + 1).WWW.Main.BarMate = strength
                            Next
                        End If
                    End If
                Next
            ElseIf StbDocument.StbModel.StbSections.StbSecParapets_RC(sectionIndex).StbSecBar_Arrangement.StbSecDouble_Net IsNot Nothing Then
                ' Double_Net is the last fallback and applies only when neither Single nor Zigzag
                ' is present.
                For barNo As Integer = 1 To StbDocument.StbModel.StbSections.StbSecParapets_RC(sectionIndex).StbSecBar_Arrangement.StbSecDouble_Net.Count
                    barName = StbDocument.StbModel.StbSections.StbSecParapets_RC(sectionIndex).StbSecBar_Arrangement.StbSecDouble_Net(barNo - 1).D
                    strength = StbDocument.StbModel.StbSections.StbSecParapets_RC(sectionIndex).StbSecBar_Arrangement.StbSecDouble_Net(barNo - 1).strength

                    If barName <> "" Then
                        Dim found As Integer
                        found = ab.b.SeparateRebarName(barName, rebarIndex, rebarSub)
                        If found >= 1 Then
                            MateRebarZsBase(rebarIndex + 1).WWW.Main.BarMate = strength
                            For hid As Integer = startHid To endHid - 1
                                MateRebarZs(hid, rebarIndex + 1).WWW.Main.BarMate = strength
                            Next
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    ' 壁開口配筋設定（要素筋データ出力）
    Private Sub xl(ByVal wallNo As Integer, ByVal sectionMap() As Integer, ByVal startHid As Integer, ByVal endHid As Integer)
        ' Unlike the parapet overload, each arrangement kind is tested independently, and null
        ' list entries are skipped. Single, Zigzag, Double_Net and Inside_And_Outside all write
        ' Main.BarMate in that order, so for the same rebar index a later kind overwrites an
        ' earlier one. Open_Wall writes Hokyo.BarMate instead. Writes cover the base table and
        ' HIDs startHid to endHid - 1.
        Dim sectionId As Integer
        sectionId = StbDocument.StbModel.StbMembers.StbWalls(wallNo - 1).id_section
        Dim sectionIndex As Integer
        ' The section is found through the wall member's id_section and the caller's sectionMap
        ' for StbSecWalls_RC.
        sectionIndex = sectionMap(sectionId)

        Dim barIndex As Integer
        Dim barName As String, strength As String
        barName = "" : strength = ""

        Dim rebarIndex As Integer, rebarSub As Integer
        rebarIndex = 0 : rebarSub = 0
        If StbDocument.StbModel.StbSections.StbSecWalls_RC(sectionIndex).StbSecBar_Arrangement IsNot Nothing Then
            ' 単配筋
            If StbDocument.StbModel.StbSections.StbSecWalls_RC(sectionIndex).StbSecBar_Arrangement.StbSecSingle IsNot Nothing Then
                For barNo As Integer = 1 To StbDocument.StbModel.StbSections.StbSecWalls_RC(sectionIndex).StbSecBar_Arrangement.StbSecSingle.Count
                    If StbDocument.StbModel.StbSections.StbSecWalls_RC(sectionIndex).StbSecBar_Arrangement.StbSecSingle(barNo - 1) IsNot Nothing Then
                        barName = StbDocument.StbModel.StbSections.StbSecWalls_RC(sectionIndex).StbSecBar_Arrangement.StbSecSingle(barNo - 1).D
                        strength = StbDocument.StbModel.StbSections.StbSecWalls_RC(sectionIndex).StbSecBar_Arrangement.StbSecSingle(barNo - 1).strength

                        If barName <> "" Then
                            Dim found As Integer
                            found = ab.b.SeparateRebarName(barName, rebarIndex, rebarSub)
                            If found >= 1 Then
                                MateRebarZsBase(rebarIndex + 1).WWW.Main.BarMate = strength
                                For hid As Integer = startHid To endHid - 1
                                    MateRebarZs(hid, rebarIndex + 1).WWW.Main.BarMate = strength
                                Next
                            End If
                        End If
                    End If
                Next
            End If
            ' ジグザグ配筋
            If StbDocument.StbModel.StbSections.StbSecWalls_RC(sectionIndex).StbSecBar_Arrangement.StbSecZigzag IsNot Nothing Then
                For barNo As Integer = 1 To StbDocument.StbModel.StbSections.StbSecWalls_RC(sectionIndex).StbSecBar_Arrangement.StbSecZigzag.Count
                    If StbDocument.StbModel.StbSections.StbSecWalls_RC(sectionIndex).StbSecBar_Arrangement.StbSecZigzag(barNo - 1) IsNot Nothing Then

                        barName = StbDocument.StbModel.StbSections.StbSecWalls_RC(sectionIndex).StbSecBar_Arrangement.StbSecZigzag(barNo - 1).D
                        strength = StbDocument.StbModel.StbSections.StbSecWalls_RC(sectionIndex).StbSecBar_Arrangement.StbSecZigzag(barNo - 1).strength

                        If barName <> "" Then
                            Dim found As Integer
                            found = ab.b.SeparateRebarName(barName, rebarIndex, rebarSub)
                            If found >= 1 Then
                                MateRebarZsBase(rebarIndex + 1).WWW.Main.BarMate = strength
                                For hid As Integer = startHid To endHid - 1
                                    MateRebarZs(hid, rebarIndex + 1).WWW.Main.BarMate = strength
                                Next
                            End If
                        End If
                    End If
                Next
            End If
            ' ダブル配筋
            If StbDocument.StbModel.StbSections.StbSecWalls_RC(sectionIndex).StbSecBar_Arrangement.StbSecDouble_Net IsNot Nothing Then
                For barNo As Integer = 1 To StbDocument.StbModel.StbSections.StbSecWalls_RC(sectionIndex).StbSecBar_Arrangement.StbSecDouble_Net.Count
                    If StbDocument.StbModel.StbSections.StbSecWalls_RC(sectionIndex).StbSecBar_Arrangement.StbSecDouble_Net(barNo - 1) IsNot Nothing Then
                        barName = StbDocument.StbModel.StbSections.StbSecWalls_RC(sectionIndex).StbSecBar_Arrangement.StbSecDouble_Net(barNo - 1).D
                        strength = StbDocument.StbModel.StbSections.StbSecWalls_RC(sectionIndex).StbSecBar_Arrangement.StbSecDouble_Net(barNo - 1).strength

                        If barName <> "" Then
                            Dim found As Integer
                            found = ab.b.SeparateRebarName(barName, rebarIndex, rebarSub)
                            If found >= 1 Then
                                MateRebarZsBase(rebarIndex + 1).WWW.Main.BarMate = strength
                                For hid As Integer = startHid To endHid - 1
                                    MateRebarZs(hid, rebarIndex + 1).WWW.Main.BarMate = strength
                                Next
                            End If
                        End If
                    End If
                Next
            End If
            ' 内外配筋
            If StbDocument.StbModel.StbSections.StbSecWalls_RC(sectionIndex).StbSecBar_Arrangement.StbSecInside_And_Outside IsNot Nothing Then
                For barNo As Integer = 1 To StbDocument.StbModel.StbSections.StbSecWalls_RC(sectionIndex).StbSecBar_Arrangement.StbSecInside_And_Outside.Count
                    If StbDocument.StbModel.StbSections.StbSecWalls_RC(sectionIndex).StbSecBar_Arrangement.StbSecInside_And_Outside(barNo - 1) IsNot Nothing Then
                        barName = StbDocument.StbModel.StbSections.StbSecWalls_RC(sectionIndex).StbSecBar_Arrangement.StbSecInside_And_Outside(barNo - 1).D
                        strength = StbDocument.StbModel.StbSections.StbSecWalls_RC(sectionIndex).StbSecBar_Arrangement.StbSecInside_And_Outside(barNo - 1).strength

                        If barName <> "" Then
                            Dim found As Integer
                            found = ab.b.SeparateRebarName(barName, rebarIndex, rebarSub)
                            If found >= 1 Then
                                MateRebarZsBase(rebarIndex + 1).WWW.Main.BarMate = strength
                                For hid As Integer = startHid To endHid - 1
                                    MateRebarZs(hid, rebarIndex + 1).WWW.Main.BarMate = strength
                                Next
                            End If
                        End If
                    End If
                Next
            End If

            ' 開口補強配筋
            If StbDocument.StbModel.StbSections.StbSecWalls_RC(sectionIndex).StbSecBar_Arrangement.StbSecOpen_Wall IsNot Nothing Then
                For barNo As Integer = 1 To StbDocument.StbModel.StbSections.StbSecWalls_RC(sectionIndex).StbSecBar_Arrangement.StbSecOpen_Wall.Count
                    If StbDocument.StbModel.StbSections.StbSecWalls_RC(sectionIndex).StbSecBar_Arrangement.StbSecOpen_Wall(barNo - 1) IsNot Nothing Then

                        barName = StbDocument.StbModel.StbSections.StbSecWalls_RC(sectionIndex).StbSecBar_Arrangement.StbSecOpen_Wall(barNo - 1).D
                        strength = StbDocument.StbModel.StbSections.StbSecWalls_RC(sectionIndex).StbSecBar_Arrangement.StbSecOpen_Wall(barNo - 1).strength

                        If barName <> "" Then
                            ' Open_Wall bars are looked up in g_aryRebar by the number after the
                            ' name's first character, for example "X16" gives Val("16") = 16. Only
                            ' a positive result is used, and that result is the table index
                            ' itself, without the +1 used elsewhere.
                            barIndex = g_aryRebar(CInt(Val(barName.Substring(1))))
                            If barIndex > 0 Then
                                MateRebarZsBase(barIndex).WWW.Hokyo.BarMate = strength
                                For hid As Integer = startHid To endHid - 1
                                    MateRebarZs(hid, barIndex).WWW.Hokyo.BarMate = strength
                                Next
                            End If
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    '※始点、終点からの開口位置を端部からの開口位置に変換し、
    '右側と仮定した場合の開口の端部座標を求める
    '右側としたとき、(始点時、終点時)で計算が異なる
    Private Sub CalcWindowPosition( _
        ByVal startX As Double, _
        ByVal startY As Double, ByVal startZ As Double, ByVal endX As Double, _
        ByVal endY As Double, ByVal endZ As Double, _
        ByVal offsets() As bq, ByVal wallNo As Integer, ByVal openNo As Integer, _
        ByVal side As Integer, _
        ByRef openX As Double, ByRef openY As Double)

        ' The wall's plan direction is normalised, so the projection below gives a distance along
        ' the wall.
        Dim dirX As Double
        Dim dirY As Double
        Dim length As Double
        dirX = endX - startX : dirY = endY - startY
        length = Math.Sqrt(dirX ^ 2 + dirY ^ 2)

        dirX = dirX / length : dirY = dirY / length

        '①RC壁開口に壁心芯寄せを行う
        If InStr(StbDocument.StbCommon.app_name, ab.di.bca) > 0 Then
            Dim offsetX As Double, offsetY As Double, offsetZ As Double

            ' Only the first element of each offset array for this wall is used.
            offsetX = offsets(wallNo - 1).offset_x(0)
            offsetY = offsets(wallNo - 1).offset_y(0)
            offsetZ = offsets(wallNo - 1).offset_z(0)

            If InStr(StbDocument.StbCommon.app_name, ab.di.bca) > 0 Then
                If side = 1 Then
                    ' The offset vector is projected onto the wall direction and added for side 1
                    ' or subtracted otherwise. For example, with direction (1, 0), offset_x 50 and
                    ' position_X 1000, side 1 gives 1050 and side -1 gives 950, which becomes -950
                    ' after the sign step.
                    openX = StbDocument.StbModel.StbMembers.StbWalls(wallNo - 1).StbOpens(openNo - 1).position_X + (offsetX * dirX + offsetY * dirY)
                Else
                    openX = StbDocument.StbModel.StbMembers.StbWalls(wallNo - 1).StbOpens(openNo - 1).position_X - (offsetX * dirX + offsetY * dirY)
                End If
            Else
                openX = StbDocument.StbModel.StbMembers.StbWalls(wallNo - 1).StbOpens(openNo - 1).position_X
            End If
            ' The vertical wall offset moves the opening's Y, its height within the wall.
            openY = StbDocument.StbModel.StbMembers.StbWalls(wallNo - 1).StbOpens(openNo - 1).position_Y + offsetZ
        Else
            openX = StbDocument.StbModel.StbMembers.StbWalls(wallNo - 1).StbOpens(openNo - 1).position_X
            openY = StbDocument.StbModel.StbMembers.StbWalls(wallNo - 1).StbOpens(openNo - 1).position_Y
        End If

        ' Multiplying by side mirrors the along-wall coordinate when side is -1; openY is not
        ' changed.
        openX = openX * side

    End Sub

    ' オフセット
    Private Sub xk(ByVal offset As Double, ByVal startX As Double, ByVal startY As Double, ByRef startZ As Double, _
                   ByVal endX As Double, ByVal endY As Double, ByRef endZ As Double, _
                   ByRef startOffsetX As Double, ByRef startOffsetY As Double, ByRef endOffsetX As Double, ByRef endOffsetY As Double)

        If System.Math.Abs(offset) <> 0 Then
            Dim dirX As Double
            Dim dirY As Double
            Dim length As Double
            ' For example, a line from (0, 0) to (3000, 4000) has length 5000 and unit direction
            ' (0.6, 0.8).
            dirX = endX - startX : dirY = endY - startY
            length = Math.Sqrt(dirX ^ 2 + dirY ^ 2)
            If length <> 0 Then
                dirX = dirX / length
                dirY = dirY / length

                ' The unit direction is passed to CoordTool.Rotate with centre 0, 0 and angle 90.
                ' The result, scaled by offset, is the sideways shift.
                CoordTool.Rotate(0, 0, 90, dirX, dirY)

                startX = startX + dirX * offset
                startY = startY + dirY * offset
                startZ = startZ
                endX = endX + dirX * offset
                endY = endY + dirY * offset
                endZ = endZ
                startOffsetX = dirX * offset
                startOffsetY = dirY * offset
                endOffsetX = dirX * offset
                endOffsetY = dirY * offset
            End If
        End If
    End Sub

End Module
