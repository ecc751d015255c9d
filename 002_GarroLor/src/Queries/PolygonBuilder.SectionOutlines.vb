' Builds four-cornered outlines for a polygon and clips lines against it. The work is done in a
' local plane reached through the revafm matrix, and results return to world coordinates through
' afm. BuildSectionOutlines gathers two segment sets: the polygon's own edges, and segments
' joining nodes that CalcSub reports at each vertex. From each set it picks the lowest and highest
' near-horizontal segment and the nearest and farthest near-vertical one, then intersects them in
' the plane to get four corners, falling back to bounding-box corners. ContainsSegment keeps the
' node-segment list free of repeats, and AppendPolygonCrossings splits a line at its polygon
' crossings and keeps the inside pieces.
Imports GarroLor
Imports VB = Microsoft.VisualBasic
Imports System.Math

Namespace Global.Queries
Partial Friend Class PolygonBuilder
    ''' <summary>
    ''' PN and PM are resized to five entries but filled only at indices 1 to 4, PN from the node
    ''' segments and PM from the polygon edges, so index 0 stays Nothing. p must hold at least two
    ''' points because p(0) and p(1) are read directly.
    ''' </summary>
    Private Shared Sub BuildSectionOutlines(ByVal p() As CoordTool.Point3D,
                               ByVal v As CoordTool.Vector3D,
                               ByVal revafm(,) As Double, ByVal afm(,) As Double,
                               ByRef PN As CoordTool.Point3D(),
                               ByRef PM As CoordTool.Point3D())


        ' BP1 and BP2 copy the first two vertices and are used only to give CalcMove3D the line
        ' along which the reference point PC is displaced.
        Dim BP1, BP2 As CoordTool.Point3D
        Dim Width As Double

        Dim LL() As CoordTool.Line3D, PP1() As CoordTool.Point3D
        Dim PP() As CoordTool.Point3D

        Dim PL2() As CoordTool.Line3D
        Dim PP2() As CoordTool.Point3D

        Dim NC, NP As Integer

        Dim PC As CoordTool.Point3D
        Dim CP As CoordTool.Point3D


        ' OAG and OR1 track the lowest and highest midpoint z among near-horizontal segments; NXMA
        ' and NXMI track the smallest and largest plan distance from PC among near-vertical ones.
        ' All are reset before each of the two selection passes.
        Dim OAG, OR1, OR2, OR3, OR4, distance1 As Double
        Dim NYB, NZB As Double
        Dim LL5, PL3, PL5, PL7 As CoordTool.Line3D
        Dim NXMI, NXMA As Double

        Dim NXC, NYC, NZC, NXD, NYD, NZD, NXE, NYE, NZE, NXF, NYF, NZF As Double


        PC = New CoordTool.Point3D

        ReDim PN(4)
        ReDim PM(4)

        BP1 = New CoordTool.Point3D(p(0))
        BP2 = New CoordTool.Point3D(p(1))

        Width = 0

        ' LL and PP1 are zero-based with one edge and midpoint per vertex. PL2 and PP2 start with
        ' an unused slot 0, so node segments live at index 1 upward, which ContainsSegment and the
        ' selection loop both assume.
        ReDim LL(CInt(p.Count - 1))
        ReDim PP1(CInt(p.Count - 1))
        ReDim PL2(0)
        ReDim PP2(0)

        For NC = 0 To p.Count - 1

            ' NP wraps to 0 for the last vertex so the closing edge is included; with four
            ' vertices the edges are 0-1, 1-2, 2-3 and 3-0.
            NP = NC + 1
            If NP > CInt(p.Count - 1) Then
                NP = 0
            End If

            Dim k = 0.0
            LL(NC) = New CoordTool.Line3D(p(NC).x, p(NC).y, p(NC).z, p(NP).x, p(NP).y, p(NP).z)
            PP1(NC) = New CoordTool.Point3D((p(NC).x + p(NP).x) / 2, (p(NC).y + p(NP).y) / 2, (p(NC).z + p(NP).z) / 2)

            ' Width ends as the longest of all edges and node segments; for example, edges of 3, 4
            ' and 5 give 5 unless a node segment is longer.
            k = LL(NC).Length
            If Width < k Then
                Width = k
            End If


            Dim PN1() As Poly3D.PolyNodeClass
            PN1 = CalcSub.GetPolyNodes3d(p(NC).x, p(NC).y, p(NC).z)
            Dim PN2() As Poly3D.PolyNodeClass
            PN2 = CalcSub.GetPolyNodes3d(p(NP).x, p(NP).y, p(NP).z)
            ' A segment between nodes 1 and 2 is formed only when exactly three entries come back
            ' (UBound 2); entry 0 is never read.
            If UBound(PN1) = 2 Then
                Dim S1, S2 As CoordTool.Point3D
                Dim L2 As CoordTool.Line3D
                Dim C1 As CoordTool.Point3D
                S1 = New CoordTool.Point3D(PN1(1).Node.PosiX, PN1(1).Node.PosiY, PN1(1).Node.PosiZ)
                S2 = New CoordTool.Point3D(PN1(2).Node.PosiX, PN1(2).Node.PosiY, PN1(2).Node.PosiZ)
                L2 = New CoordTool.Line3D(S1, S2)
                C1 = New CoordTool.Point3D((S1.x + S2.x) / 2, (S1.y + S2.y) / 2, (S1.z + S2.z) / 2)
                ' Vertex NP in one iteration is vertex NC in the next, so the same node segment is
                ' met twice; this check adds it only once, in either direction.
                If Not ContainsSegment(PL2, L2) Then
                    ReDim Preserve PL2(UBound(PL2) + 1)
                    ReDim Preserve PP2(UBound(PP2) + 1)
                    PL2(UBound(PL2)) = New CoordTool.Line3D(L2)
                    PP2(UBound(PP2)) = New CoordTool.Point3D(C1)
                    k = L2.Length
                    If Width < k Then
                        Width = k
                    End If
                End If
            End If
            If UBound(PN2) = 2 Then
                Dim S3, S4 As CoordTool.Point3D
                Dim L3 As CoordTool.Line3D
                Dim C2 As CoordTool.Point3D
                S3 = New CoordTool.Point3D(PN2(1).Node.PosiX, PN2(1).Node.PosiY, PN2(1).Node.PosiZ)
                S4 = New CoordTool.Point3D(PN2(2).Node.PosiX, PN2(2).Node.PosiY, PN2(2).Node.PosiZ)
                L3 = New CoordTool.Line3D(S3, S4)
                C2 = New CoordTool.Point3D((S3.x + S4.x) / 2, (S3.y + S4.y) / 2, (S3.z + S4.z) / 2)
                If Not ContainsSegment(PL2, L3) Then
                    ReDim Preserve PL2(UBound(PL2) + 1)
                    ReDim Preserve PP2(UBound(PP2) + 1)
                    PL2(UBound(PL2)) = New CoordTool.Line3D(L3)
                    PP2(UBound(PP2)) = New CoordTool.Point3D(C2)
                    k = L3.Length
                    If Width < k Then
                        Width = k
                    End If
                End If
            End If
            ' Whenever both vertices return at least two entries, node 1 of one vertex is joined
            ' to node 1 of the other.
            If UBound(PN1) > 0 And UBound(PN2) > 0 Then
                Dim S5, S6 As CoordTool.Point3D
                Dim L4 As CoordTool.Line3D
                Dim C3 As CoordTool.Point3D
                S5 = New CoordTool.Point3D(PN1(1).Node.PosiX, PN1(1).Node.PosiY, PN1(1).Node.PosiZ)
                S6 = New CoordTool.Point3D(PN2(1).Node.PosiX, PN2(1).Node.PosiY, PN2(1).Node.PosiZ)
                L4 = New CoordTool.Line3D(S5, S6)
                C3 = New CoordTool.Point3D((S5.x + S6.x) / 2, (S5.y + S6.y) / 2, (S5.z + S6.z) / 2)
                If Not ContainsSegment(PL2, L4) Then
                    ReDim Preserve PL2(UBound(PL2) + 1)
                    ReDim Preserve PP2(UBound(PP2) + 1)
                    PL2(UBound(PL2)) = New CoordTool.Line3D(L4)
                    PP2(UBound(PP2)) = New CoordTool.Point3D(C3)
                    k = L4.Length
                    If Width < k Then
                        Width = k
                    End If
                End If
            End If
        Next

        ' Vertices are taken into the local frame to find their smallest x and y there; that
        ' corner at local z 0 is mapped back through afm to become PC.
        ReDim PP(CInt(p.Count - 1))
        Dim MIX As Double = Double.MaxValue
        Dim MIY As Double = Double.MaxValue
        For NC = 0 To p.Count - 1
            CoordTool.Observation(p(NC), revafm, PP(NC))

            If MIX > PP(NC).x Then
                MIX = PP(NC).x
            End If
            If MIY > PP(NC).y Then
                MIY = PP(NC).y
            End If
        Next

        CoordTool.Observation(MIX, MIY, 0, afm, PC.x, PC.y, PC.z)
        ' CalcMove3D receives the negated Width with BP1 and BP2, so PC is offset by the longest
        ' segment length along the direction given by the first two vertices.
        CoordTool.CalcMove3D(PC, BP1, BP2, -Width, PC)


        Dim PN3(4) As CoordTool.Point3D
        Dim pnb3d26 As New CoordTool.BoundingBox3D
        ' The bounding box is accumulated in the local frame, so its corners are aligned with that
        ' plane rather than with world axes.
        For NC = 0 To p.Count - 1
            Dim P21 As New CoordTool.Point3D
            CoordTool.Observation(p(NC), revafm, P21)

            CoordTool.MinMax3D(P21, 0, pnb3d26)
        Next

        ' The four corners at Zmin, in the order min-min, max-min, max-max and min-max, are mapped
        ' back to the world frame. They seed both PN and PM, so any corner whose intersection
        ' cannot be computed keeps its box corner.
        CoordTool.Observation(New CoordTool.Point3D(pnb3d26.Xmin, pnb3d26.Ymin, pnb3d26.Zmin), afm, PN3(1))
        CoordTool.Observation(New CoordTool.Point3D(pnb3d26.Xmax, pnb3d26.Ymin, pnb3d26.Zmin), afm, PN3(2))
        CoordTool.Observation(New CoordTool.Point3D(pnb3d26.Xmax, pnb3d26.Ymax, pnb3d26.Zmin), afm, PN3(3))
        CoordTool.Observation(New CoordTool.Point3D(pnb3d26.Xmin, pnb3d26.Ymax, pnb3d26.Zmin), afm, PN3(4))
        For NC = 1 To 4
            PN(NC) = New CoordTool.Point3D(PN3(NC))
            PM(NC) = New CoordTool.Point3D(PN3(NC))
        Next



        ' Double.MinValue is the most negative double, so the first qualifying segment always
        ' replaces each running extreme.
        OAG = Double.MaxValue
        OR1 = Double.MinValue
        NXMA = Double.MaxValue
        NXMI = Double.MinValue
        LL5 = New CoordTool.Line3D
        PL3 = New CoordTool.Line3D
        PL5 = New CoordTool.Line3D
        PL7 = New CoordTool.Line3D


        Dim mino As Boolean = False
        Dim maxo As Boolean = False
        Dim minx As Boolean = False
        Dim maxx As Boolean = False

        ' Each node segment is passed PC through SwapPoint before its orientation is tested. The
        ' horizontal ranking uses the world z of midpoints, and the vertical ranking uses world x
        ' and y distance from PC.
        For NC = 1 To UBound(PL2)
            PL2(NC).SwapPoint(PC)
            ' Among segments Horizontal(45) accepts, LL5 keeps the one with the lowest midpoint z
            ' and PL7 the highest. With a single such segment, both refer to it.
            If PL2(NC).Horizontal(45) Then
                If OAG > PP2(NC).z Then
                    OAG = PP2(NC).z
                    LL5 = New CoordTool.Line3D(PL2(NC))
                    mino = True
                End If
                If OR1 < PP2(NC).z Then
                    OR1 = PP2(NC).z
                    PL7 = New CoordTool.Line3D(PL2(NC))
                    minx = True
                End If
            End If
            ' Among segments Vertical(45) accepts, PL5 keeps the one whose midpoint is nearest PC
            ' in plan and PL3 the farthest.
            If PL2(NC).Vertical(45) Then
                Dim OR5 As Double = CoordTool.PointPointDist(PC.x, PC.y, PP2(NC).x, PP2(NC).y)
                If NXMA > OR5 Then
                    NXMA = OR5
                    PL5 = New CoordTool.Line3D(PL2(NC))
                    maxo = True
                End If
                If NXMI < OR5 Then
                    NXMI = OR5
                    PL3 = New CoordTool.Line3D(PL2(NC))
                    maxx = True
                End If
            End If
        Next

        Dim PG1, PG2, PG3, PG4 As New CoordTool.Line3D
        ' The chosen segments' endpoints are taken into the local frame. Only their x and y feed
        ' CalcCross, and the z results are not used further.
        CoordTool.Observation(LL5.sx, LL5.sy, LL5.sz, revafm, OR2, OR3, OR4)
        CoordTool.Observation(LL5.ex, LL5.ey, LL5.ez, revafm, distance1, NYB, NZB)
        CoordTool.Observation(PL3.sx, PL3.sy, PL3.sz, revafm, NXC, NYC, NZC)
        CoordTool.Observation(PL3.ex, PL3.ey, PL3.ez, revafm, NXD, NYD, NZD)
        CoordTool.Observation(PL7.sx, PL7.sy, PL7.sz, revafm, NXE, NYE, NZE)
        CoordTool.Observation(PL7.ex, PL7.ey, PL7.ez, revafm, NXF, NYF, NZF)
        CoordTool.Observation(PL5.sx, PL5.sy, PL5.sz, revafm, PG1.sx, PG1.sy, PG1.sz)
        CoordTool.Observation(PL5.ex, PL5.ey, PL5.ez, revafm, PG1.ex, PG1.ey, PG1.ez)


        ' Corners pair the chosen lines in turn: 1 is PL5 with LL5, 2 is LL5 with PL3, 3 is PL3
        ' with PL7, and 4 is PL7 with PL5. Each corner is computed only when both lines were found
        ' and CalcCross does not return -1. CP.z stays 0, so the corner sits on the local plane
        ' before afm maps it back.
        If maxo And mino Then
            Dim I1 As Integer = 1
            CP = New CoordTool.Point3D()
            If CoordTool.CalcCross(PG1.sx, PG1.sy, PG1.ex, PG1.ey, OR2, OR3, distance1, NYB, CP.x, CP.y) <> -1 Then
                CoordTool.Observation(CP, afm, PN(I1))
            End If
        End If
        If mino And maxx Then
            Dim I2 As Integer = 2
            CP = New CoordTool.Point3D()
            If CoordTool.CalcCross(OR2, OR3, distance1, NYB, NXC, NYC, NXD, NYD, CP.x, CP.y) <> -1 Then
                CoordTool.Observation(CP, afm, PN(I2))
            End If
        End If
        If maxx And minx Then
            Dim I3 As Integer = 3
            CP = New CoordTool.Point3D()
            If CoordTool.CalcCross(NXC, NYC, NXD, NYD, NXE, NYE, NXF, NYF, CP.x, CP.y) <> -1 Then
                CoordTool.Observation(CP, afm, PN(I3))
            End If
        End If
        If minx And maxo Then
            Dim I4 As Integer = 4
            CP = New CoordTool.Point3D()
            If CoordTool.CalcCross(NXE, NYE, NXF, NYF, PG1.sx, PG1.sy, PG1.ex, PG1.ey, CP.x, CP.y) <> -1 Then
                CoordTool.Observation(CP, afm, PN(I4))
            End If
        End If


        ' The second pass repeats the same selection on the polygon's own edges LL, ranked by
        ' their midpoints PP1, and writes into PM instead of PN.
        OAG = Double.MaxValue
        OR1 = Double.MinValue
        NXMA = Double.MaxValue
        NXMI = Double.MinValue
        LL5 = New CoordTool.Line3D
        PL3 = New CoordTool.Line3D
        PL5 = New CoordTool.Line3D
        PL7 = New CoordTool.Line3D

        mino = False
        maxo = False
        minx = False
        maxx = False
        For NC = 0 To UBound(LL)
            LL(NC).SwapPoint(PC)
            If LL(NC).Horizontal(45) Then
                If OAG > PP1(NC).z Then
                    OAG = PP1(NC).z
                    LL5 = New CoordTool.Line3D(LL(NC))
                    mino = True
                End If
                If OR1 < PP1(NC).z Then
                    OR1 = PP1(NC).z
                    PL7 = New CoordTool.Line3D(LL(NC))
                    minx = True
                End If
            End If
            If LL(NC).Vertical(45) Then
                Dim OR5 As Double = CoordTool.PointPointDist(PC.x, PC.y, PP1(NC).x, PP1(NC).y)
                If NXMA > OR5 Then
                    NXMA = OR5
                    PL5 = New CoordTool.Line3D(LL(NC))
                    maxo = True
                End If
                If NXMI < OR5 Then
                    NXMI = OR5
                    PL3 = New CoordTool.Line3D(LL(NC))
                    maxx = True
                End If
            End If
        Next

        Dim PG11, PG22, PG33, PG44 As New CoordTool.Line3D
        CoordTool.Observation(LL5.sx, LL5.sy, LL5.sz, revafm, OR2, OR3, OR4)
        CoordTool.Observation(LL5.ex, LL5.ey, LL5.ez, revafm, distance1, NYB, NZB)
        CoordTool.Observation(PL3.sx, PL3.sy, PL3.sz, revafm, NXC, NYC, NZC)
        CoordTool.Observation(PL3.ex, PL3.ey, PL3.ez, revafm, NXD, NYD, NZD)
        CoordTool.Observation(PL7.sx, PL7.sy, PL7.sz, revafm, NXE, NYE, NZE)
        CoordTool.Observation(PL7.ex, PL7.ey, PL7.ez, revafm, NXF, NYF, NZF)
        CoordTool.Observation(PL5.sx, PL5.sy, PL5.sz, revafm, PG11.sx, PG11.sy, PG11.sz)
        CoordTool.Observation(PL5.ex, PL5.ey, PL5.ez, revafm, PG11.ex, PG11.ey, PG11.ez)

        ' Corner pairing matches the first pass, so PN(i) and PM(i) are built from the same roles
        ' of lines.
        If maxo And mino Then
            Dim I1 As Integer = 1
            CP = New CoordTool.Point3D()
            If CoordTool.CalcCross(PG11.sx, PG11.sy, PG11.ex, PG11.ey, OR2, OR3, distance1, NYB, CP.x, CP.y) <> -1 Then
                CoordTool.Observation(CP, afm, PM(I1))
            End If
        End If
        If mino And maxx Then
            Dim I2 As Integer = 2
            CP = New CoordTool.Point3D()
            If CoordTool.CalcCross(OR2, OR3, distance1, NYB, NXC, NYC, NXD, NYD, CP.x, CP.y) <> -1 Then
                CoordTool.Observation(CP, afm, PM(I2))
            End If
        End If
        If maxx And minx Then
            Dim I3 As Integer = 3
            CP = New CoordTool.Point3D()
            If CoordTool.CalcCross(NXC, NYC, NXD, NYD, NXE, NYE, NXF, NYF, CP.x, CP.y) <> -1 Then
                CoordTool.Observation(CP, afm, PM(I3))
            End If
        End If
        If minx And maxo Then
            Dim I4 As Integer = 4
            CP = New CoordTool.Point3D()
            If CoordTool.CalcCross(NXE, NYE, NXF, NYF, PG11.sx, PG11.sy, PG11.ex, PG11.ey, CP.x, CP.y) <> -1 Then
                CoordTool.Observation(CP, afm, PM(I4))
            End If
        End If

    End Sub
    ''' <summary>
    ''' Returns True when any entry from index 1 upward matches LA within 0.00001 on every
    ''' coordinate, either with the same endpoint order or reversed. Index 0 is skipped, so an array
    ''' holding only its placeholder gives False.
    ''' </summary>
    Private Shared Function ContainsSegment(ByVal PL() As CoordTool.Line3D,
                           ByVal LA As CoordTool.Line3D) As Boolean

        ContainsSegment = False

        Dim NC As Integer

        For NC = 1 To UBound(PL)
            If Abs(PL(NC).sx - LA.sx) <= 0.00001 AndAlso Abs(PL(NC).sy - LA.sy) <= 0.00001 AndAlso Abs(PL(NC).sz - LA.sz) <= 0.00001 AndAlso Abs(PL(NC).ex - LA.ex) <= 0.00001 AndAlso Abs(PL(NC).ey - LA.ey) <= 0.00001 AndAlso Abs(PL(NC).ez - LA.ez) <= 0.00001 Then
                ContainsSegment = True
                Exit For
            ElseIf Abs(PL(NC).sx - LA.ex) <= 0.00001 AndAlso Abs(PL(NC).sy - LA.ey) <= 0.00001 AndAlso Abs(PL(NC).sz - LA.ez) <= 0.00001 AndAlso Abs(PL(NC).ex - LA.sx) <= 0.00001 AndAlso Abs(PL(NC).ey - LA.sy) <= 0.00001 AndAlso Abs(PL(NC).ez - LA.sz) <= 0.00001 Then
                ContainsSegment = True
                Exit For
            End If
        Next

    End Function
    ''' <summary>
    ''' PL1 must already be allocated, because its UBound is read. New pieces are appended after its
    ''' current last index, and existing entries are kept.
    ''' </summary>
    Private Shared Sub AppendPolygonCrossings(ByVal LN As CoordTool.Line3D,
                                              ByVal p() As CoordTool.Point3D,
                                              ByVal revafm(,) As Double, ByVal afm(,) As Double,
                                              ByRef PL1() As CoordTool.Line3D)

        Dim SP1 As New CoordTool.Point3D(LN.sx, LN.sy, LN.sz)
        Dim SP2 As New CoordTool.Point3D(LN.ex, LN.ey, LN.ez)
        Dim OP1 As New CoordTool.Point3D
        Dim OP2 As New CoordTool.Point3D
        Dim PP() As CoordTool.Point3D
        Dim NU As Integer = UBound(p)
        ' The line and every vertex are taken into the local frame, and all crossing and inside
        ' tests below use only x and y there.
        CoordTool.Observation(SP1, revafm, OP1)
        CoordTool.Observation(SP2, revafm, OP2)
        ReDim PP(NU)

        Dim CPS() As CoordTool.Point3D
        Dim DS() As Double
        Dim LS() As CoordTool.Line3D
        Dim NB As Integer
        Dim NC As Integer

        For NC = 0 To NU
            PP(NC) = New CoordTool.Point3D
            CoordTool.Observation(p(NC), revafm, PP(NC))
        Next

        ' CPS and DS are one-based, with the same index pairing a point to its distance. Entry 1
        ' is the line start at distance 0, and entry 2 is the line end at its plan length from the
        ' start.
        ReDim CPS(2)
        ReDim DS(2)
        CPS(1) = New CoordTool.Point3D(OP1)
        DS(1) = 0
        CPS(2) = New CoordTool.Point3D(OP2)
        DS(2) = CoordTool.PointPointDist(CPS(1).x, CPS(1).y, CPS(2).x, CPS(2).y)

        Dim NP As Integer
        Dim CRX As Double
        Dim CRY As Double
        For NC = 0 To NU
            NP = NC + 1
            If NP > NU Then
                NP = 0
            End If
            ' An edge with both endpoints within 0.000001 of the line is skipped, since it lies
            ' along the line and gives no single crossing. Other edges add a point, at local z 0,
            ' only when CalcCross returns 0.
            Dim D1 As Double = Abs(CoordTool.LinePointDist(OP1.x, OP1.y, OP2.x, OP2.y, PP(NC).x, PP(NC).y))
            Dim D2 As Double = Abs(CoordTool.LinePointDist(OP1.x, OP1.y, OP2.x, OP2.y, PP(NP).x, PP(NP).y))
            If Not (D1 <= 0.000001 And D2 <= 0.000001) AndAlso CoordTool.CalcCross(OP1.x, OP1.y, OP2.x, OP2.y, PP(NC).x, PP(NC).y, PP(NP).x, PP(NP).y, CRX, CRY) = 0 Then
                ReDim Preserve CPS(UBound(CPS) + 1)
                ReDim Preserve DS(UBound(DS) + 1)
                CPS(UBound(CPS)) = New CoordTool.Point3D(CRX, CRY, 0)
                DS(UBound(DS)) = CoordTool.PointPointDist(CPS(1).x, CPS(1).y, CRX, CRY)
            End If
        Next

        ' Sorting from index 1 over UBound(CPS) items orders every point by distance from the
        ' start. For example, a start at 0, an end at 10 and crossings at 7 and 3 become 0, 3, 7,
        ' 10.
        Array.Sort(DS, CPS, 1, UBound(CPS))

        ReDim LS(0)
        ' Consecutive sorted points form candidate pieces; continuing the example, 0-3, 3-7 and
        ' 7-10 are tested through midpoints 1.5, 5 and 8.5. Pairs with equal distance or
        ' coincident points are skipped, so a crossing reached from two edges at a shared vertex
        ' yields no zero-length piece.
        For NC = 1 To UBound(CPS) - 1
            Dim N1 As Integer = NC
            Dim N2 As Integer = NC + 1
            If Not (Abs(DS(N1) - DS(N2)) < 0.000001) AndAlso Not (Abs(CoordTool.PointPointDist(CPS(N1).x, CPS(N1).y, CPS(N2).x, CPS(N2).y)) < 0.000001) Then
                Dim MP As New CoordTool.Point2D((CPS(N1).x + CPS(N2).x) / 2, (CPS(N1).y + CPS(N2).y) / 2)
                ' RG is filled from index 1 with the local vertices and index 0 is left empty; it
                ' is rebuilt for each candidate pair.
                Dim RG(NU + 1) As CoordTool.Point2D
                For NR As Integer = 0 To NU
                    RG(NR + 1) = New CoordTool.Point2D(PP(NR).x, PP(NR).y)
                Next
                If CoordTool.CalcPointIntoRegion(RG, MP, True) Then
                    ReDim Preserve LS(UBound(LS) + 1)
                    LS(UBound(LS)) = New CoordTool.Line3D(CPS(N1), CPS(N2))
                End If
            End If
        Next

        ' When no piece survives, the ReDim keeps PL1 at its current size. Otherwise each piece is
        ' mapped back through afm into the new slots NB+1 onward.
        NB = UBound(PL1)
        ReDim Preserve PL1(NB + UBound(LS))
        For NC = 1 To UBound(LS)
            Dim EP1 As New CoordTool.Point3D
            Dim EP2 As New CoordTool.Point3D
            CoordTool.Observation(LS(NC).sx, LS(NC).sy, LS(NC).sz, afm, EP1.x, EP1.y, EP1.z)
            CoordTool.Observation(LS(NC).ex, LS(NC).ey, LS(NC).ez, afm, EP2.x, EP2.y, EP2.z)
            PL1(NB + NC) = New CoordTool.Line3D(EP1, EP2)
        Next

    End Sub
End Class
End Namespace
