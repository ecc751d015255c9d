' Converts each STB wall into wall placement records, where every corner is a grid node plus an
' offset, and writes them with db1.WriteWWWHAI. A first pass over the model walls checks signs,
' sections and nodes. It also measures each node against its grid node in KeiNode, and splits any
' wall of more than four nodes whose points leave a plane into four-node walls. The pieces are
' appended to StbWalls, SCsimai.Sims.aW_Haichi and thisWall, and nb grows to match. A second pass
' over the enlarged set turns each valid shear-layout wall into a record: offsets, a plane check,
' edge flags from comm.GetWallEdgeFlag against the GGGHAI, CCCHAI, GGGSTA and CCCSTA tables read
' first, story ids, then StandardWHAI. Wall nn must stay aligned across StbWalls(nn-1),
' thisWall(nn-1) and aW_Haichi(nn), and a failed table read ends the routine before any wall is
' touched.
Imports SCLib4

Partial Public Module FromSTB14

    '壁データの変換(座標系)
    Private Sub xk(ByRef thisWall As bq(), ByRef nb As Integer)

        ' wwwCount counts the records built so far, and records are stored from wwwHai(1) upward,
        ' so slot 0 is never filled with a wall.
        Dim wwwCount As Integer = 0
        Dim wwwHai(0) As FileFormat.WWWHAIxStructure
        wwwHai(0) = New FileFormat.WWWHAIxStructure
        Dim wwwItem As New FileFormat.WWWHAIxStructure

        ' nb is ByRef and starts as the number of model walls, with 0 when StbWalls is absent. The
        ' split step below raises it, so the caller sees the final wall count, split pieces
        ' included.
        nb = 0
        If StbDocument.StbModel.StbMembers.StbWalls IsNot Nothing Then
            nb = StbDocument.StbModel.StbMembers.StbWalls.Count
        End If

        Dim njcnt As Integer = 0
        Dim NumMaltipleStbCheckList As Integer = 0
        njcnt = 0
        ' The progress denominator is fixed here at three steps per original wall. Each pass
        ' advances njcnt once per wall it visits, and percentages are taken against this fixed
        ' total.
        NumMaltipleStbCheckList = nb * 3
        GaugeProgress.GaugePercent(njcnt, GaugeTitle(14))

        ' Zero walls gives a zero denominator, so the routine returns here before any table is
        ' read or any record is written.
        If NumMaltipleStbCheckList = 0 Then Exit Sub

        ' mdinfo is indexed by grid position (X, Y, Z index), with index 0 left unused by the fill
        ' loops. A positive entry is the id of a base-kind node sitting on that grid point. A
        ' negative entry is minus the id of the nearest base-kind node on the same Z level. Zero
        ' means neither was found.
        Dim mdinfo(Nspx + 1, Nspy + 1, Nspz + 1) As Integer
        ' NodeIndexById maps a node id to its index in StbNodes, and this scan inverts it by finding
        ' the id whose entry is n. The id is recorded only for base-kind nodes, and the first
        ' matching id wins.
        For n = 0 To UBound(NodeAxes.Xpos)
            Dim pni As Integer = NodeAxes.Xpos(n)
            Dim pnj As Integer = NodeAxes.Ypos(n)
            Dim pnk As Integer = NodeAxes.Zpos(n)
            For i = 0 To UBound(NodeIndexById)
                If NodeIndexById(i) = n Then
                    Dim nodeNo = NodeIndexById(i)
                    If StbDocument.StbModel.StbNodes(nodeNo).kind = sty.Stb_NODE_KIND_KBASE Then
                        mdinfo(pni, pnj, pnk) = i
                        Exit For
                    End If
                End If
            Next
        Next

        ' Fills each empty grid point from the base nodes already recorded on its own Z level.
        ' Only positive entries from the scan above are candidates, because a negative written
        ' earlier in this loop makes mdinfo nonzero but Math.Abs turns it back into the id.
        For k = 1 To Nspz + 1
            For i = 1 To Nspx + 1
                For j = 1 To Nspy + 1
                    If mdinfo(i, j, k) = 0 Then
                        ' 999999 is the starting minimum, so any real plan distance below it wins
                        ' the first comparison.
                        Dim tmin As Double = 999999
                        Dim tminInd As Integer = 0
                        For ti = 1 To Nspx + 1
                            For tj = 1 To Nspy + 1
                                If mdinfo(ti, tj, k) <> 0 Then
                                    Dim tno As Integer = Math.Abs(mdinfo(ti, tj, k))
                                    ' The distance is measured in plan only (X and Y), between the
                                    ' candidate node's model coordinates and the grid point's
                                    ' KeiNode position. For example, a candidate at (6000, 0) and
                                    ' a grid point at (6000, 4000) are 4000 apart.
                                    Dim tnoBA As Double = StbDocument.StbModel.StbNodes(NodeIndexById(tno)).x - KeiNode(JikuTool.INDNODE(i, j, k)).PosiX
                                    Dim tnoBB As Double = StbDocument.StbModel.StbNodes(NodeIndexById(tno)).y - KeiNode(JikuTool.INDNODE(i, j, k)).PosiY
                                    If tmin > Math.Sqrt(tnoBA ^ 2 + tnoBB ^ 2) Then
                                        tmin = Math.Sqrt(tnoBA ^ 2 + tnoBB ^ 2)
                                        tminInd = tno
                                    End If
                                End If
                            Next tj
                        Next ti
                        ' The id is stored negated so later lookups can tell a substitute from a
                        ' node that lies exactly on the grid. For example, nearest id 15 is stored
                        ' as -15. When the level has no base node at all, the entry stays 0.
                        If tminInd > 0 Then
                            mdinfo(i, j, k) = -tminInd
                        End If
                    End If
                Next j
            Next i
        Next k

        ' intmem maps an RC wall section id to that section's position in StbSecWalls_RC. Example:
        ' two sections with ids 5 and 130 give intmem(5) = 0 and intmem(130) = 1.
        Dim strucID As Integer = 0
        Dim n_mem As Integer = 0
        Dim intmem(0) As Integer
        If StbDocument.StbModel.StbSections.StbSecWalls_RC IsNot Nothing Then
            n_mem = StbDocument.StbModel.StbSections.StbSecWalls_RC.Count
            ReDim intmem(n_mem)
            For ii = 1 To StbDocument.StbModel.StbSections.StbSecWalls_RC.Count
                strucID = StbDocument.StbModel.StbSections.StbSecWalls_RC(ii - 1).id
                If UBound(intmem) < strucID Then
                    ' The array grows in steps of 100 past the id that did not fit. For example,
                    ' id 5 with an initial bound of 2 grows it to 105, and id 130 then grows it to
                    ' 230.
                    ReDim Preserve intmem(strucID + 100)
                End If
                intmem(strucID) = ii - 1
                If n_mem < strucID Then n_mem = strucID
            Next ii
            ' Trims the array to the larger of the section count and the highest id seen, 130 in
            ' the example above.
            ReDim Preserve intmem(n_mem)
        End If

        ' The five tables are read once and passed unchanged to every comm.GetWallEdgeFlag call
        ' below. Each read returns 0 on success; anything else is logged through GetErrorMsg and
        ' ends the routine with no walls processed.
        Dim db1 = New DB(JobFile, "")
        Dim ret = 0
        Dim zGGGHAI(0) As FileFormat.GGGHAIxStructure
        ret = db1.ReadGGGHAI(zGGGHAI, FileType.GGGHAI)
        If ret <> 0 Then
            ConvCommon.ConvLog.ErrorList.Add(db1.GetErrorMsg(ret))
            Exit Sub
        End If
        Dim zCCCHAI(0) As FileFormat.CCCHAIxStructure
        ret = db1.ReadCCCHAI(zCCCHAI, FileType.CCCHAI)
        If ret <> 0 Then
            ConvCommon.ConvLog.ErrorList.Add(db1.GetErrorMsg(ret))
            Exit Sub
        End If
        Dim zGGGSTA2(0) As FileFormat.GGGSTAxStructure
        ' GGGSTA is read twice with different first arguments into two separate arrays. Both
        ' arrays are then handed to comm.GetWallEdgeFlag.
        ret = db1.ReadGGGSTA(1, zGGGSTA2, FileType.GGGSTA)
        If ret <> 0 Then
            ConvCommon.ConvLog.ErrorList.Add(db1.GetErrorMsg(ret))
            Exit Sub
        End If
        Dim zGGGSTA4(0) As FileFormat.GGGSTAxStructure
        ret = db1.ReadGGGSTA(3, zGGGSTA4, FileType.GGGSTA)
        If ret <> 0 Then
            ConvCommon.ConvLog.ErrorList.Add(db1.GetErrorMsg(ret))
            Exit Sub
        End If
        Dim zCCCSTA(0) As FileFormat.CCCSTAxStructure
        ret = db1.ReadCCCSTA(zCCCSTA, FileType.CCCSTA)
        If ret <> 0 Then
            ConvCommon.ConvLog.ErrorList.Add(db1.GetErrorMsg(ret))
            Exit Sub
        End If

        ' thisWall holds nb+1 slots (0..nb), and wall nn lives at nn-1. SCsimai.Sims.aW_Haichi is
        ' one-based and is indexed by nn.
        ReDim thisWall(nb)
        ' A VB For evaluates its upper bound once, so walls appended by the split below are not
        ' visited by this pass. They are first seen by the record-building pass, whose bound is
        ' read after the splits.
        For nn = 1 To nb
            njcnt = njcnt + 1
            ' Worked example: with 4 original walls the denominator is 12, so the third wall here
            ' reports CInt(3 / 12 * 100) = 25 percent.
            GaugeProgress.GaugePercent(CInt(njcnt / NumMaltipleStbCheckList * 100), GaugeTitle(14))
            ' MemberRec is rebuilt for each wall so that every error message below names this
            ' wall.
            ConvCommon.ConvLog.MemberRec = New ConvCommon.ConvLog.MemberLogStructure With {.stbBuzai = sty.Stb_GIRDER_KIND_WALL, .stbId = StbDocument.StbModel.StbMembers.StbWalls(nn - 1).id, .stbName = StbDocument.StbModel.StbMembers.StbWalls(nn - 1).name, .stbIdsec = StbDocument.StbModel.StbMembers.StbWalls(nn - 1).id_section, .stbidnum = 0}

            ' A wall that has a section but received no sign loses both its placement index and
            ' its section and is logged as a sign error. The -1 pair makes the record-building
            ' pass skip it.
            If SCsimai.Sims.aW_Haichi(nn).DefFugo = "" And SCsimai.Sims.aW_Haichi(nn).STBSectionID <> -1 Then
                '記号が割り当てられなかった場合、但し、定着の孔はエラーにしない
                SCsimai.Sims.aW_Haichi(nn).STBHaichiInd = -1
                SCsimai.Sims.aW_Haichi(nn).STBSectionID = -1
                ConvCommon.ConvLog.MemberRec.stbErrorMes = sty.Stb_message_kigouerror
                ConvCommon.ConvLog.AddMemberLog()  'エラーメッセージ書き込み
            ElseIf SCsimai.Sims.aW_Haichi(nn).STBSectionID = -1 Then
                SCsimai.Sims.aW_Haichi(nn).STBHaichiInd = -1
                SCsimai.Sims.aW_Haichi(nn).STBSectionID = -1
            ElseIf StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbNodeid_List Is Nothing Then
                SCsimai.Sims.aW_Haichi(nn).STBHaichiInd = -1
                SCsimai.Sims.aW_Haichi(nn).STBSectionID = -1
                ConvCommon.ConvLog.MemberRec.stbErrorMes = "STB壁節点要素がありません。"
                ConvCommon.ConvLog.AddMemberLog()  'エラーメッセージ書き込み
            Else
                ' Only walls that passed the checks above get a thisWall entry. Its id array
                ' copies the STB node ids in their original order.
                thisWall(nn - 1) = New bq()
                ReDim thisWall(nn - 1).id(StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbNodeid_List.Count - 1)
                For j = 1 To StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbNodeid_List.Count
                    thisWall(nn - 1).id(j - 1) = StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbNodeid_List(j - 1).id
                Next j

                ' The offsets are read only when the document's app_name contains the
                ' sty.DeveloperUse_SCTOOL marker. For any other producer every corner starts at
                ' offset zero.
                If InStr(StbDocument.StbCommon.app_name, sty.DeveloperUse_SCTOOL) > 0 Then
                    'SCTOOLからの変換のときはオフセットの設定あり
                    ReDim thisWall(nn - 1).offset_x(StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbNodeid_List.Count - 1)
                    ReDim thisWall(nn - 1).offset_y(StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbNodeid_List.Count - 1)
                    ReDim thisWall(nn - 1).offset_z(StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbNodeid_List.Count - 1)
                    For j = 1 To StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbNodeid_List.Count
                        ' The offset list is indexed by the node position j-1, so when it is
                        ' present it must have at least as many entries as the node list.
                        If StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbWallOffset_List IsNot Nothing Then
                            thisWall(nn - 1).offset_x(j - 1) = StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbWallOffset_List(j - 1).offset_x
                            thisWall(nn - 1).offset_y(j - 1) = StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbWallOffset_List(j - 1).offset_y
                            thisWall(nn - 1).offset_z(j - 1) = StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbWallOffset_List(j - 1).offset_z
                        Else
                            thisWall(nn - 1).offset_x(j - 1) = 0.0
                            thisWall(nn - 1).offset_y(j - 1) = 0.0
                            thisWall(nn - 1).offset_z(j - 1) = 0.0
                        End If
                    Next j
                Else
                    ' Offsets are still sized to the node count, because the position loop below
                    ' reads them for every node.
                    ReDim thisWall(nn - 1).offset_x(StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbNodeid_List.Count - 1)
                    ReDim thisWall(nn - 1).offset_y(StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbNodeid_List.Count - 1)
                    ReDim thisWall(nn - 1).offset_z(StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbNodeid_List.Count - 1)
                    For j = 1 To StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbNodeid_List.Count
                        thisWall(nn - 1).offset_x(j - 1) = 0.0
                        thisWall(nn - 1).offset_y(j - 1) = 0.0
                        thisWall(nn - 1).offset_z(j - 1) = 0.0
                    Next j
                End If

                ' A negative id, or a NodeIndexById result of -1, means the node has been deleted.
                ' The wall loses its placement and section, an error naming the node is
                ' written, and the rest of this wall is skipped. Its thisWall entry keeps the
                ' ids and offsets already filled in.
                For ii = 0 To thisWall(nn - 1).id.Count - 1
                    Dim tj As Integer = thisWall(nn - 1).id(ii)
                    Dim getInd1 As Integer = 0
                    If tj < 0 Then
                        getInd1 = -1
                    Else
                        getInd1 = NodeIndexById(tj)
                    End If
                    If getInd1 = -1 Then '-1は節点削除済み
                        SCsimai.Sims.aW_Haichi(nn).STBHaichiInd = -1
                        SCsimai.Sims.aW_Haichi(nn).STBSectionID = -1
                        ConvCommon.ConvLog.MemberRec.stbErrorMes = "節点" & tj & "が削除されています。対象の梁・柱・壁を削除してください。"
                        ConvCommon.ConvLog.AddMemberLog()  'エラーメッセージ書き込み
                        ' The GoTo lands on the Next nn, so the split and the xl call are skipped
                        ' for this wall.
                        GoTo no_fx
                    End If
                Next
                ' xl is reached only after every node of the wall has passed the deleted-node
                ' check above.
                Call xl(nn, thisWall)

                ' These arrays run parallel to the wall's nodes: each index k describes the k-th
                ' node of thisWall(nn-1).id.
                Dim nodeIds(thisWall(nn - 1).id.Count - 1) As Integer
                Dim nodeInds(thisWall(nn - 1).id.Count - 1) As Integer
                Dim keiNo(thisWall(nn - 1).id.Count - 1) As Integer
                Dim posX(thisWall(nn - 1).id.Count - 1) As Integer
                Dim posY(thisWall(nn - 1).id.Count - 1) As Integer
                Dim posZ(thisWall(nn - 1).id.Count - 1) As Integer
                Dim offX(thisWall(nn - 1).id.Count - 1) As Double
                Dim offY(thisWall(nn - 1).id.Count - 1) As Double
                Dim offZ(thisWall(nn - 1).id.Count - 1) As Double
                Dim wallX(thisWall(nn - 1).id.Count - 1) As Double
                Dim wallY(thisWall(nn - 1).id.Count - 1) As Double
                Dim wallZ(thisWall(nn - 1).id.Count - 1) As Double
                Dim baseX(thisWall(nn - 1).id.Count - 1) As Double
                Dim baseY(thisWall(nn - 1).id.Count - 1) As Double
                Dim baseZ(thisWall(nn - 1).id.Count - 1) As Double
                Dim nodeKind(thisWall(nn - 1).id.Count - 1) As String
                Dim nodeX(thisWall(nn - 1).id.Count - 1) As Double
                Dim nodeY(thisWall(nn - 1).id.Count - 1) As Double
                Dim nodeZ(thisWall(nn - 1).id.Count - 1) As Double
                For iii = 0 To thisWall(nn - 1).id.Count - 1
                    nodeIds(iii) = thisWall(nn - 1).id(iii)
                    ' NodeIndexById turns the STB id into the position in StbNodes. NodeAxes then
                    ' gives that node's grid indices, and JikuTool.INDNODE turns those into the
                    ' KeiNode index.
                    nodeInds(iii) = NodeIndexById(nodeIds(iii))
                    posX(iii) = NodeAxes.Xpos(nodeInds(iii))
                    posY(iii) = NodeAxes.Ypos(nodeInds(iii))
                    posZ(iii) = NodeAxes.Zpos(nodeInds(iii))
                    keiNo(iii) = JikuTool.INDNODE(posX(iii), posY(iii), posZ(iii))
                    nodeKind(iii) = StbDocument.StbModel.StbNodes(nodeInds(iii)).kind
                    offX(iii) = 0.0
                    offY(iii) = 0.0
                    offZ(iii) = 0.0
                    nodeX(iii) = StbDocument.StbModel.StbNodes(nodeInds(iii)).x
                    nodeY(iii) = StbDocument.StbModel.StbNodes(nodeInds(iii)).y
                    nodeZ(iii) = StbDocument.StbModel.StbNodes(nodeInds(iii)).z
                    ' The offsets stored in thisWall replace the zeros set just above.
                    offX(iii) = thisWall(nn - 1).offset_x(iii)
                    offY(iii) = thisWall(nn - 1).offset_y(iii)
                    offZ(iii) = thisWall(nn - 1).offset_z(iii)
                    ' wallX/Y/Z hold the actual corner position, the node plus its stored offset.
                    wallX(iii) = StbDocument.StbModel.StbNodes(nodeInds(iii)).x + offX(iii)
                    wallY(iii) = StbDocument.StbModel.StbNodes(nodeInds(iii)).y + offY(iii)
                    wallZ(iii) = StbDocument.StbModel.StbNodes(nodeInds(iii)).z + offZ(iii)

                    baseX(iii) = KeiNode(keiNo(iii)).PosiX
                    baseY(iii) = KeiNode(keiNo(iii)).PosiY
                    baseZ(iii) = KeiNode(keiNo(iii)).PosiZ
                    ' The offset is rebased from the STB node to the grid node. Example: node x
                    ' 6050 with stored offset 0 and grid x 6000 gives offX 50; node x 6000 with
                    ' offset 150 gives offX 150.
                    offX(iii) = wallX(iii) - baseX(iii)
                    offY(iii) = wallY(iii) - baseY(iii)
                    offZ(iii) = wallZ(iii) - baseZ(iii)

                    ' A node lying within 0.00001 of its grid point is reclassified as a base node
                    ' in the model itself. This raises the chance that the all-base test below
                    ' makes the wall a shear wall.
                    If CoordTool.PointPointDist3D(nodeX(iii), nodeY(iii), nodeZ(iii), baseX(iii), baseY(iii), baseZ(iii)) < 0.00001 Then
                        StbDocument.StbModel.StbNodes(nodeInds(iii)).kind = sty.Stb_NODE_KIND_KBASE
                    End If
                    ' Outside shear layout, a hole node's X and Y grid indices are zeroed. These
                    ' zeroed indices are what the girder matching in the split search compares
                    ' against.
                    If StbDocument.StbModel.StbMembers.StbWalls(nn - 1).kind_layout <> sty.Stb_VECTOR_SHEAR Then
                        If StbDocument.StbModel.StbNodes(nodeInds(iii)).kind = sty.Stb_NODE_KIND_hole Then
                            posX(iii) = 0
                            posY(iii) = 0
                        End If
                    End If
                Next iii

                '全ての節点が基線上にある場合は耐力壁として扱う
                Dim judge = True
                ' A wall already in shear layout keeps judge True. Otherwise it becomes shear only
                ' if every node is a base node after the reclassification above; one non-base node
                ' leaves the layout unchanged.
                If StbDocument.StbModel.StbMembers.StbWalls(nn - 1).kind_layout <> sty.Stb_VECTOR_SHEAR Then
                    For ii = 0 To thisWall(nn - 1).id.Count - 1
                        If StbDocument.StbModel.StbNodes(nodeInds(ii)).kind <> sty.Stb_NODE_KIND_KBASE Then
                            judge = False : Exit For
                        End If
                    Next
                End If
                ' Only shear-layout walls are turned into records in the next pass, so this
                ' assignment decides whether the wall is written at all.
                If judge Then
                    StbDocument.StbModel.StbMembers.StbWalls(nn - 1).kind_layout = sty.Stb_VECTOR_SHEAR
                End If

                '凹や捩れがある場合を求める
                Dim judge1 = False
                ' Walls of four or fewer nodes are never split, however they are shaped.
                If thisWall(nn - 1).id.Count > 4 Then
                    Dim aa, bb, cc, dd As Double
                    ' The reference plane comes from the first three corners, so every later
                    ' corner is measured against it.
                    CoordTool.CalcMartinNewell(wallX(0), wallY(0), wallZ(0), wallX(1), wallY(1), wallZ(1), wallX(2), wallY(2), wallZ(2), aa, bb, cc, dd)
                    For i = 3 To thisWall(nn - 1).id.Count - 1
                        ' A corner 0.01 or more from that plane marks the wall as bent or twisted.
                        ' The negated comparison also treats a NaN distance as off-plane.
                        If Not (Math.Abs(PlanePointDist(aa, bb, cc, dd, wallX(i), wallY(i), wallZ(i))) < 0.01) Then
                            judge1 = True : Exit For
                        End If
                    Next
                End If

                If judge1 = True Then
                    '凹や捩じれがある場合の分割
                    Dim splitIdx(0) As Integer
                    ' The split always starts from node 0, so the bottom edge is assumed to begin
                    ' there.
                    Dim baseIdx = 0
                    Dim topIdx = 0
                    '最初の上端節点
                    For i = 0 To thisWall(nn - 1).id.Count - 1
                        ' topIdx becomes the first node that lies on a higher grid level than node
                        ' 0. If none does, it stays 0 and the top corners use node 0's level.
                        If posZ(i) > posZ(0) Then
                            topIdx = i : Exit For
                        End If
                    Next
                    '梁が接続している下端の節点を分割点とする
                    For i = 0 To thisWall(nn - 1).id.Count - 3
                        Dim ip1 = i + 1
                        Dim ip2 = ip1 + 1
                        Dim ii1 = baseX(i)
                        Dim ii2 = baseY(i)
                        Dim ii3 = baseX(ip1)
                        Dim ii4 = baseY(ip1)
                        Dim ii5 = baseX(ip2)
                        Dim ii6 = baseY(ip2)
                        ' Only runs of three consecutive nodes that all lie on node 0's level are
                        ' examined, so only bottom-edge corners can become split points.
                        If posZ(i) = posZ(ip1) And posZ(i) = posZ(ip2) And posZ(i) = posZ(baseIdx) Then
                            Dim lineDist As Double = CoordTool.LinePointDist(ii1, ii2, ii3, ii4, ii5, ii6)
                            ' LinePointDist over the three grid points' plan positions measures
                            ' the turn at the middle node. Under 1.0 counts as a straight run and
                            ' gives no split.
                            If Not (Math.Abs(lineDist) < 1.0) Then
                                If StbDocument.StbModel.StbMembers.StbGirders IsNot Nothing Then
                                    For j = 0 To StbDocument.StbModel.StbMembers.StbGirders.Count - 1
                                        Dim iitmi = StbDocument.StbModel.StbMembers.StbGirders(j).idNode_start
                                        Dim iitmj = StbDocument.StbModel.StbMembers.StbGirders(j).idNode_end
                                        Dim tmi = NodeIndexById(iitmi)
                                        Dim tmj = NodeIndexById(iitmj)
                                        Dim startX = NodeAxes.Xpos(tmi)
                                        Dim startY = NodeAxes.Ypos(tmi)
                                        Dim startZ = NodeAxes.Zpos(tmi)
                                        Dim endX = NodeAxes.Xpos(tmj)
                                        Dim endY = NodeAxes.Ypos(tmj)
                                        Dim endZ = NodeAxes.Zpos(tmj)
                                        ' Girders whose two ends fall on the same grid point are
                                        ' ignored.
                                        If Not (startX = endX And startY = endY And startZ = endZ) Then
                                            If startZ = posZ(0) Then
                                                ' A girder starting on the bottom level, with either
                                                ' end on the middle node's plan grid position, makes
                                                ' that node a split point. The first such girder is
                                                ' enough.
                                                If (startX = posX(ip1) And startY = posY(ip1)) Or (endX = posX(ip1) And endY = posY(ip1)) Then
                                                    ' splitIdx(0) is a placeholder, so real split points
                                                    ' start at index 1 and UBound equals their count.
                                                    ReDim Preserve splitIdx(UBound(splitIdx) + 1)
                                                    splitIdx(UBound(splitIdx)) = ip1
                                                    Exit For
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    Next
                    ' When no girder meets a bend, the wall keeps its original node list and is
                    ' left for the plane check in the next pass.
                    If UBound(splitIdx) > 0 Then
                        ' topIdx is appended as the closing entry. Example: split points 3 and 5
                        ' with topIdx 7 give splitIdx {0, 3, 5, 7}; the original wall spans nodes
                        ' 0 to 3, and new walls span 3 to 5 and 5 to 7.
                        ReDim Preserve splitIdx(UBound(splitIdx) + 1)
                        splitIdx(UBound(splitIdx)) = topIdx
                        Dim gx = 0
                        Dim gy = 0
                        Dim gz = 0
                        '最初の要素節点構築(thisWallの節点構成を変更する)
                        StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbNodeid_List = New List(Of STBclass14.StbNodeid)
                        StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbWallOffset_List = New List(Of STBclass14.StbModelClass.StbMembersClass.StbWall.StbWallOffset)
                        '始点
                        gx = posX(baseIdx)
                        gy = posY(baseIdx)
                        gz = posZ(baseIdx)
                        ' The corner id comes from mdinfo at node 0's grid position, with node 0's
                        ' rebased offsets.
                        Dim wn As New STBclass14.StbNodeid With {
                            .id = mdinfo(gx, gy, gz)
                        }
                        StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbNodeid_List.Add(wn)
                        Dim wn1 As New STBclass14.StbModelClass.StbMembersClass.StbWall.StbWallOffset With {
                            .offset_x = offX(baseIdx),
                            .offset_y = offY(baseIdx),
                            .offset_z = offZ(baseIdx)
                        }
                        StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbWallOffset_List.Add(wn1)
                        '２つ目の節点
                        gx = posX(splitIdx(1))
                        gy = posY(splitIdx(1))
                        gz = posZ(splitIdx(1))
                        ' A negative mdinfo means no node sits on that grid point. The nearest
                        ' base node on that level is used instead, with the offset carrying the
                        ' plan distance.
                        If mdinfo(gx, gy, gz) < 0 Then
                            '基線上の点でなかったので近い節点から距離を計算する
                            Dim inf = -mdinfo(gx, gy, gz)
                            ' The offset is grid position minus the substitute node's position,
                            ' with Z set to 0. Example: grid x 6000 and a substitute node at x
                            ' 5800 give offset_x 200.
                            Dim dsx = baseX(splitIdx(1)) - StbDocument.StbModel.StbNodes(NodeIndexById(inf)).x
                            Dim dsy = baseY(splitIdx(1)) - StbDocument.StbModel.StbNodes(NodeIndexById(inf)).y
                            Dim dsz = 0.0
                            wn = New STBclass14.StbNodeid With {
                                .id = inf
                            }
                            StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbNodeid_List.Add(wn)
                            wn1 = New STBclass14.StbModelClass.StbMembersClass.StbWall.StbWallOffset With {
                                .offset_x = dsx,
                                .offset_y = dsy,
                                .offset_z = dsz
                            }
                        Else
                            wn = New STBclass14.StbNodeid With {
                                .id = mdinfo(gx, gy, gz)
                            }
                            StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbNodeid_List.Add(wn)
                            wn1 = New STBclass14.StbModelClass.StbMembersClass.StbWall.StbWallOffset With {
                                .offset_x = offX(splitIdx(1)),
                                .offset_y = offY(splitIdx(1)),
                                .offset_z = offZ(splitIdx(1))
                            }
                        End If
                        StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbWallOffset_List.Add(wn1)
                        '３番目の節点
                        gx = posX(splitIdx(1))
                        gy = posY(splitIdx(1))
                        ' The third corner is the split point's column raised to topIdx's level,
                        ' so the piece's right edge stands vertical in grid terms.
                        gz = posZ(topIdx)
                        If mdinfo(gx, gy, gz) < 0 Then
                            '基線上の点でなかったので近い節点から距離を計算する
                            Dim inf = -mdinfo(gx, gy, gz)
                            Dim dsx = baseX(splitIdx(1)) - StbDocument.StbModel.StbNodes(NodeIndexById(inf)).x
                            Dim dsy = baseY(splitIdx(1)) - StbDocument.StbModel.StbNodes(NodeIndexById(inf)).y
                            Dim dsz = 0.0
                            wn = New STBclass14.StbNodeid With {
                                .id = inf
                            }
                            StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbNodeid_List.Add(wn)
                            wn1 = New STBclass14.StbModelClass.StbMembersClass.StbWall.StbWallOffset With {
                                .offset_x = dsx,
                                .offset_y = dsy,
                                .offset_z = dsz
                            }
                        Else
                            wn = New STBclass14.StbNodeid With {
                                .id = mdinfo(gx, gy, gz)
                            }
                            StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbNodeid_List.Add(wn)
                            wn1 = New STBclass14.StbModelClass.StbMembersClass.StbWall.StbWallOffset With {
                                .offset_x = offX(splitIdx(1)),
                                .offset_y = offY(splitIdx(1)),
                                .offset_z = offZ(topIdx)
                            }
                        End If
                        StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbWallOffset_List.Add(wn1)
                        '４番目の節点
                        gx = posX(baseIdx)
                        gy = posY(baseIdx)
                        gz = posZ(topIdx)
                        ' The fourth corner closes the quad above node 0, taking plan offsets from
                        ' node 0 and the Z offset from topIdx.
                        wn = New STBclass14.StbNodeid With {
                            .id = mdinfo(gx, gy, gz)
                        }
                        StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbNodeid_List.Add(wn)
                        wn1 = New STBclass14.StbModelClass.StbMembersClass.StbWall.StbWallOffset With {
                            .offset_x = offX(baseIdx),
                            .offset_y = offY(baseIdx),
                            .offset_z = offZ(topIdx)
                        }
                        StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbWallOffset_List.Add(wn1)

                        ' thisWall(nn-1) is rebuilt from the new four-node lists, so the next pass
                        ' sees the quad rather than the original polygon.
                        thisWall(nn - 1) = New bq()
                        ReDim thisWall(nn - 1).id(StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbNodeid_List.Count - 1)
                        For i = 1 To StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbNodeid_List.Count
                            thisWall(nn - 1).id(i - 1) = StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbNodeid_List(i - 1).id
                        Next i
                        ReDim thisWall(nn - 1).offset_x(StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbNodeid_List.Count - 1)
                        ReDim thisWall(nn - 1).offset_y(StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbNodeid_List.Count - 1)
                        ReDim thisWall(nn - 1).offset_z(StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbNodeid_List.Count - 1)
                        For i = 1 To StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbNodeid_List.Count
                            thisWall(nn - 1).offset_x(i - 1) = StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbWallOffset_List(i - 1).offset_x
                            thisWall(nn - 1).offset_y(i - 1) = StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbWallOffset_List(i - 1).offset_y
                            thisWall(nn - 1).offset_z(i - 1) = StbDocument.StbModel.StbMembers.StbWalls(nn - 1).StbWallOffset_List(i - 1).offset_z
                        Next i
                        Dim m As Integer
                        ' One new wall is made for each split point: piece m spans splitIdx(m) to
                        ' splitIdx(m+1) at the bottom and top levels.
                        For m = 1 To UBound(splitIdx) - 1
                            '4節点の壁を生成
                            Dim thisDa1 = New STBclass14.StbModelClass.StbMembersClass.StbWall With {
                                .id = StbDocument.StbModel.StbMembers.StbWalls(nn - 1).id,
                                .id_section = StbDocument.StbModel.StbMembers.StbWalls(nn - 1).id_section,
                                .name = StbDocument.StbModel.StbMembers.StbWalls(nn - 1).name,
                                .isPress = StbDocument.StbModel.StbMembers.StbWalls(nn - 1).isPress,
                                .kind_layout = StbDocument.StbModel.StbMembers.StbWalls(nn - 1).kind_layout,
                                .kind_structure = StbDocument.StbModel.StbMembers.StbWalls(nn - 1).kind_structure,
                                .kind_wall = StbDocument.StbModel.StbMembers.StbWalls(nn - 1).kind_wall,
                                .offset = StbDocument.StbModel.StbMembers.StbWalls(nn - 1).offset,
                                .slit_bottom = StbDocument.StbModel.StbMembers.StbWalls(nn - 1).slit_bottom,
                                .slit_left = StbDocument.StbModel.StbMembers.StbWalls(nn - 1).slit_left,
                                .slit_right = StbDocument.StbModel.StbMembers.StbWalls(nn - 1).slit_right,
                                .slit_upper = StbDocument.StbModel.StbMembers.StbWalls(nn - 1).slit_upper,
                                .thickness_ex_left = StbDocument.StbModel.StbMembers.StbWalls(nn - 1).thickness_ex_left,
                                .thickness_ex_right = StbDocument.StbModel.StbMembers.StbWalls(nn - 1).thickness_ex_right,
                                .type_outside = StbDocument.StbModel.StbMembers.StbWalls(nn - 1).type_outside,
                                .sb_kind_bui = StbDocument.StbModel.StbMembers.StbWalls(nn - 1).sb_kind_bui
                            }
                            ' Each piece copies the source wall's properties, its id and name
                            ' included, but gets its own node and offset lists.
                            thisDa1.StbNodeid_List = New List(Of STBclass14.StbNodeid)
                            thisDa1.StbWallOffset_List = New List(Of STBclass14.StbModelClass.StbMembersClass.StbWall.StbWallOffset)
                            '一つ目の節点
                            gx = posX(splitIdx(m))
                            gy = posY(splitIdx(m))
                            gz = posZ(baseIdx)
                            If mdinfo(gx, gy, gz) < 0 Then
                                '基線上の点でなかったので近い節点から距離を計算する
                                Dim inf = -mdinfo(gx, gy, gz)
                                Dim dsx = baseX(splitIdx(m)) - StbDocument.StbModel.StbNodes(NodeIndexById(inf)).x
                                Dim dsy = baseY(splitIdx(m)) - StbDocument.StbModel.StbNodes(NodeIndexById(inf)).y
                                Dim dsz = 0.0
                                wn = New STBclass14.StbNodeid With {
                                    .id = inf
                                }
                                thisDa1.StbNodeid_List.Add(wn)
                                wn1 = New STBclass14.StbModelClass.StbMembersClass.StbWall.StbWallOffset With {
                                    .offset_x = dsx,
                                    .offset_y = dsy,
                                    .offset_z = dsz
                                }
                            Else
                                wn = New STBclass14.StbNodeid With {
                                    .id = mdinfo(gx, gy, gz)
                                }
                                thisDa1.StbNodeid_List.Add(wn)
                                wn1 = New STBclass14.StbModelClass.StbMembersClass.StbWall.StbWallOffset With {
                                    .offset_x = offX(splitIdx(m)),
                                    .offset_y = offY(splitIdx(m)),
                                    .offset_z = offZ(splitIdx(m))
                                }
                            End If
                            thisDa1.StbWallOffset_List.Add(wn1)
                            '二つ目の節点
                            gx = posX(splitIdx(m + 1))
                            gy = posY(splitIdx(m + 1))
                            gz = posZ(baseIdx)
                            If mdinfo(gx, gy, gz) < 0 Then
                                '基線上の点でなかったので近い節点から距離を計算する
                                Dim inf = -mdinfo(gx, gy, gz)
                                Dim dsx = baseX(splitIdx(m + 1)) - StbDocument.StbModel.StbNodes(NodeIndexById(inf)).x
                                Dim dsy = baseY(splitIdx(m + 1)) - StbDocument.StbModel.StbNodes(NodeIndexById(inf)).y
                                Dim dsz = 0.0
                                wn = New STBclass14.StbNodeid With {
                                    .id = inf
                                }
                                thisDa1.StbNodeid_List.Add(wn)
                                wn1 = New STBclass14.StbModelClass.StbMembersClass.StbWall.StbWallOffset With {
                                    .offset_x = dsx,
                                    .offset_y = dsy,
                                    .offset_z = dsz
                                }
                            Else
                                wn = New STBclass14.StbNodeid With {
                                    .id = mdinfo(gx, gy, gz)
                                }
                                thisDa1.StbNodeid_List.Add(wn)
                                wn1 = New STBclass14.StbModelClass.StbMembersClass.StbWall.StbWallOffset With {
                                    .offset_x = offX(splitIdx(m + 1)),
                                    .offset_y = offY(splitIdx(m + 1)),
                                    .offset_z = offZ(splitIdx(m + 1))
                                }
                            End If
                            thisDa1.StbWallOffset_List.Add(wn1)
                            '三つ目の節点
                            gx = posX(splitIdx(m + 1))
                            gy = posY(splitIdx(m + 1))
                            gz = posZ(topIdx)
                            If mdinfo(gx, gy, gz) < 0 Then
                                '基線上の点でなかったので近い節点から距離を計算する
                                Dim inf = -mdinfo(gx, gy, gz)
                                Dim dsx = baseX(splitIdx(m + 1)) - StbDocument.StbModel.StbNodes(NodeIndexById(inf)).x
                                Dim dsy = baseY(splitIdx(m + 1)) - StbDocument.StbModel.StbNodes(NodeIndexById(inf)).y
                                Dim dsz = 0.0
                                wn = New STBclass14.StbNodeid With {
                                    .id = inf
                                }
                                thisDa1.StbNodeid_List.Add(wn)
                                wn1 = New STBclass14.StbModelClass.StbMembersClass.StbWall.StbWallOffset With {
                                    .offset_x = dsx,
                                    .offset_y = dsy,
                                    .offset_z = dsz
                                }
                            Else
                                wn = New STBclass14.StbNodeid With {
                                    .id = mdinfo(gx, gy, gz)
                                }
                                thisDa1.StbNodeid_List.Add(wn)
                                wn1 = New STBclass14.StbModelClass.StbMembersClass.StbWall.StbWallOffset With {
                                    .offset_x = offX(splitIdx(m + 1)),
                                    .offset_y = offY(splitIdx(m + 1)),
                                    .offset_z = offZ(topIdx)
                                }
                            End If
                            thisDa1.StbWallOffset_List.Add(wn1)
                            '四つ目の節点
                            gx = posX(splitIdx(m))
                            gy = posY(splitIdx(m))
                            gz = posZ(topIdx)
                            If mdinfo(gx, gy, gz) < 0 Then
                                '基線上の点でなかったので近い節点から距離を計算する
                                Dim inf = -mdinfo(gx, gy, gz)
                                Dim dsx = baseX(splitIdx(m)) - StbDocument.StbModel.StbNodes(NodeIndexById(inf)).x
                                Dim dsy = baseY(splitIdx(m)) - StbDocument.StbModel.StbNodes(NodeIndexById(inf)).y
                                Dim dsz = 0.0
                                wn = New STBclass14.StbNodeid With {
                                    .id = inf
                                }
                                thisDa1.StbNodeid_List.Add(wn)
                                wn1 = New STBclass14.StbModelClass.StbMembersClass.StbWall.StbWallOffset With {
                                    .offset_x = dsx,
                                    .offset_y = dsy,
                                    .offset_z = dsz
                                }
                            Else
                                wn = New STBclass14.StbNodeid With {
                                    .id = mdinfo(gx, gy, gz)
                                }
                                thisDa1.StbNodeid_List.Add(wn)
                                wn1 = New STBclass14.StbModelClass.StbMembersClass.StbWall.StbWallOffset With {
                                    .offset_x = offX(splitIdx(m)),
                                    .offset_y = offY(splitIdx(m)),
                                    .offset_z = offZ(topIdx)
                                }
                            End If
                            thisDa1.StbWallOffset_List.Add(wn1)

                            ' Incrementing nb before the Add keeps the indices aligned: with
                            ' StbWalls.Count equal to nb before the Add, the new wall lands at
                            ' StbWalls(nb-1).
                            nb = nb + 1
                            StbDocument.StbModel.StbMembers.StbWalls.Add(thisDa1)
                            ' The placement entry copies every field of the source wall's entry,
                            ' STBHaichiInd included. The piece therefore passes the same validity
                            ' checks and reads sb_kind_bui from the same model wall.
                            ReDim Preserve SCsimai.Sims.aW_Haichi(nb)
                            SCsimai.Sims.aW_Haichi(nb) = New ConvData.GirPosInfo With {
                                .DefFugo = SCsimai.Sims.aW_Haichi(nn).DefFugo,
                                .DefSectionNo = SCsimai.Sims.aW_Haichi(nn).DefSectionNo,
                                .DefST = SCsimai.Sims.aW_Haichi(nn).DefST,
                                .GirKIND = SCsimai.Sims.aW_Haichi(nn).GirKIND,
                                .Rot = SCsimai.Sims.aW_Haichi(nn).Rot,
                                .STBHaichiInd = SCsimai.Sims.aW_Haichi(nn).STBHaichiInd,
                                .STBKaikoNo = SCsimai.Sims.aW_Haichi(nn).STBKaikoNo,
                                .STBSectionID = SCsimai.Sims.aW_Haichi(nn).STBSectionID
                            }

                            ' thisWall grows one slot at a time and the piece's entry is filled
                            ' from the lists just added to the model.
                            ReDim Preserve thisWall(nb - 1)
                            thisWall(nb - 1) = New bq()
                            ReDim thisWall(nb - 1).id(StbDocument.StbModel.StbMembers.StbWalls(nb - 1).StbNodeid_List.Count - 1)
                            For i = 1 To StbDocument.StbModel.StbMembers.StbWalls(nb - 1).StbNodeid_List.Count
                                thisWall(nb - 1).id(i - 1) = StbDocument.StbModel.StbMembers.StbWalls(nb - 1).StbNodeid_List(i - 1).id
                            Next i
                            ReDim thisWall(nb - 1).offset_x(StbDocument.StbModel.StbMembers.StbWalls(nb - 1).StbNodeid_List.Count - 1)
                            ReDim thisWall(nb - 1).offset_y(StbDocument.StbModel.StbMembers.StbWalls(nb - 1).StbNodeid_List.Count - 1)
                            ReDim thisWall(nb - 1).offset_z(StbDocument.StbModel.StbMembers.StbWalls(nb - 1).StbNodeid_List.Count - 1)
                            For i = 1 To StbDocument.StbModel.StbMembers.StbWalls(nb - 1).StbNodeid_List.Count
                                thisWall(nb - 1).offset_x(i - 1) = StbDocument.StbModel.StbMembers.StbWalls(nb - 1).StbWallOffset_List(i - 1).offset_x
                                thisWall(nb - 1).offset_y(i - 1) = StbDocument.StbModel.StbMembers.StbWalls(nb - 1).StbWallOffset_List(i - 1).offset_y
                                thisWall(nb - 1).offset_z(i - 1) = StbDocument.StbModel.StbMembers.StbWalls(nb - 1).StbWallOffset_List(i - 1).offset_z
                            Next i
                        Next
                    End If
                End If

            End If

