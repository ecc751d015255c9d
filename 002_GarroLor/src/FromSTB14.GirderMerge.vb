Option Strict Off
Option Explicit On

Imports System.Math

Imports SCLib4
Imports SBIMtool

Partial Public Module FromSTB14

    '############################################################################
    '基本柱心々で梁をまとめる
    Private Sub xk(ByRef GA() As FileFormat.GGGHAIxStructure, ByRef NowGTYP As Integer, ByVal K() As ConvData.GirPosInfo, ByVal Ind() As Integer _
                   , ByVal P() As CoordTool.Point3D, ByVal Q() As CoordTool.Point3D _
                   , ByVal CA() As FileFormat.CCCHAIxStructure, CailNum As Integer, ByVal TiFugo() As String _
                   )
        ' Joins same-mark beam segments that meet end to end, then splits beams at interior grid
        ' lines where a column or a crossing beam is found, and finally numbers every beam with
        ' placementGid and a new GUID. GA is ByRef and may come back shorter or longer. P and Q are
        ' ByVal, but the merge writes to their elements still reach the caller, because only the
        ' array reference is copied.
        Dim i As Integer
        ' j is the interior grid index walked by the split pass. In the X pass it is an X line
        ' number; in the Y pass it is an offset Y index, the same numbering as GA's STY and ENY.
        Dim j As Integer
        ' NS names the joint between ii and jj: 1 start to start, 2 ii's start to jj's end, 3 ii's
        ' end to jj's start, 4 end to end. 0 means the two beams do not touch.
        Dim NS As Integer
        ' nl holds the same four cases as NS, but found by comparing grid indexes. It is used only
        ' when no ends coincide in space.
        Dim nl As Integer
        ' Distance tolerance used both for endpoint coincidence and for the distance of jj's ends
        ' from ii's line.
        Dim MergeMax As Double = 0.01
        ' Set once any pair is merged. Together with SubBeamFlg it decides at the end whether GA
        ' is only renumbered or fully rebuilt from GA2 and the new pieces.
        Dim MergeFlg As Boolean = False
        ' Set once any beam is cut at an interior node in the split pass.
        Dim SubBeamFlg As Boolean = False
        ' stXX, stXY and st_Zz hold the grid point of the joint, taken from ii's end on the joint
        ' side. stXY is in offset Y numbering.
        Dim stXX As Integer
        Dim stXY As Integer
        Dim st_Zz As Integer
        ' True when a column is found at the joint, which stops the merge of this pair.
        Dim InConsFlg As Boolean

        ' In the merge pass dx1 to dz2 hold the two beams' direction vectors. The split pass
        ' reuses them, first as part vectors along a beam and later as plain coordinates for
        ' distances.
        Dim dx1 As Double
        Dim dy1 As Double
        Dim dz1 As Double
        Dim dx2 As Double
        Dim dy2 As Double
        Dim dz2 As Double
        ' Angle tolerance passed to ab.b.aat. The merge pass sets it from Atan2, and the split
        ' pass overwrites it with 0.05 before each use there.
        Dim GosaKakudo As Double

        ' PNodeID1 holds a start grid index in the split pass (STX or offset STY), not a node ID.
        Dim PNodeID1 As Integer
        Dim pNX As Integer
        Dim pNY As Integer
        Dim iii As Integer
        Dim cc1 As Integer
        Dim cc2 As Integer
        Dim ii As Integer
        Dim jj As Integer
        Dim kk As Integer
        ' KeiJu is the distance from the original start node to a cut node. KeiJu2 is the full
        ' start-to-end length. Their ratio places the cut along the beam's offsets.
        Dim KeiJu As Double
        Dim KeiJu2 As Double
        ' iWA counts steps across both passes, so the gauge keeps rising from the first pass into
        ' the second instead of restarting.
        Dim iWA As Integer = 0
        ' With only entry 0 in GA, GaugeMax is 0, but neither loop runs, so nothing is divided by
        ' it.
        Dim GaugeMax As Integer

        ' Both passes add one step per beam, so the gauge reaches 100 at the end. With 50 beams,
        ' GaugeMax is 100 and each beam moves the gauge by 1 percent.
        GaugeMax = UBound(GA) * 2
        ' The loops below read omi by X grid, Y grid and a 0 or 1 direction index. It is passed to
        ' the other xk overload before any read.
        Dim omi(JobData.Nspx + 1, JobData.Nspy + 1, JobData.Nspz + 1) As Integer
        ' This call matches the first overload's signature, with NowGTYP as its count. That
        ' overload ReDims its ByRef levels argument, so omi's declared shape is replaced and its
        ' last index becomes a direction of 0 or 1. Only GA entries 1 to NowGTYP are scanned. A
        ' filled cell holds a level number, positive when the girder's K entry has DefST 1 and
        ' negative otherwise.
        xk(GA, NowGTYP, K, Ind, omi)

        ' All arrays are used from index 1. Index 0 of GA, P, Q and Ind is never read, and P, Q
        ' and Ind need at least UBound(GA) entries.
        For ii = 1 To UBound(GA)
            iWA = iWA + 1
            BasicTool.GaugeProgress.GaugePercent(CInt(iWA / GaugeMax * 100), ab.di.avf())

            ' A beam whose Fugo was cleared by an earlier merge is skipped as ii. Partners are
            ' filtered by K(...).DefFugo instead, which is cleared at the same moment.
            If GA(ii).Fugo <> "" Then
                ' Beams of kind ab.di.ail() or ab.di.avg() never take part in any merge, whether
                ' as ii or as jj. The split pass applies the same filter.
                If K(Ind(ii)).GirKIND <> ab.di.ail() And K(Ind(ii)).GirKIND <> ab.di.avg() Then '中には柱（端末柱など）が入っていることがある
                    ' Both vectors run from Q to P, so their directions can be compared by the
                    ' same convention whichever way each beam is stored.
                    dx1 = P(ii).x - Q(ii).x
                    dy1 = P(ii).y - Q(ii).y
                    dz1 = P(ii).z - Q(ii).z
                    ' jj starts after ii, so each pair is examined once. ii always survives a
                    ' merge and jj is always the one removed.
                    For jj = ii + 1 To UBound(GA)
                        If K(Ind(jj)).DefFugo <> "" Then
                            If K(Ind(jj)).GirKIND <> ab.di.ail() And K(Ind(jj)).GirKIND <> ab.di.avg() Then '中には柱（端末柱など）が入っていることがある
                                ' Ind maps a beam to its K entry. When jj is merged, that entry's
                                ' DefFugo is cleared, so every beam sharing the entry also stops
                                ' being a partner.
                                If K(Ind(ii)).DefFugo = K(Ind(jj)).DefFugo Then '符号が同じ
                                    dx2 = P(jj).x - Q(jj).x
                                    dy2 = P(jj).y - Q(jj).y
                                    dz2 = P(jj).z - Q(jj).z
                                    ' NS and nl are reset for every pair, so a joint found for an
                                    ' earlier jj never carries over.
                                    NS = 0
                                    nl = 0

                                    '始点または終点が一致してなければならない。
                                    If CoordTool.PointPointDist3D(P(ii), P(jj)) < MergeMax Then NS = 1
                                    If CoordTool.PointPointDist3D(P(ii), Q(jj)) < MergeMax Then NS = 2
                                    If CoordTool.PointPointDist3D(Q(ii), P(jj)) < MergeMax Then NS = 3
                                    If CoordTool.PointPointDist3D(Q(ii), Q(jj)) < MergeMax Then NS = 4

                                    ' When no ends coincide in space, equal grid indexes on the
                                    ' same level are used instead. Such a match is accepted only
                                    ' if both ends of jj lie within MergeMax of ii's line.
                                    If NS = 0 Then
                                        nl = 0
                                        ' As with NS, later lines overwrite nl, so the highest
                                        ' matching case wins.
                                        If GA(ii).STX = GA(jj).STX And GA(ii).STY = GA(jj).STY And GA(ii).Z = GA(jj).Z Then nl = 1
                                        If GA(ii).STX = GA(jj).ENX And GA(ii).STY = GA(jj).ENY And GA(ii).Z = GA(jj).Z Then nl = 2
                                        If GA(ii).ENX = GA(jj).STX And GA(ii).ENY = GA(jj).STY And GA(ii).Z = GA(jj).Z Then nl = 3
                                        If GA(ii).ENX = GA(jj).ENX And GA(ii).ENY = GA(jj).ENY And GA(ii).Z = GA(jj).Z Then nl = 4

                                        ' No shared grid point either, so this jj is skipped and
                                        ' ii moves on to the next partner.
                                        If nl = 0 Then Continue For

                                        '傾きが同じかチェック
                                        Dim d1 As Double
                                        Dim d2 As Double
                                        d1 = CoordTool.LinePointDist3D(P(ii).x, P(ii).y, P(ii).z, Q(ii).x, Q(ii).y, Q(ii).z, P(jj).x, P(jj).y, P(jj).z)
                                        d2 = CoordTool.LinePointDist3D(P(ii).x, P(ii).y, P(ii).z, Q(ii).x, Q(ii).y, Q(ii).z, Q(jj).x, Q(jj).y, Q(jj).z)

                                        ' The grid-based case becomes the joint case, and the rest
                                        ' of the code treats it exactly like a coincidence found
                                        ' in space.
                                        If Abs(d1) < MergeMax And Abs(d2) < MergeMax Then
                                            NS = nl
                                        Else
                                            Continue For
                                        End If
                                    End If

                                    ' Tolerance angle in degrees: Atan2(3, 100) corresponds to a
                                    ' slope of 3 in 100, about 1.72 degrees.
                                    GosaKakudo = Atan2(3, 100) * 180 / PI
                                    ' The joint is checked for other members only when ab.b.aat
                                    ' returns False. When it returns True this check is skipped,
                                    ' and only the column and Sigu checks below apply.
                                    If ab.b.aat(dx1, dy1, dz1, dx2, dy2, dz2, GosaKakudo) = False Then

                                        '一致する節点の数を数える。3個なら中に何もないので、方向が一致している場合のみマージ
                                        Dim PNodeID As Integer
                                        ' The joint node is taken from ii's own end, its start
                                        ' node for cases 1 and 2 and its end node for cases 3 and
                                        ' 4.
                                        PNodeID = 0
                                        Select Case NS
                                            Case 1, 2
                                                PNodeID = GA(ii).SNodeID
                                            Case 3, 4
                                                PNodeID = GA(ii).ENodeID
                                        End Select

                                        Dim PX As Integer
                                        Dim PY As Integer
                                        Dim PZ As Integer
                                        ' PX, PY and PZ are the grid indexes read from ab.b.zw for
                                        ' the joint node. The loop below compares them with the
                                        ' same fields of every other beam's end nodes.
                                        PX = ab.b.zw(PNodeID).Xn
                                        PY = ab.b.zw(PNodeID).Yn
                                        PZ = ab.b.zw(PNodeID).Zn

                                        Dim nSX As Integer
                                        Dim nSY As Integer
                                        Dim nSZ As Integer
                                        Dim nEX As Integer
                                        Dim nEY As Integer
                                        Dim nEZ As Integer
                                        ' True when another member is found at the joint.
                                        Dim VBAns As Boolean = False

                                        ' The merge is blocked if a third beam uses the joint
                                        ' node, or if a straight X-line or Y-line beam on the same
                                        ' level covers the joint's grid point.
                                        For iii = 1 To UBound(GA)
                                            ' This loop does not check Fugo, so beams already
                                            ' merged away earlier still take part, with their node
                                            ' IDs as they were when they were removed.
                                            If iii <> ii And iii <> jj Then
                                                If GA(iii).SNodeID = PNodeID Or GA(iii).ENodeID = PNodeID Then
                                                    VBAns = True
                                                    Exit For
                                                Else
                                                    nSX = ab.b.zw(GA(iii).SNodeID).Xn
                                                    nSY = ab.b.zw(GA(iii).SNodeID).Yn
                                                    nSZ = ab.b.zw(GA(iii).SNodeID).Zn
                                                    nEX = ab.b.zw(GA(iii).ENodeID).Xn
                                                    nEY = ab.b.zw(GA(iii).ENodeID).Yn
                                                    nEZ = ab.b.zw(GA(iii).ENodeID).Zn

                                                    ' Only the start node's level is compared with the
                                                    ' joint's level; the other beam's end level is not
                                                    ' read here.
                                                    If PZ = nSZ Then
                                                        ' A beam whose two ends share X index PX runs along
                                                        ' a Y line through the joint's X line. It blocks the
                                                        ' merge when its Y range holds PY.
                                                        If nSX = nEX And nSX = PX Then
                                                            ' The range loops run only when the start index is
                                                            ' not above the end index. A beam stored with its
                                                            ' end before its start is therefore not seen as
                                                            ' passing through the joint.
                                                            For cc1 = nSY To nEY
                                                                If cc1 = PY Then
                                                                    VBAns = True
                                                                    Exit For
                                                                End If
                                                            Next
                                                            ' Leaves the iii loop at once; VBAns stays True for
                                                            ' the test after the loop.
                                                            If VBAns = True Then Exit For
                                                        End If

                                                        ' The same test for a beam along an X line on the
                                                        ' joint's Y index, scanning its X range for PX.
                                                        If nSY = nEY And nSY = PY Then
                                                            For cc2 = nSX To nEX
                                                                If cc2 = PX Then
                                                                    VBAns = True
                                                                    Exit For
                                                                End If
                                                            Next
                                                            If VBAns = True Then Exit For
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        Next
                                        ' Continue For here moves on to the next jj; ii is kept.
                                        If VBAns = True Then Continue For

                                    End If

                                    '接合部の柱の中にある接合かどうかのチェック
                                    Select Case NS
                                        ' For the grid-based cases the joint's grid indexes equal
                                        ' jj's too, so reading them from ii gives the same point
                                        ' either way.
                                        Case 1, 2
                                            stXX = GA(ii).STX
                                            stXY = GA(ii).STY
                                            st_Zz = GA(ii).Z
                                        Case 3, 4
                                            stXX = GA(ii).ENX
                                            stXY = GA(ii).ENY
                                            st_Zz = GA(ii).Z
                                    End Select

                                    ' InConsFlg is reset per pair, so a column found for an
                                    ' earlier jj does not block later ones.
                                    InConsFlg = False
                                    ' hCF, hCN and hCY start at direction 0 and the joint itself.
                                    ' They change only for beams that run straight along Y or
                                    ' along X.
                                    Dim hCF As Integer = 0
                                    Dim hCN As Integer = stXX
                                    Dim hCY As Integer = stXY
                                    ' hCF is the omi direction index: 1 for a beam along Y (same X
                                    ' at both ends) and 0 for a beam along X. The cell one grid
                                    ' step back is tested as well as the joint cell.
                                    If GA(ii).STX = GA(ii).ENX Then
                                        hCF = 1
                                        hCY = stXY - 1
                                        ' The clamp keeps hCY - (Nspx + 1) at least 1. Example:
                                        ' Nspx 3 and stXY 5 give hCY 4, which is raised to 5, so
                                        ' both omi reads hit row 1.
                                        If hCY < JobData.Nspx + 1 + 1 Then hCY = JobData.Nspx + 1 + 1
                                    ElseIf GA(ii).STY = GA(ii).ENY Then
                                        hCF = 0
                                        ' For a beam that runs along neither X nor Y, hCN and hCY
                                        ' stay at the joint itself, so the same cell is read
                                        ' twice.
                                        hCN = stXX - 1
                                        ' The clamp keeps the X index at least 1. At stXX 1 both
                                        ' omi reads hit the same cell.
                                        If hCN < 1 Then hCN = 1
                                    End If

                                    ' A column node on the joint's level and grid point sets
                                    ' InConsFlg, which stops the merge. Which column end counts
                                    ' depends on the kind of both beams: the bottom node for
                                    ' ab.di.avh(), the top node for ab.di.ο(), and either node
                                    ' otherwise.
                                    If omi(hCN, hCY - (JobData.Nspx + 1), hCF) > 0 Or omi(stXX, stXY - (JobData.Nspx + 1), hCF) > 0 Then
                                        If K(Ind(ii)).GirKIND = ab.di.avh() And K(Ind(jj)).GirKIND = ab.di.avh() Then

                                            '段梁同士の連結時は梁間隔芯で計算する
                                            For i = 1 To UBound(CA)
                                                ' A column's Yn is in plain numbering, so Nspx + 1
                                                ' is added to compare it with the offset stXY.
                                                If ab.b.zw(CA(i).BNodeID).Zn = st_Zz And ab.b.zw(CA(i).BNodeID).Xn = stXX Then
                                                    If ab.b.zw(CA(i).BNodeID).Yn + (JobData.Nspx + 1) = stXY Then
                                                        InConsFlg = True
                                                        Exit For
                                                    End If
                                                End If
                                            Next

                                        ElseIf K(Ind(ii)).GirKIND = ab.di.ο() And K(Ind(jj)).GirKIND = ab.di.ο() Then
                                            ' Same search as above, but matched on each column's
                                            ' top node.
                                            For i = 1 To UBound(CA)
                                                If ab.b.zw(CA(i).TNodeID).Zn = st_Zz And ab.b.zw(CA(i).TNodeID).Xn = stXX Then
                                                    If ab.b.zw(CA(i).TNodeID).Yn + (JobData.Nspx + 1) = stXY Then
                                                        InConsFlg = True
                                                        Exit For
                                                    End If
                                                End If
                                            Next

                                        Else
                                            ' Mixed kinds: a column blocks the merge when its
                                            ' bottom node or its top node lies on the joint's
                                            ' level and grid point.
                                            For i = 1 To UBound(CA)
                                                If ab.b.zw(CA(i).BNodeID).Zn = st_Zz And ab.b.zw(CA(i).BNodeID).Xn = stXX Then
                                                    If ab.b.zw(CA(i).BNodeID).Yn + (JobData.Nspx + 1) = stXY Then
                                                        InConsFlg = True
                                                        Exit For
                                                    End If
                                                End If
                                                '最も上
                                                If ab.b.zw(CA(i).TNodeID).Zn = st_Zz And ab.b.zw(CA(i).TNodeID).Xn = stXX Then
                                                    If ab.b.zw(CA(i).TNodeID).Yn + (JobData.Nspx + 1) = stXY Then
                                                        InConsFlg = True
                                                        Exit For
                                                    End If
                                                End If
                                            Next
                                        End If

                                    Else
                                        '基礎梁の場合（FLがマイナス）地上階で取り合いをチェック
                                        If st_Zz >= 2 Then
                                            ' Same two-node search as in the mixed-kind case
                                            ' above.
                                            For i = 1 To UBound(CA)
                                                If ab.b.zw(CA(i).BNodeID).Zn = st_Zz And ab.b.zw(CA(i).BNodeID).Xn = stXX Then
                                                    If ab.b.zw(CA(i).BNodeID).Yn + (JobData.Nspx + 1) = stXY Then
                                                        InConsFlg = True
                                                        Exit For
                                                    End If
                                                End If
                                                '最も上
                                                If ab.b.zw(CA(i).TNodeID).Zn = st_Zz And ab.b.zw(CA(i).TNodeID).Xn = stXX Then
                                                    If ab.b.zw(CA(i).TNodeID).Yn + (JobData.Nspx + 1) = stXY Then
                                                        InConsFlg = True
                                                        Exit For
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End If

                                    ' Reaching here means there is no column at the joint. The
                                    ' merge still needs ab.b.zq to be off, no Sigu value of 1 at
                                    ' the touching ends, and a result that stays on one grid line.
                                    If InConsFlg = False Then

                                        ' GoTo DContinue jumps straight to the next jj.
                                        If ab.b.zq Then GoTo DContinue

                                        ' A Sigu value of 1 at either touching end keeps the two
                                        ' segments separate.
                                        Select Case NS
                                            Case 1 'S-S
                                                If GA(ii).Sigu.S = 1 Or GA(jj).Sigu.S = 1 Then Continue For
                                            Case 2 'S-E
                                                If GA(ii).Sigu.S = 1 Or GA(jj).Sigu.E = 1 Then Continue For
                                            Case 3 'E-S
                                                If GA(ii).Sigu.E = 1 Or GA(jj).Sigu.S = 1 Then Continue For
                                            Case 4 'E-E
                                                If GA(ii).Sigu.E = 1 Or GA(jj).Sigu.E = 1 Then Continue For
                                        End Select

                                        Dim iNSX As Integer
                                        Dim iNSY As Integer
                                        Dim iNEX As Integer
                                        Dim iNEY As Integer
                                        ' Working copy of ii's grid span, used only to test
                                        ' whether the merged span stays on one grid line before
                                        ' anything is written.
                                        iNSX = GA(ii).STX
                                        iNSY = GA(ii).STY
                                        iNEX = GA(ii).ENX
                                        iNEY = GA(ii).ENY

                                        ' In the merged span, ii keeps its far end and takes jj's
                                        ' far end in place of the shared one. Example: ii from X 2
                                        ' to 4 and jj from X 4 to 6, case E-S, give a span from X
                                        ' 2 to 6.
                                        Select Case NS
                                            Case 1 'S-S
                                                iNSX = GA(jj).ENX
                                                iNSY = GA(jj).ENY
                                            Case 2 'S-E
                                                iNSX = GA(jj).STX
                                                iNSY = GA(jj).STY
                                            Case 3 'E-S
                                                iNEX = GA(jj).ENX
                                                iNEY = GA(jj).ENY
                                            Case 4 'E-E
                                                iNEX = GA(jj).STX
                                                iNEY = GA(jj).STY
                                        End Select

                                        ' Example: ii from (2, 7) to (4, 7) and jj from (4, 7) to
                                        ' (6, 8) give a span that changes both X and Y, so nothing
                                        ' is merged.
                                        If (iNSX - iNEX <> 0 And iNSY - iNEY <> 0) Then
                                            'XY方向にアイソメ表示の場合、不具合が発生するため除く
                                        Else
                                            'j端部をマージ
                                            MergeFlg = True
                                            ' ii is extended in place, so later jj in this loop
                                            ' are compared with the longer ii, and a chain of
                                            ' segments can collapse into one. The node ID, Sigu,
                                            ' offsets and the P or Q point all come from jj's far
                                            ' end.
                                            Select Case NS
                                                Case 1
                                                    'S-S
                                                    GA(ii).STX = GA(jj).ENX
                                                    GA(ii).STY = GA(jj).ENY
                                                    GA(ii).SNodeID = GA(jj).ENodeID
                                                    GA(ii).Sigu.S = GA(jj).Sigu.E
                                                    GA(ii).OffsetRC.SX = GA(jj).OffsetRC.EX
                                                    GA(ii).OffsetRC.SY = GA(jj).OffsetRC.EY
                                                    GA(ii).OffsetRC.SZ = GA(jj).OffsetRC.EZ
                                                    ' Updating P(ii) matters for later jj, because the
                                                    ' coincidence tests above read the new end point.
                                                    P(ii).x = Q(jj).x
                                                    P(ii).y = Q(jj).y
                                                    P(ii).z = Q(jj).z
                                                Case 2
                                                    'S-E
                                                    GA(ii).STX = GA(jj).STX
                                                    ' In case 2 jj's end meets ii's start, so ii's start
                                                    ' takes jj's start.
                                                    GA(ii).STY = GA(jj).STY
                                                    GA(ii).SNodeID = GA(jj).SNodeID
                                                    GA(ii).Sigu.S = GA(jj).Sigu.S
                                                    GA(ii).OffsetRC.SX = GA(jj).OffsetRC.SX
                                                    GA(ii).OffsetRC.SY = GA(jj).OffsetRC.SY
                                                    GA(ii).OffsetRC.SZ = GA(jj).OffsetRC.SZ
                                                    P(ii).x = P(jj).x
                                                    P(ii).y = P(jj).y
                                                    P(ii).z = P(jj).z

                                                Case 3
                                                    'E-S
                                                    GA(ii).ENX = GA(jj).ENX
                                                    GA(ii).ENY = GA(jj).ENY
                                                    GA(ii).ENodeID = GA(jj).ENodeID
                                                    GA(ii).Sigu.E = GA(jj).Sigu.E
                                                    GA(ii).OffsetRC.EX = GA(jj).OffsetRC.EX
                                                    GA(ii).OffsetRC.EY = GA(jj).OffsetRC.EY
                                                    GA(ii).OffsetRC.EZ = GA(jj).OffsetRC.EZ
                                                    Q(ii).x = Q(jj).x
                                                    Q(ii).y = Q(jj).y
                                                    Q(ii).z = Q(jj).z
                                                Case 4
                                                    'E-E
                                                    GA(ii).ENX = GA(jj).STX
                                                    GA(ii).ENY = GA(jj).STY
                                                    GA(ii).ENodeID = GA(jj).SNodeID
                                                    GA(ii).Sigu.E = GA(jj).Sigu.S
                                                    GA(ii).OffsetRC.EX = GA(jj).OffsetRC.SX
                                                    GA(ii).OffsetRC.EY = GA(jj).OffsetRC.SY
                                                    GA(ii).OffsetRC.EZ = GA(jj).OffsetRC.SZ
                                                    Q(ii).x = P(jj).x
                                                    Q(ii).y = P(jj).y
                                                    Q(ii).z = P(jj).z
                                            End Select

                                            'マージされた方の梁を消す
                                            GA(jj).Fugo = ""
                                            ' If ii and jj share one K entry, this also clears
                                            ' ii's DefFugo. Partners must have a non-empty DefFugo
                                            ' equal to ii's, so ii then takes no further partners.
                                            K(Ind(jj)).DefFugo = ""

                                        End If
                                    End If
                                End If
                            End If

                        End If
