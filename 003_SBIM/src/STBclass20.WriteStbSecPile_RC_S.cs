/*
 * Turns the model's pile sections (StbModel.StbSections) into XML elements appended under the
 * parent element XL3 passed in by the caller. One writer handles reinforced-concrete piles and one
 * handles steel piles, and each walks its list by index. For every item it builds a section
 * element with its attributes, attaches the optional shape group (and, for RC, the reinforcement
 * group), and then appends the finished element to XL3, so document order follows list order. Both
 * writers set the shared elmName label first and report progress through pGauge at 0, after each
 * item, and at 100. A null or empty list reports only 0 and writes nothing. Optional values are
 * dropped when they are empty strings or zero, while required values are written even when zero.
 */
using System;
using System.Xml;
using System.Windows.Forms;


public partial class STBclass20
{
    /// <summary>
    /// Writes one StbSecPile_RC element under XL3 for each reinforced-concrete pile section, in
    /// list order. Shape data goes first, then reinforcement. Progress is reported through pGauge as it
    /// goes.
    /// </summary>
    private void WriteStbSecPile_RC(XmlDocument xDoc, XmlElement XL3)//杭断面（RC杭）要素書き込み
    {
        // elmName is shared state. It holds the label for whichever section kind is being written, and
        // later writers overwrite it.
        elmName = "RC杭断面(StbSecPile_RC)";
        // Progress is reset to 0 before the emptiness check, so it is reported even when there is
        // nothing to write. The closing 100 report happens only inside the check below.
        pGauge(elmName + " 書き込み", 0);
        // A null list and an empty list are treated the same way: nothing is appended to XL3 and
        // the final 100 report is never sent.
        if (this.StbModel.StbSections.StbSecPiles_RC != null && this.StbModel.StbSections.StbSecPiles_RC.Count > 0)
        {
            // The index loop keeps output order equal to list order. Ids are neither sorted nor
            // checked for duplicates here; each item is written exactly as it stands.
            for (int i = 0; i < this.StbModel.StbSections.StbSecPiles_RC.Count; i++)
            {
                // Percentage of items reached so far. Both operands are cast to double so the
                // division doesn't truncate to 0, and the product is then truncated by the int
                // cast. With Count = 3 the reports are 33, 66 and 100; with integer division they
                // would be 0, 0 and 100.
                pGauge(elmName + " 書き込み", (int)(((double)(i + 1) / (double)this.StbModel.StbSections.StbSecPiles_RC.Count) * 100));

                // Every element is created through xDoc, so it belongs to that document.
                // XmlNode.AppendChild throws if the parent comes from a different document, so XL3
                // has to belong to xDoc as well.
                XmlElement XL4 = xDoc.CreateElement("StbSecPile_RC");
                // id and name are always written. guid is written only when it is not an empty
                // string, so an empty guid produces no attribute rather than guid="".
                XL4.SetAttribute("id", this.StbModel.StbSections.StbSecPiles_RC[i].id.ToString());
                if (this.StbModel.StbSections.StbSecPiles_RC[i].guid != "")
                {
                    XL4.SetAttribute("guid", this.StbModel.StbSections.StbSecPiles_RC[i].guid);
                }
                // name is written unconditionally, so an empty name still produces the attribute
                // with an empty value.
                XL4.SetAttribute("name", this.StbModel.StbSections.StbSecPiles_RC[i].name);
                // strength_concrete exists only on RC sections and is left out when empty. The
                // steel writer below has no equivalent attribute.
                if (this.StbModel.StbSections.StbSecPiles_RC[i].strength_concrete != "")
                {
                    XL4.SetAttribute("strength_concrete", this.StbModel.StbSections.StbSecPiles_RC[i].strength_concrete);
                }

                #region StbSecFigurePile_RC-杭断面情報(群)
                // When the figure object is null, no StbSecFigurePile_RC element is written at
                // all. The reinforcement group further down does not depend on it.
                if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecFigurePile_RC != null)
                {
                    XmlElement XL5 = xDoc.CreateElement("StbSecFigurePile_RC");
                    // length_pipe and t_pipe treat 0 as "not given": a zero value is omitted
                    // rather than written as "0".
                    if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecFigurePile_RC.length_pipe != 0)
                    {
                        XL5.SetAttribute("length_pipe", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecFigurePile_RC.length_pipe.ToString());
                    }
                    if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecFigurePile_RC.t_pipe != 0)
                    {
                        XL5.SetAttribute("t_pipe", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecFigurePile_RC.t_pipe.ToString());
                    }
                    // strength_pipe is tested through its text form, so it is written whenever
                    // ToString() yields a non-empty string.
                    if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecFigurePile_RC.strength_pipe.ToString() != "")
                    {
                        XL5.SetAttribute("strength_pipe", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecFigurePile_RC.strength_pipe.ToString());
                    }

