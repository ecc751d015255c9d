/*
 * Reads every StbSecColumn_SRC element of an XmlDocument into section objects and appends them to
 * StbModel.StbSections.StbSecColumns_SRC, moving a progress gauge through pGauge as it goes. For
 * each element, the six section attributes are read first. The element's children are then walked
 * twice: once to create a container object for each recognised child kind, and once to fill those
 * containers from the child's attributes and nested elements. The child kinds are outline, bar
 * arrangement, steel figure, product base and conventional base. Element names are matched
 * exactly, and also in upper case when ReadUpLow is false. After all sections are stored, a second
 * walk over the same nodes passes every unrecognised attribute or child name to add_Unknown.
 * Progress moves once per section, not per child, so a section with many nested elements advances
 * the gauge no further than a bare one.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Linq;
using System.Xml;

public partial class STBclass20
{
    //******************************************************************
    //SRC断面柱要素等の読み込みの親メソッド
    //******************************************************************
    private void ReadStbSecColumn_SRC(XmlDocument xmlDoc)
    {
        // elmName is the section label reused by every progress report and warning below, so the
        // messages name this element type.
        elmName = "SRC柱断面(StbSecColumn_SRC)";
        // The gauge is set to 0 before the document is searched. It is therefore reset even when
        // the search finds nothing and no later progress is reported for this element type.
        pGauge(elmName + " 読み込み", 0);

        // When the file has no StbSecColumn_SRC elements, nothing below runs: the list is not
        // created and no final 100 progress is reported.
        XmlNodeList secCol_SRC_Nodes = getElementsByTagName(xmlDoc, "StbSecColumn_SRC");
        if (secCol_SRC_Nodes.Count > 0)
        {
            // The list is created only when absent, so entries already in it are kept and the
            // sections read here are appended after them.
            if (StbModel.StbSections.StbSecColumns_SRC == null)
            {
                // The list is created only inside the non-empty branch. A model whose list starts
                // as null, read from a file with no SRC column sections, keeps a null list. Code
                // that reads StbSecColumns_SRC afterwards has to allow for null as well as for an
                // empty or partly filled list.
                StbModel.StbSections.StbSecColumns_SRC = new List<StbModelClass.StbSectionsClass.StbSecColumn_SRC>();
            }

            // Sections are processed and appended in the order of the node list. After any entries
            // already in the list, the position of each new section therefore follows that order.
            // The outer index iNode is shared by the progress calculation and every node lookup in
            // the body.
            for (int iNode = 0; iNode < secCol_SRC_Nodes.Count; iNode++)
            {
                // Progress counts the node just started, so the last node reports 100. With 3
                // nodes, (1/3)*100 = 33.3 is cut to 33, then 66, then 100.
                pGauge(elmName + " 読み込み", (int)(((double)(iNode + 1) / (double)secCol_SRC_Nodes.Count) * 100.0));

                // Each element gets its own object. Its sub-objects are assigned below only for
                // child kinds found in this element. A section with no steel figure child, for
                // example, keeps whatever value the class gives that field on construction, and
                // later readers have to expect that.
                STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC crntNode = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC();
                // The six section attributes are read before any child is examined. They are the
                // same six names the validation pass accepts on this element. Adding a section
                // attribute therefore means changing this read and that accepted list together, or
                // the new attribute is stored but still reported as unknown.
                crntNode.id = getNodeAttributeInt(secCol_SRC_Nodes[iNode], "id");
                crntNode.guid = getNodeAttributeString(secCol_SRC_Nodes[iNode], "guid");
                crntNode.name = getNodeAttributeString(secCol_SRC_Nodes[iNode], "name");
                crntNode.floor = getNodeAttributeString(secCol_SRC_Nodes[iNode], "floor");
                crntNode.kind_column = getNodeAttributeString(secCol_SRC_Nodes[iNode], "kind_column");
                crntNode.strength_concrete = getNodeAttributeString(secCol_SRC_Nodes[iNode], "strength_concrete");

                // The first pass over the children only creates the empty container objects. The
                // second pass assigns into them, so those objects already exist whichever order
                // the children come in.
                for (int z = 0; z < secCol_SRC_Nodes[iNode].ChildNodes.Count; z++)
                {
                    // The five flags are declared inside the loop body, so they start false for
                    // every child. A match on one child can never carry over and create a
                    // container for the next child, which may have a different name or no
                    // recognised name at all.
                    bool flg_1 = false; ;
                    bool flg_2 = false; ;
                    bool flg_3 = false; ;
                    bool flg_4 = false; ;
                    bool flg_5 = false;

                    // XmlNode.Name is the qualified name, including any namespace prefix. An
                    // element written with a prefix therefore matches none of these cases, in this
                    // switch or in the upper-case one below. In that case the child is skipped and
                    // its container is not created.
                    switch (secCol_SRC_Nodes[iNode].ChildNodes[z].Name)
                    {
                        case "StbSecFigureColumn_SRC":
                            flg_1 = true; break;
                        case "StbSecBarArrangementColumn_SRC":
                            flg_2 = true; break;
                        case "StbSecSteelFigureColumn_SRC":
                            flg_3 = true; break;
                        case "StbSecBaseProduct_SRC":
                            flg_4 = true; break;
                        case "StbSecBaseConventional_SRC":
                            flg_5 = true; break;
                        // ChildNodes also holds text, comment and processing-instruction nodes.
                        // Their names, such as #comment or #text, match no case here, so those
                        // nodes fall to default and create nothing.
                        default: break;
                    }
                    // The exact-case switch always runs. When ReadUpLow is false, the name is also
                    // compared in upper case, so any casing of a known element name is accepted;
                    // when it is true, only the exact spelling matches.
                    if (!ReadUpLow)
                    {
                        // A child named stbSecFigureColumn_src, for example, fails the exact
                        // switch above. Here it becomes STBSECFIGURECOLUMN_SRC and sets flg_1, so
                        // the outline container is still created. With ReadUpLow true, the same
                        // child is ignored by both passes.
                        switch (secCol_SRC_Nodes[iNode].ChildNodes[z].Name.ToUpper())
                        {
                            case "STBSECFIGURECOLUMN_SRC":
                                flg_1 = true; break;
                            case "STBSECBARARRANGEMENTCOLUMN_SRC":
                                flg_2 = true; break;
                            case "STBSECSTEELFIGURECOLUMN_SRC":
                                flg_3 = true; break;
                            case "STBSECBASEPRODUCT_SRC":
                                flg_4 = true; break;
                            case "STBSECBASECONVENTIONAL_SRC":
                                flg_5 = true; break;
                            default: break;
                        }
                    }
                    // Only one container is created per child, in the order of the flags, although
                    // at most one flag can be set for a given name.
                    if (flg_1)
                    {
                        // Creating the outline container here lets the second pass assign its Rect
                        // or Circle member without checking the container for null. If this
                        // creation were removed, the second pass would dereference a member that
                        // was never set.
                        crntNode.StbSecFigureColumn_SRC = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecFigureColumn_SRCClass();
                    }
                    else if (flg_2)
                    {
                        // The bar arrangement container must exist before the second pass writes
                        // into it. That pass writes the cover depths, the centre values, isSpiral
                        // and the four bar layout members, all through this one reference.
                        crntNode.StbSecBarArrangementColumn_SRC = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecBarArrangementColumn_SRCClass();
                    }
                    else if (flg_3)
                    {
                        // The steel figure container receives base_type, the two joint ids,
                        // length_embedded and the Same, NotSame or ThreeTypes layouts in the
                        // second pass. None of those assignments creates the container itself.
                        crntNode.StbSecSteelFigureColumn_SRC = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecSteelFigureColumn_SRCClass();
                    }
                    else if (flg_4)
                    {
                        // Take an element with two product-base children. The second creation here
                        // replaces the first object. The second pass then writes both children's
                        // attributes into that one remaining object, in document order. The values
                        // left are those read from the last child.
                        crntNode.StbSecBaseProduct_SRC = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecBaseProduct_SRCClass();
                    }
                    else if (flg_5)
                    {
                        crntNode.StbSecBaseConventional_SRC = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecBaseConventional_SRCClass();
                    }
                }

                // Second pass: fills the containers made above from the same children, using the
                // same name matching.
                for (int z = 0; z < secCol_SRC_Nodes[iNode].ChildNodes.Count; z++)
                {
                    // These working references are declared inside the loop, once per child. No
                    // branch can pick up a node list, a node or a pos value left from the previous
                    // child, even when that child took a different branch.
                    XmlNodeList Nodes1 = null;
                    XmlNodeList Nodes2 = null;
                    XmlNode Node = null;
                    string pos = "";

                    bool flg_1 = false;
                    bool flg_2 = false;
                    bool flg_3 = false;
                    bool flg_4 = false;
                    bool flg_5 = false;

                    // This matching repeats the first pass name for name. A name added to one pass
                    // but not the other breaks them in one of two ways. Either a created container
                    // stays empty, or the second pass writes into a container that was never
                    // created.
                    switch (secCol_SRC_Nodes[iNode].ChildNodes[z].Name)
                    {
                        case "StbSecFigureColumn_SRC":
                            flg_1 = true; break;
                        case "StbSecBarArrangementColumn_SRC":
                            flg_2 = true; break;
                        case "StbSecSteelFigureColumn_SRC":
                            flg_3 = true; break;
                        case "StbSecBaseProduct_SRC":
                            flg_4 = true; break;
                        case "StbSecBaseConventional_SRC":
                            flg_5 = true; break;
                        default: break;
                    }
                    // The ReadUpLow rule is the same as in the first pass. Both passes therefore
                    // agree on which children are known, and every branch below finds its
                    // container already created.
                    if (!ReadUpLow)
                    {
                        switch (secCol_SRC_Nodes[iNode].ChildNodes[z].Name.ToUpper())
                        {
                            case "STBSECFIGURECOLUMN_SRC":
                                flg_1 = true; break;
                            case "STBSECBARARRANGEMENTCOLUMN_SRC":
                                flg_2 = true; break;
                            case "STBSECSTEELFIGURECOLUMN_SRC":
                                flg_3 = true; break;
                            case "STBSECBASEPRODUCT_SRC":
                                flg_4 = true; break;
                            case "STBSECBASECONVENTIONAL_SRC":
                                flg_5 = true; break;
                            default: break;
                        }
                    }
                    // A child name sets at most one flag, so each child feeds exactly one part of
                    // crntNode. Unrecognised children pass every branch without effect here and
                    // are reported later by the validation pass.
                    if (flg_1)
                    {
                        #region フリーハンド断面図
                        // Each Rect or Circle child replaces the previous one, so if the element
                        // holds several of the same kind, the last one is kept.
                        Nodes1 = secCol_SRC_Nodes[iNode].ChildNodes[z].ChildNodes;
                        // Each child of the outline element is classified the same way as the
                        // section's children: exact name first, then upper case when ReadUpLow is
                        // false. Anything else, including text or comment nodes, is skipped.
                        for (int iNodes = 0; iNodes < Nodes1.Count; iNodes++)
                        {
                            bool flg_1_1 = false; ;
                            bool flg_1_2 = false; ;
                            switch (Nodes1[iNodes].Name)
                            {
                                case "StbSecColumn_SRC_Rect":
                                    flg_1_1 = true; break;
                                case "StbSecColumn_SRC_Circle":
                                    flg_1_2 = true; break;
                                default: break;
                            }
                            if (!ReadUpLow)
                            {
                                switch (Nodes1[iNodes].Name.ToUpper())
                                {
                                    case "STBSECCOLUMN_SRC_RECT":
                                        flg_1_1 = true; break;
                                    case "STBSECCOLUMN_SRC_CIRCLE":
                                        flg_1_2 = true; break;
                                    default: break;
                                }
                            }
                            if (flg_1_1)
                            {
                                // Rect and Circle are stored in separate fields. An outline
                                // holding one of each ends with both set, and nothing here clears
                                // the other field when one is assigned.
                                crntNode.StbSecFigureColumn_SRC.StbSecColumn_SRC_Rect = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecFigureColumn_SRCClass.StbSecColumn_SRC_RectClass();
                                crntNode.StbSecFigureColumn_SRC.StbSecColumn_SRC_Rect.width_X = getNodeAttributeDouble(Nodes1[iNodes], "width_X");
                                crntNode.StbSecFigureColumn_SRC.StbSecColumn_SRC_Rect.width_Y = getNodeAttributeDouble(Nodes1[iNodes], "width_Y");
                            }
                            else if (flg_1_2)
                            {
                                crntNode.StbSecFigureColumn_SRC.StbSecColumn_SRC_Circle = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecFigureColumn_SRCClass.StbSecColumn_SRC_CircleClass();
                                // The circular outline carries a single attribute, D, read with
                                // the Double helper like the rectangular widths above.
                                crntNode.StbSecFigureColumn_SRC.StbSecColumn_SRC_Circle.D = getNodeAttributeDouble(Nodes1[iNodes], "D");
                            }
                        }
                        #endregion
                    }
                    else if (flg_2)
                    {
                        #region 配筋図
                        // The bar arrangement element's own attributes are read first. Its
                        // children then supply the bar layout. Node and Nodes1 both refer to this
                        // element for the rest of the branch.
                        Node = secCol_SRC_Nodes[iNode].ChildNodes[z];
                        // The four cover depths are read with the Double helper: a start value and
                        // an end value for each of the X and Y directions.
                        crntNode.StbSecBarArrangementColumn_SRC.depth_cover_start_X = getNodeAttributeDouble(Node, "depth_cover_start_X");
                        crntNode.StbSecBarArrangementColumn_SRC.depth_cover_end_X = getNodeAttributeDouble(Node, "depth_cover_end_X");
                        crntNode.StbSecBarArrangementColumn_SRC.depth_cover_start_Y = getNodeAttributeDouble(Node, "depth_cover_start_Y");
                        crntNode.StbSecBarArrangementColumn_SRC.depth_cover_end_Y = getNodeAttributeDouble(Node, "depth_cover_end_Y");
                        crntNode.StbSecBarArrangementColumn_SRC.interval = getNodeAttributeDouble(Node, "interval");
                        crntNode.StbSecBarArrangementColumn_SRC.kind_corner = getNodeAttributeString(Node, "kind_corner");
                        // isSpiral is read with an explicit false fallback, unlike the other
                        // attributes here.
                        crntNode.StbSecBarArrangementColumn_SRC.isSpiral = getNodeAttributeBoolean(Node, "isSpiral", false);
                        // The centre values form a second group of start, end and interval
                        // numbers. They are read with the Double helper, the same way as the cover
                        // depths and interval above.
                        crntNode.StbSecBarArrangementColumn_SRC.center_start_X = getNodeAttributeDouble(Node, "center_start_X");
                        crntNode.StbSecBarArrangementColumn_SRC.center_end_X = getNodeAttributeDouble(Node, "center_end_X");
                        crntNode.StbSecBarArrangementColumn_SRC.center_start_Y = getNodeAttributeDouble(Node, "center_start_Y");
                        crntNode.StbSecBarArrangementColumn_SRC.center_end_Y = getNodeAttributeDouble(Node, "center_end_Y");
                        crntNode.StbSecBarArrangementColumn_SRC.center_interval = getNodeAttributeDouble(Node, "center_interval");

                        // Nodes1 is assigned again for this child, so the loop sees only this bar
                        // arrangement element's children and never a list from another branch.
                        Nodes1 = secCol_SRC_Nodes[iNode].ChildNodes[z].ChildNodes;
                        for (int iNodes = 0; iNodes < Nodes1.Count; iNodes++)
                        {
                            // pos and k_pos are reset for every bar child. The slot used by a
                            // NotSame child therefore depends only on that child's own pos
                            // attribute.
                            pos = "";
                            int k_pos = 0;
                            bool flg_2_1 = false;
                            bool flg_2_2 = false;
                            bool flg_2_3 = false;
                            bool flg_2_4 = false;
                            // The four layouts are told apart by section shape and by whether the
                            // same bars run the whole length. RectSame and CircleSame fill a
                            // single object. RectNotSame and CircleNotSame fill position slots.
                            switch (Nodes1[iNodes].Name)
                            {
                                case "StbSecBarColumn_SRC_RectSame":
                                    flg_2_1 = true; break;
                                case "StbSecBarColumn_SRC_RectNotSame":
                                    flg_2_2 = true; break;
                                case "StbSecBarColumn_SRC_CircleSame":
                                    flg_2_3 = true; break;
                                case "StbSecBarColumn_SRC_CircleNotSame":
                                    flg_2_4 = true; break;
                                default: break;
                            }
                            if (!ReadUpLow)
                            {
                                switch (Nodes1[iNodes].Name.ToUpper())
                                {
                                    case "STBSECBARCOLUMN_SRC_RECTSAME":
                                        flg_2_1 = true; break;
                                    case "STBSECBARCOLUMN_SRC_RECTNOTSAME":
                                        flg_2_2 = true; break;
                                    case "STBSECBARCOLUMN_SRC_CIRCLESAME":
                                        flg_2_3 = true; break;
                                    case "STBSECBARCOLUMN_SRC_CIRCLENOTSAME":
                                        flg_2_4 = true; break;
                                    default: break;
                                }
                            }
                            if (flg_2_1)
                            {
                                // A repeated RectSame child replaces the earlier one, so only the
                                // last is kept.
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecBarArrangementColumn_SRCClass.StbSecBarColumn_SRC_RectSameClass();
                                // Bar sizes and strengths are kept as the strings the helper
                                // returns. No parsing or unit conversion is done here, so any
                                // interpretation of these values happens wherever the model is
                                // used.
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.D_main = getNodeAttributeString(Nodes1[iNodes], "D_main");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.D_2nd_main = getNodeAttributeString(Nodes1[iNodes], "D_2nd_main");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.D_axial = getNodeAttributeString(Nodes1[iNodes], "D_axial");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.D_band = getNodeAttributeString(Nodes1[iNodes], "D_band");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.D_bar_spacing = getNodeAttributeString(Nodes1[iNodes], "D_bar_spacing");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.strength_main = getNodeAttributeString(Nodes1[iNodes], "strength_main");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.strength_2nd_main = getNodeAttributeString(Nodes1[iNodes], "strength_2nd_main");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.strength_axial = getNodeAttributeString(Nodes1[iNodes], "strength_axial");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.strength_band = getNodeAttributeString(Nodes1[iNodes], "strength_band");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.strength_bar_spacing = getNodeAttributeString(Nodes1[iNodes], "strength_bar_spacing");

                                // The bar counts use the Int helper. Each of the X and Y
                                // directions has a first-row and a second-row count, for main bars
                                // and for second main bars, eight values in all.
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_main_X_1st = getNodeAttributeInt(Nodes1[iNodes], "N_main_X_1st");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_main_X_2nd = getNodeAttributeInt(Nodes1[iNodes], "N_main_X_2nd");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_main_Y_1st = getNodeAttributeInt(Nodes1[iNodes], "N_main_Y_1st");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_main_Y_2nd = getNodeAttributeInt(Nodes1[iNodes], "N_main_Y_2nd");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_2nd_main_X_1st = getNodeAttributeInt(Nodes1[iNodes], "N_2nd_main_X_1st");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_2nd_main_X_2nd = getNodeAttributeInt(Nodes1[iNodes], "N_2nd_main_X_2nd");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_2nd_main_Y_1st = getNodeAttributeInt(Nodes1[iNodes], "N_2nd_main_Y_1st");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_2nd_main_Y_2nd = getNodeAttributeInt(Nodes1[iNodes], "N_2nd_main_Y_2nd");
                                // N_main_total is taken as the file gives it. It is not computed
                                // from the eight row counts above or checked against them.
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_main_total = getNodeAttributeInt(Nodes1[iNodes], "N_main_total");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_axial = getNodeAttributeInt(Nodes1[iNodes], "N_axial");

                                // Band pitch is a double and the band counts per direction are
                                // ints. The bar spacing values below use the same split.
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.pitch_band = getNodeAttributeDouble(Nodes1[iNodes], "pitch_band");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_band_direction_X = getNodeAttributeInt(Nodes1[iNodes], "N_band_direction_X");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_band_direction_Y = getNodeAttributeInt(Nodes1[iNodes], "N_band_direction_Y");

                                // The spacing values mirror the band group: one pitch read as a
                                // double and two per-direction counts read as ints.
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.pitch_bar_spacing = getNodeAttributeDouble(Nodes1[iNodes], "pitch_bar_spacing");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_bar_spacing_X = getNodeAttributeInt(Nodes1[iNodes], "N_bar_spacing_X");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_bar_spacing_Y = getNodeAttributeInt(Nodes1[iNodes], "N_bar_spacing_Y");
                            }
                            else if (flg_2_2)
                            {
                                // The two-slot array is allocated only on the first RectNotSame
                                // child of this section, so a later child fills the other slot
                                // instead of discarding the first.
                                if (crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame == null)
                                {
                                    // The array length is fixed at 2 whatever the number of
                                    // RectNotSame children. Every child lands in index 0 or index
                                    // 1, so a third child always replaces one of the first two.
                                    crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecBarArrangementColumn_SRCClass.StbSecBarColumn_SRC_RectNotSameClass[2];
                                }
                                // pos is read without upper-casing, so the value stored below
                                // keeps the spelling used in the file.
                                pos = getNodeAttributeString(Nodes1[iNodes], "pos");
                                // Slot 0 holds BASE or BOTTOM; every other value, including a
                                // missing or unexpected pos, goes to slot 1. Two children with the
                                // same slot overwrite each other.
                                k_pos = 1;
                                // Worked cases: pos TOP leaves k_pos at 1, and BASE gives 0. The
                                // lower-case bottom gives 1 when ReadUpLow is true. It gives 0
                                // when ReadUpLow is false, through the upper-case checks below.
                                if (pos == "BASE") k_pos = 0;
                                if (pos == "BOTTOM") k_pos = 0;
                                // With ReadUpLow false, pos is also matched case-insensitively.
                                // pos itself is stored as written.
                                if (!ReadUpLow)
                                {
                                    if (pos.ToUpper() == "BASE") k_pos = 0;
                                    if (pos.ToUpper() == "BOTTOM") k_pos = 0;
                                }
                                // A new entry is built for the slot each time. A second child with
                                // the same slot discards everything the first child set, not only
                                // the fields it repeats.
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[k_pos] = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecBarArrangementColumn_SRCClass.StbSecBarColumn_SRC_RectNotSameClass();
                                // With ReadUpLow false, a child written with pos bottom lands in
                                // slot 0, but its stored pos is still bottom. Readers of this pos
                                // must not assume upper case or match it to the slot by exact
                                // spelling.
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[k_pos].pos = pos;
                                // The remaining attributes mirror the RectSame layout one for one.
                                // Only pos and the slot handling differ.
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[k_pos].D_main = getNodeAttributeString(Nodes1[iNodes], "D_main");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[k_pos].D_2nd_main = getNodeAttributeString(Nodes1[iNodes], "D_2nd_main");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[k_pos].D_axial = getNodeAttributeString(Nodes1[iNodes], "D_axial");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[k_pos].D_band = getNodeAttributeString(Nodes1[iNodes], "D_band");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[k_pos].D_bar_spacing = getNodeAttributeString(Nodes1[iNodes], "D_bar_spacing");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[k_pos].strength_main = getNodeAttributeString(Nodes1[iNodes], "strength_main");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[k_pos].strength_2nd_main = getNodeAttributeString(Nodes1[iNodes], "strength_2nd_main");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[k_pos].strength_axial = getNodeAttributeString(Nodes1[iNodes], "strength_axial");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[k_pos].strength_band = getNodeAttributeString(Nodes1[iNodes], "strength_band");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[k_pos].strength_bar_spacing = getNodeAttributeString(Nodes1[iNodes], "strength_bar_spacing");

                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[k_pos].N_main_X_1st = getNodeAttributeInt(Nodes1[iNodes], "N_main_X_1st");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[k_pos].N_main_X_2nd = getNodeAttributeInt(Nodes1[iNodes], "N_main_X_2nd");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[k_pos].N_main_Y_1st = getNodeAttributeInt(Nodes1[iNodes], "N_main_Y_1st");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[k_pos].N_main_Y_2nd = getNodeAttributeInt(Nodes1[iNodes], "N_main_Y_2nd");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[k_pos].N_2nd_main_X_1st = getNodeAttributeInt(Nodes1[iNodes], "N_2nd_main_X_1st");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[k_pos].N_2nd_main_X_2nd = getNodeAttributeInt(Nodes1[iNodes], "N_2nd_main_X_2nd");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[k_pos].N_2nd_main_Y_1st = getNodeAttributeInt(Nodes1[iNodes], "N_2nd_main_Y_1st");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[k_pos].N_2nd_main_Y_2nd = getNodeAttributeInt(Nodes1[iNodes], "N_2nd_main_Y_2nd");
                                // As in RectSame, the total main bar count is stored as read,
                                // without reference to the row counts above.
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[k_pos].N_main_total = getNodeAttributeInt(Nodes1[iNodes], "N_main_total");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[k_pos].N_axial = getNodeAttributeInt(Nodes1[iNodes], "N_axial");

                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[k_pos].pitch_band = getNodeAttributeDouble(Nodes1[iNodes], "pitch_band");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[k_pos].N_band_direction_X = getNodeAttributeInt(Nodes1[iNodes], "N_band_direction_X");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[k_pos].N_band_direction_Y = getNodeAttributeInt(Nodes1[iNodes], "N_band_direction_Y");

                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[k_pos].pitch_bar_spacing = getNodeAttributeDouble(Nodes1[iNodes], "pitch_bar_spacing");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[k_pos].N_bar_spacing_X = getNodeAttributeInt(Nodes1[iNodes], "N_bar_spacing_X");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[k_pos].N_bar_spacing_Y = getNodeAttributeInt(Nodes1[iNodes], "N_bar_spacing_Y");
                            }
                            else if (flg_2_3)
                            {
                                // CircleSame has no second main bar fields. It uses a single main
                                // bar count instead of per-direction row counts. A repeated
                                // CircleSame child replaces this object, so only the last one is
                                // kept.
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecBarArrangementColumn_SRCClass.StbSecBarColumn_SRC_CircleSameClass();
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.D_main = getNodeAttributeString(Nodes1[iNodes], "D_main");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.D_axial = getNodeAttributeString(Nodes1[iNodes], "D_axial");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.D_band = getNodeAttributeString(Nodes1[iNodes], "D_band");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.D_bar_spacing = getNodeAttributeString(Nodes1[iNodes], "D_bar_spacing");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.strength_main = getNodeAttributeString(Nodes1[iNodes], "strength_main");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.strength_axial = getNodeAttributeString(Nodes1[iNodes], "strength_axial");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.strength_band = getNodeAttributeString(Nodes1[iNodes], "strength_band");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.strength_bar_spacing = getNodeAttributeString(Nodes1[iNodes], "strength_bar_spacing");

                                // N_main, N_axial and N_band are read with the Int helper. The two
                                // pitches that follow use the Double helper.
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.N_main = getNodeAttributeInt(Nodes1[iNodes], "N_main");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.N_axial = getNodeAttributeInt(Nodes1[iNodes], "N_axial");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.N_band = getNodeAttributeInt(Nodes1[iNodes], "N_band");

                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.pitch_band = getNodeAttributeDouble(Nodes1[iNodes], "pitch_band");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.pitch_bar_spacing = getNodeAttributeDouble(Nodes1[iNodes], "pitch_bar_spacing");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.N_bar_spacing_X = getNodeAttributeInt(Nodes1[iNodes], "N_bar_spacing_X");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.N_bar_spacing_Y = getNodeAttributeInt(Nodes1[iNodes], "N_bar_spacing_Y");
                            }
                            else if (flg_2_4)
                            {
                                if (crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame == null)
                                {
                                    // Same two-slot scheme as RectNotSame, allocated once per
                                    // section.
                                    crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecBarArrangementColumn_SRCClass.StbSecBarColumn_SRC_CircleNotSameClass[2];
                                }
                                // Here pos is upper-cased before it is matched and stored, so the
                                // stored value is always upper case, unlike the RectNotSame case.
                                pos = getNodeAttributeString(Nodes1[iNodes], "pos").ToUpper();
                                // pos was upper-cased when it was read, so base or Base already
                                // equals BASE here. A CircleNotSame child with base or bottom in
                                // any casing reaches slot 0, whatever ReadUpLow is set to.
                                k_pos = 1;
                                if (pos == "BASE") k_pos = 0;
                                if (pos == "BOTTOM") k_pos = 0;
                                if (!ReadUpLow)
                                {
                                    if (pos.ToUpper() == "BASE") k_pos = 0;
                                    if (pos.ToUpper() == "BOTTOM") k_pos = 0;
                                }
                                // As with RectNotSame, each child builds a fresh entry. Two
                                // children that map to the same slot leave only the later one.
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[k_pos] = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecBarArrangementColumn_SRCClass.StbSecBarColumn_SRC_CircleNotSameClass();
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[k_pos].pos = pos;
                                // Apart from pos, the fields mirror CircleSame: four sizes, four
                                // strengths, three counts, two pitches and two spacing counts.
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[k_pos].D_main = getNodeAttributeString(Nodes1[iNodes], "D_main");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[k_pos].D_axial = getNodeAttributeString(Nodes1[iNodes], "D_axial");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[k_pos].D_band = getNodeAttributeString(Nodes1[iNodes], "D_band");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[k_pos].D_bar_spacing = getNodeAttributeString(Nodes1[iNodes], "D_bar_spacing");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[k_pos].strength_main = getNodeAttributeString(Nodes1[iNodes], "strength_main");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[k_pos].strength_axial = getNodeAttributeString(Nodes1[iNodes], "strength_axial");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[k_pos].strength_band = getNodeAttributeString(Nodes1[iNodes], "strength_band");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[k_pos].strength_bar_spacing = getNodeAttributeString(Nodes1[iNodes], "strength_bar_spacing");

                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[k_pos].N_main = getNodeAttributeInt(Nodes1[iNodes], "N_main");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[k_pos].N_axial = getNodeAttributeInt(Nodes1[iNodes], "N_axial");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[k_pos].N_band = getNodeAttributeInt(Nodes1[iNodes], "N_band");

                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[k_pos].pitch_band = getNodeAttributeDouble(Nodes1[iNodes], "pitch_band");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[k_pos].pitch_bar_spacing = getNodeAttributeDouble(Nodes1[iNodes], "pitch_bar_spacing");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[k_pos].N_bar_spacing_X = getNodeAttributeInt(Nodes1[iNodes], "N_bar_spacing_X");
                                crntNode.StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[k_pos].N_bar_spacing_Y = getNodeAttributeInt(Nodes1[iNodes], "N_bar_spacing_Y");
                            }
                        }
                        #endregion
                    }
                    else if (flg_3)
                    {
                        #region 鉄骨図
                        // The steel figure element has four attributes of its own: base_type as a
                        // string, the two joint ids as ints and length_embedded as a double.
                        Node = secCol_SRC_Nodes[iNode].ChildNodes[z];
                        crntNode.StbSecSteelFigureColumn_SRC.base_type = getNodeAttributeString(Node, "base_type");
                        crntNode.StbSecSteelFigureColumn_SRC.joint_id_top = getNodeAttributeInt(Node, "joint_id_top");
                        crntNode.StbSecSteelFigureColumn_SRC.joint_id_bottom = getNodeAttributeInt(Node, "joint_id_bottom");
                        crntNode.StbSecSteelFigureColumn_SRC.length_embedded = getNodeAttributeDouble(Node, "length_embedded");

                        // Nodes1 now holds the steel layout children: Same, NotSame or ThreeTypes,
                        // each with shape elements below it.
                        Nodes1 = Node.ChildNodes;
                        for (int iNodes = 0; iNodes < Nodes1.Count; iNodes++)
                        {
                            // Flags are declared per layout child, so each child is classified on
                            // its own. A Same child and a NotSame child in the same figure both
                            // get read, each into its own field.
                            bool flg_3_1 = false;
                            bool flg_3_2 = false;
                            bool flg_3_3 = false;
                            switch (Nodes1[iNodes].Name)
                            {
                                case "StbSecSteelColumn_SRC_Same":
                                    flg_3_1 = true; break;
                                case "StbSecSteelColumn_SRC_NotSame":
                                    flg_3_2 = true; break;
                                case "StbSecSteelColumn_SRC_ThreeTypes":
                                    flg_3_3 = true; break;
                                default: break;
                            }
                            if (!ReadUpLow)
                            {
                                switch (Nodes1[iNodes].Name.ToUpper())
                                {
                                    case "STBSECSTEELCOLUMN_SRC_SAME":
                                        flg_3_1 = true; break;
                                    case "STBSECSTEELCOLUMN_SRC_NOTSAME":
                                        flg_3_2 = true; break;
                                    case "STBSECSTEELCOLUMN_SRC_THREETYPES":
                                        flg_3_3 = true; break;
                                    default: break;
                                }
                            }
                            if (flg_3_1)
                            {
                                #region 種別：同
                                // The Same container is created once per figure, and only when the file
                                // has a Same child, so a NotSame or ThreeTypes layout stays the one read.
                                if (crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same == null)
                                {
                                    crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecSteelFigureColumn_SRCClass.StbSecSteelColumn_SRC_SameClass();
                                }
                                // Each shape kind has its own field, so the five kinds can coexist
                                // under Same, but a repeated kind keeps only its last occurrence.
                                Nodes2 = Nodes1[iNodes].ChildNodes;
                                // Each shape child of Same is classified like the layout itself:
                                // an exact match first, then an upper-case match when ReadUpLow is
                                // false.
                                for (int iNodes2 = 0; iNodes2 < Nodes2.Count; iNodes2++)
                                {
                                    bool flg_3_1_1 = false;
                                    bool flg_3_1_2 = false;
                                    bool flg_3_1_3 = false;
                                    bool flg_3_1_4 = false;
                                    bool flg_3_1_5 = false;
                                    switch (Nodes2[iNodes2].Name)
                                    {
                                        case "StbSecColumn_SRC_SameShapeH":
                                            flg_3_1_1 = true; break;
                                        case "StbSecColumn_SRC_SameShapeBox":
                                            flg_3_1_2 = true; break;
                                        case "StbSecColumn_SRC_SameShapePipe":
                                            flg_3_1_3 = true; break;
                                        case "StbSecColumn_SRC_SameShapeCross":
                                            flg_3_1_4 = true; break;
                                        case "StbSecColumn_SRC_SameShapeT":
                                            flg_3_1_5 = true; break;
                                        default: break;
                                    }
                                    if (!ReadUpLow)
                                    {
                                        switch (Nodes2[iNodes2].Name.ToUpper())
                                        {
                                            case "STBSECCOLUMN_SRC_SAMESHAPEH":
                                                flg_3_1_1 = true; break;
                                            case "STBSECCOLUMN_SRC_SAMESHAPEBOX":
                                                flg_3_1_2 = true; break;
                                            case "STBSECCOLUMN_SRC_SAMESHAPEPIPE":
                                                flg_3_1_3 = true; break;
                                            case "STBSECCOLUMN_SRC_SAMESHAPECROSS":
                                                flg_3_1_4 = true; break;
                                            case "STBSECCOLUMN_SRC_SAMESHAPET":
                                                flg_3_1_5 = true; break;
                                            default: break;
                                        }
                                    }
                                    if (flg_3_1_1)
                                    {
                                        // The H shape reads direction_type and shape as strings,
                                        // separate main and web strengths, and offsets in X and Y.
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeH = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecSteelFigureColumn_SRCClass.StbSecSteelColumn_SRC_SameClass.StbSecColumn_SRC_SameShapeHClass();
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeH.direction_type = getNodeAttributeString(Nodes2[iNodes2], "direction_type");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeH.shape = getNodeAttributeString(Nodes2[iNodes2], "shape");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeH.strength_main = getNodeAttributeString(Nodes2[iNodes2], "strength_main");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeH.strength_web = getNodeAttributeString(Nodes2[iNodes2], "strength_web");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeH.offset_X = getNodeAttributeDouble(Nodes2[iNodes2], "offset_X");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeH.offset_Y = getNodeAttributeDouble(Nodes2[iNodes2], "offset_Y");
                                    }
                                    else if (flg_3_1_2)
                                    {
                                        // Box reads shape, encase_type and a single strength, plus
                                        // the two offsets.
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeBox = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecSteelFigureColumn_SRCClass.StbSecSteelColumn_SRC_SameClass.StbSecColumn_SRC_SameShapeBoxClass();
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeBox.shape = getNodeAttributeString(Nodes2[iNodes2], "shape");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeBox.encase_type = getNodeAttributeString(Nodes2[iNodes2], "encase_type");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeBox.strength = getNodeAttributeString(Nodes2[iNodes2], "strength");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeBox.offset_X = getNodeAttributeDouble(Nodes2[iNodes2], "offset_X");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeBox.offset_Y = getNodeAttributeDouble(Nodes2[iNodes2], "offset_Y");
                                    }
                                    else if (flg_3_1_3)
                                    {
                                        // Pipe reads the same five attributes as Box, into its own
                                        // field.
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapePipe = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecSteelFigureColumn_SRCClass.StbSecSteelColumn_SRC_SameClass.StbSecColumn_SRC_SameShapePipeClass();
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapePipe.shape = getNodeAttributeString(Nodes2[iNodes2], "shape");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapePipe.encase_type = getNodeAttributeString(Nodes2[iNodes2], "encase_type");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapePipe.strength = getNodeAttributeString(Nodes2[iNodes2], "strength");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapePipe.offset_X = getNodeAttributeDouble(Nodes2[iNodes2], "offset_X");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapePipe.offset_Y = getNodeAttributeDouble(Nodes2[iNodes2], "offset_Y");
                                    }
                                    else if (flg_3_1_4)
                                    {
                                        // Cross combines two directions. It has an X shape and a Y
                                        // shape, main and web strengths for each, and four offsets
                                        // named for the pair of directions.
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeCross = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecSteelFigureColumn_SRCClass.StbSecSteelColumn_SRC_SameClass.StbSecColumn_SRC_SameShapeCrossClass();
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeCross.shape_X = getNodeAttributeString(Nodes2[iNodes2], "shape_X");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeCross.shape_Y = getNodeAttributeString(Nodes2[iNodes2], "shape_Y");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeCross.strength_main_X = getNodeAttributeString(Nodes2[iNodes2], "strength_main_X");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeCross.strength_web_X = getNodeAttributeString(Nodes2[iNodes2], "strength_web_X");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeCross.strength_main_Y = getNodeAttributeString(Nodes2[iNodes2], "strength_main_Y");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeCross.strength_web_Y = getNodeAttributeString(Nodes2[iNodes2], "strength_web_Y");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeCross.offset_XX = getNodeAttributeDouble(Nodes2[iNodes2], "offset_XX");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeCross.offset_XY = getNodeAttributeDouble(Nodes2[iNodes2], "offset_XY");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeCross.offset_YX = getNodeAttributeDouble(Nodes2[iNodes2], "offset_YX");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeCross.offset_YY = getNodeAttributeDouble(Nodes2[iNodes2], "offset_YY");
                                    }
                                    else if (flg_3_1_5)
                                    {
                                        // T reads an H part and a T part, each with its own shape
                                        // and strengths. It also reads offsets for the H part in
                                        // two directions and a single offset for the T part.
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeT = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecSteelFigureColumn_SRCClass.StbSecSteelColumn_SRC_SameClass.StbSecColumn_SRC_SameShapeTClass();
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeT.direction_type = getNodeAttributeString(Nodes2[iNodes2], "direction_type");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeT.shape_H = getNodeAttributeString(Nodes2[iNodes2], "shape_H");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeT.shape_T = getNodeAttributeString(Nodes2[iNodes2], "shape_T");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeT.strength_main_H = getNodeAttributeString(Nodes2[iNodes2], "strength_main_H");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeT.strength_web_H = getNodeAttributeString(Nodes2[iNodes2], "strength_web_H");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeT.strength_main_T = getNodeAttributeString(Nodes2[iNodes2], "strength_main_T");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeT.strength_web_T = getNodeAttributeString(Nodes2[iNodes2], "strength_web_T");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeT.offset_HX = getNodeAttributeDouble(Nodes2[iNodes2], "offset_HX");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeT.offset_HY = getNodeAttributeDouble(Nodes2[iNodes2], "offset_HY");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeT.offset_T = getNodeAttributeDouble(Nodes2[iNodes2], "offset_T");
                                    }
                                }
                                #endregion
                            }
                            else if (flg_3_2)
                            {
                                #region 種別：違
                                // pos is read as written. Unlike the circular bar case, it is not
                                // upper-cased before it is stored.
                                pos = getNodeAttributeString(Nodes1[iNodes], "pos");
                                // Slot rule as for the bar layout: BASE or BOTTOM go to slot 0,
                                // anything else goes to slot 1.
                                int k_pos = 1;
                                // Worked cases: TOP gives 1, and BASE gives 0. The lower-case base
                                // gives 0 only when ReadUpLow is false, through the upper-case
                                // checks that follow.
                                if (pos == "BASE") k_pos = 0;
                                if (pos == "BOTTOM") k_pos = 0;
                                if (!ReadUpLow)
                                {
                                    if (pos.ToUpper() == "BASE") k_pos = 0;
                                    if (pos.ToUpper() == "BOTTOM") k_pos = 0;
                                }

                                // Nodes2 holds the shape children of this NotSame element. It is
                                // read only after k_pos has been fixed, so every shape child of
                                // this element writes to the same slot.
                                Nodes2 = Nodes1[iNodes].ChildNodes;
                                // The array is allocated once per section, so a BASE element and a
                                // TOP element fill separate slots of the same array.
                                if (crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame == null)
                                {
                                    crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecSteelFigureColumn_SRCClass.StbSecSteelColumn_SRC_NotSameClass[2];
                                }
                                // When a NotSame element has no shape children, this loop does not
                                // run. Its slot keeps what it held before, which is null for a
                                // newly allocated array.
                                for (int iNodes2 = 0; iNodes2 < Nodes2.Count; iNodes2++)
                                {
                                    bool flg_3_2_1 = false;
                                    bool flg_3_2_2 = false;
                                    bool flg_3_2_3 = false;
                                    bool flg_3_2_4 = false;
                                    bool flg_3_2_5 = false;
                                    switch (Nodes2[iNodes2].Name)
                                    {
                                        case "StbSecColumn_SRC_NotSameShapeH":
                                            flg_3_2_1 = true; break;
                                        case "StbSecColumn_SRC_NotSameShapeBox":
                                            flg_3_2_2 = true; break;
                                        case "StbSecColumn_SRC_NotSameShapePipe":
                                            flg_3_2_3 = true; break;
                                        case "StbSecColumn_SRC_NotSameShapeCross":
                                            flg_3_2_4 = true; break;
                                        case "StbSecColumn_SRC_NotSameShapeT":
                                            flg_3_2_5 = true; break;
                                        default: break;
                                    }
                                    if (!ReadUpLow)
                                    {
                                        switch (Nodes2[iNodes2].Name.ToUpper())
                                        {
                                            case "STBSECCOLUMN_SRC_NOTSAMESHAPEH":
                                                flg_3_2_1 = true; break;
                                            case "STBSECCOLUMN_SRC_NOTSAMESHAPEBOX":
                                                flg_3_2_2 = true; break;
                                            case "STBSECCOLUMN_SRC_NOTSAMESHAPEPIPE":
                                                flg_3_2_3 = true; break;
                                            case "STBSECCOLUMN_SRC_NOTSAMESHAPECROSS":
                                                flg_3_2_4 = true; break;
                                            case "STBSECCOLUMN_SRC_NOTSAMESHAPET":
                                                flg_3_2_5 = true; break;
                                            default: break;
                                        }
                                    }
                                    // The slot entry is rebuilt for every child of this NotSame
                                    // element, so only the shape read from the last child survives
                                    // in that slot.
                                    crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos] = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecSteelFigureColumn_SRCClass.StbSecSteelColumn_SRC_NotSameClass();
                                    // pos is stored on each rebuilt entry with its original
                                    // spelling.
                                    crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].pos = pos;

                                    if (flg_3_2_1)
                                    {
                                        // The shape members here match the Same shapes field for
                                        // field. Only the entry that owns them differs.
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeH = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecSteelFigureColumn_SRCClass.StbSecSteelColumn_SRC_NotSameClass.StbSecColumn_SRC_NotSameShapeHClass();
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeH.direction_type = getNodeAttributeString(Nodes2[iNodes2], "direction_type");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeH.shape = getNodeAttributeString(Nodes2[iNodes2], "shape");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeH.strength_main = getNodeAttributeString(Nodes2[iNodes2], "strength_main");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeH.strength_web = getNodeAttributeString(Nodes2[iNodes2], "strength_web");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeH.offset_X = getNodeAttributeDouble(Nodes2[iNodes2], "offset_X");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeH.offset_Y = getNodeAttributeDouble(Nodes2[iNodes2], "offset_Y");
                                    }
                                    else if (flg_3_2_2)
                                    {
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeBox = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecSteelFigureColumn_SRCClass.StbSecSteelColumn_SRC_NotSameClass.StbSecColumn_SRC_NotSameShapeBoxClass();
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeBox.shape = getNodeAttributeString(Nodes2[iNodes2], "shape");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeBox.encase_type = getNodeAttributeString(Nodes2[iNodes2], "encase_type");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeBox.strength = getNodeAttributeString(Nodes2[iNodes2], "strength");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeBox.offset_X = getNodeAttributeDouble(Nodes2[iNodes2], "offset_X");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeBox.offset_Y = getNodeAttributeDouble(Nodes2[iNodes2], "offset_Y");
                                    }
                                    else if (flg_3_2_3)
                                    {
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapePipe = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecSteelFigureColumn_SRCClass.StbSecSteelColumn_SRC_NotSameClass.StbSecColumn_SRC_NotSameShapePipeClass();
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapePipe.shape = getNodeAttributeString(Nodes2[iNodes2], "shape");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapePipe.encase_type = getNodeAttributeString(Nodes2[iNodes2], "encase_type");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapePipe.strength = getNodeAttributeString(Nodes2[iNodes2], "strength");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapePipe.offset_X = getNodeAttributeDouble(Nodes2[iNodes2], "offset_X");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapePipe.offset_Y = getNodeAttributeDouble(Nodes2[iNodes2], "offset_Y");
                                    }
                                    else if (flg_3_2_4)
                                    {
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeCross = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecSteelFigureColumn_SRCClass.StbSecSteelColumn_SRC_NotSameClass.StbSecColumn_SRC_NotSameShapeCrossClass();
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeCross.shape_X = getNodeAttributeString(Nodes2[iNodes2], "shape_X");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeCross.shape_Y = getNodeAttributeString(Nodes2[iNodes2], "shape_Y");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeCross.strength_main_X = getNodeAttributeString(Nodes2[iNodes2], "strength_main_X");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeCross.strength_web_X = getNodeAttributeString(Nodes2[iNodes2], "strength_web_X");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeCross.strength_main_Y = getNodeAttributeString(Nodes2[iNodes2], "strength_main_Y");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeCross.strength_web_Y = getNodeAttributeString(Nodes2[iNodes2], "strength_web_Y");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeCross.offset_XX = getNodeAttributeDouble(Nodes2[iNodes2], "offset_XX");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeCross.offset_XY = getNodeAttributeDouble(Nodes2[iNodes2], "offset_XY");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeCross.offset_YX = getNodeAttributeDouble(Nodes2[iNodes2], "offset_YX");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeCross.offset_YY = getNodeAttributeDouble(Nodes2[iNodes2], "offset_YY");
                                    }
                                    else if (flg_3_2_5)
                                    {
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeT = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecSteelFigureColumn_SRCClass.StbSecSteelColumn_SRC_NotSameClass.StbSecColumn_SRC_NotSameShapeTClass();
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeT.direction_type = getNodeAttributeString(Nodes2[iNodes2], "direction_type");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeT.shape_H = getNodeAttributeString(Nodes2[iNodes2], "shape_H");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeT.shape_T = getNodeAttributeString(Nodes2[iNodes2], "shape_T");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeT.strength_main_H = getNodeAttributeString(Nodes2[iNodes2], "strength_main_H");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeT.strength_web_H = getNodeAttributeString(Nodes2[iNodes2], "strength_web_H");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeT.strength_main_T = getNodeAttributeString(Nodes2[iNodes2], "strength_main_T");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeT.strength_web_T = getNodeAttributeString(Nodes2[iNodes2], "strength_web_T");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeT.offset_HX = getNodeAttributeDouble(Nodes2[iNodes2], "offset_HX");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeT.offset_HY = getNodeAttributeDouble(Nodes2[iNodes2], "offset_HY");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[k_pos].StbSecColumn_SRC_NotSameShapeT.offset_T = getNodeAttributeDouble(Nodes2[iNodes2], "offset_T");
                                    }
                                }
                                #endregion
                            }
                            else if (flg_3_3)
                            {
                                #region 種別：三種
                                // pos is read as written, as for NotSame.
                                pos = getNodeAttributeString(Nodes1[iNodes], "pos");
                                // Three slots: BASE or BOTTOM go to 0, CENTER goes to 1, and every
                                // other or missing pos goes to 2.
                                int k_pos = 2;
                                // Worked cases: CENTER gives 1, BOTTOM gives 0 and TOP gives 2.
                                // The lower-case center gives 1 when ReadUpLow is false and 2 when
                                // it is true.
                                if (pos == "BASE") k_pos = 0;
                                if (pos == "BOTTOM") k_pos = 0;
                                if (pos == "CENTER") k_pos = 1;
                                if (!ReadUpLow)
                                {
                                    if (pos.ToUpper() == "BASE") k_pos = 0;
                                    if (pos.ToUpper() == "BOTTOM") k_pos = 0;
                                    if (pos.ToUpper() == "CENTER") k_pos = 1;
                                }

                                // Nodes2 holds the shape children of this ThreeTypes element. All
                                // of them write to the one slot chosen from pos above.
                                Nodes2 = Nodes1[iNodes].ChildNodes;
                                // The array is allocated once per section, so the three position
                                // elements accumulate into one array.
                                if (crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes == null)
                                {
                                    crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecSteelFigureColumn_SRCClass.StbSecSteelColumn_SRC_ThreeTypesClass[3];
                                }
                                // An element with no shape children leaves its slot unset, because
                                // entries are created only inside this loop.
                                for (int iNodes2 = 0; iNodes2 < Nodes2.Count; iNodes2++)
                                {
                                    bool flg_3_3_1 = false;
                                    bool flg_3_3_2 = false;
                                    bool flg_3_3_3 = false;
                                    bool flg_3_3_4 = false;
                                    bool flg_3_3_5 = false;
                                    switch (Nodes2[iNodes2].Name)
                                    {
                                        case "StbSecColumn_SRC_ThreeTypesShapeH":
                                            flg_3_3_1 = true; break;
                                        case "StbSecColumn_SRC_ThreeTypesShapeBox":
                                            flg_3_3_2 = true; break;
                                        case "StbSecColumn_SRC_ThreeTypesShapePipe":
                                            flg_3_3_3 = true; break;
                                        case "StbSecColumn_SRC_ThreeTypesShapeCross":
                                            flg_3_3_4 = true; break;
                                        case "StbSecColumn_SRC_ThreeTypesShapeT":
                                            flg_3_3_5 = true; break;
                                        default: break;
                                    }
                                    if (!ReadUpLow)
                                    {
                                        switch (Nodes2[iNodes2].Name.ToUpper())
                                        {
                                            case "STBSECCOLUMN_SRC_THREETYPESSHAPEH":
                                                flg_3_3_1 = true; break;
                                            case "STBSECCOLUMN_SRC_THREETYPESSHAPEBOX":
                                                flg_3_3_2 = true; break;
                                            case "STBSECCOLUMN_SRC_THREETYPESSHAPEPIPE":
                                                flg_3_3_3 = true; break;
                                            case "STBSECCOLUMN_SRC_THREETYPESSHAPECROSS":
                                                flg_3_3_4 = true; break;
                                            case "STBSECCOLUMN_SRC_THREETYPESSHAPET":
                                                flg_3_3_5 = true; break;
                                            default: break;
                                        }
                                    }
                                    // As with NotSame, the slot entry is rebuilt for each child,
                                    // so the last shape child of this position is the one kept.
                                    crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos] = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecSteelFigureColumn_SRCClass.StbSecSteelColumn_SRC_ThreeTypesClass();
                                    // Each rebuilt entry keeps the pos spelling from the file.
                                    crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].pos = pos;

                                    if (flg_3_3_1)
                                    {
                                        // The shape fields are the same as under Same and NotSame:
                                        // H, Box, Pipe, Cross and T, each read from its own
                                        // attribute set.
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeH = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecSteelFigureColumn_SRCClass.StbSecSteelColumn_SRC_ThreeTypesClass.StbSecColumn_SRC_ThreeTypesShapeHClass();
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeH.direction_type = getNodeAttributeString(Nodes2[iNodes2], "direction_type");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeH.shape = getNodeAttributeString(Nodes2[iNodes2], "shape");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeH.strength_main = getNodeAttributeString(Nodes2[iNodes2], "strength_main");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeH.strength_web = getNodeAttributeString(Nodes2[iNodes2], "strength_web");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeH.offset_X = getNodeAttributeDouble(Nodes2[iNodes2], "offset_X");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeH.offset_Y = getNodeAttributeDouble(Nodes2[iNodes2], "offset_Y");
                                    }
                                    else if (flg_3_3_2)
                                    {
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeBox = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecSteelFigureColumn_SRCClass.StbSecSteelColumn_SRC_ThreeTypesClass.StbSecColumn_SRC_ThreeTypesShapeBoxClass();
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeBox.shape = getNodeAttributeString(Nodes2[iNodes2], "shape");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeBox.encase_type = getNodeAttributeString(Nodes2[iNodes2], "encase_type");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeBox.strength = getNodeAttributeString(Nodes2[iNodes2], "strength");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeBox.offset_X = getNodeAttributeDouble(Nodes2[iNodes2], "offset_X");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeBox.offset_Y = getNodeAttributeDouble(Nodes2[iNodes2], "offset_Y");
                                    }
                                    else if (flg_3_3_3)
                                    {
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapePipe = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecSteelFigureColumn_SRCClass.StbSecSteelColumn_SRC_ThreeTypesClass.StbSecColumn_SRC_ThreeTypesShapePipeClass();
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapePipe.shape = getNodeAttributeString(Nodes2[iNodes2], "shape");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapePipe.encase_type = getNodeAttributeString(Nodes2[iNodes2], "encase_type");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapePipe.strength = getNodeAttributeString(Nodes2[iNodes2], "strength");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapePipe.offset_X = getNodeAttributeDouble(Nodes2[iNodes2], "offset_X");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapePipe.offset_Y = getNodeAttributeDouble(Nodes2[iNodes2], "offset_Y");
                                    }
                                    else if (flg_3_3_4)
                                    {
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeCross = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecSteelFigureColumn_SRCClass.StbSecSteelColumn_SRC_ThreeTypesClass.StbSecColumn_SRC_ThreeTypesShapeCrossClass();
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeCross.shape_X = getNodeAttributeString(Nodes2[iNodes2], "shape_X");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeCross.shape_Y = getNodeAttributeString(Nodes2[iNodes2], "shape_Y");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeCross.strength_main_X = getNodeAttributeString(Nodes2[iNodes2], "strength_main_X");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeCross.strength_web_X = getNodeAttributeString(Nodes2[iNodes2], "strength_web_X");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeCross.strength_main_Y = getNodeAttributeString(Nodes2[iNodes2], "strength_main_Y");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeCross.strength_web_Y = getNodeAttributeString(Nodes2[iNodes2], "strength_web_Y");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeCross.offset_XX = getNodeAttributeDouble(Nodes2[iNodes2], "offset_XX");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeCross.offset_XY = getNodeAttributeDouble(Nodes2[iNodes2], "offset_XY");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeCross.offset_YX = getNodeAttributeDouble(Nodes2[iNodes2], "offset_YX");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeCross.offset_YY = getNodeAttributeDouble(Nodes2[iNodes2], "offset_YY");
                                    }
                                    else if (flg_3_3_5)
                                    {
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeT = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecSteelFigureColumn_SRCClass.StbSecSteelColumn_SRC_ThreeTypesClass.StbSecColumn_SRC_ThreeTypesShapeTClass();
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeT.direction_type = getNodeAttributeString(Nodes2[iNodes2], "direction_type");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeT.shape_H = getNodeAttributeString(Nodes2[iNodes2], "shape_H");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeT.shape_T = getNodeAttributeString(Nodes2[iNodes2], "shape_T");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeT.strength_main_H = getNodeAttributeString(Nodes2[iNodes2], "strength_main_H");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeT.strength_web_H = getNodeAttributeString(Nodes2[iNodes2], "strength_web_H");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeT.strength_main_T = getNodeAttributeString(Nodes2[iNodes2], "strength_main_T");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeT.strength_web_T = getNodeAttributeString(Nodes2[iNodes2], "strength_web_T");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeT.offset_HX = getNodeAttributeDouble(Nodes2[iNodes2], "offset_HX");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeT.offset_HY = getNodeAttributeDouble(Nodes2[iNodes2], "offset_HY");
                                        crntNode.StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[k_pos].StbSecColumn_SRC_ThreeTypesShapeT.offset_T = getNodeAttributeDouble(Nodes2[iNodes2], "offset_T");
                                    }
                                }
                                #endregion
                            }
                        }
                        #endregion
                    }
                    else if (flg_4)
                    {
                        #region 工場製品
                        // The product base fills the object created in the first pass; no new
                        // instance is made here.
                        Node = secCol_SRC_Nodes[iNode].ChildNodes[z];
                        // The product base has four attributes. direction_type is read here with
                        // the Int helper, while the steel shapes read their direction_type as a
                        // string.
                        crntNode.StbSecBaseProduct_SRC.product_company = getNodeAttributeString(Node, "product_company");
                        crntNode.StbSecBaseProduct_SRC.product_code = getNodeAttributeString(Node, "product_code");
                        crntNode.StbSecBaseProduct_SRC.direction_type = getNodeAttributeInt(Node, "direction_type");
                        crntNode.StbSecBaseProduct_SRC.height_mortar = getNodeAttributeDouble(Node, "height_mortar");
                        #endregion
                    }
                    else if (flg_5)
                    {
                        #region 従来算定
                        Node = secCol_SRC_Nodes[iNode].ChildNodes[z];

                        // The conventional base is created again here, replacing the instance from
                        // the first pass.
                        crntNode.StbSecBaseConventional_SRC = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecBaseConventional_SRCClass();
                        crntNode.StbSecBaseConventional_SRC.height_mortar = getNodeAttributeInt(Node, "height_mortar");

                        // The children of the conventional base describe its plate, anchor bolts
                        // and rib plates. Each kind is stored in its own field, so a repeated kind
                        // keeps only its last occurrence.
                        Nodes1 = Node.ChildNodes;
                        for (int iNodes = 0; iNodes < Nodes1.Count; iNodes++)
                        {
                            bool flg_5_1 = false;
                            bool flg_5_2 = false;
                            bool flg_5_3 = false;
                            switch (Nodes1[iNodes].Name)
                            {
                                case "StbSecBaseConventional_SRC_Plate":
                                    flg_5_1 = true; break;
                                case "StbSecBaseConventional_SRC_AnchorBolt":
                                    flg_5_2 = true; break;
                                case "StbSecBaseConventional_SRC_RibPlate":
                                    flg_5_3 = true; break;
                                default: break;
                            }
                            if (!ReadUpLow)
                            {
                                switch (Nodes1[iNodes].Name.ToUpper())
                                {
                                    case "STBSECBASECONVENTIONAL_SRC_PLATE":
                                        flg_5_1 = true; break;
                                    case "STBSECBASECONVENTIONAL_SRC_ANCHORBOLT":
                                        flg_5_2 = true; break;
                                    case "STBSECBASECONVENTIONAL_SRC_RIBPLATE":
                                        flg_5_3 = true; break;
                                    default: break;
                                }
                            }
                            // These three blocks are separate ifs rather than an else-if chain. A
                            // child's name sets at most one flag, though, so at most one block
                            // runs per child.
                            if (flg_5_1)
                            {
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecBaseConventional_SRCClass.StbSecBaseConventional_SRC_PlateClass();
                                // The plate sizes, the four C pairs, thickness, bolt hole size and
                                // offsets are read as doubles. Only strength is a string.
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.B_X = getNodeAttributeDouble(Nodes1[iNodes], "B_X");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.B_Y = getNodeAttributeDouble(Nodes1[iNodes], "B_Y");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.C1_X = getNodeAttributeDouble(Nodes1[iNodes], "C1_X");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.C1_Y = getNodeAttributeDouble(Nodes1[iNodes], "C1_Y");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.C2_X = getNodeAttributeDouble(Nodes1[iNodes], "C2_X");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.C2_Y = getNodeAttributeDouble(Nodes1[iNodes], "C2_Y");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.C3_X = getNodeAttributeDouble(Nodes1[iNodes], "C3_X");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.C3_Y = getNodeAttributeDouble(Nodes1[iNodes], "C3_Y");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.C4_X = getNodeAttributeDouble(Nodes1[iNodes], "C4_X");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.C4_Y = getNodeAttributeDouble(Nodes1[iNodes], "C4_Y");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.t = getNodeAttributeDouble(Nodes1[iNodes], "t");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.strength = getNodeAttributeString(Nodes1[iNodes], "strength");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.D_bolthole = getNodeAttributeDouble(Nodes1[iNodes], "D_bolthole");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.offset_X = getNodeAttributeDouble(Nodes1[iNodes], "offset_X");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.offset_Y = getNodeAttributeDouble(Nodes1[iNodes], "offset_Y");
                            }

                            if (flg_5_2)
                            {
                                // The bolt counts per direction are ints, and the D pairs and bolt
                                // length are doubles. Kind, name, strength and arrangement stay
                                // strings.
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_AnchorBolt = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecBaseConventional_SRCClass.StbSecBaseConventional_SRC_AnchorBoltClass();
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_AnchorBolt.N_X = getNodeAttributeInt(Nodes1[iNodes], "N_X");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_AnchorBolt.N_Y = getNodeAttributeInt(Nodes1[iNodes], "N_Y");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_AnchorBolt.D1_X = getNodeAttributeDouble(Nodes1[iNodes], "D1_X");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_AnchorBolt.D1_Y = getNodeAttributeDouble(Nodes1[iNodes], "D1_Y");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_AnchorBolt.D2_X = getNodeAttributeDouble(Nodes1[iNodes], "D2_X");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_AnchorBolt.D2_Y = getNodeAttributeDouble(Nodes1[iNodes], "D2_Y");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_AnchorBolt.length_bolt = getNodeAttributeDouble(Nodes1[iNodes], "length_bolt");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_AnchorBolt.kind_bolt = getNodeAttributeString(Nodes1[iNodes], "kind_bolt");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_AnchorBolt.name_bolt = getNodeAttributeString(Nodes1[iNodes], "name_bolt");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_AnchorBolt.strength_bolt = getNodeAttributeString(Nodes1[iNodes], "strength_bolt");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_AnchorBolt.arrangement_bolt = getNodeAttributeString(Nodes1[iNodes], "arrangement_bolt");
                            }

                            if (flg_5_3)
                            {
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_RibPlate = new STBclass20.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecBaseConventional_SRCClass.StbSecBaseConventional_SRC_RibPlateClass();
                                // A1 and A2 are read with the Int helper, and B1 and B2 with the
                                // Double helper. N_X and N_Y are counts.
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_RibPlate.A1 = getNodeAttributeInt(Nodes1[iNodes], "A1");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_RibPlate.A2 = getNodeAttributeInt(Nodes1[iNodes], "A2");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_RibPlate.B1 = getNodeAttributeDouble(Nodes1[iNodes], "B1");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_RibPlate.B2 = getNodeAttributeDouble(Nodes1[iNodes], "B2");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_RibPlate.t = getNodeAttributeDouble(Nodes1[iNodes], "t");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_RibPlate.strength = getNodeAttributeString(Nodes1[iNodes], "strength");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_RibPlate.N_X = getNodeAttributeInt(Nodes1[iNodes], "N_X");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_RibPlate.N_Y = getNodeAttributeInt(Nodes1[iNodes], "N_Y");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_RibPlate.length_e_X = getNodeAttributeDouble(Nodes1[iNodes], "length_e_X");
                                crntNode.StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_RibPlate.length_e_Y = getNodeAttributeDouble(Nodes1[iNodes], "length_e_Y");
                            }
                        }
                        #endregion
                    }
                }

                // The section is added only after all its children are processed, so the list
                // never holds a partly read entry, except one left partly filled if a read throws.
                StbModel.StbSections.StbSecColumns_SRC.Add(crntNode);
            }

            // Validation pass. It runs after all sections are read and only reports unknown names
            // through add_Unknown; it never changes the model.
            for (int x = 0; x < secCol_SRC_Nodes.Count; x++)
            {
                // Only attributes actually present are visited. An attribute missing from the file
                // causes no message here, so this pass reports extra names, not absent ones.
                for (int y = 0; y < secCol_SRC_Nodes[x].Attributes.Count; y++)
                {
                    // flg starts true, meaning unknown, and any matching name clears it. A name
                    // that matches none of the six leaves it true.
                    bool flg = true;
                    // String.Compare with ignoreCase true matches names in any case here, whatever
                    // ReadUpLow is set to.
                    if (String.Compare(secCol_SRC_Nodes[x].Attributes[y].Name, "id", true) == 0) flg = false;
                    if (String.Compare(secCol_SRC_Nodes[x].Attributes[y].Name, "guid", true) == 0) flg = false;
                    if (String.Compare(secCol_SRC_Nodes[x].Attributes[y].Name, "name", true) == 0) flg = false;
                    if (String.Compare(secCol_SRC_Nodes[x].Attributes[y].Name, "floor", true) == 0) flg = false;
                    if (String.Compare(secCol_SRC_Nodes[x].Attributes[y].Name, "kind_column", true) == 0) flg = false;
                    if (String.Compare(secCol_SRC_Nodes[x].Attributes[y].Name, "strength_concrete", true) == 0) flg = false;
                    // Each unknown name is reported separately, so an element with several unknown
                    // attributes produces several messages.
                    if (flg) add_Unknown(elmName + "に認識できない属性があります。[" + secCol_SRC_Nodes[x].Attributes[y].Name + "]");
                }

                for (int z = 0; z < secCol_SRC_Nodes[x].ChildNodes.Count; z++)
                {
                    bool flg = true;
                    // The five names are exactly the child kinds the reading pass handles. A child
                    // accepted here is therefore stored, provided ReadUpLow allowed its casing
                    // there.
                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Name, "StbSecFigureColumn_SRC", true) == 0) flg = false;
                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Name, "StbSecBarArrangementColumn_SRC", true) == 0) flg = false;
                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Name, "StbSecSteelFigureColumn_SRC", true) == 0) flg = false;
                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Name, "StbSecBaseProduct_SRC", true) == 0) flg = false;
                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Name, "StbSecBaseConventional_SRC", true) == 0) flg = false;
                    // Any child node whose name matches none of the five, whatever its node type,
                    // is reported with that name in brackets.
                    if (flg) add_Unknown(elmName + "に認識できない子要素があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].Name + "]");

                    #region フリーハンド断面図
                    // Only the outline child is searched for Rect and Circle. The other known
                    // children have their own checks further down.
                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Name, "StbSecFigureColumn_SRC", true) == 0)
                    {
                        // Only the Rect and Circle children of the outline are checked. The
                        // attribute check below depends on which of the two the child is.
                        for (int p = 0; p < secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes.Count; p++)
                        {
                            // flg is shared with the outer check, so it must be reset to true
                            // before each child is tested. Otherwise a cleared value from the
                            // previous test would hide an unknown name.
                            flg = true;
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Name, "StbSecColumn_SRC_Rect", true) == 0) flg = false;
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Name, "StbSecColumn_SRC_Circle", true) == 0) flg = false;
                            if (flg) add_Unknown(elmName + "に認識できない子要素があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Name + "]");

                            // Rect accepts width_X and width_Y, the two attributes the reading
                            // pass reads from it. Any other attribute on it is reported.
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Name, "StbSecColumn_SRC_Rect", true) == 0)
                            {
                                for (int k = 0; k < secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes.Count; k++)
                                {
                                    flg = true;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "width_X", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "width_Y", true) == 0) flg = false;
                                    if (flg) add_Unknown(elmName + "に認識できない属性があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name + "]");
                                }
                            }
                            // Circle accepts only D, matching the single value the reading pass
                            // stores for it.
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Name, "StbSecColumn_SRC_Circle", true) == 0)
                            {
                                for (int k = 0; k < secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes.Count; k++)
                                {
                                    flg = true;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "D", true) == 0) flg = false;
                                    if (flg) add_Unknown(elmName + "に認識できない属性があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name + "]");
                                }
                            }
                        }
                    }
                    #endregion

                    #region 配筋図
                    // The twelve names accepted here are the same twelve attributes the reading
                    // pass reads from the bar arrangement element.
                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Name, "StbSecBarArrangementColumn_SRC", true) == 0)
                    {
                        for (int k = 0; k < secCol_SRC_Nodes[x].ChildNodes[z].Attributes.Count; k++)
                        {
                            flg = true;
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Attributes[k].Name, "depth_cover_start_X", true) == 0) flg = false;
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Attributes[k].Name, "depth_cover_end_X", true) == 0) flg = false;
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Attributes[k].Name, "depth_cover_start_Y", true) == 0) flg = false;
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Attributes[k].Name, "depth_cover_end_Y", true) == 0) flg = false;
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Attributes[k].Name, "interval", true) == 0) flg = false;
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Attributes[k].Name, "kind_corner", true) == 0) flg = false;
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Attributes[k].Name, "isSpiral", true) == 0) flg = false;
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Attributes[k].Name, "center_start_X", true) == 0) flg = false;
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Attributes[k].Name, "center_end_X", true) == 0) flg = false;
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Attributes[k].Name, "center_start_Y", true) == 0) flg = false;
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Attributes[k].Name, "center_end_Y", true) == 0) flg = false;
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Attributes[k].Name, "center_interval", true) == 0) flg = false;
                            if (flg) add_Unknown(elmName + "に認識できない属性があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].Attributes[k].Name + "]");
                        }

                        // The list of accepted children here is checked on its own, separately
                        // from the reading pass above.
                        for (int p = 0; p < secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes.Count; p++)
                        {
                            flg = true;
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Name, "StbSecBarColumn_SRC_RectSame", true) == 0) flg = false;
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Name, "StbSecBarColumn_SRC_RectNotSame", true) == 0) flg = false;
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Name, "StbSecBarColumn_SRC_CircleSame", true) == 0) flg = false;
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Name, "StbSecBarColumn_SRC_CircleNotSame", true) == 0) flg = false;
                            // StbSecBarColumnXReinforced is accepted here without a warning. The
                            // reading pass has no branch for it, so its attributes are checked
                            // below but not stored in the model.
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Name, "StbSecBarColumnXReinforced", true) == 0) flg = false;
                            if (flg) add_Unknown(elmName + "に認識できない子要素があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Name + "]");

                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Name, "StbSecBarColumn_SRC_RectSame", true) == 0)
                            {
                                // The twenty-six names accepted for RectSame match the attributes
                                // the reading pass reads from it.
                                for (int k = 0; k < secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes.Count; k++)
                                {
                                    flg = true;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "D_main", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "D_2nd_main", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "D_axial", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "D_band", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "D_bar_spacing", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "strength_main", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "strength_2nd_main", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "strength_axial", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "strength_band", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "strength_bar_spacing", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_main_X_1st", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_main_X_2nd", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_main_Y_1st", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_main_Y_2nd", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_2nd_main_X_1st", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_2nd_main_X_2nd", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_2nd_main_Y_1st", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_2nd_main_Y_2nd", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_main_total", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_axial", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "pitch_band", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_band_direction_X", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_band_direction_Y", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "pitch_bar_spacing", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_bar_spacing_X", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_bar_spacing_Y", true) == 0) flg = false;
                                    if (flg) add_Unknown(elmName + "に認識できない属性があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name + "]");
                                }
                            }
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Name, "StbSecBarColumn_SRC_RectNotSame", true) == 0)
                            {
                                // RectNotSame accepts the same twenty-six names plus pos.
                                for (int k = 0; k < secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes.Count; k++)
                                {
                                    flg = true;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "pos", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "D_main", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "D_2nd_main", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "D_axial", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "D_band", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "D_bar_spacing", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "strength_main", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "strength_2nd_main", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "strength_axial", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "strength_band", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "strength_bar_spacing", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_main_X_1st", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_main_X_2nd", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_main_Y_1st", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_main_Y_2nd", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_2nd_main_X_1st", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_2nd_main_X_2nd", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_2nd_main_Y_1st", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_2nd_main_Y_2nd", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_main_total", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_axial", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "pitch_band", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_band_direction_X", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_band_direction_Y", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "pitch_bar_spacing", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_bar_spacing_X", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_bar_spacing_Y", true) == 0) flg = false;
                                    if (flg) add_Unknown(elmName + "に認識できない属性があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name + "]");
                                }
                            }
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Name, "StbSecBarColumn_SRC_CircleSame", true) == 0)
                            {
                                // CircleSame accepts fifteen names, the same ones the reading pass
                                // stores for it.
                                for (int k = 0; k < secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes.Count; k++)
                                {
                                    flg = true;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "D_main", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "D_axial", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "D_band", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "D_bar_spacing", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "strength_main", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "strength_axial", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "strength_band", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "strength_bar_spacing", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_main", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_axial", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_band", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "pitch_band", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "pitch_bar_spacing", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_bar_spacing_X", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_bar_spacing_Y", true) == 0) flg = false;
                                    if (flg) add_Unknown(elmName + "に認識できない属性があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name + "]");
                                }
                            }
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Name, "StbSecBarColumn_SRC_CircleNotSame", true) == 0)
                            {
                                // CircleNotSame accepts the CircleSame names plus pos.
                                for (int k = 0; k < secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes.Count; k++)
                                {
                                    flg = true;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "pos", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "D_main", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "D_axial", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "D_band", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "D_bar_spacing", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "strength_main", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "strength_axial", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "strength_band", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "strength_bar_spacing", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_main", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_axial", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_band", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "pitch_band", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "pitch_bar_spacing", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_bar_spacing_X", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_bar_spacing_Y", true) == 0) flg = false;
                                    if (flg) add_Unknown(elmName + "に認識できない属性があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name + "]");
                                }
                            }
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Name, "StbSecBarColumnXReinforced", true) == 0)
                            {
                                for (int k = 0; k < secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes.Count; k++)
                                {
                                    flg = true;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_main_X", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_main_Y", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name, "N_main_total", true) == 0) flg = false;
                                    if (flg) add_Unknown(elmName + "に認識できない属性があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[p].Attributes[k].Name + "]");
                                }
                            }
                        }
                    }
                    #endregion

                    #region 鉄骨図
                    // This check runs for a child whose name is StbSecSteelFigureColumn_SRC in any
                    // casing.
                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Name, "StbSecSteelFigureColumn_SRC", true) == 0)
                    {
                        for (int y = 0; y < secCol_SRC_Nodes[x].ChildNodes[z].Attributes.Count; y++)
                        {
                            flg = true;
                            // base_type, joint_id_top, joint_id_bottom and length_embedded are the
                            // four attributes the reading pass reads from this element.
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Attributes[y].Name, "base_type", true) == 0) flg = false;
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Attributes[y].Name, "joint_id_top", true) == 0) flg = false;
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Attributes[y].Name, "joint_id_bottom", true) == 0) flg = false;
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Attributes[y].Name, "length_embedded", true) == 0) flg = false;
                            if (flg) add_Unknown(elmName + "に認識できない属性があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].Attributes[y].Name + "]");

                            for (int k = 0; k < secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes.Count; k++)
                            {
                                flg = true;
                                if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecSteelColumn_SRC_Same", true) == 0) flg = false;
                                if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecSteelColumn_SRC_NotSame", true) == 0) flg = false;
                                if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecSteelColumn_SRC_ThreeTypes", true) == 0) flg = false;
                                if (flg) add_Unknown(elmName + "に認識できない子要素があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name + "]");

                                if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecSteelColumn_SRC_Same", true) == 0)
                                {
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecColumn_SRC_SameShapeH", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecColumn_SRC_SameShapeBox", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecColumn_SRC_SameShapePipe", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecColumn_SRC_SameShapeCross", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecColumn_SRC_SameShapeT", true) == 0) flg = false;
                                    if (flg) add_Unknown(elmName + "に認識できない子要素があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name + "]");

                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecColumn_SRC_SameShapeH", true) == 0)
                                    {
                                        flg = true;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "direction_type", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "shape", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_main", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_web", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_X", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_Y", true) == 0) flg = false;
                                        if (flg) add_Unknown(elmName + "に認識できない属性があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name + "]");
                                    }
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecColumn_SRC_SameShapeBox", true) == 0)
                                    {
                                        flg = true;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "shape", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "encase_type", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_main", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_web", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_X", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_Y", true) == 0) flg = false;
                                        if (flg) add_Unknown(elmName + "に認識できない属性があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name + "]");
                                    }
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecColumn_SRC_SameShapePipe", true) == 0)
                                    {
                                        flg = true;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "shape", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "encase_type", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_main", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_X", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_Y", true) == 0) flg = false;
                                        if (flg) add_Unknown(elmName + "に認識できない属性があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name + "]");
                                    }
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecColumn_SRC_SameShapeCross", true) == 0)
                                    {
                                        flg = true;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "shape_X", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "shape_Y", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_main_X", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_web_X", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_main_Y", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_web_Y", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_XX", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_XY", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_YX", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_YY", true) == 0) flg = false;
                                        if (flg) add_Unknown(elmName + "に認識できない属性があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name + "]");
                                    }
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecColumn_SRC_SameShapeT", true) == 0)
                                    {
                                        flg = true;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "direction_type", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "shape_H", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "shape_T", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_main_H", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_web_H", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_main_T", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_web_T", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_HX", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_HY", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_T", true) == 0) flg = false;
                                        if (flg) add_Unknown(elmName + "に認識できない属性があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name + "]");
                                    }
                                }
                                if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecSteelColumn_SRC_NotSame", true) == 0)
                                {
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Attributes[y].Name, "pos", true) == 0) flg = false;
                                    if (flg) add_Unknown(elmName + "に認識できない属性があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].Attributes[y].Name + "]");

                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecColumn_SRC_NotSameShapeH", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecColumn_SRC_NotSameShapeBox", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecColumn_SRC_NotSameShapePipe", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecColumn_SRC_NotSameShapeCross", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecColumn_SRC_NotSameShapeT", true) == 0) flg = false;
                                    if (flg) add_Unknown(elmName + "に認識できない子要素があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name + "]");


                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecColumn_SRC_NotSameShapeH", true) == 0)
                                    {
                                        flg = true;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "direction_type", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "shape", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_main", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_web", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_X", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_Y", true) == 0) flg = false;
                                        if (flg) add_Unknown(elmName + "に認識できない属性があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name + "]");
                                    }
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecColumn_SRC_NotSameShapeBox", true) == 0)
                                    {
                                        flg = true;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "shape", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "encase_type", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_main", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_web", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_X", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_Y", true) == 0) flg = false;
                                        if (flg) add_Unknown(elmName + "に認識できない属性があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name + "]");
                                    }
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecColumn_SRC_NotSameShapePipe", true) == 0)
                                    {
                                        flg = true;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "shape", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "encase_type", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_main", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_X", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_Y", true) == 0) flg = false;
                                        if (flg) add_Unknown(elmName + "に認識できない属性があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name + "]");
                                    }
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecColumn_SRC_NotSameShapeCross", true) == 0)
                                    {
                                        flg = true;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "shape_X", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "shape_Y", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_main_X", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_web_X", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_main_Y", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_web_Y", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_XX", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_XY", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_YX", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_YY", true) == 0) flg = false;
                                        if (flg) add_Unknown(elmName + "に認識できない属性があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name + "]");
                                    }
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecColumn_SRC_NotSameShapeT", true) == 0)
                                    {
                                        flg = true;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "direction_type", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "shape_H", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "shape_T", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_main_H", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_web_H", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_main_T", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_web_T", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_HX", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_HY", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_T", true) == 0) flg = false;
                                        if (flg) add_Unknown(elmName + "に認識できない属性があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name + "]");
                                    }
                                }
                                if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecSteelColumn_SRC_ThreeTypes", true) == 0)
                                {
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Attributes[y].Name, "pos", true) == 0) flg = false;
                                    if (flg) add_Unknown(elmName + "に認識できない属性があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].Attributes[y].Name + "]");

                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecColumn_SRC_ThreeTypesShapeH", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecColumn_SRC_ThreeTypesShapeBox", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecColumn_SRC_ThreeTypesShapePipe", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecColumn_SRC_ThreeTypesShapeCross", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecColumn_SRC_ThreeTypesShapeT", true) == 0) flg = false;
                                    if (flg) add_Unknown(elmName + "に認識できない子要素があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name + "]");


                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecColumn_SRC_ThreeTypesShapeH", true) == 0)
                                    {
                                        flg = true;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "direction_type", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "shape", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_main", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_web", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_X", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_Y", true) == 0) flg = false;
                                        if (flg) add_Unknown(elmName + "に認識できない属性があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name + "]");
                                    }
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecColumn_SRC_ThreeTypesShapeBox", true) == 0)
                                    {
                                        flg = true;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "shape", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "encase_type", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_main", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_web", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_X", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_Y", true) == 0) flg = false;
                                        if (flg) add_Unknown(elmName + "に認識できない属性があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name + "]");
                                    }
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecColumn_SRC_ThreeTypesShapePipe", true) == 0)
                                    {
                                        flg = true;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "shape", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "encase_type", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_main", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_X", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_Y", true) == 0) flg = false;
                                        if (flg) add_Unknown(elmName + "に認識できない属性があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name + "]");
                                    }
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecColumn_SRC_ThreeTypesShapeCross", true) == 0)
                                    {
                                        flg = true;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "shape_X", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "shape_Y", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_main_X", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_web_X", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_main_Y", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_web_Y", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_XX", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_XY", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_YX", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_YY", true) == 0) flg = false;
                                        if (flg) add_Unknown(elmName + "に認識できない属性があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name + "]");
                                    }
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecColumn_SRC_ThreeTypesShapeT", true) == 0)
                                    {
                                        flg = true;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "direction_type", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "shape_H", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "shape_T", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_main_H", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_web_H", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_main_T", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_web_T", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_HX", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_HY", true) == 0) flg = false;
                                        if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_T", true) == 0) flg = false;
                                        if (flg) add_Unknown(elmName + "に認識できない属性があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name + "]");
                                    }
                                }
                            }
                        }
                    }
                    #endregion

                    #region 工場製品
                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Name, "StbSecBaseProduct_S", true) == 0)
                    {
                        for (int y = 0; y < secCol_SRC_Nodes[x].ChildNodes[z].Attributes.Count; y++)
                        {
                            flg = true;
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Attributes[y].Name, "product_company", true) == 0) flg = false;
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Attributes[y].Name, "product_code", true) == 0) flg = false;
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Attributes[y].Name, "direction_type", true) == 0) flg = false;
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Attributes[y].Name, "height_mortar", true) == 0) flg = false;
                            if (flg) add_Unknown(elmName + "に認識できない属性があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].Attributes[y].Name + "]");
                        }
                    }
                    #endregion

                    #region 従来算定
                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Name, "StbSecBaseConventional_S", true) == 0)
                    {
                        for (int y = 0; y < secCol_SRC_Nodes[x].ChildNodes[z].Attributes.Count; y++)
                        {
                            flg = true;
                            if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].Attributes[y].Name, "height_mortar", true) == 0) flg = false;
                            if (flg) add_Unknown(elmName + "に認識できない属性があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].Attributes[y].Name + "]");

                            for (int k = 0; k < secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes.Count; k++)
                            {
                                flg = true;
                                if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecBaseConventional_SRC_Plate", true) == 0) flg = false;
                                if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecBaseConventional_SRC_AnchorBolt", true) == 0) flg = false;
                                if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecBaseConventional_SRC_RibPlate", true) == 0) flg = false;
                                if (flg) add_Unknown(elmName + "に認識できない子要素があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name + "]");

                                if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecBaseConventional_SRC_Plate", true) == 0)
                                {
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "B_X", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "B_Y", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "C1_X", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "C1_Y", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "C2_X", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "C2_Y", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "C3_X", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "C3_Y", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "C4_X", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "C4_Y", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "t", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "D_bolthole", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_X", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "offset_Y", true) == 0) flg = false;
                                    if (flg) add_Unknown(elmName + "に認識できない属性があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name + "]");
                                }
                                if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecBaseConventional_SRC_AnchorBolt", true) == 0)
                                {
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "kind_bolt", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "name_bolt", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "length_bolt", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength_bolt", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "arrangement_bolt", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "D1_X", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "D2_X", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "D1_Y", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "D2_Y", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "N_X", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "N_Y", true) == 0) flg = false;
                                    if (flg) add_Unknown(elmName + "に認識できない属性があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name + "]");
                                }
                                if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Name, "StbSecBaseConventional_SRC_RibPlate", true) == 0)
                                {
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "A1", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "A2", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "B1", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "B2", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "t", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "strength", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "N_X", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "N_Y", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "length_e_X", true) == 0) flg = false;
                                    if (String.Compare(secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name, "length_e_Y", true) == 0) flg = false;
                                    if (flg) add_Unknown(elmName + "に認識できない属性があります。[" + secCol_SRC_Nodes[x].ChildNodes[z].ChildNodes[k].Attributes[y].Name + "]");
                                }
                            }
                        }
                    }
                    #endregion
                }
            }
            // The final 100 is reported only when at least one section was found, and it comes
            // after validation, so warnings appear before the report completes.
            pGauge(elmName + " 読み込み", 100);
        }
    }
}
