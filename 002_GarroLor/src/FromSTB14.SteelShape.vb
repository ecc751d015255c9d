' Converts a named steel section from the loaded STB document into a
' CCCSTAxStructure.SCCSTAxSHAPE, plus an element-type string and an optional message name, all
' returned through ByRef parameters. The single function first handles the angle section name on
' its own, then searches the section lists in a fixed order: rolled H, built H, rolled box, built
' box, pipe, T, channel, L, lipped channel, flat bar and bar. The first entry whose name matches
' wins. Names that match nothing fall through to placeholder dimensions, unless the name itself
' encodes four dimensions. The t argument picks the placeholder kind, which the code's comments
' mark as the girder case when t is 1.
Imports SCLib4
Imports FileFormat

Partial Public Module FromSTB14
    ''' <summary>
    ''' sh, tp and err_name carry the whole result; the return value is 0 on every path, so callers
    ''' must read the ByRef outputs. A non-empty err_name accompanies every placeholder shape and
    ''' also the channel conversions.
    ''' </summary>
    Private Function 鋼材形状取得(ByRef sh As CCCSTAxStructure.SCCSTAxSHAPE, ByVal sec_name As String, ByRef tp As String, Optional ByRef err_name As String = "", Optional t As Integer = 0) As Integer
        ' Compared with a channel entry's side flag to choose between the two built-up channel
        ' layouts.
        Dim aa As Boolean = True

        ' Default outputs are set first, so any path that does not overwrite them reports this
        ' general steel type and no message. This includes the undefined non-girder fallback and
        ' the lipped, L, FB and Bar non-girder placeholders.
        tp = gEleTypeStee
        err_name = ""
        ' The angle name is handled before any lookup and returns at once. The document's lists
        ' are never searched for it, and it always receives the 99/99/9/9 placeholder.
        If sec_name = gSecTypeANGLE Then
            If t = 1 Then
                ''大梁
                sh = New CCCSTAxStructure.SCCSTAxSHAPE With {.KEI = gEleTypeSteelH, .HH = 99.0, .BB = 99.0, .TW = 9.0, .TF = 9.0}
                tp = gEleTypeSteelH
                err_name = gSecTypeANGLEErrG
            Else                 ''それ以外
                sh = New CCCSTAxStructure.SCCSTAxSHAPE With {.KEI = gEleTypeStee, .HH = 99.0, .BB = 99.0, .TW = 9.0, .TF = 9.0}
                err_name = gSecTypeANGLEErrC
            End If
            Return 0
        End If

        Dim ndx As Integer
        ' Stays -1 until some list produces a shape. At OK_LINE, -1 selects the undefined-section
        ' fallback.
        ndx = -1
        ' With no steel section block, or an empty name, nothing is searched and control reaches
        ' OK_LINE with ndx at -1.
        If StbDocument.StbModel.StbSections.StbSecSteel Is Nothing = False Then
            If sec_name <> "" Then
                Dim i As Integer
                ''H ロール
                If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H Is Nothing = False Then
                    ' An empty list gives zero iterations. Within a list the first matching name
                    ' is taken, and earlier lists take priority over later ones.
                    For i = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H.Count - 1
                        If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(i).name = sec_name Then
                            ' KEI is copied straight from the entry's own type value, while tp is
                            ' the general steel type. The fillet radius r is carried over to RR.
                            sh = New CCCSTAxStructure.SCCSTAxSHAPE With {.KEI = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(i).type,
                                        .HH = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(i).A, .BB = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(i).B,
                                        .TW = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(i).t1, .TF = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(i).t2,
                                        .RR = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(i).r}
                            tp = gEleTypeStee
                            ' Setting ndx to 0 before the jump is what keeps OK_LINE from
                            ' overwriting this shape with the placeholder.
                            ndx = 0
                            GoTo OK_LINE
                        End If
                    Next
                End If
                ''H ビルド
                If StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H Is Nothing = False Then
                    For i = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H.Count - 1
                        If StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H(i).name = sec_name Then
                            ' Built H entries always get the built-H kind, and RR is not set.
                            sh = New CCCSTAxStructure.SCCSTAxSHAPE With {.KEI = gEleTypeBuildH,
                                        .HH = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H(i).A, .BB = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H(i).B,
                                        .TW = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H(i).t1, .TF = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H(i).t2}
                            tp = gEleTypeStee
                            ndx = 0
                            GoTo OK_LINE
                        End If
                    Next
                End If
                ''角ロール
                If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX Is Nothing = False Then
                    For i = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX.Count - 1
                        If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX(i).name = sec_name Then
                            ' HH is taken from B and BB from A, the reverse of the H lists. The
                            ' single thickness t fills both TW and TF, and R goes to RR.
                            sh = New CCCSTAxStructure.SCCSTAxSHAPE With {.KEI = gEleTypeSteelH,
                                        .HH = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX(i).B, .BB = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX(i).A,
                                        .TW = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX(i).t, .TF = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX(i).t,
                                        .RR = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX(i).R}
                            tp = gEleTypeSteelH
                            ndx = 0
                            GoTo OK_LINE
                        End If
                    Next
                End If
                ''角ビルド
                If StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX Is Nothing = False Then
                    For i = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX.Count - 1
                        If StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX(i).name = sec_name Then
                            ' Same B-to-HH and A-to-BB assignment as the rolled box, but with
                            ' separate t1 and t2 thicknesses and no radius.
                            sh = New CCCSTAxStructure.SCCSTAxSHAPE With {.KEI = gEleTypeSteelH,
                                        .HH = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX(i).B, .BB = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX(i).A,
                                        .TW = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX(i).t1, .TF = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX(i).t2}
                            tp = gEleTypeSteelH
                            ndx = 0
                            GoTo OK_LINE
                        End If
                    Next
                End If
                ''丸 鋼管
                If StbDocument.StbModel.StbSections.StbSecSteel.StbSecPipe Is Nothing = False Then
                    For i = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecPipe.Count - 1
                        If StbDocument.StbModel.StbSections.StbSecSteel.StbSecPipe(i).name = sec_name Then
                            ' A pipe has one diameter and one thickness, so D fills both HH and
                            ' BB, and t fills both TW and TF.
                            sh = New CCCSTAxStructure.SCCSTAxSHAPE With {.KEI = gEleTypeSteelPipe,
                                        .HH = StbDocument.StbModel.StbSections.StbSecSteel.StbSecPipe(i).D, .BB = StbDocument.StbModel.StbSections.StbSecSteel.StbSecPipe(i).D,
                                        .TW = StbDocument.StbModel.StbSections.StbSecSteel.StbSecPipe(i).t, .TF = StbDocument.StbModel.StbSections.StbSecSteel.StbSecPipe(i).t}
                            tp = gEleTypeSteelPipe
                            ' When both D and t are zero, both get placeholders and the combined
                            ' message is set. The two checks below then see non-zero values and
                            ' leave that message in place.
                            If sh.HH = 0 And sh.TF = 0 Then
                                sh.HH = 99.0
                                sh.TF = 9.0
                                err_name = gSecTypeROUNDErrCHA
                            End If
                            ' Only one of the two was zero here. HH gets the placeholder, and BB
                            ' keeps the value read from D.
                            If sh.HH = 0 Then
                                sh.HH = 99.0
                                err_name = gSecTypeROUNDErrDH
                            End If
                            If sh.TF = 0 Then
                                sh.TF = 9.0
                                err_name = gSecTypeROUNDErrT
                            End If
                            ndx = 0
                            GoTo OK_LINE
                        End If
                    Next
                End If
                ''T ロール
                If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T Is Nothing = False Then
                    For i = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T.Count - 1
                        If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(i).name = sec_name Then
                            ' A zero radius selects the T kind without RR. Any other radius
                            ' selects the other T kind and records r. In both cases tp is the same
                            ' T-type value.
                            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(i).r = 0 Then
                                sh = New CCCSTAxStructure.SCCSTAxSHAPE With {.KEI = gEleTypeSteelTBH,
                                            .HH = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(i).A, .BB = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(i).B,
                                            .TW = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(i).t1, .TF = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(i).t2}
                            Else
                                sh = New CCCSTAxStructure.SCCSTAxSHAPE With {.KEI = gEleTypeSteelT,
                                            .HH = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(i).A, .BB = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(i).B,
                                            .TW = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(i).t1, .TF = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(i).t2,
                                            .RR = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(i).r}
                            End If
                            tp = gEleTypeSteelTType
                            ndx = 0
                            GoTo OK_LINE
                        End If
                    Next
                End If
                ''C ロール
                If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C Is Nothing = False Then
                    For i = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C.Count - 1
                        If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(i).name = sec_name Then
                            Dim Hh As Double
                            Dim Bb As Double
                            Dim tw As Double
                            Dim tf As Double
                            Dim s_type As String = ""
                            Dim s_side As Boolean
                            s_type = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(i).type
                            s_side = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(i).side
                            Hh = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(i).A
                            Bb = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(i).B
                            tw = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(i).t1
                            tf = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(i).t2

                            ' Only the two channel types below are handled. Any other type goes
                            ' to the undefined-section fallback at OK_LINE with ndx still -1.
                            Select Case s_type.ToUpper
                                ''[
                                Case gEleTypeSteeC
                                    Dim str1 As String

                                    ' The message joins the four dimensions with gStrAux. The
                                    ' undefined-section parser below splits names on that same
                                    ' separator.
                                    str1 = Hh.ToString + gStrAux + Bb.ToString + gStrAux + tw.ToString + gStrAux + tf.ToString
                                    err_name = gMsgErrC1 + sec_name + gMsgErrC2 + str1
                                    ' A single channel is passed on as a built H with its own
                                    ' dimensions, zero radius and general steel type. The message
                                    ' built above still reports the conversion.
                                    sh = New CCCSTAxStructure.SCCSTAxSHAPE With {.KEI = gEleTypeBuildH, .HH = Hh, .BB = Bb, .TW = tw, .TF = tf, .RR = 0.0}
                                    tp = gEleTypeStee
                                ''[]
                                Case gEleTypeSteelWelC
                                    ' For this layout both width and web are doubled. For example,
                                    ' A=200, B=75, t1=6, t2=9 gives HH 200, BB 150, TW 12, TF 9,
                                    ' stored as a built H.
                                    If s_side = aa Then
                                        Bb = Bb * 2.0
                                        tw = tw * 2.0
                                        Dim str1 As String

                                        str1 = Hh.ToString + gStrAux + Bb.ToString + gStrAux + tw.ToString + gStrAux + tf.ToString
                                        err_name = gMsgErrC1 + sec_name + gMsgErrC2 + str1
                                        sh = New CCCSTAxStructure.SCCSTAxSHAPE With {.KEI = gEleTypeBuildH, .HH = Hh, .BB = Bb, .TW = tw, .TF = tf, .RR = 0.0}
                                        tp = gEleTypeStee
                                    Else
                                        ' In the other layout only the width is doubled, so the
                                        ' same entry gives HH 200, BB 150, TW 6, TF 9. The kind
                                        ' and tp become the steel-H type, and the message uses the
                                        ' other pair of message parts.
                                        Bb = Bb * 2.0
                                        Dim str1 As String

                                        str1 = Hh.ToString + gStrAux + Bb.ToString + gStrAux + tw.ToString + gStrAux + tf.ToString
                                        err_name = gMsgErrC3 + sec_name + gMsgErrC4 + str1
                                        sh = New CCCSTAxStructure.SCCSTAxSHAPE With {.KEI = gEleTypeSteelH, .HH = Hh, .BB = Bb, .TW = tw, .TF = tf, .RR = 0}
                                        tp = gEleTypeSteelH
                                    End If
                                Case Else
                                    ' Jumping out here also ends the search, so the lists after
                                    ' the channel list are never searched for this name.
                                    GoTo OK_LINE
                            End Select
                            ndx = 0
                            GoTo OK_LINE
                        End If
                    Next
                End If
                ''L ロール
                If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L Is Nothing = False Then
                    For i = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L.Count - 1
                        If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L(i).name = sec_name Then
                            ' L sections never use the file's dimensions. Each match gets the
                            ' 99/99/9/9 placeholder: the steel-H kind with its own message when t
                            ' is 1, otherwise the general kind with another message.
                            If t = 1 Then
                                '大梁
                                sh = New CCCSTAxStructure.SCCSTAxSHAPE With {.KEI = gEleTypeSteelH, .HH = 99.0, .BB = 99.0, .TW = 9.0, .TF = 9.0}
                                tp = gEleTypeSteelH
                                err_name = gSecTypeLeGeneral
                            Else
                                sh = New CCCSTAxStructure.SCCSTAxSHAPE With {.KEI = gEleTypeStee, .HH = 99.0, .BB = 99.0, .TW = 9.0, .TF = 9.0}
                                err_name = gSecTypeLeCHANNEL
                            End If
                            ndx = 0
                            GoTo OK_LINE
                        End If
                    Next
                End If
                ''リップ ロール
                If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC Is Nothing = False Then
                    For i = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC.Count - 1
                        If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(i).name = sec_name Then
                            ' Lipped channels follow the same placeholder-only rule as L sections,
                            ' with their own pair of messages.
                            If t = 1 Then
                                '大梁
                                sh = New CCCSTAxStructure.SCCSTAxSHAPE With {.KEI = gEleTypeSteelH, .HH = 99.0, .BB = 99.0, .TW = 9.0, .TF = 9.0}
                                tp = gEleTypeSteelH
                                err_name = gSecTypeLipCGeneral
                            Else
                                sh = New CCCSTAxStructure.SCCSTAxSHAPE With {.KEI = gEleTypeStee, .HH = 99.0, .BB = 99.0, .TW = 9.0, .TF = 9.0}
                                err_name = gSecTypeLipCCHANNEL
                            End If
                            ndx = 0
                            GoTo OK_LINE
                        End If
                    Next
                End If
                ''FB ロール
                If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_FB Is Nothing = False Then
                    For i = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_FB.Count - 1
                        If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_FB(i).name = sec_name Then
                            ' Flat bars also get only the placeholder, chosen by t as above.
                            If t = 1 Then
                                '大梁
                                sh = New CCCSTAxStructure.SCCSTAxSHAPE With {.KEI = gEleTypeSteelH, .HH = 99.0, .BB = 99.0, .TW = 9.0, .TF = 9.0}
                                tp = gEleTypeSteelH
                                err_name = gSecTypeLipFBGeneral
                            Else
                                sh = New CCCSTAxStructure.SCCSTAxSHAPE With {.KEI = gEleTypeStee, .HH = 99.0, .BB = 99.0, .TW = 9.0, .TF = 9.0}
                                err_name = gSecTypeFBCHANNEL
                            End If
                            ndx = 0
                            GoTo OK_LINE
                        End If
                    Next
                End If
                ''Bar ロール
                If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_Bar Is Nothing = False Then
                    For i = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_Bar.Count - 1
                        If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_Bar(i).name = sec_name Then
                            ' Bars are the last list searched and also get only the placeholder. A
                            ' name not found by this point reaches OK_LINE with ndx still -1.
                            If t = 1 Then
                                '大梁
                                sh = New CCCSTAxStructure.SCCSTAxSHAPE With {.KEI = gEleTypeSteelH, .HH = 99.0, .BB = 99.0, .TW = 9.0, .TF = 9.0}
                                tp = gEleTypeSteelH
                                err_name = gSecTypeBarGeneral
                            Else
                                sh = New CCCSTAxStructure.SCCSTAxSHAPE With {.KEI = gEleTypeStee, .HH = 99.0, .BB = 99.0, .TW = 9.0, .TF = 9.0}
                                err_name = gSecTypeBarCHANNEL
                            End If
                            ndx = 0
                            GoTo OK_LINE
                        End If
                    Next
                End If
            End If
        End If
OK_LINE:
        ''規定されていない部材であれば
        If ndx = -1 Then
            ' The unmatched result mirrors the matched placeholders. t = 1 gives the steel-H kind
            ' and tp with gSecNoDef1, and any other t gives the general kind with gSecNoDef2.
            If t = 1 Then
                '大梁
                sh = New CCCSTAxStructure.SCCSTAxSHAPE With {.KEI = gEleTypeSteelH, .HH = 99.0, .BB = 99.0, .TW = 9.0, .TF = 9.0}
                tp = gEleTypeSteelH
                err_name = gSecNoDef1
            Else
                sh = New CCCSTAxStructure.SCCSTAxSHAPE With {.KEI = gEleTypeStee, .HH = 99.0, .BB = 99.0, .TW = 9.0, .TF = 9.0}
                err_name = gSecNoDef2
            End If

            ''規定の記号で始まる場合、それは断面寸法を表す。
            If Microsoft.VisualBasic.Left(sec_name, 1) = gSecTypeNoDefST Then
                Dim aa2() As String
                ' The -1 limit returns every field. CompareMethod.Text makes the separator match
                ' case-insensitive, which matters only if gStrAux contains letters.
                aa2 = Split(Mid(sec_name, 3), gStrAux, -1, CompareMethod.Text)
                ' At least four fields are needed, since UBound 3 means indexes 0 to 3. Any extra
                ' fields are ignored. With fewer than four fields, the placeholder and its message
                ' set above stay in force.
                If UBound(aa2) >= 3 Then
                    ' Val reads the leading number of each field and yields 0 for text that does
                    ' not start with one. For example, fields 300, 150, 6.5 and 9 give HH 300, BB
                    ' 150, TW 6.5 and TF 9. Clearing err_name marks the parsed shape as
                    ' acceptable.
                    sh = New CCCSTAxStructure.SCCSTAxSHAPE With {.KEI = gEleTypeSteelH, .HH = Val(aa2(0)), .BB = Val(aa2(1)), .TW = Val(aa2(2)), .TF = Val(aa2(3))}
                    tp = gEleTypeSteelH
                    err_name = ""
                End If
            End If
            ndx = 0
        End If

        ' Reached by every path except the early angle return, and it also returns 0, so failures
        ' are signalled only through err_name.
        Return 0
    End Function
End Module
