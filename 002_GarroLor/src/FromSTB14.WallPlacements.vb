' Converts the wall members of the loaded StbDocument into XWTHAIxStructure wall records, and
' converts each wall's openings into XWKHAIxStructure entries. MakeWall1 runs once over all walls.
' It snaps every wall corner to a grid node through NodeAxes and JikuTool.INDNODE and stores
' corner offsets relative to that node. Then it calls KanrenWallOpen for the wall it has just
' written. Both methods draw IDs from the shared placementGid counter, so wall, door and opening
' GIDs are handed out in call order. KanrenWallOpen also appends to the shared dbx.Door table, so
' a repeated opening shape reuses one door entry.
Imports SCLib4
Imports FileFormat
Imports SBIMtool

Partial Public Module FromSTB14

    ''' <summary>
    ''' Indexed by a wall's first node id to get an index into StbDocument.StbModel.StbNodes; it
    ''' must hold an entry for every such id before KanrenWallOpen runs, or the lookup throws.
    ''' </summary>
    Private wz As Integer()

    ''' <summary>
    ''' Builds xwtho.Open for wall i (1-based, so StbWalls(i - 1)). Open(j) matches StbOpens(j - 1),
    ''' and slot 0 is only a placeholder. Each opening is positioned with CalcWindowPosition, and
    ''' its size and position are matched against dbx.Door to find or create a door type. The bar
    ''' data of its RC opening section is copied in, and the opening gets its own GID and GUID.
    ''' WT_id is written as each opening's WallID.
    ''' </summary>
    Private Sub KanrenWallOpen(i As Integer, buzAll As bq(), WT_MinX As Integer(), WT_MinY As Integer(),
                               WT_MinZ As Integer(), pn As Integer, ByRef xwtho As XWTHAIxStructure, WT_id As Integer)

        Dim WT_name, WT_guid As String

        WT_name = ""
        WT_guid = ""

        ' The placeholder is all that Open holds when the wall has no openings.
        ReDim xwtho.Open(0)
        xwtho.Open(0) = New FileFormat.XWKHAIxStructure

        If (StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbOpens Is Nothing = False) Then

            Dim Open_cnt As Integer = StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbOpens.Count()
            ReDim xwtho.Open(Open_cnt)
            For j As Integer = 1 To Open_cnt

                Dim x0, x1 As Double
                Dim y0, y1 As Double
                Dim z0, z1 As Double

                ' The reference points are the grid-node coordinates of the wall's first two
                ' corners, not the raw STB coordinates. CalcWindowPosition returns CrossProduct
                ' and DfLength from them, and their absolute values become the opening's X and Y
                ' positions.
                x0 = JobData.KeiNode(JikuTool.INDNODE(WT_MinX(0), WT_MinY(0), WT_MinZ(0))).PosiX
                y0 = JobData.KeiNode(JikuTool.INDNODE(WT_MinX(0), WT_MinY(0), WT_MinZ(0))).PosiY
                z0 = JobData.KeiNode(JikuTool.INDNODE(WT_MinX(0), WT_MinY(0), WT_MinZ(0))).PosiZ
                x1 = JobData.KeiNode(JikuTool.INDNODE(WT_MinX(1), WT_MinY(1), WT_MinZ(1))).PosiX
                y1 = JobData.KeiNode(JikuTool.INDNODE(WT_MinX(1), WT_MinY(1), WT_MinZ(1))).PosiY
                z1 = JobData.KeiNode(JikuTool.INDNODE(WT_MinX(1), WT_MinY(1), WT_MinZ(1))).PosiZ

                Dim DfLength As Double
                Dim CrossProduct As Double

                Call CalcWindowPosition(x0, y0, z0, x1, y1, z1, buzAll, i, j, pn,
                                                       CrossProduct, DfLength)

                If (StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbOpens(j - 1).name <> "") Then
                    WT_name = StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbOpens(j - 1).name
                Else
                    WT_name = ""
                End If

                Dim k As Integer = 0
                Dim Bflag As Boolean = False

                ' dbx.Door is treated as 1-based, so slot 0 is never compared, and the table must
                ' already exist for UBound to work. An unnamed opening may match a door of any
                ' name, while a named one matches only a door with the same Fugo. A match needs
                ' exact equality of both absolute positions and both sizes.
                For k = 1 To UBound(dbx.Door)

                    If (WT_name = "" Or dbx.Door(k).Fugo = WT_name) Then
                        If (dbx.Door(k).position_X = Math.Abs(CrossProduct) AndAlso
                                dbx.Door(k).position_Y = Math.Abs(DfLength) AndAlso dbx.Door(k).length_X = StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbOpens(j - 1).length_X AndAlso dbx.Door(k).length_Y = StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbOpens(j - 1).length_Y) Then
                            Bflag = True
                        End If
                    End If

                    ' Once a match is found, the opening takes that door's name, even if the
                    ' opening itself had none.
                    If (Bflag = True) Then
                        WT_name = dbx.Door(k).Fugo
                        Exit For
                    End If

                Next

                ' If no door matched, the table grows by one and the new entry goes in the last
                ' slot. For example, with UBound 3 the new entry is Door(4).
                If (Bflag = False) Then

                    k = UBound(dbx.Door) + 1

                    ReDim Preserve dbx.Door(k)

                    If (WT_name = "") Then
                        ' A generated name is a fixed prefix followed by the new slot number, so
                        ' slot 4 gets the prefix followed by "4". Names therefore stay unique
                        ' within the table.
                        WT_name = ab.di.aqr() & k
                    End If

                    ' A new door type takes the next GID. The opening placement below takes
                    ' another, so with placementGid at 10 the door gets 11 and the opening gets
                    ' 12.
                    placementGid = placementGid + 1

                    ' The GUID is taken from the STB opening when it has one. Otherwise a new GUID
                    ' is formatted without hyphens, which gives 32 hex digits.
                    WT_guid = System.Guid.NewGuid.ToString().Replace("-", "")
                    If (StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbOpens(j - 1).guid <> "") Then
                        WT_guid = StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbOpens(j - 1).guid
                    End If

                    dbx.Door(k) = New dbx.DoorData With {.Fugo = WT_name, .position_X = Math.Abs(CrossProduct),
                            .position_Y = Math.Abs(DfLength), .length_X = StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbOpens(j - 1).length_X,
                            .length_Y = StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbOpens(j - 1).length_Y, .GID = placementGid, .GUID = WT_guid}

                End If

                xwtho.Open(j) = New FileFormat.XWKHAIxStructure

                xwtho.Open(j).Fugo = WT_name
                ' XIT and YIT start from one fixed code and may be replaced below, depending on
                ' the kind of the wall's first node.
                xwtho.Open(j).XIT = ab.di.aia()
                xwtho.Open(j).XLL = Math.Abs(CrossProduct)
                xwtho.Open(j).YIT = ab.di.aia()
                xwtho.Open(j).YLL = Math.Abs(DfLength)
                xwtho.Open(j).WWW = StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbOpens(j - 1).length_X
                xwtho.Open(j).HHH = StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbOpens(j - 1).length_Y
                xwtho.Open(j).WallID = WT_id

                xwtho.Open(j).SYU = ab.di.app()
                xwtho.Open(j).KTYP = 11
                xwtho.Open(j).OpenTTEK = New FileFormat.XWKHAIxStructure.XWWHAIxOPENTEK
                xwtho.Open(j).OpenYTEK = New FileFormat.XWKHAIxStructure.XWWHAIxOPENTEK
                xwtho.Open(j).OpenNTEK = New FileFormat.XWKHAIxStructure.XWWHAIxOPENTEK

                ' When this setting is 1, it overrides the SYU value set just above.
                If (ConvData.ConvSettings.MadoKaiko_Flag = 1) Then
                    xwtho.Open(j).SYU = ab.di.aqs()
                End If

                ' Only the wall's first node decides the XIT/YIT codes. wz turns its id into an
                ' index into StbNodes.
                Dim nodeId As Integer = StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbNodeid_List(0).id

                Dim kstid As Integer = wz(nodeId)

                If (StbDocument.StbModel.StbNodes(kstid).kind = ab.di.aqt()) Then
                    xwtho.Open(j).XIT = ab.di.ό()
                    xwtho.Open(j).YIT = ab.di.ό()
                End If

                '開口情報
                If (StbDocument.StbModel.StbSections.StbSecOpens_RC Is Nothing = False) Then

                    ' The RC opening section is found by comparing the section id with the
                    ' opening's id. If no section matches, the three TEK records stay as freshly
                    ' created, empty objects.
                    Dim RC_Open_cnt As Integer = StbDocument.StbModel.StbSections.StbSecOpens_RC.Count()

                    For n As Integer = 1 To RC_Open_cnt

                        If (StbDocument.StbModel.StbSections.StbSecOpens_RC(n - 1).id = StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbOpens.Item(j - 1).id) Then
                            ' A matching section with no bar arrangement ends the search, and the
                            ' TEK records are left empty.
                            If (StbDocument.StbModel.StbSections.StbSecOpens_RC(n - 1).StbSecBar_Arrangement Is Nothing = True OrElse StbDocument.StbModel.StbSections.StbSecOpens_RC(n - 1).StbSecBar_Arrangement.StbSecOpen_Wall Is Nothing = True) Then
                                Exit For
                            End If

                            Dim kz = StbDocument.StbModel.StbSections.StbSecOpens_RC(n - 1).StbSecBar_Arrangement.StbSecOpen_Wall.Count()
                            For i2 As Integer = 1 To kz

                                If (StbDocument.StbModel.StbSections.StbSecOpens_RC(n - 1).StbSecBar_Arrangement.StbSecOpen_Wall(i2 - 1).pos Is Nothing = False) Then
                                    ' Each bar entry fills one of the three TEK records according
                                    ' to its pos value. An entry whose pos matches none of the
                                    ' cases is ignored, and a later entry with the same pos
                                    ' overwrites an earlier one.
                                    Select Case StbDocument.StbModel.StbSections.StbSecOpens_RC(n - 1).StbSecBar_Arrangement.StbSecOpen_Wall(i2 - 1).pos

                                        Case ab.di.aqu()

                                            xwtho.Open(j).OpenTTEK.KEI = StbDocument.StbModel.StbSections.StbSecOpens_RC(n - 1).StbSecBar_Arrangement.StbSecOpen_Wall(i2 - 1).D
                                            xwtho.Open(j).OpenTTEK.NUM = StbDocument.StbModel.StbSections.StbSecOpens_RC(n - 1).StbSecBar_Arrangement.StbSecOpen_Wall(i2 - 1).count
                                            xwtho.Open(j).OpenTTEK.Length = StbDocument.StbModel.StbSections.StbSecOpens_RC(n - 1).StbSecBar_Arrangement.StbSecOpen_Wall(i2 - 1).length

                                        Case ab.di.aqv()

                                            xwtho.Open(j).OpenYTEK.KEI = StbDocument.StbModel.StbSections.StbSecOpens_RC(n - 1).StbSecBar_Arrangement.StbSecOpen_Wall(i2 - 1).D
                                            xwtho.Open(j).OpenYTEK.NUM = StbDocument.StbModel.StbSections.StbSecOpens_RC(n - 1).StbSecBar_Arrangement.StbSecOpen_Wall(i2 - 1).count
                                            xwtho.Open(j).OpenYTEK.Length = StbDocument.StbModel.StbSections.StbSecOpens_RC(n - 1).StbSecBar_Arrangement.StbSecOpen_Wall(i2 - 1).length

                                        Case ab.di.aqw()

                                            xwtho.Open(j).OpenNTEK.KEI = StbDocument.StbModel.StbSections.StbSecOpens_RC(n - 1).StbSecBar_Arrangement.StbSecOpen_Wall(i2 - 1).D
                                            xwtho.Open(j).OpenNTEK.NUM = StbDocument.StbModel.StbSections.StbSecOpens_RC(n - 1).StbSecBar_Arrangement.StbSecOpen_Wall(i2 - 1).count
                                            xwtho.Open(j).OpenNTEK.Length = StbDocument.StbModel.StbSections.StbSecOpens_RC(n - 1).StbSecBar_Arrangement.StbSecOpen_Wall(i2 - 1).length

                                    End Select
                                End If
                            Next

                            ' Only the first section whose id matches is used.
                            Exit For
                        End If

                    Next

                End If

                ' Every opening gets its own GID, whether or not a door entry was created for it.
                placementGid = placementGid + 1

                WT_guid = System.Guid.NewGuid.ToString().Replace("-", "")
                If (StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbOpens(j - 1).guid <> "") Then
                    WT_guid = StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbOpens(j - 1).guid
                End If

                xwtho.Open(j).GID = placementGid
                xwtho.Open(j).GUID = WT_guid

            Next

        End If

    End Sub

    ''' <summary>
    ''' Builds one XWTHAIxStructure for each usable wall, writing from slot n_xwtho + 1 onward, and
    ''' then trims xwtho to the last written slot. For each wall it snaps the corners to grid nodes,
    ''' computes grid-relative offsets and the lowest and highest HID, and sets Bui and the
    ''' AutoFlags. It then assigns a GID and GUID and hands the openings to KanrenWallOpen. Skipped
    ''' walls leave no slot, so output indexes differ from wall indexes.
    ''' </summary>
    Private Sub MakeWall1(buzAll() As bq, ByRef n_xwtho As Integer, ByRef xwtho() As XWTHAIxStructure, WallData_Count As Integer)
        Dim WT_GnumStb(), WT_minX(), WT_minY(), WT_minZ(), WT_GnumXWT(), WT_GnumX() As Integer
        Dim WT_MinX_OffSet As Double()
        Dim WT_MinY_OffSet As Double()
        Dim WT_MinZ_OffSet As Double()
        Dim NodeName() As String

        Dim WT_OffSet_x As Double()
        Dim WT_OffSet_y As Double()
        Dim WT_OffSet_z As Double()

        Dim WT_X As Double()
        Dim WT_Y As Double()
        Dim WT_Z As Double()

        Dim WT_x0(), WT_y0(), WT_z0() As Double

        Dim WTdf As XWTHAIxStructure = New FileFormat.XWTHAIxStructure

        Dim LL As Integer = 0
        Dim WT_cnt As Integer = 0

        LL = 0
        WT_cnt = WallData_Count

        BasicTool.GaugeProgress.GaugePercent(LL, GaugeTitle(14))

        ' With no walls, the method returns before xwtho is resized, so the caller's array is left
        ' as it was.
        If (WT_cnt = 0) Then
            Exit Sub
        End If

        ''2016_0407 135 start

        Dim MaxWallId As Integer = 0

        ' Builds a lookup from RC wall-section id to its position in StbSecWalls_RC. For example,
        ' ids 5, 12 and 7 give table(5)=0, table(12)=1 and table(7)=2. The table first grows to
        ' 105 when id 5 arrives, and is finally trimmed to 0..12, the largest id. Ids not listed
        ' hold 0, the same value as list position 0.
        Dim StbSec_RC_SEC_WALL_TO_List_id_Count As Integer = 0

        Dim StbSec_RC_SEC_WALL_TO_List_id As Integer()
        ReDim StbSec_RC_SEC_WALL_TO_List_id(0)

        If (StbDocument.StbModel.StbSections.StbSecWalls_RC Is Nothing = False) Then

            StbSec_RC_SEC_WALL_TO_List_id_Count = StbDocument.StbModel.StbSections.StbSecWalls_RC.Count()
            ReDim StbSec_RC_SEC_WALL_TO_List_id(StbSec_RC_SEC_WALL_TO_List_id_Count)

            For i1 As Integer = 1 To StbDocument.StbModel.StbSections.StbSecWalls_RC.Count()
                MaxWallId = StbDocument.StbModel.StbSections.StbSecWalls_RC(i1 - 1).id

                If UBound(StbSec_RC_SEC_WALL_TO_List_id) < MaxWallId Then

                    ' Growing by an extra 100 slots avoids one ReDim Preserve per larger id. The
                    ' trim after the loop removes the spare slots.
                    ReDim Preserve StbSec_RC_SEC_WALL_TO_List_id(MaxWallId + 100)
                End If

                StbSec_RC_SEC_WALL_TO_List_id(MaxWallId) = i1 - 1

                If (StbSec_RC_SEC_WALL_TO_List_id_Count < MaxWallId) Then
                    StbSec_RC_SEC_WALL_TO_List_id_Count = MaxWallId
                End If
            Next

            ReDim Preserve StbSec_RC_SEC_WALL_TO_List_id(StbSec_RC_SEC_WALL_TO_List_id_Count)

        End If
        ''2016_0407 149 end

        ReDim xwtho(WallData_Count)

        For i As Integer = 1 To WallData_Count

            LL = LL + 1
            ' The gauge advances before the skip checks, so skipped walls still count. For
            ' example, the third of four walls shows CInt(3 / 4 * 100) = 75.
            BasicTool.GaugeProgress.GaugePercent(CInt(LL / WT_cnt * 100), GaugeTitle(15))

            ConvCommon.ConvLog.MemberRec = New ConvCommon.ConvLog.MemberLogStructure With
        {
        .stbBuzai = ab.di.aqz(),
        .stbId = StbDocument.StbModel.StbMembers.StbWalls(i - 1).id,
        .stbName = StbDocument.StbModel.StbMembers.StbWalls(i - 1).name,
        .stbIdsec = StbDocument.StbModel.StbMembers.StbWalls(i - 1).id_section,
        .stbidnum = 0
        }

            ' A wall is skipped when it has no DefFugo but does have a section, when it has no
            ' section or placement index, or when its layout kind equals one excluded value.
            If (SCsimai.Sims.aW_Haichi(i).DefFugo = "" And SCsimai.Sims.aW_Haichi(i).STBSectionID <> -1) Then
                Continue For
            End If

            If (SCsimai.Sims.aW_Haichi(i).STBSectionID = -1) Then
                Continue For
            End If

            If (SCsimai.Sims.aW_Haichi(i).STBHaichiInd = -1) Then
                Continue For
            End If

            If (StbDocument.StbModel.StbMembers.StbWalls(i - 1).kind_layout = ab.di.apv()) Then
                Continue For
            End If

            ' All per-corner arrays are zero-based and sized to the wall's node count, so index n
            ' - 1 is corner n.
            ReDim WT_GnumStb(buzAll(i - 1).id.Count() - 1)
            ReDim WT_GnumXWT(buzAll(i - 1).id.Count() - 1)
            ReDim WT_GnumX(buzAll(i - 1).id.Count() - 1)

            ReDim WT_minX(buzAll(i - 1).id.Count() - 1)
            ReDim WT_minY(buzAll(i - 1).id.Count() - 1)
            ReDim WT_minZ(buzAll(i - 1).id.Count() - 1)

            ReDim WT_OffSet_x(buzAll(i - 1).id.Count() - 1)
            ReDim WT_OffSet_y(buzAll(i - 1).id.Count() - 1)
            ReDim WT_OffSet_z(buzAll(i - 1).id.Count() - 1)

            ReDim WT_MinX_OffSet(buzAll(i - 1).id.Count() - 1)
            ReDim WT_MinY_OffSet(buzAll(i - 1).id.Count() - 1)
            ReDim WT_MinZ_OffSet(buzAll(i - 1).id.Count() - 1)

            ReDim WT_x0(buzAll(i - 1).id.Count() - 1)
            ReDim WT_y0(buzAll(i - 1).id.Count() - 1)
            ReDim WT_z0(buzAll(i - 1).id.Count() - 1)

            ReDim NodeName(buzAll(i - 1).id.Count() - 1)

            ReDim WT_X(buzAll(i - 1).id.Count() - 1)
            ReDim WT_Y(buzAll(i - 1).id.Count() - 1)
            ReDim WT_Z(buzAll(i - 1).id.Count() - 1)

            Dim offsetflag As Boolean = False

            For n As Integer = 1 To buzAll(i - 1).id.Count()

                WT_GnumStb(n - 1) = buzAll(i - 1).id(n - 1)
                ' NodeIndexById maps a node id to an index into NodeAxes and StbNodes. -1 means the node is
                ' unknown: the wall is marked unusable, the error is listed, and the rest of
                ' this wall is skipped.
                WT_GnumXWT(n - 1) = NodeIndexById(WT_GnumStb(n - 1))

                If (WT_GnumXWT(n - 1) = -1) Then
                    SCsimai.Sims.aW_Haichi(i).STBHaichiInd = -1
                    SCsimai.Sims.aW_Haichi(i).STBSectionID = -1
                    ConvCommon.ConvLog.MemberRec.stbErrorMes = "jdjd" & WT_GnumStb(n - 1) & "sdsd"
                    ConvCommon.ConvLog.AddMemberLog()
                    GoTo mm1
                End If

                ' The node's grid axis indexes are combined by JikuTool.INDNODE into the grid node
                ' that the wall record refers to. KeiNode at that index gives the snapped
                ' position.
                WT_minX(n - 1) = NodeAxes.Xpos(WT_GnumXWT(n - 1))
                WT_minY(n - 1) = NodeAxes.Ypos(WT_GnumXWT(n - 1))
                WT_minZ(n - 1) = NodeAxes.Zpos(WT_GnumXWT(n - 1))

                WT_GnumX(n - 1) = JikuTool.INDNODE(WT_minX(n - 1), WT_minY(n - 1), WT_minZ(n - 1))

                NodeName(n - 1) = StbDocument.StbModel.StbNodes(WT_GnumXWT(n - 1)).kind

                ' Per-node offsets from buzAll are used only when app_name contains a certain
                ' marker. Otherwise the offsets start at zero.
                If (InStr(StbDocument.StbCommon.app_name, ab.di.bca()) > 0) Then 'OffSetの取扱い(2014_0926)
                    WT_OffSet_x(n - 1) = buzAll(i - 1).offset_x(n - 1)
                    WT_OffSet_y(n - 1) = buzAll(i - 1).offset_y(n - 1)
                    WT_OffSet_z(n - 1) = buzAll(i - 1).offset_z(n - 1)
                Else
                    WT_OffSet_x(n - 1) = 0
                    WT_OffSet_y(n - 1) = 0
                    WT_OffSet_z(n - 1) = 0
                End If
                If (WT_OffSet_x(n - 1) <> 0 Or WT_OffSet_y(n - 1) <> 0 Or WT_OffSet_z(n - 1) <> 0) Then
                    offsetflag = True
                End If

                WT_X(n - 1) = StbDocument.StbModel.StbNodes(WT_GnumXWT(n - 1)).x
                WT_Y(n - 1) = StbDocument.StbModel.StbNodes(WT_GnumXWT(n - 1)).y
                WT_Z(n - 1) = StbDocument.StbModel.StbNodes(WT_GnumXWT(n - 1)).z

                ' The offset STB position is kept separately for the log, because WT_OffSet is
                ' overwritten just below.
                WT_MinX_OffSet(n - 1) = StbDocument.StbModel.StbNodes(WT_GnumXWT(n - 1)).x + WT_OffSet_x(n - 1)
                WT_MinY_OffSet(n - 1) = StbDocument.StbModel.StbNodes(WT_GnumXWT(n - 1)).y + WT_OffSet_y(n - 1)
                WT_MinZ_OffSet(n - 1) = StbDocument.StbModel.StbNodes(WT_GnumXWT(n - 1)).z + WT_OffSet_z(n - 1)

                ' The offset becomes relative to the snapped grid node: STB coordinate plus offset
                ' minus the grid position. For example, x=5000 with offset 0 and a grid PosiX of
                ' 4950 gives 50.
                WT_OffSet_x(n - 1) = StbDocument.StbModel.StbNodes(WT_GnumXWT(n - 1)).x + WT_OffSet_x(n - 1) - JobData.KeiNode(WT_GnumX(n - 1)).PosiX
                WT_OffSet_y(n - 1) = StbDocument.StbModel.StbNodes(WT_GnumXWT(n - 1)).y + WT_OffSet_y(n - 1) - JobData.KeiNode(WT_GnumX(n - 1)).PosiY
                WT_OffSet_z(n - 1) = StbDocument.StbModel.StbNodes(WT_GnumXWT(n - 1)).z + WT_OffSet_z(n - 1) - JobData.KeiNode(WT_GnumX(n - 1)).PosiZ

                WT_x0(n - 1) = JobData.KeiNode(WT_GnumX(n - 1)).PosiX
                WT_y0(n - 1) = JobData.KeiNode(WT_GnumX(n - 1)).PosiY
                WT_z0(n - 1) = JobData.KeiNode(WT_GnumX(n - 1)).PosiZ

            Next

            ' The wall-level offset is applied only when no corner had its own offset. The xk
            ' calls pair corners 0 with 1 and 3 with 2, so this step needs at least four corners.
            If (offsetflag = False) Then
                If (StbDocument.StbModel.StbMembers.StbWalls(i - 1).offset <> 0) Then
                    Call xk(StbDocument.StbModel.StbMembers.StbWalls(i - 1).offset, WT_X(0), WT_Y(0), WT_Z(0),
                                                       WT_X(1), WT_Y(1), WT_Z(1), WT_OffSet_x(0), WT_OffSet_y(0),
                                                       WT_OffSet_x(1), WT_OffSet_y(1))

                    Call xk(StbDocument.StbModel.StbMembers.StbWalls(i - 1).offset, WT_X(3), WT_Y(3), WT_Z(3),
                                                       WT_X(2), WT_Y(2), WT_Z(2), WT_OffSet_x(3), WT_OffSet_y(3),
                                                       WT_OffSet_x(2), WT_OffSet_y(2))

                    ' Components smaller than 1 in size are zeroed. Each remaining offset is then
                    ' added to the STB node position and turned into a grid-relative value, in the
                    ' same way as in the corner loop.
                    For n As Integer = 1 To buzAll(i - 1).id.Count()

                        If (Math.Abs(WT_OffSet_x(n - 1)) < 1) Then
                            WT_OffSet_x(n - 1) = 0
                        End If
                        If (Math.Abs(WT_OffSet_y(n - 1)) < 1) Then
                            WT_OffSet_y(n - 1) = 0
                        End If
                        If (Math.Abs(WT_OffSet_z(n - 1)) < 1) Then
                            WT_OffSet_z(n - 1) = 0
                        End If

                        WT_MinX_OffSet(n - 1) = StbDocument.StbModel.StbNodes(WT_GnumXWT(n - 1)).x + WT_OffSet_x(n - 1)
                        WT_MinY_OffSet(n - 1) = StbDocument.StbModel.StbNodes(WT_GnumXWT(n - 1)).y + WT_OffSet_y(n - 1)
                        WT_MinZ_OffSet(n - 1) = StbDocument.StbModel.StbNodes(WT_GnumXWT(n - 1)).z + WT_OffSet_z(n - 1)

                        WT_OffSet_x(n - 1) = StbDocument.StbModel.StbNodes(WT_GnumXWT(n - 1)).x + WT_OffSet_x(n - 1) - JobData.KeiNode(WT_GnumX(n - 1)).PosiX
                        WT_OffSet_y(n - 1) = StbDocument.StbModel.StbNodes(WT_GnumXWT(n - 1)).y + WT_OffSet_y(n - 1) - JobData.KeiNode(WT_GnumX(n - 1)).PosiY
                        WT_OffSet_z(n - 1) = StbDocument.StbModel.StbNodes(WT_GnumXWT(n - 1)).z + WT_OffSet_z(n - 1) - JobData.KeiNode(WT_GnumX(n - 1)).PosiZ

                    Next

                End If
            End If

            ConvCommon.ConvLog.MemberRec.stbidnum = buzAll(i - 1).id.Count()
            ' stbIdNo is filled from index 1, while the coordinate arrays Wx..Jz are filled from
            ' index 0.
            ReDim ConvCommon.ConvLog.MemberRec.stbIdNo(buzAll(i - 1).id.Count())

            For n As Integer = 1 To buzAll(i - 1).id.Count()
                ConvCommon.ConvLog.MemberRec.stbIdNo(n) = buzAll(i - 1).id(n - 1)
                ConvCommon.ConvLog.MemberRec.Wx(n - 1) = WT_MinX_OffSet(n - 1)
                ConvCommon.ConvLog.MemberRec.Wy(n - 1) = WT_MinY_OffSet(n - 1)
                ConvCommon.ConvLog.MemberRec.Wz(n - 1) = WT_MinZ_OffSet(n - 1)
                ConvCommon.ConvLog.MemberRec.Jx(n - 1) = WT_minX(n - 1)
                ConvCommon.ConvLog.MemberRec.Jy(n - 1) = WT_minY(n - 1)
                ConvCommon.ConvLog.MemberRec.Jz(n - 1) = WT_minZ(n - 1)
            Next

            ' The sentinels 9999 and -9999 are replaced by the first corner's HID. For example,
            ' corner HIDs 2, 2, 3 and 3 give BHID 2 and THID 3.
            Dim dbPoint As Integer = buzAll(i - 1).id.Count()
            Dim HIDmin, HIDmax As Integer
            HIDmin = 9999
            HIDmax = -9999
            For n As Integer = 1 To dbPoint
                If (JobData.KeiNode(JikuTool.INDNODE(WT_minX(n - 1), WT_minY(n - 1), WT_minZ(n - 1))).HID < HIDmin) Then
                    HIDmin = JobData.KeiNode(JikuTool.INDNODE(WT_minX(n - 1), WT_minY(n - 1), WT_minZ(n - 1))).HID
                End If

                If (JobData.KeiNode(JikuTool.INDNODE(WT_minX(n - 1), WT_minY(n - 1), WT_minZ(n - 1))).HID > HIDmax) Then
                    HIDmax = JobData.KeiNode(JikuTool.INDNODE(WT_minX(n - 1), WT_minY(n - 1), WT_minZ(n - 1))).HID
                End If
            Next

            WTdf = New FileFormat.XWTHAIxStructure

            WTdf.WFugo = SCsimai.Sims.aW_Haichi(i).DefFugo
            WTdf.BHID = HIDmin
            WTdf.THID = HIDmax
            WTdf.Corner = dbPoint

            WTdf.Fks = New FileFormat.XWTHAIxStructure.FUKASIxStructure

            WTdf.Fks.RW = StbDocument.StbModel.StbMembers.StbWalls(i - 1).thickness_ex_right
            WTdf.Fks.LW = StbDocument.StbModel.StbMembers.StbWalls(i - 1).thickness_ex_left

            Dim xxb_num As Integer

            ' The Bui value is read from the wall at STBHaichiInd, which is not necessarily wall i
            ' - 1.
            xxb_num = StbDocument.StbModel.StbMembers.StbWalls(SCsimai.Sims.aW_Haichi(i).STBHaichiInd).sb_kind_bui

            WTdf.Bui = xxb_num

            ' iAutoFlag is 1-based like Point, so iAutoFlag(n) belongs to corner n - 1. Every flag
            ' starts at 1.
            Dim iAutoFlag() As Integer
            ReDim iAutoFlag(dbPoint)

            For n As Integer = 1 To dbPoint
                iAutoFlag(n) = 1
            Next

            ' Only four-corner walls get a flag cleared. A Bui of 1 clears the third point's flag
            ' and a Bui of 2 clears the first's, and both skip the geometric check below.
            If (dbPoint = 4) Then

                If (xxb_num > 0) Then

                    If (xxb_num = 1) Then

                        iAutoFlag(3) = 0

                        GoTo jj
                    ElseIf (xxb_num = 2) Then
                        iAutoFlag(1) = 0
                        GoTo jj
                    End If
                End If

                Dim Kaku1x As Integer = JikuTool.INDNODE(WT_minX(0), WT_minY(0), WT_minZ(0))
                Dim Kaku1y As Integer = JikuTool.INDNODE(WT_minX(1), WT_minY(1), WT_minZ(1))
                Dim Kaku2x As Integer = JikuTool.INDNODE(WT_minX(3), WT_minY(3), WT_minZ(3))
                Dim Kaku2y As Integer = JikuTool.INDNODE(WT_minX(2), WT_minY(2), WT_minZ(2))

                ' Both tests hold when corners 1 and 4 snap to one grid node and corners 2 and 3
                ' snap to another. The z offsets then decide the case: a positive offset on corner
                ' 3 or 4 gives Bui 1, and a negative offset on corner 1 or 2 gives Bui 2.
                If (Kaku1x = Kaku2x And Kaku1y = Kaku2y) Then
                    If (WT_OffSet_z(3) > 0.0 Or WT_OffSet_z(2) > 0.0) Then
                        iAutoFlag(3) = 0
                        WTdf.Bui = 1
                    ElseIf (WT_OffSet_z(0) < 0.0 Or WT_OffSet_z(1) < 0.0) Then
                        iAutoFlag(1) = 0
                        WTdf.Bui = 2
                    End If
                End If
            End If
