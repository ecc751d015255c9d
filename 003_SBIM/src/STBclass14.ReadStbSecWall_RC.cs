/*
 * Reads every StbSecWall_RC element of an XML document into new reinforced-concrete wall section
 * objects, appends them to StbModel.StbSections.StbSecWalls_RC, and then checks the same elements
 * for attributes and children it does not expect. Each section is read in three passes over its
 * children. The first creates the bar arrangement container, the second sizes one array per
 * pattern type found, and the third fills array slots chosen from the upper-cased pos and pos2
 * values. The class-level flag readUpLow decides whether element names must match exactly or may
 * differ in case, while the later check compares every name ignoring case and reports extras
 * through AddMessage. Progress goes to StbXmlReadStatus under the shared label elmName.
 */
using System;
using System.Collections.Generic;
using System.Xml;

public partial class STBclass14
{
    /// <summary>
    /// RC壁断面(StbSecWall_RC)
    /// </summary>
    /// <param name="xmldoc">XmlDocument</param>
    void StbXmlReadStbSecWall_RC(XmlDocument xmldoc)
    {
        // elmName is the label shared by the status line and every warning, so the warnings name the
        // section type they came from.
        elmName = "RC壁断面(StbSecWall_RC)";
        // Progress starts at 0 here and ends at 100 after the whole read, including the attribute
        // check.
        StbXmlReadStatus(elmName + " 読み込み", 0);
        // The node list is filled once and reused by both the reading loop and the later check
        // loop, so both walk the same elements in the same order.
        XmlNodeList xmlnList;
        // The reader only enters the body when at least one element is found; with none, it leaves
        // the list and the status unchanged.
        xmlnList = xmlReadChileds(xmldoc, "StbSecWall_RC");
        if (xmlnList.Count > 0)
        {
            // An existing list is kept and appended to, not replaced.
            if (StbModel.StbSections.StbSecWalls_RC == null)
            {
                // The list is created before the loop because every section, with or without a bar
                // arrangement, is added to it at the end of each iteration.
                StbModel.StbSections.StbSecWalls_RC =
                    new List<StbModelClass.StbSectionsClass.StbSecWall_RC>();
            }
            // Each StbSecWall_RC element becomes one new section object, added in document order.
            for (int i = 0; i < xmlnList.Count; i++)
            {
                // The division is done in double so the percentage does not truncate to 0 before
                // the last element. For example, element 3 of 4 gives (3 / 4.0) * 100 = 75.
                StbXmlReadStatus(elmName + " 読み込み", (int)(((double)(i + 1) / (double)xmlnList.Count) * 100));
                // A new object is made per element, so no value read for one section can leak into
                // the next; a field whose attribute is absent keeps whatever the helper returns
                // for a missing attribute.
                StbModelClass.StbSectionsClass.StbSecWall_RC stPart = new StbModelClass.StbSectionsClass.StbSecWall_RC();
                // The attribute helpers read each value independently. A missing attribute does
                // not stop the rest of the element from being read.
                stPart.id = xmlReadAttributeInt(xmlnList[i], "id");
                // guid, name, strength_concrete and wall_attributes are stored as text exactly as
                // read, with no upper-casing, unlike the pos values of the bar patterns below.
                stPart.guid = xmlReadAttributeString(xmlnList[i], "guid");
                stPart.name = xmlReadAttributeString(xmlnList[i], "name");
                // depth and the two cover depths are read as doubles and stored as given; the
                // reader does not compare them with each other.
                stPart.depth = xmlReadAttributeDouble(xmlnList[i], "depth");
                stPart.strength_concrete = xmlReadAttributeString(xmlnList[i], "strength_concrete");
                stPart.depth_cover_outside = xmlReadAttributeDouble(xmlnList[i], "depth_cover_outside");
                stPart.depth_cover_inside = xmlReadAttributeDouble(xmlnList[i], "depth_cover_inside");
                stPart.wall_attributes = xmlReadAttributeString(xmlnList[i], "wall_attributes");
                // The first pass over the children only creates the StbSecBar_Arrangement
                // container. The second pass dereferences it, so this pass must run first. If
                // several arrangement children exist, each one replaces the container, and the
                // second pass fills the last one created.
                for (int j = 0; j < xmlnList[i].ChildNodes.Count; j++)
                {
                    // read is reset for each child, so a match on one child does not make the next
                    // child create a container.
                    bool read;
                    read = false;
                    // An exact, case-sensitive name match is always accepted.
                    if (xmlnList[i].ChildNodes[j].Name == "StbSecBar_Arrangement")
                    {
                        // read is only ever raised here, never lowered, so a match by either the
                        // exact test or the case-insensitive test is enough.
                        read = true;
                    }
                    // When readUpLow is false, names are also matched ignoring case. The same rule
                    // is repeated at every name test in the two passes below.
                    if (!readUpLow)
                    {
                        // For example, a child named stbsecbar_arrangement becomes
                        // STBSECBAR_ARRANGEMENT after ToUpper and matches, but only when readUpLow
                        // is false.
                        if (xmlnList[i].ChildNodes[j].Name.ToUpper() == "STBSECBAR_ARRANGEMENT")
                        {
                            read = true;
                        }
                    }
                    if (read)
                    {
                        // Only the container is created here; its pattern arrays stay unset until
                        // the sizing pass below reaches a matching grandchild.
                        stPart.StbSecBar_Arrangement = new StbModelClass.StbSectionsClass.StbSecWall_RC.StbSecBar_ArrangementClass();
                    }
                }
                // The second pass reads the bar patterns into the container created above.
                for (int j = 0; j < xmlnList[i].ChildNodes.Count; j++)
                {
                    // The flags are declared here but set again for every grandchild inside the
                    // loops. A match in one child element never carries over to the next.
                    XmlNodeList ccNodeList = null;
                    // ccNodeList stays null unless this child is an arrangement, and it is used
                    // only inside the read branch, where it has just been set.
                    bool read;
                    read = false;
                    bool readSecZigzag;
                    readSecZigzag = false;
                    bool readSecDouble_Net;
                    readSecDouble_Net = false;
                    bool readSecInside_And_Outside;
                    readSecInside_And_Outside = false;
                    bool readSecWallEdge;
                    readSecWallEdge = false;
                    bool readSecOpen_Wall;
                    readSecOpen_Wall = false;
                    bool readSecCross_Sectional_Area;
                    readSecCross_Sectional_Area = false;
                    // This is the same name test as in the first pass, so exactly the children
                    // that created a container are read here.
                    if (xmlnList[i].ChildNodes[j].Name == "StbSecBar_Arrangement")
                    {
                        read = true;
                    }
                    // With readUpLow true this second test is skipped, and only the exact spelling
                    // StbSecBar_Arrangement is read.
                    if (!readUpLow)
                    {
                        if (xmlnList[i].ChildNodes[j].Name.ToUpper() == "STBSECBAR_ARRANGEMENT")
                        {
                            read = true;
                        }
                    }
                    // Children that are not arrangements are passed over entirely by the reader;
                    // they only show up in the warnings of the check below.
                    if (read)
                    {
                        // ChildNodes holds every child node of the arrangement, not only elements;
                        // a node whose Name matches none of the pattern names, such as an XML
                        // comment, sets no flag and is passed over in both inner loops.
                        ccNodeList = xmlnList[i].ChildNodes[j].ChildNodes;
                        // This inner pass only sizes the arrays, one per pattern type. The fill
                        // pass below indexes into them, so every array must exist before any slot
                        // is written. Sizes: Single, Zigzag, Double_Net and Cross_Sectional_Area
                        // have 2 slots (vertical, horizontal). Inside_And_Outside has 12 slots,
                        // WallEdge has 4 and Open_Wall has 3.
                        for (int jj = 0; jj < ccNodeList.Count; jj++)
                        {
                            read = false;
                            readSecZigzag = false;
                            readSecDouble_Net = false;
                            readSecInside_And_Outside = false;
                            readSecWallEdge = false;
                            readSecOpen_Wall = false;
                            readSecCross_Sectional_Area = false;
                            // The first matching case sets exactly one flag. The case-insensitive
                            // switch below can only set that same flag again.
                            switch (ccNodeList[jj].Name)
                            {
                                // In these inner loops read serves as the StbSecSingle flag.
                                case "StbSecSingle":
                                    read = true;
                                    break;
                                case "StbSecZigzag":
                                    readSecZigzag = true;
                                    break;
                                case "StbSecDouble_Net":
                                    readSecDouble_Net = true;
                                    break;
                                case "StbSecInside_And_Outside":
                                    readSecInside_And_Outside = true;
                                    break;
                                case "StbSecWallEdge":
                                    readSecWallEdge = true;
                                    break;
                                case "StbSecOpen_Wall":
                                    readSecOpen_Wall = true;
                                    break;
                                case "StbSecCross_Sectional_Area":
                                    readSecCross_Sectional_Area = true;
                                    break;
                            }
                            // For example, with readUpLow true a grandchild named stbsecsingle
                            // matches neither switch, so no array is allocated for it and the fill
                            // pass ignores it too.
                            if (!readUpLow)
                            {
                                switch (ccNodeList[jj].Name.ToUpper())
                                {
                                    case "STBSECSINGLE":
                                        read = true;
                                        break;
                                    case "STBSECZIGZAG":
                                        readSecZigzag = true;
                                        break;
                                    case "STBSECDOUBLE_NET":
                                        readSecDouble_Net = true;
                                        break;
                                    case "STBSECINSIDE_AND_OUTSIDE":
                                        readSecInside_And_Outside = true;
                                        break;
                                    case "STBSECWALLEDGE":
                                        readSecWallEdge = true;
                                        break;
                                    case "STBSECOPEN_WALL":
                                        readSecOpen_Wall = true;
                                        break;
                                    case "STBSECCROSS_SECTIONAL_AREA":
                                        readSecCross_Sectional_Area = true;
                                        break;
                                }
                            }
                            // ArrangementType records which main pattern was read: 1 Single, 2
                            // Zigzag, 3 Double_Net, 4 Inside_And_Outside. WallEdge, Open_Wall and
                            // Cross_Sectional_Area only allocate their arrays and leave the type
                            // as it is. If more than one main pattern is present, the last one in
                            // document order sets the type.
                            if (read)
                            {
                                // For example, an arrangement holding StbSecSingle and then
                                // StbSecZigzag ends with type 2.
                                stPart.StbSecBar_Arrangement.StbSecBar_ArrangementType = 1;
                                // Each match allocates a new two-slot array, so two StbSecSingle
                                // elements in one arrangement allocate twice before the fill pass
                                // starts; no values are lost, because nothing has been written to
                                // the array yet.
                                stPart.StbSecBar_Arrangement.StbSecSingle = new StbModelClass.StbSectionsClass.StbSecWall_RC.StbSecBar_ArrangementClass.StbSecSingle_Class[2];
                            }
                            if (readSecZigzag)
                            {
                                stPart.StbSecBar_Arrangement.StbSecBar_ArrangementType = 2;
                                stPart.StbSecBar_Arrangement.StbSecZigzag = new StbModelClass.StbSectionsClass.StbSecWall_RC.StbSecBar_ArrangementClass.StbSecZigzag_Class[2];
                            }
                            if (readSecDouble_Net)
                            {
                                stPart.StbSecBar_Arrangement.StbSecBar_ArrangementType = 3;
                                stPart.StbSecBar_Arrangement.StbSecDouble_Net = new StbModelClass.StbSectionsClass.StbSecWall_RC.StbSecBar_ArrangementClass.StbSecDouble_Net_Class[2];
                            }
                            // An arrangement that holds both a Single and an Inside_And_Outside
                            // element keeps both arrays, since each branch allocates only its own
                            // array; only the type value is overwritten by the later one.
                            if (readSecInside_And_Outside)
                            {
                                stPart.StbSecBar_Arrangement.StbSecBar_ArrangementType = 4;
                                // The 12 slots are four position groups times three zones.
                                stPart.StbSecBar_Arrangement.StbSecInside_And_Outside = new StbModelClass.StbSectionsClass.StbSecWall_RC.StbSecBar_ArrangementClass.StbSecInside_And_Outside_Class[12];
                            }
                            // Because these three branches never write the type, an arrangement
                            // that holds only WallEdge, Open_Wall or Cross_Sectional_Area elements
                            // keeps the type value the container was constructed with.
                            if (readSecWallEdge)
                            {
                                stPart.StbSecBar_Arrangement.StbSecWallEdge = new StbModelClass.StbSectionsClass.StbSecWall_RC.StbSecBar_ArrangementClass.StbSecWallEdge_Class[4];
                            }
                            if (readSecOpen_Wall)
                            {
                                stPart.StbSecBar_Arrangement.StbSecOpen_Wall = new StbModelClass.StbSectionsClass.StbSecWall_RC.StbSecBar_ArrangementClass.StbSecOpen_Wall_Class[3];
                            }
                            if (readSecCross_Sectional_Area)
                            {
                                // A new array has no object in any slot; a slot whose position is
                                // never named by a fill element is left unwritten, so code that
                                // reads these arrays must allow for gaps.
                                stPart.StbSecBar_Arrangement.StbSecCross_Sectional_Area = new StbModelClass.StbSectionsClass.StbSecWall_RC.StbSecBar_ArrangementClass.StbSecCross_Sectional_Area_Class[2];
                            }
                        }
                        // This is the fill pass. It revisits the same grandchildren in the same
                        // order, so each array it indexes was allocated above.
                        for (int jj = 0; jj < ccNodeList.Count; jj++)
                        {
                            // sPos and sPos2 are created fresh for every grandchild, so a pos2
                            // from one element never reaches the next.
                            string sPos = "";
                            string sPos2 = "";
                            // iPos starts at 0, so a pos value that matches none of the tested
                            // strings writes to slot 0.
                            int iPos = 0;
                            // pos and pos2 are upper-cased here. This makes the position
                            // comparisons below case-insensitive regardless of readUpLow.
                            sPos = xmlReadAttributeString(ccNodeList[jj], "pos").ToUpper();
                            // pos2 is read for every pattern, but only the Inside_And_Outside
                            // branch uses it.
                            sPos2 = xmlReadAttributeString(ccNodeList[jj], "pos2").ToUpper();
                            read = false;
                            readSecZigzag = false;
                            readSecDouble_Net = false;
                            readSecInside_And_Outside = false;
                            readSecWallEdge = false;
                            readSecOpen_Wall = false;
                            readSecCross_Sectional_Area = false;
                            switch (ccNodeList[jj].Name)
                            {
                                case "StbSecSingle":
                                    read = true;
                                    break;
                                case "StbSecZigzag":
                                    readSecZigzag = true;
                                    break;
                                case "StbSecDouble_Net":
                                    readSecDouble_Net = true;
                                    break;
                                case "StbSecInside_And_Outside":
                                    readSecInside_And_Outside = true;
                                    break;
                                case "StbSecWallEdge":
                                    readSecWallEdge = true;
                                    break;
                                case "StbSecOpen_Wall":
                                    readSecOpen_Wall = true;
                                    break;
                                case "StbSecCross_Sectional_Area":
                                    readSecCross_Sectional_Area = true;
                                    break;
                            }
                            if (!readUpLow)
                            {
                                switch (ccNodeList[jj].Name.ToUpper())
                                {
                                    case "STBSECSINGLE":
                                        read = true;
                                        break;
                                    case "STBSECZIGZAG":
                                        readSecZigzag = true;
                                        break;
                                    case "STBSECDOUBLE_NET":
                                        readSecDouble_Net = true;
                                        break;
                                    case "STBSECINSIDE_AND_OUTSIDE":
                                        readSecInside_And_Outside = true;
                                        break;
                                    case "STBSECWALLEDGE":
                                        readSecWallEdge = true;
                                        break;
                                    case "STBSECOPEN_WALL":
                                        readSecOpen_Wall = true;
                                        break;
                                    case "STBSECCROSS_SECTIONAL_AREA":
                                        readSecCross_Sectional_Area = true;
                                        break;
                                }
                            }
                            // At most one of the seven branches below runs for a given grandchild,
                            // because at most one flag was set above.
                            if (read)
                            {
                                // VERTICAL goes to slot 0 and HORIZONTAL to slot 1. The same
                                // mapping is used for Zigzag, Double_Net and Cross_Sectional_Area.
                                if (sPos == "VERTICAL") { iPos = 0; }
                                if (sPos == "HORIZONTAL") { iPos = 1; }
                                // A pos that is neither VERTICAL nor HORIZONTAL keeps iPos at 0,
                                // so pos DIAGONAL on StbSecSingle replaces the vertical entry.
                                // Each element gets a new object, so a second element with the
                                // same pos replaces the first rather than merging with it.
                                stPart.StbSecBar_Arrangement.StbSecSingle[iPos] =
                                    new StbModelClass.StbSectionsClass.StbSecWall_RC.StbSecBar_ArrangementClass.StbSecSingle_Class();
                                // The stored pos is the upper-cased form, not the text exactly as
                                // written in the file.
                                stPart.StbSecBar_Arrangement.StbSecSingle[iPos].pos = sPos;
                                // strength and D are kept as text and pitch as a double; these are
                                // the same four names the check below allows for this pattern.
                                stPart.StbSecBar_Arrangement.StbSecSingle[iPos].strength = xmlReadAttributeString(ccNodeList[jj], "strength");
                                stPart.StbSecBar_Arrangement.StbSecSingle[iPos].D = xmlReadAttributeString(ccNodeList[jj], "D");
                                stPart.StbSecBar_Arrangement.StbSecSingle[iPos].pitch = xmlReadAttributeDouble(ccNodeList[jj], "pitch");
                            }
                            // Zigzag and Double_Net follow the Single layout exactly, including
                            // the fallback to slot 0; only the array they write to differs.
                            if (readSecZigzag)
                            {
                                if (sPos == "VERTICAL") { iPos = 0; }
                                if (sPos == "HORIZONTAL") { iPos = 1; }
                                stPart.StbSecBar_Arrangement.StbSecZigzag[iPos] =
                                    new StbModelClass.StbSectionsClass.StbSecWall_RC.StbSecBar_ArrangementClass.StbSecZigzag_Class();
                                stPart.StbSecBar_Arrangement.StbSecZigzag[iPos].pos = sPos;
                                stPart.StbSecBar_Arrangement.StbSecZigzag[iPos].strength = xmlReadAttributeString(ccNodeList[jj], "strength");
                                stPart.StbSecBar_Arrangement.StbSecZigzag[iPos].D = xmlReadAttributeString(ccNodeList[jj], "D");
                                stPart.StbSecBar_Arrangement.StbSecZigzag[iPos].pitch = xmlReadAttributeDouble(ccNodeList[jj], "pitch");
                            }
                            if (readSecDouble_Net)
                            {
                                if (sPos == "VERTICAL") { iPos = 0; }
                                if (sPos == "HORIZONTAL") { iPos = 1; }
                                stPart.StbSecBar_Arrangement.StbSecDouble_Net[iPos] =
                                    new StbModelClass.StbSectionsClass.StbSecWall_RC.StbSecBar_ArrangementClass.StbSecDouble_Net_Class();
                                stPart.StbSecBar_Arrangement.StbSecDouble_Net[iPos].pos = sPos;
                                stPart.StbSecBar_Arrangement.StbSecDouble_Net[iPos].strength = xmlReadAttributeString(ccNodeList[jj], "strength");
                                stPart.StbSecBar_Arrangement.StbSecDouble_Net[iPos].D = xmlReadAttributeString(ccNodeList[jj], "D");
                                stPart.StbSecBar_Arrangement.StbSecDouble_Net[iPos].pitch = xmlReadAttributeDouble(ccNodeList[jj], "pitch");
                            }
                            // Inside_And_Outside uses the range iPos0..iPos1, so one element can
                            // fill several slots at once.
                            if (readSecInside_And_Outside)
                            {
                                // A missing or empty pos2 is treated as ALL. The slots then store
                                // "ALL" as their pos2.
                                if (sPos2 == "")
                                {
                                    sPos2 = "ALL";
                                }
                                // Slot layout: each pos owns three consecutive slots, in the order
                                // TOP_START, MIDDLE, BOTTOM_END. The groups are VERTICAL_OUTSIDE
                                // 0–2, VERTICAL_INSIDE 3–5, HORIZONTAL_OUTSIDE 6–8 and
                                // HORIZONTAL_INSIDE 9–11. For example, HORIZONTAL_INSIDE with
                                // MIDDLE gives slot 9 + 1 = 10, and with ALL gives slots 9 to 11.
                                int iPos0;
                                int iPos1;
                                // Both bounds start at 0, so a pos or pos2 that matches none of
                                // the tests below leaves the range 0..0. For example, pos
                                // VERTICAL_INSIDE with pos2 TOP is written to slot 0 only, not to
                                // slots 3 to 5.
                                iPos0 = 0;
                                iPos1 = 0;
                                // The four pos tests exclude each other, because sPos can equal
                                // only one of them, and within each group the pos2 tests exclude
                                // each other as well.
                                if (sPos == "VERTICAL_OUTSIDE")
                                {
                                    // Because an empty pos2 was turned into ALL above, an element
                                    // without pos2 covers its whole group; for example,
                                    // VERTICAL_OUTSIDE with no pos2 fills slots 0, 1 and 2.
                                    if (sPos2 == "ALL")
                                    {
                                        // With ALL, the three zones of the group are filled in one
                                        // go.
                                        iPos0 = 0; iPos1 = 2;
                                    }
                                    if (sPos2 == "TOP_START")
                                    {
                                        // TOP_START, MIDDLE and BOTTOM_END each pick one slot, so
                                        // iPos0 equals iPos1 and the loop below runs once.
                                        iPos0 = 0; iPos1 = 0;
                                    }
                                    if (sPos2 == "MIDDLE")
                                    {
                                        iPos0 = 1; iPos1 = 1;
                                    }
                                    if (sPos2 == "BOTTOM_END")
                                    {
                                        iPos0 = 2; iPos1 = 2;
                                    }
                                }
                                if (sPos == "VERTICAL_INSIDE")
                                {
                                    if (sPos2 == "ALL")
                                    {
                                        iPos0 = 3; iPos1 = 5;
                                    }
                                    if (sPos2 == "TOP_START")
                                    {
                                        iPos0 = 3; iPos1 = 3;
                                    }
                                    if (sPos2 == "MIDDLE")
                                    {
                                        iPos0 = 4; iPos1 = 4;
                                    }
                                    if (sPos2 == "BOTTOM_END")
                                    {
                                        iPos0 = 5; iPos1 = 5;
                                    }
                                }
                                if (sPos == "HORIZONTAL_OUTSIDE")
                                {
                                    if (sPos2 == "ALL")
                                    {
                                        iPos0 = 6; iPos1 = 8;
                                    }
                                    if (sPos2 == "TOP_START")
                                    {
                                        iPos0 = 6; iPos1 = 6;
                                    }
                                    if (sPos2 == "MIDDLE")
                                    {
                                        iPos0 = 7; iPos1 = 7;
                                    }
                                    if (sPos2 == "BOTTOM_END")
                                    {
                                        iPos0 = 8; iPos1 = 8;
                                    }
                                }
                                if (sPos == "HORIZONTAL_INSIDE")
                                {
                                    if (sPos2 == "ALL")
                                    {
                                        iPos0 = 9; iPos1 = 11;
                                    }
                                    if (sPos2 == "TOP_START")
                                    {
                                        iPos0 = 9; iPos1 = 9;
                                    }
                                    if (sPos2 == "MIDDLE")
                                    {
                                        iPos0 = 10; iPos1 = 10;
                                    }
                                    if (sPos2 == "BOTTOM_END")
                                    {
                                        iPos0 = 11; iPos1 = 11;
                                    }
                                }
                                // Every slot in the range gets its own object holding the same
                                // values. A later element aimed at one zone then replaces only
                                // that slot.
                                for (iPos = iPos0; iPos <= iPos1; iPos++)
                                {
                                    // For example, VERTICAL_OUTSIDE with ALL runs this loop for
                                    // iPos 0, 1 and 2. Order therefore matters: an ALL element
                                    // after a MIDDLE element of the same group overwrites the
                                    // MIDDLE slot, while MIDDLE after ALL replaces only slot 1.
                                    stPart.StbSecBar_Arrangement.StbSecInside_And_Outside[iPos] =
                                        new StbModelClass.StbSectionsClass.StbSecWall_RC.StbSecBar_ArrangementClass.StbSecInside_And_Outside_Class();
                                    stPart.StbSecBar_Arrangement.StbSecInside_And_Outside[iPos].pos = sPos;
                                    stPart.StbSecBar_Arrangement.StbSecInside_And_Outside[iPos].pos2 = sPos2;
                                    stPart.StbSecBar_Arrangement.StbSecInside_And_Outside[iPos].strength = xmlReadAttributeString(ccNodeList[jj], "strength");
                                    stPart.StbSecBar_Arrangement.StbSecInside_And_Outside[iPos].D = xmlReadAttributeString(ccNodeList[jj], "D");
                                    stPart.StbSecBar_Arrangement.StbSecInside_And_Outside[iPos].pitch = xmlReadAttributeDouble(ccNodeList[jj], "pitch");
                                }
                            }
                            // Slot order: VERTICAL_START 0, VERTICAL_END 1, HORIZONTAL_BOTTOM 2,
                            // HORIZONTAL_TOP 3. Edge bars store a count instead of a pitch.
                            if (readSecWallEdge)
                            {
                                // A pos that matches none of the four names keeps iPos at 0, so it
                                // overwrites the VERTICAL_START slot.
                                if (sPos == "VERTICAL_START") { iPos = 0; }
                                if (sPos == "VERTICAL_END") { iPos = 1; }
                                if (sPos == "HORIZONTAL_BOTTOM") { iPos = 2; }
                                if (sPos == "HORIZONTAL_TOP") { iPos = 3; }
                                stPart.StbSecBar_Arrangement.StbSecWallEdge[iPos] =
                                    new StbModelClass.StbSectionsClass.StbSecWall_RC.StbSecBar_ArrangementClass.StbSecWallEdge_Class();
                                // As in the other patterns, the stored pos is the upper-cased
                                // text, even when it matched none of the four names.
                                stPart.StbSecBar_Arrangement.StbSecWallEdge[iPos].pos = sPos;
                                stPart.StbSecBar_Arrangement.StbSecWallEdge[iPos].strength = xmlReadAttributeString(ccNodeList[jj], "strength");
                                stPart.StbSecBar_Arrangement.StbSecWallEdge[iPos].D = xmlReadAttributeString(ccNodeList[jj], "D");
                                stPart.StbSecBar_Arrangement.StbSecWallEdge[iPos].count = xmlReadAttributeInt(ccNodeList[jj], "count");
                            }
                            // Slot order: VERTICAL 0, HORIZONTAL 1, DIAGONAL 2. Opening bars carry
                            // both a count and a length.
                            if (readSecOpen_Wall)
                            {
                                if (sPos == "VERTICAL") { iPos = 0; }
                                if (sPos == "HORIZONTAL") { iPos = 1; }
                                // DIAGONAL is recognized only here; in the two-slot patterns it
                                // has no slot of its own and falls back to slot 0.
                                if (sPos == "DIAGONAL") { iPos = 2; }
                                stPart.StbSecBar_Arrangement.StbSecOpen_Wall[iPos] =
                                    new StbModelClass.StbSectionsClass.StbSecWall_RC.StbSecBar_ArrangementClass.StbSecOpen_Wall_Class();
                                // An unmatched pos again falls to slot 0 and replaces any VERTICAL
                                // entry.
                                stPart.StbSecBar_Arrangement.StbSecOpen_Wall[iPos].pos = sPos;
                                stPart.StbSecBar_Arrangement.StbSecOpen_Wall[iPos].strength = xmlReadAttributeString(ccNodeList[jj], "strength");
                                stPart.StbSecBar_Arrangement.StbSecOpen_Wall[iPos].D = xmlReadAttributeString(ccNodeList[jj], "D");
                                stPart.StbSecBar_Arrangement.StbSecOpen_Wall[iPos].count = xmlReadAttributeInt(ccNodeList[jj], "count");
                                // length is read as a double, while count, as for WallEdge, is
                                // read as an integer.
                                stPart.StbSecBar_Arrangement.StbSecOpen_Wall[iPos].length = xmlReadAttributeDouble(ccNodeList[jj], "length");
                            }
                            // This pattern stores the bar area A in place of a bar size D.
                            if (readSecCross_Sectional_Area)
                            {
                                if (sPos == "VERTICAL") { iPos = 0; }
                                if (sPos == "HORIZONTAL") { iPos = 1; }
                                stPart.StbSecBar_Arrangement.StbSecCross_Sectional_Area[iPos] =
                                    new StbModelClass.StbSectionsClass.StbSecWall_RC.StbSecBar_ArrangementClass.StbSecCross_Sectional_Area_Class();
                                stPart.StbSecBar_Arrangement.StbSecCross_Sectional_Area[iPos].pos = sPos;
                                stPart.StbSecBar_Arrangement.StbSecCross_Sectional_Area[iPos].strength = xmlReadAttributeString(ccNodeList[jj], "strength");
                                // A is read as a double, unlike D in the other patterns, which is
                                // kept as text; this pattern's fields are pos, strength, A and
                                // pitch.
                                stPart.StbSecBar_Arrangement.StbSecCross_Sectional_Area[iPos].A = xmlReadAttributeDouble(ccNodeList[jj], "A");
                                stPart.StbSecBar_Arrangement.StbSecCross_Sectional_Area[iPos].pitch = xmlReadAttributeDouble(ccNodeList[jj], "pitch");
                            }
                        }
                    }
                }
                // The section is added even when it has no arrangement child, in which case
                // StbSecBar_Arrangement is left as it was constructed.
                StbModel.StbSections.StbSecWalls_RC.Add(stPart);
            }

            // 属性の余剰チェック
            for (int i = 0; i < xmlnList.Count; i++)
            {
                // The check runs only after every section has been added, so its warnings never
                // stop or change what was read.
                for (int j = 0; j < xmlnList[i].Attributes.Count; j++)
                {
                    bool bRead = true;
                    // All names in this check are compared ignoring case, whatever readUpLow is
                    // set to. A name that differs only in case from an expected one therefore
                    // raises no warning here, even if the strict reading pass skipped it.
                    if (String.Compare(xmlnList[i].Attributes[j].Name, "id", true) == 0) { bRead = false; }
                    if (String.Compare(xmlnList[i].Attributes[j].Name, "guid", true) == 0) { bRead = false; }
                    if (String.Compare(xmlnList[i].Attributes[j].Name, "name", true) == 0) { bRead = false; }
                    if (String.Compare(xmlnList[i].Attributes[j].Name, "depth", true) == 0) { bRead = false; }
                    if (String.Compare(xmlnList[i].Attributes[j].Name, "strength_concrete", true) == 0) { bRead = false; }
                    if (String.Compare(xmlnList[i].Attributes[j].Name, "depth_cover_outside", true) == 0) { bRead = false; }
                    if (String.Compare(xmlnList[i].Attributes[j].Name, "depth_cover_inside", true) == 0) { bRead = false; }
                    if (String.Compare(xmlnList[i].Attributes[j].Name, "wall_attributes", true) == 0) { bRead = false; }
                    // An attribute that matches none of the eight names leaves bRead true and is
                    // reported once for each section that carries it.
                    if (bRead)
                    {
                        // The message joins elmName with the unexpected attribute name in square
                        // brackets, so the warning shows both the section type and the attribute.
                        AddMessage(elmName + "に認識できない属性があります。[" + xmlnList[i].Attributes[j].Name + "]");
                    }
                }
                // Any child element other than StbSecBar_Arrangement is reported once per
                // occurrence.
                for (int j = 0; j < xmlnList[i].ChildNodes.Count; j++)
                {
                    bool bRead;
                    bRead = true;
                    // This test also ignores case, so with readUpLow true a child such as
                    // stbsecbar_arrangement is neither read above nor reported here.
                    if (String.Compare(xmlnList[i].ChildNodes[j].Name, "StbSecBar_Arrangement", true) == 0) { bRead = false; }
                    if (bRead)
                    {
                        AddMessage(elmName + "に認識できない子要素があります。[" + xmlnList[i].ChildNodes[j].Name + "]");
                    }

                    // Only arrangement children are checked one level deeper, for unknown pattern
                    // elements and their attributes.
                    if (String.Compare(xmlnList[i].ChildNodes[j].Name, "StbSecBar_Arrangement", true) == 0)
                    {
                        // Each grandchild that is not one of the seven pattern names gets a
                        // warning. Its attributes are not checked.
                        for (int jj = 0; jj < xmlnList[i].ChildNodes[j].ChildNodes.Count; jj++)
                        {
                            // bRead is reset for each grandchild because the same variable also
                            // served the child test above.
                            bRead = true;
                            if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Name, "StbSecSingle", true) == 0) { bRead = false; }
                            if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Name, "StbSecZigzag", true) == 0) { bRead = false; }
                            if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Name, "StbSecDouble_Net", true) == 0) { bRead = false; }
                            if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Name, "StbSecInside_And_Outside", true) == 0) { bRead = false; }
                            if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Name, "StbSecWallEdge", true) == 0) { bRead = false; }
                            if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Name, "StbSecOpen_Wall", true) == 0) { bRead = false; }
                            if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Name, "StbSecCross_Sectional_Area", true) == 0) { bRead = false; }
                            // A grandchild whose name matches one of the seven pattern names in
                            // any case passes; any other is reported with the same child-element
                            // message used one level up.
                            if (bRead)
                            {
                                AddMessage(elmName + "に認識できない子要素があります。[" + xmlnList[i].ChildNodes[j].ChildNodes[jj].Name + "]");
                            }

                            // Each pattern's list of allowed attributes matches the attributes
                            // that the fill pass reads for that pattern.
                            if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Name, "StbSecSingle", true) == 0)
                            {
                                // Single, Zigzag and Double_Net share the same four allowed names,
                                // pos, strength, D and pitch, so a pos2 on any of them is
                                // reported.
                                for (int jjj = 0; jjj < xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes.Count; jjj++)
                                {
                                    bRead = true;
                                    if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes[jjj].Name, "pos", true) == 0) { bRead = false; }
                                    if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes[jjj].Name, "strength", true) == 0) { bRead = false; }
                                    if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes[jjj].Name, "D", true) == 0) { bRead = false; }
                                    if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes[jjj].Name, "pitch", true) == 0) { bRead = false; }
                                    if (bRead)
                                    {
                                        // A warning is raised once for each unexpected attribute
                                        // of each matching pattern element.
                                        AddMessage(elmName + "に認識できない属性があります。[" + xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes[jjj].Name + "]");
                                    }
                                }
                            }
                            if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Name, "StbSecZigzag", true) == 0)
                            {
                                for (int jjj = 0; jjj < xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes.Count; jjj++)
                                {
                                    bRead = true;
                                    if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes[jjj].Name, "pos", true) == 0) { bRead = false; }
                                    if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes[jjj].Name, "strength", true) == 0) { bRead = false; }
                                    if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes[jjj].Name, "D", true) == 0) { bRead = false; }
                                    if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes[jjj].Name, "pitch", true) == 0) { bRead = false; }
                                    if (bRead)
                                    {
                                        AddMessage(elmName + "に認識できない属性があります。[" + xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes[jjj].Name + "]");
                                    }
                                }
                            }
                            if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Name, "StbSecDouble_Net", true) == 0)
                            {
                                for (int jjj = 0; jjj < xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes.Count; jjj++)
                                {
                                    bRead = true;
                                    if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes[jjj].Name, "pos", true) == 0) { bRead = false; }
                                    if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes[jjj].Name, "strength", true) == 0) { bRead = false; }
                                    if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes[jjj].Name, "D", true) == 0) { bRead = false; }
                                    if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes[jjj].Name, "pitch", true) == 0) { bRead = false; }
                                    if (bRead)
                                    {
                                        AddMessage(elmName + "に認識できない属性があります。[" + xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes[jjj].Name + "]");
                                    }
                                }
                            }
                            // pos2 is allowed only on Inside_And_Outside, the one pattern that
                            // reads it.
                            if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Name, "StbSecInside_And_Outside", true) == 0)
                            {
                                for (int jjj = 0; jjj < xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes.Count; jjj++)
                                {
                                    bRead = true;
                                    if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes[jjj].Name, "pos", true) == 0) { bRead = false; }
                                    if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes[jjj].Name, "pos2", true) == 0) { bRead = false; }
                                    if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes[jjj].Name, "strength", true) == 0) { bRead = false; }
                                    if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes[jjj].Name, "D", true) == 0) { bRead = false; }
                                    if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes[jjj].Name, "pitch", true) == 0) { bRead = false; }
                                    if (bRead)
                                    {
                                        AddMessage(elmName + "に認識できない属性があります。[" + xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes[jjj].Name + "]");
                                    }
                                }
                            }
                            // WallEdge accepts count in place of pitch.
                            if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Name, "StbSecWallEdge", true) == 0)
                            {
                                // A pitch attribute on StbSecWallEdge is reported, since only pos,
                                // strength, D and count are listed.
                                for (int jjj = 0; jjj < xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes.Count; jjj++)
                                {
                                    bRead = true;
                                    if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes[jjj].Name, "pos", true) == 0) { bRead = false; }
                                    if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes[jjj].Name, "strength", true) == 0) { bRead = false; }
                                    if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes[jjj].Name, "D", true) == 0) { bRead = false; }
                                    if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes[jjj].Name, "count", true) == 0) { bRead = false; }
                                    if (bRead)
                                    {
                                        AddMessage(elmName + "に認識できない属性があります。[" + xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes[jjj].Name + "]");
                                    }
                                }
                            }
                            // Open_Wall accepts both count and length.
                            if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Name, "StbSecOpen_Wall", true) == 0)
                            {
                                // This Open_Wall block is the last one; StbSecCross_Sectional_Area
                                // passes the name check above but has no attribute block, so none
                                // of its attributes, A included, is ever reported.
                                for (int jjj = 0; jjj < xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes.Count; jjj++)
                                {
                                    bRead = true;
                                    if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes[jjj].Name, "pos", true) == 0) { bRead = false; }
                                    if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes[jjj].Name, "strength", true) == 0) { bRead = false; }
                                    if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes[jjj].Name, "D", true) == 0) { bRead = false; }
                                    if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes[jjj].Name, "count", true) == 0) { bRead = false; }
                                    if (String.Compare(xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes[jjj].Name, "length", true) == 0) { bRead = false; }
                                    if (bRead)
                                    {
                                        // The label is the same for every pattern, so the message
                                        // names the unexpected attribute but not the pattern
                                        // element it sits on.
                                        AddMessage(elmName + "に認識できない属性があります。[" + xmlnList[i].ChildNodes[j].ChildNodes[jj].Attributes[jjj].Name + "]");
                                    }
                                }
                            }
                        }
                    }
                }
            }
            // The status is set to 100 only when sections were found. With no sections the
            // progress line stays at 0.
            StbXmlReadStatus(elmName + " 読み込み", 100);
        }
    }
}
