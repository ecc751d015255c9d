' Converts each slab member of the loaded structural model into a slab placement record and writes
' all kept records to the job file in one WriteSLBTHAI call. First it builds id-to-position lookup
' tables for RC, deck and precast slab sections. Then, for each slab, it runs checks on the
' section symbol, the node list, node resolution, corner count and plane fit. It resolves the
' corners to grid base nodes with offsets, decides ShuFlag, and copies concrete and rebar names
' from the slab's section into the shared material tables. Slabs that fail a check are logged
' through ConvCommon.ConvLog and skipped, mostly after setting STBHaichiInd and STBSectionID of
' their TData entry to -1. The routine reads shared state (TData, KeiNode, NodeAxes, ConvSettings)
' and continues numbering from the current placementGid.
Option Explicit On

Imports BasicTool
Imports FileFormat
Imports CoordTool
Imports GarroLor.JobData

Partial Public Module FromSTB14

	''' <summary>Export slabs
	''' </summary>
	Private Sub ExportSlabs()

		' Per-corner work arrays, resized for each slab. NodeNo holds the corner node id and
		' NodeXn its index in StbNodes. NodeJx, NodeJy and NodeJz hold the grid positions returned
		' by NodeAxes. NodeKi holds the base node id that JikuTool.INDNODE finds from those
		' positions.
		Dim NodeNo() As Integer '節点番号
		Dim NodeXn() As Integer '工区番号
		Dim NodeJx() As Integer 'Ｘ方向節点座標
		Dim NodeJy() As Integer 'Ｙ方向節点座標
		Dim NodeJz() As Integer 'Ｚ方向節点座標
		Dim NodeKi() As Integer '節点の基点ＩＤ

		' Node2R* is each corner position minus its base node position and becomes the written
		' point offset. NodeW* copies the raw node coordinates. NodeK* is the base node position
		' from KeiNode. nodeK*2 is node coordinate plus slab offset and feeds the plane test, the
		' turn-direction test and the log.
		Dim Node2Rx() As Double '節点座標－基点座標（任意座標系）
		Dim Node2Ry() As Double
		Dim Node2Rz() As Double
		Dim NodeWx() As Double '節点の理論座標（任意座標系）
		Dim NodeWy() As Double
		Dim NodeWz() As Double
		Dim NodeKx() As Double '基点の理論座標（グリッド系座標系）
		Dim NodeKy() As Double
		Dim NodeKz() As Double
		Dim nodeKx2() As Double '節点の理論座標（デバッグ用グリッド系座標系）
		Dim nodeKy2() As Double
		Dim nodeKz2() As Double

		Dim NodeSortID As Integer

		' Permutation of corner indices: it starts as 0..n-1 and is handed to CCWToCW when the
		' corner order must be turned.
		Dim HairetuNo() As Integer

		' Result code from SeparateRebarName; only 1 and 2 lead to table writes.
		Dim IsOK As Integer

		' Output records are stored from index 1 up to cnt, so index 0 keeps the empty record
		' created here. sbi_wc is a scratch record rebuilt per slab and copied field by field into
		' the output.
		Dim SBIM2SLBTHAI(0) As SLBTHAIxStructure
		SBIM2SLBTHAI(0) = New SLBTHAIxStructure
		Dim sbi_wc As New SLBTHAIxStructure

		Dim cnt As Integer = 0
		Dim slabCount As Integer = 0
		' A missing slab list leaves slabCount at 0, so the whole body below is skipped and
		' nothing is written.
		If StbData.StbModel.StbMembers.StbSlabs IsNot Nothing Then
			slabCount = StbData.StbModel.StbMembers.StbSlabs.Count
		End If
		Dim GCnt As Integer = 0
		Dim gc As Integer = 0
		GCnt = 0

		gc = slabCount

		GaugeProgress.GaugePercent(GCnt, GaugeTitle(20))

		' With zero slabs the gauge stays at 0 percent, no lookup tables are built and no DB is
		' opened.
		If gc <> 0 Then

			Dim idx As Integer = 0
			Dim idx2 As Integer = 0
			Dim idx3 As Integer = 0
			' Maps a section id to its position in StbSecSlabs_RC. The table grows to id + 100
			' whenever an id exceeds its bound. Example: ids 5 and 200 with count 2 start at bound
			' 2, grow to 105 for id 5 (entry 0), then to 300 for id 200 (entry 1).
			Dim DefEx() As Integer = New Integer(0) {}
			If StbData.StbModel.StbSections.StbSecSlabs_RC IsNot Nothing Then
				idx2 = StbData.StbModel.StbSections.StbSecSlabs_RC.Count
				ReDim DefEx(idx2)
				For i = 1 To StbData.StbModel.StbSections.StbSecSlabs_RC.Count()
					idx = StbData.StbModel.StbSections.StbSecSlabs_RC(i - 1).id
					If UBound(DefEx) < idx Then
						ReDim Preserve DefEx(idx + 100)
					End If
					DefEx(idx) = i - 1
					If idx2 < idx Then idx2 = idx
				Next
			End If
			' Trims the table to the largest id seen, 200 in the example above; with no RC
			' sections it stays one element long. Ids not in the list read 0 and so resolve to the
			' first section.
			ReDim Preserve DefEx(idx2)
			idx2 = 0
			Dim DefEx2() As Integer = New Integer(0) {}
			' Same lookup for deck sections, used when DefST is 2.
			If StbData.StbModel.StbSections.StbSecSlabs_Deck IsNot Nothing Then
				idx2 = StbData.StbModel.StbSections.StbSecSlabs_Deck.Count
				ReDim Preserve DefEx2(idx2)
				For i = 1 To StbData.StbModel.StbSections.StbSecSlabs_Deck.Count()
					idx = StbData.StbModel.StbSections.StbSecSlabs_Deck(i - 1).id
					If UBound(DefEx2) < idx Then
						ReDim Preserve DefEx2(idx + 100)
					End If
					DefEx2(idx) = i - 1
					If idx2 < idx Then idx2 = idx
				Next
			End If
			ReDim Preserve DefEx2(idx2)
			idx2 = 0
			Dim DefEx3() As Integer = New Integer(0) {}
			' Same lookup for precast sections, used when DefST is 3.
			If StbData.StbModel.StbSections.StbSecSlabs_Precast IsNot Nothing Then
				idx2 = StbData.StbModel.StbSections.StbSecSlabs_Precast.Count
				ReDim Preserve DefEx3(idx2)
				For i = 1 To StbData.StbModel.StbSections.StbSecSlabs_Precast.Count()
					idx = StbData.StbModel.StbSections.StbSecSlabs_Precast(i - 1).id
					If UBound(DefEx3) < idx Then
						ReDim Preserve DefEx3(idx + 100)
					End If
					DefEx3(idx) = i - 1
					If idx2 < idx Then idx2 = idx
				Next
			End If
			ReDim Preserve DefEx3(idx2)

			' SBIM2SLBTHAI2 keeps one entry per slab at IdxSlab - 1, holding its corner ids and
			' per-corner offsets.
			ReDim SBIM2SLBTHAI(slabCount)
			Dim SBIM2SLBTHAI2(slabCount) As bq
			' TData is indexed by IdxSlab, while the STB slab list and SBIM2SLBTHAI2 are indexed
			' by IdxSlab - 1.
			For IdxSlab = 1 To slabCount
				GCnt = GCnt + 1
				' Percent of slabs visited so far. Example: with 3 slabs the gauge reads CInt of
				' 33.3, 66.7 and 100, that is 33, 67 and 100.
				GaugeProgress.GaugePercent(CInt(GCnt / gc * 100), GaugeTitle(20))
				' 工区番号と節点ＩＤを
				' 内部データとして格納する
				ConvCommon.ConvLog.MemberRec = New ConvCommon.ConvLog.MemberLogStructure() With {
				.stbBuzai = ab.di.ant(),
				.stbId = StbData.StbModel.StbMembers.StbSlabs(IdxSlab - 1).id,
				.stbName = StbData.StbModel.StbMembers.StbSlabs(IdxSlab - 1).name,
				.stbIdsec = StbData.StbModel.StbMembers.StbSlabs(IdxSlab - 1).id_section,
				.stbidnum = 0}
				' A real section id with an empty section symbol is logged and skipped, and the
				' TData entry is left unchanged.
				If ab.b.TData(IdxSlab).DefFugo = "" And ab.b.TData(IdxSlab).STBSectionID <> -1 Then
					ConvCommon.ConvLog.MemberRec.stbErrorMes = ab.di.bcb()
					ConvCommon.ConvLog.AddMemberLog()
					GoTo AfterIdxSlab
				End If
				' Slabs already marked with section id -1 are skipped without any log entry.
				If ab.b.TData(IdxSlab).STBSectionID = -1 Then
					GoTo AfterIdxSlab
				End If

				' Without corner node ids the slab is marked absent, with both indices set to -1,
				' and logged.
				If StbData.StbModel.StbMembers.StbSlabs(IdxSlab - 1).StbNodeid_List Is Nothing Then
					ab.b.TData(IdxSlab).STBHaichiInd = -1
					ab.b.TData(IdxSlab).STBSectionID = -1
					ConvCommon.ConvLog.MemberRec.stbErrorMes = ab.di.anv()
					ConvCommon.ConvLog.AddMemberLog()
					GoTo AfterIdxSlab
				End If
				' Deferred warning. It is set when the offset list is shorter than the node list
				' and is logged only if the slab passes every later check; it never drops the
				' slab.
				Dim ErrorMessageLocalTemp As String
				ErrorMessageLocalTemp = ""
				SBIM2SLBTHAI2(IdxSlab - 1) = New bq
				' Corner ids are copied in file order; index i of id, offset_x, offset_y and
				' offset_z always refers to the same corner.
				ReDim SBIM2SLBTHAI2(IdxSlab - 1).id(StbData.StbModel.StbMembers.StbSlabs(IdxSlab - 1).StbNodeid_List.Count - 1)
				For i = 1 To StbData.StbModel.StbMembers.StbSlabs(IdxSlab - 1).StbNodeid_List.Count
					SBIM2SLBTHAI2(IdxSlab - 1).id(i - 1) = StbData.StbModel.StbMembers.StbSlabs(IdxSlab - 1).StbNodeid_List(i - 1).id
				Next
				ReDim SBIM2SLBTHAI2(IdxSlab - 1).offset_x(StbData.StbModel.StbMembers.StbSlabs(IdxSlab - 1).StbNodeid_List.Count - 1)
				ReDim SBIM2SLBTHAI2(IdxSlab - 1).offset_y(StbData.StbModel.StbMembers.StbSlabs(IdxSlab - 1).StbNodeid_List.Count - 1)
				ReDim SBIM2SLBTHAI2(IdxSlab - 1).offset_z(StbData.StbModel.StbMembers.StbSlabs(IdxSlab - 1).StbNodeid_List.Count - 1)
				' Default offsets are 0, 0 and the slab level, so each corner's Z is shifted by
				' level even without offsets. Example: node z 3000 with level -50 gives a corner Z
				' of 2950.
				Dim height As Double = StbData.StbModel.StbMembers.StbSlabs(IdxSlab - 1).level
				For i = 1 To StbData.StbModel.StbMembers.StbSlabs(IdxSlab - 1).StbNodeid_List.Count
					SBIM2SLBTHAI2(IdxSlab - 1).offset_x(i - 1) = 0
					SBIM2SLBTHAI2(IdxSlab - 1).offset_y(i - 1) = 0
					SBIM2SLBTHAI2(IdxSlab - 1).offset_z(i - 1) = height
				Next
				' With an offset list, X and Y come from it in corner order. Z stays at level
				' unless app_name contains the text from ab.di.bca(), in which case offset_Z
				' replaces it. A short list stops the copy at the first missing entry, and the
				' later corners keep the defaults.
				If StbData.StbModel.StbMembers.StbSlabs(IdxSlab - 1).StbSlabOffset_List IsNot Nothing Then
					For i = 1 To StbData.StbModel.StbMembers.StbSlabs(IdxSlab - 1).StbNodeid_List.Count
						If i > StbData.StbModel.StbMembers.StbSlabs(IdxSlab - 1).StbSlabOffset_List.Count Then
							ErrorMessageLocalTemp = ab.di.akm()
							Exit For
						End If
						SBIM2SLBTHAI2(IdxSlab - 1).offset_x(i - 1) = StbData.StbModel.StbMembers.StbSlabs(IdxSlab - 1).StbSlabOffset_List(i - 1).offset_X
						SBIM2SLBTHAI2(IdxSlab - 1).offset_y(i - 1) = StbData.StbModel.StbMembers.StbSlabs(IdxSlab - 1).StbSlabOffset_List(i - 1).offset_Y
						SBIM2SLBTHAI2(IdxSlab - 1).offset_z(i - 1) = height
						If InStr(StbData.StbCommon.app_name, ab.di.bca()) > 0 Then
							SBIM2SLBTHAI2(IdxSlab - 1).offset_z(i - 1) = StbData.StbModel.StbMembers.StbSlabs(IdxSlab - 1).StbSlabOffset_List(i - 1).offset_Z
						End If
					Next
				Else
					For i = 1 To StbData.StbModel.StbMembers.StbSlabs(IdxSlab - 1).StbNodeid_List.Count
						SBIM2SLBTHAI2(IdxSlab - 1).offset_x(i - 1) = 0
						SBIM2SLBTHAI2(IdxSlab - 1).offset_y(i - 1) = 0
						SBIM2SLBTHAI2(IdxSlab - 1).offset_z(i - 1) = height
					Next
				End If
				' Every corner node id must resolve through NodeIndexById. The first id that returns
				' -1 marks the slab absent, is logged with that id and ends the slab.
				For i = 0 To SBIM2SLBTHAI2(IdxSlab - 1).id.Count() - 1
					Dim nodeIndex As Integer = SBIM2SLBTHAI2(IdxSlab - 1).id(i)
					If FromSTB14.NodeIndexById(nodeIndex) = -1 Then
						ab.b.TData(IdxSlab).STBHaichiInd = -1
						ab.b.TData(IdxSlab).STBSectionID = -1
						ConvCommon.ConvLog.MemberRec.stbErrorMes = ab.di.anw() & nodeIndex & ab.di.anx()
						ConvCommon.ConvLog.AddMemberLog()
						GoTo AfterIdxSlab
					End If
				Next
				vbYM(IdxSlab, SBIM2SLBTHAI2)
				' The corner count is read after vbYM has run; fewer than two corners marks the
				' slab absent and logs it.
				If SBIM2SLBTHAI2(IdxSlab - 1).id.Count() < 2 Then
					ab.b.TData(IdxSlab).STBHaichiInd = -1
					ab.b.TData(IdxSlab).STBSectionID = -1
					ConvCommon.ConvLog.MemberRec.stbErrorMes = ab.di.any()
					ConvCommon.ConvLog.AddMemberLog()
					GoTo AfterIdxSlab
				End If
				' Every work array is re-dimensioned to this slab's corner count, so no value
				' carries over from the previous slab.
				Dim maxNode As Integer = SBIM2SLBTHAI2(IdxSlab - 1).id.Count() - 1
				ReDim NodeNo(maxNode)
				ReDim NodeXn(maxNode)
				ReDim NodeJx(maxNode)
				ReDim NodeJy(maxNode)
				ReDim NodeJz(maxNode)
				ReDim NodeKi(maxNode)
				ReDim Node2Rx(maxNode)
				ReDim Node2Ry(maxNode)
				ReDim Node2Rz(maxNode)
				ReDim NodeWx(maxNode)
				ReDim NodeWy(maxNode)
				ReDim NodeWz(maxNode)
				ReDim NodeKx(maxNode)
				ReDim NodeKy(maxNode)
				ReDim NodeKz(maxNode)
				ReDim nodeKx2(maxNode)
				ReDim nodeKy2(maxNode)
				ReDim nodeKz2(maxNode)
				' For each corner the code resolves the node, finds its grid positions and base
				' node, then sets Node2R = (node + offset) - base position. Example: node x 6000,
				' offset_x 100 and base PosiX 6000 give nodeKx2 6100 and Node2Rx 100.
				For i = 0 To maxNode
					NodeNo(i) = SBIM2SLBTHAI2(IdxSlab - 1).id(i)
					NodeXn(i) = FromSTB14.NodeIndexById(NodeNo(i))
					NodeJx(i) = NodeAxes.Xpos(NodeXn(i))
					NodeJy(i) = NodeAxes.Ypos(NodeXn(i))
					NodeJz(i) = NodeAxes.Zpos(NodeXn(i))
					NodeKi(i) = JikuTool.INDNODE(NodeJx(i), NodeJy(i), NodeJz(i))
					NodeWx(i) = StbData.StbModel.StbNodes(NodeXn(i)).x
					NodeWy(i) = StbData.StbModel.StbNodes(NodeXn(i)).y
					NodeWz(i) = StbData.StbModel.StbNodes(NodeXn(i)).z
					nodeKx2(i) = StbData.StbModel.StbNodes(NodeXn(i)).x + SBIM2SLBTHAI2(IdxSlab - 1).offset_x(i)
					nodeKy2(i) = StbData.StbModel.StbNodes(NodeXn(i)).y + SBIM2SLBTHAI2(IdxSlab - 1).offset_y(i)
					nodeKz2(i) = StbData.StbModel.StbNodes(NodeXn(i)).z + SBIM2SLBTHAI2(IdxSlab - 1).offset_z(i)
					NodeKx(i) = KeiNode(NodeKi(i)).PosiX
					NodeKy(i) = KeiNode(NodeKi(i)).PosiY
					NodeKz(i) = KeiNode(NodeKi(i)).PosiZ
					Node2Rx(i) = nodeKx2(i) - NodeKx(i)
					Node2Ry(i) = nodeKy2(i) - NodeKy(i)
					Node2Rz(i) = nodeKz2(i) - NodeKz(i)
					' With LevelSet_Flag 1 the Z offset of every corner is forced to
					' Standard_Level(2), and nodeKz2 is rebuilt from the base Z, so slab level and
					' node Z stop mattering. Example: base PosiZ 3000 with Standard_Level(2) -20
					' gives nodeKz2 2980.
					If ConvData.ConvSettings.LevelSet_Flag = 1 Then
						Node2Rz(i) = ConvData.ConvSettings.Standard_Level(2)
						nodeKz2(i) = NodeKz(i) + Node2Rz(i)
					End If
				Next i
				'****************************************
				'判定を開始する
				Dim a As Double
				Dim b As Double
				Dim c As Double
				Dim d As Double

				' a, b, c and d receive the plane a*x + b*y + c*z + d = 0 computed by the
				' CoordTool routine.
				a = 0
				b = 0
				c = 0
				d = 0

				' With four or more corners the plane is fitted through the first four points;
				' otherwise the first three are used. Later corners do not enter the fit.
				If SBIM2SLBTHAI2(IdxSlab - 1).id.Count() - 1 >= 3 Then
					Call CoordTool.CalcMartinNewell4(nodeKx2(0), nodeKy2(0), nodeKz2(0), nodeKx2(1), nodeKy2(1), nodeKz2(1), nodeKx2(2), nodeKy2(2), nodeKz2(2), nodeKx2(3), nodeKy2(3), nodeKz2(3), a, b, c, d)
				Else
					Call CoordTool.CalcMartinNewell(nodeKx2(0), nodeKy2(0), nodeKz2(0), nodeKx2(1), nodeKy2(1), nodeKz2(1), nodeKx2(2), nodeKy2(2), nodeKz2(2), a, b, c, d)
				End If

				Dim IsHeimen As Boolean
				IsHeimen = True

				' FFF is each corner's absolute residual |a*x + b*y + c*z + d| against the fitted
				' plane.
				For i = 0 To SBIM2SLBTHAI2(IdxSlab - 1).id.Count() - 1
					Dim FFF As Double
					FFF = Math.Abs(a * nodeKx2(i) + b * nodeKy2(i) + c * nodeKz2(i) + d)

				Next
				' When IsHeimen is False the slab is marked absent, logged and skipped.
				If IsHeimen = False Then

					ab.b.TData(IdxSlab).STBHaichiInd = -1
					ab.b.TData(IdxSlab).STBSectionID = -1
					ConvCommon.ConvLog.MemberRec.stbErrorMes = ab.di.anz()
					ConvCommon.ConvLog.AddMemberLog()
					GoTo AfterIdxSlab

				End If

				' HairetuNo starts as the identity order over the corners.
				ReDim HairetuNo(UBound(nodeKx2))
				For i = 0 To UBound(nodeKx2)
					HairetuNo(i) = i
				Next

				' When CalcPointTurnDirection returns 1 for the XY outline, CCWToCW reorders
				' HairetuNo. The per-corner arrays are then rebuilt so position i describes corner
				' HairetuNo(i), with the same LevelSet_Flag rule applied again.
				If CoordTool.CalcPointTurnDirection(nodeKx2, nodeKy2) = 1 Then
					Dim j = 1
					ab.b.CCWToCW(nodeKx2, nodeKy2, HairetuNo)
					If j = 1 Then
						For i = 0 To SBIM2SLBTHAI2(IdxSlab - 1).id.Count() - 1
							NodeSortID = HairetuNo(i)

							NodeNo(i) = SBIM2SLBTHAI2(IdxSlab - 1).id(NodeSortID)
							NodeXn(i) = FromSTB14.NodeIndexById(NodeNo(i))
							NodeJx(i) = NodeAxes.Xpos(NodeXn(i))
							NodeJy(i) = NodeAxes.Ypos(NodeXn(i))
							NodeJz(i) = NodeAxes.Zpos(NodeXn(i))
							NodeKi(i) = JikuTool.INDNODE(NodeJx(i), NodeJy(i), NodeJz(i))
							NodeWx(i) = StbData.StbModel.StbNodes(NodeXn(i)).x
							NodeWy(i) = StbData.StbModel.StbNodes(NodeXn(i)).y
							NodeWz(i) = StbData.StbModel.StbNodes(NodeXn(i)).z
							nodeKx2(i) = StbData.StbModel.StbNodes(NodeXn(i)).x + SBIM2SLBTHAI2(IdxSlab - 1).offset_x(i)
							nodeKy2(i) = StbData.StbModel.StbNodes(NodeXn(i)).y + SBIM2SLBTHAI2(IdxSlab - 1).offset_y(i)
							nodeKz2(i) = StbData.StbModel.StbNodes(NodeXn(i)).z + SBIM2SLBTHAI2(IdxSlab - 1).offset_z(i)
							NodeKx(i) = KeiNode(NodeKi(i)).PosiX
							NodeKy(i) = KeiNode(NodeKi(i)).PosiY
							NodeKz(i) = KeiNode(NodeKi(i)).PosiZ
							Node2Rx(i) = nodeKx2(i) - NodeKx(i)
							Node2Ry(i) = nodeKy2(i) - NodeKy(i)
							Node2Rz(i) = nodeKz2(i) - NodeKz(i)
							If ConvData.ConvSettings.LevelSet_Flag = 1 Then
								Node2Rz(i) = ConvData.ConvSettings.Standard_Level(2)
								nodeKz2(i) = NodeKz(i) + Node2Rz(i)
							End If
						Next i
					End If

				End If

				' 各行部材[][]の内容をコピーする
				ConvCommon.ConvLog.MemberRec.stbidnum = SBIM2SLBTHAI2(IdxSlab - 1).id.Count()
				' stbIdNo is filled from index 1 with ids in file order. Wx, Wy, Wz, Jx, Jy and Jz
				' are filled from index 0 using the corner arrays as they stand after any
				' reordering.
				ReDim ConvCommon.ConvLog.MemberRec.stbIdNo(SBIM2SLBTHAI2(IdxSlab - 1).id.Count())
				For iNo = 1 To SBIM2SLBTHAI2(IdxSlab - 1).id.Count()
					ConvCommon.ConvLog.MemberRec.stbIdNo(iNo) = SBIM2SLBTHAI2(IdxSlab - 1).id(iNo - 1)
					ConvCommon.ConvLog.MemberRec.Wx(iNo - 1) = nodeKx2(iNo - 1)
					ConvCommon.ConvLog.MemberRec.Wy(iNo - 1) = nodeKy2(iNo - 1)
					ConvCommon.ConvLog.MemberRec.Wz(iNo - 1) = nodeKz2(iNo - 1)
					ConvCommon.ConvLog.MemberRec.Jx(iNo - 1) = NodeJx(iNo - 1)
					ConvCommon.ConvLog.MemberRec.Jy(iNo - 1) = NodeJy(iNo - 1)
					ConvCommon.ConvLog.MemberRec.Jz(iNo - 1) = NodeJz(iNo - 1)
				Next iNo

				' An upper bound below 2 means fewer than three corners. In that case the log
				' carries the coordinates just copied, the section symbol is cleared and the slab
				' is skipped, while STBHaichiInd and STBSectionID keep their values.
				If UBound(SBIM2SLBTHAI2(IdxSlab - 1).id) < 2 Then
					ConvCommon.ConvLog.MemberRec.stbErrorMes = ab.di.aoa()
					ConvCommon.ConvLog.AddMemberLog()
					ab.b.TData(IdxSlab).DefFugo = ""
					GoTo AfterIdxSlab
				End If
				' The deferred offset warning is logged here and processing of the slab continues.
				If ErrorMessageLocalTemp <> "" Then
					ConvCommon.ConvLog.MemberRec.stbErrorMes = ErrorMessageLocalTemp
					ConvCommon.ConvLog.AddMemberLog()
				End If
				Dim Is1F As Boolean
				Dim updown As Integer

				' updown becomes 1 or 2 when the slab's updown text equals the value from
				' ab.di.bcc() or ab.di.bcd(); any other or missing text leaves 0.
				updown = 0
				If StbData.StbModel.StbMembers.StbSlabs(IdxSlab - 1).updown IsNot Nothing Then
					If StbData.StbModel.StbMembers.StbSlabs(IdxSlab - 1).updown = ab.di.bcc() Then
						updown = 1
					End If
					If StbData.StbModel.StbMembers.StbSlabs(IdxSlab - 1).updown = ab.di.bcd() Then
						updown = 2
					End If
				End If

				' A foundation slab is flagged unless updown is 2; any other slab is flagged only
				' when updown is 1. Example: a foundation slab with updown 0 gives True, and with
				' updown 2 gives False.
				Is1F = False
				If StbData.StbModel.StbMembers.StbSlabs(IdxSlab - 1).isFoundation Then
					If updown <> 2 Then
						Is1F = True
					End If
				Else
					If updown = 1 Then
						Is1F = True
					End If
				End If
				' If the upper-cased first two characters of the section symbol equal ab.di.alz(),
				' or its first three equal ab.di.ama() or ab.di.amb(), Is1F is set whatever the
				' rules above decided.
				Dim DefFugo As String = ab.b.TData(IdxSlab).DefFugo
				If UCase(Left(DefFugo, 2)) = ab.di.alz() Then
					Is1F = True
				End If
				If UCase(Left(DefFugo, 3)) = ab.di.ama() Then
					Is1F = True
				End If
				If UCase(Left(DefFugo, 3)) = ab.di.amb() Then
					Is1F = True
				End If
				If UCase(Left(DefFugo, 2)) = ab.di.aly() Then
				End If

				' With Kisokai_Flag 1, a flagged slab is re-based when its first corner sits at or
				' below grid level KEI001.KKAI and its symbol matches the same prefixes. Corners
				' are walked in id order, each takes its base node at Z position 1, and only
				' Node2Rz is recomputed, so the X and Y offsets stay. Setting NodeJz to 1 also
				' makes the material floor row below resolve to 1.
				If ConvData.ConvSettings.Kisokai_Flag = 1 Then
					If Is1F = True Then
						If NodeJz(0) <= KEI001.KKAI Then

							Dim IsS As Boolean

							IsS = False
							If UCase(Left(DefFugo, 2)) = ab.di.alz() Then
								IsS = True
							End If
							If UCase(Left(DefFugo, 3)) = ab.di.ama() Then
								IsS = True
							End If
							If UCase(Left(DefFugo, 3)) = ab.di.amb() Then
								IsS = True
							End If

							If IsS = True Then
								For iNo = 0 To SBIM2SLBTHAI2(IdxSlab - 1).id.Count() - 1
									NodeNo(iNo) = SBIM2SLBTHAI2(IdxSlab - 1).id(iNo)
									NodeXn(iNo) = FromSTB14.NodeIndexById(NodeNo(iNo))
									NodeJx(iNo) = NodeAxes.Xpos(NodeXn(iNo))
									NodeJy(iNo) = NodeAxes.Ypos(NodeXn(iNo))
									NodeJz(iNo) = 1
									NodeKi(iNo) = JikuTool.INDNODE(NodeJx(iNo), NodeJy(iNo), NodeJz(iNo))
									NodeKz(iNo) = KeiNode(NodeKi(iNo)).PosiZ
									Node2Rz(iNo) = nodeKz2(iNo) - NodeKz(iNo)
								Next iNo
							End If
						End If
					End If
				End If

				' ShuFlag is Is1F expressed as 1 or 0. HID comes from the first corner's base
				' node, Corner is the corner count, and UW and DW copy the slab's extra upper and
				' bottom thickness.
				Dim ShuFlag = 0
				If Is1F = True Then ShuFlag = 1 Else ShuFlag = 0
				sbi_wc = New SLBTHAIxStructure With {
				.Fugo = ab.b.TData(IdxSlab).DefFugo,
				.HID = KeiNode(NodeKi(0)).HID,
				.ShuFlag = ShuFlag,
				.Corner = SBIM2SLBTHAI2(IdxSlab - 1).id.Count(),
				.Fks = New SLBTHAIxStructure.FUKASIxStructure With {
						.UW = StbData.StbModel.StbMembers.StbSlabs(IdxSlab - 1).thickness_ex_upper,
						.DW = StbData.StbModel.StbMembers.StbSlabs(IdxSlab - 1).thickness_ex_bottom}}
				' Point is sized Count + 1 and filled from index 1, so Point(k) holds the base
				' node id and offset of corner k - 1 and Point(0) is not filled here.
				sbi_wc.Point = New SLBTHAIxStructure.SLBPOINTxStructure(SBIM2SLBTHAI2(IdxSlab - 1).id.Count()) {}
				For iNo = 1 To SBIM2SLBTHAI2(IdxSlab - 1).id.Count()
					sbi_wc.Point(iNo) = New SLBTHAIxStructure.SLBPOINTxStructure With {.NodeID = NodeKi(iNo - 1)}
					sbi_wc.Point(iNo).Offset = New SLBTHAIxStructure.SLBPOINTxStructure.OffsetxStructure With {.X = Node2Rx(iNo - 1), .Y = Node2Ry(iNo - 1), .Z = Node2Rz(iNo - 1)}
				Next iNo

				Dim SBIM_rz As Integer = 0
				Dim SBIM_rrz As Integer = 0
				Dim SBIM_rs As String = ""
				Dim SBIM_rrs As String = ""
				Dim SBIM_fc As Double = 0
				' DefST selects the section family: 1 is RC via DefEx, 2 is deck via DefEx2, 3 is
				' precast via DefEx3. Any other value skips the material updates, but the slab is
				' still written.
				Select Case ab.b.TData(IdxSlab).DefST

					Case 1
						idx = StbData.StbModel.StbMembers.StbSlabs(IdxSlab - 1).id_section
						idx2 = DefEx(idx)
						SBIM_rs = StbData.StbModel.StbSections.StbSecSlabs_RC(idx2).strength_concrete
						SBIM_rrs = ""
						SBIM_fc = 0
						' ConvertFcCode is handed the concrete strength text, and SBIM_rrs and
						' SBIM_fc are the values later stored for the floor.
						ConvertFcCode(SBIM_rrs, SBIM_fc, SBIM_rs, "", 0)
						' idx3 is the floor row for the material tables. It is NodeJz(0) if
						' nonzero, otherwise the first positive Z position among the other
						' corners, and any result of 0 or less becomes 1. Example: NodeJz {0, 0,
						' 2, 2} gives 2, and {0, 0, 0} gives 1.
						idx3 = NodeJz(0)
						If idx3 = 0 Then
							For ix1 = 1 To UBound(NodeJz)
								If NodeJz(ix1) > 0 Then
									idx3 = NodeJz(ix1)
									Exit For
								End If
							Next ix1
						End If
						If idx3 <= 0 Then
							idx3 = 1
						End If
						' Concrete strength is stored only for floor row 0, when idx3 is 1, and
						' only when the section gives strength text; a later slab overwrites an
						' earlier one.
						If SBIM_rs <> "" And idx3 = 1 Then
							MateFcZs(idx3 - 1).SSS.FcShu = SBIM_rrs
							MateFcZs(idx3 - 1).SSS.Fc = SBIM_fc
						End If
						' Without a bar arrangement the RC case ends after the concrete step.
						If StbData.StbModel.StbSections.StbSecSlabs_RC(idx2).StbSecBar_Arrangement Is Nothing Then
							GoTo afterSection2

						End If
						Dim BaseName As String
						Dim ResultName As String
						' Only the first present arrangement kind is read, in the order standard,
						' two-way, one-way 1, one-way 2. Each non-null entry supplies a bar name D
						' and a strength text; null entries are skipped.
						If StbData.StbModel.StbSections.StbSecSlabs_RC(idx2).StbSecBar_Arrangement.StbSecStandard_Slab IsNot Nothing Then
							For i = 1 To StbData.StbModel.StbSections.StbSecSlabs_RC(idx2).StbSecBar_Arrangement.StbSecStandard_Slab.Count()
								If StbData.StbModel.StbSections.StbSecSlabs_RC(idx2).StbSecBar_Arrangement.StbSecStandard_Slab(i - 1) Is Nothing Then
									GoTo NextK_RC
								End If
								BaseName = StbData.StbModel.StbSections.StbSecSlabs_RC(idx2).StbSecBar_Arrangement.StbSecStandard_Slab(i - 1).D
								ResultName = StbData.StbModel.StbSections.StbSecSlabs_RC(idx2).StbSecBar_Arrangement.StbSecStandard_Slab(i - 1).strength
								' SeparateRebarName returning 1 means one slot (SBIM_rz), and
								' returning 2 means two slots (SBIM_rz and SBIM_rrz). Slot n is
								' stored at index n + 1, both in MateRebarZsBase and in row idx3 -
								' 1 of MateRebarZs, overwriting values left by earlier slabs.
								IsOK = ab.b.SeparateRebarName(BaseName, SBIM_rz, SBIM_rrz)
								If IsOK = 1 Then
									MateRebarZsBase(SBIM_rz + 1).SSS.BarMate = ResultName
									MateRebarZs(idx3 - 1, SBIM_rz + 1).SSS.BarMate = ResultName
								ElseIf IsOK = 2 Then
									' With two slots the strength text is split at the first
									' occurrence of the ab.di.kyr() text. The part before goes to
									' the first slot and the part from one character after the
									' match goes to the second. Example: a match at position 6 of
									' an 11-character text gives characters 1-5 and 7-11. Without
									' a match both slots get the whole text.
									Dim iFind As Integer = InStr(ResultName, ab.di.kyr())
									Dim TensionRebars As String = ""
									Dim CompressionRebars As String = ""
									If iFind > 0 Then
										CompressionRebars = Mid(ResultName, iFind + 1)
										TensionRebars = Left(ResultName, iFind - 1)
									Else
										CompressionRebars = ResultName
										TensionRebars = ResultName
									End If
									MateRebarZsBase(SBIM_rz + 1).SSS.BarMate = TensionRebars
									MateRebarZs(idx3 - 1, SBIM_rz + 1).SSS.BarMate = TensionRebars
									MateRebarZsBase(SBIM_rrz + 1).SSS.BarMate = CompressionRebars
									MateRebarZs(idx3 - 1, SBIM_rrz + 1).SSS.BarMate = CompressionRebars
								End If
