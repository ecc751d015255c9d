' Copies one reinforced-concrete column section from the module-level StbDocument into a
' FileFormat.CCCSTAxStructure record, which the caller passes ByRef along with an index into
' StbSecColumns_RC. StbDocument must be loaded before xk is called. The shape and bar diameters
' are set first. The bar-arrangement type then selects one of four branches, which fill the
' counts, hoop data and pitches for a B-prefixed and a T-prefixed set of fields, reading from one
' or two arrangement entries. TypeRC ends as the value of ab.di.apj() when the B and T sets agree
' in every compared field; otherwise it keeps the value of ab.di.σ(), or whatever the branch or
' the incoming record gave it.
Partial Public Module FromSTB14

    ''' <summary>
    ''' Fills column from the RC column section at position index of StbDocument, which must be a valid index
    ''' into StbSecColumns_RC. BKIN and TKIN are replaced with new objects. BSIN, TSIN, BHOOP,
    ''' THOOP, BHABA and THABA are written field by field, so they must already exist on column, and
    ''' any field not set here keeps the value it had.
    ''' </summary>
    Private Sub xk(ByRef column As FileFormat.CCCSTAxStructure, ByVal index As Integer)

        ' n holds each axial bar total. i and x are read only right after an ab.b.aav call. All
        ' three are shared by every branch, so the T side reuses the same variables the B side
        ' just used.
        Dim i, n, x As Integer

        ' Zeroing gives a fixed start state. Because i and x are read only immediately after aav
        ' runs, an aav call skipped for a small count cannot push these values into BSIN or TSIN.
        i = 0 : n = 0 : x = 0

        'Dimension equal to Width & Depth of Column section

        If StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecFigure.StbSecFigureType = 2 Then 'circle
            ' Figure type 2 is handled as a circle: DX is forced to 0 and DY carries the diameter.
            ' Later DX >= DY tests therefore take the else path for any positive diameter.
            ' Example: D = 600 gives DX 0 and DY 600, and 0 >= 600 is false.
            column.KEIJYO = ab.di.Ы()
            column.DX = 0
            column.DY = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecFigure.StbSecCircle.D
        Else 'rectangle
            ' Every figure type other than 2 lands here and reads StbSecRect, so StbSecRect must
            ' be present for all of those sections.
            column.KEIJYO = ab.di.Щ()
            column.DX = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecFigure.StbSecRect.DX
            column.DY = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecFigure.StbSecRect.DY
        End If

        ' New objects clear any counts left from an earlier use of the record. The corner sums
        ' tested later therefore start from the type's defaults plus only what this method writes.
        column.BKIN = New FileFormat.CCCSTAxStructure.RCCSTAxMAINTEK                              'fHgiQ
        column.TKIN = New FileFormat.CCCSTAxStructure.RCCSTAxMAINTEK

        ' B and T main diameters come from the same source fields, so FKEI and HKEI start equal on
        ' both sides. Only the counts read later can make BKIN and TKIN differ.
        column.BKIN.FKEI = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).D_reinforcement_main            'ε (mm)L
        column.BKIN.HKEI = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).D_reinforcement_2nd_main

        column.TKIN.FKEI = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).D_reinforcement_main            '΅
        column.TKIN.HKEI = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).D_reinforcement_2nd_main

        ' Axial diameters are read the same way for both sides. HKEI here is blanked again on both
        ' sides if a circular arrangement is chosen.
        column.BSIN.FKEI = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).D_reinforcement_axial           'LiL
        column.BSIN.HKEI = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).D_reinforcement_2nd_axial

        column.TSIN.FKEI = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).D_reinforcement_axial          '΅
        column.TSIN.HKEI = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).D_reinforcement_2nd_axial

        ' Both hoop groups start with the bare hoop diameter text. The block below may place a
        ' strength-derived prefix in front of it.
        column.BHOOP.KEI = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).D_reinforcement_band           '̃uL
        column.THOOP.KEI = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).D_reinforcement_band           'A
        ' A prefix is added only when the section has hoop strength text and a hoop diameter is
        ' present. ab.b.aau combines the two into the prefix. If either input is empty, or aau
        ' returns an empty string, KEI stays the bare diameter.
        Dim sfv As String = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).strength_reinforcement_band
        If sfv <> "" Then
            Dim v1 As String = column.BHOOP.KEI
            Dim sfv2 As String = ""
            If v1 <> "" Then
                sfv2 = ab.b.aau(sfv, v1)
            End If
            If sfv2 <> "" Then
                ' The prefix goes in front of v1 rather than replacing it: with prefix P and
                ' diameter text D10 the result is PD10. THOOP copies the finished BHOOP text, so
                ' both hoop groups keep identical KEI and the final equality test is not affected.
                column.BHOOP.KEI = sfv2 & v1
                column.THOOP.KEI = column.BHOOP.KEI                                                                                          '‘¤‘fn–{‹“Ž©“®C³
            End If
        End If

        ' Both sides take the same bar-spacing diameter text, so BHABA.KEI and THABA.KEI always
        ' match in the final comparison.
        column.BHABA.KEI = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).D_bar_spacing                 'ΉXlϋΊΉpL
        column.THABA.KEI = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).D_bar_spacing                 'Ž

        ' With no arrangement, no counts, pitches or hoop types are written here, and TypeRC keeps
        ' its incoming value. Only the final check at the end of the method can still change it.
        If StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement IsNot Nothing Then

            ' Arrangement types map as follows: 2 is rectangular with separate entries 0 and 1, 3
            ' is circular with one shared entry, 4 is circular with entries 0 and 1, and any other
            ' value uses the shared rectangular entry.
            Select Case StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecBar_ArrangementType
                Case 2  'Argument type : Rectangle
                    ' TypeRC starts as the differing value. It is raised to the same value only
                    ' after every compared B and T field turns out equal below.
                    column.TypeRC = ab.di.σ()                                                                       'σ
                    ' Entry 0 of StbSecRect_Column_Not_Same fills the B-prefixed fields and entry
                    ' 1 fills the T-prefixed ones, so the list must hold at least two entries.
                    column.BKIN.x1futo = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).count_main_X_1st                 'x1ϋ
                    column.BKIN.x2futo = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).count_main_X_2nd                 'x2ϋ
                    column.BKIN.y1futo = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).count_main_Y_1st                 'y1ϋ
                    column.BKIN.y2futo = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).count_main_Y_2nd                 'y2ϋ

                    column.BKIN.x1hoso = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).count_2nd_main_X_1st             'x1΄
                    column.BKIN.x2hoso = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).count_2nd_main_X_2nd             'x2΄
                    column.BKIN.y1hoso = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).count_2nd_main_Y_1st             'y1΄
                    column.BKIN.y2hoso = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).count_2nd_main_Y_2nd             'y2΄

                    ' Corner rule: when the corner kind names the x direction, the y direction or
                    ' both, and that direction's x2futo plus x2hoso (or y2futo plus y2hoso) is
                    ' zero, the futo count is set to 2. Example: x2futo 0 and x2hoso 0 give x2futo
                    ' 2. With x2hoso 1, x2futo stays 0.
                    Select Case StbDocument.StbModel.StbSections.StbSecColumns_RC(index).kind_reinforcement_corner
                        Case ab.di.axu() ' ja-JP: xA
                            If column.BKIN.x2futo + column.BKIN.x2hoso = 0 Then
                                column.BKIN.x2futo = 2
                            End If
                        Case ab.di.axv() ' ja-JP: yA
                            If column.BKIN.y2futo + column.BKIN.y2hoso = 0 Then
                                column.BKIN.y2futo = 2
                            End If
                        Case ab.di.axw() ' ja-JP: xAyA
                            If column.BKIN.x2futo + column.BKIN.x2hoso = 0 Then
                                column.BKIN.x2futo = 2
                            End If
                            If column.BKIN.y2futo + column.BKIN.y2hoso = 0 Then
                                column.BKIN.y2futo = 2
                            End If
                    End Select

                    ' count_axial is split with ab.b.aav only when it is at least 4. Below that,
                    ' the BSIN x and y counts keep whatever they held on entry, because this
                    ' method never replaces BSIN.
                    n = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).count_axial         'LiL{
                    If n >= 4 Then
                        ab.b.aav(n, i, x)
                        ' When DX >= DY, i goes to the x count and x to the y count; otherwise
                        ' they are swapped. Example: if aav left i = 3 and x = 2, an 800 by 600
                        ' section gets xfuto 3 and yfuto 2, while a 600 by 800 section gets xfuto
                        ' 2 and yfuto 3.
                        If column.DX >= column.DY Then
                            column.BSIN.xfuto = i
                            column.BSIN.yfuto = x
                        Else
                            column.BSIN.xfuto = x
                            column.BSIN.yfuto = i
                        End If
                    End If
                    ' A per-direction count above zero overrides the split value. For example,
                    ' count_axial_X = 3 replaces any xfuto from aav, while a zero leaves the
                    ' earlier value in place.
                    If StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).count_axial_X > 0 Then
                        column.BSIN.xfuto = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).count_axial_X
                    End If
                    If StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).count_axial_Y > 0 Then
                        column.BSIN.yfuto = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).count_axial_Y
                    End If
                    ' xhoso and yhoso are written only when positive, so a zero in the document
                    ' keeps any prior value already in the record.
                    If StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).count_2nd_axial_X > 0 Then
                        column.BSIN.xhoso = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).count_2nd_axial_X
                    End If
                    If StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).count_2nd_axial_Y > 0 Then
                        column.BSIN.yhoso = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).count_2nd_axial_Y
                    End If

                    ' Centre distances are copied only when some axial count is positive, and each
                    ' one only when it is above zero. Otherwise Dsx and Dsy keep their previous
                    ' values, which then take part in the B/T comparison.
                    If column.BSIN.xfuto + column.BSIN.xhoso + column.BSIN.yfuto + column.BSIN.yhoso > 0 Then
                        Dim bKgcenter_X#, bKgcenter_Y#
                        bKgcenter_X = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).center_reinforcement_axial_X
                        bKgcenter_Y = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).center_reinforcement_axial_Y

                        If bKgcenter_X > 0 Then
                            column.BSIN.Dsx = bKgcenter_X
                        End If
                        If bKgcenter_Y > 0 Then
                            column.BSIN.Dsy = bKgcenter_Y
                        End If
                    End If

                    ' Hoop pitch and the per-direction hoop counts are copied as given, zeros
                    ' included, unlike the axial counts above.
                    column.BHOOP.PIT = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).pitch_band        '%s

                    column.BHOOP.XNUM = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).count_band_dir_X
                    column.BHOOP.YNUM = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).count_band_dir_Y


                    ' TYPS holds the value of ab.di.Β() for a spiral hoop and an empty string
                    ' otherwise. It is part of the B/T comparison.
                    If StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).isSpiral_band = True Then         'őtgpł
                        column.BHOOP.TYPS = ab.di.Β() '̃uL őt
                    Else
                        column.BHOOP.TYPS = ""
                    End If

                    ' The spacing-bar pitch comes from entry 0 for the B side, and the T side
                    ' reads its pitch from entry 1.
                    column.BHABA.PIT = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(0).pitch_bar_spacing        '%s   'ΉXlϋΊΉpL


                    ' The T side repeats the same steps on entry 1, reusing n, i and x, which
                    ' still hold the B side's values until they are overwritten.
                    column.TKIN.x1futo = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).count_main_X_1st                 'x1ϋ
                    column.TKIN.x2futo = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).count_main_X_2nd                  'x2ϋ
                    column.TKIN.y1futo = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).count_main_Y_1st                  'y1ϋ
                    column.TKIN.y2futo = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).count_main_Y_2nd                  'y2ϋ

                    column.TKIN.x1hoso = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).count_2nd_main_X_1st              'x1΄
                    column.TKIN.x2hoso = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).count_2nd_main_X_2nd              'x2΄
                    column.TKIN.y1hoso = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).count_2nd_main_Y_1st              'y1΄
                    column.TKIN.y2hoso = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).count_2nd_main_Y_2nd              'y2΄

                    ' The same corner rule as for BKIN is applied to the TKIN counts just read
                    ' from entry 1.
                    Select Case StbDocument.StbModel.StbSections.StbSecColumns_RC(index).kind_reinforcement_corner
                        Case ab.di.axu() ' ja-JP: xA
                            If column.TKIN.x2futo + column.TKIN.x2hoso = 0 Then
                                column.TKIN.x2futo = 2
                            End If
                        Case ab.di.axv() ' ja-JP: yA
                            If column.TKIN.y2futo + column.TKIN.y2hoso = 0 Then
                                column.TKIN.y2futo = 2
                            End If
                        Case ab.di.axw() ' ja-JP: xAyA
                            If column.TKIN.x2futo + column.TKIN.x2hoso = 0 Then
                                column.TKIN.x2futo = 2
                            End If
                            If column.TKIN.y2futo + column.TKIN.y2hoso = 0 Then
                                column.TKIN.y2futo = 2
                            End If
                    End Select

                    ' n is overwritten with entry 1's total. When it is below 4, the TSIN x and y
                    ' counts keep their prior values even if the B side was split.
                    n = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).count_axial         'LiL{
                    If n >= 4 Then
                        ab.b.aav(n, i, x)
                        If column.DX >= column.DY Then
                            column.TSIN.xfuto = i
                            column.TSIN.yfuto = x
                        Else
                            column.TSIN.xfuto = x
                            column.TSIN.yfuto = i
                        End If
                    End If
                    If StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).count_axial_X > 0 Then
                        column.TSIN.xfuto = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).count_axial_X
                    End If
                    If StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).count_axial_Y > 0 Then
                        column.TSIN.yfuto = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).count_axial_Y
                    End If
                    If StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).count_2nd_axial_X > 0 Then
                        column.TSIN.xhoso = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).count_2nd_axial_X
                    End If
                    If StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).count_2nd_axial_Y > 0 Then
                        column.TSIN.yhoso = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).count_2nd_axial_Y
                    End If

                    ' The same rule as for BSIN applies: TSIN centre distances are set only when a
                    ' TSIN axial count is positive and each distance is above zero.
                    If column.TSIN.xfuto + column.TSIN.xhoso + column.TSIN.yfuto + column.TSIN.yhoso > 0 Then
                        Dim bKgcenter_X#, bKgcenter_Y#
                        bKgcenter_X = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).center_reinforcement_axial_X
                        bKgcenter_Y = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).center_reinforcement_axial_Y

                        If bKgcenter_X > 0 Then
                            column.TSIN.Dsx = bKgcenter_X
                        End If
                        If bKgcenter_Y > 0 Then
                            column.TSIN.Dsy = bKgcenter_Y
                        End If
                    End If


                    ' T hoop pitch, counts and spiral type come from entry 1, so any difference
                    ' from entry 0 keeps TypeRC at the differing value.
                    column.THOOP.PIT = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).pitch_band      '%s
                    column.THOOP.XNUM = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).count_band_dir_X
                    column.THOOP.YNUM = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).count_band_dir_Y
                    If StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).isSpiral_band = True Then 'čtgpł
                        column.THOOP.TYPS = ab.di.Β()
                    Else
                        column.THOOP.TYPS = ""
                    End If

                    column.THABA.PIT = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Not_Same(1).pitch_bar_spacing      '%s     'ΉXlϋΊΉpL


                    ' The section is marked the same only when every main and axial count, centre
                    ' distance, hoop pitch, hoop count, hoop type and spacing pitch match between
                    ' B and T. Diameters are not tested here because both sides were read from the
                    ' same fields.
                    If (column.BKIN.x1futo = column.TKIN.x1futo) And (column.BKIN.x2futo = column.TKIN.x2futo) Then
                        If (column.BKIN.y1futo = column.TKIN.y1futo) And (column.BKIN.y2futo = column.TKIN.y2futo) Then
                            If (column.BKIN.x1hoso = column.TKIN.x1hoso) And (column.BKIN.x2hoso = column.TKIN.x2hoso) Then
                                If (column.BKIN.y1hoso = column.TKIN.y1hoso) And (column.BKIN.y2hoso = column.TKIN.y2hoso) Then
                                    If (column.BSIN.xfuto = column.TSIN.xfuto) And (column.BSIN.yfuto = column.TSIN.yfuto) Then
                                        If (column.BSIN.xhoso = column.TSIN.xhoso) And (column.BSIN.yhoso = column.TSIN.yhoso) Then
                                            If (column.BSIN.Dsx = column.TSIN.Dsx) And (column.BSIN.Dsy = column.TSIN.Dsy) Then
                                                If (column.BHOOP.PIT = column.THOOP.PIT) And (column.BHOOP.XNUM = column.THOOP.XNUM) And (column.BHOOP.YNUM = column.THOOP.YNUM) And (column.BHOOP.TYPS = column.THOOP.TYPS) And (column.BHABA.PIT = column.THABA.PIT) Then
                                                    column.TypeRC = ab.di.apj() 'ꊴꊳ (Same shape)
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                ' With a single shared circular entry, TypeRC is set to the same value at once.
                ' All B groups are copied to T afterwards, so no comparison is needed.
                Case 3 'CircleType and same
                    column.TypeRC = ab.di.apj() 'ꊴꊳ(Same)
                    ' Secondary diameters are blanked on all four bar groups, so a circular
                    ' section carries only the main diameter text.
                    column.BKIN.HKEI = ""                                                        'LiL‘΅‘
                    column.TKIN.HKEI = ""
                    column.BSIN.HKEI = ""
                    column.TSIN.HKEI = ""

                    ' Only x1futo holds the circular main bar count. The other BKIN counts stay at
                    ' the defaults of the object created earlier in the method.
                    column.BKIN.x1futo = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecCircle_Column_Same.count_main       'ϋe
                    ' The axial total is stored whole in xfuto when it is 4 or more, with no aav
                    ' split. The X centre distance, if positive, fills both Dsx and Dsy.
                    n = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecCircle_Column_Same.count_axial     'LiL
                    If n >= 4 Then
                        column.BSIN.xfuto = n
                        Dim bKgcenter_X#
                        bKgcenter_X = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).center_reinforcement_axial_X

                        If bKgcenter_X > 0.0 Then
                            column.BSIN.Dsx = bKgcenter_X
                            column.BSIN.Dsy = bKgcenter_X
                        End If
                    End If

                    ' Only XNUM receives the circular hoop count, and YNUM keeps whatever value it
                    ' held.
                    column.BHOOP.XNUM = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecCircle_Column_Same.count_band       'uL\qi

                    column.BHOOP.PIT = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecCircle_Column_Same.pitch_band        '%s

                    If StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecCircle_Column_Same.isSpiral_band = True Then  'őtgpł
                        column.BHOOP.TYPS = ab.di.Β() '̃uL őt
                    Else
                        column.BHOOP.TYPS = ""
                    End If

                    column.BHABA.PIT = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecCircle_Column_Same.pitch_bar_spacing        '%s       'ΉXlϋΊΉpL

                    ' Assigning the B groups to T makes the T side carry the B values, which the
                    ' same-type mark set at the start of this branch relies on.
                    column.TKIN = column.BKIN
                    column.TSIN = column.BSIN
                    column.THOOP = column.BHOOP
                    column.THABA = column.BHABA
                ' With two circular entries, TypeRC starts as the differing value and is raised by
                ' the comparison below.
                Case 4 'CircleType and different
                    column.TypeRC = ab.di.σ() 'σ(Different)
                    column.BKIN.HKEI = ""                                                        'LiL‘΅‘
                    column.TKIN.HKEI = ""
                    column.BSIN.HKEI = ""
                    column.TSIN.HKEI = ""

                    ' Entry 0 of StbSecCircle_Column_Not_Same fills the B side and entry 1 fills
                    ' the T side, so that list needs at least two entries.
                    column.BKIN.x1futo = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecCircle_Column_Not_Same(0).count_main       'ϋe
                    n = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecCircle_Column_Not_Same(0).count_axial         'LiL
                    If n >= 4 Then
                        column.BSIN.xfuto = n

                        Dim bKgcenter_X#
                        bKgcenter_X = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).center_reinforcement_axial_X

                        If bKgcenter_X > 0.0 Then
                            column.BSIN.Dsx = bKgcenter_X
                            column.BSIN.Dsy = bKgcenter_X
                        End If
                    End If
                    column.BHOOP.XNUM = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecCircle_Column_Not_Same(0).count_band       'uL\qi
                    column.BHOOP.PIT = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecCircle_Column_Not_Same(0).pitch_band        '%s
                    If StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecCircle_Column_Not_Same(0).isSpiral_band = True Then  'őtgpł
                        column.BHOOP.TYPS = ab.di.Β() '̃uL őt
                    Else
                        column.BHOOP.TYPS = ""
                    End If
                    column.BHABA.PIT = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecCircle_Column_Not_Same(0).pitch_bar_spacing        '%s          'ΉXlϋΊΉpL


                    ' Only TKIN.x1futo is written for the T side. The other TKIN counts stay at
                    ' the defaults of their new object, just as on BKIN, so they compare equal.
                    column.TKIN.x1futo = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecCircle_Column_Not_Same(1).count_main       'ϋe
                    n = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecCircle_Column_Not_Same(1).count_axial         'LiL
                    ' When entry 1 has fewer than 4 axial bars, the TSIN count and distances keep
                    ' their previous values, and the comparison below then tests those values.
                    If n >= 4 Then
                        column.TSIN.xfuto = n

                        Dim bKgcenter_X#
                        bKgcenter_X = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).center_reinforcement_axial_X

                        If bKgcenter_X > 0.0 Then
                            column.TSIN.Dsx = bKgcenter_X
                            column.TSIN.Dsy = bKgcenter_X
                        End If

                    End If
                    column.THOOP.XNUM = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecCircle_Column_Not_Same(1).count_band       'uL\qi
                    column.THOOP.PIT = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecCircle_Column_Not_Same(1).pitch_band        '%s
                    If StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecCircle_Column_Not_Same(1).isSpiral_band = True Then  'čtgpł
                        column.THOOP.TYPS = ab.di.Β()
                    Else
                        column.THOOP.TYPS = ""
                    End If
                    column.THABA.PIT = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecCircle_Column_Not_Same(1).pitch_bar_spacing        '%s       'ΉXlϋΊΉpL

                    ' This is the same full comparison as for rectangles. Fields this branch never
                    ' writes, such as hoop YNUM, are compared with whatever they held on entry.
                    If (column.BKIN.x1futo = column.TKIN.x1futo) And (column.BKIN.x2futo = column.TKIN.x2futo) Then
                        If (column.BKIN.y1futo = column.TKIN.y1futo) And (column.BKIN.y2futo = column.TKIN.y2futo) Then
                            If (column.BKIN.x1hoso = column.TKIN.x1hoso) And (column.BKIN.x2hoso = column.TKIN.x2hoso) Then
                                If (column.BKIN.y1hoso = column.TKIN.y1hoso) And (column.BKIN.y2hoso = column.TKIN.y2hoso) Then
                                    If (column.BSIN.xfuto = column.TSIN.xfuto) And (column.BSIN.yfuto = column.TSIN.yfuto) Then
                                        If (column.BSIN.xhoso = column.TSIN.xhoso) And (column.BSIN.yhoso = column.TSIN.yhoso) Then
                                            If (column.BSIN.Dsx = column.TSIN.Dsx) And (column.BSIN.Dsy = column.TSIN.Dsy) Then
                                                If (column.BHOOP.PIT = column.THOOP.PIT) And (column.BHOOP.XNUM = column.THOOP.XNUM) And (column.BHOOP.YNUM = column.THOOP.YNUM) And (column.BHOOP.TYPS = column.THOOP.TYPS) And (column.BHABA.PIT = column.THABA.PIT) Then
                                                    column.TypeRC = ab.di.apj() 'ꊴꊳ(Same shape)
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                ' TypeRC is set to the same value before the shared rectangular entry is checked.
                ' If that entry is Nothing, the section is still marked the same, and only the
                ' shape and diameters have been filled.
                Case Else
                    column.TypeRC = ab.di.apj()

                    If StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Same IsNot Nothing Then   'ϋe\qi gpŇ«Ąžą
                        column.BKIN.x1futo = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Same.count_main_X_1st           'x1ϋ
                        column.BKIN.x2futo = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Same.count_main_X_2nd           'x2ϋ
                        column.BKIN.y1futo = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Same.count_main_Y_1st           'y1ϋ
                        column.BKIN.y2futo = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Same.count_main_Y_2nd           'y2ϋ

                        column.BKIN.x1hoso = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Same.count_2nd_main_X_1st       'x1΄
                        column.BKIN.x2hoso = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Same.count_2nd_main_X_2nd       'x2΄
                        column.BKIN.y1hoso = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Same.count_2nd_main_Y_1st       'y1΄
                        column.BKIN.y2hoso = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Same.count_2nd_main_Y_2nd       'y2΄

                        ' The corner rule is applied to the shared entry's counts before they are
                        ' copied to the T side.
                        Select Case StbDocument.StbModel.StbSections.StbSecColumns_RC(index).kind_reinforcement_corner
                            Case ab.di.axu() ' ja-JP: xA
                                If column.BKIN.x2futo + column.BKIN.x2hoso = 0 Then
                                    column.BKIN.x2futo = 2
                                End If
                            Case ab.di.axv() ' ja-JP: yA
                                If column.BKIN.y2futo + column.BKIN.y2hoso = 0 Then
                                    column.BKIN.y2futo = 2
                                End If
                            Case ab.di.axw() ' ja-JP: xAyA
                                If column.BKIN.x2futo + column.BKIN.x2hoso = 0 Then
                                    column.BKIN.x2futo = 2
                                End If
                                If column.BKIN.y2futo + column.BKIN.y2hoso = 0 Then
                                    column.BKIN.y2futo = 2
                                End If
                        End Select

                        ' The split follows the same rules as for type 2: aav is used only for
                        ' totals of 4 or more, and explicit per-direction counts above zero
                        ' override its result.
                        n = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Same.count_axial       'LiL{
                        If n >= 4 Then
                            ab.b.aav(n, i, x)
                            If column.DX >= column.DY Then
                                column.BSIN.xfuto = i
                                column.BSIN.yfuto = x
                            Else
                                column.BSIN.xfuto = x
                                column.BSIN.yfuto = i
                            End If
                        End If
                        If StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Same.count_axial_X > 0 Then
                            column.BSIN.xfuto = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Same.count_axial_X
                        End If
                        If StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Same.count_axial_Y > 0 Then
                            column.BSIN.yfuto = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Same.count_axial_Y
                        End If
                        If StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Same.count_2nd_axial_X > 0 Then
                            column.BSIN.xhoso = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Same.count_2nd_axial_X
                        End If
                        If StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Same.count_2nd_axial_Y > 0 Then
                            column.BSIN.yhoso = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Same.count_2nd_axial_Y
                        End If

                        If column.BSIN.xfuto + column.BSIN.xhoso + column.BSIN.yfuto + column.BSIN.yhoso > 0 Then
                            Dim bKgcenter_X#, bKgcenter_Y#
                            bKgcenter_X = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).center_reinforcement_axial_X
                            bKgcenter_Y = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).center_reinforcement_axial_Y

                            If bKgcenter_X > 0 Then
                                column.BSIN.Dsx = bKgcenter_X
                            End If
                            If bKgcenter_Y > 0 Then
                                column.BSIN.Dsy = bKgcenter_Y
                            End If

                        End If

                        column.BHOOP.PIT = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Same.pitch_band          '%s

                        column.BHOOP.XNUM = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Same.count_band_dir_X
                        column.BHOOP.YNUM = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Same.count_band_dir_Y

                        If StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Same.isSpiral_band = True Then               'őtgpł
                            column.BHOOP.TYPS = ab.di.Β() '̃uL őt
                        Else
                            column.BHOOP.TYPS = ""
                        End If

                        column.BHABA.PIT = StbDocument.StbModel.StbSections.StbSecColumns_RC(index).StbSecBar_Arrangement.StbSecRect_Column_Same.pitch_bar_spacing        '%s    'ΉXlϋΊΉpL

                        ' The T groups receive the B groups, so both sides match the shared entry
                        ' and the same-type mark set above holds.
                        column.TKIN = column.BKIN
                        column.TSIN = column.BSIN
                        column.THOOP = column.BHOOP
                        column.THABA = column.BHABA


                    End If

            End Select
        End If


        ' This final check runs after every path, including the no-arrangement case. A record
        ' still at the differing value is raised to the same value when diameters, counts, centre
        ' distances, hoop data and pitches all match. VB's And evaluates every operand, so all
        ' fields on both sides are read even after the first mismatch.
        If column.TypeRC = ab.di.σ() And column.BKIN.FKEI = column.TKIN.FKEI And column.BKIN.HKEI = column.TKIN.HKEI And column.BSIN.FKEI = column.TSIN.FKEI And column.BSIN.HKEI = column.TSIN.HKEI And column.BHOOP.KEI = column.THOOP.KEI And column.BHABA.KEI = column.THABA.KEI _
            And (column.BKIN.x1futo = column.TKIN.x1futo) And (column.BKIN.x2futo = column.TKIN.x2futo) And (column.BKIN.y1futo = column.TKIN.y1futo) And (column.BKIN.y2futo = column.TKIN.y2futo) _
            And (column.BKIN.x1hoso = column.TKIN.x1hoso) And (column.BKIN.x2hoso = column.TKIN.x2hoso) And (column.BKIN.y1hoso = column.TKIN.y1hoso) And (column.BKIN.y2hoso = column.TKIN.y2hoso) _
            And (column.BSIN.xfuto = column.TSIN.xfuto) And (column.BSIN.yfuto = column.TSIN.yfuto) _
            And (column.BSIN.xhoso = column.TSIN.xhoso) And (column.BSIN.yhoso = column.TSIN.yhoso) _
            And (column.BSIN.Dsx = column.TSIN.Dsx) And (column.BSIN.Dsy = column.TSIN.Dsy) _
            And (column.BHOOP.PIT = column.THOOP.PIT) And (column.BHOOP.XNUM = column.THOOP.XNUM) And (column.BHOOP.YNUM = column.THOOP.YNUM) And (column.BHOOP.TYPS = column.THOOP.TYPS) _
            And (column.BHABA.PIT = column.THABA.PIT) Then
            column.TypeRC = ab.di.apj() 'ꊴꊳ(Same shape)
        End If


    End Sub

End Module
