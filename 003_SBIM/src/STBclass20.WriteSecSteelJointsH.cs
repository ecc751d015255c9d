/*
 * Converts the in-memory StbModel data for steel sections and for H-shaped beam and column joints
 * into XmlElements of the given XmlDocument, and appends them under a parent element the caller
 * supplies. Each of the three methods first stores a label in the shared elmName field. It then
 * calls pGauge with a 0 to 100 percentage while it walks its list, and sends a final 100 unless
 * its source collection is missing (or, for joints, empty). Steel sections are gathered into one
 * StbSecSteel wrapper, which is attached only if it gains children. Joint elements are appended
 * straight to parent, so for joints the caller owns the container. Nothing is returned; all output
 * goes into the document.
 */
using System.Xml;

partial class STBclass20
{
    /// <summary>
    /// Writes every steel section list of StbModel.StbSections.StbSecSteel as children of one new
    /// StbSecSteel element, in two passes. The first pass sums the counts of all eleven non-null
    /// lists into total, so progress covers the whole set. The second pass walks the lists in a
    /// fixed order: rolled H, built H, rolled box, built box, pipe, T, C, L, lip channel, flat bar,
    /// round bar. Output order follows that sequence, not any order across shapes in the model.
    /// </summary>
    void WriteStbSecSteel(XmlDocument doc, XmlElement parent)
    {
        // elmName holds the label for the current step and is reused in every progress message pGauge sends
        // below, so set it before the first call.
        elmName = "鉄骨断面(StbSecSteel)";
        // The 0% report is sent before any null check, so the step is announced even when there is
        // nothing to write.
        pGauge(elmName + " 書き込み", 0);

        // A null StbSecSteel skips the wrapper element and the final 100% report, so the gauge is
        // left at 0 for this step.
        if (StbModel.StbSections.StbSecSteel != null)
        {
            // total and done are shared by all eleven loops below, so the percentage climbs once
            // from start to finish instead of restarting for each shape.
            int total = 0;
            int done = 0;

            // A null list adds nothing to total, and the same null test skips its loop below, so
            // total equals the number of iterations that will run. That match keeps done / total
            // at most 1. It also means total is never 0 inside a loop, because a loop runs only
            // when its list added at least one item.
            if (StbModel.StbSections.StbSecSteel.StbSecRoll_H != null)
                total += StbModel.StbSections.StbSecSteel.StbSecRoll_H.Count;
            if (StbModel.StbSections.StbSecSteel.StbSecBuild_H != null)
                total += StbModel.StbSections.StbSecSteel.StbSecBuild_H.Count;
            if (StbModel.StbSections.StbSecSteel.StbSecRoll_BOX != null)
                total += StbModel.StbSections.StbSecSteel.StbSecRoll_BOX.Count;
            if (StbModel.StbSections.StbSecSteel.StbSecBuild_BOX != null)
                total += StbModel.StbSections.StbSecSteel.StbSecBuild_BOX.Count;
            if (StbModel.StbSections.StbSecSteel.StbSecPipe != null)
                total += StbModel.StbSections.StbSecSteel.StbSecPipe.Count;
            if (StbModel.StbSections.StbSecSteel.StbSecRoll_T != null)
                total += StbModel.StbSections.StbSecSteel.StbSecRoll_T.Count;
            if (StbModel.StbSections.StbSecSteel.StbSecRoll_C != null)
                total += StbModel.StbSections.StbSecSteel.StbSecRoll_C.Count;
            if (StbModel.StbSections.StbSecSteel.StbSecRoll_L != null)
                total += StbModel.StbSections.StbSecSteel.StbSecRoll_L.Count;
            if (StbModel.StbSections.StbSecSteel.StbSecLipC != null)
                total += StbModel.StbSections.StbSecSteel.StbSecLipC.Count;
            if (StbModel.StbSections.StbSecSteel.StbSecFlatBar != null)
                total += StbModel.StbSections.StbSecSteel.StbSecFlatBar.Count;
            if (StbModel.StbSections.StbSecSteel.StbSecRoundBar != null)
                total += StbModel.StbSections.StbSecSteel.StbSecRoundBar.Count;

            // 外枠
            XmlElement steel = doc.CreateElement("StbSecSteel");

            // H形鋼
            if (StbModel.StbSections.StbSecSteel.StbSecRoll_H != null)
            {
                // Each iteration creates a new element from doc, fills its attributes from the
                // i-th model entry and appends it to the wrapper, not to parent.
                for (int i = 0; i < StbModel.StbSections.StbSecSteel.StbSecRoll_H.Count; i++)
                {
                    // done is incremented before the report, so even the first item shows
                    // progress. Example with total = 3: the reports are (int)(1/3*100) = 33,
                    // (int)(2/3*100) = 66 and 100, because the int cast truncates rather than
                    // rounds.
                    done += 1;
                    // Both operands are cast to double so the division is done in floating point;
                    // integer division of done by total would give 0 until the very last item.
                    pGauge(elmName + " 書き込み", (int)((double)done / (double)total * 100));

                    // The XML element name uses a hyphen (StbSecRoll-H) where the C# property uses
                    // an underscore, because a hyphen is not allowed in a C# identifier; keep the
                    // string and the property in step when adding shapes.
                    XmlElement section = doc.CreateElement("StbSecRoll-H");
                    // name and type are passed as the model strings unchanged, while the numeric
                    // dimensions below are converted with ToString() and no format argument.
                    section.SetAttribute("name", StbModel.StbSections.StbSecSteel.StbSecRoll_H[i].name);
                    section.SetAttribute("type", StbModel.StbSections.StbSecSteel.StbSecRoll_H[i].type);
                    section.SetAttribute("A", StbModel.StbSections.StbSecSteel.StbSecRoll_H[i].A.ToString());
                    section.SetAttribute("B", StbModel.StbSections.StbSecSteel.StbSecRoll_H[i].B.ToString());
                    section.SetAttribute("t1", StbModel.StbSections.StbSecSteel.StbSecRoll_H[i].t1.ToString());
                    section.SetAttribute("t2", StbModel.StbSections.StbSecSteel.StbSecRoll_H[i].t2.ToString());
                    section.SetAttribute("r", StbModel.StbSections.StbSecSteel.StbSecRoll_H[i].r.ToString());
                    // Appending to steel rather than parent keeps every section inside the single
                    // wrapper that is attached after all loops.
                    steel.AppendChild(section);
                }
            }

            // 溶接H形鋼
            if (StbModel.StbSections.StbSecSteel.StbSecBuild_H != null)
            {
                // Built-up H sections write only name and the four dimensions A, B, t1 and t2;
                // unlike the rolled H loop, they have no type or r attribute.
                for (int i = 0; i < StbModel.StbSections.StbSecSteel.StbSecBuild_H.Count; i++)
                {
                    // done continues from where the previous loop left it, so the percentage keeps
                    // rising across shapes instead of dropping back.
                    done += 1;
                    pGauge(elmName + " 書き込み", (int)((double)done / (double)total * 100));

                    XmlElement section = doc.CreateElement("StbSecBuild-H");
                    section.SetAttribute("name", StbModel.StbSections.StbSecSteel.StbSecBuild_H[i].name);
                    section.SetAttribute("A", StbModel.StbSections.StbSecSteel.StbSecBuild_H[i].A.ToString());
                    section.SetAttribute("B", StbModel.StbSections.StbSecSteel.StbSecBuild_H[i].B.ToString());
                    section.SetAttribute("t1", StbModel.StbSections.StbSecSteel.StbSecBuild_H[i].t1.ToString());
                    section.SetAttribute("t2", StbModel.StbSections.StbSecSteel.StbSecBuild_H[i].t2.ToString());
                    steel.AppendChild(section);
                }
            }

            // 角形鋼管
            if (StbModel.StbSections.StbSecSteel.StbSecRoll_BOX != null)
            {
                // Rolled box sections use a single wall thickness t plus type and r. The built box
                // loop below writes two thicknesses, t1 and t2, and no type or r.
                for (int i = 0; i < StbModel.StbSections.StbSecSteel.StbSecRoll_BOX.Count; i++)
                {
                    done += 1;
                    pGauge(elmName + " 書き込み", (int)((double)done / (double)total * 100));

                    XmlElement section = doc.CreateElement("StbSecRoll-BOX");
                    section.SetAttribute("name", StbModel.StbSections.StbSecSteel.StbSecRoll_BOX[i].name);
                    section.SetAttribute("type", StbModel.StbSections.StbSecSteel.StbSecRoll_BOX[i].type);
                    section.SetAttribute("A", StbModel.StbSections.StbSecSteel.StbSecRoll_BOX[i].A.ToString());
                    section.SetAttribute("B", StbModel.StbSections.StbSecSteel.StbSecRoll_BOX[i].B.ToString());
                    section.SetAttribute("t", StbModel.StbSections.StbSecSteel.StbSecRoll_BOX[i].t.ToString());
                    section.SetAttribute("r", StbModel.StbSections.StbSecSteel.StbSecRoll_BOX[i].r.ToString());
                    steel.AppendChild(section);
                }
            }

            // 溶接角形鋼管
            if (StbModel.StbSections.StbSecSteel.StbSecBuild_BOX != null)
            {
                // Like built H, built box entries get no type attribute, so readers of the output
                // must not expect one on this element.
                for (int i = 0; i < StbModel.StbSections.StbSecSteel.StbSecBuild_BOX.Count; i++)
                {
                    done += 1;
                    pGauge(elmName + " 書き込み", (int)((double)done / (double)total * 100));

                    XmlElement section = doc.CreateElement("StbSecBuild-BOX");
                    section.SetAttribute("name", StbModel.StbSections.StbSecSteel.StbSecBuild_BOX[i].name);
                    section.SetAttribute("A", StbModel.StbSections.StbSecSteel.StbSecBuild_BOX[i].A.ToString());
                    section.SetAttribute("B", StbModel.StbSections.StbSecSteel.StbSecBuild_BOX[i].B.ToString());
                    section.SetAttribute("t1", StbModel.StbSections.StbSecSteel.StbSecBuild_BOX[i].t1.ToString());
                    section.SetAttribute("t2", StbModel.StbSections.StbSecSteel.StbSecBuild_BOX[i].t2.ToString());
                    steel.AppendChild(section);
                }
            }

            // 鋼管
            if (StbModel.StbSections.StbSecSteel.StbSecPipe != null)
            {
                // Pipes carry only a diameter D and a thickness t beside name.
                for (int i = 0; i < StbModel.StbSections.StbSecSteel.StbSecPipe.Count; i++)
                {
                    done += 1;
                    pGauge(elmName + " 書き込み", (int)((double)done / (double)total * 100));

                    XmlElement section = doc.CreateElement("StbSecPipe");
                    section.SetAttribute("name", StbModel.StbSections.StbSecSteel.StbSecPipe[i].name);
                    section.SetAttribute("D", StbModel.StbSections.StbSecSteel.StbSecPipe[i].D.ToString());
                    section.SetAttribute("t", StbModel.StbSections.StbSecSteel.StbSecPipe[i].t.ToString());
                    steel.AppendChild(section);
                }
            }

            // T形鋼
            if (StbModel.StbSections.StbSecSteel.StbSecRoll_T != null)
            {
                // The rolled T loop writes the same attribute set as the rolled H loop (type, A,
                // B, t1, t2, r); only the element name and source list differ.
                for (int i = 0; i < StbModel.StbSections.StbSecSteel.StbSecRoll_T.Count; i++)
                {
                    done += 1;
                    pGauge(elmName + " 書き込み", (int)((double)done / (double)total * 100));

                    XmlElement section = doc.CreateElement("StbSecRoll-T");
                    section.SetAttribute("name", StbModel.StbSections.StbSecSteel.StbSecRoll_T[i].name);
                    section.SetAttribute("type", StbModel.StbSections.StbSecSteel.StbSecRoll_T[i].type);
                    section.SetAttribute("A", StbModel.StbSections.StbSecSteel.StbSecRoll_T[i].A.ToString());
                    section.SetAttribute("B", StbModel.StbSections.StbSecSteel.StbSecRoll_T[i].B.ToString());
                    section.SetAttribute("t1", StbModel.StbSections.StbSecSteel.StbSecRoll_T[i].t1.ToString());
                    section.SetAttribute("t2", StbModel.StbSections.StbSecSteel.StbSecRoll_T[i].t2.ToString());
                    section.SetAttribute("r", StbModel.StbSections.StbSecSteel.StbSecRoll_T[i].r.ToString());
                    steel.AppendChild(section);
                }
            }

            // C形鋼
            if (StbModel.StbSections.StbSecSteel.StbSecRoll_C != null)
            {
                // Rolled C and rolled L (next loop) both write two radii, r1 and r2, instead of
                // the single r used for rolled H, box and T.
                for (int i = 0; i < StbModel.StbSections.StbSecSteel.StbSecRoll_C.Count; i++)
                {
                    done += 1;
                    pGauge(elmName + " 書き込み", (int)((double)done / (double)total * 100));

                    XmlElement section = doc.CreateElement("StbSecRoll-C");
                    section.SetAttribute("name", StbModel.StbSections.StbSecSteel.StbSecRoll_C[i].name);
                    section.SetAttribute("type", StbModel.StbSections.StbSecSteel.StbSecRoll_C[i].type);
                    section.SetAttribute("A", StbModel.StbSections.StbSecSteel.StbSecRoll_C[i].A.ToString());
                    section.SetAttribute("B", StbModel.StbSections.StbSecSteel.StbSecRoll_C[i].B.ToString());
                    section.SetAttribute("t1", StbModel.StbSections.StbSecSteel.StbSecRoll_C[i].t1.ToString());
                    section.SetAttribute("t2", StbModel.StbSections.StbSecSteel.StbSecRoll_C[i].t2.ToString());
                    section.SetAttribute("r1", StbModel.StbSections.StbSecSteel.StbSecRoll_C[i].r1.ToString());
                    section.SetAttribute("r2", StbModel.StbSections.StbSecSteel.StbSecRoll_C[i].r2.ToString());
                    steel.AppendChild(section);
                }
            }

            // L形鋼
            if (StbModel.StbSections.StbSecSteel.StbSecRoll_L != null)
            {
                // Rolled L writes the same attribute set as rolled C, read from the StbSecRoll_L
                // entries.
                for (int i = 0; i < StbModel.StbSections.StbSecSteel.StbSecRoll_L.Count; i++)
                {
                    done += 1;
                    pGauge(elmName + " 書き込み", (int)((double)done / (double)total * 100));

                    XmlElement section = doc.CreateElement("StbSecRoll-L");
                    section.SetAttribute("name", StbModel.StbSections.StbSecSteel.StbSecRoll_L[i].name);
                    section.SetAttribute("type", StbModel.StbSections.StbSecSteel.StbSecRoll_L[i].type);
                    section.SetAttribute("A", StbModel.StbSections.StbSecSteel.StbSecRoll_L[i].A.ToString());
                    section.SetAttribute("B", StbModel.StbSections.StbSecSteel.StbSecRoll_L[i].B.ToString());
                    section.SetAttribute("t1", StbModel.StbSections.StbSecSteel.StbSecRoll_L[i].t1.ToString());
                    section.SetAttribute("t2", StbModel.StbSections.StbSecSteel.StbSecRoll_L[i].t2.ToString());
                    section.SetAttribute("r1", StbModel.StbSections.StbSecSteel.StbSecRoll_L[i].r1.ToString());
                    section.SetAttribute("r2", StbModel.StbSections.StbSecSteel.StbSecRoll_L[i].r2.ToString());
                    steel.AppendChild(section);
                }
            }

            // リップ溝形鋼
            if (StbModel.StbSections.StbSecSteel.StbSecLipC != null)
            {
                // The lip channel writes H, A, C and t. Here H is an attribute name, not a shape
                // label, and B is not written.
                for (int i = 0; i < StbModel.StbSections.StbSecSteel.StbSecLipC.Count; i++)
                {
                    done += 1;
                    pGauge(elmName + " 書き込み", (int)((double)done / (double)total * 100));

                    XmlElement section = doc.CreateElement("StbSecLipC");
                    section.SetAttribute("name", StbModel.StbSections.StbSecSteel.StbSecLipC[i].name);
                    section.SetAttribute("type", StbModel.StbSections.StbSecSteel.StbSecLipC[i].type);
                    section.SetAttribute("H", StbModel.StbSections.StbSecSteel.StbSecLipC[i].H.ToString());
                    section.SetAttribute("A", StbModel.StbSections.StbSecSteel.StbSecLipC[i].A.ToString());
                    section.SetAttribute("C", StbModel.StbSections.StbSecSteel.StbSecLipC[i].C.ToString());
                    section.SetAttribute("t", StbModel.StbSections.StbSecSteel.StbSecLipC[i].t.ToString());
                    steel.AppendChild(section);
                }
            }

            // 平鋼
            if (StbModel.StbSections.StbSecSteel.StbSecFlatBar != null)
            {
                // Flat bars have no type attribute, only width B and thickness t.
                for (int i = 0; i < StbModel.StbSections.StbSecSteel.StbSecFlatBar.Count; i++)
                {
                    done += 1;
                    pGauge(elmName + " 書き込み", (int)((double)done / (double)total * 100));

                    XmlElement section = doc.CreateElement("StbSecFlatBar");
                    section.SetAttribute("name", StbModel.StbSections.StbSecSteel.StbSecFlatBar[i].name);
                    section.SetAttribute("B", StbModel.StbSections.StbSecSteel.StbSecFlatBar[i].B.ToString());
                    section.SetAttribute("t", StbModel.StbSections.StbSecSteel.StbSecFlatBar[i].t.ToString());
                    steel.AppendChild(section);
                }
            }

            // 丸鋼
            if (StbModel.StbSections.StbSecSteel.StbSecRoundBar != null)
            {
                // Round bars carry a single dimension R beside name.
                for (int i = 0; i < StbModel.StbSections.StbSecSteel.StbSecRoundBar.Count; i++)
                {
                    done += 1;
                    pGauge(elmName + " 書き込み", (int)((double)done / (double)total * 100));

                    XmlElement section = doc.CreateElement("StbSecRoundBar");
                    section.SetAttribute("name", StbModel.StbSections.StbSecSteel.StbSecRoundBar[i].name);
                    section.SetAttribute("R", StbModel.StbSections.StbSecSteel.StbSecRoundBar[i].R.ToString());
                    steel.AppendChild(section);
                }
            }

            // The wrapper is attached only if some loop appended a child. When all eleven lists
            // are null or empty, no empty StbSecSteel element appears in the output, yet the 100%
            // report below is still sent.
            if (steel.ChildNodes.Count > 0)
            {
                parent.AppendChild(steel);
            }
            // When items were written, the last loop iteration has already reported 100 and this
            // repeats it; when none were, this is the only step from 0 to 100.
            pGauge(elmName + " 書き込み", 100);
        }
    }

