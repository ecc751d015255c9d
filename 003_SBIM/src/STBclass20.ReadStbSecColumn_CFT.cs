/*
 * Reads each StbSecColumn_CFT element of an XML document into a StbSecColumn_CFT object and
 * appends it to StbModel.StbSections.StbSecColumns_CFT. It then walks the same elements a second
 * time and reports every attribute or child name it does not recognize through add_Unknown. In the
 * first pass, each element's children fill a steel figure (Same, NotSame or ThreeTypes parts), a
 * product base, or a conventional base made of plate, anchor bolt and rib plate. A child name
 * always matches when it is spelled exactly; when the shared flag ReadUpLow is false, it also
 * matches regardless of case. The shared field elmName is set first because it prefixes every
 * warning, and ShowProgress is given 0, then one percentage per element, then 100.
 */
using System.Collections.Generic;

public partial class STBclass20
{
	/// <summary>
	/// Runs two passes over one node list, parsing first and checking names second, so every
	/// section is already in the model before any unknown name is reported. It returns nothing; its
	/// results go into StbModel and through add_Unknown.
	/// </summary>
	private void ReadStbSecColumn_CFT(System.Xml.XmlDocument doc)
	{
		// elmName is kept in the shared field because every warning raised below starts with it.
		elmName = "CFT柱断面(StbSecColumn_CFT)";

		// The same prefix is used for every progress report in this method, so the display shows
		// which element kind is being read.
		string ProgressPrifix = elmName + " 読み込み";

		// 0 is reported before the lookup, so it appears even when the document holds no such
		// elements.
		ShowProgress(ProgressPrifix, 0);


		// 属性と子要素を取得
		System.Xml.XmlNodeList xl = getElementsByTagName(doc, "StbSecColumn_CFT");
		// With no matching elements nothing else happens: the list is not created if it is null,
		// and the closing report of 100 is not sent.
		if (xl.Count > 0)
		{
			// リスト要素が存在しない場合は作成する
			if (StbModel.StbSections.StbSecColumns_CFT == null) StbModel.StbSections.StbSecColumns_CFT = new List<StbModelClass.StbSectionsClass.StbSecColumn_CFT>();

			// 属性・子要素を配列に格納
			for (int i = 0; i < xl.Count; i++)
			{
				// The percentage counts the element being read as done and is truncated by the int
				// cast; with 3 elements, i = 0, 1 and 2 give 33, 66 and 100.
				ShowProgress(ProgressPrifix, (int)(((double)(i + 1) / xl.Count) * 100));

				// dc gathers one section from its attributes and children and is added to the
				// model only after all of its children are read.
				StbModelClass.StbSectionsClass.StbSecColumn_CFT dc = new StbModelClass.StbSectionsClass.StbSecColumn_CFT();
				dc.id = getNodeAttributeInt(xl[i], "id");
				dc.guid = getNodeAttributeString(xl[i], "guid");
				dc.name = getNodeAttributeString(xl[i], "name");
				dc.floor = getNodeAttributeString(xl[i], "floor");
				dc.kind_column = getNodeAttributeString(xl[i], "kind_column");
				dc.strength_concrete = getNodeAttributeString(xl[i], "strength_concrete");
				// isReferenceDirection uses getNodeAttributeBoolean with a third argument, unlike the
				// string and numeric attributes above it.
				dc.isReferenceDirection = getNodeAttributeBoolean(xl[i], "isReferenceDirection", true);

				// Makes an empty object for each recognized child kind, using the same name test
				// as the loop below, which builds a filled object for the same children.
				for (int j = 0; j < xl[i].ChildNodes.Count; j++)
				{
					bool ct = false;
					bool pr = false;
					bool cv = false;

					// The exact-name switch always runs. When ReadUpLow is false the uppercase
					// switch also runs, so a child written as "stbsecbaseproduct_cft" sets pr too.
					// The flags start false for each child, so a child matching neither switch
					// changes nothing.
					switch (xl[i].ChildNodes[j].Name)
					{
						case "StbSecSteelFigureColumn_CFT": ct = true; break;
						case "StbSecBaseProduct_CFT": pr = true; break;
						case "StbSecBaseConventional_CFT": cv = true; break;
					}
					if (ReadUpLow == false)	// 小文字変換
					{
						switch (xl[i].ChildNodes[j].Name.ToUpper())
						{
							case "STBSECSTEELFIGURECOLUMN_CFT": ct = true; break;
							case "STBSECBASEPRODUCT_CFT": pr = true; break;
							case "STBSECBASECONVENTIONAL_CFT": cv = true; break;
						}
					}

					if (ct) dc.StbSecSteelFigureColumn_CFT = new StbModelClass.StbSectionsClass.StbSecColumn_CFT.StbSecSteelFigureColumn_CFTClass();
					if (pr) dc.StbSecBaseProduct_CFT = new StbModelClass.StbSectionsClass.StbSecColumn_CFT.StbSecBaseProduct_CFTClass();
					if (cv) dc.StbSecBaseConventional_CFT = new StbModelClass.StbSectionsClass.StbSecColumn_CFT.StbSecBaseConventional_CFTClass();
				}

				// Each matching child gets a newly built object, so if one element holds two
				// children of the same kind, the later one replaces the earlier.
				for (int j = 0; j < xl[i].ChildNodes.Count; j++)
				{
					var xtp = (System.Xml.XmlNode)null;

					bool ct = false;
					bool pr = false;
					bool cv = false;

					switch (xl[i].ChildNodes[j].Name)
					{
						case "StbSecSteelFigureColumn_CFT": ct = true; break;
						case "StbSecBaseProduct_CFT": pr = true; break;
						case "StbSecBaseConventional_CFT": cv = true; break;
					}
					if (ReadUpLow == false)	// 小文字変換
					{
						switch (xl[i].ChildNodes[j].Name.ToUpper())
						{
							case "STBSECSTEELFIGURECOLUMN_CFT": ct = true; break;
							case "STBSECBASEPRODUCT_CFT": pr = true; break;
							case "STBSECBASECONVENTIONAL_CFT": cv = true; break;
						}
					}

					// A child name can set only one of the three flags, so only one branch runs
					// per child.
					if (ct)
					{
						xtp = xl[i].ChildNodes[j];
						// A new figure is made for each figure child, so the NotSame and
						// ThreeTypes arrays below start out null for each one.
						dc.StbSecSteelFigureColumn_CFT = new StbModelClass.StbSectionsClass.StbSecColumn_CFT.StbSecSteelFigureColumn_CFTClass();
						dc.StbSecSteelFigureColumn_CFT.base_type = getNodeAttributeString(xtp, "base_type");

						// Goes through the steel parts under this figure. Names that match no case
						// are skipped here and reported in the second pass.
						for (int k = 0; k < xtp.ChildNodes.Count; k++)
						{
							bool tsm = false;
							bool tns = false;
							bool tth = false;

							switch (xtp.ChildNodes[k].Name)
							{
								case "StbSecSteelColumn_CFT_Same": tsm = true; break;
								case "StbSecSteelColumn_CFT_NotSame": tns = true; break;
								case "StbSecSteelColumn_CFT_ThreeTypes": tth = true; break;
							}
							if (ReadUpLow == false)	// 小文字変換
							{
								switch (xtp.ChildNodes[k].Name.ToUpper())
								{
									case "STBSECSTEELCOLUMN_CFT_SAME": tsm = true; break;
									case "STBSECSTEELCOLUMN_CFT_NOTSAME": tns = true; break;
									case "STBSECSTEELCOLUMN_CFT_THREETYPES": tth = true; break;
								}
							}

							// Same holds a single shape and strength, so a later Same child under
							// the same figure overwrites an earlier one.
							if (tsm) dc.StbSecSteelFigureColumn_CFT.StbSecSteelColumn_CFT_Same = new StbModelClass.StbSectionsClass.StbSecColumn_CFT.StbSecSteelFigureColumn_CFTClass.StbSecSteelColumn_CFT_SameClass() { shape = getNodeAttributeString(xtp.ChildNodes[k], "shape"), strength = getNodeAttributeString(xtp.ChildNodes[k], "strength") };

							else if (tns)
							{
								xtp = xl[i].ChildNodes[j];
								// The two-slot array is made only for the first NotSame child, so
								// later NotSame children of the same figure fill the other slot
								// instead of clearing the array.
								if (dc.StbSecSteelFigureColumn_CFT.StbSecSteelColumn_CFT_NotSame == null) dc.StbSecSteelFigureColumn_CFT.StbSecSteelColumn_CFT_NotSame = new StbModelClass.StbSectionsClass.StbSecColumn_CFT.StbSecSteelFigureColumn_CFTClass.StbSecSteelColumn_CFT_NotSameClass[2];
								string pos = getNodeAttributeString(xtp.ChildNodes[k], "pos");
								// Slot 1 is the default. A pos of BASE or BOTTOM goes to slot 0
								// and any other value, such as "TOP", goes to slot 1; with
								// ReadUpLow false, "bottom" also goes to 0. Two children that map
								// to the same slot leave the later one there, and a slot with no
								// child stays null.
								int idx = 1;
								if (pos == "BASE") idx = 0;
								if (pos == "BOTTOM") idx = 0;
								if (ReadUpLow == false)	// 小文字変換
								{
									if (pos.ToUpper() == "BASE") idx = 0;
									if (pos.ToUpper() == "BOTTOM") idx = 0;
								}
								// pos is stored as read, not uppercased, so the model keeps the
								// file's own spelling.
								dc.StbSecSteelFigureColumn_CFT.StbSecSteelColumn_CFT_NotSame[idx] = new StbModelClass.StbSectionsClass.StbSecColumn_CFT.StbSecSteelFigureColumn_CFTClass.StbSecSteelColumn_CFT_NotSameClass { pos = pos, shape = getNodeAttributeString(xtp.ChildNodes[k], "shape"), strength = getNodeAttributeString(xtp.ChildNodes[k], "strength") };
							}

							else if (tth)
							{
								xtp = xl[i].ChildNodes[j];
								// The three-slot array is likewise made only for the first
								// ThreeTypes child of the figure.
								if (dc.StbSecSteelFigureColumn_CFT.StbSecSteelColumn_CFT_ThreeTypes == null) dc.StbSecSteelFigureColumn_CFT.StbSecSteelColumn_CFT_ThreeTypes = new StbModelClass.StbSectionsClass.StbSecColumn_CFT.StbSecSteelFigureColumn_CFTClass.StbSecSteelColumn_CFT_ThreeTypesClass[3];
								string pos = getNodeAttributeString(xtp.ChildNodes[k], "pos");
								// Slot 2 is the default. BASE or BOTTOM goes to 0, CENTER goes to
								// 1, and any other pos, such as "TOP", goes to 2. A slot with no
								// matching child stays null, and a repeated slot keeps the later
								// child.
								int idx = 2;
								if (pos == "BASE") idx = 0;
								if (pos == "BOTTOM") idx = 0;
								if (pos == "CENTER") idx = 1;
								if (ReadUpLow == false)	// 小文字変換
								{
									if (pos.ToUpper() == "BASE") idx = 0;
									if (pos.ToUpper() == "BOTTOM") idx = 0;
									if (pos.ToUpper() == "CENTER") idx = 1;
								}
								// Each slot gets a new part object built from this child's pos,
								// shape and strength.
								dc.StbSecSteelFigureColumn_CFT.StbSecSteelColumn_CFT_ThreeTypes[idx] = new StbModelClass.StbSectionsClass.StbSecColumn_CFT.StbSecSteelFigureColumn_CFTClass.StbSecSteelColumn_CFT_ThreeTypesClass { pos = pos, shape = getNodeAttributeString(xtp.ChildNodes[k], "shape"), strength = getNodeAttributeString(xtp.ChildNodes[k], "strength") };
							}
						}
					}
					else if (pr)
					{
						xtp = xl[i].ChildNodes[j];
						// The product base reads its four attributes through helpers that return
						// int, double and string, and a later product child replaces this object.
						dc.StbSecBaseProduct_CFT = new StbModelClass.StbSectionsClass.StbSecColumn_CFT.StbSecBaseProduct_CFTClass()
						{
							direction_type = getNodeAttributeInt(xtp, "direction_type"),
							height_mortar = getNodeAttributeDouble(xtp, "height_mortar"),
							product_company = getNodeAttributeString(xtp, "product_company"),
							product_code = getNodeAttributeString(xtp, "product_code")
						};
					}
					else if (cv)
					{
						xtp = xl[i].ChildNodes[j];
						string pos = getNodeAttributeString(xtp, "pos");
						// The conventional base takes only height_mortar from its own attributes.
						// Its plate, bolts and ribs come from the children read in the loop below.
						dc.StbSecBaseConventional_CFT = new StbModelClass.StbSectionsClass.StbSecColumn_CFT.StbSecBaseConventional_CFTClass() { height_mortar = getNodeAttributeDouble(xtp, "height_mortar") };

						// xtp is moved to each part in turn, so the attribute reads below read the
						// part's attributes and not the base's.
						for (int k = 0; k < xl[i].ChildNodes[j].ChildNodes.Count; k++)
						{
							xtp = xl[i].ChildNodes[j].ChildNodes[k];

							bool stp = false;
							bool sab = false;
							bool srp = false;
							switch (xtp.Name)
							{
								case "StbSecBaseConventional_CFT_Plate": stp = true; break;
								case "StbSecBaseConventional_CFT_AnchorBolt": sab = true; break;
								case "StbSecBaseConventional_CFT_RibPlate": srp = true; break;
							}
							if (ReadUpLow == false)	// 小文字変換
							{
								switch (xtp.Name.ToUpper())
								{
									case "STBSECBASECONVENTIONAL_CFT_PLATE": stp = true; break;
									case "STBSECBASECONVENTIONAL_CFT_ANCHORBOLT": sab = true; break;
									case "STBSECBASECONVENTIONAL_CFT_RIBPLATE": srp = true; break;
								}
							}

							// Plate, anchor bolt and rib plate are each held in a single field, so
							// a repeated part of the same kind replaces the one read before it.
							if (stp) dc.StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_Plate = new StbModelClass.StbSectionsClass.StbSecColumn_CFT.StbSecBaseConventional_CFTClass.StbSecBaseConventional_CFT_PlateClass()
							{
								B_X = getNodeAttributeDouble(xtp, "B_X"),
								B_Y = getNodeAttributeDouble(xtp, "B_Y"),
								C1_X = getNodeAttributeDouble(xtp, "C1_X"),
								C1_Y = getNodeAttributeDouble(xtp, "C1_Y"),
								C2_X = getNodeAttributeDouble(xtp, "C2_X"),
								C2_Y = getNodeAttributeDouble(xtp, "C2_Y"),
								C3_X = getNodeAttributeDouble(xtp, "C3_X"),
								C3_Y = getNodeAttributeDouble(xtp, "C3_Y"),
								C4_X = getNodeAttributeDouble(xtp, "C4_X"),
								C4_Y = getNodeAttributeDouble(xtp, "C4_Y"),
								t = getNodeAttributeDouble(xtp, "t"),
								strength = getNodeAttributeString(xtp, "strength"),
								D_bolthole = getNodeAttributeDouble(xtp, "D_bolthole"),
								offset_X = getNodeAttributeDouble(xtp, "offset_X"),
								offset_Y = getNodeAttributeDouble(xtp, "offset_Y")
							};
							else if (sab) dc.StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_AnchorBolt = new StbModelClass.StbSectionsClass.StbSecColumn_CFT.StbSecBaseConventional_CFTClass.StbSecBaseConventional_CFT_AnchorBoltClass()
							{
								N_X = getNodeAttributeInt(xtp, "N_X"),
								N_Y = getNodeAttributeInt(xtp, "N_Y"),
								D1_X = getNodeAttributeDouble(xtp, "D1_X"),
								D1_Y = getNodeAttributeDouble(xtp, "D1_Y"),
								D2_X = getNodeAttributeDouble(xtp, "D2_X"),
								D2_Y = getNodeAttributeDouble(xtp, "D2_Y"),
								length_bolt = getNodeAttributeDouble(xtp, "length_bolt"),
								kind_bolt = getNodeAttributeString(xtp, "kind_bolt"),
								name_bolt = getNodeAttributeString(xtp, "name_bolt"),
								strength_bolt = getNodeAttributeString(xtp, "strength_bolt"),
								arrangement_bolt = getNodeAttributeString(xtp, "arrangement_bolt")
							};
							else if (srp) dc.StbSecBaseConventional_CFT.StbSecBaseConventional_CFT_RibPlate = new StbModelClass.StbSectionsClass.StbSecColumn_CFT.StbSecBaseConventional_CFTClass.StbSecBaseConventional_CFT_RibPlateClass()
							{
								A1 = getNodeAttributeDouble(xtp, "A1"),
								A2 = getNodeAttributeDouble(xtp, "A2"),
								B1 = getNodeAttributeDouble(xtp, "B1"),
								B2 = getNodeAttributeDouble(xtp, "B2"),
								t = getNodeAttributeDouble(xtp, "t"),
								strength = getNodeAttributeString(xtp, "strength"),
								N_X = getNodeAttributeInt(xtp, "N_X"),
								N_Y = getNodeAttributeInt(xtp, "N_Y"),
								length_e_X = getNodeAttributeDouble(xtp, "length_e_X"),
								length_e_Y = getNodeAttributeDouble(xtp, "length_e_Y")
							};
						}
					}
				}
				// Sections are appended in document order once their children are complete.
				StbModel.StbSections.StbSecColumns_CFT.Add(dc);
			}

			// 属性・子要素解析
			for (int i = 0; i < xl.Count; i++)
			{
				// 属性解析
				for (int j = 0; j < xl[i].Attributes.Count; j++)
				{
					// st starts true and is cleared by any known name. string.Compare with true
					// ignores case, so "ID" counts as known here whatever ReadUpLow holds. With
					// ReadUpLow true, a name in different case is therefore neither read above nor
					// reported here.
					bool st = true;
					if (string.Compare(xl[i].Attributes[j].Name, "id", true) == 0) st = false;
					if (string.Compare(xl[i].Attributes[j].Name, "guid", true) == 0) st = false;
					if (string.Compare(xl[i].Attributes[j].Name, "name", true) == 0) st = false;
					if (string.Compare(xl[i].Attributes[j].Name, "floor", true) == 0) st = false;
					if (string.Compare(xl[i].Attributes[j].Name, "kind_column", true) == 0) st = false;
					if (string.Compare(xl[i].Attributes[j].Name, "strength_concrete", true) == 0) st = false;
					if (string.Compare(xl[i].Attributes[j].Name, "isReferenceDirection", true) == 0) st = false;

					// One message is added for each unknown attribute: elmName, the fixed text,
					// then the attribute name in brackets. The same unknown name on several
					// elements yields several messages.
					if (st) add_Unknown(elmName + "に認識できない属性があります。[" + xl[i].Attributes[j].Name + "]");
				}

				// 子要素解析
				for (int j = 0; j < xl[i].ChildNodes.Count; j++)
				{
					// Each child name is checked against the three known kinds. A known child then
					// has its own attributes and parts checked below; those checks test the name
					// again rather than using st.
					bool st = true;
					if (string.Compare(xl[i].ChildNodes[j].Name, "StbSecSteelFigureColumn_CFT", true) == 0) st = false;
					if (string.Compare(xl[i].ChildNodes[j].Name, "StbSecBaseProduct_CFT", true) == 0) st = false;
					if (string.Compare(xl[i].ChildNodes[j].Name, "StbSecBaseConventional_CFT", true) == 0) st = false;
					if (st) add_Unknown(elmName + "に認識できない子要素があります。[" + xl[i].ChildNodes[j].Name + "]");

					// StbSecSteelFigureColumn_CFT解析
					if (string.Compare(xl[i].ChildNodes[j].Name, "StbSecSteelFigureColumn_CFT", true) == 0)
					{
						// 属性の解析
						for (int k = 0; k < xl[i].ChildNodes[j].Attributes.Count; k++)
						{
							st = true;
							// base_type is the only attribute expected on the steel figure.
							if (string.Compare(xl[i].ChildNodes[j].Attributes[k].Name, "base_type", true) == 0) st = false;

							if (st) add_Unknown(elmName + "に認識できない属性があります。[" + xl[i].ChildNodes[j].Attributes[k].Name + "]");
						}

							// 子要素の解析
							for (int l = 0; l < xl[i].ChildNodes[j].ChildNodes.Count; l++)
							{
								// Each part is first checked by name, then by attributes for its
								// kind. Same allows shape and strength, while NotSame and
								// ThreeTypes also allow pos, which matches the attributes the
								// first pass reads for them.
								st = true;
								if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Name, "StbSecSteelColumn_CFT_Same", true) == 0) st = false;
								if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Name, "StbSecSteelColumn_CFT_NotSame", true) == 0) st = false;
								if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Name, "StbSecSteelColumn_CFT_ThreeTypes", true) == 0) st = false;

