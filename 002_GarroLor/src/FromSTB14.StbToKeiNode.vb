' Converts the node set of the loaded STB model into the KEI grid held in module state. It raises
' every node by elev and maps each node onto 1-based X-axis, Y-axis and story indices in NodeAxes.
' It then reconciles those nodes with the KeiPoint grid: when a node's STB coordinates differ from
' its grid point, the offset is recorded as a KEI401x entry, mirrored onto the outer rows, columns
' and levels, and the grid point is overwritten. Nodes still missing an index are placed in three
' successive passes, using cell containment, story bands and nearest-grid-point searches. Finally
' it builds NodeIndexById, passes the entries through AutoAssignMark, writes them through DB as
' KEI401 and KEI402, and clears JobData.KeiNode and JobData.KeiTori.
Imports SBIMtool

Partial Public Module FromSTB14

	' STB -> DataFile
	Private Sub StbToKeiNode()
		' Work counts finished progress steps and Liner is the estimated total, so Work / Liner *
		' 100 gives the percentage shown on the gauge.
		Dim Work As Integer
		Dim Liner As Integer
		' vb.net 等速式のため変更
		Dim db As DB

		' Opened on BasicTool.JobFile and used only at the end, to write the KEI401 and KEI402
		' entries and to turn their result codes into error messages.
		db = New DB(BasicTool.JobFile, "")

		Work = 0
		Liner = 0

		' Slot 0 stays blank: kai401no is incremented before every write, so real entries start at
		' index 1 and the final ReDim keeps indices 0 to kai401no.
		Dim Kai401(0) As FileFormat.KEI401xStructure
		Kai401(0) = New FileFormat.KEI401xStructure
		Dim Kai402(0) As FileFormat.KEI401xStructure
		Kai402(0) = New FileFormat.KEI401xStructure

		' Number of entries stored in Kai401 so far; if it is still zero at the end, nothing is
		' written to the DB.
		Dim kai401no As Integer = 0

		Work = 0
		BasicTool.GaugeProgress.GaugePercent(Work, GaugeTitle(3))

		'****************************************************************

		Liner = stb.StbModel.StbAxes.StbX_Axis.Count + stb.StbModel.StbAxes.StbY_Axis.Count + stb.StbModel.StbStories.StbStory.Count

		' Allows one step per X axis, Y axis and story, plus five per node for the five node
		' passes when the story search ends on its first round. For example, 10 nodes, 4 X axes, 3
		' Y axes and 2 stories give 59.
		Liner = Liner + stb.StbModel.StbNodes.Count * 5
		' 節点を高さ方向に移動
		For i As Integer = 0 To stb.StbModel.StbNodes.Count - 1
			' 高さ入力
			stb.StbModel.StbNodes(i).z = stb.StbModel.StbNodes(i).z + elev
		Next

		' Node z values were raised by elev in place just above, so the model itself changes and a
		' second call on the same model would add elev twice. NodeAxes holds, per node index, the
		' 1-based axis and story indices, where 0 means not found yet.
		NodeAxes = New ConvData.NodeAxisInfo
		ReDim NodeAxes.Xpos(stb.StbModel.StbNodes.Count - 1), NodeAxes.Ypos(stb.StbModel.StbNodes.Count - 1), NodeAxes.Zpos(stb.StbModel.StbNodes.Count - 1), NodeAxes.Kind(stb.StbModel.StbNodes.Count - 1)
		' nodenum(i) is set to node i's id in every node pass below.
		nodenum = New Integer(stb.StbModel.StbNodes.Count - 1) {}

		' Xゾーン
		For ix = 0 To stb.StbModel.StbAxes.StbX_Axis.Count - 1
			' Each axis advances the gauge by one step.
			Work = Work + 1
			BasicTool.GaugeProgress.GaugePercent(Work / Liner * 100, GaugeTitle(3))

			' Each axis lists member node ids, and each id is matched by a linear scan over all
			' nodes.
			For j = 0 To stb.StbModel.StbAxes.StbX_Axis(ix).StbNodeid_List.Count - 1
				Dim wkid As Long = stb.StbModel.StbAxes.StbX_Axis(ix).StbNodeid_List(j).id

				For i = 0 To stb.StbModel.StbNodes.Count - 1
					If wkid = stb.StbModel.StbNodes(i).id Then
						' Only nodes whose kind equals BasicTool.Kara get an X index; any other
						' kind keeps Xpos 0 for the searches further down.
						If stb.StbModel.StbNodes(i).kind <> BasicTool.Kara Then
							Exit For
						End If
						' Stored 1-based so that 0 can mean no axis. A node listed on two X axes
						' keeps the later one.
						NodeAxes.Xpos(i) = ix + 1
						NodeAxes.Kind(i) = 1
						Exit For
					End If
				Next
			Next
		Next
		' Yゾーン
		For ix = 0 To stb.StbModel.StbAxes.StbY_Axis.Count - 1
			Work = Work + 1
			BasicTool.GaugeProgress.GaugePercent(Work / Liner * 100, GaugeTitle(3))

			For j = 0 To stb.StbModel.StbAxes.StbY_Axis(ix).StbNodeid_List.Count - 1
				Dim wkid As Long = stb.StbModel.StbAxes.StbY_Axis(ix).StbNodeid_List(j).id

				For i = 0 To stb.StbModel.StbNodes.Count - 1
					If wkid = stb.StbModel.StbNodes(i).id Then
						' Same rule as for X: only nodes of kind BasicTool.Kara receive a Y index.
						If stb.StbModel.StbNodes(i).kind <> BasicTool.Kara Then
							Exit For
						End If
						NodeAxes.Ypos(i) = ix + 1
						NodeAxes.Kind(i) = 1
						Exit For
					End If
				Next
			Next
		Next
		' Zゾーン
		For iz = 0 To stb.StbModel.StbStories.StbStory.Count - 1
			' Stories give the Z index. Unlike X and Y, a node of another kind also gets its story
			' when ab.b.zq is set or the model's app_name equals BasicTool.Titleee.
			Work = Work + 1
			BasicTool.GaugeProgress.GaugePercent(Work / Liner * 100, GaugeTitle(3))

			For j = 0 To stb.StbModel.StbStories.StbStory(iz).StbNodeid_List.Count - 1
				Dim wkid As Long = stb.StbModel.StbStories.StbStory(iz).StbNodeid_List(j).id

				For i = 0 To stb.StbModel.StbNodes.Count - 1
					If wkid = stb.StbModel.StbNodes(i).id Then
						If stb.StbModel.StbNodes(i).kind = BasicTool.Kara Then
							NodeAxes.Zpos(i) = iz + 1
							NodeAxes.Kind(i) = 1
						ElseIf ab.b.zq Or stb.StbCommon.app_name = BasicTool.Titleee Then
							NodeAxes.Zpos(i) = iz + 1
							NodeAxes.Kind(i) = 1
						End If
						' The scan stops at the first node with a matching id, whether or not it
						' was assigned, so ids are treated as unique.
						Exit For
					End If
				Next
			Next
		Next

		' x_add and y_add receive the plan coordinates of a reference node and are then turned
		' into grid offsets. The value 200 serves as a sentinel above any axis index for wk_x and
		' wk_y.
		Dim x_add As Double = 1.0E+10
		Dim y_add As Double = 1.0E+10
		Dim wk_x As Integer = 200
		Dim wk_y As Integer = 200

		' Scans story by story from 1 and keeps the smallest X index and the smallest Y index
		' found on Kara nodes across the stories scanned. It stops after the first story at which
		' both have been found.
		Dim wk_z As Integer = 1
		Do
			' Every node is visited in each round; a node counts only if it is of kind Kara and
			' lies on the current story wk_z.
			For i = 0 To stb.StbModel.StbNodes.Count - 1
				Work = Work + 1
				BasicTool.GaugeProgress.GaugePercent(Work / Liner * 100, GaugeTitle(3))

				Dim lx, ly, lz As Integer
				lx = NodeAxes.Xpos(i)
				ly = NodeAxes.Ypos(i)
				lz = NodeAxes.Zpos(i)

				nodenum(i) = stb.StbModel.StbNodes(i).id
				' The strict < keeps the first node seen with the lowest index, so that node's x
				' becomes the reference.
				If lx > 0 And lz = wk_z And stb.StbModel.StbNodes(i).kind = BasicTool.Kara Then
					If lx < wk_x Then
						wk_x = lx
						x_add = stb.StbModel.StbNodes(i).x
					End If
				End If
				If ly > 0 And lz = wk_z And stb.StbModel.StbNodes(i).kind = BasicTool.Kara Then
					If ly < wk_y Then
						wk_y = ly
						y_add = stb.StbModel.StbNodes(i).y
					End If
				End If
			Next
			If wk_x < 200 And wk_y < 200 Then
				Exit Do
			End If
			' The loop test allows stories 1 through JobData.Nspz only. If no Kara node matches,
			' both sentinels stay at 200.
			wk_z = wk_z + 1
		Loop While (wk_z < JobData.Nspz + 1 And wk_z < JobData.Nspz + 1)
		' KEI002の座標(最低いれにくいかもしれない)

		If wk_x < 200 Then
			' Subtracting the spans before the reference axis gives the STB coordinate of the
			' first axis. For example, a node on axis 3 at x = 12000 with Xspan(1) = 6000 and
			' Xspan(2) = 5000 gives x_add = 1000.
			For i = 1 To wk_x - 1
				x_add -= JobData.KEI002.Xspan(i)
			Next
		Else
			' With no reference node, the grid is not shifted in that direction.
			x_add = 0.0
		End If
		If wk_y < 200 Then
			For i = 1 To wk_y - 1
				y_add -= JobData.KEI002.Yspan(i)
			Next
		Else
			y_add = 0.0
		End If

		' Offsets below 0.00001 count as zero. A real shift moves every KeiPoint, including the
		' outer indices 0 and N+2 in each direction, by the same amounts.
		If Math.Abs(x_add) > 0.00001 Or Math.Abs(y_add) > 0.00001 Then

			For ix As Integer = 0 To JobData.Nspx + 2
				For iy As Integer = 0 To JobData.Nspy + 2
					For iz As Integer = 0 To JobData.Nspz + 2
						KeiPoint(ix, iy, iz).x = KeiPoint(ix, iy, iz).x + x_add
						KeiPoint(ix, iy, iz).y = KeiPoint(ix, iy, iz).y + y_add
					Next
					' When only Y moved, one entry per plan point (ix, iy) covers levels 0 to
					' Nspz+2 and carries the Y offset.
					If Math.Abs(x_add) < 0.00001 And Math.Abs(y_add) > 0.00001 Then
						kai401no = kai401no + 1
						' When the array is full it grows by 11 slots, not one slot per entry; the
						' same pattern repeats before every entry below.
						If UBound(Kai401) < kai401no Then
							ReDim Preserve Kai401(kai401no + 10)
						End If
						Kai401(kai401no) = New FileFormat.KEI401xStructure
						' 入力データから追加分に期にDATAフラグ・座標を設定する	'復権追加
						Kai401(kai401no).Sx = ix
						Kai401(kai401no).Ex = ix
						Kai401(kai401no).Sy = iy
						Kai401(kai401no).Ey = iy
						Kai401(kai401no).Kai1 = 0
						Kai401(kai401no).Kai2 = JobData.Nspz + 2
						Kai401(kai401no).Flag = BasicTool.YellowLine
						Kai401(kai401no).X = 0.0
						Kai401(kai401no).Y = y_add
						Kai401(kai401no).Z = 0.0
					End If
				Next
				' When X moved, a single entry per ix covers every iy and every level and carries
				' both offsets, so no per-point Y entries are written.
				If Math.Abs(x_add) > 0.00001 Then
					'STB追加
					kai401no = kai401no + 1
					If UBound(Kai401) < kai401no Then
						ReDim Preserve Kai401(kai401no + 10)
					End If
					Kai401(kai401no) = New FileFormat.KEI401xStructure
					' 入力データから追加分に期にDATAフラグ・座標を設定する	'復権追加
					Kai401(kai401no).Sx = ix
					Kai401(kai401no).Ex = ix
					Kai401(kai401no).Sy = 0
					Kai401(kai401no).Ey = JobData.Nspy + 2
					Kai401(kai401no).Kai1 = 0
					Kai401(kai401no).Kai2 = JobData.Nspz + 2
					Kai401(kai401no).Flag = BasicTool.YellowLine
					Kai401(kai401no).X = x_add
					Kai401(kai401no).Y = y_add
					Kai401(kai401no).Z = 0.0
				End If
			Next
		End If

		' Reconciles each fully indexed Kara node with its grid point. Here iz is a node index,
		' not a level.
		For iz = 0 To stb.StbModel.StbNodes.Count - 1
			Work = Work + 1
			BasicTool.GaugeProgress.GaugePercent(Work / Liner * 100, GaugeTitle(3))
			Dim ix, iy, lz As Integer
			ix = NodeAxes.Xpos(iz)
			iy = NodeAxes.Ypos(iz)
			lz = NodeAxes.Zpos(iz)
			nodenum(iz) = stb.StbModel.StbNodes(iz).id
			' Nodes missing any of the three indices, and nodes of other kinds, are left for the
			' placement passes further down.
			If ix > 0 And iy > 0 And lz > 0 Then
				If stb.StbModel.StbNodes(iz).kind = BasicTool.Kara Then
					Dim Stb_X As Double
					Dim Stb_Y As Double
					Dim Stb_Z As Double
					Stb_X = stb.StbModel.StbNodes(iz).x
					Stb_Y = stb.StbModel.StbNodes(iz).y
					Stb_Z = stb.StbModel.StbNodes(iz).z
					'KEI002の追加座標
					Dim KEI_X As Double
					Dim KEI_Y As Double
					Dim KEI_Z As Double
					KEI_X = KeiPoint(ix, iy, lz).x
					KEI_Y = KeiPoint(ix, iy, lz).y
					KEI_Z = KeiPoint(ix, iy, lz).z
					' Uses a tolerance of 1.0 per axis. A node within it only marks its grid point
					' as rewritten; no entry is written and no coordinates are copied.
					If Math.Abs(KEI_X - Stb_X) < 1.0 And Math.Abs(KEI_Y - Stb_Y) < 1.0 And Math.Abs(KEI_Z - Stb_Z) < 1.0 Then
						KeiPoint(ix, iy, lz).RewritingFlag = True
					Else
						' Once a grid point is rewritten, later nodes on the same (ix, iy, lz)
						' neither add entries nor move it, so the first node in model order wins.
						If KeiPoint(ix, iy, lz).RewritingFlag = False Then
							kai401no = kai401no + 1
							If UBound(Kai401) < kai401no Then
								ReDim Preserve Kai401(kai401no + 10)
							End If
							Kai401(kai401no) = New FileFormat.KEI401xStructure
							' 入力データから追加分に期にDATAフラグ・座標を設定する	'復権追加
							Kai401(kai401no).Sx = ix
							Kai401(kai401no).Ex = ix
							Kai401(kai401no).Sy = iy
							Kai401(kai401no).Ey = iy
							Kai401(kai401no).Kai1 = lz
							Kai401(kai401no).Kai2 = lz
							Kai401(kai401no).Flag = BasicTool.YellowLine
							' The entry's X, Y and Z are the STB coordinates minus the grid
							' coordinates, read before the grid point is overwritten further down.
							Kai401(kai401no).X = Stb_X - KeiPoint(ix, iy, lz).x
							Kai401(kai401no).Y = Stb_Y - KeiPoint(ix, iy, lz).y
							Kai401(kai401no).Z = Stb_Z - KeiPoint(ix, iy, lz).z
							' These are plan offsets only. A node that differs in z alone skips
							' the mirror entries that follow, except the level 1 entry written
							' when Kisokai_Flag is 1 and lz is 2.
							Dim wx_add As Double = Math.Abs(Stb_X - KeiPoint(ix, iy, lz).x)
							Dim wy_add As Double = Math.Abs(Stb_Y - KeiPoint(ix, iy, lz).y)
							Dim lz_flag As Integer = 0
							Dim lx_flag As Integer = 0
							Dim ly_flag As Integer = 0
							If wx_add > 0.00001 Or wy_add > 0.00001 Then
								' The base level is 2 when Kisokai_Flag is 1 and 1 when it is 0. A
								' node on the base level also gets an entry on the level below
								' with Z 0, so the plan shift reaches that level without changing
								' its height.
								If (ConvData.ConvSettings.Kisokai_Flag = 1 And lz = 2) Or (ConvData.ConvSettings.Kisokai_Flag = 0 And lz = 1) Then
									kai401no = kai401no + 1
									If UBound(Kai401) < kai401no Then
										ReDim Preserve Kai401(kai401no + 10)
									End If
									Kai401(kai401no) = New FileFormat.KEI401xStructure
									' 入力データから追加分に期にDATAフラグ・座標を設定する	'復権追加
									Kai401(kai401no).Sx = ix
									Kai401(kai401no).Ex = ix
									Kai401(kai401no).Sy = iy
									Kai401(kai401no).Ey = iy
									Kai401(kai401no).Kai1 = lz - 1
									Kai401(kai401no).Kai2 = lz - 1
									Kai401(kai401no).Flag = BasicTool.YellowLine
									Kai401(kai401no).X = Stb_X - KeiPoint(ix, iy, lz).x
									Kai401(kai401no).Y = Stb_Y - KeiPoint(ix, iy, lz).y
									Kai401(kai401no).Z = 0.0
									lz_flag = 1
								ElseIf lz = JobData.Nspz + 1 Then
									' A node on the top level Nspz+1 copies its full offset to the
									' extra level Nspz+2.
									kai401no = kai401no + 1
									If UBound(Kai401) < kai401no Then
										ReDim Preserve Kai401(kai401no + 10)
									End If
									Kai401(kai401no) = New FileFormat.KEI401xStructure
									' 入力データから追加分に期にDATAフラグ・座標を設定する	'復権追加
									Kai401(kai401no).Sx = ix
									Kai401(kai401no).Ex = ix
									Kai401(kai401no).Sy = iy
									Kai401(kai401no).Ey = iy
									Kai401(kai401no).Kai1 = JobData.Nspz + 2
									Kai401(kai401no).Kai2 = JobData.Nspz + 2
									Kai401(kai401no).Flag = BasicTool.YellowLine
									Kai401(kai401no).X = Stb_X - KeiPoint(ix, iy, lz).x
									Kai401(kai401no).Y = Stb_Y - KeiPoint(ix, iy, lz).y
									Kai401(kai401no).Z = Stb_Z - KeiPoint(ix, iy, lz).z
									lz_flag = 2
								End If
							End If
							' An X offset on the first or last Y row (iy 1 or Nspy+1) is copied to
							' the outer row 0 or Nspy+2, and lx_flag records which row was used.
							If wx_add > 0.00001 Then
								Select Case iy
									Case 1
										kai401no = kai401no + 1
										If UBound(Kai401) < kai401no Then
											ReDim Preserve Kai401(kai401no + 10)
										End If
										Kai401(kai401no) = New FileFormat.KEI401xStructure
										' 入力データから追加分に期にDATAフラグ・座標を設定する	'復権追加
										Kai401(kai401no).Sx = ix
										Kai401(kai401no).Ex = ix
										Kai401(kai401no).Sy = 0
										Kai401(kai401no).Ey = 0
										Kai401(kai401no).Kai1 = lz
										Kai401(kai401no).Kai2 = lz
										Kai401(kai401no).Flag = BasicTool.YellowLine
										Kai401(kai401no).X = Stb_X - KeiPoint(ix, iy, lz).x
										Kai401(kai401no).Y = Stb_Y - KeiPoint(ix, iy, lz).y
										Kai401(kai401no).Z = Stb_Z - KeiPoint(ix, iy, lz).z
										lx_flag = 1
									Case JobData.Nspy + 1
										kai401no = kai401no + 1
										If UBound(Kai401) < kai401no Then
											ReDim Preserve Kai401(kai401no + 10)
										End If
										Kai401(kai401no) = New FileFormat.KEI401xStructure
										' 入力データから追加分に期にDATAフラグ・座標を設定する	'復権追加
										Kai401(kai401no).Sx = ix
										Kai401(kai401no).Ex = ix
										Kai401(kai401no).Sy = JobData.Nspy + 2
										Kai401(kai401no).Ey = JobData.Nspy + 2
										Kai401(kai401no).Kai1 = lz
										Kai401(kai401no).Kai2 = lz
										Kai401(kai401no).Flag = BasicTool.YellowLine
										Kai401(kai401no).X = Stb_X - KeiPoint(ix, iy, lz).x
										Kai401(kai401no).Y = Stb_Y - KeiPoint(ix, iy, lz).y
										Kai401(kai401no).Z = Stb_Z - KeiPoint(ix, iy, lz).z
										lx_flag = 2
								End Select

							End If
							If wy_add > 0.00001 Then
								' In the same way, a Y offset on the first or last X column is
								' copied to the outer column 0 or Nspx+2, and ly_flag records
								' which.
								Select Case ix
									Case 1
										kai401no = kai401no + 1
										If UBound(Kai401) < kai401no Then
											ReDim Preserve Kai401(kai401no + 10)
										End If
										Kai401(kai401no) = New FileFormat.KEI401xStructure
										' 入力データから追加分に期にDATAフラグ・座標を設定する	'復権追加
										Kai401(kai401no).Sx = 0
										Kai401(kai401no).Ex = 0
										Kai401(kai401no).Sy = iy
										Kai401(kai401no).Ey = iy
										Kai401(kai401no).Kai1 = lz
										Kai401(kai401no).Kai2 = lz
										Kai401(kai401no).Flag = BasicTool.YellowLine
										Kai401(kai401no).X = Stb_X - KeiPoint(ix, iy, lz).x
										Kai401(kai401no).Y = Stb_Y - KeiPoint(ix, iy, lz).y
										Kai401(kai401no).Z = Stb_Z - KeiPoint(ix, iy, lz).z
										ly_flag = 1
									Case JobData.Nspx + 1
										kai401no = kai401no + 1
										If UBound(Kai401) < kai401no Then
											ReDim Preserve Kai401(kai401no + 10)
										End If
										Kai401(kai401no) = New FileFormat.KEI401xStructure
										' 入力データから追加分に期にDATAフラグ・座標を設定する	'復権追加
										Kai401(kai401no).Sx = JobData.Nspx + 2
										Kai401(kai401no).Ex = JobData.Nspx + 2
										Kai401(kai401no).Sy = iy
										Kai401(kai401no).Ey = iy
										Kai401(kai401no).Kai1 = lz
										Kai401(kai401no).Kai2 = lz
										Kai401(kai401no).Flag = BasicTool.YellowLine
										Kai401(kai401no).X = Stb_X - KeiPoint(ix, iy, lz).x
										Kai401(kai401no).Y = Stb_Y - KeiPoint(ix, iy, lz).y
										Kai401(kai401no).Z = Stb_Z - KeiPoint(ix, iy, lz).z
										ly_flag = 2
								End Select

							End If


							' With Kisokai_Flag 1, a node on level 2 also drives level 1 and its
							' outer points. Offsets here are measured against KeiPoint(ix, iy, 1),
							' which has not been changed yet.
							If ConvData.ConvSettings.Kisokai_Flag = 1 And lz = 2 Then
								' lz_flag is 0 here only when the plan offset is zero, so this
								' entry covers the z-only case on level 1.
								If lz_flag = 0 Then
									kai401no = kai401no + 1
									If UBound(Kai401) < kai401no Then
										ReDim Preserve Kai401(kai401no + 10)
									End If
									Kai401(kai401no) = New FileFormat.KEI401xStructure
									' 入力データから追加分に期にDATAフラグ・座標を設定する	'復権追加
									Kai401(kai401no).Sx = ix
									Kai401(kai401no).Ex = ix
									Kai401(kai401no).Sy = iy
									Kai401(kai401no).Ey = iy
									Kai401(kai401no).Kai1 = 1
									Kai401(kai401no).Kai2 = 1
									Kai401(kai401no).Flag = BasicTool.YellowLine
									Kai401(kai401no).X = Stb_X - KeiPoint(ix, iy, 1).x
									Kai401(kai401no).Y = Stb_Y - KeiPoint(ix, iy, 1).y
									Kai401(kai401no).Z = 0.0
								End If
								' lz_flag 1 means the level 1 entry was already written by the
								' base-level branch above, so the extra entry goes to level 0,
								' again measured against the level 1 point.
								If lz_flag = 1 Then
									kai401no = kai401no + 1
									If UBound(Kai401) < kai401no Then
										ReDim Preserve Kai401(kai401no + 10)
									End If
									Kai401(kai401no) = New FileFormat.KEI401xStructure
									' 入力データから追加分に期にDATAフラグ・座標を設定する	'復権追加
									Kai401(kai401no).Sx = ix
									Kai401(kai401no).Ex = ix
									Kai401(kai401no).Sy = iy
									Kai401(kai401no).Ey = iy
									Kai401(kai401no).Kai1 = 0
									Kai401(kai401no).Kai2 = 0
									Kai401(kai401no).Flag = BasicTool.YellowLine
									Kai401(kai401no).X = Stb_X - KeiPoint(ix, iy, 1).x
									Kai401(kai401no).Y = Stb_Y - KeiPoint(ix, iy, 1).y
									Kai401(kai401no).Z = 0.0
								End If
								' The outer row and column entries chosen above are repeated on
								' level 1 with Z 0.
								If lx_flag = 1 Then
									kai401no = kai401no + 1
									If UBound(Kai401) < kai401no Then
										ReDim Preserve Kai401(kai401no + 10)
									End If
									Kai401(kai401no) = New FileFormat.KEI401xStructure
									' 入力データから追加分に期にDATAフラグ・座標を設定する	'復権追加
									Kai401(kai401no).Sx = ix
									Kai401(kai401no).Ex = ix
									Kai401(kai401no).Sy = 0
									Kai401(kai401no).Ey = 0
									Kai401(kai401no).Kai1 = 1
									Kai401(kai401no).Kai2 = 1
									Kai401(kai401no).Flag = BasicTool.YellowLine
									Kai401(kai401no).X = Stb_X - KeiPoint(ix, iy, 1).x
									Kai401(kai401no).Y = Stb_Y - KeiPoint(ix, iy, 1).y
									Kai401(kai401no).Z = 0.0
								ElseIf lx_flag = 2 Then
									kai401no = kai401no + 1
									If UBound(Kai401) < kai401no Then
										ReDim Preserve Kai401(kai401no + 10)
									End If
									Kai401(kai401no) = New FileFormat.KEI401xStructure
									' 入力データから追加分に期にDATAフラグ・座標を設定する	'復権追加
									Kai401(kai401no).Sx = ix
									Kai401(kai401no).Ex = ix
									Kai401(kai401no).Sy = JobData.Nspy + 2
									Kai401(kai401no).Ey = JobData.Nspy + 2
									Kai401(kai401no).Kai1 = 1
									Kai401(kai401no).Kai2 = 1
									Kai401(kai401no).Flag = BasicTool.YellowLine
									Kai401(kai401no).X = Stb_X - KeiPoint(ix, iy, 1).x
									Kai401(kai401no).Y = Stb_Y - KeiPoint(ix, iy, 1).y
									Kai401(kai401no).Z = 0.0
								End If
								If ly_flag = 1 Then
									kai401no = kai401no + 1
									If UBound(Kai401) < kai401no Then
										ReDim Preserve Kai401(kai401no + 10)
									End If
									Kai401(kai401no) = New FileFormat.KEI401xStructure
									' 入力データから追加分に期にDATAフラグ・座標を設定する	'復権追加
									Kai401(kai401no).Sx = 0
									Kai401(kai401no).Ex = 0
									Kai401(kai401no).Sy = iy
									Kai401(kai401no).Ey = iy
									Kai401(kai401no).Kai1 = 1
									Kai401(kai401no).Kai2 = 1
									Kai401(kai401no).Flag = BasicTool.YellowLine
									Kai401(kai401no).X = Stb_X - KeiPoint(ix, iy, 1).x
									Kai401(kai401no).Y = Stb_Y - KeiPoint(ix, iy, 1).y
									Kai401(kai401no).Z = 0.0
								ElseIf ly_flag = 2 Then
									kai401no = kai401no + 1
									If UBound(Kai401) < kai401no Then
										ReDim Preserve Kai401(kai401no + 10)
									End If
									Kai401(kai401no) = New FileFormat.KEI401xStructure
									' 入力データから追加分に期にDATAフラグ・座標を設定する	'復権追加
									Kai401(kai401no).Sx = JobData.Nspx + 2
									Kai401(kai401no).Ex = JobData.Nspx + 2
									Kai401(kai401no).Sy = iy
									Kai401(kai401no).Ey = iy
									Kai401(kai401no).Kai1 = 1
									Kai401(kai401no).Kai2 = 1
									Kai401(kai401no).Flag = BasicTool.YellowLine
									Kai401(kai401no).X = Stb_X - KeiPoint(ix, iy, 1).x
									Kai401(kai401no).Y = Stb_Y - KeiPoint(ix, iy, 1).y
									Kai401(kai401no).Z = 0.0
								End If
							End If
							' 節点のコピー
							KeiPoint(ix, iy, lz).x = Stb_X
							' The grid point is overwritten with the STB coordinates and marked
							' rewritten only after all its entries are built. Each outer point
							' selected by the flags is overwritten in the same way.
							KeiPoint(ix, iy, lz).y = Stb_Y
							KeiPoint(ix, iy, lz).z = Stb_Z
							KeiPoint(ix, iy, lz).RewritingFlag = True
							If lz_flag = 1 Then
								KeiPoint(ix, iy, 0).x = Stb_X
								KeiPoint(ix, iy, 0).y = Stb_Y
								KeiPoint(ix, iy, 0).z = Stb_Z
								KeiPoint(ix, iy, 0).RewritingFlag = True
							End If
							If lz_flag = 2 Then
								KeiPoint(ix, iy, JobData.Nspz + 2).x = Stb_X
								KeiPoint(ix, iy, JobData.Nspz + 2).y = Stb_Y
								KeiPoint(ix, iy, JobData.Nspz + 2).z = Stb_Z
								KeiPoint(ix, iy, JobData.Nspz + 2).RewritingFlag = True
							End If
							If lx_flag = 1 Then
								KeiPoint(0, iy, lz).x = Stb_X
								KeiPoint(0, iy, lz).y = Stb_Y
								KeiPoint(0, iy, lz).z = Stb_Z
								KeiPoint(0, iy, lz).RewritingFlag = True
							ElseIf lx_flag = 2 Then
								KeiPoint(JobData.Nspx + 2, iy, lz).x = Stb_X
								KeiPoint(JobData.Nspx + 2, iy, lz).y = Stb_Y
								KeiPoint(JobData.Nspx + 2, iy, lz).z = Stb_Z
								KeiPoint(JobData.Nspx + 2, iy, lz).RewritingFlag = True
							End If
							If ly_flag = 1 Then
								KeiPoint(ix, 0, lz).x = Stb_X
								KeiPoint(ix, 0, lz).y = Stb_Y
								KeiPoint(ix, 0, lz).z = Stb_Z
								KeiPoint(ix, 0, lz).RewritingFlag = True
							ElseIf ly_flag = 2 Then
								KeiPoint(ix, JobData.Nspy + 2, lz).x = Stb_X
								KeiPoint(ix, JobData.Nspy + 2, lz).y = Stb_Y
								KeiPoint(ix, JobData.Nspy + 2, lz).z = Stb_Z
								KeiPoint(ix, JobData.Nspy + 2, lz).RewritingFlag = True
							End If

							If ConvData.ConvSettings.Kisokai_Flag = 1 And lz = 2 Then
								' Level 1 takes the new plan position of level 2 but keeps its own
								' z. Its outer points on level 0 take the full STB coordinates.
								KeiPoint(ix, iy, 1).x = KeiPoint(ix, iy, 2).x
								KeiPoint(ix, iy, 1).y = KeiPoint(ix, iy, 2).y
								KeiPoint(ix, iy, 1).RewritingFlag = True
								If lx_flag = 1 Then
									KeiPoint(0, iy, 0).x = Stb_X
									KeiPoint(0, iy, 0).y = Stb_Y
									KeiPoint(0, iy, 0).z = Stb_Z
									KeiPoint(0, iy, 0).RewritingFlag = True
								ElseIf lx_flag = 2 Then
									KeiPoint(JobData.Nspx + 2, iy, 0).x = Stb_X
									KeiPoint(JobData.Nspx + 2, iy, 0).y = Stb_Y
									KeiPoint(JobData.Nspx + 2, iy, 0).z = Stb_Z
									KeiPoint(JobData.Nspx + 2, iy, 0).RewritingFlag = True
								End If
								If ly_flag = 1 Then
									KeiPoint(ix, 0, 0).x = Stb_X
									KeiPoint(ix, 0, 0).y = Stb_Y
									KeiPoint(ix, 0, 0).z = Stb_Z
									KeiPoint(ix, 0, 0).RewritingFlag = True
								ElseIf ly_flag = 2 Then
									KeiPoint(ix, JobData.Nspy + 2, 0).x = Stb_X
									KeiPoint(ix, JobData.Nspy + 2, 0).y = Stb_Y
									KeiPoint(ix, JobData.Nspy + 2, 0).z = Stb_Z
									KeiPoint(ix, JobData.Nspy + 2, 0).RewritingFlag = True
								End If
							End If
						End If
					End If
				End If
			End If
		Next
		' Spreads heights: each rewritten grid point passes its z to every non-rewritten point on
		' the same level within 200.0 in plan.
		For iz As Integer = 1 To JobData.Nspz + 1
			For ix As Integer = 1 To JobData.Nspx + 1
				For iy As Integer = 1 To JobData.Nspy + 1
					' Points are visited by level, then ix, then iy. If two rewritten points lie
					' within 200.0 of the same unmatched point, the later one in this order sets
					' its z.
					If KeiPoint(ix, iy, iz).RewritingFlag = True Then
						For ix2 As Integer = 1 To JobData.Nspx + 1
							For iy2 As Integer = 1 To JobData.Nspy + 1
								If ix = ix2 And iy = iy2 Then

								Else
									Dim wkx As Double
									Dim wky As Double
									' For example, points at (1000, 0) and (1150, 100) are about
									' 180.3 apart, so the unmatched one takes the rewritten one's
									' z.
									wkx = KeiPoint(ix, iy, iz).x - KeiPoint(ix2, iy2, iz).x
									wky = KeiPoint(ix, iy, iz).y - KeiPoint(ix2, iy2, iz).y
									Dim wk As Double
									wk = Math.Sqrt(wkx ^ 2 + wky ^ 2)
									If wk <= 200.0 Then
										If KeiPoint(ix2, iy2, iz).z <> KeiPoint(ix, iy, iz).z Then
											If KeiPoint(ix2, iy2, iz).RewritingFlag = False Then
												KeiPoint(ix2, iy2, iz).z = KeiPoint(ix, iy, iz).z
											End If
										End If
									End If
								End If

							Next
						Next
					End If
				Next
			Next
		Next
		' Trims the array to exactly indices 0 to kai401no. Assigning Kai401 to Kai402 copies the
		' array reference, so both names refer to the same array.
		ReDim Preserve Kai401(kai401no)
		Kai402 = Kai401
		' Kein
		For i2 = 0 To stb.StbModel.StbNodes.Count - 1
			' First placement pass for incomplete nodes: finds the plan cell that contains the
			' node and, when the level is unknown, the story band.
			Work = Work + 1
			BasicTool.GaugeProgress.GaugePercent(Work / Liner * 100, GaugeTitle(3))
			Dim lx, ly, lz As Integer
			lx = NodeAxes.Xpos(i2)
			ly = NodeAxes.Ypos(i2)
			lz = NodeAxes.Zpos(i2)
			nodenum(i2) = stb.StbModel.StbNodes(i2).id
			' The empty Then branch skips fully indexed nodes. All three placement passes use this
			' test, so each one touches only nodes that are still incomplete.
			If lx > 0 And ly > 0 And lz > 0 Then
			Else

				Dim work_x, work_y, work_z As Double
				work_x = stb.StbModel.StbNodes(i2).x
				work_y = stb.StbModel.StbNodes(i2).y
				work_z = stb.StbModel.StbNodes(i2).z


				' When the level is known, cells run from KeiPoint(i) to KeiPoint(i+1) in x and y
				' at that level. In this block iz is an X index.
				If lz > 0 Then '中柱・大梁
					For iz = 0 To JobData.Nspx + 1
						For iy = 0 To JobData.Nspy + 1
							' Lower bounds are inclusive and upper bounds exclusive, so a node
							' exactly on a grid line belongs to the cell that starts at that line.
							If KeiPoint(iz, iy, lz).x <= work_x And work_x < KeiPoint(iz + 1, iy, lz).x Then
								If KeiPoint(iz, iy, lz).y <= work_y And work_y < KeiPoint(iz, iy + 1, lz).y Then
									lx = iz
									ly = iy

									Dim ixgs As Integer
									Dim iygs As Integer


									' Refinement: among grid points from one index before the cell
									' to the far end, it keeps the one nearest in plan; the start
									' index never drops below 0.
									ixgs = lx - 1
									iygs = ly - 1
									If lx = 0 Then
										ixgs = 0
									End If
									If ly = 0 Then
										iygs = 0
									End If

									For ix_gs = ixgs To JobData.Nspx + 1
										For iy_gs = iygs To JobData.Nspy + 1

											If CoordTool.PointPointDist(KeiPoint(lx, ly, lz).x, KeiPoint(lx, ly, lz).y, work_x, work_y) >
													CoordTool.PointPointDist(KeiPoint(ix_gs, iy_gs, lz).x, KeiPoint(ix_gs, iy_gs, lz).y, work_x, work_y) Then
												lx = ix_gs
												ly = iy_gs
											End If
										Next
									Next



									' Once the first containing cell is found, the remaining cells
									' are skipped and control goes to the clamping step.
									GoTo come1
								End If
							End If
						Next
					Next
				Else
					' When the level is unknown, the node must fall inside a plan cell and also
					' inside a height band around one of that cell's levels.
					For iz = 0 To JobData.Nspx + 1
						For iy = 0 To JobData.Nspy + 1

							Dim cx1, cx2 As Double
							' The lowest band starts at the level 0 height, or at the node's own z
							' if that is lower, so a node below the grid still falls into level 1.
							cx1 = KeiPoint(iz, iy, 0).z
							If work_z < cx1 Then
								cx1 = work_z
							End If
							For iz2 = 1 To JobData.Nspz + 1
								Select Case iz2
									Case 1
										' Band tops lie halfway between levels, and the top band
										' is open. With levels 0 and 1 at 0, level 2 at 4000 and
										' level 3 (= Nspz+1) at 7000, the bands are [0, 2000),
										' [2000, 5500) and [5500, 1e10), so z = 4800 gets level 2.
										cx2 = KeiPoint(iz, iy, iz2).z + (KeiPoint(iz, iy, iz2 + 1).z - KeiPoint(iz, iy, iz2).z) / 2
									Case JobData.Nspz + 1
										cx2 = 10000000000.0

									Case Else
										cx2 = cx1 + (KeiPoint(iz, iy, iz2).z - KeiPoint(iz, iy, iz2 - 1).z) / 2 + _
											(KeiPoint(iz, iy, iz2 + 1).z - KeiPoint(iz, iy, iz2).z) / 2
								End Select


								If KeiPoint(iz, iy, iz2).x <= work_x And work_x < KeiPoint(iz + 1, iy, iz2).x Then
									If KeiPoint(iz, iy, iz2).y <= work_y And work_y < KeiPoint(iz, iy + 1, iz2).y Then
										If cx1 <= work_z And work_z < cx2 Then
											lx = iz
											ly = iy
											lz = iz2
											Dim ixgs As Integer
											Dim iygs As Integer


											ixgs = lx - 1
											iygs = ly - 1
											If lx = 0 Then
												ixgs = 0
											End If
											If ly = 0 Then
												iygs = 0
											End If

											For ix_gs = ixgs To JobData.Nspx + 1
												For iy_gs = iygs To JobData.Nspy + 1

													If CoordTool.PointPointDist(KeiPoint(lx, ly, iz2).x, KeiPoint(lx, ly, iz2).y, work_x, work_y) >
															CoordTool.PointPointDist(KeiPoint(ix_gs, iy_gs, iz2).x, KeiPoint(ix_gs, iy_gs, iz2).y, work_x, work_y) Then
														lx = ix_gs
														ly = iy_gs
													End If
												Next
											Next

											GoTo come1
										End If
									End If
								End If
								' A band match outside the cell still records the level, so a node
								' that no cell contains keeps the level of its band; a later band
								' match replaces it.
								If cx1 <= work_z And work_z < cx2 Then


									lz = iz2

								End If
								' Each band starts where the previous one ended.
								cx1 = cx2
							Next
						Next
					Next
				End If