    /// <summary>
    /// Writes one StbJointBeamShapeH element per entry of StbModel.StbJoints.StbJointBeamsShapeH,
    /// appended straight to parent in list order. Each element gets id, optional joint_name and
    /// joint_mark, and up to three children in a fixed order: StbJointShapeH, StbJointShapeHFlange,
    /// StbJointShapeHWeb. Each child is written only when its model object is non-null.
    /// WriteStbJointColumnsShapeH below has the same layout.
    /// </summary>
    void WriteStbJointBeamsShapeH(XmlDocument doc, XmlElement parent)
    {
        // elmName is overwritten here, so progress messages from this point carry the joint label
        // until the next writer sets its own.
        elmName = "Ｓ梁継手・Ｈ形(StbJointBeamShapeH)";
        pGauge(elmName + " 書き込み", 0);

        // A null or empty list leaves the method after the 0% report with no final 100%, so the
        // gauge stays at 0 for this step.
        if (StbModel.StbJoints.StbJointBeamsShapeH != null && StbModel.StbJoints.StbJointBeamsShapeH.Count > 0)
        {
            // No wrapper element is created: joints go directly under parent, which must already
            // be the container the caller wants them in.
            for (int i = 0; i < StbModel.StbJoints.StbJointBeamsShapeH.Count; i++)
            {
                // Progress uses the loop position i + 1 over the list count instead of a running
                // counter. Example: 4 joints report 25, 50, 75, 100; 3 joints report 33, 66, 100,
                // since the int cast truncates.
                pGauge(elmName + " 書き込み",
                    (int)((double)(i + 1) / StbModel.StbJoints.StbJointBeamsShapeH.Count * 100));

                XmlElement joint = doc.CreateElement("StbJointBeamShapeH");
                // id is always written; the two name attributes that follow are left out when
                // their value equals the empty string.
                joint.SetAttribute("id", StbModel.StbJoints.StbJointBeamsShapeH[i].id.ToString());
                if (StbModel.StbJoints.StbJointBeamsShapeH[i].joint_name != "")
                    joint.SetAttribute("joint_name", StbModel.StbJoints.StbJointBeamsShapeH[i].joint_name);
                if (StbModel.StbJoints.StbJointBeamsShapeH[i].joint_mark != "")
                    joint.SetAttribute("joint_mark", StbModel.StbJoints.StbJointBeamsShapeH[i].joint_mark);

                if (StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeH != null)
                {
                    // When this child exists, all four of its attributes are written: plate
                    // strength, bolt strength, bolt name and clearance.
                    XmlElement child = doc.CreateElement("StbJointShapeH");
                    child.SetAttribute("strength_plate", StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeH.strength_plate);
                    child.SetAttribute("strength_bolt", StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeH.strength_bolt);
                    child.SetAttribute("name_bolt", StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeH.name_bolt);
                    child.SetAttribute("clearance", StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeH.clearance.ToString());
                    joint.AppendChild(child);
                }

                if (StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeHFlange != null)
                {
                    XmlElement child = doc.CreateElement("StbJointShapeHFlange");
                    // bool.ToString() gives True or False, and ToLower turns that into true or
                    // false, the lowercase form that XML Schema booleans accept.
                    child.SetAttribute("isZigzag",
                        StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeHFlange.isZigzag.ToString().ToLower());
                    child.SetAttribute("nf", StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeHFlange.nf.ToString());
                    child.SetAttribute("mf", StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeHFlange.mf.ToString());
                    child.SetAttribute("g1", StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeHFlange.g1.ToString());
                    // In the beam writer, g2 is left out when it equals 0, so a zero g2 never
                    // reaches the file; the column writer writes g2 without this test.
                    if (StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeHFlange.g2 != 0)
                        child.SetAttribute("g2", StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeHFlange.g2.ToString());
                    child.SetAttribute("pitch", StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeHFlange.pitch.ToString());
                    child.SetAttribute("e1", StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeHFlange.e1.ToString());
                    child.SetAttribute("e2", StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeHFlange.e2.ToString());
                    child.SetAttribute("outside_thickness", StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeHFlange.outside_thickness.ToString());
                    child.SetAttribute("outside_width", StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeHFlange.outside_width.ToString());
                    child.SetAttribute("outside_length", StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeHFlange.outside_length.ToString());
                    child.SetAttribute("inside_thickness", StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeHFlange.inside_thickness.ToString());
                    child.SetAttribute("inside_width", StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeHFlange.inside_width.ToString());
                    child.SetAttribute("inside_length", StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeHFlange.inside_length.ToString());
                    // bolt_length is emitted only when StbCommon.app_name contains one of the two
                    // application names tested. IndexOf returns -1 when the text is absent, so 0
                    // <= means it was found anywhere in the string. For any other app_name, the
                    // flange element gets no bolt_length even if the model holds one.
                    if (0 <= StbCommon.app_name.IndexOf("BI Structure") || 0 <= StbCommon.app_name.IndexOf("VALDANIA"))
                        child.SetAttribute("bolt_length", StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeHFlange.bolt_length.ToString());
                    // Appending the flange after StbJointShapeH and before the web keeps the child
                    // order ShapeH, flange, web that readers of this element see.
                    joint.AppendChild(child);
                }

                if (StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeHWeb != null)
                {
                    // The web attributes mw, nw, pitch_depth, pitch, e1, e2 and the three plate
                    // sizes are always written; only bolt_length depends on a condition.
                    XmlElement child = doc.CreateElement("StbJointShapeHWeb");
                    child.SetAttribute("mw", StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeHWeb.mw.ToString());
                    child.SetAttribute("nw", StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeHWeb.nw.ToString());
                    child.SetAttribute("pitch_depth", StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeHWeb.pitch_depth.ToString());
                    child.SetAttribute("pitch", StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeHWeb.pitch.ToString());
                    child.SetAttribute("e1", StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeHWeb.e1.ToString());
                    child.SetAttribute("e2", StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeHWeb.e2.ToString());
                    child.SetAttribute("plate_thickness",
                        StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeHWeb.plate_thickness.ToString());
                    child.SetAttribute("plate_width", StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeHWeb.plate_width.ToString());
                    child.SetAttribute("plate_length",
                        StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeHWeb.plate_length.ToString());
                    // The same application-name test as for the flange is evaluated again for each
                    // web element, so both children include or omit bolt_length together.
                    if (0 <= StbCommon.app_name.IndexOf("BI Structure") || 0 <= StbCommon.app_name.IndexOf("VALDANIA"))
                        child.SetAttribute("bolt_length",
                            StbModel.StbJoints.StbJointBeamsShapeH[i].StbJointShapeHWeb.bolt_length.ToString());
                    joint.AppendChild(child);
                }
                // The joint is appended even when none of its three children exist, which leaves
                // an element holding only id and possibly the name attributes.
                parent.AppendChild(joint);
            }
            // This is reached only for a non-empty list; the last iteration has already reported
            // 100, so this repeats it.
            pGauge(elmName + " 書き込み", 100);
        }
    }

