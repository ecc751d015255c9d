' Reads brace members and steel section definitions from the STB model in StbDocument and turns
' them into this program's brace placement records and shape parameter sets. sbSecFind looks up a
' section name in the steel section lists in a fixed order and fills a BRACSTAxSHAPE; if no list
' matches, it parses the name itself, and failing that it returns a placeholder shape with a
' warning. sbGetStb collects the braces that use one section id into a GirPosInfo array. BraceList
' walks every STB brace and maps its end nodes through NodeIndexById, NodeAxes and
' JikuTool.INDNODE to grid nodes in JobData.KeiNode. It builds one BRATHAIxStructure per usable
' brace and writes the whole array with a single DB.WriteBRATHAI call. BraceList reads DefFugo
' from ConvData.gGirPos, so a brace whose entry there is still empty is logged and skipped.
Partial Public Module FromSTB14

    '// 170522 断面検索
#Region "断面検索"
    ''' <summary>
    ''' Finds the section named sname and fills s with a shape code (KEI) and up to five size values
    ''' (P1 to P5). Every path returns 0, so callers learn about problems only through warn, and s
    ''' is always assigned. The lists are searched in this order: LipC, C, L, H, T, built H, bar,
    ''' pipe, box, built box, FB. Then come name parsing and finally the placeholder. The first
    ''' match wins, so a name that appears in two lists takes the earlier list's shape, and within a
    ''' list the first entry with that name is used.
    ''' </summary>
    Private Function sbSecFind(ByRef s As FileFormat.BRACSTAxStructure.BRACSTAxSHAPE, ByVal sname As String, ByRef warn As String) As Integer
        Dim fgflag As Boolean = True
        Dim ret As Integer
        Dim warnflag As Boolean = False

        ' Cleared at the start, so a section found without trouble comes back with an empty
        ' warning.
        warn = ""

        If sname = ab.di.sectionNone Then
            s = New FileFormat.BRACSTAxStructure.BRACSTAxSHAPE With {
                    .KEI = ab.di.shape08,
                    .P1 = 99,
                    .P2 = 99,
                    .P3 = 9,
                    .P4 = 9,
                    .P5 = 0
                }
            warn = ab.di.noSection
            Return 0
        End If


        ' -1 means not found yet. Every later block runs only while ret is still -1, and that is
        ' what enforces the search order.
        ret = -1
        '  STB梁断面配置Ｓ
        If StbDocument.StbModel.StbSections.StbSecSteel Is Nothing = False Then
            ' Only the rolled and built-up open sections up to the bar list are guarded by a
            ' non-empty name. The pipe, box, FB and name-parsing stages still run with an empty
            ' sname and compare it against entry names.
            If sname <> "" Then
                If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC Is Nothing = False Then
                    For j As Integer = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC.Count - 1
                        ' The type is upper-cased before comparing, and only entries of type
                        ' shape05 or shape01 are considered. An entry with the right name but
                        ' another type is passed over and the search moves on to the next list.
                        If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(j).type.ToUpper = ab.di.shape05 Then
                            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(j).name = sname Then
                                s = New FileFormat.BRACSTAxStructure.BRACSTAxSHAPE With {
                                 .KEI = ab.di.shape05,
                                 .P1 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(j).H,
                                 .P2 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(j).A,
                                 .P3 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(j).C,
                                 .P4 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(j).t
                             }
                                ret = 0
                                Exit For
                            End If
                        ElseIf StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(j).type.ToUpper = ab.di.shape01 Then
                            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(j).name = sname Then
                                s = New FileFormat.BRACSTAxStructure.BRACSTAxSHAPE With {
                                 .KEI = ab.di.shape01,
                                 .P1 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(j).H,
                                 .P2 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(j).A,
                                 .P3 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(j).C,
                                 .P4 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC(j).t
                             }
                                ret = 0
                                Exit For
                            End If
                        End If
                    Next
                End If
                If ret = -1 Then
                    ' C型鋼の場合
                    If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C Is Nothing = False Then
                        For j As Integer = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C.Count - 1
                            ' In the C list the entry's type is not copied through: type shape05
                            ' becomes KEI shape12 and shape01 becomes shape11. The fields also
                            ' differ from LipC: A, B, t1, t2 here against H, A, C, t there.
                            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(j).type.ToUpper = ab.di.shape05 Then
                                If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(j).name = sname Then
                                    s = New FileFormat.BRACSTAxStructure.BRACSTAxSHAPE With {
                                  .KEI = ab.di.shape12,
                                  .P1 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(j).A,
                                  .P2 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(j).B,
                                  .P3 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(j).t1,
                                  .P4 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(j).t2
                              }
                                    ret = 0
                                    Exit For
                                End If
                            ElseIf StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(j).type.ToUpper = ab.di.shape01 Then
                                If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(j).name = sname Then
                                    s = New FileFormat.BRACSTAxStructure.BRACSTAxSHAPE With {
                                  .KEI = ab.di.shape11,
                                  .P1 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(j).A,
                                  .P2 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(j).B,
                                  .P3 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(j).t1,
                                  .P4 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C(j).t2
                              }
                                    ret = 0
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                End If
                '--- ２価の角の場合
                If ret = -1 Then
                    If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L Is Nothing = False Then
                        For j As Integer = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L.Count - 1
                            ' L entries only match with type shape18 or shapeL. They carry three
                            ' values, so P4 and P5 keep their defaults.
                            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L(j).type.ToUpper = ab.di.shape18 Then
                                If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L(j).name = sname Then
                                    s = New FileFormat.BRACSTAxStructure.BRACSTAxSHAPE With {
                                  .KEI = ab.di.shape18,
                                  .P1 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L(j).A,
                                  .P2 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L(j).B,
                                  .P3 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L(j).t1
                              }
                                    ret = 0
                                    Exit For
                                End If
                            ElseIf StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L(j).type.ToUpper = ab.di.shapeL Then
                                If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L(j).name = sname Then
                                    s = New FileFormat.BRACSTAxStructure.BRACSTAxSHAPE With {
                                  .KEI = ab.di.shapeL,
                                  .P1 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L(j).A,
                                  .P2 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L(j).B,
                                  .P3 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L(j).t1
                              }
                                    ret = 0
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                End If
                If ret = -1 Then
                    ' H形鋼・T型鋼の場合
                    If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H Is Nothing = False Then
                        For j As Integer = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H.Count - 1
                            ' H entries have no type filter. KEI is the entry's own type string,
                            ' taken as is without upper-casing, and P5 takes the radius r.
                            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(j).name = sname Then
                                s = New FileFormat.BRACSTAxStructure.BRACSTAxSHAPE With {
                                 .KEI = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(j).type,
                                 .P1 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(j).A,
                                 .P2 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(j).B,
                                 .P3 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(j).t1,
                                 .P4 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(j).t2,
                                 .P5 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(j).r
                             }
                                ret = 0
                                Exit For
                            End If
                        Next
                    End If
                End If
                '--- T形鋼の場合その２
                If ret = -1 Then
                    '  H形鋼・T型鋼の場合
                    If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T Is Nothing = False Then
                        For j As Integer = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T.Count - 1
                            ' T entries always map to shape15 with five values, including r.
                            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(j).name = sname Then
                                s = New FileFormat.BRACSTAxStructure.BRACSTAxSHAPE With {
                                  .KEI = ab.di.shape15,
                                  .P1 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(j).A,
                                  .P2 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(j).B,
                                  .P3 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(j).t1,
                                  .P4 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(j).t2,
                                  .P5 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T(j).r
                              }
                                ret = 0
                                Exit For
                            End If
                        Next
                    End If
                End If
                If ret = -1 Then
                    ' 組立H形鋼
                    If StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H Is Nothing = False Then
                        For j As Integer = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H.Count - 1
                            ' Built H always maps to shape14, with no radius, so P5 keeps its
                            ' default.
                            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H(j).name = sname Then
                                s = New FileFormat.BRACSTAxStructure.BRACSTAxSHAPE With {
                                 .KEI = ab.di.shape14,
                                 .P1 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H(j).A,
                                 .P2 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H(j).B,
                                 .P3 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H(j).t1,
                                 .P4 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H(j).t2
                             }
                                ret = 0
                                Exit For
                            End If
                        Next
                    End If
                End If
                If ret = -1 Then
                    ' 線材
                    If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_Bar Is Nothing = False Then
                        For j As Integer = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_Bar.Count - 1
                            ' A bar gives only P1, from the entry's R; the other P values keep
                            ' their defaults.
                            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_Bar(j).name = sname Then
                                s = New FileFormat.BRACSTAxStructure.BRACSTAxSHAPE With {
                                 .KEI = ab.di.shape13,
                                 .P1 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_Bar(j).R
                             }
                                ret = 0
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If
            ' STB　パイプ断面配置Ｓ
            If ret = -1 Then
                If StbDocument.StbModel.StbSections.StbSecSteel.StbSecPipe Is Nothing = False Then
                    For j As Integer = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecPipe.Count - 1
                        ' A pipe gives diameter D as P1 and thickness t as P2. A zero is replaced
                        ' by 99 or 9 and the warn4 warning is set. Example: D 0 and t 6 give P1
                        ' 99, P2 6 and warn = warn4.
                        If StbDocument.StbModel.StbSections.StbSecSteel.StbSecPipe(j).name = sname Then
                            s = New FileFormat.BRACSTAxStructure.BRACSTAxSHAPE With {
                             .KEI = ab.di.shape02,
                             .P1 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecPipe(j).D,
                             .P2 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecPipe(j).t
                         }
                            warnflag = False
                            If s.P1 = 0 Then
                                s.P1 = 99
                                warnflag = True
                            End If
                            If s.P2 = 0 Then
                                s.P2 = 9
                                warnflag = True
                            End If
                            If warnflag = True Then
                                warn = ab.di.warn4
                            End If
                            ret = 0
                            Exit For
                        End If
                    Next
                End If
            End If
            ' BOX SHAPE
            If ret = -1 Then
                ' BOXの場合
                If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX Is Nothing = False Then
                    For j As Integer = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX.Count - 1
                        If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX(j).name = sname Then
                            ' Rolled box uses its single thickness t for both P3 and P4 and its R
                            ' as P5. Both box lists map to shape03.
                            s = New FileFormat.BRACSTAxStructure.BRACSTAxSHAPE With {
                             .KEI = ab.di.shape03,
                             .P1 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX(j).A,
                             .P2 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX(j).B,
                             .P3 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX(j).t,
                             .P4 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX(j).t,
                             .P5 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX(j).R
                         }
                            ret = 0
                            Exit For
                        End If
                    Next
                End If
            End If
            If ret = -1 Then
                ' 組立BOX
                If StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX Is Nothing = False Then
                    For j As Integer = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX.Count - 1
                        If StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX(j).name = sname Then
                            ' Built box takes separate t1 and t2 and has no radius.
                            s = New FileFormat.BRACSTAxStructure.BRACSTAxSHAPE With {
                             .KEI = ab.di.shape03,
                             .P1 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX(j).A,
                             .P2 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX(j).B,
                             .P3 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX(j).t1,
                             .P4 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX(j).t2
                         }
                            ret = 0
                            Exit For
                        End If
                    Next
                End If
            End If
            If ret = -1 Then
                If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_FB Is Nothing = False Then
                    ' fgflag is always True, so the branch depends only on the development flag.
                    ' With the flag on, FB entries map to shapeFB with B and t. With it off, the
                    ' name still counts as found but gets the 99/99/9/9 placeholder and warn3
                    ' followed by the name.
                    If BasicTool.DevelopmentFlag.BeamBraceKozaiTypeAdded = fgflag Then
                        For j As Integer = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_FB.Count - 1
                            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_FB(j).name = sname Then
                                s = New FileFormat.BRACSTAxStructure.BRACSTAxSHAPE With {
                                     .KEI = ab.di.shapeFB,
                                     .P1 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_FB(j).B,
                                     .P2 = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_FB(j).t
                                 }
                                ret = 0
                                Exit For
                            End If
                        Next
                    Else
                        For j As Integer = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_FB.Count - 1
                            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_FB(j).name = sname Then
                                s = New FileFormat.BRACSTAxStructure.BRACSTAxSHAPE With {
                                 .KEI = ab.di.shape08,
                                 .P1 = 99, .P2 = 99, .P3 = 9, .P4 = 9
                             }
                                warn = ab.di.warn3 & sname
                                ret = 0
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If
            ' Name parsing is reached only when StbSecSteel exists and no entry matched. If
            ' parsing succeeds, ret becomes 0 and the final placeholder is skipped. Names matching
            ' neither prefix, or too short to split, fall through to that placeholder.
            If ret = -1 Then
                If Left(sname, 3) = ab.di.skwave Then
                    ' The text after the three-character prefix must give at least two pieces
                    ' split on kakko1, or the placeholder below is kept. Val gives 0 for text
                    ' that is not numeric.
                    Dim w() As String = Split(Mid(sname, 4), ab.di.kakko1, -1, CompareMethod.Text)
                    ' Example with the prefix followed by "22", kakko1 and "9": w is {"22","9"},
                    ' which gives P1 22 and P2 9. Pieces after the second are ignored.
                    If UBound(w) >= 1 Then
                        s = New FileFormat.BRACSTAxStructure.BRACSTAxSHAPE With {
                        .KEI = ab.di.shapeFB,
                        .P1 = Val(w(0)),
                        .P2 = Val(w(1))
                        }
                        warn = ""
                        ret = 0
                    End If
                ElseIf Left(sname, 3) = ab.di.Lbar Then
                    ' Only the piece after the first shape12 is used, and it becomes the bar size
                    ' P1. The warning quotes both the name and that piece. Without that piece the
                    ' placeholder below is kept.
                    Dim w() As String = Split(Mid(sname, 4), ab.di.shape12, -1, CompareMethod.Text)
                    If UBound(w) >= 1 Then
                        s = New FileFormat.BRACSTAxStructure.BRACSTAxSHAPE With {
                        .KEI = ab.di.shape13,
                        .P1 = Val(w(1))
                        }
                        warn = ab.di.warn2 & sname & ab.di.warn2a & w(1) & ab.di.warn2b
                        ret = 0
                    End If
                End If
            End If
        End If
        ' Reached when StbSecSteel is missing or nothing matched or parsed. The placeholder and
        ' warn1 are set first, so they stand unless the kakko2 form below parses.
        If ret = -1 Then
            s = New FileFormat.BRACSTAxStructure.BRACSTAxSHAPE With {
                .KEI = ab.di.shape08,
                .P1 = 99, .P2 = 99, .P3 = 9, .P4 = 9
            }
            warn = ab.di.warn1
            If Left(sname, 1) = ab.di.kakko2 Then
                ' The text from the third character must split on kakko1 into at least four
                ' pieces, which become box P1 to P4. The warning is then cleared. With fewer
                ' pieces the placeholder and warn1 stay.
                Dim w() As String = Split(Mid(sname, 3), ab.di.kakko1, -1, CompareMethod.Text)
                ' Mid(sname, 3) skips the prefix character and one more character. Example:
                ' prefix, one character, then "200", kakko1, "100", kakko1, "6", kakko1, "6" gives
                ' w {200,100,6,6}, a box 200/100/6/6 with an empty warning.
                If UBound(w) >= 3 Then
                    s = New FileFormat.BRACSTAxStructure.BRACSTAxSHAPE With {
                        .KEI = ab.di.shape03,
                        .P1 = Val(w(0)),
                        .P2 = Val(w(1)),
                        .P3 = Val(w(2)),
                        .P4 = Val(w(3))
                        }
                    warn = ""
                End If
            End If
            ' The placeholder still counts as a result, so the function reports 0 here as well.
            ret = 0
        End If

        Return ret
    End Function
