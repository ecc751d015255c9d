Option Strict Off
Option Explicit On

Imports System.Math
Imports BasicTool
Imports CoordTool
Imports FileFormat

Partial Public Module FromSTB14

    ' *****************************************************************
    '　機能：STBファイル 梁形状を読み取る
    ' *****************************************************************
    Private Sub TransferGGGHAI14()
        ' Builds one GGGHAI girder record for each STB girder whose nodes and symbol resolve, then
        ' writes the whole table. A skipped girder leaves no slot, because firstFlag only advances
        ' for girders that are kept.
        Dim E As Integer
        ' SFlag stays True and serves only as the value that TRIDATEStb and
        ' DevelopmentFlag.GirderJointOsaeColumnCore are compared against below.
        Dim SFlag As Boolean = True
        Dim sNodeID As Integer, eNodeID As Integer, i As Integer, si As Integer
        ' Jx1, Jy1 and Js, then Jx2, Jy2 and Je, are the grid indexes of the start and end nodes:
        ' two plan axes and a level, as NodeAxes gives them.
        Dim Jx1 As Integer, Jy1 As Integer, Js As Integer
        Dim Jx2 As Integer, Jy2 As Integer, Je As Integer
        Dim sIDNO As Integer, eIDNO As Integer
        ' kid and kid2 index JobData.KeiNode for the start and end grid nodes. They drive the
        ' offsets, the grid ids VID1 and VID2, the level HID and the angle check.
        Dim kid As Integer = 0
        Dim kid2 As Integer = 0
        ' LSx to LEz first receive the STB end offsets from GirderOffsets. They are then
        ' recomputed as offsets from the grid nodes and end up in OffsetRC.
        Dim LSx As Double = 0, LSy As Double = 0, LSz As Double = 0
        Dim LEx As Double = 0, LEy As Double = 0, LEz As Double = 0
        Dim bnd As Double = 0
        ' akabane is the record being built. Every kept path assigns a new GGGHAIxStructure to it
        ' before setting any field, so values from the previous girder do not carry over.
        Dim akabane As New GGGHAIxStructure
        Dim sbuzai As String = ""
        Dim gid As String = ""
        ' One DB object on JobFile serves both reads at the start and the GGGHAI write at the end.
        Dim JobDB As New DB(JobFile, "")
        Dim cccCount As Integer = 0
        ' tbri receives the individual distance records. The joint-length correction searches it
        ' by node id from index 1 upward, and xk receives it after the loop.
        Dim tbri() As CCCHAIxStructure
        ReDim tbri(0)

        ' A failed read of the distance table ends the routine before any girder is touched, so
        ' nothing is written.
        cccCount = JobDB.ReadCCCHAI(tbri)                  '個別距離割増・低減
        ' The return of ReadCCCHAI is treated as an error code. Zero lets the routine continue;
        ' any other value is turned into text by GetErrorMsg and logged.
        If cccCount <> 0 Then
            ConvCommon.ConvLog.ErrorList.Add(JobDB.GetErrorMsg(cccCount))
            Exit Sub
        End If

        '梁・斜材断面
        Dim tbsta() As CCCSTAxStructure
        ReDim tbsta(0)
        ' A failed section read likewise stops before the girder loop.
        cccCount = JobDB.ReadCCCSTA(tbsta)                  '個別距離割増・低減,断面
        If cccCount <> 0 Then
            ConvCommon.ConvLog.ErrorList.Add(JobDB.GetErrorMsg(cccCount))
            Exit Sub
        End If

        ' Records start at index 1. Slot 0 of gga_uchi, pointB, pointE and Girderindex is never
        ' filled by the loop.
        Dim firstFlag As Integer = 0
        ' gga_uchi collects the girder records in the order the girders are kept. This is the
        ' table passed to xk and then to WriteGGGHAI.
        Dim gga_uchi() As GGGHAIxStructure
        ReDim gga_uchi(0)
        gga_uchi(0) = New GGGHAIxStructure()

        ' pointB and pointE hold the start and end points of each kept record, indexed like
        ' gga_uchi, so record k has its ends at pointB(k) and pointE(k).
        Dim pointB() As CoordTool.Point3D
        Dim pointE() As CoordTool.Point3D
        ReDim pointB(0), pointE(0)
        pointB(0) = New CoordTool.Point3D()
        pointE(0) = New CoordTool.Point3D()
        ' pointBN and pointEN are reused for every girder. They hold the current girder's offset
        ' end points and are swapped whenever the record's ends are swapped.
        Dim pointBN As New CoordTool.Point3D()
        Dim pointEN As New CoordTool.Point3D()
        ' Girderindex(k) is the STB girder number of record k. It is filled alongside gga_uchi and
        ' trimmed with it.
        Dim Girderindex() As Integer
        ReDim Girderindex(0)

        ' With no girder list, nothing is written, not even an empty table.
        If StbData.StbModel.StbMembers.StbGirders Is Nothing Then
            Exit Sub
        End If

        ' GirderInd counts the girders visited and GirderAll is their total; these are the two
        ' operands of the gauge percentage.
        Dim GirderInd As Integer = 0
        Dim GirderAll As Integer = 0
        GirderInd = 0
        GirderAll = StbData.StbModel.StbMembers.StbGirders.Count
        ' The gauge shows 0 before the section index tables are built, and shows 0 again once the
        ' record arrays are sized.
        GaugeProgress.GaugePercent(GirderInd, TextMsg(8))

        ' Girderindex1, 2 and 3 map a section id to its position in the RC, SRC and S section
        ' lists. DefST 1 reads Girderindex1, DefST 3 reads Girderindex2 and DefST 2 reads
        ' Girderindex3. Each stays a single-slot array when its list is absent.
        Dim Girderindex1(0) As Integer
        Dim Girderindex2(0) As Integer
        Dim Girderindex3(0) As Integer
        ' nc holds a section id and sc the list position looked up for it. Both are reset in every
        ' section-dependent step below.
        Dim nc As Integer = 0
        Dim sc As Integer
        ' si is first the running upper bound of each index table, and later the rebar slot
        ' returned by g_aryRebar.
        si = 0
        Dim bunseki As Boolean

        ' Map each RC section id to its zero-based position in StbSecBeams_RC. When an id passes
        ' the upper bound, the array grows to id + 100 so it is not resized for every id. It is
        ' then trimmed to the largest id, but never below Count. For ids 5, 12, 7 this gives
        ' [5]=0, [12]=1, [7]=2, and the final bound is 12. Ids not present read as 0, which is the
        ' first section.
        If StbData.StbModel.StbSections.StbSecBeams_RC IsNot Nothing Then
            '梁断面検索配列設定
            si = StbData.StbModel.StbSections.StbSecBeams_RC.Count
            ' Sizing to Count first fits ids numbered 1 to Count without any growth inside the
            ' loop.
            ReDim Girderindex1(si)
            For i = 1 To StbData.StbModel.StbSections.StbSecBeams_RC.Count
                nc = StbData.StbModel.StbSections.StbSecBeams_RC(i - 1).id
                ' For example, an id of 250 while the bound is 3 grows the array to 350. Later ids
                ' up to 350 then fit without another resize.
                If UBound(Girderindex1) < nc Then
                    ReDim Preserve Girderindex1(nc + 100)
                End If
                ' If two sections share an id, the later one overwrites the entry, so lookups find
                ' the last section with that id.
                Girderindex1(nc) = i - 1
                If si < nc Then
                    si = nc
                End If
            Next

            ReDim Preserve Girderindex1(si)
        End If

        ' SRC sections are indexed into Girderindex2 by the same scheme.
        If StbData.StbModel.StbSections.StbSecBeams_SRC IsNot Nothing Then
            '梁断面検索配列設定
            si = StbData.StbModel.StbSections.StbSecBeams_SRC.Count
            ReDim Girderindex2(si)
            For i = 1 To StbData.StbModel.StbSections.StbSecBeams_SRC.Count
                nc = StbData.StbModel.StbSections.StbSecBeams_SRC(i - 1).id
                If UBound(Girderindex2) < nc Then
                    ReDim Preserve Girderindex2(nc + 100)
                End If
                Girderindex2(nc) = i - 1
                If si < nc Then
                    si = nc
                End If
            Next

            ReDim Preserve Girderindex2(si)
        End If

        ' Steel sections are indexed into Girderindex3 by the same scheme.
        If StbData.StbModel.StbSections.StbSecBeams_S IsNot Nothing Then
            '梁断面検索配列設定
            si = StbData.StbModel.StbSections.StbSecBeams_S.Count
            ReDim Girderindex3(si)
            For i = 1 To StbData.StbModel.StbSections.StbSecBeams_S.Count
                nc = StbData.StbModel.StbSections.StbSecBeams_S(i - 1).id
                If UBound(Girderindex3) < nc Then
                    ReDim Preserve Girderindex3(nc + 100)
                End If
                Girderindex3(nc) = i - 1
                If si < nc Then
                    si = nc
                End If
            Next

            ReDim Preserve Girderindex3(si)
        End If

        ' TRIDATEStb is set when app_name contains ConstMsg2. This routine never clears it. It
        ' switches joint lengths to the from-axis values and the horizontal shifts to the cl/cc/cr
        ' fields.
        If InStr(StbData.StbCommon.app_name, SBCmatch.ConstMsg2) > 0 Then TRIDATEStb = True

        ' Sized to the girder count so index Count fits when every girder is kept. The arrays are
        ' trimmed after the loop.
        ReDim gga_uchi(StbData.StbModel.StbMembers.StbGirders.Count)
        ReDim pointB(StbData.StbModel.StbMembers.StbGirders.Count)
        ReDim pointE(StbData.StbModel.StbMembers.StbGirders.Count)
        ReDim Girderindex(StbData.StbModel.StbMembers.StbGirders.Count)
        GirderInd = 0
        GaugeProgress.GaugePercent(0, TextMsg(8))
        ' bunseki has to be True before the loop, because the GID step below can only clear it.
        bunseki = True

        Dim gnum As Integer
        ' gnum is 1-based. StbGirders is read at gnum - 1, while ConvData.gGirPos is read at gnum.
        For gnum = 1 To StbData.StbModel.StbMembers.StbGirders.Count
            ' GirderInd counts every girder, kept or skipped, so the gauge still reaches 100 on
            ' the last one.
            GirderInd = GirderInd + 1
            ' For example, girder 3 of 8 gives 37.5, which CInt rounds to 38. The division only
            ' runs inside the loop, so GirderAll is at least 1.
            GaugeProgress.GaugePercent(CInt(GirderInd / GirderAll * 100), TextMsg(8))
            ' A fresh ConvCommon.ConvLog.MemberRec per girder keeps error text and positions from a previous girder out of
            ' this one's report.
            ConvCommon.ConvLog.MemberRec = New ConvCommon.ConvLog.MemberLogStructure

            ' The girder's kind, id, name, section id and node ids go into the log record before
            ' any check, so every logged error names the girder.
            ConvCommon.ConvLog.MemberRec.stbBuzai = SBCmatch14.ConstBeam
            ConvCommon.ConvLog.MemberRec.stbId = StbData.StbModel.StbMembers.StbGirders(gnum - 1).id
            ConvCommon.ConvLog.MemberRec.stbName = StbData.StbModel.StbMembers.StbGirders(gnum - 1).name

            'ファイル断面ID取得
            ConvCommon.ConvLog.MemberRec.stbIdsec = StbData.StbModel.StbMembers.StbGirders(gnum - 1).id_section

            'ファイル節点ID取得
            ConvCommon.ConvLog.MemberRec.stbidnum = 2

            ' stbidnum 2 matches the two node ids placed in slots 1 and 2.
            ConvCommon.ConvLog.MemberRec.stbIdNo(1) = StbData.StbModel.StbMembers.StbGirders(gnum - 1).idNode_start
            ConvCommon.ConvLog.MemberRec.stbIdNo(2) = StbData.StbModel.StbMembers.StbGirders(gnum - 1).idNode_end

            sNodeID = StbData.StbModel.StbMembers.StbGirders(gnum - 1).idNode_start
            eNodeID = StbData.StbModel.StbMembers.StbGirders(gnum - 1).idNode_end

            ' sheikyuS and sheikyuE are reset for each girder. They can only be set below, for
            ' kinds H and S.
            Dim sheikyuS As Boolean = False
            Dim sheikyuE As Boolean = False

            'ファイルのスタート･エンド節点ID取得
            sIDNO = NodeIndexById(sNodeID)
            ' An unresolved node marks this girder as unplaced in ConvData.gGirPos. It is then skipped, so it
            ' gets no record.
            If sIDNO = -1 Then
                ConvData.gGirPos(gnum).STBHaichiInd = -1
                ConvData.gGirPos(gnum).STBSectionID = -1
                ' The message is TextMsg(44), then the missing node id, then TextMsg(12).
                ' AddMemberLog runs before the jump, so the skipped girder still reaches the
                ' member log.
                ConvCommon.ConvLog.MemberRec.stbErrorMes = TextMsg(44) + CStr(sNodeID) + TextMsg(12)
                ConvCommon.ConvLog.AddMemberLog()
                GoTo NextBeam
            End If
            ' NodeIndexById gives the node's position in StbNodes. NodeAxes turns that position
            ' into grid indexes: Jx1 and Jy1 on the two plan axes, and Js for the level.
            Jx1 = NodeAxes.Xpos(sIDNO)
            Jy1 = NodeAxes.Ypos(sIDNO)
            Js = NodeAxes.Zpos(sIDNO)

            ' The end node is resolved the same way. A missing end node logs TextMsg(45) with the
            ' end node id.
            eIDNO = NodeIndexById(eNodeID)
            If eIDNO = -1 Then
                ConvData.gGirPos(gnum).STBHaichiInd = -1
                ConvData.gGirPos(gnum).STBSectionID = -1
                ConvCommon.ConvLog.MemberRec.stbErrorMes = TextMsg(45) + CStr(eNodeID) + TextMsg(12)
                ConvCommon.ConvLog.AddMemberLog()
                GoTo NextBeam
            End If
            Jx2 = NodeAxes.Xpos(eIDNO)
            Jy2 = NodeAxes.Ypos(eIDNO)
            Je = NodeAxes.Zpos(eIDNO)

            ' Only kinds ConstGirderH and ConstGirderS look for CNode ends. For all other kinds
            ' sheikyuS and sheikyuE stay False, and the end order follows MirrorFlag instead.
            If ConvData.gGirPos(gnum).GirKIND = SBCmatch14.ConstGirderH Or ConvData.gGirPos(gnum).GirKIND = SBCmatch14.ConstGirderS Then    '//小梁追加 
                ' A zero level index on a CNode end takes the other end's level, so both ends look
                ' up grid nodes on the same level.
                If StbData.StbModel.StbNodes(sIDNO).kind = SBCmatch14.StbCNode Then
                    sheikyuS = True
                    If Js = 0 Then Js = Je
                End If
                If StbData.StbModel.StbNodes(eIDNO).kind = SBCmatch14.StbCNode Then
                    sheikyuE = True
                    If Je = 0 Then Je = Js
                End If
            End If

            ' INDNODE combines two plan indexes and a level into an index into JobData.KeiNode.
            ' The level may have been borrowed from the other end just above.
            kid = JikuTool.INDNODE(Jx1, Jy1, Js)
            kid2 = JikuTool.INDNODE(Jx2, Jy2, Je)

            ' The offsets filled here move both ends off their STB nodes. pointBN and pointEN are
            ' the actual end points.
            Call GirderOffsets(gnum, sIDNO, eIDNO, LSx, LSy, LSz, LEx, LEy, LEz)

            ' pointBN and pointEN are the STB node coordinates plus the offsets from
            ' GirderOffsets, taken before those offsets are re-expressed against the grid nodes.
            pointBN.x = StbData.StbModel.StbNodes(sIDNO).x + LSx
            pointBN.y = StbData.StbModel.StbNodes(sIDNO).y + LSy
            pointBN.z = StbData.StbModel.StbNodes(sIDNO).z + LSz
            pointEN.x = StbData.StbModel.StbNodes(eIDNO).x + LEx
            pointEN.y = StbData.StbModel.StbNodes(eIDNO).y + LEy
            pointEN.z = StbData.StbModel.StbNodes(eIDNO).z + LEz

            ' sxPos repeats the value in pointBN because pointBN may be swapped later. The log and
            ' the start offset must use the STB start end.
            Dim sxPos As Double = StbData.StbModel.StbNodes(sIDNO).x + LSx
            Dim syPos As Double = StbData.StbModel.StbNodes(sIDNO).y + LSy
            Dim szPos As Double = StbData.StbModel.StbNodes(sIDNO).z + LSz
            ' Re-express the start offset relative to grid node kid rather than the STB node. For
            ' example, an end point at x = 6050 with the grid node at x = 6000 gives LSx = 50.
            ' Format rounds to ab.b.aan, and Option Strict Off turns the string back into a
            ' Double.
            LSx = Format(sxPos - JobData.KeiNode(kid).PosiX, ab.b.aan)
            LSy = Format(syPos - JobData.KeiNode(kid).PosiY, ab.b.aan)
            LSz = Format(szPos - JobData.KeiNode(kid).PosiZ, ab.b.aan)

            Dim exPos As Double = StbData.StbModel.StbNodes(eIDNO).x + LEx
            Dim eyPos As Double = StbData.StbModel.StbNodes(eIDNO).y + LEy
            Dim ezPos As Double = StbData.StbModel.StbNodes(eIDNO).z + LEz
            ' The end offset is measured from grid node kid2 and rounded the same way as the start
            ' offset.
            LEx = Format(exPos - JobData.KeiNode(kid2).PosiX, ab.b.aan)
            LEy = Format(eyPos - JobData.KeiNode(kid2).PosiY, ab.b.aan)
            LEz = Format(ezPos - JobData.KeiNode(kid2).PosiZ, ab.b.aan)

            '梁・小梁情報出力用配列設定
            ConvCommon.ConvLog.MemberRec.Wx(0) = sxPos
            ' The log records the actual end points in STB order, slot 0 for the start and slot 1
            ' for the end, whatever swap follows.
            ConvCommon.ConvLog.MemberRec.Wy(0) = syPos
            ConvCommon.ConvLog.MemberRec.Wz(0) = szPos
            ConvCommon.ConvLog.MemberRec.Wx(1) = exPos
            ConvCommon.ConvLog.MemberRec.Wy(1) = eyPos
            ConvCommon.ConvLog.MemberRec.Wz(1) = ezPos

            ' Jx, Jy and Jz log the grid indexes, including any level a CNode end took from the
            ' other end.
            ConvCommon.ConvLog.MemberRec.Jx(0) = Jx1
            ConvCommon.ConvLog.MemberRec.Jy(0) = Jy1
            ConvCommon.ConvLog.MemberRec.Jz(0) = Js
            ConvCommon.ConvLog.MemberRec.Jx(1) = Jx2
            ConvCommon.ConvLog.MemberRec.Jy(1) = Jy2
            ConvCommon.ConvLog.MemberRec.Jz(1) = Je

            ' A girder with no symbol is reported and skipped. ConvCommon.ConvLog.MemberRec already holds its positions at
            ' this point.
            If ConvData.gGirPos(gnum).DefFugo = "" Then
                ' The girder is logged with TextMsg(107) together with its positions. It gets no
                ' record, because the jump passes over the firstFlag increment.
                ConvCommon.ConvLog.MemberRec.stbErrorMes = TextMsg(107)
                ConvCommon.ConvLog.AddMemberLog()
                GoTo NextBeam
            End If

            '二地点間長さを求める
            Dim lx As Double = pointBN.x - pointEN.x
            Dim ly As Double = pointBN.y - pointEN.y
            Dim lz As Double = pointBN.z - pointEN.z
            ' For example, end points 6000 apart in x and 800 apart in z give Sqrt(6000^2 +
            ' 800^2), about 6053.1.
            Dim pathLength As Double = Math.Sqrt(lx ^ 2 + ly ^ 2 + lz ^ 2)
            ' kdx and kdy are the plan distances between the two grid nodes. Together with lx and
            ' ly they go to PointPointDegree360, whose result yuki1 is compared below as exact 0,
            ' 90, 180 and 270 and as a folded 45 to 135 band.
            Dim kdx As Double = JobData.KeiNode(kid2).PosiX - JobData.KeiNode(kid).PosiX
            Dim kdy As Double = JobData.KeiNode(kid2).PosiY - JobData.KeiNode(kid).PosiY
            Dim yuki1 As Double = CoordTool.PointPointDegree360(lx, ly, kdx, kdy)
            Dim Haperp As Integer = 0

            ' Haperp picks the X (0) or Y (1) set for cover, joint offset and material slots. Grid
            ' IDs decide first: a shared VID1 with different VID2 gives 1, and a shared VID2 with
            ' different VID1 gives 0.
            If JobData.KeiNode(kid).VID1 = JobData.KeiNode(kid2).VID1 And JobData.KeiNode(kid).VID2 <> JobData.KeiNode(kid2).VID2 Then
                Haperp = 1
            ElseIf JobData.KeiNode(kid).VID2 = JobData.KeiNode(kid2).VID2 And JobData.KeiNode(kid).VID1 <> JobData.KeiNode(kid2).VID1 Then
                Haperp = 0
            ElseIf yuki1 = 0 Or yuki1 = 180 Then
                Haperp = 0
            ElseIf yuki1 = 90 Or yuki1 = 270 Then
                Haperp = 1
            Else
                ' For other angles, fold into the range 0 to 180 and treat 45 to 135 as Y.
                ' For example, 250 becomes 70, giving 1. 120 gives 1 and 160 gives 0. An angle of
                ' exactly 45 or 135 stays 0.
                Do While yuki1 > 180
                    yuki1 = yuki1 - 180
                Loop
                If yuki1 > 45 And yuki1 < 135 Then Haperp = 1
            End If

            Dim ggh As Integer = ConvData.gGirPos(gnum).DefST
            '梁モデルの始点側が対象側かどうかのフラグ設定
            Dim MirrorFlag As Boolean = False
            ' Mirroring applies only while isMirrorUse is False.
            If isMirrorUse = False And StbData.StbModel.StbMembers.StbGirders(gnum - 1).isMirror Then MirrorFlag = True

            ' scid is reused in turn for the in/out codes, the steel shape positions and the
            ' haunch types.
            Dim scid As String
            ' A girder of kind H or S with a CNode end is oriented so the CNode end is the
            ' record's end node. If both ends are CNodes, the start-side rule wins and the ends
            ' are swapped. OutIn is not set on this path.
            If sheikyuS = True Or sheikyuE = True Then
                If sheikyuS = True Then
                    ' Every path builds a new GGGHAIxStructure, so each stored record is separate
                    ' from the last.
                    akabane = New GGGHAIxStructure With {.SNodeID = kid2, .ENodeID = kid,
                        .STX = JobData.KeiNode(kid2).VID1, .STY = JobData.KeiNode(kid2).VID2,
                        .ENX = JobData.KeiNode(kid).VID1, .ENY = JobData.KeiNode(kid).VID2,
                        .Z = JobData.KeiNode(kid2).HID, .Ho = Haperp, .Fugo = ConvData.gGirPos(gnum).DefFugo,
                        .OffsetRC = New GGGHAIxStructure.OFFSETxStructure With {.SX = LEx, .SY = LEy, .SZ = LEz, .EX = LSx, .EY = LSy, .EZ = LSz}}

                    ' Swap the end points too, so pointB/pointE stay in the same order as
                    ' SNodeID/ENodeID after the swap.
                    Call CoordTool.SwapValue(pointBN.x, pointEN.x)
                    Call CoordTool.SwapValue(pointBN.y, pointEN.y)
                    Call CoordTool.SwapValue(pointBN.z, pointEN.z)
                Else
                    ' Only the end is a CNode here. The STB order already places it at the
                    ' record's end node, so no swap is needed.
                    akabane = New GGGHAIxStructure With {.SNodeID = kid, .ENodeID = kid2,
                        .STX = JobData.KeiNode(kid).VID1, .STY = JobData.KeiNode(kid).VID2,
                        .ENX = JobData.KeiNode(kid2).VID1, .ENY = JobData.KeiNode(kid2).VID2,
                        .Z = JobData.KeiNode(kid).HID, .Ho = Haperp, .Fugo = ConvData.gGirPos(gnum).DefFugo,
                        .OffsetRC = New GGGHAIxStructure.OFFSETxStructure With {.SX = LSx, .SY = LSy, .SZ = LSz, .EX = LEx, .EY = LEy, .EZ = LEz}}
                End If
            Else
                ' Without a CNode end, MirrorFlag reverses the ends exactly as the CNode start
                ' case does, offsets and end points included.
                If MirrorFlag = True Then
                    akabane = New GGGHAIxStructure With {.SNodeID = kid2, .ENodeID = kid,
                        .STX = JobData.KeiNode(kid2).VID1, .STY = JobData.KeiNode(kid2).VID2,
                        .ENX = JobData.KeiNode(kid).VID1, .ENY = JobData.KeiNode(kid).VID2,
                        .Z = JobData.KeiNode(kid2).HID, .Ho = Haperp, .Fugo = ConvData.gGirPos(gnum).DefFugo,
                        .OffsetRC = New GGGHAIxStructure.OFFSETxStructure With {.SX = LEx, .SY = LEy, .SZ = LEz, .EX = LSx, .EY = LSy, .EZ = LSz}}

                    Call CoordTool.SwapValue(pointBN.x, pointEN.x)
                    Call CoordTool.SwapValue(pointBN.y, pointEN.y)
                    Call CoordTool.SwapValue(pointBN.z, pointEN.z)
                Else
                    ' In the normal order, the STB start is the record's start, and OffsetRC keeps
                    ' S for the start and E for the end.
                    akabane = New GGGHAIxStructure With {.SNodeID = kid, .ENodeID = kid2,
                        .STX = JobData.KeiNode(kid).VID1, .STY = JobData.KeiNode(kid).VID2,
                        .ENX = JobData.KeiNode(kid2).VID1, .ENY = JobData.KeiNode(kid2).VID2,
                        .Z = JobData.KeiNode(kid).HID, .Ho = Haperp, .Fugo = ConvData.gGirPos(gnum).DefFugo,
                        .OffsetRC = New GGGHAIxStructure.OFFSETxStructure With {.SX = LSx, .SY = LSy, .SZ = LSz, .EX = LEx, .EY = LEy, .EZ = LEz}}
                End If

                ' OutIn.S follows section_io_start of the STB girder even when MirrorFlag has
                ' swapped the record's ends.
                If StbData.StbModel.StbMembers.StbGirders(gnum - 1).section_io_start = SBCmatch14.ConstItiIn Then
                    akabane.OutIn.S = SBCmatch.Constin
                Else
                    akabane.OutIn.S = SBCmatch.ConstOut
                End If

                scid = StbData.StbModel.StbMembers.StbGirders(gnum - 1).section_io_start
                ' Only the in and out codes map to tool constants. Any other code leaves OutIn.S
                ' empty.
                Select Case scid
                    Case SBCmatch14.ConstItiIn
                        akabane.OutIn.S = SBCmatch.Constin
                    Case SBCmatch14.ConstItiOut
                        akabane.OutIn.S = SBCmatch.ConstOut
                    Case Else
                        akabane.OutIn.S = ""
                End Select

                ' OutIn.E likewise follows section_io_end of the STB girder, regardless of any
                ' swap.
                If StbData.StbModel.StbMembers.StbGirders(gnum - 1).section_io_end = SBCmatch14.ConstItiIn Then
                    akabane.OutIn.E = SBCmatch.Constin
                Else
                    akabane.OutIn.E = SBCmatch.ConstOut
                End If

                scid = StbData.StbModel.StbMembers.StbGirders(gnum - 1).section_io_end
                ' Any code other than in or out leaves OutIn.E empty.
                Select Case scid
                    Case SBCmatch14.ConstItiIn
                        akabane.OutIn.E = SBCmatch.Constin
                    Case SBCmatch14.ConstItiOut
                        akabane.OutIn.E = SBCmatch.ConstOut
                    Case Else
                        akabane.OutIn.E = ""
                End Select
            End If

            ' DefST 1 and 3 store the length as the RC length, and 2 and 4 as the S length.
            If ConvData.gGirPos(gnum).GirKIND = SBCmatch14.ConstGirderH Or ConvData.gGirPos(gnum).GirKIND = SBCmatch14.ConstGirderS Then
                '梁の場合(単位・個別距離用)
                If ConvData.gGirPos(gnum).DefST = 1 Or ConvData.gGirPos(gnum).DefST = 3 Then
                    ' pathLength is the straight distance between the offset end points, so it
                    ' includes any difference in z.
                    akabane.DeLengRC = pathLength
                End If

                If ConvData.gGirPos(gnum).DefST = 2 Or ConvData.gGirPos(gnum).DefST = 4 Then
                    akabane.DeLengS = pathLength
                End If

            End If

            ' Sigu is rebuilt for each girder so that both ends start at 0 before the condition
            ' checks.
            akabane.Sigu = New GGGHAIxStructure.SiguxStructure
            With akabane.Sigu
                .S = 0
                .E = 0
            End With

            ' Sigu is 1 only for an end whose condition is ConstMatawa, and 0 otherwise.
            If StbData.StbModel.StbMembers.StbGirders(gnum - 1).condition_start = SBCmatch14.ConstMatawa Then
                akabane.Sigu.S = 1
            End If
            If StbData.StbModel.StbMembers.StbGirders(gnum - 1).condition_end = SBCmatch14.ConstMatawa Then
                akabane.Sigu.E = 1
            End If

            ' Fks and Kbr are filled only for DefST 1 and 3. DefST 2 and 4 keep whatever the new
            ' record holds.
            Select Case ConvData.gGirPos(gnum).DefST
                Case 1, 3
                    ' The four extra thicknesses are copied straight from the STB girder without
                    ' any range check.
                    akabane.Fks = New GGGHAIxStructure.FUKASIxStructure() With {
                        .LW = StbData.StbModel.StbMembers.StbGirders(gnum - 1).thickness_ex_left,
                        .RW = StbData.StbModel.StbMembers.StbGirders(gnum - 1).thickness_ex_right,
                        .DW = StbData.StbModel.StbMembers.StbGirders(gnum - 1).thickness_ex_bottom,
                        .UW = StbData.StbModel.StbMembers.StbGirders(gnum - 1).thickness_ex_top}
                    Dim kl As Double = 0
                    Dim kr As Double = 0
                    Dim kd As Double = 0
                    Dim ku As Double = 0
                    ' Kinds F and H take the FGStp covers and every other kind takes the GStp
                    ' covers. In each case Haperp picks the X or the Y set.
                    If ConvData.gGirPos(gnum).GirKIND = SBCmatch.ConstGirderF Or ConvData.gGirPos(gnum).GirKIND = SBCmatch.ConstGirderH Then
                        If Haperp = 0 Then
                            kl = JobData.BLDSTD.Kaburi.FGStpX.L
                            kr = JobData.BLDSTD.Kaburi.FGStpX.R
                            kd = JobData.BLDSTD.Kaburi.FGStpX.D
                            ku = JobData.BLDSTD.Kaburi.FGStpX.U
                        Else
                            kl = JobData.BLDSTD.Kaburi.FGStpY.L
                            kr = JobData.BLDSTD.Kaburi.FGStpY.R
                            kd = JobData.BLDSTD.Kaburi.FGStpY.D
                            ku = JobData.BLDSTD.Kaburi.FGStpY.U
                        End If
                    Else
                        If Haperp = 0 Then
                            kl = JobData.BLDSTD.Kaburi.GStpX.L
                            kr = JobData.BLDSTD.Kaburi.GStpX.R
                            kd = JobData.BLDSTD.Kaburi.GStpX.D
                            ku = JobData.BLDSTD.Kaburi.GStpX.U
                        Else
                            kl = JobData.BLDSTD.Kaburi.GStpY.L
                            kr = JobData.BLDSTD.Kaburi.GStpY.R
                            kd = JobData.BLDSTD.Kaburi.GStpY.D
                            ku = JobData.BLDSTD.Kaburi.GStpY.U
                        End If
                    End If
                    ' Defaults come from the building standard by girder kind and Haperp. When
                    ' Kaburi_Flag is 0, each positive cover on the section replaces its default
                    ' face by face.
                    If ConvData.ConvSettings.Kaburi_Flag = 0 Then
                        ' nc is the girder's section id. DefST 1 finds its RC section through
                        ' Girderindex1, and DefST 3 finds its SRC section through Girderindex2.
                        nc = StbData.StbModel.StbMembers.StbGirders(gnum - 1).id_section
                        Select Case ConvData.gGirPos(gnum).DefST
                            Case 1
                                sc = Girderindex1(nc)
                                If StbData.StbModel.StbSections.StbSecBeams_RC(sc).depth_cover_left > 0 Then
                                    kl = StbData.StbModel.StbSections.StbSecBeams_RC(sc).depth_cover_left '//左腹側かぶり厚さ
                                End If
                                If StbData.StbModel.StbSections.StbSecBeams_RC(sc).depth_cover_right > 0 Then
                                    kr = StbData.StbModel.StbSections.StbSecBeams_RC(sc).depth_cover_right '//右腹側かぶり厚さ
                                End If
                                If StbData.StbModel.StbSections.StbSecBeams_RC(sc).depth_cover_bottom > 0 Then
                                    kd = StbData.StbModel.StbSections.StbSecBeams_RC(sc).depth_cover_bottom '//下面側かぶり厚さ
                                End If
                                If StbData.StbModel.StbSections.StbSecBeams_RC(sc).depth_cover_top > 0 Then
                                    ku = StbData.StbModel.StbSections.StbSecBeams_RC(sc).depth_cover_top '//上面側かぶり厚さ
                                End If

                            Case 3
                                sc = Girderindex2(nc)
                                If StbData.StbModel.StbSections.StbSecBeams_SRC(sc).depth_cover_left > 0 Then
                                    kl = StbData.StbModel.StbSections.StbSecBeams_SRC(sc).depth_cover_left '//左腹側かぶり厚さ
                                End If
                                If StbData.StbModel.StbSections.StbSecBeams_SRC(sc).depth_cover_right > 0 Then
                                    kr = StbData.StbModel.StbSections.StbSecBeams_SRC(sc).depth_cover_right '//右腹側かぶり厚さ
                                End If
                                If StbData.StbModel.StbSections.StbSecBeams_SRC(sc).depth_cover_bottom > 0 Then
                                    kd = StbData.StbModel.StbSections.StbSecBeams_SRC(sc).depth_cover_bottom '//下面側かぶり厚さ
                                End If
                                If StbData.StbModel.StbSections.StbSecBeams_SRC(sc).depth_cover_top > 0 Then
                                    ku = StbData.StbModel.StbSections.StbSecBeams_SRC(sc).depth_cover_top '//上面側かぶり厚さ
                                End If
                        End Select
                    End If
                    ' Kbr starts as a new structure, so a face not stored below keeps that
                    ' structure's defaults rather than the previous girder's values.
                    akabane.Kbr = New GGGHAIxStructure.KABURIxStructure()
                    ' A cover below 30 is not stored, so that face keeps the default of the new
                    ' KABURIxStructure. For example, 25 is ignored and 40 is stored.
                    Dim hhh As Double = 30
                    If kl >= hhh Then akabane.Kbr.L = kl
                    If kr >= hhh Then akabane.Kbr.R = kr
                    If kd >= hhh Then akabane.Kbr.D = kd
                    If ku >= hhh Then akabane.Kbr.U = ku
            End Select

            ' ct indexes tbri in the node searches of both joint corrections.
            Dim ct As Integer
            '梁の場合（柱梁オフセットに柱の応力点を考慮する場合）
            If BasicTool.DevelopmentFlag.GirderJointOsaeColumnCore = SFlag Then
                Select Case ConvData.gGirPos(gnum).DefST
                    Case 2, 3
                        ' A joint is set only for a positive length. Zero or a negative value
                        ' leaves SF and SL as the new record holds them.
                        If StbData.StbModel.StbMembers.StbGirders(gnum - 1).joint_start > 0 Then
                            '始端仕口
                            akabane.Joint.SF = 1
                            akabane.Joint.SL = StbData.StbModel.StbMembers.StbGirders(gnum - 1).joint_start
                        End If
                        If StbData.StbModel.StbMembers.StbGirders(gnum - 1).joint_end > 0 Then
                            '終端仕口
                            akabane.Joint.EF = 1
                            akabane.Joint.EL = StbData.StbModel.StbMembers.StbGirders(gnum - 1).joint_end
                        End If
                End Select
            Else
                '梁の場合
                Select Case ConvData.gGirPos(gnum).DefST
                    Case 2, 3

                        If StbData.StbModel.StbMembers.StbGirders(gnum - 1).joint_start > 0 Then
                            '始端仕口
                            If TRIDATEStb = SFlag Then
                                akabane.Joint.SF = 1
                                akabane.Joint.SL = StbData.StbModel.StbMembers.StbGirders(gnum - 1).joint_start_from_axis
                            Else
                                akabane.Joint.SF = 1
                                akabane.Joint.SL = StbData.StbModel.StbMembers.StbGirders(gnum - 1).joint_start

                                Dim OFFXr As Double
                                Dim OFFYr As Double
                                ' Correct the joint length by the column offset at this node. The
                                ' record's own start offset is the default. The first tbri entry
                                ' whose BNodeID matches wins; a TNodeID match is used only when no
                                ' BNodeID matches. X is taken when Haperp is 0, Y when it is 1.
                                ' Slot 0 of tbri is never searched.
                                If ConvData.ConvSettings.jointRecal = 1 Or TRIDATEStb Then
                                    OFFXr = akabane.OffsetRC.SX
                                    OFFYr = akabane.OffsetRC.SY
                                    For ct = 1 To UBound(tbri)
                                        If tbri(ct).BNodeID = akabane.SNodeID Then
                                            OFFXr = tbri(ct).OffsetRC.BX
                                            OFFYr = tbri(ct).OffsetRC.BY
                                            ' Skips the TNodeID search once a BNodeID match is
                                            ' found.
                                            GoTo ds1
                                        End If
                                    Next
                                    For ct = 1 To UBound(tbri)
                                        If tbri(ct).TNodeID = akabane.SNodeID Then
                                            OFFXr = tbri(ct).OffsetRC.TX
                                            OFFYr = tbri(ct).OffsetRC.TY
                                            Exit For
                                        End If
                                    Next
