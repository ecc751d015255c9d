' Sorts the model's X and Y grid axes by distance and its stories by height, and converts column
' or post section definitions from the loaded model into the job database. ConvertColumnSection
' sizes the shared member table ConvData.gGirPos and walks the RC, SRC, S and CFT section lists in
' that order. It hands each section to a per-type converter that appends to the shared CCCSTA and
' CBPSTA arrays, then trims, sorts, logs and writes those arrays. AddCCCSTA_RC builds one RC
' record, rewrites its mark with SplitFugo, and either reuses an identical earlier record or
' appends the new one, adding a letter suffix when the mark is already taken. The sorting and
' conversion routines all read and change the module-level model held in stb.
Imports SCLib4
Imports SBIMtool

Partial Public Module FromSTB14

#Region "並び替え"

    ''' <summary>
    ''' X通り芯、Y通り芯をdistance（距離）の大きさの順に並び替える
    ''' </summary>
    Private Sub SortWK_CoordBydistance()
        ' Both axis lists are sorted in place by an exchange sort. For each position i, every
        ' later entry j with a smaller distance is swapped into i, so after pass i that position
        ' holds the smallest remaining distance. Example: distances 3000, 0, 6000 become 0, 3000,
        ' 6000 after the single swap at i=0, j=1. Equal distances are never swapped because the
        ' test is strict.
        Dim i As Integer
        Dim j As Integer

        ''--------------------------------------
        ''X軸の処理
        ''--------------------------------------
        If stb.StbModel.StbAxes.StbX_Axis.Count > 0 Then
            ' The outer loop stops at Count - 2 because the last position has no later entry to
            ' compare with. With a single axis it does not run at all.
            For i = 0 To stb.StbModel.StbAxes.StbX_Axis.Count - 2
                For j = i + 1 To stb.StbModel.StbAxes.StbX_Axis.Count - 1
                    ' Entries are exchanged field by field rather than by moving list elements, so
                    ' each element object keeps its position and only id, name, distance, isdummy
                    ' and the node list move. Any axis field not listed here stays behind and
                    ' would end up paired with the wrong axis after a swap.
                    If stb.StbModel.StbAxes.StbX_Axis(i).distance > stb.StbModel.StbAxes.StbX_Axis(j).distance Then
                        '//交換
                        CoordTool.SwapValue(stb.StbModel.StbAxes.StbX_Axis(i).id, stb.StbModel.StbAxes.StbX_Axis(j).id)
                        CoordTool.SwapValue(stb.StbModel.StbAxes.StbX_Axis(i).name, stb.StbModel.StbAxes.StbX_Axis(j).name)
                        CoordTool.SwapValue(stb.StbModel.StbAxes.StbX_Axis(i).distance, stb.StbModel.StbAxes.StbX_Axis(j).distance)
                        CoordTool.SwapValue(stb.StbModel.StbAxes.StbX_Axis(i).isdummy, stb.StbModel.StbAxes.StbX_Axis(j).isdummy)
                        ' The node lists are swapped by reference through a temporary, so each
                        ' list object moves intact to the other entry.
                        Dim v As List(Of STBclass14.StbNodeid) = stb.StbModel.StbAxes.StbX_Axis(i).StbNodeid_List
                        stb.StbModel.StbAxes.StbX_Axis(i).StbNodeid_List = stb.StbModel.StbAxes.StbX_Axis(j).StbNodeid_List
                        stb.StbModel.StbAxes.StbX_Axis(j).StbNodeid_List = v
                    End If
                Next
            Next
        End If
        ''--------------------------------------
        ''Y軸の処理
        ''--------------------------------------
        If stb.StbModel.StbAxes.StbY_Axis.Count > 0 Then
            ' The Y axes follow the same rules as the X axes: strict comparison, field-by-field
            ' exchange, and node lists swapped by reference.
            For i = 0 To stb.StbModel.StbAxes.StbY_Axis.Count - 2
                For j = i + 1 To stb.StbModel.StbAxes.StbY_Axis.Count - 1
                    If stb.StbModel.StbAxes.StbY_Axis(i).distance > stb.StbModel.StbAxes.StbY_Axis(j).distance Then
                        '//交換
                        CoordTool.SwapValue(stb.StbModel.StbAxes.StbY_Axis(i).id, stb.StbModel.StbAxes.StbY_Axis(j).id)
                        CoordTool.SwapValue(stb.StbModel.StbAxes.StbY_Axis(i).name, stb.StbModel.StbAxes.StbY_Axis(j).name)
                        CoordTool.SwapValue(stb.StbModel.StbAxes.StbY_Axis(i).distance, stb.StbModel.StbAxes.StbY_Axis(j).distance)
                        CoordTool.SwapValue(stb.StbModel.StbAxes.StbY_Axis(i).isdummy, stb.StbModel.StbAxes.StbY_Axis(j).isdummy)
                        Dim v As List(Of STBclass14.StbNodeid) = stb.StbModel.StbAxes.StbY_Axis(i).StbNodeid_List
                        stb.StbModel.StbAxes.StbY_Axis(i).StbNodeid_List = stb.StbModel.StbAxes.StbY_Axis(j).StbNodeid_List
                        stb.StbModel.StbAxes.StbY_Axis(j).StbNodeid_List = v
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' 階をheight（絶対基準点からの高さ）の大きさの順に並び替える
    ''' </summary>
    Private Sub SortWK_Storyhieght()
        ' Stories are put in ascending height order with the same exchange sort as the axes.
        ' Example: heights 4000, 0, -1500 are swapped at (0,1), (0,2) and (1,2), giving 0, 4000,
        ' -1500, then -1500, 4000, 0, and finally -1500, 0, 4000.
        Dim i As Integer
        Dim j As Integer

        ''--------------------------------------
        ''階の処理
        ''--------------------------------------
        If stb.StbModel.StbStories.StbStory.Count > 0 Then
            For i = 0 To stb.StbModel.StbStories.StbStory.Count - 2
                For j = i + 1 To stb.StbModel.StbStories.StbStory.Count - 1
                    ' Only id, name, height, kind, concrete_strength, isdummy and the node list
                    ' move between entries. Any other story field keeps its position during the
                    ' sort.
                    If stb.StbModel.StbStories.StbStory(i).height > stb.StbModel.StbStories.StbStory(j).height Then
                        '//交換
                        CoordTool.SwapValue(stb.StbModel.StbStories.StbStory(i).id, stb.StbModel.StbStories.StbStory(j).id)
                        CoordTool.SwapValue(stb.StbModel.StbStories.StbStory(i).name, stb.StbModel.StbStories.StbStory(j).name)
                        CoordTool.SwapValue(stb.StbModel.StbStories.StbStory(i).height, stb.StbModel.StbStories.StbStory(j).height)
                        CoordTool.SwapValue(stb.StbModel.StbStories.StbStory(i).kind, stb.StbModel.StbStories.StbStory(j).kind)
                        CoordTool.SwapValue(stb.StbModel.StbStories.StbStory(i).concrete_strength, stb.StbModel.StbStories.StbStory(j).concrete_strength)
                        CoordTool.SwapValue(stb.StbModel.StbStories.StbStory(i).isdummy, stb.StbModel.StbStories.StbStory(j).isdummy)
                        Dim v As List(Of STBclass14.StbNodeid) = stb.StbModel.StbStories.StbStory(i).StbNodeid_List
                        stb.StbModel.StbStories.StbStory(i).StbNodeid_List = stb.StbModel.StbStories.StbStory(j).StbNodeid_List
                        stb.StbModel.StbStories.StbStory(j).StbNodeid_List = v
                    End If
                Next
            Next
        End If
    End Sub