NextK_RC:
							Next

						ElseIf StbData.StbModel.StbSections.StbSecSlabs_RC(idx2).StbSecBar_Arrangement.StbSec2Way_Slab IsNot Nothing Then
							' Two-way entries follow the same rules as the standard entries above.
							For i = 1 To StbData.StbModel.StbSections.StbSecSlabs_RC(idx2).StbSecBar_Arrangement.StbSec2Way_Slab.Count()
								If StbData.StbModel.StbSections.StbSecSlabs_RC(idx2).StbSecBar_Arrangement.StbSec2Way_Slab(i - 1) Is Nothing Then
									GoTo NextK_RC2

								End If
								BaseName = StbData.StbModel.StbSections.StbSecSlabs_RC(idx2).StbSecBar_Arrangement.StbSec2Way_Slab(i - 1).D
								ResultName = StbData.StbModel.StbSections.StbSecSlabs_RC(idx2).StbSecBar_Arrangement.StbSec2Way_Slab(i - 1).strength
								IsOK = ab.b.SeparateRebarName(BaseName, SBIM_rz, SBIM_rrz)
								If IsOK = 1 Then
									MateRebarZsBase(SBIM_rz + 1).SSS.BarMate = ResultName
									MateRebarZs(idx3 - 1, SBIM_rz + 1).SSS.BarMate = ResultName
								ElseIf IsOK = 2 Then
									Dim iFind As Integer = InStr(ResultName, ab.di.kyr())
									Dim TensionRebars As String = ""
									Dim CompressionRebars As String = ""
									If iFind > 0 Then
										CompressionRebars = Mid(ResultName, iFind + 1)
										TensionRebars = Left(ResultName, iFind - 1)
									Else
										CompressionRebars = ResultName
										TensionRebars = ResultName
									End If
									MateRebarZsBase(SBIM_rz + 1).SSS.BarMate = TensionRebars
									MateRebarZs(idx3 - 1, SBIM_rz + 1).SSS.BarMate = TensionRebars
									MateRebarZsBase(SBIM_rrz + 1).SSS.BarMate = CompressionRebars
									MateRebarZs(idx3 - 1, SBIM_rrz + 1).SSS.BarMate = CompressionRebars
								End If
