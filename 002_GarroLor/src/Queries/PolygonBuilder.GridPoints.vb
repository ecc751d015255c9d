' Builds an eight-point cut prism on a wall for every opening in FileFormat.WebHaiData.Open from
' index 1 upward; entry 0 is never built. It first derives two extra corner sets from the inner
' and outer corner rings. For each corner, a side of one ring is crossed with the neighbouring
' side of the other in the 2D view that viewMatrix gives, and the crossing is mapped back through
' inverseMatrix. Each opening then picks an anchor and two axes by its KTYP code and by which of
' its two labels equal ColumnNames.ald(). It shifts the anchor by its offsets and spans a WWW by
' HHH face along a width line and a height guide built from basePoints. The face corners are
' written twice into one row of xs, ys and zs, and the matching row of the label arrays takes the
' opening's symbol, group and GUID. count is reset on entry and ends as the last row written.
Option Strict Off
Option Explicit On

Imports GarroLor
Namespace Global.Queries
    Partial Friend Class PolygonBuilder

        ''' <summary>
        ''' Builds one eight-point cut shape per entry of FileFormat.WebHaiData.Open. Each opening's
        ''' rectangle is placed on the wall from its KTYP anchor and offsets. Its four corners
        ''' are then written pushed forward by frontDistance and backward by backDistance along
        ''' direction. viewMatrix maps into the view where outline edges are intersected, and
        ''' inverseMatrix must map back from that view.
        ''' </summary>
        Private Shared Sub BuildGridPoints(ByVal direction As CoordTool.Vector3D, ByVal frontDistance As Double, ByVal backDistance As Double, ByVal viewMatrix(,) As Double, ByVal inverseMatrix(,) As Double, ByVal basePoints() As CoordTool.Point3D, ByVal innerPoints() As CoordTool.Point3D, ByVal outerPoints() As CoordTool.Point3D, ByRef count As Integer, ByRef xs(,) As Double, ByRef ys(,) As Double, ByRef zs(,) As Double, ByRef symbols() As String, ByRef groupIds() As Integer, ByRef guids() As String)
            '外背面カットポリゴン作成

            Dim widthStart, widthEnd, heightStart, heightEnd As CoordTool.Point3D
            ' innerCorners and outerCorners take over the two input rings. yCutCorners and
            ' xCutCorners start as outer-corner copies and are replaced wherever a crossing is
            ' found.
            Dim innerCorners(), outerCorners(), yCutCorners(), xCutCorners() As CoordTool.Point3D

            Dim workPoint As CoordTool.Point3D
            workPoint = New CoordTool.Point3D
            ' count is the last row written, so it starts at 0 and each built opening takes the
            ' next row from 1. Row 0 of the output arrays is never filled here.
            count = 0

            ' The line from basePoints(0) to basePoints(1) is the width line that every face
            ' rectangle is spread along, whatever its KTYP.
            widthStart = New CoordTool.Point3D(basePoints(0))
            widthEnd = New CoordTool.Point3D(basePoints(1))

            '外壁外面座標
            heightStart = New CoordTool.Point3D(basePoints(0))
            heightEnd = New CoordTool.Point3D
            ' The height guide starts at basePoints(0). The point is moved 1000 along direction
            ' and then rotated 90 degrees about the width line, and the result becomes heightEnd.
            ' Every HHH later is laid off from heightStart toward heightEnd, so this rotation
            ' decides which way the faces grow in height.
            CoordTool.CalcMove3D(heightStart, direction, 1000, workPoint)
            CoordTool.AxisRotate(workPoint, widthStart, widthEnd, 90, heightEnd)

            ' Size 4 gives indexes 0 to 4 so corners can be numbered 1 to 4, and slot 0 is never
            ' assigned. innerPoints and outerPoints are read only at 1 to 4, while basePoints is
            ' read only at 0 and 1.
            ReDim innerCorners(4)
            ReDim outerCorners(4)
            ReDim yCutCorners(4)
            ReDim xCutCorners(4)

            Dim corner, prevIndex, curIndex, nextIndex As Integer
            Dim lineStart1, lineEnd1, lineStart2, lineEnd2 As CoordTool.Point3D
            ' The view points hold the same endpoints after viewMatrix, and only their x and y
            ' reach CalcCross.
            Dim viewStart1, viewEnd1, viewStart2, viewEnd2 As CoordTool.Point3D

            ' Each corner yields two crossings. yCut pairs an inner 4–1 or 2–3 side with an outer
            ' 1–2 or 3–4 side, and xCut swaps the rings.
            For corner = 1 To 4

                ' prevIndex and nextIndex wrap round the ring, so corner 1 sees 4 and 2, and
                ' corner 4 sees 3 and 1.
                prevIndex = corner - 1
                If prevIndex = 0 Then prevIndex = 4
                curIndex = corner
                nextIndex = corner + 1
                If nextIndex = 5 Then nextIndex = 1

                ' All eight line and view points are made fresh on each pass, so no endpoint from
                ' the previous corner is carried into this one.
                lineStart1 = New CoordTool.Point3D
                lineEnd1 = New CoordTool.Point3D
                lineStart2 = New CoordTool.Point3D
                lineEnd2 = New CoordTool.Point3D
                viewStart1 = New CoordTool.Point3D
                viewEnd1 = New CoordTool.Point3D
                viewStart2 = New CoordTool.Point3D
                viewEnd2 = New CoordTool.Point3D

                innerCorners(corner) = New CoordTool.Point3D(innerPoints(corner))
                outerCorners(corner) = New CoordTool.Point3D(outerPoints(corner))
                ' Both cut sets start as the outer corner. That value stays when CalcCross reports
                ' -1 below.
                yCutCorners(corner) = New CoordTool.Point3D(outerPoints(corner))
                xCutCorners(corner) = New CoordTool.Point3D(outerPoints(corner))

                '始点から開始
                Select Case corner
                    ' Odd corners pair the inner side ending at the corner with the outer side
                    ' starting at it. Even corners pair the inner side starting at the corner with
                    ' the outer side ending at it. Corner 1 therefore crosses inner 4–1 with outer
                    ' 1–2.
                    Case 1
                        lineStart1 = New CoordTool.Point3D(innerPoints(prevIndex))
                        lineEnd1 = New CoordTool.Point3D(innerPoints(curIndex))

                        lineStart2 = New CoordTool.Point3D(outerPoints(curIndex))
                        lineEnd2 = New CoordTool.Point3D(outerPoints(nextIndex))
                    ' Corner 2 crosses inner 2–3 with outer 1–2.
                    Case 2
                        lineStart1 = New CoordTool.Point3D(innerPoints(curIndex))
                        lineEnd1 = New CoordTool.Point3D(innerPoints(nextIndex))

                        lineStart2 = New CoordTool.Point3D(outerPoints(prevIndex))
                        lineEnd2 = New CoordTool.Point3D(outerPoints(curIndex))
                    ' Corner 3 crosses inner 2–3 with outer 3–4.
                    Case 3
                        lineStart1 = New CoordTool.Point3D(innerPoints(prevIndex))
                        lineEnd1 = New CoordTool.Point3D(innerPoints(curIndex))

                        lineStart2 = New CoordTool.Point3D(outerPoints(curIndex))
                        lineEnd2 = New CoordTool.Point3D(outerPoints(nextIndex))
                    ' Corner 4 crosses inner 4–1 with outer 3–4.
                    Case 4
                        lineStart1 = New CoordTool.Point3D(innerPoints(curIndex))
                        lineEnd1 = New CoordTool.Point3D(innerPoints(nextIndex))

                        lineStart2 = New CoordTool.Point3D(outerPoints(prevIndex))
                        lineEnd2 = New CoordTool.Point3D(outerPoints(curIndex))
                End Select


                ' All four endpoints go through viewMatrix and only their x and y are passed on,
                ' so the crossing is found in the view plane, not in 3D.
                CoordTool.Observation(lineStart1, viewMatrix, viewStart1)
                CoordTool.Observation(lineEnd1, viewMatrix, viewEnd1)
                CoordTool.Observation(lineStart2, viewMatrix, viewStart2)
                CoordTool.Observation(lineEnd2, viewMatrix, viewEnd2)

                ' A fresh point receives the crossing. CalcCross fills only its x and y, so the z
                ' that goes back through inverseMatrix is the one the point was created with.
                workPoint = New CoordTool.Point3D()
                ' Only the value -1 is treated as no crossing. Any other result is accepted and
                ' mapped back.
                If CoordTool.CalcCross(viewStart1.x, viewStart1.y, viewEnd1.x, viewEnd1.y, viewStart2.x, viewStart2.y, viewEnd2.x, viewEnd2.y, workPoint.x, workPoint.y) <> -1 Then
                    ' Mapped back through inverseMatrix, the crossing replaces the outer-corner
                    ' copy for this corner.
                    CoordTool.Observation(workPoint, inverseMatrix, yCutCorners(corner))
                End If

                ' The second pairing swaps the rings: outer sides 4–1 and 2–3 against inner sides
                ' 1–2 and 3–4. Corner 1 crosses outer 4–1 with inner 1–2, and the crossing goes to
                ' xCutCorners.
                Select Case corner
                    Case 1
                        lineStart1 = New CoordTool.Point3D(outerPoints(prevIndex))
                        lineEnd1 = New CoordTool.Point3D(outerPoints(curIndex))

                        lineStart2 = New CoordTool.Point3D(innerPoints(curIndex))
                        lineEnd2 = New CoordTool.Point3D(innerPoints(nextIndex))
                    ' Corner 2 crosses outer 2–3 with inner 1–2.
                    Case 2
                        lineStart1 = New CoordTool.Point3D(outerPoints(curIndex))
                        lineEnd1 = New CoordTool.Point3D(outerPoints(nextIndex))

                        lineStart2 = New CoordTool.Point3D(innerPoints(prevIndex))
                        lineEnd2 = New CoordTool.Point3D(innerPoints(curIndex))
                    ' Corner 3 crosses outer 2–3 with inner 3–4.
                    Case 3
                        lineStart1 = New CoordTool.Point3D(outerPoints(prevIndex))
                        lineEnd1 = New CoordTool.Point3D(outerPoints(curIndex))

                        lineStart2 = New CoordTool.Point3D(innerPoints(curIndex))
                        lineEnd2 = New CoordTool.Point3D(innerPoints(nextIndex))
                    ' Corner 4 crosses outer 4–1 with inner 3–4.
                    Case 4
                        lineStart1 = New CoordTool.Point3D(outerPoints(curIndex))
                        lineEnd1 = New CoordTool.Point3D(outerPoints(nextIndex))

                        lineStart2 = New CoordTool.Point3D(innerPoints(prevIndex))
                        lineEnd2 = New CoordTool.Point3D(innerPoints(curIndex))
                End Select


                ' The view points are overwritten with the second pairing's endpoints, since the
                ' first crossing is already stored.
                CoordTool.Observation(lineStart1, viewMatrix, viewStart1)
                CoordTool.Observation(lineEnd1, viewMatrix, viewEnd1)
                CoordTool.Observation(lineStart2, viewMatrix, viewStart2)
                CoordTool.Observation(lineEnd2, viewMatrix, viewEnd2)


                ' A new point again, so the first crossing's x and y cannot stand in for this one.
                workPoint = New CoordTool.Point3D()
                ' As above, -1 keeps the outer-corner copy in xCutCorners(corner).
                If CoordTool.CalcCross(viewStart1.x, viewStart1.y, viewEnd1.x, viewEnd1.y, viewStart2.x, viewStart2.y, viewEnd2.x, viewEnd2.y, workPoint.x, workPoint.y) <> -1 Then
                    CoordTool.Observation(workPoint, inverseMatrix, xCutCorners(corner))
                End If

            Next

            Dim itemIndex, lastIndex As Integer
            Dim offsetX, offsetY As Double
            Dim originPoint As CoordTool.Point3D
            Dim widthVector, heightVector As CoordTool.Vector3D

            ' Open is counted once and the loop starts at 1, so entry 0 is skipped. With zero or
            ' one entry, lastIndex is -1 or 0, the loop does not run and count stays 0.
            lastIndex = ((From item In FileFormat.WebHaiData.Open Select item).Count) - 1

            '外背面の作成
            For itemIndex = 1 To lastIndex

                ' These are reset on every pass so an opening never starts from the previous
                ' opening's anchor or axes.
                originPoint = New CoordTool.Point3D
                widthVector = New CoordTool.Vector3D
                heightVector = New CoordTool.Vector3D

                ' The labels choose the source corners. If both equal ColumnNames.ald(), the outer
                ' ring gives anchor and both axes. If only xLabel does, the xCut anchor is used
                ' with outer width and inner height. If only yLabel does, the yCut anchor is used
                ' with inner width and outer height. If neither does, everything comes from the
                ' inner ring.
                Dim xLabel As String = FileFormat.WebHaiData.Open(itemIndex).XIT
                Dim yLabel As String = FileFormat.WebHaiData.Open(itemIndex).YIT
                ' placedPoint is the face rectangle's first corner: the anchor after both offset
                ' moves.
                Dim placedPoint As CoordTool.Point3D
                ' facePoints uses indexes 1 to 4, like the corner rings.
                Dim facePoints() As CoordTool.Point3D

                Dim kindCode As Integer = FileFormat.WebHaiData.Open(itemIndex).KTYP

                ' The tens digit of KTYP sets the horizontal rule and the units digit sets the
                ' vertical rule. Tens 1 and 3 anchor on corner 1 or 4, with offsetX taken from
                ' XLL; tens 3 subtracts half of WWW. Tens 2 anchors on corner 2 or 3,
                ' measures width toward corner 1 or 4, and adds WWW. Units 1 uses YLL,
                ' units 2 anchors on the 3–4 edge and adds HHH, and units 3 subtracts half of
                ' HHH. For example, case 33 with XLL 300, WWW 800, YLL 200
                ' and HHH 1200 gives offsetX -100 and offsetY -400.
                Select Case kindCode
                    ' Case 11 anchors on corner 1, with width toward corner 2 and height toward
                    ' corner 4.
                    Case 11
                        '1 左上
                        If xLabel = ColumnNames.ald() And yLabel = ColumnNames.ald() Then
                            '新規書き込み部材（窓・建具）
                            originPoint = New CoordTool.Point3D(outerCorners(1))

                            ' KeiVec takes two points and fills the three out components, giving
                            ' the width axis between outer corners 1 and 2.
                            CoordTool.KeiVec(outerCorners(1).x, outerCorners(1).y, outerCorners(1).z, outerCorners(2).x, outerCorners(2).y, outerCorners(2).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(outerCorners(1).x, outerCorners(1).y, outerCorners(1).z, outerCorners(4).x, outerCorners(4).y, outerCorners(4).z, heightVector.x, heightVector.y, heightVector.z)

                        ElseIf xLabel = ColumnNames.ald() Then
                            ' xCutCorners(1) is where outer 4–1 met inner 1–2 in the view, or
                            ' outer corner 1 if no crossing was found.
                            originPoint = New CoordTool.Point3D(xCutCorners(1))

                            CoordTool.KeiVec(outerCorners(1).x, outerCorners(1).y, outerCorners(1).z, outerCorners(2).x, outerCorners(2).y, outerCorners(2).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(innerCorners(1).x, innerCorners(1).y, innerCorners(1).z, innerCorners(4).x, innerCorners(4).y, innerCorners(4).z, heightVector.x, heightVector.y, heightVector.z)

                        ElseIf yLabel = ColumnNames.ald() Then
                            ' yCutCorners(1) is where inner 4–1 met outer 1–2 in the view, or
                            ' outer corner 1 if no crossing was found.
                            originPoint = New CoordTool.Point3D(yCutCorners(1))

                            CoordTool.KeiVec(innerCorners(1).x, innerCorners(1).y, innerCorners(1).z, innerCorners(2).x, innerCorners(2).y, innerCorners(2).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(outerCorners(1).x, outerCorners(1).y, outerCorners(1).z, outerCorners(4).x, outerCorners(4).y, outerCorners(4).z, heightVector.x, heightVector.y, heightVector.z)

                        Else
                            ' Neither label matches, so anchor and both axes come from the inner
                            ' ring.
                            originPoint = New CoordTool.Point3D(innerCorners(1))

                            CoordTool.KeiVec(innerCorners(1).x, innerCorners(1).y, innerCorners(1).z, innerCorners(2).x, innerCorners(2).y, innerCorners(2).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(innerCorners(1).x, innerCorners(1).y, innerCorners(1).z, innerCorners(4).x, innerCorners(4).y, innerCorners(4).z, heightVector.x, heightVector.y, heightVector.z)

                        End If

                        ' The offsets are taken as they stand: XLL along the width axis, YLL along
                        ' the height axis.
                        offsetX = FileFormat.WebHaiData.Open(itemIndex).XLL
                        offsetY = FileFormat.WebHaiData.Open(itemIndex).YLL

                    ' Case 12 anchors on corner 4, with width toward corner 3 and height toward
                    ' corner 1.
                    Case 12
                        '2 左下
                        If xLabel = ColumnNames.ald() And yLabel = ColumnNames.ald() Then
                            '新規書き込み部材（窓・建具）
                            originPoint = New CoordTool.Point3D(outerCorners(4))

                            CoordTool.KeiVec(outerCorners(4).x, outerCorners(4).y, outerCorners(4).z, outerCorners(3).x, outerCorners(3).y, outerCorners(3).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(outerCorners(4).x, outerCorners(4).y, outerCorners(4).z, outerCorners(1).x, outerCorners(1).y, outerCorners(1).z, heightVector.x, heightVector.y, heightVector.z)

                        ElseIf xLabel = ColumnNames.ald() Then
                            ' xCutCorners(4) came from outer 4–1 against inner 3–4.
                            originPoint = New CoordTool.Point3D(xCutCorners(4))

                            CoordTool.KeiVec(outerCorners(4).x, outerCorners(4).y, outerCorners(4).z, outerCorners(3).x, outerCorners(3).y, outerCorners(3).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(innerCorners(4).x, innerCorners(4).y, innerCorners(4).z, innerCorners(1).x, innerCorners(1).y, innerCorners(1).z, heightVector.x, heightVector.y, heightVector.z)

                        ElseIf yLabel = ColumnNames.ald() Then
                            ' yCutCorners(4) came from inner 4–1 against outer 3–4.
                            originPoint = New CoordTool.Point3D(yCutCorners(4))

                            CoordTool.KeiVec(innerCorners(4).x, innerCorners(4).y, innerCorners(4).z, innerCorners(3).x, innerCorners(3).y, innerCorners(3).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(outerCorners(4).x, outerCorners(4).y, outerCorners(4).z, outerCorners(1).x, outerCorners(1).y, outerCorners(1).z, heightVector.x, heightVector.y, heightVector.z)

                        Else
                            originPoint = New CoordTool.Point3D(innerCorners(4))
                            CoordTool.KeiVec(innerCorners(4).x, innerCorners(4).y, innerCorners(4).z, innerCorners(3).x, innerCorners(3).y, innerCorners(3).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(innerCorners(4).x, innerCorners(4).y, innerCorners(4).z, innerCorners(1).x, innerCorners(1).y, innerCorners(1).z, heightVector.x, heightVector.y, heightVector.z)
                        End If

                        offsetX = FileFormat.WebHaiData.Open(itemIndex).XLL
                        ' For example, YLL 50 and HHH 900 give offsetY 950, laid off from corner 4
                        ' toward corner 1.
                        offsetY = FileFormat.WebHaiData.Open(itemIndex).YLL + FileFormat.WebHaiData.Open(itemIndex).HHH
                    ' Case 13 uses case 11's anchor and axes, and only offsetY changes.
                    Case 13
                        '3 左中
                        If xLabel = ColumnNames.ald() And yLabel = ColumnNames.ald() Then
                            '新規書き込み部材（窓・建具）
                            originPoint = New CoordTool.Point3D(outerCorners(1))

                            CoordTool.KeiVec(outerCorners(1).x, outerCorners(1).y, outerCorners(1).z, outerCorners(2).x, outerCorners(2).y, outerCorners(2).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(outerCorners(1).x, outerCorners(1).y, outerCorners(1).z, outerCorners(4).x, outerCorners(4).y, outerCorners(4).z, heightVector.x, heightVector.y, heightVector.z)

                        ElseIf xLabel = ColumnNames.ald() Then
                            originPoint = New CoordTool.Point3D(xCutCorners(1))

                            CoordTool.KeiVec(outerCorners(1).x, outerCorners(1).y, outerCorners(1).z, outerCorners(2).x, outerCorners(2).y, outerCorners(2).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(innerCorners(1).x, innerCorners(1).y, innerCorners(1).z, innerCorners(4).x, innerCorners(4).y, innerCorners(4).z, heightVector.x, heightVector.y, heightVector.z)

                        ElseIf yLabel = ColumnNames.ald() Then
                            originPoint = New CoordTool.Point3D(yCutCorners(1))

                            CoordTool.KeiVec(innerCorners(1).x, innerCorners(1).y, innerCorners(1).z, innerCorners(2).x, innerCorners(2).y, innerCorners(2).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(outerCorners(1).x, outerCorners(1).y, outerCorners(1).z, outerCorners(4).x, outerCorners(4).y, outerCorners(4).z, heightVector.x, heightVector.y, heightVector.z)

                        Else
                            originPoint = New CoordTool.Point3D(innerCorners(1))

                            CoordTool.KeiVec(innerCorners(1).x, innerCorners(1).y, innerCorners(1).z, innerCorners(2).x, innerCorners(2).y, innerCorners(2).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(innerCorners(1).x, innerCorners(1).y, innerCorners(1).z, innerCorners(4).x, innerCorners(4).y, innerCorners(4).z, heightVector.x, heightVector.y, heightVector.z)
                        End If

                        offsetX = FileFormat.WebHaiData.Open(itemIndex).XLL
                        ' For example, YLL 500 and HHH 600 give offsetY 200.
                        offsetY = FileFormat.WebHaiData.Open(itemIndex).YLL - FileFormat.WebHaiData.Open(itemIndex).HHH / 2

                    ' Case 21 anchors on corner 2, with width toward corner 1 and height toward
                    ' corner 3.
                    Case 21
                        '4 おもて上部
                        If xLabel = ColumnNames.ald() And yLabel = ColumnNames.ald() Then

                            '新規書き込み部材（窓・建具）
                            originPoint = New CoordTool.Point3D(outerCorners(2))

                            CoordTool.KeiVec(outerCorners(2).x, outerCorners(2).y, outerCorners(2).z, outerCorners(1).x, outerCorners(1).y, outerCorners(1).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(outerCorners(2).x, outerCorners(2).y, outerCorners(2).z, outerCorners(3).x, outerCorners(3).y, outerCorners(3).z, heightVector.x, heightVector.y, heightVector.z)


                        ElseIf xLabel = ColumnNames.ald() Then

                            ' xCutCorners(2) came from outer 2–3 against inner 1–2.
                            originPoint = New CoordTool.Point3D(xCutCorners(2))

                            CoordTool.KeiVec(outerCorners(2).x, outerCorners(2).y, outerCorners(2).z, outerCorners(1).x, outerCorners(1).y, outerCorners(1).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(innerCorners(2).x, innerCorners(2).y, innerCorners(2).z, innerCorners(3).x, innerCorners(3).y, innerCorners(3).z, heightVector.x, heightVector.y, heightVector.z)


                        ElseIf yLabel = ColumnNames.ald() Then

                            ' yCutCorners(2) came from inner 2–3 against outer 1–2.
                            originPoint = New CoordTool.Point3D(yCutCorners(2))

                            CoordTool.KeiVec(innerCorners(2).x, innerCorners(2).y, innerCorners(2).z, innerCorners(1).x, innerCorners(1).y, innerCorners(1).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(outerCorners(2).x, outerCorners(2).y, outerCorners(2).z, outerCorners(3).x, outerCorners(3).y, outerCorners(3).z, heightVector.x, heightVector.y, heightVector.z)

                        Else
                            originPoint = New CoordTool.Point3D(innerCorners(2))
                            CoordTool.KeiVec(innerCorners(2).x, innerCorners(2).y, innerCorners(2).z, innerCorners(1).x, innerCorners(1).y, innerCorners(1).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(innerCorners(2).x, innerCorners(2).y, innerCorners(2).z, innerCorners(3).x, innerCorners(3).y, innerCorners(3).z, heightVector.x, heightVector.y, heightVector.z)

                        End If

                        ' For example, XLL 100 and WWW 600 give offsetX 700, laid off from corner
                        ' 2 toward corner 1.
                        offsetX = FileFormat.WebHaiData.Open(itemIndex).XLL + FileFormat.WebHaiData.Open(itemIndex).WWW
                        offsetY = FileFormat.WebHaiData.Open(itemIndex).YLL

                    ' Case 22 anchors on corner 3, with width toward corner 4 and height toward
                    ' corner 2.
                    Case 22
                        '5 おもて下部
                        If xLabel = ColumnNames.ald() And yLabel = ColumnNames.ald() Then

                            '新規書き込み部材（窓・建具）
                            originPoint = New CoordTool.Point3D(outerCorners(3))
                            CoordTool.KeiVec(outerCorners(3).x, outerCorners(3).y, outerCorners(3).z, outerCorners(4).x, outerCorners(4).y, outerCorners(4).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(outerCorners(3).x, outerCorners(3).y, outerCorners(3).z, outerCorners(2).x, outerCorners(2).y, outerCorners(2).z, heightVector.x, heightVector.y, heightVector.z)


                        ElseIf xLabel = ColumnNames.ald() Then

                            ' xCutCorners(3) came from outer 2–3 against inner 3–4.
                            originPoint = New CoordTool.Point3D(xCutCorners(3))

                            CoordTool.KeiVec(outerCorners(3).x, outerCorners(3).y, outerCorners(3).z, outerCorners(4).x, outerCorners(4).y, outerCorners(4).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(innerCorners(3).x, innerCorners(3).y, innerCorners(3).z, innerCorners(2).x, innerCorners(2).y, innerCorners(2).z, heightVector.x, heightVector.y, heightVector.z)

                        ElseIf yLabel = ColumnNames.ald() Then

                            ' yCutCorners(3) came from inner 2–3 against outer 3–4.
                            originPoint = New CoordTool.Point3D(yCutCorners(3))

                            CoordTool.KeiVec(innerCorners(3).x, innerCorners(3).y, innerCorners(3).z, innerCorners(4).x, innerCorners(4).y, innerCorners(4).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(outerCorners(3).x, outerCorners(3).y, outerCorners(3).z, outerCorners(2).x, outerCorners(2).y, outerCorners(2).z, heightVector.x, heightVector.y, heightVector.z)

                        Else
                            originPoint = New CoordTool.Point3D(innerCorners(3))
                            CoordTool.KeiVec(innerCorners(3).x, innerCorners(3).y, innerCorners(3).z, innerCorners(4).x, innerCorners(4).y, innerCorners(4).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(innerCorners(3).x, innerCorners(3).y, innerCorners(3).z, innerCorners(2).x, innerCorners(2).y, innerCorners(2).z, heightVector.x, heightVector.y, heightVector.z)

                        End If

                        ' Both offsets carry the full size here. With XLL 100, WWW 600, YLL 50 and
                        ' HHH 900, the move is 700 then 950 from corner 3.
                        offsetX = FileFormat.WebHaiData.Open(itemIndex).XLL + FileFormat.WebHaiData.Open(itemIndex).WWW
                        offsetY = FileFormat.WebHaiData.Open(itemIndex).YLL + FileFormat.WebHaiData.Open(itemIndex).HHH
                    ' Case 23 uses case 21's corner 2 anchor and axes, with offsetY lowered by
                    ' half of HHH.
                    Case 23
                        '6 おもて中部
                        If xLabel = ColumnNames.ald() And yLabel = ColumnNames.ald() Then
                            '新規書き込み部材（窓・建具）
                            originPoint = New CoordTool.Point3D(outerCorners(2))

                            CoordTool.KeiVec(outerCorners(2).x, outerCorners(2).y, outerCorners(2).z, outerCorners(1).x, outerCorners(1).y, outerCorners(1).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(outerCorners(2).x, outerCorners(2).y, outerCorners(2).z, outerCorners(3).x, outerCorners(3).y, outerCorners(3).z, heightVector.x, heightVector.y, heightVector.z)


                        ElseIf xLabel = ColumnNames.ald() Then
                            originPoint = New CoordTool.Point3D(xCutCorners(2))

                            CoordTool.KeiVec(outerCorners(2).x, outerCorners(2).y, outerCorners(2).z, outerCorners(1).x, outerCorners(1).y, outerCorners(1).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(innerCorners(2).x, innerCorners(2).y, innerCorners(2).z, innerCorners(3).x, innerCorners(3).y, innerCorners(3).z, heightVector.x, heightVector.y, heightVector.z)

                        ElseIf yLabel = ColumnNames.ald() Then
                            originPoint = New CoordTool.Point3D(yCutCorners(2))

                            CoordTool.KeiVec(innerCorners(2).x, innerCorners(2).y, innerCorners(2).z, innerCorners(1).x, innerCorners(1).y, innerCorners(1).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(outerCorners(2).x, outerCorners(2).y, outerCorners(2).z, outerCorners(3).x, outerCorners(3).y, outerCorners(3).z, heightVector.x, heightVector.y, heightVector.z)

                        Else
                            originPoint = New CoordTool.Point3D(innerCorners(2))
                            CoordTool.KeiVec(innerCorners(2).x, innerCorners(2).y, innerCorners(2).z, innerCorners(1).x, innerCorners(1).y, innerCorners(1).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(innerCorners(2).x, innerCorners(2).y, innerCorners(2).z, innerCorners(3).x, innerCorners(3).y, innerCorners(3).z, heightVector.x, heightVector.y, heightVector.z)

                        End If

                        offsetX = FileFormat.WebHaiData.Open(itemIndex).XLL + FileFormat.WebHaiData.Open(itemIndex).WWW
                        ' For example, YLL 500 and HHH 600 give offsetY 200, the same rule as case
                        ' 13.
                        offsetY = FileFormat.WebHaiData.Open(itemIndex).YLL - FileFormat.WebHaiData.Open(itemIndex).HHH / 2
                    ' Cases 31 to 33 use the same anchor corners and axes as 11 to 13. Only
                    ' offsetX differs: it is XLL minus half of WWW.
                    Case 31
                        '7 右上
                        If xLabel = ColumnNames.ald() And yLabel = ColumnNames.ald() Then
                            '新規書き込み部材（窓・建具）
                            originPoint = New CoordTool.Point3D(outerCorners(1))

                            CoordTool.KeiVec(outerCorners(1).x, outerCorners(1).y, outerCorners(1).z, outerCorners(2).x, outerCorners(2).y, outerCorners(2).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(outerCorners(1).x, outerCorners(1).y, outerCorners(1).z, outerCorners(4).x, outerCorners(4).y, outerCorners(4).z, heightVector.x, heightVector.y, heightVector.z)

                        ElseIf xLabel = ColumnNames.ald() Then
                            originPoint = New CoordTool.Point3D(xCutCorners(1))

                            CoordTool.KeiVec(outerCorners(1).x, outerCorners(1).y, outerCorners(1).z, outerCorners(2).x, outerCorners(2).y, outerCorners(2).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(innerCorners(1).x, innerCorners(1).y, innerCorners(1).z, innerCorners(4).x, innerCorners(4).y, innerCorners(4).z, heightVector.x, heightVector.y, heightVector.z)

                        ElseIf yLabel = ColumnNames.ald() Then
                            originPoint = New CoordTool.Point3D(yCutCorners(1))

                            CoordTool.KeiVec(innerCorners(1).x, innerCorners(1).y, innerCorners(1).z, innerCorners(2).x, innerCorners(2).y, innerCorners(2).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(outerCorners(1).x, outerCorners(1).y, outerCorners(1).z, outerCorners(4).x, outerCorners(4).y, outerCorners(4).z, heightVector.x, heightVector.y, heightVector.z)

                        Else
                            originPoint = New CoordTool.Point3D(innerCorners(1))

                            CoordTool.KeiVec(innerCorners(1).x, innerCorners(1).y, innerCorners(1).z, innerCorners(2).x, innerCorners(2).y, innerCorners(2).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(innerCorners(1).x, innerCorners(1).y, innerCorners(1).z, innerCorners(4).x, innerCorners(4).y, innerCorners(4).z, heightVector.x, heightVector.y, heightVector.z)

                        End If

                        ' For example, XLL 1000 and WWW 800 give offsetX 600.
                        offsetX = (FileFormat.WebHaiData.Open(itemIndex).XLL - FileFormat.WebHaiData.Open(itemIndex).WWW / 2)
                        offsetY = (FileFormat.WebHaiData.Open(itemIndex).YLL)

                    ' Case 32 takes case 12's corner 4 anchor and axes, so offsetY again adds HHH.
                    Case 32
                        '8 右下
                        If xLabel = ColumnNames.ald() And yLabel = ColumnNames.ald() Then
                            '新規書き込み部材（窓・建具）
                            originPoint = New CoordTool.Point3D(outerCorners(4))

                            CoordTool.KeiVec(outerCorners(4).x, outerCorners(4).y, outerCorners(4).z, outerCorners(3).x, outerCorners(3).y, outerCorners(3).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(outerCorners(4).x, outerCorners(4).y, outerCorners(4).z, outerCorners(1).x, outerCorners(1).y, outerCorners(1).z, heightVector.x, heightVector.y, heightVector.z)

                        ElseIf xLabel = ColumnNames.ald() Then
                            originPoint = New CoordTool.Point3D(xCutCorners(4))

                            CoordTool.KeiVec(outerCorners(4).x, outerCorners(4).y, outerCorners(4).z, outerCorners(3).x, outerCorners(3).y, outerCorners(3).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(innerCorners(4).x, innerCorners(4).y, innerCorners(4).z, innerCorners(1).x, innerCorners(1).y, innerCorners(1).z, heightVector.x, heightVector.y, heightVector.z)

                        ElseIf yLabel = ColumnNames.ald() Then
                            originPoint = New CoordTool.Point3D(yCutCorners(4))

                            CoordTool.KeiVec(innerCorners(4).x, innerCorners(4).y, innerCorners(4).z, innerCorners(3).x, innerCorners(3).y, innerCorners(3).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(outerCorners(4).x, outerCorners(4).y, outerCorners(4).z, outerCorners(1).x, outerCorners(1).y, outerCorners(1).z, heightVector.x, heightVector.y, heightVector.z)

                        Else
                            originPoint = New CoordTool.Point3D(innerCorners(4))
                            CoordTool.KeiVec(innerCorners(4).x, innerCorners(4).y, innerCorners(4).z, innerCorners(3).x, innerCorners(3).y, innerCorners(3).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(innerCorners(4).x, innerCorners(4).y, innerCorners(4).z, innerCorners(1).x, innerCorners(1).y, innerCorners(1).z, heightVector.x, heightVector.y, heightVector.z)
                        End If
                        ' For example, XLL 1000, WWW 800, YLL 50 and HHH 900 give offsetX 600 and
                        ' offsetY 950.
                        offsetX = (FileFormat.WebHaiData.Open(itemIndex).XLL - FileFormat.WebHaiData.Open(itemIndex).WWW / 2)
                        offsetY = (FileFormat.WebHaiData.Open(itemIndex).YLL + FileFormat.WebHaiData.Open(itemIndex).HHH)

                    ' Case 33 takes case 11's corner 1 anchor and halves both sizes in the
                    ' offsets.
                    Case 33
                        '9 右中
                        If xLabel = ColumnNames.ald() And yLabel = ColumnNames.ald() Then
                            '新規書き込み部材（窓・建具）
                            originPoint = New CoordTool.Point3D(outerCorners(1))

                            CoordTool.KeiVec(outerCorners(1).x, outerCorners(1).y, outerCorners(1).z, outerCorners(2).x, outerCorners(2).y, outerCorners(2).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(outerCorners(1).x, outerCorners(1).y, outerCorners(1).z, outerCorners(4).x, outerCorners(4).y, outerCorners(4).z, heightVector.x, heightVector.y, heightVector.z)

                        ElseIf xLabel = ColumnNames.ald() Then
                            originPoint = New CoordTool.Point3D(xCutCorners(1))

                            CoordTool.KeiVec(outerCorners(1).x, outerCorners(1).y, outerCorners(1).z, outerCorners(2).x, outerCorners(2).y, outerCorners(2).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(innerCorners(1).x, innerCorners(1).y, innerCorners(1).z, innerCorners(4).x, innerCorners(4).y, innerCorners(4).z, heightVector.x, heightVector.y, heightVector.z)

                        ElseIf yLabel = ColumnNames.ald() Then
                            originPoint = New CoordTool.Point3D(yCutCorners(1))

                            CoordTool.KeiVec(innerCorners(1).x, innerCorners(1).y, innerCorners(1).z, innerCorners(2).x, innerCorners(2).y, innerCorners(2).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(outerCorners(1).x, outerCorners(1).y, outerCorners(1).z, outerCorners(4).x, outerCorners(4).y, outerCorners(4).z, heightVector.x, heightVector.y, heightVector.z)

                        Else
                            originPoint = New CoordTool.Point3D(innerCorners(1))

                            CoordTool.KeiVec(innerCorners(1).x, innerCorners(1).y, innerCorners(1).z, innerCorners(2).x, innerCorners(2).y, innerCorners(2).z, widthVector.x, widthVector.y, widthVector.z)
                            CoordTool.KeiVec(innerCorners(1).x, innerCorners(1).y, innerCorners(1).z, innerCorners(4).x, innerCorners(4).y, innerCorners(4).z, heightVector.x, heightVector.y, heightVector.z)

                        End If

                        offsetX = (FileFormat.WebHaiData.Open(itemIndex).XLL - FileFormat.WebHaiData.Open(itemIndex).WWW / 2)
                        offsetY = (FileFormat.WebHaiData.Open(itemIndex).YLL - FileFormat.WebHaiData.Open(itemIndex).HHH / 2)


                End Select

                ' A KTYP other than the nine above reaches here with originPoint and both
                ' vectors as just constructed. offsetX and offsetY then still hold the previous
                ' item's WWW and HHH, or 0 before any item. That item is still counted
                ' and written.
                workPoint = New CoordTool.Point3D()
                ' placedPoint starts as the anchor but is overwritten by the height move.
                ' workPoint carries the result of the width move between the two steps.
                placedPoint = New CoordTool.Point3D(originPoint)

                ' The width offset is applied first and the height offset second, from the anchor
                ' chosen for this KTYP and label combination.
                CoordTool.CalcMove3D(originPoint, widthVector, offsetX, workPoint)
                ' For example, with offsetX 700 and offsetY 950, the anchor is moved by 700 along
                ' widthVector into workPoint, then by 950 along heightVector into placedPoint.
                CoordTool.CalcMove3D(workPoint, heightVector, offsetY, placedPoint)

                '表示面の座標計算

                ReDim facePoints(4)

                ' offsetX and offsetY are reused to hold the opening's full width and height for
                ' the face.
                offsetX = FileFormat.WebHaiData.Open(itemIndex).WWW
                offsetY = FileFormat.WebHaiData.Open(itemIndex).HHH

                ' The face corners run round the rectangle: 1 at placedPoint, 2 after the width
                ' move, 3 after width and height, 4 after height only.
                facePoints(1) = New CoordTool.Point3D(placedPoint)

                ' The face is drawn along the line from basePoints(0) to basePoints(1) and along
                ' the height guide built at the top, not along the per-anchor vectors. So for
                ' every KTYP the rectangle spreads from placedPoint by WWW toward widthEnd
                ' and by HHH toward heightEnd.
                CoordTool.CalcMove3D(placedPoint, widthStart, widthEnd, offsetX, facePoints(2))
                ' facePoints(3) is built from facePoints(2), so it lies diagonally across from
                ' facePoints(1).
                CoordTool.CalcMove3D(facePoints(2), heightStart, heightEnd, offsetY, facePoints(3))
                CoordTool.CalcMove3D(facePoints(1), heightStart, heightEnd, offsetY, facePoints(4))

                ' Rows are numbered only for built openings. If entries 1 to 3 are processed, rows
                ' 1 to 3 are filled and count ends at 3. The arrays are never resized here, so the
                ' caller must size them for that many rows.
                count = count + 1

                ' symbols, groupIds and guids share the row index of xs, ys and zs, so one row in
                ' every array describes one opening.
                symbols(count) = FileFormat.WebHaiData.Open(itemIndex).Fugo
                groupIds(count) = FileFormat.WebHaiData.Open(itemIndex).GID
                guids(count) = FileFormat.WebHaiData.Open(itemIndex).GUID

                ' Column 0 is a header, not a point. xs holds 8, matching the eight points written
                ' in columns 1 to 8, and ys repeats the group id. zs column 0 is not written.
                xs(count, 0) = 8
                ys(count, 0) = FileFormat.WebHaiData.Open(itemIndex).GID
                Dim cornerIndex As Integer
                ' Column k and column k + 4 come from the same face corner. Columns 1 to 4 form
                ' the front ring and 5 to 8 the back ring, both in face-corner order.
                For cornerIndex = 1 To 4
                    ' This form moves the face corner along the line from the origin to direction
                    ' by frontDistance. It writes straight into row count, column cornerIndex.
                    CoordTool.CalcMove3D(facePoints(cornerIndex).x, facePoints(cornerIndex).y, facePoints(cornerIndex).z, 0, 0, 0, direction.x, direction.y, direction.z, frontDistance, xs(count, cornerIndex), ys(count, cornerIndex), zs(count, cornerIndex))
                    ' The two reference points are swapped, so this move runs from direction
                    ' toward the origin, opposite to the front move, by backDistance.
                    CoordTool.CalcMove3D(facePoints(cornerIndex).x, facePoints(cornerIndex).y, facePoints(cornerIndex).z, direction.x, direction.y, direction.z, 0, 0, 0, backDistance, xs(count, cornerIndex + 4), ys(count, cornerIndex + 4), zs(count, cornerIndex + 4))
                Next

            Next

        End Sub

    End Class
End Namespace
