' Converts every beam of the loaded model into a placement record for the job file, then writes
' all records in one call. First it builds lookup tables that map a section id to its position in
' the RC, SRC and S section lists. Each beam then goes through several steps: resolve its end
' nodes to grid nodes, apply member offsets and the further xk offsets, reject it if it cannot be
' placed, express the offsets relative to the grid node positions, set end conditions, and record
' concrete and rebar grades per floor. The loop reads ConvData.gGirPos by the same 1-based index
' i, so DefFugo, DefST and GirKIND must already be filled for each beam.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module FromSTB14
	
	'　梁要素
	Private Sub StbBeamElements()
		
		Dim i, idX, idY As Integer
		Dim jsX, jsY, jsZ As Integer
		Dim jeX, jeY, jeZ As Integer
		Dim endIndexS, endIndexE As Integer
		Dim SpE, EpE As Integer
		Dim wSOffX, wSOffY, wSOffZ As Double
		Dim wEOffX, wEOffY, wEOffZ As Double
		' srb is replaced by a fresh record in both mirroring branches, so no field set for one
		' beam carries into the next; Fks is only set for DefST 1 and 3.
		Dim srb As New FileFormat.KOBTHAIxStructure
		Dim sType As Integer
		' cy counts accepted beams and is also the last filled slot of SB; the loop writes from
		' slot 1, so slot 0 never receives a beam.
		Dim cy As Integer
		Dim SB(0) As FileFormat.KOBTHAIxStructure
		SB(0) = New FileFormat.KOBTHAIxStructure
		
		' When the model has no beam collection, the whole block is skipped and WriteKOBTHAI is
		' never called.
		If StbDocument.StbModel.StbMembers.StbBeams Is Nothing = False Then
			Dim intI As Integer
			Dim intCnt As Integer = 0
			intI = 0
			intCnt = StbDocument.StbModel.StbMembers.StbBeams.Count
			BasicTool.GaugeProgress.GaugePercent(intI, GaugeTitle(18))
			' The three maps start with a single slot and keep that size when their section list
			' is Nothing.
			Dim intSecBeamBN(0) As Integer
			Dim intSecBeamTS(0) As Integer
			Dim intSecBeamS(0) As Integer
			
			Dim secCntMax As Integer
			Dim secId As Integer
			
			secCntMax = 0
			' Builds intSecBeamBN so that intSecBeamBN(id) is the position of that id in
			' StbSecBeams_RC. With ids 5, 2, 130 the array starts at 0..3, grows to 0..105 for id
			' 5 (slot 5 = 0), sets slot 2 = 1, grows to 0..230 for id 130 (slot 130 = 2), and ends
			' trimmed to 0..130. Slots that match no id stay 0, the position of the first section.
			If StbDocument.StbModel.StbSections.StbSecBeams_RC Is Nothing = False Then
				secCntMax = StbDocument.StbModel.StbSections.StbSecBeams_RC.Count
				ReDim intSecBeamBN(secCntMax)
				For i = 1 To StbDocument.StbModel.StbSections.StbSecBeams_RC.Count
					secId = StbDocument.StbModel.StbSections.StbSecBeams_RC(i - 1).id
					If UBound(intSecBeamBN) < secId Then
						' The extra 100 slots spare a ReDim for each following id that is only
						' slightly larger.
						ReDim Preserve intSecBeamBN(secId + 100)
					End If
					intSecBeamBN(secId) = i - 1
					' secCntMax starts at the count, so the final size is the larger of the count
					' and the highest id.
					If secCntMax < secId Then
						secCntMax = secId
					End If
				Next 
				' Trimming keeps every stored slot, because no stored id exceeds secCntMax.
				ReDim Preserve intSecBeamBN(secCntMax)
			End If
			
			' Same mapping for the SRC section list, giving position by id in intSecBeamTS.
			If StbDocument.StbModel.StbSections.StbSecBeams_SRC Is Nothing = False Then
				secCntMax = StbDocument.StbModel.StbSections.StbSecBeams_SRC.Count
				ReDim intSecBeamTS(secCntMax)
				For i = 1 To StbDocument.StbModel.StbSections.StbSecBeams_SRC.Count
					secId = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).id
					If UBound(intSecBeamTS) < secId Then
						ReDim Preserve intSecBeamTS(secId + 100)
					End If
					intSecBeamTS(secId) = i - 1
					If secCntMax < secId Then
						secCntMax = secId
					End If
				Next 
				ReDim Preserve intSecBeamTS(secCntMax)
			End If
			
			' Same mapping for the S section list, giving position by id in intSecBeamS.
			If StbDocument.StbModel.StbSections.StbSecBeams_S Is Nothing = False Then
				secCntMax = StbDocument.StbModel.StbSections.StbSecBeams_S.Count
				ReDim intSecBeamS(secCntMax)
				For i = 1 To StbDocument.StbModel.StbSections.StbSecBeams_S.Count
					secId = StbDocument.StbModel.StbSections.StbSecBeams_S(i - 1).id
					If UBound(intSecBeamS) < secId Then
						ReDim Preserve intSecBeamS(secId + 100)
					End If
					intSecBeamS(secId) = i - 1
					If secCntMax < secId Then
						secCntMax = secId
					End If
				Next 
				ReDim Preserve intSecBeamS(secCntMax)
			End If
			
			
			' Without Preserve this clears SB and sizes it to 0..beam count, so even if no beam is
			' skipped every beam has a slot.
			ReDim SB(StbDocument.StbModel.StbMembers.StbBeams.Count)
			
			intI = 0
			BasicTool.GaugeProgress.GaugePercent(0, GaugeTitle(18))
			' i is 1-based: StbBeams is read at i - 1, while gGirPos, BeamOffsets and xk take i
			' itself.
			For i = 1 To StbDocument.StbModel.StbMembers.StbBeams.Count
				intI = intI + 1
				' intCnt equals the beam count, which is at least 1 once the loop body runs, so
				' the division is never by zero. For beam 3 of 8, 3 / 8 * 100 = 37.5 and CInt
				' rounds to even, giving 38.
				BasicTool.GaugeProgress.GaugePercent(CInt(intI / intCnt * 100), GaugeTitle(18))
				
				' A new log record is made for each beam, but AddMemberLog is only called on the
				' skip paths below, so only rejected beams reach the member log.
				ConvCommon.ConvLog.MemberRec = New ConvCommon.ConvLog.MemberLogStructure() With {
					.stbBuzai = ab.di.apy(),
					.stbId = StbDocument.StbModel.StbMembers.StbBeams(i - 1).id,
					.stbName = StbDocument.StbModel.StbMembers.StbBeams(i - 1).name,
					.stbIdsec = StbDocument.StbModel.StbMembers.StbBeams(i - 1).id_section,
					.stbidnum = 2}
				ConvCommon.ConvLog.MemberRec.stbIdNo(1) = StbDocument.StbModel.StbMembers.StbBeams(i - 1).idNode_start
				ConvCommon.ConvLog.MemberRec.stbIdNo(2) = StbDocument.StbModel.StbMembers.StbBeams(i - 1).idNode_end
				idX = StbDocument.StbModel.StbMembers.StbBeams(i - 1).idNode_start
				idY = StbDocument.StbModel.StbMembers.StbBeams(i - 1).idNode_end
				
				' NodeIndexById maps a model node id to an index used for both NodeAxes and StbNodes. A value of -1
				' means the node was not placed, and the beam is reported and skipped.
				endIndexS = NodeIndexById(idX)
				' Only the two node-lookup failures set the gGirPos markers to -1; the later skips
				' leave them as they were.
				If endIndexS = -1 Then
					ConvData.gGirPos(i).STBHaichiInd = -1
					ConvData.gGirPos(i).STBSectionID = -1
					ConvCommon.ConvLog.MemberRec.stbErrorMes = ab.di.apz() & idX & ab.di.anx()
					Call ConvCommon.ConvLog.AddMemberLog()
					Continue For
				End If
				
				jsX = NodeAxes.Xpos(endIndexS)
				jsY = NodeAxes.Ypos(endIndexS)
				jsZ = NodeAxes.Zpos(endIndexS)
				' INDNODE turns the start node's X/Y/Z axis indices into the grid node number SpE,
				' which indexes JobData.KeiNode below.
				SpE = JikuTool.INDNODE(jsX, jsY, jsZ)
				
				endIndexE = NodeIndexById(idY)
				If endIndexE = -1 Then
					ConvData.gGirPos(i).STBHaichiInd = -1
					ConvData.gGirPos(i).STBSectionID = -1
					ConvCommon.ConvLog.MemberRec.stbErrorMes = ab.di.aqa() & idY & ab.di.anx()
					Call ConvCommon.ConvLog.AddMemberLog()
					Continue For
				End If
				
				jeX = NodeAxes.Xpos(endIndexE)
				jeY = NodeAxes.Ypos(endIndexE)
				jeZ = NodeAxes.Zpos(endIndexE)
				' EpE is the matching grid node number for the end node.
				EpE = JikuTool.INDNODE(jeX, jeY, jeZ)
				
				'  オフセット集計
				Call BeamOffsets(i, endIndexS, endIndexE, wSOffX, wSOffY, wSOffZ, wEOffX, wEOffY, wEOffZ)
				
				'始点・終点座標をオフセットで修正
				Dim wStartX, wStartY, wStartZ As Double
				Dim wEndX, wEndY, wEndZ As Double
				' StbNodes is indexed with the same index as NodeAxes, so each end's model
				' coordinates come from the node that NodeIndexById resolved.
				wStartX = StbDocument.StbModel.StbNodes(endIndexS).x + wSOffX
				wStartY = StbDocument.StbModel.StbNodes(endIndexS).y + wSOffY
				wStartZ = StbDocument.StbModel.StbNodes(endIndexS).z + wSOffZ
				wEndX = StbDocument.StbModel.StbNodes(endIndexE).x + wEOffX
				wEndY = StbDocument.StbModel.StbNodes(endIndexE).y + wEOffY
				wEndZ = StbDocument.StbModel.StbNodes(endIndexE).z + wEOffZ
				
				' The log record keeps both the offset world coordinates and the grid axis
				' indices, so a skip message below reports where the beam lies.
				ConvCommon.ConvLog.MemberRec.Wx(0) = wStartX
				ConvCommon.ConvLog.MemberRec.Wy(0) = wStartY
				ConvCommon.ConvLog.MemberRec.Wz(0) = wStartZ
				ConvCommon.ConvLog.MemberRec.Wx(1) = wEndX
				ConvCommon.ConvLog.MemberRec.Wy(1) = wEndY
				ConvCommon.ConvLog.MemberRec.Wz(1) = wEndZ
				
				ConvCommon.ConvLog.MemberRec.Jx(0) = jsX
				ConvCommon.ConvLog.MemberRec.Jy(0) = jsY
				ConvCommon.ConvLog.MemberRec.Jz(0) = jsZ
				
				ConvCommon.ConvLog.MemberRec.Jx(1) = jeX
				ConvCommon.ConvLog.MemberRec.Jy(1) = jeY
				ConvCommon.ConvLog.MemberRec.Jz(1) = jeZ
				
				
				' An empty DefFugo means no symbol was set for this beam, and no placement record
				' is made.
				If ConvData.gGirPos(i).DefFugo = "" Then
					ConvCommon.ConvLog.MemberRec.stbErrorMes = ab.di.anu()
					Call ConvCommon.ConvLog.AddMemberLog()
					Continue For
				End If
				
				Dim dblHeight, dblWidth As Double
				' Beams whose kind_structure equals this string constant are logged and skipped.
				If StbDocument.StbModel.StbMembers.StbBeams(i - 1).kind_structure = ab.di.Έ() Then
					ConvCommon.ConvLog.MemberRec.stbErrorMes = ab.di.bcj()
					Call ConvCommon.ConvLog.AddMemberLog()
					Continue For
				End If
				' Despite their names, dblHeight is the 3D length between the offset ends and
				' dblWidth is the length of that segment projected onto the XY plane.
				dblHeight = CoordTool.PointPointDist3D(wStartX, wStartY, wStartZ, wEndX, wEndY, wEndZ)
				dblWidth = CoordTool.PointPointDist(wStartX, wStartY, wEndX, wEndY)
				
				Dim dblHeight_Width_Flg As Boolean
				dblHeight_Width_Flg = True
				' Taken together, a beam is kept only if its 3D length is at least 0.100001 and
				' its plan length at least 0.000001. A beam from (0,0,0) to (0,0,3000) has length
				' 3000 but plan length 0, so it is rejected as vertical.
				If dblHeight < 0.000001 Then
					dblHeight_Width_Flg = False
				End If
				
				If dblWidth < 0.000001 Then
					dblHeight_Width_Flg = False
				End If
				' This check also covers the 0.000001 length check above.
				If dblHeight < 0.100001 Then
					dblHeight_Width_Flg = False
				End If
				
				If dblHeight_Width_Flg = False Then
					ConvCommon.ConvLog.MemberRec.stbErrorMes = ab.di.aqb()
					Call ConvCommon.ConvLog.AddMemberLog()
					Continue For
				End If
				Dim soffsetXazi, soffsetYazi, soffsetZazi As Double
				Dim eoffsetXazi, eoffsetYazi, eoffsetZazi As Double
				
				' The six offsets start at zero, so if the next call leaves them unchanged the
				' coordinates rebuilt below equal the ones already computed.
				soffsetXazi = 0 : soffsetYazi = 0 : soffsetZazi = 0 '　始点オフセットaziX,aziY,aziZ
				eoffsetXazi = 0 : eoffsetYazi = 0 : eoffsetZazi = 0 '　終点オフセットaziX,aziY,aziZ
				
				' Whatever the six azi variables hold after this call is added on top of the
				' member offsets just below.
				Call xk(i, wStartX, wStartY, wStartZ, wEndX, wEndY, wEndZ, soffsetXazi, soffsetYazi, soffsetZazi, eoffsetXazi, eoffsetYazi, eoffsetZazi)
				
				'始点終点座標をリブ部のオフセットで修正
				wStartX = StbDocument.StbModel.StbNodes(endIndexS).x + wSOffX + soffsetXazi
				wStartY = StbDocument.StbModel.StbNodes(endIndexS).y + wSOffY + soffsetYazi
				wStartZ = StbDocument.StbModel.StbNodes(endIndexS).z + wSOffZ + soffsetZazi
				wEndX = StbDocument.StbModel.StbNodes(endIndexE).x + wEOffX + eoffsetXazi
				wEndY = StbDocument.StbModel.StbNodes(endIndexE).y + wEOffY + eoffsetYazi
				wEndZ = StbDocument.StbModel.StbNodes(endIndexE).z + wEOffZ + eoffsetZazi
				
				' The w*Off variables are reused and now hold each end's distance from its grid
				' node in KeiNode rather than from the model node. Passing each value through
				' Format with the ab.b.aan pattern and back through CDbl rounds it to that
				' pattern's precision.
				wSOffX = CDbl(VB.Format(wStartX - JobData.KeiNode(SpE).PosiX, ab.b.aan))
				wSOffY = CDbl(VB.Format(wStartY - JobData.KeiNode(SpE).PosiY, ab.b.aan))
				wSOffZ = CDbl(VB.Format(wStartZ - JobData.KeiNode(SpE).PosiZ, ab.b.aan))
				wEOffX = CDbl(VB.Format(wEndX - JobData.KeiNode(EpE).PosiX, ab.b.aan))
				wEOffY = CDbl(VB.Format(wEndY - JobData.KeiNode(EpE).PosiY, ab.b.aan))
				wEOffZ = CDbl(VB.Format(wEndZ - JobData.KeiNode(EpE).PosiZ, ab.b.aan))
				
				Dim FlagS As Boolean
				FlagS = False
				' Mirrored beams are reversed unless isMirrorUse is True. The start and end then swap in
				' the node ids, the grid ids, the offsets and, further down, the end conditions. Z
				' is read from whichever node becomes the start.
				If isMirrorUse = False And StbDocument.StbModel.StbMembers.StbBeams(i - 1).isMirror Then
					' FlagS drives three later swaps: the node and grid fields, the offset ends
					' and the end conditions.
					FlagS = True
				End If
				
				If FlagS = True Then
					' With FlagS, the old end becomes the start. The grid ids, the floor Z and the
					' offsets are taken from the swapped nodes, and the end offsets become
					' SX/SY/SZ.
					srb = New FileFormat.KOBTHAIxStructure With {
						.SNodeID = EpE,
						.ENodeID = SpE,
						.STX = JobData.KeiNode(EpE).VID1,
						.STY = JobData.KeiNode(EpE).VID2,
						.ENX = JobData.KeiNode(SpE).VID1,
						.ENY = JobData.KeiNode(SpE).VID2,
						.Z = JobData.KeiNode(EpE).HID,
						.Fugo = ConvData.gGirPos(i).DefFugo,
						.OffsetRC = New FileFormat.KOBTHAIxStructure.OFFSETxStructure With {
							.SX = wEOffX,
							.SY = wEOffY,
							.SZ = wEOffZ,
							.EX = wSOffX,
							.EY = wSOffY,
							.EZ = wSOffZ}}
				Else
					' Normal direction: the VID1/VID2 values of each end node give the grid ids,
					' and HID of the start node gives Z, which later serves as the floor number.
					srb = New FileFormat.KOBTHAIxStructure With {
						.SNodeID = SpE,
						.ENodeID = EpE,
						.STX = JobData.KeiNode(SpE).VID1,
						.STY = JobData.KeiNode(SpE).VID2,
						.ENX = JobData.KeiNode(EpE).VID1,
						.ENY = JobData.KeiNode(EpE).VID2,
						.Z = JobData.KeiNode(SpE).HID,
						.Fugo = ConvData.gGirPos(i).DefFugo,
						.OffsetRC = New FileFormat.KOBTHAIxStructure.OFFSETxStructure With {
							.SX = wSOffX,
							.SY = wSOffY,
							.SZ = wSOffZ,
							.EX = wEOffX,
							.EY = wEOffY,
							.EZ = wEOffZ}}
				End If
				
				Dim floorNo, barNo, secNo As Integer
				sType = ConvData.gGirPos(i).DefST
				
				' Only DefST 1 and 3 get extension thicknesses and the xk call with the RC and SRC
				' section maps.
				If sType = 1 OrElse sType = 3 Then
					
					srb.Fks = New FileFormat.KOBTHAIxStructure.FUKASIxStructure With {
						.LW = StbDocument.StbModel.StbMembers.StbBeams(i - 1).thickness_ex_left,
						.RW = StbDocument.StbModel.StbMembers.StbBeams(i - 1).thickness_ex_right,
						.DW = StbDocument.StbModel.StbMembers.StbBeams(i - 1).thickness_ex_bottom,
						.UW = StbDocument.StbModel.StbMembers.StbBeams(i - 1).thickness_ex_top}
					
					Call xk(srb, i, intSecBeamBN, intSecBeamTS)
					
				End If
				
				' Each end condition code first defaults by DefST: 0 for 1 and 3, and 1 for 2. Any
				' other DefST leaves Sigu as the new record holds it.
				Select Case ConvData.gGirPos(i).DefST
					Case 1, 3
						srb.Sigu.S = 0
						srb.Sigu.E = 0
					Case 2
						srb.Sigu.S = 1
						srb.Sigu.E = 1
				End Select
				' An explicit condition_start equal to one of two string constants overrides the
				' default; any other value keeps the default.
				If StbDocument.StbModel.StbMembers.StbBeams(i - 1).condition_start = ab.di.aqc() Then
					srb.Sigu.S = 1
				ElseIf StbDocument.StbModel.StbMembers.StbBeams(i - 1).condition_start = ab.di.aqd() Then 
					srb.Sigu.S = 0
				End If
				If StbDocument.StbModel.StbMembers.StbBeams(i - 1).condition_end = ab.di.aqc() Then
					srb.Sigu.E = 1
				ElseIf StbDocument.StbModel.StbMembers.StbBeams(i - 1).condition_end = ab.di.aqd() Then 
					srb.Sigu.E = 0
				End If
				
				' The swap comes after the overrides, so the end conditions follow the reversed
				' start and end.
				If FlagS = True Then
					Call CoordTool.SwapValue(srb.Sigu.S, srb.Sigu.E)
				End If
				
				srb.Angle = StbDocument.StbModel.StbMembers.StbBeams(i - 1).rotate
				
				' secId indexes the section maps built above; a value beyond a map's upper bound
				' would fall outside the array.
				secId = StbDocument.StbModel.StbMembers.StbBeams(i - 1).id_section
				
				' Only DefST 1 (RC sections) and 3 (SRC sections) record materials; other types
				' add nothing to the material tables here.
				Select Case ConvData.gGirPos(i).DefST
					Case 1
						' floorNo comes from srb.Z, the start grid node's HID after any mirroring,
						' and the tables are indexed at floorNo - 1, so Z is expected to be 1 or
						' more.
						secNo = intSecBeamBN(secId)
						Dim strFc As String = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).strength_concrete
						Dim strFcShu As String = ""
						Dim dblFc As Double = 0
						' strFcShu and dblFc start empty and zero, and are written to the floor
						' tables as they stand after this call whenever strFc is not empty.
						Call xk(strFc, strFcShu, dblFc, "")
						floorNo = srb.Z
						If strFc <> "" Then
							' Concrete grades are only recorded when GirKIND equals one of two
							' constants. Each such beam overwrites the floor's FBB and CFB
							' entries, so the last matching beam on a floor wins.
							If ConvData.gGirPos(i).GirKIND = ab.di.apx() Or ConvData.gGirPos(i).GirKIND = ab.di.º() Then
								JobData.MateFcZs(floorNo - 1).FBB.FcShu = strFcShu
								JobData.MateFcZs(floorNo - 1).FBB.Fc = dblFc
								If ConvData.ConvSettings.Kisokai_Flag = 1 Then
									' When Kisokai_Flag is 1, a beam on floor 2 also writes slot
									' 0: floorNo 2 sets MateFcZs(1) and MateFcZs(0).
									If floorNo = 2 Then
										JobData.MateFcZs(0).FBB.FcShu = strFcShu
										JobData.MateFcZs(0).FBB.Fc = dblFc
									End If
								End If
								JobData.MateFcZs(floorNo - 1).CFB.FcShu = strFcShu
								JobData.MateFcZs(floorNo - 1).CFB.Fc = dblFc
								If ConvData.ConvSettings.Kisokai_Flag = 1 Then
									If floorNo = 2 Then
										JobData.MateFcZs(0).CFB.FcShu = strFcShu
										JobData.MateFcZs(0).CFB.Fc = dblFc
									End If
								End If
							End If
						End If
						
						' The bar size is the text after the first character, read with Val. For a
						' value whose remainder is "25", Val gives 25 and g_aryRebar(25) gives
						' barNo. Text that does not start with digits reads as 0, and only a barNo
						' above 0 is recorded.
						If StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).D_reinforcement_main <> "" Then
							barNo = g_aryRebar(CInt(VB.Val(StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).D_reinforcement_main.Substring(1))))
							If barNo > 0 Then
								floorNo = srb.Z
								' GirKIND selects the FBB table for the two matching constants and
								' BBB otherwise; the X and Y entries always get the same grade.
								If ConvData.gGirPos(i).GirKIND = ab.di.apx() Or ConvData.gGirPos(i).GirKIND = ab.di.º() Then
									JobData.MateRebarZs(floorNo - 1, barNo).FBB.MainX.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).strength_reinforcement_main
									JobData.MateRebarZs(floorNo - 1, barNo).FBB.MainY.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).strength_reinforcement_main
								Else
									JobData.MateRebarZs(floorNo - 1, barNo).BBB.MainX.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).strength_reinforcement_main
									JobData.MateRebarZs(floorNo - 1, barNo).BBB.MainY.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).strength_reinforcement_main
								End If
							End If
						End If
						
						' Second main bars write the same MainX/MainY slots as main bars, so for a
						' shared barNo the second main grade overwrites the main grade.
						If StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).D_reinforcement_2nd_main <> "" Then
							barNo = g_aryRebar(CInt(VB.Val(StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).D_reinforcement_2nd_main.Substring(1))))
							If barNo > 0 Then
								floorNo = srb.Z
								If ConvData.gGirPos(i).GirKIND = ab.di.apx() Or ConvData.gGirPos(i).GirKIND = ab.di.º() Then
									JobData.MateRebarZs(floorNo - 1, barNo).FBB.MainX.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).strength_reinforcement_2nd_main
									JobData.MateRebarZs(floorNo - 1, barNo).FBB.MainY.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).strength_reinforcement_2nd_main
								Else
									JobData.MateRebarZs(floorNo - 1, barNo).BBB.MainX.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).strength_reinforcement_2nd_main
									JobData.MateRebarZs(floorNo - 1, barNo).BBB.MainY.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).strength_reinforcement_2nd_main
								End If
							End If
						End If
						
						If StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).D_stirrup <> "" Then
							' Unlike the main bars, stirrups are only recorded when the first
							' character equals the ab.di.amc() constant.
							If Mid(StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).D_stirrup, 1, 1) = ab.di.amc() Then
								barNo = g_aryRebar(CInt(VB.Val(StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).D_stirrup.Substring(1))))
								If barNo > 0 Then
									floorNo = srb.Z
									If ConvData.gGirPos(i).GirKIND = ab.di.apx() Or ConvData.gGirPos(i).GirKIND = ab.di.º() Then
										JobData.MateRebarZs(floorNo - 1, barNo).FBB.HokyoX.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).strength_stirrup
										JobData.MateRebarZs(floorNo - 1, barNo).FBB.HokyoY.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).strength_stirrup
									Else
										JobData.MateRebarZs(floorNo - 1, barNo).BBB.HokyoX.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).strength_stirrup
										JobData.MateRebarZs(floorNo - 1, barNo).BBB.HokyoY.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).strength_stirrup
									End If
								End If
							End If
						End If
						
						If StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).D_reinforcement_web <> "" Then
							If Mid(StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).D_reinforcement_web, 1, 1) = ab.di.amc() Then
								barNo = g_aryRebar(CInt(VB.Val(StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).D_reinforcement_web.Substring(1))))
								If barNo > 0 Then
									floorNo = srb.Z
									If ConvData.gGirPos(i).GirKIND = ab.di.apx() Or ConvData.gGirPos(i).GirKIND = ab.di.º() Then
										JobData.MateRebarZs(floorNo - 1, barNo).FBB.OtherX.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).strength_reinforcement_web
										JobData.MateRebarZs(floorNo - 1, barNo).FBB.OtherY.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).strength_reinforcement_web
									Else
										JobData.MateRebarZs(floorNo - 1, barNo).BBB.OtherX.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).strength_reinforcement_web
										JobData.MateRebarZs(floorNo - 1, barNo).BBB.OtherY.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).strength_reinforcement_web
									End If
								End If
							End If
						End If
						
						' Bar spacing writes the same OtherX/OtherY slots as web bars, so for a
						' shared barNo the spacing grade overwrites the web grade.
						If StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).D_bar_spacing <> "" Then
							If Mid(StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).D_bar_spacing, 1, 1) = ab.di.amc() Then
								barNo = g_aryRebar(CInt(VB.Val(StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).D_bar_spacing.Substring(1))))
								If barNo > 0 Then
									floorNo = srb.Z
									If ConvData.gGirPos(i).GirKIND = ab.di.apx() Or ConvData.gGirPos(i).GirKIND = ab.di.º() Then
										JobData.MateRebarZs(floorNo - 1, barNo).FBB.OtherX.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).strength_bar_spacing
										JobData.MateRebarZs(floorNo - 1, barNo).FBB.OtherY.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).strength_bar_spacing
									Else
										JobData.MateRebarZs(floorNo - 1, barNo).BBB.OtherX.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).strength_bar_spacing
										JobData.MateRebarZs(floorNo - 1, barNo).BBB.OtherY.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_RC(secNo).strength_bar_spacing
									End If
								End If
							End If
						End If
					' SRC sections follow the RC steps through intSecBeamTS, but only the FBB
					' concrete entries are written, not CFB.
					Case 3
						secNo = intSecBeamTS(secId)
						Dim strFc As String = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).strength_concrete
						Dim strFcShu As String = ""
						Dim dblFc As Double = 0
						Call xk(strFc, strFcShu, dblFc, "")
						floorNo = srb.Z
						If strFc <> "" Then
							If ConvData.gGirPos(i).GirKIND = ab.di.apx() Or ConvData.gGirPos(i).GirKIND = ab.di.º() Then
								JobData.MateFcZs(floorNo - 1).FBB.FcShu = strFcShu
								JobData.MateFcZs(floorNo - 1).FBB.Fc = dblFc
								If ConvData.ConvSettings.Kisokai_Flag = 1 Then
									If floorNo = 2 Then
										JobData.MateFcZs(0).FBB.FcShu = strFcShu
										JobData.MateFcZs(0).FBB.Fc = dblFc
									End If
								End If
							End If
						End If
						
						If StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).D_reinforcement_main <> "" Then
							barNo = g_aryRebar(CInt(VB.Val(StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).D_reinforcement_main.Substring(1))))
							If barNo > 0 Then
								floorNo = srb.Z
								If ConvData.gGirPos(i).GirKIND = ab.di.apx() Or ConvData.gGirPos(i).GirKIND = ab.di.º() Then
									JobData.MateRebarZs(floorNo - 1, barNo).FBB.MainX.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).strength_reinforcement_main
									JobData.MateRebarZs(floorNo - 1, barNo).FBB.MainY.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).strength_reinforcement_main
								Else
									JobData.MateRebarZs(floorNo - 1, barNo).BBB.MainX.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).strength_reinforcement_main
									JobData.MateRebarZs(floorNo - 1, barNo).BBB.MainY.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).strength_reinforcement_main
								End If
							End If
						End If
						
						If StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).D_reinforcement_2nd_main <> "" Then
							barNo = g_aryRebar(CInt(VB.Val(StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).D_reinforcement_2nd_main.Substring(1))))
							If barNo > 0 Then
								floorNo = srb.Z
								If ConvData.gGirPos(i).GirKIND = ab.di.apx() Or ConvData.gGirPos(i).GirKIND = ab.di.º() Then
									JobData.MateRebarZs(floorNo - 1, barNo).FBB.MainX.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).strength_reinforcement_2nd_main
									JobData.MateRebarZs(floorNo - 1, barNo).FBB.MainY.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).strength_reinforcement_2nd_main
								Else
									JobData.MateRebarZs(floorNo - 1, barNo).BBB.MainX.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).strength_reinforcement_2nd_main
									JobData.MateRebarZs(floorNo - 1, barNo).BBB.MainY.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).strength_reinforcement_2nd_main
								End If
							End If
						End If
						
						If StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).D_stirrup <> "" Then
							If Mid(StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).D_stirrup, 1, 1) = ab.di.amc() Then
								barNo = g_aryRebar(CInt(VB.Val(StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).D_stirrup.Substring(1))))
								If barNo > 0 Then
									floorNo = srb.Z
									If ConvData.gGirPos(i).GirKIND = ab.di.apx() Or ConvData.gGirPos(i).GirKIND = ab.di.º() Then
										JobData.MateRebarZs(floorNo - 1, barNo).FBB.HokyoX.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).strength_stirrup
										JobData.MateRebarZs(floorNo - 1, barNo).FBB.HokyoY.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).strength_stirrup
									Else
										JobData.MateRebarZs(floorNo - 1, barNo).BBB.HokyoX.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).strength_stirrup
										JobData.MateRebarZs(floorNo - 1, barNo).BBB.HokyoY.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).strength_stirrup
									End If
								End If
							End If
						End If
						
						If StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).D_reinforcement_web <> "" Then
							If Mid(StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).D_reinforcement_web, 1, 1) = ab.di.amc() Then
								barNo = g_aryRebar(CInt(VB.Val(StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).D_reinforcement_web.Substring(1))))
								If barNo > 0 Then
									floorNo = srb.Z
									If ConvData.gGirPos(i).GirKIND = ab.di.apx() Or ConvData.gGirPos(i).GirKIND = ab.di.º() Then
										JobData.MateRebarZs(floorNo - 1, barNo).FBB.OtherX.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).strength_reinforcement_web
										JobData.MateRebarZs(floorNo - 1, barNo).FBB.OtherY.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).strength_reinforcement_web
									Else
										JobData.MateRebarZs(floorNo - 1, barNo).BBB.OtherX.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).strength_reinforcement_web
										JobData.MateRebarZs(floorNo - 1, barNo).BBB.OtherY.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).strength_reinforcement_web
									End If
								End If
							End If
						End If
						
						If StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).D_bar_spacing <> "" Then
							If Mid(StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).D_bar_spacing, 1, 1) = ab.di.amc() Then
								barNo = g_aryRebar(CInt(VB.Val(StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).D_bar_spacing.Substring(1))))
								If barNo > 0 Then
									floorNo = srb.Z
									If ConvData.gGirPos(i).GirKIND = ab.di.apx() Or ConvData.gGirPos(i).GirKIND = ab.di.º() Then
										JobData.MateRebarZs(floorNo - 1, barNo).FBB.OtherX.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).strength_bar_spacing
										JobData.MateRebarZs(floorNo - 1, barNo).FBB.OtherY.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).strength_bar_spacing
									Else
										JobData.MateRebarZs(floorNo - 1, barNo).BBB.OtherX.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).strength_bar_spacing
										JobData.MateRebarZs(floorNo - 1, barNo).BBB.OtherY.BarMate = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo).strength_bar_spacing
									End If
								End If
							End If
						End If
				End Select
				
				' Reached only by beams that passed every check; cy moves to the next free slot of
				' SB.
				cy = cy + 1
				SB(cy) = New FileFormat.KOBTHAIxStructure
				SB(cy) = srb
				' placementGid is a module-level running id that is not reset here, so GIDs continue from
				' whatever members were numbered before.
				placementGid = placementGid + 1
				Dim m_strGuid As String
				' A new GUID, with the character matched by Replace removed, is kept only when the
				' model beam has no guid of its own.
				m_strGuid = System.Guid.NewGuid.ToString.Replace(ab.di.ϊ(), "")
				If StbDocument.StbModel.StbMembers.StbBeams(i - 1).guid <> "" Then
					' 実行時にGUIDが変化するのを防止
					m_strGuid = StbDocument.StbModel.StbMembers.StbBeams(i - 1).guid
				End If
				' GID takes the running counter just incremented, so GIDs among the beams written
				' here increase by one per accepted beam.
				SB(cy).GID = placementGid
				SB(cy).GUID = m_strGuid
				
			Next 
			
			' Trims SB to 0..cy, dropping the slots reserved for skipped beams; if none were
			' accepted, only slot 0 remains.
			ReDim Preserve SB(cy)
			
			' The gauge ends at 100 for the beam title, then shows 100 again under a second title
			' before the write.
			BasicTool.GaugeProgress.GaugePercent(100, GaugeTitle(18))
			
			BasicTool.GaugeProgress.GaugePercent(100, ab.di.aqe())
			
			Dim db1 As DB
			' The whole array, slot 0 included, is written to the job file in a single call.
			db1 = New DB(BasicTool.JobFile, "")
			Dim err As Integer = 0
			err = db1.WriteKOBTHAI(SB)
			' A nonzero return code is turned into a message by the same DB object and added to
			' the error list; the method does not stop or retry.
			If err <> 0 Then
				ConvCommon.ConvLog.ErrorList.Add(db1.GetErrorMsg(err))
			End If
			
		End If
		
	End Sub
	
End Module
