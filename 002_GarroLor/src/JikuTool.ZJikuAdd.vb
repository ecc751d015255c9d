' Inserts one story level into a job copy, above or below an existing level Zno, and removes a
' level from the live job. ZJikuAddData first raises the span count and one of the three
' level-group counts, because the span table, the name list and the level count NZ are all sized
' from them. It then splits a span, inserts the level name and a horizontal plane, and renumbers
' the Kai, Frm, Z and view ranges that refer to levels. Nodes and KeiTori entries on the reference
' level are copied to the new elevation, and further Z shifts follow when the insert lies below
' the bottom or above the top. ZJikuDelete copies JobData into a working clone, runs
' ZJikuDeleteData on it, copies the result back and writes it out.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class JikuTool

    ''' <summary>
    '''Z通り追加
    ''' </summary>
    ''' <param name="JobClone"></param>
    ''' <param name="Zno">追加する階の番号</param>
    ''' <param name="OffsetZ">階とするレベル</param>
    ''' <param name="NewName">追加する階の通り名</param>
    ''' <param name="NearPointCalcFlag">接点の計算を行うか？</param>
    ''' <param name="GaugeFlag"></param>
    ''' <param name="GaugeTxt"></param>
    ''' <param name="GaugePer"></param>
    Public Shared Sub ZJikuAddData(ByRef JobClone As JobData.StockData, ByVal Zno As Integer, ByVal OffsetZ As Double, Optional ByVal NewName As String = Nothing, Optional ByVal NearPointCalcFlag As Boolean = True,
                                   Optional ByVal GaugeFlag As Boolean = True, Optional ByRef GaugeTxt() As String = Nothing, Optional ByRef GaugePer() As Integer = Nothing)
        Dim I As Integer
        Dim Phase As Integer
        Dim maxZno As Integer
        ' UpperTiMaxNo is reused: first as an array's old upper bound, later as the count of
        ' elements appended to KeiNode and KeiTori.
        Dim UpperTiMaxNo As Integer
        Dim OffsetZSwapNo As Integer
        Dim NewZno As Integer
        Dim P1 As Integer
        Dim P2 As Integer
        Dim Stack As Integer

        ' MaxPercent is 100, so each GaugePer(1) value below equals nowPercent. Every gauge step
        ' writes GaugePer(1) and reads GaugeTxt(1), so with GaugeFlag True (the default) both
        ' arrays must be passed with index 1, and with index 2 as well when NearPointCalcFlag is
        ' True.
        Dim nowPercent As Integer = 0
        Dim MaxPercent As Integer = 100

        ''スパンの数を追加
        JobClone.Nspz = JobClone.Nspz + 1

        '通りの種別と順番により、Z通りの追加を判断
        If OffsetZ < 0 Then
            '下方向に追加
            If Zno <= JobClone.KEI001.Zkai1 + 1 Then
                '地下階
                If JobClone.KEI001.Zkai1 > 0 Then
                    '地下階
                    JobClone.KEI001.Zkai1 = JobClone.KEI001.Zkai1 + 1
                Else
                    '中間階
                    JobClone.KEI001.Zkai2 = JobClone.KEI001.Zkai2 + 1
                End If
            ElseIf Zno <= JobClone.KEI001.Zkai1 + JobClone.KEI001.Zkai2 + 1 Then
                '中間階
                JobClone.KEI001.Zkai2 = JobClone.KEI001.Zkai2 + 1
            Else
                '塔屋階
                JobClone.KEI001.Zkai3 = JobClone.KEI001.Zkai3 + 1
            End If
        Else
            '上方向に追加
            If Zno < JobClone.KEI001.Zkai1 + 1 Then
                '地下階
                JobClone.KEI001.Zkai1 = JobClone.KEI001.Zkai1 + 1
            ElseIf Zno < JobClone.KEI001.Zkai1 + JobClone.KEI001.Zkai2 + 1 Then
                '中間階
                JobClone.KEI001.Zkai2 = JobClone.KEI001.Zkai2 + 1
            ElseIf JobClone.KEI001.Zkai3 > 0 Then
                '塔屋階
                JobClone.KEI001.Zkai3 = JobClone.KEI001.Zkai3 + 1
            Else
                '中間階
                JobClone.KEI001.Zkai2 = JobClone.KEI001.Zkai2 + 1
            End If
        End If

        ' By now Nspz and one of Zkai1, Zkai2 or Zkai3 have each gone up by one, chosen by the
        ' group whose index range holds Zno; e.g. with Zkai1 2, a downward insert at Zno 3 still
        ' counts as a basement. OffsetZSwapNo is the index the existing level Zno has after the
        ' insert: unchanged when the new level goes above it, Zno + 1 when the new level takes
        ' index Zno below it.
        OffsetZSwapNo = Zno
        If OffsetZ < 0 Then
            '下方向に追加
            OffsetZSwapNo = Zno + 1
        End If

        ' Zspan(i) is the height from level i to level i + 1. Both span arrays grow to the new
        ' Nspz, and the loops here use indices 1 to Nspz.
        ReDim Preserve JobClone.SpanTZ(JobClone.Nspz)
        ReDim Preserve JobClone.KEI002.Zspan(JobClone.Nspz)
        If OffsetZ > 0 Then
            '上方向
            For I = JobClone.Nspz To Zno + 2 Step -1
                ' Upward: spans above Zno move up one slot, and span Zno is split so the new level
                ' sits OffsetZ above level Zno. E.g. spans 3000, 3500 with Zno 1 and OffsetZ 1000
                ' become 1000, 2000, 3500.
                JobClone.KEI002.Zspan(I) = JobClone.KEI002.Zspan(I - 1)
            Next
            ' Zno equal to the new Nspz means Zno was the top level, so there is no span to split
            ' and the new top span is OffsetZ itself.
            If Zno = JobClone.Nspz Then
                JobClone.KEI002.Zspan(Zno) = OffsetZ
            Else
                JobClone.KEI002.Zspan(Zno + 1) = JobClone.KEI002.Zspan(Zno) - OffsetZ
                JobClone.KEI002.Zspan(Zno) = OffsetZ
            End If
        Else
            '下方向
            For I = JobClone.Nspz To Zno + 1 Step -1
                ' Downward: span Zno - 1 loses |OffsetZ| and span Zno becomes |OffsetZ|, which
                ' puts the new level that far below the old level Zno. E.g. spans 3000, 3500 with
                ' Zno 2 and OffsetZ -1000 become 2000, 1000, 3500.
                JobClone.KEI002.Zspan(I) = JobClone.KEI002.Zspan(I - 1)
            Next
            ' At Zno 1 there is no span below to shorten, so all spans move up and the new bottom
            ' span is |OffsetZ|.
            If Zno = 1 Then
                JobClone.KEI002.Zspan(Zno) = Math.Abs(OffsetZ)
            Else
                JobClone.KEI002.Zspan(Zno - 1) = JobClone.KEI002.Zspan(Zno - 1) - Math.Abs(OffsetZ)
                JobClone.KEI002.Zspan(Zno) = Math.Abs(OffsetZ)
            End If
        End If
        ' SpanTZ is rebuilt as a copy of Zspan for indices 1 to Nspz.
        For I = 1 To JobClone.Nspz
            JobClone.SpanTZ(I) = JobClone.KEI002.Zspan(I)
        Next


        If GaugeFlag = True Then
            'ゲージの表示(10%)
            nowPercent = 10
            GaugePer(1) = (nowPercent / MaxPercent) * 100
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If

        '通り名
        ReDim Preserve JobClone.JikuName.Zname(JobClone.Nspz + 1)
        ' Names are indexed by level, with Nspz + 1 of them. The loop acts only at I = Zno, so a
        ' Zno outside 1 to Nspz + 1 leaves the names unchanged and can leave NewName as Nothing
        ' for the plane below.
        For I = 1 To JobClone.Nspz + 1
            If I = Zno Then
                '追加する面を決定
                If OffsetZ > 0 Then
                    ' maxZno is the index the new level takes: Zno + 1 when it goes above, Zno
                    ' when it goes below.
                    maxZno = Zno + 1
                Else
                    maxZno = Zno
                End If
                '-------------------------------
                For P1 = JobClone.Nspz + 1 To maxZno + 1 Step -1
                    ' Names from maxZno to the old end move up one slot to free maxZno.
                    JobClone.JikuName.Zname(P1) = JobClone.JikuName.Zname(P1 - 1)
                Next P1

                If NewName Is Nothing Then
                    ' A missing name is built from OffsetZSymbol, Zno - 1 and OffsetZUnit. NewName
                    ' is ByVal, so this only affects the plane name set later.
                    NewName = OffsetZSymbol + CStr(Zno - 1) + OffsetZUnit
                End If

                JobClone.JikuName.Zname(maxZno) = NewName

                Exit For
            End If
        Next I
        If GaugeFlag = True Then
            'ゲージの表示(15%)
            nowPercent = 15
            GaugePer(1) = (nowPercent / MaxPercent) * 100
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If


        ''水平面
        UpperTiMaxNo = UBound(JobClone.HorizontalPlane)
        ' The plane array grows by one. UpperTiMaxNo keeps the old upper bound, so the renumbering
        ' loop covers only the existing planes.
        ReDim Preserve JobClone.HorizontalPlane(UpperTiMaxNo + 1)
        ' NewZno is the new level's index, the same value as maxZno above.
        NewZno = Zno
        If OffsetZ > 0 Then
            NewZno = Zno + 1
        End If

        For I = 1 To UpperTiMaxNo
            ' Only level planes (Syu 1) at or above the new index move up. Planes of other kinds,
            ' and the negative Zno values -1 and -2, stay as they are.
            If JobClone.HorizontalPlane(I).Zno >= NewZno And
               JobClone.HorizontalPlane(I).Syu = 1 Then
                JobClone.HorizontalPlane(I).Zno = JobClone.HorizontalPlane(I).Zno + 1
            End If
        Next

        ' The new plane takes HID MaxHID + 1, and MaxHID is then advanced to that value.
        JobClone.HorizontalPlane(UpperTiMaxNo + 1) = New FileFormat.HorizontalPlanexStructure
        JobClone.HorizontalPlane(UpperTiMaxNo + 1).HID = JobClone.KEI001.MaxHID + 1
        JobClone.HorizontalPlane(UpperTiMaxNo + 1).Zno = NewZno
        JobClone.HorizontalPlane(UpperTiMaxNo + 1).Syu = 1
        JobClone.HorizontalPlane(UpperTiMaxNo + 1).Zname = NewName
        JobClone.HorizontalPlane(UpperTiMaxNo + 1).ConnectHID = 0
        JobClone.KEI001.MaxHID = JobClone.KEI001.MaxHID + 1
        If GaugeFlag = True Then
            'ゲージの表示(20%)
            nowPercent = 20
            GaugePer(1) = (nowPercent / MaxPercent) * 100
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If

        '立面
        UpperTiMaxNo = UBound(JobClone.VerticalPlane)
        ' A vertical plane covers levels Kai1 to Kai2. A range wholly above Zno moves up a level,
        ' and a range holding the new level inside or at an end grows at Kai2. E.g. Kai1 2, Kai2
        ' 4: an insert above 2 or below 4 gives 2 to 5, and an insert above 4 leaves it unchanged.
        ' Here a downward insert at Kai1 also only extends Kai2.
        For I = 1 To UpperTiMaxNo
            If Zno < JobClone.VerticalPlane(I).Kai1 Then
                JobClone.VerticalPlane(I).Kai1 = JobClone.VerticalPlane(I).Kai1 + 1
                JobClone.VerticalPlane(I).Kai2 = JobClone.VerticalPlane(I).Kai2 + 1
            ElseIf Zno = JobClone.VerticalPlane(I).Kai1 And OffsetZ > 0 Or
                (Zno > JobClone.VerticalPlane(I).Kai1 And
                 Zno < JobClone.VerticalPlane(I).Kai2) Or
                (Zno = JobClone.VerticalPlane(I).Kai2 And OffsetZ < 0) Then
                JobClone.VerticalPlane(I).Kai2 = JobClone.VerticalPlane(I).Kai2 + 1
            ElseIf Zno = JobClone.VerticalPlane(I).Kai1 And OffsetZ < 0 Then
                JobClone.VerticalPlane(I).Kai2 = JobClone.VerticalPlane(I).Kai2 + 1
            End If
        Next

        If GaugeFlag = True Then
            'ゲージの表示(25%)
            nowPercent = 25
            GaugePer(1) = (nowPercent / MaxPercent) * 100
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If

        Dim NX As Integer
        NX = JobClone.KEI001.Xspan + 1
        Dim NY As Integer
        NY = JobClone.KEI001.Yspan + 1
        Dim NZ As Integer
        ' NZ is the number of levels after the insert, taken from the updated group counts.
        NZ = JobClone.KEI001.Zkai1 + JobClone.KEI001.Zkai2 + JobClone.KEI001.Zkai3 + 1

        ' NID maps a level index to its level plane's HID. Slot 0 holds the plane with Zno -1 and
        ' slot NZ + 1 the plane with Zno -2, so indices 0 to NZ + 1 cover both ends.
        Dim NID() As Integer
        ReDim NID(NZ + 1)

        For I = 1 To UBound(JobClone.HorizontalPlane)
            If JobClone.HorizontalPlane(I).Syu = 1 Then
                Phase = JobClone.HorizontalPlane(I).Zno
                If Phase = -1 Then
                    Phase = 0
                ElseIf Phase = -2 Then
                    Phase = NZ + 1
                End If
                NID(Phase) = JobClone.HorizontalPlane(I).HID

            End If
        Next

        '階のNIDを取得(変更後の階)
        Dim TNowID As Integer
        ' OffsetZSwapNo is where the existing reference level now sits, and NewZno is the new
        ' level. The first INZPLANE result selects the nodes and KeiTori entries to copy, and the
        ' second becomes the HID of the copies.
        TNowID = INZPLANE(OffsetZSwapNo, 1, JobClone.Nspz, JobClone.KEI001, JobClone.HorizontalPlane)

        '階のNIDを取得(変更前の階)
        Dim BNowID As Integer
        BNowID = INZPLANE(NewZno, 1, JobClone.Nspz, JobClone.KEI001, JobClone.HorizontalPlane)

        UpperTiMaxNo = 0
        ' Stack is fixed before the loop, so nodes appended inside it are never revisited.
        ' Progress runs from 25 to 65 percent, and with Stack 0 the loop body and its division
        ' never run.
        Stack = UBound(JobClone.KeiNode)
        For I = 1 To Stack
            If GaugeFlag = True Then
                'ゲージの表示(25%～65%)
                nowPercent = 25 + CInt((I / Stack) * 40)
                GaugePer(1) = (nowPercent / MaxPercent) * 100
                BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
            End If


            ' Each node on the reference level is copied onto the new level with the same X, Y and
            ' VIDs, its Z moved by OffsetZ, and a fresh ID of MaxNID + 1.
            If JobClone.KeiNode(I).HID = TNowID Then
                UpperTiMaxNo = UpperTiMaxNo + 1

                ReDim Preserve JobClone.KeiNode(Stack + UpperTiMaxNo)
                JobClone.KeiNode(Stack + UpperTiMaxNo) = New FileFormat.KEINODExStructure
                JobClone.KeiNode(Stack + UpperTiMaxNo).ID = JobClone.KEI001.MaxNID + 1
                JobClone.KeiNode(Stack + UpperTiMaxNo).HID = BNowID
                JobClone.KeiNode(Stack + UpperTiMaxNo).VID1 = JobClone.KeiNode(I).VID1
                JobClone.KeiNode(Stack + UpperTiMaxNo).VID2 = JobClone.KeiNode(I).VID2
                JobClone.KeiNode(Stack + UpperTiMaxNo).PosiX = JobClone.KeiNode(I).PosiX
                JobClone.KeiNode(Stack + UpperTiMaxNo).PosiY = JobClone.KeiNode(I).PosiY
                JobClone.KeiNode(Stack + UpperTiMaxNo).PosiZ =
                    JobClone.KeiNode(I).PosiZ + OffsetZ
                JobClone.KEI001.MaxNID = JobClone.KEI001.MaxNID + 1
            End If
        Next I

        ' Inserting below level 1 puts the copies under the old bottom, and then every node except
        ' those on NID(0)'s plane rises by |OffsetZ|. E.g. bottom at Z 0 with OffsetZ -1000:
        ' copies are made at -1000, then all rise by 1000, so the new level sits at 0 and the old
        ' bottom at 1000.
        If Zno = 1 And OffsetZ < 0 Then
            '元の接点より下の接点のZ値に新しい接点のZ値OffsetZ分を加える
            For I = 1 To UBound(JobClone.KeiNode)
                If JobClone.KeiNode(I).HID <> NID(0) Then
                    '追加する階よりも上の階
                    JobClone.KeiNode(I).PosiZ = JobClone.KeiNode(I).PosiZ - OffsetZ
                End If
            Next
        End If

        ' Zno = NZ - 1 is the old top level, since NZ already counts the new one. For an insert
        ' above it, only nodes on the Zno -2 plane in NID(NZ + 1) are raised by OffsetZ.
        If Zno = NZ - 1 And OffsetZ > 0 Then
            '追加する階が最上階の場合のZ値の挿入でZ値が変わる階は最上階に限る
            For I = 1 To UBound(JobClone.KeiNode)
                If JobClone.KeiNode(I).HID = NID(NZ + 1) Then
                    JobClone.KeiNode(I).PosiZ = JobClone.KeiNode(I).PosiZ + OffsetZ
                End If
            Next
        End If

        UpperTiMaxNo = 0
        ' KeiTori goes through the same copy and shift steps as KeiNode, with progress running
        ' from 65 to 100 percent.
        Stack = UBound(JobClone.KeiTori)
        For I = 1 To Stack
            If GaugeFlag = True Then
                'ゲージの表示(65%～100%)
                nowPercent = 65 + CInt((I / Stack) * 35)
                GaugePer(1) = (nowPercent / MaxPercent) * 100
                BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
            End If


            If JobClone.KeiTori(I).HID = TNowID Then
                UpperTiMaxNo = UpperTiMaxNo + 1

                ReDim Preserve JobClone.KeiTori(Stack + UpperTiMaxNo)
                JobClone.KeiTori(Stack + UpperTiMaxNo) = New FileFormat.KEINODExStructure
                ' A copied KeiTori entry reads its ID from KeiNode at the same array index, and
                ' MaxNID is not advanced here.
                JobClone.KeiTori(Stack + UpperTiMaxNo).ID = JobClone.KeiNode(Stack + UpperTiMaxNo).ID
                JobClone.KeiTori(Stack + UpperTiMaxNo).HID = BNowID
                JobClone.KeiTori(Stack + UpperTiMaxNo).VID1 = JobClone.KeiTori(I).VID1
                JobClone.KeiTori(Stack + UpperTiMaxNo).VID2 = JobClone.KeiTori(I).VID2
                JobClone.KeiTori(Stack + UpperTiMaxNo).PosiX = JobClone.KeiTori(I).PosiX
                JobClone.KeiTori(Stack + UpperTiMaxNo).PosiY = JobClone.KeiTori(I).PosiY
                JobClone.KeiTori(Stack + UpperTiMaxNo).PosiZ =
                JobClone.KeiTori(I).PosiZ + OffsetZ


            End If
        Next I
        If Zno = 1 And OffsetZ < 0 Then
            '元の接点より下の接点のZ値に新しい接点のZ値OffsetZ分を加える
            For I = 1 To UBound(JobClone.KeiTori)
                If JobClone.KeiTori(I).HID <> NID(0) Then
                    '追加する階よりも上の階
                    JobClone.KeiTori(I).PosiZ = JobClone.KeiTori(I).PosiZ - OffsetZ
                End If
            Next
        End If

        If Zno = NZ - 1 And OffsetZ > 0 Then
            '追加する階が最上階の場合のZ値の挿入でZ値が変わる階は最上階に限る
            For I = 1 To UBound(JobClone.KeiTori)
                If JobClone.KeiTori(I).HID = NID(NZ + 1) Then
                    JobClone.KeiTori(I).PosiZ = JobClone.KeiTori(I).PosiZ + OffsetZ
                End If
            Next
        End If

        '柱
        Stack = UBound(JobClone.KEI401)
        ' A column range that starts above Zno, or at Zno when the new level goes below it, moves
        ' up a level. A range that holds the new level inside or at an end grows at Kai2. E.g.
        ' Kai1 2, Kai2 4: downward at 2 gives 3 to 5, upward at 2 gives 2 to 5, and upward at 4
        ' leaves 2 to 4.
        For I = 1 To Stack
            If Zno < JobClone.KEI401(I).Kai1 Or (Zno = JobClone.KEI401(I).Kai1 And OffsetZ < 0) Then
                JobClone.KEI401(I).Kai1 += 1
                JobClone.KEI401(I).Kai2 += 1
            ElseIf Zno = JobClone.KEI401(I).Kai1 And OffsetZ > 0 Or
                   Zno = JobClone.KEI401(I).Kai2 And OffsetZ < 0 Or
                   Zno > JobClone.KEI401(I).Kai1 And
                   Zno < JobClone.KEI401(I).Kai2 Then
                JobClone.KEI401(I).Kai2 += 1
            End If
        Next
        '梁
        Stack = UBound(JobClone.KEI402)
        ' Beams follow the same rule as columns.
        For I = 1 To Stack
            If Zno < JobClone.KEI402(I).Kai1 Or (Zno = JobClone.KEI402(I).Kai1 And OffsetZ < 0) Then
                JobClone.KEI402(I).Kai1 += 1
                JobClone.KEI402(I).Kai2 += 1
            ElseIf Zno = JobClone.KEI402(I).Kai1 And OffsetZ > 0 Or
                   Zno = JobClone.KEI402(I).Kai2 And OffsetZ < 0 Or
                   Zno > JobClone.KEI402(I).Kai1 And
                   Zno < JobClone.KEI402(I).Kai2 Then
                JobClone.KEI402(I).Kai2 += 1
            End If
        Next


        If GaugeFlag = True Then
            'ゲージの表示(95%)
            nowPercent = 95
            GaugePer(1) = (nowPercent / MaxPercent) * 100
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If
        ' When DummyFloor is absent or empty nothing is done, and the Jump25 label closes that
        ' empty branch.
        If JobClone.DummyFloor Is Nothing OrElse UBound(JobClone.DummyFloor) = 0 Then
Jump25:
        Else
            ' P1 is the new level's index, the same value as maxZno.
            If OffsetZ > 0 Then
                P1 = Zno + 1
            Else
                P1 = Zno
            End If

            UpperTiMaxNo = UBound(JobClone.DummyFloor)
            ReDim Preserve JobClone.DummyFloor(UpperTiMaxNo + 1)
            JobClone.DummyFloor(UpperTiMaxNo + 1) = New FileFormat.KEI301xStructure
            ' If the new index lies past the old end, the appended element serves as the new
            ' level's entry. Otherwise each ConnectZ from P1 on moves up one slot and P1 gets an
            ' empty ConnectZ. Only ConnectZ moves; the other fields stay at their index.
            If P1 > UpperTiMaxNo Then
                JobClone.DummyFloor(UpperTiMaxNo + 1).ConnectZ = ""
            Else
                UpperTiMaxNo = UpperTiMaxNo + 1
                For P2 = UpperTiMaxNo To P1 + 1 Step -1
                    JobClone.DummyFloor(P2).ConnectZ = JobClone.DummyFloor(P2 - 1).ConnectZ
                Next
                JobClone.DummyFloor(P1).ConnectZ = ""
            End If
        End If

        UpperTiMaxNo = UBound(JobClone.KeiToolLine)
        For I = 1 To UpperTiMaxNo
            ' Only lines with XYZ = 0 carry level numbers in Frm1..Frm2. An upward insert at Frm1
            ' or a downward insert at Frm2 extends the range.
            If JobClone.KeiToolLine(I).XYZ = 0 Then
                ' The shift and extend cases follow the column rule above.
                If Zno < JobClone.KeiToolLine(I).Frm1 Or (Zno = JobClone.KeiToolLine(I).Frm1 And OffsetZ < 0) Then
                    JobClone.KeiToolLine(I).Frm1 = JobClone.KeiToolLine(I).Frm1 + 1
                    JobClone.KeiToolLine(I).Frm2 = JobClone.KeiToolLine(I).Frm2 + 1
                ElseIf Zno = JobClone.KeiToolLine(I).Frm1 And OffsetZ > 0 Or
                Zno = JobClone.KeiToolLine(I).Frm2 And OffsetZ < 0 Or
                Zno > JobClone.KeiToolLine(I).Frm1 And Zno < JobClone.KeiToolLine(I).Frm2 Then
                    JobClone.KeiToolLine(I).Frm2 = JobClone.KeiToolLine(I).Frm2 + 1
                End If
            End If
        Next I
        ' KeiEnko is skipped through Jump28 when absent or empty. Its rule matches the column
        ' rule, except that an upward insert at Kai1 matches no branch, so such an entry keeps its
        ' Kai1 and Kai2.
        If JobClone.KeiEnko Is Nothing OrElse UBound(JobClone.KeiEnko) = 0 Then
            GoTo Jump28
        Else
            UpperTiMaxNo = UBound(JobClone.KeiEnko)
            For I = 1 To UpperTiMaxNo
                If Zno < JobClone.KeiEnko(I).Kai1 Or Zno = JobClone.KeiEnko(I).Kai1 And OffsetZ < 0 Then
                    JobClone.KeiEnko(I).Kai1 = JobClone.KeiEnko(I).Kai1 + 1
                    JobClone.KeiEnko(I).Kai2 = JobClone.KeiEnko(I).Kai2 + 1
                ElseIf Zno > JobClone.KeiEnko(I).Kai1 And Zno < JobClone.KeiEnko(I).Kai2 Or
                Zno = JobClone.KeiEnko(I).Kai2 And OffsetZ < 0 Then
                    JobClone.KeiEnko(I).Kai2 = JobClone.KeiEnko(I).Kai2 + 1
                End If
            Next
        End If
Jump28:
        'SCSIGD
        Stack = UBound(JobClone.SCSIGD)
        For I = 1 To Stack
            ' Entries above the inserted level are renumbered.
            If Zno < JobClone.SCSIGD(I).Z Or (Zno = JobClone.SCSIGD(I).Z And OffsetZ < 0) Then
                ' A downward insert at Z also counts as above, because the new level then takes
                ' index Z.
                JobClone.SCSIGD(I).Z = JobClone.SCSIGD(I).Z + 1
            End If
        Next


        '3DViewのZ開始終了
        If Zno < JobClone.View3DSetting.ViewZs Or (Zno = JobClone.View3DSetting.ViewZs And OffsetZ < 0) Then
            ' The 3D view's level range ViewZs to ViewZe follows the column rule.
            JobClone.View3DSetting.ViewZs = JobClone.View3DSetting.ViewZs + 1
            JobClone.View3DSetting.ViewZe = JobClone.View3DSetting.ViewZe + 1
        ElseIf Zno = JobClone.View3DSetting.ViewZs And OffsetZ > 0 Or
               Zno = JobClone.View3DSetting.ViewZe And OffsetZ < 0 Or
               Zno > JobClone.View3DSetting.ViewZs And
               Zno < JobClone.View3DSetting.ViewZe Then
            JobClone.View3DSetting.ViewZe = JobClone.View3DSetting.ViewZe + 1
        End If

        If GaugeFlag = True Then
            'ゲージの表示(100%)
            GaugePer(1) = 100
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If

        ' These calls run last and receive the same Zno and OffsetZ, after the counts, spans,
        ' planes and nodes have been updated.
        Call le(JobClone, Zno, OffsetZ)
        Call lc(JobClone, Zno, OffsetZ)
        Call ld(JobClone, Zno, OffsetZ)
        Call InsertMateArray(JobClone, Zno, OffsetZ)
        Call DuplicateMateRebarRow(JobClone, Zno, OffsetZ)


        ' CalcNearPoint runs on the updated KeiNode using gauge slot 2, and GaugePer(2) is set to
        ' 100 once it returns.
        If NearPointCalcFlag Then
            '接点の計算
            Call CalcNearPoint(True, JobClone.KeiNode, GaugeTxt, GaugePer, 2)

            If GaugeFlag = True Then
                'ゲージの表示(20)
                GaugePer(2) = 100
                BasicTool.GaugeProgress.GaugePercent(GaugePer(2), GaugeTxt(2))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes level Zno from the current job. It does nothing when JobData.KeiNode has no element
    ''' past index 0, and it shows a two-slot gauge when GaugeFlag is set.
    ''' </summary>
    Public Shared Sub ZJikuDelete(ByVal Zno As Integer, Optional ByVal GaugeFlag As Boolean = True, Optional ByVal IOjob As String = "")

        If UBound(JobData.KeiNode) < 1 Then
            Exit Sub
        End If
        '　ジョブ名が指定された時に，変更する
        If IOjob <> "" Then
            ' selectedJob is switched to IOjob before any data is copied.
            selectedJob = IOjob
        End If

        ' The arrays run from 0 to 2, and slots 1 and 2 are the gauge slots, as in ZJikuAddData.
        Dim GaugeTxt(2) As String
        GaugeTxt(1) = JikuStringListray.JikuT0009
        GaugeTxt(2) = JikuStringListray.JikuT0003

        Dim GaugePer(2) As Integer
        GaugePer(1) = 0
        GaugePer(2) = 0

        If GaugeFlag = True Then
            'ゲージを表示
            BasicTool.GaugeProgress.GaugeShow(GaugeTxt, Nothing)
            BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
        End If

        ' All edits go to WKJobDataClone and reach JobData only through CopyToJobData.
        ' WRITEJIKUTOOL runs after that copy.
        Dim WKJobDataClone As New JobData.StockData

        Call CopyJobData(WKJobDataClone)

        ' The gauge arrays built here are handed on, so ZJikuDeleteData can report its progress in
        ' the window opened above.
        Call ZJikuDeleteData(WKJobDataClone, Zno, True, GaugeFlag, GaugeTxt, GaugePer)

        Call WKJobDataClone.CopyToJobData()

        Call WRITEJIKUTOOL()


        ' The gauge is closed only if it was shown, after the data has been written.
        If GaugeFlag = True Then
            'ゲージを閉じる
            BasicTool.GaugeProgress.GaugeClose()
        End If
    End Sub
End Class