NextK_RC2:
							Next
						ElseIf StbData.StbModel.StbSections.StbSecSlabs_RC(idx2).StbSecBar_Arrangement.StbSec1Way_Slab_1 IsNot Nothing Then
							' One-way entries of the first kind follow the same rules.
							For i = 1 To StbData.StbModel.StbSections.StbSecSlabs_RC(idx2).StbSecBar_Arrangement.StbSec1Way_Slab_1.Count()
								If StbData.StbModel.StbSections.StbSecSlabs_RC(idx2).StbSecBar_Arrangement.StbSec1Way_Slab_1(i - 1) Is Nothing Then
									GoTo NextK_RC3

								End If
								BaseName = StbData.StbModel.StbSections.StbSecSlabs_RC(idx2).StbSecBar_Arrangement.StbSec1Way_Slab_1(i - 1).D
								ResultName = StbData.StbModel.StbSections.StbSecSlabs_RC(idx2).StbSecBar_Arrangement.StbSec1Way_Slab_1(i - 1).strength
								IsOK = ab.b.SeparateRebarName(BaseName, SBIM_rz, SBIM_rrz)
								If IsOK = 1 Then
									MateRebarZsBase(SBIM_rz + 1).SSS.BarMate = ResultName
									MateRebarZs(idx3 - 1, SBIM_rz + 1).SSS.BarMate = ResultName
								ElseIf IsOK = 2 Then
									Dim iFind As Integer = InStr(ResultName, ab.di.kyr())
									Dim TensionRebars As String = ""
									Dim CompressionRebars As String = ""
									If iFind > 0 Then
										CompressionRebars = Mid(ResultName, iFind + 1)
										TensionRebars = Left(ResultName, iFind - 1)
									Else
										CompressionRebars = ResultName
										TensionRebars = ResultName
									End If
									MateRebarZsBase(SBIM_rz + 1).SSS.BarMate = TensionRebars
									MateRebarZs(idx3 - 1, SBIM_rz + 1).SSS.BarMate = TensionRebars
									MateRebarZsBase(SBIM_rrz + 1).SSS.BarMate = CompressionRebars
									MateRebarZs(idx3 - 1, SBIM_rrz + 1).SSS.BarMate = CompressionRebars
								End If
