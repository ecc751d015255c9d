/*
 * Writes precast slab sections and reinforced-concrete wall sections from the shared StbModel into
 * XML elements under a parent element supplied by the caller. Each writer walks its section list
 * in order and builds one element per section. Required attributes are always written. Optional
 * ones are written only when the model string is non-empty or the number is non-zero. Figure,
 * bar-arrangement and product children are attached before the section element is appended to the
 * parent. Both writers report progress through STBWriteProgress under the shared elmName label,
 * and they only add nodes to the document and parent they are given.
 */
using System;
using System.Windows.Forms;
using System.Xml;
using System.Xml.Serialization;

public partial class STBclass20
{
	/// <summary>
	/// Builds one StbSecSlabPrecast element per entry of StbSecSlabsPrecast. Every element is
	/// created with doc.CreateElement, so parent must belong to doc, because XmlNode.AppendChild
	/// rejects nodes created by a different document.
	/// </summary>
	private void STBWritePlaneSlabPrecast(XmlDocument doc, XmlElement parent)
	{
		// The label is stored in the shared field elmName, so the progress text reflects whichever
		// section writer ran last.
		elmName = "既製プレートスラブ断面(StbSecSlabPrecast)";
		// Zero is reported even when nothing will be written. When the list is null or empty, no
		// 100 follows.
		this.STBWriteProgress(elmName + " 書き込み", 0);
		// A null list and an empty list both write nothing and leave parent unchanged.
		if (StbModel.StbSections.StbSecSlabsPrecast != null)
		{
			if (StbModel.StbSections.StbSecSlabsPrecast.Count > 0)
			{
				for (int s = 0; s < StbModel.StbSections.StbSecSlabsPrecast.Count; s++)
				{
					// The cast to double avoids integer division, which would give 0 for every
					// item but the last. With 3 sections, s=0 gives 1/3*100 = 33.3, truncated to
					// 33; s=1 gives 66; s=2 gives 100.
					this.STBWriteProgress(elmName + " 書き込み", (int)((double)(s + 1) / StbModel.StbSections.StbSecSlabsPrecast.Count * 100));
					XmlElement XmlNode1 = doc.CreateElement("StbSecSlabPrecast");
					XmlNode1.SetAttribute("id", StbModel.StbSections.StbSecSlabsPrecast[s].id.ToString());
					// Only an exact empty string suppresses guid, while id on the line above is
					// written for every section.
					if (StbModel.StbSections.StbSecSlabsPrecast[s].guid != "")
					{
						XmlNode1.SetAttribute("guid", StbModel.StbSections.StbSecSlabsPrecast[s].guid);
					}
					// The name and precast_type attributes are written unconditionally, even when
					// empty, whereas strength_concrete below is optional.
					XmlNode1.SetAttribute("name", StbModel.StbSections.StbSecSlabsPrecast[s].name);
					XmlNode1.SetAttribute("precast_type", StbModel.StbSections.StbSecSlabsPrecast[s].precast_type);
					if (StbModel.StbSections.StbSecSlabsPrecast[s].strength_concrete != "")
					{
						XmlNode1.SetAttribute("strength_concrete", StbModel.StbSections.StbSecSlabsPrecast[s].strength_concrete);
					}
					// The figure element is appended whenever the figure object exists, so a null
					// Straight child yields an empty StbSecFigureSlabPrecast element.
					if (StbModel.StbSections.StbSecSlabsPrecast[s].StbSecFigureSlabPrecast != null)
					{
						XmlElement XmlNode2 = doc.CreateElement("StbSecFigureSlabPrecast");
						if (StbModel.StbSections.StbSecSlabsPrecast[s].StbSecFigureSlabPrecast.StbSecSlabPrecastStraight != null)
						{
							XmlElement XmlNode3 = doc.CreateElement("StbSecSlabPrecastStraight");
							XmlNode3.SetAttribute("depth_concrete", StbModel.StbSections.StbSecSlabsPrecast[s].StbSecFigureSlabPrecast.StbSecSlabPrecastStraight.depth_concrete.ToString());
							XmlNode2.AppendChild(XmlNode3);
						}
						XmlNode1.AppendChild(XmlNode2);
					}
					// Bar children are emitted grouped by kind in a fixed order: all Standard
					// entries, then 2Way, then 1Way. Null array slots are skipped without leaving
					// a gap. The arrangement element is still appended when all three arrays are
					// null.
					if (StbModel.StbSections.StbSecSlabsPrecast[s].StbSecBarArrangementSlabPrecast != null)
					{
						XmlElement XmlNode4 = doc.CreateElement("StbSecBarArrangementSlabPrecast");
						if (StbModel.StbSections.StbSecSlabsPrecast[s].StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecastStandard != null)
						{
							// D and pitch are required here, while strength is written only when
							// it is non-empty. The 2Way and 1Way loops below follow the same rule.
							for (int i = 0; i < StbModel.StbSections.StbSecSlabsPrecast[s].StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecastStandard.Length; i++)
							{
								if (StbModel.StbSections.StbSecSlabsPrecast[s].StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecastStandard[i] != null)
								{
									XmlElement XmlNode5 = doc.CreateElement("StbSecBarSlabPrecastStandard");
									XmlNode5.SetAttribute("pos", StbModel.StbSections.StbSecSlabsPrecast[s].StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecastStandard[i].pos);
									if (StbModel.StbSections.StbSecSlabsPrecast[s].StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecastStandard[i].strength != "")
									{
										XmlNode5.SetAttribute("strength", StbModel.StbSections.StbSecSlabsPrecast[s].StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecastStandard[i].strength);
									}
									XmlNode5.SetAttribute("D", StbModel.StbSections.StbSecSlabsPrecast[s].StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecastStandard[i].D);
									XmlNode5.SetAttribute("pitch", StbModel.StbSections.StbSecSlabsPrecast[s].StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecastStandard[i].pitch.ToString());
									XmlNode4.AppendChild(XmlNode5);
								}
							}
						}
						if (StbModel.StbSections.StbSecSlabsPrecast[s].StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecast2Way != null)
						{
							for (int i = 0; i < StbModel.StbSections.StbSecSlabsPrecast[s].StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecast2Way.Length; i++)
							{
								if (StbModel.StbSections.StbSecSlabsPrecast[s].StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecast2Way[i] != null)
								{
									XmlElement XmlNode5 = doc.CreateElement("StbSecBarSlabPrecast2Way");
									XmlNode5.SetAttribute("pos", StbModel.StbSections.StbSecSlabsPrecast[s].StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecast2Way[i].pos);
									if (StbModel.StbSections.StbSecSlabsPrecast[s].StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecast2Way[i].strength != "")
									{
										XmlNode5.SetAttribute("strength", StbModel.StbSections.StbSecSlabsPrecast[s].StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecast2Way[i].strength);
									}
									XmlNode5.SetAttribute("D", StbModel.StbSections.StbSecSlabsPrecast[s].StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecast2Way[i].D);
									XmlNode5.SetAttribute("pitch", StbModel.StbSections.StbSecSlabsPrecast[s].StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecast2Way[i].pitch.ToString());
									XmlNode4.AppendChild(XmlNode5);
								}
							}
						}
						if (StbModel.StbSections.StbSecSlabsPrecast[s].StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecast1Way != null)
						{
							for (int i = 0; i < StbModel.StbSections.StbSecSlabsPrecast[s].StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecast1Way.Length; i++)
							{
								if (StbModel.StbSections.StbSecSlabsPrecast[s].StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecast1Way[i] != null)
								{
									XmlElement XmlNode5 = doc.CreateElement("StbSecBarSlabPrecast1Way");
									XmlNode5.SetAttribute("pos", StbModel.StbSections.StbSecSlabsPrecast[s].StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecast1Way[i].pos);
									if (StbModel.StbSections.StbSecSlabsPrecast[s].StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecast1Way[i].strength != "")
									{
										XmlNode5.SetAttribute("strength", StbModel.StbSections.StbSecSlabsPrecast[s].StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecast1Way[i].strength);
									}
									XmlNode5.SetAttribute("D", StbModel.StbSections.StbSecSlabsPrecast[s].StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecast1Way[i].D);
									XmlNode5.SetAttribute("pitch", StbModel.StbSections.StbSecSlabsPrecast[s].StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecast1Way[i].pitch.ToString());
									XmlNode4.AppendChild(XmlNode5);
								}
							}
						}
						XmlNode1.AppendChild(XmlNode4);
					}
					// The product element comes after the figure and bar arrangement. Company and
					// name are omitted when empty, but product_code and depth are always written
					// via ToString.
					if (StbModel.StbSections.StbSecSlabsPrecast[s].StbSecProductSlabPrecast != null)
					{
						XmlElement XmlNode2 = doc.CreateElement("StbSecProductSlabPrecast");
						if (StbModel.StbSections.StbSecSlabsPrecast[s].StbSecProductSlabPrecast.product_company != "")
						{
							XmlNode2.SetAttribute("product_company", StbModel.StbSections.StbSecSlabsPrecast[s].StbSecProductSlabPrecast.product_company);
						}
						if (StbModel.StbSections.StbSecSlabsPrecast[s].StbSecProductSlabPrecast.product_name != "")
						{
							XmlNode2.SetAttribute("product_name", StbModel.StbSections.StbSecSlabsPrecast[s].StbSecProductSlabPrecast.product_name);
						}
						XmlNode2.SetAttribute("product_code", StbModel.StbSections.StbSecSlabsPrecast[s].StbSecProductSlabPrecast.product_code.ToString());
						XmlNode2.SetAttribute("depth", StbModel.StbSections.StbSecSlabsPrecast[s].StbSecProductSlabPrecast.depth.ToString());
						XmlNode1.AppendChild(XmlNode2);
					}
					// Each section is appended only after all its children are attached, so
					// section order in the output matches list order.
					parent.AppendChild(XmlNode1);
				}
				// This repeats the 100 that the last loop iteration already reported.
				this.STBWriteProgress(elmName + " 書き込み", 100);
			}
		}
	}

