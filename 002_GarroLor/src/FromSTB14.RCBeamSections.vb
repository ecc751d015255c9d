' Converts one reinforced-concrete beam section from StbModel into the program's section table, in
' a single pass through xp. Source fields from StbModel.StbSections and the links found by
' CollectColumnsOfSection fill a working record sec. That record is then classified by zone layout
' and kind, renamed when needed, and either matched to an existing entry or appended to the
' caller's sections array. The resulting section number, name and kind are then written back to
' the placed beams in ConvData.gGirPos. Along the way it also reads or writes StbModel,
' JobData.Nspz, isMirrorUse and ConvCommon.ConvLog.SecLog. The duplicate search looks only at
' entries 1 to sectionCount already present, so a later call can reuse entries appended by earlier
' calls when the same array and count are passed back in.
Option Strict Off
Option Explicit On
Imports NCalcSample
Imports GarroLor.FileFormat
Imports GarroLor.CoordTool
Imports STBDefNamesClass
Imports STBDefDimConvClass
Imports STBDefSectClass
Imports STBLib16
Imports GarroLor.SCTool
Imports SBIMtool

Partial Public Module FromSTB14
    ''' <summary>
    ''' Builds one program section from RC beam section beamNo (1-based, so entry beamNo - 1 of
    ''' StbSecBeams_RC) with ST set to stNo. It then either reuses an identical entry in sections or
    ''' appends a new one. sections is used from index 1 to sectionCount, and one call can append up
    ''' to two entries when a reversed copy is needed. Every linked placed beam receives its section
    ''' number, name and kind, and the results are copied into ConvData.gGirPos at the end.
    ''' </summary>
    Private Sub xp(ByRef sections() As GGGSTAxStructure, ByRef sectionCount As Integer, ByVal stNo As Integer, ByVal beamNo As Integer)
        ' renumber starts True and no statement in this method changes it, so the later xk call
        ' depends only on ab.b.zq.
        Dim renumber As Boolean = True
        ' matched is reused by several separate tests: the τ end check, each candidate in the
        ' first name search, and each candidate in the reversed search. Each use resets it before
        ' testing.
        Dim matched As Boolean = False
        ' After CollectColumnsOfSection, beamLinks is read from index 1 to linkCount; index 0 of
        ' this array is never read in this method.
        Dim beamLinks As ConvData.GirPosInfo() = {New ConvData.GirPosInfo}
        ' Every field of sec other than ST starts at its default and is filled in step by step
        ' below. It reaches the caller's array only as a field-by-field copy at the append.
        Dim sec As New GGGSTAxStructure With {.ST = stNo}

        'StbModel.StbSecBeams(d).Idの梁断面に紐付く鉄筋コンクリート梁断面(STBSecRC_BEAM)を検索する 'Indexを取得
        Dim startFloor As Integer
        Dim endFloor As Integer
        Dim linkCount As Integer
        Dim isDefaultFugo As Boolean = False
        Dim checkPrefix As Boolean = False
        ' The source isCanti flag is only the starting value; a default-named section can also be
        ' switched to cantilever later by its name prefix.
        Dim isCantilever As Boolean = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).isCanti

        'e_STBSecRC_BEAM(汎用IO)の梁断面に紐付くkk_STBSecRC_BEAM(ZALNONEX)のIndexをX(d)に設定する
        CollectColumnsOfSection(StbModel.StbSections.StbSecBeams_RC(beamNo - 1).id, startFloor, endFloor, linkCount, beamLinks, isDefaultFugo, checkPrefix)

        ' From here on the method relies on the values of startFloor, endFloor, linkCount,
        ' beamLinks, isDefaultFugo and checkPrefix after the CollectColumnsOfSection call.
        Dim upperName As String
        ' With no linked placed beam, a section is still built only when kind_beam equals
        ' ab.di.aqf, using floors taken from the floor text; any other kind jumps to SkipBeam, so
        ' nothing is appended and no placed beam changes. In the built case every link loop below
        ' runs zero times, so the appended entry is assigned to no beam.
        If linkCount <= 0 Then
            If StbModel.StbSections.StbSecBeams_RC(beamNo - 1).kind_beam = ab.di.aqf Then
                ' An empty floor text spans the whole model: startFloor becomes 1 and endFloor
                ' JobData.Nspz + 1, for example 6 when Nspz is 5.
                If StbModel.StbSections.StbSecBeams_RC(beamNo - 1).floor = "" Then
                    '床(階)が指定されていない　床(階)をStbDataの最下階と最上階とする
                    startFloor = 1
                    endFloor = JobData.Nspz + 1
                Else
                    ' If no story matches, startFloor and endFloor keep the values left in them by
                    ' the earlier CollectColumnsOfSection call.
                    For storyNo As Integer = 0 To StbModel.StbStories.StbStory.Count - 1
                        ' Each story is tested both by number and by name, and the first story in
                        ' list order that passes either test wins, giving a single-story range.
                        ' Val reads leading digits, so a floor text "3F" passes the number test at
                        ' storyNo 2. A text such as "RF" gives 0 and can pass only the name test.
                        If Val(StbModel.StbSections.StbSecBeams_RC(beamNo - 1).floor) = storyNo + 1 Or StbModel.StbStories.StbStory(storyNo).name = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).floor Then
                            startFloor = storyNo + 1
                            endFloor = startFloor
                            Exit For
                        End If
                    Next
                End If
            Else
                GoTo SkipBeam
            End If
        End If
        ' upperName serves only the prefix comparisons below; sec.Fugo is built from the name in
        ' its original case.
        upperName = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).name.ToUpper

        ' The prefix test below runs only when checkPrefix is set and the section is not already
        ' marked default-named. With both flags set, checkPrefix is cleared, which also changes
        ' the value later passed to xk.
        If checkPrefix And isDefaultFugo Then
            checkPrefix = False
        End If

        If checkPrefix = True Then
            ' Each length guard makes sure the name has at least as many characters as the prefix
            ' being compared. A match sets isDefaultFugo and clears checkPrefix, and the
            ' three-character test still runs after the two-character one has matched.
            If Len(upperName) >= 2 Then
                If Left(upperName, 2) = ab.di.aiq Then
                    isDefaultFugo = True
                    checkPrefix = False
                End If
            End If
            If Len(upperName) >= 3 Then
                If Left(upperName, 3) = ab.di.º Or Left(upperName, 3) = ab.di.aql Then
                    isDefaultFugo = True
                    checkPrefix = False
                End If
            End If
        End If

        ' For default-named sections not flagged cantilever in the source, the same
        ' three-character prefixes also mark the section cantilever. A name that became
        ' default-named through those prefixes is therefore always cantilever as well.
        If isDefaultFugo And Not StbModel.StbSections.StbSecBeams_RC(beamNo - 1).isCanti Then
            If Len(upperName) >= 3 Then
                If Left(upperName, 3) = ab.di.º Or Left(upperName, 3) = ab.di.aql Then
                    isCantilever = True
                End If
            End If
        End If

        Dim floorName As String = Trim(StbModel.StbSections.StbSecBeams_RC(beamNo - 1).floor)

        '始端と終端の対象階のINDEXを求める
        '符号を探して次が  - の時は最初の方がおおい

        Dim bottomFloor As Integer
        Dim topFloor As Integer

        ' The values bottomFloor and topFloor hold after hantei become Bkai and Tkai, and
        ' bottomFloor is also passed to chizu4 when forming the name.
        hantei(ab.di.ans, startFloor, endFloor, bottomFloor, topFloor)

        sec.Bkai = bottomFloor
        sec.Tkai = topFloor
        sec.Fugo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).name
        ' The chizu4 result replaces the plain source name just assigned. Every later naming step
        ' starts from this value: ab.b.aat, the ab.di.ait prefix, xk, the letter suffixes and the
        ' reversed suffix.
        sec.Fugo = chizu4(StbModel.StbSections.StbSecBeams_RC(beamNo - 1).name, bottomFloor)

        Dim hasMirror As Boolean = False
        ' Mirrored placements matter only when isMirrorUse is set. One mirrored link is enough to build a
        ' reversed copy after the main section.
        If isMirrorUse Then
            'カットバック仕様の時
            For linkNo As Integer = 1 To linkCount
                ' STBHaichiInd is used directly as a 0-based index into StbBeams, here and in
                ' every later isMirror test.
                If StbModel.StbMembers.StbBeams(beamLinks(linkNo).STBHaichiInd).isMirror = True Then
                    hasMirror = True
                    Exit For
                End If
            Next
        End If

        Dim outFlagA As Boolean
        Dim outFlagB As Boolean
        ' xm is handed sec, the links and beamNo before any bar data is filled. Right after this
        ' call LTEK, CTEK and RTEK are replaced with new records, so any bar data those three held
        ' before is dropped, while other fields of sec are kept. TypeRC is not assigned in this
        ' method before its first test below.
        xm(sec, outFlagA, outFlagB, beamNo, beamLinks, linkCount, True)

        '終端を求める
        sec.CTEK = New GGGSTAxStructure.RGGSTAxMAINTEK
        sec.LTEK = New GGGSTAxStructure.RGGSTAxMAINTEK
        sec.RTEK = New GGGSTAxStructure.RGGSTAxMAINTEK
        '拾い・符号などが決定　径・本数を求める
        '--------------------------------------------------------------------------
        '梁主筋径
        sec.CTEK.FKEI = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).D_reinforcement_main
        '梁副筋径
        sec.CTEK.HKEI = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).D_reinforcement_2nd_main
        '梁スラブ上端筋径
        sec.LTEK.FKEI = sec.CTEK.FKEI
        '梁スラブ下端筋径
        sec.LTEK.HKEI = sec.CTEK.HKEI
        '梁腰筋径
        sec.RTEK.FKEI = sec.CTEK.FKEI
        '梁腰筋径
        sec.RTEK.HKEI = sec.CTEK.HKEI
        ' Stirrup records are also created fresh. One stirrup diameter serves all three zones, and
        ' the main and secondary diameters were copied from the center record to both ends just
        ' above. Within one section the zones can therefore differ only in bar counts and in
        ' stirrup pitch, number and type.
        sec.CSTP = New GGGSTAxStructure.RGGSTAxSTP
        sec.LSTP = New GGGSTAxStructure.RGGSTAxSTP
        sec.RSTP = New GGGSTAxStructure.RGGSTAxSTP
        '梁スターラップ　Dです

        sec.CSTP.KEI = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).D_stirrup
        sec.LSTP.KEI = sec.CSTP.KEI
        sec.RSTP.KEI = sec.CSTP.KEI
        '強度 strength_stirrup
        Dim strength_stirrup As String = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).strength_stirrup

        ' A strength label is added only when strength_stirrup and the diameter text are both
        ' non-empty and ab.b.aau returns a non-empty result R; the diameter K then becomes R
        ' followed by K in all three zones. The label thus becomes part of KEI, so sections whose
        ' labels differ never match in the searches below.
        If strength_stirrup <> "" Then
            Dim kei As String = sec.CSTP.KEI
            Dim str_strength_stirrup As String = ""
            If kei <> "" Then
                str_strength_stirrup = ab.b.aau(strength_stirrup, kei)
            End If
            If str_strength_stirrup <> "" Then
                sec.CSTP.KEI = str_strength_stirrup & kei
                sec.LSTP.KEI = sec.CSTP.KEI
                sec.RSTP.KEI = sec.CSTP.KEI
            End If
        End If

        '腹筋径　があれば確認します
        sec.HARK = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).D_reinforcement_web


        'センター区間があれば埋める　なければ複製
        '本長　複　別　とある

        If StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement IsNot Nothing Then
            'StbDataの同一区間配筋がある時

            If StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section IsNot Nothing Then
                '梁全主筋　上端が三段まである
                '梁上端筋1段筋本数
                sec.CTEK.d1futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_bottom_1st
                '梁上端筋2段筋本数
                sec.CTEK.d2futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_bottom_2nd
                '梁上端筋3段筋本数
                sec.CTEK.d3futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_bottom_3rd

                '梁上端筋副筋分1段筋本数
                sec.CTEK.d1hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_bottom_1st
                '梁上端筋副筋分2段筋本数
                sec.CTEK.d2hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_bottom_2nd
                '梁上端筋副筋分3段筋本数
                sec.CTEK.d3hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_bottom_3rd

                '梁下端筋1段筋本数
                sec.CTEK.u1futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_top_1st
                '梁下端筋2段筋本数
                sec.CTEK.u2futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_top_2nd
                '梁下端筋3段筋本数
                sec.CTEK.u3futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_top_3rd

                '梁下端筋副筋分1段筋本数
                sec.CTEK.u1hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_top_1st
                '梁下端筋副筋分2段筋本数
                sec.CTEK.u2hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_top_2nd
                '梁下端筋副筋分3段筋本数
                sec.CTEK.u3hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_top_3rd

                '梁スターラップ　ピッチと本数
                sec.CSTP.PIT = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.pitch_stirrup
                sec.CSTP.NUM = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_stirrup

                ' The spiral flag is read only from the same-section data and written only to
                ' CSTP.TYPS, from which both ends copy it just below. The zoned layouts below
                ' never read a stirrup type from the source.
                If StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.isSpiral_stirrup = True Then
                    sec.CSTP.TYPS = ab.di.Β
                End If

                ' Half of count_web is kept, e.g. 4 web bars give HARD 2. The / operator divides
                ' as floating point, so an odd count such as 3 yields 1.5 before it is stored in
                ' HARD.
                sec.HARD = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_web / 2

                ' Copying the center counts and stirrups to both ends gives a uniform beam
                ' identical L, C and R records. The zoned blocks below overwrite them when their
                ' data is also present.
                sec.LTEK.d1futo = sec.CTEK.d1futo
                sec.LTEK.d2futo = sec.CTEK.d2futo
                sec.LTEK.d3futo = sec.CTEK.d3futo
                sec.LTEK.d1hoso = sec.CTEK.d1hoso
                sec.LTEK.d2hoso = sec.CTEK.d2hoso
                sec.LTEK.d3hoso = sec.CTEK.d3hoso
                sec.LTEK.u1futo = sec.CTEK.u1futo
                sec.LTEK.u2futo = sec.CTEK.u2futo
                sec.LTEK.u3futo = sec.CTEK.u3futo
                sec.LTEK.u1hoso = sec.CTEK.u1hoso
                sec.LTEK.u2hoso = sec.CTEK.u2hoso
                sec.LTEK.u3hoso = sec.CTEK.u3hoso

                sec.LSTP.PIT = sec.CSTP.PIT
                sec.LSTP.NUM = sec.CSTP.NUM
                sec.LSTP.TYPS = sec.CSTP.TYPS

                sec.RTEK.d1futo = sec.CTEK.d1futo
                sec.RTEK.d2futo = sec.CTEK.d2futo
                sec.RTEK.d3futo = sec.CTEK.d3futo
                sec.RTEK.d1hoso = sec.CTEK.d1hoso
                sec.RTEK.d2hoso = sec.CTEK.d2hoso
                sec.RTEK.d3hoso = sec.CTEK.d3hoso
                sec.RTEK.u1futo = sec.CTEK.u1futo
                sec.RTEK.u2futo = sec.CTEK.u2futo
                sec.RTEK.u3futo = sec.CTEK.u3futo
                sec.RTEK.u1hoso = sec.CTEK.u1hoso
                sec.RTEK.u2hoso = sec.CTEK.u2hoso
                sec.RTEK.u3hoso = sec.CTEK.u3hoso

                sec.RSTP.PIT = sec.CSTP.PIT
                sec.RSTP.NUM = sec.CSTP.NUM
                sec.RSTP.TYPS = sec.CSTP.TYPS
            End If

            ' Entries are routed by pos: ab.di.aqj fills the left zone, ab.di.aoi the center and
            ' ab.di.aqk the right; an entry with any other pos changes only HARD. Entries are
            ' applied in list order, so a later entry for the same pos overwrites an earlier one.
            If StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section IsNot Nothing Then

                ' edgePitch keeps the last positive stirrup pitch seen in an ab.di.aqj entry, and
                ' a center or right entry with pitch 0 takes it, but only if that aqj entry came
                ' earlier in the list. Example: aqj with pitch 100 followed by aoi with pitch 0
                ' gives CSTP.PIT 100. With aoi listed first, CSTP.PIT stays 0.
                Dim edgePitch As Double = 0
                For barNo As Integer = 0 To StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section.Count - 1
                    Dim position As String = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).pos
                    Select Case position
                        Case ab.di.aqj
                            ' In all three layouts the d fields take the source
                            ' count_main_bottom_* values and the u fields take count_main_top_*.
                            ' The hoso fields follow the same split using the count_2nd_main_*
                            ' values.
                            sec.LTEK.d1futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_main_bottom_1st
                            '梁上端筋2段筋本数
                            sec.LTEK.d2futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_main_bottom_2nd
                            '梁上端筋3段筋本数
                            sec.LTEK.d3futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_main_bottom_3rd

                            '梁上端筋副筋分1段筋本数
                            sec.LTEK.d1hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_2nd_main_bottom_1st
                            '梁上端筋副筋分2段筋本数
                            sec.LTEK.d2hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_2nd_main_bottom_2nd
                            '梁上端筋副筋分3段筋本数
                            sec.LTEK.d3hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_2nd_main_bottom_3rd

                            '梁下端筋1段筋本数
                            sec.LTEK.u1futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_main_top_1st
                            '梁下端筋2段筋本数
                            sec.LTEK.u2futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_main_top_2nd
                            '梁下端筋3段筋本数
                            sec.LTEK.u3futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_main_top_3rd

                            '梁下端筋副筋分1段筋本数
                            sec.LTEK.u1hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_2nd_main_top_1st
                            '梁下端筋副筋分2段筋本数
                            sec.LTEK.u2hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_2nd_main_top_2nd
                            '梁下端筋副筋分3段筋本数
                            sec.LTEK.u3hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_2nd_main_top_3rd

                            sec.LSTP.PIT = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).pitch_stirrup
                            sec.LSTP.NUM = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_stirrup

                            ' Only a positive pitch updates edgePitch, so a later aqj entry with
                            ' pitch 0 does not clear a pitch remembered earlier.
                            If StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).pitch_stirrup > 0 Then
                                edgePitch = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).pitch_stirrup

                            End If
                        Case ab.di.aoi
                            '梁上端筋1段筋本数
                            sec.CTEK.d1futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_main_bottom_1st
                            '梁上端筋2段筋本数
                            sec.CTEK.d2futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_main_bottom_2nd
                            '梁上端筋3段筋本数
                            sec.CTEK.d3futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_main_bottom_3rd

                            '梁上端筋副筋分1段筋本数
                            sec.CTEK.d1hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_2nd_main_bottom_1st
                            '梁上端筋副筋分2段筋本数
                            sec.CTEK.d2hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_2nd_main_bottom_2nd
                            '梁上端筋副筋分3段筋本数
                            sec.CTEK.d3hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_2nd_main_bottom_3rd

                            '梁下端筋1段筋本数
                            sec.CTEK.u1futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_main_top_1st
                            '梁下端筋2段筋本数
                            sec.CTEK.u2futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_main_top_2nd
                            '梁下端筋3段筋本数
                            sec.CTEK.u3futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_main_top_3rd

                            '梁下端筋副筋分1段筋本数
                            sec.CTEK.u1hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_2nd_main_top_1st
                            '梁下端筋副筋分2段筋本数
                            sec.CTEK.u2hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_2nd_main_top_2nd
                            '梁下端筋副筋分3段筋本数
                            sec.CTEK.u3hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_2nd_main_top_3rd

                            '梁スターラップ　ピッチと本数
                            sec.CSTP.PIT = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).pitch_stirrup
                            sec.CSTP.NUM = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_stirrup
                            ' A zero center pitch borrows the remembered end pitch, while a
                            ' nonzero pitch from the entry is kept; the stirrup count is never
                            ' borrowed.
                            If sec.CSTP.PIT = 0 And edgePitch > 0 Then
                                sec.CSTP.PIT = edgePitch
                            End If

                        Case ab.di.aqk
                            '梁上端筋1段筋本数
                            sec.RTEK.d1futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_main_bottom_1st
                            '梁上端筋2段筋本数
                            sec.RTEK.d2futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_main_bottom_2nd
                            '梁上端筋3段筋本数
                            sec.RTEK.d3futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_main_bottom_3rd

                            '梁上端筋副筋分1段筋本数
                            sec.RTEK.d1hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_2nd_main_bottom_1st
                            '梁上端筋副筋分2段筋本数
                            sec.RTEK.d2hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_2nd_main_bottom_2nd
                            '梁上端筋副筋分3段筋本数
                            sec.RTEK.d3hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_2nd_main_bottom_3rd

                            '梁下端筋1段筋本数
                            sec.RTEK.u1futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_main_top_1st
                            '梁下端筋2段筋本数
                            sec.RTEK.u2futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_main_top_2nd
                            '梁下端筋3段筋本数
                            sec.RTEK.u3futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_main_top_3rd

                            '梁下端筋副筋分1段筋本数
                            sec.RTEK.u1hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_2nd_main_top_1st
                            '梁下端筋副筋分2段筋本数
                            sec.RTEK.u2hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_2nd_main_top_2nd
                            '梁下端筋副筋分3段筋本数
                            sec.RTEK.u3hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_2nd_main_top_3rd

                            '梁スターラップ　ピッチと本数
                            sec.RSTP.PIT = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).pitch_stirrup
                            sec.RSTP.NUM = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_stirrup
                            ' The right end uses the same fallback, so both the center and the
                            ' right end may end up with the left end's pitch.
                            If sec.RSTP.PIT = 0 And edgePitch > 0 Then
                                sec.RSTP.PIT = edgePitch
                            End If


                    End Select
                    ' HARD is reassigned for every entry, so the count_web of the last entry in
                    ' the list wins; e.g. entries with 4, 4 and 2 web bars leave HARD at 1.
                    sec.HARD = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(barNo).count_web / 2

                Next
                ' The presence of zoned data moves TypeRC from ab.di.apj to ab.di.τ; any other
                ' value TypeRC holds is left as it is.
                If sec.TypeRC = ab.di.apj Then
                    sec.TypeRC = ab.di.τ
                End If
            End If

            ' In this two-zone layout, ab.di.aqj fills the right end and is then copied to the
            ' left, while ab.di.aqk fills the center, unlike the three-zone layout where ab.di.aqk
            ' means the right end. If both layouts are present, this block runs last and its
            ' values overwrite the earlier ones.
            If StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section IsNot Nothing Then


                ' A separate edgePitch starts at 0 for this layout, so a pitch remembered in the
                ' three-zone block does not carry over.
                Dim edgePitch As Double = 0
                For barNo As Integer = 0 To StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section.Count - 1
                    Dim position As String = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(barNo).pos
                    Select Case position

                        Case ab.di.aqj
                            '梁上端筋1段筋本数
                            sec.RTEK.d1futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(barNo).count_main_bottom_1st
                            '梁上端筋2段筋本数
                            sec.RTEK.d2futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(barNo).count_main_bottom_2nd
                            '梁上端筋3段筋本数
                            sec.RTEK.d3futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(barNo).count_main_bottom_3rd

                            '梁上端筋副筋分1段筋本数
                            sec.RTEK.d1hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(barNo).count_2nd_main_bottom_1st
                            '梁上端筋副筋分2段筋本数
                            sec.RTEK.d2hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(barNo).count_2nd_main_bottom_2nd
                            '梁上端筋副筋分3段筋本数
                            sec.RTEK.d3hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(barNo).count_2nd_main_bottom_3rd

                            '梁下端筋1段筋本数
                            sec.RTEK.u1futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(barNo).count_main_top_1st
                            '梁下端筋2段筋本数
                            sec.RTEK.u2futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(barNo).count_main_top_2nd
                            '梁下端筋3段筋本数
                            sec.RTEK.u3futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(barNo).count_main_top_3rd

                            '梁下端筋副筋分1段筋本数
                            sec.RTEK.u1hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(barNo).count_2nd_main_top_1st
                            '梁下端筋副筋分2段筋本数
                            sec.RTEK.u2hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(barNo).count_2nd_main_top_2nd
                            '梁下端筋副筋分3段筋本数
                            sec.RTEK.u3hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(barNo).count_2nd_main_top_3rd

                            '梁スターラップ　ピッチと本数
                            sec.RSTP.PIT = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(barNo).pitch_stirrup
                            sec.RSTP.NUM = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(barNo).count_stirrup
                            If StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(barNo).pitch_stirrup > 0 Then
                                edgePitch = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(barNo).pitch_stirrup
                            End If
                            ' After each ab.di.aqj entry in this layout, both ends hold identical
                            ' counts, stirrup pitch, number and type.
                            sec.LTEK.d1futo = sec.RTEK.d1futo
                            sec.LTEK.d2futo = sec.RTEK.d2futo
                            sec.LTEK.d3futo = sec.RTEK.d3futo
                            sec.LTEK.d1hoso = sec.RTEK.d1hoso
                            sec.LTEK.d2hoso = sec.RTEK.d2hoso
                            sec.LTEK.d3hoso = sec.RTEK.d3hoso
                            sec.LTEK.u1futo = sec.RTEK.u1futo
                            sec.LTEK.u2futo = sec.RTEK.u2futo
                            sec.LTEK.u3futo = sec.RTEK.u3futo
                            sec.LTEK.u1hoso = sec.RTEK.u1hoso
                            sec.LTEK.u2hoso = sec.RTEK.u2hoso
                            sec.LTEK.u3hoso = sec.RTEK.u3hoso

                            sec.LSTP.PIT = sec.RSTP.PIT
                            sec.LSTP.NUM = sec.RSTP.NUM
                            sec.LSTP.TYPS = sec.RSTP.TYPS

                        Case ab.di.aqk
                            '梁上端筋1段筋本数
                            sec.CTEK.d1futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(barNo).count_main_bottom_1st
                            '梁上端筋2段筋本数
                            sec.CTEK.d2futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(barNo).count_main_bottom_2nd
                            '梁上端筋3段筋本数
                            sec.CTEK.d3futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(barNo).count_main_bottom_3rd

                            '梁上端筋副筋分1段筋本数
                            sec.CTEK.d1hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(barNo).count_2nd_main_bottom_1st
                            '梁上端筋副筋分2段筋本数
                            sec.CTEK.d2hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(barNo).count_2nd_main_bottom_2nd
                            '梁上端筋副筋分3段筋本数
                            sec.CTEK.d3hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(barNo).count_2nd_main_bottom_3rd

                            '梁下端筋1段筋本数
                            sec.CTEK.u1futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(barNo).count_main_top_1st
                            '梁下端筋2段筋本数
                            sec.CTEK.u2futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(barNo).count_main_top_2nd
                            '梁下端筋3段筋本数
                            sec.CTEK.u3futo = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(barNo).count_main_top_3rd

                            '梁下端筋副筋分1段筋本数
                            sec.CTEK.u1hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(barNo).count_2nd_main_top_1st
                            '梁下端筋副筋分2段筋本数
                            sec.CTEK.u2hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(barNo).count_2nd_main_top_2nd
                            '梁下端筋副筋分3段筋本数
                            sec.CTEK.u3hoso = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(barNo).count_2nd_main_top_3rd

                            '梁スターラップ　ピッチと本数
                            sec.CSTP.PIT = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(barNo).pitch_stirrup
                            sec.CSTP.NUM = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(barNo).count_stirrup
                            ' The same center pitch fallback applies here, and it takes effect
                            ' only if the ab.di.aqj entry precedes the ab.di.aqk entry in the
                            ' list.
                            If sec.CSTP.PIT = 0 And edgePitch > 0 Then
                                sec.CSTP.PIT = edgePitch
                            End If

                    End Select
                    ' As in the three-zone loop, the last entry's count_web decides HARD.
                    sec.HARD = StbModel.StbSections.StbSecBeams_RC(beamNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(barNo).count_web / 2


                Next
                ' This layout moves ab.di.apj straight to ab.di.ρ, matching the equal ends
                ' produced from one entry above.
                If sec.TypeRC = ab.di.apj Then
                    sec.TypeRC = ab.di.ρ
                End If
            End If
        End If
        ' A τ section is reduced to ρ when both ends agree in width, depth, all twelve count
        ' fields, stirrup pitch and number, and LLLRC/RLLRC. Stirrup diameter needs no comparison:
        ' both ends received it from the same value earlier in this method.
        If sec.TypeRC = ab.di.τ Then
            matched = False
            If sec.LBB = sec.RBB And sec.LDD = sec.RDD Then
                '柱関連のデータが一致した
                If sec.LTEK.d1futo = sec.RTEK.d1futo And sec.LTEK.d2futo = sec.RTEK.d2futo And sec.LTEK.d3futo = sec.RTEK.d3futo _
                            And sec.LTEK.d1hoso = sec.RTEK.d1hoso And sec.LTEK.d2hoso = sec.RTEK.d2hoso And sec.LTEK.d3hoso = sec.RTEK.d3hoso _
                             And sec.LTEK.u1futo = sec.RTEK.u1futo And sec.LTEK.u2futo = sec.RTEK.u2futo And sec.LTEK.u3futo = sec.RTEK.u3futo _
                            And sec.LTEK.u1hoso = sec.RTEK.u1hoso And sec.LTEK.u2hoso = sec.RTEK.u2hoso And sec.LTEK.u3hoso = sec.RTEK.u3hoso _
                            And sec.LSTP.PIT = sec.RSTP.PIT And sec.LSTP.NUM = sec.RSTP.NUM And sec.LLLRC = sec.RLLRC Then
                    '拾いデータも主筋データもあっている
                    matched = True
                End If
            End If
            If matched = True Then
                sec.TypeRC = ab.di.ρ
            End If

        End If
        ' A ρ section becomes ab.di.apj when its left end also equals the center in size, counts
        ' and stirrup pitch, number and diameter. The chain can run fully in one call: a
        ' three-zone set whose zones and end sizes are identical goes from ab.di.apj to ab.di.τ,
        ' then ab.di.ρ, then back to ab.di.apj.
        If sec.TypeRC = ab.di.ρ Then
            'センターの配筋データが同一
            If sec.LBB = sec.CBB And sec.LDD = sec.CDD _
                        And sec.LTEK.d1futo = sec.CTEK.d1futo And sec.LTEK.d2futo = sec.CTEK.d2futo And sec.LTEK.d3futo = sec.CTEK.d3futo _
                        And sec.LTEK.d1hoso = sec.CTEK.d1hoso And sec.LTEK.d2hoso = sec.CTEK.d2hoso And sec.LTEK.d3hoso = sec.CTEK.d3hoso _
                         And sec.LTEK.u1futo = sec.CTEK.u1futo And sec.LTEK.u2futo = sec.CTEK.u2futo And sec.LTEK.u3futo = sec.CTEK.u3futo _
                        And sec.LTEK.u1hoso = sec.CTEK.u1hoso And sec.LTEK.u2hoso = sec.CTEK.u2hoso And sec.LTEK.u3hoso = sec.CTEK.u3hoso _
                        And sec.LSTP.PIT = sec.CSTP.PIT And sec.LSTP.NUM = sec.CSTP.NUM And sec.LSTP.KEI = sec.CSTP.KEI Then
                sec.TypeRC = ab.di.apj
            End If
        End If
        ' KIND follows the two flags. Default name and cantilever give ab.di.º, default name alone
        ' gives ab.di.apx, cantilever alone gives ab.di.aqg, and neither keeps ab.di.π.
        sec.KIND = ab.di.π

        'デフォルト梁符号の場合 梁の種別により
        If isDefaultFugo And isCantilever Then sec.KIND = ab.di.º
        If isDefaultFugo And isCantilever = False Then sec.KIND = ab.di.apx
        If isDefaultFugo = False And isCantilever Then sec.KIND = ab.di.aqg

        Select Case sec.KIND
            ' For both cantilever kinds, a TypeRC other than ab.di.apj or ab.di.ρ (for example a
            ' section still τ) is forced to ρ, and then to ab.di.apj when the left end matches the
            ' center. Sections already apj or ρ skip all of this.
            Case ab.di.aqg, ab.di.º
                '球記号付き片持ち　符号付き片持ち
                If sec.TypeRC <> ab.di.apj And sec.TypeRC <> ab.di.ρ Then
                    sec.TypeRC = ab.di.ρ
                    If sec.LBB = sec.CBB And sec.LDD = sec.CDD _
                                                  And sec.LTEK.d1futo = sec.CTEK.d1futo And sec.LTEK.d2futo = sec.CTEK.d2futo And sec.LTEK.d3futo = sec.CTEK.d3futo _
                                    And sec.LTEK.d1hoso = sec.CTEK.d1hoso And sec.LTEK.d2hoso = sec.CTEK.d2hoso And sec.LTEK.d3hoso = sec.CTEK.d3hoso _
                                     And sec.LTEK.u1futo = sec.CTEK.u1futo And sec.LTEK.u2futo = sec.CTEK.u2futo And sec.LTEK.u3futo = sec.CTEK.u3futo _
                                    And sec.LTEK.u1hoso = sec.CTEK.u1hoso And sec.LTEK.u2hoso = sec.CTEK.u2hoso And sec.LTEK.u3hoso = sec.CTEK.u3hoso _
                                    And sec.LSTP.PIT = sec.CSTP.PIT And sec.LSTP.NUM = sec.CSTP.NUM And sec.LSTP.KEI = sec.CSTP.KEI Then
                        sec.TypeRC = ab.di.apj
                    End If
                    ' The right end is overwritten with the whole left end, sizes included, only
                    ' after the comparison, so the comparison sees the data as read. From here on
                    ' such a cantilever's ends are equal, and the reversed pass swaps equal values
                    ' for it.
                    sec.RBB = sec.LBB
                    sec.RDD = sec.LDD
                    sec.RTEK.d1futo = sec.LTEK.d1futo
                    sec.RTEK.d2futo = sec.LTEK.d2futo
                    sec.RTEK.d3futo = sec.LTEK.d3futo
                    sec.RTEK.d1hoso = sec.LTEK.d1hoso
                    sec.RTEK.d2hoso = sec.LTEK.d2hoso
                    sec.RTEK.d3hoso = sec.LTEK.d3hoso
                    sec.RTEK.u1futo = sec.LTEK.u1futo
                    sec.RTEK.u2futo = sec.LTEK.u2futo
                    sec.RTEK.u3futo = sec.LTEK.u3futo
                    sec.RTEK.u1hoso = sec.LTEK.u1hoso
                    sec.RTEK.u2hoso = sec.LTEK.u2hoso
                    sec.RTEK.u3hoso = sec.LTEK.u3hoso
                    sec.RSTP.PIT = sec.LSTP.PIT
                    sec.RSTP.NUM = sec.LSTP.NUM
                    sec.RSTP.KEI = sec.LSTP.KEI

                    ' ECUTOFF is set from SCUTOFF in the same step, so the right end carries the
                    ' left end's cut-off value too.
                    sec.ECUTOFF = sec.SCUTOFF
                    Dim kindLabel As String
                    ' The label is ab.di.ais for the kind ab.di.º and ab.di.aiw for ab.di.aqg, the
                    ' only other kind that reaches this branch.
                    kindLabel = ab.di.aiw
                    If sec.KIND = ab.di.º Then kindLabel = ab.di.ais
                    ' The message names the kind and the chosen type. It is shown through
                    ' ConvCommon.ConvLog.AddSecLog(0) before the name search clears SecErrorMes.
                    If sec.TypeRC = ab.di.apj Then
                        ' The logged text is the kind label followed by ab.di.aqh when the section
                        ' ended as ab.di.apj, or by ab.di.aqi when it stayed ab.di.ρ.
                        ConvCommon.ConvLog.SecLog.SecErrorMes = kindLabel & ab.di.aqh
                        ConvCommon.ConvLog.AddSecLog(0)
                    Else
                        ConvCommon.ConvLog.SecLog.SecErrorMes = kindLabel & ab.di.aqi
                        ConvCommon.ConvLog.AddSecLog(0)
                    End If

                End If

        End Select

        '斜め腹筋がないないのを確認
        If sec.HARD = 0 Then
            ' SetFlgG receives sec only when HARD is 0, for example when the last entry that set
            ' HARD had count_web 0.
            SetFlgG(sec)
        End If

        '最初の符号の名前を保存しておく
        sec.Fugo = ab.b.aat(sec.Fugo)
        ' After ab.b.aat reshapes the name, a name whose first character lies in the inclusive
        ' range from ab.di.Ы to ab.di.aon, by ordinary string comparison, gets ab.di.ait put in
        ' front.
        Dim firstChar As String = Left(sec.Fugo, 1)
        If firstChar >= ab.di.Ы AndAlso firstChar <= ab.di.aon Then
            sec.Fugo = ab.di.ait & sec.Fugo
        End If

        '複数対応を行っている場合は符号を生成する
        If ab.b.zq And renumber Then
            ' xk receives the name together with the final checkPrefix, isDefaultFugo and
            ' isCantilever values, so changes to those flags above also change the name it
            ' returns.
            sec.Fugo = xk(sec.Fugo, checkPrefix, isDefaultFugo, isCantilever)
        End If

        '梁に接続している梁断面をすべて設定します
        For linkNo As Integer = 1 To linkCount
            ' Every link first gets the name as it stands before the duplicate search. The search
            ' may replace it with a suffixed name for non-mirrored links, and the reversed pass
            ' may replace it for mirrored ones.
            beamLinks(linkNo).DefFugo = sec.Fugo

        Next

        ' baseFugo keeps the unsuffixed name, so each new suffix replaces the previous one instead
        ' of stacking: G1 becomes G1a, then G1b, never G1ab.
        Dim baseFugo As String = sec.Fugo
        ' The message is cleared so that only a rename made in this search triggers the AddSecLog
        ' call after the loop. Each rename overwrites the message, so only the last one is logged.
        ConvCommon.ConvLog.SecLog.SecErrorMes = ""
        Dim suffixNo As Integer = 0
        ' Only entries whose Fugo equals the current name are examined, and that name changes as
        ' suffixes are added. A match needs equal ST, TypeRC, size fields, LLLRC/RLLRC, diameters,
        ' all counts, stirrups, STPS, HARD and HARK. KIND, Bkai and Tkai are not compared, so a
        ' same-named entry built for other floors can be reused.
        For secNo As Integer = 1 To sectionCount
            If sections(secNo).Fugo = sec.Fugo Then
                '符号が一致した
                matched = False
                ' matched is reset for each candidate, so the result reflects only the entry
                ' currently being compared.
                If sections(secNo).ST = sec.ST Then
                    '柱関連のデータが一致した
                    If sections(secNo).TypeRC = sec.TypeRC Then
                        If sections(secNo).LBB = sec.LBB And sections(secNo).LDD = sec.LDD And sections(secNo).CBB = sec.CBB And sections(secNo).CDD = sec.CDD And sections(secNo).RBB = sec.RBB And sections(secNo).RDD = sec.RDD And sections(secNo).LLLRC = sec.LLLRC And sections(secNo).RLLRC = sec.RLLRC Then
                            If sections(secNo).LTEK.FKEI = sec.LTEK.FKEI And sections(secNo).LTEK.HKEI = sec.LTEK.HKEI Then
                                If sections(secNo).LTEK.d1futo = sec.LTEK.d1futo And sections(secNo).LTEK.d2futo = sec.LTEK.d2futo And sections(secNo).LTEK.d3futo = sec.LTEK.d3futo _
                                     And sections(secNo).LTEK.u1futo = sec.LTEK.u1futo And sections(secNo).LTEK.u2futo = sec.LTEK.u2futo And sections(secNo).LTEK.u3futo = sec.LTEK.u3futo Then
                                    If sections(secNo).LTEK.d1hoso = sec.LTEK.d1hoso And sections(secNo).LTEK.d2hoso = sec.LTEK.d2hoso And sections(secNo).LTEK.d3hoso = sec.LTEK.d3hoso _
                                         And sections(secNo).LTEK.u1hoso = sec.LTEK.u1hoso And sections(secNo).LTEK.u2hoso = sec.LTEK.u2hoso And sections(secNo).LTEK.u3hoso = sec.LTEK.u3hoso Then
                                        If sections(secNo).LSTP.KEI = sec.LSTP.KEI And sections(secNo).LSTP.NUM = sec.LSTP.NUM And sections(secNo).LSTP.TYPS = sec.LSTP.TYPS And sections(secNo).LSTP.PIT = sec.LSTP.PIT Then
                                            If sections(secNo).CTEK.FKEI = sec.CTEK.FKEI And sections(secNo).CTEK.HKEI = sec.CTEK.HKEI Then
                                                If sections(secNo).CTEK.d1futo = sec.CTEK.d1futo And sections(secNo).CTEK.d2futo = sec.CTEK.d2futo And sections(secNo).CTEK.d3futo = sec.CTEK.d3futo _
                                                    And sections(secNo).CTEK.u1futo = sec.CTEK.u1futo And sections(secNo).CTEK.u2futo = sec.CTEK.u2futo And sections(secNo).CTEK.u3futo = sec.CTEK.u3futo Then
                                                    If sections(secNo).CTEK.d1hoso = sec.CTEK.d1hoso And sections(secNo).CTEK.d2hoso = sec.CTEK.d2hoso And sections(secNo).CTEK.d3hoso = sec.CTEK.d3hoso _
                                                        And sections(secNo).CTEK.u1hoso = sec.CTEK.u1hoso And sections(secNo).CTEK.u2hoso = sec.CTEK.u2hoso And sections(secNo).CTEK.u3hoso = sec.CTEK.u3hoso Then
                                                        If sections(secNo).CSTP.KEI = sec.CSTP.KEI And sections(secNo).CSTP.NUM = sec.CSTP.NUM And sections(secNo).CSTP.TYPS = sec.CSTP.TYPS And sections(secNo).CSTP.PIT = sec.CSTP.PIT Then
                                                            If sections(secNo).RTEK.FKEI = sec.RTEK.FKEI And sections(secNo).RTEK.HKEI = sec.RTEK.HKEI Then
                                                                If sections(secNo).RTEK.d1futo = sec.RTEK.d1futo And sections(secNo).RTEK.d2futo = sec.RTEK.d2futo And sections(secNo).RTEK.d3futo = sec.RTEK.d3futo _
                                                                   And sections(secNo).RTEK.u1futo = sec.RTEK.u1futo And sections(secNo).RTEK.u2futo = sec.RTEK.u2futo And sections(secNo).RTEK.u3futo = sec.RTEK.u3futo Then
                                                                    If sections(secNo).RTEK.d1hoso = sec.RTEK.d1hoso And sections(secNo).RTEK.d2hoso = sec.RTEK.d2hoso And sections(secNo).RTEK.d3hoso = sec.RTEK.d3hoso _
                                                                       And sections(secNo).RTEK.u1hoso = sec.RTEK.u1hoso And sections(secNo).RTEK.u2hoso = sec.RTEK.u2hoso And sections(secNo).RTEK.u3hoso = sec.RTEK.u3hoso Then
                                                                        If sections(secNo).RSTP.KEI = sec.RSTP.KEI And sections(secNo).RSTP.NUM = sec.RSTP.NUM And sections(secNo).RSTP.TYPS = sec.RSTP.TYPS And sections(secNo).RSTP.PIT = sec.RSTP.PIT Then
                                                                            If sections(secNo).STPS = sec.STPS And sections(secNo).HARD = sec.HARD And sections(secNo).HARK = sec.HARK Then
                                                                                matched = True
                                                                            End If
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                ' On a match nothing is appended. Under isMirrorUse, mirrored links get no section number
                ' from this pass; they get theirs from the reversed copy. GirKIND is set on every
                ' link either way.
                If matched Then
                    '符号 　もデータも一致した場合　ここでおしまい
                    For linkNo As Integer = 1 To linkCount
                        If isMirrorUse = False Then
                            beamLinks(linkNo).DefSectionNo = secNo
                        Else
                            If StbModel.StbMembers.StbBeams(beamLinks(linkNo).STBHaichiInd).isMirror = False Then
                                beamLinks(linkNo).DefSectionNo = secNo
                            End If
                        End If
                        ' GirKIND is set on every link in the match case, mirrored or not.
                        beamLinks(linkNo).GirKIND = sec.KIND
                    Next
                    ' The jump skips both the append and the link loop after it and lands on the
                    ' reversed pass, so the first pass leaves sectionCount unchanged when it finds
                    ' a match.
                    GoTo SectionDone

                Else
                    ' On a mismatch under the same name, the next letter from Chr(97 + suffixNo)
                    ' (a, b, c and so on) is added to baseFugo, and the search goes on with that
                    ' name. Example: entries G1 with different data, then G1a with equal data, in
                    ' that order. G1 fails, the name becomes G1a, and the G1a entry then matches.
                    ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.bch & baseFugo & ab.di.apl & baseFugo & Chr(97 + suffixNo)
                    sec.Fugo = baseFugo & Chr(97 + suffixNo)
                    ' Under isMirrorUse only non-mirrored links take the new name; mirrored ones
                    ' keep the earlier name until the reversed pass sets theirs.
                    For linkNo As Integer = 1 To linkCount
                        If isMirrorUse = False Then
                            beamLinks(linkNo).DefFugo = sec.Fugo
                        Else
                            If StbModel.StbMembers.StbBeams(beamLinks(linkNo).STBHaichiInd).isMirror = False Then
                                beamLinks(linkNo).DefFugo = sec.Fugo
                            End If
                        End If
                    Next
                    suffixNo = suffixNo + 1
                End If
            End If
        Next
        If ConvCommon.ConvLog.SecLog.SecErrorMes <> "" Then
            ConvCommon.ConvLog.AddSecLog(0)
        End If

        '符号が一致していなかった
        '断面に追加する
        sectionCount = sectionCount + 1
        ' The array grows with room for ten more entries; e.g. UBound 5 and sectionCount 6 give a
        ' new upper bound of 16, so the next ten appends need no resize. Entry 0 stays unused.
        If UBound(sections) < sectionCount Then
            ReDim Preserve sections(sectionCount + 10)
        End If
        ' The stored entry is built from new nested records filled with sec's values rather than
        ' from sec itself, so the swaps made on sec for the reversed copy do not reach it. Only
        ' the fields listed here are carried into the array.
        sections(sectionCount) = New GGGSTAxStructure With {
            .Bkai = sec.Bkai,
                .Tkai = sec.Tkai,
                .Fugo = sec.Fugo,
                .KIND = sec.KIND,
                .ST = sec.ST,
                .TypeRC = sec.TypeRC,
                .LBB = sec.LBB,
                .LDD = sec.LDD,
                .CBB = sec.CBB,
                .CDD = sec.CDD,
                .RBB = sec.RBB,
                .RDD = sec.RDD,
                .LLLRC = sec.LLLRC,
                .RLLRC = sec.RLLRC,
                .STPS = sec.STPS,
                .HARD = sec.HARD,
                .HARK = sec.HARK,
                .LTEK = New GGGSTAxStructure.RGGSTAxMAINTEK With {
                    .FKEI = sec.LTEK.FKEI,
                    .HKEI = sec.LTEK.HKEI,
                    .d1futo = sec.LTEK.d1futo,
                    .d2futo = sec.LTEK.d2futo,
                    .d3futo = sec.LTEK.d3futo,
                    .u1futo = sec.LTEK.u1futo,
                    .u2futo = sec.LTEK.u2futo,
                    .u3futo = sec.LTEK.u3futo,
                    .d1hoso = sec.LTEK.d1hoso,
                    .d2hoso = sec.LTEK.d2hoso,
                    .d3hoso = sec.LTEK.d3hoso,
                    .u1hoso = sec.LTEK.u1hoso,
                    .u2hoso = sec.LTEK.u2hoso,
                    .u3hoso = sec.LTEK.u3hoso
                },
                .CTEK = New GGGSTAxStructure.RGGSTAxMAINTEK With {
                    .FKEI = sec.CTEK.FKEI,
                    .HKEI = sec.CTEK.HKEI,
                    .d1futo = sec.CTEK.d1futo,
                    .d2futo = sec.CTEK.d2futo,
                    .d3futo = sec.CTEK.d3futo,
                    .u1futo = sec.CTEK.u1futo,
                    .u2futo = sec.CTEK.u2futo,
                    .u3futo = sec.CTEK.u3futo,
                    .d1hoso = sec.CTEK.d1hoso,
                    .d2hoso = sec.CTEK.d2hoso,
                    .d3hoso = sec.CTEK.d3hoso,
                    .u1hoso = sec.CTEK.u1hoso,
                    .u2hoso = sec.CTEK.u2hoso,
                    .u3hoso = sec.CTEK.u3hoso
                },
                .RTEK = New GGGSTAxStructure.RGGSTAxMAINTEK With {
                    .FKEI = sec.RTEK.FKEI,
                    .HKEI = sec.RTEK.HKEI,
                    .d1futo = sec.RTEK.d1futo,
                    .d2futo = sec.RTEK.d2futo,
                    .d3futo = sec.RTEK.d3futo,
                    .u1futo = sec.RTEK.u1futo,
                    .u2futo = sec.RTEK.u2futo,
                    .u3futo = sec.RTEK.u3futo,
                    .d1hoso = sec.RTEK.d1hoso,
                    .d2hoso = sec.RTEK.d2hoso,
                    .d3hoso = sec.RTEK.d3hoso,
                    .u1hoso = sec.RTEK.u1hoso,
                    .u2hoso = sec.RTEK.u2hoso,
                    .u3hoso = sec.RTEK.u3hoso
                },
                .LSTP = New GGGSTAxStructure.RGGSTAxSTP With {
                    .KEI = sec.LSTP.KEI,
                    .NUM = sec.LSTP.NUM,
                    .PIT = sec.LSTP.PIT,
                    .TYPS = sec.LSTP.TYPS
                },
                .CSTP = New GGGSTAxStructure.RGGSTAxSTP With {
                    .KEI = sec.CSTP.KEI,
                    .NUM = sec.CSTP.NUM,
                    .PIT = sec.CSTP.PIT,
                    .TYPS = sec.CSTP.TYPS
                },
                .RSTP = New GGGSTAxStructure.RGGSTAxSTP With {
                    .KEI = sec.RSTP.KEI,
                    .NUM = sec.RSTP.NUM,
                    .PIT = sec.RSTP.PIT,
                    .TYPS = sec.RSTP.TYPS
                }
        }

        ' Under isMirrorUse, mirrored links are skipped here and receive the reversed entry later.
        For linkNo As Integer = 1 To linkCount
            If isMirrorUse = False Then
                beamLinks(linkNo).DefSectionNo = sectionCount
                beamLinks(linkNo).GirKIND = sec.KIND
            Else
                If StbModel.StbMembers.StbBeams(beamLinks(linkNo).STBHaichiInd).isMirror = False Then
                    beamLinks(linkNo).DefSectionNo = sectionCount
                    beamLinks(linkNo).GirKIND = sec.KIND
                End If
            End If
        Next

' Reached both after an append and after a match, so the reversed copy is always built when isMirrorUse and
' hasMirror are set. It starts from the final name in sec.Fugo, suffix included.
SectionDone:
        'これが終わってから　逆方向の処理をする
        If isMirrorUse = True Then
            ' hasMirror can be True only when isMirrorUse is set, so this inner test is what
            ' decides whether the reversed pass runs. The reversed name is the first-pass name
            ' followed by ab.di.bck.
            If hasMirror Then
                'カットバックの場面

                sec.Fugo = sec.Fugo & ab.di.bck
                ' baseFugo now holds the reversed name, so letter suffixes in the second search
                ' attach after ab.di.bck.
                baseFugo = sec.Fugo

                '左右反転後の処理

                SwapValue(sec.LBB, sec.RBB)
                ' The ends swap sizes here, then the twelve counts, stirrup pitch and number, and
                ' LLLRC/RLLRC. Center data, bar diameters, stirrup diameter and type, TypeRC and
                ' KIND stay as they are. When both ends already agree in every swapped field, the
                ' reversed entry differs from the first only in its name.
                SwapValue(sec.LDD, sec.RDD)

                SwapValue(sec.LTEK.d1futo, sec.RTEK.d1futo)
                SwapValue(sec.LTEK.d2futo, sec.RTEK.d2futo)
                SwapValue(sec.LTEK.d3futo, sec.RTEK.d3futo)
                SwapValue(sec.LTEK.d1hoso, sec.RTEK.d1hoso)
                SwapValue(sec.LTEK.d2hoso, sec.RTEK.d2hoso)
                SwapValue(sec.LTEK.d3hoso, sec.RTEK.d3hoso)

                SwapValue(sec.LTEK.u1futo, sec.RTEK.u1futo)
                SwapValue(sec.LTEK.u2futo, sec.RTEK.u2futo)
                SwapValue(sec.LTEK.u3futo, sec.RTEK.u3futo)
                SwapValue(sec.LTEK.u1hoso, sec.RTEK.u1hoso)
                SwapValue(sec.LTEK.u2hoso, sec.RTEK.u2hoso)
                SwapValue(sec.LTEK.u3hoso, sec.RTEK.u3hoso)


                SwapValue(sec.LSTP.PIT, sec.RSTP.PIT)
                SwapValue(sec.LSTP.NUM, sec.RSTP.NUM)

                SwapValue(sec.LLLRC, sec.RLLRC)

                ' The second search repeats the first over entries 1 to sectionCount, which now
                ' includes any entry the first pass appended, with its own suffix counter starting
                ' again at a.
                Dim mirrorSuffixNo As Integer = 0
                For secNo As Integer = 1 To sectionCount
                    If sections(secNo).Fugo = sec.Fugo Then
                        '符号が一致した
                        matched = False
                        If sections(secNo).ST = sec.ST Then
                            '柱関連のデータが一致した
                            If sections(secNo).TypeRC = sec.TypeRC Then
                                If sections(secNo).LBB = sec.LBB And sections(secNo).LDD = sec.LDD And sections(secNo).CBB = sec.CBB And sections(secNo).CDD = sec.CDD And sections(secNo).RBB = sec.RBB And sections(secNo).RDD = sec.RDD And sections(secNo).LLLRC = sec.LLLRC And sections(secNo).RLLRC = sec.RLLRC Then
                                    If sections(secNo).LTEK.FKEI = sec.LTEK.FKEI And sections(secNo).LTEK.HKEI = sec.LTEK.HKEI Then
                                        If sections(secNo).LTEK.d1futo = sec.LTEK.d1futo And sections(secNo).LTEK.d2futo = sec.LTEK.d2futo And sections(secNo).LTEK.d3futo = sec.LTEK.d3futo _
                                             And sections(secNo).LTEK.u1futo = sec.LTEK.u1futo And sections(secNo).LTEK.u2futo = sec.LTEK.u2futo And sections(secNo).LTEK.u3futo = sec.LTEK.u3futo Then
                                            If sections(secNo).LTEK.d1hoso = sec.LTEK.d1hoso And sections(secNo).LTEK.d2hoso = sec.LTEK.d2hoso And sections(secNo).LTEK.d3hoso = sec.LTEK.d3hoso _
                                                 And sections(secNo).LTEK.u1hoso = sec.LTEK.u1hoso And sections(secNo).LTEK.u2hoso = sec.LTEK.u2hoso And sections(secNo).LTEK.u3hoso = sec.LTEK.u3hoso Then
                                                If sections(secNo).LSTP.KEI = sec.LSTP.KEI And sections(secNo).LSTP.NUM = sec.LSTP.NUM And sections(secNo).LSTP.TYPS = sec.LSTP.TYPS And sections(secNo).LSTP.PIT = sec.LSTP.PIT Then
                                                    If sections(secNo).CTEK.FKEI = sec.CTEK.FKEI And sections(secNo).CTEK.HKEI = sec.CTEK.HKEI Then
                                                        If sections(secNo).CTEK.d1futo = sec.CTEK.d1futo And sections(secNo).CTEK.d2futo = sec.CTEK.d2futo And sections(secNo).CTEK.d3futo = sec.CTEK.d3futo _
                                                            And sections(secNo).CTEK.u1futo = sec.CTEK.u1futo And sections(secNo).CTEK.u2futo = sec.CTEK.u2futo And sections(secNo).CTEK.u3futo = sec.CTEK.u3futo Then
                                                            If sections(secNo).CTEK.d1hoso = sec.CTEK.d1hoso And sections(secNo).CTEK.d2hoso = sec.CTEK.d2hoso And sections(secNo).CTEK.d3hoso = sec.CTEK.d3hoso _
                                                                And sections(secNo).CTEK.u1hoso = sec.CTEK.u1hoso And sections(secNo).CTEK.u2hoso = sec.CTEK.u2hoso And sections(secNo).CTEK.u3hoso = sec.CTEK.u3hoso Then
                                                                If sections(secNo).CSTP.KEI = sec.CSTP.KEI And sections(secNo).CSTP.NUM = sec.CSTP.NUM And sections(secNo).CSTP.TYPS = sec.CSTP.TYPS And sections(secNo).CSTP.PIT = sec.CSTP.PIT Then
                                                                    If sections(secNo).RTEK.FKEI = sec.RTEK.FKEI And sections(secNo).RTEK.HKEI = sec.RTEK.HKEI Then
                                                                        If sections(secNo).RTEK.d1futo = sec.RTEK.d1futo And sections(secNo).RTEK.d2futo = sec.RTEK.d2futo And sections(secNo).RTEK.d3futo = sec.RTEK.d3futo _
                                                                           And sections(secNo).RTEK.u1futo = sec.RTEK.u1futo And sections(secNo).RTEK.u2futo = sec.RTEK.u2futo And sections(secNo).RTEK.u3futo = sec.RTEK.u3futo Then
                                                                            If sections(secNo).RTEK.d1hoso = sec.RTEK.d1hoso And sections(secNo).RTEK.d2hoso = sec.RTEK.d2hoso And sections(secNo).RTEK.d3hoso = sec.RTEK.d3hoso _
                                                                               And sections(secNo).RTEK.u1hoso = sec.RTEK.u1hoso And sections(secNo).RTEK.u2hoso = sec.RTEK.u2hoso And sections(secNo).RTEK.u3hoso = sec.RTEK.u3hoso Then
                                                                                If sections(secNo).RSTP.KEI = sec.RSTP.KEI And sections(secNo).RSTP.NUM = sec.RSTP.NUM And sections(secNo).RSTP.TYPS = sec.RSTP.TYPS And sections(secNo).RSTP.PIT = sec.RSTP.PIT Then
                                                                                    If sections(secNo).STPS = sec.STPS And sections(secNo).HARD = sec.HARD And sections(secNo).HARK = sec.HARK Then
                                                                                        matched = True
                                                                                    End If
                                                                                End If
                                                                            End If
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        If matched Then
                            '符号 　もデータも一致した場合　ここでおしまい
                            For linkNo As Integer = 1 To linkCount
                                ' On a match only mirrored links take secNo and the reversed name;
                                ' GirKIND is again set on every link.
                                If StbModel.StbMembers.StbBeams(beamLinks(linkNo).STBHaichiInd).isMirror = True Then
                                    beamLinks(linkNo).DefSectionNo = secNo
                                    beamLinks(linkNo).DefFugo = sec.Fugo
                                End If
                                beamLinks(linkNo).GirKIND = sec.KIND
                            Next
                            ' The jump skips the second append and goes straight to writing
                            ' ConvData.gGirPos.
                            GoTo MirrorDone

                        Else
                            ' Renames in this search touch only the names of mirrored links.
                            ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.bch & baseFugo & ab.di.apl & baseFugo & Chr(97 + mirrorSuffixNo)
                            sec.Fugo = baseFugo & Chr(97 + mirrorSuffixNo)
                            For linkNo As Integer = 1 To linkCount
                                If StbModel.StbMembers.StbBeams(beamLinks(linkNo).STBHaichiInd).isMirror = True Then
                                    beamLinks(linkNo).DefFugo = sec.Fugo
                                End If
                            Next
                            mirrorSuffixNo = mirrorSuffixNo + 1
                        End If
                    End If
                Next
                If ConvCommon.ConvLog.SecLog.SecErrorMes <> "" Then
                    ConvCommon.ConvLog.AddSecLog(0)
                End If

                '符号が一致していなかった
                '断面に追加する
                sectionCount = sectionCount + 1
                ' The array grows with the same ten-entry margin as in the first append.
                If UBound(sections) < sectionCount Then
                    ReDim Preserve sections(sectionCount + 10)
                End If
                ' The entry is built from sec after the swaps, again as new nested records with
                ' only the listed fields.
                sections(sectionCount) = New GGGSTAxStructure With {
                    .Bkai = sec.Bkai,
                        .Tkai = sec.Tkai,
                        .Fugo = sec.Fugo,
                        .KIND = sec.KIND,
                        .ST = sec.ST,
                        .TypeRC = sec.TypeRC,
                        .LBB = sec.LBB,
                        .LDD = sec.LDD,
                        .CBB = sec.CBB,
                        .CDD = sec.CDD,
                        .RBB = sec.RBB,
                        .RDD = sec.RDD,
                        .LLLRC = sec.LLLRC,
                        .RLLRC = sec.RLLRC,
                        .STPS = sec.STPS,
                        .HARD = sec.HARD,
                        .HARK = sec.HARK,
                        .LTEK = New GGGSTAxStructure.RGGSTAxMAINTEK With {
                            .FKEI = sec.LTEK.FKEI,
                            .HKEI = sec.LTEK.HKEI,
                            .d1futo = sec.LTEK.d1futo,
                            .d2futo = sec.LTEK.d2futo,
                            .d3futo = sec.LTEK.d3futo,
                            .u1futo = sec.LTEK.u1futo,
                            .u2futo = sec.LTEK.u2futo,
                            .u3futo = sec.LTEK.u3futo,
                            .d1hoso = sec.LTEK.d1hoso,
                            .d2hoso = sec.LTEK.d2hoso,
                            .d3hoso = sec.LTEK.d3hoso,
                            .u1hoso = sec.LTEK.u1hoso,
                            .u2hoso = sec.LTEK.u2hoso,
                            .u3hoso = sec.LTEK.u3hoso
                        },
                        .CTEK = New GGGSTAxStructure.RGGSTAxMAINTEK With {
                            .FKEI = sec.CTEK.FKEI,
                            .HKEI = sec.CTEK.HKEI,
                            .d1futo = sec.CTEK.d1futo,
                            .d2futo = sec.CTEK.d2futo,
                            .d3futo = sec.CTEK.d3futo,
                            .u1futo = sec.CTEK.u1futo,
                            .u2futo = sec.CTEK.u2futo,
                            .u3futo = sec.CTEK.u3futo,
                            .d1hoso = sec.CTEK.d1hoso,
                            .d2hoso = sec.CTEK.d2hoso,
                            .d3hoso = sec.CTEK.d3hoso,
                            .u1hoso = sec.CTEK.u1hoso,
                            .u2hoso = sec.CTEK.u2hoso,
                            .u3hoso = sec.CTEK.u3hoso
                        },
                        .RTEK = New GGGSTAxStructure.RGGSTAxMAINTEK With {
                            .FKEI = sec.RTEK.FKEI,
                            .HKEI = sec.RTEK.HKEI,
                            .d1futo = sec.RTEK.d1futo,
                            .d2futo = sec.RTEK.d2futo,
                            .d3futo = sec.RTEK.d3futo,
                            .u1futo = sec.RTEK.u1futo,
                            .u2futo = sec.RTEK.u2futo,
                            .u3futo = sec.RTEK.u3futo,
                            .d1hoso = sec.RTEK.d1hoso,
                            .d2hoso = sec.RTEK.d2hoso,
                            .d3hoso = sec.RTEK.d3hoso,
                            .u1hoso = sec.RTEK.u1hoso,
                            .u2hoso = sec.RTEK.u2hoso,
                            .u3hoso = sec.RTEK.u3hoso
                        },
                        .LSTP = New GGGSTAxStructure.RGGSTAxSTP With {
                            .KEI = sec.LSTP.KEI,
                            .NUM = sec.LSTP.NUM,
                            .PIT = sec.LSTP.PIT,
                            .TYPS = sec.LSTP.TYPS
                        },
                        .CSTP = New GGGSTAxStructure.RGGSTAxSTP With {
                            .KEI = sec.CSTP.KEI,
                            .NUM = sec.CSTP.NUM,
                            .PIT = sec.CSTP.PIT,
                            .TYPS = sec.CSTP.TYPS
                        },
                        .RSTP = New GGGSTAxStructure.RGGSTAxSTP With {
                            .KEI = sec.RSTP.KEI,
                            .NUM = sec.RSTP.NUM,
                            .PIT = sec.RSTP.PIT,
                            .TYPS = sec.RSTP.TYPS
                        }
                }
                ' Only mirrored links take the reversed entry's number, kind and name;
                ' non-mirrored links keep what the first pass gave them.
                For linkNo As Integer = 1 To linkCount
                    If StbModel.StbMembers.StbBeams(beamLinks(linkNo).STBHaichiInd).isMirror = True Then
                        beamLinks(linkNo).DefSectionNo = sectionCount
                        beamLinks(linkNo).GirKIND = sec.KIND

                        beamLinks(linkNo).DefFugo = sec.Fugo
                    End If
                Next

            End If
        End If

MirrorDone:
        ' Every link is checked against every placed beam; a beam matched by no link keeps its
        ' ConvData.gGirPos entry unchanged.
        If StbModel.StbMembers.StbBeams IsNot Nothing Then

            ' The scan costs StbBeams.Count times linkCount comparisons. When two links carry the
            ' same STBHaichiInd, the later link in beamLinks writes last and its values remain.
            For beamIdx As Integer = 1 To StbModel.StbMembers.StbBeams.Count

                For linkNo As Integer = 1 To linkCount

                    ' STBHaichiInd is a 0-based index into StbBeams while ConvData.gGirPos is used from 1,
                    ' so a link with STBHaichiInd 0 writes ConvData.gGirPos(1).
                    If beamIdx - 1 = beamLinks(linkNo).STBHaichiInd Then
                        ConvData.gGirPos(beamIdx).STBHaichiInd = beamLinks(linkNo).STBHaichiInd
                        ConvData.gGirPos(beamIdx).STBSectionID = beamLinks(linkNo).STBSectionID

                        ConvData.gGirPos(beamIdx).DefFugo = beamLinks(linkNo).DefFugo
                        ConvData.gGirPos(beamIdx).DefSectionNo = beamLinks(linkNo).DefSectionNo
                        ' DefST is written as 1 for every linked beam, whatever stNo was passed
                        ' in.
                        ConvData.gGirPos(beamIdx).DefST = 1
                        ConvData.gGirPos(beamIdx).GirKIND = beamLinks(linkNo).GirKIND


                    End If

                Next
            Next
        End If

' The early jump lands here when no link exists and kind_beam is not ab.di.aqf. In that case
' sections, sectionCount and ConvData.gGirPos are left as they were.
SkipBeam:
    End Sub
End Module
