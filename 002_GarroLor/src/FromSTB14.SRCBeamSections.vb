Imports FileFormat

Partial Public Module FromSTB14

    ''' <summary>
    ''' Builds one girder record for section Indx, which is 1-based into StbSecBeams_SRC. The record
    ''' is reused or renamed against records left in DT_GG by earlier calls, a mirrored record may
    ''' be added, and the placed beams are linked. DT_GG is ByRef because it may be reallocated, and
    ''' DT_GG_no is both the count and the last used index.
    ''' </summary>
    Private Sub SetGirderDT(ByRef DT_GG() As GGGSTAxStructure, ByRef DT_GG_no As Integer,
                                 ByVal STIKind As Integer,
                                  ByVal Indx As Integer)

        ' isSame serves three checks in turn: the end comparison that turns τ into ρ, the first
        ' record search, and the mirrored record search. Each use sets it to False before testing,
        ' so no result carries over from one check to the next.
        Dim isSame As Boolean = False
        ' Only slots 1 to lenDTLR are read in this method. Slot 0 is filled so the array holds an
        ' object when passed to FindSTBSectionGirder.
        Dim DT_LR(0) As ConvData.GirPosInfo
        DT_LR(0) = New ConvData.GirPosInfo
        ' ST is set once from STIKind and is part of every record comparison below. Two sections
        ' with the same final name but a different STIKind therefore never share a record, and the
        ' later one gets a letter suffix instead.
        Dim dt As New GGGSTAxStructure With {.ST = STIKind}
        ' Both flags are passed to GetSTBTaisyou. Whatever it leaves in them is replaced a few
        ' lines further down, before KIND is worked out.
        Dim isAddCheckFugo As Boolean = False
        Dim isCheckingFugo As Boolean = False
        ' Later chooses between the cantilever and the normal KIND values.
        Dim cantiBeam As Boolean = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).isCanti

        ' st_st and st_ed hold the first and last story numbers for the record. GetSTBTaisyou
        ' fills them, and the no-use branch below may replace them. After that, hantei turns them
        ' into BK and TP.
        Dim st_st As Integer, st_ed As Integer
        Dim I As Integer
        Dim w As Integer
        ' lenDTLR is the number of placed beams found for this section, and DT_LR is read from
        ' index 1 to lenDTLR. At 0, every linking loop below does nothing, so any record made is
        ' registered but no beam points to it.
        Dim lenDTLR As Integer
        ' isSEW and isRectSection are only handed to xl. No later line of this method reads them.
        Dim isSEW As Boolean
        Dim isRectSection As Boolean

        '適合断面をSTB Sectionから選ぶ
        GetSTBTaisyou(StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).id, st_st, st_ed, lenDTLR, DT_LR, isAddCheckFugo, isCheckingFugo)

        ' No placed beam uses this section. Only a section of kind ab.di.aqf is still registered,
        ' with a floor range worked out here. It is linked to no beam, because the loops over
        ' DT_LR run from 1 to lenDTLR.
        If lenDTLR <= 0 Then

            If StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).kind_beam <> ab.di.aqf Then GoTo ExitPart

            '階の指定がないときは、すべてに配置し複数階用に加工（登録後に編集の必要があります）
            If StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).floor = "" Then
                ' An empty floor spans stories 1 to JobData.Nspz + 1.
                st_st = 1
                ' Example: with JobData.Nspz at 5, an unplaced section with an empty floor covers
                ' stories 1 to 6.
                st_ed = JobData.Nspz + 1
            Else
                'stbModelを使用
                For I = 0 To StbDocument.StbModel.StbStories.StbStory.Count - 1I
                    ' Val reads leading digits, so floor "2" or "2F" matches the second story (I =
                    ' 1). A floor with no leading digit gives 0, which never equals I + 1, so only
                    ' the name can match. The first match wins. If nothing matches, st_st and
                    ' st_ed keep the values from FindSTBSectionGirder.
                    If Val(StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).floor) = I + 1I Or StbDocument.StbModel.StbStories.StbStory(I).name = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).floor Then
                        ' A name or number match gives a one-story range. Matching the third story
                        ' (I = 2) sets both st_st and st_ed to 3.
                        st_st = I + 1I
                        st_ed = st_st
                        Exit For
                    End If
                Next
            End If

        End If

        'Mirrorがある場合はif文を使っているかどうか先に記録=Indx位置のセクションだけが対象
        Dim Existmirror As Boolean = False

        ' Existmirror is true if any beam placed with this section is mirrored. It decides whether
        ' a second, left–right swapped record is made after BeamTypeF. STBHaichiInd is a
        ' zero-based index into StbBeams.
        If isMirrorUse = True Then


            ' With lenDTLR at 0 this loop does not run, so a section with no placed beams never
            ' gets a mirrored record. The first mirrored beam found ends the scan, because one is
            ' enough to decide.
            For I = 1I To lenDTLR
                If StbDocument.StbModel.StbMembers.StbBeams(DT_LR(I).STBHaichiInd).isMirror Then
                    Existmirror = True
                    Exit For
                End If
            Next
        End If

        Dim BK As Integer, TP As Integer
        Dim KINDG As String
        ' The flag values that GetSTBTaisyou returned are replaced here. From this line on,
        ' isAddCheckFugo is False, so the KIND choice further down depends on cantiBeam alone and
        ' gives either ab.di.π or ab.di.aqg.
        isAddCheckFugo = False
        isCheckingFugo = True

        Dim Floor As String = Trim(StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).floor)

        ' BK and TP are derived from st_st and st_ed, so the floor range has to be settled before
        ' this call.
        hantei(ab.di.ans, st_st, st_ed, BK, TP)
        dt.Bkai = BK
        dt.Tkai = TP
        dt.Fugo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).name
        ' Only this second assignment counts. chizu4 builds Fugo from the section name and BK.
        ' ab.b.aat and the prefix check later rework that result before any name comparison is
        ' made.
        dt.Fugo = chizu4(StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).name, BK)
        ' cold holds the section level and cole its offset. Each is read once from the section and
        ' then spread to the L, C and R positions.
        Dim cold As Double
        Dim cole As Double

        ' TypeRC, TypeS, the B and D sizes, LLLRC/RLLRC, LLLS/RLLS and the shapes are not assigned
        ' elsewhere before they are compared. They come from this call or keep their initial
        ' values. Fields set later in this method replace anything this call wrote to them.
        xl(dt, isSEW, isRectSection, Indx, DT_LR, lenDTLR, True)

        '芯々レベル
        cold = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).level
        '変更Ver.15.0 2018.8
        If cold = 0 Or ab.b.zq = True Then cold = 125
        ' A level of 0 is treated as unset, as is any level while ab.b.zq is true. All three
        ' positions get the same value, which the comparisons and the mirror swap rely on.
        dt.LKbr.e1 = cold
        dt.CKbr.e1 = cold
        dt.RKbr.e1 = cold

        '芯々許容差
        cole = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).offset
        ' Unlike the level, an offset of 0 is stored as 0, and no default is put in its place.
        dt.LKbr.e2 = cole
        dt.CKbr.e2 = cole
        dt.RKbr.e2 = cole

        ' Each position gets its own object, so start, centre and end can later hold different
        ' counts.
        dt.CTEK = New GGGSTAxStructure.RGGSTAxMAINTEK
        dt.LTEK = New GGGSTAxStructure.RGGSTAxMAINTEK
        dt.RTEK = New GGGSTAxStructure.RGGSTAxMAINTEK

        ' The two main bar diameters are read once into the centre and copied to both ends. Every
        ' position of the record therefore carries the same FKEI and HKEI, whichever bar layout
        ' follows.
        dt.CTEK.FKEI = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).D_reinforcement_main
        dt.CTEK.HKEI = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).D_reinforcement_2nd_main
        '上端始端側
        dt.LTEK.FKEI = dt.CTEK.FKEI
        dt.LTEK.HKEI = dt.CTEK.HKEI
        dt.RTEK.FKEI = dt.CTEK.FKEI
        dt.RTEK.HKEI = dt.CTEK.HKEI
        ' The stirrup objects are also created per position, since the pitches and counts written
        ' later can differ between L, C and R.
        dt.CSTP = New GGGSTAxStructure.RGGSTAxSTP
        dt.LSTP = New GGGSTAxStructure.RGGSTAxSTP
        dt.RSTP = New GGGSTAxStructure.RGGSTAxSTP
        dt.CSTP.KEI = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).D_stirrup
        dt.LSTP.KEI = dt.CSTP.KEI
        dt.RSTP.KEI = dt.CSTP.KEI
        Dim strK As String
        strK = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).strength_stirrup
        ' The strength goes in front of the diameter only when ab.b.aau returns text. An empty
        ' strength, an empty diameter or an empty result leaves KEI as the bare diameter. KEI
        ' stays equal at all three positions either way.
        If strK <> "" Then
            Dim tmpStr1 As String = dt.CSTP.KEI
            Dim tmpStr As String = ""

            ' ab.b.aau is only called when a diameter exists. Its result is used as a prefix, so
            ' any text it returns ends up in front of the diameter.
            If tmpStr1 <> "" Then tmpStr = ab.b.aau(strK, tmpStr1)

            If tmpStr <> "" Then
                ' Example: if aau returns P for diameter D, KEI becomes P followed by D at all
                ' three positions.
                dt.CSTP.KEI = tmpStr & tmpStr1
                dt.LSTP.KEI = dt.CSTP.KEI
                dt.RSTP.KEI = dt.CSTP.KEI
            End If
        End If

        ' HARK is set from the web bar diameter whether or not a bar arrangement follows. It is
        ' part of every record comparison even when HARD stays 0.
        dt.HARK = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).D_reinforcement_web

        ' Without a bar arrangement, the counts, pitches and web bars keep their initial values.
        ' When a same-section layout and a positional layout are both present, the positional one
        ' runs later and overrides the positions it lists.
        If StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement IsNot Nothing Then

            ' A same-section layout gives one set of counts for the whole length. The centre is
            ' filled from it, and both ends then copy the centre.
            If StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section IsNot Nothing Then

                ' Each count_main_* value goes to a futo field, and each count_2nd_main_* value
                ' goes to the matching hoso field. The 1st to 3rd values map to d1 to d3 for the
                ' bottom and u1 to u3 for the top.
                dt.CTEK.d1futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_bottom_1st
                dt.CTEK.d2futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_bottom_2nd
                dt.CTEK.d3futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_bottom_3rd
                dt.CTEK.d1hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_bottom_1st
                dt.CTEK.d2hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_bottom_2nd
                dt.CTEK.d3hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_bottom_3rd
                dt.CTEK.u1futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_top_1st
                dt.CTEK.u2futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_top_2nd
                dt.CTEK.u3futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_top_3rd
                dt.CTEK.u1hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_top_1st
                dt.CTEK.u2hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_top_2nd
                dt.CTEK.u3hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_top_3rd

                ' The stirrup pitch and count are taken as given, and a pitch of 0 is kept here.
                ' Only the positional layouts below have a pitch fallback.
                dt.CSTP.PIT = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.pitch_stirrup
                dt.CSTP.NUM = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_stirrup

                ' Spiral is flagged on the centre only and reaches the ends through the copies
                ' below.
                If StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.isSpiral_stirrup = True Then dt.CSTP.TYPS = ab.di.Β
                ' The "/" gives a Double, and CInt rounds halves to even. count_web 4 gives 2, 3
                ' gives 2 (1.5), 5 gives 2 (2.5), and 1 gives 0 (0.5).
                dt.HARD = CInt(StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_web / 2)

                '複筋かどうかは後で判断する

                dt.LTEK.d1futo = dt.CTEK.d1futo
                ' These are field-by-field value copies. A later change to a CTEK field, as made
                ' by the positional layout, does not flow into LTEK or RTEK.
                dt.LTEK.d2futo = dt.CTEK.d2futo
                dt.LTEK.d3futo = dt.CTEK.d3futo
                dt.LTEK.d1hoso = dt.CTEK.d1hoso
                dt.LTEK.d2hoso = dt.CTEK.d2hoso
                dt.LTEK.d3hoso = dt.CTEK.d3hoso

                dt.LTEK.u1futo = dt.CTEK.u1futo
                dt.LTEK.u2futo = dt.CTEK.u2futo
                dt.LTEK.u3futo = dt.CTEK.u3futo
                dt.LTEK.u1hoso = dt.CTEK.u1hoso
                dt.LTEK.u2hoso = dt.CTEK.u2hoso
                dt.LTEK.u3hoso = dt.CTEK.u3hoso

                ' LSTP takes pitch, count and type from the centre. Its KEI already matches,
                ' because it was copied when the diameter was set.
                dt.LSTP.PIT = dt.CSTP.PIT
                dt.LSTP.NUM = dt.CSTP.NUM
                dt.LSTP.TYPS = dt.CSTP.TYPS

                ' R gets the same centre values. After this block L, C and R are identical, so the
                ' end-equality checks further down pass for these fields.
                dt.RTEK.d1futo = dt.CTEK.d1futo
                dt.RTEK.d2futo = dt.CTEK.d2futo
                dt.RTEK.d3futo = dt.CTEK.d3futo
                dt.RTEK.d1hoso = dt.CTEK.d1hoso
                dt.RTEK.d2hoso = dt.CTEK.d2hoso
                dt.RTEK.d3hoso = dt.CTEK.d3hoso
                dt.RTEK.u1futo = dt.CTEK.u1futo
                dt.RTEK.u2futo = dt.CTEK.u2futo
                dt.RTEK.u3futo = dt.CTEK.u3futo
                dt.RTEK.u1hoso = dt.CTEK.u1hoso
                dt.RTEK.u2hoso = dt.CTEK.u2hoso
                dt.RTEK.u3hoso = dt.CTEK.u3hoso

                dt.RSTP.PIT = dt.CSTP.PIT
                dt.RSTP.NUM = dt.CSTP.NUM
                dt.RSTP.TYPS = dt.CSTP.TYPS

            End If
            '交番配置
            If StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section IsNot Nothing Then
                ' pitch_stirrups_center starts at 0 for each layout list. A list without a
                ' positive start pitch leaves zero centre and end pitches as they are.
                Dim pitch_stirrups_center As Double = 0
                ' Entries are handled in list order, and a later entry with the same pos
                ' overwrites an earlier one. An entry whose pos matches none of the three cases
                ' writes no counts, but it still sets HARD below.
                For I = 0 To StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section.Count - 1
                    Select Case StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).pos
                        ' The start entry writes only LTEK and LSTP. The centre and end keep the
                        ' same-section values, or their initial ones, unless their own entries
                        ' follow.
                        Case ab.di.aqj
                            '始端部

                            dt.LTEK.d1futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_main_bottom_1st
                            dt.LTEK.d2futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_main_bottom_2nd
                            dt.LTEK.d3futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_main_bottom_3rd
                            dt.LTEK.d1hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_2nd_main_bottom_1st
                            dt.LTEK.d2hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_2nd_main_bottom_2nd
                            dt.LTEK.d3hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_2nd_main_bottom_3rd
                            dt.LTEK.u1futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_main_top_1st
                            dt.LTEK.u2futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_main_top_2nd
                            dt.LTEK.u3futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_main_top_3rd
                            dt.LTEK.u1hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_2nd_main_top_1st
                            dt.LTEK.u2hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_2nd_main_top_2nd
                            dt.LTEK.u3hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_2nd_main_top_3rd

                            ' A start pitch of 0 is stored as is, because the start position has
                            ' no fallback of its own.
                            dt.LSTP.PIT = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).pitch_stirrup
                            dt.LSTP.NUM = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_stirrup
                            ' Only a positive start pitch is remembered. The centre and end take
                            ' it when their own pitch is 0, and only if the start entry came
                            ' earlier in the list.
                            If StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).pitch_stirrup > 0 Then pitch_stirrups_center = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).pitch_stirrup

                        ' The centre entry writes CTEK and CSTP, replacing any counts copied from
                        ' a same-section layout.
                        Case ab.di.aoi
                            '中央部
                            dt.CTEK.d1futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_main_bottom_1st
                            dt.CTEK.d2futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_main_bottom_2nd
                            dt.CTEK.d3futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_main_bottom_3rd
                            dt.CTEK.d1hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_2nd_main_bottom_1st
                            dt.CTEK.d2hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_2nd_main_bottom_2nd
                            dt.CTEK.d3hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_2nd_main_bottom_3rd
                            dt.CTEK.u1futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_main_top_1st
                            dt.CTEK.u2futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_main_top_2nd
                            dt.CTEK.u3futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_main_top_3rd
                            dt.CTEK.u1hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_2nd_main_top_1st
                            dt.CTEK.u2hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_2nd_main_top_2nd
                            dt.CTEK.u3hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_2nd_main_top_3rd


                            dt.CSTP.PIT = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).pitch_stirrup
                            dt.CSTP.NUM = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_stirrup

                            ' Example: a start entry with pitch 100 listed before a centre entry
                            ' with pitch 0 gives a centre pitch of 100. If the centre is listed
                            ' first, pitch_stirrups_center is still 0 and the centre keeps 0.
                            If dt.CSTP.PIT = 0 And pitch_stirrups_center > 0 Then dt.CSTP.PIT = pitch_stirrups_center


                        ' The end entry writes RTEK and RSTP, with the same pitch fallback as the
                        ' centre.
                        Case ab.di.aqk
                            '終端部
                            dt.RTEK.d1futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_main_bottom_1st
                            dt.RTEK.d2futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_main_bottom_2nd
                            dt.RTEK.d3futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_main_bottom_3rd
                            dt.RTEK.d1hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_2nd_main_bottom_1st
                            dt.RTEK.d2hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_2nd_main_bottom_2nd
                            dt.RTEK.d3hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_2nd_main_bottom_3rd
                            dt.RTEK.u1futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_main_top_1st
                            dt.RTEK.u2futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_main_top_2nd
                            dt.RTEK.u3futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_main_top_3rd
                            dt.RTEK.u1hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_2nd_main_top_1st
                            dt.RTEK.u2hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_2nd_main_top_2nd
                            dt.RTEK.u3hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_2nd_main_top_3rd


                            dt.RSTP.PIT = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).pitch_stirrup
                            dt.RSTP.NUM = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_stirrup

                            ' Example: a start pitch of 150 listed first and an end pitch of 0
                            ' give an end pitch of 150. An end pitch of 200 is kept as 200.
                            If dt.RSTP.PIT = 0 And pitch_stirrups_center > 0 Then dt.RSTP.PIT = pitch_stirrups_center

                    End Select
                    ' HARD is overwritten for every entry, so the web count of the last listed
                    ' position wins.
                    dt.HARD = CInt(StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(I).count_web / 2)
                Next
                ' Only apj is promoted. Any other TypeRC value is kept.
                If dt.TypeRC = ab.di.apj Then

                    ' τ marks a layout whose positions may differ. The end-equality checks below
                    ' can still take it to ρ and then on to apj.
                    dt.TypeRC = ab.di.τ

                End If

            End If

            ' In the two-position layout the start entry is written to R and then copied to L, so
            ' both ends match. The ab.di.aqk entry fills the centre. Because the copy sits inside
            ' the start case, list order does not matter for the ends. The centre pitch fallback
            ' still needs the start entry to come first.
            If StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section IsNot Nothing Then
                ' This block runs after the three-position one. When both lists exist, its writes
                ' win for the positions it sets. Its own pitch memory starts again at 0.
                Dim pitch_stirrups_center As Double = 0
                For I = 0 To StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section.Count - 1
                    ' Only the ab.di.aqj and ab.di.aqk positions are handled here. An entry with
                    ' any other pos is skipped by the Select, but it still sets HARD.
                    Select Case StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(I).pos
                        ' The start entry fills RTEK and RSTP first, and the lines below then copy
                        ' them into LTEK and LSTP.
                        Case ab.di.aqj
                            '始端部

                            dt.RTEK.d1futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(I).count_main_bottom_1st
                            dt.RTEK.d2futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(I).count_main_bottom_2nd
                            dt.RTEK.d3futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(I).count_main_bottom_3rd
                            dt.RTEK.d1hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(I).count_2nd_main_bottom_1st
                            dt.RTEK.d2hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(I).count_2nd_main_bottom_2nd
                            dt.RTEK.d3hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(I).count_2nd_main_bottom_3rd
                            dt.RTEK.u1futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(I).count_main_top_1st
                            dt.RTEK.u2futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(I).count_main_top_2nd
                            dt.RTEK.u3futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(I).count_main_top_3rd
                            dt.RTEK.u1hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(I).count_2nd_main_top_1st
                            dt.RTEK.u2hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(I).count_2nd_main_top_2nd
                            dt.RTEK.u3hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(I).count_2nd_main_top_3rd
                            dt.RSTP.PIT = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(I).pitch_stirrup
                            dt.RSTP.NUM = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(I).count_stirrup

                            ' The pitch is remembered only when positive, so a zero start pitch
                            ' cannot wipe out an earlier positive one in the same list.
                            If StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(I).pitch_stirrup > 0 Then pitch_stirrups_center = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(I).pitch_stirrup
                            ' Example: a start entry with 4 bottom bars gives d1futo 4 at both L
                            ' and R. Only the centre comes from the ab.di.aqk entry.
                            dt.LTEK.d1futo = dt.RTEK.d1futo
                            dt.LTEK.d2futo = dt.RTEK.d2futo
                            dt.LTEK.d3futo = dt.RTEK.d3futo
                            dt.LTEK.d1hoso = dt.RTEK.d1hoso
                            dt.LTEK.d2hoso = dt.RTEK.d2hoso
                            dt.LTEK.d3hoso = dt.RTEK.d3hoso

                            dt.LTEK.u1futo = dt.RTEK.u1futo
                            dt.LTEK.u2futo = dt.RTEK.u2futo
                            dt.LTEK.u3futo = dt.RTEK.u3futo
                            dt.LTEK.u1hoso = dt.RTEK.u1hoso
                            dt.LTEK.u2hoso = dt.RTEK.u2hoso
                            dt.LTEK.u3hoso = dt.RTEK.u3hoso

                            ' LSTP.TYPS is copied from RSTP.TYPS, which this block never writes.
                            ' It therefore carries the type from the same-section copy, or the
                            ' initial value.
                            dt.LSTP.PIT = dt.RSTP.PIT
                            dt.LSTP.NUM = dt.RSTP.NUM
                            dt.LSTP.TYPS = dt.RSTP.TYPS

                        Case ab.di.aqk
                            '終端部
                            dt.CTEK.d1futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(I).count_main_bottom_1st
                            dt.CTEK.d2futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(I).count_main_bottom_2nd
                            dt.CTEK.d3futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(I).count_main_bottom_3rd
                            dt.CTEK.d1hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(I).count_2nd_main_bottom_1st
                            dt.CTEK.d2hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(I).count_2nd_main_bottom_2nd
                            dt.CTEK.d3hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(I).count_2nd_main_bottom_3rd
                            dt.CTEK.u1futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(I).count_main_top_1st
                            dt.CTEK.u2futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(I).count_main_top_2nd
                            dt.CTEK.u3futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(I).count_main_top_3rd
                            dt.CTEK.u1hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(I).count_2nd_main_top_1st
                            dt.CTEK.u2hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(I).count_2nd_main_top_2nd
                            dt.CTEK.u3hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(I).count_2nd_main_top_3rd

                            dt.CSTP.PIT = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(I).pitch_stirrup
                            dt.CSTP.NUM = StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(I).count_stirrup
                            ' Example: a start pitch of 100 listed first, followed by an ab.di.aqk
                            ' entry with pitch 0, gives a centre pitch of 100.
                            If dt.CSTP.PIT = 0 And pitch_stirrups_center > 0 Then dt.CSTP.PIT = pitch_stirrups_center


                    End Select
                    ' As in the three-position block, the last entry in the list decides HARD,
                    ' whatever its pos.
                    dt.HARD = CInt(StbDocument.StbModel.StbSections.StbSecBeams_SRC(Indx - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(I).count_web / 2)
                Next
                ' Here apj becomes ρ rather than τ, since both ends were given the same values
                ' above.
                If dt.TypeRC = ab.di.apj Then

                    dt.TypeRC = ab.di.ρ

                End If

            End If
        End If

        ' Stirrup KEI is not compared because it was set to the same value at L, C and R above.
        ' Equal ends turn τ into ρ, and the next check may carry it on to apj.
        If dt.TypeRC = ab.di.τ Then
            isSame = False
            '単筋(共通)
            If dt.LBB = dt.RBB AndAlso dt.LDD = dt.RDD AndAlso
                dt.LTEK.d1futo = dt.RTEK.d1futo AndAlso dt.LTEK.d2futo = dt.RTEK.d2futo AndAlso dt.LTEK.d3futo = dt.RTEK.d3futo AndAlso
                dt.LTEK.d1hoso = dt.RTEK.d1hoso AndAlso dt.LTEK.d2hoso = dt.RTEK.d2hoso AndAlso dt.LTEK.d3hoso = dt.RTEK.d3hoso AndAlso
                dt.LTEK.u1futo = dt.RTEK.u1futo AndAlso dt.LTEK.u2futo = dt.RTEK.u2futo AndAlso dt.LTEK.u3futo = dt.RTEK.u3futo AndAlso
                dt.LTEK.u1hoso = dt.RTEK.u1hoso AndAlso dt.LTEK.u2hoso = dt.RTEK.u2hoso AndAlso dt.LTEK.u3hoso = dt.RTEK.u3hoso AndAlso
                dt.LSTP.PIT = dt.RSTP.PIT AndAlso dt.LSTP.NUM = dt.RSTP.NUM AndAlso
                dt.LLLRC = dt.RLLRC Then

                isSame = True

            End If
            ' TYPS, FKEI, HKEI, HARD and the steel shapes take no part in this test. Only sizes,
            ' bar counts, stirrup pitch and count, and the two LLLRC/RLLRC lengths decide the
            ' change.
            If isSame = True Then

                ' Example: with L and R both 400 by 700 and the same bars and stirrups, a τ record
                ' becomes ρ even when the centre differs.
                dt.TypeRC = ab.di.ρ

            End If
        End If

        '単筋（中央と同じ）　2023.3.10
        If dt.TypeRC = ab.di.ρ AndAlso dt.LBB = dt.CBB AndAlso dt.LDD = dt.CDD AndAlso
                dt.LTEK.d1futo = dt.CTEK.d1futo AndAlso dt.LTEK.d2futo = dt.CTEK.d2futo AndAlso dt.LTEK.d3futo = dt.CTEK.d3futo AndAlso
                dt.LTEK.d1hoso = dt.CTEK.d1hoso AndAlso dt.LTEK.d2hoso = dt.CTEK.d2hoso AndAlso dt.LTEK.d3hoso = dt.CTEK.d3hoso AndAlso
                dt.LTEK.u1futo = dt.CTEK.u1futo AndAlso dt.LTEK.u2futo = dt.CTEK.u2futo AndAlso dt.LTEK.u3futo = dt.CTEK.u3futo AndAlso
                dt.LTEK.u1hoso = dt.CTEK.u1hoso AndAlso dt.LTEK.u2hoso = dt.CTEK.u2hoso AndAlso dt.LTEK.u3hoso = dt.CTEK.u3hoso AndAlso
                dt.LSTP.PIT = dt.CSTP.PIT AndAlso dt.LSTP.NUM = dt.CSTP.NUM AndAlso
                dt.LSTP.KEI = dt.CSTP.KEI Then

            ' To reach apj, a record must be ρ and its L must equal C in size, bar counts, stirrup
            ' pitch, count and diameter; LLLRC is not tested here. A τ record that passed the
            ' check above with L also equal to C ends as apj.
            dt.TypeRC = ab.di.apj

        End If

        ' KIND comes from isAddCheckFugo and cantiBeam. The two cantilever values, ab.di.aqg and
        ' ab.di.º, are the ones the Select below handles.
        dt.KIND = ab.di.π
        ' cantiBeam comes from the section's isCanti, so every placed beam of the section gets the
        ' same KIND.
        If isAddCheckFugo = True And cantiBeam = True Then dt.KIND = ab.di.º
        If isAddCheckFugo = True And cantiBeam = False Then dt.KIND = ab.di.apx
        If isAddCheckFugo = False And cantiBeam = True Then dt.KIND = ab.di.aqg
        ' KINDG keeps a copy of KIND for the Select. The message choice inside reads dt.KIND
        ' itself.
        KINDG = dt.KIND

        Select Case KINDG
            ' A cantilever keeps one end only. When TypeRC or TypeS is outside apj and ρ, both
            ' become ρ and L is compared with C, and L's shape with R's shape. R is then
            ' overwritten with L whatever the result.
            Case ab.di.aqg, ab.di.º
                '片持ち
                If Not ((dt.TypeRC = ab.di.apj Or dt.TypeRC = ab.di.ρ) And (dt.TypeS = ab.di.apj Or dt.TypeS = ab.di.ρ)) Then
                    ' Once this block is entered, TypeRC and TypeS are both ρ, and the check below
                    ' can only move them together to apj. A cantilever record therefore leaves
                    ' this point with both types either ρ or apj.
                    dt.TypeRC = ab.di.ρ
                    dt.TypeS = ab.di.ρ
                    '単筋・単筋になったときに上端・下端・配置が同じかどうかを調べる
                    If dt.LBB = dt.CBB AndAlso dt.LDD = dt.CDD AndAlso
                        dt.LTEK.d1futo = dt.CTEK.d1futo AndAlso dt.LTEK.d2futo = dt.CTEK.d2futo AndAlso dt.LTEK.d3futo = dt.CTEK.d3futo AndAlso
                        dt.LTEK.d1hoso = dt.CTEK.d1hoso AndAlso dt.LTEK.d2hoso = dt.CTEK.d2hoso AndAlso dt.LTEK.d3hoso = dt.CTEK.d3hoso AndAlso
                        dt.LTEK.u1futo = dt.CTEK.u1futo AndAlso dt.LTEK.u2futo = dt.CTEK.u2futo AndAlso dt.LTEK.u3futo = dt.CTEK.u3futo AndAlso
                        dt.LTEK.u1hoso = dt.CTEK.u1hoso AndAlso dt.LTEK.u2hoso = dt.CTEK.u2hoso AndAlso dt.LTEK.u3hoso = dt.CTEK.u3hoso AndAlso
                        dt.LSTP.PIT = dt.CSTP.PIT AndAlso dt.LSTP.NUM = dt.CSTP.NUM AndAlso
                        dt.LSTP.KEI = dt.CSTP.KEI AndAlso
                        dt.LShape.KEI = dt.RShape.KEI AndAlso
                        dt.LShape.HH = dt.RShape.HH AndAlso dt.LShape.BB = dt.RShape.BB AndAlso
                        dt.LShape.TW = dt.RShape.TW AndAlso dt.LShape.TF = dt.RShape.TF AndAlso
                        dt.LShape.RR = dt.RShape.RR AndAlso dt.LShape.MM = dt.RShape.MM AndAlso
                        dt.LLLS = dt.RLLS AndAlso
                        dt.LKbr.e2 = dt.RKbr.e2 Then

                        ' Example: a cantilever whose start equals its centre in size, bars and
                        ' stirrups, with equal L and R shapes, ends with both types apj and logs
                        ' the ab.di.aqh message.
                        dt.TypeRC = ab.di.apj
                        dt.TypeS = ab.di.apj

                    End If

                    ' R is overwritten from L whether or not the check above passed, so the stored
                    ' record carries the start end twice.
                    dt.RBB = dt.LBB
                    dt.RDD = dt.LDD
                    dt.RTEK.d1futo = dt.LTEK.d1futo
                    dt.RTEK.d2futo = dt.LTEK.d2futo
                    dt.RTEK.d3futo = dt.LTEK.d3futo
                    dt.RTEK.d1hoso = dt.LTEK.d1hoso
                    dt.RTEK.d2hoso = dt.LTEK.d2hoso
                    dt.RTEK.d3hoso = dt.LTEK.d3hoso

                    dt.RTEK.u1futo = dt.LTEK.u1futo
                    dt.RTEK.u2futo = dt.LTEK.u2futo
                    dt.RTEK.u3futo = dt.LTEK.u3futo
                    dt.RTEK.u1hoso = dt.LTEK.u1hoso
                    dt.RTEK.u2hoso = dt.LTEK.u2hoso
                    dt.RTEK.u3hoso = dt.LTEK.u3hoso
                    dt.RSTP.PIT = dt.LSTP.PIT
                    dt.RSTP.NUM = dt.LSTP.NUM
                    dt.RSTP.KEI = dt.LSTP.KEI
                    ' ECUTOFF takes SCUTOFF along with the other end values, so the cutoff also
                    ' follows the start.
                    dt.ECUTOFF = dt.SCUTOFF

                    ' The steel shape at R is replaced from L field by field, including KEI, so
                    ' the record holds one shape at both ends.
                    dt.RShape.KEI = dt.LShape.KEI
                    dt.RShape.HH = dt.LShape.HH
                    dt.RShape.BB = dt.LShape.BB
                    dt.RShape.TW = dt.LShape.TW
                    dt.RShape.TF = dt.LShape.TF
                    dt.RShape.RR = dt.LShape.RR
                    dt.RShape.MM = dt.LShape.MM
                    dt.RLLS = dt.LLLS
                    dt.RKbr.e2 = dt.LKbr.e2

                    Dim strMesFukasa As String
                    strMesFukasa = ab.di.aiw
                    If dt.KIND = ab.di.º Then strMesFukasa = ab.di.ais
                    ' The message starts with ab.di.ais for KIND º and ab.di.aiw otherwise. It
                    ' ends with aqh when the member came out as apj and aqi otherwise.
                    If dt.TypeRC = ab.di.apj Then
                        ' The message is logged straight away, so each cantilever section that
                        ' goes through the forced ρ step adds one entry.
                        ConvCommon.ConvLog.SecLog.SecErrorMes = strMesFukasa & ab.di.aqh
                        ConvCommon.ConvLog.AddSecLog(0)
                    Else
                        ConvCommon.ConvLog.SecLog.SecErrorMes = strMesFukasa & ab.di.aqi
                        ConvCommon.ConvLog.AddSecLog(0)
                    End If

                End If

            ' Non-cantilever kinds skip the forced step and keep their types and end values as set
            ' above.
            Case Else
        End Select

        ' HARD is 0 when there was no arrangement, or when count_web was 0 or 1, since CInt(0.5)
        ' is 0.
        If dt.HARD = 0 Then SetFlgG(dt)

        ' The name must be settled before the search below, which matches records by exact Fugo.
        dt.Fugo = ab.b.aat(dt.Fugo)
        ' The first character is compared as a string, so the range test follows the string
        ' comparison mode in force for this file.
        Dim strFugo1 As String = Left(dt.Fugo, 1)
        ' A name whose first character falls between ab.di.Ы and ab.di.aon gets ab.di.ait in
        ' front.
        If strFugo1 >= ab.di.Ы AndAlso strFugo1 <= ab.di.aon Then
            ' The prefix is added before DefFugo is set and before StartFugo is taken. Placed
            ' beams, suffixes and the search therefore all see the prefixed name.
            dt.Fugo = ab.di.ait & dt.Fugo
        End If

        'そのsectionに使われている記号をすべてGDataに出力して、そのfugoを登録
        For I = 1 To lenDTLR
            ' Every placed beam first gets the name without any suffix. The search below may
            ' rename it, and with mirror use on, mirrored beams keep this name until the mirrored
            ' stage sets theirs.
            DT_LR(I).DefFugo = dt.Fugo
        Next

        ' Suffixes are always built on StartFugo, so repeated clashes give G1a, then G1b, never
        ' G1ab. Alfa counts the clashes so far, and Chr(97 + Alfa) is "a" for the first. Past 26
        ' clashes the suffix runs beyond "z" into Chr(123).
        Dim StartFugo As String
        ' StartFugo fixes the base name for suffixes before any rename changes dt.Fugo.
        StartFugo = dt.Fugo
        ' Cleared so a message left by the cantilever block does not trigger the call after the
        ' loop. After the loop it holds only the last rename.
        ConvCommon.ConvLog.SecLog.SecErrorMes = ""
        ' Alfa belongs to this call only. Example: records G1 and then G1a, both different from
        ' dt, turn dt into G1a at the first hit and into G1b at the second.
        Dim Alfa As Integer
        Alfa = 0

        ' Records are scanned in the order they were added, and a clash renames dt before later
        ' records are checked, so a suffixed record added after its base name can still be found.
        ' Example: records G1 (different) then G1a (identical). The G1 hit renames dt to G1a, and
        ' the later G1a hit reuses that record.
        For w = 1 To DT_GG_no
            'Fugo check
            If DT_GG(w).Fugo = dt.Fugo Then
                'もう一度すべてが一致するかを調べる
                isSame = False

                ' Any field that can make two records differ has to be listed here, in the mirror
                ' comparison, and in both copy blocks. Bkai and Tkai are not compared, so a reused
                ' record keeps the floor range of the section that first registered it.
                If DT_GG(w).KIND = dt.KIND AndAlso
                   DT_GG(w).ST = dt.ST AndAlso
                   DT_GG(w).TypeRC = dt.TypeRC AndAlso
                   DT_GG(w).LBB = dt.LBB AndAlso
                   DT_GG(w).LDD = dt.LDD AndAlso
                   DT_GG(w).CBB = dt.CBB AndAlso
                   DT_GG(w).CDD = dt.CDD AndAlso
                   DT_GG(w).RBB = dt.RBB AndAlso
                   DT_GG(w).RDD = dt.RDD AndAlso
                   DT_GG(w).LLLRC = dt.LLLRC AndAlso
                   DT_GG(w).RLLRC = dt.RLLRC AndAlso
                   DT_GG(w).LTEK.FKEI = dt.LTEK.FKEI AndAlso
                   DT_GG(w).LTEK.HKEI = dt.LTEK.HKEI AndAlso
                   DT_GG(w).LTEK.d1futo = dt.LTEK.d1futo AndAlso
                   DT_GG(w).LTEK.d2futo = dt.LTEK.d2futo AndAlso
                   DT_GG(w).LTEK.d3futo = dt.LTEK.d3futo AndAlso
                   DT_GG(w).LTEK.u1futo = dt.LTEK.u1futo AndAlso
                   DT_GG(w).LTEK.u2futo = dt.LTEK.u2futo AndAlso
                   DT_GG(w).LTEK.u3futo = dt.LTEK.u3futo AndAlso
                   DT_GG(w).LTEK.d1hoso = dt.LTEK.d1hoso AndAlso
                   DT_GG(w).LTEK.d2hoso = dt.LTEK.d2hoso AndAlso
                   DT_GG(w).LTEK.d3hoso = dt.LTEK.d3hoso AndAlso
                   DT_GG(w).LTEK.u1hoso = dt.LTEK.u1hoso AndAlso
                   DT_GG(w).LTEK.u2hoso = dt.LTEK.u2hoso AndAlso
                   DT_GG(w).LTEK.u3hoso = dt.LTEK.u3hoso AndAlso
                   DT_GG(w).LSTP.KEI = dt.LSTP.KEI AndAlso
                   DT_GG(w).LSTP.NUM = dt.LSTP.NUM AndAlso
                   DT_GG(w).LSTP.TYPS = dt.LSTP.TYPS AndAlso
                   DT_GG(w).LSTP.PIT = dt.LSTP.PIT AndAlso
                   DT_GG(w).CTEK.FKEI = dt.CTEK.FKEI AndAlso
                   DT_GG(w).CTEK.HKEI = dt.CTEK.HKEI AndAlso
                   DT_GG(w).CTEK.d1futo = dt.CTEK.d1futo AndAlso
                   DT_GG(w).CTEK.d2futo = dt.CTEK.d2futo AndAlso
                   DT_GG(w).CTEK.d3futo = dt.CTEK.d3futo AndAlso
                   DT_GG(w).CTEK.u1futo = dt.CTEK.u1futo AndAlso
                   DT_GG(w).CTEK.u2futo = dt.CTEK.u2futo AndAlso
                   DT_GG(w).CTEK.u3futo = dt.CTEK.u3futo AndAlso
                   DT_GG(w).CTEK.d1hoso = dt.CTEK.d1hoso AndAlso
                   DT_GG(w).CTEK.d2hoso = dt.CTEK.d2hoso AndAlso
                   DT_GG(w).CTEK.d3hoso = dt.CTEK.d3hoso AndAlso
                   DT_GG(w).CTEK.u1hoso = dt.CTEK.u1hoso AndAlso
                   DT_GG(w).CTEK.u2hoso = dt.CTEK.u2hoso AndAlso
                   DT_GG(w).CTEK.u3hoso = dt.CTEK.u3hoso AndAlso
                   DT_GG(w).CSTP.KEI = dt.CSTP.KEI AndAlso
                   DT_GG(w).CSTP.NUM = dt.CSTP.NUM AndAlso
                   DT_GG(w).CSTP.TYPS = dt.CSTP.TYPS AndAlso
                   DT_GG(w).CSTP.PIT = dt.CSTP.PIT AndAlso
                   DT_GG(w).RTEK.FKEI = dt.RTEK.FKEI AndAlso
                   DT_GG(w).RTEK.HKEI = dt.RTEK.HKEI AndAlso
                   DT_GG(w).RTEK.d1futo = dt.RTEK.d1futo AndAlso
                   DT_GG(w).RTEK.d2futo = dt.RTEK.d2futo AndAlso
                   DT_GG(w).RTEK.d3futo = dt.RTEK.d3futo AndAlso
                   DT_GG(w).RTEK.u1futo = dt.RTEK.u1futo AndAlso
                   DT_GG(w).RTEK.u2futo = dt.RTEK.u2futo AndAlso
                   DT_GG(w).RTEK.u3futo = dt.RTEK.u3futo AndAlso
                   DT_GG(w).RTEK.d1hoso = dt.RTEK.d1hoso AndAlso
                   DT_GG(w).RTEK.d2hoso = dt.RTEK.d2hoso AndAlso
                   DT_GG(w).RTEK.d3hoso = dt.RTEK.d3hoso AndAlso
                   DT_GG(w).RTEK.u1hoso = dt.RTEK.u1hoso AndAlso
                   DT_GG(w).RTEK.u2hoso = dt.RTEK.u2hoso AndAlso
                   DT_GG(w).RTEK.u3hoso = dt.RTEK.u3hoso AndAlso
                   DT_GG(w).RSTP.KEI = dt.RSTP.KEI AndAlso
                   DT_GG(w).RSTP.NUM = dt.RSTP.NUM AndAlso
                   DT_GG(w).RSTP.TYPS = dt.RSTP.TYPS AndAlso
                   DT_GG(w).RSTP.PIT = dt.RSTP.PIT AndAlso
                   DT_GG(w).STPS = dt.STPS AndAlso
                   DT_GG(w).HARD = dt.HARD AndAlso
                   DT_GG(w).HARK = dt.HARK AndAlso
                   DT_GG(w).TypeS = dt.TypeS AndAlso
                   DT_GG(w).LShape.KEI = dt.LShape.KEI AndAlso
                   DT_GG(w).LShape.HH = dt.LShape.HH AndAlso
                   DT_GG(w).LShape.BB = dt.LShape.BB AndAlso
                   DT_GG(w).LShape.TW = dt.LShape.TW AndAlso
                   DT_GG(w).LShape.TF = dt.LShape.TF AndAlso
                   DT_GG(w).LShape.RR = dt.LShape.RR AndAlso
                   DT_GG(w).LShape.MM = dt.LShape.MM AndAlso
                   DT_GG(w).CShape.KEI = dt.CShape.KEI AndAlso
                   DT_GG(w).CShape.HH = dt.CShape.HH AndAlso
                   DT_GG(w).CShape.BB = dt.CShape.BB AndAlso
                   DT_GG(w).CShape.TW = dt.CShape.TW AndAlso
                   DT_GG(w).CShape.TF = dt.CShape.TF AndAlso
                   DT_GG(w).CShape.RR = dt.CShape.RR AndAlso
                   DT_GG(w).CShape.MM = dt.CShape.MM AndAlso
                   DT_GG(w).RShape.KEI = dt.RShape.KEI AndAlso
                   DT_GG(w).RShape.HH = dt.RShape.HH AndAlso
                   DT_GG(w).RShape.BB = dt.RShape.BB AndAlso
                   DT_GG(w).RShape.TW = dt.RShape.TW AndAlso
                   DT_GG(w).RShape.TF = dt.RShape.TF AndAlso
                   DT_GG(w).RShape.RR = dt.RShape.RR AndAlso
                   DT_GG(w).RShape.MM = dt.RShape.MM AndAlso
                   DT_GG(w).LLLS = dt.LLLS AndAlso
                   DT_GG(w).RLLS = dt.RLLS AndAlso
                   DT_GG(w).LKbr.e1 = dt.LKbr.e1 AndAlso
                   DT_GG(w).LKbr.e2 = dt.LKbr.e2 AndAlso
                   DT_GG(w).CKbr.e1 = dt.CKbr.e1 AndAlso
                   DT_GG(w).CKbr.e2 = dt.CKbr.e2 AndAlso
                   DT_GG(w).RKbr.e1 = dt.RKbr.e1 AndAlso
                   DT_GG(w).RKbr.e2 = dt.RKbr.e2 Then

                    '一致するデータがあったので、配置データGGの同じFugo登録先を出力
                    isSame = True
                End If

                ' With mirror use on, mirrored beams are not linked here; they get the mirrored
                ' record after BeamTypeF. GirKIND is still set on every beam. A full match reuses
                ' record w and jumps past the append.
                If isSame = True Then

                    '登録済み断面を適用
                    For I = 1 To lenDTLR

                        'StbMirrorを考えない場合
                        If isMirrorUse = False Then
                            ' Without mirror use, every placed beam is linked to the reused record
                            ' w.
                            DT_LR(I).DefSectionNo = w
                        Else
                            ' With mirror use on, mirrored beams keep their DefSectionNo for now,
                            ' and the mirrored stage after BeamTypeF sets it.
                            If StbDocument.StbModel.StbMembers.StbBeams(DT_LR(I).STBHaichiInd).isMirror = False Then
                                '一致したsectionNoをindxに入れる
                                DT_LR(I).DefSectionNo = w
                            End If
                        End If


                        ' GirKIND is the same KIND for every beam of the section, so it is set on
                        ' mirrored beams here as well.
                        DT_LR(I).GirKIND = dt.KIND
                    Next

                    '配置データが一致するか部材芯が一致するときに処理 GEは片方のみに登録済みとする
                    GoTo BeamTypeF
                Else
                    ' The message is only stored here. ConvCommon.ConvLog.AddSecLog(0) is called once, after the loop.
                    ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.bch & StartFugo & ab.di.apl & StartFugo & Chr(97 + Alfa)
                    ' The new name is checked against the remaining records in this same scan,
                    ' because the loop goes on with w + 1.
                    dt.Fugo = StartFugo & Chr(97 + Alfa)

                    ' Placed beams take the new name as well, so DefFugo follows the name the
                    ' record will be added under.
                    For I = 1 To lenDTLR

                        If isMirrorUse = False Then
                            ' DefFugo on the placed beams is updated at each rename, so after the
                            ' loop it holds the last name given.
                            DT_LR(I).DefFugo = dt.Fugo
                        Else
                            If StbDocument.StbModel.StbMembers.StbBeams(DT_LR(I).STBHaichiInd).isMirror = False Then
                                DT_LR(I).DefFugo = dt.Fugo
                            End If
                        End If

                    Next
                    ' Alfa grows only on a clash with a differing record. A full match leaves the
                    ' loop before this line.
                    Alfa = Alfa + 1

                End If

            End If

        Next
        ' This is reached only when no full match was found, since a reuse jumps past it. If no
        ' record clashed either, the message is still the one cleared before the loop and nothing
        ' is logged.
        If ConvCommon.ConvLog.SecLog.SecErrorMes <> "" Then
            ConvCommon.ConvLog.AddSecLog(0)
        End If

        ' DT_GG is used from index 1, and DT_GG_no is the last used slot. When full it grows with
        ' 10 spare slots: with UBound 10 and DT_GG_no at 11, the array grows to index 21.
        DT_GG_no = DT_GG_no + 1

        ' Preserve keeps every earlier record at its index, so DefSectionNo values stored by
        ' earlier calls still point to the same records after the array grows.
        If UBound(DT_GG) < DT_GG_no Then ReDim Preserve DT_GG(DT_GG_no + 10)

        ' The record gets new sub-objects filled field by field. The left–right swaps applied to
        ' dt after BeamTypeF therefore do not reach it.
        DT_GG(DT_GG_no) = New GGGSTAxStructure

        ' The new record copies dt as it stands after the search, so its Fugo includes any letter
        ' suffix the scan added.
        DT_GG(DT_GG_no).Bkai = dt.Bkai
        DT_GG(DT_GG_no).Tkai = dt.Tkai
        DT_GG(DT_GG_no).Fugo = dt.Fugo
        DT_GG(DT_GG_no).KIND = dt.KIND
        DT_GG(DT_GG_no).ST = dt.ST
        DT_GG(DT_GG_no).TypeRC = dt.TypeRC
        DT_GG(DT_GG_no).LBB = dt.LBB
        DT_GG(DT_GG_no).LDD = dt.LDD
        DT_GG(DT_GG_no).CBB = dt.CBB
        DT_GG(DT_GG_no).CDD = dt.CDD
        DT_GG(DT_GG_no).RBB = dt.RBB
        DT_GG(DT_GG_no).RDD = dt.RDD
        DT_GG(DT_GG_no).LLLRC = dt.LLLRC
        DT_GG(DT_GG_no).RLLRC = dt.RLLRC
        DT_GG(DT_GG_no).STPS = dt.STPS
        DT_GG(DT_GG_no).HARD = dt.HARD
        DT_GG(DT_GG_no).HARK = dt.HARK

        DT_GG(DT_GG_no).LTEK = New GGGSTAxStructure.RGGSTAxMAINTEK
        DT_GG(DT_GG_no).LTEK.FKEI = dt.LTEK.FKEI
        DT_GG(DT_GG_no).LTEK.HKEI = dt.LTEK.HKEI
        DT_GG(DT_GG_no).LTEK.d1futo = dt.LTEK.d1futo
        DT_GG(DT_GG_no).LTEK.d2futo = dt.LTEK.d2futo
        DT_GG(DT_GG_no).LTEK.d3futo = dt.LTEK.d3futo
        DT_GG(DT_GG_no).LTEK.u1futo = dt.LTEK.u1futo
        DT_GG(DT_GG_no).LTEK.u2futo = dt.LTEK.u2futo
        DT_GG(DT_GG_no).LTEK.u3futo = dt.LTEK.u3futo
        DT_GG(DT_GG_no).LTEK.d1hoso = dt.LTEK.d1hoso
        DT_GG(DT_GG_no).LTEK.d2hoso = dt.LTEK.d2hoso
        DT_GG(DT_GG_no).LTEK.d3hoso = dt.LTEK.d3hoso
        DT_GG(DT_GG_no).LTEK.u1hoso = dt.LTEK.u1hoso
        DT_GG(DT_GG_no).LTEK.u2hoso = dt.LTEK.u2hoso
        DT_GG(DT_GG_no).LTEK.u3hoso = dt.LTEK.u3hoso

        DT_GG(DT_GG_no).CTEK = New GGGSTAxStructure.RGGSTAxMAINTEK
        DT_GG(DT_GG_no).CTEK.FKEI = dt.CTEK.FKEI
        DT_GG(DT_GG_no).CTEK.HKEI = dt.CTEK.HKEI
        DT_GG(DT_GG_no).CTEK.d1futo = dt.CTEK.d1futo
        DT_GG(DT_GG_no).CTEK.d2futo = dt.CTEK.d2futo
        DT_GG(DT_GG_no).CTEK.d3futo = dt.CTEK.d3futo
        DT_GG(DT_GG_no).CTEK.u1futo = dt.CTEK.u1futo
        DT_GG(DT_GG_no).CTEK.u2futo = dt.CTEK.u2futo
        DT_GG(DT_GG_no).CTEK.u3futo = dt.CTEK.u3futo
        DT_GG(DT_GG_no).CTEK.d1hoso = dt.CTEK.d1hoso
        DT_GG(DT_GG_no).CTEK.d2hoso = dt.CTEK.d2hoso
        DT_GG(DT_GG_no).CTEK.d3hoso = dt.CTEK.d3hoso
        DT_GG(DT_GG_no).CTEK.u1hoso = dt.CTEK.u1hoso
        DT_GG(DT_GG_no).CTEK.u2hoso = dt.CTEK.u2hoso
        DT_GG(DT_GG_no).CTEK.u3hoso = dt.CTEK.u3hoso

        DT_GG(DT_GG_no).RTEK = New GGGSTAxStructure.RGGSTAxMAINTEK
        DT_GG(DT_GG_no).RTEK.FKEI = dt.RTEK.FKEI
        DT_GG(DT_GG_no).RTEK.HKEI = dt.RTEK.HKEI
        DT_GG(DT_GG_no).RTEK.d1futo = dt.RTEK.d1futo
        DT_GG(DT_GG_no).RTEK.d2futo = dt.RTEK.d2futo
        DT_GG(DT_GG_no).RTEK.d3futo = dt.RTEK.d3futo
        DT_GG(DT_GG_no).RTEK.u1futo = dt.RTEK.u1futo
        DT_GG(DT_GG_no).RTEK.u2futo = dt.RTEK.u2futo
        DT_GG(DT_GG_no).RTEK.u3futo = dt.RTEK.u3futo
        DT_GG(DT_GG_no).RTEK.d1hoso = dt.RTEK.d1hoso
        DT_GG(DT_GG_no).RTEK.d2hoso = dt.RTEK.d2hoso
        DT_GG(DT_GG_no).RTEK.d3hoso = dt.RTEK.d3hoso
        DT_GG(DT_GG_no).RTEK.u1hoso = dt.RTEK.u1hoso
        DT_GG(DT_GG_no).RTEK.u2hoso = dt.RTEK.u2hoso
        DT_GG(DT_GG_no).RTEK.u3hoso = dt.RTEK.u3hoso

        ' Each stirrup object copies KEI, NUM, PIT and TYPS, the same four fields the comparison
        ' checks.
        DT_GG(DT_GG_no).LSTP = New GGGSTAxStructure.RGGSTAxSTP
        DT_GG(DT_GG_no).LSTP.KEI = dt.LSTP.KEI
        DT_GG(DT_GG_no).LSTP.NUM = dt.LSTP.NUM
        DT_GG(DT_GG_no).LSTP.PIT = dt.LSTP.PIT
        DT_GG(DT_GG_no).LSTP.TYPS = dt.LSTP.TYPS

        DT_GG(DT_GG_no).CSTP = New GGGSTAxStructure.RGGSTAxSTP
        DT_GG(DT_GG_no).CSTP.KEI = dt.CSTP.KEI
        DT_GG(DT_GG_no).CSTP.NUM = dt.CSTP.NUM
        DT_GG(DT_GG_no).CSTP.PIT = dt.CSTP.PIT
        DT_GG(DT_GG_no).CSTP.TYPS = dt.CSTP.TYPS

        DT_GG(DT_GG_no).RSTP = New GGGSTAxStructure.RGGSTAxSTP
        DT_GG(DT_GG_no).RSTP.KEI = dt.RSTP.KEI
        DT_GG(DT_GG_no).RSTP.NUM = dt.RSTP.NUM
        DT_GG(DT_GG_no).RSTP.PIT = dt.RSTP.PIT
        DT_GG(DT_GG_no).RSTP.TYPS = dt.RSTP.TYPS

        DT_GG(DT_GG_no).TypeS = dt.TypeS

        DT_GG(DT_GG_no).LLLS = dt.LLLS
        DT_GG(DT_GG_no).RLLS = dt.RLLS
        ' Each shape copies the seven fields KEI, HH, BB, TW, TF, RR and MM that the comparison
        ' checks.
        DT_GG(DT_GG_no).LShape = New GGGSTAxStructure.SGGSTAxSHAPE
        DT_GG(DT_GG_no).LShape.KEI = dt.LShape.KEI
        DT_GG(DT_GG_no).LShape.HH = dt.LShape.HH
        DT_GG(DT_GG_no).LShape.BB = dt.LShape.BB
        DT_GG(DT_GG_no).LShape.TW = dt.LShape.TW
        DT_GG(DT_GG_no).LShape.TF = dt.LShape.TF
        DT_GG(DT_GG_no).LShape.RR = dt.LShape.RR
        DT_GG(DT_GG_no).LShape.MM = dt.LShape.MM


        DT_GG(DT_GG_no).CShape = New GGGSTAxStructure.SGGSTAxSHAPE
        DT_GG(DT_GG_no).CShape.KEI = dt.CShape.KEI
        DT_GG(DT_GG_no).CShape.HH = dt.CShape.HH
        DT_GG(DT_GG_no).CShape.BB = dt.CShape.BB
        DT_GG(DT_GG_no).CShape.TW = dt.CShape.TW
        DT_GG(DT_GG_no).CShape.TF = dt.CShape.TF
        DT_GG(DT_GG_no).CShape.RR = dt.CShape.RR
        DT_GG(DT_GG_no).CShape.MM = dt.CShape.MM

        DT_GG(DT_GG_no).RShape = New GGGSTAxStructure.SGGSTAxSHAPE
        DT_GG(DT_GG_no).RShape.KEI = dt.RShape.KEI
        DT_GG(DT_GG_no).RShape.HH = dt.RShape.HH
        DT_GG(DT_GG_no).RShape.BB = dt.RShape.BB
        DT_GG(DT_GG_no).RShape.TW = dt.RShape.TW
        DT_GG(DT_GG_no).RShape.TF = dt.RShape.TF
        DT_GG(DT_GG_no).RShape.RR = dt.RShape.RR
        DT_GG(DT_GG_no).RShape.MM = dt.RShape.MM

        DT_GG(DT_GG_no).LKbr = New GGGSTAxStructure.SGGSTAxKABURI
        DT_GG(DT_GG_no).LKbr.e1 = dt.LKbr.e1
        DT_GG(DT_GG_no).LKbr.e2 = dt.LKbr.e2

        DT_GG(DT_GG_no).RKbr = New GGGSTAxStructure.SGGSTAxKABURI
        DT_GG(DT_GG_no).RKbr.e1 = dt.RKbr.e1
        DT_GG(DT_GG_no).RKbr.e2 = dt.RKbr.e2

        DT_GG(DT_GG_no).CKbr = New GGGSTAxStructure.SGGSTAxKABURI
        DT_GG(DT_GG_no).CKbr.e1 = dt.CKbr.e1
        DT_GG(DT_GG_no).CKbr.e2 = dt.CKbr.e2

        ' As in the reuse path, with mirror use on only non-mirrored beams are linked to this
        ' record.
        For I = 1 To lenDTLR

            ' Without mirror use, every placed beam is linked to the new record and gets its KIND.
            If isMirrorUse = False Then

                DT_LR(I).DefSectionNo = DT_GG_no

                DT_LR(I).GirKIND = dt.KIND

            Else

                ' Mirrored beams get neither DefSectionNo nor GirKIND here, and the mirrored stage
                ' sets both. The reuse path differs: it sets GirKIND on all beams.
                If StbDocument.StbModel.StbMembers.StbBeams(DT_LR(I).STBHaichiInd).isMirror = False Then
                    DT_LR(I).DefSectionNo = DT_GG_no

                    DT_LR(I).GirKIND = dt.KIND

                End If

            End If
        Next

' This label is reached by falling through after the append, or by the GoTo on a reuse. In both
' cases dt holds the final non-mirrored record, name included.
BeamTypeF:


        '梁タイプE(片持ち)のときはすでに登録された梁タイプD(片持ち)の内容をコピーする
        If isMirrorUse = True And Existmirror = True Then

            ' The mirrored name is the final non-mirrored name plus ab.di.bck. Clash letters from
            ' AlfaMir go after that marker.
            dt.Fugo = dt.Fugo & ab.di.bck

            StartFugo = dt.Fugo

            ' Only values that can differ between the two ends are swapped. FKEI, HKEI, stirrup
            ' KEI and the Kbr e1/e2 values were made equal at L, C and R above, so they stay where
            ' they are.
            CoordTool.SwapValue(dt.LBB, dt.RBB)
            ' Example: LBB 400 and RBB 500 give a mirrored record with LBB 500 and RBB 400, while
            ' the centre values stay where they are.
            CoordTool.SwapValue(dt.LDD, dt.RDD)
            CoordTool.SwapValue(dt.LTEK.d1futo, dt.RTEK.d1futo)
            CoordTool.SwapValue(dt.LTEK.d2futo, dt.RTEK.d2futo)
            CoordTool.SwapValue(dt.LTEK.d3futo, dt.RTEK.d3futo)
            CoordTool.SwapValue(dt.LTEK.d1hoso, dt.RTEK.d1hoso)
            CoordTool.SwapValue(dt.LTEK.d2hoso, dt.RTEK.d2hoso)
            CoordTool.SwapValue(dt.LTEK.d3hoso, dt.RTEK.d3hoso)
            CoordTool.SwapValue(dt.LTEK.u1futo, dt.RTEK.u1futo)
            CoordTool.SwapValue(dt.LTEK.u2futo, dt.RTEK.u2futo)
            CoordTool.SwapValue(dt.LTEK.u3futo, dt.RTEK.u3futo)
            CoordTool.SwapValue(dt.LTEK.u1hoso, dt.RTEK.u1hoso)
            CoordTool.SwapValue(dt.LTEK.u2hoso, dt.RTEK.u2hoso)
            CoordTool.SwapValue(dt.LTEK.u3hoso, dt.RTEK.u3hoso)
            CoordTool.SwapValue(dt.LSTP.PIT, dt.RSTP.PIT)
            CoordTool.SwapValue(dt.LSTP.NUM, dt.RSTP.NUM)
            ' The LLLRC and RLLRC lengths swap as well, so a length given at the start of the base
            ' record sits at the end of the mirrored one.
            CoordTool.SwapValue(dt.LLLRC, dt.RLLRC)

            ' The shape fields swap one by one, so the steel shape at each end moves together with
            ' that end's dimensions.
            CoordTool.SwapValue(dt.LShape.KEI, dt.RShape.KEI)
            CoordTool.SwapValue(dt.LShape.HH, dt.RShape.HH)
            CoordTool.SwapValue(dt.LShape.BB, dt.RShape.BB)
            CoordTool.SwapValue(dt.LShape.TW, dt.RShape.TW)
            CoordTool.SwapValue(dt.LShape.TF, dt.RShape.TF)
            CoordTool.SwapValue(dt.LShape.RR, dt.RShape.RR)
            CoordTool.SwapValue(dt.LShape.MM, dt.RShape.MM)

            ' LLLS and RLLS swap last, so the comparison below sees the fully mirrored record.
            CoordTool.SwapValue(dt.LLLS, dt.RLLS)

            ' AlfaMir counts clashes of the mirrored name only, so the letters on it do not depend
            ' on Alfa.
            Dim AlfaMir As Integer
            AlfaMir = 0

            ' The same search runs for the mirrored name over all records, including one just
            ' added. AlfaMir starts at 0, so letters start again at "a".
            For w = 1 To DT_GG_no
                'Fugo check
                If DT_GG(w).Fugo = dt.Fugo Then
                    'もう一度すべてが一致するかを調べる
                    isSame = False

                    ' A record added by an earlier call under the mirrored name can match here.
                    ' The record just added for the non-mirrored side is found only if its name
                    ' equals the mirrored name.
                    If DT_GG(w).KIND = dt.KIND AndAlso
                       DT_GG(w).ST = dt.ST AndAlso
                       DT_GG(w).TypeRC = dt.TypeRC AndAlso
                       DT_GG(w).LBB = dt.LBB AndAlso
                       DT_GG(w).LDD = dt.LDD AndAlso
                       DT_GG(w).CBB = dt.CBB AndAlso
                       DT_GG(w).CDD = dt.CDD AndAlso
                       DT_GG(w).RBB = dt.RBB AndAlso
                       DT_GG(w).RDD = dt.RDD AndAlso
                       DT_GG(w).LLLRC = dt.LLLRC AndAlso
                       DT_GG(w).RLLRC = dt.RLLRC AndAlso
                       DT_GG(w).LTEK.FKEI = dt.LTEK.FKEI AndAlso
                       DT_GG(w).LTEK.HKEI = dt.LTEK.HKEI AndAlso
                       DT_GG(w).LTEK.d1futo = dt.LTEK.d1futo AndAlso
                       DT_GG(w).LTEK.d2futo = dt.LTEK.d2futo AndAlso
                       DT_GG(w).LTEK.d3futo = dt.LTEK.d3futo AndAlso
                       DT_GG(w).LTEK.u1futo = dt.LTEK.u1futo AndAlso
                       DT_GG(w).LTEK.u2futo = dt.LTEK.u2futo AndAlso
                       DT_GG(w).LTEK.u3futo = dt.LTEK.u3futo AndAlso
                       DT_GG(w).LTEK.d1hoso = dt.LTEK.d1hoso AndAlso
                       DT_GG(w).LTEK.d2hoso = dt.LTEK.d2hoso AndAlso
                       DT_GG(w).LTEK.d3hoso = dt.LTEK.d3hoso AndAlso
                       DT_GG(w).LTEK.u1hoso = dt.LTEK.u1hoso AndAlso
                       DT_GG(w).LTEK.u2hoso = dt.LTEK.u2hoso AndAlso
                       DT_GG(w).LTEK.u3hoso = dt.LTEK.u3hoso AndAlso
                       DT_GG(w).LSTP.KEI = dt.LSTP.KEI AndAlso
                       DT_GG(w).LSTP.NUM = dt.LSTP.NUM AndAlso
                       DT_GG(w).LSTP.TYPS = dt.LSTP.TYPS AndAlso
                       DT_GG(w).LSTP.PIT = dt.LSTP.PIT AndAlso
                       DT_GG(w).CTEK.FKEI = dt.CTEK.FKEI AndAlso
                       DT_GG(w).CTEK.HKEI = dt.CTEK.HKEI AndAlso
                       DT_GG(w).CTEK.d1futo = dt.CTEK.d1futo AndAlso
                       DT_GG(w).CTEK.d2futo = dt.CTEK.d2futo AndAlso
                       DT_GG(w).CTEK.d3futo = dt.CTEK.d3futo AndAlso
                       DT_GG(w).CTEK.u1futo = dt.CTEK.u1futo AndAlso
                       DT_GG(w).CTEK.u2futo = dt.CTEK.u2futo AndAlso
                       DT_GG(w).CTEK.u3futo = dt.CTEK.u3futo AndAlso
                       DT_GG(w).CTEK.d1hoso = dt.CTEK.d1hoso AndAlso
                       DT_GG(w).CTEK.d2hoso = dt.CTEK.d2hoso AndAlso
                       DT_GG(w).CTEK.d3hoso = dt.CTEK.d3hoso AndAlso
                       DT_GG(w).CTEK.u1hoso = dt.CTEK.u1hoso AndAlso
                       DT_GG(w).CTEK.u2hoso = dt.CTEK.u2hoso AndAlso
                       DT_GG(w).CTEK.u3hoso = dt.CTEK.u3hoso AndAlso
                       DT_GG(w).CSTP.KEI = dt.CSTP.KEI AndAlso
                       DT_GG(w).CSTP.NUM = dt.CSTP.NUM AndAlso
                       DT_GG(w).CSTP.TYPS = dt.CSTP.TYPS AndAlso
                       DT_GG(w).CSTP.PIT = dt.CSTP.PIT AndAlso
                       DT_GG(w).RTEK.FKEI = dt.RTEK.FKEI AndAlso
                       DT_GG(w).RTEK.HKEI = dt.RTEK.HKEI AndAlso
                       DT_GG(w).RTEK.d1futo = dt.RTEK.d1futo AndAlso
                       DT_GG(w).RTEK.d2futo = dt.RTEK.d2futo AndAlso
                       DT_GG(w).RTEK.d3futo = dt.RTEK.d3futo AndAlso
                       DT_GG(w).RTEK.u1futo = dt.RTEK.u1futo AndAlso
                       DT_GG(w).RTEK.u2futo = dt.RTEK.u2futo AndAlso
                       DT_GG(w).RTEK.u3futo = dt.RTEK.u3futo AndAlso
                       DT_GG(w).RTEK.d1hoso = dt.RTEK.d1hoso AndAlso
                       DT_GG(w).RTEK.d2hoso = dt.RTEK.d2hoso AndAlso
                       DT_GG(w).RTEK.d3hoso = dt.RTEK.d3hoso AndAlso
                       DT_GG(w).RTEK.u1hoso = dt.RTEK.u1hoso AndAlso
                       DT_GG(w).RTEK.u2hoso = dt.RTEK.u2hoso AndAlso
                       DT_GG(w).RTEK.u3hoso = dt.RTEK.u3hoso AndAlso
                       DT_GG(w).RSTP.KEI = dt.RSTP.KEI AndAlso
                       DT_GG(w).RSTP.NUM = dt.RSTP.NUM AndAlso
                       DT_GG(w).RSTP.TYPS = dt.RSTP.TYPS AndAlso
                       DT_GG(w).RSTP.PIT = dt.RSTP.PIT AndAlso
                       DT_GG(w).STPS = dt.STPS AndAlso
                       DT_GG(w).HARD = dt.HARD AndAlso
                       DT_GG(w).HARK = dt.HARK AndAlso
                       DT_GG(w).TypeS = dt.TypeS AndAlso
                       DT_GG(w).LShape.KEI = dt.LShape.KEI AndAlso
                       DT_GG(w).LShape.HH = dt.LShape.HH AndAlso
                       DT_GG(w).LShape.BB = dt.LShape.BB AndAlso
                       DT_GG(w).LShape.TW = dt.LShape.TW AndAlso
                       DT_GG(w).LShape.TF = dt.LShape.TF AndAlso
                       DT_GG(w).LShape.RR = dt.LShape.RR AndAlso
                       DT_GG(w).LShape.MM = dt.LShape.MM AndAlso
                       DT_GG(w).CShape.KEI = dt.CShape.KEI AndAlso
                       DT_GG(w).CShape.HH = dt.CShape.HH AndAlso
                       DT_GG(w).CShape.BB = dt.CShape.BB AndAlso
                       DT_GG(w).CShape.TW = dt.CShape.TW AndAlso
                       DT_GG(w).CShape.TF = dt.CShape.TF AndAlso
                       DT_GG(w).CShape.RR = dt.CShape.RR AndAlso
                       DT_GG(w).CShape.MM = dt.CShape.MM AndAlso
                       DT_GG(w).RShape.KEI = dt.RShape.KEI AndAlso
                       DT_GG(w).RShape.HH = dt.RShape.HH AndAlso
                       DT_GG(w).RShape.BB = dt.RShape.BB AndAlso
                       DT_GG(w).RShape.TW = dt.RShape.TW AndAlso
                       DT_GG(w).RShape.TF = dt.RShape.TF AndAlso
                       DT_GG(w).RShape.RR = dt.RShape.RR AndAlso
                       DT_GG(w).RShape.MM = dt.RShape.MM AndAlso
                       DT_GG(w).LLLS = dt.LLLS AndAlso
                       DT_GG(w).RLLS = dt.RLLS AndAlso
                       DT_GG(w).LKbr.e1 = dt.LKbr.e1 AndAlso
                       DT_GG(w).LKbr.e2 = dt.LKbr.e2 AndAlso
                       DT_GG(w).CKbr.e1 = dt.CKbr.e1 AndAlso
                       DT_GG(w).CKbr.e2 = dt.CKbr.e2 AndAlso
                       DT_GG(w).RKbr.e1 = dt.RKbr.e1 AndAlso
                       DT_GG(w).RKbr.e2 = dt.RKbr.e2 Then

                        '一致するデータがあったので、片方の配置データGGの同じFugo登録先を出力
                        isSame = True
                    End If

                    If isSame = True Then

                        '登録済み断面を適用
                        For I = 1 To lenDTLR

                            ' Only mirrored beams are linked to w. GirKIND is set on all beams,
                            ' with the same KIND as before.
                            If StbDocument.StbModel.StbMembers.StbBeams(DT_LR(I).STBHaichiInd).isMirror = True Then
                                '一致したsectionNoをindxに入れる
                                DT_LR(I).DefSectionNo = w
                                ' Mirrored beams take the mirrored name, including any letter it
                                ' picked up earlier in this scan.
                                DT_LR(I).DefFugo = dt.Fugo
                            End If

                            ' GirKIND is rewritten on every beam with the same dt.KIND, so
                            ' non-mirrored beams keep the value they already had.
                            DT_LR(I).GirKIND = dt.KIND
                        Next

                        ' A matching mirrored record is reused and no new record is added.
                        GoTo BeamTypeE

                    Else

                        ' Example: a mirrored name that clashes once gets "a" appended after the
                        ' ab.di.bck marker, and only mirrored beams take it.
                        ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.bch & StartFugo & ab.di.apl & StartFugo & Chr(97 + AlfaMir)
                        dt.Fugo = StartFugo & Chr(97 + AlfaMir)

                        For I = 1 To lenDTLR
                            If StbDocument.StbModel.StbMembers.StbBeams(DT_LR(I).STBHaichiInd).isMirror = True Then
                                DT_LR(I).DefFugo = dt.Fugo
                            End If
                        Next
                        ' AlfaMir grows on each differing record with the same name, as Alfa does
                        ' in the first search.
                        AlfaMir = AlfaMir + 1

                    End If

                End If

            Next

            If ConvCommon.ConvLog.SecLog.SecErrorMes <> "" Then ConvCommon.ConvLog.AddSecLog(0)

            ' The mirrored record is appended under the same growth rule as above.
            DT_GG_no = DT_GG_no + 1

            If UBound(DT_GG) < DT_GG_no Then ReDim Preserve DT_GG(DT_GG_no + 10)

            ' The mirrored record is built from the swapped dt, field by field, with the same
            ' field list as the first append.
            DT_GG(DT_GG_no) = New GGGSTAxStructure

            DT_GG(DT_GG_no).Bkai = dt.Bkai
            DT_GG(DT_GG_no).Tkai = dt.Tkai
            DT_GG(DT_GG_no).Fugo = dt.Fugo
            DT_GG(DT_GG_no).KIND = dt.KIND
            DT_GG(DT_GG_no).ST = dt.ST
            DT_GG(DT_GG_no).TypeRC = dt.TypeRC
            DT_GG(DT_GG_no).LBB = dt.LBB
            DT_GG(DT_GG_no).LDD = dt.LDD
            DT_GG(DT_GG_no).CBB = dt.CBB
            DT_GG(DT_GG_no).CDD = dt.CDD
            DT_GG(DT_GG_no).RBB = dt.RBB
            DT_GG(DT_GG_no).RDD = dt.RDD
            DT_GG(DT_GG_no).LLLRC = dt.LLLRC
            DT_GG(DT_GG_no).RLLRC = dt.RLLRC
            DT_GG(DT_GG_no).STPS = dt.STPS
            DT_GG(DT_GG_no).HARD = dt.HARD
            DT_GG(DT_GG_no).HARK = dt.HARK

            DT_GG(DT_GG_no).LTEK = New GGGSTAxStructure.RGGSTAxMAINTEK
            DT_GG(DT_GG_no).LTEK.FKEI = dt.LTEK.FKEI
            DT_GG(DT_GG_no).LTEK.HKEI = dt.LTEK.HKEI
            DT_GG(DT_GG_no).LTEK.d1futo = dt.LTEK.d1futo
            DT_GG(DT_GG_no).LTEK.d2futo = dt.LTEK.d2futo
            DT_GG(DT_GG_no).LTEK.d3futo = dt.LTEK.d3futo
            DT_GG(DT_GG_no).LTEK.u1futo = dt.LTEK.u1futo
            DT_GG(DT_GG_no).LTEK.u2futo = dt.LTEK.u2futo
            DT_GG(DT_GG_no).LTEK.u3futo = dt.LTEK.u3futo
            DT_GG(DT_GG_no).LTEK.d1hoso = dt.LTEK.d1hoso
            DT_GG(DT_GG_no).LTEK.d2hoso = dt.LTEK.d2hoso
            DT_GG(DT_GG_no).LTEK.d3hoso = dt.LTEK.d3hoso
            DT_GG(DT_GG_no).LTEK.u1hoso = dt.LTEK.u1hoso
            DT_GG(DT_GG_no).LTEK.u2hoso = dt.LTEK.u2hoso
            DT_GG(DT_GG_no).LTEK.u3hoso = dt.LTEK.u3hoso

            DT_GG(DT_GG_no).CTEK = New GGGSTAxStructure.RGGSTAxMAINTEK
            DT_GG(DT_GG_no).CTEK.FKEI = dt.CTEK.FKEI
            DT_GG(DT_GG_no).CTEK.HKEI = dt.CTEK.HKEI
            DT_GG(DT_GG_no).CTEK.d1futo = dt.CTEK.d1futo
            DT_GG(DT_GG_no).CTEK.d2futo = dt.CTEK.d2futo
            DT_GG(DT_GG_no).CTEK.d3futo = dt.CTEK.d3futo
            DT_GG(DT_GG_no).CTEK.u1futo = dt.CTEK.u1futo
            DT_GG(DT_GG_no).CTEK.u2futo = dt.CTEK.u2futo
            DT_GG(DT_GG_no).CTEK.u3futo = dt.CTEK.u3futo
            DT_GG(DT_GG_no).CTEK.d1hoso = dt.CTEK.d1hoso
            DT_GG(DT_GG_no).CTEK.d2hoso = dt.CTEK.d2hoso
            DT_GG(DT_GG_no).CTEK.d3hoso = dt.CTEK.d3hoso
            DT_GG(DT_GG_no).CTEK.u1hoso = dt.CTEK.u1hoso
            DT_GG(DT_GG_no).CTEK.u2hoso = dt.CTEK.u2hoso
            DT_GG(DT_GG_no).CTEK.u3hoso = dt.CTEK.u3hoso

            DT_GG(DT_GG_no).RTEK = New GGGSTAxStructure.RGGSTAxMAINTEK
            DT_GG(DT_GG_no).RTEK.FKEI = dt.RTEK.FKEI
            DT_GG(DT_GG_no).RTEK.HKEI = dt.RTEK.HKEI
            DT_GG(DT_GG_no).RTEK.d1futo = dt.RTEK.d1futo
            DT_GG(DT_GG_no).RTEK.d2futo = dt.RTEK.d2futo
            DT_GG(DT_GG_no).RTEK.d3futo = dt.RTEK.d3futo
            DT_GG(DT_GG_no).RTEK.u1futo = dt.RTEK.u1futo
            DT_GG(DT_GG_no).RTEK.u2futo = dt.RTEK.u2futo
            DT_GG(DT_GG_no).RTEK.u3futo = dt.RTEK.u3futo
            DT_GG(DT_GG_no).RTEK.d1hoso = dt.RTEK.d1hoso
            DT_GG(DT_GG_no).RTEK.d2hoso = dt.RTEK.d2hoso
            DT_GG(DT_GG_no).RTEK.d3hoso = dt.RTEK.d3hoso
            DT_GG(DT_GG_no).RTEK.u1hoso = dt.RTEK.u1hoso
            DT_GG(DT_GG_no).RTEK.u2hoso = dt.RTEK.u2hoso
            DT_GG(DT_GG_no).RTEK.u3hoso = dt.RTEK.u3hoso

            DT_GG(DT_GG_no).LSTP = New GGGSTAxStructure.RGGSTAxSTP
            DT_GG(DT_GG_no).LSTP.KEI = dt.LSTP.KEI
            DT_GG(DT_GG_no).LSTP.NUM = dt.LSTP.NUM
            DT_GG(DT_GG_no).LSTP.PIT = dt.LSTP.PIT
            DT_GG(DT_GG_no).LSTP.TYPS = dt.LSTP.TYPS

            DT_GG(DT_GG_no).CSTP = New GGGSTAxStructure.RGGSTAxSTP
            DT_GG(DT_GG_no).CSTP.KEI = dt.CSTP.KEI
            DT_GG(DT_GG_no).CSTP.NUM = dt.CSTP.NUM
            DT_GG(DT_GG_no).CSTP.PIT = dt.CSTP.PIT
            DT_GG(DT_GG_no).CSTP.TYPS = dt.CSTP.TYPS

            DT_GG(DT_GG_no).RSTP = New GGGSTAxStructure.RGGSTAxSTP
            DT_GG(DT_GG_no).RSTP.KEI = dt.RSTP.KEI
            DT_GG(DT_GG_no).RSTP.NUM = dt.RSTP.NUM
            DT_GG(DT_GG_no).RSTP.PIT = dt.RSTP.PIT
            DT_GG(DT_GG_no).RSTP.TYPS = dt.RSTP.TYPS

            DT_GG(DT_GG_no).TypeS = dt.TypeS

            DT_GG(DT_GG_no).LLLS = dt.LLLS
            DT_GG(DT_GG_no).RLLS = dt.RLLS
            DT_GG(DT_GG_no).LShape = New GGGSTAxStructure.SGGSTAxSHAPE
            DT_GG(DT_GG_no).LShape.KEI = dt.LShape.KEI
            DT_GG(DT_GG_no).LShape.HH = dt.LShape.HH
            DT_GG(DT_GG_no).LShape.BB = dt.LShape.BB
            DT_GG(DT_GG_no).LShape.TW = dt.LShape.TW
            DT_GG(DT_GG_no).LShape.TF = dt.LShape.TF
            DT_GG(DT_GG_no).LShape.RR = dt.LShape.RR
            DT_GG(DT_GG_no).LShape.MM = dt.LShape.MM


            DT_GG(DT_GG_no).CShape = New GGGSTAxStructure.SGGSTAxSHAPE
            DT_GG(DT_GG_no).CShape.KEI = dt.CShape.KEI
            DT_GG(DT_GG_no).CShape.HH = dt.CShape.HH
            DT_GG(DT_GG_no).CShape.BB = dt.CShape.BB
            DT_GG(DT_GG_no).CShape.TW = dt.CShape.TW
            DT_GG(DT_GG_no).CShape.TF = dt.CShape.TF
            DT_GG(DT_GG_no).CShape.RR = dt.CShape.RR
            DT_GG(DT_GG_no).CShape.MM = dt.CShape.MM

            DT_GG(DT_GG_no).RShape = New GGGSTAxStructure.SGGSTAxSHAPE
            DT_GG(DT_GG_no).RShape.KEI = dt.RShape.KEI
            DT_GG(DT_GG_no).RShape.HH = dt.RShape.HH
            DT_GG(DT_GG_no).RShape.BB = dt.RShape.BB
            DT_GG(DT_GG_no).RShape.TW = dt.RShape.TW
            DT_GG(DT_GG_no).RShape.TF = dt.RShape.TF
            DT_GG(DT_GG_no).RShape.RR = dt.RShape.RR
            DT_GG(DT_GG_no).RShape.MM = dt.RShape.MM

            DT_GG(DT_GG_no).LKbr = New GGGSTAxStructure.SGGSTAxKABURI
            DT_GG(DT_GG_no).LKbr.e1 = dt.LKbr.e1
            DT_GG(DT_GG_no).LKbr.e2 = dt.LKbr.e2

            DT_GG(DT_GG_no).RKbr = New GGGSTAxStructure.SGGSTAxKABURI
            DT_GG(DT_GG_no).RKbr.e1 = dt.RKbr.e1
            DT_GG(DT_GG_no).RKbr.e2 = dt.RKbr.e2

            DT_GG(DT_GG_no).CKbr = New GGGSTAxStructure.SGGSTAxKABURI
            DT_GG(DT_GG_no).CKbr.e1 = dt.CKbr.e1
            DT_GG(DT_GG_no).CKbr.e2 = dt.CKbr.e2


            ' Mirrored beams get the new record and its name. Non-mirrored beams keep what was set
            ' before BeamTypeF.
            For I = 1 To lenDTLR

                If StbDocument.StbModel.StbMembers.StbBeams(DT_LR(I).STBHaichiInd).isMirror = True Then

                    DT_LR(I).DefSectionNo = DT_GG_no

                    DT_LR(I).GirKIND = dt.KIND
                    ' DefFugo is set again from dt.Fugo, so it matches the stored record's name
                    ' even when no rename happened in this scan.
                    DT_LR(I).DefFugo = dt.Fugo

                End If

            Next

        End If
' This label is reached after a mirrored reuse, after the mirrored append, or straight from
' BeamTypeF when mirror use is off or no placed beam is mirrored.
BeamTypeE:


        '下記のうちタイプを出力する
        If StbDocument.StbModel.StbMembers.StbBeams IsNot Nothing Then
            ' For each StbBeams entry I - 1, the data goes to ConvData.gGirPos(I), so the beam at
            ' StbBeams index 0 fills gGirPos(1). Beams that are not in DT_LR keep their entries.
            For I = 1 To StbDocument.StbModel.StbMembers.StbBeams.Count
                ' The inner scan over DT_LR runs for every beam, so the work is the beam count
                ' times lenDTLR. With lenDTLR 0, no entry changes.
                For w = 1 To lenDTLR
                    If I - 1 = DT_LR(w).STBHaichiInd Then
                        ConvData.gGirPos(I).STBHaichiInd = DT_LR(w).STBHaichiInd
                        ConvData.gGirPos(I).STBSectionID = DT_LR(w).STBSectionID
                        ConvData.gGirPos(I).DefFugo = DT_LR(w).DefFugo
                        ' DefSectionNo and DefFugo copied here are the final links for each beam,
                        ' pointing to either the non-mirrored or the mirrored record.
                        ConvData.gGirPos(I).DefSectionNo = DT_LR(w).DefSectionNo
                        ' DefST is always 3 here, whatever STIKind was passed in.
                        ConvData.gGirPos(I).DefST = 3
                        ConvData.gGirPos(I).GirKIND = DT_LR(w).GirKIND
                    End If
                Next
            Next
        End If

' Reached only when no placed beam uses the section and its kind is not ab.di.aqf. DT_GG and
' DT_GG_no are then left unchanged.
ExitPart:

    End Sub


End Module
