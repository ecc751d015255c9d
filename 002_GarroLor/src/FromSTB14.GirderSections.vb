' Converts beam data from an STB model into the job database, then splits CCCHAI records at levels
' where a beam section applies. SetBeams runs each RC, S and SRC beam section through its reader
' into one shared array, sorts it and distributes the entries by KIND into four tables. It writes
' each non-empty table and switches on a menu flag for it. SetJoint reads section tables 1 and 3
' back from the job file, so it sees beam sections only if SetBeams has already written them.
' Where a CCCHAI record spans levels at which a matching section applies, SetJoint cuts it into
' one record per span, numbering the new records from MaxGID.
Option Strict Off
Option Explicit On
Imports SCLib4
Imports System.Data.SQLite

Partial Public Module FromSTB14

    ''' <summary>
    ''' Counter for the GIDs of records that SetJoint appends; each new record takes MaxGID + 1.
    ''' Being module level, its value carries over from whatever set it earlier and between calls.
    ''' </summary>
    Private MaxGID As Integer

    '===============================================================================
    '　継手処理（梁用）
    '===============================================================================
    Private Sub SetJoint()
        Dim i As Integer
        Dim h As Integer
        Dim m As Integer
        Dim jt As Integer
        Dim gj1 As Integer
        Dim gj2 As Integer

        Dim j_gj As String
        Dim j_rebar As String
        Dim snumber As Integer
        Dim enumber As Integer
        Dim kai As Integer
        Dim no As Integer
        Dim cur_g_node As Integer

        ' Every loop here starts at 1, treating slot 0 of each array as unused. A failed read is
        ' logged, and processing goes on with whatever the array holds.
        Dim newDB As New DB(BasicTool.JobFile, "")
        Dim err As Integer = 0

        Dim CCCHAI(0) As FileFormat.CCCHAIxStructure
        err = newDB.ReadCCCHAI(CCCHAI, "")
        If err <> 0 Then
            ConvCommon.ConvLog.ErrorList.Add(newDB.GetErrorMsg(err))
        End If

        Dim GGGHAI(0) As FileFormat.GGGHAIxStructure
        err = newDB.ReadGGGHAI(GGGHAI, "")
        If err <> 0 Then
            ConvCommon.ConvLog.ErrorList.Add(newDB.GetErrorMsg(err))
        End If

        ' The level search below looks up sections only in tables 1 and 3, matching by Fugo and by
        ' level range.
        Dim GGGSTA_IJ_TOP(0) As FileFormat.GGGSTAxStructure
        err = newDB.ReadGGGSTA(1, GGGSTA_IJ_TOP, "")
        Dim GGGSTA_IJ_TOP2(0) As FileFormat.GGGSTAxStructure
        err = newDB.ReadGGGSTA(2, GGGSTA_IJ_TOP2, "")
        Dim GGGSTA_IJ_BOT(0) As FileFormat.GGGSTAxStructure
        err = newDB.ReadGGGSTA(3, GGGSTA_IJ_BOT, "")
        Dim GGGSTA_IJ_BOT2(0) As FileFormat.GGGSTAxStructure
        err = newDB.ReadGGGSTA(4, GGGSTA_IJ_BOT2, "")

        ' Set to 1 once any record is split; the table is written back only then.
        Dim FLG_Cont As Integer = 0

        ' The upper bound is fixed when the loop starts, so copies appended inside the loop are
        ' not visited again.
        For i = 1 To UBound(CCCHAI)
            ' Levels come from the bottom node's HID. INDNODE combines snumber and enumber with a
            ' level to give the node ID at that level.
            cur_g_node = JobData.KeiNode(CCCHAI(i).BNodeID).HID
            snumber = JobData.KeiNode(CCCHAI(i).BNodeID).VID1
            ' enumber is VID2 offset by Nspx + 1 so it can be passed to JikuTool.INDNODE. For example, Nspx =
            ' 5 and VID2 = 8 give 2.
            enumber = JobData.KeiNode(CCCHAI(i).BNodeID).VID2 - (JobData.Nspx + 1)
            j_gj = Trim(CCCHAI(i).Fugo)

            ' Records whose Fugo is blank or "-", and those with ST = 2, are left as they are.
            If j_gj <> "" And j_gj <> "-" Then
                If CCCHAI(i).ST <> 2 Then

                    gj1 = JobData.KeiNode(CCCHAI(i).BNodeID).HID
                    gj2 = JobData.KeiNode(CCCHAI(i).TNodeID).HID

                    ' Only records spanning more than one level can be split: with the bottom at
                    ' level 2 and the top at level 5, the intermediate levels 4 and 3 are tested,
                    ' from the top down.
                    If gj1 = cur_g_node And gj2 > gj1 + 1 Then
                        ' Going downward matters, because each split moves record i's top down to
                        ' jt. The copy made at the next lower level then runs from that level up
                        ' to the previous split. For bottom 1 and top 5 with levels 4, 3 and 2 all
                        ' qualifying, the result is spans 4-5, 3-4 and 2-3, with record i left as
                        ' 1-2.
                        For jt = gj2 - 1 To gj1 + 1 Step -1
                            kai = jt
                            no = 0
                            For h = 1 To UBound(GGGHAI)
                                j_rebar = Trim(GGGHAI(h).Fugo)
                                If (j_rebar <> "" And j_rebar <> "-") Then
                                    ' A GGGHAI record qualifies when either end is the node at
                                    ' level jt and its symbol has a section in table 1 or 3 whose
                                    ' Bkai to Tkai range includes jt. The first match is enough.
                                    If GGGHAI(h).SNodeID = JikuTool.INDNODE(snumber, enumber, jt) Or
                                       GGGHAI(h).ENodeID = JikuTool.INDNODE(snumber, enumber, jt) Then
                                        For m = 1 To UBound(GGGSTA_IJ_TOP)
                                            If GGGSTA_IJ_TOP(m).Fugo = j_rebar And
                                               GGGSTA_IJ_TOP(m).Bkai <= jt And
                                               GGGSTA_IJ_TOP(m).Tkai >= jt Then
                                                no = 1
                                                ' GoTo leaves both the m loop and the h loop at
                                                ' once.
                                                GoTo NEXT_GGG
                                            End If
                                        Next m

                                        For m = 1 To UBound(GGGSTA_IJ_BOT)
                                            If GGGSTA_IJ_BOT(m).Fugo = j_rebar And
                                               GGGSTA_IJ_BOT(m).Bkai <= jt And
                                               GGGSTA_IJ_BOT(m).Tkai >= jt Then
                                                no = 1
                                                GoTo NEXT_GGG
                                            End If
                                        Next m
                                    End If
                                End If
                            Next h
