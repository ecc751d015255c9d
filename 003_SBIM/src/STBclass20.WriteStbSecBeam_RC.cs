/*
 * Turns each RC beam section held in StbModel.StbSections.StbSecBeams_RC into one StbSecBeam_RC
 * element and appends it to the parent element it is given, in list order. For every section it
 * writes the header attributes first. It then adds an optional figure child holding straight,
 * taper and haunch shapes, followed by an optional bar arrangement child holding the Same,
 * ThreeTypes, StartEnd and XReinforced bar layouts. Optional text values are dropped when empty
 * and many numeric ones when zero, while a fixed set of required values is always written.
 * Progress goes to pGauge under a label kept in the shared field elmName. Every new node comes
 * from doc.CreateElement, so the caller must pass a parent that belongs to doc.
 */
using System;
using System.Linq;
using System.Xml;
using System.Windows.Forms;

/// <summary>
/// v2.0.0.0
/// </summary>
public partial class STBclass20
{
    /// <summary>
    /// RC梁断面(StbSecBeam_RC)
    /// </summary>
    /// <param name="doc">書き込み先のXML文書</param>
    /// <param name="parent">断面要素を追加する親要素</param>
    private void WriteStbSecBeam_RC(XmlDocument doc, XmlElement parent)
    {
        // elmName is a field shared across the partial class, not a local. This method overwrites
        // it and then reads it back for each progress message, so the text stays set after the
        // method returns.
        elmName = "RC梁断面(StbSecBeam_RC)";
        // Each progress call in this method builds its label the same way, elmName followed by a
        // fixed suffix, so every message for this step carries one text and only the percentage
        // changes.
        pGauge(elmName + " 書き込み", 0);
        // When the list is null or empty nothing is appended to parent, and the closing call with
        // 100 below is never reached, so only the opening call with 0 has run.
        if (StbModel.StbSections.StbSecBeams_RC != null && StbModel.StbSections.StbSecBeams_RC.Count > 0)
        {
            // Count is read again on each pass and again in the progress formula. Each item is
            // reached by indexing the list with i, so every StbSecBeams_RC[i] lookup in one pass
            // reads the same section object, however long the access path.
            for (int i = 0; i < StbModel.StbSections.StbSecBeams_RC.Count; i++)
            {
                // The progress value is computed in double so that it does not stay at 0 until the
                // last item, as integer division would; the cast then truncates. With 3 sections
                // the values are 33, 66 and 100.
                pGauge(elmName + " 書き込み", (int)(((double)(i + 1) / (double)StbModel.StbSections.StbSecBeams_RC.Count) * 100));
                // One StbSecBeam_RC element is written per section, in list order, and it is
                // appended to parent only after all its attributes and children are filled in.
                XmlElement beamElement = doc.CreateElement("StbSecBeam_RC");
                // id is always written, with no empty or zero check. It goes through ToString
                // without a format provider. Each attribute name is set at most once per element
                // in this method, so no value is replaced by a later SetAttribute.
                beamElement.SetAttribute("id", StbModel.StbSections.StbSecBeams_RC[i].id.ToString());
                // Throughout this method an empty string means the optional attribute is left out
                // entirely rather than written with an empty value.
                if (StbModel.StbSections.StbSecBeams_RC[i].guid != "")
                {
                    // The check compares against "" only. An empty guid leaves the attribute out;
                    // any other value is written unchanged, with no format check.
                    beamElement.SetAttribute("guid", StbModel.StbSections.StbSecBeams_RC[i].guid);
                }
                // name is always written, even when empty, unlike the optional text attributes
                // around it.
                beamElement.SetAttribute("name", StbModel.StbSections.StbSecBeams_RC[i].name);
                // floor follows the same rule as guid, so a floor of "" produces an element with
                // no floor attribute at all.
                if (StbModel.StbSections.StbSecBeams_RC[i].floor != "")
                {
                    beamElement.SetAttribute("floor", StbModel.StbSections.StbSecBeams_RC[i].floor);
                }
                // kind_beam is copied as text without being checked against any fixed set of
                // values, so whatever the model holds is written out.
                if (StbModel.StbSections.StbSecBeams_RC[i].kind_beam != "")
                {
                    beamElement.SetAttribute("kind_beam", StbModel.StbSections.StbSecBeams_RC[i].kind_beam);
                }
                // bool.ToString gives "True" or "False"; lowering it gives "true" or "false", the
                // only spellings an XML Schema boolean accepts besides 1 and 0.
                beamElement.SetAttribute("isFoundation", StbModel.StbSections.StbSecBeams_RC[i].isFoundation.ToString().ToLower());
                // Neither "True" nor "False" contains a capital I, so the culture-sensitive
                // ToLower gives the same result under any culture, including cultures with special
                // casing rules for that letter.
                beamElement.SetAttribute("isCanti", StbModel.StbSections.StbSecBeams_RC[i].isCanti.ToString().ToLower());
                // isOutin is written the same way. All three flags therefore appear on every beam
                // element, false included, unlike the optional text attributes around them.
                beamElement.SetAttribute("isOutin", StbModel.StbSections.StbSecBeams_RC[i].isOutin.ToString().ToLower());
                // strength_concrete is kept as the model's text and is not parsed or checked. An
                // empty string leaves the attribute out rather than writing a blank value.
                if (StbModel.StbSections.StbSecBeams_RC[i].strength_concrete != "")
                {
                    beamElement.SetAttribute("strength_concrete", StbModel.StbSections.StbSecBeams_RC[i].strength_concrete);
                }
                // The figure element is appended whenever this object exists, even if Straight,
                // Taper and Haunch are all null, which leaves an empty StbSecFigureBeam_RC.
                if (StbModel.StbSections.StbSecBeams_RC[i].StbSecFigureBeam_RC != null)
                {
                    // figureElement is filled completely before it is appended to the beam element
                    // at the end of this block. Its children are added only by the three checks
                    // that follow.
                    XmlElement figureElement = doc.CreateElement("StbSecFigureBeam_RC");
                    // Children are appended in this order: Straight, then every Taper, then every
                    // Haunch. That order becomes the document order, so a schema sequence on these
                    // elements depends on it.
                    if (StbModel.StbSections.StbSecBeams_RC[i].StbSecFigureBeam_RC.StbSecBeam_RC_Straight != null)
                    {
                        // Straight is a single object, not an array, so at most one
                        // StbSecBeam_RC_Straight is written per section.
                        XmlElement straightElement = doc.CreateElement("StbSecBeam_RC_Straight");
                        // ToString is called without a format provider, so for a floating-point
                        // width the decimal mark follows the current culture of the running
                        // thread. depth below is formatted the same way.
                        straightElement.SetAttribute("width", StbModel.StbSections.StbSecBeams_RC[i].StbSecFigureBeam_RC.StbSecBeam_RC_Straight.width.ToString());
                        // Both width and depth are written even when zero. The Straight shape has
                        // no zero checks, unlike the cover values in the bar arrangement.
                        straightElement.SetAttribute("depth", StbModel.StbSections.StbSecBeams_RC[i].StbSecFigureBeam_RC.StbSecBeam_RC_Straight.depth.ToString());
                        figureElement.AppendChild(straightElement);
                    }
                    // A null Taper array skips the loop, so no taper element is written. Straight
                    // may still have been written above, and both kinds can appear together in one
                    // figure.
                    if (StbModel.StbSections.StbSecBeams_RC[i].StbSecFigureBeam_RC.StbSecBeam_RC_Taper != null)
                    {
                        // Each taper entry becomes its own element in array order. An empty array
                        // writes none.
                        for (int j = 0; j < StbModel.StbSections.StbSecBeams_RC[i].StbSecFigureBeam_RC.StbSecBeam_RC_Taper.Length; j++)
                        {
                            // Each taper element gets pos, width and depth. All three are always
                            // written through ToString, with no zero or empty checks.
                            XmlElement taperElement = doc.CreateElement("StbSecBeam_RC_Taper");
                            // pos goes through ToString like width and depth. For example, an
                            // integer pos of 1500 is written as "1500".
                            taperElement.SetAttribute("pos", StbModel.StbSections.StbSecBeams_RC[i].StbSecFigureBeam_RC.StbSecBeam_RC_Taper[j].pos.ToString());
                            taperElement.SetAttribute("width", StbModel.StbSections.StbSecBeams_RC[i].StbSecFigureBeam_RC.StbSecBeam_RC_Taper[j].width.ToString());
                            taperElement.SetAttribute("depth", StbModel.StbSections.StbSecBeams_RC[i].StbSecFigureBeam_RC.StbSecBeam_RC_Taper[j].depth.ToString());
                            // Appending inside the loop keeps the taper elements in array order,
                            // with index 0 first.
                            figureElement.AppendChild(taperElement);
                        }
                    }
                    // The Haunch array is checked on its own, so a section can carry Straight,
                    // Taper and Haunch children at once. Nothing here limits the figure to one
                    // kind.
                    if (StbModel.StbSections.StbSecBeams_RC[i].StbSecFigureBeam_RC.StbSecBeam_RC_Haunch != null)
                    {
                        // Haunch entries follow the tapers and keep their array order.
                        for (int j = 0; j < StbModel.StbSections.StbSecBeams_RC[i].StbSecFigureBeam_RC.StbSecBeam_RC_Haunch.Length; j++)
                        {
                            // Haunch elements use the same pos, width and depth attributes as
                            // tapers, and each is always written.
                            XmlElement haunchElement = doc.CreateElement("StbSecBeam_RC_Haunch");
                            haunchElement.SetAttribute("pos", StbModel.StbSections.StbSecBeams_RC[i].StbSecFigureBeam_RC.StbSecBeam_RC_Haunch[j].pos.ToString());
                            haunchElement.SetAttribute("width", StbModel.StbSections.StbSecBeams_RC[i].StbSecFigureBeam_RC.StbSecBeam_RC_Haunch[j].width.ToString());
                            haunchElement.SetAttribute("depth", StbModel.StbSections.StbSecBeams_RC[i].StbSecFigureBeam_RC.StbSecBeam_RC_Haunch[j].depth.ToString());
                            // Example: with one straight, two tapers and one haunch, figureElement
                            // ends with four children in the order Straight, Taper[0], Taper[1],
                            // Haunch[0].
                            figureElement.AppendChild(haunchElement);
                        }
                    }
                    // The figure is appended before the bar arrangement block runs, which makes
                    // StbSecFigureBeam_RC the first child of the beam element whenever both exist.
                    beamElement.AppendChild(figureElement);
                }
                // The bar arrangement element is appended whenever this object exists, even if it
                // ends up with no attributes and no children.
                if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC != null)
                {
                    // barElement is built completely before it is appended to the beam element.
                    // Its attributes are set first, and the bar layout children are added after
                    // them.
                    XmlElement barElement = doc.CreateElement("StbSecBarArrangementBeam_RC");
                    // A numeric value of 0 is treated as "not set", so a cover, interval, center
                    // or length that really is zero is never written.
                    if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.depth_cover_left != 0)
                    {
                        barElement.SetAttribute("depth_cover_left", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.depth_cover_left.ToString());
                    }
                    // The right, top and bottom covers use the same zero test as the left cover,
                    // so each cover attribute is present or absent on its own.
                    if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.depth_cover_right != 0)
                    {
                        barElement.SetAttribute("depth_cover_right", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.depth_cover_right.ToString());
                    }
                    if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.depth_cover_top != 0)
                    {
                        barElement.SetAttribute("depth_cover_top", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.depth_cover_top.ToString());
                    }
                    if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.depth_cover_bottom != 0)
                    {
                        barElement.SetAttribute("depth_cover_bottom", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.depth_cover_bottom.ToString());
                    }
                    // interval uses the same zero test as the covers.
                    if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.interval != 0)
                    {
                        barElement.SetAttribute("interval", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.interval.ToString());
                    }
                    // The center values for top, bottom and side are tested separately, so any
                    // subset of them can appear on the element.
                    if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.center_top != 0)
                    {
                        barElement.SetAttribute("center_top", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.center_top.ToString());
                    }
                    if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.center_bottom != 0)
                    {
                        barElement.SetAttribute("center_bottom", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.center_bottom.ToString());
                    }
                    if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.center_side != 0)
                    {
                        barElement.SetAttribute("center_side", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.center_side.ToString());
                    }
                    // center_interval is dropped at zero like the other center values.
                    if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.center_interval != 0)
                    {
                        barElement.SetAttribute("center_interval", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.center_interval.ToString());
                    }
                    // The start and end bar lengths are tested on their own. A length set only at
                    // the start writes length_bar_start alone.
                    if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.length_bar_start != 0)
                    {
                        barElement.SetAttribute("length_bar_start", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.length_bar_start.ToString());
                    }
                    if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.length_bar_end != 0)
                    {
                        barElement.SetAttribute("length_bar_end", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.length_bar_end.ToString());
                    }
                    // Children are appended in this order: Same, then each ThreeTypes, then each
                    // StartEnd, then XReinforced. More than one kind is written if more than one
                    // is set.
                    if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same != null)
                    {
                        // The Same element is built only when its model object exists. Once built,
                        // it always carries D_main, D_stirrup and the required counts listed in
                        // the comment below.
                        XmlElement sameElement = doc.CreateElement("StbSecBarBeam_RC_Same");
                        // D_main, D_stirrup, both 1st-layer main bar counts, N_stirrup and
                        // pitch_stirrup are always written, even when empty or zero. The other bar
                        // attributes are written only when non-empty or non-zero.
                        sameElement.SetAttribute("D_main", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.D_main);
                        // D_2nd_main is left out when empty, while D_main just above is written
                        // even when it is "".
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.D_2nd_main != "")
                        {
                            sameElement.SetAttribute("D_2nd_main", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.D_2nd_main);
                        }
                        // D_stirrup is required in the same way as D_main and is written without
                        // an empty check.
                        sameElement.SetAttribute("D_stirrup", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.D_stirrup);
                        // D_bar_spacing and D_web, just below, are optional text values and are
                        // omitted when empty.
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.D_bar_spacing != "")
                        {
                            sameElement.SetAttribute("D_bar_spacing", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.D_bar_spacing);
                        }
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.D_web != "")
                        {
                            sameElement.SetAttribute("D_web", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.D_web);
                        }
                        // N_main_top_1st is written even when 0, while the 2nd and 3rd layers are
                        // left out at 0.
                        sameElement.SetAttribute("N_main_top_1st", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_main_top_1st.ToString());
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_main_top_2nd != 0)
                        {
                            sameElement.SetAttribute("N_main_top_2nd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_main_top_2nd.ToString());
                        }
                        // Example: N_main_top_1st 4, N_main_top_2nd 2 and N_main_top_3rd 0 write
                        // N_main_top_1st="4" and N_main_top_2nd="2", with no 3rd-layer attribute.
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_main_top_3rd != 0)
                        {
                            sameElement.SetAttribute("N_main_top_3rd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_main_top_3rd.ToString());
                        }
                        // N_main_bottom_1st is the bottom counterpart of N_main_top_1st and is
                        // also written at zero.
                        sameElement.SetAttribute("N_main_bottom_1st", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_main_bottom_1st.ToString());
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_main_bottom_2nd != 0)
                        {
                            sameElement.SetAttribute("N_main_bottom_2nd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_main_bottom_2nd.ToString());
                        }
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_main_bottom_3rd != 0)
                        {
                            sameElement.SetAttribute("N_main_bottom_3rd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_main_bottom_3rd.ToString());
                        }
                        // For the 2nd main bars every layer count is optional, the 1st layer
                        // included. This differs from the main bars, whose 1st layer is always
                        // written.
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_2nd_main_top_1st != 0)
                        {
                            sameElement.SetAttribute("N_2nd_main_top_1st", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_2nd_main_top_1st.ToString());
                        }
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_2nd_main_top_2nd != 0)
                        {
                            sameElement.SetAttribute("N_2nd_main_top_2nd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_2nd_main_top_2nd.ToString());
                        }
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_2nd_main_top_3rd != 0)
                        {
                            sameElement.SetAttribute("N_2nd_main_top_3rd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_2nd_main_top_3rd.ToString());
                        }
                        // The bottom 2nd main bar counts use the same zero test as the top ones
                        // just above.
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_2nd_main_bottom_1st != 0)
                        {
                            sameElement.SetAttribute("N_2nd_main_bottom_1st", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_2nd_main_bottom_1st.ToString());
                        }
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_2nd_main_bottom_2nd != 0)
                        {
                            sameElement.SetAttribute("N_2nd_main_bottom_2nd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_2nd_main_bottom_2nd.ToString());
                        }
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_2nd_main_bottom_3rd != 0)
                        {
                            sameElement.SetAttribute("N_2nd_main_bottom_3rd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_2nd_main_bottom_3rd.ToString());
                        }
                        // N_stirrup and pitch_stirrup have no zero check, so a 0 is written out as
                        // "0".
                        sameElement.SetAttribute("N_stirrup", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_stirrup.ToString());
                        sameElement.SetAttribute("pitch_stirrup", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.pitch_stirrup.ToString());
                        // N_web is dropped at zero, so a section with no web bar count writes no
                        // N_web even if D_web was written above.
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_web != 0)
                        {
                            sameElement.SetAttribute("N_web", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_web.ToString());
                        }
                        // N_bar_spacing and pitch_bar_spacing are each tested on their own, so one
                        // can appear without the other.
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_bar_spacing != 0)
                        {
                            sameElement.SetAttribute("N_bar_spacing", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_bar_spacing.ToString());
                        }
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.pitch_bar_spacing != 0)
                        {
                            sameElement.SetAttribute("pitch_bar_spacing", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.pitch_bar_spacing.ToString());
                        }
                        // The five strength values (main, 2nd main, stirrup, web and bar spacing)
                        // are each copied as text and each left out when empty.
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.strength_main != "")
                        {
                            sameElement.SetAttribute("strength_main", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.strength_main);
                        }
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.strength_2nd_main != "")
                        {
                            sameElement.SetAttribute("strength_2nd_main", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.strength_2nd_main);
                        }
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.strength_stirrup != "")
                        {
                            sameElement.SetAttribute("strength_stirrup", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.strength_stirrup);
                        }
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.strength_web != "")
                        {
                            sameElement.SetAttribute("strength_web", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.strength_web);
                        }
                        if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.strength_bar_spacing != "")
                        {
                            sameElement.SetAttribute("strength_bar_spacing", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.strength_bar_spacing);
                        }
                        // The Same element is appended before any ThreeTypes or StartEnd element,
                        // which puts it first among the bar layout children when present.
                        barElement.AppendChild(sameElement);
                    }
                    // A null ThreeTypes array writes nothing. An array of length zero also writes
                    // nothing, since the loop body never runs.
                    if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes != null)
                    {
                        // ThreeTypes entries are written in array order, one element each. pos is
                        // always written as given.
                        for (int j = 0; j < StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes.Length; j++)
                        {
                            // Every ThreeTypes entry gets its own element. Entries with the same
                            // pos are each written, with no merging or duplicate check.
                            XmlElement threeTypesElement = doc.CreateElement("StbSecBarBeam_RC_ThreeTypes");
                            // pos here is a string and is passed through unchanged, unlike the
                            // numeric pos of Taper and Haunch, which goes through ToString.
                            threeTypesElement.SetAttribute("pos", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].pos);
                            // D_main and, a few lines down, D_stirrup are written without an empty
                            // check, matching the Same block.
                            threeTypesElement.SetAttribute("D_main", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].D_main);
                            // D_2nd_main, D_bar_spacing and D_web are optional here, as in the
                            // Same block.
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].D_2nd_main != "")
                            {
                                threeTypesElement.SetAttribute("D_2nd_main", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].D_2nd_main);
                            }
                            threeTypesElement.SetAttribute("D_stirrup", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].D_stirrup);
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].D_bar_spacing != "")
                            {
                                threeTypesElement.SetAttribute("D_bar_spacing", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].D_bar_spacing);
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].D_web != "")
                            {
                                threeTypesElement.SetAttribute("D_web", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].D_web);
                            }
                            //pos_name
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].pos_name != "")
                            {
                                // pos_name goes through ToString before it is written, and it is
                                // left out when it equals "".
                                threeTypesElement.SetAttribute("pos_name", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].pos_name.ToString());
                            }
                            // The same rules as in the Same block apply: the required values are
                            // always written and the optional ones only when non-empty or
                            // non-zero.
                            threeTypesElement.SetAttribute("N_main_top_1st", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].N_main_top_1st.ToString());
                            // Example for one ThreeTypes entry: N_main_top_1st 0 and
                            // N_main_top_2nd 0 give N_main_top_1st="0" and no N_main_top_2nd,
                            // because only the 1st layer is required.
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].N_main_top_2nd != 0)
                            {
                                threeTypesElement.SetAttribute("N_main_top_2nd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].N_main_top_2nd.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].N_main_top_3rd != 0)
                            {
                                threeTypesElement.SetAttribute("N_main_top_3rd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].N_main_top_3rd.ToString());
                            }
                            // N_main_bottom_1st is always written here, like N_main_top_1st above.
                            threeTypesElement.SetAttribute("N_main_bottom_1st", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].N_main_bottom_1st.ToString());
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].N_main_bottom_2nd != 0)
                            {
                                threeTypesElement.SetAttribute("N_main_bottom_2nd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].N_main_bottom_2nd.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].N_main_bottom_3rd != 0)
                            {
                                threeTypesElement.SetAttribute("N_main_bottom_3rd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].N_main_bottom_3rd.ToString());
                            }
                            // The six 2nd main bar counts are each optional and each tested on
                            // their own.
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].N_2nd_main_top_1st != 0)
                            {
                                threeTypesElement.SetAttribute("N_2nd_main_top_1st", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].N_2nd_main_top_1st.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].N_2nd_main_top_2nd != 0)
                            {
                                threeTypesElement.SetAttribute("N_2nd_main_top_2nd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].N_2nd_main_top_2nd.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].N_2nd_main_top_3rd != 0)
                            {
                                threeTypesElement.SetAttribute("N_2nd_main_top_3rd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].N_2nd_main_top_3rd.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].N_2nd_main_bottom_1st != 0)
                            {
                                threeTypesElement.SetAttribute("N_2nd_main_bottom_1st", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].N_2nd_main_bottom_1st.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].N_2nd_main_bottom_2nd != 0)
                            {
                                threeTypesElement.SetAttribute("N_2nd_main_bottom_2nd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].N_2nd_main_bottom_2nd.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].N_2nd_main_bottom_3rd != 0)
                            {
                                threeTypesElement.SetAttribute("N_2nd_main_bottom_3rd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].N_2nd_main_bottom_3rd.ToString());
                            }
                            // N_stirrup and pitch_stirrup are written even at zero for every
                            // ThreeTypes entry, as they are in the Same block.
                            threeTypesElement.SetAttribute("N_stirrup", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].N_stirrup.ToString());
                            threeTypesElement.SetAttribute("pitch_stirrup", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].pitch_stirrup.ToString());
                            // N_web, N_bar_spacing and pitch_bar_spacing are optional here, with
                            // the same zero test as in the Same block.
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].N_web != 0)
                            {
                                threeTypesElement.SetAttribute("N_web", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].N_web.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].N_bar_spacing != 0)
                            {
                                threeTypesElement.SetAttribute("N_bar_spacing", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].N_bar_spacing.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].pitch_bar_spacing != 0)
                            {
                                threeTypesElement.SetAttribute("pitch_bar_spacing", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].pitch_bar_spacing.ToString());
                            }
                            // The strength values follow the same rule used throughout this
                            // method: an empty string leaves the attribute out.
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].strength_main != "")
                            {
                                threeTypesElement.SetAttribute("strength_main", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].strength_main);
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].strength_2nd_main != "")
                            {
                                threeTypesElement.SetAttribute("strength_2nd_main", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].strength_2nd_main);
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].strength_stirrup != "")
                            {
                                threeTypesElement.SetAttribute("strength_stirrup", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].strength_stirrup);
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].strength_web != "")
                            {
                                threeTypesElement.SetAttribute("strength_web", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].strength_web);
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].strength_bar_spacing != "")
                            {
                                threeTypesElement.SetAttribute("strength_bar_spacing", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[j].strength_bar_spacing);
                            }
                            // Each ThreeTypes element is appended as soon as it is complete. The
                            // output therefore follows array index order and comes after the Same
                            // element if one was written.
                            barElement.AppendChild(threeTypesElement);
                        }
                    }
                    // StartEnd is checked independently of ThreeTypes, so both arrays may be
                    // written for the same section, one after the other.
                    if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd != null)
                    {
                        // StartEnd entries are written after all ThreeTypes entries, in array
                        // order.
                        for (int j = 0; j < StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd.Length; j++)
                        {
                            // Each StartEnd entry gets the same attribute set as a ThreeTypes
                            // entry, with the same required and optional split. Only the element
                            // name differs.
                            XmlElement startEndElement = doc.CreateElement("StbSecBarBeam_RC_StartEnd");
                            // pos is written with no empty check, so an empty pos still produces
                            // pos="".
                            startEndElement.SetAttribute("pos", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].pos);
                            startEndElement.SetAttribute("D_main", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].D_main);
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].D_2nd_main != "")
                            {
                                startEndElement.SetAttribute("D_2nd_main", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].D_2nd_main);
                            }
                            startEndElement.SetAttribute("D_stirrup", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].D_stirrup);
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].D_bar_spacing != "")
                            {
                                startEndElement.SetAttribute("D_bar_spacing", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].D_bar_spacing);
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].D_web != "")
                            {
                                startEndElement.SetAttribute("D_web", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].D_web);
                            }
                            //pos_name
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].pos_name != "")
                            {
                                // pos_name is handled exactly as in ThreeTypes: it goes through
                                // ToString and is left out when it equals "".
                                startEndElement.SetAttribute("pos_name", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].pos_name.ToString());
                            }
                            // The same required and optional split applies as in the ThreeTypes
                            // block.
                            startEndElement.SetAttribute("N_main_top_1st", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].N_main_top_1st.ToString());
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].N_main_top_2nd != 0)
                            {
                                startEndElement.SetAttribute("N_main_top_2nd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].N_main_top_2nd.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].N_main_top_3rd != 0)
                            {
                                startEndElement.SetAttribute("N_main_top_3rd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].N_main_top_3rd.ToString());
                            }
                            // N_main_bottom_1st is required here too and is written at zero, while
                            // the 2nd and 3rd bottom layers below are optional.
                            startEndElement.SetAttribute("N_main_bottom_1st", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].N_main_bottom_1st.ToString());
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].N_main_bottom_2nd != 0)
                            {
                                startEndElement.SetAttribute("N_main_bottom_2nd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].N_main_bottom_2nd.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].N_main_bottom_3rd != 0)
                            {
                                startEndElement.SetAttribute("N_main_bottom_3rd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].N_main_bottom_3rd.ToString());
                            }
                            // All six 2nd main bar counts for StartEnd are optional and dropped at
                            // zero.
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].N_2nd_main_top_1st != 0)
                            {
                                startEndElement.SetAttribute("N_2nd_main_top_1st", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].N_2nd_main_top_1st.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].N_2nd_main_top_2nd != 0)
                            {
                                startEndElement.SetAttribute("N_2nd_main_top_2nd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].N_2nd_main_top_2nd.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].N_2nd_main_top_3rd != 0)
                            {
                                startEndElement.SetAttribute("N_2nd_main_top_3rd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].N_2nd_main_top_3rd.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].N_2nd_main_bottom_1st != 0)
                            {
                                startEndElement.SetAttribute("N_2nd_main_bottom_1st", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].N_2nd_main_bottom_1st.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].N_2nd_main_bottom_2nd != 0)
                            {
                                startEndElement.SetAttribute("N_2nd_main_bottom_2nd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].N_2nd_main_bottom_2nd.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].N_2nd_main_bottom_3rd != 0)
                            {
                                startEndElement.SetAttribute("N_2nd_main_bottom_3rd", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].N_2nd_main_bottom_3rd.ToString());
                            }
                            // N_stirrup and pitch_stirrup are written for every StartEnd entry,
                            // zero included.
                            startEndElement.SetAttribute("N_stirrup", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].N_stirrup.ToString());
                            startEndElement.SetAttribute("pitch_stirrup", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].pitch_stirrup.ToString());
                            // The web and bar spacing counts and the spacing pitch are optional
                            // and dropped at zero.
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].N_web != 0)
                            {
                                startEndElement.SetAttribute("N_web", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].N_web.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].N_bar_spacing != 0)
                            {
                                startEndElement.SetAttribute("N_bar_spacing", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].N_bar_spacing.ToString());
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].pitch_bar_spacing != 0)
                            {
                                startEndElement.SetAttribute("pitch_bar_spacing", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].pitch_bar_spacing.ToString());
                            }
                            // The five strength values are copied as text and left out when empty,
                            // as in the other bar layouts.
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].strength_main != "")
                            {
                                startEndElement.SetAttribute("strength_main", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].strength_main);
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].strength_2nd_main != "")
                            {
                                startEndElement.SetAttribute("strength_2nd_main", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].strength_2nd_main);
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].strength_stirrup != "")
                            {
                                startEndElement.SetAttribute("strength_stirrup", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].strength_stirrup);
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].strength_web != "")
                            {
                                startEndElement.SetAttribute("strength_web", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].strength_web);
                            }
                            if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].strength_bar_spacing != "")
                            {
                                startEndElement.SetAttribute("strength_bar_spacing", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[j].strength_bar_spacing);
                            }
                            // Each StartEnd element is appended in array order, after every
                            // ThreeTypes element of the same section.
                            barElement.AppendChild(startEndElement);
                        }
                    }
                    // XReinforced is a single object, so at most one such element is written. It
                    // is appended last among the bar layout children.
                    if (StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeamXReinforced != null)
                    {
                        // N_main_top and N_main_bottom are written without a zero check, so 0
                        // appears as "0".
                        XmlElement xReinforcedElement = doc.CreateElement("StbSecBarBeamXReinforced");
                        // Only these two counts are written for XReinforced. No bar sizes or
                        // strengths are copied for it.
                        xReinforcedElement.SetAttribute("N_main_top", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeamXReinforced.N_main_top.ToString());
                        xReinforcedElement.SetAttribute("N_main_bottom", StbModel.StbSections.StbSecBeams_RC[i].StbSecBarArrangementBeam_RC.StbSecBarBeamXReinforced.N_main_bottom.ToString());
                        barElement.AppendChild(xReinforcedElement);
                    }
                    // The bar arrangement element goes after the figure element inside the beam
                    // element, because it is appended second.
                    beamElement.AppendChild(barElement);
                }
                // Each beam element is appended to parent once per pass, after its figure and bar
                // arrangement children are in place, so parent receives the sections in list
                // order. AppendChild needs beamElement and parent to belong to the same document,
                // which holds when parent belongs to doc.
                parent.AppendChild(beamElement);
            }
            // This repeats 100 after the loop, which already reached 100 on its last pass.
            pGauge(elmName + " 書き込み", 100);
        }
    }
}
