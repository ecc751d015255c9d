' Converts the RC wall and parapet sections of the loaded structural model into WWWSTA rows, and
' records which row and name each member placed with those sections ends up with. Walls are
' handled first and parapets second; each section builds one WallC record from its bar
' arrangement. Same-named records with identical contents are merged, and differing ones get a
' trailing letter. Accepted records collect in WallS14 (rows 1 to ad), while Buf_HaichiData
' carries each section's placements into SCsimai.Sims.aW_Haichi and aP_Haichi. A wall rebar
' control table is read before any section work, and the finished rows are written to the job file
' as kind 1 and/or kind 2, followed by menu switches.
Imports SBLib.SCLIB4_V10
Imports SCsimai


Partial Public Module FromSTB14

    'RCŽÙ‘ˆ•Á‰üƒ}ƒNƒ‰
    Private Sub Make_WWWSTA_Wall()

        ' Number of rows used in WallS14. Row 0 never holds a section, so rows 1 to ad are the
        ' results. The wall pass and the parapet pass share this counter, which is why the parapet
        ' pass remembers where it started before appending its own rows.
        Dim ad As Integer = 0
        ' Growable result table. It starts with one blank slot at index 0 and gains ten spare
        ' slots whenever an append would overflow it. At the end it is trimmed to exactly ad, then
        ' checked and written.
        Dim WallS14 As FileFormat.WWWSTAxStructure()
        WallS14 = New FileFormat.WWWSTAxStructure(0) {}
        WallS14(0) = New FileFormat.WWWSTAxStructure()
        ' Working record for the section being converted. A new instance is made for every
        ' section, filled from its bar arrangement, then compared with and copied into WallS14.
        ' The same variable serves walls and parapets.
        Dim WallC As FileFormat.WWWSTAxStructure
        Dim i As Integer

        Dim k As Integer
        ' Placement count for the current section. It is refreshed per section and bounds every
        ' loop over Buf_HaichiData, including the loops that stamp DefFugo and DefSectionNo and
        ' the loops that copy placements into the shared arrays.
        Dim z_Haichi_W As Integer = 0
        Dim z_tyu_W As Integer = 0
        ' Number of wall members in the model. It sizes SCsimai.Sims.aW_Haichi and is the outer
        ' bound when placements are matched to members after each wall section.
        Dim z_TigmTOZA_W As Integer = 0
        Dim z_tyu_P As Integer = 0
        ' Running count of processed sections, walls and parapets together, used only to drive the
        ' progress gauge.
        Dim z_SEC As Integer = 0
        ' Number of parapet members. It sizes SCsimai.Sims.aP_Haichi and bounds the matching loop
        ' at KK20.
        Dim z_Member As Integer = 0
        ' Total sections, used as the gauge divisor. It equals z_tyu_W plus z_tyu_P, so it is zero
        ' only when both section loops are empty, and then the division never runs.
        Dim z_All As Integer = 0
        ' Section loop counter for both passes. It is also the counter of the parapet name scan,
        ' whose exit value is tested afterwards.
        Dim W_z As Integer
        Dim ret As Integer
        ' Entry counter inside each arrangement list. It is reused by every list and by the
        ' member-opening search, so none of those loops may be nested inside another that uses it.
        Dim kk As Integer
        ' Index of the first switched-on control row, or -1. It is handed unchanged to every
        ' BANG_CHK_AX_ADD call in both passes.
        Dim j As Integer
        ' True for a section when both the T and Y OTEK layouts have a diameter and a positive
        ' pitch. It decides whether BANG_CHK_AX_ADD is called and with which flag.
        Dim AddFlag As Boolean = False
        ' Shows the gauge at zero before any counting, since z_SEC still holds 0 here.
        Call BasicTool.GaugeProgress.GaugePercent(z_SEC, GaugeTitle(13))

        ' Per-section placement buffer. Slot 0 is a placeholder; the loops below read slots 1 to
        ' z_Haichi_W, and each section replaces what they hold.
        Dim Buf_HaichiData(0) As ConvData.GirPosInfo
        Buf_HaichiData(0) = New ConvData.GirPosInfo

        ' Each count stays 0 when its collection is Nothing, so a model without RC wall sections
        ' gives empty loops instead of a null dereference. The wall member count is read only when
        ' wall sections exist, so members without sections leave z_TigmTOZA_W at 0.
        If StbDocument.StbModel.StbSections.StbSecWalls_RC IsNot Nothing Then
            z_All = StbDocument.StbModel.StbSections.StbSecWalls_RC.Count       ' šX‹‘•ÉìÚ
            z_tyu_W = StbDocument.StbModel.StbSections.StbSecWalls_RC.Count       ' šX’†Š±•Ç
            If StbDocument.StbModel.StbMembers.StbWalls IsNot Nothing Then
                z_TigmTOZA_W = StbDocument.StbModel.StbMembers.StbWalls.Count    ' šŽž“_“ÁˆÙ“_
            End If
        End If
        ' Parapet counts follow the same rule. After this block z_All is the sum of the wall and
        ' parapet section counts.
        If StbDocument.StbModel.StbSections.StbSecParapets_RC IsNot Nothing Then
            z_All = z_All + StbDocument.StbModel.StbSections.StbSecParapets_RC.Count    ' šX‹‘•ÉìÚ
            z_tyu_P = StbDocument.StbModel.StbSections.StbSecParapets_RC.Count    ' šX’†Š±•Ç
            If StbDocument.StbModel.StbMembers.StbParapets IsNot Nothing Then
                z_Member = StbDocument.StbModel.StbMembers.StbParapets.Count    ' šŽž“_“ÁˆÙ“_
            End If
        End If

        ' aW_Haichi is sized so that slots 1 to z_TigmTOZA_W map one-to-one to wall members; slot
        ' 0 is left unassigned. Every slot first gets a fresh GirPosInfo, so a member that no
        ' section claims still has an object. This reset runs before the early return and before
        ' the table read, so those exits leave the arrays reset rather than holding a previous
        ' run's contents.
        ReDim SCsimai.Sims.aW_Haichi(z_TigmTOZA_W)
        For i = 1 To z_TigmTOZA_W
            SCsimai.Sims.aW_Haichi(i) = New ConvData.GirPosInfo
        Next

        ' Same sizing and reset for parapet members in aP_Haichi. Slots here are later tagged with
        ' DefST 2 instead of 1.
        ReDim SCsimai.Sims.aP_Haichi(z_Member)
        For i = 1 To z_Member
            SCsimai.Sims.aP_Haichi(i) = New ConvData.GirPosInfo
        Next
        ret = 0
        ' j defaults to -1 and keeps that value when no control row is switched on.
        j = -1
        AddFlag = False

        Dim buzailist() As String
        ' Diameter names, indexed by the numbers SeparateRebarName returns in t1d and t2d. Every
        ' KEI1 and KEI2 taken from a rebar string comes out of this array.
        buzailist = BasicTool.RebarDiameterList(False).ToArray()

        ' With no sections and no members of either kind there is nothing to convert. The method
        ' then ends before opening the table file, writing the job file or touching the menus.
        If z_tyu_W = 0 And _
           z_TigmTOZA_W = 0 And _
           z_tyu_P = 0 And _
           z_Member = 0 Then Return
        ' Rows of the wall rebar control table. The read below fills them, and the search after it
        ' picks j from them.
        Dim WallS As FileFormat.TblWallHaikinCtrlxStructure()
        ReDim WallS(0)

        Dim DBTBL As New DB(BasicTool.TableFile, "")
        ' A non-zero return stops the whole conversion. The reader's message goes to the error
        ' list, and no WWWSTA rows are built or written.
        ret = DBTBL.ReadTblWallHaikinAll(WallS)
        If ret <> 0 Then
            ConvCommon.ConvLog.ErrorList.Add(DBTBL.GetErrorMsg(ret)) : Exit Sub
        End If
        ' Slot 0 of WallS is not searched. The first row with UseFlag equal to SqlQueryText.UseFlagOn is used,
        ' and j stays -1 when none matches.
        For i = 1 To UBound(WallS, 1)
            If WallS(i).UseFlag = SqlQueryText.UseFlagOn Then ''SIMAId Ö—ˆ—p
                j = i
                Exit For
            End If
        Next

        Dim IsReWriteID As Boolean = False
        ' IsReWriteID ends True only when every wall section name starts with a story name
        ' (userStoryname2). The loop leaves at the first name without one, so i stays at or below z_tyu_W.
        For i = 1 To z_tyu_W  ''šXŒŸ¸
            Dim findname As String = StbDocument.StbModel.StbSections.StbSecWalls_RC(i - 1).name
            IsReWriteID = FromSTB14.userStoryname2(findname, True)
            If Not IsReWriteID Then Exit For

        Next
        ' A completed For loop leaves its counter one past the bound. With three sections and no
        ' failing name, i ends at 4 and the flag is True. With no wall sections the loop never
        ' runs, i is 1, 1 > 0 holds, and the flag is True as well.
        If i > z_tyu_W Then
            IsReWriteID = True
        End If

        ' wSYU records that an ordinary wall section was processed or a parapet row appended; wt16
        ' records that some section took the isKai path. At the end they select write kinds 1 and
        ' 2 and the matching menu switches.
        Dim wSYU As Boolean = False
        Dim wt16 As Boolean = False

        ' Sections are reached through the zero-based index W_z - 1 into StbSecWalls_RC. Each pass
        ' builds WallC, resolves its name against earlier rows, and appends or reuses a WallS14
        ' row. It then copies the placements into aW_Haichi at KK10.
        For W_z = 1 To z_tyu_W
            z_SEC = z_SEC + 1
            ' Percentage of all sections done. Example: with 8 sections in all and z_SEC at 3, 3 /
            ' 8 * 100 is 37.5, and CInt rounds half to even, giving 38. The parapet pass continues
            ' from the same z_SEC, so the gauge keeps rising across both passes.
            Call BasicTool.GaugeProgress.GaugePercent(CInt(z_SEC / z_All * 100), GaugeTitle(13))

            ' A fresh SecLog per section makes every warning logged in this iteration carry this
            ' section's id and name.
            ConvCommon.ConvLog.SecLog = New ConvCommon.ConvLog.SecLogStructure
            ConvCommon.ConvLog.SecLog.SecID = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).id
            ConvCommon.ConvLog.SecLog.SecName = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).name
            ' SecBuzai tags this pass's log entries with ksKABE; the parapet pass uses
            ' ksHANKANKABE.
            ConvCommon.ConvLog.SecLog.SecBuzai = ksKABE

            ' isKai is reset to False for each section before it is handed to the next call. Every
            ' later branch on isKai reads the value it holds after that call, and the placement
            ' loops read z_Haichi_W and Buf_HaichiData the same way.
            Dim isKai As Boolean = False
            FromSTB14.xk(StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).id, z_Haichi_W, Buf_HaichiData, isKai)

            Dim dep As Double = 0
            Dim Tcl As String = ""
            Dim Tbz As String = ""

            ' Section thickness, stored in ATU and tested by the two checks below.
            dep = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).depth  ''©“®ƒ¿‚¢
            ' With the skip setting at 1 and the thickness at or under the limit, the section
            ' produces no row. Each placement's STBSectionID becomes -1, and control jumps
            ' straight to the placement copy, so WallC is not built, wSYU and wt16 are untouched,
            ' and no name check runs. Example: with a limit of 120, depth 120 is skipped and depth
            ' 121 is converted.
            If ConvData.ConvSettings.NonConvert_Watu_Flag = 1 And dep <= ConvData.ConvSettings.NonConvert_Watu Then
                For k = 1 To z_Haichi_W
                    Buf_HaichiData(k).STBSectionID = -1
                Next
                GoTo KK10
            End If

            ' A zero thickness is only reported. The section is still converted, with ATU 0.
            If dep = 0 Then
                ConvCommon.ConvLog.SecLog.SecErrorMes = ksATUZERO
                ConvCommon.ConvLog.AddSecLog(0)
            End If
            ' KIND starts as ksGENERAL and OIB as the section's wall_attributes; the isKai branch
            ' below replaces both.
            Tcl = ksGENERAL
            Tbz = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).wall_attributes
            ' The empty test must come first: InStr with an empty search string returns 1 for a
            ' non-empty list, so an empty attribute would otherwise pass the list test. InStr also
            ' matches substrings, so any value found anywhere inside ksTaisinBUZAILIST is kept as
            ' it is, not only a whole entry. Anything else becomes ksOther.
            If Tbz = "" Then Tbz = ksOther
            If InStr(ksTaisinBUZAILIST, Tbz) = 0 Then Tbz = ksOther

            ' isKai sections are classed ksIRREGULAR with OIB ksOther and raise the kind-2 write
            ' flag; all others raise the kind-1 flag. The same isKai value later decides which
            ' field sets are filled, compared and copied.
            If isKai Then
                wt16 = True
                Tcl = ksIRREGULAR
                Tbz = ksOther
            Else
                wSYU = True
            End If

            ' A fresh record per section means no field set for the previous section can leak into
            ' this section's comparison or copy.
            WallC = New FileFormat.WWWSTAxStructure()
            With WallC

                ' Fugo starts as the raw section name. It is rewritten after the bar data is read,
                ' and it may gain a letter during the duplicate check.
                .Fugo = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).name   ''•”Ş‹L†

                .KIND = Tcl    ' ì–Ú
                .OIB = Tbz    ' •”ˆ—pr
                .ATU = dep    ' w’è•Ç””ä

                Dim t1d As Integer = 0
                Dim t2d As Integer = 0
                Dim kg As String = ""
                ' Cleared per section so that a complete layout from the previous section cannot
                ' trigger the wrong BANG_CHK_AX_ADD call here.
                AddFlag = False

                ' Single-pass block: Loop Until 1 = 1 ends after the first pass, so the body runs
                ' exactly once per section.
                Do   ''
                    ' Without a bar arrangement the whole fill step is skipped. HTyp and all bar
                    ' fields stay as the new record left them, and BANG_CHK_AX_ADD is not called,
                    ' but the name check and the row append below still run.
                    If StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement IsNot Nothing Then    ''ŽÀ‚ÌŠçŽÎ®‚Å”z‹Ê¶¬‚·‚éê‡
                        Dim cou As Integer = 0
                        ' The isKai path fills six slots, T1 to T3 and Y1 to Y3, each with an OTEK
                        ' set and an ITEK set. The arrangement kinds are tested in a fixed order:
                        ' Single, Zigzag, Double_Net, Inside_And_Outside. Each kind that is
                        ' present overwrites HTyp, so the last one present decides the type until
                        ' the final checks of the Inside_And_Outside block.
                        If isKai Then
                            ' SYU is set only on this path. The duplicate comparison and the row
                            ' copy read it only for isKai records.
                            .SYU = ksBarberYU
                            If StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecSingle IsNot Nothing Then
                                .HTyp = ksTandanAV ' P’Pˆê
                                ' Entries are matched by pos: ksUpAV feeds the T slots and
                                ' ksLeftAV the Y slots. Other positions are ignored, and a later
                                ' entry with the same pos overwrites an earlier one.
                                cou = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecSingle.Count
                                For kk = 1 To cou
                                    If StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecSingle(kk - 1).pos = ksUpAV Then '  ã’[ 
                                        ' SeparateRebarName returning 2 means two diameter indexes, t1d
                                        ' and t2d, both into buzailist. Returning 1 means one
                                        ' index, t1d. Any other result leaves the KEI fields as
                                        ' they were, but the pitch is still taken. The indexes
                                        ' must lie within buzailist.
                                        Select Case ab.b.SeparateRebarName(StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecSingle(kk - 1).D, t1d, t2d)
                                            Case 2 ' AŒa
                                                .T1OTEK.KEI1 = buzailist(t1d)
                                                .T1OTEK.KEI2 = buzailist(t2d)
                                            Case 1 ' ’PŒa
                                                kg = buzailist(t1d)
                                                .T1OTEK.KEI1 = kg
                                                .T1OTEK.KEI2 = ""
                                        End Select
                                        .T1OTEK.PIT = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecSingle(kk - 1).pitch

                                        ' One T layout is spread over all three T slots, so slots
                                        ' 2 and 3 compare and copy equal to slot 1; the Y branch
                                        ' below does the same for Y1 to Y3. Single fills only the
                                        ' OTEK sets, so after Single alone every ITEK set stays
                                        ' empty.
                                        .T2OTEK.KEI1 = .T1OTEK.KEI1
                                        .T2OTEK.KEI2 = .T1OTEK.KEI2
                                        .T2OTEK.PIT = .T1OTEK.PIT

                                        .T3OTEK.KEI1 = .T1OTEK.KEI1
                                        .T3OTEK.KEI2 = .T1OTEK.KEI2
                                        .T3OTEK.PIT = .T1OTEK.PIT

                                    ElseIf StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecSingle(kk - 1).pos = ksLeftAV Then '  ¶’[
                                        Select Case ab.b.SeparateRebarName(StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecSingle(kk - 1).D, t1d, t2d)
                                            Case 2 ' AŒa
                                                ' Y1OTEK takes the ksLeftAV entry by the same
                                                ' diameter rules as the T branch.
                                                .Y1OTEK.KEI1 = buzailist(t1d)
                                                .Y1OTEK.KEI2 = buzailist(t2d)
                                            Case 1 ' ’PŒa
                                                kg = buzailist(t1d)
                                                .Y1OTEK.KEI1 = kg
                                                .Y1OTEK.KEI2 = ""
                                        End Select
                                        .Y1OTEK.PIT = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecSingle(kk - 1).pitch

                                        .Y2OTEK.KEI1 = .Y1OTEK.KEI1
                                        .Y2OTEK.KEI2 = .Y1OTEK.KEI2
                                        .Y2OTEK.PIT = .Y1OTEK.PIT

                                        .Y3OTEK.KEI1 = .Y1OTEK.KEI1
                                        .Y3OTEK.KEI2 = .Y1OTEK.KEI2
                                        .Y3OTEK.PIT = .Y1OTEK.PIT

                                    End If
                                Next kk
                            End If
                            ' Zigzag fills the OTEK slots exactly as Single does. Once all its
                            ' entries are read, it mirrors every OTEK slot into the matching ITEK
                            ' slot.
                            If StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecZigzag IsNot Nothing Then
                                .HTyp = ksZigZagAV ' ƒWƒOƒUƒOQd
                                cou = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecZigzag.Count
                                For kk = 1 To cou
                                    ' A ksUpAV entry here replaces whatever Single put into the T
                                    ' slots, since both write T1OTEK to T3OTEK.
                                    If StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecZigzag(kk - 1).pos = ksUpAV Then '  ã’[ 
                                        Select Case ab.b.SeparateRebarName(StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecZigzag(kk - 1).D, t1d, t2d)
                                            Case 2 ' AŒa
                                                .T1OTEK.KEI1 = buzailist(t1d)
                                                .T1OTEK.KEI2 = buzailist(t2d)
                                            Case 1 ' ’PŒa
                                                kg = buzailist(t1d)
                                                .T1OTEK.KEI1 = kg
                                                .T1OTEK.KEI2 = ""
                                        End Select
                                        .T1OTEK.PIT = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecZigzag(kk - 1).pitch

                                        .T2OTEK.KEI1 = .T1OTEK.KEI1
                                        .T2OTEK.KEI2 = .T1OTEK.KEI2
                                        .T2OTEK.PIT = .T1OTEK.PIT

                                        .T3OTEK.KEI1 = .T1OTEK.KEI1
                                        .T3OTEK.KEI2 = .T1OTEK.KEI2
                                        .T3OTEK.PIT = .T1OTEK.PIT

                                    ElseIf StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecZigzag(kk - 1).pos = ksLeftAV Then '  ¶’[
                                        Select Case ab.b.SeparateRebarName(StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecZigzag(kk - 1).D, t1d, t2d)
                                            Case 2 ' AŒa
                                                .Y1OTEK.KEI1 = buzailist(t1d)
                                                .Y1OTEK.KEI2 = buzailist(t2d)
                                            Case 1 ' ’PŒa
                                                kg = buzailist(t1d)
                                                .Y1OTEK.KEI1 = kg
                                                .Y1OTEK.KEI2 = ""
                                        End Select
                                        .Y1OTEK.PIT = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecZigzag(kk - 1).pitch

                                        .Y2OTEK.KEI1 = .Y1OTEK.KEI1
                                        .Y2OTEK.KEI2 = .Y1OTEK.KEI2
                                        .Y2OTEK.PIT = .Y1OTEK.PIT

                                        .Y3OTEK.KEI1 = .Y1OTEK.KEI1
                                        .Y3OTEK.KEI2 = .Y1OTEK.KEI2
                                        .Y3OTEK.PIT = .Y1OTEK.PIT
                                    End If
                                Next kk
                                ' Mirroring runs after all entries are read, so the ITEK slots get
                                ' the final OTEK values. That includes values left by the Single
                                ' block when Zigzag has no entry for that direction.
                                .T1ITEK.KEI1 = .T1OTEK.KEI1
                                .T1ITEK.KEI2 = .T1OTEK.KEI2
                                .T1ITEK.PIT = .T1OTEK.PIT
                                .T2ITEK.KEI1 = .T2OTEK.KEI1
                                .T2ITEK.KEI2 = .T2OTEK.KEI2
                                .T2ITEK.PIT = .T2OTEK.PIT
                                .T3ITEK.KEI1 = .T3OTEK.KEI1
                                .T3ITEK.KEI2 = .T3OTEK.KEI2
                                .T3ITEK.PIT = .T3OTEK.PIT

                                .Y1ITEK.KEI1 = .Y1OTEK.KEI1
                                .Y1ITEK.KEI2 = .Y1OTEK.KEI2
                                .Y1ITEK.PIT = .Y1OTEK.PIT
                                .Y2ITEK.KEI1 = .Y2OTEK.KEI1
                                .Y2ITEK.KEI2 = .Y2OTEK.KEI2
                                .Y2ITEK.PIT = .Y2OTEK.PIT
                                .Y3ITEK.KEI1 = .Y3OTEK.KEI1
                                .Y3ITEK.KEI2 = .Y3OTEK.KEI2
                                .Y3ITEK.PIT = .Y3OTEK.PIT

                            End If
                            ' Double_Net repeats the Zigzag handling, including the OTEK-to-ITEK
                            ' mirror; only the HTyp it sets differs.
                            If StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecDouble_Net IsNot Nothing Then
                                .HTyp = ksDoubleAxis ' “ïdŒü‚«
                                cou = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecDouble_Net.Count
                                For kk = 1 To cou
                                    If StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecDouble_Net(kk - 1).pos = ksUpAV Then '  ã’[ 
                                        Select Case ab.b.SeparateRebarName(StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecDouble_Net(kk - 1).D, t1d, t2d)
                                            Case 2 ' AŒa
                                                .T1OTEK.KEI1 = buzailist(t1d)
                                                .T1OTEK.KEI2 = buzailist(t2d)
                                            Case 1 ' ’PŒa
                                                kg = buzailist(t1d)
                                                .T1OTEK.KEI1 = kg
                                                .T1OTEK.KEI2 = ""
                                        End Select
                                        .T1OTEK.PIT = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecDouble_Net(kk - 1).pitch

                                        .T2OTEK.KEI1 = .T1OTEK.KEI1
                                        .T2OTEK.KEI2 = .T1OTEK.KEI2
                                        .T2OTEK.PIT = .T1OTEK.PIT

                                        .T3OTEK.KEI1 = .T1OTEK.KEI1
                                        .T3OTEK.KEI2 = .T1OTEK.KEI2
                                        .T3OTEK.PIT = .T1OTEK.PIT

                                    ElseIf StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecDouble_Net(kk - 1).pos = ksLeftAV Then '  ¶’[
                                        Select Case ab.b.SeparateRebarName(StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecDouble_Net(kk - 1).D, t1d, t2d)
                                            Case 2 ' AŒa
                                                .Y1OTEK.KEI1 = buzailist(t1d)
                                                .Y1OTEK.KEI2 = buzailist(t2d)
                                            Case 1 ' ’PŒa
                                                kg = buzailist(t1d)
                                                .Y1OTEK.KEI1 = kg
                                                .Y1OTEK.KEI2 = ""
                                        End Select
                                        .Y1OTEK.PIT = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecDouble_Net(kk - 1).pitch

                                        .Y2OTEK.KEI1 = .Y1OTEK.KEI1
                                        .Y2OTEK.KEI2 = .Y1OTEK.KEI2
                                        .Y2OTEK.PIT = .Y1OTEK.PIT

                                        .Y3OTEK.KEI1 = .Y1OTEK.KEI1
                                        .Y3OTEK.KEI2 = .Y1OTEK.KEI2
                                        .Y3OTEK.PIT = .Y1OTEK.PIT
                                    End If
                                Next kk
                                .T1ITEK.KEI1 = .T1OTEK.KEI1
                                .T1ITEK.KEI2 = .T1OTEK.KEI2
                                .T1ITEK.PIT = .T1OTEK.PIT
                                .T2ITEK.KEI1 = .T2OTEK.KEI1
                                .T2ITEK.KEI2 = .T2OTEK.KEI2
                                .T2ITEK.PIT = .T2OTEK.PIT
                                .T3ITEK.KEI1 = .T3OTEK.KEI1
                                .T3ITEK.KEI2 = .T3OTEK.KEI2
                                .T3ITEK.PIT = .T3OTEK.PIT

                                .Y1ITEK.KEI1 = .Y1OTEK.KEI1
                                .Y1ITEK.KEI2 = .Y1OTEK.KEI2
                                .Y1ITEK.PIT = .Y1OTEK.PIT
                                .Y2ITEK.KEI1 = .Y2OTEK.KEI1
                                .Y2ITEK.KEI2 = .Y2OTEK.KEI2
                                .Y2ITEK.PIT = .Y2OTEK.PIT
                                .Y3ITEK.KEI1 = .Y3OTEK.KEI1
                                .Y3ITEK.KEI2 = .Y3OTEK.KEI2
                                .Y3ITEK.PIT = .Y3OTEK.PIT

                            End If
                            ' Inside_And_Outside writes single slots instead of spreading one
                            ' value. pos picks the OTEK or ITEK set and the T or Y direction; pos2
                            ' picks the slot within it. Nothing entries are skipped before either
                            ' is read.
                            If StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecInside_And_Outside IsNot Nothing Then
                                .HTyp = ksInOutAV ' “àŠO“Ê
                                cou = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecInside_And_Outside.Count
                                For kk = 1 To cou
                                    If StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecInside_And_Outside(kk - 1) IsNot Nothing Then
                                        Dim kD As String = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecInside_And_Outside(kk - 1).D
                                        Dim kp As Double = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecInside_And_Outside(kk - 1).pitch
                                        ' The rebar string is split once per entry. kha carries
                                        ' the result into each slot branch below, with the same
                                        ' meaning for 2, 1 and other values as the Select Case
                                        ' calls above.
                                        Dim kha As Integer = ab.b.SeparateRebarName(kD, t1d, t2d)
                                        Dim kps As String = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecInside_And_Outside(kk - 1).pos
                                        ' pos mapping: ksInsideUpAV writes T OTEK slots,
                                        ' ksOutsideDownAV writes Y OTEK slots, ksInsideDownAV
                                        ' writes T ITEK slots and ksOutsideUpAV writes Y ITEK
                                        ' slots. Any other pos leaves the record untouched.
                                        Select Case kps  ''ˆÊ’u
                                            Case ksInsideUpAV ' “àŒü‚«ã’[ 
                                                Select Case StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecInside_And_Outside(kk - 1).pos2
                                                    ' ksTopAV fills slot 1 and copies it into slots 2
                                                    ' and 3, so entry order matters. Example: a ksDownAV
                                                    ' entry with pitch 150 followed by a ksTopAV entry
                                                    ' with pitch 200 leaves T3OTEK at 200. The reverse
                                                    ' order leaves T1 and T2 at 200 and T3 at 150.
                                                    Case ksTopAV
                                                        If kha = 2 Then
                                                            .T1OTEK.KEI1 = buzailist(t1d)
                                                            .T1OTEK.KEI2 = buzailist(t2d)
                                                        ElseIf kha = 1 Then
                                                            kg = buzailist(t1d)
                                                            .T1OTEK.KEI1 = kg
                                                            .T1OTEK.KEI2 = ""
                                                        End If
                                                        .T1OTEK.PIT = kp

                                                        .T2OTEK.KEI1 = .T1OTEK.KEI1
                                                        .T2OTEK.KEI2 = .T1OTEK.KEI2
                                                        .T2OTEK.PIT = .T1OTEK.PIT

                                                        .T3OTEK.KEI1 = .T1OTEK.KEI1
                                                        .T3OTEK.KEI2 = .T1OTEK.KEI2
                                                        .T3OTEK.PIT = .T1OTEK.PIT

                                                    ' ksDownAV sets only slot 3, and ksNaibuAV below
                                                    ' sets only slot 2; neither spreads its value.
                                                    Case ksDownAV
                                                        If kha = 2 Then
                                                            .T3OTEK.KEI1 = buzailist(t1d)
                                                            .T3OTEK.KEI2 = buzailist(t2d)
                                                        ElseIf kha = 1 Then
                                                            kg = buzailist(t1d)
                                                            .T3OTEK.KEI1 = kg
                                                            .T3OTEK.KEI2 = ""
                                                        End If
                                                        .T3OTEK.PIT = kp

                                                    Case ksNaibuAV
                                                        If kha = 2 Then
                                                            .T2OTEK.KEI1 = buzailist(t1d)
                                                            .T2OTEK.KEI2 = buzailist(t2d)
                                                        ElseIf kha = 1 Then
                                                            kg = buzailist(t1d)
                                                            .T2OTEK.KEI1 = kg
                                                            .T2OTEK.KEI2 = ""
                                                        End If
                                                        .T2OTEK.PIT = kp

                                                    ' ksOtherKeyAV sets slot 1 alone, without the spread
                                                    ' that ksTopAV performs. A pos2 value matching none
                                                    ' of the four cases writes nothing.
                                                    Case ksOtherKeyAV ' ‚»‚Ì‘¼
                                                        If kha = 2 Then
                                                            .T1OTEK.KEI1 = buzailist(t1d)
                                                            .T1OTEK.KEI2 = buzailist(t2d)
                                                        ElseIf kha = 1 Then
                                                            kg = buzailist(t1d)
                                                            .T1OTEK.KEI1 = kg
                                                            .T1OTEK.KEI2 = ""
                                                        End If
                                                        .T1OTEK.PIT = kp
                                                End Select

                                            ' Same slot rules, applied to the Y OTEK slots.
                                            Case ksOutsideDownAV ' ŠO‘¤‰º’[
                                                Select Case StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecInside_And_Outside(kk - 1).pos2
                                                    Case ksTopAV
                                                        If kha = 2 Then
                                                            .Y1OTEK.KEI1 = buzailist(t1d)
                                                            .Y1OTEK.KEI2 = buzailist(t2d)
                                                        ElseIf kha = 1 Then
                                                            kg = buzailist(t1d)
                                                            .Y1OTEK.KEI1 = kg
                                                            .Y1OTEK.KEI2 = ""
                                                        End If
                                                        .Y1OTEK.PIT = kp

                                                        .Y2OTEK.KEI1 = .Y1OTEK.KEI1
                                                        .Y2OTEK.KEI2 = .Y1OTEK.KEI2
                                                        .Y2OTEK.PIT = .Y1OTEK.PIT

                                                        .Y3OTEK.KEI1 = .Y1OTEK.KEI1
                                                        .Y3OTEK.KEI2 = .Y1OTEK.KEI2
                                                        .Y3OTEK.PIT = .Y1OTEK.PIT

                                                    Case ksDownAV
                                                        If kha = 2 Then
                                                            .Y3OTEK.KEI1 = buzailist(t1d)
                                                            .Y3OTEK.KEI2 = buzailist(t2d)
                                                        ElseIf kha = 1 Then
                                                            kg = buzailist(t1d)
                                                            .Y3OTEK.KEI1 = kg
                                                            .Y3OTEK.KEI2 = ""
                                                        End If
                                                        .Y3OTEK.PIT = kp

                                                    Case ksNaibuAV
                                                        If kha = 2 Then
                                                            .Y2OTEK.KEI1 = buzailist(t1d)
                                                            .Y2OTEK.KEI2 = buzailist(t2d)
                                                        ElseIf kha = 1 Then
                                                            kg = buzailist(t1d)
                                                            .Y2OTEK.KEI1 = kg
                                                            .Y2OTEK.KEI2 = ""
                                                        End If
                                                        .Y2OTEK.PIT = kp

                                                    Case ksOtherKeyAV ' ‚»‚Ì‘¼
                                                        If kha = 2 Then
                                                            .Y1OTEK.KEI1 = buzailist(t1d)
                                                            .Y1OTEK.KEI2 = buzailist(t2d)
                                                        ElseIf kha = 1 Then
                                                            kg = buzailist(t1d)
                                                            .Y1OTEK.KEI1 = kg
                                                            .Y1OTEK.KEI2 = ""
                                                        End If
                                                        .Y1OTEK.PIT = kp
                                                End Select

                                            ' Same slot rules, applied to the T ITEK slots.
                                            Case ksInsideDownAV ' “àg‰º’[
                                                Select Case StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecInside_And_Outside(kk - 1).pos2
                                                    Case ksTopAV
                                                        If kha = 2 Then
                                                            .T1ITEK.KEI1 = buzailist(t1d)
                                                            .T1ITEK.KEI2 = buzailist(t2d)
                                                        ElseIf kha = 1 Then
                                                            kg = buzailist(t1d)
                                                            .T1ITEK.KEI1 = kg
                                                            .T1ITEK.KEI2 = ""
                                                        End If
                                                        .T1ITEK.PIT = kp

                                                        .T2ITEK.KEI1 = .T1ITEK.KEI1
                                                        .T2ITEK.KEI2 = .T1ITEK.KEI2
                                                        .T2ITEK.PIT = .T1ITEK.PIT

                                                        .T3ITEK.KEI1 = .T1ITEK.KEI1
                                                        .T3ITEK.KEI2 = .T1ITEK.KEI2
                                                        .T3ITEK.PIT = .T1ITEK.PIT

                                                    Case ksDownAV
                                                        If kha = 2 Then
                                                            .T3ITEK.KEI1 = buzailist(t1d)
                                                            .T3ITEK.KEI2 = buzailist(t2d)
                                                        ElseIf kha = 1 Then
                                                            kg = buzailist(t1d)
                                                            .T3ITEK.KEI1 = kg
                                                            .T3ITEK.KEI2 = ""
                                                        End If
                                                        .T3ITEK.PIT = kp

                                                    Case ksNaibuAV
                                                        If kha = 2 Then
                                                            .T2ITEK.KEI1 = buzailist(t1d)
                                                            .T2ITEK.KEI2 = buzailist(t2d)
                                                        ElseIf kha = 1 Then
                                                            kg = buzailist(t1d)
                                                            .T2ITEK.KEI1 = kg
                                                            .T2ITEK.KEI2 = ""
                                                        End If
                                                        .T2ITEK.PIT = kp

                                                    Case ksOtherKeyAV ' ‚»‚Ì‘¼
                                                        If kha = 2 Then
                                                            .T1ITEK.KEI1 = buzailist(t1d)
                                                            .T1ITEK.KEI2 = buzailist(t2d)
                                                        ElseIf kha = 1 Then
                                                            kg = buzailist(t1d)
                                                            .T1ITEK.KEI1 = kg
                                                            .T1ITEK.KEI2 = ""
                                                        End If
                                                        .T1ITEK.PIT = kp
                                                End Select
                                            ' Same slot rules, applied to the Y ITEK slots.
                                            Case ksOutsideUpAV ' ŠO‘¤ã’[
                                                Select Case StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecInside_And_Outside(kk - 1).pos2
                                                    Case ksTopAV
                                                        If kha = 2 Then
                                                            .Y1ITEK.KEI1 = buzailist(t1d)
                                                            .Y1ITEK.KEI2 = buzailist(t2d)
                                                        ElseIf kha = 1 Then
                                                            kg = buzailist(t1d)
                                                            .Y1ITEK.KEI1 = kg
                                                            .Y1ITEK.KEI2 = ""
                                                        End If
                                                        .Y1ITEK.PIT = kp

                                                        .Y2ITEK.KEI1 = .Y1ITEK.KEI1
                                                        .Y2ITEK.KEI2 = .Y1ITEK.KEI2
                                                        .Y2ITEK.PIT = .Y1ITEK.PIT

                                                        .Y3ITEK.KEI1 = .Y1ITEK.KEI1
                                                        .Y3ITEK.KEI2 = .Y1ITEK.KEI2
                                                        .Y3ITEK.PIT = .Y1ITEK.PIT

                                                    Case ksDownAV
                                                        If kha = 2 Then
                                                            .Y3ITEK.KEI1 = buzailist(t1d)
                                                            .Y3ITEK.KEI2 = buzailist(t2d)
                                                        ElseIf kha = 1 Then
                                                            kg = buzailist(t1d)
                                                            .Y3ITEK.KEI1 = kg
                                                            .Y3ITEK.KEI2 = ""
                                                        End If
                                                        .Y3ITEK.PIT = kp

                                                    Case ksNaibuAV
                                                        If kha = 2 Then
                                                            .Y2ITEK.KEI1 = buzailist(t1d)
                                                            .Y2ITEK.KEI2 = buzailist(t2d)
                                                        ElseIf kha = 1 Then
                                                            kg = buzailist(t1d)
                                                            .Y2ITEK.KEI1 = kg
                                                            .Y2ITEK.KEI2 = ""
                                                        End If
                                                        .Y2ITEK.PIT = kp

                                                    Case ksOtherKeyAV ' ‚»‚Ì‘¼
                                                        If kha = 2 Then
                                                            .Y1ITEK.KEI1 = buzailist(t1d)
                                                            .Y1ITEK.KEI2 = buzailist(t2d)
                                                        ElseIf kha = 1 Then
                                                            kg = buzailist(t1d)
                                                            .Y1ITEK.KEI1 = kg
                                                            .Y1ITEK.KEI2 = ""
                                                        End If
                                                        .Y1ITEK.PIT = kp
                                                End Select
                                        End Select
                                    End If
                                Next kk
                                ''---- ‚¤‚¿‘¤‚¶‚«‚è‰çŽÎ®‚ª–³‚¢ê‡‚ÍAƒ_ƒuƒ‹“Ê‚É”»’f
                                If .T1ITEK.KEI1 = "" AndAlso _
                                   .T1ITEK.KEI2 = "" AndAlso _
                                   .T1ITEK.PIT = 0 AndAlso _
                                   .T2ITEK.KEI1 = "" AndAlso _
                                   .T2ITEK.KEI2 = "" AndAlso _
                                   .T2ITEK.PIT = 0 AndAlso _
                                   .T3ITEK.KEI1 = "" AndAlso _
                                   .T3ITEK.KEI2 = "" AndAlso _
                                   .T3ITEK.PIT = 0 AndAlso _
                                   .Y1ITEK.KEI1 = "" AndAlso _
                                   .Y1ITEK.KEI2 = "" AndAlso _
                                   .Y1ITEK.PIT = 0 AndAlso _
                                   .Y2ITEK.KEI1 = "" AndAlso _
                                   .Y2ITEK.KEI2 = "" AndAlso _
                                   .Y2ITEK.PIT = 0 AndAlso _
                                   .Y3ITEK.KEI1 = "" AndAlso _
                                   .Y3ITEK.KEI2 = "" AndAlso _
                                   .Y3ITEK.PIT = 0 Then
                                    ' Reached only on the Inside_And_Outside path, after all its
                                    ' entries. When no ITEK field in either direction received a
                                    ' value, the record is reclassified as ksTandanAV.
                                    .HTyp = ksTandanAV ' ‚Í‚¤‚¿‘¤‚¾‚¯‚É
                                End If
                                ''---- ‚Ü‚Æ‚ß‚Ì”»’f
                                If .HTyp <> ksTandanAV AndAlso _
                                   .T1ITEK.KEI1 = .T1OTEK.KEI1 AndAlso .T1ITEK.KEI2 = .T1OTEK.KEI2 AndAlso .T1ITEK.PIT = .T1OTEK.PIT AndAlso _
                                   .T2ITEK.KEI1 = .T2OTEK.KEI1 AndAlso .T2ITEK.KEI2 = .T2OTEK.KEI2 AndAlso .T2ITEK.PIT = .T2OTEK.PIT AndAlso _
                                   .T3ITEK.KEI1 = .T3OTEK.KEI1 AndAlso .T3ITEK.KEI2 = .T3OTEK.KEI2 AndAlso .T3ITEK.PIT = .T3OTEK.PIT AndAlso _
                                   .Y1ITEK.KEI1 = .Y1OTEK.KEI1 AndAlso .Y1ITEK.KEI2 = .Y1OTEK.KEI2 AndAlso .Y1ITEK.PIT = .Y1OTEK.PIT AndAlso _
                                   .Y2ITEK.KEI1 = .Y2OTEK.KEI1 AndAlso .Y2ITEK.KEI2 = .Y2OTEK.KEI2 AndAlso .Y2ITEK.PIT = .Y2OTEK.PIT AndAlso _
                                   .Y3ITEK.KEI1 = .Y3OTEK.KEI1 AndAlso .Y3ITEK.KEI2 = .Y3OTEK.KEI2 AndAlso .Y3ITEK.PIT = .Y3OTEK.PIT Then
                                    ' When the type is not ksTandanAV and every ITEK slot equals
                                    ' its OTEK slot in KEI1, KEI2 and PIT, the record becomes
                                    ' ksDoubleAxis. The ITEK-empty test runs first, so a record
                                    ' whose ITEK and OTEK sets are both empty ends as ksTandanAV.
                                    .HTyp = ksDoubleAxis ' “ïdŒü‚«‚É•ÏX
                                End If
                            End If
                        Else
                            ' Non-isKai path, using the single sets TOTEK, TITEK, YOTEK and YITEK.
                            ' sw(1) records the kind that last supplied a T value and sw(2) the
                            ' kind that last supplied a Y value, coded 0 none, 1 Single, 2 Zigzag,
                            ' 3 Double_Net, 4 Inside_And_Outside. sw(0) is never used.
                            Dim sw(2) As Integer
                            sw(1) = 0
                            sw(2) = 0
                            ' The same fixed order applies here: each kind that is present
                            ' overwrites HTyp, even when none of its entries matches a pos.
                            If StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecSingle IsNot Nothing Then
                                .HTyp = ksTandanAV ' P’Pˆê
                                cou = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecSingle.Count
                                For kk = 1 To cou
                                    ' Unlike the isKai path, Nothing entries are skipped on this
                                    ' path before their pos is read.
                                    If StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecSingle(kk - 1) IsNot Nothing Then
                                        If StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecSingle(kk - 1).pos = ksUpAV Then '  ã’[ 
                                            ' ksUpAV marks the T direction as Single and fills
                                            ' TOTEK; ksLeftAV below does the same for Y with
                                            ' YOTEK. Single fills only the OTEK sets.
                                            sw(1) = 1
                                            Select Case ab.b.SeparateRebarName(StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecSingle(kk - 1).D, t1d, t2d)
                                                Case 2 ' AŒa
                                                    .TOTEK.KEI1 = buzailist(t1d)
                                                    .TOTEK.KEI2 = buzailist(t2d)
                                                Case 1 ' ’PŒa
                                                    kg = buzailist(t1d)
                                                    .TOTEK.KEI1 = kg
                                                    .TOTEK.KEI2 = ""
                                            End Select
                                            .TOTEK.PIT = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecSingle(kk - 1).pitch

                                        ElseIf StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecSingle(kk - 1).pos = ksLeftAV Then '  ¶’[
                                            sw(2) = 1
                                            Select Case ab.b.SeparateRebarName(StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecSingle(kk - 1).D, t1d, t2d)
                                                Case 2 ' AŒa
                                                    .YOTEK.KEI1 = buzailist(t1d)
                                                    .YOTEK.KEI2 = buzailist(t2d)
                                                Case 1 ' ’PŒa
                                                    kg = buzailist(t1d)
                                                    .YOTEK.KEI1 = kg
                                                    .YOTEK.KEI2 = ""
                                            End Select
                                            .YOTEK.PIT = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecSingle(kk - 1).pitch

                                        End If
                                    End If
                                Next kk
                            End If
                            ' Zigzag overwrites HTyp, and it overwrites TOTEK and YOTEK for the
                            ' positions it has, marking those directions with code 2.
                            If StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecZigzag IsNot Nothing Then
                                .HTyp = ksZigZagAV ' ƒWƒOƒUƒOQd
                                cou = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecZigzag.Count
                                For kk = 1 To cou
                                    If StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecZigzag(kk - 1) IsNot Nothing Then
                                        If StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecZigzag(kk - 1).pos = ksUpAV Then '  ã’[ 
                                            sw(1) = 2
                                            Select Case ab.b.SeparateRebarName(StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecZigzag(kk - 1).D, t1d, t2d)
                                                Case 2 ' AŒa
                                                    .TOTEK.KEI1 = buzailist(t1d)
                                                    .TOTEK.KEI2 = buzailist(t2d)
                                                Case 1 ' ’PŒa
                                                    kg = buzailist(t1d)
                                                    .TOTEK.KEI1 = kg
                                                    .TOTEK.KEI2 = ""
                                            End Select
                                            .TOTEK.PIT = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecZigzag(kk - 1).pitch

                                        ElseIf StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecZigzag(kk - 1).pos = ksLeftAV Then '  ¶’[
                                            sw(2) = 2
                                            Select Case ab.b.SeparateRebarName(StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecZigzag(kk - 1).D, t1d, t2d)
                                                Case 2 ' AŒa
                                                    .YOTEK.KEI1 = buzailist(t1d)
                                                    .YOTEK.KEI2 = buzailist(t2d)
                                                Case 1 ' ’PŒa
                                                    kg = buzailist(t1d)
                                                    .YOTEK.KEI1 = kg
                                                    .YOTEK.KEI2 = ""
                                            End Select
                                            .YOTEK.PIT = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecZigzag(kk - 1).pitch

                                        End If
                                    End If
                                Next kk
                                ' ITEK copies OTEK after the entries, so values left by Single are
                                ' copied too when Zigzag lacks that pos.
                                .TITEK.KEI1 = .TOTEK.KEI1
                                .TITEK.KEI2 = .TOTEK.KEI2
                                .TITEK.PIT = .TOTEK.PIT

                                .YITEK.KEI1 = .YOTEK.KEI1
                                .YITEK.KEI2 = .YOTEK.KEI2
                                .YITEK.PIT = .YOTEK.PIT
                            End If
                            ' Double_Net does the same with code 3, overwriting whatever Single or
                            ' Zigzag set for the positions it has.
                            If StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecDouble_Net IsNot Nothing Then
                                .HTyp = ksDoubleAxis ' “ïdŒü‚«
                                cou = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecDouble_Net.Count
                                For kk = 1 To cou
                                    If StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecDouble_Net(kk - 1) IsNot Nothing Then
                                        If StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecDouble_Net(kk - 1).pos = ksUpAV Then '  ã’[ 
                                            sw(1) = 3
                                            Select Case ab.b.SeparateRebarName(StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecDouble_Net(kk - 1).D, t1d, t2d)
                                                Case 2 ' AŒa
                                                    .TOTEK.KEI1 = buzailist(t1d)
                                                    .TOTEK.KEI2 = buzailist(t2d)
                                                Case 1 ' ’PŒa
                                                    kg = buzailist(t1d)
                                                    .TOTEK.KEI1 = kg
                                                    .TOTEK.KEI2 = ""
                                            End Select
                                            .TOTEK.PIT = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecDouble_Net(kk - 1).pitch

                                        ElseIf StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecDouble_Net(kk - 1).pos = ksLeftAV Then '  ¶’[
                                            sw(2) = 3
                                            Select Case ab.b.SeparateRebarName(StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecDouble_Net(kk - 1).D, t1d, t2d)
                                                Case 2 ' AŒa
                                                    .YOTEK.KEI1 = buzailist(t1d)
                                                    .YOTEK.KEI2 = buzailist(t2d)
                                                Case 1 ' ’PŒa
                                                    kg = buzailist(t1d)
                                                    .YOTEK.KEI1 = kg
                                                    .YOTEK.KEI2 = ""
                                            End Select
                                            .YOTEK.PIT = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecDouble_Net(kk - 1).pitch

                                        End If
                                    End If
                                Next kk
                                .TITEK.KEI1 = .TOTEK.KEI1
                                .TITEK.KEI2 = .TOTEK.KEI2
                                .TITEK.PIT = .TOTEK.PIT

                                .YITEK.KEI1 = .YOTEK.KEI1
                                .YITEK.KEI2 = .YOTEK.KEI2
                                .YITEK.PIT = .YOTEK.PIT
                            End If
                            ' Inside_And_Outside marks T with 4 for ksInsideDownAV (TITEK) and
                            ' ksInsideUpAV (TOTEK), and Y with 4 for ksOutsideUpAV (YITEK) and
                            ' ksOutsideDownAV (YOTEK). Unlike Zigzag and Double_Net, it does not
                            ' mirror OTEK into ITEK.
                            If StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecInside_And_Outside IsNot Nothing Then
                                .HTyp = ksInOutAV ' “àŠO“Ê
                                cou = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecInside_And_Outside.Count
                                For kk = 1 To cou
                                    If StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecInside_And_Outside(kk - 1) IsNot Nothing Then
                                        If StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecInside_And_Outside(kk - 1).pos = ksInsideDownAV Then
                                            sw(1) = 4
                                            Select Case ab.b.SeparateRebarName(StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecInside_And_Outside(kk - 1).D, t1d, t2d)
                                                Case 2 ' AŒa
                                                    .TITEK.KEI1 = buzailist(t1d)
                                                    .TITEK.KEI2 = buzailist(t2d)
                                                Case 1 ' ’PŒa
                                                    kg = buzailist(t1d)
                                                    .TITEK.KEI1 = kg
                                                    .TITEK.KEI2 = ""
                                            End Select
                                            .TITEK.PIT = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecInside_And_Outside(kk - 1).pitch

                                        ElseIf StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecInside_And_Outside(kk - 1).pos = ksInsideUpAV Then
                                            sw(1) = 4
                                            Select Case ab.b.SeparateRebarName(StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecInside_And_Outside(kk - 1).D, t1d, t2d)
                                                Case 2 ' AŒa
                                                    .TOTEK.KEI1 = buzailist(t1d)
                                                    .TOTEK.KEI2 = buzailist(t2d)
                                                Case 1 ' ’PŒa
                                                    kg = buzailist(t1d)
                                                    .TOTEK.KEI1 = kg
                                                    .TOTEK.KEI2 = ""
                                            End Select
                                            .TOTEK.PIT = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecInside_And_Outside(kk - 1).pitch

                                        ElseIf StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecInside_And_Outside(kk - 1).pos = ksOutsideUpAV Then
                                            sw(2) = 4
                                            Select Case ab.b.SeparateRebarName(StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecInside_And_Outside(kk - 1).D, t1d, t2d)
                                                Case 2 ' AŒa
                                                    .YITEK.KEI1 = buzailist(t1d)
                                                    .YITEK.KEI2 = buzailist(t2d)
                                                Case 1 ' ’PŒa
                                                    kg = buzailist(t1d)
                                                    .YITEK.KEI1 = kg
                                                    .YITEK.KEI2 = ""
                                            End Select
                                            .YITEK.PIT = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecInside_And_Outside(kk - 1).pitch

                                        ElseIf StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecInside_And_Outside(kk - 1).pos = ksOutsideDownAV Then
                                            sw(2) = 4
                                            Select Case ab.b.SeparateRebarName(StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecInside_And_Outside(kk - 1).D, t1d, t2d)
                                                Case 2 ' AŒa
                                                    .YOTEK.KEI1 = buzailist(t1d)
                                                    .YOTEK.KEI2 = buzailist(t2d)
                                                Case 1 ' ’PŒa
                                                    kg = buzailist(t1d)
                                                    .YOTEK.KEI1 = kg
                                                    .YOTEK.KEI2 = ""
                                            End Select
                                            .YOTEK.PIT = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecInside_And_Outside(kk - 1).pitch

                                        End If
                                    End If
                                Next kk
                            End If
                            ' HTyp is non-empty only when at least one arrangement kind was
                            ' present. When the T and Y codes differ, the record takes the type of
                            ' the higher code and a warning names both sides. Example: Double_Net
                            ' supplies T (code 3), and an Inside_And_Outside list whose entries
                            ' match none of its four positions leaves Y at 0 but HTyp at
                            ' ksInOutAV. sm is then 3, and HTyp goes back to ksDoubleAxis.
                            If .HTyp <> "" Then
                                If sw(1) <> sw(2) Then
                                    '--- Šù‘¶‰çŽÎ®@•s‘µ‰Œw“™ ŒxOŒð4‚É‚æ‚éƒG[ˆ—
                                    Dim ss1 As String = ""
                                    Dim ss2 As String = ""
                                    ' Each side's code becomes a display name for the message;
                                    ' code 0 uses ksEtcAV.
                                    Select Case sw(1)
                                        Case 0
                                            ss1 = ksEtcAV
                                        Case 1
                                            ss1 = ksTandanName
                                        Case 2
                                            ss1 = ksZigZagName
                                        Case 3
                                            ss1 = ksUpDownAV
                                        Case 4
                                            ss1 = ksInsideOutSideAV
                                    End Select
                                    Select Case sw(2)
                                        Case 0
                                            ss2 = ksEtcAV
                                        Case 1
                                            ss2 = ksTandanName
                                        Case 2
                                            ss2 = ksZigZagName
                                        Case 3
                                            ss2 = ksUpDownAV
                                        Case 4
                                            ss2 = ksInsideOutSideAV
                                    End Select
                                    Dim sm As Integer = 0
                                    Dim ss As String = ""
                                    ' sm is the larger code, so the higher-numbered kind wins.
                                    ' Example: codes 1 and 4 give ksInOutAV with ksInsideOutSideAV
                                    ' as the name.
                                    If sw(1) > sw(2) Then sm = sw(1) Else sm = sw(2)
                                    Select Case sm
                                        Case 1
                                            .HTyp = ksTandanAV ' ‚Í‚¤‚¿‘¤‚¾‚¯‚É
                                            ss = ksTandanName
                                        Case 2
                                            .HTyp = ksZigZagAV ' ƒWƒOƒUƒOQd
                                            ss = ksZigZagName
                                        Case 3
                                            .HTyp = ksDoubleAxis ' “ïdŒü‚«@‚É•ÏX
                                            ss = ksUpDownAV
                                        Case 4
                                            .HTyp = ksInOutAV ' “àŠO“Ê
                                            ss = ksInsideOutSideAV
                                    End Select
                                    ' The warning combines the two side names and the chosen type
                                    ' name and is logged against this section's SecLog.
                                    ConvCommon.ConvLog.SecLog.SecErrorMes = ksJYOUKENNO & ss1 & ksHUHEIWA & ss2 & ksKISOKU10 & ss & ksHEN
                                    Call ConvCommon.ConvLog.AddSecLog(0)
                                End If
                            End If
                            ' Cross-sectional-area entries are only reported, never stored in
                            ' WallC. tx takes the last ksUpAV entry and ty the last ksLeftAV
                            ' entry. Either stays empty when absent, and the message is logged
                            ' even then.
                            If StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecCross_Sectional_Area IsNot Nothing Then
                                Dim tx As String = ""
                                Dim ty As String = ""
                                cou = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecCross_Sectional_Area.Count
                                For kk = 1 To cou

                                    If StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecCross_Sectional_Area(kk - 1).pos = ksUpAV Then
                                        tx = ksKAIMENSEKI & StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecCross_Sectional_Area(kk - 1).A & ksDOT5 & StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecCross_Sectional_Area(kk - 1).pitch & ksMMTO5
                                    ElseIf StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecCross_Sectional_Area(kk - 1).pos = ksLeftAV Then
                                        ty = ksKAIMENSEKI & StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecCross_Sectional_Area(kk - 1).A & ksDOT5 & StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecCross_Sectional_Area(kk - 1).pitch & ksMMTO5
                                    End If
                                Next kk
                                ConvCommon.ConvLog.SecLog.SecErrorMes = ksCrossArea & tx & ksHUHEIWA & ty
                                Call ConvCommon.ConvLog.AddSecLog(0)
                                AddFlag = False
                            End If
                            ' The section's own Open_Wall entries fill OpenTTEK, OpenYTEK and
                            ' OpenNTEK by pos. A later entry with the same pos replaces an earlier
                            ' one.
                            If StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecOpen_Wall IsNot Nothing Then
                                Dim OpenCou As Integer = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecOpen_Wall.Count
                                Dim kki As Integer

                                For kki = 1 To OpenCou
                                    If StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecOpen_Wall(kki - 1) IsNot Nothing Then
                                        If StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecOpen_Wall(kki - 1).pos = ksUpAV Then
                                            .OpenTTEK.KEI = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecOpen_Wall(kki - 1).D
                                            .OpenTTEK.NUM = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecOpen_Wall(kki - 1).count
                                        End If
                                        If StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecOpen_Wall(kki - 1).pos = ksLeftAV Then
                                            .OpenYTEK.KEI = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecOpen_Wall(kki - 1).D
                                            .OpenYTEK.NUM = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecOpen_Wall(kki - 1).count
                                        End If
                                        If StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecOpen_Wall(kki - 1).pos = ksTisincenterlineAV Then
                                            .OpenNTEK.KEI = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecOpen_Wall(kki - 1).D
                                            .OpenNTEK.NUM = StbDocument.StbModel.StbSections.StbSecWalls_RC(W_z - 1).StbSecBar_Arrangement.StbSecOpen_Wall(kki - 1).count
                                        End If
                                    End If
                                Next kki
                            End If
                            ' Opening sections referenced by the members placed with this section
                            ' can replace those values. STBHaichiInd is used as a zero-based index
                            ' into StbWalls, the same index the KK10 mapping relies on.
                            If StbDocument.StbModel.StbSections.StbSecOpens_RC IsNot Nothing Then
                                For k = 1 To z_Haichi_W
                                    Dim jj As Integer = Buf_HaichiData(k).STBHaichiInd
                                    If StbDocument.StbModel.StbMembers.StbWalls(jj).StbOpens IsNot Nothing Then
                                        For kk = 1 To StbDocument.StbModel.StbMembers.StbWalls(jj).StbOpens.Count
                                            Dim OpenCou As Integer
                                            Dim jjj As Integer
                                            For jjj = 1 To StbDocument.StbModel.StbSections.StbSecOpens_RC.Count
                                                ' A member's opening is used only when its
                                                ' id_section equals the id of an RC opening section
                                                ' that has a bar arrangement with Open_Wall data.
                                                If StbDocument.StbModel.StbMembers.StbWalls(jj).StbOpens(kk - 1).id_section = StbDocument.StbModel.StbSections.StbSecOpens_RC(jjj - 1).id AndAlso _
                                                   StbDocument.StbModel.StbSections.StbSecOpens_RC(jjj - 1).StbSecBar_Arrangement IsNot Nothing AndAlso _
                                                   StbDocument.StbModel.StbSections.StbSecOpens_RC(jjj - 1).StbSecBar_Arrangement.StbSecOpen_Wall IsNot Nothing Then
                                                    Dim kki As Integer
                                                    OpenCou = StbDocument.StbModel.StbSections.StbSecOpens_RC(jjj - 1).StbSecBar_Arrangement.StbSecOpen_Wall.Count
                                                    For kki = 1 To OpenCou
                                                        If StbDocument.StbModel.StbSections.StbSecOpens_RC(jjj - 1).StbSecBar_Arrangement.StbSecOpen_Wall(kki - 1).pos = ksUpAV Then
                                                            ' Positions are matched with ElseIf here, so each
                                                            ' entry writes at most one of the three opening
                                                            ' fields.
                                                            .OpenTTEK.KEI = StbDocument.StbModel.StbSections.StbSecOpens_RC(jjj - 1).StbSecBar_Arrangement.StbSecOpen_Wall(kki - 1).D
                                                            .OpenTTEK.NUM = StbDocument.StbModel.StbSections.StbSecOpens_RC(jjj - 1).StbSecBar_Arrangement.StbSecOpen_Wall(kki - 1).count
                                                        ElseIf StbDocument.StbModel.StbSections.StbSecOpens_RC(jjj - 1).StbSecBar_Arrangement.StbSecOpen_Wall(kki - 1).pos = ksLeftAV Then
                                                            .OpenYTEK.KEI = StbDocument.StbModel.StbSections.StbSecOpens_RC(jjj - 1).StbSecBar_Arrangement.StbSecOpen_Wall(kki - 1).D
                                                            .OpenYTEK.NUM = StbDocument.StbModel.StbSections.StbSecOpens_RC(jjj - 1).StbSecBar_Arrangement.StbSecOpen_Wall(kki - 1).count
                                                        ElseIf StbDocument.StbModel.StbSections.StbSecOpens_RC(jjj - 1).StbSecBar_Arrangement.StbSecOpen_Wall(kki - 1).pos = ksTisincenterlineAV Then
                                                            .OpenNTEK.KEI = StbDocument.StbModel.StbSections.StbSecOpens_RC(jjj - 1).StbSecBar_Arrangement.StbSecOpen_Wall(kki - 1).D
                                                            .OpenNTEK.NUM = StbDocument.StbModel.StbSections.StbSecOpens_RC(jjj - 1).StbSecBar_Arrangement.StbSecOpen_Wall(kki - 1).count
                                                        End If
                                                    Next
                                                    ' The first matching opening ends all four search
                                                    ' loops at once, so later placements and openings
                                                    ' are not examined. Its values overwrite the
                                                    ' section's own values only for the positions it
                                                    ' has.
                                                    GoTo KKK
                                                End If
                                            Next jjj
                                        Next kk
                                    End If
                                Next k
                            End If