	/// <summary>
	/// Builds one StbSecWall_RC element per entry of StbSecWalls_RC, following the same progress
	/// and emptiness rules as the slab writer. The bar-arrangement part also drops repeated "ALL"
	/// inside/outside bars.
	/// </summary>
	private void STBWritePlaneWall_RC(XmlDocument doc, XmlElement parent)
	{
		elmName = "RC壁断面(StbSecWall_RC)";
		this.STBWriteProgress(elmName + " 書き込み", 0);
		if (StbModel.StbSections.StbSecWalls_RC != null)
		{
			if (StbModel.StbSections.StbSecWalls_RC.Count > 0)
			{
				for (int s = 0; s < StbModel.StbSections.StbSecWalls_RC.Count; s++)
				{
					this.STBWriteProgress(elmName + " 書き込み", (int)((double)(s + 1) / StbModel.StbSections.StbSecWalls_RC.Count * 100));
					XmlElement XmlNode1 = doc.CreateElement("StbSecWall_RC");
					XmlNode1.SetAttribute("id", StbModel.StbSections.StbSecWalls_RC[s].id.ToString());
					if (StbModel.StbSections.StbSecWalls_RC[s].guid != "")
					{
						XmlNode1.SetAttribute("guid", StbModel.StbSections.StbSecWalls_RC[s].guid);
					}
					XmlNode1.SetAttribute("name", StbModel.StbSections.StbSecWalls_RC[s].name);
					if (StbModel.StbSections.StbSecWalls_RC[s].strength_concrete != "")
					{
						XmlNode1.SetAttribute("strength_concrete", StbModel.StbSections.StbSecWalls_RC[s].strength_concrete);
					}
					// The comparison is case-sensitive, so only exact "I", "O" or "B" pass
					// through. For example, "o", "" or "X" are all written as "I", which means
					// wall_attributes is present on every wall element.
					if (StbModel.StbSections.StbSecWalls_RC[s].wall_attributes == "I" || StbModel.StbSections.StbSecWalls_RC[s].wall_attributes == "O" || StbModel.StbSections.StbSecWalls_RC[s].wall_attributes == "B")
					{
						XmlNode1.SetAttribute("wall_attributes", StbModel.StbSections.StbSecWalls_RC[s].wall_attributes);
					}
					else
					{
						//必須属性がNoneの場合は「I:屋内側（インテリア側）」属性を設定する
						XmlNode1.SetAttribute("wall_attributes", "I");
					}
					// As with slabs, the figure element is emitted even when its Straight child is
					// null; t is written via ToString.
					if (StbModel.StbSections.StbSecWalls_RC[s].StbSecFigureWall_RC != null)
					{
						XmlElement XmlNode2 = doc.CreateElement("StbSecFigureWall_RC");
						if (StbModel.StbSections.StbSecWalls_RC[s].StbSecFigureWall_RC.StbSecWall_RC_Straight != null)
						{
							XmlElement XmlNode3 = doc.CreateElement("StbSecWall_RC_Straight");
							XmlNode3.SetAttribute("t", StbModel.StbSections.StbSecWalls_RC[s].StbSecFigureWall_RC.StbSecWall_RC_Straight.t.ToString());
							XmlNode2.AppendChild(XmlNode3);
						}
						XmlNode1.AppendChild(XmlNode2);
					}
					if (StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC != null)
					{
						XmlElement XmlNode4 = doc.CreateElement("StbSecBarArrangementWall_RC");
						// Cover depths are treated as unset when exactly 0, so a real zero cover
						// is never written.
						if (StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.depth_cover_outside != 0)
						{
							XmlNode4.SetAttribute("depth_cover_outside", StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.depth_cover_outside.ToString());
						}
						if (StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.depth_cover_inside != 0)
						{
							XmlNode4.SetAttribute("depth_cover_inside", StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.depth_cover_inside.ToString());
						}
						// XmlNode5 keeps the arrangement element because XmlNode4 is reassigned to
						// each new bar child below. Every child must be appended to XmlNode5, and
						// XmlNode5 is what gets attached to the section at the end.
						XmlElement XmlNode5 = XmlNode4;
						// Bar children are grouped by kind in a fixed order: Single, Zigzag,
						// DoubleNet, InsideAndOutside, Edge, Open. Null slots in any array are
						// skipped.
						if (StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Single != null)
						{
							for (int i = 0; i < StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Single.Length; i++)
							{
								if (StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Single[i] != null)
								{
									XmlNode4 = doc.CreateElement("StbSecBarWall_RC_Single");
									XmlNode4.SetAttribute("pos", StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Single[i].pos);
									if (StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Single[i].strength != "")
									{
										XmlNode4.SetAttribute("strength", StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Single[i].strength);
									}
									XmlNode4.SetAttribute("D", StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Single[i].D);
									XmlNode4.SetAttribute("pitch", StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Single[i].pitch.ToString());
									XmlNode5.AppendChild(XmlNode4);
								}
							}
						}
						if (StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Zigzag != null)
						{
							for (int i = 0; i < StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Zigzag.Length; i++)
							{
								if (StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Zigzag[i] != null)
								{
									XmlNode4 = doc.CreateElement("StbSecBarWall_RC_Zigzag");
									XmlNode4.SetAttribute("pos", StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Zigzag[i].pos);
									if (StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Zigzag[i].strength != "")
									{
										XmlNode4.SetAttribute("strength", StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Zigzag[i].strength);
									}
									XmlNode4.SetAttribute("D", StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Zigzag[i].D);
									XmlNode4.SetAttribute("pitch", StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Zigzag[i].pitch.ToString());
									XmlNode5.AppendChild(XmlNode4);
								}
							}
						}
						if (StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_DoubleNet != null)
						{
							for (int i = 0; i < StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_DoubleNet.Length; i++)
							{
								if (StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_DoubleNet[i] != null)
								{
									XmlNode4 = doc.CreateElement("StbSecBarWall_RC_DoubleNet");
									XmlNode4.SetAttribute("pos", StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_DoubleNet[i].pos);
									if (StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_DoubleNet[i].strength != "")
									{
										XmlNode4.SetAttribute("strength", StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_DoubleNet[i].strength);
									}
									XmlNode4.SetAttribute("D", StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_DoubleNet[i].D);
									XmlNode4.SetAttribute("pitch", StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_DoubleNet[i].pitch.ToString());
									XmlNode5.AppendChild(XmlNode4);
								}
							}
						}
						// Writes inside/outside bars while letting only the first entry with pos2
						// "ALL" through for each of the four positions. pos must be non-null on
						// every non-null entry, since ToUpper is called on it.
						if (StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_InsideAndOutside != null)
						{
							// These four flags stand for VERTICAL_OUTSIDE, VERTICAL_INSIDE,
							// HORIZONTAL_OUTSIDE and HORIZONTAL_INSIDE. They are declared inside
							// this block, so they reset for each wall.
							bool flag = false;
							bool flag1 = false;
							bool flag2 = false;
							bool flag3 = false;
							for (int i = 0; i < StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_InsideAndOutside.Length; i++)
							{
								if (StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_InsideAndOutside[i] != null)
								{
									// An entry is written unless it matches one of the four
									// position/"ALL" pairs whose flag is already set. Matching
									// ignores case. For example, [VERTICAL_OUTSIDE/ALL,
									// vertical_outside/all, VERTICAL_OUTSIDE/TOP] writes the first
									// and third entries and skips the second. Entries whose pos2
									// is not ALL are never suppressed.
									if ((StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_InsideAndOutside[i].pos.ToUpper() != "VERTICAL_OUTSIDE" || StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_InsideAndOutside[i].pos2.ToUpper() != "ALL") || !flag)
									{
										if ((StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_InsideAndOutside[i].pos.ToUpper() != "VERTICAL_INSIDE" || StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_InsideAndOutside[i].pos2.ToUpper() != "ALL") || !flag1)
										{
											if ((StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_InsideAndOutside[i].pos.ToUpper() != "HORIZONTAL_OUTSIDE" || StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_InsideAndOutside[i].pos2.ToUpper() != "ALL") || !flag2)
											{
												if ((StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_InsideAndOutside[i].pos.ToUpper() != "HORIZONTAL_INSIDE" || StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_InsideAndOutside[i].pos2.ToUpper() != "ALL") || !flag3)
												{
													XmlNode4 = doc.CreateElement("StbSecBarWall_RC_InsideAndOutside");
													XmlNode4.SetAttribute("pos", StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_InsideAndOutside[i].pos);
													// pos2 is optional and omitted when empty. The
													// written pos and pos2 keep their original casing
													// even though matching used ToUpper.
													if (StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_InsideAndOutside[i].pos2 != "")
													{
														XmlNode4.SetAttribute("pos2", StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_InsideAndOutside[i].pos2);
													}
													if (StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_InsideAndOutside[i].strength != "")
													{
														XmlNode4.SetAttribute("strength", StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_InsideAndOutside[i].strength);
													}
													XmlNode4.SetAttribute("D", StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_InsideAndOutside[i].D);
													XmlNode4.SetAttribute("pitch", StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_InsideAndOutside[i].pitch.ToString());
													XmlNode5.AppendChild(XmlNode4);
												}
											}
										}
									}
									// Flags are set after the write check, so the first matching
									// entry is itself emitted and only later duplicates are
									// dropped.
									if (StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_InsideAndOutside[i].pos.ToUpper() == "VERTICAL_OUTSIDE" && StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_InsideAndOutside[i].pos2.ToUpper() == "ALL")
									{
										flag = true;
									}
									if (StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_InsideAndOutside[i].pos.ToUpper() == "VERTICAL_INSIDE" && StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_InsideAndOutside[i].pos2.ToUpper() == "ALL")
									{
										flag1 = true;
									}
									if (StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_InsideAndOutside[i].pos.ToUpper() == "HORIZONTAL_OUTSIDE" && StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_InsideAndOutside[i].pos2.ToUpper() == "ALL")
									{
										flag2 = true;
									}
									if (StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_InsideAndOutside[i].pos.ToUpper() == "HORIZONTAL_INSIDE" && StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_InsideAndOutside[i].pos2.ToUpper() == "ALL")
									{
										flag3 = true;
									}
								}
							}
						}
						// Edge bars carry a count N instead of pitch, and both D and N are always
						// written, so N=0 still appears here.
						if (StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Edge != null)
						{
							for (int i = 0; i < StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Edge.Length; i++)
							{
								if (StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Edge[i] != null)
								{
									XmlNode4 = doc.CreateElement("StbSecBarWall_RC_Edge");
									XmlNode4.SetAttribute("pos", StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Edge[i].pos);
									if (StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Edge[i].strength != "")
									{
										XmlNode4.SetAttribute("strength", StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Edge[i].strength);
									}
									XmlNode4.SetAttribute("D", StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Edge[i].D);
									// N is written via ToString with no zero check, unlike the
									// Open entries below.
									XmlNode4.SetAttribute("N", StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Edge[i].N.ToString());
									XmlNode5.AppendChild(XmlNode4);
								}
							}
						}
						// For opening bars only pos is required. An empty D and a zero N or length
						// are each omitted, so an entry may carry nothing but pos and perhaps
						// strength.
						if (StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Open != null)
						{
							for (int i = 0; i < StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Open.Length; i++)
							{
								if (StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Open[i] != null)
								{
									XmlNode4 = doc.CreateElement("StbSecBarWall_RC_Open");
									XmlNode4.SetAttribute("pos", StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Open[i].pos);
									if (StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Open[i].strength != "")
									{
										XmlNode4.SetAttribute("strength", StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Open[i].strength);
									}
									if (StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Open[i].D != "")
									{
										XmlNode4.SetAttribute("D", StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Open[i].D);
									}
									if (StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Open[i].N != 0)
									{
										XmlNode4.SetAttribute("N", StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Open[i].N.ToString());
									}
									if (StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Open[i].length != 0)
									{
										XmlNode4.SetAttribute("length", StbModel.StbSections.StbSecWalls_RC[s].StbSecBarArrangementWall_RC.StbSecBarWall_RC_Open[i].length.ToString());
									}
									XmlNode5.AppendChild(XmlNode4);
								}
							}
						}
						// The arrangement element is attached after all bar kinds, even if every
						// array was null and it has only cover attributes or none.
						XmlNode1.AppendChild(XmlNode5);
					}
					// As with slabs, the wall element joins parent only once complete, preserving
					// list order.
					parent.AppendChild(XmlNode1);
				}
				// As in the slab writer, this final 100 is reached only when the list had at least
				// one wall.
				this.STBWriteProgress(elmName + " 書き込み", 100);
			}
		}
	}
}
