/*
 * Reads every StbSecSlabPrecast element of an XML document into
 * StbModel.StbSections.StbSecSlabsPrecast, one object per element. It then checks the same
 * elements for attribute and child names it does not know, and reports each one through
 * Stb_ReadErrAdd. Each element's children are handled in two passes: the first creates empty
 * figure, bar-arrangement and product sub-objects, and the second fills them, so later writes need
 * no null check. While ReadUpLow is true, names must match exactly; when it is false they also
 * match after ToUpper, but the validation pass always ignores case. Progress goes to
 * Stb_ReadProgressBar_Show from 0 to 100.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

public partial class STBclass20 {

    /// <summary>
    /// Sections are appended with Add and never cleared here, so sections already in the list stay
    /// and a second call adds the same elements again. When the document has no StbSecSlabPrecast
    /// element, nothing is added, no error is reported and the progress bar stays at 0.
    /// </summary>
    private void ReadSlabPrecast(System.Xml.XmlDocument xml) {
        // elmName is a shared field used as the prefix of every progress and error message below,
        // so it has to be set before any of them are shown.
        elmName = "既製スラブ断面(StbSecSlabPrecast)";

        Stb_ReadProgressBar_Show(elmName + " 読み込み", 0);

        System.Xml.XmlNodeList cn = getElementsByTagName(xml, "StbSecSlabPrecast");

        if (cn.Count > 0) {
            // The list is created only when it is still null, so sections read earlier by other
            // calls are kept.
            if (StbModel.StbSections.StbSecSlabsPrecast == null) StbModel.StbSections.StbSecSlabsPrecast = new System.Collections.Generic.List<StbModelClass.StbSectionsClass.StbSecSlabPrecast>();

            //属性
            for (int n = 0; n < cn.Count; n++) {
                // Progress is the share of elements started, cast down to an int. With 3 elements,
                // n runs 0, 1, 2 and the bar shows 33, 66 and 100. It reaches 100 before the
                // validation pass, and the last call sets 100 again when that pass ends.
                Stb_ReadProgressBar_Show(elmName + " 読み込み", (int)(((double)(n + 1) / (double)cn.Count) * 100));

                // Only the five attributes of the section element itself are read here: id as an
                // int, the rest as strings. Its children are read into sub-objects by the two
                // passes that follow.
                StbModelClass.StbSectionsClass.StbSecSlabPrecast addStbSecPrecast = new StbModelClass.StbSectionsClass.StbSecSlabPrecast() {
                    id = getNodeAttributeInt(cn[n], "id"),
                    guid = Stb_GetStringAttribute(cn[n], "guid"),

                    name = Stb_GetStringAttribute(cn[n], "name"),
                    precast_type = Stb_GetStringAttribute(cn[n], "precast_type"),
                    strength_concrete = Stb_GetStringAttribute(cn[n], "strength_concrete"),
                };

                //要素の数を確認して、Preaの要素を確定する
                for (int i = 0; i < cn[n].ChildNodes.Count; i++) {
                    // The flags are reset for each child, so each child sets at most one of them.
                    // A child with any other name sets none, is skipped by both passes and is
                    // reported only by the validation loop.
                    bool isFigure = false;
                    bool isBar = false;
                    bool isProduct = false;

                    switch (cn[n].ChildNodes[i].Name) {
                        case "StbSecFigureSlabPrecast": isFigure = true; break;
                        case "StbSecBarArrangementSlabPrecast": isBar = true; break;
                        case "StbSecProductSlabPrecast": isProduct = true; break;
                    }
                    // When ReadUpLow is false, the upper-cased name is matched too, so
                    // "stbsecfigureslabprecast" counts as the figure child. When it is true, only
                    // the exact spelling counts.
                    if (!ReadUpLow) {
                        switch (cn[n].ChildNodes[i].Name.ToUpper()) {
                            case "STBSECFIGURESLABPRECAST": isFigure = true; break;
                            case "STBSECBARARRANGEMENTSLABPRECAST": isBar = true; break;
                            case "STBSECPRODUCTSLABPRECAST": isProduct = true; break;
                        }
                    }

                    // Pass one only creates empty sub-objects. The figure branch below writes into
                    // StbSecFigureSlabPrecast and the product branch writes into
                    // StbSecProductSlabPrecast, so both depend on the objects created here. A
                    // sub-object with no matching child stays null.
                    if (isFigure) addStbSecPrecast.StbSecFigureSlabPrecast = new StbModelClass.StbSectionsClass.StbSecSlabPrecast.StbSecFigureSlabPrecastClass();
                    else if (isBar) addStbSecPrecast.StbSecBarArrangementSlabPrecast = new StbModelClass.StbSectionsClass.StbSecSlabPrecast.StbSecBarArrangementSlabPrecastClass();
                    else if (isProduct) addStbSecPrecast.StbSecProductSlabPrecast = new StbModelClass.StbSectionsClass.StbSecSlabPrecast.StbSecProductSlabPrecastClass();
                }


                //属性の取得
                for (int i = 0; i < cn[n].ChildNodes.Count; i++) {
                    // Scratch for one child: ccn holds the child's own children, rcn the child
                    // element itself, and pos and k the position name and array slot of one bar
                    // entry.
                    System.Xml.XmlNodeList ccn = null;
                    System.Xml.XmlNode rcn = null;
                    string pos = "";
                    int k = 0;

                    //要素別に処理
                    bool isFigure = false;
                    bool isBar = false;
                    bool isProduct = false;

                    // The same classification as pass one is repeated, so each child reaches the
                    // branch whose sub-object pass one prepared.
                    switch (cn[n].ChildNodes[i].Name) {
                        case "StbSecFigureSlabPrecast": isFigure = true; break;
                        case "StbSecBarArrangementSlabPrecast": isBar = true; break;
                        case "StbSecProductSlabPrecast": isProduct = true; break;
                    }
                    if (!ReadUpLow) {
                        switch (cn[n].ChildNodes[i].Name.ToUpper()) {
                            case "STBSECFIGURESLABPRECAST": isFigure = true; break;
                            case "STBSECBARARRANGEMENTSLABPRECAST": isBar = true; break;
                            case "STBSECPRODUCTSLABPRECAST": isProduct = true; break;
                        }
                    }


                    if (isFigure) {
                        ccn = cn[n].ChildNodes[i].ChildNodes;
                        // This first loop only creates an empty Straight object under the figure
                        // object from pass one.
                        for (int j = 0; j < ccn.Count; j++) {
                            bool isStraight = false;

                            if (ccn[j].Name == "StbSecSlabPrecastStraight") isStraight = true;
                            // Case-insensitive match of the Straight child, used only while
                            // ReadUpLow is false.
                            if (!ReadUpLow && ccn[j].Name.ToUpper() == "STBSECSLABPRECASTSTRAIGHT") isStraight = true;

                            if (isStraight)
                                addStbSecPrecast.StbSecFigureSlabPrecast.StbSecSlabPrecastStraight = new StbModelClass.StbSectionsClass.StbSecSlabPrecast.StbSecFigureSlabPrecastClass.StbSecSlabPrecastStraightClass();
                        }

                        // The empty object is replaced by one holding depth_concrete. If there are
                        // several Straight children, the one read last is kept.
                        for (int j = 0; j < ccn.Count; j++) {
                            bool isStraight = false;

                            if (ccn[j].Name == "StbSecSlabPrecastStraight") isStraight = true;
                            if (!ReadUpLow && ccn[j].Name.ToUpper() == "STBSECSLABPRECASTSTRAIGHT") isStraight = true;

                            if (isStraight)
                                addStbSecPrecast.StbSecFigureSlabPrecast.StbSecSlabPrecastStraight = new StbModelClass.StbSectionsClass.StbSecSlabPrecast.StbSecFigureSlabPrecastClass.StbSecSlabPrecastStraightClass() {
                                    depth_concrete = Stb_GetDoubleAttribute(ccn[j], "depth_concrete"),
                                };
                        }
                    }
                    else if (isBar) {
                        // rcn is the bar-arrangement element itself. Its only attribute read is
                        // depth_cover_top.
                        rcn = cn[n].ChildNodes[i];
                        ccn = cn[n].ChildNodes[i].ChildNodes;

                        // A new object replaces the one made in pass one. The entry arrays
                        // therefore have to be allocated on this new object, which is why the
                        // allocation loop comes here and not in pass one.
                        addStbSecPrecast.StbSecBarArrangementSlabPrecast = new StbModelClass.StbSectionsClass.StbSecSlabPrecast.StbSecBarArrangementSlabPrecastClass() {
                            depth_cover_top = Stb_GetDoubleAttribute(rcn, "depth_cover_top"),

                        };
                        //子要素数を取得
                        for (int j = 0; j < ccn.Count; j++) {
                            // isTate marks a StbSecBarSlabPrecastStandard child, isCon2 a
                            // StbSecBarSlabPrecast2Way child and isCon1 a StbSecBarSlabPrecast1Way
                            // child.
                            bool isTate = false;
                            bool isCon2 = false;
                            bool isCon1 = false;

                            switch (ccn[j].Name) {
                                case "StbSecBarSlabPrecastStandard": isTate = true; break;
                                case "StbSecBarSlabPrecast2Way": isCon2 = true; break;
                                case "StbSecBarSlabPrecast1Way": isCon1 = true; break;
                            }
                            if (!ReadUpLow) {
                                switch (ccn[j].Name.ToUpper()) {
                                    case "STBSECBARSLABPRECASTSTANDARD": isTate = true; break;
                                    case "STBSECBARSLABPRECAST2WAY": isCon2 = true; break;
                                    case "STBSECBARSLABPRECAST1WAY": isCon1 = true; break;
                                }
                            }


                            // Each array has one slot per known pos value: 12 for Standard, 4 for
                            // 2Way and 5 for 1Way. An array is created only when a child of its
                            // kind is present; otherwise it stays null. Several children of one
                            // kind create it again each time, before any slot is filled, because
                            // filling only starts after this loop ends.
                            if (isTate)
                                addStbSecPrecast.StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecastStandard = new StbModelClass.StbSectionsClass.StbSecSlabPrecast.StbSecBarArrangementSlabPrecastClass.StbSecBarSlabPrecastStandardClass[12];
                            if (isCon2)
                                addStbSecPrecast.StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecast2Way = new StbModelClass.StbSectionsClass.StbSecSlabPrecast.StbSecBarArrangementSlabPrecastClass.StbSecBarSlabPrecast2WayClass[4];
                            if (isCon1)
                                addStbSecPrecast.StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecast1Way = new StbModelClass.StbSectionsClass.StbSecSlabPrecast.StbSecBarArrangementSlabPrecastClass.StbSecBarSlabPrecast1WayClass[5];
                        }


                        // Fill loop: each child goes into the slot picked by its pos attribute, so
                        // a later child with the same pos overwrites an earlier one.
                        for (int j = 0; j < ccn.Count; j++) {
                            bool isTate = false;
                            bool isCon2 = false;
                            bool isCon1 = false;

                            switch (ccn[j].Name) {
                                case "StbSecBarSlabPrecastStandard": isTate = true; break;
                                case "StbSecBarSlabPrecast2Way": isCon2 = true; break;
                                case "StbSecBarSlabPrecast1Way": isCon1 = true; break;
                            }
                            if (!ReadUpLow) {
                                switch (ccn[j].Name.ToUpper()) {
                                    case "STBSECBARSLABPRECASTSTANDARD": isTate = true; break;
                                    case "STBSECBARSLABPRECAST2WAY": isCon2 = true; break;
                                    case "STBSECBARSLABPRECAST1WAY": isCon1 = true; break;
                                }
                            }

                            if (isTate) {
                                pos = Stb_GetStringAttribute(ccn[j], "pos");
                                // k starts at 0, so a pos value not in this list also lands in
                                // slot 0 and overwrites any SHORT_TOP_COLUMN entry there. Slots
                                // put SHORT before LONG, TOP before BOTTOM, and COLUMN, MID_END,
                                // MID_CENTER within each group. For example, LONG_TOP_MID_END
                                // gives 6 + 1 = 7 and SHORT_BOTTOM_COLUMN gives 3.
                                k = 0;
                                if (pos == "SHORT_TOP_COLUMN") k = 0;
                                if (pos == "SHORT_TOP_MID_END") k = 1;
                                if (pos == "SHORT_TOP_MID_CENTER") k = 2;
                                if (pos == "SHORT_BOTTOM_COLUMN") k = 3;
                                if (pos == "SHORT_BOTTOM_MID_END") k = 4;
                                if (pos == "SHORT_BOTTOM_MID_CENTER") k = 5;
                                if (pos == "LONG_TOP_COLUMN") k = 6;
                                if (pos == "LONG_TOP_MID_END") k = 7;
                                if (pos == "LONG_TOP_MID_CENTER") k = 8;
                                if (pos == "LONG_BOTTOM_COLUMN") k = 9;
                                if (pos == "LONG_BOTTOM_MID_END") k = 10;
                                if (pos == "LONG_BOTTOM_MID_CENTER") k = 11;

                                // Case-insensitive retry while ReadUpLow is false:
                                // "long_top_column" still gives slot 6. The stored pos keeps the
                                // spelling read from the file, not the upper-cased form.
                                if (!ReadUpLow) {
                                    if (pos.ToUpper() == "SHORT_TOP_COLUMN") k = 0;
                                    if (pos.ToUpper() == "SHORT_TOP_MID_END") k = 1;
                                    if (pos.ToUpper() == "SHORT_TOP_MID_CENTER") k = 2;
                                    if (pos.ToUpper() == "SHORT_BOTTOM_COLUMN") k = 3;
                                    if (pos.ToUpper() == "SHORT_BOTTOM_MID_END") k = 4;
                                    if (pos.ToUpper() == "SHORT_BOTTOM_MID_CENTER") k = 5;
                                    if (pos.ToUpper() == "LONG_TOP_COLUMN") k = 6;
                                    if (pos.ToUpper() == "LONG_TOP_MID_END") k = 7;
                                    if (pos.ToUpper() == "LONG_TOP_MID_CENTER") k = 8;
                                    if (pos.ToUpper() == "LONG_BOTTOM_COLUMN") k = 9;
                                    if (pos.ToUpper() == "LONG_BOTTOM_MID_END") k = 10;
                                    if (pos.ToUpper() == "LONG_BOTTOM_MID_CENTER") k = 11;
                                }

                                // The slot always gets a new object, so its pos, strength, D and
                                // pitch come only from this child.
                                addStbSecPrecast.StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecastStandard[k] = new StbModelClass.StbSectionsClass.StbSecSlabPrecast.StbSecBarArrangementSlabPrecastClass.StbSecBarSlabPrecastStandardClass();
                                addStbSecPrecast.StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecastStandard[k].pos = pos;
                                addStbSecPrecast.StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecastStandard[k].strength = Stb_GetStringAttribute(ccn[j], "strength");
                                addStbSecPrecast.StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecastStandard[k].D = Stb_GetStringAttribute(ccn[j], "D");
                                addStbSecPrecast.StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecastStandard[k].pitch = Stb_GetDoubleAttribute(ccn[j], "pitch");
                            }
                            else if (isCon2) {
                                pos = Stb_GetStringAttribute(ccn[j], "pos");
                                // 2Way slots are SHORT_TOP 0, SHORT_BOTTOM 1, LONG_TOP 2 and
                                // LONG_BOTTOM 3. Any other value stays at slot 0, overwriting
                                // SHORT_TOP.
                                k = 0;
                                if (pos == "SHORT_TOP") k = 0;
                                if (pos == "SHORT_BOTTOM") k = 1;
                                if (pos == "LONG_TOP") k = 2;
                                if (pos == "LONG_BOTTOM") k = 3;

                                // With ReadUpLow false, "long_bottom" gives slot 3 and is stored
                                // as "long_bottom". With ReadUpLow true it stays at slot 0.
                                if (!ReadUpLow) {
                                    if (pos.ToUpper() == "SHORT_TOP") k = 0;
                                    if (pos.ToUpper() == "SHORT_BOTTOM") k = 1;
                                    if (pos.ToUpper() == "LONG_TOP") k = 2;
                                    if (pos.ToUpper() == "LONG_BOTTOM") k = 3;
                                }

                                addStbSecPrecast.StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecast2Way[k] = new StbModelClass.StbSectionsClass.StbSecSlabPrecast.StbSecBarArrangementSlabPrecastClass.StbSecBarSlabPrecast2WayClass();
                                addStbSecPrecast.StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecast2Way[k].pos = pos;
                                addStbSecPrecast.StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecast2Way[k].strength = Stb_GetStringAttribute(ccn[j], "strength");
                                addStbSecPrecast.StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecast2Way[k].D = Stb_GetStringAttribute(ccn[j], "D");
                                addStbSecPrecast.StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecast2Way[k].pitch = Stb_GetDoubleAttribute(ccn[j], "pitch");
                            }
                            else if (isCon1) {
                                pos = Stb_GetStringAttribute(ccn[j], "pos");
                                // 1Way slots are MAIN_TOP 0, MAIN_BOTTOM 1, TRANSVERSE_TOP 2,
                                // TRANSVERSE_BOTTOM 3 and REFRACTORY 4. Any unlisted value falls
                                // to slot 0.
                                k = 0;
                                if (pos == "MAIN_TOP") k = 0;
                                if (pos == "MAIN_BOTTOM") k = 1;
                                if (pos == "TRANSVERSE_TOP") k = 2;
                                if (pos == "TRANSVERSE_BOTTOM") k = 3;
                                // The spellings TRANSVERS_TOP and TRANSVERS_BOTTOM share slots 2
                                // and 3 with the TRANSVERSE forms. Their pos is rewritten, so
                                // these inputs are stored under the TRANSVERSE name.
                                if (pos == "TRANSVERS_TOP") {
                                    k = 2; pos = "TRANSVERSE_TOP";
                                }
                                if (pos == "TRANSVERS_BOTTOM") {
                                    k = 3; pos = "TRANSVERSE_BOTTOM";
                                }
                                // REFRACTORY takes the fifth slot, 4, which is why the 1Way array
                                // has five entries.
                                if (pos == "REFRACTORY") k = 4;

                                if (!ReadUpLow) {
                                    if (pos.ToUpper() == "MAIN_TOP") k = 0;
                                    if (pos.ToUpper() == "MAIN_BOTTOM") k = 1;
                                    if (pos.ToUpper() == "TRANSVERSE_TOP") k = 2;
                                    if (pos.ToUpper() == "TRANSVERSE_BOTTOM") k = 3;
                                    // In the case-insensitive retry, "transvers_top" also gets
                                    // slot 2 and is stored as "TRANSVERSE_TOP". Every other match
                                    // keeps the spelling from the file.
                                    if (pos.ToUpper() == "TRANSVERS_TOP") {
                                        k = 2; pos = "TRANSVERSE_TOP";
                                    }
                                    if (pos.ToUpper() == "TRANSVERS_BOTTOM") {
                                        k = 3; pos = "TRANSVERSE_BOTTOM";
                                    }
                                    if (pos.ToUpper() == "REFRACTORY") k = 4;
                                }

                                // As with the other kinds, the slot is rebuilt from this child
                                // alone, with the pos value that may have been rewritten above.
                                addStbSecPrecast.StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecast1Way[k] = new StbModelClass.StbSectionsClass.StbSecSlabPrecast.StbSecBarArrangementSlabPrecastClass.StbSecBarSlabPrecast1WayClass();
                                addStbSecPrecast.StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecast1Way[k].pos = pos;
                                addStbSecPrecast.StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecast1Way[k].strength = Stb_GetStringAttribute(ccn[j], "strength");
                                addStbSecPrecast.StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecast1Way[k].D = Stb_GetStringAttribute(ccn[j], "D");
                                addStbSecPrecast.StbSecBarArrangementSlabPrecast.StbSecBarSlabPrecast1Way[k].pitch = Stb_GetDoubleAttribute(ccn[j], "pitch");
                            }
                        }
                    }
                    else if (isProduct) {
                        // Product child: its four attributes are written straight into the
                        // sub-object created in pass one.
                        rcn = cn[n].ChildNodes[i];
                        addStbSecPrecast.StbSecProductSlabPrecast.product_company = Stb_GetStringAttribute(rcn, "product_company");
                        addStbSecPrecast.StbSecProductSlabPrecast.product_name = Stb_GetStringAttribute(rcn, "product_name");
                        addStbSecPrecast.StbSecProductSlabPrecast.product_code = Stb_GetStringAttribute(rcn, "product_code");
                        addStbSecPrecast.StbSecProductSlabPrecast.depth = Stb_GetDoubleAttribute(rcn, "depth");
                    }
                }

                // The section is added only after both passes, so the list always receives it
                // fully built.
                StbModel.StbSections.StbSecSlabsPrecast.Add(addStbSecPrecast);
            }

            // Validation pass, run after every element is stored. It never changes the model and
            // only records messages through Stb_ReadErrAdd, so an unknown name does not stop or
            // undo the reading. Unlike the passes above, every comparison here ignores case
            // whatever ReadUpLow is set to.
            for (int n = 0; n < cn.Count; n++) {
                //属性
                for (int i = 0; i < cn[n].Attributes.Count; i++) {
                    // isError starts true and is cleared by any allowed name. A name matching none
                    // of the five produces one message for each occurrence.
                    bool isError = true;
                    if (string.Compare(cn[n].Attributes[i].Name, "id", true) == 0) isError = false;
                    if (string.Compare(cn[n].Attributes[i].Name, "guid", true) == 0) isError = false;

                    if (string.Compare(cn[n].Attributes[i].Name, "name", true) == 0) isError = false;
                    if (string.Compare(cn[n].Attributes[i].Name, "precast_type", true) == 0) isError = false;
                    if (string.Compare(cn[n].Attributes[i].Name, "strength_concrete", true) == 0) isError = false;

                    if (isError) Stb_ReadErrAdd(elmName + "に認識できない属性があります。[" + cn[n].Attributes[i].Name + "]");
                }

                //子要素
                for (int i = 0; i < cn[n].ChildNodes.Count; i++) {
                    // Allowed children of a section are the figure, bar-arrangement and product
                    // elements, compared without regard to case.
                    bool isError = true;
                    if (string.Compare(cn[n].ChildNodes[i].Name, "StbSecFigureSlabPrecast", true) == 0) isError = false;
                    if (string.Compare(cn[n].ChildNodes[i].Name, "StbSecBarArrangementSlabPrecast", true) == 0) isError = false;
                    if (string.Compare(cn[n].ChildNodes[i].Name, "StbSecProductSlabPrecast", true) == 0) isError = false;

                    if (isError) Stb_ReadErrAdd(elmName + "に認識できない子要素があります。[" + cn[n].ChildNodes[i].Name + "]");


                    // Nested checks run only for a child whose name is known. An unknown child is
                    // reported once and what it contains is not examined.
                    if (string.Compare(cn[n].ChildNodes[i].Name, "StbSecFigureSlabPrecast", true) == 0) {
                        for (int j = 0; j < cn[n].ChildNodes[i].ChildNodes.Count; j++) {
                            isError = true;
                            if (string.Compare(cn[n].ChildNodes[i].ChildNodes[j].Name, "StbSecSlabPrecastStraight", true) == 0) isError = false;

                            if (isError) Stb_ReadErrAdd(elmName + "に認識できない子要素があります。[" + cn[n].ChildNodes[i].ChildNodes[j].Name + "]");

                            // depth_concrete is the only attribute allowed on the Straight
                            // element, matching what pass two reads from it.
                            if (string.Compare(cn[n].ChildNodes[i].ChildNodes[j].Name, "StbSecSlabPrecastStraight", true) == 0) {
                                for (int k = 0; k < cn[n].ChildNodes[i].ChildNodes[j].Attributes.Count; k++) {
                                    isError = true;
                                    if (string.Compare(cn[n].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "depth_concrete", true) == 0) isError = false;

                                    if (isError) Stb_ReadErrAdd(elmName + "に認識できない属性があります。[" + cn[n].ChildNodes[i].ChildNodes[j].Attributes[k].Name + "]");
                                }
                            }
                        }
                    }
                    // depth_cover_top is the only attribute allowed on the bar-arrangement element
                    // itself.
                    if (string.Compare(cn[n].ChildNodes[i].Name, "StbSecBarArrangementSlabPrecast", true) == 0) {
                        for (int j = 0; j < cn[n].ChildNodes[i].Attributes.Count; j++) {
                            isError = true;
                            if (string.Compare(cn[n].ChildNodes[i].Attributes[j].Name, "depth_cover_top", true) == 0) isError = false;

                            if (isError) Stb_ReadErrAdd(elmName + "に認識できない属性があります。[" + cn[n].ChildNodes[i].Attributes[j].Name + "]");
                        }
                        // Only the Standard, 2Way and 1Way entries may sit under the bar
                        // arrangement.
                        for (int j = 0; j < cn[n].ChildNodes[i].ChildNodes.Count; j++) {
                            isError = true;
                            if (string.Compare(cn[n].ChildNodes[i].ChildNodes[j].Name, "StbSecBarSlabPrecastStandard", true) == 0) isError = false;
                            if (string.Compare(cn[n].ChildNodes[i].ChildNodes[j].Name, "StbSecBarSlabPrecast2Way", true) == 0) isError = false;
                            if (string.Compare(cn[n].ChildNodes[i].ChildNodes[j].Name, "StbSecBarSlabPrecast1Way", true) == 0) isError = false;

                            if (isError) Stb_ReadErrAdd(elmName + "に認識できない子要素があります。[" + cn[n].ChildNodes[i].ChildNodes[j].Name + "]");

                            // All three entry kinds allow the same four attributes: pos, strength,
                            // D and pitch. The value of pos is not checked, so an unknown position
                            // gives no message here and is stored in slot 0 by the fill loop.
                            if (string.Compare(cn[n].ChildNodes[i].ChildNodes[j].Name, "StbSecBarSlabPrecastStandard", true) == 0) {
                                for (int k = 0; k < cn[n].ChildNodes[i].ChildNodes[j].Attributes.Count; k++) {
                                    isError = true;
                                    if (string.Compare(cn[n].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "pos", true) == 0) isError = false;
                                    if (string.Compare(cn[n].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "strength", true) == 0) isError = false;
                                    if (string.Compare(cn[n].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "D", true) == 0) isError = false;
                                    if (string.Compare(cn[n].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "pitch", true) == 0) isError = false;

                                    if (isError) Stb_ReadErrAdd(elmName + "に認識できない属性があります。[" + cn[n].ChildNodes[i].ChildNodes[j].Attributes[k].Name + "]");
                                }
                            }

                            if (string.Compare(cn[n].ChildNodes[i].ChildNodes[j].Name, "StbSecBarSlabPrecast2Way", true) == 0) {
                                for (int k = 0; k < cn[n].ChildNodes[i].ChildNodes[j].Attributes.Count; k++) {
                                    isError = true;
                                    if (string.Compare(cn[n].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "pos", true) == 0) isError = false;
                                    if (string.Compare(cn[n].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "strength", true) == 0) isError = false;
                                    if (string.Compare(cn[n].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "D", true) == 0) isError = false;
                                    if (string.Compare(cn[n].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "pitch", true) == 0) isError = false;

                                    if (isError) Stb_ReadErrAdd(elmName + "に認識できない属性があります。[" + cn[n].ChildNodes[i].ChildNodes[j].Attributes[k].Name + "]");
                                }
                            }

                            if (string.Compare(cn[n].ChildNodes[i].ChildNodes[j].Name, "StbSecBarSlabPrecast1Way", true) == 0) {
                                for (int k = 0; k < cn[n].ChildNodes[i].ChildNodes[j].Attributes.Count; k++) {
                                    isError = true;
                                    if (string.Compare(cn[n].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "pos", true) == 0) isError = false;
                                    if (string.Compare(cn[n].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "strength", true) == 0) isError = false;
                                    if (string.Compare(cn[n].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "D", true) == 0) isError = false;
                                    if (string.Compare(cn[n].ChildNodes[i].ChildNodes[j].Attributes[k].Name, "pitch", true) == 0) isError = false;

                                    if (isError) Stb_ReadErrAdd(elmName + "に認識できない属性があります。[" + cn[n].ChildNodes[i].ChildNodes[j].Attributes[k].Name + "]");
                                }
                            }
                        }
                    }

                    // The product element allows product_company, product_name, product_code and
                    // depth, the four attributes pass two reads.
                    if (string.Compare(cn[n].ChildNodes[i].Name, "StbSecProductSlabPrecast", true) == 0) {
                        for (int j = 0; j < cn[n].ChildNodes[i].Attributes.Count; j++) {
                            isError = true;
                            if (string.Compare(cn[n].ChildNodes[i].Attributes[j].Name, "product_company", true) == 0) isError = false;
                            if (string.Compare(cn[n].ChildNodes[i].Attributes[j].Name, "product_name", true) == 0) isError = false;
                            if (string.Compare(cn[n].ChildNodes[i].Attributes[j].Name, "product_code", true) == 0) isError = false;
                            if (string.Compare(cn[n].ChildNodes[i].Attributes[j].Name, "depth", true) == 0) isError = false;

                            if (isError) Stb_ReadErrAdd(elmName + "に認識できない属性があります。[" + cn[n].ChildNodes[i].Attributes[j].Name + "]");
                        }
                    }
                }
            }

            // Shown only after validation, so the bar ends at 100 once both reading and checking
            // are done.
            Stb_ReadProgressBar_Show(elmName + " 読み込み", 100);
        }
    }
}