KKK:
                            ''wŽ†^‚Û•ÌŠJ‚Ì“üŒû‚ª‚Ü‚Æ‚ß‚ç‚ê‚È‚¢‚Æ‚«‚Ì”»’f
                            If .TOTEK.KEI1 <> "" And .TOTEK.PIT > 0 And _
                               .YOTEK.KEI1 <> "" And .YOTEK.PIT > 0 Then
                                ' Complete means TOTEK and YOTEK both have KEI1 and a pitch above
                                ' 0. Example: TOTEK with a diameter and pitch 200, but YOTEK with
                                ' pitch 0, stays incomplete.
                                AddFlag = True
                            End If

                            ''ŽyÅ§^‚Ì‹È‚ª‚èA—@‚ç‚¿
                            If AddFlag = False Then
                                ' An incomplete layout always goes to BANG_CHK_AX_ADD with False.
                                ' A complete layout goes with True only when none of the three
                                ' opening fields holds both a diameter and a count. A complete
                                ' layout with opening data makes no call. j is the WallS row whose
                                ' UseFlag equals SqlQueryText.UseFlagOn, or -1 when there is none.
                                Call BANG_CHK_AX_ADD(j, WallS, WallC, False) ' šX
                            Else
                                If (.OpenTTEK.KEI = "" Or .OpenTTEK.NUM = 0) And _
                                   (.OpenYTEK.KEI = "" Or .OpenYTEK.NUM = 0) And _
                                   (.OpenNTEK.KEI = "" Or .OpenNTEK.NUM = 0) Then
                                    Call BANG_CHK_AX_ADD(j, WallS, WallC, True) ' šX
                                End If

                            End If
                        End If
                    End If
                Loop Until 1 = 1
                'šXŒpŽü‚Ì–¼Ì‚ÉƒAƒ‹ƒtƒ@ƒx[ƒg‚Ì•t‰Á
                'šXBASIC‚Ì–¼Ì‚Ì‚w‚P‚P‚``‚Ì‚`‚ðƒAƒ‹ƒtƒ@ƒx[ƒg‚É‚·‚é
                .Fugo = NameChangeAddAlphabet(.Fugo)
                ' The story-name call with False runs only when IsReWriteID held for the whole
                ' wall scan, and it runs after NameChangeAddAlphabet has rewritten Fugo.
                If IsReWriteID Then
                    Call FromSTB14.userStoryname2(.Fugo, False)
                End If
                'šXBASIC‚Ì–¼ÌˆÙ‚Ì‚W‚X‚Pˆø“Š‚Í‚Ü‚Æ‚ß‚é‚Æ‚«‚ÌƒAƒ‹ƒtƒ@ƒx[ƒg•t‰Á‚ÍA”e”‚ÌƒJƒEƒ“ƒg
                For k = 1 To z_Haichi_W
                    ' Every placement of this section gets the adjusted name. A rename below may
                    ' replace it again.
                    Buf_HaichiData(k).DefFugo = .Fugo
                Next k

                ' ch counts renames for this section. wfugo keeps the name before any letter, so
                ' letters go onto the base name and never stack.
                Dim ch As Integer = 0
                Dim adkakunin_flag As Boolean = False
                Dim wfugo As String = .Fugo

                ' Cleared so that the log call after the loop fires only when a rename message was
                ' set inside it.
                ConvCommon.ConvLog.SecLog.SecErrorMes = ""
                ' Every earlier wall row is checked. A same-named row with identical contents
                ' means this section equals that row: placements point at it and no row is added.
                ' A same-named row with any difference renames this section. Example: base W1
                ' meeting a differing W1 becomes W1a. If a differing W1a comes later in the list,
                ' it becomes W1b, since .Fugo now reads W1a and the next letter goes onto wfugo.
                For W_ban As Integer = 1 To ad         ' ”»’f
                    ' The name test uses the current .Fugo, which changes after each rename, so
                    ' later rows are compared against the latest name.
                    If WallS14(W_ban).Fugo = .Fugo Then
                        If WallS14(W_ban).KIND = .KIND AndAlso _
                           WallS14(W_ban).OIB = .OIB AndAlso _
                           WallS14(W_ban).ATU = .ATU AndAlso _
                           WallS14(W_ban).HTyp = .HTyp Then
                            ' The field set compared follows this section's isKai: the six slots
                            ' and SYU for isKai, the four single sets and the three opening sets
                            ' otherwise. KIND, OIB, ATU and HTyp must match in both cases.
                            If isKai Then
                                If WallS14(W_ban).SYU = .SYU AndAlso _
                                   WallS14(W_ban).T1OTEK.KEI1 = .T1OTEK.KEI1 AndAlso _
                                   WallS14(W_ban).T1OTEK.KEI2 = .T1OTEK.KEI2 AndAlso _
                                   WallS14(W_ban).T1OTEK.PIT = .T1OTEK.PIT AndAlso _
                                   WallS14(W_ban).T2OTEK.KEI1 = .T2OTEK.KEI1 AndAlso _
                                   WallS14(W_ban).T2OTEK.KEI2 = .T2OTEK.KEI2 AndAlso _
                                   WallS14(W_ban).T2OTEK.PIT = .T2OTEK.PIT AndAlso _
                                   WallS14(W_ban).T3OTEK.KEI1 = .T3OTEK.KEI1 AndAlso _
                                   WallS14(W_ban).T3OTEK.KEI2 = .T3OTEK.KEI2 AndAlso _
                                   WallS14(W_ban).T3OTEK.PIT = .T3OTEK.PIT AndAlso _
                                   WallS14(W_ban).Y1OTEK.KEI1 = .Y1OTEK.KEI1 AndAlso _
                                   WallS14(W_ban).Y1OTEK.KEI2 = .Y1OTEK.KEI2 AndAlso _
                                   WallS14(W_ban).Y1OTEK.PIT = .Y1OTEK.PIT AndAlso _
                                   WallS14(W_ban).Y2OTEK.KEI1 = .Y2OTEK.KEI1 AndAlso _
                                   WallS14(W_ban).Y2OTEK.KEI2 = .Y2OTEK.KEI2 AndAlso _
                                   WallS14(W_ban).Y2OTEK.PIT = .Y2OTEK.PIT AndAlso _
                                   WallS14(W_ban).Y3OTEK.KEI1 = .Y3OTEK.KEI1 AndAlso _
                                   WallS14(W_ban).Y3OTEK.KEI2 = .Y3OTEK.KEI2 AndAlso _
                                   WallS14(W_ban).Y3OTEK.PIT = .Y3OTEK.PIT AndAlso _
                                   WallS14(W_ban).T1ITEK.KEI1 = .T1ITEK.KEI1 AndAlso _
                                   WallS14(W_ban).T1ITEK.KEI2 = .T1ITEK.KEI2 AndAlso _
                                   WallS14(W_ban).T1ITEK.PIT = .T1ITEK.PIT AndAlso _
                                   WallS14(W_ban).T2ITEK.KEI1 = .T2ITEK.KEI1 AndAlso _
                                   WallS14(W_ban).T2ITEK.KEI2 = .T2ITEK.KEI2 AndAlso _
                                   WallS14(W_ban).T2ITEK.PIT = .T2ITEK.PIT AndAlso _
                                   WallS14(W_ban).T3ITEK.KEI1 = .T3ITEK.KEI1 AndAlso _
                                   WallS14(W_ban).T3ITEK.KEI2 = .T3ITEK.KEI2 AndAlso _
                                   WallS14(W_ban).T3ITEK.PIT = .T3ITEK.PIT AndAlso _
                                   WallS14(W_ban).Y1ITEK.KEI1 = .Y1ITEK.KEI1 AndAlso _
                                   WallS14(W_ban).Y1ITEK.KEI2 = .Y1ITEK.KEI2 AndAlso _
                                   WallS14(W_ban).Y1ITEK.PIT = .Y1ITEK.PIT AndAlso _
                                   WallS14(W_ban).Y2ITEK.KEI1 = .Y2ITEK.KEI1 AndAlso _
                                   WallS14(W_ban).Y2ITEK.KEI2 = .Y2ITEK.KEI2 AndAlso _
                                   WallS14(W_ban).Y2ITEK.PIT = .Y2ITEK.PIT AndAlso _
                                   WallS14(W_ban).Y3ITEK.KEI1 = .Y3ITEK.KEI1 AndAlso _
                                   WallS14(W_ban).Y3ITEK.KEI2 = .Y3ITEK.KEI2 AndAlso _
                                   WallS14(W_ban).Y3ITEK.PIT = .Y3ITEK.PIT Then
                                    ' Any differing slot leaves the flag False, which leads to the
                                    ' rename branch below.
                                    adkakunin_flag = True
                                End If
                            Else
                                If WallS14(W_ban).TOTEK.KEI1 = .TOTEK.KEI1 AndAlso _
                                   WallS14(W_ban).TOTEK.KEI2 = .TOTEK.KEI2 AndAlso _
                                   WallS14(W_ban).TOTEK.PIT = .TOTEK.PIT AndAlso _
                                   WallS14(W_ban).TITEK.KEI1 = .TITEK.KEI1 AndAlso _
                                   WallS14(W_ban).TITEK.KEI2 = .TITEK.KEI2 AndAlso _
                                   WallS14(W_ban).TITEK.PIT = .TITEK.PIT AndAlso _
                                   WallS14(W_ban).YOTEK.KEI1 = .YOTEK.KEI1 AndAlso _
                                   WallS14(W_ban).YOTEK.KEI2 = .YOTEK.KEI2 AndAlso _
                                   WallS14(W_ban).YOTEK.PIT = .YOTEK.PIT AndAlso _
                                   WallS14(W_ban).YITEK.KEI1 = .YITEK.KEI1 AndAlso _
                                   WallS14(W_ban).YITEK.KEI2 = .YITEK.KEI2 AndAlso _
                                   WallS14(W_ban).YITEK.PIT = .YITEK.PIT AndAlso _
                                   WallS14(W_ban).OpenTTEK.KEI = .OpenTTEK.KEI AndAlso _
                                   WallS14(W_ban).OpenTTEK.NUM = .OpenTTEK.NUM AndAlso _
                                   WallS14(W_ban).OpenYTEK.KEI = .OpenYTEK.KEI AndAlso _
                                   WallS14(W_ban).OpenYTEK.NUM = .OpenYTEK.NUM AndAlso _
                                   WallS14(W_ban).OpenNTEK.KEI = .OpenNTEK.KEI AndAlso _
                                   WallS14(W_ban).OpenNTEK.NUM = .OpenNTEK.NUM Then
                                    ' For ordinary walls the opening fields take part in the
                                    ' match, so equal bars with different opening data still count
                                    ' as different.
                                    adkakunin_flag = True
                                End If
                            End If
                        End If
                        ' A match makes every placement use row W_ban and jumps past the append.
                        ' DefFugo keeps the name that was current at the time of the match.
                        If adkakunin_flag Then
                            For k = 1 To z_Haichi_W
                                Buf_HaichiData(k).DefSectionNo = W_ban
                            Next k
                            GoTo KK10
                        Else
                            ' Chr(Asc("a") + ch) gives a for the first rename, b for the second
                            ' and so on. The message records the base name and the new one.
                            ConvCommon.ConvLog.SecLog.SecErrorMes = ksDOUMEI & wfugo & ksJOUKEN_WILL & wfugo & Chr(Asc("a") + ch)      'à‚½‚·‚­ƒGƒ‰[‚ÌŒx‚ª‚¤‚¿‚Ì–¼ÌA‘¼‚ÍAƒAƒ‹ƒtƒ@ƒx[ƒg‚Ì‚‚É
                            .Fugo = wfugo & Chr(Asc("a") + ch)
                            For k = 1 To z_Haichi_W
                                Buf_HaichiData(k).DefFugo = .Fugo
                            Next k
                            ' ch advances only on a rename, so the letters are consecutive.
                            ch = ch + 1
                        End If
                    End If
                Next W_ban
                ' Only the last rename message of the section is logged, because each rename
                ' overwrote SecErrorMes.
                If ConvCommon.ConvLog.SecLog.SecErrorMes <> "" Then Call ConvCommon.ConvLog.AddSecLog(0)
                ' Reached only when no identical row exists; the record is appended as row ad.
                ad = ad + 1
                ' Growth keeps ten spare slots. Example: UBound starts at 0, so ad 1 resizes the
                ' table to 11; ad 2 to 11 fit, and ad 12 resizes it to 22.
                If UBound(WallS14, 1) < ad Then
                    ReDim Preserve WallS14(ad + 10)
                End If
                ' A separate instance is stored, not WallC itself. Only the field set for this
                ' section's kind is copied: the six slots and SYU for isKai, the single sets and
                ' opening sets otherwise. Fields of the other set keep the new instance's values.
                WallS14(ad) = New FileFormat.WWWSTAxStructure   ''ˆÈ~‚Ì‚×‚«æ‚ÍA‚Ü‚Æ‚ß‚‚«
                With WallS14(ad)

                    .Fugo = WallC.Fugo      ''•”Ş‹L†
                    .KIND = WallC.KIND      ' ì–Ú
                    .OIB = WallC.OIB        ' •”ˆ—pr
                    .ATU = WallC.ATU        ' w’è•Ç””ä
                    .HTyp = WallC.HTyp      ' ‰çŽÎ®
                    If isKai Then
                        .SYU = WallC.SYU  ' ŽyÅ§‹Ú‹L“ü
                        .T1OTEK.KEI1 = WallC.T1OTEK.KEI1      ' OŒ@‚ÌŒa‚P
                        .T1OTEK.KEI2 = WallC.T1OTEK.KEI2      ' OŒ@‚ÌŒa‚Q
                        .T1OTEK.PIT = WallC.T1OTEK.PIT     '    ‚ªŠÔŠu
                        .T2OTEK.KEI1 = WallC.T2OTEK.KEI1      ' OŒ@‚ÌŒa‚P
                        .T2OTEK.KEI2 = WallC.T2OTEK.KEI2      ' OŒ@‚ÌŒa‚Q
                        .T2OTEK.PIT = WallC.T2OTEK.PIT     '    ‚ªŠÔŠu
                        .T3OTEK.KEI1 = WallC.T3OTEK.KEI1      ' OŒ@‚ÌŒa‚P
                        .T3OTEK.KEI2 = WallC.T3OTEK.KEI2      ' OŒ@‚ÌŒa‚Q
                        .T3OTEK.PIT = WallC.T3OTEK.PIT     '    ‚ªŠÔŠu
                        .Y1OTEK.KEI1 = WallC.Y1OTEK.KEI1      ' OŒ@‚ÌŒa‚P
                        .Y1OTEK.KEI2 = WallC.Y1OTEK.KEI2      ' OŒ@‚ÌŒa‚Q
                        .Y1OTEK.PIT = WallC.Y1OTEK.PIT     '    ‚ªŠÔŠu
                        .Y2OTEK.KEI1 = WallC.Y2OTEK.KEI1      ' OŒ@‚ÌŒa‚P
                        .Y2OTEK.KEI2 = WallC.Y2OTEK.KEI2      ' OŒ@‚ÌŒa‚Q
                        .Y2OTEK.PIT = WallC.Y2OTEK.PIT     '    ‚ªŠÔŠu
                        .Y3OTEK.KEI1 = WallC.Y3OTEK.KEI1      ' OŒ@‚ÌŒa‚P
                        .Y3OTEK.KEI2 = WallC.Y3OTEK.KEI2      ' OŒ@‚ÌŒa‚Q
                        .Y3OTEK.PIT = WallC.Y3OTEK.PIT     '    ‚ªŠÔŠu
                        .T1ITEK.KEI1 = WallC.T1ITEK.KEI1      ' OŒ@‚ÌŒa‚P
                        .T1ITEK.KEI2 = WallC.T1ITEK.KEI2      ' OŒ@‚ÌŒa‚Q
                        .T1ITEK.PIT = WallC.T1ITEK.PIT     '    ‚ªŠÔŠu
                        .T2ITEK.KEI1 = WallC.T2ITEK.KEI1      ' OŒ@‚ÌŒa‚P
                        .T2ITEK.KEI2 = WallC.T2ITEK.KEI2      ' OŒ@‚ÌŒa‚Q
                        .T2ITEK.PIT = WallC.T2ITEK.PIT     '    ‚ªŠÔŠu
                        .T3ITEK.KEI1 = WallC.T3ITEK.KEI1      ' OŒ@‚ÌŒa‚P
                        .T3ITEK.KEI2 = WallC.T3ITEK.KEI2      ' OŒ@‚ÌŒa‚Q
                        .T3ITEK.PIT = WallC.T3ITEK.PIT     '    ‚ªŠÔŠu
                        .Y1ITEK.KEI1 = WallC.Y1ITEK.KEI1      ' OŒ@‚ÌŒa‚P
                        .Y1ITEK.KEI2 = WallC.Y1ITEK.KEI2      ' OŒ@‚ÌŒa‚Q
                        .Y1ITEK.PIT = WallC.Y1ITEK.PIT     '    ‚ªŠÔŠu
                        .Y2ITEK.KEI1 = WallC.Y2ITEK.KEI1      ' OŒ@‚ÌŒa‚P
                        .Y2ITEK.KEI2 = WallC.Y2ITEK.KEI2      ' OŒ@‚ÌŒa‚Q
                        .Y2ITEK.PIT = WallC.Y2ITEK.PIT     '    ‚ªŠÔŠu
                        .Y3ITEK.KEI1 = WallC.Y3ITEK.KEI1      ' OŒ@‚ÌŒa‚P
                        .Y3ITEK.KEI2 = WallC.Y3ITEK.KEI2      ' OŒ@‚ÌŒa‚Q
                        .Y3ITEK.PIT = WallC.Y3ITEK.PIT     '    ‚ªŠÔŠu
                    Else
                        .TOTEK.KEI1 = WallC.TOTEK.KEI1      ' OŒ@‚ÌŒa‚P
                        .TOTEK.KEI2 = WallC.TOTEK.KEI2      ' OŒ@‚ÌŒa‚Q
                        .TOTEK.PIT = WallC.TOTEK.PIT     '    ‚ªŠÔŠu
                        .TITEK.KEI1 = WallC.TITEK.KEI1      ' OŒ@‚ÌŒa‚P
                        .TITEK.KEI2 = WallC.TITEK.KEI2      ' OŒ@‚ÌŒa‚Q
                        .TITEK.PIT = WallC.TITEK.PIT     '    ‚ªŠÔŠu
                        .YOTEK.KEI1 = WallC.YOTEK.KEI1      ' OŒ@‚ÌŒa‚P
                        .YOTEK.KEI2 = WallC.YOTEK.KEI2      ' OŒ@‚ÌŒa‚Q
                        .YOTEK.PIT = WallC.YOTEK.PIT     '    ‚ªŠÔŠu
                        .YITEK.KEI1 = WallC.YITEK.KEI1      ' OŒ@‚ÌŒa‚P
                        .YITEK.KEI2 = WallC.YITEK.KEI2      ' OŒ@‚ÌŒa‚Q
                        .YITEK.PIT = WallC.YITEK.PIT     '    ‚ªŠÔŠu
                        .OpenTTEK.KEI = WallC.OpenTTEK.KEI
                        .OpenTTEK.NUM = WallC.OpenTTEK.NUM
                        .OpenYTEK.KEI = WallC.OpenYTEK.KEI
                        .OpenYTEK.NUM = WallC.OpenYTEK.NUM
                        .OpenNTEK.KEI = WallC.OpenNTEK.KEI
                        .OpenNTEK.NUM = WallC.OpenNTEK.NUM
                    End If

                End With
                ' Placements of a newly appended section point at its row number ad.
                For k = 1 To z_Haichi_W
                    Buf_HaichiData(k).DefSectionNo = ad
                Next k

            End With
