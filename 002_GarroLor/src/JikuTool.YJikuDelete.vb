' Deletes one Y-axis grid index from a job's stock data and, through a clone-and-write-back
' wrapper, adds a Z-axis index. YJikuDeleteData edits the StockData it receives ByRef in place: it
' lowers Nspy, merges or drops a span length, then compacts or renumbers each array that refers to
' Y indices or to the plane ID of the deleted line. Those arrays are names, vertical planes,
' nodes, KeiTori entries, the KEI401/KEI402 element ranges, tool lines, arcs and the 3D view
' range. Plane IDs are looked up before any numbering changes, so all later matching uses
' pre-deletion IDs. Progress goes into the shared GaugeTxt/GaugePer arrays, slot 1 from 5 up to
' 100 and slot 2 for the optional CalcNearPoint pass. ZJikuAdd copies JobData into a clone, lets
' ZJikuAddData edit it, writes it back and calls WRITEJIKUTOOL.
Option Strict Off
Option Explicit On

Imports SBIMtool.Algorithm
Imports SBIMtool.Algorithm.LaserPointCloud

Partial Public Class JikuTool

#Region "軸添字(Y軸)削除"
    '軸添字を１つ削除する
    Public Shared Sub YJikuDeleteData(ByRef JobClone As JobData.StockData, ByVal Yno As Integer,
                                     Optional NearPointCalcFlag As Boolean = True,
                                     Optional GaugeFlag As Boolean = True, Optional ByRef GaugeTxt() As String = Nothing, Optional ByRef GaugePer() As Integer = Nothing)
        '削除位置

        Dim bf As Integer
        ' YnoB is the plane ID of the deleted line: KeiNode and KeiTori entries whose VID2 equals
        ' it, and KeiEnko arcs whose VID equals it, are removed, and it is also handed to
        ' DeleteFaceMembers.
        Dim YnoB As Integer
        ' YnoC is the plane ID looked up for index 0; when the first line is deleted, nodes and
        ' KeiTori entries on it keep their PosiY while all others move.
        Dim YnoC As Integer
        ' yoff and yoff2 hold the first and last span lengths as they were before the spans are
        ' shifted and trimmed below.
        Dim yoff As Double
        Dim yoff2 As Double

        Dim GaugeMake As Integer = 0
        Dim GaugeALLMake As Integer = 100  'Gauge全体量指定

        '指定添字から始まる格子ラインを新規HIDで消去
        YnoB = INXPLANE(Yno, 2, JobClone.Nspx, JobClone.Nspy, JobClone.KEI001, JobClone.VerticalPlane)
        YnoC = INXPLANE(0, 2, JobClone.Nspx, JobClone.Nspy, JobClone.KEI001, JobClone.VerticalPlane)
        ' bf is looked up with the pre-decrement Nspy + 2 and is used only in the last-index case
        ' further down; like YnoB and YnoC it is fetched before Nspy drops and VerticalPlane is
        ' renumbered.
        bf = INXPLANE(JobClone.Nspy + 2, 2, JobClone.Nspx, JobClone.Nspy, JobClone.KEI001, JobClone.VerticalPlane)

        yoff = JobClone.KEI002.Yspan(1)
        yoff2 = JobClone.KEI002.Yspan(JobClone.Nspy)
        '格子数１減少させる

        JobClone.Nspy -= 1
        ' KEI001.Yspan stores the span count, while KEI002.Yspan is the array of span lengths;
        ' both follow Nspy.
        JobClone.KEI001.Yspan = JobClone.Nspy
        ' When GaugeFlag is True, GaugeTxt and GaugePer must be arrays reaching at least index 1
        ' (index 2 as well if NearPointCalcFlag is True), because they are indexed directly.
        If GaugeFlag Then
            GaugeMake = 5
            ' With GaugeALLMake at 100 the percentage equals GaugeMake, e.g. 5 / 100 * 100 = 5.
            GaugePer(1) = CInt((GaugeMake / GaugeALLMake) * 100)
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If
        '格子数を一つ減らして格子データを消去する
        If Yno = 1 Then                 '先頭の添字を消去する場合
            '格子depthを1つずつへらして　1から
            For i As Integer = 1 To JobClone.Nspy
                ' Deleting the first line drops span 1: spans 4, 5, 6 with old Nspy 3 become 5, 6
                ' after the ReDim below.
                JobClone.KEI002.Yspan(i) = JobClone.KEI002.Yspan(i + 1)
            Next i
        ElseIf Yno < JobClone.Nspy + 2 Then                        '途中の添字を消去する場合
            ' An inner line merges the spans on either side of it: spans 4, 5, 6 with Yno = 2 give
            ' Yspan(1) = 9, and the shift and ReDim leave 9, 6. Yno equal to the new Nspy + 2 is
            ' the last line; neither branch runs and the ReDim simply cuts off the last span.
            JobClone.KEI002.Yspan(Yno - 1) = JobClone.KEI002.Yspan(Yno) + JobClone.KEI002.Yspan(Yno - 1)     'Yの場合
            '格子depthを1つずつへらして　yno以降を
            For i As Integer = Yno To JobClone.Nspy
                JobClone.KEI002.Yspan(i) = JobClone.KEI002.Yspan(i + 1)
            Next i
        End If

        'SpanTy配列数減
        ReDim Preserve JobClone.SpanTY(JobClone.Nspy)
        'Ｙ順変位
        ReDim Preserve JobClone.KEI002.Yspan(JobClone.Nspy)
        ' SpanTY is refilled from the trimmed Yspan so both arrays hold the same Nspy lengths from
        ' index 1.
        For i As Integer = 1 To JobClone.Nspy
            JobClone.SpanTY(i) = JobClone.KEI002.Yspan(i)
        Next
        If GaugeFlag Then
            GaugeMake = 10
            GaugePer(1) = CInt((GaugeMake / GaugeALLMake) * 100)
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If


        '添字名称配列削除
        For i As Integer = Yno To JobClone.Nspy + 1
            ' Names after Yno move down one slot; the loop reads up to Yname(Nspy + 2), so the
            ' array must hold a name for each of the old Nspy + 1 lines, and the ReDim then keeps
            ' Nspy + 1 of them.
            JobClone.JikuName.Yname(i) = JobClone.JikuName.Yname(i + 1)
        Next i
        ReDim Preserve JobClone.JikuName.Yname(JobClone.Nspy + 1)
        If GaugeFlag Then
            GaugeMake = 15
            GaugePer(1) = CInt((GaugeMake / GaugeALLMake) * 100)
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If

        '垂直面数を減らす
        Dim sn As Integer = UBound(JobClone.VerticalPlane)    '垂直面数の現在

        Dim hd As Integer
        For hin As Integer = 1 To sn
            ' Only planes with Syu = 2 are touched. Tno values above Yno are renumbered before the
            ' shift below, so shifted entries already carry their new numbers; hd records the
            ' matching plane, the last one if several match.
            If JobClone.VerticalPlane(hin).Tno > Yno And JobClone.VerticalPlane(hin).Syu = 2 Then    '2以降の添字のyno'添字Yno 
                JobClone.VerticalPlane(hin).Tno -= 1                        '1つ減らす
            ElseIf JobClone.VerticalPlane(hin).Tno = Yno And JobClone.VerticalPlane(hin).Syu = 2 Then   '該当垂直面をカットする
                hd = hin
            End If
        Next


        ' The matched plane is overwritten by moving each later entry down one place; only these
        ' six fields are carried, and the ReDim then drops the duplicated last slot.
        For hin As Integer = hd To sn - 1
            JobClone.VerticalPlane(hin).VID = JobClone.VerticalPlane(hin + 1).VID
            JobClone.VerticalPlane(hin).Tno = JobClone.VerticalPlane(hin + 1).Tno
            JobClone.VerticalPlane(hin).Syu = JobClone.VerticalPlane(hin + 1).Syu
            JobClone.VerticalPlane(hin).Tname = JobClone.VerticalPlane(hin + 1).Tname
            JobClone.VerticalPlane(hin).Kai1 = JobClone.VerticalPlane(hin + 1).Kai1
            JobClone.VerticalPlane(hin).Kai2 = JobClone.VerticalPlane(hin + 1).Kai2
        Next

        ReDim Preserve JobClone.VerticalPlane(sn - 1)
        If GaugeFlag Then
            GaugeMake = 20
            GaugePer(1) = CInt((GaugeMake / GaugeALLMake) * 100)
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If


        Dim Gdcnt As Integer = 0
        '節点削除

        sn = UBound(JobClone.KeiNode)
        Dim im As Integer

        ' VB evaluates the For end value once, so lowering sn inside the loop does not shorten it;
        ' the Exit For below ends the loop instead.
        For k9 As Integer = 1 To sn
            If GaugeFlag Then
                ' Progress for this pass runs from 20 toward 55, e.g. k9 = 50 of sn = 100 gives 20
                ' + 18 = 38, since CInt rounds 17.5 to the even 18.
                GaugeMake = 20 + CInt((k9 / sn) * 35)
                GaugePer(1) = CInt((GaugeMake / GaugeALLMake) * 100)
                BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
            End If

            ' A node on the deleted line is removed by shifting each later node down one place;
            ' Gdcnt counts removals so the array is trimmed once after the loop.
            If JobClone.KeiNode(k9).VID2 = YnoB Then    '該当節点をカットする

                Gdcnt = Gdcnt + 1
                '削除する要素からトップまでの順次繰り上げ
                For im = k9 To sn - 1
                    JobClone.KeiNode(im).HID = JobClone.KeiNode(im + 1).HID
                    JobClone.KeiNode(im).VID1 = JobClone.KeiNode(im + 1).VID1
                    JobClone.KeiNode(im).VID2 = JobClone.KeiNode(im + 1).VID2
                    JobClone.KeiNode(im).PosiX = JobClone.KeiNode(im + 1).PosiX
                    JobClone.KeiNode(im).PosiY = JobClone.KeiNode(im + 1).PosiY
                    JobClone.KeiNode(im).PosiZ = JobClone.KeiNode(im + 1).PosiZ
                    JobClone.KeiNode(im).GroupID = JobClone.KeiNode(im + 1).GroupID
                Next im
                sn = sn - 1
                ' k9 is stepped back so the next pass re-examines the node that has just moved
                ' into this slot.
                k9 = k9 - 1
                ' This fires only when the match was in the last live slot, e.g. sn 5 matched at
                ' k9 5 gives sn 4 and k9 4; every live entry has then been checked.
                If k9 >= sn Then
                    Exit For
                End If
            End If

        Next k9

        ' The array is trimmed by the number removed, and MaxNID is set to the new upper bound.
        ReDim Preserve JobClone.KeiNode(UBound(JobClone.KeiNode) - Gdcnt)
        JobClone.KEI001.MaxNID = UBound(JobClone.KeiNode)

        Dim gs As Integer = 0
        If Yno = 1 Then             '先頭の添字を消去する場合は節点を持ち上げる

            sn = UBound(JobClone.KeiNode)
            For ih = 1 To sn
                ' Deleting the first line removes span 1, so each node not on plane YnoC has its
                ' PosiY reduced by that length, yoff.
                If JobClone.KeiNode(ih).VID2 <> YnoC Then
                    JobClone.KeiNode(ih).PosiY = JobClone.KeiNode(ih).PosiY - yoff
                End If
            Next
        End If
        If Yno = JobClone.Nspy + 2 Then

            sn = UBound(JobClone.KeiNode)
            For ih = 1 To sn
                ' For the last index only nodes with VID2 = bf move, by yoff2, the old last span
                ' length.
                If JobClone.KeiNode(ih).VID2 = bf Then
                    JobClone.KeiNode(ih).PosiY = JobClone.KeiNode(ih).PosiY - yoff2
                End If
            Next
        End If

        gs = 0
        '空中鉄骨削除

        sn = UBound(JobClone.KeiTori)
        ' KeiTori is compacted and shifted exactly as KeiNode above, with gs counting removals and
        ' progress running from 55 toward 90.
        For k9 As Integer = 1 To sn
            If GaugeFlag Then
                GaugeMake = 55 + CInt((k9 / sn) * 35)
                GaugePer(1) = CInt((GaugeMake / GaugeALLMake) * 100)
                BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
            End If

            If JobClone.KeiTori(k9).VID2 = YnoB Then    '該当節点をカットする

                gs = gs + 1
                '削除する要素からトップまでの順次繰り上げ
                For im = k9 To sn - 1
                    JobClone.KeiTori(im).HID = JobClone.KeiTori(im + 1).HID
                    JobClone.KeiTori(im).VID1 = JobClone.KeiTori(im + 1).VID1
                    JobClone.KeiTori(im).VID2 = JobClone.KeiTori(im + 1).VID2
                    JobClone.KeiTori(im).PosiX = JobClone.KeiTori(im + 1).PosiX
                    JobClone.KeiTori(im).PosiY = JobClone.KeiTori(im + 1).PosiY
                    JobClone.KeiTori(im).PosiZ = JobClone.KeiTori(im + 1).PosiZ
                    JobClone.KeiTori(im).GroupID = JobClone.KeiTori(im + 1).GroupID
                Next im
                sn = sn - 1
                k9 = k9 - 1
                If k9 >= sn Then
                    Exit For
                End If
            End If

        Next k9

        ReDim Preserve JobClone.KeiTori(UBound(JobClone.KeiTori) - gs)

        If Yno = 1 Then             '先頭の添字を消去する場合は節点を持ち上げる

            sn = UBound(JobClone.KeiTori)
            For ih = 1 To sn
                If JobClone.KeiTori(ih).VID2 <> YnoC Then
                    JobClone.KeiTori(ih).PosiY = JobClone.KeiTori(ih).PosiY - yoff
                End If
            Next
        End If
        If Yno = JobClone.Nspy + 2 Then

            sn = UBound(JobClone.KeiTori)
            For ih = 1 To sn
                If JobClone.KeiTori(ih).VID2 = bf Then
                    JobClone.KeiTori(ih).PosiY = JobClone.KeiTori(ih).PosiY - yoff2
                End If
            Next
        End If
        Dim ItemSuu As Integer = 0
        Dim c9 As Integer
        '要素配列KEI401の更新
        ItemSuu = 0
        sn = UBound(JobClone.KEI401)
        For k9 = 1 To sn
            ' An element whose Sy and Ey both equal Yno lies on the deleted line and is removed by
            ' shifting later elements down. Otherwise an element starting at Yno gets Sy + 1, and
            ' any other element with Ey at or above Yno gets Ey - 1, e.g. Sy = 2, Ey = 4 with Yno
            ' = 3 ends with Ey = 3.
            If JobClone.KEI401(k9).Sy = Yno And JobClone.KEI401(k9).Sy = JobClone.KEI401(k9).Ey Then    '該当要素が指定格子上にあるならば
                ItemSuu = ItemSuu + 1
                '削除する要素からトップまでの順次繰り上げ
                For c9 = k9 To sn - 1
                    JobClone.KEI401(c9).Sx = JobClone.KEI401(c9 + 1).Sx
                    JobClone.KEI401(c9).Ex = JobClone.KEI401(c9 + 1).Ex

                    JobClone.KEI401(c9).Sy = JobClone.KEI401(c9 + 1).Sy
                    JobClone.KEI401(c9).Ey = JobClone.KEI401(c9 + 1).Ey
                    JobClone.KEI401(c9).Kai1 = JobClone.KEI401(c9 + 1).Kai1
                    JobClone.KEI401(c9).Kai2 = JobClone.KEI401(c9 + 1).Kai2
                    JobClone.KEI401(c9).X = JobClone.KEI401(c9 + 1).X
                    JobClone.KEI401(c9).Y = JobClone.KEI401(c9 + 1).Y
                    JobClone.KEI401(c9).Z = JobClone.KEI401(c9 + 1).Z
                    JobClone.KEI401(c9).Flag = JobClone.KEI401(c9 + 1).Flag
                    JobClone.KEI401(c9).ActiveFlag = JobClone.KEI401(c9 + 1).ActiveFlag
                Next c9
                sn = sn - 1
                ' As with the nodes, k9 steps back so the shifted element is re-examined, and the
                ' exit fires only when the match was the last live element.
                k9 = k9 - 1
                If k9 >= sn Then
                    Exit For
                End If
            ElseIf JobClone.KEI401(k9).Sy = Yno Then
                JobClone.KEI401(k9).Sy = JobClone.KEI401(k9).Sy + 1
            ElseIf Yno <= JobClone.KEI401(k9).Ey Then
                JobClone.KEI401(k9).Ey = JobClone.KEI401(k9).Ey - 1
            End If

        Next k9
        ' All ItemSuu removals are cut from the end in one ReDim.
        ReDim Preserve JobClone.KEI401(UBound(JobClone.KEI401) - ItemSuu)

        If GaugeFlag Then
            GaugeMake = 95
            GaugePer(1) = CInt((GaugeMake / GaugeALLMake) * 100)
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If


        '要素配列KEI402の更新
        ItemSuu = 0
        sn = UBound(JobClone.KEI402)
        For k9 = 1 To sn
            ' KEI402 follows the same three rules as KEI401 for the same Yno.
            If JobClone.KEI402(k9).Sy = Yno And JobClone.KEI402(k9).Sy = JobClone.KEI402(k9).Ey Then    '該当要素が指定格子上にあるならば
                ItemSuu = ItemSuu + 1
                '削除する要素からトップまでの順次繰り上げ
                For c9 = k9 To sn - 1
                    JobClone.KEI402(c9).Sx = JobClone.KEI402(c9 + 1).Sx
                    JobClone.KEI402(c9).Ex = JobClone.KEI402(c9 + 1).Ex

                    JobClone.KEI402(c9).Sy = JobClone.KEI402(c9 + 1).Sy
                    JobClone.KEI402(c9).Ey = JobClone.KEI402(c9 + 1).Ey
                    JobClone.KEI402(c9).Kai1 = JobClone.KEI402(c9 + 1).Kai1
                    JobClone.KEI402(c9).Kai2 = JobClone.KEI402(c9 + 1).Kai2
                    JobClone.KEI402(c9).X = JobClone.KEI402(c9 + 1).X
                    JobClone.KEI402(c9).Y = JobClone.KEI402(c9 + 1).Y
                    JobClone.KEI402(c9).Z = JobClone.KEI402(c9 + 1).Z
                    JobClone.KEI402(c9).Flag = JobClone.KEI402(c9 + 1).Flag
                    JobClone.KEI402(c9).ActiveFlag = JobClone.KEI402(c9 + 1).ActiveFlag
                Next c9
                sn = sn - 1
                k9 = k9 - 1
                If k9 >= sn Then
                    Exit For
                End If
            ElseIf JobClone.KEI402(k9).Sy = Yno Then
                JobClone.KEI402(k9).Sy = JobClone.KEI402(k9).Sy + 1
            ElseIf Yno <= JobClone.KEI402(k9).Ey Then
                JobClone.KEI402(k9).Ey = JobClone.KEI402(k9).Ey - 1
            End If

        Next k9
        ReDim Preserve JobClone.KEI402(UBound(JobClone.KEI402) - ItemSuu)
        If GaugeFlag Then
            GaugeMake = 100
            GaugePer(1) = CInt((GaugeMake / GaugeALLMake) * 100)
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If

        '作図線(線要素）の格子点番号を書き変える
        sn = UBound(JobClone.KeiToolLine)
        For i9 = 1 To sn
            ' Only tool lines with XYZ = 1 are renumbered. A line starting at or after Yno shifts
            ' both ends down; one that spans Yno shrinks at Frm2 only, e.g. Frm1 = 2, Frm2 = 5,
            ' Yno = 4 gives Frm2 = 4.
            If JobClone.KeiToolLine(i9).XYZ = 1 Then


                If Yno <= JobClone.KeiToolLine(i9).Frm1 Then
                    JobClone.KeiToolLine(i9).Frm1 -= 1
                    JobClone.KeiToolLine(i9).Frm2 -= 1

                ElseIf Yno > JobClone.KeiToolLine(i9).Frm1 And Yno <= JobClone.KeiToolLine(i9).Frm2 Then

                    JobClone.KeiToolLine(i9).Frm2 -= 1

                End If
            End If
        Next
        '円要素のKeiEnkoコマンド要素
        If JobClone.KeiEnko IsNot Nothing AndAlso UBound(JobClone.KeiEnko) <> 0 Then
            ' An upper bound of 0 is treated as empty, so no arc is examined.
            sn = UBound(JobClone.KeiEnko)
            ' Walking backward means each index above i9 has already been checked, so a shift
            ' never moves an unchecked arc; sn drops with each removal so the next shift stays
            ' inside the resized array.
            For i9 = sn To 1 Step -1
                ' Every arc on line YnoB is shifted out, working back from the end.
                If YnoB = JobClone.KeiEnko(i9).VID Then
                    For j9 = i9 To sn - 1
                        JobClone.KeiEnko(j9).ActiveFlag = JobClone.KeiEnko(j9 + 1).ActiveFlag
                        JobClone.KeiEnko(j9).Kai1 = JobClone.KeiEnko(j9 + 1).Kai1
                        JobClone.KeiEnko(j9).Kai2 = JobClone.KeiEnko(j9 + 1).Kai2
                        JobClone.KeiEnko(j9).VID = JobClone.KeiEnko(j9 + 1).VID
                        JobClone.KeiEnko(j9).CX = JobClone.KeiEnko(j9 + 1).CX
                        JobClone.KeiEnko(j9).CY = JobClone.KeiEnko(j9 + 1).CY
                        JobClone.KeiEnko(j9).R = JobClone.KeiEnko(j9 + 1).R
                        JobClone.KeiEnko(j9).SAngle = JobClone.KeiEnko(j9 + 1).SAngle
                        JobClone.KeiEnko(j9).EAngle = JobClone.KeiEnko(j9 + 1).EAngle


                    Next
                    ReDim Preserve JobClone.KeiEnko(sn - 1)
                    sn = sn - 1
                End If
            Next
        End If
        '3DView面の範囲更新
        If Yno <= JobClone.View3DSetting.ViewYs Then
            ' The 3D view range follows the tool-line rule: a range starting at or after Yno moves
            ' down by one, and one containing Yno shrinks at ViewYe.
            JobClone.View3DSetting.ViewYs -= 1
            JobClone.View3DSetting.ViewYe -= 1
        ElseIf Yno > JobClone.View3DSetting.ViewYs And Yno <= JobClone.View3DSetting.ViewYe Then
            JobClone.View3DSetting.ViewYe -= 1
        End If

        'point配列の更新
        DeleteFaceMembers(JobClone, YnoB, 2)
        ' DeleteFaceMembers receives the pre-deletion plane ID YnoB and the same 2 that was passed
        ' to INXPLANE.
        If GaugeFlag Then
            GaugePer(1) = 100
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If

        If NearPointCalcFlag Then
            ' CalcNearPoint runs over the compacted KeiNode array and reports through gauge slot
            ' 2, which is then set to 100.
            CalcNearPoint(True, JobClone.KeiNode, GaugeTxt, GaugePer, 2)
            If GaugeFlag Then
                GaugePer(2) = 100
                BasicTool.GaugeProgress.GaugePercent(GaugePer(2), GaugeTxt(2))
            End If
        End If

    End Sub

