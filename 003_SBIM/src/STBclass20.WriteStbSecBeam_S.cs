/*
 * Turns the model's steel beam sections into XML elements under the caller's stb element. Each
 * entry in StbModel.StbSections.StbSecBeams_S becomes one StbSecBeam_S element with id, name and
 * flag attributes. When the entry has figure data, it also gets a StbSecSteelFigureBeam_S child
 * holding its straight, taper, joint, haunch and five-type parts. An empty string or a zero joint
 * id means "not given" and drops that attribute. Progress goes to status_writing as 0, then a
 * percentage per section, then 100. doc must own stb, because every element is made with
 * doc.CreateElement and XmlNode.AppendChild rejects nodes from another document.
 */
using System;
using System.Xml;
using static System.Convert;
using static System.Math;

/* ST-Bridge Ver2.0 書き込みクラス */
public partial class STBclass20
{
    private void WriteStbSecBeam_S(XmlDocument doc, XmlElement stb)
    {
        // The label is kept in the class-level elementname, not a local, so every status_writing
        // call in this method reports under the same section name.
        elementname = "S梁断面(StbSecBeam_S)";
        // Reports 0% before the null and count check, so a model with no steel beam sections still
        // shows this step starting.
        status_writing(elementname + " 書き込み", 0);

        // A null or empty list writes nothing and skips the final 100% report, leaving only the 0%
        // message from above.
        if (StbModel.StbSections.StbSecBeams_S != null && StbModel.StbSections.StbSecBeams_S.Count > 0)
        {
            for (int i = 0; i < StbModel.StbSections.StbSecBeams_S.Count; i++)
            {
                // The percentage is (i + 1) / Count * 100, truncated by the int cast. With Count 3
                // the sequence is 33, 66, 100, and with Count 4 it is 25, 50, 75, 100. The double
                // casts stop integer division from giving 0 on every pass but the last.
                status_writing(elementname + " 書き込み", (int)(((double)(i + 1) / (double)StbModel.StbSections.StbSecBeams_S.Count) * 100));

                /* StbSecBeamSteel_S 要素を作る */
                XmlElement StbSecBeamSteel_S = doc.CreateElement("StbSecBeam_S");
                // id is always written, since the element has no way to mark it as absent; name on
                // the line below is always written too.
                StbSecBeamSteel_S.SetAttribute("id", StbModel.StbSections.StbSecBeams_S[i].id.ToString());
                // guid, floor and kind_beam use the empty string as "not set", so the attribute is
                // left out rather than written as an empty value.
                if (StbModel.StbSections.StbSecBeams_S[i].guid != "") StbSecBeamSteel_S.SetAttribute("guid", StbModel.StbSections.StbSecBeams_S[i].guid);
                StbSecBeamSteel_S.SetAttribute("name", StbModel.StbSections.StbSecBeams_S[i].name);
                if (StbModel.StbSections.StbSecBeams_S[i].floor != "") StbSecBeamSteel_S.SetAttribute("floor", StbModel.StbSections.StbSecBeams_S[i].floor);
                if (StbModel.StbSections.StbSecBeams_S[i].kind_beam != "") StbSecBeamSteel_S.SetAttribute("kind_beam", StbModel.StbSections.StbSecBeams_S[i].kind_beam);
                // bool.ToString gives "True" or "False", and lowering it gives "true" or "false",
                // the spelling XML booleans use.
                StbSecBeamSteel_S.SetAttribute("isCanti", StbModel.StbSections.StbSecBeams_S[i].isCanti.ToString().ToLower());
                StbSecBeamSteel_S.SetAttribute("isOutin", StbModel.StbSections.StbSecBeams_S[i].isOutin.ToString().ToLower());

                /* StbSecSteelFigureBeam_S 要素を作る */
                if (StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S != null)   
                {
                    XmlElement StbSecSteelFigureBeam_S = doc.CreateElement("StbSecSteelFigureBeam_S");
                    // A joint id of 0 is taken to mean "no joint", so that end's attribute is left
                    // out; any other value, negative included, is written.
                    if (StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.joint_id_start != 0) StbSecSteelFigureBeam_S.SetAttribute("joint_id_start", StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.joint_id_start.ToString());
                    if (StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.joint_id_end != 0) StbSecSteelFigureBeam_S.SetAttribute("joint_id_end", StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.joint_id_end.ToString());

                    // The figure element is attached before its children are built. XmlNode
                    // children are live references, so the parts appended below still show up
                    // inside the beam element.
                    StbSecBeamSteel_S.AppendChild(StbSecSteelFigureBeam_S);

                    /* StbSecSteelBeam_S_Straight 要素を作る */
                    if (StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Straight != null)
                    {
                        XmlElement StbSecSteelBeam_S_Straight = doc.CreateElement("StbSecSteelBeam_S_Straight");
                        // shape and strength_main are always written for a straight part; only
                        // strength_web is optional and skipped when empty.
                        StbSecSteelBeam_S_Straight.SetAttribute("shape", StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Straight.shape.ToString());
                        StbSecSteelBeam_S_Straight.SetAttribute("strength_main", StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Straight.strength_main.ToString());
                        if (StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Straight.strength_web != "") StbSecSteelBeam_S_Straight.SetAttribute("strength_web", StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Straight.strength_web.ToString());

                        // Straight is appended first, so it comes before any taper, joint, haunch
                        // or five-type parts in the figure element.
                        StbSecSteelFigureBeam_S.AppendChild(StbSecSteelBeam_S_Straight);
                    }

                    /* StbSecSteelBeam_S_Taper 要素を作る */
                    if (StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Taper != null)
                    {
                        // Taper parts are written one element per array entry, in index order; a
                        // zero-length array adds nothing, while a null array is skipped by the
                        // check above.
                        for (int k = 0;k< StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Taper.Length;k++)
                        {
                            XmlElement StbSecSteelBeam_S_Taper = doc.CreateElement("StbSecSteelBeam_S_Taper");
                            // pos is always written from its ToString form, while pos_name on the
                            // next line is optional and dropped when empty.
                            StbSecSteelBeam_S_Taper.SetAttribute("pos", StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Taper[k].pos.ToString());
                            if (StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Taper[k].pos_name != "") StbSecSteelBeam_S_Taper.SetAttribute("pos_name", StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Taper[k].pos_name.ToString());
                            StbSecSteelBeam_S_Taper.SetAttribute("shape", StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Taper[k].shape.ToString());
                            StbSecSteelBeam_S_Taper.SetAttribute("strength_main", StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Taper[k].strength_main.ToString());
                            if (StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Taper[k].strength_web != "") StbSecSteelBeam_S_Taper.SetAttribute("strength_web", StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Taper[k].strength_web.ToString());

                            // Each taper element goes after any earlier taper entries, keeping the
                            // model's array order in the output.
                            StbSecSteelFigureBeam_S.AppendChild(StbSecSteelBeam_S_Taper);
                        }
                    }

                    /* StbSecSteelBeam_S_Joint 要素を作る */
                    if (StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Joint != null)
                    {
                        // Joint parts follow the taper parts and use the same attribute rules:
                        // pos, shape and strength_main always, pos_name and strength_web only when
                        // not empty.
                        for (int k = 0; k < StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Joint.Length; k++)
                        {
                            XmlElement StbSecSteelBeam_S_Joint = doc.CreateElement("StbSecSteelBeam_S_Joint");
                            // As with taper, pos is converted with ToString, so its text form
                            // depends on the type and culture of the model value.
                            StbSecSteelBeam_S_Joint.SetAttribute("pos", StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Joint[k].pos.ToString());
                            if (StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Joint[k].pos_name != "") StbSecSteelBeam_S_Joint.SetAttribute("pos_name", StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Joint[k].pos_name.ToString());
                            StbSecSteelBeam_S_Joint.SetAttribute("shape", StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Joint[k].shape.ToString());
                            StbSecSteelBeam_S_Joint.SetAttribute("strength_main", StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Joint[k].strength_main.ToString());
                            if (StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Joint[k].strength_web != "") StbSecSteelBeam_S_Joint.SetAttribute("strength_web", StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Joint[k].strength_web.ToString());

                            // Joint elements are appended after every taper element, because the
                            // taper loop has already finished.
                            StbSecSteelFigureBeam_S.AppendChild(StbSecSteelBeam_S_Joint);
                        }
                    }

                    /* StbSecSteelBeam_S_Haunch 要素を作る */
                    if (StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Haunch != null)
                    {
                        // Haunch parts come next, one element per entry in array order, with the
                        // same required and optional attributes.
                        for (int k = 0; k < StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Haunch.Length; k++)
                        {
                            XmlElement StbSecSteelBeam_S_Haunch = doc.CreateElement("StbSecSteelBeam_S_Haunch");
                            StbSecSteelBeam_S_Haunch.SetAttribute("pos", StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Haunch[k].pos.ToString());
                            if (StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Haunch[k].pos_name != "") StbSecSteelBeam_S_Haunch.SetAttribute("pos_name", StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Haunch[k].pos_name.ToString());
                            StbSecSteelBeam_S_Haunch.SetAttribute("shape", StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Haunch[k].shape.ToString());
                            StbSecSteelBeam_S_Haunch.SetAttribute("strength_main", StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Haunch[k].strength_main.ToString());
                            if (StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Haunch[k].strength_web != "") StbSecSteelBeam_S_Haunch.SetAttribute("strength_web", StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Haunch[k].strength_web.ToString());

                            // With each of straight, taper, joint and haunch present, the children
                            // run Straight, Taper…, Joint…, Haunch…, and then five-type entries.
                            StbSecSteelFigureBeam_S.AppendChild(StbSecSteelBeam_S_Haunch);
                        }
                    }

                    /* StbSecSteelBeam_S_FiveTypes 要素を作る */
                    if (StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_FiveTypes != null)
                    {
                        // Five-type parts are the last group written into the figure element,
                        // again one element per array entry.
                        for (int k = 0; k < StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_FiveTypes.Length; k++)
                        {
                            XmlElement StbSecSteelBeam_S_FiveTypes = doc.CreateElement("StbSecSteelBeam_S_FiveTypes");
                            StbSecSteelBeam_S_FiveTypes.SetAttribute("pos", StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_FiveTypes[k].pos.ToString());
                            if (StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_FiveTypes[k].pos_name != "") StbSecSteelBeam_S_FiveTypes.SetAttribute("pos_name", StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_FiveTypes[k].pos_name.ToString());
                            StbSecSteelBeam_S_FiveTypes.SetAttribute("shape", StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_FiveTypes[k].shape.ToString());
                            StbSecSteelBeam_S_FiveTypes.SetAttribute("strength_main", StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_FiveTypes[k].strength_main.ToString());
                            if (StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_FiveTypes[k].strength_web != "") StbSecSteelBeam_S_FiveTypes.SetAttribute("strength_web", StbModel.StbSections.StbSecBeams_S[i].StbSecSteelFigureBeam_S.StbSecSteelBeam_S_FiveTypes[k].strength_web.ToString());

                            // Appended after every other part, so five-type elements always close
                            // the figure element's child list.
                            StbSecSteelFigureBeam_S.AppendChild(StbSecSteelBeam_S_FiveTypes);
                        }
                    }

                    StbSecBeamSteel_S.AppendChild(StbSecSteelFigureBeam_S);
                }

                // Each beam element goes directly under stb in list order, whether or not it got a
                // figure child, so the output order follows the model list.
                stb.AppendChild(StbSecBeamSteel_S);
            }

            // Final 100% report; the loop's last pass already sent 100, so this repeats it once
            // the whole section is done.
            status_writing(elementname + " 書き込み", 100);
        }
    }
}
