' Turns one RC beam section of the loaded StbDocument model into a FileFormat.GGGSTAxStructure
' record and links the girders that use it to that record. GetSTBTaisyou and hantei supply the
' girders and the story range. GG is then filled with left, center and right bar counts, diameters
' and stirrups from the section's bar arrangements, and its type and kind are reduced and
' classified. GG is compared story by story with the shared sections list: it is reused on a full
' match, or renamed with a letter and appended. With isMirrorUse a left-right swapped copy goes
' through the same steps, and the results end in ConvData.gGirPos.
Option Strict Off
Option Explicit On

Imports SCLib
Imports System.Math
Partial Module FromSTB14

	''' <summary>
	''' Builds one section record from RC beam section secNo, which is 1-based and read at secNo -
	''' 1. It either reuses an identical entry in sections or appends one, adds a mirrored variant
	''' when needed, and copies the result to the girder records in ConvData.gGirPos. sections is 1-based,
	''' filled from 1 to sectionCount. sectionCount grows by 0, 1 or 2 per call.
	''' </summary>
	Private Sub xm(ByRef sections() As FileFormat.GGGSTAxStructure, ByRef sectionCount As Integer, ByVal stNo As Integer, ByVal secNo As Integer)
		' bNOLG serves two checks in turn. It first records whether the left and right ends are
		' equal during the type reduction, then whether an existing entry in sections matched. It
		' is set to False before each use, and its value after the story loop decides whether GG
		' is appended.
		Dim bNOLG As Boolean = False
		' The loops below read InfBeams(1) to InfBeams(IBARU), so after GetSTBTaisyou returns it
		' must hold at least IBARU + 1 entries. With IBARU = 0 those loops do not run and the
		' single default entry is never read.
		Dim InfBeams(0) As ConvData.GirPosInfo
		InfBeams(0) = New ConvData.GirPosInfo
		Dim GG As New FileFormat.GGGSTAxStructure
		' ST records stNo, and entries only count as equal when their ST matches. The same section
		' read under a different stNo is therefore never reused.
		GG.ST = stNo
		' The section id is the key GetSTBTaisyou uses to find the girders of this section; the
		' cantilever flag is passed along with it.
		Dim bSecID As Integer = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).id
		Dim CantiFG As Boolean = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).isCanti
		Dim SYKAISTRT As Integer, SYKAIEND As Integer, IBARU As Integer
		' GetSTBTaisyou returns the start and end story in SYKAISTRT and SYKAIEND and the number
		' of girders found in IBARU. IBARU bounds every girder loop that follows.
		Call GetSTBTaisyou(bSecID, SYKAISTRT, SYKAIEND, IBARU, InfBeams, CantiFG, 0)                      '断面の開始層と終了層を探す
		' With no girder found, the story range has to come from the section's own floor text, and
		' only sections whose kind_beam is ab.di.awp or empty get that far.
		If IBARU <= 0 Then
			If StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).kind_beam = ab.di.awp Or StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).kind_beam = "" Then
				'われ情報なしか空文字なら
				If StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).floor = "" Then
					'指定がないので最下階だろう、ということにする
					SYKAISTRT = 1 : SYKAIEND = JobData.Nspz + 1
				Else
					'数値で指定がある場合に対応。
					'いったん全検索して、名前か数字で指定されている階を割り出す
					'数字であればSYKAISTRTとSYKAIENDにその数字を代入する
					'名前で指定されたものであればSYKAISTRTとSYKAIENDにその数字を代入する
					Dim v As Integer
					' The first story that matches ends the search. Val reads only a leading
					' number, so a floor of "2F" gives 2 and matches the second story even when no
					' story has that name. Text with no leading digits gives 0, which no v + 1
					' equals, so only the name test can hit. When nothing matches, both values
					' keep what GetSTBTaisyou returned.
					For v = 0 To StbDocument.StbModel.StbStories.StbStory.Count - 1
						'数字で指定がある場合。もしくは、名前で指定されていたら。
						If Val(StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).floor) = v + 1 Or StbDocument.StbModel.StbStories.StbStory(v).name = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).floor Then
							' Start and end become the same story, e.g. a match at v = 2 gives 3
							' and 3.
							SYKAISTRT = v + 1
							SYKAIEND = SYKAISTRT
							Exit For
						End If
					Next
				End If
			Else
				' Leaves sections, sectionCount and the girder records in ConvData.gGirPos untouched.
				Exit Sub
			End If
		End If
		Trim(StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).floor)
		Dim Bkai As Integer, Tkai As Integer
		' hantei derives Bkai and Tkai from the start and end stories. They are stored as the
		' record's bottom and top story, bound the per-story duplicate search and form the story
		' text kaisou used in rename messages.
		Call hantei(ab.di.ans, SYKAISTRT, SYKAIEND, Bkai, Tkai)                                          '梁の開始層と終了層を探す
		GG.Bkai = Bkai
		GG.Tkai = Tkai
		GG.Fugo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).name
		' chizu4 builds the mark from the section name and Bkai, replacing the plain name from the
		' line above. All prefix tests, renames and duplicate checks below work on this result.
		GG.Fugo = chizu4(StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).name, Bkai)								'階段の時は階を付加 0n10/02-04追加
		Dim MirrorFG As Boolean = False
		If isMirrorUse Then
			' One mirrored girder is enough to need the mirrored variant, so the scan stops at the
			' first one. When isMirrorUse is False, MirrorFG stays False and no variant is built.
			For m As Integer = 1 To IBARU
				' STBHaichiInd is the 0-based index of the girder in StbGirders, the same index
				' the final copy into ConvData.gGirPos relies on.
				If StbDocument.StbModel.StbMembers.StbGirders(InfBeams(m).STBHaichiInd).isMirror Then
					MirrorFG = True
					Exit For
				End If
			Next
		End If

		'ラーメン構造断面形状
		Dim FoundationFG As Boolean = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).isFoundation
		' bCanti reads the same flag as CantiFG and, paired with FoundationFG, picks one of the
		' four kinds.
		Dim bCanti As Boolean = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).isCanti
		Const ONEE As Integer = 1
		'梁が1階か基礎梁なら
		If SYKAISTRT = ONEE And SYKAIEND = ONEE Then
			FoundationFG = True
		End If
		' InStr returns the 1-based position of the constant in the uppercased mark, so = 1 means
		' the mark starts with it and 0 means it is absent. The mark is uppercased but the
		' constants are not, so a constant holding lowercase letters would never match.
		If InStr(GG.Fugo.ToUpper, ab.di.aij) = 1 Then FoundationFG = True
		If InStr(GG.Fugo.ToUpper, ab.di.aiq) = 1 Then FoundationFG = True
		If InStr(GG.Fugo.ToUpper, ab.di.bec) = 1 Then FoundationFG = True
		If InStr(GG.Fugo.ToUpper, ab.di.ail) = 1 Then FoundationFG = True

		Dim bShapeFG As Boolean, bBARAFG As Boolean
		' The seven-argument xm overload receives GG, the section number and the girder list. The
		' type tests and width and depth comparisons below read GG.TypeRC and the LBB, LDD, CBB,
		' CDD, RBB and RDD fields after this call, so it has to run first.
		Call xm(GG, bShapeFG, bBARAFG, secNo, InfBeams, IBARU, False)		'梁断面形状
		Dim ISECOND As Integer
		' ISECOND comes from the girder list. Any value above 0 makes the arrangement branches
		' choose ab.di.ahz. A value of 2 also swaps the left and right data in the four-layer
		' step, when the type is still ab.di.τ there.
		Call GetJointType(ISECOND, InfBeams, IBARU)					'２段筋断面梁を記録

		'First（長期）断面リードII
		GG.CTEK = New FileFormat.GGGSTAxStructure.RGGSTAxMAINTEK
		GG.LTEK = New FileFormat.GGGSTAxStructure.RGGSTAxMAINTEK
		GG.RTEK = New FileFormat.GGGSTAxStructure.RGGSTAxMAINTEK

		' D_reinforcement_main fills FKEI and D_reinforcement_2nd_main fills HKEI. The end
		' positions copy the center so all three start equal.
		GG.CTEK.FKEI = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).D_reinforcement_main
		GG.CTEK.HKEI = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).D_reinforcement_2nd_main
		GG.LTEK.FKEI = GG.CTEK.FKEI
		GG.LTEK.HKEI = GG.CTEK.HKEI
		GG.RTEK.FKEI = GG.CTEK.FKEI
		GG.RTEK.HKEI = GG.CTEK.HKEI

		'First（長期）断面リードIII
		GG.CSTP = New FileFormat.GGGSTAxStructure.RGGSTAxSTP
		GG.LSTP = New FileFormat.GGGSTAxStructure.RGGSTAxSTP
		GG.RSTP = New FileFormat.GGGSTAxStructure.RGGSTAxSTP

		' The stirrup diameter text is shared by all three positions; the strength step below may
		' put text in front of it.
		GG.CSTP.KEI = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).D_stirrup
		GG.LSTP.KEI = GG.CSTP.KEI
		GG.RSTP.KEI = GG.CSTP.KEI

		'スターラップの強度   0n01/12/12
		Dim ststrengthstr As String = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).strength_stirrup
		' With a strength given and a non-empty diameter, ab.b.aau maps the pair to text that is
		' placed before the diameter in all three positions. An empty result leaves the diameter
		' as it was. An empty diameter does too, since ab.b.aau is then not called.
		If ststrengthstr <> "" Then
			Dim stirrupsizestrstr As String = GG.CSTP.KEI
			Dim strandstr As String = ""
			If stirrupsizestrstr <> "" Then
				strandstr = ab.b.aau(ststrengthstr, stirrupsizestrstr)
			End If
			If strandstr <> "" Then
				GG.CSTP.KEI = strandstr + stirrupsizestrstr
				GG.LSTP.KEI = GG.CSTP.KEI
				GG.RSTP.KEI = GG.CSTP.KEI
			End If
		End If

		'First（長期）断面配筋ストラップ径(大梁せい方向の筋の太さ)
		GG.HARK = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).D_reinforcement_web

		'断面個別配筋が0なら全体配置があれば
		Dim Lzz As Integer
		' Lzz tells GetSTBBeamData how many arrangement entries exist. It is -1 for none, 1 for a
		' same-section arrangement, or the entry count of a start-center-end arrangement, which
		' wins when both exist. GetSTBBeamData only runs when Lzz is above 0.
		Lzz = -1
		' All arrangement reading and every type reduction up to the four-layer step lie inside
		' this block. A section with no arrangement keeps the type and dimensions it had before.
		If StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement IsNot Nothing Then
			' A same-section arrangement holds one set of counts. It is written to the center and
			' then copied to both ends, so all three positions are equal.
			If StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section IsNot Nothing Then
				Lzz = 1
				GG.CTEK.d1futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_bottom_1st
				GG.CTEK.d2futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_bottom_2nd
				GG.CTEK.d3futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_bottom_3rd
				GG.CTEK.d1hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_bottom_1st
				GG.CTEK.d2hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_bottom_2nd
				GG.CTEK.d3hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_bottom_3rd
				GG.CTEK.u1futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_top_1st
				GG.CTEK.u2futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_top_2nd
				GG.CTEK.u3futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_top_3rd
				GG.CTEK.u1hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_top_1st
				GG.CTEK.u2hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_top_2nd
				GG.CTEK.u3hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_top_3rd
				GG.CSTP.PIT = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.pitch_stirrup
				GG.CSTP.NUM = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_stirrup
				' Only the spiral case changes the stirrup style; otherwise CSTP.TYPS keeps its
				' initial value. Either value is copied to both ends below.
				If StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.isSpiral_stirrup Then
					GG.CSTP.TYPS = ab.di.Β
				End If
				' Half the web bar count is stored, e.g. count_web 4 gives HARD 2. A result of 0
				' later makes SetFlgG run.
				GG.HARD = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Same_Section.count_web / 2
				' Only type ab.di.τ is promoted here, and only when ISECOND is above 0; other
				' types stay as they are.
				If GG.TypeRC = ab.di.τ AndAlso ISECOND > 0 Then
					GG.TypeRC = ab.di.ahz
				End If

				GG.LTEK.d1futo = GG.CTEK.d1futo
				GG.LTEK.d2futo = GG.CTEK.d2futo
				GG.LTEK.d3futo = GG.CTEK.d3futo
				GG.LTEK.d1hoso = GG.CTEK.d1hoso
				GG.LTEK.d2hoso = GG.CTEK.d2hoso
				GG.LTEK.d3hoso = GG.CTEK.d3hoso
				GG.LTEK.u1futo = GG.CTEK.u1futo
				GG.LTEK.u2futo = GG.CTEK.u2futo
				GG.LTEK.u3futo = GG.CTEK.u3futo
				GG.LTEK.u1hoso = GG.CTEK.u1hoso
				GG.LTEK.u2hoso = GG.CTEK.u2hoso
				GG.LTEK.u3hoso = GG.CTEK.u3hoso
				GG.LSTP.PIT = GG.CSTP.PIT
				GG.LSTP.NUM = GG.CSTP.NUM
				GG.LSTP.TYPS = GG.CSTP.TYPS
				GG.RTEK.d1futo = GG.CTEK.d1futo
				GG.RTEK.d2futo = GG.CTEK.d2futo
				GG.RTEK.d3futo = GG.CTEK.d3futo
				GG.RTEK.d1hoso = GG.CTEK.d1hoso
				GG.RTEK.d2hoso = GG.CTEK.d2hoso
				GG.RTEK.d3hoso = GG.CTEK.d3hoso
				GG.RTEK.u1futo = GG.CTEK.u1futo
				GG.RTEK.u2futo = GG.CTEK.u2futo
				GG.RTEK.u3futo = GG.CTEK.u3futo
				GG.RTEK.u1hoso = GG.CTEK.u1hoso
				GG.RTEK.u2hoso = GG.CTEK.u2hoso
				GG.RTEK.u3hoso = GG.CTEK.u3hoso
				GG.RSTP.PIT = GG.CSTP.PIT
				GG.RSTP.NUM = GG.CSTP.NUM
				GG.RSTP.TYPS = GG.CSTP.TYPS
			End If
			Dim worksp As Double
			' A start-center-end arrangement runs after the same-section block and overwrites per
			' position. Positions without an entry keep the same-section values, or the initial
			' ones if there were none. The entry's pos picks start, center or end, and entries
			' with any other pos change only HARD.
			If StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section IsNot Nothing Then
				' worksp keeps the last positive start pitch and fills a zero center or end pitch.
				' Example: start pitch 100 and center pitch 0 give a center pitch of 100, but only
				' when the start entry comes earlier in the list. If the center comes first,
				' worksp is still 0 and the center pitch stays 0.
				worksp = 0
				' The entry count replaces the 1 set by a same-section arrangement.
				Lzz = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section.Count
				Dim v As Integer
				For v = 0 To StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section.Count - 1
					Select Case StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).pos
						Case ab.di.aqj
							GG.LTEK.d1futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_main_bottom_1st
							GG.LTEK.d2futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_main_bottom_2nd
							GG.LTEK.d3futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_main_bottom_3rd
							GG.LTEK.d1hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_2nd_main_bottom_1st
							GG.LTEK.d2hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_2nd_main_bottom_2nd
							GG.LTEK.d3hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_2nd_main_bottom_3rd
							GG.LTEK.u1futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_main_top_1st
							GG.LTEK.u2futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_main_top_2nd
							GG.LTEK.u3futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_main_top_3rd
							GG.LTEK.u1hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_2nd_main_top_1st
							GG.LTEK.u2hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_2nd_main_top_2nd
							GG.LTEK.u3hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_2nd_main_top_3rd
							GG.LSTP.PIT = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).pitch_stirrup
							GG.LSTP.NUM = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_stirrup
							' Only a positive start pitch updates worksp, so a start entry with
							' pitch 0 leaves the earlier value in place.
							If StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).pitch_stirrup > 0.0# Then
								worksp = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).pitch_stirrup
							End If
							' Per-position diameters are read only with ab.b.zq set; an empty main
							' diameter keeps the section-wide value.
							If ab.b.zq Then
								If StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).D_reinforcement_main <> "" Then
									GG.LTEK.FKEI = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).D_reinforcement_main
								End If
								If StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).D_reinforcement_2nd_main = "" Then
									' Exit Select here only skips the rest of this case; the HARD
									' assignment after End Select still runs for this entry.
									Exit Select
								End If
								GG.LTEK.HKEI = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).D_reinforcement_2nd_main
							End If
							Exit Select
						Case ab.di.aoi
							GG.CTEK.d1futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_main_bottom_1st
							GG.CTEK.d2futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_main_bottom_2nd
							GG.CTEK.d3futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_main_bottom_3rd
							GG.CTEK.d1hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_2nd_main_bottom_1st
							GG.CTEK.d2hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_2nd_main_bottom_2nd
							GG.CTEK.d3hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_2nd_main_bottom_3rd
							GG.CTEK.u1futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_main_top_1st
							GG.CTEK.u2futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_main_top_2nd
							GG.CTEK.u3futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_main_top_3rd
							GG.CTEK.u1hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_2nd_main_top_1st
							GG.CTEK.u2hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_2nd_main_top_2nd
							GG.CTEK.u3hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_2nd_main_top_3rd
							GG.CSTP.PIT = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).pitch_stirrup
							GG.CSTP.NUM = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_stirrup
							If GG.CSTP.PIT = 0.0# And worksp > 0 Then GG.CSTP.PIT = worksp
							If ab.b.zq Then
								If StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).D_reinforcement_main <> "" Then
									GG.CTEK.FKEI = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).D_reinforcement_main
								End If
								If StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).D_reinforcement_2nd_main = "" Then
									Exit Select
								End If
								GG.CTEK.HKEI = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).D_reinforcement_2nd_main
							End If
							Exit Select
						Case ab.di.aqk
							GG.RTEK.d1futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_main_bottom_1st
							GG.RTEK.d2futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_main_bottom_2nd
							GG.RTEK.d3futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_main_bottom_3rd
							GG.RTEK.d1hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_2nd_main_bottom_1st
							GG.RTEK.d2hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_2nd_main_bottom_2nd
							GG.RTEK.d3hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_2nd_main_bottom_3rd
							GG.RTEK.u1futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_main_top_1st
							GG.RTEK.u2futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_main_top_2nd
							GG.RTEK.u3futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_main_top_3rd
							GG.RTEK.u1hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_2nd_main_top_1st
							GG.RTEK.u2hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_2nd_main_top_2nd
							GG.RTEK.u3hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_2nd_main_top_3rd
							GG.RSTP.PIT = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).pitch_stirrup
							GG.RSTP.NUM = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_stirrup
							If GG.RSTP.PIT = 0.0# And worksp > 0 Then GG.RSTP.PIT = worksp
							If ab.b.zq Then
								If StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).D_reinforcement_main <> "" Then
									GG.RTEK.FKEI = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).D_reinforcement_main
								End If
								' The end case sets each diameter only when it is non-empty, which
								' has the same effect as the early exits in the start and center
								' cases.
								If StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).D_reinforcement_2nd_main <> "" Then
									GG.RTEK.HKEI = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).D_reinforcement_2nd_main
								End If
							End If
							Exit Select
					End Select
					' HARD is set from every entry, so the last entry in the list decides it; e.g.
					' count_web 2 then 4 gives HARD 2.
					GG.HARD = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section(v).count_web / 2.0#
				Next v
				' After a start-center-end arrangement the type is set to ab.di.τ, whatever the
				' earlier steps chose. It then moves to ab.di.ahz when ISECOND is above 0, and the
				' reductions below may turn ab.di.τ into a simpler type.
				GG.TypeRC = ab.di.τ							 '４層
				If ISECOND > 0 Then GG.TypeRC = ab.di.ahz
			End If
			' GetSTBBeamData gets Lzz and the whole arrangement, only with ab.b.zq set. It runs
			' after the same-section and start-center-end data are in GG, but before the start-end
			' arrangement below, which may still overwrite GG.
			If ab.b.zq Then
				If Lzz > 0 Then
					Call GetSTBBeamData(Lzz, GG, StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement)
				End If
			End If

			' ２．距離による断面形状指定(start-end)＊＊＊＊1999/07
			If StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section IsNot Nothing Then
				Dim workes As Double = 0.0#
				Dim v As Integer
				For v = 0 To StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section.Count - 1
					Select Case StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).pos
						Case ab.di.aqj
							GG.LTEK.d1futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).count_main_bottom_1st
							GG.LTEK.d2futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).count_main_bottom_2nd
							GG.LTEK.d3futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).count_main_bottom_3rd
							GG.LTEK.d1hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).count_2nd_main_bottom_1st
							GG.LTEK.d2hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).count_2nd_main_bottom_2nd
							GG.LTEK.d3hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).count_2nd_main_bottom_3rd
							GG.LTEK.u1futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).count_main_top_1st
							GG.LTEK.u2futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).count_main_top_2nd
							GG.LTEK.u3futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).count_main_top_3rd
							GG.LTEK.u1hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).count_2nd_main_top_1st
							GG.LTEK.u2hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).count_2nd_main_top_2nd
							GG.LTEK.u3hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).count_2nd_main_top_3rd
							GG.LSTP.PIT = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).pitch_stirrup
							GG.LSTP.NUM = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).count_stirrup
							If StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).pitch_stirrup > 0.0# Then
								workes = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).pitch_stirrup
							End If
							' The right end is filled from the start entry here; a start-end
							' arrangement has no case that writes the right end from its own data.
							GG.RTEK.d1futo = GG.LTEK.d1futo
							GG.RTEK.d2futo = GG.LTEK.d2futo
							GG.RTEK.d3futo = GG.LTEK.d3futo
							GG.RTEK.d1hoso = GG.LTEK.d1hoso
							GG.RTEK.d2hoso = GG.LTEK.d2hoso
							GG.RTEK.d3hoso = GG.LTEK.d3hoso
							GG.RTEK.u1futo = GG.LTEK.u1futo
							GG.RTEK.u2futo = GG.LTEK.u2futo
							GG.RTEK.u3futo = GG.LTEK.u3futo
							GG.RTEK.u1hoso = GG.LTEK.u1hoso
							GG.RTEK.u2hoso = GG.LTEK.u2hoso
							GG.RTEK.u3hoso = GG.LTEK.u3hoso
							GG.RSTP.PIT = GG.LSTP.PIT
							GG.RSTP.NUM = GG.LSTP.NUM
							GG.RSTP.TYPS = GG.LSTP.TYPS
							' Without ab.b.zq the diameters stay as set before; the counts and
							' stirrups already copied to the right end are kept.
							If Not ab.b.zq Then Exit Select
							If StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).D_reinforcement_main <> "" Then
								GG.LTEK.FKEI = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).D_reinforcement_main
								GG.RTEK.FKEI = GG.LTEK.FKEI
							End If
							If StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).D_reinforcement_2nd_main <> "" Then
								GG.LTEK.HKEI = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).D_reinforcement_2nd_main
								GG.RTEK.HKEI = GG.LTEK.HKEI
							End If
							Exit Select
						Case ab.di.aqk
							GG.CTEK.d1futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).count_main_bottom_1st
							GG.CTEK.d2futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).count_main_bottom_2nd
							GG.CTEK.d3futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).count_main_bottom_3rd
							GG.CTEK.d1hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).count_2nd_main_bottom_1st
							GG.CTEK.d2hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).count_2nd_main_bottom_2nd
							GG.CTEK.d3hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).count_2nd_main_bottom_3rd
							GG.CTEK.u1futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).count_main_top_1st
							GG.CTEK.u2futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).count_main_top_2nd
							GG.CTEK.u3futo = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).count_main_top_3rd
							GG.CTEK.u1hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).count_2nd_main_top_1st
							GG.CTEK.u2hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).count_2nd_main_top_2nd
							GG.CTEK.u3hoso = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).count_2nd_main_top_3rd
							GG.CSTP.PIT = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).pitch_stirrup
							GG.CSTP.NUM = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).count_stirrup
							If GG.CSTP.PIT = 0.0# And workes > 0 Then GG.CSTP.PIT = workes
							'リストの初期値とする
							If ab.b.zq Then
								If StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).D_reinforcement_main <> "" Then
									GG.CTEK.FKEI = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).D_reinforcement_main
								End If
								If StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).D_reinforcement_2nd_main <> "" Then
									GG.CTEK.HKEI = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).D_reinforcement_2nd_main
								End If

							End If
							Exit Select
					End Select
					GG.HARD = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo - 1).StbSecBar_Arrangement.StbSecBeam_Start_End_Section(v).count_web / 2.0#
				Next v
				' Only type ab.di.apj is widened to ab.di.ρ here; any type is then replaced by
				' ab.di.ahz when ISECOND is above 0.
				If GG.TypeRC = ab.di.apj Then
					GG.TypeRC = ab.di.ρ
				End If
				If ISECOND > 0 Then GG.TypeRC = ab.di.ahz
			End If
			'片段筋
			If GG.TypeRC = ab.di.τ Then
				bNOLG = False
				'均等配筋なら
				If (GG.LBB = GG.RBB) AndAlso (GG.LDD = GG.RDD) AndAlso (GG.LTEK.d1futo = GG.RTEK.d1futo) AndAlso (GG.LTEK.d2futo = GG.RTEK.d2futo) AndAlso (GG.LTEK.d3futo = GG.RTEK.d3futo) AndAlso (GG.LTEK.d1hoso = GG.RTEK.d1hoso) AndAlso (GG.LTEK.d2hoso = GG.RTEK.d2hoso) AndAlso (GG.LTEK.d3hoso = GG.RTEK.d3hoso) AndAlso (GG.LTEK.u1futo = GG.RTEK.u1futo) AndAlso (GG.LTEK.u2futo = GG.RTEK.u2futo) AndAlso (GG.LTEK.u3futo = GG.RTEK.u3futo) AndAlso (GG.LTEK.u1hoso = GG.RTEK.u1hoso) AndAlso (GG.LTEK.u2hoso = GG.RTEK.u2hoso) AndAlso (GG.LTEK.u3hoso = GG.RTEK.u3hoso) AndAlso (GG.LSTP.PIT = GG.RSTP.PIT) AndAlso (GG.LSTP.NUM = GG.RSTP.NUM) AndAlso (GG.LLLRC = GG.RLLRC) Then
					'記号も同じなら。
					If (Not ab.b.zq) OrElse (GG.LTEK.FKEI = GG.RTEK.FKEI AndAlso GG.LTEK.HKEI = GG.RTEK.HKEI) Then
						bNOLG = True
					End If

				End If
				If bNOLG Then
					GG.TypeRC = ab.di.ρ		'複筋
				End If
			End If

			' Runs after the step above, so a section equal at both ends and at the center drops
			' from ab.di.τ to ab.di.ρ and then to ab.di.apj in one call. Here the left end is
			' compared with the center, including the stirrup diameter and equal start and end
			' cutoffs.
			If GG.TypeRC = ab.di.ρ AndAlso GG.LBB = GG.CBB AndAlso GG.LDD = GG.CDD AndAlso GG.LTEK.d1futo = GG.CTEK.d1futo AndAlso GG.LTEK.d2futo = GG.CTEK.d2futo AndAlso GG.LTEK.d3futo = GG.CTEK.d3futo AndAlso GG.LTEK.d1hoso = GG.CTEK.d1hoso AndAlso GG.LTEK.d2hoso = GG.CTEK.d2hoso AndAlso GG.LTEK.d3hoso = GG.CTEK.d3hoso AndAlso GG.LTEK.u1futo = GG.CTEK.u1futo AndAlso GG.LTEK.u2futo = GG.CTEK.u2futo AndAlso GG.LTEK.u3futo = GG.CTEK.u3futo AndAlso GG.LTEK.u1hoso = GG.CTEK.u1hoso AndAlso GG.LTEK.u2hoso = GG.CTEK.u2hoso AndAlso GG.LTEK.u3hoso = GG.CTEK.u3hoso AndAlso GG.LSTP.PIT = GG.CSTP.PIT AndAlso GG.LSTP.NUM = GG.CSTP.NUM AndAlso GG.LSTP.KEI = GG.CSTP.KEI AndAlso GG.SCUTOFF = GG.ECUTOFF Then
				'記号も同じなら。
				If (Not ab.b.zq) OrElse (GG.LTEK.FKEI = GG.CTEK.FKEI AndAlso GG.LTEK.HKEI = GG.CTEK.HKEI) Then
					GG.TypeRC = ab.di.apj
				End If
			End If

			'4段筋
			If GG.TypeRC = ab.di.τ Then
				Select Case ISECOND
					Case 1
						GG.TypeRC = ab.di.ahz
					Case 2
						GG.TypeRC = ab.di.ahz      '0n01/10/09
						CoordTool.SwapValue(GG.LBB, GG.RBB)
						CoordTool.SwapValue(GG.LDD, GG.RDD)
						CoordTool.SwapValue(GG.LTEK.d1futo, GG.RTEK.d1futo)
						CoordTool.SwapValue(GG.LTEK.d2futo, GG.RTEK.d2futo)
						CoordTool.SwapValue(GG.LTEK.d3futo, GG.RTEK.d3futo)
						CoordTool.SwapValue(GG.LTEK.d1hoso, GG.RTEK.d1hoso)
						CoordTool.SwapValue(GG.LTEK.d2hoso, GG.RTEK.d2hoso)
						CoordTool.SwapValue(GG.LTEK.d3hoso, GG.RTEK.d3hoso)
						CoordTool.SwapValue(GG.LTEK.u1futo, GG.RTEK.u1futo)
						CoordTool.SwapValue(GG.LTEK.u2futo, GG.RTEK.u2futo)
						CoordTool.SwapValue(GG.LTEK.u3futo, GG.RTEK.u3futo)
						CoordTool.SwapValue(GG.LTEK.u1hoso, GG.RTEK.u1hoso)
						CoordTool.SwapValue(GG.LTEK.u2hoso, GG.RTEK.u2hoso)
						CoordTool.SwapValue(GG.LTEK.u3hoso, GG.RTEK.u3hoso)
						CoordTool.SwapValue(GG.LSTP.PIT, GG.RSTP.PIT)
						CoordTool.SwapValue(GG.LSTP.NUM, GG.RSTP.NUM)
						CoordTool.SwapValue(GG.LLLRC, GG.RLLRC)
						If ab.b.zq Then
							CoordTool.SwapValue(GG.LTEK.FKEI, GG.RTEK.FKEI)
							CoordTool.SwapValue(GG.LTEK.HKEI, GG.RTEK.HKEI)
						End If
				End Select
			End If
		End If
		' ab.di.ο is the kind when FoundationFG and bCanti are both False. The three blocks below
		' cover the other combinations, and at most one of them runs.
		GG.KIND = ab.di.ο

		If FoundationFG AndAlso bCanti Then
			'基礎符メンバー
			'梁種別　1＝基礎梁　2=小梁　3=片持梁
			GG.KIND = ab.di.ail
			' The mark is left alone when its first two characters, uppercased, already equal
			' ab.di.anj or ab.di.aic. Otherwise a mark starting with ab.di.aig has that character
			' replaced by ab.di.anj, and any other mark gets ab.di.anj in front.
			If UCase(Left(GG.Fugo, 2)) <> ab.di.anj And UCase(Left(GG.Fugo, 2)) <> ab.di.aic Then
				If UCase(Left(GG.Fugo, 1)) = ab.di.aig Then
					' Mid(GG.Fugo, 2) drops only the first character, so the length of ab.di.anj
					' decides how much longer the mark becomes.
					GG.Fugo = ab.di.anj + Mid(GG.Fugo, 2) '基礎梁は符号"FG"で始める
				Else
					GG.Fugo = ab.di.anj + GG.Fugo '基礎梁は符号"FG"で始める
				End If
			End If
		End If
		If FoundationFG AndAlso Not bCanti Then
			'基礎符メンバー
			'梁種別　1＝基礎梁　2=小梁　3=片持梁
			GG.KIND = ab.di.avh
			' Only the first character is checked, so a mark already starting with ab.di.aia is
			' not prefixed again.
			If UCase(Left(GG.Fugo, 1)) <> ab.di.aia Then  '小梁は符号"b"で始める
				GG.Fugo = ab.di.aia + GG.Fugo
			End If
		End If
		' A cantilever that is not a foundation gets ab.di.avg and keeps its mark; the symmetry
		' rule below applies to it as well.
		If Not FoundationFG AndAlso bCanti Then
			'基礎符メンバー
			'梁種別　1＝基礎梁　2=小梁　3=片持梁
			GG.KIND = ab.di.avg '大梁 -------------------------
		End If
		' For these two kinds, any type other than ab.di.apj or ab.di.ρ is forced to ab.di.ρ. The
		' left and center comparison runs before right is overwritten with left, so the stored
		' section is always symmetric. A message is then raised through ConvCommon.ConvLog.AddSecLog(0).
		Select Case GG.KIND
			Case ab.di.avg, ab.di.ail
				'基礎(小梁)梁なら
				If GG.TypeRC <> ab.di.apj And GG.TypeRC <> ab.di.ρ Then
					GG.TypeRC = ab.di.ρ           '小梁主筋の上下筋同じもの
					' Left is compared with center while the right end still holds its own data.
					' The type is lowered to ab.di.apj only when they are equal, diameters
					' included with ab.b.zq.
					If (GG.LBB = GG.CBB) AndAlso (GG.LDD = GG.CDD) AndAlso (GG.LTEK.d1futo = GG.CTEK.d1futo) AndAlso (GG.LTEK.d2futo = GG.CTEK.d2futo) AndAlso (GG.LTEK.d3futo = GG.CTEK.d3futo) AndAlso (GG.LTEK.d1hoso = GG.CTEK.d1hoso) AndAlso (GG.LTEK.d2hoso = GG.CTEK.d2hoso) AndAlso (GG.LTEK.d3hoso = GG.CTEK.d3hoso) AndAlso (GG.LTEK.u1futo = GG.CTEK.u1futo) AndAlso (GG.LTEK.u2futo = GG.CTEK.u2futo) AndAlso (GG.LTEK.u3futo = GG.CTEK.u3futo) AndAlso (GG.LTEK.u1hoso = GG.CTEK.u1hoso) AndAlso (GG.LTEK.u2hoso = GG.CTEK.u2hoso) AndAlso (GG.LTEK.u3hoso = GG.CTEK.u3hoso) AndAlso (GG.LSTP.PIT = GG.CSTP.PIT) AndAlso (GG.LSTP.NUM = GG.CSTP.NUM) AndAlso (GG.LSTP.KEI = GG.CSTP.KEI) Then
						'記号も同じなら。
						If (Not ab.b.zq) OrElse (GG.LTEK.FKEI = GG.CTEK.FKEI AndAlso GG.LTEK.HKEI = GG.CTEK.HKEI) Then
							GG.TypeRC = ab.di.apj
						End If
					End If
					'小梁主筋の上下筋同じもの
					GG.RBB = GG.LBB											 '大梁左右対象	'1999.7.15
					GG.RDD = GG.LDD											 '大梁左右対象	'1999.7.15
					GG.RTEK.d1futo = GG.LTEK.d1futo							 '大梁左右対象	'1999.7.15
					GG.RTEK.d2futo = GG.LTEK.d2futo							 '大梁左右対象	'1999.7.15
					GG.RTEK.d3futo = GG.LTEK.d3futo							 '大梁左右対象	'1999.7.15
					GG.RTEK.d1hoso = GG.LTEK.d1hoso							 '大梁左右対象	'1999.7.15
					GG.RTEK.d2hoso = GG.LTEK.d2hoso							 '大梁左右対象	'1999.7.15
					GG.RTEK.d3hoso = GG.LTEK.d3hoso							 '大梁左右対象	'1999.7.15
					GG.RTEK.u1futo = GG.LTEK.u1futo							 '大梁左右対象	'1999.7.15
					GG.RTEK.u2futo = GG.LTEK.u2futo							 '大梁左右対象	'1999.7.15
					GG.RTEK.u3futo = GG.LTEK.u3futo							 '大梁左右対象	'1999.7.15
					GG.RTEK.u1hoso = GG.LTEK.u1hoso							 '大梁左右対象	'1999.7.15
					GG.RTEK.u2hoso = GG.LTEK.u2hoso							 '大梁左右対象	'1999.7.15
					GG.RTEK.u3hoso = GG.LTEK.u3hoso							 '大梁左右対象	'1999.7.15
					GG.RSTP.PIT = GG.LSTP.PIT								 '大梁左右対象	'1999.7.15
					GG.RSTP.NUM = GG.LSTP.NUM								 '大梁左右対象	'1999.7.15
					GG.RSTP.KEI = GG.LSTP.KEI								 '大梁左右対象	'1999.7.15
					GG.ECUTOFF = GG.SCUTOFF									 '大梁左右対象	'1999.7.15
					If ab.b.zq Then
						GG.RTEK.FKEI = GG.LTEK.FKEI							 '大梁左右対象
						GG.RTEK.HKEI = GG.LTEK.HKEI							 '大梁左右対象
					End If
					' The logged text joins kindstr with a second constant. kindstr is ab.di.aim
					' for kind ab.di.ail and ab.di.aip otherwise. The second constant is ab.di.aqh
					' when the type ended as ab.di.apj, or ab.di.aqi when it is ab.di.ρ.
					Dim kindstr As String
					kindstr = ab.di.aip
					If GG.KIND = ab.di.ail Then
						kindstr = ab.di.aim
					End If

					If GG.TypeRC = ab.di.apj Then
						ConvCommon.ConvLog.SecLog.SecErrorMes = kindstr + ab.di.aqh
						Call ConvCommon.ConvLog.AddSecLog(0)
					Else
						ConvCommon.ConvLog.SecLog.SecErrorMes = kindstr + ab.di.aqi
						Call ConvCommon.ConvLog.AddSecLog(0)
					End If
				End If
		End Select
		'追加
		If GG.HARD = 0 Then Call SetFlgG(GG)
		'Fugo変更
		GG.Fugo = ab.b.aat(GG.Fugo)
		' Every girder of this section gets the mark first. Renames below may replace it, for
		' non-mirrored girders only when isMirrorUse is set.
		For i_du As Integer = 1 To IBARU
			InfBeams(i_du).DefFugo = GG.Fugo
		Next

		' fugostr stays the base for every rename, so letters replace each other instead of piling
		' up: a base G1 gives G1a, then G1b, never G1ab.
		Dim fugostr As String = GG.Fugo
		Dim kaisou As String

		'符号は重複しないことを確認する
		ConvCommon.ConvLog.SecLog.SecErrorMes = ""

		' kaisou is the story text in rename messages. Bkai 2 and Tkai 4 give 2, ab.di.ϊ and 4
		' joined, and with equal stories it is just the number.
		kaisou = CStr(Bkai)
		If Tkai <> Bkai Then kaisou = CStr(Bkai) + ab.di.ϊ + CStr(Tkai)

		' Reset so the duplicate search starts with no match; the earlier use of the flag in the
		' type reduction does not carry over.
		bNOLG = False
		Dim i As Integer, j As Integer
		' oyaku counts renames and carries over from story to story, as GG.Fugo keeps the last
		' rename.
		Dim oyaku As Integer = 0
		' Each story in Bkai to Tkai is scanned against every existing entry, and a match ends the
		' scan for that story. The flag is not reset per story, so after the loop bNOLG holds the
		' result of the last same-mark entry examined. A match in story 2 followed by a same-mark
		' mismatch in story 3 ends False, and GG is appended under the renamed mark.
		For i = Bkai To Tkai
			For j = 1 To sectionCount
				' And binds tighter than Or, and the marks must be equal in every case. For kinds
				' ab.di.ο and ab.di.avg an entry counts only if its story range holds story i. For
				' kinds ab.di.avh and ab.di.ail the same mark is enough, whatever the story.
				If (sections(j).Fugo = GG.Fugo And ((GG.KIND = ab.di.ο Or GG.KIND = ab.di.avg) And (sections(j).Bkai <= i And i <= sections(j).Tkai) Or (GG.KIND = ab.di.avh Or GG.KIND = ab.di.ail))) Then
					bNOLG = False
					' A same-mark entry is reused only if kind, ST and type agree, and every
					' dimension, cutoff, bar count, diameter and stirrup value at all three
					' positions is equal, plus STPS, HARD and HARK. Any difference leaves bNOLG
					' False and leads to a rename.
					If sections(j).KIND = GG.KIND AndAlso sections(j).ST = GG.ST AndAlso sections(j).TypeRC = GG.TypeRC Then
						'3-2	40*50 4-D16 4/4	2-D13@122.06	2-D13	40*50 4-D16 4/0	2-D13@122.06	2-D13	40*50 4-D16 4/4	2-D13@122.06	2-D13	200x450
						'3-2	40*50 4-D16 4/4	2-D13@122.06	2-D13	40*50 4-D16 4/0	2-D13@122.06	2-D13	40*50 3-D16 3/3	2-D13@122.06	2-D13	200x450		
						' ↑これが比較されて同じと判断される不具合。以下追加。20040624
						'40+3-25/3:100¥(50+4-25/4:100)
						'60+3-25/3:100¥(50+4-25/4:100)
						'70+4-25/3:100¥(50+4-25/4:100)

						If sections(j).LBB = GG.LBB AndAlso sections(j).LDD = GG.LDD AndAlso
						sections(j).CBB = GG.CBB AndAlso sections(j).CDD = GG.CDD AndAlso
						sections(j).RBB = GG.RBB AndAlso sections(j).RDD = GG.RDD AndAlso
						sections(j).LLLRC = GG.LLLRC AndAlso sections(j).RLLRC = GG.RLLRC AndAlso
						sections(j).SCUTOFF = GG.SCUTOFF AndAlso sections(j).ECUTOFF = GG.ECUTOFF Then

							' The diameters are compared here whatever ab.b.zq is, so two entries
							' that differ only in diameter never merge.
							If sections(j).LTEK.FKEI = GG.LTEK.FKEI AndAlso
								 sections(j).LTEK.HKEI = GG.LTEK.HKEI AndAlso
							sections(j).LTEK.d1futo = GG.LTEK.d1futo AndAlso sections(j).LTEK.d2futo = GG.LTEK.d2futo AndAlso sections(j).LTEK.d3futo = GG.LTEK.d3futo AndAlso
								sections(j).LTEK.u1futo = GG.LTEK.u1futo AndAlso sections(j).LTEK.u2futo = GG.LTEK.u2futo AndAlso sections(j).LTEK.u3futo = GG.LTEK.u3futo AndAlso
								sections(j).LTEK.d1hoso = GG.LTEK.d1hoso AndAlso sections(j).LTEK.d2hoso = GG.LTEK.d2hoso AndAlso sections(j).LTEK.d3hoso = GG.LTEK.d3hoso AndAlso
								sections(j).LTEK.u1hoso = GG.LTEK.u1hoso AndAlso sections(j).LTEK.u2hoso = GG.LTEK.u2hoso AndAlso sections(j).LTEK.u3hoso = GG.LTEK.u3hoso AndAlso
								sections(j).LSTP.KEI = GG.LSTP.KEI AndAlso sections(j).LSTP.NUM = GG.LSTP.NUM AndAlso sections(j).LSTP.TYPS = GG.LSTP.TYPS AndAlso sections(j).LSTP.PIT = GG.LSTP.PIT AndAlso
							sections(j).CTEK.FKEI = GG.CTEK.FKEI AndAlso
								 sections(j).CTEK.HKEI = GG.CTEK.HKEI AndAlso
							sections(j).CTEK.d1futo = GG.CTEK.d1futo AndAlso sections(j).CTEK.d2futo = GG.CTEK.d2futo AndAlso sections(j).CTEK.d3futo = GG.CTEK.d3futo AndAlso
								sections(j).CTEK.u1futo = GG.CTEK.u1futo AndAlso sections(j).CTEK.u2futo = GG.CTEK.u2futo AndAlso sections(j).CTEK.u3futo = GG.CTEK.u3futo AndAlso
								sections(j).CTEK.d1hoso = GG.CTEK.d1hoso AndAlso sections(j).CTEK.d2hoso = GG.CTEK.d2hoso AndAlso sections(j).CTEK.d3hoso = GG.CTEK.d3hoso AndAlso
								sections(j).CTEK.u1hoso = GG.CTEK.u1hoso AndAlso sections(j).CTEK.u2hoso = GG.CTEK.u2hoso AndAlso sections(j).CTEK.u3hoso = GG.CTEK.u3hoso AndAlso
								sections(j).CSTP.KEI = GG.CSTP.KEI AndAlso sections(j).CSTP.NUM = GG.CSTP.NUM AndAlso sections(j).CSTP.TYPS = GG.CSTP.TYPS AndAlso sections(j).CSTP.PIT = GG.CSTP.PIT AndAlso
							sections(j).RTEK.FKEI = GG.RTEK.FKEI AndAlso
								 sections(j).RTEK.HKEI = GG.RTEK.HKEI AndAlso
							sections(j).RTEK.d1futo = GG.RTEK.d1futo AndAlso sections(j).RTEK.d2futo = GG.RTEK.d2futo AndAlso sections(j).RTEK.d3futo = GG.RTEK.d3futo AndAlso
								sections(j).RTEK.u1futo = GG.RTEK.u1futo AndAlso sections(j).RTEK.u2futo = GG.RTEK.u2futo AndAlso sections(j).RTEK.u3futo = GG.RTEK.u3futo AndAlso
								sections(j).RTEK.d1hoso = GG.RTEK.d1hoso AndAlso sections(j).RTEK.d2hoso = GG.RTEK.d2hoso AndAlso sections(j).RTEK.d3hoso = GG.RTEK.d3hoso AndAlso
								sections(j).RTEK.u1hoso = GG.RTEK.u1hoso AndAlso sections(j).RTEK.u2hoso = GG.RTEK.u2hoso AndAlso sections(j).RTEK.u3hoso = GG.RTEK.u3hoso AndAlso
								sections(j).RSTP.KEI = GG.RSTP.KEI AndAlso sections(j).RSTP.NUM = GG.RSTP.NUM AndAlso sections(j).RSTP.TYPS = GG.RSTP.TYPS AndAlso sections(j).RSTP.PIT = GG.RSTP.PIT AndAlso
							sections(j).STPS = GG.STPS AndAlso sections(j).HARD = GG.HARD AndAlso sections(j).HARK = GG.HARK Then
								If (Not ab.b.zq) OrElse (sections(j).LTEK.FKEI = GG.LTEK.FKEI AndAlso sections(j).CTEK.FKEI = GG.CTEK.FKEI AndAlso sections(j).RTEK.FKEI = GG.RTEK.FKEI AndAlso sections(j).LTEK.HKEI = GG.LTEK.HKEI AndAlso sections(j).CTEK.HKEI = GG.CTEK.HKEI AndAlso sections(j).RTEK.HKEI = GG.RTEK.HKEI) Then
									bNOLG = True
								End If

							End If
						End If
					End If
					' On a match the girders take entry j as their section number. With
					' isMirrorUse the mirrored girders are skipped and left for the variant below,
					' while GirKIND is set for every girder either way.
					If bNOLG Then
						For k As Integer = 1 To IBARU
							If Not isMirrorUse Then InfBeams(k).DefSectionNo = j
							'MirrorFGTrueの時
							If isMirrorUse Then
								If Not StbDocument.StbModel.StbMembers.StbGirders(
									InfBeams(k).STBHaichiInd).isMirror Then
									InfBeams(k).DefSectionNo = j
								End If
							End If
							InfBeams(k).GirKIND = GG.KIND
						Next
						' Jumps to the Next of the story loop, skipping the message flush, so the
						' scan resumes at the next story with the current mark.
						GoTo NextKai
					Else
						'2003/07/02
						If GG.KIND = ab.di.avh Or GG.KIND = ab.di.ail Then
							' The message joins ab.di.apn(), the old mark, ab.di.apl() and the new
							' mark. Kinds ab.di.avh and ab.di.ail, whose check ignores stories,
							' leave out the story text that the other kinds put in front of each
							' mark.
							ConvCommon.ConvLog.SecLog.SecErrorMes =
						ab.di.apn() & fugostr & ab.di.apl() & fugostr &
						CStr(Chr(Asc("a") + oyaku))
						Else
							ConvCommon.ConvLog.SecLog.SecErrorMes =
						ab.di.apn() & kaisou & fugostr & ab.di.apl() &
						  kaisou & fugostr & CStr(Chr(Asc("a") + oyaku))
						End If
						' Chr(Asc("a") + oyaku) gives a for 0, b for 1 and so on, continuing past
						' z with { for 26. Later entries in the same story are compared against
						' the new mark, so when the a variant also differs the mark moves on to b.
						GG.Fugo = fugostr & CStr(Chr(Asc("a") + oyaku))
						For k As Integer = 1 To IBARU
							If Not isMirrorUse Then InfBeams(k).DefFugo = GG.Fugo
							'MirrorFGTrueの時
							If isMirrorUse Then
								If Not StbDocument.StbModel.StbMembers.StbGirders(
									InfBeams(k).STBHaichiInd).isMirror Then
									InfBeams(k).DefFugo = GG.Fugo
								End If
							End If
						Next
						' oyaku is raised after each rename, so the next rename takes the next
						' letter.
						oyaku += 1
					End If
				End If
			Next
			' Each rename overwrites the message, so only the last rename of a story is logged
			' here. The text is then cleared so the next story starts empty.
			If ConvCommon.ConvLog.SecLog.SecErrorMes <> "" Then
				Call ConvCommon.ConvLog.AddSecLog(0)
				ConvCommon.ConvLog.SecLog.SecErrorMes = ""
			End If
