/*
 * Turns every StbSecWall_RC element into a StbSecWall_RC model object, then checks the same
 * elements for names it does not handle. Each wall gets two passes over its children. The first
 * creates empty holders for the figure and bar arrangement parts, and the second fills them. The
 * same allocate-then-fill order repeats one level down for the straight figure and for the bar
 * arrays, whose entries land at fixed slots chosen from their pos (and pos2) text. The ReadUpLow
 * field decides whether names and pos values must match exactly or may differ in letter case,
 * while the closing validation pass always ignores case and reports through add_Unknown.
 */
using System;
using System.Xml;

public partial class STBclass20
{
    /// <summary>
    /// Reads every StbSecWall_RC element of the document into StbModel.StbSections.StbSecWalls_RC,
    /// then warns about unrecognised attributes and child elements. Sections are appended, so
    /// calling this twice on the same document adds each wall twice. Every status message starts
    /// with the label held in elmName, so elmName has to be set before the first progress call.
    /// </summary>
    private void ReadStbSecWall_RC(XmlDocument document)
    {
        // Set on the shared elmName field, not a local, so it replaces any earlier value and stays
        // set after this method returns.
        elmName = "RC壁断面(StbSecWall_RC)";
        // Reports 0 percent before the element lookup, so the gauge shows this stage even when no
        // walls are found and the method returns straight away.
        this.pGauge(elmName + " 読み込み", 0);
        // Collects the wall elements through the class's own getElementsByTagName helper. The list
        // is indexed by position in all the loops below, and the validation pass walks it again
        // after every wall has been read.
        var wallNodes = this.getElementsByTagName(document, "StbSecWall_RC");
        var loopCount = wallNodes.Count;
        // With no wall elements the method leaves here. The sections list is not created, so a
        // null list stays null, no unknown-name check runs, and the gauge stays at the 0 reported
        // above instead of reaching 100.
        if (0 >= loopCount) return;
        // The list is created only when it is null, so walls already in it are kept and the walls
        // read here are added after them.
        if (StbModel.StbSections.StbSecWalls_RC == null) StbModel.StbSections.StbSecWalls_RC = new System.Collections.Generic.List<StbModelClass.StbSectionsClass.StbSecWall_RC>();
        // One model object is built and added per wall element, in document order.
        for (int wallIndex = 0; wallIndex < loopCount; wallIndex++)
        {
            // Progress is the share of walls started so far, truncated by the int cast. With 3
            // walls, (0+1)/3*100 = 33.3 gives 33, then 66.7 gives 66, then 100. The last wall
            // therefore reports 100 before its own children are read.
            this.pGauge(elmName + " 読み込み", (int)((((double)wallIndex + 1) / ((double)loopCount)) * 100d));
            // The five wall attributes are read once up front. The figure and bar arrangement
            // parts stay null unless matching child elements are found below.
            STBclass20.StbModelClass.StbSectionsClass.StbSecWall_RC sSecWall_RC = new StbModelClass.StbSectionsClass.StbSecWall_RC
            {
                id = this.getNodeAttributeInt(wallNodes[wallIndex], "id"),
                guid = this.getNodeAttributeString(wallNodes[wallIndex], "guid"),
                name = this.getNodeAttributeString(wallNodes[wallIndex], "name"),
                strength_concrete = this.getNodeAttributeString(wallNodes[wallIndex], "strength_concrete"),
                wall_attributes = this.getNodeAttributeString(wallNodes[wallIndex], "wall_attributes")
            };
            // First pass over the wall's children. It only creates empty holder objects, so the
            // second pass can write into sSecWall_RC.StbSecFigureWall_RC and
            // StbSecBarArrangementWall_RC without a null check. If a child name appears twice,
            // each occurrence makes a new holder and the last one is kept, so the second pass
            // writes the values of both occurrences into that one holder.
            for (int childIndex = 0; childIndex < wallNodes[wallIndex].ChildNodes.Count; childIndex++)
            {
                // Both flags are reset for every child. Comment, text or unrelated nodes, whose
                // names match neither case, therefore create nothing.
                bool isFigure = false;
                bool isBarArrangement = false;
                // The exact, case-sensitive match is always tried, whatever ReadUpLow is.
                switch (wallNodes[wallIndex].ChildNodes[childIndex].Name)
                {
                    case "StbSecFigureWall_RC":
                        isFigure = true;
                        break;

                    case "StbSecBarArrangementWall_RC":
                        isBarArrangement = true;
                        break;
                }
                // When ReadUpLow is false, the name is compared again in upper case, so for
                // example stbsecfigurewall_rc is accepted as well. This switch only sets flags and
                // never clears them, so a match from the exact switch above survives.
                if (!ReadUpLow)
                {
                    switch (wallNodes[wallIndex].ChildNodes[childIndex].Name.ToUpper())
                    {
                        case "STBSECFIGUREWALL_RC":
                            isFigure = true;
                            break;

                        case "STBSECBARARRANGEMENTWALL_RC":
                            isBarArrangement = true;
                            break;
                    }
                }
                if (isFigure)
                {
                    sSecWall_RC.StbSecFigureWall_RC = new STBclass20.StbModelClass.StbSectionsClass.StbSecWall_RC.StbSecFigureWall_RCClass();
                }
                else if (isBarArrangement)
                {
                    sSecWall_RC.StbSecBarArrangementWall_RC = new STBclass20.StbModelClass.StbSectionsClass.StbSecWall_RC.StbSecBarArrangementWall_RCClass();
                }
            }
            // Second pass over the same children. It reads values into the holders made by the
            // first pass and repeats the same name matching, so both passes agree on which
            // children count.
            for (int childIndex = 0; childIndex < wallNodes[wallIndex].ChildNodes.Count; childIndex++)
            {
                // These are declared per child. posText is shared by all bar kinds below and is
                // overwritten by each bar element before use.
                XmlNodeList childNodes = null;
                XmlNode node = null;
                string posText = "";
                bool isFigure = false;
                bool isBarArrangement = false;
                switch (wallNodes[wallIndex].ChildNodes[childIndex].Name)
                {
                    case "StbSecFigureWall_RC":
                        isFigure = true;
                        break;

                    case "StbSecBarArrangementWall_RC":
                        isBarArrangement = true;
                        break;
                }
                if (!ReadUpLow)
                {
                    switch (wallNodes[wallIndex].ChildNodes[childIndex].Name.ToUpper())
                    {
                        case "STBSECFIGUREWALL_RC":
                            isFigure = true;
                            break;

                        case "STBSECBARARRANGEMENTWALL_RC":
                            isBarArrangement = true;
                            break;
                    }
                }
                // Figure part: the straight figure is again handled in two passes over the figure
                // element's own children.
                if (isFigure)
                {
                    // childNodes is reassigned here and in the bar arrangement branch, so it
                    // always refers to the children of the element currently being read.
                    childNodes = wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes;
                    // This loop creates an empty StbSecWall_RC_Straight. The next loop uses the
                    // same name test and assigns a new object carrying t, which replaces this one.
                    for (int figureIndex = 0; figureIndex < childNodes.Count; figureIndex++)
                    {
                        // isFigure is reused here to mean that the current figure child is
                        // StbSecWall_RC_Straight. Resetting it per child keeps an earlier match
                        // from carrying over to a node that does not match.
                        isFigure = false;
                        if (childNodes[figureIndex].Name == "StbSecWall_RC_Straight")
                        {
                            isFigure = true;
                        }
                        // With ReadUpLow false, a straight element whose name differs only in
                        // letter case also counts.
                        if (!ReadUpLow && childNodes[figureIndex].Name.ToUpper() == "STBSECWALL_RC_STRAIGHT")
                        {
                            isFigure = true;
                        }
                        if (isFigure)
                        {
                            sSecWall_RC.StbSecFigureWall_RC.StbSecWall_RC_Straight = new StbModelClass.StbSectionsClass.StbSecWall_RC.StbSecFigureWall_RCClass.StbSecWall_RC_StraightClass();
                        }
                    }
                    // Fills the straight figure. Each matching child writes a fresh object with
                    // its own t, so if several straight children exist, only the last one's t is
                    // kept.
                    for (int figureIndex = 0; figureIndex < childNodes.Count; figureIndex++)
                    {
                        isFigure = false;
                        if (childNodes[figureIndex].Name == "StbSecWall_RC_Straight")
                        {
                            isFigure = true;
                        }
                        if (!ReadUpLow && childNodes[figureIndex].Name.ToUpper() == "STBSECWALL_RC_STRAIGHT")
                        {
                            isFigure = true;
                        }
                        if (isFigure)
                        {
                            sSecWall_RC.StbSecFigureWall_RC.StbSecWall_RC_Straight = new StbModelClass.StbSectionsClass.StbSecWall_RC.StbSecFigureWall_RCClass.StbSecWall_RC_StraightClass
                            {
                                t = this.getNodeAttributeDouble(childNodes[figureIndex], "t")
                            };
                        }
                    }
                }
                else if (isBarArrangement)
                {
                    // Bar arrangement part. The two cover depths come from the arrangement element
                    // itself, and its children hold the bar layouts.
                    node = wallNodes[wallIndex].ChildNodes[childIndex];
                    // Writes into the holder created by the first pass. If a wall has more than
                    // one arrangement element, each one's covers are written into that same holder
                    // and the last values are kept.
                    sSecWall_RC.StbSecBarArrangementWall_RC.depth_cover_outside = this.getNodeAttributeDouble(node, "depth_cover_outside");
                    sSecWall_RC.StbSecBarArrangementWall_RC.depth_cover_inside = this.getNodeAttributeDouble(node, "depth_cover_inside");
                    // The bar elements are the arrangement's direct children, and this same list
                    // is walked twice below.
                    childNodes = wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes;
                    // Allocates the slot array for each bar kind that appears. Each array is sized
                    // to the number of slots that kind's pos values map to: 2 for Single, Zigzag
                    // and DoubleNet, 12 for InsideAndOutside, 4 for Edge and 3 for Open.
                    // Allocation finishes before any filling because one kind can appear several
                    // times, for example a VERTICAL and a HORIZONTAL Single. Allocating while
                    // filling would discard the first entry when the second arrived.
                    for (int barIndex = 0; barIndex < childNodes.Count; barIndex++)
                    {
                        // Per-child flags. A name matching none of the six kinds leaves every flag
                        // false and allocates nothing.
                        bool isSingle = false;
                        bool isZigzag = false;
                        bool isDoubleNet = false;
                        bool isInsideAndOutside = false;
                        bool isEdge = false;
                        bool isOpen = false;
                        switch (childNodes[barIndex].Name)
                        {
                            case "StbSecBarWall_RC_Single":
                                isSingle = true;
                                break;

                            case "StbSecBarWall_RC_Zigzag":
                                isZigzag = true;
                                break;

                            case "StbSecBarWall_RC_DoubleNet":
                                isDoubleNet = true;
                                break;

                            case "StbSecBarWall_RC_InsideAndOutside":
                                isInsideAndOutside = true;
                                break;

                            case "StbSecBarWall_RC_Edge":
                                isEdge = true;
                                break;

                            case "StbSecBarWall_RC_Open":
                                isOpen = true;
                                break;
                        }
                        // With ReadUpLow false, bar element names that differ only in letter case
                        // also match.
                        if (!ReadUpLow)
                        {
                            switch (childNodes[barIndex].Name.ToUpper())
                            {
                                case "STBSECBARWALL_RC_SINGLE":
                                    isSingle = true;
                                    break;

                                case "STBSECBARWALL_RC_ZIGZAG":
                                    isZigzag = true;
                                    break;

                                case "STBSECBARWALL_RC_DOUBLENET":
                                    isDoubleNet = true;
                                    break;

                                case "STBSECBARWALL_RC_INSIDEANDOUTSIDE":
                                    isInsideAndOutside = true;
                                    break;

                                case "STBSECBARWALL_RC_EDGE":
                                    isEdge = true;
                                    break;

                                case "STBSECBARWALL_RC_OPEN":
                                    isOpen = true;
                                    break;
                            }
                        }
                        // Each kind's array is created anew for every occurrence of that kind, so
                        // the array kept is the one made for the last such child. It is still
                        // empty at this point.
                        if (isSingle)
                        {
                            sSecWall_RC.StbSecBarArrangementWall_RC.StbSecBarWall_RC_Single = new STBclass20.StbModelClass.StbSectionsClass.StbSecWall_RC.StbSecBarArrangementWall_RCClass.StbSecBarWall_RC_SingleClass[2];
                        }
                        else if (isZigzag)
                        {
                            sSecWall_RC.StbSecBarArrangementWall_RC.StbSecBarWall_RC_Zigzag = new STBclass20.StbModelClass.StbSectionsClass.StbSecWall_RC.StbSecBarArrangementWall_RCClass.StbSecBarWall_RC_ZigzagClass[2];
                        }
                        else if (isDoubleNet)
                        {
                            sSecWall_RC.StbSecBarArrangementWall_RC.StbSecBarWall_RC_DoubleNet = new STBclass20.StbModelClass.StbSectionsClass.StbSecWall_RC.StbSecBarArrangementWall_RCClass.StbSecBarWall_RC_DoubleNetClass[2];
                        }
                        else if (isInsideAndOutside)
                        {
                            // The 12 slots are four pos groups of three pos2 positions each, as
                            // laid out in the fill pass.
                            sSecWall_RC.StbSecBarArrangementWall_RC.StbSecBarWall_RC_InsideAndOutside = new STBclass20.StbModelClass.StbSectionsClass.StbSecWall_RC.StbSecBarArrangementWall_RCClass.StbSecBarWall_RC_InsideAndOutsideClass[12];
                        }
                        else if (isEdge)
                        {
                            sSecWall_RC.StbSecBarArrangementWall_RC.StbSecBarWall_RC_Edge = new STBclass20.StbModelClass.StbSectionsClass.StbSecWall_RC.StbSecBarArrangementWall_RCClass.StbSecBarWall_RC_EdgeClass[4];
                        }
                        else if (isOpen)
                        {
                            // Three slots: VERTICAL, HORIZONTAL and DIAGONAL.
                            sSecWall_RC.StbSecBarArrangementWall_RC.StbSecBarWall_RC_Open = new STBclass20.StbModelClass.StbSectionsClass.StbSecWall_RC.StbSecBarArrangementWall_RCClass.StbSecBarWall_RC_OpenClass[3];
                        }
                    }
                    // Fill pass. Each recognised bar child computes a slot from its pos text and
                    // stores a new entry there, while array entries whose pos never appears stay
                    // null.
                    for (int barIndex = 0; barIndex < childNodes.Count; barIndex++)
                    {
                        // slot starts at 0 for every child, so a pos value that matches none of
                        // the known values writes into slot 0.
                        string pos2Text = "";
                        int slot = 0;
                        bool isSingle = false;
                        bool isZigzag = false;
                        bool isDoubleNet = false;
                        bool isInsideAndOutside = false;
                        bool isEdge = false;
                        bool isOpen = false;

                        switch (childNodes[barIndex].Name)
                        {
                            case "StbSecBarWall_RC_Single":
                                isSingle = true;
                                break;

                            case "StbSecBarWall_RC_Zigzag":
                                isZigzag = true;
                                break;

                            case "StbSecBarWall_RC_DoubleNet":
                                isDoubleNet = true;
                                break;

                            case "StbSecBarWall_RC_InsideAndOutside":
                                isInsideAndOutside = true;
                                break;

                            case "StbSecBarWall_RC_Edge":
                                isEdge = true;
                                break;

                            case "StbSecBarWall_RC_Open":
                                isOpen = true;
                                break;
                        }
                        if (!ReadUpLow)
                        {
                            switch (childNodes[barIndex].Name.ToUpper())
                            {
                                case "STBSECBARWALL_RC_SINGLE":
                                    isSingle = true;
                                    break;

                                case "STBSECBARWALL_RC_ZIGZAG":
                                    isZigzag = true;
                                    break;

                                case "STBSECBARWALL_RC_DOUBLENET":
                                    isDoubleNet = true;
                                    break;

                                case "STBSECBARWALL_RC_INSIDEANDOUTSIDE":
                                    isInsideAndOutside = true;
                                    break;

                                case "STBSECBARWALL_RC_EDGE":
                                    isEdge = true;
                                    break;

                                case "STBSECBARWALL_RC_OPEN":
                                    isOpen = true;
                                    break;
                            }
                        }
                        // Single, Zigzag and DoubleNet share one mapping: VERTICAL goes to slot 0
                        // and HORIZONTAL to slot 1.
                        if (isSingle)
                        {
                            // The pos text is read once and used both to choose the slot and,
                            // unchanged, as the stored pos.
                            posText = this.getNodeAttributeString(childNodes[barIndex], "pos");
                            // The exact comparisons always run, and the upper-case switch below
                            // runs only when ReadUpLow is false. With ReadUpLow true, a value such
                            // as horizontal keeps the default slot 0.
                            if (posText == "VERTICAL")
                            {
                                slot = 0;
                            }
                            if (posText == "HORIZONTAL")
                            {
                                slot = 1;
                            }
                            // With ReadUpLow false, horizontal or Horizontal also select slot 1.
                            // The pos text itself is still stored as written.
                            if (!ReadUpLow)
                            {
                                switch (posText.ToUpper())
                                {
                                    case "VERTICAL":
                                        slot = 0;
                                        break;

                                    case "HORIZONTAL":
                                        slot = 1;
                                        break;
                                }
                            }
                            // A later Single with the same pos replaces the earlier entry in that
                            // slot.
                            sSecWall_RC.StbSecBarArrangementWall_RC.StbSecBarWall_RC_Single[slot] = new STBclass20.StbModelClass.StbSectionsClass.StbSecWall_RC.StbSecBarArrangementWall_RCClass.StbSecBarWall_RC_SingleClass
                            {
                                pos = posText,
                                strength = this.getNodeAttributeString(childNodes[barIndex], "strength"),
                                D = this.getNodeAttributeString(childNodes[barIndex], "D"),
                                pitch = this.getNodeAttributeDouble(childNodes[barIndex], "pitch")
                            };
                        }
                        else if (isZigzag)
                        {
                            // Same pos-to-slot rule as Single: VERTICAL 0, HORIZONTAL 1, anything
                            // else 0.
                            posText = this.getNodeAttributeString(childNodes[barIndex], "pos");
                            if (posText == "VERTICAL")
                            {
                                slot = 0;
                            }
                            if (posText == "HORIZONTAL")
                            {
                                slot = 1;
                            }
                            if (!ReadUpLow)
                            {
                                switch (posText.ToUpper())
                                {
                                    case "VERTICAL":
                                        slot = 0;
                                        break;

                                    case "HORIZONTAL":
                                        slot = 1;
                                        break;
                                }
                            }
                            // Stored with the same four attributes as Single. A repeated pos
                            // overwrites its slot.
                            sSecWall_RC.StbSecBarArrangementWall_RC.StbSecBarWall_RC_Zigzag[slot] = new STBclass20.StbModelClass.StbSectionsClass.StbSecWall_RC.StbSecBarArrangementWall_RCClass.StbSecBarWall_RC_ZigzagClass
                            {
                                pos = posText,
                                strength = this.getNodeAttributeString(childNodes[barIndex], "strength"),
                                D = this.getNodeAttributeString(childNodes[barIndex], "D"),
                                pitch = this.getNodeAttributeDouble(childNodes[barIndex], "pitch")
                            };
                        }
                        else if (isDoubleNet)
                        {
                            // Same rule again, so a DoubleNet wall holds at most one vertical and
                            // one horizontal entry.
                            posText = this.getNodeAttributeString(childNodes[barIndex], "pos");
                            if (posText == "VERTICAL")
                            {
                                slot = 0;
                            }
                            if (posText == "HORIZONTAL")
                            {
                                slot = 1;
                            }
                            if (!ReadUpLow)
                            {
                                switch (posText.ToUpper())
                                {
                                    case "VERTICAL":
                                        slot = 0;
                                        break;

                                    case "HORIZONTAL":
                                        slot = 1;
                                        break;
                                }
                            }
                            sSecWall_RC.StbSecBarArrangementWall_RC.StbSecBarWall_RC_DoubleNet[slot] = new STBclass20.StbModelClass.StbSectionsClass.StbSecWall_RC.StbSecBarArrangementWall_RCClass.StbSecBarWall_RC_DoubleNetClass
                            {
                                pos = posText,
                                strength = this.getNodeAttributeString(childNodes[barIndex], "strength"),
                                D = this.getNodeAttributeString(childNodes[barIndex], "D"),
                                pitch = this.getNodeAttributeDouble(childNodes[barIndex], "pitch")
                            };
                        }
                        else if (isInsideAndOutside)
                        {
                            // InsideAndOutside uses two position values. pos picks a group of
                            // three slots, and pos2 picks one slot in that group or all three.
                            posText = this.getNodeAttributeString(childNodes[barIndex], "pos");
                            pos2Text = this.getNodeAttributeString(childNodes[barIndex], "pos2");
                            // An empty pos2 is read as ALL, so the bar covers its whole group, and
                            // the stored pos2 becomes ALL rather than empty.
                            if (pos2Text == "")
                            {
                                pos2Text = "ALL";
                            }

                            // firstSlot and lastSlot bound an inclusive range. They start at 0, so
                            // an unrecognised pos or pos2 writes only slot 0.
                            int firstSlot = 0;
                            int lastSlot = 0;
                            // The slot is a group base plus an offset. The bases are
                            // VERTICAL_OUTSIDE 0, VERTICAL_INSIDE 3, HORIZONTAL_OUTSIDE 6 and
                            // HORIZONTAL_INSIDE 9, and the offsets are TOP_START 0, MIDDLE 1 and
                            // BOTTOM_END 2, while ALL spans base to base + 2. Example:
                            // HORIZONTAL_OUTSIDE with MIDDLE gives 6 + 1 = 7, and VERTICAL_INSIDE
                            // with ALL gives slots 3 to 5.
                            if (posText == "VERTICAL_OUTSIDE")
                            {
                                if (pos2Text == "ALL")
                                {
                                    firstSlot = 0;
                                    lastSlot = 2;
                                }
                                if (pos2Text == "TOP_START")
                                {
                                    firstSlot = 0;
                                    lastSlot = 0;
                                }
                                if (pos2Text == "MIDDLE")
                                {
                                    firstSlot = 1;
                                    lastSlot = 1;
                                }
                                if (pos2Text == "BOTTOM_END")
                                {
                                    firstSlot = 2;
                                    lastSlot = 2;
                                }
                            }
                            // Vertical inside group, slots 3 to 5.
                            if (posText == "VERTICAL_INSIDE")
                            {
                                if (pos2Text == "ALL")
                                {
                                    firstSlot = 3;
                                    lastSlot = 5;
                                }
                                if (pos2Text == "TOP_START")
                                {
                                    firstSlot = 3;
                                    lastSlot = 3;
                                }
                                if (pos2Text == "MIDDLE")
                                {
                                    firstSlot = 4;
                                    lastSlot = 4;
                                }
                                if (pos2Text == "BOTTOM_END")
                                {
                                    firstSlot = 5;
                                    lastSlot = 5;
                                }
                            }
                            // Horizontal outside group, slots 6 to 8.
                            if (posText == "HORIZONTAL_OUTSIDE")
                            {
                                if (pos2Text == "ALL")
                                {
                                    firstSlot = 6;
                                    lastSlot = 8;
                                }
                                if (pos2Text == "TOP_START")
                                {
                                    firstSlot = 6;
                                    lastSlot = 6;
                                }
                                if (pos2Text == "MIDDLE")
                                {
                                    firstSlot = 7;
                                    lastSlot = 7;
                                }
                                if (pos2Text == "BOTTOM_END")
                                {
                                    firstSlot = 8;
                                    lastSlot = 8;
                                }
                            }
                            // Horizontal inside group, slots 9 to 11, the last three of the 12.
                            if (posText == "HORIZONTAL_INSIDE")
                            {
                                if (pos2Text == "ALL")
                                {
                                    firstSlot = 9;
                                    lastSlot = 11;
                                }
                                if (pos2Text == "TOP_START")
                                {
                                    firstSlot = 9;
                                    lastSlot = 9;
                                }
                                if (pos2Text == "MIDDLE")
                                {
                                    firstSlot = 10;
                                    lastSlot = 10;
                                }
                                if (pos2Text == "BOTTOM_END")
                                {
                                    firstSlot = 11;
                                    lastSlot = 11;
                                }
                            }
                            // Repeats the same table with both values upper-cased, only when
                            // ReadUpLow is false. It runs after the exact tests and sets both
                            // bounds together, so a value that already matched exactly gets the
                            // same range again. A value that matched only in another letter case
                            // gets its range here.
                            if (!ReadUpLow)
                            {
                                if (posText.ToUpper() == "VERTICAL_OUTSIDE")
                                {
                                    if (pos2Text.ToUpper() == "ALL")
                                    {
                                        firstSlot = 0;
                                        lastSlot = 2;
                                    }
                                    if (pos2Text.ToUpper() == "TOP_START")
                                    {
                                        firstSlot = 0;
                                        lastSlot = 0;
                                    }
                                    if (pos2Text.ToUpper() == "MIDDLE")
                                    {
                                        firstSlot = 1;
                                        lastSlot = 1;
                                    }
                                    if (pos2Text.ToUpper() == "BOTTOM_END")
                                    {
                                        firstSlot = 2;
                                        lastSlot = 2;
                                    }
                                }
                                if (posText.ToUpper() == "VERTICAL_INSIDE")
                                {
                                    if (pos2Text.ToUpper() == "ALL")
                                    {
                                        firstSlot = 3;
                                        lastSlot = 5;
                                    }
                                    if (pos2Text.ToUpper() == "TOP_START")
                                    {
                                        firstSlot = 3;
                                        lastSlot = 3;
                                    }
                                    if (pos2Text.ToUpper() == "MIDDLE")
                                    {
                                        firstSlot = 4;
                                        lastSlot = 4;
                                    }
                                    if (pos2Text.ToUpper() == "BOTTOM_END")
                                    {
                                        firstSlot = 5;
                                        lastSlot = 5;
                                    }
                                }
                                if (posText.ToUpper() == "HORIZONTAL_OUTSIDE")
                                {
                                    if (pos2Text.ToUpper() == "ALL")
                                    {
                                        firstSlot = 6;
                                        lastSlot = 8;
                                    }
                                    if (pos2Text.ToUpper() == "TOP_START")
                                    {
                                        firstSlot = 6;
                                        lastSlot = 6;
                                    }
                                    if (pos2Text.ToUpper() == "MIDDLE")
                                    {
                                        firstSlot = 7;
                                        lastSlot = 7;
                                    }
                                    if (pos2Text.ToUpper() == "BOTTOM_END")
                                    {
                                        firstSlot = 8;
                                        lastSlot = 8;
                                    }
                                }
                                if (posText.ToUpper() == "HORIZONTAL_INSIDE")
                                {
                                    if (pos2Text.ToUpper() == "ALL")
                                    {
                                        firstSlot = 9;
                                        lastSlot = 11;
                                    }
                                    if (pos2Text.ToUpper() == "TOP_START")
                                    {
                                        firstSlot = 9;
                                        lastSlot = 9;
                                    }
                                    if (pos2Text.ToUpper() == "MIDDLE")
                                    {
                                        firstSlot = 10;
                                        lastSlot = 10;
                                    }
                                    if (pos2Text.ToUpper() == "BOTTOM_END")
                                    {
                                        firstSlot = 11;
                                        lastSlot = 11;
                                    }
                                }
                            }
                            // Writes one new entry per slot in the range, so ALL stores three
                            // separate objects with identical values, each reading the attributes
                            // again. Child order decides overlaps. An ALL followed by a MIDDLE in
                            // the same group leaves the MIDDLE values in the centre slot and the
                            // ALL values in the other two, while the reverse order leaves ALL
                            // values in all three.
                            for (slot = firstSlot; slot <= lastSlot; slot++)
                            {
                                // Each entry keeps both position texts: pos as read, and pos2
                                // after the ALL default.
                                sSecWall_RC.StbSecBarArrangementWall_RC.StbSecBarWall_RC_InsideAndOutside[slot] = new STBclass20.StbModelClass.StbSectionsClass.StbSecWall_RC.StbSecBarArrangementWall_RCClass.StbSecBarWall_RC_InsideAndOutsideClass
                                {
                                    pos = posText,
                                    pos2 = pos2Text,
                                    strength = this.getNodeAttributeString(childNodes[barIndex], "strength"),
                                    D = this.getNodeAttributeString(childNodes[barIndex], "D"),
                                    pitch = this.getNodeAttributeDouble(childNodes[barIndex], "pitch")
                                };
                            }
                        }
                        else if (isEdge)
                        {
                            // Edge maps four positions onto its 4-slot array: VERTICAL_START 0,
                            // VERTICAL_END 1, HORIZONTAL_BOTTOM 2 and HORIZONTAL_TOP 3. Other
                            // values fall back to the default slot 0.
                            posText = this.getNodeAttributeString(childNodes[barIndex], "pos");
                            if (posText == "VERTICAL_START")
                            {
                                slot = 0;
                            }
                            if (posText == "VERTICAL_END")
                            {
                                slot = 1;
                            }
                            if (posText == "HORIZONTAL_BOTTOM")
                            {
                                slot = 2;
                            }
                            if (posText == "HORIZONTAL_TOP")
                            {
                                slot = 3;
                            }
                            // Repeats the edge mapping in upper case when ReadUpLow is false, so
                            // the position text may use any letter case.
                            if (!ReadUpLow)
                            {
                                switch (posText.ToUpper())
                                {
                                    case "VERTICAL_START":
                                        slot = 0;
                                        break;

                                    case "VERTICAL_END":
                                        slot = 1;
                                        break;

                                    case "HORIZONTAL_BOTTOM":
                                        slot = 2;
                                        break;

                                    case "HORIZONTAL_TOP":
                                        slot = 3;
                                        break;
                                }
                            }
                            // Edge bars carry a count N in place of a pitch.
                            sSecWall_RC.StbSecBarArrangementWall_RC.StbSecBarWall_RC_Edge[slot] = new STBclass20.StbModelClass.StbSectionsClass.StbSecWall_RC.StbSecBarArrangementWall_RCClass.StbSecBarWall_RC_EdgeClass
                            {
                                pos = posText,
                                strength = this.getNodeAttributeString(childNodes[barIndex], "strength"),
                                D = this.getNodeAttributeString(childNodes[barIndex], "D"),
                                N = this.getNodeAttributeInt(childNodes[barIndex], "N")
                            };
                        }
                        else if (isOpen)
                        {
                            // Open uses the Single mapping plus DIAGONAL at slot 2, matching its
                            // 3-slot array.
                            posText = this.getNodeAttributeString(childNodes[barIndex], "pos");
                            if (posText == "VERTICAL")
                            {
                                slot = 0;
                            }
                            if (posText == "HORIZONTAL")
                            {
                                slot = 1;
                            }
                            if (posText == "DIAGONAL")
                            {
                                slot = 2;
                            }
                            // With ReadUpLow false, the open-bar mapping also accepts any letter
                            // case.
                            if (!ReadUpLow)
                            {
                                switch (posText.ToUpper())
                                {
                                    case "VERTICAL":
                                        slot = 0;
                                        break;

                                    case "HORIZONTAL":
                                        slot = 1;
                                        break;

                                    case "DIAGONAL":
                                        slot = 2;
                                        break;
                                }
                            }
                            // Open entries store N and length rather than pitch.
                            sSecWall_RC.StbSecBarArrangementWall_RC.StbSecBarWall_RC_Open[slot] = new STBclass20.StbModelClass.StbSectionsClass.StbSecWall_RC.StbSecBarArrangementWall_RCClass.StbSecBarWall_RC_OpenClass
                            {
                                pos = posText,
                                strength = this.getNodeAttributeString(childNodes[barIndex], "strength"),
                                D = this.getNodeAttributeString(childNodes[barIndex], "D"),
                                N = this.getNodeAttributeInt(childNodes[barIndex], "N"),
                                length = this.getNodeAttributeDouble(childNodes[barIndex], "length")
                            };
                        }
                    }
                }
            }
            // The wall is added once both passes over its children are done, so each list entry is
            // complete as far as this method reads it.
            StbModel.StbSections.StbSecWalls_RC.Add(sSecWall_RC);
        }
        // Validation pass over the same elements after all walls are stored. Unlike the reading
        // passes, it always ignores letter case, whatever ReadUpLow is. It only reports names and
        // does not change the model.
        for (int wallIndex = 0; wallIndex < wallNodes.Count; wallIndex++)
        {
            // Each wall attribute that is not one of the five read above is reported, once per
            // occurrence.
            for (int attrIndex = 0; attrIndex < wallNodes[wallIndex].Attributes.Count; attrIndex++)
            {
                bool unknown = true;
                // The tests are independent ifs, and any one match clears unknown.
                if (string.Compare(wallNodes[wallIndex].Attributes[attrIndex].Name, "id", ignoreCase: true) == 0)
                {
                    unknown = false;
                }
                if (string.Compare(wallNodes[wallIndex].Attributes[attrIndex].Name, "guid", ignoreCase: true) == 0)
                {
                    unknown = false;
                }
                if (string.Compare(wallNodes[wallIndex].Attributes[attrIndex].Name, "name", ignoreCase: true) == 0)
                {
                    unknown = false;
                }
                if (string.Compare(wallNodes[wallIndex].Attributes[attrIndex].Name, "strength_concrete", ignoreCase: true) == 0)
                {
                    unknown = false;
                }
                if (string.Compare(wallNodes[wallIndex].Attributes[attrIndex].Name, "wall_attributes", ignoreCase: true) == 0)
                {
                    unknown = false;
                }
                if (unknown)
                {
                    this.add_Unknown(elmName + "に認識できない属性があります。[" + wallNodes[wallIndex].Attributes[attrIndex].Name + "]");
                }
            }
            // Child names are checked first. Known children are then descended into, so their own
            // children and attributes are checked too.
            for (int childIndex = 0; childIndex < wallNodes[wallIndex].ChildNodes.Count; childIndex++)
            {
                bool unknown = true;
                if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].Name, "StbSecFigureWall_RC", ignoreCase: true) == 0)
                {
                    unknown = false;
                }
                if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].Name, "StbSecBarArrangementWall_RC", ignoreCase: true) == 0)
                {
                    unknown = false;
                }
                // A comment node in ChildNodes has a name matching neither child name, so it is
                // reported here as well.
                if (unknown)
                {
                    this.add_Unknown(elmName + "に認識できない子要素があります。[" + wallNodes[wallIndex].ChildNodes[childIndex].Name + "]");
                }
                // The figure element's children may only be StbSecWall_RC_Straight.
                if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].Name, "StbSecFigureWall_RC", ignoreCase: true) == 0)
                {
                    for (int figureIndex = 0; figureIndex < wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes.Count; figureIndex++)
                    {
                        unknown = true;
                        if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[figureIndex].Name, "StbSecWall_RC_Straight", ignoreCase: true) == 0)
                        {
                            unknown = false;
                        }
                        if (unknown)
                        {
                            this.add_Unknown(elmName + "に認識できない子要素があります。[" + wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[figureIndex].Name + "]");
                        }
                        // A straight element may carry only t, and any other attribute is
                        // reported.
                        if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[figureIndex].Name, "StbSecWall_RC_Straight", ignoreCase: true) == 0)
                        {
                            for (int straightAttrIndex = 0; straightAttrIndex < wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[figureIndex].Attributes.Count; straightAttrIndex++)
                            {
                                unknown = true;
                                if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[figureIndex].Attributes[straightAttrIndex].Name, "t", ignoreCase: true) == 0)
                                {
                                    unknown = false;
                                }
                                if (unknown)
                                {
                                    this.add_Unknown(elmName + "に認識できない属性があります。[" + wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[figureIndex].Attributes[straightAttrIndex].Name + "]");
                                }
                            }
                        }
                    }
                }
                // The arrangement element itself may carry only the two cover depths.
                if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].Name, "StbSecBarArrangementWall_RC", ignoreCase: true) == 0)
                {
                    for (int arrangementAttrIndex = 0; arrangementAttrIndex < wallNodes[wallIndex].ChildNodes[childIndex].Attributes.Count; arrangementAttrIndex++)
                    {
                        unknown = true;
                        if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].Attributes[arrangementAttrIndex].Name, "depth_cover_outside", ignoreCase: true) == 0)
                        {
                            unknown = false;
                        }
                        if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].Attributes[arrangementAttrIndex].Name, "depth_cover_inside", ignoreCase: true) == 0)
                        {
                            unknown = false;
                        }
                        if (unknown)
                        {
                            this.add_Unknown(elmName + "に認識できない属性があります。[" + wallNodes[wallIndex].ChildNodes[childIndex].Attributes[arrangementAttrIndex].Name + "]");
                        }
                    }
                    // Each arrangement child must be one of the six bar kinds. A recognised kind
                    // then has its attributes checked against the set the fill pass reads for that
                    // kind.
                    for (int barIndex = 0; barIndex < wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes.Count; barIndex++)
                    {
                        unknown = true;
                        if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Name, "StbSecBarWall_RC_Single", ignoreCase: true) == 0)
                        {
                            unknown = false;
                        }
                        if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Name, "StbSecBarWall_RC_Zigzag", ignoreCase: true) == 0)
                        {
                            unknown = false;
                        }
                        if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Name, "StbSecBarWall_RC_DoubleNet", ignoreCase: true) == 0)
                        {
                            unknown = false;
                        }
                        if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Name, "StbSecBarWall_RC_InsideAndOutside", ignoreCase: true) == 0)
                        {
                            unknown = false;
                        }
                        if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Name, "StbSecBarWall_RC_Edge", ignoreCase: true) == 0)
                        {
                            unknown = false;
                        }
                        if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Name, "StbSecBarWall_RC_Open", ignoreCase: true) == 0)
                        {
                            unknown = false;
                        }
                        if (unknown)
                        {
                            this.add_Unknown(elmName + "に認識できない子要素があります。[" + wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Name + "]");
                        }
                        // Single accepts pos, strength, D and pitch.
                        if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Name, "StbSecBarWall_RC_Single", ignoreCase: true) == 0)
                        {
                            for (int barAttrIndex = 0; barAttrIndex < wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes.Count; barAttrIndex++)
                            {
                                unknown = true;
                                if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes[barAttrIndex].Name, "pos", ignoreCase: true) == 0)
                                {
                                    unknown = false;
                                }
                                if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes[barAttrIndex].Name, "strength", ignoreCase: true) == 0)
                                {
                                    unknown = false;
                                }
                                if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes[barAttrIndex].Name, "D", ignoreCase: true) == 0)
                                {
                                    unknown = false;
                                }
                                if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes[barAttrIndex].Name, "pitch", ignoreCase: true) == 0)
                                {
                                    unknown = false;
                                }
                                if (unknown)
                                {
                                    this.add_Unknown(elmName + "に認識できない属性があります。[" + wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes[barAttrIndex].Name + "]");
                                }
                            }
                        }
                        // Zigzag accepts the same four attributes as Single.
                        if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Name, "StbSecBarWall_RC_Zigzag", ignoreCase: true) == 0)
                        {
                            for (int barAttrIndex = 0; barAttrIndex < wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes.Count; barAttrIndex++)
                            {
                                unknown = true;
                                if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes[barAttrIndex].Name, "pos", ignoreCase: true) == 0)
                                {
                                    unknown = false;
                                }
                                if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes[barAttrIndex].Name, "strength", ignoreCase: true) == 0)
                                {
                                    unknown = false;
                                }
                                if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes[barAttrIndex].Name, "D", ignoreCase: true) == 0)
                                {
                                    unknown = false;
                                }
                                if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes[barAttrIndex].Name, "pitch", ignoreCase: true) == 0)
                                {
                                    unknown = false;
                                }
                                if (unknown)
                                {
                                    this.add_Unknown(elmName + "に認識できない属性があります。[" + wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes[barAttrIndex].Name + "]");
                                }
                            }
                        }
                        // DoubleNet accepts the same four attributes.
                        if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Name, "StbSecBarWall_RC_DoubleNet", ignoreCase: true) == 0)
                        {
                            for (int barAttrIndex = 0; barAttrIndex < wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes.Count; barAttrIndex++)
                            {
                                unknown = true;
                                if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes[barAttrIndex].Name, "pos", ignoreCase: true) == 0)
                                {
                                    unknown = false;
                                }
                                if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes[barAttrIndex].Name, "strength", ignoreCase: true) == 0)
                                {
                                    unknown = false;
                                }
                                if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes[barAttrIndex].Name, "D", ignoreCase: true) == 0)
                                {
                                    unknown = false;
                                }
                                if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes[barAttrIndex].Name, "pitch", ignoreCase: true) == 0)
                                {
                                    unknown = false;
                                }
                                if (unknown)
                                {
                                    this.add_Unknown(elmName + "に認識できない属性があります。[" + wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes[barAttrIndex].Name + "]");
                                }
                            }
                        }
                        // InsideAndOutside accepts pos2 in addition to those four.
                        if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Name, "StbSecBarWall_RC_InsideAndOutside", ignoreCase: true) == 0)
                        {
                            for (int barAttrIndex = 0; barAttrIndex < wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes.Count; barAttrIndex++)
                            {
                                unknown = true;
                                if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes[barAttrIndex].Name, "pos", ignoreCase: true) == 0)
                                {
                                    unknown = false;
                                }
                                if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes[barAttrIndex].Name, "pos2", ignoreCase: true) == 0)
                                {
                                    unknown = false;
                                }
                                if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes[barAttrIndex].Name, "strength", ignoreCase: true) == 0)
                                {
                                    unknown = false;
                                }
                                if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes[barAttrIndex].Name, "D", ignoreCase: true) == 0)
                                {
                                    unknown = false;
                                }
                                if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes[barAttrIndex].Name, "pitch", ignoreCase: true) == 0)
                                {
                                    unknown = false;
                                }
                                if (unknown)
                                {
                                    this.add_Unknown(elmName + "に認識できない属性があります。[" + wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes[barAttrIndex].Name + "]");
                                }
                            }
                        }
                        // Edge accepts N in place of pitch.
                        if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Name, "StbSecBarWall_RC_Edge", ignoreCase: true) == 0)
                        {
                            for (int barAttrIndex = 0; barAttrIndex < wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes.Count; barAttrIndex++)
                            {
                                unknown = true;
                                if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes[barAttrIndex].Name, "pos", ignoreCase: true) == 0)
                                {
                                    unknown = false;
                                }
                                if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes[barAttrIndex].Name, "strength", ignoreCase: true) == 0)
                                {
                                    unknown = false;
                                }
                                if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes[barAttrIndex].Name, "D", ignoreCase: true) == 0)
                                {
                                    unknown = false;
                                }
                                if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes[barAttrIndex].Name, "N", ignoreCase: true) == 0)
                                {
                                    unknown = false;
                                }
                                if (unknown)
                                {
                                    this.add_Unknown(elmName + "に認識できない属性があります。[" + wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes[barAttrIndex].Name + "]");
                                }
                            }
                        }
                        // Open accepts N and length, with no pitch.
                        if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Name, "StbSecBarWall_RC_Open", ignoreCase: true) == 0)
                        {
                            for (int barAttrIndex = 0; barAttrIndex < wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes.Count; barAttrIndex++)
                            {
                                unknown = true;
                                if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes[barAttrIndex].Name, "pos", ignoreCase: true) == 0)
                                {
                                    unknown = false;
                                }
                                if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes[barAttrIndex].Name, "strength", ignoreCase: true) == 0)
                                {
                                    unknown = false;
                                }
                                if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes[barAttrIndex].Name, "D", ignoreCase: true) == 0)
                                {
                                    unknown = false;
                                }
                                if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes[barAttrIndex].Name, "N", ignoreCase: true) == 0)
                                {
                                    unknown = false;
                                }
                                if (string.Compare(wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes[barAttrIndex].Name, "length", ignoreCase: true) == 0)
                                {
                                    unknown = false;
                                }
                                if (unknown)
                                {
                                    this.add_Unknown(elmName + "に認識できない属性があります。[" + wallNodes[wallIndex].ChildNodes[childIndex].ChildNodes[barIndex].Attributes[barAttrIndex].Name + "]");
                                }
                            }
                        }
                    }
                }
            }
        }
        // Reports completion after the validation pass. The reading loop already reached 100 on
        // its last wall, so this repeats it once the checks are done, and it is reached only when
        // at least one wall was found.
        this.pGauge(elmName + " 読み込み", 100);
    }
}