' Reached both from a match and after the search runs out; no tells which.
NEXT_GGG:

                            If no = 1 Then
                                FLG_Cont = 1
                                gj1 = JobData.KeiNode(CCCHAI(i).BNodeID).HID
                                gj2 = JobData.KeiNode(CCCHAI(i).TNodeID).HID

                                '鉄筋径変化位置の上下主筋の上端設定
                                CCCHAI(i).AutoFlagB = 1
                                CCCHAI(i).AutoFlagT = 1

                                ' The copy takes every field of record i as it is now, including
                                ' its current top, with both AutoFlag values set to 1.
                                ReDim Preserve CCCHAI(UBound(CCCHAI) + 1)
                                CCCHAI(UBound(CCCHAI)) = New FileFormat.CCCHAIxStructure With {
                                    .Fugo = CCCHAI(i).Fugo,
                                    .GID = CCCHAI(i).GID,
                                    .TNodeID = CCCHAI(i).TNodeID,
                                    .BNodeID = CCCHAI(i).BNodeID,
                                    .X = CCCHAI(i).X,
                                    .Y = CCCHAI(i).Y,
                                    .Tkai = CCCHAI(i).Tkai,
                                    .Bkai = CCCHAI(i).Bkai,
                                    .ST = CCCHAI(i).ST,
                                    .YoriRC = CCCHAI(i).YoriRC,
                                    .AngleRC = CCCHAI(i).AngleRC,
                                    .OffsetRC = CCCHAI(i).OffsetRC,
                                    .Fks = CCCHAI(i).Fks,
                                    .Kbr = CCCHAI(i).Kbr,
                                    .Teichaku = CCCHAI(i).Teichaku,
                                    .AngleS = CCCHAI(i).AngleS,
                                    .Joint = CCCHAI(i).Joint,
                                    .Sigu = CCCHAI(i).Sigu,
                                    .FugoPos = CCCHAI(i).FugoPos,
                                    .GUID = CCCHAI(i).GUID,
                                    .AutoFlagT = 1,
                                    .AutoFlagB = 1
                                 }

                                ' The copy gets a fresh GID and a 32-character GUID with hyphens
                                ' removed, so it does not share identity with record i.
                                MaxGID = MaxGID + 1
                                Dim GUID1 As String = System.Guid.NewGuid.ToString.Replace("-", "")
                                CCCHAI(UBound(CCCHAI)).GID = MaxGID
                                CCCHAI(UBound(CCCHAI)).GUID = GUID1

                                ' Record i now ends at level jt and the copy starts there. The
                                ' offsets at the shared node are zeroed on both, while the outer
                                ' ends keep theirs.
                                CCCHAI(i).TNodeID = JikuTool.INDNODE(snumber, enumber, jt)
                                CCCHAI(UBound(CCCHAI)).BNodeID = JikuTool.INDNODE(snumber, enumber, jt)
                                CCCHAI(i).Tkai = jt
                                CCCHAI(UBound(CCCHAI)).Bkai = jt
                                CCCHAI(i).OffsetRC.TZ = 0
                                CCCHAI(UBound(CCCHAI)).OffsetRC.BZ = 0
                            End If
                        Next jt
                    End If
                End If
            End If
        Next i

        If FLG_Cont = 1 Then
            ' The whole array is written back, originals and appended copies together.
            err = newDB.WriteCCCHAI(CCCHAI, False)
            If err <> 0 Then
                ConvCommon.ConvLog.ErrorList.Add(newDB.GetErrorMsg(err))
            End If
        End If
    End Sub

    '===============================================================================
    '　梁の処理
    '===============================================================================
    Private Sub SetBeams()

        Dim nGirder As Integer
        Dim STBGirder(0) As FileFormat.GGGSTAxStructure
        STBGirder(0) = New FileFormat.GGGSTAxStructure

        Dim i As Integer
        Dim nRC As Integer = 0
        Dim nSRC As Integer = 0
        Dim nS As Integer = 0
        Dim no As Integer = 0
        Dim nMAX As Integer = 0

        ' The gauge starts at 0, and each section read advances it to no / nMAX * 100; with 3 RC
        ' sections and 1 S section it shows 25, 50, 75 and 100.
        BasicTool.GaugeProgress.GaugePercent(no, GaugeTitle(7))

        ' A missing list counts as zero, so nMAX is the total of the lists present.
        If STB.StbModel.StbSections.StbSecBeams_RC IsNot Nothing Then
            nMAX = STB.StbModel.StbSections.StbSecBeams_RC.Count
            nRC = STB.StbModel.StbSections.StbSecBeams_RC.Count
        End If
        If STB.StbModel.StbSections.StbSecBeams_SRC IsNot Nothing Then
            nMAX = nMAX + STB.StbModel.StbSections.StbSecBeams_SRC.Count
            nSRC = STB.StbModel.StbSections.StbSecBeams_SRC.Count
        End If
        If STB.StbModel.StbSections.StbSecBeams_S IsNot Nothing Then
            nMAX = nMAX + STB.StbModel.StbSections.StbSecBeams_S.Count
            nS = STB.StbModel.StbSections.StbSecBeams_S.Count
        End If

        ' ConvData.gGirPos is sized to the girder count and filled before the early exit below, so it is
        ' reset on every run even when no beam sections exist.
        If STB.StbModel.StbMembers.StbGirders Is Nothing Then
            ReDim ConvData.gGirPos(0)
        Else
            ReDim ConvData.gGirPos(STB.StbModel.StbMembers.StbGirders.Count)
            ConvData.gGirPos(0) = New ConvData.GirPosInfo
            For j As Integer = 1 To STB.StbModel.StbMembers.StbGirders.Count
                ConvData.gGirPos(j) = New ConvData.GirPosInfo
            Next
        End If

        ' Returning here also keeps the gauge from dividing by nMAX when it is zero.
        If nRC = 0 And nSRC = 0 And nS = 0 Then Exit Sub

        ' The log's current section record is replaced before each call, so it holds the section
        ' being read. The STB lists are zero-based, hence Item(i - 1) with a 1-based i. The third
        ' argument passes 1, 2 or 3 for RC, S or SRC.
        For i = 1 To nRC
            no = no + 1
            BasicTool.GaugeProgress.GaugePercent(no / nMAX * 100, GaugeTitle(7))

            ConvCommon.ConvLog.SecLog = New ConvCommon.ConvLog.SecLogStructure With {
                .SecID = STB.StbModel.StbSections.StbSecBeams_RC.Item(i - 1).id,
                .SecName = STB.StbModel.StbSections.StbSecBeams_RC.Item(i - 1).name,
                .SecFloor = STB.StbModel.StbSections.StbSecBeams_RC.Item(i - 1).floor,
                .SecBuzai = ""
            }

            Call xm(STBGirder, nGirder, 1, i)

        Next

        ' S sections are read before SRC, although nMAX adds them in the other order; the gauge
        ' only counts, so the order does not change it.
        For i = 1 To nS
            no = no + 1
            BasicTool.GaugeProgress.GaugePercent(no / nMAX * 100, GaugeTitle(7))
            ConvCommon.ConvLog.SecLog = New ConvCommon.ConvLog.SecLogStructure With {
                .SecID = STB.StbModel.StbSections.StbSecBeams_S.Item(i - 1).id,
                .SecName = STB.StbModel.StbSections.StbSecBeams_S.Item(i - 1).name,
                .SecFloor = STB.StbModel.StbSections.StbSecBeams_S.Item(i - 1).floor,
                .SecBuzai = ""
            }
            Call xl(STBGirder, nGirder, 2, i)
        Next

        For i = 1 To nSRC
            no = no + 1
            BasicTool.GaugeProgress.GaugePercent(no / nMAX * 100, GaugeTitle(7))
            ConvCommon.ConvLog.SecLog = New ConvCommon.ConvLog.SecLogStructure With {
                .SecID = STB.StbModel.StbSections.StbSecBeams_SRC.Item(i - 1).id,
                .SecName = STB.StbModel.StbSections.StbSecBeams_SRC.Item(i - 1).name,
                .SecFloor = STB.StbModel.StbSections.StbSecBeams_SRC.Item(i - 1).floor,
                .SecBuzai = ""
            }
            Call ReadBeamData14SRC(STBGirder, nGirder, 3, i)
        Next i

        ' nGirder is the count the section routines filled, and the array is trimmed to it. Slot 0
        ' stays a placeholder as in every array here.
        ReDim Preserve STBGirder(nGirder)
        ' Sorting comes before the section log and the split into tables, so each table keeps the
        ' sorted order.
        Call SortCCCSTA(STBGirder, 2)

        ConvCommon.ConvLog.AddSecLog(STBGirder)

        Dim cnt_ccc As Integer = 0
        Dim cnt_ggg As Integer = 0
        Dim cnt_ooo As Integer = 0
        Dim cnt_jjj As Integer = 0

        ' Each bucket is sized to the full count so it cannot overflow, then trimmed to its own
        ' count before writing.
        Dim CCCHAI(UBound(STBGirder)) As FileFormat.GGGSTAxStructure
        Dim GGGSTA(UBound(STBGirder)) As FileFormat.GGGSTAxStructure
        Dim OOOSTA(UBound(STBGirder)) As FileFormat.GGGSTAxStructure
        Dim JJJSTA(UBound(STBGirder)) As FileFormat.GGGSTAxStructure

        CCCHAI(0) = New FileFormat.GGGSTAxStructure
        GGGSTA(0) = New FileFormat.GGGSTAxStructure
        OOOSTA(0) = New FileFormat.GGGSTAxStructure
        JJJSTA(0) = New FileFormat.GGGSTAxStructure
        For k As Integer = 1 To UBound(STBGirder)

            ' An entry whose KIND is none of these four values goes into no table and is not
            ' written.
            Select Case STBGirder(k).KIND
                Case "COMMON"
                    cnt_ccc = cnt_ccc + 1
                    CCCHAI(cnt_ccc) = STBGirder(k)

                Case ""
                    cnt_ggg = cnt_ggg + 1
                    GGGSTA(cnt_ggg) = STBGirder(k)

                Case "OTHER"
                    cnt_ooo = cnt_ooo + 1
                    OOOSTA(cnt_ooo) = STBGirder(k)

                Case "DAMMY"
                    cnt_jjj = cnt_jjj + 1
                    JJJSTA(cnt_jjj) = STBGirder(k)
            End Select

        Next k

        BasicTool.GaugeProgress.GaugePercent(100, GaugeTitle(7))
        BasicTool.GaugeProgress.GaugePercent(100, "")

        Dim newDB As New DB(BasicTool.JobFile, "")
        Dim err As Integer = 0

        ' A failed write is logged and ends the method, so later tables and their menu flags,
        ' including 1330, are skipped.
        If cnt_ccc > 0 Then
            ReDim Preserve CCCHAI(cnt_ccc)
            err = newDB.WriteGGGSTA(1, CCCHAI, False)
            If err <> 0 Then
                ConvCommon.ConvLog.ErrorList.Add(newDB.GetErrorMsg(err))
                Exit Sub
            Else
                Call AddMENUONOFF(1333, 1)
            End If
        End If

        If cnt_ggg > 0 Then
            ReDim Preserve GGGSTA(cnt_ggg)
            err = newDB.WriteGGGSTA(2, GGGSTA, False)
            If err <> 0 Then
                ConvCommon.ConvLog.ErrorList.Add(newDB.GetErrorMsg(err))
                Exit Sub
            Else
                Call AddMENUONOFF(1334, 1)
            End If
        End If

        If cnt_ooo > 0 Then
            ReDim Preserve OOOSTA(cnt_ooo)
            err = newDB.WriteGGGSTA(3, OOOSTA, False)
            If err <> 0 Then
                ConvCommon.ConvLog.ErrorList.Add(newDB.GetErrorMsg(err))
                Exit Sub
            Else
                Call AddMENUONOFF(1331, 1)
            End If
        End If

        If cnt_jjj > 0 Then
            ReDim Preserve JJJSTA(cnt_jjj)
            err = newDB.WriteGGGSTA(4, JJJSTA, False)
            If err <> 0 Then
                ConvCommon.ConvLog.ErrorList.Add(newDB.GetErrorMsg(err))
                Exit Sub
            Else
                Call AddMENUONOFF(1332, 1)
            End If
        End If

        ' Reached only when every attempted write succeeded.
        If cnt_ccc > 0 Or cnt_ggg > 0 Or cnt_ooo > 0 Or cnt_jjj > 0 Then
            Call AddMENUONOFF(1330, 1)
        End If

    End Sub

End Module
