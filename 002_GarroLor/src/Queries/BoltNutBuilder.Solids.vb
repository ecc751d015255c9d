' Builds the point sets for a base plate and its bolts from the corner grids xs, ys and zs, whose
' rows are read with corners 1 to 4. The pattern code in BasePlateStaticData.Pat sets the plate
' point count and the bolt count. It also picks which grid rows and corners feed the plate
' outline. Each picked corner is then shifted twice through CoordTool.CalcMove against two
' reference corners, and a final pass splits the outline into a bottom face lowered by
' BasePlateStaticData.TT and a top face at the original level. The outline goes into plates(1),
' and BuildPatternPoints turns it into the bolt points that fill bolts.
Imports GarroLor
Namespace Global.Queries
Partial Friend Class BoltNutBuilder

    ''' <summary>
    ''' xs, ys and zs are arrays, so the amn and alx patterns change the caller's row 0 when they
    ''' write into it. flags and lines only choose the grid row In1, which is used only when
    ''' BasicTool.DevelopmentFlag.DiaphragmFlag is set.
    ''' </summary>
    Private Shared Sub BuildSolids(xs(,) As Double, ys(,) As Double, zs(,) As Double, ByRef plates() As FileFormat.Polygon3DArrayxStructure.Polygon3DSolid, ByRef bolts() As FileFormat.Polygon3DArrayxStructure.Polygon3DSolid, flags() As Boolean, lines() As CoordTool.Line3D)
        ' s is the plate row being filled. It is raised to 1 once and never again, so exactly one
        ' plate is built.
        Dim s As Integer = 0

        Dim i2 As Integer
        ' kng is the bolt count. It stays 0 when the pattern or Type matches no case, and then
        ' bolts is left as passed in.
        Dim kng As Integer = 0

        Dim mn1(,) As Double
        Dim mn2(,) As Double
        Dim mn3(,) As Double
        Dim pt1(,) As Double
        Dim pt2(,) As Double
        Dim pt3(,) As Double

        ' Minimal allocations so that pt1 to pt3 exist before BuildPatternPoints is called. The mn
        ' arrays are re-sized once i2 is known.
        ReDim mn1(0, 0)
        ReDim mn2(0, 0)
        ReDim mn3(0, 0)
        ReDim pt1(0, 0)
        ReDim pt2(0, 0)
        ReDim pt3(0, 0)

        ' Side counts that feed kng in amn Type 2 and 3 and in alx when Type is not 1.
        Dim nnn1 As Integer = FileFormat.BasePlateStaticData.ANKN1
        Dim nnn2 As Integer = FileFormat.BasePlateStaticData.ANKN2

        ' Distances handed to CalcMove: ntn1 in most patterns, and ntn2, single or doubled, in amn
        ' Type 3 and in alx.
        Dim ntn1 As Double = FileFormat.BasePlateStaticData.ANKE1
        Dim ntn2 As Double = FileFormat.BasePlateStaticData.ANKE2

        ' d1 and d2 are read only by the amy pattern, to set ichk.
        Dim d1 As String = SCLib4.NoSpc(FileFormat.ColumnStaticData.BXShape.KEI)
        Dim d2 As String = SCLib4.NoSpc(FileFormat.ColumnStaticData.BYShape.KEI)
        Dim d3 As String = SCLib4.NoSpc(FileFormat.ColumnStaticData.BPat)
        ' Pat must be written before the two Select Case blocks, because they read Pat rather than
        ' d3.
        FileFormat.BasePlateStaticData.Pat = d3

        i2 = 0
        Dim nhn1, nhn2, tabrv, tabrv2 As Double
        Dim i As Integer
        Dim ie1 As Double
        Dim In1 As Integer
        Dim nhm1, nhm2 As Double
        Dim i1, i3, imt1, imt2 As Integer
        Dim j1 As Integer
        ' i2 is the point count of the whole plate solid (both faces), so each case's outline code
        ' fills only the first i2/2 points. If no case matches, i2 and kng stay 0, which gives a
        ' plate with no points and no bolts.
        Select Case SCLib4.NoSpc(FileFormat.BasePlateStaticData.Pat)
            Case AxisConstants.amn()
                i2 = 8
                ' Type is read through Val. For amn, Type 1 gives 2 bolts and Type 2 gives nnn1*2
                ' (nnn1 = 3 gives 6). Type 3 gives nnn2*2, and any other value leaves kng at 0.
                If Val(FileFormat.BasePlateStaticData.Type) = 1 Then
                    kng = 2
                End If
                If Val(FileFormat.BasePlateStaticData.Type) = 2 Then
                    kng = nnn1 * 2
                End If
                If Val(FileFormat.BasePlateStaticData.Type) = 3 Then
                    kng = nnn2 * 2
                End If
            ' For alx, Type 1 gives 4 bolts. Otherwise both side counts are doubled and added, so
            ' nnn1 = 2 and nnn2 = 3 give 10.
            Case AxisConstants.alx()
                i2 = 8
                If Val(FileFormat.BasePlateStaticData.Type) = 1 Then
                    kng = 4
                Else
                    kng = nnn1 * 2 + nnn2 * 2
                End If
            Case AxisConstants.alk()
                i2 = 16
                kng = 4
            Case AxisConstants.amy()
                i2 = 12
                kng = 6
            ' These three patterns share 10 plate points and 6 bolts.
            Case AxisConstants.akw(), AxisConstants.aoj(), AxisConstants.aok()
                i2 = 10
                kng = 6
            Case AxisConstants.vw()
                i2 = 16
                kng = 8
        End Select

        ' The first index runs 0 to 1 for s and the second runs 0 to i2. Outline points use
        ' columns 1 to i2.
        ReDim mn1(1, i2)
        ReDim mn2(1, i2)
        ReDim mn3(1, i2)

        s = s + 1

        ' Column 0 of mn1 holds the point count for row s.
        mn1(s, 0) = i2
        ie1 = 0
        In1 = 0
        ' ie1 takes sz from the last line before the first False flag. It stays 0 if flags(0) is
        ' False, and it is the last line's sz if every flag is True.
        For i = 0 To UBound(flags)
            If flags(i) = False Then Exit For
            ie1 = lines(i).sz
        Next
        ' In1 is the first grid row, counted from 1, whose corner-1 z lies within 0.00001 of ie1.
        ' It stays 0 when no row matches.
        For i = 1 To UBound(zs)
            If Math.Abs(zs(i, 1) - ie1) < 0.00001 Then
                In1 = i
                Exit For
            End If
        Next
        Select Case SCLib4.NoSpc(FileFormat.BasePlateStaticData.Pat)
            Case AxisConstants.amn()
                Dim boo As Boolean
                boo = BasicTool.DevelopmentFlag.DiaphragmFlag
                ' The diaphragm branch reads rows In1 and In1+1, so it is turned off when zs has
                ' too few rows, for example In1 = 3 with an upper bound of 3.
                If UBound(zs, 1) < 1 + In1 Then
                    boo = False
                End If
                If boo = False Then
                    ' Without the diaphragm branch, corners 1 and 2 come from row 1 and corners 3
                    ' and 4 come from row 2.
                    mn1(s, 1) = xs(1, 1)
                    mn2(s, 1) = ys(1, 1)
                    mn3(s, 1) = zs(1, 1)
                    mn1(s, 2) = xs(1, 2)
                    mn2(s, 2) = ys(1, 2)
                    mn3(s, 2) = zs(1, 2)
                    mn1(s, 3) = xs(2, 3)
                    mn2(s, 3) = ys(2, 3)
                    mn3(s, 3) = zs(2, 3)
                    mn1(s, 4) = xs(2, 4)
                    mn2(s, 4) = ys(2, 4)
                    mn3(s, 4) = zs(2, 4)
                Else
                    ' With the diaphragm branch, the same corner split uses rows In1 and In1+1.
                    mn1(s, 1) = xs(In1, 1)
                    mn2(s, 1) = ys(In1, 1)
                    mn3(s, 1) = zs(In1, 1)
                    mn1(s, 2) = xs(In1, 2)
                    mn2(s, 2) = ys(In1, 2)
                    mn3(s, 2) = zs(In1, 2)
                    mn1(s, 3) = xs(In1 + 1, 3)
                    mn2(s, 3) = ys(In1 + 1, 3)
                    mn3(s, 3) = zs(In1 + 1, 3)
                    mn1(s, 4) = xs(In1 + 1, 4)
                    mn2(s, 4) = ys(In1 + 1, 4)
                    mn3(s, 4) = zs(In1 + 1, 4)
                End If
                ' Row 0 keeps an unmoved copy of the four corners. Later corners therefore read
                ' their neighbours at original positions even after earlier corners in mn have
                ' been moved.
                For i = 1 To 4
                    xs(0, i) = mn1(s, i)
                    ys(0, i) = mn2(s, i)
                    zs(0, i) = mn3(s, i)
                Next
                ' Each corner i is paired with two neighbours in the cycle 1-2-3-4. Corner 1 uses
                ' 2 and 4, 2 uses 1 and 3, 3 uses 4 and 2, and 4 uses 3 and 1.
                For i = 1 To 4
                    Select Case i
                        Case 1
                            i1 = 2
                            i3 = 4
                        Case 2
                            i1 = 1
                            i3 = 3
                        Case 3
                            i1 = 4
                            i3 = 2
                        Case 4
                            i1 = 3
                            i3 = 1
                    End Select
                    nhn1 = mn1(s, i)
                    nhn2 = mn2(s, i)
                    ' The first CalcMove uses neighbour i1 and distance ntn1. nhn1 and nhn2 hold
                    ' the unmoved corner so the second call can use it too.
                    CoordTool.CalcMove(nhn1, nhn2, xs(0, i1), ys(0, i1), nhn1, nhn2, ntn1, mn1(s, i), mn2(s, i))
                    nhm1 = mn1(s, i)
                    nhm2 = mn2(s, i)
                    ' Type 3 uses twice ntn2 for the second move, so ntn2 = 40 gives 80. Every
                    ' other Type reuses ntn1.
                    If Val(FileFormat.BasePlateStaticData.Type) = 3 Then
                        tabrv = ntn2 * 2
                    Else
                        tabrv = ntn1
                    End If
                    ' The second move starts from the first result in nhm1 and nhm2, uses
                    ' neighbour i3 and again passes the unmoved corner. Its result is the final
                    ' outline corner.
                    CoordTool.CalcMove(nhm1, nhm2, xs(0, i3), ys(0, i3), nhn1, nhn2, tabrv, mn1(s, i), mn2(s, i))
                Next
            Case AxisConstants.alx()
                Dim boo As Boolean
                boo = BasicTool.DevelopmentFlag.DiaphragmFlag
                If UBound(zs, 1) < 1 + In1 Then
                    boo = False
                End If
                If boo = False Then
                    ' Rows and corners are picked as in amn, including the diaphragm switch and
                    ' the row 0 copy.
                    mn1(s, 1) = xs(1, 1)
                    mn2(s, 1) = ys(1, 1)
                    mn3(s, 1) = zs(1, 1)
                    mn1(s, 2) = xs(1, 2)
                    mn2(s, 2) = ys(1, 2)
                    mn3(s, 2) = zs(1, 2)
                    mn1(s, 3) = xs(2, 3)
                    mn2(s, 3) = ys(2, 3)
                    mn3(s, 3) = zs(2, 3)
                    mn1(s, 4) = xs(2, 4)
                    mn2(s, 4) = ys(2, 4)
                    mn3(s, 4) = zs(2, 4)
                Else
                    mn1(s, 1) = xs(In1, 1)
                    mn2(s, 1) = ys(In1, 1)
                    mn3(s, 1) = zs(In1, 1)
                    mn1(s, 2) = xs(In1, 2)
                    mn2(s, 2) = ys(In1, 2)
                    mn3(s, 2) = zs(In1, 2)
                    mn1(s, 3) = xs(In1 + 1, 3)
                    mn2(s, 3) = ys(In1 + 1, 3)
                    mn3(s, 3) = zs(In1 + 1, 3)
                    mn1(s, 4) = xs(In1 + 1, 4)
                    mn2(s, 4) = ys(In1 + 1, 4)
                    mn3(s, 4) = zs(In1 + 1, 4)
                End If
                For i = 1 To 4
                    xs(0, i) = mn1(s, i)
                    ys(0, i) = mn2(s, i)
                    zs(0, i) = mn3(s, i)
                Next
                ' Both moves in alx use the same distance: ntn2 for Type 1 and double it
                ' otherwise, so ntn2 = 30 gives 60.
                If Val(FileFormat.BasePlateStaticData.Type) = 1 Then
                    tabrv2 = ntn2
                Else
                    tabrv2 = ntn2 + ntn2
                End If
                For i = 1 To 4
                    Select Case i
                        Case 1
                            i1 = 2
                            i3 = 4
                        Case 2
                            i1 = 1
                            i3 = 3
                        Case 3
                            i1 = 4
                            i3 = 2
                        Case 4
                            i1 = 3
                            i3 = 1
                    End Select
                    nhn1 = mn1(s, i)
                    nhn2 = mn2(s, i)
                    CoordTool.CalcMove(nhn1, nhn2, xs(0, i1), ys(0, i1), nhn1, nhn2, tabrv2, mn1(s, i), mn2(s, i))
                    nhm1 = mn1(s, i)
                    nhm2 = mn2(s, i)
                    CoordTool.CalcMove(nhm1, nhm2, xs(0, i3), ys(0, i3), nhn1, nhn2, tabrv2, mn1(s, i), mn2(s, i))
                Next
            Case AxisConstants.alk()
                ' alk builds its outline through FillCornerPoints from corner 1 of row 1 and
                ' column 0 of row 1 in ys. It does not use In1.
                FillCornerPoints(xs(1, 1), ys(1, 1), zs(1, 1), ys(1, 0), s, mn1, mn2, mn3)
            Case AxisConstants.amy()
                Dim ichk As Integer
                Dim icn1 As Integer
                Dim icn2 As Integer
                ichk = 0
                ' ichk becomes 1 when d1 is one of these four codes and BKbr.FY is negative, or
                ' when d2 is one of them and BKbr.FX is negative. It swaps the order of two row
                ' groups below.
                If d1 = AxisConstants.amn() OrElse d1 = AxisConstants.anl() OrElse d1 = AxisConstants.anm() OrElse d1 = AxisConstants.ann() Then
                    If FileFormat.ColumnStaticData.BKbr.FY < 0 Then
                        ichk = 1
                    End If
                End If
                If d2 = AxisConstants.amn() OrElse d2 = AxisConstants.anl() OrElse d2 = AxisConstants.anm() OrElse d2 = AxisConstants.ann() Then
                    If FileFormat.ColumnStaticData.BKbr.FX < 0 Then
                        ichk = 1
                    End If
                End If
                Dim boo As Boolean
                boo = BasicTool.DevelopmentFlag.DiaphragmFlag
                ' The diaphragm branch reads rows up to In1+3, so the grid must reach that far.
                If UBound(zs, 1) < 3 + In1 Then
                    boo = False
                End If
                ' Each of the six outline points takes corner icn2 of row icn1. Without the
                ' diaphragm, rows 4, 2 and 1 give two points each, and ichk = 1 moves row 1's
                ' pair, corners 1 and 2, ahead of row 2's pair, corners 3 and 4.
                For j1 = 1 To 6
                    If boo = False Then
                        If ichk = 0 Then
                            Select Case j1
                                Case 1
                                    icn1 = 4
                                    icn2 = 3
                                    imt1 = 4
                                    imt2 = 2
                                Case 2
                                    icn1 = 4
                                    icn2 = 4
                                    imt1 = 3
                                    imt2 = 1
                                Case 3
                                    icn1 = 2
                                    icn2 = 3
                                    imt1 = 2
                                    imt2 = 4
                                Case 4
                                    icn1 = 2
                                    icn2 = 4
                                    imt1 = 1
                                    imt2 = 3
                                Case 5
                                    icn1 = 1
                                    icn2 = 1
                                    imt1 = 4
                                    imt2 = 2
                                Case 6
                                    icn1 = 1
                                    icn2 = 2
                                    imt1 = 3
                                    imt2 = 1
                            End Select
                        Else
                            Select Case j1
                                Case 1
                                    icn1 = 4
                                    icn2 = 3
                                    imt1 = 4
                                    imt2 = 2
                                Case 2
                                    icn1 = 4
                                    icn2 = 4
                                    imt1 = 3
                                    imt2 = 1
                                Case 3
                                    icn1 = 1
                                    icn2 = 1
                                    imt1 = 4
                                    imt2 = 2
                                Case 4
                                    icn1 = 1
                                    icn2 = 2
                                    imt1 = 3
                                    imt2 = 1
                                Case 5
                                    icn1 = 2
                                    icn2 = 3
                                    imt1 = 2
                                    imt2 = 4
                                Case 6
                                    icn1 = 2
                                    icn2 = 4
                                    imt1 = 1
                                    imt2 = 3
                            End Select
                        End If
                    Else
                        ' In the diaphragm branch the rows become In1+3, In1+1 and In1, and ichk
                        ' swaps their order in the same way.
                        If ichk = 0 Then
                            Select Case j1
                                Case 1
                                    icn1 = In1 + 3
                                    icn2 = 3
                                    imt1 = 4
                                    imt2 = 2
                                Case 2
                                    icn1 = In1 + 3
                                    icn2 = 4
                                    imt1 = 3
                                    imt2 = 1
                                Case 3
                                    icn1 = In1 + 1
                                    icn2 = 3
                                    imt1 = 2
                                    imt2 = 4
                                Case 4
                                    icn1 = In1 + 1
                                    icn2 = 4
                                    imt1 = 1
                                    imt2 = 3
                                Case 5
                                    icn1 = In1
                                    icn2 = 1
                                    imt1 = 4
                                    imt2 = 2
                                Case 6
                                    icn1 = In1
                                    icn2 = 2
                                    imt1 = 3
                                    imt2 = 1
                            End Select
                        Else
                            Select Case j1
                                Case 1
                                    icn1 = In1 + 3
                                    icn2 = 3
                                    imt1 = 4
                                    imt2 = 2
                                Case 2
                                    icn1 = In1 + 3
                                    icn2 = 4
                                    imt1 = 3
                                    imt2 = 1
                                Case 3
                                    icn1 = In1
                                    icn2 = 1
                                    imt1 = 4
                                    imt2 = 2
                                Case 4
                                    icn1 = In1
                                    icn2 = 2
                                    imt1 = 3
                                    imt2 = 1
                                Case 5
                                    icn1 = In1 + 1
                                    icn2 = 3
                                    imt1 = 2
                                    imt2 = 4
                                Case 6
                                    icn1 = In1 + 1
                                    icn2 = 4
                                    imt1 = 1
                                    imt2 = 3
                            End Select
                        End If
                    End If
                    ' Start from the picked corner. mn is overwritten again by the second move.
                    mn1(s, j1) = xs(icn1, icn2)
                    mn2(s, j1) = ys(icn1, icn2)
                    mn3(s, j1) = zs(icn1, icn2)

                    ' The first move lands in nhm1 and nhm2, which the second move reads. Both
                    ' moves use distance ntn1, and the reference corners imt1 and imt2 come
                    ' straight from the same grid row instead of a row 0 copy.
                    CoordTool.CalcMove(mn1(s, j1), mn2(s, j1), xs(icn1, imt1), ys(icn1, imt1), xs(icn1, icn2), ys(icn1, icn2), ntn1, nhm1, nhm2)
                    CoordTool.CalcMove(nhm1, nhm2, xs(icn1, imt2), ys(icn1, imt2), xs(icn1, icn2), ys(icn1, icn2), ntn1, mn1(s, j1), mn2(s, j1))
                Next
            Case AxisConstants.akw()
                ' These patterns get their outline from helpers that receive the full grids and
                ' the mn arrays. The face split below reads points 1 to 5, so the helpers have to
                ' fill them.
                RefineDiagonalEdge(xs, ys, zs, s, mn1, mn2, mn3)
            Case AxisConstants.aoj()
                RefineLeftEdge(xs, ys, zs, s, mn1, mn2, mn3)
            Case AxisConstants.aok()
                RefineRightEdge(xs, ys, zs, s, mn1, mn2, mn3)
            Case AxisConstants.vw()
                Dim boo As Boolean
                boo = BasicTool.DevelopmentFlag.DiaphragmFlag
                ' The diaphragm branch reads rows up to In1+4, so the grid must reach that far.
                If UBound(zs, 1) < 4 + In1 Then
                    boo = False
                End If
                ' Eight outline points come two per row, from rows 4, 1, 5 and 2, or In1+3, In1,
                ' In1+4 and In1+1 with the diaphragm. Each one is moved twice by ntn1 using
                ' corners imt1 and imt2 of its row.
                For j1 = 1 To 8
                    If boo = False Then
                        Select Case j1
                            Case 1
                                i1 = 4
                                i3 = 1
                                imt1 = 2
                                imt2 = 4
                            Case 2
                                i1 = 4
                                i3 = 2
                                imt1 = 1
                                imt2 = 3
                            Case 3
                                i1 = 1
                                i3 = 1
                                imt1 = 4
                                imt2 = 2
                            Case 4
                                i1 = 1
                                i3 = 2
                                imt1 = 3
                                imt2 = 1
                            Case 5
                                i1 = 5
                                i3 = 3
                                imt1 = 4
                                imt2 = 2
                            Case 6
                                i1 = 5
                                i3 = 4
                                imt1 = 3
                                imt2 = 1
                            Case 7
                                i1 = 2
                                i3 = 3
                                imt1 = 2
                                imt2 = 4
                            Case 8
                                i1 = 2
                                i3 = 4
                                imt1 = 1
                                imt2 = 3
                        End Select
                    Else
                        Select Case j1
                            Case 1
                                i1 = In1 + 3
                                i3 = 1
                                imt1 = 2
                                imt2 = 4
                            Case 2
                                i1 = In1 + 3
                                i3 = 2
                                imt1 = 1
                                imt2 = 3
                            Case 3
                                i1 = In1
                                i3 = 1
                                imt1 = 4
                                imt2 = 2
                            Case 4
                                i1 = In1
                                i3 = 2
                                imt1 = 3
                                imt2 = 1
                            Case 5
                                i1 = In1 + 4
                                i3 = 3
                                imt1 = 4
                                imt2 = 2
                            Case 6
                                i1 = In1 + 4
                                i3 = 4
                                imt1 = 3
                                imt2 = 1
                            Case 7
                                i1 = In1 + 1
                                i3 = 3
                                imt1 = 2
                                imt2 = 4
                            Case 8
                                i1 = In1 + 1
                                i3 = 4
                                imt1 = 1
                                imt2 = 3
                        End Select
                    End If
                    ' The corner is copied first. The two moves below then replace x and y, and z
                    ' keeps the grid value.
                    mn1(s, j1) = xs(i1, i3)
                    mn2(s, j1) = ys(i1, i3)
                    mn3(s, j1) = zs(i1, i3)
                    CoordTool.CalcMove(mn1(s, j1), mn2(s, j1), xs(i1, imt1), ys(i1, imt1), xs(i1, i3), ys(i1, i3), ntn1, nhm1, nhm2)
                    CoordTool.CalcMove(nhm1, nhm2, xs(i1, imt2), ys(i1, imt2), xs(i1, i3), ys(i1, i3), ntn1, mn1(s, j1), mn2(s, j1))
                Next
        End Select

        ' i2 is even in every case, so i2 / 2 is whole. Point k = j1 - i2/2 is lowered by TT, and
        ' point j1 copies its x and y with the original z. With i2 = 8, z = 100 and TT = 25, point
        ' 1 ends at 75 and point 5 ends at 100.
        For j1 = i2 / 2 + 1 To i2
            mn3(s, j1 - i2 / 2) = mn3(s, j1 - i2 / 2) - FileFormat.BasePlateStaticData.TT
            mn1(s, j1) = mn1(s, j1 - i2 / 2)
            mn2(s, j1) = mn2(s, j1 - i2 / 2)
            ' Adding TT back to the lowered value restores the level the outline was built at, so
            ' only the bottom face moves.
            mn3(s, j1) = mn3(s, j1 - i2 / 2) + FileFormat.BasePlateStaticData.TT
        Next j1
        ' s is 1 here, so plates gets indices 0 and 1, and only index 1 is filled.
        If s > 0 Then
            ReDim plates(s)
            For i = 1 To s
                ' Points are copied from index 1 to i2 to match the mn columns. Column 0 is not
                ' copied.
                plates(i) = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid(i2)
                plates(i).PointNum = i2
                For ij As Integer = 1 To i2
                    plates(i).Points(ij).x = mn1(i, ij)
                    plates(i).Points(ij).y = mn2(i, ij)
                    plates(i).Points(ij).z = mn3(i, ij)
                Next
            Next i
        End If
        ' The last top-face z, mn3(s, i2), is passed as a level. The loop below reads kng rows of
        ' four points from pt1 to pt3, with pt2 column 0 as each bolt's flag.
        BuildPatternPoints(kng, pt1, pt2, pt3, mn1, mn2, mn3, mn3(s, i2), xs, ys)
        ' With kng = 0, bolts is not re-sized and the caller's array is left as it was.
        If kng > 0 Then
            ReDim bolts(kng)
            For i = 1 To kng
                bolts(i) = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid(4)
                ' Bolt solids get PointNum -1 rather than their point count, unlike the plate.
                bolts(i).PointNum = -1
                bolts(i).PointFlag = pt2(i, 0)
                For ij As Integer = 1 To 4
                    bolts(i).Points(ij).x = pt1(i, ij)
                    bolts(i).Points(ij).y = pt2(i, ij)
                    bolts(i).Points(ij).z = pt3(i, ij)
                Next
            Next i
        End If
    End Sub
End Class
End Namespace
