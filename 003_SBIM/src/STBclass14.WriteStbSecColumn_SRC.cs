/*
 * Turns the model's SRC column sections into StbSecColumn_SRC elements and appends them, one per
 * section in list order, under the root node passed in. For each section the method sets the
 * scalar attributes first, then builds and attaches child elements in a fixed sequence: figure,
 * bar arrangement, steel entries and base product, each only when its model object is non-null.
 * All elements are created through the single XmlDocument argument, and progress goes to pGauge
 * under a label held in a local variable. Nothing is returned; the only output is the subtree
 * added under the root node.
 */
using System.Xml;

    public partial class STBclass14
    {
        /// <summary>
        /// Precondition: root_node must belong to stb_xml, because XmlNode.AppendChild throws an
        /// ArgumentException for a node created by a different document. StbModel and
        /// StbModel.StbSections are dereferenced without checks, so both must be non-null even when
        /// the model holds no SRC columns at all.
        /// </summary>
        private void WriteStbSecColumn_SRC( XmlDocument stb_xml, XmlElement root_node)
        {
            // The progress label lives in this local, so this method does not assign the shared
            // elmName field that the other section writers set before calling pGauge.
            string kind_name;
            /// <summary>
            /// SRC柱断面(StbSecColumn_SRC)
            /// </summary> 
            kind_name = "SRC柱断面(StbSecColumn_SRC)";
            // The indicator is reset to 0 before the null and count check. With no SRC sections it
            // stays at 0, because the closing 100 is only sent inside the branch.
            pGauge(kind_name + " 書き込み", 0);
            // A null list and an empty list are treated the same: no StbSecColumn_SRC elements are
            // written.
            if (StbModel.StbSections.StbSecColumns_SRC != null
                    && StbModel.StbSections.StbSecColumns_SRC.Count > 0)
            {
                // Sections are visited strictly by index, and the list is re-read through StbModel
                // on every access rather than cached. Truncation after the floating multiply can
                // land one below the exact share. With 100 sections the 29th computes 29/100*100
                // as 28.999999999999996 and reports 28.
                for (int i = 0; i < StbModel.StbSections.StbSecColumns_SRC.Count; i++)
                {
                    // Progress is the share of sections started, including this one, cast to int
                    // (truncated). With 4 sections the values are 25, 50, 75 and 100. With 3
                    // sections the first value is 33, from 33.33.
                    pGauge(kind_name + " 書き込み",
                        (int)((double)(i + 1) / (double)StbModel.StbSections.StbSecColumns_SRC.Count * 100));
                    /// 変数stb_nodeにSRC柱断面を代入 ///
                    XmlElement stb_node = stb_xml.CreateElement("StbSecColumn_SRC");
                    // id is always written. Most text attributes that follow are optional and are
                    // skipped when they equal the empty string.
                    stb_node.SetAttribute("id", StbModel.StbSections.StbSecColumns_SRC[i].id.ToString());
                    // The test is an ordinal comparison of content against the empty string, so
                    // only an exactly empty guid is skipped. A guid made of spaces is written as
                    // it stands.
                    if (StbModel.StbSections.StbSecColumns_SRC[i].guid != "")
                    {
                        // The guid text is copied unchanged, with no format or case conversion
                        // applied.
                        stb_node.SetAttribute("guid", StbModel.StbSections.StbSecColumns_SRC[i].guid);
                    }
                    // name is written without an emptiness check, so it appears even when empty.
                    stb_node.SetAttribute("name", StbModel.StbSections.StbSecColumns_SRC[i].name);
                    // Attributes are added in call order, so floor follows name in the serialized
                    // element when present. The XML specification gives attribute order no
                    // meaning, so readers should not rely on it.
                    if (StbModel.StbSections.StbSecColumns_SRC[i].floor != "")
                    {
                        stb_node.SetAttribute("floor", StbModel.StbSections.StbSecColumns_SRC[i].floor);
                    }
                    // kind_column is copied verbatim from the model. No check is made here that it
                    // belongs to any particular set of values.
                    if (StbModel.StbSections.StbSecColumns_SRC[i].kind_column != "")
                    {
                        stb_node.SetAttribute("kind_column", StbModel.StbSections.StbSecColumns_SRC[i].kind_column);
                    }
                    // The main and band bar diameters are always written. The second main diameter
                    // and the bar spacing diameter are optional.
                    stb_node.SetAttribute("D_reinforcement_main",
                        StbModel.StbSections.StbSecColumns_SRC[i].D_reinforcement_main);
                    // The 2nd-main diameter and the 2nd-main strength further down are tested
                    // independently, so either one can be written without the other.
                    if (StbModel.StbSections.StbSecColumns_SRC[i].D_reinforcement_2nd_main != "")
                    {
                        // Every attribute name in this method is set at most once per element, so
                        // no SetAttribute call here overwrites a value set earlier.
                        stb_node.SetAttribute("D_reinforcement_2nd_main",
                            StbModel.StbSections.StbSecColumns_SRC[i].D_reinforcement_2nd_main);
                    }
                    stb_node.SetAttribute("D_reinforcement_band",
                        StbModel.StbSections.StbSecColumns_SRC[i].D_reinforcement_band);
                    // D_bar_spacing and strength_bar_spacing are separate checks too. A spacing
                    // diameter with no strength, or the reverse, is written exactly as the model
                    // gives it.
                    if (StbModel.StbSections.StbSecColumns_SRC[i].D_bar_spacing != "")
                    {
                        stb_node.SetAttribute("D_bar_spacing",
                            StbModel.StbSections.StbSecColumns_SRC[i].D_bar_spacing);
                    }
                    // All five strength attributes are optional, so a section can be written with
                    // its mandatory diameters and no material grades at all.
                    if (StbModel.StbSections.StbSecColumns_SRC[i].strength_concrete != "")
                    {
                        // Strength grades are written as plain text. They are not parsed or
                        // validated here.
                        stb_node.SetAttribute("strength_concrete",
                            StbModel.StbSections.StbSecColumns_SRC[i].strength_concrete);
                    }
                    // The main-bar strength is skipped when empty, even though
                    // D_reinforcement_main above is always written. A main diameter can therefore
                    // appear with no matching strength.
                    if (StbModel.StbSections.StbSecColumns_SRC[i].strength_reinforcement_main != "")
                    {
                        stb_node.SetAttribute("strength_reinforcement_main",
                            StbModel.StbSections.StbSecColumns_SRC[i].strength_reinforcement_main);
                    }
                    if (StbModel.StbSections.StbSecColumns_SRC[i].strength_reinforcement_2nd_main != "")
                    {
                        stb_node.SetAttribute("strength_reinforcement_2nd_main",
                            StbModel.StbSections.StbSecColumns_SRC[i].strength_reinforcement_2nd_main);
                    }
                    // The band strength is optional while D_reinforcement_band is always written,
                    // the same split as for the main bars.
                    if (StbModel.StbSections.StbSecColumns_SRC[i].strength_reinforcement_band != "")
                    {
                        stb_node.SetAttribute("strength_reinforcement_band",
                            StbModel.StbSections.StbSecColumns_SRC[i].strength_reinforcement_band);
                    }
                    // This is the last text attribute before the numeric cover group. The fixed
                    // order of these checks sets the order of attributes in the saved file.
                    if (StbModel.StbSections.StbSecColumns_SRC[i].strength_bar_spacing != "")
                    {
                        stb_node.SetAttribute("strength_bar_spacing",
                            StbModel.StbSections.StbSecColumns_SRC[i].strength_bar_spacing);
                    }
                    // The four cover depths are written as a group. If any one is non-zero, all
                    // four are emitted, including zeros. If all are zero, none is written.
                    if (StbModel.StbSections.StbSecColumns_SRC[i].depth_cover_start_X != 0 ||
                        StbModel.StbSections.StbSecColumns_SRC[i].depth_cover_end_X != 0 ||
                        StbModel.StbSections.StbSecColumns_SRC[i].depth_cover_start_Y != 0 ||
                        StbModel.StbSections.StbSecColumns_SRC[i].depth_cover_end_Y != 0)
                    {
                        // Example: start_X 40 and the other three 0 gives depth_cover_start_X="40"
                        // plus three attributes of "0". The numbers go through ToString() with no
                        // format argument, so the text follows the field type's default formatting
                        // under the current culture.
                        stb_node.SetAttribute("depth_cover_start_X",
                            StbModel.StbSections.StbSecColumns_SRC[i].depth_cover_start_X.ToString());
                        stb_node.SetAttribute("depth_cover_end_X",
                            StbModel.StbSections.StbSecColumns_SRC[i].depth_cover_end_X.ToString());
                        stb_node.SetAttribute("depth_cover_start_Y",
                            StbModel.StbSections.StbSecColumns_SRC[i].depth_cover_start_Y.ToString());
                        stb_node.SetAttribute("depth_cover_end_Y",
                            StbModel.StbSections.StbSecColumns_SRC[i].depth_cover_end_Y.ToString());
                    }
                    // The corner bar kind is written independently of which bar arrangement
                    // variant, if any, the section carries below.
                    if (StbModel.StbSections.StbSecColumns_SRC[i].kind_reinforcement_corner != "")
                    {
                        stb_node.SetAttribute("kind_reinforcement_corner",
                            StbModel.StbSections.StbSecColumns_SRC[i].kind_reinforcement_corner);
                    }
                    // Zero means no value here, so the attribute is left out.
                    if (StbModel.StbSections.StbSecColumns_SRC[i].interval_reinforcement != 0)
                    {
                        // Only exactly zero is dropped. A negative interval counts as non-zero and
                        // is written with its sign.
                        stb_node.SetAttribute("interval_reinforcement",
                            StbModel.StbSections.StbSecColumns_SRC[i].interval_reinforcement.ToString());
                    }
                    // base_type is the last section-level attribute. Setting it does not require
                    // StbSecBaseProduct, which is checked separately further down.
                    if (StbModel.StbSections.StbSecColumns_SRC[i].base_type != "")
                    {
                        stb_node.SetAttribute("base_type",
                            StbModel.StbSections.StbSecColumns_SRC[i].base_type);
                    }
                    /// 変数StbSecFigureにSRC柱形状データを代入 ///
                    if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecFigure != null)
                    {
                        // The figure element is appended even when neither the rectangle nor the
                        // circle is set. In that case it is empty.
                        XmlElement StbSecFigure_node = stb_xml.CreateElement("StbSecFigure");
                        // Rectangle and circle are checked independently, so both can be emitted
                        // under one figure, rectangle first.
                        if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecFigure.StbSecRect != null)
                        {
                            // The rectangle takes DX and DY only, and neither has a zero check. A
                            // rectangle of 0 by 0 still produces DX="0" and DY="0".
                            XmlElement StbSecRect_node = stb_xml.CreateElement("StbSecRect");
                            // DX is set before DY, which fixes their order in the saved element.
                            StbSecRect_node.SetAttribute("DX",
                                StbModel.StbSections.StbSecColumns_SRC[i].StbSecFigure.StbSecRect.DX.ToString());
                            StbSecRect_node.SetAttribute("DY",
                                StbModel.StbSections.StbSecColumns_SRC[i].StbSecFigure.StbSecRect.DY.ToString());
                            StbSecFigure_node.AppendChild(StbSecRect_node);
                        }
                        // This check does not depend on the rectangle result. A figure holding
                        // both objects gets two children.
                        if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecFigure.StbSecCircle != null)
                        {
                            // The circle carries one dimension, D, which is also written without a
                            // zero check.
                            XmlElement StbSecCircle_node = stb_xml.CreateElement("StbSecCircle");
                            StbSecCircle_node.SetAttribute("D",
                                StbModel.StbSections.StbSecColumns_SRC[i].StbSecFigure.StbSecCircle.D.ToString());
                            StbSecFigure_node.AppendChild(StbSecCircle_node);
                        }
                        // The figure is attached before the bar arrangement is built, so when
                        // present it becomes the section's first child element.
                        stb_node.AppendChild(StbSecFigure_node);
                    }
                    /// 変数StbSecBar_ArrangementにSRC柱配筋データを代入 ///
                    if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement != null)
                    {
                        // Each arrangement variant is checked on its own. Any combination present
                        // in the model is written, in this order: rect same, rect not same, circle
                        // same, circle not same, X-reinforced.
                        XmlElement StbSecBar_Arrangement_node = stb_xml.CreateElement("StbSecBar_Arrangement");
                        /// 変数StbSecRect_Column_SameにSRC柱 鉄筋配置データを代入 ///
                        if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Same != null)
                        {
                            // The same-layout rectangle is a single object rather than an array,
                            // so each section gets at most one StbSecRect_Column_Same.
                            XmlElement StbSecRect_Column_node = stb_xml.CreateElement("StbSecRect_Column_Same");
                            // The 1st-layer counts, the total count, the band pitch and the band
                            // counts are always written. A zero for the 2nd-layer counts, the
                            // axial count or the spacing counts means the attribute is omitted.
                            StbSecRect_Column_node.SetAttribute("count_main_X_1st",
                                StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Same.count_main_X_1st.ToString());
                            // Example: count_main_X_1st 4 with count_main_X_2nd 0 writes only
                            // count_main_X_1st="4". With count_main_X_2nd 2, both layers appear.
                            if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Same.count_main_X_2nd != 0)
                            {
                                StbSecRect_Column_node.SetAttribute("count_main_X_2nd",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Same.count_main_X_2nd.ToString());
                            }
                            // Y mirrors X. A count_main_Y_1st of 0 is still written as "0",
                            // because the first layer has no zero check.
                            StbSecRect_Column_node.SetAttribute("count_main_Y_1st",
                                StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Same.count_main_Y_1st.ToString());
                            if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Same.count_main_Y_2nd != 0)
                            {
                                StbSecRect_Column_node.SetAttribute("count_main_Y_2nd",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Same.count_main_Y_2nd.ToString());
                            }
                            // The 2nd-main counts come in X and Y, first and second layer. Each of
                            // the four is tested on its own, so any subset of them can appear.
                            if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Same.count_2nd_main_X_1st != 0)
                            {
                                StbSecRect_Column_node.SetAttribute("count_2nd_main_X_1st",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Same.count_2nd_main_X_1st.ToString());
                            }
                            if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Same.count_2nd_main_X_2nd != 0)
                            {
                                StbSecRect_Column_node.SetAttribute("count_2nd_main_X_2nd",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Same.count_2nd_main_X_2nd.ToString());
                            }
                            if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Same.count_2nd_main_Y_1st != 0)
                            {
                                StbSecRect_Column_node.SetAttribute("count_2nd_main_Y_1st",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Same.count_2nd_main_Y_1st.ToString());
                            }
                            if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Same.count_2nd_main_Y_2nd != 0)
                            {
                                StbSecRect_Column_node.SetAttribute("count_2nd_main_Y_2nd",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Same.count_2nd_main_Y_2nd.ToString());
                            }
                            // count_main_total is copied as stored. It is not derived here from
                            // the X and Y layer counts above.
                            StbSecRect_Column_node.SetAttribute("count_main_total",
                                StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Same.count_main_total.ToString());
                            // With count_axial dropped at zero, a reader of the file cannot tell
                            // zero axial bars from an unspecified value.
                            if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Same.count_axial != 0)
                            {
                                StbSecRect_Column_node.SetAttribute("count_axial",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Same.count_axial.ToString());
                            }
                            StbSecRect_Column_node.SetAttribute("pitch_band",
                                StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Same.pitch_band.ToString());
                            // The band counts are per direction and independent of each other.
                            // Count 2 in X and 0 in Y writes count_band_dir_X="2" and
                            // count_band_dir_Y="0".
                            StbSecRect_Column_node.SetAttribute("count_band_dir_X",
                                StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Same.count_band_dir_X.ToString());
                            StbSecRect_Column_node.SetAttribute("count_band_dir_Y",
                                StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Same.count_band_dir_Y.ToString());
                            // pitch_bar_spacing and the two spacing counts are tested separately.
                            // A pitch can be written without counts, or counts without a pitch.
                            if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Same.pitch_bar_spacing != 0)
                            {
                                StbSecRect_Column_node.SetAttribute("pitch_bar_spacing",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Same.pitch_bar_spacing.ToString());
                            }
                            // Example: count_bar_spacing_X 2 with count_bar_spacing_Y 0 writes
                            // only count_bar_spacing_X="2".
                            if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Same.count_bar_spacing_X != 0)
                            {
                                StbSecRect_Column_node.SetAttribute("count_bar_spacing_X",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Same.count_bar_spacing_X.ToString());
                            }
                            if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Same.count_bar_spacing_Y != 0)
                            {
                                StbSecRect_Column_node.SetAttribute("count_bar_spacing_Y",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Same.count_bar_spacing_Y.ToString());
                            }
                            // Attached once all its attributes are set and before any Not_Same
                            // entries, so same-layout data comes first inside
                            // StbSecBar_Arrangement.
                            StbSecBar_Arrangement_node.AppendChild(StbSecRect_Column_node);
                        }
                        /// 変数StbSecRect_Column_Not_SameにSRC柱 鉄筋配置データを代入 ///
                        if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Not_Same != null)
                        {
                            // One StbSecRect_Column_Not_Same element is written per array entry,
                            // each tagged by its own pos. An empty array writes nothing.
                            for (int j = 0;
                                j < StbModel.StbSections.StbSecColumns_SRC[i].
                                    StbSecBar_Arrangement.StbSecRect_Column_Not_Same.Length;
                                j++)
                            {
                                // Attribute rules match the same-layout rectangle, plus pos.
                                XmlElement StbSecRect_Column_node = stb_xml.CreateElement("StbSecRect_Column_Not_Same");
                                // pos is written unchecked and first on each entry. Each array
                                // entry must be non-null, because its fields are read with no null
                                // test. The loop never looks at pos, so unlike the steel loop
                                // below it never stops early, and repeated pos values are all
                                // written.
                                StbSecRect_Column_node.SetAttribute("pos",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Not_Same[j].pos);
                                StbSecRect_Column_node.SetAttribute("count_main_X_1st",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Not_Same[j].count_main_X_1st.ToString());
                                // The zero rules apply to each position on its own. One entry can
                                // carry a second layer while another entry omits it.
                                if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Not_Same[j].count_main_X_2nd != 0)
                                {
                                    StbSecRect_Column_node.SetAttribute("count_main_X_2nd",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Not_Same[j].count_main_X_2nd.ToString());
                                }
                                StbSecRect_Column_node.SetAttribute("count_main_Y_1st",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Not_Same[j].count_main_Y_1st.ToString());
                                if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Not_Same[j].count_main_Y_2nd != 0)
                                {
                                    StbSecRect_Column_node.SetAttribute("count_main_Y_2nd",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Not_Same[j].count_main_Y_2nd.ToString());
                                }
                                if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Not_Same[j].count_2nd_main_X_1st != 0)
                                {
                                    StbSecRect_Column_node.SetAttribute("count_2nd_main_X_1st",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Not_Same[j].count_2nd_main_X_1st.ToString());
                                }
                                if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Not_Same[j].count_2nd_main_X_2nd != 0)
                                {
                                    StbSecRect_Column_node.SetAttribute("count_2nd_main_X_2nd",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Not_Same[j].count_2nd_main_X_2nd.ToString());
                                }
                                if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Not_Same[j].count_2nd_main_Y_1st != 0)
                                {
                                    StbSecRect_Column_node.SetAttribute("count_2nd_main_Y_1st",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Not_Same[j].count_2nd_main_Y_1st.ToString());
                                }
                                if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Not_Same[j].count_2nd_main_Y_2nd != 0)
                                {
                                    StbSecRect_Column_node.SetAttribute("count_2nd_main_Y_2nd",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Not_Same[j].count_2nd_main_Y_2nd.ToString());
                                }
                                // count_main_total is copied per entry, so each position keeps its
                                // own stored total.
                                StbSecRect_Column_node.SetAttribute("count_main_total",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Not_Same[j].count_main_total.ToString());
                                if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Not_Same[j].count_axial != 0)
                                {
                                    StbSecRect_Column_node.SetAttribute("count_axial",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Not_Same[j].count_axial.ToString());
                                }
                                // Band pitch is per position, so each entry writes its own value,
                                // for example 100 on one pos and 150 on another. A zero pitch is
                                // still written.
                                StbSecRect_Column_node.SetAttribute("pitch_band",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Not_Same[j].pitch_band.ToString());
                                StbSecRect_Column_node.SetAttribute("count_band_dir_X",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Not_Same[j].count_band_dir_X.ToString());
                                StbSecRect_Column_node.SetAttribute("count_band_dir_Y",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Not_Same[j].count_band_dir_Y.ToString());
                                // The spacing pitch and counts follow the same separate zero tests
                                // as the same-layout rectangle, but they are evaluated again for
                                // each entry.
                                if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Not_Same[j].pitch_bar_spacing != 0)
                                {
                                    StbSecRect_Column_node.SetAttribute("pitch_bar_spacing",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Not_Same[j].pitch_bar_spacing.ToString());
                                }
                                if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Not_Same[j].count_bar_spacing_X != 0)
                                {
                                    StbSecRect_Column_node.SetAttribute("count_bar_spacing_X",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Not_Same[j].count_bar_spacing_X.ToString());
                                }
                                if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Not_Same[j].count_bar_spacing_Y != 0)
                                {
                                    StbSecRect_Column_node.SetAttribute("count_bar_spacing_Y",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_Not_Same[j].count_bar_spacing_Y.ToString());
                                }
                                // Entries are appended in array index order, after any same-layout
                                // rectangle and before any circle element.
                                StbSecBar_Arrangement_node.AppendChild(StbSecRect_Column_node);
                            }
                        }
                        /// 変数StbSecCircle_Column_SameにSRC柱 鉄筋配置データを代入 ///
                        if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecCircle_Column_Same != null)
                        {
                            // Like the rectangle, the same-layout circle is a single object, so
                            // each section gets at most one StbSecCircle_Column_Same.
                            XmlElement StbSecCircle_Column_node = stb_xml.CreateElement("StbSecCircle_Column_Same");
                            // count_main and pitch_band are always written. Axial, band and
                            // spacing counts are omitted when zero.
                            StbSecCircle_Column_node.SetAttribute("count_main",
                                StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecCircle_Column_Same.count_main.ToString());
                            // Example: count_axial 0 with count_band 3 writes count_band="3" and
                            // no count_axial attribute.
                            if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecCircle_Column_Same.count_axial != 0)
                            {
                                StbSecCircle_Column_node.SetAttribute("count_axial",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecCircle_Column_Same.count_axial.ToString());
                            }
                            if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecCircle_Column_Same.count_band != 0)
                            {
                                StbSecCircle_Column_node.SetAttribute("count_band",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecCircle_Column_Same.count_band.ToString());
                            }
                            // pitch_band is set after count_band, so when both are present
                            // count_band comes first in the saved element.
                            StbSecCircle_Column_node.SetAttribute("pitch_band",
                                StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecCircle_Column_Same.pitch_band.ToString());
                            // pitch_bar_spacing is checked before the spacing counts and
                            // independently of them.
                            if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecCircle_Column_Same.pitch_bar_spacing != 0)
                            {
                                StbSecCircle_Column_node.SetAttribute("pitch_bar_spacing",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecCircle_Column_Same.pitch_bar_spacing.ToString());
                            }
                            // The spacing counts keep their X and Y names even in the circular
                            // layout. Each is compared against zero on its own.
                            if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecCircle_Column_Same.count_bar_spacing_X != 0)
                            {
                                StbSecCircle_Column_node.SetAttribute("count_bar_spacing_X",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecCircle_Column_Same.count_bar_spacing_X.ToString());
                            }
                            if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecCircle_Column_Same.count_bar_spacing_Y != 0)
                            {
                                StbSecCircle_Column_node.SetAttribute("count_bar_spacing_Y",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecCircle_Column_Same.count_bar_spacing_Y.ToString());
                            }
                            // Attached after both rectangle variants, matching the order in which
                            // the checks run.
                            StbSecBar_Arrangement_node.AppendChild(StbSecCircle_Column_node);
                        }
                        /// 変数StbSecCircle_Column_Not_SameにSRC柱 鉄筋配置データを代入 ///
                        if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecCircle_Column_Not_Same != null)
                        {
                            // One element is written per position entry. An empty array adds
                            // nothing.
                            for (int j = 0;
                                j < StbModel.StbSections.StbSecColumns_SRC[i].
                                StbSecBar_Arrangement.StbSecCircle_Column_Not_Same.Length;
                                j++)
                            {
                                // A fresh element is created for every position, so no attribute
                                // set for one entry carries over to the next.
                                XmlElement StbSecCircle_Column_node = stb_xml.CreateElement("StbSecCircle_Column_Not_Same");
                                // pos leads each entry and is written unchecked. Entries must be
                                // non-null, because their fields are read directly.
                                StbSecCircle_Column_node.SetAttribute("pos",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecCircle_Column_Not_Same[j].pos);
                                // count_main is written for every position, even when it is zero.
                                StbSecCircle_Column_node.SetAttribute("count_main",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecCircle_Column_Not_Same[j].count_main.ToString());
                                // The zero tests run per entry. One position may list axial bars
                                // while another omits the attribute.
                                if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecCircle_Column_Not_Same[j].count_axial != 0)
                                {
                                    StbSecCircle_Column_node.SetAttribute("count_axial",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecCircle_Column_Not_Same[j].count_axial.ToString());
                                }
                                if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecCircle_Column_Not_Same[j].count_band != 0)
                                {
                                    StbSecCircle_Column_node.SetAttribute("count_band",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecCircle_Column_Not_Same[j].count_band.ToString());
                                }
                                // pitch_band is unconditional here as well, so each circle
                                // position carries a band pitch even when it is 0.
                                StbSecCircle_Column_node.SetAttribute("pitch_band",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecCircle_Column_Not_Same[j].pitch_band.ToString());
                                if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecCircle_Column_Not_Same[j].pitch_bar_spacing != 0)
                                {
                                    StbSecCircle_Column_node.SetAttribute("pitch_bar_spacing",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecCircle_Column_Not_Same[j].pitch_bar_spacing.ToString());
                                }
                                if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecCircle_Column_Not_Same[j].count_bar_spacing_X != 0)
                                {
                                    StbSecCircle_Column_node.SetAttribute("count_bar_spacing_X",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecCircle_Column_Not_Same[j].count_bar_spacing_X.ToString());
                                }
                                if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecCircle_Column_Not_Same[j].count_bar_spacing_Y != 0)
                                {
                                    StbSecCircle_Column_node.SetAttribute("count_bar_spacing_Y",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecCircle_Column_Not_Same[j].count_bar_spacing_Y.ToString());
                                }
                                // Appended in index order after the same-layout circle, if one was
                                // written.
                                StbSecBar_Arrangement_node.AppendChild(StbSecCircle_Column_node);
                            }
                        }
                        /// 変数StbSecRect_Column_XReinforcedにSRC柱 鉄筋配置データを代入（X補強筋付き角形） ///
                        if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_XReinforced != null)
                        {
                            // Every count here is optional. With all three at zero, an empty
                            // element is still appended.
                            XmlElement StbSecRect_Column_XReinforced_node = stb_xml.CreateElement("StbSecRect_Column_XReinforced");
                            // Example: count_main_X 2, count_main_Y 0 and count_main_total 6 give
                            // count_main_X="2" and count_main_total="6" only.
                            if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_XReinforced.count_main_X != 0)
                            {
                                StbSecRect_Column_XReinforced_node.SetAttribute("count_main_X",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_XReinforced.count_main_X.ToString());
                            }
                            // count_main_Y is tested independently of count_main_X, so either
                            // direction can be present alone.
                            if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_XReinforced.count_main_Y != 0)
                            {
                                StbSecRect_Column_XReinforced_node.SetAttribute("count_main_Y",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_XReinforced.count_main_Y.ToString());
                            }
                            // count_main_total is optional in this variant, unlike the two
                            // rectangle layouts, where it is always written.
                            if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_XReinforced.count_main_total != 0)
                            {
                                StbSecRect_Column_XReinforced_node.SetAttribute("count_main_total",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecBar_Arrangement.StbSecRect_Column_XReinforced.count_main_total.ToString());
                            }
                            // Appended last among the arrangement variants, so it follows every
                            // rectangle and circle element.
                            StbSecBar_Arrangement_node.AppendChild(StbSecRect_Column_XReinforced_node);
                        }
                        // The StbSecBar_Arrangement wrapper is attached even if none of its five
                        // variants was set, which leaves an empty element. It sits after the
                        // figure and before the steel entries.
                        stb_node.AppendChild(StbSecBar_Arrangement_node);
                    }
                    /// 変数StbSecSteelColumn_SRCにSRC柱 鉄骨形状データを代入 ///
                    if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC != null)
                    {
                        // Steel entries are written in array order, each as its own element
                        // directly under the section.
                        for (int j = 0;
                            j < StbModel.StbSections.StbSecColumns_SRC[i].
                                StbSecSteelColumn_SRC.Length;
                            j++)
                        {
                            // Each steel entry must be non-null. Its pos is read at once, and the
                            // entry is read again for each of the five shape checks below.
                            XmlElement StbSecSteelColumn_SRC_node = stb_xml.CreateElement("StbSecSteelColumn_SRC");
                            StbSecSteelColumn_SRC_node.SetAttribute("pos",
                                StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].pos);
                            // pos and build_up_shape are written unchecked. The shape children
                            // below are each optional and can coexist within one entry.
                            StbSecSteelColumn_SRC_node.SetAttribute("build_up_shape",
                                StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].build_up_shape);
                            /// 変数StbSecColumn_SRC_ShapeHにSRC柱 鉄骨形状H形データを代入 ///
                            if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeH != null)
                            {
                                // The H shape writes direction_type and shape unconditionally.
                                // Only strength_web and the offsets depend on their values.
                                XmlElement StbSecColumn_SRC_ShapeH_node = stb_xml.CreateElement("StbSecColumn_SRC_ShapeH");
                                StbSecColumn_SRC_ShapeH_node.SetAttribute("direction_type",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeH.direction_type);
                                // The shape name is written verbatim. Nothing here checks that a
                                // steel profile of that name exists elsewhere in the document.
                                StbSecColumn_SRC_ShapeH_node.SetAttribute("shape",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeH.shape);
                                // strength_main is always written. The web strength is written
                                // only when non-empty.
                                StbSecColumn_SRC_ShapeH_node.SetAttribute("strength_main",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeH.strength_main);
                                // strength_web is skipped only when it is exactly empty.
                                // strength_main above is written whatever it holds.
                                if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeH.strength_web != "")
                                {
                                    StbSecColumn_SRC_ShapeH_node.SetAttribute("strength_web",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeH.strength_web);
                                }
                                // Offsets are written as a pair. A non-zero X or Y emits both
                                // values. When both are zero, neither attribute appears.
                                if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeH.offset_X != 0 ||
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeH.offset_Y != 0)
                                {
                                    // Example: offset_X 0 and offset_Y 25 write offset_X="0" and
                                    // offset_Y="25".
                                    StbSecColumn_SRC_ShapeH_node.SetAttribute("offset_X",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeH.offset_X.ToString());
                                    StbSecColumn_SRC_ShapeH_node.SetAttribute("offset_Y",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeH.offset_Y.ToString());
                                }
                                // H is attached first among the shapes. When several are set, the
                                // child order is H, box, pipe, cross, T.
                                StbSecSteelColumn_SRC_node.AppendChild(StbSecColumn_SRC_ShapeH_node);
                            }

                            /// 変数StbSecColumn_SRC_ShapeBoxにSRC柱 鉄骨形状箱形データを代入 ///
                            if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeBox != null)
                            {
                                // The box shape writes shape, encase_type and strength_main
                                // unconditionally. Only its web strength and offsets are
                                // conditional.
                                XmlElement StbSecColumn_SRC_ShapeBox_node = stb_xml.CreateElement("StbSecColumn_SRC_ShapeBox");
                                StbSecColumn_SRC_ShapeBox_node.SetAttribute("shape",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeBox.shape);
                                // The box and pipe shapes carry encase_type. The H shape carries
                                // direction_type instead.
                                StbSecColumn_SRC_ShapeBox_node.SetAttribute("encase_type",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeBox.encase_type);
                                StbSecColumn_SRC_ShapeBox_node.SetAttribute("strength_main",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeBox.strength_main);
                                // The box web strength follows the same exact-empty test as the H
                                // shape.
                                if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeBox.strength_web != "")
                                {
                                    StbSecColumn_SRC_ShapeBox_node.SetAttribute("strength_web",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeBox.strength_web);
                                }
                                // Same pair rule as the H shape: both offsets, or neither.
                                if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeBox.offset_X != 0 ||
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeBox.offset_Y != 0)
                                {
                                    // Example: offset_X -30 and offset_Y 0 still write both
                                    // attributes, with offset_Y="0", because -30 is non-zero.
                                    StbSecColumn_SRC_ShapeBox_node.SetAttribute("offset_X",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeBox.offset_X.ToString());
                                    StbSecColumn_SRC_ShapeBox_node.SetAttribute("offset_Y",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeBox.offset_Y.ToString());
                                }
                                StbSecSteelColumn_SRC_node.AppendChild(StbSecColumn_SRC_ShapeBox_node);
                            }

                            /// 変数StbSecColumn_SRC_ShapePipeにSRC柱 鉄骨形状パイプ形データを代入 ///
                            if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapePipe != null)
                            {
                                // The pipe shape writes shape, encase_type and strength_main
                                // unconditionally and has no web strength attribute at all, unlike
                                // the H and box shapes.
                                XmlElement StbSecColumn_SRC_ShapePipe_node = stb_xml.CreateElement("StbSecColumn_SRC_ShapePipe");
                                StbSecColumn_SRC_ShapePipe_node.SetAttribute("shape",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapePipe.shape);
                                StbSecColumn_SRC_ShapePipe_node.SetAttribute("encase_type",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapePipe.encase_type);
                                StbSecColumn_SRC_ShapePipe_node.SetAttribute("strength_main",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapePipe.strength_main);
                                // Same pair rule: both offsets are written when either one is
                                // non-zero.
                                if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapePipe.offset_X != 0 ||
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapePipe.offset_Y != 0)
                                {
                                    // A pipe centred at offsets 0 and 0 carries neither attribute.
                                    // Any non-zero value brings both out.
                                    StbSecColumn_SRC_ShapePipe_node.SetAttribute("offset_X",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapePipe.offset_X.ToString());
                                    StbSecColumn_SRC_ShapePipe_node.SetAttribute("offset_Y",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapePipe.offset_Y.ToString());
                                }
                                StbSecSteelColumn_SRC_node.AppendChild(StbSecColumn_SRC_ShapePipe_node);
                            }

                            /// 変数StbSecColumn_SRC_ShapeCrossにSRC柱 鉄骨形状十形形データを代入 ///
                            if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeCross != null)
                            {
                                // The cross shape names two profiles, one per axis. Both shape_X
                                // and shape_Y are written unchecked.
                                XmlElement StbSecColumn_SRC_ShapeCross_node = stb_xml.CreateElement("StbSecColumn_SRC_ShapeCross");
                                StbSecColumn_SRC_ShapeCross_node.SetAttribute("shape_X",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeCross.shape_X);
                                StbSecColumn_SRC_ShapeCross_node.SetAttribute("shape_Y",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeCross.shape_Y);
                                // Main strengths for both axes are written unconditionally. Each
                                // web strength is optional.
                                StbSecColumn_SRC_ShapeCross_node.SetAttribute("strength_main_X",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeCross.strength_main_X);
                                // Each axis's web strength is tested alone, so strength_web_X can
                                // appear without strength_web_Y, and the reverse.
                                if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeCross.strength_web_X != "")
                                {
                                    StbSecColumn_SRC_ShapeCross_node.SetAttribute("strength_web_X",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeCross.strength_web_X);
                                }
                                // strength_main_Y is written even when it is empty, like
                                // strength_main_X.
                                StbSecColumn_SRC_ShapeCross_node.SetAttribute("strength_main_Y",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeCross.strength_main_Y);
                                if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeCross.strength_web_Y != "")
                                {
                                    StbSecColumn_SRC_ShapeCross_node.SetAttribute("strength_web_Y",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeCross.strength_web_Y);
                                }
                                // The four cross offsets are all-or-nothing. One non-zero value
                                // causes all four to be written.
                                if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeCross.offset_XX != 0 ||
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeCross.offset_XY != 0 ||
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeCross.offset_YX != 0 ||
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeCross.offset_YY != 0)
                                {
                                    // Example: offset_XY 15 with the other three at 0 writes all
                                    // four attributes, three of them "0".
                                    StbSecColumn_SRC_ShapeCross_node.SetAttribute("offset_XX",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeCross.offset_XX.ToString());
                                    StbSecColumn_SRC_ShapeCross_node.SetAttribute("offset_XY",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeCross.offset_XY.ToString());
                                    StbSecColumn_SRC_ShapeCross_node.SetAttribute("offset_YX",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeCross.offset_YX.ToString());
                                    StbSecColumn_SRC_ShapeCross_node.SetAttribute("offset_YY",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeCross.offset_YY.ToString());
                                }
                                StbSecSteelColumn_SRC_node.AppendChild(StbSecColumn_SRC_ShapeCross_node);
                            }

                            /// 変数StbSecColumn_SRC_ShapeTにSRC柱 鉄骨形状T形データを代入 ///
                            if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeT != null)
                            {
                                // The T shape combines an H part and a T part, each with its own
                                // profile and strengths. direction_type and both shape names are
                                // written unconditionally.
                                XmlElement StbSecColumn_SRC_ShapeT_node = stb_xml.CreateElement("StbSecColumn_SRC_ShapeT");
                                StbSecColumn_SRC_ShapeT_node.SetAttribute("direction_type",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeT.direction_type);
                                StbSecColumn_SRC_ShapeT_node.SetAttribute("shape_H",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeT.shape_H);
                                StbSecColumn_SRC_ShapeT_node.SetAttribute("shape_T",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeT.shape_T);
                                // Main strengths of the H and T parts are always written. Their
                                // web strengths are optional.
                                StbSecColumn_SRC_ShapeT_node.SetAttribute("strength_main_H",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeT.strength_main_H);
                                // The web strength of each part is optional and tested separately
                                // from the other part.
                                if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeT.strength_web_H != "")
                                {
                                    StbSecColumn_SRC_ShapeT_node.SetAttribute("strength_web_H",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeT.strength_web_H);
                                }
                                StbSecColumn_SRC_ShapeT_node.SetAttribute("strength_main_T",
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeT.strength_main_T);
                                if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeT.strength_web_T != "")
                                {
                                    StbSecColumn_SRC_ShapeT_node.SetAttribute("strength_web_T",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeT.strength_web_T);
                                }
                                // The three T-shape offsets are all-or-nothing in the same way.
                                if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeT.offset_HX != 0 ||
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeT.offset_HY != 0 ||
                                    StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeT.offset_T != 0)
                                {
                                    // Example: offset_T 10 with offset_HX and offset_HY at 0
                                    // writes offset_HX="0", offset_HY="0" and offset_T="10".
                                    StbSecColumn_SRC_ShapeT_node.SetAttribute("offset_HX",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeT.offset_HX.ToString());
                                    StbSecColumn_SRC_ShapeT_node.SetAttribute("offset_HY",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeT.offset_HY.ToString());
                                    StbSecColumn_SRC_ShapeT_node.SetAttribute("offset_T",
                                        StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].StbSecColumn_SRC_ShapeT.offset_T.ToString());
                                }
                                // The T shape is attached last among the shape children of the
                                // steel entry.
                                StbSecSteelColumn_SRC_node.AppendChild(StbSecColumn_SRC_ShapeT_node);
                            }


                            // The steel entry is appended after its shape children are attached.
                            // An entry with no shape set still produces an element holding only
                            // pos and build_up_shape.
                            stb_node.AppendChild(StbSecSteelColumn_SRC_node);
                            // Once a steel entry whose pos is "ALL" has been appended, the loop
                            // stops, so no later entries in the array are written for this
                            // section. An "ALL" entry at index 0 therefore hides any entries after
                            // it.
                            if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecSteelColumn_SRC[j].pos == "ALL")
                            {
                                // The match is an ordinal, case-sensitive string comparison, so a
                                // pos of "all" or "All" does not stop the loop. With three entries
                                // and "ALL" at index 1, entries 0 and 1 are written and entry 2 is
                                // dropped.
                                break;
                            }
                        }
                    }
                    /// 変数StbSecBaseProductにSRC柱 基礎製品データを代入 ///
                    if (StbModel.StbSections.StbSecColumns_SRC[i].StbSecBaseProduct != null)
                    {
                        // Both product fields are written without an emptiness check.
                        XmlElement StbSecBaseProduct_node = stb_xml.CreateElement("StbSecBaseProduct");
                        // Values are stored as plain strings. Characters such as & or < are
                        // escaped by the XML writer when the document is saved, so no escaping is
                        // done here.
                        StbSecBaseProduct_node.SetAttribute("product_company",
                            StbModel.StbSections.StbSecColumns_SRC[i].StbSecBaseProduct.product_company);
                        StbSecBaseProduct_node.SetAttribute("product_code",
                            StbModel.StbSections.StbSecColumns_SRC[i].StbSecBaseProduct.product_code);
                        // Attached after the steel loop has finished or broken out, so the base
                        // product always follows every steel element written for the section.
                        stb_node.AppendChild(StbSecBaseProduct_node);
                    }
                    // The section is added to the root only after all its children are built. The
                    // root gets one element per section, in list order.
                    root_node.AppendChild(stb_node);
                }
                // Forces the indicator to 100 after the last section, whatever the truncated
                // per-item values reached.
                pGauge(kind_name + " 書き込み", 100);
            }

        }

    }
