' Converts the pile sections and pile members of the loaded StbDocument model into a deduplicated
' list of KUISTA records and writes them to the job database. For each pile it finds the RC pile
' section whose id matches, then each footing on the same node, and takes the record's mark from
' the ConvData.gGirPos entry at that footing's position. A working record is filled with shaft
' diameters chosen by the section's figure type and with bar data chosen by the first
' bar-arrangement layout present. Records are keyed by that mark, so the first pile to produce a
' given mark decides the stored values. The list is written with one DB.WriteKUISTA call, and
' AddMENUONOFF runs only when at least one record was collected.
Partial Public Module FromSTB14
    Private Sub BuildPileSchedule()
        ' SKAZU counts the records stored so far and is also the highest filled index of KUISTA,
        ' because stored records run from index 1 to SKAZU.
        Dim SKAZU As Integer = 0
        ' KUISTA starts with one slot at index 0 that no record ever fills; the duplicate scan and
        ' the copy both start at index 1, yet the whole array, slot 0 included, is what reaches
        ' WriteKUISTA.
        Dim KUISTA(0) As FileFormat.KUISTAxStructure
        KUISTA(0) = New FileFormat.KUISTAxStructure
        ' kst is the working instance, made anew for every match. Only the fields the current section
        ' supplies are assigned on each pass.
        Dim kst As FileFormat.KUISTAxStructure = New FileFormat.KUISTAxStructure

        ' The walk needs pile sections, piles and footings together, so the method returns at once
        ' if any one of the three collections is Nothing; in that case nothing is written and
        ' AddMENUONOFF is not called.
        If StbDocument.StbModel.StbSections.StbSecPiles_RC Is Nothing OrElse
             StbDocument.StbModel.StbMembers.StbPiles Is Nothing OrElse
             StbDocument.StbModel.StbMembers.StbFootings Is Nothing Then Exit Sub

        Dim SecEnable() As Integer = New Integer(StbDocument.StbModel.StbSections.StbSecPiles_RC.Count) {}
        For i As Integer = 1 To StbDocument.StbModel.StbSections.StbSecPiles_RC.Count
            SecEnable(i) = 0
        Next

        ' Pile, section and footing loops all use 1-based counters and index the zero-based
        ' collections with counter minus 1, so every pile is compared against every section and
        ' then against every footing.
        For i As Integer = 1 To StbDocument.StbModel.StbMembers.StbPiles.Count

            ' Sections are scanned in full for each pile, even after a match, so the cost grows
            ' with piles times sections times footings.
            For ii As Integer = 1 To StbDocument.StbModel.StbSections.StbSecPiles_RC.Count
                ' ConvCommon.ConvLog.SecLog is replaced for every section visited, whether or not
                ' it matches the current pile, so after the loops it holds the last section of the
                ' last pile.
                ConvCommon.ConvLog.SecLog = New ConvCommon.ConvLog.SecLogStructure With {
                    .SecID = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).id,
                    .SecName = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).name,
                    .SecBuzai = ab.di.atk()}

                ' The Then branch is empty on purpose: work goes on only when the section has a
                ' StbSecFigure and its id equals the pile's id_section; any other section is
                ' passed over for this pile.
                If StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecFigure Is Nothing _
                    OrElse StbDocument.StbModel.StbMembers.StbPiles(i - 1).id_section <> StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).id Then
                Else
                    ' Only footings on the same node as the pile count; several footings on one
                    ' node are tried in order until one yields a new record.
                    For iii As Integer = 1 To StbDocument.StbModel.StbMembers.StbFootings.Count
                        If StbDocument.StbModel.StbMembers.StbFootings(iii - 1).idNode <> StbDocument.StbModel.StbMembers.StbPiles(i - 1).idNode Then Continue For

                        ' ConvData.gGirPos is indexed with the same 1-based counter as StbFootings(iii -
                        ' 1), so its entries must line up one-to-one with the footings. A footing
                        ' with an empty mark is skipped because the mark is the key for the
                        ' uniqueness check below.
                        If ConvData.gGirPos(iii).DefFugo = "" Then Continue For

                        kst = New FileFormat.KUISTAxStructure With {.Fugo = ConvData.gGirPos(iii).DefFugo}
                        ' An empty section name leaves KuiFugo empty.
                        If StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).name <> "" Then
                            kst.KuiFugo = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).name
                        End If

                        ' ZFlg becomes True only when one of the four figure shapes below is
                        ' present, and only then can a record be stored; a section whose figure
                        ' has none of them fills bar data that is then discarded.
                        Dim ZFlg As Boolean = False
                        ' The shapes are checked in a fixed order, straight first, so if several
                        ' were filled only the first non-Nothing one is read.
                        If StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecFigure.StbSecStraight IsNot Nothing Then
                            ' For a straight pile the single diameter D goes into both KEI1 and
                            ' KEI2.
                            kst.KEI1 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecFigure.StbSecStraight.D
                            kst.KEI1b = kst.KEI1
                            kst.KEI2 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecFigure.StbSecStraight.D
                            kst.KEI2b = kst.KEI1
                            ZFlg = True
                        ElseIf StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecFigure.StbSecExtended_Top IsNot Nothing Then
                            ' For an extended top, the KEI fields get D_extended_top and the
                            ' matching b fields get D_axial.
                            kst.KEI1 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecFigure.StbSecExtended_Top.D_extended_top
                            kst.KEI1b = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecFigure.StbSecExtended_Top.D_axial
                            kst.KEI2 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecFigure.StbSecExtended_Top.D_extended_top
                            kst.KEI2b = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecFigure.StbSecExtended_Top.D_axial
                            Dim BB As Boolean = ab.b.zq
                            ZFlg = True
                        ElseIf StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecFigure.StbSecExtended_Foot IsNot Nothing Then
                            ' For an extended foot the roles swap against the extended-top case:
                            ' the KEI fields get D_axial and the b fields get D_extended_foot.
                            kst.KEI1 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecFigure.StbSecExtended_Foot.D_axial
                            kst.KEI1b = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecFigure.StbSecExtended_Foot.D_extended_foot
                            kst.KEI2 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecFigure.StbSecExtended_Foot.D_axial
                            kst.KEI2b = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecFigure.StbSecExtended_Foot.D_extended_foot
                            ZFlg = True
                        ElseIf StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecFigure.StbSecExtended_Top_Foot IsNot Nothing Then
                            ' For a pile extended at both ends, the KEI fields get D_extended_top
                            ' and the b fields get D_extended_foot, so the axial diameter is not
                            ' recorded for this shape.
                            kst.KEI1 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecFigure.StbSecExtended_Top_Foot.D_extended_top
                            kst.KEI1b = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecFigure.StbSecExtended_Top_Foot.D_extended_foot
                            kst.KEI2 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecFigure.StbSecExtended_Top_Foot.D_extended_top
                            kst.KEI2b = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecFigure.StbSecExtended_Top_Foot.D_extended_foot
                            Dim BB As Boolean = ab.b.zq
                            ZFlg = True
                        End If

                        ' Bar data is optional. With no StbSecBar_Arrangement, the bar fields of
                        ' kst stay as the fresh instance left them, and a record can still be
                        ' stored if ZFlg is set.
                        If StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement IsNot Nothing Then
                            ' Only one layout is read, tested in the order Same, Top_Bottom,
                            ' Top_Center_Bottom; the first one that is not Nothing wins.
                            If StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Same IsNot Nothing Then
                                ' In the Same layout one description serves both ends, so the
                                ' T-prefixed fields are filled first and then copied into the
                                ' B-prefixed ones.
                                kst.TKIN.KEI1 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Same.D_main_circumference_1st
                                kst.TKIN.NUM1 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Same.count_main_circumference_1st
                                kst.BKIN.KEI1 = kst.TKIN.KEI1
                                kst.BKIN.NUM1 = kst.TKIN.NUM1
                                kst.THOOP.KEI = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Same.D_band
                                kst.THOOP.PIT = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Same.pitch_band
                                kst.BHOOP.KEI = kst.THOOP.KEI
                                kst.BHOOP.PIT = kst.THOOP.PIT
                                ' ab.b.zq chooses between two ways of completing the bar data: the
                                ' True branch derives missing counts and pitches from areas and
                                ' adds a second ring, and the False branch adds core bars as the
                                ' second bar group.
                                If ab.b.zq Then
                                    ' A bar count is derived only when the given count is zero and
                                    ' an area is given; a count that is already set is kept even
                                    ' when an area is also present.
                                    If StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Same.count_main_circumference_1st = 0 And StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Same.area_main_circumference_1st > 0 Then
                                        ' The divisor comes from SetDiffBarArea for the ring's
                                        ' diameter, and the check that follows accepts only a
                                        ' positive result, which rules out dividing by zero;
                                        ' otherwise NUM1 keeps the copied value.
                                        Dim a As Double = SetDiffBarArea(StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Same.D_main_circumference_1st)
                                        If a > 0 Then
                                            ' The count is the truncated ratio plus one. With an
                                            ' area of 1500 and a divisor of 200 the ratio is 7.5,
                                            ' Int gives 7 and SU is 8; an exact multiple such as
                                            ' 600 over 200 still gives 3 + 1 = 4.
                                            Dim SU As Integer = Int(StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Same.area_main_circumference_1st / a) + 1
                                            kst.TKIN.NUM1 = SU
                                        End If
                                    End If
                                    ' The pitch is derived under the same rule as the count: only
                                    ' when pitch_band is zero and area_band is positive.
                                    If StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Same.pitch_band = 0 And StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Same.area_band > 0 Then
                                        Dim a As Double = SetDiffBarArea(StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Same.D_band)
                                        If a > 0 Then
                                            ' Unlike the count, the pitch is the truncated ratio
                                            ' with nothing added. An area_band of 450 over a
                                            ' divisor of 100 gives Int(4.5) = 4.
                                            Dim PIT As Integer = Int(StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Same.area_band / a)
                                            kst.THOOP.PIT = PIT
                                        End If
                                    End If
                                    ' A second ring is recorded only when its count is positive;
                                    ' its diameter is taken from D_main_circumference_1st, so both
                                    ' rings share the first ring's diameter.
                                    If StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Same.count_main_circumference_2nd > 0 Then
                                        kst.TKIN.NUM2 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Same.count_main_circumference_2nd
                                        kst.TKIN.KEI2 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Same.D_main_circumference_1st
                                        kst.BKIN.NUM2 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Same.count_main_circumference_2nd
                                        kst.BKIN.KEI2 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Same.D_main_circumference_1st
                                    End If
                                Else
                                    ' Core bars fill the second bar group only when their count is
                                    ' positive and D_main_core is neither empty nor equal to the
                                    ' value returned by ab.di.amc(); all three tests must hold.
                                    If StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Same.count_main_core > 0 And
                                        (StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Same.D_main_core <> "" And
                                        StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Same.D_main_core <> ab.di.amc()) Then
                                        kst.TKIN.NUM2 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Same.count_main_core
                                        kst.TKIN.KEI2 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Same.D_main_core
                                        kst.BKIN.NUM2 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Same.count_main_core
                                        kst.BKIN.KEI2 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Same.D_main_core
                                    End If
                                End If
                                If kst.TKIN.KEI1 <> "" And kst.TKIN.NUM1 > 0 Then
                                ElseIf kst.BKIN.KEI1 <> "" And kst.BKIN.NUM1 > 0 Then
                                ElseIf kst.THOOP.KEI <> "" And kst.THOOP.PIT > 0 Then
                                End If
                            ElseIf StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom IsNot Nothing Then
                                ' Each non-Nothing entry of the Top_Bottom list is handled alone,
                                ' and its pos value decides whether it fills the T-prefixed or the
                                ' B-prefixed fields.
                                For j As Integer = 0 To StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom.Count - 1
                                    If StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j) Is Nothing Then Continue For
                                    ' pos is compared with the values returned by ab.di.aoc() and
                                    ' ab.di.asy(); an entry matching neither sets nothing here. A
                                    ' later entry with the same pos overwrites an earlier one.
                                    Select Case StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).pos
                                        Case ab.di.aoc()
                                            kst.TKIN.KEI1 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).D_main_circumference_1st
                                            kst.TKIN.NUM1 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).count_main_circumference_1st
                                            kst.THOOP.KEI = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).D_band
                                            kst.THOOP.PIT = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).pitch_band
                                        Case ab.di.asy()
                                            kst.BKIN.KEI1 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).D_main_circumference_1st
                                            kst.BKIN.NUM1 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).count_main_circumference_1st
                                            kst.BHOOP.KEI = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).D_band
                                            kst.BHOOP.PIT = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).pitch_band
                                    End Select
                                    ' The derivations mirror the Same layout, but each result is
                                    ' routed by the entry's pos, so a derived count or pitch only
                                    ' changes the end that entry describes.
                                    If ab.b.zq Then
                                        If StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).count_main_circumference_1st = 0 And StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).area_main_circumference_1st > 0 Then
                                            Dim a As Double = SetDiffBarArea(StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).D_main_circumference_1st)
                                            If a > 0 Then
                                                Dim SU As Integer = Int(StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).area_main_circumference_1st / a) + 1
                                                ' The pos test repeats here because the derived
                                                ' count must go to the same end the entry filled
                                                ' above; an entry whose pos matches neither value
                                                ' has its derived count dropped.
                                                Select Case StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).pos
                                                    Case ab.di.aoc()
                                                        kst.TKIN.NUM1 = SU
                                                    Case ab.di.asy()
                                                        kst.BKIN.NUM1 = SU
                                                End Select
                                            End If
                                        End If
                                        If StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).pitch_band = 0 And StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).area_band > 0 Then
                                            Dim a As Double = SetDiffBarArea(StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).D_band)
                                            If a > 0 Then
                                                Dim PIT As Integer = Int(StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).area_band / a)
                                                Select Case StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).pos
                                                    Case ab.di.aoc()
                                                        kst.THOOP.PIT = PIT
                                                    Case ab.di.asy()
                                                        kst.BHOOP.PIT = PIT
                                                End Select
                                            End If
                                        End If
                                        ' The second ring again reuses the first-ring diameter,
                                        ' and it is written only to the end named by pos.
                                        If StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).count_main_circumference_2nd > 0 Then
                                            Select Case StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).pos
                                                Case ab.di.aoc()
                                                    kst.TKIN.NUM2 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).count_main_circumference_2nd
                                                    kst.TKIN.KEI2 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).D_main_circumference_1st
                                                Case ab.di.asy()
                                                    kst.BKIN.NUM2 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).count_main_circumference_2nd
                                                    kst.BKIN.KEI2 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).D_main_circumference_1st
                                            End Select
                                        End If
                                    Else
                                        ' The core-bar conditions are those of the Same layout,
                                        ' applied per entry and routed by pos.
                                        If StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).count_main_core > 0 And
                                            (StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).D_main_core <> "" And
                                            StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).D_main_core <> ab.di.amc()) Then
                                            Select Case StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).pos
                                                Case ab.di.aoc()
                                                    kst.TKIN.NUM2 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).count_main_core
                                                    kst.TKIN.KEI2 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).D_main_core
                                                Case ab.di.asy()
                                                    kst.BKIN.NUM2 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).count_main_core
                                                    kst.BKIN.KEI2 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Bottom(j).D_main_core
                                            End Select
                                        End If
                                    End If
                                Next
                                If kst.TKIN.KEI1 <> "" And kst.TKIN.NUM1 > 0 Then
                                ElseIf kst.BKIN.KEI1 <> "" And kst.BKIN.NUM1 > 0 Then
                                ElseIf kst.THOOP.KEI <> "" And kst.THOOP.PIT > 0 Then
                                End If
                            ElseIf StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom IsNot Nothing Then
                                ' Top_Center_Bottom gets the same per-entry handling as
                                ' Top_Bottom. Only entries whose pos matches one of the two
                                ' compared values change kst; any other entry has no effect, even
                                ' though its derivations are still evaluated.
                                For j As Integer = 0 To StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom.Count - 1
                                    If StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j) Is Nothing Then Continue For
                                    Select Case StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).pos
                                        Case ab.di.aoc()
                                            kst.TKIN.KEI1 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).D_main_circumference_1st
                                            kst.TKIN.NUM1 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).count_main_circumference_1st
                                            kst.THOOP.KEI = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).D_band
                                            kst.THOOP.PIT = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).pitch_band
                                        Case ab.di.asy()
                                            kst.BKIN.KEI1 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).D_main_circumference_1st
                                            kst.BKIN.NUM1 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).count_main_circumference_1st
                                            kst.BHOOP.KEI = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).D_band
                                            kst.BHOOP.PIT = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).pitch_band
                                    End Select
                                    ' As in the other layouts, ab.b.zq picks area-based completion
                                    ' when True and core bars when False.
                                    If ab.b.zq Then
                                        If StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).count_main_circumference_1st = 0 And StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).area_main_circumference_1st > 0 Then
                                            Dim a As Double = SetDiffBarArea(StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).D_main_circumference_1st)
                                            If a > 0 Then
                                                Dim SU As Integer = Int(StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).area_main_circumference_1st / a) + 1
                                                Select Case StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).pos
                                                    Case ab.di.aoc()
                                                        kst.TKIN.NUM1 = SU
                                                    Case ab.di.asy()
                                                        kst.BKIN.NUM1 = SU
                                                End Select
                                            End If
                                        End If
                                        If StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).pitch_band = 0 And StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).area_band > 0 Then
                                            Dim a As Double = SetDiffBarArea(StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).D_band)
                                            If a > 0 Then
                                                Dim PIT As Integer = Int(StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).area_band / a)
                                                Select Case StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).pos
                                                    Case ab.di.aoc()
                                                        kst.THOOP.PIT = PIT
                                                    Case ab.di.asy()
                                                        kst.BHOOP.PIT = PIT
                                                End Select
                                            End If
                                        End If
                                        If StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).count_main_circumference_2nd > 0 Then
                                            Select Case StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).pos
                                                Case ab.di.aoc()
                                                    kst.TKIN.NUM2 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).count_main_circumference_2nd
                                                    kst.TKIN.KEI2 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).D_main_circumference_1st
                                                Case ab.di.asy()
                                                    kst.BKIN.NUM2 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).count_main_circumference_2nd
                                                    kst.BKIN.KEI2 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).D_main_circumference_1st
                                            End Select
                                        End If
                                    Else
                                        If StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).count_main_core > 0 And
                                            (StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).D_main_core <> "" And
                                            StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).D_main_core <> ab.di.amc()) Then
                                            Select Case StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).pos
                                                Case ab.di.aoc()
                                                    kst.TKIN.NUM2 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).count_main_core
                                                    kst.TKIN.KEI2 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).D_main_core
                                                Case ab.di.asy()
                                                    kst.BKIN.NUM2 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).count_main_core
                                                    kst.BKIN.KEI2 = StbDocument.StbModel.StbSections.StbSecPiles_RC(ii - 1).StbSecBar_Arrangement.StbSecPile_Top_Center_Bottom(j).D_main_core
                                            End Select
                                        End If
                                    End If
                                Next
                                If kst.TKIN.KEI1 <> "" And kst.TKIN.NUM1 > 0 Then
                                ElseIf kst.BKIN.KEI1 <> "" And kst.BKIN.NUM1 > 0 Then
                                ElseIf kst.THOOP.KEI <> "" And kst.THOOP.PIT > 0 Then
                                End If
                            End If
                        End If
                        ' A record is stored only for a recognised figure shape; without one, the
                        ' loop goes on to the next footing on the node, which meets the same
                        ' section and so stores nothing.
                        If ZFlg Then
                            Dim NZZZ As Boolean = False
                            ' The duplicate check is a linear scan over stored marks from index 1,
                            ' so the first record made for a mark is kept and later records with
                            ' that mark are dropped, even if their diameters or bars differ.
                            For ix As Integer = 1 To SKAZU
                                If KUISTA(ix).Fugo = kst.Fugo Then
                                    NZZZ = True
                                    Exit For
                                End If
                            Next
                            ' Continue For moves on to the next footing on the same node, so a
                            ' pile whose first footing mark is already taken can still add a
                            ' record under another footing's mark.
                            If NZZZ = True Then Continue For
                            SKAZU += 1
                            ' ReDim Preserve enlarges the array by one slot for each record,
                            ' keeping earlier records, so SKAZU stays equal to the last index.
                            ReDim Preserve KUISTA(SKAZU)
                            ' The stored record is built from a new instance and new sub-objects,
                            ' with each field copied from kst, so it keeps its own TKIN, BKIN,
                            ' THOOP and BHOOP objects rather than those of kst.
                            KUISTA(SKAZU) = New FileFormat.KUISTAxStructure
                            KUISTA(SKAZU).Fugo = kst.Fugo
                            KUISTA(SKAZU).KEI1 = kst.KEI1
                            KUISTA(SKAZU).KEI1b = kst.KEI1b
                            KUISTA(SKAZU).KEI2 = kst.KEI2
                            KUISTA(SKAZU).KEI2b = kst.KEI2b
                            KUISTA(SKAZU).TKIN = New FileFormat.KUISTAxStructure.KUISTAxMAINTEK
                            KUISTA(SKAZU).TKIN.KEI1 = kst.TKIN.KEI1
                            KUISTA(SKAZU).TKIN.KEI2 = kst.TKIN.KEI2
                            KUISTA(SKAZU).TKIN.NUM1 = kst.TKIN.NUM1
                            KUISTA(SKAZU).TKIN.NUM2 = kst.TKIN.NUM2
                            KUISTA(SKAZU).BKIN = New FileFormat.KUISTAxStructure.KUISTAxMAINTEK
                            KUISTA(SKAZU).BKIN.KEI1 = kst.BKIN.KEI1
                            KUISTA(SKAZU).BKIN.KEI2 = kst.BKIN.KEI2
                            KUISTA(SKAZU).BKIN.NUM1 = kst.BKIN.NUM1
                            KUISTA(SKAZU).BKIN.NUM2 = kst.BKIN.NUM2
                            KUISTA(SKAZU).THOOP = New FileFormat.KUISTAxStructure.KUISTAxHOOP
                            KUISTA(SKAZU).THOOP.KEI = kst.THOOP.KEI
                            KUISTA(SKAZU).THOOP.PIT = kst.THOOP.PIT
                            KUISTA(SKAZU).BHOOP = New FileFormat.KUISTAxStructure.KUISTAxHOOP
                            KUISTA(SKAZU).BHOOP.KEI = kst.BHOOP.KEI
                            KUISTA(SKAZU).BHOOP.PIT = kst.BHOOP.PIT
                            ' TKINSTD and BKINSTD are created empty; none of their values come
                            ' from kst.
                            KUISTA(SKAZU).TKINSTD = New FileFormat.KUISTAxStructure.KUISTAxSTDTEK
                            KUISTA(SKAZU).BKINSTD = New FileFormat.KUISTAxStructure.KUISTAxSTDTEK
                            KUISTA(SKAZU).KuiFugo = kst.KuiFugo
                            ' ab.b.aat runs after every copied field is set, and is passed the
                            ' record's KEI1 and KEI1b with the stored record itself, so anything
                            ' it writes into the record stays there.
                            ab.b.aat(kst.KEI1, kst.KEI1b, KUISTA(SKAZU))
                            ' Exit For leaves the footing loop after one record is stored, so each
                            ' pairing of pile and section adds at most one record; the section
                            ' loop then moves to the next section.
                            Exit For
                        End If
                    Next
                End If
            Next
        Next
        ' The database is opened and written only when at least one record was collected; with
        ' none, neither the write nor AddMENUONOFF takes place.
        If SKAZU > 0 Then
            ' The job database is opened on BasicTool.JobFile with an empty second argument.
            Dim jobDb As New DB(BasicTool.JobFile, "")
            ' The whole KUISTA array goes to WriteKUISTA in one call, and its return code goes
            ' into wr, which is not declared in this method.
            wr = jobDb.WriteKUISTA(KUISTA, False)

            ' A non-zero code from WriteKUISTA counts as a failure, and GetErrorMsg turns it into
            ' the logged text.
            If wr <> 0 Then
                ' On failure, the error text is added to the ConvCommon.ConvLog.ErrorList list and the method still
                ' continues to the xk call.
                ConvCommon.ConvLog.ErrorList.Add(jobDb.GetErrorMsg(wr))
            End If
            ' This call follows the write whatever its result, since the error branch above only
            ' logs and does not leave the method.
            AddMENUONOFF(1312, 1)
        End If
    End Sub
End Module
