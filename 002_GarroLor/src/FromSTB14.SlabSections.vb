Option Strict Off
Option Explicit On
Imports System.Math
Imports BasicTool
Imports SBIMtool

Partial Public Module FromSTB14

    ''' <summary>
    ''' Converts the RC, deck and precast slab sections of StbModel into SSSSTA rows. It merges rows
    ''' that match in name and every field and adds a letter suffix when names clash. It records
    ''' each member slab's row and name in ab.b.TData, then writes the table to JobFile.
    ''' Messages go to the section log (ConvLog.AddSecLog) or the error list (ConvLog.ErrorList),
    ''' and the method exits early on a table read or write error.
    ''' </summary>
    Private Sub GETSSSSTA()

        ' SSSSTAKN counts the rows filled in SSSSTA. It is at once the index of the newest row,
        ' the DefSectionNo handed to placements when a row is appended, and the mark copied into
        ' SSSSTAKN_M1 before the deck and precast passes. It only ever grows, by one per appended
        ' row, so a row number given to a placement stays valid until the table is trimmed and
        ' written.
        Dim SSSSTAKN As Integer = 0
        ' SSSSTA collects the rows of all three passes in order: RC rows first, then deck rows,
        ' then precast rows. An RC section can merge with any earlier RC row, while deck and
        ' precast sections merge only with rows of their own kind.
        Dim SSSSTA() As FileFormat.SSSSTAxStructure
        ' SSSSTA is used from index 1. Slot 0 is a placeholder, and rows 1 to SSSSTAKN are what
        ' DefSectionNo values point at.
        ReDim SSSSTA(0)
        ' Slot 0 receives a constructed row because the closing ReDim Preserve keeps index 0 in
        ' the table handed to CheckSectionFuzokuDataConsistency and WriteSSSSTA. When every
        ' section is skipped for thickness, SSSSTAKN stays 0 and this slot is the whole table that
        ' gets written.
        SSSSTA(0) = New FileFormat.SSSSTAxStructure
        ' SSSSTAx is the working row for one section. Each pass replaces it with a fresh structure
        ' at the start of every section, so bar entries, HN fields and HTyp of the previous
        ' section do not carry over. Rows stored in SSSSTA are built field by field from it in a
        ' new structure, not by storing SSSSTAx itself.
        Dim SSSSTAx As New FileFormat.SSSSTAxStructure
        ' slabCount numbers the sections across RC, deck and precast, including sections later
        ' skipped for thickness. It is read only by the progress gauge.
        Dim slabCount As Integer = 0

        ' The three section counts bound the RC, deck and precast loops, and the member count
        ' sizes ab.b.TData. A count stays 0 for a missing collection, which is how an absent
        ' section kind or an absent member list is handled without further checks.
        Dim RC_slabCnt As Integer = 0
        Dim DECK_slabCnt As Integer = 0
        Dim PRECAST_slabCnt As Integer = 0
        Dim MEMB_slabCnt As Integer = 0
        ' ISLAB is the counter of the taCds search and of every section loop. Its value after each
        ' name-check loop sets b_nokori, B_NOKORI_DECK_FLG and B_NOKORI_PRECAST_FLG, so those
        ' checks depend on For loops over this same variable that leave only through Exit For or
        ' by running off the end.
        Dim ISLAB As Integer = 0
        Dim NALLOCATE As Integer = 0
        Dim TotProg As Integer = 0
        ' slabCount2 walks HAS_RC from 1 to HaishiKN_RC in every pass, so index 0 of HAS_RC is
        ' never read or written by these loops.
        Dim slabCount2 As Integer
        ' IL2 is the row index of the merge scans. When a scan finds a full match, IL2 itself is
        ' the row number written to the placements as DefSectionNo before the jump to allocation.
        Dim IL2 As Integer

        ' The gauge starts at 0 because slabCount is still 0 here.
        BasicTool.GaugeProgress.GaugePercent(slabCount, GaugeTitle(19))

        ' HaishiKN_RC is the number of placements in HAS_RC for the section being converted. The
        ' same count and array serve the deck and precast passes: both are reset before each pass
        ' and passed per section to LXYCNTSET or LXYSET, after which HaishiKN_RC bounds every
        ' placement loop of that section.
        Dim HaishiKN_RC As Integer = 0
        ' HAS_RC holds the current section's placements from index 1. The merge and rename steps
        ' write DefFugo and DefSectionNo into these entries, and the allocation loop after each
        ' label copies them, together with STBSectionID and STBHaichiInd, into ab.b.TData.
        Dim HAS_RC() As ConvData.GirPosInfo
        ReDim HAS_RC(0)
        HAS_RC(0) = New ConvData.GirPosInfo

        ' Each count stays 0 when its collection is Nothing, so a missing kind simply runs no
        ' iterations.
        If StbModel.StbSections.StbSecSlabs_RC IsNot Nothing Then
            ' Sections are read with the zero-based index ISLAB - 1 throughout, while ISLAB runs
            ' from 1 to the count taken here.
            RC_slabCnt = StbModel.StbSections.StbSecSlabs_RC.Count
        End If

        If StbModel.StbSections.StbSecSlabs_Deck IsNot Nothing Then
            DECK_slabCnt = StbModel.StbSections.StbSecSlabs_Deck.Count
        End If

        If StbModel.StbSections.StbSecSlabs_Precast IsNot Nothing Then
            PRECAST_slabCnt = StbModel.StbSections.StbSecSlabs_Precast.Count
        End If

        If StbModel.StbMembers.StbSlabs IsNot Nothing Then
            ' The member count comes from the member list, not from the sections, so ab.b.TData
            ' gets a slot for every member slab even when no section refers to it. The allocation
            ' loops search StbModel.StbMembers.StbSlabs.Count directly, which is this same count
            ' whenever the list exists.
            MEMB_slabCnt = StbModel.StbMembers.StbSlabs.Count
        End If
        ' ab.b.TData has one slot per member slab, from 1 to MEMB_slabCnt. Slot 0 is never
        ' filled.
        ReDim ab.b.TData(MEMB_slabCnt)
        ' Every slot first gets an empty ConvData.GirPosInfo, so members that no section claims still have
        ' an entry.
        For NALLOCATE = 1 To MEMB_slabCnt
            ab.b.TData(NALLOCATE) = New ConvData.GirPosInfo
        Next

        ' TotProg divides only inside the section loops, and those run only when it is at least 1.
        ' Example: section 2 of 3 shows CInt(66.67) = 67.
        TotProg = RC_slabCnt + DECK_slabCnt + PRECAST_slabCnt

        '読込ファイルの設定
        Dim sftanKN As Integer
        ' taCds is indexed from 1 by the UseFlag search and is handed whole, together with
        ' sftan_flg, to SectionSyoukiFromStb14 for each section that does not qualify as Kana, in
        ' all three passes.
        Dim taCds() As FileFormat.TblSlabHaikinCtrlxStructure
        Dim sftan_flg As Integer
        ' The start value -1 survives when no taCds row has the matching UseFlag, and also when
        ' taCds holds only slot 0, because the search then runs no iterations.
        sftan_flg = -1
        ' DiaList is built once and shared by all three passes. Every rebar entry indexes it with
        ' the numbers that come back through SeparateRebarName, so those numbers have to stay
        ' within 0 to UBound(DiaList).
        Dim DiaList() As String
        Dim KanaFlg As Boolean

        sftanKN = 0
        KanaFlg = False

        ' The diameter list is built before the section count test and before the table read, so
        ' it exists even when the method leaves early or converts nothing.
        DiaList = BasicTool.RebarDiameterList(False).ToArray
        ' Everything below, including the precast pass and the write to JobFile, runs only when at
        ' least one RC or deck section exists.
        If RC_slabCnt <> 0 Or DECK_slabCnt <> 0 Then
            ' taCds is cut to one slot before the read. The UseFlag search and
            ' SectionSyoukiFromStb14 see whatever taCds holds once ReadTblSlabHaikinAll has
            ' returned.
            ReDim taCds(0)
            ' dbTanTable serves only this read and the conversion of its result code into a
            ' message. The write at the end goes through dbKnkFile, built on JobFile instead of
            ' TableFile.
            Dim dbTanTable As New DB(TableFile, "")
            ' A nonzero return is an error code. Leaving here happens before this method has
            ' written anything to the job file.
            sftanKN = dbTanTable.ReadTblSlabHaikinAll(taCds)
            If sftanKN <> 0 Then
                ' The message comes from the same object that returned the code. ab.b.TData was
                ' already resized and filled with empty entries before this point, so after this
                ' exit every member slot holds only that empty entry.
                ConvCommon.ConvLog.ErrorList.Add(dbTanTable.GetErrorMsg(sftanKN))
                Exit Sub
            End If

            ' sftan_flg becomes the first taCds row, counting from 1, whose UseFlag is
            ' ZShiyouFlag_SteelM. It stays -1 when no row matches and is passed on unchanged.
            For ISLAB = 1 To UBound(taCds)
                ' The constant matched here is also the SYU an RC row is created with, so the row
                ' selected in taCds is the one whose UseFlag equals that RC kind. The search keeps
                ' the first match and ignores later rows with the same flag.
                If taCds(ISLAB).UseFlag = LeClassFromSTB14.ZShiyouFlag_SteelM Then
                    sftan_flg = ISLAB
                    Exit For
                End If
            Next

            Dim b_nokori As Boolean
            b_nokori = False
            ' Before any row is built, every RC name is passed to databaseKaishaku with True. If
            ' all pass, the loop runs off the end and ISLAB becomes RC_slabCnt + 1. Any False
            ' exits early with ISLAB at or below the count. With no RC sections ISLAB ends at 1,
            ' which is above 0, so that case also counts as passed.
            For ISLAB = 1 To RC_slabCnt
                Dim fnm As String
                ' Names are checked as read from the model, before ab.b.aat and before any prefix
                ' or suffix. Registration further down uses the transformed name, so the checked
                ' string and the registered string can differ.
                fnm = StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).name
                ' The check stops at the first name that returns False; names after it are not
                ' passed to databaseKaishaku at all in this check loop.
                If databaseKaishaku(fnm, True) = False Then
                    Exit For
                End If
            Next
            ' b_nokori is True only when no name failed the check above. It makes each final RC
            ' name get registered through databaseKaishaku with False further down.
            If ISLAB > RC_slabCnt Then
                b_nokori = True
            End If

            ' Main RC loop. Each iteration gathers the placements, builds SSSSTAx, renames it,
            ' merges it into SSSSTA or appends it, and copies the placements into ab.b.TData.
            ' Every path, including the thickness skip and a merge match, ends at nextSlab_RC, so
            ' each placement of each RC section reaches ab.b.TData, with the last section to claim
            ' a member winning.
            For ISLAB = 1 To RC_slabCnt

                ' The count rises before the gauge call, so the first section already shows a
                ' nonzero percentage and a section skipped for thickness still moves the gauge.
                slabCount += 1
                ' slabCount runs on across RC, deck and precast, so the gauge reaches 100 only
                ' after the last precast section.
                BasicTool.GaugeProgress.GaugePercent(CInt(slabCount / TotProg * 100), GaugeTitle(19))

                ' SecLog is replaced at the start of the section, before any message can be
                ' logged, so each AddSecLog in this iteration, for zero thickness or for a rename,
                ' is reported under this section's id, name and KouzouKigou_RC.
                ConvCommon.ConvLog.SecLog = New ConvCommon.ConvLog.SecLogStructure With {.SecID = StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).id,
                                     .SecName = StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).name,
                                     .SecBuzai = LeClassFromSTB14.KouzouKigou_RC}

                ' These three flags are declared without initializers inside the loop. Visual
                ' Basic keeps such locals from one iteration to the next, which is why lsec_haishi
                ' and lnStairs are cleared explicitly before LXYCNTSET, while lsec_canti is always
                ' assigned from isCanti before its first read. Adding an early read of lsec_canti
                ' would see the previous section's value.
                Dim lsec_haishi As Boolean
                Dim lsec_canti As Boolean
                Dim lnStairs As Boolean
                ' lnPreline is only handed to LXYCNTSET and is not read again here. lnTarget is
                ' read only by the stair canti test. lsec_haichi_hosei chooses both the sign
                ' stored in HN1ATU and whether the section is split into two rows.
                Dim lnPreline As Integer = 0
                Dim lnTarget As Integer = 0
                Dim lsec_haichi_hosei As Integer = 0

                lsec_haishi = False
                lnStairs = False
                lnPreline = 0
                lnTarget = 0
                lsec_haichi_hosei = 0
                ' This call is what sets HaishiKN_RC, HAS_RC and the flags reset above for this
                ' section. Everything later in the iteration reads them, including the member
                ' placements used at allocation.
                LXYCNTSET(StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).id, lnPreline, lnTarget, HaishiKN_RC, HAS_RC, lnStairs, lsec_haishi, lsec_haichi_hosei)

                If lsec_haishi = True Then
                    Dim taishouMoji As String = StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).name
                    ' A haishi section whose name starts with one of these prefixes is treated as
                    ' stairs instead. This changes both the rename and the defaults passed to
                    ' SectionSyoukiFromStb14.
                    If Microsoft.VisualBasic.Left(taishouMoji, 2) = LeClassFromSTB14.ZCantiKigo_Name Or Microsoft.VisualBasic.Left(taishouMoji, 3) = LeClassFromSTB14.ZCantiKigo_Name_2 Or Microsoft.VisualBasic.Left(taishouMoji, 3) = LeClassFromSTB14.ZCantiKigo_Name_3 Then
                        ' Clearing lsec_haishi sends the section down the stairs path only: the
                        ' haishi rename and the ZKaidanKanaKigou_SM prefix are skipped, while the
                        ' stairs rename, the canti test below and one of the stair prefix rules
                        ' apply.
                        lnStairs = True
                        lsec_haishi = False
                    End If
                End If

                ' lsec_canti starts from the model's isCanti. The code below can only turn it on,
                ' never off.
                lsec_canti = StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).isCanti
                ' The canti test runs only for stairs that the model does not already mark as
                ' canti. Sections without lnStairs keep the model's isCanti unchanged.
                If lsec_canti = False And lnStairs = True Then
                    Dim taishouMoji As String = StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).name
                    ' And binds tighter than Or here, so the lnTarget = 1 condition applies only
                    ' to the ZCantiKigo_Name_3 prefix. A name starting with ZCantiKigo_Name_2
                    ' turns lsec_canti on whatever lnTarget holds. This grouping decides which
                    ' stair names later get which prefix, so any regrouping changes the final
                    ' names of existing sections.
                    If Microsoft.VisualBasic.Left(taishouMoji, 3) = LeClassFromSTB14.ZCantiKigo_Name_2 Or Microsoft.VisualBasic.Left(taishouMoji, 3) = LeClassFromSTB14.ZCantiKigo_Name_3 And lnTarget = 1 Then
                        lsec_canti = True
                    End If
                End If

                ' The working row is recreated with the model name as Fugo. All renaming later in
                ' the iteration starts from this name, and the SYU given here is set again after
                ' the thickness checks.
                SSSSTAx = New FileFormat.SSSSTAxStructure With {.Fugo = StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).name,
                                                                .SYU = LeClassFromSTB14.ZShiyouFlag_SteelM}

                '断面リストからの呼び出し    
                Dim i_taper_flg As Integer = 0
                ' With no StbSecFigure, ATU is not assigned here. The thickness check below then
                ' sees whatever value the new structure starts with.
                If Not StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecFigure Is Nothing Then
                    If Not StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecFigure.StbSecStraight Is Nothing Then
                        ' A straight figure sets ATU only. The HN fields keep their initial values
                        ' and still take part in the merge comparison.
                        SSSSTAx.ATU = StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecFigure.StbSecStraight.depth

                    ElseIf Not StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecFigure.StbSecHaunch Is Nothing Then
                        ' i_taper_flg records the figure kind (1 haunch, 2 taper). In the two-pass
                        ' case it picks which rename message is shown.
                        i_taper_flg = 1
                        ' Haunch example: depth_center 200, depth_base 300 and length_haunch 600
                        ' give ATU 200, HN1LNG 600, HN2ATU 300, HN2LNG 600, and HN1ATU 300, or
                        ' -300 when lsec_haichi_hosei is 1. Only HN1ATU carries the sign; HN2ATU
                        ' always keeps the plain base depth.
                        SSSSTAx.ATU = StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecFigure.StbSecHaunch.depth_center
                        Dim dH As Double = StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecFigure.StbSecHaunch.depth_base

                        SSSSTAx.HN1LNG = StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecFigure.StbSecHaunch.length_haunch
                        SSSSTAx.HN2ATU = dH
                        SSSSTAx.HN2LNG = SSSSTAx.HN1LNG

                        '取り合いを含めて指定の場合は考慮する
                        If lsec_haichi_hosei = 1 Then
                            ' With lsec_haichi_hosei = 1 the base depth is stored negated, so the
                            ' sign carries that setting into the merge key. A depth_base of 150
                            ' gives HN1ATU = -150, which never merges with an otherwise identical
                            ' row holding 150.
                            SSSSTAx.HN1ATU = -1 * dH
                        Else
                            SSSSTAx.HN1ATU = dH
                        End If

                    ElseIf Not StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecFigure.StbSecTaper Is Nothing Then
                        i_taper_flg = 2
                        ' For a taper, ATU is taken from the tip depth, and the base depth goes to
                        ' HN1ATU with the same sign rule as the haunch.
                        SSSSTAx.ATU = StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecFigure.StbSecTaper.depth_tip

                        ' A taper sets no haunch length, so HN1LNG and HN2LNG keep the fresh row's
                        ' values, and those values still have to be equal for two taper rows to
                        ' merge.
                        Dim dH As Double
                        dH = StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecFigure.StbSecTaper.depth_base

                        SSSSTAx.HN2ATU = SSSSTAx.HN1ATU

                        '取り合いを含めて指定の場合は考慮する
                        If lsec_haichi_hosei = 1 Then
                            SSSSTAx.HN1ATU = -1 * dH
                        Else
                            SSSSTAx.HN1ATU = dH
                        End If
                    End If
                End If

                ' With the skip option on, a section no thicker than NonConvert_Satu gets no row;
                ' a zero thickness also counts when the option is on. Its members still reach
                ' allocation, carrying STBSectionID -1. The zero-thickness message is reached only
                ' when the section is not skipped, and processing goes on after the message.
                If ConvData.ConvSettings.NonConvert_Satu_Flag = 1 And SSSSTAx.ATU <= ConvData.ConvSettings.NonConvert_Satu Then
                    Dim l As Integer
                    ' Each placement of the skipped section is marked with STBSectionID -1, and
                    ' that marker is what ab.b.TData receives. DefFugo and DefSectionNo are not
                    ' assigned on this path, so the placements carry whatever values HAS_RC holds
                    ' after LXYCNTSET.
                    For l = 1 To HaishiKN_RC
                        HAS_RC(l).STBSectionID = -1
                    Next
                    ' The jump also bypasses renaming and registration, so databaseKaishaku is
                    ' never called with False for a skipped section and no row number is produced
                    ' for it.
                    GoTo nextSlab_RC
                Else
                    ' With the skip option on, a zero thickness reaches this message only when
                    ' NonConvert_Satu is below 0; otherwise zero already satisfies the skip test
                    ' above.
                    If SSSSTAx.ATU = 0 Then
                        ConvCommon.ConvLog.SecLog.SecErrorMes = LeClassFromSTB14.ErrorMes_SatuZero_Name
                        ' The message is logged at once. SecErrorMes is cleared again before the
                        ' merge scan, so this text is not repeated by the rename print.
                        ConvCommon.ConvLog.AddSecLog(0)
                    End If
                End If

                ' SYU is set again here after the thickness checks and overrides the value given
                ' when SSSSTAx was created.
                If i_taper_flg = 3 Then
                    SSSSTAx.SYU = LeClassFromSTB14.ZShiyouFlag_RF
                Else
                    SSSSTAx.SYU = LeClassFromSTB14.ZShiyouFlag_SteelM
                End If

                ' main_kn and sub_kn are set up once per section and reused for every bar entry.
                ' They are read only when SeparateRebarName returns 1 or 2, directly after the
                ' call that receives them.
                Dim main_kn As Integer = 0
                Dim sub_kn As Integer = 0
                Dim grade_name As String = ""
                Dim grade_name2 As String = ""
                ' dPitch is reassigned for every entry, so no pitch from one entry reaches the
                ' next, even when the name split fails.
                Dim dPitch As Double = 0

                KanaFlg = False

                ' HTyp starts at the initial value and changes only through the Kana rule below.
                SSSSTAx.HTyp = LeClassFromSTB14.ZHaichiKubunInitialValue
                ' Without a bar arrangement none of the bar entries are assigned here, so the Kana
                ' tests and SectionSyoukiFromStb14 work on the entries the fresh row started with.
                If StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecBar_Arrangement IsNot Nothing Then

                    ' The four layouts are tried in the order standard, 2-way, first 1-way, second
                    ' 1-way, and only the first list present is read; a section listing two
                    ' layouts uses the earlier one only.
                    If StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecBar_Arrangement.StbSecStandard_Slab IsNot Nothing Then
                        Dim YKSCount As Integer
                        YKSCount = StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecBar_Arrangement.StbSecStandard_Slab.Count
                        ' Nothing entries are skipped, so a list with gaps fills only the
                        ' positions named by its present entries, and the others keep their
                        ' initial values.
                        For I As Integer = 1 To YKSCount

                            If StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecBar_Arrangement.StbSecStandard_Slab(I - 1) IsNot Nothing Then

                                ' D is the rebar text passed to SeparateRebarName; its return
                                ' value decides whether KEI1 alone, both KEI1 and KEI2, or neither
                                ' get a name from DiaList.
                                Dim rebarDiaJis As String = StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecBar_Arrangement.StbSecStandard_Slab(I - 1).D

                                ' The names are cleared for every entry, so an entry whose split
                                ' returns neither 1 nor 2 writes empty names instead of inheriting
                                ' the previous entry's names.
                                grade_name = ""
                                grade_name2 = ""
                                ' Only return values 2 and 1 fill names. A return of 2 uses both
                                ' main_kn and sub_kn, and 1 uses main_kn alone. Both are used
                                ' directly as DiaList indexes. Any other return leaves both names
                                ' empty while the pitch is still stored, and that later keeps the
                                ' layer from qualifying as Kana.
                                Dim koraKn As Integer = ab.b.SeparateRebarName(rebarDiaJis, main_kn, sub_kn)

                                Select Case koraKn
                                    Case 2
                                        grade_name = DiaList(main_kn)
                                        grade_name2 = DiaList(sub_kn)
                                    Case 1
                                        grade_name = DiaList(main_kn)
                                End Select

                                dPitch = StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecBar_Arrangement.StbSecStandard_Slab(I - 1).pitch

                                ' Each entry sets one position. A later entry with the same pos
                                ' overwrites an earlier one, and a pos matching no case is
                                ' ignored.
                                Select Case StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecBar_Arrangement.StbSecStandard_Slab(I - 1).pos
                                    ' In the standard layout the end, middle and center entries of
                                    ' a layer come from separate positions. For the top layer to
                                    ' qualify as Kana, both the CtrUp and the MidUp entries must
                                    ' be present with a name and a positive pitch.
                                    Case LeClassFromSTB14.ZRebarDist_MaxUp
                                        SSSSTAx.MAXUTEK.KEI1 = grade_name
                                        SSSSTAx.MAXUTEK.KEI2 = grade_name2
                                        SSSSTAx.MAXUTEK.PIT = dPitch
                                    Case LeClassFromSTB14.ZRebarDist_MidUp
                                        SSSSTAx.MEUTEK.KEI1 = grade_name
                                        SSSSTAx.MEUTEK.KEI2 = grade_name2
                                        SSSSTAx.MEUTEK.PIT = dPitch
                                    Case LeClassFromSTB14.ZRebarDist_CtrUp
                                        SSSSTAx.MCUTEK.KEI1 = grade_name
                                        SSSSTAx.MCUTEK.KEI2 = grade_name2
                                        SSSSTAx.MCUTEK.PIT = dPitch
                                    Case LeClassFromSTB14.ZRebarDist_MaxDn
                                        SSSSTAx.MAXDTEK.KEI1 = grade_name
                                        SSSSTAx.MAXDTEK.KEI2 = grade_name2
                                        SSSSTAx.MAXDTEK.PIT = dPitch
                                    Case LeClassFromSTB14.ZRebarDist_MidDn
                                        SSSSTAx.MEDTEK.KEI1 = grade_name
                                        SSSSTAx.MEDTEK.KEI2 = grade_name2
                                        SSSSTAx.MEDTEK.PIT = dPitch
                                    Case LeClassFromSTB14.ZRebarDist_CtrDn
                                        SSSSTAx.MCDTEK.KEI1 = grade_name
                                        SSSSTAx.MCDTEK.KEI2 = grade_name2
                                        SSSSTAx.MCDTEK.PIT = dPitch
                                    ' SideUp fills only SAYUTEK, which the Kana tests do not
                                    ' examine. It matters only for HOKO, where SAYUTEK is compared
                                    ' with MAXUTEK and must be empty for the all-empty Katakou
                                    ' rule.
                                    Case LeClassFromSTB14.ZRebarDist_SideUp
                                        SSSSTAx.SAYUTEK.KEI1 = grade_name
                                        SSSSTAx.SAYUTEK.KEI2 = grade_name2
                                        SSSSTAx.SAYUTEK.PIT = dPitch
                                    Case LeClassFromSTB14.ZRebarDist_MidSideUp
                                        SSSSTAx.SEUTEK.KEI1 = grade_name
                                        SSSSTAx.SEUTEK.KEI2 = grade_name2
                                        SSSSTAx.SEUTEK.PIT = dPitch
                                    Case LeClassFromSTB14.ZRebarDist_CtrSideUp
                                        SSSSTAx.SCUTEK.KEI1 = grade_name
                                        SSSSTAx.SCUTEK.KEI2 = grade_name2
                                        SSSSTAx.SCUTEK.PIT = dPitch
                                    Case LeClassFromSTB14.ZRebarDist_SideDn
                                        SSSSTAx.SAYDTEK.KEI1 = grade_name
                                        SSSSTAx.SAYDTEK.KEI2 = grade_name2
                                        SSSSTAx.SAYDTEK.PIT = dPitch
                                    Case LeClassFromSTB14.ZRebarDist_MidSideDn
                                        SSSSTAx.SEDTEK.KEI1 = grade_name
                                        SSSSTAx.SEDTEK.KEI2 = grade_name2
                                        SSSSTAx.SEDTEK.PIT = dPitch
                                    Case LeClassFromSTB14.ZRebarDist_CtrSideDn
                                        SSSSTAx.SCDTEK.KEI1 = grade_name
                                        SSSSTAx.SCDTEK.KEI2 = grade_name2
                                        SSSSTAx.SCDTEK.PIT = dPitch
                                End Select
                            End If
                        Next
                    ElseIf StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecBar_Arrangement.StbSec2Way_Slab IsNot Nothing Then
                        Dim YKSCount As Integer
                        YKSCount = StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecBar_Arrangement.StbSec2Way_Slab.Count
                        ' Each 2-way entry contributes only its D, pitch and pos. Four pos values
                        ' are recognised; any other pos leaves every entry untouched, and a
                        ' repeated pos overwrites the three entries it fills.
                        For I As Integer = 1 To YKSCount

                            If StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecBar_Arrangement.StbSec2Way_Slab(I - 1) IsNot Nothing Then

                                Dim rebarDiaJis As String = StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecBar_Arrangement.StbSec2Way_Slab(I - 1).D

                                grade_name = ""
                                grade_name2 = ""
                                Dim koraKn As Integer = ab.b.SeparateRebarName(rebarDiaJis, main_kn, sub_kn)

                                Select Case koraKn
                                    Case 2
                                        grade_name = DiaList(main_kn)
                                        grade_name2 = DiaList(sub_kn)
                                    Case 1
                                        grade_name = DiaList(main_kn)
                                End Select

                                dPitch = StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecBar_Arrangement.StbSec2Way_Slab(I - 1).pitch

                                Dim stPosition As String
                                stPosition = StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecBar_Arrangement.StbSec2Way_Slab(I - 1).pos

                                ' In the 2-way layout, one entry fills the end, middle and center
                                ' slots of a single layer at once.
                                Select Case stPosition
                                    ' This single entry completes the top layer: MAXUTEK, MEUTEK
                                    ' and MCUTEK receive the same names and pitch. With a named
                                    ' bar, a positive pitch and no KatakoUp entry, the top layer
                                    ' then passes the second Kana test on its own.
                                    Case LeClassFromSTB14.ZRebarDist_ReberDekiagari 'レバー出来上がり
                                        SSSSTAx.MAXUTEK.KEI1 = grade_name
                                        SSSSTAx.MAXUTEK.KEI2 = grade_name2
                                        SSSSTAx.MAXUTEK.PIT = dPitch
                                        SSSSTAx.MEUTEK.KEI1 = grade_name
                                        SSSSTAx.MEUTEK.KEI2 = grade_name2
                                        SSSSTAx.MEUTEK.PIT = dPitch
                                        SSSSTAx.MCUTEK.KEI1 = grade_name
                                        SSSSTAx.MCUTEK.KEI2 = grade_name2
                                        SSSSTAx.MCUTEK.PIT = dPitch

                                    ' ZRebarDist_Up fills the bottom main entries MAXDTEK, MEDTEK
                                    ' and MCDTEK, in the same pattern as the top entries set by
                                    ' ZRebarDist_ReberDekiagari.
                                    Case LeClassFromSTB14.ZRebarDist_Up 'レバー下
                                        SSSSTAx.MAXDTEK.KEI1 = grade_name
                                        SSSSTAx.MAXDTEK.KEI2 = grade_name2
                                        SSSSTAx.MAXDTEK.PIT = dPitch
                                        SSSSTAx.MEDTEK.KEI1 = grade_name
                                        SSSSTAx.MEDTEK.KEI2 = grade_name2
                                        SSSSTAx.MEDTEK.PIT = dPitch
                                        SSSSTAx.MCDTEK.KEI1 = grade_name
                                        SSSSTAx.MCDTEK.KEI2 = grade_name2
                                        SSSSTAx.MCDTEK.PIT = dPitch

                                    ' KatakoUp and KatakoDn fill the side entries. When they
                                    ' repeat the ReberDekiagari and Up entries in name and pitch,
                                    ' and nothing later alters them, each side entry equals its
                                    ' main entry and HOKO comes out as Katakou.
                                    Case LeClassFromSTB14.ZRebarDist_KatakoUp 'カタコ上
                                        SSSSTAx.SAYUTEK.KEI1 = grade_name
                                        SSSSTAx.SAYUTEK.KEI2 = grade_name2
                                        SSSSTAx.SAYUTEK.PIT = dPitch
                                        SSSSTAx.SEUTEK.KEI1 = grade_name
                                        SSSSTAx.SEUTEK.KEI2 = grade_name2
                                        SSSSTAx.SEUTEK.PIT = dPitch
                                        SSSSTAx.SCUTEK.KEI1 = grade_name
                                        SSSSTAx.SCUTEK.KEI2 = grade_name2
                                        SSSSTAx.SCUTEK.PIT = dPitch

                                    Case LeClassFromSTB14.ZRebarDist_KatakoDn 'カタコ下
                                        SSSSTAx.SAYDTEK.KEI1 = grade_name
                                        SSSSTAx.SAYDTEK.KEI2 = grade_name2
                                        SSSSTAx.SAYDTEK.PIT = dPitch
                                        SSSSTAx.SEDTEK.KEI1 = grade_name
                                        SSSSTAx.SEDTEK.KEI2 = grade_name2
                                        SSSSTAx.SEDTEK.PIT = dPitch
                                        SSSSTAx.SCDTEK.KEI1 = grade_name
                                        SSSSTAx.SCDTEK.KEI2 = grade_name2
                                        SSSSTAx.SCDTEK.PIT = dPitch

                                End Select
                            End If

                        Next
                    ElseIf StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecBar_Arrangement.StbSec1Way_Slab_1 IsNot Nothing Then

                        Dim YKSCount As Integer
                        YKSCount = StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecBar_Arrangement.StbSec1Way_Slab_1.Count
                        For I As Integer = 1 To YKSCount

                            If StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecBar_Arrangement.StbSec1Way_Slab_1(I - 1) IsNot Nothing Then

                                Dim rebarDiaJis As String = StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecBar_Arrangement.StbSec1Way_Slab_1(I - 1).D

                                grade_name = ""
                                grade_name2 = ""
                                Dim koraKn As Integer = ab.b.SeparateRebarName(rebarDiaJis, main_kn, sub_kn)

                                Select Case koraKn
                                    Case 2
                                        grade_name = DiaList(main_kn)
                                        grade_name2 = DiaList(sub_kn)
                                    Case 1
                                        grade_name = DiaList(main_kn)
                                End Select

                                dPitch = StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecBar_Arrangement.StbSec1Way_Slab_1(I - 1).pitch

                                Dim stPosition As String
                                stPosition = StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecBar_Arrangement.StbSec1Way_Slab_1(I - 1).pos

                                ' In the first 1-way layout UpDekiagari and Down fill the top and
                                ' bottom main entries, while UpperServant and LowerServant fill
                                ' the side top and side bottom entries, three at a time.
                                Select Case stPosition
                                    Case LeClassFromSTB14.ZRebarDist_UpDekiagari
                                        SSSSTAx.MAXUTEK.KEI1 = grade_name
                                        SSSSTAx.MAXUTEK.KEI2 = grade_name2
                                        SSSSTAx.MAXUTEK.PIT = dPitch
                                        SSSSTAx.MEUTEK.KEI1 = grade_name
                                        SSSSTAx.MEUTEK.KEI2 = grade_name2
                                        SSSSTAx.MEUTEK.PIT = dPitch
                                        SSSSTAx.MCUTEK.KEI1 = grade_name
                                        SSSSTAx.MCUTEK.KEI2 = grade_name2
                                        SSSSTAx.MCUTEK.PIT = dPitch

                                    Case LeClassFromSTB14.ZRebarDist_Down 'アンダー下
                                        SSSSTAx.MAXDTEK.KEI1 = grade_name
                                        SSSSTAx.MAXDTEK.KEI2 = grade_name2
                                        SSSSTAx.MAXDTEK.PIT = dPitch
                                        SSSSTAx.MEDTEK.KEI1 = grade_name
                                        SSSSTAx.MEDTEK.KEI2 = grade_name2
                                        SSSSTAx.MEDTEK.PIT = dPitch
                                        SSSSTAx.MCDTEK.KEI1 = grade_name
                                        SSSSTAx.MCDTEK.KEI2 = grade_name2
                                        SSSSTAx.MCDTEK.PIT = dPitch

                                    Case LeClassFromSTB14.ZRebarDist_UpperServant 'アンダー上
                                        SSSSTAx.SAYUTEK.KEI1 = grade_name
                                        SSSSTAx.SAYUTEK.KEI2 = grade_name2
                                        SSSSTAx.SAYUTEK.PIT = dPitch
                                        SSSSTAx.SEUTEK.KEI1 = grade_name
                                        SSSSTAx.SEUTEK.KEI2 = grade_name2
                                        SSSSTAx.SEUTEK.PIT = dPitch
                                        SSSSTAx.SCUTEK.KEI1 = grade_name
                                        SSSSTAx.SCUTEK.KEI2 = grade_name2
                                        SSSSTAx.SCUTEK.PIT = dPitch

                                    Case LeClassFromSTB14.ZRebarDist_LowerServant 'アンダー下
                                        SSSSTAx.SAYDTEK.KEI1 = grade_name
                                        SSSSTAx.SAYDTEK.KEI2 = grade_name2
                                        SSSSTAx.SAYDTEK.PIT = dPitch
                                        SSSSTAx.SEDTEK.KEI1 = grade_name
                                        SSSSTAx.SEDTEK.KEI2 = grade_name2
                                        SSSSTAx.SEDTEK.PIT = dPitch
                                        SSSSTAx.SCDTEK.KEI1 = grade_name
                                        SSSSTAx.SCDTEK.KEI2 = grade_name2
                                        SSSSTAx.SCDTEK.PIT = dPitch

                                End Select
                            End If

                        Next
                    ElseIf StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecBar_Arrangement.StbSec1Way_Slab_2 IsNot Nothing Then
                        Dim YKSCount As Integer
                        YKSCount = StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecBar_Arrangement.StbSec1Way_Slab_2.Count
                        For I As Integer = 1 To YKSCount

                            If StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecBar_Arrangement.StbSec1Way_Slab_2(I - 1) IsNot Nothing Then

                                Dim rebarDiaJis As String = StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecBar_Arrangement.StbSec1Way_Slab_2(I - 1).D

                                grade_name = ""
                                grade_name2 = ""
                                Dim koraKn As Integer = ab.b.SeparateRebarName(rebarDiaJis, main_kn, sub_kn)

                                Select Case koraKn
                                    Case 2
                                        grade_name = DiaList(main_kn)
                                        grade_name2 = DiaList(sub_kn)
                                    Case 1
                                        grade_name = DiaList(main_kn)
                                End Select

                                dPitch = StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecBar_Arrangement.StbSec1Way_Slab_2(I - 1).pitch

                                Dim stPosition As String
                                stPosition = StbModel.StbSections.StbSecSlabs_RC(ISLAB - 1).StbSecBar_Arrangement.StbSec1Way_Slab_2(I - 1).pos

                                Select Case stPosition
                                    ' This layout uses its own set of position constants for the
                                    ' top layer. The side layers reuse the UpperServant and
                                    ' LowerServant values from StbSec1Way_Slab_1.
                                    Case LeClassFromSTB14.ZRebarDist_CantiDekiagari
                                        SSSSTAx.MAXUTEK.KEI1 = grade_name
                                        SSSSTAx.MAXUTEK.KEI2 = grade_name2
                                        SSSSTAx.MAXUTEK.PIT = dPitch
                                        SSSSTAx.MEUTEK.KEI1 = grade_name
                                        SSSSTAx.MEUTEK.KEI2 = grade_name2
                                        SSSSTAx.MEUTEK.PIT = dPitch
                                        SSSSTAx.MCUTEK.KEI1 = grade_name
                                        SSSSTAx.MCUTEK.KEI2 = grade_name2
                                        SSSSTAx.MCUTEK.PIT = dPitch

                                    ' ZRebarDist_UpperAwayFromSupport1 fills the bottom main
                                    ' entries MAXDTEK, MEDTEK and MCDTEK, the same slots
                                    ' ZRebarDist_Down fills in the first 1-way layout.
                                    Case LeClassFromSTB14.ZRebarDist_UpperAwayFromSupport1 'カンチ上地離れ１
                                        SSSSTAx.MAXDTEK.KEI1 = grade_name
                                        SSSSTAx.MAXDTEK.KEI2 = grade_name2
                                        SSSSTAx.MAXDTEK.PIT = dPitch
                                        SSSSTAx.MEDTEK.KEI1 = grade_name
                                        SSSSTAx.MEDTEK.KEI2 = grade_name2
                                        SSSSTAx.MEDTEK.PIT = dPitch
                                        SSSSTAx.MCDTEK.KEI1 = grade_name
                                        SSSSTAx.MCDTEK.KEI2 = grade_name2
                                        SSSSTAx.MCDTEK.PIT = dPitch

                                    Case LeClassFromSTB14.ZRebarDist_UpperServant
                                        SSSSTAx.SAYUTEK.KEI1 = grade_name
                                        SSSSTAx.SAYUTEK.KEI2 = grade_name2
                                        SSSSTAx.SAYUTEK.PIT = dPitch
                                        SSSSTAx.SEUTEK.KEI1 = grade_name
                                        SSSSTAx.SEUTEK.KEI2 = grade_name2
                                        SSSSTAx.SEUTEK.PIT = dPitch
                                        SSSSTAx.SCUTEK.KEI1 = grade_name
                                        SSSSTAx.SCUTEK.KEI2 = grade_name2
                                        SSSSTAx.SCUTEK.PIT = dPitch

                                    Case LeClassFromSTB14.ZRebarDist_LowerServant
                                        SSSSTAx.SAYDTEK.KEI1 = grade_name
                                        SSSSTAx.SAYDTEK.KEI2 = grade_name2
                                        SSSSTAx.SAYDTEK.PIT = dPitch
                                        SSSSTAx.SEDTEK.KEI1 = grade_name
                                        SSSSTAx.SEDTEK.KEI2 = grade_name2
                                        SSSSTAx.SEDTEK.PIT = dPitch
                                        SSSSTAx.SCDTEK.KEI1 = grade_name
                                        SSSSTAx.SCDTEK.KEI2 = grade_name2
                                        SSSSTAx.SCDTEK.PIT = dPitch

                                End Select
                            End If

                        Next
                    End If
                End If

                ' F1 marks that the top layer (the U entries) qualified, F2 the bottom layer (the
                ' D entries). Their declarations carry initializers, so both start False for each
                ' section.
                Dim F1 = False
                Dim F2 = False

                KanaFlg = False
                ' A layer qualifies when its center and middle entries both have a diameter name
                ' and a positive pitch, and its side center and side middle entries are either
                ' both complete or all empty (name "" and pitch exactly 0). A half-filled side,
                ' such as a side center entry with no side middle entry, fails both tests, and so
                ' does an empty name with a nonzero pitch.
                If SSSSTAx.MCUTEK.KEI1 <> "" And SSSSTAx.MCUTEK.PIT > 0 And SSSSTAx.MEUTEK.KEI1 <> "" And SSSSTAx.MEUTEK.PIT > 0 _
                    And SSSSTAx.SCUTEK.KEI1 <> "" And SSSSTAx.SCUTEK.PIT > 0 And SSSSTAx.SEUTEK.KEI1 <> "" And SSSSTAx.SEUTEK.PIT > 0 Then
                    KanaFlg = True
                    F1 = True

                ElseIf SSSSTAx.MCUTEK.KEI1 <> "" And SSSSTAx.MCUTEK.PIT > 0 And SSSSTAx.MEUTEK.KEI1 <> "" And SSSSTAx.MEUTEK.PIT > 0 _
                           And SSSSTAx.SCUTEK.KEI1 = "" And SSSSTAx.SCUTEK.PIT = 0 And SSSSTAx.SEUTEK.KEI1 = "" And SSSSTAx.SEUTEK.PIT = 0 Then
                    KanaFlg = True
                    F1 = True
                End If

                ' Example: bottom center and middle named with pitch 200, side bottom entries
                ' empty at pitch 0, top layer empty. The first bottom test fails on SCDTEK, the
                ' second passes, so F2 is True and F1 False, and the row becomes Kana with these
                ' bars moved to the top slots.
                If SSSSTAx.MCDTEK.KEI1 <> "" And SSSSTAx.MCDTEK.PIT > 0 And SSSSTAx.MEDTEK.KEI1 <> "" And SSSSTAx.MEDTEK.PIT > 0 _
                    And SSSSTAx.SCDTEK.KEI1 <> "" And SSSSTAx.SCDTEK.PIT > 0 And SSSSTAx.SEDTEK.KEI1 <> "" And SSSSTAx.SEDTEK.PIT > 0 Then
                    KanaFlg = True
                    F2 = True
                ElseIf SSSSTAx.MCDTEK.KEI1 <> "" And SSSSTAx.MCDTEK.PIT > 0 And SSSSTAx.MEDTEK.KEI1 <> "" And SSSSTAx.MEDTEK.PIT > 0 _
                    And SSSSTAx.SCDTEK.KEI1 = "" And SSSSTAx.SCDTEK.PIT = 0 And SSSSTAx.SEDTEK.KEI1 = "" And SSSSTAx.SEDTEK.PIT = 0 Then
                    KanaFlg = True
                    F2 = True
                End If

                ' Kana is set only when exactly one of the top or bottom layers qualifies. When
                ' both qualify, KanaFlg is still True, so HTyp keeps its initial value and the
                ' taCds defaults below are skipped. When neither qualifies, the defaults are
                ' applied.
                If KanaFlg = True And (F1 = False Or F2 = False) Then
                    SSSSTAx.HTyp = LeClassFromSTB14.ZHaichiKubun_Kana

                    ' When only the bottom layer qualifies, its center, middle, side center and
                    ' side middle entries move into the top slots and the bottom ones are cleared.
                    ' A Kana row therefore carries these bars in the top fields. The end entries
                    ' MAXDTEK and SAYDTEK stay where they are.
                    If F2 = True Then
                        SSSSTAx.MCUTEK.KEI1 = SSSSTAx.MCDTEK.KEI1
                        SSSSTAx.MCUTEK.KEI2 = SSSSTAx.MCDTEK.KEI2
                        SSSSTAx.MCUTEK.PIT = SSSSTAx.MCDTEK.PIT
                        SSSSTAx.MEUTEK.KEI1 = SSSSTAx.MEDTEK.KEI1
                        SSSSTAx.MEUTEK.KEI2 = SSSSTAx.MEDTEK.KEI2
                        SSSSTAx.MEUTEK.PIT = SSSSTAx.MEDTEK.PIT
                        SSSSTAx.SCUTEK.KEI1 = SSSSTAx.SCDTEK.KEI1
                        SSSSTAx.SCUTEK.KEI2 = SSSSTAx.SCDTEK.KEI2
                        SSSSTAx.SCUTEK.PIT = SSSSTAx.SCDTEK.PIT
                        SSSSTAx.SEUTEK.KEI1 = SSSSTAx.SEDTEK.KEI1
                        SSSSTAx.SEUTEK.KEI2 = SSSSTAx.SEDTEK.KEI2
                        SSSSTAx.SEUTEK.PIT = SSSSTAx.SEDTEK.PIT
                        ' The bottom slots are replaced by fresh entries so that their empty names
                        ' and zero pitches match rows built without bottom bars.
                        SSSSTAx.MCDTEK = New FileFormat.SSSSTAxStructure.SSSSTAxTEKIN
                        SSSSTAx.MEDTEK = New FileFormat.SSSSTAxStructure.SSSSTAxTEKIN
                        SSSSTAx.SCDTEK = New FileFormat.SSSSTAxStructure.SSSSTAxTEKIN
                        SSSSTAx.SEDTEK = New FileFormat.SSSSTAxStructure.SSSSTAxTEKIN
                    End If

                End If

                If KanaFlg = False Then
                    ' Defaults come from taCds only when no layer qualified. RC passes its
                    ' lnStairs and lsec_canti values here, while deck and precast always pass
                    ' False for both.
                    SectionSyoukiFromStb14(sftan_flg, taCds, lnStairs, lsec_canti, SSSSTAx)
                End If

                ' HOKO is decided after the Kana move and after SectionSyoukiFromStb14, so both
                ' HOKO tests see the bar entries exactly as they will be stored and compared in
                ' the merge.
                SSSSTAx.HOKO = LeClassFromSTB14.ZHaichiHoukouHeiketsu

                ' HOKO becomes Katakou when the side entries repeat the main entries pair by pair
                ' for top end, bottom end, top center and bottom center. The middle entries
                ' (MEUTEK/SEUTEK and MEDTEK/SEDTEK) are not part of this test.
                If SSSSTAx.MAXUTEK.KEI1 = SSSSTAx.SAYUTEK.KEI1 AndAlso SSSSTAx.MAXUTEK.KEI2 = SSSSTAx.SAYUTEK.KEI2 AndAlso SSSSTAx.MAXUTEK.PIT = SSSSTAx.SAYUTEK.PIT _
                    AndAlso SSSSTAx.MAXDTEK.KEI1 = SSSSTAx.SAYDTEK.KEI1 AndAlso SSSSTAx.MAXDTEK.KEI2 = SSSSTAx.SAYDTEK.KEI2 AndAlso SSSSTAx.MAXDTEK.PIT = SSSSTAx.SAYDTEK.PIT _
                    AndAlso SSSSTAx.MCUTEK.KEI1 = SSSSTAx.SCUTEK.KEI1 AndAlso SSSSTAx.MCUTEK.KEI2 = SSSSTAx.SCUTEK.KEI2 AndAlso SSSSTAx.MCUTEK.PIT = SSSSTAx.SCUTEK.PIT _
                    AndAlso SSSSTAx.MCDTEK.KEI1 = SSSSTAx.SCDTEK.KEI1 AndAlso SSSSTAx.MCDTEK.KEI2 = SSSSTAx.SCDTEK.KEI2 AndAlso SSSSTAx.MCDTEK.PIT = SSSSTAx.SCDTEK.PIT Then
                    SSSSTAx.HOKO = LeClassFromSTB14.ZHaichiHoukouKatakou
                End If
                ' A section whose side end and side center entries are all empty, with no positive
                ' pitch, is also Katakou even when its main entries are set.
                If SSSSTAx.HOKO = LeClassFromSTB14.ZHaichiHoukouHeiketsu _
                    AndAlso SSSSTAx.SAYUTEK.KEI1 = "" AndAlso SSSSTAx.SAYUTEK.KEI2 = "" AndAlso SSSSTAx.SAYUTEK.PIT <= 0 _
                    AndAlso SSSSTAx.SAYDTEK.KEI1 = "" AndAlso SSSSTAx.SAYDTEK.KEI2 = "" AndAlso SSSSTAx.SAYDTEK.PIT <= 0 _
                    AndAlso SSSSTAx.SCUTEK.KEI1 = "" AndAlso SSSSTAx.SCUTEK.KEI2 = "" AndAlso SSSSTAx.SCUTEK.PIT <= 0 _
                    AndAlso SSSSTAx.SCDTEK.KEI1 = "" AndAlso SSSSTAx.SCDTEK.KEI2 = "" AndAlso SSSSTAx.SCDTEK.PIT <= 0 Then
                    SSSSTAx.HOKO = LeClassFromSTB14.ZHaichiHoukouKatakou
                End If

                ' The rename steps run in a fixed order, because each later step tests the first
                ' characters produced by the earlier ones: NewFugoName, then the ZHaichiKubun_Kana
                ' prefix, then the haishi and stairs renames, then registration, then the stair
                ' prefixes.
                SSSSTAx.Fugo = ab.b.aat(SSSSTAx.Fugo)

                ' beginSym is read after ab.b.aat, so the first-character range test applies to
                ' the name ab.b.aat returned, not to the model name.
                Dim beginSym As String = Microsoft.VisualBasic.Left(SSSSTAx.Fugo, 1)
                ' This is a plain string comparison on the first character. A name starting
                ' anywhere from ZSekkeiFugo_1 to ZSyouryakuTukinamiFugo_F gets ZHaichiKubun_Kana
                ' in front.
                If beginSym >= LeClassFromSTB14.ZSekkeiFugo_1 AndAlso beginSym <= LeClassFromSTB14.ZSyouryakuTukinamiFugo_F Then
                    SSSSTAx.Fugo = LeClassFromSTB14.ZHaichiKubun_Kana + SSSSTAx.Fugo
                End If

                If lsec_haishi Then
                    ' A section turned into stairs above has lsec_haishi cleared, so it gets only
                    ' the stairs rename. The lsec_canti value passed here already includes the
                    ' stair canti test.
                    SSSSTAx.Fugo = NewFugoName_BySec(SSSSTAx.Fugo, True, False, lsec_canti)
                End If

                If lnStairs Then
                    ' The stairs rename receives the name after the Kana prefix, and after the
                    ' haishi rename when both flags are set, so each step builds on the previous
                    ' output.
                    SSSSTAx.Fugo = NewFugoName_BySec(SSSSTAx.Fugo, False, True, lsec_canti)
                End If

                ' Registration happens after the haishi and stairs renames but before the stair
                ' prefixes below and before any suffix letter. The registered name can therefore
                ' differ from the name stored in the row.
                If b_nokori = True Then
                    databaseKaishaku(SSSSTAx.Fugo, False)
                End If

                '壁付け階段グループかあ各始点、終点で  判定取合い項目なしの場合
                If lsec_haishi = True And lsec_canti = True Then
                    ' A haishi section with lsec_canti gets ZKaidanKanaKigou_SM in front unless
                    ' its upper-cased first character already is that marker.
                    If UCase(Microsoft.VisualBasic.Left(SSSSTAx.Fugo, 1)) <> LeClassFromSTB14.ZKaidanKanaKigou_SM Then
                        SSSSTAx.Fugo = LeClassFromSTB14.ZKaidanKanaKigou_SM + SSSSTAx.Fugo
                    End If

                ElseIf lnStairs = True And lsec_canti = True Then 'キャンチ階段は障害としない
                    ' For stairs with lsec_canti, names already starting with either two-character
                    ' kaidankana marker (compared in upper case) are left alone. Otherwise a
                    ' leading ZKaidanKanaKigou_SM or ZCantiKigo_Head is replaced by kaidankana. A
                    ' leading SK or Kanda_4 is replaced by kaidankana_V. Any other name gets
                    ' kaidankana in front.
                    If Microsoft.VisualBasic.UCase(Microsoft.VisualBasic.Left(SSSSTAx.Fugo, 2)) <> LeClassFromSTB14.ZKaidanKanaKigou_kaidankana_2 AndAlso
                       Microsoft.VisualBasic.UCase(Microsoft.VisualBasic.Left(SSSSTAx.Fugo, 2)) <> LeClassFromSTB14.ZKaidanKanaKigou_kaidankana Then

                        ' These first-character tests take the character as it is, without the
                        ' UCase applied by the guard above, so only an exact match of case selects
                        ' a replacement; anything else falls through to the last branch and gets
                        ' the prefix.
                        If Microsoft.VisualBasic.Left(SSSSTAx.Fugo, 1) = LeClassFromSTB14.ZKaidanKanaKigou_SM Then
                            SSSSTAx.Fugo = LeClassFromSTB14.ZKaidanKanaKigou_kaidankana + Microsoft.VisualBasic.Mid(SSSSTAx.Fugo, 2)
                        ElseIf Microsoft.VisualBasic.Left(SSSSTAx.Fugo, 1) = LeClassFromSTB14.ZKaidanKanaKigou_SK Then
                            SSSSTAx.Fugo = LeClassFromSTB14.ZKaidanKanaKigou_kaidankana_V + Microsoft.VisualBasic.Mid(SSSSTAx.Fugo, 2)
                        ElseIf Microsoft.VisualBasic.Left(SSSSTAx.Fugo, 1) = LeClassFromSTB14.ZCantiKigo_Head Then
                            SSSSTAx.Fugo = LeClassFromSTB14.ZKaidanKanaKigou_kaidankana + Microsoft.VisualBasic.Mid(SSSSTAx.Fugo, 2)
                        ElseIf Microsoft.VisualBasic.Left(SSSSTAx.Fugo, 1) = LeClassFromSTB14.ZKaidanKanaKigou_Kanda_4 Then
                            SSSSTAx.Fugo = LeClassFromSTB14.ZKaidanKanaKigou_kaidankana_V + Microsoft.VisualBasic.Mid(SSSSTAx.Fugo, 2)
                        ElseIf Microsoft.VisualBasic.UCase(Microsoft.VisualBasic.Left(SSSSTAx.Fugo, 2)) <> LeClassFromSTB14.ZKaidanKanaKigou_kaidankana_2 _
                                    And Microsoft.VisualBasic.UCase(Microsoft.VisualBasic.Left(SSSSTAx.Fugo, 2)) <> LeClassFromSTB14.ZKaidanKanaKigou_kaidankana Then

                            SSSSTAx.Fugo = LeClassFromSTB14.ZKaidanKanaKigou_kaidankana + SSSSTAx.Fugo
                        End If

                    End If

                ElseIf lnStairs = True And lsec_canti = False Then
                    ' Stairs without lsec_canti get ZCantiKigo_Head in front unless the name
                    ' already starts with it.
                    If Microsoft.VisualBasic.UCase(Microsoft.VisualBasic.Left(SSSSTAx.Fugo, 1)) <> LeClassFromSTB14.ZCantiKigo_Head Then
                        ' The guard compares the upper-cased first character, so a name whose
                        ' first character upper-cases to ZCantiKigo_Head is not given a second
                        ' one.
                        SSSSTAx.Fugo = LeClassFromSTB14.ZCantiKigo_Head + SSSSTAx.Fugo
                    End If
                End If

                ' Every member starts with the final name. A suffix rename in the scan below
                ' overwrites it.
                For slabCount2 = 1 To HaishiKN_RC
                    HAS_RC(slabCount2).DefFugo = SSSSTAx.Fugo
                Next
                ' LNSAME is declared with an initializer, so it starts False for each section.
                ' Once it is set, the jump follows at once, so a True value is never carried into
                ' a later row test.
                Dim LNSAME As Boolean = False
                ' SSSSTAxMOTO keeps the name before any suffix. Every suffix is appended to this
                ' base, never to an already suffixed name: base S1 becomes S1a, then S1b, never
                ' S1ab.
                Dim SSSSTAxMOTO As String = SSSSTAx.Fugo

                ' Clearing the message here means the print after the scan reports only a rename
                ' of this section.
                ConvCommon.ConvLog.SecLog.SecErrorMes = ""

                ' One pass runs by default and two when lsec_haichi_hosei is 2. IICH is turned
                ' into text by CStr and compared with each placement's GirKIND, so in the split
                ' only placements whose GirKIND is "1" or "2" get a row, unless a match redirects
                ' the whole section.
                Dim IICH As Integer
                Dim IICHSTA As Integer
                Dim IICHEND As Integer
                IICHSTA = 1
                IICHEND = 1
                ' With lsec_haichi_hosei = 2 the section becomes two rows. Pass 1 stores HN1ATU as
                ' a positive value and pass 2 as a negative one, and members are split between the
                ' rows by GirKIND "1" or "2". For HN1ATU = 150 this gives one row with 150 and one
                ' with -150, each with its own name check.
                If lsec_haichi_hosei = 2 Then
                    IICHEND = 2
                End If
                Dim NALG2 As Integer = 0

                For IICH = IICHSTA To IICHEND
                    ' The sign is set before the scan so that each pass is both compared and
                    ' stored with its own sign.
                    If IICHEND = 2 And IICH = 1 Then
                        ' Example with lsec_haichi_hosei 2 and no earlier rows: pass 1 stores S1
                        ' with HN1ATU 150 as row 1. Pass 2 sets -150, meets row 1 with the same
                        ' name but a different HN1ATU, becomes S1a and is stored as row 2. GirKIND
                        ' 1 placements end with S1 and row 1, GirKIND 2 placements with S1a and
                        ' row 2.
                        SSSSTAx.HN1ATU = Abs(SSSSTAx.HN1ATU)
                    End If
                    If IICHEND = 2 And IICH = 2 Then
                        ' When HN1ATU is 0, both passes store the same value, so pass 2 matches
                        ' the row pass 1 has just added and every placement of the section ends on
                        ' that single row.
                        SSSSTAx.HN1ATU = -1 * Abs(SSSSTAx.HN1ATU)
                    End If

                    ' RC rows are matched against every row added so far, starting at row 1. A row
                    ' with the same name and every listed field equal is reused. The same name
                    ' with any difference makes this section take the base name plus a letter ("a"
                    ' first), and the scan continues with that new name against the remaining
                    ' rows. Example: earlier rows "S1" and "S1a" that both differ leave this
                    ' section as "S1b".
                    For IL2 = 1 To SSSSTAKN
                        ' Only rows with exactly the same Fugo are compared field by field, so two
                        ' identical sections under different names always become separate rows.
                        If SSSSTA(IL2).Fugo = SSSSTAx.Fugo Then
                            ' The key covers SYU, ATU, HTyp, HOKO, the four HN fields and all
                            ' twelve bar entries, but no section id. ATU, the HN fields and every
                            ' PIT are compared with plain equality, so any difference at all
                            ' counts as a clash and leads to a suffix, not a merge.
                            If SSSSTA(IL2).SYU = SSSSTAx.SYU AndAlso SSSSTA(IL2).ATU = SSSSTAx.ATU AndAlso SSSSTA(IL2).HTyp = SSSSTAx.HTyp _
                        AndAlso SSSSTA(IL2).HOKO = SSSSTAx.HOKO AndAlso SSSSTA(IL2).HN1ATU = SSSSTAx.HN1ATU AndAlso SSSSTA(IL2).HN1LNG = SSSSTAx.HN1LNG _
                        AndAlso SSSSTA(IL2).HN2ATU = SSSSTAx.HN2ATU AndAlso SSSSTA(IL2).HN2LNG = SSSSTAx.HN2LNG _
                        AndAlso SSSSTA(IL2).MAXUTEK.KEI1 = SSSSTAx.MAXUTEK.KEI1 AndAlso SSSSTA(IL2).MAXUTEK.KEI2 = SSSSTAx.MAXUTEK.KEI2 AndAlso SSSSTA(IL2).MAXUTEK.PIT = SSSSTAx.MAXUTEK.PIT _
                        AndAlso SSSSTA(IL2).MEUTEK.KEI1 = SSSSTAx.MEUTEK.KEI1 AndAlso SSSSTA(IL2).MEUTEK.KEI2 = SSSSTAx.MEUTEK.KEI2 AndAlso SSSSTA(IL2).MEUTEK.PIT = SSSSTAx.MEUTEK.PIT _
                        AndAlso SSSSTA(IL2).MCUTEK.KEI1 = SSSSTAx.MCUTEK.KEI1 AndAlso SSSSTA(IL2).MCUTEK.KEI2 = SSSSTAx.MCUTEK.KEI2 AndAlso SSSSTA(IL2).MCUTEK.PIT = SSSSTAx.MCUTEK.PIT _
                        AndAlso SSSSTA(IL2).MAXDTEK.KEI1 = SSSSTAx.MAXDTEK.KEI1 AndAlso SSSSTA(IL2).MAXDTEK.KEI2 = SSSSTAx.MAXDTEK.KEI2 AndAlso SSSSTA(IL2).MAXDTEK.PIT = SSSSTAx.MAXDTEK.PIT _
                        AndAlso SSSSTA(IL2).MEDTEK.KEI1 = SSSSTAx.MEDTEK.KEI1 AndAlso SSSSTA(IL2).MEDTEK.KEI2 = SSSSTAx.MEDTEK.KEI2 AndAlso SSSSTA(IL2).MEDTEK.PIT = SSSSTAx.MEDTEK.PIT _
                        AndAlso SSSSTA(IL2).MCDTEK.KEI1 = SSSSTAx.MCDTEK.KEI1 AndAlso SSSSTA(IL2).MCDTEK.KEI2 = SSSSTAx.MCDTEK.KEI2 AndAlso SSSSTA(IL2).MCDTEK.PIT = SSSSTAx.MCDTEK.PIT _
                        AndAlso SSSSTA(IL2).SAYUTEK.KEI1 = SSSSTAx.SAYUTEK.KEI1 AndAlso SSSSTA(IL2).SAYUTEK.KEI2 = SSSSTAx.SAYUTEK.KEI2 AndAlso SSSSTA(IL2).SAYUTEK.PIT = SSSSTAx.SAYUTEK.PIT _
                        AndAlso SSSSTA(IL2).SEUTEK.KEI1 = SSSSTAx.SEUTEK.KEI1 AndAlso SSSSTA(IL2).SEUTEK.KEI2 = SSSSTAx.SEUTEK.KEI2 AndAlso SSSSTA(IL2).SEUTEK.PIT = SSSSTAx.SEUTEK.PIT _
                        AndAlso SSSSTA(IL2).SCUTEK.KEI1 = SSSSTAx.SCUTEK.KEI1 AndAlso SSSSTA(IL2).SCUTEK.KEI2 = SSSSTAx.SCUTEK.KEI2 AndAlso SSSSTA(IL2).SCUTEK.PIT = SSSSTAx.SCUTEK.PIT _
                        AndAlso SSSSTA(IL2).SAYDTEK.KEI1 = SSSSTAx.SAYDTEK.KEI1 AndAlso SSSSTA(IL2).SAYDTEK.KEI2 = SSSSTAx.SAYDTEK.KEI2 AndAlso SSSSTA(IL2).SAYDTEK.PIT = SSSSTAx.SAYDTEK.PIT _
                        AndAlso SSSSTA(IL2).SEDTEK.KEI1 = SSSSTAx.SEDTEK.KEI1 AndAlso SSSSTA(IL2).SEDTEK.KEI2 = SSSSTAx.SEDTEK.KEI2 AndAlso SSSSTA(IL2).SEDTEK.PIT = SSSSTAx.SEDTEK.PIT _
                        AndAlso SSSSTA(IL2).SCDTEK.KEI1 = SSSSTAx.SCDTEK.KEI1 AndAlso SSSSTA(IL2).SCDTEK.KEI2 = SSSSTAx.SCDTEK.KEI2 AndAlso SSSSTA(IL2).SCDTEK.PIT = SSSSTAx.SCDTEK.PIT Then
                                LNSAME = True
                            End If

                            If LNSAME = True Then
                                For slabCount2 = 1 To HaishiKN_RC
                                    HAS_RC(slabCount2).DefSectionNo = IL2
                                Next
                                ' On a match, every member of the section is pointed at row IL2,
                                ' whatever its GirKIND. The jump goes straight to allocation and
                                ' leaves the IICH loop as well, so in the two-pass case a match on
                                ' pass 1 ends the section there.
                                GoTo nextSlab_RC
                            End If

                            ' NALG2 is shared by both IICH passes, so suffix letters keep counting
                            ' across them instead of restarting at "a".
                            SSSSTAx.Fugo = SSSSTAxMOTO + Chr(97 + NALG2)
                            ' In the two-pass case only members whose GirKIND matches the current
                            ' pass take the new name, and the message text depends on i_taper_flg.
                            ' Otherwise every member of the section is renamed.
                            For slabCount2 = 1 To HaishiKN_RC
                                ' In the two-pass case a pass with no placement of its GirKIND
                                ' still changes SSSSTAx.Fugo and NALG2 on a clash, but sets no
                                ' message and renames no placement.
                                If IICHEND = 2 Then
                                    If HAS_RC(slabCount2).GirKIND = CStr(IICH) Then
                                        If i_taper_flg = 2 Then
                                            ConvCommon.ConvLog.SecLog.SecErrorMes = LeClassFromSTB14.ErrorMes_DosoEri_Name + SSSSTAxMOTO + LeClassFromSTB14.ErrorMes_Kirikae_Name + SSSSTAxMOTO + Chr(97 + NALG2)
                                        Else
                                            ConvCommon.ConvLog.SecLog.SecErrorMes = LeClassFromSTB14.ErrorMes_KaidanEri_Name + SSSSTAxMOTO + LeClassFromSTB14.ErrorMes_Kirikae_Name + SSSSTAxMOTO + Chr(97 + NALG2)
                                        End If
                                        HAS_RC(slabCount2).DefFugo = SSSSTAx.Fugo
                                    End If
                                Else
                                    ' Each rename message is built as the base name,
                                    ' ErrorMes_Kirikae_Name and the suffixed name, after one of
                                    ' three lead texts chosen by the two-pass setting and
                                    ' i_taper_flg.
                                    ConvCommon.ConvLog.SecLog.SecErrorMes = LeClassFromSTB14.ErrorMes_KaidanKatuShouriEri_Name + SSSSTAxMOTO + LeClassFromSTB14.ErrorMes_Kirikae_Name + SSSSTAxMOTO + Chr(97 + NALG2)
                                    HAS_RC(slabCount2).DefFugo = SSSSTAx.Fugo
                                End If
                            Next
                            ' NALG2 rises once per clash. Chr(97 + NALG2) gives "a" for 0 and "z"
                            ' for 25; a twenty-seventh clash on one section would give Chr(123),
                            ' the character after "z".
                            NALG2 = NALG2 + 1

                        End If
                    Next

                    ' ConvCommon.ConvLog.SecLog.SecErrorMes is assigned, not appended, so when several renames happen
                    ' only the last one is printed.
                    If ConvCommon.ConvLog.SecLog.SecErrorMes <> "" Then
                        ConvCommon.ConvLog.AddSecLog(0)
                    End If

                    ' The table grows in steps of eleven slots: the first row turns UBound 0 into
                    ' 11, and the twelfth row turns it into 22. Index 0 stays a placeholder, so
                    ' row numbers match the DefSectionNo values given to members.
                    SSSSTAKN = SSSSTAKN + 1
                    If UBound(SSSSTA) < SSSSTAKN Then
                        ReDim Preserve SSSSTA(SSSSTAKN + 10)
                    End If
                    ' A new row is built from SSSSTAx's fields. That row is what later sections
                    ' are compared against.
                    SSSSTA(SSSSTAKN) = New FileFormat.SSSSTAxStructure With {.Fugo = SSSSTAx.Fugo,
                                                                            .SYU = SSSSTAx.SYU,
                                                                            .ATU = SSSSTAx.ATU,
                                                                            .HTyp = SSSSTAx.HTyp,
                                                                            .HOKO = SSSSTAx.HOKO,
                                                                            .HN1ATU = SSSSTAx.HN1ATU,
                                                                            .HN1LNG = SSSSTAx.HN1LNG,
                                                                            .HN2ATU = SSSSTAx.HN2ATU,
                                                                            .HN2LNG = SSSSTAx.HN2LNG,
                                                                            .MAXUTEK = SSSSTAx.MAXUTEK,
                                                                            .MEUTEK = SSSSTAx.MEUTEK,
                                                                            .MCUTEK = SSSSTAx.MCUTEK,
                                                                            .MAXDTEK = SSSSTAx.MAXDTEK,
                                                                            .MEDTEK = SSSSTAx.MEDTEK,
                                                                            .MCDTEK = SSSSTAx.MCDTEK,
                                                                            .SAYUTEK = SSSSTAx.SAYUTEK,
                                                                            .SEUTEK = SSSSTAx.SEUTEK,
                                                                            .SCUTEK = SSSSTAx.SCUTEK,
                                                                            .SAYDTEK = SSSSTAx.SAYDTEK,
                                                                            .SEDTEK = SSSSTAx.SEDTEK,
                                                                            .SCDTEK = SSSSTAx.SCDTEK}

                    ' In the two-pass case only the members of the current GirKIND point at the
                    ' row just added. The other members get theirs on the other pass.
                    For slabCount2 = 1 To HaishiKN_RC
                        If IICHEND = 2 Then
                            If HAS_RC(slabCount2).GirKIND = CStr(IICH) Then
                                HAS_RC(slabCount2).DefSectionNo = SSSSTAKN
                            End If
                        Else
                            HAS_RC(slabCount2).DefSectionNo = SSSSTAKN
                        End If
                    Next
                Next

' The three ways here are the end of the IICH loop, a merge match and a thickness skip; in each
' case the placements hold the DefFugo and DefSectionNo that path left.
nextSlab_RC:
                ' Each placement is stored in the ab.b.TData slot whose zero-based member
                ' index equals STBHaichiInd, so slot NSlab holds member NSlab - 1. A placement
                ' outside 0 to Count - 1 is dropped. A member reached again by a later section is
                ' overwritten by that later entry.
                For slabCount2 = 1 To HaishiKN_RC
                    ' For each placement the member slots are searched from the first one, so the
                    ' work per section is the number of placements times the number of member
                    ' slabs.
                    For NSlab As Integer = 1 To StbModel.StbMembers.StbSlabs.Count
                        If NSlab - 1 = HAS_RC(slabCount2).STBHaichiInd Then
                            ' Only STBHaichiInd, STBSectionID, DefFugo, DefSectionNo and DefST
                            ' reach ab.b.TData. Other fields of the HAS_RC entry, such as GirKIND,
                            ' are not carried over.
                            ab.b.TData(NSlab) = New ConvData.GirPosInfo With {.STBHaichiInd = HAS_RC(slabCount2).STBHaichiInd,
                                .STBSectionID = HAS_RC(slabCount2).STBSectionID,
                                .DefFugo = HAS_RC(slabCount2).DefFugo,
                                .DefSectionNo = HAS_RC(slabCount2).DefSectionNo,
                                .DefST = HAS_RC(slabCount2).DefST}
                            ' Slot numbers map to distinct zero-based indexes, so the first
                            ' matching slot is the only one and the search can stop there.
                            Exit For
                        End If
                    Next
                Next
            Next

            'DECK
            HaishiKN_RC = 0
            ReDim HAS_RC(0)
            HAS_RC(0) = New ConvData.GirPosInfo

            ' The deck pass, and later the precast pass, compares only against rows added after
            ' this mark. So a deck section may keep the same name as an RC row, and a precast
            ' section the same name as a deck row, without getting a suffix. Example: with RC rows
            ' 1 to 5, the deck search starts at row 6.
            Dim SSSSTAKN_M1 = SSSSTAKN
            Dim B_NOKORI_DECK_FLG As Boolean = False
            ' The deck names get the same check as the RC names. B_NOKORI_DECK_FLG is True when no
            ' name fails, including when there are no deck sections.
            For ISLAB = 1 To DECK_slabCnt
                Dim taishouMoji As String = StbModel.StbSections.StbSecSlabs_Deck(ISLAB - 1).name
                ' The deck check runs only after the whole RC pass, including every RC
                ' registration with False.
                If databaseKaishaku(taishouMoji, True) = False Then
                    Exit For
                End If
            Next
            If ISLAB > DECK_slabCnt Then
                B_NOKORI_DECK_FLG = True
            End If

            ' Deck loop. It follows the RC steps but has no figure, haishi, stairs or two-pass
            ' handling: thickness comes from depth_concrete, SYU from product_type, and the merge
            ' scan covers only deck rows.
            For ISLAB = 1 To DECK_slabCnt

                ' With TotProg 8, the first section gives 12.5 and CInt rounds half to even,
                ' showing 12; the third gives 37.5 and shows 38.
                slabCount += 1
                BasicTool.GaugeProgress.GaugePercent(CInt(slabCount / TotProg * 100), GaugeTitle(19))

                ' The deck SecLog carries KouzouKigou_Deck, so the zero-thickness and rename
                ' messages of this iteration are reported as deck messages.
                ConvCommon.ConvLog.SecLog = New ConvCommon.ConvLog.SecLogStructure With {.SecID = StbModel.StbSections.StbSecSlabs_Deck(ISLAB - 1).id,
                                     .SecName = StbModel.StbSections.StbSecSlabs_Deck(ISLAB - 1).name,
                                     .SecBuzai = LeClassFromSTB14.KouzouKigou_Deck}

                ' The deck placements come from Load_StbSECT_HAISHI_SECT_DATA. The deck pass never
                ' sets the haishi or stairs flags, so none of the stair renames apply here.
                LXYSET(2, StbModel.StbSections.StbSecSlabs_Deck(ISLAB - 1).id, HaishiKN_RC, HAS_RC)

                ' SYU starts as ZShiyouFlag_D; the product_type switch can only set it again or
                ' replace it with KouzouKigou_Free. SYU is part of the merge key, so product_type
                ' decides which deck rows can merge.
                SSSSTAx = New FileFormat.SSSSTAxStructure With {.Fugo = StbModel.StbSections.StbSecSlabs_Deck(ISLAB - 1).name,
                                                                .SYU = LeClassFromSTB14.ZShiyouFlag_D}

                ' product_type chooses SYU. Any value matching neither case keeps ZShiyouFlag_D
                ' from the line above.
                Select Case StbModel.StbSections.StbSecSlabs_Deck(ISLAB - 1).product_type
                    Case LeClassFromSTB14.ZDeckShashinCheck
                        SSSSTAx.SYU = LeClassFromSTB14.ZShiyouFlag_D
                    Case LeClassFromSTB14.ZDeckFreeCheck
                        SSSSTAx.SYU = LeClassFromSTB14.KouzouKigou_Free
                End Select

                ' depth_concrete is the only thickness a deck row reads, and the HN fields are
                ' never assigned in this pass.
                SSSSTAx.ATU = StbModel.StbSections.StbSecSlabs_Deck(ISLAB - 1).depth_concrete

                ' Example with the option on and NonConvert_Satu 50: a deck with depth_concrete 50
                ' is skipped, and one with 51 is converted.
                If ConvData.ConvSettings.NonConvert_Satu_Flag = 1 And SSSSTAx.ATU <= ConvData.ConvSettings.NonConvert_Satu Then
                    Dim l As Integer
                    For l = 1 To HaishiKN_RC
                        HAS_RC(l).STBSectionID = -1
                    Next
                    ' Skipped deck placements still reach nextSlab_DECK and are stored with
                    ' STBSectionID -1 and DefST 2; no name is registered for them.
                    GoTo nextSlab_DECK
                Else
                    If SSSSTAx.ATU = 0 Then
                        ' Deck and precast both report a zero thickness with this same message.
                        ConvCommon.ConvLog.SecLog.SecErrorMes = LeClassFromSTB14.ErrorMes_Deck_Khanon_Zero
                        ConvCommon.ConvLog.AddSecLog(0)
                    End If
                End If
                ' These per-section locals carry initializers, so each deck section starts with
                ' cleared rebar numbers, names and pitch.
                Dim main_kn As Integer = 0
                Dim sub_kn As Integer = 0
                Dim grade_name As String = ""
                Dim grade_name2 As String = ""
                Dim dPitch As Double = 0

                KanaFlg = False

                ' HTyp is reset before the bars are read, and only the Kana rule can change it for
                ' a deck row.
                SSSSTAx.HTyp = LeClassFromSTB14.ZHaichiKubunInitialValue
                If StbModel.StbSections.StbSecSlabs_Deck(ISLAB - 1).StbSecBar_Arrangement IsNot Nothing Then

                    ' Deck layouts are tried in the order standard, 2-way, 1-way, and only the
                    ' first list present is read.
                    If StbModel.StbSections.StbSecSlabs_Deck(ISLAB - 1).StbSecBar_Arrangement.StbSecStandard_Slab IsNot Nothing Then
                        Dim YKSCount As Integer
                        YKSCount = StbModel.StbSections.StbSecSlabs_Deck(ISLAB - 1).StbSecBar_Arrangement.StbSecStandard_Slab.Count
                        For I As Integer = 1 To YKSCount

                            If StbModel.StbSections.StbSecSlabs_Deck(ISLAB - 1).StbSecBar_Arrangement.StbSecStandard_Slab(I - 1) IsNot Nothing Then

                                Dim rebarDiaJis As String = StbModel.StbSections.StbSecSlabs_Deck(ISLAB - 1).StbSecBar_Arrangement.StbSecStandard_Slab(I - 1).D

                                grade_name = ""
                                grade_name2 = ""
                                Dim koraKn As Integer = ab.b.SeparateRebarName(rebarDiaJis, main_kn, sub_kn)

                                Select Case koraKn
                                    Case 2
                                        grade_name = DiaList(main_kn)
                                        grade_name2 = DiaList(sub_kn)
                                    Case 1
                                        grade_name = DiaList(main_kn)
                                End Select

                                dPitch = StbModel.StbSections.StbSecSlabs_Deck(ISLAB - 1).StbSecBar_Arrangement.StbSecStandard_Slab(I - 1).pitch

                                ' The deck standard list uses the same twelve position constants
                                ' as the RC standard list, each filling exactly one entry.
                                Select Case StbModel.StbSections.StbSecSlabs_Deck(ISLAB - 1).StbSecBar_Arrangement.StbSecStandard_Slab(I - 1).pos
                                    Case LeClassFromSTB14.ZRebarDist_MaxUp
                                        SSSSTAx.MAXUTEK.KEI1 = grade_name
                                        SSSSTAx.MAXUTEK.KEI2 = grade_name2
                                        SSSSTAx.MAXUTEK.PIT = dPitch
                                    Case LeClassFromSTB14.ZRebarDist_MidUp
                                        SSSSTAx.MEUTEK.KEI1 = grade_name
                                        SSSSTAx.MEUTEK.KEI2 = grade_name2
                                        SSSSTAx.MEUTEK.PIT = dPitch
                                    Case LeClassFromSTB14.ZRebarDist_CtrUp
                                        SSSSTAx.MCUTEK.KEI1 = grade_name
                                        SSSSTAx.MCUTEK.KEI2 = grade_name2
                                        SSSSTAx.MCUTEK.PIT = dPitch
                                    Case LeClassFromSTB14.ZRebarDist_MaxDn
                                        SSSSTAx.MAXDTEK.KEI1 = grade_name
                                        SSSSTAx.MAXDTEK.KEI2 = grade_name2
                                        SSSSTAx.MAXDTEK.PIT = dPitch
                                    Case LeClassFromSTB14.ZRebarDist_MidDn
                                        SSSSTAx.MEDTEK.KEI1 = grade_name
                                        SSSSTAx.MEDTEK.KEI2 = grade_name2
                                        SSSSTAx.MEDTEK.PIT = dPitch
                                    Case LeClassFromSTB14.ZRebarDist_CtrDn
                                        SSSSTAx.MCDTEK.KEI1 = grade_name
                                        SSSSTAx.MCDTEK.KEI2 = grade_name2
                                        SSSSTAx.MCDTEK.PIT = dPitch
                                    Case LeClassFromSTB14.ZRebarDist_SideUp
                                        SSSSTAx.SAYUTEK.KEI1 = grade_name
                                        SSSSTAx.SAYUTEK.KEI2 = grade_name2
                                        SSSSTAx.SAYUTEK.PIT = dPitch
                                    Case LeClassFromSTB14.ZRebarDist_MidSideUp
                                        SSSSTAx.SEUTEK.KEI1 = grade_name
                                        SSSSTAx.SEUTEK.KEI2 = grade_name2
                                        SSSSTAx.SEUTEK.PIT = dPitch
                                    Case LeClassFromSTB14.ZRebarDist_CtrSideUp
                                        SSSSTAx.SCUTEK.KEI1 = grade_name
                                        SSSSTAx.SCUTEK.KEI2 = grade_name2
                                        SSSSTAx.SCUTEK.PIT = dPitch
                                    Case LeClassFromSTB14.ZRebarDist_SideDn
                                        SSSSTAx.SAYDTEK.KEI1 = grade_name
                                        SSSSTAx.SAYDTEK.KEI2 = grade_name2
                                        SSSSTAx.SAYDTEK.PIT = dPitch
                                    Case LeClassFromSTB14.ZRebarDist_MidSideDn
                                        SSSSTAx.SEDTEK.KEI1 = grade_name
                                        SSSSTAx.SEDTEK.KEI2 = grade_name2
                                        SSSSTAx.SEDTEK.PIT = dPitch
                                    Case LeClassFromSTB14.ZRebarDist_CtrSideDn
                                        SSSSTAx.SCDTEK.KEI1 = grade_name
                                        SSSSTAx.SCDTEK.KEI2 = grade_name2
                                        SSSSTAx.SCDTEK.PIT = dPitch
                                End Select
                            End If
                        Next
                    ElseIf StbModel.StbSections.StbSecSlabs_Deck(ISLAB - 1).StbSecBar_Arrangement.StbSec2Way_Slab IsNot Nothing Then
                        Dim YKSCount As Integer
                        YKSCount = StbModel.StbSections.StbSecSlabs_Deck(ISLAB - 1).StbSecBar_Arrangement.StbSec2Way_Slab.Count
                        For I As Integer = 1 To YKSCount

                            If StbModel.StbSections.StbSecSlabs_Deck(ISLAB - 1).StbSecBar_Arrangement.StbSec2Way_Slab(I - 1) IsNot Nothing Then

                                Dim rebarDiaJis As String = StbModel.StbSections.StbSecSlabs_Deck(ISLAB - 1).StbSecBar_Arrangement.StbSec2Way_Slab(I - 1).D

                                grade_name = ""
                                grade_name2 = ""
                                Dim koraKn As Integer = ab.b.SeparateRebarName(rebarDiaJis, main_kn, sub_kn)

                                Select Case koraKn
                                    Case 2
                                        grade_name = DiaList(main_kn)
                                        grade_name2 = DiaList(sub_kn)
                                    Case 1
                                        grade_name = DiaList(main_kn)
                                End Select

                                dPitch = StbModel.StbSections.StbSecSlabs_Deck(ISLAB - 1).StbSecBar_Arrangement.StbSec2Way_Slab(I - 1).pitch

                                Dim stPosition As String
                                stPosition = StbModel.StbSections.StbSecSlabs_Deck(ISLAB - 1).StbSecBar_Arrangement.StbSec2Way_Slab(I - 1).pos

                                ' As in the RC 2-way layout, each recognised pos fills the end,
                                ' middle and center entries of one layer.
                                Select Case stPosition
                                    Case LeClassFromSTB14.ZRebarDist_ReberDekiagari 'レバー出来上がり
                                        SSSSTAx.MAXUTEK.KEI1 = grade_name
                                        SSSSTAx.MAXUTEK.KEI2 = grade_name2
                                        SSSSTAx.MAXUTEK.PIT = dPitch
                                        SSSSTAx.MEUTEK.KEI1 = grade_name
                                        SSSSTAx.MEUTEK.KEI2 = grade_name2
                                        SSSSTAx.MEUTEK.PIT = dPitch
                                        SSSSTAx.MCUTEK.KEI1 = grade_name
                                        SSSSTAx.MCUTEK.KEI2 = grade_name2
                                        SSSSTAx.MCUTEK.PIT = dPitch

                                    Case LeClassFromSTB14.ZRebarDist_Up 'レバー下
                                        SSSSTAx.MAXDTEK.KEI1 = grade_name
                                        SSSSTAx.MAXDTEK.KEI2 = grade_name2
                                        SSSSTAx.MAXDTEK.PIT = dPitch
                                        SSSSTAx.MEDTEK.KEI1 = grade_name
                                        SSSSTAx.MEDTEK.KEI2 = grade_name2
                                        SSSSTAx.MEDTEK.PIT = dPitch
                                        SSSSTAx.MCDTEK.KEI1 = grade_name
                                        SSSSTAx.MCDTEK.KEI2 = grade_name2
                                        SSSSTAx.MCDTEK.PIT = dPitch

                                    Case LeClassFromSTB14.ZRebarDist_KatakoUp 'カタコ上
                                        SSSSTAx.SAYUTEK.KEI1 = grade_name
                                        SSSSTAx.SAYUTEK.KEI2 = grade_name2
                                        SSSSTAx.SAYUTEK.PIT = dPitch
                                        SSSSTAx.SEUTEK.KEI1 = grade_name
                                        SSSSTAx.SEUTEK.KEI2 = grade_name2
                                        SSSSTAx.SEUTEK.PIT = dPitch
                                        SSSSTAx.SCUTEK.KEI1 = grade_name
                                        SSSSTAx.SCUTEK.KEI2 = grade_name2
                                        SSSSTAx.SCUTEK.PIT = dPitch

                                    Case LeClassFromSTB14.ZRebarDist_KatakoDn 'カタコ下
                                        SSSSTAx.SAYDTEK.KEI1 = grade_name
                                        SSSSTAx.SAYDTEK.KEI2 = grade_name2
                                        SSSSTAx.SAYDTEK.PIT = dPitch
                                        SSSSTAx.SEDTEK.KEI1 = grade_name
                                        SSSSTAx.SEDTEK.KEI2 = grade_name2
                                        SSSSTAx.SEDTEK.PIT = dPitch
                                        SSSSTAx.SCDTEK.KEI1 = grade_name
                                        SSSSTAx.SCDTEK.KEI2 = grade_name2
                                        SSSSTAx.SCDTEK.PIT = dPitch

                                End Select
                            End If

                        Next
                    ElseIf StbModel.StbSections.StbSecSlabs_Deck(ISLAB - 1).StbSecBar_Arrangement.StbSec1Way_Slab IsNot Nothing Then
                        ' Deck and precast read a single StbSec1Way_Slab list. RC distinguishes
                        ' StbSec1Way_Slab_1 and StbSec1Way_Slab_2.
                        Dim YKSCount As Integer
                        YKSCount = StbModel.StbSections.StbSecSlabs_Deck(ISLAB - 1).StbSecBar_Arrangement.StbSec1Way_Slab.Count
                        For I As Integer = 1 To YKSCount

                            If StbModel.StbSections.StbSecSlabs_Deck(ISLAB - 1).StbSecBar_Arrangement.StbSec1Way_Slab(I - 1) IsNot Nothing Then

                                Dim rebarDiaJis As String = StbModel.StbSections.StbSecSlabs_Deck(ISLAB - 1).StbSecBar_Arrangement.StbSec1Way_Slab(I - 1).D

                                grade_name = ""
                                grade_name2 = ""
                                Dim koraKn As Integer = ab.b.SeparateRebarName(rebarDiaJis, main_kn, sub_kn)

                                Select Case koraKn
                                    Case 2
                                        grade_name = DiaList(main_kn)
                                        grade_name2 = DiaList(sub_kn)
                                    Case 1
                                        grade_name = DiaList(main_kn)
                                End Select

                                dPitch = StbModel.StbSections.StbSecSlabs_Deck(ISLAB - 1).StbSecBar_Arrangement.StbSec1Way_Slab(I - 1).pitch

                                Dim stPosition As String
                                stPosition = StbModel.StbSections.StbSecSlabs_Deck(ISLAB - 1).StbSecBar_Arrangement.StbSec1Way_Slab(I - 1).pos

                                ' The deck 1-way list recognises the same four pos constants as
                                ' the RC first 1-way list.
                                Select Case stPosition
                                    Case LeClassFromSTB14.ZRebarDist_UpDekiagari
                                        SSSSTAx.MAXUTEK.KEI1 = grade_name
                                        SSSSTAx.MAXUTEK.KEI2 = grade_name2
                                        SSSSTAx.MAXUTEK.PIT = dPitch
                                        SSSSTAx.MEUTEK.KEI1 = grade_name
                                        SSSSTAx.MEUTEK.KEI2 = grade_name2
                                        SSSSTAx.MEUTEK.PIT = dPitch
                                        SSSSTAx.MCUTEK.KEI1 = grade_name
                                        SSSSTAx.MCUTEK.KEI2 = grade_name2
                                        SSSSTAx.MCUTEK.PIT = dPitch

                                    Case LeClassFromSTB14.ZRebarDist_Down 'アンダー下
                                        SSSSTAx.MAXDTEK.KEI1 = grade_name
                                        SSSSTAx.MAXDTEK.KEI2 = grade_name2
                                        SSSSTAx.MAXDTEK.PIT = dPitch
                                        SSSSTAx.MEDTEK.KEI1 = grade_name
                                        SSSSTAx.MEDTEK.KEI2 = grade_name2
                                        SSSSTAx.MEDTEK.PIT = dPitch
                                        SSSSTAx.MCDTEK.KEI1 = grade_name
                                        SSSSTAx.MCDTEK.KEI2 = grade_name2
                                        SSSSTAx.MCDTEK.PIT = dPitch

                                    Case LeClassFromSTB14.ZRebarDist_UpperServant 'アンダー上
                                        SSSSTAx.SAYUTEK.KEI1 = grade_name
                                        SSSSTAx.SAYUTEK.KEI2 = grade_name2
                                        SSSSTAx.SAYUTEK.PIT = dPitch
                                        SSSSTAx.SEUTEK.KEI1 = grade_name
                                        SSSSTAx.SEUTEK.KEI2 = grade_name2
                                        SSSSTAx.SEUTEK.PIT = dPitch
                                        SSSSTAx.SCUTEK.KEI1 = grade_name
                                        SSSSTAx.SCUTEK.KEI2 = grade_name2
                                        SSSSTAx.SCUTEK.PIT = dPitch

                                    Case LeClassFromSTB14.ZRebarDist_LowerServant 'アンダー下
                                        SSSSTAx.SAYDTEK.KEI1 = grade_name
                                        SSSSTAx.SAYDTEK.KEI2 = grade_name2
                                        SSSSTAx.SAYDTEK.PIT = dPitch
                                        SSSSTAx.SEDTEK.KEI1 = grade_name
                                        SSSSTAx.SEDTEK.KEI2 = grade_name2
                                        SSSSTAx.SEDTEK.PIT = dPitch
                                        SSSSTAx.SCDTEK.KEI1 = grade_name
                                        SSSSTAx.SCDTEK.KEI2 = grade_name2
                                        SSSSTAx.SCDTEK.PIT = dPitch

                                End Select
                            End If

                        Next
                    End If
                End If

                Dim F1 = False
                Dim F2 = False

                KanaFlg = False
                ' Example: a 2-way deck with only a ReberDekiagari entry, named and at pitch 200,
                ' with side entries left empty at pitch 0, passes the second top test. F1 is True
                ' and F2 False, so the row becomes Kana and keeps its bars in the top slots.
                If SSSSTAx.MCUTEK.KEI1 <> "" And SSSSTAx.MCUTEK.PIT > 0 And SSSSTAx.MEUTEK.KEI1 <> "" And SSSSTAx.MEUTEK.PIT > 0 _
                        And SSSSTAx.SCUTEK.KEI1 <> "" And SSSSTAx.SCUTEK.PIT > 0 And SSSSTAx.SEUTEK.KEI1 <> "" And SSSSTAx.SEUTEK.PIT > 0 Then
                    KanaFlg = True
                    F1 = True

                ElseIf SSSSTAx.MCUTEK.KEI1 <> "" And SSSSTAx.MCUTEK.PIT > 0 And SSSSTAx.MEUTEK.KEI1 <> "" And SSSSTAx.MEUTEK.PIT > 0 _
                               And SSSSTAx.SCUTEK.KEI1 = "" And SSSSTAx.SCUTEK.PIT = 0 And SSSSTAx.SEUTEK.KEI1 = "" And SSSSTAx.SEUTEK.PIT = 0 Then
                    KanaFlg = True
                    F1 = True
                End If

                If SSSSTAx.MCDTEK.KEI1 <> "" And SSSSTAx.MCDTEK.PIT > 0 And SSSSTAx.MEDTEK.KEI1 <> "" And SSSSTAx.MEDTEK.PIT > 0 _
                        And SSSSTAx.SCDTEK.KEI1 <> "" And SSSSTAx.SCDTEK.PIT > 0 And SSSSTAx.SEDTEK.KEI1 <> "" And SSSSTAx.SEDTEK.PIT > 0 Then
                    KanaFlg = True
                    F2 = True
                ElseIf SSSSTAx.MCDTEK.KEI1 <> "" And SSSSTAx.MCDTEK.PIT > 0 And SSSSTAx.MEDTEK.KEI1 <> "" And SSSSTAx.MEDTEK.PIT > 0 _
                            And SSSSTAx.SCDTEK.KEI1 = "" And SSSSTAx.SCDTEK.PIT = 0 And SSSSTAx.SEDTEK.KEI1 = "" And SSSSTAx.SEDTEK.PIT = 0 Then
                    KanaFlg = True
                    F2 = True

                End If

                ' The same Kana rule as the RC pass applies to deck sections.
                If KanaFlg = True And (F1 = False Or F2 = False) Then
                    SSSSTAx.HTyp = LeClassFromSTB14.ZHaichiKubun_Kana

                    If F2 = True Then
                        SSSSTAx.MCUTEK.KEI1 = SSSSTAx.MCDTEK.KEI1
                        SSSSTAx.MCUTEK.KEI2 = SSSSTAx.MCDTEK.KEI2
                        SSSSTAx.MCUTEK.PIT = SSSSTAx.MCDTEK.PIT
                        SSSSTAx.MEUTEK.KEI1 = SSSSTAx.MEDTEK.KEI1
                        SSSSTAx.MEUTEK.KEI2 = SSSSTAx.MEDTEK.KEI2
                        SSSSTAx.MEUTEK.PIT = SSSSTAx.MEDTEK.PIT
                        SSSSTAx.SCUTEK.KEI1 = SSSSTAx.SCDTEK.KEI1
                        SSSSTAx.SCUTEK.KEI2 = SSSSTAx.SCDTEK.KEI2
                        SSSSTAx.SCUTEK.PIT = SSSSTAx.SCDTEK.PIT
                        SSSSTAx.SEUTEK.KEI1 = SSSSTAx.SEDTEK.KEI1
                        SSSSTAx.SEUTEK.KEI2 = SSSSTAx.SEDTEK.KEI2
                        SSSSTAx.SEUTEK.PIT = SSSSTAx.SEDTEK.PIT
                        SSSSTAx.MCDTEK = New FileFormat.SSSSTAxStructure.SSSSTAxTEKIN
                        SSSSTAx.MEDTEK = New FileFormat.SSSSTAxStructure.SSSSTAxTEKIN
                        SSSSTAx.SCDTEK = New FileFormat.SSSSTAxStructure.SSSSTAxTEKIN
                        SSSSTAx.SEDTEK = New FileFormat.SSSSTAxStructure.SSSSTAxTEKIN
                    End If

                End If

                ' Deck takes the taCds defaults with both stair flags False.
                If KanaFlg = False Then
                    SectionSyoukiFromStb14(sftan_flg, taCds, False, False, SSSSTAx)
                End If


                SSSSTAx.HOKO = LeClassFromSTB14.ZHaichiHoukouHeiketsu

                If SSSSTAx.MAXUTEK.KEI1 = SSSSTAx.SAYUTEK.KEI1 AndAlso SSSSTAx.MAXUTEK.KEI2 = SSSSTAx.SAYUTEK.KEI2 AndAlso SSSSTAx.MAXUTEK.PIT = SSSSTAx.SAYUTEK.PIT _
                    AndAlso SSSSTAx.MAXDTEK.KEI1 = SSSSTAx.SAYDTEK.KEI1 AndAlso SSSSTAx.MAXDTEK.KEI2 = SSSSTAx.SAYDTEK.KEI2 AndAlso SSSSTAx.MAXDTEK.PIT = SSSSTAx.SAYDTEK.PIT _
                    AndAlso SSSSTAx.MCUTEK.KEI1 = SSSSTAx.SCUTEK.KEI1 AndAlso SSSSTAx.MCUTEK.KEI2 = SSSSTAx.SCUTEK.KEI2 AndAlso SSSSTAx.MCUTEK.PIT = SSSSTAx.SCUTEK.PIT _
                    AndAlso SSSSTAx.MCDTEK.KEI1 = SSSSTAx.SCDTEK.KEI1 AndAlso SSSSTAx.MCDTEK.KEI2 = SSSSTAx.SCDTEK.KEI2 AndAlso SSSSTAx.MCDTEK.PIT = SSSSTAx.SCDTEK.PIT Then
                    SSSSTAx.HOKO = LeClassFromSTB14.ZHaichiHoukouKatakou
                End If
                If SSSSTAx.HOKO = LeClassFromSTB14.ZHaichiHoukouHeiketsu _
                    AndAlso SSSSTAx.SAYUTEK.KEI1 = "" AndAlso SSSSTAx.SAYUTEK.KEI2 = "" AndAlso SSSSTAx.SAYUTEK.PIT <= 0 _
                    AndAlso SSSSTAx.SAYDTEK.KEI1 = "" AndAlso SSSSTAx.SAYDTEK.KEI2 = "" AndAlso SSSSTAx.SAYDTEK.PIT <= 0 _
                    AndAlso SSSSTAx.SCUTEK.KEI1 = "" AndAlso SSSSTAx.SCUTEK.KEI2 = "" AndAlso SSSSTAx.SCUTEK.PIT <= 0 _
                    AndAlso SSSSTAx.SCDTEK.KEI1 = "" AndAlso SSSSTAx.SCDTEK.KEI2 = "" AndAlso SSSSTAx.SCDTEK.PIT <= 0 Then
                    SSSSTAx.HOKO = LeClassFromSTB14.ZHaichiHoukouKatakou
                End If

                ' The deck name goes through ab.b.aat and the Kana prefix only; no haishi, stairs
                ' or stair-prefix step applies.
                SSSSTAx.Fugo = ab.b.aat(SSSSTAx.Fugo)

                Dim beginSym As String = Microsoft.VisualBasic.Left(SSSSTAx.Fugo, 1)
                ' A deck name in this range gets the prefix before registration, so the prefix is
                ' part of the registered deck name.
                If beginSym >= LeClassFromSTB14.ZSekkeiFugo_1 AndAlso beginSym <= LeClassFromSTB14.ZSyouryakuTukinamiFugo_F Then
                    SSSSTAx.Fugo = LeClassFromSTB14.ZHaichiKubun_Kana + SSSSTAx.Fugo
                End If

                '壁付け階段グループかあ各始点、終点で  判定取合い項目なしの場合
                If B_NOKORI_DECK_FLG = True Then databaseKaishaku(SSSSTAx.Fugo, False)

                ' Every deck placement starts with the unsuffixed name; a clash in the scan below
                ' replaces it for all of them.
                For slabCount2 = 1 To HaishiKN_RC
                    HAS_RC(slabCount2).DefFugo = SSSSTAx.Fugo
                Next
                ' ISEC is the suffix counter for this section and starts at "a" for each deck
                ' section. Deck and precast never set the HN fields, so in the merge those fields
                ' compare at their initial values.
                Dim ISEC As Integer = 0
                Dim LNSAME As Boolean = False
                ' SSSSTAxMOTO is the base for deck suffixes and is taken after registration, so a
                ' suffixed deck name is never passed to databaseKaishaku.
                Dim SSSSTAxMOTO As String = SSSSTAx.Fugo

                ' Clearing here keeps the zero-thickness message, already logged, from being
                ' printed a second time after the scan.
                ConvCommon.ConvLog.SecLog.SecErrorMes = ""

                ' Only deck rows are searched here. A match jumps to allocation, and a clash
                ' renames and keeps scanning with the new name.
                For IL2 = SSSSTAKN_M1 + 1 To SSSSTAKN

                    ' The scan starts just after SSSSTAKN_M1, so for the first deck section it
                    ' covers no rows and that section is always appended.
                    If SSSSTA(IL2).Fugo = SSSSTAx.Fugo Then

                        If SSSSTA(IL2).SYU = SSSSTAx.SYU AndAlso SSSSTA(IL2).ATU = SSSSTAx.ATU AndAlso SSSSTA(IL2).HTyp = SSSSTAx.HTyp _
                                     AndAlso SSSSTA(IL2).HOKO = SSSSTAx.HOKO AndAlso SSSSTA(IL2).HN1ATU = SSSSTAx.HN1ATU AndAlso SSSSTA(IL2).HN1LNG = SSSSTAx.HN1LNG _
                                     AndAlso SSSSTA(IL2).HN2ATU = SSSSTAx.HN2ATU AndAlso SSSSTA(IL2).HN2LNG = SSSSTAx.HN2LNG _
                                     AndAlso SSSSTA(IL2).MAXUTEK.KEI1 = SSSSTAx.MAXUTEK.KEI1 AndAlso SSSSTA(IL2).MAXUTEK.KEI2 = SSSSTAx.MAXUTEK.KEI2 AndAlso SSSSTA(IL2).MAXUTEK.PIT = SSSSTAx.MAXUTEK.PIT _
                                     AndAlso SSSSTA(IL2).MEUTEK.KEI1 = SSSSTAx.MEUTEK.KEI1 AndAlso SSSSTA(IL2).MEUTEK.KEI2 = SSSSTAx.MEUTEK.KEI2 AndAlso SSSSTA(IL2).MEUTEK.PIT = SSSSTAx.MEUTEK.PIT _
                                     AndAlso SSSSTA(IL2).MCUTEK.KEI1 = SSSSTAx.MCUTEK.KEI1 AndAlso SSSSTA(IL2).MCUTEK.KEI2 = SSSSTAx.MCUTEK.KEI2 AndAlso SSSSTA(IL2).MCUTEK.PIT = SSSSTAx.MCUTEK.PIT _
                                     AndAlso SSSSTA(IL2).MAXDTEK.KEI1 = SSSSTAx.MAXDTEK.KEI1 AndAlso SSSSTA(IL2).MAXDTEK.KEI2 = SSSSTAx.MAXDTEK.KEI2 AndAlso SSSSTA(IL2).MAXDTEK.PIT = SSSSTAx.MAXDTEK.PIT _
                                     AndAlso SSSSTA(IL2).MEDTEK.KEI1 = SSSSTAx.MEDTEK.KEI1 AndAlso SSSSTA(IL2).MEDTEK.KEI2 = SSSSTAx.MEDTEK.KEI2 AndAlso SSSSTA(IL2).MEDTEK.PIT = SSSSTAx.MEDTEK.PIT _
                                     AndAlso SSSSTA(IL2).MCDTEK.KEI1 = SSSSTAx.MCDTEK.KEI1 AndAlso SSSSTA(IL2).MCDTEK.KEI2 = SSSSTAx.MCDTEK.KEI2 AndAlso SSSSTA(IL2).MCDTEK.PIT = SSSSTAx.MCDTEK.PIT _
                                     AndAlso SSSSTA(IL2).SAYUTEK.KEI1 = SSSSTAx.SAYUTEK.KEI1 AndAlso SSSSTA(IL2).SAYUTEK.KEI2 = SSSSTAx.SAYUTEK.KEI2 AndAlso SSSSTA(IL2).SAYUTEK.PIT = SSSSTAx.SAYUTEK.PIT _
                                     AndAlso SSSSTA(IL2).SEUTEK.KEI1 = SSSSTAx.SEUTEK.KEI1 AndAlso SSSSTA(IL2).SEUTEK.KEI2 = SSSSTAx.SEUTEK.KEI2 AndAlso SSSSTA(IL2).SEUTEK.PIT = SSSSTAx.SEUTEK.PIT _
                                     AndAlso SSSSTA(IL2).SCUTEK.KEI1 = SSSSTAx.SCUTEK.KEI1 AndAlso SSSSTA(IL2).SCUTEK.KEI2 = SSSSTAx.SCUTEK.KEI2 AndAlso SSSSTA(IL2).SCUTEK.PIT = SSSSTAx.SCUTEK.PIT _
                                     AndAlso SSSSTA(IL2).SAYDTEK.KEI1 = SSSSTAx.SAYDTEK.KEI1 AndAlso SSSSTA(IL2).SAYDTEK.KEI2 = SSSSTAx.SAYDTEK.KEI2 AndAlso SSSSTA(IL2).SAYDTEK.PIT = SSSSTAx.SAYDTEK.PIT _
                                     AndAlso SSSSTA(IL2).SEDTEK.KEI1 = SSSSTAx.SEDTEK.KEI1 AndAlso SSSSTA(IL2).SEDTEK.KEI2 = SSSSTAx.SEDTEK.KEI2 AndAlso SSSSTA(IL2).SEDTEK.PIT = SSSSTAx.SEDTEK.PIT _
                                     AndAlso SSSSTA(IL2).SCDTEK.KEI1 = SSSSTAx.SCDTEK.KEI1 AndAlso SSSSTA(IL2).SCDTEK.KEI2 = SSSSTAx.SCDTEK.KEI2 AndAlso SSSSTA(IL2).SCDTEK.PIT = SSSSTAx.SCDTEK.PIT Then
                            LNSAME = True
                        End If

                        ' Example: deck rows 6 D1 and 7 D1a. A new D1 section that differs from
                        ' row 6 is renamed D1a there, then equals row 7 in every field, so its
                        ' placements get D1a and row 7. The jump skips the print, so the rename
                        ' message set at row 6 is not logged.
                        If LNSAME = True Then
                            For slabCount2 = 1 To HaishiKN_RC
                                HAS_RC(slabCount2).DefSectionNo = IL2
                            Next
                            GoTo nextSlab_DECK
                        End If

                        ' The message is overwritten on each clash, so only the last rename is
                        ' printed.
                        ConvCommon.ConvLog.SecLog.SecErrorMes = LeClassFromSTB14.ErrorMes_KanaEri_Name + SSSSTAxMOTO + LeClassFromSTB14.ErrorMes_Kirikae_Name + SSSSTAxMOTO + Chr(97 + ISEC)
                        SSSSTAx.Fugo = SSSSTAxMOTO + Chr(97 + ISEC)

                        For slabCount2 = 1 To HaishiKN_RC
                            ' Every member of the deck section follows the latest suffix.
                            HAS_RC(slabCount2).DefFugo = SSSSTAx.Fugo
                        Next
                        ISEC = ISEC + 1

                    End If
                Next

                If ConvCommon.ConvLog.SecLog.SecErrorMes <> "" Then
                    ConvCommon.ConvLog.AddSecLog(0)
                End If

                ' Deck rows are appended after the RC rows, so their row numbers, and the
                ' DefSectionNo of deck placements, continue from the RC count.
                SSSSTAKN = SSSSTAKN + 1
                If UBound(SSSSTA) < SSSSTAKN Then
                    ReDim Preserve SSSSTA(SSSSTAKN + 10)
                End If
                ' The new deck row is built after the scan, so it carries the final suffixed name
                ' that later deck sections compare against.
                SSSSTA(SSSSTAKN) = New FileFormat.SSSSTAxStructure With {.Fugo = SSSSTAx.Fugo,
                                                                            .SYU = SSSSTAx.SYU,
                                                                            .ATU = SSSSTAx.ATU,
                                                                            .HTyp = SSSSTAx.HTyp,
                                                                            .HOKO = SSSSTAx.HOKO,
                                                                            .HN1ATU = SSSSTAx.HN1ATU,
                                                                            .HN1LNG = SSSSTAx.HN1LNG,
                                                                            .HN2ATU = SSSSTAx.HN2ATU,
                                                                            .HN2LNG = SSSSTAx.HN2LNG,
                                                                            .MAXUTEK = SSSSTAx.MAXUTEK,
                                                                            .MEUTEK = SSSSTAx.MEUTEK,
                                                                            .MCUTEK = SSSSTAx.MCUTEK,
                                                                            .MAXDTEK = SSSSTAx.MAXDTEK,
                                                                            .MEDTEK = SSSSTAx.MEDTEK,
                                                                            .MCDTEK = SSSSTAx.MCDTEK,
                                                                            .SAYUTEK = SSSSTAx.SAYUTEK,
                                                                            .SEUTEK = SSSSTAx.SEUTEK,
                                                                            .SCUTEK = SSSSTAx.SCUTEK,
                                                                            .SAYDTEK = SSSSTAx.SAYDTEK,
                                                                            .SEDTEK = SSSSTAx.SEDTEK,
                                                                            .SCDTEK = SSSSTAx.SCDTEK}

                ' Every deck placement points at the new row; the deck pass has no GirKIND split.
                For slabCount2 = 1 To HaishiKN_RC
                    HAS_RC(slabCount2).DefSectionNo = SSSSTAKN
                Next

' Reached after an append, after a merge match and after a thickness skip; in all three cases the
' placements are stored with DefST 2.
nextSlab_DECK:
                For slabCount2 = 1 To HaishiKN_RC
                    For NSlab As Integer = 1 To StbModel.StbMembers.StbSlabs.Count
                        If NSlab - 1 = HAS_RC(slabCount2).STBHaichiInd Then
                            ' Deck placements are stored with DefST fixed at 2. Precast uses 3,
                            ' and RC keeps the DefST found in HAS_RC.
                            ab.b.TData(NSlab) = New ConvData.GirPosInfo With {.STBHaichiInd = HAS_RC(slabCount2).STBHaichiInd,
                                .STBSectionID = HAS_RC(slabCount2).STBSectionID,
                                .DefFugo = HAS_RC(slabCount2).DefFugo,
                                .DefSectionNo = HAS_RC(slabCount2).DefSectionNo,
                                .DefST = 2}
                            Exit For
                        End If
                    Next
                Next
            Next

            'PRECAST
            HaishiKN_RC = 0
            ReDim HAS_RC(0)
            ' Resets the placements before the precast pass, just as before the deck pass.
            HAS_RC(0) = New ConvData.GirPosInfo

            ' Moves the mark so precast sections are compared only with precast rows.
            SSSSTAKN_M1 = SSSSTAKN

            Dim B_NOKORI_PRECAST_FLG As Boolean = False
            ' The precast names get the same check. The flag is True when no name fails or there
            ' are no precast sections.
            For ISLAB = 1 To PRECAST_slabCnt
                Dim taishouMoji As String = StbModel.StbSections.StbSecSlabs_Precast(ISLAB - 1).name

                ' The precast check runs only after the whole deck pass, including every deck
                ' registration.
                If databaseKaishaku(taishouMoji, True) = False Then
                    Exit For
                End If
            Next
            If ISLAB > PRECAST_slabCnt Then
                B_NOKORI_PRECAST_FLG = True
            End If

            ' Precast loop. It repeats the deck steps with SYU fixed to ZShiyouFlag_RF, its own
            ' skip label, DefST 3, and a merge scan limited to precast rows.
            For ISLAB = 1 To PRECAST_slabCnt

                ' slabCount continues from the RC and deck sections, so the last precast section
                ' brings it to TotProg and the gauge to 100.
                slabCount += 1
                BasicTool.GaugeProgress.GaugePercent(CInt(slabCount / TotProg * 100), GaugeTitle(19))

                ' The precast SecLog carries KouzouKigou_Precast, so messages of this iteration
                ' are reported as precast.
                ConvCommon.ConvLog.SecLog = New ConvCommon.ConvLog.SecLogStructure With {.SecID = StbModel.StbSections.StbSecSlabs_Precast(ISLAB - 1).id,
                                     .SecName = StbModel.StbSections.StbSecSlabs_Precast(ISLAB - 1).name,
                                     .SecBuzai = LeClassFromSTB14.KouzouKigou_Precast}
                ' Precast placements are gathered with the same first argument, 2, as deck
                ' placements.
                LXYSET(2, StbModel.StbSections.StbSecSlabs_Precast(ISLAB - 1).id, HaishiKN_RC, HAS_RC)

                ' Precast always uses ZShiyouFlag_RF, and its thickness is depth_concrete.
                SSSSTAx = New FileFormat.SSSSTAxStructure With {.Fugo = StbModel.StbSections.StbSecSlabs_Precast(ISLAB - 1).name,
                                                            .SYU = LeClassFromSTB14.ZShiyouFlag_RF,
                                                            .ATU = StbModel.StbSections.StbSecSlabs_Precast(ISLAB - 1).depth_concrete}

                ' A skipped precast section still has its placements stored, with STBSectionID -1
                ' and DefST 3.
                If ConvData.ConvSettings.NonConvert_Satu_Flag = 1 And SSSSTAx.ATU <= ConvData.ConvSettings.NonConvert_Satu Then
                    Dim l As Integer
                    For l = 1 To HaishiKN_RC
                        HAS_RC(l).STBSectionID = -1
                    Next
                    GoTo nextSlab_PRECAST
                Else
                    ' A zero depth_concrete reaches this message only when the skip option is off
                    ' or NonConvert_Satu is below 0.
                    If SSSSTAx.ATU = 0 Then
                        ConvCommon.ConvLog.SecLog.SecErrorMes = LeClassFromSTB14.ErrorMes_Deck_Khanon_Zero
                        ConvCommon.ConvLog.AddSecLog(0)
                    End If
                End If
                Dim main_kn As Integer = 0
                Dim sub_kn As Integer = 0
                Dim grade_name As String = ""
                Dim grade_name2 As String = ""
                Dim dPitch As Double = 0

                KanaFlg = False

                SSSSTAx.HTyp = LeClassFromSTB14.ZHaichiKubunInitialValue
                If StbModel.StbSections.StbSecSlabs_Precast(ISLAB - 1).StbSecBar_Arrangement IsNot Nothing Then

                    ' Precast tries the layouts in the same order as deck: standard, 2-way, then
                    ' the single 1-way list.
                    If StbModel.StbSections.StbSecSlabs_Precast(ISLAB - 1).StbSecBar_Arrangement.StbSecStandard_Slab IsNot Nothing Then
                        Dim YKSCount As Integer
                        YKSCount = StbModel.StbSections.StbSecSlabs_Precast(ISLAB - 1).StbSecBar_Arrangement.StbSecStandard_Slab.Count
                        For I As Integer = 1 To YKSCount

                            If StbModel.StbSections.StbSecSlabs_Precast(ISLAB - 1).StbSecBar_Arrangement.StbSecStandard_Slab(I - 1) IsNot Nothing Then

                                Dim rebarDiaJis As String = StbModel.StbSections.StbSecSlabs_Precast(ISLAB - 1).StbSecBar_Arrangement.StbSecStandard_Slab(I - 1).D

                                grade_name = ""
                                grade_name2 = ""
                                Dim koraKn As Integer = ab.b.SeparateRebarName(rebarDiaJis, main_kn, sub_kn)

                                Select Case koraKn
                                    Case 2
                                        grade_name = DiaList(main_kn)
                                        grade_name2 = DiaList(sub_kn)
                                    Case 1
                                        grade_name = DiaList(main_kn)
                                End Select

                                dPitch = StbModel.StbSections.StbSecSlabs_Precast(ISLAB - 1).StbSecBar_Arrangement.StbSecStandard_Slab(I - 1).pitch

                                Select Case StbModel.StbSections.StbSecSlabs_Precast(ISLAB - 1).StbSecBar_Arrangement.StbSecStandard_Slab(I - 1).pos
                                    Case LeClassFromSTB14.ZRebarDist_MaxUp
                                        SSSSTAx.MAXUTEK.KEI1 = grade_name
                                        SSSSTAx.MAXUTEK.KEI2 = grade_name2
                                        SSSSTAx.MAXUTEK.PIT = dPitch
                                    Case LeClassFromSTB14.ZRebarDist_MidUp
                                        SSSSTAx.MEUTEK.KEI1 = grade_name
                                        SSSSTAx.MEUTEK.KEI2 = grade_name2
                                        SSSSTAx.MEUTEK.PIT = dPitch
                                    Case LeClassFromSTB14.ZRebarDist_CtrUp
                                        SSSSTAx.MCUTEK.KEI1 = grade_name
                                        SSSSTAx.MCUTEK.KEI2 = grade_name2
                                        SSSSTAx.MCUTEK.PIT = dPitch
                                    Case LeClassFromSTB14.ZRebarDist_MaxDn
                                        SSSSTAx.MAXDTEK.KEI1 = grade_name
                                        SSSSTAx.MAXDTEK.KEI2 = grade_name2
                                        SSSSTAx.MAXDTEK.PIT = dPitch
                                    Case LeClassFromSTB14.ZRebarDist_MidDn
                                        SSSSTAx.MEDTEK.KEI1 = grade_name
                                        SSSSTAx.MEDTEK.KEI2 = grade_name2
                                        SSSSTAx.MEDTEK.PIT = dPitch
                                    Case LeClassFromSTB14.ZRebarDist_CtrDn
                                        SSSSTAx.MCDTEK.KEI1 = grade_name
                                        SSSSTAx.MCDTEK.KEI2 = grade_name2
                                        SSSSTAx.MCDTEK.PIT = dPitch
                                    Case LeClassFromSTB14.ZRebarDist_SideUp
                                        SSSSTAx.SAYUTEK.KEI1 = grade_name
                                        SSSSTAx.SAYUTEK.KEI2 = grade_name2
                                        SSSSTAx.SAYUTEK.PIT = dPitch
                                    Case LeClassFromSTB14.ZRebarDist_MidSideUp
                                        SSSSTAx.SEUTEK.KEI1 = grade_name
                                        SSSSTAx.SEUTEK.KEI2 = grade_name2
                                        SSSSTAx.SEUTEK.PIT = dPitch
                                    Case LeClassFromSTB14.ZRebarDist_CtrSideUp
                                        SSSSTAx.SCUTEK.KEI1 = grade_name
                                        SSSSTAx.SCUTEK.KEI2 = grade_name2
                                        SSSSTAx.SCUTEK.PIT = dPitch
                                    Case LeClassFromSTB14.ZRebarDist_SideDn
                                        SSSSTAx.SAYDTEK.KEI1 = grade_name
                                        SSSSTAx.SAYDTEK.KEI2 = grade_name2
                                        SSSSTAx.SAYDTEK.PIT = dPitch
                                    Case LeClassFromSTB14.ZRebarDist_MidSideDn
                                        SSSSTAx.SEDTEK.KEI1 = grade_name
                                        SSSSTAx.SEDTEK.KEI2 = grade_name2
                                        SSSSTAx.SEDTEK.PIT = dPitch
                                    Case LeClassFromSTB14.ZRebarDist_CtrSideDn
                                        SSSSTAx.SCDTEK.KEI1 = grade_name
                                        SSSSTAx.SCDTEK.KEI2 = grade_name2
                                        SSSSTAx.SCDTEK.PIT = dPitch
                                End Select
                            End If
                        Next
                    ElseIf StbModel.StbSections.StbSecSlabs_Precast(ISLAB - 1).StbSecBar_Arrangement.StbSec2Way_Slab IsNot Nothing Then
                        Dim YKSCount As Integer
                        YKSCount = StbModel.StbSections.StbSecSlabs_Precast(ISLAB - 1).StbSecBar_Arrangement.StbSec2Way_Slab.Count
                        For I As Integer = 1 To YKSCount

                            If StbModel.StbSections.StbSecSlabs_Precast(ISLAB - 1).StbSecBar_Arrangement.StbSec2Way_Slab(I - 1) IsNot Nothing Then

                                Dim rebarDiaJis As String = StbModel.StbSections.StbSecSlabs_Precast(ISLAB - 1).StbSecBar_Arrangement.StbSec2Way_Slab(I - 1).D

                                grade_name = ""
                                grade_name2 = ""
                                Dim koraKn As Integer = ab.b.SeparateRebarName(rebarDiaJis, main_kn, sub_kn)

                                Select Case koraKn
                                    Case 2
                                        grade_name = DiaList(main_kn)
                                        grade_name2 = DiaList(sub_kn)
                                    Case 1
                                        grade_name = DiaList(main_kn)
                                End Select

                                dPitch = StbModel.StbSections.StbSecSlabs_Precast(ISLAB - 1).StbSecBar_Arrangement.StbSec2Way_Slab(I - 1).pitch

                                Dim stPosition As String
                                stPosition = StbModel.StbSections.StbSecSlabs_Precast(ISLAB - 1).StbSecBar_Arrangement.StbSec2Way_Slab(I - 1).pos

                                Select Case stPosition
                                    Case LeClassFromSTB14.ZRebarDist_ReberDekiagari 'レバー出来上がり
                                        SSSSTAx.MAXUTEK.KEI1 = grade_name
                                        SSSSTAx.MAXUTEK.KEI2 = grade_name2
                                        SSSSTAx.MAXUTEK.PIT = dPitch
                                        SSSSTAx.MEUTEK.KEI1 = grade_name
                                        SSSSTAx.MEUTEK.KEI2 = grade_name2
                                        SSSSTAx.MEUTEK.PIT = dPitch
                                        SSSSTAx.MCUTEK.KEI1 = grade_name
                                        SSSSTAx.MCUTEK.KEI2 = grade_name2
                                        SSSSTAx.MCUTEK.PIT = dPitch

                                    Case LeClassFromSTB14.ZRebarDist_Up 'レバー下
                                        SSSSTAx.MAXDTEK.KEI1 = grade_name
                                        SSSSTAx.MAXDTEK.KEI2 = grade_name2
                                        SSSSTAx.MAXDTEK.PIT = dPitch
                                        SSSSTAx.MEDTEK.KEI1 = grade_name
                                        SSSSTAx.MEDTEK.KEI2 = grade_name2
                                        SSSSTAx.MEDTEK.PIT = dPitch
                                        SSSSTAx.MCDTEK.KEI1 = grade_name
                                        SSSSTAx.MCDTEK.KEI2 = grade_name2
                                        SSSSTAx.MCDTEK.PIT = dPitch

                                    Case LeClassFromSTB14.ZRebarDist_KatakoUp 'カタコ上
                                        SSSSTAx.SAYUTEK.KEI1 = grade_name
                                        SSSSTAx.SAYUTEK.KEI2 = grade_name2
                                        SSSSTAx.SAYUTEK.PIT = dPitch
                                        SSSSTAx.SEUTEK.KEI1 = grade_name
                                        SSSSTAx.SEUTEK.KEI2 = grade_name2
                                        SSSSTAx.SEUTEK.PIT = dPitch
                                        SSSSTAx.SCUTEK.KEI1 = grade_name
                                        SSSSTAx.SCUTEK.KEI2 = grade_name2
                                        SSSSTAx.SCUTEK.PIT = dPitch

                                    Case LeClassFromSTB14.ZRebarDist_KatakoDn 'カタコ下
                                        SSSSTAx.SAYDTEK.KEI1 = grade_name
                                        SSSSTAx.SAYDTEK.KEI2 = grade_name2
                                        SSSSTAx.SAYDTEK.PIT = dPitch
                                        SSSSTAx.SEDTEK.KEI1 = grade_name
                                        SSSSTAx.SEDTEK.KEI2 = grade_name2
                                        SSSSTAx.SEDTEK.PIT = dPitch
                                        SSSSTAx.SCDTEK.KEI1 = grade_name
                                        SSSSTAx.SCDTEK.KEI2 = grade_name2
                                        SSSSTAx.SCDTEK.PIT = dPitch

                                End Select
                            End If

                        Next
                    ElseIf StbModel.StbSections.StbSecSlabs_Precast(ISLAB - 1).StbSecBar_Arrangement.StbSec1Way_Slab IsNot Nothing Then
                        Dim YKSCount As Integer
                        YKSCount = StbModel.StbSections.StbSecSlabs_Precast(ISLAB - 1).StbSecBar_Arrangement.StbSec1Way_Slab.Count
                        ' The 1-way entries are read in list order, so when two entries share a
                        ' pos, the names and pitch of the later one are kept.
                        For I As Integer = 1 To YKSCount

                            If StbModel.StbSections.StbSecSlabs_Precast(ISLAB - 1).StbSecBar_Arrangement.StbSec1Way_Slab(I - 1) IsNot Nothing Then

                                Dim rebarDiaJis As String = StbModel.StbSections.StbSecSlabs_Precast(ISLAB - 1).StbSecBar_Arrangement.StbSec1Way_Slab(I - 1).D

                                grade_name = ""
                                grade_name2 = ""
                                Dim koraKn As Integer = ab.b.SeparateRebarName(rebarDiaJis, main_kn, sub_kn)

                                Select Case koraKn
                                    Case 2
                                        grade_name = DiaList(main_kn)
                                        grade_name2 = DiaList(sub_kn)
                                    Case 1
                                        grade_name = DiaList(main_kn)
                                End Select

                                dPitch = StbModel.StbSections.StbSecSlabs_Precast(ISLAB - 1).StbSecBar_Arrangement.StbSec1Way_Slab(I - 1).pitch

                                Dim stPosition As String
                                stPosition = StbModel.StbSections.StbSecSlabs_Precast(ISLAB - 1).StbSecBar_Arrangement.StbSec1Way_Slab(I - 1).pos

                                Select Case stPosition
                                    Case LeClassFromSTB14.ZRebarDist_UpDekiagari
                                        SSSSTAx.MAXUTEK.KEI1 = grade_name
                                        SSSSTAx.MAXUTEK.KEI2 = grade_name2
                                        SSSSTAx.MAXUTEK.PIT = dPitch
                                        SSSSTAx.MEUTEK.KEI1 = grade_name
                                        SSSSTAx.MEUTEK.KEI2 = grade_name2
                                        SSSSTAx.MEUTEK.PIT = dPitch
                                        SSSSTAx.MCUTEK.KEI1 = grade_name
                                        SSSSTAx.MCUTEK.KEI2 = grade_name2
                                        SSSSTAx.MCUTEK.PIT = dPitch

                                    Case LeClassFromSTB14.ZRebarDist_Down 'アンダー下
                                        SSSSTAx.MAXDTEK.KEI1 = grade_name
                                        SSSSTAx.MAXDTEK.KEI2 = grade_name2
                                        SSSSTAx.MAXDTEK.PIT = dPitch
                                        SSSSTAx.MEDTEK.KEI1 = grade_name
                                        SSSSTAx.MEDTEK.KEI2 = grade_name2
                                        SSSSTAx.MEDTEK.PIT = dPitch
                                        SSSSTAx.MCDTEK.KEI1 = grade_name
                                        SSSSTAx.MCDTEK.KEI2 = grade_name2
                                        SSSSTAx.MCDTEK.PIT = dPitch

                                    Case LeClassFromSTB14.ZRebarDist_UpperServant 'アンダー上
                                        SSSSTAx.SAYUTEK.KEI1 = grade_name
                                        SSSSTAx.SAYUTEK.KEI2 = grade_name2
                                        SSSSTAx.SAYUTEK.PIT = dPitch
                                        SSSSTAx.SEUTEK.KEI1 = grade_name
                                        SSSSTAx.SEUTEK.KEI2 = grade_name2
                                        SSSSTAx.SEUTEK.PIT = dPitch
                                        SSSSTAx.SCUTEK.KEI1 = grade_name
                                        SSSSTAx.SCUTEK.KEI2 = grade_name2
                                        SSSSTAx.SCUTEK.PIT = dPitch

                                    Case LeClassFromSTB14.ZRebarDist_LowerServant
                                        SSSSTAx.SAYDTEK.KEI1 = grade_name
                                        SSSSTAx.SAYDTEK.KEI2 = grade_name2
                                        SSSSTAx.SAYDTEK.PIT = dPitch
                                        SSSSTAx.SEDTEK.KEI1 = grade_name
                                        SSSSTAx.SEDTEK.KEI2 = grade_name2
                                        SSSSTAx.SEDTEK.PIT = dPitch
                                        SSSSTAx.SCDTEK.KEI1 = grade_name
                                        SSSSTAx.SCDTEK.KEI2 = grade_name2
                                        SSSSTAx.SCDTEK.PIT = dPitch

                                End Select
                            End If

                        Next
                    End If
                End If

                Dim F1 = False
                Dim F2 = False

                KanaFlg = False
                If SSSSTAx.MCUTEK.KEI1 <> "" And SSSSTAx.MCUTEK.PIT > 0 And SSSSTAx.MEUTEK.KEI1 <> "" And SSSSTAx.MEUTEK.PIT > 0 _
                        And SSSSTAx.SCUTEK.KEI1 <> "" And SSSSTAx.SCUTEK.PIT > 0 And SSSSTAx.SEUTEK.KEI1 <> "" And SSSSTAx.SEUTEK.PIT > 0 Then
                    KanaFlg = True
                    F1 = True

                ElseIf SSSSTAx.MCUTEK.KEI1 <> "" And SSSSTAx.MCUTEK.PIT > 0 And SSSSTAx.MEUTEK.KEI1 <> "" And SSSSTAx.MEUTEK.PIT > 0 _
                               And SSSSTAx.SCUTEK.KEI1 = "" And SSSSTAx.SCUTEK.PIT = 0 And SSSSTAx.SEUTEK.KEI1 = "" And SSSSTAx.SEUTEK.PIT = 0 Then
                    KanaFlg = True
                    F1 = True
                End If

                ' Example: a precast 1-way section with only a Down entry, named and at pitch 150,
                ' and no side entries, passes the second bottom test. F2 is True, the row becomes
                ' Kana and the bars move into MCUTEK and MEUTEK, while MAXDTEK keeps pitch 150.
                If SSSSTAx.MCDTEK.KEI1 <> "" And SSSSTAx.MCDTEK.PIT > 0 And SSSSTAx.MEDTEK.KEI1 <> "" And SSSSTAx.MEDTEK.PIT > 0 _
                        And SSSSTAx.SCDTEK.KEI1 <> "" And SSSSTAx.SCDTEK.PIT > 0 And SSSSTAx.SEDTEK.KEI1 <> "" And SSSSTAx.SEDTEK.PIT > 0 Then
                    KanaFlg = True
                    F2 = True
                ElseIf SSSSTAx.MCDTEK.KEI1 <> "" And SSSSTAx.MCDTEK.PIT > 0 And SSSSTAx.MEDTEK.KEI1 <> "" And SSSSTAx.MEDTEK.PIT > 0 _
                            And SSSSTAx.SCDTEK.KEI1 = "" And SSSSTAx.SCDTEK.PIT = 0 And SSSSTAx.SEDTEK.KEI1 = "" And SSSSTAx.SEDTEK.PIT = 0 Then
                    KanaFlg = True
                    F2 = True

                End If

                ' The same Kana rule applies to precast sections.
                If KanaFlg = True And (F1 = False Or F2 = False) Then
                    SSSSTAx.HTyp = LeClassFromSTB14.ZHaichiKubun_Kana

                    If F2 = True Then
                        SSSSTAx.MCUTEK.KEI1 = SSSSTAx.MCDTEK.KEI1
                        SSSSTAx.MCUTEK.KEI2 = SSSSTAx.MCDTEK.KEI2
                        SSSSTAx.MCUTEK.PIT = SSSSTAx.MCDTEK.PIT
                        SSSSTAx.MEUTEK.KEI1 = SSSSTAx.MEDTEK.KEI1
                        SSSSTAx.MEUTEK.KEI2 = SSSSTAx.MEDTEK.KEI2
                        SSSSTAx.MEUTEK.PIT = SSSSTAx.MEDTEK.PIT
                        SSSSTAx.SCUTEK.KEI1 = SSSSTAx.SCDTEK.KEI1
                        SSSSTAx.SCUTEK.KEI2 = SSSSTAx.SCDTEK.KEI2
                        SSSSTAx.SCUTEK.PIT = SSSSTAx.SCDTEK.PIT
                        SSSSTAx.SEUTEK.KEI1 = SSSSTAx.SEDTEK.KEI1
                        SSSSTAx.SEUTEK.KEI2 = SSSSTAx.SEDTEK.KEI2
                        SSSSTAx.SEUTEK.PIT = SSSSTAx.SEDTEK.PIT
                        SSSSTAx.MCDTEK = New FileFormat.SSSSTAxStructure.SSSSTAxTEKIN
                        SSSSTAx.MEDTEK = New FileFormat.SSSSTAxStructure.SSSSTAxTEKIN
                        SSSSTAx.SCDTEK = New FileFormat.SSSSTAxStructure.SSSSTAxTEKIN
                        SSSSTAx.SEDTEK = New FileFormat.SSSSTAxStructure.SSSSTAxTEKIN
                    End If

                End If

                ' Precast also takes the taCds defaults with both stair flags False.
                If Not KanaFlg Then
                    SectionSyoukiFromStb14(sftan_flg, taCds, False, False, SSSSTAx)
                End If


                ' Continuing that example, MAXDTEK holds pitch 150 while SAYDTEK is empty, so the
                ' first HOKO test fails; all side end and side center entries are empty, so the
                ' second test sets Katakou.
                SSSSTAx.HOKO = LeClassFromSTB14.ZHaichiHoukouHeiketsu

                If SSSSTAx.MAXUTEK.KEI1 = SSSSTAx.SAYUTEK.KEI1 AndAlso SSSSTAx.MAXUTEK.KEI2 = SSSSTAx.SAYUTEK.KEI2 AndAlso SSSSTAx.MAXUTEK.PIT = SSSSTAx.SAYUTEK.PIT _
                    AndAlso SSSSTAx.MAXDTEK.KEI1 = SSSSTAx.SAYDTEK.KEI1 AndAlso SSSSTAx.MAXDTEK.KEI2 = SSSSTAx.SAYDTEK.KEI2 AndAlso SSSSTAx.MAXDTEK.PIT = SSSSTAx.SAYDTEK.PIT _
                    AndAlso SSSSTAx.MCUTEK.KEI1 = SSSSTAx.SCUTEK.KEI1 AndAlso SSSSTAx.MCUTEK.KEI2 = SSSSTAx.SCUTEK.KEI2 AndAlso SSSSTAx.MCUTEK.PIT = SSSSTAx.SCUTEK.PIT _
                    AndAlso SSSSTAx.MCDTEK.KEI1 = SSSSTAx.SCDTEK.KEI1 AndAlso SSSSTAx.MCDTEK.KEI2 = SSSSTAx.SCDTEK.KEI2 AndAlso SSSSTAx.MCDTEK.PIT = SSSSTAx.SCDTEK.PIT Then
                    SSSSTAx.HOKO = LeClassFromSTB14.ZHaichiHoukouKatakou
                End If
                If SSSSTAx.HOKO = LeClassFromSTB14.ZHaichiHoukouHeiketsu _
                    AndAlso SSSSTAx.SAYUTEK.KEI1 = "" AndAlso SSSSTAx.SAYUTEK.KEI2 = "" AndAlso SSSSTAx.SAYUTEK.PIT <= 0 _
                    AndAlso SSSSTAx.SAYDTEK.KEI1 = "" AndAlso SSSSTAx.SAYDTEK.KEI2 = "" AndAlso SSSSTAx.SAYDTEK.PIT <= 0 _
                    AndAlso SSSSTAx.SCUTEK.KEI1 = "" AndAlso SSSSTAx.SCUTEK.KEI2 = "" AndAlso SSSSTAx.SCUTEK.PIT <= 0 _
                    AndAlso SSSSTAx.SCDTEK.KEI1 = "" AndAlso SSSSTAx.SCDTEK.KEI2 = "" AndAlso SSSSTAx.SCDTEK.PIT <= 0 Then
                    SSSSTAx.HOKO = LeClassFromSTB14.ZHaichiHoukouKatakou
                End If

                ' Precast names go through ab.b.aat and the Kana prefix only, with no stair
                ' handling, as in the deck pass.
                SSSSTAx.Fugo = ab.b.aat(SSSSTAx.Fugo)

                Dim beginSym As String = Microsoft.VisualBasic.Left(SSSSTAx.Fugo, 1)
                If beginSym >= LeClassFromSTB14.ZSekkeiFugo_1 AndAlso beginSym <= LeClassFromSTB14.ZSyouryakuTukinamiFugo_F Then
                    SSSSTAx.Fugo = LeClassFromSTB14.ZHaichiKubun_Kana + SSSSTAx.Fugo
                End If
                '壁付け階段グループかあ各始点、終点で  判定取合い項目なしの場合
                If B_NOKORI_PRECAST_FLG = True Then databaseKaishaku(SSSSTAx.Fugo, False)

                For slabCount2 = 1 To HaishiKN_RC
                    HAS_RC(slabCount2).DefFugo = SSSSTAx.Fugo
                Next
                ' ISEC restarts at 0 for each precast section, so every precast section's first
                ' suffix is "a", whatever earlier precast sections used.
                Dim ISEC As Integer = 0
                Dim LNSAME As Boolean = False
                Dim SSSSTAxMOTO As String = SSSSTAx.Fugo

                ConvCommon.ConvLog.SecLog.SecErrorMes = ""

                ' Only precast rows are searched, with the same merge and rename rules as the deck
                ' pass.
                For IL2 = SSSSTAKN_M1 + 1 To SSSSTAKN

                    If SSSSTA(IL2).Fugo = SSSSTAx.Fugo Then

                        If SSSSTA(IL2).SYU = SSSSTAx.SYU AndAlso SSSSTA(IL2).ATU = SSSSTAx.ATU AndAlso SSSSTA(IL2).HTyp = SSSSTAx.HTyp _
                                    AndAlso SSSSTA(IL2).HOKO = SSSSTAx.HOKO AndAlso SSSSTA(IL2).HN1ATU = SSSSTAx.HN1ATU AndAlso SSSSTA(IL2).HN1LNG = SSSSTAx.HN1LNG _
                                    AndAlso SSSSTA(IL2).HN2ATU = SSSSTAx.HN2ATU AndAlso SSSSTA(IL2).HN2LNG = SSSSTAx.HN2LNG _
                                    AndAlso SSSSTA(IL2).MAXUTEK.KEI1 = SSSSTAx.MAXUTEK.KEI1 AndAlso SSSSTA(IL2).MAXUTEK.KEI2 = SSSSTAx.MAXUTEK.KEI2 AndAlso SSSSTA(IL2).MAXUTEK.PIT = SSSSTAx.MAXUTEK.PIT _
                                    AndAlso SSSSTA(IL2).MEUTEK.KEI1 = SSSSTAx.MEUTEK.KEI1 AndAlso SSSSTA(IL2).MEUTEK.KEI2 = SSSSTAx.MEUTEK.KEI2 AndAlso SSSSTA(IL2).MEUTEK.PIT = SSSSTAx.MEUTEK.PIT _
                                    AndAlso SSSSTA(IL2).MCUTEK.KEI1 = SSSSTAx.MCUTEK.KEI1 AndAlso SSSSTA(IL2).MCUTEK.KEI2 = SSSSTAx.MCUTEK.KEI2 AndAlso SSSSTA(IL2).MCUTEK.PIT = SSSSTAx.MCUTEK.PIT _
                                    AndAlso SSSSTA(IL2).MAXDTEK.KEI1 = SSSSTAx.MAXDTEK.KEI1 AndAlso SSSSTA(IL2).MAXDTEK.KEI2 = SSSSTAx.MAXDTEK.KEI2 AndAlso SSSSTA(IL2).MAXDTEK.PIT = SSSSTAx.MAXDTEK.PIT _
                                    AndAlso SSSSTA(IL2).MEDTEK.KEI1 = SSSSTAx.MEDTEK.KEI1 AndAlso SSSSTA(IL2).MEDTEK.KEI2 = SSSSTAx.MEDTEK.KEI2 AndAlso SSSSTA(IL2).MEDTEK.PIT = SSSSTAx.MEDTEK.PIT _
                                    AndAlso SSSSTA(IL2).MCDTEK.KEI1 = SSSSTAx.MCDTEK.KEI1 AndAlso SSSSTA(IL2).MCDTEK.KEI2 = SSSSTAx.MCDTEK.KEI2 AndAlso SSSSTA(IL2).MCDTEK.PIT = SSSSTAx.MCDTEK.PIT _
                                    AndAlso SSSSTA(IL2).SAYUTEK.KEI1 = SSSSTAx.SAYUTEK.KEI1 AndAlso SSSSTA(IL2).SAYUTEK.KEI2 = SSSSTAx.SAYUTEK.KEI2 AndAlso SSSSTA(IL2).SAYUTEK.PIT = SSSSTAx.SAYUTEK.PIT _
                                    AndAlso SSSSTA(IL2).SEUTEK.KEI1 = SSSSTAx.SEUTEK.KEI1 AndAlso SSSSTA(IL2).SEUTEK.KEI2 = SSSSTAx.SEUTEK.KEI2 AndAlso SSSSTA(IL2).SEUTEK.PIT = SSSSTAx.SEUTEK.PIT _
                                    AndAlso SSSSTA(IL2).SCUTEK.KEI1 = SSSSTAx.SCUTEK.KEI1 AndAlso SSSSTA(IL2).SCUTEK.KEI2 = SSSSTAx.SCUTEK.KEI2 AndAlso SSSSTA(IL2).SCUTEK.PIT = SSSSTAx.SCUTEK.PIT _
                                    AndAlso SSSSTA(IL2).SAYDTEK.KEI1 = SSSSTAx.SAYDTEK.KEI1 AndAlso SSSSTA(IL2).SAYDTEK.KEI2 = SSSSTAx.SAYDTEK.KEI2 AndAlso SSSSTA(IL2).SAYDTEK.PIT = SSSSTAx.SAYDTEK.PIT _
                                    AndAlso SSSSTA(IL2).SEDTEK.KEI1 = SSSSTAx.SEDTEK.KEI1 AndAlso SSSSTA(IL2).SEDTEK.KEI2 = SSSSTAx.SEDTEK.KEI2 AndAlso SSSSTA(IL2).SEDTEK.PIT = SSSSTAx.SEDTEK.PIT _
                                    AndAlso SSSSTA(IL2).SCDTEK.KEI1 = SSSSTAx.SCDTEK.KEI1 AndAlso SSSSTA(IL2).SCDTEK.KEI2 = SSSSTAx.SCDTEK.KEI2 AndAlso SSSSTA(IL2).SCDTEK.PIT = SSSSTAx.SCDTEK.PIT Then

                            LNSAME = True

                        End If

                        If LNSAME = True Then
                            For slabCount2 = 1 To HaishiKN_RC
                                HAS_RC(slabCount2).DefSectionNo = IL2
                            Next
                            GoTo nextSlab_PRECAST
                        End If

                        ' Precast shares ErrorMes_KanaEri_Name with deck for its rename message,
                        ' while the RC pass chooses among three lead texts.
                        ConvCommon.ConvLog.SecLog.SecErrorMes = LeClassFromSTB14.ErrorMes_KanaEri_Name + SSSSTAxMOTO + LeClassFromSTB14.ErrorMes_Kirikae_Name + SSSSTAxMOTO + Chr(97 + ISEC)
                        SSSSTAx.Fugo = SSSSTAxMOTO + Chr(97 + ISEC)

                        For slabCount2 = 1 To HaishiKN_RC
                            HAS_RC(slabCount2).DefFugo = SSSSTAx.Fugo
                        Next
                        ISEC = ISEC + 1

                    End If
                Next

                If ConvCommon.ConvLog.SecLog.SecErrorMes <> "" Then
                    ConvCommon.ConvLog.AddSecLog(0)
                End If

                ' Precast rows are appended last, so after this pass SSSSTAKN is the total number
                ' of RC, deck and precast rows actually added.
                SSSSTAKN = SSSSTAKN + 1
                If UBound(SSSSTA) < SSSSTAKN Then
                    ReDim Preserve SSSSTA(SSSSTAKN + 10)
                End If
                ' Precast rows store the HN fields as the fresh row set them, since the precast
                ' pass assigns none.
                SSSSTA(SSSSTAKN) = New FileFormat.SSSSTAxStructure With {.Fugo = SSSSTAx.Fugo,
                                                                        .SYU = SSSSTAx.SYU,
                                                                        .ATU = SSSSTAx.ATU,
                                                                        .HTyp = SSSSTAx.HTyp,
                                                                        .HOKO = SSSSTAx.HOKO,
                                                                        .HN1ATU = SSSSTAx.HN1ATU,
                                                                        .HN1LNG = SSSSTAx.HN1LNG,
                                                                        .HN2ATU = SSSSTAx.HN2ATU,
                                                                        .HN2LNG = SSSSTAx.HN2LNG,
                                                                        .MAXUTEK = SSSSTAx.MAXUTEK,
                                                                        .MEUTEK = SSSSTAx.MEUTEK,
                                                                        .MCUTEK = SSSSTAx.MCUTEK,
                                                                        .MAXDTEK = SSSSTAx.MAXDTEK,
                                                                        .MEDTEK = SSSSTAx.MEDTEK,
                                                                        .MCDTEK = SSSSTAx.MCDTEK,
                                                                        .SAYUTEK = SSSSTAx.SAYUTEK,
                                                                        .SEUTEK = SSSSTAx.SEUTEK,
                                                                        .SCUTEK = SSSSTAx.SCUTEK,
                                                                        .SAYDTEK = SSSSTAx.SAYDTEK,
                                                                        .SEDTEK = SSSSTAx.SEDTEK,
                                                                        .SCDTEK = SSSSTAx.SCDTEK}

                For slabCount2 = 1 To HaishiKN_RC
                    HAS_RC(slabCount2).DefSectionNo = SSSSTAKN
                Next

' As with deck, this label is reached after an append, a merge match or a thickness skip, and
' every stored placement gets DefST 3.
nextSlab_PRECAST:
                For slabCount2 = 1 To HaishiKN_RC
                    For NSlab As Integer = 1 To StbModel.StbMembers.StbSlabs.Count
                        If NSlab - 1 = HAS_RC(slabCount2).STBHaichiInd Then
                            ab.b.TData(NSlab) = New ConvData.GirPosInfo With {.STBHaichiInd = HAS_RC(slabCount2).STBHaichiInd,
                                  .STBSectionID = HAS_RC(slabCount2).STBSectionID,
                                  .DefFugo = HAS_RC(slabCount2).DefFugo,
                                  .DefSectionNo = HAS_RC(slabCount2).DefSectionNo,
                                  .DefST = 3}
                            Exit For
                        End If
                    Next
                Next
            Next

            ' Trims the spare growth slots, so only indexes 0 to SSSSTAKN reach the consistency
            ' check and the writer.
            ReDim Preserve SSSSTA(SSSSTAKN)
            ' The consistency check runs on the trimmed table before it is written.
            CheckSectionFuzokuDataConsistency(SSSSTA)

            ' The gauge is set to 100 under two titles before the write, whatever percentage the
            ' section loops last showed.
            BasicTool.GaugeProgress.GaugePercent(100, GaugeTitle(13))
            BasicTool.GaugeProgress.GaugePercent(100, LeClassFromSTB14.SiyouIkkatuHeniFormName)

            'ファイルの書き込み
            Dim dbKnkFile As New DB(JobFile, "")
            ' sftanKN is reused for the write result; reaching this line means the read returned
            ' 0.
            sftanKN = 0
            ' A nonzero return is an error code. Exiting here skips the changed flags below.
            sftanKN = dbKnkFile.WriteSSSSTA(SSSSTA)
            If sftanKN <> 0 Then
                ConvCommon.ConvLog.ErrorList.Add(dbKnkFile.GetErrorMsg(sftanKN))
                Exit Sub
            End If

            ' The changed flags are set only when at least one row was produced.
            If SSSSTAKN > 0 Then
                ' These calls run only after a successful write. When every section was skipped,
                ' the table holding only slot 0 is still written, but neither call is made.
                AddMENUONOFF(1371, 1)
                AddMENUONOFF(1370, 1)
            End If
        End If
    End Sub

End Module
