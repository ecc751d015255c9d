' Builds pile and footing layout data for one foundation section of the loaded STB model. The
' large xk overload collects the isolated footings of the section and the piles under the first of
' them, and it takes the pile diameters and length from the matching RC pile section. It measures
' the footing outline, the pile spacing and the shortest pile-to-edge distance, and it turns the
' layout into a pattern code and an angle. When no isolated footing matches, it lists the
' section's strip footings instead. The smaller overload reads entry 1 of such a footings array to
' get a base level and a grid Z index, so that array must be filled first.
Option Strict Off
Option Explicit On

Imports SBIMtool.FileFormat
Imports SCLib4
Imports System.Math

Partial Public Module FromSTB14

    Private Sub xk(source() As FFFSTAxStructure, ByRef target() As FFFSTAxStructure)

    End Sub

    ''' <summary>杭天端からの基礎天端高さ</summary>
    Private Sub xk(footCount As Integer, footings() As ConvData.GirPosInfo, ByRef zIndex As Integer, ByRef topLevel As Double)
        Dim i, io, jo, ko, SttID As Integer
        ' These defaults are returned on every early exit: Z index 1 and level -2000. They also
        ' remain when the footing's node has no table entry.
        zIndex = 1
        topLevel = -2000
        io = 1
        jo = 1
        ko = 1
        If StbDocument.StbModel.StbMembers.StbFootings Is Nothing And StbDocument.StbModel.StbMembers.StbStrip_Footings Is Nothing Then Exit Sub
        If footCount <= 0 Then Exit Sub
        For i = 0 To footCount     'もし複数の位置にあるときは，一番小さい(深い)ものを設定する
            ' DefST 6 marks a strip footing, so its start node is used. Any other value is read
            ' from the isolated footings list through the stored STB index.
            If footings(1).DefST <> 6 Then
                SttID = StbDocument.StbModel.StbMembers.StbFootings(footings(1).STBHaichiInd).idNode
            Else
                SttID = StbDocument.StbModel.StbMembers.StbStrip_Footings(footings(1).STBHaichiInd).idNode_start
            End If

            Dim arrNodeInd As Integer = NodeIndexById(SttID)

            ' -1 in NodeIndexById means the STB node has no table node, so the footing is skipped.
            If arrNodeInd <> -1 Then
                Dim NodeZ As Double = StbDocument.StbModel.StbNodes(arrNodeInd).z
                ' The grid positions from NodeAxes become the indices of the ab.b.node entry used
                ' below.
                io = NodeAxes.Xpos(arrNodeInd)    '通り芯番号に
                jo = NodeAxes.Ypos(arrNodeInd)
                zIndex = NodeAxes.Zpos(arrNodeInd)
                ' With Kisokai_Flag 1 the Z index is pinned to 1, whatever level the node itself
                ' sits on.
                If ConvData.ConvSettings.Kisokai_Flag = 1 Then zIndex = 1
                If footings(1).DefST <> 6 Then
                    topLevel = StbDocument.StbModel.StbMembers.StbFootings(footings(1).STBHaichiInd).level_bottom
                Else
                    topLevel = StbDocument.StbModel.StbMembers.StbStrip_Footings(footings(1).STBHaichiInd).level
                End If
                ' Example: node z 0, level_bottom -1500 and a grid entry z of -1000 give Dz = 0 -
                ' 1500 + 1000 = -500.
                Dim Dz As Double = NodeZ + topLevel - ab.b.node(io, jo, zIndex).z

                ' Only with Kisokai_Flag 1 does topLevel become the relative Dz, and a Dz of
                ' exactly 0 returns 0 at once. Otherwise the raw footing level is returned.
                If ConvData.ConvSettings.Kisokai_Flag = 1 Then
                    If ko = 1 Then topLevel = Dz
                    If Dz = 0 Then topLevel = 0 : Exit Sub
                    If Dz < topLevel Then topLevel = Dz
                End If

            End If
        Next i
    End Sub


    ''' <summary>
    ''' secIndex is 1-based into StbSecFoundations_RC. faceA and faceB are read at indices 1 to 4,
    ''' one per footing face. Every ByRef output except pileTopGap and message is reset at the
    ''' start, so a section with no footing returns zeros.
    ''' </summary>
    Private Sub xk(secIndex As Integer, widthX As Double, widthY As Double, faceA() As Double, faceB() As Double, kind As Integer, ByRef pilePattern As Integer, ByRef pileDiaTop As Double, ByRef pileDiaAxial As Double, ByRef pileDiaFoot As Double, ByRef pileSpacing As Double, ByRef edgeDist As Double, ByRef pileLength As Double, ByRef pileCount As Integer, ByRef shapeKind As Integer, ByRef angle As Integer, ByRef footCount As Integer, ByRef footings() As ConvData.GirPosInfo, ByRef isStrip As Boolean, ByRef pileTopGap As Double, ByRef message As String)
        Dim dimY As Integer  '杭のある面の数
        Dim ei As Integer = -1  'Sec index for tatekizami
        Dim uflag(4) As Integer  'i面に杭があるか
        Dim errmes As String = ""
        Dim ori(0) As Integer
        Dim KuiX(0) As Double
        Dim KuiY(0) As Double
        Dim bolnei As Boolean = False
        Dim bolnei2 As Boolean = False
        ' Slot 0 stays an empty placeholder and matches are stored from index 1, so footCount
        ' always equals the array's upper bound.
        ReDim footings(0)
        footings(0) = New ConvData.GirPosInfo
        footCount = 0
        pilePattern = 0
        isStrip = False
        pileDiaTop = 0
        pileDiaAxial = 0
        pileDiaFoot = 0
        pileSpacing = 0
        edgeDist = 0
        pileLength = 0
        shapeKind = 0
        pileCount = 0
        angle = 0
        dimY = 0
        Dim arrKbnSecID As Integer
        ' A face counts as carrying piles when either of its two values is nonzero. uflag(0) is
        ' never set.
        For i As Integer = 1 To 4
            If faceA(i) <> 0 Or faceB(i) <> 0 Then
                uflag(i) = 1
                dimY = dimY + 1
            Else
                uflag(i) = 0
            End If
        Next
        ' errmes receives one of the ab.di values as a tag for the face or adjacent face pair
        ' holding piles, and kind 5 later uses it to choose the angle. Opposite pairs (1 and 3, 2
        ' and 4), three faces or four faces leave it empty.
        If dimY = 1 Then
            If uflag(1) = 1 Then
                errmes = ab.di.atl
            ElseIf uflag(2) = 1 Then
                errmes = ab.di.atm
            ElseIf uflag(3) = 1 Then
                errmes = ab.di.atn
            ElseIf uflag(4) = 1 Then
                errmes = ab.di.ato
            End If
        ElseIf dimY = 2 Then
            If uflag(1) = 1 And uflag(2) = 1 Then
                errmes = ab.di.amc
            ElseIf uflag(2) = 1 And uflag(3) = 1 Then
                errmes = ab.di.asr
            ElseIf uflag(3) = 1 And uflag(4) = 1 Then
                errmes = ab.di.amh
            ElseIf uflag(4) = 1 And uflag(1) = 1 Then
                errmes = ab.di.τ
            End If
        End If
        ' The section id is what ties footings and piles to this call; every later match compares
        ' id_section with it.
        arrKbnSecID = StbDocument.StbModel.StbSections.StbSecFoundations_RC(secIndex - 1).id
        Dim boltaC As Boolean = False
        Dim OffsetX(0) As Double
        Dim OffsetY(0) As Double
        ' OffsetX and OffsetY are indexed by the footing's STB index and start as the stored
        ' footing offsets. They have one spare slot at the end.
        If StbDocument.StbModel.StbMembers.StbFootings IsNot Nothing Then
            ReDim OffsetX(StbDocument.StbModel.StbMembers.StbFootings.Count)
            ReDim OffsetY(StbDocument.StbModel.StbMembers.StbFootings.Count)
            For p As Integer = 1 To StbDocument.StbModel.StbMembers.StbFootings.Count
                OffsetX(p - 1) = StbDocument.StbModel.StbMembers.StbFootings(p - 1).offset_X
                OffsetY(p - 1) = StbDocument.StbModel.StbMembers.StbFootings(p - 1).offset_Y
            Next
        End If

        ' Each footing of the section gets its centre moved to the mean of its pile positions.
        ' Example: pile offsets -500 and +700 average to +100, so a stored offset_X of 0 is
        ' replaced by 100.
        If ab.b.zq = True Then
            If kind = 32 Or kind = 33 Then
                '天端基準の時、基礎の柱心を杭芯からずれないように、オフセット補正を行う
                If StbDocument.StbModel.StbMembers.StbFootings IsNot Nothing And StbDocument.StbModel.StbMembers.StbPiles IsNot Nothing Then
                    For t As Integer = 1 To StbDocument.StbModel.StbMembers.StbFootings.Count
                        If StbDocument.StbModel.StbMembers.StbFootings(t - 1).id_section = arrKbnSecID Then
                            For u As Integer = 1 To StbDocument.StbModel.StbNodes.Count
                                If StbDocument.StbModel.StbNodes(u - 1).id = StbDocument.StbModel.StbMembers.StbFootings(t - 1).idNode Then
                                    Dim sumXr As Double = 0
                                    Dim sumYr As Double = 0
                                    Dim nR As Integer = 0
                                    For p As Integer = 1 To StbDocument.StbModel.StbMembers.StbPiles.Count
                                        If StbDocument.StbModel.StbMembers.StbFootings(t - 1).idNode = StbDocument.StbModel.StbMembers.StbPiles(p - 1).idNode Then
                                            nR = nR + 1
                                            sumXr = sumXr + StbDocument.StbModel.StbNodes(u - 1).x + StbDocument.StbModel.StbMembers.StbPiles(p - 1).offset_X
                                            sumYr = sumYr + StbDocument.StbModel.StbNodes(u - 1).y + StbDocument.StbModel.StbMembers.StbPiles(p - 1).offset_Y
                                        End If
                                    Next
                                    If nR > 0 Then
                                        Dim dRX As Double = sumXr / nR - StbDocument.StbModel.StbNodes(u - 1).x   '基礎と杭心補正分
                                        Dim dRY As Double = sumYr / nR - StbDocument.StbModel.StbNodes(u - 1).y
                                        ' A correction is applied only when it differs from the
                                        ' stored offset by at least 1, so rounding noise keeps the
                                        ' original value.
                                        If Abs(StbDocument.StbModel.StbMembers.StbFootings(t - 1).offset_X - dRX) >= 1 Then
                                            OffsetX(t - 1) = dRX
                                        End If
                                        If Abs(StbDocument.StbModel.StbMembers.StbFootings(t - 1).offset_Y - dRY) >= 1 Then
                                            OffsetY(t - 1) = dRY
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    Next  '基礎のループ終了
                End If
            End If
        End If

        If StbDocument.StbModel.StbMembers.StbFootings IsNot Nothing Then
            For u As Integer = 1 To StbDocument.StbModel.StbMembers.StbFootings.Count
                ' Every footing of the section is recorded, and DefST 0 marks it as isolated.
                If StbDocument.StbModel.StbMembers.StbFootings(u - 1).id_section = arrKbnSecID Then
                    footCount = footCount + 1       '同一区分ID内の基礎数 index用に使う
                    ReDim Preserve footings(footCount)
                    footings(footCount) = New ConvData.GirPosInfo

                    footings(footCount).STBHaichiInd = u - 1  '基礎のSTB上のindex
                    footings(footCount).STBSectionID = arrKbnSecID '対応する区分ID
                    '基礎とSW（杭）データ編集を行う

                    footings(footCount).DefST = 0  '0:TATE 1:NAME 2:MOJI 3:LINE 4:SOLID 10:KIJYUN
                    ' boltaC limits pile collection to the first matching footing. The later
                    ' footings of the same section share that pile layout.
                    If boltaC = False Then
                        pilePattern = 0  'その基礎の杭数
                        If StbDocument.StbModel.StbMembers.StbPiles IsNot Nothing Then
                            For t As Integer = 1 To StbDocument.StbModel.StbMembers.StbPiles.Count
                                If StbDocument.StbModel.StbMembers.StbFootings(u - 1).idNode = StbDocument.StbModel.StbMembers.StbPiles(t - 1).idNode Then
                                    Dim pilenodeID As Integer = StbDocument.StbModel.StbMembers.StbPiles(t - 1).idNode
                                    ' A pile counts only if its node exists in StbNodes. Its
                                    ' position is stored in absolute coordinates, node plus pile
                                    ' offset, and its STB index goes in ori.
                                    For q As Integer = 1 To StbDocument.StbModel.StbNodes.Count
                                        If StbDocument.StbModel.StbNodes(q - 1).id = pilenodeID Then
                                            pilePattern = pilePattern + 1
                                            ' The arrays grow with ten slots of slack to avoid
                                            ' resizing on each pile. They are trimmed afterwards.
                                            If UBound(ori) < pilePattern Then
                                                ReDim Preserve ori(pilePattern + 10)
                                                ReDim Preserve KuiX(pilePattern + 10)
                                                ReDim Preserve KuiY(pilePattern + 10)
                                            End If
                                            ori(pilePattern) = t - 1
                                            KuiX(pilePattern) = StbDocument.StbModel.StbNodes(q - 1).x + StbDocument.StbModel.StbMembers.StbPiles(t - 1).offset_X
                                            KuiY(pilePattern) = StbDocument.StbModel.StbNodes(q - 1).y + StbDocument.StbModel.StbMembers.StbPiles(t - 1).offset_Y

                                            Exit For
                                        End If
                                    Next
                                End If
                            Next
                            ' After trimming, UBound of KuiX equals the pile count, and the
                            ' collinearity loops below depend on that.
                            ReDim Preserve ori(pilePattern)
                            ReDim Preserve KuiX(pilePattern)
                            ReDim Preserve KuiY(pilePattern)
                            boltaC = True
                        End If
                    End If
                End If
            Next

            Dim tatemao As Integer = 0
            If pilePattern > 0 Then
                ' pileTopGap is the pile top level minus the footing bottom. Example: bottom -1500
                ' and top -1450 give 50. Piles with differing tops, or a gap of 0, force 100.
                Dim z1 As Double = StbDocument.StbModel.StbMembers.StbFootings(footings(1).STBHaichiInd).level_bottom
                Dim z2 As Double = StbDocument.StbModel.StbMembers.StbPiles(ori(1)).level_top
                pileTopGap = z2 - z1
                For i = 1 To pilePattern
                    If z2 <> StbDocument.StbModel.StbMembers.StbPiles(ori(i)).level_top Then
                        pileTopGap = 100
                        Exit For
                    End If
                Next
                If pileTopGap = 0 Then pileTopGap = 100


                ' The first RC pile section in list order that matches any collected pile sets ei
                ' and pileLength, and the GoTo leaves both loops at once.
                If StbDocument.StbModel.StbSections.StbSecPiles_RC IsNot Nothing Then
                    For r As Integer = 1 To StbDocument.StbModel.StbSections.StbSecPiles_RC.Count
                        For i = 1 To pilePattern
                            If StbDocument.StbModel.StbMembers.StbPiles(ori(i)).id_section = StbDocument.StbModel.StbSections.StbSecPiles_RC(r - 1).id Then
                                tatemao = 1
                                ei = r - 1
                                pileLength = StbDocument.StbModel.StbMembers.StbPiles(ori(i)).length_all
                                GoTo label0
                            End If
                        Next
                    Next
                End If
