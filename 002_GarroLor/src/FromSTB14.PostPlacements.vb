' Converts the posts of the loaded StbDocument model into column placement records and stores them
' in the job database. Along the way it copies the concrete and rebar settings of each post's
' section into JobData for every storey the post spans. ReadPostPlacements first builds
' id-to-position lookup arrays for the RC, SRC and CFT column section lists. It then walks the
' posts in order, resolving each end node to a grid node through NodeIndexById, NodeAxes,
' JikuTool.INDNODE and JobData.KeiNode. Each post's type and code come from ConvData.gGirPos,
' which must already be filled before the call, and each post's log record lives in the shared
' ConvCommon.ConvLog.MemberRec. Posts that fail a check are logged and skipped, and the rest are
' collected in haichiList and written together through WritePPTHAI.
Imports SCLIB
Partial Public Module FromSTB14

    ''' <summary>
    ''' Reads every post of the loaded file model StbDocument into a list of column placements, and writes
    ''' that list to the job database in one call. It relies on NodeIndexById mapping a node id to one index
    ''' shared by NodeAxes and StbDocument.StbModel.StbNodes, with -1 for an unknown node. ConvData.gGirPos is read 1-based
    ''' in step with the posts, so entry i belongs to post i - 1. If the file has no posts, nothing
    ''' is read, set or written.
    ''' </summary>
    Private Sub ReadPostPlacements()
        ' bottomNodeId and topNodeId hold the file node ids of the post's two ends. They are
        ' looked up through NodeIndexById and are also placed into the missing-node messages.
        Dim bottomNodeId As Integer
        Dim topNodeId As Integer
        Dim idx As Integer
        ' barIndex holds the result of g_aryRebar and is used as the second index of
        ' JobData.MateRebarZs.
        Dim barIndex As Integer
        ' maxId is reused for each of the three section tables and ends up as the upper bound of
        ' that table's lookup array.
        Dim maxId As Integer

        ' These are grid coordinates read from NodeAxes, held as Integer and passed to
        ' JikuTool.INDNODE to pick the grid node for the bottom end.
        Dim bottomX As Integer
        Dim bottomY As Integer
        Dim bottomZ As Integer

        Dim topX As Integer
        Dim topY As Integer
        Dim topZ As Integer

        ' These are positions into NodeAxes and StbDocument.StbModel.StbNodes. A value of -1 means
        ' the node id was not found.
        Dim bottomNodeIndex As Integer
        Dim topNodeIndex As Integer

        '柱データの取り込み
        Dim bottomKeiNode As Integer
        ' bottomKeiNode and topKeiNode are indexes into JobData.KeiNode returned by
        ' JikuTool.INDNODE. Offsets, axis ids and storeys are all read through them.
        bottomKeiNode = 0
        Dim topKeiNode As Integer
        topKeiNode = 0

        ' The six offsets first hold the file's offsets for a post. Once the grid node is known
        ' they are overwritten with offsets measured from that grid node.
        Dim offsetBX As Double
        offsetBX = 0


        Dim offsetBY As Double
        offsetBY = 0


        Dim offsetBZ As Double
        offsetBZ = 0


        Dim offsetTX As Double
        offsetTX = 0

        Dim offsetTY As Double
        offsetTY = 0

        Dim offsetTZ As Double
        offsetTZ = 0


        ' haichi is a working record rebuilt for each accepted post and then copied field by field
        ' into haichiList.
        Dim haichi As New FileFormat.PPTHAIxStructure
        Dim barDia As String
        Dim barMate As String

        'データの取り込み
        Dim haichiCount As Integer
        ' haichiCount counts accepted placements and is also the last filled slot. The list is
        ' used from slot 1, and the loop never fills slot 0.
        haichiCount = 0
        ' A one-element array exists from the start, so haichiList is defined even before the
        ' posts are checked.
        Dim haichiList(0) As FileFormat.PPTHAIxStructure
        haichiList(0) = New FileFormat.PPTHAIxStructure()


        ' When there are no posts, the lookups, the loop, the database write and the AddMENUONOFF
        ' call are all skipped.
        If StbDocument.StbModel.StbMembers.StbPosts IsNot Nothing Then
            Dim postNo As Integer = 0, postCount As Integer
            postNo = 0
            postCount = StbDocument.StbModel.StbMembers.StbPosts.Count()
            ' postNo is still 0 here, so the gauge starts at 0 while the section lookups are
            ' built.
            BasicTool.GaugeProgress.GaugePercent(postNo, GaugeTitle(6))

            ' Each lookup array is indexed by section id and holds that section's 0-based position
            ' in its list. Each starts with one element, so it still exists when its section table
            ' is Nothing.
            Dim rcIndex(0) As Integer
            Dim srcIndex(0) As Integer
            Dim cftIndex(0) As Integer
            Dim secId As Integer
            secId = 0

            maxId = 0
            ' Example: two RC sections with ids 3 and 250. The array is first sized to 2. Id 3
            ' grows it to 103 and stores 0, and id 250 grows it to 350 and stores 1. It is finally
            ' trimmed to 250.
            If StbDocument.StbModel.StbSections.StbSecColumns_RC IsNot Nothing Then
                maxId = StbDocument.StbModel.StbSections.StbSecColumns_RC.Count
                ReDim rcIndex(maxId)
                Dim rcCount As Integer = StbDocument.StbModel.StbSections.StbSecColumns_RC.Count
                idx = 1
                Do While idx <= rcCount

                    secId = StbDocument.StbModel.StbSections.StbSecColumns_RC(idx - 1).id
                    If UBound(rcIndex) < secId Then
                        ' The array grows with 100 spare slots, so a run of rising ids does not
                        ' resize it on every section.
                        ReDim Preserve rcIndex(secId + 100)
                    End If
                    rcIndex(secId) = idx - 1

                    If maxId < secId Then
                        maxId = secId
                    End If
                    idx += 1
                Loop
                ' The trim keeps indexes up to the largest id seen, or up to the table's count if
                ' that is larger.
                ReDim Preserve rcIndex(maxId)
            End If
            If StbDocument.StbModel.StbSections.StbSecColumns_SRC IsNot Nothing Then
                ' maxId restarts from this table's own count, so each lookup array is sized
                ' independently of the RC one.
                maxId = StbDocument.StbModel.StbSections.StbSecColumns_SRC.Count
                ReDim srcIndex(maxId)
                Dim srcCount As Integer = StbDocument.StbModel.StbSections.StbSecColumns_SRC.Count
                idx = 1
                Do While idx <= srcCount

                    secId = StbDocument.StbModel.StbSections.StbSecColumns_SRC(idx - 1).id
                    If UBound(srcIndex) < secId Then
                        ReDim Preserve srcIndex(secId + 100)
                    End If
                    srcIndex(secId) = idx - 1

                    If maxId < secId Then
                        maxId = secId
                    End If
                    idx += 1
                Loop
                ReDim Preserve srcIndex(maxId)
            End If
            If StbDocument.StbModel.StbSections.StbSecColumns_CFT IsNot Nothing Then
                maxId = StbDocument.StbModel.StbSections.StbSecColumns_CFT.Count
                ReDim cftIndex(maxId)
                Dim cftCount As Integer = StbDocument.StbModel.StbSections.StbSecColumns_CFT.Count
                idx = 1
                Do While idx <= cftCount

                    secId = StbDocument.StbModel.StbSections.StbSecColumns_CFT(idx - 1).id
                    If UBound(cftIndex) < secId Then
                        ReDim Preserve cftIndex(secId + 100)
                    End If
                    cftIndex(secId) = idx - 1

                    If maxId < secId Then
                        maxId = secId
                    End If
                    idx += 1
                Loop
                ReDim Preserve cftIndex(maxId)
            End If


            ' Slots 0 to the post count give room for every post even if all are accepted, because
            ' filling starts at slot 1.
            ReDim haichiList(StbDocument.StbModel.StbMembers.StbPosts.Count)

            '柱データの取り込み

            postNo = 0
            ' postTotal and postCount are the same count. Loop index i is 1-based and reads post i
            ' - 1.
            Dim postTotal As Integer = StbDocument.StbModel.StbMembers.StbPosts.Count()
            Dim i As Integer = 1
            Do While i <= postTotal

                postNo += 1
                ' Example: with 4 posts, the first pass shows 25 percent and the last shows 100.
                BasicTool.GaugeProgress.GaugePercent(postNo / postCount * 100, GaugeTitle(6))

                ' A fresh record is made for each post, so fields set for an earlier post do not
                ' carry over into its log entries.
                ConvCommon.ConvLog.MemberRec = New ConvCommon.ConvLog.MemberLogStructure
                With ConvCommon.ConvLog.MemberRec
                    .stbBuzai = ab.di.axg()
                    .stbId = StbDocument.StbModel.StbMembers.StbPosts(i - 1).id
                    .stbName = StbDocument.StbModel.StbMembers.StbPosts(i - 1).name
                    .stbIdsec = StbDocument.StbModel.StbMembers.StbPosts(i - 1).id_section
                    ' Slots 1 and 2 of stbIdNo hold the bottom and top node ids, matching the
                    ' count of 2.
                    .stbidnum = 2
                    .stbIdNo(1) = StbDocument.StbModel.StbMembers.StbPosts(i - 1).idNode_bottom
                    .stbIdNo(2) = StbDocument.StbModel.StbMembers.StbPosts(i - 1).idNode_top
                End With

                ' secId now holds the post's section id. The material step later uses it as an
                ' index into rcIndex, srcIndex or cftIndex.
                secId = StbDocument.StbModel.StbMembers.StbPosts(i - 1).id_section
                offsetBX = StbDocument.StbModel.StbMembers.StbPosts(i - 1).offset_bottom_X
                offsetBY = StbDocument.StbModel.StbMembers.StbPosts(i - 1).offset_bottom_Y
                offsetBZ = StbDocument.StbModel.StbMembers.StbPosts(i - 1).offset_bottom_Z

                ' The fallback happens only when all three bottom offsets are 0. For example,
                ' bottom offsets 0, 0, 0 with offset_X 100 and offset_Y -50 give BX 100, BY -50
                ' and BZ 0. If any one bottom offset is non-zero, all three are kept.
                If offsetBX = 0 And offsetBY = 0 And offsetBZ = 0 Then
                    offsetBX = StbDocument.StbModel.StbMembers.StbPosts(i - 1).offset_X
                    offsetBY = StbDocument.StbModel.StbMembers.StbPosts(i - 1).offset_Y
                End If


                offsetTX = StbDocument.StbModel.StbMembers.StbPosts(i - 1).offset_top_X
                offsetTY = StbDocument.StbModel.StbMembers.StbPosts(i - 1).offset_top_Y
                offsetTZ = StbDocument.StbModel.StbMembers.StbPosts(i - 1).offset_top_Z

                ' The top end falls back on its own rule, so one end can use offset_X and offset_Y
                ' while the other keeps its own offsets.
                If offsetTX = 0 And offsetTY = 0 And offsetTZ = 0 Then
                    offsetTX = StbDocument.StbModel.StbMembers.StbPosts(i - 1).offset_X
                    offsetTY = StbDocument.StbModel.StbMembers.StbPosts(i - 1).offset_Y
                End If


                bottomNodeId = StbDocument.StbModel.StbMembers.StbPosts(i - 1).idNode_bottom

                topNodeId = StbDocument.StbModel.StbMembers.StbPosts(i - 1).idNode_top

                bottomNodeIndex = NodeIndexById(bottomNodeId)
                ' If the bottom node is not found, both aao fields are set to -1, the message is
                ' set and ConvCommon.ConvLog.AddMemberLog() is called, and the post is skipped. The top node is then not
                ' looked up, so the post gives only one message.
                If bottomNodeIndex = -1 Then
                    ConvData.gGirPos(i).STBHaichiInd = -1
                    ConvData.gGirPos(i).STBSectionID = -1

                    ConvCommon.ConvLog.MemberRec.stbErrorMes = ab.di.axh() & bottomNodeId & ab.di.anx()
                    ConvCommon.ConvLog.AddMemberLog()

                Else

                    bottomX = NodeAxes.Xpos(bottomNodeIndex)
                    bottomY = NodeAxes.Ypos(bottomNodeIndex)
                    bottomZ = NodeAxes.Zpos(bottomNodeIndex)

                    ' The integer grid coordinates of the bottom node select a JobData.KeiNode
                    ' entry. Its position, axis ids and storey are used for this end from here on.
                    bottomKeiNode = JikuTool.INDNODE(bottomX, bottomY, bottomZ)

                    ' The world position is the file node's coordinate plus the offset chosen
                    ' above for this end.
                    Dim bottomWX As Double = StbDocument.StbModel.StbNodes(bottomNodeIndex).x + offsetBX
                    Dim bottomWY As Double = StbDocument.StbModel.StbNodes(bottomNodeIndex).y + offsetBY
                    Dim bottomWZ As Double = StbDocument.StbModel.StbNodes(bottomNodeIndex).z + offsetBZ

                    ' The offset is measured from the grid node chosen by JikuTool.INDNODE, not from the
                    ' file node: world position minus grid position. For example, a node at x 6025
                    ' with offset 50 on a grid node at 6000 stores 75. The value passes through
                    ' the format ab.b.aan as text and is converted back to Double, so it keeps
                    ' only what that format keeps.
                    offsetBX = Format(bottomWX - JobData.KeiNode(bottomKeiNode).PosiX, ab.b.aan)
                    offsetBY = Format(bottomWY - JobData.KeiNode(bottomKeiNode).PosiY, ab.b.aan)
                    offsetBZ = Format(bottomWZ - JobData.KeiNode(bottomKeiNode).PosiZ, ab.b.aan)

                    ' The top node is looked up only after the bottom offsets are computed. If it
                    ' is missing, those values are dropped along with the post, and gGirPos(i) is
                    ' marked -1 just as for a missing bottom node.
                    topNodeIndex = NodeIndexById(topNodeId)
                    If topNodeIndex = -1 Then
                        ConvData.gGirPos(i).STBHaichiInd = -1
                        ConvData.gGirPos(i).STBSectionID = -1

                        ' This message differs from the bottom-node one only in its first part,
                        ' ab.di.axi().
                        ConvCommon.ConvLog.MemberRec.stbErrorMes = ab.di.axi() & topNodeId & ab.di.anx()
                        ConvCommon.ConvLog.AddMemberLog()

                    Else
                        topX = NodeAxes.Xpos(topNodeIndex)
                        topY = NodeAxes.Ypos(topNodeIndex)
                        topZ = NodeAxes.Zpos(topNodeIndex)

                        topKeiNode = JikuTool.INDNODE(topX, topY, topZ)

                        Dim topWX As Double = StbDocument.StbModel.StbNodes(topNodeIndex).x + offsetTX
                        Dim topWY As Double = StbDocument.StbModel.StbNodes(topNodeIndex).y + offsetTY
                        Dim topWZ As Double = StbDocument.StbModel.StbNodes(topNodeIndex).z + offsetTZ

                        offsetTX = Format(topWX - JobData.KeiNode(topKeiNode).PosiX, ab.b.aan)
                        offsetTY = Format(topWY - JobData.KeiNode(topKeiNode).PosiY, ab.b.aan)
                        offsetTZ = Format(topWZ - JobData.KeiNode(topKeiNode).PosiZ, ab.b.aan)

                        ' Slot 0 of Wx, Wy and Wz is the bottom end and slot 1 is the top, and the
                        ' same holds for the grid values in Jx, Jy and Jz. They are set only when
                        ' both nodes were found.
                        ConvCommon.ConvLog.MemberRec.Wx(0) = bottomWX
                        ConvCommon.ConvLog.MemberRec.Wy(0) = bottomWY
                        ConvCommon.ConvLog.MemberRec.Wz(0) = bottomWZ

                        ConvCommon.ConvLog.MemberRec.Wx(1) = topWX
                        ConvCommon.ConvLog.MemberRec.Wy(1) = topWY
                        ConvCommon.ConvLog.MemberRec.Wz(1) = topWZ


                        ConvCommon.ConvLog.MemberRec.Jx(0) = bottomX
                        ConvCommon.ConvLog.MemberRec.Jy(0) = bottomY
                        ConvCommon.ConvLog.MemberRec.Jz(0) = bottomZ

                        ConvCommon.ConvLog.MemberRec.Jx(1) = topX
                        ConvCommon.ConvLog.MemberRec.Jy(1) = topY
                        ConvCommon.ConvLog.MemberRec.Jz(1) = topZ

                        ' A post with no DefFugo gets a message and no placement, even though its
                        ' coordinates are already stored on ConvCommon.ConvLog.MemberRec.
                        If ConvData.gGirPos(i).DefFugo = "" Then
                            ConvCommon.ConvLog.MemberRec.stbErrorMes = ab.di.bcb()
                            ConvCommon.ConvLog.AddMemberLog()
                        Else

                            ' defST drives the material Select Case below. The two angle Select
                            ' Cases read the same ConvData.gGirPos(i).DefST directly.
                            Dim defST As Integer
                            defST = ConvData.gGirPos(i).DefST


                            haichi = New FileFormat.PPTHAIxStructure
                            With haichi

                                ' TNodeID and BNodeID are JobData.KeiNode indexes, not the file's
                                ' node ids.
                                .TNodeID = topKeiNode
                                .BNodeID = bottomKeiNode

                                ' X and Y come only from the bottom grid node's VID1 and VID2. The
                                ' top grid node supplies only Tkai.
                                .X = JobData.KeiNode(bottomKeiNode).VID1
                                .Y = JobData.KeiNode(bottomKeiNode).VID2

                                ' Bkai and Tkai are the HID values of the two grid nodes, and they
                                ' bound the storey loops in the material step.
                                .Bkai = JobData.KeiNode(bottomKeiNode).HID
                                .Tkai = JobData.KeiNode(topKeiNode).HID

                                .Fugo = ConvData.gGirPos(i).DefFugo

                                .OffsetRC = New FileFormat.PPTHAIxStructure.OFFSETxStructure()
                                .OffsetRC.TX = offsetTX
                                .OffsetRC.TY = offsetTY
                                .OffsetRC.TZ = offsetTZ

                                .OffsetRC.BX = offsetBX
                                .OffsetRC.BY = offsetBY
                                .OffsetRC.BZ = offsetBZ

                            End With

                            ' A DefST of 1 or 3 stores rotate as AngleRC, and 2, 3 or 4 store it
                            ' as both AngleS.X and AngleS.Y. A DefST of 3 therefore gets both, and
                            ' any other value gets neither.
                            Select Case ConvData.gGirPos(i).DefST
                                Case 1, 3
                                    haichi.AngleRC = StbDocument.StbModel.StbMembers.StbPosts(i - 1).rotate
                            End Select

                            Select Case ConvData.gGirPos(i).DefST
                                Case 2, 3, 4
                                    haichi.AngleS = New FileFormat.PPTHAIxStructure.AnglexStructure
                                    haichi.AngleS.X = StbDocument.StbModel.StbMembers.StbPosts(i - 1).rotate
                                    haichi.AngleS.Y = StbDocument.StbModel.StbMembers.StbPosts(i - 1).rotate

                            End Select

                            haichi.Sigu.B = 1
                            haichi.Sigu.T = 1

                            haichi.Sigu = New FileFormat.PPTHAIxStructure.SiguxStructure()

                            ' A condition equal to ab.di.aqc() sets 1 and one equal to ab.di.aqd()
                            ' sets 0. Any other value leaves the field as the new SiguxStructure
                            ' left it.
                            If StbDocument.StbModel.StbMembers.StbPosts(i - 1).condition_bottom = ab.di.aqc() Then
                                haichi.Sigu.B = 1
                            ElseIf StbDocument.StbModel.StbMembers.StbPosts(i - 1).condition_bottom = ab.di.aqd() Then
                                haichi.Sigu.B = 0

                            End If
                            If StbDocument.StbModel.StbMembers.StbPosts(i - 1).condition_top = ab.di.aqc() Then
                                haichi.Sigu.T = 1
                            ElseIf StbDocument.StbModel.StbMembers.StbPosts(i - 1).condition_top = ab.di.aqd() Then
                                haichi.Sigu.T = 0

                            End If

                            ' Both auto flags are set to 1 for every accepted placement.
                            haichi.AutoFlagB = 1
                            haichi.AutoFlagT = 1

                            ' RC sections are read for DefST 1 and SRC sections for 3, while 4
                            ' reads only the concrete of the CFT section. DefST 2 and any other
                            ' value write no material data.
                            Select Case defST
                                Case 1
                                    idx = rcIndex(secId)

                                    Dim strength As String
                                    strength = StbDocument.StbModel.StbSections.StbSecColumns_RC(idx).strength_concrete
                                    Dim fcShu As String, fcNote As String
                                    fcShu = ""
                                    Dim fc As Double
                                    fc = 0
                                    fcNote = ""
                                    ' fcShu and fc, as they stand after this call, are what the
                                    ' storey loop below stores.
                                    xk(strength, fcShu, fc, fcNote)

                                    ' Example: Bkai 2 and Tkai 5 write storeys 2, 3 and 4, and if
                                    ' Tkai is not above Bkai nothing is written. A later post on
                                    ' the same storeys overwrites these values.
                                    If strength <> "" Then
                                        Dim kai As Integer
                                        For kai = haichi.Bkai To haichi.Tkai - 1
                                            JobData.MateFcZs(kai).PPP.FcShu = fcShu
                                            JobData.MateFcZs(kai).PPP.Fc = fc
                                        Next
                                    End If

                                    'RC断面柱の主筋
                                    barDia = StbDocument.StbModel.StbSections.StbSecColumns_RC(idx).D_reinforcement_main
                                    barMate = StbDocument.StbModel.StbSections.StbSecColumns_RC(idx).strength_reinforcement_main
                                    If barDia <> "" Then
                                        ' The first character of the diameter is dropped and the
                                        ' rest is read with Val, so "D25" gives 25. g_aryRebar turns
                                        ' that into an index, and an index not above 0 writes
                                        ' nothing. Main, second-layer and axial bars write Main;
                                        ' band and spacing bars below write both Hokyo and Other.
                                        barIndex = g_aryRebar(Val(barDia.Substring(1)))
                                        If barIndex > 0 Then
                                            Dim kai As Integer
                                            For kai = haichi.Bkai To haichi.Tkai - 1
                                                JobData.MateRebarZs(kai, barIndex).PPP.Main.BarMate = barMate
                                            Next
                                        End If
                                    End If

                                    'RC断面柱のニ段筋
                                    barDia = StbDocument.StbModel.StbSections.StbSecColumns_RC(idx).D_reinforcement_2nd_main
                                    barMate = StbDocument.StbModel.StbSections.StbSecColumns_RC(idx).strength_reinforcement_2nd_main
                                    ' Second-layer bars write the same Main.BarMate slot as main
                                    ' bars. When both map to the same barIndex, this value
                                    ' replaces the main bar's.
                                    If barDia <> "" Then
                                        barIndex = g_aryRebar(Val(barDia.Substring(1)))
                                        If barIndex > 0 Then
                                            Dim kai As Integer
                                            For kai = haichi.Bkai To haichi.Tkai - 1
                                                JobData.MateRebarZs(kai, barIndex).PPP.Main.BarMate = barMate
                                            Next
                                        End If
                                    End If

                                    'RC断面柱の帯筋
                                    barDia = StbDocument.StbModel.StbSections.StbSecColumns_RC(idx).D_reinforcement_band
                                    barMate = StbDocument.StbModel.StbSections.StbSecColumns_RC(idx).strength_reinforcement_band
                                    ' Band bars are read only when the diameter's first character
                                    ' equals ab.di.amc(). Main, second-layer and axial bars need
                                    ' only a non-empty text.
                                    If Mid(barDia, 1, 1) = ab.di.amc() Then
                                        barIndex = g_aryRebar(Val(barDia.Substring(1)))
                                        If barIndex > 0 Then
                                            Dim kai As Integer
                                            For kai = haichi.Bkai To haichi.Tkai - 1
                                                JobData.MateRebarZs(kai, barIndex).PPP.Hokyo.BarMate = barMate
                                                JobData.MateRebarZs(kai, barIndex).PPP.Other.BarMate = barMate
                                            Next
                                        End If
                                    End If

                                    ' Spacing bars use the same Hokyo and Other slots as band
                                    ' bars, so with an equal barIndex they replace the band bar's
                                    ' material.
                                    barDia = StbDocument.StbModel.StbSections.StbSecColumns_RC(idx).D_bar_spacing
                                    barMate = StbDocument.StbModel.StbSections.StbSecColumns_RC(idx).strength_bar_spacing
                                    If Mid(barDia, 1, 1) = ab.di.amc() Then
                                        barIndex = g_aryRebar(Val(barDia.Substring(1)))
                                        If barIndex > 0 Then
                                            Dim kai As Integer
                                            For kai = haichi.Bkai To haichi.Tkai - 1
                                                JobData.MateRebarZs(kai, barIndex).PPP.Hokyo.BarMate = barMate
                                                JobData.MateRebarZs(kai, barIndex).PPP.Other.BarMate = barMate
                                            Next
                                        End If
                                    End If

                                    'RC断面柱の軸方向鉄筋
                                    barDia = StbDocument.StbModel.StbSections.StbSecColumns_RC(idx).D_reinforcement_axial
                                    barMate = StbDocument.StbModel.StbSections.StbSecColumns_RC(idx).strength_reinforcement_axial
                                    ' The axial bar step appears only in the RC case, and the SRC
                                    ' case below has no such step.
                                    If barDia <> "" Then
                                        barIndex = g_aryRebar(Val(barDia.Substring(1)))
                                        If barIndex > 0 Then
                                            Dim kai As Integer
                                            For kai = haichi.Bkai To haichi.Tkai - 1
                                                JobData.MateRebarZs(kai, barIndex).PPP.Main.BarMate = barMate
                                            Next
                                        End If
                                    End If

                                ' The SRC case repeats the RC steps on StbSecColumns_SRC, without
                                ' the axial bars.
                                Case 3

                                    'SRC断面柱の取り込み
                                    idx = srcIndex(secId)

                                    Dim strength As String
                                    strength = StbDocument.StbModel.StbSections.StbSecColumns_SRC(idx).strength_concrete
                                    Dim fcShu As String, fcNote As String
                                    fcShu = ""
                                    Dim fc As Double
                                    fc = 0
                                    fcNote = ""
                                    xk(strength, fcShu, fc, fcNote)

                                    If strength <> "" Then
                                        Dim kai As Integer
                                        For kai = haichi.Bkai To haichi.Tkai - 1
                                            JobData.MateFcZs(kai).PPP.FcShu = fcShu
                                            JobData.MateFcZs(kai).PPP.Fc = fc
                                        Next
                                    End If

                                    'SRC断面柱の主筋
                                    barDia = StbDocument.StbModel.StbSections.StbSecColumns_SRC(idx).D_reinforcement_main
                                    barMate = StbDocument.StbModel.StbSections.StbSecColumns_SRC(idx).strength_reinforcement_main
                                    If barDia <> "" Then
                                        barIndex = g_aryRebar(Val(barDia.Substring(1)))
                                        If barIndex > 0 Then
                                            Dim kai As Integer
                                            For kai = haichi.Bkai To haichi.Tkai - 1
                                                JobData.MateRebarZs(kai, barIndex).PPP.Main.BarMate = barMate
                                            Next
                                        End If
                                    End If

                                    'SRC断面柱のニ段筋
                                    barDia = StbDocument.StbModel.StbSections.StbSecColumns_SRC(idx).D_reinforcement_2nd_main
                                    barMate = StbDocument.StbModel.StbSections.StbSecColumns_SRC(idx).strength_reinforcement_2nd_main
                                    If barDia <> "" Then
                                        barIndex = g_aryRebar(Val(barDia.Substring(1)))
                                        If barIndex > 0 Then
                                            Dim kai As Integer
                                            For kai = haichi.Bkai To haichi.Tkai - 1
                                                JobData.MateRebarZs(kai, barIndex).PPP.Main.BarMate = barMate
                                            Next
                                        End If
                                    End If

                                    'SRC断面柱の帯筋
                                    barDia = StbDocument.StbModel.StbSections.StbSecColumns_SRC(idx).D_reinforcement_band
                                    barMate = StbDocument.StbModel.StbSections.StbSecColumns_SRC(idx).strength_reinforcement_band
                                    If Mid(barDia, 1, 1) = ab.di.amc() Then
                                        barIndex = g_aryRebar(Val(barDia.Substring(1)))
                                        If barIndex > 0 Then
                                            Dim kai As Integer
                                            For kai = haichi.Bkai To haichi.Tkai - 1
                                                JobData.MateRebarZs(kai, barIndex).PPP.Hokyo.BarMate = barMate
                                                JobData.MateRebarZs(kai, barIndex).PPP.Other.BarMate = barMate
                                            Next
                                        End If
                                    End If

                                    barDia = StbDocument.StbModel.StbSections.StbSecColumns_SRC(idx).D_bar_spacing
                                    barMate = StbDocument.StbModel.StbSections.StbSecColumns_SRC(idx).strength_bar_spacing
                                    If Mid(barDia, 1, 1) = ab.di.amc() Then
                                        barIndex = g_aryRebar(Val(barDia.Substring(1)))
                                        If barIndex > 0 Then
                                            Dim kai As Integer
                                            For kai = haichi.Bkai To haichi.Tkai - 1
                                                JobData.MateRebarZs(kai, barIndex).PPP.Hokyo.BarMate = barMate
                                                JobData.MateRebarZs(kai, barIndex).PPP.Other.BarMate = barMate
                                            Next
                                        End If
                                    End If


                                ' For CFT the concrete goes into the CFT part of JobData.MateFcZs
                                ' rather than PPP, and no rebar is read.
                                Case 4


                                    'CFT断面柱の取り込み
                                    idx = cftIndex(secId)

                                    Dim strength As String
                                    strength = StbDocument.StbModel.StbSections.StbSecColumns_CFT(idx).strength_concrete
                                    Dim fcShu As String, fcNote As String
                                    fcShu = ""
                                    Dim fc As Double
                                    fc = 0
                                    fcNote = ""
                                    xk(strength, fcShu, fc, fcNote)

                                    If strength <> "" Then
                                        Dim kai As Integer
                                        For kai = haichi.Bkai To haichi.Tkai - 1
                                            JobData.MateFcZs(kai).CFT.FcShu = fcShu
                                            JobData.MateFcZs(kai).CFT.Fc = fc
                                        Next
                                    End If

                            End Select

                            ' The count is raised before the write, so the first accepted post
                            ' lands in slot 1.
                            haichiCount = haichiCount + 1
                            haichiList(haichiCount) = New FileFormat.PPTHAIxStructure
                            With haichiList(haichiCount)

                                .TNodeID = haichi.TNodeID
                                .BNodeID = haichi.BNodeID

                                .X = haichi.X
                                .Y = haichi.Y

                                .Tkai = haichi.Tkai
                                .Bkai = haichi.Bkai

                                .Fugo = haichi.Fugo

                                .AngleRC = haichi.AngleRC
                                .AngleS = haichi.AngleS

                                ' The list entry gets a new OffsetRC, filled field by field from
                                ' haichi, and its Sigu is rebuilt the same way just below.
                                .OffsetRC = New FileFormat.PPTHAIxStructure.OFFSETxStructure()
                                .OffsetRC.TX = haichi.OffsetRC.TX
                                .OffsetRC.TY = haichi.OffsetRC.TY
                                .OffsetRC.TZ = haichi.OffsetRC.TZ
                                .OffsetRC.BX = haichi.OffsetRC.BX
                                .OffsetRC.BY = haichi.OffsetRC.BY
                                .OffsetRC.BZ = haichi.OffsetRC.BZ

                            End With

                            haichiList(haichiCount).Sigu = New FileFormat.PPTHAIxStructure.SiguxStructure()

                            haichiList(haichiCount).Sigu.B = haichi.Sigu.B
                            haichiList(haichiCount).Sigu.T = haichi.Sigu.T

                            haichiList(haichiCount).AutoFlagT = haichi.AutoFlagT
                            haichiList(haichiCount).AutoFlagB = haichi.AutoFlagB

                            ' placementGid is module level and not reset here, so GIDs keep counting across
                            ' imports. Only placements that reach the list use a number.
                            placementGid = placementGid + 1
                            Dim guidText As String
                            ' The post's own guid is used when it is non-empty. Otherwise a fresh
                            ' Guid's text, with ab.di.ϊ() removed, is used.
                            guidText = Guid.NewGuid.ToString.Replace(ab.di.ϊ(), "")
                            If StbDocument.StbModel.StbMembers.StbPosts(i - 1).guid <> "" Then
                                guidText = StbDocument.StbModel.StbMembers.StbPosts(i - 1).guid
                            End If
                            haichiList(haichiCount).GID = placementGid
                            haichiList(haichiCount).GUID = guidText

                        End If
                    End If
                End If
                i += 1
            Loop

            ' The array keeps slots 0 to haichiCount. With no accepted posts, only slot 0 remains.
            ReDim Preserve haichiList(haichiCount)

            ' The gauge is set to 100 twice, under GaugeTitle(6) and then under the ab.di.axn()
            ' title.
            BasicTool.GaugeProgress.GaugePercent(100, GaugeTitle(6))

            BasicTool.GaugeProgress.GaugePercent(100, ab.di.axn())


            '柱フレームデータの格納
            Dim jobDb As New DB(BasicTool.JobFile, "")
            Dim result As Integer
            result = 0
            ' The whole list is written in one call. A non-zero result is turned into text by
            ' GetErrorMsg and added to ConvCommon.ConvLog.ErrorList, and the routine carries on.
            result = jobDb.WritePPTHAI(haichiList, False)
            If result <> 0 Then
                ConvCommon.ConvLog.ErrorList.Add(jobDb.GetErrorMsg(result))
            End If

            ' AddMENUONOFF runs after the write whatever its result, but only when the file has
            ' posts.
            AddMENUONOFF(1323, 1)

        End If


    End Sub

End Module