								if (st) add_Unknown(elmName + "に認識できない子要素があります。[" + xl[i].ChildNodes[j].ChildNodes[l].Name + "]");

								if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Name, "StbSecSteelColumn_CFT_Same", true) == 0)
								{
									for (int k = 0; k < xl[i].ChildNodes[j].ChildNodes[l].Attributes.Count; k++)
									{
									st = true;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "shape", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "strength", true) == 0) st = false;
									if (st) add_Unknown(elmName + "に認識できない属性があります。[" + xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name + "]");
									}
								}

								if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Name, "StbSecSteelColumn_CFT_NotSame", true) == 0)
								{
									for (int k = 0; k < xl[i].ChildNodes[j].ChildNodes[l].Attributes.Count; k++)
									{
									st = true;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "pos", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "shape", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "strength", true) == 0) st = false;
									if (st) add_Unknown(elmName + "に認識できない属性があります。[" + xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name + "]");
									}
								}

								if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Name, "StbSecSteelColumn_CFT_ThreeTypes", true) == 0)
								{
									for (int k = 0; k < xl[i].ChildNodes[j].ChildNodes[l].Attributes.Count; k++)
									{
									st = true;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "pos", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "shape", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "strength", true) == 0) st = false;
									if (st) add_Unknown(elmName + "に認識できない属性があります。[" + xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name + "]");
									}
								}
							}
					}

					// StbSecBaseProduct_CFT解析
					if (string.Compare(xl[i].ChildNodes[j].Name, "StbSecBaseProduct_CFT", true) == 0)
					{
						// 属性の解析
						for (int k = 0; k < xl[i].ChildNodes[j].Attributes.Count; k++)
						{
							// These four names are the ones the first pass reads into the product
							// base.
							st = true;
							if (string.Compare(xl[i].ChildNodes[j].Attributes[k].Name, "product_company", true) == 0) st = false;
							if (string.Compare(xl[i].ChildNodes[j].Attributes[k].Name, "product_code", true) == 0) st = false;
							if (string.Compare(xl[i].ChildNodes[j].Attributes[k].Name, "direction_type", true) == 0) st = false;
							if (string.Compare(xl[i].ChildNodes[j].Attributes[k].Name, "height_mortar", true) == 0) st = false;

							if (st) add_Unknown(elmName + "に認識できない属性があります。[" + xl[i].ChildNodes[j].Attributes[k].Name + "]");
						}
					}

					// StbSecBaseConventional_CFT解析
					if (string.Compare(xl[i].ChildNodes[j].Name, "StbSecBaseConventional_CFT", true) == 0)
					{
						// 属性の解析
						for (int k = 0; k < xl[i].ChildNodes[j].Attributes.Count; k++)
						{
							// Only height_mortar is expected on the conventional base itself. Its
							// parts are checked in the loop after this one.
							st = true;
							if (string.Compare(xl[i].ChildNodes[j].Attributes[k].Name, "height_mortar", true) == 0) st = false;
							if (st) add_Unknown(elmName + "に認識できない属性があります。[" + xl[i].ChildNodes[j].Attributes[k].Name + "]");
						}

							// 子要素の解析
							for (int l = 0; l < xl[i].ChildNodes[j].ChildNodes.Count; l++)
							{
								// Base parts are checked by name first. Each known part's allowed
								// attribute list below mirrors the attributes the first pass reads
								// for that part.
								st = true;
								if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Name, "StbSecBaseConventional_CFT_Plate", true) == 0) st = false;
								if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Name, "StbSecBaseConventional_CFT_AnchorBolt", true) == 0) st = false;
								if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Name, "StbSecBaseConventional_CFT_RibPlate", true) == 0) st = false;
								if (st) add_Unknown(elmName + "に認識できない子要素があります。[" + xl[i].ChildNodes[j].ChildNodes[l].Name + "]");

								if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Name, "StbSecBaseConventional_CFT_Plate", true) == 0)
								{
									for (int k = 0; k < xl[i].ChildNodes[j].ChildNodes[l].Attributes.Count; k++)
									{
									// The plate allows fifteen names: B_X, B_Y, the C1 to C4 X and
									// Y pairs, t, strength, D_bolthole and the two offsets.
									st = true;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "B_X", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "B_Y", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "C1_X", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "C1_Y", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "C2_X", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "C2_Y", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "C3_X", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "C3_Y", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "C4_X", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "C4_Y", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "t", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "strength", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "D_bolthole", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "offset_X", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "offset_Y", true) == 0) st = false;
									if (st) add_Unknown(elmName + "に認識できない属性があります。[" + xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name + "]");
									}
								}

								if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Name, "StbSecBaseConventional_CFT_AnchorBolt", true) == 0)
								{
									for (int k = 0; k < xl[i].ChildNodes[j].ChildNodes[l].Attributes.Count; k++)
									{
									// The anchor bolt allows eleven names. They are listed in a
									// different order from the first pass, which makes no
									// difference because any match clears st.
									st = true;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "kind_bolt", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "name_bolt", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "length_bolt", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "strength_bolt", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "arrangement_bolt", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "D1_X", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "D2_X", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "D1_Y", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "D2_Y", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "N_X", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "N_Y", true) == 0) st = false;
									if (st) add_Unknown(elmName + "に認識できない属性があります。[" + xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name + "]");
									}
								}

								if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Name, "StbSecBaseConventional_CFT_RibPlate", true) == 0)
								{
									for (int k = 0; k < xl[i].ChildNodes[j].ChildNodes[l].Attributes.Count; k++)
									{
									// The rib plate allows ten names, the same ten that the first
									// pass reads into it.
									st = true;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "A1", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "A2", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "B1", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "B2", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "t", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "strength", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "N_X", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "N_Y", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "length_e_X", true) == 0) st = false;
									if (string.Compare(xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name, "length_e_Y", true) == 0) st = false;
									if (st) add_Unknown(elmName + "に認識できない属性があります。[" + xl[i].ChildNodes[j].ChildNodes[l].Attributes[k].Name + "]");
									}
								}
							}
					}
				}
			}

			// 100 is reported after both passes, and only when at least one element was found.
			ShowProgress(ProgressPrifix, 100);
		}
	}
}
