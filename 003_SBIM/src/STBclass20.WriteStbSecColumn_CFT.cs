/*
 * Turns each CFT column section held in StbModel into an XML element and appends it to the
 * caller's parent element in list order. Progress is reported through print_progress under the
 * label kept in the elmName field. Every element is made by the caller's XmlDocument, filled while
 * still detached, then attached. Under each section element, the steel figure, product base and
 * conventional base children are each written only when their model object is non-null, and the
 * conventional base carries its own plate, anchor bolt and rib plate children. Optional attributes
 * are dropped when their string is empty or their number is zero, while required ones are written
 * as they stand.
 */
using System;
using System.Xml;
using System.Windows.Forms;

    public partial class STBclass20
    {
        // 書き込み_____________________________________________________________
        private void StbSecColumnCFT_write(XmlDocument xmldoc, XmlElement stb)
        {
            // elmName labels every progress message written by this method.
            elmName = "CFT柱断面(StbSecColumn_CFT)";
            print_progress(elmName + " 書き込み", 0);

            // A null list and an empty list both write nothing, and only the opening 0 progress
            // report is made. The final 100 report is made only when at least one section exists.
            if (StbModel.StbSections.StbSecColumns_CFT != null)
            {
                // An empty list would already skip the loop. This check also keeps the closing 100
                // report from being made when there are no sections.
                if (StbModel.StbSections.StbSecColumns_CFT.Count > 0)
                {
                    // Every attribute below reads the entry again through the index i, so all
                    // attributes and children of one section element come from the same list
                    // entry.
                    for (int i = 0; i < StbModel.StbSections.StbSecColumns_CFT.Count; i++)
                    {
                        // Percent is computed in double and truncated by the int cast, so with 3
                        // sections the reports are 33, 66 and 100. Using i + 1 makes the last
                        // section report 100 rather than a lower value.
                        print_progress(elmName + " 書き込み", (int)((double)(i + 1) / (double)StbModel.StbSections.StbSecColumns_CFT.Count * 100.0));

                        // The element is attached to stb only at the end of the pass, so all
                        // attributes and children below are added to a detached node. Creating it
                        // from xmldoc keeps it in the same document as stb, which AppendChild
                        // requires.
                        XmlElement element1 = xmldoc.CreateElement("StbSecColumn_CFT");

                        // Attributes are serialized in the order they are set: id, guid, name,
                        // floor, kind_column, strength_concrete, then isReferenceDirection.
                        // Skipped ones are simply absent. id has no check, so its ToString form is
                        // always written.
                        element1.SetAttribute("id", StbModel.StbSections.StbSecColumns_CFT[i].id.ToString());
                        // guid is omitted when it is empty, but name on the next line is always
                        // written, even when empty.
                        if (StbModel.StbSections.StbSecColumns_CFT[i].guid != "") { element1.SetAttribute("guid", StbModel.StbSections.StbSecColumns_CFT[i].guid); }
                        element1.SetAttribute("name", StbModel.StbSections.StbSecColumns_CFT[i].name);
                        // floor, kind_column and strength_concrete each follow the same rule: an
                        // empty string leaves the attribute out.
                        if (StbModel.StbSections.StbSecColumns_CFT[i].floor != "") { element1.SetAttribute("floor", StbModel.StbSections.StbSecColumns_CFT[i].floor); }
                        if (StbModel.StbSections.StbSecColumns_CFT[i].kind_column != "") { element1.SetAttribute("kind_column", StbModel.StbSections.StbSecColumns_CFT[i].kind_column); }
                        if (StbModel.StbSections.StbSecColumns_CFT[i].strength_concrete != "") { element1.SetAttribute("strength_concrete", StbModel.StbSections.StbSecColumns_CFT[i].strength_concrete); }
                        // A bool's ToString gives "True" or "False", so it is lowercased to the
                        // "true"/"false" form that XML boolean values use.
                        if (StbModel.StbSections.StbSecColumns_CFT[i].isReferenceDirection.ToString() != "") { element1.SetAttribute("isReferenceDirection", StbModel.StbSections.StbSecColumns_CFT[i].isReferenceDirection.ToString().ToLower()); }

                        // When the steel figure object is null, neither the figure element nor its
                        // base_type attribute appears, and none of the Same, NotSame or ThreeTypes
                        // data is read.
                        if (StbModel.StbSections.StbSecColumns_CFT[i].StbSecSteelFigureColumn_CFT != null)
                        {
                            // element2 is a new local in each block, so the figure, product base
                            // and conventional base elements never share a variable even though
                            // they use the same name.
                            XmlElement element2 = xmldoc.CreateElement("StbSecSteelFigureColumn_CFT");
                            // base_type is written unconditionally, even when empty, unlike the
                            // optional attributes on the section itself.
                            element2.SetAttribute("base_type", StbModel.StbSections.StbSecColumns_CFT[i].StbSecSteelFigureColumn_CFT.base_type);

                            // Within the steel-figure element, children are always written in this
                            // order: the single Same shape, then the NotSame entries, then the
                            // ThreeTypes entries. Each group is written only when it is non-null.
                            if (StbModel.StbSections.StbSecColumns_CFT[i].StbSecSteelFigureColumn_CFT.StbSecSteelColumn_CFT_Same != null)
                            {
                                // Created at most once per section, because Same is a single
                                // object, not an array.
                                XmlElement element3 = xmldoc.CreateElement("StbSecSteelColumn_CFT_Same");
                                // shape and strength have no empty-string check, so a Same child
                                // always carries both attributes once the object exists.
                                element3.SetAttribute("shape", StbModel.StbSections.StbSecColumns_CFT[i].StbSecSteelFigureColumn_CFT.StbSecSteelColumn_CFT_Same.shape);
                                element3.SetAttribute("strength", StbModel.StbSections.StbSecColumns_CFT[i].StbSecSteelFigureColumn_CFT.StbSecSteelColumn_CFT_Same.strength);
                                // Appended before the NotSame and ThreeTypes loops run, which is
                                // what places it first among the figure's children.
                                element2.AppendChild(element3);
                            }
                            // Same, NotSame and ThreeTypes are tested independently. A figure
                            // element can therefore hold any mix of the three, or none, in which
                            // case it is written with only base_type.
                            if (StbModel.StbSections.StbSecColumns_CFT[i].StbSecSteelFigureColumn_CFT.StbSecSteelColumn_CFT_NotSame != null)
                            {
                                // An empty NotSame array adds no children, and entries are written
                                // in array order.
                                for (int j = 0; j < StbModel.StbSections.StbSecColumns_CFT[i].StbSecSteelFigureColumn_CFT.StbSecSteelColumn_CFT_NotSame.Length; j++)
                                {
                                    // Each pass makes a fresh element. Two entries with the same
                                    // pos still produce two separate children, since nothing
                                    // compares pos values.
                                    XmlElement element3 = xmldoc.CreateElement("StbSecSteelColumn_CFT_NotSame");
                                    // pos, shape and strength are all written without empty
                                    // checks.
                                    element3.SetAttribute("pos", StbModel.StbSections.StbSecColumns_CFT[i].StbSecSteelFigureColumn_CFT.StbSecSteelColumn_CFT_NotSame[j].pos);
                                    element3.SetAttribute("shape", StbModel.StbSections.StbSecColumns_CFT[i].StbSecSteelFigureColumn_CFT.StbSecSteelColumn_CFT_NotSame[j].shape);
                                    element3.SetAttribute("strength", StbModel.StbSections.StbSecColumns_CFT[i].StbSecSteelFigureColumn_CFT.StbSecSteelColumn_CFT_NotSame[j].strength);
                                    element2.AppendChild(element3);
                                }
                            }
                            // Follows the NotSame pattern exactly, with the same three
                            // unconditional attributes per entry.
                            if (StbModel.StbSections.StbSecColumns_CFT[i].StbSecSteelFigureColumn_CFT.StbSecSteelColumn_CFT_ThreeTypes != null)
                            {
                                // An empty ThreeTypes array adds no children, and entries are
                                // written in array order.
                                for (int j = 0; j < StbModel.StbSections.StbSecColumns_CFT[i].StbSecSteelFigureColumn_CFT.StbSecSteelColumn_CFT_ThreeTypes.Length; j++)
                                {
                                    XmlElement element3 = xmldoc.CreateElement("StbSecSteelColumn_CFT_ThreeTypes");
                                    element3.SetAttribute("pos", StbModel.StbSections.StbSecColumns_CFT[i].StbSecSteelFigureColumn_CFT.StbSecSteelColumn_CFT_ThreeTypes[j].pos);
                                    element3.SetAttribute("shape", StbModel.StbSections.StbSecColumns_CFT[i].StbSecSteelFigureColumn_CFT.StbSecSteelColumn_CFT_ThreeTypes[j].shape);
                                    element3.SetAttribute("strength", StbModel.StbSections.StbSecColumns_CFT[i].StbSecSteelFigureColumn_CFT.StbSecSteelColumn_CFT_ThreeTypes[j].strength);
                                    element2.AppendChild(element3);
                                }
                            }
                            // The steel-figure element is attached only after all of its shape
                            // children have been added.
                            element1.AppendChild(element2);
                        }

                        // The product base and the conventional base are checked independently. If
                        // both are set, both elements are written, and the product element comes
                        // first.
                        if (StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseProduct_CFT != null)
                        {
                            // The product base element is built fully before it is attached at the
                            // end of this block.
                            XmlElement element2 = xmldoc.CreateElement("StbSecBaseProduct_CFT");
                            // product_company is dropped when empty, while product_code on the
                            // next line is written unconditionally, so a product base always has a
                            // product_code attribute.
                            if (StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseProduct_CFT.product_company != "") { element2.SetAttribute("product_company", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseProduct_CFT.product_company); }
                            element2.SetAttribute("product_code", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseProduct_CFT.product_code);
                            // A direction_type of zero is treated as unset and left out.
                            // height_mortar is always written for a product base, including zero.
                            if (StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseProduct_CFT.direction_type != 0) { element2.SetAttribute("direction_type", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseProduct_CFT.direction_type.ToString()); }
                            element2.SetAttribute("height_mortar", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseProduct_CFT.height_mortar.ToString());
                            // Appended after the steel figure and before the conventional base, so
                            // those three children appear in that fixed order.
                            element1.AppendChild(element2);
                        }

                        // Non-null is the only condition. The conventional base element is written
                        // even when its mortar height is zero and all three of its children are
                        // null, which gives an empty element.
                        if (StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT != null)
                        {
                            // Its children, when present, are appended in the order plate, anchor
                            // bolt, rib plate.
                            XmlElement element2 = xmldoc.CreateElement("StbSecBaseConventional_CFT");
                            // For a conventional base, a zero mortar height is treated as unset
                            // and the attribute is omitted.
                            if (StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.height_mortar != 0) { element2.SetAttribute("height_mortar", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.height_mortar.ToString()); }
                            // Attached here before its children are built. The plate, anchor bolt
                            // and rib plate added below still end up inside it, because element2
                            // is the same live node that element1 now holds.
                            element1.AppendChild(element2);

                            // A null plate writes no plate element. The anchor bolt and rib plate
                            // checks below do not depend on it.
                            if (StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_Plate != null)
                            {
                                XmlElement element3 = xmldoc.CreateElement("StbSecBaseConventional_CFT_Plate");
                                // B_X and B_Y have no zero check and are always written, unlike
                                // the C1 to C4 pairs that follow.
                                element3.SetAttribute("B_X", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_Plate.B_X.ToString());
                                element3.SetAttribute("B_Y", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_Plate.B_Y.ToString());
                                // Each of the eight C values is tested alone. For example, C1_X =
                                // 0 with C1_Y = 25 writes only C1_Y="25".
                                if (StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_Plate.C1_X != 0) { element3.SetAttribute("C1_X", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_Plate.C1_X.ToString()); }
                                if (StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_Plate.C1_Y != 0) { element3.SetAttribute("C1_Y", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_Plate.C1_Y.ToString()); }
                                if (StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_Plate.C2_X != 0) { element3.SetAttribute("C2_X", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_Plate.C2_X.ToString()); }
                                if (StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_Plate.C2_Y != 0) { element3.SetAttribute("C2_Y", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_Plate.C2_Y.ToString()); }
                                if (StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_Plate.C3_X != 0) { element3.SetAttribute("C3_X", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_Plate.C3_X.ToString()); }
                                if (StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_Plate.C3_Y != 0) { element3.SetAttribute("C3_Y", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_Plate.C3_Y.ToString()); }
                                if (StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_Plate.C4_X != 0) { element3.SetAttribute("C4_X", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_Plate.C4_X.ToString()); }
                                if (StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_Plate.C4_Y != 0) { element3.SetAttribute("C4_Y", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_Plate.C4_Y.ToString()); }
                                // t, strength and D_bolthole are written unconditionally. A zero
                                // thickness or bolt hole size still appears as 0, and an empty
                                // strength appears as an attribute with an empty value.
                                element3.SetAttribute("t", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_Plate.t.ToString());
                                element3.SetAttribute("strength", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_Plate.strength);
                                element3.SetAttribute("D_bolthole", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_Plate.D_bolthole.ToString());
                                // The offsets follow the C-value rule: a zero offset in either
                                // direction is left out, so the output cannot tell a zero offset
                                // from one that was never given.
                                if (StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_Plate.offset_X != 0) { element3.SetAttribute("offset_X", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_Plate.offset_X.ToString()); }
                                if (StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_Plate.offset_Y != 0) { element3.SetAttribute("offset_Y", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_Plate.offset_Y.ToString()); }
                                // The plate is appended to element2 before the anchor bolt and rib
                                // plate blocks run, which fixes it as the first child.
                                element2.AppendChild(element3);
                            }

                            // All eleven anchor bolt attributes are written with no empty or zero
                            // check, so every one appears whenever the anchor bolt object exists.
                            if (StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_AnchorBolt != null)
                            {
                                XmlElement element3 = xmldoc.CreateElement("StbSecBaseConventional_CFT_AnchorBolt");
                                // Every value goes through ToString whatever its type, and a count
                                // of 0 is written as 0 rather than omitted.
                                element3.SetAttribute("kind_bolt", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_AnchorBolt.kind_bolt.ToString());
                                element3.SetAttribute("name_bolt", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_AnchorBolt.name_bolt.ToString());
                                element3.SetAttribute("length_bolt", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_AnchorBolt.length_bolt.ToString());
                                element3.SetAttribute("strength_bolt", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_AnchorBolt.strength_bolt.ToString());
                                element3.SetAttribute("arrangement_bolt", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_AnchorBolt.arrangement_bolt.ToString());
                                // The D values are set in the order D1_X, D2_X, D1_Y, D2_Y, which
                                // is also their order in the output.
                                element3.SetAttribute("D1_X", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_AnchorBolt.D1_X.ToString());
                                element3.SetAttribute("D2_X", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_AnchorBolt.D2_X.ToString());
                                element3.SetAttribute("D1_Y", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_AnchorBolt.D1_Y.ToString());
                                element3.SetAttribute("D2_Y", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_AnchorBolt.D2_Y.ToString());
                                element3.SetAttribute("N_X", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_AnchorBolt.N_X.ToString());
                                element3.SetAttribute("N_Y", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_AnchorBolt.N_Y.ToString());
                                // The anchor bolt follows the plate and precedes the rib plate
                                // among element2's children.
                                element2.AppendChild(element3);
                            }

                            // For the rib plate only A2 and B2 are optional. The other eight
                            // attributes are always written.
                            if (StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_RibPlate != null)
                            {
                                XmlElement element3 = xmldoc.CreateElement("StbSecBaseConventional_CFT_RibPlate");
                                element3.SetAttribute("A1", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_RibPlate.A1.ToString());
                                // A2 and B2 are compared with 0.0, so a value of exactly zero is
                                // omitted. With A1 = 100 and A2 = 0, only A1="100" appears.
                                if (StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_RibPlate.A2 != 0.0) { element3.SetAttribute("A2", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_RibPlate.A2.ToString()); }
                                element3.SetAttribute("B1", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_RibPlate.B1.ToString());
                                if (StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_RibPlate.B2 != 0.0) { element3.SetAttribute("B2", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_RibPlate.B2.ToString()); }
                                element3.SetAttribute("t", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_RibPlate.t.ToString());
                                // strength is passed directly, without ToString and without an
                                // empty check.
                                element3.SetAttribute("strength", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_RibPlate.strength);
                                element3.SetAttribute("N_X", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_RibPlate.N_X.ToString());
                                element3.SetAttribute("N_Y", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_RibPlate.N_Y.ToString());
                                // length_e_X and length_e_Y are always written, including when
                                // zero.
                                element3.SetAttribute("length_e_X", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_RibPlate.length_e_X.ToString());
                                element3.SetAttribute("length_e_Y", StbModel.StbSections.StbSecColumns_CFT[i].StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_RibPlate.length_e_Y.ToString());
                                // Attached last, making the rib plate the final child of the
                                // conventional base.
                                element2.AppendChild(element3);
                            }
                            // element2 is already element1's last child from the earlier append.
                            // Appending a node that is already in the tree moves it to the end, so
                            // the section still holds one conventional base element in the same
                            // place.
                            element1.AppendChild(element2);
                        }

                        // Sections are appended to the parent in list order, so the output order
                        // matches the model's list order.
                        stb.AppendChild(element1);
                    }
                    // Reported once more after the loop so the display ends at 100 regardless of
                    // the last per-item value.
                    print_progress(elmName + " 書き込み", 100);
                }
            }
        }
    }
