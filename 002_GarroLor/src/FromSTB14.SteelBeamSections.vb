' Registers steel beam sections in the stress-analysis section list GGGST and looks up HARD and
' HARK values for an entry. SetSTBGirFugoOyobi takes one section from StbSecBeams_S and asks
' GetHaichi_ST144 for the beams that use it and their floor range. It builds a candidate entry,
' then either reuses an identical entry with the same mark or renames the candidate with a letter
' suffix and appends it. For mirrored beams it repeats this with left and right ends swapped, then
' writes each beam's resulting section number and mark back into ConvData.gGirPos. SetGirderHara
' separately fills HARD and HARK from the per-floor tables held in xAllFloor, keyed on the largest
' of an entry's three width values.
Imports SCLib4
Imports SBIMtool
Imports ConvCommon

Partial Public Module FromSTB14

#Region "フィールド"
    ''' <summary>
    ''' Per-floor tables read by SetGirderHara; slot 0 is skipped, and only entries whose UseFlag is
    ''' on are consulted.
    ''' </summary>
    Private xAllFloor() As FileFormat.TblConvComnCtrlxStructure
    ''' <summary>
    ''' When True, mirrored beams get their own section entry with a suffixed mark and swapped ends,
    ''' and the first registration pass leaves their placements for the mirror pass to fill.
    ''' </summary>
    Private sw_miraw_yoso As Boolean
#End Region

