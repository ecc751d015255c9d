Option Explicit On

Imports SBIMtool
Imports System.Math
Partial Public Module FromSTB14
    ''' <summary>
    ''' Builds one section-table record per RC foundation section. Continuous sections get one
    ''' record per placed member, and type 32/33 sections placed in both direction groups get two.
    ''' Each placed footing or strip footing is then linked to its record, and the table is written
    ''' to the job database.
    ''' </summary>
    Private Sub pFoundationsSectionsRC()
        ' The St* values below carry one section's results from the xk call to the record
        ' builders. StError becomes the record Type for most shapes. StTekkinCount is the number
        ' of placed members held in StKousen from index 1. StTekkinLayerMax picks between record
        ' variants in several shape cases.
        Dim StTekkinCount, StError As Integer
        Dim StKEI, StKEI2, StKEI3, StPIT, StAki, StKUIL As Double
        Dim StTekkinLayerMax, StKUIT, StHaso, StSTBTekkinFilterHakama As Integer
        Dim StBarNo As Double
        ' After each kyi call these hold offsets for a strip footing's start and end node. They
        ' are added to the node coordinates before the member length is measured, so they must be
        ' filled before they are read.
        Dim PntXMove, PntYMove, PntZMove, EndXMove, EndYMove, EndZMove As Double

        ' ProgCnt counts sections already begun and ProgMax is the section count. The first gauge
        ' call below shows 0 under the GaugeTitle(9) caption before any section is read.
        Dim ProgCnt As Integer = 0
        Dim ProgMax As Integer = 0
        BasicTool.GaugeProgress.GaugePercent(ProgCnt, GaugeTitle(9))
        ' StKousen starts with one placeholder entry at index 0. It is passed to xk for each
        ' section, and from then on it is read only at indexes 1 to StTekkinCount, one entry per
        ' placed member of that section.
        Dim StKousen(0) As ConvData.GirPosInfo
        StKousen(0) = New ConvData.GirPosInfo
        ' staxCnt counts stored records. It is raised before each store, so staxStruct is filled
        ' from index 1 and index 0 stays an empty slot, even after the final trim.
        Dim staxCnt As Integer = 0
        Dim staxStruct(0) As FileFormat.FFFSTAxStructure
        ' staxInfo is rebuilt for every section and then changed in place: bar values, mark,
        ' per-member BB2 and YNUM. A separate copy goes into staxStruct for each stored record.
        Dim staxInfo As FileFormat.FFFSTAxStructure
        ' KeiNum counts the distinct KEI values seen so far. KeiHenList holds them at indexes 1 to
        ' KeiNum, so a record's KUIM is the position of its KEI in this list. Both run across all
        ' sections.
        Dim KeiNum As Integer = 0
        Dim KeiHenList(0) As Double
        ' MaxPercent is passed to xk with each section and is written as KUIDep in every record
        ' built with pile values. It starts at 100 and is not reset here between sections.
        Dim MaxPercent As Double = 100
        Dim NrmOnNum As Integer = 0
        Dim NrmHaNum As Integer = 0
        If StbDocument.StbModel.StbMembers.StbFootings IsNot Nothing Then
            ' A Nothing footing list leaves NrmOnNum at 0, so only strip footings are counted; the
            ' same holds for NrmHaNum and a Nothing strip footing list below.
            NrmOnNum = StbDocument.StbModel.StbMembers.StbFootings.Count
        End If
        If StbDocument.StbModel.StbMembers.StbStrip_Footings IsNot Nothing Then
            NrmHaNum = StbDocument.StbModel.StbMembers.StbStrip_Footings.Count
        End If
        ' With nothing placed, the method returns before anything is built or written.
        If NrmOnNum + NrmHaNum = 0 Then Return
        ' When members are placed but no RC foundation section exists, the method also leaves.
        ' This exit comes before the ReDim below, so ConvData.gGirPos is not touched and no table
        ' is written.
        If StbDocument.StbModel.StbSections.StbSecFoundations_RC Is Nothing Then Exit Sub
        ' ConvData.gGirPos is 1-based, with footings in slots 1..NrmOnNum and strip footings after them.
        ' Every slot starts as an empty entry, so members never matched later still have one.
        ReDim ConvData.gGirPos(NrmOnNum + NrmHaNum)
        For iNum As Integer = 1 To NrmOnNum + NrmHaNum
            ConvData.gGirPos(iNum) = New ConvData.GirPosInfo
        Next

        ' At NextSection, flgIkkatsu picks the target for the member results. True copies them
        ' into the strip footing slots of gGirPos after NrmOnNum, and False copies them into the
        ' footing slots 1 to NrmOnNum.
        Dim flgIkkatsu As Boolean = False  '主筋断面一括の有効化フラグ
        ' IndexStrip is declared outside both loops, so its value after the first loop can still
        ' be tested.
        Dim IndexStrip As Integer = 0
        Dim bDifferenceEnables As Boolean = False

        '基礎梁
        For IndexStrip = 1 To StbDocument.StbModel.StbSections.StbSecFoundations_RC.Count
            ' databaseKaishaku is called with True for each section name in list order. The scan
            ' stops at the first name for which it returns False.
            If Not databaseKaishaku(StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).name, True) Then
                Exit For
            End If
        Next
        ' A For loop that runs to its end leaves its counter one past the upper bound, while Exit
        ' For leaves it at the failing index. With 4 sections that all pass, IndexStrip is 5 > 4
        ' and the flag is set. An empty list leaves IndexStrip at 1 > 0, which also sets it.
        If IndexStrip > StbDocument.StbModel.StbSections.StbSecFoundations_RC.Count Then
            bDifferenceEnables = True
        End If

        ' ProgMax is at least 1 whenever the loop body runs, so the percentage below never divides
        ' by zero.
        ProgMax = StbDocument.StbModel.StbSections.StbSecFoundations_RC.Count
        ' Each pass reads section IndexStrip - 1 of the 0-based list. It builds one staxInfo, adds
        ' it to staxStruct (or reuses a stored record) and links this section's placed members to
        ' it.
        For IndexStrip = 1 To StbDocument.StbModel.StbSections.StbSecFoundations_RC.Count
            staxInfo = New FileFormat.FFFSTAxStructure
            ProgCnt = ProgCnt + 1
            ' ProgMax is at least 1 inside this loop. CInt rounds halves to even, so 3 of 8
            ' sections is 37.5 and shows 38.
            BasicTool.GaugeProgress.GaugePercent(CInt(ProgCnt / ProgMax * 100), GaugeTitle(9))

            ' The section log entry is replaced for every section. Messages added with
            ' AddSecLog(0) during this pass therefore carry this section's id and name together
            ' with "RC".
            ConvCommon.ConvLog.SecLog = New ConvCommon.ConvLog.SecLogStructure
            ConvCommon.ConvLog.SecLog.SecID = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).id
            ConvCommon.ConvLog.SecLog.SecName = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).name
            ConvCommon.ConvLog.SecLog.SecBuzai = "RC"

            ' dim_id is the figure code used by the Select Case below: 1 StbSecRect, 2
            ' StbSecTapered_Rect, 3 StbSecTriangle, 4 StbSecEqi_Triangle, 5 StbSecOctagon, 6
            ' StbSecContinuous, and 33, 41 or 71 for the SirType figures. With no figure set it
            ' stays 0, no case matches, and staxInfo keeps the empty record made at the top of the
            ' pass.
            Dim dim_id As Integer = 0

            ' DD2Dim takes the figure's first size (DX, B or B1) and DD1Dim its second (DY, C or
            ' B2). After rounding they become BB1 and BB2.
            Dim DD2Dim As Double = 0
            Dim DD1Dim As Double = 0
            ' DepthBase and DepthTip become FH1 and FH2. Only the tapered and continuous figures
            ' read two depths; every other figure copies its one depth into both.
            Dim DepthBase As Double = 0
            Dim DepthTip As Double = 0
            ' fTitle is written as DXY. It starts as DefFsTitle for every section and may switch
            ' to DefFsTitleY after the sizes are final.
            Dim fTitle As String = DefFsTitle
            ' Dm1 and Dm2 are passed to xk. Only an octagon fills them, with CX1 to CX4 and CY1 to
            ' CY4 at indexes 1 to 4. Index 0 stays 0, and other figures pass all zeros.
            Dim Dm1(4), Dm2(4) As Double

            For miyh As Integer = 0 To 4
                Dm1(miyh) = 0
                Dm2(miyh) = 0
            Next

            ' This flag is set only for a 32/33 section placed in both direction groups. When set,
            ' a second record with the p_DefaultDanmen suffix is stored after the first one.
            Dim strRectRebarY_Islands_idCheck As Boolean = False
            ' strRectRebar counts this section's footings by their direction value, one slot for
            ' each value 0 to 7.
            Dim strRectRebar(7) As Integer
            For kari As Integer = 0 To 7
                strRectRebar(kari) = 0
            Next

            Dim headRectY As Integer = 0
            Dim bottomRectY As Integer = 0

            ' less_Dimension_CheckBoxID keeps the figure code that is later given to placed
            ' members as DefST. It equals dim_id for every figure except StbStbSecSirType_32,
            ' where it is 32 while dim_id starts as 33.
            Dim less_Dimension_CheckBoxID As Integer = 0
            ' The ElseIf chain takes the first figure that is set, in this order. A section with
            ' more than one figure object uses the earliest one and ignores the rest.
            If StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecRect IsNot Nothing Then
                dim_id = 1
                less_Dimension_CheckBoxID = dim_id
                DD2Dim = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecRect.DX
                DD1Dim = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecRect.DY
                DepthBase = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecRect.depth
                DepthTip = DepthBase
            ElseIf StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecTapered_Rect IsNot Nothing Then
                dim_id = 2
                less_Dimension_CheckBoxID = dim_id
                ' For the tapered rectangle, depth_base and depth_tip may differ, so FH1 and FH2
                ' can differ in the record.
                DD2Dim = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecTapered_Rect.DX
                DD1Dim = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecTapered_Rect.DY
                DepthBase = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecTapered_Rect.depth_base
                DepthTip = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecTapered_Rect.depth_tip
            ElseIf StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecTriangle IsNot Nothing Then
                dim_id = 3
                less_Dimension_CheckBoxID = dim_id
                DD2Dim = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecTriangle.DX
                DD1Dim = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecTriangle.DY
                DepthBase = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecTriangle.depth
                DepthTip = DepthBase
            ElseIf StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecEqi_Triangle IsNot Nothing Then
                dim_id = 4
                less_Dimension_CheckBoxID = dim_id
                ' The B and C sizes of the equilateral figure are kept only when no member is
                ' placed. Otherwise the block after xk replaces them with the computed side and
                ' height.
                DD2Dim = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecEqi_Triangle.B
                DD1Dim = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecEqi_Triangle.C
                DepthBase = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecEqi_Triangle.depth
                DepthTip = DepthBase
            ElseIf StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecOctagon IsNot Nothing Then
                dim_id = 5
                less_Dimension_CheckBoxID = dim_id
                DD2Dim = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecOctagon.DX
                DD1Dim = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecOctagon.DY
                ' ReDim clears both arrays to zeros before the octagon values go into indexes 1 to
                ' 4.
                ReDim Dm1(4)
                ReDim Dm2(4)
                Dm1(1) = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecOctagon.CX1
                Dm1(2) = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecOctagon.CX2
                Dm1(3) = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecOctagon.CX3
                Dm1(4) = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecOctagon.CX4

                Dm2(1) = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecOctagon.CY1
                Dm2(2) = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecOctagon.CY2
                Dm2(3) = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecOctagon.CY3
                Dm2(4) = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecOctagon.CY4

                DepthBase = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecOctagon.depth
                DepthTip = DepthBase
            ElseIf StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecContinuous IsNot Nothing Then
                dim_id = 6
                less_Dimension_CheckBoxID = dim_id
                ' The continuous figure has only the width B, so both sizes take it. BB2 is then
                ' replaced by each member's length.
                DD2Dim = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecContinuous.B
                DD1Dim = DD2Dim
                DepthBase = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecContinuous.depth_base
                DepthTip = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbSecContinuous.depth_tip
            ElseIf StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbStbSecSirType_32 IsNot Nothing Then
                ' dim_id starts at 33 here. The direction check below may set it back to 32 when
                ' every placed footing has direction 4 to 7. less_Dimension_CheckBoxID stays 32 in
                ' either case.
                less_Dimension_CheckBoxID = 32
                dim_id = 33
                DD2Dim = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbStbSecSirType_32.B1
                DD1Dim = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbStbSecSirType_32.B2
                DepthBase = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbStbSecSirType_32.depth
                DepthTip = DepthBase
            ElseIf StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbStbSecSirType_33 IsNot Nothing Then
                dim_id = 33
                less_Dimension_CheckBoxID = dim_id
                DD2Dim = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbStbSecSirType_33.B1
                DD1Dim = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbStbSecSirType_33.B2
                DepthBase = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbStbSecSirType_33.depth
                DepthTip = DepthBase
            ElseIf StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbStbSecSirType_41 IsNot Nothing Then
                ' Types 41 and 71 are read like 33, from B1, B2 and a single depth, and they share
                ' the 32/33 record case below.
                dim_id = 41
                less_Dimension_CheckBoxID = dim_id
                DD2Dim = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbStbSecSirType_41.B1
                DD1Dim = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbStbSecSirType_41.B2
                DepthBase = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbStbSecSirType_41.depth
                DepthTip = DepthBase
            ElseIf StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbStbSecSirType_71 IsNot Nothing Then
                dim_id = 71
                less_Dimension_CheckBoxID = dim_id
                DD2Dim = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbStbSecSirType_71.B1
                DD1Dim = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbStbSecSirType_71.B2
                DepthBase = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecFigure.StbStbSecSirType_71.depth
                DepthTip = DepthBase
            End If


            ' Counts the footings placed with this section, per direction. direction indexes
            ' strRectRebar(0 To 7), so a value outside 0–7 raises IndexOutOfRangeException.
            ' Directions 0–3 add up to headRectY and 4–7 to bottomRectY.
            If ab.b.zq = True And (dim_id = 32 Or dim_id = 33) Then '近似モードかつソイル柱について
                ' With no footing list, all counts stay 0. Neither branch below then changes
                ' dim_id or the flag.
                If StbDocument.StbModel.StbMembers.StbFootings IsNot Nothing Then
                    For jt As Integer = 1 To StbDocument.StbModel.StbMembers.StbFootings.Count
                        If StbDocument.StbModel.StbMembers.StbFootings(jt - 1).id_section = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).id Then
                            strRectRebar(StbDocument.StbModel.StbMembers.StbFootings(jt - 1).direction) = strRectRebar(StbDocument.StbModel.StbMembers.StbFootings(jt - 1).direction) + 1
                        End If
                    Next
                End If
                headRectY = strRectRebar(0) + strRectRebar(1) + strRectRebar(2) + strRectRebar(3)
                bottomRectY = strRectRebar(4) + strRectRebar(5) + strRectRebar(6) + strRectRebar(7)

                ' Example: a type 33 section whose two footings both have direction 5 gives
                ' bottomRectY 2 and headRectY 0, so it is treated as 32. Directions 1 and 6 give 1
                ' and 1, which keeps 33 and sets the flag. Directions 0 to 3 only keep 33 without
                ' the flag.
                If dim_id = 33 And bottomRectY > 0 And headRectY = 0 Then
                    dim_id = 32
                    strRectRebarY_Islands_idCheck = False
                ElseIf headRectY >= 1 And bottomRectY >= 1 Then
                    strRectRebarY_Islands_idCheck = True
                End If
            End If

            ' SecStr2 is passed to xk. If it is non-empty afterwards, it is logged in each pass of
            ' the record loop that stores a new record, not in passes that reuse a stored one.
            Dim SecStr2 As String
            Dim BB1Dim, BB2Dim As Double
            SecStr2 = ""

            ' Everything below reads the St* values, StKousen, flgIkkatsu and MaxPercent after
            ' this call. Those variables are declared outside the section loop, and this method
            ' does not reset them between sections.
            xk(IndexStrip, DD2Dim, DD1Dim, Dm1, Dm2, dim_id, StError, StKEI, StKEI2, StKEI3, StPIT, StAki, StKUIL, StTekkinLayerMax, StKUIT, StHaso, StTekkinCount, StKousen, flgIkkatsu, MaxPercent, SecStr2)

            ' The side and height are computed only when at least one member is placed. Without
            ' members, BB1 and BB2 come straight from B and C.
            If StTekkinCount <> 0 AndAlso dim_id = 4 Then

                Dim AnchorY_tmp As Double = 0
                Dim AnchorX_tmp As Double = 0
                ' AnchorY_tmp starts as B + C, the side of the triangle, and becomes BB1 once
                ' rounded.
                AnchorY_tmp = DD2Dim + DD1Dim
                ' (DD2Dim + 2 * DD1Dim - DD1Dim) reduces to B + C. Multiplied by sqrt(3) / 2, it
                ' gives the height of an equilateral triangle with side B + C. Anchor_tmp is the
                ' same height for side StPIT. Example: B = 1000, C = 200 and StPIT = 900 give side
                ' 1200, height 1039.23, StPIT height 779.42, and StAki = (1039.23 - 779.42) / 2 =
                ' 129.9.
                AnchorX_tmp = (DD2Dim + (2 * DD1Dim) - (DD1Dim)) / 2 * Math.Sqrt(3)            '斜辺算出
                Dim Anchor_tmp As Double = StPIT / 2 * Math.Sqrt(3)
                StAki = (AnchorX_tmp - Anchor_tmp) / 2
                If ab.b.zq = True Then   '近似モードにする場合はこれを有効にする
                    ' AwayFromZero rounds halves up for positive values. 128.5 gives 129 here,
                    ' where plain Math.Round would give 128.
                    AnchorY_tmp = Math.Round(AnchorY_tmp, MidpointRounding.AwayFromZero)
                    AnchorX_tmp = Math.Round(AnchorX_tmp, MidpointRounding.AwayFromZero)
                    StAki = Math.Round(StAki, MidpointRounding.AwayFromZero)
                    ' StPIT is rounded in place, so the PIT written into this section's record is
                    ' the rounded value.
                    StPIT = Math.Round(StPIT, MidpointRounding.AwayFromZero)
                    ' This keeps AnchorY_tmp - StPIT an even whole number. For example, side 1201
                    ' with StPIT 900 gives Round(150.5) = 151, and 151 * 2 + 900 = 1202. Side 1200
                    ' stays 1200.
                    AnchorY_tmp = Math.Round((AnchorY_tmp - StPIT) / 2, MidpointRounding.AwayFromZero) * 2 + StPIT
                Else
                    ' Outside that mode, the side, the height and StAki are rounded up to
                    ' multiples of 5: 1039.23 becomes 1040 and 129.9 becomes 130.
                    AnchorY_tmp = Int((AnchorY_tmp + 4.9) / 5) * 5
                    AnchorX_tmp = Int((AnchorX_tmp + 4.9) / 5) * 5
                    StAki = Int((StAki + 4.9) / 5) * 5
                End If
                ' The triangle's sizes are replaced by its side and height, so BB1 and BB2 below
                ' come from these values, not from B and C.
                DD2Dim = AnchorY_tmp
                DD1Dim = AnchorX_tmp

            End If

            ' The Y title is used only when the X size is smaller. Equal sizes keep DefFsTitle.
            If DD2Dim < DD1Dim AndAlso dim_id <> 8 Then fTitle = DefFsTitleY

            ' These arrays run from 0 to StTekkinCount and are used from index 1, so index 0 stays
            ' unused.
            Dim consistedrectY(0 To StTekkinCount) As Double   '1ベース
            ' consistedBARY gets each member's top Y bar count for UKIN.YNUM, and consistedBARY1
            ' gets each member's bottom count for DKIN.YNUM. Only continuous sections fill them.
            Dim consistedBARY(0 To StTekkinCount) As Integer  '1ベース
            Dim consistedBARY1(0 To StTekkinCount) As Integer  '1ベース
            Dim TransFlg As Boolean = False '転置フラグ

            ' Each case builds staxInfo from the rounded sizes. A dim_id matched by no case (0)
            ' leaves the empty record made at the top of the section pass, and that empty record
            ' still goes on to the bar handling.
            Select Case dim_id
                Case 1, 2
                    ' Int((x + 4.9) / 5) * 5 rounds up to a multiple of 5. For example, 1203 gives
                    ' Int(241.58) * 5 = 1205, and 1200 stays 1200. A value less than 0.1 above a
                    ' multiple of 5 drops back to it: 1200.05 gives 1200.
                    BB1Dim = Int((DD2Dim + 4.9) / 5) * 5
                    BB2Dim = Int((DD1Dim + 4.9) / 5) * 5

                    Select Case StError
                        ' A StError 0 record carries only sizes, depths and the fixed CX, CY, STE
                        ' and GRI values. No bar values and no DXY are set.
                        Case 0
                            '主筋状況がなし(インデックス0)の場合は、主筋一括オプションに関わらず、とりあえず主筋を入れてもらう。
                            staxInfo = New FileFormat.FFFSTAxStructure With {
                                                .Fugo = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).name, .Type = StError, .BB1 = BB1Dim, .BB2 = BB2Dim, .FH1 = DepthBase, .FH2 = DepthTip,
                                                 .CX = 600, .CY = 600, .STE = 50, .GRI = 100}
                        ' Any StError other than 0 writes the full record: bar values, pile
                        ' values, KUIDep and DXY.
                        Case Else
                            staxInfo = New FileFormat.FFFSTAxStructure With {
                     .Fugo = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).name, .Type = StError, .KEI = StKEI, .KEI2 = StKEI2, .KEI3 = StKEI3,
                     .PIT = StPIT, .Aki = StAki, .KUIL = StKUIL, .KUIT = StKUIT, .BB1 = BB1Dim, .BB2 = BB2Dim, .FH1 = DepthBase, .FH2 = DepthTip, .KUIDep = MaxPercent,
                     .CX = 600, .CY = 600, .STE = 50, .GRI = 100, .DXY = fTitle}
                    End Select

                Case 3
                    BB1Dim = Int((DD2Dim + 4.9) / 5) * 5
                    BB2Dim = Int((DD1Dim + 4.9) / 5) * 5
                    '★条項
                    '20.5サイズによる立上がり方向は両方指定なし			(1)
                    '                  不足する場合は、不足方向のみ補強筋が有る		(2)
                    '20.4.(2)サイズによる立上がり方向は、外面のみ鉄筋有		(3)
                    '                                    両面に鉄筋有		(4)
                    '          スターラップは鉄筋のみ入力可能			(5)
                    BB1Dim = Int((DD2Dim + 4.9) / 5) * 5
                    BB2Dim = Int((DD1Dim + 4.9) / 5) * 5

                    ' StTekkinLayerMax picks the record. 0 gives a fixed Type 11 record with KEI
                    ' 600, KUIL 10000 and the p_ValsbArrengeNothing message. 1 keeps the bar
                    ' values but sets PIT to 0. Any other value keeps PIT and reports
                    ' p_ValsbArrengeSameBar.
                    Select Case StTekkinLayerMax
                        Case 0 '(1)
                            staxInfo = New FileFormat.FFFSTAxStructure With {
                             .Fugo = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).name, .Type = 11, .KEI = 600, .KEI2 = 600, .KEI3 = 600,
                             .PIT = 0, .Aki = 0, .KUIL = 10000, .KUIT = StKUIT, .BB1 = BB1Dim, .BB2 = BB2Dim, .FH1 = DepthBase, .FH2 = DepthTip, .KUIDep = MaxPercent,
                             .CX = 600, .CY = 600, .STE = 50, .GRI = 100, .DXY = fTitle}
                            ' The message is logged right away with this section's id and name. A
                            ' Type 11 record is still built and stored.
                            ConvCommon.ConvLog.SecLog.SecErrorMes = p_ValsbArrengeNothing
                            ConvCommon.ConvLog.AddSecLog(0)
                        Case 1
                            staxInfo = New FileFormat.FFFSTAxStructure With {
                             .Fugo = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).name, .Type = StError, .KEI = StKEI, .KEI2 = StKEI2, .KEI3 = StKEI3,
                             .PIT = 0, .Aki = StAki, .KUIL = StKUIL, .KUIT = StKUIT, .BB1 = BB1Dim, .BB2 = BB2Dim, .FH1 = DepthBase, .FH2 = DepthTip, .KUIDep = MaxPercent,
                             .CX = 600, .CY = 600, .STE = 50, .GRI = 100, .DXY = fTitle}
                        Case Else
                            staxInfo = New FileFormat.FFFSTAxStructure With {
                             .Fugo = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).name, .Type = StError, .KEI = StKEI, .KEI2 = StKEI2, .KEI3 = StKEI3,
                             .PIT = StPIT, .Aki = StAki, .KUIL = StKUIL, .KUIT = StKUIT, .BB1 = BB1Dim, .BB2 = BB2Dim, .FH1 = DepthBase, .FH2 = DepthTip, .KUIDep = MaxPercent,
                             .CX = 600, .CY = 600, .STE = 50, .GRI = 100, .DXY = fTitle}
                            ConvCommon.ConvLog.SecLog.SecErrorMes = p_ValsbArrengeSameBar
                            ConvCommon.ConvLog.AddSecLog(0)
                    End Select

                Case 4
                    ' With StTekkinLayerMax 3, the side and height are used as the block above
                    ' left them, without rounding up to 5. If that block rounded a height to 1039,
                    ' BB2 is 1039 here, and any other layer count gives 1040.
                    If StTekkinLayerMax = 3 Then
                        BB1Dim = DD2Dim
                        BB2Dim = DD1Dim
                    Else
                        BB1Dim = Int((DD2Dim + 4.9) / 5) * 5
                        BB2Dim = Int((DD1Dim + 4.9) / 5) * 5
                    End If


                    ' 0 gives Type 31 with p_SIR2. 3 keeps StError and reports nothing. Any other
                    ' value keeps StError and reports p_SIR4.
                    Select Case StTekkinLayerMax
                        Case 0
                            staxInfo = New FileFormat.FFFSTAxStructure With {
                             .Fugo = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).name, .Type = 31, .KEI = StKEI, .KEI2 = StKEI2, .KEI3 = StKEI3,
                             .PIT = StPIT, .Aki = StAki, .KUIL = StKUIL, .KUIT = StKUIT, .BB1 = BB1Dim, .BB2 = BB2Dim, .FH1 = DepthBase, .FH2 = DepthTip, .KUIDep = MaxPercent,
                             .CX = 600, .CY = 600, .STE = 50, .GRI = 100, .DXY = fTitle}
                            ConvCommon.ConvLog.SecLog.SecErrorMes = p_SIR2
                            ConvCommon.ConvLog.AddSecLog(0)
                        Case 3
                            staxInfo = New FileFormat.FFFSTAxStructure With {
                             .Fugo = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).name, .Type = StError, .KEI = StKEI, .KEI2 = StKEI2, .KEI3 = StKEI3,
                             .PIT = StPIT, .Aki = StAki, .KUIL = StKUIL, .KUIT = StKUIT, .BB1 = BB1Dim, .BB2 = BB2Dim, .FH1 = DepthBase, .FH2 = DepthTip, .KUIDep = MaxPercent,
                             .CX = 600, .CY = 600, .STE = 50, .GRI = 100, .DXY = fTitle}
                        Case Else
                            staxInfo = New FileFormat.FFFSTAxStructure With {
                      .Fugo = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).name, .Type = StError, .KEI = StKEI, .KEI2 = StKEI2, .KEI3 = StKEI3,
                      .PIT = StPIT, .Aki = StAki, .KUIL = StKUIL, .KUIT = StKUIT, .BB1 = BB1Dim, .BB2 = BB2Dim, .FH1 = DepthBase, .FH2 = DepthTip, .KUIDep = MaxPercent,
                      .CX = 600, .CY = 600, .STE = 50, .GRI = 100, .DXY = fTitle}
                            ConvCommon.ConvLog.SecLog.SecErrorMes = p_SIR4
                            ConvCommon.ConvLog.AddSecLog(0)
                    End Select

                Case 5
                    BB1Dim = Int((DD2Dim + 4.9) / 5) * 5
                    BB2Dim = Int((DD1Dim + 4.9) / 5) * 5
                    ' Every placed member of an octagon gets StHaso as its rotation. StKousen is
                    ' read at indexes 1..StTekkinCount.
                    For i_DD As Integer = 1 To StTekkinCount
                        StKousen(i_DD).Rot = StHaso
                    Next
                    ' A layer count of 0 gives a Type 0 record with sizes only, plus the octagon
                    ' message. Any other count keeps every bar and pile value.
                    If StTekkinLayerMax = 0 Then

                        staxInfo = New FileFormat.FFFSTAxStructure With {
                         .Fugo = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).name, .Type = 0, .BB1 = BB1Dim, .BB2 = BB2Dim, .FH1 = DepthBase, .FH2 = DepthTip,
                         .CX = 600, .CY = 600, .STE = 50, .GRI = 100, .DXY = fTitle}
                        ConvCommon.ConvLog.SecLog.SecErrorMes = p_ValsbArrengeOctagon
                        ConvCommon.ConvLog.AddSecLog(0)
                    Else

                        staxInfo = New FileFormat.FFFSTAxStructure With {
                         .Fugo = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).name, .Type = StError, .KEI = StKEI, .KEI2 = StKEI2, .KEI3 = StKEI3,
                         .PIT = StPIT, .Aki = StAki, .KUIL = StKUIL, .KUIT = StKUIT, .BB1 = BB1Dim, .BB2 = BB2Dim, .FH1 = DepthBase, .FH2 = DepthTip, .KUIDep = MaxPercent,
                         .CX = 600, .CY = 600, .STE = 50, .GRI = 100, .DXY = fTitle}
                        Select Case StError
                            ' These StError codes are accepted as they are. Any other code with
                            ' bars reports p_Val_ValsbArrange_Angle.
                            Case 11, 12, 21, 31, 32, 33, 41, 71, 101
                            Case Else
                                ConvCommon.ConvLog.SecLog.SecErrorMes = p_Val_ValsbArrange_Angle
                                ConvCommon.ConvLog.AddSecLog(0)
                        End Select
                    End If

                Case 6
                    BB1Dim = Int((DD2Dim + 4.9) / 5) * 5
                    BB2Dim = Int((DD1Dim + 4.9) / 5) * 5

                    ' With no placed strip footings, the record is Type 1 with BB2 = 0 plus a
                    ' message, and the member loop below does not run.
                    If StTekkinCount = 0 Then
                        ConvCommon.ConvLog.SecLog.SecErrorMes = p_ValsbArrengeFoundation
                        ConvCommon.ConvLog.AddSecLog(0)
                        staxInfo = New FileFormat.FFFSTAxStructure With {
                         .Fugo = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).name, .Type = 1, .BB1 = BB1Dim, .BB2 = 0, .FH1 = DepthBase, .FH2 = DepthTip,
                         .CX = 600, .CY = 600, .STE = 50, .GRI = 100, .DXY = fTitle}
                    End If

                    '配置データより、StbStrip_Footings情報取り出し
                    'StbStrip_Footings.idNode_endとStbStrip_Footings.idNode_start→NodeIndexById()→StbNodes

                    For i_DD As Integer = 1 To StTekkinCount

                        ' STBHaichiInd is a 0-based index into StbStrip_Footings, and kyi receives
                        ' it plus one. When NodeIndexById returns -1 for either node, the member is skipped
                        ' and its consistedrectY stays 0.
                        Dim tmpId As Integer = StKousen(i_DD).STBHaichiInd
                        ' tmpId is the member's 0-based position in StbStrip_Footings. NEnd and
                        ' NStart are node ids, and NodeIndexById turns them into positions in
                        ' StbNodes.
                        Dim NEnd As Integer = StbDocument.StbModel.StbMembers.StbStrip_Footings(tmpId).idNode_end
                        Dim NStart As Integer = StbDocument.StbModel.StbMembers.StbStrip_Footings(tmpId).idNode_start
                        Dim IED As Integer = NodeIndexById(NEnd)
                        Dim ISD As Integer = NodeIndexById(NStart)
                        If ISD = -1 OrElse IED = -1 Then
                        Else
                            kyi(tmpId + 1, ISD, IED, PntXMove, PntYMove, PntZMove, EndXMove, EndYMove, EndZMove)

                            ' Each end point is its node's coordinates plus the offsets that kyi
                            ' filled for that end.
                            Dim PntX As Double = StbDocument.StbModel.StbNodes(ISD).x + PntXMove
                            Dim PntY As Double = StbDocument.StbModel.StbNodes(ISD).y + PntYMove
                            Dim PntZ As Double = StbDocument.StbModel.StbNodes(ISD).z + PntZMove
                            Dim EndX As Double = StbDocument.StbModel.StbNodes(IED).x + EndXMove
                            Dim EndY As Double = StbDocument.StbModel.StbNodes(IED).y + EndYMove
                            Dim EndZ As Double = StbDocument.StbModel.StbNodes(IED).z + EndZMove
                            Dim stbLen As Double = StbDocument.StbModel.StbMembers.StbStrip_Footings(tmpId).length_ex_start
                            ' Both CalcMove calls take the unmoved PntX/PntY and EndX/EndY as
                            ' their line, because the results go to the tmp variables. Moving the
                            ' start therefore does not change the line used to move the end.
                            Dim Xtmp As Double = PntX
                            Dim Ytmp As Double = PntY
                            Dim EXTmp As Double = EndX
                            Dim EYTmp As Double = EndY

                            ' A nonzero length_ex_start moves the start point along the member
                            ' line by -length_ex_start; length_ex_end does the same at the end,
                            ' and zero leaves the point where it is. Only X and Y move; the
                            ' distance still uses the Z values of the nodes plus their offsets.
                            If stbLen <> 0 Then CoordTool.CalcMove(PntX, PntY, PntX, PntY, EndX, EndY, -stbLen, Xtmp, Ytmp)
                            stbLen = StbDocument.StbModel.StbMembers.StbStrip_Footings(tmpId).length_ex_end
                            If stbLen <> 0 Then CoordTool.CalcMove(EndX, EndY, EndX, EndY, PntX, PntY, -stbLen, EXTmp, EYTmp)

                            ' The member length is rounded up to 5: 5997.3 gives Int(6002.2 / 5) *
                            ' 5 = 6000.
                            consistedrectY(i_DD) = Int((CoordTool.PointPointDist3D(Xtmp, Ytmp, PntZ, EXTmp, EYTmp, EndZ) + 4.9) / 5) * 5

                            ' The record is rebuilt for each member. The record loop later puts
                            ' each member's own length into BB2 from consistedrectY.
                            staxInfo = New FileFormat.FFFSTAxStructure With {
                             .Fugo = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).name, .Type = 1, .BB1 = BB1Dim,
                             .BB2 = consistedrectY(1), .FH1 = DepthBase, .FH2 = DepthTip, .CX = 600, .CY = 600, .STE = 50, .GRI = 100, .DXY = fTitle}

                        End If
                    Next
                Case 32, 33, 41, 71

                    ' Types 32, 33, 41 and 71 all build the full record with StError as Type.
                    BB1Dim = Int((DD2Dim + 4.9) / 5) * 5
                    BB2Dim = Int((DD1Dim + 4.9) / 5) * 5
                    '20.8（1） D_11～_17はD-1.0の為、STbfootingsには番号が。

                    staxInfo = New FileFormat.FFFSTAxStructure With {
                         .Fugo = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).name, .Type = StError, .KEI = StKEI, .KEI2 = StKEI2, .KEI3 = StKEI3,
                         .PIT = StPIT, .Aki = StAki, .KUIL = StKUIL, .KUIT = StKUIT, .BB1 = BB1Dim, .BB2 = BB2Dim, .FH1 = DepthBase, .FH2 = DepthTip, .KUIDep = MaxPercent,
                         .CX = 600, .CY = 600, .STE = 50, .GRI = 100, .DXY = fTitle}

                    ' For these codes, Int(StError / 10) is the tens digit; StError 33 gives 3,
                    ' for example. When the layer count differs from it, the message reports both
                    ' numbers.
                    If StTekkinLayerMax <> Int(StError / 10) Then
                        ' Format with an empty format gives the plain number. Layer count 2 with
                        ' StError 33 gives p_DiffSection1 & "2" & p_DiffSection2 & "33" &
                        ' p_DiffSection3.
                        ConvCommon.ConvLog.SecLog.SecErrorMes = p_DiffSection1 & Format(StTekkinLayerMax, "") & p_DiffSection2 & Format(StError, "") & p_DiffSection3
                        ConvCommon.ConvLog.AddSecLog(0)
                    End If

            End Select

            '========================主筋の処理=========================================
            If StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement IsNot Nothing Then
                ' Everything from here to NextSection runs only when the section has a bar
                ' arrangement. Without one, no record is stored for the section, and NextSection
                ' copies whatever DefSectionNo and DefFugo StKousen holds. The arrangement type
                ' picks which list is read, and a missing list jumps straight to NextSection with
                ' the same result.
                Select Case StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecBar_ArrangementType
                    Case 1 'Rect
                        ' This jump skips the rest of the block, so a rectangular arrangement with
                        ' no entry list stores no record.
                        If StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecRect Is Nothing Then GoTo NextSection
                        For ShubarNo As Integer = 1 To StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecRect.Count
                            If StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecRect(ShubarNo - 1) Is Nothing Then Continue For
                            ' pos picks the slot. The Z constants fill UKIN and the D constants
                            ' fill DKIN; Y fills YKEI/YNUM and X fills TKEI/TNUM. Entries that are
                            ' Nothing are skipped, and a later entry with the same pos overwrites
                            ' an earlier one.
                            Select Case StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecRect(ShubarNo - 1).pos
                                Case p_DangaZY
                                    staxInfo.UKIN.YKEI = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecRect(ShubarNo - 1).D
                                    staxInfo.UKIN.YNUM = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecRect(ShubarNo - 1).count

                                Case p_DangaDY
                                    staxInfo.DKIN.YKEI = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecRect(ShubarNo - 1).D
                                    staxInfo.DKIN.YNUM = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecRect(ShubarNo - 1).count

                                Case p_DangaZX
                                    staxInfo.UKIN.TKEI = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecRect(ShubarNo - 1).D
                                    staxInfo.UKIN.TNUM = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecRect(ShubarNo - 1).count

                                Case p_DangaDX
                                    staxInfo.DKIN.TKEI = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecRect(ShubarNo - 1).D
                                    staxInfo.DKIN.TNUM = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecRect(ShubarNo - 1).count

                                Case p_DangaNone

                            End Select
                        Next
                    ' Triangle entries are matched on the _2 constants for all four slots.
                    Case 2 'Triangle
                        If StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecTriangle Is Nothing Then GoTo NextSection
                        For ShubarNo As Integer = 1 To StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecTriangle.Count
                            If StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecTriangle(ShubarNo - 1) Is Nothing Then Continue For
                            Select Case StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecTriangle(ShubarNo - 1).pos
                                Case p_DangaZY_2
                                    staxInfo.UKIN.YKEI = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecTriangle(ShubarNo - 1).D
                                    staxInfo.UKIN.YNUM = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecTriangle(ShubarNo - 1).count
                                Case p_DangaDY_2
                                    staxInfo.DKIN.YKEI = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecTriangle(ShubarNo - 1).D
                                    staxInfo.DKIN.YNUM = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecTriangle(ShubarNo - 1).count
                                Case p_DangaZX_2
                                    staxInfo.UKIN.TKEI = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecTriangle(ShubarNo - 1).D
                                    staxInfo.UKIN.TNUM = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecTriangle(ShubarNo - 1).count
                                Case p_DangaDX_2
                                    staxInfo.DKIN.TKEI = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecTriangle(ShubarNo - 1).D
                                    staxInfo.DKIN.TNUM = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecTriangle(ShubarNo - 1).count
                                Case p_DangaNone
                            End Select
                        Next
                    ' ThreeWay entries use the _2 constants for Y and the _3 constants for X.
                    Case 3 'ThreeWay
                        If StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecThreeWay Is Nothing Then GoTo NextSection
                        For ShubarNo As Integer = 1 To StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecThreeWay.Count
                            If StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecThreeWay(ShubarNo - 1) Is Nothing Then Continue For
                            Select Case StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecThreeWay(ShubarNo - 1).pos
                                Case p_DangaZY_2
                                    staxInfo.UKIN.YKEI = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecThreeWay(ShubarNo - 1).D
                                    staxInfo.UKIN.YNUM = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecThreeWay(ShubarNo - 1).count
                                Case p_DangaDY_2
                                    staxInfo.DKIN.YKEI = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecThreeWay(ShubarNo - 1).D
                                    staxInfo.DKIN.YNUM = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecThreeWay(ShubarNo - 1).count
                                Case p_DangaZX_3
                                    staxInfo.UKIN.TKEI = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecThreeWay(ShubarNo - 1).D
                                    staxInfo.UKIN.TNUM = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecThreeWay(ShubarNo - 1).count

                                Case p_DangaDX_3
                                    staxInfo.DKIN.TKEI = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecThreeWay(ShubarNo - 1).D
                                    staxInfo.DKIN.TNUM = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecThreeWay(ShubarNo - 1).count

                                Case p_DangaNone

                            End Select
                        Next
                    Case 4 'Continuous
                        ' iPitch keeps the last pitch read. Each Y entry reads its own pitch
                        ' before using it.
                        Dim iPitch As Double = 0
                        If StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecContinuous Is Nothing Then GoTo NextSection
                        For ShubarNo As Integer = 1 To StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecContinuous.Count
                            If StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecContinuous(ShubarNo - 1) Is Nothing Then Continue For
                            Select Case StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecContinuous(ShubarNo - 1).pos
                                Case p_DangaZY_2
                                    iPitch = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecContinuous(ShubarNo - 1).pitch
                                    ' One count per member from its rounded length and the pitch.
                                    ' A member skipped for a missing node has length 0.
                                    For SS As Integer = 1 To StTekkinCount
                                        consistedBARY(SS) = ab.b.aat(consistedrectY(SS), iPitch)
                                    Next

                                    staxInfo.UKIN.YKEI = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecContinuous(ShubarNo - 1).D
                                    ' The count is only set when the pitch is positive, a diameter
                                    ' is given and at least one member was placed. Otherwise YNUM
                                    ' keeps what it had.
                                    If iPitch > 0 And staxInfo.UKIN.YKEI <> "" And StTekkinCount > 0 Then
                                        ' staxInfo takes the first member's count here. The record
                                        ' loop later sets each member's own count from
                                        ' consistedBARY before storing.
                                        staxInfo.UKIN.YNUM = consistedBARY(1)
                                    End If

                                Case p_DangaDY_2
                                    iPitch = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecContinuous(ShubarNo - 1).pitch
                                    For SS As Integer = 1 To StTekkinCount
                                        consistedBARY1(SS) = ab.b.aat(consistedrectY(SS), iPitch)
                                    Next

                                    staxInfo.DKIN.YKEI = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecContinuous(ShubarNo - 1).D
                                    If iPitch > 0 And staxInfo.DKIN.YKEI <> "" And StTekkinCount > 0 Then
                                        ' The bottom Y count follows the same three conditions as
                                        ' the top one.
                                        staxInfo.DKIN.YNUM = consistedBARY1(1)
                                    End If

                                Case p_DangaZX_2
                                    staxInfo.UKIN.TKEI = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecContinuous(ShubarNo - 1).D
                                    ' X bars in a continuous section take the entry's count, not a
                                    ' pitch-based one, and only when a diameter is given.
                                    If staxInfo.UKIN.TKEI <> "" Then staxInfo.UKIN.TNUM = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecContinuous(ShubarNo - 1).count

                                Case p_DangaDX_2
                                    staxInfo.DKIN.TKEI = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecContinuous(ShubarNo - 1).D
                                    If staxInfo.DKIN.TKEI <> "" Then staxInfo.DKIN.TNUM = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecContinuous(ShubarNo - 1).count

                                Case p_DangaNone

                            End Select
                        Next
                        '※連続筋の記述であることに注意※
                    Case 5 'SirType
                        ' SirType entries use the same pos constants as Rect.
                        If StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecSirType Is Nothing Then GoTo NextSection
                        For ShubarNo As Integer = 1 To StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecSirType.Count
                            If StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecSirType(ShubarNo - 1) Is Nothing Then Continue For
                            Select Case StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecSirType(ShubarNo - 1).pos
                                Case p_DangaZY
                                    staxInfo.UKIN.YKEI = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecSirType(ShubarNo - 1).D
                                    staxInfo.UKIN.YNUM = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecSirType(ShubarNo - 1).count
                                Case p_DangaDY
                                    staxInfo.DKIN.YKEI = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecSirType(ShubarNo - 1).D
                                    staxInfo.DKIN.YNUM = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecSirType(ShubarNo - 1).count
                                Case p_DangaZX
                                    staxInfo.UKIN.TKEI = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecSirType(ShubarNo - 1).D
                                    staxInfo.UKIN.TNUM = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecSirType(ShubarNo - 1).count
                                Case p_DangaDX
                                    staxInfo.DKIN.TKEI = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecSirType(ShubarNo - 1).D
                                    staxInfo.DKIN.TNUM = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).StbSecBar_Arrangement.StbSecSirType(ShubarNo - 1).count
                                Case p_DangaNone
                            End Select
                        Next
                End Select

                For Yfirst As Integer = 1 To StTekkinCount
                    If TransFlg = True Then '転置
                        CoordTool.SwapValue(staxInfo.UKIN.TKEI, staxInfo.UKIN.YKEI)
                        CoordTool.SwapValue(staxInfo.UKIN.TNUM, staxInfo.UKIN.YNUM)
                        CoordTool.SwapValue(staxInfo.DKIN.TKEI, staxInfo.DKIN.YKEI)
                        CoordTool.SwapValue(staxInfo.DKIN.TNUM, staxInfo.DKIN.YNUM)
                    End If
                Next Yfirst

                ' With Hakama_Flag = 1, the top bars copy the bottom bar counts and take
                ' Hakama_KEI as diameter in both directions. This replaces whatever the pos
                ' entries set for UKIN.
                If ConvData.ConvSettings.Hakama_Flag = 1 Then
                    staxInfo.UKIN.TNUM = staxInfo.DKIN.TNUM
                    staxInfo.UKIN.YNUM = staxInfo.DKIN.YNUM
                    staxInfo.UKIN.TKEI = ConvData.ConvSettings.Hakama_KEI
                    staxInfo.UKIN.YKEI = ConvData.ConvSettings.Hakama_KEI
                End If

                ' StSTBTekkinFilterHakama and StBarNo are read right after this call and are
                ' stored as KSOU and KLVL.
                xk(StTekkinCount, StKousen, StSTBTekkinFilterHakama, StBarNo)

                staxInfo.KSOU = StSTBTekkinFilterHakama
                staxInfo.KLVL = StBarNo

                '基礎梁の記号が""と指定された場合はデフォルト記号を使用する。
                staxInfo.Fugo = ab.b.aat(staxInfo.Fugo)
                ' The mark goes to databaseKaishaku with False only when every section name passed
                ' the first scan. Its return value is not used here.
                If bDifferenceEnables = True Then
                    databaseKaishaku(staxInfo.Fugo, False)
                End If

                ' Every member first takes the section's mark, before any clash renames it below.
                For Hakajus As Integer = 1 To StTekkinCount
                    StKousen(Hakajus).DefFugo = staxInfo.Fugo
                Next
                Dim secNum As Integer = 0
                ' HeadYfirstNo counts the renames for this section and is not reset per member.
                ' The members of a continuous section therefore keep stepping through the letters.
                Dim HeadYfirstNo As Integer = 0
                Dim IdHantei As Boolean = False
                ' HeadFugo keeps the base mark, so every suffix is added to it and not to an
                ' already suffixed mark. The results are "F1a" and "F1b", never "F1ab".
                Dim HeadFugo As String = staxInfo.Fugo
                ' SecErrorMes is cleared, so only a rename message set in the scan below can be
                ' logged after it.
                ConvCommon.ConvLog.SecLog.SecErrorMes = ""
                ' 複数Fugo holds one mark per record pass from index 1. For sections that are not
                ' continuous it keeps a single entry, so the record loop runs once.
                Dim 複数Fugo(1) As String
                複数Fugo(1) = staxInfo.Fugo
                ' A continuous section with no members gets one pass with zero length and zero
                ' counts, which stores a Type 1 record with BB2 0. Otherwise it gets one pass per
                ' member.
                If dim_id = 6 Then
                    If StTekkinCount = 0 Then
                        ReDim 複数Fugo(1)
                        ReDim consistedBARY(1)
                        ReDim consistedBARY1(1)
                        ReDim consistedrectY(1)
                        複数Fugo(1) = staxInfo.Fugo
                        consistedBARY(1) = 0
                        consistedBARY1(1) = 0
                        consistedrectY(1) = 0
                    Else
                        ReDim 複数Fugo(StTekkinCount)
                        For KaiShuu As Integer = 1 To StTekkinCount
                            複数Fugo(KaiShuu) = staxInfo.Fugo
                        Next
                    End If
                End If
                HeadYfirstNo = 0
                For Yfirst As Integer = 1 To UBound(複数Fugo)

                    staxInfo.Fugo = 複数Fugo(Yfirst)
                    ' Each pass uses this member's length and Y bar counts. Two members of 6000
                    ' and 4000 give two records that are compared with stored records separately.
                    If dim_id = 6 Then
                        staxInfo.BB2 = consistedrectY(Yfirst)
                        staxInfo.UKIN.YNUM = consistedBARY(Yfirst)
                        staxInfo.DKIN.YNUM = consistedBARY1(Yfirst)

                    End If

                    ' The stored record with the same mark is reused only when every field listed
                    ' here matches. KSOU, KLVL and KUIM are not compared. On a match, the placed
                    ' members point at that record number, and the jump to NextSection skips
                    ' storing a new record for this section.
                    For kaburiCheck As Integer = 1 To staxCnt
                        ' The scan covers every stored record, from earlier sections and from
                        ' earlier passes of this section. Only records with the same mark are
                        ' compared field by field.
                        If staxStruct(kaburiCheck).Fugo = staxInfo.Fugo Then
                            If (staxStruct(kaburiCheck).Type = staxInfo.Type) AndAlso
                                   (staxStruct(kaburiCheck).KUIT = staxInfo.KUIT) AndAlso
                       (staxStruct(kaburiCheck).KEI = staxInfo.KEI) AndAlso (staxStruct(kaburiCheck).KEI2 = staxInfo.KEI2) AndAlso
                       (staxStruct(kaburiCheck).KEI3 = staxInfo.KEI3) AndAlso (staxStruct(kaburiCheck).PIT = staxInfo.PIT) AndAlso
                       (staxStruct(kaburiCheck).KUIL = staxInfo.KUIL) AndAlso (staxStruct(kaburiCheck).KUIDep = staxInfo.KUIDep) AndAlso
                       (staxStruct(kaburiCheck).BB1 = staxInfo.BB1) AndAlso (staxStruct(kaburiCheck).BB2 = staxInfo.BB2) AndAlso
               (staxStruct(kaburiCheck).FH1 = staxInfo.FH1) AndAlso (staxStruct(kaburiCheck).FH2 = staxInfo.FH2) AndAlso
               (staxStruct(kaburiCheck).Aki = staxInfo.Aki) AndAlso (staxStruct(kaburiCheck).STE = staxInfo.STE) AndAlso
               (staxStruct(kaburiCheck).GRI = staxInfo.GRI) AndAlso (staxStruct(kaburiCheck).DKIN.TKEI = staxInfo.DKIN.TKEI) AndAlso
               (staxStruct(kaburiCheck).DKIN.TNUM = staxInfo.DKIN.TNUM) AndAlso (staxStruct(kaburiCheck).DKIN.YKEI = staxInfo.DKIN.YKEI) AndAlso
               (staxStruct(kaburiCheck).DKIN.YNUM = staxInfo.DKIN.YNUM) AndAlso (staxStruct(kaburiCheck).DKIN.NKEI = staxInfo.DKIN.NKEI) AndAlso
               (staxStruct(kaburiCheck).DKIN.NNUM = staxInfo.DKIN.NNUM) AndAlso (staxStruct(kaburiCheck).UKIN.TKEI = staxInfo.UKIN.TKEI) AndAlso
                (staxStruct(kaburiCheck).UKIN.TNUM = staxInfo.UKIN.TNUM) AndAlso (staxStruct(kaburiCheck).UKIN.YKEI = staxInfo.UKIN.YKEI) AndAlso
                 (staxStruct(kaburiCheck).UKIN.YNUM = staxInfo.UKIN.YNUM) AndAlso (staxStruct(kaburiCheck).UKIN.NKEI = staxInfo.UKIN.NKEI) AndAlso
               (staxStruct(kaburiCheck).UKIN.NNUM = staxInfo.UKIN.NNUM) AndAlso (staxStruct(kaburiCheck).CX = staxInfo.CX) AndAlso
               (staxStruct(kaburiCheck).CY = staxInfo.CY) AndAlso (staxStruct(kaburiCheck).DXY = staxInfo.DXY) Then
                                IdHantei = True
                            End If

                            If IdHantei = True Then
                                secNum = 1

                                For Hakajiku_Yoosh As Integer = 1 To StTekkinCount
                                    ' Every member of the section, not only the current one, takes
                                    ' the number of the reused record.
                                    StKousen(Hakajiku_Yoosh).DefSectionNo = kaburiCheck
                                Next
                                GoTo NextSection
                            End If

                            ' Same mark but different content: the mark gets the letter Chr(97 +
                            ' HeadYfirstNo), so the first clash gives "a" and the next "b" ("F1"
                            ' becomes "F1a", then "F1b"). The scan goes on with the new mark, so
                            ' the records stored after this one are checked against it too.
                            ConvCommon.ConvLog.SecLog.SecErrorMes = p_Cp22 & HeadFugo & p_Cp20 & HeadFugo & Chr(97 + HeadYfirstNo)
                            staxInfo.Fugo = HeadFugo & Chr(97 + HeadYfirstNo)

                            If dim_id = 6 Then
                                ' For a continuous section, only the current member takes the new
                                ' mark; other sections rename all their members.
                                StKousen(Yfirst).DefFugo = staxInfo.Fugo
                            Else
                                For Hakajus As Integer = 1 To StTekkinCount
                                    StKousen(Hakajus).DefFugo = staxInfo.Fugo
                                Next
                            End If

                            ' The next clash in this section takes the next letter. Example: after
                            ' "a" comes "b".
                            HeadYfirstNo = HeadYfirstNo + 1
                        End If
                    Next

                    ' Each clash overwrites SecErrorMes, so after two clashes only the message
                    ' naming the "b" mark is logged.
                    If ConvCommon.ConvLog.SecLog.SecErrorMes <> "" Then
                        ConvCommon.ConvLog.AddSecLog(0)
                    End If

                    If SecStr2 <> "" Then
                        ConvCommon.ConvLog.SecLog.SecErrorMes = SecStr2
                        ConvCommon.ConvLog.AddSecLog(0)
                    End If

                    ' Pile diameters get a 1-based number in first-seen order, stored as KUIM, and
                    ' only for records with KEI > 0 and Type >= 10. Example: KEI 600, 800, 600
                    ' gives KUIM 1, 2, 1. Values are compared with =, so they must match exactly.
                    If secNum = 0 AndAlso (staxInfo.KEI > 0 And staxInfo.Type >= 10) Then
                        secNum = 0
                        ' The list is searched from index 1. The first equal KEI gives the KUIM,
                        ' and a KEI not in the list is added at the end.
                        For k As Integer = 1 To KeiNum
                            If KeiHenList(k) = staxInfo.KEI Then
                                secNum = k
                                staxInfo.KUIM = k
                                Exit For
                            End If
                        Next
                        If secNum = 0 Then
                            KeiNum += 1
                            ' KeiHenList is checked against KeiNum before the new value is stored,
                            ' so index KeiNum always exists.
                            If UBound(KeiHenList) < KeiNum Then
                                ' Grows by ten spare slots, so it is not resized for every new
                                ' diameter.
                                ReDim Preserve KeiHenList(KeiNum + 10)
                            End If
                            KeiHenList(KeiNum) = staxInfo.KEI
                            staxInfo.KUIM = KeiNum
                        End If
                    End If

                    'その後、格納箇所へ
                    staxCnt = staxCnt + 1
                    If UBound(staxStruct) < staxCnt Then
                        ' staxStruct grows with ten spare slots, so UBound is never below staxCnt
                        ' when a record is stored.
                        ReDim Preserve staxStruct(staxCnt + 10)

                    End If

                    ' Every field is copied into a new object with new DKIN and UKIN objects.
                    ' Later changes to staxInfo in this loop (a new mark, per-member BB2 and YNUM)
                    ' therefore do not reach records already stored.
                    staxStruct(staxCnt) = New FileFormat.FFFSTAxStructure With {
                        .Fugo = staxInfo.Fugo, .Type = staxInfo.Type, .KUIT = staxInfo.KUIT,
                       .KEI = staxInfo.KEI, .KEI2 = staxInfo.KEI2, .KEI3 = staxInfo.KEI3, .PIT = staxInfo.PIT, .Aki = staxInfo.Aki,
                       .KUIL = staxInfo.KUIL, .KUIDep = staxInfo.KUIDep, .KUIM = staxInfo.KUIM, .DXY = staxInfo.DXY, .BB1 = staxInfo.BB1,
                       .BB2 = staxInfo.BB2, .FH1 = staxInfo.FH1, .FH2 = staxInfo.FH2, .STE = staxInfo.STE, .GRI = staxInfo.GRI,
                       .DKIN = New FileFormat.FFFSTAxStructure.FFFSTAxTEKKIN With {
                           .NKEI = staxInfo.DKIN.NKEI, .NNUM = staxInfo.DKIN.NNUM,
                           .TKEI = staxInfo.DKIN.TKEI, .TNUM = staxInfo.DKIN.TNUM, .YKEI = staxInfo.DKIN.YKEI, .YNUM = staxInfo.DKIN.YNUM
                       },
                       .UKIN = New FileFormat.FFFSTAxStructure.FFFSTAxTEKKIN With {
                           .NKEI = staxInfo.UKIN.NKEI, .NNUM = staxInfo.UKIN.NNUM,
                           .TKEI = staxInfo.UKIN.TKEI, .TNUM = staxInfo.UKIN.TNUM, .YKEI = staxInfo.UKIN.YKEI, .YNUM = staxInfo.UKIN.YNUM
                       },
                        .CX = staxInfo.CX, .CY = staxInfo.CY, .KSOU = staxInfo.KSOU, .KLVL = staxInfo.KLVL
                       }
                    ' A continuous section links only the current member and leaves DefST as it
                    ' was. Other sections link all members and set DefST: 34 for a rectangle with
                    ' StError 34, and less_Dimension_CheckBoxID otherwise.
                    If dim_id = 6 Then
                        If StTekkinCount > 0 Then
                            ' A continuous section with no members links nothing here.
                            StKousen(Yfirst).DefSectionNo = staxCnt
                        End If
                    Else
                        For JJ As Integer = 1 To StTekkinCount
                            ' Every member points at the record just stored. For a split 32/33
                            ' section, the block below then moves the members with direction 4 to
                            ' 7 to the second record.
                            StKousen(JJ).DefSectionNo = staxCnt
                            'dim_id毎 SA対応
                            If dim_id = 1 And StError = 34 Then
                                StKousen(JJ).DefST = 34
                            Else
                                StKousen(JJ).DefST = less_Dimension_CheckBoxID
                            End If
                        Next

                        ' The second record is stored right after the first. It is not checked
                        ' against stored records, so each such section adds two records.
                        If strRectRebarY_Islands_idCheck = True Then
                            staxCnt = staxCnt + 1
                            If UBound(staxStruct) < staxCnt Then
                                ReDim Preserve staxStruct(staxCnt + 10)
                            End If

                            ' The copy differs from the first record only in the mark, which has
                            ' the p_DefaultDanmen suffix, and in Type 32. KUIM, KSOU and KLVL are
                            ' carried over unchanged.
                            staxStruct(staxCnt) = New FileFormat.FFFSTAxStructure With {
                                                        .Fugo = staxInfo.Fugo & p_DefaultDanmen, .Type = 32, .KUIT = staxInfo.KUIT,
                                                       .KEI = staxInfo.KEI, .KEI2 = staxInfo.KEI2, .KEI3 = staxInfo.KEI3, .PIT = staxInfo.PIT, .Aki = staxInfo.Aki,
                                                       .KUIL = staxInfo.KUIL, .KUIDep = staxInfo.KUIDep, .KUIM = staxInfo.KUIM, .DXY = staxInfo.DXY, .BB1 = staxInfo.BB1,
                                                       .BB2 = staxInfo.BB2, .FH1 = staxInfo.FH1, .FH2 = staxInfo.FH2, .STE = staxInfo.STE, .GRI = staxInfo.GRI,
                                                       .DKIN = New FileFormat.FFFSTAxStructure.FFFSTAxTEKKIN With {
                                                           .NKEI = staxInfo.DKIN.NKEI, .NNUM = staxInfo.DKIN.NNUM,
                                                           .TKEI = staxInfo.DKIN.TKEI, .TNUM = staxInfo.DKIN.TNUM, .YKEI = staxInfo.DKIN.YKEI, .YNUM = staxInfo.DKIN.YNUM
                                                       },
                                                       .UKIN = New FileFormat.FFFSTAxStructure.FFFSTAxTEKKIN With {
                                                           .NKEI = staxInfo.UKIN.NKEI, .NNUM = staxInfo.UKIN.NNUM,
                                                           .TKEI = staxInfo.UKIN.TKEI, .TNUM = staxInfo.UKIN.TNUM, .YKEI = staxInfo.UKIN.YKEI, .YNUM = staxInfo.UKIN.YNUM
                                                       },
                                                        .CX = staxInfo.CX, .CY = staxInfo.CY, .KSOU = staxInfo.KSOU, .KLVL = staxInfo.KLVL
                                                       }
                            ' CntFoo pairs the n-th footing of this section in StbFootings order
                            ' with StKousen(n).
                            Dim CntFoo As Integer = 0
                            For Footings_FU As Integer = 1 To StbDocument.StbModel.StbMembers.StbFootings.Count
                                If StbDocument.StbModel.StbMembers.StbFootings(Footings_FU - 1).id_section = StbDocument.StbModel.StbSections.StbSecFoundations_RC(IndexStrip - 1).id Then
                                    CntFoo = CntFoo + 1
                                    Select Case StbDocument.StbModel.StbMembers.StbFootings(Footings_FU - 1).direction
                                        Case 0 To 3
                                            ' Members with direction 0 to 3 keep the first record
                                            ' number and take DefST 33.
                                            StKousen(CntFoo).DefFugo = staxInfo.Fugo
                                            StKousen(CntFoo).DefST = 33
                                        Case 4 To 7
                                            StKousen(CntFoo).DefFugo = staxInfo.Fugo & p_DefaultDanmen
                                            StKousen(CntFoo).DefST = 32      'STbfootings型鋼なしを追加
                                            StKousen(CntFoo).DefSectionNo = staxCnt
                                    End Select
                                End If
                            Next
                        End If
                    End If
                Next
            End If