NextK_RC3:
							Next
						ElseIf StbData.StbModel.StbSections.StbSecSlabs_RC(idx2).StbSecBar_Arrangement.StbSec1Way_Slab_2 IsNot Nothing Then
							' One-way entries of the second kind follow the same rules.
							For i = 1 To StbData.StbModel.StbSections.StbSecSlabs_RC(idx2).StbSecBar_Arrangement.StbSec1Way_Slab_2.Count()
								If StbData.StbModel.StbSections.StbSecSlabs_RC(idx2).StbSecBar_Arrangement.StbSec1Way_Slab_2(i - 1) Is Nothing Then
									GoTo NextK_RC4

								End If
								BaseName = StbData.StbModel.StbSections.StbSecSlabs_RC(idx2).StbSecBar_Arrangement.StbSec1Way_Slab_2(i - 1).D
								ResultName = StbData.StbModel.StbSections.StbSecSlabs_RC(idx2).StbSecBar_Arrangement.StbSec1Way_Slab_2(i - 1).strength
								IsOK = ab.b.SeparateRebarName(BaseName, SBIM_rz, SBIM_rrz)
								If IsOK = 1 Then
									MateRebarZsBase(SBIM_rz + 1).SSS.BarMate = ResultName
									MateRebarZs(idx3 - 1, SBIM_rz + 1).SSS.BarMate = ResultName
								ElseIf IsOK = 2 Then
									Dim iFind As Integer = InStr(ResultName, ab.di.kyr())
									Dim TensionRebars As String = ""
									Dim CompressionRebars As String = ""
									If iFind > 0 Then
										CompressionRebars = Mid(ResultName, iFind + 1)
										TensionRebars = Left(ResultName, iFind - 1)
									Else
										CompressionRebars = ResultName
										TensionRebars = ResultName
									End If
									MateRebarZsBase(SBIM_rz + 1).SSS.BarMate = TensionRebars
									MateRebarZs(idx3 - 1, SBIM_rz + 1).SSS.BarMate = TensionRebars
									MateRebarZsBase(SBIM_rrz + 1).SSS.BarMate = CompressionRebars
									MateRebarZs(idx3 - 1, SBIM_rrz + 1).SSS.BarMate = CompressionRebars
								End If
