/*
 * Serializes three kinds of section definitions from StbModel.StbSections (steel brace sections,
 * RC slab sections and deck slab sections) into XmlElements under a root element and document that
 * the caller supplies. Each method follows the same path. It sets the shared elmName label and
 * reports 0 progress, then skips everything if its list is null or empty. Otherwise it builds one
 * element per list entry with its attributes and nested children, appends it to root, reports
 * progress per item, and ends with a 100 report. The methods share only the elmName field and the
 * root element, so the order in which a caller invokes them sets the order of their elements under
 * root. Optional string attributes are left out when they equal the empty string, and some numeric
 * ones when they are zero.
 */
using System;
using System.Windows.Forms;
using System.Xml;

public partial class STBclass20
{
    /// <summary>
    /// Writes one StbSecBrace_S element per entry of StbSecBraces_S, in list order, directly under
    /// root. Each element carries id and name, plus optional guid, floor and kind_brace. When the
    /// entry has a figure object, the element also gets a StbSecSteelFigureBrace_S child that
    /// groups the steel shape entries.
    /// </summary>
    private void writeStbBraceElementList(XmlDocument XDoc, XmlElement root)
    {
        // The label in elmName is shared by every progress report in this method. It is set before the
        // first GageSet so the 0% report already carries the section name.
        elmName = "Sブレース断面(StbSecBrace_S)"; GageSet(elmName + " 書き込み", 0);
        // Null and empty lists are treated alike: the method returns after the 0% report, writing
        // no elements and skipping the closing 100% report.
        if (StbModel.StbSections.StbSecBraces_S != null && StbModel.StbSections.StbSecBraces_S.Count > 0)
        {
            for (int i = 0; i < StbModel.StbSections.StbSecBraces_S.Count; i++)
            {
                // Progress is the 1-based item index divided by the count, computed in double and
                // truncated to int. With 3 entries the reports are 33, 66 and 100. The last item
                // reports 100 because Count/Count is exactly 1.0.
                GageSet(elmName + " 書き込み", (int)((double)(i + 1) / (double)StbModel.StbSections.StbSecBraces_S.Count * 100));
                // The element is created from XDoc so it belongs to that document. It is attached
                // to root only at the end of the iteration, after its attributes and children are
                // set.
                XmlElement element = XDoc.CreateElement("StbSecBrace_S");

                // id and name are always written. guid, floor and kind_brace are skipped when they
                // equal the empty string, so an empty value and a missing attribute look the same
                // in the output.
                element.SetAttribute("id", StbModel.StbSections.StbSecBraces_S[i].id.ToString());
                if (StbModel.StbSections.StbSecBraces_S[i].guid != "") { element.SetAttribute("guid", StbModel.StbSections.StbSecBraces_S[i].guid); }
                element.SetAttribute("name", StbModel.StbSections.StbSecBraces_S[i].name);
                if (StbModel.StbSections.StbSecBraces_S[i].floor != "") { element.SetAttribute("floor", StbModel.StbSections.StbSecBraces_S[i].floor); }
                if (StbModel.StbSections.StbSecBraces_S[i].kind_brace != "") { element.SetAttribute("kind_brace", StbModel.StbSections.StbSecBraces_S[i].kind_brace); }

                // A null figure object means the brace element is written with attributes only and
                // no child elements.
                if (StbModel.StbSections.StbSecBraces_S[i].StbSecSteelFigureBrace_S != null)
                {
                    XmlElement element2 = XDoc.CreateElement("StbSecSteelFigureBrace_S");
                    // Joint ids equal to 0 are treated as unset and left out; any nonzero value is
                    // written through ToString.
                    if (StbModel.StbSections.StbSecBraces_S[i].StbSecSteelFigureBrace_S.joint_id_start != 0) { element2.SetAttribute("joint_id_start", StbModel.StbSections.StbSecBraces_S[i].StbSecSteelFigureBrace_S.joint_id_start.ToString()); }
                    if (StbModel.StbSections.StbSecBraces_S[i].StbSecSteelFigureBrace_S.joint_id_end != 0) { element2.SetAttribute("joint_id_end", StbModel.StbSections.StbSecBraces_S[i].StbSecSteelFigureBrace_S.joint_id_end.ToString()); }
                    element.AppendChild(element2);

                    // The three shape groups are independent checks, not alternatives. If Same,
                    // NotSame and ThreeTypes are all non-null, all of them are written under the
                    // same figure element, in that order.
                    if (StbModel.StbSections.StbSecBraces_S[i].StbSecSteelFigureBrace_S.StbSecSteelBrace_S_Same != null)
                    {
                        XmlElement element3 = XDoc.CreateElement("StbSecSteelBrace_S_Same");
                        // shape and strength_main are always written through ToString; only
                        // strength_web is optional and is dropped when it equals the empty string.
                        element3.SetAttribute("shape", StbModel.StbSections.StbSecBraces_S[i].StbSecSteelFigureBrace_S.StbSecSteelBrace_S_Same.shape.ToString());
                        element3.SetAttribute("strength_main", StbModel.StbSections.StbSecBraces_S[i].StbSecSteelFigureBrace_S.StbSecSteelBrace_S_Same.strength_main.ToString());
                        if (StbModel.StbSections.StbSecBraces_S[i].StbSecSteelFigureBrace_S.StbSecSteelBrace_S_Same.strength_web!="") { element3.SetAttribute("strength_web", StbModel.StbSections.StbSecBraces_S[i].StbSecSteelFigureBrace_S.StbSecSteelBrace_S_Same.strength_web.ToString()); }
                        element2.AppendChild(element3);
                    }

                    // NotSame is an array rather than a single object, so a brace can list several
                    // shape entries, each distinguished by its own pos attribute.
                    if (StbModel.StbSections.StbSecBraces_S[i].StbSecSteelFigureBrace_S.StbSecSteelBrace_S_NotSame != null)
                    {
                        // One StbSecSteelBrace_S_NotSame element is emitted per array entry, in
                        // array order; an empty array yields no children for this group.
                        for (int j = 0; j < StbModel.StbSections.StbSecBraces_S[i].StbSecSteelFigureBrace_S.StbSecSteelBrace_S_NotSame.Length; j++)
                        {
                            XmlElement element3 = XDoc.CreateElement("StbSecSteelBrace_S_NotSame");
                            element3.SetAttribute("pos", StbModel.StbSections.StbSecBraces_S[i].StbSecSteelFigureBrace_S.StbSecSteelBrace_S_NotSame[j].pos.ToString());
                            element3.SetAttribute("shape", StbModel.StbSections.StbSecBraces_S[i].StbSecSteelFigureBrace_S.StbSecSteelBrace_S_NotSame[j].shape.ToString());
                            element3.SetAttribute("strength_main", StbModel.StbSections.StbSecBraces_S[i].StbSecSteelFigureBrace_S.StbSecSteelBrace_S_NotSame[j].strength_main.ToString());
                            if (StbModel.StbSections.StbSecBraces_S[i].StbSecSteelFigureBrace_S.StbSecSteelBrace_S_NotSame[j].strength_web != "") { element3.SetAttribute("strength_web", StbModel.StbSections.StbSecBraces_S[i].StbSecSteelFigureBrace_S.StbSecSteelBrace_S_NotSame[j].strength_web.ToString()); }
                            element2.AppendChild(element3);
                        }
                    }
                    // ThreeTypes follows the NotSame pattern under a different element name: pos,
                    // shape and strength_main are always written, and strength_web only when it is
                    // not empty.
                    if (StbModel.StbSections.StbSecBraces_S[i].StbSecSteelFigureBrace_S.StbSecSteelBrace_S_ThreeTypes != null)
                    {
                        for (int j = 0; j < StbModel.StbSections.StbSecBraces_S[i].StbSecSteelFigureBrace_S.StbSecSteelBrace_S_ThreeTypes.Length; j++)
                        {
                            XmlElement element3 = XDoc.CreateElement("StbSecSteelBrace_S_ThreeTypes");
                            element3.SetAttribute("pos", StbModel.StbSections.StbSecBraces_S[i].StbSecSteelFigureBrace_S.StbSecSteelBrace_S_ThreeTypes[j].pos.ToString());
                            element3.SetAttribute("shape", StbModel.StbSections.StbSecBraces_S[i].StbSecSteelFigureBrace_S.StbSecSteelBrace_S_ThreeTypes[j].shape.ToString());
                            element3.SetAttribute("strength_main", StbModel.StbSections.StbSecBraces_S[i].StbSecSteelFigureBrace_S.StbSecSteelBrace_S_ThreeTypes[j].strength_main.ToString());
                            if (StbModel.StbSections.StbSecBraces_S[i].StbSecSteelFigureBrace_S.StbSecSteelBrace_S_ThreeTypes[j].strength_web != "") { element3.SetAttribute("strength_web", StbModel.StbSections.StbSecBraces_S[i].StbSecSteelFigureBrace_S.StbSecSteelBrace_S_ThreeTypes[j].strength_web.ToString()); }
                            element2.AppendChild(element3);
                        }
                    }
                    element.AppendChild(element2);
                }

                // Appending at the end of each iteration keeps root's children in the same order
                // as the source list.
                root.AppendChild(element);
            }
            // Reached only when at least one entry was written; the loop's last pass has already
            // reported 100, so this repeats the final value.
            GageSet(elmName + " 書き込み", 100);
        }
    }

