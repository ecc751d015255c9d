' Converts the steel part of an SRC column section in the loaded StbDocument model into one or two
' SCCSTAxSHAPE records plus four offsets. A direction code chooses which steel element is read.
' Shape lookup errors are written through ConvCommon.ConvLog and processing continues.
' GetSRCSteelShape takes reference sizes from the section's concrete outline and fills each shape
' through 鋼材形状取得 and ab.b.aau. For one direction code it also searches the member columns for a
' placement offset and passes it, with the mirror flag, to CalcTOffset. ParseShapeKind splits a
' shape string into a kind code and a number, SetDiffBarArea maps a key to a fixed value, and
' OffsetPoints holds four parallel arrays.
Option Strict Off
Option Explicit On

Partial Public Module FromSTB14

#Region "GetSRCSteelShape"
    ''' <summary>
    ''' Returns 0, or -1 once any shape lookup in the chosen branch reports error text. _SectionIDC
    ''' is 1-based into StbSecColumns_SRC, while _SteelNum indexes StbSecSteelColumn_SRC directly.
    ''' Each branch uses the offset slots in its own way, so callers must read _Shape1/_Shape2 and
    ''' the four offsets according to the same direction code. mirror only affects the ab.di.σ
    ''' branch.
    ''' </summary>
    Private Function GetSRCSteelShape(ByVal _SectionIDC As Integer, ByVal _SteelNum As Integer, ByVal _DirectionType As String, ByRef _Shape1 As FileFormat.CCCSTAxStructure.SCCSTAxSHAPE,
                           ByRef _Shape2 As FileFormat.CCCSTAxStructure.SCCSTAxSHAPE,
                           ByRef _OffsetY1 As Double, ByRef _OffsetX1 As Double, ByRef _OffsetY2 As Double, ByRef _OffsetX2 As Double, Optional mirror As Integer = 0) As Integer

        Dim strTmp As String = ""
        Dim strTmp2 As String = ""
        ' Reference sizes of the concrete outline. For a circle both hold the diameter, otherwise
        ' DX and DY. They are used only to turn T-shape offsets into positions measured from the
        ' section centre.
        Dim kijunD As Double
        Dim kijunB As Double

        Dim kind As String = ""

        Dim kind2 As String = ""

        Dim returnvalues As Integer = 0

        Dim KIndexTmp As String = ""
        Dim strtmp3 As String = ""
        Dim strtmp4 As String = ""

        ' Placement offsets of the first matching member column. They stay 0 when the search is
        ' skipped or finds nothing.
        Dim offset_wx As Double = 0
        Dim offset_wy As Double = 0

        ' Both shapes are reset on every call, but the ByRef offsets are not. If the direction
        ' code matches no case, or the chosen steel element is Nothing, the caller's offset values
        ' come back unchanged and the result is 0.
        _Shape1 = New FileFormat.CCCSTAxStructure.SCCSTAxSHAPE
        _Shape2 = New FileFormat.CCCSTAxStructure.SCCSTAxSHAPE

        ' Only an exact Circle figure type reads StbSecCircle; every other type is read as a
        ' rectangle.
        If StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecFigure.StbSecFigureType = STBSecFigureType.Circle Then
            kijunD = StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecFigure.StbSecCircle.D
            kijunB = kijunD
        Else
            kijunD = StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecFigure.StbSecRect.DX
            kijunB = StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecFigure.StbSecRect.DY
        End If

        Select Case _DirectionType
            Case ab.di.Θ
                ' A single-shape branch: only _Shape1 is filled, and _Shape2 stays a fresh empty
                ' record.
                If Not StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeH Is Nothing Then
                    kind = StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeH.shape

                    鋼材形状取得(_Shape1, kind, KIndexTmp, strTmp, 0)

                    ' An error message is recorded and ConvCommon.ConvLog.AddSecLog(0) is called, but processing goes
                    ' on, so MM and the offsets are still set for a failed shape.
                    If strTmp <> "" Then
                        returnvalues = -1
                        ConvCommon.ConvLog.SecLog.SecErrorMes = strTmp
                        ConvCommon.ConvLog.AddSecLog(0)

                    End If

                    _Shape1.MM = ab.b.aau(StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeH.strength_main)
                    ' The element's own direction_type decides whether its offsets go into the
                    ' first or the second offset pair; the unused pair is zeroed.
                    If StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeH.direction_type = ab.di.Θ Then

                        _OffsetY1 = StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeH.offset_Y
                        _OffsetX1 = StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeH.offset_X
                        _OffsetY2 = 0
                        _OffsetX2 = 0
                    Else
                        _OffsetY1 = 0
                        _OffsetX1 = 0
                        _OffsetY2 = StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeH.offset_Y
                        _OffsetX2 = StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeH.offset_X
                    End If

                End If

            ' Box and pipe use the same layout as each other. Both Y slots are zeroed, offset_X
            ' goes to _OffsetX1 and offset_Y goes to _OffsetX2, not to a Y slot.
            Case ab.di.ayp
                If Not StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeBox Is Nothing Then
                    kind = StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeBox.shape

                    鋼材形状取得(_Shape1, kind, KIndexTmp, strTmp, 0)

                    If strTmp <> "" Then
                        returnvalues = -1
                        ConvCommon.ConvLog.SecLog.SecErrorMes = strTmp
                        ConvCommon.ConvLog.AddSecLog(0)

                    End If

                    _Shape1.MM = ab.b.aau(StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeBox.strength_main)
                    _OffsetY1 = 0
                    _OffsetX1 = StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeBox.offset_X
                    _OffsetY2 = 0
                    _OffsetX2 = StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeBox.offset_Y

                End If
            Case ab.di.ayq
                If Not StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapePipe Is Nothing Then
                    kind = StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapePipe.shape

                    鋼材形状取得(_Shape1, kind, KIndexTmp, strTmp, 0)

                    If strTmp <> "" Then
                        returnvalues = -1
                        ConvCommon.ConvLog.SecLog.SecErrorMes = strTmp
                        ConvCommon.ConvLog.AddSecLog(0)

                    End If

                    _Shape1.MM = ab.b.aau(StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapePipe.strength_main)
                    _OffsetY1 = 0
                    _OffsetX1 = StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapePipe.offset_X
                    _OffsetY2 = 0
                    _OffsetX2 = StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapePipe.offset_Y

                End If

            Case ab.di.ayr

                ' Two-shape branch: shape_X fills _Shape1 and shape_Y fills _Shape2, each with its
                ' own error string, so one failure does not hide the other.
                If Not StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeCross Is Nothing Then
                    kind = StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeCross.shape_X

                    鋼材形状取得(_Shape1, kind, strtmp3, strTmp, 0)

                    kind2 = StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeCross.shape_Y

                    鋼材形状取得(_Shape2, kind2, strtmp4, strTmp2, 0)

                    ' When both lookups fail, only the first message is logged, but the result is
                    ' -1 either way.
                    If strTmp <> "" Then
                        returnvalues = -1
                        ConvCommon.ConvLog.SecLog.SecErrorMes = strTmp
                        ConvCommon.ConvLog.AddSecLog(0)
                    ElseIf strTmp2 <> "" Then
                        returnvalues = -1
                        ConvCommon.ConvLog.SecLog.SecErrorMes = strTmp2
                        ConvCommon.ConvLog.AddSecLog(0)
                    End If


                    _Shape1.MM = ab.b.aau(StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeCross.strength_main_X)
                    _Shape2.MM = ab.b.aau(StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeCross.strength_main_Y)

                    ' Each of the four offsets ends up equal to the matching offset_XY, offset_XX,
                    ' offset_YY or offset_YX value; a zero stays zero.
                    If StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeCross.offset_XY = 0 Then
                        _OffsetY1 = 0
                    Else
                        _OffsetY1 = StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeCross.offset_XY
                    End If
                    If StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeCross.offset_XX = 0 Then
                        _OffsetX1 = 0
                    Else
                        _OffsetX1 = StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeCross.offset_XX
                    End If

                    If StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeCross.offset_YY = 0 Then
                        _OffsetY2 = 0
                    Else
                        _OffsetY2 = StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeCross.offset_YY
                    End If
                    If StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeCross.offset_YX = 0 Then
                        _OffsetX2 = 0
                    Else
                        _OffsetX2 = StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeCross.offset_YX
                    End If

                End If

            Case ab.di.σ

                ' Member offsets are searched only when the ab.b.zq flag is set and the member
                ' column list exists. Otherwise offset_wx/offset_wy stay 0.
                If ab.b.zq AndAlso StbDocument.StbModel.StbMembers.StbColumns IsNot Nothing Then
                    For cf = 0 To StbDocument.StbModel.StbMembers.StbColumns.Count - 1
                        If StbDocument.StbModel.StbMembers.StbColumns(cf).id_section = StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).id Then
                            ' The first column with this section's id wins. With mirror = 1 it
                            ' must have a mirror value above 0; with any other mirror argument it
                            ' must have mirror = 0. Columns of the same section with other mirror
                            ' values are skipped.
                            If mirror = 1 Then
                                If StbDocument.StbModel.StbMembers.StbColumns(cf).mirror > 0 Then
                                    offset_wx = StbDocument.StbModel.StbMembers.StbColumns(cf).offset_X
                                    offset_wy = StbDocument.StbModel.StbMembers.StbColumns(cf).offset_Y
                                    Exit For
                                End If
                            Else
                                If StbDocument.StbModel.StbMembers.StbColumns(cf).mirror = 0 Then
                                    offset_wx = StbDocument.StbModel.StbMembers.StbColumns(cf).offset_X
                                    offset_wy = StbDocument.StbModel.StbMembers.StbColumns(cf).offset_Y
                                    Exit For
                                End If
                            End If

                        End If
                    Next

                End If

                If Not StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeT Is Nothing Then
                    Dim tmp_t As String = StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeT.direction_type
                    ' With mirror = 1 the codes ab.di.ays and ab.di.ayt are folded onto ab.di.ayo
                    ' and ab.di.ayn. A mirrored T section therefore always takes the
                    ' ab.di.ayo/ab.di.ayn path inside CalcTOffset and gets -1 in its sign slot.
                    If mirror = 1 Then
                        If tmp_t = ab.di.ays Then
                            tmp_t = ab.di.ayo
                        ElseIf tmp_t = ab.di.ayt Then
                            tmp_t = ab.di.ayn
                        End If
                    End If
                    ' A direction code matching neither group leaves both shapes empty and the
                    ' offsets untouched.
                    Select Case tmp_t
                        Case ab.di.ayo, ab.di.ays
                            ' In this group shape_H goes into _Shape1 and shape_T into _Shape2.
                            ' The next group swaps them, so the offset slots swap roles as well.
                            kind = StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeT.shape_H

                            鋼材形状取得(_Shape1, kind, strtmp3, strTmp, 0)

                            kind2 = StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeT.shape_T

                            鋼材形状取得(_Shape2, kind2, strtmp4, strTmp2, 0)

                            If strTmp <> "" Then
                                returnvalues = -1
                                ConvCommon.ConvLog.SecLog.SecErrorMes = strTmp
                                ConvCommon.ConvLog.AddSecLog(0)
                            ElseIf strTmp2 <> "" Then
                                returnvalues = -1
                                ConvCommon.ConvLog.SecLog.SecErrorMes = strTmp2
                                ConvCommon.ConvLog.AddSecLog(0)
                            End If

                            ' The T part's KEI is overwritten from the H part's KEI: three codes
                            ' map to ab.di.asq and ab.di.χ maps to ab.di.awa. Any other KEI leaves
                            ' the T part's own lookup result as it is.
                            Select Case _Shape1.KEI
                                Case ab.di.Θ, ab.di.ψ, ab.di.ω
                                    _Shape2.KEI = ab.di.asq
                                Case ab.di.χ
                                    _Shape2.KEI = ab.di.awa
                            End Select

                            _Shape1.MM = ab.b.aau(StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeT.strength_main_H)
                            _Shape2.MM = ab.b.aau(StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeT.strength_main_T)

                            ' The H part's Y offset is measured against kijunB and corrected by
                            ' the member's Y placement offset.
                            CalcTOffset(tmp_t, StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeT.offset_HY, kijunB, offset_wy, mirror, _OffsetY1)


                            If StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeT.offset_HX = 0 Then
                                _OffsetX1 = 0
                            Else
                                _OffsetX1 = StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeT.offset_HX
                            End If

                            If StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeT.offset_T = 0 Then
                                _OffsetY2 = 0
                            Else
                                ' A nonzero offset_T is measured from the centre by adding half of
                                ' kijunD. For example, with kijunD = 800 and offset_T = 100 this
                                ' gives 500. A zero offset_T gives 0, not 400.
                                _OffsetY2 = (kijunD / 2) + StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeT.offset_T
                            End If

                            ' _OffsetX2 holds no distance here, only a side sign: -1 for ab.di.ayo
                            ' and 1 for ab.di.ays.
                            If tmp_t = ab.di.ayo Then
                                _OffsetX2 = -1

                            Else
                                _OffsetX2 = 1

                            End If


                        ' Mirror of the previous group, with the T part first. Here the H offset
                        ' goes through CalcTOffset into _OffsetY2 against kijunD and offset_wx,
                        ' and the sign goes into _OffsetX1.
                        Case ab.di.ayn, ab.di.ayt
                            kind = StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeT.shape_T

                            鋼材形状取得(_Shape1, kind, strtmp3, strTmp, 0)

                            kind2 = StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeT.shape_H

                            鋼材形状取得(_Shape2, kind2, strtmp4, strTmp2, 0)

                            If strTmp <> "" Then
                                returnvalues = -1
                                ConvCommon.ConvLog.SecLog.SecErrorMes = strTmp
                                ConvCommon.ConvLog.AddSecLog(0)
                            ElseIf strTmp2 <> "" Then
                                returnvalues = -1
                                ConvCommon.ConvLog.SecLog.SecErrorMes = strTmp2
                                ConvCommon.ConvLog.AddSecLog(0)
                            End If

                            ' The H part is now _Shape2, so its KEI decides the T part's KEI in
                            ' _Shape1.
                            Select Case _Shape2.KEI
                                Case ab.di.Θ, ab.di.ψ, ab.di.ω
                                    _Shape1.KEI = ab.di.asq
                                Case ab.di.χ
                                    _Shape1.KEI = ab.di.awa
                            End Select

                            _Shape1.MM = ab.b.aau(StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeT.strength_main_T)
                            _Shape2.MM = ab.b.aau(StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeT.strength_main_H)

                            CalcTOffset(tmp_t, StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeT.offset_HX, kijunD, offset_wx, mirror, _OffsetY2)


                            If StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeT.offset_HY = 0 Then
                                _OffsetX2 = 0
                            Else
                                _OffsetX2 = StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeT.offset_HY
                            End If

                            If StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeT.offset_T = 0 Then
                                _OffsetY1 = 0
                            Else
                                ' Same centre shift as the other group, but along kijunB. For
                                ' example, kijunB = 600 and offset_T = 50 gives 350.
                                _OffsetY1 = (kijunB / 2) + StbDocument.StbModel.StbSections.StbSecColumns_SRC(_SectionIDC - 1).StbSecSteelColumn_SRC(_SteelNum).StbSecColumn_SRC_ShapeT.offset_T
                            End If

                            ' Side sign only: -1 for ab.di.ayn and 1 for ab.di.ayt.
                            If tmp_t = ab.di.ayn Then
                                _OffsetX1 = -1

                            Else
                                _OffsetX1 = 1
                            End If


                    End Select
                End If
        End Select

        ' Only an error flag is returned; the shape data and offsets are passed back through the
        ' ByRef arguments.
        Return returnvalues


    End Function

#End Region
#Region "CalcTOffset"
    ''' <summary>
    ''' Turns an H-part offset measured from a face into a signed offset from the centre of a
    ''' section of length HLenght, then applies the member offset Offset. A zero OffsetH gives 0
    ''' before the member offset is applied. With mirror = 1 and OffsetH = 0 nothing further
    ''' changes, so the result stays 0.
    ''' </summary>
    Private Sub CalcTOffset(ByVal _DirectionType As String, ByVal OffsetH As Double, ByVal HLenght As Double, ByVal Offset As Double, ByVal mirror As Integer, ByRef OffsetY As Double)

        Select Case _DirectionType
            Case ab.di.ayn, ab.di.ayo
                If OffsetH = 0 Then
                    OffsetY = 0
                Else
                    ' Negative side. For example, HLenght = 800 and OffsetH = 50 give -(400 - 50)
                    ' = -350.
                    OffsetY = -((HLenght / 2) - OffsetH)
                End If
                ' With mirror = 1 a nonzero OffsetH recomputes the value from scratch rather than
                ' adjusting the -350 above. Whenever the first try lands beyond half the length, a
                ' second formula with the signs flipped is used instead.
                If mirror = 1 Then
                    If OffsetH < 0 Then
                        If Offset > 0 Then
                            OffsetY = -((HLenght / 2) + OffsetH + Offset)
                            ' For example, HLenght = 800, OffsetH = -50 and Offset = -20 first
                            ' give -(400 + 50 - 20) = -430. That exceeds 400, so the fallback line
                            ' gives -(400 - 50 + 20) = -370.
                            If Math.Abs(OffsetY) > HLenght / 2 Then
                                OffsetY = -((HLenght / 2) - OffsetH + Offset)
                            End If
                        Else
                            OffsetY = -((HLenght / 2) - OffsetH + Offset)
                            If Math.Abs(OffsetY) > HLenght / 2 Then
                                OffsetY = -((HLenght / 2) + OffsetH - Offset)
                            End If
                        End If
                    ElseIf OffsetH > 0 Then
                        If Offset > 0 Then
                            OffsetY = -((HLenght / 2) + OffsetH - Offset)
                            If Math.Abs(OffsetY) > HLenght / 2 Then
                                OffsetY = -((HLenght / 2) - OffsetH + Offset)
                            End If
                        Else
                            OffsetY = -((HLenght / 2) + OffsetH + Offset)
                            If Math.Abs(OffsetY) > HLenght / 2 Then
                                OffsetY = -((HLenght / 2) - OffsetH + Offset)
                            End If
                        End If

                    End If
                Else
                    ' Without mirroring the member offset is simply subtracted. For example, -350
                    ' with Offset = 20 becomes -370.
                    OffsetY = OffsetY - Offset

                End If

            ' Positive side, used for every code other than ab.di.ayn and ab.di.ayo.
            Case Else
                If OffsetH = 0 Then
                    OffsetY = 0
                Else
                    OffsetY = (HLenght / 2) + OffsetH
                End If
                ' Keeps the value within half the length. For example, HLenght = 800 and OffsetH =
                ' 50 give 450, which becomes 400 - 50 = 350. OffsetH = -50 gives 350 directly and
                ' is not changed.
                If System.Math.Abs(OffsetY) > HLenght / 2 Then
                    If OffsetH < 0 Then
                        OffsetY = HLenght / 2 + OffsetH
                    Else
                        OffsetY = HLenght / 2 - OffsetH
                    End If
                End If
                ' Mirrored values are recomputed from HLenght, OffsetH and Offset, replacing the
                ' clamped value. Only two of the four branches check the half-length limit again.
                If mirror = 1 Then
                    If OffsetH < 0 Then
                        If Offset > 0 Then
                            OffsetY = (HLenght / 2) + OffsetH - Offset

                        Else
                            OffsetY = (HLenght / 2) - OffsetH + Offset
                            If Math.Abs(OffsetY) > HLenght / 2 Then
                                OffsetY = (HLenght / 2) + OffsetH - Offset
                            End If
                        End If
                    ElseIf OffsetH > 0 Then
                        If Offset > 0 Then
                            OffsetY = (HLenght / 2) - Offset + OffsetH

                        Else
                            OffsetY = (HLenght / 2) + Offset + OffsetH
                            If Math.Abs(OffsetY) > HLenght / 2 Then
                                OffsetY = (HLenght / 2) + Offset - OffsetH
                            End If
                        End If

                    End If
                Else

                    ' For example, a clamped 350 with Offset = 20 becomes 330.
                    OffsetY = OffsetY - Offset

                End If

        End Select

    End Sub
#End Region

    ''' <summary>
    ''' Uppercases shapeText, drops one character at the first match of ab.di.aku, and then splits
    ''' the text. The first two characters choose kindOut and the rest is read as a number into
    ''' KijunH. Texts of two characters or fewer leave kindOut empty and KijunH at 24, and ab.b.aai
    ''' untouched.
    ''' </summary>
    Private Sub ParseShapeKind(ByVal shapeText As String, ByRef kindOut As String, ByRef KijunH As Double, Optional ByRef sKey As String = "")
        kindOut = ""

        ' Default used when the text is too short or has no usable number after its first two
        ' characters.
        KijunH = 24

        Dim strTmp As String = StrConv(shapeText, VbStrConv.Uppercase)

        If InStr(strTmp, ab.di.aku, CompareMethod.Binary) > 0 Then
            Dim itmp As Integer = InStr(strTmp, ab.di.aku, CompareMethod.Binary)
            ' Either branch removes only the single character at the match position. For example,
            ' a match at position 3 of a 5-character text keeps characters 1–2 and 4–5.
            If itmp < Len(shapeText) Then
                strTmp = Mid(strTmp, 1, itmp - 1) & Mid(strTmp, itmp + 1)
            Else
                strTmp = Mid(strTmp, 1, itmp - 1)
            End If
        End If

        If Len(strTmp) > 2 Then

            ' If the first two characters match neither constant, kindOut keeps the empty value
            ' set at the top.
            If Mid(strTmp, 1, 2) = ab.di.aic Then
                kindOut = ""
            ElseIf Mid(strTmp, 1, 2) = ab.di.azi Then
                kindOut = ab.di.azj
            End If

            ' Val reads the leading number of the remainder and stops at the first character it
            ' cannot use. For example, "30" gives 30, "12X" gives 12, and text starting with a
            ' letter gives 0.
            KijunH = Val(strTmp.Substring(2))
            ' A zero reading resets kindOut and KijunH to their defaults and is reported to the
            ' caller through sKey. sKey is written only here.
            If KijunH = 0 Then
                kindOut = ""
                KijunH = 24
                sKey = ab.di.azk
            End If
            ' The flag is set for every text longer than two characters, whether or not a number
            ' was found.
            ab.b.aai = True
        End If
    End Sub

#Region "SetDiffBarArea"

    ''' <summary>
    ''' Looks up a fixed value by the key in Kei. Any key not listed, including an empty string,
    ''' returns 0.
    ''' </summary>
    Public Function SetDiffBarArea(ByVal Kei As String) As Double
        SetDiffBarArea = 0


        Select Case Kei
            Case ab.di.bbf
                SetDiffBarArea = 0.6362
            Case ab.di.ahy
                SetDiffBarArea = 0.7133
            Case ab.di.bbg
                SetDiffBarArea = 1.267
            Case ab.di.bbh
                SetDiffBarArea = 1.986
            Case ab.di.bbi
                SetDiffBarArea = 2.865
            Case ab.di.bbj
                SetDiffBarArea = 3.871
            Case ab.di.bbk
                SetDiffBarArea = 5.067
            Case ab.di.bbl
                SetDiffBarArea = 6.424
            Case ab.di.bbm
                SetDiffBarArea = 7.942
            Case ab.di.bbn
                SetDiffBarArea = 9.566
            Case ab.di.bbo
                SetDiffBarArea = 11.4
            Case ab.di.bbp
                SetDiffBarArea = 13.4
            Case ab.di.bbq
                SetDiffBarArea = 20.27

        End Select
    End Function

#End Region

    ''' <summary>
    ''' Four parallel arrays indexed together, so an entry i is id(i) with its x, y and z offsets.
    ''' </summary>
    Private Class OffsetPoints
        Public id() As Integer
        Public offset_x() As Double
        Public offset_y() As Double
        Public offset_z() As Double
        Public Sub New()
            ' ReDim to upper bound 0 leaves each array with exactly one element, index 0, rather
            ' than empty. Code growing the arrays must keep all four the same length.
            ReDim id(0)
            ReDim offset_x(0)
            ReDim offset_y(0)
            ReDim offset_z(0)
        End Sub
    End Class

End Module