NextK_RC4:
							Next
						End If
afterSection2:

					' Deck sections have no concrete strength step. The floor row rule and the
					' rebar handling match the RC case, with the kinds standard, two-way and
					' one-way checked in that order.
					Case 2
						idx = StbData.StbModel.StbMembers.StbSlabs(IdxSlab - 1).id_section
						idx2 = DefEx2(idx)
						idx3 = NodeJz(0)
						If idx3 = 0 Then
							For ix1 = 1 To UBound(NodeJz)
								If NodeJz(ix1) > 0 Then
									idx3 = NodeJz(ix1)
									Exit For
								End If
							Next ix1
						End If
						If idx3 <= 0 Then
							idx3 = 1
						End If
						' A deck section without a bar arrangement changes no material table.
						If StbData.StbModel.StbSections.StbSecSlabs_Deck(idx2).StbSecBar_Arrangement IsNot Nothing Then
							Dim BaseName As String
							Dim ResultName As String
							If StbData.StbModel.StbSections.StbSecSlabs_Deck(idx2).StbSecBar_Arrangement.StbSecStandard_Slab IsNot Nothing Then
								For i = 1 To StbData.StbModel.StbSections.StbSecSlabs_Deck(idx2).StbSecBar_Arrangement.StbSecStandard_Slab.Count()
									If StbData.StbModel.StbSections.StbSecSlabs_Deck(idx2).StbSecBar_Arrangement.StbSecStandard_Slab(i - 1) Is Nothing Then
										GoTo NextK_Deck
									End If
									BaseName = StbData.StbModel.StbSections.StbSecSlabs_Deck(idx2).StbSecBar_Arrangement.StbSecStandard_Slab(i - 1).D
									ResultName = StbData.StbModel.StbSections.StbSecSlabs_Deck(idx2).StbSecBar_Arrangement.StbSecStandard_Slab(i - 1).strength
									IsOK = ab.b.SeparateRebarName(BaseName, SBIM_rz, SBIM_rrz)
									If IsOK = 1 Then
										MateRebarZsBase(SBIM_rz + 1).SSS.BarMate = ResultName
										MateRebarZs(idx3 - 1, SBIM_rz + 1).SSS.BarMate = ResultName
									ElseIf IsOK = 2 Then
										Dim iFind As Integer = InStr(ResultName, ab.di.kyr())
										Dim TensionRebars As String = ""
										Dim CompressionRebars As String = ""
										If iFind > 0 Then
											CompressionRebars = Mid(ResultName, iFind + 1)
											TensionRebars = Left(ResultName, iFind - 1)
										Else
											CompressionRebars = ResultName
											TensionRebars = ResultName
										End If
										MateRebarZsBase(SBIM_rz + 1).SSS.BarMate = TensionRebars
										MateRebarZs(idx3 - 1, SBIM_rz + 1).SSS.BarMate = TensionRebars
										MateRebarZsBase(SBIM_rrz + 1).SSS.BarMate = CompressionRebars
										MateRebarZs(idx3 - 1, SBIM_rrz + 1).SSS.BarMate = CompressionRebars
									End If
