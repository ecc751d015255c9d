' Copies column joint definitions and column or post placements from the loaded StbDocument model
' into job data. CheckColJoGs merges the H, T and CROSS joint lists into one JobData.CJTSTA table
' and keeps the parallel columnJointIds array in step with it. When at least one joint was read,
' it also turns on two menu entries. The two Collect routines scan posts or columns for one
' section id and return the matches from index 1 of members. They reduce the members' node Z
' values to a bottom and top range through NodeIndexById and NodeAxes.Zpos, and both of those must
' be filled before either routine runs.
Imports GarroLor.CoordTool

Partial Public Module FromSTB14

    ''' <summary>
    ''' Rebuilds the joint table as a 1-based array with slot 0 left as an empty placeholder.
    ''' Entries go in a fixed order: every H joint, then every T joint, then every CROSS joint. For
    ''' example, 2 H, 1 T and 3 CROSS joints fill slots 1-2, 3 and 4-6, and UBound comes out as 6.
    ''' </summary>
    Private Sub CheckColJoGs()
        ' And binds tighter than OrElse, so the routine returns when StbJoints is Nothing or when
        ' all three lists are Nothing. On this early return CJTSTA and columnJointIds are not
        ' reset, so they keep whatever they held before.
        If StbDocument.StbModel.StbJoints Is Nothing OrElse
                StbDocument.StbModel.StbJoints.StbJointColumn_H Is Nothing And StbDocument.StbModel.StbJoints.StbJointColumn_T Is Nothing And StbDocument.StbModel.StbJoints.StbJointColumn_CROSS Is Nothing Then Return
        ' i is the index into the current joint list, and it is reused by each of the three loops.
        Dim i As Integer
        Dim last As Integer
        ' total is the last filled slot in both arrays. It keeps counting across the three lists,
        ' so T and CROSS joints follow on after the H joints instead of overwriting them.
        Dim total As Integer = 0
        ReDim JobData.CJTSTA(0)
        ' columnJointIds is kept parallel to JobData.CJTSTA. columnJointIds(k) holds the file id of joint k, and columnJointIds(0)
        ' stays 0 for the placeholder.
        ReDim columnJointIds(0)
        ' Slot 0 gets a fresh default structure so that index 0 is never Nothing for code that
        ' reads the table.
        JobData.CJTSTA(0) = New FileFormat.CJTSTAxStructure
        If StbDocument.StbModel.StbJoints.StbJointColumn_H IsNot Nothing Then
            ' Count - 1 is the last zero-based index. For an empty list last is -1 and the loop
            ' body does not run.
            last = StbDocument.StbModel.StbJoints.StbJointColumn_H.Count - 1
            For i = 0 To last
                total += 1
                ' Both arrays grow together so that columnJointIds(total) and CJTSTA(total) describe the same
                ' joint. Resizing one without the other breaks that pairing for every later entry.
                ReDim Preserve JobData.CJTSTA(total)
                ReDim Preserve columnJointIds(total)
                ' The file id is stored so later lookups can map a joint id back to its slot in
                ' CJTSTA.
                columnJointIds(total) = StbDocument.StbModel.StbJoints.StbJointColumn_H(i).id
                ' H joints fill only the X-direction flange and the three-field web group.
                ' ShapeHX, ShapeHY and the Y groups keep their default values. The source field
                ' aki is written to e1, and chidori is turned into 1 or 0 for isZigzag.
                JobData.CJTSTA(total) = New FileFormat.CJTSTAxStructure With {
                    .Fugo = StbDocument.StbModel.StbJoints.StbJointColumn_H(i).joint_name,
                    .Type = ab.di.Θ,
                    .BoltKEI = StbDocument.StbModel.StbJoints.StbJointColumn_H(i).StbJoint_H.name_bolt,
                    .BoltMate = StbDocument.StbModel.StbJoints.StbJointColumn_H(i).StbJoint_H.strength_bolt,
                    .PlateMM = ab.b.aau(StbDocument.StbModel.StbJoints.StbJointColumn_H(i).StbJoint_H.strength_plate),
                    .ShapeClearance = StbDocument.StbModel.StbJoints.StbJointColumn_H(i).StbJoint_H.clearance,
                    .XFlange = New FileFormat.CJTSTAxStructure.FlangexStructure With {
                        .nf = StbDocument.StbModel.StbJoints.StbJointColumn_H(i).StbJoint_H_flange.nf,
                        .mf = StbDocument.StbModel.StbJoints.StbJointColumn_H(i).StbJoint_H_flange.mf,
                        .g1 = StbDocument.StbModel.StbJoints.StbJointColumn_H(i).StbJoint_H_flange.g1,
                        .g2 = StbDocument.StbModel.StbJoints.StbJointColumn_H(i).StbJoint_H_flange.g2,
                        .e1 = StbDocument.StbModel.StbJoints.StbJointColumn_H(i).StbJoint_H_flange.aki,
                        .pitch = StbDocument.StbModel.StbJoints.StbJointColumn_H(i).StbJoint_H_flange.pitch,
                        .isZigzag = IIf(StbDocument.StbModel.StbJoints.StbJointColumn_H(i).StbJoint_H_flange.chidori, 1, 0),
                        .OutsideThickness = StbDocument.StbModel.StbJoints.StbJointColumn_H(i).StbJoint_H_flange.outside_thickness,
                        .OutsideWidth = StbDocument.StbModel.StbJoints.StbJointColumn_H(i).StbJoint_H_flange.outside_wide,
                        .OutsideLength = StbDocument.StbModel.StbJoints.StbJointColumn_H(i).StbJoint_H_flange.outside_length,
                        .InsideThickness = StbDocument.StbModel.StbJoints.StbJointColumn_H(i).StbJoint_H_flange.inside_thickness,
                        .InsideWidth = StbDocument.StbModel.StbJoints.StbJointColumn_H(i).StbJoint_H_flange.inside_wide,
                        .InsideLength = StbDocument.StbModel.StbJoints.StbJointColumn_H(i).StbJoint_H_flange.inside_length,
                        .KubiL = StbDocument.StbModel.StbJoints.StbJointColumn_H(i).StbJoint_H_flange.bolt_length},
                    .XWebH3 = New FileFormat.CJTSTAxStructure.WebH3xStructure With {
                        .mw = StbDocument.StbModel.StbJoints.StbJointColumn_H(i).StbJoint_H_web.mw,
                        .nw = StbDocument.StbModel.StbJoints.StbJointColumn_H(i).StbJoint_H_web.nw,
                        .pC = StbDocument.StbModel.StbJoints.StbJointColumn_H(i).StbJoint_H_web.pC,
                        .pL = StbDocument.StbModel.StbJoints.StbJointColumn_H(i).StbJoint_H_web.pL,
                        .e1 = StbDocument.StbModel.StbJoints.StbJointColumn_H(i).StbJoint_H_web.aki,
                        .PlateThickness = StbDocument.StbModel.StbJoints.StbJointColumn_H(i).StbJoint_H_web.plate_thickness,
                        .PlateWidth = StbDocument.StbModel.StbJoints.StbJointColumn_H(i).StbJoint_H_web.plate_wide,
                        .PlateLength = StbDocument.StbModel.StbJoints.StbJointColumn_H(i).StbJoint_H_web.plate_length,
                        .KubiL = StbDocument.StbModel.StbJoints.StbJointColumn_H(i).StbJoint_H_web.bolt_length}
                }
            Next
        End If
        ' T joints keep counting from the last H slot. For example, with 3 H joints the first T
        ' joint lands in slot 4.
        If StbDocument.StbModel.StbJoints.StbJointColumn_T IsNot Nothing Then
            last = StbDocument.StbModel.StbJoints.StbJointColumn_T.Count - 1
            For i = 0 To last
                total += 1
                ReDim Preserve JobData.CJTSTA(total)
                ReDim Preserve columnJointIds(total)
                columnJointIds(total) = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).id
                ' Compared with H joints, T joints also set ShapeHX from offset_T. TH_flange and
                ' THL_web fill the X flange and XWebH3, and THS_web fills XWebH4. The TT flange
                ' and web fill the Y flange and YWebH3, and YWebH4 is left at its default.
                JobData.CJTSTA(total) = New FileFormat.CJTSTAxStructure With {
                    .Fugo = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).joint_name,
                    .Type = ab.di.σ,
                    .BoltKEI = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_T.name_bolt,
                    .BoltMate = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_T.strength_bolt,
                    .PlateMM = ab.b.aau(StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_T.strength_plate),
                    .ShapeHX = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_T.offset_T,
                    .ShapeClearance = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_T.clearance,
                    .XFlange = New FileFormat.CJTSTAxStructure.FlangexStructure With {
                        .nf = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TH_flange.nf,
                        .mf = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TH_flange.mf,
                        .g1 = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TH_flange.g1,
                        .g2 = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TH_flange.g2,
                        .e1 = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TH_flange.aki,
                        .pitch = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TH_flange.pitch,
                        .isZigzag = IIf(StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TH_flange.chidori, 1, 0),
                        .OutsideThickness = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TH_flange.outside_thickness,
                        .OutsideWidth = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TH_flange.outside_wide,
                        .OutsideLength = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TH_flange.outside_length,
                        .InsideThickness = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TH_flange.inside_thickness,
                        .InsideWidth = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TH_flange.inside_wide,
                        .InsideLength = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TH_flange.inside_length,
                        .KubiL = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TH_flange.bolt_length},
                    .XWebH3 = New FileFormat.CJTSTAxStructure.WebH3xStructure With {
                        .mw = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_THL_web.mw,
                        .nw = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_THL_web.nw,
                        .pC = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_THL_web.pC,
                        .pL = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_THL_web.pL,
                        .e1 = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_THL_web.aki,
                        .PlateThickness = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_THL_web.plate_thickness,
                        .PlateWidth = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_THL_web.plate_wide,
                        .PlateLength = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_THL_web.plate_length,
                        .KubiL = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_THL_web.bolt_length},
                    .XWebH4 = New FileFormat.CJTSTAxStructure.WebH4xStructure With {
                        .mw = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_THS_web.mw,
                        .nw = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_THS_web.nw,
                        .pC = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_THS_web.pC,
                        .pL = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_THS_web.pL,
                        .e1 = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_THS_web.aki,
                        .PlateThickness = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_THS_web.plate_thickness,
                        .PlateWidth = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_THS_web.plate_wide,
                        .PlateLength = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_THS_web.plate_length,
                        .KubiL = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_THS_web.bolt_length},
                    .YFlange = New FileFormat.CJTSTAxStructure.FlangexStructure With {
                        .nf = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TT_flange.nf,
                        .mf = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TT_flange.mf,
                        .g1 = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TT_flange.g1,
                        .g2 = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TT_flange.g2,
                        .e1 = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TT_flange.aki,
                        .pitch = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TT_flange.pitch,
                        .isZigzag = IIf(StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TT_flange.chidori, 1, 0),
                        .OutsideThickness = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TT_flange.outside_thickness,
                        .OutsideWidth = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TT_flange.outside_wide,
                        .OutsideLength = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TT_flange.outside_length,
                        .InsideThickness = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TT_flange.inside_thickness,
                        .InsideWidth = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TT_flange.inside_wide,
                        .InsideLength = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TT_flange.inside_length,
                        .KubiL = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TT_flange.bolt_length},
                    .YWebH3 = New FileFormat.CJTSTAxStructure.WebH3xStructure With {
                        .mw = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TT_web.mw,
                        .nw = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TT_web.nw,
                        .pC = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TT_web.pC,
                        .pL = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TT_web.pL,
                        .e1 = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TT_web.aki,
                        .PlateThickness = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TT_web.plate_thickness,
                        .PlateWidth = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TT_web.plate_wide,
                        .PlateLength = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TT_web.plate_length,
                        .KubiL = StbDocument.StbModel.StbJoints.StbJointColumn_T(i).StbJoint_TT_web.bolt_length}
                }
            Next
        End If
        ' CROSS joints come last, so their slots follow every H and T joint.
        If StbDocument.StbModel.StbJoints.StbJointColumn_CROSS IsNot Nothing Then
            last = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS.Count - 1
            For i = 0 To last
                total += 1
                ReDim Preserve JobData.CJTSTA(total)
                ReDim Preserve columnJointIds(total)
                columnJointIds(total) = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).id
                ' CROSS joints fill all six groups: X and Y flanges, and the three- and four-field
                ' webs in both directions. They also set both ShapeHX and ShapeHY. Each category
                ' writes its own ab.di value into Type, which is how later code can tell the three
                ' kinds apart in the merged table.
                JobData.CJTSTA(total) = New FileFormat.CJTSTAxStructure With {
                    .Fugo = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).joint_name,
                    .Type = ab.di.aig,
                    .BoltKEI = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_C.name_bolt,
                    .BoltMate = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_C.strength_bolt,
                    .PlateMM = ab.b.aau(StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_C.strength_plate),
                    .ShapeHX = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_C.offset_HX,
                    .ShapeHY = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_C.offset_HY,
                    .ShapeClearance = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_C.clearance,
                    .XFlange = New FileFormat.CJTSTAxStructure.FlangexStructure With {
                        .nf = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHX_flange.nf,
                        .mf = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHX_flange.mf,
                        .g1 = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHX_flange.g1,
                        .g2 = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHX_flange.g2,
                        .e1 = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHX_flange.aki,
                        .pitch = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHX_flange.pitch,
                        .isZigzag = IIf(StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHX_flange.chidori, 1, 0),
                        .OutsideThickness = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHX_flange.outside_thickness,
                        .OutsideWidth = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHX_flange.outside_wide,
                        .OutsideLength = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHX_flange.outside_length,
                        .InsideThickness = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHX_flange.inside_thickness,
                        .InsideWidth = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHX_flange.inside_wide,
                        .InsideLength = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHX_flange.inside_length,
                        .KubiL = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHX_flange.bolt_length},
                    .XWebH3 = New FileFormat.CJTSTAxStructure.WebH3xStructure With {
                        .mw = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHXL_web.mw,
                        .nw = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHXL_web.nw,
                        .pC = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHXL_web.pC,
                        .pL = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHXL_web.pL,
                        .e1 = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHXL_web.aki,
                        .PlateThickness = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHXL_web.plate_thickness,
                        .PlateWidth = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHXL_web.plate_wide,
                        .PlateLength = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHXL_web.plate_length,
                        .KubiL = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHXL_web.bolt_length},
                    .XWebH4 = New FileFormat.CJTSTAxStructure.WebH4xStructure With {
                        .mw = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHXS_web.mw,
                        .nw = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHXS_web.nw,
                        .pC = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHXS_web.pC,
                        .pL = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHXS_web.pL,
                        .e1 = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHXS_web.aki,
                        .PlateThickness = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHXS_web.plate_thickness,
                        .PlateWidth = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHXS_web.plate_wide,
                        .PlateLength = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHXS_web.plate_length,
                        .KubiL = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHXS_web.bolt_length},
                    .YFlange = New FileFormat.CJTSTAxStructure.FlangexStructure With {
                        .nf = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHY_flange.nf,
                        .mf = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHY_flange.mf,
                        .g1 = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHY_flange.g1,
                        .g2 = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHY_flange.g2,
                        .e1 = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHY_flange.aki,
                        .pitch = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHY_flange.pitch,
                        .isZigzag = IIf(StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHY_flange.chidori, 1, 0),
                        .OutsideThickness = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHY_flange.outside_thickness,
                        .OutsideWidth = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHY_flange.outside_wide,
                        .OutsideLength = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHY_flange.outside_length,
                        .InsideThickness = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHY_flange.inside_thickness,
                        .InsideWidth = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHY_flange.inside_wide,
                        .InsideLength = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHY_flange.inside_length,
                        .KubiL = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHY_flange.bolt_length},
                    .YWebH3 = New FileFormat.CJTSTAxStructure.WebH3xStructure With {
                        .mw = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHYL_web.mw,
                        .nw = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHYL_web.nw,
                        .pC = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHYL_web.pC,
                        .pL = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHYL_web.pL,
                        .e1 = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHYL_web.aki,
                        .PlateThickness = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHYL_web.plate_thickness,
                        .PlateWidth = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHYL_web.plate_wide,
                        .PlateLength = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHYL_web.plate_length,
                        .KubiL = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHYL_web.bolt_length},
                    .YWebH4 = New FileFormat.CJTSTAxStructure.WebH4xStructure With {
                        .mw = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHYS_web.mw,
                        .nw = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHYS_web.nw,
                        .pC = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHYS_web.pC,
                        .pL = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHYS_web.pL,
                        .e1 = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHYS_web.aki,
                        .PlateThickness = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHYS_web.plate_thickness,
                        .PlateWidth = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHYS_web.plate_wide,
                        .PlateLength = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHYS_web.plate_length,
                        .KubiL = StbDocument.StbModel.StbJoints.StbJointColumn_CROSS(i).StbJoint_CHYS_web.bolt_length}
                }
            Next
        End If
        ' UBound is 0 when no joint was added, because only the placeholder remains. The menu
        ' entries are switched on only when at least one joint exists.
        If UBound(JobData.CJTSTA) > 0 Then
            AddMENUONOFF(1392, 1)
            AddMENUONOFF(1391, 1)
        End If
    End Sub

    ''' <summary>
    ''' Finds every post whose id_section equals sectionId and returns them in
    ''' members(1..memberCount). STBHaichiInd holds the zero-based index into StbPosts. bottomFloor
    ''' becomes the lowest bottom-node Z and topFloor the highest top-node Z, with 0 used as "not
    ''' yet set". For example, posts with Z ranges (2,4) and (1,3) give bottomFloor 1 and topFloor
    ''' 4. With no match, both come back as 1.
    ''' </summary>
    Private Sub CollectPostsOfSection(ByVal sectionId As Integer, ByRef bottomFloor As Integer, ByRef topFloor As Integer, ByRef memberCount As Integer, ByRef members As ConvData.GirPosInfo())
        Dim postNo As Integer
        Dim postSection As Integer
        Dim bottomNode As Integer
        Dim topNode As Integer
        ' bottomZ and topZ are declared outside the loop. When a node lookup is skipped, the value
        ' from the previous matching post stays in place, or 0 for the first one.
        Dim bottomZ As Integer = 0
        Dim topZ As Integer = 0
        ' members is always reset to a single placeholder at index 0, so callers index real
        ' matches from 1.
        ReDim members(0)
        members(0) = New ConvData.GirPosInfo
        memberCount = 0
        bottomFloor = 0
        topFloor = 0
        If StbDocument.StbModel.StbMembers.StbPosts IsNot Nothing Then
            For postNo = 1 To StbDocument.StbModel.StbMembers.StbPosts.Count
                postSection = StbDocument.StbModel.StbMembers.StbPosts(postNo - 1).id_section
                If postSection = sectionId Then
                    memberCount += 1
                    ReDim Preserve members(memberCount)
                    members(memberCount) = New ConvData.GirPosInfo With {.STBHaichiInd = (postNo - 1), .STBSectionID = postSection}
                    bottomNode = StbDocument.StbModel.StbMembers.StbPosts(postNo - 1).idNode_bottom
                    topNode = StbDocument.StbModel.StbMembers.StbPosts(postNo - 1).idNode_top
                    ' Node ids index NodeIndexById directly, so NodeIndexById must be sized past the largest node id. A
                    ' value of -1 marks a node with no entry, and its Zpos lookup is skipped.
                    Dim bottomIndex As Integer = NodeIndexById(bottomNode)
                    Dim topIndex As Integer = NodeIndexById(topNode)
                    If bottomIndex <> -1 Then
                        bottomZ = NodeAxes.Zpos(bottomIndex)
                    End If
                    If topIndex <> -1 Then
                        topZ = NodeAxes.Zpos(topIndex)
                    End If
                    ' Because 0 means unset, a post whose Z is 0 does not lower the minimum.
                    ' Instead it resets it, and the next post's Z replaces it.
                    If bottomFloor = 0 Then
                        bottomFloor = bottomZ
                    ElseIf bottomZ < bottomFloor Then
                        bottomFloor = bottomZ
                    End If
                    If topFloor = 0 Then
                        topFloor = topZ
                    ElseIf topZ > topFloor Then
                        topFloor = topZ
                    End If
                End If
            Next
        End If
        ' These defaults apply even when StbPosts is Nothing, so both floors come back as at least
        ' 1 unless a Z value was negative.
        If bottomFloor = 0 Then bottomFloor = 1
        If topFloor = 0 Then topFloor = 1
        ' The swap keeps bottomFloor no greater than topFloor. That can fail to hold otherwise,
        ' since each bound was taken from a different node set or from the default 1.
        If bottomFloor > topFloor Then
            SwapValue(bottomFloor, topFloor)
        End If
    End Sub

    ''' <summary>
    ''' Does the same scan as the post routine, but over StbColumns, with three additions: an
    ''' optional mirror filter, a joint id, and a fallback to foundation columns. jointId is cleared
    ''' first. isFoundation is never reset here and is only ever set to True, so callers see their
    ''' own earlier value when no foundation match occurs.
    ''' </summary>
    Private Sub CollectColumnsOfSection(ByVal sectionId As Integer, ByRef bottomFloor As Integer, ByRef topFloor As Integer, ByRef memberCount As Integer, ByRef members As ConvData.GirPosInfo(), Optional ByRef isFoundation As Boolean = False,
                   Optional ByRef jointId As Integer = 0, Optional ByVal mirrorMode As Integer = 0)
        Dim columnNo As Integer
        Dim columnSection As Integer
        Dim bottomNode As Integer
        Dim topNode As Integer
        Dim bottomZ As Integer = 0
        Dim topZ As Integer = 0
        jointId = 0
        ReDim members(0)
        members(0) = New ConvData.GirPosInfo
        memberCount = 0
        bottomFloor = 0
        topFloor = 0
        ' sameFloor is set to 1 when any included column has equal, positive bottom and top Z. It
        ' is used after the loop to widen the range.
        Dim sameFloor As Integer = 0
        ' mirror is only read from the column when ab.b.zq is true. Otherwise it stays 0, and
        ' Colmirror is never set.
        Dim mirror As Integer = 0
        If StbDocument.StbModel.StbMembers.StbColumns IsNot Nothing Then
            For columnNo = 1 To StbDocument.StbModel.StbMembers.StbColumns.Count
                columnSection = StbDocument.StbModel.StbMembers.StbColumns(columnNo - 1).id_section
                If columnSection = sectionId Then
                    If ab.b.zq Then
                        mirror = StbDocument.StbModel.StbMembers.StbColumns(columnNo - 1).mirror
                        ' Checked case by case, this skips columns as follows. With mirrorMode 1
                        ' it skips mirror = 0 and keeps mirror > 0. With mirrorMode 0 it skips
                        ' mirror > 0 and keeps mirror = 0. With any other mode, or a negative
                        ' mirror, nothing is skipped.
                        If Not (mirrorMode = 1 And mirror > 0) AndAlso ((mirrorMode = 1 And mirror = 0) OrElse (Not (mirrorMode = 0 And mirror = 0) AndAlso (mirrorMode = 0 And mirror > 0))) Then
                            Continue For
                        End If
                    End If
                    memberCount += 1
                    ReDim Preserve members(memberCount)
                    members(memberCount) = New ConvData.GirPosInfo With {.STBHaichiInd = (columnNo - 1), .STBSectionID = columnSection}
                    ' Only columns kept in mirror mode 1 record their mirror value. All other
                    ' members keep the default Colmirror.
                    If mirrorMode = 1 And mirror > 0 Then
                        members(memberCount).Colmirror = mirror
                    End If
                    bottomNode = StbDocument.StbModel.StbMembers.StbColumns(columnNo - 1).idNode_bottom
                    topNode = StbDocument.StbModel.StbMembers.StbColumns(columnNo - 1).idNode_top
                    ' Node ids index NodeIndexById directly, so NodeIndexById must be sized past the largest node id. A
                    ' value of -1 marks a node with no entry, and its Zpos lookup is skipped.
                    Dim bottomIndex As Integer = NodeIndexById(bottomNode)
                    Dim topIndex As Integer = NodeIndexById(topNode)
                    If bottomIndex <> -1 Then
                        bottomZ = NodeAxes.Zpos(bottomIndex)
                    End If
                    If topIndex <> -1 Then
                        topZ = NodeAxes.Zpos(topIndex)
                    End If
                    ' The check needs bottomZ > 0, so a column whose nodes both read 0, or were
                    ' never looked up, does not count as a same-floor column.
                    If bottomZ > 0 And bottomZ = topZ Then
                        sameFloor = 1
                    End If
                    If bottomFloor = 0 Then
                        bottomFloor = bottomZ
                    ElseIf bottomZ < bottomFloor Then
                        bottomFloor = bottomZ
                    End If
                    If topFloor = 0 Then
                        topFloor = topZ
                    ElseIf topZ > topFloor Then
                        topFloor = topZ
                    End If
                    ' jointId comes from the first included column that has a bottom joint, or
                    ' failing that a top joint. Later columns cannot replace a non-zero id, but a
                    ' found id of 0 lets the search go on.
                    If jointId = 0 Then
                        If StbDocument.StbModel.StbMembers.StbColumns(columnNo - 1).joint_bottom > 0 Then
                            jointId = StbDocument.StbModel.StbMembers.StbColumns(columnNo - 1).joint_id_bottom
                        ElseIf StbDocument.StbModel.StbMembers.StbColumns(columnNo - 1).joint_top > 0 Then
                            jointId = StbDocument.StbModel.StbMembers.StbColumns(columnNo - 1).joint_id_top
                        End If
                    End If
                End If
            Next
            ' Unlike the post routine, these defaults sit inside the StbColumns check. When
            ' StbColumns is Nothing, both floors stay 0.
            If bottomFloor = 0 Then bottomFloor = 1
            If topFloor = 0 Then topFloor = 1
            If bottomFloor > topFloor Then SwapValue(bottomFloor, topFloor)
            ' The comparisons group left to right as ((bottomFloor <> topFloor) = True) And
            ' (sameFloor = 1). For example, a range of 2 to 3 that includes a same-floor column
            ' becomes 2 to 4. A single-floor range such as 3 to 3 is left unchanged.
            If bottomFloor <> topFloor = True And sameFloor = 1 Then topFloor += sameFloor
        End If
        ' The foundation check runs only when no column was included. That covers StbColumns being
        ' Nothing, no section match, or every match being dropped by the mirror filter.
        If memberCount = 0 Then
            If StbDocument.StbModel.StbMembers.StbFoundationColumns IsNot Nothing Then
                ' On the first foundation column with this section id, the routine sets
                ' isFoundation and returns at once. members stays at its lone placeholder, and the
                ' floors keep whatever values they had at that point.
                For columnNo = 1 To StbDocument.StbModel.StbMembers.StbFoundationColumns.Count
                    columnSection = StbDocument.StbModel.StbMembers.StbFoundationColumns(columnNo - 1).id_section
                    If columnSection = sectionId Then
                        isFoundation = True
                        Return
                    End If
                Next
            End If
        End If
    End Sub

End Module
