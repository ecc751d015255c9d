' Turns a member's polygon data into drawing lines and builds box-shaped collision solids for a
' column or pile member from its two end nodes. Each Arrange function fills both the Simple and
' Detail lists of a PolyDataArrangeDraw. ArrangeSectionDraw first loads the member's records into
' the shared FileFormat.ColumnHaiData and ColumnStaticData. BuildSolidsFromNodes reads those same
' shared records, so they must be loaded before it runs. Solid arrays are 1-based and index 0 is
' left unused. A PointNum of -1 marks an axis-form solid, whose points 1 and 2 are its ends and
' whose PointFlag is a half-width; such solids are drawn through SquareBoxCorners, CutBoxEnd and
' DrawBoxEdges, and other solids are drawn from eight corners by DrawSolidOutline.
Imports GarroLor
Namespace Global.Queries
Partial Friend Class BoltNutBuilder
    ''' <summary>
    ''' ポリゴンデータの整理 ( CCH )
    ''' </summary>
    ''' <param name="plyData"></param>
    ''' <param name="sCode"></param>
    ''' <param name="drawPlane"></param>
    ''' <returns></returns>
    Friend Shared Function ArrangeSectionDraw(ByVal plyData As FileFormat.Polygon3DArrayxStructure, ByVal sCode As String, ByVal drawPlane As CoordTool.Plane3D) As Poly3D.PolyDataArrangeDraw
        Dim retData As New Poly3D.PolyDataArrangeDraw
        Dim stKei As FileFormat.KEINODExStructure
        '部材情報取得
        If plyData.HaiFile = ColumnNames.CCHCCSName() Then
            ' For a CCH column, the placement record is picked by HaiRec and the static record by
            ' StaRec. If HaiFile matches neither name, the shared records keep whatever an earlier
            ' call left in them.
            FileFormat.ColumnHaiData = SetDataClass.SetCCChai(CalcSub.GetCCCHaiRecord(plyData.HaiRec))
            FileFormat.ColumnStaticData = SetDataClass.SetCCCsta(JobData.CCCSTA(plyData.StaRec))
        ElseIf plyData.HaiFile = ColumnNames.PPPName() Then
            ' For a pile, the static record still goes into ColumnStaticData. The node IDs and
            ' Fugo are copied into ColumnHaiData so that all later steps read one record for both
            ' member kinds.
            FileFormat.PileHaiData = SetDataClass.SetPPPhai(CalcSub.GetPPPHaiRecord(plyData.HaiRec))
            FileFormat.ColumnStaticData = SetDataClass.SetCCCsta(JobData.PPPSTA(plyData.StaRec))
            FileFormat.ColumnHaiData.BNodeID = FileFormat.PileHaiData.BNodeID
            FileFormat.ColumnHaiData.TNodeID = FileFormat.PileHaiData.TNodeID
            FileFormat.ColumnHaiData.Fugo = FileFormat.PileHaiData.Fugo
        End If
        '上下流端節点データの取得
        Dim stKeiB As FileFormat.KEINODExStructure = CalcSub.GetPolyNode(FileFormat.ColumnHaiData.BNodeID)
        ' The B node is treated as the upstream end and the T node as the downstream end.
        stKei = CalcSub.GetPolyNode(FileFormat.ColumnHaiData.TNodeID)
        '上流端座標の取得
        Dim w1 As Integer
        Dim w2 As Integer
        Dim w3 As Integer
        Dim Sbi As String = ""
        Dim Sbd As String = ""
        Dim SBA As String = ""
        ' GetPolyNodeXYZ reports success as a Boolean. If either end fails, nothing is drawn and
        ' an empty retData is returned.
        If CalcSub.GetPolyNodeXYZ(stKeiB, w1, w2, w3, Sbi, Sbd, SBA) Then
            '下流端座標の取得
            Dim w4 As Integer
            Dim w5 As Integer
            Dim w6 As Integer
            SBA = ""
            Sbd = ""
            Sbi = ""
            If CalcSub.GetPolyNodeXYZ(stKei, w4, w5, w6, SBA, Sbd, Sbi) = True Then
                '座標の入れ替え
                If w3 > w6 Then
                    CoordTool.SwapValue(w1, w4)
                    CoordTool.SwapValue(w2, w5)
                    CoordTool.SwapValue(w3, w6)
                End If
                Dim Fugo As String = SCLib4.NoSpc(FileFormat.ColumnHaiData.Fugo)
                ' The CJJ and BPL station data are set up here, after Fugo has its spaces removed
                ' and before the solids are drawn.
                SetDataClass.SetCJJstaData(SetDataClass.SetCJJpos())
                Dim R1 As String = ""
                SetDataClass.SetBPLstaData(CalcSub.GetPolyNodeStaKai(FileFormat.ColumnHaiData.BNodeID, FileFormat.ColumnHaiData.TNodeID), Fugo, R1)
                ' Row 0 of each array is unused. Column 0 is a header: X holds PointNum and Y
                ' holds PointFlag. Columns 1 to 8 hold up to eight points.
                Dim polyX(0 To UBound(plyData.Solids), 0 To 8) As Double
                Dim polyY(0 To UBound(plyData.Solids), 0 To 8) As Double
                Dim polyZ(0 To UBound(plyData.Solids), 0 To 8) As Double
                For lpCnt As Integer = 1 To UBound(plyData.Solids)
                    polyX(lpCnt, 0) = plyData.Solids(lpCnt).PointNum
                    polyY(lpCnt, 0) = plyData.Solids(lpCnt).PointFlag
                    ' This loop expects each solid to have at most 8 points; a ninth point would
                    ' fall outside column 8.
                    For cnt As Integer = 1 To UBound(plyData.Solids(lpCnt).Points)
                        polyX(lpCnt, cnt) = plyData.Solids(lpCnt).Points(cnt).x
                        polyY(lpCnt, cnt) = plyData.Solids(lpCnt).Points(cnt).y
                        polyZ(lpCnt, cnt) = plyData.Solids(lpCnt).Points(cnt).z
                    Next
                Next
                ' These start as single-element placeholders. The loop below reads their rows
                ' after the call, so their size and content come from ComputeSurfacePatches.
                Dim Sx(0 To 0, 0) As Double
                Dim Sy(0 To 0, 0) As Double
                Dim Sz(0 To 0, 0) As Double
                ComputeSurfacePatches(polyX, polyY, polyZ, Sx, Sy, Sz)
                '配列の適正化
                For i As Integer = 1 To UBound(Sx)
                    ' A row whose column 0 is -1 holds a solid in axis form. Points 1 and 2 are
                    ' its two ends, and column 0 of the Y array carries PointFlag as the width for
                    ' SquareBoxCorners. BuildSolidsFromNodes writes Sapo members this way, for example
                    ' DY = 600 gives PointFlag 300.
                    If Sx(i, 0) = -1 Then
                        Dim p(0 To 8) As CoordTool.Point3D
                        Dim p1 As New CoordTool.Point3D(Sx(i, 1), Sy(i, 1), Sz(i, 1))
                        Dim p2 As New CoordTool.Point3D(Sx(i, 2), Sy(i, 2), Sz(i, 2))
                        Dim w As Double = Sy(i, 0)
                        '従来形状
                        CalcSub.SquareBoxCorners(p1, p2, w, p)
                        ' Plane3D(0, 0, 1, -z) is the horizontal plane at height z. Each box end
                        ' is therefore trimmed level at its own end point, with index 0 for the
                        ' start end and 1 for the other end.
                        CalcSub.CutBoxEnd(p, New CoordTool.Plane3D(0, 0, 1, -p1.z), 0)
                        CalcSub.CutBoxEnd(p, New CoordTool.Plane3D(0, 0, 1, -p2.z), 1)
                        ' Processed rows go to Simple and the unprocessed rows go to Detail in the
                        ' second loop. The source solid passed here is looked up by the same row
                        ' index i.
                        CalcSub.DrawBoxEdges(sCode, drawPlane, plyData.LineID, plyData.Solids(i), p, retData.Simple, False)
                    Else
                        ' A row that is not in axis form is treated as an eight-corner solid and
                        ' rebuilt from columns 1 to 8.
                        Dim ply As New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid(8)
                        For ii As Integer = 1 To 8
                            ply.Points(ii).x = Sx(i, ii)
                            ply.Points(ii).y = Sy(i, ii)
                            ply.Points(ii).z = Sz(i, ii)
                        Next
                        CalcSub.DrawSolidOutline(sCode, ply, retData.Simple)
                    End If
                Next
                ' This pass repeats the same drawing on the original copied data, without the
                ' patch step, and fills Detail.
                For i As Integer = 1 To UBound(polyX)
                    If polyX(i, 0) = -1 Then
                        Dim p(0 To 8) As CoordTool.Point3D
                        Dim p1 As New CoordTool.Point3D(polyX(i, 1), polyY(i, 1), polyZ(i, 1))
                        Dim p2 As New CoordTool.Point3D(polyX(i, 2), polyY(i, 2), polyZ(i, 2))
                        Dim w As Double = polyY(i, 0)
                        '従来形状
                        CalcSub.SquareBoxCorners(p1, p2, w, p)
                        CalcSub.CutBoxEnd(p, New CoordTool.Plane3D(0, 0, 1, -p1.z), 0)
                        CalcSub.CutBoxEnd(p, New CoordTool.Plane3D(0, 0, 1, -p2.z), 1)
                        CalcSub.DrawBoxEdges(sCode, drawPlane, plyData.LineID, plyData.Solids(i), p, retData.Detail, False)
                    Else
                        Dim ply As New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid(8)
                        For ii As Integer = 1 To 8
                            ply.Points(ii).x = polyX(i, ii)
                            ply.Points(ii).y = polyY(i, ii)
                            ply.Points(ii).z = polyZ(i, ii)
                        Next
                        CalcSub.DrawSolidOutline(sCode, ply, retData.Detail)
                    End If
                Next
            End If
        End If
        Return retData
    End Function
    ''' <summary>
    ''' ポリゴンデータの整理 ( ベクトル方向のないもの )
    ''' </summary>
    ''' <param name="plyData"></param>
    ''' <param name="sCode"></param>
    ''' <param name="drawPlane"></param>
    ''' <returns></returns>
    Friend Shared Function ArrangeSolidsDraw(plyData As FileFormat.Polygon3DArrayxStructure, sCode As String, drawPlane As CoordTool.Plane3D) As Poly3D.PolyDataArrangeDraw
        Dim retData As New Poly3D.PolyDataArrangeDraw
        ' No axis or end handling is done here. Each solid from 1 to SolidNum is outlined as
        ' stored, identically in Simple and Detail.
        For cnt As Integer = 1 To plyData.SolidNum
            CalcSub.DrawSolidOutline(sCode, plyData.Solids(cnt), retData.Simple)
            CalcSub.DrawSolidOutline(sCode, plyData.Solids(cnt), retData.Detail)
        Next
        Return retData
    End Function
    ''' <summary>
    ''' ポリゴンデータの整理 ( 端節点方向 )
    ''' </summary>
    ''' <param name="plyData">ポリゴンデータ</param>
    ''' <param name="sCode">杭符号</param>
    ''' <param name="drawPlane"></param>
    ''' <returns></returns>
    Friend Shared Function ArrangeLineSolidDraw(ByVal plyData As FileFormat.Polygon3DArrayxStructure, ByVal sCode As String, ByVal drawPlane As CoordTool.Plane3D) As Poly3D.PolyDataArrangeDraw
        Dim retData As New Poly3D.PolyDataArrangeDraw
        ' Every solid is taken as axis form, whatever its PointNum: points 1 and 2 are the ends
        ' and PointFlag is the width.
        For cnt As Integer = 1 To plyData.SolidNum
            Dim p(0 To 8) As CoordTool.Point3D
            Dim p1 As New CoordTool.Point3D(plyData.Solids(cnt).Points(1).x, plyData.Solids(cnt).Points(1).y, plyData.Solids(cnt).Points(1).z)
            Dim p2 As New CoordTool.Point3D(plyData.Solids(cnt).Points(2).x, plyData.Solids(cnt).Points(2).y, plyData.Solids(cnt).Points(2).z)
            Dim w As Double = plyData.Solids(cnt).PointFlag
            '従来形状
            CalcSub.SquareBoxCorners(p1, p2, w, p)
            '移動回転
            Dim AXx, AXy, AXz As Double
            ' Unlike the horizontal cuts in ArrangeSectionDraw, both end planes here are built
            ' from an end point and the p1-to-p2 vector that KeiVec derives.
            CoordTool.KeiVec(p1.x, p1.y, p1.z, p2.x, p2.y, p2.z, AXx, AXy, AXz)
            CalcSub.CutBoxEnd(p, New CoordTool.Plane3D(p1.x, p1.y, p1.z, AXx, AXy, AXz), 0)
            CalcSub.CutBoxEnd(p, New CoordTool.Plane3D(p2.x, p2.y, p2.z, AXx, AXy, AXz), 1)
            '配列に格納
            CalcSub.DrawBoxEdges(sCode, drawPlane, plyData.LineID, plyData.Solids(cnt), p, retData.Simple, False)
            CalcSub.DrawBoxEdges(sCode, drawPlane, plyData.LineID, plyData.Solids(cnt), p, retData.Detail, False)
        Next
        Return retData
    End Function
    ''' <summary>
    ''' ポリゴンデータの整理 ( CCH )
    ''' </summary>
    ''' <param name="StNode"></param>
    ''' <param name="EdNode"></param>
    ''' <param name="sCollisionData"></param>
    ''' <param name="dCollisionData"></param>
    Private Shared Sub BuildSolidsFromNodes(StNode As FileFormat.KEINODExStructure, EdNode As FileFormat.KEINODExStructure,
                   ByRef sCollisionData As FileFormat.Polygon3DArrayxStructure,
                   ByRef dCollisionData As FileFormat.Polygon3DArrayxStructure)
        ' sNode/eNode hold the raw node positions. sKijyun/eKijyun hold those positions shifted by
        ' the member's B and T offsets, and those shifted points become the solid's axis.
        Dim sNode As New CoordTool.Point3D
        Dim eNode As New CoordTool.Point3D
        Dim sKijyun As New CoordTool.Point3D
        Dim eKijyun As New CoordTool.Point3D
        Dim SapoData(0 To 0) As FileFormat.Polygon3DArrayxStructure.Polygon3DSolid
        SapoData(0) = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid
        Dim SapoData2(0 To 0) As FileFormat.Polygon3DArrayxStructure.Polygon3DSolid
        SapoData2(0) = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid
        sNode.x = StNode.PosiX
        eNode.x = EdNode.PosiX
        sNode.y = StNode.PosiY
        eNode.y = EdNode.PosiY
        sNode.z = StNode.PosiZ
        eNode.z = EdNode.PosiZ
        sKijyun.x = sNode.x + FileFormat.ColumnHaiData.OffsetRC.BX
        eKijyun.x = eNode.x + FileFormat.ColumnHaiData.OffsetRC.TX
        sKijyun.y = sNode.y + FileFormat.ColumnHaiData.OffsetRC.BY
        eKijyun.y = eNode.y + FileFormat.ColumnHaiData.OffsetRC.TY
        sKijyun.z = sNode.z + FileFormat.ColumnHaiData.OffsetRC.BZ
        eKijyun.z = eNode.z + FileFormat.ColumnHaiData.OffsetRC.TZ
        ' The ends are ordered so the start has the lower offset z. Node and offset points are
        ' swapped together so each offset point stays paired with its node.
        If sKijyun.z > eKijyun.z Then
            CoordTool.SwapValue(sKijyun.x, eKijyun.x)
            CoordTool.SwapValue(sNode.x, eNode.x)
            CoordTool.SwapValue(sKijyun.y, eKijyun.y)
            CoordTool.SwapValue(sNode.y, eNode.y)
            CoordTool.SwapValue(sKijyun.z, eKijyun.z)
            CoordTool.SwapValue(sNode.z, eNode.z)
        End If
        '端節点間の距離を求む
        Dim dist As Double = CoordTool.PointPointDist3D(sKijyun, eKijyun)
        ' For a near-zero axis, the sub returns before writing anything, so both collision
        ' structures keep their previous contents.
        If dist < 0.000001 Then Exit Sub
        Select Case FileFormat.ColumnStaticData.KEIJYO
            Case ColumnNames.Sapo()
                ' A Sapo member is stored as one axis-form solid. Its half-width is DY / 2, for
                ' example 300 for DY = 600. Points 3 and 4 both carry the vector (0, 0, 1).
                ReDim Preserve SapoData(0 To 1)
                SapoData(1) = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid(4)
                SapoData(1).PointNum = -1
                SapoData(1).PointFlag = FileFormat.ColumnStaticData.DY / 2
                SapoData(1).Points(1).x = sKijyun.x
                SapoData(1).Points(1).y = sKijyun.y
                SapoData(1).Points(1).z = sKijyun.z
                SapoData(1).Points(2).x = eKijyun.x
                SapoData(1).Points(2).y = eKijyun.y
                SapoData(1).Points(2).z = eKijyun.z
                SapoData(1).Points(3).x = 0
                SapoData(1).Points(3).y = 0
                SapoData(1).Points(3).z = 1
                SapoData(1).Points(4).x = 0
                SapoData(1).Points(4).y = 0
                SapoData(1).Points(4).z = 1
                '皿部の算出(堤防)
                If FileFormat.ColumnHaiData.Fks.MW > 0 Then
                    '部材の法線方向幅(堤防)
                    dCollisionData.Buzai2 = FileFormat.ColumnStaticData.DY + (FileFormat.ColumnHaiData.Fks.MW * 2)
                    ReDim Preserve SapoData2(0 To 1)
                    SapoData2(1) = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid(4)
                    SapoData2(1).PointNum = -1
                    SapoData2(1).PointFlag = FileFormat.ColumnStaticData.DY / 2 + (FileFormat.ColumnHaiData.Fks.MW)
                    SapoData2(1).Points(1).x = sKijyun.x
                    SapoData2(1).Points(1).y = sKijyun.y
                    SapoData2(1).Points(1).z = sKijyun.z
                    SapoData2(1).Points(2).x = eKijyun.x
                    SapoData2(1).Points(2).y = eKijyun.y
                    SapoData2(1).Points(2).z = eKijyun.z
                    SapoData2(1).Points(3).x = 0
                    SapoData2(1).Points(3).y = 0
                    SapoData2(1).Points(3).z = 1
                    SapoData2(1).Points(4).x = 0
                    SapoData2(1).Points(4).y = 0
                    SapoData2(1).Points(4).z = 1
                End If
            Case Else
                Dim VecX As New CoordTool.Vector3D
                Dim VecY As New CoordTool.Vector3D
                Dim VecZ As New CoordTool.Vector3D
                ' MemberAxes derives three axis vectors from the ends. Only VecX and VecY are used
                ' to place the cross-section corners.
                CalcSub.MemberAxes(sKijyun, eKijyun, VecX, VecY, VecZ)
                '4点取得
                Dim p(0 To 8) As CoordTool.Point3D
                For i As Integer = 0 To 8
                    p(i) = New CoordTool.Point3D
                Next
                '長さ
                Dim bx As Double = FileFormat.ColumnStaticData.DX / 2
                ' Corners are offset by half of DX along VecX and half of DY along VecY. For
                ' example, DX = 400 and DY = 600 give offsets of ±200 and ±300.
                Dim btm As Double = FileFormat.ColumnStaticData.DY / 2
                For i As Integer = 0 To 1
                    Dim x1 As Double
                    Dim y1 As Double
                    Dim z1 As Double
                    Select Case i
                        Case 0
                            x1 = sKijyun.x
                            y1 = sKijyun.y
                            z1 = sKijyun.z
                        Case 1
                            x1 = eKijyun.x
                            y1 = eKijyun.y
                            z1 = eKijyun.z
                    End Select
                    ' Corners 1 to 4 go on the start end and 5 to 8 on the other end, in the order
                    ' (-,-), (+,-), (+,+), (-,+). Corner k at one end therefore lines up with
                    ' corner k + 4 at the other. p(0) stays at the origin.
                    CalcSub.CalcMove3D(x1, y1, z1, -bx, -btm, VecX.x, VecX.y, VecX.z, VecY.x, VecY.y, VecY.z, p(1 + (i * 4)).x, p(1 + (i * 4)).y, p(1 + (i * 4)).z)
                    CalcSub.CalcMove3D(x1, y1, z1, bx, -btm, VecX.x, VecX.y, VecX.z, VecY.x, VecY.y, VecY.z, p(2 + (i * 4)).x, p(2 + (i * 4)).y, p(2 + (i * 4)).z)
                    CalcSub.CalcMove3D(x1, y1, z1, bx, btm, VecX.x, VecX.y, VecX.z, VecY.x, VecY.y, VecY.z, p(3 + (i * 4)).x, p(3 + (i * 4)).y, p(3 + (i * 4)).z)
                    CalcSub.CalcMove3D(x1, y1, z1, -bx, btm, VecX.x, VecX.y, VecX.z, VecY.x, VecY.y, VecY.z, p(4 + (i * 4)).x, p(4 + (i * 4)).y, p(4 + (i * 4)).z)
                Next
                'Ｚ軸方向回転
                For i As Integer = 1 To 8
                    Dim p1 As New CoordTool.Point3D
                    ' Each corner is turned about the member axis by AngleRC. The axis runs from
                    ' sKijyun to eKijyun.
                    CoordTool.AxisRotate(p(i), sKijyun, eKijyun, FileFormat.ColumnHaiData.AngleRC, p1)
                    p(i).x = p1.x
                    p(i).y = p1.y
                    p(i).z = p1.z
                Next
                CalcSub.CutBoxEnd(p, New CoordTool.Plane3D(0, 0, 1, -sKijyun.z), 0)
                CalcSub.CutBoxEnd(p, New CoordTool.Plane3D(0, 0, 1, -eKijyun.z), 1)
                ' The main box is added to SapoData after its ends are trimmed level at the two
                ' offset heights.
                CalcSub.AddSolid(p, SapoData, 0)
                '基礎の処理
                If FileFormat.ColumnHaiData.Fks.LW > 0 Or FileFormat.ColumnHaiData.Fks.DW > 0 Or FileFormat.ColumnHaiData.Fks.RW > 0 Or FileFormat.ColumnHaiData.Fks.UW > 0 Then
                    ' The base box starts as a copy of the trimmed corners. Each positive width
                    ' then pushes one face outward.
                    Dim pBase(0 To 8) As CoordTool.Point3D
                    For i As Integer = 0 To 8
                        pBase(i) = New CoordTool.Point3D(p(i).x, p(i).y, p(i).z)
                    Next
                    If FileFormat.ColumnHaiData.Fks.LW > 0 Then
                        ' The move directions come from the unmodified p corners, while pBase is
                        ' updated in place. A corner shared by two sides, such as corner 1 under
                        ' LW and DW, therefore ends up offset by both widths.
                        CoordTool.CalcMove3D(pBase(1), p(2), p(1), FileFormat.ColumnHaiData.Fks.LW, pBase(1))
                        CoordTool.CalcMove3D(pBase(4), p(2), p(1), FileFormat.ColumnHaiData.Fks.LW, pBase(4))
                        CoordTool.CalcMove3D(pBase(5), p(6), p(5), FileFormat.ColumnHaiData.Fks.LW, pBase(5))
                        CoordTool.CalcMove3D(pBase(8), p(6), p(5), FileFormat.ColumnHaiData.Fks.LW, pBase(8))
                    End If
                    If FileFormat.ColumnHaiData.Fks.DW > 0 Then
                        ' DW moves the 1-2 side (and 5-6) along the p4-to-p1 direction, away from
                        ' the 3-4 side.
                        CoordTool.CalcMove3D(pBase(1), p(4), p(1), FileFormat.ColumnHaiData.Fks.DW, pBase(1))
                        CoordTool.CalcMove3D(pBase(2), p(4), p(1), FileFormat.ColumnHaiData.Fks.DW, pBase(2))
                        CoordTool.CalcMove3D(pBase(5), p(8), p(5), FileFormat.ColumnHaiData.Fks.DW, pBase(5))
                        CoordTool.CalcMove3D(pBase(6), p(8), p(5), FileFormat.ColumnHaiData.Fks.DW, pBase(6))
                    End If
                    If FileFormat.ColumnHaiData.Fks.RW > 0 Then
                        ' RW moves the 2-3 side (and 6-7) along the p1-to-p2 direction, away from
                        ' the 1-4 side that LW widens.
                        CoordTool.CalcMove3D(pBase(2), p(1), p(2), FileFormat.ColumnHaiData.Fks.RW, pBase(2))
                        CoordTool.CalcMove3D(pBase(3), p(1), p(2), FileFormat.ColumnHaiData.Fks.RW, pBase(3))
                        CoordTool.CalcMove3D(pBase(6), p(5), p(6), FileFormat.ColumnHaiData.Fks.RW, pBase(6))
                        CoordTool.CalcMove3D(pBase(7), p(5), p(6), FileFormat.ColumnHaiData.Fks.RW, pBase(7))
                    End If
                    If FileFormat.ColumnHaiData.Fks.UW > 0 Then
                        ' UW moves the 3-4 side (and 7-8) along the p1-to-p4 direction, opposite
                        ' to DW.
                        CoordTool.CalcMove3D(pBase(4), p(1), p(4), FileFormat.ColumnHaiData.Fks.UW, pBase(4))
                        CoordTool.CalcMove3D(pBase(3), p(1), p(4), FileFormat.ColumnHaiData.Fks.UW, pBase(3))
                        CoordTool.CalcMove3D(pBase(8), p(5), p(8), FileFormat.ColumnHaiData.Fks.UW, pBase(8))
                        CoordTool.CalcMove3D(pBase(7), p(5), p(8), FileFormat.ColumnHaiData.Fks.UW, pBase(7))
                    End If
                    ' The widened base is trimmed at the same two level planes as the main box, so
                    ' both solids span the same heights.
                    CalcSub.CutBoxEnd(pBase, New CoordTool.Plane3D(0, 0, 1, -sKijyun.z), 0)
                    CalcSub.CutBoxEnd(pBase, New CoordTool.Plane3D(0, 0, 1, -eKijyun.z), 1)
                    CalcSub.AddSolid(pBase, SapoData2, 0)
                End If
        End Select
        '配列に格納
        '上流端
        sCollisionData.SinSx = sKijyun.x
        sCollisionData.SinSy = sKijyun.y
        sCollisionData.SinSz = sKijyun.z
        '下流端
        sCollisionData.SinEx = eKijyun.x
        sCollisionData.SinEy = eKijyun.y
        sCollisionData.SinEz = eKijyun.z
        ' SolidNum equals the upper bound because index 0 is left unused. It therefore counts
        ' whatever the Sapo branch or AddSolid placed at indices 1 and up.
        sCollisionData.SolidNum = UBound(SapoData)
        ReDim sCollisionData.Solids(0 To UBound(SapoData))
        For i As Integer = 1 To UBound(SapoData)
            ' New solid and point objects are built field by field, so the stored solids do not
            ' share objects with the local working arrays.
            sCollisionData.Solids(i) = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid With
                    {
                    .PointNum = SapoData(i).PointNum,
                    .PointFlag = SapoData(i).PointFlag,
                    .PointNot = SapoData(i).PointNot
                    }
            ReDim sCollisionData.Solids(i).Points(0 To UBound(SapoData(i).Points))
            For cnt As Integer = 0 To UBound(SapoData(i).Points)
                sCollisionData.Solids(i).Points(cnt) = New FileFormat.Polygon3DArrayxStructure.Polygon3DPoint With {.x = SapoData(i).Points(cnt).x, .y = SapoData(i).Points(cnt).y, .z = SapoData(i).Points(cnt).z}
            Next
        Next
        '上流端
        dCollisionData.SinSx = sKijyun.x
        dCollisionData.SinSy = sKijyun.y
        dCollisionData.SinSz = sKijyun.z
        '下流端
        dCollisionData.SinEx = eKijyun.x
        dCollisionData.SinEy = eKijyun.y
        dCollisionData.SinEz = eKijyun.z
        ' If no base or MW solid was made, SapoData2 holds only index 0. dCollisionData then ends
        ' with SolidNum 0 and a one-slot Solids array.
        dCollisionData.SolidNum = UBound(SapoData2)
        ReDim dCollisionData.Solids(0 To UBound(SapoData2))
        For i As Integer = 1 To UBound(SapoData2)
            dCollisionData.Solids(i) = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid With
                {
                    .PointNum = SapoData2(i).PointNum,
                    .PointFlag = SapoData2(i).PointFlag,
                    .PointNot = SapoData2(i).PointNot
                }
            ReDim dCollisionData.Solids(i).Points(0 To UBound(SapoData2(i).Points))
            For cnt As Integer = 0 To UBound(SapoData2(i).Points)
                dCollisionData.Solids(i).Points(cnt) = New FileFormat.Polygon3DArrayxStructure.Polygon3DPoint With {.x = SapoData2(i).Points(cnt).x, .y = SapoData2(i).Points(cnt).y, .z = SapoData2(i).Points(cnt).z}
            Next
        Next
    End Sub
End Class
End Namespace