come1:
				' A node on an axis in one direction but outside the grid in the other is clamped
				' to the first or last axis when it lies before or beyond them. If it lies between
				' them, the index stays 0.
				If lx = 0 And ly > 0 Then
					If work_x < KeiPoint(1, ly, lz).x Then
						lx = 1
					End If
					If work_x > KeiPoint(JobData.Nspx + 1, ly, lz).x Then
						lx = JobData.Nspx + 1
					End If
				ElseIf ly = 0 And lx > 0 Then
					If work_y < KeiPoint(lx, 1, lz).y Then
						ly = 1
					End If
					If work_y > KeiPoint(lx, JobData.Nspy + 1, lz).y Then
						ly = JobData.Nspy + 1
					End If
				Else

				End If
				' The results, including any index still 0, are stored for the next pass.
				NodeAxes.Xpos(i2) = lx
				NodeAxes.Ypos(i2) = ly
				NodeAxes.Zpos(i2) = lz
			End If
		Next
		' Kein
		For i2 = 0 To stb.StbModel.StbNodes.Count - 1
			' Second pass: nodes with a level but a missing X or Y index take the nearest grid
			' point along the known row or column. Nodes with level 0 are not changed in this
			' pass.
			Work = Work + 1
			BasicTool.GaugeProgress.GaugePercent(Work / Liner * 100, GaugeTitle(3))
			Dim lx, ly, lz As Integer
			lx = NodeAxes.Xpos(i2)
			ly = NodeAxes.Ypos(i2)
			lz = NodeAxes.Zpos(i2)
			nodenum(i2) = stb.StbModel.StbNodes(i2).id

			If lx > 0 And ly > 0 And lz > 0 Then

			Else
				If lx = 0 And ly > 0 And lz > 0 Then
					Dim work_x, work_y, work_z As Double
					work_x = stb.StbModel.StbNodes(i2).x
					work_y = stb.StbModel.StbNodes(i2).y
					work_z = stb.StbModel.StbNodes(i2).z
					Dim wkdist As Double
					Dim wk As Double
					Dim wkx As Double
					Dim wky As Double
					Dim ix As Integer
					Dim iy As Integer
					' The first point within 100.0 wins even if a later point is nearer; if none
					' is that close, the nearest point over the whole line is kept.
					wkdist = 10000000000.0
					For ix = 1 To JobData.Nspx + 1
						wkx = work_x - KeiPoint(ix, ly, lz).x
						wky = work_y - KeiPoint(ix, ly, lz).y
						wk = Math.Sqrt(wkx ^ 2 + wky ^ 2)
						If wk < wkdist Then
							NodeAxes.Xpos(i2) = ix
							wkdist = wk
						End If
						If wk <= 100.0 Then
							NodeAxes.Xpos(i2) = ix
							Exit For
						End If
					Next
				ElseIf lx > 0 And ly = 0 And lz > 0 Then
					Dim work_x, work_y, work_z As Double
					work_x = stb.StbModel.StbNodes(i2).x
					work_y = stb.StbModel.StbNodes(i2).y
					work_z = stb.StbModel.StbNodes(i2).z
					Dim wkdist As Double
					Dim wk As Double
					Dim wkx As Double
					Dim wky As Double
					Dim ix As Integer
					Dim iy As Integer
					wkdist = 10000000000.0
					For iy = 1 To JobData.Nspy + 1
						wkx = work_x - KeiPoint(lx, iy, lz).x
						wky = work_y - KeiPoint(lx, iy, lz).y
						wk = Math.Sqrt(wkx ^ 2 + wky ^ 2)
						If wk < wkdist Then
							NodeAxes.Ypos(i2) = iy
							wkdist = wk
						End If
						If wk <= 100.0 Then
							NodeAxes.Ypos(i2) = iy
							Exit For
						End If
					Next
				ElseIf lx = 0 And ly = 0 And lz > 0 Then
					' When both plan indices are missing, the whole level is searched, and the
					' loop leaves through Pass1 at the first point within 100.0.
					Dim work_x, work_y, work_z As Double
					work_x = stb.StbModel.StbNodes(i2).x
					work_y = stb.StbModel.StbNodes(i2).y
					work_z = stb.StbModel.StbNodes(i2).z
					Dim wkdist As Double
					Dim wk As Double
					Dim wkx As Double
					Dim wky As Double
					Dim ix As Integer
					Dim iy As Integer
					wkdist = 10000000000.0
					For ix = 1 To JobData.Nspx + 1
						For iy = 1 To JobData.Nspy + 1
							wkx = work_x - KeiPoint(ix, iy, lz).x
							wky = work_y - KeiPoint(ix, iy, lz).y
							wk = Math.Sqrt(wkx ^ 2 + wky ^ 2)
							If wk < wkdist Then
								NodeAxes.Xpos(i2) = ix
								NodeAxes.Ypos(i2) = iy
								wkdist = wk
							End If
							If wk <= 100.0 Then
								NodeAxes.Xpos(i2) = ix
								NodeAxes.Ypos(i2) = iy
								GoTo Pass1
							End If
						Next
					Next
				End If
			End If
