/*
 * Reads every RC parapet section element from the loaded STB XML document into
 * StbModel.StbSections.StbSecParapets_RC, then checks the same elements again and reports any
 * attribute or child element it does not recognise through add_Unknown. Each section element goes
 * through two walks over its children. The first walk creates the figure and bar-arrangement
 * containers and their slot arrays. The second walk fills them, so it depends on the first having
 * run. Name matching is exact, with a case-insensitive fallback whenever the shared ReadUpLow flag
 * is false. Progress is reported through pGauge from 0 to 100 using the label held in elmName.
 */
using System;

public partial class STBclass20
{
	#region パラペット断面の読込
	/// <summary>パラペット断面の読込</summary>
	/// <param name="doc">XMLドキュメント</param>
	private void ReadStbSecParapet_RC(System.Xml.XmlDocument doc)
	{
		// Stored in the class-level elmName field because the progress text and every unknown-item
		// message below are built from this label.
		elmName = "RCパラペット断面(StbSecParapet_RC)";
		// Resets the progress display to 0 before any element is read. The per-element updates and
		// the final 100 come later.
		pGauge(elmName + " 読み込み", 0);
		System.Xml.XmlNodeList nodes = getElementsByTagName(doc, "StbSecParapet_RC");
		// With no matching elements nothing else runs: the list is not created, nothing is added,
		// and the gauge is never set to 100.
		if (nodes.Count > 0)
		{
			// The list is created only when it is still null, so any sections already in it are
			// kept and the new ones are appended.
			if (this.StbModel.StbSections.StbSecParapets_RC == null)
			{
				this.StbModel.StbSections.StbSecParapets_RC = new System.Collections.Generic.List<StbModelClass.StbSectionsClass.StbSecParapet_RC>();
			}
			// Builds one section object per element, in document order, and appends it at the end
			// of the iteration.
			for (int i = 0; i < nodes.Count; i++)
			{
				// Percent done after this element. With 4 elements the gauge shows 25, 50, 75 and
				// 100. The casts to double keep (i + 1) / Count from being truncated to 0 by
				// integer division.
				pGauge(elmName + " 読み込み", (int)((double)(i + 1) / (double)nodes.Count * 100.0));
				StbModelClass.StbSectionsClass.StbSecParapet_RC ds = new StbModelClass.StbSectionsClass.StbSecParapet_RC();
				// Only these four attributes are read from the section element itself. The
				// validation loop further down accepts exactly this set.
				ds.id = getNodeAttributeInt(nodes[i], "id");
				ds.guid = getNodeAttributeString(nodes[i], "guid");
				ds.name = getNodeAttributeString(nodes[i], "name");
				ds.strength_concrete = getNodeAttributeString(nodes[i], "strength_concrete");
				// First walk: only allocates the child containers. The second walk writes straight
				// into ds.StbSecFigureParapet_RC and ds.StbSecBarArrangementParapet_RC, so it
				// would dereference null if a container had not been created here first.
				for (int j = 0; j < nodes[i].ChildNodes.Count; ++j)
				{
					// The flags are reset for each child, so a child that matches neither name,
					// such as an XML comment node, leaves both false and is skipped.
					bool isEn_StbSecFigureParapet_RC = false;
					bool isEn_StbSecBarArrangementParapet_RC = false;
					switch (nodes[i].ChildNodes[j].Name)
					{
						case "StbSecFigureParapet_RC": isEn_StbSecFigureParapet_RC = true; break;
						case "StbSecBarArrangementParapet_RC": isEn_StbSecBarArrangementParapet_RC = true; break;
					}
					// When ReadUpLow is false, names differing only in case also match. For
					// example, "stbsecfigureparapet_rc" upper-cases to "STBSECFIGUREPARAPET_RC"
					// and is accepted. When ReadUpLow is true, only the exact spelling above
					// counts.
					if (!ReadUpLow)
					{
						switch (nodes[i].ChildNodes[j].Name.ToUpper())
						{
							case "STBSECFIGUREPARAPET_RC": isEn_StbSecFigureParapet_RC = true; break;
							case "STBSECBARARRANGEMENTPARAPET_RC": isEn_StbSecBarArrangementParapet_RC = true; break;
						}
					}
					// If the same container element appears twice, a new object replaces the
					// earlier one here. Both children are still filled in the second walk, into
					// this single object.
					if (isEn_StbSecFigureParapet_RC)
					{
						ds.StbSecFigureParapet_RC = new StbModelClass.StbSectionsClass.StbSecParapet_RC.StbSecFigureParapet_RCClass();
					}
					else if (isEn_StbSecBarArrangementParapet_RC)
					{
						ds.StbSecBarArrangementParapet_RC = new StbModelClass.StbSectionsClass.StbSecParapet_RC.StbSecBarArrangementParapet_RCClass();
					}
				}
				// Second walk: reads the values of each recognised child into the containers
				// created above. The name-matching rules are the same as in the first walk.
				for(int j = 0; j < nodes[i].ChildNodes.Count; ++j)
				{
					System.Xml.XmlNode ww = null;
					System.Xml.XmlNodeList ws = null;
					bool isEn_StbSecFigureParapet_RC = false;
					bool isEn_StbSecBarArrangementParapet_RC = false;
					switch (nodes[i].ChildNodes[j].Name)
					{
						case "StbSecFigureParapet_RC": isEn_StbSecFigureParapet_RC = true; break;
						case "StbSecBarArrangementParapet_RC": isEn_StbSecBarArrangementParapet_RC = true; break;
					}
					if (!ReadUpLow)
					{
						switch (nodes[i].ChildNodes[j].Name.ToUpper())
						{
							case "STBSECFIGUREPARAPET_RC": isEn_StbSecFigureParapet_RC = true; break;
							case "STBSECBARARRANGEMENTPARAPET_RC": isEn_StbSecBarArrangementParapet_RC = true; break;
						}
					}
					if (isEn_StbSecFigureParapet_RC)
					{
						// Figure children are processed with the same allocate-then-fill pattern,
						// one level down.
						ws = nodes[i].ChildNodes[j].ChildNodes;
						for (int k = 0; k < ws.Count; ++k)
						{
							bool isEn_StbSecParapet_RC_TypeL = false;
							bool isEn_StbSecParapet_RC_TypeT = false;
							bool isEn_StbSecParapet_RC_TypeI = false;
							switch (ws[k].Name)
							{
								case "StbSecParapet_RC_TypeL": isEn_StbSecParapet_RC_TypeL = true; break;
								case "StbSecParapet_RC_TypeT": isEn_StbSecParapet_RC_TypeT = true; break;
								case "StbSecParapet_RC_TypeI": isEn_StbSecParapet_RC_TypeI = true; break;
							}
							if (!ReadUpLow)
							{
								switch (ws[k].Name.ToUpper())
								{
									case "STBSECPARAPET_RC_TYPEL": isEn_StbSecParapet_RC_TypeL = true; break;
									case "STBSECPARAPET_RC_TYPET": isEn_StbSecParapet_RC_TypeT = true; break;
									case "STBSECPARAPET_RC_TYPEI": isEn_StbSecParapet_RC_TypeI = true; break;
								}
							}
							if (isEn_StbSecParapet_RC_TypeL)
							{
								ds.StbSecFigureParapet_RC.StbSecParapet_RC_TypeL = new StbModelClass.StbSectionsClass.StbSecParapet_RC.StbSecFigureParapet_RCClass.StbSecParapet_RC_TypeLClass();
							}
							else if (isEn_StbSecParapet_RC_TypeT)
							{
								ds.StbSecFigureParapet_RC.StbSecParapet_RC_TypeT = new StbModelClass.StbSectionsClass.StbSecParapet_RC.StbSecFigureParapet_RCClass.StbSecParapet_RC_TypeTClass();
							}
							else if (isEn_StbSecParapet_RC_TypeI)
							{
								ds.StbSecFigureParapet_RC.StbSecParapet_RC_TypeI = new StbModelClass.StbSectionsClass.StbSecParapet_RC.StbSecFigureParapet_RCClass.StbSecParapet_RC_TypeIClass();
							}
						}
						// Fills the shape objects created in the loop above. If a shape type
						// appears twice, both elements write into the single surviving object, and
						// the later element's values win.
						for (int k = 0; k < ws.Count; ++k)
						{
							bool isEn_StbSecParapet_RC_TypeL = false;
							bool isEn_StbSecParapet_RC_TypeT = false;
							bool isEn_StbSecParapet_RC_TypeI = false;
							switch (ws[k].Name)
							{
								case "StbSecParapet_RC_TypeL": isEn_StbSecParapet_RC_TypeL = true; break;
								case "StbSecParapet_RC_TypeT": isEn_StbSecParapet_RC_TypeT = true; break;
								case "StbSecParapet_RC_TypeI": isEn_StbSecParapet_RC_TypeI = true; break;
							}
							if (!ReadUpLow)
							{
								switch (ws[k].Name.ToUpper())
								{
									case "STBSECPARAPET_RC_TYPEL": isEn_StbSecParapet_RC_TypeL = true; break;
									case "STBSECPARAPET_RC_TYPET": isEn_StbSecParapet_RC_TypeT = true; break;
									case "STBSECPARAPET_RC_TYPEI": isEn_StbSecParapet_RC_TypeI = true; break;
								}
							}
							if (isEn_StbSecParapet_RC_TypeL)
							{
								ds.StbSecFigureParapet_RC.StbSecParapet_RC_TypeL.t_T = this.getNodeAttributeDouble(ws[k], "t_T");
								ds.StbSecFigureParapet_RC.StbSecParapet_RC_TypeL.depth_H = this.getNodeAttributeDouble(ws[k], "depth_H");
								ds.StbSecFigureParapet_RC.StbSecParapet_RC_TypeL.t_T1 = this.getNodeAttributeDouble(ws[k], "t_T1");
								ds.StbSecFigureParapet_RC.StbSecParapet_RC_TypeL.depth_H1 = this.getNodeAttributeDouble(ws[k], "depth_H1");
								ds.StbSecFigureParapet_RC.StbSecParapet_RC_TypeL.depth_H2 = this.getNodeAttributeDouble(ws[k], "depth_H2");
							}
							else if (isEn_StbSecParapet_RC_TypeT)
							{
								ds.StbSecFigureParapet_RC.StbSecParapet_RC_TypeT.t_T = this.getNodeAttributeDouble(ws[k], "t_T");
								ds.StbSecFigureParapet_RC.StbSecParapet_RC_TypeT.depth_H = this.getNodeAttributeDouble(ws[k], "depth_H");
								ds.StbSecFigureParapet_RC.StbSecParapet_RC_TypeT.t_T1 = this.getNodeAttributeDouble(ws[k], "t_T1");
								ds.StbSecFigureParapet_RC.StbSecParapet_RC_TypeT.depth_H1 = this.getNodeAttributeDouble(ws[k], "depth_H1");
								ds.StbSecFigureParapet_RC.StbSecParapet_RC_TypeT.depth_H2 = this.getNodeAttributeDouble(ws[k], "depth_H2");
								ds.StbSecFigureParapet_RC.StbSecParapet_RC_TypeT.depth_H3 = this.getNodeAttributeDouble(ws[k], "depth_H3");
							}
							else if (isEn_StbSecParapet_RC_TypeI)
							{
								ds.StbSecFigureParapet_RC.StbSecParapet_RC_TypeI.t_T = this.getNodeAttributeDouble(ws[k], "t_T");
								ds.StbSecFigureParapet_RC.StbSecParapet_RC_TypeI.depth_H = this.getNodeAttributeDouble(ws[k], "depth_H");
							}
						}
					}
					else if (isEn_StbSecBarArrangementParapet_RC)
					{
						// The cover depths and the tip-line flag sit on the arrangement element
						// itself, not on its bar children. isTipline falls back to false through
						// the helper's default argument.
						ww = nodes[i].ChildNodes[j];
						ds.StbSecBarArrangementParapet_RC.depth_cover_outside = this.getNodeAttributeDouble(ww, "depth_cover_outside");
						ds.StbSecBarArrangementParapet_RC.depth_cover_inside = this.getNodeAttributeDouble(ww, "depth_cover_inside");
						ds.StbSecBarArrangementParapet_RC.isTipline = this.getNodeAttributeBoolean(ww, "isTipline", false);
						ws = nodes[i].ChildNodes[j].ChildNodes;
						// Allocates one slot array per bar type, sized by the number of pos values
						// the code maps for it: 2 for Single, Zigzag, DoubleNet and Tip, and 4 for
						// Edge. The array is re-created for every sibling of that type, but all of
						// this happens before any slot is filled, so every sibling ends up in the
						// last array.
						for (int k = 0; k < ws.Count; ++k)
						{
							bool isEn_StbSecBarParapet_RC_Single = false;
							bool isEn_StbSecBarParapet_RC_Zigzag = false;
							bool isEn_StbSecBarParapet_RC_DoubleNet = false;
							bool isEn_StbSecBarParapet_RC_Tip = false;
							bool isEn_StbSecBarParapet_RC_Edge = false;
							switch (ws[k].Name)
							{
								case "StbSecBarParapet_RC_Single": isEn_StbSecBarParapet_RC_Single = true; break;
								case "StbSecBarParapet_RC_Zigzag": isEn_StbSecBarParapet_RC_Zigzag = true; break;
								case "StbSecBarParapet_RC_DoubleNet": isEn_StbSecBarParapet_RC_DoubleNet = true; break;
								case "StbSecBarParapet_RC_Tip": isEn_StbSecBarParapet_RC_Tip = true; break;
								case "StbSecBarParapet_RC_Edge": isEn_StbSecBarParapet_RC_Edge = true; break;
							}
							if (!ReadUpLow)
							{
								switch (ws[k].Name.ToUpper())
								{
									case "STBSECBARPARAPET_RC_SINGLE": isEn_StbSecBarParapet_RC_Single = true; break;
									case "STBSECBARPARAPET_RC_ZIGZAG": isEn_StbSecBarParapet_RC_Zigzag = true; break;
									case "STBSECBARPARAPET_RC_DOUBLENET": isEn_StbSecBarParapet_RC_DoubleNet = true; break;
									case "STBSECBARPARAPET_RC_TIP": isEn_StbSecBarParapet_RC_Tip = true; break;
									case "STBSECBARPARAPET_RC_EDGE": isEn_StbSecBarParapet_RC_Edge = true; break;
								}
							}
							if (isEn_StbSecBarParapet_RC_Single)
							{
								ds.StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Single = new StbModelClass.StbSectionsClass.StbSecParapet_RC.StbSecBarArrangementParapet_RCClass.StbSecBarParapet_RC_SingleClass[2];
							}
							else if (isEn_StbSecBarParapet_RC_Zigzag)
							{
								ds.StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Zigzag = new StbModelClass.StbSectionsClass.StbSecParapet_RC.StbSecBarArrangementParapet_RCClass.StbSecBarParapet_RC_ZigzagClass[2];
							}
							else if (isEn_StbSecBarParapet_RC_DoubleNet)
							{
								ds.StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_DoubleNet = new StbModelClass.StbSectionsClass.StbSecParapet_RC.StbSecBarArrangementParapet_RCClass.StbSecBarParapet_RC_DoubleNetClass[2];
							}
							else if (isEn_StbSecBarParapet_RC_Tip)
							{
								ds.StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Tip = new StbModelClass.StbSectionsClass.StbSecParapet_RC.StbSecBarArrangementParapet_RCClass.StbSecBarParapet_RC_TipClass[2];
							}
							else if (isEn_StbSecBarParapet_RC_Edge)
							{
								ds.StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Edge = new StbModelClass.StbSectionsClass.StbSecParapet_RC.StbSecBarArrangementParapet_RCClass.StbSecBarParapet_RC_EdgeClass[4];
							}
						}
						for (int k = 0; k < ws.Count; ++k)
						{
							// Holds the bar element's pos attribute. It picks the array slot and
							// is also copied into the stored object.
							string poscse = "";
							bool isEn_StbSecBarParapet_RC_Single = false;
							bool isEn_StbSecBarParapet_RC_Zigzag = false;
							bool isEn_StbSecBarParapet_RC_DoubleNet = false;
							bool isEn_StbSecBarParapet_RC_Tip = false;
							bool isEn_StbSecBarParapet_RC_Edge = false;
							switch (ws[k].Name)
							{
								case "StbSecBarParapet_RC_Single": isEn_StbSecBarParapet_RC_Single = true; break;
								case "StbSecBarParapet_RC_Zigzag": isEn_StbSecBarParapet_RC_Zigzag = true; break;
								case "StbSecBarParapet_RC_DoubleNet": isEn_StbSecBarParapet_RC_DoubleNet = true; break;
								case "StbSecBarParapet_RC_Tip": isEn_StbSecBarParapet_RC_Tip = true; break;
								case "StbSecBarParapet_RC_Edge": isEn_StbSecBarParapet_RC_Edge = true; break;
							}
							if (!ReadUpLow)
							{
								switch (ws[k].Name.ToUpper())
								{
									case "STBSECBARPARAPET_RC_SINGLE": isEn_StbSecBarParapet_RC_Single = true; break;
									case "STBSECBARPARAPET_RC_ZIGZAG": isEn_StbSecBarParapet_RC_Zigzag = true; break;
									case "STBSECBARPARAPET_RC_DOUBLENET": isEn_StbSecBarParapet_RC_DoubleNet = true; break;
									case "STBSECBARPARAPET_RC_TIP": isEn_StbSecBarParapet_RC_Tip = true; break;
									case "STBSECBARPARAPET_RC_EDGE": isEn_StbSecBarParapet_RC_Edge = true; break;
								}
							}
							if (isEn_StbSecBarParapet_RC_Single)
							{
								// Maps pos to a slot: VERTICAL goes to 0, HORIZONTAL to 1, and any
								// other value keeps the initial 1. If two bars resolve to the same
								// slot, the later one replaces the earlier one. For example,
								// pos="vertical" lands in slot 0 only when ReadUpLow is false, and
								// in slot 1 otherwise.
								poscse = getNodeAttributeString(ws[k], "pos");
								int pi = 1;
								if (poscse == "VERTICAL")
								{
									pi = 0;
								}
								if (poscse == "HORIZONTAL")
								{
									pi = 1;
								}
								if (!ReadUpLow)
								{
									if (poscse.ToUpper() == "VERTICAL")
									{
										pi = 0;
									}
									if (poscse.ToUpper() == "HORIZONTAL")
									{
										pi = 1;
									}
								}
								// The pos text is stored exactly as it was read, with its original
								// casing, even when the slot was chosen through the upper-case
								// comparison.
								ds.StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Single[pi] = new StbModelClass.StbSectionsClass.StbSecParapet_RC.StbSecBarArrangementParapet_RCClass.StbSecBarParapet_RC_SingleClass();
								ds.StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Single[pi].pos = poscse;
								ds.StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Single[pi].strength = getNodeAttributeString(ws[k], "strength");
								ds.StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Single[pi].D = getNodeAttributeString(ws[k], "D");
								ds.StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Single[pi].pitch = this.getNodeAttributeDouble(ws[k], "pitch");
							}
							else if (isEn_StbSecBarParapet_RC_Zigzag)
							{
								// Same VERTICAL and HORIZONTAL slot rule as for single bars. The
								// unmatched default is also slot 1.
								poscse = getNodeAttributeString(ws[k], "pos");
								int pi = 1;
								if (poscse == "VERTICAL")
								{
									pi = 0;
								}
								if (poscse == "HORIZONTAL")
								{
									pi = 1;
								}
								if (!ReadUpLow)
								{
									if (poscse.ToUpper() == "VERTICAL")
									{
										pi = 0;
									}
									if (poscse.ToUpper() == "HORIZONTAL")
									{
										pi = 1;
									}
								}
								ds.StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Zigzag[pi] = new StbModelClass.StbSectionsClass.StbSecParapet_RC.StbSecBarArrangementParapet_RCClass.StbSecBarParapet_RC_ZigzagClass();
								ds.StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Zigzag[pi].pos = poscse;
								ds.StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Zigzag[pi].strength = getNodeAttributeString(ws[k], "strength");
								ds.StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Zigzag[pi].D = getNodeAttributeString(ws[k], "D");
								ds.StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Zigzag[pi].pitch = this.getNodeAttributeDouble(ws[k], "pitch");
							}
							else if (isEn_StbSecBarParapet_RC_DoubleNet)
							{
								// Same two-slot rule again. Double-net bars read the same four
								// attributes as the single and zigzag bars.
								poscse = getNodeAttributeString(ws[k], "pos");
								int pi = 1;
								if (poscse == "VERTICAL")
								{
									pi = 0;
								}
								if (poscse == "HORIZONTAL")
								{
									pi = 1;
								}
								if (!ReadUpLow)
								{
									if (poscse.ToUpper() == "VERTICAL")
									{
										pi = 0;
									}
									if (poscse.ToUpper() == "HORIZONTAL")
									{
										pi = 1;
									}
								}
								ds.StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_DoubleNet[pi] = new StbModelClass.StbSectionsClass.StbSecParapet_RC.StbSecBarArrangementParapet_RCClass.StbSecBarParapet_RC_DoubleNetClass();
								ds.StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_DoubleNet[pi].pos = poscse;
								ds.StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_DoubleNet[pi].strength = getNodeAttributeString(ws[k], "strength");
								ds.StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_DoubleNet[pi].D = getNodeAttributeString(ws[k], "D");
								ds.StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_DoubleNet[pi].pitch = this.getNodeAttributeDouble(ws[k], "pitch");
							}
							else if (isEn_StbSecBarParapet_RC_Tip)
							{
								// Tip bars use side names instead of orientation: SHORT_SIDE goes
								// to slot 0, LONG_SIDE to slot 1, and any other value defaults to
								// 1.
								poscse = getNodeAttributeString(ws[k], "pos");
								int pi = 1;
								if (poscse == "SHORT_SIDE")
								{
									pi = 0;
								}
								if (poscse == "LONG_SIDE")
								{
									pi = 1;
								}
								if (!ReadUpLow)
								{
									if (poscse.ToUpper() == "SHORT_SIDE")
									{
										pi = 0;
									}
									if (poscse.ToUpper() == "LONG_SIDE")
									{
										pi = 1;
									}
								}
								ds.StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Tip[pi] = new StbModelClass.StbSectionsClass.StbSecParapet_RC.StbSecBarArrangementParapet_RCClass.StbSecBarParapet_RC_TipClass();
								ds.StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Tip[pi].pos = poscse;
								ds.StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Tip[pi].strength = getNodeAttributeString(ws[k], "strength");
								ds.StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Tip[pi].D = getNodeAttributeString(ws[k], "D");
								ds.StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Tip[pi].pitch = this.getNodeAttributeDouble(ws[k], "pitch");
								// Tip bars are the only kind here that read both pitch and the
								// count N.
								ds.StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Tip[pi].N = getNodeAttributeInt(ws[k], "N");
							}
							else if (isEn_StbSecBarParapet_RC_Edge)
							{
								// Edge bars use four slots: VERTICAL_START is 0, VERTICAL_END is
								// 1, HORIZONTAL_TOP is 2 and HORIZONTAL_BOTTOM is 3. An unmatched
								// pos keeps the initial 1 and shares the VERTICAL_END slot.
								poscse = getNodeAttributeString(ws[k], "pos");
								int pi = 1;
								if (poscse == "VERTICAL_START")
								{
									pi = 0;
								}
								if (poscse == "VERTICAL_END")
								{
									pi = 1;
								}
								if (poscse == "HORIZONTAL_TOP")
								{
									pi = 2;
								}
								if (poscse == "HORIZONTAL_BOTTOM")
								{
									pi = 3;
								}
								if (!ReadUpLow)
								{
									if (poscse.ToUpper() == "VERTICAL_START")
									{
										pi = 0;
									}
									if (poscse.ToUpper() == "VERTICAL_END")
									{
										pi = 1;
									}
									if (poscse.ToUpper() == "HORIZONTAL_TOP")
									{
										pi = 2;
									}
									if (poscse.ToUpper() == "HORIZONTAL_BOTTOM")
									{
										pi = 3;
									}
								}
								// Edge bars read a count N but no pitch. Their attribute check
								// below likewise lists no pitch.
								ds.StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Edge[pi] = new StbModelClass.StbSectionsClass.StbSecParapet_RC.StbSecBarArrangementParapet_RCClass.StbSecBarParapet_RC_EdgeClass();
								ds.StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Edge[pi].pos = poscse;
								ds.StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Edge[pi].strength = getNodeAttributeString(ws[k], "strength");
								ds.StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Edge[pi].D = getNodeAttributeString(ws[k], "D");
								ds.StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Edge[pi].N = getNodeAttributeInt(ws[k], "N");
							}
						}
					}
				}
				// Added after both walks finish. Any container, shape or bar slot whose element
				// was absent stays null in the stored object.
				this.StbModel.StbSections.StbSecParapets_RC.Add(ds);
			}
			// Separate validation pass over the same elements. It changes nothing in the model and
			// only reports. Every comparison here ignores case, whatever ReadUpLow holds, so a
			// name that differs only in case passes this check even when the reading walks
			// required the exact spelling.
			for (int i = 0; i < nodes.Count; i++)
			{
				// Each attribute of the section element is reported unless it matches one of the
				// four names read above.
				for (int j = 0; j < nodes[i].Attributes.Count; ++j)
				{
					bool fl_err = true;
					// string.Compare with ignoreCase true returns 0 on a match, so "ID" or "Guid"
					// clears the flag just as the exact names do.
					if (string.Compare(nodes[i].Attributes[j].Name, "id", true) == 0)
					{
						fl_err = false;
					}
					if (string.Compare(nodes[i].Attributes[j].Name, "name", true) == 0)
					{
						fl_err = false;
					}
					if (string.Compare(nodes[i].Attributes[j].Name, "guid", true) == 0)
					{
						fl_err = false;
					}
					if (string.Compare(nodes[i].Attributes[j].Name, "strength_concrete", true) == 0)
					{
						fl_err = false;
					}
					if (fl_err)
					{
						// The message reports an unrecognised attribute and appends its name in
						// brackets, for example [colour]. Checking continues with the next
						// attribute.
						add_Unknown(elmName + "に認識できない属性があります。[" + nodes[i].Attributes[j].Name + "]");
					}
				}
				// Every child node is checked against the two container names, so non-element
				// children such as comments are reported as unrecognised children here.
				for (int j = 0; j < nodes[i].ChildNodes.Count; ++j)
				{
					bool fl_err = true;
					if (string.Compare(nodes[i].ChildNodes[j].Name, "StbSecFigureParapet_RC", true) == 0)
					{
						fl_err = false;
					}
					if (string.Compare(nodes[i].ChildNodes[j].Name, "StbSecBarArrangementParapet_RC", true) == 0)
					{
						fl_err = false;
					}
					if (fl_err)
					{
						add_Unknown(elmName + "に認識できない子要素があります。[" + nodes[i].ChildNodes[j].Name + "]");
					}
					// Checks each shape child's name, then that shape's attributes against the set
					// the reading code uses for that type.
					if (string.Compare(nodes[i].ChildNodes[j].Name, "StbSecFigureParapet_RC", true) == 0)
					{
						for (int k = 0; k < nodes[i].ChildNodes[j].ChildNodes.Count; ++k)
						{
							fl_err = true;
							if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecParapet_RC_TypeL", true) == 0)
							{
								fl_err = false;
							}
							if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecParapet_RC_TypeT", true) == 0)
							{
								fl_err = false;
							}
							if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecParapet_RC_TypeI", true) == 0)
							{
								fl_err = false;
							}
							if (fl_err)
							{
								add_Unknown(elmName + "に認識できない子要素があります。[" + nodes[i].ChildNodes[j].ChildNodes[k].Name + "]");
							}
							if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecParapet_RC_TypeL", true) == 0)
							{
								// The L shape accepts the same five attributes that the reading
								// code reads for it.
								for (int l = 0; l < nodes[i].ChildNodes[j].ChildNodes[k].Attributes.Count; ++l)
								{
									fl_err = true;
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "t_T", true) == 0)
									{
										fl_err = false;
									}
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "depth_H", true) == 0)
									{
										fl_err = false;
									}
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "t_T1", true) == 0)
									{
										fl_err = false;
									}
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "depth_H1", true) == 0)
									{
										fl_err = false;
									}
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "depth_H2", true) == 0)
									{
										fl_err = false;
									}
									if (fl_err)
									{
										add_Unknown(elmName + "に認識できない属性があります。[" + nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
									}
								}
							}
							// The T shape accepts the L set plus depth_H3, matching the six values
							// read above.
							if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecParapet_RC_TypeT", true) == 0)
							{
								for (int l = 0; l < nodes[i].ChildNodes[j].ChildNodes[k].Attributes.Count; ++l)
								{
									fl_err = true;
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "t_T", true) == 0)
									{
										fl_err = false;
									}
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "depth_H", true) == 0)
									{
										fl_err = false;
									}
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "t_T1", true) == 0)
									{
										fl_err = false;
									}
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "depth_H1", true) == 0)
									{
										fl_err = false;
									}
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "depth_H2", true) == 0)
									{
										fl_err = false;
									}
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "depth_H3", true) == 0)
									{
										fl_err = false;
									}
									if (fl_err)
									{
										add_Unknown(elmName + "に認識できない属性があります。[" + nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
									}
								}
							}
							if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecParapet_RC_TypeI", true) == 0)
							{
								for (int l = 0; l < nodes[i].ChildNodes[j].ChildNodes[k].Attributes.Count; ++l)
								{
									fl_err = true;
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "t_T", true) == 0)
									{
										fl_err = false;
									}
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "depth_H", true) == 0)
									{
										fl_err = false;
									}
									if (fl_err)
									{
										add_Unknown(elmName + "に認識できない属性があります。[" + nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
									}
								}
							}
						}
					}
					// Checks the bar children's names against the five types, then each type's
					// attributes against the set read for it.
					if (string.Compare(nodes[i].ChildNodes[j].Name, "StbSecBarArrangementParapet_RC", true) == 0)
					{
						for (int k = 0; k < nodes[i].ChildNodes[j].ChildNodes.Count; ++k)
						{
							fl_err = true;
							if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarParapet_RC_Single", true) == 0)
							{
								fl_err = false;
							}
							if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarParapet_RC_Zigzag", true) == 0)
							{
								fl_err = false;
							}
							if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarParapet_RC_DoubleNet", true) == 0)
							{
								fl_err = false;
							}
							if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarParapet_RC_Tip", true) == 0)
							{
								fl_err = false;
							}
							if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarParapet_RC_Edge", true) == 0)
							{
								fl_err = false;
							}
							if (fl_err)
							{
								add_Unknown(elmName + "に認識できない子要素があります。[" + nodes[i].ChildNodes[j].ChildNodes[k].Name + "]");
							}
							if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarParapet_RC_Single", true) == 0)
							{
								// Single bars accept pos, strength, D and pitch. Zigzag and
								// double-net bars below accept the same four.
								for (int l = 0; l < nodes[i].ChildNodes[j].ChildNodes[k].Attributes.Count; ++l)
								{
									fl_err = true;
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pos", true) == 0)
									{
										fl_err = false;
									}
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength", true) == 0)
									{
										fl_err = false;
									}
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "D", true) == 0)
									{
										fl_err = false;
									}
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pitch", true) == 0)
									{
										fl_err = false;
									}
									if (fl_err)
									{
										add_Unknown(elmName + "に認識できない属性があります。[" + nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
									}
								}
							}
							if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarParapet_RC_Zigzag", true) == 0)
							{
								for (int l = 0; l < nodes[i].ChildNodes[j].ChildNodes[k].Attributes.Count; ++l)
								{
									fl_err = true;
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pos", true) == 0)
									{
										fl_err = false;
									}
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength", true) == 0)
									{
										fl_err = false;
									}
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "D", true) == 0)
									{
										fl_err = false;
									}
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pitch", true) == 0)
									{
										fl_err = false;
									}
									if (fl_err)
									{
										add_Unknown(elmName + "に認識できない属性があります。[" + nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
									}
								}
							}
							if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarParapet_RC_DoubleNet", true) == 0)
							{
								for (int l = 0; l < nodes[i].ChildNodes[j].ChildNodes[k].Attributes.Count; ++l)
								{
									fl_err = true;
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pos", true) == 0)
									{
										fl_err = false;
									}
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength", true) == 0)
									{
										fl_err = false;
									}
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "D", true) == 0)
									{
										fl_err = false;
									}
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pitch", true) == 0)
									{
										fl_err = false;
									}
									if (fl_err)
									{
										add_Unknown(elmName + "に認識できない属性があります。[" + nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
									}
								}
							}
							// Tip bars additionally accept N, matching the extra count read for
							// them.
							if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarParapet_RC_Tip", true) == 0)
							{
								for (int l = 0; l < nodes[i].ChildNodes[j].ChildNodes[k].Attributes.Count; ++l)
								{
									fl_err = true;
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pos", true) == 0)
									{
										fl_err = false;
									}
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength", true) == 0)
									{
										fl_err = false;
									}
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "D", true) == 0)
									{
										fl_err = false;
									}
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pitch", true) == 0)
									{
										fl_err = false;
									}
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N", true) == 0)
									{
										fl_err = false;
									}
									if (fl_err)
									{
										add_Unknown(elmName + "に認識できない属性があります。[" + nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
									}
								}
							}
							// Edge bars accept N but not pitch, so a pitch attribute on an edge
							// bar is reported as unrecognised.
							if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarParapet_RC_Edge", true) == 0)
							{
								for (int l = 0; l < nodes[i].ChildNodes[j].ChildNodes[k].Attributes.Count; ++l)
								{
									fl_err = true;
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pos", true) == 0)
									{
										fl_err = false;
									}
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength", true) == 0)
									{
										fl_err = false;
									}
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "D", true) == 0)
									{
										fl_err = false;
									}
									if (string.Compare(nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N", true) == 0)
									{
										fl_err = false;
									}
									if (fl_err)
									{
										add_Unknown(elmName + "に認識できない属性があります。[" + nodes[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
									}
								}
							}
						}
					}
				}
			}
			// Runs only when at least one element was found. It confirms completion after the
			// validation pass, which has no progress updates of its own.
			pGauge(elmName + " 読み込み", 100);
		}
	}
	#endregion
}