NextSection:
            ' Every path through the section ends here, including a reuse of a stored record and a
            ' missing bar list.
            If flgIkkatsu Then
                '一括指定があったとき
                For StripMount As Integer = 1 To NrmHaNum
                    For KCopy As Integer = 1 To StTekkinCount
                        If StripMount - 1 = StKousen(KCopy).STBHaichiInd Then
                            ' Each matched slot gets a new object filled field by field. A slot
                            ' matched by no member of this section keeps what it had, so the
                            ' results of earlier sections stay in place.
                            ConvData.gGirPos(NrmOnNum + StripMount) = New ConvData.GirPosInfo
                            ConvData.gGirPos(NrmOnNum + StripMount).STBHaichiInd = StKousen(KCopy).STBHaichiInd
                            ConvData.gGirPos(NrmOnNum + StripMount).STBSectionID = StKousen(KCopy).STBSectionID
                            ConvData.gGirPos(NrmOnNum + StripMount).DefFugo = StKousen(KCopy).DefFugo
                            ConvData.gGirPos(NrmOnNum + StripMount).DefSectionNo = StKousen(KCopy).DefSectionNo
                            ConvData.gGirPos(NrmOnNum + StripMount).DefST = StKousen(KCopy).DefST
                            ConvData.gGirPos(NrmOnNum + StripMount).Rot = StKousen(KCopy).Rot
                        End If
                    Next
                Next
            Else
                '一括指定がなかったとき（個別指定）
                For StripMount As Integer = 1 To NrmOnNum
                    For KCopy As Integer = 1 To StTekkinCount
                        ' When more than one member has the same STBHaichiInd, the last one in
                        ' StKousen decides the slot's values.
                        If StripMount - 1 = StKousen(KCopy).STBHaichiInd Then
                            ConvData.gGirPos(StripMount) = New ConvData.GirPosInfo
                            ConvData.gGirPos(StripMount).STBHaichiInd = StKousen(KCopy).STBHaichiInd
                            ConvData.gGirPos(StripMount).STBSectionID = StKousen(KCopy).STBSectionID
                            ConvData.gGirPos(StripMount).DefFugo = StKousen(KCopy).DefFugo
                            ConvData.gGirPos(StripMount).DefSectionNo = StKousen(KCopy).DefSectionNo
                            ConvData.gGirPos(StripMount).DefST = StKousen(KCopy).DefST
                            ConvData.gGirPos(StripMount).Rot = StKousen(KCopy).Rot
                        End If
                    Next
                Next
            End If
        Next

        ' Trims the spare slots. With no stored records, one element remains at index 0.
        ReDim Preserve staxStruct(staxCnt)

        ' The trimmed table, with its empty index 0, is passed to the log before it is written.
        ConvCommon.ConvLog.AddSecLog(staxStruct)

        ' The gauge ends at 100 under GaugeTitle(9), then shows 100 again with the caption for the
        ' write step.
        BasicTool.GaugeProgress.GaugePercent(100, GaugeTitle(9))
        BasicTool.GaugeProgress.GaugePercent(100, DefAddProgressBarCaption & p_Val2MOJI)

        Dim dbSTA As DB
        ' The DB object is opened on the job file with an empty second argument. It is used only
        ' for this write and for its error message.
        dbSTA = New DB(BasicTool.JobFile, "")

        Dim WriteResult As Integer = 0
        ' The whole table is written in one call, including index 0.
        WriteResult = dbSTA.WriteFFFSTA(staxStruct, False)
        ' A nonzero result is an error code. Its message is added to ConvCommon.ConvLog.ErrorList, and the xk calls
        ' below run only after a successful write of at least one record.
        If WriteResult Then
            ConvCommon.ConvLog.ErrorList.Add(dbSTA.GetErrorMsg(WriteResult))
        Else
            ' The menu entries 1311 and 1310 are switched on only when at least one record was
            ' stored.
            If staxCnt > 0 Then
                AddMENUONOFF(1311, 1)
                AddMENUONOFF(1310, 1)
            End If
        End If

    End Sub

End Module
