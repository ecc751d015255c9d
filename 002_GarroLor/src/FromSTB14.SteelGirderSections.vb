' Turns one steel beam section of the model in StbDocument into an entry of a shared section list,
' and links each girder placed with that section to the entry. xl gets the placed girders and
' floor range from GetSTBTaisyou, builds a candidate in ssss through xk and GetJointType, and then
' adjusts cantilever ends. The candidate is then compared floor by floor with existing entries of
' the same name. An exact match is reused, a differing entry forces a lettered rename, and
' otherwise a new entry is appended. With mirroring in use, the search repeats with the ends
' swapped and an "A" suffix, and the results are copied into ConvData.gGirPos.
Option Strict Off
Option Explicit On

Imports SCContents.MenuList_Column
Imports SBIMT.CoordTool
Imports SBIMT.ModelTool
Imports SBIMT.XmlIO

Partial Public Module FromSTB14
    ''' <summary>
    ''' Registers or reuses a section entry for the beam section at 1-based index d of
    ''' StbSecBeams_S and writes the result to ConvData.gGirPos. a is 1-based with b entries in use;
    ''' b rises by one for each entry added, and c becomes ST.
    ''' </summary>
    Private Sub xl(ByRef a() As FileFormat.GGGSTAxStructure, ByRef b As Integer, ByVal c As Integer, ByVal d As Integer)
        ' Bk, Tk and Dn come back from GetSTBTaisyou as a floor range and a count of placed
        ' girders. Bkai and Tkai are the range hantei derives from them, and they bound both floor
        ' scans below.
        Dim Bk, Tk, Dn, Bkai, Tkai, Side As Integer
        Dim LSide, RSide As Boolean
        Dim Cn, CF As String
        Dim ssss As FileFormat.GGGSTAxStructure

        Dim cvf As Boolean = False
        ' JointSTA is filled by GetSTBTaisyou and read only when a new entry is added, to look up
        ' its joint name.
        Dim JointSTA As Integer = 0
        ' After GetSTBTaisyou, the loops below read BArray(1) to BArray(Dn) and never slot 0.
        Dim BArray(0) As ConvData.GirPosInfo
        For i As Integer = 0 To 0
            BArray(i) = New ConvData.GirPosInfo

        Next

        ' ST is part of the match key below, so the same geometry under a different c never reuses
        ' an entry.
        ssss = New FileFormat.GGGSTAxStructure With {.ST = c}

        '一端の場合()

        Call GetSTBTaisyou(StbDocument.StbModel.StbSections.StbSecBeams_S(d - 1).id, Bk, Tk, Dn, BArray, StbDocument.StbModel.StbSections.StbSecBeams_S(d - 1).isCanti, JointSTA)

        ' When GetSTBTaisyou reports no placed girders, only sections whose kind_beam equals the beam kind (BEAM) or is
        ' empty get a floor range. Any other kind leaves here without adding an entry or
        ' writing ConvData.gGirPos.
        If Dn <= 0 Then
            If StbDocument.StbModel.StbSections.StbSecBeams_S(d - 1).kind_beam = AppCommon.FixedStr.StbParamKindBeamWeak Or StbDocument.StbModel.StbSections.StbSecBeams_S(d - 1).kind_beam = "" Then
                ' An empty floor spans floors 1 to JobData.Nspz + 1. Otherwise the floor text is
                ' matched against each story.
                If StbDocument.StbModel.StbSections.StbSecBeams_S(d - 1).floor = "" Then
                    Bk = 1
                    Tk = JobData.Nspz + 1
                Else
                    ' Floor "2" matches the second story by value, and text equal to a story name
                    ' matches that story. The first hit wins. If none matches, Bk and Tk keep
                    ' whatever GetSTBTaisyou returned.
                    For i As Integer = 0 To StbDocument.StbModel.StbStories.StbStory.Count - 1
                        If Val(StbDocument.StbModel.StbSections.StbSecBeams_S(d - 1).floor) = i + 1 Or StbDocument.StbModel.StbStories.StbStory(i).name = StbDocument.StbModel.StbSections.StbSecBeams_S(d - 1).floor Then
                            Bk = i + 1
                            Tk = Bk
                            Exit For
                        End If
                    Next
                End If
            Else
                Exit Sub
            End If

        End If

        Dim FloorS As String = Trim(StbDocument.StbModel.StbSections.StbSecBeams_S(d - 1).floor)

        'エラーはないよ
        Call hantei(ab.di.ans, Bk, Tk, Bkai, Tkai)

        ' A new entry takes this whole range, and later calls treat it as covering every floor
        ' from Bkai to Tkai.
        ssss.Bkai = Bkai
        ssss.Tkai = Tkai


        ssss.Fugo = StbDocument.StbModel.StbSections.StbSecBeams_S(d - 1).name
        ' The stored name is the result of chizu4 with the bottom floor, and it replaces the raw
        ' name set just above.
        ssss.Fugo = chizu4(StbDocument.StbModel.StbSections.StbSecBeams_S(d - 1).name, Bkai)


        ' isMirror turns true if any placed girder is mirrored. It stays false when isMirrorUse is
        ' off, so the mirror pass then never runs.
        Dim isMirror As Boolean = False
        If isMirrorUse Then
            For u As Integer = 1 To Dn
                If StbDocument.StbModel.StbMembers.StbGirders(BArray(u).STBHaichiInd).isMirror Then
                    isMirror = True
                    Exit For
                End If
            Next
        End If

        Dim jj As Integer = 0

        ' jj stays 0, so a cantilevered section always ends up with KIND 片持梁主軸筋 below.
        Dim flgCanti As Boolean = StbDocument.StbModel.StbSections.StbSecBeams_S(d - 1).isCanti

        '部材の符号を書くかどうか()

        Call xk(ssss, LSide, RSide, d, BArray, Dn, False)

        '片持ちの場合に実間反転の片持ちがあれば、シァープレートの向きが間違っているので反転する
        Call GetJointType(Side, BArray, Dn)
        ' Side comes from GetJointType. Only a value of 2 changes the candidate; 1 or any other
        ' value leaves it as xk built it.
        If ssss.TypeS = "ｶﾀﾓﾁ" Then
            If Side = 1 Then
                ssss.TypeS = "ｶﾀﾓﾁ"
            ElseIf Side = 2 Then
                ssss.TypeS = "ｶﾀﾓﾁ"
                ' Left and right ends trade shape fields and lengths, so a cantilever fixed at the
                ' other end is stored with its ends reversed.
                Call CoordTool.SwapValue(ssss.LShape.KEI, ssss.RShape.KEI)
                Call CoordTool.SwapValue(ssss.LShape.HH, ssss.RShape.HH)
                Call CoordTool.SwapValue(ssss.LShape.BB, ssss.RShape.BB)
                Call CoordTool.SwapValue(ssss.LShape.TW, ssss.RShape.TW)
                Call CoordTool.SwapValue(ssss.LShape.TF, ssss.RShape.TF)
                Call CoordTool.SwapValue(ssss.LShape.RR, ssss.RShape.RR)
                Call CoordTool.SwapValue(ssss.LShape.MM, ssss.RShape.MM)

                Call CoordTool.SwapValue(ssss.LLLS, ssss.RLLS)
            End If

        End If

        ' KIND starts from the shared ab.di.ο value and is overridden only for cantilevers.
        ssss.KIND = ab.di.ο
        If jj = 0 And flgCanti = True Then
            ssss.KIND = "片持梁主軸筋"

        End If
        Select Case ssss.KIND
            Case "片持梁主軸筋"
                If ssss.TypeS = "上端筋定着" Or ssss.TypeS = "下端筋定着" Then
                    'ジョイント仕口があったり、通常は下端筋定着だが上端筋に合わせて逆に上端筋定着の場合等であってもそのまま扱う
                Else
                    ' Any other TypeS is forced to 下端筋定着 and the right end becomes a copy of the
                    ' left. After a Side 2 swap, the left end holds the former right values, so
                    ' those values fill both ends.
                    ssss.TypeS = "下端筋定着"

                    ssss.RShape.KEI = ssss.LShape.KEI
                    ssss.RShape.HH = ssss.LShape.HH
                    ssss.RShape.BB = ssss.LShape.BB
                    ssss.RShape.TW = ssss.LShape.TW
                    ssss.RShape.TF = ssss.LShape.TF
                    ssss.RShape.RR = ssss.LShape.RR
                    ssss.RShape.MM = ssss.LShape.MM
                    ssss.RLLS = ssss.LLLS
                    ssss.RKbr.e2 = ssss.LKbr.e2
                    ' The log text appends a cut or an in-span wording to msgERR, depending on
                    ' TypeRC.
                    CF = msgERR


                    If ssss.TypeRC = "上端筋定着" Then
                        ConvCommon.ConvLog.SecLog.SecErrorMes = CF + "。断面の定着位置がカットである"
                        Call ConvCommon.ConvLog.AddSecLog(0)
                    Else
                        ConvCommon.ConvLog.SecLog.SecErrorMes = CF + "。断面の定着位置が実間である"
                        Call ConvCommon.ConvLog.AddSecLog(0)
                    End If
                End If

        End Select


        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '以下は、片持ちでなく、両側固定のもの（単純梁は、片方のみ１階が自動補完されるが・・）
        ssss.Fugo = ab.b.aat(ssss.Fugo)
        ' Every placed beam first gets the base name. A rename in the scan below overwrites it
        ' with the suffixed name.
        For i As Integer = 1 To Dn
            BArray(i).DefFugo = ssss.Fugo
        Next

        Dim FN11 As String

        '実間の部材符号
        Cn = ssss.Fugo
        ' Clearing here means the per-floor flush below writes only messages raised during the
        ' scan.
        ConvCommon.ConvLog.SecLog.SecErrorMes = "" '（このエラーメッセージは無視して他の階に・・等）
        FN11 = CStr(Bkai)
        ' FN11 labels the floor range in messages: Bkai 3 and Tkai 5 give "3", ab.di.ϊ, "5"; a
        ' single floor gives "3".
        If Tkai <> Bkai Then FN11 = CStr(Bkai) + ab.di.ϊ + CStr(Tkai)


        cvf = False
        Dim id As Integer = 0
        ' For each floor in range, the scan looks at entries 1 to b. cvf is reset only when a
        ' same-named entry covering that floor is found. After the loop it therefore holds the
        ' result of the last such comparison, and it stays False if none was found, which leads to
        ' an add.
        For i As Integer = Bkai To Tkai

            For ij As Integer = 1 To b

                ' Only entries with the candidate's current name whose floor range includes floor
                ' i are compared. Entries beyond b are spare slots and are never read.
                If a(ij).Fugo = ssss.Fugo And (a(ij).Bkai <= i And i <= a(ij).Tkai) Then


                    '一致するものがあれば、ポインタを返す

                    cvf = False
                    ' A match needs KIND, ST, TypeS, all seven fields of the left, centre and
                    ' right shapes, and both end lengths to be equal.
                    If a(ij).KIND = ssss.KIND AndAlso a(ij).ST = ssss.ST AndAlso a(ij).TypeS = ssss.TypeS Then
                        If a(ij).LShape.KEI = ssss.LShape.KEI AndAlso a(ij).LShape.HH = ssss.LShape.HH AndAlso a(ij).LShape.BB = ssss.LShape.BB AndAlso a(ij).LShape.TW = ssss.LShape.TW AndAlso a(ij).LShape.TF = ssss.LShape.TF AndAlso a(ij).LShape.RR = ssss.LShape.RR AndAlso a(ij).LShape.MM = ssss.LShape.MM Then
                            If a(ij).CShape.KEI = ssss.CShape.KEI AndAlso a(ij).CShape.HH = ssss.CShape.HH AndAlso a(ij).CShape.BB = ssss.CShape.BB AndAlso a(ij).CShape.TW = ssss.CShape.TW AndAlso a(ij).CShape.TF = ssss.CShape.TF AndAlso a(ij).CShape.RR = ssss.CShape.RR AndAlso a(ij).CShape.MM = ssss.CShape.MM Then
                                If a(ij).RShape.KEI = ssss.RShape.KEI AndAlso a(ij).RShape.HH = ssss.RShape.HH AndAlso a(ij).RShape.BB = ssss.RShape.BB AndAlso a(ij).RShape.TW = ssss.RShape.TW AndAlso a(ij).RShape.TF = ssss.RShape.TF AndAlso a(ij).RShape.RR = ssss.RShape.RR AndAlso a(ij).RShape.MM = ssss.RShape.MM Then

                                    If a(ij).LLLS = ssss.LLLS AndAlso a(ij).RLLS = ssss.RLLS Then cvf = True
                                End If
                            End If
                        End If
                    End If
                    If cvf Then

                        '同じものが見つかった
                        For u As Integer = 1 To Dn
                            ' With isMirrorUse off, every placed beam takes this entry; with it on,
                            ' mirrored beams are left for the mirror pass.
                            If isMirrorUse = False Then
                                BArray(u).DefSectionNo = ij
                            Else
                                If StbDocument.StbModel.StbMembers.StbGirders(BArray(u).STBHaichiInd).isMirror = False Then
                                    BArray(u).DefSectionNo = ij
                                End If
                            End If

                            BArray(u).GirKIND = ssss.KIND
                        Next

                        ' The jump skips the rest of this floor's scan and its log flush, so a
                        ' rename message set earlier in the scan stays in SecErrorMes.
                        GoTo Lp1


                    Else
                        '同じでないものが見つかった(部材符号を分ける．)

                        ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.apn() + FN11 + Cn + "の断面２" + FN11 + Cn + Chr(97 + id) '実間の符号
                        ' When an entry with the same name differs on this floor, the section
                        ' is renamed with a letter suffix. The count carries over from floor to
                        ' floor: with Cn "G1", the first clash gives "G1a" and the second
                        ' "G1b". Later entries in this scan are compared under the new name.
                        ssss.Fugo = Cn + Chr(97 + id)
                        For u As Integer = 1 To Dn
                            If isMirrorUse = False Then
                                BArray(u).DefFugo = ssss.Fugo
                            Else
                                If StbDocument.StbModel.StbMembers.StbGirders(BArray(u).STBHaichiInd).isMirror = False Then
                                    BArray(u).DefFugo = ssss.Fugo
                                End If
                            End If


                        Next
                        id += 1

                    End If
                End If
            Next

            'エラースルー（前の階の符号もでてしまう）()
            If ConvCommon.ConvLog.SecLog.SecErrorMes <> "" Then
                ' Each floor's rename message is logged once and then cleared, so the next floor
                ' starts with an empty message.
                Call ConvCommon.ConvLog.AddSecLog(0)
                ConvCommon.ConvLog.SecLog.SecErrorMes = ""
            End If

Lp1:
        Next


        '追加
        If cvf = False Then

            ' b counts the entries in use; slots above b may exist but hold nothing yet.
            b += 1

            ' The array grows ten past need. With UBound 5 and b now 6, a becomes 0 to 16, which
            ' saves a ReDim on each of the next ten adds.
            If UBound(a) < b Then ReDim Preserve a(b + 10)

            ' Fresh shape objects are built field by field, so the swaps the mirror pass makes on
            ' ssss do not reach this stored entry.
            a(b) = New FileFormat.GGGSTAxStructure With {.Bkai = Bkai, .Tkai = Tkai, .Fugo = ssss.Fugo, .KIND = ssss.KIND, .ST = ssss.ST, .TypeS = ssss.TypeS, .LLLS = ssss.LLLS, .RLLS = ssss.RLLS, .LShape = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = ssss.LShape.KEI, .HH = ssss.LShape.HH, .BB = ssss.LShape.BB, .TW = ssss.LShape.TW, .TF = ssss.LShape.TF, .RR = ssss.LShape.RR, .MM = ssss.LShape.MM}, .CShape = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = ssss.CShape.KEI, .HH = ssss.CShape.HH, .BB = ssss.CShape.BB, .TW = ssss.CShape.TW, .TF = ssss.CShape.TF, .RR = ssss.CShape.RR, .MM = ssss.CShape.MM}, .RShape = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = ssss.RShape.KEI, .HH = ssss.RShape.HH, .BB = ssss.RShape.BB, .TW = ssss.RShape.TW, .TF = ssss.RShape.TF, .RR = ssss.RShape.RR, .MM = ssss.RShape.MM}}
            ' JGFugo is set only when the development flag is on, GetSTBTaisyou gave a positive
            ' JointSTA, and that value appears in beamJointIds. Otherwise it is left unset.
            If BasicTool.DevelopmentFlag.ColGirJointSTA Then
                If JointSTA > 0 Then
                    If UBound(beamJointIds) > 0 Then
                        For uj As Integer = 1 To UBound(beamJointIds)
                            ' beamJointIds and JobData.GJTSTA share indices, so a match at uj takes the
                            ' joint name from GJTSTA(uj). Slot 0 is skipped.
                            If JointSTA = beamJointIds(uj) Then
                                'JGFugo
                                a(b).JGFugo = JobData.GJTSTA(uj).Fugo
                                Exit For
                            End If
                        Next

                    End If

                End If

            End If


            '２つめ以降(新規追加して，部材符号をつける．)()
            For u As Integer = 1 To Dn
                ' Placed beams point at the new entry by its 1-based index b; their DefFugo was
                ' already set above.
                If isMirrorUse = False Then
                    BArray(u).DefSectionNo = b
                    BArray(u).GirKIND = ssss.KIND
                Else
                    If StbDocument.StbModel.StbMembers.StbGirders(BArray(u).STBHaichiInd).isMirror = False Then
                        BArray(u).DefSectionNo = b
                        BArray(u).GirKIND = ssss.KIND
                    End If
                End If

            Next

        End If


        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        If isMirrorUse And isMirror Then

            '反対があれば記号を変えて処理していく（対象物を変更するため）
            ssss.Fugo = ssss.Fugo + "A"

            ' Cn follows the suffixed name, so with "G1" the mirror entry is "G1A" and its renames
            ' are "G1Aa", "G1Ab" and so on.
            Cn = ssss.Fugo

            ' The ends are swapped back relative to the first pass, so the mirror entry stores the
            ' reversed left and right geometry.
            Call CoordTool.SwapValue(ssss.LShape.KEI, ssss.RShape.KEI)
            Call CoordTool.SwapValue(ssss.LShape.HH, ssss.RShape.HH)
            Call CoordTool.SwapValue(ssss.LShape.BB, ssss.RShape.BB)
            Call CoordTool.SwapValue(ssss.LShape.TW, ssss.RShape.TW)
            Call CoordTool.SwapValue(ssss.LShape.TF, ssss.RShape.TF)
            Call CoordTool.SwapValue(ssss.LShape.RR, ssss.RShape.RR)
            Call CoordTool.SwapValue(ssss.LShape.MM, ssss.RShape.MM)


            Call CoordTool.SwapValue(ssss.LLLS, ssss.RLLS)

            cvf = False
            ' The letter count restarts for the mirror name, independent of any letters used in
            ' the first pass.
            id = 0
            For i As Integer = Bkai To Tkai

                For ij As Integer = 1 To b
                    If a(ij).Fugo = ssss.Fugo And (a(ij).Bkai <= i And i <= a(ij).Tkai) Then

                        cvf = False
                        If a(ij).KIND = ssss.KIND AndAlso a(ij).ST = ssss.ST AndAlso a(ij).TypeS = ssss.TypeS Then
                            If a(ij).LShape.KEI = ssss.LShape.KEI AndAlso a(ij).LShape.HH = ssss.LShape.HH AndAlso a(ij).LShape.BB = ssss.LShape.BB AndAlso a(ij).LShape.TW = ssss.LShape.TW AndAlso a(ij).LShape.TF = ssss.LShape.TF AndAlso a(ij).LShape.RR = ssss.LShape.RR AndAlso a(ij).LShape.MM = ssss.LShape.MM Then
                                If a(ij).CShape.KEI = ssss.CShape.KEI AndAlso a(ij).CShape.HH = ssss.CShape.HH AndAlso a(ij).CShape.BB = ssss.CShape.BB AndAlso a(ij).CShape.TW = ssss.CShape.TW AndAlso a(ij).CShape.TF = ssss.CShape.TF AndAlso a(ij).CShape.RR = ssss.CShape.RR AndAlso a(ij).CShape.MM = ssss.CShape.MM Then
                                    If a(ij).RShape.KEI = ssss.RShape.KEI AndAlso a(ij).RShape.HH = ssss.RShape.HH AndAlso a(ij).RShape.BB = ssss.RShape.BB AndAlso a(ij).RShape.TW = ssss.RShape.TW AndAlso a(ij).RShape.TF = ssss.RShape.TF AndAlso a(ij).RShape.RR = ssss.RShape.RR AndAlso a(ij).RShape.MM = ssss.RShape.MM Then
                                        If a(ij).LLLS = ssss.LLLS AndAlso a(ij).RLLS = ssss.RLLS Then cvf = True

                                    End If
                                End If
                            End If
                        End If

                        If cvf Then
                            For u As Integer = 1 To Dn
                                If StbDocument.StbModel.StbMembers.StbGirders(BArray(u).STBHaichiInd).isMirror Then
                                    BArray(u).DefSectionNo = ij
                                    BArray(u).DefFugo = ssss.Fugo
                                End If

                                ' GirKIND is written for every placed beam, mirrored or not, and
                                ' it carries the same KIND as the first pass.
                                BArray(u).GirKIND = ssss.KIND
                            Next
                            GoTo Lp2
                        Else

                            '同じでないものが見つかった(部材符号を分ける．)

                            ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.apn() + FN11 + Cn + "の断面２" + FN11 + Cn + Chr(97 + id) '実間の符号
                            ' Only mirrored beams take the lettered mirror name; unmirrored ones
                            ' keep the name from the first pass.
                            ssss.Fugo = Cn + Chr(97 + id)

                            For u As Integer = 1 To Dn
                                If StbDocument.StbModel.StbMembers.StbGirders(BArray(u).STBHaichiInd).isMirror Then
                                    BArray(u).DefFugo = ssss.Fugo
                                End If
                            Next
                            id += 1
                        End If
                    End If
                Next

                'エラースルー（前の階の符号もでてしまう）

                If ConvCommon.ConvLog.SecLog.SecErrorMes <> "" Then
                    Call ConvCommon.ConvLog.AddSecLog(0)
                    ConvCommon.ConvLog.SecLog.SecErrorMes = ""
                End If
Lp2:
            Next


            '追加する場合
            If cvf = False Then

                ' This adds the entry exactly as the first pass does, including the growth and the
                ' joint-name lookup.
                b += 1

                If UBound(a) < b Then ReDim Preserve a(b + 10)

                a(b) = New FileFormat.GGGSTAxStructure With {.Bkai = Bkai, .Tkai = Tkai, .Fugo = ssss.Fugo, .KIND = ssss.KIND, .ST = ssss.ST, .TypeS = ssss.TypeS, .LLLS = ssss.LLLS, .RLLS = ssss.RLLS, .LShape = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = ssss.LShape.KEI, .HH = ssss.LShape.HH, .BB = ssss.LShape.BB, .TW = ssss.LShape.TW, .TF = ssss.LShape.TF, .RR = ssss.LShape.RR, .MM = ssss.LShape.MM}, .CShape = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = ssss.CShape.KEI, .HH = ssss.CShape.HH, .BB = ssss.CShape.BB, .TW = ssss.CShape.TW, .TF = ssss.CShape.TF, .RR = ssss.CShape.RR, .MM = ssss.CShape.MM}, .RShape = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = ssss.RShape.KEI, .HH = ssss.RShape.HH, .BB = ssss.RShape.BB, .TW = ssss.RShape.TW, .TF = ssss.RShape.TF, .RR = ssss.RShape.RR, .MM = ssss.RShape.MM}}
                If BasicTool.DevelopmentFlag.ColGirJointSTA Then
                    If JointSTA > 0 Then
                        If UBound(beamJointIds) > 0 Then
                            For uj As Integer = 1 To UBound(beamJointIds)
                                If JointSTA = beamJointIds(uj) Then
                                    'JGFugo
                                    a(b).JGFugo = JobData.GJTSTA(uj).Fugo
                                    Exit For
                                End If
                            Next

                        End If

                    End If

                End If
                '２つめ以降(新規追加して，部材符号をつける．)()
                For u As Integer = 1 To Dn
                    ' Each mirrored beam takes the new index, kind and name together, which
                    ' completes the split from the unmirrored beams.
                    If StbDocument.StbModel.StbMembers.StbGirders(BArray(u).STBHaichiInd).isMirror Then
                        BArray(u).DefSectionNo = b
                        BArray(u).GirKIND = ssss.KIND

                        BArray(u).DefFugo = ssss.Fugo
                    End If

                Next

            End If

        End If

        ' Results are copied from BArray into the shared per-girder table. Nothing is written when
        ' the model has no girder list.
        If StbDocument.StbModel.StbMembers.StbGirders IsNot Nothing Then
            For i As Integer = 1 To StbDocument.StbModel.StbMembers.StbGirders.Count
                For u As Integer = 1 To Dn
                    ' gGirPos is 1-based while STBHaichiInd is 0-based, so a girder at position 4
                    ' lands in gGirPos(5). Girders not placed with this section are left
                    ' untouched.
                    If i - 1 = BArray(u).STBHaichiInd Then
                        ConvData.gGirPos(i).STBHaichiInd = BArray(u).STBHaichiInd
                        ConvData.gGirPos(i).STBSectionID = BArray(u).STBSectionID
                        ConvData.gGirPos(i).DefFugo = BArray(u).DefFugo
                        ConvData.gGirPos(i).DefSectionNo = BArray(u).DefSectionNo
                        ' DefST is set to 2 for every girder written here, whatever c was.
                        ConvData.gGirPos(i).DefST = 2 '梁
                        ConvData.gGirPos(i).GirKIND = BArray(u).GirKIND

                    End If
                Next
            Next
        End If


    End Sub


End Module
