' Trims one edge of an offset polygon where a line through that edge meets the faces of connected
' solid members. The function works only when the point's AutoFlag is 1. It casts a test line from
' the midpoint of lineStart-lineEnd out to a point from CalcSub.OutwardPoint. Each solid of each
' connected member adds side faces to four parallel arrays: bounding box, plane, member record and
' depth. It keeps the crossing nearest the outward point and returns its distance from the
' midpoint. It then records the hit and may move both ends of the edge in offsetPoints onto the
' hit plane.
Option Strict Off
Option Explicit On
Imports GarroLor
Namespace Global.Queries
Partial Friend Class PolygonBuilder
    ''' <summary>
    ''' Returns 0 unless a face is hit; otherwise it returns the midpoint-to-crossing distance of
    ''' the winning face. pointIndex is 1-based: the edge runs from polygonPoints(pointIndex - 1) to
    ''' the next point. When there is a hit, hitRecords and hitPointIndexes each grow by one entry,
    ''' and up to two entries of offsetPoints are replaced. offsetPoints must have at least as many
    ''' entries as polygonPoints, because the neighbour indexes are computed from
    ''' polygonPoints.Count.
    ''' </summary>
    Private Shared Function FindIntersectionDistance( _
            ByVal lineIndex As Integer, _
            ByVal sideIndex As Integer, _
            ByVal polygonPoints() As GarroLor.CoordTool.Point3D, _
            ByVal direction As GarroLor.CoordTool.Vector3D, _
            ByVal pointIndex As Integer, _
            ByVal lineStart As GarroLor.CoordTool.Point3D, _
            ByVal lineEnd As GarroLor.CoordTool.Point3D, _
            ByVal connections() As GarroLor.FileFormat.Polygon3DArrayxStructure.Polygon3DConnect, _
            ByRef offsetPoints() As GarroLor.CoordTool.Point3D, _
            ByRef hitRecords() As Integer, _
            ByRef hitPointIndexes() As Integer _
            ) As Double

        '========== 宣言 ==========
        'ローカル変数
        Dim firstPoint As GarroLor.CoordTool.Point3D
        Dim secondPoint As GarroLor.CoordTool.Point3D
        Dim midPoint As GarroLor.CoordTool.Point3D
        Dim targetPoint As GarroLor.CoordTool.Point3D
        Dim minDistance As Double
        Dim hitRecord As Integer
        Dim hitDepth As Double
        Dim boxes() As GarroLor.CoordTool.BoundingBox3D
        Dim records() As Integer
        Dim depths() As Double
        Dim planes() As GarroLor.CoordTool.Plane3D

        '========== 初期化 ==========
        FindIntersectionDistance = 0

        ' Everything below is skipped unless the point's AutoFlag is 1, so any other value returns
        ' 0 and leaves the ByRef arrays untouched.
        If GarroLor.FileFormat.CrossWebHaiData.Point(pointIndex).AutoFlag = 1 Then
            '========== メイン処理 ==========
            firstPoint = New GarroLor.CoordTool.Point3D(polygonPoints(0))
            secondPoint = New GarroLor.CoordTool.Point3D(polygonPoints(1))
            ' The test line starts at this midpoint. For lineStart (0,0,0) and lineEnd (100,20,0)
            ' it is (50,10,0).
            midPoint = New GarroLor.CoordTool.Point3D(((lineStart.x + lineEnd.x) / 2), ((lineStart.y + lineEnd.y) / 2), ((lineStart.z + lineEnd.z) / 2))
            ' polygon1 is a 1-based copy for OutwardPoint, with slot 0 left empty. Four points in
            ' polygonPoints(0..3) fill polygon1(1..4).
            Dim polygon1(UBound(polygonPoints) + 2 - 1) As GarroLor.CoordTool.Point3D 'ライン集合ポイントデータ格納用ポリゴン変換用
            For igyou As Integer = 1 To UBound(polygonPoints) + 1
                polygon1(igyou) = New GarroLor.CoordTool.Point3D(polygonPoints(igyou - 1))
            Next
            ' targetPoint is the far end of the test line. Every face is cut by the segment
            ' midPoint-targetPoint, and the winning crossing is the one closest to targetPoint.
            targetPoint = GarroLor.CalcSub.OutwardPoint(pointIndex, midPoint, polygon1)

            ' Slot 0 holds a dummy 0 so the real records start at index 1. This matches the
            ' 1-based loops used throughout the function.
            Dim intHaiRec1() As Integer = {0}
            ' Entry 0 of connections is skipped. A member connected twice gives its record twice,
            ' which only duplicates its faces and cannot change which face wins, since ties keep
            ' the first.
            For intZoko = 1 To UBound(connections)
                If (connections(intZoko).PartIndex = pointIndex) Then
                    ReDim Preserve intHaiRec1(UBound(intHaiRec1) + 1)
                    intHaiRec1(UBound(intHaiRec1)) = GarroLor.JobData.PolygonArray(connections(intZoko).ConnectHaiRec).HaiRec       ' 造部材のハイレコード格納
                End If
            Next

            ' UBound above 0 means at least one connection matched pointIndex. With none, the
            ' function returns 0.
            If (UBound(intHaiRec1) > 0) Then
                '========== メイン処理 ==========
                minDistance = Double.MaxValue
                hitRecord = 0
                hitDepth = 0

                ' This is the XY heading of the polygon's first edge, from point 0 to point 1. It
                ' is used only to turn the box corners built from an axis for 2302 solids.
                Dim lineAngle As Double = GarroLor.CoordTool.PointPointDegree360(firstPoint.x, firstPoint.y, secondPoint.x, secondPoint.y)

                Dim hitPlane As New GarroLor.CoordTool.Plane3D()

                ' Index 0 of planes, boxes, records and depths stays unused. Each face appends
                ' exactly one entry to all four, so a single planeNo later addresses the same face
                ' in every array.
                ReDim planes(0)
                ReDim boxes(0)
                ReDim records(0)
                ReDim depths(0)
                For recNo = 1 To UBound(intHaiRec1)

                    ' This finds the PolygonArray entry for the member record, searching only the
                    ' listed LineID values.
                    Dim polyIndex As Integer = GarroLor.SetDataClass.SearchPolyData(New Integer() {0, 2302, 2602, 2402, 2502, 2702}, intHaiRec1(recNo), GarroLor.JobData.PolygonArray)

                    ' This guard only protects the look-ahead at polyIndex + 1. When a 2402 entry
                    ' is followed by a 2405 entry with the same HaiRec, the later entry is used
                    ' instead; 2502 and 2505 work the same way. The switched LineID then selects
                    ' the 2405/2505 branch below.
                    If polyIndex + 1 <= UBound(GarroLor.JobData.PolygonArray) Then
                        Select Case (GarroLor.JobData.PolygonArray(polyIndex).LineID)
                            Case 2402
                                Select Case GarroLor.JobData.PolygonArray(polyIndex + 1).LineID
                                    Case 2405
                                        If (GarroLor.JobData.PolygonArray(polyIndex + 1).HaiRec = GarroLor.JobData.PolygonArray(polyIndex).HaiRec) Then
                                            polyIndex = polyIndex + 1
                                        End If
                                End Select
                            Case 2502
                                Select Case GarroLor.JobData.PolygonArray(polyIndex + 1).LineID
                                    Case 2505
                                        If (GarroLor.JobData.PolygonArray(polyIndex + 1).HaiRec = GarroLor.JobData.PolygonArray(polyIndex).HaiRec) Then
                                            polyIndex = polyIndex + 1
                                        End If
                                End Select
                        End Select
                    End If

                    ' Solids are 1-based, from 1 to SolidNum. A solid whose PointNot is True adds
                    ' no faces.
                    For seq1 As Integer = 1 To GarroLor.JobData.PolygonArray(polyIndex).SolidNum

                        If (GarroLor.JobData.PolygonArray(polyIndex).Solids(seq1).PointNot = False) Then
                            Dim lineId As Integer = GarroLor.JobData.PolygonArray(polyIndex).LineID
                            Select Case (lineId)
                                Case 2302
                                    Dim corners(8) As GarroLor.CoordTool.Point3D
                                    Dim halfWidth As Double
                                    ' PointNum = -1 marks a solid given as an axis (Points 1 and
                                    ' 2) with a half width stored in PointFlag. Any other value
                                    ' means the eight corners are stored explicitly.
                                    If (GarroLor.JobData.PolygonArray(polyIndex).Solids(seq1).PointNum = -1) Then
                                        halfWidth = GarroLor.JobData.PolygonArray(polyIndex).Solids(seq1).PointFlag
                                        Dim axisStart As New GarroLor.CoordTool.Point3D(GarroLor.JobData.PolygonArray(polyIndex).Solids(seq1).Points(1).x, GarroLor.JobData.PolygonArray(polyIndex).Solids(seq1).Points(1).y, GarroLor.JobData.PolygonArray(polyIndex).Solids(seq1).Points(1).z)
                                        Dim axisEnd As New GarroLor.CoordTool.Point3D(GarroLor.JobData.PolygonArray(polyIndex).Solids(seq1).Points(2).x, GarroLor.JobData.PolygonArray(polyIndex).Solids(seq1).Points(2).y, GarroLor.JobData.PolygonArray(polyIndex).Solids(seq1).Points(2).z)

                                        ' Corners 1-4 form a square around axisStart and 5-8 the
                                        ' same square around axisEnd, both in the XY plane at each
                                        ' end's own Z. With halfWidth 50 and axisStart at (0,0,0),
                                        ' corner 1 is (-50,-50,0) and corner 3 is (50,50,0).
                                        corners(1) = New GarroLor.CoordTool.Point3D(axisStart.x - halfWidth, axisStart.y - halfWidth, axisStart.z)
                                        corners(2) = New GarroLor.CoordTool.Point3D(axisStart.x + halfWidth, axisStart.y - halfWidth, axisStart.z)
                                        corners(3) = New GarroLor.CoordTool.Point3D(axisStart.x + halfWidth, axisStart.y + halfWidth, axisStart.z)
                                        corners(4) = New GarroLor.CoordTool.Point3D(axisStart.x - halfWidth, axisStart.y + halfWidth, axisStart.z)
                                        corners(5) = New GarroLor.CoordTool.Point3D(axisEnd.x - halfWidth, axisEnd.y - halfWidth, axisEnd.z)
                                        corners(6) = New GarroLor.CoordTool.Point3D(axisEnd.x + halfWidth, axisEnd.y - halfWidth, axisEnd.z)
                                        corners(7) = New GarroLor.CoordTool.Point3D(axisEnd.x + halfWidth, axisEnd.y + halfWidth, axisEnd.z)
                                        corners(8) = New GarroLor.CoordTool.Point3D(axisEnd.x - halfWidth, axisEnd.y + halfWidth, axisEnd.z)
                                        ' Each corner is turned about the axis by lineAngle. The
                                        ' result is written to a fresh point and copied back, so
                                        ' the corners rotate independently of one another.
                                        For cornerNo As Integer = 1 To 8
                                            Dim rotated As New GarroLor.CoordTool.Point3D(corners(cornerNo))
                                            GarroLor.CoordTool.AxisRotate(corners(cornerNo), axisStart, axisEnd, lineAngle, rotated)
                                            corners(cornerNo) = rotated
                                        Next
                                    Else
                                        ' Explicit corners are copied with the same numbering: 1-4
                                        ' at one end and 5-8 at the other.
                                        For cornerNo As Integer = 1 To 8
                                            corners(cornerNo) = New GarroLor.CoordTool.Point3D(GarroLor.JobData.PolygonArray(polyIndex).Solids(seq1).Points(cornerNo).x, GarroLor.JobData.PolygonArray(polyIndex).Solids(seq1).Points(cornerNo).y, GarroLor.JobData.PolygonArray(polyIndex).Solids(seq1).Points(cornerNo).z)
                                        Next
                                    End If
                                    Dim faceNo As Integer
                                    ' The four side faces of the box are built, and the two end
                                    ' caps (1-2-3-4 and 5-6-7-8) are never added. Each face pairs
                                    ' its corners with the corners on the opposite side, and those
                                    ' pairs give the face's depth.
                                    For faceNo = 1 To 4
                                        Dim faceA As Integer
                                        Dim faceB As Integer
                                        Dim faceC As Integer
                                        Dim faceD As Integer
                                        Dim backA As Integer
                                        Dim backB As Integer
                                        Dim backC As Integer
                                        Dim backD As Integer
                                        Select Case faceNo
                                            Case 1
                                                faceA = 1
                                                faceB = 2
                                                faceC = 6
                                                faceD = 5
                                                backA = 4
                                                backB = 3
                                                backC = 7
                                                backD = 8
                                            Case 2
                                                faceA = 2
                                                faceB = 3
                                                faceC = 7
                                                faceD = 6
                                                backA = 1
                                                backB = 4
                                                backC = 8
                                                backD = 5
                                            Case 3
                                                faceA = 3
                                                faceB = 4
                                                faceC = 8
                                                faceD = 7
                                                backA = 2
                                                backB = 1
                                                backC = 5
                                                backD = 6
                                            Case 4
                                                faceA = 4
                                                faceB = 1
                                                faceC = 5
                                                faceD = 8
                                                backA = 3
                                                backB = 2
                                                backC = 6
                                                backD = 7
                                        End Select
                                        ' The face's box is the min/max of its four corners only,
                                        ' so it does not cover the solid's thickness.
                                        ReDim Preserve boxes(UBound(boxes) + 1)
                                        boxes(UBound(boxes)) = New GarroLor.CoordTool.BoundingBox3D()
                                        GarroLor.CoordTool.MinMax3D(corners(faceA), 0, boxes(UBound(boxes)))
                                        GarroLor.CoordTool.MinMax3D(corners(faceB), 0, boxes(UBound(boxes)))
                                        GarroLor.CoordTool.MinMax3D(corners(faceC), 0, boxes(UBound(boxes)))
                                        GarroLor.CoordTool.MinMax3D(corners(faceD), 0, boxes(UBound(boxes)))
                                        ReDim Preserve planes(UBound(planes) + 1)
                                        ' The plane passes through the first three face corners.
                                        ' The fourth corner is assumed to lie on it.
                                        planes(UBound(planes)) = New GarroLor.CoordTool.Plane3D(corners(faceA), corners(faceB), corners(faceC))
                                        ReDim Preserve records(UBound(records) + 1)
                                        records(UBound(records)) = intHaiRec1(recNo)
                                        ReDim Preserve depths(UBound(depths) + 1)

                                        ' The depth is the longest of the four
                                        ' corner-to-opposite-corner distances. For the unrotated
                                        ' square above with halfWidth 50, corners 1 and 4 differ
                                        ' by 100 in Y, so face 1 gets depth 100.
                                        Dim maxDepth As Double = 0
                                        Dim dist As Double = 0

                                        dist = GarroLor.CoordTool.PointPointDist3D(corners(faceA), corners(backA))
                                        If (maxDepth < dist) Then
                                            maxDepth = dist
                                        End If

                                        dist = GarroLor.CoordTool.PointPointDist3D(corners(faceB), corners(backB))
                                        If (maxDepth < dist) Then
                                            maxDepth = dist
                                        End If

                                        dist = GarroLor.CoordTool.PointPointDist3D(corners(faceC), corners(backC))
                                        If (maxDepth < dist) Then
                                            maxDepth = dist
                                        End If
                                        dist = GarroLor.CoordTool.PointPointDist3D(corners(faceD), corners(backD))
                                        If (maxDepth < dist) Then
                                            maxDepth = dist
                                        End If

                                        depths(UBound(depths)) = maxDepth
                                    Next faceNo
                                Case 2402, 2502, 2405, 2505
                                    Dim offsetLength As Double = 0
                                    Dim offsetX As Double = 0
                                    Dim offsetY As Double = 0
                                    Dim offsetZ As Double = 0
                                    ' offsetLength is the length of the mean of the record's start
                                    ' and end OffsetRC vectors. For SX=10, EX=30 and every other
                                    ' component 0, the mean is (20,0,0), so 20 is added to each
                                    ' face depth. A HaiFile matching neither case leaves the
                                    ' offset at 0.
                                    Select Case (GarroLor.JobData.PolygonArray(polyIndex).HaiFile)
                                        Case AxisConstants.Β()
                                            ' This call overwrites the shared
                                            ' FileFormat.GirderHaiData. The next case overwrites
                                            ' FileFormat.KobHaiData in the same way.
                                            GarroLor.FileFormat.GirderHaiData = GarroLor.CalcSub.GetGGGHaiRecord(GarroLor.JobData.PolygonArray(polyIndex).HaiRec)
                                            offsetX = (GarroLor.FileFormat.GirderHaiData.OffsetRC.SX + GarroLor.FileFormat.GirderHaiData.OffsetRC.EX) / 2
                                            offsetY = (GarroLor.FileFormat.GirderHaiData.OffsetRC.SY + GarroLor.FileFormat.GirderHaiData.OffsetRC.EY) / 2
                                            offsetZ = (GarroLor.FileFormat.GirderHaiData.OffsetRC.SZ + GarroLor.FileFormat.GirderHaiData.OffsetRC.EZ) / 2
                                        Case AxisConstants.ano()
                                            GarroLor.FileFormat.KobHaiData = GarroLor.CalcSub.GetKOBTHaiRecord(GarroLor.JobData.PolygonArray(polyIndex).HaiRec)
                                            offsetX = (GarroLor.FileFormat.KobHaiData.OffsetRC.SX + GarroLor.FileFormat.KobHaiData.OffsetRC.EX) / 2
                                            offsetY = (GarroLor.FileFormat.KobHaiData.OffsetRC.SY + GarroLor.FileFormat.KobHaiData.OffsetRC.EY) / 2
                                            offsetZ = (GarroLor.FileFormat.KobHaiData.OffsetRC.SZ + GarroLor.FileFormat.KobHaiData.OffsetRC.EZ) / 2
                                    End Select
                                    offsetLength = GarroLor.CoordTool.PointPointDist3D(0, 0, 0, offsetX, offsetY, offsetZ)
                                    Dim solidPoints() As GarroLor.CoordTool.Point3D
                                    ' This uses the same axis and half-width form as 2302. Here
                                    ' CalcSub.SquareBoxCorners fills the eight points, with no
                                    ' lineAngle rotation applied.
                                    If (GarroLor.JobData.PolygonArray(polyIndex).Solids(seq1).PointNum = -1) Then

                                        ReDim solidPoints(8)
                                        Dim halfWidth As Double
                                        halfWidth = GarroLor.JobData.PolygonArray(polyIndex).Solids(seq1).PointFlag
                                        Dim axisStart As New GarroLor.CoordTool.Point3D(GarroLor.JobData.PolygonArray(polyIndex).Solids(seq1).Points(1).x, GarroLor.JobData.PolygonArray(polyIndex).Solids(seq1).Points(1).y, GarroLor.JobData.PolygonArray(polyIndex).Solids(seq1).Points(1).z)
                                        Dim axisEnd As New GarroLor.CoordTool.Point3D(GarroLor.JobData.PolygonArray(polyIndex).Solids(seq1).Points(2).x, GarroLor.JobData.PolygonArray(polyIndex).Solids(seq1).Points(2).y, GarroLor.JobData.PolygonArray(polyIndex).Solids(seq1).Points(2).z)

                                        GarroLor.CalcSub.SquareBoxCorners(axisStart, axisEnd, halfWidth, solidPoints)
                                    Else
                                        ReDim solidPoints(GarroLor.JobData.PolygonArray(polyIndex).Solids(seq1).PointNum)
                                        For ptNo As Integer = 1 To GarroLor.JobData.PolygonArray(polyIndex).Solids(seq1).PointNum
                                            solidPoints(ptNo) = New GarroLor.CoordTool.Point3D(GarroLor.JobData.PolygonArray(polyIndex).Solids(seq1).Points(ptNo).x, GarroLor.JobData.PolygonArray(polyIndex).Solids(seq1).Points(ptNo).y, GarroLor.JobData.PolygonArray(polyIndex).Solids(seq1).Points(ptNo).z)
                                        Next
                                    End If
                                    Dim faceNo As Integer
                                    ' Only two opposite faces are built: corners 1-2-6-5, and
                                    ' 4-3-7-8 as its back. Each face's depth is measured to the
                                    ' other face.
                                    For faceNo = 1 To 2
                                        Dim faceIdx(4) As Integer
                                        Dim backIdx(4) As Integer
                                        If (faceNo = 1) Then
                                            faceIdx(1) = 1
                                            faceIdx(2) = 2
                                            faceIdx(3) = 6
                                            faceIdx(4) = 5
                                            backIdx(1) = 4
                                            backIdx(2) = 3
                                            backIdx(3) = 7
                                            backIdx(4) = 8
                                        Else
                                            faceIdx(1) = 4
                                            faceIdx(2) = 3
                                            faceIdx(3) = 7
                                            faceIdx(4) = 8
                                            backIdx(1) = 1
                                            backIdx(2) = 2
                                            backIdx(3) = 6
                                            backIdx(4) = 5
                                        End If
                                        ReDim Preserve boxes(UBound(boxes) + 1)
                                        boxes(UBound(boxes)) = New GarroLor.CoordTool.BoundingBox3D()
                                        For idx As Integer = 1 To UBound(faceIdx)
                                            GarroLor.CoordTool.MinMax3D(solidPoints(faceIdx(idx)), 0, boxes(UBound(boxes)))
                                        Next
                                        ReDim Preserve planes(UBound(planes) + 1)
                                        planes(UBound(planes)) = New GarroLor.CoordTool.Plane3D(solidPoints(faceIdx(1)), solidPoints(faceIdx(2)), solidPoints(faceIdx(3)))
                                        ReDim Preserve records(UBound(records) + 1)
                                        records(UBound(records)) = intHaiRec1(recNo)
                                        ReDim Preserve depths(UBound(depths) + 1)

                                        Dim maxDepth As Double = 0
                                        Dim dist As Double = 0
                                        For idx As Integer = 1 To UBound(faceIdx)
                                            dist = GarroLor.CoordTool.PointPointDist3D(solidPoints(faceIdx(idx)), solidPoints(backIdx(idx)))
                                            If (maxDepth < dist) Then
                                                maxDepth = dist
                                            End If
                                        Next
                                        ' The member's offset length is added, so a crossing can
                                        ' be accepted further from the midpoint than the solid's
                                        ' own thickness.
                                        depths(UBound(depths)) = maxDepth + offsetLength
                                    Next faceNo

                                Case 2602, 2702
                                    Dim solidPoints(GarroLor.JobData.PolygonArray(polyIndex).Solids(seq1).PointNum) As GarroLor.CoordTool.Point3D
                                    For ptNo As Integer = 1 To GarroLor.JobData.PolygonArray(polyIndex).Solids(seq1).PointNum
                                        solidPoints(ptNo) = New GarroLor.CoordTool.Point3D(GarroLor.JobData.PolygonArray(polyIndex).Solids(seq1).Points(ptNo).x, GarroLor.JobData.PolygonArray(polyIndex).Solids(seq1).Points(ptNo).y, GarroLor.JobData.PolygonArray(polyIndex).Solids(seq1).Points(ptNo).z)
                                    Next
                                    For sideNo As Integer = 1 To 2

                                        ' The stored points are split into two halves, each
                                        ' forming one face. With PointNum 8, halfCount is 4: side
                                        ' 1 uses points 1-4 against 5-8, and side 2 uses 5-8
                                        ' against 1-4. With an odd count such as 7, point 7
                                        ' belongs to neither half.
                                        Dim halfCount As Integer = (GarroLor.JobData.PolygonArray(polyIndex).Solids(seq1).PointNum) \ 2
                                        Dim faceIdx(halfCount) As Integer
                                        Dim backIdx(halfCount) As Integer
                                        Dim idx As Integer
                                        If (sideNo = 1) Then
                                            For idx = 1 To halfCount
                                                faceIdx(idx) = idx
                                                backIdx(idx) = idx + halfCount
                                            Next
                                        Else
                                            For idx = 1 To halfCount
                                                faceIdx(idx) = idx + halfCount
                                                backIdx(idx) = idx
                                            Next
                                        End If

                                        ReDim Preserve boxes(UBound(boxes) + 1)
                                        boxes(UBound(boxes)) = New GarroLor.CoordTool.BoundingBox3D()
                                        For idx = 1 To UBound(faceIdx)
                                            GarroLor.CoordTool.MinMax3D(solidPoints(faceIdx(idx)), 0, boxes(UBound(boxes)))
                                        Next
                                        ReDim Preserve planes(UBound(planes) + 1)
                                        ' As with the boxes, the first three points of each half
                                        ' define the plane.
                                        planes(UBound(planes)) = New GarroLor.CoordTool.Plane3D(solidPoints(faceIdx(1)), solidPoints(faceIdx(2)), solidPoints(faceIdx(3)))
                                        ReDim Preserve records(UBound(records) + 1)
                                        records(UBound(records)) = intHaiRec1(recNo)
                                        ReDim Preserve depths(UBound(depths) + 1)
                                        Dim maxDepth As Double = 0
                                        Dim dist As Double = 0
                                        For idx = 1 To UBound(faceIdx)
                                            dist = GarroLor.CoordTool.PointPointDist3D(solidPoints(faceIdx(idx)), solidPoints(backIdx(idx)))
                                            If (maxDepth < dist) Then
                                                maxDepth = dist
                                            End If
                                        Next
                                        depths(UBound(depths)) = maxDepth
                                    Next
                            End Select
                        End If
                    Next
                Next
                ' Every collected face is tested against the segment midPoint-targetPoint. A
                ' result of -1 from CalcCrossLinePlane means no crossing, and the face is skipped.
                For planeNo As Integer = 1 To UBound(planes)
                    Dim crossPoint As New GarroLor.CoordTool.Point3D()
                    If (GarroLor.CoordTool.CalcCrossLinePlane(midPoint, targetPoint, planes(planeNo), crossPoint) <> -1) Then
                        ' The crossing must fall inside the face's bounding box on all three axes.
                        ' These comparisons are inclusive, so points exactly on the box edges
                        ' count.
                        If (boxes(planeNo).Xmin <= crossPoint.x And crossPoint.x <= boxes(planeNo).Xmax) Then
                            If (boxes(planeNo).Ymin <= crossPoint.y And crossPoint.y <= boxes(planeNo).Ymax) Then
                                If (boxes(planeNo).Zmin <= crossPoint.z And crossPoint.z <= boxes(planeNo).Zmax) Then
                                    Dim dist As Double = 0
                                    dist = GarroLor.CoordTool.PointPointDist3D(midPoint, crossPoint)
                                    ' The crossing must lie within Tolerance plus that face's depth of
                                    ' the midpoint.
                                    If (dist <= GarroLor.CalcSub.Tolerance + depths(planeNo)) Then
                                        ' Among the accepted faces, the winner is the one whose
                                        ' crossing is closest to targetPoint, not closest to the
                                        ' midpoint.
                                        dist = GarroLor.CoordTool.PointPointDist3D(targetPoint, crossPoint)
                                        ' The comparison is strict, so when two faces tie, the one
                                        ' collected first is kept.
                                        If (minDistance > dist) Then
                                            minDistance = dist
                                            hitRecord = records(planeNo)
                                            hitPlane = planes(planeNo).Clone
                                            hitDepth = depths(planeNo)
                                            ' The return value is the distance from the midpoint
                                            ' to the crossing, even though the choice above is
                                            ' made by distance to targetPoint. A later, closer
                                            ' face replaces this value.
                                            FindIntersectionDistance = GarroLor.CoordTool.PointPointDist3D(midPoint, crossPoint)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
                ' hitRecord stays 0 when no face passed every test. In that case nothing is
                ' appended or moved, and the return value is still 0.
                If (hitRecord > 0) Then
                    ReDim Preserve hitRecords(UBound(hitRecords) + 1)
                    hitRecords(UBound(hitRecords)) = hitRecord
                    ReDim Preserve hitPointIndexes(UBound(hitPointIndexes) + 1)
                    hitPointIndexes(UBound(hitPointIndexes)) = pointIndex

                    ' The edge's own points are used, plus one neighbour on each side, with
                    ' wrap-around. For 4 points and pointIndex 4: current 3, next 0, previous 2,
                    ' after 1.
                    Dim idxCurrent As Integer = pointIndex - 1
                    Dim idxNext As Integer = idxCurrent + 1
                    If (idxNext > polygonPoints.Count - 1) Then
                        idxNext = 0
                    End If
                    Dim idxPrev As Integer = idxCurrent - 1
                    ' For pointIndex 1, current is 0 and the previous index wraps to the last
                    ' point.
                    If (idxPrev < 0) Then
                        idxPrev = polygonPoints.Count - 1
                    End If
                    Dim idxAfter As Integer = idxNext + 1
                    If (idxAfter > polygonPoints.Count - 1) Then
                        idxAfter = 0
                    End If

                    ' The points are copied so that CalcMove3D can change ptPrev and ptAfter
                    ' without touching offsetPoints until a crossing is accepted.
                    Dim ptCurrent As New GarroLor.CoordTool.Point3D(offsetPoints(idxCurrent))
                    Dim ptNext As New GarroLor.CoordTool.Point3D(offsetPoints(idxNext))
                    Dim ptPrev As New GarroLor.CoordTool.Point3D(offsetPoints(idxPrev))
                    Dim ptAfter As New GarroLor.CoordTool.Point3D(offsetPoints(idxAfter))
                    Dim crossPt As New GarroLor.CoordTool.Point3D()
                    ' When the previous edge turns less than 30 degrees from this edge, ptPrev
                    ' goes through CalcMove3D with the midpoint-to-target line and Tolerance before it
                    ' serves as the far end of the line cut against the hit plane. The same
                    ' applies to ptAfter below.
                    If (GarroLor.CoordTool.VectorVectorDegree3D(ptCurrent.x - ptPrev.x, ptCurrent.y - ptPrev.y, ptCurrent.z - ptPrev.z, ptNext.x - ptCurrent.x, ptNext.y - ptCurrent.y, ptNext.z - ptCurrent.z, 0.0001) < 30) Then
                        GarroLor.CoordTool.CalcMove3D(ptCurrent, midPoint, targetPoint, GarroLor.CalcSub.Tolerance, ptPrev)
                    End If
                    If (GarroLor.CoordTool.VectorVectorDegree3D(ptNext.x - ptCurrent.x, ptNext.y - ptCurrent.y, ptNext.z - ptCurrent.z, ptAfter.x - ptNext.x, ptAfter.y - ptNext.y, ptAfter.z - ptNext.z, 0.0001) < 30) Then
                        GarroLor.CoordTool.CalcMove3D(ptNext, midPoint, targetPoint, GarroLor.CalcSub.Tolerance, ptAfter)
                    End If

                    ' The line from ptCurrent toward ptPrev is cut with the hit plane. The
                    ' crossing replaces ptCurrent only if it lies close enough.
                    If (GarroLor.CoordTool.CalcCrossLinePlane(ptCurrent, ptPrev, hitPlane, crossPt) <> -1) Then
                        ' Closeness is measured as the sum of the absolute X, Y and Z differences,
                        ' not straight-line distance. For example, an offset of (3,4,0) counts as
                        ' 7, not 5. The limit is Tolerance plus the depth of the face that was
                        ' hit.
                        If (Math.Abs(ptCurrent.x - crossPt.x) + Math.Abs(ptCurrent.y - crossPt.y) + Math.Abs(ptCurrent.z - crossPt.z) < GarroLor.CalcSub.Tolerance + hitDepth) Then
                            offsetPoints(idxCurrent) = New GarroLor.CoordTool.Point3D(crossPt)
                        End If
                    End If
                    ' The far end of the edge, ptNext, gets the same test against the line toward
                    ' ptAfter and may be moved independently of ptCurrent.
                    If (GarroLor.CoordTool.CalcCrossLinePlane(ptNext, ptAfter, hitPlane, crossPt) <> -1) Then
                        If (Math.Abs(ptNext.x - crossPt.x) + Math.Abs(ptNext.y - crossPt.y) + Math.Abs(ptNext.z - crossPt.z) < GarroLor.CalcSub.Tolerance + hitDepth) Then
                            offsetPoints(idxNext) = New GarroLor.CoordTool.Point3D(crossPt)
                        End If
                    End If
                End If
            End If
        End If

    End Function
End Class
End Namespace