#End Region


#Region "軸添字(Z軸)追加"
    '軸添字(Z軸)追加
    Public Shared Sub ZJikuAdd(ByVal Zno As Integer, ByVal OffsetZ As Double, Optional ByVal NewName As String = Nothing, Optional ByVal GaugeFlag As Boolean = True, Optional ByVal IOjob As String = "")
        ' With no node above index 0 in JobData, the routine returns before any gauge is shown or
        ' anything is written.
        If UBound(JobData.KeiNode) < 1 Then Return
        '　ジョブ名が指定された時に，変更する
        If IOjob <> "" Then
            ' A non-empty IOjob replaces selectedJob before the clone is taken.
            selectedJob = IOjob
        End If
        ' Slot 1 carries the main text and percentage and slot 2 the sub-text and its percentage;
        ' index 0 is unused.
        Dim GaugeTxt(2) As String
        GaugeTxt(1) = GaugeMessage.MainText()
        GaugeTxt(2) = GaugeMessage.SubText()

        Dim GaugePer(2) As Integer
        GaugePer(1) = 0
        GaugePer(2) = 0
        If GaugeFlag Then
            BasicTool.GaugeProgress.GaugeShow(GaugeTxt, Nothing)
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If

        ' All edits go to a copy of the job, and JobData changes only at CopyToJobData.
        Dim JobClone As New JobData.StockData
        CopyJobData(JobClone)

        ' NearPointCalcFlag is passed as True here, while GaugeFlag and the gauge arrays come from
        ' this routine.
        ZJikuAddData(JobClone, Zno, OffsetZ, NewName, True, GaugeFlag, GaugeTxt, GaugePer)

        ' The clone is written back before WRITEJIKUTOOL is called and before the gauge closes.
        JobClone.CopyToJobData()

        WRITEJIKUTOOL()
        ' The gauge is closed only when it was shown above.
        If GaugeFlag Then
            BasicTool.GaugeProgress.GaugeClose()
        End If


    End Sub
#End Region


End Class
