' Keeps the grid-line and node indexes of the current job in shared arrays and drives
' recalculation and editing of grid lines, levels and nodes. MakeJikuIndex turns the plane records
' of JobData into lookup tables: plane ID to grid slot, slot to ID, and grid position to node
' number. MakeNodeIndex rebuilds only the node part from the NumX, NumY, NumZ, VIDIndex and
' HIDIndex values that MakeJikuIndex leaves, so it must run after it. CalcJikuAll chains the span
' read, index build, node generation, numbering, same-position grouping and the KEI001 write.
' CalcJikuAll, MoveNodeArrange and XJikuAdd can replace the shared selectedJob, which later calls
' keep using.
Option Strict Off
Option Explicit On

Imports SCLib4
Imports SCLib4.EXCEL
Imports SCLib4.FileTool
Imports SCLib4.WORD
Imports SQLite

Partial Public Class JikuTool

    Shared Work1 As Double
    Shared Work2 As Double
    Shared Work3 As Double
    Shared Work4 As Double
    Shared Work5 As Double
    Shared Work6 As Double
    ''' <summary>
    ''' Maps an (X, Y, Z) grid slot to the node number placed there; slot 0 and slot Num+1 of each
    ''' axis hold the -1 and -2 edge lines.
    ''' </summary>
    Shared NodeIndex(,,) As Integer
    ''' <summary>
    ''' Inverse of NodeIndex, from node number to its X, Y and Z slot; index 0 stays unused.
    ''' </summary>
    Shared NodeXYZ() As XYZNO
    ''' <summary>
    ''' Span count plus one per axis, set by MakeJikuIndex; slot arrays run from 0 to Num+1 so both
    ''' edge lines fit.
    ''' </summary>
    Shared NumX As Integer
    Shared NumY As Integer
    Shared NumZ As Integer
    ''' <summary>
    ''' Indexed by vertical plane ID, holding its slot in Tno and its axis in Syu (1 for X, 2 for
    ''' Y); sized to the largest ID, so IDs need not be contiguous.
    ''' </summary>
    Shared VIDIndex() As VHXYZ
    ''' <summary>
    ''' Indexed by horizontal plane ID, holding its Z slot in Tno, with Syu set to 3.
    ''' </summary>
    Shared HIDIndex() As VHXYZ
    ''' <summary>
    ''' Job used for each DB opened here; starts as BasicTool.JobFile and is replaced whenever a
    ''' caller passes a job name.
    ''' </summary>
    Shared selectedJob As String = BasicTool.JobFile

    ''' <summary>
    ''' 道通り番号から座標インデックスを求める
    ''' </summary>
    ''' <param name="EscCheck"></param>
    ''' <remarks></remarks>
    Private Shared Sub MakeJikuIndex(Optional ByVal EscCheck As Boolean = True)
        Dim i, n1, n2, n3 As Integer

        ' Example: Nspx = 3 gives NumX = 4, so xAxisIds runs 0..5, with slot 0 for Tno -1, slot 5
        ' for Tno -2 and other Tno values used as their own slot.
        NumX = JobData.Nspx + 1
        NumY = JobData.Nspy + 1
        NumZ = JobData.Nspz + 1

        ReDim xAxisIds(NumX + 1)    'X軸道通り番号(座標インデックス)
        ReDim yAxisIds(NumY + 1)    'Y軸道通り番号(座標インデックス)
        ReDim zAxisIds(NumZ + 1)    'Z軸道通り番号(座標インデックス)

        Dim MaxVID As Integer = 0
        Dim MaxHID As Integer = 0
        ' Plane arrays are read from index 1, so element 0 is never used; the largest ID fixes the
        ' size of VIDIndex and HIDIndex.
        For i = 1 To UBound(JobData.VerticalPlane)
            If JobData.VerticalPlane(i).VID > MaxVID Then
                MaxVID = JobData.VerticalPlane(i).VID
            End If
        Next

        For i = 1 To UBound(JobData.HorizontalPlane)
            If JobData.HorizontalPlane(i).HID > MaxHID Then
                MaxHID = JobData.HorizontalPlane(i).HID
            End If
        Next

        ReDim VIDIndex(MaxVID)              'X,Y座標インデックスVID(VID->Xn,Yn,種別)
        ReDim HIDIndex(MaxHID)              'Z座標インデックスHID(HID->Zn,種別)

        For i = 1 To UBound(JobData.VerticalPlane)
            n2 = JobData.VerticalPlane(i).VID
            If JobData.VerticalPlane(i).Syu = 1 Then    'X通り
                n3 = JobData.VerticalPlane(i).Tno
                ' Mapping -1 and -2 to the first and last slot puts the edge lines in the same
                ' index space as numbered lines.
                If n3 = -1 Then
                    n3 = 0
                ElseIf n3 = -2 Then
                    n3 = NumX + 1
                End If

                xAxisIds(n3) = n2
                VIDIndex(n2) = New VHXYZ With {.Tno = n3, .Syu = 1}
            ElseIf JobData.VerticalPlane(i).Syu = 2 Then   'Y通り
                n3 = JobData.VerticalPlane(i).Tno
                If n3 = -1 Then
                    n3 = 0
                ElseIf n3 = -2 Then
                    n3 = NumY + 1
                End If

                yAxisIds(n3) = n2
                VIDIndex(n2) = New VHXYZ With {.Tno = n3, .Syu = 2}
            End If
        Next

        For i = 1 To UBound(JobData.HorizontalPlane)
            ' Only horizontal planes with Syu 1 become Z lines; others get no HIDIndex entry.
            If JobData.HorizontalPlane(i).Syu = 1 Then   'Z通り
                n3 = JobData.HorizontalPlane(i).Zno
                If n3 = -1 Then
                    n3 = 0
                ElseIf n3 = -2 Then
                    n3 = NumZ + 1
                End If

                zAxisIds(n3) = JobData.HorizontalPlane(i).HID
                HIDIndex(JobData.HorizontalPlane(i).HID) = New VHXYZ With {.Tno = n3, .Syu = 3}
            End If
        Next

        ' When there are no nodes, NodeIndex and NodeXYZ keep whatever they held before.
        If JobData.KeiNode IsNot Nothing AndAlso UBound(JobData.KeiNode) <> 0 Then
            ReDim NodeIndex(NumX + 1, NumY + 1, NumZ + 1)    'X,Y,Z座標インデックス->節点No
            ReDim NodeXYZ(UBound(JobData.KeiNode))

            For i = 1 To UBound(JobData.KeiNode)
                ' VID1 gives the X slot, VID2 the Y slot and HID the Z slot; the -1/-2 mapping is
                ' then applied to the looked-up values.
                n1 = VIDIndex(JobData.KeiNode(i).VID1).Tno
                n2 = VIDIndex(JobData.KeiNode(i).VID2).Tno
                n3 = HIDIndex(JobData.KeiNode(i).HID).Tno

                If n1 = -1 Then n1 = 0
                If n1 = -2 Then n1 = NumX + 1
                If n2 = -1 Then n2 = 0
                If n2 = -2 Then n2 = NumY + 1
                If n3 = -1 Then n3 = 0
                If n3 = -2 Then n3 = NumZ + 1

                ' A later node at the same slot overwrites the earlier number, while NodeXYZ still
                ' records both.
                NodeIndex(n1, n2, n3) = i
                NodeXYZ(i) = New XYZNO With {.Xn = n1, .Yn = n2, .Zn = n3}
            Next
        End If
    End Sub

    ''' <summary>
    ''' 道通り番号から座標インデックスを求める
    ''' </summary>
    ''' <param name="EscCheck"></param>
    ''' <remarks></remarks>
    Private Shared Sub MakeNodeIndex(Optional ByVal EscCheck As Boolean = True)
        Dim i, n1, n2, n3 As Integer

        ' Builds only when no index exists (UBound reads the first dimension), so a caller wanting
        ' a rebuild must set NodeIndex to Nothing first; JobData.KeiNode must be filled.
        If NodeIndex Is Nothing OrElse UBound(NodeIndex) = 0 Then
            ReDim NodeIndex(NumX + 1, NumY + 1, NumZ + 1)    'X,Y,Z座標インデックス->節点No
            Dim NodeMax = UBound(JobData.KeiNode)
            ReDim NodeXYZ(NodeMax)

            For i = 1 To NodeMax
                n1 = VIDIndex(JobData.KeiNode(i).VID1).Tno
                n2 = VIDIndex(JobData.KeiNode(i).VID2).Tno
                n3 = HIDIndex(JobData.KeiNode(i).HID).Tno

                If n1 = -1 Then n1 = 0
                If n1 = -2 Then n1 = NumX + 1
                If n2 = -1 Then n2 = 0
                If n2 = -2 Then n2 = NumY + 1
                If n3 = -1 Then n3 = 0
                If n3 = -2 Then n3 = NumZ + 1

                NodeIndex(n1, n2, n3) = i
                NodeXYZ(i) = New XYZNO With {.Xn = n1, .Yn = n2, .Zn = n3}
            Next
        End If
    End Sub

    ''' <summary>
    ''' 全ての通り，レベル，節点の再計算
    ''' </summary>
    ''' <param name="GaugeFlag"></param>
    ''' <param name="IOjob"></param>
    ''' <remarks></remarks>
    Public Shared Sub CalcJikuAll(Optional ByVal GaugeFlag As Boolean = True, Optional ByVal IOjob As String = "", Optional ByVal NodeUpdate As Boolean = False)
        ' ジョブ名が指定された時に
        If IOjob <> "" Then
            ' selectedJob is shared, so this job stays selected for later calls, including the DB used
            ' by CalcNearPoint.
            JikuTool.selectedJob = IOjob
        End If

        ' This DB instance is kept for the KEI001 write at the end.
        Dim DB As New DB(JikuTool.selectedJob, "")

        'ＤＢのレベル“KEI001”を読み込む
        Dim ret As Integer = 0
        ' True when the job has no nodes yet, which routes the flow to kxo instead of kxp.
        Dim NodeAripj As Boolean = False

        'KEI001データの読込み（ＤＢ）
        ret = IN03SPANCMD()

        ' A negative result from the span read skips every later step, including the write.
        If ret >= 0 Then
            If NodeUpdate Then
                ' Clearing the nodes here forces the kxo branch below.
                JobData.KeiNode = Nothing           '節点データ
                JobData.KeiTori = Nothing           '通り芯
            End If

            '全ての節点データ
            Call MakeJikuIndex(False)

            '節点データの存在するプロジェクトの判定
            If JobData.KeiNode Is Nothing OrElse UBound(JobData.KeiNode) = 0 Then
                NodeAripj = True
            End If

            ' キー節点データ作成
            If NodeAripj Then
                ' After kxo, NodeIndex is cleared so MakeNodeIndex, which skips an existing index,
                ' rebuilds it from the new nodes.
                ret = kxo(GaugeFlag)
                JikuTool.NodeIndex = Nothing
                MakeNodeIndex(False)
            Else
                ' On this path the NodeIndex built by MakeJikuIndex is kept.
                ret = kxp(GaugeFlag)
            End If

            '節点Noのセット
            If ret >= 0 Then
                ' Numbering, grouping on the in-memory node array and the KEI001 write run only if
                ' the node step returned 0 or more.
                Call MakeTemporaryNode(GaugeFlag)

                '近傍点のグループ化
                Call CalcNearPoint(GaugeFlag, JobData.KeiNode)

                'KEI001データの書込み（ＤＢ）
                ret = DB.WriteKEI001(JobData.KEI001)
            End If
        End If

        DB = Nothing
    End Sub

    '//------------------------------------------------------------
    '// 目的：節点のオフセット処理
    '//     Xj,Yj,Zjの位置の節点をオフセットする、オフセット幅はOffsetX,OffsetY,OffsetZ
    '//     同じ位置に節点が無い場合は節点オフセットデータのみ追加する
    '//
    '// 書式：Public Sub MoveNodeArrange(Xj%, Yj%, Zj%,
    '//               OffsetX#, OffsetY#, OffsetZ#,
    '//               OptionalGaugeFlag, IOjob$)
    '// 戻値：
    '//
    '// 引数：[I/O] Xj% : オフセットする対象軸のX座標(通り)
    '//       [I/O] Yj% : オフセットする対象軸のY座標(通り)
    '//       [I/O] Zj% : オフセットする対象軸のZ座標(通り)
    '//       [I/O] OffsetX# : X軸オフセット幅を示す
    '//       [I/O] OffsetY# : Y軸オフセット幅を示す
    '//       [I/O] OffsetZ# : Z軸オフセット幅を示す
    '//       [I/O] OptionalGaugeFlag : ゲージ表示の有無
    '//       [I/O] IOjob : 入出力対象ジョブ名
    '//
    '//------------------------------------------------------------
    Public Shared Sub MoveNodeArrange(ByVal Xj As Integer, ByVal Yj As Integer, ByVal Zj As Integer, ByVal OffsetX As Double, ByVal OffsetY As Double, ByVal OffsetZ As Double, Optional ByVal GaugeFlag As Boolean = True, Optional ByVal IOjob As String = "")

        ' Does nothing when there are no nodes; element 0 of KeiNode is unused, so UBound 1 means
        ' one node.
        If UBound(JobData.KeiNode) >= 1 Then
            '　ジョブ名が指定された時に，変更する
            If IOjob <> "" Then
                JikuTool.selectedJob = IOjob
            End If
            Dim DB As DB = New DB(JikuTool.selectedJob, "")

            Dim GaugeTxt(1) As String
            GaugeTxt(1) = ab.di.bms()
            Dim GaugePer(1) As Integer
            GaugePer(1) = 0
            If GaugeFlag Then
                BasicTool.GaugeProgress.GaugeShow(GaugeTxt, Nothing)
                BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
            End If

            Dim max2 As Integer
            ' If the read fails max2 stays 0 and the new record goes to index 1; with 3 records
            ' read it goes to index 4.
            If DB.ReadKEI402(JobData.KEI402, "") = 0 Then
                max2 = UBound(JobData.KEI402)
            End If
            ReDim Preserve JobData.KEI402(max2 + 1)                              '節点オフセットデータ
            ' Each record covers one grid position, since every range starts and ends at the same
            ' slot.
            JobData.KEI402(max2 + 1) = New FileFormat.KEI401xStructure With {
                .Sx = Xj,
                .Ex = Xj,
                .Sy = Yj,
                .Ey = Yj,
                .Kai1 = Zj,
                .Kai2 = Zj,
                .Flag = ab.di.asr(),
                .X = OffsetX,
                .Y = OffsetY,
                .Z = OffsetZ}

            ' With no node at that position only the offset record is kept; otherwise the node
            ' moves, so PosiX 1000 with OffsetX 50 becomes 1050.
            Dim n As Integer = INDNODE(Xj, Yj, Zj)
            If n > 0 Then
                JobData.KeiNode(n).PosiX = JobData.KeiNode(n).PosiX + JobData.KEI402(max2 + 1).X
                JobData.KeiNode(n).PosiY = JobData.KeiNode(n).PosiY + JobData.KEI402(max2 + 1).Y
                JobData.KeiNode(n).PosiZ = JobData.KeiNode(n).PosiZ + JobData.KEI402(max2 + 1).Z
            End If

            Call DB.WriteKEI402(JobData.KEI402)                             '節点オフセットのＤＢ書き込み

            If GaugeFlag Then
                GaugePer(1) = 100
                BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
                BasicTool.GaugeProgress.GaugeClose()
            End If

            ' The gauge is closed first because CalcNearPoint opens its own; regrouping is needed
            ' as the moved node may now coincide with others or leave its group.
            Call CalcNearPoint(GaugeFlag, JobData.KeiNode)
        End If
    End Sub

    '//------------------------------------------------------------
    '// 目的：近傍点のグループ化
    '//------------------------------------------------------------
    Public Shared Sub CalcNearPoint(ByVal GaugeFlag As Boolean, Optional ByRef Knode() As FileFormat.KEINODExStructure = Nothing, Optional ByVal GaugeTxt() As String = Nothing, Optional ByRef GaugePer() As Integer = Nothing, Optional ByVal GaugeIndex As Integer = -1)
        Dim GaugeTxt2(1) As String              ' ゲージ表示
        GaugeTxt2(1) = ab.di.bmu()
        Dim GaugePer2(1) As Integer
        GaugePer2(1) = 0

        ' mIndex is the gauge slot to advance; Showflag tells whether this call opened the gauge
        ' and must close it.
        Dim mIndex As Integer = 1, Showflag As Boolean = True
        Dim DB As New DB(selectedJob, "")

        ' ゲージ表示
        If GaugeFlag Then
            ' ゲージ表示処理
            If GaugeTxt2 IsNot Nothing AndAlso GaugePer2 IsNot Nothing AndAlso GaugeIndex > 0 Then
                Showflag = False
                mIndex = GaugeIndex
            End If
            ' ゲージ表示開始
            If Showflag = True Then
                GaugeTxt = GaugeTxt2
                GaugePer = GaugePer2
                mIndex = 1
                Call BasicTool.GaugeProgress.GaugeShow(GaugeTxt, Nothing)
            End If
            ' ゲージを進める
            Call BasicTool.GaugeProgress.GaugePercent(GaugePer(mIndex), GaugeTxt(mIndex))
        End If

        ' 節点データ(KEI004)
        If Knode Is Nothing AndAlso (DB.ReadKEINODE(Knode, "") <> 0 Or UBound(Knode) = 0) Then
            Exit Sub
        End If

        If UBound(Knode) = 0 Then
            Exit Sub
        End If

        Dim i As Integer
        Dim Total As Integer = UBound(Knode)
        Dim Per As Long = 0, Peroll As Long = UBound(Knode)
        ' 節点のグループIDを初期化
        For i = 1 To Total
            Knode(i).GroupID = 0
        Next
        For i = 1 To Total
            If GaugeFlag Then
                Per += 1
                ' Shown only at multiples of 5: with 40 nodes, i = 2 gives 5 and is shown, while i
                ' = 3 gives 7.5, rounded to 8, and is skipped.
                GaugePer(mIndex) = CInt(Per / Peroll * 100)
                If GaugePer(mIndex) Mod 5 = 0 Then
                    Call BasicTool.GaugeProgress.GaugePercent(GaugePer(mIndex), GaugeTxt(mIndex))
                End If
            End If
            '**************************************************
            ' 近傍点(同一位置)のグループ化
            '**************************************************
            For j As Integer = i + 1 To Total
                ' Each pair is compared once and the first node of a match names the group, so
                ' nodes 2, 5 and 7 at one position all get GroupID 2; unmatched nodes keep 0.
                If ISSAME(Knode(i).PosiX, Knode(i).PosiY, Knode(i).PosiZ, Knode(j).PosiX, Knode(j).PosiY, Knode(j).PosiZ) = True Then
                    ' 同じグループとする(KEI004.FのGNo)
                    ' KEI004_G_No
                    If Knode(i).GroupID = 0 Then
                        Knode(i).GroupID = i
                    End If
                    Knode(j).GroupID = Knode(i).GroupID
                End If
            Next
        Next
        ' Knode is ByRef, so the caller's array, such as JobData.KeiNode, also holds the new IDs.
        Call DB.WriteKEINODE(Knode)
        If GaugeFlag Then
            GaugePer(mIndex) = 100
            Call BasicTool.GaugeProgress.GaugePercent(GaugePer(mIndex), GaugeTxt(mIndex))
            ' A gauge opened by the caller is left open.
            If Showflag = True Then Call BasicTool.GaugeProgress.GaugeClose()
        End If
    End Sub

    '//------------------------------------------------------------
    '// 目的：X軸座標の道通しのオフセット幅の設定
    '//
    '// 書式：Public Sub XJikuAdd(Xno%, double offsetx,
    '//                       NewName, Optional GaugeFlag#,
    '//                       optional IOjob$ = "")
    '// 戻値：
    '//
    '// 引数：[I/O] Xno% : X座標(通り)
    '//       [I/O] offsetx  : X軸のオフセット幅
    '//       [I/O] NewName : X軸の道名称
    '//       [I/O] GaugeFlag : ゲージ表示件
    '//       [I/O] IOjob : 入出力対象ジョブ名
    '//
    '//------------------------------------------------------------
    Public Shared Sub XJikuAdd(ByVal Xno As Integer, ByVal OffsetX As Double, Optional ByVal NewName As String = Nothing, Optional ByVal GaugeFlag As Boolean = True, Optional ByVal IOjob As String = "")

        If UBound(JobData.KeiNode) >= 1 Then
            '　ジョブ名が指定された時に，変更する
            If IOjob <> "" Then
                JikuTool.selectedJob = IOjob
            End If
            ' Two gauge slots are passed to XJikuAddData so it can advance them; slot 0 is unused.
            Dim GaugeTxt(2) As String
            GaugeTxt(1) = ab.di.bna()
            GaugeTxt(2) = ab.di.bmu()
            Dim GaugePer(2) As Integer
            GaugePer(1) = 0
            GaugePer(2) = 0
            If GaugeFlag Then
                BasicTool.GaugeProgress.GaugeShow(GaugeTxt, Nothing)
                BasicTool.GaugeProgress.GaugePercent(GaugePer(1), GaugeTxt(1))
            End If

            ' Changes are made on a copy of the job data and copied back before WRITEJIKUTOOL
            ' runs.
            Dim oldjd As New JobData.StockData
            Call CopyJobData(oldjd)
            Call XJikuAddData(oldjd, Xno, OffsetX, NewName, True, GaugeFlag, GaugeTxt, GaugePer)
            Call oldjd.CopyToJobData()

            Call WRITEJIKUTOOL()

            If GaugeFlag Then
                BasicTool.GaugeProgress.GaugeClose()
            End If

        End If
    End Sub
End Class
