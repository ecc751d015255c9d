' Builds 3D polygon solids for one section of a column and appends them to a caller-owned stack.
' The section's dimensions come from static column data, picked by pcet. A section pattern then
' chooses one of several layouts. In each layout, ComputeCutPoints finds two cut points on the
' member line, offset from its axis, and one of the box or planar face builders turns those points
' into polygons. MemberAxes must fill the three axis vectors before any of this, because every cut
' and face call reads them.
Imports GarroLor
Namespace Global.Queries
    Partial Friend Class BoltNutBuilder

        ''' <summary>
        ''' Reads its section data from the shared FileFormat structures, not from the parameters.
        ''' pcet selects the top or bottom shape set. pP1 and pP2 are the member's end points. pX,
        ''' pX1, py and pey1 are offsets from the axis. pr3 and pr4 choose how the X and Y pieces
        ''' are placed. prXX takes part in the flag test. Polygons are added to p_Polygon3DStack,
        ''' which is ByRef.
        ''' </summary>
        Private Shared Sub BuildSectionPolygons(ByVal pcet As Integer,
                       ByVal pP1 As CoordTool.Point3D,
                       ByVal pP2 As CoordTool.Point3D,
                       ByVal pEX1 As Double,
                       ByVal pey1 As Double,
                       ByVal pr3 As String,
                       ByVal pX As Double,
                       ByVal pEX2 As Double,
                       ByVal pX1 As Double,
                       ByVal pr4 As String,
                       ByVal py As Double,
                       ByVal prXX As String,
                       ByRef p_Polygon3DStack() As FileFormat.Polygon3DArrayxStructure.Polygon3DSolid
                       )

            ' Working copies of the section pattern and of the X- and Y-direction shapes: type,
            ' depth H, width B and the two thicknesses S1 and S2.
            Dim BTy As String = ""
            Dim BXtype As String = ""
            Dim BX_H As Double = 0
            Dim BX_B As Double = 0
            Dim BX_S1 As Double = 0
            Dim BX_S2 As Double = 0
            Dim BYtype As String = ""
            Dim BY_H As Double = 0
            Dim BY_B As Double = 0
            Dim BY_S1 As Double = 0
            Dim BY_S2 As Double = 0
            ' Stays 0 for a pcet outside 0, 1 and 2. Otherwise it becomes 1, 2 or 3 as set below,
            ' and is passed unchanged to every face builder.
            Dim flg As Integer = 0

            Dim nbar As New CoordTool.Vector3D
            Dim mbar As New CoordTool.Vector3D
            Dim lbar As New CoordTool.Vector3D
            ' Two-element scratch arrays. ComputeCutPoints writes the shifted line ends here, and
            ' its mode-1 calls read them back.
            Dim XX() As Double
            Dim YY() As Double
            Dim ZZ() As Double
            Dim xxd As Double
            Dim yyd As Double

            ' Cut points that ComputeCutPoints fills on every call. Each face builder reads the
            ' pair from the most recent call, so call order decides which cut is used.
            Dim PX11 As New CoordTool.Point3D
            Dim PY22 As New CoordTool.Point3D
            ' Axis offsets after the edge adjustments below, passed to ComputeCutPoints as its n
            ' and m offsets.
            Dim XXe As Double = 0
            Dim yye As Double = 0

            ' pcet 0 reads the T-prefixed shape data and pcets 1 and 2 read the B-prefixed data.
            ' For any other value the shape fields keep their initial empty and zero values.
            Select Case pcet
                Case 0
                    BTy = SCLib4.NoSpc(FileFormat.ColumnStaticData.TPat)
                    Dim blank2 As String = FileFormat.ColumnStaticData.TOSI
                    BXtype = SCLib4.NoSpc(FileFormat.ColumnStaticData.TXShape.KEI)
                    BX_H = FileFormat.ColumnStaticData.TXShape.HH
                    BX_B = FileFormat.ColumnStaticData.TXShape.BB
                    BX_S1 = FileFormat.ColumnStaticData.TXShape.TW
                    BX_S2 = FileFormat.ColumnStaticData.TXShape.TF
                    BYtype = SCLib4.NoSpc(FileFormat.ColumnStaticData.TYShape.KEI)
                    BY_H = FileFormat.ColumnStaticData.TYShape.HH
                    BY_B = FileFormat.ColumnStaticData.TYShape.BB
                    BY_S1 = FileFormat.ColumnStaticData.TYShape.TW
                    BY_S2 = FileFormat.ColumnStaticData.TYShape.TF
                    flg = 2
                    ' flg stays 2 when the joint flag is nonzero, or when prXX equals ape() and
                    ' ANKSB is positive. In every other case it becomes 3.
                    If FileFormat.ColumnHaiData.Joint.Flag <> 0 Then
                        Exit Select
                    ElseIf prXX = ColumnNames.ape() AndAlso FileFormat.BasePlateStaticData.ANKSB > 0.0 Then
                        Exit Select
                    Else
                        flg = 3
                    End If
                ' Same loading as case 0, but from the B-prefixed fields, with a starting flg of
                ' 1.
                Case 1, 2
                    BTy = SCLib4.NoSpc(FileFormat.ColumnStaticData.BPat)
                    Dim blank2 As String = FileFormat.ColumnStaticData.TOSI
                    BXtype = SCLib4.NoSpc(FileFormat.ColumnStaticData.BXShape.KEI)
                    BX_H = FileFormat.ColumnStaticData.BXShape.HH
                    BX_B = FileFormat.ColumnStaticData.BXShape.BB
                    BX_S1 = FileFormat.ColumnStaticData.BXShape.TW
                    BX_S2 = FileFormat.ColumnStaticData.BXShape.TF
                    BYtype = SCLib4.NoSpc(FileFormat.ColumnStaticData.BYShape.KEI)
                    BY_H = FileFormat.ColumnStaticData.BYShape.HH
                    BY_B = FileFormat.ColumnStaticData.BYShape.BB
                    BY_S1 = FileFormat.ColumnStaticData.BYShape.TW
                    BY_S2 = FileFormat.ColumnStaticData.BYShape.TF
                    flg = 1
                    ' flg becomes 3 only when the joint flag is 0 and the prXX/ANKSB condition
                    ' from case 0 does not hold. Otherwise it stays 1.
                    If FileFormat.ColumnHaiData.Joint.Flag = 0 Then
                        If prXX <> ColumnNames.ape() OrElse Not (FileFormat.BasePlateStaticData.ANKSB > 0.0) Then
                            flg = 3
                        End If
                    End If
            End Select

            ' For shapes other than type alk(), a zero thickness copies the other thickness when
            ' that one is positive. For example, S1=0 and S2=12 gives S1=12. If both are zero,
            ' both stay zero.
            If BXtype <> ColumnNames.alk() Then
                If BX_S1 = 0.0 And BX_S2 > 0.0 Then BX_S1 = BX_S2
                If BX_S1 > 0.0 And BX_S2 = 0.0 Then BX_S2 = BX_S1
            End If
            If BYtype <> ColumnNames.alk() Then
                If BY_S1 = 0.0 And BY_S2 > 0.0 Then BY_S1 = BY_S2
                If BY_S1 > 0.0 And BY_S2 = 0.0 Then BY_S2 = BY_S1
            End If

            ' Fills nbar, mbar and lbar from the two end points. Every ComputeCutPoints and
            ' face-builder call below depends on these vectors, so this must run first.
            CalcSub.MemberAxes(pP1, pP2, nbar, mbar, lbar)

            ' ComputeCutPoints indexes positions 0 and 1 of these arrays, so each needs exactly
            ' two slots.
            ReDim XX(1)
            ReDim YY(1)
            ReDim ZZ(1)

            ' The section pattern BTy picks the layout. Each case computes offsets, cuts, and adds
            ' faces for one or two pieces.
            Select Case BTy
                Case ColumnNames.amn()
                    If BXtype = ColumnNames.amn() OrElse BXtype = ColumnNames.anl() OrElse BXtype = ColumnNames.anm() OrElse BXtype = ColumnNames.ann() Then
                        ' When pr3 matches aoh() or akw(), xxd moves by half the X depth to one
                        ' side or the other. For example, pX=0 and BX_H=300 give -150 or +150.
                        Select Case pr3
                            Case ColumnNames.aoh()
                                xxd = pX - BX_H / 2.0
                            Case ColumnNames.akw()
                                xxd = pX + BX_H / 2.0
                            Case Else
                                xxd = pX
                        End Select

                        ' Offsets within ±1 are treated as centred and left alone. Larger ones are
                        ' measured from the section edge instead. For example, pey1=150 with
                        ' DY=400 gives yye=-50, and pey1=-150 gives yye=50.
                        yye = pey1
                        If pey1 > 1.0 Then
                            yye = pey1 - FileFormat.ColumnStaticData.DY / 2.0
                        ElseIf pey1 < -1.0 Then
                            yye = pey1 + FileFormat.ColumnStaticData.DY / 2.0
                        End If

                        ' Moves an off-centre X piece so that its far face sits on the section
                        ' edge. For example, xxd=100, BX_H=300 and DX=600 give
                        ' XXe=100+150-300=-50.
                        XXe = xxd
                        If xxd > 1.0 Then
                            XXe = xxd + BX_H / 2.0 - FileFormat.ColumnStaticData.DX / 2.0
                        ElseIf xxd < -1.0 Then
                            XXe = xxd - BX_H / 2.0 + FileFormat.ColumnStaticData.DX / 2.0
                        End If

                        ' Cut first, then add faces. The capped box reads PX11 and PY22 from this
                        ' call, with a 90-degree turn and the X angle.
                        ComputeCutPoints(0, XXe, yye, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)

                        AddCappedBoxFaces(pcet, BX_H, BX_B, BX_S1, BX_S2, 90.0, FileFormat.ColumnHaiData.AngleS.X, flg, pP1, pP2, nbar, mbar, lbar, PX11, PY22, p_Polygon3DStack)
                    Else
                        ' When the X shape type is not one of the four listed, the Y shape is
                        ' placed instead. The same half-depth shift uses pr4 and py, and the roles
                        ' of the X and Y adjustments are swapped.
                        Select Case pr4
                            Case ColumnNames.aoh()
                                yyd = py - BY_H / 2.0
                            Case ColumnNames.akw()
                                yyd = py + BY_H / 2.0
                            Case Else
                                yyd = py
                        End Select
                        XXe = pX1
                        If pX1 > 1.0 Then
                            XXe = pX1 - FileFormat.ColumnStaticData.DX / 2.0
                        ElseIf pX1 < -1.0 Then
                            XXe = pX1 + FileFormat.ColumnStaticData.DX / 2.0
                        End If
                        yye = yyd
                        If yyd > 1.0 Then
                            yye = yyd + BY_H / 2.0 - FileFormat.ColumnStaticData.DY / 2.0
                        ElseIf yyd < -1.0 Then
                            yye = yyd - BY_H / 2.0 + FileFormat.ColumnStaticData.DY / 2.0
                        End If

                        ComputeCutPoints(0, XXe, yye, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)

                        ' The Y piece uses a 0-degree turn and the Y angle, where the X piece used
                        ' 90 degrees and AngleS.X.
                        AddCappedBoxFaces(pcet, BY_H, BY_B, BY_S1, BY_S2, 0.0, FileFormat.ColumnHaiData.AngleS.Y, flg, pP1, pP2, nbar, mbar, lbar, PX11, PY22, p_Polygon3DStack)
                    End If

                Case ColumnNames.alx()
                    Dim BX_HH As Double = 0
                    Dim BX_BB As Double = 0
                    Dim BX_S3 As Double = 0
                    Dim BX_S4 As Double = 0
                    ' When the X type matches alx(), the X dimensions are used as they are.
                    ' Otherwise the Y shape is used with H and B swapped and with S1 and S2
                    ' swapped.
                    If BXtype = ColumnNames.alx() Then
                        BX_HH = BX_H
                        BX_BB = BX_B
                        BX_S3 = BX_S1
                        BX_S4 = BX_S2
                    Else
                        BX_HH = BY_B
                        BX_BB = BY_H
                        BX_S3 = BY_S2
                        BX_S4 = BY_S1
                    End If

                    ' Only the offsets differ between the two sources. The X source uses pX and
                    ' pey1, and the Y source uses pX1 and py, each with the same ±1 edge
                    ' adjustment.
                    If BXtype = ColumnNames.alx() Then
                        xxd = pX
                        yyd = pey1
                        yye = pey1
                        If pey1 > 1.0 Then
                            yye = pey1 - FileFormat.ColumnStaticData.DY / 2.0
                        ElseIf pey1 < -1.0 Then
                            yye = pey1 + FileFormat.ColumnStaticData.DY / 2.0
                        End If
                        XXe = xxd
                        If xxd > 1.0 Then
                            XXe = xxd + BX_H / 2.0 - FileFormat.ColumnStaticData.DX / 2.0
                        ElseIf xxd < -1.0 Then
                            XXe = xxd - BX_H / 2.0 + FileFormat.ColumnStaticData.DX / 2.0
                        End If
                    Else
                        xxd = pX1
                        yyd = py
                        XXe = pX1
                        If pX1 > 1.0 Then
                            XXe = pX1 - FileFormat.ColumnStaticData.DX / 2.0
                        ElseIf pX1 < -1.0 Then
                            XXe = pX1 + FileFormat.ColumnStaticData.DX / 2.0
                        End If
                        yye = yyd
                        If yyd > 1.0 Then
                            yye = yyd + BY_H / 2.0 - FileFormat.ColumnStaticData.DY / 2.0
                        ElseIf yyd < -1.0 Then
                            yye = yyd - BY_H / 2.0 + FileFormat.ColumnStaticData.DY / 2.0
                        End If
                    End If

                    ' A single box piece. It uses the X angle whichever shape supplied the
                    ' dimensions.
                    ComputeCutPoints(0, XXe, yye, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)
                    AddBoxFaces(pcet, BX_HH, BX_BB, BX_S3, BX_S4, FileFormat.ColumnHaiData.AngleS.X, flg, pP1, pP2, nbar, mbar, lbar, PX11, PY22, p_Polygon3DStack)

                Case ColumnNames.alk()
                    ' Same pX and pey1 edge adjustment as the alx() X source. Only BX_H and BX_S1
                    ' reach the planar builder below.
                    xxd = pX
                    yyd = pey1
                    yye = pey1
                    If pey1 > 1.0 Then
                        yye = pey1 - FileFormat.ColumnStaticData.DY / 2.0
                    ElseIf pey1 < -1.0 Then
                        yye = pey1 + FileFormat.ColumnStaticData.DY / 2.0
                    End If
                    XXe = xxd
                    If xxd > 1.0 Then
                        XXe = xxd + BX_H / 2.0 - FileFormat.ColumnStaticData.DX / 2.0
                    ElseIf xxd < -1.0 Then
                        XXe = xxd - BX_H / 2.0 + FileFormat.ColumnStaticData.DX / 2.0
                    End If
                    ComputeCutPoints(0, XXe, yye, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)
                    ' Unlike the box layouts, this builder receives only the two cut points and
                    ' two dimensions, without flg, pcet or the axes.
                    AppendPlanarSolidPair(BX_H, BX_S1, PX11, PY22, p_Polygon3DStack)

                Case ColumnNames.amy()
                    ' Builds two pieces. First a capped box, then a slanted box for the other
                    ' direction, which also receives the first shape's S1 thickness.
                    If BXtype = ColumnNames.amn() OrElse BXtype = ColumnNames.anl() OrElse BXtype = ColumnNames.anm() OrElse BXtype = ColumnNames.ann() Then
                        Dim gapY As Double = 0.0
                        Select Case pr3
                            Case ColumnNames.aoh()
                                xxd = pX - BX_H / 2.0
                            Case ColumnNames.akw()
                                xxd = pX + BX_H / 2.0
                            Case Else
                                xxd = pX
                        End Select

                        yye = pey1
                        ' The dead band is exact zero here, not ±1. A zero offset is replaced by a
                        ' position from the leftover gap. For example, DY=600, BY_H=200 and
                        ' BX_B=200 give gapY=(600-200-100)/2=150. With pr4=apd() that yields
                        ' yye=150+100-300=-50, and otherwise 300-250=50.
                        If pey1 > 0.0 Then
                            yye = pey1 - FileFormat.ColumnStaticData.DY / 2.0
                        ElseIf pey1 < 0.0 Then
                            yye = pey1 + FileFormat.ColumnStaticData.DY / 2.0
                        Else
                            gapY = (FileFormat.ColumnStaticData.DY - BY_H - BX_B / 2.0) / 2.0
                            If pr4 = ColumnNames.apd() Then
                                yye = gapY + BX_B / 2.0 - FileFormat.ColumnStaticData.DY / 2.0
                            Else
                                yye = FileFormat.ColumnStaticData.DY / 2.0 - (gapY + BX_B / 2.0)
                            End If
                        End If

                        ' Same edge rule as the other layouts, but with a strict zero test, so
                        ' only exactly 0 stays centred.
                        XXe = xxd
                        If xxd > 0.0 Then
                            XXe = xxd + BX_H / 2.0 - FileFormat.ColumnStaticData.DX / 2.0
                        ElseIf xxd < 0.0 Then
                            XXe = xxd - BX_H / 2.0 + FileFormat.ColumnStaticData.DX / 2.0
                        End If

                        ComputeCutPoints(0, XXe, yye, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)
                        AddCappedBoxFaces(pcet, BX_H, BX_B, BX_S1, BX_S2, 90.0, FileFormat.ColumnHaiData.AngleS.X, flg, pP1, pP2, nbar, mbar, lbar, PX11, PY22, p_Polygon3DStack)

                        ' The second piece takes its X offset from pX1 and recomputes yye with the
                        ' same zero-gap rule, because the first piece's values were consumed by
                        ' the call above.
                        XXe = pX1
                        If pX1 > 0.0 Then
                            XXe = pX1 - FileFormat.ColumnStaticData.DX / 2.0
                        ElseIf pX1 < 0.0 Then
                            XXe = pX1 + FileFormat.ColumnStaticData.DX / 2.0
                        End If

                        yye = pey1
                        If pey1 > 0.0 Then
                            yye = pey1 - FileFormat.ColumnStaticData.DY / 2.0
                        ElseIf pey1 < 0.0 Then
                            yye = pey1 + FileFormat.ColumnStaticData.DY / 2.0
                        Else
                            gapY = (FileFormat.ColumnStaticData.DY - BY_H - BX_B / 2.0) / 2.0
                            If pr4 = ColumnNames.apd() Then
                                yye = gapY + BX_B / 2.0 - FileFormat.ColumnStaticData.DY / 2.0
                            Else
                                yye = FileFormat.ColumnStaticData.DY / 2.0 - (gapY + BX_B / 2.0)
                            End If
                        End If

                        ComputeCutPoints(0, XXe, yye, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)
                        ' pr4 chooses a turn of 180 or 0 degrees for the slanted Y piece. It is
                        ' still built with the X angle.
                        If pr4 = ColumnNames.apa() Then
                            AddSlantedBoxFaces(pcet, BY_H, BY_B, BY_S1, BY_S2, BX_S1, 180.0, FileFormat.ColumnHaiData.AngleS.X, flg, pP1, pP2, nbar, mbar, lbar, PX11, PY22, p_Polygon3DStack)
                        Else
                            AddSlantedBoxFaces(pcet, BY_H, BY_B, BY_S1, BY_S2, BX_S1, 0.0, FileFormat.ColumnHaiData.AngleS.X, flg, pP1, pP2, nbar, mbar, lbar, PX11, PY22, p_Polygon3DStack)
                        End If
                    Else
                        ' Mirror of the X-first branch. The Y piece is placed first and the gap
                        ' rule is applied to the X offset, driven by pr3.
                        Dim gapX As Double = 0.0
                        Select Case pr4
                            Case ColumnNames.aoh()
                                yyd = py - BY_H / 2.0
                            Case ColumnNames.akw()
                                yyd = py + BY_H / 2.0
                            Case Else
                                yyd = py
                        End Select

                        XXe = pX1
                        If pX1 > 0.0 Then
                            XXe = pX1 - FileFormat.ColumnStaticData.DX / 2.0
                        ElseIf pX1 < 0.0 Then
                            XXe = pX1 + FileFormat.ColumnStaticData.DX / 2.0
                        Else
                            ' For example, DX=600, BX_H=200 and BY_B=200 give gapX=150. pr3=apd()
                            ' then gives XXe=-50, and anything else gives 50.
                            gapX = (FileFormat.ColumnStaticData.DX - BX_H - BY_B / 2.0) / 2.0
                            If pr3 = ColumnNames.apd() Then
                                XXe = gapX + BY_B / 2.0 - FileFormat.ColumnStaticData.DX / 2.0
                            Else
                                XXe = FileFormat.ColumnStaticData.DX / 2.0 - (gapX + BY_B / 2.0)
                            End If
                        End If

                        yye = yyd
                        If yyd > 0.0 Then
                            yye = yyd + BY_H / 2.0 - FileFormat.ColumnStaticData.DY / 2.0
                        ElseIf yyd < 0.0 Then
                            yye = yyd - BY_H / 2.0 + FileFormat.ColumnStaticData.DY / 2.0
                        End If

                        ComputeCutPoints(0, XXe, yye, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)
                        AddCappedBoxFaces(pcet, BY_H, BY_B, BY_S1, BY_S2, 0.0, FileFormat.ColumnHaiData.AngleS.Y, flg, pP1, pP2, nbar, mbar, lbar, PX11, PY22, p_Polygon3DStack)

                        ' XXe carries over from the Y piece above. Only yye is recomputed, and
                        ' with no gap case, so a zero pey1 stays 0.
                        yye = pey1
                        If pey1 > 0.0 Then
                            yye = pey1 - FileFormat.ColumnStaticData.DY / 2.0
                        ElseIf pey1 < 0.0 Then
                            yye = pey1 + FileFormat.ColumnStaticData.DY / 2.0
                        End If

                        ComputeCutPoints(0, XXe, yye, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)
                        ' pr3 chooses a turn of 90 or -90 degrees for the slanted X piece, which
                        ' also receives BY_S1.
                        If pr3 = ColumnNames.apa() Then
                            AddSlantedBoxFaces(pcet, BX_H, BX_B, BX_S1, BX_S2, BY_S1, 90.0, FileFormat.ColumnHaiData.AngleS.Y, flg, pP1, pP2, nbar, mbar, lbar, PX11, PY22, p_Polygon3DStack)
                        Else
                            AddSlantedBoxFaces(pcet, BX_H, BX_B, BX_S1, BX_S2, BY_S1, -90.0, FileFormat.ColumnHaiData.AngleS.Y, flg, pP1, pP2, nbar, mbar, lbar, PX11, PY22, p_Polygon3DStack)
                        End If
                    End If

                Case ColumnNames.akw()
                    ' The base cut comes from pX1 and pey1. A mode-1 call then shifts that result
                    ' again, so every mode-1 call below must follow a mode-0 call.
                    ComputeCutPoints(0, pX1, pey1, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)
                    If BXtype = ColumnNames.amn() OrElse BXtype = ColumnNames.anl() OrElse BXtype = ColumnNames.anm() OrElse BXtype = ColumnNames.ann() Then
                        ' xxd is kept at plus or minus half of BX_S2 so the second piece's mode-1
                        ' shift can reuse it. The first piece moves by half the depth toward the
                        ' side pr3 chooses.
                        If pr3 = ColumnNames.apa() Then
                            xxd = -BX_S2 / 2.0
                            ComputeCutPoints(1, -BX_H / 2.0, 0.0, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)
                            AddCappedBoxFaces(pcet, BX_H, BX_B, BX_S1, BX_S2, 90.0, FileFormat.ColumnHaiData.AngleS.X, flg, pP1, pP2, nbar, mbar, lbar, PX11, PY22, p_Polygon3DStack)
                        Else
                            xxd = BX_S2 / 2.0
                            ComputeCutPoints(1, BX_H / 2.0, 0.0, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)
                            AddCappedBoxFaces(pcet, BX_H, BX_B, BX_S1, BX_S2, 90.0, FileFormat.ColumnHaiData.AngleS.X, flg, pP1, pP2, nbar, mbar, lbar, PX11, PY22, p_Polygon3DStack)
                        End If
                        ' Resets the scratch arrays to the base cut. Without this, the next mode-1
                        ' shift would add to the first piece's shift.
                        ComputeCutPoints(0, pX1, pey1, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)
                        If pr4 = ColumnNames.apa() Then
                            ComputeCutPoints(1, xxd, -BX_B / 2.0, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)
                            AddSlantedBoxFaces(pcet, BY_H, BY_B, BY_S1, BY_S2, 0.0, 180.0, FileFormat.ColumnHaiData.AngleS.Y, flg, pP1, pP2, nbar, mbar, lbar, PX11, PY22, p_Polygon3DStack)
                        Else
                            ComputeCutPoints(1, xxd, BX_B / 2.0, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)
                            AddSlantedBoxFaces(pcet, BY_H, BY_B, BY_S1, BY_S2, 0.0, 0.0, FileFormat.ColumnHaiData.AngleS.Y, flg, pP1, pP2, nbar, mbar, lbar, PX11, PY22, p_Polygon3DStack)
                        End If
                    Else
                        ' Mirror for Y-first shapes. yyd keeps plus or minus half of BY_S2 for the
                        ' X piece's later shift in m.
                        If pr4 = ColumnNames.apa() Then
                            yyd = -BY_S2 / 2.0
                            ComputeCutPoints(1, 0.0, -BY_H / 2.0, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)
                            AddCappedBoxFaces(pcet, BY_H, BY_B, BY_S1, BY_S2, 0.0, FileFormat.ColumnHaiData.AngleS.Y, flg, pP1, pP2, nbar, mbar, lbar, PX11, PY22, p_Polygon3DStack)
                        Else
                            yyd = BY_S2 / 2.0
                            ComputeCutPoints(1, 0.0, BY_H / 2.0, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)
                            AddCappedBoxFaces(pcet, BY_H, BY_B, BY_S1, BY_S2, 0.0, FileFormat.ColumnHaiData.AngleS.Y, flg, pP1, pP2, nbar, mbar, lbar, PX11, PY22, p_Polygon3DStack)
                        End If
                        ComputeCutPoints(0, pX1, pey1, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)
                        If pr3 = ColumnNames.apa() Then
                            ComputeCutPoints(1, -BY_B / 2.0, yyd, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)
                            AddSlantedBoxFaces(pcet, BX_H, BX_B, BX_S1, BX_S2, 0.0, 90.0, FileFormat.ColumnHaiData.AngleS.X, flg, pP1, pP2, nbar, mbar, lbar, PX11, PY22, p_Polygon3DStack)
                        Else
                            ComputeCutPoints(1, BY_B / 2.0, yyd, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)
                            AddSlantedBoxFaces(pcet, BX_H, BX_B, BX_S1, BX_S2, 0.0, -90.0, FileFormat.ColumnHaiData.AngleS.X, flg, pP1, pP2, nbar, mbar, lbar, PX11, PY22, p_Polygon3DStack)
                        End If
                    End If

                Case ColumnNames.aoj()
                    ' Both pieces are slanted boxes offset from one base cut. The X piece shifts
                    ' by plus or minus half of BY_B, and the Y piece by plus or minus half of
                    ' BX_S1. The signs are chosen by pr3 and pr4.
                    ComputeCutPoints(0, pX1, pey1, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)
                    If pr3 = ColumnNames.apa() Then
                        ComputeCutPoints(1, BY_B / 2.0, 0.0, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)
                        AddSlantedBoxFaces(pcet, BX_H, BX_B, BX_S1, BX_S2, 0.0, 90.0, FileFormat.ColumnHaiData.AngleS.X, flg, pP1, pP2, nbar, mbar, lbar, PX11, PY22, p_Polygon3DStack)
                    Else
                        ComputeCutPoints(1, -BY_B / 2.0, 0.0, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)
                        AddSlantedBoxFaces(pcet, BX_H, BX_B, BX_S1, BX_S2, 0.0, -90.0, FileFormat.ColumnHaiData.AngleS.X, flg, pP1, pP2, nbar, mbar, lbar, PX11, PY22, p_Polygon3DStack)
                    End If
                    ComputeCutPoints(0, pX1, pey1, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)
                    If pr4 = ColumnNames.apa() Then
                        ComputeCutPoints(1, 0.0, -BX_S1 / 2.0, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)
                        AddSlantedBoxFaces(pcet, BY_H, BY_B, BY_S1, BY_S2, 0.0, 180.0, FileFormat.ColumnHaiData.AngleS.Y, flg, pP1, pP2, nbar, mbar, lbar, PX11, PY22, p_Polygon3DStack)
                    Else
                        ComputeCutPoints(1, 0.0, BX_S1 / 2.0, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)
                        AddSlantedBoxFaces(pcet, BY_H, BY_B, BY_S1, BY_S2, 0.0, 0.0, FileFormat.ColumnHaiData.AngleS.Y, flg, pP1, pP2, nbar, mbar, lbar, PX11, PY22, p_Polygon3DStack)
                    End If

                Case ColumnNames.aok()
                    ' Like aoj(), but the X piece shifts by half of BY_S1 and the Y piece by half
                    ' of BX_B. The sign for each pr choice is the reverse of the aoj() case.
                    ComputeCutPoints(0, pX1, pey1, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)
                    If pr3 = ColumnNames.apa() Then
                        ComputeCutPoints(1, -BY_S1 / 2.0, 0.0, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)
                        AddSlantedBoxFaces(pcet, BX_H, BX_B, BX_S1, BX_S2, 0.0, 90.0, FileFormat.ColumnHaiData.AngleS.X, flg, pP1, pP2, nbar, mbar, lbar, PX11, PY22, p_Polygon3DStack)
                    Else
                        ComputeCutPoints(1, BY_S1 / 2.0, 0.0, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)
                        AddSlantedBoxFaces(pcet, BX_H, BX_B, BX_S1, BX_S2, 0.0, -90.0, FileFormat.ColumnHaiData.AngleS.X, flg, pP1, pP2, nbar, mbar, lbar, PX11, PY22, p_Polygon3DStack)
                    End If
                    ComputeCutPoints(0, pX1, pey1, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)
                    If pr4 = ColumnNames.apa() Then
                        ComputeCutPoints(1, 0.0, BX_B / 2.0, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)
                        AddSlantedBoxFaces(pcet, BY_H, BY_B, BY_S1, BY_S2, 0.0, 180.0, FileFormat.ColumnHaiData.AngleS.Y, flg, pP1, pP2, nbar, mbar, lbar, PX11, PY22, p_Polygon3DStack)
                    Else
                        ComputeCutPoints(1, 0.0, -BX_B / 2.0, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)
                        AddSlantedBoxFaces(pcet, BY_H, BY_B, BY_S1, BY_S2, 0.0, 0.0, FileFormat.ColumnHaiData.AngleS.Y, flg, pP1, pP2, nbar, mbar, lbar, PX11, PY22, p_Polygon3DStack)
                    End If

                Case ColumnNames.vw()
                    ' Captured before either box is added, so it marks where the stack ended
                    ' before this layout appended anything.
                    Dim lastIndex As Integer = UBound(p_Polygon3DStack)
                    Select Case pr3
                        Case ColumnNames.aoh()
                            xxd = pX - BX_H / 2.0
                        Case ColumnNames.akw()
                            xxd = pX + BX_H / 2.0
                        Case Else
                            xxd = pX
                    End Select

                    yye = pey1
                    If pey1 > 1.0 Then
                        yye = pey1 - FileFormat.ColumnStaticData.DY / 2.0
                    ElseIf pey1 < -1.0 Then
                        yye = pey1 + FileFormat.ColumnStaticData.DY / 2.0
                    End If

                    XXe = xxd
                    If xxd > 1.0 Then
                        XXe = xxd + BX_H / 2.0 - FileFormat.ColumnStaticData.DX / 2.0
                    ElseIf xxd < -1.0 Then
                        XXe = xxd - BX_H / 2.0 + FileFormat.ColumnStaticData.DX / 2.0
                    End If

                    ComputeCutPoints(0, XXe, yye, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)
                    AddCappedBoxFaces(pcet, BX_H, BX_B, BX_S1, BX_S2, 90.0, FileFormat.ColumnHaiData.AngleS.X, flg, pP1, pP2, nbar, mbar, lbar, PX11, PY22, p_Polygon3DStack)

                    Select Case pr4
                        Case ColumnNames.aoh()
                            yyd = py - BY_H / 2.0
                        Case ColumnNames.akw()
                            yyd = py + BY_H / 2.0
                        Case Else
                            yyd = py
                    End Select
                    XXe = pX1
                    If pX1 > 1.0 Then
                        XXe = pX1 - FileFormat.ColumnStaticData.DX / 2.0
                    ElseIf pX1 < -1.0 Then
                        XXe = pX1 + FileFormat.ColumnStaticData.DX / 2.0
                    End If
                    yye = yyd
                    If yyd > 1.0 Then
                        yye = yyd + BY_H / 2.0 - FileFormat.ColumnStaticData.DY / 2.0
                    ElseIf yyd < -1.0 Then
                        yye = yyd - BY_H / 2.0 + FileFormat.ColumnStaticData.DY / 2.0
                    End If

                    ComputeCutPoints(0, XXe, yye, pP1, pP2, nbar, mbar, lbar, PX11, PY22, XX, YY, ZZ)
                    AddCappedBoxFaces(pcet, BY_H, BY_B, BY_S1, BY_S2, 0.0, FileFormat.ColumnHaiData.AngleS.Y, flg, pP1, pP2, nbar, mbar, lbar, PX11, PY22, p_Polygon3DStack)
                    ' Runs only after both boxes are on the stack, and is given the pre-layout
                    ' bound.
                    SplitSolidAlongCut(lastIndex, p_Polygon3DStack)
            End Select
        End Sub

        ''' <summary>
        ''' Shifts two line end points by pOffsetN along pNbar, then by pOffsetM along pMbar, and
        ''' stores them in pXs, pYs and pZs. It then intersects the line through them with two
        ''' planes built from pP1.z and pP2.z. Mode 0 starts from pP1 and pP2. Any other mode starts
        ''' from the array contents, so its shifts build on the previous call.
        ''' </summary>
        Private Shared Sub ComputeCutPoints(ByVal pMode As Integer,
                       ByVal pOffsetN As Double,
                       ByVal pOffsetM As Double,
                       ByVal pP1 As CoordTool.Point3D,
                       ByVal pP2 As CoordTool.Point3D,
                       ByVal pNbar As CoordTool.Vector3D,
                       ByVal pMbar As CoordTool.Vector3D,
                       ByVal pLbar As CoordTool.Vector3D,
                       ByRef pCut1 As CoordTool.Point3D,
                       ByRef pCut2 As CoordTool.Point3D,
                       ByRef pXs() As Double,
                       ByRef pYs() As Double,
                       ByRef pZs() As Double
                       )

            Dim x0 As Double = 0
            Dim y0 As Double = 0
            Dim z0 As Double = 0
            Dim cutX1 As Double = 0
            Dim cutY1 As Double = 0
            Dim cutZ1 As Double = 0
            Dim cutX2 As Double = 0
            Dim cutY2 As Double = 0
            Dim cutZ2 As Double = 0
            Dim i As Integer = 0

            ' Index 0 handles the first end and index 1 the second. The arrays must have both
            ' slots.
            For i = 0 To 1
                If pMode = 0 Then
                    If i = 0 Then
                        x0 = pP1.x
                        y0 = pP1.y
                        z0 = pP1.z
                    End If
                    If i = 1 Then
                        x0 = pP2.x
                        y0 = pP2.y
                        z0 = pP2.z
                    End If
                Else
                    ' Reads the array slot before it is overwritten on this same pass, so each
                    ' chained shift starts from the previous result.
                    x0 = pXs(i)
                    y0 = pYs(i)
                    z0 = pZs(i)
                End If
                Dim movedX As Double = 0
                Dim movedY As Double = 0
                Dim movedZ As Double = 0
                ' The n-axis move runs first, and its output is the input to the m-axis move,
                ' which writes back into the arrays.
                CoordTool.CalcMove3D(x0, y0, z0, 0.0, 0.0, 0.0, pNbar.x, pNbar.y, pNbar.z, pOffsetN, movedX, movedY, movedZ)
                CoordTool.CalcMove3D(movedX, movedY, movedZ, 0.0, 0.0, 0.0, pMbar.x, pMbar.y, pMbar.z, pOffsetM, pXs(i), pYs(i), pZs(i))
            Next

            ' Plane coefficients (0, 0, 1, -z) are used with each end's z, giving one cut per end
            ' height.
            CoordTool.CalcCrossLinePlane(pXs(0), pYs(0), pZs(0), pXs(1), pYs(1), pZs(1), 0.0, 0.0, 1.0, -pP1.z, cutX1, cutY1, cutZ1)
            CoordTool.CalcCrossLinePlane(pXs(0), pYs(0), pZs(0), pXs(1), pYs(1), pZs(1), 0.0, 0.0, 1.0, -pP2.z, cutX2, cutY2, cutZ2)
            ' Fields are copied one by one into the ByRef points, so the caller's own PX11 and
            ' PY22 receive the result.
            pCut1.x = cutX1
            pCut1.y = cutY1
            pCut1.z = cutZ1
            pCut2.x = cutX2
            pCut2.y = cutY2
            pCut2.z = cutZ2
        End Sub
    End Class
End Namespace
