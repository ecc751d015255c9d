' Builds, from one outline of points, a section solid, an optional wall solid offset by side
' thicknesses, and one solid per opening, and returns them through ByRef structures.
' TryBuildPolygon sets the start and end of the run, a normal and a local frame from the first
' three points. It then passes shared working arrays through FillSectionLayers, ApplyMoveLayers
' and other helpers before copying the results out. FillSectionLayers calls OffsetPointsAlongX or
' OffsetPointsAlongY for each grid column to place a left and a right corner. ApplyMoveLayers
' copies the non-empty layers and shifts one half of each layer by a side thickness. Layer arrays
' hold a point count in column 0 and coordinates from column 1, and each rejected polygon index is
' appended to the shared _failedIndices list.
Imports GarroLor
Imports System.Math

Namespace Global.Queries
Partial Class PolygonBuilder
    ''' <summary>
    ''' Returns False when HasDeviatedPoint rejects the first section pass, appending polygonIndex
    ''' to _failedIndices and leaving the ByRef outputs unassigned; otherwise it fills sectionData,
    ''' wallData and structureData and returns True. points needs at least three entries because
    ''' points(2) feeds the local frame, and structureData must already reach index structCount
    ''' because its elements are written before it is resized.
    ''' </summary>
    Private Shared Function TryBuildPolygon(ByVal polygonIndex As Integer, ByVal startFloor As Integer, ByVal endFloor As Integer, ByVal nodes() As Poly3D.PolyNodeClass, ByVal keiNodes() As FileFormat.KEINODExStructure, ByVal points() As CoordTool.Point3D, ByRef sectionData As FileFormat.Polygon3DArrayxStructure, ByRef wallData As FileFormat.Polygon3DArrayxStructure, ByRef structureData() As FileFormat.Polygon3DArrayxStructure) As Boolean
        '真坑モード
        '開始断面必要データZ/B
        '水路許容誤差1mm
        Dim startPoint As New CoordTool.Point3D
        Dim endPoint As New CoordTool.Point3D
        ' startPoint is a separate Point3D holding the coordinates of points(0), and endPoint is
        ' filled by FindFarthestPlaneIntersection from the first edge and the whole outline.
        startPoint.x = points(0).x
        startPoint.y = points(0).y
        startPoint.z = points(0).z
        FindFarthestPlaneIntersection(points(0), points(1), points, endPoint)
        Dim sectionCount As Integer = 1
        '壁
        Dim openCount As Integer
        '側面
        Dim sideCount As Integer
        '床面
        Dim floorCount As Integer
        '縦面
        Dim lengthCount As Integer
        ' Each profile point after the first gives a left and a right corner, so a profile of 4
        ' points gives sideCount 6; openCount, the opening count minus one, becomes the number of
        ' structure outputs.
        sideCount = (FileFormat.CrossWebHaiData.Point.Count - 1) * 2
        openCount = FileFormat.CrossWebHaiData.Open.Count - 1
        floorCount = 0
        ' floorCount starts at 0 because FillSectionLayers adds one per layer, and the bounds
        ' below are only starting sizes, since FillSectionLayers re-dimensions the section arrays.
        lengthCount = sideCount
        Dim sectX(sectionCount, lengthCount) As Double
        Dim sectY(sectionCount, lengthCount) As Double
        Dim sectZ(sectionCount, lengthCount) As Double
        '壁
        Dim wallCount As Integer
        '縦面
        Dim wallLength As Integer
        ' wallCount stays 0 when ApplyMoveLayers exits early with both side thicknesses at zero,
        ' which later yields no wall solids.
        wallCount = 0
        wallLength = sideCount
        Dim wallX(wallCount, wallLength) As Double
        Dim wallY(wallCount, wallLength) As Double
        Dim wallZ(wallCount, wallLength) As Double
        '地形・構造物情報
        Dim structCount As Integer
        ' Each structure row keeps column 0 for metadata and up to 8 points after it; column 0 of
        ' structX is read back as the point count and column 0 of structY as PointFlag.
        Dim structLength As Integer = 8
        structCount = openCount
        Dim structX(structCount, structLength) As Double
        Dim structY(structCount, structLength) As Double
        Dim structZ(structCount, structLength) As Double
        Dim structNames(structCount) As String
        Dim structRecs(structCount) As Integer
        Dim structGuids(structCount) As String
        Dim connectEnd() As Integer
        Dim connectStart() As Integer
        Dim uvnMatrix(3, 4) As Double
        Dim invMatrix(3, 4) As Double
        Dim distances() As Double
        Dim offsetPoints() As CoordTool.Point3D
        Dim outlineA() As CoordTool.Point3D
        Dim outlineB() As CoordTool.Point3D
        Dim dirFlag As Integer = 0
        Dim angle As Double
        ' angle is the plan direction from start to end in degrees; dirFlag becomes 1 only inside
        ' the two ranges below, e.g. 100 or 270 gives 1 while 30, 180 or exactly 45 gives 0.
        angle = CoordTool.PointPointDegree360(startPoint.x, startPoint.y, endPoint.x, endPoint.y)
        If 45 < angle And angle < 135 Then
            'Y方向ズレ
            dirFlag = 1
        End If
        If 225 < angle And angle < 315 Then
            'Y方向ズレ
            dirFlag = 1
        End If
        Dim normal As New CoordTool.Vector3D
        'データセット
        Dim vecA As CoordTool.Point3D
        Dim vecB As CoordTool.Point3D
        vecA = New CoordTool.Point3D
        vecB = New CoordTool.Point3D
        ' normal is the cross product of the vectors built from points(1) with points(0) and with
        ' the last point, so it depends on the order of the outline points.
        CoordTool.KeiVec(points(1), points(0), vecA)
        CoordTool.KeiVec(points(1), points(UBound(points)), vecB)
        CoordTool.KeiGaiseki(New CoordTool.Vector3D(vecA.x, vecA.y, vecA.z), New CoordTool.Vector3D(vecB.x, vecB.y, vecB.z), normal)
        'ローカル座標系（原点からの法線座標系）
        Dim p1x, p1y, p1z, p2x, p2y, p2z, p0x, p0y, p0z As Double
        p1x = points(1).x
        p1y = points(1).y
        p1z = points(1).z
        p2x = points(2).x
        p2y = points(2).y
        p2z = points(2).z
        p0x = points(0).x
        p0y = points(0).y
        p0z = points(0).z
        ' The frame uses points(0) as origin and the offsets p1-p0 and p2-p0 as directions; the
        ' matrix and its inverse are always handed on together so helpers can move between local
        ' and world coordinates.
        CoordTool.CalcUVNMatrix(p1x - p0x, p1y - p0y, p1z - p0z, p2x - p0x, p2y - p0y, p2z - p0z, p0x, p0y, p0z, uvnMatrix)
        CoordTool.InverseMatrix(uvnMatrix, invMatrix)
        ' Both connection arrays start with only slot 0; FindIntersectionDistance receives them,
        ' and the output Connect lists read entries from 1 up to their upper bound.
        ReDim connectEnd(0)
        ReDim connectStart(0)
        ReDim distances(0 To points.Count - 1)
        ' offsetPoints are new Point3D objects built from each input point; the edge tests and
        ' later helpers receive them, and the dummy solids at the end hold whatever those steps
        ' leave in them.
        ReDim offsetPoints(0 To points.Count - 1)
        For i As Integer = 0 To points.Count - 1
            offsetPoints(i) = New CoordTool.Point3D(points(i))
        Next
        Dim connects(0) As FileFormat.Polygon3DArrayxStructure.Polygon3DConnect
        Dim halfWidth As Double
        Dim polyIndex As Integer = 0
        ' polyIndex is the first job polygon, from 1 to PolygonMax, whose HaiRec equals the
        ' current GID; it stays 0 when none matches.
        For idx As Integer = 1 To Poly3D.PolygonMax
            If JobData.PolygonArray(idx).HaiRec = FileFormat.CrossWebHaiData.GID Then
                polyIndex = idx
                Exit For
            End If
        Next
        Dim polygon As New FileFormat.Polygon3DArrayxStructure With {.FloorStart = startFloor, .FloorEnd = endFloor}
        polygon.SolidNum = 1
        polygon.HaiRec = FileFormat.CrossWebHaiData.GID
        '箱温度面積計算のため追加-------------------------------------------------
        '箱データのダミーSOLID（０は上面・下面を指している）
        ReDim polygon.Solids(1)
        ' Solids is used from index 1, leaving slot 0 empty, and the single solid stores the
        ' outline in Points(1..PointNum), shifted by one from the 0-based points array.
        polygon.Solids(1) = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid With {.PointNum = points.Count}
        polygon.Solids(1).PointNot = True
        '-------------------------------------------------------------------------
        ReDim polygon.Solids(1).Points(polygon.Solids(1).PointNum)
        For i As Integer = 1 To polygon.Solids(1).PointNum
            polygon.Solids(1).Points(i) = New FileFormat.Polygon3DArrayxStructure.Polygon3DPoint(points(i - 1).x, points(i - 1).y, points(i - 1).z)
        Next
        ' The connections for this outline come from GetPolygonConnects with the matched polyIndex
        ' and are passed to every edge test below.
        connects = CalcSub.GetPolygonConnects(polyIndex, polygon, 0)
        For i As Integer = 0 To points.Count - 1
            Dim idxA As Integer
            Dim idxB As Integer
            idxA = i
            ' Each edge runs from point i to i+1 and the last wraps back to 0, so 4 points give
            ' edges 0-1, 1-2, 2-3 and 3-0; the edge number passed on is i+1, counting from 1.
            idxB = i + 1
            If idxB > points.Count - 1 Then
                idxB = 0
            End If
            distances(i) = FindIntersectionDistance(startFloor, endFloor, points, normal, i + 1, points(idxA), points(idxB), connects, offsetPoints, connectEnd, connectStart)
        Next
        ReDim outlineA(0 To 4)
        ReDim outlineB(0 To 4)
        '開始
        '１回目の断面マスク計算
        BuildSectionOutlines(offsetPoints, normal, uvnMatrix, invMatrix, outlineA, outlineB)
        ' Half of ATU is used for both the left and the right side, so the section is symmetric
        ' until the wall thicknesses are added.
        halfWidth = FileFormat.WebStaticData.ATU / 2
        FillSectionLayers(offsetPoints, startPoint, endPoint, dirFlag, halfWidth, halfWidth, uvnMatrix, invMatrix, floorCount, sectX, sectY, sectZ)
        If HasDeviatedPoint(floorCount, sectX, sectY, sectZ) = False Then
            ReDim Preserve _failedIndices(UBound(_failedIndices) + 1)
            _failedIndices(UBound(_failedIndices)) = polygonIndex
            TryBuildPolygon = False
            Exit Function
        End If
        '２回目
        '断面マスク計算
        ApplyMoveLayers(dirFlag, floorCount, sectX, sectY, sectZ, wallCount, wallX, wallY, wallZ, FileFormat.CrossWebHaiData.Fks.LW, FileFormat.CrossWebHaiData.Fks.RW)
        AdjustSurfacePoints(connectEnd, connectStart, offsetPoints, angle, halfWidth, halfWidth, floorCount, sectX, sectY, sectZ)
        ' The wall pass runs only when a side thickness is positive, with each half width widened
        ' by LW or RW.
        If FileFormat.CrossWebHaiData.Fks.LW > 0 OrElse FileFormat.CrossWebHaiData.Fks.RW > 0 Then
            '壁外部計算（構造物一括描画の開始断面算出用）
            AdjustSurfacePoints(connectEnd, connectStart, offsetPoints, angle, halfWidth + FileFormat.CrossWebHaiData.Fks.RW, halfWidth + FileFormat.CrossWebHaiData.Fks.LW, wallCount, wallX, wallY, wallZ)
        End If
        BuildPanelGeometry(normal, halfWidth + FileFormat.CrossWebHaiData.Fks.LW, halfWidth + FileFormat.CrossWebHaiData.Fks.RW, uvnMatrix, invMatrix, offsetPoints, outlineA, outlineB, structCount, structX, structY, structZ, structNames, structRecs, structGuids)
        '出力 
        sectionData.SinSx = startPoint.x
        sectionData.SinSy = startPoint.y
        sectionData.SinSz = startPoint.z
        sectionData.SinEx = endPoint.x
        sectionData.SinEy = endPoint.y
        sectionData.SinEz = endPoint.z
        '記録データのための出力
        '実データの個数を読み込む
        sectionData.SolidNum = UBound(sectX)
        ReDim sectionData.Solids(sectionData.SolidNum)
        For i As Integer = 1 To sectionData.SolidNum
            sectionData.Solids(i) = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid With {.PointNum = sectX(i, 0)}
            sectionData.Solids(i).PointFlag = 0
            sectionData.Solids(i).PointNot = False
            ReDim sectionData.Solids(i).Points(sectionData.Solids(i).PointNum)
            For j As Integer = 1 To sectionData.Solids(i).PointNum
                sectionData.Solids(i).Points(j) = New FileFormat.Polygon3DArrayxStructure.Polygon3DPoint With {.x = sectX(i, j), .y = sectY(i, j), .z = sectZ(i, j)}
            Next
        Next
        'ダミー断面作成
        If sectionData.SolidNum <> 0 Then
            sectionData.SolidNum += 1
            ReDim Preserve sectionData.Solids(sectionData.SolidNum)
            sectionData.Solids(sectionData.SolidNum) = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid With {.PointNum = offsetPoints.Count}
            sectionData.Solids(sectionData.SolidNum).PointFlag = 0
            '８回目 
            sectionData.Solids(sectionData.SolidNum).PointNot = True
            ReDim sectionData.Solids(sectionData.SolidNum).Points(offsetPoints.Count)
            For k As Integer = 1 To offsetPoints.Count
                sectionData.Solids(sectionData.SolidNum).Points(k) = New FileFormat.Polygon3DArrayxStructure.Polygon3DPoint With {.x = offsetPoints(k - 1).x, .y = offsetPoints(k - 1).y, .z = offsetPoints(k - 1).z}
            Next
        End If
        ' Connect slot 0 is left unset; pairs from index 1 match the entries of connectStart and
        ' connectEnd at the same index.
        ReDim sectionData.Connect(UBound(connectEnd))
        For i As Integer = 1 To UBound(connectEnd)
            sectionData.Connect(i) = New FileFormat.Polygon3DArrayxStructure.Polygon3DConnect(connectStart(i), connectEnd(i))
        Next
        '出力 
        wallData.SinSx = startPoint.x
        wallData.SinSy = startPoint.y
        wallData.SinSz = startPoint.z
        wallData.SinEx = endPoint.x
        wallData.SinEy = endPoint.y
        wallData.SinEz = endPoint.z
        '記録データのための出力
        '実データの個数を読み込む
        wallData.SolidNum = wallCount
        ReDim wallData.Solids(wallData.SolidNum)
        For i As Integer = 1 To wallData.SolidNum
            wallData.Solids(i) = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid With {.PointNum = wallX(i, 0)}
            wallData.Solids(i).PointFlag = 0
            wallData.Solids(i).PointNot = False
            ReDim wallData.Solids(i).Points(wallData.Solids(i).PointNum)
            For j As Integer = 1 To wallData.Solids(i).PointNum
                wallData.Solids(i).Points(j) = New FileFormat.Polygon3DArrayxStructure.Polygon3DPoint With {.x = wallX(i, j), .y = wallY(i, j), .z = wallZ(i, j)}
            Next
        Next
        'ダミー断面作成
        If wallData.SolidNum <> 0 Then
            wallData.SolidNum += 1
            ReDim Preserve wallData.Solids(wallData.SolidNum)
            wallData.Solids(wallData.SolidNum) = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid With {.PointNum = offsetPoints.Count}
            wallData.Solids(wallData.SolidNum).PointFlag = 0
            '８回目 
            wallData.Solids(wallData.SolidNum).PointNot = True
            ReDim wallData.Solids(wallData.SolidNum).Points(offsetPoints.Count)
            For k As Integer = 1 To offsetPoints.Count
                wallData.Solids(wallData.SolidNum).Points(k) = New FileFormat.Polygon3DArrayxStructure.Polygon3DPoint With {.x = offsetPoints(k - 1).x, .y = offsetPoints(k - 1).y, .z = offsetPoints(k - 1).z}
            Next
        End If
        ReDim wallData.Connect(UBound(connectEnd))
        For i As Integer = 1 To UBound(connectEnd)
            wallData.Connect(i) = New FileFormat.Polygon3DArrayxStructure.Polygon3DConnect(connectStart(i), connectEnd(i))
        Next
        ' Each structure gets exactly one solid whose point count and flag come from column 0 of
        ' structX and structY for that structure.
        For i As Integer = 1 To structCount
            '出力 
            structureData(i).SinSx = startPoint.x
            structureData(i).SinSy = startPoint.y
            structureData(i).SinSz = startPoint.z
            structureData(i).SinEx = endPoint.x
            structureData(i).SinEy = endPoint.y
            structureData(i).SinEz = endPoint.z
            structureData(i).SolidNum = 1
            structureData(i).FgoName = structNames(i)
            structureData(i).HaiRec = structRecs(i)
            structureData(i).GUID = structGuids(i)
            ReDim structureData(i).Solids(structureData(i).SolidNum)
            For j As Integer = 1 To structureData(i).SolidNum
                structureData(i).Solids(j) = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid
                structureData(i).Solids(j).PointNum = structX(i, 0)
                structureData(i).Solids(j).PointFlag = structY(i, 0)
                structureData(i).Solids(j).PointNot = False
                ReDim structureData(i).Solids(j).Points(structureData(i).Solids(j).PointNum)
                For k As Integer = 1 To structureData(i).Solids(j).PointNum
                    structureData(i).Solids(j).Points(k) = New FileFormat.Polygon3DArrayxStructure.Polygon3DPoint With {.x = structX(i, k), .y = structY(i, k), .z = structZ(i, k)}
                Next
            Next
        Next
        ' Resizing after the loop keeps entries 0 to structCount and drops any beyond; it cannot
        ' help a smaller array, since the loop above already indexed up to structCount.
        ReDim Preserve structureData(structCount)
        TryBuildPolygon = True
    End Function
    '旧
    '断面マスク
    Private Shared Sub FillSectionLayers(ByVal points() As CoordTool.Point3D, ByVal startPoint As CoordTool.Point3D, ByVal endPoint As CoordTool.Point3D, ByVal dirFlag As Integer, ByVal leftWidth As Double, ByVal rightWidth As Double, ByVal uvnMatrix(,) As Double, ByVal invMatrix(,) As Double, ByRef layerCount As Integer, ByRef layerX(,) As Double, ByRef layerY(,) As Double, ByRef layerZ(,) As Double, Optional ByVal flagValue As Integer = 0)
        ' BuildObservationGrid fills the grid and MoveFlaggedPoints adjusts it; each grid row then
        ' becomes one layer of left and right corners.
        Dim grid(,) As CoordTool.Point3D
        ReDim grid(0, 0)
        BuildObservationGrid(points, uvnMatrix, invMatrix, grid, layerX, layerY, layerZ)
        '表面の数
        MoveFlaggedPoints(grid, layerX, layerY, layerZ)
        Dim rowCount As Integer
        rowCount = UBound(grid)
        Dim colCount As Integer
        ' Each grid column gives two corners, so a column bound of 3 leaves room for 6 corners per
        ' layer.
        colCount = UBound(grid, 2) * 2 '0～左側面～前面～右側面
        ' This ReDim discards whatever the two calls above wrote into the layer arrays; layerCount
        ' is not reset, so it must be 0 on entry or rows past rowCount would fall outside the
        ' array.
        ReDim layerX(rowCount, colCount)
        ReDim layerY(rowCount, colCount)
        ReDim layerZ(rowCount, colCount)
        Dim row As Integer
        Dim cornerCount As Integer
        Dim col As Integer
        For row = 1 To rowCount
            ' Column 0 of a grid row carries its point count in x, and doubling it gives the
            ' corner count: 3 points give 6 corners, and 0 gives an empty layer that is still
            ' counted.
            cornerCount = CInt(grid(row, 0).x * 2) '左側面～前面～右側面
            Dim corners(cornerCount - 1) As CoordTool.Point3D
            For i As Integer = 0 To cornerCount - 1
                corners(i) = New CoordTool.Point3D
            Next
            '奥行きマスクを見て後で座標を決定（始点・終点を結ぶ剣先から３次元状に放出）
            If dirFlag = 0 Then
                For col = 1 To CInt(grid(row, 0).x)
                    OffsetPointsAlongX(row, col, grid, leftWidth, rightWidth, startPoint, endPoint, corners)
                Next
            Else
                For col = 1 To CInt(grid(row, 0).x)
                    OffsetPointsAlongY(row, col, grid, leftWidth, rightWidth, startPoint, endPoint, corners)
                Next
            End If
            '全ての要素を左側の剣先を奇数、右側の剣先を偶数で求めたのち一致する奥行きを探す
            'また剣先に入っている情報に始点・終点、その間にあるか？も含まれているので使用し、求まった奥行きから剣先を決定する
            layerCount = layerCount + 1
            '穴数、幅、高さは同じ
            layerX(layerCount, 0) = cornerCount
            If flagValue > 0 Then layerY(layerCount, 0) = flagValue
            For i As Integer = 1 To cornerCount
                '座標の入れ替え
                layerX(layerCount, i) = corners(i - 1).x
                layerY(layerCount, i) = corners(i - 1).y
                layerZ(layerCount, i) = corners(i - 1).z
            Next
        Next
    End Sub
    Private Shared Sub OffsetPointsAlongX(ByVal row As Integer, ByVal col As Integer, ByVal grid(,) As CoordTool.Point3D, ByVal leftWidth As Double, ByVal rightWidth As Double, ByVal startPoint As CoordTool.Point3D, ByVal endPoint As CoordTool.Point3D, ByRef corners() As CoordTool.Point3D)
        'Ａ面をＢ面基準で伸縮したあとのＡ面座標を返す
        '例えば正面はもとから３次元上で座標がとれて、それは奥行マスクの角である
        '左側面は奥行・剣先（端１・端２も含まれて、高さとあわせて求まる）
        '右側面は左側と同様に求まる
        Dim axisN As New CoordTool.Vector3D
        Dim axisU As New CoordTool.Vector3D
        Dim axisV As New CoordTool.Vector3D
        ' The axes N, U and V come from the line from startPoint to endPoint; corner placement
        ' below uses U as its first direction and V as its second.
        CalcSub.MemberAxes(startPoint, endPoint, axisN, axisU, axisV)
        Dim ends(3) As CoordTool.Point3D
        ' ends(0) and ends(1) are the start and end points, and ends(2) and ends(3) begin as
        ' copies that CalcMove3D then moves by zero along U and V.
        For i As Integer = 0 To 1
            If i = 0 Then ends(i) = New CoordTool.Point3D(startPoint)
            If i = 1 Then ends(i) = New CoordTool.Point3D(endPoint)
            ends(i + 2) = New CoordTool.Point3D(ends(i))
        Next
        CalcSub.CalcMove3D(startPoint.x, startPoint.y, startPoint.z, 0, 0, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, ends(2).x, ends(2).y, ends(2).z)
        CalcSub.CalcMove3D(endPoint.x, endPoint.y, endPoint.z, 0, 0, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, ends(3).x, ends(3).y, ends(3).z)
        Dim crossX1 As Double
        Dim crossY1 As Double
        Dim crossZ1 As Double
        Dim crossX2 As Double
        Dim crossY2 As Double
        Dim crossZ2 As Double
        ' The coefficients (1, 0, 0, -x) describe the plane x equal to the x of ends(0) or
        ' ends(1), which is intersected with the line through ends(2) and ends(3).
        CoordTool.CalcCrossLinePlane(ends(2).x, ends(2).y, ends(2).z, ends(3).x, ends(3).y, ends(3).z, 1, 0, 0, -ends(0).x, crossX1, crossY1, crossZ1)
        CoordTool.CalcCrossLinePlane(ends(2).x, ends(2).y, ends(2).z, ends(3).x, ends(3).y, ends(3).z, 1, 0, 0, -ends(1).x, crossX2, crossY2, crossZ2)
        ends(2).x = crossX1
        ends(2).y = crossY1
        ends(2).z = crossZ1
        ends(3).x = crossX2
        ends(3).y = crossY2
        ends(3).z = crossZ2
        '伸縮後の座標の決定
        Dim firstIdx As Integer
        Dim secondIdx As Integer
        ' For col 2 in a row of 3 points, the left corner goes to index 1 and the right to index
        ' 4, so left corners fill the first half in column order and right corners the second.
        firstIdx = col - 1
        secondIdx = col + CInt(grid(row, 0).x) - 1
        ' The left corner is the grid point offset by -leftWidth with axisU, and the right by
        ' +rightWidth, both with zero along axisV.
        CalcSub.CalcMove3D(grid(row, col).x, grid(row, col).y, grid(row, col).z, -leftWidth, 0, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(firstIdx).x, corners(firstIdx).y, corners(firstIdx).z)
        CalcSub.CalcMove3D(grid(row, col).x, grid(row, col).y, grid(row, col).z, rightWidth, 0, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(secondIdx).x, corners(secondIdx).y, corners(secondIdx).z)
    End Sub
    '奥行・剣先
    Private Shared Sub OffsetPointsAlongY(ByVal row As Integer, ByVal col As Integer, ByVal grid(,) As CoordTool.Point3D, ByVal leftWidth As Double, ByVal rightWidth As Double, ByVal startPoint As CoordTool.Point3D, ByVal endPoint As CoordTool.Point3D, ByRef corners() As CoordTool.Point3D)
        'Ａ面をＢ面基準で伸縮したあとのＡ面座標を返す
        '例えば正面はもとから３次元上で座標がとれて、それは奥行マスクの角である
        '左側面は奥行・剣先（端１・端２も含まれて、高さとあわせて求まる）
        '右側面は左側と同様に求まる
        Dim axisN As New CoordTool.Vector3D
        Dim axisU As New CoordTool.Vector3D
        Dim axisV As New CoordTool.Vector3D
        ' Same steps as OffsetPointsAlongX, with axisN in place of axisU and planes of constant y,
        ' coefficients (0, 1, 0, -y).
        CalcSub.MemberAxes(startPoint, endPoint, axisN, axisU, axisV)
        Dim ends(3) As CoordTool.Point3D
        For i As Integer = 0 To 1
            If i = 0 Then ends(i) = New CoordTool.Point3D(startPoint)
            If i = 1 Then ends(i) = New CoordTool.Point3D(endPoint)
            ends(i + 2) = New CoordTool.Point3D(ends(i))
        Next
        CalcSub.CalcMove3D(startPoint.x, startPoint.y, startPoint.z, 0, 0, axisN.x, axisN.y, axisN.z, axisV.x, axisV.y, axisV.z, ends(2).x, ends(2).y, ends(2).z)
        CalcSub.CalcMove3D(endPoint.x, endPoint.y, endPoint.z, 0, 0, axisN.x, axisN.y, axisN.z, axisV.x, axisV.y, axisV.z, ends(3).x, ends(3).y, ends(3).z)
        Dim crossX1 As Double
        Dim crossY1 As Double
        Dim crossZ1 As Double
        Dim crossX2 As Double
        Dim crossY2 As Double
        Dim crossZ2 As Double
        CoordTool.CalcCrossLinePlane(ends(2).x, ends(2).y, ends(2).z, ends(3).x, ends(3).y, ends(3).z, 0, 1, 0, -ends(0).y, crossX1, crossY1, crossZ1)
        CoordTool.CalcCrossLinePlane(ends(2).x, ends(2).y, ends(2).z, ends(3).x, ends(3).y, ends(3).z, 0, 1, 0, -ends(1).y, crossX2, crossY2, crossZ2)
        ends(2).x = crossX1
        ends(2).y = crossY1
        ends(2).z = crossZ1
        ends(3).x = crossX2
        ends(3).y = crossY2
        ends(3).z = crossZ2
        '伸縮後の座標の決定
        Dim firstIdx As Integer
        Dim secondIdx As Integer
        firstIdx = col - 1
        ' Same index layout as the X version: left corner at col-1, right corner at col+n-1.
        secondIdx = col + CInt(grid(row, 0).x) - 1
        CalcSub.CalcMove3D(grid(row, col).x, grid(row, col).y, grid(row, col).z, -leftWidth, 0, axisN.x, axisN.y, axisN.z, axisV.x, axisV.y, axisV.z, corners(firstIdx).x, corners(firstIdx).y, corners(firstIdx).z)
        CalcSub.CalcMove3D(grid(row, col).x, grid(row, col).y, grid(row, col).z, rightWidth, 0, axisN.x, axisN.y, axisN.z, axisV.x, axisV.y, axisV.z, corners(secondIdx).x, corners(secondIdx).y, corners(secondIdx).z)
    End Sub
    ''' <summary>
    ''' Copies each source layer with a positive count into the out arrays and shifts one half of
    ''' its corners by a side thickness; rows with count 0 are skipped, so outCount can end below
    ''' layerCount.
    ''' </summary>
    Private Shared Sub ApplyMoveLayers(ByVal dirFlag As Integer, ByVal layerCount As Integer, ByVal srcX(,) As Double, ByVal srcY(,) As Double, ByVal srcZ(,) As Double, ByRef outCount As Integer, ByRef outX(,) As Double, ByRef outY(,) As Double, ByRef outZ(,) As Double, ByVal leftThick As Double, ByVal rightThick As Double)
        '厚み分の移動
        Dim leftMove As Double
        Dim rightMove As Double
        leftMove = leftThick
        rightMove = rightThick
        ' With both thicknesses zero it returns before touching outCount or the out arrays, so
        ' callers keep the values they passed in.
        If leftMove = 0 And rightMove = 0 Then Exit Sub
        outCount = 0
        Dim pointCount As Integer
        Dim row As Integer
        Dim col As Integer
        Dim half As Integer
        Dim movedX As Double
        Dim movedY As Double
        Dim movedZ As Double
        ' The out arrays take the column bound of the source and rows up to layerCount, so the
        ' compacted rows always fit.
        pointCount = UBound(srcX, 2)
        ReDim outX(layerCount, pointCount)
        ReDim outY(layerCount, pointCount)
        ReDim outZ(layerCount, pointCount)
        For row = 1 To layerCount
            If srcX(row, 0) > 0 Then
                pointCount = CInt(srcX(row, 0))
                outCount = outCount + 1
                outX(outCount, 0) = pointCount
                For col = 1 To pointCount
                    outX(outCount, col) = srcX(row, col)
                    outY(outCount, col) = srcY(row, col)
                    outZ(outCount, col) = srcZ(row, col)
                Next
                ' half splits a layer into the left and right halves laid out by
                ' FillSectionLayers; those counts are even, so 6 gives 3, while CInt would round
                ' an odd 5 down to 2.
                half = CInt(pointCount / 2)
                If leftMove > 0 Then
                    '左面
                    If dirFlag = 0 Then
                        For k As Integer = 1 To half
                            CoordTool.CalcMove3D(outX(outCount, k + half), outY(outCount, k + half), outZ(outCount, k + half), outX(outCount, k), outY(outCount, k), outZ(outCount, k), outX(outCount, k + half), outY(outCount, k + half), outZ(outCount, k + half), leftMove, movedX, movedY, movedZ)
                            outX(outCount, k + half) = movedX
                            outY(outCount, k + half) = movedY
                            outZ(outCount, k + half) = movedZ
                        Next
                    Else
                        For k As Integer = 1 To half
                            CoordTool.CalcMove3D(outX(outCount, k), outY(outCount, k), outZ(outCount, k), outX(outCount, k + half), outY(outCount, k + half), outZ(outCount, k + half), outX(outCount, k), outY(outCount, k), outZ(outCount, k), leftMove, movedX, movedY, movedZ)
                            outX(outCount, k) = movedX
                            outY(outCount, k) = movedY
                            outZ(outCount, k) = movedZ
                        Next
                    End If
                End If
                If rightMove > 0 Then
                    '右面
                    If dirFlag = 0 Then
                        For k As Integer = 1 To half
                            CoordTool.CalcMove3D(outX(outCount, k), outY(outCount, k), outZ(outCount, k), outX(outCount, k + half), outY(outCount, k + half), outZ(outCount, k + half), outX(outCount, k), outY(outCount, k), outZ(outCount, k), rightMove, movedX, movedY, movedZ)
                            outX(outCount, k) = movedX
                            outY(outCount, k) = movedY
                            outZ(outCount, k) = movedZ
                        Next
                    Else
                        For k As Integer = 1 To half
                            CoordTool.CalcMove3D(outX(outCount, k + half), outY(outCount, k + half), outZ(outCount, k + half), outX(outCount, k), outY(outCount, k), outZ(outCount, k), outX(outCount, k + half), outY(outCount, k + half), outZ(outCount, k + half), rightMove, movedX, movedY, movedZ)
                            outX(outCount, k + half) = movedX
                            outY(outCount, k + half) = movedY
                            outZ(outCount, k + half) = movedZ
                        Next
                    End If
                End If
            End If
        Next
    End Sub
End Class
End Namespace