jj:
            ' Point is 1-based with slot 0 left empty, matching Corner = dbPoint.
            WTdf.Point = New FileFormat.XWTHAIxStructure.XWWPOINTxStructure(dbPoint) {}
            For n As Integer = 1 To dbPoint
                WTdf.Point(n) = New FileFormat.XWTHAIxStructure.XWWPOINTxStructure
                WTdf.Point(n).NodeID = WT_GnumX(n - 1)
                WTdf.Point(n).Offset = New FileFormat.XWTHAIxStructure.XWWPOINTxStructure.OffsetxStructure
                WTdf.Point(n).Offset.X = WT_OffSet_x(n - 1)
                WTdf.Point(n).Offset.Y = WT_OffSet_y(n - 1)
                WTdf.Point(n).Offset.Z = WT_OffSet_z(n - 1)
                WTdf.Point(n).AutoFlag = iAutoFlag(n)
            Next

            ' xl receives the wall index, the section-id lookup and the HIDs just computed.
            Call xl(i, StbSec_RC_SEC_WALL_TO_List_id, WTdf.BHID, WTdf.THID)

            ''2016_0407 294 start
            n_xwtho = n_xwtho + 1

            ' The record is copied field by field out of WTdf into a new structure, so the output
            ' shares no Fks or Point objects with WTdf.
            xwtho(n_xwtho) = New FileFormat.XWTHAIxStructure

            xwtho(n_xwtho).Bui = WTdf.Bui
            xwtho(n_xwtho).BHID = WTdf.BHID
            xwtho(n_xwtho).THID = WTdf.THID

            xwtho(n_xwtho).WFugo = WTdf.WFugo
            xwtho(n_xwtho).Corner = WTdf.Corner
            xwtho(n_xwtho).Fks = New FileFormat.XWTHAIxStructure.FUKASIxStructure

            xwtho(n_xwtho).Fks.LW = WTdf.Fks.LW
            xwtho(n_xwtho).Fks.RW = WTdf.Fks.RW

            ReDim xwtho(n_xwtho).Point(xwtho(n_xwtho).Corner)

            For n As Integer = 1 To xwtho(n_xwtho).Corner

                xwtho(n_xwtho).Point(n) = New FileFormat.XWTHAIxStructure.XWWPOINTxStructure
                xwtho(n_xwtho).Point(n).NodeID = WTdf.Point(n).NodeID
                xwtho(n_xwtho).Point(n).Offset = New FileFormat.XWTHAIxStructure.XWWPOINTxStructure.OffsetxStructure
                xwtho(n_xwtho).Point(n).Offset.X = WTdf.Point(n).Offset.X
                xwtho(n_xwtho).Point(n).Offset.Y = WTdf.Point(n).Offset.Y
                xwtho(n_xwtho).Point(n).Offset.Z = WTdf.Point(n).Offset.Z
                xwtho(n_xwtho).Point(n).AutoFlag = WTdf.Point(n).AutoFlag
            Next

            ' The placeholder keeps Open valid. KanrenWallOpen replaces the array, and walls with
            ' openings then have their openings from slot 1.
            ReDim xwtho(n_xwtho).Open(0)
            xwtho(n_xwtho).Open(0) = New FileFormat.XWKHAIxStructure

            ' The wall takes its GID from the shared counter before its openings are built. placementGid
            ' still holds that value at 550, so each opening's WallID refers to this wall.
            placementGid = placementGid + 1

            Dim WT_guid As String

            ' The GUID rule is the same as for openings: the STB wall guid if it is not blank,
            ' otherwise a new hyphen-free GUID.
            WT_guid = System.Guid.NewGuid.ToString().Replace("-", "")
            If (StbDocument.StbModel.StbMembers.StbWalls(i - 1).guid <> "") Then
                WT_guid = StbDocument.StbModel.StbMembers.StbWalls(i - 1).guid
            End If

            xwtho(n_xwtho).GID = placementGid
            xwtho(n_xwtho).GUID = WT_guid

            ''2016_0408 139 start
            SCsimai.Sims.aW_Haichi(i).DefFugo = ""

            Dim SC_KK As Integer = 1
            ' SC_KK is passed on as pn to CalcWindowPosition. The wall's own GID becomes each
            ' opening's WallID.
            Call KanrenWallOpen(i, buzAll, WT_minX, WT_minY, WT_minZ, SC_KK, xwtho(n_xwtho), placementGid)

' Target for walls with an unknown node. Control goes straight on to the next wall, and no slot is
' written.
mm1:
        Next i

        ' Trims the array to the walls actually written. Skipped walls leave n_xwtho unchanged, so
        ' the result can be shorter than WallData_Count.
        ReDim Preserve xwtho(n_xwtho)

    End Sub

End Module