NextKai:
		Next
		' GG is appended when the last same-mark entry examined did not match, or when no entry
		' had its mark. ReDim Preserve adds ten spare slots: UBound 5 and a new count of 6 give
		' UBound 16, so the next ten appends need no resize.
		If Not bNOLG Then
			sectionCount += 1
			If UBound(sections) < sectionCount Then ReDim Preserve sections(sectionCount + 10)
			' The entry gets fresh objects with the values copied field by field. The left-right
			' swap of GG for the mirrored variant below therefore leaves the stored entry
			' unchanged.
			sections(sectionCount) = New FileFormat.GGGSTAxStructure
			sections(sectionCount).Bkai = Bkai : sections(sectionCount).Tkai = Tkai : sections(sectionCount).Fugo = GG.Fugo
			sections(sectionCount).KIND = GG.KIND
			sections(sectionCount).ST = GG.ST : sections(sectionCount).TypeRC = GG.TypeRC
			sections(sectionCount).LBB = GG.LBB : sections(sectionCount).LDD = GG.LDD
			sections(sectionCount).CBB = GG.CBB : sections(sectionCount).CDD = GG.CDD
			sections(sectionCount).RBB = GG.RBB : sections(sectionCount).RDD = GG.RDD
			sections(sectionCount).LLLRC = GG.LLLRC : sections(sectionCount).RLLRC = GG.RLLRC
			sections(sectionCount).STPS = GG.STPS : sections(sectionCount).HARD = GG.HARD : sections(sectionCount).HARK = GG.HARK
			sections(sectionCount).SCUTOFF = GG.SCUTOFF : sections(sectionCount).ECUTOFF = GG.ECUTOFF
			sections(sectionCount).LTEK = New FileFormat.GGGSTAxStructure.RGGSTAxMAINTEK
			sections(sectionCount).LTEK.FKEI = GG.LTEK.FKEI : sections(sectionCount).LTEK.HKEI = GG.LTEK.HKEI
			sections(sectionCount).LTEK.d1futo = GG.LTEK.d1futo : sections(sectionCount).LTEK.d2futo = GG.LTEK.d2futo
			sections(sectionCount).LTEK.d3futo = GG.LTEK.d3futo : sections(sectionCount).LTEK.u1futo = GG.LTEK.u1futo
			sections(sectionCount).LTEK.u2futo = GG.LTEK.u2futo : sections(sectionCount).LTEK.u3futo = GG.LTEK.u3futo
			sections(sectionCount).LTEK.d1hoso = GG.LTEK.d1hoso : sections(sectionCount).LTEK.d2hoso = GG.LTEK.d2hoso
			sections(sectionCount).LTEK.d3hoso = GG.LTEK.d3hoso : sections(sectionCount).LTEK.u1hoso = GG.LTEK.u1hoso
			sections(sectionCount).LTEK.u2hoso = GG.LTEK.u2hoso : sections(sectionCount).LTEK.u3hoso = GG.LTEK.u3hoso
			sections(sectionCount).CTEK = New FileFormat.GGGSTAxStructure.RGGSTAxMAINTEK
			sections(sectionCount).CTEK.FKEI = GG.CTEK.FKEI : sections(sectionCount).CTEK.HKEI = GG.CTEK.HKEI
			sections(sectionCount).CTEK.d1futo = GG.CTEK.d1futo : sections(sectionCount).CTEK.d2futo = GG.CTEK.d2futo
			sections(sectionCount).CTEK.d3futo = GG.CTEK.d3futo : sections(sectionCount).CTEK.u1futo = GG.CTEK.u1futo
			sections(sectionCount).CTEK.u2futo = GG.CTEK.u2futo : sections(sectionCount).CTEK.u3futo = GG.CTEK.u3futo
			sections(sectionCount).CTEK.d1hoso = GG.CTEK.d1hoso : sections(sectionCount).CTEK.d2hoso = GG.CTEK.d2hoso
			sections(sectionCount).CTEK.d3hoso = GG.CTEK.d3hoso : sections(sectionCount).CTEK.u1hoso = GG.CTEK.u1hoso
			sections(sectionCount).CTEK.u2hoso = GG.CTEK.u2hoso : sections(sectionCount).CTEK.u3hoso = GG.CTEK.u3hoso
			sections(sectionCount).RTEK = New FileFormat.GGGSTAxStructure.RGGSTAxMAINTEK
			sections(sectionCount).RTEK.FKEI = GG.RTEK.FKEI : sections(sectionCount).RTEK.HKEI = GG.RTEK.HKEI
			sections(sectionCount).RTEK.d1futo = GG.RTEK.d1futo : sections(sectionCount).RTEK.d2futo = GG.RTEK.d2futo
			sections(sectionCount).RTEK.d3futo = GG.RTEK.d3futo : sections(sectionCount).RTEK.u1futo = GG.RTEK.u1futo
			sections(sectionCount).RTEK.u2futo = GG.RTEK.u2futo : sections(sectionCount).RTEK.u3futo = GG.RTEK.u3futo
			sections(sectionCount).RTEK.d1hoso = GG.RTEK.d1hoso : sections(sectionCount).RTEK.d2hoso = GG.RTEK.d2hoso
			sections(sectionCount).RTEK.d3hoso = GG.RTEK.d3hoso : sections(sectionCount).RTEK.u1hoso = GG.RTEK.u1hoso
			sections(sectionCount).RTEK.u2hoso = GG.RTEK.u2hoso : sections(sectionCount).RTEK.u3hoso = GG.RTEK.u3hoso
			sections(sectionCount).LSTP = New FileFormat.GGGSTAxStructure.RGGSTAxSTP
			sections(sectionCount).LSTP.KEI = GG.LSTP.KEI : sections(sectionCount).LSTP.NUM = GG.LSTP.NUM
			sections(sectionCount).LSTP.PIT = GG.LSTP.PIT : sections(sectionCount).LSTP.TYPS = GG.LSTP.TYPS
			sections(sectionCount).CSTP = New FileFormat.GGGSTAxStructure.RGGSTAxSTP
			sections(sectionCount).CSTP.KEI = GG.CSTP.KEI : sections(sectionCount).CSTP.NUM = GG.CSTP.NUM
			sections(sectionCount).CSTP.PIT = GG.CSTP.PIT : sections(sectionCount).CSTP.TYPS = GG.CSTP.TYPS
			sections(sectionCount).RSTP = New FileFormat.GGGSTAxStructure.RGGSTAxSTP
			sections(sectionCount).RSTP.KEI = GG.RSTP.KEI : sections(sectionCount).RSTP.NUM = GG.RSTP.NUM
			sections(sectionCount).RSTP.PIT = GG.RSTP.PIT : sections(sectionCount).RSTP.TYPS = GG.RSTP.TYPS

			' With isMirrorUse, mirrored girders are skipped here; they get the swapped variant
			' below.
			For k As Integer = 1 To IBARU
				' On a single-line If, both statements after Then, joined by the colon, run only
				' when isMirrorUse is False.
				If Not isMirrorUse Then InfBeams(k).DefSectionNo = sectionCount : InfBeams(k).GirKIND = GG.KIND
				'MirrorFGTrueの時
				If isMirrorUse Then
					If Not StbDocument.StbModel.StbMembers.StbGirders(InfBeams(k).STBHaichiInd).isMirror Then
						InfBeams(k).DefSectionNo = sectionCount
						InfBeams(k).GirKIND = GG.KIND
					End If
				End If
			Next
		End If

		'鏡の部材がある場合にそれに対応した断面形状を作る "_M"を符号に付加して新規に追加
		If isMirrorUse And MirrorFG Then
			GG.Fugo = GG.Fugo & ab.di.bck
			' fugostr takes the suffixed mark, so renames of the variant add a letter after the
			' suffix.
			fugostr = GG.Fugo
			' The swap covers widths, depths, every bar count, stirrup pitch and number, and
			' LLLRC. Stirrup diameters and styles, cutoffs and, without ab.b.zq, the main
			' diameters stay on their side.
			CoordTool.SwapValue(GG.LBB, GG.RBB)
			CoordTool.SwapValue(GG.LDD, GG.RDD)
			CoordTool.SwapValue(GG.LTEK.d1futo, GG.RTEK.d1futo)
			CoordTool.SwapValue(GG.LTEK.d2futo, GG.RTEK.d2futo)
			CoordTool.SwapValue(GG.LTEK.d3futo, GG.RTEK.d3futo)
			CoordTool.SwapValue(GG.LTEK.d1hoso, GG.RTEK.d1hoso)
			CoordTool.SwapValue(GG.LTEK.d2hoso, GG.RTEK.d2hoso)
			CoordTool.SwapValue(GG.LTEK.d3hoso, GG.RTEK.d3hoso)
			CoordTool.SwapValue(GG.LTEK.u1futo, GG.RTEK.u1futo)
			CoordTool.SwapValue(GG.LTEK.u2futo, GG.RTEK.u2futo)
			CoordTool.SwapValue(GG.LTEK.u3futo, GG.RTEK.u3futo)
			CoordTool.SwapValue(GG.LTEK.u1hoso, GG.RTEK.u1hoso)
			CoordTool.SwapValue(GG.LTEK.u2hoso, GG.RTEK.u2hoso)
			CoordTool.SwapValue(GG.LTEK.u3hoso, GG.RTEK.u3hoso)
			CoordTool.SwapValue(GG.LSTP.PIT, GG.RSTP.PIT)
			CoordTool.SwapValue(GG.LSTP.NUM, GG.RSTP.NUM)
			CoordTool.SwapValue(GG.LLLRC, GG.RLLRC)
			If ab.b.zq Then
				CoordTool.SwapValue(GG.LTEK.FKEI, GG.RTEK.FKEI)
				CoordTool.SwapValue(GG.LTEK.HKEI, GG.RTEK.HKEI)
			End If
			' Flag and letter counter restart so the variant's renames begin again at a.
			bNOLG = False
			oyaku = 0
			' The variant searches the same story range. A match ends that story's scan through
			' GoTo NextMirrorKai, just as in the first search.
			For i = Bkai To Tkai
				For j = 1 To sectionCount
					If (sections(j).Fugo = GG.Fugo And ((GG.KIND = ab.di.ο Or GG.KIND = ab.di.avg) And (sections(j).Bkai <= i And i <= sections(j).Tkai) Or (GG.KIND = ab.di.avh Or GG.KIND = ab.di.ail))) Then
						bNOLG = False
						If sections(j).KIND = GG.KIND AndAlso sections(j).ST = GG.ST AndAlso sections(j).TypeRC = GG.TypeRC Then

							If sections(j).LBB = GG.LBB AndAlso sections(j).LDD = GG.LDD AndAlso
								 sections(j).CBB = GG.CBB AndAlso sections(j).CDD = GG.CDD AndAlso
								 sections(j).RBB = GG.RBB AndAlso sections(j).RDD = GG.RDD AndAlso
							sections(j).LLLRC = GG.LLLRC AndAlso sections(j).RLLRC = GG.RLLRC AndAlso
								sections(j).SCUTOFF = GG.SCUTOFF AndAlso sections(j).ECUTOFF = GG.ECUTOFF Then
								If sections(j).LTEK.FKEI = GG.LTEK.FKEI AndAlso sections(j).LTEK.HKEI = GG.LTEK.HKEI AndAlso
								sections(j).LTEK.d1futo = GG.LTEK.d1futo AndAlso sections(j).LTEK.d2futo = GG.LTEK.d2futo AndAlso sections(j).LTEK.d3futo = GG.LTEK.d3futo AndAlso
								sections(j).LTEK.u1futo = GG.LTEK.u1futo AndAlso sections(j).LTEK.u2futo = GG.LTEK.u2futo AndAlso sections(j).LTEK.u3futo = GG.LTEK.u3futo AndAlso
								sections(j).LTEK.d1hoso = GG.LTEK.d1hoso AndAlso sections(j).LTEK.d2hoso = GG.LTEK.d2hoso AndAlso sections(j).LTEK.d3hoso = GG.LTEK.d3hoso AndAlso
								sections(j).LTEK.u1hoso = GG.LTEK.u1hoso AndAlso sections(j).LTEK.u2hoso = GG.LTEK.u2hoso AndAlso sections(j).LTEK.u3hoso = GG.LTEK.u3hoso AndAlso
								sections(j).LSTP.KEI = GG.LSTP.KEI AndAlso sections(j).LSTP.NUM = GG.LSTP.NUM AndAlso sections(j).LSTP.TYPS = GG.LSTP.TYPS AndAlso sections(j).LSTP.PIT = GG.LSTP.PIT AndAlso
								sections(j).CTEK.FKEI = GG.CTEK.FKEI AndAlso sections(j).CTEK.HKEI = GG.CTEK.HKEI AndAlso
								sections(j).CTEK.d1futo = GG.CTEK.d1futo AndAlso sections(j).CTEK.d2futo = GG.CTEK.d2futo AndAlso sections(j).CTEK.d3futo = GG.CTEK.d3futo AndAlso
								sections(j).CTEK.u1futo = GG.CTEK.u1futo AndAlso sections(j).CTEK.u2futo = GG.CTEK.u2futo AndAlso sections(j).CTEK.u3futo = GG.CTEK.u3futo AndAlso
								sections(j).CTEK.d1hoso = GG.CTEK.d1hoso AndAlso sections(j).CTEK.d2hoso = GG.CTEK.d2hoso AndAlso sections(j).CTEK.d3hoso = GG.CTEK.d3hoso AndAlso
								sections(j).CTEK.u1hoso = GG.CTEK.u1hoso AndAlso sections(j).CTEK.u2hoso = GG.CTEK.u2hoso AndAlso sections(j).CTEK.u3hoso = GG.CTEK.u3hoso AndAlso
								sections(j).CSTP.KEI = GG.CSTP.KEI AndAlso sections(j).CSTP.NUM = GG.CSTP.NUM AndAlso sections(j).CSTP.TYPS = GG.CSTP.TYPS AndAlso sections(j).CSTP.PIT = GG.CSTP.PIT AndAlso
								sections(j).RTEK.FKEI = GG.RTEK.FKEI AndAlso sections(j).RTEK.HKEI = GG.RTEK.HKEI AndAlso
								sections(j).RTEK.d1futo = GG.RTEK.d1futo AndAlso sections(j).RTEK.d2futo = GG.RTEK.d2futo AndAlso sections(j).RTEK.d3futo = GG.RTEK.d3futo AndAlso
								sections(j).RTEK.u1futo = GG.RTEK.u1futo AndAlso sections(j).RTEK.u2futo = GG.RTEK.u2futo AndAlso sections(j).RTEK.u3futo = GG.RTEK.u3futo AndAlso
								sections(j).RTEK.d1hoso = GG.RTEK.d1hoso AndAlso sections(j).RTEK.d2hoso = GG.RTEK.d2hoso AndAlso sections(j).RTEK.d3hoso = GG.RTEK.d3hoso AndAlso
								sections(j).RTEK.u1hoso = GG.RTEK.u1hoso AndAlso sections(j).RTEK.u2hoso = GG.RTEK.u2hoso AndAlso sections(j).RTEK.u3hoso = GG.RTEK.u3hoso AndAlso
								sections(j).RSTP.KEI = GG.RSTP.KEI AndAlso sections(j).RSTP.NUM = GG.RSTP.NUM AndAlso sections(j).RSTP.TYPS = GG.RSTP.TYPS AndAlso sections(j).RSTP.PIT = GG.RSTP.PIT AndAlso
								sections(j).STPS = GG.STPS AndAlso sections(j).HARD = GG.HARD AndAlso sections(j).HARK = GG.HARK Then
									bNOLG = True
								End If
							End If
						End If
						' A match hands entry j and the suffixed mark to mirrored girders only.
						' GirKIND is written for every girder, with the kind of this section.
						If bNOLG Then
							For k As Integer = 1 To IBARU
								'鏡BeamならBeam断面番号セット
								If StbDocument.StbModel.StbMembers.StbGirders(InfBeams(k).STBHaichiInd).isMirror Then
									InfBeams(k).DefSectionNo = j
									InfBeams(k).DefFugo = GG.Fugo
								End If
								InfBeams(k).GirKIND = GG.KIND
							Next
							GoTo NextMirrorKai
						Else
							ConvCommon.ConvLog.SecLog.SecErrorMes =
								ab.di.apn() & kaisou & fugostr & ab.di.apl() &
							 kaisou & fugostr & CStr(Chr(Asc("a") + oyaku))
							GG.Fugo = fugostr & CStr(Chr(Asc("a") + oyaku))
							' Only mirrored girders take the renamed mark; the others keep the
							' mark from the first pass.
							For k As Integer = 1 To IBARU
								'鏡Beamならfugo変更
								If StbDocument.StbModel.StbMembers.StbGirders(InfBeams(k).STBHaichiInd).isMirror Then
									InfBeams(k).DefFugo = GG.Fugo
								End If
							Next
							oyaku += 1
						End If
					End If
				Next
				If ConvCommon.ConvLog.SecLog.SecErrorMes <> "" Then
					Call ConvCommon.ConvLog.AddSecLog(0)
					ConvCommon.ConvLog.SecLog.SecErrorMes = ""
				End If
