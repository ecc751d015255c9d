' Builds layered 3D solids from one polygon outline and projects stored solids into a two-view
' arranged drawing. BuildPolySolids takes the nodes in ONode and builds a local frame and a normal
' from the first nodes. It has helper routines fill numeric tables, then copies each table row
' into a Polygon3DArrayxStructure solid. It gives up early, recording NP in _failedIndices, when
' HasDeviatedPoint rejects the layer table. All four outputs share the start and end points CP1
' and CP2. SFG1 and SFG2, when non-empty, end with a PointNot solid holding the outline itself,
' which BuildArrangedDrawing skips in the side view.
Imports GarroLor
Imports System.Math
Imports GarroLor.CoordTool
Imports GarroLor.FileFormat
Imports GarroLor.Poly3D

Namespace Global.Queries
    Partial Friend Class PolygonBuilder

        ''' <summary>
        ''' Draws ArrayX into the Simple and Detail sets of a new PolyDataArrangeDraw, choosing the
        ''' drawing rule by comparing Kai1 with the AxisConstants view names.
        ''' </summary>
        Friend Shared Function BuildArrangedDrawing(ArrayX As Polygon3DArrayxStructure, Kai1 As String, Kai2 As Plane3D) As PolyDataArrangeDraw
            Dim r As New PolyDataArrangeDraw
            Dim XA, XB, YA, YB As Double
            Select Case Kai1
                Case AxisConstants.側面図名()
                    For I = 1 To ArrayX.SolidNum
                        ' Solids flagged PointNot, such as the outline solid BuildPolySolids
                        ' appends, are left out of the side view.
                        If ArrayX.Solids(I).PointNot = True Then GoTo NEXTNO
                        CalcSub.DrawSolidOutline(Kai1, ArrayX.Solids(I), r.Simple)
                        CalcSub.DrawSolidOutline(Kai1, ArrayX.Solids(I), r.Detail)