ds1:
                                    ' uDir takes OFFXr for Haperp 0 and OFFYr for Haperp 1,
                                    ' matching the X/Y choice made for cover and materials.
                                    Dim uDir As Double = 0
                                    Select Case Haperp
                                        Case 0
                                            uDir = OFFXr
                                        Case 1
                                            uDir = OFFYr
                                    End Select
                                    ' The start side adds the offset and the end side subtracts
                                    ' it. For example, joint 800 with offset 50 gives SL = 850 but
                                    ' EL = 750.
                                    akabane.Joint.SL = akabane.Joint.SL + uDir

                                End If
                            End If
                        End If

                        If StbData.StbModel.StbMembers.StbGirders(gnum - 1).joint_end > 0 Then
                            '終端仕口
                            If TRIDATEStb = SFlag Then
                                akabane.Joint.EF = 1
                                akabane.Joint.EL = StbData.StbModel.StbMembers.StbGirders(gnum - 1).joint_end_from_axis
                            Else
                                akabane.Joint.EF = 1

                                akabane.Joint.EL = StbData.StbModel.StbMembers.StbGirders(gnum - 1).joint_end

                                Dim OFFXr As Double
                                Dim OFFYr As Double
                                If ConvData.ConvSettings.jointRecal = 1 Or TRIDATEStb Then
                                    ' The default is the record's own end offset. tbri is then
                                    ' searched for ENodeID the same way the start side searched
                                    ' for SNodeID.
                                    OFFXr = akabane.OffsetRC.EX
                                    OFFYr = akabane.OffsetRC.EY

                                    For ct = 1 To UBound(tbri)
                                        If tbri(ct).BNodeID = akabane.ENodeID Then
                                            OFFXr = tbri(ct).OffsetRC.BX
                                            OFFYr = tbri(ct).OffsetRC.BY
                                            GoTo ds2
                                        End If
                                    Next
                                    For ct = 1 To UBound(tbri)
                                        If tbri(ct).TNodeID = akabane.ENodeID Then
                                            OFFXr = tbri(ct).OffsetRC.TX
                                            OFFYr = tbri(ct).OffsetRC.TY
                                            Exit For
                                        End If
                                    Next
