' Removes one Z axis line, given by its number Zno, from the job's stock data and renumbers
' everything that refers to Z lines. Plane ids and end span lengths are read under the old
' numbering first. Then Nspz and the Zkai1..Zkai3 counts drop by one and the spans are merged or
' trimmed. Each array keyed by a Z line or plane id is then compacted in place: later entries
' shift left and ReDim Preserve trims the tail by the number removed. Ranges that cover Zno
' shrink, and helper routines finish with the old plane id and the old id table.
Imports BasicTool
Imports SBIMtool

Partial Public Class JikuTool
    ''' <summary>
    ''' The arrays are used from index 1. When GaugeFlag is True, GaugePer and GaugeTxt must be
    ''' passed with at least index 1, and also index 2 if NearPointCalcFlag is True. The optional
    ''' defaults leave them Nothing.
    ''' </summary>
    Public Shared Sub ZJikuDeleteData(ByRef JobClone As JobData.StockData, ByVal Zno As Integer, Optional ByVal NearPointCalcFlag As Boolean = True, Optional ByVal GaugeFlag As Boolean = True, Optional ByRef GaugeTxt() As String = Nothing, Optional ByRef GaugePer() As Integer = Nothing)
        Dim na As Integer
        Dim nb As Integer
        Dim nc As Integer
        Dim nd As Integer
        Dim ne As Integer '削除数
        Dim nh As Integer '水平面番号
        Dim ZZStart As Double
        Dim ZZEnd As Double
        Dim X2 As Integer 'x座標数
        Dim Y2 As Integer 'Y座標数
        Dim NZ2 As Integer 'Z座標数
        Dim ZX11() As Integer
        Dim N111 As Integer
        Dim GaugeVal As Integer = 0
        Dim GaugeVal100 As Integer = 100
        ' All three lookups use Nspz before it is decremented. nb is later matched against node
        ' and tori HID values to find what sits on the deleted line, so it must come from the old
        ' numbering.
        nb = INZPLANE(Zno, 1, JobClone.Nspz, JobClone.KEI001, JobClone.HorizontalPlane)
        nc = INZPLANE(0, 1, JobClone.Nspz, JobClone.KEI001, JobClone.HorizontalPlane)
        nd = INZPLANE(JobClone.Nspz + 2, 1, JobClone.Nspz, JobClone.KEI001, JobClone.HorizontalPlane)

        ' The first and last span lengths are kept before Zspan is shifted. They are subtracted
        ' from node Z positions when the first or last line is the one removed.
        ZZStart = JobClone.KEI002.Zspan(1)
        ZZEnd = JobClone.KEI002.Zspan(JobClone.Nspz)
        X2 = JobClone.KEI001.Xspan + 1
        Y2 = JobClone.KEI001.Yspan + 1
        ' NZ2 is taken from the counts before they change, so ZX11 has room for slot NZ2 + 1, used
        ' for Zno -2.
        NZ2 = JobClone.KEI001.Zkai1 + JobClone.KEI001.Zkai2 + JobClone.KEI001.Zkai3 + 1
        ReDim ZX11(NZ2 + 1)
        ' ZX11 maps each Syu = 1 plane's Zno to its HID under the old numbering, with Zno -1 going
        ' to slot 0 and -2 to slot NZ2 + 1. DeleteFaceMembers gets it at the end, so it must be built
        ' before HorizontalPlane is renumbered.
        For m = 1 To UBound(JobClone.HorizontalPlane) Step 1
            If JobClone.HorizontalPlane(m).Syu = 1 Then
                N111 = JobClone.HorizontalPlane(m).Zno
                If N111 = -1 Then
                    N111 = 0
                ElseIf N111 = -2 Then
                    N111 = NZ2 + 1
                End If
                ZX11(N111) = JobClone.HorizontalPlane(m).HID
            End If
        Next m
        '軸ライン番号-1
        JobClone.Nspz = JobClone.Nspz - 1
        ' After the decrement, Nspz + 2 equals the old Nspz + 1, which is the last line. For
        ' example, with 4 old spans (5 lines), deleting Zno 5 takes this branch.
        If Zno = JobClone.Nspz + 2 Then
            If Zno <= JobClone.KEI001.Zkai1 + 1 Then
                If JobClone.KEI001.Zkai1 > 0 Then
                    JobClone.KEI001.Zkai1 = JobClone.KEI001.Zkai1 - 1
                Else
                    JobClone.KEI001.Zkai2 = JobClone.KEI001.Zkai2 - 1
                End If
            ElseIf Zno <= JobClone.KEI001.Zkai1 + JobClone.KEI001.Zkai2 + 1 Then
                JobClone.KEI001.Zkai2 = JobClone.KEI001.Zkai2 - 1
            Else
                JobClone.KEI001.Zkai3 = JobClone.KEI001.Zkai3 - 1
            End If
        Else
            ' For lines other than the last, the comparisons are strict. With Zkai1 = 2, Zno 3 is
            ' not less than 3, so it falls to the Zkai2 test.
            If Zno < JobClone.KEI001.Zkai1 + 1 Then
                JobClone.KEI001.Zkai1 = JobClone.KEI001.Zkai1 - 1
            ElseIf Zno < JobClone.KEI001.Zkai1 + JobClone.KEI001.Zkai2 + 1 Then
                JobClone.KEI001.Zkai2 = JobClone.KEI001.Zkai2 - 1
            Else
                If JobClone.KEI001.Zkai3 > 0 Then
                    JobClone.KEI001.Zkai3 = JobClone.KEI001.Zkai3 - 1
                Else
                    JobClone.KEI001.Zkai2 = JobClone.KEI001.Zkai2 + 1
                End If
            End If
        End If
        ' Because the divisor is 100, GaugePer(1) ends up equal to GaugeVal, so 5 gives 5 percent.
        If GaugeFlag = True Then
            GaugeVal = 5
            GaugePer(1) = CInt(((GaugeVal / GaugeVal100) * 100))
            GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If

        'ＱＺＳＥＴ（Ｑの値をつめる）
        If Zno = 1 Then
            For i = 1 To JobClone.Nspz Step 1
                JobClone.KEI002.Zspan(i) = JobClone.KEI002.Zspan(i + 1)
            Next i
        ElseIf Zno < JobClone.Nspz + 2 Then
            ' An inner line joins its two neighbouring spans into slot Zno - 1. With spans 3000,
            ' 4000, 5000 and Zno 2, slot 1 becomes 7000, then slot 2 takes 5000.
            JobClone.KEI002.Zspan(Zno - 1) = JobClone.KEI002.Zspan(Zno) + JobClone.KEI002.Zspan(Zno - 1)
            For i = Zno To JobClone.Nspz Step 1
                JobClone.KEI002.Zspan(i) = JobClone.KEI002.Zspan(i + 1)
            Next
        End If
        ' For the last line nothing is shifted, and this ReDim alone drops the final span. SpanTZ
        ' is then rebuilt as a copy of the trimmed Zspan.
        ReDim Preserve JobClone.SpanTZ(JobClone.Nspz)
        ReDim Preserve JobClone.KEI002.Zspan(JobClone.Nspz)
        For i = 1 To JobClone.Nspz Step 1
            JobClone.SpanTZ(i) = JobClone.KEI002.Zspan(i)
        Next i
        If GaugeFlag = True Then
            GaugeVal = 10
            GaugePer(1) = CInt(((GaugeVal / GaugeVal100) * 100))
            GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If
        '名称
        For i = Zno To JobClone.Nspz + 1 Step 1
            JobClone.JikuName.Zname(i) = JobClone.JikuName.Zname(i + 1)
        Next
        ReDim Preserve JobClone.JikuName.Zname(JobClone.Nspz + 1)
        If GaugeFlag = True Then
            GaugeVal = 15
            GaugePer(1) = CInt(((GaugeVal / GaugeVal100) * 100))
            GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If

        na = UBound(JobClone.VerticalPlane)
        ne = 0
        ' A vertical plane is removed only when both Kai1 and Kai2 equal Zno. A plane whose range
        ' covers Zno only loses one from Kai2.
        For i = 1 To na Step 1
            If JobClone.VerticalPlane(i).Kai1 = JobClone.VerticalPlane(i).Kai2 And JobClone.VerticalPlane(i).Kai1 = Zno Then
                ne = ne + 1
                For j = i To na - 1 Step 1
                    JobClone.VerticalPlane(j).Tno = JobClone.VerticalPlane(j + 1).Tno
                    JobClone.VerticalPlane(j).Tname = JobClone.VerticalPlane(j + 1).Tname
                    JobClone.VerticalPlane(j).Syu = JobClone.VerticalPlane(j + 1).Syu
                    JobClone.VerticalPlane(j).VID = JobClone.VerticalPlane(j + 1).VID
                    JobClone.VerticalPlane(j).Kai1 = JobClone.VerticalPlane(j + 1).Kai1
                    JobClone.VerticalPlane(j).Kai2 = JobClone.VerticalPlane(j + 1).Kai2
                Next j
                na = na - 1
                ' Stepping i back re-checks the entry that slid into slot i. The For limit is read
                ' once at loop start, so only the Exit For ends the scan early once i reaches the
                ' shrunk count.
                i = i - 1
                If i >= na Then Exit For
            ElseIf JobClone.VerticalPlane(i).Kai1 <= Zno And Zno <= JobClone.VerticalPlane(i).Kai2 Then
                JobClone.VerticalPlane(i).Kai2 = JobClone.VerticalPlane(i).Kai2 - 1
            End If
        Next i
        ' ne counts the removals, so the tail entries left over from the shifts are cut off here.
        ReDim Preserve JobClone.VerticalPlane(UBound(JobClone.VerticalPlane) - ne)
        If GaugeFlag = True Then
            GaugeVal = 20
            GaugePer(1) = CInt(((GaugeVal / GaugeVal100) * 100))
            GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If
        na = UBound(JobClone.HorizontalPlane)
        ' Planes after Zno are renumbered down by one. nh records the slot of the plane on the
        ' deleted line, ready for the shift below.
        For i = 1 To na Step 1
            If JobClone.HorizontalPlane(i).Zno = Zno Then
                nh = i
            ElseIf JobClone.HorizontalPlane(i).Zno > Zno Then
                JobClone.HorizontalPlane(i).Zno = JobClone.HorizontalPlane(i).Zno - 1
            End If
        Next i
        ' The shift starts at nh and the ReDim removes exactly one slot, which expects exactly one
        ' plane to match Zno.
        For i = nh To na - 1 Step 1
            JobClone.HorizontalPlane(i).Zno = JobClone.HorizontalPlane(i + 1).Zno
            JobClone.HorizontalPlane(i).Syu = JobClone.HorizontalPlane(i + 1).Syu
            JobClone.HorizontalPlane(i).HID = JobClone.HorizontalPlane(i + 1).HID
            JobClone.HorizontalPlane(i).Zname = JobClone.HorizontalPlane(i + 1).Zname
            JobClone.HorizontalPlane(i).ConnectHID = JobClone.HorizontalPlane(i + 1).ConnectHID
        Next i
        ReDim Preserve JobClone.HorizontalPlane(na - 1)
        If GaugeFlag = True Then
            GaugeVal = 25
            GaugePer(1) = CInt(((GaugeVal / GaugeVal100) * 100))
            GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If
        ne = 0
        na = UBound(JobClone.KeiNode)

        ' Nodes on the removed plane nb are compacted out the same way as the vertical planes. The
        ' gauge runs from 25 to 55, so i = 50 of na = 100 gives 40.
        For i = 1 To na Step 1
            If GaugeFlag = True Then
                GaugeVal = 25 + CInt((i / na) * 30)
                GaugePer(1) = CInt(((GaugeVal / GaugeVal100) * 100))
                GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
            End If

            If JobClone.KeiNode(i).HID = nb Then
                ne = ne + 1
                For j = i To na - 1 Step 1
                    JobClone.KeiNode(j).HID = JobClone.KeiNode(j + 1).HID
                    JobClone.KeiNode(j).VID1 = JobClone.KeiNode(j + 1).VID1
                    JobClone.KeiNode(j).VID2 = JobClone.KeiNode(j + 1).VID2
                    JobClone.KeiNode(j).PosiX = JobClone.KeiNode(j + 1).PosiX
                    JobClone.KeiNode(j).PosiY = JobClone.KeiNode(j + 1).PosiY
                    JobClone.KeiNode(j).PosiZ = JobClone.KeiNode(j + 1).PosiZ
                    JobClone.KeiNode(j).GroupID = JobClone.KeiNode(j + 1).GroupID
                Next j
                na = na - 1
                i = i - 1
                If i >= na Then Exit For
            End If
        Next i
        ReDim Preserve JobClone.KeiNode(UBound(JobClone.KeiNode) - ne)
        ' MaxNID is set to the new node count.
        JobClone.KEI001.MaxNID = UBound(JobClone.KeiNode)

        ' When the first line is removed, every node not on plane nc moves down by the old first
        ' span. This keeps Z positions measured from the new first line.
        If Zno = 1 Then
            na = UBound(JobClone.KeiNode)
            For i = 1 To na Step 1
                If JobClone.KeiNode(i).HID <> nc Then
                    JobClone.KeiNode(i).PosiZ = JobClone.KeiNode(i).PosiZ - ZZStart
                End If
            Next i
        End If
        ' When the last line is removed, only nodes on plane nd move down, by the old last span
        ' length.
        If Zno = JobClone.Nspz + 2 Then
            na = UBound(JobClone.KeiNode)
            For i = 1 To na Step 1
                If JobClone.KeiNode(i).HID = nd Then
                    JobClone.KeiNode(i).PosiZ = JobClone.KeiNode(i).PosiZ - ZZEnd
                End If
            Next i
        End If

        ne = 0
        na = UBound(JobClone.KeiTori)
        ' KeiTori gets the same removal and Z shifts as KeiNode, with the gauge advancing from 55
        ' to 85.
        For i = 1 To na Step 1
            If GaugeFlag = True Then
                GaugeVal = 55 + CInt((i / na) * 30)
                GaugePer(1) = CInt(((GaugeVal / GaugeVal100) * 100))
                GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
            End If

            If JobClone.KeiTori(i).HID = nb Then
                ne = ne + 1
                For j = i To na - 1 Step 1
                    JobClone.KeiTori(j).HID = JobClone.KeiTori(j + 1).HID
                    JobClone.KeiTori(j).VID1 = JobClone.KeiTori(j + 1).VID1
                    JobClone.KeiTori(j).VID2 = JobClone.KeiTori(j + 1).VID2
                    JobClone.KeiTori(j).PosiX = JobClone.KeiTori(j + 1).PosiX
                    JobClone.KeiTori(j).PosiY = JobClone.KeiTori(j + 1).PosiY
                    JobClone.KeiTori(j).PosiZ = JobClone.KeiTori(j + 1).PosiZ
                    JobClone.KeiTori(j).GroupID = JobClone.KeiTori(j + 1).GroupID
                Next j
                na = na - 1
                i = i - 1
                If i >= na Then Exit For
            End If
        Next i
        ReDim Preserve JobClone.KeiTori(UBound(JobClone.KeiTori) - ne)
        If Zno = 1 Then
            na = UBound(JobClone.KeiTori)
            For i = 1 To na Step 1
                If JobClone.KeiTori(i).HID <> nc Then
                    JobClone.KeiTori(i).PosiZ = JobClone.KeiTori(i).PosiZ - ZZStart
                End If
            Next i
        End If
        If Zno = JobClone.Nspz + 2 Then
            na = UBound(JobClone.KeiTori)
            For i = 1 To na Step 1
                If JobClone.KeiTori(i).HID = nd Then
                    JobClone.KeiTori(i).PosiZ = JobClone.KeiTori(i).PosiZ - ZZEnd
                End If
            Next i
        End If
        ne = 0
        na = UBound(JobClone.KEI401)
        ' Records lying only on line Zno are removed. A record whose Kai1 is Zno has Kai1 moved up
        ' by one. Any other record with Kai2 at or after Zno has Kai2 lowered by one. The branches
        ' are checked in that order.
        For i = 1 To na Step 1
            If JobClone.KEI401(i).Kai1 = Zno And JobClone.KEI401(i).Kai1 = JobClone.KEI401(i).Kai2 Then
                ne = ne + 1
                For j = i To na - 1 Step 1
                    JobClone.KEI401(j).Sx = JobClone.KEI401(j + 1).Sx
                    JobClone.KEI401(j).Ex = JobClone.KEI401(j + 1).Ex
                    JobClone.KEI401(j).Sy = JobClone.KEI401(j + 1).Sy
                    JobClone.KEI401(j).Ey = JobClone.KEI401(j + 1).Ey
                    JobClone.KEI401(j).Kai1 = JobClone.KEI401(j + 1).Kai1
                    JobClone.KEI401(j).Kai2 = JobClone.KEI401(j + 1).Kai2
                    JobClone.KEI401(j).X = JobClone.KEI401(j + 1).X
                    JobClone.KEI401(j).Y = JobClone.KEI401(j + 1).Y
                    JobClone.KEI401(j).Z = JobClone.KEI401(j + 1).Z
                    JobClone.KEI401(j).Flag = JobClone.KEI401(j + 1).Flag
                    JobClone.KEI401(j).ActiveFlag = JobClone.KEI401(j + 1).ActiveFlag
                Next j
                na = na - 1
                i = i - 1
                If i >= na Then Exit For
            ElseIf JobClone.KEI401(i).Kai1 = Zno Then
                JobClone.KEI401(i).Kai1 = JobClone.KEI401(i).Kai1 + 1
            ElseIf Zno <= JobClone.KEI401(i).Kai2 Then
                JobClone.KEI401(i).Kai2 = JobClone.KEI401(i).Kai2 - 1
            End If
        Next i
        ReDim Preserve JobClone.KEI401(UBound(JobClone.KEI401) - ne)
        If GaugeFlag = True Then
            GaugeVal = 95
            GaugePer(1) = CInt(((GaugeVal / GaugeVal100) * 100))
            GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If
        ne = 0
        na = UBound(JobClone.KEI402)
        ' KEI402 is handled exactly like KEI401, and the gauge reaches 100 afterwards.
        For i = 1 To na Step 1
            If JobClone.KEI402(i).Kai1 = Zno And JobClone.KEI402(i).Kai1 = JobClone.KEI402(i).Kai2 Then
                ne = ne + 1
                For j = i To na - 1 Step 1
                    JobClone.KEI402(j).Sx = JobClone.KEI402(j + 1).Sx
                    JobClone.KEI402(j).Ex = JobClone.KEI402(j + 1).Ex
                    JobClone.KEI402(j).Sy = JobClone.KEI402(j + 1).Sy
                    JobClone.KEI402(j).Ey = JobClone.KEI402(j + 1).Ey
                    JobClone.KEI402(j).Kai1 = JobClone.KEI402(j + 1).Kai1
                    JobClone.KEI402(j).Kai2 = JobClone.KEI402(j + 1).Kai2
                    JobClone.KEI402(j).X = JobClone.KEI402(j + 1).X
                    JobClone.KEI402(j).Y = JobClone.KEI402(j + 1).Y
                    JobClone.KEI402(j).Z = JobClone.KEI402(j + 1).Z
                    JobClone.KEI402(j).Flag = JobClone.KEI402(j + 1).Flag
                    JobClone.KEI402(j).ActiveFlag = JobClone.KEI402(j + 1).ActiveFlag
                Next j
                na = na - 1
                i = i - 1
                If i >= na Then Exit For
            ElseIf JobClone.KEI402(i).Kai1 = Zno Then
                JobClone.KEI402(i).Kai1 = JobClone.KEI402(i).Kai1 + 1
            ElseIf Zno <= JobClone.KEI402(i).Kai2 Then
                JobClone.KEI402(i).Kai2 = JobClone.KEI402(i).Kai2 - 1
            End If
        Next i
        ReDim Preserve JobClone.KEI402(UBound(JobClone.KEI402) - ne)
        If GaugeFlag = True Then
            GaugeVal = 100
            GaugePer(1) = CInt(((GaugeVal / GaugeVal100) * 100))
            GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If
        ' DummyFloor is skipped when it is Nothing or has an upper bound of 0. It is shifted and
        ' shortened only when Zno is below its upper bound.
        If JobClone.DummyFloor IsNot Nothing AndAlso UBound(JobClone.DummyFloor) <> 0 Then
            na = UBound(JobClone.DummyFloor)
            If Zno < na Then
                For i = Zno To na - 1 Step 1
                    JobClone.DummyFloor(i).ConnectZ = JobClone.DummyFloor(i + 1).ConnectZ
                Next i
                ReDim Preserve JobClone.DummyFloor(na - 1)
            End If
        End If

        ' A range starting at or after Zno moves down whole, and a range that straddles Zno loses
        ' one from its end. With Kai1 = 3 and Kai2 = 5, Zno 4 gives 3..4, and Zno 2 gives 2..4.
        If JobClone.KeiEnko IsNot Nothing AndAlso UBound(JobClone.KeiEnko) <> 0 Then
            na = UBound(JobClone.KeiEnko)
            For i = 1 To na Step 1
                If Zno <= JobClone.KeiEnko(i).Kai1 Then
                    JobClone.KeiEnko(i).Kai1 -= 1
                    JobClone.KeiEnko(i).Kai2 -= 1
                ElseIf Zno > JobClone.KeiEnko(i).Kai1 And Zno <= JobClone.KeiEnko(i).Kai2 Then
                    JobClone.KeiEnko(i).Kai2 -= 1
                End If
            Next i
        End If

        'KeiToolLine
        na = UBound(JobClone.KeiToolLine)
        ' Only entries with XYZ = 0 have their Frm1..Frm2 range renumbered against Zno, using the
        ' same rule as KeiEnko. The array is not checked for Nothing.
        For i = 1 To na Step 1
            If JobClone.KeiToolLine(i).XYZ = 0 Then
                If Zno <= JobClone.KeiToolLine(i).Frm1 Then
                    JobClone.KeiToolLine(i).Frm1 -= 1
                    JobClone.KeiToolLine(i).Frm2 -= 1
                ElseIf Zno > JobClone.KeiToolLine(i).Frm1 And Zno <= JobClone.KeiToolLine(i).Frm2 Then
                    JobClone.KeiToolLine(i).Frm2 -= 1
                End If
            End If
        Next i
        '-------３Ｄ表示範囲----2016/06/20
        If Zno <= JobClone.View3DSetting.ViewZs Then
            ' The 3D view range ViewZs..ViewZe follows the same shift-or-shrink rule, so it stays
            ' on the same lines after the renumbering.
            JobClone.View3DSetting.ViewZs -= 1
            JobClone.View3DSetting.ViewZe -= 1
        ElseIf Zno > JobClone.View3DSetting.ViewZs And Zno <= JobClone.View3DSetting.ViewZe Then
            JobClone.View3DSetting.ViewZe -= 1
        End If

        ' These calls run only after the line arrays above are renumbered, and each receives the
        ' deleted line number.
        le(JobClone, Zno)
        lc(JobClone, Zno)
        ld(JobClone, Zno)
        DeleteMateArray(JobClone, Zno)
        DeleteMateRebarRow(JobClone, Zno)

        ' DeleteFaceMembers gets the old plane id nb together with ZX11, which was built under the
        ' old numbering.
        DeleteFaceMembers(JobClone, nb, 0, ZX11)

        If GaugeFlag = True Then
            GaugePer(1) = 100
            GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If
        ' The near-point calculation runs over the final compacted KeiNode and reports progress on
        ' gauge slot 2.
        If NearPointCalcFlag = True Then
            CalcNearPoint(True, JobClone.KeiNode, GaugeTxt, GaugePer, 2)
            If GaugeFlag = True Then
                GaugePer(2) = 100
                GaugeProgress.GaugePercent(GaugePer(2), GaugeTxt(2))
            End If
        End If
    End Sub
End Class
