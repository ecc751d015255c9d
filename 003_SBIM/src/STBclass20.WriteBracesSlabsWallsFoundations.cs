using System.Xml;

public partial class STBclass20
{
    /// <summary>
    /// Writes one StbBraces wrapper holding a StbBrace element per brace, appended to rootElement.
    /// When the list is null or empty, nothing is added to the document and the progress display
    /// stops at 0 without reaching 100.
    /// </summary>
    private void WriteStbBraces(XmlDocument xmlDocument, XmlElement rootElement)
    {
        // StbBraces
        elmName = "ブレース(StbBraces)";
        // Write and increment the progress display
        this.update_pgrs(elmName + " 書き込み", 0);
        // The null check comes before Count, so a missing list and an empty list are treated the
        // same: no empty StbBraces wrapper is ever written.
        if (StbModel.StbMembers.StbBraces != null && StbModel.StbMembers.StbBraces.Count > 0)
        {
            // If there is data, create a wrapper element
            XmlElement element = xmlDocument.CreateElement("StbBraces");
            // Elements are appended in list order, so the output keeps the model's order.
            // Attributes also appear in the order SetAttribute first adds them.
            for (int num = 0; num < StbModel.StbMembers.StbBraces.Count; num++)
            {
                // Write and increment the progress display
                this.update_pgrs(elmName + " 書き込み", (int)((double)(num + 1) / (double)StbModel.StbMembers.StbBraces.Count * 100.0));
                // Create an element for each line
                XmlElement xmlElement = xmlDocument.CreateElement("StbBrace");
                // id Required
                xmlElement.SetAttribute("id", StbModel.StbMembers.StbBraces[num].id.ToString());
                // guid Optional
                if (StbModel.StbMembers.StbBraces[num].guid != "")
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("guid", StbModel.StbMembers.StbBraces[num].guid);
                }
                // name Required
                xmlElement.SetAttribute("name", StbModel.StbMembers.StbBraces[num].name);
                // id_node_start Required
                xmlElement.SetAttribute("id_node_start", StbModel.StbMembers.StbBraces[num].id_node_start.ToString());
                // id_node_end Required
                xmlElement.SetAttribute("id_node_end", StbModel.StbMembers.StbBraces[num].id_node_end.ToString());
                // rotate Optional
                if (StbModel.StbMembers.StbBraces[num].rotate != 0.0)
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("rotate", StbModel.StbMembers.StbBraces[num].rotate.ToString());
                }
                // id_section Required
                xmlElement.SetAttribute("id_section", StbModel.StbMembers.StbBraces[num].id_section.ToString());
                // kind_structure Required
                xmlElement.SetAttribute("kind_structure", StbModel.StbMembers.StbBraces[num].kind_structure);
                // offset_start_X, offset_start_Y, offset_start_Z, offset_end_X, offset_end_Y, offset_end_Z Optional
                if (StbModel.StbMembers.StbBraces[num].offset_start_X != 0.0 || StbModel.StbMembers.StbBraces[num].offset_start_Y != 0.0 || StbModel.StbMembers.StbBraces[num].offset_start_Z != 0.0 || StbModel.StbMembers.StbBraces[num].offset_end_X != 0.0 || StbModel.StbMembers.StbBraces[num].offset_end_Y != 0.0 || StbModel.StbMembers.StbBraces[num].offset_end_Z != 0.0)
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("offset_start_X", StbModel.StbMembers.StbBraces[num].offset_start_X.ToString());
                    // The six offsets form one all-or-none group. If any one of them is non-zero,
                    // all six are written, zeros included; for example, a start X of 50 with the
                    // rest at 0 writes offset_start_X="50" and five attributes of "0".
                    xmlElement.SetAttribute("offset_start_Y", StbModel.StbMembers.StbBraces[num].offset_start_Y.ToString());
                    xmlElement.SetAttribute("offset_start_Z", StbModel.StbMembers.StbBraces[num].offset_start_Z.ToString());
                    xmlElement.SetAttribute("offset_end_X", StbModel.StbMembers.StbBraces[num].offset_end_X.ToString());
                    xmlElement.SetAttribute("offset_end_Y", StbModel.StbMembers.StbBraces[num].offset_end_Y.ToString());
                    xmlElement.SetAttribute("offset_end_Z", StbModel.StbMembers.StbBraces[num].offset_end_Z.ToString());
                }
                // condition_start condition_end Optional
                if (StbModel.StbMembers.StbBraces[num].condition_start != "" || StbModel.StbMembers.StbBraces[num].condition_end != "")
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("condition_start", StbModel.StbMembers.StbBraces[num].condition_start);
                    // Both conditions are written once either one is non-empty, so the other may
                    // be written as an empty attribute value.
                    xmlElement.SetAttribute("condition_end", StbModel.StbMembers.StbBraces[num].condition_end);
                }
                // feature_brace Optional
                if (StbModel.StbMembers.StbBraces[num].feature_brace != "")
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("feature_brace", StbModel.StbMembers.StbBraces[num].feature_brace);
                }
                // joint_start joint_end Optional
                if (StbModel.StbMembers.StbBraces[num].joint_start != 0.0 || StbModel.StbMembers.StbBraces[num].joint_end != 0.0)
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("joint_start", StbModel.StbMembers.StbBraces[num].joint_start.ToString());
                    // All-or-none pair: a non-zero joint_start also writes joint_end, even when it
                    // is 0.
                    xmlElement.SetAttribute("joint_end", StbModel.StbMembers.StbBraces[num].joint_end.ToString());
                }
                // kind_joint_start kind_joint_end Optional
                if (StbModel.StbMembers.StbBraces[num].kind_joint_start != "" || StbModel.StbMembers.StbBraces[num].kind_joint_end != "")
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("kind_joint_start", StbModel.StbMembers.StbBraces[num].kind_joint_start);
                    // Both kinds are written once either is non-empty; the empty one goes out as
                    // an empty string.
                    xmlElement.SetAttribute("kind_joint_end", StbModel.StbMembers.StbBraces[num].kind_joint_end);
                }
                // joint_id_start joint_id_end Optional
                if (StbModel.StbMembers.StbBraces[num].joint_id_start != 0 || StbModel.StbMembers.StbBraces[num].joint_id_end != 0)
                {
                    // If there is content, output it
                    if (StbModel.StbMembers.StbBraces[num].joint_id_start != 0)
                    {
                        // Unlike the other pairs, each joint id is tested on its own inside the
                        // outer check. A zero id is never written, so a start id of 5 with an end
                        // of 0 produces only joint_id_start="5".
                        xmlElement.SetAttribute("joint_id_start", StbModel.StbMembers.StbBraces[num].joint_id_start.ToString());
                    }
                    // Zero is taken to mean "no joint" here, so an id of 0 can never appear in the
                    // output.
                    if (StbModel.StbMembers.StbBraces[num].joint_id_end != 0)
                    {
                        // Reached only when the end id is non-zero, whatever the start id is.
                        xmlElement.SetAttribute("joint_id_end", StbModel.StbMembers.StbBraces[num].joint_id_end.ToString());
                    }
                }
                // Add to XMLに追加
                element.AppendChild(xmlElement);
            }
            // Add to the end element after finishing the following statements
            rootElement.AppendChild(element);
            // Write and increment the progress display
            this.update_pgrs(elmName + " 書き込み", 100);
        }
    }
    /// <summary>
    /// Writes one StbSlabs wrapper with a StbSlab element per slab. An element may carry
    /// StbNodeIdOrder and StbSlabOffsetList children. A null or empty list adds nothing.
    /// </summary>
    private void WriteStbSlabs(XmlDocument xmlDocument, XmlElement rootElement)
    {
        // StbSlabs
        elmName = "スラブ(StbSlabs)";
        // Write and increment the progress display
        this.update_pgrs(elmName + " 書き込み", 0);
        // As with the other members, the null test must stay ahead of Count to avoid a null
        // dereference on a missing list.
        if (StbModel.StbMembers.StbSlabs != null && StbModel.StbMembers.StbSlabs.Count > 0)
        {
            // If there is data, create a wrapper element
            XmlElement element = xmlDocument.CreateElement("StbSlabs");
            // Progress is reported before each slab is built, as a truncated percentage of the
            // slabs done. With 3 slabs the sequence is 33, 66, 100.
            for (int num = 0; num < StbModel.StbMembers.StbSlabs.Count; num++)
            {
                // Write and increment the progress display
                this.update_pgrs(elmName + " 書き込み", (int)((double)(num + 1) / (double)StbModel.StbMembers.StbSlabs.Count * 100.0));
                // Create an element for each line
                XmlElement xmlElement = xmlDocument.CreateElement("StbSlab");
                // id Required
                xmlElement.SetAttribute("id", StbModel.StbMembers.StbSlabs[num].id.ToString());
                // guid Optional
                if (StbModel.StbMembers.StbSlabs[num].guid != "")
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("guid", StbModel.StbMembers.StbSlabs[num].guid);
                }
                // name Required
                xmlElement.SetAttribute("name", StbModel.StbMembers.StbSlabs[num].name);
                // id_section Required
                xmlElement.SetAttribute("id_section", StbModel.StbMembers.StbSlabs[num].id_section.ToString());
                // kind_structure Required
                xmlElement.SetAttribute("kind_structure", StbModel.StbMembers.StbSlabs[num].kind_structure);
                // kind_slab Optional
                if (StbModel.StbMembers.StbSlabs[num].kind_slab != "")
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("kind_slab", StbModel.StbMembers.StbSlabs[num].kind_slab);
                }
                // thickness_add_top, thickness_add_bottom Optional
                if (StbModel.StbMembers.StbSlabs[num].thickness_add_top != 0.0 || StbModel.StbMembers.StbSlabs[num].thickness_add_bottom != 0.0)
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("thickness_add_top", StbModel.StbMembers.StbSlabs[num].thickness_add_top.ToString());
                    // All-or-none pair: either both added thicknesses are written or neither is.
                    xmlElement.SetAttribute("thickness_add_bottom", StbModel.StbMembers.StbSlabs[num].thickness_add_bottom.ToString());
                }
                // direction_load Optional
                if (StbModel.StbMembers.StbSlabs[num].direction_load == "1WAY")
                {
                    // If 1WAY, angle_load angle_main_bar_direction are required
                    xmlElement.SetAttribute("direction_load", StbModel.StbMembers.StbSlabs[num].direction_load);
                    // For "1WAY" both angles are always written, even when they are 0.0, so a
                    // one-way slab always carries angle_load and angle_main_bar_direction. The
                    // comparison is exact and case-sensitive, so "1way" falls to the other branch.
                    xmlElement.SetAttribute("angle_load", StbModel.StbMembers.StbSlabs[num].angle_load.ToString());
                    // Written alongside angle_load in the 1WAY branch with no zero check.
                    xmlElement.SetAttribute("angle_main_bar_direction", StbModel.StbMembers.StbSlabs[num].angle_main_bar_direction.ToString());
                }
                else
                {
                    // If not 1WAY, angle_load angle_main_bar_direction are optional
                    if (StbModel.StbMembers.StbSlabs[num].direction_load != "")
                    {
                        // If there is content, output it
                        xmlElement.SetAttribute("direction_load", StbModel.StbMembers.StbSlabs[num].direction_load);
                    }
                    // Outside the 1WAY case each angle is written only when non-zero. Because each
                    // angle is checked on its own, one can be written without the other.
                    if (StbModel.StbMembers.StbSlabs[num].angle_load != 0.0)
                    {
                        // If there is content, output it
                        xmlElement.SetAttribute("angle_load", StbModel.StbMembers.StbSlabs[num].angle_load.ToString());
                    }
                    // Tested separately from angle_load, so either angle can appear alone.
                    if (StbModel.StbMembers.StbSlabs[num].angle_main_bar_direction != 0.0)
                    {
                        // If there is content, output it
                        xmlElement.SetAttribute("angle_main_bar_direction", StbModel.StbMembers.StbSlabs[num].angle_main_bar_direction.ToString());
                    }
                }
                // isFoundation Required
                xmlElement.SetAttribute("isFoundation", StbModel.StbMembers.StbSlabs[num].isFoundation.ToString().ToLower());
                // type_haunch Optional
                if (StbModel.StbMembers.StbSlabs[num].type_haunch != "")
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("type_haunch", StbModel.StbMembers.StbSlabs[num].type_haunch);
                }
                // StbNodeIdOrder Required
                if (StbModel.StbMembers.StbSlabs[num].StbNodeIdOrder != null && StbModel.StbMembers.StbSlabs[num].StbNodeIdOrder.id.Count > 0)
                {
                    // Element content generation
                    string text = "";
                    // Joins the node ids with single spaces and no trailing space, so ids 3, 7, 12
                    // become "3 7 12". An empty id list skips the whole StbNodeIdOrder element
                    // because of the check above.
                    for (int nodecnt = 0; nodecnt < StbModel.StbMembers.StbSlabs[num].StbNodeIdOrder.id.Count; nodecnt++)
                    {
                        // Each id is added with ToString, and repeated ids are kept as they are,
                        // in list order.
                        text += StbModel.StbMembers.StbSlabs[num].StbNodeIdOrder.id[nodecnt].ToString();
                        // Add a space except at the end of the line
                        if (nodecnt != StbModel.StbMembers.StbSlabs[num].StbNodeIdOrder.id.Count - 1)
                        {
                            // The separator is skipped after the last id only, so a single id
                            // gives "3" with no spaces.
                            text += " ";
                        }
                    }
                    // Create an element
                    XmlElement element2 = xmlDocument.CreateElement("StbNodeIdOrder");
                    // Output content
                    element2.InnerText = text;
                    // Add as a child element直下の子要素として追加
                    xmlElement.AppendChild(element2);
                }
                // StbSlabOffsetList
                if (StbModel.StbMembers.StbSlabs[num].StbSlabOffsetList != null && StbModel.StbMembers.StbSlabs[num].StbSlabOffsetList.StbSlabOffset.Count > 0)
                {
                    // Create a wrapper element
                    XmlElement element3 = xmlDocument.CreateElement("StbSlabOffsetList");
                    // Every offset entry writes id_node and all three offsets, even when they are
                    // zero. Unlike the member-level offsets, these are never left out.
                    for (int offsetcnt = 0; offsetcnt < StbModel.StbMembers.StbSlabs[num].StbSlabOffsetList.StbSlabOffset.Count; offsetcnt++)
                    {
                        // Create an element for each line
                        XmlElement element4 = xmlDocument.CreateElement("StbSlabOffset");
                        // id_node Required
                        element4.SetAttribute("id_node", StbModel.StbMembers.StbSlabs[num].StbSlabOffsetList.StbSlabOffset[offsetcnt].id_node.ToString());
                        // offset_X, offset_Y, offset_Z Optional
                        element4.SetAttribute("offset_X", StbModel.StbMembers.StbSlabs[num].StbSlabOffsetList.StbSlabOffset[offsetcnt].offset_X.ToString());
                        // Written with no zero check, so "0" appears whenever the value is 0.
                        element4.SetAttribute("offset_Y", StbModel.StbMembers.StbSlabs[num].StbSlabOffsetList.StbSlabOffset[offsetcnt].offset_Y.ToString());
                        // Written with no zero check, in the same way as offset_X and offset_Y.
                        element4.SetAttribute("offset_Z", StbModel.StbMembers.StbSlabs[num].StbSlabOffsetList.StbSlabOffset[offsetcnt].offset_Z.ToString());
                        // Add to the wrapper element in the parent XML
                        element3.AppendChild(element4);
                    }
                    // Add as a child element
                    xmlElement.AppendChild(element3);
                }
                // Add to XMLに追加
                element.AppendChild(xmlElement);
            }
            // Add to the end element after finishing the following statements
            rootElement.AppendChild(element);
            // Write and increment the progress display
            this.update_pgrs(elmName + " 書き込み", 100);
        }
    }
    /// <summary>
    /// Writes one StbWalls wrapper with a StbWall element per wall. An element may carry
    /// StbNodeIdOrder, StbWallOffsetList and StbOpenIdList children. A null or empty list adds
    /// nothing.
    /// </summary>
    private void WriteStbWalls(XmlDocument xmlDocument, XmlElement rootElement)
    {
        // StbWalls
        elmName = "壁(StbWalls)";
        // Write and increment the progress display
        this.update_pgrs(elmName + " 書き込み", 0);
        // The null check is evaluated before Count; with no walls no wrapper is written and
        // progress stays at 0.
        if (StbModel.StbMembers.StbWalls != null && StbModel.StbMembers.StbWalls.Count > 0)
        {
            // If there is data, create a wrapper element
            XmlElement element = xmlDocument.CreateElement("StbWalls");
            // Walls are written in list order. The child elements of each wall follow the fixed
            // order used below: node order, then offsets, then openings.
            for (int num = 0; num < StbModel.StbMembers.StbWalls.Count; num++)
            {
                // Write and increment the progress display
                this.update_pgrs(elmName + " 書き込み", (int)((double)(num + 1) / (double)StbModel.StbMembers.StbWalls.Count * 100.0));
                // Create an element for each line
                XmlElement xmlElement = xmlDocument.CreateElement("StbWall");
                // id Required
                xmlElement.SetAttribute("id", StbModel.StbMembers.StbWalls[num].id.ToString());
                // guid Optional
                if (StbModel.StbMembers.StbWalls[num].guid != "")
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("guid", StbModel.StbMembers.StbWalls[num].guid);
                }
                // name Required
                xmlElement.SetAttribute("name", StbModel.StbMembers.StbWalls[num].name);
                // id_section Required
                xmlElement.SetAttribute("id_section", StbModel.StbMembers.StbWalls[num].id_section.ToString());
                // kind_structure Required
                xmlElement.SetAttribute("kind_structure", StbModel.StbMembers.StbWalls[num].kind_structure);
                // kind_layout Optional
                if (StbModel.StbMembers.StbWalls[num].kind_layout != "")
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("kind_layout", StbModel.StbMembers.StbWalls[num].kind_layout);
                }
                // thickness_add_right thickness_add_left Optional
                if (StbModel.StbMembers.StbWalls[num].thickness_add_right != 0.0 || StbModel.StbMembers.StbWalls[num].thickness_add_left != 0.0)
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("thickness_add_right", StbModel.StbMembers.StbWalls[num].thickness_add_right.ToString());
                    // All-or-none pair: a non-zero right addition also writes the left one as "0",
                    // and the reverse.
                    xmlElement.SetAttribute("thickness_add_left", StbModel.StbMembers.StbWalls[num].thickness_add_left.ToString());
                }
                // kind_wall Optional
                if (StbModel.StbMembers.StbWalls[num].kind_wall != "")
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("kind_wall", StbModel.StbMembers.StbWalls[num].kind_wall);
                }
                // slit_upper slit_bottom slit_right slit_left Optional
                if (StbModel.StbMembers.StbWalls[num].slit_upper != 0.0 || StbModel.StbMembers.StbWalls[num].slit_bottom != 0.0 || StbModel.StbMembers.StbWalls[num].slit_right != 0.0 || StbModel.StbMembers.StbWalls[num].slit_left != 0.0)
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("slit_upper", StbModel.StbMembers.StbWalls[num].slit_upper.ToString());
                    // The four slit widths form one group. If any is non-zero, all four are
                    // written.
                    xmlElement.SetAttribute("slit_bottom", StbModel.StbMembers.StbWalls[num].slit_bottom.ToString());
                    // Part of the slit group, so it may be written as "0".
                    xmlElement.SetAttribute("slit_right", StbModel.StbMembers.StbWalls[num].slit_right.ToString());
                    // The last of the slit group; these are written only together with the other
                    // three.
                    xmlElement.SetAttribute("slit_left", StbModel.StbMembers.StbWalls[num].slit_left.ToString());
                }
                // type_outside Optional
                if (StbModel.StbMembers.StbWalls[num].type_outside != "")
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("type_outside", StbModel.StbMembers.StbWalls[num].type_outside);
                }
                // isPress Required
                xmlElement.SetAttribute("isPress", StbModel.StbMembers.StbWalls[num].isPress.ToString().ToLower());
                // sb_kind_bui Required
                xmlElement.SetAttribute("sb_kind_bui", StbModel.StbMembers.StbWalls[num].sb_kind_bui.ToString());
                // StbNodeIdOrder Required
                if (StbModel.StbMembers.StbWalls[num].StbNodeIdOrder != null && StbModel.StbMembers.StbWalls[num].StbNodeIdOrder.id.Count > 0)
                {
                    // Element content生成
                    string text = "";
                    // Builds the same space-separated id list as for slabs: ids 1, 2, 5, 4 become
                    // "1 2 5 4".
                    for (int nodecnt = 0; nodecnt < StbModel.StbMembers.StbWalls[num].StbNodeIdOrder.id.Count; nodecnt++)
                    {
                        // The ids keep their list order, which is the order written.
                        text += StbModel.StbMembers.StbWalls[num].StbNodeIdOrder.id[nodecnt].ToString();
                        // Add a space except at the end of the line
                        if (nodecnt != StbModel.StbMembers.StbWalls[num].StbNodeIdOrder.id.Count - 1)
                        {
                            // No separator after the final id, so the text never ends in a space.
                            text += " ";
                        }
                    }
                    // Create an element
                    XmlElement element2 = xmlDocument.CreateElement("StbNodeIdOrder");
                    // Output content
                    element2.InnerText = text;
                    // Add as a child element
                    xmlElement.AppendChild(element2);
                }
                // StbWallOffsetList
                if (StbModel.StbMembers.StbWalls[num].StbWallOffsetList != null && StbModel.StbMembers.StbWalls[num].StbWallOffsetList.StbWallOffset.Count > 0)
                {
                    // Create a wrapper element
                    XmlElement element3 = xmlDocument.CreateElement("StbWallOffsetList");
                    // Each wall offset writes id_node and all three offsets unconditionally, zeros
                    // included.
                    for (int offsetcnt = 0; offsetcnt < StbModel.StbMembers.StbWalls[num].StbWallOffsetList.StbWallOffset.Count; offsetcnt++)
                    {
                        // Create an element for each line
                        XmlElement element4 = xmlDocument.CreateElement("StbWallOffset");
                        // id_node Required
                        element4.SetAttribute("id_node", StbModel.StbMembers.StbWalls[num].StbWallOffsetList.StbWallOffset[offsetcnt].id_node.ToString());
                        // offset_X, offset_Y, offset_Z Optional
                        element4.SetAttribute("offset_X", StbModel.StbMembers.StbWalls[num].StbWallOffsetList.StbWallOffset[offsetcnt].offset_X.ToString());
                        // Written even when 0.
                        element4.SetAttribute("offset_Y", StbModel.StbMembers.StbWalls[num].StbWallOffsetList.StbWallOffset[offsetcnt].offset_Y.ToString());
                        // Written even when 0.
                        element4.SetAttribute("offset_Z", StbModel.StbMembers.StbWalls[num].StbWallOffsetList.StbWallOffset[offsetcnt].offset_Z.ToString());
                        // Add to the wrapper element in the parent XML
                        element3.AppendChild(element4);
                    }
                    // Add as a child element
                    xmlElement.AppendChild(element3);
                }
                // StbOpenIdList.StbOpenId
                if (StbModel.StbMembers.StbWalls[num].StbOpenIdList != null && StbModel.StbMembers.StbWalls[num].StbOpenIdList.StbOpenId != null && StbModel.StbMembers.StbWalls[num].StbOpenIdList.StbOpenId.Count > 0)
                {
                    // Create a wrapper element
                    XmlElement element5 = xmlDocument.CreateElement("StbOpenIdList");
                    // StbOpenId itself is also checked for null before Count. Each opening writes
                    // only its id, and duplicates are written as they are.
                    for (int offsetcnt = 0; offsetcnt < StbModel.StbMembers.StbWalls[num].StbOpenIdList.StbOpenId.Count; offsetcnt++)
                    {
                        // Create an element for each line
                        XmlElement element6 = xmlDocument.CreateElement("StbOpenId");
                        // id Required
                        element6.SetAttribute("id", StbModel.StbMembers.StbWalls[num].StbOpenIdList.StbOpenId[offsetcnt].id.ToString());
                        // Add to the wrapper element in the parent XML
                        element5.AppendChild(element6);
                    }
                    // Add as a child element
                    xmlElement.AppendChild(element5);
                }
                // Add to XMLに追加
                element.AppendChild(xmlElement);
            }
            // Add to the end element after finishing the following statements
            rootElement.AppendChild(element);
            // Write and increment the progress display
            this.update_pgrs(elmName + " 書き込み", 100);
        }
    }
    /// <summary>
    /// Writes one StbFootings wrapper with a StbFooting element per footing. A null or empty list
    /// adds nothing.
    /// </summary>
    private void WriteStbFootings(XmlDocument xmlDocument, XmlElement rootElement)
    {
        // StbFootings
        elmName = "フーチング(StbFootings)";
        // Write and increment the progress display
        this.update_pgrs(elmName + " 書き込み", 0);
        // A missing and an empty list are handled alike: no wrapper, and no final 100 progress
        // update.
        if (StbModel.StbMembers.StbFootings != null && StbModel.StbMembers.StbFootings.Count > 0)
        {
            // If there is data, create a wrapper element
            XmlElement element = xmlDocument.CreateElement("StbFootings");
            // Progress for footing n of N is (n/N)*100, cut to an integer; 1 of 4 reports 25.
            for (int num = 0; num < StbModel.StbMembers.StbFootings.Count; num++)
            {
                // Write and increment the progress display
                this.update_pgrs(elmName + " 書き込み", (int)((double)(num + 1) / (double)StbModel.StbMembers.StbFootings.Count * 100.0));
                // Create an element for each line
                XmlElement xmlElement = xmlDocument.CreateElement("StbFooting");
                // id Required
                xmlElement.SetAttribute("id", StbModel.StbMembers.StbFootings[num].id.ToString());
                // guid Optional
                if (StbModel.StbMembers.StbFootings[num].guid != "")
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("guid", StbModel.StbMembers.StbFootings[num].guid);
                }
                // name Required
                xmlElement.SetAttribute("name", StbModel.StbMembers.StbFootings[num].name);
                // id_node Required
                xmlElement.SetAttribute("id_node", StbModel.StbMembers.StbFootings[num].id_node.ToString());
                // rotate Optional
                if (StbModel.StbMembers.StbFootings[num].rotate != 0.0)
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("rotate", StbModel.StbMembers.StbFootings[num].rotate.ToString());
                }
                // id_section Required
                xmlElement.SetAttribute("id_section", StbModel.StbMembers.StbFootings[num].id_section.ToString());
                // offset_X offset_Y Optional
                if (StbModel.StbMembers.StbFootings[num].offset_X != 0.0 || StbModel.StbMembers.StbFootings[num].offset_Y != 0.0)
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("offset_X", StbModel.StbMembers.StbFootings[num].offset_X.ToString());
                    // All-or-none pair: both offsets are written once either is non-zero.
                    xmlElement.SetAttribute("offset_Y", StbModel.StbMembers.StbFootings[num].offset_Y.ToString());
                }
                // level_bottom Optional
                if (StbModel.StbMembers.StbFootings[num].level_bottom != 0.0)
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("level_bottom", StbModel.StbMembers.StbFootings[num].level_bottom.ToString());
                }
                // thickness_add_start_X thickness_add_end_X thickness_add_start_Y thickness_add_end_Y thickness_add_top thickness_add_bottom Optional
                if (
                    StbModel.StbMembers.StbFootings[num].thickness_add_start_X != 0.0
                    || StbModel.StbMembers.StbFootings[num].thickness_add_end_X != 0.0
                    || StbModel.StbMembers.StbFootings[num].thickness_add_start_Y != 0.0
                    || StbModel.StbMembers.StbFootings[num].thickness_add_end_Y != 0.0
                    || StbModel.StbMembers.StbFootings[num].thickness_add_top != 0.0
                    || StbModel.StbMembers.StbFootings[num].thickness_add_bottom != 0.0)
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("thickness_add_start_X", StbModel.StbMembers.StbFootings[num].thickness_add_start_X.ToString());
                    // Six added thicknesses form one group. If any is non-zero, all six are
                    // written, zeros included.
                    xmlElement.SetAttribute("thickness_add_end_X", StbModel.StbMembers.StbFootings[num].thickness_add_end_X.ToString());
                    // Part of the thickness group; this may be written as "0".
                    xmlElement.SetAttribute("thickness_add_start_Y", StbModel.StbMembers.StbFootings[num].thickness_add_start_Y.ToString());
                    // Part of the thickness group.
                    xmlElement.SetAttribute("thickness_add_end_Y", StbModel.StbMembers.StbFootings[num].thickness_add_end_Y.ToString());
                    // Part of the thickness group.
                    xmlElement.SetAttribute("thickness_add_top", StbModel.StbMembers.StbFootings[num].thickness_add_top.ToString());
                    // The last of the thickness group, written only with the other five.
                    xmlElement.SetAttribute("thickness_add_bottom", StbModel.StbMembers.StbFootings[num].thickness_add_bottom.ToString());
                }
                // Add to XMLに追加
                element.AppendChild(xmlElement);
            }
            // Add to the end element after finishing the following statements
            rootElement.AppendChild(element);
            // Write and increment the progress display
            this.update_pgrs(elmName + " 書き込み", 100);
        }
    }
    /// <summary>
    /// Writes one StbStripFootings wrapper with a StbStripFooting element per strip footing. A null
    /// or empty list adds nothing.
    /// </summary>
    private void WriteStbStripFootings(XmlDocument xmlDocument, XmlElement rootElement)
    {
        // StbStripFootings
        elmName = "布基礎(StbStripFootings)";
        // Write and increment the progress display
        this.update_pgrs(elmName + " 書き込み", 0);
        // The null test comes first, so a missing list skips the method body.
        if (StbModel.StbMembers.StbStripFootings != null && StbModel.StbMembers.StbStripFootings.Count > 0)
        {
            // If there is data, create a wrapper element
            XmlElement element = xmlDocument.CreateElement("StbStripFootings");
            // Strip footings are written in list order, with progress reported before each one.
            for (int num = 0; num < StbModel.StbMembers.StbStripFootings.Count; num++)
            {
                // Write and increment the progress display
                this.update_pgrs(elmName + " 書き込み", (int)((double)(num + 1) / (double)StbModel.StbMembers.StbStripFootings.Count * 100.0));
                // Create an element for each line
                XmlElement xmlElement = xmlDocument.CreateElement("StbStripFooting");
                // id Required
                xmlElement.SetAttribute("id", StbModel.StbMembers.StbStripFootings[num].id.ToString());
                // guid Optional
                if (StbModel.StbMembers.StbStripFootings[num].guid != "")
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("guid", StbModel.StbMembers.StbStripFootings[num].guid);
                }
                // name Required
                xmlElement.SetAttribute("name", StbModel.StbMembers.StbStripFootings[num].name);
                // id_node_start Required
                xmlElement.SetAttribute("id_node_start", StbModel.StbMembers.StbStripFootings[num].id_node_start.ToString());
                // id_node_end Required
                xmlElement.SetAttribute("id_node_end", StbModel.StbMembers.StbStripFootings[num].id_node_end.ToString());
                // id_section Required
                xmlElement.SetAttribute("id_section", StbModel.StbMembers.StbStripFootings[num].id_section.ToString());
                // kind_structure Required
                xmlElement.SetAttribute("kind_structure", StbModel.StbMembers.StbStripFootings[num].kind_structure);
                // level Optional
                if (StbModel.StbMembers.StbStripFootings[num].level != 0.0)
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("level", StbModel.StbMembers.StbStripFootings[num].level.ToString());
                }
                // offset Optional
                if (StbModel.StbMembers.StbStripFootings[num].offset != 0.0)
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("offset", StbModel.StbMembers.StbStripFootings[num].offset.ToString());
                }
                // length_ex_start length_ex_end Optional
                if (StbModel.StbMembers.StbStripFootings[num].length_ex_start != 0.0 || StbModel.StbMembers.StbStripFootings[num].length_ex_end != 0.0)
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("length_ex_start", StbModel.StbMembers.StbStripFootings[num].length_ex_start.ToString());
                    // All-or-none pair: a non-zero extension at either end writes both extensions.
                    xmlElement.SetAttribute("length_ex_end", StbModel.StbMembers.StbStripFootings[num].length_ex_end.ToString());
                }
                // Add to XMLに追加
                element.AppendChild(xmlElement);
            }
            // Add to the end element after finishing the following statements
            rootElement.AppendChild(element);
            // Write and increment the progress display
            this.update_pgrs(elmName + " 書き込み", 100);
        }
    }
    /// <summary>
    /// Writes one StbPiles wrapper with a StbPile element per pile. A null or empty list adds
    /// nothing.
    /// </summary>
    private void WriteStbPiles(XmlDocument xmlDocument, XmlElement rootElement)
    {
        // StbPiles
        elmName = "杭基礎(StbPiles)";
        // Write and increment the progress display
        this.update_pgrs(elmName + " 書き込み", 0);
        // The null test comes before Count; with no piles neither a wrapper nor a final 100 update
        // is produced.
        if (StbModel.StbMembers.StbPiles != null && StbModel.StbMembers.StbPiles.Count > 0)
        {
            // If there is data, create a wrapper element
            XmlElement element = xmlDocument.CreateElement("StbPiles");
            // Piles are written in list order. The level and length values after the offsets are
            // each tested on their own.
            for (int num = 0; num < StbModel.StbMembers.StbPiles.Count; num++)
            {
                // Write and increment the progress display
                this.update_pgrs(elmName + " 書き込み", (int)((double)(num + 1) / (double)StbModel.StbMembers.StbPiles.Count * 100.0));
                // Create an element for each line
                XmlElement xmlElement = xmlDocument.CreateElement("StbPile");
                // id Required
                xmlElement.SetAttribute("id", StbModel.StbMembers.StbPiles[num].id.ToString());
                // guid Optional
                if (StbModel.StbMembers.StbPiles[num].guid != "")
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("guid", StbModel.StbMembers.StbPiles[num].guid);
                }
                // name Required
                xmlElement.SetAttribute("name", StbModel.StbMembers.StbPiles[num].name);
                // id_node Required
                xmlElement.SetAttribute("id_node", StbModel.StbMembers.StbPiles[num].id_node.ToString());
                // id_section Required
                xmlElement.SetAttribute("id_section", StbModel.StbMembers.StbPiles[num].id_section.ToString());
                // kind_structure Required
                xmlElement.SetAttribute("kind_structure", StbModel.StbMembers.StbPiles[num].kind_structure);
                // offset_X offset_Y Optional
                if (StbModel.StbMembers.StbPiles[num].offset_X != 0.0 || StbModel.StbMembers.StbPiles[num].offset_Y != 0.0)
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("offset_X", StbModel.StbMembers.StbPiles[num].offset_X.ToString());
                    // All-or-none pair: both offsets are written once either is non-zero.
                    xmlElement.SetAttribute("offset_Y", StbModel.StbMembers.StbPiles[num].offset_Y.ToString());
                }
                // level_top Optional
                if (StbModel.StbMembers.StbPiles[num].level_top != 0.0)
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("level_top", StbModel.StbMembers.StbPiles[num].level_top.ToString());
                }
                // length_all Optional
                if (StbModel.StbMembers.StbPiles[num].length_all != 0.0)
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("length_all", StbModel.StbMembers.StbPiles[num].length_all.ToString());
                }
                // length_head Optional
                if (StbModel.StbMembers.StbPiles[num].length_head != 0.0)
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("length_head", StbModel.StbMembers.StbPiles[num].length_head.ToString());
                }
                // length_foot Optional
                if (StbModel.StbMembers.StbPiles[num].length_foot != 0.0)
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("length_foot", StbModel.StbMembers.StbPiles[num].length_foot.ToString());
                }
                // Add to XMLに追加
                element.AppendChild(xmlElement);
            }
            // Add to the end element after finishing the following statements
            rootElement.AppendChild(element);
            // Write and increment the progress display
            this.update_pgrs(elmName + " 書き込み", 100);
        }
    }
    /// <summary>
    /// Writes one StbFoundationColumns wrapper with a StbFoundationColumn element per column. A
    /// null or empty list adds nothing.
    /// </summary>
    private void WriteStbFoundationColumns(XmlDocument xmlDocument, XmlElement rootElement)
    {
        // StbFoundationColumns
        elmName = "基礎柱(StbFoundationColumns)";
        // Write and increment the progress display
        this.update_pgrs(elmName + " 書き込み", 0);
        // A missing or empty list produces no wrapper, and progress stays at 0.
        if (StbModel.StbMembers.StbFoundationColumns != null && StbModel.StbMembers.StbFoundationColumns.Count > 0)
        {
            // If there is data, create a wrapper element
            XmlElement element = xmlDocument.CreateElement("StbFoundationColumns");
            // Columns are written in list order, with progress reported before each one.
            for (int num = 0; num < StbModel.StbMembers.StbFoundationColumns.Count; num++)
            {
                // Write and increment the progress display
                this.update_pgrs(elmName + " 書き込み", (int)((double)(num + 1) / (double)StbModel.StbMembers.StbFoundationColumns.Count * 100.0));
                // Create an element for each line
                XmlElement xmlElement = xmlDocument.CreateElement("StbFoundationColumn");
                // id Required
                xmlElement.SetAttribute("id", StbModel.StbMembers.StbFoundationColumns[num].id.ToString());
                // guid Optional
                if (StbModel.StbMembers.StbFoundationColumns[num].guid != "")
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("guid", StbModel.StbMembers.StbFoundationColumns[num].guid);
                }
                // name Required
                xmlElement.SetAttribute("name", StbModel.StbMembers.StbFoundationColumns[num].name);
                // id_node Required
                xmlElement.SetAttribute("id_node", StbModel.StbMembers.StbFoundationColumns[num].id_node.ToString());
                // rotate Optional
                if (StbModel.StbMembers.StbFoundationColumns[num].rotate != 0.0)
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("rotate", StbModel.StbMembers.StbFoundationColumns[num].rotate.ToString());
                }
                // kind_structure Required
                xmlElement.SetAttribute("kind_structure", StbModel.StbMembers.StbFoundationColumns[num].kind_structure);
                // id_section_FD Optional
                if (StbModel.StbMembers.StbFoundationColumns[num].id_section_FD != 0)
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("id_section_FD", StbModel.StbMembers.StbFoundationColumns[num].id_section_FD.ToString());
                }
                // id_section_WR Optional
                if (StbModel.StbMembers.StbFoundationColumns[num].id_section_WR != 0)
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("id_section_WR", StbModel.StbMembers.StbFoundationColumns[num].id_section_WR.ToString());
                }
                // length_FD Optional
                if (StbModel.StbMembers.StbFoundationColumns[num].length_FD != 0.0)
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("length_FD", StbModel.StbMembers.StbFoundationColumns[num].length_FD.ToString());
                }
                // length_WR Optional
                if (StbModel.StbMembers.StbFoundationColumns[num].length_WR != 0.0)
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("length_WR", StbModel.StbMembers.StbFoundationColumns[num].length_WR.ToString());
                }
                // offset_FD_X offset_FD_Y offset_Z Optional
                if (StbModel.StbMembers.StbFoundationColumns[num].offset_FD_X != 0.0 || StbModel.StbMembers.StbFoundationColumns[num].offset_FD_Y != 0.0 || StbModel.StbMembers.StbFoundationColumns[num].offset_Z != 0.0)
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("offset_FD_X", StbModel.StbMembers.StbFoundationColumns[num].offset_FD_X.ToString());
                    // Part of the FD offset group: offset_FD_X, offset_FD_Y and offset_Z are
                    // written together when any of the three is non-zero.
                    xmlElement.SetAttribute("offset_FD_Y", StbModel.StbMembers.StbFoundationColumns[num].offset_FD_Y.ToString());
                    // offset_Z is shared with the WR group below. Because SetAttribute on an
                    // existing name replaces its value, the element never holds two offset_Z
                    // attributes.
                    xmlElement.SetAttribute("offset_Z", StbModel.StbMembers.StbFoundationColumns[num].offset_Z.ToString());
                }
                // offset_WR_X offset_WR_Y offset_Z Optional
                if (StbModel.StbMembers.StbFoundationColumns[num].id_section_WR != 0)
                {
                    // If there is content, output it
                    if (StbModel.StbMembers.StbFoundationColumns[num].offset_WR_X != 0.0 || StbModel.StbMembers.StbFoundationColumns[num].offset_WR_Y != 0.0 || StbModel.StbMembers.StbFoundationColumns[num].offset_Z != 0.0)
                    {
                        // The WR offsets are written only when id_section_WR is non-zero and at
                        // least one of offset_WR_X, offset_WR_Y or offset_Z is non-zero.
                        xmlElement.SetAttribute("offset_WR_X", StbModel.StbMembers.StbFoundationColumns[num].offset_WR_X.ToString());
                        // Written together with offset_WR_X, even when it is 0.
                        xmlElement.SetAttribute("offset_WR_Y", StbModel.StbMembers.StbFoundationColumns[num].offset_WR_Y.ToString());
                        // This sets offset_Z again with the same value. The attribute keeps the
                        // position where it was first added, so the output holds one offset_Z.
                        xmlElement.SetAttribute("offset_Z", StbModel.StbMembers.StbFoundationColumns[num].offset_Z.ToString());
                    }
                }
                // thickness_add_FD_start_X thickness_add_FD_end_X thickness_add_FD_start_Y thickness_add_FD_end_Y Optional
                if (
                    StbModel.StbMembers.StbFoundationColumns[num].thickness_add_FD_start_X != 0.0
                    || StbModel.StbMembers.StbFoundationColumns[num].thickness_add_FD_end_X != 0.0
                    || StbModel.StbMembers.StbFoundationColumns[num].thickness_add_FD_start_Y != 0.0
                    || StbModel.StbMembers.StbFoundationColumns[num].thickness_add_FD_end_Y != 0.0)
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("thickness_add_FD_start_X", StbModel.StbMembers.StbFoundationColumns[num].thickness_add_FD_start_X.ToString());
                    // The four FD added thicknesses form one group. If any is non-zero, all four
                    // are written.
                    xmlElement.SetAttribute("thickness_add_FD_end_X", StbModel.StbMembers.StbFoundationColumns[num].thickness_add_FD_end_X.ToString());
                    // Part of the FD thickness group.
                    xmlElement.SetAttribute("thickness_add_FD_start_Y", StbModel.StbMembers.StbFoundationColumns[num].thickness_add_FD_start_Y.ToString());
                    // The last of the FD thickness group.
                    xmlElement.SetAttribute("thickness_add_FD_end_Y", StbModel.StbMembers.StbFoundationColumns[num].thickness_add_FD_end_Y.ToString());
                }
                // thickness_add_WR_start_X thickness_add_WR_end_X thickness_add_WR_start_Y thickness_add_WR_end_Y Optional
                if (
                    StbModel.StbMembers.StbFoundationColumns[num].thickness_add_WR_start_X != 0.0
                    || StbModel.StbMembers.StbFoundationColumns[num].thickness_add_WR_end_X != 0.0
                    || StbModel.StbMembers.StbFoundationColumns[num].thickness_add_WR_start_Y != 0.0
                    || StbModel.StbMembers.StbFoundationColumns[num].thickness_add_WR_end_Y != 0.0)
                {
                    // If there is content, output it
                    xmlElement.SetAttribute("thickness_add_WR_start_X", StbModel.StbMembers.StbFoundationColumns[num].thickness_add_WR_start_X.ToString());
                    // The four WR added thicknesses form one group. Unlike the WR offsets, they do
                    // not depend on id_section_WR.
                    xmlElement.SetAttribute("thickness_add_WR_end_X", StbModel.StbMembers.StbFoundationColumns[num].thickness_add_WR_end_X.ToString());
                    // Part of the WR thickness group.
                    xmlElement.SetAttribute("thickness_add_WR_start_Y", StbModel.StbMembers.StbFoundationColumns[num].thickness_add_WR_start_Y.ToString());
                    // The last of the WR thickness group.
                    xmlElement.SetAttribute("thickness_add_WR_end_Y", StbModel.StbMembers.StbFoundationColumns[num].thickness_add_WR_end_Y.ToString());
                }
                // Add to XMLに追加
                element.AppendChild(xmlElement);
            }
            // Add to the end element after finishing the following statements
            rootElement.AppendChild(element);
            // Write and increment the progress display
            this.update_pgrs(elmName + " 書き込み", 100);
        }
    }
}
