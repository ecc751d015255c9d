/*
 * Turns the StbSecColumn_S elements of a loaded XML document into model objects, then warns about
 * attribute and element names it does not recognise. The one method shares state with the rest of
 * the partial class. It writes the elmName label, appends to StbModel.StbSections.StbSecColumns_S
 * and reports through SetProgress and Warning. It also reads the ReadUpLow flag, which decides
 * whether element names and pos values must match their exact spelling. Reading steps from each
 * column element to its child kinds, and from there to the nested layouts or base parts, with each
 * level chosen by element name through local boolean flags. Attribute values come from the
 * getNodeAttributeInt, getNodeAttributeString, GetDouble and GetBool helpers, so number parsing
 * and defaults are left to them.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using System.Windows.Forms;


#region StbClass
public partial class STBclass20
{
    /// <summary>
    /// Reads every StbSecColumn_S element into StbModel.StbSections.StbSecColumns_S. It works in
    /// two passes. The first builds one model object per element, in document order. The second
    /// only checks names and raises warnings, so it never changes the model. When no element
    /// exists, nothing is created, no warning is raised and progress is not set to 100.
    /// </summary>
    private void S柱断面(XmlDocument xmldocument)
    {
        // The label goes in front of every progress message and warning, so the user can see which
        // section the message is about.
        elmName = "S柱断面(StbSecColumn_S)";
        // Progress starts at 0 before the element search. The label is therefore shown even when
        // no element is found and the method returns without any further progress call.
        this.SetProgress(elmName + " 読み込み", 0);

        // The search goes through the class's own getElementsByTagName helper. The resulting list
        // is indexed by position in both the reading pass and the check pass, so both passes see
        // the same elements in the same order.
        XmlNodeList stblist = this.getElementsByTagName(xmldocument, "StbSecColumn_S");
        #region 親要素
        // These counters are shared by all nested loops and reset by each for statement. A loop
        // must not depend on a value left over from a loop that ran before it.
        int i = 0;
        // i2 walks the direct children or attributes of one column element. In the check pass it
        // is the outer index of the child loop.
        int i2 = 0;
        // i3 walks the next level down: layout or base-part children while reading, and attribute
        // lists in the check pass.
        int i3 = 0;
        // i4 is used only in the check pass, for the children of a figure or conventional element.
        int i4 = 0;

        if (stblist.Count > 0)
        {
            // An existing list is kept and added to, not replaced, so entries read earlier stay in
            // the model and the new entries are appended after them.
            if (StbModel.StbSections.StbSecColumns_S == null) { StbModel.StbSections.StbSecColumns_S = new List<StbModelClass.StbSectionsClass.StbSecColumn_S>(); }
            // Each iteration builds and appends exactly one column object. Index i is used again
            // by the check pass to revisit the same element.
            for (i = 0; i < stblist.Count; i++)
            {
                // Progress is the share of entries started so far. For example, the 3rd of 4
                // entries gives (2+1)/4*100 = 75, and the last entry always gives 100.
                this.SetProgress(elmName + " 読み込み", (int)((double)(i + 1) / (double)stblist.Count * 100));

                //親必須属性
                StbModelClass.StbSectionsClass.StbSecColumn_S StbSecColumn_S = new StbModelClass.StbSectionsClass.StbSecColumn_S()
                {
                id = getNodeAttributeInt(stblist[i], "id")
                ,guid = getNodeAttributeString(stblist[i], "guid")
                ,name = getNodeAttributeString(stblist[i], "name")
                ,floor = getNodeAttributeString(stblist[i], "floor")
                ,kind_column = getNodeAttributeString(stblist[i], "kind_column")
                ,isReferenceDirection = this.GetBool(stblist[i], "isReferenceDirection", true)
                };

                //親任意要素
                for (i2 = 0; i2 < stblist[i].ChildNodes.Count; i2++)
                {
                    // This first pass only creates empty child objects, one for each recognised
                    // child element. The second pass below replaces each object with a filled one,
                    // so at the end a child kind is null only when its element is absent.
                    bool StbSecSteelFigureColumn_S = false;
                    bool StbSecBaseProduct_S = false;
                    bool StbSecBaseConventional_S = false;
                    // Name is the node's qualified name. An element written with a namespace
                    // prefix therefore matches no case here, is skipped by both reading passes,
                    // and is later reported as unrecognised.
                    switch (stblist[i].ChildNodes[i2].Name)
                    {
                        // Each case sets one flag. For any other node, such as a text or comment
                        // node, all three flags stay false and the column object is left as it
                        // was.
                        case "StbSecSteelFigureColumn_S": StbSecSteelFigureColumn_S = true; break;
                        case "StbSecBaseProduct_S": StbSecBaseProduct_S = true; break;
                        case "StbSecBaseConventional_S": StbSecBaseConventional_S = true; break;
                    }
                    // When ReadUpLow is false, names are also matched after upper-casing, so
                    // different letter cases are accepted. When it is true, only the exact
                    // spelling above sets a flag.
                    if (ReadUpLow == false)
                    {
                         // Upper-casing only widens the match. A name that already set its flag
                         // above sets the same flag again here, and no flag is ever cleared.
                         switch (stblist[i].ChildNodes[i2].Name.ToUpper())
                         {
                            case "STBSECSTEELFIGURECOLUMN_S": StbSecSteelFigureColumn_S = true; break;
                            case "STBSECBASEPRODUCT_S": StbSecBaseProduct_S = true; break;
                            case "STBSECBASECONVENTIONAL_S": StbSecBaseConventional_S = true; break;
                        }
                    }
                    
                    // An element name can set at most one flag, so the else-if order never picks
                    // between two kinds. It only keeps each element to a single assignment.
                    if (StbSecSteelFigureColumn_S == true) { StbSecColumn_S.StbSecSteelFigureColumn_S = new StbModelClass.StbSectionsClass.StbSecColumn_S.StbSecSteelFigureColumn_SClass(); }
                    else if (StbSecBaseProduct_S == true) { StbSecColumn_S.StbSecBaseProduct_S = new StbModelClass.StbSectionsClass.StbSecColumn_S.StbSecBaseProduct_SClass(); }
                    else if (StbSecBaseConventional_S == true) { StbSecColumn_S.StbSecBaseConventional_S = new StbModelClass.StbSectionsClass.StbSecColumn_S.StbSecBaseConventional_SClass(); }
                }
    
                // This second pass fills in the child objects. If the same child kind appears
                // twice, the later element replaces the earlier one, because each assignment
                // overwrites the property.
                for (i2 = 0; i2 < stblist[i].ChildNodes.Count; i2++)
                {
                    // These locals are declared for each child, so nothing read for one child
                    // carries over to the next. stbnode is the current child element and
                    // stbnodelist is the child list being looped over.
                    XmlNode stbnode;
                    XmlNodeList stbnodelist;
                    // stbstring holds the pos value in the NotSame and ThreeTypes branches. It is
                    // always assigned from the attribute before it is used, so the empty start
                    // value never reaches the model.
                    string stbstring = "";

                    // The flags are computed again here because the first pass's flags were local
                    // to its own loop.
                    bool StbSecSteelFigureColumn_S = false;
                    bool StbSecBaseProduct_S = false;
                    bool StbSecBaseConventional_S = false;
                    
                    switch (stblist[i].ChildNodes[i2].Name)
                    {
                        case "StbSecSteelFigureColumn_S": StbSecSteelFigureColumn_S = true; break;
                        case "StbSecBaseProduct_S": StbSecBaseProduct_S = true; break;
                        case "StbSecBaseConventional_S": StbSecBaseConventional_S = true; break;
                    }
                    if (ReadUpLow == false)
                    {
                         // This list must name the same three kinds as the first pass. If the
                         // lists ever differed, a child could get an empty object in the first
                         // pass that this pass never fills.
                         switch (stblist[i].ChildNodes[i2].Name.ToUpper())
                         {
                            case "STBSECSTEELFIGURECOLUMN_S": StbSecSteelFigureColumn_S = true; break;
                            case "STBSECBASEPRODUCT_S": StbSecBaseProduct_S = true; break;
                            case "STBSECBASECONVENTIONAL_S": StbSecBaseConventional_S = true; break;
                        }
                    }
                    
                    // The same flag logic as in the first pass decides which branch reads this
                    // child. Unrecognised names fall through without effect here and are reported
                    // later by the check pass.
                    if (StbSecSteelFigureColumn_S == true)
                    {
                        // The figure element's own attributes are read first. joint_id_top and
                        // joint_id_bottom go through the integer helper, and base_type stays a
                        // string.
                        stbnode = stblist[i].ChildNodes[i2];
                        // A new figure object is assigned for each figure element. The array null
                        // checks below are therefore tested against this object, not against one
                        // left from an earlier figure element in the same column.
                        StbSecColumn_S.StbSecSteelFigureColumn_S = new StbModelClass.StbSectionsClass.StbSecColumn_S.StbSecSteelFigureColumn_SClass()
                        {
                            base_type = getNodeAttributeString(stbnode, "base_type")
                            ,joint_id_top = getNodeAttributeInt(stbnode, "joint_id_top")
                            ,joint_id_bottom = getNodeAttributeInt(stbnode, "joint_id_bottom")
                        };
                        
                        // pos2 is the slot index into the NotSame or ThreeTypes array. Each branch
                        // gives it a default before any pos test.
                        int pos2;
                        
                        // At most one of these layout flags is set, because the first child's name
                        // can equal only one case. A figure with no children gives an empty
                        // string, so no flag is set and the figure keeps only its three
                        // attributes.
                        bool StbSecSteelColumn_S_Same = false;
                        bool StbSecSteelColumn_S_NotSame = false;
                        bool StbSecSteelColumn_S_ThreeTypes = false;
                        
                        // Only the first child of the figure element decides whether the layout is
                        // Same, NotSame or ThreeTypes. All children in the loop below are then
                        // read as that one layout.
                        switch (stblist[i].ChildNodes[i2].ChildNodes.Count > 0 ? stblist[i].ChildNodes[i2].ChildNodes[0].Name : "")
                        {
                            // If the first child has any other name, for instance a comment node
                            // whose Name is #comment, no flag is set and none of the children are
                            // read as a layout.
                            case "StbSecSteelColumn_S_Same": StbSecSteelColumn_S_Same = true; break;
                            case "StbSecSteelColumn_S_NotSame": StbSecSteelColumn_S_NotSame = true; break;
                            case "StbSecSteelColumn_S_ThreeTypes": StbSecSteelColumn_S_ThreeTypes = true; break;
                        }
                        if (ReadUpLow == false)
                        {
                             switch (stblist[i].ChildNodes[i2].ChildNodes.Count > 0 ? stblist[i].ChildNodes[i2].ChildNodes[0].Name.ToUpper() : "")
                             {
                                case "STBSECSTEELCOLUMN_S_SAME": StbSecSteelColumn_S_Same = true; break;
                                case "STBSECSTEELCOLUMN_S_NOTSAME": StbSecSteelColumn_S_NotSame = true; break;
                                case "STBSECSTEELCOLUMN_S_THREETYPES": StbSecSteelColumn_S_ThreeTypes = true; break;
                            }
                        }
                
                        // Every child of the figure is read as the layout chosen from the first
                        // child, whatever its own name. For example, a Same child followed by a
                        // NotSame child gives two Same reads, and the second one's values remain.
                        stbnodelist = stblist[i].ChildNodes[i2].ChildNodes;
                        // With the Same layout, each child overwrites the single Same object, so
                        // only the last child's values remain.
                        for (i3 = 0; i3 < stbnodelist.Count; i3++)
                        {
                             // The Same layout reads no pos attribute. Its single object holds
                             // only shape and the two strength values.
                             if (StbSecSteelColumn_S_Same == true) { StbSecColumn_S.StbSecSteelFigureColumn_S.StbSecSteelColumn_S_Same = new StbModelClass.StbSectionsClass.StbSecColumn_S.StbSecSteelFigureColumn_SClass.StbSecSteelColumn_S_SameClass() { shape = getNodeAttributeString(stbnodelist[i3], "shape"), strength_main = getNodeAttributeString(stbnodelist[i3], "strength_main"), strength_web = getNodeAttributeString(stbnodelist[i3], "strength_web"), }; }
                             else if (StbSecSteelColumn_S_NotSame == true)
                             {
                                // The array has two slots, which are created once per figure. Slot
                                // 0 holds the base or bottom section, and slot 1 holds every other
                                // pos value.
                                if (StbSecColumn_S.StbSecSteelFigureColumn_S.StbSecSteelColumn_S_NotSame == null) { StbSecColumn_S.StbSecSteelFigureColumn_S.StbSecSteelColumn_S_NotSame = new StbModelClass.StbSectionsClass.StbSecColumn_S.StbSecSteelFigureColumn_SClass.StbSecSteelColumn_S_NotSameClass[2]; }
                                // Slot 1 is the default, so a missing, empty or unknown pos lands
                                // in slot 1. If two children map to the same slot, the later one
                                // replaces the earlier one. The raw pos string is stored as it was
                                // read.
                                stbstring = getNodeAttributeString(stbnodelist[i3], "pos"); pos2 = 1;
                                // Without the upper-case step below, only the exact spellings BASE
                                // and BOTTOM reach slot 0. For example, Base stays in slot 1 when
                                // ReadUpLow is true.
                                if (stbstring == "BASE") { pos2 = 0; }
                                if (stbstring == "BOTTOM") { pos2 = 0; }
                                // When ReadUpLow is false, pos is also matched in any letter case.
                                // For example, "bottom" gives slot 0.
                                if (ReadUpLow == false)
                                {
                                     // These tests can only move pos2 to 0, so they never undo an
                                     // exact match made above.
                                     if (stbstring.ToUpper() == "BASE") { pos2 = 0; }
                                     if (stbstring.ToUpper() == "BOTTOM") { pos2 = 0; }
                                }
                                // For example, children with pos BOTTOM and TOP fill slots 0 and 1
                                // in that order. A third child with pos TOP would then replace
                                // slot 1.
                                StbSecColumn_S.StbSecSteelFigureColumn_S.StbSecSteelColumn_S_NotSame[pos2] = new StbModelClass.StbSectionsClass.StbSecColumn_S.StbSecSteelFigureColumn_SClass.StbSecSteelColumn_S_NotSameClass() { pos = stbstring, shape = getNodeAttributeString(stbnodelist[i3], "shape"), strength_main = getNodeAttributeString(stbnodelist[i3], "strength_main"), strength_web = getNodeAttributeString(stbnodelist[i3], "strength_web"), };
                             }
                             else if (StbSecSteelColumn_S_ThreeTypes == true)
                             {
                                // The array has three slots, which are created once per figure.
                                // Slot 0 is base or bottom, slot 1 is center, and slot 2 holds
                                // every other pos value, which is also the default.
                                if (StbSecColumn_S.StbSecSteelFigureColumn_S.StbSecSteelColumn_S_ThreeTypes == null) { StbSecColumn_S.StbSecSteelFigureColumn_S.StbSecSteelColumn_S_ThreeTypes = new StbModelClass.StbSectionsClass.StbSecColumn_S.StbSecSteelFigureColumn_SClass.StbSecSteelColumn_S_ThreeTypesClass[3]; }
                                // For example, pos "CENTER" gives 1, "BASE" gives 0, and "TOP" or
                                // a missing value gives 2. A slot with no matching child stays
                                // null.
                                stbstring = getNodeAttributeString(stbnodelist[i3], "pos"); pos2 = 2;
                                // The exact tests are separate ifs, not else-ifs. One string can
                                // equal at most one of them, so their order does not matter.
                                if (stbstring == "BASE") { pos2 = 0; }
                                if (stbstring == "BOTTOM") { pos2 = 0; }
                                if (stbstring == "CENTER") { pos2 = 1; }
                                if (ReadUpLow == false)
                                {
                                     // As in the NotSame branch, center or Center maps to slot 1
                                     // only when ReadUpLow is false. When ReadUpLow is true, such
                                     // a value falls to slot 2.
                                     if (stbstring.ToUpper() == "BASE") { pos2 = 0; }
                                     if (stbstring.ToUpper() == "BOTTOM") { pos2 = 0; }
                                     if (stbstring.ToUpper() == "CENTER") { pos2 = 1; }
                                }
                                // A child whose pos maps to a slot that is already filled replaces
                                // it. Two children with pos TOP therefore leave only the second
                                // one in slot 2.
                                StbSecColumn_S.StbSecSteelFigureColumn_S.StbSecSteelColumn_S_ThreeTypes[pos2] = new StbModelClass.StbSectionsClass.StbSecColumn_S.StbSecSteelFigureColumn_SClass.StbSecSteelColumn_S_ThreeTypesClass() { pos = stbstring, shape = getNodeAttributeString(stbnodelist[i3], "shape"), strength_main = getNodeAttributeString(stbnodelist[i3], "strength_main"), strength_web = getNodeAttributeString(stbnodelist[i3], "strength_web"), };
                             }
                        }
                    }
                    else if (StbSecBaseProduct_S == true)
                    {
                        stbnode = stblist[i].ChildNodes[i2];
                        // direction_type is read as an integer and height_mortar as a double. Each
                        // value is taken from the attributes of the product element itself.
                        StbSecColumn_S.StbSecBaseProduct_S = new StbModelClass.StbSectionsClass.StbSecColumn_S.StbSecBaseProduct_SClass()
                        {
                        product_company = getNodeAttributeString(stbnode, "product_company")
                        ,product_code = getNodeAttributeString(stbnode, "product_code")
                        ,direction_type = getNodeAttributeInt(stbnode, "direction_type")
                        ,height_mortar = this.GetDouble(stbnode, "height_mortar")
                        };
                    }
                    else if (StbSecBaseConventional_S == true)
                    {
                        // height_mortar goes through the integer helper here, while the product
                        // branch reads it with GetDouble, so the two branches parse the same
                        // attribute name differently.
                        stbnode = stblist[i].ChildNodes[i2];
                        StbSecColumn_S.StbSecBaseConventional_S = new StbModelClass.StbSectionsClass.StbSecColumn_S.StbSecBaseConventional_SClass()
                        {
                            height_mortar = getNodeAttributeInt(stbnode, "height_mortar")
                        };
                        
                        // Unlike the figure branch, each child here is matched by its own name.
                        // Plate, anchor bolt and rib plate children may therefore come in any
                        // order and in any mix, and a second child of the same kind replaces the
                        // first.
                        for (i3 = 0; i3 < stblist[i].ChildNodes[i2].ChildNodes.Count; i3++)
                        {
                        // The flags are declared inside the loop, so each child starts with all
                        // three false.
                        bool StbSecBaseConventional_S_Plate = false;
                        bool StbSecBaseConventional_S_AnchorBolt = false;
                        bool StbSecBaseConventional_S_RibPlate = false;

                        switch (stblist[i].ChildNodes[i2].ChildNodes[i3].Name)
                        {
                            case "StbSecBaseConventional_S_Plate": StbSecBaseConventional_S_Plate = true; break;
                            case "StbSecBaseConventional_S_AnchorBolt": StbSecBaseConventional_S_AnchorBolt = true; break;
                            case "StbSecBaseConventional_S_RibPlate": StbSecBaseConventional_S_RibPlate = true; break;
                        }
                        // The upper-case match follows the same ReadUpLow rule as the levels above
                        // it.
                        if (ReadUpLow == false)
                        {
                             switch (stblist[i].ChildNodes[i2].ChildNodes[i3].Name.ToUpper())
                             {
                            case "STBSECBASECONVENTIONAL_S_PLATE": StbSecBaseConventional_S_Plate = true; break;
                            case "STBSECBASECONVENTIONAL_S_ANCHORBOLT": StbSecBaseConventional_S_AnchorBolt = true; break;
                            case "STBSECBASECONVENTIONAL_S_RIBPLATE": StbSecBaseConventional_S_RibPlate = true; break;
                            }
                        }
                
                        // The list is fetched again on each iteration, but it is the same child
                        // list being looped over. stbnodelist[i3] is therefore always the child
                        // whose name set the flag.
                        stbnodelist = stblist[i].ChildNodes[i2].ChildNodes;

                        if (StbSecBaseConventional_S_Plate == true)
                        {
                            // Of the fifteen plate values, only strength is kept as a string. The
                            // B, C1 to C4, t, D_bolthole and offset values all go through
                            // GetDouble.
                            StbSecColumn_S.StbSecBaseConventional_S.StbSecBaseConventional_S_Plate = new StbModelClass.StbSectionsClass.StbSecColumn_S.StbSecBaseConventional_SClass.StbSecBaseConventional_S_PlateClass()
                            {
                            B_X = this.GetDouble(stbnodelist[i3], "B_X")
                            ,B_Y = this.GetDouble(stbnodelist[i3], "B_Y")
                            ,C1_X = this.GetDouble(stbnodelist[i3], "C1_X")
                            ,C1_Y = this.GetDouble(stbnodelist[i3], "C1_Y")
                            ,C2_X = this.GetDouble(stbnodelist[i3], "C2_X")
                            ,C2_Y = this.GetDouble(stbnodelist[i3], "C2_Y")
                            ,C3_X = this.GetDouble(stbnodelist[i3], "C3_X")
                            ,C3_Y = this.GetDouble(stbnodelist[i3], "C3_Y")
                            ,C4_X = this.GetDouble(stbnodelist[i3], "C4_X")
                            ,C4_Y = this.GetDouble(stbnodelist[i3], "C4_Y")
                            ,t = this.GetDouble(stbnodelist[i3], "t")
                            ,strength = getNodeAttributeString(stbnodelist[i3], "strength")
                            ,D_bolthole = this.GetDouble(stbnodelist[i3], "D_bolthole")
                            ,offset_X = this.GetDouble(stbnodelist[i3], "offset_X")
                            ,offset_Y = this.GetDouble(stbnodelist[i3], "offset_Y")
                            };
                        }
                        else if (StbSecBaseConventional_S_AnchorBolt == true)
                        {
                            // Eleven values are read: N_X and N_Y as integers, the D1, D2 and
                            // length_bolt values as doubles, and the four bolt descriptors as
                            // strings.
                            StbSecColumn_S.StbSecBaseConventional_S.StbSecBaseConventional_S_AnchorBolt = new StbModelClass.StbSectionsClass.StbSecColumn_S.StbSecBaseConventional_SClass.StbSecBaseConventional_S_AnchorBoltClass()
                            {
                            N_X = getNodeAttributeInt(stbnodelist[i3], "N_X")
                            ,N_Y = getNodeAttributeInt(stbnodelist[i3], "N_Y")
                            ,D1_X = this.GetDouble(stbnodelist[i3], "D1_X")
                            ,D1_Y = this.GetDouble(stbnodelist[i3], "D1_Y")
                            ,D2_X = this.GetDouble(stbnodelist[i3], "D2_X")
                            ,D2_Y = this.GetDouble(stbnodelist[i3], "D2_Y")
                            ,length_bolt = this.GetDouble(stbnodelist[i3], "length_bolt")
                            ,kind_bolt = getNodeAttributeString(stbnodelist[i3], "kind_bolt")
                            ,name_bolt = getNodeAttributeString(stbnodelist[i3], "name_bolt")
                            ,strength_bolt = getNodeAttributeString(stbnodelist[i3], "strength_bolt")
                            ,arrangement_bolt = getNodeAttributeString(stbnodelist[i3], "arrangement_bolt")
                            };
                        }
                        else if (StbSecBaseConventional_S_RibPlate == true)
                        {
                            // A1, A2, N_X and N_Y go through the integer helper. B1, B2, t and the
                            // two length_e values are read as doubles, and strength as a string.
                            StbSecColumn_S.StbSecBaseConventional_S.StbSecBaseConventional_S_RibPlate = new StbModelClass.StbSectionsClass.StbSecColumn_S.StbSecBaseConventional_SClass.StbSecBaseConventional_S_RibPlateClass()
                            {
                            A1 = getNodeAttributeInt(stbnodelist[i3], "A1")
                            ,A2 = getNodeAttributeInt(stbnodelist[i3], "A2")
                            ,B1 = this.GetDouble(stbnodelist[i3], "B1")
                            ,B2 = this.GetDouble(stbnodelist[i3], "B2")
                            ,t = this.GetDouble(stbnodelist[i3], "t")
                            ,strength = getNodeAttributeString(stbnodelist[i3], "strength")
                            ,N_X = getNodeAttributeInt(stbnodelist[i3], "N_X")
                            ,N_Y = getNodeAttributeInt(stbnodelist[i3], "N_Y")
                            ,length_e_X = this.GetDouble(stbnodelist[i3], "length_e_X")
                            ,length_e_Y = this.GetDouble(stbnodelist[i3], "length_e_Y")
                            };
                        }
                        }
                    }
                }
    
                // Every element is added to the list, even one without any recognised child. In
                // that case all child properties stay null.
                StbModel.StbSections.StbSecColumns_S.Add(StbSecColumn_S);
            }
            #endregion
    #region チェック
            // This check pass runs only after all entries are read. Warnings therefore report
            // names only and never stop or change the reading above.
            for (i = 0; i < stblist.Count; i++)
            {
                // Attribute names are compared here without regard to case, whatever the ReadUpLow
                // setting is. A name accepted here may still not be read above when ReadUpLow is
                // true.
                for (i2 = 0; i2 < stblist[i].Attributes.Count; i2++)
                {
                    // blcheck starts true and any match clears it, so an attribute is reported
                    // only when none of the six names fits. These are the same six names the
                    // reading pass takes from a column element.
                    bool blcheck = true;
                    // string.Compare with true as its third argument ignores case under the
                    // current culture, so ID or Floor both count as known names.
                    if (string.Compare(stblist[i].Attributes[i2].Name, "id", true) == 0) { blcheck = false; }
                    if (string.Compare(stblist[i].Attributes[i2].Name, "guid", true) == 0) { blcheck = false; }
                    if (string.Compare(stblist[i].Attributes[i2].Name, "name", true) == 0) { blcheck = false; }
                    if (string.Compare(stblist[i].Attributes[i2].Name, "floor", true) == 0) { blcheck = false; }
                    if (string.Compare(stblist[i].Attributes[i2].Name, "kind_column", true) == 0) { blcheck = false; }
                    if (string.Compare(stblist[i].Attributes[i2].Name, "isReferenceDirection", true) == 0) { blcheck = false; }

                    if (blcheck == true)
                    {
                        // A warning is raised once for each unrecognised attribute on each entry,
                        // so repeated names produce repeated warnings.
                        Warning(elmName + "に認識できない属性があります。[" + stblist[i].Attributes[i2].Name + "]");
                    }
                }
                
                // Each child element is checked against the three known kinds. An unknown child
                // gets a warning and is then checked no further.
                for (i2 = 0; i2 < stblist[i].ChildNodes.Count; i2++)
                {
                    // blcheck is declared here for the child loop and reused, without being
                    // declared again, by the deeper attribute and child checks inside it. Each of
                    // those checks sets it back to true first.
                    bool blcheck = true;
                    if (string.Compare(stblist[i].ChildNodes[i2].Name, "StbSecSteelFigureColumn_S", true) == 0) { blcheck = false; }
                    if (string.Compare(stblist[i].ChildNodes[i2].Name, "StbSecBaseProduct_S", true) == 0) { blcheck = false; }
                    if (string.Compare(stblist[i].ChildNodes[i2].Name, "StbSecBaseConventional_S", true) == 0) { blcheck = false; }
                    
                    if (blcheck == true)
                    {
                        // Non-element children are checked by name too, so a comment node inside a
                        // column element is reported with the name #comment.
                        Warning(elmName + "に認識できない子要素があります。[" + stblist[i].ChildNodes[i2].Name + "]");
                    }
                    
                    
                    // The figure element's own attributes are checked first. Its child layouts are
                    // checked after them.
                    if (string.Compare(stblist[i].ChildNodes[i2].Name, "StbSecSteelFigureColumn_S", true) == 0)
                    {
                        // The figure element accepts three attribute names, the same three the
                        // reading pass takes from it.
                        for (i3 = 0; i3 < stblist[i].ChildNodes[i2].Attributes.Count; i3++)
                        {
                            // blcheck is reset for each attribute. Without the reset, a known
                            // attribute would leave it false and hide every unknown attribute
                            // after it on the same element.
                            blcheck = true;
                            if (string.Compare(stblist[i].ChildNodes[i2].Attributes[i3].Name, "base_type", true) == 0) { blcheck = false; }
                            if (string.Compare(stblist[i].ChildNodes[i2].Attributes[i3].Name, "joint_id_top", true) == 0) { blcheck = false; }
                            if (string.Compare(stblist[i].ChildNodes[i2].Attributes[i3].Name, "joint_id_bottom", true) == 0) { blcheck = false; }

                            if (blcheck == true)
                            {
                                Warning(elmName + "に認識できない属性があります。[" + stblist[i].ChildNodes[i2].Attributes[i3].Name + "]");
                            }
                        }
                            // Every child of the figure is checked by its own name. Each child's
                            // attributes are therefore compared against the list for the layout
                            // that child names.
                            for (i4 = 0; i4 < stblist[i].ChildNodes[i2].ChildNodes.Count; i4++)
                            {
                                blcheck = true;
                                if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Name, "StbSecSteelColumn_S_Same", true) == 0) { blcheck = false; }
                                if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Name, "StbSecSteelColumn_S_NotSame", true) == 0) { blcheck = false; }
                                if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Name, "StbSecSteelColumn_S_ThreeTypes", true) == 0) { blcheck = false; }
                                
                                if (blcheck == true)
                                {
                                    // Layout children get the same child-element message as
                                    // top-level children. Only the bracketed name shows which
                                    // level the element came from.
                                    Warning(elmName + "に認識できない子要素があります。[" + stblist[i].ChildNodes[i2].ChildNodes[i4].Name + "]");
                                }
                                
                                // The Same list has no pos entry, so a pos attribute on a Same
                                // child is reported as unrecognised.
                                if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Name, "StbSecSteelColumn_S_Same", true) == 0)
                                {
                                    // i3 is reset here. The figure's attribute loop that also used
                                    // it ended before the i4 loop started.
                                    for (i3 = 0; i3 < stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes.Count; i3++)
                                    {
                                    blcheck = true;
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "shape", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "strength_main", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "strength_web", true) == 0) { blcheck = false; }
                                    
                                    if (blcheck == true)
                                    {
                                        Warning(elmName + "に認識できない属性があります。[" + stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name + "]");
                                    }
                                    }
                                }
                                // NotSame and ThreeTypes accept the same four names: pos plus the
                                // three shared with Same.
                                if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Name, "StbSecSteelColumn_S_NotSame", true) == 0)
                                {
                                    for (i3 = 0; i3 < stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes.Count; i3++)
                                    {
                                    blcheck = true;
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "pos", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "shape", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "strength_main", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "strength_web", true) == 0) { blcheck = false; }
                                    
                                    if (blcheck == true)
                                    {
                                        Warning(elmName + "に認識できない属性があります。[" + stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name + "]");
                                    }
                                    }
                                }
                                if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Name, "StbSecSteelColumn_S_ThreeTypes", true) == 0)
                                {
                                    for (i3 = 0; i3 < stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes.Count; i3++)
                                    {
                                    blcheck = true;
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "pos", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "shape", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "strength_main", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "strength_web", true) == 0) { blcheck = false; }
                                    
                                    if (blcheck == true)
                                    {
                                        Warning(elmName + "に認識できない属性があります。[" + stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name + "]");
                                    }
                                }
                            }
                        }
                    }
                    
                    
                    // The product element has no children that are checked. Only its four
                    // attributes are compared.
                    if (string.Compare(stblist[i].ChildNodes[i2].Name, "StbSecBaseProduct_S", true) == 0)
                    {
                        for (i3 = 0; i3 < stblist[i].ChildNodes[i2].Attributes.Count; i3++)
                        {
                            blcheck = true;
                            if (string.Compare(stblist[i].ChildNodes[i2].Attributes[i3].Name, "product_company", true) == 0) { blcheck = false; }
                            if (string.Compare(stblist[i].ChildNodes[i2].Attributes[i3].Name, "product_code", true) == 0) { blcheck = false; }
                            if (string.Compare(stblist[i].ChildNodes[i2].Attributes[i3].Name, "direction_type", true) == 0) { blcheck = false; }
                            if (string.Compare(stblist[i].ChildNodes[i2].Attributes[i3].Name, "height_mortar", true) == 0) { blcheck = false; }

                            if (blcheck == true)
                            {
                                Warning(elmName + "に認識できない属性があります。[" + stblist[i].ChildNodes[i2].Attributes[i3].Name + "]");
                            }
                        }
                    }
                    
                    
                    // height_mortar is the only attribute recognised on the conventional element.
                    // Any other attribute gets a warning.
                    if (string.Compare(stblist[i].ChildNodes[i2].Name, "StbSecBaseConventional_S", true) == 0)
                    {
                        for (i3 = 0; i3 < stblist[i].ChildNodes[i2].Attributes.Count; i3++)
                        {
                            blcheck = true;
                            if (string.Compare(stblist[i].ChildNodes[i2].Attributes[i3].Name, "height_mortar", true) == 0) { blcheck = false; }

                            if (blcheck == true)
                            {
                                Warning(elmName + "に認識できない属性があります。[" + stblist[i].ChildNodes[i2].Attributes[i3].Name + "]");
                            }
                        }
                            // The conventional element's children are checked by their own names,
                            // the same way the reading pass picks each child. Both passes
                            // therefore agree on which children count.
                            for (i4 = 0; i4 < stblist[i].ChildNodes[i2].ChildNodes.Count; i4++)
                            {
                                blcheck = true;
                                if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Name, "StbSecBaseConventional_S_Plate", true) == 0) { blcheck = false; }
                                if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Name, "StbSecBaseConventional_S_AnchorBolt", true) == 0) { blcheck = false; }
                                if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Name, "StbSecBaseConventional_S_RibPlate", true) == 0) { blcheck = false; }
                                
                                if (blcheck == true)
                                {
                                    Warning(elmName + "に認識できない子要素があります。[" + stblist[i].ChildNodes[i2].ChildNodes[i4].Name + "]");
                                }
                                
                                // These fifteen plate names are the same fifteen the reading pass
                                // takes.
                                if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Name, "StbSecBaseConventional_S_Plate", true) == 0)
                                {
                                    for (i3 = 0; i3 < stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes.Count; i3++)
                                    {
                                    blcheck = true;
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "B_X", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "B_Y", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "C1_X", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "C1_Y", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "C2_X", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "C2_Y", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "C3_X", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "C3_Y", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "C4_X", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "C4_Y", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "t", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "strength", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "D_bolthole", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "offset_X", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "offset_Y", true) == 0) { blcheck = false; }
                                    
                                    if (blcheck == true)
                                    {
                                        Warning(elmName + "に認識できない属性があります。[" + stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name + "]");
                                    }
                                    }
                                }
                                // The eleven anchor bolt names are listed in a different order
                                // from the reading pass. This has no effect, because each test
                                // stands on its own.
                                if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Name, "StbSecBaseConventional_S_AnchorBolt", true) == 0)
                                {
                                    for (i3 = 0; i3 < stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes.Count; i3++)
                                    {
                                    blcheck = true;
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "kind_bolt", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "name_bolt", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "length_bolt", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "strength_bolt", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "arrangement_bolt", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "D1_X", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "D2_X", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "D1_Y", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "D2_Y", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "N_X", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "N_Y", true) == 0) { blcheck = false; }
                                    
                                    if (blcheck == true)
                                    {
                                        Warning(elmName + "に認識できない属性があります。[" + stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name + "]");
                                    }
                                    }
                                }
                                // These ten rib plate names match the ten values read into the rib
                                // plate object.
                                if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Name, "StbSecBaseConventional_S_RibPlate", true) == 0)
                                {
                                    for (i3 = 0; i3 < stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes.Count; i3++)
                                    {
                                    blcheck = true;
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "A1", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "A2", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "B1", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "B2", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "t", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "strength", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "N_X", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "N_Y", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "length_e_X", true) == 0) { blcheck = false; }
                                    if (string.Compare(stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name, "length_e_Y", true) == 0) { blcheck = false; }
                                    
                                    if (blcheck == true)
                                    {
                                        Warning(elmName + "に認識できない属性があります。[" + stblist[i].ChildNodes[i2].ChildNodes[i4].Attributes[i3].Name + "]");
                                    }
                                }
                            }
                        }
                    }
                }
                #endregion
            }
   
            // Progress is set to 100 once the checks are done, so the bar does not drop back after
            // the loop above has already reached 100.
            this.SetProgress(elmName + " 読み込み", 100);
        }


    }

}
#endregion