KK10:
            ' KK10 is reached after every wall section, skipped or not. A placement whose
            ' STBHaichiInd is k - 1 fills aW_Haichi(k), so index 4 lands in slot 5. Each match
            ' replaces the slot with a new GirPosInfo, so when two placements share an index the
            ' later one wins.
            For k = 1 To z_TigmTOZA_W
                For h As Integer = 1 To z_Haichi_W
                    If k - 1 = Buf_HaichiData(h).STBHaichiInd Then
                        SCsimai.Sims.aW_Haichi(k) = New ConvData.GirPosInfo
                        With SCsimai.Sims.aW_Haichi(k)
                            .STBHaichiInd = Buf_HaichiData(h).STBHaichiInd
                            .STBSectionID = Buf_HaichiData(h).STBSectionID
                            .DefFugo = Buf_HaichiData(h).DefFugo
                            .DefSectionNo = Buf_HaichiData(h).DefSectionNo
                            ' DefST 1 marks these as wall entries; KK20 uses 2 for parapets.
                            .DefST = 1
                        End With
                    End If
                Next h
            Next k
        Next W_z

        ' Parapet names get their own story-name scan, reset to False first, with the same result
        ' rule as the wall scan.
        IsReWriteID = False
        For W_z = 1 To z_tyu_P   ''šXŒŸ¸
            Dim findname As String = StbDocument.StbModel.StbSections.StbSecParapets_RC(W_z - 1).name
            IsReWriteID = FromSTB14.userStoryname2(findname, True)
            If Not IsReWriteID Then Exit For

        Next
        ' W_z ends one past z_tyu_P when no name failed. With no parapets it is 1, and 1 > 0, so
        ' the flag is True in both cases.
        If W_z > z_tyu_P Then
            IsReWriteID = True
        End If
        ' Rows 1 to wt1 are wall rows. Parapet duplicate checks start after them, so a parapet
        ' never merges with, or is renamed against, a wall row.
        Dim wt1 As Integer = ad
        ' Parapet pass, parallel to the wall pass but simpler. There is no isKai split, KIND and
        ' OIB are fixed, only three arrangement kinds are read, there is no opening data, and
        ' placements go into aP_Haichi.
        For W_z = 1 To z_tyu_P
            z_SEC = z_SEC + 1
            Call BasicTool.GaugeProgress.GaugePercent(CInt(z_SEC / z_All * 100), GaugeTitle(13))

            ConvCommon.ConvLog.SecLog = New ConvCommon.ConvLog.SecLogStructure
            ConvCommon.ConvLog.SecLog.SecID = StbDocument.StbModel.StbSections.StbSecParapets_RC(W_z - 1).id
            ConvCommon.ConvLog.SecLog.SecName = StbDocument.StbModel.StbSections.StbSecParapets_RC(W_z - 1).name
            ' ksHANKANKABE tags this pass's log entries so they can be told apart from wall
            ' entries.
            ConvCommon.ConvLog.SecLog.SecBuzai = ksHANKANKABE


            ' Unlike the wall call, no isKai flag is involved. The code below reads z_Haichi_W and
            ' Buf_HaichiData as they stand after this call.
            FromSTB14.xl(StbDocument.StbModel.StbSections.StbSecParapets_RC(W_z - 1).id, z_Haichi_W, Buf_HaichiData)

            Dim dep As Double = 0
            Dim Tcl As String = ""
            Dim Tbz As String = ""

            ' Parapet thickness comes from depth_T.
            dep = StbDocument.StbModel.StbSections.StbSecParapets_RC(W_z - 1).depth_T   ''‚Ø‚´@
            ' Same skip rule as walls, but here the skip is also logged with the configured limit
            ' before the jump to KK20.
            If ConvData.ConvSettings.NonConvert_Watu_Flag = 1 And dep <= ConvData.ConvSettings.NonConvert_Watu Then
                For k = 1 To z_Haichi_W
                    Buf_HaichiData(k).STBSectionID = -1
                Next
                ConvCommon.ConvLog.SecLog.SecErrorMes = ksDepthNoneConvert & ConvData.ConvSettings.NonConvert_Watu & ksNoConvertEnd
                Call ConvCommon.ConvLog.AddSecLog(0)
                GoTo KK20
            End If

            ' As with walls, a zero thickness is reported and conversion continues with ATU 0.
            If dep = 0 Then
                ConvCommon.ConvLog.SecLog.SecErrorMes = ksATUZERO
                ConvCommon.ConvLog.AddSecLog(0)
            End If

            WallC = New FileFormat.WWWSTAxStructure()
            With WallC

                .Fugo = StbDocument.StbModel.StbSections.StbSecParapets_RC(W_z - 1).name   ''•”Ş‹L†
                ' Parapets always get ksGENERAL and ksOther, whatever their attributes.
                Tcl = ksGENERAL
                Tbz = ksOther
                .KIND = Tcl    ' ì–Ú
                .OIB = Tbz    ' •”ˆ—pr
                .ATU = dep    ' w’è•Ç””ä
                Dim t1d As Integer = 0
                Dim t2d As Integer = 0
                Dim kg As String = ""

                ' Single-pass block like the wall one. Single, Zigzag and Double_Net are tested in
                ' order, and the last one present sets HTyp. Entries match ksUpAV for TOTEK and
                ' ksLeftAV for YOTEK, and Inside_And_Outside is never read.
                Do   ''
                    If StbDocument.StbModel.StbSections.StbSecParapets_RC(W_z - 1).StbSecBar_Arrangement IsNot Nothing Then    ''ŽÀ‚ÌŠçŽÎ®‚Å”z‹Ê¶¬‚·‚éê‡
                        If StbDocument.StbModel.StbSections.StbSecParapets_RC(W_z - 1).StbSecBar_Arrangement.StbSecSingle IsNot Nothing Then
                            .HTyp = ksTandanAV ' P’Pˆê
                            Dim cou As Integer
                            cou = StbDocument.StbModel.StbSections.StbSecParapets_RC(W_z - 1).StbSecBar_Arrangement.StbSecSingle.Count
                            For kk = 1 To cou
                                If StbDocument.StbModel.StbSections.StbSecParapets_RC(W_z - 1).StbSecBar_Arrangement.StbSecSingle(kk - 1).pos = ksUpAV Then
                                    Select Case ab.b.SeparateRebarName(StbDocument.StbModel.StbSections.StbSecParapets_RC(W_z - 1).StbSecBar_Arrangement.StbSecSingle(kk - 1).D, t1d, t2d)
                                        Case 2
                                            .TOTEK.KEI1 = buzailist(t1d)
                                            .TOTEK.KEI2 = buzailist(t2d)
                                        Case 1
                                            kg = buzailist(t1d)
                                            .TOTEK.KEI1 = kg
                                            .TOTEK.KEI2 = ""
                                    End Select
                                    ' The pitch is taken whatever SeparateRebarName returned, so
                                    ' TOTEK.PIT can be set while KEI1 keeps an earlier value.
                                    .TOTEK.PIT = StbDocument.StbModel.StbSections.StbSecParapets_RC(W_z - 1).StbSecBar_Arrangement.StbSecSingle(kk - 1).pitch
                                ElseIf StbDocument.StbModel.StbSections.StbSecParapets_RC(W_z - 1).StbSecBar_Arrangement.StbSecSingle(kk - 1).pos = ksLeftAV Then
                                    Select Case ab.b.SeparateRebarName(StbDocument.StbModel.StbSections.StbSecParapets_RC(W_z - 1).StbSecBar_Arrangement.StbSecSingle(kk - 1).D, t1d, t2d)
                                        Case 2
                                            .YOTEK.KEI1 = buzailist(t1d)
                                            .YOTEK.KEI2 = buzailist(t2d)
                                        Case 1
                                            kg = buzailist(t1d)
                                            .YOTEK.KEI1 = kg
                                            .YOTEK.KEI2 = ""
                                    End Select
                                    .YOTEK.PIT = StbDocument.StbModel.StbSections.StbSecParapets_RC(W_z - 1).StbSecBar_Arrangement.StbSecSingle(kk - 1).pitch

                                End If
                            Next kk
                        End If
                        ' Zigzag and Double_Net copy TOTEK and YOTEK into TITEK and YITEK after
                        ' their entries, as on the wall path.
                        If StbDocument.StbModel.StbSections.StbSecParapets_RC(W_z - 1).StbSecBar_Arrangement.StbSecZigzag IsNot Nothing Then
                            .HTyp = ksZigZagAV ' ƒWƒOƒUƒOQd
                            Dim cou As Integer
                            cou = StbDocument.StbModel.StbSections.StbSecParapets_RC(W_z - 1).StbSecBar_Arrangement.StbSecZigzag.Count
                            For kk = 1 To cou
                                If StbDocument.StbModel.StbSections.StbSecParapets_RC(W_z - 1).StbSecBar_Arrangement.StbSecZigzag(kk - 1).pos = ksUpAV Then
                                    Select Case ab.b.SeparateRebarName(StbDocument.StbModel.StbSections.StbSecParapets_RC(W_z - 1).StbSecBar_Arrangement.StbSecZigzag(kk - 1).D, t1d, t2d)
                                        Case 2
                                            .TOTEK.KEI1 = buzailist(t1d)
                                            .TOTEK.KEI2 = buzailist(t2d)
                                        Case 1
                                            kg = buzailist(t1d)
                                            .TOTEK.KEI1 = kg
                                            .TOTEK.KEI2 = ""
                                    End Select
                                    .TOTEK.PIT = StbDocument.StbModel.StbSections.StbSecParapets_RC(W_z - 1).StbSecBar_Arrangement.StbSecZigzag(kk - 1).pitch

                                ElseIf StbDocument.StbModel.StbSections.StbSecParapets_RC(W_z - 1).StbSecBar_Arrangement.StbSecZigzag(kk - 1).pos = ksLeftAV Then
                                    Select Case ab.b.SeparateRebarName(StbDocument.StbModel.StbSections.StbSecParapets_RC(W_z - 1).StbSecBar_Arrangement.StbSecZigzag(kk - 1).D, t1d, t2d)
                                        Case 2
                                            .YOTEK.KEI1 = buzailist(t1d)
                                            .YOTEK.KEI2 = buzailist(t2d)
                                        Case 1
                                            kg = buzailist(t1d)
                                            .YOTEK.KEI1 = kg
                                            .YOTEK.KEI2 = ""
                                    End Select
                                    .YOTEK.PIT = StbDocument.StbModel.StbSections.StbSecParapets_RC(W_z - 1).StbSecBar_Arrangement.StbSecZigzag(kk - 1).pitch
                                End If
                            Next kk
                            .TITEK.KEI1 = .TOTEK.KEI1
                            .TITEK.KEI2 = .TOTEK.KEI2
                            .TITEK.PIT = .TOTEK.PIT

                            .YITEK.KEI1 = .YOTEK.KEI1
                            .YITEK.KEI2 = .YOTEK.KEI2
                            .YITEK.PIT = .YOTEK.PIT

                        End If
                        If StbDocument.StbModel.StbSections.StbSecParapets_RC(W_z - 1).StbSecBar_Arrangement.StbSecDouble_Net IsNot Nothing Then
                            .HTyp = ksDoubleAxis ' “ïdŒü‚«
                            Dim cou As Integer
                            cou = StbDocument.StbModel.StbSections.StbSecParapets_RC(W_z - 1).StbSecBar_Arrangement.StbSecDouble_Net.Count
                            For kk = 1 To cou
                                If StbDocument.StbModel.StbSections.StbSecParapets_RC(W_z - 1).StbSecBar_Arrangement.StbSecDouble_Net(kk - 1).pos = ksUpAV Then
                                    Select Case ab.b.SeparateRebarName(StbDocument.StbModel.StbSections.StbSecParapets_RC(W_z - 1).StbSecBar_Arrangement.StbSecDouble_Net(kk - 1).D, t1d, t2d)
                                        Case 2
                                            .TOTEK.KEI1 = buzailist(t1d)
                                            .TOTEK.KEI2 = buzailist(t2d)
                                        Case 1
                                            kg = buzailist(t1d)
                                            .TOTEK.KEI1 = kg
                                            .TOTEK.KEI2 = ""
                                    End Select
                                    .TOTEK.PIT = StbDocument.StbModel.StbSections.StbSecParapets_RC(W_z - 1).StbSecBar_Arrangement.StbSecDouble_Net(kk - 1).pitch

                                ElseIf StbDocument.StbModel.StbSections.StbSecParapets_RC(W_z - 1).StbSecBar_Arrangement.StbSecDouble_Net(kk - 1).pos = ksLeftAV Then
                                    Select Case ab.b.SeparateRebarName(StbDocument.StbModel.StbSections.StbSecParapets_RC(W_z - 1).StbSecBar_Arrangement.StbSecDouble_Net(kk - 1).D, t1d, t2d)
                                        Case 2
                                            .YOTEK.KEI1 = buzailist(t1d)
                                            .YOTEK.KEI2 = buzailist(t2d)
                                        Case 1
                                            kg = buzailist(t1d)
                                            .YOTEK.KEI1 = kg
                                            .YOTEK.KEI2 = ""
                                    End Select
                                    .YOTEK.PIT = StbDocument.StbModel.StbSections.StbSecParapets_RC(W_z - 1).StbSecBar_Arrangement.StbSecDouble_Net(kk - 1).pitch

                                End If
                            Next kk
                            .TITEK.KEI1 = .TOTEK.KEI1
                            .TITEK.KEI2 = .TOTEK.KEI2
                            .TITEK.PIT = .TOTEK.PIT

                            .YITEK.KEI1 = .YOTEK.KEI1
                            .YITEK.KEI2 = .YOTEK.KEI2
                            .YITEK.PIT = .YOTEK.PIT
                        End If
                    End If
                Loop Until 1 = 1
                ' Same completeness test as for walls; it is cleared here because the wall pass
                ' may have left it True.
                AddFlag = False
                ''wŽ†^‚Û•ÌŠJ‚Ì“üŒû‚ª‚Ü‚Æ‚ß‚ç‚ê‚È‚¢‚Æ‚«‚Ì”»’f
                If .TOTEK.KEI1 <> "" And .TOTEK.PIT > 0 And _
                   .YOTEK.KEI1 <> "" And .YOTEK.PIT > 0 Then
                    AddFlag = True
                End If
                ' Only incomplete parapets are passed on, and always with False. A complete
                ' parapet makes no call, whatever its opening fields hold.
                If AddFlag = False Then
                    Call BANG_CHK_AX_ADD(j, WallS, WallC, False) ' šXè–Ê
                End If

                'šXŒpŽü‚Ì–¼Ì‚ÉƒAƒ‹ƒtƒ@ƒx[ƒg‚Ì•t‰Á
                'šXBASIC‚Ì–¼Ì‚Ì‚w‚P‚P‚``‚Ì‚`‚ðƒAƒ‹ƒtƒ@ƒx[ƒg‚É‚·‚é
                .Fugo = NameChangeAddAlphabet(.Fugo)
                ' As for walls, the story-name call runs only when every parapet name passed the
                ' scan.
                If IsReWriteID Then
                    Call FromSTB14.userStoryname2(.Fugo, False)
                End If
                'šXBASIC‚Ì–¼ÌˆÙ‚Ì‚W‚X‚Pˆø“Š‚Í‚Ü‚Æ‚ß‚é‚Æ‚«‚ÌƒAƒ‹ƒtƒ@ƒx[ƒg•t‰Á‚ÍA”e”‚ÌƒJƒEƒ“ƒg
                For k = 1 To z_Haichi_W
                    ' Every placement takes the adjusted name; a rename below may replace it.
                    Buf_HaichiData(k).DefFugo = .Fugo
                Next k

                Dim ch As Integer = 0
                Dim adkakunin_flag As Boolean = False
                Dim wfugo As String = .Fugo

                ConvCommon.ConvLog.SecLog.SecErrorMes = ""
                ' Duplicate check over parapet rows only, with one field set for every parapet:
                ' the four single sets plus the opening sets, which this pass never writes.
                For W_ban As Integer = wt1 + 1 To ad         ' ”»’f
                    If WallS14(W_ban).Fugo = .Fugo Then
                        If WallS14(W_ban).KIND = .KIND AndAlso _
                           WallS14(W_ban).OIB = .OIB AndAlso _
                           WallS14(W_ban).ATU = .ATU AndAlso _
                           WallS14(W_ban).HTyp = .HTyp AndAlso _
                           WallS14(W_ban).TOTEK.KEI1 = .TOTEK.KEI1 AndAlso _
                           WallS14(W_ban).TOTEK.KEI2 = .TOTEK.KEI2 AndAlso _
                           WallS14(W_ban).TOTEK.PIT = .TOTEK.PIT AndAlso _
                           WallS14(W_ban).TITEK.KEI1 = .TITEK.KEI1 AndAlso _
                           WallS14(W_ban).TITEK.KEI2 = .TITEK.KEI2 AndAlso _
                           WallS14(W_ban).TITEK.PIT = .TITEK.PIT AndAlso _
                           WallS14(W_ban).YOTEK.KEI1 = .YOTEK.KEI1 AndAlso _
                           WallS14(W_ban).YOTEK.KEI2 = .YOTEK.KEI2 AndAlso _
                           WallS14(W_ban).YOTEK.PIT = .YOTEK.PIT AndAlso _
                           WallS14(W_ban).YITEK.KEI1 = .YITEK.KEI1 AndAlso _
                           WallS14(W_ban).YITEK.KEI2 = .YITEK.KEI2 AndAlso _
                           WallS14(W_ban).YITEK.PIT = .YITEK.PIT AndAlso _
                           WallS14(W_ban).OpenTTEK.KEI = .OpenTTEK.KEI AndAlso _
                           WallS14(W_ban).OpenTTEK.NUM = .OpenTTEK.NUM AndAlso _
                           WallS14(W_ban).OpenYTEK.KEI = .OpenYTEK.KEI AndAlso _
                           WallS14(W_ban).OpenYTEK.NUM = .OpenYTEK.NUM AndAlso _
                           WallS14(W_ban).OpenNTEK.KEI = .OpenNTEK.KEI AndAlso _
                           WallS14(W_ban).OpenNTEK.NUM = .OpenNTEK.NUM Then
                            adkakunin_flag = True
                        End If
                        ' A match makes the placements use that parapet row and skips the append
                        ' via KK20.
                        If adkakunin_flag Then
                            For k = 1 To z_Haichi_W
                                Buf_HaichiData(k).DefSectionNo = W_ban
                            Next k
                            GoTo KK20
                        Else
                            ' Renaming follows the wall rule: letters go onto the base name in
                            ' order a, b, c and so on.
                            ConvCommon.ConvLog.SecLog.SecErrorMes = ksDOUMEI & wfugo & ksJOUKEN_WILL & wfugo & Chr(Asc("a") + ch)      'à‚½‚·‚­ƒGƒ‰[‚ÌŒx‚ª‚¤‚¿‚Ì–¼ÌA‘¼‚ÍAƒAƒ‹ƒtƒ@ƒx[ƒg‚Ì‚‚É
                            .Fugo = wfugo & Chr(Asc("a") + ch)
                            For k = 1 To z_Haichi_W
                                Buf_HaichiData(k).DefFugo = .Fugo
                            Next k
                            ch = ch + 1
                        End If
                    End If
                Next W_ban
                If ConvCommon.ConvLog.SecLog.SecErrorMes <> "" Then Call ConvCommon.ConvLog.AddSecLog(0)

                ' Set only when a parapet row is appended. A skipped parapet does not raise the
                ' kind-1 flag by itself.
                wSYU = True

                ad = ad + 1

                ' Same ten-slot growth as the wall pass, on the same table and counter.
                If UBound(WallS14, 1) < ad Then
                    ReDim Preserve WallS14(ad + 10)
                End If
                ' Parapet rows copy only the single sets and opening sets; the six-slot fields and
                ' SYU are never copied here.
                WallS14(ad) = New FileFormat.WWWSTAxStructure   ''ˆÈ~‚Ì‚×‚«æ‚ÍA‚Ü‚Æ‚ß‚‚«
                With WallS14(ad)

                    .Fugo = WallC.Fugo      ''•”Ş‹L†
                    .KIND = WallC.KIND      ' ì–Ú
                    .OIB = WallC.OIB        ' •”ˆ—pr
                    .ATU = WallC.ATU        ' w’è•Ç””ä
                    .HTyp = WallC.HTyp      ' ‰çŽÎ®

                    .TOTEK.KEI1 = WallC.TOTEK.KEI1      ' OŒ@‚ÌŒa‚P
                    .TOTEK.KEI2 = WallC.TOTEK.KEI2      ' OŒ@‚ÌŒa‚Q
                    .TOTEK.PIT = WallC.TOTEK.PIT     '    ‚ªŠÔŠu
                    .TITEK.KEI1 = WallC.TITEK.KEI1      ' OŒ@‚ÌŒa‚P
                    .TITEK.KEI2 = WallC.TITEK.KEI2      ' OŒ@‚ÌŒa‚Q
                    .TITEK.PIT = WallC.TITEK.PIT     '    ‚ªŠÔŠu
                    .YOTEK.KEI1 = WallC.YOTEK.KEI1      ' OŒ@‚ÌŒa‚P
                    .YOTEK.KEI2 = WallC.YOTEK.KEI2      ' OŒ@‚ÌŒa‚Q
                    .YOTEK.PIT = WallC.YOTEK.PIT     '    ‚ªŠÔŠu
                    .YITEK.KEI1 = WallC.YITEK.KEI1      ' OŒ@‚ÌŒa‚P
                    .YITEK.KEI2 = WallC.YITEK.KEI2      ' OŒ@‚ÌŒa‚Q
                    .YITEK.PIT = WallC.YITEK.PIT     '    ‚ªŠÔŠu
                    .OpenTTEK.KEI = WallC.OpenTTEK.KEI
                    .OpenTTEK.NUM = WallC.OpenTTEK.NUM
                    .OpenYTEK.KEI = WallC.OpenYTEK.KEI
                    .OpenYTEK.NUM = WallC.OpenYTEK.NUM
                    .OpenNTEK.KEI = WallC.OpenNTEK.KEI
                    .OpenNTEK.NUM = WallC.OpenNTEK.NUM

                End With
                ' Placements of the appended parapet point at row ad, which lies above wt1.
                For k = 1 To z_Haichi_W
                    Buf_HaichiData(k).DefSectionNo = ad
                Next k

            End With
