' Inserts a new Y grid line next to line Yno, at a signed distance OffsetY, into a StockData
' clone, or deletes one by working on a copy of the global job data and writing it back.
' YJikuAddData does its work in a fixed order: span count, span lengths, line names, vertical
' planes, VID lookup tables, duplicated nodes and KeiTori entries, then the Y index ranges in the
' key tables and the 3D view. The node step needs the planes to be renumbered first, and it needs
' MinInnY/MaxInnY from before that renumbering. Progress goes to a shared gauge through
' GaugePer(1) and, for the near-point pass, GaugePer(2).
Partial Public Class JikuTool

    ''' <summary>
    ''' A positive OffsetY places the new line after Yno and a negative one places it before.
    ''' GaugeTxt and GaugePer are read at indices 1 and 2 whenever GaugeFlag is True, so callers
    ''' must then pass arrays of at least that size.
    ''' </summary>
    Public Shared Sub YJikuAddData(ByRef JobClone As JobData.StockData, ByVal Yno As Integer, ByVal OffsetY As Double, Optional ByVal NewName As String = Nothing,
            Optional ByVal NearPointCalcFlag As Boolean = True, Optional ByVal GaugeFlag As Boolean = True, Optional ByRef GaugeTxt() As String = Nothing, Optional ByRef GaugePer() As Integer = Nothing)

        Dim BaseInnY As Integer, MinInnY As Integer, MaxInnY As Integer
        Dim Temp As Integer, Temp2 As Integer
        Dim AddTno As Integer
        Dim StartInnY As Integer, EndInnY As Integer, AddY As Integer
        Dim GomiX As Double, GomiY As Double
        Dim GaugeNow As Integer = 0
        ' GaugeNow already runs on a 0 to 100 scale, so each GaugePer(1) below works out to
        ' GaugeNow itself. For example, (20 / 100) * 100 = 20.
        Dim GaugeMaxCount As Integer = 100
        ' Nspy is raised first because the ReDims, span loops and INXPLANE calls below all work with
        ' the new count.
        JobClone.Nspy = JobClone.Nspy + 1
        ' KEI001.Yspan mirrors Nspy, so Ycount later becomes the new line count, which is Nspy +
        ' 1.
        JobClone.KEI001.Yspan = JobClone.Nspy
        BaseInnY = Yno
        ' BaseInnY is the number the existing line Yno will have after renumbering. A line
        ' inserted before Yno pushes it up to Yno + 1.
        If OffsetY < 0.0 Then
            BaseInnY = Yno + 1
        End If
        ' These bounding lines are looked up before VerticalPlane is renumbered, so they refer to
        ' the original lines on each side of the gap that the new line splits.
        If OffsetY > 0.0 Then
            MinInnY = INXPLANE(Yno, 1, JobClone.Nspx, JobClone.Nspy, JobClone.KEI001, JobClone.VerticalPlane)
            MaxInnY = INXPLANE(Yno + 1, 1, JobClone.Nspx, JobClone.Nspy, JobClone.KEI001, JobClone.VerticalPlane)
        Else
            MinInnY = INXPLANE(Yno - 1, 1, JobClone.Nspx, JobClone.Nspy, JobClone.KEI001, JobClone.VerticalPlane)
            MaxInnY = INXPLANE(Yno, 1, JobClone.Nspx, JobClone.Nspy, JobClone.KEI001, JobClone.VerticalPlane)
        End If

        If GaugeFlag = True Then
            GaugeNow = 5
            GaugePer(1) = (GaugeNow / GaugeMaxCount) * 100
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If

        'XY軸通りのオフセット分追加
        ReDim Preserve JobClone.SpanTY(JobClone.Nspy)
        ReDim Preserve JobClone.KEI002.Yspan(JobClone.Nspy)
        ' This splits one span in two. With Yno=2, span 2 = 6000 and OffsetY=2000, spans after 2
        ' shift up one, span 2 becomes 2000 and span 3 becomes 4000.
        If OffsetY > 0.0 Then
            For Temp = JobClone.Nspy To Yno + 2 Step -1
                JobClone.KEI002.Yspan(Temp) = JobClone.KEI002.Yspan(Temp - 1)
            Next
            ' When Yno equals the raised count, there is no following span to reduce, and only the
            ' new span length is written.
            If Yno = JobClone.Nspy Then
                JobClone.KEI002.Yspan(Yno) = OffsetY
            Else
                JobClone.KEI002.Yspan(Yno + 1) = JobClone.KEI002.Yspan(Yno) - OffsetY
                JobClone.KEI002.Yspan(Yno) = OffsetY
            End If
        Else
            ' The negative case takes the length from the span before Yno. With Yno=3, span 2 =
            ' 6000 and OffsetY=-2000, old span 3 moves to 4, span 2 becomes 4000 and span 3
            ' becomes 2000.
            For Temp = JobClone.Nspy To Yno + 1 Step -1
                JobClone.KEI002.Yspan(Temp) = JobClone.KEI002.Yspan(Temp - 1)
            Next
            If Yno = 1 Then
                JobClone.KEI002.Yspan(Yno) = Math.Abs(OffsetY)
            Else
                JobClone.KEI002.Yspan(Yno - 1) = JobClone.KEI002.Yspan(Yno - 1) - Math.Abs(OffsetY)
                JobClone.KEI002.Yspan(Yno) = Math.Abs(OffsetY)
            End If
        End If
        ' SpanTY is rebuilt as a full copy of the updated KEI002.Yspan so that both arrays stay
        ' identical.
        For Temp = 1 To JobClone.Nspy
            JobClone.SpanTY(Temp) = JobClone.KEI002.Yspan(Temp)
        Next Temp
        If GaugeFlag = True Then
            GaugeNow = 10
            GaugePer(1) = (GaugeNow / GaugeMaxCount) * 100
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If
        '名称を追加
        ReDim Preserve JobClone.JikuName.Yname(JobClone.Nspy + 1)
        ' Names run from 1 to Nspy + 1, one per line. The loop only acts when Temp reaches Yno, so
        ' nothing is inserted if Yno is outside that range.
        For Temp = 1 To JobClone.Nspy + 1
            If Temp = Yno Then
                If OffsetY > 0.0 Then
                    StartInnY = Yno + 1
                Else
                    StartInnY = Yno
                End If
                ' The shift runs from the top down so that no name is overwritten before it has
                ' been copied up.
                For Temp2 = JobClone.Nspy + 1 To StartInnY + 1 Step -1
                    JobClone.JikuName.Yname(Temp2) = JobClone.JikuName.Yname(Temp2 - 1)
                Next Temp2
                ' NewName is filled here before the plane step, so the new plane's Tname gets the
                ' same default. The default wraps StartInnY - 1 in two localized strings.
                If NewName Is Nothing Then NewName = LTT.GetText("StaticText28") & CStr(StartInnY - 1) & LTT.GetText("StaticText29")
                JobClone.JikuName.Yname(StartInnY) = NewName
                Exit For
            End If
        Next Temp
        If GaugeFlag = True Then
            GaugeNow = 15
            GaugePer(1) = (GaugeNow / GaugeMaxCount) * 100
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If
        Dim VCount As Integer = UBound(JobClone.VerticalPlane)
        '通り芯をひとつ追加
        ReDim Preserve JobClone.VerticalPlane(VCount + 1)
        ' AddTno is the new line's number: Yno + 1 after Yno, or Yno when the line goes before it
        ' and takes Yno's place.
        AddTno = Yno '追加XY番号の調整
        If OffsetY > 0.0 Then
            AddTno = Yno + 1
        End If
        ' Only Y planes (Syu = 2) at or beyond the insertion point move up one. Negative Tno
        ' markers are never at or above AddTno, so they stay unchanged.
        For Temp2 = 1 To VCount
            If JobClone.VerticalPlane(Temp2).Tno >= AddTno And JobClone.VerticalPlane(Temp2).Syu = 2 Then
                JobClone.VerticalPlane(Temp2).Tno = JobClone.VerticalPlane(Temp2).Tno + 1
            End If
        Next
        JobClone.VerticalPlane(VCount + 1) = New FileFormat.VerticalPlanexStructure()
        ' The new plane's VID is MaxVID + 1, and MaxVID is raised afterwards, so VIDs stay unique
        ' as long as MaxVID is kept current.
        JobClone.VerticalPlane(VCount + 1).VID = JobClone.KEI001.MaxVID + 1
        JobClone.VerticalPlane(VCount + 1).Tno = AddTno
        JobClone.VerticalPlane(VCount + 1).Syu = 2
        JobClone.VerticalPlane(VCount + 1).Tname = NewName
        ' Kai1 and Kai2 are copied from whatever plane was last in the array before the resize.
        JobClone.VerticalPlane(VCount + 1).Kai1 = JobClone.VerticalPlane(VCount).Kai1
        JobClone.VerticalPlane(VCount + 1).Kai2 = JobClone.VerticalPlane(VCount).Kai2
        JobClone.KEI001.MaxVID = JobClone.KEI001.MaxVID + 1

        If GaugeFlag = True Then
            GaugeNow = 20
            GaugePer(1) = (GaugeNow / GaugeMaxCount) * 100
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If
        Dim Xcount As Integer = JobClone.KEI001.Xspan + 1
        Dim Ycount As Integer = JobClone.KEI001.Yspan + 1
        ' Zcount is calculated here but nothing below reads it.
        Dim Zcount As Integer = JobClone.KEI001.Zkai1 + JobClone.KEI001.Zkai2 + JobClone.KEI001.Zkai3 + 1

        ' KeiKai (X planes) and KeiVID (Y planes) map a line number to its plane VID. Tno -1 goes
        ' to slot 0 and Tno -2 goes to slot count + 1.
        Dim KeiKai(Xcount + 1) As Integer
        Dim KeiVID(Ycount + 1) As Integer
        '内部Ｘ－X座標kakikomi
        For Temp = 1 To UBound(JobClone.VerticalPlane)
            If JobClone.VerticalPlane(Temp).Syu = 1 Then
                Temp2 = JobClone.VerticalPlane(Temp).Tno
                If Temp2 = -1 Then
                    Temp2 = 0
                ElseIf Temp2 = -2 Then
                    Temp2 = Xcount + 1
                End If
                KeiKai(Temp2) = JobClone.VerticalPlane(Temp).VID
            ElseIf JobClone.VerticalPlane(Temp).Syu = 2 Then
                Temp2 = JobClone.VerticalPlane(Temp).Tno
                If Temp2 = -1 Then
                    Temp2 = 0
                ElseIf Temp2 = -2 Then
                    Temp2 = Ycount + 1
                End If
                KeiVID(Temp2) = JobClone.VerticalPlane(Temp).VID
            End If
        Next Temp
        ' StartInnY is the value INXPLANE gives for the existing line and EndInnY the value for
        ' the new line. Node and KeiTori VID2 values are matched against StartInnY and written
        ' with EndInnY.
        StartInnY = INXPLANE(BaseInnY, 2, JobClone.Nspx, JobClone.Nspy, JobClone.KEI001, JobClone.VerticalPlane)
        EndInnY = INXPLANE(AddTno, 2, JobClone.Nspx, JobClone.Nspy, JobClone.KEI001, JobClone.VerticalPlane)
        AddY = 0

        'ノード作成

        VCount = UBound(JobClone.KeiNode)
        ' VCount is captured before the loop, so appended nodes are never scanned again. This step
        ' moves the gauge from 20 to 60.
        For Temp = 1 To VCount
            If GaugeFlag = True Then
                GaugeNow = 20 + CInt((Temp / VCount) * 40)
                GaugePer(1) = (GaugeNow / GaugeMaxCount) * 100
                BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
            End If
            '追加するY列のノードを探してくる
            If JobClone.KeiNode(Temp).VID2 = StartInnY Then
                ' When CrossAtPosition returns a negative value, the node is copied straight across
                ' by OffsetY. Otherwise the coordinates it returns are used.
                Temp2 = JobClone.KeiNode(Temp).HID
                'XYの交点座標を得る
                If CrossAtPosition(Temp2, MinInnY, MaxInnY, JobClone.KeiNode(Temp).VID2, JobClone.KeiNode(Temp).PosiY + OffsetY, 2,
                    GomiX, GomiY, JobClone.KeiNode) < 0 Then
                    GomiY = JobClone.KeiNode(Temp).PosiY + OffsetY
                    GomiX = JobClone.KeiNode(Temp).PosiX
                End If
                ' AddY counts the copies made so far, so each new node lands at index VCount +
                ' AddY.
                AddY = AddY + 1
                ReDim Preserve JobClone.KeiNode(VCount + AddY)
                JobClone.KeiNode(VCount + AddY) = New FileFormat.KEINODExStructure()
                ' Each copy takes the next MaxNID, which keeps node IDs unique.
                JobClone.KeiNode(VCount + AddY).ID = JobClone.KEI001.MaxNID + 1
                JobClone.KeiNode(VCount + AddY).HID = JobClone.KeiNode(Temp).HID
                JobClone.KeiNode(VCount + AddY).VID1 = JobClone.KeiNode(Temp).VID1
                JobClone.KeiNode(VCount + AddY).VID2 = EndInnY
                JobClone.KeiNode(VCount + AddY).PosiX = GomiX
                JobClone.KeiNode(VCount + AddY).PosiY = GomiY
                JobClone.KeiNode(VCount + AddY).PosiZ = JobClone.KeiNode(Temp).PosiZ
                JobClone.KEI001.MaxNID = JobClone.KEI001.MaxNID + 1
            End If
        Next Temp
        If Yno = 1 And OffsetY < 0.0 Then
            For Temp = 1 To UBound(JobClone.KeiNode)
                If JobClone.KeiNode(Temp).VID2 <> KeiVID(0) Then
                    '追加通り芯が裏面でなければ
                    JobClone.KeiNode(Temp).PosiY = JobClone.KeiNode(Temp).PosiY - OffsetY
                End If
            Next Temp
        End If
        ' Ycount - 1 is the old last line number. When the line is added after it, only nodes on
        ' the plane stored in slot Ycount + 1 move by OffsetY.
        If Yno = Ycount - 1 And OffsetY > 0.0 Then
            For Temp = 1 To UBound(JobClone.KeiNode)
                If JobClone.KeiNode(Temp).VID2 = KeiVID(Ycount + 1) Then
                    '追加通り芯が裏面であれば
                    JobClone.KeiNode(Temp).PosiY = JobClone.KeiNode(Temp).PosiY + OffsetY
                End If
            Next Temp
        End If
        AddY = 0

        'トリの追加
        VCount = UBound(JobClone.KeiTori)
        ' This follows the node step but on KeiTori, moving the gauge from 60 to 100. No MaxNID is
        ' consumed here.
        For Temp = 1 To VCount
            If GaugeFlag = True Then
                GaugeNow = 60 + CInt((Temp / VCount) * 40)
                GaugePer(1) = (GaugeNow / GaugeMaxCount) * 100
                BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
            End If
            '追加するY列のノードを探してくる
            If JobClone.KeiTori(Temp).VID2 = StartInnY Then
                Temp2 = JobClone.KeiTori(Temp).HID
                'XYの交点座標を得る
                If CrossAtPosition(Temp2, MinInnY, MaxInnY, JobClone.KeiTori(Temp).VID2, JobClone.KeiTori(Temp).PosiY + OffsetY, 2,
                    GomiX, GomiY, JobClone.KeiTori) < 0 Then
                    GomiY = JobClone.KeiTori(Temp).PosiY + OffsetY
                    GomiX = JobClone.KeiTori(Temp).PosiX
                End If
                AddY = AddY + 1
                ReDim Preserve JobClone.KeiTori(VCount + AddY)
                JobClone.KeiTori(VCount + AddY) = New FileFormat.KEINODExStructure()
                JobClone.KeiTori(VCount + AddY).ID = JobClone.KeiNode(VCount + AddY).ID
                JobClone.KeiTori(VCount + AddY).HID = JobClone.KeiTori(Temp).HID
                JobClone.KeiTori(VCount + AddY).VID1 = JobClone.KeiTori(Temp).VID1
                JobClone.KeiTori(VCount + AddY).VID2 = EndInnY
                JobClone.KeiTori(VCount + AddY).PosiX = GomiX
                JobClone.KeiTori(VCount + AddY).PosiY = GomiY
                JobClone.KeiTori(VCount + AddY).PosiZ = JobClone.KeiTori(Temp).PosiZ
            End If
        Next Temp
        If Yno = 1 And OffsetY < 0.0 Then
            For Temp = 1 To UBound(JobClone.KeiTori)
                If JobClone.KeiTori(Temp).VID2 <> KeiVID(0) Then
                    '追加通り芯が裏面でなければ
                    JobClone.KeiTori(Temp).PosiY = JobClone.KeiTori(Temp).PosiY - OffsetY
                End If
            Next Temp
        End If
        If Yno = Ycount - 1 And OffsetY > 0.0 Then
            For Temp = 1 To UBound(JobClone.KeiTori)
                If JobClone.KeiTori(Temp).VID2 = KeiVID(Ycount + 1) Then
                    '追加通り芯が裏面であれば
                    JobClone.KeiTori(Temp).PosiY = JobClone.KeiTori(Temp).PosiY + OffsetY
                End If
            Next Temp
        End If
        'キーテーブル２第4種柱の修正
        For Temp = 1 To UBound(JobClone.KEI401)
            ' And binds tighter than Or in VB, so the ElseIf reads as "start with positive offset,
            ' or end with negative offset, or strictly inside". A range starting past the
            ' insertion point shifts as a whole, and a range spanning it grows by one. For
            ' example, Sy=2, Ey=4, Yno=3 gives Ey=5, while Yno=2 with a negative offset gives
            ' Sy=3, Ey=5.
            If Yno < JobClone.KEI401(Temp).Sy Or (Yno = JobClone.KEI401(Temp).Sy And OffsetY < 0.0) Then
                JobClone.KEI401(Temp).Sy += 1
                JobClone.KEI401(Temp).Ey += 1
            ElseIf Yno = JobClone.KEI401(Temp).Sy And OffsetY > 0.0 Or Yno = JobClone.KEI401(Temp).Ey And OffsetY < 0.0 Or (Yno > JobClone.KEI401(Temp).Sy And Yno < JobClone.KEI401(Temp).Ey) Then
                JobClone.KEI401(Temp).Ey += 1
            End If
        Next Temp

        'キーテーブル２第4種梁の修正
        For Temp = 1 To UBound(JobClone.KEI402)
            ' Beam ranges follow the same shift-or-extend rule as the column ranges above.
            If Yno < JobClone.KEI402(Temp).Sy Or (Yno = JobClone.KEI402(Temp).Sy And OffsetY < 0.0) Then
                JobClone.KEI402(Temp).Sy += 1
                JobClone.KEI402(Temp).Ey += 1
            ElseIf Yno = JobClone.KEI402(Temp).Sy And OffsetY > 0.0 Or Yno = JobClone.KEI402(Temp).Ey And OffsetY < 0.0 Or (Yno > JobClone.KEI402(Temp).Sy And Yno < JobClone.KEI402(Temp).Ey) Then
                JobClone.KEI402(Temp).Ey += 1
            End If
        Next Temp

        'キーテーブル２追加線の修正
        If GaugeFlag = True Then
            GaugeNow = 95
            GaugePer(1) = (GaugeNow / GaugeMaxCount) * 100
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If
        ' Only lines with XYZ = 1 have Frm1/Frm2 read as Y indices. Other lines are left as they
        ' are.
        For Temp = 1 To UBound(JobClone.KeiToolLine)
            If JobClone.KeiToolLine(Temp).XYZ = 1 Then
                If Yno < JobClone.KeiToolLine(Temp).Frm1 Or (Yno = JobClone.KeiToolLine(Temp).Frm1 And OffsetY < 0.0) Then
                    JobClone.KeiToolLine(Temp).Frm1 += 1
                    JobClone.KeiToolLine(Temp).Frm2 += 1
                ElseIf Yno = JobClone.KeiToolLine(Temp).Frm1 And OffsetY > 0.0 Or (Yno = JobClone.KeiToolLine(Temp).Frm2 And OffsetY < 0.0) Or (Yno > JobClone.KeiToolLine(Temp).Frm1 And Yno < JobClone.KeiToolLine(Temp).Frm2) Then
                    JobClone.KeiToolLine(Temp).Frm2 += 1
                End If
            End If
        Next Temp

        'キーテーブル２　積載荷重 7
        For Temp = 1 To UBound(JobClone.SCSIGD)
            ' SCSIGD holds a single Y index, so it is only shifted and never extended.
            If Yno < JobClone.SCSIGD(Temp).Y Or (Yno = JobClone.SCSIGD(Temp).Y And OffsetY < 0.0) Then
                JobClone.SCSIGD(Temp).Y += 1
            End If
        Next Temp
        '3Ｄパース用表示データの変更
        If Yno < JobClone.View3DSetting.ViewYs Or (Yno = JobClone.View3DSetting.ViewYs And OffsetY < 0.0) Then
            JobClone.View3DSetting.ViewYs += 1
            JobClone.View3DSetting.ViewYe += 1
        ElseIf Yno = JobClone.View3DSetting.ViewYs And OffsetY > 0.0 Or Yno = JobClone.View3DSetting.ViewYe And OffsetY < 0.0 Or (Yno > JobClone.View3DSetting.ViewYs And Yno < JobClone.View3DSetting.ViewYe) Then
            JobClone.View3DSetting.ViewYe += 1
        End If
        If GaugeFlag = True Then
            GaugePer(1) = 100
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If
        ' The near-point pass reports on gauge slot 2. This is why slot 2 is set to 100 only when
        ' the pass runs.
        If NearPointCalcFlag Then
            Call CalcNearPoint(True, JobClone.KeiNode, GaugeTxt, GaugePer, 2)

            If GaugeFlag Then
                GaugePer(2) = 100
                BasicTool.GaugeProgress.GaugePercent(GaugePer(2), GaugeTxt(2))
            End If
        End If

    End Sub

    ''' <summary>
    ''' If IOjob is not empty, selectedJob is set before any data is read. The gauge is shown and
    ''' closed here, around the delete.
    ''' </summary>
    Public Shared Sub YJikuDelete(ByVal Yno As Integer, Optional ByVal GaugeFlag As Boolean = True, Optional IOjob As String = "")
        ' The delete does nothing when the global KeiNode array has no element past index 0.
        If UBound(JobData.KeiNode) < 1 Then Exit Sub
        '　ジョブ名が指定された時に，変更する
        If IOjob <> "" Then
            selectedJob = IOjob
        End If
        ' Both gauge arrays are declared with an upper bound of 2 and used from index 1. Slot 1
        ' covers building the data and slot 2 covers drawing.
        Dim GaugeTxt(2) As String, GaugePer(2) As Integer
        GaugeTxt(1) = LTT.GetText("StaticText231") 'データ配列作成中・・・
        GaugeTxt(2) = LTT.GetText("StaticText186") '画面描画中・・・

        GaugePer(1) = 0
        GaugePer(2) = 0
        If GaugeFlag = True Then
            BasicTool.GaugeProgress.GaugeShow(GaugeTxt, Nothing)
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If
        ' Edits are made on a clone filled by CopyJobData and copied back with CopyToJobData only
        ' after YJikuDeleteData returns.
        Dim mJobData As New JobData.StockData
        Call CopyJobData(mJobData)

        YJikuDeleteData(mJobData, Yno, True, GaugeFlag, GaugeTxt, GaugePer)
        mJobData.CopyToJobData()

        ' WRITEJIKUTOOL runs after the copy-back, so it sees the updated global data.
        Call WRITEJIKUTOOL()
        If GaugeFlag = True Then
            BasicTool.GaugeProgress.GaugeClose()
        End If

    End Sub
End Class