    /// <summary>
    /// Column counterpart of WriteStbJointBeamsShapeH. It reads
    /// StbModel.StbJoints.StbJointColumnsShapeH and writes StbJointColumnShapeH elements straight
    /// under parent, with the same attributes and child order. The one difference in output rules
    /// is that the flange g2 is written even when it is 0.
    /// </summary>
    void WriteStbJointColumnsShapeH(XmlDocument doc, XmlElement parent)
    {
        // The label stored in elmName here replaces the beam joint label for every later message
        // in this step.
        elmName = "Ｓ柱継手・Ｈ形(StbJointColumnShapeH)";
        pGauge(elmName + " 書き込み", 0);

        // As in the beam writer, a null or empty list means no elements and no final 100% report.
        if (StbModel.StbJoints.StbJointColumnsShapeH != null && StbModel.StbJoints.StbJointColumnsShapeH.Count > 0)
        {
            for (int i = 0; i < StbModel.StbJoints.StbJointColumnsShapeH.Count; i++)
            {
                // Example with 5 columns: the reports are 20, 40, 60, 80 and 100.
                pGauge(elmName + " 書き込み",
                    (int)((double)(i + 1) / StbModel.StbJoints.StbJointColumnsShapeH.Count * 100));

                XmlElement joint = doc.CreateElement("StbJointColumnShapeH");
                joint.SetAttribute("id", StbModel.StbJoints.StbJointColumnsShapeH[i].id.ToString());
                // An empty joint_name or joint_mark produces no attribute at all, rather than an
                // attribute with an empty value.
                if (StbModel.StbJoints.StbJointColumnsShapeH[i].joint_name != "")
                    joint.SetAttribute("joint_name", StbModel.StbJoints.StbJointColumnsShapeH[i].joint_name);
                if (StbModel.StbJoints.StbJointColumnsShapeH[i].joint_mark != "")
                    joint.SetAttribute("joint_mark", StbModel.StbJoints.StbJointColumnsShapeH[i].joint_mark);

                if (StbModel.StbJoints.StbJointColumnsShapeH[i].StbJointShapeH != null)
                {
                    XmlElement child = doc.CreateElement("StbJointShapeH");
                    child.SetAttribute("strength_plate",
                        StbModel.StbJoints.StbJointColumnsShapeH[i].StbJointShapeH.strength_plate);
                    child.SetAttribute("strength_bolt",
                        StbModel.StbJoints.StbJointColumnsShapeH[i].StbJointShapeH.strength_bolt);
                    child.SetAttribute("name_bolt", StbModel.StbJoints.StbJointColumnsShapeH[i].StbJointShapeH.name_bolt);
                    child.SetAttribute("clearance", StbModel.StbJoints.StbJointColumnsShapeH[i].StbJointShapeH.clearance.ToString());
                    joint.AppendChild(child);
                }

                if (StbModel.StbJoints.StbJointColumnsShapeH[i].StbJointShapeHFlange != null)
                {
                    XmlElement child = doc.CreateElement("StbJointShapeHFlange");
                    // Lowercasing the bool gives true or false, matching the beam writer's output
                    // for the same field.
                    child.SetAttribute("isZigzag",
                        StbModel.StbJoints.StbJointColumnsShapeH[i].StbJointShapeHFlange.isZigzag.ToString().ToLower());
                    child.SetAttribute("nf", StbModel.StbJoints.StbJointColumnsShapeH[i].StbJointShapeHFlange.nf.ToString());
                    child.SetAttribute("mf", StbModel.StbJoints.StbJointColumnsShapeH[i].StbJointShapeHFlange.mf.ToString());
                    child.SetAttribute("g1", StbModel.StbJoints.StbJointColumnsShapeH[i].StbJointShapeHFlange.g1.ToString());
                    // Unlike the beam writer, g2 has no zero test here, so a column joint whose g2
                    // is 0 still gets a g2 attribute holding the text of 0.
                    child.SetAttribute("g2", StbModel.StbJoints.StbJointColumnsShapeH[i].StbJointShapeHFlange.g2.ToString());
                    child.SetAttribute("pitch", StbModel.StbJoints.StbJointColumnsShapeH[i].StbJointShapeHFlange.pitch.ToString());
                    child.SetAttribute("e1", StbModel.StbJoints.StbJointColumnsShapeH[i].StbJointShapeHFlange.e1.ToString());
                    child.SetAttribute("e2", StbModel.StbJoints.StbJointColumnsShapeH[i].StbJointShapeHFlange.e2.ToString());
                    child.SetAttribute("outside_thickness", StbModel.StbJoints.StbJointColumnsShapeH[i].StbJointShapeHFlange.outside_thickness.ToString());
                    child.SetAttribute("outside_width", StbModel.StbJoints.StbJointColumnsShapeH[i].StbJointShapeHFlange.outside_width.ToString());
                    child.SetAttribute("outside_length", StbModel.StbJoints.StbJointColumnsShapeH[i].StbJointShapeHFlange.outside_length.ToString());
                    child.SetAttribute("inside_thickness", StbModel.StbJoints.StbJointColumnsShapeH[i].StbJointShapeHFlange.inside_thickness.ToString());
                    child.SetAttribute("inside_width", StbModel.StbJoints.StbJointColumnsShapeH[i].StbJointShapeHFlange.inside_width.ToString());
                    child.SetAttribute("inside_length", StbModel.StbJoints.StbJointColumnsShapeH[i].StbJointShapeHFlange.inside_length.ToString());
                    // The flange bolt_length depends on StbCommon.app_name exactly as in the beam
                    // writer; for other applications it is omitted.
                    if (0 <= StbCommon.app_name.IndexOf("BI Structure") || 0 <= StbCommon.app_name.IndexOf("VALDANIA"))
                        child.SetAttribute("bolt_length",
                            StbModel.StbJoints.StbJointColumnsShapeH[i].StbJointShapeHFlange.bolt_length.ToString());
                    joint.AppendChild(child);
                }

                if (StbModel.StbJoints.StbJointColumnsShapeH[i].StbJointShapeHWeb != null)
                {
                    XmlElement child = doc.CreateElement("StbJointShapeHWeb");
                    child.SetAttribute("mw", StbModel.StbJoints.StbJointColumnsShapeH[i].StbJointShapeHWeb.mw.ToString());
                    child.SetAttribute("nw", StbModel.StbJoints.StbJointColumnsShapeH[i].StbJointShapeHWeb.nw.ToString());
                    child.SetAttribute("pitch_depth", StbModel.StbJoints.StbJointColumnsShapeH[i].StbJointShapeHWeb.pitch_depth.ToString());
                    child.SetAttribute("pitch", StbModel.StbJoints.StbJointColumnsShapeH[i].StbJointShapeHWeb.pitch.ToString());
                    child.SetAttribute("e1", StbModel.StbJoints.StbJointColumnsShapeH[i].StbJointShapeHWeb.e1.ToString());
                    child.SetAttribute("e2", StbModel.StbJoints.StbJointColumnsShapeH[i].StbJointShapeHWeb.e2.ToString());
                    child.SetAttribute("plate_thickness",
                        StbModel.StbJoints.StbJointColumnsShapeH[i].StbJointShapeHWeb.plate_thickness.ToString());
                    child.SetAttribute("plate_width", StbModel.StbJoints.StbJointColumnsShapeH[i].StbJointShapeHWeb.plate_width.ToString());
                    child.SetAttribute("plate_length",
                        StbModel.StbJoints.StbJointColumnsShapeH[i].StbJointShapeHWeb.plate_length.ToString());
                    // The web bolt_length follows the same app_name test, so flange and web agree
                    // on whether bolt_length appears.
                    if (0 <= StbCommon.app_name.IndexOf("BI Structure") || 0 <= StbCommon.app_name.IndexOf("VALDANIA"))
                        child.SetAttribute("bolt_length",
                            StbModel.StbJoints.StbJointColumnsShapeH[i].StbJointShapeHWeb.bolt_length.ToString());
                    joint.AppendChild(child);
                }
                // Each column joint goes straight under parent in list order, even if it has no
                // child elements.
                parent.AppendChild(joint);
            }
            // This final 100% report repeats the value already sent by the last loop iteration.
            pGauge(elmName + " 書き込み", 100);
        }
    }
}