ds2:
                                    Dim uDir1 As Double = 0
                                    Select Case Haperp
                                        Case 0
                                            uDir1 = OFFXr
                                        Case 1
                                            uDir1 = OFFYr
                                    End Select
                                    ' Subtracted, mirroring the start-side addition.
                                    akabane.Joint.EL = akabane.Joint.EL - uDir1
                                End If

                            End If
                        End If

                End Select
            End If

            ' secw holds three widths in slots 0, 1, 2. Straight sections fill all three with one
            ' width. Taper sections put the start width in 0 and 2 and the end width in 1. Haunch
            ' sections use start, center, end. If no figure matches, all three stay 0.
            Dim secw() As Double
            ReDim secw(2)
            Dim j As Integer

            ' Widths are gathered after the joint block, so the DefST 2 strength check below can
            ' clear joint flags set above. DefST 4 leaves all three width slots at 0.
            nc = StbData.StbModel.StbMembers.StbGirders(gnum - 1).id_section

            Select Case ConvData.gGirPos(gnum).DefST
                Case 1
                    sc = Girderindex1(nc)

                    ' Straight, taper and haunch are tried in that order, and the first figure
                    ' present is used.
                    If StbData.StbModel.StbSections.StbSecBeams_RC(sc).StbSecFigure.StbSecStraight IsNot Nothing Then
                        For j = 0 To 2
                            secw(j) = StbData.StbModel.StbSections.StbSecBeams_RC(sc).StbSecFigure.StbSecStraight.width
                        Next
                    ElseIf StbData.StbModel.StbSections.StbSecBeams_RC(sc).StbSecFigure.StbSecTaper IsNot Nothing Then
                        secw(0) = StbData.StbModel.StbSections.StbSecBeams_RC(sc).StbSecFigure.StbSecTaper.width_start
                        secw(2) = secw(0)
                        secw(1) = StbData.StbModel.StbSections.StbSecBeams_RC(sc).StbSecFigure.StbSecTaper.width_end
                    ElseIf StbData.StbModel.StbSections.StbSecBeams_RC(sc).StbSecFigure.StbSecHaunch IsNot Nothing Then
                        secw(0) = StbData.StbModel.StbSections.StbSecBeams_RC(sc).StbSecFigure.StbSecHaunch.width_start
                        secw(1) = StbData.StbModel.StbSections.StbSecBeams_RC(sc).StbSecFigure.StbSecHaunch.width_center
                        secw(2) = StbData.StbModel.StbSections.StbSecBeams_RC(sc).StbSecFigure.StbSecHaunch.width_end
                    End If

                Case 2
                    sc = Girderindex3(nc)
                    ' HJ is refilled by 断面情報を作成 from each entry's shape name, and HJ.BB is the
                    ' value placed in the width slots.
                    Dim HJ As New GGGSTAxStructure.SGGSTAxSHAPE
                    Dim HJgata As String = ""

                    If StbData.StbModel.StbSections.StbSecBeams_S(sc).StbSecSteelBeam IsNot Nothing Then
                        Dim hflag As Boolean = False

                        ' Entries are taken in list order, and Nothing entries are passed over.
                        For i = 0 To StbData.StbModel.StbSections.StbSecBeams_S(sc).StbSecSteelBeam.Count - 1
                            If StbData.StbModel.StbSections.StbSecBeams_S(sc).StbSecSteelBeam(i) IsNot Nothing Then

                                scid = StbData.StbModel.StbSections.StbSecBeams_S(sc).StbSecSteelBeam(i).pos
                                Dim HJshape As String = StbData.StbModel.StbSections.StbSecBeams_S(sc).StbSecSteelBeam(i).shape
                                Call 断面情報を作成(HJ, HJshape, HJgata, "")

                                Select Case scid
                                    ' An upper-side entry fills all three slots, so a later start,
                                    ' center or lower entry then overrides only its own slot.
                                    Case SBCmatch14.ConstUpperSide
                                        For j = 0 To 2
                                            secw(j) = HJ.BB
                                        Next

                                        hflag = True

                                    Case SBCmatch14.ConstStartSide
                                        secw(0) = HJ.BB

                                    Case SBCmatch14.ConstCenterUpper
                                        secw(1) = HJ.BB
                                        hflag = True

                                    Case SBCmatch14.ConstLowerSide
                                        secw(2) = HJ.BB

                                    ' Left and right steel entries only fill a slot that is still
                                    ' zero. An earlier start or lower entry is kept, but a later
                                    ' one overwrites them.
                                    Case SBCmatch14.ConstSteelLeft
                                        'H形鋼リスト
                                        If secw(0) = 0 Then
                                            secw(0) = HJ.BB
                                        End If

                                    Case SBCmatch14.ConstSteelRight
                                        'H形鋼リスト
                                        If secw(2) = 0 Then
                                            secw(2) = HJ.BB
                                        End If
                                End Select
                            End If
                        Next
                        ' With no center or upper entry, rotate to the taper layout. Start 200 and
                        ' end 250 become 200, 250, 200.
                        If hflag = False Then
                            secw(1) = secw(2)
                            secw(2) = secw(0)
                        End If
                        ' A first steel entry with a null main strength clears both joint flags
                        ' for this girder.
                        If StbData.StbModel.StbSections.StbSecBeams_S(sc).StbSecSteelBeam(0).strength_main = SBCmatch14.ConstNull Then
                            akabane.Joint.SF = 0
                            akabane.Joint.EF = 0
                        End If

                    End If
                Case 3

                    ' SRC sections follow the same figure rules as RC, looked up through
                    ' Girderindex2.
                    sc = Girderindex2(nc)
                    If StbData.StbModel.StbSections.StbSecBeams_SRC(sc).StbSecFigure.StbSecStraight IsNot Nothing Then
                        For j = 0 To 2
                            secw(j) = StbData.StbModel.StbSections.StbSecBeams_SRC(sc).StbSecFigure.StbSecStraight.width
                        Next
                    ElseIf StbData.StbModel.StbSections.StbSecBeams_SRC(sc).StbSecFigure.StbSecTaper IsNot Nothing Then
                        secw(0) = StbData.StbModel.StbSections.StbSecBeams_SRC(sc).StbSecFigure.StbSecTaper.width_start
                        secw(2) = secw(0)
                        secw(1) = StbData.StbModel.StbSections.StbSecBeams_SRC(sc).StbSecFigure.StbSecTaper.width_end
                    ElseIf StbData.StbModel.StbSections.StbSecBeams_SRC(sc).StbSecFigure.StbSecHaunch IsNot Nothing Then
                        secw(0) = StbData.StbModel.StbSections.StbSecBeams_SRC(sc).StbSecFigure.StbSecHaunch.width_start
                        secw(1) = StbData.StbModel.StbSections.StbSecBeams_SRC(sc).StbSecFigure.StbSecHaunch.width_center
                        secw(2) = StbData.StbModel.StbSections.StbSecBeams_SRC(sc).StbSecFigure.StbSecHaunch.width_end
                    End If

            End Select

            ' This check runs only for level 2 girders with the foundation flag on. It uses the
            ' lower of the two end Z offsets, less the middle width slot. For example, SZ -100, EZ
            ' -150 and secw(1) 500 give 650, which is flagged when Kisokai_Height is 650 or less.
            ' Once Kisokai_NGmsg is set, later girders skip the check.
            If ConvData.ConvSettings.Kisokai_Flag = 1 And akabane.Z = 2 Then
                '基礎梁の最大深さを求める
                If ConvData.ConvSettings.Kisokai_NGmsg = False Then
                    ' This check follows the width step because it reads secw(1).
                    bnd = akabane.OffsetRC.SZ
                    If bnd > akabane.OffsetRC.EZ Then
                        bnd = akabane.OffsetRC.EZ
                    End If
                    If ConvData.ConvSettings.Kisokai_Height <= Math.Abs(bnd - secw(1)) Then
                        ConvData.ConvSettings.Kisokai_NGmsg = True
                    End If
                End If
            End If

            ' i, yuki1 and wleng are reused here to hold the types. The angle in yuki1 is no
            ' longer needed once Haperp is set.
            Dim yuki As Double, sGugishift As Double, wleng As Double, eGugishift As Double
            ' Once TRIDATEStb is set, the horizontal shifts come from the cl/cc/cr and sl/sc/sr
            ' fields. A zero type zeroes its Y value, and both shifts are measured from the
            ' center. For example, cl_Y 100, cc_Y 50, cr_Y 0 gives S = 50 and E = -50. The S set
            ' treats negative types like zero; the RC set does not.
            If TRIDATEStb = SFlag Then

                ' cl_Type goes into the Integer i, while cc_Type and cr_Type go into Doubles. Each
                ' type only decides whether its Y value counts.
                i = StbData.StbModel.StbMembers.StbGirders(gnum - 1).cl_Type
                yuki = StbData.StbModel.StbMembers.StbGirders(gnum - 1).cl_Y
                yuki1 = StbData.StbModel.StbMembers.StbGirders(gnum - 1).cc_Type
                sGugishift = StbData.StbModel.StbMembers.StbGirders(gnum - 1).cc_Y
                wleng = StbData.StbModel.StbMembers.StbGirders(gnum - 1).cr_Type
                eGugishift = StbData.StbModel.StbMembers.StbGirders(gnum - 1).cr_Y
                If i = 0 Then yuki = 0
                If yuki1 = 0 Then sGugishift = 0
                If wleng = 0 Then eGugishift = 0
                akabane.SUIHEIRC.S = yuki - sGugishift
                akabane.SUIHEIRC.E = eGugishift - sGugishift

                ' The S set repeats the RC computation using the sl, sc and sr fields.
                i = StbData.StbModel.StbMembers.StbGirders(gnum - 1).sl_Type
                yuki = StbData.StbModel.StbMembers.StbGirders(gnum - 1).sl_Y
                yuki1 = StbData.StbModel.StbMembers.StbGirders(gnum - 1).sc_Type
                sGugishift = StbData.StbModel.StbMembers.StbGirders(gnum - 1).sc_Y
                wleng = StbData.StbModel.StbMembers.StbGirders(gnum - 1).sr_Type
                eGugishift = StbData.StbModel.StbMembers.StbGirders(gnum - 1).sr_Y
                If i <= 0 Then yuki = 0
                If yuki1 <= 0 Then sGugishift = 0
                If wleng <= 0 Then eGugishift = 0
                akabane.SUIHEIS.S = yuki - sGugishift
                akabane.SUIHEIS.E = eGugishift - sGugishift
                ' STX and ENX are read after any end swap. When they are equal, every shift
                ' changes sign.
                If akabane.STX = akabane.ENX Then
                    akabane.SUIHEIRC.S = -akabane.SUIHEIRC.S
                    akabane.SUIHEIRC.E = -akabane.SUIHEIRC.E
                    akabane.SUIHEIS.S = -akabane.SUIHEIS.S
                    akabane.SUIHEIS.E = -akabane.SUIHEIS.E
                End If

            ElseIf StbData.StbModel.StbMembers.StbGirders(gnum - 1).type_haunch_H = SBCmatch14.ConstHighLeft Or StbData.StbModel.StbMembers.StbGirders(gnum - 1).type_haunch_H = SBCmatch14.ConstHighRight Then
                ' DefST 1 and 3 get the RC shift, computed from secw.
                Select Case ConvData.gGirPos(gnum).DefST
                    Case 1, 3
                        scid = StbData.StbModel.StbMembers.StbGirders(gnum - 1).type_haunch_H
                        Select Case scid
                            Case SBCmatch14.ConstHighLeft
                                ' Shift is half the width difference from the middle slot. For
                                ' example, haunch widths 500, 400, 500 give S = E = 50 for
                                ' HighRight and -50 for HighLeft. DefST 3 gets both the RC and the
                                ' S shift.
                                akabane.SUIHEIRC.S = (secw(0) - secw(1)) / 2 * -1
                                akabane.SUIHEIRC.E = (secw(2) - secw(1)) / 2 * -1

                            Case SBCmatch14.ConstHighRight
                                akabane.SUIHEIRC.S = (secw(0) - secw(1)) / 2
                                akabane.SUIHEIRC.E = (secw(2) - secw(1)) / 2
                        End Select
                End Select
                ' DefST 2 and 3 get the S shift from the same secw slots, so an SRC girder carries
                ' matching RC and S shifts.
                Select Case ConvData.gGirPos(gnum).DefST
                    Case 2, 3
                        scid = StbData.StbModel.StbMembers.StbGirders(gnum - 1).type_haunch_H
                        Select Case scid
                            Case SBCmatch14.ConstHighLeft
                                akabane.SUIHEIS.S = (secw(0) - secw(1)) / 2 * -1
                                akabane.SUIHEIS.E = (secw(2) - secw(1)) / 2 * -1
                            Case SBCmatch14.ConstHighRight
                                akabane.SUIHEIS.S = (secw(0) - secw(1)) / 2
                                akabane.SUIHEIS.E = (secw(2) - secw(1)) / 2
                        End Select
                End Select

            End If

            ' Anchorage is set only for DefST 1 and 3; DefST 2 and 4 keep the defaults of the new
            ' record.
            Select Case ConvData.gGirPos(gnum).DefST
                Case 1, 3

                    ' With PlateNutUse 0, every anchorage length is 0 and only St.KEI is set.
                    ' En.KEI is left at its default.
                    If JobData.BLDSTD.PlateNutUse = 0 Then
                        akabane.Teichaku.St.KEI = JobData.BLDSTD.Rebar.GirderTeichaku.MinKei
                        akabane.Teichaku.St.D1 = 0
                        akabane.Teichaku.St.D2 = 0
                        akabane.Teichaku.St.D3 = 0
                        akabane.Teichaku.St.U1 = 0
                        akabane.Teichaku.St.U2 = 0
                        akabane.Teichaku.St.U3 = 0

                        '終端

                        akabane.Teichaku.En.D1 = 0
                        akabane.Teichaku.En.D2 = 0
                        akabane.Teichaku.En.D3 = 0
                        akabane.Teichaku.En.U1 = 0
                        akabane.Teichaku.En.U2 = 0
                        akabane.Teichaku.En.U3 = 0

                    Else
                        Dim Mdname As String = ""

                        ' Mdname is the section's main bar name, found through Girderindex1 for
                        ' DefST 1 and through Girderindex2 for DefST 3. It is passed to each
                        ' ab.b.aat call below.
                        nc = StbData.StbModel.StbMembers.StbGirders(gnum - 1).id_section

                        If ConvData.gGirPos(gnum).DefST = 1 Then
                            sc = Girderindex1(nc)
                            Mdname = StbData.StbModel.StbSections.StbSecBeams_RC(sc).D_reinforcement_main
                        Else
                            sc = Girderindex2(nc)
                            Mdname = StbData.StbModel.StbSections.StbSecBeams_SRC(sc).D_reinforcement_main
                        End If

                        ' St.KEI is MinKei on both PlateNutUse branches, so only the D and U rows
                        ' differ between them.
                        akabane.Teichaku.St.KEI = JobData.BLDSTD.Rebar.GirderTeichaku.MinKei

                        ' Each anchorage row is sized from the main bar name. The end side then
                        ' copies every start value.
                        akabane.Teichaku.St.D1 = ab.b.aat(JobData.BLDSTD.Rebar.GirderTeichaku.D(1), Mdname, JobData.BLDSTD.Rebar.GirderTeichaku.MinKei)
                        akabane.Teichaku.St.D2 = ab.b.aat(JobData.BLDSTD.Rebar.GirderTeichaku.D(2), Mdname, JobData.BLDSTD.Rebar.GirderTeichaku.MinKei)
                        akabane.Teichaku.St.D3 = ab.b.aat(JobData.BLDSTD.Rebar.GirderTeichaku.D(3), Mdname, JobData.BLDSTD.Rebar.GirderTeichaku.MinKei)

                        akabane.Teichaku.St.U1 = ab.b.aat(JobData.BLDSTD.Rebar.GirderTeichaku.U(1), Mdname, JobData.BLDSTD.Rebar.GirderTeichaku.MinKei)
                        akabane.Teichaku.St.U2 = ab.b.aat(JobData.BLDSTD.Rebar.GirderTeichaku.U(2), Mdname, JobData.BLDSTD.Rebar.GirderTeichaku.MinKei)
                        akabane.Teichaku.St.U3 = ab.b.aat(JobData.BLDSTD.Rebar.GirderTeichaku.U(3), Mdname, JobData.BLDSTD.Rebar.GirderTeichaku.MinKei)

                        ' En.KEI is set only on this branch, as a copy of St.KEI.
                        akabane.Teichaku.En.KEI = akabane.Teichaku.St.KEI

                        akabane.Teichaku.En.D1 = akabane.Teichaku.St.D1
                        akabane.Teichaku.En.D2 = akabane.Teichaku.St.D2
                        akabane.Teichaku.En.D3 = akabane.Teichaku.St.D3

                        akabane.Teichaku.En.U1 = akabane.Teichaku.St.U1
                        akabane.Teichaku.En.U2 = akabane.Teichaku.St.U2
                        akabane.Teichaku.En.U3 = akabane.Teichaku.St.U3

                        ' Level 1 without Chihanryoku replaces all bottom anchorages with Btm.
                        ' Level Nspz + 1 replaces all top anchorages with Top.
                        If akabane.Z = 1 Then

                            ' The bottom rows are replaced only when Chihanryoku is 0. Otherwise
                            ' level 1 keeps the values copied from the start side.
                            If JobData.BLDSTD.Kutai.Chihanryoku = 0 Then

                                akabane.Teichaku.St.D1 = JobData.BLDSTD.Rebar.GirderTeichaku.Btm
                                akabane.Teichaku.St.D2 = akabane.Teichaku.St.D1
                                akabane.Teichaku.St.D3 = akabane.Teichaku.St.D1

                                ' The end bottom values are copied after the start values are
                                ' replaced, so both ends stay equal.
                                akabane.Teichaku.En.D1 = akabane.Teichaku.St.D1
                                akabane.Teichaku.En.D2 = akabane.Teichaku.St.D2
                                akabane.Teichaku.En.D3 = akabane.Teichaku.St.D3

                            End If

                        End If

                        ' This test is separate from the level-1 test, so a girder on a level that
                        ' meets both gets both replacements.
                        If akabane.Z = JobData.Nspz + 1 Then

                            akabane.Teichaku.St.U1 = JobData.BLDSTD.Rebar.GirderTeichaku.Top
                            akabane.Teichaku.St.U2 = JobData.BLDSTD.Rebar.GirderTeichaku.Top
                            akabane.Teichaku.St.U3 = JobData.BLDSTD.Rebar.GirderTeichaku.Top

                            akabane.Teichaku.En.U1 = akabane.Teichaku.St.U1
                            akabane.Teichaku.En.U2 = akabane.Teichaku.St.U2
                            akabane.Teichaku.En.U3 = akabane.Teichaku.St.U3

                        End If

                    End If

            End Select

            '材料入力文字列取得(コンクリート)

            nc = StbData.StbModel.StbMembers.StbGirders(gnum - 1).id_section

            Dim igh As Integer
            Dim ssbuzai As Integer
            Dim mateGou As String
            ' Materials are written only for DefST 1 and 3. DefST 2 and 4 change no material table
            ' here.
            Select Case ConvData.gGirPos(gnum).DefST
                Case 1
                    sc = Girderindex1(nc)
                    Dim mateSyurui As String = ""
                    Dim mateFc As Double = 0
                    mateGou = ""
                    ' ConvertFcCode fills mateSyurui and mateFc from the concrete strength text.
                    ' They are used only when that text is non-empty.
                    Call ConvertFcCode(mateSyurui, mateFc, StbData.StbModel.StbSections.StbSecBeams_RC(sc).strength_concrete, "", 0)
                    ' Level Z is kept at slot Z - 1, so a level 2 girder writes slot 1 and, with
                    ' Kisokai_Flag on, slot 0 as well.
                    igh = akabane.Z

                    ' An empty strength_concrete leaves the level table untouched.
                    If StbData.StbModel.StbSections.StbSecBeams_RC(sc).strength_concrete <> "" Then

                        If ConvData.gGirPos(gnum).GirKIND = SBCmatch.ConstGirderF Or ConvData.gGirPos(gnum).GirKIND = SBCmatch.ConstGirderH Then

                            ' Concrete strength is kept per level at igh - 1, so the last girder
                            ' read on a level sets it. With Kisokai_Flag on, level 2 values are
                            ' also copied into slot 0. RC girders of kind F or H also fill CFG;
                            ' other kinds fill GGG and CGG.
                            JobData.MateFcZs(igh - 1).FGG.FcShu = mateSyurui
                            JobData.MateFcZs(igh - 1).FGG.Fc = mateFc

                            If ConvData.ConvSettings.Kisokai_Flag = 1 Then
                                If igh = 2 Then
                                    JobData.MateFcZs(0).FGG.FcShu = mateSyurui
                                    JobData.MateFcZs(0).FGG.Fc = mateFc
                                End If
                            End If

                            ' CFG receives the same type and strength as FGG, including the slot-0
                            ' copy.
                            JobData.MateFcZs(igh - 1).CFG.FcShu = mateSyurui
                            JobData.MateFcZs(igh - 1).CFG.Fc = mateFc

                            If ConvData.ConvSettings.Kisokai_Flag = 1 Then
                                If igh = 2 Then
                                    JobData.MateFcZs(0).CFG.FcShu = mateSyurui
                                    JobData.MateFcZs(0).CFG.Fc = mateFc
                                End If
                            End If

                        Else

                            JobData.MateFcZs(igh - 1).GGG.FcShu = mateSyurui
                            JobData.MateFcZs(igh - 1).GGG.Fc = mateFc

                            If ConvData.ConvSettings.Kisokai_Flag = 1 Then
                                If igh = 2 Then
                                    JobData.MateFcZs(0).GGG.FcShu = mateSyurui
                                    JobData.MateFcZs(0).GGG.Fc = mateFc
                                End If
                            End If

                            ' CGG receives the same type and strength as GGG, including the slot-0
                            ' copy.
                            JobData.MateFcZs(igh - 1).CGG.FcShu = mateSyurui
                            JobData.MateFcZs(igh - 1).CGG.Fc = mateFc

                            If ConvData.ConvSettings.Kisokai_Flag = 1 Then
                                If igh = 2 Then
                                    JobData.MateFcZs(0).CGG.FcShu = mateSyurui
                                    JobData.MateFcZs(0).CGG.Fc = mateFc
                                End If
                            End If

                        End If

                    End If

                    '主筋
                    sbuzai = StbData.StbModel.StbSections.StbSecBeams_RC(sc).D_reinforcement_main
                    ' gid is the bar material and sbuzai the bar name; the digits in the name pick
                    ' the rebar slot.
                    gid = StbData.StbModel.StbSections.StbSecBeams_RC(sc).strength_reinforcement_main

                    If sbuzai <> "" Then

                        ' The first character is dropped and Val reads the leading digits, so D25
                        ' becomes 25. A one-character name gives 0. g_aryRebar must give a slot
                        ' above 0 or nothing is written. The empty check guards Substring against
                        ' an empty name.
                        ssbuzai = Val(sbuzai.Substring(1))
                        ' g_aryRebar turns the diameter into the second index of MateRebarZs. The
                        ' entry is then chosen by level, by girder group and by X or Y.
                        si = g_aryRebar(ssbuzai)

                        If si > 0 Then

                            igh = akabane.Z

                            ' Kinds F and H write the FGG set and all other kinds write the GGG
                            ' set, with Haperp choosing X or Y. For the same level and slot, the
                            ' last girder read wins.
                            If ConvData.gGirPos(gnum).GirKIND = SBCmatch.ConstGirderF Or ConvData.gGirPos(gnum).GirKIND = SBCmatch.ConstGirderH Then
                                If Haperp = 0 Then
                                    JobData.MateRebarZs(igh - 1, si).FGG.MainX.BarMate = gid
                                Else
                                    JobData.MateRebarZs(igh - 1, si).FGG.MainY.BarMate = gid
                                End If
                            Else
                                If Haperp = 0 Then
                                    JobData.MateRebarZs(igh - 1, si).GGG.MainX.BarMate = gid
                                Else
                                    JobData.MateRebarZs(igh - 1, si).GGG.MainY.BarMate = gid
                                End If

                            End If

                        End If

                    End If

                    '主筋（２段目）
                    sbuzai = StbData.StbModel.StbSections.StbSecBeams_RC(sc).D_reinforcement_2nd_main
                    ' The second main layer writes the same MainX/MainY slot as the first layer,
                    ' so for the same diameter the second layer's material wins.
                    gid = StbData.StbModel.StbSections.StbSecBeams_RC(sc).strength_reinforcement_2nd_main

                    If sbuzai <> "" Then

                        ssbuzai = Val(sbuzai.Substring(1))
                        si = g_aryRebar(ssbuzai)

                        If si > 0 Then

                            igh = akabane.Z

                            If ConvData.gGirPos(gnum).GirKIND = SBCmatch.ConstGirderF Or ConvData.gGirPos(gnum).GirKIND = SBCmatch.ConstGirderH Then
                                If Haperp = 0 Then
                                    JobData.MateRebarZs(igh - 1, si).FGG.MainX.BarMate = gid
                                Else
                                    JobData.MateRebarZs(igh - 1, si).FGG.MainY.BarMate = gid
                                End If
                            Else
                                If Haperp = 0 Then
                                    JobData.MateRebarZs(igh - 1, si).GGG.MainX.BarMate = gid
                                Else
                                    JobData.MateRebarZs(igh - 1, si).GGG.MainY.BarMate = gid
                                End If
                            End If

                        End If

                    End If

                    ' Stirrups, web bars and spacing bars are read only when the name's first
                    ' character equals ConstBarName1, whereas main bars only need a non-empty
                    ' name.
                    sbuzai = StbData.StbModel.StbSections.StbSecBeams_RC(sc).D_stirrup
                    gid = StbData.StbModel.StbSections.StbSecBeams_RC(sc).strength_stirrup

                    If Mid(sbuzai, 1, 1) = SBCmatch.ConstBarName1 Then

                        ssbuzai = Val(sbuzai.Substring(1))
                        si = g_aryRebar(ssbuzai)

                        If si > 0 Then

                            igh = akabane.Z

                            ' Stirrups fill the Hokyo slots, while web bars and spacing bars fill
                            ' the Other slots.
                            If ConvData.gGirPos(gnum).GirKIND = SBCmatch.ConstGirderF Or ConvData.gGirPos(gnum).GirKIND = SBCmatch.ConstGirderH Then
                                If Haperp = 0 Then
                                    JobData.MateRebarZs(igh - 1, si).FGG.HokyoX.BarMate = gid
                                Else
                                    JobData.MateRebarZs(igh - 1, si).FGG.HokyoY.BarMate = gid
                                End If
                            Else
                                If Haperp = 0 Then
                                    JobData.MateRebarZs(igh - 1, si).GGG.HokyoX.BarMate = gid
                                Else
                                    JobData.MateRebarZs(igh - 1, si).GGG.HokyoY.BarMate = gid
                                End If
                            End If

                        End If

                    End If

                    sbuzai = StbData.StbModel.StbSections.StbSecBeams_RC(sc).D_reinforcement_web
                    gid = StbData.StbModel.StbSections.StbSecBeams_RC(sc).strength_reinforcement_web

                    ' Web bars go to OtherX or OtherY by the same level, slot and group rules as
                    ' the main bars.
                    If Mid(sbuzai, 1, 1) = SBCmatch.ConstBarName1 Then

                        ssbuzai = Val(sbuzai.Substring(1))
                        si = g_aryRebar(ssbuzai)

                        If si > 0 Then

                            igh = akabane.Z

                            If ConvData.gGirPos(gnum).GirKIND = SBCmatch.ConstGirderF Or ConvData.gGirPos(gnum).GirKIND = SBCmatch.ConstGirderH Then
                                If Haperp = 0 Then
                                    JobData.MateRebarZs(igh - 1, si).FGG.OtherX.BarMate = gid
                                Else
                                    JobData.MateRebarZs(igh - 1, si).FGG.OtherY.BarMate = gid
                                End If
                            Else
                                If Haperp = 0 Then
                                    JobData.MateRebarZs(igh - 1, si).GGG.OtherX.BarMate = gid
                                Else
                                    JobData.MateRebarZs(igh - 1, si).GGG.OtherY.BarMate = gid
                                End If
                            End If

                        End If

                    End If

                    ' Bar spacing shares the OtherX/OtherY slot with web bars, so it overwrites
                    ' them for the same diameter.
                    sbuzai = StbData.StbModel.StbSections.StbSecBeams_RC(sc).D_bar_spacing
                    gid = StbData.StbModel.StbSections.StbSecBeams_RC(sc).strength_bar_spacing

                    If Mid(sbuzai, 1, 1) = SBCmatch.ConstBarName1 Then
                        ssbuzai = Val(sbuzai.Substring(1))
                        si = g_aryRebar(ssbuzai)

                        If si > 0 Then
                            igh = akabane.Z

                            If ConvData.gGirPos(gnum).GirKIND = SBCmatch.ConstGirderF Or ConvData.gGirPos(gnum).GirKIND = SBCmatch.ConstGirderH Then
                                If Haperp = 0 Then
                                    JobData.MateRebarZs(igh - 1, si).FGG.OtherX.BarMate = gid
                                Else
                                    JobData.MateRebarZs(igh - 1, si).FGG.OtherY.BarMate = gid
                                End If
                            Else
                                If Haperp = 0 Then
                                    JobData.MateRebarZs(igh - 1, si).GGG.OtherX.BarMate = gid
                                Else
                                    JobData.MateRebarZs(igh - 1, si).GGG.OtherY.BarMate = gid
                                End If
                            End If
                        End If
                    End If

                ' The SRC branch writes concrete only to FGG or GGG, without the CFG and CGG
                ' copies the RC branch makes.
                Case 3
                    sc = Girderindex2(nc)
                    Dim mateSyurui As String = ""
                    Dim mateFc As Double = 0
                    mateGou = ""
                    Call ConvertFcCode(mateSyurui, mateFc, StbData.StbModel.StbSections.StbSecBeams_SRC(sc).strength_concrete, "", 0)
                    igh = akabane.Z
                    If StbData.StbModel.StbSections.StbSecBeams_SRC(sc).strength_concrete <> "" Then

                        If ConvData.gGirPos(gnum).GirKIND = SBCmatch.ConstGirderF Or ConvData.gGirPos(gnum).GirKIND = SBCmatch.ConstGirderH Then

                            JobData.MateFcZs(igh - 1).FGG.FcShu = mateSyurui
                            JobData.MateFcZs(igh - 1).FGG.Fc = mateFc

                            If ConvData.ConvSettings.Kisokai_Flag = 1 Then
                                If igh = 2 Then
                                    JobData.MateFcZs(0).FGG.FcShu = mateSyurui
                                    JobData.MateFcZs(0).FGG.Fc = mateFc
                                End If
                            End If

                        Else

                            JobData.MateFcZs(igh - 1).GGG.FcShu = mateSyurui
                            JobData.MateFcZs(igh - 1).GGG.Fc = mateFc

                            If ConvData.ConvSettings.Kisokai_Flag = 1 Then
                                If igh = 2 Then
                                    JobData.MateFcZs(0).GGG.FcShu = mateSyurui
                                    JobData.MateFcZs(0).GGG.Fc = mateFc
                                End If
                            End If

                        End If

                    End If

                    '主筋
                    sbuzai = StbData.StbModel.StbSections.StbSecBeams_SRC(sc).D_reinforcement_main
                    gid = StbData.StbModel.StbSections.StbSecBeams_SRC(sc).strength_reinforcement_main

                    ' SRC main bars follow the same slot rules as RC main bars.
                    If sbuzai <> "" Then

                        ssbuzai = Val(sbuzai.Substring(1))
                        si = g_aryRebar(ssbuzai)

                        If si > 0 Then
                            igh = akabane.Z

                            If ConvData.gGirPos(gnum).GirKIND = SBCmatch.ConstGirderF Or ConvData.gGirPos(gnum).GirKIND = SBCmatch.ConstGirderH Then
                                If Haperp = 0 Then
                                    JobData.MateRebarZs(igh - 1, si).FGG.MainX.BarMate = gid
                                Else
                                    JobData.MateRebarZs(igh - 1, si).FGG.MainY.BarMate = gid
                                End If
                            Else
                                If Haperp = 0 Then
                                    JobData.MateRebarZs(igh - 1, si).GGG.MainX.BarMate = gid
                                Else
                                    JobData.MateRebarZs(igh - 1, si).GGG.MainY.BarMate = gid
                                End If

                            End If
                        End If
                    End If

                    '主筋（２段目）
                    sbuzai = StbData.StbModel.StbSections.StbSecBeams_SRC(sc).D_reinforcement_2nd_main
                    gid = StbData.StbModel.StbSections.StbSecBeams_SRC(sc).strength_reinforcement_2nd_main
                    If sbuzai <> "" Then
                        ssbuzai = Val(sbuzai.Substring(1))
                        si = g_aryRebar(ssbuzai)

                        If si > 0 Then

                            igh = akabane.Z

                            If ConvData.gGirPos(gnum).GirKIND = SBCmatch.ConstGirderF Or ConvData.gGirPos(gnum).GirKIND = SBCmatch.ConstGirderH Then
                                If Haperp = 0 Then
                                    JobData.MateRebarZs(igh - 1, si).FGG.MainX.BarMate = gid
                                Else
                                    JobData.MateRebarZs(igh - 1, si).FGG.MainY.BarMate = gid
                                End If
                            Else
                                If Haperp = 0 Then
                                    JobData.MateRebarZs(igh - 1, si).GGG.MainX.BarMate = gid

                                Else
                                    JobData.MateRebarZs(igh - 1, si).GGG.MainY.BarMate = gid
                                End If
                            End If

                        End If

                    End If

                    sbuzai = StbData.StbModel.StbSections.StbSecBeams_SRC(sc).D_stirrup
                    gid = StbData.StbModel.StbSections.StbSecBeams_SRC(sc).strength_stirrup

                    ' Unlike the RC branch, the SRC branch checks for an empty name before the
                    ' first-character test for stirrups, web bars and spacing bars.
                    If sbuzai <> "" Then
                        If Mid(sbuzai, 1, 1) = SBCmatch.ConstBarName1 Then
                            ssbuzai = Val(sbuzai.Substring(1))
                            si = g_aryRebar(ssbuzai)

                            If si > 0 Then
                                igh = akabane.Z

                                If ConvData.gGirPos(gnum).GirKIND = SBCmatch.ConstGirderF Or ConvData.gGirPos(gnum).GirKIND = SBCmatch.ConstGirderH Then
                                    If Haperp = 0 Then
                                        JobData.MateRebarZs(igh - 1, si).FGG.HokyoX.BarMate = gid
                                    Else
                                        JobData.MateRebarZs(igh - 1, si).FGG.HokyoY.BarMate = gid
                                    End If
                                Else
                                    If Haperp = 0 Then
                                        JobData.MateRebarZs(igh - 1, si).GGG.HokyoX.BarMate = gid
                                    Else
                                        JobData.MateRebarZs(igh - 1, si).GGG.HokyoY.BarMate = gid
                                    End If
                                End If

                            End If
                        End If
                    End If


                    sbuzai = StbData.StbModel.StbSections.StbSecBeams_SRC(sc).D_reinforcement_web
                    gid = StbData.StbModel.StbSections.StbSecBeams_SRC(sc).strength_reinforcement_web

                    If sbuzai <> "" Then
                        If Mid(sbuzai, 1, 1) = SBCmatch.ConstBarName1 Then

                            ssbuzai = Val(sbuzai.Substring(1))

                            si = g_aryRebar(ssbuzai)

                            If si > 0 Then
                                igh = akabane.Z

                                If ConvData.gGirPos(gnum).GirKIND = SBCmatch.ConstGirderF Or ConvData.gGirPos(gnum).GirKIND = SBCmatch.ConstGirderH Then
                                    If Haperp = 0 Then
                                        JobData.MateRebarZs(igh - 1, si).FGG.OtherX.BarMate = gid
                                    Else
                                        JobData.MateRebarZs(igh - 1, si).FGG.OtherY.BarMate = gid
                                    End If
                                Else
                                    If Haperp = 0 Then
                                        JobData.MateRebarZs(igh - 1, si).GGG.OtherX.BarMate = gid
                                    Else
                                        JobData.MateRebarZs(igh - 1, si).GGG.OtherY.BarMate = gid
                                    End If
                                End If

                            End If
                        End If
                    End If

                    sbuzai = StbData.StbModel.StbSections.StbSecBeams_SRC(sc).D_bar_spacing
                    gid = StbData.StbModel.StbSections.StbSecBeams_SRC(sc).strength_bar_spacing

                    If sbuzai <> "" Then
                        If Mid(sbuzai, 1, 1) = SBCmatch.ConstBarName1 Then

                            ssbuzai = Val(sbuzai.Substring(1))

                            si = g_aryRebar(ssbuzai)

                            If si > 0 Then

                                igh = akabane.Z

                                If ConvData.gGirPos(gnum).GirKIND = SBCmatch.ConstGirderF Or ConvData.gGirPos(gnum).GirKIND = SBCmatch.ConstGirderH Then
                                    If Haperp = 0 Then
                                        JobData.MateRebarZs(igh - 1, si).FGG.OtherX.BarMate = gid
                                    Else
                                        JobData.MateRebarZs(igh - 1, si).FGG.OtherY.BarMate = gid
                                    End If
                                Else
                                    If Haperp = 0 Then
                                        JobData.MateRebarZs(igh - 1, si).GGG.OtherX.BarMate = gid
                                    Else
                                        JobData.MateRebarZs(igh - 1, si).GGG.OtherY.BarMate = gid
                                    End If
                                End If

                            End If
                        End If
                    End If

            End Select

            ' Only kept girders reach this line, so records stay packed from slot 1 with no gaps.
            firstFlag = firstFlag + 1

            gga_uchi(firstFlag) = New GGGHAIxStructure()
            gga_uchi(firstFlag) = akabane

            ' Under either NewGuidFlag a fresh GUID is made, with StrMyID removed. Otherwise the
            ' file GUID is used when it is non-empty. A girder with neither gets no GID or GUID
            ' here. Any girder given a GID clears bunseki.
            If NewGuidFlag1 Or NewGuidFlag2 Then
                ' placementGid is not reset in this routine, so GID numbering continues from
                ' whatever value it holds on entry.
                placementGid = placementGid + 1
                Dim GIRguid As String = System.Guid.NewGuid().ToString()
                gga_uchi(firstFlag).GID = placementGid
                GIRguid = GIRguid.Replace(ab.di.ϊ(), "")

                gga_uchi(firstFlag).GUID = GIRguid
                bunseki = False
            Else
                If StbData.StbModel.StbMembers.StbGirders(gnum - 1).guid <> "" Then
                    placementGid = placementGid + 1
                    gga_uchi(firstFlag).GID = placementGid
                    gga_uchi(firstFlag).GUID = StbData.StbModel.StbMembers.StbGirders(gnum - 1).guid
                    bunseki = False
                End If
            End If

            ' New points per record keep later changes to pointBN/pointEN from reaching stored
            ' entries.
            pointB(firstFlag) = New CoordTool.Point3D With {.x = pointBN.x, .y = pointBN.y, .z = pointBN.z}
            pointE(firstFlag) = New CoordTool.Point3D With {.x = pointEN.x, .y = pointEN.y, .z = pointEN.z}
            ' Girderindex ties each record back to its 1-based STB girder number for
            ' RenzokuGirder.
            Girderindex(firstFlag) = gnum
