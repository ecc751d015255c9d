' Builds the plate solids of box-shaped members running from startPoint to endPoint, and splits
' one solid along a face of another. Each Add routine places the corners of each plate in the
' plane spanned by axisU and axisV. It then applies the cut values and optional end-plane trims
' and passes the corners to CalcSub.AddSolid, so each call adds a fixed number of solids in a
' fixed order. AppendPlanarSolidPair appends two four-point entries directly instead of going
' through AddSolid. SplitSolidAlongCut reads and changes the solids already at index+3 and
' index+6, so those entries must exist before it is called.
Imports GarroLor
Namespace Global.Queries
Partial Friend Class BoltNutBuilder

    ''' <summary>
    ''' Adds three solids: a lower plate, an upper plate and a middle block of innerWidth between
    ''' them, all centred on the axis in both directions. For example, height 200, thickness 10,
    ''' width 150 and innerWidth 130 give a lower plate at v -100..-90 and an upper plate at v
    ''' 90..100, both across u -75..75, and a middle block at u -65..65 and v -90..90.
    ''' </summary>
    Private Shared Sub AddCappedBoxFaces(index As Integer, height As Double, width As Double, innerWidth As Double, thickness As Double, cut1 As Double, cut2 As Double, capFlags As Integer, lowerPoint As CoordTool.Point3D, upperPoint As CoordTool.Point3D, axisU As CoordTool.Vector3D, axisV As CoordTool.Vector3D, axisW As CoordTool.Vector3D, ByRef startPoint As CoordTool.Point3D, ByRef endPoint As CoordTool.Point3D, ByRef solids As FileFormat.Polygon3DArrayxStructure.Polygon3DSolid())
        ' Slot 0 is created but never set by the loops below: slots 1–4 hold the corners at the
        ' start end and slots 5–8 hold the matching corners at the end end.
        Dim corners(8) As CoordTool.Point3D, i As Integer, side As Integer, px, py, pz As Double
        For i = 0 To 8
            corners(i) = New CoordTool.Point3D
        Next
        ' Side 0 takes the base point from startPoint and side 1 from endPoint, and corner k goes
        ' to slot k + side*4, so the same outline is laid down at both ends and slot k pairs with
        ' slot k+4.
        For side = 0 To 1
            Select Case side
                Case 0
                    px = startPoint.x : py = startPoint.y : pz = startPoint.z
                Case 1
                    px = endPoint.x : py = endPoint.y : pz = endPoint.z
            End Select
            ' The four corners run (-w/2,-h/2), (w/2,-h/2), (w/2,-h/2+t), (-w/2,-h/2+t) in u,v
            ' order; the same order at both ends keeps the side edges joining matching slots.
            CalcSub.CalcMove3D(px, py, pz, -width / 2, -height / 2, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(1 + side * 4).x, corners(1 + side * 4).y, corners(1 + side * 4).z)
            CalcSub.CalcMove3D(px, py, pz, width / 2, -height / 2, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(2 + side * 4).x, corners(2 + side * 4).y, corners(2 + side * 4).z)
            CalcSub.CalcMove3D(px, py, pz, width / 2, -height / 2 + thickness, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(3 + side * 4).x, corners(3 + side * 4).y, corners(3 + side * 4).z)
            CalcSub.CalcMove3D(px, py, pz, -width / 2, -height / 2 + thickness, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(4 + side * 4).x, corners(4 + side * 4).y, corners(4 + side * 4).z)
        Next
        ' Both cut values are applied in turn, cut1 then cut2, and only after the loop, because
        ' each call receives the whole array of eight corners.
        CalcSub.RotateCorners(cut1, startPoint, endPoint, corners)
        CalcSub.RotateCorners(cut2, startPoint, endPoint, corners)
        ' Bit 1 of capFlags trims against the plane with coefficients 0,0,1,-lowerPoint.z using
        ' end argument 0, and bit 2 uses upperPoint.z with 1; capFlags 3 does both, 0 does
        ' neither, and the trims always follow the rotations.
        If (capFlags And 1) = 1 Then CalcSub.CutBoxEnd(corners, New CoordTool.Plane3D(0, 0, 1, -lowerPoint.z), 0)
        If (capFlags And 2) = 2 Then CalcSub.CutBoxEnd(corners, New CoordTool.Plane3D(0, 0, 1, -upperPoint.z), 1)
        ' Every solid built by this routine is passed the same index.
        CalcSub.AddSolid(corners, solids, index)

        ' The corner array is reused: all eight slots 1–8 are assigned again before the next
        ' AddSolid, so nothing from the lower plate carries over.
        For side = 0 To 1
            Select Case side
                Case 0
                    px = startPoint.x : py = startPoint.y : pz = startPoint.z
                Case 1
                    px = endPoint.x : py = endPoint.y : pz = endPoint.z
            End Select
            ' Upper plate: the mirror of the lower plate, with v from h/2 - thickness up to h/2.
            CalcSub.CalcMove3D(px, py, pz, -width / 2, height / 2 - thickness, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(1 + side * 4).x, corners(1 + side * 4).y, corners(1 + side * 4).z)
            CalcSub.CalcMove3D(px, py, pz, width / 2, height / 2 - thickness, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(2 + side * 4).x, corners(2 + side * 4).y, corners(2 + side * 4).z)
            CalcSub.CalcMove3D(px, py, pz, width / 2, height / 2, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(3 + side * 4).x, corners(3 + side * 4).y, corners(3 + side * 4).z)
            CalcSub.CalcMove3D(px, py, pz, -width / 2, height / 2, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(4 + side * 4).x, corners(4 + side * 4).y, corners(4 + side * 4).z)
        Next
        CalcSub.RotateCorners(cut1, startPoint, endPoint, corners)
        CalcSub.RotateCorners(cut2, startPoint, endPoint, corners)
        If (capFlags And 1) = 1 Then CalcSub.CutBoxEnd(corners, New CoordTool.Plane3D(0, 0, 1, -lowerPoint.z), 0)
        If (capFlags And 2) = 2 Then CalcSub.CutBoxEnd(corners, New CoordTool.Plane3D(0, 0, 1, -upperPoint.z), 1)
        CalcSub.AddSolid(corners, solids, index)

        For side = 0 To 1
            Select Case side
                Case 0
                    px = startPoint.x : py = startPoint.y : pz = startPoint.z
                Case 1
                    px = endPoint.x : py = endPoint.y : pz = endPoint.z
            End Select
            ' The middle block spans v from the top of the lower plate to the bottom of the upper
            ' plate, so it touches both plates without overlapping them in v; its width comes from
            ' innerWidth rather than width.
            CalcSub.CalcMove3D(px, py, pz, -innerWidth / 2, -height / 2 + thickness, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(1 + side * 4).x, corners(1 + side * 4).y, corners(1 + side * 4).z)
            CalcSub.CalcMove3D(px, py, pz, innerWidth / 2, -height / 2 + thickness, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(2 + side * 4).x, corners(2 + side * 4).y, corners(2 + side * 4).z)
            CalcSub.CalcMove3D(px, py, pz, innerWidth / 2, height / 2 - thickness, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(3 + side * 4).x, corners(3 + side * 4).y, corners(3 + side * 4).z)
            CalcSub.CalcMove3D(px, py, pz, -innerWidth / 2, height / 2 - thickness, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(4 + side * 4).x, corners(4 + side * 4).y, corners(4 + side * 4).z)
        Next
        CalcSub.RotateCorners(cut1, startPoint, endPoint, corners)
        CalcSub.RotateCorners(cut2, startPoint, endPoint, corners)
        If (capFlags And 1) = 1 Then CalcSub.CutBoxEnd(corners, New CoordTool.Plane3D(0, 0, 1, -lowerPoint.z), 0)
        If (capFlags And 2) = 2 Then CalcSub.CutBoxEnd(corners, New CoordTool.Plane3D(0, 0, 1, -upperPoint.z), 1)
        CalcSub.AddSolid(corners, solids, index)
    End Sub

    ''' <summary>
    ''' Adds four solids: a lower plate, an upper plate, and a left and a right web between them.
    ''' Unlike AddCappedBoxFaces, width comes before height in the parameters and only one cut value
    ''' is taken. For example, width 100, height 200, thickness 10 and webThickness 6 give plates at
    ''' v -100..-90 and 90..100, and webs at u -50..-44 and 44..50 spanning v -90..90.
    ''' </summary>
    Private Shared Sub AddBoxFaces(index As Integer, width As Double, height As Double, thickness As Double, webThickness As Double, cut As Double, capFlags As Integer, lowerPoint As CoordTool.Point3D, upperPoint As CoordTool.Point3D, axisU As CoordTool.Vector3D, axisV As CoordTool.Vector3D, axisW As CoordTool.Vector3D, ByRef startPoint As CoordTool.Point3D, ByRef endPoint As CoordTool.Point3D, ByRef solids As FileFormat.Polygon3DArrayxStructure.Polygon3DSolid())
        Dim corners(8) As CoordTool.Point3D, i As Integer, side As Integer, px, py, pz As Double
        For i = 0 To 8
            corners(i) = New CoordTool.Point3D
        Next
        For side = 0 To 1
            Select Case side
                Case 0
                    px = startPoint.x : py = startPoint.y : pz = startPoint.z
                Case 1
                    px = endPoint.x : py = endPoint.y : pz = endPoint.z
            End Select
            CalcSub.CalcMove3D(px, py, pz, -width / 2, -height / 2, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(1 + side * 4).x, corners(1 + side * 4).y, corners(1 + side * 4).z)
            CalcSub.CalcMove3D(px, py, pz, width / 2, -height / 2, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(2 + side * 4).x, corners(2 + side * 4).y, corners(2 + side * 4).z)
            CalcSub.CalcMove3D(px, py, pz, width / 2, -height / 2 + thickness, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(3 + side * 4).x, corners(3 + side * 4).y, corners(3 + side * 4).z)
            CalcSub.CalcMove3D(px, py, pz, -width / 2, -height / 2 + thickness, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(4 + side * 4).x, corners(4 + side * 4).y, corners(4 + side * 4).z)
        Next
        ' Only the single cut value is applied here, once per solid, before the optional end
        ' trims.
        CalcSub.RotateCorners(cut, startPoint, endPoint, corners)
        If (capFlags And 1) = 1 Then CalcSub.CutBoxEnd(corners, New CoordTool.Plane3D(0, 0, 1, -lowerPoint.z), 0)
        If (capFlags And 2) = 2 Then CalcSub.CutBoxEnd(corners, New CoordTool.Plane3D(0, 0, 1, -upperPoint.z), 1)
        CalcSub.AddSolid(corners, solids, index)

        For side = 0 To 1
            Select Case side
                Case 0
                    px = startPoint.x : py = startPoint.y : pz = startPoint.z
                Case 1
                    px = endPoint.x : py = endPoint.y : pz = endPoint.z
            End Select
            CalcSub.CalcMove3D(px, py, pz, -width / 2, height / 2 - thickness, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(1 + side * 4).x, corners(1 + side * 4).y, corners(1 + side * 4).z)
            CalcSub.CalcMove3D(px, py, pz, width / 2, height / 2 - thickness, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(2 + side * 4).x, corners(2 + side * 4).y, corners(2 + side * 4).z)
            CalcSub.CalcMove3D(px, py, pz, width / 2, height / 2, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(3 + side * 4).x, corners(3 + side * 4).y, corners(3 + side * 4).z)
            CalcSub.CalcMove3D(px, py, pz, -width / 2, height / 2, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(4 + side * 4).x, corners(4 + side * 4).y, corners(4 + side * 4).z)
        Next
        CalcSub.RotateCorners(cut, startPoint, endPoint, corners)
        If (capFlags And 1) = 1 Then CalcSub.CutBoxEnd(corners, New CoordTool.Plane3D(0, 0, 1, -lowerPoint.z), 0)
        If (capFlags And 2) = 2 Then CalcSub.CutBoxEnd(corners, New CoordTool.Plane3D(0, 0, 1, -upperPoint.z), 1)
        CalcSub.AddSolid(corners, solids, index)

        For side = 0 To 1
            Select Case side
                Case 0
                    px = startPoint.x : py = startPoint.y : pz = startPoint.z
                Case 1
                    px = endPoint.x : py = endPoint.y : pz = endPoint.z
            End Select
            ' Left web: from the outer edge -w/2 inward by webThickness, between the inner faces
            ' of the two plates.
            CalcSub.CalcMove3D(px, py, pz, -width / 2, -height / 2 + thickness, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(1 + side * 4).x, corners(1 + side * 4).y, corners(1 + side * 4).z)
            CalcSub.CalcMove3D(px, py, pz, -width / 2 + webThickness, -height / 2 + thickness, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(2 + side * 4).x, corners(2 + side * 4).y, corners(2 + side * 4).z)
            CalcSub.CalcMove3D(px, py, pz, -width / 2 + webThickness, height / 2 - thickness, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(3 + side * 4).x, corners(3 + side * 4).y, corners(3 + side * 4).z)
            CalcSub.CalcMove3D(px, py, pz, -width / 2, height / 2 - thickness, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(4 + side * 4).x, corners(4 + side * 4).y, corners(4 + side * 4).z)
        Next
        CalcSub.RotateCorners(cut, startPoint, endPoint, corners)
        If (capFlags And 1) = 1 Then CalcSub.CutBoxEnd(corners, New CoordTool.Plane3D(0, 0, 1, -lowerPoint.z), 0)
        If (capFlags And 2) = 2 Then CalcSub.CutBoxEnd(corners, New CoordTool.Plane3D(0, 0, 1, -upperPoint.z), 1)
        CalcSub.AddSolid(corners, solids, index)

        For side = 0 To 1
            Select Case side
                Case 0
                    px = startPoint.x : py = startPoint.y : pz = startPoint.z
                Case 1
                    px = endPoint.x : py = endPoint.y : pz = endPoint.z
            End Select
            ' Right web: the mirror of the left one, running from w/2 - webThickness out to w/2,
            ' so the space between the webs stays empty.
            CalcSub.CalcMove3D(px, py, pz, width / 2 - webThickness, -height / 2 + thickness, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(1 + side * 4).x, corners(1 + side * 4).y, corners(1 + side * 4).z)
            CalcSub.CalcMove3D(px, py, pz, width / 2, -height / 2 + thickness, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(2 + side * 4).x, corners(2 + side * 4).y, corners(2 + side * 4).z)
            CalcSub.CalcMove3D(px, py, pz, width / 2, height / 2 - thickness, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(3 + side * 4).x, corners(3 + side * 4).y, corners(3 + side * 4).z)
            CalcSub.CalcMove3D(px, py, pz, width / 2 - webThickness, height / 2 - thickness, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(4 + side * 4).x, corners(4 + side * 4).y, corners(4 + side * 4).z)
        Next
        CalcSub.RotateCorners(cut, startPoint, endPoint, corners)
        If (capFlags And 1) = 1 Then CalcSub.CutBoxEnd(corners, New CoordTool.Plane3D(0, 0, 1, -lowerPoint.z), 0)
        If (capFlags And 2) = 2 Then CalcSub.CutBoxEnd(corners, New CoordTool.Plane3D(0, 0, 1, -upperPoint.z), 1)
        CalcSub.AddSolid(corners, solids, index)
    End Sub

    ''' <summary>
    ''' Appends two entries that keep only the start point, the end point and a flag value, with no
    ''' corner outline. The first entry stores half of size and the second stores half of size less
    ''' thickness.
    ''' </summary>
    Private Shared Sub AppendPlanarSolidPair(size As Double, thickness As Double, startPoint As CoordTool.Point3D, endPoint As CoordTool.Point3D, ByRef solids As FileFormat.Polygon3DArrayxStructure.Polygon3DSolid())
        ' The new entries go at last+1 and last+2; ReDim Preserve keeps every existing solid and
        ' grows the array by exactly two.
        Dim last As Integer = UBound(solids)
        ReDim Preserve solids(last + 2)
        solids(last + 1) = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid(4)
        ' PointNum is set to -1 here rather than to a point count, unlike the eight-point solid
        ' built in SplitSolidAlongCut.
        solids(last + 1).PointNum = -1
        solids(last + 1).PointFlag = size / 2
        solids(last + 1).Points(1).x = startPoint.x
        solids(last + 1).Points(1).y = startPoint.y
        solids(last + 1).Points(1).z = startPoint.z
        solids(last + 1).Points(2).x = endPoint.x
        solids(last + 1).Points(2).y = endPoint.y
        solids(last + 1).Points(2).z = endPoint.z
        ' Points 3 and 4 both hold (0,0,1), the unit z direction, in each of the two entries.
        solids(last + 1).Points(3).x = 0
        solids(last + 1).Points(3).y = 0
        solids(last + 1).Points(3).z = 1
        solids(last + 1).Points(4).x = 0
        solids(last + 1).Points(4).y = 0
        solids(last + 1).Points(4).z = 1
        solids(last + 2) = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid(4)
        solids(last + 2).PointNum = -1
        ' For size 100 and thickness 8, the first entry's flag is 50 and this one's is 42.
        solids(last + 2).PointFlag = size / 2 - thickness
        solids(last + 2).Points(1).x = startPoint.x
        solids(last + 2).Points(1).y = startPoint.y
        solids(last + 2).Points(1).z = startPoint.z
        solids(last + 2).Points(2).x = endPoint.x
        solids(last + 2).Points(2).y = endPoint.y
        solids(last + 2).Points(2).z = endPoint.z
        solids(last + 2).Points(3).x = 0
        solids(last + 2).Points(3).y = 0
        solids(last + 2).Points(3).z = 1
        solids(last + 2).Points(4).x = 0
        solids(last + 2).Points(4).y = 0
        solids(last + 2).Points(4).z = 1
    End Sub

    ''' <summary>
    ''' Adds two solids: a top plate and an inner block below it. Here v is measured from the axis
    ''' point, not centred on it: the plate spans v from height - thickness to height. The block
    ''' spans from the gap offset up to the underside of the plate.
    ''' </summary>
    Private Shared Sub AddSlantedBoxFaces(index As Integer, height As Double, width As Double, innerWidth As Double, thickness As Double, gap As Double, cut1 As Double, cut2 As Double, capFlags As Integer, lowerPoint As CoordTool.Point3D, upperPoint As CoordTool.Point3D, axisU As CoordTool.Vector3D, axisV As CoordTool.Vector3D, axisW As CoordTool.Vector3D, ByRef startPoint As CoordTool.Point3D, ByRef endPoint As CoordTool.Point3D, ByRef solids As FileFormat.Polygon3DArrayxStructure.Polygon3DSolid())
        Dim corners(8) As CoordTool.Point3D, offset As Double, i As Integer
        Dim side As Integer, px, py, pz As Double
        For i = 0 To 8
            corners(i) = New CoordTool.Point3D
        Next
        For side = 0 To 1
            Select Case side
                Case 0
                    px = startPoint.x : py = startPoint.y : pz = startPoint.z
                Case 1
                    px = endPoint.x : py = endPoint.y : pz = endPoint.z
            End Select
            ' Top plate: with height 300 and thickness 12 it covers v 288..300 across the full
            ' width.
            CalcSub.CalcMove3D(px, py, pz, -width / 2, height - thickness, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(1 + side * 4).x, corners(1 + side * 4).y, corners(1 + side * 4).z)
            CalcSub.CalcMove3D(px, py, pz, width / 2, height - thickness, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(2 + side * 4).x, corners(2 + side * 4).y, corners(2 + side * 4).z)
            CalcSub.CalcMove3D(px, py, pz, width / 2, height, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(3 + side * 4).x, corners(3 + side * 4).y, corners(3 + side * 4).z)
            CalcSub.CalcMove3D(px, py, pz, -width / 2, height, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(4 + side * 4).x, corners(4 + side * 4).y, corners(4 + side * 4).z)
        Next
        CalcSub.RotateCorners(cut1, startPoint, endPoint, corners)
        CalcSub.RotateCorners(cut2, startPoint, endPoint, corners)
        If (capFlags And 1) = 1 Then CalcSub.CutBoxEnd(corners, New CoordTool.Plane3D(0, 0, 1, -lowerPoint.z), 0)
        If (capFlags And 2) = 2 Then CalcSub.CutBoxEnd(corners, New CoordTool.Plane3D(0, 0, 1, -upperPoint.z), 1)
        CalcSub.AddSolid(corners, solids, index)

        ' The offset is half the gap only when gap is positive. Zero or negative gaps start the
        ' block at v = 0; gap 12 starts it at v = 6.
        offset = 0
        If gap > 0 Then offset = gap / 2
        For side = 0 To 1
            Select Case side
                Case 0
                    px = startPoint.x : py = startPoint.y : pz = startPoint.z
                Case 1
                    px = endPoint.x : py = endPoint.y : pz = endPoint.z
            End Select
            ' The inner block uses innerWidth and rises from the offset to height - thickness,
            ' meeting the plate's lower face.
            CalcSub.CalcMove3D(px, py, pz, -innerWidth / 2, offset, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(1 + side * 4).x, corners(1 + side * 4).y, corners(1 + side * 4).z)
            CalcSub.CalcMove3D(px, py, pz, innerWidth / 2, offset, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(2 + side * 4).x, corners(2 + side * 4).y, corners(2 + side * 4).z)
            CalcSub.CalcMove3D(px, py, pz, innerWidth / 2, height - thickness, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(3 + side * 4).x, corners(3 + side * 4).y, corners(3 + side * 4).z)
            CalcSub.CalcMove3D(px, py, pz, -innerWidth / 2, height - thickness, axisU.x, axisU.y, axisU.z, axisV.x, axisV.y, axisV.z, corners(4 + side * 4).x, corners(4 + side * 4).y, corners(4 + side * 4).z)
        Next
        CalcSub.RotateCorners(cut1, startPoint, endPoint, corners)
        CalcSub.RotateCorners(cut2, startPoint, endPoint, corners)
        If (capFlags And 1) = 1 Then CalcSub.CutBoxEnd(corners, New CoordTool.Plane3D(0, 0, 1, -lowerPoint.z), 0)
        If (capFlags And 2) = 2 Then CalcSub.CutBoxEnd(corners, New CoordTool.Plane3D(0, 0, 1, -upperPoint.z), 1)
        CalcSub.AddSolid(corners, solids, index)
    End Sub

    ''' <summary>
    ''' Cuts the solid at targetSolid with a plane taken from a face of the solid at planeSolid. A
    ''' new eight-point solid is appended that reaches from the cut to the target's far side, and
    ''' the target itself is shortened to end at the cut. Both entries at index+3 and index+6 must
    ''' already hold eight points.
    ''' </summary>
    Private Shared Sub SplitSolidAlongCut(index As Integer, ByRef solids As FileFormat.Polygon3DArrayxStructure.Polygon3DSolid())
        Dim planeSolid As Integer = 0, targetSolid As Integer = 0, pointA As Integer = 0, pointD As Integer = 0, pointB As Integer = 0, pointC As Integer = 0
        Dim otherA As Double = 0, otherB As Double = 0, otherC As Double = 0, otherD As Double = 0, cutA As Double = 0, cutB As Double = 0, _
            cutC As Double = 0, cutD As Double = 0, crossX As Double = 0, crossY As Double = 0, crossZ As Double = 0
        ' Whether TOSI equals ColumnNames.Њ() decides which of the entries at index+3 and index+6
        ' supplies the plane and which one is cut.
        If FileFormat.ShapeCatalog.TOSI = ColumnNames.Њ() Then
            planeSolid = index + 3
            targetSolid = index + 6
        Else
            planeSolid = index + 6
            targetSolid = index + 3
        End If
        ' Points 1 to 4 are named A, B, C and D at the start end, and the same name plus 4 is used
        ' at the end end; the cut runs across edges A–D and B–C.
        pointA = 1
        pointD = 4
        pointB = 2
        pointC = 3
        'Newell法により面の平面方程式を求める
        CoordTool.CalcMartinNewell(solids(planeSolid).Points(pointB).x, solids(planeSolid).Points(pointB).y, solids(planeSolid).Points(pointB).z, _
              solids(planeSolid).Points(pointC).x, solids(planeSolid).Points(pointC).y, solids(planeSolid).Points(pointC).z, _
              solids(planeSolid).Points(pointC + 4).x, solids(planeSolid).Points(pointC + 4).y, solids(planeSolid).Points(pointC + 4).z, _
              cutA, cutB, cutC, cutD)

        'Newell法により反対側の面の平面方程式を求める
        CoordTool.CalcMartinNewell(solids(planeSolid).Points(pointA).x, solids(planeSolid).Points(pointA).y, solids(planeSolid).Points(pointA).z, _
              solids(planeSolid).Points(pointD).x, solids(planeSolid).Points(pointD).y, solids(planeSolid).Points(pointD).z, _
              solids(planeSolid).Points(pointD + 4).x, solids(planeSolid).Points(pointD + 4).y, solids(planeSolid).Points(pointD + 4).z, _
              otherA, otherB, otherC, otherD)

        ' When TOSI equals ColumnNames.Ћ(), the two planes are swapped, so the cut uses the face
        ' through A and D instead of the one through B and C; the other plane is not used after
        ' this.
        If FileFormat.ShapeCatalog.TOSI = ColumnNames.Ћ() Then
            CoordTool.SwapValue(cutA, otherA)
            CoordTool.SwapValue(cutB, otherB)
            CoordTool.SwapValue(cutC, otherC)
            CoordTool.SwapValue(cutD, otherD)
        End If


        ' The new solid goes one past the current upper bound, and ReDim Preserve keeps all
        ' earlier entries.
        Dim newIndex As Integer = UBound(solids) + 1
        Dim pointCount As Integer = 8

        ReDim Preserve solids(newIndex)
        solids(newIndex) = New FileFormat.Polygon3DArrayxStructure.Polygon3DSolid(pointCount)
        solids(newIndex).PointNum = pointCount
        ' The new piece takes the same flag value as the solid it is cut from.
        solids(newIndex).PointFlag = solids(targetSolid).PointFlag

        Dim side, offset As Integer
        ' Side 0 works on slots 1–4 and side 1 on slots 5–8, so both ends of the target are cut by
        ' the same plane.
        For side = 0 To 1
            offset = 4 * side
            ' D and C are copied into the new solid before the target's own D and C are
            ' overwritten further down; reversing this order would copy the cut points instead of
            ' the far corners.
            solids(newIndex).Points(pointD + offset).x = solids(targetSolid).Points(pointD + offset).x
            solids(newIndex).Points(pointD + offset).y = solids(targetSolid).Points(pointD + offset).y
            solids(newIndex).Points(pointD + offset).z = solids(targetSolid).Points(pointD + offset).z
            solids(newIndex).Points(pointC + offset).x = solids(targetSolid).Points(pointC + offset).x
            solids(newIndex).Points(pointC + offset).y = solids(targetSolid).Points(pointC + offset).y
            solids(newIndex).Points(pointC + offset).z = solids(targetSolid).Points(pointC + offset).z
            '辺と切断面との交点を新しい部材の始点側に設定する
            If CoordTool.CalcCrossLinePlane(solids(targetSolid).Points(pointA + offset).x, solids(targetSolid).Points(pointA + offset).y, solids(targetSolid).Points(pointA + offset).z, _
                   solids(targetSolid).Points(pointD + offset).x, solids(targetSolid).Points(pointD + offset).y, solids(targetSolid).Points(pointD + offset).z, cutA, cutB, cutC, cutD, crossX, crossY, crossZ) <> -1 Then
                ' The crossing of edge A–D with the cut plane becomes the new solid's A. When
                ' CalcCrossLinePlane returns -1, this point is not written by this code.
                solids(newIndex).Points(pointA + offset).x = crossX
                solids(newIndex).Points(pointA + offset).y = crossY
                solids(newIndex).Points(pointA + offset).z = crossZ
            End If

            If CoordTool.CalcCrossLinePlane(solids(targetSolid).Points(pointB + offset).x, solids(targetSolid).Points(pointB + offset).y, solids(targetSolid).Points(pointB + offset).z, _
                   solids(targetSolid).Points(pointC + offset).x, solids(targetSolid).Points(pointC + offset).y, solids(targetSolid).Points(pointC + offset).z, cutA, cutB, cutC, cutD, crossX, crossY, crossZ) <> -1 Then
                ' The same applies to edge B–C, whose crossing becomes the new solid's B.
                solids(newIndex).Points(pointB + offset).x = crossX
                solids(newIndex).Points(pointB + offset).y = crossY
                solids(newIndex).Points(pointB + offset).z = crossZ
            End If

            '辺と切断面との交点を元の部材の終点側に設定する
            If CoordTool.CalcCrossLinePlane(solids(targetSolid).Points(pointA + offset).x, solids(targetSolid).Points(pointA + offset).y, solids(targetSolid).Points(pointA + offset).z, _
                   solids(targetSolid).Points(pointD + offset).x, solids(targetSolid).Points(pointD + offset).y, solids(targetSolid).Points(pointD + offset).z, cutA, cutB, cutC, cutD, crossX, crossY, crossZ) <> -1 Then
                ' The target's D becomes the same crossing point that was given to the new solid's
                ' A, so both pieces share the cut face. The call still reads the original D,
                ' because D is only replaced after the crossing has been found.
                solids(targetSolid).Points(pointD + offset).x = crossX
                solids(targetSolid).Points(pointD + offset).y = crossY
                solids(targetSolid).Points(pointD + offset).z = crossZ
            End If

            If CoordTool.CalcCrossLinePlane(solids(targetSolid).Points(pointB + offset).x, solids(targetSolid).Points(pointB + offset).y, solids(targetSolid).Points(pointB + offset).z, _
                   solids(targetSolid).Points(pointC + offset).x, solids(targetSolid).Points(pointC + offset).y, solids(targetSolid).Points(pointC + offset).z, cutA, cutB, cutC, cutD, crossX, crossY, crossZ) <> -1 Then
                ' C is also replaced only after the crossing has been found, so the call above
                ' reads the original B–C edge. A -1 result leaves the target's C unchanged.
                solids(targetSolid).Points(pointC + offset).x = crossX
                solids(targetSolid).Points(pointC + offset).y = crossY
                solids(targetSolid).Points(pointC + offset).z = crossZ
            End If
        Next side
    End Sub

End Class
End Namespace
