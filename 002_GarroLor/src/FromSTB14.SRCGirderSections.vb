' Converts one SRC beam section of the loaded model into a girder section record and links the
' placed girders to it. ReadBeamData14SRC first settles the storey range and the linked girders.
' It then fills the working record GAXstr with cover, main bars, stirrups and web bars for the
' left, centre and right positions, taken from whichever bar layouts the section carries. Next it
' decides the RC and steel section types from the layout, the joint type and the beam kind, and
' only then converts the name and merges the record into the ByRef table GAXArray storey by
' storey. The mirrored pass reuses and changes GAXstr, so it must follow the first merge, and the
' copy into ConvData.gGirPos must come after both passes have set every link.
Imports SBIM.JsonSectionClass
Imports SBIM.JsonSectionClass.JsonSection_BArrangement
Imports SCLIB
Imports SBIMtool.DataStructures
Imports SBIMtool

Partial Public Module FromSTB14
    ''' <summary>
    ''' This reads the SRC beam section at position i (1-based) of StbSecBeams_SRC and builds one
    ''' beam record with left, centre and right data. The record is merged into GAXArray (entries
    ''' 1..BKaiSou) or appended to it, which raises BKaiSou. j is stored as ST and is one of the
    ''' merge keys. Placed girders that use the section are linked to the resulting record number
    ''' and name, both in GirderSecposArray and in ConvData.gGirPos. When isMirrorUse
    ''' is set and mirrored girders exist, a second record with left and right exchanged is handled
    ''' the same way.
    ''' </summary>
    Private Sub ReadBeamData14SRC(ByRef GAXArray() As FileFormat.GGGSTAxStructure, ByRef BKaiSou As Integer, j As Integer, i As Integer)
        ' AnchorKaisou and EndKaisou receive the storey range from GetSTBTaisyou. The fallback
        ' below can overwrite them when no placed girder uses the section, and hantei then turns
        ' whichever values they hold into the stored bounds.
        Dim AnchorKaisou As Integer, EndKaisou As Integer
        ' Anchor_Girder_V is the number of linked girders that GetSTBTaisyou puts into
        ' GirderSecposArray. Every link loop in this routine runs from 1 to this count, so with
        ' zero none of them does anything and no girder is linked.
        Dim Anchor_Girder_V As Integer
        ' AnchorApndx and EndApndx are the storey bounds stored on every record this routine
        ' appends and walked by both merge loops. The storey label in the rename messages is built
        ' from them too.
        Dim AnchorApndx As Integer, EndApndx As Integer
        Dim ArrangeFlag1 As Boolean, ArrangeFlag2 As Boolean
        ' CompGirderType comes from GetJointType. Any value above zero changes a forced type to
        ' the block forced type, and the value 2 also exchanges the left and right data when it
        ' does so.
        Dim CompGirderType As Integer
        Dim GAXstr As FileFormat.GGGSTAxStructure
        ' Boolnowsame is reused as the result flag of several comparisons: the end-to-end test for
        ' the forced type, each record comparison in both merges, and the decision to append. It
        ' is reset before each of these uses.
        Dim Boolnowsame As Boolean = False
        ' JointKey is filled by GetSTBTaisyou and is read only once, at the end, to look up a
        ' joint name in beamJointIds.
        Dim JointKey As Integer = 0
        ' TmpFkei and TmpFugo hold the stirrup diameter and the strength prefix while the stored
        ' stirrup name is built.
        Dim TmpFkei As String, TmpFugo As String
        ' FUGOTempName keeps the base name that letter suffixes are added to. A second rename
        ' therefore gives the base plus "b", not the first renamed name plus another letter.
        Dim FUGOTempName As String
        ' FUGOMar is the storey label written into the rename log messages: one storey number, or
        ' both bounds joined by the storey separator.
        Dim FUGOMar As String

        '一般事項の読み込み
        Dim GirderSecposArray(0) As ConvData.GirPosInfo
        ' Only entry 0 exists here. The loops below read entries 1..Anchor_Girder_V, so those
        ' entries have to exist once GetSTBTaisyou returns, or the indexing throws.
        GirderSecposArray(0) = New ConvData.GirPosInfo
        ' Only ST is given here. Every other field starts at the type's default until a step below
        ' assigns it, and those values still take part in the field-by-field merge comparison.
        GAXstr = New FileFormat.GGGSTAxStructure With {.ST = j}
        '梁配置スパンを求める
        Call GetSTBTaisyou(StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).id, AnchorKaisou, EndKaisou, Anchor_Girder_V, GirderSecposArray, StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).isCanti, JointKey)

        Dim Boolmirror As Boolean
        ' IsF and IsW start from the section's isFoundation and isCanti flags. Together they pick
        ' the beam KIND further down, and the name test below can only raise IsF, never clear it.
        Dim IsF As Boolean
        Dim IsW As Boolean
        ' No placed girder uses this section. Only weak beams or beams with an empty kind
        ' continue; any other kind returns without adding a record. The storey range then comes
        ' from the floor attribute: an empty floor means storeys 1 to JobData.Nspz + 1, otherwise
        ' the first storey whose number or name matches is used. If nothing matches, the range
        ' stays as GetSTBTaisyou left it.
        If Anchor_Girder_V <= 0 Then
            If (StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).kind_beam = AppCommon.FixedStr.StbParamKindBeamWeak() Or StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).kind_beam = "") = False Then Exit Sub
            If StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).floor = "" Then
                AnchorKaisou = 1
                EndKaisou = JobData.Nspz + 1
            Else
                ' Storeys are scanned in order and the first hit wins; both bounds are set to it,
                ' so the range is a single storey. Val reads the floor text as a number: "3"
                ' matches the storey at index 2 whatever its name, "2F" also reads as 2, and text
                ' such as "RF" reads as 0 and can only match by name.
                For FLCurrentBeam = 0 To StbDocument.StbModel.StbStories.StbStory.Count - 1
                    If Val(StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).floor) = FLCurrentBeam + 1 Or StbDocument.StbModel.StbStories.StbStory(FLCurrentBeam).name = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).floor Then
                        AnchorKaisou = FLCurrentBeam + 1 : EndKaisou = AnchorKaisou
                        Exit For
                    End If
                Next
            End If
        End If
        '同じ梁符号があるか検索-1
        Trim(StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).floor)
        ' hantei turns the storey range into AnchorApndx and EndApndx. These become the record's
        ' Bkai and Tkai and drive the storey loops of both merge passes.
        Call hantei(AppCommon.FixedStr.BaseKaisou(), AnchorKaisou, EndKaisou, AnchorApndx, EndApndx)
        With GAXstr
            .Bkai = AnchorApndx : .Tkai = EndApndx
        End With
        GAXstr.Fugo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).name
        ' The stored name is the section name as adjusted by chizu4 for the first
        ' storey of the range. The foundation prefix test and the merge step both use this
        ' adjusted name.
        GAXstr.Fugo = chizu4(StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).name, AnchorApndx)

        Boolmirror = False
        ' Boolmirror is raised only with isMirrorUse and only when at least one linked girder is
        ' mirrored. It is the sole trigger for the mirrored record built after the merge.
        If isMirrorUse Then
            ' Each linked girder is found in StbGirders through its STBHaichiInd. The loop stops
            ' at the first mirrored one, since one is enough to require the mirrored record.
            For MirrorInd = 1 To Anchor_Girder_V
                If StbDocument.StbModel.StbMembers.StbGirders(GirderSecposArray(MirrorInd).STBHaichiInd).isMirror Then
                    Boolmirror = True
                    Exit For
                End If
            Next
        End If

        ' The section flags give the starting values for the kind decision. With Kisokai_Flag set
        ' to 1, the name test that follows may still turn IsF on.
        IsF = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).isFoundation
        IsW = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).isCanti

        '基礎柱、地中梁チェック
        If ConvData.ConvSettings.Kisokai_Flag = 1 Then
            ' InStr returns 1 only when the mark begins the name. A mark found further inside the
            ' name returns a larger position and leaves IsF unchanged. The test runs before
            ' ConvertFugo is applied further down, so it sees the unconverted name.
            If InStr(GAXstr.Fugo, AppCommon.FixedStr.FndBeamMark()) = 1 Then IsF = True
            If InStr(GAXstr.Fugo, AppCommon.FixedStr.FndBeamStr()) = 1 Then IsF = True
        End If

        '梁配筋補強チェック
        Call xl(GAXstr, ArrangeFlag1, ArrangeFlag2, i, GirderSecposArray, Anchor_Girder_V, False)

        ' The joint type is read from the linked girders before any section type is decided,
        ' because every type step below reads CompGirderType.
        Call GetJointType(CompGirderType, GirderSecposArray, Anchor_Girder_V)

        'レベルチェック
        Dim level#
        ' A level of 0 falls back to 125, and when ReadFullData is set the value is 125 whatever
        ' the section gives. The same value goes into e1 at all three positions, so every exchange
        ' of left and right, which only ever touches e2, leaves e1 equal everywhere.
        level = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).level
        If level = 0 Or AppCommon.StbData.ReadFullData = True Then
            level = 125
        End If
        GAXstr.LKbr.e1 = level
        GAXstr.CKbr.e1 = level
        GAXstr.RKbr.e1 = level
        Dim Offset#
        ' The section offset is written to e2 at all three positions. Later it moves between the
        ' ends only in the steel step for joint type 2, the cantilever copy of left to right, and
        ' the mirrored pass.
        Offset = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).offset
        GAXstr.LKbr.e2 = Offset
        GAXstr.CKbr.e2 = Offset
        GAXstr.RKbr.e2 = Offset

        '主筋
        GAXstr.CTEK = New FileFormat.GGGSTAxStructure.RGGSTAxMAINTEK
        ' Fresh bar sub-records are created for all three positions, replacing anything GAXstr
        ' held there. The section-level main and second main diameters are copied to each
        ' position. Under ReadFullData the per-position layout entries may replace them; otherwise
        ' all three positions keep exactly these values, which is why the diameter checks and
        ' exchanges below apply only under ReadFullData.
        GAXstr.LTEK = New FileFormat.GGGSTAxStructure.RGGSTAxMAINTEK
        GAXstr.RTEK = New FileFormat.GGGSTAxStructure.RGGSTAxMAINTEK
        GAXstr.CTEK.FKEI = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).D_reinforcement_main
        GAXstr.CTEK.HKEI = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).D_reinforcement_2nd_main
        GAXstr.LTEK.FKEI = GAXstr.CTEK.FKEI
        GAXstr.LTEK.HKEI = GAXstr.CTEK.HKEI
        GAXstr.RTEK.FKEI = GAXstr.CTEK.FKEI
        GAXstr.RTEK.HKEI = GAXstr.CTEK.HKEI

        '{ フープ
        GAXstr.CSTP = New FileFormat.GGGSTAxStructure.RGGSTAxSTP
        ' The stirrup diameter is shared by all positions in the same way. Pitch, count and type
        ' come only from the arrangement data further down.
        GAXstr.LSTP = New FileFormat.GGGSTAxStructure.RGGSTAxSTP
        GAXstr.RSTP = New FileFormat.GGGSTAxStructure.RGGSTAxSTP
        GAXstr.CSTP.KEI = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).D_stirrup
        GAXstr.LSTP.KEI = GAXstr.CSTP.KEI
        GAXstr.RSTP.KEI = GAXstr.CSTP.KEI
        Dim StrSpr As String
        StrSpr = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).strength_stirrup
        ' With a strength given and a non-empty diameter, EditStrenth supplies a prefix. If that
        ' prefix is not empty, the stored name becomes the prefix followed by the diameter at all
        ' three positions; a prefix P with diameter K gives "PK". An empty strength, empty
        ' diameter or empty prefix leaves the plain diameter.
        If StrSpr <> "" Then
            TmpFkei = GAXstr.CSTP.KEI
            TmpFugo = ""
            If TmpFkei <> "" Then
                TmpFugo = AppCommon.StbData.EditStrenth(StrSpr, TmpFkei)
            End If
            If TmpFugo <> "" Then
                GAXstr.CSTP.KEI = TmpFugo + TmpFkei
                GAXstr.LSTP.KEI = GAXstr.CSTP.KEI
                GAXstr.RSTP.KEI = GAXstr.CSTP.KEI
            End If
        End If
        '}

        'SRC配置
        GAXstr.HARK = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).D_reinforcement_web
        ' The web bar diameter HARK has just been set even without arrangement data, while the web
        ' bar count HARD is set only inside this block. Without arrangement data no bar counts are
        ' read and none of the type steps in this block run, so TypeRC and TypeS stay as they are.
        ' Only the beam kind handling after the block still applies.
        If StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement IsNot Nothing Then
            ' The uniform layout fills the centre and copies it to both ends, so all three
            ' positions end up identical. The three-position and start-end layouts are read after
            ' it, if present, and overwrite whichever positions they name.
            If StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section IsNot Nothing Then

                '主筋
                GAXstr.CTEK.d1futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_bottom_1st
                GAXstr.CTEK.d2futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_bottom_2nd
                GAXstr.CTEK.d3futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_bottom_3rd
                GAXstr.CTEK.d1hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_bottom_1st
                GAXstr.CTEK.d2hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_bottom_2nd
                GAXstr.CTEK.d3hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_bottom_3rd
                GAXstr.CTEK.u1futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_top_1st
                GAXstr.CTEK.u2futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_top_2nd
                GAXstr.CTEK.u3futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_top_3rd
                GAXstr.CTEK.u1hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_top_1st
                GAXstr.CTEK.u2hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_top_2nd
                GAXstr.CTEK.u3hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_top_3rd
                '{ フープ
                GAXstr.CSTP.PIT = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.pitch_stirrup
                GAXstr.CSTP.NUM = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_stirrup
                ' Only the spiral flag sets the stirrup type; otherwise TYPS keeps the value it
                ' already held. Both ends copy it below.
                If StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.isSpiral_stirrup Then GAXstr.CSTP.TYPS = AppCommon.FixedStr.SpiralTypeStr()

                'SRC配置
                GAXstr.HARD = CInt(StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_web / 2.0)
                ' The web count just stored is half of count_web, rounded by CInt, which rounds
                ' halves to the nearest even number: 6 gives 3, 3 gives 2 (1.5 rounds up) and 5
                ' gives 2 (2.5 rounds down). TypeRC at this point is whatever earlier steps left
                ' in it; this layout never sets the forced type itself.
                If GAXstr.TypeRC = AppCommon.FixedStr.ForcedTypeStr() AndAlso CompGirderType > 0 Then
                    GAXstr.TypeRC = AppCommon.FixedStr.BlockForcedTypeStr()
                End If

                '左端
                GAXstr.LTEK.d1futo = GAXstr.CTEK.d1futo
                GAXstr.LTEK.d2futo = GAXstr.CTEK.d2futo
                GAXstr.LTEK.d3futo = GAXstr.CTEK.d3futo
                GAXstr.LTEK.d1hoso = GAXstr.CTEK.d1hoso
                GAXstr.LTEK.d2hoso = GAXstr.CTEK.d2hoso
                GAXstr.LTEK.d3hoso = GAXstr.CTEK.d3hoso
                GAXstr.LTEK.u1futo = GAXstr.CTEK.u1futo
                GAXstr.LTEK.u2futo = GAXstr.CTEK.u2futo
                GAXstr.LTEK.u3futo = GAXstr.CTEK.u3futo
                GAXstr.LTEK.u1hoso = GAXstr.CTEK.u1hoso
                GAXstr.LTEK.u2hoso = GAXstr.CTEK.u2hoso
                GAXstr.LTEK.u3hoso = GAXstr.CTEK.u3hoso

                '{ フープ
                GAXstr.LSTP.PIT = GAXstr.CSTP.PIT
                GAXstr.LSTP.NUM = GAXstr.CSTP.NUM
                GAXstr.LSTP.TYPS = GAXstr.CSTP.TYPS
                '}

                '右端
                GAXstr.RTEK.d1futo = GAXstr.CTEK.d1futo
                GAXstr.RTEK.d2futo = GAXstr.CTEK.d2futo
                GAXstr.RTEK.d3futo = GAXstr.CTEK.d3futo
                GAXstr.RTEK.d1hoso = GAXstr.CTEK.d1hoso
                GAXstr.RTEK.d2hoso = GAXstr.CTEK.d2hoso
                GAXstr.RTEK.d3hoso = GAXstr.CTEK.d3hoso
                GAXstr.RTEK.u1futo = GAXstr.CTEK.u1futo
                GAXstr.RTEK.u2futo = GAXstr.CTEK.u2futo
                GAXstr.RTEK.u3futo = GAXstr.CTEK.u3futo
                GAXstr.RTEK.u1hoso = GAXstr.CTEK.u1hoso
                GAXstr.RTEK.u2hoso = GAXstr.CTEK.u2hoso
                GAXstr.RTEK.u3hoso = GAXstr.CTEK.u3hoso

                '{ フープ
                GAXstr.RSTP.PIT = GAXstr.CSTP.PIT
                GAXstr.RSTP.NUM = GAXstr.CSTP.NUM
                GAXstr.RSTP.TYPS = GAXstr.CSTP.TYPS
                '}
            End If

            ' The three-position layout is read after the uniform one, so each position it names
            ' replaces those values. Entries are matched by pos; an entry whose pos is neither
            ' side nor the centre sets no bars but still updates HARD after End Select.
            If StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section IsNot Nothing Then

                'ＳＲＣ梁配置　始端ー中央部ー終端
                Dim Pst1 As Double
                ' Pst1 holds the last positive left-end pitch. It fills in only centre or right
                ' pitches that are 0 and come after the left entry in list order. If the left
                ' entry comes last, the earlier entries get no fallback.
                Pst1 = 0

                For iy = 0 To StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section.Count - 1

                    Select Case StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).pos
                        Case AppCommon.FixedStr.LeftSideStr()  '始部
                            '主筋
                            GAXstr.LTEK.d1futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_main_bottom_1st
                            GAXstr.LTEK.d2futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_main_bottom_2nd
                            GAXstr.LTEK.d3futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_main_bottom_3rd
                            GAXstr.LTEK.d1hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_2nd_main_bottom_1st
                            GAXstr.LTEK.d2hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_2nd_main_bottom_2nd
                            GAXstr.LTEK.d3hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_2nd_main_bottom_3rd
                            GAXstr.LTEK.u1futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_main_top_1st
                            GAXstr.LTEK.u2futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_main_top_2nd
                            GAXstr.LTEK.u3futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_main_top_3rd
                            GAXstr.LTEK.u1hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_2nd_main_top_1st
                            GAXstr.LTEK.u2hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_2nd_main_top_2nd
                            GAXstr.LTEK.u3hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_2nd_main_top_3rd

                            '{ フープ
                            GAXstr.LSTP.PIT = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).pitch_stirrup
                            GAXstr.LSTP.NUM = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_stirrup
                            '}
                            '最大ピッチ
                            If StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).pitch_stirrup > 0 Then
                                ' A zero or negative left pitch leaves Pst1 as it was, so the
                                ' fallback only ever hands on a positive pitch.
                                Pst1 = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).pitch_stirrup
                            End If
                            ' Under ReadFullData an entry's own diameters replace the section
                            ' defaults for this end only, and an empty main diameter keeps the
                            ' default. An empty second main diameter leaves the Select and keeps
                            ' that default as well; the HARD assignment after End Select still
                            ' runs.
                            If AppCommon.StbData.ReadFullData = True Then
                                '主筋
                                If StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).D_reinforcement_main <> "" Then
                                    GAXstr.LTEK.FKEI = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).D_reinforcement_main
                                End If
                                If StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).D_reinforcement_2nd_main = "" Then Exit Select
                                GAXstr.LTEK.HKEI = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).D_reinforcement_2nd_main
                            End If

                        Case AppCommon.FixedStr.CenterBarStr()  '中央部
                            '主筋
                            GAXstr.CTEK.d1futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_main_bottom_1st
                            GAXstr.CTEK.d2futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_main_bottom_2nd
                            GAXstr.CTEK.d3futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_main_bottom_3rd
                            GAXstr.CTEK.d1hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_2nd_main_bottom_1st
                            GAXstr.CTEK.d2hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_2nd_main_bottom_2nd
                            GAXstr.CTEK.d3hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_2nd_main_bottom_3rd
                            GAXstr.CTEK.u1futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_main_top_1st
                            GAXstr.CTEK.u2futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_main_top_2nd
                            GAXstr.CTEK.u3futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_main_top_3rd
                            GAXstr.CTEK.u1hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_2nd_main_top_1st
                            GAXstr.CTEK.u2hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_2nd_main_top_2nd
                            GAXstr.CTEK.u3hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_2nd_main_top_3rd
                            '{ フープ
                            GAXstr.CSTP.PIT = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).pitch_stirrup
                            GAXstr.CSTP.NUM = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_stirrup
                            '}
                            If GAXstr.CSTP.PIT = 0 And Pst1 > 0 Then
                                ' Example: a left entry with pitch 100 followed by a centre entry
                                ' with pitch 0 gives the centre 100. A centre pitch of 150 is kept
                                ' as read.
                                GAXstr.CSTP.PIT = Pst1
                            End If
                            If AppCommon.StbData.ReadFullData = True Then
                                '主筋
                                If StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).D_reinforcement_main <> "" Then
                                    GAXstr.CTEK.FKEI = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).D_reinforcement_main
                                End If
                                If StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).D_reinforcement_2nd_main = "" Then Exit Select
                                GAXstr.CTEK.HKEI = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).D_reinforcement_2nd_main
                            End If

                        Case AppCommon.FixedStr.RightSideStr()  '終部
                            '主筋
                            GAXstr.RTEK.d1futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_main_bottom_1st
                            GAXstr.RTEK.d2futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_main_bottom_2nd
                            GAXstr.RTEK.d3futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_main_bottom_3rd
                            GAXstr.RTEK.d1hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_2nd_main_bottom_1st
                            GAXstr.RTEK.d2hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_2nd_main_bottom_2nd
                            GAXstr.RTEK.d3hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_2nd_main_bottom_3rd
                            GAXstr.RTEK.u1futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_main_top_1st
                            GAXstr.RTEK.u2futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_main_top_2nd
                            GAXstr.RTEK.u3futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_main_top_3rd
                            GAXstr.RTEK.u1hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_2nd_main_top_1st
                            GAXstr.RTEK.u2hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_2nd_main_top_2nd
                            GAXstr.RTEK.u3hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_2nd_main_top_3rd
                            '{ フープ
                            GAXstr.RSTP.PIT = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).pitch_stirrup
                            GAXstr.RSTP.NUM = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_stirrup
                            '}
                            If GAXstr.RSTP.PIT = 0 And Pst1 > 0 Then
                                ' The right end uses the same fallback. While Pst1 is still 0, a
                                ' zero pitch simply stays 0.
                                GAXstr.RSTP.PIT = Pst1
                            End If
                            If AppCommon.StbData.ReadFullData = True Then
                                '主筋
                                If StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).D_reinforcement_main <> "" Then
                                    GAXstr.RTEK.FKEI = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).D_reinforcement_main
                                End If
                                If StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).D_reinforcement_2nd_main <> "" Then
                                    GAXstr.RTEK.HKEI = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).D_reinforcement_2nd_main
                                End If
                            End If
                    End Select
                    'SRC配置
                    GAXstr.HARD = CInt(StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(iy).count_web / 2.0)
                Next iy
                ' After the loop the type is set to forced, and to block forced when the joint
                ' type is positive, whatever the entries held. HARD keeps the value from the last
                ' list entry, because each entry overwrites it.
                GAXstr.TypeRC = AppCommon.FixedStr.ForcedTypeStr()
                If CompGirderType > 0 Then
                    GAXstr.TypeRC = AppCommon.FixedStr.BlockForcedTypeStr()
                End If
            End If
            ' The start-end layout runs last of the three. Its left entry fills both ends, so left
            ' and right always agree after it, and its other entry sets the centre values. This is
            ' why the forced-to-substitute test below finds matching ends for such sections.
            If StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section IsNot Nothing Then

                'ＳＲＣ梁配置　始端ー終端
                Dim Pst As Double
                ' Pst holds the last positive left pitch and serves as the fallback for a zero
                ' centre pitch, in list order as in the three-position layout.
                Pst = 0
                For i4 = 0 To StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section.Count - 1

                    Select Case StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).pos
                        Case AppCommon.FixedStr.LeftSideStr()
                            '主筋
                            GAXstr.LTEK.d1futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).count_main_bottom_1st
                            GAXstr.LTEK.d2futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).count_main_bottom_2nd
                            GAXstr.LTEK.d3futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).count_main_bottom_3rd
                            GAXstr.LTEK.d1hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).count_2nd_main_bottom_1st
                            GAXstr.LTEK.d2hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).count_2nd_main_bottom_2nd
                            GAXstr.LTEK.d3hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).count_2nd_main_bottom_3rd
                            GAXstr.LTEK.u1futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).count_main_top_1st
                            GAXstr.LTEK.u2futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).count_main_top_2nd
                            GAXstr.LTEK.u3futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).count_main_top_3rd
                            GAXstr.LTEK.u1hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).count_2nd_main_top_1st
                            GAXstr.LTEK.u2hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).count_2nd_main_top_2nd
                            GAXstr.LTEK.u3hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).count_2nd_main_top_3rd
                            '{ フープ
                            GAXstr.LSTP.PIT = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).pitch_stirrup
                            GAXstr.LSTP.NUM = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).count_stirrup
                            '}

                            '最大ピッチ
                            If StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).pitch_stirrup > 0 Then
                                Pst = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).pitch_stirrup
                            End If

                            '右端
                            GAXstr.RTEK.d1futo = GAXstr.LTEK.d1futo
                            GAXstr.RTEK.d2futo = GAXstr.LTEK.d2futo
                            GAXstr.RTEK.d3futo = GAXstr.LTEK.d3futo
                            GAXstr.RTEK.d1hoso = GAXstr.LTEK.d1hoso
                            GAXstr.RTEK.d2hoso = GAXstr.LTEK.d2hoso
                            GAXstr.RTEK.d3hoso = GAXstr.LTEK.d3hoso
                            GAXstr.RTEK.u1futo = GAXstr.LTEK.u1futo
                            GAXstr.RTEK.u2futo = GAXstr.LTEK.u2futo
                            GAXstr.RTEK.u3futo = GAXstr.LTEK.u3futo
                            GAXstr.RTEK.u1hoso = GAXstr.LTEK.u1hoso
                            GAXstr.RTEK.u2hoso = GAXstr.LTEK.u2hoso
                            GAXstr.RTEK.u3hoso = GAXstr.LTEK.u3hoso

                            '{ フープ
                            GAXstr.RSTP.PIT = GAXstr.LSTP.PIT
                            GAXstr.RSTP.NUM = GAXstr.LSTP.NUM
                            GAXstr.RSTP.TYPS = GAXstr.LSTP.TYPS
                            '}
                            If AppCommon.StbData.ReadFullData = True Then
                                '主筋
                                If StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).D_reinforcement_main <> "" Then
                                    ' Under ReadFullData the left entry's diameters go to both
                                    ' ends, which keeps left and right equal in diameter as well
                                    ' as in counts.
                                    GAXstr.LTEK.FKEI = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).D_reinforcement_main
                                    GAXstr.RTEK.FKEI = GAXstr.LTEK.FKEI
                                End If

                                If StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).D_reinforcement_2nd_main = "" Then Exit Select
                                GAXstr.LTEK.HKEI = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).D_reinforcement_2nd_main
                                GAXstr.RTEK.HKEI = GAXstr.LTEK.HKEI
                            End If

                        Case AppCommon.FixedStr.RightSideStr()
                            '主筋
                            GAXstr.CTEK.d1futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).count_main_bottom_1st
                            GAXstr.CTEK.d2futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).count_main_bottom_2nd
                            GAXstr.CTEK.d3futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).count_main_bottom_3rd
                            GAXstr.CTEK.d1hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).count_2nd_main_bottom_1st
                            GAXstr.CTEK.d2hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).count_2nd_main_bottom_2nd
                            GAXstr.CTEK.d3hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).count_2nd_main_bottom_3rd
                            GAXstr.CTEK.u1futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).count_main_top_1st
                            GAXstr.CTEK.u2futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).count_main_top_2nd
                            GAXstr.CTEK.u3futo = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).count_main_top_3rd
                            GAXstr.CTEK.u1hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).count_2nd_main_top_1st
                            GAXstr.CTEK.u2hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).count_2nd_main_top_2nd
                            GAXstr.CTEK.u3hoso = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).count_2nd_main_top_3rd

                            '{ フープ
                            GAXstr.CSTP.PIT = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).pitch_stirrup
                            GAXstr.CSTP.NUM = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).count_stirrup
                            '}
                            If GAXstr.CSTP.PIT = 0 And Pst > 0 Then
                                GAXstr.CSTP.PIT = Pst
                            End If

                            If AppCommon.StbData.ReadFullData = True Then
                                '主筋
                                If StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).D_reinforcement_main <> "" Then
                                    GAXstr.CTEK.FKEI = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).D_reinforcement_main
                                End If
                                If StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).D_reinforcement_2nd_main <> "" Then
                                    GAXstr.CTEK.HKEI = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).D_reinforcement_2nd_main
                                End If
                            End If
                    End Select
                    'SRC配置
                    GAXstr.HARD = CInt(StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(i4).count_web / 2.0)
                Next i4
                ' If an earlier step left the second substitute type, this layout lowers it to the
                ' plain substitute type. A positive joint type then makes the record block forced
                ' in any case.
                If GAXstr.TypeRC = AppCommon.FixedStr.Substitute2TypeStr() Then
                    GAXstr.TypeRC = AppCommon.FixedStr.SubstituteTypeStr()
                End If
                If CompGirderType > 0 Then
                    GAXstr.TypeRC = AppCommon.FixedStr.BlockForcedTypeStr()
                End If
            End If

            ' From here the type is refined in a fixed order. Forced drops to substitute when both
            ' ends match; substitute drops to the second substitute type when the left end also
            ' matches the centre; a record still forced after that is adjusted for the joint type.
            ' Changing this order changes which type a section ends with.
            If GAXstr.TypeRC = AppCommon.FixedStr.ForcedTypeStr() Then
                Boolnowsame = False

                ' Ends count as equal when the sizes, all twelve bar counts, and the stirrup pitch
                ' and count match.
                If GAXstr.LBB = GAXstr.RBB AndAlso
                    GAXstr.LDD = GAXstr.RDD AndAlso
                    GAXstr.LTEK.d1futo = GAXstr.RTEK.d1futo AndAlso
                    GAXstr.LTEK.d2futo = GAXstr.RTEK.d2futo AndAlso
                    GAXstr.LTEK.d3futo = GAXstr.RTEK.d3futo AndAlso
                    GAXstr.LTEK.d1hoso = GAXstr.RTEK.d1hoso AndAlso
                    GAXstr.LTEK.d2hoso = GAXstr.RTEK.d2hoso AndAlso
                    GAXstr.LTEK.d3hoso = GAXstr.RTEK.d3hoso AndAlso
                    GAXstr.LTEK.u1futo = GAXstr.RTEK.u1futo AndAlso
                    GAXstr.LTEK.u2futo = GAXstr.RTEK.u2futo AndAlso
                    GAXstr.LTEK.u3futo = GAXstr.RTEK.u3futo AndAlso
                    GAXstr.LTEK.u1hoso = GAXstr.RTEK.u1hoso AndAlso
                    GAXstr.LTEK.u2hoso = GAXstr.RTEK.u2hoso AndAlso
                    GAXstr.LTEK.u3hoso = GAXstr.RTEK.u3hoso AndAlso
                    GAXstr.LSTP.PIT = GAXstr.RSTP.PIT AndAlso
                    GAXstr.LSTP.NUM = GAXstr.RSTP.NUM Then
                    ' Under ReadFullData the ends may carry different diameters, so those must
                    ' match as well before the type drops to substitute.
                    Dim bKEICK_kijun As Boolean
                    bKEICK_kijun = True
                    If AppCommon.StbData.ReadFullData = True Then
                        If GAXstr.LTEK.FKEI <> GAXstr.RTEK.FKEI Then
                            bKEICK_kijun = False
                        End If
                        If GAXstr.LTEK.HKEI <> GAXstr.RTEK.HKEI Then
                            bKEICK_kijun = False
                        End If
                    End If
                    If bKEICK_kijun = True Then
                        Boolnowsame = True
                    End If

                End If

                If Boolnowsame = True Then
                    GAXstr.TypeRC = AppCommon.FixedStr.SubstituteTypeStr()
                End If

            End If

            ' This test against the centre is stricter than the end test: it also requires the
            ' same stirrup diameter and equal start and end cutoffs. A forced section whose three
            ' positions all match, for example one with only the uniform layout, ends as the
            ' second substitute type.
            If GAXstr.TypeRC = AppCommon.FixedStr.SubstituteTypeStr() Then

                If GAXstr.LBB = GAXstr.CBB AndAlso
                    GAXstr.LDD = GAXstr.CDD AndAlso
                    GAXstr.LTEK.d1futo = GAXstr.CTEK.d1futo AndAlso
                    GAXstr.LTEK.d2futo = GAXstr.CTEK.d2futo AndAlso
                    GAXstr.LTEK.d3futo = GAXstr.CTEK.d3futo AndAlso
                    GAXstr.LTEK.d1hoso = GAXstr.CTEK.d1hoso AndAlso
                    GAXstr.LTEK.d2hoso = GAXstr.CTEK.d2hoso AndAlso
                    GAXstr.LTEK.d3hoso = GAXstr.CTEK.d3hoso AndAlso
                    GAXstr.LTEK.u1futo = GAXstr.CTEK.u1futo AndAlso
                    GAXstr.LTEK.u2futo = GAXstr.CTEK.u2futo AndAlso
                    GAXstr.LTEK.u3futo = GAXstr.CTEK.u3futo AndAlso
                    GAXstr.LTEK.u1hoso = GAXstr.CTEK.u1hoso AndAlso
                    GAXstr.LTEK.u2hoso = GAXstr.CTEK.u2hoso AndAlso
                    GAXstr.LTEK.u3hoso = GAXstr.CTEK.u3hoso AndAlso
                    GAXstr.LSTP.PIT = GAXstr.CSTP.PIT AndAlso
                    GAXstr.LSTP.NUM = GAXstr.CSTP.NUM AndAlso
                    GAXstr.LSTP.KEI = GAXstr.CSTP.KEI AndAlso
                    GAXstr.SCUTOFF = GAXstr.ECUTOFF Then
                    Dim bKEICK_kijun As Boolean
                    bKEICK_kijun = True
                    If AppCommon.StbData.ReadFullData = True Then
                        If GAXstr.LTEK.FKEI <> GAXstr.CTEK.FKEI Then
                            bKEICK_kijun = False
                        End If
                        If GAXstr.LTEK.HKEI <> GAXstr.CTEK.HKEI Then
                            bKEICK_kijun = False
                        End If
                    End If

                    If bKEICK_kijun = True Then
                        GAXstr.TypeRC = AppCommon.FixedStr.Substitute2TypeStr()
                    End If
                End If

            End If

            ' Reached only when neither substitute step applied. Joint type 1 changes only the
            ' type. Joint type 2 also exchanges the left and right RC data, so the left end of the
            ' record holds what the section gave for the right.
            If GAXstr.TypeRC = AppCommon.FixedStr.ForcedTypeStr() Then
                If CompGirderType = 1 Then
                    GAXstr.TypeRC = AppCommon.FixedStr.BlockForcedTypeStr()
                End If
                If CompGirderType = 2 Then
                    GAXstr.TypeRC = AppCommon.FixedStr.BlockForcedTypeStr()

                    CoordTool.SwapValue(GAXstr.LBB, GAXstr.RBB)
                    CoordTool.SwapValue(GAXstr.LDD, GAXstr.RDD)
                    CoordTool.SwapValue(GAXstr.LTEK.d1futo, GAXstr.RTEK.d1futo)
                    CoordTool.SwapValue(GAXstr.LTEK.d2futo, GAXstr.RTEK.d2futo)
                    CoordTool.SwapValue(GAXstr.LTEK.d3futo, GAXstr.RTEK.d3futo)
                    CoordTool.SwapValue(GAXstr.LTEK.d1hoso, GAXstr.RTEK.d1hoso)
                    CoordTool.SwapValue(GAXstr.LTEK.d2hoso, GAXstr.RTEK.d2hoso)
                    CoordTool.SwapValue(GAXstr.LTEK.d3hoso, GAXstr.RTEK.d3hoso)
                    CoordTool.SwapValue(GAXstr.LTEK.u1futo, GAXstr.RTEK.u1futo)
                    CoordTool.SwapValue(GAXstr.LTEK.u2futo, GAXstr.RTEK.u2futo)
                    CoordTool.SwapValue(GAXstr.LTEK.u3futo, GAXstr.RTEK.u3futo)
                    CoordTool.SwapValue(GAXstr.LTEK.u1hoso, GAXstr.RTEK.u1hoso)
                    CoordTool.SwapValue(GAXstr.LTEK.u2hoso, GAXstr.RTEK.u2hoso)
                    CoordTool.SwapValue(GAXstr.LTEK.u3hoso, GAXstr.RTEK.u3hoso)

                    CoordTool.SwapValue(GAXstr.LSTP.PIT, GAXstr.RSTP.PIT)
                    CoordTool.SwapValue(GAXstr.LSTP.NUM, GAXstr.RSTP.NUM)
                    ' LLLRC and RLLRC are exchanged together with the bar counts and stirrups.
                    CoordTool.SwapValue(GAXstr.LLLRC, GAXstr.RLLRC)
                    If AppCommon.StbData.ReadFullData = True Then
                        ' Diameters are exchanged only under ReadFullData. Otherwise all positions
                        ' already hold the same section diameters, so an exchange would change
                        ' nothing.
                        CoordTool.SwapValue(GAXstr.LTEK.FKEI, GAXstr.RTEK.FKEI)
                        CoordTool.SwapValue(GAXstr.LTEK.HKEI, GAXstr.RTEK.HKEI)
                    End If

                End If

            End If

            ' The steel part follows the same rule through TypeS, exchanging the shapes, LLLS and
            ' the cover offset e2 for joint type 2. It runs whether or not the RC step above
            ' applied.
            If GAXstr.TypeS = AppCommon.FixedStr.ForcedTypeStr() Then
                If CompGirderType = 1 Then
                    GAXstr.TypeS = AppCommon.FixedStr.BlockForcedTypeStr()
                ElseIf CompGirderType = 2 Then
                    GAXstr.TypeS = AppCommon.FixedStr.BlockForcedTypeStr()

                    CoordTool.SwapValue(GAXstr.LShape.KEI, GAXstr.RShape.KEI)
                    CoordTool.SwapValue(GAXstr.LShape.HH, GAXstr.RShape.HH)
                    CoordTool.SwapValue(GAXstr.LShape.BB, GAXstr.RShape.BB)
                    CoordTool.SwapValue(GAXstr.LShape.TW, GAXstr.RShape.TW)
                    CoordTool.SwapValue(GAXstr.LShape.TF, GAXstr.RShape.TF)
                    CoordTool.SwapValue(GAXstr.LShape.RR, GAXstr.RShape.RR)
                    CoordTool.SwapValue(GAXstr.LShape.MM, GAXstr.RShape.MM)

                    CoordTool.SwapValue(GAXstr.LLLS, GAXstr.RLLS)

                    ' The cover offset is exchanged only here in the steel step, not in the RC
                    ' step above.
                    CoordTool.SwapValue(GAXstr.LKbr.e2, GAXstr.RKbr.e2)

                End If
            End If
        End If

        '梁種類
        GAXstr.KIND = AppCommon.FixedStr.GirderKindStr()
        ' The default is the plain girder kind. Foundation with IsW gives FndBeamStr, foundation
        ' alone gives FndBeamOnlyStr, and IsW alone gives CantiBeamStr.
        If IsF = True And IsW = True Then GAXstr.KIND = AppCommon.FixedStr.FndBeamStr()
        If IsF = True And IsW = False Then GAXstr.KIND = AppCommon.FixedStr.FndBeamOnlyStr()
        If IsF = False And IsW = True Then GAXstr.KIND = AppCommon.FixedStr.CantiBeamStr()

        ' Only the two kinds with IsW set are handled here. If TypeRC and TypeS are both already
        ' one of the substitute types, nothing changes. Otherwise both are reset to substitute and
        ' raised to the second substitute type when the left end matches the centre in RC and the
        ' right end in steel. The right end is then overwritten with the left, and one log line
        ' records which outcome applied.
        Select Case GAXstr.KIND
            Case AppCommon.FixedStr.CantiBeamStr(), AppCommon.FixedStr.FndBeamStr()
                If (GAXstr.TypeRC = AppCommon.FixedStr.Substitute2TypeStr() Or GAXstr.TypeRC = AppCommon.FixedStr.SubstituteTypeStr()) _
            And (GAXstr.TypeS = AppCommon.FixedStr.Substitute2TypeStr() Or GAXstr.TypeS = AppCommon.FixedStr.SubstituteTypeStr()) Then
                Else
                    GAXstr.TypeRC = AppCommon.FixedStr.SubstituteTypeStr()
                    GAXstr.TypeS = AppCommon.FixedStr.SubstituteTypeStr()

                    ' The RC part is compared left against centre, as in the substitute step above
                    ' but without the cutoff test. The steel part further down is compared left
                    ' against right.
                    If GAXstr.LBB = GAXstr.CBB AndAlso
                        GAXstr.LDD = GAXstr.CDD AndAlso
                        GAXstr.LTEK.d1futo = GAXstr.CTEK.d1futo AndAlso
                        GAXstr.LTEK.d2futo = GAXstr.CTEK.d2futo AndAlso
                        GAXstr.LTEK.d3futo = GAXstr.CTEK.d3futo AndAlso
                        GAXstr.LTEK.d1hoso = GAXstr.CTEK.d1hoso AndAlso
                        GAXstr.LTEK.d2hoso = GAXstr.CTEK.d2hoso AndAlso
                        GAXstr.LTEK.d3hoso = GAXstr.CTEK.d3hoso AndAlso
                        GAXstr.LTEK.u1futo = GAXstr.CTEK.u1futo AndAlso
                        GAXstr.LTEK.u2futo = GAXstr.CTEK.u2futo AndAlso
                        GAXstr.LTEK.u3futo = GAXstr.CTEK.u3futo AndAlso
                        GAXstr.LTEK.u1hoso = GAXstr.CTEK.u1hoso AndAlso
                        GAXstr.LTEK.u2hoso = GAXstr.CTEK.u2hoso AndAlso
                        GAXstr.LTEK.u3hoso = GAXstr.CTEK.u3hoso AndAlso
                        GAXstr.LSTP.PIT = GAXstr.CSTP.PIT AndAlso
                        GAXstr.LSTP.NUM = GAXstr.CSTP.NUM AndAlso
                        GAXstr.LSTP.KEI = GAXstr.CSTP.KEI Then

                        Dim bKEICK_kijun As Boolean
                        bKEICK_kijun = True
                        If AppCommon.StbData.ReadFullData = True Then
                            If GAXstr.LTEK.FKEI <> GAXstr.CTEK.FKEI Then
                                bKEICK_kijun = False
                            End If
                            If GAXstr.LTEK.HKEI <> GAXstr.CTEK.HKEI Then
                                bKEICK_kijun = False
                            End If
                        End If

                        If bKEICK_kijun = True Then
                            If GAXstr.LShape.KEI = GAXstr.RShape.KEI AndAlso
                                GAXstr.LShape.HH = GAXstr.RShape.HH AndAlso
                                GAXstr.LShape.BB = GAXstr.RShape.BB AndAlso
                                GAXstr.LShape.TW = GAXstr.RShape.TW AndAlso
                                GAXstr.LShape.TF = GAXstr.RShape.TF AndAlso
                                GAXstr.LShape.RR = GAXstr.RShape.RR AndAlso
                                GAXstr.LShape.MM = GAXstr.RShape.MM AndAlso
                                GAXstr.LLLS = GAXstr.RLLS AndAlso
                                GAXstr.LKbr.e2 = GAXstr.RKbr.e2 Then
                                GAXstr.TypeRC = AppCommon.FixedStr.Substitute2TypeStr()
                                GAXstr.TypeS = AppCommon.FixedStr.Substitute2TypeStr()
                            End If
                        End If

                    End If

                    '右端 = 左端
                    GAXstr.RBB = GAXstr.LBB
                    GAXstr.RDD = GAXstr.LDD
                    GAXstr.RTEK.d1futo = GAXstr.LTEK.d1futo
                    GAXstr.RTEK.d2futo = GAXstr.LTEK.d2futo
                    GAXstr.RTEK.d3futo = GAXstr.LTEK.d3futo
                    GAXstr.RTEK.d1hoso = GAXstr.LTEK.d1hoso
                    GAXstr.RTEK.d2hoso = GAXstr.LTEK.d2hoso
                    GAXstr.RTEK.d3hoso = GAXstr.LTEK.d3hoso
                    GAXstr.RTEK.u1futo = GAXstr.LTEK.u1futo
                    GAXstr.RTEK.u2futo = GAXstr.LTEK.u2futo
                    GAXstr.RTEK.u3futo = GAXstr.LTEK.u3futo
                    GAXstr.RTEK.u1hoso = GAXstr.LTEK.u1hoso
                    GAXstr.RTEK.u2hoso = GAXstr.LTEK.u2hoso
                    GAXstr.RTEK.u3hoso = GAXstr.LTEK.u3hoso
                    GAXstr.RSTP.PIT = GAXstr.LSTP.PIT
                    GAXstr.RSTP.NUM = GAXstr.LSTP.NUM
                    GAXstr.RSTP.KEI = GAXstr.LSTP.KEI
                    ' The end cutoff takes the start value. The diameters follow only under
                    ' ReadFullData, in line with the diameter checks above.
                    GAXstr.ECUTOFF = GAXstr.SCUTOFF
                    If AppCommon.StbData.ReadFullData = True Then
                        GAXstr.RTEK.FKEI = GAXstr.LTEK.FKEI
                        GAXstr.RTEK.HKEI = GAXstr.LTEK.HKEI
                    End If
                    ' The steel shape, LLLS and cover offset e2 of the right end are taken from
                    ' the left as well. Both ends are therefore equal for these kinds, and the
                    ' mirrored pass later exchanges identical values.
                    GAXstr.RShape.KEI = GAXstr.LShape.KEI
                    GAXstr.RShape.HH = GAXstr.LShape.HH
                    GAXstr.RShape.BB = GAXstr.LShape.BB
                    GAXstr.RShape.TW = GAXstr.LShape.TW
                    GAXstr.RShape.TF = GAXstr.LShape.TF
                    GAXstr.RShape.RR = GAXstr.LShape.RR
                    GAXstr.RShape.MM = GAXstr.LShape.MM
                    GAXstr.RLLS = GAXstr.LLLS
                    GAXstr.RKbr.e2 = GAXstr.LKbr.e2

                    ' The message starts with the cantilever text, or the foundation cantilever
                    ' text for FndBeamStr. It ends with the uniform text when the second
                    ' substitute type was reached, and with the variable text otherwise.
                    ' AddSecLog(0) is called once in either case.
                    Dim CantiMes As String = AppCommon.FixedStr.CantiBeamMes()
                    If GAXstr.KIND = AppCommon.FixedStr.FndBeamStr() Then
                        CantiMes = AppCommon.FixedStr.FndCantiBeamMes()
                    End If
                    If GAXstr.TypeRC = AppCommon.FixedStr.Substitute2TypeStr() Then
                        ConvCommon.ConvLog.SecLog.SecErrorMes = CantiMes + AppCommon.FixedStr.UniformSectionMes()
                        ConvCommon.ConvLog.AddSecLog(0)
                    Else
                        ConvCommon.ConvLog.SecLog.SecErrorMes = CantiMes + AppCommon.FixedStr.VariableSectionMes()
                        ConvCommon.ConvLog.AddSecLog(0)
                    End If
                End If

        End Select

        ' SetFlgG supplies web bars only when no count was set, which includes a count_web of 0
        ' or 1.
        If GAXstr.HARD = 0 Then
            Call SetFlgG(GAXstr)
        End If

        ' ConvertFugo runs after all type decisions and before any name is given to girders, so
        ' the table and the girders both see the converted name. Later suffixes are added to this
        ' converted form.
        GAXstr.Fugo = AppCommon.StbData.ConvertFugo(GAXstr.Fugo)

        ' Every linked girder gets the name first, mirrored ones included. A rename or the
        ' mirrored pass may later replace it for some of them.
        For JtemInd = 1 To Anchor_Girder_V
            GirderSecposArray(JtemInd).DefFugo = GAXstr.Fugo
        Next
        FUGOTempName = GAXstr.Fugo
        ' Clearing the message here means the flush after each storey writes only rename messages
        ' raised by this merge.
        ConvCommon.ConvLog.SecLog.SecErrorMes = ""
        ' Example: AnchorApndx 2 and EndApndx 4 give "2", the storey separator and "4"; a single
        ' storey 3 gives just "3".
        FUGOMar = CStr(AnchorApndx)
        If EndApndx <> AnchorApndx Then
            FUGOMar = CStr(AnchorApndx) & AppCommon.FixedStr.KaisouSeparator() & CStr(EndApndx)
        End If
        Boolnowsame = False
        ' Each storey from AnchorApndx to EndApndx is checked against every stored record that has
        ' the same name and whose Bkai..Tkai covers that storey. If every field matches, the
        ' girders are linked to that record and the loop moves to the next storey. If any field
        ' differs, this section is renamed with a letter suffix and the scan goes on, so later
        ' records in the table are compared under the new name.
        ' dimarkk carries over from storey to storey, as GAXstr.Fugo keeps the last rename.
        ' Chr(97 + dimarkk) gives "a" for 0, "b" for 1, and so on.
        Dim dimarkk As Integer = 0
        For JtemInd = AnchorApndx To EndApndx
            ' The scan covers only entries 1 to BKaiSou as they stand before this section is
            ' added, since the append happens after the storey loop. With BKaiSou at 0 nothing is
            ' scanned and the section is appended as entry 1.
            For Itemp1 = 1 To BKaiSou
                ' A record is a candidate for the storey when its Bkai..Tkai contains it. For
                ' example, a record for storeys 1 to 3 is a candidate at storey 2 but not at
                ' storey 4.
                If GAXArray(Itemp1).Fugo = GAXstr.Fugo And (GAXArray(Itemp1).Bkai <= JtemInd And JtemInd <= GAXArray(Itemp1).Tkai) Then
                    ' The flag is cleared for each candidate, so after the loops it tells only how
                    ' the last comparison came out.
                    Boolnowsame = False
                    ' Every stored field takes part except the name and storey bounds, which were
                    ' matched above. A single differing value, cover e1 included, makes the
                    ' candidate count as different and leads to a rename.
                    If GAXArray(Itemp1).KIND = GAXstr.KIND AndAlso
                        GAXArray(Itemp1).ST = GAXstr.ST AndAlso
                        GAXArray(Itemp1).TypeRC = GAXstr.TypeRC AndAlso
                        GAXArray(Itemp1).LBB = GAXstr.LBB AndAlso
                        GAXArray(Itemp1).LDD = GAXstr.LDD AndAlso
                        GAXArray(Itemp1).CBB = GAXstr.CBB AndAlso
                        GAXArray(Itemp1).CDD = GAXstr.CDD AndAlso
                        GAXArray(Itemp1).RBB = GAXstr.RBB AndAlso
                        GAXArray(Itemp1).RDD = GAXstr.RDD AndAlso
                        GAXArray(Itemp1).LLLRC = GAXstr.LLLRC AndAlso
                        GAXArray(Itemp1).RLLRC = GAXstr.RLLRC AndAlso
                        GAXArray(Itemp1).SCUTOFF = GAXstr.SCUTOFF AndAlso
                        GAXArray(Itemp1).ECUTOFF = GAXstr.ECUTOFF AndAlso
                        GAXArray(Itemp1).LTEK.FKEI = GAXstr.LTEK.FKEI AndAlso
                        GAXArray(Itemp1).LTEK.HKEI = GAXstr.LTEK.HKEI AndAlso
                        GAXArray(Itemp1).LTEK.d1futo = GAXstr.LTEK.d1futo AndAlso
                        GAXArray(Itemp1).LTEK.d2futo = GAXstr.LTEK.d2futo AndAlso
                        GAXArray(Itemp1).LTEK.d3futo = GAXstr.LTEK.d3futo AndAlso
                        GAXArray(Itemp1).LTEK.u1futo = GAXstr.LTEK.u1futo AndAlso
                        GAXArray(Itemp1).LTEK.u2futo = GAXstr.LTEK.u2futo AndAlso
                        GAXArray(Itemp1).LTEK.u3futo = GAXstr.LTEK.u3futo AndAlso
                        GAXArray(Itemp1).LTEK.d1hoso = GAXstr.LTEK.d1hoso AndAlso
                        GAXArray(Itemp1).LTEK.d2hoso = GAXstr.LTEK.d2hoso AndAlso
                        GAXArray(Itemp1).LTEK.d3hoso = GAXstr.LTEK.d3hoso AndAlso
                        GAXArray(Itemp1).LTEK.u1hoso = GAXstr.LTEK.u1hoso AndAlso
                        GAXArray(Itemp1).LTEK.u2hoso = GAXstr.LTEK.u2hoso AndAlso
                        GAXArray(Itemp1).LTEK.u3hoso = GAXstr.LTEK.u3hoso AndAlso
                        GAXArray(Itemp1).LSTP.KEI = GAXstr.LSTP.KEI AndAlso
                        GAXArray(Itemp1).LSTP.NUM = GAXstr.LSTP.NUM AndAlso
                        GAXArray(Itemp1).LSTP.TYPS = GAXstr.LSTP.TYPS AndAlso
                        GAXArray(Itemp1).LSTP.PIT = GAXstr.LSTP.PIT AndAlso
                        GAXArray(Itemp1).CTEK.FKEI = GAXstr.CTEK.FKEI AndAlso
                        GAXArray(Itemp1).CTEK.HKEI = GAXstr.CTEK.HKEI AndAlso
                        GAXArray(Itemp1).CTEK.d1futo = GAXstr.CTEK.d1futo AndAlso
                        GAXArray(Itemp1).CTEK.d2futo = GAXstr.CTEK.d2futo AndAlso
                        GAXArray(Itemp1).CTEK.d3futo = GAXstr.CTEK.d3futo AndAlso
                        GAXArray(Itemp1).CTEK.u1futo = GAXstr.CTEK.u1futo AndAlso
                        GAXArray(Itemp1).CTEK.u2futo = GAXstr.CTEK.u2futo AndAlso
                        GAXArray(Itemp1).CTEK.u3futo = GAXstr.CTEK.u3futo AndAlso
                        GAXArray(Itemp1).CTEK.d1hoso = GAXstr.CTEK.d1hoso AndAlso
                        GAXArray(Itemp1).CTEK.d2hoso = GAXstr.CTEK.d2hoso AndAlso
                        GAXArray(Itemp1).CTEK.d3hoso = GAXstr.CTEK.d3hoso AndAlso
                        GAXArray(Itemp1).CTEK.u1hoso = GAXstr.CTEK.u1hoso AndAlso
                        GAXArray(Itemp1).CTEK.u2hoso = GAXstr.CTEK.u2hoso AndAlso
                        GAXArray(Itemp1).CTEK.u3hoso = GAXstr.CTEK.u3hoso AndAlso
                        GAXArray(Itemp1).CSTP.KEI = GAXstr.CSTP.KEI AndAlso
                        GAXArray(Itemp1).CSTP.NUM = GAXstr.CSTP.NUM AndAlso
                        GAXArray(Itemp1).CSTP.TYPS = GAXstr.CSTP.TYPS AndAlso
                        GAXArray(Itemp1).CSTP.PIT = GAXstr.CSTP.PIT AndAlso
                        GAXArray(Itemp1).RTEK.FKEI = GAXstr.RTEK.FKEI AndAlso
                        GAXArray(Itemp1).RTEK.HKEI = GAXstr.RTEK.HKEI AndAlso
                        GAXArray(Itemp1).RTEK.d1futo = GAXstr.RTEK.d1futo AndAlso
                        GAXArray(Itemp1).RTEK.d2futo = GAXstr.RTEK.d2futo AndAlso
                        GAXArray(Itemp1).RTEK.d3futo = GAXstr.RTEK.d3futo AndAlso
                        GAXArray(Itemp1).RTEK.u1futo = GAXstr.RTEK.u1futo AndAlso
                        GAXArray(Itemp1).RTEK.u2futo = GAXstr.RTEK.u2futo AndAlso
                        GAXArray(Itemp1).RTEK.u3futo = GAXstr.RTEK.u3futo AndAlso
                        GAXArray(Itemp1).RTEK.d1hoso = GAXstr.RTEK.d1hoso AndAlso
                        GAXArray(Itemp1).RTEK.d2hoso = GAXstr.RTEK.d2hoso AndAlso
                        GAXArray(Itemp1).RTEK.d3hoso = GAXstr.RTEK.d3hoso AndAlso
                        GAXArray(Itemp1).RTEK.u1hoso = GAXstr.RTEK.u1hoso AndAlso
                        GAXArray(Itemp1).RTEK.u2hoso = GAXstr.RTEK.u2hoso AndAlso
                        GAXArray(Itemp1).RTEK.u3hoso = GAXstr.RTEK.u3hoso AndAlso
                        GAXArray(Itemp1).RSTP.KEI = GAXstr.RSTP.KEI AndAlso
                        GAXArray(Itemp1).RSTP.NUM = GAXstr.RSTP.NUM AndAlso
                        GAXArray(Itemp1).RSTP.TYPS = GAXstr.RSTP.TYPS AndAlso
                        GAXArray(Itemp1).RSTP.PIT = GAXstr.RSTP.PIT AndAlso
                        GAXArray(Itemp1).STPS = GAXstr.STPS AndAlso
                        GAXArray(Itemp1).HARD = GAXstr.HARD AndAlso
                        GAXArray(Itemp1).HARK = GAXstr.HARK AndAlso
                        GAXArray(Itemp1).TypeS = GAXstr.TypeS AndAlso
                        GAXArray(Itemp1).LShape.KEI = GAXstr.LShape.KEI AndAlso
                        GAXArray(Itemp1).LShape.HH = GAXstr.LShape.HH AndAlso
                        GAXArray(Itemp1).LShape.BB = GAXstr.LShape.BB AndAlso
                        GAXArray(Itemp1).LShape.TW = GAXstr.LShape.TW AndAlso
                        GAXArray(Itemp1).LShape.TF = GAXstr.LShape.TF AndAlso
                        GAXArray(Itemp1).LShape.RR = GAXstr.LShape.RR AndAlso
                        GAXArray(Itemp1).LShape.MM = GAXstr.LShape.MM AndAlso
                        GAXArray(Itemp1).CShape.KEI = GAXstr.CShape.KEI AndAlso
                        GAXArray(Itemp1).CShape.HH = GAXstr.CShape.HH AndAlso
                        GAXArray(Itemp1).CShape.BB = GAXstr.CShape.BB AndAlso
                        GAXArray(Itemp1).CShape.TW = GAXstr.CShape.TW AndAlso
                        GAXArray(Itemp1).CShape.TF = GAXstr.CShape.TF AndAlso
                        GAXArray(Itemp1).CShape.RR = GAXstr.CShape.RR AndAlso
                        GAXArray(Itemp1).CShape.MM = GAXstr.CShape.MM AndAlso
                        GAXArray(Itemp1).RShape.KEI = GAXstr.RShape.KEI AndAlso
                        GAXArray(Itemp1).RShape.HH = GAXstr.RShape.HH AndAlso
                        GAXArray(Itemp1).RShape.BB = GAXstr.RShape.BB AndAlso
                        GAXArray(Itemp1).RShape.TW = GAXstr.RShape.TW AndAlso
                        GAXArray(Itemp1).RShape.TF = GAXstr.RShape.TF AndAlso
                        GAXArray(Itemp1).RShape.RR = GAXstr.RShape.RR AndAlso
                        GAXArray(Itemp1).RShape.MM = GAXstr.RShape.MM AndAlso
                        GAXArray(Itemp1).LLLS = GAXstr.LLLS AndAlso
                        GAXArray(Itemp1).RLLS = GAXstr.RLLS AndAlso
                        GAXArray(Itemp1).LKbr.e1 = GAXstr.LKbr.e1 AndAlso
                        GAXArray(Itemp1).LKbr.e2 = GAXstr.LKbr.e2 AndAlso
                        GAXArray(Itemp1).CKbr.e1 = GAXstr.CKbr.e1 AndAlso
                        GAXArray(Itemp1).CKbr.e2 = GAXstr.CKbr.e2 AndAlso
                        GAXArray(Itemp1).RKbr.e1 = GAXstr.RKbr.e1 AndAlso
                        GAXArray(Itemp1).RKbr.e2 = GAXstr.RKbr.e2 Then

                        Boolnowsame = True
                        If AppCommon.StbData.ReadFullData = True Then
                            If GAXArray(Itemp1).LTEK.FKEI <> GAXstr.LTEK.FKEI Then Boolnowsame = False
                            If GAXArray(Itemp1).CTEK.FKEI <> GAXstr.CTEK.FKEI Then Boolnowsame = False
                            If GAXArray(Itemp1).RTEK.FKEI <> GAXstr.RTEK.FKEI Then Boolnowsame = False
                            If GAXArray(Itemp1).LTEK.HKEI <> GAXstr.LTEK.HKEI Then Boolnowsame = False
                            If GAXArray(Itemp1).CTEK.HKEI <> GAXstr.CTEK.HKEI Then Boolnowsame = False
                            If GAXArray(Itemp1).RTEK.HKEI <> GAXstr.RTEK.HKEI Then Boolnowsame = False
                        End If
                    End If
                    If Boolnowsame = True Then
                        ' Without isMirrorUse, every girder of this section is linked to the matched
                        ' record. With it, mirrored girders are left for the mirrored pass, which
                        ' links them to the swapped record. GirKIND is set for all girders either
                        ' way.
                        For ijijij = 1 To Anchor_Girder_V      'is case of new input.  Record is found.
                            If isMirrorUse = False Then
                                GirderSecposArray(ijijij).DefSectionNo = Itemp1
                            Else
                                If StbDocument.StbModel.StbMembers.StbGirders(GirderSecposArray(ijijij).STBHaichiInd).isMirror = False Then
                                    GirderSecposArray(ijijij).DefSectionNo = Itemp1
                                End If
                            End If
                            GirderSecposArray(ijijij).GirKIND = GAXstr.KIND
                        Next

                        ' The jump ends this storey's scan at the first match and skips the log
                        ' flush below. A rename message set earlier in the same storey therefore
                        ' stays pending until a later storey flushes it.
                        GoTo esame1
                    End If
                    ' Example: base name "G1" with storey label "2" gives a message pairing the
                    ' old name with the new name "G1a", and a second clash gives "G1b". Chr(97 +
                    ' 25) is "z"; counts past that give characters beyond the alphabet.
                    ConvCommon.ConvLog.SecLog.SecErrorMes = AppCommon.FixedStr.DefKaisouMes() & FUGOMar & FUGOTempName & AppCommon.FixedStr.SeparatorOfBeamAndColumnFugo() & FUGOMar & FUGOTempName & Chr(97 + dimarkk)
                    GAXstr.Fugo = FUGOTempName & Chr(97 + dimarkk)
                    ' The girders take the new name. With isMirrorUse set, mirrored girders keep
                    ' their current name here.
                    For ijijij = 1 To Anchor_Girder_V      'is case of new input.  No Record is found.
                        If isMirrorUse = False Then
                            GirderSecposArray(ijijij).DefFugo = GAXstr.Fugo
                        Else
                            If StbDocument.StbModel.StbMembers.StbGirders(GirderSecposArray(ijijij).STBHaichiInd).isMirror = False Then
                                GirderSecposArray(ijijij).DefFugo = GAXstr.Fugo
                            End If
                        End If
                    Next
                    dimarkk = dimarkk + 1
                End If
            Next Itemp1
            ' At most one log line is written per storey, and the message is cleared so the next
            ' storey starts empty.
            If ConvCommon.ConvLog.SecLog.SecErrorMes <> "" Then
                ConvCommon.ConvLog.AddSecLog(0)
                ConvCommon.ConvLog.SecLog.SecErrorMes = ""
            End If
' The label sits just before Next, so a jump here continues with the next storey.
esame1:
        Next
        ' Example: the only candidate differed and the section was renamed, which leaves the flag
        ' False, so a record is appended under the new name. If the last storey ended on a match,
        ' the flag is True and nothing is appended.
        If Boolnowsame = False Then
            ' BKaiSou is ByRef, so the caller sees the new count and the next section scans this
            ' entry too.
            BKaiSou = BKaiSou + 1
            ' The table grows with ten spare slots at a time. With UBound 5 and a new count of 6
            ' it is resized to 16, so most appends need no resize.
            If UBound(GAXArray) < BKaiSou Then
                ReDim Preserve GAXArray(BKaiSou + 10)
            End If
            ' Each sub-part is built anew field by field, so the stored entry does not hold
            ' GAXstr's own sub-records and the exchanges of the mirrored pass leave it unchanged.
            ' JGFugo is not set in this initializer; only the joint lookup at the end writes it.
            GAXArray(BKaiSou) = New FileFormat.GGGSTAxStructure With {
                .Bkai = AnchorApndx, .Tkai = EndApndx, .Fugo = GAXstr.Fugo, .KIND = GAXstr.KIND, .ST = GAXstr.ST, .TypeRC = GAXstr.TypeRC,
                .LBB = GAXstr.LBB, .LDD = GAXstr.LDD, .CBB = GAXstr.CBB, .CDD = GAXstr.CDD, .RBB = GAXstr.RBB, .RDD = GAXstr.RDD,
                .LLLRC = GAXstr.LLLRC, .RLLRC = GAXstr.RLLRC, .STPS = GAXstr.STPS, .HARD = GAXstr.HARD, .HARK = GAXstr.HARK,
                .SCUTOFF = GAXstr.SCUTOFF, .ECUTOFF = GAXstr.ECUTOFF, .TypeS = GAXstr.TypeS, .LLLS = GAXstr.LLLS, .RLLS = GAXstr.RLLS,
                .LTEK = New FileFormat.GGGSTAxStructure.RGGSTAxMAINTEK With {.FKEI = GAXstr.LTEK.FKEI, .HKEI = GAXstr.LTEK.HKEI, .d1futo = GAXstr.LTEK.d1futo, .d2futo = GAXstr.LTEK.d2futo, .d3futo = GAXstr.LTEK.d3futo, .u1futo = GAXstr.LTEK.u1futo, .u2futo = GAXstr.LTEK.u2futo, .u3futo = GAXstr.LTEK.u3futo, .d1hoso = GAXstr.LTEK.d1hoso, .d2hoso = GAXstr.LTEK.d2hoso, .d3hoso = GAXstr.LTEK.d3hoso, .u1hoso = GAXstr.LTEK.u1hoso, .u2hoso = GAXstr.LTEK.u2hoso, .u3hoso = GAXstr.LTEK.u3hoso},
                .CTEK = New FileFormat.GGGSTAxStructure.RGGSTAxMAINTEK With {.FKEI = GAXstr.CTEK.FKEI, .HKEI = GAXstr.CTEK.HKEI, .d1futo = GAXstr.CTEK.d1futo, .d2futo = GAXstr.CTEK.d2futo, .d3futo = GAXstr.CTEK.d3futo, .u1futo = GAXstr.CTEK.u1futo, .u2futo = GAXstr.CTEK.u2futo, .u3futo = GAXstr.CTEK.u3futo, .d1hoso = GAXstr.CTEK.d1hoso, .d2hoso = GAXstr.CTEK.d2hoso, .d3hoso = GAXstr.CTEK.d3hoso, .u1hoso = GAXstr.CTEK.u1hoso, .u2hoso = GAXstr.CTEK.u2hoso, .u3hoso = GAXstr.CTEK.u3hoso},
                .RTEK = New FileFormat.GGGSTAxStructure.RGGSTAxMAINTEK With {.FKEI = GAXstr.RTEK.FKEI, .HKEI = GAXstr.RTEK.HKEI, .d1futo = GAXstr.RTEK.d1futo, .d2futo = GAXstr.RTEK.d2futo, .d3futo = GAXstr.RTEK.d3futo, .u1futo = GAXstr.RTEK.u1futo, .u2futo = GAXstr.RTEK.u2futo, .u3futo = GAXstr.RTEK.u3futo, .d1hoso = GAXstr.RTEK.d1hoso, .d2hoso = GAXstr.RTEK.d2hoso, .d3hoso = GAXstr.RTEK.d3hoso, .u1hoso = GAXstr.RTEK.u1hoso, .u2hoso = GAXstr.RTEK.u2hoso, .u3hoso = GAXstr.RTEK.u3hoso},
                .LSTP = New FileFormat.GGGSTAxStructure.RGGSTAxSTP With {.KEI = GAXstr.LSTP.KEI, .NUM = GAXstr.LSTP.NUM, .PIT = GAXstr.LSTP.PIT, .TYPS = GAXstr.LSTP.TYPS},
                .CSTP = New FileFormat.GGGSTAxStructure.RGGSTAxSTP With {.KEI = GAXstr.CSTP.KEI, .NUM = GAXstr.CSTP.NUM, .PIT = GAXstr.CSTP.PIT, .TYPS = GAXstr.CSTP.TYPS},
                .RSTP = New FileFormat.GGGSTAxStructure.RGGSTAxSTP With {.KEI = GAXstr.RSTP.KEI, .NUM = GAXstr.RSTP.NUM, .PIT = GAXstr.RSTP.PIT, .TYPS = GAXstr.RSTP.TYPS},
                .LShape = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = GAXstr.LShape.KEI, .HH = GAXstr.LShape.HH, .BB = GAXstr.LShape.BB, .TW = GAXstr.LShape.TW, .TF = GAXstr.LShape.TF, .RR = GAXstr.LShape.RR, .MM = GAXstr.LShape.MM},
                .CShape = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = GAXstr.CShape.KEI, .HH = GAXstr.CShape.HH, .BB = GAXstr.CShape.BB, .TW = GAXstr.CShape.TW, .TF = GAXstr.CShape.TF, .RR = GAXstr.CShape.RR, .MM = GAXstr.CShape.MM},
                .RShape = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = GAXstr.RShape.KEI, .HH = GAXstr.RShape.HH, .BB = GAXstr.RShape.BB, .TW = GAXstr.RShape.TW, .TF = GAXstr.RShape.TF, .RR = GAXstr.RShape.RR, .MM = GAXstr.RShape.MM},
                .LKbr = New FileFormat.GGGSTAxStructure.SGGSTAxKABURI With {.e1 = GAXstr.LKbr.e1, .e2 = GAXstr.LKbr.e2},
                .RKbr = New FileFormat.GGGSTAxStructure.SGGSTAxKABURI With {.e1 = GAXstr.RKbr.e1, .e2 = GAXstr.RKbr.e2},
                .CKbr = New FileFormat.GGGSTAxStructure.SGGSTAxKABURI With {.e1 = GAXstr.CKbr.e1, .e2 = GAXstr.CKbr.e2}}

            ' When isMirrorUse is set, mirrored girders are skipped here, so their number and kind
            ' come only from the mirrored pass.
            For ijijij = 1 To Anchor_Girder_V      'is case of new input.  Record is added.
                If isMirrorUse = False Then
                    GirderSecposArray(ijijij).DefSectionNo = BKaiSou
                    GirderSecposArray(ijijij).GirKIND = GAXstr.KIND
                ElseIf StbDocument.StbModel.StbMembers.StbGirders(GirderSecposArray(ijijij).STBHaichiInd).isMirror = False Then
                    GirderSecposArray(ijijij).DefSectionNo = BKaiSou
                    GirderSecposArray(ijijij).GirKIND = GAXstr.KIND
                End If
            Next
        End If

        ' The mirrored pass works on the same GAXstr after the first record has been stored, which
        ' is why it must come after that append. Both the RC and steel left and right data are
        ' exchanged before a second merge runs against the table.
        If isMirrorUse = True And Boolmirror = True Then
            ' The suffix is added to the final first-pass name, which may already carry a rename
            ' letter.
            GAXstr.Fugo = GAXstr.Fugo & AppCommon.FixedStr.PrefixOfWestern()
            FUGOTempName = GAXstr.Fugo
            CoordTool.SwapValue(GAXstr.LBB, GAXstr.RBB)
            CoordTool.SwapValue(GAXstr.LDD, GAXstr.RDD)
            CoordTool.SwapValue(GAXstr.LTEK.d1futo, GAXstr.RTEK.d1futo)
            CoordTool.SwapValue(GAXstr.LTEK.d2futo, GAXstr.RTEK.d2futo)
            CoordTool.SwapValue(GAXstr.LTEK.d3futo, GAXstr.RTEK.d3futo)
            CoordTool.SwapValue(GAXstr.LTEK.d1hoso, GAXstr.RTEK.d1hoso)
            CoordTool.SwapValue(GAXstr.LTEK.d2hoso, GAXstr.RTEK.d2hoso)
            CoordTool.SwapValue(GAXstr.LTEK.d3hoso, GAXstr.RTEK.d3hoso)
            CoordTool.SwapValue(GAXstr.LTEK.u1futo, GAXstr.RTEK.u1futo)
            CoordTool.SwapValue(GAXstr.LTEK.u2futo, GAXstr.RTEK.u2futo)
            CoordTool.SwapValue(GAXstr.LTEK.u3futo, GAXstr.RTEK.u3futo)
            CoordTool.SwapValue(GAXstr.LTEK.u1hoso, GAXstr.RTEK.u1hoso)
            CoordTool.SwapValue(GAXstr.LTEK.u2hoso, GAXstr.RTEK.u2hoso)
            CoordTool.SwapValue(GAXstr.LTEK.u3hoso, GAXstr.RTEK.u3hoso)

            CoordTool.SwapValue(GAXstr.LSTP.PIT, GAXstr.RSTP.PIT)
            CoordTool.SwapValue(GAXstr.LSTP.NUM, GAXstr.RSTP.NUM)
            CoordTool.SwapValue(GAXstr.LLLRC, GAXstr.RLLRC)
            If AppCommon.StbData.ReadFullData = True Then
                CoordTool.SwapValue(GAXstr.LTEK.FKEI, GAXstr.RTEK.FKEI)
                CoordTool.SwapValue(GAXstr.LTEK.HKEI, GAXstr.RTEK.HKEI)
            End If
            CoordTool.SwapValue(GAXstr.LShape.KEI, GAXstr.RShape.KEI)
            CoordTool.SwapValue(GAXstr.LShape.HH, GAXstr.RShape.HH)
            CoordTool.SwapValue(GAXstr.LShape.BB, GAXstr.RShape.BB)
            CoordTool.SwapValue(GAXstr.LShape.TW, GAXstr.RShape.TW)
            CoordTool.SwapValue(GAXstr.LShape.TF, GAXstr.RShape.TF)
            CoordTool.SwapValue(GAXstr.LShape.RR, GAXstr.RShape.RR)
            CoordTool.SwapValue(GAXstr.LShape.MM, GAXstr.RShape.MM)

            CoordTool.SwapValue(GAXstr.LLLS, GAXstr.RLLS)

            ' Only e2 of the cover is exchanged; e1 holds the same level at every position.
            CoordTool.SwapValue(GAXstr.LKbr.e2, GAXstr.RKbr.e2)
            Boolnowsame = False
            ' Resetting the counter lets the mirrored name start its letters at "a".
            dimarkk = 0
            ' Same storey scan as in the first pass, against every entry in the table, including
            ' one the first pass may just have appended. That entry lacks the mirrored suffix, so
            ' it is a candidate only if the names happen to coincide.
            For JtemInd = AnchorApndx To EndApndx
                For Itemp1 = 1 To BKaiSou
                    If GAXArray(Itemp1).Fugo = GAXstr.Fugo And (GAXArray(Itemp1).Bkai <= JtemInd And JtemInd <= GAXArray(Itemp1).Tkai) Then
                        Boolnowsame = False
                        If GAXArray(Itemp1).KIND = GAXstr.KIND AndAlso
                            GAXArray(Itemp1).ST = GAXstr.ST AndAlso
                            GAXArray(Itemp1).TypeRC = GAXstr.TypeRC AndAlso
                            GAXArray(Itemp1).LBB = GAXstr.LBB AndAlso
                            GAXArray(Itemp1).LDD = GAXstr.LDD AndAlso
                            GAXArray(Itemp1).CBB = GAXstr.CBB AndAlso
                            GAXArray(Itemp1).CDD = GAXstr.CDD AndAlso
                            GAXArray(Itemp1).RBB = GAXstr.RBB AndAlso
                            GAXArray(Itemp1).RDD = GAXstr.RDD AndAlso
                            GAXArray(Itemp1).LLLRC = GAXstr.LLLRC AndAlso
                            GAXArray(Itemp1).RLLRC = GAXstr.RLLRC AndAlso
                            GAXArray(Itemp1).SCUTOFF = GAXstr.SCUTOFF AndAlso
                            GAXArray(Itemp1).ECUTOFF = GAXstr.ECUTOFF AndAlso
                            GAXArray(Itemp1).LTEK.FKEI = GAXstr.LTEK.FKEI AndAlso
                            GAXArray(Itemp1).LTEK.HKEI = GAXstr.LTEK.HKEI AndAlso
                            GAXArray(Itemp1).LTEK.d1futo = GAXstr.LTEK.d1futo AndAlso
                            GAXArray(Itemp1).LTEK.d2futo = GAXstr.LTEK.d2futo AndAlso
                            GAXArray(Itemp1).LTEK.d3futo = GAXstr.LTEK.d3futo AndAlso
                            GAXArray(Itemp1).LTEK.u1futo = GAXstr.LTEK.u1futo AndAlso
                            GAXArray(Itemp1).LTEK.u2futo = GAXstr.LTEK.u2futo AndAlso
                            GAXArray(Itemp1).LTEK.u3futo = GAXstr.LTEK.u3futo AndAlso
                            GAXArray(Itemp1).LTEK.d1hoso = GAXstr.LTEK.d1hoso AndAlso
                            GAXArray(Itemp1).LTEK.d2hoso = GAXstr.LTEK.d2hoso AndAlso
                            GAXArray(Itemp1).LTEK.d3hoso = GAXstr.LTEK.d3hoso AndAlso
                            GAXArray(Itemp1).LTEK.u1hoso = GAXstr.LTEK.u1hoso AndAlso
                            GAXArray(Itemp1).LTEK.u2hoso = GAXstr.LTEK.u2hoso AndAlso
                            GAXArray(Itemp1).LTEK.u3hoso = GAXstr.LTEK.u3hoso AndAlso
                            GAXArray(Itemp1).LSTP.KEI = GAXstr.LSTP.KEI AndAlso
                            GAXArray(Itemp1).LSTP.NUM = GAXstr.LSTP.NUM AndAlso
                            GAXArray(Itemp1).LSTP.TYPS = GAXstr.LSTP.TYPS AndAlso
                            GAXArray(Itemp1).LSTP.PIT = GAXstr.LSTP.PIT AndAlso
                            GAXArray(Itemp1).CTEK.FKEI = GAXstr.CTEK.FKEI AndAlso
                            GAXArray(Itemp1).CTEK.HKEI = GAXstr.CTEK.HKEI AndAlso
                            GAXArray(Itemp1).CTEK.d1futo = GAXstr.CTEK.d1futo AndAlso
                            GAXArray(Itemp1).CTEK.d2futo = GAXstr.CTEK.d2futo AndAlso
                            GAXArray(Itemp1).CTEK.d3futo = GAXstr.CTEK.d3futo AndAlso
                            GAXArray(Itemp1).CTEK.u1futo = GAXstr.CTEK.u1futo AndAlso
                            GAXArray(Itemp1).CTEK.u2futo = GAXstr.CTEK.u2futo AndAlso
                            GAXArray(Itemp1).CTEK.u3futo = GAXstr.CTEK.u3futo AndAlso
                            GAXArray(Itemp1).CTEK.d1hoso = GAXstr.CTEK.d1hoso AndAlso
                            GAXArray(Itemp1).CTEK.d2hoso = GAXstr.CTEK.d2hoso AndAlso
                            GAXArray(Itemp1).CTEK.d3hoso = GAXstr.CTEK.d3hoso AndAlso
                            GAXArray(Itemp1).CTEK.u1hoso = GAXstr.CTEK.u1hoso AndAlso
                            GAXArray(Itemp1).CTEK.u2hoso = GAXstr.CTEK.u2hoso AndAlso
                            GAXArray(Itemp1).CTEK.u3hoso = GAXstr.CTEK.u3hoso AndAlso
                            GAXArray(Itemp1).CSTP.KEI = GAXstr.CSTP.KEI AndAlso
                            GAXArray(Itemp1).CSTP.NUM = GAXstr.CSTP.NUM AndAlso
                            GAXArray(Itemp1).CSTP.TYPS = GAXstr.CSTP.TYPS AndAlso
                            GAXArray(Itemp1).CSTP.PIT = GAXstr.CSTP.PIT AndAlso
                            GAXArray(Itemp1).RTEK.FKEI = GAXstr.RTEK.FKEI AndAlso
                            GAXArray(Itemp1).RTEK.HKEI = GAXstr.RTEK.HKEI AndAlso
                            GAXArray(Itemp1).RTEK.d1futo = GAXstr.RTEK.d1futo AndAlso
                            GAXArray(Itemp1).RTEK.d2futo = GAXstr.RTEK.d2futo AndAlso
                            GAXArray(Itemp1).RTEK.d3futo = GAXstr.RTEK.d3futo AndAlso
                            GAXArray(Itemp1).RTEK.u1futo = GAXstr.RTEK.u1futo AndAlso
                            GAXArray(Itemp1).RTEK.u2futo = GAXstr.RTEK.u2futo AndAlso
                            GAXArray(Itemp1).RTEK.u3futo = GAXstr.RTEK.u3futo AndAlso
                            GAXArray(Itemp1).RTEK.d1hoso = GAXstr.RTEK.d1hoso AndAlso
                            GAXArray(Itemp1).RTEK.d2hoso = GAXstr.RTEK.d2hoso AndAlso
                            GAXArray(Itemp1).RTEK.d3hoso = GAXstr.RTEK.d3hoso AndAlso
                            GAXArray(Itemp1).RTEK.u1hoso = GAXstr.RTEK.u1hoso AndAlso
                            GAXArray(Itemp1).RTEK.u2hoso = GAXstr.RTEK.u2hoso AndAlso
                            GAXArray(Itemp1).RTEK.u3hoso = GAXstr.RTEK.u3hoso AndAlso
                            GAXArray(Itemp1).RSTP.KEI = GAXstr.RSTP.KEI AndAlso
                            GAXArray(Itemp1).RSTP.NUM = GAXstr.RSTP.NUM AndAlso
                            GAXArray(Itemp1).RSTP.TYPS = GAXstr.RSTP.TYPS AndAlso
                            GAXArray(Itemp1).RSTP.PIT = GAXstr.RSTP.PIT AndAlso
                            GAXArray(Itemp1).STPS = GAXstr.STPS AndAlso
                            GAXArray(Itemp1).HARD = GAXstr.HARD AndAlso
                            GAXArray(Itemp1).HARK = GAXstr.HARK AndAlso
                            GAXArray(Itemp1).TypeS = GAXstr.TypeS AndAlso
                            GAXArray(Itemp1).LShape.KEI = GAXstr.LShape.KEI AndAlso
                            GAXArray(Itemp1).LShape.HH = GAXstr.LShape.HH AndAlso
                            GAXArray(Itemp1).LShape.BB = GAXstr.LShape.BB AndAlso
                            GAXArray(Itemp1).LShape.TW = GAXstr.LShape.TW AndAlso
                            GAXArray(Itemp1).LShape.TF = GAXstr.LShape.TF AndAlso
                            GAXArray(Itemp1).LShape.RR = GAXstr.LShape.RR AndAlso
                            GAXArray(Itemp1).LShape.MM = GAXstr.LShape.MM AndAlso
                            GAXArray(Itemp1).CShape.KEI = GAXstr.CShape.KEI AndAlso
                            GAXArray(Itemp1).CShape.HH = GAXstr.CShape.HH AndAlso
                            GAXArray(Itemp1).CShape.BB = GAXstr.CShape.BB AndAlso
                            GAXArray(Itemp1).CShape.TW = GAXstr.CShape.TW AndAlso
                            GAXArray(Itemp1).CShape.TF = GAXstr.CShape.TF AndAlso
                            GAXArray(Itemp1).CShape.RR = GAXstr.CShape.RR AndAlso
                            GAXArray(Itemp1).CShape.MM = GAXstr.CShape.MM AndAlso
                            GAXArray(Itemp1).RShape.KEI = GAXstr.RShape.KEI AndAlso
                            GAXArray(Itemp1).RShape.HH = GAXstr.RShape.HH AndAlso
                            GAXArray(Itemp1).RShape.BB = GAXstr.RShape.BB AndAlso
                            GAXArray(Itemp1).RShape.TW = GAXstr.RShape.TW AndAlso
                            GAXArray(Itemp1).RShape.TF = GAXstr.RShape.TF AndAlso
                            GAXArray(Itemp1).RShape.RR = GAXstr.RShape.RR AndAlso
                            GAXArray(Itemp1).RShape.MM = GAXstr.RShape.MM AndAlso
                            GAXArray(Itemp1).LLLS = GAXstr.LLLS AndAlso
                            GAXArray(Itemp1).RLLS = GAXstr.RLLS AndAlso
                            GAXArray(Itemp1).LKbr.e1 = GAXstr.LKbr.e1 AndAlso
                            GAXArray(Itemp1).LKbr.e2 = GAXstr.LKbr.e2 AndAlso
                            GAXArray(Itemp1).CKbr.e1 = GAXstr.CKbr.e1 AndAlso
                            GAXArray(Itemp1).CKbr.e2 = GAXstr.CKbr.e2 AndAlso
                            GAXArray(Itemp1).RKbr.e1 = GAXstr.RKbr.e1 AndAlso
                            GAXArray(Itemp1).RKbr.e2 = GAXstr.RKbr.e2 Then
                            Boolnowsame = True
                        End If
                        If Boolnowsame = True Then
                            ' Only mirrored girders get the entry number and the mirrored name
                            ' here, while every linked girder's GirKIND is set to this KIND.
                            For ijijij = 1 To Anchor_Girder_V        'is case of left/right mirror input. Record is found.
                                If StbDocument.StbModel.StbMembers.StbGirders(GirderSecposArray(ijijij).STBHaichiInd).isMirror = True Then
                                    GirderSecposArray(ijijij).DefSectionNo = Itemp1
                                    GirderSecposArray(ijijij).DefFugo = GAXstr.Fugo
                                End If
                                GirderSecposArray(ijijij).GirKIND = GAXstr.KIND
                            Next
                            ' As in the first pass, the jump ends this storey's scan and skips its
                            ' log flush.
                            GoTo esame1_2
                        End If
                        ConvCommon.ConvLog.SecLog.SecErrorMes = AppCommon.FixedStr.DefKaisouMes() & FUGOMar & FUGOTempName & AppCommon.FixedStr.SeparatorOfBeamAndColumnFugo() & FUGOMar & FUGOTempName & Chr(97 + dimarkk)
                        ' Letters follow the mirrored name and carry over from storey to storey.
                        GAXstr.Fugo = FUGOTempName & Chr(97 + dimarkk)
                        ' isMirrorUse is always set inside this pass, so only mirrored girders
                        ' take the new name.
                        For ijijij = 1 To Anchor_Girder_V      'is case of new input.  No Record is found.
                            If isMirrorUse = False Then
                                GirderSecposArray(ijijij).DefFugo = GAXstr.Fugo
                            Else
                                If StbDocument.StbModel.StbMembers.StbGirders(GirderSecposArray(ijijij).STBHaichiInd).isMirror = True Then
                                    GirderSecposArray(ijijij).DefFugo = GAXstr.Fugo
                                End If
                            End If
                        Next
                        dimarkk = dimarkk + 1
                    End If
                Next Itemp1
                If ConvCommon.ConvLog.SecLog.SecErrorMes <> "" Then
                    ConvCommon.ConvLog.AddSecLog(0)
                    ConvCommon.ConvLog.SecLog.SecErrorMes = ""
                End If
esame1_2:
            Next
            ' The append rule is the same as in the first pass. The new entry holds the exchanged
            ' data and the mirrored name.
            If Boolnowsame = False Then
                BKaiSou = BKaiSou + 1
                If UBound(GAXArray) < BKaiSou Then
                    ReDim Preserve GAXArray(BKaiSou + 10)
                End If
                GAXArray(BKaiSou) = New FileFormat.GGGSTAxStructure With {
                    .Bkai = AnchorApndx, .Tkai = EndApndx, .Fugo = GAXstr.Fugo, .KIND = GAXstr.KIND, .ST = GAXstr.ST, .TypeRC = GAXstr.TypeRC,
                    .LBB = GAXstr.LBB, .LDD = GAXstr.LDD, .CBB = GAXstr.CBB, .CDD = GAXstr.CDD, .RBB = GAXstr.RBB, .RDD = GAXstr.RDD,
                    .LLLRC = GAXstr.LLLRC, .RLLRC = GAXstr.RLLRC, .STPS = GAXstr.STPS, .HARD = GAXstr.HARD, .HARK = GAXstr.HARK,
                    .SCUTOFF = GAXstr.SCUTOFF, .ECUTOFF = GAXstr.ECUTOFF, .TypeS = GAXstr.TypeS, .LLLS = GAXstr.LLLS, .RLLS = GAXstr.RLLS,
                    .LTEK = New FileFormat.GGGSTAxStructure.RGGSTAxMAINTEK With {.FKEI = GAXstr.LTEK.FKEI, .HKEI = GAXstr.LTEK.HKEI, .d1futo = GAXstr.LTEK.d1futo, .d2futo = GAXstr.LTEK.d2futo, .d3futo = GAXstr.LTEK.d3futo, .u1futo = GAXstr.LTEK.u1futo, .u2futo = GAXstr.LTEK.u2futo, .u3futo = GAXstr.LTEK.u3futo, .d1hoso = GAXstr.LTEK.d1hoso, .d2hoso = GAXstr.LTEK.d2hoso, .d3hoso = GAXstr.LTEK.d3hoso, .u1hoso = GAXstr.LTEK.u1hoso, .u2hoso = GAXstr.LTEK.u2hoso, .u3hoso = GAXstr.LTEK.u3hoso},
                    .CTEK = New FileFormat.GGGSTAxStructure.RGGSTAxMAINTEK With {.FKEI = GAXstr.CTEK.FKEI, .HKEI = GAXstr.CTEK.HKEI, .d1futo = GAXstr.CTEK.d1futo, .d2futo = GAXstr.CTEK.d2futo, .d3futo = GAXstr.CTEK.d3futo, .u1futo = GAXstr.CTEK.u1futo, .u2futo = GAXstr.CTEK.u2futo, .u3futo = GAXstr.CTEK.u3futo, .d1hoso = GAXstr.CTEK.d1hoso, .d2hoso = GAXstr.CTEK.d2hoso, .d3hoso = GAXstr.CTEK.d3hoso, .u1hoso = GAXstr.CTEK.u1hoso, .u2hoso = GAXstr.CTEK.u2hoso, .u3hoso = GAXstr.CTEK.u3hoso},
                    .RTEK = New FileFormat.GGGSTAxStructure.RGGSTAxMAINTEK With {.FKEI = GAXstr.RTEK.FKEI, .HKEI = GAXstr.RTEK.HKEI, .d1futo = GAXstr.RTEK.d1futo, .d2futo = GAXstr.RTEK.d2futo, .d3futo = GAXstr.RTEK.d3futo, .u1futo = GAXstr.RTEK.u1futo, .u2futo = GAXstr.RTEK.u2futo, .u3futo = GAXstr.RTEK.u3futo, .d1hoso = GAXstr.RTEK.d1hoso, .d2hoso = GAXstr.RTEK.d2hoso, .d3hoso = GAXstr.RTEK.d3hoso, .u1hoso = GAXstr.RTEK.u1hoso, .u2hoso = GAXstr.RTEK.u2hoso, .u3hoso = GAXstr.RTEK.u3hoso},
                    .LSTP = New FileFormat.GGGSTAxStructure.RGGSTAxSTP With {.KEI = GAXstr.LSTP.KEI, .NUM = GAXstr.LSTP.NUM, .PIT = GAXstr.LSTP.PIT, .TYPS = GAXstr.LSTP.TYPS},
                    .CSTP = New FileFormat.GGGSTAxStructure.RGGSTAxSTP With {.KEI = GAXstr.CSTP.KEI, .NUM = GAXstr.CSTP.NUM, .PIT = GAXstr.CSTP.PIT, .TYPS = GAXstr.CSTP.TYPS},
                    .RSTP = New FileFormat.GGGSTAxStructure.RGGSTAxSTP With {.KEI = GAXstr.RSTP.KEI, .NUM = GAXstr.RSTP.NUM, .PIT = GAXstr.RSTP.PIT, .TYPS = GAXstr.RSTP.TYPS},
                    .LShape = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = GAXstr.LShape.KEI, .HH = GAXstr.LShape.HH, .BB = GAXstr.LShape.BB, .TW = GAXstr.LShape.TW, .TF = GAXstr.LShape.TF, .RR = GAXstr.LShape.RR, .MM = GAXstr.LShape.MM},
                    .CShape = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = GAXstr.CShape.KEI, .HH = GAXstr.CShape.HH, .BB = GAXstr.CShape.BB, .TW = GAXstr.CShape.TW, .TF = GAXstr.CShape.TF, .RR = GAXstr.CShape.RR, .MM = GAXstr.CShape.MM},
                    .RShape = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = GAXstr.RShape.KEI, .HH = GAXstr.RShape.HH, .BB = GAXstr.RShape.BB, .TW = GAXstr.RShape.TW, .TF = GAXstr.RShape.TF, .RR = GAXstr.RShape.RR, .MM = GAXstr.RShape.MM},
                    .LKbr = New FileFormat.GGGSTAxStructure.SGGSTAxKABURI With {.e1 = GAXstr.LKbr.e1, .e2 = GAXstr.LKbr.e2},
                    .RKbr = New FileFormat.GGGSTAxStructure.SGGSTAxKABURI With {.e1 = GAXstr.RKbr.e1, .e2 = GAXstr.RKbr.e2},
                    .CKbr = New FileFormat.GGGSTAxStructure.SGGSTAxKABURI With {.e1 = GAXstr.CKbr.e1, .e2 = GAXstr.CKbr.e2}}
                ' Only mirrored girders are linked to the appended entry, taking its number, kind
                ' and name.
                For ijijij = 1 To Anchor_Girder_V
                    If StbDocument.StbModel.StbMembers.StbGirders(GirderSecposArray(ijijij).STBHaichiInd).isMirror = True Then
                        GirderSecposArray(ijijij).DefSectionNo = BKaiSou
                        GirderSecposArray(ijijij).GirKIND = GAXstr.KIND
                        GirderSecposArray(ijijij).DefFugo = GAXstr.Fugo
                    End If
                Next
            End If
        End If

        ' The joint name lookup runs only when the development flag is set, JointKey is positive
        ' and beamJointIds has entries past index 0. beamJointIds and JobData.GJTSTA are read with the same
        ' index, so the two must stay aligned. The name is written to the entry at index BKaiSou,
        ' the most recently appended record.
        If BasicTool.DevelopmentFlag.ColGirJointSTA AndAlso JointKey > 0 AndAlso UBound(beamJointIds) > 0 Then '梁柱接合
            ' Index 0 of beamJointIds is not searched. The first equal key wins, and the matching
            ' Fugo from JobData.GJTSTA is stored.
            For XhInd = 1 To UBound(beamJointIds)
                If JointKey = beamJointIds(XhInd) Then
                    GAXArray(BKaiSou).JGFugo = JobData.GJTSTA(XhInd).Fugo
                    Exit For
                End If
            Next
        End If

        ' This copies the links into the shared ConvData.gGirPos table, which is 1-based, while
        ' STBHaichiInd is 0-based. Example: the girder at STBHaichiInd 4 is written to
        ' ConvData.gGirPos(5). Girders not placed with this section are left untouched, and DefST
        ' is set to 3 for every girder linked here.
        If StbDocument.StbModel.StbMembers.StbGirders IsNot Nothing Then
            ' For each model girder every linked entry is checked. If a girder appeared twice
            ' among the links, it would be written twice and the later entry would win.
            For GirderInd = 1 To StbDocument.StbModel.StbMembers.StbGirders.Count
                For ijijij = 1 To Anchor_Girder_V
                    If GirderInd - 1 = GirderSecposArray(ijijij).STBHaichiInd Then
                        ' Only these six fields are written; every other field of the shared entry
                        ' keeps its value.
                        ConvData.gGirPos(GirderInd).STBHaichiInd = GirderSecposArray(ijijij).STBHaichiInd
                        ConvData.gGirPos(GirderInd).STBSectionID = GirderSecposArray(ijijij).STBSectionID
                        ConvData.gGirPos(GirderInd).DefFugo = GirderSecposArray(ijijij).DefFugo
                        ' DefSectionNo is a 1-based index into GAXArray, taken from Itemp1 or
                        ' BKaiSou in the merge passes above.
                        ConvData.gGirPos(GirderInd).DefSectionNo = GirderSecposArray(ijijij).DefSectionNo
                        ConvData.gGirPos(GirderInd).DefST = 3
                        ConvData.gGirPos(GirderInd).GirKIND = GirderSecposArray(ijijij).GirKIND
                    End If
                Next
            Next
        End If
    End Sub
End Module
