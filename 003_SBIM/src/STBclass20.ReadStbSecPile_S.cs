/*
 * Builds the model's list of StbSecPile_S pile sections from an XmlDocument and then reports any
 * names it does not recognise. It works in a fixed order. A read loop first creates each section's
 * empty figure holder, then fills Straight, Rotational or Taper shapes into it, and a checking
 * loop afterwards walks the same node list. Values come from the AttrInt, AttrText and AttrDouble
 * helpers, unknown names go to add_Unknown, and ReportProgress carries the percentage. The shared
 * elmName field labels every progress call and message, and the ReadUpLow field decides whether
 * reading also accepts names that differ only in case.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using System.Windows.Forms;

public partial class STBclass20
{
    /// <summary>
    /// Loads every StbSecPile_S element into StbModel.StbSections.StbSecPiles_S, then runs a second
    /// pass over the same nodes that only reports unrecognised attributes and child elements.
    /// Reading never stops because of an unknown name. When no StbSecPile_S element exists, nothing
    /// is reported past the initial 0%, and the list is left untouched.
    /// </summary>
    private void ReadStbSecPile_S(XmlDocument doc)
    {

        // 杭断面リスト
        elmName = "S杭断面(StbSecPile_S)";
        // The label is elmName plus a fixed suffix, and elmName is a field, so the add_Unknown
        // messages further down reuse the value this method set just above.
        ReportProgress(elmName + " 読み込み", 0);
        // Every later loop indexes this same list, so the i-th model entry and the i-th round of
        // checking refer to the same element.
        XmlNodeList nod = getElementsByTagName(doc, "StbSecPile_S");
        if (nod.Count > 0)
        {
            // The list is created only when absent, so piles read here are appended after any
            // already in the model rather than replacing them.
            if (StbModel.StbSections.StbSecPiles_S == null)
            {
                StbModel.StbSections.StbSecPiles_S = new List<StbModelClass.StbSectionsClass.StbSecPile_S>();
            }
            // This loop both builds entries and drives the progress percentage, so the percentage
            // reflects reading only, and none of it is sent during the checking loop.
            for (int i = 0; i < nod.Count; i++)
            {
                // Percent is based on elements started so far. With 4 elements, i = 0 reports 25
                // and i = 3 reports 100. The cast to double keeps the division from truncating to
                // 0.
                ReportProgress(elmName + " 読み込み", (int)(((double)(i + 1) / (double)nod.Count) * 100));
                // The entry starts with only the element's own three attributes, and its figure
                // holder stays unset until a matching child is found in the loop below, or stays
                // unset if there is none.
                StbModelClass.StbSectionsClass.StbSecPile_S add = new StbModelClass.StbSectionsClass.StbSecPile_S
                {
                    id = AttrInt(nod[i], "id"),
                    guid = AttrText(nod[i], "guid"),
                    name = AttrText(nod[i], "name"),
                };

                // 杭断面配置ビットの追加
                for (int n = 0; n < nod[i].ChildNodes.Count; n++)
                {
                    // Reset for each child, so a match on one child never carries over to the
                    // next.
                    bool isFound = false;
                    if (nod[i].ChildNodes[n].Name == "StbSecFigurePile_S")
                    {
                        isFound = true;
                    }
                    // ReadUpLow false turns on case-insensitive matching in addition to the exact
                    // match. The exact check above still applies either way.
                    if (ReadUpLow == false && nod[i].ChildNodes[n].Name.ToUpper() == "STBSECFIGUREPILE_S")
                    {
                        isFound = true;
                    }
                    // When a section holds two figure children, the second replaces the first
                    // holder; both are still empty at this point, so nothing read is lost.
                    if (isFound == true)
                    {
                        // Each section gets its own holder object, so holders are never shared
                        // between entries.
                        add.StbSecFigurePile_S = new StbModelClass.StbSectionsClass.StbSecPile_S.StbSecFigurePile_SClass();
                    }
                }

                // Second pass over the children. It relies on the first pass having already
                // created add.StbSecFigurePile_S, so the shape objects below can be assigned into
                // it. Merging the two loops would make the result depend on child order.
                for (int n = 0; n < nod[i].ChildNodes.Count; n++)
                {
                    // nod2 is set only for a figure child; for any other child it stays null and
                    // no shape loop runs.
                    XmlNodeList nod2 = null;

                    bool isFound = false;
                    if (nod[i].ChildNodes[n].Name == "StbSecFigurePile_S")
                    {
                        isFound = true;
                    }
                    // This test must match the first loop's test exactly, because the shapes below
                    // are written into the holder that loop created for the same names; a name
                    // accepted here but not there would find no holder made by that loop.
                    if (ReadUpLow == false && nod[i].ChildNodes[n].Name.ToUpper() == "STBSECFIGUREPILE_S")
                    {
                        isFound = true;
                    }
                    if (isFound == true)
                    {
                        // Shapes are looked for only among the figure's direct children, one level
                        // below it, and not any deeper.
                        nod2 = nod[i].ChildNodes[n].ChildNodes;
                        // Each grandchild is classified on its own, so one figure can fill
                        // Straight, Rotational and Taper on the same holder from three different
                        // grandchildren.
                        for (int m = 0; m < nod2.Count; m++)
                        {
                            // All three flags restart false for each grandchild, and a name
                            // outside the cases leaves them false, so that grandchild is skipped
                            // here and only reported by the checking loop later.
                            bool isGroup_Straight = false;
                            bool isGroup_Rotational = false;
                            bool isGroup_Taper = false;
                            // The exact-case switch runs first, and the upper-case switch below
                            // can only add a flag, never clear one.
                            switch (nod2[m].Name)
                            {
                                case "StbSecPile_S_Straight":
                                    isGroup_Straight = true;
                                    break;
                                case "StbSecPile_S_Rotational":
                                    isGroup_Rotational = true;
                                    break;
                                case "StbSecPile_S_Taper":
                                    isGroup_Taper = true;
                                    break;
                            }
                            // When ReadUpLow is false, names are also matched after ToUpper, so
                            // "stbsecpile_s_taper" is accepted as Taper. When it is true, only the
                            // exact spelling is read.
                            if (ReadUpLow == false)
                            {
                                // The parameterless ToUpper uses the current culture, so the
                                // case-insensitive match follows that culture's upper-case rules.
                                switch (nod2[m].Name.ToUpper())
                                {
                                    case "STBSECPILE_S_STRAIGHT":
                                        isGroup_Straight = true;
                                        break;
                                    case "STBSECPILE_S_ROTATIONAL":
                                        isGroup_Rotational = true;
                                        break;
                                    case "STBSECPILE_S_TAPER":
                                        isGroup_Taper = true;
                                        break;
                                }
                            }
                            // At most one shape is stored per child element, Straight first. A
                            // repeated shape name inside the figure overwrites the earlier one, so
                            // the last occurrence of each shape kind wins.
                            if (isGroup_Straight == true)
                            {
                                // Straight has a single diameter D, while Rotational and Taper
                                // carry D1 and D2 instead, and the other six attributes are read
                                // the same way for all three shapes. Each shape's attributes come
                                // from its own grandchild nod2[m], not from the figure element.
                                add.StbSecFigurePile_S.StbSecPile_S_Straight
                                    = new StbModelClass.StbSectionsClass.StbSecPile_S.StbSecFigurePile_SClass.StbSecPile_S_StraightClass
                                {
                                    id_order = AttrInt(nod2[m], "id_order"),
                                    product_company = AttrText(nod2[m], "product_company"),
                                    product_code = AttrText(nod2[m], "product_code"),
                                    length_pile = AttrDouble(nod2[m], "length_pile"),
                                    D = AttrDouble(nod2[m], "D"),
                                    t = AttrDouble(nod2[m], "t"),
                                    strength = AttrText(nod2[m], "strength"),
                                };
                            }
                            else if (isGroup_Rotational == true)
                            {
                                // Rotational and Taper read the same eight attributes but into
                                // separate classes and fields, so the model still records which
                                // shape the file gave.
                                add.StbSecFigurePile_S.StbSecPile_S_Rotational
                                = new StbModelClass.StbSectionsClass.StbSecPile_S.StbSecFigurePile_SClass.StbSecPile_S_RotationalClass
                                {
                                    id_order = AttrInt(nod2[m], "id_order"),
                                    product_company = AttrText(nod2[m], "product_company"),
                                    product_code = AttrText(nod2[m], "product_code"),
                                    length_pile = AttrDouble(nod2[m], "length_pile"),
                                    D1 = AttrDouble(nod2[m], "D1"),
                                    D2 = AttrDouble(nod2[m], "D2"),
                                    t = AttrDouble(nod2[m], "t"),
                                    strength = AttrText(nod2[m], "strength"),
                                };
                            }
                            else if (isGroup_Taper == true)
                            {
                                add.StbSecFigurePile_S.StbSecPile_S_Taper
                                = new StbModelClass.StbSectionsClass.StbSecPile_S.StbSecFigurePile_SClass.StbSecPile_S_TaperClass
                                {
                                    id_order = AttrInt(nod2[m], "id_order"),
                                    product_company = AttrText(nod2[m], "product_company"),
                                    product_code = AttrText(nod2[m], "product_code"),
                                    length_pile = AttrDouble(nod2[m], "length_pile"),
                                    D1 = AttrDouble(nod2[m], "D1"),
                                    D2 = AttrDouble(nod2[m], "D2"),
                                    t = AttrDouble(nod2[m], "t"),
                                    strength = AttrText(nod2[m], "strength"),
                                };
                            }
                        }
                    }
                }
                // Added even when the figure holder or its shapes were never filled, so every
                // StbSecPile_S element yields exactly one entry, in document order.
                StbModel.StbSections.StbSecPiles_S.Add(add);
            }

            // データに認識できない項目はないか確認
            for (int i = 0; i < nod.Count; i++)
            {
                // Only id, guid and name are known on StbSecPile_S. Any other attribute name is
                // reported once per occurrence.
                for (int n = 0; n < nod[i].Attributes.Count; n++)
                {
                    // In this checking loop isFound means unknown, the reverse of its meaning in
                    // the reading loops: it starts true and any known name clears it.
                    bool isFound = true;
                    // The third argument true makes String.Compare ignore case, so here ID or Guid
                    // counts as known whatever ReadUpLow is set to.
                    if (String.Compare(nod[i].Attributes[n].Name, "id", true) == 0)
                    {
                        isFound = false;
                    }
                    // The three tests are independent, so the set of known names can be extended
                    // by adding one more test of the same form.
                    if (String.Compare(nod[i].Attributes[n].Name, "guid", true) == 0)
                    {
                        isFound = false;
                    }
                    if (String.Compare(nod[i].Attributes[n].Name, "name", true) == 0)
                    {
                        isFound = false;
                    }
                    // An attribute is reported at most once per element, since XML allows each
                    // attribute name only once on an element.
                    if (isFound)
                    {
                        // The message names only the attribute and gives no id for the
                        // StbSecPile_S element that carried it.
                        add_Unknown(elmName + "に認識できない属性があります。[" + nod[i].Attributes[n].Name + "]");
                    }
                }
                // ChildNodes includes every node type, so non-element children such as comments or
                // text are also reported under their node name.
                for (int n = 0; n < nod[i].ChildNodes.Count; n++)
                {
                    bool isFound = true;
                    // Only StbSecFigurePile_S is known at this level, compared ignoring case. A
                    // comment node is reported under the name #comment, and whitespace text, if
                    // the document keeps it, under #text.
                    if (String.Compare(nod[i].ChildNodes[n].Name, "StbSecFigurePile_S", true) == 0)
                    {
                        isFound = false;
                    }
                    if (isFound)
                    {
                        // The bracketed name is the node's Name as written, so its original casing
                        // shows in the message.
                        add_Unknown(elmName + "に認識できない子要素があります。[" + nod[i].ChildNodes[n].Name + "]");
                    }
                    // The figure element's own children are only checked when the figure name
                    // itself matched. Children under an unknown element are not inspected further.
                    if (String.Compare(nod[i].ChildNodes[n].Name, "StbSecFigurePile_S", true) == 0)
                    {
                        // 杭配置下位
                        for (int m = 0; m < nod[i].ChildNodes[n].ChildNodes.Count; m++)
                        {
                            // isFound is reused from the outer check and reset for each
                            // grandchild, so an earlier result cannot leak into this one.
                            isFound = true;
                            // A grandchild that is none of the three shapes is reported below but
                            // not descended into, so its attributes are never checked.
                            if (String.Compare(nod[i].ChildNodes[n].ChildNodes[m].Name, "StbSecPile_S_Straight", true) == 0)
                            {
                                isFound = false;
                            }
                            if (String.Compare(nod[i].ChildNodes[n].ChildNodes[m].Name, "StbSecPile_S_Rotational", true) == 0)
                            {
                                isFound = false;
                            }
                            if (String.Compare(nod[i].ChildNodes[n].ChildNodes[m].Name, "StbSecPile_S_Taper", true) == 0)
                            {
                                isFound = false;
                            }
                            if (isFound)
                            {
                                // Unknown grandchildren use the same wording as unknown children,
                                // so the message text does not show which level the name came
                                // from.
                                add_Unknown(elmName + "に認識できない子要素があります。[" + nod[i].ChildNodes[n].ChildNodes[m].Name + "]");
                            }

                            // 杭配置下位のデータチェック

                            if (String.Compare(nod[i].ChildNodes[n].ChildNodes[m].Name, "StbSecPile_S_Straight", true) == 0)
                            {
                                // Straight allows seven names including D, while Rotational and
                                // Taper allow eight with D1 and D2 in its place, matching what the
                                // reading loop stores. For example, D1 on a Straight element is
                                // reported, and so is D on a Taper element.
                                for (int p = 0; p < nod[i].ChildNodes[n].ChildNodes[m].Attributes.Count; p++)
                                {
                                    // Reset for each attribute, so each name is judged on its own
                                    // against the list.
                                    isFound = true;
                                    // The order of these tests does not matter, because every test
                                    // runs and any match clears the flag.
                                    if (String.Compare(nod[i].ChildNodes[n].ChildNodes[m].Attributes[p].Name, "id_order", true) == 0)
                                    {
                                        isFound = false;
                                    }
                                    if (String.Compare(nod[i].ChildNodes[n].ChildNodes[m].Attributes[p].Name, "product_company", true) == 0)
                                    {
                                        isFound = false;
                                    }
                                    if (String.Compare(nod[i].ChildNodes[n].ChildNodes[m].Attributes[p].Name, "product_code", true) == 0)
                                    {
                                        isFound = false;
                                    }
                                    if (String.Compare(nod[i].ChildNodes[n].ChildNodes[m].Attributes[p].Name, "length_pile", true) == 0)
                                    {
                                        isFound = false;
                                    }
                                    if (String.Compare(nod[i].ChildNodes[n].ChildNodes[m].Attributes[p].Name, "D", true) == 0)
                                    {
                                        isFound = false;
                                    }
                                    if (String.Compare(nod[i].ChildNodes[n].ChildNodes[m].Attributes[p].Name, "t", true) == 0)
                                    {
                                        isFound = false;
                                    }
                                    if (String.Compare(nod[i].ChildNodes[n].ChildNodes[m].Attributes[p].Name, "strength", true) == 0)
                                    {
                                        isFound = false;
                                    }
                                    if (isFound)
                                    {
                                        // Here too the message names only the attribute, not the
                                        // shape or the section it came from.
                                        add_Unknown(elmName + "に認識できない属性があります。[" + nod[i].ChildNodes[n].ChildNodes[m].Attributes[p].Name + "]");
                                    }
                                }
                            }
                            // These shape tests are separate if statements rather than else-if,
                            // but a name can equal at most one shape name, so at most one
                            // attribute list runs for each grandchild.
                            if (String.Compare(nod[i].ChildNodes[n].ChildNodes[m].Name, "StbSecPile_S_Rotational", true) == 0)
                            {
                                // For Rotational every allowed name is accepted in any casing; for
                                // example an attribute written as d1 passes this check.
                                for (int p = 0; p < nod[i].ChildNodes[n].ChildNodes[m].Attributes.Count; p++)
                                {
                                    isFound = true;
                                    if (String.Compare(nod[i].ChildNodes[n].ChildNodes[m].Attributes[p].Name, "id_order", true) == 0)
                                    {
                                        isFound = false;
                                    }
                                    if (String.Compare(nod[i].ChildNodes[n].ChildNodes[m].Attributes[p].Name, "product_company", true) == 0)
                                    {
                                        isFound = false;
                                    }
                                    if (String.Compare(nod[i].ChildNodes[n].ChildNodes[m].Attributes[p].Name, "product_code", true) == 0)
                                    {
                                        isFound = false;
                                    }
                                    if (String.Compare(nod[i].ChildNodes[n].ChildNodes[m].Attributes[p].Name, "length_pile", true) == 0)
                                    {
                                        isFound = false;
                                    }
                                    if (String.Compare(nod[i].ChildNodes[n].ChildNodes[m].Attributes[p].Name, "D1", true) == 0)
                                    {
                                        isFound = false;
                                    }
                                    if (String.Compare(nod[i].ChildNodes[n].ChildNodes[m].Attributes[p].Name, "D2", true) == 0)
                                    {
                                        isFound = false;
                                    }
                                    if (String.Compare(nod[i].ChildNodes[n].ChildNodes[m].Attributes[p].Name, "t", true) == 0)
                                    {
                                        isFound = false;
                                    }
                                    if (String.Compare(nod[i].ChildNodes[n].ChildNodes[m].Attributes[p].Name, "strength", true) == 0)
                                    {
                                        isFound = false;
                                    }
                                    if (isFound)
                                    {
                                        add_Unknown(elmName + "に認識できない属性があります。[" + nod[i].ChildNodes[n].ChildNodes[m].Attributes[p].Name + "]");
                                    }
                                }
                            }
                            // Taper accepts the same eight names as Rotational. If either shape's
                            // read fields change above, this list and the one before it must
                            // change to match, or attributes that are in use get reported.
                            if (String.Compare(nod[i].ChildNodes[n].ChildNodes[m].Name, "StbSecPile_S_Taper", true) == 0)
                            {
                                for (int p = 0; p < nod[i].ChildNodes[n].ChildNodes[m].Attributes.Count; p++)
                                {
                                    isFound = true;
                                    if (String.Compare(nod[i].ChildNodes[n].ChildNodes[m].Attributes[p].Name, "id_order", true) == 0)
                                    {
                                        isFound = false;
                                    }
                                    if (String.Compare(nod[i].ChildNodes[n].ChildNodes[m].Attributes[p].Name, "product_company", true) == 0)
                                    {
                                        isFound = false;
                                    }
                                    if (String.Compare(nod[i].ChildNodes[n].ChildNodes[m].Attributes[p].Name, "product_code", true) == 0)
                                    {
                                        isFound = false;
                                    }
                                    if (String.Compare(nod[i].ChildNodes[n].ChildNodes[m].Attributes[p].Name, "length_pile", true) == 0)
                                    {
                                        isFound = false;
                                    }
                                    if (String.Compare(nod[i].ChildNodes[n].ChildNodes[m].Attributes[p].Name, "D1", true) == 0)
                                    {
                                        isFound = false;
                                    }
                                    if (String.Compare(nod[i].ChildNodes[n].ChildNodes[m].Attributes[p].Name, "D2", true) == 0)
                                    {
                                        isFound = false;
                                    }
                                    if (String.Compare(nod[i].ChildNodes[n].ChildNodes[m].Attributes[p].Name, "t", true) == 0)
                                    {
                                        isFound = false;
                                    }
                                    if (String.Compare(nod[i].ChildNodes[n].ChildNodes[m].Attributes[p].Name, "strength", true) == 0)
                                    {
                                        isFound = false;
                                    }
                                    if (isFound)
                                    {
                                        // Every rejected name adds one message, and since the
                                        // model was fully read before this loop, these messages
                                        // never change what was stored.
                                        add_Unknown(elmName + "に認識できない属性があります。[" + nod[i].ChildNodes[n].ChildNodes[m].Attributes[p].Name + "]");
                                    }
                                }
                            }
                        }
                    }
                }
            }
            // Final 100% is sent after validation, because the per-element reports can reach 100
            // before the checking pass has run.
            ReportProgress(elmName + " 読み込み", 100);
        }
    }
}
