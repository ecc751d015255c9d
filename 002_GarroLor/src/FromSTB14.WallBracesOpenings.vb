' Converts wall braces and wall openings from the loaded STB document into the program's
' grid-based structures. SearchBrace rewrites a brace's closed node loop so that each edge is
' followed by the grid nodes it passes through, using NodeAxes grid indices and JikuTool.INDNODE;
' OpenMembarLoop appends each inserted node. StandardWHAI fills WxNo.Open for every opening of one
' wall: CalcWindowPosition gives a position, ab.b.aaq is searched for a matching entry or extended
' with a new one, and sizes, reference settings and bar arrangement are copied in. ArrayNodeKey
' must be filled before SearchBrace runs and ArrayNodeID before StandardWHAI, and GIDNo is a
' counter shared by all calls to StandardWHAI.
Imports SCLib4.ab.b

Partial Public Module FromSTB14

#Region "プロパティ"
    ''' <summary>
    ''' ArrayNodeID maps a wall's node id, and ArrayNodeKey a brace loop key, to an index into
    ''' StbDocument.StbModel.StbNodes.
    ''' </summary>
    Private ArrayNodeID() As Integer
    Private ArrayNodeKey() As Integer
    ''' <summary>
    ''' Incremented by StandardWHAI once for each new ab.b.aaq entry and once for each opening, and
    ''' never reset in this code, so every GID it hands out is larger than the one before.
    ''' </summary>
    Private GIDNo As Integer