Pass1:
		Next
		' Kein
		For i2 = 0 To stb.StbModel.StbNodes.Count - 1
			' Third pass: handles the nodes that are still incomplete, including those with level
			' 0, for which level 0 of the grid is read.
			Work = Work + 1
			BasicTool.GaugeProgress.GaugePercent(Work / Liner * 100, GaugeTitle(3))
			Dim lx, ly, lz As Integer
			lx = NodeAxes.Xpos(i2)
			ly = NodeAxes.Ypos(i2)
			lz = NodeAxes.Zpos(i2)
			nodenum(i2) = stb.StbModel.StbNodes(i2).id
			If lx > 0 And ly > 0 And lz > 0 Then
			Else
				Dim work_x, work_y, work_z As Double
				Dim wkdist As Double
				Dim wk As Double
				Dim wkx As Double
				Dim wky As Double

				work_x = stb.StbModel.StbNodes(i2).x
				work_y = stb.StbModel.StbNodes(i2).y
				work_z = stb.StbModel.StbNodes(i2).z

				' Nspx + 1 + 1 is the outer column. An index of 0 or Nspx+2 with an inner Y index
				' is clamped to the first or last axis when the node lies beyond it; otherwise the
				' index is kept.
				If (lx = 0 Or lx = JobData.Nspx + 1 + 1) And (ly > 0 And ly < JobData.Nspy + 1 + 1) Then
					If work_x < KeiPoint(1, ly, lz).x Then
						lx = 1
					End If
					If work_x > KeiPoint(JobData.Nspx + 1, ly, lz).x Then
						lx = JobData.Nspx + 1
					End If
					NodeAxes.Xpos(i2) = lx
				ElseIf (ly = 0 Or ly = JobData.Nspy + 1 + 1) And (lx > 0 And lx < JobData.Nspx + 1 + 1) Then
					If work_y < KeiPoint(lx, 1, lz).y Then
						ly = 1
					End If
					If work_y > KeiPoint(lx, JobData.Nspy + 1, lz).y Then
						ly = JobData.Nspy + 1
					End If
					NodeAxes.Ypos(i2) = ly

				Else

					' Every other case takes the nearest grid point on level lz with no distance
					' cutoff, so X and Y become nonzero unless every distance is at least 1.0E+10.
					work_x = stb.StbModel.StbNodes(i2).x
					work_y = stb.StbModel.StbNodes(i2).y
					work_z = stb.StbModel.StbNodes(i2).z

					wkdist = 10000000000.0
					For ix = 1 To JobData.Nspx + 1
						For iy = 1 To JobData.Nspy + 1
							wkx = work_x - KeiPoint(ix, iy, lz).x
							wky = work_y - KeiPoint(ix, iy, lz).y
							wk = Math.Sqrt(wkx ^ 2 + wky ^ 2)
							If wk < wkdist Then
								NodeAxes.Xpos(i2) = ix
								NodeAxes.Ypos(i2) = iy
								wkdist = wk
							End If
						Next
					Next
				End If
			End If
		Next
		'*******************
		NodeIndexById = New Integer(stb.StbModel.StbNodes.Count) {}
		' NodeIndexById maps node id to node index and grows to the largest id. Ids must be
		' non-negative. Ids not in the model stay 0, which is also the index of the first node.
		For i = 0 To stb.StbModel.StbNodes.Count - 1
			If UBound(NodeIndexById) < stb.StbModel.StbNodes(i).id Then
				ReDim Preserve NodeIndexById(stb.StbModel.StbNodes(i).id)
			End If
			' If an id appears twice, it keeps the index of its last node.
			NodeIndexById(stb.StbModel.StbNodes(i).id) = i
		Next

		' AutoAssignMark is called with first argument 1 through 6 in turn on the finished
		' entries. Kai402 is pointed at Kai401 again afterwards, so it refers to whatever array
		' Kai401 then holds.
		If kai401no > 0 Then
			'アサインマーク用のkai401を自動生成
			AutoAssignMark(1, Kai401, kai401no)
			AutoAssignMark(2, Kai401, kai401no)
			AutoAssignMark(3, Kai401, kai401no)
			AutoAssignMark(4, Kai401, kai401no)
			AutoAssignMark(5, Kai401, kai401no)
			AutoAssignMark(6, Kai401, kai401no)

			Kai402 = Kai401

		End If

		' Nothing is written when no entry was produced. A nonzero result from either write is
		' logged through db.GetErrorMsg and does not stop the other write.
		If kai401no > 0 Then
			result = db.WriteKEI401(Kai401)
			If result <> 0 Then
				ConvCommon.ConvLog.ErrorList.Add(db.GetErrorMsg(result))
			End If
			result = db.WriteKEI402(Kai402)
			If result <> 0 Then
				ConvCommon.ConvLog.ErrorList.Add(db.GetErrorMsg(result))
			End If
			AddMENUONOFF(1121, 1)
		End If

		' These JobData members are released once the node conversion is done.
		JobData.KeiNode = Nothing
		JobData.KeiTori = Nothing

		' The gauge is set to 100 whatever Work reached.
		Work = 100
		BasicTool.GaugeProgress.GaugePercent(Work, GaugeTitle(3))

	End Sub

End Module
