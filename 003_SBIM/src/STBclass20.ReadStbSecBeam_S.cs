/*
 * Reads every StbSecBeam_S element of an XML document into StbModel.StbSections.StbSecBeams_S and
 * reports progress through _ShowProgress as it goes. Each element becomes one section object
 * holding its own attributes. When the element has a StbSecSteelFigureBeam_S child, the section
 * also gets a figure object. The name of that figure's first child decides which kind of
 * steel-shape entries are read, and the entries go into fixed-size arrays indexed by their pos
 * attribute. For Joint and Haunch figures, a missing START or END entry is filled from the CENTER
 * entry. A second pass then rescans the same nodes, ignoring case, and passes any attribute or
 * child name it does not recognise to add_Unknown. The ReadUpLow field decides whether names and
 * pos values must match exactly during parsing or may differ in letter case.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Xml;

public partial class STBclass20
{

    ///<summary><para>S梁断面リストの読み込み</para></summary>
    private void ReadStbSecBeam_S(XmlDocument xmlDoc)
    {
        // elmName is a field, not a local, and it prefixes the progress text and every add_Unknown
        // message built below, so it must be set before either is used.
        elmName = "S梁断面(StbSecBeam_S)";

        // Progress starts at 0 before the search; when no elements are found this is the only
        // progress report the method makes.
        _ShowProgress(elmName + " 読み込み", 0);

        // The same node list drives both the parsing loop and the later validation loop, which
        // walk it by the same index i.
        XmlNodeList xmlList = getElementsByTagName(xmlDoc, "StbSecBeam_S");

        // With no matching elements the method returns without touching StbSecBeams_S, so a null
        // list stays null.
        if (xmlList.Count > 0)
        {
            if (StbModel.StbSections.StbSecBeams_S == null)
            {
                // The list is created only when absent, and sections are appended to it, so
                // entries already present are kept and a repeated call adds to them instead of
                // replacing them.
                StbModel.StbSections.StbSecBeams_S = new List<StbModelClass.StbSectionsClass.StbSecBeam_S>();
            }

            for (int i = 0; i < xmlList.Count; i++)
            {
                // Percentage after finishing element i. With 4 elements the reports are 25, 50, 75
                // and 100. The casts to double keep (i + 1) / Count from truncating to 0 before
                // the multiply.
                _ShowProgress(elmName + " 読み込み", (int)((double)(i + 1) / (double)(xmlList.Count) * 100));
                // isCanti and isOutin fall back to false when absent. The remaining attributes go
                // through funcGetInt and funcGetStr, which decide what a missing attribute yields.
                StbModelClass.StbSectionsClass.StbSecBeam_S buf = new StbModelClass.StbSectionsClass.StbSecBeam_S
                {
                    id = funcGetInt(xmlList[i], "id"),
                    guid = funcGetStr(xmlList[i], "guid"),
                    name = funcGetStr(xmlList[i], "name"),
                    floor = funcGetStr(xmlList[i], "floor"),
                    kind_beam = funcGetStr(xmlList[i], "kind_beam"),
                    isCanti = funcGetBool(xmlList[i], "isCanti", false),
                    isOutin = funcGetBool(xmlList[i], "isOutin", false)
                };

                // First pass over the section's children: each child whose name matches the figure
                // element gets a fresh empty figure object. The second pass below replaces it with
                // a filled one.
                for (int j = 0; j < xmlList[i].ChildNodes.Count; j++){
                    bool Flg = false;
                    if (xmlList[i].ChildNodes[j].Name == "StbSecSteelFigureBeam_S") { Flg = true; }
                    // When ReadUpLow is false, the name is also accepted in any letter case by
                    // comparing upper-cased forms. When it is true, only the exact spelling
                    // counts.
                    if (!ReadUpLow && xmlList[i].ChildNodes[j].Name.ToUpper() == "STBSECSTEELFIGUREBEAM_S") { Flg = true; }
                    
                    
                    
                    if (Flg) { buf.StbSecSteelFigureBeam_S = new StbModelClass.StbSectionsClass.StbSecBeam_S.StbSecSteelFigureBeam_SClass();}
                }
                
                // Second pass, which does the parsing. If several figure children are present,
                // each one replaces buf's figure in turn, so the last one wins.
                for (int j = 0; j < xmlList[i].ChildNodes.Count; j++)
                {
                    XmlNode buf_xmlnode_w = null;
                    XmlNodeList buf_xmlnodelist_w = null;
                    string strpos = "";
                    int slot = 0;
                    bool Flg = false;
                    
                    // The same exact-or-case-insensitive name rule as in the first pass picks out
                    // the figure element.
                    if (xmlList[i].ChildNodes[j].Name == "StbSecSteelFigureBeam_S"){Flg = true;}
                    if (!ReadUpLow && xmlList[i].ChildNodes[j].Name.ToUpper() == "STBSECSTEELFIGUREBEAM_S"){Flg = true;}


                    if (Flg)
                    {
                        buf_xmlnode_w = xmlList[i].ChildNodes[j];
                        // A new figure object is built here, replacing the one from the first
                        // pass. It takes the two joint ids from the figure element's own
                        // attributes.
                        buf.StbSecSteelFigureBeam_S = new StbModelClass.StbSectionsClass.StbSecBeam_S.StbSecSteelFigureBeam_SClass
                        {
                            joint_id_start = funcGetInt(buf_xmlnode_w, "joint_id_start"),
                            joint_id_end = funcGetInt(buf_xmlnode_w, "joint_id_end")
                        };
                        buf_xmlnodelist_w = xmlList[i].ChildNodes[j].ChildNodes;
                        // One flag per figure kind: index 0 Straight, 1 Taper, 2 Joint, 3 Haunch,
                        // 4 FiveTypes. Only the first child's name sets a flag. An empty child
                        // list or an unknown name leaves all five false, so no shape entries are
                        // read for this figure.
                        bool[] flgType = new bool[5] { false, false, false, false, false };
                        switch (buf_xmlnodelist_w.Count > 0 ? buf_xmlnodelist_w[0].Name : "")
                        {
                            case "StbSecSteelBeam_S_Straight": { flgType[0] = true; break; }
                            case "StbSecSteelBeam_S_Taper": { flgType[1] = true; break; }
                            case "StbSecSteelBeam_S_Joint": { flgType[2] = true; break; }
                            case "StbSecSteelBeam_S_Haunch": { flgType[3] = true; break; }
                            case "StbSecSteelBeam_S_FiveTypes": { flgType[4] = true; break; }
                        }

                        // The upper-case switch adds the case-insensitive match. It can only set
                        // the same flag the exact-name switch may already have set, so at most one
                        // flag is ever true.
                        if (!ReadUpLow)
                        {
                            switch ((buf_xmlnodelist_w.Count > 0 ? buf_xmlnodelist_w[0].Name : "").ToUpper())
                            {
                                case "STBSECSTEELBEAM_S_STRAIGHT": { flgType[0] = true; break; }
                                case "STBSECSTEELBEAM_S_TAPER": { flgType[1] = true; break; }
                                case "STBSECSTEELBEAM_S_JOINT": { flgType[2] = true; break; }
                                case "STBSECSTEELBEAM_S_HAUNCH": { flgType[3] = true; break; }
                                case "STBSECSTEELBEAM_S_FIVETYPES": { flgType[4] = true; break; }
                            }
                        }

                        
                        // Every child of the figure is read as the kind fixed from the first
                        // child, whatever its own element name is, because flgType does not change
                        // inside this loop.
                        for (int k = 0; k < buf_xmlnodelist_w.Count; k++)
                        {
                            // Straight has a single object rather than an array, so each child
                            // overwrites the previous one and the last child's attributes remain.
                            if (flgType[0]){
                                buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Straight = new StbModelClass.StbSectionsClass.StbSecBeam_S.StbSecSteelFigureBeam_SClass.StbSecSteelBeam_S_StraightClass
                                {
                                    shape = funcGetStr(buf_xmlnodelist_w[k], "shape"),
                                    strength_main = funcGetStr(buf_xmlnodelist_w[k], "strength_main"),
                                    strength_web = funcGetStr(buf_xmlnodelist_w[k], "strength_web")
                                };
                            }
                            else if (flgType[1]){
                                // The two-slot Taper array is created for the first child and
                                // reused for later ones, so entries from several children collect
                                // in it.
                                if (buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Taper == null){
                                    buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Taper = new StbModelClass.StbSectionsClass.StbSecBeam_S.StbSecSteelFigureBeam_SClass.StbSecSteelBeam_S_TaperClass[2];
                                }
                                strpos = funcGetStr(buf_xmlnodelist_w[k], "pos");
                                // For Taper, slot starts at -1, so a pos other than START or END
                                // is dropped. For example, pos "start" maps to slot 0 when
                                // ReadUpLow is false but is dropped when it is true.
                                slot = -1;
                                if (strpos == "START") { slot = 0; }
                                if (strpos == "END") { slot = 1; }
                                
                                if (!ReadUpLow){
                                    if (strpos.ToUpper() == "START") { slot = 0; }
                                    if (strpos.ToUpper() == "END") { slot = 1; }
                                }
                                if (slot > -1){
                                    // pos keeps the text as read, so it may be lower case. A later
                                    // child with the same position replaces the earlier entry in
                                    // that slot.
                                    buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Taper[slot] = new StbModelClass.StbSectionsClass.StbSecBeam_S.StbSecSteelFigureBeam_SClass.StbSecSteelBeam_S_TaperClass
                                    {
                                        pos = strpos,
                                        pos_name = funcGetStr(buf_xmlnodelist_w[k], "pos_name"),
                                        shape = funcGetStr(buf_xmlnodelist_w[k], "shape"),
                                        strength_main = funcGetStr(buf_xmlnodelist_w[k], "strength_main"),
                                        strength_web = funcGetStr(buf_xmlnodelist_w[k], "strength_web")
                                    };
                                }
                            }
                            else if (flgType[2]){
                                if (buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Joint == null){
                                    // Joint uses three slots: START 0, CENTER 1, END 2. The array
                                    // is created once per figure and shared by all of its
                                    // children.
                                    buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Joint = new StbModelClass.StbSectionsClass.StbSecBeam_S.StbSecSteelFigureBeam_SClass.StbSecSteelBeam_S_JointClass[3];
                                }
                                strpos = funcGetStr(buf_xmlnodelist_w[k], "pos");
                                if (strpos == "START") { slot = 0; }
                                if (strpos == "CENTER") { slot = 1; }
                                if (strpos == "END") { slot = 2; }
                                
                                // As with Taper, the upper-cased comparison only runs when
                                // ReadUpLow is false.
                                if (!ReadUpLow){
                                    if (strpos.ToUpper() == "START"){ slot = 0; }
                                    if (strpos.ToUpper() == "CENTER"){ slot = 1; }
                                    if (strpos.ToUpper() == "END") { slot = 2; }
                                }
                                // The stored pos is the raw attribute text, and a repeated
                                // position overwrites the earlier entry.
                                buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Joint[slot] = new StbModelClass.StbSectionsClass.StbSecBeam_S.StbSecSteelFigureBeam_SClass.StbSecSteelBeam_S_JointClass
                                {
                                    pos = strpos,
                                    pos_name = funcGetStr(buf_xmlnodelist_w[k], "pos_name"),
                                    shape = funcGetStr(buf_xmlnodelist_w[k], "shape"),
                                    strength_main = funcGetStr(buf_xmlnodelist_w[k], "strength_main"),
                                    strength_web = funcGetStr(buf_xmlnodelist_w[k], "strength_web")
                                };
                            }
                            else if (flgType[3]){
                                if (buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Haunch==null){
                                    // Haunch uses the same three-slot START, CENTER, END layout as
                                    // Joint.
                                    buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Haunch = new StbModelClass.StbSectionsClass.StbSecBeam_S.StbSecSteelFigureBeam_SClass.StbSecSteelBeam_S_HaunchClass[3];
                                }
                                strpos = funcGetStr(buf_xmlnodelist_w[k], "pos");
                                if (strpos == "START") { slot = 0; }
                                if (strpos == "CENTER") { slot = 1; }
                                if (strpos == "END") { slot = 2; }
                                
                                if (!ReadUpLow){
                                    if (strpos.ToUpper() == "START") { slot = 0; }
                                    if (strpos.ToUpper() == "CENTER") { slot = 1; }
                                    if (strpos.ToUpper() == "END") { slot = 2; }
                                }
                                buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Haunch[slot] = new StbModelClass.StbSectionsClass.StbSecBeam_S.StbSecSteelFigureBeam_SClass.StbSecSteelBeam_S_HaunchClass
                                {
                                    pos = strpos,
                                    pos_name = funcGetStr(buf_xmlnodelist_w[k], "pos_name"),
                                    shape = funcGetStr(buf_xmlnodelist_w[k], "shape"),
                                    strength_main = funcGetStr(buf_xmlnodelist_w[k], "strength_main"),
                                    strength_web = funcGetStr(buf_xmlnodelist_w[k], "strength_web")
                                };
                            }
                            else if (flgType[4]){
                                if (buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_FiveTypes == null){
                                    // FiveTypes uses five slots: START 0, CENTER 1, END 2,
                                    // HAUNCH_S 3, HAUNCH_E 4.
                                    buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_FiveTypes = new StbModelClass.StbSectionsClass.StbSecBeam_S.StbSecSteelFigureBeam_SClass.StbSecSteelBeam_S_FiveTypesClass[5];
                                }
                                strpos = funcGetStr(buf_xmlnodelist_w[k], "pos");
                                if (strpos == "START") { slot = 0; }
                                if (strpos == "CENTER") { slot = 1; }
                                if (strpos == "END") { slot = 2; }
                                if (strpos == "HAUNCH_S") { slot = 3; }
                                if (strpos == "HAUNCH_E") { slot = 4; }

                                if (!ReadUpLow)
                                {
                                    if (strpos.ToUpper() == "START") { slot = 0; }
                                    if (strpos.ToUpper() == "CENTER") { slot = 1; }
                                    if (strpos.ToUpper() == "END") { slot = 2; }
                                    if (strpos == "HAUNCH_S") { slot = 3; }
                                    if (strpos == "HAUNCH_E") { slot = 4; }
                                }
                                buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_FiveTypes[slot] = new StbModelClass.StbSectionsClass.StbSecBeam_S.StbSecSteelFigureBeam_SClass.StbSecSteelBeam_S_FiveTypesClass
                                {
                                    pos = strpos,
                                    pos_name = funcGetStr(buf_xmlnodelist_w[k], "pos_name"),
                                    shape = funcGetStr(buf_xmlnodelist_w[k], "shape"),
                                    strength_main = funcGetStr(buf_xmlnodelist_w[k], "strength_main"),
                                    strength_web = funcGetStr(buf_xmlnodelist_w[k], "strength_web")
                                };
                            }
                        }



                        // Runs after all shape entries are read. Joint and Haunch figures that
                        // have a CENTER entry get START and END filled in when those are absent.
                        // The array is non-null here because a Joint or Haunch flag can only be
                        // set when the figure has at least one child, so the loop above ran and
                        // created it.
                        if (flgType[2])
                        {
                            if (buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Joint[1] != null)
                            {
                                if (buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Joint[0] == null)
                                {
                                    // The copy takes shape and both strengths from CENTER, fixes
                                    // pos to START and leaves pos_name empty. For example, a Joint
                                    // with only a CENTER entry of shape S1 ends with START and END
                                    // entries of shape S1 as well.
                                    buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Joint[0] = new StbModelClass.StbSectionsClass.StbSecBeam_S.StbSecSteelFigureBeam_SClass.StbSecSteelBeam_S_JointClass
                                    {
                                        pos = "START",
                                        pos_name = "",
                                        shape = buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Joint[1].shape,
                                        strength_main = buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Joint[1].strength_main,
                                        strength_web = buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Joint[1].strength_web
                                    };

                                }

                                // END is checked separately from START, so a figure given only
                                // START and CENTER keeps its own START and gets END copied from
                                // CENTER.
                                if (buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Joint[2] == null)
                                {
                                    buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Joint[2] = new StbModelClass.StbSectionsClass.StbSecBeam_S.StbSecSteelFigureBeam_SClass.StbSecSteelBeam_S_JointClass
                                    {
                                        pos = "END",
                                        pos_name = "",
                                        shape = buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Joint[1].shape,
                                        strength_main = buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Joint[1].strength_main,
                                        strength_web = buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Joint[1].strength_web
                                    };
                                    
                                }
                                
                            }
                        }
                        else if (flgType[3]){
                            // Haunch follows the same fill rule. Without a CENTER entry, neither
                            // end is filled and any missing end stays null.
                            if (buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Haunch[1] != null){
                                if (buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Haunch[0] == null){
                                    buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Haunch[0] = new StbModelClass.StbSectionsClass.StbSecBeam_S.StbSecSteelFigureBeam_SClass.StbSecSteelBeam_S_HaunchClass
                                    {
                                        pos = "START",
                                        pos_name = "",
                                        shape = buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Haunch[1].shape,
                                        strength_main = buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Haunch[1].strength_main,
                                        strength_web = buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Haunch[1].strength_web
                                    };

                                }
                                
                                if (buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Haunch[2] == null){
                                    // The END copy for Haunch likewise takes CENTER's shape and
                                    // strengths, with pos fixed to END and an empty pos_name.
                                    buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Haunch[2] = new StbModelClass.StbSectionsClass.StbSecBeam_S.StbSecSteelFigureBeam_SClass.StbSecSteelBeam_S_HaunchClass
                                    {
                                        pos = "END",
                                        pos_name = "",
                                        shape = buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Haunch[1].shape,
                                        strength_main = buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Haunch[1].strength_main,
                                        strength_web = buf.StbSecSteelFigureBeam_S.StbSecSteelBeam_S_Haunch[1].strength_web
                                    };

                                }
                                
                            }
                        }
                    }
                    
                }

                // Each section is appended whether or not it had a figure child; without one, this
                // method assigns it no figure.
                StbModel.StbSections.StbSecBeams_S.Add(buf);
            }


            // Validation pass. It walks the same elements again and reports names it does not
            // know, but reads nothing into the model. Comparisons here ignore case regardless of
            // ReadUpLow, so a name that passes here may still have been skipped by parsing when
            // ReadUpLow is true.
            for (int i = 0; i < xmlList.Count; i++)
            {
                for (int j = 0; j < xmlList[i].Attributes.Count; j++)
                {
                    bool Flg = true;
                    // The seven attribute names read into the section object above form the
                    // accepted set. Every other attribute produces one add_Unknown message with
                    // its name in brackets.
                    if (String.Compare(xmlList[i].Attributes[j].Name, "id", true) == 0) { Flg = false; }
                    if (String.Compare(xmlList[i].Attributes[j].Name, "guid", true) == 0) { Flg = false; }
                    if (String.Compare(xmlList[i].Attributes[j].Name, "name", true) == 0) { Flg = false; }
                    if (String.Compare(xmlList[i].Attributes[j].Name, "floor", true) == 0) { Flg = false; }
                    if (String.Compare(xmlList[i].Attributes[j].Name, "kind_beam", true) == 0) { Flg = false; }
                    if (String.Compare(xmlList[i].Attributes[j].Name, "isCanti", true) == 0) { Flg = false; }
                    if (String.Compare(xmlList[i].Attributes[j].Name, "isOutin", true) == 0) { Flg = false; }
                    if (Flg) { add_Unknown(elmName + "に認識できない属性があります。[" + xmlList[i].Attributes[j].Name + "]"); }
                }

                // Every child node of the section other than the figure element is reported.
                // ChildNodes also includes non-element nodes, so an XML comment here is reported
                // under the name #comment.
                for (int j = 0; j < xmlList[i].ChildNodes.Count; j++)
                {
                    bool Flg = true;
                    if (String.Compare(xmlList[i].ChildNodes[j].Name, "StbSecSteelFigureBeam_S", true) == 0) { Flg = false; }
                    if (Flg) { add_Unknown(elmName + "に認識できない子要素があります。[" + xmlList[i].ChildNodes[j].Name + "]"); }
                    if (String.Compare(xmlList[i].ChildNodes[j].Name, "StbSecSteelFigureBeam_S", true) == 0)
                    {
                        // A figure element's own attributes are checked against just the two joint
                        // ids read above.
                        for (int k = 0; k < xmlList[i].ChildNodes[j].Attributes.Count; k++)
                        {
                            Flg = true;
                            if (String.Compare(xmlList[i].ChildNodes[j].Attributes[k].Name, "joint_id_start", true) == 0) { Flg = false; }
                            if (String.Compare(xmlList[i].ChildNodes[j].Attributes[k].Name, "joint_id_end", true) == 0) { Flg = false; }
                            if (Flg) { add_Unknown(elmName + "に認識できない属性があります。[" + xmlList[i].ChildNodes[j].Attributes[k].Name + "]"); }
                        }
                        // Each child of the figure is checked against all five kind names on its
                        // own. Parsing, by contrast, used the first child's name for all of them,
                        // so a mixed list passes validation even though it was parsed as one kind.
                        for (int k = 0; k < xmlList[i].ChildNodes[j].ChildNodes.Count; k++)
                        {
                            Flg = true;
                            if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Name, "StbSecSteelBeam_S_Straight", true) == 0) { Flg = false; }
                            if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Name, "StbSecSteelBeam_S_Taper", true) == 0) { Flg = false; }
                            if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Name, "StbSecSteelBeam_S_Haunch", true) == 0) { Flg = false; }
                            if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Name, "StbSecSteelBeam_S_Joint", true) == 0) { Flg = false; }
                            if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Name, "StbSecSteelBeam_S_FiveTypes", true) == 0) { Flg = false; }
                            // A child matching none of the five names is reported, and none of the
                            // attribute checks below apply to it.
                            if (Flg) { add_Unknown(elmName + "に認識できない子要素があります。[" + xmlList[i].ChildNodes[j].ChildNodes[k].Name + "]"); }
                            
                            if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Name, "StbSecSteelBeam_S_Straight", true) == 0)
                            {
                                // Straight accepts only shape and the two strengths. A pos or
                                // pos_name attribute on it is reported, because Straight entries
                                // carry no position.
                                for (int n = 0; n < xmlList[i].ChildNodes[j].ChildNodes[k].Attributes.Count; n++)
                                {
                                    Flg = true;
                                    if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Attributes[n].Name, "shape", true) == 0) { Flg = false; }
                                    if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Attributes[n].Name, "strength_main", true) == 0) { Flg = false; }
                                    if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Attributes[n].Name, "strength_web", true) == 0) { Flg = false; }
                                    if (Flg) { add_Unknown(elmName + "に認識できない属性があります。[" + xmlList[i].ChildNodes[j].ChildNodes[k].Attributes[n].Name + "]"); }
                                }
                            }
                            if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Name, "StbSecSteelBeam_S_Taper", true) == 0)
                            {
                                // Taper accepts pos, pos_name, shape and the two strengths, which
                                // are the fields read into each Taper slot above.
                                for (int n = 0; n < xmlList[i].ChildNodes[j].ChildNodes[k].Attributes.Count; n++)
                                {
                                    Flg = true;
                                    if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Attributes[n].Name, "pos", true) == 0) { Flg = false; }
                                    if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Attributes[n].Name, "pos_name", true) == 0) { Flg = false; }
                                    if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Attributes[n].Name, "shape", true) == 0) { Flg = false; }
                                    if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Attributes[n].Name, "strength_main", true) == 0) { Flg = false; }
                                    if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Attributes[n].Name, "strength_web", true) == 0) { Flg = false; }
                                    if (Flg) { add_Unknown(elmName + "に認識できない属性があります。[" + xmlList[i].ChildNodes[j].ChildNodes[k].Attributes[n].Name + "]"); }
                                }
                            }
                            // Joint accepts the same five attributes as Taper. These are checked
                            // even for a Joint child that parsing read as another kind.
                            if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Name, "StbSecSteelBeam_S_Joint", true) == 0)
                            {
                                for (int n = 0; n < xmlList[i].ChildNodes[j].ChildNodes[k].Attributes.Count; n++)
                                {
                                    Flg = true;
                                    if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Attributes[n].Name, "pos", true) == 0) { Flg = false; }
                                    if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Attributes[n].Name, "pos_name", true) == 0) { Flg = false; }
                                    if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Attributes[n].Name, "shape", true) == 0) { Flg = false; }
                                    if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Attributes[n].Name, "strength_main", true) == 0) { Flg = false; }
                                    if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Attributes[n].Name, "strength_web", true) == 0) { Flg = false; }
                                    if (Flg) { add_Unknown(elmName + "に認識できない属性があります。[" + xmlList[i].ChildNodes[j].ChildNodes[k].Attributes[n].Name + "]"); }
                                }
                            }
                            // Haunch accepts the same five attributes, matching the fields copied
                            // into and out of its CENTER slot above.
                            if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Name, "StbSecSteelBeam_S_Haunch", true) == 0)
                            {
                                for (int n = 0; n < xmlList[i].ChildNodes[j].ChildNodes[k].Attributes.Count; n++)
                                {
                                    Flg = true;
                                    if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Attributes[n].Name, "pos", true) == 0) { Flg = false; }
                                    if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Attributes[n].Name, "pos_name", true) == 0) { Flg = false; }
                                    if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Attributes[n].Name, "shape", true) == 0) { Flg = false; }
                                    if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Attributes[n].Name, "strength_main", true) == 0) { Flg = false; }
                                    if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Attributes[n].Name, "strength_web", true) == 0) { Flg = false; }
                                    if (Flg) { add_Unknown(elmName + "に認識できない属性があります。[" + xmlList[i].ChildNodes[j].ChildNodes[k].Attributes[n].Name + "]"); }
                                }
                            }
                            // FiveTypes accepts the same five attributes; its extra HAUNCH_S and
                            // HAUNCH_E positions are values of pos, not additional attributes.
                            if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Name, "StbSecSteelBeam_S_FiveTypes", true) == 0)
                            {
                                for (int n = 0; n < xmlList[i].ChildNodes[j].ChildNodes[k].Attributes.Count; n++)
                                {
                                    Flg = true;
                                    if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Attributes[n].Name, "pos", true) == 0) { Flg = false; }
                                    if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Attributes[n].Name, "pos_name", true) == 0) { Flg = false; }
                                    if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Attributes[n].Name, "shape", true) == 0) { Flg = false; }
                                    if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Attributes[n].Name, "strength_main", true) == 0) { Flg = false; }
                                    if (String.Compare(xmlList[i].ChildNodes[j].ChildNodes[k].Attributes[n].Name, "strength_web", true) == 0) { Flg = false; }
                                    if (Flg) { add_Unknown(elmName + "に認識できない属性があります。[" + xmlList[i].ChildNodes[j].ChildNodes[k].Attributes[n].Name + "]"); }
                                }
                            }
                        }
                    }
                }
            }
            // Sends 100 again after validation, so the final report comes once every add_Unknown
            // message has been raised.
            _ShowProgress(elmName + " 読み込み", 100);
        }
    }

}
