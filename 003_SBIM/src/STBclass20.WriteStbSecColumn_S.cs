/*
 * Converts the steel column sections in StbModel.StbSections.StbSecColumns_S into XML, adding one
 * StbSecColumn_S element per list entry under the sections element the caller passes in. Each
 * entry gets its identifying attributes. Then, for each of the steel figure, product base and
 * conventional base parts that is non-null, it gets a child element with nested children of its
 * own. Many attributes are left out when their source value is an empty string or zero, and the
 * rest are always written. Along the way the method sets the shared elmName field and passes a
 * label and a percentage to pGauge, going from 0 before the first entry to 100 after the last.
 */
using System;
using System.Xml;
using System.Windows.Forms;

public partial class STBclass20
{
    /// <summary>
    /// Every element here is created by xD and then attached beneath XE_St_Sections, so xD has to
    /// be the document that owns XE_St_Sections. Nothing is returned; the result is the subtree
    /// added to that element.
    /// </summary>
    private void WriteStbSecColumn_S(XmlDocument xD, XmlElement XE_St_Sections)
    {
        // The label is kept in the shared elmName field rather than a local, is concatenated into
        // every progress message below, and stays in the field after the method returns.
        elmName = "S柱断面(StbSecColumn_S)";

        // Progress is set to 0 before the emptiness check. The call that reports 100 sits inside
        // the if, so a null or empty list leaves the reported value at 0.
        this.pGauge(elmName + " 書き込み", 0);
        // A null list and an empty list are handled alike: no elements are written and
        // XE_St_Sections is left unchanged.
        if (StbModel.StbSections.StbSecColumns_S != null && StbModel.StbSections.StbSecColumns_S.Count != 0)
        {
            for (int i = 0; i < StbModel.StbSections.StbSecColumns_S.Count; i++)
            {
                // Using i + 1 makes the last entry reach exactly 100, and the int cast truncates
                // the double. With 3 sections the reported values are 33, 66 and 100.
                this.pGauge(elmName + " 書き込み", (int)((double)(i + 1) / StbModel.StbSections.StbSecColumns_S.Count * 100d));
                // A new element is made for each entry and is attached to XE_St_Sections only at
                // the end of the pass, after all its children have been added.
                XmlElement xE_sec_columns_s = xD.CreateElement("StbSecColumn_S");
                xE_sec_columns_s.SetAttribute("id", StbModel.StbSections.StbSecColumns_S[i].id.ToString());
                // guid, floor and kind_column are optional: an empty string means the attribute is
                // left out entirely rather than written with an empty value. id and name are
                // written for every section.
                if (StbModel.StbSections.StbSecColumns_S[i].guid != "") xE_sec_columns_s.SetAttribute("guid", StbModel.StbSections.StbSecColumns_S[i].guid);
                xE_sec_columns_s.SetAttribute("name", StbModel.StbSections.StbSecColumns_S[i].name);
                if (StbModel.StbSections.StbSecColumns_S[i].floor != "") xE_sec_columns_s.SetAttribute("floor", StbModel.StbSections.StbSecColumns_S[i].floor);
                if (StbModel.StbSections.StbSecColumns_S[i].kind_column != "") xE_sec_columns_s.SetAttribute("kind_column", StbModel.StbSections.StbSecColumns_S[i].kind_column);
                // The value's text is lowercased, so a bool's "True" or "False" is written as
                // "true" or "false". This attribute appears on every section.
                xE_sec_columns_s.SetAttribute("isReferenceDirection", StbModel.StbSections.StbSecColumns_S[i].isReferenceDirection.ToString().ToLower());

                // The figure element is written only when that part is present. base_type is
                // skipped when empty, and each joint id is skipped when it is 0.
                if (StbModel.StbSections.StbSecColumns_S[i].StbSecSteelFigureColumn_S != null)
                {
                    XmlElement xE = xD.CreateElement("StbSecSteelFigureColumn_S");
                    if (StbModel.StbSections.StbSecColumns_S[i].StbSecSteelFigureColumn_S.base_type != "") xE.SetAttribute("base_type", StbModel.StbSections.StbSecColumns_S[i].StbSecSteelFigureColumn_S.base_type);
                    if (StbModel.StbSections.StbSecColumns_S[i].StbSecSteelFigureColumn_S.joint_id_top != 0)
                        xE.SetAttribute("joint_id_top", StbModel.StbSections.StbSecColumns_S[i].StbSecSteelFigureColumn_S.joint_id_top.ToString());
                    if (StbModel.StbSections.StbSecColumns_S[i].StbSecSteelFigureColumn_S.joint_id_bottom != 0)
                        xE.SetAttribute("joint_id_bottom", StbModel.StbSections.StbSecColumns_S[i].StbSecSteelFigureColumn_S.joint_id_bottom.ToString());
                    // The figure element is attached to the column before its shape children are
                    // added. This works because the DOM holds the live node, so children appended
                    // to it afterwards still appear under it in the output.
                    xE_sec_columns_s.AppendChild(xE);

                    // The Same, NotSame and ThreeTypes blocks each run on their own whenever their
                    // part is non-null, and their children are appended in that order. This method
                    // does not pick just one of them.
                    if (StbModel.StbSections.StbSecColumns_S[i].StbSecSteelFigureColumn_S.StbSecSteelColumn_S_Same != null)
                    {
                        XmlElement xE1 = xD.CreateElement("StbSecSteelColumn_S_Same");
                        // shape and strength_main are always written, while strength_web is
                        // written only when it is not the empty string. The NotSame and ThreeTypes
                        // loops below follow the same rule.
                        xE1.SetAttribute("shape", StbModel.StbSections.StbSecColumns_S[i].StbSecSteelFigureColumn_S.StbSecSteelColumn_S_Same.shape);
                        xE1.SetAttribute("strength_main", StbModel.StbSections.StbSecColumns_S[i].StbSecSteelFigureColumn_S.StbSecSteelColumn_S_Same.strength_main);
                        if (StbModel.StbSections.StbSecColumns_S[i].StbSecSteelFigureColumn_S.StbSecSteelColumn_S_Same.strength_web != "")
                            xE1.SetAttribute("strength_web", StbModel.StbSections.StbSecColumns_S[i].StbSecSteelFigureColumn_S.StbSecSteelColumn_S_Same.strength_web);
                        xE.AppendChild(xE1);
                    }

                    if (StbModel.StbSections.StbSecColumns_S[i].StbSecSteelFigureColumn_S.StbSecSteelColumn_S_NotSame != null)
                    {
                        // One StbSecSteelColumn_S_NotSame element is written per array entry, in
                        // array order, each with its own pos attribute. A zero-length array adds
                        // no children.
                        for (int j = 0; j < StbModel.StbSections.StbSecColumns_S[i].StbSecSteelFigureColumn_S.StbSecSteelColumn_S_NotSame.Length; j++)
                        {
                            XmlElement xE1 = xD.CreateElement("StbSecSteelColumn_S_NotSame");
                            xE1.SetAttribute("pos", StbModel.StbSections.StbSecColumns_S[i].StbSecSteelFigureColumn_S.StbSecSteelColumn_S_NotSame[j].pos);
                            xE1.SetAttribute("shape", StbModel.StbSections.StbSecColumns_S[i].StbSecSteelFigureColumn_S.StbSecSteelColumn_S_NotSame[j].shape);
                            xE1.SetAttribute("strength_main", StbModel.StbSections.StbSecColumns_S[i].StbSecSteelFigureColumn_S.StbSecSteelColumn_S_NotSame[j].strength_main);
                            if (StbModel.StbSections.StbSecColumns_S[i].StbSecSteelFigureColumn_S.StbSecSteelColumn_S_NotSame[j].strength_web != "")
                                xE1.SetAttribute("strength_web", StbModel.StbSections.StbSecColumns_S[i].StbSecSteelFigureColumn_S.StbSecSteelColumn_S_NotSame[j].strength_web);
                            xE.AppendChild(xE1);
                        }
                    }

                    if (StbModel.StbSections.StbSecColumns_S[i].StbSecSteelFigureColumn_S.StbSecSteelColumn_S_ThreeTypes != null)
                    {
                        // Follows the NotSame pattern: one element per array entry, in array
                        // order, each carrying pos, shape and strength_main plus strength_web when
                        // non-empty.
                        for (int j = 0; j < StbModel.StbSections.StbSecColumns_S[i].StbSecSteelFigureColumn_S.StbSecSteelColumn_S_ThreeTypes.Length; j++)
                        {
                            XmlElement xE1 = xD.CreateElement("StbSecSteelColumn_S_ThreeTypes");
                            xE1.SetAttribute("pos", StbModel.StbSections.StbSecColumns_S[i].StbSecSteelFigureColumn_S.StbSecSteelColumn_S_ThreeTypes[j].pos);
                            xE1.SetAttribute("shape", StbModel.StbSections.StbSecColumns_S[i].StbSecSteelFigureColumn_S.StbSecSteelColumn_S_ThreeTypes[j].shape);
                            xE1.SetAttribute("strength_main", StbModel.StbSections.StbSecColumns_S[i].StbSecSteelFigureColumn_S.StbSecSteelColumn_S_ThreeTypes[j].strength_main);
                            if (StbModel.StbSections.StbSecColumns_S[i].StbSecSteelFigureColumn_S.StbSecSteelColumn_S_ThreeTypes[j].strength_web != "")
                                xE1.SetAttribute("strength_web", StbModel.StbSections.StbSecColumns_S[i].StbSecSteelFigureColumn_S.StbSecSteelColumn_S_ThreeTypes[j].strength_web);
                            xE.AppendChild(xE1);
                        }
                    }

                    xE_sec_columns_s.AppendChild(xE);
                }

                // The product base element always gets product_code. product_company is skipped
                // when it is the empty string, and direction_type is skipped when it is 0.
                if (StbModel.StbSections.StbSecColumns_S[i].StbSecBaseProduct_S != null)
                {
                    XmlElement xE = xD.CreateElement("StbSecBaseProduct_S");
                    if (StbModel.StbSections.StbSecColumns_S[i].StbSecBaseProduct_S.product_company != "")
                        xE.SetAttribute("product_company", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseProduct_S.product_company);
                    xE.SetAttribute("product_code", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseProduct_S.product_code);
                    if (StbModel.StbSections.StbSecColumns_S[i].StbSecBaseProduct_S.direction_type != 0)
                        xE.SetAttribute("direction_type", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseProduct_S.direction_type.ToString());
                    // Unlike the conventional base below, height_mortar is written here even when
                    // it is 0.
                    xE.SetAttribute("height_mortar", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseProduct_S.height_mortar.ToString());
                    xE_sec_columns_s.AppendChild(xE);
                }

                // The conventional base is built with xE1 as the StbSecBaseConventional_S element
                // itself. xE is reused for each child part, which is created, filled and appended
                // to xE1 before the next part replaces it.
                if (StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S != null)
                {
                    XmlElement xE1 = xD.CreateElement("StbSecBaseConventional_S");
                    XmlElement xE = xD.CreateElement("StbSecBaseConventional_S");
                    // Here height_mortar is omitted when it is 0, whereas the product base above
                    // writes it unconditionally.
                    if (StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.height_mortar != 0)
                        xE1.SetAttribute("height_mortar", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.height_mortar.ToString());

                    if (StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_Plate != null)
                    {
                        xE = xD.CreateElement("StbSecBaseConventional_S_Plate");
                        // B_X and B_Y are written for every plate, and the corner values C1_X
                        // through C4_Y that follow are each written only when non-zero.
                        xE.SetAttribute("B_X", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_Plate.B_X.ToString());
                        xE.SetAttribute("B_Y", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_Plate.B_Y.ToString());
                        if (StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_Plate.C1_X != 0)
                            xE.SetAttribute("C1_X", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_Plate.C1_X.ToString());
                        if (StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_Plate.C1_Y != 0)
                            xE.SetAttribute("C1_Y", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_Plate.C1_Y.ToString());
                        if (StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_Plate.C2_X != 0)
                            xE.SetAttribute("C2_X", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_Plate.C2_X.ToString());
                        if (StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_Plate.C2_Y != 0)
                            xE.SetAttribute("C2_Y", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_Plate.C2_Y.ToString());
                        if (StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_Plate.C3_X != 0)
                            xE.SetAttribute("C3_X", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_Plate.C3_X.ToString());
                        if (StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_Plate.C3_Y != 0)
                            xE.SetAttribute("C3_Y", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_Plate.C3_Y.ToString());
                        if (StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_Plate.C4_X != 0)
                            xE.SetAttribute("C4_X", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_Plate.C4_X.ToString());
                        if (StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_Plate.C4_Y != 0)
                            xE.SetAttribute("C4_Y", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_Plate.C4_Y.ToString());
                        // t, strength and D_bolthole are written for every plate, with the numeric
                        // ones converted through ToString.
                        xE.SetAttribute("t", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_Plate.t.ToString());
                        xE.SetAttribute("strength", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_Plate.strength);
                        xE.SetAttribute("D_bolthole", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_Plate.D_bolthole.ToString());
                        // The offsets follow the corner rule: 0 means the attribute is omitted, so
                        // no explicit zero offset appears in the output.
                        if (StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_Plate.offset_X != 0)
                            xE.SetAttribute("offset_X", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_Plate.offset_X.ToString());
                        if (StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_Plate.offset_Y != 0)
                            xE.SetAttribute("offset_Y", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_Plate.offset_Y.ToString());
                        xE1.AppendChild(xE);
                    }

                    if (StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_AnchorBolt != null)
                    {

                        // Every anchor bolt attribute is written unconditionally through ToString,
                        // so zero counts or dimensions appear as written values rather than being
                        // dropped.
                        xE = xD.CreateElement("StbSecBaseConventional_S_AnchorBolt");
                        xE.SetAttribute("kind_bolt", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_AnchorBolt.kind_bolt.ToString());
                        xE.SetAttribute("name_bolt", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_AnchorBolt.name_bolt.ToString());
                        xE.SetAttribute("length_bolt", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_AnchorBolt.length_bolt.ToString());
                        xE.SetAttribute("strength_bolt", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_AnchorBolt.strength_bolt.ToString());
                        xE.SetAttribute("arrangement_bolt", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_AnchorBolt.arrangement_bolt.ToString());
                        xE.SetAttribute("D1_X", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_AnchorBolt.D1_X.ToString());
                        xE.SetAttribute("D2_X", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_AnchorBolt.D2_X.ToString());
                        xE.SetAttribute("D1_Y", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_AnchorBolt.D1_Y.ToString());
                        xE.SetAttribute("D2_Y", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_AnchorBolt.D2_Y.ToString());
                        // N_X and N_Y come after the four D values. Attribute order here affects
                        // only how the output text reads, not its XML meaning.
                        xE.SetAttribute("N_X", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_AnchorBolt.N_X.ToString());
                        xE.SetAttribute("N_Y", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_AnchorBolt.N_Y.ToString());
                        xE1.AppendChild(xE);
                    }

                    if (StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_RibPlate != null)
                    {
                        // The rib plate always writes A1, B1, t, strength, N_X, N_Y and both
                        // length_e values. Only A2 and B2 are optional, and each is omitted when
                        // 0.
                        xE = xD.CreateElement("StbSecBaseConventional_S_RibPlate");
                        xE.SetAttribute("A1", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_RibPlate.A1.ToString());
                        if (StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_RibPlate.A2 != 0)
                            xE.SetAttribute("A2", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_RibPlate.A2.ToString());
                        xE.SetAttribute("B1", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_RibPlate.B1.ToString());
                        if (StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_RibPlate.B2 != 0)
                            xE.SetAttribute("B2", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_RibPlate.B2.ToString());
                        xE.SetAttribute("t", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_RibPlate.t.ToString());
                        xE.SetAttribute("strength", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_RibPlate.strength);
                        xE.SetAttribute("N_X", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_RibPlate.N_X.ToString());
                        xE.SetAttribute("N_Y", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_RibPlate.N_Y.ToString());
                        xE.SetAttribute("length_e_X", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_RibPlate.length_e_X.ToString());
                        xE.SetAttribute("length_e_Y", StbModel.StbSections.StbSecColumns_S[i].StbSecBaseConventional_S.StbSecBaseConventional_S_RibPlate.length_e_Y.ToString());
                        xE1.AppendChild(xE);
                    }
                    // xE1 is attached last, after whichever of plate, anchor bolt and rib plate
                    // were non-null. A conventional base with all three null still produces an
                    // element, carrying at most height_mortar.
                    xE_sec_columns_s.AppendChild(xE1);
                }
                // Column elements go under XE_St_Sections in list order. Within each one, the
                // children appear as figure, then product base, then conventional base, for
                // whichever are present.
                XE_St_Sections.AppendChild(xE_sec_columns_s);
            }
            // This line is reached only for a non-empty list. The last loop pass has already
            // reported exactly 100, so this call repeats the final value.
            this.pGauge(elmName + " 書き込み", 100);
        }
    }
}
