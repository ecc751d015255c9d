' Builds quadrilateral prisms around selected edges of a closed 3D outline and around openings
' derived from layer boxes, and returns their corners as eight-column rows. Outline edges are
' grouped into lowest and highest roughly horizontal edges and nearest and farthest roughly
' vertical edges, measured from a computed origin. Each group is split by ClipSegmentToLayers,
' widened into a four-corner face with CalcMove3D, and given front and back copies along
' direction. AppendPolygonCrossings supplies the opening segments. Which groups are emitted, and
' each row's signed code, depend on the shared flags in FileFormat.WebHaiData.Slit.
Imports GarroLor
Namespace Global.Queries
    Partial Friend Class PolygonBuilder

        ''' <summary>
        ''' outline needs at least two points, since outline(0) and outline(1) are read before any
        ''' check. layerX/layerY/layerZ are read at (layer 1..layerCount, corner 1..8), with corner
        ''' c paired with c+4. resultX/Y/Z are rebuilt only when at least one segment is produced;
        ''' otherwise resultCount is 0 and the caller's arrays are left as passed.
        ''' </summary>
        Private Shared Sub TraceSlitSegments(direction As CoordTool.Vector3D, frontOffset As Double, backOffset As Double, observeMatrix As Double(,), inverseMatrix As Double(,), outline As CoordTool.Point3D(), layerCount As Integer, layerX As Double(,), layerY As Double(,), layerZ As Double(,), ByRef resultCount As Integer, ByRef resultX As Double(,), ByRef resultY As Double(,), ByRef resultZ As Double(,))

            ' Scratch point reused for three jobs: the 1000-unit move below, the intersection
            ' output of CalcCrossLinePlane, and the corner being written in the final loop.
            Dim workPoint As New CoordTool.Point3D

            ' The first outline edge (point 0 to point 1) is the reference line for the near, far
            ' and opening groups. The far and open-end groups pass it in reverse order.
            Dim baseStart As New CoordTool.Point3D(outline(0))
            Dim baseEnd As New CoordTool.Point3D(outline(1))

            ' axisStart/axisEnd is the reference line for the bottom and top groups. The top group
            ' passes it in reverse order.
            Dim axisStart As New CoordTool.Point3D(outline(0))
            Dim axisEnd As New CoordTool.Point3D

            ' CalcMove3D is given outline(0), direction and 1000. The result is then rotated 90
            ' about the base edge line to give axisEnd.
            CoordTool.CalcMove3D(axisStart, direction, 1000, workPoint)
            CoordTool.AxisRotate(workPoint, baseStart, baseEnd, 90, axisEnd)

            ' The sentinels make the first outline point replace both values. Strict comparisons
            ' keep the first point met when z values tie. These points only seed the fallback
            ' bottom and top planes.
            Dim lowestPoint As New CoordTool.Point3D(0, 0, Double.MaxValue)
            Dim highestPoint As New CoordTool.Point3D(0, 0, Double.MinValue)

            Dim baseLength As Double

            baseLength = 0

            ' Observed copies are used only to find the minimum observed x and y, which become the
            ' origin below.
            Dim observed As CoordTool.Point3D() = New CoordTool.Point3D(outline.Count - 1) {}

            Dim minObservedX As Double = Double.MaxValue
            Dim minObservedY As Double = Double.MaxValue

            For pointIndex = 0 To outline.Count - 1

                CoordTool.Observation(outline(pointIndex), observeMatrix, observed(pointIndex))

                If minObservedX > observed(pointIndex).x Then minObservedX = observed(pointIndex).x
                If minObservedY > observed(pointIndex).y Then minObservedY = observed(pointIndex).y
                ' Whole points are copied, not just z, because each one becomes the anchor of a
                ' Plane3D.
                If lowestPoint.z > outline(pointIndex).z Then lowestPoint = New CoordTool.Point3D(outline(pointIndex))
                If highestPoint.z < outline(pointIndex).z Then highestPoint = New CoordTool.Point3D(outline(pointIndex))
            Next

            ' This planar (x, y) distance between the base points is the amount passed, negated,
            ' to the origin move at the next step. The edge loop later raises baseLength to the
            ' longest edge, but that value is not read again.
            baseLength = CoordTool.PointPointDist(baseStart.x, baseStart.y, baseEnd.x, baseEnd.y)

            Dim origin As New CoordTool.Point3D

            ' Maps the observed-space corner (minimum x, minimum y, 0) back through inverseMatrix.
            ' This gives the reference point for all later SwapPoint(origin) calls and distance
            ' measurements.
            CoordTool.Observation(minObservedX, minObservedY, 0, inverseMatrix, origin.x, origin.y, origin.z)
            ' Moves origin by -baseLength, measured against the base line baseStart→baseEnd. The
            ' output argument is origin itself.
            CoordTool.CalcMove3D(origin, baseStart, baseEnd, -baseLength, origin)

            ' One edge per outline point, so a closed outline of N points yields N edges, with the
            ' last closing back to point 0.
            Dim edges As CoordTool.Line3D() = New CoordTool.Line3D(outline.Count - 1) {}
            Dim edgeMids As CoordTool.Point3D() = New CoordTool.Point3D(outline.Count - 1) {}

            For pointIndex = 0 To outline.Count - 1
                Dim startIndex = pointIndex
                Dim endIndex = pointIndex + 1
                ' Wraps the last point to the first. With 4 points the edges are 0→1, 1→2, 2→3 and
                ' 3→0.
                If endIndex > outline.Count - 1 Then endIndex = 0

                edges(pointIndex) = New CoordTool.Line3D(outline(startIndex).x, outline(startIndex).y, outline(startIndex).z, outline(endIndex).x, outline(endIndex).y, outline(endIndex).z)
                edgeMids(pointIndex) = New CoordTool.Point3D((outline(startIndex).x + outline(endIndex).x) / 2, (outline(startIndex).y + outline(endIndex).y) / 2, (outline(startIndex).z + outline(endIndex).z) / 2)

                Dim edgeLength = edges(pointIndex).Length
                If baseLength < edgeLength Then baseLength = edgeLength
            Next

            ' One-slot placeholders keep the arrays non-null when layerCount is 0. The later layer
            ' loop only runs when layerCount > 0.
            Dim layerEdges As CoordTool.Line3D() = New CoordTool.Line3D(0) {}
            Dim layerMids As CoordTool.Point3D() = New CoordTool.Point3D(0) {}

            Dim layerEdgeIndex As Integer
            ' Each layer contributes exactly four edges, so two layers fill indices 0..7.
            If layerCount > 0 Then
                layerEdges = New CoordTool.Line3D(layerCount * 4 - 1) {}
                layerMids = New CoordTool.Point3D(layerCount * 4 - 1) {}

                ' Starts at -1 so the pre-increment below writes the first edge at index 0.
                layerEdgeIndex = -1

                For layer = 1 To layerCount

                    For corner = 1 To 4

                        Dim nextCorner = corner + 1
                        If nextCorner > 4 Then nextCorner = 1

                        Dim startX, startY, startZ As Double
                        ' Each corner c is passed to CalcMove3D together with its partner corner
                        ' c+4 and frontOffset. The end point does the same for the next corner, so
                        ' the four edges run 1→2, 2→3, 3→4, 4→1.
                        CoordTool.CalcMove3D(layerX(layer, corner), layerY(layer, corner), layerZ(layer, corner), layerX(layer, corner), layerY(layer, corner), layerZ(layer, corner), layerX(layer, corner + 4), layerY(layer, corner + 4), layerZ(layer, corner + 4), frontOffset, startX, startY, startZ)

                        Dim endX, endY, endZ As Double
                        CoordTool.CalcMove3D(layerX(layer, nextCorner), layerY(layer, nextCorner), layerZ(layer, nextCorner), layerX(layer, nextCorner), layerY(layer, nextCorner), layerZ(layer, nextCorner), layerX(layer, nextCorner + 4), layerY(layer, nextCorner + 4), layerZ(layer, nextCorner + 4), frontOffset, endX, endY, endZ)

                        layerEdgeIndex = layerEdgeIndex + 1
                        layerEdges(layerEdgeIndex) = New CoordTool.Line3D(startX, startY, startZ, endX, endY, endZ)
                        layerMids(layerEdgeIndex) = New CoordTool.Point3D((startX + endX) / 2, (startY + endY) / 2, (startZ + endZ) / 2)

                    Next

                Next

            End If

            ' Sentinels make the first qualifying edge win each comparison outright. Before that,
            ' the tolerance test cannot match because the differences are huge.
            Dim bottomZ As Double = Double.MaxValue
            Dim farDist As Double = Double.MinValue
            Dim topZ As Double = Double.MinValue
            Dim nearDist As Double = Double.MaxValue

            ' These group arrays are 1-based: slot 0 is never filled, and every consumer loops
            ' from index 1.
            Dim bottomEdges(0) As CoordTool.Line3D
            Dim farEdges(0) As CoordTool.Line3D
            Dim topEdges(0) As CoordTool.Line3D
            Dim nearEdges(0) As CoordTool.Line3D

            ' Only the bottom and top groups need flags, because they decide whether the planes
            ' are rebuilt. The near and far groups are read only through their arrays.
            Dim hasBottom As Boolean = False
            Dim hasTop As Boolean = False

            For edgeIndex = 0 To edges.Count - 1

                ' SwapPoint mutates the array entry in place. The copies stored in the groups, and
                ' the geometry below, therefore use the endpoint order set relative to origin.
                edges(edgeIndex).SwapPoint(origin)

                ' The horizontal and vertical tests are separate Ifs, so an edge that passes both
                ' is considered for both kinds of group.
                If edges(edgeIndex).Horizontal(45) Then

                    ' Edges whose midpoint z is within 0.00001 of the current lowest are added
                    ' beside it. A strictly lower midpoint discards the group and starts a new
                    ' one.
                    If Math.Abs(bottomZ - edgeMids(edgeIndex).z) <= 0.00001 Then

                        ReDim Preserve bottomEdges(UBound(bottomEdges) + 1)
                        bottomEdges(UBound(bottomEdges)) = New CoordTool.Line3D(edges(edgeIndex))

                    ElseIf bottomZ > edgeMids(edgeIndex).z Then

                        bottomZ = edgeMids(edgeIndex).z

                        ' ReDim without Preserve drops the earlier ties and leaves slot 0 empty,
                        ' with the new edge in slot 1.
                        ReDim bottomEdges(1)
                        bottomEdges(UBound(bottomEdges)) = New CoordTool.Line3D(edges(edgeIndex))

                        hasBottom = True

                    End If

                    ' Mirrors the bottom logic for the highest midpoint z. An edge can end up in
                    ' both groups, for example when it is the only horizontal edge.
                    If Math.Abs(topZ - edgeMids(edgeIndex).z) <= 0.00001 Then

                        ReDim Preserve topEdges(UBound(topEdges) + 1)
                        topEdges(UBound(topEdges)) = New CoordTool.Line3D(edges(edgeIndex))

                    ElseIf topZ < edgeMids(edgeIndex).z Then

                        topZ = edgeMids(edgeIndex).z

                        ReDim topEdges(1)
                        topEdges(UBound(topEdges)) = New CoordTool.Line3D(edges(edgeIndex))

                        hasTop = True

                    End If

                End If

                If edges(edgeIndex).Vertical(45) Then

                    ' The distance is planar: only x and y of origin and the edge midpoint are
                    ' compared, so vertical offset does not affect near or far.
                    Dim edgeDist = CoordTool.PointPointDist(origin.x, origin.y, edgeMids(edgeIndex).x, edgeMids(edgeIndex).y)

                    ' Ties within 0.00001 extend the nearest group. A strictly smaller distance
                    ' replaces the group with a fresh two-slot array holding just this edge.
                    If Math.Abs(nearDist - edgeDist) <= 0.00001 Then

                        ReDim Preserve nearEdges(UBound(nearEdges) + 1)
                        nearEdges(UBound(nearEdges)) = New CoordTool.Line3D(edges(edgeIndex))

                    ElseIf nearDist > edgeDist Then

                        nearDist = edgeDist

                        Dim newNearEdges(1) As CoordTool.Line3D
                        nearEdges = newNearEdges
                        nearEdges(UBound(nearEdges)) = New CoordTool.Line3D(edges(edgeIndex))

                    End If

                    ' Same pattern for the largest distance. With one vertical edge, it becomes
                    ' both the near and the far group.
                    If Math.Abs(farDist - edgeDist) <= 0.00001 Then

                        ReDim Preserve farEdges(UBound(farEdges) + 1)
                        farEdges(UBound(farEdges)) = New CoordTool.Line3D(edges(edgeIndex))

                    ElseIf farDist < edgeDist Then

                        farDist = edgeDist

                        Dim newFarEdges(1) As CoordTool.Line3D
                        farEdges = newFarEdges
                        farEdges(UBound(farEdges)) = New CoordTool.Line3D(edges(edgeIndex))

                    End If

                End If

            Next

            ' These fallback planes pass through the lowest and highest outline points with
            ' direction. They stay in use only when no horizontal edge was found.
            Dim bottomPlane As New CoordTool.Plane3D(lowestPoint, direction)
            Dim topPlane As New CoordTool.Plane3D(highestPoint, direction)

            ' Only bottomEdges(1) defines the plane, even when several edges tied. The third point
            ' is bottomStart moved 1000 along direction, so the plane contains both the edge and
            ' that offset point.
            If hasBottom Then

                Dim bottomStart As New CoordTool.Point3D(bottomEdges(1).sx, bottomEdges(1).sy, bottomEdges(1).sz)
                Dim bottomEnd As New CoordTool.Point3D(bottomEdges(1).ex, bottomEdges(1).ey, bottomEdges(1).ez)

                Dim bottomSide As New CoordTool.Point3D
                CoordTool.CalcMove3D(bottomStart, direction, 1000, bottomSide)

                bottomPlane = New CoordTool.Plane3D(bottomStart, bottomEnd, bottomSide)

            End If

            ' Same construction as the bottom plane, using the first top edge.
            If hasTop Then

                Dim topStart As New CoordTool.Point3D(topEdges(1).sx, topEdges(1).sy, topEdges(1).sz)
                Dim topEnd As New CoordTool.Point3D(topEdges(1).ex, topEdges(1).ey, topEdges(1).ez)

                Dim topSide As New CoordTool.Point3D
                CoordTool.CalcMove3D(topStart, direction, 1000, topSide)

                topPlane = New CoordTool.Plane3D(topStart, topEnd, topSide)

            End If

            ' These hold the opening segments, 1-based. They stay at one empty slot when
            ' layerCount is 0 or no layer edge is vertical.
            Dim openStartLines(0) As CoordTool.Line3D
            Dim openEndLines(0) As CoordTool.Line3D

            ' Unlike the outline groups, layer edges use strict comparisons with no tolerance. On
            ' equal distances the first edge keeps the role.
            Dim nearLayerDist = Double.MaxValue
            Dim farLayerDist = Double.MinValue

            If layerCount > 0 Then

                Dim hasNearLayer = False
                Dim hasFarLayer = False

                ' Each array is reset whenever a new nearest or farthest layer edge is found. Only
                ' the crossings of the final winner survive the loop.
                Dim nearCrossings(0) As CoordTool.Line3D
                Dim farCrossings(0) As CoordTool.Line3D

                For layerEdge = 0 To layerEdges.Count - 1

                    ' Layer edges are also reordered relative to origin, so their start and end
                    ' feed the bottom-plane and top-plane trims consistently.
                    layerEdges(layerEdge).SwapPoint(origin)

                    If layerEdges(layerEdge).Vertical(45) = True Then

                        Dim layerDist = CoordTool.PointPointDist(origin.x, origin.y, layerMids(layerEdge).x, layerMids(layerEdge).y)

                        If nearLayerDist > layerDist Then

                            nearLayerDist = layerDist

                            Dim nearStart As New CoordTool.Point3D(layerEdges(layerEdge).sx, layerEdges(layerEdge).sy, layerEdges(layerEdge).sz)

                            ' A return of -1 means no intersection was reported. The untrimmed
                            ' layer endpoint is then kept, so the line is trimmed only where the
                            ' plane is actually crossed.
                            Dim nearCross = CoordTool.CalcCrossLinePlane(layerEdges(layerEdge), bottomPlane, workPoint)
                            If nearCross <> -1 Then
                                nearStart = New CoordTool.Point3D(workPoint) '初点
                            End If

                            Dim nearEnd As New CoordTool.Point3D(layerEdges(layerEdge).ex, layerEdges(layerEdge).ey, layerEdges(layerEdge).ez)

                            nearCross = CoordTool.CalcCrossLinePlane(layerEdges(layerEdge), topPlane, workPoint)
                            If nearCross <> -1 Then
                                nearEnd = New CoordTool.Point3D(workPoint) '終点
                            End If

                            Dim nearLine As New CoordTool.Line3D(nearStart, nearEnd)
                            ' Clears earlier results before AppendPolygonCrossings appends from
                            ' index 1, so a replaced candidate leaves no stale crossings.
                            ReDim nearCrossings(0)
                            AppendPolygonCrossings(nearLine, outline, observeMatrix, inverseMatrix, nearCrossings)

                            hasNearLayer = True

                        End If

                        ' This is an independent If, not an ElseIf: the first vertical layer edge
                        ' beats both sentinels and is taken as near and far at once.
                        If farLayerDist < layerDist Then

                            farLayerDist = layerDist

                            Dim farStart As New CoordTool.Point3D(layerEdges(layerEdge).sx, layerEdges(layerEdge).sy, layerEdges(layerEdge).sz)

                            Dim farCross = CoordTool.CalcCrossLinePlane(layerEdges(layerEdge), bottomPlane, workPoint)
                            If farCross <> -1 Then
                                farStart = New CoordTool.Point3D(workPoint)
                            End If

                            Dim farEnd As New CoordTool.Point3D(layerEdges(layerEdge).ex, layerEdges(layerEdge).ey, layerEdges(layerEdge).ez)

                            farCross = CoordTool.CalcCrossLinePlane(layerEdges(layerEdge), topPlane, workPoint)
                            If farCross <> -1 Then
                                farEnd = New CoordTool.Point3D(workPoint)
                            End If

                            Dim farLine As New CoordTool.Line3D(farStart, farEnd)
                            ReDim farCrossings(0)
                            AppendPolygonCrossings(farLine, outline, observeMatrix, inverseMatrix, farCrossings)

                            hasFarLayer = True

                        End If

                    End If

                Next

                ' Each crossing is clipped against all layers. The pieces are appended to
                ' nearClipped and then copied into openStartLines.
                If hasNearLayer Then

                    Dim nearClipped As CoordTool.Line3D() = New CoordTool.Line3D(0) {}

                    For crossIndex = 1 To UBound(nearCrossings)
                        ClipSegmentToLayers(nearCrossings(crossIndex), layerCount, layerX, layerY, layerZ, observeMatrix, inverseMatrix, nearClipped)
                    Next

                    For clipIndex = 1 To UBound(nearClipped)

                        ReDim Preserve openStartLines(UBound(openStartLines) + 1)
                        openStartLines(UBound(openStartLines)) = New CoordTool.Line3D(nearClipped(clipIndex))

                    Next

                End If

                ' Same flow for the farthest layer edge, feeding openEndLines.
                If hasFarLayer Then

                    Dim farClipped As CoordTool.Line3D() = New CoordTool.Line3D(0) {}

                    For crossIndex = 1 To UBound(farCrossings)
                        ClipSegmentToLayers(farCrossings(crossIndex), layerCount, layerX, layerY, layerZ, observeMatrix, inverseMatrix, farClipped)
                    Next


                    For clipIndex = 1 To UBound(farClipped)

                        ReDim Preserve openEndLines(UBound(openEndLines) + 1)
                        openEndLines(UBound(openEndLines)) = New CoordTool.Line3D(farClipped(clipIndex))

                    Next

                End If

            End If

            ' Output rows are gathered in parallel 1-based arrays. The emission order fixes the
            ' row order: near, far, bottom, top, opening start, opening end.
            resultCount = 0
            Dim segmentCount As Integer = 0

            Dim innerStarts(segmentCount) As CoordTool.Point3D
            Dim innerEnds(segmentCount) As CoordTool.Point3D
            Dim outerEnds(segmentCount) As CoordTool.Point3D
            Dim outerStarts(segmentCount) As CoordTool.Point3D
            Dim codes(segmentCount) As Integer
            Dim signedCode As Integer
            ' Sign rule used by every group: when the gate is open, a flag equal to 1 keeps the
            ' code positive. Otherwise a flag equal to 2 negates it. The =1 test runs first, so
            ' Sflag=2 with SodeEflag=1 yields +code. If no tested flag is 1 or 2, signedCode keeps
            ' the value from an earlier group, or 0.
            Dim code As Integer = 1
            ' Near group code is 1, or 21 when Eflag is 0. It is emitted when Sflag or SodeEflag
            ' is positive.
            If FileFormat.WebHaiData.Slit.Eflag = 0 Then code = 21

            If FileFormat.WebHaiData.Slit.Sflag > 0 Or FileFormat.WebHaiData.Slit.SodeEflag > 0 Then

                If FileFormat.WebHaiData.Slit.Sflag = 1 Or FileFormat.WebHaiData.Slit.SodeEflag = 1 Then
                    signedCode = code
                ElseIf FileFormat.WebHaiData.Slit.Sflag = 2 Or FileFormat.WebHaiData.Slit.SodeEflag = 2 Then
                    signedCode = code * -1
                End If

                For edgeIndex = 1 To nearEdges.Count - 1

                    Dim segment As New CoordTool.Line3D(nearEdges(edgeIndex))
                    ' Orders each piece so its start has the lower z, which keeps the inner/outer
                    ' corner loop consistently wound.
                    If segment.sz > segment.ez Then segment.SwapPoint()

                    Dim pieces As CoordTool.Line3D() = New CoordTool.Line3D(0) {}
                    ' Each edge may be split into several pieces by the layers. Every piece
                    ' becomes its own output row.
                    ClipSegmentToLayers(segment, layerCount, layerX, layerY, layerZ, observeMatrix, inverseMatrix, pieces)

                    For pieceIndex = 1 To pieces.Count - 1

                        Dim pieceStart As New CoordTool.Point3D(pieces(pieceIndex).sx, pieces(pieceIndex).sy, pieces(pieceIndex).sz)
                        Dim pieceEnd As New CoordTool.Point3D(pieces(pieceIndex).ex, pieces(pieceIndex).ey, pieces(pieceIndex).ez)

                        segmentCount = segmentCount + 1

                        ReDim Preserve innerStarts(segmentCount), innerEnds(segmentCount), outerEnds(segmentCount), outerStarts(segmentCount), codes(segmentCount)

                        ' Corners are produced with CalcMove3D against the base line at 100 for
                        ' the inner pair and 125 for the outer pair. The order innerStart,
                        ' innerEnd, outerEnd, outerStart walks the face as a closed loop.
                        innerStarts(segmentCount) = New CoordTool.Point3D
                        CoordTool.CalcMove3D(pieceStart, baseStart, baseEnd, 100, innerStarts(segmentCount))

                        innerEnds(segmentCount) = New CoordTool.Point3D
                        CoordTool.CalcMove3D(pieceEnd, baseStart, baseEnd, 100, innerEnds(segmentCount))

                        outerEnds(segmentCount) = New CoordTool.Point3D
                        CoordTool.CalcMove3D(pieceEnd, baseStart, baseEnd, 125, outerEnds(segmentCount))

                        outerStarts(segmentCount) = New CoordTool.Point3D
                        CoordTool.CalcMove3D(pieceStart, baseStart, baseEnd, 125, outerStarts(segmentCount))

                        codes(segmentCount) = signedCode

                    Next

                Next

            End If

            ' Far group code is 2, or 11 when Sflag is 0. It is gated by Eflag or SodeSflag and
            ' uses the base line reversed.
            code = 2
            If FileFormat.WebHaiData.Slit.Sflag = 0 Then code = 11
            If FileFormat.WebHaiData.Slit.Eflag > 0 Or FileFormat.WebHaiData.Slit.SodeSflag > 0 Then

                If FileFormat.WebHaiData.Slit.Eflag = 1 Or FileFormat.WebHaiData.Slit.SodeSflag = 1 Then
                    signedCode = code
                ElseIf FileFormat.WebHaiData.Slit.Eflag = 2 Or FileFormat.WebHaiData.Slit.SodeSflag = 2 Then
                    signedCode = code * -1
                End If

                For edgeIndex = 1 To farEdges.Count - 1

                    Dim segment As New CoordTool.Line3D(farEdges(edgeIndex))
                    If segment.sz > segment.ez Then segment.SwapPoint()

                    Dim pieces As CoordTool.Line3D() = New CoordTool.Line3D(0) {}
                    ClipSegmentToLayers(segment, layerCount, layerX, layerY, layerZ, observeMatrix, inverseMatrix, pieces)

                    For pieceIndex = 1 To pieces.Count - 1

                        Dim pieceStart As New CoordTool.Point3D(pieces(pieceIndex).sx, pieces(pieceIndex).sy, pieces(pieceIndex).sz)
                        Dim pieceEnd As New CoordTool.Point3D(pieces(pieceIndex).ex, pieces(pieceIndex).ey, pieces(pieceIndex).ez)

                        segmentCount = segmentCount + 1

                        ReDim Preserve innerStarts(segmentCount), innerEnds(segmentCount), outerEnds(segmentCount), outerStarts(segmentCount), codes(segmentCount)

                        innerStarts(segmentCount) = New CoordTool.Point3D
                        CoordTool.CalcMove3D(pieceStart, baseEnd, baseStart, 100, innerStarts(segmentCount))

                        innerEnds(segmentCount) = New CoordTool.Point3D
                        CoordTool.CalcMove3D(pieceEnd, baseEnd, baseStart, 100, innerEnds(segmentCount))

                        outerEnds(segmentCount) = New CoordTool.Point3D
                        CoordTool.CalcMove3D(pieceEnd, baseEnd, baseStart, 125, outerEnds(segmentCount))

                        outerStarts(segmentCount) = New CoordTool.Point3D
                        CoordTool.CalcMove3D(pieceStart, baseEnd, baseStart, 125, outerStarts(segmentCount))

                        codes(segmentCount) = signedCode

                    Next

                Next

            End If

            ' Bottom group code is 3, or 12 or 22 when Bflag is 0 and exactly one of SodeSflag or
            ' SodeEflag is positive. The two override conditions are mutually exclusive.
            code = 3
            If FileFormat.WebHaiData.Slit.Bflag = 0 And (FileFormat.WebHaiData.Slit.SodeSflag > 0 And FileFormat.WebHaiData.Slit.SodeEflag = 0) Then code = 12
            If FileFormat.WebHaiData.Slit.Bflag = 0 And (FileFormat.WebHaiData.Slit.SodeSflag = 0 And FileFormat.WebHaiData.Slit.SodeEflag > 0) Then code = 22
            If FileFormat.WebHaiData.Slit.Bflag > 0 Or FileFormat.WebHaiData.Slit.SodeSflag > 0 Or FileFormat.WebHaiData.Slit.SodeEflag > 0 Then

                If FileFormat.WebHaiData.Slit.Bflag = 1 Or FileFormat.WebHaiData.Slit.SodeSflag = 1 Or FileFormat.WebHaiData.Slit.SodeEflag = 1 Then
                    signedCode = code
                ElseIf FileFormat.WebHaiData.Slit.Bflag = 2 Or FileFormat.WebHaiData.Slit.SodeSflag = 2 Or FileFormat.WebHaiData.Slit.SodeEflag = 2 Then
                    signedCode = code * -1
                End If

                For edgeIndex = 1 To bottomEdges.Count - 1

                    Dim segment As New CoordTool.Line3D(bottomEdges(edgeIndex))
                    ' Bottom pieces are oriented with SwapPoint(origin), not by z, because a
                    ' horizontal edge has no meaningful low end.
                    segment.SwapPoint(origin)
                    Dim pieces As CoordTool.Line3D() = New CoordTool.Line3D(0) {}
                    ClipSegmentToLayers(segment, layerCount, layerX, layerY, layerZ, observeMatrix, inverseMatrix, pieces)

                    For pieceIndex = 1 To pieces.Count - 1

                        Dim pieceStart As New CoordTool.Point3D(pieces(pieceIndex).sx, pieces(pieceIndex).sy, pieces(pieceIndex).sz)
                        Dim pieceEnd As New CoordTool.Point3D(pieces(pieceIndex).ex, pieces(pieceIndex).ey, pieces(pieceIndex).ez)

                        segmentCount = segmentCount + 1

                        ReDim Preserve innerStarts(segmentCount), innerEnds(segmentCount), outerEnds(segmentCount), outerStarts(segmentCount), codes(segmentCount)

                        innerStarts(segmentCount) = New CoordTool.Point3D
                        ' The bottom group measures its 100 and 125 distances against
                        ' axisStart→axisEnd, the rotated line built at the top.
                        CoordTool.CalcMove3D(pieceStart, axisStart, axisEnd, 100, innerStarts(segmentCount))

                        innerEnds(segmentCount) = New CoordTool.Point3D
                        CoordTool.CalcMove3D(pieceEnd, axisStart, axisEnd, 100, innerEnds(segmentCount))

                        outerEnds(segmentCount) = New CoordTool.Point3D
                        CoordTool.CalcMove3D(pieceEnd, axisStart, axisEnd, 125, outerEnds(segmentCount))

                        outerStarts(segmentCount) = New CoordTool.Point3D
                        CoordTool.CalcMove3D(pieceStart, axisStart, axisEnd, 125, outerStarts(segmentCount))

                        codes(segmentCount) = signedCode

                    Next

                Next

            End If

            ' Top group code is 4, or 13 or 23 when exactly one Sode flag is positive. It has no
            ' flag of its own and is emitted only when a Sode flag is set.
            code = 4
            If FileFormat.WebHaiData.Slit.SodeSflag > 0 And FileFormat.WebHaiData.Slit.SodeEflag = 0 Then code = 13
            If FileFormat.WebHaiData.Slit.SodeSflag = 0 And FileFormat.WebHaiData.Slit.SodeEflag > 0 Then code = 23
            If FileFormat.WebHaiData.Slit.SodeSflag > 0 Or FileFormat.WebHaiData.Slit.SodeEflag > 0 Then

                If FileFormat.WebHaiData.Slit.SodeSflag = 1 Or FileFormat.WebHaiData.Slit.SodeEflag = 1 Then
                    signedCode = code
                ElseIf FileFormat.WebHaiData.Slit.SodeSflag = 2 Or FileFormat.WebHaiData.Slit.SodeEflag = 2 Then
                    signedCode = code * -1
                End If

                For edgeIndex = 1 To topEdges.Count - 1

                    Dim segment As New CoordTool.Line3D(topEdges(edgeIndex))
                    segment.SwapPoint(origin)
                    Dim pieces As CoordTool.Line3D() = New CoordTool.Line3D(0) {}
                    ClipSegmentToLayers(segment, layerCount, layerX, layerY, layerZ, observeMatrix, inverseMatrix, pieces)

                    For pieceIndex = 1 To pieces.Count - 1

                        Dim pieceStart As New CoordTool.Point3D(pieces(pieceIndex).sx, pieces(pieceIndex).sy, pieces(pieceIndex).sz)
                        Dim pieceEnd As New CoordTool.Point3D(pieces(pieceIndex).ex, pieces(pieceIndex).ey, pieces(pieceIndex).ez)

                        segmentCount = segmentCount + 1

                        ReDim Preserve innerStarts(segmentCount), innerEnds(segmentCount), outerEnds(segmentCount), outerStarts(segmentCount), codes(segmentCount)

                        innerStarts(segmentCount) = New CoordTool.Point3D
                        ' Same as bottom but along axisEnd→axisStart, the reverse of the line the
                        ' bottom group uses.
                        CoordTool.CalcMove3D(pieceStart, axisEnd, axisStart, 100, innerStarts(segmentCount))

                        innerEnds(segmentCount) = New CoordTool.Point3D
                        CoordTool.CalcMove3D(pieceEnd, axisEnd, axisStart, 100, innerEnds(segmentCount))

                        outerEnds(segmentCount) = New CoordTool.Point3D
                        CoordTool.CalcMove3D(pieceEnd, axisEnd, axisStart, 125, outerEnds(segmentCount))

                        outerStarts(segmentCount) = New CoordTool.Point3D
                        CoordTool.CalcMove3D(pieceStart, axisEnd, axisStart, 125, outerStarts(segmentCount))

                        codes(segmentCount) = signedCode

                    Next

                Next

            End If

            ' Opening-start rows use code 31 and are gated and signed only by OpenSflag. Any value
            ' other than 1 or 2 leaves signedCode from the group before.
            code = 31
            If FileFormat.WebHaiData.Slit.OpenSflag > 0 Then

                If FileFormat.WebHaiData.Slit.OpenSflag = 1 Then signedCode = code
                If FileFormat.WebHaiData.Slit.OpenSflag = 2 Then signedCode = code * -1

                For lineIndex = 1 To openStartLines.Count - 1

                    Dim segment As New CoordTool.Line3D(openStartLines(lineIndex))

                    ' Opening lines are not clipped here because they were already clipped when
                    ' collected; they are only ordered by z.
                    If segment.sz > segment.ez Then segment.SwapPoint()

                    Dim pieceStart As New CoordTool.Point3D(segment.sx, segment.sy, segment.sz)
                    Dim pieceEnd As New CoordTool.Point3D(segment.ex, segment.ey, segment.ez)

                    segmentCount = segmentCount + 1

                    ReDim Preserve innerStarts(segmentCount), innerEnds(segmentCount), outerEnds(segmentCount), outerStarts(segmentCount), codes(segmentCount)

                    innerStarts(segmentCount) = New CoordTool.Point3D
                    ' Openings use distances 0 and 25, so the inner edge stays on the segment
                    ' itself and the outer edge sits 25 away.
                    CoordTool.CalcMove3D(pieceStart, baseStart, baseEnd, 0, innerStarts(segmentCount))

                    innerEnds(segmentCount) = New CoordTool.Point3D
                    CoordTool.CalcMove3D(pieceEnd, baseStart, baseEnd, 0, innerEnds(segmentCount))

                    outerEnds(segmentCount) = New CoordTool.Point3D
                    CoordTool.CalcMove3D(pieceEnd, baseStart, baseEnd, 25, outerEnds(segmentCount))

                    outerStarts(segmentCount) = New CoordTool.Point3D
                    CoordTool.CalcMove3D(pieceStart, baseStart, baseEnd, 25, outerStarts(segmentCount))

                    codes(segmentCount) = signedCode

                Next

            End If

            ' Opening-end rows use code 41 under OpenEflag, with the base line reversed like the
            ' far group.
            code = 41
            If FileFormat.WebHaiData.Slit.OpenEflag > 0 Then

                If FileFormat.WebHaiData.Slit.OpenEflag = 1 Then signedCode = code
                If FileFormat.WebHaiData.Slit.OpenEflag = 2 Then signedCode = code * -1

                For lineIndex = 1 To openEndLines.Count - 1

                    Dim segment As New CoordTool.Line3D(openEndLines(lineIndex))

                    If segment.sz > segment.ez Then segment.SwapPoint()

                    Dim pieceStart As New CoordTool.Point3D(segment.sx, segment.sy, segment.sz)
                    Dim pieceEnd As New CoordTool.Point3D(segment.ex, segment.ey, segment.ez)

                    segmentCount = segmentCount + 1

                    ReDim Preserve innerStarts(segmentCount), innerEnds(segmentCount), outerEnds(segmentCount), outerStarts(segmentCount), codes(segmentCount)

                    innerStarts(segmentCount) = New CoordTool.Point3D
                    CoordTool.CalcMove3D(pieceStart, baseEnd, baseStart, 0, innerStarts(segmentCount))

                    innerEnds(segmentCount) = New CoordTool.Point3D
                    CoordTool.CalcMove3D(pieceEnd, baseEnd, baseStart, 0, innerEnds(segmentCount))

                    outerEnds(segmentCount) = New CoordTool.Point3D
                    CoordTool.CalcMove3D(pieceEnd, baseEnd, baseStart, 25, outerEnds(segmentCount))

                    outerStarts(segmentCount) = New CoordTool.Point3D
                    CoordTool.CalcMove3D(pieceStart, baseEnd, baseStart, 25, outerStarts(segmentCount))

                    codes(segmentCount) = signedCode

                Next

            End If

            ' When nothing was emitted the output arrays are not touched, so callers must rely on
            ' resultCount rather than the array contents.
            If segmentCount > 0 Then

                resultCount = segmentCount
                Dim columnCount As Integer = 8
                ' Rows 1..resultCount are filled, and row 0 is never written. Columns 1–4 hold the
                ' front corners and 5–8 the back corners, the same c / c+4 layout read from
                ' layerX/Y/Z.
                resultX = New Double(resultCount, columnCount) {}
                resultY = New Double(resultCount, columnCount) {}
                resultZ = New Double(resultCount, columnCount) {}

                For segmentIndex = 1 To segmentCount
                    ' Column 0 is a header: X holds the corner count 8, Y holds the signed group
                    ' code, and Z is left at 0.
                    resultX(segmentIndex, 0) = columnCount
                    resultY(segmentIndex, 0) = codes(segmentIndex)

                    ' Corner k is written to column k and its partner to column k+4. For example,
                    ' segment 1's outerEnd goes to columns 3 and 7.
                    For cornerIndex = 1 To 4

                        Select Case cornerIndex
                            Case 1
                                workPoint = New CoordTool.Point3D(innerStarts(segmentIndex))
                            Case 2
                                workPoint = New CoordTool.Point3D(innerEnds(segmentIndex))
                            Case 3
                                workPoint = New CoordTool.Point3D(outerEnds(segmentIndex))
                            Case 4
                                workPoint = New CoordTool.Point3D(outerStarts(segmentIndex))
                        End Select

                        ' Front copy: CalcMove3D receives the span (0,0,0)→direction and
                        ' frontOffset.
                        CoordTool.CalcMove3D(workPoint.x, workPoint.y, workPoint.z, 0, 0, 0, _
                                             direction.x, direction.y, direction.z, frontOffset, _
                                             resultX(segmentIndex, cornerIndex), resultY(segmentIndex, cornerIndex), resultZ(segmentIndex, cornerIndex))

                        ' Back copy: the same span reversed, direction→(0,0,0), with backOffset.
                        CoordTool.CalcMove3D(workPoint.x, workPoint.y, workPoint.z, direction.x, direction.y, direction.z, _
                                             0, 0, 0, backOffset, _
                                             resultX(segmentIndex, cornerIndex + 4), resultY(segmentIndex, cornerIndex + 4), resultZ(segmentIndex, cornerIndex + 4))

                    Next

                Next

            End If

        End Sub

    End Class
End Namespace