#End Region

#Region "柱断面"

    ''' <summary>
    ''' 柱（ColKind=0）または間柱（ColKind=1）の断面を変換して書き込む
    ''' </summary>
    Private Function ConvertColumnSection(ByVal ColKind As Integer) As Boolean
        ' ColKind 0 handles columns and 1 handles posts. It selects the gauge title GaugeTitle(2 +
        ' ColKind * 3), that is index 2 or 5, the member list that sizes gGirPos, and which table
        ' is written. Both output arrays start with one slot 0 that holds no record; the counters
        ' track how many records sit in slots 1..count.
        Dim CCCSTAcnt As Integer
        Dim ret As Boolean = False
        Dim CCCSTA(0) As FileFormat.CCCSTAxStructure
        CCCSTA(0) = New FileFormat.CCCSTAxStructure
        Dim CBPSTA() As FileFormat.CBPSTAxStructure
        Dim CBPSTAcnt As Integer = 0
        ReDim CBPSTA(0)
        CBPSTA(0) = New FileFormat.CBPSTAxStructure
        Dim i As Integer
        Dim cntRC As Integer = 0
        Dim cntSRC As Integer = 0
        Dim cntS As Integer = 0
        Dim cntCFT As Integer = 0
        Dim prog As Integer = 0
        Dim total As Integer = 0

        prog = 0
        BasicTool.GaugeProgress.GaugePercent(prog, GaugeTitle(2 + ColKind * 3))

        ' Each absent section list counts as zero. total is the sum of the four counts and serves
        ' as the progress denominator: 3 RC and 1 S section give total 4 and gauge steps of 25,
        ' 50, 75 and 100.
        If stb.StbModel.StbSections.StbSecColumns_RC IsNot Nothing Then
            total = stb.StbModel.StbSections.StbSecColumns_RC.Count
            cntRC = stb.StbModel.StbSections.StbSecColumns_RC.Count
        End If
        If stb.StbModel.StbSections.StbSecColumns_SRC IsNot Nothing Then
            total = total + stb.StbModel.StbSections.StbSecColumns_SRC.Count
            cntSRC = stb.StbModel.StbSections.StbSecColumns_SRC.Count
        End If
        If stb.StbModel.StbSections.StbSecColumns_S IsNot Nothing Then
            total = total + stb.StbModel.StbSections.StbSecColumns_S.Count
            cntS = stb.StbModel.StbSections.StbSecColumns_S.Count
        End If
        If stb.StbModel.StbSections.StbSecColumns_CFT IsNot Nothing Then
            total = total + stb.StbModel.StbSections.StbSecColumns_CFT.Count
            cntCFT = stb.StbModel.StbSections.StbSecColumns_CFT.Count
        End If

        Dim jobDb As DB
        Dim writeRet As Integer

        ' The member table (ConvData.gGirPos, which the section and placement steps fill and read)
        ' holds one slot per member in 1..Count, plus slot 0. An absent member list
        ' leaves just slot 0.
        If ColKind = 0 Then
            If stb.StbModel.StbMembers.StbColumns Is Nothing Then
                ReDim ConvData.gGirPos(0)
                ConvData.gGirPos(0) = New ConvData.GirPosInfo
            Else
                ReDim ConvData.gGirPos(stb.StbModel.StbMembers.StbColumns.Count)
                ConvData.gGirPos(0) = New ConvData.GirPosInfo
                For j As Integer = 1 To stb.StbModel.StbMembers.StbColumns.Count
                    ConvData.gGirPos(j) = New ConvData.GirPosInfo
                Next
            End If
        ElseIf stb.StbModel.StbMembers.StbPosts Is Nothing Then
            ReDim ConvData.gGirPos(0)
            ConvData.gGirPos(0) = New ConvData.GirPosInfo
        Else
            ReDim ConvData.gGirPos(stb.StbModel.StbMembers.StbPosts.Count)
            ConvData.gGirPos(0) = New ConvData.GirPosInfo
            For j As Integer = 1 To stb.StbModel.StbMembers.StbPosts.Count
                ConvData.gGirPos(j) = New ConvData.GirPosInfo
            Next
        End If

        ' When every list is empty, nothing is converted or written. This also keeps total from
        ' ever being used as a zero divisor in the gauge calls.
        If Not (cntRC = 0 And cntSRC = 0 And cntS = 0 And cntCFT = 0) Then
            '//RC
            For i = 1 To cntRC
                prog = prog + 1
                BasicTool.GaugeProgress.GaugePercent(CInt(prog / total * 100), GaugeTitle(2 + ColKind * 3))
                ' The loop index i is 1-based for get_AxStiffenersST, so the list is read at i - 1.
                ConvCommon.ConvLog.SecLog = New ConvCommon.ConvLog.SecLogStructure With {.SecID = stb.StbModel.StbSections.StbSecColumns_RC(i - 1).id, .SecName = stb.StbModel.StbSections.StbSecColumns_RC(i - 1).name, .SecFloor = stb.StbModel.StbSections.StbSecColumns_RC(i - 1).floor}
                If ColKind = 0 Then
                    ConvCommon.ConvLog.SecLog.SecBuzai = ""
                Else
                    ConvCommon.ConvLog.SecLog.SecBuzai = ""
                End If
                ' RC sections pass type code 1 and the 1-based index. The same arrays and counters
                ' are handed to every converter, so records from all four section types accumulate
                ' together.
                get_AxStiffenersST(CCCSTA, CCCSTAcnt, 1, i, ColKind)
            Next
            '//SRC
            For i = 1 To cntSRC
                prog = prog + 1
                BasicTool.GaugeProgress.GaugePercent(CInt(prog / total * 100), GaugeTitle(2 + ColKind * 3))
                ConvCommon.ConvLog.SecLog = New ConvCommon.ConvLog.SecLogStructure With {.SecID = stb.StbModel.StbSections.StbSecColumns_SRC(i - 1).id, .SecName = stb.StbModel.StbSections.StbSecColumns_SRC(i - 1).name, .SecFloor = stb.StbModel.StbSections.StbSecColumns_SRC(i - 1).floor}
                If ColKind = 0 Then
                    ConvCommon.ConvLog.SecLog.SecBuzai = ""
                Else
                    ConvCommon.ConvLog.SecLog.SecBuzai = ""
                End If
                ' For columns with SRCBaseFlag set, each SRC section goes through
                ' VariableRenzokuJt twice, first with final argument 1 and then with 0. Posts, and
                ' runs without the flag, get only the second call.
                If ColKind = 0 AndAlso ConvCommon.ConvLog.SRCBaseFlag Then
                    VariableRenzokuJt(CCCSTA, CCCSTAcnt, CBPSTA, CBPSTAcnt, 3, i, ColKind, 1)
                End If
                VariableRenzokuJt(CCCSTA, CCCSTAcnt, CBPSTA, CBPSTAcnt, 3, i, ColKind, 0)
            Next
            '//S
            For i = 1 To cntS
                prog = prog + 1
                BasicTool.GaugeProgress.GaugePercent(CInt(prog / total * 100), GaugeTitle(2 + ColKind * 3))
                ConvCommon.ConvLog.SecLog = New ConvCommon.ConvLog.SecLogStructure With {.SecID = stb.StbModel.StbSections.StbSecColumns_S(i - 1).id, .SecName = stb.StbModel.StbSections.StbSecColumns_S(i - 1).name, .SecFloor = stb.StbModel.StbSections.StbSecColumns_S(i - 1).floor}
                If ColKind = 0 Then
                    ConvCommon.ConvLog.SecLog.SecBuzai = ""
                Else
                    ConvCommon.ConvLog.SecLog.SecBuzai = ""
                End If
                ' S sections go to xl and CFT sections to SetSrd, both with type code 2 and the
                ' shared arrays.
                xl(CCCSTA, CCCSTAcnt, CBPSTA, CBPSTAcnt, 2, i, ColKind)
            Next
            '//CFT
            For i = 1 To cntCFT
                prog = prog + 1
                BasicTool.GaugeProgress.GaugePercent(CInt(prog / total * 100), GaugeTitle(2 + ColKind * 3))
                ConvCommon.ConvLog.SecLog = New ConvCommon.ConvLog.SecLogStructure With {.SecID = stb.StbModel.StbSections.StbSecColumns_CFT(i - 1).id, .SecName = stb.StbModel.StbSections.StbSecColumns_CFT(i - 1).name, .SecFloor = stb.StbModel.StbSections.StbSecColumns_CFT(i - 1).floor}
                If ColKind = 0 Then
                    ConvCommon.ConvLog.SecLog.SecBuzai = ""
                Else
                    ConvCommon.ConvLog.SecLog.SecBuzai = ""
                End If
                SetSrd(CCCSTA, CCCSTAcnt, CBPSTA, CBPSTAcnt, 2, i, ColKind)
            Next

            ' Trimming to the used counts makes UBound equal the record count, which the later
            ' UBound(CCCSTA) > 0 tests rely on. Sorting comes before AddSecLog and CheckSecLog, so
            ' both see the final order.
            ReDim Preserve CCCSTA(CCCSTAcnt)
            ReDim Preserve CBPSTA(CBPSTAcnt)
            SortCCCSTA(CCCSTA, 2)
            ConvCommon.ConvLog.AddSecLog(CCCSTA)
            BasicTool.GaugeProgress.GaugePercent(100, GaugeTitle(2 + ColKind * 3))
            ConvCommon.ConvLog.CheckSecLog(CCCSTA)

            jobDb = New DB(BasicTool.JobFile, "")
            writeRet = 0
            ' ColKind 0 writes the column table and 1 writes the post table. Any other value skips
            ' the section write and leaves writeRet at 0.
            Select Case ColKind
                Case 0
                    BasicTool.GaugeProgress.GaugePercent(100, "")
                    writeRet = jobDb.WriteCCCSTA(CCCSTA, False)
                Case 1
                    BasicTool.GaugeProgress.GaugePercent(100, "")
                    writeRet = jobDb.WritePPPSTA(CCCSTA, False)
            End Select
            ' A failed section write adds the database message to ErrorList and skips both the
            ' CBPSTA write and every menu flag.
            If writeRet <> 0 Then
                ConvCommon.ConvLog.ErrorList.Add(jobDb.GetErrorMsg(writeRet))
            Else
                If CBPSTAcnt > 0 Then
                    writeRet = jobDb.WriteCBPSTA(CBPSTA, False)
                    If writeRet <> 0 Then
                        ConvCommon.ConvLog.ErrorList.Add(jobDb.GetErrorMsg(writeRet))
                    End If
                End If
                ' The menu flags are set only when at least one section record exists, with a
                ' different code for columns and for posts.
                If UBound(CCCSTA) > 0 Then
                    Select Case ColKind
                        Case 0
                            AddMENUONOFF(1322, 1)
                        Case 1
                            AddMENUONOFF(1323, 1)
                    End Select
                End If
                ' At this point writeRet holds the CBPSTA write result. The flag is set only if
                ' that write ran and returned 0.
                If CBPSTAcnt > 0 AndAlso writeRet = 0 Then
                    AddMENUONOFF(1326, 1)
                End If
                If UBound(CCCSTA) > 0 Then
                    AddMENUONOFF(1320, 1)
                End If
            End If
        End If
        Return ret
    End Function

    ''' <summary>
    ''' RC柱断面を追加する（同じ断面があればその番号を返す）
    ''' </summary>
    Private Function AddCCCSTA_RC(ByVal SecNo As Integer, ByRef DataCnt As Integer, ByRef CCCSTA() As FileFormat.CCCSTAxStructure, Optional ByVal Kai As Integer = 0) As Integer
        ' Returns the CCCSTA index for RC section SecNo, which is a 0-based index into
        ' StbSecColumns_RC. The index points either to an identical earlier record or to a newly
        ' appended one. DataCnt is the number of used slots 1..DataCnt and grows by one only on
        ' append.
        Dim ret As Integer = 0
        Dim bkai As Integer = 0
        Dim tkai As Integer = 0
        ' A positive Kai pins the record to that single floor (Bkai = Tkai = Kai). Otherwise both
        ' stay 0.
        If Kai > 0 Then
            bkai = Kai
            tkai = bkai
        End If
        Dim wk As FileFormat.CCCSTAxStructure = New FileFormat.CCCSTAxStructure With {.ST = 1, .Bkai = bkai, .Tkai = tkai, .Fugo = stb.StbModel.StbSections.StbSecColumns_RC(SecNo).name}
        Dim cnt As Integer
        Dim found As Boolean
        Dim baseFugo As String
        Dim key As String = ""
        Dim num As String = ""

        ' The mark's leading part is replaced with the configured BuzaiKey while the number part
        ' is kept. Example: if the split gives key "X" and num "12" and BuzaiKey is "C", the mark
        ' becomes "C12".
        SplitFugo(wk.Fugo, key, num)
        If JobData.DefKeyFugo.FCC.BuzaiKey <> key Then
            wk.Fugo = JobData.DefKeyFugo.FCC.BuzaiKey & num
        End If
        ConvCommon.ConvLog.SecLog = New ConvCommon.ConvLog.SecLogStructure With {.SecID = stb.StbModel.StbSections.StbSecColumns_RC(SecNo).id, .SecName = stb.StbModel.StbSections.StbSecColumns_RC(SecNo).name, .SecFloor = stb.StbModel.StbSections.StbSecColumns_RC(SecNo).floor, .SecBuzai = ""}
        xk(wk, SecNo)

        cnt = 0
        found = False
        baseFugo = wk.Fugo
        ConvCommon.ConvLog.SecLog.SecErrorMes = ""
        ' A stored record is compared only when it has the same mark and its floor range
        ' Bkai..Tkai contains wk.Bkai. If its sizes and every bar field match, its index is
        ' returned and nothing is added.
        For i As Integer = 1 To DataCnt
            If CCCSTA(i).Fugo = wk.Fugo And (CCCSTA(i).Bkai <= wk.Bkai And wk.Bkai <= CCCSTA(i).Tkai) Then
                If CCCSTA(i).DX = wk.DX AndAlso CCCSTA(i).DY = wk.DY AndAlso
                    CCCSTA(i).TKIN.FKEI = wk.TKIN.FKEI AndAlso CCCSTA(i).TKIN.HKEI = wk.TKIN.HKEI AndAlso
                    CCCSTA(i).TKIN.x1futo = wk.TKIN.x1futo AndAlso CCCSTA(i).TKIN.x2futo = wk.TKIN.x2futo AndAlso
                    CCCSTA(i).TKIN.y1futo = wk.TKIN.y1futo AndAlso CCCSTA(i).TKIN.y2futo = wk.TKIN.y2futo AndAlso
                    CCCSTA(i).TKIN.x1hoso = wk.TKIN.x1hoso AndAlso CCCSTA(i).TKIN.x2hoso = wk.TKIN.x2hoso AndAlso
                    CCCSTA(i).TKIN.y1hoso = wk.TKIN.y1hoso AndAlso CCCSTA(i).TKIN.y2hoso = wk.TKIN.y2hoso AndAlso
                    CCCSTA(i).TSIN.FKEI = wk.TSIN.FKEI AndAlso CCCSTA(i).TSIN.HKEI = wk.TSIN.HKEI AndAlso
                    CCCSTA(i).TSIN.xfuto = wk.TSIN.xfuto AndAlso CCCSTA(i).TSIN.xhoso = wk.TSIN.xhoso AndAlso
                    CCCSTA(i).TSIN.yfuto = wk.TSIN.yfuto AndAlso CCCSTA(i).TSIN.yhoso = wk.TSIN.yhoso AndAlso
                    CCCSTA(i).THOOP.KEI = wk.THOOP.KEI AndAlso CCCSTA(i).THOOP.PIT = wk.THOOP.PIT AndAlso
                    CCCSTA(i).THOOP.XNUM = wk.THOOP.XNUM AndAlso CCCSTA(i).THOOP.YNUM = wk.THOOP.YNUM Then
                    found = True
                End If
                If found Then
                    ret = i
                    Exit For
                End If
                '//符号が重複する場合は末尾に a,b,c... を付ける
                ConvCommon.ConvLog.SecLog.SecErrorMes = "" & baseFugo & "" & baseFugo & Chr(97 + cnt)
                wk.Fugo = baseFugo & Chr(97 + cnt)
                cnt = cnt + 1
                If ConvCommon.ConvLog.SecLog.SecErrorMes <> "" Then
                    ConvCommon.ConvLog.AddSecLog(0)
                End If
            End If
        Next
        If Not found Then
            DataCnt = DataCnt + 1
            ' When the array is full it grows with ten spare slots. Example: UBound 5 and DataCnt
            ' becoming 6 resize it to 16. Storing wk.Clone() keeps the array entry separate from
            ' the working record.
            If UBound(CCCSTA) < DataCnt Then
                ReDim Preserve CCCSTA(DataCnt + 10)
            End If
            CCCSTA(DataCnt) = wk.Clone()
            ret = DataCnt
        End If
        Return ret
    End Function

    ''' <summary>
    ''' 符号を記号部と番号部に分ける
    ''' </summary>
    Private Sub SplitFugo(ByVal Fugo As String, ByRef Key As String, ByRef Num As String)
        ' Scans the mark left to right. At the first character that matches one of the listed
        ' cases, Key gets everything before it and Num gets that character onward. If no character
        ' matches, both stay empty.
        Key = ""
        Num = ""
        For i As Integer = 1 To Len(Fugo)
            Dim s As String = Mid(Fugo, i, 1)
            Select Case s
                Case "", "", "", "", "", "", "", "", "", ""
                    Key = Mid(Fugo, 1, i - 1)
                    Num = Mid(Fugo, i)
                    Exit Sub
            End Select
        Next
    End Sub

#End Region

End Module
