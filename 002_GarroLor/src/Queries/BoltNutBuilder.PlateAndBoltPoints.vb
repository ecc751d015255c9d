' Builds the 3D points for a column base plate and its bolts, and returns them through the two
' ByRef solid arrays. The plate is centred on the base point plus the plate eccentricity and hangs
' one thickness below baseZ. Its outline is a rectangle, with all four corners cut when both
' chamfer sizes are positive, and its bottom ring and top ring of points form one solid. Bolt
' centres come from a per-plate-type table of edge insets, and each centre becomes a vertical line
' stored as a four-point solid that carries its radius. Plate points and bolt centres are both
' turned about a vertical axis through the base point by one start angle taken from the column
' pattern, so they stay aligned.
Imports GarroLor
Namespace Global.Queries
Partial Friend Class BoltNutBuilder

    ''' <summary>
    ''' Every size is read from the shared FileFormat data, and the base point is the only
    ''' positional input. Results are written from index 1 into plateSolids and into boltSolids,
    ''' which are re-dimensioned here.
    ''' </summary>
    Private Shared Sub BuildPlateAndBoltPoints(ByVal baseX As Double, ByVal baseY As Double, ByVal baseZ As Double, ByRef plateSolids() As FileFormat.Polygon3DArrayxStructure.Polygon3DSolid, ByRef boltSolids() As FileFormat.Polygon3DArrayxStructure.Polygon3DSolid, ByVal flags() As Boolean, ByVal lines() As CoordTool.Line3D)
        ' plateCount starts at 0 and is raised once, so only row 1 of the plate point arrays is
        ' ever used.
        Dim i As Integer, j As Integer, plateCount As Integer
        Dim rotX As Double, rotY As Double, rotZ As Double
        Dim outLength As Double, out1X As Double, out1Y As Double, out1Z As Double
        Dim out2X As Double, out2Y As Double, out2Z As Double
        Dim out3X As Double, out3Y As Double, out3Z As Double
        Dim centerX As Double, centerY As Double, bottomZ As Double
        Dim basePattern As String, xShapeKind As String, yShapeKind As String
        Dim startAngle As Double
        Dim plateWidth As Double, plateDepth As Double, chamferX As Double, chamferY As Double, plateThickness As Double
        Dim pointCount As Integer, holeCount As Integer
        ' The first index is the plate row and the second the point slot. Slot 0 of pointX holds
        ' the point count, and slots 1 to pointCount hold the coordinates.
        Dim pointX(,) As Double, pointY(,) As Double, pointZ(,) As Double
        ' Each hole has its own row. Slot 0 holds a marker and the radius, and slots 1 to 4 hold
        ' the points later copied into that bolt's solid.
        Dim holeX(,) As Double, holeY(,) As Double, holeZ(,) As Double
        Dim boltDiameter As Double, boltLength As Double, boltLT As Double
        Dim edgeX1 As Double, edgeX2 As Double, edgeX3 As Double
        Dim edgeY1 As Double, edgeY2 As Double, edgeY3 As Double
        Dim holeIndex As Integer
        Dim holeCenterX() As Double, holeCenterY() As Double
        Dim startX As Double, startY As Double, startZ As Double
        Dim endX As Double, endY As Double, endZ As Double

        'プレート図心シフト
        centerX = baseX + FileFormat.ConcreteBasePlateData.Plate.ex
        centerY = baseY + FileFormat.ConcreteBasePlateData.Plate.ey
        bottomZ = baseZ - FileFormat.ConcreteBasePlateData.Plate.TT

        '標準部 腹板配置起動角度
        basePattern = SCLib4.NoSpc(FileFormat.ColumnStaticData.BPat)
        xShapeKind = SCLib4.NoSpc(FileFormat.ColumnStaticData.BXShape.KEI)
        yShapeKind = SCLib4.NoSpc(FileFormat.ColumnStaticData.BYShape.KEI)

        ' Zero is kept for any pattern not matched below, and a zero angle skips both rotation
        ' steps.
        startAngle = 0

        '部材の起動角度を設定
        Select Case basePattern
            ' When both shape kinds are non-empty, the Y test runs second and wins, giving
            ' AngleS.Y + 90. When both are empty the angle stays 0.
            Case ColumnNames.amn(), ColumnNames.alx()
                If xShapeKind <> "" Then startAngle = FileFormat.ColumnHaiData.AngleS.X
                If yShapeKind <> "" Then startAngle = FileFormat.ColumnHaiData.AngleS.Y + 90
            ' This pattern uses the X angle whatever the shape kinds are.
            Case ColumnNames.alk()
                startAngle = FileFormat.ColumnHaiData.AngleS.X
            Case ColumnNames.amy(), ColumnNames.akw()
                ' Here each shape kind is tested for containing the text of the first case label,
                ' not for being non-empty. The Y check again overrides the X one when both match.
                If xShapeKind.Contains(ColumnNames.amn()) Then startAngle = FileFormat.ColumnHaiData.AngleS.X
                If yShapeKind.Contains(ColumnNames.amn()) Then startAngle = FileFormat.ColumnHaiData.AngleS.Y + 90
            Case ColumnNames.aoj()
                startAngle = FileFormat.ColumnHaiData.AngleS.X
            ' This pattern always takes the Y angle plus 90.
            Case ColumnNames.aok()
                startAngle = FileFormat.ColumnHaiData.AngleS.Y + 90
            Case ColumnNames.vw()
                ' TOSI selects between the X angle and the Y angle plus 90. Any other TOSI value
                ' leaves the angle at 0.
                If FileFormat.ColumnStaticData.TOSI = ColumnNames.Њ() Then startAngle = FileFormat.ColumnHaiData.AngleS.X
                If FileFormat.ColumnStaticData.TOSI = ColumnNames.Ћ() Then startAngle = FileFormat.ColumnHaiData.AngleS.Y + 90
        End Select

        ' Bx and By are full plate widths. Every corner and every hole is placed at the centre
        ' plus or minus half of them, moved inward by an inset.
        plateWidth = FileFormat.ConcreteBasePlateData.Plate.Bx
        plateDepth = FileFormat.ConcreteBasePlateData.Plate.By
        chamferX = FileFormat.ConcreteBasePlateData.Plate.dx
        chamferY = FileFormat.ConcreteBasePlateData.Plate.dy
        plateThickness = FileFormat.ConcreteBasePlateData.Plate.TT

        '断面外形座標→モデル座標変換
        'RECT
        pointCount = 8
        ' Corners are cut only when both chamfer sizes are positive; if only one is positive, the
        ' plain 8-point box is built. Either form lists the bottom points first, then the same
        ' points raised by the plate thickness.
        If chamferX > 0 And chamferY > 0 Then pointCount = 16

        ' The first dimension 0..1 covers plate row 1. The second dimension 0..pointCount leaves
        ' slot 0 free for the count.
        ReDim pointX(1, pointCount), pointY(1, pointCount), pointZ(1, pointCount)

        plateCount += 1
        ' Slot 0 stores the point count here but is never copied into the solid.
        pointX(plateCount, 0) = pointCount
        ' Example with centre (0, 0), Bx=400, By=300 and dx=dy=30: the first four bottom points
        ' are (-200, -120), (-170, -150), (170, -150) and (200, -120). Each corner is thus
        ' replaced by a diagonal edge that runs 30 along each axis.
        If chamferX > 0 And chamferY > 0 Then
            '左上
            pointX(plateCount, 1) = centerX - plateWidth / 2 : pointY(plateCount, 1) = centerY - plateDepth / 2 + chamferY : pointZ(plateCount, 1) = bottomZ
            '上左
            pointX(plateCount, 2) = centerX - plateWidth / 2 + chamferX : pointY(plateCount, 2) = centerY - plateDepth / 2 : pointZ(plateCount, 2) = bottomZ
            '上右
            pointX(plateCount, 3) = centerX + plateWidth / 2 - chamferX : pointY(plateCount, 3) = centerY - plateDepth / 2 : pointZ(plateCount, 3) = bottomZ
            '右上
            pointX(plateCount, 4) = centerX + plateWidth / 2 : pointY(plateCount, 4) = centerY - plateDepth / 2 + chamferY : pointZ(plateCount, 4) = bottomZ
            '右下
            pointX(plateCount, 5) = centerX + plateWidth / 2 : pointY(plateCount, 5) = centerY + plateDepth / 2 - chamferY : pointZ(plateCount, 5) = bottomZ
            '下右
            pointX(plateCount, 6) = centerX + plateWidth / 2 - chamferX : pointY(plateCount, 6) = centerY + plateDepth / 2 : pointZ(plateCount, 6) = bottomZ
            '下左
            pointX(plateCount, 7) = centerX - plateWidth / 2 + chamferX : pointY(plateCount, 7) = centerY + plateDepth / 2 : pointZ(plateCount, 7) = bottomZ
            '左下
            pointX(plateCount, 8) = centerX - plateWidth / 2 : pointY(plateCount, 8) = centerY + plateDepth / 2 - chamferY : pointZ(plateCount, 8) = bottomZ
            '左上
            pointX(plateCount, 9) = pointX(plateCount, 1) : pointY(plateCount, 9) = pointY(plateCount, 1) : pointZ(plateCount, 9) = pointZ(plateCount, 1) + plateThickness
            '上左
            pointX(plateCount, 10) = pointX(plateCount, 2) : pointY(plateCount, 10) = pointY(plateCount, 2) : pointZ(plateCount, 10) = pointZ(plateCount, 2) + plateThickness
            '上右
            pointX(plateCount, 11) = pointX(plateCount, 3) : pointY(plateCount, 11) = pointY(plateCount, 3) : pointZ(plateCount, 11) = pointZ(plateCount, 3) + plateThickness
            '右上
            pointX(plateCount, 12) = pointX(plateCount, 4) : pointY(plateCount, 12) = pointY(plateCount, 4) : pointZ(plateCount, 12) = pointZ(plateCount, 4) + plateThickness
            '右下
            pointX(plateCount, 13) = pointX(plateCount, 5) : pointY(plateCount, 13) = pointY(plateCount, 5) : pointZ(plateCount, 13) = pointZ(plateCount, 5) + plateThickness
            '下右
            pointX(plateCount, 14) = pointX(plateCount, 6) : pointY(plateCount, 14) = pointY(plateCount, 6) : pointZ(plateCount, 14) = pointZ(plateCount, 6) + plateThickness
            '下左
            pointX(plateCount, 15) = pointX(plateCount, 7) : pointY(plateCount, 15) = pointY(plateCount, 7) : pointZ(plateCount, 15) = pointZ(plateCount, 7) + plateThickness
            '左下
            pointX(plateCount, 16) = pointX(plateCount, 8) : pointY(plateCount, 16) = pointY(plateCount, 8) : pointZ(plateCount, 16) = pointZ(plateCount, 8) + plateThickness
        Else
            '左上
            pointX(plateCount, 1) = centerX - plateWidth / 2 : pointY(plateCount, 1) = centerY - plateDepth / 2 : pointZ(plateCount, 1) = bottomZ
            '右上
            pointX(plateCount, 2) = centerX + plateWidth / 2 : pointY(plateCount, 2) = centerY - plateDepth / 2 : pointZ(plateCount, 2) = bottomZ
            '右下
            pointX(plateCount, 3) = centerX + plateWidth / 2 : pointY(plateCount, 3) = centerY + plateDepth / 2 : pointZ(plateCount, 3) = bottomZ
            '左下
            pointX(plateCount, 4) = centerX - plateWidth / 2 : pointY(plateCount, 4) = centerY + plateDepth / 2 : pointZ(plateCount, 4) = bottomZ
            '左上
            pointX(plateCount, 5) = pointX(plateCount, 1) : pointY(plateCount, 5) = pointY(plateCount, 1) : pointZ(plateCount, 5) = pointZ(plateCount, 1) + plateThickness
            '右上
            pointX(plateCount, 6) = pointX(plateCount, 2) : pointY(plateCount, 6) = pointY(plateCount, 2) : pointZ(plateCount, 6) = pointZ(plateCount, 2) + plateThickness
            '右下
            pointX(plateCount, 7) = pointX(plateCount, 3) : pointY(plateCount, 7) = pointY(plateCount, 3) : pointZ(plateCount, 7) = pointZ(plateCount, 3) + plateThickness
            '左下
            pointX(plateCount, 8) = pointX(plateCount, 4) : pointY(plateCount, 8) = pointY(plateCount, 4) : pointZ(plateCount, 8) = pointZ(plateCount, 4) + plateThickness
        End If

        'プレートの傾きは腹板に準ずるとお考えください
        If startAngle <> 0 Then
            ' The axis runs from (baseX, baseY, 0) to (baseX, baseY, 1000), a vertical line
            ' through the base point rather than through the plate centre, so the eccentricity
            ' offset swings with the angle. The three outputs overwrite each point in place.
            For i = 1 To pointCount
                Call CoordTool.AxisRotate(pointX(plateCount, i), pointY(plateCount, i), pointZ(plateCount, i), baseX, baseY, 0, baseX, baseY, 1000, startAngle, rotX, rotY, rotZ)
                pointX(plateCount, i) = rotX
                pointY(plateCount, i) = rotY
                pointZ(plateCount, i) = rotZ
            Next
        End If

        '座標ポリゴン定義
        If plateCount > 0 Then
            ' Slot 0 of plateSolids is left unfilled, and plates occupy indices 1 to plateCount.
            ReDim plateSolids(plateCount)
            For i = 1 To plateCount
                ' PointNum records the full count in the order built above, bottom ring first and
                ' then top ring.
                plateSolids(i) = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid(pointCount) With {.PointNum = pointCount}

                For j = 1 To pointCount
                    plateSolids(i).Points(j).x = pointX(i, j)
                    plateSolids(i).Points(j).y = pointY(i, j)
                    plateSolids(i).Points(j).z = pointZ(i, j)
                Next
            Next
        End If

        'ボルト孔
        'ボルト孔（径と対面寸法）
        boltDiameter = Val(Mid(FileFormat.ConcreteBasePlateData.Bolt.AB, 2))
        ' LL and LT set how far the bolt line reaches below and above the plate underside; they
        ' are used for startZ and endZ.
        boltLength = FileFormat.ConcreteBasePlateData.Bolt.LL
        boltLT = FileFormat.ConcreteBasePlateData.Bolt.LT
        ' ex1 to ex3 and ey1 to ey3 are insets from the plate edges along X and Y. Which of them a
        ' layout uses depends on the plate type.
        edgeX1 = FileFormat.ConcreteBasePlateData.Bolt.ex1
        edgeX2 = FileFormat.ConcreteBasePlateData.Bolt.ex2
        edgeX3 = FileFormat.ConcreteBasePlateData.Bolt.ex3
        edgeY1 = FileFormat.ConcreteBasePlateData.Bolt.ey1
        edgeY2 = FileFormat.ConcreteBasePlateData.Bolt.ey2
        edgeY3 = FileFormat.ConcreteBasePlateData.Bolt.ey3

        '図形ポリゴンの数量
        If boltDiameter > 0 Then
            ' The count is reset so that an unmatched plate type gives zero holes.
            holeCount = 0

            'ボルト数確認
            Select Case SCLib4.NoSpc(FileFormat.ConcreteBasePlateData.Plate.Type)
                Case ColumnNames.aol()
                    holeCount = 4
                Case ColumnNames.aom()
                    holeCount = 4
                Case ColumnNames.aon()
                    holeCount = 4
                Case ColumnNames.aoo()
                    holeCount = 8
                Case ColumnNames.aop()
                    holeCount = 8
                Case ColumnNames.aoq()
                    holeCount = 12
                Case ColumnNames.aor()
                    holeCount = 12
                Case ColumnNames.aos()
                    holeCount = 12
                Case ColumnNames.aot()
                    holeCount = 8
                Case ColumnNames.aou()
                    holeCount = 8
                Case ColumnNames.aov()
                    holeCount = 12
                Case ColumnNames.aow()
                    holeCount = 16
                Case ColumnNames.aox()
                    holeCount = 6
                Case ColumnNames.aoy()
                    holeCount = 6
                Case ColumnNames.aoz()
                    holeCount = 8
            End Select

            '寸法格納
            ReDim holeX(holeCount, 4), holeY(holeCount, 4), holeZ(holeCount, 4), holeCenterX(holeCount), holeCenterY(holeCount)

            'ボルト孔の座標を設定
            Select Case SCLib4.NoSpc(FileFormat.ConcreteBasePlateData.Plate.Type)
                ' Four holes, one per corner, each inset by edgeX1 and edgeY1. Example: centre (0,
                ' 0), Bx=400, By=300, ex1=50 and ey1=40 give (-150, -110), (150, -110), (150, 110)
                ' and (-150, 110).
                Case ColumnNames.aol(), ColumnNames.aom(), ColumnNames.aon()
                    holeIndex = 1 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX1 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY1
                    holeIndex = 2 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX1 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY1
                    holeIndex = 3 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX1 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY1
                    holeIndex = 4 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX1 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY1
                ' Two holes near each corner, one inset by (edgeX1, edgeY2) and one by (edgeX2,
                ' edgeY1). They are listed going round the plate.
                Case ColumnNames.aoo(), ColumnNames.aop()
                    holeIndex = 1 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX1 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY2
                    holeIndex = 2 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX2 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY1
                    holeIndex = 3 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX2 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY1
                    holeIndex = 4 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX1 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY2
                    holeIndex = 5 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX1 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY2
                    holeIndex = 6 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX2 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY1
                    holeIndex = 7 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX2 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY1
                    holeIndex = 8 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX1 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY2
                ' Three holes per corner on a stepped line, inset by (edgeX1, edgeY3), (edgeX2,
                ' edgeY2) and (edgeX3, edgeY1), mirrored in X and Y.
                Case ColumnNames.aoq()
                    holeIndex = 1 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX1 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY3
                    holeIndex = 2 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX2 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY2
                    holeIndex = 3 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX3 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY1
                    holeIndex = 4 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX3 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY1
                    holeIndex = 5 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX2 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY2
                    holeIndex = 6 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX1 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY3
                    holeIndex = 7 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX1 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY3
                    holeIndex = 8 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX2 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY2
                    holeIndex = 9 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX3 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY1
                    holeIndex = 10 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX3 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY1
                    holeIndex = 11 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX2 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY2
                    holeIndex = 12 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX1 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY3
                ' Three holes on each side. The low-Y and high-Y rows lie on the edgeY1 lines, at
                ' edgeX2 from each end and at centreX. The two X-side columns lie on the edgeX1
                ' lines, at edgeY2 from each end and at centreY.
                Case ColumnNames.aor(), ColumnNames.aos()
                    holeIndex = 1 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX2 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY1
                    holeIndex = 2 : holeCenterX(holeIndex) = centerX : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY1
                    holeIndex = 3 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX2 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY1
                    holeIndex = 4 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX1 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY2
                    holeIndex = 5 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX1 : holeCenterY(holeIndex) = centerY
                    holeIndex = 6 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX1 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY2
                    holeIndex = 7 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX2 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY1
                    holeIndex = 8 : holeCenterX(holeIndex) = centerX : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY1
                    holeIndex = 9 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX2 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY1
                    holeIndex = 10 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX1 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY2
                    holeIndex = 11 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX1 : holeCenterY(holeIndex) = centerY
                    holeIndex = 12 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX1 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY2
                ' Eight holes: the four corners inset by (edgeX1, edgeY1), plus the midpoint of
                ' each side on the same inset lines.
                Case ColumnNames.aot(), ColumnNames.aou()
                    holeIndex = 1 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX1 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY1
                    holeIndex = 2 : holeCenterX(holeIndex) = centerX : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY1
                    holeIndex = 3 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX1 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY1
                    holeIndex = 4 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX1 : holeCenterY(holeIndex) = centerY
                    holeIndex = 5 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX1 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY1
                    holeIndex = 6 : holeCenterX(holeIndex) = centerX : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY1
                    holeIndex = 7 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX1 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY1
                    holeIndex = 8 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX1 : holeCenterY(holeIndex) = centerY
                ' Three holes per corner: the corner itself at (edgeX1, edgeY1), one moved along X
                ' to edgeX2 and one moved along Y to edgeY2.
                Case ColumnNames.aov()
                    holeIndex = 1 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX1 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY1
                    holeIndex = 2 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX2 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY1
                    holeIndex = 3 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX2 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY1
                    holeIndex = 4 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX1 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY1
                    holeIndex = 5 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX1 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY2
                    holeIndex = 6 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX1 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY2
                    holeIndex = 7 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX1 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY1
                    holeIndex = 8 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX2 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY1
                    holeIndex = 9 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX2 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY1
                    holeIndex = 10 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX1 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY1
                    holeIndex = 11 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX1 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY2
                    holeIndex = 12 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX1 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY2
                ' The twelve corner holes of the previous layout plus one hole at the middle of
                ' each side, sixteen in all.
                Case ColumnNames.aow()
                    holeIndex = 1 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX1 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY1
                    holeIndex = 2 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX2 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY1
                    holeIndex = 3 : holeCenterX(holeIndex) = centerX : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY1
                    holeIndex = 4 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX2 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY1
                    holeIndex = 5 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX1 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY1
                    holeIndex = 6 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX1 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY2
                    holeIndex = 7 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX1 : holeCenterY(holeIndex) = centerY
                    holeIndex = 8 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX1 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY2
                    holeIndex = 9 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX1 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY1
                    holeIndex = 10 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX2 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY1
                    holeIndex = 11 : holeCenterX(holeIndex) = centerX : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY1
                    holeIndex = 12 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX2 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY1
                    holeIndex = 13 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX1 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY1
                    holeIndex = 14 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX1 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY2
                    holeIndex = 15 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX1 : holeCenterY(holeIndex) = centerY
                    holeIndex = 16 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX1 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY2
                ' Six holes: the four corners plus one at centreX on each of the low-Y and high-Y
                ' rows. No hole sits at the middle of the X sides.
                Case ColumnNames.aox()
                    holeIndex = 1 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX1 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY1
                    holeIndex = 2 : holeCenterX(holeIndex) = centerX : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY1
                    holeIndex = 3 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX1 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY1
                    holeIndex = 4 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX1 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY1
                    holeIndex = 5 : holeCenterX(holeIndex) = centerX : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY1
                    holeIndex = 6 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX1 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY1
                ' Six holes: the four corners plus one at centreY on each X side, the transposed
                ' form of the previous layout.
                Case ColumnNames.aoy()
                    holeIndex = 1 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX1 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY1
                    holeIndex = 2 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX1 : holeCenterY(holeIndex) = centerY
                    holeIndex = 3 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX1 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY1
                    holeIndex = 4 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX1 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY1
                    holeIndex = 5 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX1 : holeCenterY(holeIndex) = centerY
                    holeIndex = 6 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX1 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY1
                ' Eight holes, all on the two X-side lines inset by edgeX1, four per side at
                ' edgeY1 and edgeY2 from each end.
                Case ColumnNames.aoz()
                    holeIndex = 1 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX1 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY1
                    holeIndex = 2 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX1 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY2
                    holeIndex = 3 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX1 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY2
                    holeIndex = 4 : holeCenterX(holeIndex) = centerX + plateWidth / 2 - edgeX1 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY1
                    holeIndex = 5 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX1 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY1
                    holeIndex = 6 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX1 : holeCenterY(holeIndex) = centerY + plateDepth / 2 - edgeY2
                    holeIndex = 7 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX1 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY2
                    holeIndex = 8 : holeCenterX(holeIndex) = centerX - plateWidth / 2 + edgeX1 : holeCenterY(holeIndex) = centerY - plateDepth / 2 + edgeY1
            End Select

            'プレートの傾きは腹板に準ずるとお考えください
            If startAngle <> 0 Then
                ' The same axis and angle as the plate points keep each hole in its place on the
                ' plate. Only the X and Y results are kept, because the bolt line's Z values are
                ' set from bottomZ below.
                For i = 1 To holeCount
                    Call CoordTool.AxisRotate(holeCenterX(i), holeCenterY(i), bottomZ, baseX, baseY, 0, baseX, baseY, 1000, startAngle, rotX, rotY, rotZ)
                    holeCenterX(i) = rotX
                    holeCenterY(i) = rotY
                Next
            End If
            For i = 1 To holeCount
                ' The X marker and the radius in slot 0 travel with the hole. The radius later
                ' becomes the solid's PointFlag.
                holeX(i, 0) = -1
                holeY(i, 0) = boltDiameter / 2
                startX = holeCenterX(i)
                startY = holeCenterY(i)
                ' Each bolt is a vertical line at the hole centre. Example: bottomZ=-25, LL=400
                ' and LT=50 give startZ=-475 and endZ=25, so the line runs LL+LT below the
                ' underside and ends 25 above a plate top at 0.
                startZ = bottomZ - boltLength - boltLT
                endX = holeCenterX(i)
                endY = holeCenterY(i)
                endZ = bottomZ + boltLT

                'ボルト孔
                CalcSub.MemberAxes(startX, startY, startZ, endX, endY, endZ, outLength, out1X, out1Y, out1Z, out2X, out2Y, out2Z, out3X, out3Y, out3Z)
                ' Slots 1 and 2 hold the line ends. Slots 3 and 4 both receive the third
                ' MemberAxes triple, completing the four points each bolt solid copies.
                holeX(i, 1) = startX : holeY(i, 1) = startY : holeZ(i, 1) = startZ
                holeX(i, 2) = endX : holeY(i, 2) = endY : holeZ(i, 2) = endZ
                holeX(i, 3) = out3X : holeY(i, 3) = out3Y : holeZ(i, 3) = out3Z
                holeX(i, 4) = out3X : holeY(i, 4) = out3Y : holeZ(i, 4) = out3Z
            Next

            If holeCount > 0 Then
                ' Slot 0 of boltSolids stays unfilled, as in plateSolids, and bolts occupy indices
                ' 1 to holeCount.
                ReDim boltSolids(holeCount)
                For i = 1 To holeCount
                    ' Bolt solids hold four points. PointNum is set to -1 instead of a count, and
                    ' PointFlag takes the radius stored in holeY(i, 0).
                    boltSolids(i) = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid(4) With {.PointNum = -1, .PointFlag = holeY(i, 0)}

                    For j = 1 To 4
                        boltSolids(i).Points(j).x = holeX(i, j)
                        boltSolids(i).Points(j).y = holeY(i, j)
                        boltSolids(i).Points(j).z = holeZ(i, j)
                    Next
                Next
            End If
        End If

    End Sub

End Class
End Namespace