NextK_Deck:
								Next
							ElseIf StbData.StbModel.StbSections.StbSecSlabs_Deck(idx2).StbSecBar_Arrangement.StbSec2Way_Slab IsNot Nothing Then
								For i = 1 To StbData.StbModel.StbSections.StbSecSlabs_Deck(idx2).StbSecBar_Arrangement.StbSec2Way_Slab.Count()
									If StbData.StbModel.StbSections.StbSecSlabs_Deck(idx2).StbSecBar_Arrangement.StbSec2Way_Slab(i - 1) Is Nothing Then
										GoTo NextK_Deck2

									End If
									BaseName = StbData.StbModel.StbSections.StbSecSlabs_Deck(idx2).StbSecBar_Arrangement.StbSec2Way_Slab(i - 1).D
									ResultName = StbData.StbModel.StbSections.StbSecSlabs_Deck(idx2).StbSecBar_Arrangement.StbSec2Way_Slab(i - 1).strength
									IsOK = ab.b.SeparateRebarName(BaseName, SBIM_rz, SBIM_rrz)
									If IsOK = 1 Then
										MateRebarZsBase(SBIM_rz + 1).SSS.BarMate = ResultName
										MateRebarZs(idx3 - 1, SBIM_rz + 1).SSS.BarMate = ResultName
									ElseIf IsOK = 2 Then
										Dim iFind As Integer = InStr(ResultName, ab.di.kyr())
										Dim TensionRebars As String = ""
										Dim CompressionRebars As String = ""
										If iFind > 0 Then
											CompressionRebars = Mid(ResultName, iFind + 1)
											TensionRebars = Left(ResultName, iFind - 1)
										Else
											CompressionRebars = ResultName
											TensionRebars = ResultName
										End If
										MateRebarZsBase(SBIM_rz + 1).SSS.BarMate = TensionRebars
										MateRebarZs(idx3 - 1, SBIM_rz + 1).SSS.BarMate = TensionRebars
										MateRebarZsBase(SBIM_rrz + 1).SSS.BarMate = CompressionRebars
										MateRebarZs(idx3 - 1, SBIM_rrz + 1).SSS.BarMate = CompressionRebars
									End If
