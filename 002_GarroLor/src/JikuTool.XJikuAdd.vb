' Inserts or removes an X axis in the job's grid data. XJikuAddData works on a StockData passed by
' reference: it increases the span count, splits or extends the span array, shifts the axis names,
' renumbers the X planes and appends a new plane, then copies every node and KeiTori entry on the
' reference axis onto the new plane. After that it widens or shifts the axis-index ranges held by
' openings, tool lines, section settings and the 3D view, and moves the gauge at fixed
' percentages. XJikuDelete follows a clone, edit, copy-back order: it clones JobData, runs
' XJikuDeleteData on the clone, copies the result back and then calls WRITEJIKUTOOL.
Option Strict Off
Option Explicit On

Imports SBIM.JobData
Imports SBIMtool.ToolShape
Imports SBIMtool.ToolKairyou

Partial Public Class JikuTool

    '### 10_基本機能/10_データ操作(基本)/10_軸データ操作/JikuAdd.txt
    Public Shared Sub XJikuAddData(ByRef JobClone As JobData.StockData,
                            ByVal Xno As Integer, ByVal OffsetX As Double,
                            Optional ByVal NewName As String = Nothing,
                            Optional ByVal NearPointCalcFlag As Boolean = True,
                            Optional ByVal GaugeFlag As Boolean = True, Optional ByRef GaugeTxt As String() = Nothing, Optional ByRef GaugePer As Integer() = Nothing)
        '
        '軸データ操作 (X軸 追加 Xno自体は移動）
        '
        Dim Ns As Integer
        Dim NXSpan As Integer
        Dim HID1 As Integer
        Dim HID2 As Integer
        Dim GaugeAll As Integer
        Dim GaugeNow As Integer
        ' GaugeAll is 100, so GaugePer(1) ends up equal to GaugeNow. When GaugeFlag is True,
        ' GaugeTxt and GaugePer must be arrays that reach index 1, and index 2 as well when
        ' NearPointCalcFlag is set, because the code indexes them directly.
        GaugeAll = 100
        GaugeNow = 0
        '
        JobClone.Nspx = JobClone.Nspx + 1
        ' Nspx is raised before anything else. KEI001.Xspan mirrors it, so Xs, which is derived
        ' from KEI001.Xspan further down, is already the new X axis count.
        JobClone.KEI001.Xspan = JobClone.Nspx
        ' NXSpan is the position that the original axis Xno holds after renumbering. It stays Xno
        ' when the new axis goes after it (OffsetX positive) and becomes Xno+1 when the new axis
        ' goes before it (OffsetX negative). A zero OffsetX keeps Xno.
        NXSpan = Xno
        If OffsetX < 0 Then NXSpan = Xno + 1
        If OffsetX > 0 Then
            ' These are looked up before the planes are renumbered, so HID1 and HID2 are, in the
            ' old numbering, the axes on each side of where the new one goes. They are passed to
            ' CrossAtPosition.
            HID1 = INXPLANE(Xno, 1, JobClone.Nspx, JobClone.Nspy, JobClone.KEI001, JobClone.VerticalPlane)
            HID2 = INXPLANE(Xno + 1, 1, JobClone.Nspx, JobClone.Nspy, JobClone.KEI001, JobClone.VerticalPlane)
        Else
            HID1 = INXPLANE(Xno - 1, 1, JobClone.Nspx, JobClone.Nspy, JobClone.KEI001, JobClone.VerticalPlane)
            HID2 = INXPLANE(Xno, 1, JobClone.Nspx, JobClone.Nspy, JobClone.KEI001, JobClone.VerticalPlane)
        End If

        If GaugeFlag = True Then
            GaugeNow = 5
            GaugePer(1) = GaugeNow / GaugeAll * 100
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If

        '軸データ追加
        '軸スパン数
        ReDim Preserve JobClone.SpanTX(JobClone.Nspx)
        ReDim Preserve JobClone.KEI002.Xspan(JobClone.Nspx)
        ' Xspan(i) is the span between axes i and i+1. Example: spans [6000,5000], Xno=1,
        ' OffsetX=2000 gives Nspx 3, Xspan(3)=5000, Xspan(2)=6000-2000=4000 and Xspan(1)=2000, so
        ' the result is [2000,4000,5000].
        If OffsetX > 0 Then
            For Ns = JobClone.Nspx To Xno + 2 Step -1
                JobClone.KEI002.Xspan(Ns) = JobClone.KEI002.Xspan(Ns - 1)
            Next
            ' Nspx already holds the new count, so equality means Xno was the last axis. In that
            ' case the new span of length OffsetX is appended beyond it and no span is shortened.
            If Xno = JobClone.Nspx Then
                JobClone.KEI002.Xspan(Xno) = OffsetX
            Else
                JobClone.KEI002.Xspan(Xno + 1) = JobClone.KEI002.Xspan(Xno) - OffsetX
                JobClone.KEI002.Xspan(Xno) = OffsetX
            End If
        Else
            ' Example: spans [6000,5000], Xno=2, OffsetX=-1500 gives Xspan(3)=5000,
            ' Xspan(1)=6000-1500=4500 and Xspan(2)=1500. The new axis sits 1500 before the old
            ' axis 2.
            For Ns = JobClone.Nspx To Xno + 1 Step -1
                JobClone.KEI002.Xspan(Ns) = JobClone.KEI002.Xspan(Ns - 1)
            Next
            ' With Xno=1 the new span is added in front of the first axis, so no existing span is
            ' reduced.
            If Xno = 1 Then
                JobClone.KEI002.Xspan(Xno) = Math.Abs(OffsetX)
            Else
                JobClone.KEI002.Xspan(Xno - 1) = JobClone.KEI002.Xspan(Xno - 1) - Math.Abs(OffsetX)
                JobClone.KEI002.Xspan(Xno) = Math.Abs(OffsetX)
            End If
        End If
        For Ns = 1 To JobClone.Nspx
            JobClone.SpanTX(Ns) = JobClone.KEI002.Xspan(Ns)
        Next

        If GaugeFlag = True Then
            GaugeNow = 10
            GaugePer(1) = GaugeNow / GaugeAll * 100
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If

        '軸名追加 (安全のため確認: 複数タイミングの呼び出しの場合を配慮してNewNameにてチェックする)
        ReDim Preserve JobClone.JikuName.Xname(JobClone.Nspx + 1)
        ' The body only runs at Ns=Xno, so it performs a single shift. Ns2 is the new axis's
        ' index, the same as NVS below. NewName is ByVal, so a generated default is reused for the
        ' new plane's Tname.
        For Ns = 1 To JobClone.Nspx + 1
            If Ns = Xno Then
                Dim Ns2 As Integer
                If OffsetX > 0 Then Ns2 = Xno + 1 Else Ns2 = Xno
                For Ns3 = JobClone.Nspx + 1 To Ns2 + 1 Step -1
                    JobClone.JikuName.Xname(Ns3) = JobClone.JikuName.Xname(Ns3 - 1)
                Next
                If NewName Is Nothing Then NewName = branerexDanmen.Ksoden.jxe & CStr(Ns2 - 1) & branerexDanmen.Ksoden.jxz
                JobClone.JikuName.Xname(Ns2) = NewName
                Exit For
            End If
        Next

        If GaugeFlag = True Then
            GaugeNow = 15
            GaugePer(1) = GaugeNow / GaugeAll * 100
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If

        '断面定義
        Dim NV As Integer
        Dim NVS As Integer
        Dim Nvi As Integer
        ' NV is the plane count before growth. The new plane copies Kai1/Kai2 from entry NV, the
        ' last existing plane.
        NV = UBound(JobClone.VerticalPlane)
        ReDim Preserve JobClone.VerticalPlane(NV + 1)
        NVS = Xno   '挿入開始TNo
        If OffsetX > 0 Then NVS = Xno + 1
        ' Only X planes (Syu=1) at or after the insertion point move back one place. Y planes keep
        ' their numbers, and so do the -1 and -2 Tno values whenever NVS is positive.
        For Nvi = 1 To NV
            If (JobClone.VerticalPlane(Nvi).Tno >= NVS And _
                JobClone.VerticalPlane(Nvi).Syu = 1) Then
                JobClone.VerticalPlane(Nvi).Tno = JobClone.VerticalPlane(Nvi).Tno + 1 '後部移動
            End If
        Next

        JobClone.VerticalPlane(NV + 1) = New FileFormat.VerticalPlanexStructure With {
            .VID = JobClone.KEI001.MaxVID + 1,
            .Tno = NVS,
            .Syu = 1,
            .Tname = NewName,
            .Kai1 = JobClone.VerticalPlane(NV).Kai1,
            .Kai2 = JobClone.VerticalPlane(NV).Kai2
        }

        ' The new plane took MaxVID+1, so the counter is raised to match.
        JobClone.KEI001.MaxVID = JobClone.KEI001.MaxVID + 1

        If GaugeFlag = True Then
            GaugeNow = 20
            GaugePer(1) = GaugeNow / GaugeAll * 100
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If

        'ノード、鉄筋の現存データからVIDを探す

        Dim NTno As Integer
        Dim Xs As Integer
        Dim Ys As Integer
        Dim Kaisuu As Integer
        Dim VIDX() As Integer   'ノード配列で使用するベクトルスパン位置
        Dim VIDY() As Integer   'ノード配列で使用するベクトルスパン位置

        ' Xs and Ys are axis counts. VIDX and VIDY map a plane position to its VID, storing Tno -1
        ' at index 0 and Tno -2 at index Xs+1 or Ys+1, which is why they are sized count+1.
        Xs = JobClone.KEI001.Xspan + 1
        Ys = JobClone.KEI001.Yspan + 1
        Kaisuu = JobClone.KEI001.Zkai1 + JobClone.KEI001.Zkai2 + JobClone.KEI001.Zkai3 + 1

        ReDim VIDX(Xs + 1)
        ReDim VIDY(Ys + 1)
        For Nvi = 1 To UBound(JobClone.VerticalPlane)
            If JobClone.VerticalPlane(Nvi).Syu = 1 Then
                NTno = JobClone.VerticalPlane(Nvi).Tno
                If NTno = -1 Then
                    NTno = 0
                ElseIf NTno = -2 Then
                    NTno = Xs + 1
                End If
                VIDX(NTno) = JobClone.VerticalPlane(Nvi).VID
            ElseIf JobClone.VerticalPlane(Nvi).Syu = 2 Then
                NTno = JobClone.VerticalPlane(Nvi).Tno
                If NTno = -1 Then
                    NTno = 0
                ElseIf NTno = -2 Then
                    NTno = Ys + 1
                End If
                VIDY(NTno) = JobClone.VerticalPlane(Nvi).VID
            End If
        Next
        '同じ高さのノード追加
        Dim w_XVID As Integer
        Dim w_XVID2 As Integer
        Dim Nnd As Integer
        Dim Ks As Integer
        Dim NewX As Double
        Dim NewY As Double
        ' These lookups run after renumbering. w_XVID is the plane at NXSpan, the original axis,
        ' and w_XVID2 is the plane at NVS, the new one.
        w_XVID = INXPLANE(NXSpan, 1, JobClone.Nspx, JobClone.Nspy, JobClone.KEI001, JobClone.VerticalPlane)
        w_XVID2 = INXPLANE(NVS, 1, JobClone.Nspx, JobClone.Nspy, JobClone.KEI001, JobClone.VerticalPlane)
        Ks = 0
        ' NV is read before the loop, so nodes appended inside it are not revisited. Each node
        ' whose VID1 is the original axis gets exactly one copy.
        NV = UBound(JobClone.KeiNode)
        For Nnd = 1 To NV

            If GaugeFlag = True Then
                ' The progress moves from 20 to 60 in proportion to Nnd/NV. Example: NV=200 and
                ' Nnd=100 give 40. When NV is 0 the loop body, and its division, never runs.
                GaugeNow = 20 + CInt(Nnd / NV * 40)
                GaugePer(1) = GaugeNow / GaugeAll * 100
                BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
            End If

            If JobClone.KeiNode(Nnd).VID1 = w_XVID Then
                ' CrossAtPosition receives the node's HID and VID2, HID1, HID2 and the target x
                ' PosiX+OffsetX, and fills NewX/NewY. A negative return falls back to a plain x
                ' shift with PosiY unchanged.
                If CrossAtPosition(JobClone.KeiNode(Nnd).HID, HID1, HID2, JobClone.KeiNode(Nnd).VID2,
                                    JobClone.KeiNode(Nnd).PosiX + OffsetX, 1, NewX, NewY,
                                    JobClone.KeiNode) < 0 Then
                    NewX = JobClone.KeiNode(Nnd).PosiX + OffsetX
                    NewY = JobClone.KeiNode(Nnd).PosiY
                End If
                Ks = Ks + 1
                ' The array grows one slot per copy. Each copy gets the next MaxNID and keeps HID,
                ' VID2 and PosiZ.
                ReDim Preserve JobClone.KeiNode(NV + Ks)
                JobClone.KeiNode(NV + Ks) = New FileFormat.KEINODExStructure With {
                    .ID = JobClone.KEI001.MaxNID + 1,
                    .HID = JobClone.KeiNode(Nnd).HID,
                    .VID1 = w_XVID2,
                    .VID2 = JobClone.KeiNode(Nnd).VID2,
                    .PosiX = NewX,
                    .PosiY = NewY,
                    .PosiZ = JobClone.KeiNode(Nnd).PosiZ
                }
                JobClone.KEI001.MaxNID = JobClone.KEI001.MaxNID + 1
            End If
        Next
        ' When the new axis goes before axis 1, every node except those on plane VIDX(0) moves
        ' right by |OffsetX|, new copies included. Example: with axis 1 at x=0 and OffsetX=-2000,
        ' the copy made at -2000 ends at 0 and the old nodes end at 2000, matching Xspan(1)=2000.
        If Xno = 1 And OffsetX < 0 Then
            For Nnd = 1 To UBound(JobClone.KeiNode)
                If JobClone.KeiNode(Nnd).VID1 <> VIDX(0) Then
                    JobClone.KeiNode(Nnd).PosiX = JobClone.KeiNode(Nnd).PosiX - OffsetX
                End If
            Next
        End If
        ' Xs-1 is the old axis count, so this case is a new axis after the old last axis. Only
        ' nodes on plane VIDX(Xs+1), stored from Tno -2, move by +OffsetX.
        If Xno = Xs - 1 And OffsetX > 0 Then
            For Nnd = 1 To UBound(JobClone.KeiNode)
                If JobClone.KeiNode(Nnd).VID1 = VIDX(Xs + 1) Then
                    JobClone.KeiNode(Nnd).PosiX = JobClone.KeiNode(Nnd).PosiX + OffsetX '最後の軸
                End If
            Next
        End If

        '同じ高さの鉄筋追加
        Ks = 0
        NV = UBound(JobClone.KeiTori)
        For Nnd = 1 To NV

            If GaugeFlag = True Then
                GaugeNow = 60 + CInt(Nnd / NV * 40)
                GaugePer(1) = GaugeNow / GaugeAll * 100
                BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
            End If

            ' KeiTori is copied by the same rule. The new entry's ID is read from KeiNode at the
            ' same index as the new KeiTori slot, and MaxNID is left unchanged.
            If JobClone.KeiTori(Nnd).VID1 = w_XVID Then
                If CrossAtPosition(JobClone.KeiTori(Nnd).HID, HID1, HID2, JobClone.KeiTori(Nnd).VID2,
                                    JobClone.KeiTori(Nnd).PosiX + OffsetX, 1, NewX, NewY,
                                    JobClone.KeiTori) < 0 Then
                    NewX = JobClone.KeiTori(Nnd).PosiX + OffsetX
                    NewY = JobClone.KeiTori(Nnd).PosiY
                End If
                Ks = Ks + 1
                ReDim Preserve JobClone.KeiTori(NV + Ks)
                JobClone.KeiTori(NV + Ks) = New FileFormat.KEINODExStructure With {
                    .ID = JobClone.KeiNode(NV + Ks).ID,
                    .HID = JobClone.KeiTori(Nnd).HID,
                    .VID1 = w_XVID2,
                    .VID2 = JobClone.KeiTori(Nnd).VID2,
                    .PosiX = NewX,
                    .PosiY = NewY,
                    .PosiZ = JobClone.KeiTori(Nnd).PosiZ
                }
            End If
        Next
        ' The same edge shifts as for nodes apply to KeiTori.
        If Xno = 1 And OffsetX < 0 Then
            For Nnd = 1 To UBound(JobClone.KeiTori)
                If JobClone.KeiTori(Nnd).VID1 <> VIDX(0) Then
                    JobClone.KeiTori(Nnd).PosiX = JobClone.KeiTori(Nnd).PosiX - OffsetX
                End If
            Next
        End If
        If Xno = Xs - 1 And OffsetX > 0 Then
            For Nnd = 1 To UBound(JobClone.KeiTori)
                If JobClone.KeiTori(Nnd).VID1 = VIDX(Xs + 1) Then
                    JobClone.KeiTori(Nnd).PosiX = JobClone.KeiTori(Nnd).PosiX + OffsetX '最後の軸
                End If
            Next
        End If

        '開口高さの変更追加
        Dim ND As Integer
        NV = UBound(JobClone.KEI401)
        For ND = 1 To NV
            ' Sx..Ex is an axis-index range. A range lying wholly after the insertion shifts; a
            ' range the new axis falls inside widens. Example: Sx=2, Ex=4 becomes 2..5 for Xno=3,
            ' 3..5 for Xno=1, and stays 2..4 for Xno=4 with positive OffsetX.
            If Xno < JobClone.KEI401(ND).Sx Or (Xno = JobClone.KEI401(ND).Sx And OffsetX < 0) Then
                JobClone.KEI401(ND).Sx += 1
                JobClone.KEI401(ND).Ex += 1
            ElseIf (Xno = JobClone.KEI401(ND).Sx And OffsetX > 0) Or
                (Xno = JobClone.KEI401(ND).Ex And OffsetX < 0) Or
                (Xno > JobClone.KEI401(ND).Sx And Xno < JobClone.KEI401(ND).Ex) Then
                JobClone.KEI401(ND).Ex += 1
            End If
        Next

        '開口補強筋の変更追加
        NV = UBound(JobClone.KEI402)
        For ND = 1 To NV
            ' Opening reinforcement ranges follow the same shift-or-widen rule as KEI401.
            If Xno < JobClone.KEI402(ND).Sx Or (Xno = JobClone.KEI402(ND).Sx And OffsetX < 0) Then
                JobClone.KEI402(ND).Sx += 1
                JobClone.KEI402(ND).Ex += 1
            ElseIf (Xno = JobClone.KEI402(ND).Sx And OffsetX > 0) Or
                (Xno = JobClone.KEI402(ND).Ex And OffsetX < 0) Or
                (Xno > JobClone.KEI402(ND).Sx And Xno < JobClone.KEI402(ND).Ex) Then
                JobClone.KEI402(ND).Ex += 1
            End If
        Next

        If GaugeFlag = True Then
            GaugeNow = 95
            GaugePer(1) = GaugeNow / GaugeAll * 100
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If

        '(0906-04)配置矩形の変更追加
        NV = UBound(JobClone.KeiToolLine)
        For ND = 1 To NV
            ' (0920-12)s内で座標系を指定されていない場合の不具合の修正
            If JobClone.KeiToolLine(ND).XYZ = 2 Then
                If Xno < JobClone.KeiToolLine(ND).Frm1 Or (Xno = JobClone.KeiToolLine(ND).Frm1 And OffsetX < 0) Then
                    JobClone.KeiToolLine(ND).Frm1 += 1
                    JobClone.KeiToolLine(ND).Frm2 += 1
                ElseIf (Xno = JobClone.KeiToolLine(ND).Frm1 And OffsetX > 0) Or
                    (Xno = JobClone.KeiToolLine(ND).Frm2 And OffsetX < 0) Or
                    (Xno > JobClone.KeiToolLine(ND).Frm1 And Xno < JobClone.KeiToolLine(ND).Frm2) Then
                    JobClone.KeiToolLine(ND).Frm2 += 1
                End If
            End If
        Next

        '(0928-01)主構造の断面定義設定の追加
        NV = UBound(JobClone.SCSIGD)
        For ND = 1 To NV
            ' SCSIGD holds one axis index, so it only shifts, by the same test used for a range
            ' start, and is never widened.
            If Xno < JobClone.SCSIGD(ND).X Or (Xno = JobClone.SCSIGD(ND).X And OffsetX < 0) Then
                JobClone.SCSIGD(ND).X += 1
            End If
        Next

        '1012 add
        'View3d:X始終点
        If Xno < JobClone.View3DSetting.ViewXs Or (Xno = JobClone.View3DSetting.ViewXs And OffsetX < 0) Then
            JobClone.View3DSetting.ViewXs += 1
            JobClone.View3DSetting.ViewXe += 1
        ElseIf (Xno = JobClone.View3DSetting.ViewXs And OffsetX > 0) Or
               (Xno = JobClone.View3DSetting.ViewXe And OffsetX < 0) Or
               (Xno > JobClone.View3DSetting.ViewXs And Xno < JobClone.View3DSetting.ViewXe) Then
            JobClone.View3DSetting.ViewXe += 1
        End If

        If GaugeFlag = True Then
            GaugePer(1) = 100
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If

        If NearPointCalcFlag Then
            '節点、鉄筋の統合
            Call CalcNearPoint(True, JobClone.KeiNode, GaugeTxt, GaugePer, 2)

            If GaugeFlag = True Then
                GaugePer(2) = 100
                BasicTool.GaugeProgress.GaugePercent(GaugePer(2), GaugeTxt(2))
            End If
        End If
    End Sub
    Public Shared Sub XJikuDelete(ByVal Xno As Integer, Optional ByVal GaugeFlag As Boolean = True, Optional ByVal IOjob As String = "")
        '
        'X軸方向の軸データを削除する
        '
        Dim GaugeTxt(2) As String
        Dim GaugePer(2) As Integer

        '
        If UBound(JobData.KeiNode) < 1 Then Exit Sub
        '　ジョブ名が指定された時に，変更する
        If IOjob <> "" Then
            ' selectedJob is changed before the clone is made and is not restored afterwards.
            selectedJob = IOjob
        End If
        ' These two labels drive the two gauge bars. The same arrays are handed to
        ' XJikuDeleteData.
        GaugeTxt(1) = branerexPMenu.Ksosys.ccr
        GaugeTxt(2) = branerexPMenu.Ksosys.ccl

        GaugePer(1) = 0
        GaugePer(2) = 0
        If GaugeFlag = True Then
            ' GaugeShow must come before the first GaugePercent. The matching GaugeClose at the
            ' end also runs only when GaugeFlag is set.
            BasicTool.GaugeProgress.GaugeShow(GaugeTxt, Nothing) 'Gauge表示
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If

        Dim JobClone As JobData.StockData
        JobClone = New JobData.StockData()
        CopyJobData(JobClone) 'JobDataのcloneを作成

        ' Deletion runs on the clone. JobData is only overwritten after XJikuDeleteData returns,
        ' and WRITEJIKUTOOL then saves the copied data.
        XJikuDeleteData(JobClone, Xno, True, GaugeFlag, GaugeTxt, GaugePer)

        JobClone.CopyToJobData 'cloneをJobDataにコピー
        WRITEJIKUTOOL() 'set VID SCOL ToolKei へ
        ' The gauge is closed only after the data has been copied back and written, so it stays
        ' visible for the whole operation.
        If GaugeFlag Then BasicTool.GaugeProgress.GaugeClose() 'Gauge閉じる

    End Sub
End Class