                    // XL6_1 keeps a reference to the figure container because XL5 is reassigned
                    // below to each shape element. The shapes are appended to XL6_1, which nests
                    // them inside the container. Without this saved reference the container would
                    // be lost at the first reassignment and never attached to XL4.
                    XmlElement XL6_1 = XL5;
                    #region StbSecPile_RC_Straight-ストレート型
                    // The four shape branches are separate ifs, not else-ifs. Every non-null shape
                    // adds its own child, always in the order Straight, ExtendedFoot, ExtendedTop,
                    // ExtendedTopFoot. If all four are null, the container carries only its pipe
                    // attributes.
                    if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecFigurePile_RC.StbSecPile_RC_Straight != null)
                    {
                        XL5 = xDoc.CreateElement("StbSecPile_RC_Straight");
                        // Shape dimensions are written unconditionally, so a 0 appears as "0".
                        // This differs from the optional pipe attributes of the container.
                        XL5.SetAttribute("D", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecFigurePile_RC.StbSecPile_RC_Straight.D.ToString());
                        XL6_1.AppendChild(XL5);
                    }
                    #endregion
                    #region StbSecPile_RC_ExtendedFoot-拡底型
                    if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecFigurePile_RC.StbSecPile_RC_ExtendedFoot != null)
                    {
                        // All four foot attributes are required here, including the taper angle,
                        // and none is skipped when zero.
                        XL5 = xDoc.CreateElement("StbSecPile_RC_ExtendedFoot");
                        XL5.SetAttribute("D_axial", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecFigurePile_RC.StbSecPile_RC_ExtendedFoot.D_axial.ToString());
                        XL5.SetAttribute("D_extended_foot", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecFigurePile_RC.StbSecPile_RC_ExtendedFoot.D_extended_foot.ToString());
                        XL5.SetAttribute("length_extended_foot", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecFigurePile_RC.StbSecPile_RC_ExtendedFoot.length_extended_foot.ToString());
                        XL5.SetAttribute("angle_extended_foot_taper", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecFigurePile_RC.StbSecPile_RC_ExtendedFoot.angle_extended_foot_taper.ToString());

                        XL6_1.AppendChild(XL5);
                    }
                    #endregion
                    #region StbSecPile_RC_ExtendedTop-拡頭型
                    if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecFigurePile_RC.StbSecPile_RC_ExtendedTop != null)
                    {
                        // ExtendedTop writes the top diameter, the axial diameter and the top
                        // taper angle. It has no length attribute, unlike the foot forms.
                        XL5 = xDoc.CreateElement("StbSecPile_RC_ExtendedTop");
                        XL5.SetAttribute("D_extended_top", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecFigurePile_RC.StbSecPile_RC_ExtendedTop.D_extended_top.ToString());
                        XL5.SetAttribute("D_axial", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecFigurePile_RC.StbSecPile_RC_ExtendedTop.D_axial.ToString());
                        XL5.SetAttribute("angle_extended_top_taper", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecFigurePile_RC.StbSecPile_RC_ExtendedTop.angle_extended_top_taper.ToString());

                        XL6_1.AppendChild(XL5);
                    }
                    #endregion
                    #region StbSecPile_RC_ExtendedTopFoot-拡頭拡底型
                    if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecFigurePile_RC.StbSecPile_RC_ExtendedTopFoot != null)
                    {
                        // This shape combines the attribute sets of ExtendedTop and ExtendedFoot.
                        // It writes six values, all unconditionally.
                        XL5 = xDoc.CreateElement("StbSecPile_RC_ExtendedTopFoot");
                        XL5.SetAttribute("D_extended_top", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecFigurePile_RC.StbSecPile_RC_ExtendedTopFoot.D_extended_top.ToString());
                        XL5.SetAttribute("D_axial", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecFigurePile_RC.StbSecPile_RC_ExtendedTopFoot.D_axial.ToString());
                        XL5.SetAttribute("D_extended_foot", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecFigurePile_RC.StbSecPile_RC_ExtendedTopFoot.D_extended_foot.ToString());
                        XL5.SetAttribute("angle_extended_top_taper", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecFigurePile_RC.StbSecPile_RC_ExtendedTopFoot.angle_extended_top_taper.ToString());
                        XL5.SetAttribute("length_extended_foot", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecFigurePile_RC.StbSecPile_RC_ExtendedTopFoot.length_extended_foot.ToString());
                        XL5.SetAttribute("angle_extended_foot_taper", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecFigurePile_RC.StbSecPile_RC_ExtendedTopFoot.angle_extended_foot_taper.ToString());

                        XL6_1.AppendChild(XL5);
                    }
                    #endregion
                    // The container is attached only after its shape children, and before the
                    // reinforcement group. Inside XL4 the figure group therefore always precedes
                    // StbSecBarArrangementPile_RC.
                    XL4.AppendChild(XL6_1);
                }
                #endregion
                #region StbSecBarArrangementPile_RC-配筋情報(群)
                // The reinforcement group is written only when its object is non-null. Because it
                // is independent of the figure group, a section may end up with either group, both
                // or neither.
                if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC != null)
                {
                    XmlElement XL5_1 = xDoc.CreateElement("StbSecBarArrangementPile_RC");

                    // depth_cover and depth_cover_top follow the same zero-means-omitted rule as
                    // the pipe values.
                    if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.depth_cover != 0)
                    {
                        XL5_1.SetAttribute("depth_cover", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.depth_cover.ToString());
                    }
                    if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.depth_cover_top != 0)
                    {
                        XL5_1.SetAttribute("depth_cover_top", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.depth_cover_top.ToString());
                    }
                    // The value is written in lower case, so a text form of "True" is output as
                    // "true". An empty text form leaves the attribute out.
                    if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.isSpiral.ToString() != "")
                    {
                        XL5_1.SetAttribute("isSpiral", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.isSpiral.ToString().ToLower());//小文字で書き込み
                    }

                    // XL6 starts unassigned. Every branch below assigns a fresh element before
                    // setting attributes or appending, so each appended child is a distinct node.
                    XmlElement XL6;
                    #region StbSecBarPile_RC_Same-杭配筋情報_全長均等配筋の場合
                    // Same is a single object, so it yields at most one element. It is written
                    // before any TopBottom or TopCenterBottom entries.
                    if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same != null)
                    {
                        XL6 = xDoc.CreateElement("StbSecBarPile_RC_Same");
                        // D_main_circumference_1st and D_band are required and written even when
                        // empty, which gives an attribute with an empty value.
                        XL6.SetAttribute("D_main_circumference_1st", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same.D_main_circumference_1st);
                        // Second-ring diameter and count are tested separately (empty string vs
                        // zero). A model can therefore produce D_main_circumference_2nd without
                        // N_main_circumference_2nd, or the reverse. The same holds for the core
                        // bars.
                        if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same.D_main_circumference_2nd != "")
                        {
                            XL6.SetAttribute("D_main_circumference_2nd", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same.D_main_circumference_2nd);
                        }
                        if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same.D_main_core != "")
                        {
                            XL6.SetAttribute("D_main_core", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same.D_main_core);
                        }
                        XL6.SetAttribute("D_band", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same.D_band);

                        // N_main_circumference_1st and pitch_band are always written, even when 0.
                        // Only the second-ring and core counts are skipped on zero.
                        XL6.SetAttribute("N_main_circumference_1st", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same.N_main_circumference_1st.ToString());
                        if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same.N_main_circumference_2nd != 0)
                        {
                            XL6.SetAttribute("N_main_circumference_2nd", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same.N_main_circumference_2nd.ToString());
                        }
                        if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same.N_main_core != 0)
                        {
                            XL6.SetAttribute("N_main_core", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same.N_main_core.ToString());
                        }
                        XL6.SetAttribute("pitch_band", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same.pitch_band.ToString());
                        // Each of the four strength attributes is independent and omitted when
                        // empty, so any subset of them can appear.
                        if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same.strength_main_circumference_1st != "")
                        {
                            XL6.SetAttribute("strength_main_circumference_1st", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same.strength_main_circumference_1st);
                        }
                        if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same.strength_main_circumference_2nd != "")
                        {
                            XL6.SetAttribute("strength_main_circumference_2nd", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same.strength_main_circumference_2nd);
                        }
                        if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same.strength_main_core != "")
                        {
                            XL6.SetAttribute("strength_main_core", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same.strength_main_core);
                        }
                        if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same.strength_band != "")
                        {
                            XL6.SetAttribute("strength_band", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_Same.strength_band);
                        }
                        XL5_1.AppendChild(XL6);
                    }
                    #endregion

                    #region StbSecBarPile_RC_TopBottom-杭配筋情報_杭端部、杭下部で配筋情報が異なる場合
                    // TopBottom is an array, and each non-null slot becomes its own element in
                    // array order. Null slots are skipped without leaving a trace: an array of
                    // [top, null, bottom] yields two elements.
                    if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom != null)
                    {
                        for (int j = 0; j < this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom.Length; j++)
                        {
                            if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[j] != null)
                            {
                                XL6 = xDoc.CreateElement("StbSecBarPile_RC_TopBottom");
                                // pos is copied as given and written even when empty. It is not
                                // compared with the array index or checked against other entries.
                                XL6.SetAttribute("pos", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[j].pos);
                                XL6.SetAttribute("D_main_circumference_1st", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[j].D_main_circumference_1st);
                                if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[j].D_main_circumference_2nd != "")
                                {
                                    XL6.SetAttribute("D_main_circumference_2nd", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[j].D_main_circumference_2nd);
                                }
                                if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[j].D_main_core != "")
                                {
                                    XL6.SetAttribute("D_main_core", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[j].D_main_core);
                                }
                                XL6.SetAttribute("D_band", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[j].D_band);
                                XL6.SetAttribute("N_main_circumference_1st", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[j].N_main_circumference_1st.ToString());
                                if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[j].N_main_circumference_2nd != 0)
                                {
                                    XL6.SetAttribute("N_main_circumference_2nd", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[j].N_main_circumference_2nd.ToString());
                                }
                                if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[j].N_main_core != 0)
                                {
                                    XL6.SetAttribute("N_main_core", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[j].N_main_core.ToString());
                                }
                                XL6.SetAttribute("pitch_band", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[j].pitch_band.ToString());
                                if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[j].strength_main_circumference_1st != "")
                                {
                                    XL6.SetAttribute("strength_main_circumference_1st", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[j].strength_main_circumference_1st);
                                }
                                if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[j].strength_main_circumference_2nd != "")
                                {
                                    XL6.SetAttribute("strength_main_circumference_2nd", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[j].strength_main_circumference_2nd);
                                }
                                if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[j].strength_main_core != "")
                                {
                                    XL6.SetAttribute("strength_main_core", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[j].strength_main_core);
                                }
                                if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[j].strength_band != "")
                                {
                                    XL6.SetAttribute("strength_band", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[j].strength_band);
                                }
                                // bar_length and length_lap_bar appear only in the TopBottom and
                                // TopCenterBottom forms, not in Same. A zero value leaves them
                                // out.
                                if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[j].bar_length != 0)
                                {
                                    XL6.SetAttribute("bar_length", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[j].bar_length.ToString());
                                }
                                if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[j].length_lap_bar != 0)
                                {
                                    XL6.SetAttribute("length_lap_bar", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopBottom[j].length_lap_bar.ToString());
                                }
                                // Children of the reinforcement group end up in this order: the
                                // Same element, then the TopBottom entries, then the
                                // TopCenterBottom entries. The three forms are not exclusive here,
                                // so if the model sets more than one, all of them are written.
                                XL5_1.AppendChild(XL6);
                            }
                        }
                    }
                    #endregion

                    #region StbSecBarPile_RC_TopCenterBottom-杭配筋情報_杭端部、杭中央部、杭下部で配筋情報が異なる場合
                    // TopCenterBottom follows exactly the same rules as TopBottom, with the same
                    // attribute set, the same optional checks and the same skipping of null slots.
                    // Only the element name differs.
                    if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom != null)
                    {
                        for (int j = 0; j < this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom.Length; j++)
                        {
                            if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[j] != null)
                            {
                                XL6 = xDoc.CreateElement("StbSecBarPile_RC_TopCenterBottom");
                                // As with TopBottom, pos is written unconditionally and untested,
                                // so distinguishing entries relies on the values the model already
                                // holds.
                                XL6.SetAttribute("pos", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[j].pos);
                                XL6.SetAttribute("D_main_circumference_1st", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[j].D_main_circumference_1st);
                                if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[j].D_main_circumference_2nd != "")
                                {
                                    XL6.SetAttribute("D_main_circumference_2nd", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[j].D_main_circumference_2nd);
                                }
                                if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[j].D_main_core != "")
                                {
                                    XL6.SetAttribute("D_main_core", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[j].D_main_core);
                                }
                                XL6.SetAttribute("D_band", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[j].D_band);
                                XL6.SetAttribute("N_main_circumference_1st", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[j].N_main_circumference_1st.ToString());
                                if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[j].N_main_circumference_2nd != 0)
                                {
                                    XL6.SetAttribute("N_main_circumference_2nd", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[j].N_main_circumference_2nd.ToString());
                                }
                                if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[j].N_main_core != 0)
                                {
                                    XL6.SetAttribute("N_main_core", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[j].N_main_core.ToString());
                                }
                                XL6.SetAttribute("pitch_band", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[j].pitch_band.ToString());
                                if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[j].strength_main_circumference_1st != "")
                                {
                                    XL6.SetAttribute("strength_main_circumference_1st", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[j].strength_main_circumference_1st);
                                }
                                if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[j].strength_main_circumference_2nd != "")
                                {
                                    XL6.SetAttribute("strength_main_circumference_2nd", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[j].strength_main_circumference_2nd);
                                }
                                if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[j].strength_main_core != "")
                                {
                                    XL6.SetAttribute("strength_main_core", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[j].strength_main_core);
                                }
                                if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[j].strength_band != "")
                                {
                                    XL6.SetAttribute("strength_band", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[j].strength_band);
                                }
                                if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[j].bar_length != 0)
                                {
                                    XL6.SetAttribute("bar_length", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[j].bar_length.ToString());
                                }
                                if (this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[j].length_lap_bar != 0)
                                {
                                    XL6.SetAttribute("length_lap_bar", this.StbModel.StbSections.StbSecPiles_RC[i].StbSecBarArrangementPile_RC.StbSecBarPile_RC_TopCenterBottom[j].length_lap_bar.ToString());
                                }
                                XL5_1.AppendChild(XL6);
                            }
                        }
                    }
                    #endregion

                    // The reinforcement group is attached to XL4 after all of its bar children, so
                    // it arrives complete.
                    XL4.AppendChild(XL5_1);
                }
                #endregion

                // The section element is appended to XL3 last in the iteration, so XL3 receives
                // complete sections in the same order as StbSecPiles_RC.
                XL3.AppendChild(XL4);
            }

            //終了表示
            pGauge(elmName + " 書き込み", 100);
        }
    }
    /// <summary>
    /// Writes steel pile sections with the same loop, progress pattern and append order as the RC
    /// writer. It has no concrete strength and no reinforcement group, and its only child group is
    /// the set of pile segments.
    /// </summary>
    private void WriteStbSecPile_S(XmlDocument xDoc, XmlElement XL3)//杭断面（S杭）要素書き込み
    {
        // Replaces the shared label, so progress messages from here on name the steel pile
        // sections.
        elmName = "S杭断面(StbSecPile_S)";
        // As in the RC writer, 0 is reported before the emptiness check and 100 only after a
        // non-empty list.
        pGauge(elmName + " 書き込み", 0);
        // A null or empty StbSecPiles_S list appends nothing to XL3 and skips the closing 100
        // report.
        if (this.StbModel.StbSections.StbSecPiles_S != null && this.StbModel.StbSections.StbSecPiles_S.Count > 0)
        {
            for (int i = 0; i < this.StbModel.StbSections.StbSecPiles_S.Count; i++)
            {
                // Same percentage formula as the RC writer: with Count = 4 the reports are 25, 50,
                // 75 and 100.
                pGauge(elmName + " 書き込み", (int)(((double)(i + 1) / (double)this.StbModel.StbSections.StbSecPiles_S.Count) * 100));

                XmlElement XL4 = xDoc.CreateElement("StbSecPile_S");
                // id and name are always written. guid is left out when it is an empty string.
                XL4.SetAttribute("id", this.StbModel.StbSections.StbSecPiles_S[i].id.ToString());
                if (this.StbModel.StbSections.StbSecPiles_S[i].guid != "")
                {
                    XL4.SetAttribute("guid", this.StbModel.StbSections.StbSecPiles_S[i].guid);
                }
                XL4.SetAttribute("name", this.StbModel.StbSections.StbSecPiles_S[i].name);

                #region StbSecFigurePile_S-杭断面情報(継杭群)
                // When the figure object is null, the section is written with attributes only and
                // no child elements.
                if (this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S != null)
                {
                    // XLn is the container that gets attached to XL4. XL5 is reassigned to each
                    // segment element in turn, and every segment is appended to XLn. If all three
                    // segments are null, XLn is written with no children.
                    XmlElement XLn = xDoc.CreateElement("StbSecFigurePile_S");
                    XmlElement XL5 = xDoc.CreateElement("StbSecFigurePile_S");
                    // There are three segment kinds, each a single object, so at most one of each
                    // is written, always in the order Straight, Rotational, Taper. That order is
                    // fixed regardless of id_order: a Taper with id_order 1 still comes after a
                    // Straight with id_order 2, and only the id_order attribute records the
                    // intended sequence.
                    if (this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S.StbSecPile_S_Straight != null)
                    {
                        XL5 = xDoc.CreateElement("StbSecPile_S_Straight");
                        // id_order, length_pile, the diameter(s), t and strength are written
                        // unconditionally, so zeros appear as "0". Only the product fields are
                        // optional.
                        XL5.SetAttribute("id_order", this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S.StbSecPile_S_Straight.id_order.ToString());
                        XL5.SetAttribute("length_pile", this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S.StbSecPile_S_Straight.length_pile.ToString());
                        XL5.SetAttribute("D", this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S.StbSecPile_S_Straight.D.ToString());
                        XL5.SetAttribute("t", this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S.StbSecPile_S_Straight.t.ToString());
                        XL5.SetAttribute("strength", this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S.StbSecPile_S_Straight.strength.ToString());
                        if (this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S.StbSecPile_S_Straight.product_company != "")
                        {
                            // product_company and product_code are set on the segment element XL5,
                            // where the reader looks for them, so each segment keeps its own.
                            XL5.SetAttribute("product_company", this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S.StbSecPile_S_Straight.product_company);
                        }
                        if (this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S.StbSecPile_S_Straight.product_code != "")
                        {
                            XL5.SetAttribute("product_code", this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S.StbSecPile_S_Straight.product_code);
                        }
                        XLn.AppendChild(XL5);
                    }
                    if (this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S.StbSecPile_S_Rotational != null)
                    {
                        // Rotational segments carry two diameters, D1 and D2, in place of the
                        // single D. The rest of the attribute set matches Straight.
                        XL5 = xDoc.CreateElement("StbSecPile_S_Rotational");
                        XL5.SetAttribute("id_order", this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S.StbSecPile_S_Rotational.id_order.ToString());
                        XL5.SetAttribute("length_pile", this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S.StbSecPile_S_Rotational.length_pile.ToString());
                        XL5.SetAttribute("D1", this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S.StbSecPile_S_Rotational.D1.ToString());
                        XL5.SetAttribute("D2", this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S.StbSecPile_S_Rotational.D2.ToString());
                        XL5.SetAttribute("t", this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S.StbSecPile_S_Rotational.t.ToString());
                        XL5.SetAttribute("strength", this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S.StbSecPile_S_Rotational.strength.ToString());
                        // product_company and product_code are tested separately, so either one
                        // can appear without the other.
                        if (this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S.StbSecPile_S_Rotational.product_company != "")
                        {
                            XL5.SetAttribute("product_company", this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S.StbSecPile_S_Rotational.product_company);
                        }
                        if (this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S.StbSecPile_S_Rotational.product_code != "")
                        {
                            XL5.SetAttribute("product_code", this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S.StbSecPile_S_Rotational.product_code);
                        }
                        XLn.AppendChild(XL5);
                    }
                    if (this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S.StbSecPile_S_Taper != null)
                    {
                        // Taper writes the same attribute set as Rotational; only the element name
                        // differs.
                        XL5 = xDoc.CreateElement("StbSecPile_S_Taper");
                        XL5.SetAttribute("id_order", this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S.StbSecPile_S_Taper.id_order.ToString());
                        XL5.SetAttribute("length_pile", this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S.StbSecPile_S_Taper.length_pile.ToString());
                        XL5.SetAttribute("D1", this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S.StbSecPile_S_Taper.D1.ToString());
                        XL5.SetAttribute("D2", this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S.StbSecPile_S_Taper.D2.ToString());
                        XL5.SetAttribute("t", this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S.StbSecPile_S_Taper.t.ToString());
                        XL5.SetAttribute("strength", this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S.StbSecPile_S_Taper.strength.ToString());
                        // The optional product fields follow the same empty-string rule as in the
                        // other two segment kinds.
                        if (this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S.StbSecPile_S_Taper.product_company != "")
                        {
                            XL5.SetAttribute("product_company", this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S.StbSecPile_S_Taper.product_company);
                        }
                        if (this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S.StbSecPile_S_Taper.product_code != "")
                        {
                            XL5.SetAttribute("product_code", this.StbModel.StbSections.StbSecPiles_S[i].StbSecFigurePile_S.StbSecPile_S_Taper.product_code);
                        }
                        XLn.AppendChild(XL5);
                    }
                    // The container is attached after all segments have been added, so the steel
                    // section's only child is the complete segment group.
                    XL4.AppendChild(XLn);
                }
                #endregion
                // The section is appended to XL3 last, keeping document order equal to the order
                // of StbSecPiles_S.
                XL3.AppendChild(XL4);
            }
            //終了表示
            pGauge(elmName + " 書き込み", 100);
        }
    }
}