#Region "公開関数"
    ''' <summary>
    ''' 大梁符号を登録する(応力解析用)
    ''' </summary>
    Private Sub SetSTBGirFugoOyobi(ByRef GGGST() As FileFormat.GGGSTAxStructure, ByRef GGGSTcnt As Integer, sdate As Integer, i As Integer)
        ' i is the 1-based position in StbSecBeams_S, and sdate becomes ST of the entry. GGGST is
        ' used from index 1 to GGGSTcnt, and GGGSTcnt grows by one for each entry actually
        ' appended. It stays unchanged when identical entries already exist, or when the section
        ' has no beams and is not of the target kind.
        Dim j As Integer
        Dim Sec_BKai As Integer
        Dim Sec_TKai As Integer
        Dim Section_cnt As Integer
        Dim sw_y4 As Boolean
        Dim sw_y5 As Boolean
        Dim sw_same As Boolean = False
        '同じ大梁符号で略符号の場合の境界判定用
        Dim gfStbPos As ConvData.GirPosInfo() = New ConvData.GirPosInfo(0) {}
        ' Slot 0 is a placeholder; GetHaichi_ST144 rebuilds the array and fills placements from
        ' index 1 to Section_cnt, so every later placement loop runs 1 To Section_cnt.
        gfStbPos(0) = New ConvData.GirPosInfo()

        Dim GGGSTOp As New FileFormat.GGGSTAxStructure With {.ST = sdate}

        '梁の存在する階を取得する
        Dim FantleBKaibyTime As Integer
        Dim FantleTKaibyTime As Integer
        Dim sw_kiso As Boolean = False
        Dim sw_koyou As Boolean = False
        ' isCanti is combined with sw_kiso below to choose KIND.
        Dim sw_y6 As Boolean = stb.StbModel.StbSections.StbSecBeams_S(i - 1).isCanti

        '大梁の存在する基礎階・大梁の存在する上階を求める
        Call GetHaichi_ST144(stb.StbModel.StbSections.StbSecBeams_S(i - 1).id, FantleBKaibyTime, FantleTKaibyTime, Section_cnt, gfStbPos, sw_kiso, sw_koyou)

        'StbSecBeams_Sの配置がない場合
        If Section_cnt <= 0 Then
            ' With no beam using this section, only the target kind is still registered; any other
            ' kind jumps to the end and adds nothing.
            If stb.StbModel.StbSections.StbSecBeams_S(i - 1).kind_beam <> ConvStr.StrKindBeamTarget() Then
                GoTo NextNexti
            End If
            ' An empty floor spans floor 1 to Nspz+1. Otherwise the text is matched as a 1-based
            ' story number or as a story name, so "3" matches story index 2 and gives 3 for both
            ' bottom and top. With no match, the defaults of 1 set by GetHaichi_ST144 remain.
            If stb.StbModel.StbSections.StbSecBeams_S(i - 1).floor = "" Then
                FantleBKaibyTime = 1
                FantleTKaibyTime = JobData.Nspz + 1
            Else
                For j = 0 To stb.StbModel.StbStories.StbStory.Count - 1
                    If Val(stb.StbModel.StbSections.StbSecBeams_S(i - 1).floor) = j + 1 Or stb.StbModel.StbStories.StbStory(j).name = stb.StbModel.StbSections.StbSecBeams_S(i - 1).floor Then
                        FantleBKaibyTime = j + 1
                        FantleTKaibyTime = FantleBKaibyTime
                        Exit For
                    End If
                Next j
            End If
        End If

        Dim sw_KagamiGir As Boolean = False
        If sw_miraw_yoso = True Then '大梁で鏡梁が存在し、応力解析用出力を行う場合
            ' One mirrored placement is enough to set sw_KagamiGir, which decides whether the
            ' mirror pass after NextjHairetuCheck runs.
            For j = 1 To Section_cnt
                If stb.StbModel.StbMembers.StbBeams(gfStbPos(j).STBHaichiInd).isMirror Then
                    sw_KagamiGir = True
                    Exit For
                End If
            Next j
        End If

        '柱脚階情報設定
        Call Trim(stb.StbModel.StbSections.StbSecBeams_S(i - 1).floor)
        ' The floor range found above goes through hantei to produce the Bkai and Tkai stored on
        ' the entry.
        Call hantei(ConvStr.StrGirderFloorName(), FantleBKaibyTime, FantleTKaibyTime, Sec_BKai, Sec_TKai)
        GGGSTOp.Bkai = Sec_BKai
        GGGSTOp.Tkai = Sec_TKai
        GGGSTOp.Fugo = stb.StbModel.StbSections.StbSecBeams_S(i - 1).name
        ' The mark built by chizu4 from the section name and bottom floor replaces the plain name
        ' assigned on the line before.
        GGGSTOp.Fugo = chizu4(stb.StbModel.StbSections.StbSecBeams_S(i - 1).name, Sec_BKai)

        ' Rotation comes from the first StbSecSteelBeam element only, so that element must exist.
        GGGSTOp.SRot = stb.StbModel.StbSections.StbSecBeams_S(i - 1).StbSecSteelBeam(0).rotation

        '節点通芯データ
        Call xk(GGGSTOp, sw_y4, sw_y5, i, gfStbPos, Section_cnt, True)

        ' KIND defaults to common, and sw_kiso and isCanti pick one of three other kinds; for
        ' example, sw_kiso True with isCanti False gives StrKindKiso.
        GGGSTOp.KIND = ConvStr.StrKindCommon()

        If sw_kiso And sw_y6 Then
            GGGSTOp.KIND = ConvStr.StrKindKisoCanti()
        End If

        If sw_kiso And Not sw_y6 Then
            GGGSTOp.KIND = ConvStr.StrKindKiso()
        End If

        If Not sw_kiso And sw_y6 Then
            GGGSTOp.KIND = ConvStr.StrKindCanti()
        End If

        '片持ち梁もT,Hタイプ可能にする
        If GGGSTOp.KIND = ConvStr.StrKindCanti() AndAlso Not (GGGSTOp.TypeS = ConvStr.StrTypeSame() Or GGGSTOp.TypeS = ConvStr.StrTypeDiff()) Then
            ' Only KIND exactly StrKindCanti reaches here, not the foundation cantilever. TypeS
            ' becomes different unless every left and right shape value, end length and e2 match,
            ' in which case it becomes same. The right end is then overwritten by the left so both
            ' ends carry one shape, and a log line records which type was chosen.
            GGGSTOp.TypeS = ConvStr.StrTypeDiff()
            If GGGSTOp.LShape.KEI = GGGSTOp.RShape.KEI AndAlso
                GGGSTOp.LShape.HH = GGGSTOp.RShape.HH AndAlso
                GGGSTOp.LShape.BB = GGGSTOp.RShape.BB AndAlso
                GGGSTOp.LShape.TW = GGGSTOp.RShape.TW AndAlso
                GGGSTOp.LShape.TF = GGGSTOp.RShape.TF AndAlso
                GGGSTOp.LShape.RR = GGGSTOp.RShape.RR AndAlso
                GGGSTOp.LShape.MM = GGGSTOp.RShape.MM AndAlso
                GGGSTOp.LLLS = GGGSTOp.RLLS AndAlso
                GGGSTOp.LKbr.e2 = GGGSTOp.RKbr.e2 Then
                GGGSTOp.TypeS = ConvStr.StrTypeSame()
            End If

            GGGSTOp.RShape.KEI = GGGSTOp.LShape.KEI
            GGGSTOp.RShape.HH = GGGSTOp.LShape.HH
            GGGSTOp.RShape.BB = GGGSTOp.LShape.BB
            GGGSTOp.RShape.TW = GGGSTOp.LShape.TW
            GGGSTOp.RShape.TF = GGGSTOp.LShape.TF
            GGGSTOp.RShape.RR = GGGSTOp.LShape.RR
            GGGSTOp.RShape.MM = GGGSTOp.LShape.MM
            GGGSTOp.RLLS = GGGSTOp.LLLS
            GGGSTOp.RKbr.e2 = GGGSTOp.LKbr.e2
            Dim sKey1 As String = ConvStr.StrCantiMsgHead()
            If GGGSTOp.TypeS = ConvStr.StrTypeSame() Then
                ConvCommon.ConvLog.SecLog.SecErrorMes = sKey1 & ConvStr.StrCantiMsgSame()
                Call ConvCommon.ConvLog.AddSecLog(0)
            Else
                ConvCommon.ConvLog.SecLog.SecErrorMes = sKey1 & ConvStr.StrCantiMsgDiff()
                Call ConvCommon.ConvLog.AddSecLog(0)
            End If
        End If


        GGGSTOp.Fugo = ab.b.aat(GGGSTOp.Fugo)
        Select Case Left(GGGSTOp.Fugo, 1)

            ' The first character is compared by string order against the StrFugoHeadFrom to
            ' StrFugoHeadTo range; a mark inside it gets StrFugoHeadPrefix in front.
            Case ConvStr.StrFugoHeadFrom() To ConvStr.StrFugoHeadTo()
                GGGSTOp.Fugo = ConvStr.StrFugoHeadPrefix() & GGGSTOp.Fugo

        End Select

        For j = 1 To Section_cnt
            ' Every placement starts with the base mark; renames below overwrite it where needed.
            gfStbPos(j).DefFugo = GGGSTOp.Fugo
        Next j

        '大梁符号
        Dim no_d As String = GGGSTOp.Fugo
        ' SecErrorMes is cleared so that a rename message left by the loop can be detected
        ' afterwards and logged once; only the last rename text survives.
        ConvCommon.ConvLog.SecLog.SecErrorMes = ""
        ' y counts renames and picks the suffix letter: Chr(97 + y) gives a for 0, b for 1 and so
        ' on.
        Dim y As Integer = 0
        ' Existing entries are scanned in order. A mark match with every attribute equal reuses
        ' that entry, while a mismatch renames the candidate to the base mark plus the next
        ' letter. The scan continues, so a later entry carrying the new mark is compared too:
        ' entries G1 then G1a, both different, turn G1 into G1a and then G1b.
        For j = 1 To GGGSTcnt
            '符号が同じ場合
            If GGGST(j).Fugo = GGGSTOp.Fugo Then

                ' The comparison leaves out Bkai, Tkai, SRot and the e2 values, so sections that
                ' differ only in these share one entry.
                sw_same = False
                '符号、階、種類、形状が同じならそのまま同じ符号を代入
                If GGGST(j).KIND = GGGSTOp.KIND AndAlso
                    GGGST(j).ST = GGGSTOp.ST AndAlso
                    GGGST(j).TypeS = GGGSTOp.TypeS AndAlso
                    GGGST(j).LShape.KEI = GGGSTOp.LShape.KEI AndAlso
                    GGGST(j).LShape.HH = GGGSTOp.LShape.HH AndAlso
                    GGGST(j).LShape.BB = GGGSTOp.LShape.BB AndAlso
                    GGGST(j).LShape.TW = GGGSTOp.LShape.TW AndAlso
                    GGGST(j).LShape.TF = GGGSTOp.LShape.TF AndAlso
                    GGGST(j).LShape.RR = GGGSTOp.LShape.RR AndAlso
                    GGGST(j).LShape.MM = GGGSTOp.LShape.MM AndAlso
                    GGGST(j).CShape.KEI = GGGSTOp.CShape.KEI AndAlso
                    GGGST(j).CShape.HH = GGGSTOp.CShape.HH AndAlso
                    GGGST(j).CShape.BB = GGGSTOp.CShape.BB AndAlso
                    GGGST(j).CShape.TW = GGGSTOp.CShape.TW AndAlso
                    GGGST(j).CShape.TF = GGGSTOp.CShape.TF AndAlso
                    GGGST(j).CShape.RR = GGGSTOp.CShape.RR AndAlso
                    GGGST(j).CShape.MM = GGGSTOp.CShape.MM AndAlso
                    GGGST(j).RShape.KEI = GGGSTOp.RShape.KEI AndAlso
                    GGGST(j).RShape.HH = GGGSTOp.RShape.HH AndAlso
                    GGGST(j).RShape.BB = GGGSTOp.RShape.BB AndAlso
                    GGGST(j).RShape.TW = GGGSTOp.RShape.TW AndAlso
                    GGGST(j).RShape.TF = GGGSTOp.RShape.TF AndAlso
                    GGGST(j).RShape.RR = GGGSTOp.RShape.RR AndAlso
                    GGGST(j).RShape.MM = GGGSTOp.RShape.MM AndAlso
                    GGGST(j).LLLS = GGGSTOp.LLLS AndAlso
                    GGGST(j).RLLS = GGGSTOp.RLLS Then
                    sw_same = True
                End If

                '同じ種類の梁が存在する場合は,符号をセット-->ループ脱出
                If sw_same Then
                    ' Placements point at the existing entry j and nothing is appended; the mirror
                    ' pass may still follow.
                    For l As Integer = 1 To Section_cnt
                        gfStbPos(l).DefSectionNo = j
                        gfStbPos(l).GirKIND = GGGSTOp.KIND
                    Next
                    GoTo NextjHairetuCheck
                End If

                '種類が違う場合は符号の枝番をカウントアップ
                ConvCommon.ConvLog.SecLog.SecErrorMes = ConvStr.StrRenameMsg1() & no_d & ConvStr.StrRenameMsg2() & no_d & Chr(97 + y)
                GGGSTOp.Fugo = no_d & Chr(97 + y)
                For l As Integer = 1 To Section_cnt
                    ' With mirror output on, mirrored placements keep the base mark here because
                    ' the mirror pass assigns theirs.
                    If sw_miraw_yoso = False Then
                        gfStbPos(l).DefFugo = GGGSTOp.Fugo
                    Else
                        If stb.StbModel.StbMembers.StbBeams(gfStbPos(l).STBHaichiInd).isMirror = False Then
                            gfStbPos(l).DefFugo = GGGSTOp.Fugo
                        End If
                    End If
                Next
                y += 1
            End If
        Next j

        If ConvCommon.ConvLog.SecLog.SecErrorMes <> "" Then
            Call ConvCommon.ConvLog.AddSecLog(0)
        End If

        'セクションデータの追加(基礎/中間階)
        GGGSTcnt += 1
        ' Index 0 is unused, so the new entry goes at GGGSTcnt; a full array grows with ten spare
        ' slots so ReDim is not needed on every append.
        If UBound(GGGST) < GGGSTcnt Then
            ReDim Preserve GGGST(GGGSTcnt + 10)
        End If

        ' Each shape is built as a new SGGSTAxSHAPE from the candidate's values, so the swaps in
        ' the mirror pass change only GGGSTOp and not the stored entry.
        GGGST(GGGSTcnt) = New FileFormat.GGGSTAxStructure With {.Bkai = GGGSTOp.Bkai,
            .Tkai = GGGSTOp.Tkai,
            .Fugo = GGGSTOp.Fugo,
            .KIND = GGGSTOp.KIND,
            .ST = GGGSTOp.ST,
            .TypeS = GGGSTOp.TypeS,
            .LLLS = GGGSTOp.LLLS,
            .RLLS = GGGSTOp.RLLS,
            .LShape = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = GGGSTOp.LShape.KEI,
                                                                         .HH = GGGSTOp.LShape.HH,
                                                                         .BB = GGGSTOp.LShape.BB,
                                                                         .TW = GGGSTOp.LShape.TW,
                                                                         .TF = GGGSTOp.LShape.TF,
                                                                         .RR = GGGSTOp.LShape.RR,
                                                                         .MM = GGGSTOp.LShape.MM},
            .CShape = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {
                .KEI = GGGSTOp.CShape.KEI,
                .HH = GGGSTOp.CShape.HH,
                .BB = GGGSTOp.CShape.BB,
                .TW = GGGSTOp.CShape.TW,
                .TF = GGGSTOp.CShape.TF,
                .RR = GGGSTOp.CShape.RR,
                .MM = GGGSTOp.CShape.MM
            },
            .RShape = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {
                .KEI = GGGSTOp.RShape.KEI,
                .HH = GGGSTOp.RShape.HH,
                .BB = GGGSTOp.RShape.BB,
                .TW = GGGSTOp.RShape.TW,
                .TF = GGGSTOp.RShape.TF,
                .RR = GGGSTOp.RShape.RR,
                .MM = GGGSTOp.RShape.MM
             },
            .SRot = GGGSTOp.SRot
            }

        ' Placements point at the appended entry; with mirror output on, mirrored ones are skipped
        ' here and set in the mirror pass.
        For l As Integer = 1 To Section_cnt
            If sw_miraw_yoso = False Then
                gfStbPos(l).DefSectionNo = GGGSTcnt
                gfStbPos(l).GirKIND = GGGSTOp.KIND
            Else
                If stb.StbModel.StbMembers.StbBeams(gfStbPos(l).STBHaichiInd).isMirror = False Then
                    gfStbPos(l).DefSectionNo = GGGSTcnt
                    gfStbPos(l).GirKIND = GGGSTOp.KIND
                End If
            End If
        Next

' Reached both after appending and after reusing an identical entry, so the mirror pass runs in
' either case.
NextjHairetuCheck:
        '鏡像の場合
        If sw_miraw_yoso = True Then '鏡像を片側断面で登録する場合の処理追加(2014/10/28追加)
            ' The mirror candidate keeps KIND, ST, TypeS and CShape, takes the suffixed mark, and
            ' has its left and right shapes and end lengths exchanged; LKbr and RKbr are not
            ' swapped.
            If sw_KagamiGir = True Then
                '鏡像である場合は符号の末尾に識別子を追加
                GGGSTOp.Fugo = GGGSTOp.Fugo & ConvStr.StrMirrorSuffix()
                ' no_d now holds the suffixed mark, so renames in this pass produce that mark plus
                ' a letter, starting again from a.
                no_d = GGGSTOp.Fugo

                '鏡像の断面を登録
                CoordTool.SwapValue(GGGSTOp.LShape.KEI, GGGSTOp.RShape.KEI)
                CoordTool.SwapValue(GGGSTOp.LShape.HH, GGGSTOp.RShape.HH)
                CoordTool.SwapValue(GGGSTOp.LShape.BB, GGGSTOp.RShape.BB)
                CoordTool.SwapValue(GGGSTOp.LShape.TW, GGGSTOp.RShape.TW)
                CoordTool.SwapValue(GGGSTOp.LShape.TF, GGGSTOp.RShape.TF)
                CoordTool.SwapValue(GGGSTOp.LShape.RR, GGGSTOp.RShape.RR)
                CoordTool.SwapValue(GGGSTOp.LShape.MM, GGGSTOp.RShape.MM)
                CoordTool.SwapValue(GGGSTOp.LLLS, GGGSTOp.RLLS)

                y = 0
                ' The same reuse-or-rename scan as above, now applied only to mirrored placements.
                For j = 1 To GGGSTcnt
                    '符号が同じ場合
                    If GGGST(j).Fugo = GGGSTOp.Fugo Then

                        sw_same = False
                        '符号、階、種類、形状が同じならそのまま同じ符号を代入
                        If GGGST(j).KIND = GGGSTOp.KIND AndAlso
                           GGGST(j).ST = GGGSTOp.ST AndAlso
                           GGGST(j).TypeS = GGGSTOp.TypeS AndAlso
                           GGGST(j).LShape.KEI = GGGSTOp.LShape.KEI AndAlso
                           GGGST(j).LShape.HH = GGGSTOp.LShape.HH AndAlso
                           GGGST(j).LShape.BB = GGGSTOp.LShape.BB AndAlso
                           GGGST(j).LShape.TW = GGGSTOp.LShape.TW AndAlso
                           GGGST(j).LShape.TF = GGGSTOp.LShape.TF AndAlso
                           GGGST(j).LShape.RR = GGGSTOp.LShape.RR AndAlso
                           GGGST(j).LShape.MM = GGGSTOp.LShape.MM AndAlso
                           GGGST(j).CShape.KEI = GGGSTOp.CShape.KEI AndAlso
                           GGGST(j).CShape.HH = GGGSTOp.CShape.HH AndAlso
                           GGGST(j).CShape.BB = GGGSTOp.CShape.BB AndAlso
                           GGGST(j).CShape.TW = GGGSTOp.CShape.TW AndAlso
                           GGGST(j).CShape.TF = GGGSTOp.CShape.TF AndAlso
                           GGGST(j).CShape.RR = GGGSTOp.CShape.RR AndAlso
                           GGGST(j).CShape.MM = GGGSTOp.CShape.MM AndAlso
                           GGGST(j).RShape.KEI = GGGSTOp.RShape.KEI AndAlso
                           GGGST(j).RShape.HH = GGGSTOp.RShape.HH AndAlso
                           GGGST(j).RShape.BB = GGGSTOp.RShape.BB AndAlso
                           GGGST(j).RShape.TW = GGGSTOp.RShape.TW AndAlso
                           GGGST(j).RShape.TF = GGGSTOp.RShape.TF AndAlso
                           GGGST(j).RShape.RR = GGGSTOp.RShape.RR AndAlso
                           GGGST(j).RShape.MM = GGGSTOp.RShape.MM AndAlso
                           GGGST(j).LLLS = GGGSTOp.LLLS AndAlso
                           GGGST(j).RLLS = GGGSTOp.RLLS Then
                            sw_same = True
                        End If

                        '同じ種類の梁が存在する場合は,符号をセット-->ループ脱出
                        If sw_same Then
                            For l As Integer = 1 To Section_cnt
                                If sw_miraw_yoso = False Then
                                    gfStbPos(l).DefSectionNo = j
                                Else
                                    If stb.StbModel.StbMembers.StbBeams(gfStbPos(l).STBHaichiInd).isMirror = True Then
                                        gfStbPos(l).DefSectionNo = j
                                        gfStbPos(l).DefFugo = GGGSTOp.Fugo
                                    End If
                                End If
                                ' GirKIND is set for every placement, mirrored or not, when an
                                ' existing entry is reused here.
                                gfStbPos(l).GirKIND = GGGSTOp.KIND
                            Next
                            GoTo NextjHairetu2
                        End If

                        '種類が違う場合は符号の枝番をカウントアップ
                        ConvCommon.ConvLog.SecLog.SecErrorMes = ConvStr.StrRenameMsg1() & no_d & ConvStr.StrRenameMsg2() & no_d & Chr(97 + y)
                        GGGSTOp.Fugo = no_d & Chr(97 + y)
                        For l As Integer = 1 To Section_cnt
                            If stb.StbModel.StbMembers.StbBeams(gfStbPos(l).STBHaichiInd).isMirror = True Then
                                gfStbPos(l).DefFugo = GGGSTOp.Fugo
                            End If
                        Next
                        y += 1
                    End If
                Next j

                If ConvCommon.ConvLog.SecLog.SecErrorMes <> "" Then
                    Call ConvCommon.ConvLog.AddSecLog(0)
                End If

                'セクションデータの追加(基礎/中間階)
                GGGSTcnt += 1
                ' Growth follows the same rule as the first append.
                If UBound(GGGST) < GGGSTcnt Then
                    ReDim Preserve GGGST(GGGSTcnt + 10)
                End If

                GGGST(GGGSTcnt) = New FileFormat.GGGSTAxStructure With {
                    .Bkai = GGGSTOp.Bkai,
                    .Tkai = GGGSTOp.Tkai,
                    .Fugo = GGGSTOp.Fugo,
                    .KIND = GGGSTOp.KIND,
                    .ST = GGGSTOp.ST,
                    .TypeS = GGGSTOp.TypeS,
                    .LLLS = GGGSTOp.LLLS,
                    .RLLS = GGGSTOp.RLLS,
                    .LShape = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {
                        .KEI = GGGSTOp.LShape.KEI,
                        .HH = GGGSTOp.LShape.HH,
                        .BB = GGGSTOp.LShape.BB,
                        .TW = GGGSTOp.LShape.TW,
                        .TF = GGGSTOp.LShape.TF,
                        .RR = GGGSTOp.LShape.RR,
                        .MM = GGGSTOp.LShape.MM},
                    .CShape = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {
                        .KEI = GGGSTOp.CShape.KEI,
                        .HH = GGGSTOp.CShape.HH,
                        .BB = GGGSTOp.CShape.BB,
                        .TW = GGGSTOp.CShape.TW,
                        .TF = GGGSTOp.CShape.TF,
                        .RR = GGGSTOp.CShape.RR,
                        .MM = GGGSTOp.CShape.MM
                    },
                    .RShape = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {
                        .KEI = GGGSTOp.RShape.KEI,
                        .HH = GGGSTOp.RShape.HH,
                        .BB = GGGSTOp.RShape.BB,
                        .TW = GGGSTOp.RShape.TW,
                        .TF = GGGSTOp.RShape.TF,
                        .RR = GGGSTOp.RShape.RR,
                        .MM = GGGSTOp.RShape.MM
                    },
                    .SRot = GGGSTOp.SRot
                    }
                For l As Integer = 1 To Section_cnt
                    ' Only mirrored placements take the mirror entry's number, kind and final
                    ' mark.
                    If stb.StbModel.StbMembers.StbBeams(gfStbPos(l).STBHaichiInd).isMirror = True Then
                        gfStbPos(l).DefSectionNo = GGGSTcnt
                        gfStbPos(l).GirKIND = GGGSTOp.KIND
                        gfStbPos(l).DefFugo = GGGSTOp.Fugo
                    End If
                Next l
            End If
        End If

NextjHairetu2:
        ' ConvData.gGirPos is indexed by 1-based beam position while STBHaichiInd is 0-based,
        ' hence the j - 1 test. Both reuse exits reach this copy, and only the no-placement exit
        ' skips it. The work is beams times placements.
        If stb.StbModel.StbMembers.StbBeams IsNot Nothing Then '2018/02/22追加
            For j = 1 To stb.StbModel.StbMembers.StbBeams.Count
                For l As Integer = 1 To Section_cnt
                    If j - 1 = gfStbPos(l).STBHaichiInd Then
                        ConvData.gGirPos(j).STBHaichiInd = gfStbPos(l).STBHaichiInd
                        ConvData.gGirPos(j).STBSectionID = gfStbPos(l).STBSectionID
                        ConvData.gGirPos(j).DefFugo = gfStbPos(l).DefFugo
                        ConvData.gGirPos(j).DefSectionNo = gfStbPos(l).DefSectionNo
                        ConvData.gGirPos(j).DefST = 2
                        ConvData.gGirPos(j).GirKIND = gfStbPos(l).GirKIND
                    End If
                Next
            Next j
        End If
NextNexti:
    End Sub

    ''' <summary>
    ''' CD is the largest of CDD, LDD and RDD, and KIND picks which table is searched. For each
    ''' in-use floor it looks for the row with DD(di) &lt;= CD &lt; DD(di+1), which acts as a band
    ''' lookup only when DD rises with the index, and a hit ends the method. Without a hit, a CD at
    ''' or above the last DD takes the last row and the next floor may overwrite it. Example: DD
    ''' rows 300, 500, 800 with CD 600 pick row 2, CD 900 picks row 3, CD 200 sets nothing.
    ''' </summary>
    Private Sub SetGirderHara(ByRef GGGSTAxStruct As FileFormat.GGGSTAxStructure)
        Dim CD As Double
        Dim hair As Integer
        Dim di As Integer

        '大梁S造の時の最大の柱幅
        CD = GGGSTAxStruct.CDD
        If CD < GGGSTAxStruct.LDD Then
            CD = GGGSTAxStruct.LDD
        End If
        If CD < GGGSTAxStruct.RDD Then
            CD = GGGSTAxStruct.RDD
        End If

        ' Slot 0 is never read, so an array holding only slot 0 leaves HARD and HARK unchanged.
        If UBound(xAllFloor) > 0 Then
            For hair = 1 To UBound(xAllFloor)
                With xAllFloor(hair)
                    If .UseFlag = SqlQueryText.UseFlagOn Then
                        ' Both girder kinds share GGGHara; foundation girders use FGGHara, common
                        ' and cantilever beams use BBBHara, and foundation beams with or without
                        ' cantilever use FBBHara. Any other KIND assigns nothing.
                        Select Case GGGSTAxStruct.KIND
                            Case ConvStr.StrKindGirder1(), ConvStr.StrKindGirder2()
                                '梁主筋区分
                                For di = 1 To UBound(.TblConvComn.GGGHara) - 1
                                    If (CD >= .TblConvComn.GGGHara(di).DD And
                                        CD < .TblConvComn.GGGHara(di + 1).DD) Then
                                        GGGSTAxStruct.HARD = .TblConvComn.GGGHara(di).HARD
                                        GGGSTAxStruct.HARK = .TblConvComn.GGGHara(di).HARK
                                        Exit Sub
                                    End If
                                Next di

                                di = UBound(.TblConvComn.GGGHara)
                                If CD >= .TblConvComn.GGGHara(di).DD Then
                                    GGGSTAxStruct.HARD = .TblConvComn.GGGHara(di).HARD
                                    GGGSTAxStruct.HARK = .TblConvComn.GGGHara(di).HARK
                                End If

                            Case ConvStr.StrKindFGirder1(), ConvStr.StrKindFGirder2()
                                For di = 1 To UBound(.TblConvComn.FGGHara) - 1
                                    If (CD >= .TblConvComn.FGGHara(di).DD And
                                        CD < .TblConvComn.FGGHara(di + 1).DD) Then
                                        GGGSTAxStruct.HARD = .TblConvComn.FGGHara(di).HARD
                                        GGGSTAxStruct.HARK = .TblConvComn.FGGHara(di).HARK
                                        Exit Sub
                                    End If
                                Next di

                                di = UBound(.TblConvComn.FGGHara)
                                If CD >= .TblConvComn.FGGHara(di).DD Then
                                    GGGSTAxStruct.HARD = .TblConvComn.FGGHara(di).HARD
                                    GGGSTAxStruct.HARK = .TblConvComn.FGGHara(di).HARK
                                End If

                            Case ConvStr.StrKindCommon(), ConvStr.StrKindCanti()
                                For di = 1 To UBound(.TblConvComn.BBBHara) - 1
                                    If (CD >= .TblConvComn.BBBHara(di).DD And
                                        CD < .TblConvComn.BBBHara(di + 1).DD) Then
                                        GGGSTAxStruct.HARD = .TblConvComn.BBBHara(di).HARD
                                        GGGSTAxStruct.HARK = .TblConvComn.BBBHara(di).HARK
                                        Exit Sub
                                    End If
                                Next di

                                di = UBound(.TblConvComn.BBBHara)
                                If CD >= .TblConvComn.BBBHara(di).DD Then
                                    GGGSTAxStruct.HARD = .TblConvComn.BBBHara(di).HARD
                                    GGGSTAxStruct.HARK = .TblConvComn.BBBHara(di).HARK
                                End If

                            Case ConvStr.StrKindKiso(), ConvStr.StrKindKisoCanti()
                                For di = 1 To UBound(.TblConvComn.FBBHara) - 1
                                    If (CD >= .TblConvComn.FBBHara(di).DD And
                                        CD < .TblConvComn.FBBHara(di + 1).DD) Then
                                        GGGSTAxStruct.HARD = .TblConvComn.FBBHara(di).HARD
                                        GGGSTAxStruct.HARK = .TblConvComn.FBBHara(di).HARK
                                        Exit Sub
                                    End If
                                Next di

                                di = UBound(.TblConvComn.FBBHara)
                                If CD >= .TblConvComn.FBBHara(di).DD Then
                                    GGGSTAxStruct.HARD = .TblConvComn.FBBHara(di).HARD
                                    GGGSTAxStruct.HARK = .TblConvComn.FBBHara(di).HARK
                                End If
                        End Select
                    End If
                End With
            Next

        End If
    End Sub

    '================================================================================
    '機能：大梁存在階を求める
    '================================================================================
    Private Sub GetHaichi_ST144(ByVal id_sec As Integer, ByRef BKai As Integer, ByRef TKai As Integer, ByRef Section_cnt As Integer, ByRef gfStbPos() As ConvData.GirPosInfo, ByRef sw_kiso As Boolean, ByRef sw_koyou As Boolean)

        ' All outputs are reset first, so values passed in by the caller are discarded; gfStbPos
        ' is rebuilt with slot 0 as a placeholder.
        ReDim gfStbPos(0)
        gfStbPos(0) = New ConvData.GirPosInfo()

        Section_cnt = 0
        BKai = 0
        TKai = 0
        sw_kiso = False
        sw_koyou = False

        Dim Girder_cnt As Integer
        Dim j As Integer
        Dim idsec As Integer
        Dim BoKaiTime As Integer
        Dim ToKaiTime As Integer

        If stb.StbModel.StbMembers.StbBeams IsNot Nothing Then

            Girder_cnt = stb.StbModel.StbMembers.StbBeams.Count '梁の数

            ' Every beam whose id_section equals id_sec is appended with its 0-based index in
            ' StbBeams, so Section_cnt ends as the number of such beams.
            For j = 1 To Girder_cnt

                idsec = stb.StbModel.StbMembers.StbBeams(j - 1).id_section
                '断面符号が指定断面の場合
                If idsec = id_sec Then

                    Section_cnt += 1
                    ReDim Preserve gfStbPos(Section_cnt)

                    gfStbPos(Section_cnt) = New ConvData.GirPosInfo With {
                        .STBHaichiInd = j - 1,
                        .STBSectionID = idsec
                    }
                    Dim idNode_start As Integer = stb.StbModel.StbMembers.StbBeams(j - 1).idNode_start
                    Dim idNode_end As Integer = stb.StbModel.StbMembers.StbBeams(j - 1).idNode_end
                    '梁が布基礎か
                    If stb.StbModel.StbMembers.StbBeams(j - 1).isFoundation Then
                        If stb.StbModel.StbMembers.StbBeams(j - 1).updown = ConvStr.StrUpdownFoundation() Then
                            sw_koyou = True
                        Else
                            sw_kiso = True
                        End If
                    ElseIf stb.StbModel.StbMembers.StbBeams(j - 1).updown = ConvStr.StrUpdownBeam() Then
                        sw_kiso = True
                    Else
                        sw_koyou = True
                    End If

                    ' NodeIndexById is indexed directly by node ID and holds -1 for an id the file has no
                    ' node of. In that case the previous beam's floor value is kept, or 0 for the
                    ' first beam.
                    Dim Smin As Integer = NodeIndexById(idNode_start)
                    Dim Emin As Integer = NodeIndexById(idNode_end)
                    If Smin <> -1 Then
                        BoKaiTime = NodeAxes.Zpos(Smin)
                    End If
                    If Emin <> -1 Then
                        ToKaiTime = NodeAxes.Zpos(Emin)
                    End If

                    ' BKai tracks the lowest start-node level and TKai the highest end-node level,
                    ' with 0 meaning unset, so a level of 0 is replaced by the next beam's value.
                    ' Example: beams at levels 3 to 3 and then 2 to 2 give BKai 2 and TKai 3.
                    If BKai = 0 Then
                        BKai = BoKaiTime
                    ElseIf BoKaiTime < BKai Then
                        BKai = BoKaiTime
                    End If
                    If TKai = 0 Then
                        TKai = ToKaiTime
                    ElseIf ToKaiTime > TKai Then
                        TKai = ToKaiTime
                    End If

                End If
            Next j
        End If

        ' With no matching beam both default to 1, and a reversed pair is swapped so BKai never
        ' exceeds TKai.
        If BKai = 0 Then BKai = 1
        If TKai = 0 Then TKai = 1

        If BKai > TKai Then
            CoordTool.SwapValue(BKai, TKai)
        End If

    End Sub

#End Region

End Module
