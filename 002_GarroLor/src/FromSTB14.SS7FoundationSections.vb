' Converts the RC foundation sections of the loaded STB model into FFFSTAxStructure records,
' writes them to the job database, and records which record each footing placement uses.
' ReadFoundations walks the sections in order. For each section it gathers the footings placed
' with it and takes plan size and depths from the section figure, or from the pile cap shape when
' piles are present. It then fills bar data, and either reuses an identical earlier record or
' appends a new one, adding a letter to the name when names clash. KouzaiKei, AxKeisu and their
' counters carry across all sections, while ConvData.gGirPos receives each section's placement
' results at the end of that section's pass. The database write happens once, after every section
' has been handled.
Imports FileFormat

Partial Public Module FromSTB14

    ''' <summary>
    ''' Takes no arguments and returns nothing. It reads StbData and ConvData.ConvSettings, and its
    ''' effects land in ConvData.gGirPos, the section log, the progress gauge, the FFFSTA table of
    ''' BasicTool.JobFile and two menu switches. The Double locals declared here sit outside the
    ''' section loop and are assigned only on some paths. So a value set while one section is
    ''' handled is still present when the next section starts.
    ''' </summary>
    Private Sub ReadFoundations()
        Dim KEI1 As Double, KEI2 As Double, KEI3 As Double, dX7 As Double, DimX As Double, TempX As Double, DimY As Double, TempX1 As Double, Dim_1 As Double, Dim_2 As Double
        Dim Kei As Integer
        Dim StartLevel As Double, XX1 As Double, XX2 As Double, XX3 As Double, XX4 As Double, YY1 As Double, YY2 As Double
        Dim dY7 As Double, dY2 As Double
        Dim Dim_5 As Double, Dim_6 As Double
        Dim HensoX As Boolean
        Dim A As Integer = 0
        Dim SecCount As Integer = 0

        ' A starts at 0, so the gauge opens at 0 percent under GaugeTitle(9). A is then raised by
        ' one per section to drive the percentage shown during the loop.
        BasicTool.GaugeProgress.GaugePercent(A, GaugeTitle(9))

        Dim MemberCount As Integer = 0
        ' StbHaichiID collects the placements of the section currently being handled. Index 0 is a
        ' placeholder built here so that the array is never empty.
        Dim StbHaichiID(0) As ConvData.GirPosInfo
        StbHaichiID(0) = New ConvData.GirPosInfo
        Dim AxCount As Integer = 0
        ' KouzaiKei gathers every record that will be written, from index 1 to AxCount. It grows
        ' in blocks while sections are handled and is trimmed to AxCount after the loop, so slot 0
        ' is never filled.
        Dim KouzaiKei(0) As FFFSTAxStructure
        Dim dash As FFFSTAxStructure
        Dim AxSum As Integer = 0
        ' AxKeisu lists each distinct pile diameter once, in the order first seen, starting at
        ' index 1, with AxSum as its count. A pile record's KUIM is its diameter's position in
        ' this list.
        Dim AxKeisu(0) As Double
        ' Declared outside the section loop with a default of 100. It is reassigned only when a
        ' pile is found under a footing, so a later section that finds no pile keeps the last
        ' value set.
        Dim SS7StartLevel As Double = 100.0

        ' Each count is 0 when its list is absent, so either kind of footing may be missing
        ' without raising an error.
        Dim NumBase As Integer = 0
        If StbData.StbModel.StbMembers.StbFootings IsNot Nothing Then
            NumBase = StbData.StbModel.StbMembers.StbFootings.Count
        End If
        Dim NumStrip As Integer = 0
        If StbData.StbModel.StbMembers.StbStrip_Footings IsNot Nothing Then
            NumStrip = StbData.StbModel.StbMembers.StbStrip_Footings.Count
        End If

        ' With neither footings nor strip footings nothing else happens beyond the opening gauge
        ' call. No record is built, nothing is written to the database, and ConvData.gGirPos keeps
        ' whatever it held.
        If (NumBase + NumStrip) <> 0 Then

            ' Without RC foundation sections nothing is read or written, and ConvData.gGirPos keeps
            ' its previous contents.
            If StbData.StbModel.StbSections.StbSecFoundations_RC IsNot Nothing Then

                ' ConvData.gGirPos holds footings in slots 1 to NumBase and strip footings after
                ' them. Slot 0 is unused.
                ReDim ConvData.gGirPos(NumBase + NumStrip)
                ' Every slot from 1 gets a fresh GirPosInfo, so a placement that no section claims
                ' still has an object, with default fields, for later readers.
                For i As Integer = 1 To NumBase + NumStrip
                    ConvData.gGirPos(i) = New ConvData.GirPosInfo
                Next

                Dim Hensyu As Boolean = False
                Dim N1 As Integer = 0
                Dim ssec As Boolean = False

                Dim cfu As String
                ' Each section name is passed to databaseKaishaku with True, in list order, before
                ' any record is built. Only the outcome of this scan decides ssec, which later
                ' controls whether the final names are passed back with False.
                For N1 = 1 To StbData.StbModel.StbSections.StbSecFoundations_RC.Count
                    cfu = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).name
                    If databaseKaishaku(cfu, True) = False Then
                        Exit For
                    End If
                Next
                ' This relies on how a VB For loop ends. If every name passes databaseKaishaku, N1
                ' finishes one past Count. An Exit For leaves N1 at the failing index. So ssec
                ' is True only when no name failed. With zero sections the loop body is
                ' skipped and N1 is 1, which is greater than 0, so ssec is also True.
                If N1 > StbData.StbModel.StbSections.StbSecFoundations_RC.Count Then
                    ssec = True
                End If

                ' SecCount is at least 1 whenever the loop body runs, so the percentage below
                ' never divides by zero. Example: the third of eight sections gives 3 / 8 * 100 =
                ' 37.5, which CInt rounds to the even value 38.
                SecCount = StbData.StbModel.StbSections.StbSecFoundations_RC.Count
                For N1 = 1 To StbData.StbModel.StbSections.StbSecFoundations_RC.Count
                    ' dash is rebuilt at the start of each section, so sizes and bar data from the
                    ' previous section's record do not leak into this one.
                    dash = New FFFSTAxStructure
                    A += 1
                    BasicTool.GaugeProgress.GaugePercent(CInt(A / SecCount * 100), GaugeTitle(9))

                    ' SecLog is replaced once per section. Later steps change only its SecErrorMes
                    ' and call AddSecLog(0), so every log line for this section carries this
                    ' section's id, name and kind.
                    ConvCommon.ConvLog.SecLog = New ConvCommon.ConvLog.SecLogStructure With {
                        .SecID = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).id,
                        .SecName = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).name,
                        .SecBuzai = GetSectionKind()
                    }

                    ' type_x and SS7Kei start at -1, meaning no figure was recognised. With -1 no
                    ' case of the matching Select runs, and the related dimensions are not
                    ' assigned while this section is handled.
                    Dim type_x As Integer = -1
                    Dim SS7Kei As Integer = -1
                    Dim SS7PileCnt As Integer = 0
                    Dim SS7PosType As Integer = 0
                    Dim SS7CutCorner As Integer = 0
                    Dim SS7Fdir As Integer = 0
                    Dim KUIDepth As Double = 0.0
                    Dim SS7Px As Double = 0.0
                    Dim SS7Py As Double = 0.0
                    Dim SS7Ex As Double = 0.0
                    Dim SS7Ey As Double = 0.0

                    SS7PileCnt = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).PileCnt
                    SS7PosType = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).PosType
                    SS7CutCorner = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).CutCorner
                    SS7Fdir = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).Dir
                    SS7Px = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).Px
                    SS7Py = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).Py
                    SS7Ex = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).Ex
                    SS7Ey = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).Ey

                    ' The direction code is normalised here, before it feeds the cap shape
                    ' calculation, the stored record and the duplicate comparison. With three
                    ' piles and PosType 1 or 4, codes 4 and 7 become 0 and codes 5 and 6 become 2,
                    ' but under CutCorner 1 only PosType 1 is remapped. Other CutCorner values
                    ' keep the code as read. With seven piles and PosType 1 or 2 the code always
                    ' becomes 0.
                    Select Case SS7PileCnt
                        Case 3
                            If SS7PosType = 1 OrElse
                               SS7PosType = 4 Then
                                Select Case SS7CutCorner
                                    Case 0
                                        Select Case SS7Fdir
                                            Case 4
                                                SS7Fdir = 0
                                            Case 5
                                                SS7Fdir = 2
                                            Case 6
                                                SS7Fdir = 2
                                            Case 7
                                                SS7Fdir = 0
                                        End Select
                                    Case 1
                                        If SS7PosType = 1 Then
                                            Select Case SS7Fdir
                                                Case 4
                                                    SS7Fdir = 0
                                                Case 5
                                                    SS7Fdir = 2
                                                Case 6
                                                    SS7Fdir = 2
                                                Case 7
                                                    SS7Fdir = 0
                                            End Select
                                        End If
                                End Select
                            End If
                        Case 7
                            If SS7PosType = 1 OrElse SS7PosType = 2 Then
                                SS7Fdir = 0
                            End If
                    End Select

                    Dim sErrorMes As String = ""
                    ' sFugo_Base becomes the DXY value of piled and continuous records. It starts
                    ' as DefFsTitle for every section.
                    Dim sFugo_Base As String = DefFsTitle
                    Dim SameFugo As Boolean = False
                    Dim StbID As Integer = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).id
                    ' NumRyou stays 1 unless a widened pile shape is found, in which case it
                    ' becomes 2. It is stored as KUIT and takes part in the duplicate comparison.
                    Dim NumRyou As Integer = 1

                    Dim dLength_Rylm() As Double
                    Dim iYUM() As Integer
                    Dim iYDM() As Integer
                    Dim NumSugi As Integer
                    Dim RecErrCount As Integer
                    Dim IsSame As Boolean
                    Dim sFugo As String
                    Dim RebarRyou() As String

                    ' 底盤
                    If StbData.StbModel.StbMembers.StbFootings IsNot Nothing Then

                        ' MemberCount restarts at 0 for each section, so StbHaichiID slots 1 to
                        ' MemberCount hold only this section's placements. Slots left over from a
                        ' larger earlier section are ignored because every loop stops at
                        ' MemberCount.
                        MemberCount = 0
                        For N2 As Integer = 1 To StbData.StbModel.StbMembers.StbFootings.Count
                            ' A footing belongs to this section when its id_section equals the
                            ' section id. Each such footing becomes one placement, whether or not
                            ' a pile is found under it.
                            If StbData.StbModel.StbMembers.StbFootings(N2 - 1).id_section = StbID Then

                                Dim Level_temp As Double = StbData.StbModel.StbMembers.StbFootings(N2 - 1).level_bottom
                                Dim nodeid As Integer = StbData.StbModel.StbMembers.StbFootings(N2 - 1).idNode
                                Dim direction As Integer = StbData.StbModel.StbMembers.StbFootings(N2 - 1).direction
                                ' Pile data are read once per section. The first placement whose
                                ' node carries a pile with a matching RC pile section sets
                                ' SameFugo, and later placements of the same section skip the
                                ' search. If no such pile is found, SameFugo stays False and the
                                ' next placement tries again.
                                If SS7PileCnt > 0 And Not SameFugo Then
                                    For N3 As Integer = 1 To StbData.StbModel.StbMembers.StbPiles.Count
                                        ' A pile belongs to the footing when it sits on the same
                                        ' node. The Exit For after the section search stops at the
                                        ' first pile found at that node.
                                        If nodeid = StbData.StbModel.StbMembers.StbPiles(N3 - 1).idNode Then
                                            ' The pile's overall length becomes the record's KUIL.
                                            ' It is only refreshed when a pile is found.
                                            dX7 = StbData.StbModel.StbMembers.StbPiles(N3 - 1).length_all
                                            dY7 = StbData.StbModel.StbMembers.StbPiles(N3 - 1).length_head
                                            dY2 = StbData.StbModel.StbMembers.StbPiles(N3 - 1).length_foot

                                            ' Stored later as KUIDep. Example: a pile top at -1500
                                            ' over a footing bottom at -1700 gives 200. A pile top
                                            ' at -1700 under a bottom at -1500 gives -200, which
                                            ' is replaced by 100.
                                            SS7StartLevel = StbData.StbModel.StbMembers.StbPiles(N3 - 1).level_top - Level_temp
                                            If SS7StartLevel <= 0.0 Then
                                                SS7StartLevel = 100.0
                                            End If
                                            ' The pile's section is found by id among the RC pile
                                            ' sections, and only the first match is used.
                                            Dim SecNum As Integer = StbData.StbModel.StbMembers.StbPiles(N3 - 1).id_section
                                            For M As Integer = 1 To StbData.StbModel.StbSections.StbSecPiles_RC.Count
                                                If SecNum = StbData.StbModel.StbSections.StbSecPiles_RC(M - 1).id Then
                                                    ' The four figure checks run in order and the last
                                                    ' non-null one wins. A section that carries both a
                                                    ' straight and an extended-top figure is therefore
                                                    ' treated as extended-top, with SS7Kei 2.
                                                    If StbData.StbModel.StbSections.StbSecPiles_RC(M - 1).StbSecFigure.StbSecStraight IsNot Nothing Then
                                                        SS7Kei = 0
                                                    End If

                                                    If StbData.StbModel.StbSections.StbSecPiles_RC(M - 1).StbSecFigure.StbSecExtended_Foot IsNot Nothing Then
                                                        SS7Kei = 1
                                                    End If

                                                    If StbData.StbModel.StbSections.StbSecPiles_RC(M - 1).StbSecFigure.StbSecExtended_Top IsNot Nothing Then
                                                        SS7Kei = 2
                                                    End If

                                                    If StbData.StbModel.StbSections.StbSecPiles_RC(M - 1).StbSecFigure.StbSecExtended_Top_Foot IsNot Nothing Then
                                                        SS7Kei = 3
                                                    End If

                                                    NumRyou = 1

                                                    ' KEI2 always takes the axial or straight diameter.
                                                    ' KEI1 takes the extended-top diameter when one
                                                    ' exists and otherwise equals KEI2, and KEI3 takes
                                                    ' the extended-foot diameter when one exists and
                                                    ' otherwise equals KEI2. Example: a top-and-foot
                                                    ' pile with top 1400, axial 1000 and foot 1600 gives
                                                    ' KEI1 1400, KEI2 1000, KEI3 1600 and NumRyou 2.
                                                    Select Case SS7Kei
                                                        Case 0
                                                            KEI1 = StbData.StbModel.StbSections.StbSecPiles_RC(M - 1).StbSecFigure.StbSecStraight.D
                                                            KEI2 = KEI1
                                                            KEI3 = KEI1
                                                            NumRyou = 1
                                                        Case 1
                                                            KEI1 = StbData.StbModel.StbSections.StbSecPiles_RC(M - 1).StbSecFigure.StbSecExtended_Foot.D_axial
                                                            KEI2 = KEI1
                                                            KEI3 = StbData.StbModel.StbSections.StbSecPiles_RC(M - 1).StbSecFigure.StbSecExtended_Foot.D_extended_foot
                                                            NumRyou = 2
                                                        Case 2
                                                            KEI1 = StbData.StbModel.StbSections.StbSecPiles_RC(M - 1).StbSecFigure.StbSecExtended_Top.D_extended_top
                                                            KEI2 = StbData.StbModel.StbSections.StbSecPiles_RC(M - 1).StbSecFigure.StbSecExtended_Top.D_axial
                                                            KEI3 = StbData.StbModel.StbSections.StbSecPiles_RC(M - 1).StbSecFigure.StbSecExtended_Top.D_axial
                                                            NumRyou = 2
                                                        Case 3
                                                            KEI1 = StbData.StbModel.StbSections.StbSecPiles_RC(M - 1).StbSecFigure.StbSecExtended_Top_Foot.D_extended_top
                                                            KEI2 = StbData.StbModel.StbSections.StbSecPiles_RC(M - 1).StbSecFigure.StbSecExtended_Top_Foot.D_axial
                                                            KEI3 = StbData.StbModel.StbSections.StbSecPiles_RC(M - 1).StbSecFigure.StbSecExtended_Top_Foot.D_extended_foot
                                                            NumRyou = 2
                                                    End Select

                                                    ' The value passed to the cap shape calculation is
                                                    ' KEI1, so widened-top piles are sized by their top
                                                    ' diameter.
                                                    KUIDepth = KEI1

                                                    ' These buffers cover indexes 0 to 10 and are filled
                                                    ' by CalSS7KisoShape. Only index 0 of Yum and Ydm is
                                                    ' read afterwards.
                                                    Dim Yum(10) As Double
                                                    Dim Ydm(10) As Double
                                                    Dim p02(10) As CoordTool.Point2D
                                                    Dim p12(10) As CoordTool.Point2D
                                                    Dim GreenookuP As CoordTool.Point2D = Nothing
                                                    '杭の大きさを取得
                                                    Poly3D.CalSS7KisoShape(
                                                                    SS7PileCnt,
                                                                    SS7PosType,
                                                                    SS7CutCorner,
                                                                    SS7Fdir,
                                                                    KUIDepth,
                                                                    SS7Px,
                                                                    SS7Py,
                                                                    SS7Ex,
                                                                    SS7Ey,
                                                                    Yum,
                                                                    Ydm,
                                                                    p02,
                                                                    p12,
                                                                    GreenookuP)

                                                    ' These first entries become the footing's plan
                                                    ' sizes. For piled footings they later replace DimX
                                                    ' and DimY, overriding the DX and DY of the section
                                                    ' figure.
                                                    TempX = Yum(0)
                                                    TempX1 = Ydm(0)

                                                    ' Set only after a pile section has been matched and
                                                    ' the cap shape worked out, which ends the pile
                                                    ' search for the rest of this section.
                                                    SameFugo = True

                                                    Exit For

                                                End If
                                            Next
                                            Exit For
                                        End If
                                    Next
                                End If

                                ' StbHaichiID is 1-based; slot 0 is a placeholder.
                                ' STBHaichiInd keeps the zero-based footing index so it can be
                                ' mapped back to ConvData.gGirPos later.
                                MemberCount += 1
                                ReDim Preserve StbHaichiID(MemberCount)
                                ' Each placement keeps the footing's direction and DefST 0.
                                ' DefFugo and DefSectionNo stay unset until the record for this
                                ' section has been settled further down.
                                StbHaichiID(MemberCount) = New ConvData.GirPosInfo With {
                                    .STBHaichiInd = N2 - 1,
                                    .STBSectionID = StbID,
                                    .DefST = 0,
                                    .Direction = direction
                                }
                            End If
                        Next

                        ' The figure checks run in order and the last non-null one wins: codes 0
                        ' to 9 follow the order of these checks. Code 5, the continuous figure, is
                        ' the one that later drives per-placement strip records.
                        If StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbSecRect IsNot Nothing Then
                            type_x = 0
                        End If
                        If StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbSecTapered_Rect IsNot Nothing Then
                            type_x = 1
                        End If
                        If StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbSecTriangle IsNot Nothing Then
                            type_x = 2
                        End If
                        If StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbSecEqi_Triangle IsNot Nothing Then
                            type_x = 3
                        End If
                        If StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbSecOctagon IsNot Nothing Then
                            type_x = 4
                        End If
                        If StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbSecContinuous IsNot Nothing Then
                            type_x = 5
                        End If
                        If StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbStbSecSirType_32 IsNot Nothing Then
                            type_x = 6
                        End If
                        If StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbStbSecSirType_33 IsNot Nothing Then
                            type_x = 7
                        End If
                        If StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbStbSecSirType_41 IsNot Nothing Then
                            type_x = 8
                        End If
                        If StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbStbSecSirType_71 IsNot Nothing Then
                            type_x = 9
                        End If

                        ' Shapes with a single depth repeat it in FH2, while tapered and
                        ' continuous figures give base and tip depths separately. The continuous
                        ' figure has one width B, used for both DimX and DimY. The equilateral
                        ' triangle takes B and C, and the SirType figures take B1 and B2.
                        Select Case type_x
                            Case 0
                                DimX = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbSecRect.DX
                                DimY = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbSecRect.DY
                                Dim_1 = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbSecRect.depth
                                Dim_2 = Dim_1
                            Case 1
                                DimX = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbSecTapered_Rect.DX
                                DimY = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbSecTapered_Rect.DY
                                Dim_1 = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbSecTapered_Rect.depth_base
                                Dim_2 = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbSecTapered_Rect.depth_tip
                            Case 2
                                DimX = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbSecTriangle.DX
                                DimY = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbSecTriangle.DY
                                Dim_1 = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbSecTriangle.depth
                                Dim_2 = Dim_1
                            Case 3
                                DimX = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbSecEqi_Triangle.B
                                DimY = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbSecEqi_Triangle.C
                                Dim_1 = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbSecEqi_Triangle.depth
                                Dim_2 = Dim_1
                            Case 4
                                DimX = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbSecOctagon.DX
                                DimY = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbSecOctagon.DY
                                Dim_1 = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbSecOctagon.depth
                                Dim_2 = Dim_1
                            Case 5
                                DimX = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbSecContinuous.B
                                DimY = DimX
                                Dim_1 = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbSecContinuous.depth_base
                                Dim_2 = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbSecContinuous.depth_tip
                            Case 6
                                DimX = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbStbSecSirType_32.B1
                                DimY = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbStbSecSirType_32.B2
                                Dim_1 = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbStbSecSirType_32.depth
                                Dim_2 = Dim_1
                            Case 7
                                DimX = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbStbSecSirType_33.B1
                                DimY = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbStbSecSirType_33.B2
                                Dim_1 = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbStbSecSirType_33.depth
                                Dim_2 = Dim_1
                            Case 8
                                DimX = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbStbSecSirType_41.B1
                                DimY = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbStbSecSirType_41.B2
                                Dim_1 = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbStbSecSirType_41.depth
                                Dim_2 = Dim_1
                            Case 9
                                DimX = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbStbSecSirType_71.B1
                                DimY = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbStbSecSirType_71.B2
                                Dim_1 = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecFigure.StbStbSecSirType_71.depth
                                Dim_2 = Dim_1
                        End Select

                        ' For piled footings the plan size always comes from the pile cap shape,
                        ' whichever figure the section carries.
                        If SS7PileCnt > 0 Then
                            DimX = TempX
                            DimY = TempX1
                        End If
                    End If

                    ' Three record kinds are possible. Type 2 holds pile data whenever SS7PileCnt
                    ' is positive. Type 1 is used for a continuous figure and Type 0 for
                    ' everything else. CX, CY, STE and GRI take the same constants in all three
                    ' branches, so they never separate records in the duplicate check.
                    If SS7PileCnt > 0 Then
                        sFugo_Base = DefFsTitle
                        ' The DXY designation depends on which plan dimension is larger. Equal
                        ' sizes keep DefFsTitle.
                        If DimY > DimX Then
                            sFugo_Base = DefFsTitleY
                        End If

                        ' The pile record also stores the normalised direction, the cap offsets
                        ' and the pile length KUIL, all of which must match exactly for a later
                        ' section to reuse this record.
                        dash = New FFFSTAxStructure With {
                        .Fugo = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).name,
                        .Type = 2,
                        .KEI = KEI1,    ' 公称径
                        .KEI2 = KEI2,
                        .KEI3 = KEI3,
                        .PIT = 0.0,
                        .Aki = 0.0,
                        .SS7PileCnt = SS7PileCnt,
                        .SS7PosType = SS7PosType,
                        .SS7CutCorner = SS7CutCorner,
                        .SS7Fdir = SS7Fdir,
                        .SS7Px = SS7Px,
                        .SS7Py = SS7Py,
                        .SS7Ex = SS7Ex,
                        .SS7Ey = SS7Ey,
                        .KUIL = dX7,
                        .KUIT = NumRyou,
                        .BB1 = DimX,
                        .BB2 = DimY,
                        .FH1 = Dim_1,
                        .FH2 = Dim_2,
                        .KUIDep = SS7StartLevel,
                        .CX = 600.0,
                        .CY = 600.0,
                        .STE = 50.0,
                        .GRI = 100.0,
                        .DXY = sFugo_Base
                        }

                    Else
                        ' A continuous record starts with zero length in BB2. The length is filled
                        ' in per placement once the strip lengths are known.
                        If type_x = 5 Then
                            dash = New FFFSTAxStructure With {
                            .Fugo = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).name,
                            .Type = 1,
                            .BB1 = DimX,
                            .BB2 = 0.0,
                            .FH1 = Dim_1,
                            .FH2 = Dim_2,
                            .CX = 600.0,
                            .CY = 600.0,
                            .STE = 50.0,
                            .GRI = 100.0
                            }
                        Else
                            dash = New FFFSTAxStructure With {
                            .Fugo = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).name,
                            .Type = 0,
                            .BB1 = DimX,
                            .BB2 = DimY,
                            .FH1 = Dim_1,
                            .FH2 = Dim_2,
                            .CX = 600.0,
                            .CY = 600.0,
                            .STE = 50.0,
                            .GRI = 100.0
                            }
                        End If
                    End If

                    ' These arrays are indexed like StbHaichiID, with slot 0 unused, so entry i
                    ' belongs to placement i. They are only filled for continuous sections and
                    ' stay zero otherwise.
                    ReDim dLength_Rylm(MemberCount)
                    ReDim iYUM(MemberCount)
                    ReDim iYDM(MemberCount)
                    HensoX = False

                    ' type_x = 5 は連続の場合
                    '  連続は寸法X・Yに対応していないため変倍する
                    If type_x = 5 Then
                        ' The width is rounded up to a multiple of 5, with a small tolerance.
                        ' Example: 1203 gives (1203 + 4.9) / 5 = 241.58, Int 241, so 1205. 1200.05
                        ' gives 240.99, so it stays 1200.
                        Dim_5 = Int((DimX + 4.9) / 5) * 5
                        Dim_6 = Int((DimY + 4.9) / 5) * 5
                        sFugo_Base = DefFsTitle

                        ' A continuous section with no placement is logged with
                        ' p_ValsbArrengeFoundation, yet it still gets a Type 1 record with the
                        ' rounded width and zero length, so it is written like any other section.
                        If MemberCount = 0 Then
                            ConvCommon.ConvLog.SecLog.SecErrorMes = p_ValsbArrengeFoundation
                            ConvCommon.ConvLog.AddSecLog(0)
                            dash = New FFFSTAxStructure With {
                            .Fugo = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).name,
                            .Type = 1,
                            .BB1 = Dim_5,
                            .BB2 = 0.0,
                            .FH1 = Dim_1,
                            .FH2 = Dim_2,
                            .CX = 600.0,
                            .CY = 600.0,
                            .STE = 50.0,
                            .GRI = 100.0,
                            .DXY = sFugo_Base
                            }
                        End If

                        ' Each placement gets a rounded centre-line length in dLength_Rylm. A
                        ' placement whose nodes cannot be found keeps length 0 and leaves dash as
                        ' it was.
                        For N3 As Integer = 1 To MemberCount
                            Dim De As Integer = StbHaichiID(N3).STBHaichiInd
                            Dim nodeJ As Integer = StbData.StbModel.StbMembers.StbStrip_Footings(De).idNode_end
                            Dim nodeI As Integer = StbData.StbModel.StbMembers.StbStrip_Footings(De).idNode_start

                            Dim nJ As Integer = NodeIndexById(nodeJ)
                            Dim nI As Integer = NodeIndexById(nodeI)
                            ' NodeIndexById returns -1 for an unknown node. That placement is
                            ' skipped and its length stays 0.
                            If nI <> -1 AndAlso
                                nJ <> -1 Then
                                ' ストリップ底盤の中心線を求める
                                Call kyi(De + 1, nI, nJ, XX1, XX2, XX3, XX4, YY1, YY2)

                                ' The six offsets from the preceding kyi call are added to the
                                ' node coordinates: XX1 to XX3 to the start node and XX4, YY1 and
                                ' YY2 to the end node.
                                Dim posX1 As Double = StbData.StbModel.StbNodes(nI).x + XX1
                                Dim PosY1 As Double = StbData.StbModel.StbNodes(nI).y + XX2
                                Dim PosZ1 As Double = StbData.StbModel.StbNodes(nI).z + XX3
                                Dim posX2 As Double = StbData.StbModel.StbNodes(nJ).x + XX4
                                Dim PosY2 As Double = StbData.StbModel.StbNodes(nJ).y + YY1
                                Dim PosZ2 As Double = StbData.StbModel.StbNodes(nJ).z + YY2
                                ' ストリップ底盤の附加長を考慮する
                                Dim extra_length As Double = StbData.StbModel.StbMembers.StbStrip_Footings(De).length_ex_start
                                ' The end points start at the offset node positions. CalcMove is
                                ' called only for a non-zero extension, with the negated
                                ' length_ex_start for the start point and the negated
                                ' length_ex_end for the end point, each along the line through
                                ' both points. The Z values are never shifted.
                                Dim posSx As Double = posX1
                                Dim posSy As Double = PosY1
                                Dim posEx As Double = posX2
                                Dim posEy As Double = PosY2
                                If extra_length <> 0 Then
                                    CoordTool.CalcMove(posX1, PosY1, posX1, PosY1, posX2, PosY2, -extra_length, posSx, posSy)
                                End If
                                extra_length = StbData.StbModel.StbMembers.StbStrip_Footings(De).length_ex_end
                                If extra_length <> 0 Then
                                    CoordTool.CalcMove(posX2, PosY2, posX2, PosY2, posX1, PosY1, -extra_length, posEx, posEy)
                                End If

                                ' Node間(mm)
                                dLength_Rylm(N3) = Int((CoordTool.PointPointDist3D(posSx, posSy, PosZ1, posEx, posEy, PosZ2) + 4.9) / 5) * 5

                                ' The length above uses the same round-up as the width: a distance
                                ' of 4997.3 gives (4997.3 + 4.9) / 5 = 1000.44, Int 1000, so 5000.
                                ' Here dash always takes the first placement's length. The record
                                ' loop below swaps in each placement's own length.
                                dash = New FFFSTAxStructure With {
                                    .Fugo = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).name,
                                    .Type = 1,
                                    .BB1 = Dim_5,
                                    .BB2 = dLength_Rylm(1),
                                    .FH1 = Dim_1,
                                    .FH2 = Dim_2,
                                    .CX = 600.0,
                                    .CY = 600.0,
                                    .STE = 50.0,
                                    .GRI = 100.0,
                                    .DXY = sFugo_Base
                                }

                            End If
                        Next
                    End If


                    ' Without a bar arrangement the whole record step is skipped. Nothing is added
                    ' to KouzaiKei and the placements get no DefFugo or DefSectionNo, although
                    ' they are still copied to ConvData.gGirPos at dddd.
                    If StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement IsNot Nothing Then
                        ' The arrangement type selects which bar list is read: 1 rectangular, 2
                        ' triangle, 3 three-way, 4 continuous and 5 SirType. Any other type leaves
                        ' dash's bar groups empty but still yields a record. A selected list that
                        ' is absent jumps to dddd, so no record is made for this section.
                        Select Case StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecBar_ArrangementType
                            Case 1
                                If StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecRect Is Nothing Then GoTo dddd
                                ' Each entry's pos picks where its diameter and count go. ZY and
                                ' ZX fill UKIN, DY and DX fill DKIN, Y positions set YKEI and
                                ' YNUM, and X positions set TKEI and TNUM. Null entries and
                                ' p_DangaNone are skipped, and a later entry with the same pos
                                ' overwrites an earlier one.
                                For N9 As Integer = 1 To StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecRect.Count
                                    If StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecRect(N9 - 1) Is Nothing Then Continue For
                                    Select Case StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecRect(N9 - 1).pos
                                        Case p_DangaZY
                                            dash.UKIN.YKEI = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecRect(N9 - 1).D
                                            dash.UKIN.YNUM = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecRect(N9 - 1).count
                                        Case p_DangaDY
                                            dash.DKIN.YKEI = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecRect(N9 - 1).D
                                            dash.DKIN.YNUM = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecRect(N9 - 1).count
                                        Case p_DangaZX
                                            dash.UKIN.TKEI = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecRect(N9 - 1).D
                                            dash.UKIN.TNUM = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecRect(N9 - 1).count
                                        Case p_DangaDX
                                            dash.DKIN.TKEI = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecRect(N9 - 1).D
                                            dash.DKIN.TNUM = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecRect(N9 - 1).count
                                        Case p_DangaNone
                                    End Select
                                Next
                            Case 2
                                If StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecTriangle Is Nothing Then GoTo dddd
                                ' Triangle lists use the _2 position codes for both directions,
                                ' with the same mapping onto UKIN and DKIN.
                                For N9 As Integer = 1 To StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecTriangle.Count
                                    If StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecTriangle(N9 - 1) Is Nothing Then Continue For
                                    Select Case StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecTriangle(N9 - 1).pos
                                        Case p_DangaZY_2
                                            dash.UKIN.YKEI = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecTriangle(N9 - 1).D
                                            dash.UKIN.YNUM = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecTriangle(N9 - 1).count
                                        Case p_DangaDY_2
                                            dash.DKIN.YKEI = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecTriangle(N9 - 1).D
                                            dash.DKIN.YNUM = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecTriangle(N9 - 1).count
                                        Case p_DangaZX_2
                                            dash.UKIN.TKEI = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecTriangle(N9 - 1).D
                                            dash.UKIN.TNUM = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecTriangle(N9 - 1).count
                                        Case p_DangaDX_2
                                            dash.DKIN.TKEI = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecTriangle(N9 - 1).D
                                            dash.DKIN.TNUM = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecTriangle(N9 - 1).count
                                        Case p_DangaNone
                                    End Select
                                Next
                            Case 3
                                If StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecThreeWay Is Nothing Then GoTo dddd
                                ' Three-way lists use the _2 codes for the Y direction and the _3
                                ' codes for the X direction.
                                For N9 As Integer = 1 To StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecThreeWay.Count
                                    If StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecThreeWay(N9 - 1) Is Nothing Then Continue For
                                    Select Case StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecThreeWay(N9 - 1).pos
                                        Case p_DangaZY_2
                                            dash.UKIN.YKEI = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecThreeWay(N9 - 1).D
                                            dash.UKIN.YNUM = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecThreeWay(N9 - 1).count
                                        Case p_DangaDY_2
                                            dash.DKIN.YKEI = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecThreeWay(N9 - 1).D
                                            dash.DKIN.YNUM = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecThreeWay(N9 - 1).count
                                        Case p_DangaZX_3
                                            dash.UKIN.TKEI = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecThreeWay(N9 - 1).D
                                            dash.UKIN.TNUM = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecThreeWay(N9 - 1).count
                                        Case p_DangaDX_3
                                            dash.DKIN.TKEI = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecThreeWay(N9 - 1).D
                                            dash.DKIN.TNUM = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecThreeWay(N9 - 1).count
                                        Case p_DangaNone
                                    End Select
                                Next
                            Case 4
                                ' In continuous lists, Y positions store for each placement the
                                ' value that ab.b.aat returns for that placement's length and the
                                ' entry's pitch. YNUM takes placement 1's value only when the
                                ' pitch is positive, the diameter is not empty and a placement
                                ' exists. X positions copy the count only when the diameter is not
                                ' empty.
                                Dim pitch As Double = 0.0
                                If StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecContinuous Is Nothing Then GoTo dddd
                                For N9 As Integer = 1 To StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecContinuous.Count
                                    If StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecContinuous(N9 - 1) Is Nothing Then Continue For
                                    Select Case StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecContinuous(N9 - 1).pos
                                        Case p_DangaZY_2
                                            pitch = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecContinuous(N9 - 1).pitch
                                            For i As Integer = 1 To MemberCount
                                                iYUM(i) = ab.b.aat(dLength_Rylm(i), pitch)
                                            Next i
                                            dash.UKIN.YKEI = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecContinuous(N9 - 1).D
                                            If pitch > 0.0 And dash.UKIN.YKEI <> "" And MemberCount > 0 Then
                                                dash.UKIN.YNUM = iYUM(1)
                                            End If
                                        Case p_DangaDY_2
                                            pitch = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecContinuous(N9 - 1).pitch
                                            For i As Integer = 1 To MemberCount
                                                iYDM(i) = ab.b.aat(dLength_Rylm(i), pitch)
                                            Next i
                                            dash.DKIN.YKEI = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecContinuous(N9 - 1).D
                                            If pitch > 0.0 And dash.DKIN.YKEI <> "" And MemberCount > 0 Then
                                                dash.DKIN.YNUM = iYDM(1)
                                            End If
                                        Case p_DangaZX_2
                                            dash.UKIN.TKEI = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecContinuous(N9 - 1).D
                                            If dash.UKIN.TKEI <> "" Then dash.UKIN.TNUM = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecContinuous(N9 - 1).count

                                        Case p_DangaDX_2
                                            dash.DKIN.TKEI = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecContinuous(N9 - 1).D
                                            If dash.DKIN.TKEI <> "" Then dash.DKIN.TNUM = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecContinuous(N9 - 1).count
                                        Case p_DangaNone
                                    End Select
                                Next
                            Case 5
                                ' SirType lists use the same position codes as rectangular lists.
                                If StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecSirType Is Nothing Then GoTo dddd
                                For N9 As Integer = 1 To StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecSirType.Count
                                    If StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecSirType(N9 - 1) Is Nothing Then Continue For
                                    Select Case StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecSirType(N9 - 1).pos
                                        Case p_DangaZY
                                            dash.UKIN.YKEI = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecSirType(N9 - 1).D
                                            dash.UKIN.YNUM = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecSirType(N9 - 1).count
                                        Case p_DangaDY
                                            dash.DKIN.YKEI = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecSirType(N9 - 1).D
                                            dash.DKIN.YNUM = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecSirType(N9 - 1).count
                                        Case p_DangaZX
                                            dash.UKIN.TKEI = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecSirType(N9 - 1).D
                                            dash.UKIN.TNUM = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecSirType(N9 - 1).count
                                        Case p_DangaDX
                                            dash.DKIN.TKEI = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecSirType(N9 - 1).D
                                            dash.DKIN.TNUM = StbData.StbModel.StbSections.StbSecFoundations_RC(N1 - 1).StbSecBar_Arrangement.StbSecSirType(N9 - 1).count
                                        Case p_DangaNone
                                    End Select
                                Next
                        End Select

                        For I As Integer = 1 To MemberCount
                            If HensoX Then  ' 変倍縦横切替対象中なら
                                CoordTool.SwapValue(dash.UKIN.TKEI, dash.UKIN.YKEI)
                                CoordTool.SwapValue(dash.UKIN.TNUM, dash.UKIN.YNUM)
                                CoordTool.SwapValue(dash.DKIN.TKEI, dash.DKIN.YKEI)
                                CoordTool.SwapValue(dash.DKIN.TNUM, dash.DKIN.YNUM)
                            End If
                        Next

                        ' When Hakama_Flag is 1, the UKIN group copies the DKIN counts and takes
                        ' Hakama_KEI as its diameter in both directions. This overrides whatever
                        ' the arrangement put into UKIN.
                        If ConvData.ConvSettings.Hakama_Flag = 1 Then
                            dash.UKIN.TNUM = dash.DKIN.TNUM
                            dash.UKIN.YNUM = dash.DKIN.YNUM
                            dash.UKIN.TKEI = ConvData.ConvSettings.Hakama_KEI
                            dash.UKIN.YKEI = ConvData.ConvSettings.Hakama_KEI
                        End If

                        ' The outputs Kei and StartLevel become KSOU, as text, and KLVL. They are
                        ' declared outside the loop, and every record of this section gets the
                        ' same pair.
                        Call xk(MemberCount, StbHaichiID, Kei, StartLevel)

                        dash.KSOU = CStr(Kei)
                        dash.KLVL = StartLevel

                        ' The converted name is what is compared, suffixed and stored. When
                        ' every source name passed databaseKaishaku, the final name is also
                        ' registered through databaseKaishaku with False.
                        dash.Fugo = ab.b.aat(dash.Fugo)
                        If ssec Then
                            databaseKaishaku(dash.Fugo, False)
                        End If

                        ' 配置IDに反映する
                        For I As Integer = 1 To MemberCount
                            ' Every placement first takes the converted name. The clash handling
                            ' below may replace it with a suffixed name for some or all
                            ' placements.
                            StbHaichiID(I).DefFugo = dash.Fugo
                        Next

                        ' These counters restart for each section. sFugo keeps the unsuffixed name
                        ' as the base for suffixes, and clearing SecErrorMes means only this
                        ' section's clash messages are logged.
                        NumSugi = 0
                        RecErrCount = 0
                        IsSame = False
                        sFugo = dash.Fugo
                        ConvCommon.ConvLog.SecLog.SecErrorMes = ""
                        ' RebarRyou holds one name per record to produce. A non-continuous section
                        ' always yields one record shared by all its placements. A continuous
                        ' section yields one record per placement, or one zero-length record with
                        ' zero counts when no placement exists.
                        ReDim RebarRyou(1)
                        RebarRyou(1) = dash.Fugo
                        If type_x = 5 Then
                            If MemberCount = 0 Then
                                ReDim RebarRyou(1)
                                ReDim iYUM(1)
                                ReDim iYDM(1)
                                ReDim dLength_Rylm(1)
                                RebarRyou(1) = dash.Fugo
                                iYUM(1) = 0
                                iYDM(1) = 0
                                dLength_Rylm(1) = 0
                            Else
                                ReDim RebarRyou(MemberCount)
                                For I As Integer = 1 To MemberCount
                                    RebarRyou(I) = dash.Fugo
                                Next
                            End If
                        End If
                        RecErrCount = 0
                        ' For continuous sections each pass loads that placement's length and Y
                        ' counts into dash. Placements of different lengths therefore produce
                        ' separate records starting from the same base name.
                        For RyouCnt As Integer = 1 To UBound(RebarRyou)
                            dash.Fugo = RebarRyou(RyouCnt)
                            If type_x = 5 Then
                                dash.BB2 = dLength_Rylm(RyouCnt)
                                dash.UKIN.YNUM = iYUM(RyouCnt)
                                dash.DKIN.YNUM = iYDM(RyouCnt)
                            End If

                            ' Any earlier record with the same name is compared field by field. A
                            ' full match points the placements at that record's index and jumps to
                            ' dddd without creating a new one. A mismatch gives dash the base name
                            ' plus a letter and the scan goes on, now comparing against the
                            ' suffixed name. Example: F1 clashing twice becomes F1a, then F1b,
                            ' since Chr(97) is "a".
                            For N3 As Integer = 1 To AxCount
                                If KouzaiKei(N3).Fugo = dash.Fugo Then
                                    If KouzaiKei(N3).Type = dash.Type AndAlso
                                       KouzaiKei(N3).KUIT = dash.KUIT AndAlso
                                       KouzaiKei(N3).KEI = dash.KEI AndAlso
                                       KouzaiKei(N3).KEI2 = dash.KEI2 AndAlso
                                       KouzaiKei(N3).KEI3 = dash.KEI3 AndAlso
                                       KouzaiKei(N3).PIT = dash.PIT AndAlso
                                       KouzaiKei(N3).KUIL = dash.KUIL AndAlso
                                       KouzaiKei(N3).KUIDep = dash.KUIDep AndAlso
                                       KouzaiKei(N3).BB1 = dash.BB1 AndAlso
                                       KouzaiKei(N3).BB2 = dash.BB2 AndAlso
                                       KouzaiKei(N3).FH1 = dash.FH1 AndAlso
                                       KouzaiKei(N3).FH2 = dash.FH2 AndAlso
                                       KouzaiKei(N3).Aki = dash.Aki AndAlso
                                       KouzaiKei(N3).SS7PileCnt = dash.SS7PileCnt AndAlso
                                       KouzaiKei(N3).SS7PosType = dash.SS7PosType AndAlso
                                       KouzaiKei(N3).SS7CutCorner = dash.SS7CutCorner AndAlso
                                       KouzaiKei(N3).SS7Fdir = dash.SS7Fdir AndAlso
                                       KouzaiKei(N3).SS7Px = dash.SS7Px AndAlso
                                       KouzaiKei(N3).SS7Py = dash.SS7Py AndAlso
                                       KouzaiKei(N3).SS7Ex = dash.SS7Ex AndAlso
                                       KouzaiKei(N3).SS7Ey = dash.SS7Ey AndAlso
                                       KouzaiKei(N3).STE = dash.STE AndAlso
                                       KouzaiKei(N3).GRI = dash.GRI AndAlso
                                       KouzaiKei(N3).DKIN.TKEI = dash.DKIN.TKEI AndAlso
                                       KouzaiKei(N3).DKIN.TNUM = dash.DKIN.TNUM AndAlso
                                       KouzaiKei(N3).DKIN.YKEI = dash.DKIN.YKEI AndAlso
                                       KouzaiKei(N3).DKIN.YNUM = dash.DKIN.YNUM AndAlso
                                       KouzaiKei(N3).DKIN.NKEI = dash.DKIN.NKEI AndAlso
                                       KouzaiKei(N3).DKIN.NNUM = dash.DKIN.NNUM AndAlso
                                       KouzaiKei(N3).UKIN.TKEI = dash.UKIN.TKEI AndAlso
                                       KouzaiKei(N3).UKIN.TNUM = dash.UKIN.TNUM AndAlso
                                       KouzaiKei(N3).UKIN.YKEI = dash.UKIN.YKEI AndAlso
                                       KouzaiKei(N3).UKIN.YNUM = dash.UKIN.YNUM AndAlso
                                       KouzaiKei(N3).UKIN.NKEI = dash.UKIN.NKEI AndAlso
                                       KouzaiKei(N3).UKIN.NNUM = dash.UKIN.NNUM AndAlso
                                       KouzaiKei(N3).CX = dash.CX AndAlso
                                       KouzaiKei(N3).CY = dash.CY AndAlso
                                       KouzaiKei(N3).DXY = dash.DXY Then
                                        IsSame = True
                                    End If

                                    If IsSame Then
                                        NumSugi = 1
                                        For I As Integer = 1 To MemberCount
                                            StbHaichiID(I).DefSectionNo = N3
                                        Next
                                        GoTo dddd
                                    End If

                                    ' Each clash overwrites SecErrorMes, so only the latest rename
                                    ' message is logged. It is built from the base name and the
                                    ' new suffix.
                                    ConvCommon.ConvLog.SecLog.SecErrorMes = p_Cp22 & sFugo & p_Cp20 & sFugo & Chr(97 + RecErrCount)
                                    dash.Fugo = sFugo & Chr(97 + RecErrCount)
                                    ' For continuous sections only the placement of the current
                                    ' pass takes the new name. Otherwise every placement of the
                                    ' section does.
                                    If type_x = 5 Then
                                        StbHaichiID(RyouCnt).DefFugo = dash.Fugo
                                    Else
                                        For I As Integer = 1 To MemberCount
                                            StbHaichiID(I).DefFugo = dash.Fugo
                                        Next
                                    End If
                                    RecErrCount += 1
                                End If
                            Next

                            ' Any clash message left in ConvCommon.ConvLog.SecLog.SecErrorMes is reported here,
                            ' once per placement record.
                            If ConvCommon.ConvLog.SecLog.SecErrorMes <> "" Then
                                ConvCommon.ConvLog.AddSecLog(0)
                            End If
                            If sErrorMes <> "" Then
                                ConvCommon.ConvLog.SecLog.SecErrorMes = sErrorMes
                                ConvCommon.ConvLog.AddSecLog(0)
                            End If

                            ' A pile record with a positive KEI gets KUIM, the 1-based index of
                            ' its diameter in AxKeisu, and the diameter is appended there when it
                            ' is new. Example: records with KEI 1000, 1200 and 1000 get KUIM 1, 2
                            ' and 1. Other records keep KUIM at its default.
                            If NumSugi = 0 AndAlso (dash.KEI > 0.0 And dash.Type = 2) Then
                                NumSugi = 0
                                For N3 As Integer = 1 To AxSum
                                    If AxKeisu(N3) = dash.KEI Then
                                        NumSugi = N3
                                        dash.KUIM = N3
                                        Exit For
                                    End If
                                Next

                                If NumSugi = 0 Then
                                    AxSum += 1
                                    ' When AxSum first reaches 1, UBound is 0, so the list is
                                    ' resized to indexes 0 to 11. That leaves room for ten more
                                    ' diameters before the next resize.
                                    If UBound(AxKeisu) < AxSum Then
                                        ReDim Preserve AxKeisu(AxSum + 10)
                                    End If
                                    AxKeisu(AxSum) = dash.KEI
                                    dash.KUIM = AxSum
                                End If
                            End If

                            AxCount += 1
                            ' KouzaiKei grows in the same blocks of eleven slots. The unused tail
                            ' is trimmed once after the section loop.
                            If UBound(KouzaiKei) < AxCount Then
                                ReDim Preserve KouzaiKei(AxCount + 10)
                            End If
                            ' The stored entry is built field by field, with new bar-group
                            ' objects. Later changes to dash, including its bar groups, therefore
                            ' cannot reach an entry that has already been stored.
                            KouzaiKei(AxCount) = New FFFSTAxStructure With {
                                    .Fugo = dash.Fugo,
                                    .Type = dash.Type,
                                    .KUIT = dash.KUIT,
                                    .KEI = dash.KEI,
                                    .KEI2 = dash.KEI2,
                                    .KEI3 = dash.KEI3,
                                    .PIT = dash.PIT,
                                    .Aki = dash.Aki,
                                    .SS7PileCnt = dash.SS7PileCnt,
                                    .SS7PosType = dash.SS7PosType,
                                    .SS7CutCorner = dash.SS7CutCorner,
                                    .SS7Fdir = dash.SS7Fdir,
                                    .SS7Px = dash.SS7Px,
                                    .SS7Py = dash.SS7Py,
                                    .SS7Ex = dash.SS7Ex,
                                    .SS7Ey = dash.SS7Ey,
                                    .KUIL = dash.KUIL,
                                    .KUIDep = dash.KUIDep,
                                    .KUIM = dash.KUIM,
                                    .DXY = dash.DXY,
                                    .BB1 = dash.BB1,
                                    .BB2 = dash.BB2,
                                    .FH1 = dash.FH1,
                                    .FH2 = dash.FH2,
                                    .STE = dash.STE,
                                    .GRI = dash.GRI,
                                    .DKIN = New FFFSTAxStructure.FFFSTAxTEKKIN With {
                                        .NKEI = dash.DKIN.NKEI,
                                        .NNUM = dash.DKIN.NNUM,
                                        .TKEI = dash.DKIN.TKEI,
                                        .TNUM = dash.DKIN.TNUM,
                                        .YKEI = dash.DKIN.YKEI,
                                        .YNUM = dash.DKIN.YNUM
                                    },
                                    .UKIN = New FFFSTAxStructure.FFFSTAxTEKKIN With {
                                        .NKEI = dash.UKIN.NKEI,
                                        .NNUM = dash.UKIN.NNUM,
                                        .TKEI = dash.UKIN.TKEI,
                                        .TNUM = dash.UKIN.TNUM,
                                        .YKEI = dash.UKIN.YKEI,
                                        .YNUM = dash.UKIN.YNUM
                                    },
                                    .CX = dash.CX,
                                    .CY = dash.CY,
                                    .KSOU = dash.KSOU,
                                    .KLVL = dash.KLVL
                            }

                            If type_x = 5 Then
                                ' 連続は寸法X・Yに対応していないため１回のみこの処理を通す
                                If MemberCount > 0 Then
                                    ' Each continuous placement points at the record made in its
                                    ' own pass, so RyouCnt doubles as the placement index here.
                                    StbHaichiID(RyouCnt).DefSectionNo = AxCount
                                End If
                            Else
                                ' 共通
                                For I As Integer = 1 To MemberCount
                                    StbHaichiID(I).DefSectionNo = AxCount
                                Next
                            End If
                        Next
                    End If

' dddd is reached after a record is created, after a duplicate match, and when a selected bar list
' is absent. From here the placements of this section are copied into ConvData.gGirPos.
dddd:
                    If Hensyu Then
                        For N9 As Integer = 1 To NumStrip
                            For N2 As Integer = 1 To MemberCount
                                If N9 - 1 = StbHaichiID(N2).STBHaichiInd Then
                                    ConvData.gGirPos(NumBase + N9) = New ConvData.GirPosInfo With {
                                    .STBHaichiInd = StbHaichiID(N2).STBHaichiInd,
                                    .STBSectionID = StbHaichiID(N2).STBSectionID,
                                    .DefFugo = StbHaichiID(N2).DefFugo,
                                    .DefSectionNo = StbHaichiID(N2).DefSectionNo,
                                    .DefST = StbHaichiID(N2).DefST,
                                    .Rot = StbHaichiID(N2).Rot,
                                    .Direction = StbHaichiID(N2).Direction
                                }
                                End If
                            Next N2
                        Next N9
                    Else
                        ' This copies placement data into ConvData.gGirPos at the 1-based slot
                        ' matching the zero-based footing index. For example, STBHaichiInd 0
                        ' goes to slot 1. Footings not placed under this section keep the
                        ' objects from earlier passes.
                        For N9 As Integer = 1 To NumBase
                            For N2 As Integer = 1 To MemberCount
                                If N9 - 1 = StbHaichiID(N2).STBHaichiInd Then
                                    ConvData.gGirPos(N9) = New ConvData.GirPosInfo With {
                                    .STBHaichiInd = StbHaichiID(N2).STBHaichiInd,
                                    .STBSectionID = StbHaichiID(N2).STBSectionID,
                                    .DefFugo = StbHaichiID(N2).DefFugo,
                                    .DefSectionNo = StbHaichiID(N2).DefSectionNo,
                                    .DefST = StbHaichiID(N2).DefST,
                                    .Rot = StbHaichiID(N2).Rot,
                                    .Direction = StbHaichiID(N2).Direction
                                }
                                End If
                            Next N2
                        Next N9
                    End If

                Next N1

                ' Trimming drops the unused slots left by the block growth, so the array handed to
                ' the log and to WriteFFFSTA ends exactly at AxCount.
                ReDim Preserve KouzaiKei(AxCount)

                ' All records are logged in a single call, after every section has been handled.
                ConvCommon.ConvLog.AddSecLog(KouzaiKei)

                ' The gauge is forced to 100 under both captions, whatever percentage the last
                ' section reached.
                BasicTool.GaugeProgress.GaugePercent(100, GaugeTitle(9))
                BasicTool.GaugeProgress.GaugePercent(100, (DefAddProgressBarCaption & p_Val2MOJI))

                ' The database object opens BasicTool.JobFile with an empty second argument. The
                ' write below runs even when no record was produced.
                Dim dbAccess As DB = New DB(BasicTool.JobFile, "")
                Dim n1002 As Integer = 0

                ' Any nonzero result is treated as an error. GetErrorMsg turns it into text for
                ' ErrorList, and the method returns before any menu switch is set.
                n1002 = dbAccess.WriteFFFSTA(KouzaiKei, False)
                If n1002 <> 0 Then
                    ConvCommon.ConvLog.ErrorList.Add(dbAccess.GetErrorMsg(n1002))
                    Exit Sub
                End If

                ' The two menu entries are switched on with 1 only when at least one record was
                ' produced. With AxCount 0 they are left untouched.
                If AxCount > 0 Then
                    AddMENUONOFF(1311, 1)
                    AddMENUONOFF(1310, 1)
                End If
            End If
        End If

    End Sub

End Module