' Target of the GoTo used when ab.b.zq is set; the loop resumes with the next jj.
DContinue:
                    Next
                End If
            End If

        Next

        ' GA2 is the copy that gets written out. Merged-away beams become new empty structures.
        ' GID and GUID are not copied here; they are assigned at the end.
        Dim GA2() As FileFormat.GGGHAIxStructure
        ' GA2 has the same bounds as GA, so GA2(i) and GA(i) describe the same beam throughout the
        ' split pass.
        ReDim GA2(UBound(GA))
        For i = 1 To UBound(GA)
            If GA(i).Fugo = "" Then
                GA2(i) = New FileFormat.GGGHAIxStructure
            Else
                GA2(i) = New FileFormat.GGGHAIxStructure With {
                .SNodeID = GA(i).SNodeID, .STX = GA(i).STX, .STY = GA(i).STY, .ENodeID = GA(i).ENodeID, .ENX = GA(i).ENX, .ENY = GA(i).ENY, .Z = GA(i).Z, .Fugo = GA(i).Fugo, .Ho = GA(i).Ho, .Fks = GA(i).Fks, .Kbr = GA(i).Kbr, .Joint = GA(i).Joint, .Sigu = GA(i).Sigu, .Teichaku = GA(i).Teichaku _
                , .OffsetRC = GA(i).OffsetRC, .DeLengRC = GA(i).DeLengRC, .DeLengS = GA(i).DeLengS, .Level = GA(i).Level, .OutIn = GA(i).OutIn _
                , .SUIHEIRC = GA(i).SUIHEIRC, .SUIHEIS = GA(i).SUIHEIS}
            End If
        Next

        '------
        'マージされた方を追加する
        '-----
        Dim AddBeamCount As Integer = 0
        '追加するものが複数あるときは配列で保持
        Dim TmpGA() As FileFormat.GGGHAIxStructure
        Dim TmpK() As ConvData.GirPosInfo
        ' Entry 0 of TmpGA and TmpK is never filled; pieces are stored from 1 to AddBeamCount.
        ReDim TmpGA(0)
        ReDim TmpK(0)
        ' The split pass reads geometry and kinds from GA, which now holds the merged spans. All
        ' cuts are written into GA2 and the new pieces.
        For i = 1 To UBound(GA)

            Dim xp As New CoordTool.Vector3D
            Dim xq As New CoordTool.Vector3D
            xp.x = P(i).x
            xp.y = P(i).y
            xp.z = P(i).z
            xq.x = Q(i).x
            xq.y = Q(i).y
            xq.z = Q(i).z

            iWA = iWA + 1
            BasicTool.GaugeProgress.GaugePercent(CInt(iWA / GaugeMax * 100), ab.di.avi())
            ' Beams merged away in the first pass have an empty Fugo and are neither split nor
            ' used below as crossing beams.
            If GA(i).Fugo <> "" Then
                If K(Ind(i)).GirKIND <> ab.di.ail() And K(Ind(i)).GirKIND <> ab.di.avg() Then

                    'x方向に並んでいるとき
                    If GA(i).ENX - GA(i).STX > 1 And GA(i).STY = GA(i).ENY Then
                        'X方向の仮想節点を構成する。
                        Dim VANID(GA(i).ENX - 1) As Integer
                        Dim ChangeFlg As Boolean
                        For j = GA(i).STX + 1 To GA(i).ENX - 1
                            ' A column counts when its level span covers the beam's level, its
                            ' grid point lies on the beam, its X line is j, and ab.b.aat accepts
                            ' its Fugo against CailNum and TiFugo. The bottom node is tried before
                            ' the top node, and the first hit ends the search for this j.
                            For kk = 1 To UBound(CA)
                                ' The column must span the beam's level, from its bottom node's
                                ' level up to its top node's level.
                                If ab.b.zw(CA(kk).BNodeID).Zn <= GA(i).Z And GA(i).Z <= ab.b.zw(CA(kk).TNodeID).Zn Then
                                    ' STY equals ENY for this beam, so the range test only checks
                                    ' that the column's offset Y equals the beam's Y.
                                    If GA(i).STY <= (ab.b.zw(CA(kk).BNodeID).Yn + (JobData.Nspx + 1)) And (ab.b.zw(CA(kk).BNodeID).Yn + (JobData.Nspx + 1)) <= GA(i).ENY Then
                                        If ab.b.zw(CA(kk).BNodeID).Xn = j Then
                                            If ab.b.aat(CA(kk).Fugo, CailNum, TiFugo) Then
                                                ' The stored value is what JikuTool.INDNODE returns
                                                ' for the column's grid point on the beam's level.
                                                ' The cut code later uses it as an index into
                                                ' JobData.KeiNode.
                                                VANID(j) = JikuTool.INDNODE(j, ab.b.zw(CA(kk).BNodeID).Yn, GA(i).Z)
                                                ' Jumping to DDContinue skips the beam search for
                                                ' this j, so a column found here always decides the
                                                ' cut.
                                                GoTo DDContinue
                                            End If
                                        End If
                                    End If
                                End If
                                ' The same tests run again with the column's top node, which can
                                ' match when the bottom node did not.
                                If ab.b.zw(CA(kk).BNodeID).Zn <= GA(i).Z And GA(i).Z <= ab.b.zw(CA(kk).TNodeID).Zn Then
                                    If GA(i).STY <= (ab.b.zw(CA(kk).TNodeID).Yn + (JobData.Nspx + 1)) And (ab.b.zw(CA(kk).TNodeID).Yn + (JobData.Nspx + 1)) <= GA(i).ENY Then
                                        If ab.b.zw(CA(kk).TNodeID).Xn = j Then
                                            If ab.b.aat(CA(kk).Fugo, CailNum, TiFugo) Then
                                                VANID(j) = JikuTool.INDNODE(j, ab.b.zw(CA(kk).TNodeID).Yn, GA(i).Z)
                                                GoTo DDContinue
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                            '-----
                            '今度は梁が対象
                            '-----
                            For kk = 1 To UBound(GA)
                                If i <> kk Then
                                    If GA(kk).Fugo <> "" Then
                                        If K(Ind(kk)).GirKIND <> ab.di.ail() And K(Ind(kk)).GirKIND <> ab.di.avg() Then  '中には柱（端末柱など）が入っていることがある
                                            If GA(i).Z = GA(kk).Z Then '層が一致している
                                                ' The crossing beam must run along a Y line at X
                                                ' line j, on the same level, with a Y range that
                                                ' holds this beam's start Y.
                                                If GA(kk).STX = GA(kk).ENX Then '縦に並んでいる
                                                    If GA(kk).STX = j Then
                                                        If GA(kk).STY <= GA(i).STY And GA(i).STY <= GA(kk).ENY Then
                                                            '交わっている場合、その間の長さをはじめの長さに対し、比をとる。比が一致するなら直線上にあるということ
                                                            PNodeID1 = GA(i).STX
                                                            pNX = GA(i).ENX

                                                            ' Both vectors come from ab.b.node at grid points on
                                                            ' the beam's Y line, converted back to plain Y
                                                            ' numbering. The first runs from the start line to
                                                            ' j, the second from j to the end line.
                                                            dx1 = ab.b.node(j, GA(i).STY - (JobData.Nspx + 1), GA(i).Z).x - ab.b.node(PNodeID1, GA(i).STY - (JobData.Nspx + 1), GA(i).Z).x
                                                            dy1 = ab.b.node(j, GA(i).STY - (JobData.Nspx + 1), GA(i).Z).y - ab.b.node(PNodeID1, GA(i).STY - (JobData.Nspx + 1), GA(i).Z).y
                                                            dz1 = ab.b.node(j, GA(i).STY - (JobData.Nspx + 1), GA(i).Z).z - ab.b.node(PNodeID1, GA(i).STY - (JobData.Nspx + 1), GA(i).Z).z
                                                            dx2 = ab.b.node(pNX, GA(i).STY - (JobData.Nspx + 1), GA(i).Z).x - ab.b.node(j, GA(i).STY - (JobData.Nspx + 1), GA(i).Z).x
                                                            dy2 = ab.b.node(pNX, GA(i).STY - (JobData.Nspx + 1), GA(i).Z).y - ab.b.node(j, GA(i).STY - (JobData.Nspx + 1), GA(i).Z).y
                                                            dz2 = ab.b.node(pNX, GA(i).STY - (JobData.Nspx + 1), GA(i).Z).z - ab.b.node(j, GA(i).STY - (JobData.Nspx + 1), GA(i).Z).z
                                                            GosaKakudo = 0.05
                                                            ' A node is recorded only when ab.b.aat returns
                                                            ' False for the two part vectors.
                                                            If ab.b.aat(dx1, dy1, dz1, dx2, dy2, dz2, GosaKakudo) = False Then
                                                                ' There is no jump here, so later kk can write the
                                                                ' same value again. It depends only on j and the
                                                                ' beam, so the outcome is the same.
                                                                VANID(j) = JikuTool.INDNODE(j, GA(i).STY - (JobData.Nspx + 1), GA(i).Z)
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            Next

