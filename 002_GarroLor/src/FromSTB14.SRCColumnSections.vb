' Builds one section record for a steel-reinforced concrete column or post section from
' StbFile.StbModel and adds or reuses it in CCCSTAX. It then points the matching entries of
' ConvData.gGirPos at that record and can add a base product record to CBPSTAX. VariableRenzokuJt
' works in a fixed order: it collects the members that use the section, works out the story range,
' and fills the bottom (B*) and top (T*) rebar and steel fields. Where the two ends are equal it
' collapses them to one type. Last, it checks each story of the range against existing CCCSTAX
' entries, either reusing an entry or renaming the sign with a letter suffix. BANC and BANB are
' the counts of used slots in the two arrays, which are read from index 1, and this routine
' advances them. Log text goes through ConvCommon.ConvLog.SecLog.SecErrorMes, which is set,
' written out with AddSecLog(0), then cleared.
Imports SBIMtool.BasicTool
Partial Public Module FromSTB14

    ''' <summary>
    ''' Stbi is the 1-based position of the section in StbSecColumns_SRC, which is why every access
    ''' uses Stbi - 1. k0 = 0 selects the column path and any other value the post path. Stbt is
    ''' stored as ST in the candidate record and takes part in the match against existing entries.
    ''' CCCSTAX, BANC, CBPSTAX and BANB are passed ByRef because the routine may append to the
    ''' arrays, grow them and raise the counts.
    ''' </summary>
    Private Sub VariableRenzokuJt(ByRef CCCSTAX() As FileFormat.CCCSTAxStructure, ByRef BANC As Integer, ByRef CBPSTAX() As FileFormat.CBPSTAxStructure, ByRef BANB As Integer,
                                 ByVal Stbt As Integer, ByVal Stbi As Integer, ByVal k0 As Integer, Optional ByVal KabujanJc As Integer = 0)
        'KabujanJc=1　最下階の柱 且つ 装飾柱 も一緒に出力 (新設 柱頭柱脚ボルト)
        Dim Bkai As Integer, Tkai As Integer, DefinedSectionInd As Integer
        Dim stbkai As Integer, stbtkai As Integer, kai As Integer 'SubF_DefSection用
        Dim mem As Integer
        ' Starts at 0 and is passed to CollectColumnsOfSection on the column path only. The joint
        ' code lookup further down runs only when this value is above zero at that point.
        Dim ZikanGentyo As Integer = 0
        ' Only one element is created here, yet the loops below read defsec(1) to defsec(mem).
        ' After the collection call it must therefore hold at least mem + 1 entries. Entry 0 is
        ' never read in this routine.
        Dim defsec(0) As ConvData.GirPosInfo
        defsec(0) = New ConvData.GirPosInfo
        Dim cstax As FileFormat.CCCSTAxStructure
        ' cstax is the candidate record. It is filled field by field, compared against table
        ' entries, and finally copied into a new slot if no existing entry is reused.
        cstax = New FileFormat.CCCSTAxStructure With {.ST = Stbt}

        Dim ff As String, ND As String
        Dim kd As String
        Dim bcbp As FileFormat.CBPSTAxStructure

        ' Both branches fill mem with the number of members found, plus stbkai, stbtkai and
        ' defsec. The later code reads these values in the same way for columns and posts.
        If k0 = 0 Then '柱
            Dim StbCsj As Integer = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).id
            CollectColumnsOfSection(StbCsj, stbkai, stbtkai, mem, defsec, False, ZikanGentyo, KabujanJc)
            ' When the extra output mode is requested but no member uses this section, the routine
            ' ends before anything is added to CCCSTAX, CBPSTAX or gGirPos. It also skips the trim
            ' of CBPSTAX at the end.
            If KabujanJc = 1 And mem = 0 Then Exit Sub
        Else '間柱
            CollectPostsOfSection(StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).id, stbkai, stbtkai, mem, defsec)
        End If


        'デフォルト柱符号がないのに定義情報がある場合はスルー
        If mem <= 0 Then    'デフォルト柱符号がない場合
            ' With no member found, the story range has to come from the section's own floor text.
            ' First, sections of a kind that does not apply are sent to BypassCS14 and produce no
            ' record.
            If k0 = 0 Then
                ' Columns pass this filter only when kind_column equals ab.di.axx or is empty. Any
                ' other kind skips the whole conversion.
                If Not (StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).kind_column = ab.di.axx Or StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).kind_column = "") Then GoTo BypassCS14
                ' When ColSumiJointCheck is on, a single steel element whose build_up_shape equals
                ' ab.di.σ is enough to skip the section, whatever the other elements are.
                If ColSumiJointCheck Then
                    For kc As Integer = 0 To StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecSteelColumn_SRC.Count - 1
                        If StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecSteelColumn_SRC(kc).build_up_shape = ab.di.σ Then GoTo BypassCS14
                    Next
                End If
            Else
                ' Posts pass only when kind_column equals ab.di.axy.
                If Not StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).kind_column = ab.di.axy Then GoTo BypassCS14
            End If

            ' An empty floor text gives a range from story 1 to Nspz. With Kisokai_Flag = 1 only
            ' the bottom moves up: Nspz = 5 gives 2 to 5.
            If StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).floor = "" Then
                stbkai = 1
                stbtkai = Nspz
                If ConvData.ConvSettings.Kisokai_Flag = 1 Then
                    stbkai = stbkai + 1
                End If
            Else
                ' A story matches when the floor text has the numeric value i + 1 or equals the
                ' story name. The first match wins. For floor "3", i = 2 matches and gives stbkai
                ' 3 and stbtkai 4, or 4 and 5 with Kisokai_Flag = 1. If no story matches, both
                ' keep the values they had after the collection call.
                For i As Integer = 0 To StbFile.StbModel.StbStories.StbStory.Count - 1
                    If Val(StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).floor) = i + 1 Or (StbFile.StbModel.StbStories.StbStory(i).name = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).floor) Then
                        stbkai = i + 1
                        stbtkai = stbkai + 1
                        If ConvData.ConvSettings.Kisokai_Flag = 1 Then '基礎階を考慮
                            stbkai = stbkai + 1
                            stbtkai = stbtkai + 1
                        End If
                        Exit For
                    End If
                Next
            End If
        End If
        kd = Trim(StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).floor)

        ' hantei turns stbkai and stbtkai into Bkai and Tkai. These two values form the story
        ' range of the record and drive the per-story matching loop and the base product story.
        Call hantei(ab.di.anr, stbkai, stbtkai, Bkai, Tkai)
        If ConvData.ConvSettings.Kisokai_Flag = 1 Then '基礎階を考慮しないとき,地下階であれば,値が2の時1にする
            If Bkai = 2 Then Bkai = 1
        End If
        cstax.Bkai = Bkai
        cstax.Tkai = Tkai

        cstax.Fugo = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).name
        ' The sign comes from chizu4 applied to the section name and Bkai. The suffix, the
        ' ab.b.aat pass and any letter added during matching all build on this value.
        cstax.Fugo = chizu4(StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).name, Bkai)
        If KabujanJc = 1 Then
            '中間階の符号の網掛け
            cstax.Fugo = cstax.Fugo & "ㇲ"
        End If

        ' Figure type 2 stores the circle diameter in DY and leaves DX at zero. Every other figure
        ' type reads StbSecRect for both sizes. KEIJYO records which of the two was taken, and it
        ' is part of the table match.
        If StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecFigure.StbSecFigureType = 2 Then
            cstax.KEIJYO = ab.di.Ы()
            cstax.DX = 0#
            cstax.DY = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecFigure.StbSecCircle.D
        Else
            cstax.KEIJYO = ab.di.Щ()
            cstax.DX = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecFigure.StbSecRect.DX
            cstax.DY = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecFigure.StbSecRect.DY
        End If

        ' New bottom and top bar groups are created. The main and second main diameters are the
        ' same for both ends, and only the counts read below can make the ends differ.
        cstax.BKIN = New FileFormat.CCCSTAxStructure.RCCSTAxMAINTEK
        cstax.TKIN = New FileFormat.CCCSTAxStructure.RCCSTAxMAINTEK
        cstax.BKIN.FKEI = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).D_reinforcement_main
        cstax.BKIN.HKEI = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).D_reinforcement_2nd_main
        cstax.TKIN.FKEI = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).D_reinforcement_main
        cstax.TKIN.HKEI = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).D_reinforcement_2nd_main

        ' The band diameter is shared by both ends. It may receive a prefix from the strength text
        ' just below.
        cstax.BHOOP.KEI = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).D_reinforcement_band
        cstax.THOOP.KEI = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).D_reinforcement_band
        '帯筋のタイプの設定
        ND = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).strength_reinforcement_band
        ' The prefix is applied only when the strength text, the diameter and the result of
        ' ab.b.aau are all non-empty. With diameter K and result R, both ends become R followed by
        ' K. Otherwise the plain diameter stays.
        If ND <> "" Then
            Dim BKEI As String = cstax.BHOOP.KEI
            Dim BKACH As String = ""
            If BKEI <> "" Then
                BKACH = ab.b.aau(ND, BKEI)
            End If
            If BKACH <> "" Then
                cstax.BHOOP.KEI = BKACH & BKEI
                cstax.THOOP.KEI = cstax.BHOOP.KEI
            End If
        End If

        ' The bar spacing diameter is shared by both ends. The pitch is filled per arrangement
        ' type below.
        cstax.BHABA.KEI = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).D_bar_spacing
        cstax.THABA.KEI = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).D_bar_spacing


        ' The arrangement type chooses where the bar data comes from. Type 2 reads a rectangular
        ' layout per end, with index 0 for bottom and 1 for top. Type 3 reads one circular layout.
        ' Type 4 reads a circular layout per end. Any other value, including 0 and 1, reads one
        ' rectangular layout. TypeRC gets ab.di.σ for the per-end types and ab.di.apj for the
        ' single ones.
        Select Case StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecBar_ArrangementType
            Case 2
                cstax.TypeRC = ab.di.σ
                cstax.BKIN.x1futo = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).count_main_X_1st
                cstax.BKIN.x2futo = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).count_main_X_2nd
                cstax.BKIN.y1futo = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).count_main_Y_1st
                cstax.BKIN.y2futo = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).count_main_Y_2nd
                cstax.BKIN.x1hoso = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).count_2nd_main_X_1st
                cstax.BKIN.x2hoso = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).count_2nd_main_X_2nd
                cstax.BKIN.y1hoso = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).count_2nd_main_Y_1st
                cstax.BKIN.y2hoso = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).count_2nd_main_Y_2nd

                ' For the three corner kinds, a second layer with no bars at all in a direction
                ' gets two main bars there. For example, under ab.di.axu, x2futo 0 with x2hoso 0
                ' becomes x2futo 2. If x2hoso is 1, nothing changes.
                Select Case StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).kind_reinforcement_corner
                    Case ab.di.axu()
                        If cstax.BKIN.x2futo + cstax.BKIN.x2hoso = 0 Then cstax.BKIN.x2futo = 2
                    Case ab.di.axv()
                        If cstax.BKIN.y2futo + cstax.BKIN.y2hoso = 0 Then cstax.BKIN.y2futo = 2
                    Case ab.di.axw()
                        If cstax.BKIN.x2futo + cstax.BKIN.x2hoso = 0 Then cstax.BKIN.x2futo = 2
                        If cstax.BKIN.y2futo + cstax.BKIN.y2hoso = 0 Then cstax.BKIN.y2futo = 2
                End Select
                ' The band pitch, the band counts per direction and the bar spacing pitch come
                ' from the same bottom layout entry. TYPS is ab.di.Β for a spiral band and empty
                ' otherwise.
                cstax.BHOOP.PIT = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).pitch_band
                cstax.BHOOP.XNUM = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).count_band_dir_X
                cstax.BHOOP.YNUM = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).count_band_dir_Y
                If StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).isSpiral_band Then
                    cstax.BHOOP.TYPS = ab.di.Β()
                Else
                    cstax.BHOOP.TYPS = ""
                End If
                cstax.BHABA.PIT = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).pitch_bar_spacing

                ' The top end reads index 1 of the same list, so a type 2 section must have at
                ' least two rectangular layout entries.
                cstax.TKIN.x1futo = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).count_main_X_1st
                cstax.TKIN.x2futo = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).count_main_X_2nd
                cstax.TKIN.y1futo = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).count_main_Y_1st
                cstax.TKIN.y2futo = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).count_main_Y_2nd
                cstax.TKIN.x1hoso = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).count_2nd_main_X_1st
                cstax.TKIN.x2hoso = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).count_2nd_main_X_2nd
                cstax.TKIN.y1hoso = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).count_2nd_main_Y_1st
                cstax.TKIN.y2hoso = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).count_2nd_main_Y_2nd

                ' The same corner rule is applied to the top counts, so each end is checked on its
                ' own.
                Select Case StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).kind_reinforcement_corner
                    Case ab.di.axu()
                        If cstax.TKIN.x2futo + cstax.TKIN.x2hoso = 0 Then cstax.TKIN.x2futo = 2
                    Case ab.di.axv()
                        If cstax.TKIN.y2futo + cstax.TKIN.y2hoso = 0 Then cstax.TKIN.y2futo = 2
                    Case ab.di.axw()
                        If cstax.TKIN.x2futo + cstax.TKIN.x2hoso = 0 Then cstax.TKIN.x2futo = 2
                        If cstax.TKIN.y2futo + cstax.TKIN.y2hoso = 0 Then cstax.TKIN.y2futo = 2
                End Select
                cstax.THOOP.PIT = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).pitch_band
                cstax.THOOP.XNUM = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).count_band_dir_X
                cstax.THOOP.YNUM = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).count_band_dir_Y
                If StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).isSpiral_band Then
                    cstax.THOOP.TYPS = ab.di.Β()
                Else
                    cstax.THOOP.TYPS = ""
                End If
                cstax.THABA.PIT = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).pitch_bar_spacing
            ' A single circular layout fills only x1futo and the band count XNUM. The other count
            ' fields keep their initial values.
            Case 3
                cstax.TypeRC = ab.di.apj
                cstax.BKIN.x1futo = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecCircle_Column_Same.count_main
                cstax.BHOOP.XNUM = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecCircle_Column_Same.count_band
                cstax.BHOOP.PIT = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecCircle_Column_Same.pitch_band
                If StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecCircle_Column_Same.isSpiral_band Then
                    cstax.BHOOP.TYPS = ab.di.Β()
                Else
                    cstax.BHOOP.TYPS = ""
                End If
                cstax.BHABA.PIT = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecCircle_Column_Same.pitch_bar_spacing

                ' The top end takes the bottom values here, so the later bottom/top comparison and
                ' the table match both see equal ends.
                cstax.TKIN = cstax.BKIN
                cstax.THOOP = cstax.BHOOP
                cstax.THABA = cstax.BHABA
            ' Circular layouts per end also fill only x1futo and XNUM at each end. Bottom uses
            ' index 0 and top index 1.
            Case 4
                cstax.TypeRC = ab.di.σ
                cstax.BKIN.x1futo = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecCircle_Column_Not_Same(0).count_main
                cstax.BHOOP.XNUM = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecCircle_Column_Not_Same(0).count_band
                cstax.BHOOP.PIT = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecCircle_Column_Not_Same(0).pitch_band
                If StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecCircle_Column_Not_Same(0).isSpiral_band Then
                    cstax.BHOOP.TYPS = ab.di.Β()
                Else
                    cstax.BHOOP.TYPS = ""
                End If
                cstax.BHABA.PIT = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecCircle_Column_Not_Same(0).pitch_bar_spacing

                cstax.TKIN.x1futo = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecCircle_Column_Not_Same(1).count_main
                cstax.THOOP.XNUM = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecCircle_Column_Not_Same(1).count_band
                cstax.THOOP.PIT = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecCircle_Column_Not_Same(1).pitch_band
                If StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecCircle_Column_Not_Same(1).isSpiral_band Then
                    cstax.THOOP.TYPS = ab.di.Β()
                Else
                    cstax.THOOP.TYPS = ""
                End If
                cstax.THABA.PIT = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecCircle_Column_Not_Same(1).pitch_bar_spacing
            ' The single rectangular layout fills every bottom count and band field, then copies
            ' them to the top. This gives the same shape of data as type 3.
            Case Else
                cstax.TypeRC = ab.di.apj
                cstax.BKIN.x1futo = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Same.count_main_X_1st
                cstax.BKIN.x2futo = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Same.count_main_X_2nd
                cstax.BKIN.y1futo = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Same.count_main_Y_1st
                cstax.BKIN.y2futo = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Same.count_main_Y_2nd
                cstax.BKIN.x1hoso = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Same.count_2nd_main_X_1st
                cstax.BKIN.x2hoso = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Same.count_2nd_main_X_2nd
                cstax.BKIN.y1hoso = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Same.count_2nd_main_Y_1st
                cstax.BKIN.y2hoso = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Same.count_2nd_main_Y_2nd

                Select Case StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).kind_reinforcement_corner
                    Case ab.di.axu()
                        If cstax.BKIN.x2futo + cstax.BKIN.x2hoso = 0 Then cstax.BKIN.x2futo = 2
                    Case ab.di.axv()
                        If cstax.BKIN.y2futo + cstax.BKIN.y2hoso = 0 Then cstax.BKIN.y2futo = 2
                    Case ab.di.axw()
                        If cstax.BKIN.x2futo + cstax.BKIN.x2hoso = 0 Then cstax.BKIN.x2futo = 2
                        If cstax.BKIN.y2futo + cstax.BKIN.y2hoso = 0 Then cstax.BKIN.y2futo = 2
                End Select
                cstax.BHOOP.PIT = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Same.pitch_band
                cstax.BHOOP.XNUM = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Same.count_band_dir_X
                cstax.BHOOP.YNUM = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Same.count_band_dir_Y
                If StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Same.isSpiral_band Then
                    cstax.BHOOP.TYPS = ab.di.Β()
                Else
                    cstax.BHOOP.TYPS = ""
                End If
                cstax.BHABA.PIT = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBar_Arrangement.StbSecRect_Column_Same.pitch_bar_spacing

                cstax.TKIN = cstax.BKIN
                cstax.THOOP = cstax.BHOOP
                cstax.THABA = cstax.BHABA
        End Select

        ' When TypeRC marks the ends as different, every bottom and top rebar field is compared
        ' together with BPat and TPat. If all of them match, TypeRC is reset to ab.di.apj, so a
        ' type 2 or 4 section with identical ends is stored like a single layout.
        Dim hanbetu As Boolean
        If cstax.TypeRC <> ab.di.apj Then
            hanbetu = False
            If cstax.BPat = cstax.TPat AndAlso cstax.BKIN.FKEI = cstax.TKIN.FKEI AndAlso cstax.BKIN.HKEI = cstax.TKIN.HKEI _
                AndAlso cstax.BKIN.x1futo = cstax.TKIN.x1futo AndAlso cstax.BKIN.x1hoso = cstax.TKIN.x1hoso _
                AndAlso cstax.BKIN.x2futo = cstax.TKIN.x2futo AndAlso cstax.BKIN.x2hoso = cstax.TKIN.x2hoso _
                AndAlso cstax.BKIN.y1futo = cstax.TKIN.y1futo AndAlso cstax.BKIN.y1hoso = cstax.TKIN.y1hoso _
                AndAlso cstax.BKIN.y2futo = cstax.TKIN.y2futo AndAlso cstax.BKIN.y2hoso = cstax.TKIN.y2hoso _
                AndAlso cstax.BHOOP.KEI = cstax.THOOP.KEI AndAlso cstax.BHOOP.XNUM = cstax.THOOP.XNUM _
                AndAlso cstax.BHOOP.YNUM = cstax.THOOP.YNUM AndAlso cstax.BHOOP.TYPS = cstax.THOOP.TYPS _
                AndAlso cstax.BHOOP.PIT = cstax.THOOP.PIT AndAlso cstax.BHABA.KEI = cstax.THABA.KEI _
                AndAlso cstax.BHABA.PIT = cstax.THABA.PIT Then
                hanbetu = True
            End If
            If hanbetu = True Then
                cstax.TypeRC = ab.di.apj
            End If
        End If
        ' Each steel element is handled in list order. A later element that writes the same end
        ' overwrites the earlier values. Nothing entries are skipped.
        For i As Integer = 0 To StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecSteelColumn_SRC.Count - 1
            If StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecSteelColumn_SRC(i) Is Nothing Then Continue For
            Dim Stc1 As Integer = 0
            ' pos chooses the end. ab.di.asy gives bottom only (Stc1 = 1), ab.di.aoc gives top
            ' only (Stc1 = 2), ab.di.aoi is ignored, and any other value fills both ends (Stc1 =
            ' 3). TypeS is ab.di.σ only when an element has filled just one end.
            Select Case StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecSteelColumn_SRC(i).pos
                Case ab.di.asy
                    cstax.TypeS = ab.di.σ : Stc1 = 1
                Case ab.di.aoc
                    cstax.TypeS = ab.di.σ : Stc1 = 2
                Case ab.di.aoi
                    Continue For
                Case Else
                    cstax.TypeS = ab.di.apj : Stc1 = 3
            End Select

            'タイプを分けて鉄骨梁の角形鋼管、H形鋼、Ⅰ形鋼かを判断して出力
            Dim Stcdantaikei As String
            Stcdantaikei = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecSteelColumn_SRC(i).build_up_shape
            Dim BXShape1 As New FileFormat.CCCSTAxStructure.SCCSTAxSHAPE
            Dim BYShape1 As New FileFormat.CCCSTAxStructure.SCCSTAxSHAPE
            Dim Kabayoko As Double, Kabatatekoutb As Double, KabaSokoko As Double, KabaSokomuki As Double
            ' GetSRCSteelShape fills the two shape structures and the four cover values for this
            ' element. A return of -1 drops the element and leaves cstax as it was.
            If GetSRCSteelShape(Stbi, i, Stcdantaikei, BXShape1, BYShape1, Kabayoko, Kabatatekoutb, KabaSokoko, KabaSokomuki, KabujanJc) = -1 Then
                Continue For ''強軸か弱軸かの情報が足りない場合
            End If
            ' build_up_shape chooses the pattern and which cover values are used. The comparison
            ' is against the same keys tested by the pipe, box, cross and ab.di.σ cases below.
            Select Case Stcdantaikei
                Case ab.di.Θ
                    If StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecSteelColumn_SRC(i).StbSecColumn_SRC_ShapeH Is Nothing Then Continue For
                    ' When direction_type equals ab.di.Θ, the shape goes into the X slot with
                    ' covers FX and WX. Otherwise the same BXShape1 result goes into the Y slot
                    ' with covers FY and WY.
                    If StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecSteelColumn_SRC(i).StbSecColumn_SRC_ShapeH.direction_type = ab.di.Θ Then 'コラムシエイプ
                        Select Case Stc1
                            Case 1
                                cstax.BPat = SteelDesign.BasicTool.CPat_H
                                cstax.BXShape = BXShape1
                                cstax.BKbr = New FileFormat.CCCSTAxStructure.SCCSTAxKABURI With {.FX = Kabatatekoutb, .WX = Kabayoko}
                            Case 2
                                cstax.TPat = SteelDesign.BasicTool.CPat_H
                                cstax.TXShape = BXShape1
                                cstax.TKbr = New FileFormat.CCCSTAxStructure.SCCSTAxKABURI With {.FX = Kabatatekoutb, .WX = Kabayoko}
                            Case 3
                                cstax.BPat = SteelDesign.BasicTool.CPat_H
                                cstax.TPat = SteelDesign.BasicTool.CPat_H
                                cstax.BXShape = BXShape1
                                cstax.TXShape = BXShape1
                                cstax.BKbr = New FileFormat.CCCSTAxStructure.SCCSTAxKABURI With {.FX = Kabatatekoutb, .WX = Kabayoko}
                                cstax.TKbr = cstax.BKbr
                        End Select
                    Else
                        Select Case Stc1
                            Case 1
                                cstax.BPat = SteelDesign.BasicTool.CPat_H
                                cstax.BYShape = BXShape1
                                cstax.BKbr = New FileFormat.CCCSTAxStructure.SCCSTAxKABURI With {.FY = KabaSokomuki, .WY = KabaSokoko}
                            Case 2
                                cstax.TPat = SteelDesign.BasicTool.CPat_H
                                cstax.TYShape = BXShape1
                                cstax.TKbr = New FileFormat.CCCSTAxStructure.SCCSTAxKABURI With {.FY = KabaSokomuki, .WY = KabaSokoko}
                            Case 3
                                cstax.BPat = SteelDesign.BasicTool.CPat_H
                                cstax.TPat = SteelDesign.BasicTool.CPat_H
                                cstax.BYShape = BXShape1
                                cstax.TYShape = BXShape1
                                cstax.BKbr = New FileFormat.CCCSTAxStructure.SCCSTAxKABURI With {.FY = KabaSokomuki, .WY = KabaSokoko}
                                cstax.TKbr = New FileFormat.CCCSTAxStructure.SCCSTAxKABURI With {.FY = KabaSokomuki, .WY = KabaSokoko}
                        End Select
                    End If
                ' The box branch stores the pattern, the X shape and the covers before the encase
                ' check. An element with no encase type, or one other than STBSteelNone, keeps
                ' these values but does not get the filled tube flag.
                Case ab.di.ayp
                    If StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecSteelColumn_SRC(i).StbSecColumn_SRC_ShapeBox Is Nothing Then Continue For
                    Select Case Stc1
                        Case 1
                            cstax.BPat = SteelDesign.BasicTool.CPat_BOX
                            cstax.BXShape = BXShape1
                            cstax.BKbr = New FileFormat.CCCSTAxStructure.SCCSTAxKABURI With {.FX = Kabatatekoutb, .WX = KabaSokomuki}
                            If StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecSteelColumn_SRC(i).StbSecColumn_SRC_ShapeBox.encase_type Is Nothing _
                            OrElse StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecSteelColumn_SRC(i).StbSecColumn_SRC_ShapeBox.encase_type <> SteelDesign.BasicTool.SteelEncaseType.STBSteelNone Then Continue For
                            cstax.BCFT = SteelDesign.BasicTool.CCFT_Box
                        Case 2
                            cstax.TPat = SteelDesign.BasicTool.CPat_BOX
                            cstax.TXShape = BXShape1
                            cstax.TKbr = New FileFormat.CCCSTAxStructure.SCCSTAxKABURI With {.FX = Kabatatekoutb, .WX = KabaSokomuki}
                            If StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecSteelColumn_SRC(i).StbSecColumn_SRC_ShapeBox.encase_type Is Nothing _
                            OrElse StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecSteelColumn_SRC(i).StbSecColumn_SRC_ShapeBox.encase_type <> SteelDesign.BasicTool.SteelEncaseType.STBSteelNone Then Continue For
                            cstax.TCFT = SteelDesign.BasicTool.CCFT_Box
                        Case 3
                            cstax.BPat = SteelDesign.BasicTool.CPat_BOX
                            cstax.TPat = SteelDesign.BasicTool.CPat_BOX
                            cstax.BXShape = BXShape1
                            cstax.TXShape = BXShape1
                            cstax.BKbr = New FileFormat.CCCSTAxStructure.SCCSTAxKABURI With {.FX = Kabatatekoutb, .WX = KabaSokomuki}
                            cstax.TKbr = cstax.BKbr
                            If StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecSteelColumn_SRC(i).StbSecColumn_SRC_ShapeBox.encase_type Is Nothing _
                            OrElse StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecSteelColumn_SRC(i).StbSecColumn_SRC_ShapeBox.encase_type <> SteelDesign.BasicTool.SteelEncaseType.STBSteelNone Then Continue For
                            cstax.BCFT = SteelDesign.BasicTool.CCFT_Box
                            cstax.TCFT = SteelDesign.BasicTool.CCFT_Box
                    End Select
                ' The pipe branch follows the box rules. It uses the pipe pattern and sets the
                ' same CCFT_Box flag when encase_type equals STBSteelNone.
                Case ab.di.ayq
                    If StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecSteelColumn_SRC(i).StbSecColumn_SRC_ShapePipe Is Nothing Then Continue For
                    Select Case Stc1
                        Case 1
                            cstax.BPat = SteelDesign.BasicTool.CPat_Pipe
                            cstax.BXShape = BXShape1
                            cstax.BKbr = New FileFormat.CCCSTAxStructure.SCCSTAxKABURI With {.FX = Kabatatekoutb, .WX = KabaSokomuki}
                            If StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecSteelColumn_SRC(i).StbSecColumn_SRC_ShapePipe.encase_type Is Nothing _
                               OrElse StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecSteelColumn_SRC(i).StbSecColumn_SRC_ShapePipe.encase_type <> SteelDesign.BasicTool.SteelEncaseType.STBSteelNone Then Continue For
                            cstax.BCFT = SteelDesign.BasicTool.CCFT_Box
                        Case 2
                            cstax.TPat = SteelDesign.BasicTool.CPat_Pipe
                            cstax.TXShape = BXShape1
                            cstax.TKbr = New FileFormat.CCCSTAxStructure.SCCSTAxKABURI With {.FX = Kabatatekoutb, .WX = KabaSokomuki}
                            If StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecSteelColumn_SRC(i).StbSecColumn_SRC_ShapePipe.encase_type Is Nothing _
                               OrElse StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecSteelColumn_SRC(i).StbSecColumn_SRC_ShapePipe.encase_type <> SteelDesign.BasicTool.SteelEncaseType.STBSteelNone Then Continue For
                            cstax.TCFT = SteelDesign.BasicTool.CCFT_Box
                        Case 3
                            cstax.BPat = SteelDesign.BasicTool.CPat_Pipe
                            cstax.TPat = SteelDesign.BasicTool.CPat_Pipe
                            cstax.BXShape = BXShape1
                            cstax.TXShape = BXShape1
                            cstax.BKbr = New FileFormat.CCCSTAxStructure.SCCSTAxKABURI With {.FX = Kabatatekoutb, .WX = KabaSokomuki}
                            cstax.TKbr = cstax.BKbr
                            If StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecSteelColumn_SRC(i).StbSecColumn_SRC_ShapePipe.encase_type Is Nothing _
                               OrElse StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecSteelColumn_SRC(i).StbSecColumn_SRC_ShapePipe.encase_type <> SteelDesign.BasicTool.SteelEncaseType.STBSteelNone Then Continue For
                            cstax.BCFT = SteelDesign.BasicTool.CCFT_Box
                            cstax.TCFT = SteelDesign.BasicTool.CCFT_Box
                    End Select
                ' A cross shape fills both the X and Y shapes and all four covers. TOSI is set for
                ' every Stc1 value, including single end elements.
                Case ab.di.ayr
                    If StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecSteelColumn_SRC(i).StbSecColumn_SRC_ShapeCross Is Nothing Then Continue For
                    Select Case Stc1
                        Case 1
                            cstax.BPat = SteelDesign.BasicTool.CPat_KuroCross
                            cstax.BXShape = BXShape1 : cstax.BYShape = BYShape1
                            cstax.BKbr = New FileFormat.CCCSTAxStructure.SCCSTAxKABURI With {.FX = Kabatatekoutb, .WX = Kabayoko, .FY = KabaSokomuki, .WY = KabaSokoko}
                        Case 2
                            cstax.TPat = SteelDesign.BasicTool.CPat_KuroCross
                            cstax.TXShape = BXShape1 : cstax.TYShape = BYShape1
                            cstax.TKbr = New FileFormat.CCCSTAxStructure.SCCSTAxKABURI With {.FX = Kabatatekoutb, .WX = Kabayoko, .FY = KabaSokomuki, .WY = KabaSokoko}
                        Case 3
                            cstax.BPat = SteelDesign.BasicTool.CPat_KuroCross : cstax.TPat = SteelDesign.BasicTool.CPat_KuroCross
                            cstax.BXShape = BXShape1 : cstax.BYShape = BYShape1
                            cstax.TXShape = BXShape1 : cstax.TYShape = BYShape1
                            cstax.BKbr = New FileFormat.CCCSTAxStructure.SCCSTAxKABURI With {.FX = Kabatatekoutb, .WX = Kabayoko, .FY = KabaSokomuki, .WY = KabaSokoko}
                            cstax.TKbr = cstax.BKbr
                    End Select
                    cstax.TOSI = SteelDesign.BasicTool.DoroOnlySquare
                ' The ab.di.σ shape fills the same fields as the cross case with the CPat_Sumi
                ' pattern, but leaves TOSI as it was.
                Case ab.di.σ
                    If StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecSteelColumn_SRC(i).StbSecColumn_SRC_ShapeT Is Nothing Then Continue For
                    Select Case Stc1
                        Case 1
                            cstax.BPat = SteelDesign.BasicTool.CPat_Sumi
                            cstax.BXShape = BXShape1 : cstax.BYShape = BYShape1
                            cstax.BKbr = New FileFormat.CCCSTAxStructure.SCCSTAxKABURI With {.FX = Kabatatekoutb, .WX = Kabayoko, .FY = KabaSokomuki, .WY = KabaSokoko}
                        Case 2
                            cstax.TPat = SteelDesign.BasicTool.CPat_Sumi
                            cstax.TXShape = BXShape1 : cstax.TYShape = BYShape1
                            cstax.TKbr = New FileFormat.CCCSTAxStructure.SCCSTAxKABURI With {.FX = Kabatatekoutb, .WX = Kabayoko, .FY = KabaSokomuki, .WY = KabaSokoko}
                        Case 3
                            cstax.BPat = SteelDesign.BasicTool.CPat_Sumi : cstax.TPat = SteelDesign.BasicTool.CPat_Sumi
                            cstax.BXShape = BXShape1 : cstax.BYShape = BYShape1
                            cstax.TXShape = BXShape1 : cstax.TYShape = BYShape1
                            cstax.BKbr = New FileFormat.CCCSTAxStructure.SCCSTAxKABURI With {.FX = Kabatatekoutb, .WX = Kabayoko, .FY = KabaSokomuki, .WY = KabaSokoko}
                            cstax.TKbr = cstax.BKbr
                    End Select
                ' Elements with no build-up shape change nothing.
                Case SteelDesign.BasicTool.BuildupShape.TNashi
            End Select
        Next
        ' A missing bottom MM value, meaning zero or below, is taken from the top when the top has
        ' one. For example, a BXShape.MM of 0 with a TXShape.MM of 25 becomes 25. This lets
        ' top-only steel still produce equal ends in the check that follows.
        If cstax.BXShape.MM <= 0 And cstax.TXShape.MM > 0 Then cstax.BXShape.MM = cstax.TXShape.MM
        If cstax.BYShape.MM <= 0 And cstax.TYShape.MM > 0 Then cstax.BYShape.MM = cstax.TYShape.MM

        ' The same collapse is applied to steel. When the pattern and every X and Y shape field
        ' match between the ends, TypeS becomes ab.di.apj. Covers and CFT flags are not part of
        ' this check.
        If cstax.TypeS <> ab.di.apj Then
            hanbetu = False
            If cstax.BPat = cstax.TPat AndAlso cstax.BXShape.KEI = cstax.TXShape.KEI AndAlso
               cstax.BXShape.HH = cstax.TXShape.HH AndAlso cstax.BXShape.BB = cstax.TXShape.BB AndAlso
               cstax.BXShape.TF = cstax.TXShape.TF AndAlso cstax.BXShape.TW = cstax.TXShape.TW AndAlso
               cstax.BXShape.RR = cstax.TXShape.RR AndAlso cstax.BXShape.MM = cstax.TXShape.MM AndAlso
               cstax.BYShape.KEI = cstax.TYShape.KEI AndAlso cstax.BYShape.HH = cstax.TYShape.HH AndAlso
               cstax.BYShape.BB = cstax.TYShape.BB AndAlso cstax.BYShape.TF = cstax.TYShape.TF AndAlso
               cstax.BYShape.TW = cstax.TYShape.TW AndAlso cstax.BYShape.RR = cstax.TYShape.RR AndAlso
               cstax.BYShape.MM = cstax.TYShape.MM Then hanbetu = True
            If hanbetu = True Then cstax.TypeS = ab.di.apj
        End If

        ' The final base sign is passed through ab.b.aat. This result is what the members record
        ' and what the table is searched by.
        cstax.Fugo = ab.b.aat(cstax.Fugo)

        ' Every collected member first records this sign. The renaming below may replace it with a
        ' suffixed sign.
        For i0 As Integer = 1 To mem
            defsec(i0).DefFugo = cstax.Fugo
        Next

        ' kihonfugo keeps the sign without a suffix, so each rename is built from the base and not
        ' from an earlier renamed value.
        Dim kihonfugo As String
        kihonfugo = cstax.Fugo
        ConvCommon.ConvLog.SecLog.SecErrorMes = ""
        ' ff is the story label used in rename messages. Bkai 2 with Tkai 4 gives "2～4", and Bkai
        ' 3 with Tkai 3 gives "3".
        ff = CStr(Bkai)
        If Tkai <> Bkai Then
            ff = CStr(Bkai) & "～" & CStr(Tkai)
        End If

        ' columnJointIds and CJTSTA are read with the same index from 1, and the first columnJointIds value
        ' equal to ZikanGentyo supplies the joint code.
        If DevelopmentFlag.ColGirJointSTA AndAlso ZikanGentyo > 0 AndAlso UBound(columnJointIds) > 0 Then
            '自動生成の柱梁継手符号がある場合追加
            For i As Integer = 1 To UBound(columnJointIds)
                If ZikanGentyo = columnJointIds(i) Then
                    cstax.JCFugo = CJTSTA(i).Fugo
                    ' Only the first equal id is used. Later ids with the same value are ignored.
                    Exit For
                End If
            Next

        End If

        'cccstaxの内枠②のデータが同じ場合,CSubMasterKEYが見つかっても新しく出力
        Dim Kaisatu As Boolean
        ' Kaisatu marks that an existing entry was reused for the current story. c0 counts the
        ' letter suffixes handed out across the whole range.
        Kaisatu = False
        Dim c0 As Integer = 0
        '内枠②のデータが同じかチェック
        For kai = Bkai To Tkai
            Kaisatu = False
            ' Only entries with the current sign whose Bkai to Tkai range contains this story are
            ' candidates. Because cstax.Fugo can change inside this loop, later entries are
            ' compared against the renamed sign.
            For i As Integer = 1 To BANC
                If CCCSTAX(i).Fugo = cstax.Fugo And (CCCSTAX(i).Bkai <= kai And kai <= CCCSTAX(i).Tkai) Then
                    ' The match covers shape, sizes, both rebar ends, bands, spacing, steel type,
                    ' both steel ends, covers and CFT flags. TOSI and JCFugo are not compared.
                    If (CCCSTAX(i).ST = cstax.ST AndAlso CCCSTAX(i).KEIJYO = cstax.KEIJYO _
                    AndAlso CCCSTAX(i).ST = cstax.ST AndAlso CCCSTAX(i).DX = cstax.DX AndAlso
                    CCCSTAX(i).DY = cstax.DY AndAlso CCCSTAX(i).TypeRC = cstax.TypeRC AndAlso
                    CCCSTAX(i).TKIN.FKEI = cstax.TKIN.FKEI AndAlso CCCSTAX(i).TKIN.HKEI = cstax.TKIN.HKEI AndAlso
                    CCCSTAX(i).TKIN.x1futo = cstax.TKIN.x1futo AndAlso CCCSTAX(i).TKIN.x1hoso = cstax.TKIN.x1hoso AndAlso
                    CCCSTAX(i).TKIN.x2futo = cstax.TKIN.x2futo AndAlso CCCSTAX(i).TKIN.x2hoso = cstax.TKIN.x2hoso AndAlso
                    CCCSTAX(i).TKIN.y1futo = cstax.TKIN.y1futo AndAlso CCCSTAX(i).TKIN.y1hoso = cstax.TKIN.y1hoso AndAlso
                    CCCSTAX(i).TKIN.y2futo = cstax.TKIN.y2futo AndAlso CCCSTAX(i).TKIN.y2hoso = cstax.TKIN.y2hoso AndAlso
                    CCCSTAX(i).BKIN.FKEI = cstax.BKIN.FKEI AndAlso CCCSTAX(i).BKIN.HKEI = cstax.BKIN.HKEI AndAlso
                    CCCSTAX(i).BKIN.x1futo = cstax.BKIN.x1futo AndAlso CCCSTAX(i).BKIN.x1hoso = cstax.BKIN.x1hoso AndAlso
                    CCCSTAX(i).BKIN.x2futo = cstax.BKIN.x2futo AndAlso CCCSTAX(i).BKIN.x2hoso = cstax.BKIN.x2hoso AndAlso
                    CCCSTAX(i).BKIN.y1futo = cstax.BKIN.y1futo AndAlso CCCSTAX(i).BKIN.y1hoso = cstax.BKIN.y1hoso AndAlso
                    CCCSTAX(i).BKIN.y2futo = cstax.BKIN.y2futo AndAlso CCCSTAX(i).BKIN.y2hoso = cstax.BKIN.y2hoso AndAlso
                    CCCSTAX(i).THOOP.KEI = cstax.THOOP.KEI AndAlso CCCSTAX(i).THOOP.XNUM = cstax.THOOP.XNUM AndAlso
                    CCCSTAX(i).THOOP.YNUM = cstax.THOOP.YNUM AndAlso CCCSTAX(i).THOOP.TYPS = cstax.THOOP.TYPS AndAlso
                    CCCSTAX(i).THOOP.PIT = cstax.THOOP.PIT AndAlso CCCSTAX(i).BHOOP.KEI = cstax.BHOOP.KEI AndAlso
                    CCCSTAX(i).BHOOP.XNUM = cstax.BHOOP.XNUM AndAlso CCCSTAX(i).BHOOP.YNUM = cstax.BHOOP.YNUM AndAlso
                    CCCSTAX(i).BHOOP.TYPS = cstax.BHOOP.TYPS AndAlso CCCSTAX(i).BHOOP.PIT = cstax.BHOOP.PIT AndAlso
                    CCCSTAX(i).THABA.KEI = cstax.THABA.KEI AndAlso CCCSTAX(i).THABA.PIT = cstax.THABA.PIT AndAlso
                    CCCSTAX(i).BHABA.KEI = cstax.BHABA.KEI AndAlso CCCSTAX(i).BHABA.PIT = cstax.BHABA.PIT AndAlso
                    CCCSTAX(i).TypeS = cstax.TypeS AndAlso CCCSTAX(i).TPat = cstax.TPat AndAlso
                    CCCSTAX(i).TXShape.KEI = cstax.TXShape.KEI AndAlso CCCSTAX(i).TXShape.HH = cstax.TXShape.HH AndAlso
                    CCCSTAX(i).TXShape.BB = cstax.TXShape.BB AndAlso CCCSTAX(i).TXShape.TF = cstax.TXShape.TF AndAlso
                    CCCSTAX(i).TXShape.TW = cstax.TXShape.TW AndAlso CCCSTAX(i).TXShape.RR = cstax.TXShape.RR AndAlso
                    CCCSTAX(i).TXShape.MM = cstax.TXShape.MM AndAlso CCCSTAX(i).TYShape.KEI = cstax.TYShape.KEI AndAlso
                    CCCSTAX(i).TYShape.HH = cstax.TYShape.HH AndAlso CCCSTAX(i).TYShape.BB = cstax.TYShape.BB AndAlso
                    CCCSTAX(i).TYShape.TF = cstax.TYShape.TF AndAlso CCCSTAX(i).TYShape.TW = cstax.TYShape.TW AndAlso
                    CCCSTAX(i).TYShape.RR = cstax.TYShape.RR AndAlso CCCSTAX(i).TYShape.MM = cstax.TYShape.MM AndAlso
                    CCCSTAX(i).TKbr.WX = cstax.TKbr.WX AndAlso CCCSTAX(i).TKbr.WY = cstax.TKbr.WY AndAlso
                    CCCSTAX(i).TKbr.FX = cstax.TKbr.FX AndAlso CCCSTAX(i).TKbr.FY = cstax.TKbr.FY AndAlso
                    CCCSTAX(i).TCFT = cstax.TCFT AndAlso CCCSTAX(i).BPat = cstax.BPat AndAlso
                    CCCSTAX(i).BXShape.KEI = cstax.BXShape.KEI AndAlso CCCSTAX(i).BXShape.HH = cstax.BXShape.HH AndAlso
                    CCCSTAX(i).BXShape.BB = cstax.BXShape.BB AndAlso CCCSTAX(i).BXShape.TF = cstax.BXShape.TF AndAlso
                    CCCSTAX(i).BXShape.TW = cstax.BXShape.TW AndAlso CCCSTAX(i).BXShape.RR = cstax.BXShape.RR AndAlso
                    CCCSTAX(i).BXShape.MM = cstax.BXShape.MM AndAlso CCCSTAX(i).BYShape.KEI = cstax.BYShape.KEI AndAlso
                    CCCSTAX(i).BYShape.HH = cstax.BYShape.HH AndAlso CCCSTAX(i).BYShape.BB = cstax.BYShape.BB AndAlso
                    CCCSTAX(i).BYShape.TF = cstax.BYShape.TF AndAlso CCCSTAX(i).BYShape.TW = cstax.BYShape.TW AndAlso
                    CCCSTAX(i).BYShape.RR = cstax.BYShape.RR AndAlso CCCSTAX(i).BYShape.MM = cstax.BYShape.MM AndAlso
                    CCCSTAX(i).BKbr.WX = cstax.BKbr.WX AndAlso CCCSTAX(i).BKbr.WY = cstax.BKbr.WY AndAlso
                    CCCSTAX(i).BKbr.FX = cstax.BKbr.FX AndAlso CCCSTAX(i).BKbr.FY = cstax.BKbr.FY AndAlso
                    CCCSTAX(i).BCFT = cstax.BCFT _
                     ) Then

                        ' An equal entry that lacks a joint code takes the new code and is not
                        ' counted as reused. Kaisatu stays False, so the rename step below still
                        ' runs for this entry.
                        If DevelopmentFlag.ColGirJointSTA = True AndAlso CCCSTAX(i).JCFugo = "" AndAlso cstax.JCFugo <> "" Then
                            '最下階の柱で柱梁継手符号がある場合追加
                            CCCSTAX(i).JCFugo = cstax.JCFugo
                        Else
                            Kaisatu = True

                        End If
                    End If

                    ' On reuse, every member points at entry i, and control jumps to the next
                    ' story without flushing the log. Kaisatu is reset at the start of each story,
                    ' so only the last story decides whether a new entry is added.
                    If Kaisatu Then
                        For j As Integer = 1 To mem
                            defsec(j).DefSectionNo = i
                        Next
                        ' The jump skips the message clearing below, so a rename message built
                        ' earlier in this story keeps its text in ConvCommon.ConvLog.SecLog.SecErrorMes.
                        GoTo KaiNext
                    End If
                    ' An entry with the same sign and story but different data produces a message
                    ' built from ab.di.apn and ab.di.apl, with the old and new signs. The
                    ' candidate is then renamed. For example, with base C1 and c0 = 0 the sign
                    ' becomes C1a, and the next conflict gives C1b.
                    ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.apn & ff & kihonfugo & ab.di.apl & ff & kihonfugo & Chr(97 + c0)
                    ' The suffix is Chr(97 + c0), so c0 from 0 to 25 gives a to z. A 27th
                    ' differing entry gives Chr(123), which is not a letter. c0 carries over from
                    ' story to story, as cstax.Fugo keeps the last rename, so a conflict on a later
                    ' story moves on to the next letter.
                    cstax.Fugo = kihonfugo & Chr(97 + c0)
                    ' Members follow the rename, so they carry the sign under which the record
                    ' will be stored.
                    For j As Integer = 1 To mem
                        defsec(j).DefFugo = cstax.Fugo
                    Next
                    c0 = c0 + 1
                End If
            Next
            ' Any rename message from this story is written once with AddSecLog(0) and then
            ' cleared, so messages from different stories are not merged.
            If ConvCommon.ConvLog.SecLog.SecErrorMes <> "" Then
                '柱梁用戻す
                Call ConvCommon.ConvLog.AddSecLog(0)
                ConvCommon.ConvLog.SecLog.SecErrorMes = ""
            End If
KaiNext:
        Next
        ' A new entry is added only when the last story of the range found no reusable entry. For
        ' example, with range 2 to 3, if story 2 reuses an entry but story 3 does not, a new entry
        ' is still added for the full range.
        If Kaisatu = False Then
            BANC = BANC + 1
            ' When the array is full it grows by ten spare slots at once. Preserve keeps the
            ' earlier entries.
            If UBound(CCCSTAX) < BANC Then ReDim Preserve CCCSTAX(BANC + 10) '再定義
            ' The new entry covers Bkai to Tkai and copies every field of the candidate, including
            ' the joint code and TOSI.
            CCCSTAX(BANC) = New FileFormat.CCCSTAxStructure With {.Bkai = Bkai, .Tkai = Tkai, .Fugo = cstax.Fugo, .ST = cstax.ST, .KEIJYO = cstax.KEIJYO,
            .DX = cstax.DX, .DY = cstax.DY, .TypeRC = cstax.TypeRC, .TKIN = cstax.TKIN, .BKIN = cstax.BKIN,
            .THOOP = cstax.THOOP, .BHOOP = cstax.BHOOP, .TSIN = cstax.TSIN, .BSIN = cstax.BSIN, .THABA = cstax.THABA,
            .BHABA = cstax.BHABA, .TypeS = cstax.TypeS, .TPat = cstax.TPat, .TXShape = cstax.TXShape, .TYShape = cstax.TYShape,
            .TKbr = cstax.TKbr, .TCFT = cstax.TCFT, .BPat = cstax.BPat, .BXShape = cstax.BXShape, .BYShape = cstax.BYShape,
            .BKbr = cstax.BKbr, .BCFT = cstax.BCFT, .TOSI = cstax.TOSI, .JCFugo = cstax.JCFugo}
            ' All collected members point at the new slot number BANC.
            For j As Integer = 1 To mem
                defsec(j).DefSectionNo = BANC
            Next
        End If

        ' MemberNum stays 0 when no member was collected, so the linking loop below does nothing
        ' in that case.
        Dim MemberNum As Integer = 0 '柱梁杭のループ数 
        If mem > 0 Then
            If k0 = 0 Then
                MemberNum = StbFile.StbModel.StbMembers.StbColumns.Count
            Else
                MemberNum = StbFile.StbModel.StbMembers.StbPosts.Count
            End If
        End If
        ' gGirPos is read from index 1, and STBHaichiInd holds a 0-based member position, which is
        ' why index i is matched against i - 1. Every defsec entry with that position overwrites
        ' the same gGirPos slot, so the last one wins.
        For i As Integer = 1 To MemberNum
            For j As Integer = 1 To mem
                If i - 1 = defsec(j).STBHaichiInd Then
                    '見つけた場合、その時の柱梁枠をキーに、杭にその番号をセット
                    DefinedSectionInd = ConvData.gGirPos(i).STBHaichiInd
                    ' The member entry takes the position, the section id, the final sign and the
                    ' table slot from defsec, and DefST is set to 3.
                    ConvData.gGirPos(i).STBHaichiInd = defsec(j).STBHaichiInd
                    ConvData.gGirPos(i).STBSectionID = defsec(j).STBSectionID
                    ConvData.gGirPos(i).DefFugo = defsec(j).DefFugo
                    ConvData.gGirPos(i).DefSectionNo = defsec(j).DefSectionNo
                    ConvData.gGirPos(i).DefST = 3
                End If
            Next
        Next

        'Cbpstaxstructure
        bcbp = New FileFormat.CBPSTAxStructure

        ' A base product record is built only when the section has StbSecBaseProduct. The story
        ' loop runs once, for Bkai only.
        If StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBaseProduct IsNot Nothing Then
            For kai = Bkai To Bkai
                Dim strset, strset2 As String, gpflag As Boolean
                strset = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBaseProduct.product_company
                strset2 = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBaseProduct.product_code
                ' The company and code strings are passed to ab.b.aat and then written back into
                ' the model's base product. The model itself is therefore updated here.
                ab.b.aat(strset, strset2)
                StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBaseProduct.product_company = strset
                StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBaseProduct.product_code = strset2

                ' The record uses the bottom story and the sign as finally stored, including any
                ' letter suffix.
                bcbp.Kai = kai
                bcbp.Fugo = cstax.Fugo
                bcbp.ProductName = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBaseProduct.product_company
                bcbp.ModelName = StbFile.StbModel.StbSections.StbSecColumns_SRC(Stbi - 1).StbSecBaseProduct.product_code
                gpflag = False
                ' An existing record with the same story and sign blocks the new one, so a
                ' repeated sign on the same story adds only one base product.
                For jj As Integer = 1 To BANB
                    If CBPSTAX(jj).Kai = kai AndAlso CBPSTAX(jj).Fugo = bcbp.Fugo Then
                        gpflag = True
                        Exit For
                    End If
                Next
                If gpflag = False Then
                    BANB = BANB + 1
                    If UBound(CBPSTAX) < BANB Then ReDim Preserve CBPSTAX(BANB + 10) '再定義
                    '画面から選択したPATを使う
                    CBPSTAX(BANB) = New FileFormat.CBPSTAxStructure With {.Kai = kai, .Fugo = bcbp.Fugo, .Pat = cstax.BPat, .ModelName = bcbp.ModelName, .ProductName = bcbp.ProductName}
                    ' The three-argument ab.b.aat returns a number. A value of zero or below logs
                    ' a message made from the pattern, product name and model name, then clears
                    ' the message text.
                    If ab.b.aat(CBPSTAX(BANB).ProductName, CBPSTAX(BANB).ModelName, cstax.BPat) <= 0 Then
                        ConvCommon.ConvLog.SecLog.SecErrorMes = ab.di.aya & cstax.BPat & ab.di.ayb & CBPSTAX(BANB).ProductName & ab.di.ayc & CBPSTAX(BANB).ModelName & ab.di.ayd
                        Call ConvCommon.ConvLog.AddSecLog(0)
                        ConvCommon.ConvLog.SecLog.SecErrorMes = ""
                    End If
                End If
            Next
        End If

        ' CBPSTAX is cut down to BANB + 1 elements, which drops the spare slots added by the
        ' growth step. CCCSTAX is not trimmed.
        ReDim Preserve CBPSTAX(BANB)

' Every skip jumps here. The tables, the counts and gGirPos stay unchanged, and the CBPSTAX trim
' does not run.
BypassCS14:
    End Sub

End Module