#End Region

    '// 20170418 データベースから指定断面の部材を配置する
    Private Sub sbGetStb(ByVal selname As Integer, ByRef nummem As Integer, ByRef selSec() As ConvData.GirPosInfo)
        ' The caller's array is replaced. Index 0 holds a blank GirPosInfo and matches are stored
        ' from index 1, so nummem always equals UBound(selSec).
        ReDim selSec(0)
        selSec(0) = New ConvData.GirPosInfo
        nummem = 0
        Dim stbipass As Integer
        Dim pp As Integer

        ' With no braces, nummem stays 0 and only the blank entry is returned.
        If StbDocument.StbModel.StbMembers.StbBraces Is Nothing = False Then
            For i As Integer = 1 To StbDocument.StbModel.StbMembers.StbBraces.Count
                stbipass = StbDocument.StbModel.StbMembers.StbBraces(i - 1).id_section
                ' Example: braces with section ids 5, 7 and 5 and selname 5 give
                ' selSec(1).STBHaichiInd 0 and selSec(2).STBHaichiInd 2, with nummem 2.
                ' STBHaichiInd is the zero-based position in StbBraces.
                If stbipass = selname Then
                    nummem += 1
                    ' The array grows by one slot for each match, and Preserve keeps the earlier
                    ' matches.
                    ReDim Preserve selSec(nummem)
                    selSec(nummem) = New ConvData.GirPosInfo With {
                        .STBHaichiInd = i - 1,
                        .STBSectionID = stbipass
                    }
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Builds one BRATHAIxStructure for each brace whose two nodes resolve and whose DefFugo is
    ''' set, then writes them all at once. A skipped brace leaves no record and no gap, because
    ''' records are packed by jsZahyo rather than by brace position.
    ''' </summary>
    Private Sub BraceList()
        Dim sNode As Integer
        Dim eNode As Integer
        Dim ixp1 As Integer
        Dim iyp1 As Integer
        Dim izp1 As Integer

        Dim ixp2 As Integer
        Dim iyp2 As Integer
        Dim izp2 As Integer

        Dim jsNode As Integer
        Dim jeNode As Integer
        Dim jsZahyoSN As Integer = 0
        Dim jsZahyoEN As Integer = 0

        Dim dxp1 As Double = 0
        Dim dyp1 As Double = 0
        Dim dzp1 As Double = 0
        Dim dxp2 As Double = 0
        Dim dyp2 As Double = 0
        Dim dzp2 As Double = 0

        ' Count of records stored so far. It is also the index of the last filled slot in
        ' XY_Hcodea, since records start at index 1.
        Dim jsZahyo As Integer = 0

        Dim XY_Hcodea(0) As FileFormat.BRATHAIxStructure
        XY_Hcodea(0) = New FileFormat.BRATHAIxStructure
        Dim bb2 As New FileFormat.BRATHAIxStructure

        ' Everything below, including the database write, happens only when the model has braces.
        ' Otherwise nothing is written.
        If StbDocument.StbModel.StbMembers.StbBraces Is Nothing = False Then
            Dim ix As Integer = 0
            Dim ixe As Integer = 0
            ix = 0
            ixe = StbDocument.StbModel.StbMembers.StbBraces.Count
            BasicTool.GaugeProgress.GaugePercent(ix, GaugeTitle(9))
            Dim sss(0) As Integer   '   断面のポインタ
            Dim maxSSid As Integer = 0
            Dim wSSid As Integer = 0
            Dim ijk As Integer
            ' sss maps a brace section id to its position in StbSecBraces_S. Example: ids 3 and
            ' 250 with count 2. sss starts at size 2; id 3 grows it to 103 and sets sss(3) = 0; id
            ' 250 grows it to 350 and sets sss(250) = 1. The final Preserve trims it to 250. An id
            ' not in the list reads the array's default 0.
            If StbDocument.StbModel.StbSections.StbSecBraces_S Is Nothing = False Then
                maxSSid = StbDocument.StbModel.StbSections.StbSecBraces_S.Count
                ReDim sss(maxSSid)
                For i As Integer = 1 To StbDocument.StbModel.StbSections.StbSecBraces_S.Count
                    wSSid = StbDocument.StbModel.StbSections.StbSecBraces_S(i - 1).id
                    If UBound(sss) < wSSid Then
                        ReDim Preserve sss(wSSid + 100)
                    End If
                    sss(wSSid) = i - 1
                    If maxSSid < wSSid Then maxSSid = wSSid
                Next
                ReDim Preserve sss(maxSSid)
            End If

            ' ReDim without Preserve drops the element created earlier, leaving index 0 at the
            ' type's default. There is one slot per brace because each brace yields at most one
            ' record.
            ReDim XY_Hcodea(StbDocument.StbModel.StbMembers.StbBraces.Count)
            ix = 0
            BasicTool.GaugeProgress.GaugePercent(0, GaugeTitle(12))
            For i As Integer = 1 To StbDocument.StbModel.StbMembers.StbBraces.Count
                ix += 1
                ' Example: the 3rd of 8 braces gives 3 / 8 * 100 = 37.5, which CInt rounds to 38.
                BasicTool.GaugeProgress.GaugePercent(CInt(ix / ixe * 100), GaugeTitle(12))
                ' MemberRec is replaced for each brace. stbidnum 2 matches the two node ids stored
                ' next in stbIdNo(1) and stbIdNo(2). In this loop AddMemberLog is called only on
                ' the paths that skip a brace.
                ConvCommon.ConvLog.MemberRec = New ConvCommon.ConvLog.MemberLogStructure With {
                    .stbBuzai = ab.di.brace08,
                    .stbId = StbDocument.StbModel.StbMembers.StbBraces(i - 1).id,
                    .stbName = StbDocument.StbModel.StbMembers.StbBraces(i - 1).name,
                    .stbIdsec = StbDocument.StbModel.StbMembers.StbBraces(i - 1).id_section,
                    .stbidnum = 2
                }

                ConvCommon.ConvLog.MemberRec.stbIdNo(1) = StbDocument.StbModel.StbMembers.StbBraces(i - 1).idNode_start
                ConvCommon.ConvLog.MemberRec.stbIdNo(2) = StbDocument.StbModel.StbMembers.StbBraces(i - 1).idNode_end
                ' These are the raw STB offsets. They are used once to build the end-point
                ' coordinates and then replaced by offsets relative to the grid node.
                dxp1 = StbDocument.StbModel.StbMembers.StbBraces(i - 1).offset_start_X
                dyp1 = StbDocument.StbModel.StbMembers.StbBraces(i - 1).offset_start_Y
                dzp1 = StbDocument.StbModel.StbMembers.StbBraces(i - 1).offset_start_Z
                dxp2 = StbDocument.StbModel.StbMembers.StbBraces(i - 1).offset_end_X
                dyp2 = StbDocument.StbModel.StbMembers.StbBraces(i - 1).offset_end_Y
                dzp2 = StbDocument.StbModel.StbMembers.StbBraces(i - 1).offset_end_Z

                sNode = StbDocument.StbModel.StbMembers.StbBraces(i - 1).idNode_start
                eNode = StbDocument.StbModel.StbMembers.StbBraces(i - 1).idNode_end

                ' NodeIndexById maps an STB node id to an index into StbNodes and NodeAxes, and -1 means no node.
                ' The id must lie within NodeIndexById's bounds.
                jsNode = NodeIndexById(sNode)

                '20170510
                If jsNode = -1 Then
                    ' gGirPos is indexed by the one-based brace position i, while StbBraces uses i
                    ' - 1. Both fields are set to -1 to mark the brace as unplaced before jumping
                    ' past the record and the GID increment.
                    ConvData.gGirPos(i).STBHaichiInd = -1
                    ConvData.gGirPos(i).STBSectionID = -1
                    ConvCommon.ConvLog.MemberRec.stbErrorMes = ab.di.label10 + CStr(sNode) + ab.di.label11
                    ConvCommon.ConvLog.AddMemberLog()
                    GoTo nextSB
                End If

                ' NodeAxes gives the node's grid indices along X, Y and Z; they are stored later
                ' in the log as Jx, Jy and Jz.
                ixp1 = NodeAxes.Xpos(jsNode)
                iyp1 = NodeAxes.Ypos(jsNode)
                izp1 = NodeAxes.Zpos(jsNode)

                ' JikuTool.INDNODE turns the grid indices into a KeiNode index, which later supplies the grid
                ' lines and level for the record.
                jsZahyoSN = JikuTool.INDNODE(ixp1, iyp1, izp1)
                Dim js_x1 As Double = StbDocument.StbModel.StbNodes(jsNode).x + dxp1
                Dim js_y1 As Double = StbDocument.StbModel.StbNodes(jsNode).y + dyp1
                Dim js_z1 As Double = StbDocument.StbModel.StbNodes(jsNode).z + dzp1
                ' The stored offset is relative to the grid node (JikuTool.INDNODE), not the STB node. The point
                ' is the STB node plus its raw offset, and the grid position is taken away from
                ' it. Example: node x 6000, offset 50, grid node at 5900, stored value 150. This
                ' line must run after js_x1 is built, because it overwrites the raw offset.
                dxp1 = Format(js_x1 - JobData.KeiNode(jsZahyoSN).PosiX, ab.b.aan)
                ' Format rounds the difference to the pattern ab.b.aan, and the resulting string
                ' is converted back to Double on assignment.
                dyp1 = Format(js_y1 - JobData.KeiNode(jsZahyoSN).PosiY, ab.b.aan)
                dzp1 = Format(js_z1 - JobData.KeiNode(jsZahyoSN).PosiZ, ab.b.aan)

                ' The start-node work above is already done when the end node is checked. If the
                ' end node is missing, that work is discarded along with the brace.
                jeNode = NodeIndexById(eNode)

                '20170510
                If jeNode = -1 Then
                    ConvData.gGirPos(i).STBHaichiInd = -1
                    ConvData.gGirPos(i).STBSectionID = -1
                    ConvCommon.ConvLog.MemberRec.stbErrorMes = ab.di.label12 + CStr(eNode) + ab.di.label11
                    ConvCommon.ConvLog.AddMemberLog()
                    GoTo nextSB
                End If


                ixp2 = NodeAxes.Xpos(jeNode)
                iyp2 = NodeAxes.Ypos(jeNode)
                izp2 = NodeAxes.Zpos(jeNode)

                jsZahyoEN = JikuTool.INDNODE(ixp2, iyp2, izp2)
                Dim je_x2 As Double = StbDocument.StbModel.StbNodes(jeNode).x + dxp2
                Dim je_y2 As Double = StbDocument.StbModel.StbNodes(jeNode).y + dyp2
                Dim je_z2 As Double = StbDocument.StbModel.StbNodes(jeNode).z + dzp2
                ' End offsets are measured from the end grid node jsZahyoEN, in the same way as
                ' the start offsets.
                dxp2 = Format(je_x2 - JobData.KeiNode(jsZahyoEN).PosiX, ab.b.aan)
                dyp2 = Format(je_y2 - JobData.KeiNode(jsZahyoEN).PosiY, ab.b.aan)
                dzp2 = Format(je_z2 - JobData.KeiNode(jsZahyoEN).PosiZ, ab.b.aan)

                ' The log gets world coordinates that include the raw offsets, plus the grid
                ' indices of both ends, so a skipped brace logged below still shows where it was.
                ConvCommon.ConvLog.MemberRec.Wx(0) = js_x1
                ConvCommon.ConvLog.MemberRec.Wy(0) = js_y1
                ConvCommon.ConvLog.MemberRec.Wz(0) = js_z1
                ConvCommon.ConvLog.MemberRec.Wx(1) = je_x2
                ConvCommon.ConvLog.MemberRec.Wy(1) = je_y2
                ConvCommon.ConvLog.MemberRec.Wz(1) = je_z2
                ConvCommon.ConvLog.MemberRec.Jx(0) = ixp1
                ConvCommon.ConvLog.MemberRec.Jy(0) = iyp1
                ConvCommon.ConvLog.MemberRec.Jz(0) = izp1
                ConvCommon.ConvLog.MemberRec.Jx(1) = ixp2
                ConvCommon.ConvLog.MemberRec.Jy(1) = iyp2
                ConvCommon.ConvLog.MemberRec.Jz(1) = izp2

                '20170510
                If ConvData.gGirPos(i).DefFugo = "" Then
                    ConvCommon.ConvLog.MemberRec.stbErrorMes = ab.di.label13
                    ConvCommon.ConvLog.AddMemberLog()
                    GoTo nextSB
                End If

                wSSid = StbDocument.StbModel.StbMembers.StbBraces(i - 1).id_section '断面のid

                ' Converts the section id to a list position through sss, which must already cover
                ' wSSid.
                ijk = sss(wSSid)

                Dim Keijyo_Zumen As Integer = 0
                ' Kind is 1 for Br_Maru, 2 for Br_kaku and 0 for any other kind_brace.
                If StbDocument.StbModel.StbSections.StbSecBraces_S(ijk).kind_brace = ab.di.Br_Maru Then
                    Keijyo_Zumen = 1
                ElseIf StbDocument.StbModel.StbSections.StbSecBraces_S(ijk).kind_brace = ab.di.Br_kaku Then
                    Keijyo_Zumen = 2
                End If
                ' bb2 is created anew on each pass, so every stored slot gets its own record. Grid
                ' lines and level for each end come from the KeiNode chosen by JikuTool.INDNODE.
                bb2 = New FileFormat.BRATHAIxStructure With {
                    .Fugo = ConvData.gGirPos(i).DefFugo,
                    .SNodeID = jsZahyoSN,
                    .ENodeID = jsZahyoEN,
                    .STX = JobData.KeiNode(jsZahyoSN).VID1,
                    .STY = JobData.KeiNode(jsZahyoSN).VID2,
                    .Skai = JobData.KeiNode(jsZahyoSN).HID,
                    .ENX = JobData.KeiNode(jsZahyoEN).VID1,
                    .ENY = JobData.KeiNode(jsZahyoEN).VID2,
                    .Ekai = JobData.KeiNode(jsZahyoEN).HID,
                    .Angle = StbDocument.StbModel.StbMembers.StbBraces(i - 1).rotate,
                    .Keijyo = 0,
                    .Kind = Keijyo_Zumen
                }
                bb2.Offset.SX = dxp1
                bb2.Offset.SY = dyp1
                bb2.Offset.SZ = dzp1
                bb2.Offset.EX = dxp2
                bb2.Offset.EY = dyp2
                bb2.Offset.EZ = dzp2
                bb2.ATT.Flag = 0
                bb2.ATT.HVID = 0
                ' Both ends default to 1. Br_con_Hai sets an end to 0, and Br_con_Haichi or any
                ' other value keeps it at 1.
                bb2.Sigu.S = 1
                bb2.Sigu.E = 1

                If StbDocument.StbModel.StbMembers.StbBraces(i - 1).condition_start = ab.di.Br_con_Haichi Then
                    bb2.Sigu.S = 1
                ElseIf StbDocument.StbModel.StbMembers.StbBraces(i - 1).condition_start = ab.di.Br_con_Hai Then
                    bb2.Sigu.S = 0
                End If
                If StbDocument.StbModel.StbMembers.StbBraces(i - 1).condition_end = ab.di.Br_con_Haichi Then
                    bb2.Sigu.E = 1
                ElseIf StbDocument.StbModel.StbMembers.StbBraces(i - 1).condition_end = ab.di.Br_con_Hai Then
                    bb2.Sigu.E = 0
                End If

                ' Advanced only for braces that reach this point, so records stay packed from
                ' index 1 upward.
                jsZahyo += 1
                XY_Hcodea(jsZahyo) = New FileFormat.BRATHAIxStructure
                XY_Hcodea(jsZahyo) = bb2
                ' placementGid is a module-level count that nothing here resets, so GID continues from
                ' whatever value earlier code left in it.
                placementGid += 1

                ' A fresh GUID with ab.di.hyph removed is the fallback; a non-empty guid from the
                ' STB brace takes its place.
                Dim zguid As String = Guid.NewGuid.ToString().Replace(ab.di.hyph, "")
                '20180219
                If StbDocument.StbModel.StbMembers.StbBraces(i - 1).guid <> "" Then
                    zguid = StbDocument.StbModel.StbMembers.StbBraces(i - 1).guid
                End If
                XY_Hcodea(jsZahyo).GID = placementGid
                XY_Hcodea(jsZahyo).GUID = zguid
nextSB:
            Next

            ' Trims the array to index jsZahyo. If every brace was skipped, only the default
            ' element at index 0 remains.
            ReDim Preserve XY_Hcodea(jsZahyo)

            BasicTool.GaugeProgress.GaugePercent(100, GaugeTitle(12))

            BasicTool.GaugeProgress.GaugePercent(100, ab.di.label14)
            ' The database is opened on BasicTool.JobFile and receives the complete array, index 0
            ' included.
            Dim BraDB As New DB(BasicTool.JobFile, "")
            Dim ret As Integer = 0
            ' The write happens once, after the loop. A nonzero result adds its message to ConvCommon.ConvLog.ErrorList
            ' instead of raising.
            ret = BraDB.WriteBRATHAI(XY_Hcodea)
            If ret <> 0 Then
                ConvCommon.ConvLog.ErrorList.Add(BraDB.GetErrorMsg(ret))
            End If
        End If

    End Sub

End Module