' Target for the column search jumps; the next interior line j is tried.
DDContinue:
                        Next

                        ' The first split node cuts GA2(i) and starts a new piece that runs to the
                        ' original end. Each later node cuts the newest piece instead. This relies
                        ' on j rising and on the pieces of one beam taking consecutive
                        ' AddBeamCount values, so AddBeamCount - 1 is always the previous piece of
                        ' the same beam.
                        ChangeFlg = True
                        For j = GA(i).STX + 1 To GA(i).ENX - 1
                            If VANID(j) > 0 Then
                                SubBeamFlg = True
                                ' AddBeamCount runs across all beams and both directions. Pieces
                                ' are stored beam by beam, in rising j.
                                AddBeamCount = AddBeamCount + 1
                                ' The arrays grow with 10 spare slots. Example: at count 1 with
                                ' bound 0, both arrays become 0 to 11.
                                If UBound(TmpGA) < AddBeamCount Then
                                    ReDim Preserve TmpGA(AddBeamCount + 10)
                                    ReDim Preserve TmpK(AddBeamCount + 10)
                                End If

                                If ChangeFlg Then
                                    ' New pieces copy mark, section and joint data, but DeLengRC,
                                    ' DeLengS, Level and OutIn are not set here.
                                    TmpGA(AddBeamCount) = New FileFormat.GGGHAIxStructure With {
                             .SNodeID = VANID(j), .STX = JobData.KeiNode(VANID(j)).VID1, .STY = JobData.KeiNode(VANID(j)).VID2, .ENodeID = GA(i).ENodeID, .ENX = GA(i).ENX, .ENY = GA(i).ENY, .Z = GA(i).Z, .Fugo = GA(i).Fugo, .Ho = GA(i).Ho, .Fks = GA(i).Fks, .Kbr = GA(i).Kbr, .Joint = GA(i).Joint, .Sigu = GA(i).Sigu, .Teichaku = GA(i).Teichaku _
                            , .SUIHEIRC = GA(i).SUIHEIRC, .SUIHEIS = GA(i).SUIHEIS}
                                    '元データは須栗
                                    GA2(i).ENodeID = VANID(j)
                                    GA2(i).ENX = JobData.KeiNode(VANID(j)).VID1
                                    GA2(i).ENY = JobData.KeiNode(VANID(j)).VID2

                                    ' Here dx1 to dz2 hold absolute node coordinates, not
                                    ' differences.
                                    dx2 = JobData.KeiNode(VANID(j)).PosiX
                                    dy2 = JobData.KeiNode(VANID(j)).PosiY
                                    dz2 = JobData.KeiNode(VANID(j)).PosiZ
                                    dx1 = JobData.KeiNode(GA(i).SNodeID).PosiX
                                    dy1 = JobData.KeiNode(GA(i).SNodeID).PosiY
                                    dz1 = JobData.KeiNode(GA(i).SNodeID).PosiZ
                                    ' Offsets at the node are interpolated linearly by the node's
                                    ' distance from the beam's start node over the full
                                    ' start-to-end length. Example: SX 0, EX 100, node 3 from the
                                    ' start on a beam 6 long gives Pc.x 50.
                                    KeiJu = CoordTool.PointPointDist3D(dx1, dy1, dz1, dx2, dy2, dz2)
                                    dx2 = JobData.KeiNode(GA(i).ENodeID).PosiX
                                    dy2 = JobData.KeiNode(GA(i).ENodeID).PosiY
                                    dz2 = JobData.KeiNode(GA(i).ENodeID).PosiZ
                                    KeiJu2 = CoordTool.PointPointDist3D(dx1, dy1, dz1, dx2, dy2, dz2)
                                    Dim Pc As CoordTool.Point3D
                                    Pc = New CoordTool.Point3D With {
                                        .x = GA(i).OffsetRC.SX + (GA(i).OffsetRC.EX - GA(i).OffsetRC.SX) * KeiJu / KeiJu2,
                                        .y = GA(i).OffsetRC.SY + (GA(i).OffsetRC.EY - GA(i).OffsetRC.SY) * KeiJu / KeiJu2,
                                        .z = GA(i).OffsetRC.SZ + (GA(i).OffsetRC.EZ - GA(i).OffsetRC.SZ) * KeiJu / KeiJu2
                                    }

                                    ' The new piece starts at the interpolated offset, so the
                                    ' offset stays continuous across the cut.
                                    TmpGA(AddBeamCount).OffsetRC.SX = Pc.x
                                    TmpGA(AddBeamCount).OffsetRC.SY = Pc.y
                                    TmpGA(AddBeamCount).OffsetRC.SZ = Pc.z

                                    ' GA2(i)'s end offsets must be read before they are
                                    ' overwritten with Pc just below. Swapping these steps would
                                    ' give the new piece the cut offset at both ends.
                                    TmpGA(AddBeamCount).OffsetRC.EX = GA2(i).OffsetRC.EX
                                    TmpGA(AddBeamCount).OffsetRC.EY = GA2(i).OffsetRC.EY
                                    TmpGA(AddBeamCount).OffsetRC.EZ = GA2(i).OffsetRC.EZ
                                    '元データは須栗
                                    GA2(i).OffsetRC.EX = Pc.x
                                    GA2(i).OffsetRC.EY = Pc.y
                                    GA2(i).OffsetRC.EZ = Pc.z

                                    ChangeFlg = False
                                Else
                                    ' Each later piece takes the end data of the previous piece,
                                    ' which at this point still holds the original beam end.
                                    TmpGA(AddBeamCount) = New FileFormat.GGGHAIxStructure With {
                             .SNodeID = VANID(j), .STX = JobData.KeiNode(VANID(j)).VID1, .STY = JobData.KeiNode(VANID(j)).VID2, .ENodeID = TmpGA(AddBeamCount - 1).ENodeID, .ENX = TmpGA(AddBeamCount - 1).ENX, .ENY = TmpGA(AddBeamCount - 1).ENY, .Z = TmpGA(AddBeamCount - 1).Z, .Fugo = TmpGA(AddBeamCount - 1).Fugo, .Ho = TmpGA(AddBeamCount - 1).Ho, .Fks = TmpGA(AddBeamCount - 1).Fks, .Kbr = TmpGA(AddBeamCount - 1).Kbr, .Joint = TmpGA(AddBeamCount - 1).Joint, .Sigu = TmpGA(AddBeamCount - 1).Sigu, .Teichaku = TmpGA(AddBeamCount - 1).Teichaku _
                            , .SUIHEIRC = TmpGA(AddBeamCount - 1).SUIHEIRC, .SUIHEIS = TmpGA(AddBeamCount - 1).SUIHEIS}
                                    '元データは須栗
                                    TmpGA(AddBeamCount - 1).ENodeID = VANID(j)
                                    TmpGA(AddBeamCount - 1).ENX = JobData.KeiNode(VANID(j)).VID1
                                    TmpGA(AddBeamCount - 1).ENY = JobData.KeiNode(VANID(j)).VID2

                                    dx2 = JobData.KeiNode(VANID(j)).PosiX
                                    dy2 = JobData.KeiNode(VANID(j)).PosiY
                                    dz2 = JobData.KeiNode(VANID(j)).PosiZ
                                    ' KeiJu is always measured from the original start node, not
                                    ' from the previous cut. Example: beam 9 long, cuts at 3 and
                                    ' 6, SX 0, EX 90 give offsets 0 to 30, 30 to 60 and 60 to 90.
                                    dx1 = JobData.KeiNode(GA(i).SNodeID).PosiX
                                    dy1 = JobData.KeiNode(GA(i).SNodeID).PosiY
                                    dz1 = JobData.KeiNode(GA(i).SNodeID).PosiZ
                                    KeiJu = CoordTool.PointPointDist3D(dx1, dy1, dz1, dx2, dy2, dz2)
                                    dx2 = JobData.KeiNode(GA(i).ENodeID).PosiX
                                    dy2 = JobData.KeiNode(GA(i).ENodeID).PosiY
                                    dz2 = JobData.KeiNode(GA(i).ENodeID).PosiZ
                                    KeiJu2 = CoordTool.PointPointDist3D(dx1, dy1, dz1, dx2, dy2, dz2)
                                    Dim Pc As CoordTool.Point3D
                                    Pc = New CoordTool.Point3D With {
                                        .x = GA(i).OffsetRC.SX + (GA(i).OffsetRC.EX - GA(i).OffsetRC.SX) * KeiJu / KeiJu2,
                                        .y = GA(i).OffsetRC.SY + (GA(i).OffsetRC.EY - GA(i).OffsetRC.SY) * KeiJu / KeiJu2,
                                        .z = GA(i).OffsetRC.SZ + (GA(i).OffsetRC.EZ - GA(i).OffsetRC.SZ) * KeiJu / KeiJu2
                                    }
                                    TmpGA(AddBeamCount).OffsetRC.SX = Pc.x
                                    TmpGA(AddBeamCount).OffsetRC.SY = Pc.y
                                    TmpGA(AddBeamCount).OffsetRC.SZ = Pc.z

                                    ' Same order rule as for the first piece: copy the previous
                                    ' piece's end offsets before cutting them back to Pc.
                                    TmpGA(AddBeamCount).OffsetRC.EX = TmpGA(AddBeamCount - 1).OffsetRC.EX
                                    TmpGA(AddBeamCount).OffsetRC.EY = TmpGA(AddBeamCount - 1).OffsetRC.EY
                                    TmpGA(AddBeamCount).OffsetRC.EZ = TmpGA(AddBeamCount - 1).OffsetRC.EZ
                                    '元データは須栗
                                    TmpGA(AddBeamCount - 1).OffsetRC.EX = Pc.x
                                    TmpGA(AddBeamCount - 1).OffsetRC.EY = Pc.y
                                    TmpGA(AddBeamCount - 1).OffsetRC.EZ = Pc.z
                                End If
                                ' Each piece gets a K entry copied from its source beam, with
                                ' STBHaichiInd set to Ind(i), the index of that beam's K entry.
                                TmpK(AddBeamCount) = New ConvData.GirPosInfo
                                TmpK(AddBeamCount) = K(Ind(i))
                                TmpK(AddBeamCount).STBHaichiInd = Ind(i)
                            End If
                        Next
                    End If


                    'y方向に並んでいるとき
                    If GA(i).ENY - GA(i).STY > 1 And GA(i).STX = GA(i).ENX Then
                        'Y方向の仮想節点を構成する。
                        Dim VANID(GA(i).ENY - 1) As Integer
                        Dim ChangeFlg As Boolean

                        For j = GA(i).STY + 1 To GA(i).ENY - 1
                            For kk = 1 To UBound(CA)
                                If ab.b.zw(CA(kk).BNodeID).Zn <= GA(i).Z And GA(i).Z <= ab.b.zw(CA(kk).TNodeID).Zn Then
                                    ' STX equals ENX for this beam, so the range test only checks
                                    ' that the column's X equals the beam's X.
                                    If GA(i).STX <= ab.b.zw(CA(kk).BNodeID).Xn And ab.b.zw(CA(kk).BNodeID).Xn <= GA(i).ENX Then
                                        ' j is an offset Y index, so the column's Yn is shifted by
                                        ' Nspx + 1 before the comparison.
                                        If (ab.b.zw(CA(kk).BNodeID).Yn + (JobData.Nspx + 1)) = j Then
                                            If ab.b.aat(CA(kk).Fugo, CailNum, TiFugo) Then
                                                ' The Y index is converted back to plain numbering
                                                ' before it is passed to JikuTool.INDNODE.
                                                VANID(j) = JikuTool.INDNODE(ab.b.zw(CA(kk).BNodeID).Xn, j - (JobData.Nspx + 1), GA(i).Z)
                                                GoTo DYContinue
                                            End If
                                        End If
                                    End If
                                End If
                                If ab.b.zw(CA(kk).BNodeID).Zn <= GA(i).Z And GA(i).Z <= ab.b.zw(CA(kk).TNodeID).Zn Then
                                    If GA(i).STX <= ab.b.zw(CA(kk).TNodeID).Xn And ab.b.zw(CA(kk).TNodeID).Xn <= GA(i).ENX Then
                                        If (ab.b.zw(CA(kk).TNodeID).Yn + (JobData.Nspx + 1)) = j Then
                                            If ab.b.aat(CA(kk).Fugo, CailNum, TiFugo) Then
                                                VANID(j) = JikuTool.INDNODE(ab.b.zw(CA(kk).TNodeID).Xn, j - (JobData.Nspx + 1), GA(i).Z)
                                                GoTo DYContinue
                                            End If
                                        End If
                                    End If
                                End If
                            Next

                            '-----
                            '今度は梁が対象
                            '-----
                            For kk = 1 To UBound(GA)
                                If i <> kk Then
                                    If GA(kk).Fugo <> "" Then
                                        If K(Ind(kk)).GirKIND <> ab.di.ail() And K(Ind(kk)).GirKIND <> ab.di.avg() Then '中には柱（端末柱など）が入っていることがある
                                            If GA(i).Z = GA(kk).Z Then
                                                If GA(kk).STY = GA(kk).ENY Then '横に並んでいる
                                                    ' Both GA(kk).STY and j are offset Y indexes, so
                                                    ' they are compared directly.
                                                    If GA(kk).STY = j Then
                                                        ' The crossing beam's X range must hold this beam's
                                                        ' X line.
                                                        If GA(kk).STX <= GA(i).STX And GA(i).STX <= GA(kk).ENX Then
                                                            '交わっている場合、その間の長さをはじめの長さに対し、比をとる。比が一致するなら直線上にあるということ
                                                            PNodeID1 = GA(i).STY
                                                            pNY = GA(i).ENY
                                                            ' The part vectors run along this beam's X line from
                                                            ' its start Y to j and from j to its end Y. Each Y
                                                            ' is converted to plain numbering for ab.b.node.
                                                            dx1 = ab.b.node(GA(i).STX, j - (JobData.Nspx + 1), GA(i).Z).x - ab.b.node(GA(i).STX, PNodeID1 - (JobData.Nspx + 1), GA(i).Z).x
                                                            dy1 = ab.b.node(GA(i).STX, j - (JobData.Nspx + 1), GA(i).Z).y - ab.b.node(GA(i).STX, PNodeID1 - (JobData.Nspx + 1), GA(i).Z).y
                                                            dz1 = ab.b.node(GA(i).STX, j - (JobData.Nspx + 1), GA(i).Z).z - ab.b.node(GA(i).STX, PNodeID1 - (JobData.Nspx + 1), GA(i).Z).z
                                                            dx2 = ab.b.node(GA(i).STX, pNY - (JobData.Nspx + 1), GA(i).Z).x - ab.b.node(GA(i).STX, j - (JobData.Nspx + 1), GA(i).Z).x
                                                            dy2 = ab.b.node(GA(i).STX, pNY - (JobData.Nspx + 1), GA(i).Z).y - ab.b.node(GA(i).STX, j - (JobData.Nspx + 1), GA(i).Z).y
                                                            dz2 = ab.b.node(GA(i).STX, pNY - (JobData.Nspx + 1), GA(i).Z).z - ab.b.node(GA(i).STX, j - (JobData.Nspx + 1), GA(i).Z).z
                                                            GosaKakudo = 0.05
                                                            If ab.b.aat(dx1, dy1, dz1, dx2, dy2, dz2, GosaKakudo) = False Then
                                                                VANID(j) = JikuTool.INDNODE(GA(i).STX, j - (JobData.Nspx + 1), GA(i).Z)
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            Next

