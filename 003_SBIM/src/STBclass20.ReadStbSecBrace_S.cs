/*
 * Reads every StbSecBrace_S element of an XML document into StbModel.StbSections.StbSecBraces_S,
 * one model object per element, then checks the same elements for attributes and child elements it
 * does not know. The parse pass copies the element's own attributes, then the joint ids and steel
 * parts under its StbSecSteelFigureBrace_S child, which are stored in one of three layouts. The
 * check pass runs only after all objects have been added and only reports through AddError; it
 * changes nothing in the model. Element names are matched exactly, or in any letter case when
 * ReadUpLow is false, while the check pass always ignores case.
 */
using System;
using System.Collections.Generic;
using System.Xml;

public partial class STBclass20
{
    /// <summary>
    /// Progress is reported through ProgressBarStep: 0 at the start, a percentage for each element,
    /// and 100 at the end, but the final 100 is sent only when at least one element was found.
    /// </summary>
    private void StbSecBrace_Read(XmlDocument xmlDocument)
    {
        // elmName is a shared field, and later ProgressBarStep and AddError messages are built
        // from it, so it must be set before either is called.
        elmName = "Sブレース断面(StbSecBrace_S)";
        ProgressBarStep(elmName + " 読み込み", 0);

        XmlNodeList xmlNodeList = getElementsByTagName(xmlDocument, "StbSecBrace_S");
        // With no matching elements, the section list is left exactly as it was, neither created
        // nor cleared.
        if (xmlNodeList.Count > 0)
        {
            // The list is created only when missing, so elements are appended to any braces
            // already in it rather than replacing them.
            if (StbModel.StbSections.StbSecBraces_S == null) StbModel.StbSections.StbSecBraces_S = new List<StbModelClass.StbSectionsClass.StbSecBrace_S>();
            for (int ii = 0; ii < xmlNodeList.Count; ii++)
            {
                // Percentage after finishing element ii: with 4 elements, ii = 2 gives (3 / 4) *
                // 100 = 75. The double division avoids integer truncation to 0.
                ProgressBarStep(elmName + " 読み込み", (int)((double)(ii + 1) / xmlNodeList.Count * 100));

                StbModelClass.StbSectionsClass.StbSecBrace_S stbSecBrace_S = new StbModelClass.StbSectionsClass.StbSecBrace_S()
                {
                    id = ValueInt(xmlNodeList[ii], "id"),
                    guid = ValueString(xmlNodeList[ii], "guid"),
                    name = ValueString(xmlNodeList[ii], "name"),
                    floor = ValueString(xmlNodeList[ii], "floor"),
                    kind_brace = ValueString(xmlNodeList[ii], "kind_brace"),
                };

                // The object initializer above does not set StbSecSteelFigureBrace_S; this pass
                // runs before the detailed one below.
                for (int jj = 0; jj < xmlNodeList[ii].ChildNodes.Count; jj++)
                {
                    bool bl = true;
                    if (xmlNodeList[ii].ChildNodes[jj].Name == "StbSecSteelFigureBrace_S") bl = true;
                    if (!ReadUpLow && xmlNodeList[ii].ChildNodes[jj].Name.ToUpper() == "STBSECSTEELFIGUREBRACE_S") bl = true;
                    if (bl) stbSecBrace_S.StbSecSteelFigureBrace_S = new StbModelClass.StbSectionsClass.StbSecBrace_S.StbSecSteelFigureBrace_SClass();
                }

                // The detailed pass builds the figure from each matching child; if an element has
                // more than one, the last one read replaces the earlier ones.
                for (int jj = 0; jj < xmlNodeList[ii].ChildNodes.Count; jj++)
                {
                    XmlNode joint_id_stbNode = null;
                    XmlNodeList stbNodes = null;
                    bool bl1 = false;
                    bool bl2 = false;
                    bool bl3 = false;
                    bool bl4 = false;

                    if (xmlNodeList[ii].ChildNodes[jj].Name == "StbSecSteelFigureBrace_S") bl1 = true;
                    if (!ReadUpLow && xmlNodeList[ii].ChildNodes[jj].Name.ToUpper() == "STBSECSTEELFIGUREBRACE_S") bl1 = true;
                    // A new figure object is created here, so any NotSame or ThreeTypes array from
                    // an earlier figure child is discarded and rebuilt.
                    if (bl1)
                    {
                        joint_id_stbNode = xmlNodeList[ii].ChildNodes[jj];
                        stbSecBrace_S.StbSecSteelFigureBrace_S = new StbModelClass.StbSectionsClass.StbSecBrace_S.StbSecSteelFigureBrace_SClass()
                        {
                            joint_id_start = ValueInt(joint_id_stbNode, "joint_id_start"),
                            joint_id_end = ValueInt(joint_id_stbNode, "joint_id_end"),
                        };

                        stbNodes = xmlNodeList[ii].ChildNodes[jj].ChildNodes;
                        bl2 = false;
                        bl3 = false;
                        bl4 = false;
                        // The layout is chosen from the name of the first child only, and it then
                        // applies to every child read below. With no children the empty string
                        // matches no case and all three flags stay false.
                        switch (stbNodes.Count > 0 ? stbNodes[0].Name : "")
                        {
                            case "StbSecSteelBrace_S_Same":
                                bl2 = true;
                                break;
                            case "StbSecSteelBrace_S_NotSame":
                                bl3 = true;
                                break;
                            case "StbSecSteelBrace_S_ThreeTypes":
                                bl4 = true;
                                break;
                            default:
                                break;
                        }
                        // Only when ReadUpLow is false are other letter cases also accepted. For
                        // example, "stbsecsteelbrace_s_same" sets bl2 here, but it is ignored when
                        // ReadUpLow is true.
                        if (!ReadUpLow)
                        {
                            switch (stbNodes.Count > 0 ? stbNodes[0].Name.ToUpper() : "")
                            {
                                case "STBSECSTEELBRACE_S_SAME":
                                    bl2 = true;
                                    break;
                                case "STBSECSTEELBRACE_S_NOTSAME":
                                    bl3 = true;
                                    break;
                                case "STBSECSTEELBRACE_S_THREETYPES":
                                    bl4 = true;
                                    break;
                                default:
                                    break;
                            }
                        }

                        string s0 = "";
                        // bl2, bl3 and bl4 are tested in that order. Because every child is read
                        // with the layout picked from the first one, a later child with a
                        // different name is still stored in that layout.
                        for (int kk = 0; kk < stbNodes.Count; kk++)
                        {
                            // The Same layout holds a single part, so each child overwrites the
                            // previous one and the last child's values remain.
                            if (bl2)
                            {
                                stbSecBrace_S.StbSecSteelFigureBrace_S.StbSecSteelBrace_S_Same = new StbModelClass.StbSectionsClass.StbSecBrace_S.StbSecSteelFigureBrace_SClass.StbSecSteelBrace_S_SameClass()
                                {
                                    shape = ValueString(stbNodes[kk], "shape"),
                                    strength_main = ValueString(stbNodes[kk], "strength_main"),
                                    strength_web = ValueString(stbNodes[kk], "strength_web"),
                                };
                            }
                            else if (bl3)
                            {
                                // The two-slot array is created only once per figure, so both the
                                // bottom child and the other child fill the same array.
                                if (stbSecBrace_S.StbSecSteelFigureBrace_S.StbSecSteelBrace_S_NotSame == null)
                                {
                                    stbSecBrace_S.StbSecSteelFigureBrace_S.StbSecSteelBrace_S_NotSame = new StbModelClass.StbSectionsClass.StbSecBrace_S.StbSecSteelFigureBrace_SClass.StbSecSteelBrace_S_NotSameClass[2];
                                }

                                // The slot comes from pos: "BOTTOM" goes to slot 0 and any other
                                // value, including a missing or empty one, goes to slot 1. Two
                                // children that map to the same slot overwrite each other, and a
                                // slot no child maps to stays null.
                                s0 = ValueString(stbNodes[kk], "pos");
                                int kk0 = 1;
                                if (s0 == "BOTTOM") kk0 = 0;
                                // With ReadUpLow false, "Bottom" also maps to slot 0. The stored
                                // pos keeps the casing found in the file.
                                if (!ReadUpLow && s0.ToUpper() == "BOTTOM") kk0 = 0;
                                stbSecBrace_S.StbSecSteelFigureBrace_S.StbSecSteelBrace_S_NotSame[kk0] = new StbModelClass.StbSectionsClass.StbSecBrace_S.StbSecSteelFigureBrace_SClass.StbSecSteelBrace_S_NotSameClass()
                                {
                                    pos = s0,
                                    shape = ValueString(stbNodes[kk], "shape"),
                                    strength_main = ValueString(stbNodes[kk], "strength_main"),
                                    strength_web = ValueString(stbNodes[kk], "strength_web"),
                                };
                            }
                            else if (bl4)
                            {
                                // Same one-time allocation as the two-part layout, but with three
                                // slots.
                                if (stbSecBrace_S.StbSecSteelFigureBrace_S.StbSecSteelBrace_S_ThreeTypes == null)
                                {
                                    stbSecBrace_S.StbSecSteelFigureBrace_S.StbSecSteelBrace_S_ThreeTypes = new StbModelClass.StbSectionsClass.StbSecBrace_S.StbSecSteelFigureBrace_SClass.StbSecSteelBrace_S_ThreeTypesClass[3];
                                }

                                // Mapping: "BOTTOM" goes to 0, "CENTER" to 1, and anything else to
                                // 2. For example, pos "TOP" lands in slot 2, and so does an
                                // unknown value.
                                s0 = ValueString(stbNodes[kk], "pos");
                                int kk0 = 2;
                                if (s0 == "BOTTOM") kk0 = 0;
                                if (s0 == "CENTER") kk0 = 1;
                                if (!ReadUpLow)
                                {
                                    if (s0.ToUpper() == "BOTTOM") kk0 = 0;
                                    if (s0.ToUpper() == "CENTER") kk0 = 1;
                                }
                                stbSecBrace_S.StbSecSteelFigureBrace_S.StbSecSteelBrace_S_ThreeTypes[kk0] = new StbModelClass.StbSectionsClass.StbSecBrace_S.StbSecSteelFigureBrace_SClass.StbSecSteelBrace_S_ThreeTypesClass()
                                {
                                    pos = s0,
                                    shape = ValueString(stbNodes[kk], "shape"),
                                    strength_main = ValueString(stbNodes[kk], "strength_main"),
                                    strength_web = ValueString(stbNodes[kk], "strength_web"),
                                };
                            }
                        }
                    }
                }
                // The object is added even when no figure child was found, so every StbSecBrace_S
                // element produces exactly one list entry.
                StbModel.StbSections.StbSecBraces_S.Add(stbSecBrace_S);
            }

            //属性確認
            for (int ii = 0; ii < xmlNodeList.Count; ii++)
            {
                // String.Compare with ignoreCase true accepts these names in any casing, whatever
                // ReadUpLow is set to. Each unknown attribute produces its own error message.
                for (int jj = 0; jj < xmlNodeList[ii].Attributes.Count; jj++)
                {
                    bool bl = true;
                    if (String.Compare(xmlNodeList[ii].Attributes[jj].Name, "id", true) == 0) bl = false;
                    if (String.Compare(xmlNodeList[ii].Attributes[jj].Name, "guid", true) == 0) bl = false;
                    if (String.Compare(xmlNodeList[ii].Attributes[jj].Name, "name", true) == 0) bl = false;
                    if (String.Compare(xmlNodeList[ii].Attributes[jj].Name, "floor", true) == 0) bl = false;
                    if (String.Compare(xmlNodeList[ii].Attributes[jj].Name, "kind_brace", true) == 0) bl = false;
                    if (bl) AddError(elmName + "に認識できない属性があります。[" + xmlNodeList[ii].Attributes[jj].Name + "]");
                }
                // Each child node whose name is not StbSecSteelFigureBrace_S is reported
                // separately, and its contents are not checked further.
                for (int jj = 0; jj < xmlNodeList[ii].ChildNodes.Count; jj++)
                {
                    bool bl = true;
                    if (String.Compare(xmlNodeList[ii].ChildNodes[jj].Name, "StbSecSteelFigureBrace_S", true) == 0) bl = false;
                    if (bl) AddError(elmName + "に認識できない子要素があります。[" + xmlNodeList[ii].ChildNodes[jj].Name + "]");
                    if (String.Compare(xmlNodeList[ii].ChildNodes[jj].Name, "StbSecSteelFigureBrace_S", true) == 0)
                    {
                        // The figure's children are checked against all three layout names, each
                        // one on its own. This is unlike the parse pass, which picks one layout
                        // from the first child.
                        for (int kk = 0; kk < xmlNodeList[ii].ChildNodes[jj].ChildNodes.Count; kk++)
                        {
                            bl = true;
                            if (String.Compare(xmlNodeList[ii].ChildNodes[jj].ChildNodes[kk].Name, "StbSecSteelBrace_S_Same", true) == 0) bl = false;
                            if (String.Compare(xmlNodeList[ii].ChildNodes[jj].ChildNodes[kk].Name, "StbSecSteelBrace_S_NotSame", true) == 0) bl = false;
                            if (String.Compare(xmlNodeList[ii].ChildNodes[jj].ChildNodes[kk].Name, "StbSecSteelBrace_S_ThreeTypes", true) == 0) bl = false;
                            if (bl) AddError(elmName + "に認識できない子要素があります。[" + xmlNodeList[ii].ChildNodes[jj].ChildNodes[kk].Name + "]");
                            // The Same layout accepts no pos attribute, so a pos on it is reported
                            // as unknown.
                            if (String.Compare(xmlNodeList[ii].ChildNodes[jj].ChildNodes[kk].Name, "StbSecSteelBrace_S_Same", true) == 0)
                            {
                                for (int ll = 0; ll < xmlNodeList[ii].ChildNodes[jj].ChildNodes[kk].Attributes.Count; ll++)
                                {
                                    bl = true;
                                    if (String.Compare(xmlNodeList[ii].ChildNodes[jj].ChildNodes[kk].Attributes[ll].Name, "shape", true) == 0) bl = false;
                                    if (String.Compare(xmlNodeList[ii].ChildNodes[jj].ChildNodes[kk].Attributes[ll].Name, "strength_main", true) == 0) bl = false;
                                    if (String.Compare(xmlNodeList[ii].ChildNodes[jj].ChildNodes[kk].Attributes[ll].Name, "strength_web", true) == 0) bl = false;
                                    if (bl) AddError(elmName + "に認識できない属性があります。[" + xmlNodeList[ii].ChildNodes[jj].ChildNodes[kk].Attributes[ll].Name + "]");
                                }
                            }
                            // The two-part and three-part layouts accept the same four attributes,
                            // pos included.
                            if (String.Compare(xmlNodeList[ii].ChildNodes[jj].ChildNodes[kk].Name, "StbSecSteelBrace_S_NotSame", true) == 0)
                            {
                                for (int ll = 0; ll < xmlNodeList[ii].ChildNodes[jj].ChildNodes[kk].Attributes.Count; ll++)
                                {
                                    bl = true;
                                    if (String.Compare(xmlNodeList[ii].ChildNodes[jj].ChildNodes[kk].Attributes[ll].Name, "pos", true) == 0) bl = false;
                                    if (String.Compare(xmlNodeList[ii].ChildNodes[jj].ChildNodes[kk].Attributes[ll].Name, "shape", true) == 0) bl = false;
                                    if (String.Compare(xmlNodeList[ii].ChildNodes[jj].ChildNodes[kk].Attributes[ll].Name, "strength_main", true) == 0) bl = false;
                                    if (String.Compare(xmlNodeList[ii].ChildNodes[jj].ChildNodes[kk].Attributes[ll].Name, "strength_web", true) == 0) bl = false;
                                    if (bl) AddError(elmName + "に認識できない属性があります。[" + xmlNodeList[ii].ChildNodes[jj].ChildNodes[kk].Attributes[ll].Name + "]");
                                }
                            }
                            if (String.Compare(xmlNodeList[ii].ChildNodes[jj].ChildNodes[kk].Name, "StbSecSteelBrace_S_ThreeTypes", true) == 0)
                            {
                                for (int ll = 0; ll < xmlNodeList[ii].ChildNodes[jj].ChildNodes[kk].Attributes.Count; ll++)
                                {
                                    bl = true;
                                    if (String.Compare(xmlNodeList[ii].ChildNodes[jj].ChildNodes[kk].Attributes[ll].Name, "pos", true) == 0) bl = false;
                                    if (String.Compare(xmlNodeList[ii].ChildNodes[jj].ChildNodes[kk].Attributes[ll].Name, "shape", true) == 0) bl = false;
                                    if (String.Compare(xmlNodeList[ii].ChildNodes[jj].ChildNodes[kk].Attributes[ll].Name, "strength_main", true) == 0) bl = false;
                                    if (String.Compare(xmlNodeList[ii].ChildNodes[jj].ChildNodes[kk].Attributes[ll].Name, "strength_web", true) == 0) bl = false;
                                    if (bl) AddError(elmName + "に認識できない属性があります。[" + xmlNodeList[ii].ChildNodes[jj].ChildNodes[kk].Attributes[ll].Name + "]");
                                }
                            }
                        }
                    }
                }
            }

            // Sent once after both passes, so the bar reads 100 only after the checks have
            // finished as well.
            ProgressBarStep(elmName + " 読み込み", 100);
        }
    }
}