KK20:
            ' KK20 copies placements into aP_Haichi with the same zero-based to one-based mapping
            ' as KK10, tagged DefST 2.
            For k = 1 To z_Member
                For h As Integer = 1 To z_Haichi_W
                    If k - 1 = Buf_HaichiData(h).STBHaichiInd Then
                        SCsimai.Sims.aP_Haichi(k) = New ConvData.GirPosInfo
                        With SCsimai.Sims.aP_Haichi(k)
                            .STBHaichiInd = Buf_HaichiData(h).STBHaichiInd
                            .STBSectionID = Buf_HaichiData(h).STBSectionID
                            .DefFugo = Buf_HaichiData(h).DefFugo
                            .DefSectionNo = Buf_HaichiData(h).DefSectionNo
                            .DefST = 2
                        End With
                    End If
                Next h
            Next k
        Next W_z

        ' Drops the spare slots, leaving indexes 0 to ad; slot 0 is still the blank first entry.
        ReDim Preserve WallS14(ad)
        ' CheckWWWSTA receives the trimmed rows before anything is written.
        Call CheckWWWSTA(WallS14)
        ' Both gauges are set to 100 once all sections are done, before the write.
        Call BasicTool.GaugeProgress.GaugePercent(100, GaugeTitle(13))
        Call BasicTool.GaugeProgress.GaugePercent(100, ksZUMEN)

        ' Results go to the job file, not the table file read earlier.
        Dim DBJOB As New DB(BasicTool.JobFile, "")
        Dim kkk As Integer = 0
        ' Kind 1 is written when an ordinary wall or parapet row was seen, and kind 2 when an
        ' isKai section was; both calls pass the same WallS14. A failure logs the writer's message
        ' and ends the method, so a kind-1 failure also prevents the kind-2 write and the menu
        ' updates.
        If wSYU Then
            kkk = DBJOB.WriteWWWSTA(1, WallS14)
            If kkk <> 0 Then
                ConvCommon.ConvLog.ErrorList.Add(DBJOB.GetErrorMsg(kkk))
                Exit Sub
            End If
        End If
        If wt16 Then
            kkk = DBJOB.WriteWWWSTA(2, WallS14)
            If kkk <> 0 Then
                ConvCommon.ConvLog.ErrorList.Add(DBJOB.GetErrorMsg(kkk))
                Exit Sub
            End If
        End If

        ' Menu switches are set only when at least one row was appended. The first two follow wSYU
        ' and wt16, and the third is set whenever any row exists.
        If ad > 0 Then
            If wSYU Then Call AddMENUONOFF(1361, 1)
            If wt16 Then Call AddMENUONOFF(1362, 1)
            Call AddMENUONOFF(1360, 1)
        End If

    End Sub
End Module
