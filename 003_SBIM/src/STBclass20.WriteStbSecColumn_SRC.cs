/*
 * Writes each SRC column section in StbModel.StbSections.StbSecColumns_SRC into the document as a
 * StbSecColumn_SRC element appended to root, one element per list entry, in list order. For each
 * section it builds the section attributes, then the concrete outline, the bar arrangement, the
 * steel figure, the product base and the conventional base, each child only when its model object
 * is not null. Progress goes to pGauge under the label kept in the shared elmName field. Every
 * element is created by doc and then appended to root or its descendants, so root must belong to
 * doc, as XmlNode.AppendChild rejects nodes created by a different document.
 */
using System;
using System.Xml;
using System.Windows.Forms;


/// <summary>
/// StbXmlクラスのうちStbSecColumn_SRCクラスの約束
/// </summary>
public partial class STBclass20
{

    /// <summary>
    /// StbSecColumn_SRCクラスを書き込む
    /// </summary>
    /// <param name="doc">XMLドキュメント</param>
    /// <param name="root">ルート要素</param>
    private void WriteStbSecColumn_SRC(XmlDocument doc, XmlElement root)
    {
        // The same label is reused for every value passed on in this method, both before the loop,
        // inside it and after it.
        elmName = "SRC柱断面(StbSecColumn_SRC)";
        // This call runs even when the section list is null or empty, so the zero value is always
        // passed once per call of this method.
        this.pGauge((elmName + " 書き込み"), 0);
        // A null list and an empty list both end the method without appending anything to the
        // root, and without the final value of 100.
        if (StbModel.StbSections.StbSecColumns_SRC != null)
        {
            // Count is read again as the loop bound and as the divisor of the gauge value on every
            // pass. Inside this branch it is at least 1, so that division never has a zero
            // divisor, and the loop body runs once per entry present at each check.
            if (StbModel.StbSections.StbSecColumns_SRC.Count > 0)
            {
                // Sections are appended to the root in list order, one StbSecColumn_SRC element
                // per entry, with no check for repeated ids.
                for (int t = 0; t < StbModel.StbSections.StbSecColumns_SRC.Count; t++)
                {
                    // The value is computed in double and truncated toward zero by the int cast,
                    // so it rises from above zero to exactly 100 on the last section. With 3
                    // sections it gives 33, 66 and 100; with 7 it gives 14, 28, 42, 57, 71, 85 and
                    // 100.
                    this.pGauge((elmName + " 書き込み"), ((int)(((double)(t + 1)) / ((double)StbModel.StbSections.StbSecColumns_SRC.Count) * 100)));
                    // newChild stays detached while its attributes and children are added.
                    // Attributes are set in the order id, guid, name, floor, kind_column,
                    // strength_concrete. An XmlElement keeps new attributes in the order they were
                    // first set, so the written element lists them that way, and any skipped
                    // attribute is simply absent rather than left as a gap.
                    XmlElement newChild = doc.CreateElement("StbSecColumn_SRC");
                    // id and name are always written; guid, floor, kind_column and
                    // strength_concrete are written only when they are not the empty string. A
                    // null value in those four fields still passes the check and is handed to
                    // SetAttribute.
                    newChild.SetAttribute("id", StbModel.StbSections.StbSecColumns_SRC[t].id.ToString());
                    // The test is C# string equality against the exact empty string. A guid made
                    // only of spaces, for example a single space, is not equal to "" and is
                    // written unchanged.
                    if (StbModel.StbSections.StbSecColumns_SRC[t].guid != "")
                    {
                        // The guid text is copied as held, with no format check on it here.
                        newChild.SetAttribute("guid", StbModel.StbSections.StbSecColumns_SRC[t].guid);
                    }
                    // name has no emptiness test, so an empty name still produces name="" on the
                    // element, unlike guid before it and floor after it.
                    newChild.SetAttribute("name", StbModel.StbSections.StbSecColumns_SRC[t].name);
                    // floor follows the same exact-empty rule as guid. Its text is copied as
                    // given, and nothing in this method checks it against any other part of the
                    // document.
                    if (StbModel.StbSections.StbSecColumns_SRC[t].floor != "")
                    {
                        // A floor attribute, when written, comes right after name because of the
                        // order in which SetAttribute is called.
                        newChild.SetAttribute("floor", StbModel.StbSections.StbSecColumns_SRC[t].floor);
                    }
                    // kind_column is written as stored text. Nothing here restricts it to a fixed
                    // set of values, so any non-empty string passes through unchanged.
                    if (StbModel.StbSections.StbSecColumns_SRC[t].kind_column != "")
                    {
                        // When kind_column is empty the element carries no kind_column attribute
                        // at all, rather than kind_column="".
                        newChild.SetAttribute("kind_column", StbModel.StbSections.StbSecColumns_SRC[t].kind_column);
                    }
                    // strength_concrete is handled as a string and written without parsing, so
                    // whatever grade text the model holds appears unchanged. Only the exact empty
                    // string leaves it out.
                    if (StbModel.StbSections.StbSecColumns_SRC[t].strength_concrete != "")
                    {
                        // strength_concrete is the last section attribute, so it always follows
                        // any floor or kind_column that was written.
                        newChild.SetAttribute("strength_concrete", StbModel.StbSections.StbSecColumns_SRC[t].strength_concrete);
                    }
                    // The figure element is appended even when neither the rectangular nor the
                    // circular shape is set, which leaves an empty StbSecFigureColumn_SRC element.
                    if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecFigureColumn_SRC != null)
                    {
                        // newElement collects the rectangle and circle children and is attached to
                        // newChild only after both checks, at the end of this block.
                        XmlElement newElement = doc.CreateElement("StbSecFigureColumn_SRC");
                        // Rectangle and circle are checked independently, so if both are set both
                        // child elements are written, rectangle first.
                        if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecFigureColumn_SRC.StbSecColumn_SRC_Rect != null)
                        {
                            // The rectangle element is built and attached within this branch, so
                            // it appears before any circle element under the same outline element.
                            XmlElement newElement1 = doc.CreateElement("StbSecColumn_SRC_Rect");
                            // width_X and width_Y are written unconditionally, so a zero width
                            // still appears as "0". That differs from the cover depths of the bar
                            // arrangement, which are dropped at zero. For floating-point values,
                            // ToString() without arguments formats with the current culture, so
                            // the decimal separator follows the regional settings of the machine.
                            newElement1.SetAttribute("width_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecFigureColumn_SRC.StbSecColumn_SRC_Rect.width_X.ToString());
                            // width_Y gets the same handling as width_X: always written, formatted
                            // by ToString() with no arguments.
                            newElement1.SetAttribute("width_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecFigureColumn_SRC.StbSecColumn_SRC_Rect.width_Y.ToString());
                            // Appending to newElement, which is itself not yet attached, keeps the
                            // rectangle under the outline element whatever happens to the circle
                            // check.
                            newElement.AppendChild(newElement1);
                        }
                        // This test runs whether or not the rectangle branch ran, so the circle
                        // does not depend on the rectangle being absent.
                        if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecFigureColumn_SRC.StbSecColumn_SRC_Circle != null)
                        {
                            // The circle element gets a single attribute and no optional ones.
                            XmlElement newElement2 = doc.CreateElement("StbSecColumn_SRC_Circle");
                            // D has no zero check, so a circle object whose D is 0 writes D="0".
                            newElement2.SetAttribute("D", StbModel.StbSections.StbSecColumns_SRC[t].StbSecFigureColumn_SRC.StbSecColumn_SRC_Circle.D.ToString());
                            // The circle is appended after any rectangle, which fixes the child
                            // order as rectangle then circle when both exist.
                            newElement.AppendChild(newElement2);
                        }
                        // The outline element joins newChild here, before the bar arrangement is
                        // built, which places it first among the section children when present.
                        newChild.AppendChild(newElement);
                    }
                    // Each numeric attribute of the bar arrangement is left out when it is exactly
                    // zero, so a real value of zero cannot be written here and reads back as
                    // absent.
                    if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC != null)
                    {
                        // newElement3 receives the cover, interval, kind_corner, isSpiral and
                        // center attributes first and then the bar layout children. It is attached
                        // to newChild only at the end of this block, after the CircleNotSame loop.
                        XmlElement newElement3 = doc.CreateElement("StbSecBarArrangementColumn_SRC");
                        // Worked case: depth_cover_start_X of 40 and depth_cover_end_X of 0 write
                        // only depth_cover_start_X="40". Start and end are tested separately in
                        // each direction, so either can appear without the other.
                        if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.depth_cover_start_X != 0)
                        {
                            newElement3.SetAttribute("depth_cover_start_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.depth_cover_start_X.ToString());
                        }
                        // depth_cover_end_X has its own zero test, independent of the start value
                        // above.
                        if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.depth_cover_end_X != 0)
                        {
                            newElement3.SetAttribute("depth_cover_end_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.depth_cover_end_X.ToString());
                        }
                        // The Y cover depths repeat the X pattern: two separate tests, each
                        // dropping its attribute at 0.
                        if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.depth_cover_start_Y != 0)
                        {
                            newElement3.SetAttribute("depth_cover_start_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.depth_cover_start_Y.ToString());
                        }
                        // depth_cover_end_Y is the last of the four cover values; all four can be
                        // absent together if every one is 0.
                        if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.depth_cover_end_Y != 0)
                        {
                            newElement3.SetAttribute("depth_cover_end_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.depth_cover_end_Y.ToString());
                        }
                        // interval follows the same zero rule. When it is 0 the attribute is
                        // absent, whatever the layouts below contain.
                        if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.interval != 0)
                        {
                            newElement3.SetAttribute("interval", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.interval.ToString());
                        }
                        // ToString on this value is compared with the empty string, so the
                        // attribute is written for every value whose text form is not empty.
                        if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.kind_corner.ToString() != "")
                        {
                            // The text written is the ToString() result as is, with no lowering,
                            // unlike isSpiral just below.
                            newElement3.SetAttribute("kind_corner", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.kind_corner.ToString());
                        }
                        // isSpiral is lowered after ToString, so a bool true is written as "true"
                        // rather than "True", matching the lower-case form XML uses for booleans.
                        if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.isSpiral.ToString() != "")
                        {
                            // For a bool the empty check can never fail, since ToString() returns
                            // only "True" or "False", so a bool isSpiral is written on every bar
                            // arrangement, as "true" or "false".
                            newElement3.SetAttribute("isSpiral", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.isSpiral.ToString().ToLower());
                        }
                        // The four center positions and center_interval repeat the cover rule:
                        // each is tested on its own and omitted at 0. Worked case: center_start_X
                        // of 0 and center_end_X of 120 write only center_end_X="120".
                        if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.center_start_X != 0)
                        {
                            newElement3.SetAttribute("center_start_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.center_start_X.ToString());
                        }
                        // center_end_X is tested separately from center_start_X, so either may
                        // appear alone.
                        if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.center_end_X != 0)
                        {
                            newElement3.SetAttribute("center_end_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.center_end_X.ToString());
                        }
                        // The Y center values follow the same independent zero tests as the X
                        // ones.
                        if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.center_start_Y != 0)
                        {
                            newElement3.SetAttribute("center_start_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.center_start_Y.ToString());
                        }
                        // center_end_Y is dropped at 0 even when center_start_Y is written.
                        if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.center_end_Y != 0)
                        {
                            newElement3.SetAttribute("center_end_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.center_end_Y.ToString());
                        }
                        // center_interval is the last attribute set on the bar arrangement before
                        // its layout children are added.
                        if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.center_interval != 0)
                        {
                            newElement3.SetAttribute("center_interval", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.center_interval.ToString());
                        }
                        // The four bar layouts below are tested independently and each one present
                        // is appended, in the order rect same, rect not same, circle same, circle
                        // not same.
                        if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame != null)
                        {
                            // newElement4 holds the uniform rectangular layout. One element covers
                            // the whole section and carries no pos attribute, unlike the
                            // RectNotSame entries below.
                            XmlElement newElement4 = doc.CreateElement("StbSecBarColumn_SRC_RectSame");
                            // D_main, D_band, the first-layer counts N_main_X_1st and
                            // N_main_Y_1st, N_main_total, pitch_band and both N_band_direction
                            // counts are always written; the other attributes appear only when
                            // non-empty or non-zero.
                            newElement4.SetAttribute("D_main", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.D_main);
                            // D_2nd_main is already tested as a string, so the ToString() call on
                            // it returns the same text. Only the exact empty string drops it.
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.D_2nd_main != "")
                            {
                                // Written only after the check above; a space-only value still
                                // passes and appears as given.
                                newElement4.SetAttribute("D_2nd_main", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.D_2nd_main.ToString());
                            }
                            // D_axial has its own empty test, separate from N_axial further down,
                            // so the size can appear without the count and the other way round.
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.D_axial != "")
                            {
                                newElement4.SetAttribute("D_axial", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.D_axial.ToString());
                            }
                            // D_band has no emptiness or zero test, so it is written whatever it
                            // holds.
                            newElement4.SetAttribute("D_band", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.D_band.ToString());
                            // D_bar_spacing and the five strength attributes that follow are each
                            // dropped only when exactly empty. They are tested independently, so a
                            // strength can be written for a bar size that is itself absent.
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.D_bar_spacing != "")
                            {
                                newElement4.SetAttribute("D_bar_spacing", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.D_bar_spacing);
                            }
                            // strength_main is optional here, even though D_main above is always
                            // written.
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.strength_main != "")
                            {
                                newElement4.SetAttribute("strength_main", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.strength_main);
                            }
                            // strength_2nd_main is tested on its own, not tied to D_2nd_main or
                            // any second-layer count.
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.strength_2nd_main != "")
                            {
                                newElement4.SetAttribute("strength_2nd_main", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.strength_2nd_main);
                            }
                            // strength_axial is optional in the same way as strength_main.
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.strength_axial != "")
                            {
                                newElement4.SetAttribute("strength_axial", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.strength_axial);
                            }
                            // strength_band is dropped when empty even though D_band is always
                            // written.
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.strength_band != "")
                            {
                                newElement4.SetAttribute("strength_band", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.strength_band);
                            }
                            // strength_bar_spacing ends the run of optional strength attributes.
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.strength_bar_spacing != "")
                            {
                                newElement4.SetAttribute("strength_bar_spacing", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.strength_bar_spacing);
                            }
                            // The first-layer main counts are always written, even when 0, while
                            // each second-layer count below appears only when nonzero. Worked
                            // case: N_main_X_1st of 4 and N_main_X_2nd of 0 give N_main_X_1st="4"
                            // and no N_main_X_2nd attribute.
                            newElement4.SetAttribute("N_main_X_1st", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_main_X_1st.ToString());
                            // A second-layer count of 0 is treated as absent, so a real second
                            // layer must have a nonzero count here to be written.
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_main_X_2nd != 0)
                            {
                                newElement4.SetAttribute("N_main_X_2nd", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_main_X_2nd.ToString());
                            }
                            // N_main_Y_1st is written unconditionally, matching N_main_X_1st.
                            newElement4.SetAttribute("N_main_Y_1st", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_main_Y_1st.ToString());
                            // N_main_Y_2nd is dropped at 0, matching N_main_X_2nd.
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_main_Y_2nd != 0)
                            {
                                newElement4.SetAttribute("N_main_Y_2nd", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_main_Y_2nd.ToString());
                            }
                            // The four N_2nd_main counts are each omitted at 0 independently, so a
                            // section can carry N_2nd_main_X_1st="2" with none of the other three.
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_2nd_main_X_1st != 0)
                            {
                                newElement4.SetAttribute("N_2nd_main_X_1st", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_2nd_main_X_1st.ToString());
                            }
                            // N_2nd_main_X_2nd has its own test, separate from the first-layer
                            // count just above.
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_2nd_main_X_2nd != 0)
                            {
                                newElement4.SetAttribute("N_2nd_main_X_2nd", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_2nd_main_X_2nd.ToString());
                            }
                            // The Y counts for the second main bars follow the same independent
                            // zero tests.
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_2nd_main_Y_1st != 0)
                            {
                                newElement4.SetAttribute("N_2nd_main_Y_1st", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_2nd_main_Y_1st.ToString());
                            }
                            // N_2nd_main_Y_2nd closes the group of four optional counts.
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_2nd_main_Y_2nd != 0)
                            {
                                newElement4.SetAttribute("N_2nd_main_Y_2nd", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_2nd_main_Y_2nd.ToString());
                            }
                            // N_main_total is written as stored and is not recomputed from the
                            // per-layer counts written above.
                            newElement4.SetAttribute("N_main_total", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_main_total.ToString());
                            // N_axial is written only when nonzero. D_axial and strength_axial
                            // above are tested on their own, so the count and its bar size can
                            // appear without each other.
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_axial != 0)
                            {
                                newElement4.SetAttribute("N_axial", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_axial.ToString());
                            }
                            // pitch_band and the two N_band_direction counts are written
                            // unconditionally, so a zero pitch still appears as pitch_band="0".
                            newElement4.SetAttribute("pitch_band", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.pitch_band.ToString());
                            // N_band_direction_X has no zero test, so 0 is written as "0".
                            newElement4.SetAttribute("N_band_direction_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_band_direction_X.ToString());
                            // N_band_direction_Y is handled the same way as the X count.
                            newElement4.SetAttribute("N_band_direction_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_band_direction_Y.ToString());
                            // pitch_bar_spacing and the two N_bar_spacing counts drop out at 0,
                            // each by its own test.
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.pitch_bar_spacing != 0)
                            {
                                newElement4.SetAttribute("pitch_bar_spacing", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.pitch_bar_spacing.ToString());
                            }
                            // N_bar_spacing_X can appear without pitch_bar_spacing, since the
                            // tests are separate.
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_bar_spacing_X != 0)
                            {
                                newElement4.SetAttribute("N_bar_spacing_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_bar_spacing_X.ToString());
                            }
                            // N_bar_spacing_Y is the last optional count of the uniform
                            // rectangular layout.
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_bar_spacing_Y != 0)
                            {
                                newElement4.SetAttribute("N_bar_spacing_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectSame.N_bar_spacing_Y.ToString());
                            }
                            // The uniform rectangular layout is attached before the RectNotSame
                            // entries are checked, so in the output it comes first under the bar
                            // arrangement when both are set.
                            newElement3.AppendChild(newElement4);
                        }
                        if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame != null)
                        {
                            // One element is written per array entry, each carrying its own pos
                            // value, in array order; an empty array writes no element.
                            for (int ii = 0; ii < StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame.Length; ii++)
                            {
                                // Each array entry gets a fresh element, so two entries with the
                                // same pos give two elements carrying that pos. Nothing here
                                // merges or compares them.
                                XmlElement newElement5 = doc.CreateElement("StbSecBarColumn_SRC_RectNotSame");
                                // pos is a string attribute with no emptiness test, so an empty
                                // pos gives pos="".
                                newElement5.SetAttribute("pos", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].pos);
                                // From D_main on, the attribute rules match the uniform
                                // rectangular layout: sizes, strengths and counts use the same
                                // always-written or skip-when-empty-or-zero choices.
                                newElement5.SetAttribute("D_main", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].D_main);
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].D_2nd_main != "")
                                {
                                    newElement5.SetAttribute("D_2nd_main", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].D_2nd_main.ToString());
                                }
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].D_axial != "")
                                {
                                    newElement5.SetAttribute("D_axial", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].D_axial.ToString());
                                }
                                // D_band is written for every entry without a check, as in
                                // RectSame.
                                newElement5.SetAttribute("D_band", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].D_band.ToString());
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].D_bar_spacing != "")
                                {
                                    newElement5.SetAttribute("D_bar_spacing", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].D_bar_spacing);
                                }
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].strength_main != "")
                                {
                                    newElement5.SetAttribute("strength_main", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].strength_main);
                                }
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].strength_2nd_main != "")
                                {
                                    newElement5.SetAttribute("strength_2nd_main", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].strength_2nd_main);
                                }
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].strength_axial != "")
                                {
                                    newElement5.SetAttribute("strength_axial", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].strength_axial);
                                }
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].strength_band != "")
                                {
                                    newElement5.SetAttribute("strength_band", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].strength_band);
                                }
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].strength_bar_spacing != "")
                                {
                                    newElement5.SetAttribute("strength_bar_spacing", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].strength_bar_spacing);
                                }
                                // N_main_X_1st and N_main_Y_1st are written for every entry, and
                                // the second-layer counts only when nonzero, exactly as in
                                // RectSame.
                                newElement5.SetAttribute("N_main_X_1st", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].N_main_X_1st.ToString());
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].N_main_X_2nd != 0)
                                {
                                    newElement5.SetAttribute("N_main_X_2nd", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].N_main_X_2nd.ToString());
                                }
                                newElement5.SetAttribute("N_main_Y_1st", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].N_main_Y_1st.ToString());
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].N_main_Y_2nd != 0)
                                {
                                    newElement5.SetAttribute("N_main_Y_2nd", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].N_main_Y_2nd.ToString());
                                }
                                // The four second main bar counts of each entry are independent,
                                // each omitted at 0.
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].N_2nd_main_X_1st != 0)
                                {
                                    newElement5.SetAttribute("N_2nd_main_X_1st", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].N_2nd_main_X_1st.ToString());
                                }
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].N_2nd_main_X_2nd != 0)
                                {
                                    newElement5.SetAttribute("N_2nd_main_X_2nd", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].N_2nd_main_X_2nd.ToString());
                                }
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].N_2nd_main_Y_1st != 0)
                                {
                                    newElement5.SetAttribute("N_2nd_main_Y_1st", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].N_2nd_main_Y_1st.ToString());
                                }
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].N_2nd_main_Y_2nd != 0)
                                {
                                    newElement5.SetAttribute("N_2nd_main_Y_2nd", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].N_2nd_main_Y_2nd.ToString());
                                }
                                // N_main_total is written as held on this entry, even when 0. It
                                // is not summed from the layer counts of the entry.
                                newElement5.SetAttribute("N_main_total", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].N_main_total.ToString());
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].N_axial != 0)
                                {
                                    newElement5.SetAttribute("N_axial", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].N_axial.ToString());
                                }
                                // pitch_band and both band direction counts are written for every
                                // entry, whatever their values.
                                newElement5.SetAttribute("pitch_band", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].pitch_band.ToString());
                                newElement5.SetAttribute("N_band_direction_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].N_band_direction_X.ToString());
                                newElement5.SetAttribute("N_band_direction_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].N_band_direction_Y.ToString());
                                // The spacing pitch and counts of each entry drop out at 0, each
                                // by its own test.
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].pitch_bar_spacing != 0)
                                {
                                    newElement5.SetAttribute("pitch_bar_spacing", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].pitch_bar_spacing.ToString());
                                }
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].N_bar_spacing_X != 0)
                                {
                                    newElement5.SetAttribute("N_bar_spacing_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].N_bar_spacing_X.ToString());
                                }
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].N_bar_spacing_Y != 0)
                                {
                                    newElement5.SetAttribute("N_bar_spacing_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_RectNotSame[ii].N_bar_spacing_Y.ToString());
                                }
                                // Attaching inside the loop keeps the output order equal to the
                                // array order.
                                newElement3.AppendChild(newElement5);
                            }
                        }
                        if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame != null)
                        {
                            // newElement6 is the uniform circular layout. As with RectSame, there
                            // is one element for the section and no pos.
                            XmlElement newElement6 = doc.CreateElement("StbSecBarColumn_SRC_CircleSame");
                            // The circular layouts use a single N_main and N_band count instead of
                            // the per-direction counts of the rectangular layouts.
                            newElement6.SetAttribute("D_main", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.D_main);
                            // The circular layouts have no second-layer or second main bar
                            // attributes. D_axial and the strengths keep the skip-when-empty rule.
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.D_axial != "")
                            {
                                newElement6.SetAttribute("D_axial", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.D_axial);
                            }
                            // D_band is passed straight to SetAttribute here without ToString or
                            // any check, so it is written even when empty.
                            newElement6.SetAttribute("D_band", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.D_band);
                            // D_bar_spacing is optional, independent of pitch_bar_spacing and the
                            // spacing counts further down.
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.D_bar_spacing != "")
                            {
                                newElement6.SetAttribute("D_bar_spacing", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.D_bar_spacing);
                            }
                            // strength_main, strength_axial, strength_band and
                            // strength_bar_spacing are each left out when exactly empty.
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.strength_main != "")
                            {
                                newElement6.SetAttribute("strength_main", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.strength_main);
                            }
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.strength_axial != "")
                            {
                                newElement6.SetAttribute("strength_axial", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.strength_axial);
                            }
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.strength_band != "")
                            {
                                newElement6.SetAttribute("strength_band", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.strength_band);
                            }
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.strength_bar_spacing != "")
                            {
                                newElement6.SetAttribute("strength_bar_spacing", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.strength_bar_spacing);
                            }
                            // N_main is always written, even at 0, and N_axial only when nonzero.
                            // Worked case: N_main of 12 and N_axial of 0 give N_main="12" and no
                            // N_axial.
                            newElement6.SetAttribute("N_main", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.N_main.ToString());
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.N_axial != 0)
                            {
                                newElement6.SetAttribute("N_axial", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.N_axial.ToString());
                            }
                            // N_band has no zero test, unlike N_axial just above.
                            newElement6.SetAttribute("N_band", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.N_band.ToString());
                            // pitch_band is always written, as in the rectangular layouts.
                            newElement6.SetAttribute("pitch_band", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.pitch_band.ToString());
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.pitch_bar_spacing != 0)
                            {
                                newElement6.SetAttribute("pitch_bar_spacing", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.pitch_bar_spacing.ToString());
                            }
                            // The circular layouts still carry X and Y bar spacing counts, each
                            // written only when nonzero.
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.N_bar_spacing_X != 0)
                            {
                                newElement6.SetAttribute("N_bar_spacing_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.N_bar_spacing_X.ToString());
                            }
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.N_bar_spacing_Y != 0)
                            {
                                newElement6.SetAttribute("N_bar_spacing_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleSame.N_bar_spacing_Y.ToString());
                            }
                            // The uniform circular layout is attached after any rectangular
                            // layouts, following the order of the checks.
                            newElement3.AppendChild(newElement6);
                        }
                        if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame != null)
                        {
                            // As with the rectangular case, each array entry becomes its own
                            // element tagged by pos, in array order.
                            for (int jj = 0; jj < StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame.Length; jj++)
                            {
                                // Each CircleNotSame entry becomes its own element. The attribute
                                // rules match CircleSame, with a pos attribute set first.
                                XmlElement newElement7 = doc.CreateElement("StbSecBarColumn_SRC_CircleNotSame");
                                // pos has no emptiness test, so every entry carries a pos
                                // attribute even when its text is empty.
                                newElement7.SetAttribute("pos", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[jj].pos);
                                newElement7.SetAttribute("D_main", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[jj].D_main);
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[jj].D_axial != "")
                                {
                                    newElement7.SetAttribute("D_axial", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[jj].D_axial);
                                }
                                // D_band is written for each entry with no check, as in
                                // CircleSame.
                                newElement7.SetAttribute("D_band", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[jj].D_band);
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[jj].D_bar_spacing != "")
                                {
                                    newElement7.SetAttribute("D_bar_spacing", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[jj].D_bar_spacing);
                                }
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[jj].strength_main != "")
                                {
                                    newElement7.SetAttribute("strength_main", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[jj].strength_main);
                                }
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[jj].strength_axial != "")
                                {
                                    newElement7.SetAttribute("strength_axial", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[jj].strength_axial);
                                }
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[jj].strength_band != "")
                                {
                                    newElement7.SetAttribute("strength_band", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[jj].strength_band);
                                }
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[jj].strength_bar_spacing != "")
                                {
                                    newElement7.SetAttribute("strength_bar_spacing", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[jj].strength_bar_spacing);
                                }
                                // N_main, N_band and pitch_band are written for every entry, while
                                // N_axial and the spacing attributes appear only when nonzero.
                                newElement7.SetAttribute("N_main", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[jj].N_main.ToString());
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[jj].N_axial != 0)
                                {
                                    newElement7.SetAttribute("N_axial", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[jj].N_axial.ToString());
                                }
                                newElement7.SetAttribute("N_band", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[jj].N_band.ToString());
                                newElement7.SetAttribute("pitch_band", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[jj].pitch_band.ToString());
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[jj].pitch_bar_spacing != 0)
                                {
                                    newElement7.SetAttribute("pitch_bar_spacing", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[jj].pitch_bar_spacing.ToString());
                                }
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[jj].N_bar_spacing_X != 0)
                                {
                                    newElement7.SetAttribute("N_bar_spacing_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[jj].N_bar_spacing_X.ToString());
                                }
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[jj].N_bar_spacing_Y != 0)
                                {
                                    newElement7.SetAttribute("N_bar_spacing_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBarArrangementColumn_SRC.StbSecBarColumn_SRC_CircleNotSame[jj].N_bar_spacing_Y.ToString());
                                }
                                // Appending inside the loop keeps the entries in array order under
                                // the bar arrangement element.
                                newElement3.AppendChild(newElement7);
                            }
                        }
                        // The bar arrangement is attached after the outline, so section children
                        // come out as outline, bar arrangement, steel figure, product base,
                        // conventional base, for whichever of them exist.
                        newChild.AppendChild(newElement3);
                    }
                    // base_type, both joint ids and length_embedded are always written on the
                    // steel figure element, whichever steel layout follows.
                    if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC != null)
                    {
                        // newElement8 takes its four attributes first and then at most one group
                        // of steel layout children. It is attached to newChild at the end of this
                        // block.
                        XmlElement newElement8 = doc.CreateElement("StbSecSteelFigureColumn_SRC");
                        // base_type has no emptiness test here, so an empty value gives
                        // base_type="". The steel column writer in this class, by contrast, drops
                        // base_type when it is empty.
                        newElement8.SetAttribute("base_type", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.base_type);
                        // The joint ids are written unconditionally, so a joint id of 0 appears as
                        // "0". The steel column writer in this class leaves joint_id_top and
                        // joint_id_bottom off when they are 0.
                        newElement8.SetAttribute("joint_id_top", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.joint_id_top.ToString());
                        // joint_id_bottom follows the same always-written rule as joint_id_top.
                        newElement8.SetAttribute("joint_id_bottom", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.joint_id_bottom.ToString());
                        // length_embedded is written even when 0.
                        newElement8.SetAttribute("length_embedded",
                                                    StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.length_embedded.ToString());
                        // The steel layouts form an else-if chain: a uniform layout wins over the
                        // per-position one, which wins over the three-type one, so only the first
                        // one present is written.
                        if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same != null)
                        {
                            // newElement9 holds the single shape chosen for the uniform layout and
                            // carries no attributes of its own.
                            XmlElement newElement9 = doc.CreateElement("StbSecSteelColumn_SRC_Same");
                            // Inside the uniform layout only the first shape found is written, in
                            // the order H, box, pipe, cross, T; if none is set an empty
                            // StbSecSteelColumn_SRC_Same element is still appended.
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeH != null)
                            {
                                // For the H shape, direction_type, shape and strength_main are
                                // written as given, and strength_web only when not empty.
                                XmlElement newElement10 = doc.CreateElement("StbSecColumn_SRC_SameShapeH");
                                // direction_type is passed directly as text with no check, so an
                                // empty value is written as direction_type="".
                                newElement10.SetAttribute("direction_type", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeH.direction_type);
                                newElement10.SetAttribute("shape", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeH.shape);
                                newElement10.SetAttribute("strength_main", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeH.strength_main);
                                // strength_web is the only optional string on the H shape.
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeH.strength_web != "")
                                {
                                    newElement10.SetAttribute("strength_web", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeH.strength_web);
                                }
                                // The offsets are written as a pair or not at all: if either one
                                // is non-zero both attributes appear, so a zero offset_X is still
                                // written when offset_Y is set.
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeH.offset_X != 0 ||
                                    StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeH.offset_Y != 0)
                                {
                                    // Worked case: offset_X of 0 and offset_Y of 50 pass the test
                                    // through offset_Y, so the element gets offset_X="0" and
                                    // offset_Y="50". Both at 0 gives neither attribute.
                                    newElement10.SetAttribute("offset_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeH.offset_X.ToString());
                                    newElement10.SetAttribute("offset_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeH.offset_Y.ToString());
                                }
                                newElement9.AppendChild(newElement10);
                            }
                            else if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeBox != null)
                            {
                                // The box shape writes shape, encase_type and strength, with no
                                // direction_type and a single strength instead of main and web
                                // strengths. All three are written even when empty.
                                XmlElement newElement11 = doc.CreateElement("StbSecColumn_SRC_SameShapeBox");
                                newElement11.SetAttribute("shape",
                                                          StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeBox.shape);
                                newElement11.SetAttribute("encase_type", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeBox.encase_type);
                                newElement11.SetAttribute("strength",
                                                          StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeBox.strength);
                                // Worked case: offset_X of 25 and offset_Y of 0 write
                                // offset_X="25" and offset_Y="0", because the pair is written
                                // together.
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeBox.offset_X != 0 ||
                                    StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeBox.offset_Y != 0)
                                {
                                    newElement11.SetAttribute("offset_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeBox.offset_X.ToString());
                                    newElement11.SetAttribute("offset_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeBox.offset_Y.ToString());
                                }
                                newElement9.AppendChild(newElement11);
                            }
                            else if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapePipe != null)
                            {
                                // The pipe shape uses the same attributes and the same offset-pair
                                // rule as the box.
                                XmlElement newElement12 = doc.CreateElement("StbSecColumn_SRC_SameShapePipe");
                                newElement12.SetAttribute("shape",
                                                          StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapePipe.shape);
                                newElement12.SetAttribute("encase_type",
                                                          StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapePipe.encase_type);
                                newElement12.SetAttribute("strength",
                                                          StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapePipe.strength);
                                // As with the box, one nonzero offset is enough to write both pipe
                                // offsets.
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapePipe.offset_X != 0 ||
                                    StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapePipe.offset_Y != 0)
                                {
                                    newElement12.SetAttribute("offset_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapePipe.offset_X.ToString());
                                    newElement12.SetAttribute("offset_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapePipe.offset_Y.ToString());
                                }
                                newElement9.AppendChild(newElement12);
                            }
                            else if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeCross != null)
                            {
                                // The cross shape has an X and a Y member, each with its own
                                // shape, main strength and optional web strength, and it has no
                                // direction_type.
                                XmlElement newElement13 = doc.CreateElement("StbSecColumn_SRC_SameShapeCross");
                                newElement13.SetAttribute("shape_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeCross.shape_X);
                                newElement13.SetAttribute("shape_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeCross.shape_Y);
                                // strength_main_X and strength_main_Y are always written, while
                                // strength_web_X and strength_web_Y appear only when not empty,
                                // each tested alone.
                                newElement13.SetAttribute("strength_main_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeCross.strength_main_X);
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeCross.strength_web_X != "")
                                {
                                    newElement13.SetAttribute("strength_web_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeCross.strength_web_X);
                                }
                                newElement13.SetAttribute("strength_main_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeCross.strength_main_Y);
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeCross.strength_web_Y != "")
                                {
                                    newElement13.SetAttribute("strength_web_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeCross.strength_web_Y);
                                }
                                // All four cross offsets are written together as soon as any one
                                // of them is non-zero.
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeCross.offset_XX != 0 ||
                                    StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeCross.offset_XY != 0 ||
                                    StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeCross.offset_YX != 0 ||
                                    StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeCross.offset_YY != 0)
                                {
                                    // Worked case: offset_XX 0, offset_XY 0, offset_YX 30 and
                                    // offset_YY 0 write all four attributes, three of them as "0".
                                    newElement13.SetAttribute("offset_XX", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeCross.offset_XX.ToString());
                                    newElement13.SetAttribute("offset_XY", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeCross.offset_XY.ToString());
                                    newElement13.SetAttribute("offset_YX", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeCross.offset_YX.ToString());
                                    newElement13.SetAttribute("offset_YY", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeCross.offset_YY.ToString());
                                }
                                newElement9.AppendChild(newElement13);
                            }
                            else if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeT != null)
                            {
                                // The T shape pairs an H part and a T part, each with a shape, a
                                // main strength and an optional web strength, plus a
                                // direction_type written as given.
                                XmlElement newElement14 = doc.CreateElement("StbSecColumn_SRC_SameShapeT");
                                newElement14.SetAttribute("direction_type",
                                                          StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeT.direction_type);
                                newElement14.SetAttribute("shape_H", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeT.shape_H);
                                newElement14.SetAttribute("shape_T", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeT.shape_T);
                                newElement14.SetAttribute("strength_main_H", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeT.strength_main_H);
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeT.strength_web_H != "")
                                {
                                    newElement14.SetAttribute("strength_web_H", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeT.strength_web_H);
                                }
                                // strength_main_T is always written, and strength_web_T only when
                                // not empty, mirroring the H part.
                                newElement14.SetAttribute("strength_main_T", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeT.strength_main_T);
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeT.strength_web_T != "")
                                {
                                    newElement14.SetAttribute("strength_web_T", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeT.strength_web_T);
                                }
                                // The three T offsets are written together as soon as any one of
                                // them is non-zero.
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeT.offset_HX != 0 ||
                                    StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeT.offset_HY != 0 ||
                                    StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeT.offset_T != 0)
                                {
                                    // Worked case: offset_T of 15 with both H offsets at 0 writes
                                    // offset_HX="0", offset_HY="0" and offset_T="15".
                                    newElement14.SetAttribute("offset_HX", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeT.offset_HX.ToString());
                                    newElement14.SetAttribute("offset_HY", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeT.offset_HY.ToString());
                                    newElement14.SetAttribute("offset_T", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeT.offset_T.ToString());
                                }
                                newElement9.AppendChild(newElement14);
                            }
                            // newElement9 is attached whether or not a shape child was added to
                            // it.
                            newElement8.AppendChild(newElement9);
                        }
                        else if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame != null)
                        {
                            // In the per-position layout, each entry tests every shape
                            // independently, so one pos element can carry more than one shape
                            // child, in the order H, box, pipe, cross, T.
                            for (int kk = 0; kk < StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame.Length; kk++)
                            {
                                // Each entry is written as its own element with its pos. An entry
                                // whose shapes are all null still yields an element holding only
                                // pos.
                                XmlElement newElement15 = doc.CreateElement("StbSecSteelColumn_SRC_NotSame");
                                newElement15.SetAttribute("pos", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].pos);
                                // The attribute rules of every shape here match the same-named
                                // shape of the uniform layout, including the grouped offsets.
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeH != null)
                                {
                                    XmlElement newElement16 = doc.CreateElement("StbSecColumn_SRC_NotSameShapeH");
                                    newElement16.SetAttribute("direction_type", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeH.direction_type);
                                    newElement16.SetAttribute("shape", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeH.shape);
                                    newElement16.SetAttribute("strength_main", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeH.strength_main);
                                    if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeH.strength_web != "")
                                    {
                                        newElement16.SetAttribute("strength_web", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeH.strength_web);
                                    }
                                    if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeH.offset_X != 0 ||
                                        StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeH.offset_Y != 0)
                                    {
                                        newElement16.SetAttribute("offset_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeH.offset_X.ToString());
                                        newElement16.SetAttribute("offset_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeH.offset_Y.ToString());
                                    }
                                    newElement15.AppendChild(newElement16);
                                }
                                // The box check runs even after an H shape was written for this
                                // entry, so both can sit under the same pos element.
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeBox != null)
                                {
                                    XmlElement newElement17 = doc.CreateElement("StbSecColumn_SRC_NotSameShapeBox");
                                    newElement17.SetAttribute("shape", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeBox.shape);
                                    newElement17.SetAttribute("encase_type", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeBox.encase_type);
                                    newElement17.SetAttribute("strength", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeBox.strength);
                                    if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeBox.offset_X != 0 ||
                                        StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeBox.offset_Y != 0)
                                    {
                                        newElement17.SetAttribute("offset_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeBox.offset_X.ToString());
                                        newElement17.SetAttribute("offset_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeBox.offset_Y.ToString());
                                    }
                                    newElement15.AppendChild(newElement17);
                                }
                                // The pipe shape repeats the box attributes: shape, encase_type
                                // and strength, all written as given.
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapePipe != null)
                                {
                                    XmlElement newElement18 = doc.CreateElement("StbSecColumn_SRC_NotSameShapePipe");
                                    newElement18.SetAttribute("shape", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapePipe.shape);
                                    newElement18.SetAttribute("encase_type", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapePipe.encase_type);
                                    newElement18.SetAttribute("strength", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapePipe.strength);
                                    if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapePipe.offset_X != 0 ||
                                        StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapePipe.offset_Y != 0)
                                    {
                                        newElement18.SetAttribute("offset_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapePipe.offset_X.ToString());
                                        newElement18.SetAttribute("offset_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapePipe.offset_Y.ToString());
                                    }
                                    newElement15.AppendChild(newElement18);
                                }
                                // The cross shape writes both member shapes and main strengths
                                // unconditionally, and its two web strengths only when not empty.
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeCross != null)
                                {
                                    XmlElement newElement19 = doc.CreateElement("StbSecColumn_SRC_NotSameShapeCross");
                                    newElement19.SetAttribute("shape_X",
                                                              StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeCross.shape_X);
                                    newElement19.SetAttribute("shape_Y",
                                                              StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeCross.shape_Y);
                                    newElement19.SetAttribute("strength_main_X",
                                                              StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeCross.strength_main_X);
                                    if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeCross.strength_web_X != "")
                                    {
                                        newElement19.SetAttribute("strength_web_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeCross.strength_web_X);
                                    }
                                    newElement19.SetAttribute("strength_main_Y",
                                                              StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeCross.strength_main_Y);
                                    if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeCross.strength_web_Y != "")
                                    {
                                        newElement19.SetAttribute("strength_web_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeCross.strength_web_Y);
                                    }
                                    if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeCross.offset_XX != 0 ||
                                        StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeCross.offset_XY != 0 ||
                                        StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeCross.offset_YX != 0 ||
                                        StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeCross.offset_YY != 0)
                                    {
                                        newElement19.SetAttribute("offset_XX", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeCross.offset_XX.ToString());
                                        newElement19.SetAttribute("offset_XY", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeCross.offset_XY.ToString());
                                        newElement19.SetAttribute("offset_YX", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeCross.offset_YX.ToString());
                                        newElement19.SetAttribute("offset_YY", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeCross.offset_YY.ToString());
                                    }
                                    newElement15.AppendChild(newElement19);
                                }
                                // The T shape is the last one checked, so when present it is the
                                // last child of the entry element.
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeT != null)
                                {
                                    XmlElement newElement20 = doc.CreateElement("StbSecColumn_SRC_NotSameShapeT");
                                    newElement20.SetAttribute("direction_type", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeT.direction_type);
                                    newElement20.SetAttribute("shape_H", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeT.shape_H);
                                    newElement20.SetAttribute("shape_T", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeT.shape_T);
                                    newElement20.SetAttribute("strength_main_H", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeT.strength_main_H);
                                    if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeT.strength_web_H != "")
                                    {
                                        newElement20.SetAttribute("strength_web_H", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeT.strength_web_H);
                                    }
                                    newElement20.SetAttribute("strength_main_T", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeT.strength_main_T);
                                    if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeT.strength_web_T != "")
                                    {
                                        newElement20.SetAttribute("strength_web_T", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeT.strength_web_T);
                                    }
                                    if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeT.offset_HX != 0 ||
                                        StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeT.offset_HY != 0 ||
                                        StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeT.offset_T != 0)
                                    {
                                        newElement20.SetAttribute("offset_HX", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeT.offset_HX.ToString());
                                        newElement20.SetAttribute("offset_HY", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeT.offset_HY.ToString());
                                        newElement20.SetAttribute("offset_T", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_NotSame[kk].StbSecColumn_SRC_NotSameShapeT.offset_T.ToString());
                                    }
                                    newElement15.AppendChild(newElement20);
                                }
                                // Each entry is attached inside the loop, so repeated pos values
                                // give repeated elements, in array order.
                                newElement8.AppendChild(newElement15);
                            }
                        }
                        else if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes != null)
                        {
                            // Each entry of this array is written as its own
                            // StbSecSteelColumn_SRC_ThreeTypes element with its own pos value.
                            for (int LL = 0; LL < StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes.Length; LL++)
                            {
                                // The loop writes however many entries the array holds, each with
                                // pos copied as given and no emptiness test.
                                XmlElement newElement21 = doc.CreateElement("StbSecSteelColumn_SRC_ThreeTypes");
                                newElement21.SetAttribute("pos", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].pos);
                                // As in the per-position layout, every shape that is set on an
                                // entry is appended, in the order H, box, pipe, cross, T.
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeH != null)
                                {
                                    // The H shape here writes the same attributes under the same
                                    // rules as in the uniform and per-position layouts.
                                    XmlElement newElement22 = doc.CreateElement("StbSecColumn_SRC_ThreeTypesShapeH");
                                    newElement22.SetAttribute("direction_type", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeH.direction_type);
                                    newElement22.SetAttribute("shape", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeH.shape);
                                    newElement22.SetAttribute("strength_main", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeH.strength_main);
                                    if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeH.strength_web != "")
                                    {
                                        newElement22.SetAttribute("strength_web", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeH.strength_web);
                                    }
                                    if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeH.offset_X != 0 ||
                                        StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeH.offset_Y != 0)
                                    {
                                        newElement22.SetAttribute("offset_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeH.offset_X.ToString());
                                        newElement22.SetAttribute("offset_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeH.offset_Y.ToString());
                                    }
                                    newElement21.AppendChild(newElement22);
                                }
                                // Box, pipe, cross and T below each repeat the attribute and
                                // offset rules of their counterparts above, under ThreeTypes
                                // element names.
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeBox != null)
                                {
                                    XmlElement newElement23 = doc.CreateElement("StbSecColumn_SRC_ThreeTypesShapeBox");
                                    newElement23.SetAttribute("shape", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeBox.shape);
                                    newElement23.SetAttribute("encase_type", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeBox.encase_type);
                                    newElement23.SetAttribute("strength", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeBox.strength);
                                    if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeBox.offset_X != 0 ||
                                        StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeBox.offset_Y != 0)
                                    {
                                        newElement23.SetAttribute("offset_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeBox.offset_X.ToString());
                                        newElement23.SetAttribute("offset_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeBox.offset_Y.ToString());
                                    }
                                    newElement21.AppendChild(newElement23);
                                }
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapePipe != null)
                                {
                                    XmlElement newElement24 = doc.CreateElement("StbSecColumn_SRC_ThreeTypesShapePipe");
                                    newElement24.SetAttribute("shape",
                                                              StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapePipe.shape);
                                    newElement24.SetAttribute("encase_type", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapePipe.encase_type);
                                    newElement24.SetAttribute("strength",
                                                              StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapePipe.strength);
                                    if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapePipe.offset_X != 0 ||
                                        StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapePipe.offset_Y != 0)
                                    {
                                        newElement24.SetAttribute("offset_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapePipe.offset_X.ToString());
                                        newElement24.SetAttribute("offset_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapePipe.offset_Y.ToString());
                                    }
                                    newElement21.AppendChild(newElement24);
                                }
                                // The cross shape of a ThreeTypes entry writes its four offsets as
                                // a group when any one is nonzero.
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeCross != null)
                                {
                                    XmlElement newElement25 = doc.CreateElement("StbSecColumn_SRC_ThreeTypesShapeCross");
                                    newElement25.SetAttribute("shape_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeCross.shape_X);
                                    newElement25.SetAttribute("shape_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeCross.shape_Y);
                                    newElement25.SetAttribute("strength_main_X",
                                                              StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeCross.strength_main_X);
                                    if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeCross.strength_web_X != "")
                                    {
                                        newElement25.SetAttribute("strength_web_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeCross.strength_web_X);
                                    }
                                    newElement25.SetAttribute("strength_main_Y",
                                                              StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeCross.strength_main_Y);
                                    if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeCross.strength_web_Y != "")
                                    {
                                        newElement25.SetAttribute("strength_web_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeCross.strength_web_Y);
                                    }
                                    if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeCross.offset_XX != 0 ||
                                        StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeCross.offset_XY != 0 ||
                                        StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeCross.offset_YX != 0 ||
                                        StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeCross.offset_YY != 0)
                                    {
                                        newElement25.SetAttribute("offset_XX", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeCross.offset_XX.ToString());
                                        newElement25.SetAttribute("offset_XY", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeCross.offset_XY.ToString());
                                        newElement25.SetAttribute("offset_YX", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeCross.offset_YX.ToString());
                                        newElement25.SetAttribute("offset_YY", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeCross.offset_YY.ToString());
                                    }
                                    newElement21.AppendChild(newElement25);
                                }
                                // The T shape writes its three offsets as a group when any one is
                                // nonzero, as in the other layouts.
                                if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeT != null)
                                {
                                    XmlElement newElement26 = doc.CreateElement("StbSecColumn_SRC_ThreeTypesShapeT");
                                    newElement26.SetAttribute("direction_type", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeT.direction_type);
                                    newElement26.SetAttribute("shape_H", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeT.shape_H);
                                    newElement26.SetAttribute("shape_T", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeT.shape_T);
                                    newElement26.SetAttribute("strength_main_H", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeT.strength_main_H);
                                    if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeT.strength_web_H != "")
                                    {
                                        newElement26.SetAttribute("strength_web_H", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeT.strength_web_H);
                                    }
                                    newElement26.SetAttribute("strength_main_T", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeT.strength_main_T);
                                    if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeT.strength_web_T != "")
                                    {
                                        newElement26.SetAttribute("strength_web_T", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeT.strength_web_T);
                                    }
                                    if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeT.offset_HX != 0 ||
                                        StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeT.offset_HY != 0 ||
                                        StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeT.offset_T != 0)
                                    {
                                        newElement26.SetAttribute("offset_HX", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeT.offset_HX.ToString());
                                        newElement26.SetAttribute("offset_HY", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeT.offset_HY.ToString());
                                        newElement26.SetAttribute("offset_T", StbModel.StbSections.StbSecColumns_SRC[t].StbSecSteelFigureColumn_SRC.StbSecSteelColumn_SRC_ThreeTypes[LL].StbSecColumn_SRC_ThreeTypesShapeT.offset_T.ToString());
                                    }
                                    newElement21.AppendChild(newElement26);
                                }
                                // The entry is appended inside the loop, so ThreeTypes elements
                                // follow the array order under the steel figure.
                                newElement8.AppendChild(newElement21);
                            }
                        }
                        // If none of the three layouts is set, the steel figure element still
                        // appears, carrying only base_type, the two joint ids and length_embedded.
                        newChild.AppendChild(newElement8);
                    }
                    // product_code and height_mortar are always written; product_company only when
                    // non-empty and direction_type only when non-zero.
                    if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseProduct_SRC != null)
                    {
                        // newElement27 is built in full and then attached. Its attributes appear
                        // in the order product_company, product_code, direction_type,
                        // height_mortar, with skipped ones absent.
                        XmlElement newElement27 = doc.CreateElement("StbSecBaseProduct_SRC");
                        if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseProduct_SRC.product_company != "")
                        {
                            newElement27.SetAttribute("product_company", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseProduct_SRC.product_company);
                        }
                        // product_code has no emptiness test, so an empty code is written as
                        // product_code="".
                        newElement27.SetAttribute("product_code", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseProduct_SRC.product_code);
                        // Worked case: a direction_type of 0 leaves the attribute off, and any
                        // other value is written through ToString().
                        if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseProduct_SRC.direction_type != 0)
                        {
                            newElement27.SetAttribute("direction_type", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseProduct_SRC.direction_type.ToString());
                        }
                        // The conventional base below leaves height_mortar off when it is 0, so
                        // the same value of 0 is written on one base kind and omitted on the
                        // other.
                        newElement27.SetAttribute("height_mortar", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseProduct_SRC.height_mortar.ToString());
                        newChild.AppendChild(newElement27);
                    }
                    // The conventional base element is appended to the section before its plate,
                    // bolt and rib elements are added, so children added to it afterwards still
                    // end up in the document.
                    if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC != null)
                    {
                        // newElement28 carries only the optional height_mortar attribute itself,
                        // and the plate, anchor bolt and rib plate go in as its child elements.
                        XmlElement newElement28 = doc.CreateElement("StbSecBaseConventional_SRC");
                        if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.height_mortar != 0)
                        {
                            newElement28.SetAttribute("height_mortar", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.height_mortar.ToString());
                        }
                        // Because the container is attached here, a section whose conventional
                        // base has no plate, bolt or rib still gets an empty
                        // StbSecBaseConventional_SRC element, with height_mortar when that is
                        // nonzero.
                        newChild.AppendChild(newElement28);
                        // Plate, anchor bolt and rib plate are each checked on their own, and each
                        // is written only when present.
                        if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate != null)
                        {
                            // The plate writes B_X and B_Y always, then each of the eight corner
                            // values only when nonzero.
                            XmlElement newElement29 = doc.CreateElement("StbSecBaseConventional_SRC_Plate");
                            // For floating-point values, this ToString() also uses the current
                            // culture, as with the other numeric attributes in this method.
                            newElement29.SetAttribute("B_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.B_X.ToString());
                            newElement29.SetAttribute("B_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.B_Y.ToString());
                            // Worked case: C1_X of 50 with C1_Y of 0 writes C1_X="50" and no C1_Y.
                            // Each corner value is tested on its own, unlike the steel shape
                            // offsets, which are written as a group.
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.C1_X != 0)
                            {
                                newElement29.SetAttribute("C1_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.C1_X.ToString());
                            }
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.C1_Y != 0)
                            {
                                newElement29.SetAttribute("C1_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.C1_Y.ToString());
                            }
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.C2_X != 0)
                            {
                                newElement29.SetAttribute("C2_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.C2_X.ToString());
                            }
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.C2_Y != 0)
                            {
                                newElement29.SetAttribute("C2_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.C2_Y.ToString());
                            }
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.C3_X != 0)
                            {
                                newElement29.SetAttribute("C3_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.C3_X.ToString());
                            }
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.C3_Y != 0)
                            {
                                newElement29.SetAttribute("C3_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.C3_Y.ToString());
                            }
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.C4_X != 0)
                            {
                                newElement29.SetAttribute("C4_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.C4_X.ToString());
                            }
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.C4_Y != 0)
                            {
                                newElement29.SetAttribute("C4_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.C4_Y.ToString());
                            }
                            // t, strength and D_bolthole are written whatever they hold, so a zero
                            // or empty value still appears.
                            newElement29.SetAttribute("t", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.t.ToString());
                            newElement29.SetAttribute("strength", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.strength);
                            newElement29.SetAttribute("D_bolthole", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.D_bolthole.ToString());
                            // offset_X and offset_Y are tested separately here, so offset_X of 0
                            // with offset_Y of 20 writes only offset_Y="20", unlike the paired
                            // offsets of the steel shapes.
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.offset_X != 0)
                            {
                                newElement29.SetAttribute("offset_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.offset_X.ToString());
                            }
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.offset_Y != 0)
                            {
                                newElement29.SetAttribute("offset_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_Plate.offset_Y.ToString());
                            }
                            // The plate goes onto the attached container first, so it comes before
                            // the anchor bolt and rib plate in the output.
                            newElement28.AppendChild(newElement29);
                        }
                        if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_AnchorBolt != null)
                        {
                            // Every anchor bolt attribute goes through ToString() with no test, so
                            // zero counts and empty text still appear in the output.
                            XmlElement newElement30 = doc.CreateElement("StbSecBaseConventional_SRC_AnchorBolt");
                            newElement30.SetAttribute("kind_bolt", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_AnchorBolt.kind_bolt.ToString());
                            newElement30.SetAttribute("name_bolt", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_AnchorBolt.name_bolt.ToString());
                            newElement30.SetAttribute("length_bolt", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_AnchorBolt.length_bolt.ToString());
                            newElement30.SetAttribute("strength_bolt", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_AnchorBolt.strength_bolt.ToString());
                            newElement30.SetAttribute("arrangement_bolt", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_AnchorBolt.arrangement_bolt.ToString());
                            // The four D values and the two N counts below are written in the
                            // order D1_X, D2_X, D1_Y, D2_Y, N_X, N_Y.
                            newElement30.SetAttribute("D1_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_AnchorBolt.D1_X.ToString());
                            newElement30.SetAttribute("D2_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_AnchorBolt.D2_X.ToString());
                            newElement30.SetAttribute("D1_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_AnchorBolt.D1_Y.ToString());
                            newElement30.SetAttribute("D2_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_AnchorBolt.D2_Y.ToString());
                            newElement30.SetAttribute("N_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_AnchorBolt.N_X.ToString());
                            newElement30.SetAttribute("N_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_AnchorBolt.N_Y.ToString());
                            newElement28.AppendChild(newElement30);
                        }
                        if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_RibPlate != null)
                        {
                            // The rib plate writes A1 and B1 always and A2 and B2 only when
                            // nonzero. Worked case: A1 of 100 and A2 of 0 give A1="100" and no A2.
                            XmlElement newElement31 = doc.CreateElement("StbSecBaseConventional_SRC_RibPlate");
                            newElement31.SetAttribute("A1", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_RibPlate.A1.ToString());
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_RibPlate.A2 != 0)
                            {
                                newElement31.SetAttribute("A2", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_RibPlate.A2.ToString());
                            }
                            newElement31.SetAttribute("B1",
                                                  StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_RibPlate.B1.ToString());
                            if (StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_RibPlate.B2 != 0)
                            {
                                newElement31.SetAttribute("B2", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_RibPlate.B2.ToString());
                            }
                            // t and strength are written with no checks, so an empty strength
                            // gives strength="".
                            newElement31.SetAttribute("t",
                                                  StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_RibPlate.t.ToString());
                            newElement31.SetAttribute("strength",
                                                  StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_RibPlate.strength);
                            // N_X, N_Y and both length_e values are written with no zero test.
                            newElement31.SetAttribute("N_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_RibPlate.N_X.ToString());
                            newElement31.SetAttribute("N_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_RibPlate.N_Y.ToString());
                            newElement31.SetAttribute("length_e_X", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_RibPlate.length_e_X.ToString());
                            newElement31.SetAttribute("length_e_Y", StbModel.StbSections.StbSecColumns_SRC[t].StbSecBaseConventional_SRC.StbSecBaseConventional_SRC_RibPlate.length_e_Y.ToString());
                            // The rib plate is the last child added, so the conventional base
                            // children come out as plate, anchor bolt, rib plate, each only when
                            // set.
                            newElement28.AppendChild(newElement31);
                        }
                    }
                    // The section element is attached to the root only after all its children are
                    // built, so a failure partway leaves no partial section under the root.
                    root.AppendChild(newChild);
                }
                // This final value of 100 is only reached when the list held at least one section.
                this.pGauge((elmName + " 書き込み"), 100);
            }
        }
    }
}
