' Builds the 3D polygon solids of one column member from two nodes and copies them into five
' output structures. The offset centre line is ordered bottom to top and split into up to three
' segments at the joint level and the anchor level, and the lowest segment is trimmed by the base
' plate thickness. BuildSectionPolygons appends each segment's polygons to one working list; for
' matching haunch patterns the last two segments are then tied together. After the lengths are
' computed, the solids go to Sin3Dsto, joint pieces go to Sin3Done and Sin3DoneHaba, and rib
' pieces go to Kou3Dsta and Kou3Dend. Joint and anchor settings in shared FileFormat data can be
' cleared along the way, and later callers see the cleared values.
Imports GarroLor
Namespace Global.Queries
	Partial Friend Class BoltNutBuilder
		'
		'部材情報からソリッドデータを作成
		'
		Private Shared Sub AddSectionSolids(ByVal NodeIJ1 As FileFormat.KEINODExStructure, ByVal NodeIJ2 As FileFormat.KEINODExStructure, ByVal BuzaiChar As String, ByRef Sin3Dsto As FileFormat.Polygon3DArrayxStructure, ByRef Sin3Done As FileFormat.Polygon3DArrayxStructure, ByRef Sin3DoneHaba As FileFormat.Polygon3DArrayxStructure, ByRef Kou3Dsta As FileFormat.Polygon3DArrayxStructure, ByRef Kou3Dend As FileFormat.Polygon3DArrayxStructure)

			' buzai1, buzai2 and the two bzhabalineend values are refilled by ResolveDirections
			' for each segment before BuildSectionPolygons reads them.
			Dim buzai1, bzhabalineend1, buzai2, bzhabalineend2 As Double
			Dim nde As New CoordTool.Point3D
			Dim ede As New CoordTool.Point3D
			Dim nds As New CoordTool.Point3D
			Dim ene As New CoordTool.Point3D
			' Index 0 is a placeholder and BuildSectionPolygons appends after it, so UBound equals
			' the number of real solids and every copy loop below starts at 1.
			Dim Buzai3Dsub() As FileFormat.Polygon3DArrayxStructure.Polygon3DSolid = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid(0) {}
			Buzai3Dsub(0) = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid

			Dim Buzai3Dsta() As FileFormat.Polygon3DArrayxStructure.Polygon3DSolid
			Dim Buzai3Dend() As FileFormat.Polygon3DArrayxStructure.Polygon3DSolid

			ReDim Buzai3Dsta(0)
			ReDim Buzai3Dend(0)
			Buzai3Dsta(0) = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid
			Buzai3Dend(0) = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid

			Dim Buzai3Dsthaba() As FileFormat.Polygon3DArrayxStructure.Polygon3DSolid
			Dim Buzai3Denhaba() As FileFormat.Polygon3DArrayxStructure.Polygon3DSolid

			ReDim Buzai3Dsthaba(0)
			ReDim Buzai3Denhaba(0)
			Buzai3Dsthaba(0) = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid
			Buzai3Denhaba(0) = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid

			' Segment 0 is the part from the joint up, or the whole member. Segment 1 ends just
			' below the joint, and segment 2 runs from the bottom to the anchor level. JlineF
			' marks which segments get built.
			Dim Jline3() As CoordTool.Line3D = New CoordTool.Line3D(2) {}
			Jline3(0) = New CoordTool.Line3D
			Jline3(1) = New CoordTool.Line3D
			Jline3(2) = New CoordTool.Line3D

			Dim JlineF(2) As Boolean
			JlineF(0) = False
			JlineF(1) = False
			JlineF(2) = False

			' nde and ede are the raw node positions, while nds and ene are the offset ends that
			' all geometry uses.
			nde.x = NodeIJ1.PosiX
			ede.x = NodeIJ2.PosiX
			nde.y = NodeIJ1.PosiY
			ede.y = NodeIJ2.PosiY
			nde.z = NodeIJ1.PosiZ
			ede.z = NodeIJ2.PosiZ
			nds.x = nde.x + FileFormat.ColumnHaiData.OffsetRC.BX
			ene.x = ede.x + FileFormat.ColumnHaiData.OffsetRC.TX
			nds.y = nde.y + FileFormat.ColumnHaiData.OffsetRC.BY
			ene.y = ede.y + FileFormat.ColumnHaiData.OffsetRC.TY
			nds.z = nde.z + FileFormat.ColumnHaiData.OffsetRC.BZ
			ene.z = ede.z + FileFormat.ColumnHaiData.OffsetRC.TZ
			' Swapping keeps nds as the lower end, and the raw points are swapped with it so the
			' joint is measured from the lower node. Nodes at z 3000 and 0 with zero offsets give
			' nds.z = 0 and ene.z = 3000.
			If nds.z > ene.z Then
				CoordTool.SwapValue(nds.x, ene.x)
				CoordTool.SwapValue(nde.x, ede.x)
				CoordTool.SwapValue(nds.y, ene.y)
				CoordTool.SwapValue(nde.y, ede.y)
				CoordTool.SwapValue(nds.z, ene.z)
				CoordTool.SwapValue(nde.z, ede.z)
			End If

			' For a zero-length member the method returns before any output is written.
			If CoordTool.PointPointDist3D(nds, ene) < 0.000001 Then
				Exit Sub
			End If

			Dim hijflg As Boolean
			Dim jointzpos As Double = 0.0
			Dim jointznzmin As Double = 0.0
			'-----ジョイント有？--------------
			If FileFormat.ColumnHaiData.Joint.Flag = 1 Then
				' The joint height is measured from the raw lower node, not from the offset end
				' nds.
				jointzpos = nde.z + FileFormat.ColumnHaiData.Joint.Pos '既存ブレース上ジョイント位置
				If BuzaiChar = ColumnNames.ape() Then
					' With nds.z = 0, ANKSB = 400 and the joint at 350: 400 >= 349, so the joint
					' is cleared.
					jointznzmin = nds.z + FileFormat.BasePlateStaticData.ANKSB
					'-----------------------------------------------
					If jointznzmin >= jointzpos - 1 Then '納まりが大きかった場合
						' These writes go to shared FileFormat fields, so the cleared joint
						' persists past this call and every later check in this method sees it.
						FileFormat.ColumnHaiData.Joint.Flag = 0
						FileFormat.ColumnHaiData.Joint.Pos = 0
					End If
					If ene.z <= jointznzmin Then '納め切れていない場合
						FileFormat.BasePlateStaticData.ANKSB = 0
					End If
				End If

				' A joint at or above the top end, or within 1 of the bottom end, is dropped.
				If ene.z <= jointzpos Then '納め切れていない場合
					FileFormat.ColumnHaiData.Joint.Flag = 0
					FileFormat.ColumnHaiData.Joint.Pos = 0
				End If
				If nds.z >= jointzpos - 1 Then
					FileFormat.ColumnHaiData.Joint.Flag = 0
					FileFormat.ColumnHaiData.Joint.Pos = 0
				End If
			End If
			'-------------------------------
			Jline3(0) = New CoordTool.Line3D(nds.x, nds.y, nds.z, ene.x, ene.y, ene.z)
			Jline3(1) = New CoordTool.Line3D(nds.x, nds.y, nds.z, ene.x, ene.y, ene.z)
			Jline3(2) = New CoordTool.Line3D(nds.x, nds.y, nds.z, ene.x, ene.y, ene.z)

			JlineF(0) = True
			hijflg = False

			'ジョイント位置から移動するラインを作成（ソリッド位置）
			If FileFormat.ColumnHaiData.Joint.Flag = 1 Then
				' The three points share one z, so the plane is horizontal at the joint height.
				' When CalcCrossLinePlane returns -1, the line end stays where it was.
				Dim jplane As New CoordTool.Plane3D(0, 0, jointzpos, 1000, 0, jointzpos, 0, 1000, jointzpos)
				Dim jp As New CoordTool.Point3D
				'中心線上にジョイント位置から移動するライン1を作成する
				If CoordTool.CalcCrossLinePlane(nds, ene, jplane, jp) <> -1 Then
					Jline3(0).sx = jp.x
					Jline3(0).sy = jp.y
					Jline3(0).sz = jp.z
				End If
				'ジョイントから－１mm位置に移動するラインを作成
				Dim jminus As New CoordTool.Plane3D(0, 0, jointzpos - 1, 1000, 0, jointzpos - 1, 0, 1000, jointzpos - 1)
				Dim jmp As New CoordTool.Point3D
				If CoordTool.CalcCrossLinePlane(nds, ene, jminus, jmp) <> -1 Then
					Jline3(1).ex = jmp.x
					Jline3(1).ey = jmp.y
					Jline3(1).ez = jmp.z
					JlineF(1) = True
					Jline3(2).ex = jmp.x
					Jline3(2).ey = jmp.y
					Jline3(2).ez = jmp.z
					' hijflg records that a joint split exists; the haunch copy below moves points
					' only while it is set.
					hijflg = True
				End If

			End If

			'破断ライン位置を切断位置用のラインに変更 20090410
			If BuzaiChar = ColumnNames.ape() Then
				' The anchor level splits the lower part. With nds.z = 0, ANKSB = 400 and the
				' joint at 2000, segment 2 is 0..400, segment 1 is 400..1999 and segment 0 is
				' 2000..top.
				If FileFormat.BasePlateStaticData.ANKSB > 0.0 Then
					jointznzmin = nds.z + FileFormat.BasePlateStaticData.ANKSB
					Dim jplane As New CoordTool.Plane3D(0, 0, jointznzmin, 1000, 0, jointznzmin, 0, 1000, jointznzmin)
					Dim jp As New CoordTool.Point3D
					If CoordTool.CalcCrossLinePlane(nds, ene, jplane, jp) <> -1 Then
						Jline3(1).sx = jp.x
						Jline3(1).sy = jp.y
						Jline3(1).sz = jp.z
						Jline3(2).ex = jp.x
						Jline3(2).ey = jp.y
						Jline3(2).ez = jp.z
						JlineF(2) = True
					End If
				End If
			End If

			'------板の場合---------------quseの部材と変換の部材で処理が違う
			If (BuzaiChar = ColumnNames.ape() AndAlso FileFormat.BasePlateStaticData.TT > 0.0) Or (BuzaiChar = ColumnNames.apf() AndAlso FileFormat.ConcreteBasePlateData.Plate.TT > 0.0) Then
				' padkosa takes the plate thickness from the static data that matches the member
				' kind.
				Dim padkosa As Double = 0.0
				If BuzaiChar = ColumnNames.ape() AndAlso FileFormat.BasePlateStaticData.TT > 0.0 Then padkosa = FileFormat.BasePlateStaticData.TT
				If BuzaiChar = ColumnNames.apf() AndAlso FileFormat.ConcreteBasePlateData.Plate.TT > 0.0 Then padkosa = FileFormat.ConcreteBasePlateData.Plate.TT

				Dim padplane As New CoordTool.Plane3D(0, 0, nds.z + padkosa, 1000, 0, nds.z + padkosa, 0, 1000, nds.z + padkosa)

				Dim padjp As New CoordTool.Point3D

				' The lowest enabled segment gets its start raised to the plate top, tried in the
				' order 2, 1, 0; GoTo leaves at the first segment that stays non-empty. If the
				' plate swallows a segment, that segment is disabled, its anchor or joint setting
				' is zeroed, and the next one up is tried. Example: segment 2 spans 0..400 and TT
				' = 500, so its start of 500 >= 400 disables it, ANKSB becomes 0, and segment 1
				' then starts at 500.
				If CoordTool.CalcCrossLinePlane(nds, ene, padplane, padjp) <> -1 Then
					If JlineF(2) Then
						Jline3(2).sx = padjp.x
						Jline3(2).sy = padjp.y
						Jline3(2).sz = padjp.z

						If Jline3(2).sz >= Jline3(2).ez Then
							JlineF(2) = False '無効にする
							FileFormat.BasePlateStaticData.ANKSB = 0
						Else
							GoTo padjpouttaku
						End If
					End If
					If JlineF(1) Then
						Jline3(1).sx = padjp.x
						Jline3(1).sy = padjp.y
						Jline3(1).sz = padjp.z

						If Jline3(1).sz >= Jline3(1).ez Then
							JlineF(1) = False '無効にする
							FileFormat.ColumnHaiData.Joint.Flag = 0
							FileFormat.ColumnHaiData.Joint.Pos = 0
						Else
							GoTo padjpouttaku
						End If
					End If
					Jline3(0).sx = padjp.x
					Jline3(0).sy = padjp.y
					Jline3(0).sz = padjp.z
				End If
			End If
