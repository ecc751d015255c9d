/*
 * Writes each RC foundation section in StbModel.StbSections.StbSecFoundations_RC as an
 * StbSecFoundation_RC element appended to the supplied root, in list order, while reporting
 * progress. Each element gets its identifying attributes, then an optional figure child holding
 * one element per shape that is set, then an optional bar-arrangement child holding cover depths
 * and bar entries grouped by shape kind. The sec_name field of the partial class is set here and
 * then reused for every progress message. Empty strings and, in some places, zero numbers are
 * treated as "not set" and produce no attribute.
 */
using System.Xml;

public partial class STBclass20
{
	/// <summary>
	/// Every element is created from xml and attached under root, so root must belong to xml:
	/// XmlNode.AppendChild throws when given a node created by a different document.
	/// </summary>
	private void section_foundation(XmlDocument xml, XmlElement root)
	{
		//==========================================
		//StbSecFoundation_RC
		//==========================================
		//■RC基礎断面
		sec_name = "RC基礎断面(StbSecFoundation_RC)";

		// Progress starts at 0 before the list is checked. With a null or empty list this is the
		// only report, because the closing 100 call sits inside the if below.
		progressShow(sec_name + " 書き込み",0);

		// The null test must come first so Count is not read on a null list. With no sections
		// nothing is appended to root.
		if (StbModel.StbSections.StbSecFoundations_RC != null && StbModel.StbSections.StbSecFoundations_RC.Count > 0)
		{
			for (int i = 0; i < StbModel.StbSections.StbSecFoundations_RC.Count; i++)
			{
                // The percentage is computed in double and then truncated, which avoids integer
                // division returning 0 for every step but the last. With 3 sections the values are
                // 1/3*100 = 33, then 66, then 100.
                progressShow(sec_name + " 書き込み", (int)((double)(i + 1) / (double)StbModel.StbSections.StbSecFoundations_RC.Count * 100));

                //セット
				XmlElement elemSET = xml.CreateElement("StbSecFoundation_RC");
				// The id attribute is always written. The guid attribute is written only when guid
				// is not an empty string.
				elemSET.SetAttribute("id", StbModel.StbSections.StbSecFoundations_RC[i].id.ToString());
				if(StbModel.StbSections.StbSecFoundations_RC[i].guid != "") elemSET.SetAttribute("guid", StbModel.StbSections.StbSecFoundations_RC[i].guid);
				// The name attribute is written unconditionally, while strength_concrete on the
				// next line is left out when empty.
				elemSET.SetAttribute("name", StbModel.StbSections.StbSecFoundations_RC[i].name);
				if(StbModel.StbSections.StbSecFoundations_RC[i].strength_concrete != "")	elemSET.SetAttribute("strength_concrete", StbModel.StbSections.StbSecFoundations_RC[i].strength_concrete);




				//図
				if (StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC != null)
				{
					// The figure element exists only when the section has a figure object. If none
					// of the six shape properties is set, it is still appended, just with no
					// children.
					XmlElement elemFIGURE = xml.CreateElement("StbSecFigureFoundation_RC");
					//図形形状別処理
					if (StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_Rect != null)
					{
						//■矩形
						XmlElement elemSHAPE = xml.CreateElement("StbSecFoundation_RC_Rect");
						// Each shape property is tested by its own if rather than else-if. If
						// several are set, all of them are written in this order: Rect,
						// TaperedRect, Triangle, EquiTriangle, Octagon, Continuous.
						elemSHAPE.SetAttribute("width_X", StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_Rect.width_X.ToString());
						elemSHAPE.SetAttribute("width_Y", StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_Rect.width_Y.ToString());
						elemSHAPE.SetAttribute("depth", StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_Rect.depth.ToString());
						elemFIGURE.AppendChild(elemSHAPE);
					}

					// The tapered shape carries two depths, depth_base and depth_tip, in place of
					// the single depth used by the rectangle.
					if (StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_TaperedRect != null)
					{
						//■台形
						XmlElement elemSHAPE = xml.CreateElement("StbSecFoundation_RC_TaperedRect");
						elemSHAPE.SetAttribute("width_X", StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_TaperedRect.width_X.ToString());
						elemSHAPE.SetAttribute("width_Y", StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_TaperedRect.width_Y.ToString());
						elemSHAPE.SetAttribute("depth_base", StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_TaperedRect.depth_base.ToString());
						elemSHAPE.SetAttribute("depth_tip", StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_TaperedRect.depth_tip.ToString());
						elemFIGURE.AppendChild(elemSHAPE);
					}

					// The right-triangle shape writes the same three attributes as the rectangle
					// and differs only in element name.
					if (StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_Triangle != null)
					{
						//■直角三角形
						XmlElement elemSHAPE = xml.CreateElement("StbSecFoundation_RC_Triangle");
						elemSHAPE.SetAttribute("width_X", StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_Triangle.width_X.ToString());
						elemSHAPE.SetAttribute("width_Y", StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_Triangle.width_Y.ToString());
						elemSHAPE.SetAttribute("depth", StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_Triangle.depth.ToString());
						elemFIGURE.AppendChild(elemSHAPE);
					}

					// The chamfered triangle is sized by width_base and width_chamfer instead of
					// X/Y widths.
					if (StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_EquiTriangle != null)
					{
						//■三角形(角面取)
						XmlElement elemSHAPE = xml.CreateElement("StbSecFoundation_RC_EquiTriangle");
						elemSHAPE.SetAttribute("width_base", StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_EquiTriangle.width_base.ToString());
						elemSHAPE.SetAttribute("width_chamfer", StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_EquiTriangle.width_chamfer.ToString());
						elemSHAPE.SetAttribute("depth", StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_EquiTriangle.depth.ToString());
						elemFIGURE.AppendChild(elemSHAPE);
					}

					if (StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_Octagon != null)
					{
						//■八角形
						XmlElement elemSHAPE = xml.CreateElement("StbSecFoundation_RC_Octagon");
						// All eleven octagon attributes are written every time. There is no zero
						// filter here, so unused chamfer widths appear with their stored value.
						elemSHAPE.SetAttribute("width_X", StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_Octagon.width_X.ToString());
						elemSHAPE.SetAttribute("width_Y", StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_Octagon.width_Y.ToString());
						elemSHAPE.SetAttribute("width_chamfer1_X", StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_Octagon.width_chamfer1_X.ToString());
						elemSHAPE.SetAttribute("width_chamfer1_Y", StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_Octagon.width_chamfer1_Y.ToString());
						elemSHAPE.SetAttribute("width_chamfer2_X", StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_Octagon.width_chamfer2_X.ToString());
						elemSHAPE.SetAttribute("width_chamfer2_Y", StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_Octagon.width_chamfer2_Y.ToString());
						elemSHAPE.SetAttribute("width_chamfer3_X", StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_Octagon.width_chamfer3_X.ToString());
						elemSHAPE.SetAttribute("width_chamfer3_Y", StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_Octagon.width_chamfer3_Y.ToString());
						elemSHAPE.SetAttribute("width_chamfer4_X", StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_Octagon.width_chamfer4_X.ToString());
						elemSHAPE.SetAttribute("width_chamfer4_Y", StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_Octagon.width_chamfer4_Y.ToString());
						elemSHAPE.SetAttribute("depth", StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_Octagon.depth.ToString());
						elemFIGURE.AppendChild(elemSHAPE);
					}

					if (StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_Continuous != null)
					{
						//■連続基礎
						XmlElement elemSHAPE = xml.CreateElement("StbSecFoundation_RC_Continuous");
						// The continuous footing has a single width plus base and tip depths.
						elemSHAPE.SetAttribute("width", StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_Continuous.width.ToString());
						elemSHAPE.SetAttribute("depth_base", StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_Continuous.depth_base.ToString());
						elemSHAPE.SetAttribute("depth_tip", StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_Continuous.depth_tip.ToString());
						// The type value is a string and is copied as-is, even when empty, unlike
						// the guarded string attributes above.
						elemSHAPE.SetAttribute("type", StbModel.StbSections.StbSecFoundations_RC[i].StbSecFigureFoundation_RC.StbSecFoundation_RC_Continuous.type);
						elemFIGURE.AppendChild(elemSHAPE);
					}

					// The figure is attached before the bar arrangement, so in the output it
					// always precedes StbSecBarArrangementFoundation_RC within the section.
					elemSET.AppendChild(elemFIGURE);
				}




				if (StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC != null)
				{
					//配筋
					XmlElement elemARR = xml.CreateElement("StbSecBarArrangementFoundation_RC");
					// Each cover depth is written only when it is non-zero, so a zero cover is
					// indistinguishable from an unset one and yields no attribute.
					if (StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.depth_cover_top != 0)
						elemARR.SetAttribute("depth_cover_top", StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.depth_cover_top.ToString());
					if (StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.depth_cover_bottom != 0)
						elemARR.SetAttribute("depth_cover_bottom", StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.depth_cover_bottom.ToString());
					if (StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.depth_cover_side != 0)
						elemARR.SetAttribute("depth_cover_side", StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.depth_cover_side.ToString());


					// Every bar group is an array of entries. Each non-null entry becomes its own
					// element directly under elemARR, with no wrapper per group, and null slots
					// are skipped without a trace.
					if (StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Rect != null)
					{
						//■矩形
						for (int j = 0; j < StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Rect.Length; j++)
						{
							// The loop bound is the array length, so a zero-length array writes
							// nothing for that group.
							if (StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Rect[j] != null)
							{
								//セット
								XmlElement elemBAR = xml.CreateElement("StbSecBarFoundation_RC_Rect");
								// The pos and D attributes are copied as strings without any
								// check, and N is always written. Only strength is left out when
								// empty.
								elemBAR.SetAttribute("pos", StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Rect[j].pos);
								if(StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Rect[j].strength != "") elemBAR.SetAttribute("strength", StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Rect[j].strength);
								elemBAR.SetAttribute("D", StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Rect[j].D);
								elemBAR.SetAttribute("N", StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Rect[j].N.ToString());
								elemARR.AppendChild(elemBAR);
							}
						}
					}

					// Right-triangle bars follow the same attribute rules as rectangle bars.
					// Within elemARR they come after all rectangle bars.
					if (StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Triangle != null)
					{
						//■直角三角形
						for (int j = 0; j < StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Triangle.Length; j++)
						{
							if (StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Triangle[j] != null)
							{
								//セット
								XmlElement elemBAR = xml.CreateElement("StbSecBarFoundation_RC_Triangle");
								elemBAR.SetAttribute("pos", StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Triangle[j].pos);
								if (StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Triangle[j].strength != "") elemBAR.SetAttribute("strength", StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Triangle[j].strength);
								elemBAR.SetAttribute("D", StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Triangle[j].D);
								elemBAR.SetAttribute("N", StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Triangle[j].N.ToString());
								elemARR.AppendChild(elemBAR);
							}
						}
					}

					// Three-way bars use the same attribute rules again and are placed after the
					// triangle bars.
					if (StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_ThreeWay != null)
					{
						//■三方向
						for (int j = 0; j < StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_ThreeWay.Length; j++)
						{
							if (StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_ThreeWay[j] != null)
							{
								//セット
								XmlElement elemBAR = xml.CreateElement("StbSecBarFoundation_RC_ThreeWay");
								elemBAR.SetAttribute("pos", StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_ThreeWay[j].pos);
								if (StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_ThreeWay[j].strength != "") elemBAR.SetAttribute("strength", StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_ThreeWay[j].strength);
								elemBAR.SetAttribute("D", StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_ThreeWay[j].D);
								elemBAR.SetAttribute("N", StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_ThreeWay[j].N.ToString());
								elemARR.AppendChild(elemBAR);
							}
						}
					}

					// Continuous bars come last, and they are the one group whose numeric
					// attributes are optional.
					if (StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Continuous != null)
					{
						//■連続
						for (int j = 0; j < StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Continuous.Length; j++)
						{
							if (StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Continuous[j] != null)
							{
								//セット
								XmlElement elemBAR = xml.CreateElement("StbSecBarFoundation_RC_Continuous");
								elemBAR.SetAttribute("pos", StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Continuous[j].pos);
								if (StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Continuous[j].strength != "") elemBAR.SetAttribute("strength", StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Continuous[j].strength);
								elemBAR.SetAttribute("D", StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Continuous[j].D);
								// Unlike the other bar kinds, N and pitch are each written only
								// when non-zero. An entry can therefore carry N alone, pitch
								// alone, both, or neither. For example, N = 0 with pitch = 200
								// yields only a pitch attribute.
								if (StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Continuous[j].N != 0) elemBAR.SetAttribute("N", StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Continuous[j].N.ToString());
								if (StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Continuous[j].pitch != 0) elemBAR.SetAttribute("pitch", StbModel.StbSections.StbSecFoundations_RC[i].StbSecBarArrangementFoundation_RC.StbSecBarFoundation_RC_Continuous[j].pitch.ToString());
								elemARR.AppendChild(elemBAR);
							}
						}
					}



					// The arrangement element is appended even when no cover depths or bars were
					// written, leaving an empty element in that case.
					elemSET.AppendChild(elemARR);
				}


				// Each finished section is appended at once, so the sibling order under root
				// follows the list index.
				root.AppendChild(elemSET);
			}
            // By now the last loop step has already reported 100. This call repeats that value as
            // the section's final progress message.
            progressShow(sec_name + " 書き込み", 100);

        }
	}


}
