' Builds the splice plate and the bolts on one face of one corner row of a column, using sizes
' read from the current joint and column records. BuildBoltNutPoints gets the joint's sizes from
' SetDataClass.SetJointData and the bolt's head and nut sizes from SetBoltNutItem. From these and
' the row's corner points it works out the plate's length, width and thickness, and stores each
' plate as an 8-point solid. When bolts are wanted it walks the plate's gauge lines;
' FillParityFlags picks the positions to skip on each line, and AppendSurfaceRows turns the kept
' positions into head-to-tail bolt rows. CjjStaticData and ColumnStaticData must be set before any
' of this runs, and GetKeijyoFlag and GetPatternCode also read ColumnStaticData.
Imports GarroLor
Namespace Global.Queries
Partial Friend Class BoltNutBuilder
    ''' <summary>
    ''' side 0 reads the top shapes (TXShape/TYShape) and any other value the bottom ones. direction
    ''' picks the X or Y joint, and jointType is the Row passed to SetJointData (0 flange, 1 and 2
    ''' the webs). The names it fills differ from SetJointData's: patternKind gets the plate count,
    ''' jointSub the bolt count, rowEdgeB the row edge and rowEdgeA the row end edge. Corner k+4
    ''' pairs with corner k in cornerX/Y/Z(row, ...). plateCount and boltCount are the last filled
    ''' rows of their arrays and are advanced in place.
    ''' </summary>
    Private Shared Sub BuildBoltNutPoints(ByVal side As Integer, ByVal row As Integer, ByVal cornerX(,) As Double,
                          ByVal cornerY(,) As Double, ByVal cornerZ(,) As Double,
                          ByRef plateCount As Integer, ByRef plateX(,) As Double, ByRef plateY(,) As Double, ByRef plateZ(,) As Double,
                          ByRef boltCount As Integer, ByRef boltX(,) As Double, ByRef boltY(,) As Double, ByRef boltZ(,) As Double,
                          ByVal direction As String, ByVal jointType As Integer, ByVal face As Integer, Optional ByVal sideMode As Integer = 0, Optional ByVal withBolts As Boolean = False)

        ' jointType 1 makes two plates that mirror each other about the midpoint of the face edge;
        ' every other type makes one.
        Dim passCount As Integer = 1
        If jointType = 1 Then
            passCount = 2
        End If
        Dim patternKind, jointSub As Integer
        Dim boltSize, boltLength, tailLength, spliceThickness As Double
        Dim rowCount As Integer
        Dim rowPitch, rowEdgeB, rowEdgeA As Double
        Dim colCount As Integer
        Dim colPitch, colEdge, colEnd, nutValue, webDepth As Double
        Dim startCorner, endCorner As Integer
        Dim tmpX, tmpY, tmpZ, outer1X, outer1Y, outer1Z, outer2X, outer2Y, outer2Z, outer3X, outer3Y, outer3Z, outer4X, outer4Y, outer4Z As Double
        Dim edgeFrom, edgeTo As Integer
        Dim inner1X, inner1Y, inner1Z, inner2X, inner2Y, inner2Z, inner3X, inner3Y, inner3Z, inner4X, inner4Y, inner4Z, lineStartX, lineStartY, lineStartZ, lineEndX, lineEndY, lineEndZ As Double
        SetDataClass.SetJointData(side, direction, jointType, patternKind, jointSub, boltSize, boltLength, tailLength, spliceThickness, rowCount, rowPitch, rowEdgeB, rowEdgeA, colCount, colPitch, colEdge, colEnd)
        ' A zero splice plate thickness converts to False, so a joint without one adds neither a
        ' plate nor bolts.
        If spliceThickness Then
            Dim pitchSpan As Double
            ' SetBoltNutItem overwrites the two sizes SetJointData put in boltLength and
            ' tailLength: boltLength becomes the head height, tailLength the nut plus washer
            ' height, and nutValue the width across flats. Example: size 20 gives 13, 24.5 and 32.
            SetDataClass.SetBoltNutItem(CInt(boltSize), boltLength, tailLength, nutValue)
            ' The head length then grows by both splice plates and by the flange (jointType 0) or
            ' web thickness of the joined shape: size 20, plates 9 thick and a flange 16 thick
            ' give 13 + 18 + 16 = 47.
            boltLength = boltLength + spliceThickness * 2
            If side = 0 Then
                If jointType = 0 Then
                    If direction = ColumnNames.Њ() Then boltLength = boltLength + FileFormat.ColumnStaticData.TXShape.TF
                    If direction = ColumnNames.Ћ() Then boltLength = boltLength + FileFormat.ColumnStaticData.TYShape.TF
                Else
                    If direction = ColumnNames.Њ() Then boltLength = boltLength + FileFormat.ColumnStaticData.TXShape.TW
                    If direction = ColumnNames.Ћ() Then boltLength = boltLength + FileFormat.ColumnStaticData.TYShape.TW
                End If
            Else
                If jointType = 0 Then
                    If direction = ColumnNames.Њ() Then boltLength = boltLength + FileFormat.ColumnStaticData.BXShape.TF
                    If direction = ColumnNames.Ћ() Then boltLength = boltLength + FileFormat.ColumnStaticData.BYShape.TF
                Else
                    If direction = ColumnNames.Њ() Then boltLength = boltLength + FileFormat.ColumnStaticData.BXShape.TW
                    If direction = ColumnNames.Ћ() Then boltLength = boltLength + FileFormat.ColumnStaticData.BYShape.TW
                End If
            End If
            ' The length along the face edge is built from the gauge pitches plus the edge
            ' distances. Example: colCount 2, colPitch 60, colEdge 40 and colEnd 50 give pitchSpan
            ' 120, plateLength 210 and innerLength 200. A zero or negative colCount counts no
            ' pitch.
            pitchSpan = 0
            If colCount > 0 Then
                pitchSpan = colCount * colPitch
            End If
            Dim plateLength = colEnd + pitchSpan + colEdge
            Dim innerLength = colEdge + pitchSpan + colEdge
            Dim plateWidth, gap As Double
            ' jointType 4 sizes the plate from the clear web depth instead, which is HH less both
            ' flanges. Example: HH 400 and TF 16 give 368; with gap 10, innerLength is 348 and
            ' plateLength 358.
            If jointType = 4 Then
                If side = 0 Then
                    If direction = ColumnNames.Њ() Then
                        webDepth = FileFormat.ColumnStaticData.TXShape.HH - FileFormat.ColumnStaticData.TXShape.TF * 2
                    End If
                    If direction = ColumnNames.Ћ() Then
                        webDepth = FileFormat.ColumnStaticData.TYShape.HH - FileFormat.ColumnStaticData.TYShape.TF * 2
                    End If
                Else
                    If direction = ColumnNames.Њ() Then
                        webDepth = FileFormat.ColumnStaticData.BXShape.HH - FileFormat.ColumnStaticData.BXShape.TF * 2
                    End If
                    If direction = ColumnNames.Ћ() Then
                        webDepth = FileFormat.ColumnStaticData.BYShape.HH - FileFormat.ColumnStaticData.BYShape.TF * 2
                    End If
                End If
                gap = colEnd - colEdge
                ' A negative end-edge surplus is clamped, so innerLength never exceeds webDepth.
                If gap < 0 Then gap = 0
                innerLength = webDepth - gap * 2
                plateLength = innerLength + gap
            End If
            pitchSpan = 0
            If rowCount > 0 Then
                pitchSpan = rowCount * rowPitch
            End If
            ' plateWidth is half the plate's full width, because the plate reaches plateWidth to
            ' each side of the shifted face edge. Example: rowEdgeA 40, one pitch of 60 and
            ' rowEdgeB 40 give 140, a plate 280 wide.
            plateWidth = rowEdgeA + pitchSpan + rowEdgeB
            ' gap is reused here as a fixed clearance: both ends of the face edge are moved by
            ' half of it (2.5) before the plate is placed.
            gap = 5
            ' Face 1..4 is the side of the row's four base corners running from startCorner to
            ' endCorner, cyclically. Any other face value leaves both at 0.
            Select Case face
                Case 1
                    startCorner = 1
                    endCorner = 2
                Case 2
                    startCorner = 2
                    endCorner = 3
                Case 3
                    startCorner = 3
                    endCorner = 4
                Case 4
                    startCorner = 4
                    endCorner = 1
            End Select
            Dim base1X, base1Y, base1Z, base2X, base2Y, base2Z, topX, topY, topZ, originX, originY, originZ As Double
            base1X = cornerX(row, startCorner) : base1Y = cornerY(row, startCorner) : base1Z = cornerZ(row, startCorner)
            base2X = cornerX(row, endCorner) : base2Y = cornerY(row, endCorner) : base2Z = cornerZ(row, endCorner)
            ' The top corner is startCorner + 4, so the corner arrays need index 8 in their second
            ' dimension. origin and top give the axis along which the plate width is measured.
            topX = cornerX(row, startCorner + 4) : topY = cornerY(row, startCorner + 4) : topZ = cornerZ(row, startCorner + 4)
            originX = cornerX(row, startCorner) : originY = cornerY(row, startCorner) : originZ = cornerZ(row, startCorner)
            ' Both edge ends move the same distance along the same origin/top axis, so the shifted
            ' edge stays parallel to the corner edge.
            CoordTool.CalcMove3D(cornerX(row, startCorner), cornerY(row, startCorner), cornerZ(row, startCorner), topX, topY, topZ, originX, originY, originZ, gap / 2, base1X, base1Y, base1Z)
            CoordTool.CalcMove3D(cornerX(row, endCorner), cornerY(row, endCorner), cornerZ(row, endCorner), topX, topY, topZ, originX, originY, originZ, gap / 2, base2X, base2Y, base2Z)
            Dim midX, midY, midZ As Double
            Dim colIdx As Integer
            Dim skipFlags(0) As Integer
            For pass As Integer = 1 To passCount
                Select Case jointType
                    Case 0
                        ' Flange plate: it is centred on the midpoint of the shifted edge, moved
                        ' plateWidth along the width axis, and reaches plateLength to each side
                        ' along the edge. Its length is therefore 2 * plateLength, 420 in the
                        ' example above.
                        midX = (base1X + base2X) / 2 : midY = (base1Y + base2Y) / 2 : midZ = (base1Z + base2Z) / 2
                        CoordTool.CalcMove3D(midX, midY, midZ, topX, topY, topZ, originX, originY, originZ, plateWidth, tmpX, tmpY, tmpZ)
                        midX = tmpX : midY = tmpY : midZ = tmpZ
                        CoordTool.CalcMove3D(midX, midY, midZ, base2X, base2Y, base2Z, base1X, base1Y, base1Z, plateLength, outer1X, outer1Y, outer1Z)
                        CoordTool.CalcMove3D(midX, midY, midZ, base1X, base1Y, base1Z, base2X, base2Y, base2Z, plateLength, outer2X, outer2Y, outer2Z)
                    Case 1
                        midX = (base1X + base2X) / 2 : midY = (base1Y + base2Y) / 2 : midZ = (base1Z + base2Z) / 2
                        CoordTool.CalcMove3D(midX, midY, midZ, topX, topY, topZ, originX, originY, originZ, plateWidth, tmpX, tmpY, tmpZ)
                        midX = tmpX : midY = tmpY : midZ = tmpZ
                        ' Pass 1 runs from colEnd - colEdge to plateLength past the midpoint
                        ' toward base2; pass 2 does the same toward base1. Each plate is
                        ' innerLength long (200 in the example), with 2 * (colEnd - colEdge) = 20
                        ' between the two.
                        If pass = 1 Then
                            CoordTool.CalcMove3D(midX, midY, midZ, base1X, base1Y, base1Z, base2X, base2Y, base2Z, colEnd - colEdge, outer1X, outer1Y, outer1Z)
                            CoordTool.CalcMove3D(midX, midY, midZ, base1X, base1Y, base1Z, base2X, base2Y, base2Z, plateLength, outer2X, outer2Y, outer2Z)
                        Else
                            CoordTool.CalcMove3D(midX, midY, midZ, base2X, base2Y, base2Z, base1X, base1Y, base1Z, plateLength, outer1X, outer1Y, outer1Z)
                            CoordTool.CalcMove3D(midX, midY, midZ, base2X, base2Y, base2Z, base1X, base1Y, base1Z, colEnd - colEdge, outer2X, outer2Y, outer2Z)
                        End If
                    Case Else
                        ' Other types: the plate starts plateLength in from one end of the edge
                        ' (base2 for sideMode 0, base1 for sideMode 1) and runs innerLength back
                        ' toward that end. Only these two sideMode values are handled. For
                        ' jointType 4 this leaves gap (10 in the example) before the end.
                        If sideMode = 0 Then
                            CoordTool.CalcMove3D(base2X, base2Y, base2Z, base2X, base2Y, base2Z, base1X, base1Y, base1Z, plateLength, tmpX, tmpY, tmpZ)
                        End If
                        If sideMode = 1 Then
                            CoordTool.CalcMove3D(base1X, base1Y, base1Z, base1X, base1Y, base1Z, base2X, base2Y, base2Z, plateLength, tmpX, tmpY, tmpZ)
                        End If
                        CoordTool.CalcMove3D(tmpX, tmpY, tmpZ, topX, topY, topZ, originX, originY, originZ, plateWidth, outer1X, outer1Y, outer1Z)
                        If sideMode = 0 Then
                            CoordTool.CalcMove3D(outer1X, outer1Y, outer1Z, base1X, base1Y, base1Z, base2X, base2Y, base2Z, innerLength, outer2X, outer2Y, outer2Z)
                        End If
                        If sideMode = 1 Then
                            CoordTool.CalcMove3D(outer1X, outer1Y, outer1Z, base2X, base2Y, base2Z, base1X, base1Y, base1Z, innerLength, outer2X, outer2Y, outer2Z)
                        End If
                End Select
                ' The far long side is outer1/outer2 moved 2 * plateWidth the other way along the
                ' width axis, so outer1..outer4 form the plate's outer rectangle.
                CoordTool.CalcMove3D(outer1X, outer1Y, outer1Z, originX, originY, originZ, topX, topY, topZ, plateWidth * 2, outer3X, outer3Y, outer3Z)
                CoordTool.CalcMove3D(outer2X, outer2Y, outer2Z, originX, originY, originZ, topX, topY, topZ, plateWidth * 2, outer4X, outer4Y, outer4Z)

                ' The thickness direction is the row edge that ends at this face's start corner
                ' (corner 4 to 1 for face 1, and so on round). A face outside 1..4 leaves edgeFrom
                ' and edgeTo unchanged.
                Select Case face
                    Case 1
                        edgeFrom = 4
                        edgeTo = 1
                    Case 2
                        edgeFrom = 1
                        edgeTo = 2
                    Case 3
                        edgeFrom = 2
                        edgeTo = 3
                    Case 4
                        edgeFrom = 3
                        edgeTo = 4
                End Select
                ' Each inner point is its outer point moved spliceThickness along that edge, which
                ' gives the plate its thickness.
                CoordTool.CalcMove3D(outer1X, outer1Y, outer1Z, cornerX(row, edgeFrom), cornerY(row, edgeFrom), cornerZ(row, edgeFrom), cornerX(row, edgeTo), cornerY(row, edgeTo), cornerZ(row, edgeTo), spliceThickness, inner1X, inner1Y, inner1Z)
                CoordTool.CalcMove3D(outer2X, outer2Y, outer2Z, cornerX(row, edgeFrom), cornerY(row, edgeFrom), cornerZ(row, edgeFrom), cornerX(row, edgeTo), cornerY(row, edgeTo), cornerZ(row, edgeTo), spliceThickness, inner2X, inner2Y, inner2Z)
                CoordTool.CalcMove3D(outer3X, outer3Y, outer3Z, cornerX(row, edgeFrom), cornerY(row, edgeFrom), cornerZ(row, edgeFrom), cornerX(row, edgeTo), cornerY(row, edgeTo), cornerZ(row, edgeTo), spliceThickness, inner3X, inner3Y, inner3Z)
                CoordTool.CalcMove3D(outer4X, outer4Y, outer4Z, cornerX(row, edgeFrom), cornerY(row, edgeFrom), cornerZ(row, edgeFrom), cornerX(row, edgeTo), cornerY(row, edgeTo), cornerZ(row, edgeTo), spliceThickness, inner4X, inner4Y, inner4Z)
                ' When the plate array is full the plate is dropped, but the bolts below are still
                ' placed. Column 0 holds the point count, 8.
                If plateCount + 1 <= UBound(plateX, 1) Then
                    plateCount = plateCount + 1
                    plateX(plateCount, 0) = 8
                    ' Every face stores the same loop (inner1, inner2, outer2, outer1) as points
                    ' 1..4, started at inner1, outer1, outer2 or inner2 for faces 1..4. Points
                    ' 5..8 repeat the loop with 3 and 4 in place of 1 and 2, so the two quads line
                    ' up point for point.
                    Select Case face
                        Case 1
                            plateX(plateCount, 1) = inner1X : plateY(plateCount, 1) = inner1Y : plateZ(plateCount, 1) = inner1Z
                            plateX(plateCount, 2) = inner2X : plateY(plateCount, 2) = inner2Y : plateZ(plateCount, 2) = inner2Z
                            plateX(plateCount, 3) = outer2X : plateY(plateCount, 3) = outer2Y : plateZ(plateCount, 3) = outer2Z
                            plateX(plateCount, 4) = outer1X : plateY(plateCount, 4) = outer1Y : plateZ(plateCount, 4) = outer1Z
                            plateX(plateCount, 5) = inner3X : plateY(plateCount, 5) = inner3Y : plateZ(plateCount, 5) = inner3Z
                            plateX(plateCount, 6) = inner4X : plateY(plateCount, 6) = inner4Y : plateZ(plateCount, 6) = inner4Z
                            plateX(plateCount, 7) = outer4X : plateY(plateCount, 7) = outer4Y : plateZ(plateCount, 7) = outer4Z
                            plateX(plateCount, 8) = outer3X : plateY(plateCount, 8) = outer3Y : plateZ(plateCount, 8) = outer3Z
                        Case 2
                            plateX(plateCount, 1) = outer1X : plateY(plateCount, 1) = outer1Y : plateZ(plateCount, 1) = outer1Z
                            plateX(plateCount, 2) = inner1X : plateY(plateCount, 2) = inner1Y : plateZ(plateCount, 2) = inner1Z
                            plateX(plateCount, 3) = inner2X : plateY(plateCount, 3) = inner2Y : plateZ(plateCount, 3) = inner2Z
                            plateX(plateCount, 4) = outer2X : plateY(plateCount, 4) = outer2Y : plateZ(plateCount, 4) = outer2Z
                            plateX(plateCount, 5) = outer3X : plateY(plateCount, 5) = outer3Y : plateZ(plateCount, 5) = outer3Z
                            plateX(plateCount, 6) = inner3X : plateY(plateCount, 6) = inner3Y : plateZ(plateCount, 6) = inner3Z
                            plateX(plateCount, 7) = inner4X : plateY(plateCount, 7) = inner4Y : plateZ(plateCount, 7) = inner4Z
                            plateX(plateCount, 8) = outer4X : plateY(plateCount, 8) = outer4Y : plateZ(plateCount, 8) = outer4Z
                        Case 3
                            plateX(plateCount, 1) = outer2X : plateY(plateCount, 1) = outer2Y : plateZ(plateCount, 1) = outer2Z
                            plateX(plateCount, 2) = outer1X : plateY(plateCount, 2) = outer1Y : plateZ(plateCount, 2) = outer1Z
                            plateX(plateCount, 3) = inner1X : plateY(plateCount, 3) = inner1Y : plateZ(plateCount, 3) = inner1Z
                            plateX(plateCount, 4) = inner2X : plateY(plateCount, 4) = inner2Y : plateZ(plateCount, 4) = inner2Z
                            plateX(plateCount, 5) = outer4X : plateY(plateCount, 5) = outer4Y : plateZ(plateCount, 5) = outer4Z
                            plateX(plateCount, 6) = outer3X : plateY(plateCount, 6) = outer3Y : plateZ(plateCount, 6) = outer3Z
                            plateX(plateCount, 7) = inner3X : plateY(plateCount, 7) = inner3Y : plateZ(plateCount, 7) = inner3Z
                            plateX(plateCount, 8) = inner4X : plateY(plateCount, 8) = inner4Y : plateZ(plateCount, 8) = inner4Z
                        Case 4
                            plateX(plateCount, 1) = inner2X : plateY(plateCount, 1) = inner2Y : plateZ(plateCount, 1) = inner2Z
                            plateX(plateCount, 2) = outer2X : plateY(plateCount, 2) = outer2Y : plateZ(plateCount, 2) = outer2Z
                            plateX(plateCount, 3) = outer1X : plateY(plateCount, 3) = outer1Y : plateZ(plateCount, 3) = outer1Z
                            plateX(plateCount, 4) = inner1X : plateY(plateCount, 4) = inner1Y : plateZ(plateCount, 4) = inner1Z
                            plateX(plateCount, 5) = inner4X : plateY(plateCount, 5) = inner4Y : plateZ(plateCount, 5) = inner4Z
                            plateX(plateCount, 6) = outer4X : plateY(plateCount, 6) = outer4Y : plateZ(plateCount, 6) = outer4Z
                            plateX(plateCount, 7) = outer3X : plateY(plateCount, 7) = outer3Y : plateZ(plateCount, 7) = outer3Z
                            plateX(plateCount, 8) = inner3X : plateY(plateCount, 8) = inner3Y : plateZ(plateCount, 8) = inner3Z
                    End Select
                End If
                ' Gauge lines run across the width from the outer1/outer2 side to the
                ' outer3/outer4 side. The first is colEdge in from the end and each later one
                ' colPitch further, giving colCount + 1 lines per series. FillParityFlags re-sizes
                ' skipFlags again for each line.
                If withBolts Then
                    ReDim skipFlags(rowCount)
                    Select Case jointType
                        Case 0
                            ' The flange plate has two series, one from the outer1 end and one
                            ' from the outer2 end, so it gets 2 * (colCount + 1) gauge lines.
                            colIdx = 0
                            FillParityFlags(skipFlags, colIdx, jointType, patternKind, rowCount, pass)
                            ' The line ends are outer1 moved colEdge toward outer2 and outer3
                            ' moved colEdge toward outer4, so both ends sit on the same gauge
                            ' line.
                            CoordTool.CalcMove3D(outer1X, outer1Y, outer1Z, outer1X, outer1Y, outer1Z, outer2X, outer2Y, outer2Z, colEdge, lineStartX, lineStartY, lineStartZ)
                            CoordTool.CalcMove3D(outer3X, outer3Y, outer3Z, outer3X, outer3Y, outer3Z, outer4X, outer4Y, outer4Z, colEdge, lineEndX, lineEndY, lineEndZ)
                            AppendSurfaceRows(boltCount, boltX, boltY, boltZ, skipFlags, rowCount, lineStartX, lineStartY, lineStartZ, lineEndX, lineEndY, lineEndZ, row, cornerX, cornerY, cornerZ, edgeFrom, edgeTo, rowEdgeB, rowPitch, spliceThickness, boltLength, tailLength, boltSize)
                            ' Each later line shifts both ends by colPitch in the same direction.
                            ' tmp holds the result because the start point is also the input.
                            For colIdx = 1 To colCount
                                FillParityFlags(skipFlags, colIdx, jointType, patternKind, rowCount, pass)
                                CoordTool.CalcMove3D(lineStartX, lineStartY, lineStartZ, outer1X, outer1Y, outer1Z, outer2X, outer2Y, outer2Z, colPitch, tmpX, tmpY, tmpZ)
                                lineStartX = tmpX : lineStartY = tmpY : lineStartZ = tmpZ
                                CoordTool.CalcMove3D(lineEndX, lineEndY, lineEndZ, outer3X, outer3Y, outer3Z, outer4X, outer4Y, outer4Z, colPitch, tmpX, tmpY, tmpZ)
                                lineEndX = tmpX : lineEndY = tmpY : lineEndZ = tmpZ
                                AppendSurfaceRows(boltCount, boltX, boltY, boltZ, skipFlags, rowCount, lineStartX, lineStartY, lineStartZ, lineEndX, lineEndY, lineEndZ, row, cornerX, cornerY, cornerZ, edgeFrom, edgeTo, rowEdgeB, rowPitch, spliceThickness, boltLength, tailLength, boltSize)
                            Next colIdx
                            colIdx = 0
                            FillParityFlags(skipFlags, colIdx, jointType, patternKind, rowCount, pass)
                            ' The second series repeats the walk from the outer2 end toward
                            ' outer1.
                            CoordTool.CalcMove3D(outer2X, outer2Y, outer2Z, outer2X, outer2Y, outer2Z, outer1X, outer1Y, outer1Z, colEdge, lineStartX, lineStartY, lineStartZ)
                            CoordTool.CalcMove3D(outer4X, outer4Y, outer4Z, outer4X, outer4Y, outer4Z, outer3X, outer3Y, outer3Z, colEdge, lineEndX, lineEndY, lineEndZ)
                            AppendSurfaceRows(boltCount, boltX, boltY, boltZ, skipFlags, rowCount, lineStartX, lineStartY, lineStartZ, lineEndX, lineEndY, lineEndZ, row, cornerX, cornerY, cornerZ, edgeFrom, edgeTo, rowEdgeB, rowPitch, spliceThickness, boltLength, tailLength, boltSize)
                            For colIdx = 1 To colCount
                                FillParityFlags(skipFlags, colIdx, jointType, patternKind, rowCount, pass)
                                CoordTool.CalcMove3D(lineStartX, lineStartY, lineStartZ, outer2X, outer2Y, outer2Z, outer1X, outer1Y, outer1Z, colPitch, tmpX, tmpY, tmpZ)
                                lineStartX = tmpX : lineStartY = tmpY : lineStartZ = tmpZ
                                CoordTool.CalcMove3D(lineEndX, lineEndY, lineEndZ, outer4X, outer4Y, outer4Z, outer3X, outer3Y, outer3Z, colPitch, tmpX, tmpY, tmpZ)
                                lineEndX = tmpX : lineEndY = tmpY : lineEndZ = tmpZ
                                AppendSurfaceRows(boltCount, boltX, boltY, boltZ, skipFlags, rowCount, lineStartX, lineStartY, lineStartZ, lineEndX, lineEndY, lineEndZ, row, cornerX, cornerY, cornerZ, edgeFrom, edgeTo, rowEdgeB, rowPitch, spliceThickness, boltLength, tailLength, boltSize)
                            Next colIdx
                        Case Else
                            ' Web and other plates have one series from the outer1 end. For
                            ' jointType 1, each pass's plate gets its own series.
                            colIdx = 0
                            FillParityFlags(skipFlags, colIdx, jointType, patternKind, rowCount, pass)
                            CoordTool.CalcMove3D(outer1X, outer1Y, outer1Z, outer1X, outer1Y, outer1Z, outer2X, outer2Y, outer2Z, colEdge, lineStartX, lineStartY, lineStartZ)
                            CoordTool.CalcMove3D(outer3X, outer3Y, outer3Z, outer3X, outer3Y, outer3Z, outer4X, outer4Y, outer4Z, colEdge, lineEndX, lineEndY, lineEndZ)
                            AppendSurfaceRows(boltCount, boltX, boltY, boltZ, skipFlags, rowCount, lineStartX, lineStartY, lineStartZ, lineEndX, lineEndY, lineEndZ, row, cornerX, cornerY, cornerZ, edgeFrom, edgeTo, rowEdgeB, rowPitch, spliceThickness, boltLength, tailLength, boltSize)
                            For colIdx = 1 To colCount
                                FillParityFlags(skipFlags, colIdx, jointType, patternKind, rowCount, pass)
                                CoordTool.CalcMove3D(lineStartX, lineStartY, lineStartZ, outer1X, outer1Y, outer1Z, outer2X, outer2Y, outer2Z, colPitch, tmpX, tmpY, tmpZ)
                                lineStartX = tmpX : lineStartY = tmpY : lineStartZ = tmpZ
                                CoordTool.CalcMove3D(lineEndX, lineEndY, lineEndZ, outer3X, outer3Y, outer3Z, outer4X, outer4Y, outer4Z, colPitch, tmpX, tmpY, tmpZ)
                                lineEndX = tmpX : lineEndY = tmpY : lineEndZ = tmpZ
                                AppendSurfaceRows(boltCount, boltX, boltY, boltZ, skipFlags, rowCount, lineStartX, lineStartY, lineStartZ, lineEndX, lineEndY, lineEndZ, row, cornerX, cornerY, cornerZ, edgeFrom, edgeTo, rowEdgeB, rowPitch, spliceThickness, boltLength, tailLength, boltSize)
                            Next colIdx
                    End Select
                End If
            Next pass
        End If
    End Sub

    Private Shared Sub FillParityFlags(ByRef flags() As Integer, ByVal colIndex As Integer, ByVal jointType As Integer, ByVal patternKind As Integer, ByVal upper As Integer, ByVal idx As Integer)
        ReDim flags(upper)
        ' Not binds looser than =, and And binds tighter than Or, so this exits when jointType is
        ' neither 0 nor 1, or when patternKind is not 9.
        If Not jointType = 0 And Not jointType = 1 Or Not patternKind = 9 Then Exit Sub
        idx = 0
        Do While idx <= upper
            If colIndex Mod 2 = 0 And idx Mod 2 = 0 Then flags(idx) = 1
            If colIndex Mod 2 > 0 And idx Mod 2 > 0 Then flags(idx) = 1
            idx = idx + 1
        Loop
    End Sub

    ''' <summary>
    ''' Adds the bolts of one gauge line running from start to end. Here rowCount is the caller's
    ''' bolt count and colCount the caller's row-pitch count, and skipFlags needs colCount + 1
    ''' entries. Each kept bolt fills columns 0..4 of its row.
    ''' </summary>
    Private Shared Sub AppendSurfaceRows(ByRef rowCount As Integer, ByRef rowX(,) As Double, ByRef rowY(,) As Double, ByRef rowZ(,) As Double,
                          ByVal skipFlags() As Integer, ByVal colCount As Integer, ByVal startX As Double, ByVal startY As Double, ByVal startZ As Double,
                          ByVal endX As Double, ByVal endY As Double, ByVal endZ As Double, ByVal row As Integer,
                          ByVal ptX(,) As Double, ByVal ptY(,) As Double, ByVal ptZ(,) As Double,
                          ByVal edgeFrom As Integer, ByVal edgeTo As Integer, ByVal edgeDist As Double,
                          ByVal pitch As Double, ByVal thickness As Double, ByVal boltLength As Double, ByVal tailLength As Double, ByVal boltSize As Double)
        ' Capacity is tested once, before any point is added. An array without room for every
        ' point of both halves makes this call add no bolts.
        Dim needed As Integer = 0
        ' Each kept position stands for two bolts, one in each half, so needed counts 2. Example:
        ' colCount 1 with no skips needs 4 free rows.
        For k As Integer = 0 To colCount
            If skipFlags(k) = 0 Then needed = needed + 2
        Next k
        If rowCount + needed > UBound(rowX, 1) Then Exit Sub

        ' firstRow marks where this call's bolts begin, so the finishing loop touches only them.
        Dim firstRow As Integer = rowCount + 1
        Dim lineX(colCount), lineY(colCount), lineZ(colCount) As Double
        ' First half: position 0 is edgeDist from the start toward the end, and each next position
        ' one pitch further. Points go in column 1. Example: edgeDist 40, pitch 60 and colCount 1
        ' give 40 and 100 from the start.
        CoordTool.CalcMove3D(startX, startY, startZ, startX, startY, startZ, endX, endY, endZ, edgeDist, lineX(0), lineY(0), lineZ(0))
        If skipFlags(0) = 0 Then
            rowCount = rowCount + 1
            rowX(rowCount, 1) = lineX(0)
            rowY(rowCount, 1) = lineY(0)
            rowZ(rowCount, 1) = lineZ(0)
        End If
        For i As Integer = 1 To colCount
            CoordTool.CalcMove3D(lineX(i - 1), lineY(i - 1), lineZ(i - 1), startX, startY, startZ, endX, endY, endZ, pitch, lineX(i), lineY(i), lineZ(i))
            If skipFlags(i) = 0 Then
                rowCount = rowCount + 1
                rowX(rowCount, 1) = lineX(i)
                rowY(rowCount, 1) = lineY(i)
                rowZ(rowCount, 1) = lineZ(i)
            End If
        Next i

        ' The second half mirrors the first from the end point. A position and its mirror share
        ' one skip flag, so the pattern is symmetric about the line's middle.
        ReDim lineX(colCount), lineY(colCount), lineZ(colCount)
        CoordTool.CalcMove3D(endX, endY, endZ, endX, endY, endZ, startX, startY, startZ, edgeDist, lineX(0), lineY(0), lineZ(0))
        If skipFlags(0) = 0 Then
            rowCount = rowCount + 1
            rowX(rowCount, 1) = lineX(0)
            rowY(rowCount, 1) = lineY(0)
            rowZ(rowCount, 1) = lineZ(0)
        End If
        For j As Integer = 1 To colCount
            CoordTool.CalcMove3D(lineX(j - 1), lineY(j - 1), lineZ(j - 1), endX, endY, endZ, startX, startY, startZ, pitch, lineX(j), lineY(j), lineZ(j))
            If skipFlags(j) = 0 Then
                rowCount = rowCount + 1
                rowX(rowCount, 1) = lineX(j)
                rowY(rowCount, 1) = lineY(j)
                rowZ(rowCount, 1) = lineZ(j)
            End If
        Next j
        Erase lineX, lineY, lineZ

        For rowIdx As Integer = firstRow To rowCount
            Dim headPt, tailPt As New CoordTool.Point3D
            ' Column 2 gets the column 1 point moved spliceThickness along the thickness edge.
            CoordTool.CalcMove3D(rowX(rowIdx, 1), rowY(rowIdx, 1), rowZ(rowIdx, 1), ptX(row, edgeFrom), ptY(row, edgeFrom), ptZ(row, edgeFrom), ptX(row, edgeTo), ptY(row, edgeTo), ptZ(row, edgeTo), thickness, rowX(rowIdx, 2), rowY(rowIdx, 2), rowZ(rowIdx, 2))
            ' The head lies boltLength from column 2 going toward column 1.
            CoordTool.CalcMove3D(rowX(rowIdx, 2), rowY(rowIdx, 2), rowZ(rowIdx, 2), rowX(rowIdx, 2), rowY(rowIdx, 2), rowZ(rowIdx, 2), rowX(rowIdx, 1), rowY(rowIdx, 1), rowZ(rowIdx, 1), boltLength, headPt.x, headPt.y, headPt.z)
            ' The tail lies tailLength from column 2 going away from column 1, so head and tail
            ' sit on opposite sides of that point.
            CoordTool.CalcMove3D(rowX(rowIdx, 2), rowY(rowIdx, 2), rowZ(rowIdx, 2), rowX(rowIdx, 1), rowY(rowIdx, 1), rowZ(rowIdx, 1), rowX(rowIdx, 2), rowY(rowIdx, 2), rowZ(rowIdx, 2), tailLength, tailPt.x, tailPt.y, tailPt.z)

            Dim axisX, axisY, axisZ As New CoordTool.Vector3D
            ' The stored axis comes from CalcSub.MemberAxes: axisX when head and tail differ in x,
            ' otherwise axisY when they differ in y. Column 0 marks the row with -1 and holds
            ' radius boltSize / 2 in y; columns 1 and 2 become head and tail. Ends equal in both x
            ' and y keep their two face points and no mark.
            If headPt.x <> tailPt.x Then
                CalcSub.MemberAxes(headPt, tailPt, axisX, axisY, axisZ)
                rowX(rowIdx, 0) = -1
                rowY(rowIdx, 0) = boltSize / 2
                rowX(rowIdx, 1) = headPt.x : rowY(rowIdx, 1) = headPt.y : rowZ(rowIdx, 1) = headPt.z
                rowX(rowIdx, 2) = tailPt.x : rowY(rowIdx, 2) = tailPt.y : rowZ(rowIdx, 2) = tailPt.z
                rowX(rowIdx, 3) = axisX.x : rowY(rowIdx, 3) = axisX.y : rowZ(rowIdx, 3) = axisX.z
                rowX(rowIdx, 4) = axisX.x : rowY(rowIdx, 4) = axisX.y : rowZ(rowIdx, 4) = axisX.z
            ElseIf headPt.y <> tailPt.y Then
                CalcSub.MemberAxes(headPt, tailPt, axisX, axisY, axisZ)
                rowX(rowIdx, 0) = -1
                rowY(rowIdx, 0) = boltSize / 2
                rowX(rowIdx, 1) = headPt.x : rowY(rowIdx, 1) = headPt.y : rowZ(rowIdx, 1) = headPt.z
                rowX(rowIdx, 2) = tailPt.x : rowY(rowIdx, 2) = tailPt.y : rowZ(rowIdx, 2) = tailPt.z
                rowX(rowIdx, 3) = axisY.x : rowY(rowIdx, 3) = axisY.y : rowZ(rowIdx, 3) = axisY.z
                rowX(rowIdx, 4) = axisY.x : rowY(rowIdx, 4) = axisY.y : rowZ(rowIdx, 4) = axisY.z
            End If
        Next rowIdx
    End Sub

    ''' <summary>
    ''' Returns 1 when the current column's KEIJYO equals ColumnNames.Σ(), else 0. It reads
    ''' ColumnStaticData, so that record must be set first.
    ''' </summary>
    Private Shared Function GetKeijyoFlag() As Integer
        Dim flag = 0
        If FileFormat.ColumnStaticData.KEIJYO = ColumnNames.Σ() Then
            flag = 1
        Else
            flag = 0
        End If
        Return flag
    End Function

    ''' <summary>
    ''' Maps the current column's top pattern (TPat, spaces removed) and the two directions from
    ''' ResolveDirections to a numeric code. An unmatched pattern gives 0.
    ''' </summary>
    Private Shared Function GetPatternCode() As Integer
        Dim valueA, valueB, valueC, valueD As Double
        ' Both directions start as ColumnNames.vw(), the same value that yields 110 when it is the
        ' pattern.
        Dim directionA As String = ColumnNames.vw()
        Dim directionB As String = ColumnNames.vw()
        ResolveDirections(0, valueA, directionA, valueB, valueC, directionB, valueD)
        Select Case SCLib4.NoSpc(FileFormat.ColumnStaticData.TPat)
            Case ColumnNames.amn()
                Return 101
            Case ColumnNames.alx()
                Return 102
            Case ColumnNames.alk()
                Return 103
            Case ColumnNames.amy()
                ' Shapes whose KEI (spaces removed) is one of the four listed names are decided by
                ' directionB alone; others by directionA alone.
                Select Case SCLib4.NoSpc(FileFormat.ColumnStaticData.TXShape.KEI)
                    Case ColumnNames.amn(), ColumnNames.anl(), ColumnNames.anm(), ColumnNames.ann()
                        If directionB = ColumnNames.apa() Then
                            Return 111
                        Else
                            Return 112
                        End If
                    Case Else
                        If directionA = ColumnNames.apa() Then
                            Return 113
                        Else
                            Return 114
                        End If
                End Select
            ' Two-flag codes: in the 120s, both matching apa gives 121, only A 123, only B 122 and
            ' neither 124. In the 130s the same cases give 131, 132, 133 and 134.
            Case ColumnNames.akw()
                Select Case SCLib4.NoSpc(FileFormat.ColumnStaticData.TXShape.KEI)
                    Case ColumnNames.amn(), ColumnNames.anl(), ColumnNames.anm(), ColumnNames.ann()
                        If directionA = ColumnNames.apa() Then
                            If directionB = ColumnNames.apa() Then
                                Return 121
                            Else
                                Return 123
                            End If
                        Else
                            If directionB = ColumnNames.apa() Then
                                Return 122
                            Else
                                Return 124
                            End If
                        End If
                    Case Else
                        If directionA = ColumnNames.apa() Then
                            If directionB = ColumnNames.apa() Then
                                Return 131
                            Else
                                Return 132
                            End If
                        Else
                            If directionB = ColumnNames.apa() Then
                                Return 133
                            Else
                                Return 134
                            End If
                        End If
                End Select
            ' Here both matching gives 143, only A 144, only B 141 and neither 142.
            Case ColumnNames.aoj()
                If directionA = ColumnNames.apa() Then
                    If directionB = ColumnNames.apa() Then
                        Return 143
                    Else
                        Return 144
                    End If
                Else
                    If directionB = ColumnNames.apa() Then
                        Return 141
                    Else
                        Return 142
                    End If
                End If
            ' Here both matching gives 152, only A 154, only B 151 and neither 153.
            Case ColumnNames.aok()
                If directionA = ColumnNames.apa() Then
                    If directionB = ColumnNames.apa() Then
                        Return 152
                    Else
                        Return 154
                    End If
                Else
                    If directionB = ColumnNames.apa() Then
                        Return 151
                    Else
                        Return 153
                    End If
                End If
            Case ColumnNames.vw()
                Return 110
            Case Else
                Return 0
        End Select
    End Function

End Class
End Namespace
