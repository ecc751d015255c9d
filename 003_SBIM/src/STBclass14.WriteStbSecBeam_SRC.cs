/*
 * Turns each SRC beam section in StbModel.StbSections.StbSecBeams_SRC into a StbSecBeam_SRC XML
 * element and appends it to the given parent, in list order. Each section first gets its scalar
 * attributes, then optional StbSecFigure, StbSecBar_Arrangement and StbSecSteelBeam children, and
 * is attached to the parent only once complete. Progress is reported through pGauge, labelled with
 * the shared elmName field, which this method overwrites. Empty strings and zero numbers are
 * treated as "not set", so optional attributes are left out for them, while id, name, the three
 * flags, D_reinforcement_main and D_stirrup are written unconditionally.
 */
using System;
using System.Xml;
public partial class STBclass14 {
	/// <summary>
	/// Creates elements with doc but attaches them only to parent, so parent should belong to doc;
	/// each call adds one new StbSecBeam_SRC element per list entry and removes nothing already
	/// under parent.
	/// </summary>
	private void WriteSecBeamsSrc(XmlDocument doc, XmlElement parent) {
		elmName = "SRC梁断面(StbSecBeam_SRC)";
		// The gauge is set to 0 before the emptiness check, so a null or empty list leaves it at
		// 0, writes nothing and skips the final 100.
		this.pGauge(elmName + " 書き込み", 0);
		if (StbModel.StbSections.StbSecBeams_SRC != null && StbModel.StbSections.StbSecBeams_SRC.Count > 0) {
			for (int i = 0; i < StbModel.StbSections.StbSecBeams_SRC.Count; i++) {
				// The division is done in double so it is not truncated to zero. The cast then
				// drops the fraction: with Count = 3 the gauge reads 33, 66 and 100.
				this.pGauge(elmName + " 書き込み", (int)((double)(i + 1) / (double)StbModel.StbSections.StbSecBeams_SRC.Count * 100));
				var beam = StbModel.StbSections.StbSecBeams_SRC[i];
				XmlElement secElem = doc.CreateElement("StbSecBeam_SRC");
				secElem.SetAttribute("id", beam.id.ToString());
				// An empty guid means "none" and the attribute is omitted; name has no such check
				// and is always written.
				if (beam.guid != "") {
					secElem.SetAttribute("guid", beam.guid);
				}
				secElem.SetAttribute("name", beam.name);
				if (beam.floor != "") {
					secElem.SetAttribute("floor", beam.floor);
				}
				if (beam.kind_beam != "") {
					secElem.SetAttribute("kind_beam", beam.kind_beam);
				}
				// bool.ToString gives "True" or "False", and ToUpper turns these into "TRUE" and
				// "FALSE" for the output.
				secElem.SetAttribute("isFoundation", beam.isFoundation.ToString().ToUpper());
				secElem.SetAttribute("isCanti", beam.isCanti.ToString().ToUpper());
				secElem.SetAttribute("isOutIn", beam.isOutIn.ToString().ToUpper());
				// The main bar diameter and, below, the stirrup diameter are written even when
				// empty; the second-main, web and spacer-bar diameters are optional.
				secElem.SetAttribute("D_reinforcement_main", beam.D_reinforcement_main);
				if (beam.D_reinforcement_2nd_main != "") {
					secElem.SetAttribute("D_reinforcement_2nd_main", beam.D_reinforcement_2nd_main);
				}
				secElem.SetAttribute("D_stirrup", beam.D_stirrup);
				if (beam.D_reinforcement_web != "") {
					secElem.SetAttribute("D_reinforcement_web", beam.D_reinforcement_web);
				}
				if (beam.D_bar_spacing != "") {
					secElem.SetAttribute("D_bar_spacing", beam.D_bar_spacing);
				}
				// The strength attributes follow the same rule: an empty string means the
				// attribute is omitted.
				if (beam.strength_concrete != "") {
					secElem.SetAttribute("strength_concrete", beam.strength_concrete);
				}
				if (beam.strength_reinforcement_main != "") {
					secElem.SetAttribute("strength_reinforcement_main", beam.strength_reinforcement_main);
				}
				if (beam.strength_reinforcement_2nd_main != "") {
					secElem.SetAttribute("strength_reinforcement_2nd_main", beam.strength_reinforcement_2nd_main);
				}
				if (beam.strength_stirrup != "") {
					secElem.SetAttribute("strength_stirrup", beam.strength_stirrup);
				}
				if (beam.strength_reinforcement_web != "") {
					secElem.SetAttribute("strength_reinforcement_web", beam.strength_reinforcement_web);
				}
				if (beam.strength_bar_spacing != "") {
					secElem.SetAttribute("strength_bar_spacing", beam.strength_bar_spacing);
				}
				// The four cover depths form one group. If any one is nonzero, all four are
				// written. Example: left = 40 and the others 0 gives depth_cover_left="40" and
				// three attributes equal to "0"; if all four are 0, none is written.
				if (beam.depth_cover_left != 0 || beam.depth_cover_right != 0 || beam.depth_cover_top != 0 || beam.depth_cover_bottom != 0) {
					secElem.SetAttribute("depth_cover_left", beam.depth_cover_left.ToString());
					secElem.SetAttribute("depth_cover_right", beam.depth_cover_right.ToString());
					secElem.SetAttribute("depth_cover_top", beam.depth_cover_top.ToString());
					secElem.SetAttribute("depth_cover_bottom", beam.depth_cover_bottom.ToString());
				}
				// A zero value here, and for offset and level below, counts as "not set" and is
				// left out, so a real zero cannot be told apart from an absent value.
				if (beam.interval_reinforcement != 0) {
					secElem.SetAttribute("interval_reinforcement", beam.interval_reinforcement.ToString());
				}
				// Top and bottom centre distances are paired the same way as the covers: one
				// nonzero value writes both.
				if (beam.center_reinforcement_top != 0 || beam.center_reinforcement_bottom != 0) {
					secElem.SetAttribute("center_reinforcement_top", beam.center_reinforcement_top.ToString());
					secElem.SetAttribute("center_reinforcement_bottom", beam.center_reinforcement_bottom.ToString());
				}
				if (beam.offset != 0) {
					secElem.SetAttribute("offset", beam.offset.ToString());
				}
				if (beam.level != 0) {
					secElem.SetAttribute("level", beam.level.ToString());
				}
				// The straight, taper and haunch shapes are checked independently and appended in
				// that fixed order. If all three are null, an empty StbSecFigure is still written.
				if (beam.StbSecFigure != null) {
					XmlElement figureElem = doc.CreateElement("StbSecFigure");
					if (beam.StbSecFigure.StbSecStraight != null) {
						XmlElement straightElem = doc.CreateElement("StbSecStraight");
						straightElem.SetAttribute("width", beam.StbSecFigure.StbSecStraight.width.ToString());
						straightElem.SetAttribute("depth", beam.StbSecFigure.StbSecStraight.depth.ToString());
						figureElem.AppendChild(straightElem);
					}
					if (beam.StbSecFigure.StbSecTaper != null) {
						XmlElement taperElem = doc.CreateElement("StbSecTaper");
						// Taper takes only start and end dimensions; the haunch below adds a
						// centre pair, giving six attributes.
						taperElem.SetAttribute("width_start", beam.StbSecFigure.StbSecTaper.width_start.ToString());
						taperElem.SetAttribute("depth_start", beam.StbSecFigure.StbSecTaper.depth_start.ToString());
						taperElem.SetAttribute("width_end", beam.StbSecFigure.StbSecTaper.width_end.ToString());
						taperElem.SetAttribute("depth_end", beam.StbSecFigure.StbSecTaper.depth_end.ToString());
						figureElem.AppendChild(taperElem);
					}
					if (beam.StbSecFigure.StbSecHaunch != null) {
						XmlElement haunchElem = doc.CreateElement("StbSecHaunch");
						haunchElem.SetAttribute("width_start", beam.StbSecFigure.StbSecHaunch.width_start.ToString());
						haunchElem.SetAttribute("depth_start", beam.StbSecFigure.StbSecHaunch.depth_start.ToString());
						haunchElem.SetAttribute("width_center", beam.StbSecFigure.StbSecHaunch.width_center.ToString());
						haunchElem.SetAttribute("depth_center", beam.StbSecFigure.StbSecHaunch.depth_center.ToString());
						haunchElem.SetAttribute("width_end", beam.StbSecFigure.StbSecHaunch.width_end.ToString());
						haunchElem.SetAttribute("depth_end", beam.StbSecFigure.StbSecHaunch.depth_end.ToString());
						figureElem.AppendChild(haunchElem);
					}
					secElem.AppendChild(figureElem);
				}
				// The three arrangement kinds are written in fixed order: same-section, then
				// start/center/end entries, then start/end entries. The container is appended even
				// when none of them is present.
				if (beam.StbSecBar_Arrangement != null) {
					XmlElement barElem = doc.CreateElement("StbSecBar_Arrangement");
					if (beam.StbSecBar_Arrangement.StbSecBeam_Same_Section != null) {
						var same = beam.StbSecBar_Arrangement.StbSecBeam_Same_Section;
						XmlElement sameElem = doc.CreateElement("StbSecBeam_Same_Section");
						// In every arrangement kind, the first-layer top and bottom counts and the
						// stirrup count and pitch are written as they are, even when 0. Every
						// other count or pitch is written only when nonzero.
						sameElem.SetAttribute("count_main_top_1st", same.count_main_top_1st.ToString());
						if (same.count_main_top_2nd != 0) {
							sameElem.SetAttribute("count_main_top_2nd", same.count_main_top_2nd.ToString());
						}
						if (same.count_main_top_3rd != 0) {
							sameElem.SetAttribute("count_main_top_3rd", same.count_main_top_3rd.ToString());
						}
						sameElem.SetAttribute("count_main_bottom_1st", same.count_main_bottom_1st.ToString());
						if (same.count_main_bottom_2nd != 0) {
							sameElem.SetAttribute("count_main_bottom_2nd", same.count_main_bottom_2nd.ToString());
						}
						if (same.count_main_bottom_3rd != 0) {
							sameElem.SetAttribute("count_main_bottom_3rd", same.count_main_bottom_3rd.ToString());
						}
						// The second-main bar counts are all optional, so a section with no
						// second-main bars gives none of these six attributes.
						if (same.count_2nd_main_top_1st != 0) {
							sameElem.SetAttribute("count_2nd_main_top_1st", same.count_2nd_main_top_1st.ToString());
						}
						if (same.count_2nd_main_top_2nd != 0) {
							sameElem.SetAttribute("count_2nd_main_top_2nd", same.count_2nd_main_top_2nd.ToString());
						}
						if (same.count_2nd_main_top_3rd != 0) {
							sameElem.SetAttribute("count_2nd_main_top_3rd", same.count_2nd_main_top_3rd.ToString());
						}
						if (same.count_2nd_main_bottom_1st != 0) {
							sameElem.SetAttribute("count_2nd_main_bottom_1st", same.count_2nd_main_bottom_1st.ToString());
						}
						if (same.count_2nd_main_bottom_2nd != 0) {
							sameElem.SetAttribute("count_2nd_main_bottom_2nd", same.count_2nd_main_bottom_2nd.ToString());
						}
						if (same.count_2nd_main_bottom_3rd != 0) {
							sameElem.SetAttribute("count_2nd_main_bottom_3rd", same.count_2nd_main_bottom_3rd.ToString());
						}
						sameElem.SetAttribute("count_stirrup", same.count_stirrup.ToString());
						sameElem.SetAttribute("pitch_stirrup", same.pitch_stirrup.ToString());
						if (same.count_web != 0) {
							sameElem.SetAttribute("count_web", same.count_web.ToString());
						}
						if (same.count_bar_spacing != 0) {
							sameElem.SetAttribute("count_bar_spacing", same.count_bar_spacing.ToString());
						}
						if (same.pitch_bar_spacing != 0) {
							sameElem.SetAttribute("pitch_bar_spacing", same.pitch_bar_spacing.ToString());
						}
						barElem.AppendChild(sameElem);
					}
					if (beam.StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section != null) {
						// Each array entry becomes its own sibling element in array order. The
						// array length, not a fixed three, decides how many are written.
						for (int j = 0; j < beam.StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section.Length; j++) {
							var section = beam.StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[j];
							XmlElement sceElem = doc.CreateElement("StbSecBeam_Start_Center_End_Section");
							// pos is copied as given, with no check against a set of allowed
							// positions.
							sceElem.SetAttribute("pos", section.pos);
							sceElem.SetAttribute("count_main_top_1st", section.count_main_top_1st.ToString());
							if (section.count_main_top_2nd != 0) {
								sceElem.SetAttribute("count_main_top_2nd", section.count_main_top_2nd.ToString());
							}
							if (section.count_main_top_3rd != 0) {
								sceElem.SetAttribute("count_main_top_3rd", section.count_main_top_3rd.ToString());
							}
							// Bottom layers follow the same rule as top: first layer always
							// written, second and third only when nonzero.
							sceElem.SetAttribute("count_main_bottom_1st", section.count_main_bottom_1st.ToString());
							if (section.count_main_bottom_2nd != 0) {
								sceElem.SetAttribute("count_main_bottom_2nd", section.count_main_bottom_2nd.ToString());
							}
							if (section.count_main_bottom_3rd != 0) {
								sceElem.SetAttribute("count_main_bottom_3rd", section.count_main_bottom_3rd.ToString());
							}
							if (section.count_2nd_main_top_1st != 0) {
								sceElem.SetAttribute("count_2nd_main_top_1st", section.count_2nd_main_top_1st.ToString());
							}
							if (section.count_2nd_main_top_2nd != 0) {
								sceElem.SetAttribute("count_2nd_main_top_2nd", section.count_2nd_main_top_2nd.ToString());
							}
							if (section.count_2nd_main_top_3rd != 0) {
								sceElem.SetAttribute("count_2nd_main_top_3rd", section.count_2nd_main_top_3rd.ToString());
							}
							if (section.count_2nd_main_bottom_1st != 0) {
								sceElem.SetAttribute("count_2nd_main_bottom_1st", section.count_2nd_main_bottom_1st.ToString());
							}
							if (section.count_2nd_main_bottom_2nd != 0) {
								sceElem.SetAttribute("count_2nd_main_bottom_2nd", section.count_2nd_main_bottom_2nd.ToString());
							}
							if (section.count_2nd_main_bottom_3rd != 0) {
								sceElem.SetAttribute("count_2nd_main_bottom_3rd", section.count_2nd_main_bottom_3rd.ToString());
							}
							// The stirrup count and pitch are written unconditionally here as in
							// the same-section case, while web and spacer-bar values below are
							// dropped when zero.
							sceElem.SetAttribute("count_stirrup", section.count_stirrup.ToString());
							sceElem.SetAttribute("pitch_stirrup", section.pitch_stirrup.ToString());
							if (section.count_web != 0) {
								sceElem.SetAttribute("count_web", section.count_web.ToString());
							}
							if (section.count_bar_spacing != 0) {
								sceElem.SetAttribute("count_bar_spacing", section.count_bar_spacing.ToString());
							}
							if (section.pitch_bar_spacing != 0) {
								sceElem.SetAttribute("pitch_bar_spacing", section.pitch_bar_spacing.ToString());
							}
							// Appending inside the loop keeps the XML order the same as the array
							// order.
							barElem.AppendChild(sceElem);
						}
					}
					// The start/end kind uses the same attribute rules as the start/center/end
					// kind, with its own element name.
					if (beam.StbSecBar_Arrangement.StbSecBeam_Start_End_Section != null) {
						for (int k = 0; k < beam.StbSecBar_Arrangement.StbSecBeam_Start_End_Section.Length; k++) {
							var section = beam.StbSecBar_Arrangement.StbSecBeam_Start_End_Section[k];
							XmlElement seElem = doc.CreateElement("StbSecBeam_Start_End_Section");
							seElem.SetAttribute("pos", section.pos);
							// Like the other kinds, pos comes first, then the main-bar counts,
							// then stirrups, then web and spacer bars.
							seElem.SetAttribute("count_main_top_1st", section.count_main_top_1st.ToString());
							if (section.count_main_top_2nd != 0) {
								seElem.SetAttribute("count_main_top_2nd", section.count_main_top_2nd.ToString());
							}
							if (section.count_main_top_3rd != 0) {
								seElem.SetAttribute("count_main_top_3rd", section.count_main_top_3rd.ToString());
							}
							seElem.SetAttribute("count_main_bottom_1st", section.count_main_bottom_1st.ToString());
							if (section.count_main_bottom_2nd != 0) {
								seElem.SetAttribute("count_main_bottom_2nd", section.count_main_bottom_2nd.ToString());
							}
							if (section.count_main_bottom_3rd != 0) {
								seElem.SetAttribute("count_main_bottom_3rd", section.count_main_bottom_3rd.ToString());
							}
							if (section.count_2nd_main_top_1st != 0) {
								seElem.SetAttribute("count_2nd_main_top_1st", section.count_2nd_main_top_1st.ToString());
							}
							if (section.count_2nd_main_top_2nd != 0) {
								seElem.SetAttribute("count_2nd_main_top_2nd", section.count_2nd_main_top_2nd.ToString());
							}
							if (section.count_2nd_main_top_3rd != 0) {
								seElem.SetAttribute("count_2nd_main_top_3rd", section.count_2nd_main_top_3rd.ToString());
							}
							if (section.count_2nd_main_bottom_1st != 0) {
								seElem.SetAttribute("count_2nd_main_bottom_1st", section.count_2nd_main_bottom_1st.ToString());
							}
							if (section.count_2nd_main_bottom_2nd != 0) {
								seElem.SetAttribute("count_2nd_main_bottom_2nd", section.count_2nd_main_bottom_2nd.ToString());
							}
							if (section.count_2nd_main_bottom_3rd != 0) {
								seElem.SetAttribute("count_2nd_main_bottom_3rd", section.count_2nd_main_bottom_3rd.ToString());
							}
							seElem.SetAttribute("count_stirrup", section.count_stirrup.ToString());
							seElem.SetAttribute("pitch_stirrup", section.pitch_stirrup.ToString());
							if (section.count_web != 0) {
								seElem.SetAttribute("count_web", section.count_web.ToString());
							}
							if (section.count_bar_spacing != 0) {
								seElem.SetAttribute("count_bar_spacing", section.count_bar_spacing.ToString());
							}
							if (section.pitch_bar_spacing != 0) {
								seElem.SetAttribute("pitch_bar_spacing", section.pitch_bar_spacing.ToString());
							}
							barElem.AppendChild(seElem);
						}
					}
					// The arrangement is added after the figure, so the figure element always
					// comes first when both are present.
					secElem.AppendChild(barElem);
				}
				// Null array entries are skipped and produce no element.
				if (beam.StbSecSteelBeam != null) {
					for (int m = 0; m < beam.StbSecSteelBeam.Length; m++) {
						var steel = beam.StbSecSteelBeam[m];
						if (steel != null) {
							XmlElement steelElem = doc.CreateElement("StbSecSteelBeam");
							// pos, shape and strength_main are written even when empty; only
							// strength_web is left out for an empty string.
							steelElem.SetAttribute("pos", steel.pos);
							steelElem.SetAttribute("shape", steel.shape);
							steelElem.SetAttribute("strength_main", steel.strength_main);
							if (steel.strength_web != "") {
								steelElem.SetAttribute("strength_web", steel.strength_web);
							}
							// The steel element is appended before the pos test, so the entry that
							// ends the loop is still written.
							secElem.AppendChild(steelElem);
							// A case-sensitive match on "ALL" stops the loop, and later entries
							// are ignored. Example: positions START, ALL, END give elements only
							// for START and ALL.
							if (steel.pos == "ALL") {
								break;
							}
						}
					}
				}
				// The section is attached only after all its child elements are built, so parent
				// never receives a partly filled element.
				parent.AppendChild(secElem);
			}
			// The last loop pass already reports 100; this call sets it once more after all
			// sections are appended.
			this.pGauge(elmName + " 書き込み", 100);
		}
	}
}
