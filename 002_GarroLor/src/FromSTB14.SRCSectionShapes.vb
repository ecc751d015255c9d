' Converts data from the loaded structural model (StbDocument) into the program's own section and
' joint records. xl fills one SRC beam section record in two stages: first the concrete outline
' (haunched, straight or tapered) with its haunch lengths, then the steel shapes at left, centre
' and right with their haunch lengths, choosing type codes from ab.di for each stage. Haunch
' lengths are collected from the members placed with the section, and disagreeing values are
' settled in favour of the larger one and reported through ConvCommon.ConvLog. CheckGirderJoints
' rebuilds JobData.GJTSTA and the parallel beamJointIds array from the model's H beam joints.
' GetNode is the coordinate lookup xl uses to measure cantilever members.
Option Strict Off
Option Explicit On
Imports SCLib4
Imports SBIMtool
Partial Public Module FromSTB14

#Region "S梁符号"

    ''' <summary>
    ''' Fills sec from the SRC beam section at index secNo - 1, so secNo is 1-based. items(1)
    ''' through items(itemCount) are the members that use this section, and each item's STBHaichiInd
    ''' indexes StbBeams when isBeam is True and StbGirders otherwise. hasHaunch and isHaunchKind
    ''' are shared by both stages, so an isHaunchKind raised while reading the concrete outline also
    ''' decides TypeS in the steel stage.
    ''' </summary>
    Private Sub xl(ByRef sec As FileFormat.GGGSTAxStructure, ByRef hasHaunch As Boolean, ByRef isHaunchKind As Boolean,
                    secNo As Integer, items() As ConvData.GirPosInfo, itemCount As Integer, Optional isBeam As Boolean = False)
        '部材位置座標情報（内法情報）→卯となりも
        Dim x1, y1, z1, x2, y2, z2 As Double
        Dim Same As Boolean = True
        ' Both outputs start False on every call, and the code below only ever sets them to True.
        hasHaunch = False
        isHaunchKind = False
        ' Mes receives the node kind from GetNode and is cleared before each pair of lookups.
        Dim Mes As String = ""

        ' The concrete outline comes from whichever figure is present, checked in the order
        ' haunch, straight, taper. The taper branch is taken when neither of the first two exists.
        If StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).StbSecFigure.StbSecHaunch IsNot Nothing Then
            With StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).StbSecFigure.StbSecHaunch
                Dim LBB As Double = .width_start
                Dim CBB As Double = .width_center
                Dim RBB As Double = .width_end
                Dim LDD As Double = .depth_start
                Dim CDD As Double = .depth_center
                Dim RDD As Double = .depth_end
                Dim LLLS As Double = 0
                Dim LLRR As Double = 0
                Dim RLLS As Double = 0
                Dim RRRR As Double = 0
                ' The start side is scanned only when its width or depth differs from the centre.
                ' When the start and centre dimensions are equal, LLLS stays 0 and sec.LLLRC is
                ' not written.
                If LBB <> CBB Or LDD <> CDD Then
                    Dim f As Boolean = False
                    ' Every haunch loop in this routine follows the same scan rule. The first
                    ' member with a positive length fixes the value and sets the flags, a later
                    ' equal value is ignored, and a differing one raises the stored value to the
                    ' larger of the two and writes a log entry. For example, lengths 0, 600, 600,
                    ' 800 give 600 at the second member and 800 with a logged message at the
                    ' fourth, after which this loop stops.
                    For k As Integer = 1 To itemCount
                        If isBeam Then
                            RRRR = StbDocument.StbModel.StbMembers.StbBeams(items(k).STBHaichiInd).haunch_start
                            If RRRR > 0 Then
                                If Not f Then
                                    hasHaunch = True
                                    LLLS = StbDocument.StbModel.StbMembers.StbBeams(items(k).STBHaichiInd).haunch_start
                                    ' Only the first member with a positive length decides
                                    ' isHaunchKind, by whether its start kind equals ab.di.awd.
                                    ' The kinds of later members are not checked.
                                    If StbDocument.StbModel.StbMembers.StbBeams(items(k).STBHaichiInd).kind_haunch_start = ab.di.awd Then
                                        isHaunchKind = True
                                    End If
                                    LLLS = RRRR
                                    f = True
                                ElseIf LLLS <> RRRR Then
                                    ' A conflicting length keeps the larger value, so the section
                                    ' ends up with the longest haunch seen, and the logged message
                                    ' carries that kept value.
                                    If LLLS < RRRR Then LLLS = RRRR

                                    Dim IDD As Integer = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).id
                                    Dim NAMAE As String = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).name
                                    'stb1295
                                    ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.kyt & Format(LLLS, "") & ab.di.awe
                                    ' Each log step first places the text in SecLog.SecErrorMes
                                    ' and then calls AddSecLog(0) to record it. Every log step in
                                    ' this file keeps that order.
                                    ConvCommon.ConvLog.AddSecLog(0)
                                    Exit For
                                End If
                            End If
                        Else
                            ' The girder branch reads the same fields from StbGirders, so one call
                            ' reads its members from a single list, chosen by isBeam.
                            RRRR = StbDocument.StbModel.StbMembers.StbGirders(items(k).STBHaichiInd).haunch_start
                            If RRRR > 0 Then
                                If Not f Then
                                    hasHaunch = True
                                    If StbDocument.StbModel.StbMembers.StbGirders(items(k).STBHaichiInd).kind_haunch_start = ab.di.awd Then
                                        isHaunchKind = True
                                    End If
                                    LLLS = RRRR
                                    f = True
                                ElseIf LLLS <> RRRR Then
                                    If LLLS < RRRR Then LLLS = RRRR

                                    Dim IDD As Integer = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).id
                                    Dim NAMAE As String = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).name
                                    'stb1295
                                    ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.kyt & Format(LLLS, "") & ab.di.awe
                                    ConvCommon.ConvLog.AddSecLog(0)
                                    Exit For
                                End If
                            End If
                        End If
                    Next k
                End If

                ' The end side repeats the start scan using haunch_end and kind_haunch_end, stores
                ' the result in RLLS, and starts its messages with ab.di.awf instead of ab.di.kyt.
                If RBB <> CBB Or RDD <> CDD Then
                    Dim f As Boolean = False
                    For k As Integer = 1 To itemCount
                        If isBeam Then
                            RRRR = StbDocument.StbModel.StbMembers.StbBeams(items(k).STBHaichiInd).haunch_end
                            If RRRR > 0 Then
                                If Not f Then
                                    hasHaunch = True
                                    If StbDocument.StbModel.StbMembers.StbBeams(items(k).STBHaichiInd).kind_haunch_end = ab.di.awd Then
                                        isHaunchKind = True
                                    End If
                                    RLLS = RRRR
                                    f = True
                                ElseIf RLLS <> RRRR Then
                                    If RLLS < RRRR Then RLLS = RRRR

                                    Dim IDD As Integer = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).id
                                    Dim NAMAE As String = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).name
                                    'stb1295
                                    ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.awf & Format(RLLS, "") & ab.di.awe
                                    ConvCommon.ConvLog.AddSecLog(0)
                                End If
                            End If
                        Else
                            RRRR = StbDocument.StbModel.StbMembers.StbGirders(items(k).STBHaichiInd).haunch_end
                            If RRRR > 0 Then
                                If Not f Then
                                    hasHaunch = True
                                    If StbDocument.StbModel.StbMembers.StbGirders(items(k).STBHaichiInd).kind_haunch_end = ab.di.awd Then
                                        isHaunchKind = True
                                    End If
                                    RLLS = RRRR
                                    f = True
                                ElseIf RLLS <> RRRR Then
                                    If RLLS < RRRR Then RLLS = RRRR

                                    Dim IDD As Integer = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).id
                                    Dim NAMAE As String = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).name
                                    'stb1295
                                    ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.awf & Format(RLLS, "") & ab.di.awe
                                    ConvCommon.ConvLog.AddSecLog(0)
                                    Exit For
                                End If
                            End If
                        End If
                    Next k
                End If

                ' The six outline dimensions are copied whether or not any member had a haunch
                ' length, so a haunch figure with no positive lengths still keeps its varying
                ' widths and depths.
                sec.CBB = CBB
                sec.CDD = CDD
                sec.LBB = LBB
                sec.LDD = LDD
                sec.RBB = RBB
                sec.RDD = RDD
                ' Lengths are written only when positive, so a zero leaves whatever sec.LLLRC or
                ' sec.RLLRC already held.
                If LLLS > 0 Then
                    sec.LLLRC = LLLS
                End If
                If RLLS > 0 Then
                    sec.RLLRC = RLLS
                End If
                ' TypeRC becomes ab.di.amc when the first positive member on either side had the
                ' ab.di.awd kind, and ab.di.τ otherwise. A haunch figure never gets ab.di.apj, the
                ' code used for the straight figure.
                If isHaunchKind = True Then
                    sec.TypeRC = ab.di.amc
                Else
                    sec.TypeRC = ab.di.τ
                End If
            End With
        ElseIf StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).StbSecFigure.StbSecStraight IsNot Nothing Then
            ' A straight figure has one width and one depth, repeated at left, centre and right.
            ' No haunch lengths are read, and TypeRC is ab.di.apj.
            sec.CBB = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).StbSecFigure.StbSecStraight.width
            sec.CDD = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).StbSecFigure.StbSecStraight.depth
            sec.LBB = sec.CBB
            sec.LDD = sec.CDD
            sec.RBB = sec.CBB
            sec.RDD = sec.CDD
            sec.TypeRC = ab.di.apj
        Else
            'テーパーははり
            sec.LBB = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).StbSecFigure.StbSecTaper.width_start
            sec.LDD = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).StbSecFigure.StbSecTaper.depth_start
            sec.CBB = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).StbSecFigure.StbSecTaper.width_end
            sec.CDD = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).StbSecFigure.StbSecTaper.depth_end
            ' A taper is stored with its start dimensions at both ends and its end dimensions in
            ' the centre slots. For example, a taper from 300 to 500 wide gets LBB = RBB = 300 and
            ' CBB = 500.
            sec.RBB = sec.LBB
            sec.RDD = sec.LDD
            sec.TypeRC = ab.di.ρ

            ' One length, LLL, serves both ends of a taper and is taken from haunch_start only.
            Dim LLL As Double = 0
            Dim aaaa As Double = 0
            If sec.LBB <> sec.CBB Or sec.LDD <> sec.CDD Then
                Dim f As Boolean = False
                For k As Integer = 1 To itemCount
                    If isBeam Then
                        aaaa = StbDocument.StbModel.StbMembers.StbBeams(items(k).STBHaichiInd).haunch_start
                        ' For a cantilever section whose member gives no start length, the
                        ' horizontal distance between the member's two nodes is used instead. z is
                        ' ignored, so nodes at (0, 0) and (3000, 4000) give 5000 whatever their
                        ' heights.
                        If aaaa = 0 And StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).isCanti = True Then
                            Mes = ""
                            ' Both lookups must succeed. If either node id is not found, aaaa
                            ' stays 0 and the positive-length test below passes the member over.
                            ' x1 to z2 are reused across members but are only read after both
                            ' lookups for the current member have succeeded.
                            If GetNode(StbDocument.StbModel.StbMembers.StbBeams(items(k).STBHaichiInd).idNode_start, x1, y1, z1, Mes) Then
                                If GetNode(StbDocument.StbModel.StbMembers.StbBeams(items(k).STBHaichiInd).idNode_end, x2, y2, z2, Mes) Then
                                    aaaa = Math.Sqrt((x1 - x2) ^ 2 + (y1 - y2) ^ 2)
                                End If
                            End If
                        End If
                        If aaaa > 0 Then
                            If Not f Then
                                hasHaunch = True
                                If StbDocument.StbModel.StbMembers.StbBeams(items(k).STBHaichiInd).kind_haunch_start = ab.di.awd Then
                                    isHaunchKind = True
                                End If
                                LLL = aaaa
                                f = True
                            ElseIf LLL <> aaaa Then
                                If LLL < aaaa Then LLL = aaaa

                                Dim IDD As Integer = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).id
                                Dim NAMAE As String = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).name
                                ' Taper conflicts are logged with the ab.di.awg prefix.
                                ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.awg & Format(LLL, "") & ab.di.awe
                                ConvCommon.ConvLog.AddSecLog(0)
                                Exit For
                            End If
                        End If
                    Else
                        aaaa = StbDocument.StbModel.StbMembers.StbGirders(items(k).STBHaichiInd).haunch_start
                        If aaaa = 0 And StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).isCanti = True Then
                            Mes = ""
                            If GetNode(StbDocument.StbModel.StbMembers.StbGirders(items(k).STBHaichiInd).idNode_start, x1, y1, z1, Mes) Then
                                If GetNode(StbDocument.StbModel.StbMembers.StbGirders(items(k).STBHaichiInd).idNode_end, x2, y2, z2, Mes) Then
                                    aaaa = Math.Sqrt((x1 - x2) ^ 2 + (y1 - y2) ^ 2)
                                End If
                            End If
                        End If
                        If aaaa > 0 Then
                            If Not f Then
                                hasHaunch = True
                                If StbDocument.StbModel.StbMembers.StbGirders(items(k).STBHaichiInd).kind_haunch_start = ab.di.awd Then
                                    isHaunchKind = True
                                End If
                                LLL = aaaa
                                f = True
                            ElseIf LLL <> aaaa Then
                                If LLL < aaaa Then LLL = aaaa

                                Dim IDD As Integer = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).id
                                Dim NAMAE As String = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).name
                                ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.awg & Format(LLL, "") & ab.di.awe
                                ConvCommon.ConvLog.AddSecLog(0)
                            End If
                        End If
                    End If
                Next k
            End If
            ' The single taper length goes to both LLLRC and RLLRC, matching the mirrored end
            ' dimensions set above.
            If LLL > 0 Then
                sec.LLLRC = LLL
                sec.RLLRC = LLL
            End If
        End If

        ' The steel stage runs only when the section lists steel shapes. Otherwise the steel
        ' fields of sec are left as they were.
        If StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).StbSecSteelBeam IsNot Nothing Then
            Dim hasCenter As Boolean = False
            Dim hasLeft As Boolean = False
            Dim hasRight As Boolean = False
            ' StbSecSteelBeam is 0-based, hence k - 1, and null entries are skipped.
            For k As Integer = 1 To StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).StbSecSteelBeam.Count
                If StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).StbSecSteelBeam(k - 1) IsNot Nothing Then

                    Dim I As String = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).StbSecSteelBeam(k - 1).pos
                    Dim J As String = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).StbSecSteelBeam(k - 1).shape
                    Dim L As String = ""
                    Dim Mesm As String = ""
                    ' ab.b.aau turns the main steel strength into the MM code stored on whichever
                    ' shape this entry fills.
                    Dim MM As Integer = ab.b.aau(StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).StbSecSteelBeam(k - 1).strength_main)

                    ' The position string decides the target: ab.di.arp fills all three positions,
                    ' ab.di.aqj the left, ab.di.aoi the centre and ab.di.aqk the right. ab.di.avr,
                    ' ab.di.avs and any other value change nothing. A later entry for the same
                    ' position overwrites an earlier one.
                    If I = ab.di.arp Then
                        hasLeft = True
                        hasCenter = True
                        hasRight = True
                        ' Beams (isBeam True) build the shape with 軸仮想の形状を定義 and girders with
                        ' 断面情報を作成. Both calls receive the shape string J, and Mesm is checked
                        ' afterwards for a message.
                        Select Case isBeam
                            Case True
                                軸仮想の形状を定義(sec.LShape, J, L, Mesm)
                            Case False
                                断面情報を作成(sec.LShape, J, L, Mesm)
                        End Select
                        If Mesm <> "" Then
                            ConvCommon.ConvLog.SecLog.SecErrorMes = Mesm
                            ConvCommon.ConvLog.AddSecLog(0)
                        End If
                        sec.LShape.MM = MM
                        ' The complete left shape, MM included, is assigned to the centre and
                        ' right, so all three positions match after this entry.
                        sec.CShape = sec.LShape
                        sec.RShape = sec.LShape
                    ElseIf I = ab.di.aqj Then
                        hasLeft = True
                        Select Case isBeam
                            Case True
                                軸仮想の形状を定義(sec.LShape, J, L, Mesm)
                            Case False
                                断面情報を作成(sec.LShape, J, L, Mesm)
                        End Select
                        If Mesm <> "" Then
                            ConvCommon.ConvLog.SecLog.SecErrorMes = Mesm
                            ConvCommon.ConvLog.AddSecLog(0)
                        End If
                        sec.LShape.MM = MM
                    ElseIf I = ab.di.aoi Then
                        hasCenter = True
                        Select Case isBeam
                            Case True
                                軸仮想の形状を定義(sec.CShape, J, L, Mesm)
                            Case False
                                断面情報を作成(sec.CShape, J, L, Mesm)
                        End Select
                        If Mesm <> "" Then
                            ConvCommon.ConvLog.SecLog.SecErrorMes = Mesm
                            ConvCommon.ConvLog.AddSecLog(0)
                        End If
                        sec.CShape.MM = MM
                    ElseIf I = ab.di.aqk Then
                        hasRight = True
                        Select Case isBeam
                            Case True
                                軸仮想の形状を定義(sec.RShape, J, L, Mesm)
                            Case False
                                断面情報を作成(sec.RShape, J, L, Mesm)
                        End Select
                        If Mesm <> "" Then
                            ConvCommon.ConvLog.SecLog.SecErrorMes = Mesm
                            ConvCommon.ConvLog.AddSecLog(0)
                        End If
                        sec.RShape.MM = MM
                    ElseIf I = ab.di.avr OrElse I = ab.di.avs Then
                        'no action
                    End If
                End If
            Next

            ' A missing centre is taken from the left if a left shape was given, otherwise from
            ' the right, and the fallback is logged with ab.di.awb or ab.di.awc. This runs before
            ' the empty-shape defaults below, so the centre only ever copies a shape that came
            ' from an entry.
            If Not hasCenter Then
                If hasLeft Then
                    ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.awb
                    ConvCommon.ConvLog.AddSecLog(0)
                    sec.CShape = sec.LShape
                ElseIf hasRight Then
                    ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.awc
                    ConvCommon.ConvLog.AddSecLog(0)
                    sec.CShape = sec.RShape
                End If
            End If

            ' A missing side is built by the same builder from empty strings. Any message is
            ' logged with the ab.di.awh prefix here and with ab.di.awi for the right side below.
            If Not hasLeft Then
                'なしを指定してもエラーは出さない
                Dim I As String = ""
                Dim JIS As String = ""
                Dim Mesm As String = ""
                Select Case isBeam
                    Case True
                        軸仮想の形状を定義(sec.LShape, I, JIS, Mesm)
                    Case False
                        断面情報を作成(sec.LShape, I, JIS, Mesm)
                End Select
                If Mesm <> "" Then
                    ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.awh & Mesm
                    ConvCommon.ConvLog.AddSecLog(0)
                End If
            End If

            If Not hasRight Then
                'なしを指定してもエラーは出さない
                Dim I As String = ""
                Dim JIS As String = ""
                Dim Mesm As String = ""
                Select Case isBeam
                    Case True
                        軸仮想の形状を定義(sec.RShape, I, JIS, Mesm)
                    Case False
                        断面情報を作成(sec.RShape, I, JIS, Mesm)
                End Select
                If Mesm <> "" Then
                    ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.awi & Mesm
                    ConvCommon.ConvLog.AddSecLog(0)
                End If
            End If


            'テーパーの場合は（車の断面複数より）すでに大きい順になっている。

            Dim sameLS As Boolean = False
            Dim sameRS As Boolean = False
            Dim LLLS As Double = 0
            Dim RLLS As Double = 0
            Dim LLLR As Double = 0
            Dim RLLR As Double = 0
            ' The left shape counts as equal to the centre only when all seven fields (KEI, BB,
            ' HH, TW, TF, RR and MM) match. Any difference means a left haunch length is sought.
            If sec.LShape.KEI = sec.CShape.KEI AndAlso sec.LShape.BB = sec.CShape.BB AndAlso
                sec.LShape.HH = sec.CShape.HH AndAlso sec.LShape.TW = sec.CShape.TW AndAlso
                sec.LShape.TF = sec.CShape.TF AndAlso sec.LShape.RR = sec.CShape.RR AndAlso
                sec.LShape.MM = sec.CShape.MM Then
                sameLS = True
            End If
            ' This scan follows the concrete-stage rules, including the cantilever fallback, and
            ' writes to a local LLLS that is separate from the concrete stage's variable of the
            ' same name.
            If Not sameLS Then
                Dim f As Boolean = False
                For k As Integer = 1 To itemCount
                    If isBeam Then
                        LLLR = StbDocument.StbModel.StbMembers.StbBeams(items(k).STBHaichiInd).haunch_start
                        If LLLR = 0 And StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).isCanti = True Then
                            Mes = ""
                            If GetNode(StbDocument.StbModel.StbMembers.StbBeams(items(k).STBHaichiInd).idNode_start, x1, y1, z1, Mes) Then
                                If GetNode(StbDocument.StbModel.StbMembers.StbBeams(items(k).STBHaichiInd).idNode_end, x2, y2, z2, Mes) Then
                                    LLLR = Math.Sqrt((x1 - x2) ^ 2 + (y1 - y2) ^ 2)
                                End If
                            End If
                        End If
                        If LLLR > 0 Then
                            If Not f Then
                                hasHaunch = True
                                If StbDocument.StbModel.StbMembers.StbBeams(items(k).STBHaichiInd).kind_haunch_start = ab.di.awd Then
                                    isHaunchKind = True
                                End If
                                LLLS = LLLR
                                f = True
                            ElseIf LLLS <> LLLR Then
                                If LLLS < LLLR Then LLLS = LLLR

                                Dim IDD As Integer = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).id
                                Dim NAMAE As String = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).name
                                ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.awg & Format(LLLS, "") & ab.di.awe
                                ConvCommon.ConvLog.AddSecLog(0)
                                Exit For
                            End If
                        End If
                    Else
                        LLLR = StbDocument.StbModel.StbMembers.StbGirders(items(k).STBHaichiInd).haunch_start
                        If LLLR = 0 And StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).isCanti = True Then
                            Mes = ""
                            If GetNode(StbDocument.StbModel.StbMembers.StbGirders(items(k).STBHaichiInd).idNode_start, x1, y1, z1, Mes) Then
                                If GetNode(StbDocument.StbModel.StbMembers.StbGirders(items(k).STBHaichiInd).idNode_end, x2, y2, z2, Mes) Then
                                    LLLR = Math.Sqrt((x1 - x2) ^ 2 + (y1 - y2) ^ 2)
                                End If
                            End If
                        End If
                        If LLLR > 0 Then
                            If Not f Then
                                hasHaunch = True
                                If StbDocument.StbModel.StbMembers.StbGirders(items(k).STBHaichiInd).kind_haunch_start = ab.di.awd Then
                                    isHaunchKind = True
                                End If
                                LLLS = LLLR
                                f = True
                            ElseIf LLLS <> LLLR Then
                                If LLLS < LLLR Then LLLS = LLLR

                                Dim IDD As Integer = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).id
                                Dim NAMAE As String = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).name
                                ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.awg & Format(LLLS, "") & ab.di.awe
                                ConvCommon.ConvLog.AddSecLog(0)
                            End If
                        End If
                    End If
                Next k
            End If
            ' Applies the same seven-field test to the right shape against the centre.
            If sec.RShape.KEI = sec.CShape.KEI AndAlso sec.RShape.BB = sec.CShape.BB AndAlso
                sec.RShape.HH = sec.CShape.HH AndAlso sec.RShape.TW = sec.CShape.TW AndAlso
                sec.RShape.TF = sec.CShape.TF AndAlso sec.RShape.RR = sec.CShape.RR AndAlso
                sec.RShape.MM = sec.CShape.MM Then
                sameRS = True
            End If
            ' The right-side scan uses haunch_end and kind_haunch_end, but the cantilever fallback
            ' still measures the whole member between its start and end nodes.
            If Not sameRS Then
                Dim f As Boolean = False
                For k As Integer = 1 To itemCount
                    If isBeam Then
                        RLLR = StbDocument.StbModel.StbMembers.StbBeams(items(k).STBHaichiInd).haunch_end
                        If RLLR = 0 And StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).isCanti = True Then
                            Mes = ""
                            If GetNode(StbDocument.StbModel.StbMembers.StbBeams(items(k).STBHaichiInd).idNode_start, x1, y1, z1, Mes) Then
                                If GetNode(StbDocument.StbModel.StbMembers.StbBeams(items(k).STBHaichiInd).idNode_end, x2, y2, z2, Mes) Then
                                    RLLR = Math.Sqrt((x1 - x2) ^ 2 + (y1 - y2) ^ 2)
                                End If
                            End If
                        End If
                        If RLLR > 0 Then
                            If Not f Then
                                hasHaunch = True
                                If StbDocument.StbModel.StbMembers.StbBeams(items(k).STBHaichiInd).kind_haunch_end = ab.di.awd Then
                                    isHaunchKind = True
                                End If
                                RLLS = RLLR
                                f = True
                            ElseIf RLLS <> RLLR Then
                                If RLLS < RLLR Then RLLS = RLLR

                                Dim IDD As Integer = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).id
                                Dim NAMAE As String = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).name
                                ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.awf & Format(RLLS, "") & ab.di.awe
                                ConvCommon.ConvLog.AddSecLog(0)
                                Exit For
                            End If
                        End If
                    Else
                        RLLR = StbDocument.StbModel.StbMembers.StbGirders(items(k).STBHaichiInd).haunch_end
                        If RLLR = 0 And StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).isCanti = True Then
                            Mes = ""
                            If GetNode(StbDocument.StbModel.StbMembers.StbGirders(items(k).STBHaichiInd).idNode_start, x1, y1, z1, Mes) Then
                                If GetNode(StbDocument.StbModel.StbMembers.StbGirders(items(k).STBHaichiInd).idNode_end, x2, y2, z2, Mes) Then
                                    RLLR = Math.Sqrt((x1 - x2) ^ 2 + (y1 - y2) ^ 2)
                                End If
                            End If
                        End If
                        If RLLR > 0 Then
                            If Not f Then
                                hasHaunch = True
                                If StbDocument.StbModel.StbMembers.StbGirders(items(k).STBHaichiInd).kind_haunch_end = ab.di.awd Then
                                    isHaunchKind = True
                                End If
                                RLLS = RLLR
                                f = True
                            ElseIf RLLS <> RLLR Then
                                If RLLS < RLLR Then RLLS = RLLR

                                Dim IDD As Integer = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).id
                                Dim NAMAE As String = StbDocument.StbModel.StbSections.StbSecBeams_SRC(secNo - 1).name
                                ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.awf & Format(RLLS, "") & ab.di.awe
                                ConvCommon.ConvLog.AddSecLog(0)
                            End If
                        End If
                    End If
                Next k
            End If

            ' As with the concrete lengths, a zero leaves sec.LLLS and sec.RLLS as they were. The
            ' comparison below reads these sec fields, not the locals.
            If LLLS > 0 Then sec.LLLS = LLLS
            If RLLS > 0 Then sec.RLLS = RLLS

            ' If both sides equal the centre, TypeS is ab.di.apj. Otherwise it is ab.di.amc when
            ' isHaunchKind was set in either stage, ab.di.ρ when left and right match each other
            ' in all seven fields and in length, and ab.di.τ in every other case. For example,
            ' left and right shapes that differ from the centre in the same way, each with length
            ' 600, give ab.di.ρ.
            If sameLS = False Or sameRS = False Then
                If isHaunchKind = True Then
                    sec.TypeS = ab.di.amc
                Else
                    Dim sameLL As Boolean = False

                    ' The equality test includes the stored haunch lengths, so identical end
                    ' shapes with lengths 600 and 800 fall through to ab.di.τ.
                    If sec.RShape.KEI = sec.LShape.KEI AndAlso sec.RShape.BB = sec.LShape.BB AndAlso
                        sec.RShape.HH = sec.LShape.HH AndAlso sec.RShape.TW = sec.LShape.TW AndAlso
                        sec.RShape.TF = sec.LShape.TF AndAlso sec.RShape.RR = sec.LShape.RR AndAlso
                        sec.RShape.MM = sec.LShape.MM AndAlso sec.RLLS = sec.LLLS Then
                        sameLL = True
                    End If


                    If sameLL = True Then
                        sec.TypeS = ab.di.ρ
                    Else
                        sec.TypeS = ab.di.τ
                    End If
                End If
            Else
                sec.TypeS = ab.di.apj
            End If

        End If
    End Sub
#End Region
    ''' <summary>
    ''' Builds JobData.GJTSTA from the model's H beam joints, one record per joint starting at index
    ''' 1, with beamJointIds holding each joint's id at the same index. When at least one joint is
    ''' stored, it calls AddMENUONOFF with 1396 and with 1395, each with the value 1.
    ''' </summary>
    Private Sub CheckGirderJoints()
        ' With no joints in the model, the routine leaves JobData.GJTSTA and beamJointIds exactly as they
        ' were.
        If StbDocument.StbModel.StbJoints Is Nothing Then Exit Sub
        If StbDocument.StbModel.StbJoints.StbJointBeam_H Is Nothing Then Exit Sub

        Dim cnt As Integer = 0
        ' Both arrays are reset to a single slot. Slot 0 of GJTSTA holds a blank record, and real
        ' joints start at index 1. With an empty joint list, the arrays stay at this one slot.
        ReDim JobData.GJTSTA(0)
        ReDim beamJointIds(0)

        JobData.GJTSTA(0) = New FileFormat.GJTSTAxStructure

        If StbDocument.StbModel.StbJoints.StbJointBeam_H IsNot Nothing Then
            For k As Integer = 0 To StbDocument.StbModel.StbJoints.StbJointBeam_H.Count - 1
                cnt = cnt + 1
                ' Each joint grows both arrays by one while preserving earlier entries, which
                ' keeps cnt equal to the upper bound of each.
                ReDim Preserve JobData.GJTSTA(cnt)
                ReDim Preserve beamJointIds(cnt)
                ' beamJointIds runs parallel to GJTSTA and holds the source joint id at the same index. This
                ' maps each stored joint back to the model.
                beamJointIds(cnt) = StbDocument.StbModel.StbJoints.StbJointBeam_H(k).id

                JobData.GJTSTA(cnt) = New FileFormat.GJTSTAxStructure

                With JobData.GJTSTA(cnt)
                    ' Fugo takes the joint name. Bolt and plate data come from StbJoint_H, and the
                    ' plate strength is converted by ab.b.aau, the same conversion xl uses for
                    ' steel strength.
                    .Fugo = StbDocument.StbModel.StbJoints.StbJointBeam_H(k).joint_name
                    .BoltKEI = StbDocument.StbModel.StbJoints.StbJointBeam_H(k).StbJoint_H.name_bolt
                    .BoltMate = StbDocument.StbModel.StbJoints.StbJointBeam_H(k).StbJoint_H.strength_bolt
                    .PlateMM = ab.b.aau(StbDocument.StbModel.StbJoints.StbJointBeam_H(k).StbJoint_H.strength_plate)
                    .ShapeClearance = StbDocument.StbModel.StbJoints.StbJointBeam_H(k).StbJoint_H.clearance

                    ' The flange bolt layout and the outside and inside splice plates are copied
                    ' field by field. aki maps to e1 and bolt_length maps to KubiL, both here and
                    ' in the web block.
                    .Flange = New FileFormat.GJTSTAxStructure.FlangexStructure
                    With .Flange
                        .mf = StbDocument.StbModel.StbJoints.StbJointBeam_H(k).StbJoint_H_flange.mf
                        .nf = StbDocument.StbModel.StbJoints.StbJointBeam_H(k).StbJoint_H_flange.nf
                        .pitch = StbDocument.StbModel.StbJoints.StbJointBeam_H(k).StbJoint_H_flange.pitch
                        ' Any nonzero chidori value becomes 1 and zero becomes 0, so isZigzag is
                        ' stored as a 0/1 flag.
                        .isZigzag = IIf(StbDocument.StbModel.StbJoints.StbJointBeam_H(k).StbJoint_H_flange.chidori <> 0, 1, 0)
                        .e1 = StbDocument.StbModel.StbJoints.StbJointBeam_H(k).StbJoint_H_flange.aki
                        .g1 = StbDocument.StbModel.StbJoints.StbJointBeam_H(k).StbJoint_H_flange.g1
                        .g2 = StbDocument.StbModel.StbJoints.StbJointBeam_H(k).StbJoint_H_flange.g2
                        .OutsideThickness = StbDocument.StbModel.StbJoints.StbJointBeam_H(k).StbJoint_H_flange.outside_thickness
                        .OutsideWidth = StbDocument.StbModel.StbJoints.StbJointBeam_H(k).StbJoint_H_flange.outside_wide
                        .OutsideLength = StbDocument.StbModel.StbJoints.StbJointBeam_H(k).StbJoint_H_flange.outside_length
                        .InsideThickness = StbDocument.StbModel.StbJoints.StbJointBeam_H(k).StbJoint_H_flange.inside_thickness
                        .InsideWidth = StbDocument.StbModel.StbJoints.StbJointBeam_H(k).StbJoint_H_flange.inside_wide
                        .InsideLength = StbDocument.StbModel.StbJoints.StbJointBeam_H(k).StbJoint_H_flange.inside_length
                        .KubiL = StbDocument.StbModel.StbJoints.StbJointBeam_H(k).StbJoint_H_flange.bolt_length
                    End With

                    .Web = New FileFormat.GJTSTAxStructure.WebxStructure
                    With .Web
                        .mw = StbDocument.StbModel.StbJoints.StbJointBeam_H(k).StbJoint_H_web.mw
                        .nw = StbDocument.StbModel.StbJoints.StbJointBeam_H(k).StbJoint_H_web.nw
                        .pC = StbDocument.StbModel.StbJoints.StbJointBeam_H(k).StbJoint_H_web.pC
                        .pL = StbDocument.StbModel.StbJoints.StbJointBeam_H(k).StbJoint_H_web.pL
                        .e1 = StbDocument.StbModel.StbJoints.StbJointBeam_H(k).StbJoint_H_web.aki
                        .PlateThickness = StbDocument.StbModel.StbJoints.StbJointBeam_H(k).StbJoint_H_web.plate_thickness
                        .PlateWidth = StbDocument.StbModel.StbJoints.StbJointBeam_H(k).StbJoint_H_web.plate_wide
                        .PlateLength = StbDocument.StbModel.StbJoints.StbJointBeam_H(k).StbJoint_H_web.plate_length
                        .KubiL = StbDocument.StbModel.StbJoints.StbJointBeam_H(k).StbJoint_H_web.bolt_length
                    End With
                End With
            Next
        End If


        ' An upper bound above 0 means at least one joint was stored after the blank slot 0.
        If UBound(JobData.GJTSTA) > 0 Then
            AddMENUONOFF(1396, 1)
            AddMENUONOFF(1395, 1)
        End If
    End Sub

    ''' <summary>
    ''' Finds a node by id and returns its coordinates and kind through the ByRef arguments.
    ''' </summary>
    Private Function GetNode(nodeId As Integer, ByRef px As Double, ByRef py As Double, ByRef pz As Double, ByRef kind As String) As Boolean
        Dim i As Integer
        Dim found As Boolean = False
        ' The scan is linear, and the first node with a matching id wins, so later nodes with the
        ' same id are never read.
        For i = 0 To StbDocument.StbModel.StbNodes.Count - 1
            If StbDocument.StbModel.StbNodes(i).id = nodeId Then
                px = StbDocument.StbModel.StbNodes(i).x
                py = StbDocument.StbModel.StbNodes(i).y
                pz = StbDocument.StbModel.StbNodes(i).z
                kind = StbDocument.StbModel.StbNodes(i).kind
                found = True
                Exit For
            End If
        Next
        ' False means no node matched. In that case px, py, pz and kind are left untouched, so
        ' callers check the result before using them, as xl does.
        Return found
    End Function

End Module
