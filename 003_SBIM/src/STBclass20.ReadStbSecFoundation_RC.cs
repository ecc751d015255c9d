/*
 * Loads the StbSecFoundation_RC elements that getElementsByTagName returns into
 * StbModel.StbSections.StbSecFoundations_RC as foundation section objects, then walks the same
 * elements a second time to report attributes and child elements it does not recognise. For each
 * element the method first creates the empty shape and bar-arrangement containers, then fills them
 * from the children, so the filling steps can assume those containers exist. The shared ReadUpLow
 * flag decides whether element names and pos values may also match in other letter case; the later
 * check pass always compares names ignoring case. The shared elmName field labels both the
 * progress calls and the messages passed to outputMessage.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Xml;

public partial class STBclass20
{
    //RC基礎断面(StbSecFoundation_RC)
    private void readStbSecFoundation_RC(XmlDocument doc)
    {
        // elmName is read by the progress and outputMessage calls below, so it has to be set
        // before the first progress call.
        elmName = "RC基礎断面(StbSecFoundation_RC)";
        // Progress starts at 0 even when no element is found; in that case the closing call that
        // reports 100 is never reached.
        progress(elmName + " 読み込み", 0);
        // The node list is read once and reused by both the loading pass and the check pass, so
        // both passes see the same elements in the same order.
        XmlNodeList xn = getElementsByTagName(doc, "StbSecFoundation_RC");
        // With no matching elements the method returns without touching the section list, which
        // may then stay null if nothing else created it.
        if (xn.Count > 0)
        {
            // The list is created only when absent, so sections added by earlier reads are kept
            // and the new ones are appended after them.
            if (StbModel.StbSections.StbSecFoundations_RC == null) StbModel.StbSections.StbSecFoundations_RC = new List<StbModelClass.StbSectionsClass.StbSecFoundation_RC>();
            for (int i = 0; i < xn.Count; i++)
            {
                // Percent is (i + 1) / Count * 100 in double, then truncated to int: with 3
                // elements the calls report 33, 66 and 100, and with a single element 100 at once.
                progress(elmName + " 読み込み", (int)((double)(i + 1) / xn.Count * 100));
                // Only the four section-level attributes are read here, via intatt and stratt; the
                // shape and reinforcement parts come from child elements in the next two loops.
                StbModelClass.StbSectionsClass.StbSecFoundation_RC StbSecFoundation_RC = new StbModelClass.StbSectionsClass.StbSecFoundation_RC
                {
                    id = intatt(xn[i], "id"),
                    guid = stratt(xn[i], "guid"),
                    name = stratt(xn[i], "name"),
                    strength_concrete = stratt(xn[i], "strength_concrete")
                };
                // First pass over the children only creates the empty containers, so the second
                // pass can write into StbSecFigureFoundation_RC and
                // StbSecBarArrangementFoundation_RC without null checks. If the same container
                // element appears twice, the container is recreated here before anything is
                // filled, and the second pass then writes both children's contents into the one
                // remaining container.
                for (int j = 0; j < xn[i].ChildNodes.Count; j++)
                {
                    // none1 marks the shape container child and none2 the bar-arrangement child;
                    // the two names differ in every case form compared, so at most one flag is set
                    // for any node.
                    bool none1 = false, none2 = false;
                    switch (xn[i].ChildNodes[j].Name)
                    {
                        case "StbSecFigureFoundation_RC": none1 = true; break;
                        case "StbSecBarArrangementFoundation_RC": none2 = true; break;
                    }
                    // When ReadUpLow is false the name is also compared upper-cased, so for
                    // example stbsecfigurefoundation_rc is accepted; when it is true only the
                    // exact spelling matches.
                    if (!ReadUpLow)
                        switch (xn[i].ChildNodes[j].Name.ToUpper())
                        {
                            case "STBSECFIGUREFOUNDATION_RC":          none1 = true; break;
                            case "STBSECBARARRANGEMENTFOUNDATION_RC":  none2 = true; break;
                        }
                        
                    // Children with other names, including comment nodes whose Name is #comment,
                    // create nothing here and are reported later by the check pass.
                    if (none1) StbSecFoundation_RC.StbSecFigureFoundation_RC = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecFigureFoundation_RCClass();
                    else if (none2) StbSecFoundation_RC.StbSecBarArrangementFoundation_RC = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecBarArrangementFoundation_RCClass();
                }
                // Second pass repeats the same name matching as the first so it picks the same
                // children, and now fills the containers created above.
                for (int j = 0; j < xn[i].ChildNodes.Count; j++)
                {
                    // childList and node are declared inside the loop, so nothing read for one
                    // child carries over to the next.
                    XmlNodeList childList = null;
                    XmlNode node = null;
                    bool none1 = false, none2 = false;
                    switch (xn[i].ChildNodes[j].Name)
                    {
                        case "StbSecFigureFoundation_RC": none1 = true; break;
                        case "StbSecBarArrangementFoundation_RC": none2 = true; break;
                    }
                    if (!ReadUpLow)
                        switch (xn[i].ChildNodes[j].Name.ToUpper())
                        {
                            case "STBSECFIGUREFOUNDATION_RC": none1 = true; break;
                            case "STBSECBARARRANGEMENTFOUNDATION_RC": none2 = true; break;
                        }
                    // Each recognised shape element fills its own field; a second shape of the
                    // same kind replaces the first, while shapes of different kinds can coexist in
                    // the one container.
                    if (none1)
                    {
                        // Shape children are walked in document order; a child that is not one of
                        // the six names below is skipped here.
                        childList = xn[i].ChildNodes[j].ChildNodes;
                        for (int k = 0; k < childList.Count; k++)
                        {
                            // Unlike the container names, shape names are matched only in exact
                            // case here, whatever ReadUpLow says; a shape child written in other
                            // case is not loaded, yet the check pass below accepts it without a
                            // message.
                            switch (childList[k].Name)
                            {
                                // Rectangular shape: plan widths in X and Y plus one depth, each
                                // parsed by dblatt.
                                case "StbSecFoundation_RC_Rect":
                                    StbSecFoundation_RC.StbSecFigureFoundation_RC.StbSecFoundation_RC_Rect = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecFigureFoundation_RCClass.StbSecFoundation_RC_RectClass
                                    {
                                        width_X = dblatt(childList[k], "width_X"),
                                        width_Y = dblatt(childList[k], "width_Y"),
                                        depth = dblatt(childList[k], "depth")
                                    };
                                    break;
                                // Tapered shape takes two depths, depth_base and depth_tip, in
                                // place of the single depth used by the rectangle.
                                case "StbSecFoundation_RC_TaperedRect":
                                    StbSecFoundation_RC.StbSecFigureFoundation_RC.StbSecFoundation_RC_TaperedRect = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecFigureFoundation_RCClass.StbSecFoundation_RC_TaperedRectClass
                                    {
                                        width_X = dblatt(childList[k], "width_X"),
                                        width_Y = dblatt(childList[k], "width_Y"),
                                        depth_base = dblatt(childList[k], "depth_base"),
                                        depth_tip = dblatt(childList[k], "depth_tip")
                                    };
                                    break;
                                // Same three attributes as the rectangle case, stored on the
                                // triangle field.
                                case "StbSecFoundation_RC_Triangle":
                                    StbSecFoundation_RC.StbSecFigureFoundation_RC.StbSecFoundation_RC_Triangle = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecFigureFoundation_RCClass.StbSecFoundation_RC_TriangleClass
                                    {
                                        width_X = dblatt(childList[k], "width_X"),
                                        width_Y = dblatt(childList[k], "width_Y"),
                                        depth = dblatt(childList[k], "depth")
                                    };
                                    break;
                                // Equilateral variant is described by width_base and width_chamfer
                                // instead of X and Y widths.
                                case "StbSecFoundation_RC_EquiTriangle":
                                    StbSecFoundation_RC.StbSecFigureFoundation_RC.StbSecFoundation_RC_EquiTriangle = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecFigureFoundation_RCClass.StbSecFoundation_RC_EquiTriangleClass
                                    {
                                        width_base = dblatt(childList[k], "width_base"),
                                        width_chamfer = dblatt(childList[k], "width_chamfer"),
                                        depth = dblatt(childList[k], "depth")
                                    };
                                    break;
                                // Octagon carries the overall X and Y widths plus an X and a Y
                                // chamfer width for each of four corners, eleven values in all
                                // with depth.
                                case "StbSecFoundation_RC_Octagon":
                                    StbSecFoundation_RC.StbSecFigureFoundation_RC.StbSecFoundation_RC_Octagon = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecFigureFoundation_RCClass.StbSecFoundation_RC_OctagonClass
                                    {
                                        width_X = dblatt(childList[k], "width_X"),
                                        width_Y = dblatt(childList[k], "width_Y"),
                                        width_chamfer1_X = dblatt(childList[k], "width_chamfer1_X"),
                                        width_chamfer1_Y = dblatt(childList[k], "width_chamfer1_Y"),
                                        width_chamfer2_X = dblatt(childList[k], "width_chamfer2_X"),
                                        width_chamfer2_Y = dblatt(childList[k], "width_chamfer2_Y"),
                                        width_chamfer3_X = dblatt(childList[k], "width_chamfer3_X"),
                                        width_chamfer3_Y = dblatt(childList[k], "width_chamfer3_Y"),
                                        width_chamfer4_X = dblatt(childList[k], "width_chamfer4_X"),
                                        width_chamfer4_Y = dblatt(childList[k], "width_chamfer4_Y"),
                                        depth = dblatt(childList[k], "depth")
                                    };
                                    break;
                                // Continuous shape has a single width, two depths and a type value
                                // kept as text.
                                case "StbSecFoundation_RC_Continuous":
                                    StbSecFoundation_RC.StbSecFigureFoundation_RC.StbSecFoundation_RC_Continuous = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecFigureFoundation_RCClass.StbSecFoundation_RC_ContinuousClass
                                    {
                                        width = dblatt(childList[k], "width"),
                                        depth_base = dblatt(childList[k], "depth_base"),
                                        depth_tip = dblatt(childList[k], "depth_tip"),
                                        type = stratt(childList[k], "type")
                                    };
                                    break;
                            }
                        }
                    }
                    else if (none2)
                    {
                        // Cover depths sit on the bar-arrangement element itself, not on its
                        // children, so they are read from this node before its children are
                        // walked.
                        node = xn[i].ChildNodes[j];
                        StbSecFoundation_RC.StbSecBarArrangementFoundation_RC.depth_cover_top = dblatt(node, "depth_cover_top");
                        StbSecFoundation_RC.StbSecBarArrangementFoundation_RC.depth_cover_bottom = dblatt(node, "depth_cover_bottom");
                        StbSecFoundation_RC.StbSecBarArrangementFoundation_RC.depth_cover_side = dblatt(node, "depth_cover_side");
                        // k picks the array slot for each bar child and type holds its pos; both
                        // live across the child loops, so a pos value that matches no known name
                        // reuses the slot chosen for the previous bar child, whatever its layout,
                        // or slot 0 for the first one.
                        int k = 0;
                        string type = "";
                        childList = xn[i].ChildNodes[j].ChildNodes;
                        // Same two-pass pattern as for the section: this loop only allocates the
                        // bar arrays, and the next loop fills them.
                        for (int l = 0; l < childList.Count; l++)
                        {
                            // Flags none3 to none6 stand for the rect, triangle, three-way and
                            // continuous bar layouts; the names differ, so at most one is set per
                            // child.
                            bool none3 = false, none4 = false, none5 = false, none6 = false;
                            switch (childList[l].Name)
                            {
                                case "StbSecBarFoundation_RC_Rect":        none3 = true; break;
                                case "StbSecBarFoundation_RC_Triangle":    none4 = true; break;
                                case "StbSecBarFoundation_RC_ThreeWay":    none5 = true; break;
                                case "StbSecBarFoundation_RC_Continuous":  none6 = true; break;
                            }
                            if (!ReadUpLow)
                                switch (childList[l].Name.ToUpper())
                                {
                                    case "STBSECBARFOUNDATION_RC_RECT":          none3 = true; break;
                                    case "STBSECBARFOUNDATION_RC_TRIANGLE":      none4 = true; break;
                                    case "STBSECBARFOUNDATION_RC_THREEWAY":      none5 = true; break;
                                    case "STBSECBARFOUNDATION_RC_CONTINUOUS":    none6 = true; break;
                                }
                            // Each layout gets a five-slot array, one slot per pos index 0 to 4,
                            // all null until filled; a layout absent from the file leaves its
                            // array null, and a slot whose pos never appears stays null.
                            if (none3) StbSecFoundation_RC.StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Rect = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecBarArrangementFoundation_RCClass.StbSecBarFoundation_RC_RectClass[]{ null, null, null, null, null };
                            else if (none4) StbSecFoundation_RC.StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Triangle = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecBarArrangementFoundation_RCClass.StbSecBarFoundation_RC_TriangleClass[]{ null, null, null, null, null };
                            else if (none5) StbSecFoundation_RC.StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_ThreeWay = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecBarArrangementFoundation_RCClass.StbSecBarFoundation_RC_ThreeWayClass[]{ null, null, null, null, null };
                            else if (none6) StbSecFoundation_RC.StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Continuous = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecBarArrangementFoundation_RCClass.StbSecBarFoundation_RC_ContinuousClass[]{ null, null, null, null, null };
                        }
                        // Filling loop: each bar child is placed by its pos value into the array
                        // allocated above, so a later child with the same pos and layout
                        // overwrites the earlier one.
                        for (int l = 0; l < childList.Count; l++)
                        {
                            bool none3 = false, none4 = false, none5 = false, none6 = false;
                            switch (childList[l].Name)
                            {
                                case "StbSecBarFoundation_RC_Rect":        none3 = true; break;
                                case "StbSecBarFoundation_RC_Triangle":    none4 = true; break;
                                case "StbSecBarFoundation_RC_ThreeWay":    none5 = true; break;
                                case "StbSecBarFoundation_RC_Continuous":  none6 = true; break;
                            }
                            if (!ReadUpLow)
                                switch (childList[l].Name.ToUpper())
                                {
                                    case "STBSECBARFOUNDATION_RC_RECT":          none3 = true; break;
                                    case "STBSECBARFOUNDATION_RC_TRIANGLE":      none4 = true; break;
                                    case "STBSECBARFOUNDATION_RC_THREEWAY":      none5 = true; break;
                                    case "STBSECBARFOUNDATION_RC_CONTINUOUS":    none6 = true; break;
                                }
                            // Rect slots: X_TOP 0, X_BOTTOM 1, Y_TOP 2, Y_BOTTOM 3, HORIZONTAL 4.
                            // The first checks need exact case; with ReadUpLow false the
                            // upper-cased value is checked as well, so x_top also lands in slot 0.
                            if (none3)
                            {
                                type = stratt(childList[l], "pos");
                                if (type == "X_TOP") k = 0;
                                if (type == "X_BOTTOM") k = 1;
                                if (type == "Y_TOP") k = 2;
                                if (type == "Y_BOTTOM") k = 3;
                                if (type == "HORIZONTAL") k = 4;
                                if (!ReadUpLow)
                                {
                                    if (type.ToUpper() == "X_TOP") k = 0;
                                    if (type.ToUpper() == "X_BOTTOM") k = 1;
                                    if (type.ToUpper() == "Y_TOP") k = 2;
                                    if (type.ToUpper() == "Y_BOTTOM") k = 3;
                                    if (type.ToUpper() == "HORIZONTAL") k = 4;
                                }
                                // pos keeps the text as read, so an x_top accepted through the
                                // upper-case check is stored in lower case.
                                StbSecFoundation_RC.StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Rect[k] = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecBarArrangementFoundation_RCClass.StbSecBarFoundation_RC_RectClass
                                {
                                    pos = type,
                                    strength = stratt(childList[l], "strength"),
                                    D = stratt(childList[l], "D"),
                                    N = intatt(childList[l], "N")
                                };
                            }
                            else if (none4)
                            {
                                // Triangle slots: MAIN_TOP 0, MAIN_BOTTOM 1, TRANSVERSE_TOP 2,
                                // TRANSVERSE_BOTTOM 3, HORIZONTAL 4. These names are compared
                                // upper-cased even when ReadUpLow is true, so main_top goes to
                                // slot 0 in either mode.
                                type = stratt(childList[l], "pos");
                                if (type.ToUpper() == "MAIN_TOP") k = 0;
                                if (type.ToUpper() == "MAIN_BOTTOM") k = 1;
                                if (type.ToUpper() == "TRANSVERSE_TOP") k = 2;
                                if (type.ToUpper() == "TRANSVERSE_BOTTOM") k = 3;
                                // The variant TRANSVERS_TOP or TRANSVERS_BOTTOM goes to slot 2 or
                                // 3 and is rewritten to the TRANSVERSE form before storing;
                                // outside the ReadUpLow block only the exact upper-case variant is
                                // matched, so Transvers_top falls through here.
                                if (type == "TRANSVERS_TOP") { k = 2; type = "TRANSVERSE_TOP"; }
                                if (type == "TRANSVERS_BOTTOM") { k = 3; type = "TRANSVERSE_BOTTOM"; }
                                if (type.ToUpper() == "HORIZONTAL") k = 4;
                                // With ReadUpLow false the variant is accepted in any case, for
                                // example transvers_top becomes TRANSVERSE_TOP in slot 2; the
                                // remaining checks here give the same slot as the ones above.
                                if (!ReadUpLow)
                                {
                                    if (type.ToUpper() == "MAIN_TOP") k = 0;
                                    if (type.ToUpper() == "MAIN_BOTTOM") k = 1;
                                    if (type.ToUpper() == "TRANSVERSE_TOP") k = 2;
                                    if (type.ToUpper() == "TRANSVERSE_BOTTOM") k = 3;
                                    if (type.ToUpper() == "TRANSVERS_TOP") { k = 2; type = "TRANSVERSE_TOP"; }
                                    if (type.ToUpper() == "TRANSVERS_BOTTOM") { k = 3; type = "TRANSVERSE_BOTTOM"; }
                                    if (type.ToUpper() == "HORIZONTAL") k = 4;
                                }
                                // Stored pos is the rewritten TRANSVERSE form for the variant and
                                // otherwise the text exactly as read.
                                StbSecFoundation_RC.StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Triangle[k] = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecBarArrangementFoundation_RCClass.StbSecBarFoundation_RC_TriangleClass
                                {
                                    pos = type,
                                    strength = stratt(childList[l], "strength"),
                                    D = stratt(childList[l], "D"),
                                    N = intatt(childList[l], "N")
                                };
                            }
                            else if (none5)
                            {
                                // Three-way slots: MAIN_TOP 0, MAIN_BOTTOM 1, OUTSIDE_TOP 2,
                                // OUTSIDE_BOTTOM 3, HORIZONTAL 4, all compared upper-cased in
                                // either mode; pos is stored as read, with no rewriting.
                                type = stratt(childList[l], "pos");
                                if (type.ToUpper() == "MAIN_TOP") k = 0;
                                if (type.ToUpper() == "MAIN_BOTTOM") k = 1;
                                if (type.ToUpper() == "OUTSIDE_TOP") k = 2;
                                if (type.ToUpper() == "OUTSIDE_BOTTOM") k = 3;
                                if (type.ToUpper() == "HORIZONTAL") k = 4;
                                if (!ReadUpLow)
                                {
                                    if (type.ToUpper() == "MAIN_TOP") k = 0;
                                    if (type.ToUpper() == "MAIN_BOTTOM") k = 1;
                                    if (type.ToUpper() == "OUTSIDE_TOP") k = 2;
                                    if (type.ToUpper() == "OUTSIDE_BOTTOM") k = 3;
                                    if (type.ToUpper() == "HORIZONTAL") k = 4;
                                }
                                StbSecFoundation_RC.StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_ThreeWay[k] = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecBarArrangementFoundation_RCClass.StbSecBarFoundation_RC_ThreeWayClass
                                {
                                    pos = type,
                                    strength = stratt(childList[l], "strength"),
                                    D = stratt(childList[l], "D"),
                                    N = intatt(childList[l], "N")
                                };
                            }
                            else if (none6)
                            {
                                // Continuous slots follow the triangle layout, but here the
                                // TRANSVERS variant is matched in any case even when ReadUpLow is
                                // true, and it is rewritten to the TRANSVERSE form before storing.
                                type = stratt(childList[l], "pos");
                                if (type.ToUpper() == "MAIN_TOP") k = 0;
                                if (type.ToUpper() == "MAIN_BOTTOM") k = 1;
                                if (type.ToUpper() == "TRANSVERSE_TOP") k = 2;
                                if (type.ToUpper() == "TRANSVERSE_BOTTOM") k = 3;
                                if (type.ToUpper() == "TRANSVERS_TOP") { k = 2; type = "TRANSVERSE_TOP"; }
                                if (type.ToUpper() == "TRANSVERS_BOTTOM") { k = 3; type = "TRANSVERSE_BOTTOM"; }
                                if (type.ToUpper() == "HORIZONTAL") k = 4;
                                if (!ReadUpLow)
                                {
                                    if (type.ToUpper() == "MAIN_TOP") k = 0;
                                    if (type.ToUpper() == "MAIN_BOTTOM") k = 1;
                                    if (type.ToUpper() == "TRANSVERSE_TOP") k = 2;
                                    if (type.ToUpper() == "TRANSVERSE_BOTTOM") k = 3;
                                    if (type.ToUpper() == "TRANSVERS_TOP") { k = 2; type = "TRANSVERSE_TOP"; }
                                    if (type.ToUpper() == "TRANSVERS_BOTTOM") { k = 3; type = "TRANSVERSE_BOTTOM"; }
                                    if (type.ToUpper() == "HORIZONTAL") k = 4;
                                }
                                // Only the continuous layout adds pitch, parsed with dblatt, on
                                // top of the pos, strength, D and N kept by the other three
                                // layouts.
                                StbSecFoundation_RC.StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Continuous[k] = new StbModelClass.StbSectionsClass.StbSecFoundation_RC.StbSecBarArrangementFoundation_RCClass.StbSecBarFoundation_RC_ContinuousClass
                                {
                                    pos = type,
                                    strength = stratt(childList[l], "strength"),
                                    D = stratt(childList[l], "D"),
                                    N = intatt(childList[l], "N"),
                                    pitch = dblatt(childList[l], "pitch")
                                };
                            }
                        }
                    }
                }
                // The section is added once all its children are read and before the check pass
                // runs, so unrecognised content produces messages but never stops a section from
                // loading.
                StbModel.StbSections.StbSecFoundations_RC.Add(StbSecFoundation_RC);
            }
            // Check pass: walks the same elements again and only reports names, comparing them
            // through string.Compare with ignoreCase true whatever ReadUpLow is; it changes
            // nothing in the model.
            for (int i = 0; i < xn.Count; i++)
            {
                // Any attribute other than id, guid, name and strength_concrete is reported once
                // per occurrence, with its name in brackets after elmName and a note that the
                // attribute is not recognised.
                for (int j = 0; j < xn[i].Attributes.Count; j++)
                {
                    bool none = true;
                    if (string.Compare(xn[i].Attributes[j].Name, "id", true) == 0) none = false;
                    if (string.Compare(xn[i].Attributes[j].Name, "guid", true) == 0) none = false;
                    if (string.Compare(xn[i].Attributes[j].Name, "name", true) == 0) none = false;
                    if (string.Compare(xn[i].Attributes[j].Name, "strength_concrete", true) == 0) none = false;
                    if (none) outputMessage(elmName + "に認識できない属性があります。[" + xn[i].Attributes[j].Name + "]");
                }
                
                // Child names are checked against the two container names; the check descends only
                // into children whose names match, so the contents of an unknown child are not
                // examined.
                for (int j = 0; j < xn[i].ChildNodes.Count; j++)
                {
                    bool none = true;
                    if (string.Compare(xn[i].ChildNodes[j].Name, "StbSecFigureFoundation_RC", true) == 0) none = false;
                    if (string.Compare(xn[i].ChildNodes[j].Name, "StbSecBarArrangementFoundation_RC", true) == 0) none = false;
                    // A comment node inside the section is reported here under the name #comment,
                    // since XmlNode.Name returns that for comments.
                    if (none) outputMessage(elmName + "に認識できない子要素があります。[" + xn[i].ChildNodes[j].Name + "]");
                    
                    // Shape container: each child must be one of the six shape names, and each
                    // known shape's attributes are checked against the list the loading pass reads
                    // for it; attributes on the container element itself are not checked.
                    if (string.Compare(xn[i].ChildNodes[j].Name, "StbSecFigureFoundation_RC", true) == 0)
                    {
                        for (int l = 0; l < xn[i].ChildNodes[j].ChildNodes.Count; l++)
                        {
                            none = true;
                            if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Name, "StbSecFoundation_RC_Rect", true) == 0) none = false;
                            if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Name, "StbSecFoundation_RC_TaperedRect", true) == 0) none = false;
                            if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Name, "StbSecFoundation_RC_Triangle", true) == 0) none = false;
                            if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Name, "StbSecFoundation_RC_EquiTriangle", true) == 0) none = false;
                            if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Name, "StbSecFoundation_RC_Octagon", true) == 0) none = false;
                            if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Name, "StbSecFoundation_RC_Continuous", true) == 0) none = false;
                            if (none) outputMessage(elmName + "に認識できない子要素があります。[" + xn[i].ChildNodes[j].ChildNodes[l].Name + "]");
                            
                            // Allowed attribute lists in these blocks mirror the dblatt and stratt
                            // calls of the loading pass for the same shape, so an attribute added
                            // there needs adding here too or it will be reported.
                            if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Name, "StbSecFoundation_RC_Rect", true) == 0)
                            {
                                for (int m = 0; m < xn[i].ChildNodes[j].ChildNodes[l].Attributes.Count; m++)
                                {
                                    none = true;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "width_X", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "width_Y", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "depth", true) == 0) none = false;
                                    if (none) outputMessage(elmName + "に認識できない属性があります。[" + xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name + "]");
                                }
                            }
                            if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Name, "StbSecFoundation_RC_TaperedRect", true) == 0)
                            {
                                for (int m = 0; m < xn[i].ChildNodes[j].ChildNodes[l].Attributes.Count; m++)
                                {
                                    none = true;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "width_X", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "width_Y", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "depth_base", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "depth_tip", true) == 0) none = false;
                                    if (none) outputMessage(elmName + "に認識できない属性があります。[" + xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name + "]");
                                }
                            }
                            if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Name, "StbSecFoundation_RC_Triangle", true) == 0)
                            {
                                for (int m = 0; m < xn[i].ChildNodes[j].ChildNodes[l].Attributes.Count; m++)
                                {
                                    none = true;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "width_X", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "width_Y", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "depth", true) == 0) none = false;
                                    if (none) outputMessage(elmName + "に認識できない属性があります。[" + xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name + "]");
                                }
                            }
                            if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Name, "StbSecFoundation_RC_EquiTriangle", true) == 0)
                            {
                                for (int m = 0; m < xn[i].ChildNodes[j].ChildNodes[l].Attributes.Count; m++)
                                {
                                    none = true;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "width_base", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "width_chamfer", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "depth", true) == 0) none = false;
                                    if (none) outputMessage(elmName + "に認識できない属性があります。[" + xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name + "]");
                                }
                            }
                            // Octagon allows the eleven names read above: two widths, four pairs
                            // of chamfer widths and depth.
                            if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Name, "StbSecFoundation_RC_Octagon", true) == 0)
                            {
                                for (int m = 0; m < xn[i].ChildNodes[j].ChildNodes[l].Attributes.Count; m++)
                                {
                                    none = true;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "width_X", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "width_Y", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "width_chamfer1_X", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "width_chamfer1_Y", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "width_chamfer2_X", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "width_chamfer2_Y", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "width_chamfer3_X", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "width_chamfer3_Y", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "width_chamfer4_X", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "width_chamfer4_Y", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "depth", true) == 0) none = false;
                                    if (none) outputMessage(elmName + "に認識できない属性があります。[" + xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name + "]");
                                }
                            }
                            if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Name, "StbSecFoundation_RC_Continuous", true) == 0)
                            {
                                for (int m = 0; m < xn[i].ChildNodes[j].ChildNodes[l].Attributes.Count; m++)
                                {
                                    none = true;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "width", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "depth_base", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "depth_tip", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "type", true) == 0) none = false;
                                    if (none) outputMessage(elmName + "に認識できない属性があります。[" + xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name + "]");
                                }
                            }
                        }
                    }
                    // Bar-arrangement container: its own attributes must be the three cover
                    // depths, and each child must be one of the four bar layouts.
                    if (string.Compare(xn[i].ChildNodes[j].Name, "StbSecBarArrangementFoundation_RC", true) == 0)
                    {
                        for (int l = 0; l < xn[i].ChildNodes[j].Attributes.Count; l++)
                        {
                            none = true;
                            if (string.Compare(xn[i].ChildNodes[j].Attributes[l].Name, "depth_cover_top", true) == 0) none = false;
                            if (string.Compare(xn[i].ChildNodes[j].Attributes[l].Name, "depth_cover_bottom", true) == 0) none = false;
                            if (string.Compare(xn[i].ChildNodes[j].Attributes[l].Name, "depth_cover_side", true) == 0) none = false;
                            if (none) outputMessage(elmName + "に認識できない属性があります。[" + xn[i].ChildNodes[j].Attributes[l].Name + "]");
                        }
                        // Layout children follow the figure branch above: unknown names are
                        // reported, and known ones have their attributes checked one by one; pos
                        // values themselves are not validated here.
                        for (int l = 0; l < xn[i].ChildNodes[j].ChildNodes.Count; l++)
                        {
                            none = true;
                            if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Name, "StbSecBarFoundation_RC_Rect", true) == 0) none = false;
                            if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Name, "StbSecBarFoundation_RC_Triangle", true) == 0) none = false;
                            if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Name, "StbSecBarFoundation_RC_ThreeWay", true) == 0) none = false;
                            if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Name, "StbSecBarFoundation_RC_Continuous", true) == 0) none = false;
                            if (none) outputMessage(elmName + "に認識できない子要素があります。[" + xn[i].ChildNodes[j].ChildNodes[l].Name + "]");
                            // Rect, triangle and three-way layouts share the same four allowed
                            // attributes: pos, strength, D and N.
                            if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Name, "StbSecBarFoundation_RC_Rect", true) == 0)
                            {
                                for (int m = 0; m < xn[i].ChildNodes[j].ChildNodes[l].Attributes.Count; m++)
                                {
                                    none = true;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "pos", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "strength", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "D", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "N", true) == 0) none = false;
                                    if (none) outputMessage(elmName + "に認識できない属性があります。[" + xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name + "]");
                                }
                            }
                            if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Name, "StbSecBarFoundation_RC_Triangle", true) == 0)
                            {
                                for (int m = 0; m < xn[i].ChildNodes[j].ChildNodes[l].Attributes.Count; m++)
                                {
                                    none = true;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "pos", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "strength", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "D", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "N", true) == 0) none = false;
                                    if (none) outputMessage(elmName + "に認識できない属性があります。[" + xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name + "]");
                                }
                            }
                            if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Name, "StbSecBarFoundation_RC_ThreeWay", true) == 0)
                            {
                                for (int m = 0; m < xn[i].ChildNodes[j].ChildNodes[l].Attributes.Count; m++)
                                {
                                    none = true;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "pos", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "strength", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "D", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "N", true) == 0) none = false;
                                    if (none) outputMessage(elmName + "に認識できない属性があります。[" + xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name + "]");
                                }
                            }
                            // Continuous is the only layout whose allowed list also includes
                            // pitch.
                            if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Name, "StbSecBarFoundation_RC_Continuous", true) == 0)
                            {
                                for (int m = 0; m < xn[i].ChildNodes[j].ChildNodes[l].Attributes.Count; m++)
                                {
                                    none = true;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "pos", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "strength", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "D", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "N", true) == 0) none = false;
                                    if (string.Compare(xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name, "pitch", true) == 0) none = false;
                                    if (none) outputMessage(elmName + "に認識できない属性があります。[" + xn[i].ChildNodes[j].ChildNodes[l].Attributes[m].Name + "]");
                                }
                            }
                        }
                    }
                }
            }
            // The last loading step has already reported 100, so this repeats it once the check
            // pass has finished.
            progress(elmName + " 読み込み", 100);
        }
    }
}