    /// <summary>
    /// Writes one StbSecSlab_RC element per entry of StbSecSlabs_RC under root. Each element
    /// carries identity attributes, three boolean flags and an optional concrete strength. It then
    /// gets up to two children in this order: StbSecFigureSlab_RC for depth data and
    /// StbSecBarArrangementSlab_RC for bar layouts.
    /// </summary>
    private void writeStbSlabElementList_RC(XmlDocument XDoc, XmlElement root)
    {
        // Overwrites the shared elmName so that progress reports from here on carry the RC slab
        // label instead of the brace label.
        elmName = "RCスラブ断面(StbSecSlab_RC)"; GageSet(elmName + " 書き込み", 0);
        if (StbModel.StbSections.StbSecSlabs_RC != null && StbModel.StbSections.StbSecSlabs_RC.Count > 0)
        {
            for (int i = 0; i < StbModel.StbSections.StbSecSlabs_RC.Count; i++)
            {
                // Uses the same percentage formula as the brace loop: with 4 slabs the reports are
                // 25, 50, 75 and 100.
                GageSet(elmName + " 書き込み", (int)((double)(i + 1) / (double)StbModel.StbSections.StbSecSlabs_RC.Count * 100));
                XmlElement element = XDoc.CreateElement("StbSecSlab_RC");

                element.SetAttribute("id", StbModel.StbSections.StbSecSlabs_RC[i].id.ToString());
                // As in the brace writer, id and name are unconditional and guid is dropped when
                // empty.
                if (StbModel.StbSections.StbSecSlabs_RC[i].guid != "") { element.SetAttribute("guid", StbModel.StbSections.StbSecSlabs_RC[i].guid); }
                element.SetAttribute("name", StbModel.StbSections.StbSecSlabs_RC[i].name);
                // bool.ToString gives "True" or "False", and ToLower turns these into "true" and
                // "false", the lowercase form used for XML boolean values. All three flags are
                // always written, even when false.
                element.SetAttribute("isFoundation", StbModel.StbSections.StbSecSlabs_RC[i].isFoundation.ToString().ToLower());
                element.SetAttribute("isEarthen", StbModel.StbSections.StbSecSlabs_RC[i].isEarthen.ToString().ToLower());
                element.SetAttribute("isCanti", StbModel.StbSections.StbSecSlabs_RC[i].isCanti.ToString().ToLower());
                // strength_concrete is left out when it equals the empty string, so downstream
                // readers see no attribute rather than an empty one.
                if (StbModel.StbSections.StbSecSlabs_RC[i].strength_concrete != "") { element.SetAttribute("strength_concrete", StbModel.StbSections.StbSecSlabs_RC[i].strength_concrete); }

                if (StbModel.StbSections.StbSecSlabs_RC[i].StbSecFigureSlab_RC != null)
                {
                    XmlElement element2 = XDoc.CreateElement("StbSecFigureSlab_RC");
                    // Straight writes a single depth element. Taper and Haunch each write one
                    // element per array entry, with its own pos and depth. The three are checked
                    // separately, so a slab that holds more than one form gets all of them,
                    // Straight first.
                    if (StbModel.StbSections.StbSecSlabs_RC[i].StbSecFigureSlab_RC.StbSecSlab_RC_Straight != null)
                    {
                        XmlElement element3 = XDoc.CreateElement("StbSecSlab_RC_Straight");
                        element3.SetAttribute("depth", StbModel.StbSections.StbSecSlabs_RC[i].StbSecFigureSlab_RC.StbSecSlab_RC_Straight.depth.ToString());
                        element2.AppendChild(element3);
                    }
                    // Taper entries are written in array order and are not filtered; every entry
                    // yields an element with pos and depth.
                    if (StbModel.StbSections.StbSecSlabs_RC[i].StbSecFigureSlab_RC.StbSecSlab_RC_Taper != null)
                    {
                        for (int j = 0; j < StbModel.StbSections.StbSecSlabs_RC[i].StbSecFigureSlab_RC.StbSecSlab_RC_Taper.Length; j++)
                        {
                            XmlElement element3 = XDoc.CreateElement("StbSecSlab_RC_Taper");
                            element3.SetAttribute("pos", StbModel.StbSections.StbSecSlabs_RC[i].StbSecFigureSlab_RC.StbSecSlab_RC_Taper[j].pos.ToString());
                            element3.SetAttribute("depth", StbModel.StbSections.StbSecSlabs_RC[i].StbSecFigureSlab_RC.StbSecSlab_RC_Taper[j].depth.ToString());
                            element2.AppendChild(element3);
                        }
                    }
                    // Haunch uses the same layout as Taper, pos then depth, under its own element
                    // name.
                    if (StbModel.StbSections.StbSecSlabs_RC[i].StbSecFigureSlab_RC.StbSecSlab_RC_Haunch != null)
                    {
                        for (int j = 0; j < StbModel.StbSections.StbSecSlabs_RC[i].StbSecFigureSlab_RC.StbSecSlab_RC_Haunch.Length; j++)
                        {
                            XmlElement element3 = XDoc.CreateElement("StbSecSlab_RC_Haunch");
                            element3.SetAttribute("pos", StbModel.StbSections.StbSecSlabs_RC[i].StbSecFigureSlab_RC.StbSecSlab_RC_Haunch[j].pos.ToString());
                            element3.SetAttribute("depth", StbModel.StbSections.StbSecSlabs_RC[i].StbSecFigureSlab_RC.StbSecSlab_RC_Haunch[j].depth.ToString());
                            element2.AppendChild(element3);
                        }
                    }
                    // The figure element is appended even when all three of its groups are null,
                    // which leaves an empty StbSecFigureSlab_RC in the output.
                    element.AppendChild(element2);
                }

                // Bar groups are written in a fixed order: Standard, 2Way, 1Way1, 1Way2, then
                // Open. Each group is an array, and each accepted entry becomes one child element.
                if (StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC != null)
                {
                    XmlElement element2 = XDoc.CreateElement("StbSecBarArrangementSlab_RC");
                    if (StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_Standard != null)
                    {
                        for (int j = 0; j < StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_Standard.Length; j++)
                        {
                            // Standard entries face a stricter filter than the other groups. An
                            // entry is skipped when it is null, when D equals the empty string, or
                            // when pitch is 0. For example, an entry with D set and pitch 0
                            // produces no element at all rather than a pitch="0" attribute.
                            if (StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_Standard[j] != null && StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_Standard[j].D != "" && StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_Standard[j].pitch != 0)
                            {
                                XmlElement element3 = XDoc.CreateElement("StbSecBarSlab_RC_Standard");
                                // pos and D are written as the stored strings, strength only when
                                // not empty, and pitch through ToString.
                                element3.SetAttribute("pos", StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_Standard[j].pos);
                                if (StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_Standard[j].strength != "") { element3.SetAttribute("strength", StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_Standard[j].strength); }
                                element3.SetAttribute("D", StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_Standard[j].D);
                                element3.SetAttribute("pitch", StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_Standard[j].pitch.ToString());
                                element2.AppendChild(element3);
                            }
                        }
                    }
                    // 2Way entries carry the same attributes as Standard: pos, optional strength,
                    // D and pitch.
                    if (StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_2Way != null)
                    {
                        for (int j = 0; j < StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_2Way.Length; j++)
                        {
                            // For 2Way, 1Way1, 1Way2 and Open, only null entries are skipped; D
                            // and pitch are written whatever they hold, including an empty D or a
                            // zero pitch.
                            if (StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_2Way[j] != null)
                            {
                                XmlElement element3 = XDoc.CreateElement("StbSecBarSlab_RC_2Way");
                                element3.SetAttribute("pos", StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_2Way[j].pos);
                                if (StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_2Way[j].strength != "") { element3.SetAttribute("strength", StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_2Way[j].strength); }
                                element3.SetAttribute("D", StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_2Way[j].D);
                                element3.SetAttribute("pitch", StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_2Way[j].pitch.ToString());
                                element2.AppendChild(element3);
                            }
                        }
                    }
                    // 1Way1 and 1Way2 are written by identical loops that differ only in the
                    // source array and the element name.
                    if (StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_1Way1 != null)
                    {
                        for (int j = 0; j < StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_1Way1.Length; j++)
                        {
                            if (StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_1Way1[j] != null)
                            {
                                XmlElement element3 = XDoc.CreateElement("StbSecBarSlab_RC_1Way1");
                                element3.SetAttribute("pos", StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_1Way1[j].pos);
                                if (StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_1Way1[j].strength != "") { element3.SetAttribute("strength", StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_1Way1[j].strength); }
                                element3.SetAttribute("D", StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_1Way1[j].D);
                                element3.SetAttribute("pitch", StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_1Way1[j].pitch.ToString());
                                element2.AppendChild(element3);
                            }
                        }
                    }
                    if (StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_1Way2 != null)
                    {
                        for (int j = 0; j < StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_1Way2.Length; j++)
                        {
                            if (StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_1Way2[j] != null)
                            {
                                XmlElement element3 = XDoc.CreateElement("StbSecBarSlab_RC_1Way2");
                                element3.SetAttribute("pos", StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_1Way2[j].pos);
                                if (StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_1Way2[j].strength != "") { element3.SetAttribute("strength", StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_1Way2[j].strength); }
                                element3.SetAttribute("D", StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_1Way2[j].D);
                                element3.SetAttribute("pitch", StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_1Way2[j].pitch.ToString());
                                element2.AppendChild(element3);
                            }
                        }
                    }
                    // Open entries carry a count N instead of a pitch, plus an optional length.
                    if (StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_Open != null)
                    {
                        for (int j = 0; j < StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_Open.Length; j++)
                        {
                            if (StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_Open[j] != null)
                            {
                                XmlElement element3 = XDoc.CreateElement("StbSecBarSlab_RC_Open");
                                element3.SetAttribute("pos", StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_Open[j].pos);
                                if (StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_Open[j].strength != "") { element3.SetAttribute("strength", StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_Open[j].strength); }
                                element3.SetAttribute("D", StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_Open[j].D);
                                element3.SetAttribute("N", StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_Open[j].N.ToString());
                                // length is left out when it is 0, so a zero length and an absent
                                // one produce the same output.
                                if (StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_Open[j].length != 0) { element3.SetAttribute("length", StbModel.StbSections.StbSecSlabs_RC[i].StbSecBarArrangementSlab_RC.StbSecBarSlab_RC_Open[j].length.ToString()); }
                                element2.AppendChild(element3);
                            }
                        }
                    }
                    // Like the figure element, the arrangement element is appended even if every
                    // bar group is null or every entry was filtered out, leaving it empty.
                    element.AppendChild(element2);
                }

                // Each slab element goes to root only after both children are attached, so root's
                // order matches the list order.
                root.AppendChild(element);
            }
            // Only reached for a non-empty list; the per-item loop has already reported 100 on its
            // last entry.
            GageSet(elmName + " 書き込み", 100);
        }
    }

