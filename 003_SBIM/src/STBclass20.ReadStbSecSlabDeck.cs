/*
 * Reads every StbSecSlabDeck element of an XML document into a new StbSecSlabDeck object and
 * appends it to StbModel.StbSections.StbSecSlabsDeck, reporting progress through pGauge. Each
 * section is built in two passes over its children: the first creates the shape, bar-arrangement
 * and product containers, and the second fills them from their attributes and nested elements. The
 * ReadUpLow field decides whether element names and pos values must match exactly or may differ in
 * letter case. A last pass over the same nodes changes no model data and only reports, through
 * add_Unknown, each attribute or child element that is not on the known list.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Xml;

/// <summary>読み込みクラス</summary>
public partial class STBclass20
{
	/// <summary>既製プレートスラブ断面(StbSecSlabDeck)読み込み</summary>
	/// <param name="doc">XmlDocument形式</param>
	private void SlabDeck(XmlDocument doc)
	{
		// タイトル
		elmName = "既製プレートスラブ断面(StbSecSlabDeck)";

		// タイトルバー更新
		pGauge(elmName + " 読み込み", 0);

		// ノードリスト取得
		XmlNodeList nodeList = getElementsByTagName(doc, "StbSecSlabDeck");

		// With no matching element nothing happens: the section list is not created, nothing is
		// reported and pGauge never reaches 100. Inside the loop, progress is (i + 1) / Count *
		// 100 truncated to an int, so three sections report 33, 66 and 100.
		if (nodeList.Count > 0)
		{
			// 断面データ確認
			if (StbModel.StbSections.StbSecSlabsDeck == null)
			{
				// The list is created only when missing, so sections already in it are kept and
				// this call appends after them.
				StbModel.StbSections.StbSecSlabsDeck = new List<StbModelClass.StbSectionsClass.StbSecSlabDeck>();
			}

			// 断面データ検索
			for (int i = 0; i < nodeList.Count; i++)
			{
				// タイトルバー更新
				pGauge(elmName + " 読み込み", (int)((double)(i + 1) / (double)nodeList.Count * 100));

				// クラス
				StbModelClass.StbSectionsClass.StbSecSlabDeck stb_node = new StbModelClass.StbSectionsClass.StbSecSlabDeck
				{
					id = getNodeAttributeInt(nodeList[i], "id"),                    // id属性
					guid = GetNodeAttributeStr(nodeList[i], "guid"),                // guid属性
					name = GetNodeAttributeStr(nodeList[i], "name"),                // name属性
					product_type = GetNodeAttributeStr(nodeList[i], "product_type"),// product_type属性
					strength_concrete = GetNodeAttributeStr(nodeList[i], "strength_concrete"),  // strength_concrete属性
				};

				// 要素確認
				for (int j = 0; j < nodeList[i].ChildNodes.Count; j++)
				{
					// 形状
					bool slab_deck_figure = false;
					// 配筋
					bool slab_deck_arrangement = false;
					// 製品情報
					bool slab_deck_product = false;

					// 大文字小文字
					switch (nodeList[i].ChildNodes[j].Name)
					{
						// Exact-spelling match. These flags pick which container the child needs,
						// and since the three names differ, at most one flag is set.
						case "StbSecFigureSlabDeck": slab_deck_figure = true; break;
						case "StbSecBarArrangementSlabDeck": slab_deck_arrangement = true; break;
						case "StbSecProductSlabDeck": slab_deck_product = true; break;
					}
					// When ReadUpLow is false, a second match on the upper-cased name also sets
					// the flag, so "stbsecfigureslabdeck" is accepted; when it is true only the
					// exact spelling above counts.
					if (!ReadUpLow)
					{
						switch (nodeList[i].ChildNodes[j].Name.ToUpper())
						{
							case "STBSECFIGURESLABDECK": slab_deck_figure = true; break;
							case "STBSECBARARRANGEMENTSLABDECK": slab_deck_arrangement = true; break;
							case "STBSECPRODUCTSLABDECK": slab_deck_product = true; break;
						}
					}

					// 要素判別
					if (slab_deck_figure)
					{
						// Only an empty container is made here. Its contents are written by the
						// second loop, which writes straight into this object's members.
						stb_node.StbSecFigureSlabDeck = new StbModelClass.StbSectionsClass.StbSecSlabDeck.StbSecFigureSlabDeckClass();
					}
					else if (slab_deck_arrangement)
					{
						stb_node.StbSecBarArrangementSlabDeck = new StbModelClass.StbSectionsClass.StbSecSlabDeck.StbSecBarArrangementSlabDeckClass();
					}
					else if (slab_deck_product)
					{
						// Product info has no nested elements; its three attributes are copied in
						// the second loop.
						stb_node.StbSecProductSlabDeck = new StbModelClass.StbSectionsClass.StbSecSlabDeck.StbSecProductSlabDeckClass();
					}
				}

				// 要素確認
				for (int j = 0; j < nodeList[i].ChildNodes.Count; j++)
				{
					// ノードリスト
					XmlNodeList nodeList2 = null;
					// Scratch values for the branches below: node is the child element, nodeList2
					// its children, and tempstr and strID hold a row's pos text and the array slot
					// it maps to.
					XmlNode node = null;
					string tempstr = "";
					int strID = 0;

					// 形状
					bool slab_deck_figure = false;
					// 配筋
					bool slab_deck_arrangement = false;
					// 製品情報
					bool slab_deck_product = false;

					// 大文字小文字
					switch (nodeList[i].ChildNodes[j].Name)
					{
						// Same name test as the first loop, repeated so this loop knows which
						// container to fill.
						case "StbSecFigureSlabDeck": slab_deck_figure = true; break;
						case "StbSecBarArrangementSlabDeck": slab_deck_arrangement = true; break;
						case "StbSecProductSlabDeck": slab_deck_product = true; break;
					}
					if (!ReadUpLow)
					{
						switch (nodeList[i].ChildNodes[j].Name.ToUpper())
						{
							case "STBSECFIGURESLABDECK": slab_deck_figure = true; break;
							case "STBSECBARARRANGEMENTSLABDECK": slab_deck_arrangement = true; break;
							case "STBSECPRODUCTSLABDECK": slab_deck_product = true; break;
						}
					}

					// 要素判別
					if (slab_deck_figure)
					{
						// ノードリスト取得
						nodeList2 = nodeList[i].ChildNodes[j].ChildNodes;

						// The straight shape is read in two inner passes, like the outer children:
						// this pass only creates the object.
						for (int k = 0; k < nodeList2.Count; k++)
						{
							// 大文字小文字
							bool slab_deck_straight = false;

							// 大文字小文字
							switch (nodeList2[k].Name)
							{
								// Both the current name and the underscore spelling marked Ver.1.x
								// are read as the same straight shape.
								case "StbSecSlabDeckStraight": slab_deck_straight = true; break;
								case "StbSecSlabDeck_Straight": slab_deck_straight = true; break; // Ver.1.x
							}
							if (!ReadUpLow)
							{
								switch (nodeList2[k].Name.ToUpper())
								{
									case "STBSECSLABDECKSTRAIGHT": slab_deck_straight = true; break;
									case "STBSECSLABDECK_STRAIGHT": slab_deck_straight = true; break; // Ver.1.x
								}
							}

							// 形状
							if (slab_deck_straight)
							{
								// This object is replaced in the next loop by a new one that
								// carries depth.
								stb_node.StbSecFigureSlabDeck.StbSecSlabDeckStraight = new StbModelClass.StbSectionsClass.StbSecSlabDeck.StbSecFigureSlabDeckClass.StbSecSlabDeckStraightClass();
							}
						}
						// 要素確認
						for (int k = 0; k < nodeList2.Count; k++)
						{
							// 大文字小文字
							bool slab_deck_straight = false;

							// 大文字小文字
							switch (nodeList2[k].Name)
							{
								case "StbSecSlabDeckStraight": slab_deck_straight = true; break;
								case "StbSecSlabDeck_Straight": slab_deck_straight = true; break; // Ver.1.x
							}
							if (!ReadUpLow)
							{
								switch (nodeList2[k].Name.ToUpper())
								{
									case "STBSECSLABDECKSTRAIGHT": slab_deck_straight = true; break;
									case "STBSECSLABDECK_STRAIGHT": slab_deck_straight = true; break; // Ver.1.x
								}
							}

							// 形状
							if (slab_deck_straight)
							{
								// クラス
								stb_node.StbSecFigureSlabDeck.StbSecSlabDeckStraight = new StbModelClass.StbSectionsClass.StbSecSlabDeck.StbSecFigureSlabDeckClass.StbSecSlabDeckStraightClass
								{
									depth = GetNodeAttributeDbl(nodeList2[k], "depth"), // depth属性
								};
							}
						}
					}
					else if (slab_deck_arrangement)
					{
						// ノードリスト取得
						node = nodeList[i].ChildNodes[j];
						// The bar arrangement keeps its cover depths as its own attributes and its
						// bar rows as child elements, so both the node and its child list are
						// taken.
						nodeList2 = nodeList[i].ChildNodes[j].ChildNodes;

						// depth_cover_top属性
						stb_node.StbSecBarArrangementSlabDeck.depth_cover_top = GetNodeAttributeDbl(node, "depth_cover_top");
						// depth_cover_bottom属性
						stb_node.StbSecBarArrangementSlabDeck.depth_cover_bottom = GetNodeAttributeDbl(node, "depth_cover_bottom");

						// 要素確認
						for (int k = 0; k < nodeList2.Count; k++)
						{
							// 大文字小文字
							bool slab_deck_standard = false;
							bool slab_deck_2way = false;
							bool slab_deck_1way = false;

							// 大文字小文字
							switch (nodeList2[k].Name)
							{
								case "StbSecBarSlabDeckStandard": slab_deck_standard = true; break;
								case "StbSecBarSlabDeck2Way": slab_deck_2way = true; break;
								case "StbSecBarSlabDeck1Way": slab_deck_1way = true; break;
							}
							if (!ReadUpLow)
							{
								switch (nodeList2[k].Name.ToUpper())
								{
									case "STBSECBARSLABDECKSTANDARD": slab_deck_standard = true; break;
									case "STBSECBARSLABDECK2WAY": slab_deck_2way = true; break;
									case "STBSECBARSLABDECK1WAY": slab_deck_1way = true; break;
								}
							}

							// 配筋
							if (slab_deck_standard)
							{
								// The array sizes match the pos values mapped below: 12 for
								// standard, 4 for two-way and 5 for one-way. Each matching child
								// allocates a new array. All allocation happens in this loop
								// before any filling, so only the last array of each kind survives
								// and every row of that kind is written into it.
								stb_node.StbSecBarArrangementSlabDeck.StbSecBarSlabDeckStandard = new StbModelClass.StbSectionsClass.StbSecSlabDeck.StbSecBarArrangementSlabDeckClass.StbSecBarSlabDeckStandardClass[12];
							}
							else if (slab_deck_2way)
							{
								stb_node.StbSecBarArrangementSlabDeck.StbSecBarSlabDeck2Way = new StbModelClass.StbSectionsClass.StbSecSlabDeck.StbSecBarArrangementSlabDeckClass.StbSecBarSlabDeck2WayClass[4];

							}
							else if (slab_deck_1way)
							{
								// Five slots, one for each one-way pos value mapped below.
								stb_node.StbSecBarArrangementSlabDeck.StbSecBarSlabDeck1Way = new StbModelClass.StbSectionsClass.StbSecSlabDeck.StbSecBarArrangementSlabDeckClass.StbSecBarSlabDeck1WayClass[5];
							}
						}

						// 要素確認
						for (int k = 0; k < nodeList2.Count; k++)
						{
							// 大文字小文字
							bool slab_deck_standard = false;
							bool slab_deck_2way = false;
							bool slab_deck_1way = false;

							// 大文字小文字
							switch (nodeList2[k].Name)
							{
								case "StbSecBarSlabDeckStandard": slab_deck_standard = true; break;
								case "StbSecBarSlabDeck2Way": slab_deck_2way = true; break;
								case "StbSecBarSlabDeck1Way": slab_deck_1way = true; break;
							}
							if (!ReadUpLow)
							{
								switch (nodeList2[k].Name.ToUpper())
								{
									case "STBSECBARSLABDECKSTANDARD": slab_deck_standard = true; break;
									case "STBSECBARSLABDECK2WAY": slab_deck_2way = true; break;
									case "STBSECBARSLABDECK1WAY": slab_deck_1way = true; break;
								}
							}

							// 配筋
							if (slab_deck_standard)
							{
								// クラス
								tempstr = GetNodeAttributeStr(nodeList2[k], "pos");
								// strID starts at 0, so a pos that matches none of the names below
								// lands in slot 0, the SHORT_TOP_COLUMN slot, and replaces
								// whatever row is there.
								strID = 0;

								// Each known pos picks a fixed slot; for example LONG_TOP_MID_END
								// goes to index 7. Two rows with the same pos write the same slot,
								// and the later row wins.
								if (tempstr == "SHORT_TOP_COLUMN") strID = 0;
								if (tempstr == "SHORT_TOP_MID_END") strID = 1;
								if (tempstr == "SHORT_TOP_MID_CENTER") strID = 2;
								if (tempstr == "SHORT_BOTTOM_COLUMN") strID = 3;
								if (tempstr == "SHORT_BOTTOM_MID_END") strID = 4;
								if (tempstr == "SHORT_BOTTOM_MID_CENTER") strID = 5;
								if (tempstr == "LONG_TOP_COLUMN") strID = 6;
								if (tempstr == "LONG_TOP_MID_END") strID = 7;
								if (tempstr == "LONG_TOP_MID_CENTER") strID = 8;
								if (tempstr == "LONG_BOTTOM_COLUMN") strID = 9;
								if (tempstr == "LONG_BOTTOM_MID_END") strID = 10;
								if (tempstr == "LONG_BOTTOM_MID_CENTER") strID = 11;

								// With ReadUpLow false the comparisons are repeated on the
								// upper-cased text, so "long_top_column" also maps to 6. tempstr
								// itself is not changed, so pos keeps the spelling found in the
								// file.
								if (!ReadUpLow)
								{
									if (tempstr.ToUpper() == "SHORT_TOP_COLUMN") strID = 0;
									if (tempstr.ToUpper() == "SHORT_TOP_MID_END") strID = 1;
									if (tempstr.ToUpper() == "SHORT_TOP_MID_CENTER") strID = 2;
									if (tempstr.ToUpper() == "SHORT_BOTTOM_COLUMN") strID = 3;
									if (tempstr.ToUpper() == "SHORT_BOTTOM_MID_END") strID = 4;
									if (tempstr.ToUpper() == "SHORT_BOTTOM_MID_CENTER") strID = 5;
									if (tempstr.ToUpper() == "LONG_TOP_COLUMN") strID = 6;
									if (tempstr.ToUpper() == "LONG_TOP_MID_END") strID = 7;
									if (tempstr.ToUpper() == "LONG_TOP_MID_CENTER") strID = 8;
									if (tempstr.ToUpper() == "LONG_BOTTOM_COLUMN") strID = 9;
									if (tempstr.ToUpper() == "LONG_BOTTOM_MID_END") strID = 10;
									if (tempstr.ToUpper() == "LONG_BOTTOM_MID_CENTER") strID = 11;
								}

								// The row is stored at its pos slot. Slots with no matching row
								// stay null.
								stb_node.StbSecBarArrangementSlabDeck.StbSecBarSlabDeckStandard[strID] = new StbModelClass.StbSectionsClass.StbSecSlabDeck.StbSecBarArrangementSlabDeckClass.StbSecBarSlabDeckStandardClass
								{
									pos = tempstr, // pos属性
									strength = GetNodeAttributeStr(nodeList2[k], "strength"), // strength属性
									D = GetNodeAttributeStr(nodeList2[k], "D"),     // D属性
									pitch = GetNodeAttributeDbl(nodeList2[k], "pitch"), // pitch属性
								};
							}
							else if (slab_deck_2way)
							{
								// クラス
								tempstr = GetNodeAttributeStr(nodeList2[k], "pos");
								// As in the standard case, an unrecognised pos falls into slot 0,
								// the SHORT_TOP slot.
								strID = 0;

								// Four slots: SHORT_TOP 0, SHORT_BOTTOM 1, LONG_TOP 2, LONG_BOTTOM
								// 3; the upper-case retry below maps the same way.
								if (tempstr == "SHORT_TOP") strID = 0;
								if (tempstr == "SHORT_BOTTOM") strID = 1;
								if (tempstr == "LONG_TOP") strID = 2;
								if (tempstr == "LONG_BOTTOM") strID = 3;

								if (!ReadUpLow)
								{
									if (tempstr.ToUpper() == "SHORT_TOP") strID = 0;
									if (tempstr.ToUpper() == "SHORT_BOTTOM") strID = 1;
									if (tempstr.ToUpper() == "LONG_TOP") strID = 2;
									if (tempstr.ToUpper() == "LONG_BOTTOM") strID = 3;
								}

								stb_node.StbSecBarArrangementSlabDeck.StbSecBarSlabDeck2Way[strID] = new StbModelClass.StbSectionsClass.StbSecSlabDeck.StbSecBarArrangementSlabDeckClass.StbSecBarSlabDeck2WayClass
								{
									pos = tempstr, // pos属性
									strength = GetNodeAttributeStr(nodeList2[k], "strength"), // strength属性
									D = GetNodeAttributeStr(nodeList2[k], "D"),     // D属性
									pitch = GetNodeAttributeDbl(nodeList2[k], "pitch"), // pitch属性
								};
							}
							else if (slab_deck_1way)
							{
								// クラス
								tempstr = GetNodeAttributeStr(nodeList2[k], "pos");
								// An unrecognised pos falls into slot 0, the MAIN_TOP slot.
								strID = 0;

								// Slots 0 to 4 are MAIN_TOP, MAIN_BOTTOM, TRANSVERSE_TOP,
								// TRANSVERSE_BOTTOM and REFRACTORY.
								if (tempstr == "MAIN_TOP") strID = 0;
								if (tempstr == "MAIN_BOTTOM") strID = 1;
								if (tempstr == "TRANSVERSE_TOP") strID = 2;
								if (tempstr == "TRANSVERSE_BOTTOM") strID = 3;
								// The shorter TRANSVERS spelling marked Ver.1.x maps to the same
								// slot as TRANSVERSE, and tempstr is rewritten so the stored pos
								// uses the TRANSVERSE spelling.
								if (tempstr == "TRANSVERS_TOP") { strID = 2; tempstr = "TRANSVERSE_TOP"; }      // Ver.1.x
								if (tempstr == "TRANSVERS_BOTTOM") { strID = 3; tempstr = "TRANSVERSE_BOTTOM"; }// Ver.1.x
								if (tempstr == "REFRACTORY") strID = 4;

								if (!ReadUpLow)
								{
									if (tempstr.ToUpper() == "MAIN_TOP") strID = 0;
									if (tempstr.ToUpper() == "MAIN_BOTTOM") strID = 1;
									if (tempstr.ToUpper() == "TRANSVERSE_TOP") strID = 2;
									if (tempstr.ToUpper() == "TRANSVERSE_BOTTOM") strID = 3;
									// In the case-insensitive path the rewrite also turns
									// "transvers_top" into the upper-case "TRANSVERSE_TOP". Other
									// pos values keep the case they had in the file.
									if (tempstr.ToUpper() == "TRANSVERS_TOP") { strID = 2; tempstr = "TRANSVERSE_TOP"; }      // Ver.1.x
									if (tempstr.ToUpper() == "TRANSVERS_BOTTOM") { strID = 3; tempstr = "TRANSVERSE_BOTTOM"; }// Ver.1.x
									if (tempstr.ToUpper() == "REFRACTORY") strID = 4;
								}

								// One-way rows carry the same four fields as the other kinds; only
								// the slot table differs.
								stb_node.StbSecBarArrangementSlabDeck.StbSecBarSlabDeck1Way[strID] = new StbModelClass.StbSectionsClass.StbSecSlabDeck.StbSecBarArrangementSlabDeckClass.StbSecBarSlabDeck1WayClass
								{
									pos = tempstr, // pos属性
									strength = GetNodeAttributeStr(nodeList2[k], "strength"), // strength属性
									D = GetNodeAttributeStr(nodeList2[k], "D"),     // D属性
									pitch = GetNodeAttributeDbl(nodeList2[k], "pitch"), // pitch属性
								};
							}
						}
					}
					else if (slab_deck_product)
					{
						// ノードリスト取得
						node = nodeList[i].ChildNodes[j];

						// product_company属性
						stb_node.StbSecProductSlabDeck.product_company = GetNodeAttributeStr(node, "product_company");
						// product_code属性
						stb_node.StbSecProductSlabDeck.product_code = GetNodeAttributeStr(node, "product_code");
						// depth_deck属性
						stb_node.StbSecProductSlabDeck.depth_deck = GetNodeAttributeDbl(node, "depth_deck");

					}
				}

				// クラス一覧へ追加
				StbModel.StbSections.StbSecSlabsDeck.Add(stb_node);
			}

			// 属性要素確認
			for (int i = 0; i < nodeList.Count; i++)
			{
				// 属性確認
				for (int k = 0; k < nodeList[i].Attributes.Count; k++)
				{
					// 大文字小文字
					bool check = true;

					// 属性
					if (string.Compare(nodeList[i].Attributes[k].Name, "id", true) == 0) { check = false; }
					// Names are compared with ignoreCase true, so this check accepts any letter
					// case whatever ReadUpLow is set to.
					if (string.Compare(nodeList[i].Attributes[k].Name, "guid", true) == 0) { check = false; }
					if (string.Compare(nodeList[i].Attributes[k].Name, "name", true) == 0) { check = false; }
					if (string.Compare(nodeList[i].Attributes[k].Name, "product_type", true) == 0) { check = false; }
					if (string.Compare(nodeList[i].Attributes[k].Name, "strength_concrete", true) == 0) { check = false; }

					// Any attribute outside the five read into the section is sent to add_Unknown
					// with the element title and the name in brackets, once for each occurrence.
					if (check)
					{
						add_Unknown(elmName + "に認識できない属性があります。[" + nodeList[i].Attributes[k].Name + "]");
					}
				}

				// 要素確認
				for (int j = 0; j < nodeList[i].ChildNodes.Count; j++)
				{
					// 大文字小文字
					bool check = true;

					// 要素
					if (string.Compare(nodeList[i].ChildNodes[j].Name, "StbSecFigureSlabDeck", true) == 0) { check = false; }
					// ChildNodes also holds non-element nodes such as comments, named "#comment",
					// and these are reported as unknown children as well.
					if (string.Compare(nodeList[i].ChildNodes[j].Name, "StbSecBarArrangementSlabDeck", true) == 0) { check = false; }
					if (string.Compare(nodeList[i].ChildNodes[j].Name, "StbSecProductSlabDeck", true) == 0) { check = false; }

					if (check)
					{
						add_Unknown(elmName + "に認識できない子要素があります。[" + nodeList[i].ChildNodes[j].Name + "]");
					}

					// 形状
					if (string.Compare(nodeList[i].ChildNodes[j].Name, "StbSecFigureSlabDeck", true) == 0)
					{
						// Nested elements are checked only under a recognised child; the contents
						// of an unknown child are not examined.
						for (int k = 0; k < nodeList[i].ChildNodes[j].ChildNodes.Count; k++)
						{
							// 大文字小文字
							check = true;

							// 要素
							if (string.Compare(nodeList[i].ChildNodes[j].ChildNodes[k].Name, "StbSecSlabDeckStraight", true) == 0) { check = false; }

							// Only the StbSecSlabDeckStraight spelling is listed here, so a child
							// read above under the Ver.1.x underscore spelling is still reported.
							if (check)
							{
								add_Unknown(elmName + "に認識できない子要素があります。[" + nodeList[i].ChildNodes[j].ChildNodes[k].Name + "]");
							}

							// 属性
							if (string.Compare(nodeList[i].ChildNodes[j].ChildNodes[k].Name, "StbSecSlabDeckStraight", true) == 0)
							{
								// depth is the only known attribute of the straight shape.
								for (int l = 0; l < nodeList[i].ChildNodes[j].ChildNodes[k].Attributes.Count; l++)
								{
									// 大文字小文字
									check = true;

									// 属性
									if (string.Compare(nodeList[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "depth", true) == 0) { check = false; }

									if (check)
									{
										add_Unknown(elmName + "に認識できない属性があります。[" + nodeList[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
									}
								}
							}
						}
					}
					// 配筋
					if (string.Compare(nodeList[i].ChildNodes[j].Name, "StbSecBarArrangementSlabDeck", true) == 0)
					{
						// The bar arrangement's own attributes are checked first, against the two
						// cover depths, and then its rows are checked.
						for (int k = 0; k < nodeList[i].ChildNodes[j].Attributes.Count; k++)
						{
							// 大文字小文字
							check = true;

							if (string.Compare(nodeList[i].ChildNodes[j].Attributes[k].Name, "depth_cover_top", true) == 0) { check = false; }
							if (string.Compare(nodeList[i].ChildNodes[j].Attributes[k].Name, "depth_cover_bottom", true) == 0) { check = false; }

							if (check)
							{
								add_Unknown(elmName + "に認識できない属性があります。[" + nodeList[i].ChildNodes[j].Attributes[k].Name + "]");
							}
						}

						for (int k = 0; k < nodeList[i].ChildNodes[j].ChildNodes.Count; k++)
						{
							// 大文字小文字
							check = true;

							// 要素
							if (string.Compare(nodeList[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarSlabDeckStandard", true) == 0) { check = false; }
							// Any child that is not one of the three row kinds is reported; its
							// attributes are not examined.
							if (string.Compare(nodeList[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarSlabDeck2Way", true) == 0) { check = false; }
							if (string.Compare(nodeList[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarSlabDeck1Way", true) == 0) { check = false; }

							if (check)
							{
								add_Unknown(elmName + "に認識できない子要素があります。[" + nodeList[i].ChildNodes[j].ChildNodes[k].Name + "]");
							}

							// 属性
							if (string.Compare(nodeList[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarSlabDeckStandard", true) == 0)
							{
								// All three row kinds share the same four known attributes: pos,
								// strength, D and pitch.
								for (int l = 0; l < nodeList[i].ChildNodes[j].ChildNodes[k].Attributes.Count; l++)
								{
									// 大文字小文字
									check = true;

									// 属性
									if (string.Compare(nodeList[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pos", true) == 0) { check = false; }
									if (string.Compare(nodeList[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength", true) == 0) { check = false; }
									if (string.Compare(nodeList[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "D", true) == 0) { check = false; }
									if (string.Compare(nodeList[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pitch", true) == 0) { check = false; }

									if (check)
									{
										add_Unknown(elmName + "に認識できない属性があります。[" + nodeList[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
									}
								}
							}
							// 属性
							if (string.Compare(nodeList[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarSlabDeck2Way", true) == 0)
							{
								// Two-way rows use the same attribute list as standard rows.
								for (int l = 0; l < nodeList[i].ChildNodes[j].ChildNodes[k].Attributes.Count; l++)
								{
									// 大文字小文字
									check = true;

									// 属性
									if (string.Compare(nodeList[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pos", true) == 0) { check = false; }
									if (string.Compare(nodeList[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength", true) == 0) { check = false; }
									if (string.Compare(nodeList[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "D", true) == 0) { check = false; }
									if (string.Compare(nodeList[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pitch", true) == 0) { check = false; }

									if (check)
									{
										add_Unknown(elmName + "に認識できない属性があります。[" + nodeList[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
									}
								}
							}
							// 属性
							if (string.Compare(nodeList[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarSlabDeck1Way", true) == 0)
							{
								// One-way rows use the same attribute list as well.
								for (int l = 0; l < nodeList[i].ChildNodes[j].ChildNodes[k].Attributes.Count; l++)
								{
									// 大文字小文字
									check = true;

									// 属性
									if (string.Compare(nodeList[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pos", true) == 0) { check = false; }
									if (string.Compare(nodeList[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength", true) == 0) { check = false; }
									if (string.Compare(nodeList[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "D", true) == 0) { check = false; }
									if (string.Compare(nodeList[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pitch", true) == 0) { check = false; }

									if (check)
									{
										add_Unknown(elmName + "に認識できない属性があります。[" + nodeList[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
									}
								}
							}
						}
					}
					// 製品情報
					if (string.Compare(nodeList[i].ChildNodes[j].Name, "StbSecProductSlabDeck", true) == 0)
					{
						// Product info has no child elements to check here; only its three
						// attributes are validated.
						for (int k = 0; k < nodeList[i].ChildNodes[j].Attributes.Count; k++)
						{
							// 大文字小文字
							check = true;

							// 属性
							if (string.Compare(nodeList[i].ChildNodes[j].Attributes[k].Name, "product_company", true) == 0) { check = false; }
							if (string.Compare(nodeList[i].ChildNodes[j].Attributes[k].Name, "product_code", true) == 0) { check = false; }
							if (string.Compare(nodeList[i].ChildNodes[j].Attributes[k].Name, "depth_deck", true) == 0) { check = false; }

							if (check)
							{
								add_Unknown(elmName + "に認識できない属性があります。[" + nodeList[i].ChildNodes[j].Attributes[k].Name + "]");
							}
						}
					}
				}
			}

			// タイトルバー更新
			pGauge(elmName + " 読み込み", 100);
		}
	}
}
