/*
 * Writes the RC opening sections and RC parapet sections of the in-memory StbModel into an
 * XmlDocument as ST-Bridge elements. Each method reads one list from StbModel.StbSections and
 * builds one element per entry with doc.CreateElement. It nests that entry's figure and
 * bar-arrangement children and appends the element to the stbXml parent the caller passes in. Both
 * methods overwrite the shared elmName field and use it as the label for progress sent to pGauge,
 * counting from 0 up to 100. Optional text attributes are left out when they are empty strings and
 * optional numbers when they are zero, and null nested objects or null array entries produce no
 * element.
 */
using System.Xml;
using System;
/// <summary>
/// ST-Bridge2.0.1対応版のSTBdataクラスのスケルトンファイルです
/// </summary>
public partial class STBclass20
{
	#region StbModelの書き込み
	/// <summary>
	/// StbModelの書き込み：開口の配筋を対象に書き込み
	/// </summary>
	private void WriteStbSecOpen_RC(XmlDocument doc, XmlElement stbXml)
	{
		// elmName is a field, not a local, so it is overwritten here and the progress label names
		// the RC opening sections for as long as this method runs.
		elmName = "RC開口断面(StbSecOpen_RC)";
		// Progress starts at 0 even when there is nothing to write; with a null or empty list the
		// method ends right after this call and never reports 100.
		this.pGauge(elmName + " 書き込み", 0);
		// The null test must come first because reading Count on a null list would throw, so a
		// model without opening sections simply writes no StbSecOpen_RC elements.
		if (StbModel.StbSections.StbSecOpens_RC != null && StbModel.StbSections.StbSecOpens_RC.Count > 0)
		{
			for (int i = 0; i < StbModel.StbSections.StbSecOpens_RC.Count; i++)
			{
				// The percentage is computed in double and truncated to int: with 3 openings the
				// reports are 33, 66 and 100, since 1/3*100 = 33.33 becomes 33 and 2/3*100 = 66.67
				// becomes 66.
				this.pGauge(elmName + " 書き込み", (int)((double)(i + 1) / (double)(StbModel.StbSections.StbSecOpens_RC.Count) * 100));
				// doc must be the document that owns stbXml, because XmlNode.AppendChild throws
				// ArgumentException for a node created by a different document.
				XmlElement child_StbSecOpen_RC = doc.CreateElement("StbSecOpen_RC");
				XmlElement child_StbSecBarOpen_RC_Slab = doc.CreateElement("StbSecOpen_RC");

				// id and name are always written, while guid is added only when it is not an empty
				// string.
				child_StbSecOpen_RC.SetAttribute("id", StbModel.StbSections.StbSecOpens_RC[i].id.ToString());
				if (StbModel.StbSections.StbSecOpens_RC[i].guid != "")
				{
					child_StbSecOpen_RC.SetAttribute("guid", StbModel.StbSections.StbSecOpens_RC[i].guid);
				}
				child_StbSecOpen_RC.SetAttribute("name", StbModel.StbSections.StbSecOpens_RC[i].name);

				//配筋の配置mod----------------------------------
				if (StbModel.StbSections.StbSecOpens_RC[i].StbSecBarArrangementOpen_RC != null)
				{
					XmlElement child_StbSecBarArrangementOpen_RC = doc.CreateElement("StbSecBarArrangementOpen_RC");
					// Slab bars are appended before wall bars, so within one opening every
					// StbSecBarOpen_RC_Slab element comes before any StbSecBarOpen_RC_Wall
					// element.
					if (StbModel.StbSections.StbSecOpens_RC[i].StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Slab != null)
					{
						for (int j = 0; j < StbModel.StbSections.StbSecOpens_RC[i].StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Slab.Length; j++)
						{
							// Null entries are skipped without leaving a gap, so an array of three
							// whose middle entry is null yields two elements.
							if (StbModel.StbSections.StbSecOpens_RC[i].StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Slab[j] != null)
							{
								child_StbSecBarOpen_RC_Slab = doc.CreateElement("StbSecBarOpen_RC_Slab");
								// pos is always written. strength and D are dropped when they are
								// empty strings, and N and length are dropped when they are zero.
								child_StbSecBarOpen_RC_Slab.SetAttribute("pos", StbModel.StbSections.StbSecOpens_RC[i].StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Slab[j].pos);
								if (StbModel.StbSections.StbSecOpens_RC[i].StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Slab[j].strength != "")
								{
									child_StbSecBarOpen_RC_Slab.SetAttribute("strength", StbModel.StbSections.StbSecOpens_RC[i].StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Slab[j].strength);
								}
								if (StbModel.StbSections.StbSecOpens_RC[i].StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Slab[j].D != "")
								{
									child_StbSecBarOpen_RC_Slab.SetAttribute("D", StbModel.StbSections.StbSecOpens_RC[i].StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Slab[j].D);
								}
								if (StbModel.StbSections.StbSecOpens_RC[i].StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Slab[j].N != 0)
								{
									child_StbSecBarOpen_RC_Slab.SetAttribute("N", StbModel.StbSections.StbSecOpens_RC[i].StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Slab[j].N.ToString());
								}
								if (StbModel.StbSections.StbSecOpens_RC[i].StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Slab[j].length != 0)
								{
									child_StbSecBarOpen_RC_Slab.SetAttribute("length", StbModel.StbSections.StbSecOpens_RC[i].StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Slab[j].length.ToString());
								}
								child_StbSecBarArrangementOpen_RC.AppendChild(child_StbSecBarOpen_RC_Slab);
							}
						}
					}

					if (StbModel.StbSections.StbSecOpens_RC[i].StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Wall != null)
					{
						for (int j = 0; j < StbModel.StbSections.StbSecOpens_RC[i].StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Wall.Length; j++)
						{
							if (StbModel.StbSections.StbSecOpens_RC[i].StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Wall[j] != null)
							{
								// The same variable holds the wall bars. A new element is created
								// for each entry, so the elements already appended in the slab
								// loop are not changed.
								child_StbSecBarOpen_RC_Slab = doc.CreateElement("StbSecBarOpen_RC_Wall");
								child_StbSecBarOpen_RC_Slab.SetAttribute("pos", StbModel.StbSections.StbSecOpens_RC[i].StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Wall[j].pos);
								if (StbModel.StbSections.StbSecOpens_RC[i].StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Wall[j].strength != "")
								{
									child_StbSecBarOpen_RC_Slab.SetAttribute("strength", StbModel.StbSections.StbSecOpens_RC[i].StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Wall[j].strength);
								}
								if (StbModel.StbSections.StbSecOpens_RC[i].StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Wall[j].D != "")
								{
									child_StbSecBarOpen_RC_Slab.SetAttribute("D", StbModel.StbSections.StbSecOpens_RC[i].StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Wall[j].D);
								}
								if (StbModel.StbSections.StbSecOpens_RC[i].StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Wall[j].N != 0)
								{
									child_StbSecBarOpen_RC_Slab.SetAttribute("N", StbModel.StbSections.StbSecOpens_RC[i].StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Wall[j].N.ToString());
								}
								if (StbModel.StbSections.StbSecOpens_RC[i].StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Wall[j].length != 0)
								{
									child_StbSecBarOpen_RC_Slab.SetAttribute("length", StbModel.StbSections.StbSecOpens_RC[i].StbSecBarArrangementOpen_RC.StbSecBarOpen_RC_Wall[j].length.ToString());
								}
								child_StbSecBarArrangementOpen_RC.AppendChild(child_StbSecBarOpen_RC_Slab);
							}
						}
					}
					// The arrangement is attached only after both loops have filled it, and it is
					// the only child element an opening receives here.
					child_StbSecOpen_RC.AppendChild(child_StbSecBarArrangementOpen_RC);
				}
				//-----------------------------------------------
				stbXml.AppendChild(child_StbSecOpen_RC);
			}
			// Reached only when the list had at least one entry.
			this.pGauge(elmName + " 書き込み", 100);
		}
	}

