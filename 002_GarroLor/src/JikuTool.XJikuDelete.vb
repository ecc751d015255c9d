' Removes one X axis from a StockData working copy and renumbers everything that refers to X axes
' by index or by plane ID. XJikuDeleteData merges or drops spans, shifts axis names, vertical
' planes, nodes, rebar, cut-out ranges, tool lines, circular holes and the 3D view range, in that
' order, and reports progress through gauge slot 1. YJikuAdd works differently: it fills a fresh
' clone from the shared job data, lets YJikuAddData change it, copies it back and writes the
' result.
Partial Public Class JikuTool

    ''' <summary>
    ''' Deletes axis Xno in place on JobClone, where axes run 1 to Nspx+1 and span k lies between
    ''' axes k and k+1. When GaugeFlag is True, GaugeTxt and GaugePer must hold index 1, and index 2
    ''' too if NearPointCalcFlag is also True.
    ''' </summary>
    Public Shared Sub XJikuDeleteData(ByRef JobClone As JobData.StockData, ByVal Xno As Integer, Optional ByVal NearPointCalcFlag As Boolean = True, Optional ByVal GaugeFlag As Boolean = True, Optional ByRef GaugeTxt() As String = Nothing, Optional ByRef GaugePer() As Integer = Nothing)

        Dim cnt As Integer
        Dim i As Integer
        Dim VID As Integer
        Dim VID0 As Integer
        Dim VID2 As Integer
        Dim dVal As Double
        Dim dVal2 As Double
        ' GMax is 100, so the computed percent always equals GPos.
        Dim GPos As Integer = 0
        Dim GMax As Integer = 100

        ' All three IDs are taken while Nspx still holds the old count, because INXPLANE is
        ' given Nspx. Moving them below the decrement would resolve different planes.
        VID = JikuTool.INXPLANE(Xno, 1, JobClone.Nspx, JobClone.Nspy, JobClone.KEI001, JobClone.VerticalPlane)
        ' VID0 and VID2 are the planes at index 0 and at index Nspx+2 (old count); they choose
        ' which nodes and rebar move once the first or the last axis is gone.
        VID0 = JikuTool.INXPLANE(0, 1, JobClone.Nspx, JobClone.Nspy, JobClone.KEI001, JobClone.VerticalPlane)
        VID2 = JikuTool.INXPLANE(JobClone.Nspx + 2, 1, JobClone.Nspx, JobClone.Nspy, JobClone.KEI001, JobClone.VerticalPlane)
        '終端が削れれたら左端から一つオフセットする。埋め戻しも同様
        dVal = JobClone.SpanTX(1)
        ' Both widths are read before any span changes: the old first span, and the old last span
        ' Xspan(Nspx).
        dVal2 = JobClone.KEI002.Xspan(JobClone.Nspx)

        ' From here on Nspx is the new count, so a test of Xno = Nspx+2 means the old last axis.
        JobClone.Nspx = JobClone.Nspx - 1
        JobClone.KEI001.Xspan = JobClone.Nspx

        If GaugeFlag Then
            GPos = 5
            GaugePer(1) = CInt((GPos / GMax) * 100)
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If

        ' Example with old Nspx=3: deleting axis 2 sets Xspan(1)=old Xspan(1)+Xspan(2) and moves
        ' Xspan(3) to Xspan(2); deleting axis 1 shifts all spans down; deleting axis 4 matches no
        ' branch and only the ReDim below drops Xspan(3).
        If Xno = 1 Then
            '1番目が削れれたら2番目のスパンを1番目に移す
            For i = 1 To JobClone.Nspx
                JobClone.KEI002.Xspan(i) = JobClone.KEI002.Xspan(i + 1)
            Next
        ElseIf Xno < JobClone.Nspx + 2 Then
            '終端が削除されていないとき
            JobClone.KEI002.Xspan(Xno - 1) = JobClone.KEI002.Xspan(Xno) + JobClone.KEI002.Xspan(Xno - 1)
            '終端でないので後ろの座標を一つ前に移動する
            For i = Xno To JobClone.Nspx
                JobClone.KEI002.Xspan(i) = JobClone.KEI002.Xspan(i + 1)
            Next
        End If

        ' The ReDim drops the last slot, which the shifts above have either copied forward or
        ' leave as the span being removed; SpanTX is then rebuilt to match Xspan.
        ReDim Preserve JobClone.SpanTX(JobClone.Nspx)
        ReDim Preserve JobClone.KEI002.Xspan(JobClone.Nspx)
        For i = 1 To JobClone.Nspx
            JobClone.SpanTX(i) = JobClone.KEI002.Xspan(i)
        Next

        If GaugeFlag Then
            GPos = 10
            GaugePer(1) = CInt((GPos / GMax) * 100)
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If

        ' Names run to index Nspx+1, so the loop reads up to the old last name before the ReDim
        ' trims one slot.
        For i = Xno To JobClone.Nspx + 1
            JobClone.JikuName.Xname(i) = JobClone.JikuName.Xname(i + 1)
        Next
        ReDim Preserve JobClone.JikuName.Xname(JobClone.Nspx + 1)

        If GaugeFlag Then
            GPos = 15
            GaugePer(1) = CInt((GPos / GMax) * 100)
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If
        '縦通し-------------------------------------------------------------

        Dim VergCnt As Integer
        Dim VergID As Integer = 0

        ' Only entries whose Syu is 1 are renumbered or matched; other entries keep their Tno.
        VergCnt = UBound(JobClone.VerticalPlane, 1)
        For i = 1 To VergCnt
            If JobClone.VerticalPlane(i).Tno > Xno And JobClone.VerticalPlane(i).Syu = 1 Then '第xno軸より後ろの軸の場合
                JobClone.VerticalPlane(i).Tno = JobClone.VerticalPlane(i).Tno - 1
            ElseIf JobClone.VerticalPlane(i).Tno = Xno And JobClone.VerticalPlane(i).Syu = 1 Then
                VergID = i
            End If
        Next
        ' The matched entry is removed by copying each later entry one slot down; VergID holds the
        ' last match found if more than one matches.
        For cnt = VergID To VergCnt - 1
            JobClone.VerticalPlane(cnt).VID = JobClone.VerticalPlane(cnt + 1).VID
            JobClone.VerticalPlane(cnt).Tno = JobClone.VerticalPlane(cnt + 1).Tno
            JobClone.VerticalPlane(cnt).Syu = JobClone.VerticalPlane(cnt + 1).Syu
            JobClone.VerticalPlane(cnt).Tname = JobClone.VerticalPlane(cnt + 1).Tname
            JobClone.VerticalPlane(cnt).Kai1 = JobClone.VerticalPlane(cnt + 1).Kai1
            JobClone.VerticalPlane(cnt).Kai2 = JobClone.VerticalPlane(cnt + 1).Kai2
        Next

        ReDim Preserve JobClone.VerticalPlane(VergCnt - 1)

        If GaugeFlag Then
            GPos = 20
            GaugePer(1) = CInt((GPos / GMax) * 100)
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If

        'Node・KeijyouRen・KEI401・KEI402の内部ポインタを削除する
        Dim Cnt3 As Integer = 0
        Dim Gnum As Integer

        '全節点データから該当データを削除する
        Cnt3 = UBound(JobClone.KeiNode, 1)
        ' Removal pattern shared by the loops below: a match is overwritten by shifting the tail
        ' down, Cnt3 and cnt are both decremented so the record moved into slot cnt is tested
        ' next, and Gnum counts removals for the final ReDim.
        For cnt = 1 To Cnt3

            If GaugeFlag Then
                ' Progress here runs from 20 to 55.
                GPos = 20 + CInt((cnt / Cnt3) * 35)
                GaugePer(1) = CInt((GPos / GMax) * 100)
                BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
            End If

            If JobClone.KeiNode(cnt).VID1 = VID Then

                Gnum = Gnum + 1
                For i = cnt To Cnt3 - 1
                    JobClone.KeiNode(i).HID = JobClone.KeiNode(i + 1).HID
                    JobClone.KeiNode(i).VID1 = JobClone.KeiNode(i + 1).VID1
                    JobClone.KeiNode(i).VID2 = JobClone.KeiNode(i + 1).VID2
                    JobClone.KeiNode(i).PosiX = JobClone.KeiNode(i + 1).PosiX
                    JobClone.KeiNode(i).PosiY = JobClone.KeiNode(i + 1).PosiY
                    JobClone.KeiNode(i).PosiZ = JobClone.KeiNode(i + 1).PosiZ
                    JobClone.KeiNode(i).GroupID = JobClone.KeiNode(i + 1).GroupID

                Next

                Cnt3 = Cnt3 - 1
                cnt = cnt - 1
                ' A For bound is evaluated only once, so the loop would go on into the tail, which
                ' now holds copies of the last record; this exit fires only when that last record
                ' itself was just removed, so its copies are never counted again.
                If cnt >= Cnt3 Then Exit For

            End If
        Next
        ' MaxNID follows the new upper bound of KeiNode.
        ReDim Preserve JobClone.KeiNode(UBound(JobClone.KeiNode) - Gnum)
        JobClone.KEI001.MaxNID = UBound(JobClone.KeiNode)

        'スパンに合わせて全節点位置を移動する
        'Xno=1のスパンが削除されていれば、軸1以外の位置を一つオフセット
        'Xno=Nspx+2(終端要素)のスパンが削除されていれば、軸Nspx+1の位置を一つオフセット
        If Xno = 1 Then
            Cnt3 = UBound(JobClone.KeiNode, 1)
            For i = 1 To Cnt3
                ' With axis 1 gone, every node except those on plane VID0 moves left by the old
                ' first span width.
                If JobClone.KeiNode(i).VID1 <> VID0 Then JobClone.KeiNode(i).PosiX = JobClone.KeiNode(i).PosiX - dVal
            Next
        End If
        ' Old last axis removed: for example, old Nspx=3 and Xno=4; nodes on plane VID2 move left
        ' by the old Xspan(3).
        If Xno = JobClone.Nspx + 2 Then
            Cnt3 = UBound(JobClone.KeiNode, 1)
            For i = 1 To Cnt3
                If JobClone.KeiNode(i).VID1 = VID2 Then JobClone.KeiNode(i).PosiX = JobClone.KeiNode(i).PosiX - dVal2
            Next
        End If

        '全鉄筋データから該当データを削除する

        Gnum = 0
        Cnt3 = UBound(JobClone.KeiTori, 1)
        ' Same removal and exit rules as the node loop; progress runs from 55 to 90.
        For cnt = 1 To Cnt3

            If GaugeFlag Then
                GPos = 55 + CInt((cnt / Cnt3) * 35)
                GaugePer(1) = CInt((GPos / GMax) * 100)
                BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
            End If

            If JobClone.KeiTori(cnt).VID1 = VID Then
                Gnum = Gnum + 1

                For i = cnt To Cnt3 - 1
                    JobClone.KeiTori(i).HID = JobClone.KeiTori(i + 1).HID
                    JobClone.KeiTori(i).VID1 = JobClone.KeiTori(i + 1).VID1
                    JobClone.KeiTori(i).VID2 = JobClone.KeiTori(i + 1).VID2
                    JobClone.KeiTori(i).PosiX = JobClone.KeiTori(i + 1).PosiX
                    JobClone.KeiTori(i).PosiY = JobClone.KeiTori(i + 1).PosiY
                    JobClone.KeiTori(i).PosiZ = JobClone.KeiTori(i + 1).PosiZ
                    JobClone.KeiTori(i).GroupID = JobClone.KeiTori(i + 1).GroupID
                Next
                Cnt3 = Cnt3 - 1
                cnt = cnt - 1
                If cnt >= Cnt3 Then Exit For
            End If
        Next
        ReDim Preserve JobClone.KeiTori(UBound(JobClone.KeiTori) - Gnum)
        'スパンに合わせて全鉄筋位置を移動する
        'Xno=1のスパンが削除されていれば、軸1以外の位置を一つオフセット
        If Xno = 1 Then
            Cnt3 = UBound(JobClone.KeiTori, 1)
            For i = 1 To Cnt3
                ' Same offset rules as for nodes, now applied to the remaining rebar.
                If JobClone.KeiTori(i).VID1 <> VID0 Then JobClone.KeiTori(i).PosiX = JobClone.KeiTori(i).PosiX - dVal
            Next
        End If
        If Xno = JobClone.Nspx + 2 Then
            Cnt3 = UBound(JobClone.KeiTori, 1)
            For i = 1 To Cnt3
                If JobClone.KeiTori(i).VID1 = VID2 Then JobClone.KeiTori(i).PosiX = JobClone.KeiTori(i).PosiX - dVal2
            Next
        End If

        '切欠きデータ３D用(KEI401)を削除してポインタを前に移す

        Gnum = 0
        Cnt3 = UBound(JobClone.KEI401)
        For cnt = 1 To Cnt3

            ' Records lying only on Xno (Sx = Ex = Xno) are removed. A record starting at Xno and
            ' ending later gets Sx+1, and any other record with Ex >= Xno gets Ex-1; for example,
            ' Sx=1, Ex=4 with Xno=2 becomes Sx=1, Ex=3. This loop does not update the gauge.
            If JobClone.KEI401(cnt).Sx = Xno And JobClone.KEI401(cnt).Sx = JobClone.KEI401(cnt).Ex Then

                Gnum = Gnum + 1
                For i = cnt To Cnt3 - 1
                    JobClone.KEI401(i).Sx = JobClone.KEI401(i + 1).Sx
                    JobClone.KEI401(i).Ex = JobClone.KEI401(i + 1).Ex
                    JobClone.KEI401(i).Sy = JobClone.KEI401(i + 1).Sy
                    JobClone.KEI401(i).Ey = JobClone.KEI401(i + 1).Ey
                    JobClone.KEI401(i).Kai1 = JobClone.KEI401(i + 1).Kai1
                    JobClone.KEI401(i).Kai2 = JobClone.KEI401(i + 1).Kai2
                    JobClone.KEI401(i).X = JobClone.KEI401(i + 1).X
                    JobClone.KEI401(i).Y = JobClone.KEI401(i + 1).Y
                    JobClone.KEI401(i).Z = JobClone.KEI401(i + 1).Z
                    JobClone.KEI401(i).Flag = JobClone.KEI401(i + 1).Flag
                    JobClone.KEI401(i).ActiveFlag = JobClone.KEI401(i + 1).ActiveFlag
                Next
                Cnt3 = Cnt3 - 1
                cnt = cnt - 1
                If cnt >= Cnt3 Then Exit For
            ElseIf JobClone.KEI401(cnt).Sx = Xno Then
                JobClone.KEI401(cnt).Sx = JobClone.KEI401(cnt).Sx + 1
            ElseIf Xno <= JobClone.KEI401(cnt).Ex Then

                JobClone.KEI401(cnt).Ex = JobClone.KEI401(cnt).Ex - 1

            End If

        Next
        ReDim Preserve JobClone.KEI401(UBound(JobClone.KEI401) - Gnum)


        If GaugeFlag Then
            GPos = 95
            GaugePer(1) = CInt((GPos / GMax) * 100)
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If


        Gnum = 0
        Cnt3 = UBound(JobClone.KEI402)
        ' Same rules as KEI401, with the roles of i and cnt swapped.
        For i = 1 To Cnt3

            If JobClone.KEI402(i).Sx = Xno And JobClone.KEI402(i).Sx = JobClone.KEI402(i).Ex Then

                Gnum = Gnum + 1
                For cnt = i To Cnt3 - 1
                    JobClone.KEI402(cnt).Sx = JobClone.KEI402(cnt + 1).Sx
                    JobClone.KEI402(cnt).Ex = JobClone.KEI402(cnt + 1).Ex
                    JobClone.KEI402(cnt).Sy = JobClone.KEI402(cnt + 1).Sy
                    JobClone.KEI402(cnt).Ey = JobClone.KEI402(cnt + 1).Ey
                    JobClone.KEI402(cnt).Kai1 = JobClone.KEI402(cnt + 1).Kai1
                    JobClone.KEI402(cnt).Kai2 = JobClone.KEI402(cnt + 1).Kai2
                    JobClone.KEI402(cnt).X = JobClone.KEI402(cnt + 1).X
                    JobClone.KEI402(cnt).Y = JobClone.KEI402(cnt + 1).Y
                    JobClone.KEI402(cnt).Z = JobClone.KEI402(cnt + 1).Z
                    JobClone.KEI402(cnt).Flag = JobClone.KEI402(cnt + 1).Flag
                    JobClone.KEI402(cnt).ActiveFlag = JobClone.KEI402(cnt + 1).ActiveFlag
                Next
                Cnt3 = Cnt3 - 1
                i = i - 1
                If i >= Cnt3 Then Exit For
            ElseIf JobClone.KEI402(i).Sx = Xno Then
                JobClone.KEI402(i).Sx = JobClone.KEI402(i).Sx + 1
            ElseIf Xno <= JobClone.KEI402(i).Ex Then

                JobClone.KEI402(i).Ex = JobClone.KEI402(i).Ex - 1

            End If
        Next
        ReDim Preserve JobClone.KEI402(UBound(JobClone.KEI402) - Gnum)

        If GaugeFlag Then
            GPos = 100
            GaugePer(1) = CInt((GPos / GMax) * 100)
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If

        '-------------------------------------------------------------------------------------
        '建込み・撤去ラインの整理
        Cnt3 = UBound(JobClone.KeiToolLine)
        For cnt = 1 To Cnt3
            ' Only lines with XYZ = 2 change. With Frm1=2 and Frm2=5, Xno=3 gives Frm2=4, while
            ' Xno=1 gives Frm1=1 and Frm2=4.
            If JobClone.KeiToolLine(cnt).XYZ = 2 Then
                If Xno <= JobClone.KeiToolLine(cnt).Frm1 Then
                    JobClone.KeiToolLine(cnt).Frm1 -= 1
                    JobClone.KeiToolLine(cnt).Frm2 -= 1
                ElseIf Xno > JobClone.KeiToolLine(cnt).Frm1 And Xno <= JobClone.KeiToolLine(cnt).Frm2 Then
                    JobClone.KeiToolLine(cnt).Frm2 -= 1
                End If
            End If
        Next
        '-------------------------------------------------------------------------------------
        '円孔データの整理
        If JobClone.KeiEnko IsNot Nothing AndAlso UBound(JobClone.KeiEnko) <> 0 Then
            Cnt3 = UBound(JobClone.KeiEnko)
            For i = 1 To Cnt3
                If VID = JobClone.KeiEnko(i).VID Then
                    For cnt = i To Cnt3 - 1

                        JobClone.KeiEnko(cnt).ActiveFlag = JobClone.KeiEnko(cnt + 1).ActiveFlag
                        JobClone.KeiEnko(cnt).Kai1 = JobClone.KeiEnko(cnt + 1).Kai1
                        JobClone.KeiEnko(cnt).Kai2 = JobClone.KeiEnko(cnt + 1).Kai2
                        JobClone.KeiEnko(cnt).VID = JobClone.KeiEnko(cnt + 1).VID
                        JobClone.KeiEnko(cnt).CX = JobClone.KeiEnko(cnt + 1).CX
                        JobClone.KeiEnko(cnt).CY = JobClone.KeiEnko(cnt + 1).CY
                        JobClone.KeiEnko(cnt).R = JobClone.KeiEnko(cnt + 1).R
                        JobClone.KeiEnko(cnt).SAngle = JobClone.KeiEnko(cnt + 1).SAngle
                        JobClone.KeiEnko(cnt).EAngle = JobClone.KeiEnko(cnt + 1).EAngle

                    Next
                    Cnt3 = Cnt3 - 1
                    i = i - 1
                    If i >= Cnt3 Then Exit For
                End If
            Next
            ' Cnt3 already counts the removals, so it serves as the new upper bound.
            ReDim Preserve JobClone.KeiEnko(Cnt3)
        End If

        ' Same range rule as the tool lines: at or before ViewXs both ends move down, and inside
        ' the range only ViewXe moves.
        If Xno <= JobClone.View3DSetting.ViewXs Then
            JobClone.View3DSetting.ViewXs -= 1
            JobClone.View3DSetting.ViewXe -= 1
        ElseIf Xno > JobClone.View3DSetting.ViewXs And Xno <= JobClone.View3DSetting.ViewXe Then
            JobClone.View3DSetting.ViewXe -= 1
        End If


        '各種断面・展開図の横通し再定義--------------------------
        Call DeleteFaceMembers(JobClone, VID, 1)

        If GaugeFlag Then
            GaugePer(1) = 100
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If


        ' CalcNearPoint gets the gauge arrays with slot 2, even when GaugeFlag is False.
        If NearPointCalcFlag Then
            Call CalcNearPoint(True, JobClone.KeiNode, GaugeTxt, GaugePer, 2)
            If GaugeFlag Then
                GaugePer(2) = 100
                BasicTool.GaugeProgress.GaugePercent(GaugePer(2), GaugeTxt(2))
            End If
        End If


    End Sub


    ''' <summary>
    ''' Adds a Y axis at Yno offset by OffsetY and commits the change to the shared job data; does
    ''' nothing if the shared KeiNode has no entries past index 0.
    ''' </summary>
    Public Shared Sub YJikuAdd(ByVal Yno As Integer, ByVal OffsetY As Double, Optional ByVal NewName As String = Nothing, Optional ByVal GaugeFlag As Boolean = True, Optional ByVal IOjob As String = "")

        If UBound(JobData.KeiNode) < 1 Then Exit Sub
        '　ジョブ名が指定された時に，変更する
        If IOjob <> "" Then
            ' selectedJob is replaced only for a non-empty IOjob, so "" keeps the current job.
            selectedJob = IOjob
        End If

        ' Indexes 1 and 2 hold the two gauge bars that the Data routine and its near-point step
        ' report to.
        Dim Gtxt(2) As String

        Gtxt(1) = My.Resources.繰り返し
        Gtxt(2) = My.Resources.節点位置補正

        Dim GPer(2) As Integer

        GPer(1) = 0
        GPer(2) = 0

        If GaugeFlag Then
            Call BasicTool.GaugeProgress.GaugeShow(Gtxt, Nothing)
            Call BasicTool.GaugeProgress.GaugePercent(GPer(1), Gtxt(1))
        End If

        ' All edits go to this clone, which CopyJobData fills first, so the shared data stays as
        ' it was until CopyToJobData runs.
        Dim JobClone As New JobData.StockData

        '作業用クローン用配列の初期化
        Call CopyJobData(JobClone)


        ' True requests the near-point recalculation, which reports through slot 2.
        Call JikuTool.YJikuAddData(JobClone, Yno, OffsetY, NewName, True, GaugeFlag, Gtxt, GPer)
        '-------------------------------------------------------------
        'JikuStockコピー
        JobClone.CopyToJobData()

        ' WRITEJIKUTOOL is called only after the clone has been copied back.
        Call WRITEJIKUTOOL()

        If GaugeFlag Then
            Call BasicTool.GaugeProgress.GaugeClose()
        End If


    End Sub


End Class
