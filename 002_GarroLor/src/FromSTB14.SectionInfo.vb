' Converts a section name from a structural model document into a shape record holding a kind,
' height, width, web and flange thickness and, for some kinds, a corner radius. The single
' function searches the document's steel section collections in a fixed order, and the first
' collection that holds the name decides the shape kind and how its dimensions are mapped.
' Unsupported kinds, slabs and unmatched names get placeholder sizes of 99 and 9 plus a message in
' ErrMSG. A name that starts with the direct-entry marker is instead parsed into a box. The
' function reads the shared StbDocument, so that document must be loaded before it is called.
Option Strict Off
Option Explicit On
Imports SCLib4

Partial Public Module FromSTB14

    ''' <summary>
    ''' Fills SS, SS_KEI and ErrMSG through ByRef and returns 0 at every exit, so a caller tells a
    ''' clean match from a placeholder by ErrMSG, which is empty for a clean match. SS_KEI is a
    ''' shape group kept beside the finer kind in SS.KEI; for example, the group can be H while the
    ''' kind is I. If one name appears in several collections, the earliest collection searched
    ''' wins, and inside a collection the lowest index wins.
    ''' </summary>
    Private Function 断面情報を作成(ByRef SS As FileFormat.GGGSTAxStructure.SGGSTAxSHAPE, ByVal 断面リスト名 As String, ByRef SS_KEI As String, Optional ByRef ErrMSG As String = "") As Integer
        'データが取得できない場合は,寸法を99で返す

        Dim isRolled As Boolean = True
        ' These defaults mean that branches which never set SS_KEI (slab, angle, lipped channel,
        ' flat bar, bar) report the H group, and a clean match returns an empty message.
        SS_KEI = GGUT14.constCls.SHAPE_H
        ErrMSG = ""
        If 断面リスト名 = GGUT14.constCls.SHAPE_SLAB Then
            ' A slab name is handled before the model is read, so it works even when no steel
            ' sections exist. It gets the 99/9 placeholder sizes.
            SS = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = GGUT14.constCls.SHAPE_H, .HH = 99, .BB = 99, .TW = 9, .TF = 9}
            ErrMSG = GGUT14.constCls.SHAPE_EMG
            断面情報を作成 = 0
            Exit Function
        End If
        断面情報を作成 = -1
        ' With no steel section table or an empty name, every lookup is skipped and the name goes
        ' straight to the direct-entry handling at the end.
        If (Not StbDocument.StbModel.StbSections.StbSecSteel Is Nothing) AndAlso (断面リスト名 <> "") Then

            '柱梁
            If Not StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H Is Nothing Then
                For ii = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H.Count - 1
                    If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(ii).name = 断面リスト名 Then
                        ' A rolled H keeps the kind given by its record's own type value, and it
                        ' is the only H branch that carries the corner radius r.
                        SS = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(ii).type, _
                                                   .HH = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(ii).A, _
                                                   .BB = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(ii).B, _
                                                   .TW = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(ii).t1, _
                                                   .TF = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(ii).t2, _
                                                   .RR = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(ii).r}
                        SS_KEI = GGUT14.constCls.SHAPE_H
                        ' When app_name equals APP_NAME_HIBS, a rolled H with zero radius is
                        ' reclassified as kind I, the same kind given to built-up H below. And
                        ' evaluates both sides, which are plain comparisons here.
                        If (StbDocument.StbCommon.app_name = GGUT14.constCls.APP_NAME_HIBS) And (SS.RR = 0) Then SS.KEI = GGUT14.constCls.SHAPE_I
                        断面情報を作成 = 0
                        Exit Function
                    End If
                Next
            End If
            If Not StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H Is Nothing Then
                For ii = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H.Count - 1
                    If StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H(ii).name = 断面リスト名 Then
                        SS = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = GGUT14.constCls.SHAPE_I, _
                                                   .HH = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H(ii).A, _
                                                   .BB = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H(ii).B, _
                                                   .TW = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H(ii).t1, _
                                                   .TF = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H(ii).t2}
                        SS_KEI = GGUT14.constCls.SHAPE_H
                        断面情報を作成 = 0
                        Exit Function
                    End If
                Next
            End If
            If Not StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX Is Nothing Then
                For ii = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX.Count - 1
                    If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX(ii).name = 断面リスト名 Then
                        ' A rolled box has a single wall thickness t, which is copied to both web
                        ' and flange.
                        SS = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = GGUT14.constCls.SHAPE_BOX, _
                                                   .HH = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX(ii).A, _
                                                   .BB = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX(ii).B, _
                                                   .TW = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX(ii).t, _
                                                   .TF = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX(ii).t, _
                                                   .RR = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX(ii).R}
                        SS_KEI = GGUT14.constCls.SHAPE_BOX
                        断面情報を作成 = 0
                        Exit Function
                    End If
                Next
            End If
            If Not StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX Is Nothing Then
                For ii = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX.Count - 1
                    If StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX(ii).name = 断面リスト名 Then
                        ' A built-up box keeps separate t1 and t2 and, unlike the rolled box, has
                        ' no radius.
                        SS = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = GGUT14.constCls.SHAPE_BOX, _
                                                   .HH = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX(ii).A, _
                                                   .BB = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX(ii).B, _
                                                   .TW = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX(ii).t1, _
                                                   .TF = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX(ii).t2}
                        SS_KEI = GGUT14.constCls.SHAPE_BOX
                        断面情報を作成 = 0
                        Exit Function
                    End If
                Next
            End If
            If Not StbDocument.StbModel.StbSections.StbSecSteel.StbSecPipe Is Nothing Then
                For ii = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecPipe.Count - 1
                    If StbDocument.StbModel.StbSections.StbSecSteel.StbSecPipe(ii).name = 断面リスト名 Then
                        ' A pipe has one diameter D and one thickness t, and each is used twice so
                        ' the record reads like a square section.
                        SS = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = GGUT14.constCls.SHAPE_PIPE, _
                                                   .HH = StbDocument.StbModel.StbSections.StbSecSteel.StbSecPipe(ii).D, _
                                                   .BB = StbDocument.StbModel.StbSections.StbSecSteel.StbSecPipe(ii).D, _
                                                   .TW = StbDocument.StbModel.StbSections.StbSecSteel.StbSecPipe(ii).t, _
                                                   .TF = StbDocument.StbModel.StbSections.StbSecSteel.StbSecPipe(ii).t}
                        SS_KEI = GGUT14.constCls.SHAPE_PIPE
                        ' A zero is treated as a missing value. The checks run in this order so
                        ' that when both values are zero, the later checks see the already
                        ' replaced 99 and 9 and keep the combined message. With D=0 and t=4.5,
                        ' only HH becomes 99 and ErrMSG is set to SHAPE_D.
                        If (SS.HH = 0) And (SS.TF = 0) Then
                            SS.HH = 99
                            SS.TF = 9
                            ErrMSG = GGUT14.constCls.SHAPE_D_t_BOTH
                        End If
                        If SS.HH = 0 Then
                            SS.HH = 99
                            ErrMSG = GGUT14.constCls.SHAPE_D
                        End If
                        If SS.TF = 0 Then
                            SS.TF = 9
                            ErrMSG = GGUT14.constCls.SHAPE_t
                        End If
                        断面情報を作成 = 0
                        Exit Function
                    End If
                Next
            End If
            If Not StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T Is Nothing Then
                For ii = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T.Count - 1
                    If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(ii).name = 断面リスト名 Then
                        ' A zero radius gives the plain T kind, and any other radius gives the GTR
                        ' kind carrying that radius.
                        If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(ii).r = 0 Then
                            SS = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = GGUT14.constCls.SHAPE_T, _
                                                       .HH = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(ii).A, _
                                                       .BB = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(ii).B, _
                                                       .TW = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(ii).t1, _
                                                       .TF = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(ii).t2}
                        Else
                            SS = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = GGUT14.constCls.SHAPE_GTR, _
                                                       .HH = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(ii).A, _
                                                       .BB = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(ii).B, _
                                                       .TW = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(ii).t1, _
                                                       .TF = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(ii).t2, _
                                                       .RR = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(ii).r}
                        End If
                        ' T sections of both kinds are reported under the L group.
                        SS_KEI = GGUT14.constCls.SHAPE_L
                        断面情報を作成 = 0
                        Exit Function
                    End If
                Next
            End If
            If Not StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C Is Nothing Then
                For ii = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C.Count - 1
                    If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(ii).name = 断面リスト名 Then
                        ' The type is compared after ToUpper, so lower-case and upper-case
                        ' spellings select the same case. A type matching neither case leaves SS
                        ' as the caller passed it and SS_KEI at H, and the function still returns
                        ' 0.
                        Dim kei As String = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(ii).type
                        Dim dir As Boolean = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(ii).side 'True=背中合せの場合
                        Dim AA As Double = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(ii).A
                        Dim BB As Double = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(ii).B
                        Dim t1 As Double = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(ii).t1
                        Dim t2 As Double = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(ii).t2
                        Select Case kei.ToUpper
                            Case GGUT14.constCls.SHAPE_C
                                ' A single channel becomes kind CH with zero radius, and its group
                                ' is set to that same kind.
                                SS = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = GGUT14.constCls.SHAPE_CH, _
                                                           .HH = AA, _
                                                           .BB = BB, _
                                                           .TW = t1, _
                                                           .TF = t2, _
                                                           .RR = 0}
                                SS_KEI = SS.KEI

                            Case GGUT14.constCls.SHAPE_CC
                                If dir = isRolled Then
                                    BB = BB * 2
                                    t1 = t1 * 2
                                    Dim sub_name As String = AA.ToString & GGUT14.constCls.CMBSTR_SPACE & BB.ToString & GGUT14.constCls.CMBSTR_SPACE & t1.ToString & GGUT14.constCls.CMBSTR_SPACE & t2.ToString
                                    ErrMSG = GGUT14.constCls.SHAPE_CC_SUB_REPLACE & 断面リスト名 & GGUT14.constCls.SHAPE_CC_SUB_REPLACE_FROM & sub_name
                                    SS = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = GGUT14.constCls.SHAPE_I, _
                                                               .HH = AA, _
                                                               .BB = BB, _
                                                               .TW = t1, _
                                                               .TF = t2, _
                                                               .RR = 0}
                                    SS_KEI = GGUT14.constCls.SHAPE_H
                                Else
                                    BB = BB * 2
                                    Dim sub_name As String = AA.ToString & GGUT14.constCls.CMBSTR_SPACE & BB.ToString & GGUT14.constCls.CMBSTR_SPACE & t1.ToString & GGUT14.constCls.CMBSTR_SPACE & t2.ToString
                                    ErrMSG = GGUT14.constCls.SHAPE_CI_SUB_REPLACE & 断面リスト名 & GGUT14.constCls.SHAPE_CI_SUB_REPLACE_FROM & sub_name
                                    SS = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = GGUT14.constCls.SHAPE_BOX, _
                                                               .HH = AA, _
                                                               .BB = BB, _
                                                               .TW = t1, _
                                                               .TF = t2, _
                                                               .RR = 0}
                                    SS_KEI = GGUT14.constCls.SHAPE_BOX
                                End If
                        End Select
                        断面情報を作成 = 0
                        Exit Function
                    End If
                Next
            End If
            If Not StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L Is Nothing Then
                For ii = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L.Count - 1
                    If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L(ii).name = 断面リスト名 Then
                        ' Angles are not mapped, so they get the placeholder sizes and their own
                        ' message. SS_KEI stays H from the top of the function.
                        SS = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = GGUT14.constCls.SHAPE_H, .HH = 99, .BB = 99, .TW = 9, .TF = 9}
                        ErrMSG = GGUT14.constCls.SHAPE_Z
                        断面情報を作成 = 0
                        Exit Function
                    End If
                Next
            End If
            If Not StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC Is Nothing Then
                For ii = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC.Count - 1
                    If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(ii).name = 断面リスト名 Then
                        ' A lipped channel maps its H and A values to HH and BB and its single
                        ' thickness t to both plates, with zero radius. SS_KEI is left at H.
                        SS = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = GGUT14.constCls.SHAPE_C, _
                                                   .HH = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(ii).H, _
                                                   .BB = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(ii).A, _
                                                   .TW = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(ii).t, _
                                                   .TF = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(ii).t, _
                                                   .RR = 0}
                        ' ErrMSG is set here even though real sizes were copied, so this match is
                        ' not reported as clean.
                        ErrMSG = GGUT14.constCls.SHAPE_LSC
                        断面情報を作成 = 0
                        Exit Function
                    End If
                Next
            End If
            If Not StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_FB Is Nothing Then
                For ii = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_FB.Count - 1
                    If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_FB(ii).name = 断面リスト名 Then
                        ' Flat bars are handled like angles: placeholder sizes and their own
                        ' message.
                        SS = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = GGUT14.constCls.SHAPE_H, .HH = 99, .BB = 99, .TW = 9, .TF = 9}
                        ErrMSG = GGUT14.constCls.SHAPE_FB
                        断面情報を作成 = 0
                        Exit Function
                    End If
                Next
            End If
            If Not StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_Bar Is Nothing Then
                For ii = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_Bar.Count - 1
                    If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_Bar(ii).name = 断面リスト名 Then
                        ' Bars likewise get placeholder sizes and their own message.
                        SS = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = GGUT14.constCls.SHAPE_H, .HH = 99, .BB = 99, .TW = 9, .TF = 9}
                        ErrMSG = GGUT14.constCls.SHAPE_BAR
                        断面情報を作成 = 0
                        Exit Function
                    End If
                Next
            End If
        End If

        '直接記載
        If 断面情報を作成 = -1 Then
            ' This point is reached only when no collection matched, because every match exits.
            ' The placeholder and the unknown-shape message stay unless the direct-entry parse
            ' below succeeds.
            SS = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = GGUT14.constCls.SHAPE_H, .HH = 99, .BB = 99, .TW = 9, .TF = 9}
            ErrMSG = GGUT14.constCls.SHAPE_UNKNOWN
            断面情報を作成 = 0
            ' A directly written section is the marker, one more character and then four
            ' CMBSTR_SPACE separated numbers (height, width, web, flange), and it is always stored
            ' as BOX. Fewer than four fields keep the placeholder and the unknown-shape message.
            ' Val gives 0 for a field that does not start with a number.
            If Left$(断面リスト名, 1) = GGUT14.constCls.CMBSTR_DESSIGN Then
                ' Split with limit -1 keeps every field. For the marker, one character and then
                ' 300, 200, 9 and 12 separated by CMBSTR_SPACE, the record gets HH 300, BB 200, TW
                ' 9 and TF 12, and any fifth or later field is ignored.
                Dim ss_name() As String = Split(Mid(断面リスト名, 3), GGUT14.constCls.CMBSTR_SPACE, -1, CompareMethod.Text)
                If UBound(ss_name) >= 3 Then
                    SS = New FileFormat.GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = GGUT14.constCls.SHAPE_BOX, _
                                               .HH = Val(ss_name(0)), _
                                               .BB = Val(ss_name(1)), _
                                               .TW = Val(ss_name(2)), _
                                               .TF = Val(ss_name(3))}
                    SS_KEI = SS.KEI
                    ' Clearing the unknown-shape message marks the parsed box as a clean result.
                    ErrMSG = ""
                End If
            End If
            Exit Function
        End If
    End Function

End Module