' Skipped girders jump here, past the firstFlag increment, the record store and Girderindex.
NextBeam:
        Next

        ' If every girder was skipped, these arrays keep only slot 0.
        ReDim Preserve gga_uchi(firstFlag)
        ReDim Preserve pointB(firstFlag)
        ReDim Preserve pointE(firstFlag)
        ReDim Preserve Girderindex(firstFlag)

        ' The gauge ends at 100 under the placement caption before the post-mark step.
        GaugeProgress.GaugePercent(100, TextMsg(8))

        ' XV_Bunseki and RenzokuGirder run only when no girder was given a GID above.
        If bunseki Then
            ' XV_Bunseki fills dummy with the distinct post section names and E with their count.
            ' For example, posts with sections P1, P2, P1 give E = 2 and dummy = {"", P1, P2}.
            Dim dummy() As String
            ReDim dummy(0)
            Call XV_Bunseki(E, dummy)
            ' xk receives the trimmed records with firstFlag as their last index, the placements,
            ' Girderindex, both point arrays, tbri, and the post marks with their count E.
            Call xk(gga_uchi, firstFlag, ConvData.gGirPos, Girderindex, pointB, pointE, tbri, E, dummy)

        End If

        ' The caption switches to TextMsg(21) for the write.
        GaugeProgress.GaugePercent(100, TextMsg(21))
        ' The table is written even when no girder was kept. A write error is listed but does not
        ' stop the routine.
        cccCount = JobDB.WriteGGGHAI(gga_uchi, False)                  '大梁形状
        ' A nonzero write result is logged through GetErrorMsg, as with the two reads.
        If cccCount <> 0 Then
            ConvCommon.ConvLog.ErrorList.Add(JobDB.GetErrorMsg(cccCount))
        End If

    End Sub

End Module
