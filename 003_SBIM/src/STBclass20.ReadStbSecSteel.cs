/*
 * Reads every StbSecSteel element of a loaded XML document into the steel-section lists under
 * StbModel.StbSections.StbSecSteel, building one typed record for each recognized child element,
 * and reports unrecognized children and attributes through add_Unknown. The work runs in three
 * walks. For each StbSecSteel element, a first walk over its children creates any list that a
 * child's kind needs, and a second walk builds the records and appends them. After all elements
 * are read, a third walk checks child and attribute names against the recognized sets. Only the
 * first two walks advance the progress gauge through pGauge, and an upper-cased name match is also
 * accepted whenever ReadUpLow is false.
 */
using System;
using System.Collections.Generic;
using System.Xml;

public partial class STBclass20
{
    /// <summary>
    /// Appends to existing containers and lists rather than replacing them, so a document with
    /// several StbSecSteel elements, or a repeated call on the same model, adds to the records
    /// already held. Its effects are the appended records, the pGauge updates and the add_Unknown
    /// messages; it returns nothing.
    /// </summary>
    private void ReadSecSteel(XmlDocument xmlDoc)
    {
        // elmName is a shared field; setting it first means the gauge label and every add_Unknown
        // message below carry this element's name.
        elmName = "鉄骨断面(StbSecSteel)";
        // The gauge starts at 0. If no StbSecSteel element exists, it never moves, because the
        // closing 100 is set only inside the branch below.
        pGauge(elmName + " 読み込み", 0);
        // items holds the StbSecSteel nodes returned for the tag; each of their child nodes is one
        // candidate section, whatever its node type.
        XmlNodeList items = getElementsByTagName(xmlDoc, "StbSecSteel");
        // increment is the total number of gauge steps and count is the number taken so far. count
        // runs on across all elements and both walks, so the percentage only rises.
        int increment = 0, count = 0;
        // Each child is visited twice, once by the list-creating walk and once by the
        // record-building walk, hence the factor 2. For two elements with 3 and 2 children,
        // increment is (3+2)*2 = 10, so each step is worth 10 percent.
        for (int loop = 0; loop < items.Count; loop++)
            increment += items[loop].ChildNodes.Count * 2;
        // With no StbSecSteel element, nothing below runs: the model is untouched and StbSecSteel
        // stays as it was, possibly null.
        if (items.Count > 0)
        {
            // The container is created only when absent, so a container filled by an earlier
            // element or an earlier read is kept and extended.
            if (StbModel.StbSections.StbSecSteel == null)
            {
                StbModel.StbSections.StbSecSteel = new StbModelClass.StbSectionsClass.StbSecSteel_Class();
            }
            // Elements are handled one at a time: both walks finish for one StbSecSteel element
            // before the next begins. With children 3 and 2, the first element takes counts 1 to 6
            // (gauge 10 to 60) and the second takes counts 7 to 10 (gauge 70 to 100).
            for (int loop = 0; loop < items.Count; loop++)
            {
                // First walk: it only makes sure that each list a child will need exists, so that
                // the Add calls in the second walk never run on a null list. Kinds that never
                // appear keep a null list rather than an empty one.
                for (int loop2 = 0; loop2 < items[loop].ChildNodes.Count; loop2++)
                {
                    // increment is above zero whenever this line runs, because reaching it means
                    // at least one child was counted into increment, so the division below cannot
                    // be by zero.
                    count++;
                    // The int cast truncates. With increment 3, count 1 gives 33.33 and shows 33,
                    // and count 2 shows 66.
                    pGauge(elmName + " 読み込み", (int)(((double)count / (double)increment) * 100.0));
                    // There is one flag per recognized kind, reset for every child. A name matches
                    // at most one case label, so at most one flag ends up true.
                    bool StbSecRoll_H = false;
                    bool StbSecBuild_H = false;
                    bool StbSecRoll_BOX = false;
                    bool StbSecBuild_BOX = false;
                    bool StbSecPipe = false;
                    bool StbSecRoll_T = false;
                    bool StbSecRoll_C = false;
                    bool StbSecRoll_L = false;
                    bool StbSecLipC = false;
                    bool StbSecFlatBar = false;
                    bool StbSecRoundBar = false;
                    // This is an exact, case-sensitive match against the recognized element names.
                    // Any other name sets no flag, including the #text or #comment names that
                    // XmlNode gives to non-element children.
                    switch (items[loop].ChildNodes[loop2].Name)
                    {
                        case "StbSecRoll-H":
                            StbSecRoll_H = true;
                            break;
                        case "StbSecBuild-H":
                            StbSecBuild_H = true;
                            break;
                        case "StbSecRoll-BOX":
                            StbSecRoll_BOX = true;
                            break;
                        case "StbSecBuild-BOX":
                            StbSecBuild_BOX = true;
                            break;
                        case "StbSecPipe":
                            StbSecPipe = true;
                            break;
                        case "StbSecRoll-T":
                            StbSecRoll_T = true;
                            break;
                        case "StbSecRoll-C":
                            StbSecRoll_C = true;
                            break;
                        case "StbSecRoll-L":
                            StbSecRoll_L = true;
                            break;
                        case "StbSecLipC":
                            StbSecLipC = true;
                            break;
                        case "StbSecFlatBar":
                            StbSecFlatBar = true;
                            break;
                        case "StbSecRoundBar":
                            StbSecRoundBar = true;
                            break;
                    }
                    // When ReadUpLow is false, the name is matched a second time after
                    // upper-casing, so a child spelled with different letter case, such as
                    // stbsecpipe, sets the same flag as StbSecPipe. When ReadUpLow is true, only
                    // the exact spelling counts.
                    if (!ReadUpLow)
                    {
                        // ToUpper follows the current culture's casing rules. Each label here is
                        // the upper-cased form of one label in the exact switch above, so both
                        // switches set the same flag for a given element kind.
                        switch (items[loop].ChildNodes[loop2].Name.ToUpper())
                        {
                            case "STBSECROLL-H":
                                StbSecRoll_H = true;
                                break;
                            case "STBSECBUILD-H":
                                StbSecBuild_H = true;
                                break;
                            case "STBSECROLL-BOX":
                                StbSecRoll_BOX = true;
                                break;
                            case "STBSECBUILD-BOX":
                                StbSecBuild_BOX = true;
                                break;
                            case "STBSECPIPE":
                                StbSecPipe = true;
                                break;
                            case "STBSECROLL-T":
                                StbSecRoll_T = true;
                                break;
                            case "STBSECROLL-C":
                                StbSecRoll_C = true;
                                break;
                            case "STBSECROLL-L":
                                StbSecRoll_L = true;
                                break;
                            case "STBSECLIPC":
                                StbSecLipC = true;
                                break;
                            case "STBSECFLATBAR":
                                StbSecFlatBar = true;
                                break;
                            case "STBSECROUNDBAR":
                                StbSecRoundBar = true;
                                break;
                        }
                    }
                    // Creation is skipped when the list already exists, which keeps records
                    // appended by earlier children or by earlier StbSecSteel elements.
                    if (StbSecRoll_H && StbModel.StbSections.StbSecSteel.StbSecRoll_H == null)
                        StbModel.StbSections.StbSecSteel.StbSecRoll_H = new List<StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_HClass>();
                    if (StbSecBuild_H && StbModel.StbSections.StbSecSteel.StbSecBuild_H == null)
                        StbModel.StbSections.StbSecSteel.StbSecBuild_H = new List<StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecBuild_HClass>();
                    if (StbSecRoll_BOX && StbModel.StbSections.StbSecSteel.StbSecRoll_BOX == null)
                        StbModel.StbSections.StbSecSteel.StbSecRoll_BOX = new List<StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_BOXClass>();
                    if (StbSecBuild_BOX && StbModel.StbSections.StbSecSteel.StbSecBuild_BOX == null)
                        StbModel.StbSections.StbSecSteel.StbSecBuild_BOX = new List<StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecBuild_BOXClass>();
                    if (StbSecPipe && StbModel.StbSections.StbSecSteel.StbSecPipe == null)
                        StbModel.StbSections.StbSecSteel.StbSecPipe = new List<StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecPipeClass>();
                    if (StbSecRoll_T && StbModel.StbSections.StbSecSteel.StbSecRoll_T == null)
                        StbModel.StbSections.StbSecSteel.StbSecRoll_T = new List<StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_TClass>();
                    if (StbSecRoll_C && StbModel.StbSections.StbSecSteel.StbSecRoll_C == null)
                        StbModel.StbSections.StbSecSteel.StbSecRoll_C = new List<StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_CClass>();
                    if (StbSecRoll_L && StbModel.StbSections.StbSecSteel.StbSecRoll_L == null)
                        StbModel.StbSections.StbSecSteel.StbSecRoll_L = new List<StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_LClass>();
                    if (StbSecLipC && StbModel.StbSections.StbSecSteel.StbSecLipC == null)
                        StbModel.StbSections.StbSecSteel.StbSecLipC = new List<StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecLipCClass>();
                    if (StbSecFlatBar && StbModel.StbSections.StbSecSteel.StbSecFlatBar == null)
                        StbModel.StbSections.StbSecSteel.StbSecFlatBar = new List<StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecFlatBarClass>();
                    if (StbSecRoundBar && StbModel.StbSections.StbSecSteel.StbSecRoundBar == null)
                        StbModel.StbSections.StbSecSteel.StbSecRoundBar = new List<StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoundBarClass>();
                }
                // Second walk over the same children: it repeats the name matching, builds one
                // record from the child's attributes and appends it to the matching list. Records
                // therefore keep document order within each kind.
                for (int loop2 = 0; loop2 < items[loop].ChildNodes.Count; loop2++)
                {
                    // The count continues from the first walk, so for a first element with 3
                    // children this walk takes counts 4 to 6.
                    count++;
                    pGauge(elmName + " 読み込み", (int)(((double)count / (double)increment) * 100.0));
                    // xmlTarget is the child whose attributes fill the record. The first walk
                    // already saw this node, so its list is in place.
                    XmlNode xmlTarget = items[loop].ChildNodes[loop2];
                    // Flags are recomputed rather than carried over from the first walk. The two
                    // matching blocks must stay identical, or a record could be sent to a list the
                    // first walk never created.
                    bool StbSecRoll_H = false;
                    bool StbSecBuild_H = false;
                    bool StbSecRoll_BOX = false;
                    bool StbSecBuild_BOX = false;
                    bool StbSecPipe = false;
                    bool StbSecRoll_T = false;
                    bool StbSecRoll_C = false;
                    bool StbSecRoll_L = false;
                    bool StbSecLipC = false;
                    bool StbSecFlatBar = false;
                    bool StbSecRoundBar = false;
                    switch (items[loop].ChildNodes[loop2].Name)
                    {
                        case "StbSecRoll-H":
                            StbSecRoll_H = true;
                            break;
                        case "StbSecBuild-H":
                            StbSecBuild_H = true;
                            break;
                        case "StbSecRoll-BOX":
                            StbSecRoll_BOX = true;
                            break;
                        case "StbSecBuild-BOX":
                            StbSecBuild_BOX = true;
                            break;
                        case "StbSecPipe":
                            StbSecPipe = true;
                            break;
                        case "StbSecRoll-T":
                            StbSecRoll_T = true;
                            break;
                        case "StbSecRoll-C":
                            StbSecRoll_C = true;
                            break;
                        case "StbSecRoll-L":
                            StbSecRoll_L = true;
                            break;
                        case "StbSecLipC":
                            StbSecLipC = true;
                            break;
                        case "StbSecFlatBar":
                            StbSecFlatBar = true;
                            break;
                        case "StbSecRoundBar":
                            StbSecRoundBar = true;
                            break;
                    }
                    // This is the same case-insensitive fallback as in the first walk; any change
                    // to this condition has to be mirrored there.
                    if (!ReadUpLow)
                    {
                        switch (items[loop].ChildNodes[loop2].Name.ToUpper())
                        {
                            case "STBSECROLL-H":
                                StbSecRoll_H = true;
                                break;
                            case "STBSECBUILD-H":
                                StbSecBuild_H = true;
                                break;
                            case "STBSECROLL-BOX":
                                StbSecRoll_BOX = true;
                                break;
                            case "STBSECBUILD-BOX":
                                StbSecBuild_BOX = true;
                                break;
                            case "STBSECPIPE":
                                StbSecPipe = true;
                                break;
                            case "STBSECROLL-T":
                                StbSecRoll_T = true;
                                break;
                            case "STBSECROLL-C":
                                StbSecRoll_C = true;
                                break;
                            case "STBSECROLL-L":
                                StbSecRoll_L = true;
                                break;
                            case "STBSECLIPC":
                                StbSecLipC = true;
                                break;
                            case "STBSECFLATBAR":
                                StbSecFlatBar = true;
                                break;
                            case "STBSECROUNDBAR":
                                StbSecRoundBar = true;
                                break;
                        }
                    }
                    // The else-if chain acts on the single flag that is set. A child with no flag
                    // set adds nothing here and is reported later by the third walk.
                    if (StbSecRoll_H)
                    {
                        // Each field is filled by attribute name through getNodeAttributeString or
                        // getNodeAttributeDouble. The names read here (name, type, A, B, t1, t2,
                        // r) are exactly the set the third walk accepts for StbSecRoll-H, so a new
                        // attribute has to be added in both places.
                        StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_HClass newNode = new StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_HClass
                        {
                            name = getNodeAttributeString(xmlTarget, "name"),
                            type = getNodeAttributeString(xmlTarget, "type"),
                            A = getNodeAttributeDouble(xmlTarget, "A"),
                            B = getNodeAttributeDouble(xmlTarget, "B"),
                            t1 = getNodeAttributeDouble(xmlTarget, "t1"),
                            t2 = getNodeAttributeDouble(xmlTarget, "t2"),
                            r = getNodeAttributeDouble(xmlTarget, "r")
                        };
                        // No check is made for a repeated section name; two children with the same
                        // name both land in the list, in document order.
                        StbModel.StbSections.StbSecSteel.StbSecRoll_H.Add(newNode);
                    }
                    else if (StbSecBuild_H)
                    {
                        // A built H section reads no type or r, unlike the rolled H above. Its
                        // accepted set in the third walk is name, A, B, t1 and t2 to match.
                        StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecBuild_HClass newNode = new StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecBuild_HClass
                        {
                            name = getNodeAttributeString(xmlTarget, "name"),
                            A = getNodeAttributeDouble(xmlTarget, "A"),
                            B = getNodeAttributeDouble(xmlTarget, "B"),
                            t1 = getNodeAttributeDouble(xmlTarget, "t1"),
                            t2 = getNodeAttributeDouble(xmlTarget, "t2"),
                        };
                        StbModel.StbSections.StbSecSteel.StbSecBuild_H.Add(newNode);
                    }
                    else if (StbSecRoll_BOX)
                    {
                        // A rolled box reads a single thickness t plus r, not the t1 and t2 pair.
                        StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_BOXClass newNode = new StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_BOXClass
                        {
                            name = getNodeAttributeString(xmlTarget, "name"),
                            type = getNodeAttributeString(xmlTarget, "type"),
                            A = getNodeAttributeDouble(xmlTarget, "A"),
                            B = getNodeAttributeDouble(xmlTarget, "B"),
                            t = getNodeAttributeDouble(xmlTarget, "t"),
                            r = getNodeAttributeDouble(xmlTarget, "r")
                        };
                        StbModel.StbSections.StbSecSteel.StbSecRoll_BOX.Add(newNode);
                    }
                    else if (StbSecBuild_BOX)
                    {
                        // A built box reads t1 and t2 instead of t, and has no type or r; the
                        // third walk accepts the same five names.
                        StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecBuild_BOXClass newNode = new StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecBuild_BOXClass
                        {
                            name = getNodeAttributeString(xmlTarget, "name"),
                            A = getNodeAttributeDouble(xmlTarget, "A"),
                            B = getNodeAttributeDouble(xmlTarget, "B"),
                            t1 = getNodeAttributeDouble(xmlTarget, "t1"),
                            t2 = getNodeAttributeDouble(xmlTarget, "t2")
                        };
                        StbModel.StbSections.StbSecSteel.StbSecBuild_BOX.Add(newNode);
                    }
                    else if (StbSecPipe)
                    {
                        // A pipe is described by D and t besides its name, and the third walk
                        // accepts only those three names for it.
                        StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecPipeClass newNode = new StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecPipeClass
                        {
                            name = getNodeAttributeString(xmlTarget, "name"),
                            D = getNodeAttributeDouble(xmlTarget, "D"),
                            t = getNodeAttributeDouble(xmlTarget, "t"),
                        };
                        StbModel.StbSections.StbSecSteel.StbSecPipe.Add(newNode);
                    }
                    else if (StbSecRoll_T)
                    {
                        // A rolled T reads the same seven attribute names as a rolled H.
                        StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_TClass newNode = new StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_TClass
                        {
                            name = getNodeAttributeString(xmlTarget, "name"),
                            type = getNodeAttributeString(xmlTarget, "type"),
                            A = getNodeAttributeDouble(xmlTarget, "A"),
                            B = getNodeAttributeDouble(xmlTarget, "B"),
                            t1 = getNodeAttributeDouble(xmlTarget, "t1"),
                            t2 = getNodeAttributeDouble(xmlTarget, "t2"),
                            r = getNodeAttributeDouble(xmlTarget, "r")
                        };
                        StbModel.StbSections.StbSecSteel.StbSecRoll_T.Add(newNode);
                    }
                    else if (StbSecRoll_C)
                    {
                        // A rolled C reads two radii, r1 and r2, in place of the single r used by
                        // the H, T and box kinds.
                        StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_CClass newNode = new StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_CClass
                        {
                            name = getNodeAttributeString(xmlTarget, "name"),
                            type = getNodeAttributeString(xmlTarget, "type"),
                            A = getNodeAttributeDouble(xmlTarget, "A"),
                            B = getNodeAttributeDouble(xmlTarget, "B"),
                            t1 = getNodeAttributeDouble(xmlTarget, "t1"),
                            t2 = getNodeAttributeDouble(xmlTarget, "t2"),
                            r1 = getNodeAttributeDouble(xmlTarget, "r1"),
                            r2 = getNodeAttributeDouble(xmlTarget, "r2")
                        };
                        StbModel.StbSections.StbSecSteel.StbSecRoll_C.Add(newNode);
                    }
                    else if (StbSecRoll_L)
                    {
                        // A rolled L uses the same eight attribute names as the rolled C above.
                        StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_LClass newNode = new StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_LClass
                        {
                            name = getNodeAttributeString(xmlTarget, "name"),
                            type = getNodeAttributeString(xmlTarget, "type"),
                            A = getNodeAttributeDouble(xmlTarget, "A"),
                            B = getNodeAttributeDouble(xmlTarget, "B"),
                            t1 = getNodeAttributeDouble(xmlTarget, "t1"),
                            t2 = getNodeAttributeDouble(xmlTarget, "t2"),
                            r1 = getNodeAttributeDouble(xmlTarget, "r1"),
                            r2 = getNodeAttributeDouble(xmlTarget, "r2")
                        };
                        StbModel.StbSections.StbSecSteel.StbSecRoll_L.Add(newNode);
                    }
                    else if (StbSecLipC)
                    {
                        // LipC is the only kind that reads H and C. It has A and a single t, but
                        // no B.
                        StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecLipCClass newNode = new StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecLipCClass
                        {
                            name = getNodeAttributeString(xmlTarget, "name"),
                            type = getNodeAttributeString(xmlTarget, "type"),
                            H = getNodeAttributeDouble(xmlTarget, "H"),
                            A = getNodeAttributeDouble(xmlTarget, "A"),
                            C = getNodeAttributeDouble(xmlTarget, "C"),
                            t = getNodeAttributeDouble(xmlTarget, "t")
                        };
                        StbModel.StbSections.StbSecSteel.StbSecLipC.Add(newNode);
                    }
                    else if (StbSecFlatBar)
                    {
                        // FlatBar keeps only B and t besides the name.
                        StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecFlatBarClass newNode = new StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecFlatBarClass
                        {
                            name = getNodeAttributeString(xmlTarget, "name"),
                            B = getNodeAttributeDouble(xmlTarget, "B"),
                            t = getNodeAttributeDouble(xmlTarget, "t")
                        };
                        StbModel.StbSections.StbSecSteel.StbSecFlatBar.Add(newNode);
                    }
                    else if (StbSecRoundBar)
                    {
                        // RoundBar carries a single dimension, R, besides the name.
                        StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoundBarClass newNode = new StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoundBarClass
                        {
                            name = getNodeAttributeString(xmlTarget, "name"),
                            R = getNodeAttributeDouble(xmlTarget, "R")
                        };
                        StbModel.StbSections.StbSecSteel.StbSecRoundBar.Add(newNode);
                    }
                }
            }

            // The third walk runs once, after every element has been read. It records nothing in
            // the model and only reports. It takes no gauge steps, so the gauge keeps its last
            // value until the final 100.
            for (int loop = 0; loop < items.Count; loop++)
            {
                for (int loop2 = 0; loop2 < items[loop].ChildNodes.Count; loop2++)
                {
                    // flag starts true and is cleared by any recognized element name. These
                    // comparisons ignore case whatever ReadUpLow is set to.
                    bool flag = true;

                    // The checks are independent ifs, so every name is compared against all eleven
                    // recognized element names; clearing flag more than once has no further
                    // effect.
                    if (String.Compare(items[loop].ChildNodes[loop2].Name, "StbSecRoll-H", true) == 0)
                        flag = false;
                    if (String.Compare(items[loop].ChildNodes[loop2].Name, "StbSecBuild-H", true) == 0)
                        flag = false;
                    if (String.Compare(items[loop].ChildNodes[loop2].Name, "StbSecRoll-BOX", true) == 0)
                        flag = false;
                    if (String.Compare(items[loop].ChildNodes[loop2].Name, "StbSecBuild-BOX", true) == 0)
                        flag = false;
                    if (String.Compare(items[loop].ChildNodes[loop2].Name, "StbSecPipe", true) == 0)
                        flag = false;
                    if (String.Compare(items[loop].ChildNodes[loop2].Name, "StbSecRoll-T", true) == 0)
                        flag = false;
                    if (String.Compare(items[loop].ChildNodes[loop2].Name, "StbSecRoll-C", true) == 0)
                        flag = false;
                    if (String.Compare(items[loop].ChildNodes[loop2].Name, "StbSecRoll-L", true) == 0)
                        flag = false;
                    if (String.Compare(items[loop].ChildNodes[loop2].Name, "StbSecLipC", true) == 0)
                        flag = false;
                    if (String.Compare(items[loop].ChildNodes[loop2].Name, "StbSecFlatBar", true) == 0)
                        flag = false;
                    if (String.Compare(items[loop].ChildNodes[loop2].Name, "StbSecRoundBar", true) == 0)
                        flag = false;

                    // Each child whose name matched none of the eleven, including #text or
                    // #comment nodes, produces one add_Unknown message with its name in brackets.
                    if (flag)
                        add_Unknown(elmName + "に認識できない子要素があります。[" + items[loop].ChildNodes[loop2].Name + "]");
                    //属性

                    if (String.Compare(items[loop].ChildNodes[loop2].Name, "StbSecRoll-H", true) == 0)
                    {
                        // The attribute loop is reached only after the name matched a recognized
                        // element, so Attributes, which XmlNode leaves null for non-element nodes,
                        // is read only on elements.
                        for (int loop3 = 0; loop3 < items[loop].ChildNodes[loop2].Attributes.Count; loop3++)
                        {
                            // flag is reset for each attribute. Each unmatched attribute yields
                            // its own message, so two unknown attributes on one child give two
                            // messages.
                            flag = true;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "name", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "type", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "A", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "B", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "t1", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "t2", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "r", true) == 0)
                                flag = false;

                            // The allowed set for a rolled H is name, type, A, B, t1, t2 and r,
                            // the same names read into its record in the second walk.
                            if (flag)
                                add_Unknown(elmName + "に認識できない属性があります。[" + items[loop].ChildNodes[loop2].Attributes[loop3].Name + "]");
                        }
                    }

                    // The per-kind blocks are independent ifs rather than else-ifs. A child name
                    // matches at most one of them, so each child's attributes are checked once.
                    if (String.Compare(items[loop].ChildNodes[loop2].Name, "StbSecBuild-H", true) == 0)
                    {
                        for (int loop3 = 0; loop3 < items[loop].ChildNodes[loop2].Attributes.Count; loop3++)
                        {
                            flag = true;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "name", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "A", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "B", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "t1", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "t2", true) == 0)
                                flag = false;

                            // The allowed set for a built H is name, A, B, t1 and t2.
                            if (flag)
                                add_Unknown(elmName + "に認識できない属性があります。[" + items[loop].ChildNodes[loop2].Attributes[loop3].Name + "]");
                        }
                    }