NEXTNO:
                    Next
                Case Else
                    For I = 1 To ArrayX.SolidNum
                        ' The direction of the edge from Points(1) to Points(2) decides whether
                        ' the full outline is drawn. For example (0,0) to (10,2) gives |dy| = 2 <
                        ' |dx| = 10, so the front view draws it, while the plan view falls through
                        ' to the Else branch.
                        If Kai1 = AxisConstants.正面図名() And Abs(ArrayX.Solids(I).Points(1).y - ArrayX.Solids(I).Points(2).y) < Abs(ArrayX.Solids(I).Points(1).x - ArrayX.Solids(I).Points(2).x) Then
                            CalcSub.DrawSolidOutline(Kai1, ArrayX.Solids(I), r.Simple)
                            CalcSub.DrawSolidOutline(Kai1, ArrayX.Solids(I), r.Detail)
                        ElseIf Kai1 = AxisConstants.平面図名() And Abs(ArrayX.Solids(I).Points(1).y - ArrayX.Solids(I).Points(2).y) > Abs(ArrayX.Solids(I).Points(1).x - ArrayX.Solids(I).Points(2).x) Then
                            CalcSub.DrawSolidOutline(Kai1, ArrayX.Solids(I), r.Simple)
                            CalcSub.DrawSolidOutline(Kai1, ArrayX.Solids(I), r.Detail)
                        Else
                            ' Setting the loop counter to SolidNum makes this pass work on the
                            ' last solid. Once Next increments it, the outer loop ends, so at most
                            ' one edge loop is drawn per call.
                            I = ArrayX.SolidNum
                            ' Only the first half of the points, by integer division, forms the
                            ' loop. With PointNum 8, K runs 1 to 4 and gives edges 1-2, 2-3, 3-4
                            ' and 4-1, the last through the wrap to 1 below.
                            For K = 1 To ArrayX.Solids(I).PointNum \ 2
                                Dim KP1 As Integer = K
                                Dim KP2 As Integer = K + 1
                                If K = ArrayX.Solids(I).PointNum \ 2 Then
                                    KP2 = 1
                                End If
                                ' The front view projects onto (y, z) and the plan view onto (x,
                                ' z).
                                Select Case Kai1
                                    Case AxisConstants.正面図名()
                                        XA = ArrayX.Solids(I).Points(KP1).y
                                        YA = ArrayX.Solids(I).Points(KP1).z
                                        XB = ArrayX.Solids(I).Points(KP2).y
                                        YB = ArrayX.Solids(I).Points(KP2).z
                                    Case AxisConstants.平面図名()
                                        XA = ArrayX.Solids(I).Points(KP1).x
                                        YA = ArrayX.Solids(I).Points(KP1).z
                                        XB = ArrayX.Solids(I).Points(KP2).x
                                        YB = ArrayX.Solids(I).Points(KP2).z
                                End Select
                                ' Only Simple is searched, but both sets always receive the same
                                ' lines, so this keeps repeated segments out of both.
                                If r.Simple.Contains(XA, YA, XB, YB) = False Then
                                    r.Simple.AddLine(XA, YA, XB, YB)
                                    r.Detail.AddLine(XA, YA, XB, YB)
                                End If
                            Next
                        End If
                    Next

            End Select

            Return r
        End Function

        ''' <summary>
        ''' Fills SFG1 from the layer tables, SFG2 from the moved layers, SFG(1..ZFM) from the grid
        ''' rows and SFZ from the slit rows, for the polygon between floors KND and KDIV. It returns
        ''' True on success. It returns False, with the outputs untouched, when the layer check
        ''' fails. ONode needs at least three nodes because ONode(2) feeds the frame.
        ''' </summary>
        Private Shared Function BuildPolySolids(NP As Integer, KND As Integer, KDIV As Integer, PolyNodes As PolyNodeClass(), KEINODE As KEINODExStructure(), ONode As Point3D(),
                                 ByRef SFG1 As Polygon3DArrayxStructure, ByRef SFG2 As Polygon3DArrayxStructure,
                                 ByRef SFG As Polygon3DArrayxStructure(),
                                 ByRef SFZ As Polygon3DArrayxStructure) As Boolean

            Dim CP1, CP2 As New Point3D
            Dim MX(3, 4) As Double
            Dim IMX(3, 4) As Double

            ' CP1 is the first node and CP2 is set by FindFarthestPlaneIntersection. The pair
            ' becomes the Sin start and end of every output.
            CP1.x = ONode(0).x
            CP1.y = ONode(0).y
            CP1.z = ONode(0).z
            FindFarthestPlaneIntersection(ONode(0), ONode(1), ONode, CP2)
            Dim KID As Integer = 1
            ' Column capacity is twice the point count less one. For example, 5 points give
            ' columns 0 to 8.
            Dim SFI2 As Integer = (WebHaiData.Point.Count() - 1) * 2
            ' SFM is the upper bound for the opening rows, one row per WebHaiData.Open entry after
            ' index 0.
            Dim SFM As Integer = WebHaiData.Open.Count() - 1
            Dim KIDN As Integer = 0
            Dim XNUM As Integer = SFI2

            ' In each row, column 0 holds the point count as a Double and columns 1 onward hold
            ' coordinates. The copy loops below start at row 1, so row 0 is never turned into a
            ' solid.
            Dim X(KID, XNUM) As Double
            Dim Y(KID, XNUM) As Double
            Dim Z(KID, XNUM) As Double

            Dim ZKIDN As Integer = 0
            Dim ZNUM As Integer = SFI2
            Dim ZP1(ZKIDN, ZNUM) As Double
            Dim ZP2(ZKIDN, ZNUM) As Double
            Dim ZP3(ZKIDN, ZNUM) As Double

            Dim ZFM As Integer = SFM
            Dim CFM As Integer = 8
            ' Same row layout, except that CT(row, 0) becomes the solid's PointFlag. ZFI, ZFL and
            ' ZGI give each row its name, HaiRec and GUID.
            Dim CP(ZFM, CFM) As Double
            Dim CT(ZFM, CFM) As Double
            Dim CZ(ZFM, CFM) As Double
            Dim ZFI(ZFM) As String
            Dim ZFL(ZFM) As Integer
            Dim ZGI(ZFM) As String

            Dim CKN As Integer = 0
            Dim CKM As Integer = 8
            ' Slit rows for SFZ, in the same layout as CP, CT and CZ.
            Dim CP0(CKN, CKM) As Double
            Dim CT0(CKN, CKM) As Double
            Dim CZ0(CKN, CKM) As Double

            Dim ATRN As Integer = 0
            ' ATRN is 1 when the CP1-to-CP2 angle lies strictly inside 45 to 135 or 225 to 315.
            ' For example, 90 gives 1, while exactly 45 or 180 leaves 0.
            Dim DG As Double = PointPointDegree360(CP1.x, CP1.y, CP2.x, CP2.y)
            If DG > 45 And DG < 135 Then
                ATRN = 1
            End If
            If DG > 225 And DG < 315 Then
                ATRN = 1
            End If

            Dim NX As New Vector3D
            Dim NC1, NC2 As New Point3D

            ' NX is the cross product of two edge vectors built from ONode(1) with ONode(0) and
            ' with the last node.
            KeiVec(ONode(1), ONode(0), NC1)
            KeiVec(ONode(1), ONode(UBound(ONode)), NC2)
            KeiGaiseki(New Vector3D(NC1.x, NC1.y, NC1.z), New Vector3D(NC2.x, NC2.y, NC2.z), NX)
            ' MX is a frame with origin ONode(0) and axes toward ONode(1) and ONode(2), and IMX is
            ' its inverse. The helpers below receive both matrices together.
            CalcUVNMatrix(ONode(1).x - ONode(0).x, ONode(1).y - ONode(0).y, ONode(1).z - ONode(0).z,
                          ONode(2).x - ONode(0).x, ONode(2).y - ONode(0).y, ONode(2).z - ONode(0).z,
                          ONode(0).x, ONode(0).y, ONode(0).z, MX)

            InverseMatrix(MX, IMX)

            ' Both arrays start with one element. Index 0 is never copied into Connect by the
            ' loops further down.
            Dim CodeNo(0) As Integer
            Dim CYNo(0) As Integer
            Dim CTN(ONode.Count() - 1) As Double
            Dim AWDPoints(ONode.Count() - 1) As Point3D

            ' AWDPoints gets its own Point3D objects, so later adjustments work on these rather
            ' than on the ONode elements.
            For II = 0 To ONode.Count() - 1
                AWDPoints(II) = New Point3D(ONode(II))
            Next
            Dim CDIV As Polygon3DArrayxStructure.Polygon3DConnect()
            Dim CDIV2 As Polygon3DArrayxStructure.Polygon3DConnect()
            ReDim CDIV(0)
            ReDim CDIV2(0)
            Dim KEINUM As Integer = 0
            ' KEINUM is the first polygon whose HaiRec matches the current GID, or 0 when none
            ' matches.
            For I = 1 To Poly3D.PolygonMax
                If JobData.PolygonArray(I).HaiRec = WebHaiData.GID Then
                    KEINUM = I
                    Exit For
                End If
            Next
            ' Temporary single-solid copy of ONode, used only to ask GetPolygonConnects for the
            ' connections.
            Dim SFG2R As New Polygon3DArrayxStructure With {.FloorStart = KND, .FloorEnd = KDIV, .SolidNum = 1, .HaiRec = WebHaiData.GID}
            ReDim SFG2R.Solids(1)
            SFG2R.Solids(1) = New Polygon3DArrayxStructure.Polygon3DSolid With {.PointNum = ONode.Count(), .PointNot = True}
            ReDim SFG2R.Solids(1).Points(SFG2R.Solids(1).PointNum)
            For I = 1 To SFG2R.Solids(1).PointNum
                SFG2R.Solids(1).Points(I) = New Polygon3DArrayxStructure.Polygon3DPoint(ONode(I - 1).x, ONode(I - 1).y, ONode(I - 1).z)
            Next
            CDIV = CalcSub.GetPolygonConnects(KEINUM, SFG2R, 0)
            ' Each node pairs with the next, and the last wraps to node 0. With 4 nodes the edges
            ' are 0-1, 1-2, 2-3 and 3-0, and I + 1 passes the 1-based edge number.
            For I = 0 To ONode.Count() - 1
                Dim C1, C2 As Integer
                C1 = I
                C2 = I + 1
                If C2 > ONode.Count() - 1 Then C2 = 0
                CTN(I) = FindNearestPlaneDistance(KND, KDIV, ONode, NX, I + 1, ONode(C1), ONode(C2), CDIV, AWDPoints, CodeNo, CYNo)
            Next
            Dim NF(4), NR(4) As Point3D
            BuildSectionOutlines(AWDPoints, NX, MX, IMX, NF, NR)
            ' For a special opening with connections in CDIV2, the outlines are rebuilt with the z
            ' of the first two points taken from the connected polygon's start and end heights.
            If WebHaiData.Open IsNot Nothing AndAlso UBound(WebHaiData.Open) <> 0 AndAlso (WebHaiData.Open(1).YIT = AxisConstants.特定開口名() And UBound(CDIV2) > 0) Then
                Dim SPOINTS(ONode.Count() - 1) As Point3D
                For I = 0 To ONode.Count() - 1
                    SPOINTS(I) = New Point3D(AWDPoints(I))
                Next

                SPOINTS(0).z = JobData.PolygonArray(CDIV2(1).ConnectHaiRec).SinSz
                SPOINTS(1).z = JobData.PolygonArray(CDIV2(1).ConnectHaiRec).SinEz
                BuildSectionOutlines(SPOINTS, NX, MX, IMX, NF, NR)
            End If
            ' DL is half of ATU and is passed as the offset on both sides.
            Dim DL As Double = WebStaticData.ATU / 2
            FillSectionLayers(AWDPoints, CP1, CP2, ATRN, DL, DL, MX, IMX, KIDN, X, Y, Z, 0)

            ' The failed index is appended to the shared _failedIndices list, which must already
            ' exist because UBound is read from it.
            If Not HasDeviatedPoint(KIDN, X, Y, Z) Then
                ReDim Preserve _failedIndices(UBound(_failedIndices) + 1)
                _failedIndices(UBound(_failedIndices)) = NP
                Return False
            End If

            ' The ZP tables are derived from the X, Y and Z layers, shifted by the LW and RW
            ' widths.
            ApplyMoveLayers(ATRN, KIDN, X, Y, Z, ZKIDN, ZP1, ZP2, ZP3, WebHaiData.Fks.LW, WebHaiData.Fks.RW)
            AdjustSurfacePoints(CodeNo, CYNo, AWDPoints, DG, DL, DL, KIDN, X, Y, Z)
            ' The moved layers are adjusted only when at least one width is positive, with each
            ' side widened by its width on top of DL.
            If WebHaiData.Fks.LW > 0 OrElse WebHaiData.Fks.RW > 0 Then
                AdjustSurfacePoints(CodeNo, CYNo, AWDPoints, DG, DL + WebHaiData.Fks.RW, DL + WebHaiData.Fks.LW, ZKIDN, ZP1, ZP2, ZP3)
            End If
            BuildGridPoints(NX, DL + WebHaiData.Fks.LW, DL + WebHaiData.Fks.RW, MX, IMX, AWDPoints, NF, NR,
                            ZFM, CP, CT, CZ, ZFI, ZFL, ZGI)
            TraceSlitSegments(NX, DL + WebHaiData.Fks.LW, DL + WebHaiData.Fks.RW, MX, IMX, AWDPoints,
                              ZFM, CP, CT, CZ, CKN, CP0, CT0, CZ0)
            SFG1.SinSx = CP1.x
            SFG1.SinSy = CP1.y
            SFG1.SinSz = CP1.z
            SFG1.SinEx = CP2.x
            SFG1.SinEy = CP2.y
            SFG1.SinEz = CP2.z
            ' The layer count comes from the upper bound of X's first dimension after the helper
            ' calls, not from KIDN.
            SFG1.SolidNum = UBound(X, 1)
            ReDim SFG1.Solids(SFG1.SolidNum)
            For I = 1 To SFG1.SolidNum
                SFG1.Solids(I) = New Polygon3DArrayxStructure.Polygon3DSolid With {.PointNum = CInt(X(I, 0)), .PointFlag = 0, .PointNot = False}
                ReDim SFG1.Solids(I).Points(CInt(X(I, 0)))
                For II = 1 To CInt(X(I, 0))
                    SFG1.Solids(I).Points(II) = New Polygon3DArrayxStructure.Polygon3DPoint With {.x = X(I, II), .y = Y(I, II), .z = Z(I, II)}
                Next
            Next
            ' The outline solid is appended only when at least one layer exists. It carries
            ' PointNot True, so the side view skips it.
            If SFG1.SolidNum <> 0 Then
                SFG1.SolidNum += 1
                ReDim Preserve SFG1.Solids(SFG1.SolidNum)
                SFG1.Solids(SFG1.SolidNum) = New Polygon3DArrayxStructure.Polygon3DSolid With {.PointNum = AWDPoints.Count(), .PointFlag = 0, .PointNot = True}
                ReDim SFG1.Solids(SFG1.SolidNum).Points(AWDPoints.Count())
                For I = 1 To AWDPoints.Count()
                    SFG1.Solids(SFG1.SolidNum).Points(I) = New Polygon3DArrayxStructure.Polygon3DPoint With {.x = AWDPoints(I - 1).x, .y = AWDPoints(I - 1).y, .z = AWDPoints(I - 1).z}
                Next
            End If

            ' Connect is sized like CodeNo and its index 0 is left unset.
            ReDim SFG1.Connect(UBound(CodeNo))
            For I = 1 To UBound(CodeNo)
                SFG1.Connect(I) = New Polygon3DArrayxStructure.Polygon3DConnect(CYNo(I), CodeNo(I))
            Next
            SFG2.SinSx = CP1.x
            SFG2.SinSy = CP1.y
            SFG2.SinSz = CP1.z
            SFG2.SinEx = CP2.x
            SFG2.SinEy = CP2.y
            SFG2.SinEz = CP2.z
            ' Unlike SFG1, the count comes from ZKIDN rather than from the array bound.
            SFG2.SolidNum = ZKIDN
            ReDim SFG2.Solids(SFG2.SolidNum)
            For I = 1 To SFG2.SolidNum
                SFG2.Solids(I) = New Polygon3DArrayxStructure.Polygon3DSolid With {.PointNum = CInt(ZP1(I, 0)), .PointFlag = 0, .PointNot = False}
                ReDim SFG2.Solids(I).Points(CInt(ZP1(I, 0)))
                For II = 1 To CInt(ZP1(I, 0))
                    SFG2.Solids(I).Points(II) = New Polygon3DArrayxStructure.Polygon3DPoint With {.x = ZP1(I, II), .y = ZP2(I, II), .z = ZP3(I, II)}
                Next
            Next
            If SFG2.SolidNum <> 0 Then
                SFG2.SolidNum += 1
                ReDim Preserve SFG2.Solids(SFG2.SolidNum)
                SFG2.Solids(SFG2.SolidNum) = New Polygon3DArrayxStructure.Polygon3DSolid With {.PointNum = AWDPoints.Count(), .PointFlag = 0, .PointNot = True}
                ReDim SFG2.Solids(SFG2.SolidNum).Points(AWDPoints.Count())
                For I = 1 To AWDPoints.Count()
                    SFG2.Solids(SFG2.SolidNum).Points(I) = New Polygon3DArrayxStructure.Polygon3DPoint With {.x = AWDPoints(I - 1).x, .y = AWDPoints(I - 1).y, .z = AWDPoints(I - 1).z}
                Next
            End If
            ReDim SFG2.Connect(UBound(CodeNo))
            For I = 1 To UBound(CodeNo)
                SFG2.Connect(I) = New Polygon3DArrayxStructure.Polygon3DConnect(CYNo(I), CodeNo(I))
            Next


            ' SFG must already reach index ZFM, because this loop writes into it before the ReDim
            ' Preserve below sets its upper bound.
            For I = 1 To ZFM
                SFG(I).SinSx = CP1.x
                SFG(I).SinSy = CP1.y
                SFG(I).SinSz = CP1.z
                SFG(I).SinEx = CP2.x
                SFG(I).SinEy = CP2.y
                SFG(I).SinEz = CP2.z
                SFG(I).SolidNum = 1
                SFG(I).FgoName = ZFI(I)
                SFG(I).HaiRec = ZFL(I)
                SFG(I).GUID = ZGI(I)
                ReDim SFG(I).Solids(SFG(I).SolidNum)
                For K = 1 To SFG(I).SolidNum
                    ' SolidNum is 1, so K runs once and each group holds a single solid built from
                    ' row I.
                    SFG(I).Solids(K) = New Polygon3DArrayxStructure.Polygon3DSolid With {.PointNum = CInt(CP(I, 0)), .PointFlag = CT(I, 0), .PointNot = False}
                    ReDim SFG(I).Solids(K).Points(CInt(CP(I, 0)))
                    For J = 1 To CInt(CP(I, 0))
                        SFG(I).Solids(K).Points(J) = New Polygon3DArrayxStructure.Polygon3DPoint With {.x = CP(I, J), .y = CT(I, J), .z = CZ(I, J)}
                    Next
                Next
            Next
            ' Sets SFG's upper bound to ZFM while keeping the filled entries and dropping any
            ' beyond it.
            ReDim Preserve SFG(ZFM)

            'Solid枠

            SFZ.SinSx = CP1.x
            SFZ.SinSy = CP1.y
            SFZ.SinSz = CP1.z
            SFZ.SinEx = CP2.x
            SFZ.SinEy = CP2.y
            SFZ.SinEz = CP2.z
            ' One solid per slit row is created, every one marked PointNot True.
            SFZ.SolidNum = UBound(CP0, 1)
            ReDim SFZ.Solids(SFZ.SolidNum)
            For I = 1 To SFZ.SolidNum
                SFZ.Solids(I) = New Polygon3DArrayxStructure.Polygon3DSolid With {.PointNum = CInt(CP0(I, 0)), .PointFlag = CT0(I, 0), .PointNot = True}
                ReDim SFZ.Solids(I).Points(CInt(CP0(I, 0)))
                For II = 1 To CInt(CP0(I, 0))
                    SFZ.Solids(I).Points(II) = New Polygon3DArrayxStructure.Polygon3DPoint With {.x = CP0(I, II), .y = CT0(I, II), .z = CZ0(I, II)}
                Next
            Next

            ' Reaching this line means every output has been filled.
            Return True
        End Function

    End Class
End Namespace
