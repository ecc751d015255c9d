' Turns each placed footing in the StbDocument model into a FileFormat.FFFHAIxStructure placement
' record, and writes that footing's concrete and rebar materials into the JobData tables for its
' level. The procedure first maps section ids to their positions in StbSecFoundations_RC. It then
' walks the footings, skipping those with no mark in ConvData.gGirPos and those whose node can't
' be resolved. For each remaining footing it derives grid-relative offsets, a rotation and an
' optional triangle eccentricity, and fills the record. ConvData.gGirPos, NodeAxes,
' JobData.KeiNode and the module counter placementGid must already hold data for this model.
Option Strict Off
Option Explicit On
Imports System.Math
Imports SCLib4
Imports ab

Partial Public Module FromSTB14

    ''' <summary>
    ''' On return haiData is 1-based: slots 1 to haiCount hold the kept footings and slot 0 is
    ''' unused. With no footing list, haiCount is 0 and haiData has only a fresh slot 0.
    ''' </summary>
    Private Sub ReadStbFootings(ByRef haiCount As Integer, ByRef haiData() As FileFormat.FFFHAIxStructure)
        'フーチングの取り込み
        Dim idN As Integer
        ' LX, LY and LZ are the node's axis indices from NodeAxes, which JikuTool.INDNODE turns
        ' into a grid node index.
        Dim LX, LY, LZ As Integer
        Dim KIndex As Integer = 0
        ' ST_X, ST_Y and ST_Level first hold the member's own offsets and bottom level, and are
        ' then replaced by offsets from the grid node.
        Dim ST_X As Double = 0.0R
        Dim ST_Y As Double = 0.0R
        Dim ST_Level As Double = 0.0R
        ' Rot is in degrees and is never wrapped into 0–360, so 300 plus 270 stays 570.
        Dim Rot As Double = 0.0R
        Dim BZ_Type As Integer
        Dim r As Integer
        Dim hh As FileFormat.FFFHAIxStructure

        ' The outputs are reset before the early exit so a model without footings still returns a
        ' usable empty result.
        haiCount = 0
        ReDim haiData(0)
        haiData(0) = New FileFormat.FFFHAIxStructure

        If StbDocument.StbModel.StbMembers.StbFootings Is Nothing Then Exit Sub
        ' JobData.FFFSTA is loaded here because the triangular-section branch below searches it by
        ' mark.
        Dim jobDb As DB = New DB(BasicTool.JobFile, "")
        jobDb.ReadFFFSTA(JobData.FFFSTA)

        Dim j As Integer = 0
        Dim rAll As Integer = 0

        j = 0
        ' The progress total also counts strip footings, which this loop doesn't visit, so with 8
        ' footings and 2 strip footings the gauge ends at 80 here.
        rAll = StbDocument.StbModel.StbMembers.StbFootings.Count
        If StbDocument.StbModel.StbMembers.StbStrip_Footings IsNot Nothing Then
            rAll = rAll + StbDocument.StbModel.StbMembers.StbStrip_Footings.Count
        End If
        BasicTool.GaugeProgress.GaugePercent(j, GaugeTitle(10))
        ' IDsectionNo maps a section id to its zero-based position in StbSecFoundations_RC; any id
        ' never listed maps to 0, the first section.
        Dim IDsectionNo(0) As Integer
        Dim ID As Integer = 0
        Dim maxid As Integer = 0
        If StbDocument.StbModel.StbSections.StbSecFoundations_RC IsNot Nothing Then
            maxid = StbDocument.StbModel.StbSections.StbSecFoundations_RC.Count
            ' Example: three sections with ids 5, 12 and 2 start the array at UBound 3. Id 5 grows
            ' it to 105 and stores 0, id 12 stores 1 and id 2 stores 2, and the final trim brings
            ' it back to UBound 12.
            ReDim IDsectionNo(maxid)
            For i = 1 To StbDocument.StbModel.StbSections.StbSecFoundations_RC.Count
                ID = StbDocument.StbModel.StbSections.StbSecFoundations_RC(i - 1).id
                If UBound(IDsectionNo) < ID Then
                    ReDim Preserve IDsectionNo(ID + 100)
                End If
                IDsectionNo(ID) = i - 1
                If maxid < ID Then
                    maxid = ID
                End If
            Next
            ReDim Preserve IDsectionNo(maxid)
        End If

        ' One slot per footing plus slot 0 is enough even if every footing is kept.
        ReDim haiData(StbDocument.StbModel.StbMembers.StbFootings.Count)
        j = 0
        BasicTool.GaugeProgress.GaugePercent(0, GaugeTitle(10))
        For i = 1 To StbDocument.StbModel.StbMembers.StbFootings.Count
            j = j + 1
            ' j / rAll is floating division, so the percentage rises in fractional steps.
            BasicTool.GaugeProgress.GaugePercent(j / rAll * 100, GaugeTitle(10))
            '略符号が配置されていない
            If ConvData.gGirPos(i).DefFugo = "" Then
                ' ConvData.gGirPos is indexed by the 1-based footing number i.
                Continue For
            End If

            ' A new log record is started for every footing, but the shown code only writes it out
            ' when the node lookup fails.
            ConvCommon.ConvLog.MemberRec = New ConvCommon.ConvLog.MemberLogStructure
            ConvCommon.ConvLog.MemberRec.stbBuzai = ab.di.ath()
            ConvCommon.ConvLog.MemberRec.stbId = StbDocument.StbModel.StbMembers.StbFootings(i - 1).id '部材ID
            ConvCommon.ConvLog.MemberRec.stbName = StbDocument.StbModel.StbMembers.StbFootings(i - 1).name '部材名
            ConvCommon.ConvLog.MemberRec.stbIdsec = StbDocument.StbModel.StbMembers.StbFootings(i - 1).id_section '断面ID
            ConvCommon.ConvLog.MemberRec.stbidnum = 1  ' バイアスクラスのコレクション数 ＝ 1
            ConvCommon.ConvLog.MemberRec.stbIdNo(1) = StbDocument.StbModel.StbMembers.StbFootings(i - 1).idNode '節点ID

            '梁中心位置
            ST_X = StbDocument.StbModel.StbMembers.StbFootings(i - 1).offset_X
            ST_Y = StbDocument.StbModel.StbMembers.StbFootings(i - 1).offset_Y
            ST_Level = StbDocument.StbModel.StbMembers.StbFootings(i - 1).level_bottom

            idN = StbDocument.StbModel.StbMembers.StbFootings(i - 1).idNode
            ' NodeIndexById gives -1 for an unknown node id. The footing is then marked -1 in
            ' gGirPos, logged and left out of haiData.
            r = NodeIndexById(idN)
            If r = -1 Then
                ConvData.gGirPos(i).STBHaichiInd = -1
                ConvData.gGirPos(i).STBSectionID = -1
                ConvCommon.ConvLog.MemberRec.stbErrorMes = ab.di.anw() & r & ab.di.anx()
                ConvCommon.ConvLog.AddMemberLog()
                Continue For
            End If
            LX = NodeAxes.Xpos(r)
            LY = NodeAxes.Ypos(r)
            LZ = NodeAxes.Zpos(r)
            ' With Kisokai_Flag set to 1 the footing is placed on grid level index 1, whatever the
            ' node's own Z axis.
            If ConvData.ConvSettings.Kisokai_Flag = 1 Then LZ = 1
            ' KIndex is the grid node. The next three lines turn the node's absolute coordinate
            ' plus the member offset into an offset from that grid node, round it with ab.b.aan
            ' and convert it back to Double. For example, node x 6150, offset 50 and grid PosiX
            ' 6000 give 200.
            KIndex = JikuTool.INDNODE(LX, LY, LZ)

            '座標基点が絶対SBIM図の節点No０の場合
            ST_X = Format(StbDocument.StbModel.StbNodes(r).x + ST_X - JobData.KeiNode(KIndex).PosiX, ab.b.aan)
            ST_Y = Format(StbDocument.StbModel.StbNodes(r).y + ST_Y - JobData.KeiNode(KIndex).PosiY, ab.b.aan)
            ' Example for the level: node z -1500, level_bottom -200 and grid PosiZ -1500 give
            ' ST_Level -200.
            ST_Level = Format(StbDocument.StbModel.StbNodes(r).z + ST_Level - JobData.KeiNode(KIndex).PosiZ, ab.b.aan)

            'IDsectionNo
            ID = StbDocument.StbModel.StbMembers.StbFootings(i - 1).id_section
            '"それを保有するID_sectionの　インデックス"
            Dim sectionInd As Integer = IDsectionNo(ID)
            ' Rot starts from the footing's own rotate value; the block below may adjust or
            ' replace it.
            Rot = StbDocument.StbModel.StbMembers.StbFootings(i - 1).rotate
            Dim PS As Double = 0.0R
            Dim PE As Double = 0.0R
            ' The shape and direction adjustments run unless the combined And of the three flags
            ' equals True. When they are skipped, Rot stays the raw rotate value and PS and PE
            ' stay 0.
            If (BasicTool.DevelopmentFlag.FFFstaSS7typeAdded And GlobalModule.kaiteki_flg And ConvData.ConvSettings.KuiKisoInputType = 0) <> True Then
                BZ_Type = StbDocument.StbModel.StbSections.StbSecFoundations_RC(sectionInd).StbSecFigure.StbSecFigureType
                ' Figure type 3 turns the footing back by 90 degrees. Type 9 does the same only
                ' when B1 is smaller than B2. Type 10 keeps Rot. Every other type adds the
                ' placement's own rotation from gGirPos.
                Select Case BZ_Type
                    Case 3 '終り
                        Rot = Rot - 90 '終り 
                    Case 9 '　四角プロテクト付き円
                        If StbDocument.StbModel.StbSections.StbSecFoundations_RC(sectionInd).StbSecFigure.StbStbSecSirType_41.B1 >= StbDocument.StbModel.StbSections.StbSecFoundations_RC(sectionInd).StbSecFigure.StbStbSecSirType_41.B2 Then Exit Select
                        Rot = Rot - 90 '終り 
                    Case 10 '　多角形
                    Case Else
                        Rot = Rot + ConvData.gGirPos(i).Rot
                End Select
                Dim DefF As Integer = 0
                ' Per DefST: for 32, directions 4–7 replace Rot with a fixed angle and 0–3 add to
                ' it. For 33, directions 4–7 add. For 71, 90 is always added. For 34, directions
                ' 0–3 add. Any other direction leaves Rot as it is. Example: DefST 33, direction 4
                ' and Rot 30 give 120; DefST 32 with direction 6 gives 270 whatever came before.
                If GlobalModule.kaiteki_flg = True Then
                    If ConvData.gGirPos(i).DefST = 32 Then '上下フーチング  4,5,6,7
                        DefF = StbDocument.StbModel.StbMembers.StbFootings(i - 1).direction
                        Select Case DefF
                            Case 4 'X+
                                Rot = 90
                            Case 5
                                Rot = 0
                            Case 6
                                Rot = 270
                            Case 7
                                Rot = 180
                            Case 0
                                Rot = Rot + 0
                            Case 1
                                Rot = Rot + 270
                            Case 2
                                Rot = Rot + 180
                            Case 3
                                Rot = Rot + 90
                        End Select
                    ElseIf ConvData.gGirPos(i).DefST = 33 Then '上下フーチング  0,1,2,3
                        DefF = StbDocument.StbModel.StbMembers.StbFootings(i - 1).direction
                        Select Case DefF
                            Case 4 'X-
                                Rot = Rot + 90
                            Case 5
                                Rot = Rot + 0
                            Case 6
                                Rot = Rot + 270
                            Case 7
                                Rot = Rot + 180
                        End Select

                    ElseIf ConvData.gGirPos(i).DefST = 71 Then '斜めフーチング  
                        Rot = Rot + 90
                    ElseIf ConvData.gGirPos(i).DefST = 34 Then '壁フーチング  0,1,2,3
                        DefF = StbDocument.StbModel.StbMembers.StbFootings(i - 1).direction
                        Select Case DefF
                            Case 0 'X+
                                Rot = Rot + 0
                            Case 1
                                Rot = Rot + 270
                            Case 2
                                Rot = Rot + 180
                            Case 3
                                Rot = Rot + 90
                        End Select
                    End If
                End If

                ' For figure type 4 the first FFFSTA entry from index 1 with the same mark decides
                ' things. If its Type isn't 31 no eccentricity is applied. If it is 31, the
                ' triangle's offset is rotated into PS and PE.
                If StbDocument.StbModel.StbSections.StbSecFoundations_RC(sectionInd).StbSecFigure.StbSecFigureType = 4 Then
                    Dim Fugo As String = ConvData.gGirPos(i).DefFugo
                    For c As Integer = 1 To UBound(JobData.FFFSTA)
                        If JobData.FFFSTA(c).Fugo = Fugo Then
                            ' The matched entry is also left in the shared FileFormat.FFS.
                            FileFormat.FFS = JobData.FFFSTA(c)
                            If FileFormat.FFS.Type <> 31 Then
                                Exit For
                            End If
                            Dim c_B As Double = StbDocument.StbModel.StbSections.StbSecFoundations_RC(sectionInd).StbSecFigure.StbSecEqi_Triangle.B
                            Dim c_C As Double = StbDocument.StbModel.StbSections.StbSecFoundations_RC(sectionInd).StbSecFigure.StbSecEqi_Triangle.C
                            Dim c_S As Double = ((c_B / 2 + c_C) * Math.Sqrt(3))
                            ' Example: B 1000 and C 200 give c_S = 700·√3 ≈ 1212.4 and cw ≈
                            ' 600·√3·0.5 − 404.1 ≈ 115.5. At Rot 0 that is PS 0 and PE 115.5; at
                            ' Rot 90 it is PS −115.5 and PE about 0.
                            Dim cw As Double = (c_B + c_C * 2 - c_C) / 2 * Math.Sqrt(3) * 0.5 - c_S / 3
                            PS = -cw * Sin(Rot / 180 * PI)
                            PE = cw * Cos(Rot / 180 * PI)
                            Exit For
                        End If
                    Next c
                End If
            End If
            ' The search keys and location code come from the grid node KIndex, not from the STB
            ' node.
            hh = New FileFormat.FFFHAIxStructure
            hh.Fugo = ConvData.gGirPos(i).DefFugo '略符号
            hh.NodeID = KIndex '場所コード
            hh.X = JobData.KeiNode(KIndex).VID1 'X検索キー
            hh.Y = JobData.KeiNode(KIndex).VID2 'Y検索キー
            hh.Z = JobData.KeiNode(KIndex).HID     'Z検索キー
            hh.Angle = Rot  '部材角度 
            '間隔
            '偏心
            'オフセットＸ・Ｙ・Ｚ方向偏心
            hh.Offset = New FileFormat.FFFHAIxStructure.OffsetxStructure With {
                .X = ST_X + PS,
                .Y = ST_Y + PE,
                .Z = ST_Level}
            '杭関連
            '頭処理法
            '軸断面情報
            hh.Fks.DW = StbDocument.StbModel.StbMembers.StbFootings(i - 1).thickness_ex_start_Y  '梁せいＤＷ
            hh.Fks.UW = StbDocument.StbModel.StbMembers.StbFootings(i - 1).thickness_ex_end_Y   '梁せいＵＷ
            hh.Fks.LW = StbDocument.StbModel.StbMembers.StbFootings(i - 1).thickness_ex_start_X  '内法巾ＬＷ
            hh.Fks.RW = StbDocument.StbModel.StbMembers.StbFootings(i - 1).thickness_ex_end_X  '内法巾ＲＷ

            '梁関連情報
            'かぶり設定
            hh.Kbr.Btm = StbDocument.StbModel.StbSections.StbSecFoundations_RC(sectionInd).depth_cover_bottom '下かぶり 
            hh.Kbr.Top = StbDocument.StbModel.StbSections.StbSecFoundations_RC(sectionInd).depth_cover_top '標準上かぶり
            hh.Kbr.Com = StbDocument.StbModel.StbSections.StbSecFoundations_RC(sectionInd).depth_cover_side '標準横かぶり
            ' A cover of exactly 0 counts as unset and becomes 70.
            If hh.Kbr.Btm = 0.0R Then hh.Kbr.Btm = 70.0R
            If hh.Kbr.Top = 0.0R Then hh.Kbr.Top = 70.0R
            If hh.Kbr.Com = 0.0R Then hh.Kbr.Com = 70.0R

            '配筋指定
            'コンクリート情報
            Dim Fc As String = StbDocument.StbModel.StbSections.StbSecFoundations_RC(sectionInd).strength_concrete
            Dim ZZFc As String = ""
            Dim ZZZFc As Double = 0
            ' The two empty values passed to ConvertFcCode are then stored as FcShu and Fc for
            ' this level.
            ConvertFcCode(ZZFc, ZZZFc, Fc, "", 0)
            ' Materials are kept per level index, which is the Z key minus 1 and never below 0, so
            ' HID 1 gives index 0. A later footing on the same level overwrites an earlier one's
            ' values.
            Dim i_Kno As Integer = hh.Z - 1
            If i_Kno < 0 Then i_Kno = 0
            ' An empty concrete strength leaves the level's concrete entry untouched.
            If Fc <> "" Then
                JobData.MateFcZs(i_Kno).FFF.FcShu = ZZFc
                JobData.MateFcZs(i_Kno).FFF.Fc = ZZZFc
            End If
            '主筋
            Dim D2 As String = ""
            Dim Strength2 As String = ""
            Dim ii As Integer
            ' Only arrangement types 1, 2, 3 and 5 feed the rebar table; any other type leaves it
            ' unchanged. In each list, null entries and entries with an empty D are skipped. The
            ' text after D's first character is read with Val and looked up in g_aryRebar, so
            ' "D13" looks up g_aryRebar(13). Main, Hokyo and Other all get the same diameter and
            ' strength, and a later entry with the same lookup result replaces an earlier one.
            Select Case StbDocument.StbModel.StbSections.StbSecFoundations_RC(sectionInd).StbSecBar_Arrangement.StbSecBar_ArrangementType
                Case 1 'この場合再配筋情報はない
                    If StbDocument.StbModel.StbSections.StbSecFoundations_RC(sectionInd).StbSecBar_Arrangement.StbSecRect IsNot Nothing Then
                        For k As Integer = 1 To StbDocument.StbModel.StbSections.StbSecFoundations_RC(sectionInd).StbSecBar_Arrangement.StbSecRect.Count
                            If StbDocument.StbModel.StbSections.StbSecFoundations_RC(sectionInd).StbSecBar_Arrangement.StbSecRect(k - 1) Is Nothing Then Continue For
                            D2 = StbDocument.StbModel.StbSections.StbSecFoundations_RC(sectionInd).StbSecBar_Arrangement.StbSecRect(k - 1).D
                            Strength2 = StbDocument.StbModel.StbSections.StbSecFoundations_RC(sectionInd).StbSecBar_Arrangement.StbSecRect(k - 1).strength
                            If D2 = "" Then Continue For
                            ii = g_aryRebar(Val(D2.Substring(1)))
                            If ii > 0 Then
                                JobData.MateRebarZs(i_Kno, ii).FFF.Main = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE With {
                                        .BarKei = D2, .BarMate = Strength2}
                                '補強筋
                                JobData.MateRebarZs(i_Kno, ii).FFF.Hokyo = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE With {
                                        .BarKei = D2, .BarMate = Strength2}
                                'その他筋
                                JobData.MateRebarZs(i_Kno, ii).FFF.Other = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE With {
                                        .BarKei = D2, .BarMate = Strength2}
                            End If
                        Next
                    End If
                ' Same rule as type 1, reading the StbSecTriangle list.
                Case 2 'この場合再配筋情報はない
                    If StbDocument.StbModel.StbSections.StbSecFoundations_RC(sectionInd).StbSecBar_Arrangement.StbSecTriangle IsNot Nothing Then
                        For k As Integer = 1 To StbDocument.StbModel.StbSections.StbSecFoundations_RC(sectionInd).StbSecBar_Arrangement.StbSecTriangle.Count
                            If StbDocument.StbModel.StbSections.StbSecFoundations_RC(sectionInd).StbSecBar_Arrangement.StbSecTriangle(k - 1) Is Nothing Then Continue For
                            D2 = StbDocument.StbModel.StbSections.StbSecFoundations_RC(sectionInd).StbSecBar_Arrangement.StbSecTriangle(k - 1).D
                            Strength2 = StbDocument.StbModel.StbSections.StbSecFoundations_RC(sectionInd).StbSecBar_Arrangement.StbSecTriangle(k - 1).strength
                            If D2 = "" Then Continue For
                            ii = g_aryRebar(Val(D2.Substring(1)))
                            If ii > 0 Then
                                JobData.MateRebarZs(i_Kno, ii).FFF.Main = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE With {
                                    .BarKei = D2, .BarMate = Strength2}
                                '補強筋
                                JobData.MateRebarZs(i_Kno, ii).FFF.Hokyo = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE With {
                                    .BarKei = D2, .BarMate = Strength2}
                                'その他筋
                                JobData.MateRebarZs(i_Kno, ii).FFF.Other = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE With {
                                    .BarKei = D2, .BarMate = Strength2}
                            End If
                        Next k
                    End If
                ' Same rule as type 1, reading the StbSecThreeWay list.
                Case 3 'この場合再配筋情報はない
                    If StbDocument.StbModel.StbSections.StbSecFoundations_RC(sectionInd).StbSecBar_Arrangement.StbSecThreeWay IsNot Nothing Then
                        For k As Integer = 1 To StbDocument.StbModel.StbSections.StbSecFoundations_RC(sectionInd).StbSecBar_Arrangement.StbSecThreeWay.Count
                            If StbDocument.StbModel.StbSections.StbSecFoundations_RC(sectionInd).StbSecBar_Arrangement.StbSecThreeWay(k - 1) Is Nothing Then Continue For
                            D2 = StbDocument.StbModel.StbSections.StbSecFoundations_RC(sectionInd).StbSecBar_Arrangement.StbSecThreeWay(k - 1).D
                            Strength2 = StbDocument.StbModel.StbSections.StbSecFoundations_RC(sectionInd).StbSecBar_Arrangement.StbSecThreeWay(k - 1).strength
                            If D2 = "" Then Continue For
                            ii = g_aryRebar(Val(D2.Substring(1)))
                            If ii > 0 Then
                                JobData.MateRebarZs(i_Kno, ii).FFF.Main = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE With {
                                    .BarKei = D2, .BarMate = Strength2}
                                '補強筋
                                JobData.MateRebarZs(i_Kno, ii).FFF.Hokyo = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE With {
                                    .BarKei = D2, .BarMate = Strength2}
                                'その他筋
                                JobData.MateRebarZs(i_Kno, ii).FFF.Other = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE With {
                                    .BarKei = D2, .BarMate = Strength2}
                            End If
                        Next k
                    End If
                ' Same rule as type 1, reading the StbSecSirType list.
                Case 5 'この場合再配筋情報はない
                    If StbDocument.StbModel.StbSections.StbSecFoundations_RC(sectionInd).StbSecBar_Arrangement.StbSecSirType IsNot Nothing Then
                        For k As Integer = 1 To StbDocument.StbModel.StbSections.StbSecFoundations_RC(sectionInd).StbSecBar_Arrangement.StbSecSirType.Count
                            If StbDocument.StbModel.StbSections.StbSecFoundations_RC(sectionInd).StbSecBar_Arrangement.StbSecSirType(k - 1) Is Nothing Then Continue For
                            D2 = StbDocument.StbModel.StbSections.StbSecFoundations_RC(sectionInd).StbSecBar_Arrangement.StbSecSirType(k - 1).D
                            Strength2 = StbDocument.StbModel.StbSections.StbSecFoundations_RC(sectionInd).StbSecBar_Arrangement.StbSecSirType(k - 1).strength
                            If D2 = "" Then Continue For
                            ii = g_aryRebar(Val(D2.Substring(1)))
                            If ii > 0 Then
                                JobData.MateRebarZs(i_Kno, ii).FFF.Main = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE With {
                                    .BarKei = D2, .BarMate = Strength2}
                                '補強筋
                                JobData.MateRebarZs(i_Kno, ii).FFF.Hokyo = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE With {
                                    .BarKei = D2, .BarMate = Strength2}
                                'その他筋
                                JobData.MateRebarZs(i_Kno, ii).FFF.Other = New FileFormat.MATETKSTDxStructure.MATETKSTDxKEIMATE With {
                                    .BarKei = D2, .BarMate = Strength2}
                            End If
                        Next k
                    End If
            End Select


            ' haiCount only grows for footings that reach this point, so skipped footings leave no
            ' gaps in haiData.
            haiCount = haiCount + 1
            ' The fresh instance is replaced at once by hh on the next line.
            haiData(haiCount) = New FileFormat.FFFHAIxStructure
            haiData(haiCount) = hh
            ' placementGid is shared at module level, so GIDs keep counting from earlier imports
            ' instead of restarting at 1.
            placementGid = placementGid + 1
            ' A new GUID, with the characters returned by ab.di.ϊ() removed, is only kept when the
            ' footing has no guid of its own.
            Dim uid As String = System.Guid.NewGuid.ToString.Replace(ab.di.ϊ(), "") '新規にGUIDを付与する
            If StbDocument.StbModel.StbMembers.StbFootings(i - 1).guid <> "" Then
                uid = StbDocument.StbModel.StbMembers.StbFootings(i - 1).guid
            End If
            haiData(haiCount).GID = placementGid
            haiData(haiCount).GUID = uid
        Next i
        ' The array is trimmed to the kept footings; if none were kept, only slot 0 remains.
        ReDim Preserve haiData(haiCount)
    End Sub
End Module
