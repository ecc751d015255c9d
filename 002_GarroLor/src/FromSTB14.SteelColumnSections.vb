' Builds one steel column or post section from an STB section record, merges it into the shared
' sections list, and links the section's members and base product to it. First the members that
' use the section are gathered. If none are found, the floor range comes from the section's own
' floor attribute. Then the bottom and top X/Y shapes are filled from each steel part, and the
' list is scanned floor by floor for an identical entry, with a letter suffix added to the symbol
' on a conflict. Results go to sections, products (1-based, grown in steps of ten) and
' ConvData.gGirPos, and sectionCount and productCount are updated in place.
Imports SCL

Partial Public Module FromSTB14

    ''' <summary>
    ''' sections and products are 1-based arrays owned by the caller; sectionCount and productCount
    ''' give their used length and are raised here when an entry is appended. secIndex is 1-based
    ''' into StbSecColumns_S, so every access subtracts 1. memberKind 0 gathers columns and any
    ''' other value gathers posts.
    ''' </summary>
    Private Sub xl(ByRef sections() As FileFormat.CCCSTAxStructure, ByRef sectionCount As Integer, ByRef products() As FileFormat.CBPSTAxStructure, ByRef productCount As Integer, ByVal structType As Integer, ByVal secIndex As Integer, ByVal memberKind As Integer)
        Dim bottomStory As Integer
        Dim topStory As Integer
        Dim memberCount As Integer
        Dim bottomFloor As Integer
        Dim topFloor As Integer
        Dim matched As Boolean
        Dim oldPlacementInd As Integer
        Dim jointNo As Integer
        Dim memberTotal As Integer
        Dim placements As ConvData.GirPosInfo()
        Dim baseFugo As String
        Dim floorLabel As String
        Dim product As FileFormat.CBPSTAxStructure

        ' jointNo stays 0 unless CollectColumnsOfSection sets it, so the joint lookup further down
        ' runs for columns only.
        jointNo = 0
        ' Slot 0 of placements is created here; only entries 1 to memberCount are read after the
        ' collection call.
        ReDim placements(0)
        placements(0) = New ConvData.GirPosInfo()
        ' section is a working copy that is compared against existing entries and copied into
        ' sections only when no identical one is found.
        Dim section As New FileFormat.CCCSTAxStructure
        section.ST = structType

        ' Both branches fill the story range, the member count and the placements for members that
        ' reference this section's id.
        If memberKind = 0 Then
            Dim sectionId As Integer = StbDocument.StbModel.StbSections.StbSecColumns_S(secIndex - 1).id
            Dim extraFlag As Boolean = False
            CollectColumnsOfSection(sectionId, bottomStory, topStory, memberCount, placements, extraFlag, jointNo, 0)
        Else
            CollectPostsOfSection(StbDocument.StbModel.StbSections.StbSecColumns_S(secIndex - 1).id, bottomStory, topStory, memberCount, placements)
        End If

        ' With no members, the story range comes from the section's floor attribute instead. A
        ' column section continues only when kind_column equals ab.di.axx or is empty, and
        ' otherwise the Sub returns. A post section continues only when kind_column equals
        ' ab.di.axy, and otherwise jumps to L640 and skips every later step.
        If memberCount <= 0 Then
            If memberKind = 0 Then
                If Not (StbDocument.StbModel.StbSections.StbSecColumns_S(secIndex - 1).kind_column = ab.di.axx Or StbDocument.StbModel.StbSections.StbSecColumns_S(secIndex - 1).kind_column = "") Then Exit Sub
            Else
                If Not StbDocument.StbModel.StbSections.StbSecColumns_S(secIndex - 1).kind_column = ab.di.axy Then GoTo L640
            End If
            ' An empty floor covers stories 1 to JobData.Nspz, with the bottom raised by one when
            ' Kisokai_Flag is 1.
            If StbDocument.StbModel.StbSections.StbSecColumns_S(secIndex - 1).floor = "" Then
                bottomStory = 1
                topStory = JobData.Nspz
                If ConvData.ConvSettings.Kisokai_Flag = 1 Then bottomStory = bottomStory + 1
            Else
                ' A story matches when Val(floor) equals its 1-based position or its name equals
                ' floor exactly. Example: floor "3" matches i = 2, giving stories 3 to 4, or 4 to
                ' 5 with Kisokai_Flag = 1. If nothing matches, both stories stay at their default
                ' of 0.
                For i = 0 To StbDocument.StbModel.StbStories.StbStory.Count - 1
                    If Val(StbDocument.StbModel.StbSections.StbSecColumns_S(secIndex - 1).floor) = i + 1 Or StbDocument.StbModel.StbStories.StbStory(i).name = StbDocument.StbModel.StbSections.StbSecColumns_S(secIndex - 1).floor Then
                        bottomStory = i + 1
                        topStory = bottomStory + 1
                        If ConvData.ConvSettings.Kisokai_Flag = 1 Then
                            bottomStory = bottomStory + 1
                            topStory = topStory + 1
                        End If
                        Exit For
                    End If
                Next
            End If
        End If

        Trim(StbDocument.StbModel.StbSections.StbSecColumns_S(secIndex - 1).floor)

        ' Every later step uses the bottomFloor and topFloor that hantei derives from the story
        ' range; the story numbers are not used again.
        hantei(ab.di.anr, bottomStory, topStory, bottomFloor, topFloor)
        section.Bkai = bottomFloor
        section.Tkai = topFloor
        section.Fugo = StbDocument.StbModel.StbSections.StbSecColumns_S(secIndex - 1).name
        ' The symbol is passed with bottomFloor, so the result can depend on the floor.
        section.Fugo = chizu4(StbDocument.StbModel.StbSections.StbSecColumns_S(secIndex - 1).name, bottomFloor)

        ' direction picks the X or Y shape slots for every part except the ab.di.aih pattern,
        ' which always writes the X slots.
        Dim isXDirection As Boolean = StbDocument.StbModel.StbSections.StbSecColumns_S(secIndex - 1).direction
        For partIndex = 0 To StbDocument.StbModel.StbSections.StbSecColumns_S(secIndex - 1).StbSecSteelColumn.Count - 1
            Dim position As String = StbDocument.StbModel.StbSections.StbSecColumns_S(secIndex - 1).StbSecSteelColumn(partIndex).pos
            Dim partKind As Integer = 0
            Dim pattern As String = ""
            ' partKind 1 writes the bottom slots, 2 the top slots and 3 both. Parts at ab.di.aoi
            ' are skipped. Any unlisted position counts as kind 3 and sets TypeS to ab.di.apj. A
            ' later part overwrites slots an earlier part filled.
            If position = ab.di.asy Then
                section.TypeS = ab.di.σ
                partKind = 1
            ElseIf position = ab.di.aoc Then
                section.TypeS = ab.di.σ
                partKind = 2
            ElseIf position = ab.di.aoi Then
                Continue For
            Else
                section.TypeS = ab.di.apj
                partKind = 3
            End If

            Dim shapeName As String = StbDocument.StbModel.StbSections.StbSecColumns_S(secIndex - 1).StbSecSteelColumn(partIndex).shape
            Dim materialName As String = StbDocument.StbModel.StbSections.StbSecColumns_S(secIndex - 1).StbSecSteelColumn(partIndex).strength_main
            ' A non-empty wood attribute replaces the strength name with ab.di.bda before the
            ' material number is looked up.
            If StbDocument.StbModel.StbSections.StbSecColumns_S(secIndex - 1).StbSecSteelColumn(partIndex).wood <> "" Then materialName = ab.di.bda
            Dim shapeError As String = ""
            Dim shape As New FileFormat.CCCSTAxStructure.SCCSTAxSHAPE
            Dim materialNo As Integer = ab.b.aau(materialName)
            鋼材形状取得(shape, shapeName, pattern, shapeError, 0)
            ' MM is set even when the shape lookup fails, so a shape with an error still carries
            ' its material number.
            shape.MM = materialNo
            ' A pattern outside these four branches leaves the slots and BPat/TPat untouched, so
            ' that part contributes nothing to the section.
            If pattern = ab.di.Θ Then
                Select Case partKind
                    Case 1
                        section.BPat = pattern
                        If isXDirection Then
                            section.BXShape = shape
                        Else
                            section.BYShape = shape
                        End If
                    Case 2
                        section.TPat = pattern
                        If isXDirection Then
                            section.TXShape = shape
                        Else
                            section.TYShape = shape
                        End If
                    Case 3
                        section.BPat = pattern
                        section.TPat = pattern
                        If isXDirection Then
                            section.BXShape = shape
                            section.TXShape = shape
                        Else
                            section.BYShape = shape
                            section.TYShape = shape
                        End If
                End Select
            ElseIf pattern = ab.di.ait Then
                Select Case partKind
                    Case 1
                        section.BPat = ab.di.ait
                        If isXDirection Then
                            section.BXShape = shape
                        Else
                            section.BYShape = shape
                        End If
                    Case 2
                        section.TPat = ab.di.ait
                        If isXDirection Then
                            section.TXShape = shape
                        Else
                            section.TYShape = shape
                        End If
                    Case 3
                        section.BPat = ab.di.ait
                        section.TPat = ab.di.ait
                        If isXDirection Then
                            section.BXShape = shape
                            section.TXShape = shape
                        Else
                            section.BYShape = shape
                            section.TYShape = shape
                        End If
                End Select
            ElseIf pattern = ab.di.aih Then
                Select Case partKind
                    Case 1
                        section.BPat = ab.di.aih
                        section.BXShape = shape
                    Case 2
                        section.TPat = ab.di.aih
                        section.TXShape = shape
                    Case 3
                        section.BPat = ab.di.aih
                        section.TPat = ab.di.aih
                        section.BXShape = shape
                        section.TXShape = shape
                End Select
            ElseIf pattern = ab.di.σ Then
                Select Case partKind
                    Case 1
                        section.BPat = ab.di.σ
                        If isXDirection Then
                            section.BXShape = shape
                        Else
                            section.BYShape = shape
                        End If
                    Case 2
                        section.TPat = ab.di.σ
                        If isXDirection Then
                            section.TXShape = shape
                        Else
                            section.TYShape = shape
                        End If
                    Case 3
                        section.BPat = ab.di.σ
                        section.TPat = ab.di.σ
                        If isXDirection Then
                            section.BXShape = shape
                            section.TXShape = shape
                        Else
                            section.BYShape = shape
                            section.TYShape = shape
                        End If
                End Select
            End If

            ' A shape error is logged for each failing part. For a kind 3 part the loop stops, so
            ' parts listed after it are not read.
            If shapeError <> "" Then
                ConvCommon.ConvLog.SecLog.SecErrorMes = shapeError
                ConvCommon.ConvLog.AddSecLog(0)
                If partKind = 3 Then Exit For
            End If
        Next

        ' When separate bottom and top parts turn out to be identical (same pattern and equal X
        ' and Y shapes in every field), TypeS becomes ab.di.apj, the same as a section given by a
        ' single kind 3 part.
        If section.TypeS <> ab.di.apj Then
            matched = False
            If section.BPat = section.TPat Then
                If section.BXShape.KEI = section.TXShape.KEI Then
                    If section.BXShape.HH = section.TXShape.HH Then
                        If section.BXShape.BB = section.TXShape.BB Then
                            If section.BXShape.TF = section.TXShape.TF Then
                                If section.BXShape.TW = section.TXShape.TW Then
                                    If section.BXShape.RR = section.TXShape.RR Then
                                        If section.BXShape.MM = section.TXShape.MM Then
                                            If section.BYShape.KEI = section.TYShape.KEI Then
                                                If section.BYShape.HH = section.TYShape.HH Then
                                                    If section.BYShape.BB = section.TYShape.BB Then
                                                        If section.BYShape.TF = section.TYShape.TF Then
                                                            If section.BYShape.TW = section.TYShape.TW Then
                                                                If section.BYShape.RR = section.TYShape.RR Then
                                                                    If section.BYShape.MM = section.TYShape.MM Then
                                                                        matched = True
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            If matched Then
                section.TypeS = ab.di.apj
            End If
        End If

        ' The normalized symbol is stored on each placement and kept in baseFugo, which every
        ' conflict suffix is built from.
        section.Fugo = ab.b.aat(section.Fugo)
        For memberIndex = 1 To memberCount
            placements(memberIndex).DefFugo = section.Fugo
        Next
        baseFugo = section.Fugo

        ' The message is cleared so the per-floor logging below reports only conflicts found in
        ' this call.
        ConvCommon.ConvLog.SecLog.SecErrorMes = ""
        ' floorLabel is "3" for a single floor, or bottom, separator and top, such as 3 to 5, for
        ' a range; it prefixes the conflict messages.
        floorLabel = bottomFloor

        If topFloor <> bottomFloor Then
            floorLabel = bottomFloor & ab.di.ϊ() & topFloor
        End If

        ' The scan starts at 1 because slot 0 of columnJointIds is unused.
        If BasicTool.DevelopmentFlag.ColGirJointSTA AndAlso jointNo > 0 AndAlso UBound(columnJointIds) > 0 Then
            ' The first index i whose columnJointIds value equals jointNo supplies
            ' JobData.CJTSTA(i).Fugo, which is copied into section.JCFugo.
            For i = 1 To UBound(columnJointIds)
                If jointNo = columnJointIds(i) Then
                    section.JCFugo = JobData.CJTSTA(i).Fugo
                    Exit For
                End If
            Next i
        End If

        Dim sameFound As Boolean = False
        Dim suffixIndex As Integer = 0

        ' Each floor of the range is checked on its own against the existing entries whose
        ' Bkai..Tkai range covers it.
        For floorNo = bottomFloor To topFloor

            '断面性状置換ため追加 2022/08/04
            sameFound = False
            ' Entries 1 to sectionCount are scanned in order, and the first one judged identical
            ' ends the scan for this floor.
            For secNo = 1 To sectionCount
                ' After a rename, later entries are compared against the suffixed symbol. So a
                ' further conflict moves to the next letter, and suffixIndex carries over from
                ' floor to floor.
                If sections(secNo).Fugo = section.Fugo And (sections(secNo).Bkai <= floorNo And floorNo <= sections(secNo).Tkai) Then
                    ' Identical means the same symbol, floor coverage, ST, TypeS, both patterns
                    ' and every field of all four shapes.
                    If sections(secNo).ST = section.ST AndAlso _
                        sections(secNo).TypeS = section.TypeS AndAlso _
                        sections(secNo).TPat = section.TPat AndAlso _
                        sections(secNo).TXShape.KEI = section.TXShape.KEI AndAlso _
                        sections(secNo).TXShape.HH = section.TXShape.HH AndAlso _
                        sections(secNo).TXShape.BB = section.TXShape.BB AndAlso _
                        sections(secNo).TXShape.TF = section.TXShape.TF AndAlso _
                        sections(secNo).TXShape.TW = section.TXShape.TW AndAlso _
                        sections(secNo).TXShape.RR = section.TXShape.RR AndAlso _
                        sections(secNo).TXShape.MM = section.TXShape.MM AndAlso _
                        sections(secNo).TYShape.KEI = section.TYShape.KEI AndAlso _
                        sections(secNo).TYShape.HH = section.TYShape.HH AndAlso _
                        sections(secNo).TYShape.BB = section.TYShape.BB AndAlso _
                        sections(secNo).TYShape.TF = section.TYShape.TF AndAlso _
                        sections(secNo).TYShape.TW = section.TYShape.TW AndAlso _
                        sections(secNo).TYShape.RR = section.TYShape.RR AndAlso _
                        sections(secNo).TYShape.MM = section.TYShape.MM AndAlso _
                        sections(secNo).BPat = section.BPat AndAlso _
                        sections(secNo).BXShape.KEI = section.BXShape.KEI AndAlso _
                        sections(secNo).BXShape.HH = section.BXShape.HH AndAlso _
                        sections(secNo).BXShape.BB = section.BXShape.BB AndAlso _
                        sections(secNo).BXShape.TF = section.BXShape.TF AndAlso _
                        sections(secNo).BXShape.TW = section.BXShape.TW AndAlso _
                        sections(secNo).BXShape.RR = section.BXShape.RR AndAlso _
                        sections(secNo).BXShape.MM = section.BXShape.MM AndAlso _
                        sections(secNo).BYShape.KEI = section.BYShape.KEI AndAlso _
                        sections(secNo).BYShape.HH = section.BYShape.HH AndAlso _
                        sections(secNo).BYShape.BB = section.BYShape.BB AndAlso _
                        sections(secNo).BYShape.TF = section.BYShape.TF AndAlso _
                        sections(secNo).BYShape.TW = section.BYShape.TW AndAlso _
                        sections(secNo).BYShape.RR = section.BYShape.RR AndAlso _
                        sections(secNo).BYShape.MM = section.BYShape.MM Then

                        '事務所JCD読込時
                        If BasicTool.DevelopmentFlag.ColGirJointSTA Then
                            '柱JCD記号ブランクで比較対象柱JCD記号が値ありの場合
                            If (sections(secNo).JCFugo = "" AndAlso section.JCFugo <> "") Then
                                ' An identical entry without a joint symbol takes the new one, and
                                ' in that case sameFound stays False for this entry.
                                sections(secNo).JCFugo = section.JCFugo
                            Else
                                sameFound = True
                            End If
                        Else
                            sameFound = True
                        End If
                    End If
                    ' On a match, each member is pointed at the existing entry and no new entry is
                    ' made for this floor.
                    If sameFound = True Then
                        For i = 1 To memberCount
                            placements(i).DefSectionNo = secNo
                        Next
                        Exit For
                    Else
                        ' On a conflict, the symbol becomes baseFugo plus a letter, so C1 becomes
                        ' C1a, then C1b on the next conflict; the message records the old and the
                        ' new symbol.
                        ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.apn & floorLabel & baseFugo & ab.di.apl & floorLabel & baseFugo & Chr(Asc("a") + suffixIndex)
                        section.Fugo = baseFugo & Chr(Asc("a") + suffixIndex)
                        For i = 1 To memberCount
                            placements(i).DefFugo = section.Fugo
                        Next
                        suffixIndex = suffixIndex + 1
                    End If
                End If
            Next
            ' A conflict message is logged once per floor, and only when that floor ended without
            ' a match.
            If Not sameFound AndAlso ConvCommon.ConvLog.SecLog.SecErrorMes <> "" Then
                ConvCommon.ConvLog.AddSecLog(0)
                ConvCommon.ConvLog.SecLog.SecErrorMes = ""
            End If
        Next

        ' sameFound reflects only the last floor checked, so a new entry is appended unless the
        ' top floor matched an existing one. The array grows by ten spare slots when full, and
        ' each member gets the new index.
        If Not sameFound Then
            sectionCount = sectionCount + 1
            If UBound(sections) < sectionCount Then ReDim Preserve sections(sectionCount + 10)
            sections(sectionCount) = New FileFormat.CCCSTAxStructure
            sections(sectionCount).Bkai = bottomFloor
            sections(sectionCount).Tkai = topFloor
            sections(sectionCount).Fugo = section.Fugo

            sections(sectionCount).ST = section.ST
            sections(sectionCount).TypeS = section.TypeS

            sections(sectionCount).TPat = section.TPat
            sections(sectionCount).TXShape = section.TXShape
            sections(sectionCount).TYShape = section.TYShape

            sections(sectionCount).BPat = section.BPat
            sections(sectionCount).BXShape = section.BXShape
            sections(sectionCount).BYShape = section.BYShape

            sections(sectionCount).JCFugo = section.JCFugo

            For i = 1 To memberCount
                placements(i).DefSectionNo = sectionCount
            Next

        End If

        ' With no members found, nothing is written to ConvData.gGirPos.
        If memberCount > 0 Then
            If memberKind = 0 Then
                memberTotal = StbDocument.StbModel.StbMembers.StbColumns.Count() '柱
            Else
                memberTotal = StbDocument.StbModel.StbMembers.StbPosts.Count() '間柱
            End If
        Else
            memberTotal = 0
        End If

        ' STBHaichiInd is zero-based while ConvData.gGirPos is 1-based, which is why i - 1 is compared.
        ' Each matching placement overwrites its entry and sets DefST to 2.
        For i = 1 To memberTotal
            For j = 1 To memberCount
                If i - 1 = placements(j).STBHaichiInd Then
                    ' oldPlacementInd holds the prior value but is not read afterwards.
                    oldPlacementInd = ConvData.gGirPos(i).STBHaichiInd
                    ConvData.gGirPos(i).STBHaichiInd = placements(j).STBHaichiInd
                    ConvData.gGirPos(i).STBSectionID = placements(j).STBSectionID
                    ConvData.gGirPos(i).DefFugo = placements(j).DefFugo
                    ConvData.gGirPos(i).DefSectionNo = placements(j).DefSectionNo
                    ConvData.gGirPos(i).DefST = 2
                End If
            Next j
        Next i

        'STB部材符号とBPに記載された符号の照合 (JOB BP) 2016.04.06
        product = New FileFormat.CBPSTAxStructure()
        ' Only sections with a base product add a product record, and only for bottomFloor.
        If StbDocument.StbModel.StbSections.StbSecColumns_S(secIndex - 1).StbSecBaseProduct IsNot Nothing Then
            For productFloor = bottomFloor To bottomFloor
                '基準法改正による商品コードの変換
                Dim company As String = StbDocument.StbModel.StbSections.StbSecColumns_S(secIndex - 1).StbSecBaseProduct.product_company
                Dim modelCode As String = StbDocument.StbModel.StbSections.StbSecColumns_S(secIndex - 1).StbSecBaseProduct.product_code
                ' company and modelCode go through ab.b.aat and are written back into the
                ' document, so the source model holds the values returned from that call.
                ab.b.aat(company, modelCode)
                StbDocument.StbModel.StbSections.StbSecColumns_S(secIndex - 1).StbSecBaseProduct.product_company = company
                StbDocument.StbModel.StbSections.StbSecColumns_S(secIndex - 1).StbSecBaseProduct.product_code = modelCode
                product.Kai = productFloor
                product.Fugo = section.Fugo
                product.ProductName = StbDocument.StbModel.StbSections.StbSecColumns_S(secIndex - 1).StbSecBaseProduct.product_company
                product.ModelName = StbDocument.StbModel.StbSections.StbSecColumns_S(secIndex - 1).StbSecBaseProduct.product_code

                matched = False
                For i = 1 To productCount
                    ' A product is added at most once per floor and symbol; an existing pair keeps
                    ' its earlier names.
                    If products(i).Kai = productFloor AndAlso products(i).Fugo = product.Fugo Then
                        matched = True
                        Exit For
                    End If
                Next i

                If matched = False Then
                    productCount = productCount + 1
                    If UBound(products) < productCount Then ReDim Preserve products(productCount + 10)
                    products(productCount) = New FileFormat.CBPSTAxStructure()
                    products(productCount).Kai = productFloor
                    products(productCount).Fugo = product.Fugo
                    products(productCount).Pat = section.BPat
                    products(productCount).ModelName = product.ModelName
                    products(productCount).ProductName = product.ProductName

                    '類似型鋼の検索を行う
                    If ab.b.aat(products(productCount).ProductName, products(productCount).ModelName, section.BPat) <= 0 Then
                        ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.aya & section.BPat & ab.di.ayb & products(productCount).ProductName & ab.di.ayc & products(productCount).ModelName & ab.di.ayd
                        ConvCommon.ConvLog.AddSecLog(0)
                        ConvCommon.ConvLog.SecLog.SecErrorMes = ""
                    End If
                End If
            Next
        End If
        ' products is trimmed to exactly productCount, removing the spare slots; the next append
        ' grows it again.
        ReDim Preserve products(productCount)

' Post sections whose kind_column does not match jump here and produce no section, placements or
' product.
L640:

    End Sub


End Module
