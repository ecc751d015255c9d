/*
 * Builds one StbSecBeam_SRC element for each SRC beam section in
 * StbModel.StbSections.StbSecBeams_SRC and appends it under the caller's parent, creating every
 * node from the given XmlDocument. For each section it first sets the section attributes, then
 * builds up to three optional children in a fixed order: a figure element with width and depth
 * entries, a bar arrangement element with cover values and bar entries, and a steel figure element
 * with shape entries. Each child subtree is built completely before it is attached, and the
 * section is attached to parent last. The shared elmName field supplies the caption for every
 * pGauge progress call. Each attribute has its own rule for being written: always, only when
 * non-zero, or only when non-empty.
 */
using System;
using System.Xml;

public partial class STBclass20
{

    /// <summary>
    /// Writes one StbSecBeam_SRC element under parent for each entry of
    /// StbModel.StbSections.StbSecBeams_SRC, in list order, and reports progress through pGauge while
    /// doing so. Nothing is appended when the list is null or empty.
    /// </summary>
    private void WriteStbSecBeam_SRC(XmlDocument doc, XmlElement parent)
    {

        //SRC梁断面

        elmName = "SRC梁断面(StbSecBeam_SRC)";

        // Reports 0 percent before the null and count check, so the caption is shown even when
        // there is nothing to write.
        this.pGauge(elmName + " 書き込み", 0);

        // 配列に値が入っているとき

        if (StbModel.StbSections.StbSecBeams_SRC != null && StbModel.StbSections.StbSecBeams_SRC.Count > 0)
        {

            // Every value in the loop body is read again through
            // StbModel.StbSections.StbSecBeams_SRC[i] rather than through a local copy. All
            // attributes of one section element therefore come from the list entry at index i
            // during that pass.
            for (int i = 0; i < StbModel.StbSections.StbSecBeams_SRC.Count; i++)
            {

                // Progress is taken after the current item, so the last item reports exactly 100.
                // The cast truncates: with 3 sections the steps are 33, 66 and 100.
                this.pGauge(elmName + " 書き込み", (int)((double)(i + 1) / StbModel.StbSections.StbSecBeams_SRC.Count * 100));

                // The element is built fully before it is attached to parent at the end of the
                // loop body, so parent receives one finished child per section.
                XmlElement StbSecBeam_SRC = doc.CreateElement("StbSecBeam_SRC");
                // id is always written, with no zero check, so a section whose id is 0 still gets
                // id="0". The joint ids, offsets and most bar counts further down are handled
                // differently and are dropped when they are 0.
                StbSecBeam_SRC.SetAttribute("id", StbModel.StbSections.StbSecBeams_SRC[i].id.ToString());
                // Optional string attributes are written only when they are not the empty string,
                // so an empty value leaves the attribute out instead of writing it empty.
                if (StbModel.StbSections.StbSecBeams_SRC[i].guid != "") { StbSecBeam_SRC.SetAttribute("guid", StbModel.StbSections.StbSecBeams_SRC[i].guid); }
                // name has no empty check, so every section element carries a name attribute. An
                // empty name is written as name="" rather than being left out as guid would be.
                StbSecBeam_SRC.SetAttribute("name", StbModel.StbSections.StbSecBeams_SRC[i].name);
                // The test compares against the empty string exactly, so a floor made only of
                // spaces is not empty and is written as it is stored.
                if (StbModel.StbSections.StbSecBeams_SRC[i].floor != "") { StbSecBeam_SRC.SetAttribute("floor", StbModel.StbSections.StbSecBeams_SRC[i].floor); }
                // kind_beam is copied as a plain string and is not checked against a fixed set of
                // values. Any non-empty text the model holds reaches the file unchanged.
                if (StbModel.StbSections.StbSecBeams_SRC[i].kind_beam != "") { StbSecBeam_SRC.SetAttribute("kind_beam", StbModel.StbSections.StbSecBeams_SRC[i].kind_beam); }
                // bool.ToString gives "True" or "False", and ToLower turns that into "true" or
                // "false". These three flags are always written, whatever their value.
                StbSecBeam_SRC.SetAttribute("isFoundation", StbModel.StbSections.StbSecBeams_SRC[i].isFoundation.ToString().ToLower());
                // SetAttribute adds each new attribute after the existing ones, so attributes
                // appear in the output in the order of these calls: id, guid, name, floor,
                // kind_beam, then the three flags.
                StbSecBeam_SRC.SetAttribute("isCanti", StbModel.StbSections.StbSecBeams_SRC[i].isCanti.ToString().ToLower());
                // A false flag is written as isOutin="false" rather than omitted. This is unlike
                // the string attributes, which disappear when empty.
                StbSecBeam_SRC.SetAttribute("isOutin", StbModel.StbSections.StbSecBeams_SRC[i].isOutin.ToString().ToLower());
                // strength_concrete is added after the three flags. Like guid, floor and
                // kind_beam, it is left off entirely when the model holds an empty string.
                if (StbModel.StbSections.StbSecBeams_SRC[i].strength_concrete != "") { StbSecBeam_SRC.SetAttribute("strength_concrete", StbModel.StbSections.StbSecBeams_SRC[i].strength_concrete); }

                // クラスの値が nullでないとき
                if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecFigureBeam_SRC != null)
                {

                    // The shape child is written only when the model holds a figure object. Its
                    // children follow this code's order: Straight first, then every Taper, then
                    // every Haunch.
                    XmlElement StbSecFigureBeam_SRC = doc.CreateElement("StbSecFigureBeam_SRC");

                    // クラスの値が nullでないとき
                    if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecFigureBeam_SRC.StbSecBeam_SRC_Straight != null)
                    {

                        // This element is created only when Straight is not null. If Straight,
                        // Taper and Haunch are all null, the figure element is still appended to
                        // the section, but with no children.
                        XmlElement StbSecBeam_SRC_Straight = doc.CreateElement("StbSecBeam_SRC_Straight");
                        // Numeric values go through ToString with the current culture, so the
                        // decimal separator in the file follows the culture of the running thread.
                        StbSecBeam_SRC_Straight.SetAttribute("width", StbModel.StbSections.StbSecBeams_SRC[i].StbSecFigureBeam_SRC.StbSecBeam_SRC_Straight.width.ToString());
                        // depth follows width with the same conversion. Both are always present on
                        // a Straight element, and a value of 0 is written as "0" instead of being
                        // dropped.
                        StbSecBeam_SRC_Straight.SetAttribute("depth", StbModel.StbSections.StbSecBeams_SRC[i].StbSecFigureBeam_SRC.StbSecBeam_SRC_Straight.depth.ToString());
                        // Straight is appended before the Taper and Haunch loops run, so when it
                        // exists it is always the first child of the figure element.
                        StbSecFigureBeam_SRC.AppendChild(StbSecBeam_SRC_Straight);

                    }

                    // 配列に値が入っているとき
                    if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecFigureBeam_SRC.StbSecBeam_SRC_Taper != null)
                    {

                        // A null array writes no Taper elements, and so does an empty one. Each
                        // entry becomes a sibling element, kept in array order.
                        for (int j = 0; j < StbModel.StbSections.StbSecBeams_SRC[i].StbSecFigureBeam_SRC.StbSecBeam_SRC_Taper.Length; j++)
                        {

                            // A new element is created for each index j. Two Taper entries with
                            // identical values therefore still produce two separate sibling
                            // elements, with no merging or duplicate check.
                            XmlElement StbSecBeam_SRC_Taper = doc.CreateElement("StbSecBeam_SRC_Taper");
                            // pos is converted with ToString and written unconditionally. No zero
                            // or empty test applies here, so every Taper element has a pos
                            // attribute.
                            StbSecBeam_SRC_Taper.SetAttribute("pos", StbModel.StbSections.StbSecBeams_SRC[i].StbSecFigureBeam_SRC.StbSecBeam_SRC_Taper[j].pos.ToString());
                            // width and depth on Taper entries are always written, including 0.
                            // This differs from the bar arrangement values below, where 0 means
                            // the attribute is left out.
                            StbSecBeam_SRC_Taper.SetAttribute("width", StbModel.StbSections.StbSecBeams_SRC[i].StbSecFigureBeam_SRC.StbSecBeam_SRC_Taper[j].width.ToString());
                            StbSecBeam_SRC_Taper.SetAttribute("depth", StbModel.StbSections.StbSecBeams_SRC[i].StbSecFigureBeam_SRC.StbSecBeam_SRC_Taper[j].depth.ToString());
                            // Taper elements go directly under the figure element with no grouping
                            // node. A reader of the file tells them apart from Haunch entries only
                            // by element name.
                            StbSecFigureBeam_SRC.AppendChild(StbSecBeam_SRC_Taper);

                        }

                    }

                    // 配列に値が入っているとき
                    if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecFigureBeam_SRC.StbSecBeam_SRC_Haunch != null)
                    {

                        // Haunch entries are appended after any Taper entries under the same
                        // parent, in array order.
                        for (int j = 0; j < StbModel.StbSections.StbSecBeams_SRC[i].StbSecFigureBeam_SRC.StbSecBeam_SRC_Haunch.Length; j++)
                        {

                            // Haunch elements carry the same three attributes as Taper elements,
                            // pos, width and depth, and follow the same always-written rule.
                            XmlElement StbSecBeam_SRC_Haunch = doc.CreateElement("StbSecBeam_SRC_Haunch");
                            // pos on a Haunch is not compared against the Taper positions.
                            // Overlapping or repeated positions are written exactly as stored.
                            StbSecBeam_SRC_Haunch.SetAttribute("pos", StbModel.StbSections.StbSecBeams_SRC[i].StbSecFigureBeam_SRC.StbSecBeam_SRC_Haunch[j].pos.ToString());
                            StbSecBeam_SRC_Haunch.SetAttribute("width", StbModel.StbSections.StbSecBeams_SRC[i].StbSecFigureBeam_SRC.StbSecBeam_SRC_Haunch[j].width.ToString());
                            StbSecBeam_SRC_Haunch.SetAttribute("depth", StbModel.StbSections.StbSecBeams_SRC[i].StbSecFigureBeam_SRC.StbSecBeam_SRC_Haunch[j].depth.ToString());
                            // Appending happens only after the Taper loop has finished. All Taper
                            // elements therefore precede all Haunch elements, whatever their pos
                            // values.
                            StbSecFigureBeam_SRC.AppendChild(StbSecBeam_SRC_Haunch);

                        }

                    }