NextMirrorKai:
			Next
			' Appended the same way as the first record; only mirrored girders point to it.
			If Not bNOLG Then
				sectionCount += 1
				If UBound(sections) < sectionCount Then ReDim Preserve sections(sectionCount + 10)
				sections(sectionCount) = New FileFormat.GGGSTAxStructure
				sections(sectionCount).Bkai = Bkai : sections(sectionCount).Tkai = Tkai : sections(sectionCount).Fugo = GG.Fugo
				sections(sectionCount).KIND = GG.KIND
				sections(sectionCount).ST = GG.ST : sections(sectionCount).TypeRC = GG.TypeRC
				sections(sectionCount).LBB = GG.LBB : sections(sectionCount).LDD = GG.LDD
				sections(sectionCount).CBB = GG.CBB : sections(sectionCount).CDD = GG.CDD
				sections(sectionCount).RBB = GG.RBB : sections(sectionCount).RDD = GG.RDD
				sections(sectionCount).LLLRC = GG.LLLRC : sections(sectionCount).RLLRC = GG.RLLRC
				sections(sectionCount).STPS = GG.STPS : sections(sectionCount).HARD = GG.HARD : sections(sectionCount).HARK = GG.HARK
				sections(sectionCount).SCUTOFF = GG.SCUTOFF : sections(sectionCount).ECUTOFF = GG.ECUTOFF
				sections(sectionCount).LTEK = New FileFormat.GGGSTAxStructure.RGGSTAxMAINTEK
				sections(sectionCount).LTEK.FKEI = GG.LTEK.FKEI : sections(sectionCount).LTEK.HKEI = GG.LTEK.HKEI
				sections(sectionCount).LTEK.d1futo = GG.LTEK.d1futo : sections(sectionCount).LTEK.d2futo = GG.LTEK.d2futo
				sections(sectionCount).LTEK.d3futo = GG.LTEK.d3futo : sections(sectionCount).LTEK.u1futo = GG.LTEK.u1futo
				sections(sectionCount).LTEK.u2futo = GG.LTEK.u2futo : sections(sectionCount).LTEK.u3futo = GG.LTEK.u3futo
				sections(sectionCount).LTEK.d1hoso = GG.LTEK.d1hoso : sections(sectionCount).LTEK.d2hoso = GG.LTEK.d2hoso
				sections(sectionCount).LTEK.d3hoso = GG.LTEK.d3hoso : sections(sectionCount).LTEK.u1hoso = GG.LTEK.u1hoso
				sections(sectionCount).LTEK.u2hoso = GG.LTEK.u2hoso : sections(sectionCount).LTEK.u3hoso = GG.LTEK.u3hoso
				sections(sectionCount).CTEK = New FileFormat.GGGSTAxStructure.RGGSTAxMAINTEK
				sections(sectionCount).CTEK.FKEI = GG.CTEK.FKEI : sections(sectionCount).CTEK.HKEI = GG.CTEK.HKEI
				sections(sectionCount).CTEK.d1futo = GG.CTEK.d1futo : sections(sectionCount).CTEK.d2futo = GG.CTEK.d2futo
				sections(sectionCount).CTEK.d3futo = GG.CTEK.d3futo : sections(sectionCount).CTEK.u1futo = GG.CTEK.u1futo
				sections(sectionCount).CTEK.u2futo = GG.CTEK.u2futo : sections(sectionCount).CTEK.u3futo = GG.CTEK.u3futo
				sections(sectionCount).CTEK.d1hoso = GG.CTEK.d1hoso : sections(sectionCount).CTEK.d2hoso = GG.CTEK.d2hoso
				sections(sectionCount).CTEK.d3hoso = GG.CTEK.d3hoso : sections(sectionCount).CTEK.u1hoso = GG.CTEK.u1hoso
				sections(sectionCount).CTEK.u2hoso = GG.CTEK.u2hoso : sections(sectionCount).CTEK.u3hoso = GG.CTEK.u3hoso
				sections(sectionCount).RTEK = New FileFormat.GGGSTAxStructure.RGGSTAxMAINTEK
				sections(sectionCount).RTEK.FKEI = GG.RTEK.FKEI : sections(sectionCount).RTEK.HKEI = GG.RTEK.HKEI
				sections(sectionCount).RTEK.d1futo = GG.RTEK.d1futo : sections(sectionCount).RTEK.d2futo = GG.RTEK.d2futo
				sections(sectionCount).RTEK.d3futo = GG.RTEK.d3futo : sections(sectionCount).RTEK.u1futo = GG.RTEK.u1futo
				sections(sectionCount).RTEK.u2futo = GG.RTEK.u2futo : sections(sectionCount).RTEK.u3futo = GG.RTEK.u3futo
				sections(sectionCount).RTEK.d1hoso = GG.RTEK.d1hoso : sections(sectionCount).RTEK.d2hoso = GG.RTEK.d2hoso
				sections(sectionCount).RTEK.d3hoso = GG.RTEK.d3hoso : sections(sectionCount).RTEK.u1hoso = GG.RTEK.u1hoso
				sections(sectionCount).RTEK.u2hoso = GG.RTEK.u2hoso : sections(sectionCount).RTEK.u3hoso = GG.RTEK.u3hoso
				sections(sectionCount).LSTP = New FileFormat.GGGSTAxStructure.RGGSTAxSTP
				sections(sectionCount).LSTP.KEI = GG.LSTP.KEI : sections(sectionCount).LSTP.NUM = GG.LSTP.NUM
				sections(sectionCount).LSTP.PIT = GG.LSTP.PIT : sections(sectionCount).LSTP.TYPS = GG.LSTP.TYPS
				sections(sectionCount).CSTP = New FileFormat.GGGSTAxStructure.RGGSTAxSTP
				sections(sectionCount).CSTP.KEI = GG.CSTP.KEI : sections(sectionCount).CSTP.NUM = GG.CSTP.NUM
				sections(sectionCount).CSTP.PIT = GG.CSTP.PIT : sections(sectionCount).CSTP.TYPS = GG.CSTP.TYPS
				sections(sectionCount).RSTP = New FileFormat.GGGSTAxStructure.RGGSTAxSTP
				sections(sectionCount).RSTP.KEI = GG.RSTP.KEI : sections(sectionCount).RSTP.NUM = GG.RSTP.NUM
				sections(sectionCount).RSTP.PIT = GG.RSTP.PIT : sections(sectionCount).RSTP.TYPS = GG.RSTP.TYPS

				' Mirrored girders take the new entry's number, the kind and the suffixed,
				' possibly renamed mark.
				For k As Integer = 1 To IBARU
					'鏡Beamならbeam断面番号セット
					If StbDocument.StbModel.StbMembers.StbGirders(InfBeams(k).STBHaichiInd).isMirror Then
						InfBeams(k).DefSectionNo = sectionCount
						InfBeams(k).GirKIND = GG.KIND
						InfBeams(k).DefFugo = GG.Fugo
					End If
				Next
			End If
		End If
		'それぞれのBeamの断面形状番号を入れる
		Dim GNum As Integer = 0      'STBGirder の数
		' GNum stays 0 without girders, and then no record is copied.
		If StbDocument.StbModel.StbMembers.StbGirders IsNot Nothing Then
			GNum = StbDocument.StbModel.StbMembers.StbGirders.Count
		End If

		' ConvData.gGirPos is 1-based by girder, so record i belongs to StbGirders(i - 1), the girder
		' whose STBHaichiInd is i - 1. Every girder of this section is copied with DefST set to 1.
		For i = 1 To GNum
			For j = 1 To IBARU
				' A girder not in this section's list keeps its earlier record in
				' ConvData.gGirPos. Each pass compares all GNum girders with all IBARU entries.
				If (i - 1 = InfBeams(j).STBHaichiInd) Then
					' The section id and the index are carried over together with the mark, number
					' and kind chosen above.
					ConvData.gGirPos(i).STBHaichiInd = InfBeams(j).STBHaichiInd
					ConvData.gGirPos(i).STBSectionID = InfBeams(j).STBSectionID
					ConvData.gGirPos(i).DefFugo = InfBeams(j).DefFugo
					ConvData.gGirPos(i).DefSectionNo = InfBeams(j).DefSectionNo
					ConvData.gGirPos(i).DefST = 1
					ConvData.gGirPos(i).GirKIND = InfBeams(j).GirKIND
				End If
			Next
		Next
	End Sub


End Module