DYContinue:
                        Next

                        ' Reset per beam, so the first cut of each beam again cuts GA2(i).
                        ChangeFlg = True
                        For j = GA(i).STY + 1 To GA(i).ENY - 1
                            If VANID(j) > 0 Then
                                AddBeamCount = AddBeamCount + 1
                                If UBound(TmpGA) < AddBeamCount Then
                                    ReDim Preserve TmpGA(AddBeamCount + 10)
                                    ReDim Preserve TmpK(AddBeamCount + 10)
                                End If
                                SubBeamFlg = True
                                If ChangeFlg Then
                                    TmpGA(AddBeamCount) = New FileFormat.GGGHAIxStructure With {
                             .SNodeID = VANID(j), .STX = JobData.KeiNode(VANID(j)).VID1, .STY = JobData.KeiNode(VANID(j)).VID2, .ENodeID = GA(i).ENodeID, .ENX = GA(i).ENX, .ENY = GA(i).ENY, .Z = GA(i).Z, .Fugo = GA(i).Fugo, .Ho = GA(i).Ho, .Fks = GA(i).Fks, .Kbr = GA(i).Kbr, .Joint = GA(i).Joint, .Sigu = GA(i).Sigu, .Teichaku = GA(i).Teichaku _
                            , .SUIHEIRC = GA(i).SUIHEIRC, .SUIHEIS = GA(i).SUIHEIS}
                                    ' As in the X pass, GA2(i) ends at the first cut node and the
                                    ' new piece runs on to the original end.
                                    GA2(i).ENodeID = VANID(j)
                                    GA2(i).ENX = JobData.KeiNode(VANID(j)).VID1
                                    GA2(i).ENY = JobData.KeiNode(VANID(j)).VID2

                                    dx2 = JobData.KeiNode(VANID(j)).PosiX
                                    dy2 = JobData.KeiNode(VANID(j)).PosiY
                                    dz2 = JobData.KeiNode(VANID(j)).PosiZ
                                    dx1 = JobData.KeiNode(GA(i).SNodeID).PosiX
                                    dy1 = JobData.KeiNode(GA(i).SNodeID).PosiY
                                    dz1 = JobData.KeiNode(GA(i).SNodeID).PosiZ
                                    KeiJu = CoordTool.PointPointDist3D(dx1, dy1, dz1, dx2, dy2, dz2)
                                    dx2 = JobData.KeiNode(GA(i).ENodeID).PosiX
                                    dy2 = JobData.KeiNode(GA(i).ENodeID).PosiY
                                    dz2 = JobData.KeiNode(GA(i).ENodeID).PosiZ
                                    KeiJu2 = CoordTool.PointPointDist3D(dx1, dy1, dz1, dx2, dy2, dz2)

                                    Dim Pc As CoordTool.Point3D
                                    Pc = New CoordTool.Point3D With {
                                        .x = GA(i).OffsetRC.SX + (GA(i).OffsetRC.EX - GA(i).OffsetRC.SX) * KeiJu / KeiJu2,
                                        .y = GA(i).OffsetRC.SY + (GA(i).OffsetRC.EY - GA(i).OffsetRC.SY) * KeiJu / KeiJu2,
                                        .z = GA(i).OffsetRC.SZ + (GA(i).OffsetRC.EZ - GA(i).OffsetRC.SZ) * KeiJu / KeiJu2
                                    }
                                    TmpGA(AddBeamCount).OffsetRC.SX = Pc.x
                                    TmpGA(AddBeamCount).OffsetRC.SY = Pc.y
                                    TmpGA(AddBeamCount).OffsetRC.SZ = Pc.z
                                    ' These must be read from GA2(i) before its end offsets are
                                    ' overwritten with Pc just below.
                                    TmpGA(AddBeamCount).OffsetRC.EX = GA2(i).OffsetRC.EX
                                    TmpGA(AddBeamCount).OffsetRC.EY = GA2(i).OffsetRC.EY
                                    TmpGA(AddBeamCount).OffsetRC.EZ = GA2(i).OffsetRC.EZ

                                    GA2(i).OffsetRC.EX = Pc.x
                                    GA2(i).OffsetRC.EY = Pc.y
                                    GA2(i).OffsetRC.EZ = Pc.z
                                    ChangeFlg = False
                                Else
                                    TmpGA(AddBeamCount) = New FileFormat.GGGHAIxStructure With {
                             .SNodeID = VANID(j), .STX = JobData.KeiNode(VANID(j)).VID1, .STY = JobData.KeiNode(VANID(j)).VID2, .ENodeID = TmpGA(AddBeamCount - 1).ENodeID, .ENX = TmpGA(AddBeamCount - 1).ENX, .ENY = TmpGA(AddBeamCount - 1).ENY, .Z = TmpGA(AddBeamCount - 1).Z, .Fugo = TmpGA(AddBeamCount - 1).Fugo, .Ho = TmpGA(AddBeamCount - 1).Ho, .Fks = TmpGA(AddBeamCount - 1).Fks, .Kbr = TmpGA(AddBeamCount - 1).Kbr, .Joint = TmpGA(AddBeamCount - 1).Joint, .Sigu = TmpGA(AddBeamCount - 1).Sigu, .Teichaku = TmpGA(AddBeamCount - 1).Teichaku _
                            , .SUIHEIRC = TmpGA(AddBeamCount - 1).SUIHEIRC, .SUIHEIS = TmpGA(AddBeamCount - 1).SUIHEIS}
                                    '元データは須栗
                                    TmpGA(AddBeamCount - 1).ENodeID = VANID(j)
                                    TmpGA(AddBeamCount - 1).ENX = JobData.KeiNode(VANID(j)).VID1
                                    TmpGA(AddBeamCount - 1).ENY = JobData.KeiNode(VANID(j)).VID2

                                    dx2 = JobData.KeiNode(VANID(j)).PosiX
                                    dy2 = JobData.KeiNode(VANID(j)).PosiY
                                    dz2 = JobData.KeiNode(VANID(j)).PosiZ
                                    dx1 = JobData.KeiNode(GA(i).SNodeID).PosiX
                                    dy1 = JobData.KeiNode(GA(i).SNodeID).PosiY
                                    dz1 = JobData.KeiNode(GA(i).SNodeID).PosiZ
                                    KeiJu = CoordTool.PointPointDist3D(dx1, dy1, dz1, dx2, dy2, dz2)
                                    dx2 = JobData.KeiNode(GA(i).ENodeID).PosiX
                                    dy2 = JobData.KeiNode(GA(i).ENodeID).PosiY
                                    dz2 = JobData.KeiNode(GA(i).ENodeID).PosiZ
                                    ' Measured from the original start node again, so every cut
                                    ' gets its offset by one linear rule along the whole beam.
                                    KeiJu2 = CoordTool.PointPointDist3D(dx1, dy1, dz1, dx2, dy2, dz2)
                                    Dim Pc As CoordTool.Point3D
                                    Pc = New CoordTool.Point3D With {
                                        .x = GA(i).OffsetRC.SX + (GA(i).OffsetRC.EX - GA(i).OffsetRC.SX) * KeiJu / KeiJu2,
                                        .y = GA(i).OffsetRC.SY + (GA(i).OffsetRC.EY - GA(i).OffsetRC.SY) * KeiJu / KeiJu2,
                                        .z = GA(i).OffsetRC.SZ + (GA(i).OffsetRC.EZ - GA(i).OffsetRC.SZ) * KeiJu / KeiJu2
                                    }
                                    TmpGA(AddBeamCount).OffsetRC.SX = Pc.x
                                    TmpGA(AddBeamCount).OffsetRC.SY = Pc.y
                                    TmpGA(AddBeamCount).OffsetRC.SZ = Pc.z
                                    TmpGA(AddBeamCount).OffsetRC.EX = TmpGA(AddBeamCount - 1).OffsetRC.EX
                                    TmpGA(AddBeamCount).OffsetRC.EY = TmpGA(AddBeamCount - 1).OffsetRC.EY
                                    TmpGA(AddBeamCount).OffsetRC.EZ = TmpGA(AddBeamCount - 1).OffsetRC.EZ
                                    '元データは須栗
                                    TmpGA(AddBeamCount - 1).OffsetRC.EX = Pc.x
                                    TmpGA(AddBeamCount - 1).OffsetRC.EY = Pc.y
                                    TmpGA(AddBeamCount - 1).OffsetRC.EZ = Pc.z
                                End If
                                TmpK(AddBeamCount) = New ConvData.GirPosInfo
                                TmpK(AddBeamCount) = K(Ind(i))
                                TmpK(AddBeamCount).STBHaichiInd = Ind(i)
                            End If
                        Next
                    End If
                End If
            End If

        Next

        ' With no merge and no split, GA keeps its size and order; it only receives new GID and
        ' GUID values.
        If MergeFlg = False And SubBeamFlg = False Then '---- つまり（マージしていない かつ マージされた梁（マージした梁の反対のマージされたもの）がない場合
            For i = 1 To UBound(GA)
                ' placementGid is not reset here, so numbering continues from whatever value it
                ' holds when the routine is entered.
                placementGid = placementGid + 1
                Dim guid1 As String
                ' The text returned by ab.di.ϊ() is removed from the GUID string.
                guid1 = System.Guid.NewGuid.ToString.Replace(ab.di.ϊ(), "")
                GA(i).GID = placementGid
                GA(i).GUID = guid1

            Next
            ' Leaves with GA unchanged in size and order.
            Exit Sub
        Else

            ' From here GA is rebuilt without Preserve: first the surviving beams in their old
            ' order, then the split-off pieces. P, Q, K and Ind are not reordered, so after this
            ' branch their indexes no longer line up with GA.
            ReDim GA(UBound(GA2) + AddBeamCount)

            '全てを複製（マージされたｊの梁のみ削除）複製の複製
            Dim IntCnt As Integer
            ' IntCnt counts the beams written back into GA, survivors first and then the new
            ' pieces.
            IntCnt = 0
            ' Beams with an empty Fugo in GA2 are dropped. The rest are numbered from placementGid
            ' in their old order, and the new pieces follow them.
            For i = 1 To UBound(GA2)
                ' Only beams with a non-empty Fugo survive. Each survivor carries any end cut
                ' applied to it in the split pass.
                If GA2(i).Fugo <> "" Then
                    IntCnt = IntCnt + 1
                    GA(IntCnt) = New FileFormat.GGGHAIxStructure()
                    GA(IntCnt).SNodeID = GA2(i).SNodeID
                    GA(IntCnt).STX = GA2(i).STX
                    GA(IntCnt).STY = GA2(i).STY
                    GA(IntCnt).ENodeID = GA2(i).ENodeID
                    GA(IntCnt).ENX = GA2(i).ENX
                    GA(IntCnt).ENY = GA2(i).ENY
                    GA(IntCnt).Z = GA2(i).Z
                    GA(IntCnt).Fugo = GA2(i).Fugo
                    GA(IntCnt).Ho = GA2(i).Ho
                    GA(IntCnt).Fks = GA2(i).Fks
                    GA(IntCnt).Kbr = GA2(i).Kbr
                    GA(IntCnt).Joint = GA2(i).Joint
                    GA(IntCnt).Sigu = GA2(i).Sigu
                    GA(IntCnt).Teichaku = GA2(i).Teichaku
                    GA(IntCnt).OffsetRC = GA2(i).OffsetRC
                    GA(IntCnt).DeLengRC = GA2(i).DeLengRC
                    GA(IntCnt).DeLengS = GA2(i).DeLengS
                    GA(IntCnt).Level = GA2(i).Level
                    GA(IntCnt).OutIn = GA2(i).OutIn
                    GA(IntCnt).SUIHEIRC = GA2(i).SUIHEIRC
                    GA(IntCnt).SUIHEIS = GA2(i).SUIHEIS

                    ' Survivors are numbered in their old order, then the pieces continue the same
                    ' sequence.
                    placementGid = placementGid + 1
                    Dim guid1 As String
                    guid1 = System.Guid.NewGuid.ToString.Replace(ab.di.ϊ(), "")
                    GA(IntCnt).GID = placementGid
                    GA(IntCnt).GUID = guid1

                End If
            Next

            ' Pieces go after all survivors in AddBeamCount order, so the pieces of one beam stay
            ' together but are separated from the beam's first part.
            For i = 1 To AddBeamCount
                IntCnt = IntCnt + 1
                GA(IntCnt) = New FileFormat.GGGHAIxStructure()
                GA(IntCnt).SNodeID = TmpGA(i).SNodeID
                GA(IntCnt).STX = TmpGA(i).STX
                GA(IntCnt).STY = TmpGA(i).STY
                GA(IntCnt).ENodeID = TmpGA(i).ENodeID
                GA(IntCnt).ENX = TmpGA(i).ENX
                GA(IntCnt).ENY = TmpGA(i).ENY
                GA(IntCnt).Z = TmpGA(i).Z
                GA(IntCnt).Fugo = TmpGA(i).Fugo
                GA(IntCnt).Ho = TmpGA(i).Ho
                GA(IntCnt).Fks = TmpGA(i).Fks
                GA(IntCnt).Kbr = TmpGA(i).Kbr
                GA(IntCnt).Joint = TmpGA(i).Joint
                GA(IntCnt).Sigu = TmpGA(i).Sigu
                GA(IntCnt).Teichaku = TmpGA(i).Teichaku
                GA(IntCnt).OffsetRC = TmpGA(i).OffsetRC
                GA(IntCnt).DeLengRC = TmpGA(i).DeLengRC
                GA(IntCnt).DeLengS = TmpGA(i).DeLengS
                GA(IntCnt).Level = TmpGA(i).Level
                GA(IntCnt).OutIn = TmpGA(i).OutIn
                GA(IntCnt).SUIHEIRC = TmpGA(i).SUIHEIRC
                GA(IntCnt).SUIHEIS = TmpGA(i).SUIHEIS

                '追加お方を追加

                placementGid = placementGid + 1
                Dim guid1 As String
                guid1 = System.Guid.NewGuid.ToString.Replace(ab.di.ϊ(), "")
                GA(IntCnt).GID = placementGid
                GA(IntCnt).GUID = guid1
            Next
            ' Trims GA to the beams actually written. Entry 0 stays as left by the ReDim.
            ReDim Preserve GA(IntCnt)
        End If

    End Sub

    '############################################################################

End Module
