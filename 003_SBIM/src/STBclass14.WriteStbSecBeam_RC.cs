/*
 * Serializes every RC beam section held in StbModel.StbSections.StbSecBeams_RC into StbSecBeam_RC
 * elements. Each element is created from doc and appended, in list order, under the given parent
 * element. Attributes are copied from the section's fields: optional text fields are skipped when
 * empty, and numeric groups are skipped when all their values are zero. Each element may then get
 * a StbSecFigure child for the cross-section shape and a StbSecBar_Arrangement child for the
 * reinforcement layout. Progress goes to BarProgressText with a label built from the class field
 * elmName, which this method overwrites before its first call.
 */
using System;
using System.Xml;

public partial class STBclass14
{
    // Members
    void WriteStbSecBeam_RC(XmlDocument doc, XmlElement element)
    {
        // elmName is a class-level field, not a local, so setting it here changes the label seen
        // by any later reader of that field until another writer replaces it.
        elmName = "RC梁断面(StbSecBeam_RC)";
        // Progress 0 is reported before the emptiness check, so a run with no RC beam sections
        // still reports this stage at 0 and never reaches 100.
        BarProgressText(elmName + " 書き込み", 0);
        // Null and zero count both skip the loop and the final 100 report. Null is tested first,
        // so Count is never read on a null list.
        if (StbModel.StbSections.StbSecBeams_RC != null && StbModel.StbSections.StbSecBeams_RC.Count > 0)
        {
            // Sections are written in list order and the XML child order follows it, so reordering
            // the list reorders the output.
            for (int i = 0; i < StbModel.StbSections.StbSecBeams_RC.Count; i++)
            {
                // The percentage is computed after the current item using i+1, so the last item
                // reports exactly 100. The double result is truncated by the int cast: Count 3
                // gives 33, 66, 100, and Count 4 gives 25, 50, 75, 100.
                BarProgressText(elmName + " 書き込み", (int)(((double)i + 1) / (double)StbModel.StbSections.StbSecBeams_RC.Count * 100.0));
                // The element is created from doc but stays detached until it is appended to
                // element at the end of this iteration, so all attributes and children are added
                // to a free-standing node first.
                XmlElement xEl0 = doc.CreateElement("StbSecBeam_RC");
                // id is always written via ToString. Attributes appear in the output in the order
                // these SetAttribute calls run.
                xEl0.SetAttribute("id", StbModel.StbSections.StbSecBeams_RC[i].id.ToString());
                // Optional text attributes use an empty string as the absent marker, so an empty
                // guid leaves the attribute out rather than writing guid="".
                if (StbModel.StbSections.StbSecBeams_RC[i].guid != "")
                {
                    xEl0.SetAttribute("guid", StbModel.StbSections.StbSecBeams_RC[i].guid);
                }
                // name is written unconditionally, so an empty name still produces name="", unlike
                // floor and kind_beam below.
                xEl0.SetAttribute("name", StbModel.StbSections.StbSecBeams_RC[i].name);
                // floor and kind_beam follow the same empty-means-absent rule as guid.
                if (StbModel.StbSections.StbSecBeams_RC[i].floor != "")
                {
                    xEl0.SetAttribute("floor", StbModel.StbSections.StbSecBeams_RC[i].floor);
                }
                if (StbModel.StbSections.StbSecBeams_RC[i].kind_beam != "")
                {
                    xEl0.SetAttribute("kind_beam", StbModel.StbSections.StbSecBeams_RC[i].kind_beam);
                }
                // Boolean flags are always written. bool.ToString gives "True" or "False", and
                // ToUpper turns that into "TRUE" or "FALSE", so isCanti true becomes
                // isCanti="TRUE".
                xEl0.SetAttribute("isFoundation", StbModel.StbSections.StbSecBeams_RC[i].isFoundation.ToString().ToUpper());
                xEl0.SetAttribute("isCanti", StbModel.StbSections.StbSecBeams_RC[i].isCanti.ToString().ToUpper());
                xEl0.SetAttribute("isOutIn", StbModel.StbSections.StbSecBeams_RC[i].isOutIn.ToString().ToUpper());
                // The main bar diameter and the stirrup diameter are written even when empty. The
                // second main, web and spacing bar diameters are written only when non-empty.
                xEl0.SetAttribute("D_reinforcement_main", StbModel.StbSections.StbSecBeams_RC[i].D_reinforcement_main);
                if (StbModel.StbSections.StbSecBeams_RC[i].D_reinforcement_2nd_main != "")
                {
                    xEl0.SetAttribute("D_reinforcement_2nd_main", StbModel.StbSections.StbSecBeams_RC[i].D_reinforcement_2nd_main);
                }
                xEl0.SetAttribute("D_stirrup", StbModel.StbSections.StbSecBeams_RC[i].D_stirrup);
                if (StbModel.StbSections.StbSecBeams_RC[i].D_reinforcement_web != "")
                {
                    xEl0.SetAttribute("D_reinforcement_web", StbModel.StbSections.StbSecBeams_RC[i].D_reinforcement_web);
                }
                if (StbModel.StbSections.StbSecBeams_RC[i].D_bar_spacing != "")
                {
                    xEl0.SetAttribute("D_bar_spacing", StbModel.StbSections.StbSecBeams_RC[i].D_bar_spacing);
                }
                // Each strength field follows the same rule: skipped when empty, otherwise copied
                // verbatim with no validation or formatting.
                if (StbModel.StbSections.StbSecBeams_RC[i].strength_concrete != "")
                {
                    xEl0.SetAttribute("strength_concrete", StbModel.StbSections.StbSecBeams_RC[i].strength_concrete);
                }
                if (StbModel.StbSections.StbSecBeams_RC[i].strength_reinforcement_main != "")
                {
                    xEl0.SetAttribute("strength_reinforcement_main", StbModel.StbSections.StbSecBeams_RC[i].strength_reinforcement_main);
                }
                if (StbModel.StbSections.StbSecBeams_RC[i].strength_reinforcement_2nd_main != "")
                {
                    xEl0.SetAttribute("strength_reinforcement_2nd_main", StbModel.StbSections.StbSecBeams_RC[i].strength_reinforcement_2nd_main);
                }
                if (StbModel.StbSections.StbSecBeams_RC[i].strength_stirrup != "")
                {
                    xEl0.SetAttribute("strength_stirrup", StbModel.StbSections.StbSecBeams_RC[i].strength_stirrup);
                }
                if (StbModel.StbSections.StbSecBeams_RC[i].strength_reinforcement_web != "")
                {
                    xEl0.SetAttribute("strength_reinforcement_web", StbModel.StbSections.StbSecBeams_RC[i].strength_reinforcement_web);
                }
                if (StbModel.StbSections.StbSecBeams_RC[i].strength_bar_spacing != "")
                {
                    xEl0.SetAttribute("strength_bar_spacing", StbModel.StbSections.StbSecBeams_RC[i].strength_bar_spacing);
                }
                // The four cover depths form one group: if any is nonzero, all four are written,
                // zeros included. For example, left 40 with the rest 0 writes
                // depth_cover_left="40" and the other three as "0". Only when all four are exactly
                // 0.0 is the whole group left out.
                if (StbModel.StbSections.StbSecBeams_RC[i].depth_cover_left != 0.0
                    || StbModel.StbSections.StbSecBeams_RC[i].depth_cover_right != 0.0
                    || StbModel.StbSections.StbSecBeams_RC[i].depth_cover_top != 0.0
                    || StbModel.StbSections.StbSecBeams_RC[i].depth_cover_bottom != 0.0)
                {
                    xEl0.SetAttribute("depth_cover_left", StbModel.StbSections.StbSecBeams_RC[i].depth_cover_left.ToString());
                    xEl0.SetAttribute("depth_cover_right", StbModel.StbSections.StbSecBeams_RC[i].depth_cover_right.ToString());
                    xEl0.SetAttribute("depth_cover_top", StbModel.StbSections.StbSecBeams_RC[i].depth_cover_top.ToString());
                    xEl0.SetAttribute("depth_cover_bottom", StbModel.StbSections.StbSecBeams_RC[i].depth_cover_bottom.ToString());
                }
                // interval_reinforcement stands alone, and 0.0 counts as unset, so the attribute
                // is omitted.
                if (StbModel.StbSections.StbSecBeams_RC[i].interval_reinforcement != 0.0)
                {
                    xEl0.SetAttribute("interval_reinforcement", StbModel.StbSections.StbSecBeams_RC[i].interval_reinforcement.ToString());
                }
                // The top and bottom centre values form a pair written together whenever either is
                // nonzero. For example, top 60 and bottom 0 writes both, with bottom as "0".
                if (StbModel.StbSections.StbSecBeams_RC[i].center_reinforcement_top != 0.0
                    || StbModel.StbSections.StbSecBeams_RC[i].center_reinforcement_bottom != 0.0)
                {
                    xEl0.SetAttribute("center_reinforcement_top", StbModel.StbSections.StbSecBeams_RC[i].center_reinforcement_top.ToString());
                    xEl0.SetAttribute("center_reinforcement_bottom", StbModel.StbSections.StbSecBeams_RC[i].center_reinforcement_bottom.ToString());
                }
                // bar_length_start and bar_length_end follow the same pair rule: both are written
                // if either is nonzero, and neither if both are 0.0.
                if (StbModel.StbSections.StbSecBeams_RC[i].bar_length_start != 0.0
                    || StbModel.StbSections.StbSecBeams_RC[i].bar_length_end != 0.0)
                {
                    xEl0.SetAttribute("bar_length_start", StbModel.StbSections.StbSecBeams_RC[i].bar_length_start.ToString());
                    xEl0.SetAttribute("bar_length_end", StbModel.StbSections.StbSecBeams_RC[i].bar_length_end.ToString());
                }
                // The shape block is optional: when StbSecFigure is null, no StbSecFigure element
                // is emitted at all.
                if (StbModel.StbSections.StbSecBeams_RC[i].StbSecFigure != null)
                {
                    // StbSecFigure is created as soon as the figure object exists and is appended
                    // even if none of its three shape members are set, which yields an empty
                    // StbSecFigure element.
                    XmlElement xEl1 = doc.CreateElement("StbSecFigure");
                    // The three shapes are checked independently, not as alternatives. A figure
                    // with more than one set writes each as a sibling, in the fixed order
                    // straight, taper, haunch.
                    if (StbModel.StbSections.StbSecBeams_RC[i].StbSecFigure.StbSecStraight != null)
                    {
                        XmlElement xEl2 = doc.CreateElement("StbSecStraight");
                        // Width and depth are both always written for a straight section, with no
                        // zero check, unlike the beam-level numeric groups.
                        xEl2.SetAttribute("width", StbModel.StbSections.StbSecBeams_RC[i].StbSecFigure.StbSecStraight.width.ToString());
                        xEl2.SetAttribute("depth", StbModel.StbSections.StbSecBeams_RC[i].StbSecFigure.StbSecStraight.depth.ToString());

                        xEl1.AppendChild(xEl2);
                    }
                    if (StbModel.StbSections.StbSecBeams_RC[i].StbSecFigure.StbSecTaper != null)
                    {
                        XmlElement xEl2 = doc.CreateElement("StbSecTaper");
                        // The taper carries start and end dimensions, and all four are written
                        // unconditionally once the taper object exists.
                        xEl2.SetAttribute("width_start", StbModel.StbSections.StbSecBeams_RC[i].StbSecFigure.StbSecTaper.width_start.ToString());
                        xEl2.SetAttribute("depth_start", StbModel.StbSections.StbSecBeams_RC[i].StbSecFigure.StbSecTaper.depth_start.ToString());
                        xEl2.SetAttribute("width_end", StbModel.StbSections.StbSecBeams_RC[i].StbSecFigure.StbSecTaper.width_end.ToString());
                        xEl2.SetAttribute("depth_end", StbModel.StbSections.StbSecBeams_RC[i].StbSecFigure.StbSecTaper.depth_end.ToString());
                        xEl1.AppendChild(xEl2);
                    }
                    if (StbModel.StbSections.StbSecBeams_RC[i].StbSecFigure.StbSecHaunch != null)
                    {
                        XmlElement xEl2 = doc.CreateElement("StbSecHaunch");
                        // The haunch adds a centre pair to the start and end pairs, giving six
                        // attributes written in start, center, end order.
                        xEl2.SetAttribute("width_start", StbModel.StbSections.StbSecBeams_RC[i].StbSecFigure.StbSecHaunch.width_start.ToString());
                        xEl2.SetAttribute("depth_start", StbModel.StbSections.StbSecBeams_RC[i].StbSecFigure.StbSecHaunch.depth_start.ToString());
                        xEl2.SetAttribute("width_center", StbModel.StbSections.StbSecBeams_RC[i].StbSecFigure.StbSecHaunch.width_center.ToString());
                        xEl2.SetAttribute("depth_center", StbModel.StbSections.StbSecBeams_RC[i].StbSecFigure.StbSecHaunch.depth_center.ToString());
                        xEl2.SetAttribute("width_end", StbModel.StbSections.StbSecBeams_RC[i].StbSecFigure.StbSecHaunch.width_end.ToString());
                        xEl2.SetAttribute("depth_end", StbModel.StbSections.StbSecBeams_RC[i].StbSecFigure.StbSecHaunch.depth_end.ToString());
                        xEl1.AppendChild(xEl2);
                    }
                    // The figure element is appended only after all its shape children have been
                    // added.
                    xEl0.AppendChild(xEl1);
                }
                // The reinforcement layout is optional in the same way as the figure: a null
                // arrangement produces no StbSecBar_Arrangement element.
                if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement != null)
                {
                    // Children of this element follow a fixed order: the single same-section
                    // entry, then every start-center-end entry, then every start-end entry, then
                    // the X-reinforced entry.
                    XmlElement xEl1 = doc.CreateElement("StbSecBar_Arrangement");
                    // The same-section layout is a single object, so it is written as one element
                    // rather than in a loop.
                    if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Same_Section != null)
                    {
                        XmlElement xEl2 = doc.CreateElement("StbSecBeam_Same_Section");
                        // First-layer top and bottom main bar counts are always written, even when
                        // 0. The second and third layers are written only when nonzero. For
                        // example, top counts 4, 2, 0 write count_main_top_1st="4" and
                        // count_main_top_2nd="2" and no third-layer attribute.
                        xEl2.SetAttribute("count_main_top_1st", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_top_1st.ToString());
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_top_2nd != 0)
                        {
                            xEl2.SetAttribute("count_main_top_2nd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_top_2nd.ToString());
                        }
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_top_3rd != 0)
                        {
                            xEl2.SetAttribute("count_main_top_3rd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_top_3rd.ToString());
                        }
                        xEl2.SetAttribute("count_main_bottom_1st", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_bottom_1st.ToString());
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_bottom_2nd != 0)
                        {
                            xEl2.SetAttribute("count_main_bottom_2nd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_bottom_2nd.ToString());
                        }
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_bottom_3rd != 0)
                        {
                            xEl2.SetAttribute("count_main_bottom_3rd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Same_Section.count_main_bottom_3rd.ToString());
                        }
                        // The second main bar counts have no always-written first layer. Each of
                        // the six is skipped at zero, so a beam with no second main bars gets none
                        // of these attributes.
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_top_1st != 0)
                        {
                            xEl2.SetAttribute("count_2nd_main_top_1st", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_top_1st.ToString());
                        }
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_top_2nd != 0)
                        {
                            xEl2.SetAttribute("count_2nd_main_top_2nd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_top_2nd.ToString());
                        }
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_top_3rd != 0)
                        {
                            xEl2.SetAttribute("count_2nd_main_top_3rd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_top_3rd.ToString());
                        }
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_bottom_1st != 0)
                        {
                            xEl2.SetAttribute("count_2nd_main_bottom_1st", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_bottom_1st.ToString());
                        }
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_bottom_2nd != 0)
                        {
                            xEl2.SetAttribute("count_2nd_main_bottom_2nd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_bottom_2nd.ToString());
                        }
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_bottom_3rd != 0)
                        {
                            xEl2.SetAttribute("count_2nd_main_bottom_3rd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Same_Section.count_2nd_main_bottom_3rd.ToString());
                        }
                        // Stirrup count and pitch are mandatory here and are written even when
                        // zero.
                        xEl2.SetAttribute("count_stirrup", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Same_Section.count_stirrup.ToString());
                        xEl2.SetAttribute("pitch_stirrup", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Same_Section.pitch_stirrup.ToString());
                        // count_web, count_bar_spacing and pitch_bar_spacing are dropped when
                        // zero, so a section without web or spacing bars gets none of these three
                        // attributes.
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Same_Section.count_web != 0)
                        {
                            xEl2.SetAttribute("count_web", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Same_Section.count_web.ToString());
                        }
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Same_Section.count_bar_spacing != 0)
                        {
                            xEl2.SetAttribute("count_bar_spacing", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Same_Section.count_bar_spacing.ToString());
                        }
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Same_Section.pitch_bar_spacing != 0)
                        {
                            xEl2.SetAttribute("pitch_bar_spacing", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Same_Section.pitch_bar_spacing.ToString());
                        }
                        // Appending this before any sectional entries makes the same-section
                        // element the first child of the arrangement.
                        xEl1.AppendChild(xEl2);
                    }
                    // Start-center-end data is an array with one element per entry. A null array
                    // writes nothing, and an empty array also writes nothing because the loop does
                    // not run.
                    if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section != null)
                    {
                        // Each array entry becomes its own StbSecBeam_Start_Center_End_Section
                        // element, in array order. pos values are not compared, so duplicate
                        // positions are written as they are.
                        for (int j = 0; j < StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section.Length; j++)
                        {
                            XmlElement xEl2 = doc.CreateElement("StbSecBeam_Start_Center_End_Section");
                            // pos is always set, even if empty, because it has no empty-string
                            // check, unlike the optional text fields of the beam element.
                            xEl2.SetAttribute("pos", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[j].pos);
                            // Attribute rules inside each entry match the same-section block:
                            // first-layer main counts and stirrup count and pitch are always
                            // written, and every other count or pitch only when nonzero.
                            xEl2.SetAttribute("count_main_top_1st", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[j].count_main_top_1st.ToString());
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[j].count_main_top_2nd != 0)
                            {
                                xEl2.SetAttribute("count_main_top_2nd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[j].count_main_top_2nd.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[j].count_main_top_3rd != 0)
                            {
                                xEl2.SetAttribute("count_main_top_3rd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[j].count_main_top_3rd.ToString());
                            }
                            // The bottom first-layer count is mandatory, like the top one, so "0"
                            // is written when there are no bottom bars.
                            xEl2.SetAttribute("count_main_bottom_1st", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[j].count_main_bottom_1st.ToString());
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[j].count_main_bottom_2nd != 0)
                            {
                                xEl2.SetAttribute("count_main_bottom_2nd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[j].count_main_bottom_2nd.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[j].count_main_bottom_3rd != 0)
                            {
                                xEl2.SetAttribute("count_main_bottom_3rd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[j].count_main_bottom_3rd.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[j].count_2nd_main_top_1st != 0)
                            {
                                xEl2.SetAttribute("count_2nd_main_top_1st", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[j].count_2nd_main_top_1st.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[j].count_2nd_main_top_2nd != 0)
                            {
                                xEl2.SetAttribute("count_2nd_main_top_2nd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[j].count_2nd_main_top_2nd.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[j].count_2nd_main_top_3rd != 0)
                            {
                                xEl2.SetAttribute("count_2nd_main_top_3rd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[j].count_2nd_main_top_3rd.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[j].count_2nd_main_bottom_1st != 0)
                            {
                                xEl2.SetAttribute("count_2nd_main_bottom_1st", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[j].count_2nd_main_bottom_1st.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[j].count_2nd_main_bottom_2nd != 0)
                            {
                                xEl2.SetAttribute("count_2nd_main_bottom_2nd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[j].count_2nd_main_bottom_2nd.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[j].count_2nd_main_bottom_3rd != 0)
                            {
                                xEl2.SetAttribute("count_2nd_main_bottom_3rd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[j].count_2nd_main_bottom_3rd.ToString());
                            }
                            xEl2.SetAttribute("count_stirrup", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[j].count_stirrup.ToString());
                            xEl2.SetAttribute("pitch_stirrup", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[j].pitch_stirrup.ToString());
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[j].count_web != 0)
                            {
                                xEl2.SetAttribute("count_web", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[j].count_web.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[j].count_bar_spacing != 0)
                            {
                                xEl2.SetAttribute("count_bar_spacing", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[j].count_bar_spacing.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[j].pitch_bar_spacing != 0)
                            {
                                xEl2.SetAttribute("pitch_bar_spacing", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[j].pitch_bar_spacing.ToString());
                            }
                            // Each entry is appended as soon as it is filled, so these entries sit
                            // directly after the same-section element and before any start-end
                            // entries.
                            xEl1.AppendChild(xEl2);
                        }
                    }
                    // Start-end data is handled like the start-center-end array, with the same
                    // null and empty rules, under a different element name.
                    if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section != null)
                    {
                        for (int j = 0; j < StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section.Length; j++)
                        {
                            XmlElement xEl2 = doc.CreateElement("StbSecBeam_Start_End_Section");
                            // pos is written unconditionally here too, copied verbatim from the
                            // entry.
                            xEl2.SetAttribute("pos", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section[j].pos);
                            // Counts follow the same always-versus-nonzero split as the two blocks
                            // above. A change to one of the three blocks must be repeated in the
                            // others to keep the output consistent.
                            xEl2.SetAttribute("count_main_top_1st", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section[j].count_main_top_1st.ToString());
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section[j].count_main_top_2nd != 0)
                            {
                                xEl2.SetAttribute("count_main_top_2nd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section[j].count_main_top_2nd.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section[j].count_main_top_3rd != 0)
                            {
                                xEl2.SetAttribute("count_main_top_3rd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section[j].count_main_top_3rd.ToString());
                            }
                            xEl2.SetAttribute("count_main_bottom_1st", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section[j].count_main_bottom_1st.ToString());
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section[j].count_main_bottom_2nd != 0)
                            {
                                xEl2.SetAttribute("count_main_bottom_2nd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section[j].count_main_bottom_2nd.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section[j].count_main_bottom_3rd != 0)
                            {
                                xEl2.SetAttribute("count_main_bottom_3rd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section[j].count_main_bottom_3rd.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section[j].count_2nd_main_top_1st != 0)
                            {
                                xEl2.SetAttribute("count_2nd_main_top_1st", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section[j].count_2nd_main_top_1st.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section[j].count_2nd_main_top_2nd != 0)
                            {
                                xEl2.SetAttribute("count_2nd_main_top_2nd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section[j].count_2nd_main_top_2nd.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section[j].count_2nd_main_top_3rd != 0)
                            {
                                xEl2.SetAttribute("count_2nd_main_top_3rd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section[j].count_2nd_main_top_3rd.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section[j].count_2nd_main_bottom_1st != 0)
                            {
                                xEl2.SetAttribute("count_2nd_main_bottom_1st", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section[j].count_2nd_main_bottom_1st.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section[j].count_2nd_main_bottom_2nd != 0)
                            {
                                xEl2.SetAttribute("count_2nd_main_bottom_2nd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section[j].count_2nd_main_bottom_2nd.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section[j].count_2nd_main_bottom_3rd != 0)
                            {
                                xEl2.SetAttribute("count_2nd_main_bottom_3rd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section[j].count_2nd_main_bottom_3rd.ToString());
                            }
                            // Stirrup count and pitch are present in every start-end entry, zeros
                            // included.
                            xEl2.SetAttribute("count_stirrup", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section[j].count_stirrup.ToString());
                            xEl2.SetAttribute("pitch_stirrup", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section[j].pitch_stirrup.ToString());
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section[j].count_web != 0)
                            {
                                xEl2.SetAttribute("count_web", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section[j].count_web.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section[j].count_bar_spacing != 0)
                            {
                                xEl2.SetAttribute("count_bar_spacing", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section[j].count_bar_spacing.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section[j].pitch_bar_spacing != 0)
                            {
                                xEl2.SetAttribute("pitch_bar_spacing", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_Start_End_Section[j].pitch_bar_spacing.ToString());
                            }
                            // Start-end entries are appended after all start-center-end entries,
                            // keeping their own array order.
                            xEl1.AppendChild(xEl2);
                        }
                    }
                    // The X-reinforced entry is a single object and, when present, is the last
                    // child of the arrangement.
                    if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_XReinforced != null)
                    {
                        XmlElement xEl2 = doc.CreateElement("StbSecBeam_XReinforced");
                        // Only top and bottom main counts are written, both unconditionally with
                        // no zero check.
                        xEl2.SetAttribute("count_main_top", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_XReinforced.count_main_top.ToString());
                        xEl2.SetAttribute("count_main_bottom", StbModel.StbSections.StbSecBeams_RC[i].StbSecBar_Arrangement.StbSecBeam_XReinforced.count_main_bottom.ToString());
                        xEl1.AppendChild(xEl2);
                    }
                    // The arrangement is appended after StbSecFigure, so within each beam element
                    // the figure precedes the bar layout when both exist.
                    xEl0.AppendChild(xEl1);
                }
                // Attaching to the caller's parent is the last step for each section, so the
                // parent receives one fully built element per list entry. element must come from
                // doc or the append fails.
                element.AppendChild(xEl0);
            }
            // This final 100 repeats the value already reached by the last loop iteration and runs
            // only when the list was non-empty.
            BarProgressText(elmName + " 書き込み", 100);
        }
    }
}
