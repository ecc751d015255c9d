/*
 * Reads each StbSecBeam_SRC element of an STB XML document, builds a StbSecBeam_SRC object from it
 * and appends that object to StbModel.StbSections.StbSecBeams_SRC. For each element, the
 * GetAttribute helpers fill the scalar fields. A first walk over the children creates holders for
 * the concrete figure, bar arrangement and steel figure, and a second walk fills those holders
 * from the grandchildren, placing positioned entries into fixed-size arrays indexed by their pos
 * attribute. Once every element is stored, a separate loop walks the same XML nodes again and
 * compares attribute and child names against fixed lists, ignoring case. The shared fields
 * strTagName, ReadUpLow and StbModel carry the message prefix, the name-matching mode used while
 * reading, and the results.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using System.Xml.Schema;
using System.Xml.XPath;

using StbSecBeam_SRC = STBclass20.StbModelClass.StbSectionsClass.StbSecBeam_SRC;
using StbSecFigureBeam_SRCClass = STBclass20.StbModelClass.StbSectionsClass.StbSecBeam_SRC.StbSecFigureBeam_SRCClass;
using StbSecBarArrangementBeam_SRCClass = STBclass20.StbModelClass.StbSectionsClass.StbSecBeam_SRC.StbSecBarArrangementBeam_SRCClass;
using StbSecSteelFigureBeam_SRCClass = STBclass20.StbModelClass.StbSectionsClass.StbSecBeam_SRC.StbSecSteelFigureBeam_SRCClass;

public partial class STBclass20
{
    /// <summary>
    /// Reads every StbSecBeam_SRC element into StbModel.StbSections.StbSecBeams_SRC, then makes a
    /// second sweep that only reports unrecognised attributes and child elements through
    /// AddErrorMessage. Reading comes first, so the in-memory model is complete before any message
    /// is raised.
    /// </summary>
    void ReadStRcBeam(XmlDocument stb_doc)
    {
        // strTagName is a shared field that prefixes every progress and error message below, so it
        // has to be set before the first DspProgress call.
        strTagName = "SRC梁断面(StbSecBeam_SRC)";

        // Progress starts at 0 even when no element is found. In that case the closing 100 is
        // never sent, because it sits inside the non-empty branch.
        DspProgress(strTagName + " 読み込み", 0);

        // When the list is empty nothing is created, and StbSecBeams_SRC keeps whatever value it
        // already had, which may be null.
        XmlNodeList list = getElementsByTagName(stb_doc, "StbSecBeam_SRC");
        // Everything that follows, including the checking loop and the final progress update, is
        // nested in this test. A document with zero matching elements therefore also produces no
        // unrecognised-name messages from this method.
        if (list.Count > 0)
        {
            // The list is created only when it is missing and is otherwise appended to. Calling
            // this method twice on the same model therefore adds every section a second time.
            if (StbModel.StbSections.StbSecBeams_SRC == null) StbModel.StbSections.StbSecBeams_SRC = new List<StbSecBeam_SRC>();

            // Each index i is one section, and sections are appended in the order
            // getElementsByTagName returns them. If StbSecBeams_SRC already held 5 entries,
            // element i lands at list index 5 + i. The percentage passed below is truncated by the
            // int cast: for the 1st of 3 elements, (1 / 3) * 100 = 33.33 becomes 33.
            for (int i = 0; i < list.Count; i++)
            {
                // The percentage counts the element about to be read. For example, the 3rd of 12
                // gives (3 / 12) * 100 = 25. The last element gives 100, and a single element
                // jumps straight to 100.
                DspProgress(strTagName + " 読み込み", (int)(((double)(i + 1) / (double)list.Count) * 100));

                // Attributes missing from the element are left to the GetAttribute helpers. The
                // three flags fall back to false when absent.
                StbSecBeam_SRC stb_sec_beam_SRC = new StbSecBeam_SRC
                {
                    id = GetAttributeInt(list[i], "id"),
                    guid = GetAttributeString(list[i], "guid"),
                    name = GetAttributeString(list[i], "name"),
                    floor = GetAttributeString(list[i], "floor"),

                    kind_beam = GetAttributeString(list[i], "kind_beam"),
                    isFoundation = GetAttributeBool(list[i], "isFoundation", false),
                    isCanti = GetAttributeBool(list[i], "isCanti", false),
                    isOutin = GetAttributeBool(list[i], "isOutin", false),

                    strength_concrete = GetAttributeString(list[i], "strength_concrete"),
                };

                // First pass over the children: it only creates an empty container object for each
                // recognised child kind. The second pass writes grandchildren straight into these
                // containers, for example StbSecFigureBeam_SRC.StbSecBeam_SRC_Straight, so they
                // must exist before that pass runs.
                for (int j = 0; j < list[i].ChildNodes.Count; j++)
                {
                    // The flags are declared inside the loop, so they reset for every child and
                    // one child never carries its kind over to the next.
                    bool isFigure = false;
                    bool isReinforced = false;
                    bool isSteel = false;

                    // The exact, case-sensitive element name is always tried first.
                    switch (list[i].ChildNodes[j].Name)
                    {
                        // Name is the qualified name, prefix included. An element written with a
                        // namespace prefix therefore matches none of these cases in either switch
                        // and receives no holder.
                        case "StbSecFigureBeam_SRC":
                            isFigure = true;
                            break;
                        case "StbSecBarArrangementBeam_SRC":
                            isReinforced = true;
                            break;
                        case "StbSecSteelFigureBeam_SRC":
                            isSteel = true;
                            break;
                    }
                    // When ReadUpLow is false, names are matched a second time after ToUpper, so
                    // any letter case is accepted. When it is true, only the exact spelling above
                    // is recognised.
                    if (!ReadUpLow)
                    {
                        // ToUpper uses the current culture. The upper-case literals here must stay
                        // byte-for-byte equal to the upper-cased versions of the names above, or
                        // the case-insensitive mode will miss them.
                        switch (list[i].ChildNodes[j].Name.ToUpper())
                        {
                            // With ReadUpLow false, a name already in exact case matches here as
                            // well and sets the same flag a second time. Inside these switches the
                            // flags are only set to true, so the double match has no effect. A
                            // name such as stbsecfigurebeam_src matches only in this switch.
                            case "STBSECFIGUREBEAM_SRC":
                                isFigure = true;
                                break;
                            case "STBSECBARARRANGEMENTBEAM_SRC":
                                isReinforced = true;
                                break;
                            case "STBSECSTEELFIGUREBEAM_SRC":
                                isSteel = true;
                                break;
                        }
                    }
                    // If the same child kind appears more than once, each occurrence replaces the
                    // container, so only the last one survives this pass.
                    if (isFigure) stb_sec_beam_SRC.StbSecFigureBeam_SRC = new StbSecFigureBeam_SRCClass();
                    // For a bar arrangement child this placeholder does not last. The second pass
                    // computes the same flag for the same child and assigns a new object built
                    // from the child's attributes, so only that later object is kept.
                    if (isReinforced) stb_sec_beam_SRC.StbSecBarArrangementBeam_SRC = new StbSecBarArrangementBeam_SRCClass();
                    // The steel placeholder is also replaced in the second pass. The concrete
                    // figure holder set two lines up is the one the second pass writes into
                    // instead of replacing. With two concrete figure children, both therefore
                    // write their shapes into the single holder left by the last of them.
                    if (isSteel) stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC = new StbSecSteelFigureBeam_SRCClass();
                }

                // Second pass: it fills the containers created above. Child kinds that were not
                // recognised set no flag and are silently skipped here; they are reported later,
                // in the checking loop.
                for (int j = 0; j < list[i].ChildNodes.Count; j++)
                {
                    // childNode is assigned only in the steel branch, and grandChildList only
                    // inside the three branches. Both are declared inside the loop, so a child
                    // whose name matches no kind leaves them null and they are not read.
                    XmlNode childNode = null;
                    XmlNodeList grandChildList = null;
                    // pos and pos_num are reset once per child, not once per grandchild. A
                    // grandchild that leaves pos_num untouched reuses the slot chosen by the
                    // previous grandchild of the same child.
                    string pos = "";
                    // Worked example of the reuse: a concrete figure with Haunch pos="END"
                    // followed by Haunch pos="MIDDLE". The first sets pos_num to 2, the second
                    // leaves it at 2, and so the second overwrites the END slot while keeping its
                    // own pos text.
                    int pos_num = 0;

                    // These flags must be recomputed here rather than reused from the first pass,
                    // because that pass's flags are scoped to its own loop.
                    bool isFigure = false;
                    bool isReinforced = false;
                    bool isSteel = false;

                    // This switch and the upper-case one below must list the same names as the
                    // first pass. A name recognised here but not there would send the figure
                    // branch to write into a holder that was never created. A name recognised only
                    // there would get a holder that stays empty.
                    switch (list[i].ChildNodes[j].Name)
                    {
                        case "StbSecFigureBeam_SRC":
                            isFigure = true;
                            break;
                        case "StbSecBarArrangementBeam_SRC":
                            isReinforced = true;
                            break;
                        case "StbSecSteelFigureBeam_SRC":
                            isSteel = true;
                            break;
                    }
                    // ReadUpLow is read in this method but never assigned. Every name and pos
                    // comparison made during one call therefore uses the value the caller set
                    // beforehand.
                    if (!ReadUpLow)
                    {
                        switch (list[i].ChildNodes[j].Name.ToUpper())
                        {
                            case "STBSECFIGUREBEAM_SRC":
                                isFigure = true;
                                break;
                            case "STBSECBARARRANGEMENTBEAM_SRC":
                                isReinforced = true;
                                break;
                            case "STBSECSTEELFIGUREBEAM_SRC":
                                isSteel = true;
                                break;
                        }
                    }

                    // Only one branch runs per child. The name sets are disjoint, so at most one
                    // flag can be true.
                    if (isFigure)
                    {
                        // ChildNodes contains every node type, including comments and whitespace
                        // text. Nodes like these match no case below and write nothing.
                        grandChildList = list[i].ChildNodes[j].ChildNodes;
                        // These flags are declared outside the grandchild loop but are cleared for
                        // each grandchild, so a node of another kind, such as a comment, writes
                        // nothing.
                        bool isStraight = false;
                        bool isTaper = false;
                        bool isHaunch = false;

                        // Grandchildren are handled in document order, and when two map to the
                        // same slot the later one wins. For example, Taper START 300x600 followed
                        // by Taper START 350x650 leaves slot 0 at 350x650.
                        for (int k = 0; k < grandChildList.Count; k++)
                        {
                            isStraight = false; isTaper = false; isHaunch = false;
                            // Text and comment grandchildren have names such as #text and
                            // #comment. These match no case in either switch, so all three flags
                            // stay false and the node is passed over.
                            switch (grandChildList[k].Name)
                            {
                                // The branches are tested in the order Straight, then Taper, then
                                // Haunch. Each grandchild is routed by its own name only.
                                case "StbSecBeam_SRC_Straight": isStraight = true; break;
                                // Taper and Haunch each allocate their slot array on first use. A
                                // figure with no Taper grandchild therefore keeps
                                // StbSecBeam_SRC_Taper at whatever value the new holder started
                                // with.
                                case "StbSecBeam_SRC_Taper": isTaper = true; break;
                                case "StbSecBeam_SRC_Haunch": isHaunch = true; break;
                            }
                            // ReadUpLow also governs grandchild names and the pos values below,
                            // not only child names. One setting covers every name comparison made
                            // while reading.
                            if (!ReadUpLow)
                            {
                                switch (grandChildList[k].Name.ToUpper())
                                {
                                    case "STBSECBEAM_SRC_STRAIGHT": isStraight = true; break;
                                    case "STBSECBEAM_SRC_TAPER": isTaper = true; break;
                                    case "STBSECBEAM_SRC_HAUNCH": isHaunch = true; break;
                                }
                            }

                            // Straight is a single object. A repeated Straight element overwrites
                            // the earlier one.
                            if (isStraight)
                            {
                                // Straight reads no pos, so it leaves pos_num untouched. A Taper
                                // or Haunch that follows it still sees the slot chosen by an
                                // earlier positioned sibling in the same figure.
                                stb_sec_beam_SRC.StbSecFigureBeam_SRC.StbSecBeam_SRC_Straight = new StbSecFigureBeam_SRCClass.StbSecBeam_SRC_StraightClass
                                {
                                    width = GetAttributeDouble(grandChildList[k], "width"),
                                    depth = GetAttributeDouble(grandChildList[k], "depth"),
                                };
                            }
                            else if (isTaper)
                            {
                                // The two-slot array is created once per figure, on the first
                                // Taper met. Index 0 is START and index 1 is END.
                                if (stb_sec_beam_SRC.StbSecFigureBeam_SRC.StbSecBeam_SRC_Taper == null)
                                    stb_sec_beam_SRC.StbSecFigureBeam_SRC.StbSecBeam_SRC_Taper = new StbSecFigureBeam_SRCClass.StbSecBeam_SRC_TaperClass[2];

                                // Any value other than START or END leaves pos_num unchanged, so
                                // that entry lands in whichever slot was last chosen. That is slot
                                // 0 for the first Taper of a figure.
                                pos = GetAttributeString(grandChildList[k], "pos");
                                // Example: pos="start" with ReadUpLow true matches neither test
                                // and keeps the previous slot. With ReadUpLow false, the
                                // upper-case test below maps it to slot 0.
                                if (pos == "START") pos_num = 0;
                                if (pos == "END") pos_num = 1;
                                // Each accepted value maps to the same index in the exact set and
                                // in the upper-case set. The second set can therefore confirm a
                                // slot already chosen, or find one for a value in another letter
                                // case, but it cannot pick a different known slot.
                                if (!ReadUpLow)
                                {
                                    if (pos.ToUpper() == "START") pos_num = 0;
                                    if (pos.ToUpper() == "END") pos_num = 1;
                                }

                                // The raw pos text is stored as read, with its original case, even
                                // when the slot was found case-insensitively.
                                stb_sec_beam_SRC.StbSecFigureBeam_SRC.StbSecBeam_SRC_Taper[pos_num] = new StbSecFigureBeam_SRCClass.StbSecBeam_SRC_TaperClass
                                {
                                    pos = pos,
                                    width = GetAttributeDouble(grandChildList[k], "width"),
                                    depth = GetAttributeDouble(grandChildList[k], "depth"),
                                };
                            }
                            else if (isHaunch)
                            {
                                // Three slots: 0 = START, 1 = CENTER, 2 = END. A position that is
                                // not given stays null until the fill-in step after the loop.
                                if (stb_sec_beam_SRC.StbSecFigureBeam_SRC.StbSecBeam_SRC_Haunch == null)
                                    stb_sec_beam_SRC.StbSecFigureBeam_SRC.StbSecBeam_SRC_Haunch = new StbSecFigureBeam_SRCClass.StbSecBeam_SRC_HaunchClass[3];

                                // Unknown pos values keep the previous pos_num, as with Taper
                                // above.
                                pos = GetAttributeString(grandChildList[k], "pos");
                                // pos_num is shared by the Taper and Haunch branches of one
                                // figure. Example: Taper pos="END" sets it to 1. A following
                                // Haunch with an unrecognised pos then lands in slot 1, the CENTER
                                // slot, and later becomes the source for the START and END
                                // fill-in.
                                if (pos == "START") pos_num = 0;
                                if (pos == "CENTER") pos_num = 1;
                                if (pos == "END") pos_num = 2;
                                if (!ReadUpLow)
                                {
                                    if (pos.ToUpper() == "START") pos_num = 0;
                                    if (pos.ToUpper() == "CENTER") pos_num = 1;
                                    if (pos.ToUpper() == "END") pos_num = 2;
                                }

                                // The fill-in step below looks only at which slot indexes hold an
                                // entry, not at the pos text stored in them. An entry stored in
                                // slot 1 under an unrecognised pos still acts as CENTER there.
                                stb_sec_beam_SRC.StbSecFigureBeam_SRC.StbSecBeam_SRC_Haunch[pos_num] = new StbSecFigureBeam_SRCClass.StbSecBeam_SRC_HaunchClass
                                {
                                    pos = pos,
                                    width = GetAttributeDouble(grandChildList[k], "width"),
                                    depth = GetAttributeDouble(grandChildList[k], "depth"),
                                };
                            }
                        }
                        // Fill-in for haunches: when CENTER is present, each missing START or END
                        // slot receives a copy of CENTER's width and depth, with pos set
                        // explicitly. For example, a file that gives only CENTER 400x800 ends up
                        // with all three slots at 400x800.
                        if (stb_sec_beam_SRC.StbSecFigureBeam_SRC.StbSecBeam_SRC_Haunch != null)
                        {
                            // When CENTER is absent, nothing is filled and the START or END slots
                            // may stay null. Code that consumes this array must allow for null
                            // entries.
                            if (stb_sec_beam_SRC.StbSecFigureBeam_SRC.StbSecBeam_SRC_Haunch[1] != null)
                            {
                                // Because this runs after the grandchild loop, the order of
                                // positions in the file does not change the outcome. END 300x700
                                // listed before CENTER 400x800 still gives START 400x800, and END
                                // stays at 300x700.
                                if (stb_sec_beam_SRC.StbSecFigureBeam_SRC.StbSecBeam_SRC_Haunch[0] == null)
                                    stb_sec_beam_SRC.StbSecFigureBeam_SRC.StbSecBeam_SRC_Haunch[0] = new StbSecFigureBeam_SRCClass.StbSecBeam_SRC_HaunchClass
                                    {
                                        pos = "START",
                                        width = stb_sec_beam_SRC.StbSecFigureBeam_SRC.StbSecBeam_SRC_Haunch[1].width,
                                        depth = stb_sec_beam_SRC.StbSecFigureBeam_SRC.StbSecBeam_SRC_Haunch[1].depth,
                                    };

                                // Each end is tested on its own. START 350x750 given with CENTER
                                // 400x800 yields END 400x800, and START keeps its own values.
                                if (stb_sec_beam_SRC.StbSecFigureBeam_SRC.StbSecBeam_SRC_Haunch[2] == null)
                                    stb_sec_beam_SRC.StbSecFigureBeam_SRC.StbSecBeam_SRC_Haunch[2] = new StbSecFigureBeam_SRCClass.StbSecBeam_SRC_HaunchClass
                                    {
                                        pos = "END",
                                        width = stb_sec_beam_SRC.StbSecFigureBeam_SRC.StbSecBeam_SRC_Haunch[1].width,
                                        depth = stb_sec_beam_SRC.StbSecFigureBeam_SRC.StbSecBeam_SRC_Haunch[1].depth,
                                    };
                            }
                        }
                    }
                    else if (isReinforced)
                    {
                        // This replaces the container made in the first pass with a new object
                        // that carries the cover and spacing attributes. Grandchildren are added
                        // to the new object afterwards, so it has to be assigned before the loop
                        // over grandchildren.
                        stb_sec_beam_SRC.StbSecBarArrangementBeam_SRC = new StbSecBarArrangementBeam_SRCClass
                        {
                            depth_cover_left = GetAttributeDouble(list[i].ChildNodes[j], "depth_cover_left"),
                            depth_cover_right = GetAttributeDouble(list[i].ChildNodes[j], "depth_cover_right"),
                            depth_cover_top = GetAttributeDouble(list[i].ChildNodes[j], "depth_cover_top"),
                            depth_cover_bottom = GetAttributeDouble(list[i].ChildNodes[j], "depth_cover_bottom"),
                            interval = GetAttributeDouble(list[i].ChildNodes[j], "interval"),
                            center_top = GetAttributeDouble(list[i].ChildNodes[j], "center_top"),
                            center_bottom = GetAttributeDouble(list[i].ChildNodes[j], "center_bottom"),
                            center_side = GetAttributeDouble(list[i].ChildNodes[j], "center_side"),
                            center_interval = GetAttributeDouble(list[i].ChildNodes[j], "center_interval"),
                            length_bar_start = GetAttributeDouble(list[i].ChildNodes[j], "length_bar_start"),
                            length_bar_end = GetAttributeDouble(list[i].ChildNodes[j], "length_bar_end"),
                        };
                        // Grandchildren of the bar arrangement: Same, ThreeTypes and StartEnd.
                        // StbSecBarBeamXReinforced is accepted by the checking pass but is not
                        // read here.
                        grandChildList = list[i].ChildNodes[j].ChildNodes;

                        // Each Same, ThreeTypes and StartEnd grandchild writes into the object
                        // assigned just above. With two bar arrangement children in one section,
                        // the second child's assignment discards the first object, so only the
                        // second child's data is kept.
                        for (int k = 0; k < grandChildList.Count; k++)
                        {
                            // Unlike the figure and steel blocks, these flags reset for every
                            // grandchild, so each bar element is routed by its own name.
                            bool isSame = false;
                            bool isThree_types = false;
                            bool isStartEnd = false;

                            switch (grandChildList[k].Name)
                            {
                                case "StbSecBarBeam_SRC_Same":
                                    isSame = true;
                                    break;
                                case "StbSecBarBeam_SRC_ThreeTypes":
                                    isThree_types = true;
                                    break;
                                case "StbSecBarBeam_SRC_StartEnd":
                                    isStartEnd = true;
                                    break;
                            }
                            // Unlike the figure blocks, the ThreeTypes and StartEnd branches below
                            // reset pos_num to 0 before matching. A slot chosen by an earlier
                            // sibling does not carry into them.
                            if (!ReadUpLow)
                            {
                                switch (grandChildList[k].Name.ToUpper())
                                {
                                    case "STBSECBARBEAM_SRC_SAME":
                                        isSame = true;
                                        break;
                                    case "STBSECBARBEAM_SRC_THREETYPES":
                                        isThree_types = true;
                                        break;
                                    case "STBSECBARBEAM_SRC_STARTEND":
                                        isStartEnd = true;
                                        break;
                                }
                            }

                            // Same describes one bar layout for the whole length and is a single
                            // object. A repeated Same element overwrites the earlier one.
                            if (isSame)
                            {
                                // Bar diameters and strengths are kept as strings. Counts are read
                                // as int, and pitches as double.
                                stb_sec_beam_SRC.StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_Same = new StbSecBarArrangementBeam_SRCClass.StbSecBarBeam_SRC_SameClass
                                {
                                    D_main = GetAttributeString(grandChildList[k], "D_main"),
                                    D_2nd_main = GetAttributeString(grandChildList[k], "D_2nd_main"),
                                    D_stirrup = GetAttributeString(grandChildList[k], "D_stirrup"),
                                    D_web = GetAttributeString(grandChildList[k], "D_web"),
                                    D_bar_spacing = GetAttributeString(grandChildList[k], "D_bar_spacing"),
                                    strength_main = GetAttributeString(grandChildList[k], "strength_main"),
                                    strength_2nd_main = GetAttributeString(grandChildList[k], "strength_2nd_main"),
                                    strength_stirrup = GetAttributeString(grandChildList[k], "strength_stirrup"),
                                    strength_web = GetAttributeString(grandChildList[k], "strength_web"),
                                    strength_bar_spacing = GetAttributeString(grandChildList[k], "strength_bar_spacing"),

                                    N_main_top_1st = GetAttributeInt(grandChildList[k], "N_main_top_1st"),
                                    N_main_top_2nd = GetAttributeInt(grandChildList[k], "N_main_top_2nd"),
                                    N_main_top_3rd = GetAttributeInt(grandChildList[k], "N_main_top_3rd"),
                                    N_main_bottom_1st = GetAttributeInt(grandChildList[k], "N_main_bottom_1st"),
                                    N_main_bottom_2nd = GetAttributeInt(grandChildList[k], "N_main_bottom_2nd"),
                                    N_main_bottom_3rd = GetAttributeInt(grandChildList[k], "N_main_bottom_3rd"),

                                    N_2nd_main_top_1st = GetAttributeInt(grandChildList[k], "N_2nd_main_top_1st"),
                                    N_2nd_main_top_2nd = GetAttributeInt(grandChildList[k], "N_2nd_main_top_2nd"),
                                    N_2nd_main_top_3rd = GetAttributeInt(grandChildList[k], "N_2nd_main_top_3rd"),
                                    N_2nd_main_bottom_1st = GetAttributeInt(grandChildList[k], "N_2nd_main_bottom_1st"),
                                    N_2nd_main_bottom_2nd = GetAttributeInt(grandChildList[k], "N_2nd_main_bottom_2nd"),
                                    N_2nd_main_bottom_3rd = GetAttributeInt(grandChildList[k], "N_2nd_main_bottom_3rd"),

                                    N_stirrup = GetAttributeInt(grandChildList[k], "N_stirrup"),
                                    pitch_stirrup = GetAttributeDouble(grandChildList[k], "pitch_stirrup"),
                                    N_web = GetAttributeInt(grandChildList[k], "N_web"),
                                    N_bar_spacing = GetAttributeInt(grandChildList[k], "N_bar_spacing"),
                                    pitch_bar_spacing = GetAttributeDouble(grandChildList[k], "pitch_bar_spacing"),
                                };
                            }
                            else if (isThree_types)
                            {
                                // Three slots: 0 = START, 1 = CENTER, 2 = END. No fill-in step
                                // follows, so any slot the file omits stays null.
                                if (stb_sec_beam_SRC.StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes == null)
                                    stb_sec_beam_SRC.StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes = new StbSecBarArrangementBeam_SRCClass.StbSecBarBeam_SRC_ThreeTypesClass[3];
                                // The ThreeTypes array is allocated on the first ThreeTypes only.
                                // Later ThreeTypes grandchildren of the same bar arrangement add
                                // to that same array rather than to a fresh one.
                                pos = GetAttributeString(grandChildList[k], "pos");
                                // The explicit reset makes an unrecognised pos go to slot 0, so it
                                // can overwrite a START entry.
                                pos_num = 0;
                                // Worked example: pos="Center" with ReadUpLow true fails every
                                // exact test. pos_num keeps the 0 set above, so the entry fills or
                                // replaces the START slot while its pos field reads Center.
                                if (pos == "START") pos_num = 0;
                                if (pos == "CENTER") pos_num = 1;
                                if (pos == "END") pos_num = 2;
                                // With ReadUpLow false, correctly cased values reach the same slot
                                // through either set of tests. The upper-case tests matter only
                                // for values in other letter cases.
                                if (!ReadUpLow)
                                {
                                    if (pos.ToUpper() == "START") pos_num = 0;
                                    if (pos.ToUpper() == "CENTER") pos_num = 1;
                                    if (pos.ToUpper() == "END") pos_num = 2;
                                }

                                // pos_name is read here but not used to choose a slot; only pos
                                // decides the index.
                                stb_sec_beam_SRC.StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_ThreeTypes[pos_num] = new StbSecBarArrangementBeam_SRCClass.StbSecBarBeam_SRC_ThreeTypesClass
                                {
                                    pos = pos,
                                    pos_name = GetAttributeString(grandChildList[k], "pos_name"),
                                    D_main = GetAttributeString(grandChildList[k], "D_main"),
                                    D_2nd_main = GetAttributeString(grandChildList[k], "D_2nd_main"),
                                    D_stirrup = GetAttributeString(grandChildList[k], "D_stirrup"),
                                    D_web = GetAttributeString(grandChildList[k], "D_web"),
                                    D_bar_spacing = GetAttributeString(grandChildList[k], "D_bar_spacing"),
                                    strength_main = GetAttributeString(grandChildList[k], "strength_main"),
                                    strength_2nd_main = GetAttributeString(grandChildList[k], "strength_2nd_main"),
                                    strength_stirrup = GetAttributeString(grandChildList[k], "strength_stirrup"),
                                    strength_web = GetAttributeString(grandChildList[k], "strength_web"),
                                    strength_bar_spacing = GetAttributeString(grandChildList[k], "strength_bar_spacing"),

                                    N_main_top_1st = GetAttributeInt(grandChildList[k], "N_main_top_1st"),
                                    N_main_top_2nd = GetAttributeInt(grandChildList[k], "N_main_top_2nd"),
                                    N_main_top_3rd = GetAttributeInt(grandChildList[k], "N_main_top_3rd"),
                                    N_main_bottom_1st = GetAttributeInt(grandChildList[k], "N_main_bottom_1st"),
                                    N_main_bottom_2nd = GetAttributeInt(grandChildList[k], "N_main_bottom_2nd"),
                                    N_main_bottom_3rd = GetAttributeInt(grandChildList[k], "N_main_bottom_3rd"),

                                    N_2nd_main_top_1st = GetAttributeInt(grandChildList[k], "N_2nd_main_top_1st"),
                                    N_2nd_main_top_2nd = GetAttributeInt(grandChildList[k], "N_2nd_main_top_2nd"),
                                    N_2nd_main_top_3rd = GetAttributeInt(grandChildList[k], "N_2nd_main_top_3rd"),
                                    N_2nd_main_bottom_1st = GetAttributeInt(grandChildList[k], "N_2nd_main_bottom_1st"),
                                    N_2nd_main_bottom_2nd = GetAttributeInt(grandChildList[k], "N_2nd_main_bottom_2nd"),
                                    N_2nd_main_bottom_3rd = GetAttributeInt(grandChildList[k], "N_2nd_main_bottom_3rd"),

                                    N_stirrup = GetAttributeInt(grandChildList[k], "N_stirrup"),
                                    pitch_stirrup = GetAttributeDouble(grandChildList[k], "pitch_stirrup"),
                                    N_web = GetAttributeInt(grandChildList[k], "N_web"),
                                    N_bar_spacing = GetAttributeInt(grandChildList[k], "N_bar_spacing"),
                                    pitch_bar_spacing = GetAttributeDouble(grandChildList[k], "pitch_bar_spacing"),
                                };
                            }
                            else if (isStartEnd)
                            {
                                // Two slots: 0 = START and 1 = END, with no fill-in afterwards.
                                if (stb_sec_beam_SRC.StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd == null)
                                    stb_sec_beam_SRC.StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd = new StbSecBarArrangementBeam_SRCClass.StbSecBarBeam_SRC_StartEndClass[2];
                                // StartEnd maps only START and END. A CENTER value, valid for
                                // ThreeTypes, is unrecognised here and goes to slot 0 through the
                                // reset below.
                                pos = GetAttributeString(grandChildList[k], "pos");
                                // As with ThreeTypes, an unrecognised pos falls back to slot 0.
                                pos_num = 0;
                                if (pos == "START") pos_num = 0;
                                if (pos == "END") pos_num = 1;
                                if (!ReadUpLow)
                                {
                                    if (pos.ToUpper() == "START") pos_num = 0;
                                    if (pos.ToUpper() == "END") pos_num = 1;
                                }

                                // This initialiser reads the same attribute set as the ThreeTypes
                                // one, field for field. A field added to only one of them is read
                                // for that kind alone, and the checking loop keeps a separate name
                                // list for each kind as well.
                                stb_sec_beam_SRC.StbSecBarArrangementBeam_SRC.StbSecBarBeam_SRC_StartEnd[pos_num] = new StbSecBarArrangementBeam_SRCClass.StbSecBarBeam_SRC_StartEndClass
                                {
                                    pos = pos,
                                    pos_name = GetAttributeString(grandChildList[k], "pos_name"),
                                    D_main = GetAttributeString(grandChildList[k], "D_main"),
                                    D_2nd_main = GetAttributeString(grandChildList[k], "D_2nd_main"),
                                    D_stirrup = GetAttributeString(grandChildList[k], "D_stirrup"),
                                    D_web = GetAttributeString(grandChildList[k], "D_web"),
                                    D_bar_spacing = GetAttributeString(grandChildList[k], "D_bar_spacing"),
                                    strength_main = GetAttributeString(grandChildList[k], "strength_main"),
                                    strength_2nd_main = GetAttributeString(grandChildList[k], "strength_2nd_main"),
                                    strength_stirrup = GetAttributeString(grandChildList[k], "strength_stirrup"),
                                    strength_web = GetAttributeString(grandChildList[k], "strength_web"),
                                    strength_bar_spacing = GetAttributeString(grandChildList[k], "strength_bar_spacing"),

                                    N_main_top_1st = GetAttributeInt(grandChildList[k], "N_main_top_1st"),
                                    N_main_top_2nd = GetAttributeInt(grandChildList[k], "N_main_top_2nd"),
                                    N_main_top_3rd = GetAttributeInt(grandChildList[k], "N_main_top_3rd"),
                                    N_main_bottom_1st = GetAttributeInt(grandChildList[k], "N_main_bottom_1st"),
                                    N_main_bottom_2nd = GetAttributeInt(grandChildList[k], "N_main_bottom_2nd"),
                                    N_main_bottom_3rd = GetAttributeInt(grandChildList[k], "N_main_bottom_3rd"),

                                    N_2nd_main_top_1st = GetAttributeInt(grandChildList[k], "N_2nd_main_top_1st"),
                                    N_2nd_main_top_2nd = GetAttributeInt(grandChildList[k], "N_2nd_main_top_2nd"),
                                    N_2nd_main_top_3rd = GetAttributeInt(grandChildList[k], "N_2nd_main_top_3rd"),
                                    N_2nd_main_bottom_1st = GetAttributeInt(grandChildList[k], "N_2nd_main_bottom_1st"),
                                    N_2nd_main_bottom_2nd = GetAttributeInt(grandChildList[k], "N_2nd_main_bottom_2nd"),
                                    N_2nd_main_bottom_3rd = GetAttributeInt(grandChildList[k], "N_2nd_main_bottom_3rd"),

                                    N_stirrup = GetAttributeInt(grandChildList[k], "N_stirrup"),
                                    pitch_stirrup = GetAttributeDouble(grandChildList[k], "pitch_stirrup"),
                                    N_web = GetAttributeInt(grandChildList[k], "N_web"),
                                    N_bar_spacing = GetAttributeInt(grandChildList[k], "N_bar_spacing"),
                                    pitch_bar_spacing = GetAttributeDouble(grandChildList[k], "pitch_bar_spacing"),
                                };
                            }
                        }
                    }
                    else if (isSteel)
                    {
                        // This replaces the first-pass container with one that carries offset,
                        // level and the two joint ids, all read as int.
                        childNode = list[i].ChildNodes[j];
                        // The assignment has to come before the grandchild loop, because every
                        // branch of that loop writes into this object's fields.
                        stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC = new StbSecSteelFigureBeam_SRCClass
                        {
                            offset = GetAttributeInt(childNode, "offset"),
                            level = GetAttributeInt(childNode, "level"),
                            joint_id_start = GetAttributeInt(childNode, "joint_id_start"),
                            joint_id_end = GetAttributeInt(childNode, "joint_id_end"),
                        };
                        // The grandchild flags below are declared for the whole steel figure, as
                        // in the concrete figure block, and are cleared for each grandchild. The
                        // steel fill-in steps after the loop check the slot arrays instead.
                        grandChildList = list[i].ChildNodes[j].ChildNodes;

                        // One flag per steel kind. The five names are distinct, so at most one
                        // flag is true for a given grandchild and at most one branch below runs.
                        bool isStraight = false;
                        bool isTaper = false;
                        bool isJoint = false;
                        bool isHaunch = false;
                        bool isFiveTypes = false;

                        // Grandchildren are processed in document order. pos_num, set to 0 for
                        // this child, is shared across the Taper, Joint, Haunch and FiveTypes
                        // branches.
                        for (int k = 0; k < grandChildList.Count; k++)
                        {
                            isStraight = false; isTaper = false; isJoint = false; isHaunch = false; isFiveTypes = false;
                            switch (grandChildList[k].Name)
                            {
                                case "StbSecSteelBeam_SRC_Straight": isStraight = true; break;
                                case "StbSecSteelBeam_SRC_Taper": isTaper = true; break;
                                case "StbSecSteelBeam_SRC_Joint": isJoint = true; break;
                                case "StbSecSteelBeam_SRC_Haunch": isHaunch = true; break;
                                case "StbSecSteelBeam_SRC_FiveTypes": isFiveTypes = true; break;
                            }
                            // The upper-case switch runs only when ReadUpLow is false. With
                            // ReadUpLow true, a grandchild such as stbsecsteelbeam_src_joint is
                            // skipped while reading but is accepted by the checking loop, which
                            // ignores case.
                            if (!ReadUpLow)
                            {
                                switch (grandChildList[k].Name.ToUpper())
                                {
                                    case "STBSECSTEELBEAM_SRC_STRAIGHT": isStraight = true; break;
                                    case "STBSECSTEELBEAM_SRC_TAPER": isTaper = true; break;
                                    case "STBSECSTEELBEAM_SRC_JOINT": isJoint = true; break;
                                    case "STBSECSTEELBEAM_SRC_HAUNCH": isHaunch = true; break;
                                    case "STBSECSTEELBEAM_SRC_FIVETYPES": isFiveTypes = true; break;
                                }
                            }

                            // The branch order is Straight, Taper, Joint, Haunch, FiveTypes. The
                            // flags are cleared for each grandchild, so only its own kind is taken.
                            if (isStraight)
                            {
                                // Steel Straight holds shape and two strength values, all kept as
                                // strings. It reads no pos and leaves pos_num unchanged.
                                stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Straight = new StbSecSteelFigureBeam_SRCClass.StbSecSteelBeam_SRC_StraightClass
                                {
                                    shape = GetAttributeString(grandChildList[k], "shape"),
                                    strength_main = GetAttributeString(grandChildList[k], "strength_main"),
                                    strength_web = GetAttributeString(grandChildList[k], "strength_web"),
                                };
                            }
                            else if (isTaper)
                            {
                                // Two slots: 0 = START and 1 = END.
                                if (stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Taper == null)
                                    stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Taper = new StbSecSteelFigureBeam_SRCClass.StbSecSteelBeam_SRC_TaperClass[2];

                                pos = GetAttributeString(grandChildList[k], "pos");
                                // -1 marks an unrecognised pos. Only in this branch is such an
                                // entry dropped rather than written into a slot.
                                pos_num = -1;
                                // Example: pos="CENTER" is not a Taper position, so pos_num stays
                                // -1 and the element is read but not stored. The Taper array has
                                // already been allocated above. A figure whose only Taper has an
                                // unknown pos therefore ends with a two-slot array holding no
                                // entries.
                                if (pos == "START") pos_num = 0;
                                if (pos == "END") pos_num = 1;
                                if (!ReadUpLow)
                                {
                                    if (pos.ToUpper() == "START") pos_num = 0;
                                    if (pos.ToUpper() == "END") pos_num = 1;
                                }
                                // The guard keeps -1 from being used as an array index.
                                if (pos_num != -1)
                                    stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Taper[pos_num] = new StbSecSteelFigureBeam_SRCClass.StbSecSteelBeam_SRC_TaperClass
                                    {
                                        pos = pos,
                                        pos_name = GetAttributeString(grandChildList[k], "pos_name"),
                                        shape = GetAttributeString(grandChildList[k], "shape"),
                                        strength_main = GetAttributeString(grandChildList[k], "strength_main"),
                                        strength_web = GetAttributeString(grandChildList[k], "strength_web"),
                                    };
                            }
                            else if (isJoint)
                            {
                                // Three slots: 0 = START, 1 = CENTER, 2 = END. Missing ends may be
                                // filled from CENTER after the loop.
                                if (stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Joint == null)
                                    stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Joint = new StbSecSteelFigureBeam_SRCClass.StbSecSteelBeam_SRC_JointClass[3];

                                // Unknown pos values keep the previous pos_num, which may be the
                                // -1 left behind by a rejected Taper in this same figure.
                                pos = GetAttributeString(grandChildList[k], "pos");
                                if (pos == "START") pos_num = 0;
                                if (pos == "CENTER") pos_num = 1;
                                if (pos == "END") pos_num = 2;
                                if (!ReadUpLow)
                                {
                                    if (pos.ToUpper() == "START") pos_num = 0;
                                    if (pos.ToUpper() == "CENTER") pos_num = 1;
                                    if (pos.ToUpper() == "END") pos_num = 2;
                                }

                                // pos_name is stored with the entry but plays no part in choosing
                                // the slot. Only pos decides the index.
                                stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Joint[pos_num] = new StbSecSteelFigureBeam_SRCClass.StbSecSteelBeam_SRC_JointClass
                                {
                                    pos = pos,
                                    pos_name = GetAttributeString(grandChildList[k], "pos_name"),
                                    shape = GetAttributeString(grandChildList[k], "shape"),
                                    strength_main = GetAttributeString(grandChildList[k], "strength_main"),
                                    strength_web = GetAttributeString(grandChildList[k], "strength_web"),
                                };
                            }
                            else if (isHaunch)
                            {
                                // Same slot layout as Joint, and also filled from CENTER after the
                                // loop.
                                if (stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Haunch == null)
                                    stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Haunch = new StbSecSteelFigureBeam_SRCClass.StbSecSteelBeam_SRC_HaunchClass[3];

                                pos = GetAttributeString(grandChildList[k], "pos");
                                // Steel Haunch maps START, CENTER and END to 0, 1 and 2, as Joint
                                // does, and an unknown value keeps the previous pos_num. Example:
                                // Haunch pos="START" followed by Haunch pos="MID" puts the second
                                // entry into slot 0 as well, replacing the first.
                                if (pos == "START") pos_num = 0;
                                if (pos == "CENTER") pos_num = 1;
                                if (pos == "END") pos_num = 2;
                                if (!ReadUpLow)
                                {
                                    if (pos.ToUpper() == "START") pos_num = 0;
                                    if (pos.ToUpper() == "CENTER") pos_num = 1;
                                    if (pos.ToUpper() == "END") pos_num = 2;
                                }

                                // Entries read from the file keep their pos_name as given. The
                                // fill-in copies below are the entries whose pos_name is set here
                                // rather than read.
                                stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Haunch[pos_num] = new StbSecSteelFigureBeam_SRCClass.StbSecSteelBeam_SRC_HaunchClass
                                {
                                    pos = pos,
                                    pos_name = GetAttributeString(grandChildList[k], "pos_name"),
                                    shape = GetAttributeString(grandChildList[k], "shape"),
                                    strength_main = GetAttributeString(grandChildList[k], "strength_main"),
                                    strength_web = GetAttributeString(grandChildList[k], "strength_web"),
                                };
                            }
                            else if (isFiveTypes)
                            {
                                // Five slots: 0 = START, 1 = CENTER, 2 = END, 3 = HAUNCH_S, 4 =
                                // HAUNCH_E. No fill-in follows, so omitted positions stay null.
                                if (stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_FiveTypes == null)
                                    stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_FiveTypes = new StbSecSteelFigureBeam_SRCClass.StbSecSteelBeam_SRC_FiveTypesClass[5];

                                // Unknown pos values keep the previous pos_num here as well.
                                pos = GetAttributeString(grandChildList[k], "pos");
                                // Example: pos="HAUNCH_E" maps to slot 4. pos="haunch_e" maps
                                // there only when ReadUpLow is false; otherwise it keeps the
                                // previous pos_num.
                                if (pos == "START") pos_num = 0;
                                if (pos == "CENTER") pos_num = 1;
                                if (pos == "END") pos_num = 2;
                                if (pos == "HAUNCH_S") pos_num = 3;
                                if (pos == "HAUNCH_E") pos_num = 4;
                                if (!ReadUpLow)
                                {
                                    if (pos.ToUpper() == "START") pos_num = 0;
                                    if (pos.ToUpper() == "CENTER") pos_num = 1;
                                    if (pos.ToUpper() == "END") pos_num = 2;
                                    if (pos.ToUpper() == "HAUNCH_S") pos_num = 3;
                                    if (pos.ToUpper() == "HAUNCH_E") pos_num = 4;
                                }

                                stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_FiveTypes[pos_num] = new StbSecSteelFigureBeam_SRCClass.StbSecSteelBeam_SRC_FiveTypesClass
                                {
                                    pos = pos,
                                    pos_name = GetAttributeString(grandChildList[k], "pos_name"),
                                    shape = GetAttributeString(grandChildList[k], "shape"),
                                    strength_main = GetAttributeString(grandChildList[k], "strength_main"),
                                    strength_web = GetAttributeString(grandChildList[k], "strength_web"),
                                };
                            }
                        }
                        // Fill-in for joints: when CENTER exists, each missing START or END slot
                        // copies its shape and strengths, with an empty pos_name. Nothing is
                        // filled when CENTER is absent.
                        if (stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Joint != null)
                        {
                            // The joint fill-in runs once per steel figure child, after all of its
                            // grandchildren, so a CENTER given last still fills START and END.
                            // Example: a steel figure with only a Joint CENTER entry ends with all
                            // three slots holding that entry's shape and strengths.
                            if (stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Joint[1] != null)
                            {
                                // START receives the same shape, strength_main and strength_web as
                                // CENTER, so an end filled here cannot be told apart from CENTER
                                // by those three fields.
                                if (stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Joint[0] == null)
                                    stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Joint[0] = new StbSecSteelFigureBeam_SRCClass.StbSecSteelBeam_SRC_JointClass
                                    {
                                        pos = "START",
                                        pos_name = "",
                                        shape = stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Joint[1].shape,
                                        strength_main = stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Joint[1].strength_main,
                                        strength_web = stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Joint[1].strength_web,
                                    };

                                // END is tested separately from START. A file giving START and
                                // CENTER gets only END filled.
                                if (stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Joint[2] == null)
                                    stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Joint[2] = new StbSecSteelFigureBeam_SRCClass.StbSecSteelBeam_SRC_JointClass
                                    {
                                        pos = "END",
                                        pos_name = "",
                                        shape = stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Joint[1].shape,
                                        strength_main = stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Joint[1].strength_main,
                                        strength_web = stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Joint[1].strength_web,
                                    };
                            }
                        }
                        // The same CENTER-to-ends fill-in is applied to the steel haunch slots.
                        if (stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Haunch != null)
                        {
                            // This fill-in works like the joint one above and is independent of
                            // it. Depending on which CENTER entries exist, a figure can have both
                            // arrays filled, either one, or neither.
                            if (stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Haunch[1] != null)
                            {
                                if (stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Haunch[0] == null)
                                    stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Haunch[0] = new StbSecSteelFigureBeam_SRCClass.StbSecSteelBeam_SRC_HaunchClass
                                    {
                                        pos = "START",
                                        pos_name = "",
                                        shape = stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Haunch[1].shape,
                                        strength_main = stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Haunch[1].strength_main,
                                        strength_web = stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Haunch[1].strength_web,
                                    };

                                if (stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Haunch[2] == null)
                                    stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Haunch[2] = new StbSecSteelFigureBeam_SRCClass.StbSecSteelBeam_SRC_HaunchClass
                                    {
                                        pos = "END",
                                        pos_name = "",
                                        shape = stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Haunch[1].shape,
                                        strength_main = stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Haunch[1].strength_main,
                                        strength_web = stb_sec_beam_SRC.StbSecSteelFigureBeam_SRC.StbSecSteelBeam_SRC_Haunch[1].strength_web,
                                    };
                            }
                        }
                    }
                }

                // リストに追加
                StbModel.StbSections.StbSecBeams_SRC.Add(stb_sec_beam_SRC);
            }
            // Checking pass. It runs after all sections are stored and only reports problems; it
            // never changes the model.
            for (int i = 0; i < list.Count; i++)
            {
                //属性値のチェック
                for (int j = 0; j < list[i].Attributes.Count; j++)
                {
                    // NoDefined starts out true and is cleared by any match, so the order of the
                    // comparisons has no effect.
                    bool NoDefined = true;
                    // String.Compare with ignoreCase true accepts any letter case no matter what
                    // ReadUpLow is set to. A name that differs only in case is therefore never
                    // reported, even when the reading pass ignored it.
                    if (String.Compare(list[i].Attributes[j].Name, "id", true) == 0) NoDefined = false;
                    // The nine accepted names mirror the attributes read into the section object.
                    // An attribute added to the reading initialiser but not here is stored, yet
                    // still reported once for each element that carries it.
                    if (String.Compare(list[i].Attributes[j].Name, "guid", true) == 0) NoDefined = false;
                    if (String.Compare(list[i].Attributes[j].Name, "name", true) == 0) NoDefined = false;
                    if (String.Compare(list[i].Attributes[j].Name, "floor", true) == 0) NoDefined = false;

                    if (String.Compare(list[i].Attributes[j].Name, "kind_beam", true) == 0) NoDefined = false;
                    // This loop checks names only. Values are not inspected, so a malformed number
                    // or flag value is not reported here.
                    if (String.Compare(list[i].Attributes[j].Name, "isFoundation", true) == 0) NoDefined = false;
                    if (String.Compare(list[i].Attributes[j].Name, "isCanti", true) == 0) NoDefined = false;
                    if (String.Compare(list[i].Attributes[j].Name, "isOutin", true) == 0) NoDefined = false;

                    if (String.Compare(list[i].Attributes[j].Name, "strength_concrete", true) == 0) NoDefined = false;
                    // One message is added for each unknown attribute on each element, so the same
                    // unknown name on many sections produces many messages.
                    if (NoDefined) AddErrorMessage(strTagName + "に認識できない属性があります。[" + list[i].Attributes[j].Name + "]");
                }
                // Child nodes include comments and text nodes, whose names such as "#comment"
                // match nothing and are reported as unrecognised child elements.
                for (int j = 0; j < list[i].ChildNodes.Count; j++)
                {
                    //節点のチェック
                    bool NoDefined = true;
                    // With ReadUpLow true, a child named stbsecfigurebeam_src passes this test and
                    // has its subtree checked below. Neither reading pass created or filled
                    // anything for it.
                    if (String.Compare(list[i].ChildNodes[j].Name, "StbSecFigureBeam_SRC", true) == 0) NoDefined = false;
                    if (String.Compare(list[i].ChildNodes[j].Name, "StbSecBarArrangementBeam_SRC", true) == 0) NoDefined = false;
                    if (String.Compare(list[i].ChildNodes[j].Name, "StbSecSteelFigureBeam_SRC", true) == 0) NoDefined = false;
                    // A child that is reported here was skipped by both reading passes.
                    if (NoDefined) AddErrorMessage(strTagName + "に認識できない子要素があります。[" + list[i].ChildNodes[j].Name + "]");

                    //StbSecFigureBeam_SRCのチェック
                    if (String.Compare(list[i].ChildNodes[j].Name, "StbSecFigureBeam_SRC", true) == 0)
                    {
                        // The allowed shape children listed here must match the names handled in
                        // the concrete figure branch above.
                        for (int k = 0; k < list[i].ChildNodes[j].ChildNodes.Count; k++)
                        {
                            // NoDefined is the variable declared for the child check. It is reused
                            // for each grandchild and attribute below, which is why it is set back
                            // to true before every comparison group.
                            NoDefined = true;
                            if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBeam_SRC_Straight", true) == 0) NoDefined = false;
                            if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBeam_SRC_Taper", true) == 0) NoDefined = false;
                            if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBeam_SRC_Haunch", true) == 0) NoDefined = false;
                            if (NoDefined) AddErrorMessage(strTagName + "に認識できない子要素があります。[" + list[i].ChildNodes[j].ChildNodes[k].Name + "]");
                            // Attribute checks run only for recognised shape kinds. Attributes of
                            // an unknown child are not examined.
                            if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBeam_SRC_Straight", true) == 0)
                            {
                                // The attribute loops are entered only after a name has matched an
                                // element name. They therefore do not reach text or comment nodes,
                                // whose names are #text and #comment.
                                for (int l = 0; l < list[i].ChildNodes[j].ChildNodes[k].Attributes.Count; l++)
                                {
                                    NoDefined = true;
                                    // Straight accepts width and depth, the two values its reading
                                    // branch parses as double. A pos on a Straight is reported,
                                    // because that branch does not read pos.
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "width", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "depth", true) == 0) NoDefined = false;
                                    if (NoDefined) AddErrorMessage(strTagName + "に認識できない属性があります。[" + list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
                                }
                            }
                            // Taper and Haunch additionally allow pos, which decides the array
                            // slot during reading.
                            if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBeam_SRC_Taper", true) == 0)
                            {
                                // Taper accepts pos, width and depth. A pos_name, which steel
                                // Taper entries accept, is reported here because the concrete
                                // Taper branch does not read it.
                                for (int l = 0; l < list[i].ChildNodes[j].ChildNodes[k].Attributes.Count; l++)
                                {
                                    NoDefined = true;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pos", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "width", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "depth", true) == 0) NoDefined = false;
                                    if (NoDefined) AddErrorMessage(strTagName + "に認識できない属性があります。[" + list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
                                }
                            }
                            if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBeam_SRC_Haunch", true) == 0)
                            {
                                // This loop walks the XML, not the model. START and END haunch
                                // entries created by the fill-in during reading are never seen
                                // here, and only the file's own Haunch elements are checked.
                                for (int l = 0; l < list[i].ChildNodes[j].ChildNodes[k].Attributes.Count; l++)
                                {
                                    NoDefined = true;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pos", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "width", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "depth", true) == 0) NoDefined = false;
                                    if (NoDefined) AddErrorMessage(strTagName + "に認識できない属性があります。[" + list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
                                }
                            }
                        }
                    }

                    //StbSecBarArrangementBeam_SRC
                    if (String.Compare(list[i].ChildNodes[j].Name, "StbSecBarArrangementBeam_SRC", true) == 0)
                    {
                        //属性値のチェック
                        for (int k = 0; k < list[i].ChildNodes[j].Attributes.Count; k++)
                        {
                            // These eleven names must stay in step with the attributes read when
                            // the bar arrangement object is built.
                            NoDefined = true;
                            if (String.Compare(list[i].ChildNodes[j].Attributes[k].Name, "depth_cover_left", true) == 0) NoDefined = false;
                            if (String.Compare(list[i].ChildNodes[j].Attributes[k].Name, "depth_cover_right", true) == 0) NoDefined = false;
                            if (String.Compare(list[i].ChildNodes[j].Attributes[k].Name, "depth_cover_top", true) == 0) NoDefined = false;
                            if (String.Compare(list[i].ChildNodes[j].Attributes[k].Name, "depth_cover_bottom", true) == 0) NoDefined = false;
                            // Each name must be listed in full. Matching ignores only letter case,
                            // so a variant such as center_interval2 is reported.
                            if (String.Compare(list[i].ChildNodes[j].Attributes[k].Name, "interval", true) == 0) NoDefined = false;
                            if (String.Compare(list[i].ChildNodes[j].Attributes[k].Name, "center_top", true) == 0) NoDefined = false;
                            if (String.Compare(list[i].ChildNodes[j].Attributes[k].Name, "center_bottom", true) == 0) NoDefined = false;
                            if (String.Compare(list[i].ChildNodes[j].Attributes[k].Name, "center_side", true) == 0) NoDefined = false;
                            if (String.Compare(list[i].ChildNodes[j].Attributes[k].Name, "center_interval", true) == 0) NoDefined = false;
                            if (String.Compare(list[i].ChildNodes[j].Attributes[k].Name, "length_bar_start", true) == 0) NoDefined = false;
                            if (String.Compare(list[i].ChildNodes[j].Attributes[k].Name, "length_bar_end", true) == 0) NoDefined = false;
                            if (NoDefined) AddErrorMessage(strTagName + "に認識できない属性があります。[" + list[i].ChildNodes[j].Attributes[k].Name + "]");
                        }

                        for (int k = 0; k < list[i].ChildNodes[j].ChildNodes.Count; k++)
                        {
                            NoDefined = true;
                            if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarBeam_SRC_Same", true) == 0) NoDefined = false;
                            if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarBeam_SRC_ThreeTypes", true) == 0) NoDefined = false;
                            if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarBeam_SRC_StartEnd", true) == 0) NoDefined = false;
                            // StbSecBarBeamXReinforced is accepted here without a message even
                            // though the reading pass does not store it.
                            if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarBeamXReinforced", true) == 0) NoDefined = false;
                            // No block below matches StbSecBarBeamXReinforced, so its attributes
                            // and children get no check and nothing it carries is reported.
                            if (NoDefined) AddErrorMessage(strTagName + "に認識できない子要素があります。[" + list[i].ChildNodes[j].ChildNodes[k].Name + "]");

                            // Same has no pos and no pos_name, because it fills a single object
                            // rather than a slot array.
                            if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarBeam_SRC_Same", true) == 0)
                            {
                                // Same has no pos branch while reading, so a pos attribute on Same
                                // matches nothing in this list and is reported.
                                for (int l = 0; l < list[i].ChildNodes[j].ChildNodes[k].Attributes.Count; l++)
                                {
                                    NoDefined = true;
                                    // The 27 names accepted for Same correspond one to one with
                                    // the fields set in the Same initialiser. They are grouped as
                                    // the D_ names, the strength_ names, the N_main and N_2nd_main
                                    // counts, and the stirrup, web and spacing entries.
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "D_main", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "D_2nd_main", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "D_stirrup", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "D_web", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "D_bar_spacing", true) == 0) NoDefined = false;

                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength_main", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength_2nd_main", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength_stirrup", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength_web", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength_bar_spacing", true) == 0) NoDefined = false;

                                    // Count attributes are read with GetAttributeInt and pitch
                                    // attributes with GetAttributeDouble. Only their names are
                                    // compared here, so a fractional count passes this loop.
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_main_top_1st", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_main_top_2nd", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_main_top_3rd", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_main_bottom_1st", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_main_bottom_2nd", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_main_bottom_3rd", true) == 0) NoDefined = false;

                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_2nd_main_top_1st", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_2nd_main_top_2nd", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_2nd_main_top_3rd", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_2nd_main_bottom_1st", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_2nd_main_bottom_2nd", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_2nd_main_bottom_3rd", true) == 0) NoDefined = false;

                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_stirrup", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pitch_stirrup", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_web", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_bar_spacing", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pitch_bar_spacing", true) == 0) NoDefined = false;

                                    if (NoDefined) AddErrorMessage(strTagName + "に認識できない属性があります。[" + list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
                                }
                            }
                            // ThreeTypes and StartEnd accept the same attributes as Same, plus pos
                            // and pos_name.
                            if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarBeam_SRC_ThreeTypes", true) == 0)
                            {
                                for (int l = 0; l < list[i].ChildNodes[j].ChildNodes[k].Attributes.Count; l++)
                                {
                                    NoDefined = true;
                                    // ThreeTypes accepts 29 names: the 27 of Same plus pos and
                                    // pos_name. Unlike the reader, this loop does not look at pos
                                    // values, so pos="MIDDLE" passes here silently while the
                                    // reader sends that entry to slot 0.
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pos", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pos_name", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "D_main", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "D_2nd_main", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "D_stirrup", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "D_web", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "D_bar_spacing", true) == 0) NoDefined = false;

                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength_main", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength_2nd_main", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength_stirrup", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength_web", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength_bar_spacing", true) == 0) NoDefined = false;

                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_main_top_1st", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_main_top_2nd", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_main_top_3rd", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_main_bottom_1st", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_main_bottom_2nd", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_main_bottom_3rd", true) == 0) NoDefined = false;

                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_2nd_main_top_1st", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_2nd_main_top_2nd", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_2nd_main_top_3rd", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_2nd_main_bottom_1st", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_2nd_main_bottom_2nd", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_2nd_main_bottom_3rd", true) == 0) NoDefined = false;

                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_stirrup", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pitch_stirrup", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_web", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_bar_spacing", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pitch_bar_spacing", true) == 0) NoDefined = false;

                                    if (NoDefined) AddErrorMessage(strTagName + "に認識できない属性があります。[" + list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
                                }
                            }
                            if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Name, "StbSecBarBeam_SRC_StartEnd", true) == 0)
                            {
                                for (int l = 0; l < list[i].ChildNodes[j].ChildNodes[k].Attributes.Count; l++)
                                {
                                    NoDefined = true;
                                    // StartEnd accepts the same 29 names. A pos value of CENTER is
                                    // accepted by name here, although StartEnd has no CENTER slot
                                    // and the reader stores that entry in slot 0.
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pos", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pos_name", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "D_main", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "D_2nd_main", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "D_stirrup", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "D_web", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "D_bar_spacing", true) == 0) NoDefined = false;

                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength_main", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength_2nd_main", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength_stirrup", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength_web", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength_bar_spacing", true) == 0) NoDefined = false;

                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_main_top_1st", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_main_top_2nd", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_main_top_3rd", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_main_bottom_1st", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_main_bottom_2nd", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_main_bottom_3rd", true) == 0) NoDefined = false;

                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_2nd_main_top_1st", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_2nd_main_top_2nd", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_2nd_main_top_3rd", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_2nd_main_bottom_1st", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_2nd_main_bottom_2nd", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_2nd_main_bottom_3rd", true) == 0) NoDefined = false;

                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_stirrup", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pitch_stirrup", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_web", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "N_bar_spacing", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pitch_bar_spacing", true) == 0) NoDefined = false;

                                    if (NoDefined) AddErrorMessage(strTagName + "に認識できない属性があります。[" + list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
                                }
                            }
                        }
                    }

                    //StbSecSteelFigureBeam_SRCのチェック
                    if (String.Compare(list[i].ChildNodes[j].Name, "StbSecSteelFigureBeam_SRC", true) == 0)
                    {
                        // The steel figure's own attributes, which are read as int above.
                        for (int k = 0; k < list[i].ChildNodes[j].Attributes.Count; k++)
                        {
                            NoDefined = true;
                            // offset, level and the two joint ids are the four attributes read
                            // with GetAttributeInt into the steel figure object. Any other
                            // attribute on the steel figure is reported.
                            if (String.Compare(list[i].ChildNodes[j].Attributes[k].Name, "offset", true) == 0) NoDefined = false;
                            if (String.Compare(list[i].ChildNodes[j].Attributes[k].Name, "level", true) == 0) NoDefined = false;
                            if (String.Compare(list[i].ChildNodes[j].Attributes[k].Name, "joint_id_start", true) == 0) NoDefined = false;
                            if (String.Compare(list[i].ChildNodes[j].Attributes[k].Name, "joint_id_end", true) == 0) NoDefined = false;
                            if (NoDefined) AddErrorMessage(strTagName + "に認識できない属性があります。[" + list[i].ChildNodes[j].Attributes[k].Name + "]");
                        }
                        // Five steel child kinds are allowed, matching the five branches of the
                        // steel reading loop.
                        for (int k = 0; k < list[i].ChildNodes[j].ChildNodes.Count; k++)
                        {
                            NoDefined = true;
                            // These names are tested in a different order from the reading switch.
                            // This has no effect, because each match only clears NoDefined.
                            if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Name, "StbSecSteelBeam_SRC_Straight", true) == 0) NoDefined = false;
                            if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Name, "StbSecSteelBeam_SRC_Taper", true) == 0) NoDefined = false;
                            if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Name, "StbSecSteelBeam_SRC_Haunch", true) == 0) NoDefined = false;
                            if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Name, "StbSecSteelBeam_SRC_Joint", true) == 0) NoDefined = false;
                            if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Name, "StbSecSteelBeam_SRC_FiveTypes", true) == 0) NoDefined = false;
                            if (NoDefined) AddErrorMessage(strTagName + "に認識できない子要素があります。[" + list[i].ChildNodes[j].ChildNodes[k].Name + "]");

                            // Straight has no pos because it is a single object. The other four
                            // kinds add pos and pos_name.
                            if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Name, "StbSecSteelBeam_SRC_Straight", true) == 0)
                            {
                                for (int l = 0; l < list[i].ChildNodes[j].ChildNodes[k].Attributes.Count; l++)
                                {
                                    NoDefined = true;
                                    // Steel Straight accepts three names. A pos on it is reported,
                                    // in line with the reading branch, which ignores pos for
                                    // Straight.
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "shape", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength_main", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength_web", true) == 0) NoDefined = false;
                                    if (NoDefined) AddErrorMessage(strTagName + "に認識できない属性があります。[" + list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
                                }
                            }

                            if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Name, "StbSecSteelBeam_SRC_Taper", true) == 0)
                            {
                                for (int l = 0; l < list[i].ChildNodes[j].ChildNodes[k].Attributes.Count; l++)
                                {
                                    NoDefined = true;
                                    // Taper, Haunch, Joint and FiveTypes each accept these same
                                    // five names. The four loops differ only in the element name
                                    // that guards them.
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pos", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pos_name", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "shape", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength_main", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength_web", true) == 0) NoDefined = false;
                                    if (NoDefined) AddErrorMessage(strTagName + "に認識できない属性があります。[" + list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
                                }
                            }
                            if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Name, "StbSecSteelBeam_SRC_Haunch", true) == 0)
                            {
                                for (int l = 0; l < list[i].ChildNodes[j].ChildNodes[k].Attributes.Count; l++)
                                {
                                    NoDefined = true;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pos", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pos_name", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "shape", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength_main", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength_web", true) == 0) NoDefined = false;
                                    if (NoDefined) AddErrorMessage(strTagName + "に認識できない属性があります。[" + list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
                                }
                            }
                            if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Name, "StbSecSteelBeam_SRC_Joint", true) == 0)
                            {
                                for (int l = 0; l < list[i].ChildNodes[j].ChildNodes[k].Attributes.Count; l++)
                                {
                                    NoDefined = true;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pos", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pos_name", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "shape", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength_main", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength_web", true) == 0) NoDefined = false;
                                    if (NoDefined) AddErrorMessage(strTagName + "に認識できない属性があります。[" + list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
                                }
                            }
                            if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Name, "StbSecSteelBeam_SRC_FiveTypes", true) == 0)
                            {
                                for (int l = 0; l < list[i].ChildNodes[j].ChildNodes[k].Attributes.Count; l++)
                                {
                                    NoDefined = true;
                                    // During reading, the pos value picks one of five slots for
                                    // FiveTypes. Here, as elsewhere, only the name pos is checked,
                                    // so HAUNCH_S and any unknown value pass alike.
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pos", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "pos_name", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "shape", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength_main", true) == 0) NoDefined = false;
                                    if (String.Compare(list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name, "strength_web", true) == 0) NoDefined = false;
                                    if (NoDefined) AddErrorMessage(strTagName + "に認識できない属性があります。[" + list[i].ChildNodes[j].ChildNodes[k].Attributes[l].Name + "]");
                                }
                            }
                        }
                    }
                }
            }
            // Reached only when at least one element was found. It shows 100 after the checking
            // pass, which the per-element updates already reached.
            DspProgress(strTagName + " 読み込み", 100);
        }
    }
}
