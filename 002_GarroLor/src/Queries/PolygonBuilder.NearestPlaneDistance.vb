Imports GarroLor
Namespace Global.Queries
Partial Friend Class PolygonBuilder




#Region "壁芯ポイントを含む一番近い面を求める"
    ''' <summary>
    ''' Finds the nearest face that the line from the segment midpoint toward the point given by
    ''' CalcSub.OutwardPoint crosses, for one point whose AutoFlag is 1. It records that face's
    ''' HaiRec and may pull the output points on each side onto the face's plane. Candidate faces
    ''' come from the connects whose PartIndex equals pointIndex. Each connect's HaiRec is looked up
    ''' in JobData.PolygonArray, and each usable solid is turned into side faces, each kept as a
    ''' plane, a bounding box, the HaiRec and a chamfer width. The winner's midpoint-to-crossing
    ''' distance is returned, and FileFormat.GirderHaiData or FileFormat.KobHaiData may be
    ''' overwritten along the way.
    ''' </summary>
    Private Shared Function FindNearestPlaneDistance(ByVal segmentIndex As Integer, ByVal segmentCount As Integer, ByVal basePoints() As CoordTool.Point3D, _
                               ByVal direction As CoordTool.Vector3D, ByVal pointIndex As Integer, _
                               ByVal startPoint As CoordTool.Point3D, ByVal endPoint As CoordTool.Point3D, _
                               ByVal connects() As FileFormat.Polygon3DArrayxStructure.Polygon3DConnect, _
                               ByRef outPoints() As CoordTool.Point3D, ByRef planeHaiRecs() As Integer, ByRef planePointIndexes() As Integer) As Double
        ' The result stays 0, and every ByRef array is left untouched, when AutoFlag is not 1,
        ' when no connect belongs to pointIndex, or when no face passes the tests below.
        FindNearestPlaneDistance = 0
        ' pointIndex is used in several ways: as the index into FileFormat.WebHaiData.Point, as
        ' the PartIndex to match in connects, as an argument to CalcSub.OutwardPoint, and as the
        ' value appended to planePointIndexes.
        If FileFormat.WebHaiData.Point(pointIndex).AutoFlag = 1 Then
            'オートフラグがたっている場合
            Dim tH0, tH1 As CoordTool.Point3D
            ' tH0 and tH1 serve only to compute the plan angle tcenteleveldegree, so basePoints
            ' must hold at least two points even though the face search uses the whole array.
            tH0 = New CoordTool.Point3D(basePoints(0))
            tH1 = New CoordTool.Point3D(basePoints(1))
            ' This is the midpoint of the segment. For example, (0,0,0) and (10,4,2) give (5,2,1).
            Dim tnpoint As New CoordTool.Point3D((startPoint.x + endPoint.x) / 2, (startPoint.y + endPoint.y) / 2, (startPoint.z + endPoint.z) / 2)
            '壁芯ポイントに鉛直線をポイント配列の通りに(Z方向Infiniteでも可)引く
            Dim TBP() As CoordTool.Point3D '壁芯ポイント配列
            ' TBP is one-based: TBP(1..n) holds basePoints(0..n-1), and TBP(0) stays Nothing.
            ReDim TBP(UBound(basePoints) + 1)
            ' Each slot gets its own new Point3D built from the matching base point. The copies
            ' feed only CalcSub.OutwardPoint, which takes the array in its one-based form.
            For ivtb As Integer = 1 To UBound(basePoints) + 1
                TBP(ivtb) = New CoordTool.Point3D(basePoints(ivtb - 1))
            Next
            '鉛直線の生成
            Dim vsector As CoordTool.Point3D = CalcSub.OutwardPoint(pointIndex, tnpoint, TBP)
            '壁芯ポイントを含む面を求める
            Dim tHHAI() As Integer
            ' tHHAI is one-based, and slot 0 is never used. A UBound of 0 means no face was found.
            ReDim tHHAI(0)
            ' The loop starts at 1, so connects(0) is never checked.
            For tpolygon3d As Integer = 1 To UBound(connects)
                '面の数だけループ
                If connects(tpolygon3d).PartIndex = pointIndex Then
                    ' A HaiRec is appended once for every matching connect. Two connects with the
                    ' same HaiRec therefore build the same faces twice, but the strict tie rule
                    ' below keeps the first copy, so the result does not change.
                    ReDim Preserve tHHAI(UBound(tHHAI) + 1)
                    ' ConnectHaiRec is an index into JobData.PolygonArray, and the stored value is
                    ' the HaiRec of that entry, not the index itself.
                    tHHAI(UBound(tHHAI)) = JobData.PolygonArray(connects(tpolygon3d).ConnectHaiRec).HaiRec
                End If
            Next
            ' When no connect matched pointIndex, everything below is skipped and the function
            ' returns 0 with the ByRef arrays unchanged.
            If UBound(tHHAI) > 0 Then
                '配列に含まれる面のポリゴンを求める
                Dim tDist As Double
                ' Starting at MaxValue means the first candidate that passes the tests is always
                ' taken.
                tDist = Double.MaxValue
                ' This is the plan direction of the first base edge, from basePoints(0) to
                ' basePoints(1).
                Dim tcenteleveldegree As Double = CoordTool.PointPointDegree360(tH0.X, tH0.Y, tH1.X, tH1.Y) '壁芯の向き
                Dim tbesthai As Integer
                tbesthai = 0
                ' The default plane is read only when tbesthai > 0, and by then it has been
                ' replaced by the winning candidate's plane.
                Dim tbestpolyplane As New CoordTool.Plane3D
                Dim tbestpolychamferwidth As Double = 0
                Dim tp3darray() As CoordTool.Plane3D
                ' These four arrays grow together, one entry per candidate face, and slot 0 is
                ' never filled. The same index therefore names the plane, its box, its HaiRec and
                ' its chamfer width. Any new solid type must append to all four.
                ReDim tp3darray(0)
                Dim tbounddarray() As CoordTool.BoundingBox3D
                ReDim tbounddarray(0)
                Dim thaiarray() As Integer
                ReDim thaiarray(0)
                Dim tchamferwidettharray() As Double
                ReDim tchamferwidettharray(0)
                For thai As Integer = 1 To UBound(tHHAI)
                    '壁芯の鉛直線を含む面を調べる--
                    Dim tpolygonpoint As Integer = SetDataClass.SearchPolyData(New Integer() {0, 2302, 2602, 2402, 2502, 2702}, tHHAI(thai), JobData.PolygonArray)
                    ' When the found entry is the last one in the array, the check fails and no
                    ' 2405 or 2505 swap is tried, so the entry is used exactly as found.
                    If tpolygonpoint + 1 <= UBound(JobData.PolygonArray) Then
                        Select Case JobData.PolygonArray(tpolygonpoint).LineID
                            Case 2402
                                ' When the next entry is the 2405 of the same HaiRec, that entry
                                ' is used instead of the 2402 entry. The read of tpolygonpoint + 1
                                ' is guarded by the bounds check above.
                                If JobData.PolygonArray(tpolygonpoint + 1).LineID = 2405 AndAlso _
                                JobData.PolygonArray(tpolygonpoint + 1).HaiRec = JobData.PolygonArray(tpolygonpoint).HaiRec Then
                                    tpolygonpoint += 1
                                End If
                            ' This mirrors the 2402 case for 2502, whose follow-on entry has
                            ' LineID 2505 and must carry the same HaiRec.
                            Case 2502
                                If JobData.PolygonArray(tpolygonpoint + 1).LineID = 2505 AndAlso _
                                JobData.PolygonArray(tpolygonpoint + 1).HaiRec = JobData.PolygonArray(tpolygonpoint).HaiRec Then
                                    tpolygonpoint += 1
                                End If
                        End Select
                    End If
                    'バウンディングボックスを求める--
                    For tsolid As Integer = 1 To JobData.PolygonArray(tpolygonpoint).SolidNum
                        ' Only solids whose PointNot is False produce candidate faces.
                        If JobData.PolygonArray(tpolygonpoint).Solids(tsolid).PointNot = False Then
                            ' The switch reads LineID again after any swap, so a 2405 or 2505
                            ' entry reaches the duct branch through its own LineID.
                            Select Case JobData.PolygonArray(tpolygonpoint).LineID
                                ' A 2302 solid yields four candidate faces, one for each side of
                                ' its eight-corner box. Each face's chamfer width is the greatest
                                ' distance from its corners to the opposite side.
                                Case 2302
                                    '円柱
                                    Dim TBox(8) As CoordTool.Point3D '3D図面の立方体(真上向きから見て左下から時計回り)
                                    ' A PointNum of -1 means that Points(1) and Points(2) are the
                                    ' two end centres and PointFlag is the half-width. With LP0 =
                                    ' (0,0,0) and Y2 = 50, TBox(1) is (-50,-50,0) and TBox(3) is
                                    ' (50,50,0), so an axis-aligned face has a chamfer width of
                                    ' 100.
                                    If JobData.PolygonArray(tpolygonpoint).Solids(tsolid).PointNum = -1 Then
                                        'ポイント数の指定がないとき 3Dのバウンディングボックスを求める
                                        Dim Y2 As Double = JobData.PolygonArray(tpolygonpoint).Solids(tsolid).PointFlag
                                        ' LP0 and LP1 come from Points(1) and Points(2). In this
                                        ' branch those are the only points read, besides
                                        ' PointFlag.
                                        Dim LP0 As CoordTool.Point3D = New CoordTool.Point3D(JobData.PolygonArray(tpolygonpoint).Solids(tsolid).Points(1).X, JobData.PolygonArray(tpolygonpoint).Solids(tsolid).Points(1).Y, JobData.PolygonArray(tpolygonpoint).Solids(tsolid).Points(1).Z) '始点X,Y,Z
                                        Dim LP1 As CoordTool.Point3D = New CoordTool.Point3D(JobData.PolygonArray(tpolygonpoint).Solids(tsolid).Points(2).X, JobData.PolygonArray(tpolygonpoint).Solids(tsolid).Points(2).Y, JobData.PolygonArray(tpolygonpoint).Solids(tsolid).Points(2).Z) '終点X,Y,Z
                                        ' Corners 1 to 4 form a square around LP0 at LP0.Z, and
                                        ' corners 5 to 8 repeat it around LP1. Corner k + 4
                                        ' therefore matches corner k, which the face tables below
                                        ' rely on.
                                        TBox(1) = New CoordTool.Point3D(LP0.X - Y2, LP0.Y - Y2, LP0.Z)
                                        TBox(2) = New CoordTool.Point3D(LP0.X + Y2, LP0.Y - Y2, LP0.Z)
                                        TBox(3) = New CoordTool.Point3D(LP0.X + Y2, LP0.Y + Y2, LP0.Z)
                                        TBox(4) = New CoordTool.Point3D(LP0.X - Y2, LP0.Y + Y2, LP0.Z)
                                        TBox(5) = New CoordTool.Point3D(LP1.X - Y2, LP1.Y - Y2, LP1.Z)
                                        TBox(6) = New CoordTool.Point3D(LP1.X + Y2, LP1.Y - Y2, LP1.Z)
                                        TBox(7) = New CoordTool.Point3D(LP1.X + Y2, LP1.Y + Y2, LP1.Z)
                                        TBox(8) = New CoordTool.Point3D(LP1.X - Y2, LP1.Y + Y2, LP1.Z)
                                        Dim TBox1 As CoordTool.Point3D
                                        ' Each corner is rotated with CoordTool.AxisRotate, using
                                        ' LP0, LP1 and the plan angle of the first base edge. The
                                        ' result is written to TBox1 and then stored back in the
                                        ' same slot.
                                        For t3d0 As Integer = 1 To 8
                                            TBox1 = New CoordTool.Point3D(TBox(t3d0)) '3D回転移動後の平面座標
                                            '3D回転移動
                                            CoordTool.AxisRotate(TBox(t3d0), LP0, LP1, tcenteleveldegree, TBox1)
                                            TBox(t3d0) = TBox1
                                        Next
                                    Else
                                        '指定があるとき
                                        For t3d0 As Integer = 1 To 8
                                            ' When PointNum is not -1, Points(1) to Points(8) are
                                            ' read no matter what PointNum is, so such a solid
                                            ' must supply at least eight points.
                                            TBox(t3d0) = New CoordTool.Point3D(JobData.PolygonArray(tpolygonpoint).Solids(tsolid).Points(t3d0).X, JobData.PolygonArray(tpolygonpoint).Solids(tsolid).Points(t3d0).Y, JobData.PolygonArray(tpolygonpoint).Solids(tsolid).Points(t3d0).Z)
                                        Next
                                    End If
                                    '3Dバウンディングボックスを求める
                                    For t2d0 As Integer = 1 To 4
                                        ' tp1 to tp4 are the four corners of one side face, in
                                        ' order. tp5 to tp8 are the matching corners of the
                                        ' opposite side. For face 1 (corners 1,2,6,5), corner 1
                                        ' pairs with 4, 2 with 3, 6 with 7 and 5 with 8.
                                        Dim tp1, tp2, tp3, tp4, tp5, tp6, tp7, tp8 As Integer
                                        Select Case t2d0
                                            Case 1
                                                tp1 = 1
                                                tp2 = 2
                                                tp3 = 6
                                                tp4 = 5
                                                tp5 = 4
                                                tp6 = 3
                                                tp7 = 7
                                                tp8 = 8
                                            Case 2
                                                tp1 = 2
                                                tp2 = 3
                                                tp3 = 7
                                                tp4 = 6
                                                tp5 = 1
                                                tp6 = 4
                                                tp7 = 8
                                                tp8 = 5
                                            Case 3
                                                tp1 = 3
                                                tp2 = 4
                                                tp3 = 8
                                                tp4 = 7
                                                tp5 = 2
                                                tp6 = 1
                                                tp7 = 5
                                                tp8 = 6
                                            Case 4
                                                tp1 = 4
                                                tp2 = 1
                                                tp3 = 5
                                                tp4 = 8
                                                tp5 = 3
                                                tp6 = 2
                                                tp7 = 6
                                                tp8 = 7
                                        End Select
                                        ' The box covers only the four corners of this face, so a
                                        ' crossing counts only if it lies within the face's own
                                        ' extent on every axis.
                                        ReDim Preserve tbounddarray(UBound(tbounddarray) + 1)
                                        tbounddarray(UBound(tbounddarray)) = New CoordTool.BoundingBox3D
                                        CoordTool.MinMax3D(TBox(tp1), 0, tbounddarray(UBound(tbounddarray)))
                                        CoordTool.MinMax3D(TBox(tp2), 0, tbounddarray(UBound(tbounddarray)))
                                        CoordTool.MinMax3D(TBox(tp3), 0, tbounddarray(UBound(tbounddarray)))
                                        CoordTool.MinMax3D(TBox(tp4), 0, tbounddarray(UBound(tbounddarray)))
                                        '（インデックスの面を含む平面を求める）
                                        ReDim Preserve tp3darray(UBound(tp3darray) + 1)
                                        ' The plane comes from the first three corners. The fourth
                                        ' corner only widens the box.
                                        tp3darray(UBound(tp3darray)) = New CoordTool.Plane3D(TBox(tp1), TBox(tp2), TBox(tp3))
                                        ' The stored HaiRec is tHHAI(thai), the value taken from
                                        ' connects. A swap to 2405 or 2505 needs the same HaiRec,
                                        ' so this still names the entry that was used.
                                        ReDim Preserve thaiarray(UBound(thaiarray) + 1)
                                        thaiarray(UBound(thaiarray)) = tHHAI(thai)
                                        '面取りの幅を求める
                                        ReDim Preserve tchamferwidettharray(UBound(tchamferwidettharray) + 1)
                                        ' The chamfer width is the largest of the four
                                        ' corner-to-opposite-corner distances. For example, pair
                                        ' distances of 100, 100, 120 and 100 give 120.
                                        Dim tChamferWidth As Double = 0
                                        Dim tChamferWidth1 As Double = 0
                                        tChamferWidth1 = CoordTool.PointPointDist3D(TBox(tp1), TBox(tp5))
                                        If tChamferWidth < tChamferWidth1 Then tChamferWidth = tChamferWidth1
                                        tChamferWidth1 = CoordTool.PointPointDist3D(TBox(tp2), TBox(tp6))
                                        If tChamferWidth < tChamferWidth1 Then tChamferWidth = tChamferWidth1
                                        tChamferWidth1 = CoordTool.PointPointDist3D(TBox(tp3), TBox(tp7))
                                        If tChamferWidth < tChamferWidth1 Then tChamferWidth = tChamferWidth1
                                        tChamferWidth1 = CoordTool.PointPointDist3D(TBox(tp4), TBox(tp8))
                                        If tChamferWidth < tChamferWidth1 Then tChamferWidth = tChamferWidth1
                                        tchamferwidettharray(UBound(tchamferwidettharray)) = tChamferWidth
                                    Next
                                ' The duct branch yields two candidate faces per solid, the two
                                ' opposite sides 1,2,6,5 and 4,3,7,8. Each face's width is widened
                                ' by toffset.
                                Case 2402, 2405, 2502, 2505
                                    'ダクト
                                    Dim tkBuIn As Double = 0
                                    Dim tkBuOut As Double = 0
                                    Dim tkBuInD As Double = 0
                                    Dim tkBuOutD As Double = 0
                                    ' Only the two HaiFile values named here set tkBuOutD. Each
                                    ' one also overwrites a shared FileFormat record with the
                                    ' record fetched for this HaiRec, and other code may read that
                                    ' record later.
                                    Select Case JobData.PolygonArray(tpolygonpoint).HaiFile
                                        Case ColumnNames.Β()
                                            '躯体の場合
                                            FileFormat.GirderHaiData = CalcSub.GetGGGHaiRecord(JobData.PolygonArray(tpolygonpoint).HaiRec)
                                            tkBuIn = 0 '分散度(外側--)
                                            tkBuOut = 0 '分散度(内側|)
                                            ' The offset is the mean of the record's OffsetRC.SZ
                                            ' and OffsetRC.EZ. The second branch does the same
                                            ' with the KOBT record.
                                            tkBuOutD = (FileFormat.GirderHaiData.OffsetRC.SZ + FileFormat.GirderHaiData.OffsetRC.EZ) / 2
                                        Case ColumnNames.ano()
                                            '躯体の場合
                                            FileFormat.KobHaiData = CalcSub.GetKOBTHaiRecord(JobData.PolygonArray(tpolygonpoint).HaiRec)
                                            tkBuIn = 0 '分散度(外側--)
                                            tkBuOut = 0 '分散度(内側|)
                                            tkBuOutD = (FileFormat.KobHaiData.OffsetRC.SZ + FileFormat.KobHaiData.OffsetRC.EZ) / 2
                                    End Select
                                    ' tkBuIn and tkBuOut are always 0, so toffset equals the
                                    ' absolute value of tkBuOutD, the mean of SZ and EZ. For
                                    ' example, SZ = 100 and EZ = 200 give 150. For any other
                                    ' HaiFile, toffset is 0.
                                    Dim toffset As Double '内側―+外側
                                    ' The three components are passed as the second point, and the
                                    ' origin is the first point.
                                    toffset = CoordTool.PointPointDist3D(0, 0, 0, tkBuIn, tkBuOut, tkBuOutD)
                                    'ダクトの始点終点を求める
                                    Dim TBox() As CoordTool.Point3D '3D図面の立方体(真上向きから見て左下から時計回り)
                                    ' For PointNum = -1, TBox is sized to hold eight corners
                                    ' before CalcSub.SquareBoxCorners is called, because the face
                                    ' tables below index corners 1 to 8.
                                    If JobData.PolygonArray(tpolygonpoint).Solids(tsolid).PointNum = -1 Then
                                        'ポイント数の指定がないとき
                                        ReDim TBox(8)
                                        ' Y2 is read from PointFlag and passed to
                                        ' CalcSub.SquareBoxCorners together with the two end
                                        ' points.
                                        Dim Y2 As Double = JobData.PolygonArray(tpolygonpoint).Solids(tsolid).PointFlag
                                        Dim LP0 As CoordTool.Point3D = New CoordTool.Point3D(JobData.PolygonArray(tpolygonpoint).Solids(tsolid).Points(1).X, JobData.PolygonArray(tpolygonpoint).Solids(tsolid).Points(1).Y, JobData.PolygonArray(tpolygonpoint).Solids(tsolid).Points(1).Z) '始点X,Y,Z
                                        Dim LP1 As CoordTool.Point3D = New CoordTool.Point3D(JobData.PolygonArray(tpolygonpoint).Solids(tsolid).Points(2).X, JobData.PolygonArray(tpolygonpoint).Solids(tsolid).Points(2).Y, JobData.PolygonArray(tpolygonpoint).Solids(tsolid).Points(2).Z) '終点X,Y,Z
                                        CalcSub.SquareBoxCorners(LP0, LP1, Y2, TBox)
                                    Else
                                        'ポイント数の指定があるとき
                                        ReDim TBox(JobData.PolygonArray(tpolygonpoint).Solids(tsolid).PointNum)
                                        ' When PointNum is given, TBox holds exactly PointNum
                                        ' points. The face tables reach corner 8, so a duct solid
                                        ' needs PointNum of at least 8.
                                        For t3d0 As Integer = 1 To JobData.PolygonArray(tpolygonpoint).Solids(tsolid).PointNum
                                            TBox(t3d0) = New CoordTool.Point3D(JobData.PolygonArray(tpolygonpoint).Solids(tsolid).Points(t3d0).X, JobData.PolygonArray(tpolygonpoint).Solids(tsolid).Points(t3d0).Y, JobData.PolygonArray(tpolygonpoint).Solids(tsolid).Points(t3d0).Z)
                                        Next
                                    End If '始点終点を求める
                                    '３Dバウンディングボックスを求める
                                    For t2d0 As Integer = 1 To 2
                                        ' t2dp lists the corners of the face, and t2dm lists the
                                        ' corner on the other side that each one pairs with for
                                        ' the width. Slot 0 of both arrays is unused.
                                        Dim t2dp() As Integer
                                        ReDim t2dp(4)
                                        Dim t2dm() As Integer
                                        ReDim t2dm(4)
                                        ' Pass 1 uses the same corners as face 1 of the 2302 case,
                                        ' and pass 2 uses those of face 3. This gives two parallel
                                        ' sides, each paired with the other.
                                        If t2d0 = 1 Then
                                            '左面
                                            t2dp(1) = 1
                                            t2dp(2) = 2
                                            t2dp(3) = 6
                                            t2dp(4) = 5
                                            'マイナス
                                            t2dm(1) = 4
                                            t2dm(2) = 3
                                            t2dm(3) = 7
                                            t2dm(4) = 8
                                        Else
                                            '右面
                                            t2dp(1) = 4
                                            t2dp(2) = 3
                                            t2dp(3) = 7
                                            t2dp(4) = 8
                                            'マイナス
                                            t2dm(1) = 1
                                            t2dm(2) = 2
                                            t2dm(3) = 6
                                            t2dm(4) = 5
                                        End If
                                        ' As in the 2302 case, the box is built from only the four
                                        ' corners of the current face.
                                        ReDim Preserve tbounddarray(UBound(tbounddarray) + 1)
                                        tbounddarray(UBound(tbounddarray)) = New CoordTool.BoundingBox3D
                                        For t3dp As Integer = 1 To UBound(t2dp)
                                            '素構造線の最大最小
                                            CoordTool.MinMax3D(TBox(t2dp(t3dp)), 0, tbounddarray(UBound(tbounddarray)))
                                        Next
                                        '（インデックスの面を含む平面を求める）
                                        ReDim Preserve tp3darray(UBound(tp3darray) + 1)
                                        ' The plane is built from the first three listed corners.
                                        ' The fourth corner t2dp(4) affects only the box and the
                                        ' width.
                                        tp3darray(UBound(tp3darray)) = New CoordTool.Plane3D(TBox(t2dp(1)), TBox(t2dp(2)), TBox(t2dp(3)))
                                        ReDim Preserve thaiarray(UBound(thaiarray) + 1)
                                        thaiarray(UBound(thaiarray)) = tHHAI(thai)
                                        '面取りの幅を求める
                                        ReDim Preserve tchamferwidettharray(UBound(tchamferwidettharray) + 1)
                                        Dim tChamferWidth As Double = 0
                                        Dim tChamferWidth1 As Double = 0
                                        ' For example, pair distances of 80, 80, 90 and 80 with a
                                        ' toffset of 150 give a stored width of 240.
                                        For t2dp0 As Integer = 1 To 4
                                            tChamferWidth1 = CoordTool.PointPointDist3D(TBox(t2dp(t2dp0)), TBox(t2dm(t2dp0)))
                                            If tChamferWidth < tChamferWidth1 Then tChamferWidth = tChamferWidth1
                                        Next
                                        ' The duct width also includes toffset.
                                        tchamferwidettharray(UBound(tchamferwidettharray)) = tChamferWidth + toffset
                                    Next
                                ' The toroidal branch has no PointNum = -1 path. It always copies
                                ' Points(1) to Points(PointNum) and splits them into two halves.
                                Case 2602, 2702
                                    'トロイダル ドーナツ
                                    Dim TBox() As CoordTool.Point3D
                                    ReDim TBox(JobData.PolygonArray(tpolygonpoint).Solids(tsolid).PointNum)
                                    For t3d0 As Integer = 1 To JobData.PolygonArray(tpolygonpoint).Solids(tsolid).PointNum
                                        TBox(t3d0) = New CoordTool.Point3D(JobData.PolygonArray(tpolygonpoint).Solids(tsolid).Points(t3d0).X, JobData.PolygonArray(tpolygonpoint).Solids(tsolid).Points(t3d0).Y, JobData.PolygonArray(tpolygonpoint).Solids(tsolid).Points(t3d0).Z)
                                    Next
                                    '３Dバウンディングボックスを求める
                                    For t2d0 As Integer = 1 To 2
                                        ' Integer division splits the points into two halves, and
                                        ' point i is paired with point i + half. With PointNum =
                                        ' 10, point 3 pairs with point 8. An odd count leaves the
                                        ' last point out. The plane needs three points per half,
                                        ' so PointNum must be at least 6.
                                        Dim thalfnum As Integer = JobData.PolygonArray(tpolygonpoint).Solids(tsolid).PointNum \ 2
                                        ' t2dp and t2dm are sized to the half count. Slot 0 is
                                        ' unused, and slots 1 to thalfnum map a point in one half
                                        ' to its partner in the other.
                                        Dim t2dp() As Integer
                                        ReDim t2dp(thalfnum)
                                        Dim t2dm() As Integer
                                        ReDim t2dm(thalfnum)
                                        Dim tChamferWidth As Double
                                        ' Pass 1 takes the first half as the face, paired with the
                                        ' second half. Pass 2 swaps the roles, so both halves get
                                        ' the same set of pair distances.
                                        If t2d0 = 1 Then
                                            '前半の面
                                            For t2dp0 As Integer = 1 To thalfnum
                                                t2dp(t2dp0) = t2dp0
                                                t2dm(t2dp0) = t2dp0 + thalfnum
                                            Next
                                        Else
                                            '後半の面
                                            For t2dp0 As Integer = 1 To thalfnum
                                                t2dp(t2dp0) = t2dp0 + thalfnum
                                                t2dm(t2dp0) = t2dp0
                                            Next
                                        End If
                                        ' The box spans only the points of the current half, and
                                        ' the chamfer width uses every pair in that half.
                                        ReDim Preserve tbounddarray(UBound(tbounddarray) + 1)
                                        tbounddarray(UBound(tbounddarray)) = New CoordTool.BoundingBox3D
                                        For t3dp As Integer = 1 To UBound(t2dp)
                                            CoordTool.MinMax3D(TBox(t2dp(t3dp)), 0, tbounddarray(UBound(tbounddarray)))
                                        Next
                                        '（インデックスの面を含む平面を求める）
                                        ReDim Preserve tp3darray(UBound(tp3darray) + 1)
                                        ' Each half uses its first three points as the plane.
                                        tp3darray(UBound(tp3darray)) = New CoordTool.Plane3D(TBox(t2dp(1)), TBox(t2dp(2)), TBox(t2dp(3)))
                                        ReDim Preserve thaiarray(UBound(thaiarray) + 1)
                                        thaiarray(UBound(thaiarray)) = tHHAI(thai)
                                        '面取りの幅を求める
                                        ReDim Preserve tchamferwidettharray(UBound(tchamferwidettharray) + 1)
                                        ' tChamferWidth is declared outside the If but inside the
                                        ' pass loop, and it is reset here before each pass takes
                                        ' its maximum.
                                        tChamferWidth = 0
                                        For t2dp0 As Integer = 1 To UBound(t2dp)
                                            Dim tChamferWidth1 As Double = CoordTool.PointPointDist3D(TBox(t2dp(t2dp0)), TBox(t2dm(t2dp0)))
                                            If tChamferWidth < tChamferWidth1 Then tChamferWidth = tChamferWidth1
                                        Next
                                        tchamferwidettharray(UBound(tchamferwidettharray)) = tChamferWidth
                                    Next
                                ' Any other LineID, including an entry that none of the cases
                                ' above handle, adds no face and leaves the four parallel arrays
                                ' unchanged.
                                Case Else
                            End Select
                        End If
                    Next
                Next
                '鉛直線を含む一番近い面を求める
                For tpolygon3d0 As Integer = 1 To UBound(tp3darray)
                    '壁芯ポイントが面のバウンディングボックスの中にあるか
                    Dim tcrosspoint3d As New CoordTool.Point3D
                    '鉛直線と面の交点を求める
                    If CoordTool.CalcCrossLinePlane(tnpoint, vsector, tp3darray(tpolygon3d0), tcrosspoint3d) <> -1 Then
                        ' For example, with a box spanning X from 0 to 100, a crossing at X = 100
                        ' passes, and a crossing at X = 100.001 fails, however close the other
                        ' axes are.
                        If tbounddarray(tpolygon3d0).Xmin <= tcrosspoint3d.X And tcrosspoint3d.X <= tbounddarray(tpolygon3d0).Xmax AndAlso _
                        tbounddarray(tpolygon3d0).Ymin <= tcrosspoint3d.Y And tcrosspoint3d.Y <= tbounddarray(tpolygon3d0).Ymax AndAlso _
                        tbounddarray(tpolygon3d0).Zmin <= tcrosspoint3d.Z And tcrosspoint3d.Z <= tbounddarray(tpolygon3d0).Zmax Then
                            '面取幅の中心と壁芯ポイントの距離を求める
                            Dim d2w As Double = 0
                            ' d2w is the distance from the midpoint to the crossing, and only the
                            ' chamfer-width test uses it.
                            d2w = CoordTool.PointPointDist3D(tnpoint, tcrosspoint3d)
                            ' A face is a candidate only if the line through the midpoint and the
                            ' vertical point meets its plane, and the crossing lies inside the
                            ' face's box, with inclusive bounds. The crossing must also be no
                            ' farther from the midpoint than CalcSub.Tolerance plus that face's chamfer
                            ' width.
                            If d2w <= CalcSub.Tolerance + tchamferwidettharray(tpolygon3d0) Then
                                ' d3w is the distance from the OutwardPoint result to the
                                ' crossing. It ranks faces that pass the width test, so a smaller
                                ' d3w wins.
                                Dim d3w As Double = 0
                                d3w = CoordTool.PointPointDist3D(vsector, tcrosspoint3d)
                                ' Candidates are ranked by their distance from the vertical point,
                                ' not from the midpoint. The strict comparison keeps the earlier
                                ' candidate on a tie, so the order of connects decides ties.
                                If tDist > d3w Then
                                    ' These four values and the return value are replaced
                                    ' together. Once the loop ends, they all describe the same
                                    ' winning face.
                                    tDist = d3w
                                    tbesthai = thaiarray(tpolygon3d0)
                                    tbestpolyplane = tp3darray(tpolygon3d0).Clone()
                                    tbestpolychamferwidth = tchamferwidettharray(tpolygon3d0)
                                    ' The returned value is the distance from the midpoint to the
                                    ' crossing. This is not the d3w used for ranking, so the
                                    ' returned distance need not be the smallest one among the
                                    ' candidates.
                                    FindNearestPlaneDistance = CoordTool.PointPointDist3D(tnpoint, tcrosspoint3d)
                                End If
                            End If
                        End If
                    End If
                Next
                ' tbesthai = 0 is the "nothing found" marker, so a HaiRec of 0 would be treated as
                ' no match. The two ByRef arrays grow in step and must already be dimensioned,
                ' because UBound on Nothing throws.
                If tbesthai > 0 Then
                    '点aを含む平面の選択
                    ReDim Preserve planeHaiRecs(UBound(planeHaiRecs) + 1)
                    ' One HaiRec and one pointIndex are appended per successful call. The two
                    ' arrays therefore stay the same length only if nothing else appends to just
                    ' one of them.
                    planeHaiRecs(UBound(planeHaiRecs)) = tbesthai
                    ReDim Preserve planePointIndexes(UBound(planePointIndexes) + 1)
                    planePointIndexes(UBound(planePointIndexes)) = pointIndex
                    '面取りルールに基づき頂点の移動(面取り幅の中にポイントが入っている場合)
                    Dim listM As Integer = pointIndex - 1
                    ' listM is pointIndex - 1 and has no wrap, so pointIndex must be at least 1.
                    ' listP, listMM and listPP wrap using basePoints.Count.
                    Dim listP As Integer = listM + 1
                    ' For example, with four base points and pointIndex = 4, this gives listM 3,
                    ' listP 0, listMM 2 and listPP 1. With pointIndex = 1, it gives listM 0, listP
                    ' 1, listMM 3 and listPP 2.
                    If listP > basePoints.Count - 1 Then listP = 0
                    Dim listMM As Integer = listM - 1
                    If listMM < 0 Then listMM = basePoints.Count - 1
                    Dim listPP As Integer = listP + 1
                    If listPP > basePoints.Count - 1 Then listPP = 0
                    ' The wrapped indexes come from basePoints.Count but are used on outPoints, so
                    ' outPoints must have at least as many entries as basePoints.
                    Dim pm As New CoordTool.Point3D(outPoints(listM)) 'pの前のポイント
                    Dim pp As New CoordTool.Point3D(outPoints(listP)) 'pの次のポイント
                    Dim ppp As New CoordTool.Point3D(outPoints(listPP)) 'pのひとつ飛びのポイント
                    Dim pmm As New CoordTool.Point3D(outPoints(listMM)) 'pのひとつ飛びのポイント
                    ' pm2 and pp2 receive the crossings of the lines pmm–pm and pp–ppp with the
                    ' winning plane, and they are used only when that crossing is close enough.
                    Dim pm2 As New CoordTool.Point3D 'pmの面との交点
                    Dim pp2 As New CoordTool.Point3D 'ppの面との交点
                    '前と後ろのポイントのなす角が30°未満のとき
                    If CoordTool.VectorVectorDegree3D( _
                    pm.X - pmm.X, pm.Y - pmm.Y, pm.Z - pmm.Z, pp.X - pm.X, pp.Y - pm.Y, pp.Z - pm.Z, 0.0001) < 30 Then
                        '同一面状のポイントの場合
                        'ポイントの壁芯ポイントを含む平面への射影
                        CoordTool.CalcMove3D(pm, tnpoint, vsector, CalcSub.Tolerance, pmm)
                    End If
                    ' This is the same straight-run test for pp, using ppp as the next point.
                    If CoordTool.VectorVectorDegree3D( _
                    pp.X - pm.X, pp.Y - pm.Y, pp.Z - pm.Z, ppp.X - pp.X, ppp.Y - pp.Y, ppp.Z - pp.Z, 0.0001) < 30 Then
                        '同一面状のポイントの場合
                        'ポイントの壁芯ポイントを含む平面への射影
                        CoordTool.CalcMove3D(pp, tnpoint, vsector, CalcSub.Tolerance, ppp)
                    End If
                    '前後ポイントの平面との交点
                    If CoordTool.CalcCrossLinePlane(pm, pmm, tbestpolyplane, pm2) <> -1 AndAlso Math.Abs(pm.X - pm2.X) + Math.Abs(pm.Y - pm2.Y) + Math.Abs(pm.Z - pm2.Z) < CalcSub.Tolerance + tbestpolychamferwidth Then
                        ' The closeness test uses the sum of the absolute X, Y and Z differences
                        ' with a strict <. For example, pm = (0,0,0) and pm2 = (3,4,0) give 7,
                        ' which a width of 10 accepts.
                        outPoints(listM) = New CoordTool.Point3D(pm2)
                    End If
                    ' Both tests use pm and pp as they were read before either write, so moving
                    ' outPoints(listM) does not affect the test for listP.
                    If CoordTool.CalcCrossLinePlane(pp, ppp, tbestpolyplane, pp2) <> -1 AndAlso Math.Abs(pp.X - pp2.X) + Math.Abs(pp.Y - pp2.Y) + Math.Abs(pp.Z - pp2.Z) < CalcSub.Tolerance + tbestpolychamferwidth Then
                        outPoints(listP) = New CoordTool.Point3D(pp2)
                    End If
                End If
            End If
        End If
    End Function
#End Region

End Class
End Namespace
