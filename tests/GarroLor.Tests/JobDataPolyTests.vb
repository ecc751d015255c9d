Imports GarroLor
Imports Xunit

''' <summary>
''' A job held in JobData (a node grid, a column, a girder) turned into member polygons by
''' Poly3D.MakePolygon, as the add-in's JobLoader does after reading the job.
''' </summary>
<Collection("JobData")>
Public Class JobDataPolyTests

    Private Const Tol As Integer = 6

    ''' <summary>
    ''' Grid X1 (x 0), X2 (x 6000), Y1 (y 0) on floors 1FL (z 0), 2FL (z 3000) and 3FL (z 6000):
    ''' node 1 at X1/1FL, 2 at X1/2FL, 3 at X2/2FL, 4 at X1/3FL. Column C1 (600 x 500, floors 1 to
    ''' 2) from node 1 to 2, girder G1 (400 x 700) from node 2 to 3.
    ''' </summary>
    Private Shared Sub SetUpJob()
        JobData.JobDataInitialize()
        JobData.VerticalPlane = {New FileFormat.VerticalPlanexStructure,
            New FileFormat.VerticalPlanexStructure With {.VID = 1, .Syu = 1, .Tno = 1, .Tname = "X1"},
            New FileFormat.VerticalPlanexStructure With {.VID = 2, .Syu = 1, .Tno = 2, .Tname = "X2"},
            New FileFormat.VerticalPlanexStructure With {.VID = 3, .Syu = 2, .Tno = 1, .Tname = "Y1"}}
        JobData.HorizontalPlane = {New FileFormat.HorizontalPlanexStructure,
            New FileFormat.HorizontalPlanexStructure With {.HID = 1, .Zno = 1, .Zname = "1FL"},
            New FileFormat.HorizontalPlanexStructure With {.HID = 2, .Zno = 2, .Zname = "2FL"},
            New FileFormat.HorizontalPlanexStructure With {.HID = 3, .Zno = 3, .Zname = "3FL"}}
        JobData.KeiNode = {New FileFormat.KEINODExStructure,
            New FileFormat.KEINODExStructure With {.ID = 1, .VID1 = 1, .VID2 = 3, .HID = 1, .PosiX = 0, .PosiY = 0, .PosiZ = 0},
            New FileFormat.KEINODExStructure With {.ID = 2, .VID1 = 1, .VID2 = 3, .HID = 2, .PosiX = 0, .PosiY = 0, .PosiZ = 3000},
            New FileFormat.KEINODExStructure With {.ID = 3, .VID1 = 2, .VID2 = 3, .HID = 2, .PosiX = 6000, .PosiY = 0, .PosiZ = 3000},
            New FileFormat.KEINODExStructure With {.ID = 4, .VID1 = 1, .VID2 = 3, .HID = 3, .PosiX = 0, .PosiY = 0, .PosiZ = 6000}}
        JobData.CChai = {New FileFormat.CCCHAIxStructure,
            New FileFormat.CCCHAIxStructure With {.GID = 11, .BNodeID = 1, .TNodeID = 2, .Fugo = "C1", .GUID = "col"}}
        JobData.CCCSTA = {New FileFormat.CCCSTAxStructure,
            New FileFormat.CCCSTAxStructure With {.Fugo = "C1", .Bkai = 1, .Tkai = 2, .ST = 1, .KEIJYO = "R", .DX = 600, .DY = 500}}
        JobData.GGhai = {New FileFormat.GGGHAIxStructure,
            New FileFormat.GGGHAIxStructure With {.GID = 21, .SNodeID = 2, .ENodeID = 3, .Fugo = "G1", .GUID = "gir"}}
        JobData.GGGSTA = {New FileFormat.GGGSTAxStructure,
            New FileFormat.GGGSTAxStructure With {.Fugo = "G1", .Bkai = 1, .Tkai = 3, .CBB = 400, .CDD = 700}}
    End Sub

    Private Shared Function Built() As FileFormat.Polygon3DArrayxStructure()
        Dim nodes() As Poly3D.PolyNodeClass = Nothing
        Assert.True(Poly3D.MakePolygon(Nothing, "", False, Nothing, nodes, False))
        Return JobData.PolygonArray
    End Function

    Private Shared Sub AssertPoint(ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal p As FileFormat.Polygon3DArrayxStructure.Polygon3DPoint)
        Assert.Equal(x, p.X, Tol) : Assert.Equal(y, p.Y, Tol) : Assert.Equal(z, p.Z, Tol)
    End Sub

    <Fact>
    Public Sub ColumnAndGirderBecomeBoxesJoinedAtTheirNode()
        SetUpJob()
        Dim nodes() As Poly3D.PolyNodeClass = Nothing
        Assert.True(Poly3D.MakePolygon(Nothing, "", False, Nothing, nodes, False))
        Dim polys() As FileFormat.Polygon3DArrayxStructure = JobData.PolygonArray
        Assert.Equal(2, UBound(polys))

        Dim col As FileFormat.Polygon3DArrayxStructure = polys.First(Function(p) p IsNot Nothing AndAlso p.LineID = 2302)
        Assert.Equal(11, col.HaiRec)
        Assert.Equal(1, col.StaRec)
        Assert.Equal(1, col.FloorStart) : Assert.Equal(2, col.FloorEnd)
        Assert.Equal(1, col.SolidNum)
        Assert.Equal(8, col.Solids(1).PointNum)
        ' Corners 1 to 4 at the foot going (-x,-y) (+x,-y) (+x,+y) (-x,+y), 5 to 8 at the head.
        AssertPoint(-300, -250, 0, col.Solids(1).Points(1))
        AssertPoint(300, -250, 0, col.Solids(1).Points(2))
        AssertPoint(300, 250, 0, col.Solids(1).Points(3))
        AssertPoint(-300, 250, 3000, col.Solids(1).Points(8))

        Dim gir As FileFormat.Polygon3DArrayxStructure = polys.First(Function(p) p IsNot Nothing AndAlso p.LineID = 2402)
        Assert.Equal(21, gir.HaiRec)
        Assert.Equal(1, gir.StaRec)
        Assert.Equal(400.0, gir.Buzai1, Tol) : Assert.Equal(700.0, gir.Buzai2, Tol)
        ' The girder hangs its depth below the member line, its width across it.
        AssertPoint(0, -200, 2300, gir.Solids(1).Points(1))
        AssertPoint(0, 200, 3000, gir.Solids(1).Points(3))
        AssertPoint(6000, 200, 2300, gir.Solids(1).Points(6))
        AssertPoint(6000, -200, 3000, gir.Solids(1).Points(8))

        ' The girder starts inside the column head: joined at its start (BUI 1).
        Dim colIndex As Integer = Array.IndexOf(polys, col)
        Assert.Contains(gir.Connect.Skip(1), Function(c) c.PartIndex = 1 AndAlso c.ConnectHaiRec = colIndex)

        ' Every node comes back with its grid numbers.
        Assert.Equal(4, UBound(nodes))
        Assert.Equal(2, nodes(3).X) : Assert.Equal(1, nodes(3).Y) : Assert.Equal(2, nodes(3).Z)
    End Sub

    <Fact>
    Public Sub ColumnTakesTheSectionOfItsLowerFloorAndSkipsFloorsWithout()
        SetUpJob()
        ' C1 on floor 2 is wider; the column from floor 2 to 3 takes it, the one from 1 to 2 keeps
        ' the floor 1 section.
        JobData.CCCSTA(1).Tkai = 1
        JobData.CCCSTA = JobData.CCCSTA.Concat({New FileFormat.CCCSTAxStructure With {.Fugo = " C1", .Bkai = 2, .Tkai = 2, .ST = 1, .KEIJYO = "R", .DX = 800, .DY = 800}}).ToArray()
        JobData.CChai = JobData.CChai.Concat({New FileFormat.CCCHAIxStructure With {.GID = 12, .BNodeID = 4, .TNodeID = 2, .Fugo = "C1"}}).ToArray()
        Dim cols = Built().Where(Function(p) p IsNot Nothing AndAlso p.LineID = 2302).ToList()
        Assert.Equal(2, cols.Count)
        Assert.Equal(600.0, cols.First(Function(p) p.HaiRec = 11).Buzai1, Tol)
        Dim upper = cols.First(Function(p) p.HaiRec = 12)
        Assert.Equal(800.0, upper.Buzai1, Tol)
        ' Given top node first, the column still runs upwards from floor 2.
        AssertPoint(-400, -400, 3000, upper.Solids(1).Points(1))

        ' A column on a floor no section covers gives no polygon.
        JobData.CCCSTA(2).Tkai = 1
        JobData.CCCSTA(2).Bkai = 1
        Assert.DoesNotContain(Built(), Function(p) p IsNot Nothing AndAlso p.HaiRec = 12 AndAlso p.LineID = 2302)
    End Sub

    <Fact>
    Public Sub GirderEndsMoveByTheirOffsetsAndOffGridGirdersAreSkipped()
        SetUpJob()
        JobData.GGhai(1).OffsetRC.SZ = -100
        JobData.GGhai(1).OffsetRC.EZ = -100
        Dim gir = Built().First(Function(p) p IsNot Nothing AndAlso p.LineID = 2402)
        Assert.Equal(2900.0, gir.SinSz, Tol)
        AssertPoint(0, -200, 2200, gir.Solids(1).Points(1))

        ' A node on no horizontal plane has no grid numbers: the girder is left out.
        JobData.KeiNode(3).HID = 9
        Assert.DoesNotContain(Built(), Function(p) p IsNot Nothing AndAlso p.LineID = 2402)
    End Sub

    ''' <summary>
    ''' Foundation F1 (2000 x 1500, 800 deep) under node 1 with its bottom 800 below the node: a
    ''' box whose lower face centres on the node, touching the column foot.
    ''' </summary>
    <Fact>
    Public Sub FoundationBecomesABoxFromItsBottomLevelJoinedToTheColumnOnIt()
        SetUpJob()
        JobData.FFhai = {New FileFormat.FFFHAIxStructure,
            New FileFormat.FFFHAIxStructure With {.GID = 31, .NodeID = 1, .Fugo = "F1", .GUID = "fnd",
                .Offset = New FileFormat.FFFHAIxStructure.OffsetxStructure With {.Z = -800}}}
        JobData.FFFSTA = {New FileFormat.FFFSTAxStructure, New FileFormat.FFFSTAxStructure With {.Fugo = "F1", .BB1 = 2000, .BB2 = 1500, .FH1 = 800}}
        Dim polys() As FileFormat.Polygon3DArrayxStructure = Built()
        Dim fnd As FileFormat.Polygon3DArrayxStructure = polys.First(Function(p) p IsNot Nothing AndAlso p.LineID = 2002)
        Assert.Equal("fnd", fnd.GUID) : Assert.Equal(31, fnd.HaiRec) : Assert.Equal(1, fnd.StaRec)
        Assert.Equal(1, fnd.SolidNum)
        AssertPoint(-1000, -750, -800, fnd.Solids(1).Points(1))
        AssertPoint(1000, 750, -800, fnd.Solids(1).Points(3))
        AssertPoint(1000, 750, 0, fnd.Solids(1).Points(7))
        Dim colIndex As Integer = Array.FindIndex(polys, Function(p) p IsNot Nothing AndAlso p.LineID = 2302)
        Assert.Contains(fnd.Connect.Skip(1), Function(c) c.ConnectHaiRec = colIndex)

        ' Turned by a quarter: X and Y sizes change places.
        JobData.FFhai(1).Angle = 90
        AssertPoint(750, -1000, -800, Built().First(Function(p) p IsNot Nothing AndAlso p.LineID = 2002).Solids(1).Points(1))
    End Sub

    ''' <summary>
    ''' Brace V1 from node 1 (column foot) to node 3 (girder end): an H section is a box about the
    ''' member line joined at its start to the column; a round bar is one solid in axis form.
    ''' </summary>
    <Fact>
    Public Sub BraceIsABoxAlongItsLineOrAnAxisForRoundBars()
        SetUpJob()
        JobData.BRAThai = {New FileFormat.BRATHAIxStructure,
            New FileFormat.BRATHAIxStructure With {.GID = 41, .SNodeID = 1, .ENodeID = 3, .Fugo = "V1", .GUID = "bra"}}
        JobData.BRACSTA = {New FileFormat.BRACSTAxStructure,
            New FileFormat.BRACSTAxStructure With {.Fugo = "V1", .Shape = New FileFormat.BRACSTAxStructure.BRACSTAxSHAPE With {.KEI = "H", .P1 = 200, .P2 = 100}}}
        Dim polys() As FileFormat.Polygon3DArrayxStructure = Built()
        Dim bra As FileFormat.Polygon3DArrayxStructure = polys.First(Function(p) p IsNot Nothing AndAlso p.LineID = 3302)
        Assert.Equal("bra", bra.GUID) : Assert.Equal(1, bra.FloorStart) : Assert.Equal(2, bra.FloorEnd)
        Assert.Equal(6000.0, bra.SinEx, Tol) : Assert.Equal(3000.0, bra.SinEz, Tol)
        Assert.Equal(8, bra.Solids(1).PointNum)
        ' The four start corners centre on node 1, the four end corners on node 3.
        Dim s = bra.Solids(1).Points.Skip(1).Take(4), e = bra.Solids(1).Points.Skip(5).Take(4)
        Assert.Equal(0.0, s.Average(Function(q) q.X), Tol) : Assert.Equal(0.0, s.Average(Function(q) q.Z), Tol)
        Assert.Equal(6000.0, e.Average(Function(q) q.X), Tol) : Assert.Equal(3000.0, e.Average(Function(q) q.Z), Tol)
        Dim colIndex As Integer = Array.FindIndex(polys, Function(p) p IsNot Nothing AndAlso p.LineID = 2302)
        Assert.Contains(bra.Connect.Skip(1), Function(c) c.PartIndex = 1 AndAlso c.ConnectHaiRec = colIndex)

        JobData.BRACSTA(1).Shape.KEI = "R"
        JobData.BRACSTA(1).Shape.P1 = 22
        Dim bar = Built().First(Function(p) p IsNot Nothing AndAlso p.LineID = 3302)
        Assert.Equal(-1, bar.Solids(1).PointNum)
        Assert.Equal(11.0, bar.Solids(1).PointFlag, Tol)
        AssertPoint(0, 0, 0, bar.Solids(1).Points(1))
        AssertPoint(6000, 0, 3000, bar.Solids(1).Points(2))
    End Sub

    ''' <summary>
    ''' C1 as a steel column (ST 2) on a base plate whose anchor reaches 500 up: its slope polygon
    ''' holds the whole column and an anchor part from the foot to 500 above it.
    ''' </summary>
    <Fact>
    Public Sub SteelColumnAnchorPartEndsTheAnchorLengthAboveTheFoot()
        SetUpJob()
        JobData.CCCSTA(1).ST = 2
        JobData.BPLSTA = {New FileFormat.BPLSTAxStructure, New FileFormat.BPLSTAxStructure With {.Fugo = "C1", .Kai = 1, .ANKSB = 500}}
        ' The base-plate kind names are blank in this build, so the concrete plate is read too.
        FileFormat.ConcreteBasePlateData = New FileFormat.CBPSTAxStructure
        Dim slope = Built().First(Function(p) p IsNot Nothing AndAlso p.LineID = 3002)
        Dim tops = slope.Solids.Skip(1).Select(Function(s) s.Points(5).Z).Distinct().OrderBy(Function(z) z)
        Assert.Equal({500.0, 3000.0}, tops)
    End Sub

    ''' <summary>
    ''' Slab S1 on 2FL over nodes 2, 3, 5, 6 (X1-X2, Y1-Y2): one solid with its corners in order,
    ''' each corner joined to the members standing at it.
    ''' </summary>
    <Fact>
    Public Sub SlabIsItsCornersInOrderEachJoinedToTheMembersThere()
        SetUpJob()
        JobData.VerticalPlane = JobData.VerticalPlane.Concat({New FileFormat.VerticalPlanexStructure With {.VID = 4, .Syu = 2, .Tno = 2, .Tname = "Y2"}}).ToArray()
        JobData.KeiNode = JobData.KeiNode.Concat({
            New FileFormat.KEINODExStructure With {.ID = 5, .VID1 = 2, .VID2 = 4, .HID = 2, .PosiX = 6000, .PosiY = 5000, .PosiZ = 3000},
            New FileFormat.KEINODExStructure With {.ID = 6, .VID1 = 1, .VID2 = 4, .HID = 2, .PosiX = 0, .PosiY = 5000, .PosiZ = 3000}}).ToArray()
        Dim slab As New FileFormat.SLBTHAIxStructure With {.GID = 51, .Fugo = "S1", .GUID = "slb"}
        slab.Point = {New FileFormat.SLBTHAIxStructure.SLBPOINTxStructure,
            New FileFormat.SLBTHAIxStructure.SLBPOINTxStructure With {.NodeID = 2},
            New FileFormat.SLBTHAIxStructure.SLBPOINTxStructure With {.NodeID = 3},
            New FileFormat.SLBTHAIxStructure.SLBPOINTxStructure With {.NodeID = 5},
            New FileFormat.SLBTHAIxStructure.SLBPOINTxStructure With {.NodeID = 6}}
        slab.Point(4).Offset.Z = -50
        JobData.SLABhai = {New FileFormat.SLBTHAIxStructure, slab}
        JobData.SSSSTA = {New FileFormat.SSSSTAxStructure, New FileFormat.SSSSTAxStructure With {.Fugo = "S1", .ATU = 150}}
        Dim polys() As FileFormat.Polygon3DArrayxStructure = Built()
        Dim slb As FileFormat.Polygon3DArrayxStructure = polys.First(Function(p) p IsNot Nothing AndAlso p.LineID = 2702)
        Assert.Equal("slb", slb.GUID) : Assert.Equal(150.0, slb.Buzai1, Tol) : Assert.Equal(2, slb.FloorStart)
        Dim corners = slb.Solids(slb.SolidNum).Points
        Assert.Equal(4, UBound(corners))
        AssertPoint(0, 0, 3000, corners(1))
        AssertPoint(6000, 0, 3000, corners(2))
        AssertPoint(0, 5000, 2950, corners(4))
        ' Corner 1 stands on the column head and the girder's start, corner 2 on the girder's end;
        ' corners 3 and 4 meet nothing.
        Dim colIndex As Integer = Array.FindIndex(polys, Function(p) p IsNot Nothing AndAlso p.LineID = 2302)
        Dim girIndex As Integer = Array.FindIndex(polys, Function(p) p IsNot Nothing AndAlso p.LineID = 2402)
        Assert.Contains(slb.Connect.Skip(1), Function(c) c.PartIndex = 1 AndAlso c.ConnectHaiRec = colIndex)
        Assert.Contains(slb.Connect.Skip(1), Function(c) c.PartIndex = 2 AndAlso c.ConnectHaiRec = girIndex)
        Assert.DoesNotContain(slb.Connect.Skip(1), Function(c) c.PartIndex > 2)

        ' A corner on a missing node leaves the slab out.
        slab.Point(3).NodeID = 99
        Assert.DoesNotContain(Built(), Function(p) p IsNot Nothing AndAlso p.LineID = 2702)
    End Sub

End Class
