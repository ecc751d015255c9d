' Converts STB column members into CCCHAIx column placement records and writes them all to the job
' file in one batch at the end. For each column it resolves both end nodes to grid coordinates and
' node indexes, then turns the STB end offsets into offsets measured from those grid nodes. With
' Kisokai_Flag set, it splits a column whose bottom sits at z grid 2 into a lower and an upper
' segment. It then fills section-dependent data by the structure type in ConvData.gGirPos:
' rotation, added thickness, cover, joint conditions, joint position and anchorage. It also writes
' concrete and rebar grades per floor into JobData, logs each column through ConvCommon.ConvLog,
' and numbers records with the shared placementGid counter; section lookups rely on three
' id-to-index tables built before the member loop.
Partial Public Module FromSTB14
    '【Read:STB>>SBD】柱配置 /2019/08/19一部追加
    Private Sub StbColumnPlacement()
        ' Mn0 and Mn1 first hold the STB node ids of the column and are then replaced by the value
        ' NodeIndexById returns, which indexes both NodeAxes and StbNodes.
        Dim Mn0 As Integer                   '１番目の節点のメモリ位置
        Dim Mn1 As Integer                   '２番目の節点のメモリ位置
        ' The six grid coordinates are integer grid numbers read from NodeAxes; MnZ0 and MnZ1 also
        ' decide the foundation split and the z range of each segment.
        Dim MnX0 As Integer                  '１番目の節点のＸ方向格子座標
        Dim MnY0 As Integer                  '１番目の節点のＹ方向格子座標
        Dim MnZ0 As Integer                  '１番目の節点のＺ方向格子座標
        Dim MnX1 As Integer                  '２番目の節点のＸ方向格子座標
        Dim MnY1 As Integer                  '２番目の節点のＹ方向格子座標
        Dim MnZ1 As Integer                  '２番目の節点のＺ方向格子座標
        Dim SectId As Integer                'セクションＩＤ
        Dim i As Integer
        ' gakai0 and gakai1 are node indexes from JikuTool.INDNODE that select entries of
        ' JobData.KeiNode; inside the segment loop they are recomputed from each segment's start
        ' and end z grid.
        Dim gakai0 As Integer
        Dim gakai1 As Integer
        ' The gd values start as STB offsets and are then overwritten with the distance of the
        ' corrected end point from its grid node, which is what goes into OffsetRC.
        Dim gdx0 As Double                   '端部補正量
        Dim gdy0 As Double                   '端部補正量
        Dim gdx1 As Double                   '端部補正量
        Dim gdy1 As Double                   '端部補正量
        Dim gdz0 As Double                   '端部補正量
        Dim gdz1 As Double
        ' c2 is rebuilt with New for every segment and then copied field by field into CchaixDt,
        ' so it serves only as a working record.
        Dim c2 As New FileFormat.CCCHAIxStructure
        ' CchaixSt counts the records stored so far; it is incremented before each store, so
        ' records sit at index 1 upward and element 0 is not filled by the loop.
        Dim CchaixSt As Integer = 0
        Dim CchaixDt(0) As FileFormat.CCCHAIxStructure
        CchaixDt(0) = New FileFormat.CCCHAIxStructure
        ' Both tables are indexed by X and Y grid numbers from 1 to Nspx+1 and Nspy+1; Mv_UwGrid
        ' keeps the lowest segment start z seen at each grid point, and Mv_UwGridSgt keeps the
        ' CchaixDt index of that segment.
        Dim Mv_UwGrid(JobData.Nspx + 1, JobData.Nspy + 1) As Integer       '開始ｚ格子の要素(1:X、2:Y,開始位置)
        Dim Mv_UwGridSgt(JobData.Nspx + 1, JobData.Nspy + 1) As Integer    '柱の最大サイズのSGT
        For nx As Integer = 1 To JobData.Nspx + 1
            For ny As Integer = 1 To JobData.Nspy + 1
                ' Each grid point starts at Nspz + 1, and the strict comparison further down lets
                ' a segment with a lower start z replace it. An Sgt value of 0 never equals a
                ' record index, because records start at 1.
                Mv_UwGrid(nx, ny) = JobData.Nspz + 1
                Mv_UwGridSgt(nx, ny) = 0
            Next
        Next
        ' Without column data nothing below runs, so the material tables are untouched and
        ' WriteCCCHAI is not called.
        If StbDocument.StbModel.StbMembers.StbColumns IsNot Nothing Then            '柱データがある場合
            Dim i0CNT As Integer = 0
            Dim i1CNT As Integer = 0
            i0CNT = 0
            ' i1CNT is used only as the progress divisor; it is at least 1 whenever the member
            ' loop body runs.
            i1CNT = StbDocument.StbModel.StbMembers.StbColumns.Count      '柱データの数
            BasicTool.GaugeProgress.GaugePercent(i0CNT, GaugeTitle(3))
            ' Each table maps an STB section id to the position of that section in its list, so
            ' sec_type_columns_RC(id_section) gives the index into StbSecColumns_RC. When a list
            ' is absent, its table stays a single element holding 0.
            Dim sec_type_columns_RC() As Integer = New Integer() {0}           'RC柱のセクション配列番号を設定
            Dim sec_type_columns_SRC() As Integer = New Integer() {0}           'SRC柱のセクション配列番号を設定
            Dim sec_type_columns_CFT() As Integer = New Integer() {0}           'Columns_CFTのセクション配列番号を設定
            Dim id_sec As Integer = 0
            Dim cnt_max As Integer = 0
            If True Then
                cnt_max = 0
                ' Example: RC sections with ids 5 and 12 set cnt_max to 2 and the table to 3
                ' slots. Id 5 exceeds the bound, so the table grows to 106 slots; entry 5 gets 0
                ' and cnt_max becomes 5. Entry 12 then gets 1 and cnt_max becomes 12. Ids not in
                ' the list read as 0, the first section, and a repeated id keeps the later
                ' position.
                If StbDocument.StbModel.StbSections.StbSecColumns_RC IsNot Nothing = True Then                        '柱断面リストがある場合
                    cnt_max = StbDocument.StbModel.StbSections.StbSecColumns_RC.Count()
                    ReDim sec_type_columns_RC(cnt_max)
                    For i = 1 To StbDocument.StbModel.StbSections.StbSecColumns_RC.Count
                        id_sec = StbDocument.StbModel.StbSections.StbSecColumns_RC(i - 1).id               'id(セクションid)
                        If UBound(sec_type_columns_RC) < id_sec Then ReDim Preserve sec_type_columns_RC(id_sec + 100)       'データが多ければ再定義
                        sec_type_columns_RC(id_sec) = i - 1
                        If cnt_max < id_sec Then cnt_max = id_sec
                    Next
                    ' Trimming to cnt_max leaves the table just large enough for the largest id
                    ' found, or for the section count if that is larger.
                    ReDim Preserve sec_type_columns_RC(cnt_max)
                End If
                ' Built the same way as the RC table, for SRC sections; it is read for DefST 3.
                If StbDocument.StbModel.StbSections.StbSecColumns_SRC IsNot Nothing = True Then                        '柱断面リストがある場合
                    cnt_max = StbDocument.StbModel.StbSections.StbSecColumns_SRC.Count()
                    ReDim sec_type_columns_SRC(cnt_max)
                    For i = 1 To StbDocument.StbModel.StbSections.StbSecColumns_SRC.Count
                        id_sec = StbDocument.StbModel.StbSections.StbSecColumns_SRC(i - 1).id               'id(セクションid)
                        If UBound(sec_type_columns_SRC) < id_sec Then ReDim Preserve sec_type_columns_SRC(id_sec + 100)       'データが多ければ再定義
                        sec_type_columns_SRC(id_sec) = i - 1
                        If cnt_max < id_sec Then cnt_max = id_sec
                    Next
                    ReDim Preserve sec_type_columns_SRC(cnt_max)
                End If
                ' Built the same way again, for CFT sections; it is read only in the DefST 4
                ' material branch.
                If StbDocument.StbModel.StbSections.StbSecColumns_CFT IsNot Nothing = True Then                        '柱断面リストがある場合
                    cnt_max = StbDocument.StbModel.StbSections.StbSecColumns_CFT.Count()
                    ReDim sec_type_columns_CFT(cnt_max)
                    For i = 1 To StbDocument.StbModel.StbSections.StbSecColumns_CFT.Count
                        id_sec = StbDocument.StbModel.StbSections.StbSecColumns_CFT(i - 1).id               'id(セクションid)
                        If UBound(sec_type_columns_CFT) < id_sec Then ReDim Preserve sec_type_columns_CFT(id_sec + 100)       'データが多ければ再定義
                        sec_type_columns_CFT(id_sec) = i - 1
                        If cnt_max < id_sec Then cnt_max = id_sec
                    Next
                    ReDim Preserve sec_type_columns_CFT(cnt_max)
                End If
            End If
            ' One slot per column plus slot 0. A split column needs one more slot, which the store
            ' step adds, and skipped columns leave trailing slots that the final ReDim Preserve
            ' removes.
            ReDim CchaixDt(StbDocument.StbModel.StbMembers.StbColumns.Count)      'データ数＋１にする
            i0CNT = 0
            ' m is 1-based: gGirPos is indexed by m, while StbColumns is indexed by m - 1.
            For m As Integer = 1 To StbDocument.StbModel.StbMembers.StbColumns.Count
                i0CNT = i0CNT + 1
                ' VB's / divides in floating point, so column 5 of 20 reports 25 percent.
                BasicTool.GaugeProgress.GaugePercent(i0CNT / i1CNT * 100, GaugeTitle(3))
                ' A fresh log record is made for each column before any check, so every error
                ' message and the coordinates set below belong to this column. stbIdNo(1) and
                ' stbIdNo(2) take the bottom and top STB node ids.
                ConvCommon.ConvLog.MemberRec = New ConvCommon.ConvLog.MemberLogStructure With {.stbBuzai = ab.di.kyu(), .stbId = StbDocument.StbModel.StbMembers.StbColumns(m - 1).id, .stbName = StbDocument.StbModel.StbMembers.StbColumns(m - 1).name, .stbIdsec = StbDocument.StbModel.StbMembers.StbColumns(m - 1).id_section, .stbidnum = 2}
                ConvCommon.ConvLog.MemberRec.stbIdNo(1) = StbDocument.StbModel.StbMembers.StbColumns(m - 1).idNode_bottom                           '柱の開始節点No(FromSTB)
                ConvCommon.ConvLog.MemberRec.stbIdNo(2) = StbDocument.StbModel.StbMembers.StbColumns(m - 1).idNode_top                              '柱の終了節点No(FromSTB)
                gdx0 = StbDocument.StbModel.StbMembers.StbColumns(m - 1).offset_bottom_X
                gdy0 = StbDocument.StbModel.StbMembers.StbColumns(m - 1).offset_bottom_Y
                gdx1 = StbDocument.StbModel.StbMembers.StbColumns(m - 1).offset_top_X
                gdy1 = StbDocument.StbModel.StbMembers.StbColumns(m - 1).offset_top_Y
                ' Only when all four X/Y end offsets are below 0.00001 in magnitude does the
                ' single offset_X/offset_Y pair apply to both ends. Example: end offsets all 0
                ' with offset_X 50 give gdx0 = gdx1 = 50. Z offsets have no such fallback.
                If Math.Abs(gdx0) < 0.00001 And Math.Abs(gdy0) < 0.00001 And Math.Abs(gdx1) < 0.00001 And Math.Abs(gdy1) < 0.00001 Then    'すべてゼロの場合
                    gdx0 = StbDocument.StbModel.StbMembers.StbColumns(m - 1).offset_X
                    gdy0 = StbDocument.StbModel.StbMembers.StbColumns(m - 1).offset_Y
                    gdx1 = StbDocument.StbModel.StbMembers.StbColumns(m - 1).offset_X
                    gdy1 = StbDocument.StbModel.StbMembers.StbColumns(m - 1).offset_Y
                End If
                gdz0 = StbDocument.StbModel.StbMembers.StbColumns(m - 1).offset_bottom_Z
                ' Z offsets come only from offset_bottom_Z and offset_top_Z; they become relative
                ' to the grid node a few lines below.
                gdz1 = StbDocument.StbModel.StbMembers.StbColumns(m - 1).offset_top_Z
                '①柱の開始節点がSBD内の節点であること、その節点の格子座標がもともとのSTBに指定されている節点位置であることの確認
                '1番目の柱開始節点が存在する
                'ソースの節点の格子座標を求める
                Mn0 = StbDocument.StbModel.StbMembers.StbColumns(m - 1).idNode_bottom              '柱の開始節点No(FromSTB)
                Mn1 = StbDocument.StbModel.StbMembers.StbColumns(m - 1).idNode_top                 '柱の終了節点No(FromSTB)
                ' NodeIndexById returns -1 for an id it cannot resolve. The column is then marked
                ' in gGirPos with -1 for both placement index and section id, logged, and skipped
                ' without a record.
                Mn0 = NodeIndexById(Mn0)
                If Mn0 = -1 Then
                    ConvData.gGirPos(m).STBHaichiInd = -1
                    ConvData.gGirPos(m).STBSectionID = -1
                    ConvCommon.ConvLog.MemberRec.stbErrorMes = ab.di.axh() & StbDocument.StbModel.StbMembers.StbColumns(m - 1).idNode_bottom & ab.di.anx()
                    ConvCommon.ConvLog.AddMemberLog()
                    Continue For
                End If
                MnX0 = NodeAxes.Xpos(Mn0)             'ソースの節点の格子座標を求める
                MnY0 = NodeAxes.Ypos(Mn0)             'ソースの節点の格子座標を求める
                MnZ0 = NodeAxes.Zpos(Mn0)             'ソースの節点の格子座標を求める
                ' INDNODE turns the grid coordinates into the node index for JobData.KeiNode,
                ' whose PosiX, PosiY and PosiZ are the coordinates the offsets are measured from.
                gakai0 = JikuTool.INDNODE(MnX0, MnY0, MnZ0)    'ソースの節点のメモリ位置(格子インデックスに対する位置)を求める。
                ' StbNodes is indexed by the value NodeIndexById returned, not by the STB node id read above.
                Dim mgCordX As Double = StbDocument.StbModel.StbNodes(Mn0).x + gdx0    '柱の端部組修正
                Dim mgCordY As Double = StbDocument.StbModel.StbNodes(Mn0).y + gdy0    '柱の端部組修正
                Dim mgCordZ As Double = StbDocument.StbModel.StbNodes(Mn0).z + gdz0    '柱の端部組修正
                ' Each offset is the corrected coordinate minus the grid node coordinate, passed
                ' through Format with ab.b.aan and converted back to Double. Example: a node at x
                ' 6000 plus offset 50 gives 6050, and against a grid node at 6000, gdx0 becomes
                ' 50.
                gdx0 = Format(mgCordX - JobData.KeiNode(gakai0).PosiX, ab.b.aan)        'CCCHAIxへの転記用に出力精度を定義
                gdy0 = Format(mgCordY - JobData.KeiNode(gakai0).PosiY, ab.b.aan)        'CCCHAIxへの転記用に出力精度を定義
                gdz0 = Format(mgCordZ - JobData.KeiNode(gakai0).PosiZ, ab.b.aan)        'CCCHAIxへの転記用に出力精度を定義
                '2番目の節点が存在する
                'ソースの節点の格子座標を求める
                Mn1 = NodeIndexById(Mn1)
                ' The top node is resolved only after the bottom node, so a column with both nodes
                ' missing logs only the bottom-node message.
                If Mn1 = -1 Then
                    ConvData.gGirPos(m).STBHaichiInd = -1
                    ConvData.gGirPos(m).STBSectionID = -1
                    ConvCommon.ConvLog.MemberRec.stbErrorMes = ab.di.axi() & StbDocument.StbModel.StbMembers.StbColumns(m - 1).idNode_top & ab.di.anx()
                    ConvCommon.ConvLog.AddMemberLog()
                    Continue For
                End If
                MnX1 = NodeAxes.Xpos(Mn1)           'ソースの節点の格子座標を求める
                MnY1 = NodeAxes.Ypos(Mn1)           'ソースの節点の格子座標を求める
                MnZ1 = NodeAxes.Zpos(Mn1)           'ソースの節点の格子座標を求める
                gakai1 = JikuTool.INDNODE(MnX1, MnY1, MnZ1)   'ソースの節点のメモリ位置(格子インデックスに対する位置)を求める。
                ' The corrected top coordinates are kept in their own variables because the log
                ' and the per-segment Z offset read them after gdx1 to gdz1 are overwritten.
                Dim mgCordX1 As Double = StbDocument.StbModel.StbNodes(Mn1).x + gdx1    '柱の端部組修正
                Dim mgCordY1 As Double = StbDocument.StbModel.StbNodes(Mn1).y + gdy1    '柱の端部組修正
                Dim mgCordZ1 As Double = StbDocument.StbModel.StbNodes(Mn1).z + gdz1    '柱の端部組修正
                ' Same conversion as for the bottom end, measured from the top grid node gakai1.
                gdx1 = Format(mgCordX1 - JobData.KeiNode(gakai1).PosiX, ab.b.aan)       'CCCHAIxへの転記用に出力精度を定義
                gdy1 = Format(mgCordY1 - JobData.KeiNode(gakai1).PosiY, ab.b.aan)       'CCCHAIxへの転記用に出力精度を定義
                gdz1 = Format(mgCordZ1 - JobData.KeiNode(gakai1).PosiZ, ab.b.aan)       'CCCHAIxへの転記用に出力精度を定義
                'ここまででSBD入力に必要なデータの取得はすべて完了したため、SBD追加モードに入る
                ConvCommon.ConvLog.MemberRec.Wx(0) = mgCordX                     '上で修正された座標
                ConvCommon.ConvLog.MemberRec.Wy(0) = mgCordY                     '上で修正された座標
                ConvCommon.ConvLog.MemberRec.Wz(0) = mgCordZ                     '上で修正された座標
                ConvCommon.ConvLog.MemberRec.Wx(1) = mgCordX1                     '上で修正された座標
                ConvCommon.ConvLog.MemberRec.Wy(1) = mgCordY1                     '上で修正された座標
                ConvCommon.ConvLog.MemberRec.Wz(1) = mgCordZ1                     '上で修正された座標
                ConvCommon.ConvLog.MemberRec.Jx(0) = MnX0
                ConvCommon.ConvLog.MemberRec.Jy(0) = MnY0
                ConvCommon.ConvLog.MemberRec.Jz(0) = MnZ0
                ConvCommon.ConvLog.MemberRec.Jx(1) = MnX1
                ConvCommon.ConvLog.MemberRec.Jy(1) = MnY1
                ConvCommon.ConvLog.MemberRec.Jz(1) = MnZ1
                ' The segment arrays are 1-based with slot 0 unused; by default a single segment
                ' runs from MnZ0 to MnZ1.
                Dim sgt_Cnt As Integer = 1                    '分割数
                Dim sgt_GaiZ() As Integer = New Integer(2) {}       '開始格子Z
                Dim sgt_FinZ() As Integer = New Integer(2) {}       '終了格子Z
                sgt_Cnt = 1
                sgt_GaiZ(1) = MnZ0
                sgt_FinZ(1) = MnZ1
                '基礎階で分割する条件
                If ConvData.ConvSettings.Kisokai_Flag = 1 And MnZ0 = 2 Then          '基礎伏図での分割
                    '柱の基礎にあたるノードを定める
                    sgt_Cnt = 2
                    ' With Kisokai_Flag 1 and the bottom at z grid 2, the column becomes two
                    ' segments: z grid 1 to 2, then 2 to MnZ1. Example: MnZ0 2 and MnZ1 4 give
                    ' segments (1,2) and (2,4), and each is stored as its own record.
                    sgt_GaiZ(1) = 1
                    sgt_FinZ(1) = MnZ0
                    sgt_GaiZ(2) = MnZ0
                    sgt_FinZ(2) = MnZ1
                End If
                If (0 And ConvData.ConvSettings.Kisokai_Flag = 1 And MnZ0 = 2) <> 0 Then           '基礎伏図かつ天端(SGT=2)を基礎階始点とする場合)
                    If StbDocument.StbModel.StbMembers.StbFoundationColumns Is Nothing = False Then         '基礎柱がある場合
                        'XY座標で一致するFCの有無
                        For k As Integer = 1 To StbDocument.StbModel.StbMembers.StbFoundationColumns.Count()
                            Dim stbDt_id_node As Integer = StbDocument.StbModel.StbMembers.StbFoundationColumns(k - 1).idNode
                            Dim nix As Integer = NodeIndexById(stbDt_id_node)
                            Dim Col_KX As Integer = NodeAxes.Xpos(nix)             'ソースの節点の格子座標を求める
                            Dim Col_KY As Integer = NodeAxes.Ypos(nix)
                            Dim Col_KZ As Integer = NodeAxes.Zpos(nix)
                            If MnX0 = Col_KX And MnY0 = Col_KY Then          '一致している
                                sgt_Cnt = 1
                                sgt_GaiZ(1) = MnZ0
                                sgt_FinZ(1) = MnZ1
                                Exit For
                            End If
                        Next
                    End If
                End If
                ' Each segment yields one record. X and Y grid stay those of the bottom and top
                ' nodes, while z comes from the segment arrays.
                For v As Integer = 1 To sgt_Cnt
                    gakai0 = JikuTool.INDNODE(MnX0, MnY0, sgt_GaiZ(v))     'ソースの節点のメモリ位置(格子インデックスに対する位置)を求める。
                    gakai1 = JikuTool.INDNODE(MnX1, MnY1, sgt_FinZ(v))    'ソースの節点のメモリ位置(格子インデックスに対する位置)を求める。
                    ' The lower segment of a split gets a zero bottom Z offset. Other segments
                    ' measure mgCordZ from their own start node, which for the upper segment of a
                    ' split is the original bottom node. gdz1 is not recomputed here.
                    If sgt_Cnt = 2 And v = 1 Then gdz0 = 0 Else gdz0 = Format(mgCordZ - JobData.KeiNode(gakai0).PosiZ, ab.b.aan)
                    'ここから建物データの作成
                    If ConvData.gGirPos(m).DefFugo = "" Then                           '符号がないーーーーーエラー処理
                        ConvCommon.ConvLog.MemberRec.stbErrorMes = ab.di.bcb()                       '資材の断面形状に符号がないエラー
                        ConvCommon.ConvLog.AddMemberLog()
                        Exit For
                    End If
                    ' DefST 4 is written to ST as 2, and other DefST values pass through
                    ' unchanged; the Select blocks below still branch on the original DefST.
                    Dim TKa As Integer = ConvData.gGirPos(m).DefST
                    If TKa = 4 Then TKa = 2
                    ' The bottom node supplies X, Y and Bkai, and the top node supplies Tkai,
                    ' through KeiNode VID1, VID2 and HID. The offset block carries the gd values
                    ' computed above.
                    c2 = New FileFormat.CCCHAIxStructure With {.TNodeID = gakai1, .BNodeID = gakai0, .X = JobData.KeiNode(gakai0).VID1, .Y = JobData.KeiNode(gakai0).VID2, .Bkai = JobData.KeiNode(gakai0).HID,
                                                             .Tkai = JobData.KeiNode(gakai1).HID, .Fugo = ConvData.gGirPos(m).DefFugo, .ST = TKa, .OffsetRC = New FileFormat.CCCHAIxStructure.OFFSETxStructure With {.TX = gdx1, .TY = gdy1, .TZ = gdz1, .BX = gdx0, .BY = gdy0, .BZ = gdz0}}
                    '柱頭柱脚の自動設定を行う
                    If gdz0 <> 0 Then c2.AutoFlagB = 0 Else c2.AutoFlagB = 1        '柱頭あり(0)、自動設定(1)
                    If gdz1 <> 0 Then c2.AutoFlagT = 0 Else c2.AutoFlagT = 1        '柱頭あり(0)、自動設定(1)
                    If sgt_Cnt = 2 And v = 1 Then c2.AutoFlagB = 1                  '柱頭あり(0)、自動設定(1)
                    ' Only DefST 1 and 3 set AngleRC, Fks and Kbr here; for other types these
                    ' members keep what the New above gave them.
                    Select Case ConvData.gGirPos(m).DefST                                 'CCCHAIxへの転記(共通)
                        Case 1, 3                                                    '鉄筋コンクリート柱,SRC柱かつBOX柱の場合
                            c2.AngleRC = StbDocument.StbModel.StbMembers.StbColumns(m - 1).rotate
                            Dim flagBox As Boolean = False  'Box柱
                            ' SectId is set here for DefST 1 and 3 and reused by the SRC steel
                            ' scan and the anchorage branch below.
                            SectId = StbDocument.StbModel.StbMembers.StbColumns(m - 1).id_section   'セクションID
                            If ConvData.gGirPos(m).DefST = 1 Then
                                id_sec = sec_type_columns_RC(SectId)
                                If StbDocument.StbModel.StbSections.StbSecColumns_RC(id_sec).StbSecFigure.StbSecFigureType = FileFormat.StbAisleSecFigureType.BOX Then flagBox = True
                            ElseIf ConvData.gGirPos(m).DefST = 3 Then
                                id_sec = sec_type_columns_SRC(SectId)
                                If StbDocument.StbModel.StbSections.StbSecColumns_SRC(id_sec).StbSecFigure.StbSecFigureType = FileFormat.StbAisleSecFigureType.BOX Then flagBox = True
                            End If
                            ' A BOX section stores thickness_ex_start_X only as MW, with the four
                            ' side values 0. Any other shape stores the four side thickenings and
                            ' MW 0.
                            If flagBox = True Then
                                c2.Fks = New FileFormat.CCCHAIxStructure.FUKASIxStructure With {.LW = 0,
                                .RW = 0,
                                .DW = 0,
                                .UW = 0,
                                .MW = StbDocument.StbModel.StbMembers.StbColumns(m - 1).thickness_ex_start_X}     'CCCHAIxへの転記
                            Else
                                c2.Fks = New FileFormat.CCCHAIxStructure.FUKASIxStructure With {.LW = StbDocument.StbModel.StbMembers.StbColumns(m - 1).thickness_ex_start_X,
                                .RW = StbDocument.StbModel.StbMembers.StbColumns(m - 1).thickness_ex_end_X,
                                .DW = StbDocument.StbModel.StbMembers.StbColumns(m - 1).thickness_ex_start_Y,
                                .UW = StbDocument.StbModel.StbMembers.StbColumns(m - 1).thickness_ex_end_Y,
                                .MW = 0}
                            End If
                            Dim KLs As Double = 0                              '主筋によるカバー厚さとして使用
                            Dim KRs As Double = 0                              '主筋によるカバー厚さとして使用
                            Dim KDs As Double = 0                              '主筋によるカバー厚さとして使用
                            Dim KUs As Double = 0                              '主筋によるカバー厚さとして使用
                            Dim KMs As Double = 0                              '主筋によるカバー厚さとして使用
                            'まず標準かぶり厚さの設定
                            KLs = JobData.BLDSTD.Kaburi.Hoop
                            KRs = JobData.BLDSTD.Kaburi.Hoop
                            KDs = JobData.BLDSTD.Kaburi.Hoop
                            KUs = JobData.BLDSTD.Kaburi.Hoop
                            KMs = JobData.BLDSTD.Kaburi.Hoop
                            If ConvData.ConvSettings.Kaburi_Flag = 0 Then
                                SectId = StbDocument.StbModel.StbMembers.StbColumns(m - 1).id_section
                                Select Case ConvData.gGirPos(m).DefST
                                    Case 1
                                        id_sec = sec_type_columns_RC(SectId)
                                        If StbDocument.StbModel.StbSections.StbSecColumns_RC(id_sec).depth_cover_start_X > 0 Then KLs = StbDocument.StbModel.StbSections.StbSecColumns_RC(id_sec).depth_cover_start_X
                                        If StbDocument.StbModel.StbSections.StbSecColumns_RC(id_sec).depth_cover_end_X > 0 Then KRs = StbDocument.StbModel.StbSections.StbSecColumns_RC(id_sec).depth_cover_end_X
                                        If StbDocument.StbModel.StbSections.StbSecColumns_RC(id_sec).depth_cover_start_Y > 0 Then KDs = StbDocument.StbModel.StbSections.StbSecColumns_RC(id_sec).depth_cover_start_Y
                                        If StbDocument.StbModel.StbSections.StbSecColumns_RC(id_sec).depth_cover_end_Y > 0 Then KUs = StbDocument.StbModel.StbSections.StbSecColumns_RC(id_sec).depth_cover_end_Y
                                    Case 3
                                        id_sec = sec_type_columns_SRC(SectId)
                                        If StbDocument.StbModel.StbSections.StbSecColumns_SRC(id_sec).depth_cover_start_X > 0 Then KLs = StbDocument.StbModel.StbSections.StbSecColumns_SRC(id_sec).depth_cover_start_X
                                        If StbDocument.StbModel.StbSections.StbSecColumns_SRC(id_sec).depth_cover_end_X > 0 Then KRs = StbDocument.StbModel.StbSections.StbSecColumns_SRC(id_sec).depth_cover_end_X
                                        If StbDocument.StbModel.StbSections.StbSecColumns_SRC(id_sec).depth_cover_start_Y > 0 Then KDs = StbDocument.StbModel.StbSections.StbSecColumns_SRC(id_sec).depth_cover_start_Y
                                        If StbDocument.StbModel.StbSections.StbSecColumns_SRC(id_sec).depth_cover_end_Y > 0 Then KUs = StbDocument.StbModel.StbSections.StbSecColumns_SRC(id_sec).depth_cover_end_Y
                                End Select
                                KMs = KLs
                            End If
                            c2.Kbr = New FileFormat.CCCHAIxStructure.KABURIxStructure With {.L = KLs,
                            .R = KRs,
                            .D = KDs,
                            .U = KUs,
                            .M = KMs}
                    End Select
                    ' Both joint-condition flags start at 0 and each becomes 1 only when the STB
                    ' condition string equals ab.di.aqc().
                    c2.Sigu = New FileFormat.CCCHAIxStructure.SiguxStructure With {.B = 0,
                            .T = 0}                            '仕口データの転記
                    If StbDocument.StbModel.StbMembers.StbColumns(m - 1).condition_bottom = ab.di.aqc() Then c2.Sigu.B = 1                'Hinge(1)
                    If StbDocument.StbModel.StbMembers.StbColumns(m - 1).condition_top = ab.di.aqc() Then c2.Sigu.T = 1                'Hinge(1)
                    Select Case ConvData.gGirPos(m).DefST                                  'CCCHAIxへの転記(共通)
                        Case 2, 3, 4                                                'S柱,SRC柱かつBOX柱の場合
                            ' For DefST 2, 3 and 4, the STB rotate value goes to both AngleS axes.
                            c2.AngleS = New FileFormat.CCCHAIxStructure.AnglexStructure With {.X = StbDocument.StbModel.StbMembers.StbColumns(m - 1).rotate,
                        .Y = StbDocument.StbModel.StbMembers.StbColumns(m - 1).rotate}            'CCCHAIxへの転記
                            ' A positive joint_bottom is used directly as the position; otherwise
                            ' a positive joint_top is converted into a distance from the bottom.
                            If StbDocument.StbModel.StbMembers.StbColumns(m - 1).joint_bottom > 0 Then    'ジョイント位置の設定
                                c2.Joint = New FileFormat.CCCHAIxStructure.JointxStructure With {.Flag = 1,
                                .Pos = StbDocument.StbModel.StbMembers.StbColumns(m - 1).joint_bottom}
                            Else
                                If StbDocument.StbModel.StbMembers.StbColumns(m - 1).joint_top > 0 Then    'ジョイント位置の設定
                                    ' t_1 is the segment length between the corrected ends minus
                                    ' joint_top. Example: bottom PosiZ 0 with gdz0 0 and top PosiZ
                                    ' 3500 with gdz1 -100 give a length of 3400; joint_top 1000
                                    ' then gives Pos 2400. A t_1 of zero or less leaves Joint
                                    ' unset.
                                    Dim t_1 As Double = JobData.KeiNode(gakai1).PosiZ + gdz1 - (JobData.KeiNode(gakai0).PosiZ + gdz0) - StbDocument.StbModel.StbMembers.StbColumns(m - 1).joint_top
                                    If t_1 > 0 Then
                                        c2.Joint = New FileFormat.CCCHAIxStructure.JointxStructure With {.Flag = 1,
                                                            .Pos = t_1}
                                    End If
                                End If
                            End If
                    End Select
                    If ConvData.gGirPos(m).DefST = 3 Then                            'かつSRC柱の場合
                        ' When ab.b.zq is true, the steel parts of the SRC section are scanned. ix
                        ' counts the parts whose trimmed build_up_shape equals ab.di.σ(), so the
                        ' first such part changes no angle and each later one sets AngleS.X or
                        ' AngleS.Y to 180 by its direction_type.
                        If ab.b.zq Then
                            Dim ix As Integer = 0                           'SRCの鉄骨部の場合
                            For n0 As Integer = 1 To StbDocument.StbModel.StbSections.StbSecColumns_SRC(sec_type_columns_SRC(SectId)).StbSecSteelColumn_SRC.Count()
                                If StbDocument.StbModel.StbSections.StbSecColumns_SRC(sec_type_columns_SRC(SectId)).StbSecSteelColumn_SRC(n0 - 1) Is Nothing = False Then
                                    Dim stbDt_build_up_shape As String = Trim(StbDocument.StbModel.StbSections.StbSecColumns_SRC(sec_type_columns_SRC(SectId)).StbSecSteelColumn_SRC(n0 - 1).build_up_shape)
                                    If stbDt_build_up_shape = ab.di.σ() Then
                                        Dim stbDt_direction_type As String = StbDocument.StbModel.StbSections.StbSecColumns_SRC(sec_type_columns_SRC(SectId)).StbSecSteelColumn_SRC(n0 - 1).StbSecColumn_SRC_ShapeT.direction_type
                                        If stbDt_direction_type = ab.di.ays() Then
                                            If ix > 0 Then c2.AngleS.X = 180       'CCCHAIxでは仮定とする
                                        ElseIf stbDt_direction_type = ab.di.ayt() Then
                                            If ix > 0 Then c2.AngleS.Y = 180       'CCCHAIxでは仮定とする
                                        End If
                                        ix = ix + 1
                                    End If
                                End If
                            Next
                        End If
                    End If
                    Select Case ConvData.gGirPos(m).DefST                                                'CCCHAIxへの転記の定着の有無(RC造)
                        Case 1, 3
                            ' With PlateNutUse 0, both ends get KEI = MinKei and all eight lengths
                            ' 0. Otherwise each length comes from ab.b.aat with the matching D, U,
                            ' L or R entry (index 1 or 2), the section's main bar and MinKei, and
                            ' top and bottom get identical values.
                            If JobData.BLDSTD.PlateNutUse = 0 Then '名板、ナットを使わない
                                c2.Teichaku.Top.KEI = JobData.BLDSTD.Rebar.ColumnTeichaku.MinKei
                                c2.Teichaku.Top.D1 = 0
                                c2.Teichaku.Top.U1 = 0
                                c2.Teichaku.Top.L1 = 0
                                c2.Teichaku.Top.R1 = 0
                                c2.Teichaku.Top.D2 = 0
                                c2.Teichaku.Top.U2 = 0
                                c2.Teichaku.Top.L2 = 0
                                c2.Teichaku.Top.R2 = 0
                                c2.Teichaku.Btm.KEI = JobData.BLDSTD.Rebar.ColumnTeichaku.MinKei
                                c2.Teichaku.Btm.D1 = 0
                                c2.Teichaku.Btm.U1 = 0
                                c2.Teichaku.Btm.L1 = 0
                                c2.Teichaku.Btm.R1 = 0
                                c2.Teichaku.Btm.D2 = 0
                                c2.Teichaku.Btm.U2 = 0
                                c2.Teichaku.Btm.L2 = 0
                                c2.Teichaku.Btm.R2 = 0
                            Else
                                Dim mgBar As String = ""                                           'D
                                ' The main bar is read through the RC table for DefST 1 and
                                ' through the SRC table otherwise, which inside this case means
                                ' DefST 3.
                                If ConvData.gGirPos(m).DefST = 1 Then
                                    id_sec = sec_type_columns_RC(SectId)
                                    mgBar = StbDocument.StbModel.StbSections.StbSecColumns_RC(id_sec).D_reinforcement_main          'D
                                Else
                                    id_sec = sec_type_columns_SRC(SectId)
                                    mgBar = StbDocument.StbModel.StbSections.StbSecColumns_SRC(id_sec).D_reinforcement_main          'D
                                End If
                                c2.Teichaku.Top.KEI = JobData.BLDSTD.Rebar.ColumnTeichaku.MinKei
                                c2.Teichaku.Top.D1 = ab.b.aat(JobData.BLDSTD.Rebar.ColumnTeichaku.D(1), mgBar, JobData.BLDSTD.Rebar.ColumnTeichaku.MinKei)
                                c2.Teichaku.Top.U1 = ab.b.aat(JobData.BLDSTD.Rebar.ColumnTeichaku.U(1), mgBar, JobData.BLDSTD.Rebar.ColumnTeichaku.MinKei)
                                c2.Teichaku.Top.L1 = ab.b.aat(JobData.BLDSTD.Rebar.ColumnTeichaku.L(1), mgBar, JobData.BLDSTD.Rebar.ColumnTeichaku.MinKei)
                                c2.Teichaku.Top.R1 = ab.b.aat(JobData.BLDSTD.Rebar.ColumnTeichaku.R(1), mgBar, JobData.BLDSTD.Rebar.ColumnTeichaku.MinKei)
                                c2.Teichaku.Top.D2 = ab.b.aat(JobData.BLDSTD.Rebar.ColumnTeichaku.D(2), mgBar, JobData.BLDSTD.Rebar.ColumnTeichaku.MinKei)
                                c2.Teichaku.Top.U2 = ab.b.aat(JobData.BLDSTD.Rebar.ColumnTeichaku.U(2), mgBar, JobData.BLDSTD.Rebar.ColumnTeichaku.MinKei)
                                c2.Teichaku.Top.L2 = ab.b.aat(JobData.BLDSTD.Rebar.ColumnTeichaku.L(2), mgBar, JobData.BLDSTD.Rebar.ColumnTeichaku.MinKei)
                                c2.Teichaku.Top.R2 = ab.b.aat(JobData.BLDSTD.Rebar.ColumnTeichaku.R(2), mgBar, JobData.BLDSTD.Rebar.ColumnTeichaku.MinKei)
                                c2.Teichaku.Btm.KEI = JobData.BLDSTD.Rebar.ColumnTeichaku.MinKei
                                c2.Teichaku.Btm.D1 = ab.b.aat(JobData.BLDSTD.Rebar.ColumnTeichaku.D(1), mgBar, JobData.BLDSTD.Rebar.ColumnTeichaku.MinKei)
                                c2.Teichaku.Btm.U1 = ab.b.aat(JobData.BLDSTD.Rebar.ColumnTeichaku.U(1), mgBar, JobData.BLDSTD.Rebar.ColumnTeichaku.MinKei)
                                c2.Teichaku.Btm.L1 = ab.b.aat(JobData.BLDSTD.Rebar.ColumnTeichaku.L(1), mgBar, JobData.BLDSTD.Rebar.ColumnTeichaku.MinKei)
                                c2.Teichaku.Btm.R1 = ab.b.aat(JobData.BLDSTD.Rebar.ColumnTeichaku.R(1), mgBar, JobData.BLDSTD.Rebar.ColumnTeichaku.MinKei)
                                c2.Teichaku.Btm.D2 = ab.b.aat(JobData.BLDSTD.Rebar.ColumnTeichaku.D(2), mgBar, JobData.BLDSTD.Rebar.ColumnTeichaku.MinKei)
                                c2.Teichaku.Btm.U2 = ab.b.aat(JobData.BLDSTD.Rebar.ColumnTeichaku.U(2), mgBar, JobData.BLDSTD.Rebar.ColumnTeichaku.MinKei)
                                c2.Teichaku.Btm.L2 = ab.b.aat(JobData.BLDSTD.Rebar.ColumnTeichaku.L(2), mgBar, JobData.BLDSTD.Rebar.ColumnTeichaku.MinKei)
                                c2.Teichaku.Btm.R2 = ab.b.aat(JobData.BLDSTD.Rebar.ColumnTeichaku.R(2), mgBar, JobData.BLDSTD.Rebar.ColumnTeichaku.MinKei)
                            End If                                        'CCCHAIxへの転記の定着の有無
                    End Select
                    '以下で鉄筋関連(主筋、帯筋、そのた筋(あばら筋・サイドバー)等)を作成する
                    Dim id As Integer = StbDocument.StbModel.StbMembers.StbColumns(m - 1).id_section             'セクションＩＤ
                    Select Case ConvData.gGirPos(m).DefST
                        Case 1                                'RC柱の場合
                            'セクション(16)
                            '柱符号のｲﾝﾃﾞｯｸｽに入れる(CCCHAIxへの転記のコンクリート強度をセット)
                            id_sec = sec_type_columns_RC(id)       'セクション配列番号
                            Dim stbDt_strength_concrete_A As String = StbDocument.StbModel.StbSections.StbSecColumns_RC(id_sec).strength_concrete      'コンクリート強度
                            Dim strength_concrete As String = ""       'コンクリート強度(8文字)
                            Dim gm_Fc As Double = 0
                            Dim fukuin As String = ""                  '復元力特性
                            ' ConvertFcCode fills strength_concrete and gm_Fc from the STB grade
                            ' passed as its third argument.
                            ConvertFcCode(strength_concrete, gm_Fc, stbDt_strength_concrete_A, "", 0)          'STBコンクリートを設計用に変換
                            ' The grade is converted even when empty, but its results are used only when
                            ' the STB grade is non-empty.
                            If stbDt_strength_concrete_A <> "" Then
                                ' Example: Bkai 1 and Tkai 3 write floors 1 and 2, and floor 1 is
                                ' also copied to floor 0. A segment with Bkai equal to Tkai writes
                                ' nothing.
                                For FloorsKai As Integer = c2.Bkai To c2.Tkai - 1
                                    JobData.MateFcZs(FloorsKai).CCC.FcShu = strength_concrete
                                    JobData.MateFcZs(FloorsKai).CCC.Fc = gm_Fc
                                    If FloorsKai = 1 Then
                                        JobData.MateFcZs(0).CCC.FcShu = strength_concrete
                                        JobData.MateFcZs(0).CCC.Fc = gm_Fc
                                    End If
                                Next
                            End If
                            Dim mgBar As String = ""                                        'D
                            Dim mgBsz As String = ""                                        '鉄筋強度
                            Dim bari As Integer = 0                                         '鉄筋種類配列番号
                            mgBar = StbDocument.StbModel.StbSections.StbSecColumns_RC(id_sec).D_reinforcement_main         'D
                            mgBsz = StbDocument.StbModel.StbSections.StbSecColumns_RC(id_sec).strength_reinforcement_main  '鉄筋強度
                            If mgBar <> "" Then                                                                    '鉄筋種類データがある場合転記
                                ' The bar index uses the numeric part after the first character:
                                ' "D25" gives Val("25") = 25 and so g_aryRebar(25).
                                bari = g_aryRebar(Val(mgBar.Substring(1)))     '鉄筋種類配列No.取得 与えられたStbバー径を先頭文字(D or E or S...)を取り除いて数字のみとしてSBD配列の対応(番目)を返す
                                ' Only a positive array number from g_aryRebar is written.
                                If bari > 0 Then
                                    For k2 As Integer = c2.Bkai To c2.Tkai - 1                                     '指定スパンの指定開始階から指定終了階まで
                                        JobData.MateRebarZs(k2, bari).CCC.Main.BarMate = mgBsz                   '主筋
                                    Next
                                End If
                            End If
                            ' Second-layer main bars write the same Main.BarMate field as the main
                            ' bars, so when both use the same diameter the second-layer strength
                            ' replaces the main one.
                            mgBar = StbDocument.StbModel.StbSections.StbSecColumns_RC(id_sec).D_reinforcement_2nd_main      '２段筋     
                            mgBsz = StbDocument.StbModel.StbSections.StbSecColumns_RC(id_sec).strength_reinforcement_2nd_main
                            If mgBar <> "" Then                                                                    '鉄筋種類データがある場合転記
                                bari = g_aryRebar(Val(mgBar.Substring(1)))     '鉄筋種類配列No.取得 与えられたStbバー径を先頭文字(D or E or S...)を取り除いて数字のみとしてSBD配列の対応(番目)を返す
                                If bari > 0 Then
                                    For k2 As Integer = c2.Bkai To c2.Tkai - 1
                                        JobData.MateRebarZs(k2, bari).CCC.Main.BarMate = mgBsz                  '主筋
                                    Next
                                End If
                            End If
                            mgBar = StbDocument.StbModel.StbSections.StbSecColumns_RC(id_sec).D_reinforcement_band            'BAND
                            mgBsz = StbDocument.StbModel.StbSections.StbSecColumns_RC(id_sec).strength_reinforcement_band     '鉄筋強度
                            '帯筋(鉄筋種類にセット)
                            If Mid(mgBar, 1, 1) = ab.di.amc() Then                                                                 '鉄筋種類データがある場合転記
                                bari = g_aryRebar(Val(mgBar.Substring(1)))     '鉄筋種類配列No.取得 与えられたStbバー径を先頭文字(D or E or S...)を取り除いて数字のみとしてSBD配列の対応(番目)を返す
                                If bari > 0 Then
                                    For k2 As Integer = c2.Bkai To c2.Tkai - 1
                                        JobData.MateRebarZs(k2, bari).CCC.Hokyo.BarMate = mgBsz                 '帯筋
                                        JobData.MateRebarZs(k2, bari).CCC.Other.BarMate = mgBsz                 'その他
                                    Next
                                End If
                            End If
                            mgBar = StbDocument.StbModel.StbSections.StbSecColumns_RC(id_sec).D_bar_spacing                     'D
                            mgBsz = StbDocument.StbModel.StbSections.StbSecColumns_RC(id_sec).strength_bar_spacing       '鉄筋強度
                            '帯筋間隔に帯筋の情報がある場合 20181121 帯筋間隔の鉄筋種類がある場合記載なし
                            If mgBar <> "" Then
                                If Mid(mgBar, 1, 1) = ab.di.amc() Then                                                                 '鉄筋種類データがある場合転記
                                    bari = g_aryRebar(Val(mgBar.Substring(1)))     '鉄筋種類配列No.取得 与えられたStbバー径を先頭文字(D or E or S...)を取り除いて数字のみとしてSBD配列の対応(番目)を返す
                                    If bari > 0 Then
                                        For k2 As Integer = c2.Bkai To c2.Tkai - 1
                                            JobData.MateRebarZs(k2, bari).CCC.Hokyo.BarMate = mgBsz           '帯筋
                                            JobData.MateRebarZs(k2, bari).CCC.Other.BarMate = mgBsz           'その他
                                        Next
                                    End If
                                End If
                            End If
                            mgBar = StbDocument.StbModel.StbSections.StbSecColumns_RC(id_sec).D_reinforcement_axial            '軸筋
                            mgBsz = StbDocument.StbModel.StbSections.StbSecColumns_RC(id_sec).strength_reinforcement_axial     '鉄筋強度
                            '鉄筋種類データがある場合転記
                            If mgBar <> "" Then
                                bari = g_aryRebar(Val(mgBar.Substring(1)))     '鉄筋種類配列No.取得 与えられたStbバー径を先頭文字(D or E or S...)を取り除いて数字のみとしてSBD配列の対応(番目)を返す
                                If bari > 0 Then
                                    For k2 As Integer = c2.Bkai To c2.Tkai - 1
                                        JobData.MateRebarZs(k2, bari).CCC.Main.BarMate = mgBsz
                                    Next
                                End If
                            End If
                        ' The SRC branch repeats the RC steps for concrete, main, second-layer,
                        ' band and spacing bars, but has no axial bars. Here the spacing step
                        ' checks only the first character.
                        Case 3                                'SRC柱の場合（SRC柱の場合上と同じ）
                            'セクション(17)
                            '柱符号のｲﾝﾃﾞｯｸｽに入れる(CCCHAIxへの転記のコンクリート強度をセット)
                            id_sec = sec_type_columns_SRC(id)
                            Dim stbDt_strength_concrete_A As String = StbDocument.StbModel.StbSections.StbSecColumns_SRC(id_sec).strength_concrete      'コンクリート強度
                            Dim strength_concrete As String = ""  'コンクリート強度(8文字)
                            Dim gm_Fc As Double = 0
                            Dim fukuin As String = ""             '復元力特性
                            ConvertFcCode(strength_concrete, gm_Fc, stbDt_strength_concrete_A, "", 0)          'STBコンクリートを設計用に変換
                            If stbDt_strength_concrete_A <> "" Then
                                For FloorsKai As Integer = c2.Bkai To c2.Tkai - 1
                                    JobData.MateFcZs(FloorsKai).CCC.FcShu = strength_concrete
                                    JobData.MateFcZs(FloorsKai).CCC.Fc = gm_Fc
                                    If FloorsKai = 1 Then
                                        JobData.MateFcZs(0).CCC.FcShu = strength_concrete
                                        JobData.MateFcZs(0).CCC.Fc = gm_Fc
                                    End If
                                Next
                            End If
                            Dim mgBar As String = ""                 '主筋符号
                            Dim mgBsz As String = ""                 '主筋強度
                            Dim bari As Integer = 0                  '鉄筋種類配列番号
                            mgBar = StbDocument.StbModel.StbSections.StbSecColumns_SRC(id_sec).D_reinforcement_main         'D
                            mgBsz = StbDocument.StbModel.StbSections.StbSecColumns_SRC(id_sec).strength_reinforcement_main  '鉄筋強度
                            '主筋データがある場合転記
                            If mgBar <> "" Then
                                bari = g_aryRebar(Val(mgBar.Substring(1)))     '鉄筋種類配列No.取得 与えられたStbバー径を先頭文字(D or E or S...)を取り除いて数字のみとしてSBD配列の対応(番目)を返す
                                If bari > 0 Then
                                    For k2 As Integer = c2.Bkai To c2.Tkai - 1                                     '指定スパンの指定開始階から指定終了階まで
                                        JobData.MateRebarZs(k2, bari).CCC.Main.BarMate = mgBsz                   '主筋
                                    Next
                                End If
                            End If
                            mgBar = StbDocument.StbModel.StbSections.StbSecColumns_SRC(id_sec).D_reinforcement_2nd_main      '２段筋     
                            mgBsz = StbDocument.StbModel.StbSections.StbSecColumns_SRC(id_sec).strength_reinforcement_2nd_main
                            '２段筋データがある場合転記
                            If mgBar <> "" Then
                                bari = g_aryRebar(Val(mgBar.Substring(1)))     '鉄筋種類配列No.取得 与えられたStbバー径を先頭文字(D or E or S...)を取り除いて数字のみとしてSBD配列の対応(番目)を返す
                                If bari > 0 Then
                                    For k2 As Integer = c2.Bkai To c2.Tkai - 1
                                        JobData.MateRebarZs(k2, bari).CCC.Main.BarMate = mgBsz
                                    Next
                                End If
                            End If
                            '帯筋
                            mgBar = StbDocument.StbModel.StbSections.StbSecColumns_SRC(id_sec).D_reinforcement_band         'BAND
                            mgBsz = StbDocument.StbModel.StbSections.StbSecColumns_SRC(id_sec).strength_reinforcement_band  '鉄筋強度
                            '鉄筋種類データがある場合転記
                            If Mid(mgBar, 1, 1) = ab.di.amc() Then
                                bari = g_aryRebar(Val(mgBar.Substring(1)))     '鉄筋種類配列No.取得 与えられたStbバー径を先頭文字(D or E or S...)を取り除いて数字のみとしてSBD配列の対応(番目)を返す
                                If bari > 0 Then
                                    For k2 As Integer = c2.Bkai To c2.Tkai - 1
                                        JobData.MateRebarZs(k2, bari).CCC.Hokyo.BarMate = mgBsz           '帯筋
                                        JobData.MateRebarZs(k2, bari).CCC.Other.BarMate = mgBsz
                                    Next
                                End If
                            End If
                            '帯筋間隔(鉄筋種類にセット)
                            mgBar = StbDocument.StbModel.StbSections.StbSecColumns_SRC(id_sec).D_bar_spacing               'D
                            mgBsz = StbDocument.StbModel.StbSections.StbSecColumns_SRC(id_sec).strength_bar_spacing        '鉄筋強度
                            '帯筋間隔に帯筋の情報がある場合 20181108　帯筋間隔の鉄筋種類にデータがある場合記載なし
                            If Mid(mgBar, 1, 1) = ab.di.amc() Then                                      '鉄筋種類データがある場合転記
                                bari = g_aryRebar(Val(mgBar.Substring(1)))     '鉄筋種類配列No.取得 与えられたStbバー径を先頭文字(D or E or S...)を取り除いて数字のみとしてSBD配列の対応(番目)を返す
                                If bari > 0 Then
                                    For k2 As Integer = c2.Bkai To c2.Tkai - 1
                                        JobData.MateRebarZs(k2, bari).CCC.Hokyo.BarMate = mgBsz           '帯筋
                                        JobData.MateRebarZs(k2, bari).CCC.Other.BarMate = mgBsz
                                    Next
                                End If
                            End If
                        ' CFT columns write only the concrete grade, into the CFT part of MateFcZs
                        ' rather than CCC, and no rebar data.
                        Case 4                                'CFT柱の場合
                            'セクション(18)
                            '柱符号のｲﾝﾃﾞｯｸｽに入れる(CCCHAIxへの転記のコンクリート強度をセット)
                            id_sec = sec_type_columns_CFT(id)       'セクション配列番号
                            Dim stbDt_strength_concrete_A As String = StbDocument.StbModel.StbSections.StbSecColumns_CFT(id_sec).strength_concrete      'コンクリート強度
                            Dim strength_concrete As String = ""       'コンクリート強度(8文字)
                            Dim gm_Fc As Double = 0
                            Dim fukuin As String = ""                  '復元力特性
                            ConvertFcCode(strength_concrete, gm_Fc, stbDt_strength_concrete_A, "", 0)          'STBコンクリートを設計用に変換
                            If stbDt_strength_concrete_A <> "" Then
                                For FloorsKai As Integer = c2.Bkai To c2.Tkai - 1
                                    JobData.MateFcZs(FloorsKai).CFT.FcShu = strength_concrete
                                    JobData.MateFcZs(FloorsKai).CFT.Fc = gm_Fc
                                    If FloorsKai = 1 Then
                                        JobData.MateFcZs(0).CFT.FcShu = strength_concrete
                                        JobData.MateFcZs(0).CFT.Fc = gm_Fc
                                    End If
                                Next
                            End If
                    End Select
                    ' The counter advances before the store, so records occupy 1 to CchaixSt; the
                    ' array grows by one slot only when a split pushes past the preallocated size.
                    CchaixSt = CchaixSt + 1
                    If CchaixSt > UBound(CchaixDt) Then ReDim Preserve CchaixDt(CchaixSt)
                    ' Every field of the finished c2 is placed into a new record at CchaixSt; GID
                    ' and GUID are filled in separately after the grid tracking below.
                    CchaixDt(CchaixSt) = New FileFormat.CCCHAIxStructure With {.TNodeID = c2.TNodeID,
                                                 .BNodeID = c2.BNodeID,
                                                 .X = c2.X,
                                                 .Y = c2.Y,
                                                 .Tkai = c2.Tkai,
                                                 .Bkai = c2.Bkai,
                                                 .Fugo = c2.Fugo,
                                                 .ST = c2.ST,
                                                 .YoriRC = New FileFormat.CCCHAIxStructure.YoriRCxStructure With {.Fx = c2.YoriRC.Fx,
                                                             .Fy = c2.YoriRC.Fy,
                                                             .TX = c2.YoriRC.TX,
                                                             .TY = c2.YoriRC.TY,
                                                             .BX = c2.YoriRC.BX,
                                                             .BY = c2.YoriRC.BY},
                                                 .AngleRC = c2.AngleRC,
                                                 .OffsetRC = New FileFormat.CCCHAIxStructure.OFFSETxStructure With {.TX = c2.OffsetRC.TX,
                                                             .TY = c2.OffsetRC.TY,
                                                             .TZ = c2.OffsetRC.TZ,
                                                             .BX = c2.OffsetRC.BX,
                                                             .BY = c2.OffsetRC.BY,
                                                             .BZ = c2.OffsetRC.BZ},
                                                 .Fks = New FileFormat.CCCHAIxStructure.FUKASIxStructure With {.LW = c2.Fks.LW,
                                                             .DW = c2.Fks.DW,
                                                             .RW = c2.Fks.RW,
                                                             .UW = c2.Fks.UW,
                                                             .MW = c2.Fks.MW},
                                                 .Kbr = New FileFormat.CCCHAIxStructure.KABURIxStructure With {.L = c2.Kbr.L,
                                                             .D = c2.Kbr.D,
                                                             .R = c2.Kbr.R,
                                                             .U = c2.Kbr.U,
                                                             .M = c2.Kbr.M},
                                                 .AngleS = c2.AngleS,
                                                 .Joint = New FileFormat.CCCHAIxStructure.JointxStructure With {.Pos = c2.Joint.Pos,
                                                             .Flag = c2.Joint.Flag},
                                                 .Sigu = New FileFormat.CCCHAIxStructure.SiguxStructure With {.B = c2.Sigu.B, .T = c2.Sigu.T},
                                                 .AutoFlagT = c2.AutoFlagT,
                                                 .AutoFlagB = c2.AutoFlagB
                                                 }
                    ' Tracking uses the bottom node's grid X and Y. The strict less-than keeps the
                    ' earlier record when two segments start at the same z.
                    If Mv_UwGrid(MnX0, MnY0) > sgt_GaiZ(v) Then
                        Mv_UwGrid(MnX0, MnY0) = sgt_GaiZ(v)
                        Mv_UwGridSgt(MnX0, MnY0) = CchaixSt
                    End If
                    ' placementGid is shared beyond this method and advances once per record, so GID
                    ' continues numbering from its value on entry.
                    placementGid = placementGid + 1
                    Dim chsgs As String              '柱のGUID
                    '初期値はNEW
                    chsgs = Guid.NewGuid().ToString().Replace(ab.di.ϊ(), "")
                    If StbDocument.StbModel.StbMembers.StbColumns(m - 1).guid <> "" Then         '柱のGUIDがすでにある場合
                        chsgs = StbDocument.StbModel.StbMembers.StbColumns(m - 1).guid
                    End If
                    ' GID is the counter value after this record's increment, so records in one
                    ' call get consecutive numbers.
                    CchaixDt(CchaixSt).GID = placementGid       ' idを計算(0からall通しの通し番号)
                    CchaixDt(CchaixSt).GUID = chsgs
                Next
            Next
            ' The array is trimmed to the records actually stored; slot 0 remains and is passed to
            ' WriteCCCHAI with the rest.
            ReDim Preserve CchaixDt(CchaixSt)
            ' When ab.b.zr is true, an ST 1 record gets AutoFlagB 1 if Mv_UwGridSgt holds its
            ' index at the grid point read through ab.b.zw for its bottom node. ST 1 comes only
            ' from DefST 1.
            If ab.b.zr = True Then                                           '片持柱(ST=1)の連続処理を行う必要性がある場合
                'グリット点に立つ柱の場合にフラグを立てる。
                For m As Integer = 1 To CchaixSt
                    If CchaixDt(m).ST = 1 Then
                        Dim mgX As Integer = ab.b.zw(CchaixDt(m).BNodeID).Xn
                        Dim mgY As Integer = ab.b.zw(CchaixDt(m).BNodeID).Yn
                        If Mv_UwGridSgt(mgX, mgY) = m Then                    'グリットでは対象のSGTについている
                            CchaixDt(m).AutoFlagB = 1
                        End If
                    End If
                Next
            End If
            ' Both progress titles are set to 100 before the single write call below.
            BasicTool.GaugeProgress.GaugePercent(100, GaugeTitle(3))          '進捗状況
            BasicTool.GaugeProgress.GaugePercent(100, ab.di.axt())          '進捗状況
            ' All records are written in one call. A nonzero result is reported through ConvCommon.ConvLog.ErrorList
            ' and does not stop the method.
            Dim d As New DB(BasicTool.JobFile, "")
            Dim err As Integer = 0
            ' WriteCCCHAI receives the whole record array at once, with False as its second
            ' argument; this call is the only place the records leave this method.
            err = d.WriteCCCHAI(CchaixDt, False)
            If err <> 0 Then ConvCommon.ConvLog.ErrorList.Add(d.GetErrorMsg(err))
        End If
    End Sub
End Module