no_fx:
        Next nn

        ' wwwHai is sized to the wall count after splitting; slots stay empty for walls that are
        ' skipped.
        ReDim wwwHai(nb)
        wwwCount = 0
        ' nb is read here after all splits, so every appended piece is processed by this pass.
        For liy = 1 To nb
            njcnt = njcnt + 1
            GaugeProgress.GaugePercent(CInt(njcnt / NumMaltipleStbCheckList * 100), GaugeTitle(14))
            ConvCommon.ConvLog.MemberRec = New ConvCommon.ConvLog.MemberLogStructure With {.stbBuzai = sty.Stb_GIRDER_KIND_WALL, .stbId = StbDocument.StbModel.StbMembers.StbWalls(liy - 1).id, .stbName = StbDocument.StbModel.StbMembers.StbWalls(liy - 1).name, .stbIdsec = StbDocument.StbModel.StbMembers.StbWalls(liy - 1).id_section, .stbidnum = 0}

            ' A record is built only for a wall with a sign, a section and a placement index, in
            ' shear layout; every other wall moves straight to the next.
            If SCsimai.Sims.aW_Haichi(liy).DefFugo <> "" AndAlso SCsimai.Sims.aW_Haichi(liy).STBSectionID <> -1 AndAlso SCsimai.Sims.aW_Haichi(liy).STBHaichiInd <> -1 AndAlso StbDocument.StbModel.StbMembers.StbWalls(liy - 1).kind_layout = sty.Stb_VECTOR_SHEAR Then
                ' A triangle becomes a quad by repeating its last corner and offset. Example: ids
                ' {11, 12, 13} become {11, 12, 13, 13}.
                If thisWall(liy - 1).id.Count = 3 Then
                    ReDim Preserve thisWall(liy - 1).id(3)
                    ReDim Preserve thisWall(liy - 1).offset_x(3)
                    ReDim Preserve thisWall(liy - 1).offset_y(3)
                    ReDim Preserve thisWall(liy - 1).offset_z(3)
                    thisWall(liy - 1).id(3) = thisWall(liy - 1).id(2)
                    thisWall(liy - 1).offset_x(3) = thisWall(liy - 1).offset_x(2)
                    thisWall(liy - 1).offset_y(3) = thisWall(liy - 1).offset_y(2)
                    thisWall(liy - 1).offset_z(3) = thisWall(liy - 1).offset_z(2)
                End If

                Dim nodeIds(thisWall(liy - 1).id.Count - 1) As Integer
                Dim nodeInds(thisWall(liy - 1).id.Count - 1) As Integer
                Dim keiNo(thisWall(liy - 1).id.Count - 1) As Integer
                Dim posX(thisWall(liy - 1).id.Count - 1) As Integer
                Dim posY(thisWall(liy - 1).id.Count - 1) As Integer
                Dim posZ(thisWall(liy - 1).id.Count - 1) As Integer
                Dim offX(thisWall(liy - 1).id.Count - 1) As Double
                Dim offY(thisWall(liy - 1).id.Count - 1) As Double
                Dim offZ(thisWall(liy - 1).id.Count - 1) As Double
                Dim wallX(thisWall(liy - 1).id.Count - 1) As Double
                Dim wallY(thisWall(liy - 1).id.Count - 1) As Double
                Dim wallZ(thisWall(liy - 1).id.Count - 1) As Double
                Dim baseX(thisWall(liy - 1).id.Count - 1) As Double
                Dim baseY(thisWall(liy - 1).id.Count - 1) As Double
                Dim baseZ(thisWall(liy - 1).id.Count - 1) As Double
                Dim nodeKind(thisWall(liy - 1).id.Count - 1) As String
                Dim nodeX(thisWall(liy - 1).id.Count - 1) As Double
                Dim nodeY(thisWall(liy - 1).id.Count - 1) As Double
                Dim nodeZ(thisWall(liy - 1).id.Count - 1) As Double
                ' hasOffset becomes True as soon as any corner has a nonzero stored offset; it
                ' decides whether the wall's scalar offset is used.
                Dim hasOffset As Boolean = False
                For k = 0 To thisWall(liy - 1).id.Count - 1
                    nodeIds(k) = thisWall(liy - 1).id(k)
                    nodeInds(k) = NodeIndexById(nodeIds(k))
                    posX(k) = NodeAxes.Xpos(nodeInds(k))
                    posY(k) = NodeAxes.Ypos(nodeInds(k))
                    posZ(k) = NodeAxes.Zpos(nodeInds(k))
                    keiNo(k) = JikuTool.INDNODE(posX(k), posY(k), posZ(k))
                    nodeKind(k) = StbDocument.StbModel.StbNodes(nodeInds(k)).kind
                    offX(k) = thisWall(liy - 1).offset_x(k)
                    offY(k) = thisWall(liy - 1).offset_y(k)
                    offZ(k) = thisWall(liy - 1).offset_z(k)
                    If Not (offX(k) = 0.0 And offY(k) = 0.0 And offZ(k) = 0.0) Then
                        hasOffset = True
                    End If
                    nodeX(k) = StbDocument.StbModel.StbNodes(nodeInds(k)).x
                    nodeY(k) = StbDocument.StbModel.StbNodes(nodeInds(k)).y
                    nodeZ(k) = StbDocument.StbModel.StbNodes(nodeInds(k)).z
                    baseX(k) = KeiNode(keiNo(k)).PosiX
                    baseY(k) = KeiNode(keiNo(k)).PosiY
                    baseZ(k) = KeiNode(keiNo(k)).PosiZ
                Next k

                Dim pa, pb, pc, pd As Double
                ' Stored corner offsets take priority: each corner is moved by its own offset and
                ' then rebased to its grid node, and the scalar offset is ignored.
                If hasOffset Then
                    For k = 0 To thisWall(liy - 1).id.Count - 1
                        offX(k) = thisWall(liy - 1).offset_x(k)
                        offY(k) = thisWall(liy - 1).offset_y(k)
                        offZ(k) = thisWall(liy - 1).offset_z(k)
                        wallX(k) = nodeX(k) + offX(k)
                        wallY(k) = nodeY(k) + offY(k)
                        wallZ(k) = nodeZ(k) + offZ(k)
                        offX(k) = wallX(k) - baseX(k)
                        offY(k) = wallY(k) - baseY(k)
                        offZ(k) = wallZ(k) - baseZ(k)
                    Next k
                ElseIf Not hasOffset Then
                    ' The scalar offset applies only when no corner has its own offset. A zero
                    ' scalar falls through to plain rebasing of the zero offsets.
                    If StbDocument.StbModel.StbMembers.StbWalls(liy - 1).offset <> 0.0 Then
                        ' For anything but four corners, every corner moves by the same distance
                        ' along the unit normal of the plane through the first three nodes.
                        If thisWall(liy - 1).id.Count <> 4 Then
                            CoordTool.CalcMartinNewell(nodeX(0), nodeY(0), nodeZ(0), nodeX(1), nodeY(1), nodeZ(1), nodeX(2), nodeY(2), nodeZ(2), pa, pb, pc, pd)
                            Dim moveLen As Double = StbDocument.StbModel.StbMembers.StbWalls(liy - 1).offset
                            For k = 0 To thisWall(liy - 1).id.Count - 1
                                Dim mvX As Double = 0.0
                                Dim mvY As Double = 0.0
                                Dim mvZ As Double = 0.0
                                ' The normal (pa, pb, pc) is divided by its length before the
                                ' move, so moveLen is a true distance. The offset is the moved
                                ' point minus the node.
                                CoordTool.CalcMove3D(nodeX(k), nodeY(k), nodeZ(k), 0.0, 0.0, 0.0, pa / Math.Sqrt(pa ^ 2 + pb ^ 2 + pc ^ 2), pb / Math.Sqrt(pa ^ 2 + pb ^ 2 + pc ^ 2), pc / Math.Sqrt(pa ^ 2 + pb ^ 2 + pc ^ 2), moveLen, mvX, mvY, mvZ)
                                offX(k) = mvX - nodeX(k)
                                offY(k) = mvY - nodeY(k)
                                offZ(k) = mvZ - nodeZ(k)
                            Next k
                        Else
                            ' Quads are handled edge pair by edge pair: corners 0 and 1, then
                            ' corners 3 and 2, each pair with its own xk call.
                            Call xk(StbDocument.StbModel.StbMembers.StbWalls(liy - 1).offset, nodeX(0), nodeY(0), nodeZ(0), nodeX(1), nodeY(1), nodeZ(1), offX(0), offY(0), offX(1), offY(1))
                            Call xk(StbDocument.StbModel.StbMembers.StbWalls(liy - 1).offset, nodeX(3), nodeY(3), nodeZ(3), nodeX(2), nodeY(2), nodeZ(2), offX(3), offY(3), offX(2), offY(2))
                        End If
                        For k = 0 To thisWall(liy - 1).id.Count - 1
                            ' Components smaller than 1.0 in size are snapped to zero before the
                            ' corner is rebuilt. Example: offX 0.4 becomes 0, while 150 is kept.
                            If Math.Abs(offX(k)) < 1.0 Then
                                offX(k) = 0.0
                            End If
                            If Math.Abs(offY(k)) < 1.0 Then
                                offY(k) = 0.0
                            End If
                            If Math.Abs(offZ(k)) < 1.0 Then
                                offZ(k) = 0.0
                            End If
                            wallX(k) = nodeX(k) + offX(k)
                            wallY(k) = nodeY(k) + offY(k)
                            wallZ(k) = nodeZ(k) + offZ(k)
                            offX(k) = wallX(k) - baseX(k)
                            offY(k) = wallY(k) - baseY(k)
                            offZ(k) = wallZ(k) - baseZ(k)
                        Next k
                    Else
                        ' With zero offsets, each wall point equals its node, so the result is
                        ' just node minus grid node.
                        For k = 0 To thisWall(liy - 1).id.Count - 1
                            offX(k) = thisWall(liy - 1).offset_x(k)
                            offY(k) = thisWall(liy - 1).offset_y(k)
                            offZ(k) = thisWall(liy - 1).offset_z(k)
                            wallX(k) = nodeX(k) + offX(k)
                            wallY(k) = nodeY(k) + offY(k)
                            wallZ(k) = nodeZ(k) + offZ(k)
                            offX(k) = wallX(k) - baseX(k)
                            offY(k) = wallY(k) - baseY(k)
                            offZ(k) = wallZ(k) - baseZ(k)
                        Next k
                    End If
                End If

                ' The log record lists the corner ids, positions and grid indices at 1-based
                ' positions 1 to count. Only stbIdNo is resized here; Wx through Jz are written as
                ' they are.
                ConvCommon.ConvLog.MemberRec.stbidnum = thisWall(liy - 1).id.Count
                ReDim ConvCommon.ConvLog.MemberRec.stbIdNo(thisWall(liy - 1).id.Count)
                For k = 1 To thisWall(liy - 1).id.Count
                    ConvCommon.ConvLog.MemberRec.stbIdNo(k) = thisWall(liy - 1).id(k - 1)
                    ConvCommon.ConvLog.MemberRec.Wx(k) = wallX(k - 1)
                    ConvCommon.ConvLog.MemberRec.Wy(k) = wallY(k - 1)
                    ConvCommon.ConvLog.MemberRec.Wz(k) = wallZ(k - 1)
                    ConvCommon.ConvLog.MemberRec.Jx(k) = posX(k - 1)
                    ConvCommon.ConvLog.MemberRec.Jy(k) = posY(k - 1)
                    ConvCommon.ConvLog.MemberRec.Jz(k) = posZ(k - 1)
                Next k

                '平面でない壁はエラー
                CoordTool.CalcMartinNewell(wallX(0), wallY(0), wallZ(0), wallX(1), wallY(1), wallZ(1), wallX(2), wallY(2), wallZ(2), pa, pb, pc, pd)
                ' The check is repeated on the final corners, which now include offsets. Any
                ' corner 0.01 or more off the plane of the first three is logged, its sign is
                ' cleared and the wall is skipped without a record.
                For k = 3 To thisWall(liy - 1).id.Count - 1
                    If Not (Math.Abs(PlanePointDist(pa, pb, pc, pd, wallX(k), wallY(k), wallZ(k))) < 0.01) Then
                        ConvCommon.ConvLog.MemberRec.stbErrorMes = sty.Stb_message_wallplane
                        ConvCommon.ConvLog.AddMemberLog()  'エラーメッセージ書き込み
                        ' Clearing DefFugo also makes this entry fail the sign test should it be
                        ' checked again.
                        SCsimai.Sims.aW_Haichi(liy).DefFugo = ""
                        GoTo next_wall
                    End If
                Next k

                ' There is one flag per edge, and edge k runs from corner k to corner k+1,
                ' wrapping to 0. For four corners the edges are 0-1, 1-2, 2-3 and 3-0.
                Dim autoFlag(thisWall(liy - 1).id.Count - 1) As Integer
                Dim edgeInfo(thisWall(liy - 1).id.Count - 1) As WallEdgeInfo
                For k = 0 To thisWall(liy - 1).id.Count - 1
                    edgeInfo(k) = New WallEdgeInfo()
                Next k
                For k = 0 To thisWall(liy - 1).id.Count - 1
                    Dim nextK = k + 1
                    If nextK > thisWall(liy - 1).id.Count - 1 Then
                        nextK = 0
                    End If
                    ' The first call uses mode 1 for every edge, and all calls share the same
                    ' edgeInfo array.
                    autoFlag(k) = comm.GetWallEdgeFlag(1, k, nextK, wallX, wallY, wallZ, zCCCHAI, zGGGHAI, zCCCSTA, zGGGSTA2, zGGGSTA4, edgeInfo, posX, posY, posZ)
                Next k
                ' Edges whose mode-1 flag is zero or negative get a second attempt with mode 2;
                ' positive flags are kept.
                For k = 0 To thisWall(liy - 1).id.Count - 1
                    If autoFlag(k) <= 0 Then
                        Dim nextK = k + 1
                        If nextK > thisWall(liy - 1).id.Count - 1 Then
                            nextK = 0
                        End If
                        autoFlag(k) = comm.GetWallEdgeFlag(2, k, nextK, wallX, wallY, wallZ, zCCCHAI, zGGGHAI, zCCCSTA, zGGGSTA2, zGGGSTA4, edgeInfo, posX, posY, posZ)
                    End If
                Next k

                ' wwwItem is recreated for each wall, so nothing carries over from the previous
                ' wall's record.
                wwwItem = New FileFormat.WWWHAIxStructure With {
                    .WFugo = SCsimai.Sims.aW_Haichi(liy).DefFugo,
                    .Slit = New FileFormat.WWWHAIxStructure.SLITxStructure()
                }
                ' sb_kind_bui is read from StbWalls at index STBHaichiInd. This is the placement's
                ' index, not liy-1, and split pieces share it with their source.
                Dim buiKind As Integer = StbDocument.StbModel.StbMembers.StbWalls(SCsimai.Sims.aW_Haichi(liy).STBHaichiInd).sb_kind_bui
                wwwItem.Bui = buiKind
                ' Only quads are adjusted: buiKind 1 clears the flag of edge 2 (corners 2-3), and
                ' buiKind 2 clears edge 0 (corners 0-1).
                If thisWall(liy - 1).id.Count = 4 AndAlso buiKind > 0 Then
                    If buiKind = 1 Then
                        autoFlag(2) = 0
                    ElseIf buiKind = 2 Then
                        autoFlag(0) = 0
                    End If
                End If

                ' The bottom and top story ids are the minimum and maximum HID over the corners'
                ' grid nodes. The 9999 and -9999 seeds are replaced by the first corner.
                Dim corner As Integer = thisWall(liy - 1).id.Count
                Dim minHid As Integer = 9999
                Dim maxHid As Integer = -9999
                For k = 1 To thisWall(liy - 1).id.Count
                    If KeiNode(JikuTool.INDNODE(posX(k - 1), posY(k - 1), posZ(k - 1))).HID < minHid Then
                        minHid = KeiNode(JikuTool.INDNODE(posX(k - 1), posY(k - 1), posZ(k - 1))).HID
                    End If
                    If KeiNode(JikuTool.INDNODE(posX(k - 1), posY(k - 1), posZ(k - 1))).HID > maxHid Then
                        maxHid = KeiNode(JikuTool.INDNODE(posX(k - 1), posY(k - 1), posZ(k - 1))).HID
                    End If
                Next k
                wwwItem.BHID = minHid
                wwwItem.THID = maxHid
                wwwItem.Corner = corner
                ' Points are 1-based like the log arrays. Each holds the grid node index, the
                ' rebased offset and that corner's edge flag.
                ReDim wwwItem.Point(corner)
                For k = 1 To corner
                    wwwItem.Point(k) = New FileFormat.WWWHAIxStructure.WWWPOINTxStructure With {
                        .NodeID = keiNo(k - 1),
                        .Offset = New FileFormat.WWWHAIxStructure.WWWPOINTxStructure.OffsetxStructure With {
                            .X = offX(k - 1),
                            .Y = offY(k - 1),
                            .Z = offZ(k - 1)
                        },
                        .AutoFlag = autoFlag(k - 1)
                    }
                Next k
                ' The right and left extra thicknesses are copied as they are.
                wwwItem.Fks.RW = StbDocument.StbModel.StbMembers.StbWalls(liy - 1).thickness_ex_right
                wwwItem.Fks.LW = StbDocument.StbModel.StbMembers.StbWalls(liy - 1).thickness_ex_left
                ' A slit is flagged 1 whenever its model value is positive; the value itself is
                ' not stored.
                If StbDocument.StbModel.StbMembers.StbWalls(liy - 1).slit_bottom > 0.0 Then
                    wwwItem.Slit.Bflag = 1
                End If
                If StbDocument.StbModel.StbMembers.StbWalls(liy - 1).slit_left > 0.0 Then
                    wwwItem.Slit.Sflag = 1
                End If
                If StbDocument.StbModel.StbMembers.StbWalls(liy - 1).slit_right > 0.0 Then
                    wwwItem.Slit.Eflag = 1
                End If
                ' xl receives the section map built at the start along with the story range, and
                ' runs before the record is copied into wwwHai.
                Call xl(liy, intmem, wwwItem.BHID, wwwItem.THID)

                wwwCount = wwwCount + 1
                ' The array grows ten slots past the needed index whenever the count overtakes it.
                If UBound(wwwHai) < wwwCount Then
                    ReDim Preserve wwwHai(wwwCount + 10)
                End If
                ' The stored record is built field by field from wwwItem, ATT included, which this
                ' routine does not set itself, so it holds whatever wwwItem carries after the call
                ' above.
                wwwHai(wwwCount) = New FileFormat.WWWHAIxStructure With {
                    .BHID = wwwItem.BHID,
                    .THID = wwwItem.THID,
                    .WFugo = wwwItem.WFugo,
                    .Corner = wwwItem.Corner,
                    .ATT = New FileFormat.WWWHAIxStructure.ATTxStructure With {
                        .Flag = wwwItem.ATT.Flag,
                        .HVID = wwwItem.ATT.HVID
                    },
                    .Slit = New FileFormat.WWWHAIxStructure.SLITxStructure With {
                        .Bflag = wwwItem.Slit.Bflag,
                        .Sflag = wwwItem.Slit.Sflag,
                        .Eflag = wwwItem.Slit.Eflag,
                        .SodeEflag = wwwItem.Slit.SodeEflag,
                        .SodeSflag = wwwItem.Slit.SodeSflag
                    },
                    .Fks = New FileFormat.WWWHAIxStructure.FUKASIxStructure With {
                        .LW = wwwItem.Fks.LW,
                        .RW = wwwItem.Fks.RW
                    },
                    .Bui = wwwItem.Bui
                }
                ' Point is resized to Corner and filled from index 1, matching wwwItem.
                ReDim wwwHai(wwwCount).Point(wwwHai(wwwCount).Corner)
                For k = 1 To wwwHai(wwwCount).Corner
                    wwwHai(wwwCount).Point(k) = New FileFormat.WWWHAIxStructure.WWWPOINTxStructure With {
                        .NodeID = wwwItem.Point(k).NodeID,
                        .Offset = New FileFormat.WWWHAIxStructure.WWWPOINTxStructure.OffsetxStructure With {
                            .X = wwwItem.Point(k).Offset.X,
                            .Y = wwwItem.Point(k).Offset.Y,
                            .Z = wwwItem.Point(k).Offset.Z
                        },
                        .AutoFlag = wwwItem.Point(k).AutoFlag
                    }
                Next k
                ' Each record carries a single empty opening entry at index 0.
                ReDim wwwHai(wwwCount).Open(0)
                wwwHai(wwwCount).Open(0) = New FileFormat.WWKHAIxStructure()

                ' placementGid is shared state and grows by one for each written wall. The GUID
                ' comes from the model wall when it has one; otherwise a new GUID is made with
                ' the sty.HIphunkigo characters removed.
                placementGid = placementGid + 1
                Dim wallGuid As Guid = Guid.NewGuid()
                Dim guidText As String = wallGuid.ToString().Replace(sty.HIphunkigo, "")
                If StbDocument.StbModel.StbMembers.StbWalls(liy - 1).guid <> "" Then
                    guidText = StbDocument.StbModel.StbMembers.StbWalls(liy - 1).guid
                End If
                wwwHai(wwwCount).GID = placementGid
                wwwHai(wwwCount).GUID = guidText
                ' Clearing the sign after the record is written means this placement entry no
                ' longer passes the sign test.
                SCsimai.Sims.aW_Haichi(liy).DefFugo = ""

                ' direction is -1 when the first edge runs toward lower X along a constant Y, or
                ' toward lower Y along a constant X. Example: posX(0) 5 and posX(1) 3 with equal Y
                ' give -1. Every other case stays 1.
                Dim direction As Integer = 1
                If posY(0) = posY(1) And posX(0) > posX(1) Then
                    direction = -1
                End If
                If posX(0) = posX(1) And posY(0) > posY(1) Then
                    direction = -1
                End If
                ' StandardWHAI receives the record just stored and the GID it was given, so both
                ' carry the same placement number.
                Call StandardWHAI(liy, thisWall, posX, posY, posZ, direction, wwwHai(wwwCount), placementGid)
            End If
next_wall:
        Next liy

        ' The array is trimmed to exactly wwwCount records, slot 0 included.
        ReDim Preserve wwwHai(wwwCount)
        ' Nothing is written when no wall produced a record. A write failure is logged but does
        ' not undo the records already built.
        If wwwCount > 0 Then
            GaugeProgress.GaugePercent(100, sty.Gauge_WriteWall)
            ret = db1.WriteWWWHAI(wwwHai, False)
            If ret <> 0 Then
                ConvCommon.ConvLog.ErrorList.Add(db1.GetErrorMsg(ret))
            End If
        End If

    End Sub

End Module
