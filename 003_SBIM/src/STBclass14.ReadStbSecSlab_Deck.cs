/*
 * Turns each StbSecSlab_Deck element of a loaded XML document into a deck-slab section object and
 * appends it to StbModel.StbSections.StbSecSlabs_Deck, reporting progress along the way. Each
 * element is read in stages: its own attributes first, then a pass over its children that creates
 * the bar-arrangement and deck-product containers, then a second pass that fills them. In that
 * second pass, bar entries go into fixed-size arrays at indexes chosen by their pos value. A
 * separate sweep runs only after every element is stored. It compares each attribute and child
 * name against the known set and reports anything else through エラー報告, so unknown content never
 * stops loading.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml;

public partial class STBclass14
{
    /// <summary>
    /// StbSecSlab_Deckクラスデータを読み込む
    /// </summary>
    /// <param name="document">xmlDocument</param>
    private void StbSecSlab_Deckリーダー(XmlDocument document)
    {
        // elmName is a shared field, and setting it first makes every progress and error message
        // below carry this section's label.
        elmName = "デッキプレートスラブ断面(StbSecSlab_Deck)";

        // Progress starts at 0 even when no elements are found, but the closing 100 is reported
        // only when at least one element exists.
        進捗報告(elmName + " 読み込み", 0);

        // Both the reading loop and the checking sweep index into this one node list, so they
        // visit the elements in the same order.
        XmlNodeList currentNode = 配列取得(document, "StbSecSlab_Deck");

        // With no matching elements, nothing else happens: the list is not created and no errors
        // are reported.
        if (currentNode.Count > 0)
        {
            // The list is created only when it is missing, so sections already in it are kept and
            // new ones are appended after them.
            if (StbModel.StbSections.StbSecSlabs_Deck == null)
            {
                StbModel.StbSections.StbSecSlabs_Deck = new List<StbModelClass.StbSectionsClass.StbSecSlab_Deck>();
            }
            for (int i = 0; i < currentNode.Count; i++)
            {
                // Percent is computed in double and then truncated by the int cast; with 3
                // elements, the steps reported are 33, 66 and 100.
                進捗報告(elmName + " 読み込み", (int)(((double)(i + 1) / (double)currentNode.Count) * 100));

                // A fresh object is made for each element, and it is added to the list only after
                // all of its children have been read.
                StbModelClass.StbSectionsClass.StbSecSlab_Deck newStbSecSlab_Deck = new StbModelClass.StbSectionsClass.StbSecSlab_Deck();
                // id is read as an integer, while guid, name, product_type and strength_concrete
                // are kept as strings without conversion.
                newStbSecSlab_Deck.id = getNodeAttributeInt(currentNode[i], "id");
                newStbSecSlab_Deck.guid = getNodeAttributeString(currentNode[i], "guid");
                newStbSecSlab_Deck.name = getNodeAttributeString(currentNode[i], "name");
                newStbSecSlab_Deck.product_type = getNodeAttributeString(currentNode[i], "product_type");
                newStbSecSlab_Deck.strength_concrete = getNodeAttributeString(currentNode[i], "strength_concrete");
                // Depths are stored in the units the file gives them in (mm), like the other sections.
                newStbSecSlab_Deck.depth_concrete = getNodeAttributeDouble(currentNode[i], "depth_concrete");
                newStbSecSlab_Deck.depth_cover_top = getNodeAttributeDouble(currentNode[i], "depth_cover_top");
                newStbSecSlab_Deck.depth_cover_bottom = getNodeAttributeDouble(currentNode[i], "depth_cover_bottom");

                // This first child pass only creates the container objects, so the second pass can
                // write into them directly. If the same child name appears twice, the later child
                // replaces the earlier container, and the second pass then writes into that last
                // one.
                for (int ii = 0; ii < currentNode[i].ChildNodes.Count; ii++)
                {
                    // The flags are reset for each child, so a match on one child never carries
                    // over to the next.
                    Boolean isStbSecBar_Arrangement = false;
                    Boolean isStbSecDeck_Product = false;
                    switch (currentNode[i].ChildNodes[ii].Name)
                    {
                        case "StbSecBar_Arrangement":
                            isStbSecBar_Arrangement = true;
                            break;

                        case "StbSecDeck_Product":
                            isStbSecDeck_Product = true;
                            break;
                    }
                    // When readUpLow is false, names are also compared after ToUpper, so a child
                    // spelled in any letter case is accepted. When it is true, only the exact
                    // spelling matched by the switch above counts.
                    if (readUpLow == false)
                    {
                        switch (currentNode[i].ChildNodes[ii].Name.ToUpper())
                        {
                            case "STBSECBAR_ARRANGEMENT":
                                isStbSecBar_Arrangement = true;
                                break;

                            case "STBSECDECK_PRODUCT":
                                isStbSecDeck_Product = true;
                                break;
                        }
                    }
                    // These two assignments are the only places in this method that create the
                    // containers; the second pass relies on them having run for any child it
                    // fills.
                    if (isStbSecBar_Arrangement)
                    {
                        newStbSecSlab_Deck.StbSecBar_Arrangement = new StbModelClass.StbSectionsClass.StbSecSlab_Deck.StbSecBar_ArrangementClass();
                    }
                    if (isStbSecDeck_Product)
                    {
                        newStbSecSlab_Deck.StbSecDeck_Product = new StbModelClass.StbSectionsClass.StbSecSlab_Deck.StbSecDeck_ProductClass();
                    }
                }

                // The second child pass does the actual reading. Its flags repeat the first pass's
                // name matching, so both passes agree on which children count as arrangement or
                // product.
                for (int ii = 0; ii < currentNode[i].ChildNodes.Count; ii++)
                {
                    // currentChildNodes holds the arrangement's children, and currentNodeChild
                    // holds the product element being read.
                    XmlNodeList currentChildNodes = null;    //子要素
                    XmlNode currentNodeChild = null;
                    Boolean isStbSecStandard_Slab = false;
                    Boolean isStbSec2Way_Slab = false;
                    Boolean isStbSec1Way_Slab = false;
                    Boolean isStbSecBar_Arrangement = false;
                    Boolean isStbSecDeck_Product = false;

                    switch (currentNode[i].ChildNodes[ii].Name)
                    {
                        case "StbSecBar_Arrangement":
                            isStbSecBar_Arrangement = true;
                            break;

                        case "StbSecDeck_Product":
                            isStbSecDeck_Product = true;
                            break;
                    }
                    if (readUpLow == false)
                    {
                        switch (currentNode[i].ChildNodes[ii].Name.ToUpper())
                        {
                            case "STBSECBAR_ARRANGEMENT":
                                isStbSecBar_Arrangement = true;
                                break;

                            case "STBSECDECK_PRODUCT":
                                isStbSecDeck_Product = true;
                                break;
                        }
                    }
                    if (isStbSecBar_Arrangement)
                    {
                        // The arrangement's own children are walked twice: once to choose and
                        // allocate the array for each slab kind, and once to fill its slots.
                        currentChildNodes = currentNode[i].ChildNodes[ii].ChildNodes;

                        for (int iii = 0; iii < currentChildNodes.Count; iii++)
                        {
                            // The kind flags are reset for every grandchild, so each one is
                            // classified on its own name only.
                            isStbSecStandard_Slab = false;
                            isStbSec2Way_Slab = false;
                            isStbSec1Way_Slab = false;
                            switch (currentChildNodes[iii].Name)
                            {
                                case "StbSecStandard_Slab":
                                    isStbSecStandard_Slab = true;
                                    break;

                                case "StbSec2Way_Slab":
                                    isStbSec2Way_Slab = true;
                                    break;

                                case "StbSec1Way_Slab":
                                    isStbSec1Way_Slab = true;
                                    break;
                            }
                            if (readUpLow == false)
                            {
                                switch (currentChildNodes[iii].Name.ToUpper())
                                {
                                    case "STBSECSTANDARD_SLAB":
                                        isStbSecStandard_Slab = true;
                                        break;

                                    case "STBSEC2WAY_SLAB":
                                        isStbSec2Way_Slab = true;
                                        break;

                                    case "STBSEC1WAY_SLAB":
                                        isStbSec1Way_Slab = true;
                                        break;
                                }
                            }
                            // Array sizes match the number of pos values each kind maps below: 12
                            // for standard, 4 for two-way and 5 for one-way. If kinds are mixed,
                            // arrays are allocated for every kind present, and
                            // StbSecBar_ArrangementType ends up with the last kind in document
                            // order.
                            if (isStbSecStandard_Slab)
                            {
                                newStbSecSlab_Deck.StbSecBar_Arrangement.StbSecBar_ArrangementType = 1;     //スタンダードスラブ
                                newStbSecSlab_Deck.StbSecBar_Arrangement.StbSecStandard_Slab = new StbModelClass.StbSectionsClass.StbSecSlab_Deck.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class[12];
                            }
                            if (isStbSec2Way_Slab)
                            {
                                newStbSecSlab_Deck.StbSecBar_Arrangement.StbSecBar_ArrangementType = 2;     //2WAYスラブ
                                newStbSecSlab_Deck.StbSecBar_Arrangement.StbSec2Way_Slab = new StbModelClass.StbSectionsClass.StbSecSlab_Deck.StbSecBar_ArrangementClass.StbSec2Way_Slab_Class[4];
                            }
                            if (isStbSec1Way_Slab)
                            {
                                newStbSecSlab_Deck.StbSecBar_Arrangement.StbSecBar_ArrangementType = 3;     //1WAYスラブ
                                newStbSecSlab_Deck.StbSecBar_Arrangement.StbSec1Way_Slab = new StbModelClass.StbSectionsClass.StbSecSlab_Deck.StbSecBar_ArrangementClass.StbSec1Way_Slab_Class[5];
                            }
                        }

                        // Allocation happens in the loop above rather than here. Reallocating
                        // inside this loop would wipe the slots already filled by earlier children
                        // of the same kind.
                        for (int iii = 0; iii < currentChildNodes.Count; iii++)
                        {
                            String pos = "";
                            // iPos starts at 0 for each child, so a pos not listed for its kind
                            // keeps 0 and is written into the first slot.
                            int iPos = 0;
                            // pos is upper-cased before matching and before being stored, whatever
                            // readUpLow says. For example, short_top_column matches
                            // SHORT_TOP_COLUMN and is saved as SHORT_TOP_COLUMN.
                            pos = getNodeAttributeString(currentChildNodes[iii], "pos").ToUpper();
                            isStbSecStandard_Slab = false;
                            isStbSec2Way_Slab = false;
                            isStbSec1Way_Slab = false;
                            switch (currentChildNodes[iii].Name)
                            {
                                case "StbSecStandard_Slab":
                                    isStbSecStandard_Slab = true;
                                    break;

                                case "StbSec2Way_Slab":
                                    isStbSec2Way_Slab = true;
                                    break;

                                case "StbSec1Way_Slab":
                                    isStbSec1Way_Slab = true;
                                    break;
                            }
                            if (readUpLow == false)
                            {
                                switch (currentChildNodes[iii].Name.ToUpper())
                                {
                                    case "STBSECSTANDARD_SLAB":
                                        isStbSecStandard_Slab = true;
                                        break;

                                    case "STBSEC2WAY_SLAB":
                                        isStbSec2Way_Slab = true;
                                        break;

                                    case "STBSEC1WAY_SLAB":
                                        isStbSec1Way_Slab = true;
                                        break;
                                }
                            }
                            if (isStbSecStandard_Slab)
                            {
                                // The twelve standard positions each get their own index. The
                                // short direction takes 0 to 5 and the long direction 6 to 11.
                                // Each block runs top column, top mid end, top mid center, then
                                // the same three for bottom, so LONG_BOTTOM_MID_END lands at 10.
                                if (pos == "SHORT_TOP_COLUMN")
                                {
                                    iPos = 0;    //スタンダードスラブ キープラン短辺方向上柱頭  配置
                                }
                                if (pos == "SHORT_TOP_MID_END")
                                {
                                    iPos = 1;   //スタンダードスラブ キープラン短辺方向上 端間配置
                                }
                                if (pos == "SHORT_TOP_MID_CENTER")
                                {
                                    iPos = 2;     //スタンダードスラブ キープラン短辺方向上 中間配置
                                }
                                if (pos == "SHORT_BOTTOM_COLUMN")
                                {
                                    iPos = 3;    //スタンダードスラブ キープラン短辺方向下 柱頭配置
                                }
                                if (pos == "SHORT_BOTTOM_MID_END")
                                {
                                    iPos = 4;   //スタンダードスラブ キープラン短辺方向下 端間配置
                                }
                                if (pos == "SHORT_BOTTOM_MID_CENTER")
                                {
                                    iPos = 5;     //スタンダードスラブ キープラン短辺方向下 中間配置
                                }
                                if (pos == "LONG_TOP_COLUMN")
                                {
                                    iPos = 6;    //スタンダードスラブ キープラン長辺方向上 柱頭配置
                                }
                                if (pos == "LONG_TOP_MID_END")
                                {
                                    iPos = 7;   //スタンダードスラブ キープラン長辺方向上 端間配置
                                }
                                if (pos == "LONG_TOP_MID_CENTER")
                                {
                                    iPos = 8;     //スタンダードスラブ キープラン長辺方向上 中間配置
                                }
                                if (pos == "LONG_BOTTOM_COLUMN")
                                {
                                    iPos = 9;    //スタンダードスラブ キープラン長辺方向下 柱頭配置
                                }
                                if (pos == "LONG_BOTTOM_MID_END")
                                {
                                    iPos = 10;   //スタンダードスラブ キープラン長辺方向下 端間配置
                                }
                                if (pos == "LONG_BOTTOM_MID_CENTER")
                                {
                                    iPos = 11;     //スタンダードスラブ キープラン長辺方向下 中間配置
                                }
                                // A new slot object is made for each child, so a repeated pos
                                // replaces the earlier entry at that index instead of merging with
                                // it.
                                newStbSecSlab_Deck.StbSecBar_Arrangement.StbSecStandard_Slab[iPos] = new StbModelClass.StbSectionsClass.StbSecSlab_Deck.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class();
                                newStbSecSlab_Deck.StbSecBar_Arrangement.StbSecStandard_Slab[iPos].pos = pos;
                                // strength and D are kept as the strings found in the file; only
                                // pitch is converted to a number.
                                newStbSecSlab_Deck.StbSecBar_Arrangement.StbSecStandard_Slab[iPos].strength = getNodeAttributeString(currentChildNodes[iii], "strength");
                                newStbSecSlab_Deck.StbSecBar_Arrangement.StbSecStandard_Slab[iPos].D = getNodeAttributeString(currentChildNodes[iii], "D");
                                // pitch is read like the section depths.
                                newStbSecSlab_Deck.StbSecBar_Arrangement.StbSecStandard_Slab[iPos].pitch = getNodeAttributeDouble(currentChildNodes[iii], "pitch");
                            }
                            // Two-way positions map as SHORT_TOP 0, SHORT_BOTTOM 1, LONG_TOP 2 and
                            // LONG_BOTTOM 3, which fills exactly the four slots allocated above.
                            if (isStbSec2Way_Slab)
                            {
                                if (pos == "SHORT_TOP")
                                {
                                    iPos = 0;      //2Wayスラブ 短辺方向上 配置
                                }
                                if (pos == "SHORT_BOTTOM")
                                {
                                    iPos = 1;   //2Wayスラブ 短辺方向下 配置
                                }
                                if (pos == "LONG_TOP")
                                {
                                    iPos = 2;       //2Wayスラブ 長辺方向上 配置
                                }
                                if (pos == "LONG_BOTTOM")
                                {
                                    iPos = 3;    //2Wayスラブ 長辺方向下 配置
                                }

                                // Slot handling matches the standard case: a fresh object is
                                // created, the upper-cased pos is stored, and a repeated pos
                                // overwrites the earlier slot.
                                newStbSecSlab_Deck.StbSecBar_Arrangement.StbSec2Way_Slab[iPos] = new StbModelClass.StbSectionsClass.StbSecSlab_Deck.StbSecBar_ArrangementClass.StbSec2Way_Slab_Class();
                                newStbSecSlab_Deck.StbSecBar_Arrangement.StbSec2Way_Slab[iPos].pos = pos;
                                newStbSecSlab_Deck.StbSecBar_Arrangement.StbSec2Way_Slab[iPos].strength = getNodeAttributeString(currentChildNodes[iii], "strength");
                                newStbSecSlab_Deck.StbSecBar_Arrangement.StbSec2Way_Slab[iPos].D = getNodeAttributeString(currentChildNodes[iii], "D");
                                newStbSecSlab_Deck.StbSecBar_Arrangement.StbSec2Way_Slab[iPos].pitch = getNodeAttributeDouble(currentChildNodes[iii], "pitch");
                            }
                            // One-way positions fill five slots, with MAIN_TOP, MAIN_BOTTOM,
                            // TRANSVERS_TOP, TRANSVERS_BOTTOM and REFRACTORY as 0 to 4.
                            if (isStbSec1Way_Slab)
                            {
                                if (pos == "MAIN_TOP")
                                {
                                    iPos = 0;      //1Wayスラブ 主筋方向上 配置
                                }
                                if (pos == "MAIN_BOTTOM")
                                {
                                    iPos = 1;   //1Wayスラブ 主筋方向下 配置
                                }
                                if (pos == "TRANSVERS_TOP")
                                {
                                    iPos = 2;       //1Wayスラブ 子筋方向上 配置
                                }
                                if (pos == "TRANSVERS_BOTTOM")
                                {
                                    iPos = 3;    //1Wayスラブ 子筋方向下 配置
                                }
                                if (pos == "REFRACTORY")
                                {
                                    iPos = 4;   //1Wayスラブ 耐熱筋 配置
                                }
                                // As in the other kinds, the slot is rebuilt for each child, so
                                // only the last child with a given pos stays.
                                newStbSecSlab_Deck.StbSecBar_Arrangement.StbSec1Way_Slab[iPos] = new StbModelClass.StbSectionsClass.StbSecSlab_Deck.StbSecBar_ArrangementClass.StbSec1Way_Slab_Class();
                                newStbSecSlab_Deck.StbSecBar_Arrangement.StbSec1Way_Slab[iPos].pos = pos;
                                newStbSecSlab_Deck.StbSecBar_Arrangement.StbSec1Way_Slab[iPos].strength = getNodeAttributeString(currentChildNodes[iii], "strength");
                                newStbSecSlab_Deck.StbSecBar_Arrangement.StbSec1Way_Slab[iPos].D = getNodeAttributeString(currentChildNodes[iii], "D");
                                newStbSecSlab_Deck.StbSecBar_Arrangement.StbSec1Way_Slab[iPos].pitch = getNodeAttributeDouble(currentChildNodes[iii], "pitch");
                            }
                        }
                    }
                    // Product values are written into the container created in the first pass.
                    // With several product children, each one writes into that same latest
                    // container, so the last child's values are the ones kept.
                    if (isStbSecDeck_Product)
                    {
                        currentNodeChild = currentNode[i].ChildNodes[ii];

                        newStbSecSlab_Deck.StbSecDeck_Product.product_company = getNodeAttributeString(currentNodeChild, "product_company");
                        newStbSecSlab_Deck.StbSecDeck_Product.product_code = getNodeAttributeString(currentNodeChild, "product_code");
                        // deck_depth is the only numeric field read from the product element; the
                        // company and code are kept as strings.
                        newStbSecSlab_Deck.StbSecDeck_Product.deck_depth = getNodeAttributeDouble(currentNodeChild, "deck_depth");
                    }
                }
                // The section is added before any name checks run, so a section with unknown
                // attributes or children is still stored in the model.
                StbModel.StbSections.StbSecSlabs_Deck.Add(newStbSecSlab_Deck);
            }
            // This checking sweep changes nothing in the model. It only reports names outside the
            // known set, after every element has been read.
            for (int i = 0; i < currentNode.Count; i++)
            {
                for (int ii = 0; ii < currentNode[i].Attributes.Count; ii++)
                {
                    Boolean read = true;
                    // Passing true to String.Compare ignores case here, whatever readUpLow says.
                    // So a name differing from a known one only in letter case is never reported
                    // by this sweep.
                    if (String.Compare(currentNode[i].Attributes[ii].Name, "id", true) == 0)
                    {
                        read = false;
                    }

                    if (String.Compare(currentNode[i].Attributes[ii].Name, "guid", true) == 0)
                    {
                        read = false;
                    }

                    if (String.Compare(currentNode[i].Attributes[ii].Name, "name", true) == 0)
                    {
                        read = false;
                    }

                    if (String.Compare(currentNode[i].Attributes[ii].Name, "product_type", true) == 0)
                    {
                        read = false;
                    }

                    if (String.Compare(currentNode[i].Attributes[ii].Name, "strength_concrete", true) == 0)
                    {
                        read = false;
                    }

                    if (String.Compare(currentNode[i].Attributes[ii].Name, "depth_concrete", true) == 0)
                    {
                        read = false;
                    }

                    if (String.Compare(currentNode[i].Attributes[ii].Name, "depth_cover_top", true) == 0)
                    {
                        read = false;
                    }

                    if (String.Compare(currentNode[i].Attributes[ii].Name, "depth_cover_bottom", true) == 0)
                    {
                        read = false;
                    }

                    // Each unknown attribute produces its own message naming it, and checking
                    // continues with the next attribute rather than stopping.
                    if (read)
                    {
                        エラー報告(elmName + "に認識できない属性があります。[" + currentNode[i].Attributes[ii].Name + "]");
                    }
                }
                // Children are checked the same way. The two known child names are accepted in any
                // letter case, and every other child is reported by name.
                for (int ii = 0; ii < currentNode[i].ChildNodes.Count; ii++)
                {
                    Boolean read = true;
                    if (String.Compare(currentNode[i].ChildNodes[ii].Name, "StbSecBar_Arrangement", true) == 0)
                    {
                        read = false;
                    }
                    if (String.Compare(currentNode[i].ChildNodes[ii].Name, "StbSecDeck_Product", true) == 0)
                    {
                        read = false;
                    }
                    if (read)
                    {
                        エラー報告(elmName + "に認識できない子要素があります。[" + currentNode[i].ChildNodes[ii].Name + "]");
                    }
                    // Only the arrangement child gets a deeper check. Its children must be one of
                    // the three slab kinds, and each kind's attributes are checked in turn.
                    if (String.Compare(currentNode[i].ChildNodes[ii].Name, "StbSecBar_Arrangement", true) == 0)
                    {
                        for (int iii = 0; iii < currentNode[i].ChildNodes[ii].ChildNodes.Count; iii++)
                        {
                            read = true;
                            if (String.Compare(currentNode[i].ChildNodes[ii].ChildNodes[iii].Name, "StbSecStandard_Slab", true) == 0)
                            {
                                read = false;
                            }
                            if (String.Compare(currentNode[i].ChildNodes[ii].ChildNodes[iii].Name, "StbSec2Way_Slab", true) == 0)
                            {
                                read = false;
                            }
                            if (String.Compare(currentNode[i].ChildNodes[ii].ChildNodes[iii].Name, "StbSec1Way_Slab", true) == 0)
                            {
                                read = false;
                            }
                            if (read)
                            {
                                エラー報告(elmName + "に認識できない子要素があります。[" + currentNode[i].ChildNodes[ii].ChildNodes[iii].Name + "]");
                            }
                            // All three slab kinds accept the same four attributes: pos, strength,
                            // D and pitch; any other attribute is reported by name.
                            if (String.Compare(currentNode[i].ChildNodes[ii].ChildNodes[iii].Name, "StbSecStandard_Slab", true) == 0)
                            {
                                for (int iiii = 0; iiii < currentNode[i].ChildNodes[ii].ChildNodes[iii].Attributes.Count; iiii++)
                                {
                                    read = true;
                                    if (String.Compare(currentNode[i].ChildNodes[ii].ChildNodes[iii].Attributes[iiii].Name, "pos", true) == 0)
                                    {
                                        read = false;
                                    }
                                    if (String.Compare(currentNode[i].ChildNodes[ii].ChildNodes[iii].Attributes[iiii].Name, "strength", true) == 0)
                                    {
                                        read = false;
                                    }
                                    if (String.Compare(currentNode[i].ChildNodes[ii].ChildNodes[iii].Attributes[iiii].Name, "D", true) == 0)
                                    {
                                        read = false;
                                    }
                                    if (String.Compare(currentNode[i].ChildNodes[ii].ChildNodes[iii].Attributes[iiii].Name, "pitch", true) == 0)
                                    {
                                        read = false;
                                    }

                                    if (read)
                                    {
                                        エラー報告(elmName + "に認識できない属性があります。[" + currentNode[i].ChildNodes[ii].ChildNodes[iii].Attributes[iiii].Name + "]");
                                    }
                                }
                            }
                            if (String.Compare(currentNode[i].ChildNodes[ii].ChildNodes[iii].Name, "StbSec2Way_Slab", true) == 0)
                            {
                                for (int iiii = 0; iiii < currentNode[i].ChildNodes[ii].ChildNodes[iii].Attributes.Count; iiii++)
                                {
                                    read = true;
                                    if (String.Compare(currentNode[i].ChildNodes[ii].ChildNodes[iii].Attributes[iiii].Name, "pos", true) == 0)
                                    {
                                        read = false;
                                    }
                                    if (String.Compare(currentNode[i].ChildNodes[ii].ChildNodes[iii].Attributes[iiii].Name, "strength", true) == 0)
                                    {
                                        read = false;
                                    }
                                    if (String.Compare(currentNode[i].ChildNodes[ii].ChildNodes[iii].Attributes[iiii].Name, "D", true) == 0)
                                    {
                                        read = false;
                                    }
                                    if (String.Compare(currentNode[i].ChildNodes[ii].ChildNodes[iii].Attributes[iiii].Name, "pitch", true) == 0)
                                    {
                                        read = false;
                                    }

                                    if (read)
                                    {
                                        エラー報告(elmName + "に認識できない属性があります。[" + currentNode[i].ChildNodes[ii].ChildNodes[iii].Attributes[iiii].Name + "]");
                                    }
                                }
                            }
                            if (String.Compare(currentNode[i].ChildNodes[ii].ChildNodes[iii].Name, "StbSec1Way_Slab", true) == 0)
                            {
                                for (int iiii = 0; iiii < currentNode[i].ChildNodes[ii].ChildNodes[iii].Attributes.Count; iiii++)
                                {
                                    read = true;
                                    if (String.Compare(currentNode[i].ChildNodes[ii].ChildNodes[iii].Attributes[iiii].Name, "pos", true) == 0)
                                    {
                                        read = false;
                                    }
                                    if (String.Compare(currentNode[i].ChildNodes[ii].ChildNodes[iii].Attributes[iiii].Name, "strength", true) == 0)
                                    {
                                        read = false;
                                    }
                                    if (String.Compare(currentNode[i].ChildNodes[ii].ChildNodes[iii].Attributes[iiii].Name, "D", true) == 0)
                                    {
                                        read = false;
                                    }
                                    if (String.Compare(currentNode[i].ChildNodes[ii].ChildNodes[iii].Attributes[iiii].Name, "pitch", true) == 0)
                                    {
                                        read = false;
                                    }

                                    if (read)
                                    {
                                        エラー報告(elmName + "に認識できない属性があります。[" + currentNode[i].ChildNodes[ii].ChildNodes[iii].Attributes[iiii].Name + "]");
                                    }
                                }
                            }
                        }
                    }
                    // The product element is checked against its three known attributes only. Any
                    // children it has are not examined.
                    if (String.Compare(currentNode[i].ChildNodes[ii].Name, "StbSecDeck_Product", true) == 0)
                    {
                        for (int iii = 0; iii < currentNode[i].ChildNodes[ii].Attributes.Count; iii++)
                        {
                            read = true;
                            if (String.Compare(currentNode[i].ChildNodes[ii].Attributes[iii].Name, "product_company", true) == 0)
                            {
                                read = false;
                            }
                            if (String.Compare(currentNode[i].ChildNodes[ii].Attributes[iii].Name, "product_code", true) == 0)
                            {
                                read = false;
                            }
                            if (String.Compare(currentNode[i].ChildNodes[ii].Attributes[iii].Name, "deck_depth", true) == 0)
                            {
                                read = false;
                            }
                            if (read)
                            {
                                エラー報告(elmName + "に認識できない属性があります。[" + currentNode[i].ChildNodes[ii].Attributes[iii].Name + "]");
                            }
                        }
                    }
                }
            }
            // The final 100 is sent after the checking sweep, so it marks the end of both reading
            // and checking, not just reading.
            進捗報告(elmName + " 読み込み", 100);
        }
    }
}