padjpouttaku:

			' buzaista counts the built segments. hijs..hijndout and hije..hijedat hold the
			' polygon index ranges of the last two built segments.
			Dim buzaista As Integer = 0
			'20100219 追加**************************************
			Dim hijs As Integer = 0
			Dim hijndout As Integer = 0
			Dim hije As Integer = 0
			Dim hijedat As Integer = 0
			'***************************************************
			For buzai3Dcnt As Integer = 0 To 2
				If JlineF(buzai3Dcnt) Then
					' ist is the index of the first polygon this segment is about to append.
					Dim ist As Integer = UBound(Buzai3Dsub) + 1

					Dim bzlineend1 As String = ColumnNames.vw()
					Dim bzlineend2 As String = ColumnNames.vw()

					' The line end names are reset to ColumnNames.vw() before each call, so no
					' value carries over from the previous segment.
					ResolveDirections(buzai3Dcnt, buzai1, bzlineend1, bzhabalineend1, buzai2, bzlineend2, bzhabalineend2)

					BuildSectionPolygons(buzai3Dcnt, New CoordTool.Point3D(Jline3(buzai3Dcnt).sx, Jline3(buzai3Dcnt).sy, Jline3(buzai3Dcnt).sz), _
								New CoordTool.Point3D(Jline3(buzai3Dcnt).ex, Jline3(buzai3Dcnt).ey, Jline3(buzai3Dcnt).ez), _
								FileFormat.ColumnHaiData.AngleS.X, buzai1, bzlineend1, bzhabalineend1, FileFormat.ColumnHaiData.AngleS.Y, buzai2, bzlineend2, bzhabalineend2, BuzaiChar, Buzai3Dsub)
					buzaista = buzaista + 1
					'-------------------------------------------
					If hijs = 0 Then
						hijs = ist
						hijndout = UBound(Buzai3Dsub)
					Else
						If hije > 0 Then '両端HIJ付きの場合
							hijs = hije
							hijndout = hijedat
							'20100219 追加 *****
							hijflg = False
							'************
						End If
						hije = ist
						hijedat = UBound(Buzai3Dsub)
					End If
					'-------------------------------------------
				End If
			Next

			' This runs only with at least two segments, when the trimmed TPat equals BPat and is
			' not ColumnNames.alk().
			If buzaista > 1 And SCLib4.NoSpc(FileFormat.ColumnStaticData.TPat) <> ColumnNames.alk() And SCLib4.NoSpc(FileFormat.ColumnStaticData.TPat) = SCLib4.NoSpc(FileFormat.ColumnStaticData.BPat) Then '側面の両端ハンチタイプの場合
				Dim no As Integer = hije
				For i As Integer = hijs To hijndout
					' The first half of each earlier polygon's points becomes the second half of
					' the matching later polygon. PointNum 8 gives udlt 4, so points 1..4 fill
					' 5..8. CInt rounds halves to even, so 5/2 = 2.5 gives 2.
					Dim udlt As Integer = CInt(Buzai3Dsub(i).PointNum / 2)
					For j As Integer = 1 To udlt
						' The point is copied unchanged by default. While hijflg is set, the
						' point, the two centre-line ends and 1 are passed to CalcMove3D, which
						' writes the result into tx, ty and tz.
						Dim tx As Double = Buzai3Dsub(i).Points(j).x
						Dim ty As Double = Buzai3Dsub(i).Points(j).y
						Dim tz As Double = Buzai3Dsub(i).Points(j).z

						'-----------------------------------
						'20100219
						If hijflg Then
							'------------------------
							CoordTool.CalcMove3D(
								Buzai3Dsub(i).Points(j).x, Buzai3Dsub(i).Points(j).y, Buzai3Dsub(i).Points(j).z,
								ene.x, ene.y, ene.z,
								nds.x, nds.y, nds.z, 1, tx, ty, tz)

							'------------------------
						End If
						'----------
						Buzai3Dsub(no).Points(j + udlt).x = tx
						Buzai3Dsub(no).Points(j + udlt).y = ty
						Buzai3Dsub(no).Points(j + udlt).z = tz
						'-------------------------------------------------
					Next
					' no steps through the later segment's polygons in step with i, so that
					' segment must hold at least as many polygons as the earlier range.
					no = no + 1
				Next
			End If

			Dim bzlen1, bzlen2 As Double
			bzlen1 = 0
			bzlen2 = 0
			' The lengths are computed once from all segments' solids and are shared by every
			' output header below.
			ComputeSolidLengths(Buzai3Dsub, bzlen1, bzlen2)
			Sin3Dsto.Buzai1 = bzlen1
			Sin3Dsto.Buzai2 = bzlen2
			Sin3Dsto.SinSx = nds.x
			Sin3Dsto.SinSy = nds.y
			Sin3Dsto.SinSz = nds.z
			Sin3Dsto.SinEx = ene.x
			Sin3Dsto.SinEy = ene.y
			Sin3Dsto.SinEz = ene.z
			' SolidNum equals UBound, so the placeholder at index 0 is left unset. Each point,
			' from index 0 up, is written into a newly created structure rather than assigned from
			' the working array.
			Sin3Dsto.SolidNum = UBound(Buzai3Dsub)
			ReDim Sin3Dsto.Solids(UBound(Buzai3Dsub))
			For i As Integer = 1 To UBound(Buzai3Dsub)
				Sin3Dsto.Solids(i) = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid With {
					.PointNum = Buzai3Dsub(i).PointNum,
					.PointFlag = Buzai3Dsub(i).PointFlag,
					.PointNot = Buzai3Dsub(i).PointNot
				}
				ReDim Sin3Dsto.Solids(i).Points(UBound(Buzai3Dsub(i).Points))
				For j As Integer = 0 To UBound(Buzai3Dsub(i).Points)
					Sin3Dsto.Solids(i).Points(j) = New FileFormat.Polygon3DArrayxStructure.Polygon3DPoint With {
						.x = Buzai3Dsub(i).Points(j).x,
						.y = Buzai3Dsub(i).Points(j).y,
						.z = Buzai3Dsub(i).Points(j).z
					}
				Next
			Next

			'hijの場合
			Dim htbuzai1, hienbuzai1, htbuzai2, hienbuzai2 As Double
			htbuzai1 = 0
			hienbuzai1 = 0
			htbuzai2 = 0
			hienbuzai2 = 0

			'-------------------------------------------------------

			'継手設定
			If FileFormat.ColumnHaiData.Joint.Flag = 1 Then
				Dim hiji As Integer
				' SetCJJpos supplies the joint index. The joint data is written only when
				' ComputeSectionDimensions succeeds, and if SetCJJstaData returns 0, CjjStaticData
				' is restored from the Temp snapshot.
				hiji = SetDataClass.SetCJJpos()
				If ComputeSectionDimensions(hiji, Buzai3Dsub, htbuzai1, hienbuzai1, htbuzai2, hienbuzai2) Then
					Dim Temp As FileFormat.CJJSTAxStructure
					Temp = SetDataClass.SetCJJsta(FileFormat.CjjStaticData)
					If SetDataClass.SetCJJstaData(hiji, htbuzai1, hienbuzai1, htbuzai2, hienbuzai2) = 0 Then FileFormat.CjjStaticData = SetDataClass.SetCJJsta(Temp)
				End If

				' The flag is read again after the joint calls. Without AppendPolygonRows,
				' Buzai3Dsta and Buzai3Dend keep only their placeholder, so SolidNum becomes 0.
				If FileFormat.ColumnHaiData.Joint.Flag = 1 Then
					AppendPolygonRows(Buzai3Dsub, Buzai3Dsta, Buzai3Dend)
				End If

				' Sin3Done repeats the lengths and centre line of Sin3Dsto; only its solids come
				' from Buzai3Dsta.
				Sin3Done.Buzai1 = bzlen1
				Sin3Done.Buzai2 = bzlen2
				Sin3Done.SinSx = nds.x
				Sin3Done.SinSy = nds.y
				Sin3Done.SinSz = nds.z
				Sin3Done.SinEx = ene.x
				Sin3Done.SinEy = ene.y
				Sin3Done.SinEz = ene.z
				Sin3Done.SolidNum = UBound(Buzai3Dsta)
				ReDim Sin3Done.Solids(UBound(Buzai3Dsta))
				For i As Integer = 1 To UBound(Buzai3Dsta)
					Sin3Done.Solids(i) = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid With {
						.PointNum = Buzai3Dsta(i).PointNum,
						.PointFlag = Buzai3Dsta(i).PointFlag,
						.PointNot = Buzai3Dsta(i).PointNot
					}
					ReDim Sin3Done.Solids(i).Points(UBound(Buzai3Dsta(i).Points))
					For j As Integer = 0 To UBound(Buzai3Dsta(i).Points)
						Sin3Done.Solids(i).Points(j) = New FileFormat.Polygon3DArrayxStructure.Polygon3DPoint With {
							.x = Buzai3Dsta(i).Points(j).x,
							.y = Buzai3Dsta(i).Points(j).y,
							.z = Buzai3Dsta(i).Points(j).z
						}
					Next
				Next

				' Sin3DoneHaba takes the same header values and gets its solids from Buzai3Dend.
				Sin3DoneHaba.Buzai1 = bzlen1
				Sin3DoneHaba.Buzai2 = bzlen2
				Sin3DoneHaba.SinSx = nds.x
				Sin3DoneHaba.SinSy = nds.y
				Sin3DoneHaba.SinSz = nds.z
				Sin3DoneHaba.SinEx = ene.x
				Sin3DoneHaba.SinEy = ene.y
				Sin3DoneHaba.SinEz = ene.z
				Sin3DoneHaba.SolidNum = UBound(Buzai3Dend)
				ReDim Sin3DoneHaba.Solids(UBound(Buzai3Dend))
				For i As Integer = 1 To UBound(Buzai3Dend)
					Sin3DoneHaba.Solids(i) = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid With {
						.PointNum = Buzai3Dend(i).PointNum,
						.PointFlag = Buzai3Dend(i).PointFlag,
						.PointNot = Buzai3Dend(i).PointNot
					}
					ReDim Sin3DoneHaba.Solids(i).Points(UBound(Buzai3Dend(i).Points))
					For j As Integer = 0 To UBound(Buzai3Dend(i).Points)
						Sin3DoneHaba.Solids(i).Points(j) = New FileFormat.Polygon3DArrayxStructure.Polygon3DPoint With {
							.x = Buzai3Dend(i).Points(j).x,
							.y = Buzai3Dend(i).Points(j).y,
							.z = Buzai3Dend(i).Points(j).z
						}
					Next
				Next
			End If

			'あばらの作成
			If BuzaiChar <> "" Then '跡部材を除く　11/07/13
				' Each polygon becomes one row per table. Column 0 holds PointNum, PointFlag and
				' PointNot, and columns 1..8 hold x, y and z of points 1..8, so a polygon must not
				' use point indices above 8.
				Dim tps(,) As Double
				Dim bps(,) As Double
				Dim tpz1z2(,) As Double
				'ハンチ算出用のデータを作成
				For i As Integer = 1 To UBound(JobData.CChai)
					If FileFormat.ColumnHaiData.BNodeID = JobData.CChai(i).TNodeID Then
						Exit Sub '変換された部材があった場合は表面の登録をしない 11/07/14
					End If
				Next
				ReDim tps(UBound(Buzai3Dsub), 8)
				ReDim bps(UBound(Buzai3Dsub), 8)
				ReDim tpz1z2(UBound(Buzai3Dsub), 8)
				For i As Integer = 1 To UBound(Buzai3Dsub)
					tps(i, 0) = Buzai3Dsub(i).PointNum
					bps(i, 0) = Buzai3Dsub(i).PointFlag
					tpz1z2(i, 0) = CDbl(Buzai3Dsub(i).PointNot)
					For j As Integer = 1 To UBound(Buzai3Dsub(i).Points)
						tps(i, j) = Buzai3Dsub(i).Points(j).x
						bps(i, j) = Buzai3Dsub(i).Points(j).y
						tpz1z2(i, j) = Buzai3Dsub(i).Points(j).z
					Next
				Next
				' Any other BuzaiChar leaves both arrays at their placeholder, which gives
				' SolidNum 0 in the two outputs below.
				Select Case BuzaiChar
					Case ColumnNames.ape() '既存ブレース
						BuildSolids(tps, bps, tpz1z2, Buzai3Dsthaba, Buzai3Denhaba, JlineF, Jline3)
					Case ColumnNames.apf() '変換鋼材
						BuildPlateAndBoltPoints(nds.x, nds.y, nds.z, Buzai3Dsthaba, Buzai3Denhaba, JlineF, Jline3)
				End Select

				' Kou3Dsta shares the lengths and centre line of the other outputs and takes its
				' solids from Buzai3Dsthaba, starting at index 1.
				Kou3Dsta.Buzai1 = bzlen1
				Kou3Dsta.Buzai2 = bzlen2
				Kou3Dsta.SinSx = nds.x
				Kou3Dsta.SinSy = nds.y
				Kou3Dsta.SinSz = nds.z
				Kou3Dsta.SinEx = ene.x
				Kou3Dsta.SinEy = ene.y
				Kou3Dsta.SinEz = ene.z
				Kou3Dsta.SolidNum = UBound(Buzai3Dsthaba)
				ReDim Kou3Dsta.Solids(UBound(Buzai3Dsthaba))
				For i As Integer = 1 To UBound(Buzai3Dsthaba)
					Kou3Dsta.Solids(i) = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid With {
						.PointNum = Buzai3Dsthaba(i).PointNum,
						.PointFlag = Buzai3Dsthaba(i).PointFlag,
						.PointNot = Buzai3Dsthaba(i).PointNot
					}
					ReDim Kou3Dsta.Solids(i).Points(UBound(Buzai3Dsthaba(i).Points))
					For j As Integer = 0 To UBound(Buzai3Dsthaba(i).Points)
						Kou3Dsta.Solids(i).Points(j) = New FileFormat.Polygon3DArrayxStructure.Polygon3DPoint With {
							.x = Buzai3Dsthaba(i).Points(j).x,
							.y = Buzai3Dsthaba(i).Points(j).y,
							.z = Buzai3Dsthaba(i).Points(j).z
						}
					Next
				Next

				' Kou3Dend is filled the same way from Buzai3Denhaba, with its own point
				' structures created for every index.
				Kou3Dend.Buzai1 = bzlen1
				Kou3Dend.Buzai2 = bzlen2
				Kou3Dend.SinSx = nds.x
				Kou3Dend.SinSy = nds.y
				Kou3Dend.SinSz = nds.z
				Kou3Dend.SinEx = ene.x
				Kou3Dend.SinEy = ene.y
				Kou3Dend.SinEz = ene.z
				Kou3Dend.SolidNum = UBound(Buzai3Denhaba)
				ReDim Kou3Dend.Solids(UBound(Buzai3Denhaba))
				For i As Integer = 1 To UBound(Buzai3Denhaba)
					Kou3Dend.Solids(i) = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid With {
						.PointNum = Buzai3Denhaba(i).PointNum,
						.PointFlag = Buzai3Denhaba(i).PointFlag,
						.PointNot = Buzai3Denhaba(i).PointNot
					}
					ReDim Kou3Dend.Solids(i).Points(UBound(Buzai3Denhaba(i).Points))
					For j As Integer = 0 To UBound(Buzai3Denhaba(i).Points)
						Kou3Dend.Solids(i).Points(j) = New FileFormat.Polygon3DArrayxStructure.Polygon3DPoint With {
							.x = Buzai3Denhaba(i).Points(j).x,
							.y = Buzai3Denhaba(i).Points(j).y,
							.z = Buzai3Denhaba(i).Points(j).z
						}
					Next
				Next

			End If

		End Sub

	End Class
End Namespace