label0:
                ' shapeKind stays 0 without a matching section. It becomes 1 for a straight pile
                ' and 2 for any extended top or foot form.
                shapeKind = 0 ' Centox_ex, Centoy_ex
                If ei >= 0 Then
                    If tatemao = 1 Then  'tatemaのとき
                        shapeKind = 1
                        If StbDocument.StbModel.StbSections.StbSecPiles_RC(ei).StbSecFigure.StbSecStraight IsNot Nothing Then
                            pileDiaTop = StbDocument.StbModel.StbSections.StbSecPiles_RC(ei).StbSecFigure.StbSecStraight.D
                            pileDiaAxial = pileDiaTop
                            pileDiaFoot = pileDiaTop
                        ElseIf StbDocument.StbModel.StbSections.StbSecPiles_RC(ei).StbSecFigure.StbSecExtended_Foot IsNot Nothing Then
                            pileDiaTop = StbDocument.StbModel.StbSections.StbSecPiles_RC(ei).StbSecFigure.StbSecExtended_Foot.D_axial
                            pileDiaAxial = pileDiaTop
                            pileDiaFoot = StbDocument.StbModel.StbSections.StbSecPiles_RC(ei).StbSecFigure.StbSecExtended_Foot.D_extended_foot
                            shapeKind = 2
                        ElseIf StbDocument.StbModel.StbSections.StbSecPiles_RC(ei).StbSecFigure.StbSecExtended_Top IsNot Nothing Then
                            pileDiaTop = StbDocument.StbModel.StbSections.StbSecPiles_RC(ei).StbSecFigure.StbSecExtended_Top.D_extended_top
                            pileDiaAxial = StbDocument.StbModel.StbSections.StbSecPiles_RC(ei).StbSecFigure.StbSecExtended_Top.D_axial
                            pileDiaFoot = StbDocument.StbModel.StbSections.StbSecPiles_RC(ei).StbSecFigure.StbSecExtended_Top.D_axial
                            shapeKind = 2
                        ElseIf StbDocument.StbModel.StbSections.StbSecPiles_RC(ei).StbSecFigure.StbSecExtended_Top_Foot IsNot Nothing Then
                            pileDiaTop = StbDocument.StbModel.StbSections.StbSecPiles_RC(ei).StbSecFigure.StbSecExtended_Top_Foot.D_extended_top
                            pileDiaAxial = StbDocument.StbModel.StbSections.StbSecPiles_RC(ei).StbSecFigure.StbSecExtended_Top_Foot.D_axial
                            pileDiaFoot = StbDocument.StbModel.StbSections.StbSecPiles_RC(ei).StbSecFigure.StbSecExtended_Top_Foot.D_extended_foot
                            shapeKind = 2
                            ' When ab.b.zq is True and an extended top-and-foot section gives no
                            ' top diameter, the axial diameter is used instead and message is set.
                            If ab.b.zq = True And pileDiaTop = 0 And pileDiaAxial > 0 Then
                                message = ab.di.bdn
                                pileDiaTop = pileDiaAxial
                            End If
                        End If
                    End If

                    ' The footing outline is a rectangle of widthX by widthY around the node plus
                    ' the corrected offset. Corners run 1 to 4 starting at minus X and minus Y.
                    Dim ftID As Integer = StbDocument.StbModel.StbMembers.StbFootings(footings(1).STBHaichiInd).idNode
                    Dim X(0 To 4) As Double
                    Dim Y(0 To 4) As Double
                    For i = 1 To StbDocument.StbModel.StbNodes.Count
                        If StbDocument.StbModel.StbNodes(i - 1).id = ftID Then
                            Dim Kx, Ky, Kr As Double
                            Kx = StbDocument.StbModel.StbNodes(i - 1).x + OffsetX(footings(1).STBHaichiInd)
                            Ky = StbDocument.StbModel.StbNodes(i - 1).y + OffsetY(footings(1).STBHaichiInd)
                            Kr = StbDocument.StbModel.StbMembers.StbFootings(footings(1).STBHaichiInd).rotate
                            X(1) = Kx - widthX / 2
                            Y(1) = Ky - widthY / 2
                            X(2) = Kx + widthX / 2
                            Y(2) = Ky - widthY / 2
                            X(3) = Kx + widthX / 2
                            Y(3) = Ky + widthY / 2
                            X(4) = Kx - widthX / 2
                            Y(4) = Ky + widthY / 2
                            ' A single pile with kind 3 uses a smaller rectangle. Example: widthX
                            ' 1200 puts corners at ±400 instead of ±600.
                            If pilePattern = 1 And kind = 3 Then
                                X(1) = Kx - widthX / 3
                                Y(1) = Ky - widthY / 3
                                X(2) = Kx + widthX / 3
                                Y(2) = Ky - widthY / 3
                                X(3) = Kx + widthX / 3
                                Y(3) = Ky + widthY / 3
                                X(4) = Kx - widthX / 3
                                Y(4) = Ky + widthY / 3
                            End If
                            ' With a single pile the footing rotation is ignored. Otherwise each
                            ' corner is passed to CoordTool.Rotate with the centre and the
                            ' footing's rotate value.
                            If pilePattern = 1 Then Kr = 0
                            For iv = 1 To 4
                                CoordTool.Rotate(Kx, Ky, Kr, X(iv), Y(iv))
                            Next
                            Exit For
                        End If
                    Next
                    ' 99999 marks that no distance has been stored yet. Each pile is measured
                    ' against the four edge lines, with edge 4 wrapping back to corner 1.
                    edgeDist = 99999
                    Dim Zure As Double = 0
                    For u = 1 To pilePattern
                        For iy = 1 To 4   '杭芯は各間の直線上
                            Dim NextiY As Integer = iy + 1
                            If NextiY > 4 Then NextiY = 1
                            '再表芯から杭までの最小到達距離
                            Dim L2 As Double
                            L2 = Abs(CoordTool.LinePointDist(X(iy), Y(iy), X(NextiY), Y(NextiY), KuiX(u), KuiY(u)))
                            ' The first distance measured is always taken. After that, a distance
                            ' replaces edgeDist only when it is smaller and also exceeds half the
                            ' top diameter. Example: with D 600 and edgeDist 400, a distance of
                            ' 350 is taken but 250 is not.
                            If (edgeDist <> 99999 And pileDiaTop > 0 And pileDiaTop / 2 < L2 Or edgeDist = 99999) AndAlso (edgeDist <> 99999 And pileDiaTop > 0 And pileDiaTop / 2 + Zure < L2 Or pileDiaTop = 0 Or edgeDist = 99999) AndAlso edgeDist > L2 Then
                                edgeDist = L2
                            End If
                        Next
                    Next

                    '最小到達距離を切り上げ
                    Select Case pilePattern
                        Case 2
                        Case Else
                            ' For every count except 2, the distance is raised to at least 1.25
                            ' times the top diameter and then rounded to a multiple of 5. Example:
                            ' D 600 gives 750. A value of 612.3 gives Int(617.2/5)*5 = 615, and
                            ' 610 stays 610.
                            If edgeDist < 1.25 * pileDiaTop Then edgeDist = 1.25 * pileDiaTop
                            edgeDist = Int((edgeDist + 4.9) / 5) * 5
                    End Select

                    Select Case pilePattern
                        Case 1
                            pileSpacing = 0.0
                        Case 2
                            ' Two piles use their direct distance.
                            pileSpacing = CoordTool.PointPointDist(KuiX(1), KuiY(1), KuiX(2), KuiY(2))
                        ' The listed counts take the shortest gap between consecutive piles in
                        ' collection order, with the last pile wrapping to the first.
                        Case 3, 4, 5, 6, 7, 9, 10, 11, 12
                            pileSpacing = 99999
                            For iw = 1 To pilePattern
                                Dim NextiW As Integer = iw + 1
                                If NextiW > pilePattern Then NextiW = 1
                                Dim LL As Double = CoordTool.PointPointDist(KuiX(iw), KuiY(iw), KuiX(NextiW), KuiY(NextiW))
                                If pileSpacing > LL Then pileSpacing = LL
                            Next
                            ' For kind 1, each ordered pair of piles is tested, counting how many
                            ' other piles lie within 1 of the line through them. A flag of 3 means
                            ' exactly one more pile is on that line, which with three piles means
                            ' all lie in a row. That sets bolnei and later keeps code 30 instead
                            ' of 34.
                            If kind = 1 Then
                                Dim flag = 0
                                For iw = 1 To UBound(KuiX)
                                    For jw = 1 To UBound(KuiX)
                                        If iw <> jw Then
                                            flag = 2
                                            For kw = 1 To UBound(KuiX)
                                                If iw <> kw And jw <> kw Then
                                                    If Abs(CoordTool.LinePointDist(KuiX(iw), KuiY(iw), KuiX(jw), KuiY(jw), KuiX(kw), KuiY(kw))) < 1 Then flag = flag + 1
                                                End If
                                            Next
                                            If flag = 3 Then bolnei = True : GoTo label100
                                        End If
                                    Next
                                Next
                            End If
                        ' With eight piles, a flag of 4 means exactly two other piles are on one
                        ' pair's line. That sets bolnei2, which selects code 80 over 81.
                        Case 8
                            pileSpacing = 99999
                            For iy = 1 To pilePattern
                                Dim NextiY As Integer = iy + 1
                                If NextiY > pilePattern Then NextiY = 1
                                Dim L1 = CoordTool.PointPointDist(KuiX(iy), KuiY(iy), KuiX(NextiY), KuiY(NextiY))
                                If pileSpacing > L1 Then pileSpacing = L1 '外周の長さ
                            Next
                            Dim flag = 0
                            For iy = 1 To UBound(KuiX)
                                For jy = 1 To UBound(KuiX)
                                    If iy <> jy Then
                                        flag = 2
                                        For ky = 1 To UBound(KuiX)
                                            If iy <> ky And jy <> ky Then
                                                If Abs(CoordTool.LinePointDist(KuiX(iy), KuiY(iy), KuiX(jy), KuiY(jy), KuiX(ky), KuiY(ky))) < 1 Then flag = flag + 1
                                            End If
                                        Next
                                        If flag = 4 Then bolnei2 = True : GoTo label100
                                    End If
                                Next
                            Next
                    End Select