NextK_Deck2:
								Next
							ElseIf StbData.StbModel.StbSections.StbSecSlabs_Deck(idx2).StbSecBar_Arrangement.StbSec1Way_Slab IsNot Nothing Then
								For i = 1 To StbData.StbModel.StbSections.StbSecSlabs_Deck(idx2).StbSecBar_Arrangement.StbSec1Way_Slab.Count()
									If StbData.StbModel.StbSections.StbSecSlabs_Deck(idx2).StbSecBar_Arrangement.StbSec1Way_Slab(i - 1) Is Nothing Then
										GoTo NextK_Deck3

									End If
									BaseName = StbData.StbModel.StbSections.StbSecSlabs_Deck(idx2).StbSecBar_Arrangement.StbSec1Way_Slab(i - 1).D
									ResultName = StbData.StbModel.StbSections.StbSecSlabs_Deck(idx2).StbSecBar_Arrangement.StbSec1Way_Slab(i - 1).strength
									IsOK = ab.b.SeparateRebarName(BaseName, SBIM_rz, SBIM_rrz)
									If IsOK = 1 Then
										MateRebarZsBase(SBIM_rz + 1).SSS.BarMate = ResultName
										MateRebarZs(idx3 - 1, SBIM_rz + 1).SSS.BarMate = ResultName
									ElseIf IsOK = 2 Then
										Dim iFind As Integer = InStr(ResultName, ab.di.kyr())
										Dim TensionRebars As String = ""
										Dim CompressionRebars As String = ""
										If iFind > 0 Then
											CompressionRebars = Mid(ResultName, iFind + 1)
											TensionRebars = Left(ResultName, iFind - 1)
										Else
											CompressionRebars = ResultName
											TensionRebars = ResultName
										End If
										MateRebarZsBase(SBIM_rz + 1).SSS.BarMate = TensionRebars
										MateRebarZs(idx3 - 1, SBIM_rz + 1).SSS.BarMate = TensionRebars
										MateRebarZsBase(SBIM_rrz + 1).SSS.BarMate = CompressionRebars
										MateRebarZs(idx3 - 1, SBIM_rrz + 1).SSS.BarMate = CompressionRebars
									End If
NextK_Deck3:
								Next
							End If
						End If

					' Precast sections are handled exactly like deck sections, using DefEx3 and
					' StbSecSlabs_Precast.
					Case 3
						idx = StbData.StbModel.StbMembers.StbSlabs(IdxSlab - 1).id_section
						idx2 = DefEx3(idx)
						idx3 = NodeJz(0)
						If idx3 = 0 Then
							For ix1 = 1 To UBound(NodeJz)
								If NodeJz(ix1) > 0 Then
									idx3 = NodeJz(ix1)
									Exit For
								End If
							Next ix1
						End If
						If idx3 <= 0 Then
							idx3 = 1
						End If
						If StbData.StbModel.StbSections.StbSecSlabs_Precast(idx2).StbSecBar_Arrangement IsNot Nothing Then
							Dim BaseName As String
							Dim ResultName As String
							If StbData.StbModel.StbSections.StbSecSlabs_Precast(idx2).StbSecBar_Arrangement.StbSecStandard_Slab IsNot Nothing Then
								For i = 1 To StbData.StbModel.StbSections.StbSecSlabs_Precast(idx2).StbSecBar_Arrangement.StbSecStandard_Slab.Count()
									If StbData.StbModel.StbSections.StbSecSlabs_Precast(idx2).StbSecBar_Arrangement.StbSecStandard_Slab(i - 1) Is Nothing Then
										GoTo NextK_Precast
									End If
									BaseName = StbData.StbModel.StbSections.StbSecSlabs_Precast(idx2).StbSecBar_Arrangement.StbSecStandard_Slab(i - 1).D
									ResultName = StbData.StbModel.StbSections.StbSecSlabs_Precast(idx2).StbSecBar_Arrangement.StbSecStandard_Slab(i - 1).strength
									IsOK = ab.b.SeparateRebarName(BaseName, SBIM_rz, SBIM_rrz)
									If IsOK = 1 Then
										MateRebarZsBase(SBIM_rz + 1).SSS.BarMate = ResultName
										MateRebarZs(idx3 - 1, SBIM_rz + 1).SSS.BarMate = ResultName
									ElseIf IsOK = 2 Then
										Dim iFind As Integer = InStr(ResultName, ab.di.kyr())
										Dim TensionRebars As String = ""
										Dim CompressionRebars As String = ""
										If iFind > 0 Then
											CompressionRebars = Mid(ResultName, iFind + 1)
											TensionRebars = Left(ResultName, iFind - 1)
										Else
											CompressionRebars = ResultName
											TensionRebars = ResultName
										End If
										MateRebarZsBase(SBIM_rz + 1).SSS.BarMate = TensionRebars
										MateRebarZs(idx3 - 1, SBIM_rz + 1).SSS.BarMate = TensionRebars
										MateRebarZsBase(SBIM_rrz + 1).SSS.BarMate = CompressionRebars
										MateRebarZs(idx3 - 1, SBIM_rrz + 1).SSS.BarMate = CompressionRebars
									End If