    /// <summary>
    /// Writes one StbSecSlabDeck element per entry of StbSecSlabsDeck under root. Each element can
    /// have up to three children, in fixed order: StbSecFigureSlabDeck,
    /// StbSecBarArrangementSlabDeck and StbSecProductSlabDeck. The structure mirrors the RC slab
    /// writer, but with a single depth form and three bar groups.
    /// </summary>
    private void writeStbSlabDeckElementList(XmlDocument XDoc, XmlElement root)
    {
        // The label is reassigned here, so any progress report after this point names the deck
        // section.
        elmName = "既製プレートスラブ断面(StbSecSlabDeck)"; GageSet(elmName + " 書き込み", 0);
        // A null or empty list ends the method after the 0% report, as in the other two writers.
        if (StbModel.StbSections.StbSecSlabsDeck != null && StbModel.StbSections.StbSecSlabsDeck.Count > 0)
        {
            for (int i = 0; i < StbModel.StbSections.StbSecSlabsDeck.Count; i++)
            {
                // Same truncated percentage as above; a single deck entry reports 100 on its only
                // pass.
                GageSet(elmName + " 書き込み", (int)((double)(i + 1) / (double)StbModel.StbSections.StbSecSlabsDeck.Count * 100));
                XmlElement element = XDoc.CreateElement("StbSecSlabDeck");

                element.SetAttribute("id", StbModel.StbSections.StbSecSlabsDeck[i].id.ToString());
                if (StbModel.StbSections.StbSecSlabsDeck[i].guid != "") { element.SetAttribute("guid", StbModel.StbSections.StbSecSlabsDeck[i].guid); }
                element.SetAttribute("name", StbModel.StbSections.StbSecSlabsDeck[i].name);
                // product_type is written unconditionally, while guid and strength_concrete are
                // dropped when empty.
                element.SetAttribute("product_type", StbModel.StbSections.StbSecSlabsDeck[i].product_type);
                if (StbModel.StbSections.StbSecSlabsDeck[i].strength_concrete != "") { element.SetAttribute("strength_concrete", StbModel.StbSections.StbSecSlabsDeck[i].strength_concrete); }

                if (StbModel.StbSections.StbSecSlabsDeck[i].StbSecFigureSlabDeck != null)
                {
                    XmlElement element2 = XDoc.CreateElement("StbSecFigureSlabDeck");
                    // Only the straight form is handled for deck slabs. If it is null, the figure
                    // element is still appended, but empty.
                    if (StbModel.StbSections.StbSecSlabsDeck[i].StbSecFigureSlabDeck.StbSecSlabDeckStraight != null)
                    {
                        XmlElement element3 = XDoc.CreateElement("StbSecSlabDeckStraight");
                        element3.SetAttribute("depth", StbModel.StbSections.StbSecSlabsDeck[i].StbSecFigureSlabDeck.StbSecSlabDeckStraight.depth.ToString());
                        element2.AppendChild(element3);
                    }
                    element.AppendChild(element2);
                }

                if (StbModel.StbSections.StbSecSlabsDeck[i].StbSecBarArrangementSlabDeck != null)
                {
                    XmlElement element2 = XDoc.CreateElement("StbSecBarArrangementSlabDeck");
                    // The three deck bar groups are written in the order Standard, 2Way, 1Way, and
                    // each non-null entry becomes its own child element.
                    if (StbModel.StbSections.StbSecSlabsDeck[i].StbSecBarArrangementSlabDeck.StbSecBarSlabDeckStandard != null)
                    {
                        for (int j = 0; j < StbModel.StbSections.StbSecSlabsDeck[i].StbSecBarArrangementSlabDeck.StbSecBarSlabDeckStandard.Length; j++)
                        {
                            // Unlike the RC Standard group, deck Standard entries are filtered
                            // only for null; D and pitch are written as they are, with strength
                            // optional.
                            if (StbModel.StbSections.StbSecSlabsDeck[i].StbSecBarArrangementSlabDeck.StbSecBarSlabDeckStandard[j] != null)
                            {
                                XmlElement element3 = XDoc.CreateElement("StbSecBarSlabDeckStandard");
                                element3.SetAttribute("pos", StbModel.StbSections.StbSecSlabsDeck[i].StbSecBarArrangementSlabDeck.StbSecBarSlabDeckStandard[j].pos);
                                if (StbModel.StbSections.StbSecSlabsDeck[i].StbSecBarArrangementSlabDeck.StbSecBarSlabDeckStandard[j].strength != "") { element3.SetAttribute("strength", StbModel.StbSections.StbSecSlabsDeck[i].StbSecBarArrangementSlabDeck.StbSecBarSlabDeckStandard[j].strength); }
                                element3.SetAttribute("D", StbModel.StbSections.StbSecSlabsDeck[i].StbSecBarArrangementSlabDeck.StbSecBarSlabDeckStandard[j].D);
                                element3.SetAttribute("pitch", StbModel.StbSections.StbSecSlabsDeck[i].StbSecBarArrangementSlabDeck.StbSecBarSlabDeckStandard[j].pitch.ToString());
                                element2.AppendChild(element3);
                            }
                        }
                    }
                    // 2Way entries use the same attribute set and null check as deck Standard.
                    if (StbModel.StbSections.StbSecSlabsDeck[i].StbSecBarArrangementSlabDeck.StbSecBarSlabDeck2Way != null)
                    {
                        for (int j = 0; j < StbModel.StbSections.StbSecSlabsDeck[i].StbSecBarArrangementSlabDeck.StbSecBarSlabDeck2Way.Length; j++)
                        {
                            if (StbModel.StbSections.StbSecSlabsDeck[i].StbSecBarArrangementSlabDeck.StbSecBarSlabDeck2Way[j] != null)
                            {
                                XmlElement element3 = XDoc.CreateElement("StbSecBarSlabDeck2Way");
                                element3.SetAttribute("pos", StbModel.StbSections.StbSecSlabsDeck[i].StbSecBarArrangementSlabDeck.StbSecBarSlabDeck2Way[j].pos);
                                if (StbModel.StbSections.StbSecSlabsDeck[i].StbSecBarArrangementSlabDeck.StbSecBarSlabDeck2Way[j].strength != "") { element3.SetAttribute("strength", StbModel.StbSections.StbSecSlabsDeck[i].StbSecBarArrangementSlabDeck.StbSecBarSlabDeck2Way[j].strength); }
                                element3.SetAttribute("D", StbModel.StbSections.StbSecSlabsDeck[i].StbSecBarArrangementSlabDeck.StbSecBarSlabDeck2Way[j].D);
                                element3.SetAttribute("pitch", StbModel.StbSections.StbSecSlabsDeck[i].StbSecBarArrangementSlabDeck.StbSecBarSlabDeck2Way[j].pitch.ToString());
                                element2.AppendChild(element3);
                            }
                        }
                    }
                    // 1Way is the last bar group, so its elements always follow any Standard and
                    // 2Way elements under the arrangement element.
                    if (StbModel.StbSections.StbSecSlabsDeck[i].StbSecBarArrangementSlabDeck.StbSecBarSlabDeck1Way != null)
                    {
                        for (int j = 0; j < StbModel.StbSections.StbSecSlabsDeck[i].StbSecBarArrangementSlabDeck.StbSecBarSlabDeck1Way.Length; j++)
                        {
                            if (StbModel.StbSections.StbSecSlabsDeck[i].StbSecBarArrangementSlabDeck.StbSecBarSlabDeck1Way[j] != null)
                            {
                                XmlElement element3 = XDoc.CreateElement("StbSecBarSlabDeck1Way");
                                element3.SetAttribute("pos", StbModel.StbSections.StbSecSlabsDeck[i].StbSecBarArrangementSlabDeck.StbSecBarSlabDeck1Way[j].pos);
                                if (StbModel.StbSections.StbSecSlabsDeck[i].StbSecBarArrangementSlabDeck.StbSecBarSlabDeck1Way[j].strength != "") { element3.SetAttribute("strength", StbModel.StbSections.StbSecSlabsDeck[i].StbSecBarArrangementSlabDeck.StbSecBarSlabDeck1Way[j].strength); }
                                element3.SetAttribute("D", StbModel.StbSections.StbSecSlabsDeck[i].StbSecBarArrangementSlabDeck.StbSecBarSlabDeck1Way[j].D);
                                element3.SetAttribute("pitch", StbModel.StbSections.StbSecSlabsDeck[i].StbSecBarArrangementSlabDeck.StbSecBarSlabDeck1Way[j].pitch.ToString());
                                element2.AppendChild(element3);
                            }
                        }
                    }
                    element.AppendChild(element2);
                }

                // The product element holds product_company, product_code and depth_deck; it is
                // written only when the product object is non-null.
                if (StbModel.StbSections.StbSecSlabsDeck[i].StbSecProductSlabDeck != null)
                {
                    XmlElement element2 = XDoc.CreateElement("StbSecProductSlabDeck");
                    // product_company and product_code are each omitted when they equal the empty
                    // string.
                    if (StbModel.StbSections.StbSecSlabsDeck[i].StbSecProductSlabDeck.product_company != "") { element2.SetAttribute("product_company", StbModel.StbSections.StbSecSlabsDeck[i].StbSecProductSlabDeck.product_company); }
                    if (StbModel.StbSections.StbSecSlabsDeck[i].StbSecProductSlabDeck.product_code != "") { element2.SetAttribute("product_code", StbModel.StbSections.StbSecSlabsDeck[i].StbSecProductSlabDeck.product_code); }
                    // depth_deck is always written through ToString, so a zero depth appears as an
                    // explicit value.
                    element2.SetAttribute("depth_deck", StbModel.StbSections.StbSecSlabsDeck[i].StbSecProductSlabDeck.depth_deck.ToString());
                    element.AppendChild(element2);
                }

                // The deck element is appended last, after its figure, bar arrangement and product
                // children, so those children always appear in that order.
                root.AppendChild(element);
            }
            // This closing report is made only when the list had entries; for a null or empty list
            // the 0% report at the start is the only one made.
            GageSet(elmName + " 書き込み", 100);
        }
    }
}
