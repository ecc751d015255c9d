' Resolves one section name from the loaded STB document into a GGGSTAxStructure.SGGSTAxSHAPE for
' an axis member, and reports the shape, a replacement kind code and a message through ByRef
' arguments. The steel lists under StbDocument.StbModel.StbSections.StbSecSteel are searched in a
' fixed order: StbSecRoll_H, StbSecBuild_H, StbSecRoll_T, StbSecRoll_LipC, StbSecRoll_C,
' StbSecRoll_L, StbSecRoll_BOX, StbSecBuild_BOX, StbSecPipe, StbSecRoll_FB and StbSecRoll_Bar. The
' first entry whose name equals the input wins and jumps to the I_End label, and lists that are
' Nothing are skipped. When nothing matches, a fixed 99/99/9/9 shape is returned, unless the name
' starts with cSym.Hyphen and encodes four dimensions. StbDocument must already hold a parsed
' model, because StbModel and StbSections are dereferenced without checks.
Option Strict On

Imports GarroLor.FileFormat
Imports SCLib4
Imports SBIMtool


Partial Public Module FromSTB14


    ''' <summary>
    ''' Steel receives the shape, Section置換 a cSym kind code, and エラー内容 a message that stays empty
    ''' when the match was clean. Every path ends with 0: either through the early return, or
    ''' because I_End turns the not-found value -1 into 0. Callers therefore learn of problems only
    ''' through エラー内容 and the placeholder dimensions.
    ''' </summary>
    Private Function 軸仮想の形状を定義(ByRef Steel As GGGSTAxStructure.SGGSTAxSHAPE, ByVal Section定義 As String, ByRef Section置換 As String, Optional ByRef エラー内容 As String = "") As Integer
        '軸では、定型断面以外に箱型と円形も許可する
        Dim Err As Boolean = True
        ' This is the default kind code. The L, FB and bar rejections and the unresolved case
        ' never reassign it, so they all report cSym.複雑三角型.
        Section置換 = cSym.複雑三角型
        エラー内容 = ""

        ' This test runs before any list lookup, so a name equal to cSym.異常な複雑三角型 gets the
        ' placeholder shape and its own message even if a steel entry shares that name.
        If Section定義 = cSym.異常な複雑三角型 Then
            Steel = New GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = cSym.複雑三角型, .HH = 99.0R, .BB = 99.0R, .TW = 9.0R, .TF = 9.0R}
            エラー内容 = cSym.異常な複雑三角型の説明
            Return 0
        End If

        ' -1 marks that no entry has been found yet. Each match sets 0 before jumping to I_End,
        ' and I_End uses a remaining -1 to choose the fallback.
        Dim Error_flag As Integer = -1
        'STBの鋼材リストから部材を作成する
        If (StbDocument.StbModel.StbSections.StbSecSteel IsNot Nothing) Then
            ' An empty name skips every list and reaches I_End still at -1, where it gets the
            ' placeholder shape and the cSym.ファイルから読み取れない message.
            If Section定義 = "" Then
                'エラーがでる
            Else
                ' One counter is reused by every loop below, and its value after a match is not
                ' read.
                Dim i As Integer
                If (StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H IsNot Nothing) Then
                    For i = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H.Count - 1
                        If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(i).name = Section定義 Then
                            ' Rolled H maps A, B, t1, t2 and r to HH, BB, TW, TF and RR, and keeps
                            ' the entry's own type as KEI.
                            Steel = New GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(i).type, .HH = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(i).A, .BB = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(i).B, .TW = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(i).t1, .TF = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(i).t2, .RR = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(i).r}
                            ' When the document's app_name equals cSym.一貫計算 and the radius is
                            ' zero, KEI is switched to cSym.ビルドH. With a nonzero radius or another
                            ' app_name, the type from the file stays. Example: r=0 under that
                            ' app_name gives KEI ビルドH, while r=13 keeps the file type.
                            If StbDocument.StbCommon.app_name = cSym.一貫計算 And Steel.RR = 0.0R Then Steel.KEI = cSym.ビルドH
                            Section置換 = cSym.複雑三角型
                            Error_flag = 0
                            GoTo I_End
                        End If
                    Next
                End If
                If (StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H IsNot Nothing) Then
                    For i = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H.Count - 1
                        If StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H(i).name = Section定義 Then
                            ' Built H always gets KEI cSym.ビルドH, whatever the entry's type, and
                            ' leaves RR unassigned.
                            Steel = New GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = cSym.ビルドH, .HH = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H(i).A, .BB = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H(i).B, .TW = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H(i).t1, .TF = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H(i).t2} 'RR:ない
                            Section置換 = cSym.複雑三角型
                            Error_flag = 0
                            GoTo I_End
                        End If
                    Next
                End If
                If (StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T IsNot Nothing) Then
                    For i = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T.Count - 1
                        If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(i).name = Section定義 Then
                            ' Rolled T is the only match that reports cSym.これで許可 as the kind code.
                            Steel = New GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = cSym.三角型, .HH = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(i).A, .BB = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(i).B, .TW = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(i).t1, .TF = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(i).t2, .RR = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(i).r}
                            Section置換 = cSym.これで許可
                            Error_flag = 0
                            GoTo I_End
                        End If
                    Next
                End If
                If (StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC IsNot Nothing) Then
                    ' With this flag set, lip C entries are matched on both the upper-cased type
                    ' and the name. An entry whose type is neither listed code is skipped even
                    ' when its name matches, and the search moves on to the next list.
                    If BasicTool.DevelopmentFlag.BeamBraceKozaiTypeAdded Then
                        For i = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC.Count - 1
                            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(i).type.ToUpper = cSym.開腐食代 Then
                                If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(i).name <> Section定義 Then Continue For
                                ' Lip C maps H, A, C and t to HH, BB, TW and TF.
                                Steel = New GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = cSym.開腐食代, .HH = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(i).H, .BB = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(i).A, .TW = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(i).C, .TF = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(i).t} 'RR:ない
                                Section置換 = cSym.開腐食代
                                Error_flag = 0
                                GoTo I_End
                            ElseIf StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(i).type.ToUpper = cSym.リップ付Csq Then
                                If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(i).name = Section定義 Then
                                    ' Uses the same dimension mapping as the branch above, but KEI
                                    ' is cSym.リップ付Csq while the reported kind code stays
                                    ' cSym.開腐食代.
                                    Steel = New GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = cSym.リップ付Csq, .HH = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(i).H, .BB = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(i).A, .TW = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(i).C, .TF = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(i).t} 'RR:ない
                                    Section置換 = cSym.開腐食代
                                    Error_flag = 0
                                    GoTo I_End
                                End If
                            End If
                        Next
                    Else
                        ' Without the flag, any lip C with a matching name is accepted regardless
                        ' of type. It uses t for both TW and TF with RR=0, and the match still
                        ' carries the cSym.形状不適合 message.
                        For i = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC.Count - 1
                            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(i).name = Section定義 Then
                                Steel = New GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = cSym.開腐食代, .HH = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(i).H, .BB = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(i).A, .TW = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(i).t, .TF = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(i).t, .RR = 0.0R}
                                エラー内容 = cSym.形状不適合
                                Section置換 = cSym.開腐食代
                                Error_flag = 0
                                GoTo I_End
                            End If
                        Next
                    End If
                End If
                If (StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C IsNot Nothing) Then
                    If BasicTool.DevelopmentFlag.BeamBraceKozaiTypeAdded Then
                        For i = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C.Count - 1
                            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(i).type.ToUpper = cSym.開腐食代 Then
                                If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(i).name <> Section定義 Then
                                    Continue For
                                End If
                                ' For C sections, the type code cSym.開腐食代 becomes KEI cSym.Csq,
                                ' and A, B, t1, t2 and r1 fill HH, BB, TW, TF and RR.
                                Steel = New GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = cSym.Csq, .HH = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(i).A, .BB = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(i).B, .TW = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(i).t1, .TF = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(i).t2, .RR = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(i).r1}
                                Section置換 = cSym.Csq
                                Error_flag = 0
                                GoTo I_End
                            ElseIf StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(i).type.ToUpper = cSym.リップ付Csq Then
                                If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(i).name = Section定義 Then
                                    ' A C entry typed cSym.リップ付Csq gets KEI cSym.リップ溝形 but the
                                    ' kind code cSym.Csq, the same as the plain branch.
                                    Steel = New GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = cSym.リップ溝形, .HH = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(i).A, .BB = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(i).B, .TW = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(i).t1, .TF = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(i).t2, .RR = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(i).r1}
                                    Section置換 = cSym.Csq
                                    Error_flag = 0
                                    GoTo I_End
                                End If
                            End If
                        Next
                    Else
                        ' Without the flag, a name match alone is enough. Both KEI and the kind
                        ' code become cSym.開腐食代, with the same dimension mapping as the flagged
                        ' branch.
                        For i = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C.Count - 1
                            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(i).name = Section定義 Then
                                Steel = New GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = cSym.開腐食代, .HH = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(i).A, .BB = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(i).B, .TW = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(i).t1, .TF = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(i).t2, .RR = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(i).r1}
                                Section置換 = cSym.開腐食代
                                Error_flag = 0
                                GoTo I_End
                            End If
                        Next
                    End If
                End If
                If (StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L IsNot Nothing) Then
                    If BasicTool.DevelopmentFlag.BeamBraceKozaiTypeAdded Then
                        For i = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L.Count - 1
                            ' In the flagged branch, only L entries typed cSym.等辺 or cSym.不等辺 are
                            ' taken, and others with the same name are passed over.
                            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L(i).type.ToUpper = cSym.等辺 Then
                                If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L(i).name <> Section定義 Then
                                    Continue For
                                End If
                                ' Only t1 is read, and the statement after the colon copies it
                                ' into TF, so both thicknesses are equal. Example: A=90, B=90,
                                ' t1=7 gives HH=90, BB=90, TW=7, TF=7.
                                Steel = New GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = cSym.等辺, .HH = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L(i).A, .BB = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L(i).B, .TW = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L(i).t1} : Steel.TF = Steel.TW
                                Section置換 = cSym.等辺
                                Error_flag = 0
                                GoTo I_End
                            ElseIf StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L(i).type.ToUpper = cSym.不等辺 Then
                                If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L(i).name = Section定義 Then
                                    Steel = New GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = cSym.不等辺, .HH = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L(i).A, .BB = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L(i).B, .TW = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L(i).t1} : Steel.TF = Steel.TW
                                    ' An unequal L keeps KEI cSym.不等辺 but reports the kind code
                                    ' cSym.等辺.
                                    Section置換 = cSym.等辺
                                    Error_flag = 0
                                    GoTo I_End
                                End If
                            End If
                        Next
                    Else
                        ' Without the flag, a named L is found but rejected. It gets the
                        ' placeholder shape and cSym.L定義不可, with the kind code left at its
                        ' default.
                        For i = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L.Count - 1
                            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L(i).name = Section定義 Then
                                Steel = New GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = cSym.複雑三角型, .HH = 99.0R, .BB = 99.0R, .TW = 9.0R, .TF = 9.0R}
                                エラー内容 = cSym.L定義不可
                                Error_flag = 0
                                GoTo I_End
                            End If
                        Next
                    End If
                End If
                If (StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX IsNot Nothing) Then
                    For i = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX.Count - 1
                        If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX(i).name = Section定義 Then
                            ' Rolled box uses the single thickness t for both TW and TF, and
                            ' carries its corner radius R into RR.
                            Steel = New GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = cSym.角パイプ, .HH = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX(i).A, .BB = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX(i).B, .TW = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX(i).t, .TF = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX(i).t, .RR = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX(i).R} 'RR:ある 外径に一致するため
                            Section置換 = cSym.角パイプ
                            Error_flag = 0
                            GoTo I_End
                        End If
                    Next
                End If
                If (StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX IsNot Nothing) Then
                    For i = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX.Count - 1
                        If StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX(i).name = Section定義 Then
                            ' Built box takes separate thicknesses t1 and t2 and sets no RR. Both
                            ' box lists report cSym.角パイプ.
                            Steel = New GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = cSym.角パイプ, .HH = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX(i).A, .BB = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX(i).B, .TW = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX(i).t1, .TF = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX(i).t2}
                            Section置換 = cSym.角パイプ
                            Error_flag = 0
                            GoTo I_End
                        End If
                    Next
                End If
                If (StbDocument.StbModel.StbSections.StbSecSteel.StbSecPipe IsNot Nothing) Then
                    For i = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecPipe.Count - 1
                        If StbDocument.StbModel.StbSections.StbSecSteel.StbSecPipe(i).name = Section定義 Then
                            ' A pipe has one diameter D, which fills both HH and BB, and one
                            ' thickness t, which fills both TW and TF.
                            Steel = New GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = cSym.円パイプ, .HH = StbDocument.StbModel.StbSections.StbSecSteel.StbSecPipe(i).D, .BB = StbDocument.StbModel.StbSections.StbSecSteel.StbSecPipe(i).D, .TW = StbDocument.StbModel.StbSections.StbSecSteel.StbSecPipe(i).t, .TF = StbDocument.StbModel.StbSections.StbSecSteel.StbSecPipe(i).t} 'RR:ない
                            Section置換 = cSym.円パイプ 'MSCとSTBは外形に一致するため

                            ' The zero checks run in order, and each correction makes the later
                            ' tests false, so at most one message is written. Example: D=0 and t=0
                            ' gives HH=99, TF=9 and cSym.円径と厚みが判別不能, while BB and TW stay 0. D=0
                            ' with t=6 gives HH=99 and cSym.円径不適合. D=100 with t=0 gives TF=9 and
                            ' cSym.鋼材厚不適合.
                            If Steel.HH = 0.0R And Steel.TF = 0.0R Then
                                Steel.HH = 99.0R
                                Steel.TF = 9.0R
                                エラー内容 = cSym.円径と厚みが判別不能
                            End If
                            If Steel.HH = 0.0R Then
                                Steel.HH = 99.0R
                                エラー内容 = cSym.円径不適合
                            End If
                            If Steel.TF = 0.0R Then
                                Steel.TF = 9.0R
                                エラー内容 = cSym.鋼材厚不適合
                            End If
                            Error_flag = 0
                            GoTo I_End
                        End If
                    Next
                End If

                If (StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_FB IsNot Nothing) Then
                    For i = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_FB.Count - 1
                        If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_FB(i).name = Section定義 Then
                            ' FB names, like the bar names in the next block, are recognised only
                            ' to be rejected with the placeholder shape and their own message, and
                            ' the kind code stays at its default.
                            Steel = New GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = cSym.複雑三角型, .HH = 99.0R, .BB = 99.0R, .TW = 9.0R, .TF = 9.0R}
                            エラー内容 = cSym.FB不可
                            Error_flag = 0
                            GoTo I_End
                        End If
                    Next
                End If

                If (StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_Bar IsNot Nothing) Then
                    For i = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_Bar.Count - 1
                        If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_Bar(i).name = Section定義 Then
                            Steel = New GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = cSym.複雑三角型, .HH = 99.0R, .BB = 99.0R, .TW = 9.0R, .TF = 9.0R}
                            エラー内容 = cSym.BAR不可
                            Error_flag = 0
                            GoTo I_End
                        End If
                    Next
                End If
            End If

        End If