                    // The allowed set for a rolled box is name, type, A, B, t and r.
                    if (String.Compare(items[loop].ChildNodes[loop2].Name, "StbSecRoll-BOX", true) == 0)
                    {
                        for (int loop3 = 0; loop3 < items[loop].ChildNodes[loop2].Attributes.Count; loop3++)
                        {
                            flag = true;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "name", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "type", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "A", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "B", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "t", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "r", true) == 0)
                                flag = false;

                            // An attribute such as t1 on a rolled box is reported here, because
                            // this kind reads only t.
                            if (flag)
                                add_Unknown(elmName + "に認識できない属性があります。[" + items[loop].ChildNodes[loop2].Attributes[loop3].Name + "]");
                        }
                    }

                    // The allowed set for a built box is name, A, B, t1 and t2, the same as for a
                    // built H.
                    if (String.Compare(items[loop].ChildNodes[loop2].Name, "StbSecBuild-BOX", true) == 0)
                    {
                        for (int loop3 = 0; loop3 < items[loop].ChildNodes[loop2].Attributes.Count; loop3++)
                        {
                            flag = true;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "name", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "A", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "B", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "t1", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "t2", true) == 0)
                                flag = false;

                            if (flag)
                                add_Unknown(elmName + "に認識できない属性があります。[" + items[loop].ChildNodes[loop2].Attributes[loop3].Name + "]");
                        }
                    }

                    // The allowed set for a pipe is name, D and t.
                    if (String.Compare(items[loop].ChildNodes[loop2].Name, "StbSecPipe", true) == 0)
                    {
                        for (int loop3 = 0; loop3 < items[loop].ChildNodes[loop2].Attributes.Count; loop3++)
                        {
                            flag = true;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "name", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "D", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "t", true) == 0)
                                flag = false;

                            if (flag)
                                add_Unknown(elmName + "に認識できない属性があります。[" + items[loop].ChildNodes[loop2].Attributes[loop3].Name + "]");
                        }
                    }

                    // The allowed set for a rolled T repeats the rolled H set.
                    if (String.Compare(items[loop].ChildNodes[loop2].Name, "StbSecRoll-T", true) == 0)
                    {
                        for (int loop3 = 0; loop3 < items[loop].ChildNodes[loop2].Attributes.Count; loop3++)
                        {
                            flag = true;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "name", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "type", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "A", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "B", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "t1", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "t2", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "r", true) == 0)
                                flag = false;

                            if (flag)
                                add_Unknown(elmName + "に認識できない属性があります。[" + items[loop].ChildNodes[loop2].Attributes[loop3].Name + "]");
                        }
                    }

                    // The allowed set for a rolled C is name, type, A, B, t1, t2, r1 and r2; a
                    // lone r is reported as unknown.
                    if (String.Compare(items[loop].ChildNodes[loop2].Name, "StbSecRoll-C", true) == 0)
                    {
                        for (int loop3 = 0; loop3 < items[loop].ChildNodes[loop2].Attributes.Count; loop3++)
                        {
                            flag = true;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "name", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "type", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "A", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "B", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "t1", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "t2", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "r1", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "r2", true) == 0)
                                flag = false;

                            if (flag)
                                add_Unknown(elmName + "に認識できない属性があります。[" + items[loop].ChildNodes[loop2].Attributes[loop3].Name + "]");
                        }
                    }

                    // The allowed set for a rolled L is the same eight names as for a rolled C.
                    if (String.Compare(items[loop].ChildNodes[loop2].Name, "StbSecRoll-L", true) == 0)
                    {
                        for (int loop3 = 0; loop3 < items[loop].ChildNodes[loop2].Attributes.Count; loop3++)
                        {
                            flag = true;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "name", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "type", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "A", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "B", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "t1", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "t2", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "r1", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "r2", true) == 0)
                                flag = false;

                            if (flag)
                                add_Unknown(elmName + "に認識できない属性があります。[" + items[loop].ChildNodes[loop2].Attributes[loop3].Name + "]");
                        }
                    }

                    // The allowed set for LipC is name, type, H, A, C and t; a B attribute here is
                    // reported.
                    if (String.Compare(items[loop].ChildNodes[loop2].Name, "StbSecLipC", true) == 0)
                    {
                        for (int loop3 = 0; loop3 < items[loop].ChildNodes[loop2].Attributes.Count; loop3++)
                        {
                            flag = true;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "name", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "type", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "H", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "A", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "C", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "t", true) == 0)
                                flag = false;

                            if (flag)
                                add_Unknown(elmName + "に認識できない属性があります。[" + items[loop].ChildNodes[loop2].Attributes[loop3].Name + "]");
                        }
                    }

                    // The allowed set for FlatBar is name, B and t.
                    if (String.Compare(items[loop].ChildNodes[loop2].Name, "StbSecFlatBar", true) == 0)
                    {
                        for (int loop3 = 0; loop3 < items[loop].ChildNodes[loop2].Attributes.Count; loop3++)
                        {
                            flag = true;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "name", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "B", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "t", true) == 0)
                                flag = false;

                            if (flag)
                                add_Unknown(elmName + "に認識できない属性があります。[" + items[loop].ChildNodes[loop2].Attributes[loop3].Name + "]");
                        }
                    }

                    // The allowed set for RoundBar is name and R. Because the comparison ignores
                    // case, an attribute spelled r is not reported.
                    if (String.Compare(items[loop].ChildNodes[loop2].Name, "StbSecRoundBar", true) == 0)
                    {
                        for (int loop3 = 0; loop3 < items[loop].ChildNodes[loop2].Attributes.Count; loop3++)
                        {
                            flag = true;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "name", true) == 0)
                                flag = false;
                            if (string.Compare(items[loop].ChildNodes[loop2].Attributes[loop3].Name, "R", true) == 0)
                                flag = false;

                            if (flag)
                                add_Unknown(elmName + "に認識できない属性があります。[" + items[loop].ChildNodes[loop2].Attributes[loop3].Name + "]");
                        }
                    }
                }
            }
            // The gauge is set to 100 explicitly after the third walk, which took no steps. When
            // every StbSecSteel element has no children, this is the only time the gauge leaves 0.
            pGauge(elmName + " 読み込み", 100);
        }
    }
}
