' Builds four-cornered panels from the records in GarroLor.FileFormat.CrossWebHaiData.Open and
' lays them out on a frame given by innerBox and outerBox. It first derives a height line from the
' first axis point, direction and the axis. For each frame corner 1 to 4 it keeps the inner and
' outer corners and finds two cross corners where an inner edge meets an outer edge. These are
' intersected in the 2D plane of viewMatrix and mapped back with inverseMatrix. For each record,
' the type code picks an anchor corner and two edge directions, the lower-left offset moves the
' anchor, and width and height moves give the panel's corners. Each panel goes into the next
' output slot from 1 up, with two shifted copies of its corners, its symbol, group id and GUID.
Imports GarroLor
Namespace Global.Queries
Partial Friend Class PolygonBuilder

#Region "発行 ｘｗｋファイルから展開図用のデータを作成する"
    '' <summary>
    '' 対応座標系から対応する展開図位置への座標変換
    '' </summary>
    Private Shared Sub BuildPanelGeometry(ByVal direction As GarroLor.CoordTool.Vector3D, ByVal offsetA As Double, ByVal offsetB As Double, ByVal viewMatrix(,) As Double, ByVal inverseMatrix(,) As Double, ByVal axisPoints() As GarroLor.CoordTool.Point3D, ByVal innerBox() As GarroLor.CoordTool.Point3D, ByVal outerBox() As GarroLor.CoordTool.Point3D, ByRef panelCount As Integer, ByRef resultX(,) As Double, ByRef resultY(,) As Double, ByRef resultZ(,) As Double, ByRef symbols() As String, ByRef groupIds() As Integer, ByRef guids() As String)

        ' panelCount is both the running count and the write index. It is incremented before each
        ' write, so this sub fills output slots 1 to panelCount and never writes slot 0 of any
        ' output array.
        panelCount = 0

        '変換後の対応点座標
        Dim fpc As New GarroLor.CoordTool.Point3D
        ' Corner sets indexed 1 to 4, with slot 0 left unused. ihc holds the inner corners, ihc1
        ' the outer corners, and ihc2 and ihc3 the two kinds of cross corner computed in the loop
        ' below. The Case blocks later choose among these four sets.
        Dim ihc(4) As GarroLor.CoordTool.Point3D
        Dim ihc1(4) As GarroLor.CoordTool.Point3D
        Dim ihc2(4) As GarroLor.CoordTool.Point3D
        Dim ihc3(4) As GarroLor.CoordTool.Point3D

        ' axisStart and axisEnd are copies, so later moves never change the caller's axisPoints.
        ' As a start/end pair they give the direction of the width move that builds goc(2) from
        ' goc(1).
        Dim axisStart As New GarroLor.CoordTool.Point3D(axisPoints(0))
        Dim axisEnd As New GarroLor.CoordTool.Point3D(axisPoints(1))

        ' heightStart and heightEnd form the second start/end pair. It is used for the height
        ' moves that build goc(3) and goc(4). heightEnd is only known after the AxisRotate call
        ' below.
        Dim heightStart As New GarroLor.CoordTool.Point3D(axisPoints(0))
        Dim heightEnd As New GarroLor.CoordTool.Point3D

        '方向と原点を決定（軸回転用）
        Dim fpa As New GarroLor.CoordTool.Point3D
        ' A copy of the first axis point is moved by 1000 along direction into fpa. fpa is then
        ' handed to AxisRotate with the axis pair and an angle of 90, and the result becomes
        ' heightEnd. This order is needed because AxisRotate reads fpa.
        GarroLor.CoordTool.CalcMove3D(heightStart, direction, 1000, fpa)
        GarroLor.CoordTool.AxisRotate(fpa, axisStart, axisEnd, 90, heightEnd)

        'fpa=原点、heightEnd=ベクトル

        For i = 1 To 4
            Dim prevIdx As Integer
            Dim curIdx As Integer
            Dim nextIdx As Integer
            Dim oh As New GarroLor.CoordTool.Point3D
            Dim ow As New GarroLor.CoordTool.Point3D
            Dim om As New GarroLor.CoordTool.Point3D
            Dim kh As New GarroLor.CoordTool.Point3D
            Dim km As New GarroLor.CoordTool.Point3D
            Dim mh As New GarroLor.CoordTool.Point3D
            Dim mw As New GarroLor.CoordTool.Point3D
            Dim mm As New GarroLor.CoordTool.Point3D

            ' Corner neighbours wrap around the four corners. For i = 1 the previous corner is 4
            ' and the next is 2. For i = 4 the previous is 3 and the next is 1. This keeps every
            ' edge lookup inside indexes 1 to 4 of innerBox and outerBox.
            prevIdx = i - 1
            If prevIdx = 0 Then prevIdx = 4
            curIdx = i
            nextIdx = i + 1
            If nextIdx = 5 Then nextIdx = 1

            ' ihc2 and ihc3 start as copies of the outer corner. When an intersection below is not
            ' found, that outer corner stays as the cross corner. innerBox and outerBox must
            ' therefore hold valid points at indexes 1 to 4.
            ihc(i) = New GarroLor.CoordTool.Point3D(innerBox(i))
            ihc1(i) = New GarroLor.CoordTool.Point3D(outerBox(i)) 'outHako(i)
            ihc2(i) = New GarroLor.CoordTool.Point3D(outerBox(i)) 'outHako(i)
            ihc3(i) = New GarroLor.CoordTool.Point3D(outerBox(i)) 'outHako(i)

            ' Odd and even corners swap which neighbours form each edge, so the pairing is the
            ' same at every corner. The inner edge lies on the 4-1 or 2-3 side and the outer edge
            ' on the 1-2 or 3-4 side. For i = 1 that is inner 4-1 with outer 1-2. For i = 2 it is
            ' inner 2-3 with outer 1-2.
            Select Case i
                Case 1
                    oh = New GarroLor.CoordTool.Point3D(innerBox(prevIdx)) 'inHako(h)
                    ow = New GarroLor.CoordTool.Point3D(innerBox(curIdx)) 'inHako(w)
                    om = New GarroLor.CoordTool.Point3D(outerBox(curIdx)) 'outHako(w)
                    kh = New GarroLor.CoordTool.Point3D(outerBox(nextIdx)) 'outHako(m)
                Case 2
                    oh = New GarroLor.CoordTool.Point3D(innerBox(curIdx)) 'inHako(w)
                    ow = New GarroLor.CoordTool.Point3D(innerBox(nextIdx)) 'inHako(m)
                    om = New GarroLor.CoordTool.Point3D(outerBox(prevIdx)) 'outHako(h)
                    kh = New GarroLor.CoordTool.Point3D(outerBox(curIdx)) 'outHako(w)
                Case 3
                    oh = New GarroLor.CoordTool.Point3D(innerBox(prevIdx)) 'inHako(h)
                    ow = New GarroLor.CoordTool.Point3D(innerBox(curIdx)) 'inHako(w)
                    om = New GarroLor.CoordTool.Point3D(outerBox(curIdx)) 'outHako(w)
                    kh = New GarroLor.CoordTool.Point3D(outerBox(nextIdx)) 'outHako(m)
                Case 4
                    oh = New GarroLor.CoordTool.Point3D(innerBox(curIdx)) 'inHako(w)
                    ow = New GarroLor.CoordTool.Point3D(innerBox(nextIdx)) 'inHako(m)
                    om = New GarroLor.CoordTool.Point3D(outerBox(prevIdx)) 'outHako(h)
                    kh = New GarroLor.CoordTool.Point3D(outerBox(curIdx)) 'outHako(w)
            End Select

            ' All four points are projected through viewMatrix. Only the x and y of the projected
            ' points go into CalcCross, so the intersection is found in that projected plane
            ' rather than in 3D.
            GarroLor.CoordTool.Observation(oh, viewMatrix, mh)
            GarroLor.CoordTool.Observation(ow, viewMatrix, mw)
            GarroLor.CoordTool.Observation(om, viewMatrix, mm)
            GarroLor.CoordTool.Observation(kh, viewMatrix, km)

            ' fpc is rebuilt before each intersection so that x and y from an earlier corner
            ' cannot leak in. A return of -1 skips the back-projection, and ihc2(i) then keeps its
            ' outer-corner copy. inverseMatrix has to undo viewMatrix for the result to land in
            ' the same space as outerBox.
            fpc = New GarroLor.CoordTool.Point3D()
            If GarroLor.CoordTool.CalcCross(mh.x, mh.y, mw.x, mw.y,
                                           mm.x, mm.y, km.x, km.y, fpc.x, fpc.y) <> -1 Then _
            GarroLor.CoordTool.Observation(fpc, inverseMatrix, ihc2(i))

            ' This is the mirror pairing of the one above. The outer edge now runs on the 4-1 or
            ' 2-3 side and the inner edge on the 1-2 or 3-4 side. For i = 1 that is outer 4-1 with
            ' inner 1-2. For i = 3 it is outer 2-3 with inner 3-4. The results go into ihc3.
            Select Case i
                Case 1
                    oh = New GarroLor.CoordTool.Point3D(outerBox(prevIdx)) 'outHako(h)
                    ow = New GarroLor.CoordTool.Point3D(outerBox(curIdx)) 'outHako(w)
                    om = New GarroLor.CoordTool.Point3D(innerBox(curIdx)) 'inHako(w)
                    kh = New GarroLor.CoordTool.Point3D(innerBox(nextIdx)) 'inHako(m)
                Case 2
                    oh = New GarroLor.CoordTool.Point3D(outerBox(curIdx)) 'outHako(w)
                    ow = New GarroLor.CoordTool.Point3D(outerBox(nextIdx)) 'outHako(m)
                    om = New GarroLor.CoordTool.Point3D(innerBox(prevIdx)) 'inHako(h)
                    kh = New GarroLor.CoordTool.Point3D(innerBox(curIdx)) 'inHako(w)
                Case 3
                    oh = New GarroLor.CoordTool.Point3D(outerBox(prevIdx)) 'outHako(h)
                    ow = New GarroLor.CoordTool.Point3D(outerBox(curIdx)) 'outHako(w)
                    om = New GarroLor.CoordTool.Point3D(innerBox(curIdx)) 'inHako(w)
                    kh = New GarroLor.CoordTool.Point3D(innerBox(nextIdx)) 'inHako(m)
                Case 4
                    oh = New GarroLor.CoordTool.Point3D(outerBox(curIdx)) 'outHako(w)
                    ow = New GarroLor.CoordTool.Point3D(outerBox(nextIdx)) 'outHako(m)
                    om = New GarroLor.CoordTool.Point3D(innerBox(prevIdx)) 'inHako(h)
                    kh = New GarroLor.CoordTool.Point3D(innerBox(curIdx)) 'inHako(w)
            End Select

            ' The second edge pair goes through the same projection. mh, mw, mm and km are
            ' overwritten here, so the first intersection has to be finished before this point.
            GarroLor.CoordTool.Observation(oh, viewMatrix, mh)
            GarroLor.CoordTool.Observation(ow, viewMatrix, mw)
            GarroLor.CoordTool.Observation(om, viewMatrix, mm)
            GarroLor.CoordTool.Observation(kh, viewMatrix, km)

            ' Same rule as for ihc2: a -1 from CalcCross leaves ihc3(i) as the copy of the outer
            ' corner.
            fpc = New GarroLor.CoordTool.Point3D()
            If GarroLor.CoordTool.CalcCross(mh.x, mh.y, mw.x, mw.y,
                                           mm.x, mm.y, km.x, km.y, fpc.x, fpc.y) <> -1 Then _
            GarroLor.CoordTool.Observation(fpc, inverseMatrix, ihc3(i))

        Next

        Dim ir As Integer
        ' Record 0 is skipped and the loop runs from index 1. A For bound is evaluated once, when
        ' the loop starts. With one record or none the body never runs, and panelCount stays 0.
        For ir = 1 To GarroLor.FileFormat.CrossWebHaiData.Open.Count - 1 'hako.Count
            Dim f2 As New GarroLor.CoordTool.Point3D
            Dim vt2 As New GarroLor.CoordTool.Vector3D()
            Dim vh2 As New GarroLor.CoordTool.Vector3D()
            Dim x2 As Double
            Dim y2 As Double
            ' The record's XIT and YIT are read here, and the two lines below replace them with
            ' AxisConstants.HantaiFront. The If tests in each Case compare these two values.
            Dim px As String = GarroLor.FileFormat.CrossWebHaiData.Open(ir).XIT
            Dim py As String = GarroLor.FileFormat.CrossWebHaiData.Open(ir).YIT

            '←転造型　20190629 ->
            ' 隣の面が反転前提なので反転前の図形に変換する。
            px = AxisConstants.HantaiFront
            py = AxisConstants.HantaiFront
            '←転造型　20190629

            Select Case GarroLor.FileFormat.CrossWebHaiData.Open(ir).KTYP

                ' The type code picks the anchor corner and the two directions. Codes 11, 13, 31
                ' and 33 anchor at corner 1, 12 and 32 at corner 4, 21 and 23 at corner 2, and 22
                ' at corner 3. It also shifts the lower-left offset. A tens digit of 1 keeps x, 2
                ' adds WWW and 3 subtracts half of it. A units digit of 1 keeps y, 2 adds
                ' HHH and 3 subtracts half of it. A code matching no Case leaves f2, vt2 and
                ' vh2 as newly built and x2 and y2 at 0, and the panel is still counted and
                ' written.
                Case 11 '長方形
                    ' In each Case the two flags choose the corner sets. With both flags set, the
                    ' anchor and both directions come from the outer corners ihc1. With only px
                    ' set, vt2 runs along an outer edge, vh2 along an inner edge, and the anchor
                    ' is the ihc3 cross corner. With only py set it is the reverse, with the
                    ' anchor at ihc2. With neither set, all three come from the inner corners ihc.
                    If px = AxisConstants.HantaiFront And py = AxisConstants.HantaiFront Then
                        f2 = New GarroLor.CoordTool.Point3D(ihc1(1))
                        GarroLor.CoordTool.KeiVec(ihc1(1).x, ihc1(1).y, ihc1(1).z,
                                                 ihc1(2).x, ihc1(2).y, ihc1(2).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc1(1).x, ihc1(1).y, ihc1(1).z,
                                                 ihc1(4).x, ihc1(4).y, ihc1(4).z,
                                                 vh2.x, vh2.y, vh2.z)
                    ElseIf px = AxisConstants.HantaiFront Then
                        f2 = New GarroLor.CoordTool.Point3D(ihc3(1))
                        GarroLor.CoordTool.KeiVec(ihc1(1).x, ihc1(1).y, ihc1(1).z,
                                                 ihc1(2).x, ihc1(2).y, ihc1(2).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc(1).x, ihc(1).y, ihc(1).z,
                                                 ihc(4).x, ihc(4).y, ihc(4).z,
                                                 vh2.x, vh2.y, vh2.z)
                    ElseIf py = AxisConstants.HantaiFront Then
                        f2 = New GarroLor.CoordTool.Point3D(ihc2(1))
                        GarroLor.CoordTool.KeiVec(ihc(1).x, ihc(1).y, ihc(1).z,
                                                 ihc(2).x, ihc(2).y, ihc(2).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc1(1).x, ihc1(1).y, ihc1(1).z,
                                                 ihc1(4).x, ihc1(4).y, ihc1(4).z,
                                                 vh2.x, vh2.y, vh2.z)
                    Else
                        f2 = New GarroLor.CoordTool.Point3D(ihc(1))
                        GarroLor.CoordTool.KeiVec(ihc(1).x, ihc(1).y, ihc(1).z,
                                                 ihc(2).x, ihc(2).y, ihc(2).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc(1).x, ihc(1).y, ihc(1).z,
                                                 ihc(4).x, ihc(4).y, ihc(4).z,
                                                 vh2.x, vh2.y, vh2.z)
                    End If
                    ' x2 and y2 are distances along vt2 and vh2, measured from the anchor f2. For
                    ' code 11 both are used as stored, so XLL = 200 and YLL = 100 move the anchor
                    ' 200 along vt2 and then 100 along vh2.
                    x2 = GarroLor.FileFormat.CrossWebHaiData.Open(ir).XLL
                    y2 = GarroLor.FileFormat.CrossWebHaiData.Open(ir).YLL
                Case 12
                    If px = AxisConstants.HantaiFront And py = AxisConstants.HantaiFront Then
                        f2 = New GarroLor.CoordTool.Point3D(ihc1(4))
                        GarroLor.CoordTool.KeiVec(ihc1(4).x, ihc1(4).y, ihc1(4).z,
                                                 ihc1(3).x, ihc1(3).y, ihc1(3).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc1(4).x, ihc1(4).y, ihc1(4).z,
                                                 ihc1(1).x, ihc1(1).y, ihc1(1).z,
                                                 vh2.x, vh2.y, vh2.z)
                    ElseIf px = AxisConstants.HantaiFront Then
                        f2 = New GarroLor.CoordTool.Point3D(ihc3(4))
                        GarroLor.CoordTool.KeiVec(ihc1(4).x, ihc1(4).y, ihc1(4).z,
                                                 ihc1(3).x, ihc1(3).y, ihc1(3).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc(4).x, ihc(4).y, ihc(4).z,
                                                 ihc(1).x, ihc(1).y, ihc(1).z,
                                                 vh2.x, vh2.y, vh2.z)
                    ElseIf py = AxisConstants.HantaiFront Then
                        f2 = New GarroLor.CoordTool.Point3D(ihc2(4))
                        GarroLor.CoordTool.KeiVec(ihc(4).x, ihc(4).y, ihc(4).z,
                                                 ihc(3).x, ihc(3).y, ihc(3).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc1(4).x, ihc1(4).y, ihc1(4).z,
                                                 ihc1(1).x, ihc1(1).y, ihc1(1).z,
                                                 vh2.x, vh2.y, vh2.z)
                    Else
                        f2 = New GarroLor.CoordTool.Point3D(ihc(4))
                        GarroLor.CoordTool.KeiVec(ihc(4).x, ihc(4).y, ihc(4).z,
                                                 ihc(3).x, ihc(3).y, ihc(3).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc(4).x, ihc(4).y, ihc(4).z,
                                                 ihc(1).x, ihc(1).y, ihc(1).z,
                                                 vh2.x, vh2.y, vh2.z)
                    End If
                    x2 = GarroLor.FileFormat.CrossWebHaiData.Open(ir).XLL
                    ' Code 12 anchors at corner 4, and its vh2 points from corner 4 back to corner
                    ' 1. The full height is added to the offset: YLL = 100 and HHH = 45 give y2 =
                    ' 145.
                    y2 = GarroLor.FileFormat.CrossWebHaiData.Open(ir).YLL + GarroLor.FileFormat.CrossWebHaiData.Open(ir).HHH
                Case 13
                    If px = AxisConstants.HantaiFront And py = AxisConstants.HantaiFront Then
                        f2 = New GarroLor.CoordTool.Point3D(ihc1(1))
                        GarroLor.CoordTool.KeiVec(ihc1(1).x, ihc1(1).y, ihc1(1).z,
                                                 ihc1(2).x, ihc1(2).y, ihc1(2).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc1(1).x, ihc1(1).y, ihc1(1).z,
                                                 ihc1(4).x, ihc1(4).y, ihc1(4).z,
                                                 vh2.x, vh2.y, vh2.z)
                    ElseIf px = AxisConstants.HantaiFront Then
                        f2 = New GarroLor.CoordTool.Point3D(ihc3(1))
                        GarroLor.CoordTool.KeiVec(ihc1(1).x, ihc1(1).y, ihc1(1).z,
                                                 ihc1(2).x, ihc1(2).y, ihc1(2).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc(1).x, ihc(1).y, ihc(1).z,
                                                 ihc(4).x, ihc(4).y, ihc(4).z,
                                                 vh2.x, vh2.y, vh2.z)
                    ElseIf py = AxisConstants.HantaiFront Then
                        f2 = New GarroLor.CoordTool.Point3D(ihc2(1))
                        GarroLor.CoordTool.KeiVec(ihc(1).x, ihc(1).y, ihc(1).z,
                                                 ihc(2).x, ihc(2).y, ihc(2).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc1(1).x, ihc1(1).y, ihc1(1).z,
                                                 ihc1(4).x, ihc1(4).y, ihc1(4).z,
                                                 vh2.x, vh2.y, vh2.z)
                    Else
                        f2 = New GarroLor.CoordTool.Point3D(ihc(1))
                        GarroLor.CoordTool.KeiVec(ihc(1).x, ihc(1).y, ihc(1).z,
                                                 ihc(2).x, ihc(2).y, ihc(2).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc(1).x, ihc(1).y, ihc(1).z,
                                                 ihc(4).x, ihc(4).y, ihc(4).z,
                                                 vh2.x, vh2.y, vh2.z)
                    End If
                    x2 = GarroLor.FileFormat.CrossWebHaiData.Open(ir).XLL
                    ' VB's / gives a Double, so an odd height is not truncated. YLL = 100
                    ' and HHH = 45 give y2 = 100 - 22.5 = 77.5. The division binds before the
                    ' subtraction.
                    y2 = GarroLor.FileFormat.CrossWebHaiData.Open(ir).YLL - GarroLor.FileFormat.CrossWebHaiData.Open(ir).HHH / 2
                Case 21
                    If px = AxisConstants.HantaiFront And py = AxisConstants.HantaiFront Then
                        f2 = New GarroLor.CoordTool.Point3D(ihc1(2))
                        GarroLor.CoordTool.KeiVec(ihc1(2).x, ihc1(2).y, ihc1(2).z,
                                                 ihc1(1).x, ihc1(1).y, ihc1(1).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc1(2).x, ihc1(2).y, ihc1(2).z,
                                                 ihc1(3).x, ihc1(3).y, ihc1(3).z,
                                                 vh2.x, vh2.y, vh2.z)
                    ElseIf px = AxisConstants.HantaiFront Then
                        f2 = New GarroLor.CoordTool.Point3D(ihc3(2))
                        GarroLor.CoordTool.KeiVec(ihc1(2).x, ihc1(2).y, ihc1(2).z,
                                                 ihc1(1).x, ihc1(1).y, ihc1(1).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc(2).x, ihc(2).y, ihc(2).z,
                                                 ihc(3).x, ihc(3).y, ihc(3).z,
                                                 vh2.x, vh2.y, vh2.z)
                    ElseIf py = AxisConstants.HantaiFront Then
                        f2 = New GarroLor.CoordTool.Point3D(ihc2(2))
                        GarroLor.CoordTool.KeiVec(ihc(2).x, ihc(2).y, ihc(2).z,
                                                 ihc(1).x, ihc(1).y, ihc(1).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc1(2).x, ihc1(2).y, ihc1(2).z,
                                                 ihc1(3).x, ihc1(3).y, ihc1(3).z,
                                                 vh2.x, vh2.y, vh2.z)
                    Else
                        f2 = New GarroLor.CoordTool.Point3D(ihc(2))
                        GarroLor.CoordTool.KeiVec(ihc(2).x, ihc(2).y, ihc(2).z,
                                                 ihc(1).x, ihc(1).y, ihc(1).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc(2).x, ihc(2).y, ihc(2).z,
                                                 ihc(3).x, ihc(3).y, ihc(3).z,
                                                 vh2.x, vh2.y, vh2.z)
                    End If
                    ' Code 21 anchors at corner 2, and its vt2 points from corner 2 back toward
                    ' corner 1. The full width is added to the offset: XLL = 200 and WWW = 30 give
                    ' x2 = 230.
                    x2 = GarroLor.FileFormat.CrossWebHaiData.Open(ir).XLL + GarroLor.FileFormat.CrossWebHaiData.Open(ir).WWW
                    y2 = GarroLor.FileFormat.CrossWebHaiData.Open(ir).YLL
                Case 22
                    If px = AxisConstants.HantaiFront And py = AxisConstants.HantaiFront Then
                        f2 = New GarroLor.CoordTool.Point3D(ihc1(3))
                        GarroLor.CoordTool.KeiVec(ihc1(3).x, ihc1(3).y, ihc1(3).z,
                                                 ihc1(4).x, ihc1(4).y, ihc1(4).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc1(3).x, ihc1(3).y, ihc1(3).z,
                                                 ihc1(2).x, ihc1(2).y, ihc1(2).z,
                                                 vh2.x, vh2.y, vh2.z)
                    ElseIf px = AxisConstants.HantaiFront Then
                        f2 = New GarroLor.CoordTool.Point3D(ihc3(3))
                        GarroLor.CoordTool.KeiVec(ihc1(3).x, ihc1(3).y, ihc1(3).z,
                                                 ihc1(4).x, ihc1(4).y, ihc1(4).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc(3).x, ihc(3).y, ihc(3).z,
                                                 ihc(2).x, ihc(2).y, ihc(2).z,
                                                 vh2.x, vh2.y, vh2.z)
                    ElseIf py = AxisConstants.HantaiFront Then
                        f2 = New GarroLor.CoordTool.Point3D(ihc2(3))
                        GarroLor.CoordTool.KeiVec(ihc(3).x, ihc(3).y, ihc(3).z,
                                                 ihc(4).x, ihc(4).y, ihc(4).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc1(3).x, ihc1(3).y, ihc1(3).z,
                                                 ihc1(2).x, ihc1(2).y, ihc1(2).z,
                                                 vh2.x, vh2.y, vh2.z)
                    Else
                        f2 = New GarroLor.CoordTool.Point3D(ihc(3))
                        GarroLor.CoordTool.KeiVec(ihc(3).x, ihc(3).y, ihc(3).z,
                                                 ihc(4).x, ihc(4).y, ihc(4).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc(3).x, ihc(3).y, ihc(3).z,
                                                 ihc(2).x, ihc(2).y, ihc(2).z,
                                                 vh2.x, vh2.y, vh2.z)
                    End If
                    ' Code 22 anchors at corner 3, which is diagonal to corner 1. Both sizes are
                    ' added: XLL = 200, WWW = 30, YLL = 100 and HHH = 45 give x2 = 230 and y2 =
                    ' 145.
                    x2 = GarroLor.FileFormat.CrossWebHaiData.Open(ir).XLL + GarroLor.FileFormat.CrossWebHaiData.Open(ir).WWW
                    y2 = GarroLor.FileFormat.CrossWebHaiData.Open(ir).YLL + GarroLor.FileFormat.CrossWebHaiData.Open(ir).HHH
                Case 23
                    If px = AxisConstants.HantaiFront And py = AxisConstants.HantaiFront Then
                        f2 = New GarroLor.CoordTool.Point3D(ihc1(2))
                        GarroLor.CoordTool.KeiVec(ihc1(2).x, ihc1(2).y, ihc1(2).z,
                                                 ihc1(1).x, ihc1(1).y, ihc1(1).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc1(2).x, ihc1(2).y, ihc1(2).z,
                                                 ihc1(3).x, ihc1(3).y, ihc1(3).z,
                                                 vh2.x, vh2.y, vh2.z)
                    ElseIf px = AxisConstants.HantaiFront Then
                        f2 = New GarroLor.CoordTool.Point3D(ihc3(2))
                        GarroLor.CoordTool.KeiVec(ihc1(2).x, ihc1(2).y, ihc1(2).z,
                                                 ihc1(1).x, ihc1(1).y, ihc1(1).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc(2).x, ihc(2).y, ihc(2).z,
                                                 ihc(3).x, ihc(3).y, ihc(3).z,
                                                 vh2.x, vh2.y, vh2.z)
                    ElseIf py = AxisConstants.HantaiFront Then
                        f2 = New GarroLor.CoordTool.Point3D(ihc2(2))
                        GarroLor.CoordTool.KeiVec(ihc(2).x, ihc(2).y, ihc(2).z,
                                                 ihc(1).x, ihc(1).y, ihc(1).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc1(2).x, ihc1(2).y, ihc1(2).z,
                                                 ihc1(3).x, ihc1(3).y, ihc1(3).z,
                                                 vh2.x, vh2.y, vh2.z)
                    Else
                        f2 = New GarroLor.CoordTool.Point3D(ihc(2))
                        GarroLor.CoordTool.KeiVec(ihc(2).x, ihc(2).y, ihc(2).z,
                                                 ihc(1).x, ihc(1).y, ihc(1).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc(2).x, ihc(2).y, ihc(2).z,
                                                 ihc(3).x, ihc(3).y, ihc(3).z,
                                                 vh2.x, vh2.y, vh2.z)
                    End If
                    x2 = GarroLor.FileFormat.CrossWebHaiData.Open(ir).XLL + GarroLor.FileFormat.CrossWebHaiData.Open(ir).WWW
                    ' Here the width is added in full and half the height is subtracted. XLL =
                    ' 200, WWW = 30, YLL = 100 and HHH = 45 give x2 = 230 and y2 = 77.5.
                    y2 = GarroLor.FileFormat.CrossWebHaiData.Open(ir).YLL - GarroLor.FileFormat.CrossWebHaiData.Open(ir).HHH / 2
                Case 31
                    If px = AxisConstants.HantaiFront And py = AxisConstants.HantaiFront Then
                        f2 = New GarroLor.CoordTool.Point3D(ihc1(1))
                        GarroLor.CoordTool.KeiVec(ihc1(1).x, ihc1(1).y, ihc1(1).z,
                                                 ihc1(2).x, ihc1(2).y, ihc1(2).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc1(1).x, ihc1(1).y, ihc1(1).z,
                                                 ihc1(4).x, ihc1(4).y, ihc1(4).z,
                                                 vh2.x, vh2.y, vh2.z)
                    ElseIf px = AxisConstants.HantaiFront Then
                        f2 = New GarroLor.CoordTool.Point3D(ihc3(1))
                        GarroLor.CoordTool.KeiVec(ihc1(1).x, ihc1(1).y, ihc1(1).z,
                                                 ihc1(2).x, ihc1(2).y, ihc1(2).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc(1).x, ihc(1).y, ihc(1).z,
                                                 ihc(4).x, ihc(4).y, ihc(4).z,
                                                 vh2.x, vh2.y, vh2.z)
                    ElseIf py = AxisConstants.HantaiFront Then
                        f2 = New GarroLor.CoordTool.Point3D(ihc2(1))
                        GarroLor.CoordTool.KeiVec(ihc(1).x, ihc(1).y, ihc(1).z,
                                                 ihc(2).x, ihc(2).y, ihc(2).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc1(1).x, ihc1(1).y, ihc1(1).z,
                                                 ihc1(4).x, ihc1(4).y, ihc1(4).z,
                                                 vh2.x, vh2.y, vh2.z)
                    Else
                        f2 = New GarroLor.CoordTool.Point3D(ihc(1))
                        GarroLor.CoordTool.KeiVec(ihc(1).x, ihc(1).y, ihc(1).z,
                                                 ihc(2).x, ihc(2).y, ihc(2).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc(1).x, ihc(1).y, ihc(1).z,
                                                 ihc(4).x, ihc(4).y, ihc(4).z,
                                                 vh2.x, vh2.y, vh2.z)
                    End If
                    ' Same rule for the width. XLL = 200 and WWW = 30 give x2 = 185.
                    x2 = GarroLor.FileFormat.CrossWebHaiData.Open(ir).XLL - GarroLor.FileFormat.CrossWebHaiData.Open(ir).WWW / 2
                    y2 = GarroLor.FileFormat.CrossWebHaiData.Open(ir).YLL
                Case 32
                    If px = AxisConstants.HantaiFront And py = AxisConstants.HantaiFront Then
                        f2 = New GarroLor.CoordTool.Point3D(ihc1(4))
                        GarroLor.CoordTool.KeiVec(ihc1(4).x, ihc1(4).y, ihc1(4).z,
                                                 ihc1(3).x, ihc1(3).y, ihc1(3).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc1(4).x, ihc1(4).y, ihc1(4).z,
                                                 ihc1(1).x, ihc1(1).y, ihc1(1).z,
                                                 vh2.x, vh2.y, vh2.z)
                    ElseIf px = AxisConstants.HantaiFront Then
                        f2 = New GarroLor.CoordTool.Point3D(ihc3(4))
                        GarroLor.CoordTool.KeiVec(ihc1(4).x, ihc1(4).y, ihc1(4).z,
                                                 ihc1(3).x, ihc1(3).y, ihc1(3).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc(4).x, ihc(4).y, ihc(4).z,
                                                 ihc(1).x, ihc(1).y, ihc(1).z,
                                                 vh2.x, vh2.y, vh2.z)
                    ElseIf py = AxisConstants.HantaiFront Then
                        f2 = New GarroLor.CoordTool.Point3D(ihc2(4))
                        GarroLor.CoordTool.KeiVec(ihc(4).x, ihc(4).y, ihc(4).z,
                                                 ihc(3).x, ihc(3).y, ihc(3).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc1(4).x, ihc1(4).y, ihc1(4).z,
                                                 ihc1(1).x, ihc1(1).y, ihc1(1).z,
                                                 vh2.x, vh2.y, vh2.z)
                    Else
                        f2 = New GarroLor.CoordTool.Point3D(ihc(4))
                        GarroLor.CoordTool.KeiVec(ihc(4).x, ihc(4).y, ihc(4).z,
                                                 ihc(3).x, ihc(3).y, ihc(3).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc(4).x, ihc(4).y, ihc(4).z,
                                                 ihc(1).x, ihc(1).y, ihc(1).z,
                                                 vh2.x, vh2.y, vh2.z)
                    End If
                    ' Code 32 combines the half-width subtraction with the full height. XLL = 200,
                    ' WWW = 30, YLL = 100 and HHH = 45 give x2 = 185 and y2 = 145.
                    x2 = GarroLor.FileFormat.CrossWebHaiData.Open(ir).XLL - GarroLor.FileFormat.CrossWebHaiData.Open(ir).WWW / 2
                    y2 = GarroLor.FileFormat.CrossWebHaiData.Open(ir).YLL + GarroLor.FileFormat.CrossWebHaiData.Open(ir).HHH
                Case 33
                    If px = AxisConstants.HantaiFront And py = AxisConstants.HantaiFront Then
                        f2 = New GarroLor.CoordTool.Point3D(ihc1(1))
                        GarroLor.CoordTool.KeiVec(ihc1(1).x, ihc1(1).y, ihc1(1).z,
                                                 ihc1(2).x, ihc1(2).y, ihc1(2).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc1(1).x, ihc1(1).y, ihc1(1).z,
                                                 ihc1(4).x, ihc1(4).y, ihc1(4).z,
                                                 vh2.x, vh2.y, vh2.z)
                    ElseIf px = AxisConstants.HantaiFront Then
                        f2 = New GarroLor.CoordTool.Point3D(ihc3(1))
                        GarroLor.CoordTool.KeiVec(ihc1(1).x, ihc1(1).y, ihc1(1).z,
                                                 ihc1(2).x, ihc1(2).y, ihc1(2).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc(1).x, ihc(1).y, ihc(1).z,
                                                 ihc(4).x, ihc(4).y, ihc(4).z,
                                                 vh2.x, vh2.y, vh2.z)
                    ElseIf py = AxisConstants.HantaiFront Then
                        f2 = New GarroLor.CoordTool.Point3D(ihc2(1))
                        GarroLor.CoordTool.KeiVec(ihc(1).x, ihc(1).y, ihc(1).z,
                                                 ihc(2).x, ihc(2).y, ihc(2).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc1(1).x, ihc1(1).y, ihc1(1).z,
                                                 ihc1(4).x, ihc1(4).y, ihc1(4).z,
                                                 vh2.x, vh2.y, vh2.z)
                    Else
                        f2 = New GarroLor.CoordTool.Point3D(ihc(1))
                        GarroLor.CoordTool.KeiVec(ihc(1).x, ihc(1).y, ihc(1).z,
                                                 ihc(2).x, ihc(2).y, ihc(2).z,
                                                 vt2.x, vt2.y, vt2.z)
                        GarroLor.CoordTool.KeiVec(ihc(1).x, ihc(1).y, ihc(1).z,
                                                 ihc(4).x, ihc(4).y, ihc(4).z,
                                                 vh2.x, vh2.y, vh2.z)
                    End If
                    ' Code 33 subtracts half of each size. XLL = 200, WWW = 30, YLL = 100 and HHH
                    ' = 45 give x2 = 185 and y2 = 77.5.
                    x2 = GarroLor.FileFormat.CrossWebHaiData.Open(ir).XLL - GarroLor.FileFormat.CrossWebHaiData.Open(ir).WWW / 2
                    y2 = GarroLor.FileFormat.CrossWebHaiData.Open(ir).YLL - GarroLor.FileFormat.CrossWebHaiData.Open(ir).HHH / 2
            End Select

            Dim fpa2 As New GarroLor.CoordTool.Point3D
            ' fpo2 starts as a copy of the anchor before the two moves below set it. For a code
            ' that matched no Case, f2 is the freshly built point.
            Dim fpo2 As New GarroLor.CoordTool.Point3D(f2)
            ' The offsets are applied in a fixed order. The anchor is moved x2 along vt2 into
            ' fpa2, then fpa2 is moved y2 along vh2 into fpo2. fpo2 becomes the panel's first
            ' corner.
            GarroLor.CoordTool.CalcMove3D(f2, vt2, x2, fpa2)
            GarroLor.CoordTool.CalcMove3D(fpa2, vh2, y2, fpo2)

            ' Panel corners are indexed 1 to 4, matching columns 1 to 4 of the result arrays.
            ' goc(0) is never set.
            Dim goc(4) As GarroLor.CoordTool.Point3D
            ' x2 and y2 are reused to hold the panel's width and height. The offset values they
            ' held are no longer needed, because fpo2 has already been computed from them.
            x2 = GarroLor.FileFormat.CrossWebHaiData.Open(ir).WWW
            y2 = GarroLor.FileFormat.CrossWebHaiData.Open(ir).HHH
            goc(1) = New GarroLor.CoordTool.Point3D(fpo2)
            ' Corner 2 is corner 1 moved the panel width WWW along the axis line, from axisStart
            ' toward axisEnd. Its direction therefore does not depend on vt2 from the chosen Case.
            GarroLor.CoordTool.CalcMove3D(fpo2, axisStart, axisEnd, x2, goc(2))
            ' Corner 3 is corner 2 moved the height HHH along the heightStart to heightEnd line.
            ' Corner 4 is built the same way from corner 1, so sides 1-2 and 4-3 are parallel.
            GarroLor.CoordTool.CalcMove3D(goc(2), heightStart, heightEnd, y2, goc(3))
            GarroLor.CoordTool.CalcMove3D(goc(1), heightStart, heightEnd, y2, goc(4))

            ' The count is incremented before writing, so the first panel goes into slot 1. Every
            ' record from index 1 up takes a slot, including one with an unmatched code. Output
            ' arrays therefore need a first dimension of at least Open.Count.
            panelCount += 1
            ' The symbol, group id and GUID are copied from the record, and share the panel's slot
            ' index with the coordinate rows.
            symbols(panelCount) = GarroLor.FileFormat.CrossWebHaiData.Open(ir).Fugo
            groupIds(panelCount) = GarroLor.FileFormat.CrossWebHaiData.Open(ir).GID
            guids(panelCount) = GarroLor.FileFormat.CrossWebHaiData.Open(ir).GUID
            ' Column 0 holds per-panel values rather than a point: resultX gets the constant 8 and
            ' resultY gets the group id. resultZ column 0 is not written here. The second
            ' dimension must reach index 8.
            resultX(panelCount, 0) = 8
            resultY(panelCount, 0) = GarroLor.FileFormat.CrossWebHaiData.Open(ir).GID
            ' Each corner is written twice. The first copy is moved by offsetA into columns 1 to
            ' 4. The second copy passes the origin and direction triples in the opposite order and
            ' moves by offsetB into columns 5 to 8. For example, corner 1 goes to columns 1 and 5,
            ' and corner 4 to columns 4 and 8.
            For i3 As Integer = 1 To 4 : GarroLor.CoordTool.CalcMove3D(
                goc(i3).x, goc(i3).y, goc(i3).z, 0, 0, 0,
                direction.x, direction.y, direction.z, offsetA, resultX(panelCount, i3), resultY(panelCount, i3), resultZ(panelCount, i3))
            '            大例複製２（い）
            GarroLor.CoordTool.CalcMove3D(goc(i3).x, goc(i3).y, goc(i3).z,
                direction.x, direction.y, direction.z, 0, 0, 0,
                offsetB, resultX(panelCount, i3 + 4), resultY(panelCount, i3 + 4), resultZ(panelCount, i3 + 4))
            '            大例複製２（ろ）
            Next
        Next

    End Sub

#End Region '発行 ｘｗｋファイルから展開図用のデータを作成する

End Class
End Namespace