' Every matching branch reaches this label through GoTo. Control also falls through to it when no
' list had the name or StbSecSteel was Nothing.
I_End:
        If Error_flag = -1 Then
            ' The fallback shape is written before the hyphen test, so it remains whenever that
            ' test or the part count fails.
            Steel = New GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = cSym.複雑三角型, .HH = 99.0R, .BB = 99.0R, .TW = 9.0R, .TF = 9.0R}
            ' "ファイルから読み取れませんでした\r\n".なんで読み取れないかわからないし他に変えようがないから
            エラー内容 = cSym.ファイルから読み取れない
            ' Only names that begin with cSym.Hyphen are parsed as inline box dimensions.
            If Left(Section定義, 1) = cSym.Hyphen Then
                ' The first two characters are dropped and the rest is split on
                ' cSym.Dquotation. At least four parts are needed, or the placeholder is kept,
                ' and parts past the fourth are ignored. Example: if the rest is 300, 200, 9
                ' and 12 joined by that separator, HH=300, BB=200, TW=9, TF=12.
                Dim sP() As String = Split(Mid(Section定義, 3), cSym.Dquotation, -1, CompareMethod.Text)
                If sP.Length >= 4 Then
                    ' Val reads the leading number of each part and yields 0 for a part with none,
                    ' so a part such as 12mm gives 12 and a non-numeric part gives a zero
                    ' dimension. A successful parse clears the message and reports cSym.角パイプ.
                    Steel = New GGGSTAxStructure.SGGSTAxSHAPE With {.KEI = cSym.角パイプ, .HH = Val(sP(0)), .BB = Val(sP(1)), .TW = Val(sP(2)), .TF = Val(sP(3))} 'RR:ない
                    Section置換 = cSym.角パイプ
                    エラー内容 = ""
                End If
            End If
            ' Makes the fallback return 0 as well, the same value the found case returns.
            Error_flag = 0
        End If
        Return Error_flag
    End Function
End Module