#End Region

    ''' <summary>
    ''' 筋かいのリスト
    ''' </summary>
    Private Sub SearchBrace(ByRef inpL As bq)
        ' Replaces inpL with the brace's closed node loop, where each segment is followed by the
        ' grid nodes it crosses. ArrayNodeKey must map every key in inpL.id to a node index valid
        ' in both NodeAxes and StbDocument.StbModel.StbNodes.
        Dim KeyNo(inpL.id.Count - 1) As Integer
        ' Per-vertex working arrays, all indexed like inpL.id: the STB node index, the grid index
        ' on each axis, and the combined grid node number from INDNODE.
        Dim NodeNo(inpL.id.Count - 1) As Integer
        Dim SSxyz(inpL.id.Count - 1) As Integer
        Dim IchiX(inpL.id.Count - 1) As Integer
        Dim IchiY(inpL.id.Count - 1) As Integer
        Dim IchiZ(inpL.id.Count - 1) As Integer

        ' Absolute coordinates of each vertex, the STB node position plus the loop's offset for
        ' that vertex.
        Dim NotSS(inpL.id.Count - 1) As Double
        Dim NotSS2(inpL.id.Count - 1) As Double
        Dim NotSS3(inpL.id.Count - 1) As Double

        Dim outL As bq
        Dim outcount As Integer
        Dim i As Integer

        Dim node0 As Integer   '始点節点(SCL配列節点番号)
        Dim node1 As Integer   '終点節点(SCL配列節点番号)
        Dim IDX As Integer     '配列開始番号
        Dim node3 As Integer   '配列終了番号

        For i = 0 To inpL.id.Count - 1
            KeyNo(i) = inpL.id(i)
            NodeNo(i) = ArrayNodeKey(KeyNo(i))

            IchiX(i) = NodeAxes.Xpos(NodeNo(i))
            IchiY(i) = NodeAxes.Ypos(NodeNo(i))
            IchiZ(i) = NodeAxes.Zpos(NodeNo(i))

            SSxyz(i) = JikuTool.INDNODE(IchiX(i), IchiY(i), IchiZ(i))
            NotSS(i) = StbDocument.StbModel.StbNodes(NodeNo(i)).x + inpL.offset_x(i)
            NotSS2(i) = StbDocument.StbModel.StbNodes(NodeNo(i)).y + inpL.offset_y(i)
            NotSS3(i) = StbDocument.StbModel.StbNodes(NodeNo(i)).z + inpL.offset_z(i)
        Next

        outL = New bq
        ' outcount is the index of the last filled slot in outL; starting at -1 makes the first
        ' ReDim Preserve keep size 1 and the first write land in slot 0.
        outcount = -1
        ReDim outL.id(0)
        ReDim outL.offset_x(0)
        ReDim outL.offset_y(0)
        ReDim outL.offset_z(0)

        ' Each original vertex is copied first and the grid nodes between it and the next vertex
        ' follow it, so the output keeps the loop's order with the crossings slotted in place.
        For i = 0 To inpL.id.Count - 1
            outcount += 1
            ReDim Preserve outL.id(outcount)
            ReDim Preserve outL.offset_x(outcount)
            ReDim Preserve outL.offset_y(outcount)
            ReDim Preserve outL.offset_z(outcount)

            outL.id(outcount) = KeyNo(i)
            outL.offset_x(outcount) = inpL.offset_x(i)
            outL.offset_y(outcount) = inpL.offset_y(i)
            outL.offset_z(outcount) = inpL.offset_z(i)

            ' node1 wraps to 0 after the last vertex, so the final edge closes the loop; with 4
            ' vertices, i = 3 pairs vertex 3 with vertex 0.
            node0 = i
            node1 = i + 1
            If node1 > inpL.id.Count - 1 Then
                node1 = 0
            End If

            ' Dflag picks the stepping axis, 1 = X, 2 = Y, 3 = Z; it stays 0 when no axis differs
            ' by more than one grid index, since no grid line then lies strictly between the two
            ' ends.
            Dim Dflag As Integer = 0

            If Math.Abs(IchiZ(node0) - IchiZ(node1)) > 1 Or
                     Math.Abs(IchiX(node0) - IchiX(node1)) > 1 Or
                     Math.Abs(IchiY(node0) - IchiY(node1)) > 1 Then

                ' The axis with the largest grid span is chosen. Ties between Z and another axis
                ' go to Z, and an X/Y tie goes to Y; for example dX = 3, dY = 3, dZ = 0 fails the
                ' first three tests and ends at Dflag = 2.
                If Math.Abs(IchiZ(node0) - IchiZ(node1)) > Math.Abs(IchiX(node0) - IchiX(node1)) Then
                    Dflag = 3
                    If Math.Abs(IchiZ(node0) - IchiZ(node1)) < Math.Abs(IchiY(node0) - IchiY(node1)) Then
                        Dflag = 2
                    End If
                ElseIf Math.Abs(IchiZ(node0) - IchiZ(node1)) > Math.Abs(IchiY(node0) - IchiY(node1)) Then
                    Dflag = 3
                    If Math.Abs(IchiZ(node0) - IchiZ(node1)) < Math.Abs(IchiX(node0) - IchiX(node1)) Then
                        Dflag = 1
                    End If
                ElseIf Math.Abs(IchiX(node0) - IchiX(node1)) > Math.Abs(IchiY(node0) - IchiY(node1)) Then
                    Dflag = 1
                Else
                    Dflag = 2
                End If
            End If

            If Dflag = 1 Then

                ' The ends are ordered so the loop always steps from the lower index (IDX) up to
                ' the higher (node3), which means the same nodes are inserted whichever way the
                ' edge is walked.
                If IchiX(node0) < IchiX(node1) Then
                    IDX = node0
                    node3 = node1
                Else
                    IDX = node1
                    node3 = node0
                End If

                ' j runs over the X indices strictly between the ends, and Y and Z follow
                ' proportionally. Division here is floating point. A rising span rounds up, a
                ' falling one truncates toward zero: from (X0,Y0) to (X3,Y1), j = 1 gives 1/3,
                ' which rounds up to Y1; toward Y-1 it gives -1/3, which truncates to Y0.
                For j = IchiX(IDX) + 1 To IchiX(node3) - 1
                    Dim SSy As Integer = IchiY(IDX)
                    ' When the Y span is zero neither branch runs and SSy stays at the start
                    ' index. The Z step below reaches the same value through Fix(0).
                    If IchiY(node3) - IchiY(IDX) > 0 Then
                        SSy = SSy + CInt(Math.Ceiling((IchiY(node3) - IchiY(IDX)) * (j - IchiX(IDX)) / (IchiX(node3) - IchiX(IDX))))
                    ElseIf IchiY(node3) - IchiY(IDX) < 0 Then
                        SSy = SSy + CInt(Fix((IchiY(node3) - IchiY(IDX)) * (j - IchiX(IDX)) / (IchiX(node3) - IchiX(IDX))))
                    End If

                    Dim SSz As Integer = IchiZ(IDX)
                    If IchiZ(node3) - IchiZ(IDX) > 0 Then
                        SSz = SSz + CInt(Math.Ceiling((IchiZ(node3) - IchiZ(IDX)) * (j - IchiX(IDX)) / (IchiX(node3) - IchiX(IDX))))
                    Else
                        SSz = SSz + CInt(Fix((IchiZ(node3) - IchiZ(IDX)) * (j - IchiX(IDX)) / (IchiX(node3) - IchiX(IDX))))
                    End If
                    ' Inserted entries take the value from JikuTool.INDNODE, while original entries keep
                    ' their key from inpL.id.
                    OpenMembarLoop(JikuTool.INDNODE(j, SSy, SSz), outcount, outL, inpL)
                Next

            ElseIf Dflag = 2 Then

                If IchiY(node0) < IchiY(node1) Then
                    IDX = node0
                    node3 = node1
                Else
                    IDX = node1
                    node3 = node0
                End If

                ' Same interpolation as the X case, but stepping along Y; X and Z are derived from
                ' how far j lies between the two Y indices.
                For j = IchiY(IDX) + 1 To IchiY(node3) - 1

                    Dim SSx As Integer = IchiX(IDX)
                    If IchiX(node3) - IchiX(IDX) > 0 Then
                        SSx = SSx + CInt(Math.Ceiling((IchiX(node3) - IchiX(IDX)) * (j - IchiY(IDX)) / (IchiY(node3) - IchiY(IDX))))
                    Else
                        SSx = SSx + CInt(Fix((IchiX(node3) - IchiX(IDX)) * (j - IchiY(IDX)) / (IchiY(node3) - IchiY(IDX))))
                    End If

                    Dim SSz As Integer = IchiZ(IDX)
                    If IchiZ(node3) - IchiZ(IDX) > 0 Then
                        SSz = SSz + CInt(Math.Ceiling((IchiZ(node3) - IchiZ(IDX)) * (j - IchiY(IDX)) / (IchiY(node3) - IchiY(IDX))))
                    Else
                        SSz = SSz + CInt(Fix((IchiZ(node3) - IchiZ(IDX)) * (j - IchiY(IDX)) / (IchiY(node3) - IchiY(IDX))))
                    End If
                    ' INDNODE takes grid indices in X, Y, Z order; here j is the Y index.
                    OpenMembarLoop(JikuTool.INDNODE(SSx, j, SSz), outcount, outL, inpL)

                Next

            ElseIf Dflag = 3 Then

                If IchiZ(node0) < IchiZ(node1) Then
                    IDX = node0
                    node3 = node1
                Else
                    IDX = node1
                    node3 = node0
                End If

                ' Stepping along Z, used when the edge's height span is at least as large as its
                ' plan span.
                For j = IchiZ(IDX) + 1 To IchiZ(node3) - 1

                    Dim SSy As Integer = IchiY(IDX)
                    If IchiY(node3) - IchiY(IDX) > 0 Then
                        SSy = SSy + CInt(Math.Ceiling((IchiY(node3) - IchiY(IDX)) * (j - IchiZ(IDX)) / (IchiZ(node3) - IchiZ(IDX))))
                    ElseIf IchiY(node3) - IchiY(IDX) < 0 Then
                        SSy = SSy + CInt(Fix((IchiY(node3) - IchiY(IDX)) * (j - IchiZ(IDX)) / (IchiZ(node3) - IchiZ(IDX))))
                    End If

                    Dim SSx As Integer = IchiX(IDX)
                    If IchiX(node3) - IchiX(IDX) > 0 Then
                        SSx = SSx + CInt(Math.Ceiling((IchiX(node3) - IchiX(IDX)) * (j - IchiZ(IDX)) / (IchiZ(node3) - IchiZ(IDX))))
                    ElseIf IchiX(node3) - IchiX(IDX) < 0 Then
                        SSx = SSx + CInt(Fix((IchiX(node3) - IchiX(IDX)) * (j - IchiZ(IDX)) / (IchiZ(node3) - IchiZ(IDX))))
                    End If

                    OpenMembarLoop(JikuTool.INDNODE(SSx, SSy, j), outcount, outL, inpL)

                Next

            End If
        Next

        ' Because inpL is passed ByRef, assigning a new instance hands the caller the expanded
        ' loop without writing into the arrays of the loop it passed in.
        inpL = New bq
        ReDim inpL.id(UBound(outL.id))
        ReDim inpL.offset_x(UBound(outL.id))
        ReDim inpL.offset_y(UBound(outL.id))
        ReDim inpL.offset_z(UBound(outL.id))

        ' The copy keeps all four arrays the same length, with one entry per original or inserted
        ' vertex.
        For j = 0 To outL.id.Count - 1
            inpL.id(j) = outL.id(j)
            inpL.offset_x(j) = outL.offset_x(j)
            inpL.offset_y(j) = outL.offset_y(j)
            inpL.offset_z(j) = outL.offset_z(j)
        Next
    End Sub

    ''' <summary>
    ''' Grows all four parallel arrays of outL by one and stores AddID with zero offsets, so an
    ''' inserted grid node sits exactly on its grid point. Sharing outcount ByRef means the next
    ''' original vertex SearchBrace writes lands after the inserted nodes.
    ''' </summary>
    Private Sub OpenMembarLoop(ByVal AddID As Integer, ByRef outcount As Integer, ByRef outL As bq, ByRef inpL As bq)
        outcount += 1
        ReDim Preserve outL.id(outcount)
        ReDim Preserve outL.offset_x(outcount)
        ReDim Preserve outL.offset_y(outcount)
        ReDim Preserve outL.offset_z(outcount)

        outL.id(outcount) = AddID
        outL.offset_x(outcount) = 0
        outL.offset_y(outcount) = 0
        outL.offset_z(outcount) = 0

    End Sub

    ''' <summary>
    ''' i is the 1-based wall number, since the STB arrays are read at i - 1. Openings occupy
    ''' WxNo.Open(1) to Open(cnt), and the code reads WxNo.Point(1), so the caller must fill Point
    ''' beforehand.
    ''' </summary>
    Private Sub StandardWHAI(ByVal i As Integer, ByVal LoopL() As bq, ByVal IchiX() As Integer, ByVal IchiY() As Integer, ByVal IchiZ() As Integer, ByVal OpenKind As Integer, ByRef WxNo As FileFormat.WWWHAIxStructure, ByVal WallID As Integer)

        Dim WXX As Double
        Dim WYY As Double

        ' A wall with no openings ends with a one-slot array holding only this blank entry.
        ReDim WxNo.Open(0)
        WxNo.Open(0) = New FileFormat.WWKHAIxStructure
        If StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbOpens Is Nothing Then
        Else
            Dim cnt As Integer = StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbOpens.Count
            ReDim WxNo.Open(cnt)
            For j = 1 To cnt
                ' The reference start and end come from the first two grid entries and do not
                ' depend on j, so every opening of the wall is placed against the same line.
                Dim st_ichi_X As Double = JobData.KeiNode(JikuTool.INDNODE(IchiX(0), IchiY(0), IchiZ(0))).PosiX
                Dim st_ichi_Y As Double = JobData.KeiNode(JikuTool.INDNODE(IchiX(0), IchiY(0), IchiZ(0))).PosiY
                Dim st_ichi_Z As Double = JobData.KeiNode(JikuTool.INDNODE(IchiX(0), IchiY(0), IchiZ(0))).PosiZ
                Dim ed_ichi_X As Double = JobData.KeiNode(JikuTool.INDNODE(IchiX(1), IchiY(1), IchiZ(1))).PosiX
                Dim ed_ichi_Y As Double = JobData.KeiNode(JikuTool.INDNODE(IchiX(1), IchiY(1), IchiZ(1))).PosiY
                Dim ed_ichi_Z As Double = JobData.KeiNode(JikuTool.INDNODE(IchiX(1), IchiY(1), IchiZ(1))).PosiZ

                '中心座標の取得
                Call CalcWindowPosition(st_ichi_X, st_ichi_Y, st_ichi_Z, ed_ichi_X, ed_ichi_Y, ed_ichi_Z, LoopL, i, j, OpenKind, WXX, WYY)

                ' Name stays empty for an unnamed opening, and that lets the search below match on
                ' position and size alone.
                Dim Name As String = ""
                If StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbOpens(j - 1).name <> "" Then
                    Name = StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbOpens(j - 1).name
                End If

                Dim k As Integer = 0
                Dim AreadyFlag As Boolean = False

                '既存開口の番号を調べる
                For k = 1 To UBound(ab.b.aaq)
                    If (Name = "" Or (ab.b.aaq(k).Fugo = Name)) AndAlso
                        ab.b.aaq(k).position_X = WXX AndAlso ab.b.aaq(k).position_Y = WYY AndAlso
                        ab.b.aaq(k).length_X = StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbOpens(j - 1).length_X AndAlso
                        ab.b.aaq(k).length_Y = StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbOpens(j - 1).length_Y Then
                        AreadyFlag = True
                    End If
                    If AreadyFlag = True Then
                        Name = ab.b.aaq(k).Fugo
                        Exit For
                    End If
                Next
                '開口がない場合は追加
                If AreadyFlag = False Then
                    ' A new entry is appended after the current upper bound. Slot 0 is never
                    ' searched, so the first new entry goes to index 1 or higher.
                    k = UBound(ab.b.aaq) + 1
                    ReDim Preserve ab.b.aaq(k)

                    If Name = "" Then
                        ' A generated name ends with the entry's index k, so entry 5 is named with
                        ' the ab.di.aqr() text followed by "5".
                        Name = ab.di.aqr() & k
                    End If
                    GIDNo += 1
                    ' The opening's own guid from the STB document is used when present; otherwise
                    ' a new Guid string is used with the text from ab.di.ϊ() removed.
                    Dim NewGu As String = Guid.NewGuid.ToString.Replace(ab.di.ϊ(), "")
                    If StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbOpens(j - 1).guid <> "" Then
                        NewGu = StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbOpens(j - 1).guid
                    End If
                    ab.b.aaq(k) = New ab.b.ci With {.Fugo = Name,
                                                  .position_X = WXX,
                                                  .position_Y = WYY,
                                                  .length_X = StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbOpens(j - 1).length_X,
                                                  .length_Y = StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbOpens(j - 1).length_Y,
                                                  .GID = GIDNo,
                                                  .GUID = NewGu}
                End If

                '開口の設定
                WxNo.Open(j) = New FileFormat.WWKHAIxStructure With {.Fugo = Name,
                                                                     .XIT = ab.di.aia(),
                                                                     .XLL = WXX,
                                                                     .YIT = ab.di.aia(),
                                                                     .YLL = WYY,
                                                                     .WWW = StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbOpens(j - 1).length_X,
                                                                     .HHH = StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbOpens(j - 1).length_Y,
                                                                     .WallID = WallID,
                                                                     .SYU = ab.di.app(),
                                                                     .KTYP = 11,
                                                                     .OpenTTEK = New FileFormat.WWKHAIxStructure.WWWHAIxOPENTEK,
                                                                     .OpenYTEK = New FileFormat.WWKHAIxStructure.WWWHAIxOPENTEK,
                                                                     .OpenNTEK = New FileFormat.WWKHAIxStructure.WWWHAIxOPENTEK
                                                                     }
                ' When this setting is 1, the SYU set just above is replaced by the value from
                ' ab.di.aqs().
                If ConvData.ConvSettings.MadoKaiko_Flag = 1 Then
                    WxNo.Open(j).SYU = ab.di.aqs()
                End If

                ' The first two wall nodes give the wall's plan direction. xdiv is their y
                ' difference and ydiv their x difference, so a wall running along X has |xdiv|
                ' below the 0.1 tolerance.
                Dim sndpid1 As Integer = StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbNodeid_List(0).id
                Dim snode1 As Integer = ArrayNodeID(sndpid1)
                Dim sndpid2 As Integer = StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbNodeid_List(1).id
                Dim snode2 As Integer = ArrayNodeID(sndpid2)
                Dim ydiv As Double = StbDocument.StbModel.StbNodes(snode1).x - StbDocument.StbModel.StbNodes(snode2).x
                Dim xdiv As Double = StbDocument.StbModel.StbNodes(snode1).y - StbDocument.StbModel.StbNodes(snode2).y
                Dim wdiv As Double = 0.1
                If StbDocument.StbModel.StbNodes(snode1).kind = ab.di.aqt() Then
                    ' XIT is replaced when the wall runs along X and point 1 has no X offset, or
                    ' runs along Y and has no Y offset. YIT is replaced when point 1 has no Z
                    ' offset.
                    If (WxNo.Point(1).Offset.X = 0 And Math.Abs(xdiv) < wdiv) Or (WxNo.Point(1).Offset.Y = 0 And Math.Abs(ydiv) < wdiv) Then
                        WxNo.Open(j).XIT = ab.di.ό()
                    End If
                    If WxNo.Point(1).Offset.Z = 0 Then
                        WxNo.Open(j).YIT = ab.di.ό()
                    End If
                End If
                '自動記号に設定
                If WxNo.Point(1).AutoFlag = 1 AndAlso WxNo.Point(1).Offset.Z = 0 Then
                    WxNo.Open(j).YIT = ab.di.ό()
                End If

                ' kaisu is the last point's index. When that point is auto-flagged, Point(1) and
                ' Point(2) are both read, so at least three slots must exist.
                Dim kaisu As Integer = UBound(WxNo.Point)
                If WxNo.Point(kaisu).AutoFlag = 1 Then

                    Dim l1 As New CoordTool.Line2D With {.sx = JobData.KeiNode(WxNo.Point(1).NodeID).PosiX,
                                                         .sy = JobData.KeiNode(WxNo.Point(1).NodeID).PosiY,
                                                         .ex = JobData.KeiNode(WxNo.Point(2).NodeID).PosiX,
                                                         .ey = JobData.KeiNode(WxNo.Point(2).NodeID).PosiY
                                                         }
                    Dim l2 As New CoordTool.Line2D With {.sx = 0.0,
                                                         .sy = 0.0,
                                                         .ex = WxNo.Point(kaisu).Offset.X,
                                                         .ey = WxNo.Point(kaisu).Offset.Y
                                                         }
                    Dim Radian As Double = CoordTool.LineLineDegree(l1, l2)

                    ' A last point with zero X and zero Y offset has XIT replaced.
                    If WxNo.Point(kaisu).Offset.X = 0 And WxNo.Point(kaisu).Offset.Y = 0 Then
                        WxNo.Open(j).XIT = ab.di.ό()
                    End If
                End If

                ' Only the first section whose id equals the opening's id is used. If it has no
                ' bar arrangement, the search stops and the three OPENTEK entries keep their
                ' defaults.
                If StbDocument.StbModel.StbSections.StbSecOpens_RC Is Nothing = False Then
                    Dim Count As Integer = StbDocument.StbModel.StbSections.StbSecOpens_RC.Count
                    Dim LoopQ As Integer
                    For H = 1 To Count
                        If StbDocument.StbModel.StbSections.StbSecOpens_RC(H - 1).id = StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbOpens(j - 1).id Then
                            If StbDocument.StbModel.StbSections.StbSecOpens_RC(H - 1).StbSecBar_Arrangement Is Nothing OrElse
                                StbDocument.StbModel.StbSections.StbSecOpens_RC(H - 1).StbSecBar_Arrangement.StbSecOpen_Wall Is Nothing Then Exit For
                            Count = StbDocument.StbModel.StbSections.StbSecOpens_RC(H - 1).StbSecBar_Arrangement.StbSecOpen_Wall.Count
                            LoopQ = 1
                            ' pos picks which of the three bar groups is filled. Entries with no
                            ' pos or an unlisted pos are skipped, and a later entry with the same
                            ' pos overwrites an earlier one.
                            Do While LoopQ <= Count
                                '配筋情報取り込み(開口・壁)
                                If StbDocument.StbModel.StbSections.StbSecOpens_RC(H - 1).StbSecBar_Arrangement.StbSecOpen_Wall(LoopQ - 1).pos Is Nothing Then
                                Else
                                    Select Case StbDocument.StbModel.StbSections.StbSecOpens_RC(H - 1).StbSecBar_Arrangement.StbSecOpen_Wall(LoopQ - 1).pos
                                        Case ab.di.aqu()
                                            WxNo.Open(j).OpenTTEK.KEI = StbDocument.StbModel.StbSections.StbSecOpens_RC(H - 1).StbSecBar_Arrangement.StbSecOpen_Wall(LoopQ - 1).D
                                            WxNo.Open(j).OpenTTEK.NUM = StbDocument.StbModel.StbSections.StbSecOpens_RC(H - 1).StbSecBar_Arrangement.StbSecOpen_Wall(LoopQ - 1).count
                                            WxNo.Open(j).OpenTTEK.Length = StbDocument.StbModel.StbSections.StbSecOpens_RC(H - 1).StbSecBar_Arrangement.StbSecOpen_Wall(LoopQ - 1).length
                                        Case ab.di.aqv()
                                            WxNo.Open(j).OpenYTEK.KEI = StbDocument.StbModel.StbSections.StbSecOpens_RC(H - 1).StbSecBar_Arrangement.StbSecOpen_Wall(LoopQ - 1).D
                                            WxNo.Open(j).OpenYTEK.NUM = StbDocument.StbModel.StbSections.StbSecOpens_RC(H - 1).StbSecBar_Arrangement.StbSecOpen_Wall(LoopQ - 1).count
                                            WxNo.Open(j).OpenYTEK.Length = StbDocument.StbModel.StbSections.StbSecOpens_RC(H - 1).StbSecBar_Arrangement.StbSecOpen_Wall(LoopQ - 1).length
                                        Case ab.di.aqw()
                                            WxNo.Open(j).OpenNTEK.KEI = StbDocument.StbModel.StbSections.StbSecOpens_RC(H - 1).StbSecBar_Arrangement.StbSecOpen_Wall(LoopQ - 1).D
                                            WxNo.Open(j).OpenNTEK.NUM = StbDocument.StbModel.StbSections.StbSecOpens_RC(H - 1).StbSecBar_Arrangement.StbSecOpen_Wall(LoopQ - 1).count
                                            WxNo.Open(j).OpenNTEK.Length = StbDocument.StbModel.StbSections.StbSecOpens_RC(H - 1).StbSecBar_Arrangement.StbSecOpen_Wall(LoopQ - 1).length
                                    End Select
                                End If
                                LoopQ += 1
                            Loop
                            Exit For
                        End If
                    Next
                End If
                ' The counter advances again, so a newly registered entry and its opening get
                ' consecutive GIDs; for example, GIDNo 10 gives the entry 11 and the opening 12.
                GIDNo += 1
                ' Without an STB guid, the opening and any new ab.b.aaq entry each get their own
                ' freshly generated GUID; with one, both carry the same STB guid.
                Dim Gu As String = Guid.NewGuid.ToString.Replace(ab.di.ϊ(), "")
                If StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbOpens(j - 1).guid <> "" Then
                    Gu = StbDocument.StbModel.StbMembers.StbWalls(i - 1).StbOpens(j - 1).guid
                End If
                WxNo.Open(j).GID = GIDNo
                WxNo.Open(j).GUID = Gu
            Next
        End If

    End Sub

End Module