NextK_Precast:
								Next
							ElseIf StbData.StbModel.StbSections.StbSecSlabs_Precast(idx2).StbSecBar_Arrangement.StbSec2Way_Slab IsNot Nothing Then
								For i = 1 To StbData.StbModel.StbSections.StbSecSlabs_Precast(idx2).StbSecBar_Arrangement.StbSec2Way_Slab.Count()
									If StbData.StbModel.StbSections.StbSecSlabs_Precast(idx2).StbSecBar_Arrangement.StbSec2Way_Slab(i - 1) Is Nothing Then
										GoTo NextK_Precast2

									End If
									BaseName = StbData.StbModel.StbSections.StbSecSlabs_Precast(idx2).StbSecBar_Arrangement.StbSec2Way_Slab(i - 1).D
									ResultName = StbData.StbModel.StbSections.StbSecSlabs_Precast(idx2).StbSecBar_Arrangement.StbSec2Way_Slab(i - 1).strength
									IsOK = ab.b.SeparateRebarName(BaseName, SBIM_rz, SBIM_rrz)
									If IsOK = 1 Then
										MateRebarZsBase(SBIM_rz + 1).SSS.BarMate = ResultName
										MateRebarZs(idx3 - 1, SBIM_rz + 1).SSS.BarMate = ResultName
									ElseIf IsOK = 2 Then
										Dim iFind As Integer = InStr(ResultName, ab.di.kyr())
										Dim TensionRebars As String = ""
										Dim CompressionRebars As String = ""
										If iFind > 0 Then
											CompressionRebars = Mid(ResultName, iFind + 1)
											TensionRebars = Left(ResultName, iFind - 1)
										Else
											CompressionRebars = ResultName
											TensionRebars = ResultName
										End If
										MateRebarZsBase(SBIM_rz + 1).SSS.BarMate = TensionRebars
										MateRebarZs(idx3 - 1, SBIM_rz + 1).SSS.BarMate = TensionRebars
										MateRebarZsBase(SBIM_rrz + 1).SSS.BarMate = CompressionRebars
										MateRebarZs(idx3 - 1, SBIM_rrz + 1).SSS.BarMate = CompressionRebars
									End If
NextK_Precast2:
								Next
							ElseIf StbData.StbModel.StbSections.StbSecSlabs_Precast(idx2).StbSecBar_Arrangement.StbSec1Way_Slab IsNot Nothing Then
								For i = 1 To StbData.StbModel.StbSections.StbSecSlabs_Precast(idx2).StbSecBar_Arrangement.StbSec1Way_Slab.Count()
									If StbData.StbModel.StbSections.StbSecSlabs_Precast(idx2).StbSecBar_Arrangement.StbSec1Way_Slab(i - 1) Is Nothing Then
										GoTo NextK_Precast3

									End If
									BaseName = StbData.StbModel.StbSections.StbSecSlabs_Precast(idx2).StbSecBar_Arrangement.StbSec1Way_Slab(i - 1).D
									ResultName = StbData.StbModel.StbSections.StbSecSlabs_Precast(idx2).StbSecBar_Arrangement.StbSec1Way_Slab(i - 1).strength
									IsOK = ab.b.SeparateRebarName(BaseName, SBIM_rz, SBIM_rrz)
									If IsOK = 1 Then
										MateRebarZsBase(SBIM_rz + 1).SSS.BarMate = ResultName
										MateRebarZs(idx3 - 1, SBIM_rz + 1).SSS.BarMate = ResultName
									ElseIf IsOK = 2 Then
										Dim iFind As Integer = InStr(ResultName, ab.di.kyr())
										Dim TensionRebars As String = ""
										Dim CompressionRebars As String = ""
										If iFind > 0 Then
											CompressionRebars = Mid(ResultName, iFind + 1)
											TensionRebars = Left(ResultName, iFind - 1)
										Else
											CompressionRebars = ResultName
											TensionRebars = ResultName
										End If
										MateRebarZsBase(SBIM_rz + 1).SSS.BarMate = TensionRebars
										MateRebarZs(idx3 - 1, SBIM_rz + 1).SSS.BarMate = TensionRebars
										MateRebarZsBase(SBIM_rrz + 1).SSS.BarMate = CompressionRebars
										MateRebarZs(idx3 - 1, SBIM_rrz + 1).SSS.BarMate = CompressionRebars
									End If
NextK_Precast3:
								Next
							End If
						End If

				End Select

				' cnt counts only slabs that passed every check, so output indices 1..cnt stay
				' dense even when slabs are skipped.
				cnt = cnt + 1
				SBIM2SLBTHAI(cnt) = New SLBTHAIxStructure With {
					.Fugo = sbi_wc.Fugo,
					.HID = sbi_wc.HID,
					.ShuFlag = sbi_wc.ShuFlag,
					.Corner = sbi_wc.Corner,
					.Point = sbi_wc.Point,
					.Fks = sbi_wc.Fks}
				' placementGid is not reset in this routine, so the GIDs continue from its current
				' value.
				placementGid = placementGid + 1
				' Each written slab gets a new GUID with the ab.di.ϊ() text removed, and that GUID
				' is replaced by the slab's own guid when it is non-empty.
				Dim GUID As String = System.Guid.NewGuid().ToString().Replace(ab.di.ϊ(), "")
				If StbData.StbModel.StbMembers.StbSlabs(IdxSlab - 1).guid <> "" Then
					GUID = StbData.StbModel.StbMembers.StbSlabs(IdxSlab - 1).guid
				End If
				' GIDs are numbered per written slab only, so skipped slabs leave no gaps.
				SBIM2SLBTHAI(cnt).GID = placementGid
				SBIM2SLBTHAI(cnt).GUID = GUID
				' The section symbol is cleared once the slab is written; slabs that jumped to
				' AfterIdxSlab keep theirs, except in the fewer-than-three-corner case.
				ab.b.TData(IdxSlab).DefFugo = ""
AfterIdxSlab:
			Next
			' The trimmed array keeps index 0 plus the written records; with cnt 0 only the empty
			' record remains and the write below is skipped.
			ReDim Preserve SBIM2SLBTHAI(cnt)
			GaugeProgress.GaugePercent(100, ab.di.aob())

			' A nonzero return from WriteSLBTHAI is turned into text by GetErrorMsg and added to
			' ErrorList, and the routine still ends normally.
			Dim sbi As DB = New DB(JobFile, "")
			Dim ret As Integer = 0
			'slab書込み
			If cnt > 0 Then
				ret = sbi.WriteSLBTHAI(SBIM2SLBTHAI)
				If ret <> 0 Then
					ConvCommon.ConvLog.ErrorList.Add(sbi.GetErrorMsg(ret))
				End If
			End If

		End If

	End Sub

End Module
