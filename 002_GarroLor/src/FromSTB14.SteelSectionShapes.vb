' Builds the left, centre and right steel shapes of one beam section and its start and end haunch
' lengths, then classifies the section through beam.TypeS. xk first walks the section's steel
' entries, letting each entry's position pick the shape slot it fills; it then fills gaps, so a
' missing centre copies an existing end and a missing end is built from an empty shape string.
' Next it scans the placed members for haunch lengths at each end, and last it compares both ends
' to choose the type. Each problem is logged by setting ConvCommon.ConvLog.SecLog.SecErrorMes and
' then calling AddSecLog(0), always in that order.
Option Explicit On

Partial Public Module FromSTB14

    ''' <summary>
    ''' secIndex is 1-based, since every section lookup subtracts one. members is read from index 1
    ''' through memberCount, so its upper bound must reach memberCount and element 0 is never used.
    ''' beam, hasHaunch and hasSpecialHaunch are outputs passed ByRef. isBeam picks both the shape
    ''' routine and whether haunch data comes from StbBeams or StbGirders.
    ''' </summary>
    Private Sub xk(ByRef beam As FileFormat.GGGSTAxStructure, ByRef hasHaunch As Boolean, ByRef hasSpecialHaunch As Boolean, ByVal secIndex As Integer, ByVal members() As ConvData.GirPosInfo, ByVal memberCount As Integer, Optional ByVal isBeam As Boolean = False)
        'Beam S
        Dim LShapeSection As Boolean = True

        ' The flags are reset before the null check, so a section with no steel list returns both
        ' as False and leaves beam untouched.
        hasHaunch = False
        hasSpecialHaunch = False
        Dim err_advanced As String = ""
        If StbDocument.StbModel.StbSections.StbSecBeams_S(secIndex - 1).StbSecSteelBeam IsNot Nothing Then
            Dim i As Integer
            Dim FlgHasLShapeMember As Boolean = False
            Dim FlgHasCShapeMember As Boolean = False
            Dim FlgHasRShapeMember As Boolean = False
            ' Entries are walked in list order, and null entries are skipped. Later entries for
            ' the same position overwrite earlier ones.
            For i = 1 To StbDocument.StbModel.StbSections.StbSecBeams_S(secIndex - 1).StbSecSteelBeam.Count
                If StbDocument.StbModel.StbSections.StbSecBeams_S(secIndex - 1).StbSecSteelBeam(i - 1) IsNot Nothing Then
                    Dim sSteelPos As String = StbDocument.StbModel.StbSections.StbSecBeams_S(secIndex - 1).StbSecSteelBeam(i - 1).pos
                    Dim sSteelShape As String = StbDocument.StbModel.StbSections.StbSecBeams_S(secIndex - 1).StbSecSteelBeam(i - 1).shape
                    Dim sOut As String = ""
                    Dim sErr As String = ""
                    Dim sSteelStrength As String = StbDocument.StbModel.StbSections.StbSecBeams_S(secIndex - 1).StbSecSteelBeam(i - 1).strength_main
                    ' When the entry's wood field is non-empty, the strength read from
                    ' strength_main is replaced by ab.di.bda() before the key lookup.
                    If StbDocument.StbModel.StbSections.StbSecBeams_S(secIndex - 1).StbSecSteelBeam(i - 1).wood <> "" Then
                        sSteelStrength = ab.di.bda()
                    End If
                    ' The key is computed once per entry and written to the slot's MM only after
                    ' the shape routine has run. This way the routine cannot leave its own MM in
                    ' place.
                    Dim pTmpSteelKey As Integer = ab.b.aau(sSteelStrength)
                    ' This position value fills all three slots from one entry and sets every
                    ' flag. Because of the Exit For, entries after it are ignored, although slots
                    ' filled by earlier entries are still overwritten here.
                    If sSteelPos = ab.di.arp() Then
                        FlgHasLShapeMember = True
                        FlgHasCShapeMember = True
                        FlgHasRShapeMember = True
                        ' With isBeam True the shape is built by 軸仮想の形状を定義, and otherwise by
                        ' 断面情報を作成. Both receive the slot, the shape string and two output strings,
                        ' and a non-empty sErr is logged as it stands.
                        If isBeam = LShapeSection Then
                            Call 軸仮想の形状を定義(beam.LShape, sSteelShape, sOut, sErr)
                        Else
                            Call 断面情報を作成(beam.LShape, sSteelShape, sOut, sErr)
                        End If

                        If sErr <> "" Then
                            ConvCommon.ConvLog.SecLog.SecErrorMes = sErr
                            Call ConvCommon.ConvLog.AddSecLog(0)
                        End If
                        beam.LShape.MM = pTmpSteelKey
                        ' The centre and right slots are assigned from the left slot only after
                        ' its MM is set, so they carry the same material key.
                        beam.CShape = beam.LShape
                        beam.RShape = beam.LShape
                        Exit For
                    ElseIf sSteelPos = ab.di.aqj() Then
                        FlgHasLShapeMember = True
                        If isBeam = LShapeSection Then
                            Call 軸仮想の形状を定義(beam.LShape, sSteelShape, sOut, sErr)
                        Else
                            Call 断面情報を作成(beam.LShape, sSteelShape, sOut, sErr)
                        End If

                        If sErr <> "" Then
                            ConvCommon.ConvLog.SecLog.SecErrorMes = sErr
                            Call ConvCommon.ConvLog.AddSecLog(0)
                        End If
                        beam.LShape.MM = pTmpSteelKey
                    ElseIf sSteelPos = ab.di.aoi() Then
                        FlgHasCShapeMember = True
                        If isBeam = LShapeSection Then
                            Call 軸仮想の形状を定義(beam.CShape, sSteelShape, sOut, sErr)
                        Else
                            Call 断面情報を作成(beam.CShape, sSteelShape, sOut, sErr)
                        End If

                        If sErr <> "" Then
                            ConvCommon.ConvLog.SecLog.SecErrorMes = sErr
                            Call ConvCommon.ConvLog.AddSecLog(0)
                        End If
                        beam.CShape.MM = pTmpSteelKey
                    ElseIf sSteelPos = ab.di.aqk() Then
                        FlgHasRShapeMember = True
                        If isBeam = LShapeSection Then
                            Call 軸仮想の形状を定義(beam.RShape, sSteelShape, sOut, sErr)
                        Else
                            Call 断面情報を作成(beam.RShape, sSteelShape, sOut, sErr)
                        End If

                        If sErr <> "" Then
                            ConvCommon.ConvLog.SecLog.SecErrorMes = sErr
                            Call ConvCommon.ConvLog.AddSecLog(0)
                        End If
                        beam.RShape.MM = pTmpSteelKey
                    ElseIf sSteelPos = ab.di.avr() OrElse sSteelPos = ab.di.avs() Then
                    End If

                End If
            Next
            ' The centre fallback runs before the empty-shape fills below, so it only copies an
            ' end that came from a real entry. The left end is preferred: with left and right
            ' present but no centre, the centre becomes the left. If neither end exists, the
            ' centre is left as it was on entry.
            If FlgHasCShapeMember = False Then
                If FlgHasLShapeMember = True Then
                    ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.awb()
                    Call ConvCommon.ConvLog.AddSecLog(0)
                    beam.CShape = beam.LShape
                ElseIf FlgHasRShapeMember = True Then
                    ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.awc()
                    Call ConvCommon.ConvLog.AddSecLog(0)
                    beam.CShape = beam.RShape
                End If
            End If
            ' A missing left end is built from an empty shape string. Its MM is not set here, so
            ' it keeps its value on entry.
            If FlgHasLShapeMember = False Then
                Dim sShape As String = ""
                Dim sOut As String = ""
                Dim sErr As String = ""
                If isBeam = LShapeSection Then
                    Call 軸仮想の形状を定義(beam.LShape, sShape, sOut, sErr)
                Else
                    Call 断面情報を作成(beam.LShape, sShape, sOut, sErr)
                End If

                If sErr <> "" Then
                    ' The routine's error text is prefixed with ab.di.awh(), which sets it apart
                    ' from per-entry errors. The right-side block below uses the awi() prefix.
                    ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.awh() & sErr
                    Call ConvCommon.ConvLog.AddSecLog(0)
                End If
            End If
            If FlgHasRShapeMember = False Then
                Dim sShape As String = ""
                Dim sOut As String = ""
                Dim sErr As String = ""
                If isBeam = LShapeSection Then
                    Call 軸仮想の形状を定義(beam.RShape, sShape, sOut, sErr)
                Else
                    Call 断面情報を作成(beam.RShape, sShape, sOut, sErr)
                End If

                If sErr <> "" Then
                    ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.awi() & sErr
                    Call ConvCommon.ConvLog.AddSecLog(0)
                End If
            End If

            Dim bFlgL As Boolean = False
            Dim bFlgR As Boolean = False
            ' LlenL and LlenR hold the largest positive start and end haunch lengths found across
            ' the members. Zero means none was found.
            Dim LlenL As Double = 0.0# 'それぞれの梁断面のハンチ長さの最大値
            Dim LlenR As Double = 0.0#

            Dim HLK As Double
            Dim HLM As Double
            Dim HLJ As Double
            Dim HRK As Double
            Dim HRM As Double
            Dim HRJ As Double


            '梁にはいっているハンチでも長さを取得してやる
            If bFlgL = False Then
                Dim bFlgCheckL As Boolean = False
                ' This start-end scan reads haunch_start from StbBeams when isBeam is True and
                ' from StbGirders otherwise, indexed by each member's STBHaichiInd.
                For i2 As Integer = 1 To memberCount
                    Dim hunchLen As Double

                    If isBeam = True Then
                        hunchLen = StbDocument.StbModel.StbMembers.StbBeams(members(i2).STBHaichiInd).haunch_start
                        ' "And" evaluates both operands. The fallback applies only when the stored
                        ' length is exactly zero and the section is marked isCanti.
                        If hunchLen = 0.0# And StbDocument.StbModel.StbSections.StbSecBeams_S(secIndex - 1).isCanti Then 'ハンチ長さがテキストに無ければ、節点座標から求める
                            err_advanced = ""
                            ' AndAlso reads the end node only if the start node lookup succeeded.
                            ' If either lookup fails, hunchLen stays zero and this member adds
                            ' nothing.
                            If GetNode(StbDocument.StbModel.StbMembers.StbBeams(members(i2).STBHaichiInd).idNode_start, HLK, HLM, HLJ, err_advanced) AndAlso GetNode(StbDocument.StbModel.StbMembers.StbBeams(members(i2).STBHaichiInd).idNode_end, HRK, HRM, HRJ, err_advanced) Then
                                ' This is a planar distance using only the first two node
                                ' coordinates. For example, start (0, 0) and end (3000, 4000) give
                                ' Sqrt(9000000 + 16000000) = 5000.
                                hunchLen = Math.Sqrt((HLK - HRK) ^ 2 + (HLM - HRM) ^ 2)
                            End If
                        End If

                        ' Only the first member with a positive length sets hasHaunch and is
                        ' checked for the special kind. Later members never set hasSpecialHaunch.
                        If hunchLen > 0.0# Then
                            If bFlgCheckL = False Then
                                'そのハンチ長さをセットしてしまう
                                hasHaunch = True
                                If StbDocument.StbModel.StbMembers.StbBeams(members(i2).STBHaichiInd).kind_haunch_start = ab.di.awd() Then
                                    hasSpecialHaunch = True
                                End If
                                LlenL = hunchLen
                                bFlgCheckL = True
                            Else
                                ' Later lengths are compared with the running value, not with the
                                ' first one. For example, 500 then 700 raises LlenL to 700 and
                                ' logs a message carrying 700.
                                If LlenL <> hunchLen Then
                                    'あらかじめリストアップしておいた値と異なっている
                                    If LlenL < hunchLen Then
                                        LlenL = hunchLen
                                    End If
                                    Dim pos_id_tmp As Integer = StbDocument.StbModel.StbSections.StbSecBeams_S(secIndex - 1).id
                                    Dim pos_name_tmp As String = StbDocument.StbModel.StbSections.StbSecBeams_S(secIndex - 1).name
                                    ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.kyt() & Format(LlenL, "") & ab.di.awe()
                                    Call ConvCommon.ConvLog.AddSecLog(0)
                                    ' For beams the scan stops at the first mismatch, so members
                                    ' after it are not checked.
                                    Exit For
                                End If
                            End If
                        End If
                    Else
                        hunchLen = StbDocument.StbModel.StbMembers.StbGirders(members(i2).STBHaichiInd).haunch_start
                        If hunchLen = 0.0# And StbDocument.StbModel.StbSections.StbSecBeams_S(secIndex - 1).isCanti Then 'ハンチ長さがテキストに無ければ、節点座標から求める
                            err_advanced = ""
                            If GetNode(StbDocument.StbModel.StbMembers.StbGirders(members(i2).STBHaichiInd).idNode_start, HLK, HLM, HLJ, err_advanced) AndAlso GetNode(StbDocument.StbModel.StbMembers.StbGirders(members(i2).STBHaichiInd).idNode_end, HRK, HRM, HRJ, err_advanced) Then
                                hunchLen = Math.Sqrt((HLK - HRK) ^ 2 + (HLM - HRM) ^ 2)
                            End If
                        End If

                        If hunchLen > 0.0# Then
                            If bFlgCheckL = False Then
                                'そのハンチ長さをセットしてしまう
                                hasHaunch = True
                                If StbDocument.StbModel.StbMembers.StbGirders(members(i2).STBHaichiInd).kind_haunch_start = ab.di.awd() Then
                                    hasSpecialHaunch = True
                                End If
                                LlenL = hunchLen
                                bFlgCheckL = True
                            Else
                                ' For girders there is no Exit For, so every mismatch is logged.
                                ' For example, 500, 700, 600 raises LlenL to 700 at the second
                                ' member, then logs again at the third while LlenL stays 700.
                                If LlenL <> hunchLen Then
                                    'あらかじめリストアップしておいた値と異なっている
                                    If LlenL < hunchLen Then
                                        LlenL = hunchLen
                                    End If
                                    Dim pos_id_tmp As Integer = StbDocument.StbModel.StbSections.StbSecBeams_S(secIndex - 1).id
                                    Dim pos_name_tmp As String = StbDocument.StbModel.StbSections.StbSecBeams_S(secIndex - 1).name
                                    ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.kyt() & Format(LlenL, "") & ab.di.awe()
                                    Call ConvCommon.ConvLog.AddSecLog(0)
                                End If
                            End If
                        End If
                    End If
                Next i2

            End If
            ' The end-side scan follows the same rules as the start side, but it uses haunch_end
            ' and kind_haunch_end. Like the start side, it falls back to the full node-to-node
            ' distance when the stored length is zero on an isCanti section.
            If bFlgR = False Then
                Dim bFlgFistR As Boolean = False
                For i2 As Integer = 1 To memberCount
                    Dim hunchLen As Double

                    If isBeam = True Then
                        hunchLen = StbDocument.StbModel.StbMembers.StbBeams(members(i2).STBHaichiInd).haunch_end
                        If hunchLen = 0.0# And StbDocument.StbModel.StbSections.StbSecBeams_S(secIndex - 1).isCanti Then 'ハンチ長さがテキストに無ければ、節点座標から求める
                            err_advanced = ""
                            If GetNode(StbDocument.StbModel.StbMembers.StbBeams(members(i2).STBHaichiInd).idNode_start, HLK, HLM, HLJ, err_advanced) AndAlso GetNode(StbDocument.StbModel.StbMembers.StbBeams(members(i2).STBHaichiInd).idNode_end, HRK, HRM, HRJ, err_advanced) Then
                                hunchLen = Math.Sqrt((HLK - HRK) ^ 2 + (HLM - HRM) ^ 2)
                            End If
                        End If

                        If hunchLen > 0.0# Then
                            If bFlgFistR = False Then
                                'そのハンチ長さをセットしてしまう
                                hasHaunch = True
                                If StbDocument.StbModel.StbMembers.StbBeams(members(i2).STBHaichiInd).kind_haunch_end = ab.di.awd() Then
                                    hasSpecialHaunch = True
                                End If
                                LlenR = hunchLen
                                bFlgFistR = True
                            Else
                                If LlenR <> hunchLen Then
                                    'あらかじめリストアップしておいた値と異なっている
                                    If LlenR < hunchLen Then
                                        LlenR = hunchLen
                                    End If
                                    Dim pos_id_tmp As Integer = StbDocument.StbModel.StbSections.StbSecBeams_S(secIndex - 1).id
                                    Dim pos_name_tmp As String = StbDocument.StbModel.StbSections.StbSecBeams_S(secIndex - 1).name
                                    ' The end-side mismatch message uses the awf() prefix instead
                                    ' of kyt(). The same awe() suffix follows the running maximum.
                                    ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.awf() & Format(LlenR, "") & ab.di.awe()
                                    Call ConvCommon.ConvLog.AddSecLog(0)
                                    ' As on the start side, beams stop scanning at the first
                                    ' mismatch, while girders continue.
                                    Exit For
                                End If
                            End If
                        End If
                    Else
                        hunchLen = StbDocument.StbModel.StbMembers.StbGirders(members(i2).STBHaichiInd).haunch_end
                        If hunchLen = 0.0# And StbDocument.StbModel.StbSections.StbSecBeams_S(secIndex - 1).isCanti Then 'ハンチ長さがテキストに無ければ、節点座標から求める
                            err_advanced = ""
                            If GetNode(StbDocument.StbModel.StbMembers.StbGirders(members(i2).STBHaichiInd).idNode_start, HLK, HLM, HLJ, err_advanced) AndAlso GetNode(StbDocument.StbModel.StbMembers.StbGirders(members(i2).STBHaichiInd).idNode_end, HRK, HRM, HRJ, err_advanced) Then
                                hunchLen = Math.Sqrt((HLK - HRK) ^ 2 + (HLM - HRM) ^ 2)
                            End If
                        End If

                        If hunchLen > 0.0# Then
                            If bFlgFistR = False Then
                                'そのハンチ長さをセットしてしまう
                                hasHaunch = True
                                If StbDocument.StbModel.StbMembers.StbGirders(members(i2).STBHaichiInd).kind_haunch_end = ab.di.awd() Then
                                    hasSpecialHaunch = True
                                End If
                                LlenR = hunchLen
                                bFlgFistR = True
                            Else
                                If LlenR <> hunchLen Then
                                    'あらかじめリストアップしておいた値と異なっている
                                    If LlenR < hunchLen Then
                                        LlenR = hunchLen
                                    End If
                                    Dim pos_id_tmp As Integer = StbDocument.StbModel.StbSections.StbSecBeams_S(secIndex - 1).id
                                    Dim pos_name_tmp As String = StbDocument.StbModel.StbSections.StbSecBeams_S(secIndex - 1).name
                                    ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.awf() & Format(LlenR, "") & ab.di.awe()
                                    Call ConvCommon.ConvLog.AddSecLog(0)
                                End If
                            End If
                        End If
                    End If
                Next i2

            End If
            ' The lengths are written only when positive. Otherwise LLLS and RLLS keep their
            ' values on entry, and the comparison below uses those values.
            If LlenL > 0.0# Then
                beam.LLLS = LlenL
            End If
            If LlenR > 0.0# Then
                beam.RLLS = LlenR
            End If

            If bFlgL = False Or bFlgR = False Then
                ' A special haunch found at either end skips the comparison and gives the amc()
                ' type directly.
                If hasSpecialHaunch <> True Then

                    Dim bIsSame As Boolean = False


                    ' Both ends count as the same only if all seven shape fields and both haunch
                    ' lengths are equal. For example, identical shapes with LLLS 500 and RLLS 700
                    ' give τ(), not ρ().
                    If beam.RShape.KEI = beam.LShape.KEI Then
                        If beam.RShape.BB = beam.LShape.BB Then
                            If beam.RShape.HH = beam.LShape.HH Then
                                If beam.RShape.TW = beam.LShape.TW Then
                                    If beam.RShape.TF = beam.LShape.TF Then
                                        If beam.RShape.RR = beam.LShape.RR Then
                                            If beam.RShape.MM = beam.LShape.MM Then
                                                If beam.RLLS = beam.LLLS Then
                                                    bIsSame = True
                                                End If
                                            End If

                                        End If
                                    End If
                                End If

                            End If
                        End If

                    End If
                    ' Equal ends give ρ() and differing ends give τ().
                    If bIsSame = True Then
                        beam.TypeS = ab.di.ρ()
                    Else

                        beam.TypeS = ab.di.τ()
                    End If
                Else
                    beam.TypeS = ab.di.amc()
                End If

            Else
                beam.TypeS = ab.di.apj()
            End If

        End If

    End Sub
End Module