	/// <summary>
	/// StbModelの書き込み：パラペットを対象に書き込み
	/// </summary>
	private void WriteStbSecParapet_RC(XmlDocument doc, XmlElement stbXml)
	{
		// As in the opening writer, the shared elmName field now labels progress, this time for
		// the parapet sections.
		elmName = "RCパラペット断面(StbSecParapet_RC)";
		this.pGauge(elmName + " 書き込み", 0);
		// With a null or empty parapet list only the 0 progress report is made and nothing is
		// appended to stbXml.
		if (StbModel.StbSections.StbSecParapets_RC != null && StbModel.StbSections.StbSecParapets_RC.Count > 0)
		{
			for (int i = 0; i < StbModel.StbSections.StbSecParapets_RC.Count; i++)
			{
				// Progress is truncated in the same way: with 4 parapets the reports are 25, 50,
				// 75 and 100.
				this.pGauge(elmName + " 書き込み", (int)((double)(i + 1) / (double)(StbModel.StbSections.StbSecParapets_RC.Count) * 100));
				XmlElement child_StbSecParapet_RC = doc.CreateElement("StbSecParapet_RC");
				child_StbSecParapet_RC.SetAttribute("id", StbModel.StbSections.StbSecParapets_RC[i].id.ToString());
				if (StbModel.StbSections.StbSecParapets_RC[i].guid != "")
				{
					child_StbSecParapet_RC.SetAttribute("guid", StbModel.StbSections.StbSecParapets_RC[i].guid.ToString());
				}
				child_StbSecParapet_RC.SetAttribute("name", StbModel.StbSections.StbSecParapets_RC[i].name);
				// strength_concrete is written only when it is not an empty string, while id and
				// name are always written.
				if (StbModel.StbSections.StbSecParapets_RC[i].strength_concrete != "")
				{
					child_StbSecParapet_RC.SetAttribute("strength_concrete", StbModel.StbSections.StbSecParapets_RC[i].strength_concrete);
				}
				//断面の出力--------------
				if (StbModel.StbSections.StbSecParapets_RC[i].StbSecFigureParapet_RC != null)
				{
					XmlElement child_StbSecFigureParapet_RC = doc.CreateElement("StbSecFigureParapet_RC");
					if (StbModel.StbSections.StbSecParapets_RC[i].StbSecFigureParapet_RC.StbSecParapet_RC_TypeL != null&& StbModel.StbSections.StbSecParapets_RC[i].StbSecFigureParapet_RC.StbSecParapet_RC_TypeL!=null)
					{
						XmlElement child_StbSecParapet_RC_TypeL = doc.CreateElement("StbSecParapet_RC_TypeL");
						// All five L dimensions are always written, zeros included, unlike the bar
						// attributes below that drop zero values.
						child_StbSecParapet_RC_TypeL.SetAttribute("t_T", StbModel.StbSections.StbSecParapets_RC[i].StbSecFigureParapet_RC.StbSecParapet_RC_TypeL.t_T.ToString());
						child_StbSecParapet_RC_TypeL.SetAttribute("depth_H", StbModel.StbSections.StbSecParapets_RC[i].StbSecFigureParapet_RC.StbSecParapet_RC_TypeL.depth_H.ToString());
						child_StbSecParapet_RC_TypeL.SetAttribute("t_T1", StbModel.StbSections.StbSecParapets_RC[i].StbSecFigureParapet_RC.StbSecParapet_RC_TypeL.t_T1.ToString());
						child_StbSecParapet_RC_TypeL.SetAttribute("depth_H1", StbModel.StbSections.StbSecParapets_RC[i].StbSecFigureParapet_RC.StbSecParapet_RC_TypeL.depth_H1.ToString());
						child_StbSecParapet_RC_TypeL.SetAttribute("depth_H2", StbModel.StbSections.StbSecParapets_RC[i].StbSecFigureParapet_RC.StbSecParapet_RC_TypeL.depth_H2.ToString());
						child_StbSecFigureParapet_RC.AppendChild(child_StbSecParapet_RC_TypeL);
					}
					if (StbModel.StbSections.StbSecParapets_RC[i].StbSecFigureParapet_RC.StbSecParapet_RC_TypeT != null&& StbModel.StbSections.StbSecParapets_RC[i].StbSecFigureParapet_RC.StbSecParapet_RC_TypeT!=null)
					{
						// The T shape writes the same five dimensions as the L shape plus
						// depth_H3.
						XmlElement child_StbSecParapet_RC_TypeT = doc.CreateElement("StbSecParapet_RC_TypeT");
						child_StbSecParapet_RC_TypeT.SetAttribute("t_T", StbModel.StbSections.StbSecParapets_RC[i].StbSecFigureParapet_RC.StbSecParapet_RC_TypeT.t_T.ToString());
						child_StbSecParapet_RC_TypeT.SetAttribute("depth_H", StbModel.StbSections.StbSecParapets_RC[i].StbSecFigureParapet_RC.StbSecParapet_RC_TypeT.depth_H.ToString());
						child_StbSecParapet_RC_TypeT.SetAttribute("t_T1", StbModel.StbSections.StbSecParapets_RC[i].StbSecFigureParapet_RC.StbSecParapet_RC_TypeT.t_T1.ToString());
						child_StbSecParapet_RC_TypeT.SetAttribute("depth_H1", StbModel.StbSections.StbSecParapets_RC[i].StbSecFigureParapet_RC.StbSecParapet_RC_TypeT.depth_H1.ToString());
						child_StbSecParapet_RC_TypeT.SetAttribute("depth_H2", StbModel.StbSections.StbSecParapets_RC[i].StbSecFigureParapet_RC.StbSecParapet_RC_TypeT.depth_H2.ToString());
						child_StbSecParapet_RC_TypeT.SetAttribute("depth_H3", StbModel.StbSections.StbSecParapets_RC[i].StbSecFigureParapet_RC.StbSecParapet_RC_TypeT.depth_H3.ToString());
						child_StbSecFigureParapet_RC.AppendChild(child_StbSecParapet_RC_TypeT);
					}
					if (StbModel.StbSections.StbSecParapets_RC[i].StbSecFigureParapet_RC.StbSecParapet_RC_TypeI != null && StbModel.StbSections.StbSecParapets_RC[i].StbSecFigureParapet_RC.StbSecParapet_RC_TypeI != null)
					{
						XmlElement child_StbSecParapet_RC_TypeL = doc.CreateElement("StbSecParapet_RC_TypeI");
						child_StbSecParapet_RC_TypeL.SetAttribute("t_T", StbModel.StbSections.StbSecParapets_RC[i].StbSecFigureParapet_RC.StbSecParapet_RC_TypeI.t_T.ToString());
						child_StbSecParapet_RC_TypeL.SetAttribute("depth_H", StbModel.StbSections.StbSecParapets_RC[i].StbSecFigureParapet_RC.StbSecParapet_RC_TypeI.depth_H.ToString());
						child_StbSecFigureParapet_RC.AppendChild(child_StbSecParapet_RC_TypeL);
					}
					// The figure is attached before the bar arrangement, so in each parapet the
					// figure element comes first.
					child_StbSecParapet_RC.AppendChild(child_StbSecFigureParapet_RC);
				}
				//以下配筋の配置(mod)------------------------------
				if (StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC != null)
				{
					XmlElement child_StbSecBarArrangementParapet_RC = doc.CreateElement("StbSecBarArrangementParapet_RC");
					// Cover depths are left out when they are zero, so in the output a zero cover
					// looks the same as one that was never set.
					if (StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.depth_cover_outside != 0)
					{
						child_StbSecBarArrangementParapet_RC.SetAttribute("depth_cover_outside", StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.depth_cover_outside.ToString());
					}
					if (StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.depth_cover_inside != 0)
					{
						child_StbSecBarArrangementParapet_RC.SetAttribute("depth_cover_inside", StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.depth_cover_inside.ToString());
					}
					// The text is lower-cased before writing, so a value whose text is "True" is
					// written as "true".
					if (StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.isTipline.ToString() != "")
					{
						child_StbSecBarArrangementParapet_RC.SetAttribute("isTipline", StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.isTipline.ToString().ToLower());
					}

					// One variable serves all five bar loops. Each entry creates a new element, so
					// elements appended earlier are not touched.
					XmlElement child = null;
					// Bar children are appended in a fixed order by kind: Single, Zigzag,
					// DoubleNet, Tip, Edge. Within each kind, array order is kept and null entries
					// are skipped.
					if (StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Single != null)
					{
						for (int j = 0; j < StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Single.Length; j++)
						{
							if (StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Single[j] != null)
							{
								child = doc.CreateElement("StbSecBarParapet_RC_Single");
								child.SetAttribute("pos", StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Single[j].pos);
								if (StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Single[j].strength != "")
								{
									child.SetAttribute("strength", StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Single[j].strength);
								}
								// For Single bars, pos, D and pitch are always written and only
								// strength is optional, so a pitch of zero is still written.
								child.SetAttribute("D", StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Single[j].D);
								child.SetAttribute("pitch", StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Single[j].pitch.ToString());
								child_StbSecBarArrangementParapet_RC.AppendChild(child);
							}
						}
					}

					if (StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Zigzag != null)
					{
						for (int j = 0; j < StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Zigzag.Length; j++)
						{
							if (StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Zigzag[j] != null)
							{
								child = doc.CreateElement("StbSecBarParapet_RC_Zigzag");
								child.SetAttribute("pos", StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Zigzag[j].pos);
								if (StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Zigzag[j].strength != "")
								{
									child.SetAttribute("strength", StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Zigzag[j].strength);
								}
								// Zigzag bars follow the same attribute rules as Single bars: only
								// strength may be left out.
								child.SetAttribute("D", StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Zigzag[j].D);
								child.SetAttribute("pitch", StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Zigzag[j].pitch.ToString());
								child_StbSecBarArrangementParapet_RC.AppendChild(child);
							}
						}
					}
					if (StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_DoubleNet != null)
					{
						for (int j = 0; j < StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_DoubleNet.Length; j++)
						{
							if (StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_DoubleNet[j] != null)
							{
								child = doc.CreateElement("StbSecBarParapet_RC_DoubleNet");
								child.SetAttribute("pos", StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_DoubleNet[j].pos);
								if (StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_DoubleNet[j].strength != "")
								{
									child.SetAttribute("strength", StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_DoubleNet[j].strength);
								}
								// DoubleNet bars also always write pos, D and pitch and drop only
								// an empty strength.
								child.SetAttribute("D", StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_DoubleNet[j].D);
								child.SetAttribute("pitch", StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_DoubleNet[j].pitch.ToString());
								child_StbSecBarArrangementParapet_RC.AppendChild(child);
							}
						}
					}
					if (StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Tip != null)
					{
						for (int j = 0; j < StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Tip.Length; j++)
						{
							if (StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Tip[j] != null)
							{
								child = doc.CreateElement("StbSecBarParapet_RC_Tip");
								child.SetAttribute("pos", StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Tip[j].pos);
								if (StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Tip[j].strength != "")
								{
									child.SetAttribute("strength", StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Tip[j].strength);
								}
								child.SetAttribute("D", StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Tip[j].D);
								// Tip bars differ: pitch and N are each left out when zero, so a
								// tip bar may carry either, both or neither of them.
								if (StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Tip[j].pitch != 0)
								{
									child.SetAttribute("pitch", StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Tip[j].pitch.ToString());
								}
								if (StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Tip[j].N != 0)
								{
									child.SetAttribute("N", StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Tip[j].N.ToString());
								}
								child_StbSecBarArrangementParapet_RC.AppendChild(child);
							}
						}
					}
					if (StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Edge != null)
					{
						for (int j = 0; j < StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Edge.Length; j++)
						{
							if (StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Edge[j] != null)
							{
								child = doc.CreateElement("StbSecBarParapet_RC_Edge");
								child.SetAttribute("pos", StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Edge[j].pos);
								if (StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Edge[j].strength != "")
								{
									child.SetAttribute("strength", StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Edge[j].strength);
								}
								child.SetAttribute("D", StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Edge[j].D);
								// Edge bars always write N and have no pitch attribute at all.
								child.SetAttribute("N", StbModel.StbSections.StbSecParapets_RC[i].StbSecBarArrangementParapet_RC.StbSecBarParapet_RC_Edge[j].N.ToString());
								child_StbSecBarArrangementParapet_RC.AppendChild(child);
							}
						}
					}
					// The arrangement is appended even when it received no attributes and no bar
					// children.
					child_StbSecParapet_RC.AppendChild(child_StbSecBarArrangementParapet_RC);
				}
				//------------------------------------------------
				stbXml.AppendChild(child_StbSecParapet_RC);
			}
			// Reached only when the parapet list had at least one entry.
			this.pGauge(elmName + " 書き込み", 100);
		}
	}
	#endregion


}