                    // The figure is attached after all its children are built and before the bar
                    // arrangement block runs, so when present it is the section's first child.
                    StbSecBeam_SRC.AppendChild(StbSecFigureBeam_SRC);

                }

                // クラスの値が nullでないとき
                if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC != null)
                {

                    // On the bar arrangement element, numeric attributes are written only when
                    // they are non-zero. A value of 0 is treated as "not set" and never reaches
                    // the file.
                    XmlElement StbSecBarArrangementBeam_SRC = doc.CreateElement("StbSecBarArrangementBeam_SRC");
                    // The four cover depths are checked one by one in the order left, right, top,
                    // bottom. A section can carry any subset of them, for example only top and
                    // bottom when left and right are 0.
                    if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.depth_cover_left != 0) { StbSecBarArrangementBeam_SRC.SetAttribute("depth_cover_left", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.depth_cover_left.ToString()); }
                    // The right cover has its own test, independent of the left cover. A left
                    // value of 40 with a right value of 0 writes depth_cover_left="40" and no
                    // depth_cover_right.
                    if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.depth_cover_right != 0) { StbSecBarArrangementBeam_SRC.SetAttribute("depth_cover_right", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.depth_cover_right.ToString()); }
                    if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.depth_cover_top != 0) { StbSecBarArrangementBeam_SRC.SetAttribute("depth_cover_top", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.depth_cover_top.ToString()); }
                    if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.depth_cover_bottom != 0) { StbSecBarArrangementBeam_SRC.SetAttribute("depth_cover_bottom", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.depth_cover_bottom.ToString()); }
                    // interval does not depend on any cover value. It is written whenever it is
                    // non-zero, even if every cover depth was dropped.
                    if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.interval != 0) { StbSecBarArrangementBeam_SRC.SetAttribute("interval", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.interval.ToString()); }
                    // The center values follow in top, bottom, side, interval order, and each has
                    // its own non-zero test, so any combination of them can appear.
                    if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.center_top != 0) { StbSecBarArrangementBeam_SRC.SetAttribute("center_top", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.center_top.ToString()); }
                    if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.center_bottom != 0) { StbSecBarArrangementBeam_SRC.SetAttribute("center_bottom", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.center_bottom.ToString()); }
                    if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.center_side != 0) { StbSecBarArrangementBeam_SRC.SetAttribute("center_side", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.center_side.ToString()); }
                    if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.center_interval != 0) { StbSecBarArrangementBeam_SRC.SetAttribute("center_interval", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.center_interval.ToString()); }
                    // The bar lengths at start and end are the last attributes. If every value in
                    // this group is 0, the arrangement element is still created but has no
                    // attributes.
                    if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.length_bar_start != 0) { StbSecBarArrangementBeam_SRC.SetAttribute("length_bar_start", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.length_bar_start.ToString()); }
                    if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.length_bar_end != 0) { StbSecBarArrangementBeam_SRC.SetAttribute("length_bar_end", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.length_bar_end.ToString()); }

                    // クラスの値が nullでないとき
                    if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same != null)
                    {

                        // The Same, ThreeTypes and StartEnd children are each written when
                        // present, in that order, under one arrangement element.
                        XmlElement StbSecBarBeam_SRC_Same = doc.CreateElement("StbSecBarBeam_SRC_Same");
                        // Main top and bottom first-layer counts, stirrup count and stirrup pitch
                        // are always written, even when 0. The second and third layers, 2nd-main,
                        // web and bar-spacing counts are written only when non-zero.
                        StbSecBarBeam_SRC_Same.SetAttribute("N_main_top_1st", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.N_main_top_1st.ToString());
                        // The D_ bar names are written as stored. Unlike the strength strings
                        // further down, they are not checked for emptiness here.
                        StbSecBarBeam_SRC_Same.SetAttribute("D_2nd_main", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.D_2nd_main);
                        // D_bar_spacing is written even when N_bar_spacing below is 0 and that
                        // count is left out. A bar name can therefore appear without a matching
                        // count attribute.
                        StbSecBarBeam_SRC_Same.SetAttribute("D_bar_spacing", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.D_bar_spacing);
                        // D_main is written before the main-bar counts. Because attribute order
                        // follows call order, every D_ attribute comes before the count attributes
                        // on this element.
                        StbSecBarBeam_SRC_Same.SetAttribute("D_main", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.D_main);
                        // D_stirrup sits next to the always-written N_stirrup and pitch_stirrup
                        // further down, so a Same element always has all three stirrup-related
                        // attributes.
                        StbSecBarBeam_SRC_Same.SetAttribute("D_stirrup", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.D_stirrup);
                        // D_web is written even when N_web is 0 and N_web itself is left off the
                        // element.
                        StbSecBarBeam_SRC_Same.SetAttribute("D_web", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.D_web);
                        // SetAttribute with a name already set replaces the earlier value, so the
                        // element keeps a single N_main_top_1st attribute.
                        StbSecBarBeam_SRC_Same.SetAttribute("N_main_top_1st", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.N_main_top_1st.ToString());
                        // The 2nd and 3rd top layers are tested independently. A 3rd-layer count
                        // of 2 with a 2nd-layer count of 0 writes N_main_top_3rd="2" and no
                        // N_main_top_2nd.
                        if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.N_main_top_2nd != 0) { StbSecBarBeam_SRC_Same.SetAttribute("N_main_top_2nd", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.N_main_top_2nd.ToString()); }
                        // The 3rd top layer uses the same non-zero test as the 2nd, with no check
                        // that lower layers are present.
                        if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.N_main_top_3rd != 0) { StbSecBarBeam_SRC_Same.SetAttribute("N_main_top_3rd", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.N_main_top_3rd.ToString()); }
                        // The bottom first-layer count has no zero check, matching the top first
                        // layer. A value of 0 is written as N_main_bottom_1st="0".
                        StbSecBarBeam_SRC_Same.SetAttribute("N_main_bottom_1st", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.N_main_bottom_1st.ToString());
                        // The bottom 2nd and 3rd layers follow the same independent non-zero tests
                        // as the top layers above.
                        if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.N_main_bottom_2nd != 0) { StbSecBarBeam_SRC_Same.SetAttribute("N_main_bottom_2nd", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.N_main_bottom_2nd.ToString()); }
                        if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.N_main_bottom_3rd != 0) { StbSecBarBeam_SRC_Same.SetAttribute("N_main_bottom_3rd", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.N_main_bottom_3rd.ToString()); }
                        // Six N_2nd_main counts follow, for top and bottom over three layers, and
                        // each is written only when non-zero. D_2nd_main above is written
                        // regardless, so it can appear with none of these counts.
                        if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.N_2nd_main_top_1st != 0) { StbSecBarBeam_SRC_Same.SetAttribute("N_2nd_main_top_1st", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.N_2nd_main_top_1st.ToString()); }
                        if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.N_2nd_main_top_2nd != 0) { StbSecBarBeam_SRC_Same.SetAttribute("N_2nd_main_top_2nd", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.N_2nd_main_top_2nd.ToString()); }
                        if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.N_2nd_main_top_3rd != 0) { StbSecBarBeam_SRC_Same.SetAttribute("N_2nd_main_top_3rd", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.N_2nd_main_top_3rd.ToString()); }
                        // The bottom 2nd-main counts mirror the top ones. Each layer is tested on
                        // its own, so the bottom 1st can be missing while the 2nd is written.
                        if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.N_2nd_main_bottom_1st != 0) { StbSecBarBeam_SRC_Same.SetAttribute("N_2nd_main_bottom_1st", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.N_2nd_main_bottom_1st.ToString()); }
                        if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.N_2nd_main_bottom_2nd != 0) { StbSecBarBeam_SRC_Same.SetAttribute("N_2nd_main_bottom_2nd", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.N_2nd_main_bottom_2nd.ToString()); }
                        if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.N_2nd_main_bottom_3rd != 0) { StbSecBarBeam_SRC_Same.SetAttribute("N_2nd_main_bottom_3rd", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.N_2nd_main_bottom_3rd.ToString()); }
                        // N_stirrup and pitch_stirrup come after all main-bar counts. Neither
                        // depends on the other, and both are always present.
                        StbSecBarBeam_SRC_Same.SetAttribute("N_stirrup", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.N_stirrup.ToString());
                        StbSecBarBeam_SRC_Same.SetAttribute("pitch_stirrup", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.pitch_stirrup.ToString());
                        // N_web is written only when non-zero. strength_web further down has its
                        // own separate empty check, so either can appear without the other.
                        if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.N_web != 0) { StbSecBarBeam_SRC_Same.SetAttribute("N_web", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.N_web.ToString()); }
                        // N_bar_spacing and pitch_bar_spacing are tested separately. A count of 2
                        // with a pitch of 0 writes only N_bar_spacing="2".
                        if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.N_bar_spacing != 0) { StbSecBarBeam_SRC_Same.SetAttribute("N_bar_spacing", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.N_bar_spacing.ToString()); }
                        if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.pitch_bar_spacing != 0) { StbSecBarBeam_SRC_Same.SetAttribute("pitch_bar_spacing", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.pitch_bar_spacing.ToString()); }
                        // Five strength strings close the element, each dropped when empty. Any
                        // other text, including spaces, is written as stored, without ToString.
                        if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.strength_main != "") { StbSecBarBeam_SRC_Same.SetAttribute("strength_main", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.strength_main); }
                        if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.strength_2nd_main != "") { StbSecBarBeam_SRC_Same.SetAttribute("strength_2nd_main", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.strength_2nd_main); }
                        if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.strength_stirrup != "") { StbSecBarBeam_SRC_Same.SetAttribute("strength_stirrup", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.strength_stirrup); }
                        if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.strength_web != "") { StbSecBarBeam_SRC_Same.SetAttribute("strength_web", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.strength_web); }
                        // strength_bar_spacing is the last attribute on the Same element. Its
                        // presence does not depend on N_bar_spacing or D_bar_spacing.
                        if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.strength_bar_spacing != "") { StbSecBarBeam_SRC_Same.SetAttribute("strength_bar_spacing", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same.strength_bar_spacing); }
                        // Same is appended before any ThreeTypes or StartEnd entries. When several
                        // kinds are set it is the first child of the arrangement element, and it
                        // appears at most once.
                        StbSecBarArrangementBeam_SRC.AppendChild(StbSecBarBeam_SRC_Same);

                    }

                    // 配列に値が入っているとき
                    if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes != null)
                    {

                        // Each ThreeTypes entry becomes its own element carrying its pos string,
                        // and the entries are kept in array order.
                        for (int j = 0; j < StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes.Length; j++)
                        {

                            // Each ThreeTypes entry produces a fresh element, and entries are not
                            // compared with each other. Repeated pos values therefore give
                            // repeated elements in array order.
                            XmlElement StbSecBarBeam_SRC_ThreeTypes = doc.CreateElement("StbSecBarBeam_SRC_ThreeTypes");
                            // pos is written unconditionally and pos_name only when it is not
                            // empty. Each D_ attribute is written as stored.
                            StbSecBarBeam_SRC_ThreeTypes.SetAttribute("pos", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].pos);
                            // The D_ attributes are set before pos_name. When pos_name is present,
                            // it comes after all five D_ attributes in the element's attribute
                            // list.
                            StbSecBarBeam_SRC_ThreeTypes.SetAttribute("D_2nd_main", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].D_2nd_main);
                            StbSecBarBeam_SRC_ThreeTypes.SetAttribute("D_bar_spacing", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].D_bar_spacing);
                            StbSecBarBeam_SRC_ThreeTypes.SetAttribute("D_main", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].D_main);
                            StbSecBarBeam_SRC_ThreeTypes.SetAttribute("D_stirrup", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].D_stirrup);
                            StbSecBarBeam_SRC_ThreeTypes.SetAttribute("D_web", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].D_web);
                            // pos_name is compared with the empty string and then written through
                            // ToString. The value written is the same text that was tested.
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].pos_name != "") { StbSecBarBeam_SRC_ThreeTypes.SetAttribute("pos_name", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].pos_name.ToString()); }
                            // Count rules match the Same element: top and bottom first-layer
                            // counts are always written, and the 2nd and 3rd layers only when
                            // non-zero.
                            StbSecBarBeam_SRC_ThreeTypes.SetAttribute("N_main_top_1st", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].N_main_top_1st.ToString());
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].N_main_top_2nd != 0) { StbSecBarBeam_SRC_ThreeTypes.SetAttribute("N_main_top_2nd", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].N_main_top_2nd.ToString()); }
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].N_main_top_3rd != 0) { StbSecBarBeam_SRC_ThreeTypes.SetAttribute("N_main_top_3rd", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].N_main_top_3rd.ToString()); }
                            // The bottom first layer is unconditional here too, so a ThreeTypes
                            // entry with no bottom bars still writes N_main_bottom_1st="0".
                            StbSecBarBeam_SRC_ThreeTypes.SetAttribute("N_main_bottom_1st", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].N_main_bottom_1st.ToString());
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].N_main_bottom_2nd != 0) { StbSecBarBeam_SRC_ThreeTypes.SetAttribute("N_main_bottom_2nd", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].N_main_bottom_2nd.ToString()); }
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].N_main_bottom_3rd != 0) { StbSecBarBeam_SRC_ThreeTypes.SetAttribute("N_main_bottom_3rd", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].N_main_bottom_3rd.ToString()); }
                            // The six 2nd-main counts are each optional and tested independently,
                            // exactly as on the Same element.
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].N_2nd_main_top_1st != 0) { StbSecBarBeam_SRC_ThreeTypes.SetAttribute("N_2nd_main_top_1st", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].N_2nd_main_top_1st.ToString()); }
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].N_2nd_main_top_2nd != 0) { StbSecBarBeam_SRC_ThreeTypes.SetAttribute("N_2nd_main_top_2nd", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].N_2nd_main_top_2nd.ToString()); }
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].N_2nd_main_top_3rd != 0) { StbSecBarBeam_SRC_ThreeTypes.SetAttribute("N_2nd_main_top_3rd", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].N_2nd_main_top_3rd.ToString()); }
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].N_2nd_main_bottom_1st != 0) { StbSecBarBeam_SRC_ThreeTypes.SetAttribute("N_2nd_main_bottom_1st", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].N_2nd_main_bottom_1st.ToString()); }
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].N_2nd_main_bottom_2nd != 0) { StbSecBarBeam_SRC_ThreeTypes.SetAttribute("N_2nd_main_bottom_2nd", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].N_2nd_main_bottom_2nd.ToString()); }
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].N_2nd_main_bottom_3rd != 0) { StbSecBarBeam_SRC_ThreeTypes.SetAttribute("N_2nd_main_bottom_3rd", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].N_2nd_main_bottom_3rd.ToString()); }
                            // Stirrup count and pitch are always written for each ThreeTypes
                            // entry, so every position carries them even when they are 0.
                            StbSecBarBeam_SRC_ThreeTypes.SetAttribute("N_stirrup", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].N_stirrup.ToString());
                            StbSecBarBeam_SRC_ThreeTypes.SetAttribute("pitch_stirrup", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].pitch_stirrup.ToString());
                            // N_web, N_bar_spacing and pitch_bar_spacing are optional here, each
                            // dropped on its own when it is 0.
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].N_web != 0) { StbSecBarBeam_SRC_ThreeTypes.SetAttribute("N_web", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].N_web.ToString()); }
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].N_bar_spacing != 0) { StbSecBarBeam_SRC_ThreeTypes.SetAttribute("N_bar_spacing", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].N_bar_spacing.ToString()); }
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].pitch_bar_spacing != 0) { StbSecBarBeam_SRC_ThreeTypes.SetAttribute("pitch_bar_spacing", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].pitch_bar_spacing.ToString()); }
                            // The strength strings follow the same empty test as on the Same
                            // element, and each entry is judged separately, so one position can
                            // carry strength_main while another does not.
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].strength_main != "") { StbSecBarBeam_SRC_ThreeTypes.SetAttribute("strength_main", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].strength_main); }
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].strength_2nd_main != "") { StbSecBarBeam_SRC_ThreeTypes.SetAttribute("strength_2nd_main", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].strength_2nd_main); }
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].strength_stirrup != "") { StbSecBarBeam_SRC_ThreeTypes.SetAttribute("strength_stirrup", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].strength_stirrup); }
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].strength_web != "") { StbSecBarBeam_SRC_ThreeTypes.SetAttribute("strength_web", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].strength_web); }
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].strength_bar_spacing != "") { StbSecBarBeam_SRC_ThreeTypes.SetAttribute("strength_bar_spacing", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[j].strength_bar_spacing); }
                            // Each ThreeTypes element is appended right after it is built, which
                            // places it after Same and before any StartEnd element.
                            StbSecBarArrangementBeam_SRC.AppendChild(StbSecBarBeam_SRC_ThreeTypes);

                        }

                    }

                    // 配列に値が入っているとき
                    if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd != null)
                    {

                        // The StartEnd entries follow the same attribute rules as the ThreeTypes
                        // entries above: the first-layer counts and stirrup values are always
                        // written, and the rest only when non-zero or non-empty.
                        for (int j = 0; j < StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd.Length; j++)
                        {

                            // StartEnd entries are created after the ThreeTypes loop has finished.
                            // In the output they follow every ThreeTypes element under the same
                            // arrangement.
                            XmlElement StbSecBarBeam_SRC_StartEnd = doc.CreateElement("StbSecBarBeam_SRC_StartEnd");
                            // pos is passed straight through, with no ToString and no empty test.
                            // An empty pos string is written as pos="".
                            StbSecBarBeam_SRC_StartEnd.SetAttribute("pos", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].pos);
                            // The five D_ attributes are copied unchanged in the same order as for
                            // ThreeTypes, so both kinds of entry list their attributes
                            // identically.
                            StbSecBarBeam_SRC_StartEnd.SetAttribute("D_2nd_main", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].D_2nd_main);
                            StbSecBarBeam_SRC_StartEnd.SetAttribute("D_bar_spacing", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].D_bar_spacing);
                            StbSecBarBeam_SRC_StartEnd.SetAttribute("D_main", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].D_main);
                            StbSecBarBeam_SRC_StartEnd.SetAttribute("D_stirrup", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].D_stirrup);
                            StbSecBarBeam_SRC_StartEnd.SetAttribute("D_web", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].D_web);
                            // pos_name is the only position attribute that can be missing. An
                            // entry with an empty pos_name still gets its pos attribute.
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].pos_name != "") { StbSecBarBeam_SRC_StartEnd.SetAttribute("pos_name", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].pos_name.ToString()); }
                            // The top first-layer count is unconditional. With N_main_top_1st = 0
                            // the element carries N_main_top_1st="0".
                            StbSecBarBeam_SRC_StartEnd.SetAttribute("N_main_top_1st", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].N_main_top_1st.ToString());
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].N_main_top_2nd != 0) { StbSecBarBeam_SRC_StartEnd.SetAttribute("N_main_top_2nd", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].N_main_top_2nd.ToString()); }
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].N_main_top_3rd != 0) { StbSecBarBeam_SRC_StartEnd.SetAttribute("N_main_top_3rd", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].N_main_top_3rd.ToString()); }
                            // The bottom first-layer count is also always written, following the
                            // top one after the optional top 2nd and 3rd layers.
                            StbSecBarBeam_SRC_StartEnd.SetAttribute("N_main_bottom_1st", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].N_main_bottom_1st.ToString());
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].N_main_bottom_2nd != 0) { StbSecBarBeam_SRC_StartEnd.SetAttribute("N_main_bottom_2nd", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].N_main_bottom_2nd.ToString()); }
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].N_main_bottom_3rd != 0) { StbSecBarBeam_SRC_StartEnd.SetAttribute("N_main_bottom_3rd", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].N_main_bottom_3rd.ToString()); }
                            // The 2nd-main counts for StartEnd are each tested on their own. Six
                            // possible attributes can appear in any combination.
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].N_2nd_main_top_1st != 0) { StbSecBarBeam_SRC_StartEnd.SetAttribute("N_2nd_main_top_1st", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].N_2nd_main_top_1st.ToString()); }
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].N_2nd_main_top_2nd != 0) { StbSecBarBeam_SRC_StartEnd.SetAttribute("N_2nd_main_top_2nd", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].N_2nd_main_top_2nd.ToString()); }
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].N_2nd_main_top_3rd != 0) { StbSecBarBeam_SRC_StartEnd.SetAttribute("N_2nd_main_top_3rd", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].N_2nd_main_top_3rd.ToString()); }
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].N_2nd_main_bottom_1st != 0) { StbSecBarBeam_SRC_StartEnd.SetAttribute("N_2nd_main_bottom_1st", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].N_2nd_main_bottom_1st.ToString()); }
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].N_2nd_main_bottom_2nd != 0) { StbSecBarBeam_SRC_StartEnd.SetAttribute("N_2nd_main_bottom_2nd", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].N_2nd_main_bottom_2nd.ToString()); }
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].N_2nd_main_bottom_3rd != 0) { StbSecBarBeam_SRC_StartEnd.SetAttribute("N_2nd_main_bottom_3rd", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].N_2nd_main_bottom_3rd.ToString()); }
                            // Stirrup count and pitch are always present on each StartEnd element,
                            // placed after all main-bar counts.
                            StbSecBarBeam_SRC_StartEnd.SetAttribute("N_stirrup", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].N_stirrup.ToString());
                            StbSecBarBeam_SRC_StartEnd.SetAttribute("pitch_stirrup", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].pitch_stirrup.ToString());
                            // The web and bar-spacing counts and the spacing pitch are each
                            // written only when non-zero, separately from their D_ and strength
                            // partners.
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].N_web != 0) { StbSecBarBeam_SRC_StartEnd.SetAttribute("N_web", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].N_web.ToString()); }
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].N_bar_spacing != 0) { StbSecBarBeam_SRC_StartEnd.SetAttribute("N_bar_spacing", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].N_bar_spacing.ToString()); }
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].pitch_bar_spacing != 0) { StbSecBarBeam_SRC_StartEnd.SetAttribute("pitch_bar_spacing", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].pitch_bar_spacing.ToString()); }
                            // Each strength string on a StartEnd entry is written only when
                            // non-empty, judged per entry rather than once for the whole array.
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].strength_main != "") { StbSecBarBeam_SRC_StartEnd.SetAttribute("strength_main", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].strength_main); }
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].strength_2nd_main != "") { StbSecBarBeam_SRC_StartEnd.SetAttribute("strength_2nd_main", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].strength_2nd_main); }
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].strength_stirrup != "") { StbSecBarBeam_SRC_StartEnd.SetAttribute("strength_stirrup", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].strength_stirrup); }
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].strength_web != "") { StbSecBarBeam_SRC_StartEnd.SetAttribute("strength_web", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].strength_web); }
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].strength_bar_spacing != "") { StbSecBarBeam_SRC_StartEnd.SetAttribute("strength_bar_spacing", StbModel.StbSections.StbSecBeams_SRC[i].StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[j].strength_bar_spacing); }
                            // StartEnd elements are the last children added to the arrangement
                            // element, in array order.
                            StbSecBarArrangementBeam_SRC.AppendChild(StbSecBarBeam_SRC_StartEnd);

                        }

                    }

                    // The arrangement element is attached even when Same, ThreeTypes and StartEnd
                    // are all null. Because it is attached after the figure block, it is the
                    // second child when both exist.
                    StbSecBeam_SRC.AppendChild(StbSecBarArrangementBeam_SRC);

                }

                // クラスの値が nullでないとき
                if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC != null)
                {

                    // The steel profile element carries offset, level and the joint ids only when
                    // each is non-zero, so 0 is indistinguishable from "absent" in the output.
                    XmlElement StbSecSteelFigureBeam_SRC = doc.CreateElement("StbSecSteelFigureBeam_SRC");

                    // クラスの値が nullでないとき
                    if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC != null)
                    {

                        // offset is compared with 0 before writing. A negative offset is non-zero
                        // and is written with its sign, for example offset="-50".
                        if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.offset != 0) { StbSecSteelFigureBeam_SRC.SetAttribute("offset", StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.offset.ToString()); }
                        // level uses the same test. A level of 0 is omitted, while any other
                        // value, including a negative one, is written.
                        if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.level != 0) { StbSecSteelFigureBeam_SRC.SetAttribute("level", StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.level.ToString()); }
                        // The start and end joint ids are tested separately. A steel element can
                        // name a start joint without an end joint, or the other way round.
                        if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.joint_id_start != 0) { StbSecSteelFigureBeam_SRC.SetAttribute("joint_id_start", StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.joint_id_start.ToString()); }
                        // joint_id_end is written only when non-zero, independently of
                        // joint_id_start on the line above.
                        if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.joint_id_end != 0) { StbSecSteelFigureBeam_SRC.SetAttribute("joint_id_end", StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.joint_id_end.ToString()); }

                        // クラスの値が nullでないとき
                        if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Straight != null)
                        {

                            // shape and strength_main are always written, and strength_web only
                            // when it is not empty.
                            XmlElement StbSecSteelBeam_SRC_Straight = doc.CreateElement("StbSecSteelBeam_SRC_Straight");
                            // shape is converted with ToString and written with no empty test, so
                            // every Straight steel element carries a shape attribute.
                            StbSecSteelBeam_SRC_Straight.SetAttribute("shape", StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Straight.shape.ToString());
                            // strength_main is also unconditional on the Straight element, so an
                            // empty value is written as strength_main="".
                            StbSecSteelBeam_SRC_Straight.SetAttribute("strength_main", StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Straight.strength_main.ToString());
                            if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Straight.strength_web != "") { StbSecSteelBeam_SRC_Straight.SetAttribute("strength_web", StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Straight.strength_web.ToString()); }
                            // Straight is appended before any position-based entries, so when it
                            // exists it is the first child of the steel element.
                            StbSecSteelFigureBeam_SRC.AppendChild(StbSecSteelBeam_SRC_Straight);

                        }

                        // 配列に値が入っているとき
                        if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Taper != null)
                        {

                            // Steel children are appended in this code's order: Straight, every
                            // Taper, every Joint, every Haunch, then every FiveTypes.
                            for (int j = 0; j < StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Taper.Length; j++)
                            {

                                // Each Taper steel entry gets its own element. Entries are written
                                // in array order and are not sorted by pos.
                                XmlElement StbSecSteelBeam_SRC_Taper = doc.CreateElement("StbSecSteelBeam_SRC_Taper");
                                // pos is always written on Taper steel entries. Only pos_name and
                                // strength_web on the following lines are optional.
                                StbSecSteelBeam_SRC_Taper.SetAttribute("pos", StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Taper[j].pos.ToString());
                                if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Taper[j].pos_name != "") { StbSecSteelBeam_SRC_Taper.SetAttribute("pos_name", StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Taper[j].pos_name.ToString()); }
                                // shape and strength_main are written for every Taper entry,
                                // whether or not they are empty.
                                StbSecSteelBeam_SRC_Taper.SetAttribute("shape", StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Taper[j].shape.ToString());
                                StbSecSteelBeam_SRC_Taper.SetAttribute("strength_main", StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Taper[j].strength_main.ToString());
                                if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Taper[j].strength_web != "") { StbSecSteelBeam_SRC_Taper.SetAttribute("strength_web", StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Taper[j].strength_web.ToString()); }
                                // Taper elements are appended after Straight and before any Joint
                                // element under the same steel element.
                                StbSecSteelFigureBeam_SRC.AppendChild(StbSecSteelBeam_SRC_Taper);

                            }

                        }

                        // 配列に値が入っているとき
                        if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Joint != null)
                        {

                            // Each Joint entry writes pos always, and pos_name only when it is not
                            // empty.
                            for (int j = 0; j < StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Joint.Length; j++)
                            {

                                // Joint entries are built with the same attribute set as Taper
                                // entries: pos, optional pos_name, shape, strength_main and
                                // optional strength_web.
                                XmlElement StbSecSteelBeam_SRC_Joint = doc.CreateElement("StbSecSteelBeam_SRC_Joint");
                                StbSecSteelBeam_SRC_Joint.SetAttribute("pos", StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Joint[j].pos.ToString());
                                if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Joint[j].pos_name != "") { StbSecSteelBeam_SRC_Joint.SetAttribute("pos_name", StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Joint[j].pos_name.ToString()); }
                                // shape on a Joint entry is unconditional. An empty shape is
                                // written as shape="" rather than left out.
                                StbSecSteelBeam_SRC_Joint.SetAttribute("shape", StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Joint[j].shape.ToString());
                                StbSecSteelBeam_SRC_Joint.SetAttribute("strength_main", StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Joint[j].strength_main.ToString());
                                if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Joint[j].strength_web != "") { StbSecSteelBeam_SRC_Joint.SetAttribute("strength_web", StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Joint[j].strength_web.ToString()); }
                                // Joint elements follow every Taper element, because this loop
                                // runs only after the Taper loop has finished.
                                StbSecSteelFigureBeam_SRC.AppendChild(StbSecSteelBeam_SRC_Joint);

                            }

                        }

                        // 配列に値が入っているとき
                        if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Haunch != null)
                        {

                            // A null Haunch array is skipped by the test above, and an empty one
                            // by the loop condition. In either case no Haunch element is written.
                            for (int j = 0; j < StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Haunch.Length; j++)
                            {

                                // A fresh element is created for each Haunch entry, so repeated
                                // entries in the array give repeated elements.
                                XmlElement StbSecSteelBeam_SRC_Haunch = doc.CreateElement("StbSecSteelBeam_SRC_Haunch");
                                // pos is always written on Haunch entries, with no zero or empty
                                // test.
                                StbSecSteelBeam_SRC_Haunch.SetAttribute("pos", StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Haunch[j].pos.ToString());
                                if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Haunch[j].pos_name != "") { StbSecSteelBeam_SRC_Haunch.SetAttribute("pos_name", StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Haunch[j].pos_name.ToString()); }
                                // shape and strength_main are always present on each Haunch
                                // element. strength_web on the next line is the only strength
                                // value that can be missing.
                                StbSecSteelBeam_SRC_Haunch.SetAttribute("shape", StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Haunch[j].shape.ToString());
                                StbSecSteelBeam_SRC_Haunch.SetAttribute("strength_main", StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Haunch[j].strength_main.ToString());
                                if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Haunch[j].strength_web != "") { StbSecSteelBeam_SRC_Haunch.SetAttribute("strength_web", StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Haunch[j].strength_web.ToString()); }
                                // Haunch elements come after all Joint elements and before any
                                // FiveTypes element.
                                StbSecSteelFigureBeam_SRC.AppendChild(StbSecSteelBeam_SRC_Haunch);

                            }

                        }

                        // 配列に値が入っているとき
                        if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_FiveTypes != null)
                        {

                            // FiveTypes entries use the same attribute rules as the other steel
                            // position entries.
                            for (int j = 0; j < StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_FiveTypes.Length; j++)
                            {

                                // FiveTypes entries are the last kind built for the steel element,
                                // so they close its child list.
                                XmlElement StbSecSteelBeam_SRC_FiveTypes = doc.CreateElement("StbSecSteelBeam_SRC_FiveTypes");
                                // pos is written for every FiveTypes entry, and pos_name only when
                                // it is not empty.
                                StbSecSteelBeam_SRC_FiveTypes.SetAttribute("pos", StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_FiveTypes[j].pos.ToString());
                                if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_FiveTypes[j].pos_name != "") { StbSecSteelBeam_SRC_FiveTypes.SetAttribute("pos_name", StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_FiveTypes[j].pos_name.ToString()); }
                                StbSecSteelBeam_SRC_FiveTypes.SetAttribute("shape", StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_FiveTypes[j].shape.ToString());
                                // strength_main is unconditional here as well, while strength_web
                                // is dropped when empty.
                                StbSecSteelBeam_SRC_FiveTypes.SetAttribute("strength_main", StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_FiveTypes[j].strength_main.ToString());
                                if (StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_FiveTypes[j].strength_web != "") { StbSecSteelBeam_SRC_FiveTypes.SetAttribute("strength_web", StbModel.StbSections.StbSecBeams_SRC[i].StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_FiveTypes[j].strength_web.ToString()); }
                                // Each FiveTypes element is appended as soon as it is built, which
                                // keeps the array order in the output.
                                StbSecSteelFigureBeam_SRC.AppendChild(StbSecSteelBeam_SRC_FiveTypes);

                            }

                        }

                        // The steel element is attached after the shape and bar arrangement
                        // children, so the section's children appear as figure, bar arrangement,
                        // then steel.
                        StbSecBeam_SRC.AppendChild(StbSecSteelFigureBeam_SRC);

                    }

                }

                // Sections reach parent in the same order as StbSecBeams_SRC.
                parent.AppendChild(StbSecBeam_SRC);

            }

            // This final report is reached only when the list had entries. With a null or empty
            // list, the 0 from the start is the last value reported.
            this.pGauge(elmName + " 書き込み", 100);

        }

    }


}