label100:
                    '杭間隔の最小値を切り上げ
                    If kind <> 4 Or ab.b.zq = False Then
                        pileSpacing = Int((pileSpacing + 4.9) / 5) * 5
                    End If
                End If
            End If  '基礎の終了
            ' pileCount keeps the raw pile number, and from here on pilePattern is reused for the
            ' layout code.
            pileCount = pilePattern
            If pilePattern <> 0 Then
                Select Case kind
                    ' Kinds 1 and 2 map the count to count×10. The exceptions are 34 for three
                    ' piles not in a row under kind 1, 80 or 81 for eight piles, and 120 for
                    ' twelve or more.
                    Case 1, 2
                        Select Case pileCount
                            Case 1
                                pilePattern = 10
                            Case 2
                                pilePattern = 20
                            Case 3
                                pilePattern = 30
                                If kind = 1 And bolnei = False Then pilePattern = pilePattern + 4
                            Case 4
                                pilePattern = 40
                            Case 5
                                pilePattern = 50
                            Case 6
                                pilePattern = 60
                            Case 7
                                pilePattern = 70
                            Case 8
                                If bolnei2 = True Then
                                    pilePattern = 80
                                Else
                                    pilePattern = 81
                                End If
                            Case 9
                                pilePattern = 90
                            Case 10
                                pilePattern = 100
                            Case 11
                                pilePattern = 110
                            Case Else
                                pilePattern = 120
                        End Select
                    ' Kind 3 adds 1 to the code for one to four piles. For larger counts
                    ' pilePattern still holds the raw count, so the code is count×10.
                    Case 3
                        Select Case pileCount
                            Case 1
                                pilePattern = 11
                            Case 2
                                pilePattern = 21
                            Case 3
                                pilePattern = 31
                            Case 4
                                pilePattern = 41
                            Case Else
                                pilePattern = pilePattern * 10
                        End Select
                    ' Kind 4 always gets code 31, whatever the pile count.
                    Case 4
                        pilePattern = 31

                    ' Kind 5 picks codes from the number of faces with piles and turns the errmes
                    ' tag into an angle. A single pile on face 2 gives 0, face 3 gives 90, face 4
                    ' gives 180 and face 1 gives 270.
                    Case 5
                        Select Case pileCount
                            Case 1
                                pilePattern = 10
                                If dimY = 1 Then pilePattern = 12
                                If errmes = ab.di.atm Then
                                    angle = 0
                                ElseIf errmes = ab.di.atn Then
                                    angle = 90
                                ElseIf errmes = ab.di.ato Then
                                    angle = 180
                                ElseIf errmes = ab.di.atl Then
                                    angle = 270
                                End If
                            Case 2
                                pilePattern = 20
                                If dimY = 1 Then pilePattern = 21
                                If errmes = ab.di.atm Then
                                    angle = 0
                                ElseIf errmes = ab.di.atn Then
                                    angle = 90
                                ElseIf errmes = ab.di.ato Then
                                    angle = 180
                                ElseIf errmes = ab.di.atl Then
                                    angle = 270
                                End If
                            ' Three piles use code 33 for two faces and 32 for one face. Adjacent
                            ' pairs 3-4, 4-1, 1-2 and 2-3 give 0, 90, 180 and 270.
                            Case 3
                                pilePattern = 30
                                If dimY = 2 Then
                                    pilePattern = 33
                                ElseIf dimY = 1 Then
                                    pilePattern = 32
                                End If
                                Select Case errmes
                                    Case ab.di.atm, ab.di.amh
                                        angle = 0
                                    Case ab.di.atn, ab.di.τ
                                        angle = 90
                                    Case ab.di.ato, ab.di.amc
                                        angle = 180
                                    Case ab.di.atl, ab.di.asr
                                        angle = 270
                                End Select
                            ' For four piles the adjacent-pair mapping is shifted: pairs 1-2, 2-3,
                            ' 3-4 and 4-1 give 0, 90, 180 and 270.
                            Case 4
                                pilePattern = 40
                                If dimY = 2 Then
                                    pilePattern = 41
                                End If
                                If errmes = ab.di.amc Then
                                    angle = 0
                                ElseIf errmes = ab.di.asr Then
                                    angle = 90
                                ElseIf errmes = ab.di.amh Then
                                    angle = 180
                                ElseIf errmes = ab.di.τ Then
                                    angle = 270
                                End If
                            Case 5
                                pilePattern = 50
                            Case 6
                                pilePattern = 60
                            Case 7
                                pilePattern = 70
                                If dimY = 4 Then
                                    pilePattern = 71
                                End If
                            Case 8
                                If bolnei2 = True Then
                                    pilePattern = 80
                                Else
                                    pilePattern = 81
                                End If
                            Case 9
                                pilePattern = 90
                            Case 10
                                pilePattern = 100
                                If dimY = 4 Then
                                    pilePattern = 101
                                End If
                            Case 11
                                pilePattern = 110
                            Case Else
                                pilePattern = 120
                        End Select
                    Case 6
                        pilePattern = 0
                    ' Kinds above 30 pass through as the code itself. Other unlisted kinds leave
                    ' the raw pile count as the pattern.
                    Case Else
                        If kind > 30 Then
                            pilePattern = kind
                        End If
                End Select
            End If
            ' Once any isolated footing matched, strip footings are not scanned.
            If footCount > 0 Then
                Exit Sub
            End If
        End If

        '-------------------------------------
        If StbDocument.StbModel.StbMembers.StbStrip_Footings IsNot Nothing Then
            ' Strip footings of the section are appended with DefST 6 and isStrip is set. No pile,
            ' spacing or pattern data is derived for them.
            For u As Integer = 1 To StbDocument.StbModel.StbMembers.StbStrip_Footings.Count
                If StbDocument.StbModel.StbMembers.StbStrip_Footings(u - 1).id_section = arrKbnSecID Then
                    isStrip = True

                    footCount = footCount + 1       '同一区分ID内の基礎数
                    ReDim Preserve footings(footCount)
                    footings(footCount) = New ConvData.GirPosInfo

                    footings(footCount).STBHaichiInd = u - 1  '基礎のSTB上のindex
                    footings(footCount).STBSectionID = arrKbnSecID '対応する区分ID
                    '基礎とSW（杭）データ編集を行う

                    footings(footCount).DefST = 6  '0:TATE 1:NAME 2:MOJI 3:LINE 4:SOLID 10:KIJYUN
                End If
            Next
        End If
    End Sub
End Module
