/*
 * Builds one StbSecPile_RC model object for each element that getElementsByTagName returns for
 * "StbSecPile_RC" and appends it to StbModel.StbSections.StbSecPiles_RC. It then walks the same
 * elements again and reports, through add_Unknown, each attribute or child whose name is not on
 * the lists it checks. Element names are matched exactly, and also after ToUpper when ReadUpLow is
 * false. Within each pile, the child holders are created in one pass over the children and filled
 * in a later pass, so the filling code can count on them existing. ProgressMessage is sent 0 at
 * the start and, when any piles exist, a percentage per pile and a closing 100.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Xml;
public partial class STBclass20
{
    /// <summary>
    /// Returns nothing and works only through side effects: it sets readTargetName, adds to
    /// StbModel, updates progress and calls add_Unknown.
    /// </summary>
    private void ReadStbSecPile_RC(XmlDocument xmlDoc)
    {
        // readTargetName is shared state that prefixes every progress and alert message raised
        // below, so it must be set before the first ProgressMessage or add_Unknown call.
        readTargetName = "RC杭断面(StbSecPile_RC)";
        // Progress starts at 0 even when the document has no pile sections; the closing 100 is
        // sent only inside the Count > 0 branch below.
        ProgressMessage(readTargetName + " 読み込み", 0);

        // The same node list is indexed by position twice: once to build model objects and once to
        // check names.
        XmlNodeList xmlStbSecPile_RC = getElementsByTagName(xmlDoc, "StbSecPile_RC");
        // With no matches nothing else runs: the section list is neither created nor changed, and
        // no final 100 is reported.
        if (xmlStbSecPile_RC.Count > 0)
        {
            // The list is created only while it is still null, so an existing list is kept and the
            // piles read here are appended after whatever it already holds.
            if (StbModel.StbSections.StbSecPiles_RC == null)
            {
                StbModel.StbSections.StbSecPiles_RC = new List<StbModelClass.StbSectionsClass.StbSecPile_RC>();
            }
            // One model object is built per matching element, in document order, so the new list
            // entries follow the order of the elements in the file.
            for (int i = 0; i < xmlStbSecPile_RC.Count; i++)
            {
                // This is the percent after finishing this element; the casts to double stop
                // integer division from making every step but the last 0. With 4 elements, i = 0
                // gives 1/4*100 = 25 and i = 3 gives 100. With 3 elements, i = 0 gives 33.33…,
                // which the int cast truncates to 33.
                ProgressMessage(readTargetName + " 読み込み", (int)((double)(i + 1) / (double)xmlStbSecPile_RC.Count * 100));
                // A fresh object per element; it is added to the model only after all of its
                // children have been read.
                StbModelClass.StbSectionsClass.StbSecPile_RC StbSecPile_RC = new StbModelClass.StbSectionsClass.StbSecPile_RC();
                // These four attributes are the same four that the validation pass accepts on the
                // pile element, so keep the two lists in step when adding one.
                StbSecPile_RC.id = getAttributeInt(xmlStbSecPile_RC[i], "id");
                StbSecPile_RC.guid = getAttributeString(xmlStbSecPile_RC[i], "guid");
                StbSecPile_RC.name = getAttributeString(xmlStbSecPile_RC[i], "name");
                StbSecPile_RC.strength_concrete = getAttributeString(xmlStbSecPile_RC[i], "strength_concrete");
                // The first pass over the pile's children only creates the figure and
                // bar-arrangement holders that the second pass fills. A repeated child creates a
                // new holder each time, so the holder made for the last occurrence is kept. The
                // second pass then writes every occurrence into it, with later ones overwriting
                // earlier ones.
                for (int l = 0; l < xmlStbSecPile_RC[i].ChildNodes.Count; l++)
                {
                    // The flags are reset for each child node. A node whose name matches no case,
                    // such as a comment node named "#comment", leaves both flags false and is
                    // ignored here.
                    bool cStbSecFigurePile_RC = false;
                    bool cStbSecBarArrangementPile_RC = false;
                    switch (xmlStbSecPile_RC[i].ChildNodes[l].Name)
                    {
                        case "StbSecFigurePile_RC":
                            cStbSecFigurePile_RC = true;
                            break;
                        case "StbSecBarArrangementPile_RC":
                            cStbSecBarArrangementPile_RC = true;
                            break;
                    }
                    // With ReadUpLow false, the name is also compared after ToUpper, which accepts
                    // any mix of letter case; with ReadUpLow true, only the exact spelling above
                    // is recognised. Neither switch can clear a flag the other one set.
                    if (!ReadUpLow)
                    {
                        switch (xmlStbSecPile_RC[i].ChildNodes[l].Name.ToUpper())
                        {
                            case "STBSECFIGUREPILE_RC":
                                cStbSecFigurePile_RC = true;
                                break;
                            case "STBSECBARARRANGEMENTPILE_RC":
                                cStbSecBarArrangementPile_RC = true;
                                break;
                        }
                    }

                    // Allocation is kept apart from filling so that, in the second pass,
                    // StbSecFigurePile_RC and StbSecBarArrangementPile_RC are already non-null
                    // whenever their flag is set.
                    if (cStbSecFigurePile_RC) { StbSecPile_RC.StbSecFigurePile_RC = new STBclass20.StbModelClass.StbSectionsClass.StbSecPile_RC.StbSecFigurePile_RCClass(); }
                    if (cStbSecBarArrangementPile_RC) { StbSecPile_RC.StbSecBarArrangementPile_RC = new STBclass20.StbModelClass.StbSectionsClass.StbSecPile_RC.StbSecBarArrangementPile_RCClass(); }
                }
                // In the second pass, the same name tests pick each child again, and the code now
                // copies its attributes and nested elements into the holder created above.
                for (int l = 0; l < xmlStbSecPile_RC[i].ChildNodes.Count; l++)
                {
                    // Both are reset for each child. csubnode is the child element itself, whose
                    // own attributes are read first, and subnodelist holds its nested elements.
                    XmlNode csubnode = null;
                    XmlNodeList subnodelist = null;
                    bool cStbSecFigurePile_RC = false;
                    bool cStbSecBarArrangementPile_RC = false;
                    // This matching must stay identical to the first pass; if the two accept
                    // different names, a holder could be filled before it was ever created, or
                    // created and then left empty.
                    switch (xmlStbSecPile_RC[i].ChildNodes[l].Name)
                    {
                        case "StbSecFigurePile_RC":
                            cStbSecFigurePile_RC = true;
                            break;
                        case "StbSecBarArrangementPile_RC":
                            cStbSecBarArrangementPile_RC = true;
                            break;
                    }
                    if (!ReadUpLow)
                    {
                        switch (xmlStbSecPile_RC[i].ChildNodes[l].Name.ToUpper())
                        {
                            case "STBSECFIGUREPILE_RC":
                                cStbSecFigurePile_RC = true;
                                break;
                            case "STBSECBARARRANGEMENTPILE_RC":
                                cStbSecBarArrangementPile_RC = true;
                                break;
                        }
                    }

                    // Only one branch can run per child. The figure child's own attributes
                    // describe the pipe, and its nested elements carry the pile shape.
                    if (cStbSecFigurePile_RC)
                    {
                        // subnodelist here is the set of shape elements under the figure element.
                        subnodelist = xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes;
                        csubnode = xmlStbSecPile_RC[i].ChildNodes[l];
                        // Pipe length and thickness are parsed as doubles, while strength_pipe
                        // stays a string.
                        StbSecPile_RC.StbSecFigurePile_RC.length_pipe = getAttributeDouble(csubnode, "length_pipe");
                        StbSecPile_RC.StbSecFigurePile_RC.t_pipe = getAttributeDouble(csubnode, "t_pipe");
                        StbSecPile_RC.StbSecFigurePile_RC.strength_pipe = getAttributeString(csubnode, "strength_pipe");
                        // Unlike at the pile level, each shape element is created and filled in
                        // the same iteration. A repeated shape therefore replaces the earlier
                        // object, while different shapes under one figure element are all kept,
                        // each in its own field.
                        for (int s = 0; s < subnodelist.Count; s++)
                        {
                            bool cStbSecPile_RC_Straight = false;
                            bool cStbSecPile_RC_ExtendedFoot = false;
                            bool cStbSecPile_RC_ExtendedTop = false;
                            bool cStbSecPile_RC_ExtendedTopFoot = false;
                            switch (subnodelist[s].Name)
                            {
                                case "StbSecPile_RC_Straight":
                                    cStbSecPile_RC_Straight = true;
                                    break;
                                case "StbSecPile_RC_ExtendedFoot":
                                    cStbSecPile_RC_ExtendedFoot = true;
                                    break;
                                case "StbSecPile_RC_ExtendedTop":
                                    cStbSecPile_RC_ExtendedTop = true;
                                    break;
                                case "StbSecPile_RC_ExtendedTopFoot":
                                    cStbSecPile_RC_ExtendedTopFoot = true;
                                    break;
                            }
                            // The case rule is the same as at the pile level: upper-cased names
                            // are also accepted only when ReadUpLow is false.
                            if (!ReadUpLow)
                            {
                                switch (subnodelist[s].Name.ToUpper())
                                {
                                    case "STBSECPILE_RC_STRAIGHT":
                                        cStbSecPile_RC_Straight = true;
                                        break;
                                    case "STBSECPILE_RC_EXTENDEDFOOT":
                                        cStbSecPile_RC_ExtendedFoot = true;
                                        break;
                                    case "STBSECPILE_RC_EXTENDEDTOP":
                                        cStbSecPile_RC_ExtendedTop = true;
                                        break;
                                    case "STBSECPILE_RC_EXTENDEDTOPFOOT":
                                        cStbSecPile_RC_ExtendedTopFoot = true;
                                        break;
                                }
                            }

                            // Creating the object here, just before the branch below fills it,
                            // drops any values left over from an earlier element of the same
                            // shape.
                            if (cStbSecPile_RC_Straight) { StbSecPile_RC.StbSecFigurePile_RC.StbSecPile_RC_Straight = new STBclass20.StbModelClass.StbSectionsClass.StbSecPile_RC.StbSecFigurePile_RCClass.StbSecPile_RC_StraightClass(); }
                            if (cStbSecPile_RC_ExtendedFoot) { StbSecPile_RC.StbSecFigurePile_RC.StbSecPile_RC_ExtendedFoot = new STBclass20.StbModelClass.StbSectionsClass.StbSecPile_RC.StbSecFigurePile_RCClass.StbSecPile_RC_ExtendedFootClass(); }
                            if (cStbSecPile_RC_ExtendedTop) { StbSecPile_RC.StbSecFigurePile_RC.StbSecPile_RC_ExtendedTop = new STBclass20.StbModelClass.StbSectionsClass.StbSecPile_RC.StbSecFigurePile_RCClass.StbSecPile_RC_ExtendedTopClass(); }
                            if (cStbSecPile_RC_ExtendedTopFoot) { StbSecPile_RC.StbSecFigurePile_RC.StbSecPile_RC_ExtendedTopFoot = new STBclass20.StbModelClass.StbSectionsClass.StbSecPile_RC.StbSecFigurePile_RCClass.StbSecPile_RC_ExtendedTopFootClass(); }

                            // Only the branch for this node's shape runs. Straight reads a single
                            // double D; the other shapes read the attribute sets listed for them,
                            // all as doubles, and the validation pass accepts exactly those same
                            // sets.
                            if (cStbSecPile_RC_Straight)
                            {
                                StbSecPile_RC.StbSecFigurePile_RC.StbSecPile_RC_Straight.D = getAttributeDouble(subnodelist[s], "D");
                            }
                            else if (cStbSecPile_RC_ExtendedFoot)
                            {
                                // ExtendedFoot reads four values. ExtendedTop below has no length
                                // attribute and reads three, and ExtendedTopFoot reads all six
                                // names from both sets.
                                StbSecPile_RC.StbSecFigurePile_RC.StbSecPile_RC_ExtendedFoot.D_axial = getAttributeDouble(subnodelist[s], "D_axial");
                                StbSecPile_RC.StbSecFigurePile_RC.StbSecPile_RC_ExtendedFoot.D_extended_foot = getAttributeDouble(subnodelist[s], "D_extended_foot");
                                StbSecPile_RC.StbSecFigurePile_RC.StbSecPile_RC_ExtendedFoot.length_extended_foot = getAttributeDouble(subnodelist[s], "length_extended_foot");
                                StbSecPile_RC.StbSecFigurePile_RC.StbSecPile_RC_ExtendedFoot.angle_extended_foot_taper = getAttributeDouble(subnodelist[s], "angle_extended_foot_taper");

                            }
                            else if (cStbSecPile_RC_ExtendedTop)
                            {
                                StbSecPile_RC.StbSecFigurePile_RC.StbSecPile_RC_ExtendedTop.D_extended_top = getAttributeDouble(subnodelist[s], "D_extended_top");
                                StbSecPile_RC.StbSecFigurePile_RC.StbSecPile_RC_ExtendedTop.D_axial = getAttributeDouble(subnodelist[s], "D_axial");
                                StbSecPile_RC.StbSecFigurePile_RC.StbSecPile_RC_ExtendedTop.angle_extended_top_taper = getAttributeDouble(subnodelist[s], "angle_extended_top_taper");
                            }
                            else if (cStbSecPile_RC_ExtendedTopFoot)
                            {
                                // D_axial is shared by all three extended shapes; in
                                // ExtendedTopFoot both the top and foot diameters and both taper
                                // angles are read.
                                StbSecPile_RC.StbSecFigurePile_RC.StbSecPile_RC_ExtendedTopFoot.D_extended_top = getAttributeDouble(subnodelist[s], "D_extended_top");
                                StbSecPile_RC.StbSecFigurePile_RC.StbSecPile_RC_ExtendedTopFoot.D_axial = getAttributeDouble(subnodelist[s], "D_axial");
                                StbSecPile_RC.StbSecFigurePile_RC.StbSecPile_RC_ExtendedTopFoot.D_extended_foot = getAttributeDouble(subnodelist[s], "D_extended_foot");
                                StbSecPile_RC.StbSecFigurePile_RC.StbSecPile_RC_ExtendedTopFoot.angle_extended_top_taper = getAttributeDouble(subnodelist[s], "angle_extended_top_taper");
                                StbSecPile_RC.StbSecFigurePile_RC.StbSecPile_RC_ExtendedTopFoot.length_extended_foot = getAttributeDouble(subnodelist[s], "length_extended_foot");
                                StbSecPile_RC.StbSecFigurePile_RC.StbSecPile_RC_ExtendedTopFoot.angle_extended_foot_taper = getAttributeDouble(subnodelist[s], "angle_extended_foot_taper");
                            }
                        }
                    }
                    else if (cStbSecBarArrangementPile_RC)
                    {
                        // The bar-arrangement element keeps its two cover depths as doubles and
                        // isSpiral as a boolean; getNodeAttributeBoolean is the only helper here
                        // called with an extra argument, false.
                        csubnode = xmlStbSecPile_RC[i].ChildNodes[l];
                        StbSecPile_RC.StbSecBarArrangementPile_RC.depth_cover = getAttributeDouble(csubnode, "depth_cover");
                        StbSecPile_RC.StbSecBarArrangementPile_RC.depth_cover_top = getAttributeDouble(csubnode, "depth_cover_top");
                        StbSecPile_RC.StbSecBarArrangementPile_RC.isSpiral = getNodeAttributeBoolean(csubnode, "isSpiral", false);
                        // This list, the same child's nested elements, is walked twice below:
                        // first to allocate and then to fill.
                        subnodelist = xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes;
                        // In the allocation pass, Same gets one object, TopBottom gets a two-slot
                        // array and TopCenterBottom a three-slot array. If a group name repeats,
                        // the array is reallocated each time, and the fill pass writes all
                        // occurrences into the last one.
                        for (int s = 0; s < subnodelist.Count; s++)
                        {
                            bool cStbSecBarPile_RC_Same = false;
                            bool cStbSecBarPile_RC_TopBottom = false;
                            bool cStbSecBarPile_RC_TopCenterBottom = false;
                            // This matching mirrors the fill loop below, and both must accept the
                            // same names, or a group would be filled while its object or array is
                            // still null.
                            switch (subnodelist[s].Name)
                            {
                                case "StbSecBarPile_RC_Same":
                                    cStbSecBarPile_RC_Same = true;
                                    break;
                                case "StbSecBarPile_RC_TopBottom":
                                    cStbSecBarPile_RC_TopBottom = true;
                                    break;
                                case "StbSecBarPile_RC_TopCenterBottom":
                                    cStbSecBarPile_RC_TopCenterBottom = true;
                                    break;
                            }
                            if (!ReadUpLow)
                            {
                                switch (subnodelist[s].Name.ToUpper())
                                {
                                    case "STBSECBARPILE_RC_SAME":
                                        cStbSecBarPile_RC_Same = true;
                                        break;
                                    case "STBSECBARPILE_RC_TOPBOTTOM":
                                        cStbSecBarPile_RC_TopBottom = true;
                                        break;
                                    case "STBSECBARPILE_RC_TOPCENTERBOTTOM":
                                        cStbSecBarPile_RC_TopCenterBottom = true;
                                        break;
                                }
                            }

                            if (cStbSecBarPile_RC_Same) { StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same = new STBclass20.StbModelClass.StbSectionsClass.StbSecPile_RC.StbSecBarArrangementPile_RCClass.StbSecBarPile_RC_SameClass(); }
                            // The array slots start as null, and the fill pass creates an object
                            // only for each slot that some pos selects. If only a TOP element is
                            // present, slot 0 stays null.
                            if (cStbSecBarPile_RC_TopBottom) { StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom = new STBclass20.StbModelClass.StbSectionsClass.StbSecPile_RC.StbSecBarArrangementPile_RCClass.StbSecBarPile_RC_TopBottomClass[2]; }
                            if (cStbSecBarPile_RC_TopCenterBottom) { StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom = new STBclass20.StbModelClass.StbSectionsClass.StbSecPile_RC.StbSecBarArrangementPile_RCClass.StbSecBarPile_RC_TopCenterBottomClass[3]; }
                        }
                        // In the fill pass, each group is identified again by name; for TopBottom
                        // and TopCenterBottom, the pos attribute then picks the array slot.
                        for (int s = 0; s < subnodelist.Count; s++)
                        {
                            bool cStbSecBarPile_RC_Same = false;
                            bool cStbSecBarPile_RC_TopBottom = false;
                            bool cStbSecBarPile_RC_TopCenterBottom = false;
                            // cpost holds this node's pos value. It is reset for each node and is
                            // not used for Same, which has no position.
                            string cpost = "";
                            switch (subnodelist[s].Name)
                            {
                                case "StbSecBarPile_RC_Same":
                                    cStbSecBarPile_RC_Same = true;
                                    break;
                                case "StbSecBarPile_RC_TopBottom":
                                    cStbSecBarPile_RC_TopBottom = true;
                                    break;
                                case "StbSecBarPile_RC_TopCenterBottom":
                                    cStbSecBarPile_RC_TopCenterBottom = true;
                                    break;
                            }
                            if (!ReadUpLow)
                            {
                                switch (subnodelist[s].Name.ToUpper())
                                {
                                    case "STBSECBARPILE_RC_SAME":
                                        cStbSecBarPile_RC_Same = true;
                                        break;
                                    case "STBSECBARPILE_RC_TOPBOTTOM":
                                        cStbSecBarPile_RC_TopBottom = true;
                                        break;
                                    case "STBSECBARPILE_RC_TOPCENTERBOTTOM":
                                        cStbSecBarPile_RC_TopCenterBottom = true;
                                        break;
                                }
                            }

                            // Same holds one value set, with no position: the first circumference,
                            // second circumference and core main bars each as strength, D and N,
                            // and the band bars as strength, D and pitch_band.
                            if (cStbSecBarPile_RC_Same)
                            {
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same.strength_main_circumference_1st = getAttributeString(subnodelist[s], "strength_main_circumference_1st");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same.D_main_circumference_1st = getAttributeString(subnodelist[s], "D_main_circumference_1st");
                                // Each N is read through getAttributeInt, while the matching D is
                                // kept as a string, unlike the double diameters of the figure
                                // shapes.
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same.N_main_circumference_1st = getAttributeInt(subnodelist[s], "N_main_circumference_1st");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same.strength_main_circumference_2nd = getAttributeString(subnodelist[s], "strength_main_circumference_2nd");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same.D_main_circumference_2nd = getAttributeString(subnodelist[s], "D_main_circumference_2nd");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same.N_main_circumference_2nd = getAttributeInt(subnodelist[s], "N_main_circumference_2nd");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same.strength_main_core = getAttributeString(subnodelist[s], "strength_main_core");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same.D_main_core = getAttributeString(subnodelist[s], "D_main_core");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same.N_main_core = getAttributeInt(subnodelist[s], "N_main_core");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same.strength_band = getAttributeString(subnodelist[s], "strength_band");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same.D_band = getAttributeString(subnodelist[s], "D_band");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same.pitch_band = getAttributeDouble(subnodelist[s], "pitch_band");
                            }
                            else if (cStbSecBarPile_RC_TopBottom)
                            {
                                // pos selects the slot. TopBottom defaults to slot 1 and moves to
                                // slot 0 only for BASE or BOTTOM: pos="BOTTOM" gives 0, pos="TOP"
                                // gives 1, and any other text also gives 1.
                                cpost = getAttributeString(subnodelist[s], "pos");
                                int cindex = 1;
                                if (cpost == "BASE") { cindex = 0; }
                                if (cpost == "BOTTOM") { cindex = 0; }
                                // With ReadUpLow false, the comparison is repeated on the
                                // upper-cased value, so "bottom" or "Base" also map to slot 0;
                                // otherwise only the exact upper-case spellings do.
                                if (!ReadUpLow)
                                {
                                    if (cpost.ToUpper() == "BASE") { cindex = 0; }
                                    if (cpost.ToUpper() == "BOTTOM") { cindex = 0; }
                                }
                                // The slot gets a new object each time, so two elements with the
                                // same pos leave only the later one's values.
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[cindex] = new STBclass20.StbModelClass.StbSectionsClass.StbSecPile_RC.StbSecBarArrangementPile_RCClass.StbSecBarPile_RC_TopBottomClass();
                                // pos is stored as written in the file, not upper-cased, even when
                                // it was matched without regard to case.
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[cindex].pos = cpost;
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[cindex].strength_main_circumference_1st = getAttributeString(subnodelist[s], "strength_main_circumference_1st");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[cindex].D_main_circumference_1st = getAttributeString(subnodelist[s], "D_main_circumference_1st");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[cindex].N_main_circumference_1st = getAttributeInt(subnodelist[s], "N_main_circumference_1st");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[cindex].strength_main_circumference_2nd = getAttributeString(subnodelist[s], "strength_main_circumference_2nd");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[cindex].D_main_circumference_2nd = getAttributeString(subnodelist[s], "D_main_circumference_2nd");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[cindex].N_main_circumference_2nd = getAttributeInt(subnodelist[s], "N_main_circumference_2nd");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[cindex].strength_main_core = getAttributeString(subnodelist[s], "strength_main_core");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[cindex].D_main_core = getAttributeString(subnodelist[s], "D_main_core");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[cindex].N_main_core = getAttributeInt(subnodelist[s], "N_main_core");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[cindex].strength_band = getAttributeString(subnodelist[s], "strength_band");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[cindex].D_band = getAttributeString(subnodelist[s], "D_band");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[cindex].pitch_band = getAttributeDouble(subnodelist[s], "pitch_band");
                                // TopBottom and TopCenterBottom carry bar_length and
                                // length_lap_bar in addition to the fields they share with Same.
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[cindex].bar_length = getAttributeDouble(subnodelist[s], "bar_length");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[cindex].length_lap_bar = getAttributeDouble(subnodelist[s], "length_lap_bar");
                            }
                            else if (cStbSecBarPile_RC_TopCenterBottom)
                            {
                                cpost = getAttributeString(subnodelist[s], "pos");
                                // TopCenterBottom defaults to slot 2: BASE or BOTTOM give 0,
                                // CENTER gives 1, and TOP or any other value gives 2. Three
                                // elements with pos TOP, BOTTOM and CENTER, in that file order,
                                // land in slots 2, 0 and 1.
                                int cindex = 2;
                                if (cpost == "BASE") { cindex = 0; }
                                if (cpost == "BOTTOM") { cindex = 0; }
                                if (cpost == "CENTER") { cindex = 1; }

                                // The case handling matches TopBottom: lower- or mixed-case BASE,
                                // BOTTOM and CENTER are accepted only when ReadUpLow is false.
                                if (!ReadUpLow)
                                {
                                    if (cpost.ToUpper() == "BASE") { cindex = 0; }
                                    if (cpost.ToUpper() == "BOTTOM") { cindex = 0; }
                                    if (cpost.ToUpper() == "CENTER") { cindex = 1; }
                                }
                                // As with TopBottom, the slot object is recreated for each
                                // element, so the last element mapped to a given slot wins.
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[cindex] = new STBclass20.StbModelClass.StbSectionsClass.StbSecPile_RC.StbSecBarArrangementPile_RCClass.StbSecBarPile_RC_TopCenterBottomClass();
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[cindex].pos = cpost;
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[cindex].strength_main_circumference_1st = getAttributeString(subnodelist[s], "strength_main_circumference_1st");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[cindex].D_main_circumference_1st = getAttributeString(subnodelist[s], "D_main_circumference_1st");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[cindex].N_main_circumference_1st = getAttributeInt(subnodelist[s], "N_main_circumference_1st");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[cindex].strength_main_circumference_2nd = getAttributeString(subnodelist[s], "strength_main_circumference_2nd");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[cindex].D_main_circumference_2nd = getAttributeString(subnodelist[s], "D_main_circumference_2nd");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[cindex].N_main_circumference_2nd = getAttributeInt(subnodelist[s], "N_main_circumference_2nd");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[cindex].strength_main_core = getAttributeString(subnodelist[s], "strength_main_core");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[cindex].D_main_core = getAttributeString(subnodelist[s], "D_main_core");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[cindex].N_main_core = getAttributeInt(subnodelist[s], "N_main_core");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[cindex].strength_band = getAttributeString(subnodelist[s], "strength_band");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[cindex].D_band = getAttributeString(subnodelist[s], "D_band");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[cindex].pitch_band = getAttributeDouble(subnodelist[s], "pitch_band");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[cindex].bar_length = getAttributeDouble(subnodelist[s], "bar_length");
                                StbSecPile_RC.StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[cindex].length_lap_bar = getAttributeDouble(subnodelist[s], "length_lap_bar");
                            }
                        }
                    }
                }

                // The pile is appended only after all its children are processed. A pile element
                // with no recognised children is still added, and its holder fields are not
                // assigned here.
                StbModel.StbSections.StbSecPiles_RC.Add(StbSecPile_RC);

            }
            // The validation pass runs over the same elements only after every pile has been
            // added. It leaves the model unchanged and only reports names missing from the
            // accepted lists, each message prefixed with readTargetName.
            for (int i = 0; i < xmlStbSecPile_RC.Count; i++)
            {
                // string.Compare with ignoreCase true makes these checks case-insensitive,
                // whatever ReadUpLow says. Each name starts flagged and any match clears the flag,
                // so each unrecognised attribute raises one report.
                for (int l = 0; l < xmlStbSecPile_RC[i].Attributes.Count; l++)
                {
                    bool cAlert = true;
                    if (string.Compare(xmlStbSecPile_RC[i].Attributes[l].Name, "id", true) == 0) { cAlert = false; }
                    if (string.Compare(xmlStbSecPile_RC[i].Attributes[l].Name, "guid", true) == 0) { cAlert = false; }
                    if (string.Compare(xmlStbSecPile_RC[i].Attributes[l].Name, "name", true) == 0) { cAlert = false; }
                    if (string.Compare(xmlStbSecPile_RC[i].Attributes[l].Name, "strength_concrete", true) == 0) { cAlert = false; }
                    // The message says the target has an unrecognised attribute and puts the
                    // attribute's name in square brackets; the child-element messages use their
                    // own wording.
                    if (cAlert) { add_Unknown(readTargetName + "に認識できない属性があります。[" + xmlStbSecPile_RC[i].Attributes[l].Name + "]"); }
                }
                // At this level, child nodes are checked by name only. A non-element child such as
                // a comment has a name like "#comment" and is therefore reported as an unknown
                // child.
                for (int l = 0; l < xmlStbSecPile_RC[i].ChildNodes.Count; l++)
                {
                    bool cAlert = true;
                    // The children accepted here are the same two names the reading code handles.
                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].Name, "StbSecFigurePile_RC", true) == 0) { cAlert = false; }
                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].Name, "StbSecBarArrangementPile_RC", true) == 0) { cAlert = false; }
                    if (cAlert) { add_Unknown(readTargetName + "に認識できない子要素があります。[" + xmlStbSecPile_RC[i].ChildNodes[l].Name + "]"); }
                    // Only the two known children are descended into; an unknown child's own
                    // attributes and nested nodes are not checked.
                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].Name, "StbSecFigurePile_RC", true) == 0)
                    {
                        // The figure attributes accepted here are the three read from the figure
                        // element above.
                        for (int p = 0; p < xmlStbSecPile_RC[i].ChildNodes[l].Attributes.Count; p++)
                        {
                            cAlert = true;
                            if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].Attributes[p].Name, "length_pipe", true) == 0) { cAlert = false; }
                            if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].Attributes[p].Name, "t_pipe", true) == 0) { cAlert = false; }
                            if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].Attributes[p].Name, "strength_pipe", true) == 0) { cAlert = false; }
                            if (cAlert) { add_Unknown(readTargetName + "に認識できない属性があります。[" + xmlStbSecPile_RC[i].ChildNodes[l].Attributes[p].Name + "]"); }
                        }
                        // Each nested shape is checked by name first and then against its own
                        // attribute list; an unknown shape name is reported once, and its
                        // attributes are skipped.
                        for (int s = 0; s < xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes.Count; s++)
                        {
                            cAlert = true;
                            if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Name, "StbSecPile_RC_Straight", true) == 0) { cAlert = false; }
                            if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Name, "StbSecPile_RC_ExtendedFoot", true) == 0) { cAlert = false; }
                            if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Name, "StbSecPile_RC_ExtendedTop", true) == 0) { cAlert = false; }
                            if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Name, "StbSecPile_RC_ExtendedTopFoot", true) == 0) { cAlert = false; }
                            if (cAlert) { add_Unknown(readTargetName + "に認識できない子要素があります。[" + xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Name + "]"); }

                            // Straight accepts only D.
                            if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Name, "StbSecPile_RC_Straight", true) == 0)
                            {
                                for (int m = 0; m < xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes.Count; m++)
                                {
                                    cAlert = true;
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "D", true) == 0) { cAlert = false; }
                                    if (cAlert) { add_Unknown(readTargetName + "に認識できない属性があります。[" + xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name + "]"); }
                                }
                            }
                            if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Name, "StbSecPile_RC_ExtendedFoot", true) == 0)
                            {
                                for (int m = 0; m < xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes.Count; m++)
                                {
                                    cAlert = true;
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "D_axial", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "D_extended_foot", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "length_extended_foot", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "angle_extended_foot_taper", true) == 0) { cAlert = false; }
                                    if (cAlert) { add_Unknown(readTargetName + "に認識できない属性があります。[" + xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name + "]"); }
                                }
                            }
                            if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Name, "StbSecPile_RC_ExtendedTop", true) == 0)
                            {
                                for (int m = 0; m < xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes.Count; m++)
                                {
                                    cAlert = true;
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "D_extended_top", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "D_axial", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "angle_extended_top_taper", true) == 0) { cAlert = false; }
                                    if (cAlert) { add_Unknown(readTargetName + "に認識できない属性があります。[" + xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name + "]"); }
                                }
                            }
                            // ExtendedTopFoot accepts the six names that the ExtendedFoot and
                            // ExtendedTop lists cover together, matching the six values read for
                            // it.
                            if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Name, "StbSecPile_RC_ExtendedTopFoot", true) == 0)
                            {
                                for (int m = 0; m < xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes.Count; m++)
                                {
                                    cAlert = true;
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "D_extended_top", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "D_axial", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "D_extended_foot", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "length_extended_foot", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "angle_extended_top_taper", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "angle_extended_foot_taper", true) == 0) { cAlert = false; }
                                    if (cAlert) { add_Unknown(readTargetName + "に認識できない属性があります。[" + xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name + "]"); }
                                }
                            }
                        }
                    }
                    // These checks mirror the reading code: first the element's attributes, then
                    // the three group names and each group's attribute list.
                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].Name, "StbSecBarArrangementPile_RC", true) == 0)
                    {
                        // These are the attributes on the bar-arrangement element itself: the two
                        // cover depths and isSpiral.
                        for (int s = 0; s < xmlStbSecPile_RC[i].ChildNodes[l].Attributes.Count; s++)
                        {
                            cAlert = true;
                            if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].Attributes[s].Name, "depth_cover", true) == 0) { cAlert = false; }
                            if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].Attributes[s].Name, "depth_cover_top", true) == 0) { cAlert = false; }
                            if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].Attributes[s].Name, "isSpiral", true) == 0) { cAlert = false; }
                            if (cAlert) { add_Unknown(readTargetName + "に認識できない属性があります。[" + xmlStbSecPile_RC[i].ChildNodes[l].Attributes[s].Name + "]"); }
                        }
                        for (int s = 0; s < xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes.Count; s++)
                        {
                            cAlert = true;
                            if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Name, "StbSecBarPile_RC_Same", true) == 0) { cAlert = false; }
                            if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Name, "StbSecBarPile_RC_TopBottom", true) == 0) { cAlert = false; }
                            if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Name, "StbSecBarPile_RC_TopCenterBottom", true) == 0) { cAlert = false; }
                            if (cAlert) { add_Unknown(readTargetName + "に認識できない子要素があります。[" + xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Name + "]"); }

                            // Same does not accept pos, bar_length or length_lap_bar, so those
                            // attributes on a Same element are reported, matching the fact that
                            // they are not read for it.
                            if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Name, "StbSecBarPile_RC_Same", true) == 0)
                            {
                                for (int m = 0; m < xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes.Count; m++)
                                {
                                    cAlert = true;
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "strength_main_circumference_1st", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "D_main_circumference_1st", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "N_main_circumference_1st", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "strength_main_circumference_2nd", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "D_main_circumference_2nd", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "N_main_circumference_2nd", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "strength_main_core", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "D_main_core", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "N_main_core", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "strength_band", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "D_band", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "pitch_band", true) == 0) { cAlert = false; }
                                    if (cAlert) { add_Unknown(readTargetName + "に認識できない属性があります。[" + xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name + "]"); }
                                }
                            }

                            // TopBottom accepts fifteen names: pos, the twelve shared with Same,
                            // and bar_length and length_lap_bar.
                            if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Name, "StbSecBarPile_RC_TopBottom", true) == 0)
                            {
                                for (int m = 0; m < xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes.Count; m++)
                                {
                                    cAlert = true;
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "pos", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "strength_main_circumference_1st", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "D_main_circumference_1st", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "N_main_circumference_1st", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "strength_main_circumference_2nd", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "D_main_circumference_2nd", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "N_main_circumference_2nd", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "strength_main_core", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "D_main_core", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "N_main_core", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "strength_band", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "D_band", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "pitch_band", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "bar_length", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "length_lap_bar", true) == 0) { cAlert = false; }
                                    if (cAlert) { add_Unknown(readTargetName + "に認識できない属性があります。[" + xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name + "]"); }
                                }
                            }
                            // TopCenterBottom accepts the same list as TopBottom. A change to a
                            // group's attributes in the reader needs the matching change here, or
                            // files that use the new attribute will raise unknown-attribute
                            // reports.
                            if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Name, "StbSecBarPile_RC_TopCenterBottom", true) == 0)
                            {
                                for (int m = 0; m < xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes.Count; m++)
                                {
                                    cAlert = true;
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "pos", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "strength_main_circumference_1st", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "D_main_circumference_1st", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "N_main_circumference_1st", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "strength_main_circumference_2nd", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "D_main_circumference_2nd", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "N_main_circumference_2nd", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "strength_main_core", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "D_main_core", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "N_main_core", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "strength_band", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "D_band", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "pitch_band", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "bar_length", true) == 0) { cAlert = false; }
                                    if (string.Compare(xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name, "length_lap_bar", true) == 0) { cAlert = false; }
                                    if (cAlert) { add_Unknown(readTargetName + "に認識できない属性があります。[" + xmlStbSecPile_RC[i].ChildNodes[l].ChildNodes[s].Attributes[m].Name + "]"); }
                                }
                            }
                        }
                    }
                }
            }
            // This 100 is sent after validation, although the last pile in the read loop has
            // already reported 100.
            ProgressMessage(readTargetName + " 読み込み", 100);
        }
    }
}
