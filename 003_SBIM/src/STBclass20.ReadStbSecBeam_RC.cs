/*
 * Turns each StbSecBeam_RC element of an XmlDocument into a StbSecBeam_RC model object and appends
 * it to StbModel.StbSections.StbSecBeams_RC. It then re-scans the same elements and reports
 * unrecognised names through add_Unknown. Data flows from getElementsByTagName into nested loops:
 * the first loop allocates containers and arrays, the second fills them through the
 * getNodeAttribute readers, and slots are chosen from each child's pos attribute. The method
 * writes the shared elmName field, reads the ReadUpLow field on every name and pos test, and
 * reports through pGauge. In each nested pass the allocate step must run before the fill step,
 * because the fill code dereferences those objects without null tests.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Xml;

public partial class STBclass20
{
    /// <summary>
    /// Loads every StbSecBeam_RC element in the document into StbModel.StbSections.StbSecBeams_RC.
    /// It works in two phases. The first phase builds one model object per element, reporting
    /// progress as it goes. The second phase walks the same elements again and only warns about
    /// attribute and child-element names it does not recognise, so those warnings never stop or
    /// alter loading. When ReadUpLow is false, element names and pos values are also matched
    /// case-insensitively; when it is true, only the exact spelling is read.
    /// </summary>
    private void ReadStbSecBeam_RC(XmlDocument doc)
    {
        // elmName is the display label for this section type. Every progress message and warning below
        // is built from it, so it must be set before the first report.
        elmName = "RC梁断面(StbSecBeam_RC)";
        // Reports 0% before any node is read so the progress display starts at the beginning even
        // when the document has no matching elements.
        this.pGauge(elmName + " 読み込み", 0);
        // Everything below depends on this list. When it is empty, no list is created, nothing is
        // added, and the final 100% report is skipped as well.
        var beamNodes = this.getElementsByTagName(doc, "StbSecBeam_RC");
        // Everything that follows sits inside this block, including the validation pass and the
        // final progress report. A document with no matching nodes therefore returns after the
        // single 0% report, with the model untouched.
        if (beamNodes.Count > 0)
        {
            // The list is created only when missing, so sections already in the model stay there
            // and these beams are appended after them.
            if (StbModel.StbSections.StbSecBeams_RC == null)
            {
                // Creation is guarded by the node count, so a list that was null before this call
                // can still be null after it when the document has no StbSecBeam_RC elements.
                StbModel.StbSections.StbSecBeams_RC = new List<StbModelClass.StbSectionsClass.StbSecBeam_RC>();
            }

            // Each iteration builds one beam from beamNodes[i] and appends it at the end. The
            // model list therefore holds the new sections in the same order as beamNodes, after
            // any sections that were already present.
            for (var i = 0; i < beamNodes.Count; i++)
            {
                // Percent done after finishing node i, taken as (i + 1) / Count. For example, with
                // 3 nodes this reports 33, 66 and then 100. The division is done in double so the
                // result is not truncated to 0 before scaling.
                this.pGauge(elmName + " 読み込み", (int)((i + 1) / (double)beamNodes.Count * 100));

                // Top-level attributes are read first. The numeric id goes through getNodeAttributeInt and the text
                // fields through getNodeAttributeString. The three flags go through getNodeAttributeBoolean with false as the
                // default, so a missing flag reads as false.
                var beam = new StbModelClass.StbSectionsClass.StbSecBeam_RC
                {
                    id = getNodeAttributeInt(beamNodes[i], "id"),
                    guid = getNodeAttributeString(beamNodes[i], "guid"),
                    name = getNodeAttributeString(beamNodes[i], "name"),
                    floor = getNodeAttributeString(beamNodes[i], "floor"),
                    kind_beam = getNodeAttributeString(beamNodes[i], "kind_beam"),
                    isFoundation = this.getNodeAttributeBoolean(beamNodes[i], "isFoundation", false),
                    isCanti = this.getNodeAttributeBoolean(beamNodes[i], "isCanti", false),
                    isOutin = this.getNodeAttributeBoolean(beamNodes[i], "isOutin", false),
                    strength_concrete = getNodeAttributeString(beamNodes[i], "strength_concrete")
                };

                // First pass over the direct children. It only creates the empty containers for
                // the figure and the bar arrangement. The second pass fills them, so a container
                // exists however the children are ordered in the file.
                for (var j = 0; j < beamNodes[i].ChildNodes.Count; j++)
                {
                    // The flags are reset for every child, so each child creates at most one
                    // container. The else-if means a child can never create both.
                    var hasFigure = false;
                    var hasBarArrangement = false;
                    // A C# switch on a string compares ordinally, so this first match is exact and
                    // case-sensitive. For example, "stbSecFigureBeam_RC" sets neither flag here.
                    switch (beamNodes[i].ChildNodes[j].Name)
                    {
                        case "StbSecFigureBeam_RC":
                            hasFigure = true;
                            break;
                        case "StbSecBarArrangementBeam_RC":
                            hasBarArrangement = true;
                            break;
                    }

                    // The exact-case match above is always tried. This upper-case match is added
                    // only when ReadUpLow is false, so a child named in different case still
                    // creates its container.
                    if (!ReadUpLow)
                    {
                        // ToUpper with no argument applies the current culture's casing rules
                        // before the name is compared with fixed upper-case literals. Both
                        // "stbsecfigurebeam_rc" and "StbSecFigureBeam_RC" set hasFigure when this
                        // block runs, and setting a flag the exact match already set changes
                        // nothing.
                        switch (beamNodes[i].ChildNodes[j].Name.ToUpper())
                        {
                            case "STBSECFIGUREBEAM_RC":
                                hasFigure = true;
                                break;
                            case "STBSECBARARRANGEMENTBEAM_RC":
                                hasBarArrangement = true;
                                break;
                        }
                    }

                    // When the same child element appears twice, the container is replaced by a
                    // new empty one. This happens before the second pass fills anything, so no
                    // loaded data is lost.
                    if (hasFigure)
                    {
                        // Only a matching child assigns this container. The second pass enters the
                        // figure branch under the same name test, so every figure container it
                        // writes into was assigned here first.
                        beam.StbSecFigureBeam_RC = new StbModelClass.StbSectionsClass.StbSecBeam_RC.StbSecFigureBeam_RCClass();
                    }
                    else if (hasBarArrangement)
                    {
                        // The same pairing holds for the bar arrangement: the attribute reads and
                        // the layout arrays in the second pass all hang off this object. The name
                        // tests here and in the second pass must therefore accept exactly the same
                        // spellings.
                        beam.StbSecBarArrangementBeam_RC = new StbModelClass.StbSectionsClass.StbSecBeam_RC.StbSecBarArrangementBeam_RCClass();
                    }
                }

                // Second pass over the same children. It fills the containers created above. Each
                // block writes into a container the first pass is expected to have made for a
                // child of the same name.
                for (var k = 0; k < beamNodes[i].ChildNodes.Count; k++)
                {
                    // These locals are reset for every child. index, however, keeps its value
                    // across the figure or bar children inside one parent child, because the loops
                    // over n only assign it when pos matches.
                    XmlNodeList children = null;
                    // barNode is assigned only inside the bar-arrangement branch. It is the node
                    // from which the cover, interval, centre and bar-length values are read.
                    XmlNode barNode = null;
                    // posText holds the raw pos attribute of the current shape or bar child. It is
                    // reassigned before every slot lookup, so a value left from an earlier child
                    // never decides a slot.
                    var posText = "";
                    // index starts at 0 for each child of the beam, so a slot chosen under one
                    // figure or bar element never carries into the next element. Only children
                    // inside the same element share it.
                    var index = 0;
                    // These two flags feed an if / else-if below, so the figure test wins if both
                    // were ever set. Because the accepted names differ, at most one is set for any
                    // child.
                    var isFigure = false;
                    var isBarArrangement = false;
                    // This detection repeats the first pass exactly, including the ReadUpLow
                    // branch, and that is what ties each branch here to a container allocated
                    // above.
                    switch (beamNodes[i].ChildNodes[k].Name)
                    {
                        case "StbSecFigureBeam_RC":
                            isFigure = true;
                            break;
                        case "StbSecBarArrangementBeam_RC":
                            isBarArrangement = true;
                            break;
                    }

                    // When ReadUpLow is true this block is skipped. A child spelled in another
                    // case then falls through both branches and contributes nothing to the beam.
                    if (!ReadUpLow)
                    {
                        switch (beamNodes[i].ChildNodes[k].Name.ToUpper())
                        {
                            case "STBSECFIGUREBEAM_RC":
                                isFigure = true;
                                break;
                            case "STBSECBARARRANGEMENTBEAM_RC":
                                isBarArrangement = true;
                                break;
                        }
                    }

                    // Reads the shape children. A section can carry one straight shape, two taper
                    // ends (START/END) or three haunch positions (START/CENTER/END).
                    if (isFigure)
                    {
                        // children is the figure element's own child list. The loop below walks it
                        // once and routes each entry to the straight, taper or haunch target.
                        children = beamNodes[i].ChildNodes[k].ChildNodes;
                        // These flags are reset for every child, so each child takes only the
                        // branch for its own kind. The check after the loop tests whether the
                        // haunch array was created.
                        var isStraight = false;
                        var isTaper = false;
                        var isHaunch = false;
                        // Children are processed in list order. When two entries target the same
                        // slot, the later one replaces the earlier. A taper or haunch array is
                        // allocated by whichever of its entries comes first.
                        for (var n = 0; n < children.Count; n++)
                        {
                            // Clearing all three flags at the top of each iteration stops a child
                            // with an unknown name from inheriting the previous child's kind. Such
                            // a child falls through every branch and is ignored.
                            isStraight = false;
                            isTaper = false;
                            isHaunch = false;
                            switch (children[n].Name)
                            {
                                case "StbSecBeam_RC_Straight":
                                    isStraight = true;
                                    break;
                                case "StbSecBeam_RC_Taper":
                                    isTaper = true;
                                    break;
                                case "StbSecBeam_RC_Haunch":
                                    isHaunch = true;
                                    break;
                            }

                            // Both switches may set the same flag for one name without harm. The
                            // upper-case switch only adds matches the exact switch missed, such as
                            // "STBSECBEAM_RC_HAUNCH".
                            if (!ReadUpLow)
                            {
                                switch (children[n].Name.ToUpper())
                                {
                                    case "STBSECBEAM_RC_STRAIGHT":
                                        isStraight = true;
                                        break;
                                    case "STBSECBEAM_RC_TAPER":
                                        isTaper = true;
                                        break;
                                    case "STBSECBEAM_RC_HAUNCH":
                                        isHaunch = true;
                                        break;
                                }
                            }

                            // A straight shape holds a single width and depth. A later straight
                            // child overwrites an earlier one.
                            if (isStraight)
                            {
                                // A straight shape reads no pos and does not touch index. A
                                // straight child placed between taper or haunch children therefore
                                // leaves the earlier slot choice in place for the next child whose
                                // pos does not match.
                                beam.StbSecFigureBeam_RC.StbSecBeam_RC_Straight = new StbModelClass.StbSectionsClass.StbSecBeam_RC.StbSecFigureBeam_RCClass.StbSecBeam_RC_StraightClass
                                {
                                    width = this.getNodeAttributeDouble(children[n], "width"),
                                    depth = this.getNodeAttributeDouble(children[n], "depth")
                                };
                            }
                            else if (isTaper)
                            {
                                // The two-slot taper array is created on the first taper child
                                // only, so the START and END children fill the same array.
                                if (beam.StbSecFigureBeam_RC.StbSecBeam_RC_Taper == null)
                                {
                                    // No step after the loop fills an empty taper slot, as is done
                                    // for the haunch. A figure that gives only a START taper keeps
                                    // slot 1 as null.
                                    beam.StbSecFigureBeam_RC.StbSecBeam_RC_Taper = new StbModelClass.StbSectionsClass.StbSecBeam_RC.StbSecFigureBeam_RCClass.StbSecBeam_RC_TaperClass[2];
                                }

                                // pos chooses the slot: START goes to 0 and END goes to 1. Any
                                // other value leaves index unchanged, so the child goes to
                                // whichever slot index last held. That is 0 when no earlier pos
                                // matched.
                                posText = getNodeAttributeString(children[n], "pos");
                                // Trace with ReadUpLow true: pos="START" sets index 0 and
                                // pos="END" sets 1. pos="end" matches neither test, so that entry
                                // is written to whatever slot index already held.
                                if (posText == "START")
                                {
                                    index = 0;
                                }

                                // The two tests are separate ifs rather than else-if. Because
                                // START and END are different strings, at most one of them can
                                // change index for a given child.
                                if (posText == "END")
                                {
                                    index = 1;
                                }

                                // Adds the case-insensitive match. For example, "start" maps to
                                // slot 0 only when ReadUpLow is false.
                                if (!ReadUpLow)
                                {
                                    // The attribute text is upper-cased before comparison, so
                                    // "End", "end" and "END" all select slot 1 here. The exact
                                    // tests above already handled the canonical spelling, so this
                                    // block can only widen the set of matches.
                                    if (posText.ToUpper() == "START")
                                    {
                                        index = 0;
                                    }

                                    if (posText.ToUpper() == "END")
                                    {
                                        index = 1;
                                    }
                                }

                                // pos is stored exactly as written in the file, not normalised.
                                // With ReadUpLow false, a slot can therefore hold "start" in lower
                                // case.
                                beam.StbSecFigureBeam_RC.StbSecBeam_RC_Taper[index] = new StbModelClass.StbSectionsClass.StbSecBeam_RC.StbSecFigureBeam_RCClass.StbSecBeam_RC_TaperClass
                                {
                                    pos = getNodeAttributeString(children[n], "pos"),
                                    width = this.getNodeAttributeDouble(children[n], "width"),
                                    depth = this.getNodeAttributeDouble(children[n], "depth")
                                };
                            }
                            else if (isHaunch)
                            {
                                // The three-slot haunch array is created once per figure element
                                // and shared by all its haunch children.
                                if (beam.StbSecFigureBeam_RC.StbSecBeam_RC_Haunch == null)
                                {
                                    // Three slots are allocated even when the file supplies fewer
                                    // haunch entries. Slots that receive no entry stay null until
                                    // the CENTER fill-in step after the loop.
                                    beam.StbSecFigureBeam_RC.StbSecBeam_RC_Haunch = new StbModelClass.StbSectionsClass.StbSecBeam_RC.StbSecFigureBeam_RCClass.StbSecBeam_RC_HaunchClass[3];
                                }

                                // Slot order is START = 0, CENTER = 1 and END = 2. Code that reads
                                // the array by position depends on this order. A pos outside these
                                // three values reuses the previous index.
                                posText = getNodeAttributeString(children[n], "pos");
                                // Example with ReadUpLow true: entries START, CENTER and END, in
                                // that order, land in slots 0, 1 and 2. Entries CENTER then END
                                // land in 1 and 2, leaving slot 0 for the fill-in below.
                                if (posText == "START")
                                {
                                    index = 0;
                                }

                                if (posText == "CENTER")
                                {
                                    index = 1;
                                }

                                if (posText == "END")
                                {
                                    index = 2;
                                }

                                // As with the taper mapping, this block only adds case-insensitive
                                // matches, so "center" selects slot 1 only when ReadUpLow is
                                // false.
                                if (!ReadUpLow)
                                {
                                    if (posText.ToUpper() == "START")
                                    {
                                        index = 0;
                                    }

                                    if (posText.ToUpper() == "CENTER")
                                    {
                                        index = 1;
                                    }

                                    if (posText.ToUpper() == "END")
                                    {
                                        index = 2;
                                    }
                                }

                                // A repeated pos overwrites the earlier child in the same slot.
                                // The last child in document order wins.
                                beam.StbSecFigureBeam_RC.StbSecBeam_RC_Haunch[index] = new StbModelClass.StbSectionsClass.StbSecBeam_RC.StbSecFigureBeam_RCClass.StbSecBeam_RC_HaunchClass
                                {
                                    pos = getNodeAttributeString(children[n], "pos"),
                                    width = this.getNodeAttributeDouble(children[n], "width"),
                                    depth = this.getNodeAttributeDouble(children[n], "depth")
                                };
                            }
                        }

                        // When a haunch has its CENTER entry, any missing START or END entry is
                        // filled by copying the CENTER width and depth. After this step all three
                        // slots are filled. For example, a file giving only CENTER 400x700 ends up
                        // with START and END both set to 400x700. Without a CENTER entry nothing
                        // is filled, and empty slots stay null.
                        if (beam.StbSecFigureBeam_RC.StbSecBeam_RC_Haunch != null && beam.StbSecFigureBeam_RC.StbSecBeam_RC_Haunch[1] != null)
                        {
                            // The null test means a START entry read from the file is never
                            // replaced. Only a missing one is created from CENTER's width and
                            // depth.
                            if (beam.StbSecFigureBeam_RC.StbSecBeam_RC_Haunch[0] == null)
                            {
                                // The filled entry gets the literal "START" as its pos, in upper
                                // case, whatever case the file used for its other entries.
                                beam.StbSecFigureBeam_RC.StbSecBeam_RC_Haunch[0] = new StbModelClass.StbSectionsClass.StbSecBeam_RC.StbSecFigureBeam_RCClass.StbSecBeam_RC_HaunchClass
                                {
                                    pos = "START",
                                    width = beam.StbSecFigureBeam_RC.StbSecBeam_RC_Haunch[1].width,
                                    depth = beam.StbSecFigureBeam_RC.StbSecBeam_RC_Haunch[1].depth
                                };
                            }

                            // Example: START 400x800 and CENTER 400x700 with no END give an END of
                            // 400x700. The values are copied from CENTER rather than from START,
                            // and pos is set to the literal "END".
                            if (beam.StbSecFigureBeam_RC.StbSecBeam_RC_Haunch[2] == null)
                            {
                                beam.StbSecFigureBeam_RC.StbSecBeam_RC_Haunch[2] = new StbModelClass.StbSectionsClass.StbSecBeam_RC.StbSecFigureBeam_RCClass.StbSecBeam_RC_HaunchClass
                                {
                                    pos = "END",
                                    width = beam.StbSecFigureBeam_RC.StbSecBeam_RC_Haunch[1].width,
                                    depth = beam.StbSecFigureBeam_RC.StbSecBeam_RC_Haunch[1].depth
                                };
                            }
                        }
                    }
                    else if (isBarArrangement)
                    {
                        // The cover depths, intervals, centres and bar lengths are attributes of
                        // the bar-arrangement element itself. They are read before its children,
                        // and each one goes through the same getNodeAttributeDouble reader used for width and depth.
                        barNode = beamNodes[i].ChildNodes[k];
                        // children now refers to the bar element's layout children. The two loops
                        // below walk it twice, first to allocate and then to fill.
                        children = beamNodes[i].ChildNodes[k].ChildNodes;

                        // When a beam has two bar-arrangement children, both write into the one
                        // container, so the later element's values replace these eleven fields.
                        beam.StbSecBarArrangementBeam_RC.depth_cover_left = this.getNodeAttributeDouble(barNode, "depth_cover_left");
                        beam.StbSecBarArrangementBeam_RC.depth_cover_right = this.getNodeAttributeDouble(barNode, "depth_cover_right");
                        beam.StbSecBarArrangementBeam_RC.depth_cover_top = this.getNodeAttributeDouble(barNode, "depth_cover_top");
                        beam.StbSecBarArrangementBeam_RC.depth_cover_bottom = this.getNodeAttributeDouble(barNode, "depth_cover_bottom");
                        beam.StbSecBarArrangementBeam_RC.interval = this.getNodeAttributeDouble(barNode, "interval");
                        beam.StbSecBarArrangementBeam_RC.center_top = this.getNodeAttributeDouble(barNode, "center_top");
                        beam.StbSecBarArrangementBeam_RC.center_bottom = this.getNodeAttributeDouble(barNode, "center_bottom");
                        beam.StbSecBarArrangementBeam_RC.center_side = this.getNodeAttributeDouble(barNode, "center_side");
                        beam.StbSecBarArrangementBeam_RC.center_interval = this.getNodeAttributeDouble(barNode, "center_interval");
                        beam.StbSecBarArrangementBeam_RC.length_bar_start = this.getNodeAttributeDouble(barNode, "length_bar_start");
                        beam.StbSecBarArrangementBeam_RC.length_bar_end = this.getNodeAttributeDouble(barNode, "length_bar_end");

                        // The kind of rebar layout is set by the child element: Same (one layout
                        // for the whole length), ThreeTypes (START/CENTER/END), StartEnd
                        // (START/END) or XReinforced. These flags are reset for every child,
                        // unlike the figure flags.
                        var isSame = false;
                        var isThreeTypes = false;
                        var isStartEnd = false;
                        var isXReinforced = false;
                        // First pass over the bar children. It only creates the target object or
                        // array, so the fill pass below can index into it whatever order the
                        // children appear in.
                        for (var n = 0; n < children.Count; n++)
                        {
                            // Resetting the four flags for each child stops a name that matches
                            // nothing from inheriting the previous child's kind. An unknown child
                            // is therefore skipped in both the allocate and the fill loop.
                            isSame = false;
                            isThreeTypes = false;
                            isStartEnd = false;
                            isXReinforced = false;
                            switch (children[n].Name)
                            {
                                case "StbSecBarBeam_RC_Same":
                                    isSame = true;
                                    break;
                                case "StbSecBarBeam_RC_ThreeTypes":
                                    isThreeTypes = true;
                                    break;
                                case "StbSecBarBeam_RC_StartEnd":
                                    isStartEnd = true;
                                    break;
                                case "StbSecBarBeamXReinforced":
                                    isXReinforced = true;
                                    break;
                            }

                            // Under ReadUpLow false the upper-cased name is also tested. The
                            // XReinforced literal has no underscore before XReinforced, matching
                            // the exact spelling in the switch above.
                            if (!ReadUpLow)
                            {
                                switch (children[n].Name.ToUpper())
                                {
                                    case "STBSECBARBEAM_RC_SAME":
                                        isSame = true;
                                        break;
                                    case "STBSECBARBEAM_RC_THREETYPES":
                                        isThreeTypes = true;
                                        break;
                                    case "STBSECBARBEAM_RC_STARTEND":
                                        isStartEnd = true;
                                        break;
                                    case "STBSECBARBEAMXREINFORCED":
                                        isXReinforced = true;
                                        break;
                                }
                            }

                            if (isSame)
                            {
                                // Allocating Same here lets the fill loop assign its fields one by
                                // one without a null test. A Same object exists whenever a Same
                                // child is present in this bar element.
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same = new StbModelClass.StbSectionsClass.StbSecBeam_RC.StbSecBarArrangementBeam_RCClass.StbSecBarBeam_RC_SameClass();
                            }
                            else if (isThreeTypes)
                            {
                                // Three slots, indexed by pos in the order START, CENTER, END. A
                                // second ThreeTypes child gives a new empty array here, but this
                                // happens before any slot is filled.
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes = new StbModelClass.StbSectionsClass.StbSecBeam_RC.StbSecBarArrangementBeam_RCClass.StbSecBarBeam_RC_ThreeTypesClass[3];
                            }
                            else if (isStartEnd)
                            {
                                // Two slots, indexed by pos in the order START, END.
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd = new StbModelClass.StbSectionsClass.StbSecBeam_RC.StbSecBarArrangementBeam_RCClass.StbSecBarBeam_RC_StartEndClass[2];
                            }
                            else if (isXReinforced)
                            {
                                // The XReinforced object is likewise allocated before the fill
                                // loop, which only sets its two counts.
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeamXReinforced = new StbModelClass.StbSectionsClass.StbSecBeam_RC.StbSecBarArrangementBeam_RCClass.StbSecBarBeamXReinforcedClass();
                            }
                        }

                        // Second pass over the bar children. It fills the objects created in the
                        // pass above, using the same name matching, so the two passes must stay in
                        // step when a name is added or changed.
                        for (var n = 0; n < children.Count; n++)
                        {
                            // These resets mirror the allocate loop. Any child name accepted there
                            // is accepted here with the same flag, so every dereference below
                            // lands on an object allocated above.
                            isSame = false;
                            isThreeTypes = false;
                            isStartEnd = false;
                            isXReinforced = false;
                            switch (children[n].Name)
                            {
                                case "StbSecBarBeam_RC_Same":
                                    isSame = true;
                                    break;
                                case "StbSecBarBeam_RC_ThreeTypes":
                                    isThreeTypes = true;
                                    break;
                                case "StbSecBarBeam_RC_StartEnd":
                                    isStartEnd = true;
                                    break;
                                case "StbSecBarBeamXReinforced":
                                    isXReinforced = true;
                                    break;
                            }

                            if (!ReadUpLow)
                            {
                                switch (children[n].Name.ToUpper())
                                {
                                    case "STBSECBARBEAM_RC_SAME":
                                        isSame = true;
                                        break;
                                    case "STBSECBARBEAM_RC_THREETYPES":
                                        isThreeTypes = true;
                                        break;
                                    case "STBSECBARBEAM_RC_STARTEND":
                                        isStartEnd = true;
                                        break;
                                    case "STBSECBARBEAMXREINFORCED":
                                        isXReinforced = true;
                                        break;
                                }
                            }

                            // A Same layout has a single record, so a repeated Same child
                            // overwrites its fields one by one.
                            if (isSame)
                            {
                                // Bar diameters and strengths are kept as text through getNodeAttributeString, while
                                // bar counts go through getNodeAttributeInt and pitches through getNodeAttributeDouble, the same
                                // readers used for the matching top-level fields.
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.D_main = getNodeAttributeString(children[n], "D_main");
                                // Each field is a separate assignment on the same Same object. A
                                // field absent from a later Same child gets whatever
                                // getNodeAttributeString yields for that child, rather than
                                // keeping the earlier child's value.
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.D_2nd_main = getNodeAttributeString(children[n], "D_2nd_main");
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.D_stirrup = getNodeAttributeString(children[n], "D_stirrup");
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.D_web = getNodeAttributeString(children[n], "D_web");
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.D_bar_spacing = getNodeAttributeString(children[n], "D_bar_spacing");
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.strength_main = getNodeAttributeString(children[n], "strength_main");
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.strength_2nd_main = getNodeAttributeString(children[n], "strength_2nd_main");
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.strength_stirrup = getNodeAttributeString(children[n], "strength_stirrup");
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.strength_web = getNodeAttributeString(children[n], "strength_web");
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.strength_bar_spacing = getNodeAttributeString(children[n], "strength_bar_spacing");
                                // The counts follow a fixed pattern: main and second-main bars,
                                // top and bottom, first to third layer. That gives twelve integer
                                // fields, all read through getNodeAttributeInt.
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_main_top_1st = getNodeAttributeInt(children[n], "N_main_top_1st");
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_main_top_2nd = getNodeAttributeInt(children[n], "N_main_top_2nd");
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_main_top_3rd = getNodeAttributeInt(children[n], "N_main_top_3rd");
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_main_bottom_1st = getNodeAttributeInt(children[n], "N_main_bottom_1st");
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_main_bottom_2nd = getNodeAttributeInt(children[n], "N_main_bottom_2nd");
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_main_bottom_3rd = getNodeAttributeInt(children[n], "N_main_bottom_3rd");
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_2nd_main_top_1st = getNodeAttributeInt(children[n], "N_2nd_main_top_1st");
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_2nd_main_top_2nd = getNodeAttributeInt(children[n], "N_2nd_main_top_2nd");
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_2nd_main_top_3rd = getNodeAttributeInt(children[n], "N_2nd_main_top_3rd");
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_2nd_main_bottom_1st = getNodeAttributeInt(children[n], "N_2nd_main_bottom_1st");
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_2nd_main_bottom_2nd = getNodeAttributeInt(children[n], "N_2nd_main_bottom_2nd");
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_2nd_main_bottom_3rd = getNodeAttributeInt(children[n], "N_2nd_main_bottom_3rd");
                                // Stirrups, web bars and spacing bars each pair a text diameter
                                // and strength with an integer count. Stirrups and spacing bars
                                // also carry a pitch read as a double, while web bars have no
                                // pitch.
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_stirrup = getNodeAttributeInt(children[n], "N_stirrup");
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.pitch_stirrup = this.getNodeAttributeDouble(children[n], "pitch_stirrup");
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_web = getNodeAttributeInt(children[n], "N_web");
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.N_bar_spacing = getNodeAttributeInt(children[n], "N_bar_spacing");
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_Same.pitch_bar_spacing = this.getNodeAttributeDouble(children[n], "pitch_bar_spacing");
                            }
                            else if (isThreeTypes)
                            {
                                // index carries over from earlier children inside this bar
                                // element. A pos outside START/CENTER/END therefore writes into
                                // the slot used last, or slot 0 if none has matched yet.
                                posText = getNodeAttributeString(children[n], "pos");
                                // Example with ReadUpLow true inside one bar element: a StartEnd
                                // child with pos END sets index 1. A following ThreeTypes child
                                // whose pos matches none of the three names then writes ThreeTypes
                                // slot 1, because both layout kinds share index.
                                if (posText == "START")
                                {
                                    index = 0;
                                }

                                if (posText == "CENTER")
                                {
                                    index = 1;
                                }

                                if (posText == "END")
                                {
                                    index = 2;
                                }

                                // This widens the match to any case, as for the shape slots. For
                                // instance, "Center" reaches slot 1 only when ReadUpLow is false.
                                if (!ReadUpLow)
                                {
                                    if (posText.ToUpper() == "START")
                                    {
                                        index = 0;
                                    }

                                    if (posText.ToUpper() == "CENTER")
                                    {
                                        index = 1;
                                    }

                                    if (posText.ToUpper() == "END")
                                    {
                                        index = 2;
                                    }
                                }

                                // pos keeps the original text from the file, so its case is not
                                // normalised even when the slot was chosen by a case-insensitive
                                // match.
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_ThreeTypes[index] = new StbModelClass.StbSectionsClass.StbSecBeam_RC.StbSecBarArrangementBeam_RCClass.StbSecBarBeam_RC_ThreeTypesClass
                                {
                                    pos = posText,
                                    pos_name = getNodeAttributeString(children[n], "pos_name"),
                                    D_main = getNodeAttributeString(children[n], "D_main"),
                                    D_2nd_main = getNodeAttributeString(children[n], "D_2nd_main"),
                                    D_stirrup = getNodeAttributeString(children[n], "D_stirrup"),
                                    D_web = getNodeAttributeString(children[n], "D_web"),
                                    D_bar_spacing = getNodeAttributeString(children[n], "D_bar_spacing"),
                                    strength_main = getNodeAttributeString(children[n], "strength_main"),
                                    strength_2nd_main = getNodeAttributeString(children[n], "strength_2nd_main"),
                                    strength_stirrup = getNodeAttributeString(children[n], "strength_stirrup"),
                                    strength_web = getNodeAttributeString(children[n], "strength_web"),
                                    strength_bar_spacing = getNodeAttributeString(children[n], "strength_bar_spacing"),
                                    N_main_top_1st = getNodeAttributeInt(children[n], "N_main_top_1st"),
                                    N_main_top_2nd = getNodeAttributeInt(children[n], "N_main_top_2nd"),
                                    N_main_top_3rd = getNodeAttributeInt(children[n], "N_main_top_3rd"),
                                    N_main_bottom_1st = getNodeAttributeInt(children[n], "N_main_bottom_1st"),
                                    N_main_bottom_2nd = getNodeAttributeInt(children[n], "N_main_bottom_2nd"),
                                    N_main_bottom_3rd = getNodeAttributeInt(children[n], "N_main_bottom_3rd"),
                                    N_2nd_main_top_1st = getNodeAttributeInt(children[n], "N_2nd_main_top_1st"),
                                    N_2nd_main_top_2nd = getNodeAttributeInt(children[n], "N_2nd_main_top_2nd"),
                                    N_2nd_main_top_3rd = getNodeAttributeInt(children[n], "N_2nd_main_top_3rd"),
                                    N_2nd_main_bottom_1st = getNodeAttributeInt(children[n], "N_2nd_main_bottom_1st"),
                                    N_2nd_main_bottom_2nd = getNodeAttributeInt(children[n], "N_2nd_main_bottom_2nd"),
                                    N_2nd_main_bottom_3rd = getNodeAttributeInt(children[n], "N_2nd_main_bottom_3rd"),
                                    N_stirrup = getNodeAttributeInt(children[n], "N_stirrup"),
                                    pitch_stirrup = this.getNodeAttributeDouble(children[n], "pitch_stirrup"),
                                    N_web = getNodeAttributeInt(children[n], "N_web"),
                                    N_bar_spacing = getNodeAttributeInt(children[n], "N_bar_spacing"),
                                    pitch_bar_spacing = this.getNodeAttributeDouble(children[n], "pitch_bar_spacing")
                                };
                            }
                            else if (isStartEnd)
                            {
                                // Mapping for the two-slot StartEnd array: START goes to 0 and END
                                // goes to 1. Other values reuse the previous index.
                                posText = getNodeAttributeString(children[n], "pos");
                                // With ReadUpLow true, pos="START" selects slot 0 and pos="END"
                                // selects slot 1. Any other text, including "CENTER", keeps the
                                // index already in effect for this bar element.
                                if (posText == "START")
                                {
                                    index = 0;
                                }

                                if (posText == "END")
                                {
                                    index = 1;
                                }

                                if (!ReadUpLow)
                                {
                                    if (posText.ToUpper() == "START")
                                    {
                                        index = 0;
                                    }

                                    if (posText.ToUpper() == "END")
                                    {
                                        index = 1;
                                    }
                                }

                                // Each StartEnd entry is built whole from one child, with pos
                                // keeping the file's text. A second child with the same pos
                                // replaces the earlier entry entirely rather than merging fields.
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeam_RC_StartEnd[index] = new StbModelClass.StbSectionsClass.StbSecBeam_RC.StbSecBarArrangementBeam_RCClass.StbSecBarBeam_RC_StartEndClass
                                {
                                    pos = posText,
                                    pos_name = getNodeAttributeString(children[n], "pos_name"),
                                    D_main = getNodeAttributeString(children[n], "D_main"),
                                    D_2nd_main = getNodeAttributeString(children[n], "D_2nd_main"),
                                    D_stirrup = getNodeAttributeString(children[n], "D_stirrup"),
                                    D_web = getNodeAttributeString(children[n], "D_web"),
                                    D_bar_spacing = getNodeAttributeString(children[n], "D_bar_spacing"),
                                    strength_main = getNodeAttributeString(children[n], "strength_main"),
                                    strength_2nd_main = getNodeAttributeString(children[n], "strength_2nd_main"),
                                    strength_stirrup = getNodeAttributeString(children[n], "strength_stirrup"),
                                    strength_web = getNodeAttributeString(children[n], "strength_web"),
                                    strength_bar_spacing = getNodeAttributeString(children[n], "strength_bar_spacing"),
                                    N_main_top_1st = getNodeAttributeInt(children[n], "N_main_top_1st"),
                                    N_main_top_2nd = getNodeAttributeInt(children[n], "N_main_top_2nd"),
                                    N_main_top_3rd = getNodeAttributeInt(children[n], "N_main_top_3rd"),
                                    N_main_bottom_1st = getNodeAttributeInt(children[n], "N_main_bottom_1st"),
                                    N_main_bottom_2nd = getNodeAttributeInt(children[n], "N_main_bottom_2nd"),
                                    N_main_bottom_3rd = getNodeAttributeInt(children[n], "N_main_bottom_3rd"),
                                    N_2nd_main_top_1st = getNodeAttributeInt(children[n], "N_2nd_main_top_1st"),
                                    N_2nd_main_top_2nd = getNodeAttributeInt(children[n], "N_2nd_main_top_2nd"),
                                    N_2nd_main_top_3rd = getNodeAttributeInt(children[n], "N_2nd_main_top_3rd"),
                                    N_2nd_main_bottom_1st = getNodeAttributeInt(children[n], "N_2nd_main_bottom_1st"),
                                    N_2nd_main_bottom_2nd = getNodeAttributeInt(children[n], "N_2nd_main_bottom_2nd"),
                                    N_2nd_main_bottom_3rd = getNodeAttributeInt(children[n], "N_2nd_main_bottom_3rd"),
                                    N_stirrup = getNodeAttributeInt(children[n], "N_stirrup"),
                                    pitch_stirrup = this.getNodeAttributeDouble(children[n], "pitch_stirrup"),
                                    N_web = getNodeAttributeInt(children[n], "N_web"),
                                    N_bar_spacing = getNodeAttributeInt(children[n], "N_bar_spacing"),
                                    pitch_bar_spacing = this.getNodeAttributeDouble(children[n], "pitch_bar_spacing")
                                };
                            }
                            else if (isXReinforced)
                            {
                                // An XReinforced layout holds only the top and bottom main-bar
                                // counts.
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeamXReinforced.N_main_top = getNodeAttributeInt(children[n], "N_main_top");
                                // A repeated XReinforced child overwrites both counts, and the
                                // last child in list order wins.
                                beam.StbSecBarArrangementBeam_RC.StbSecBarBeamXReinforced.N_main_bottom = getNodeAttributeInt(children[n], "N_main_bottom");
                            }
                        }
                    }
                }

                // The beam is added only after all its children have been read, so the list never
                // holds a half-filled section from this loop.
                StbModel.StbSections.StbSecBeams_RC.Add(beam);
            }

            // Validation pass. It only reports names outside the accepted set and changes nothing
            // in the model. Each check uses a case-insensitive string.Compare whatever ReadUpLow
            // is set to. With ReadUpLow true, a name that differs only in case is therefore not
            // reported, even though the loading pass above did not read it.
            for (var i = 0; i < beamNodes.Count; i++)
            {
                // The accepted top-level attributes match the ones read into the beam object
                // above. Adding a field there needs a matching name here, or every file that uses
                // it will raise a warning.
                for (var a = 0; a < beamNodes[i].Attributes.Count; a++)
                {
                    // The flag starts as true and is cleared by any match, so each unknown
                    // attribute produces exactly one warning.
                    var unknownAttribute = true;
                    // string.Compare with ignoreCase true returns 0 for any case variant, so "ID"
                    // and "Id" both count as the id attribute. The tests are independent ifs, and
                    // the accepted names differ even ignoring case, so at most one of them clears
                    // the flag.
                    if (string.Compare(beamNodes[i].Attributes[a].Name, "id", true) == 0)
                    {
                        unknownAttribute = false;
                    }

                    if (string.Compare(beamNodes[i].Attributes[a].Name, "guid", true) == 0)
                    {
                        unknownAttribute = false;
                    }

                    if (string.Compare(beamNodes[i].Attributes[a].Name, "name", true) == 0)
                    {
                        unknownAttribute = false;
                    }

                    if (string.Compare(beamNodes[i].Attributes[a].Name, "floor", true) == 0)
                    {
                        unknownAttribute = false;
                    }

                    if (string.Compare(beamNodes[i].Attributes[a].Name, "kind_beam", true) == 0)
                    {
                        unknownAttribute = false;
                    }

                    if (string.Compare(beamNodes[i].Attributes[a].Name, "isFoundation", true) == 0)
                    {
                        unknownAttribute = false;
                    }

                    if (string.Compare(beamNodes[i].Attributes[a].Name, "isCanti", true) == 0)
                    {
                        unknownAttribute = false;
                    }

                    if (string.Compare(beamNodes[i].Attributes[a].Name, "isOutin", true) == 0)
                    {
                        unknownAttribute = false;
                    }

                    // strength_concrete is the last of the nine accepted names, one for each
                    // property set in the beam initializer of the loading pass.
                    if (string.Compare(beamNodes[i].Attributes[a].Name, "strength_concrete", true) == 0)
                    {
                        unknownAttribute = false;
                    }

                    if (unknownAttribute)
                    {
                        // The warning names the section label and the attribute as written in the
                        // file, in brackets.
                        add_Unknown(elmName + "に認識できない属性があります。[" + beamNodes[i].Attributes[a].Name + "]");
                    }
                }

                // Child nodes are checked by Name. Non-element nodes such as comments or
                // whitespace text, if present in ChildNodes, have names outside this set and are
                // reported as well.
                for (var c = 0; c < beamNodes[i].ChildNodes.Count; c++)
                {
                    // unknown is reused for this child's name test and then for each grandchild
                    // and attribute test below. Every use sets it to true before testing, so no
                    // result leaks from one check into the next.
                    var unknown = true;
                    // The two accepted child names of a beam are the same two the loading pass
                    // allocates containers for.
                    if (string.Compare(beamNodes[i].ChildNodes[c].Name, "StbSecFigureBeam_RC", true) == 0)
                    {
                        unknown = false;
                    }

                    if (string.Compare(beamNodes[i].ChildNodes[c].Name, "StbSecBarArrangementBeam_RC", true) == 0)
                    {
                        unknown = false;
                    }

                    // Warnings are issued in traversal order. For each beam its attributes come
                    // first, then each child in turn with that child's descendants, so the
                    // messages for one section stay together.
                    if (unknown)
                    {
                        add_Unknown(elmName + "に認識できない子要素があります。[" + beamNodes[i].ChildNodes[c].Name + "]");
                    }

                    // Only a recognised figure element has its own children and attributes
                    // checked. An unknown element gets a single warning and is not examined
                    // further.
                    if (string.Compare(beamNodes[i].ChildNodes[c].Name, "StbSecFigureBeam_RC", true) == 0)
                    {
                        // Each shape child of a figure element is checked by name. A child that is
                        // one of the three shape kinds then has its attributes checked. An
                        // unrecognised shape child is reported once, and its attributes are not
                        // examined.
                        for (var g = 0; g < beamNodes[i].ChildNodes[c].ChildNodes.Count; g++)
                        {
                            unknown = true;
                            if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Name, "StbSecBeam_RC_Straight", true) == 0)
                            {
                                unknown = false;
                            }

                            if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Name, "StbSecBeam_RC_Taper", true) == 0)
                            {
                                unknown = false;
                            }

                            if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Name, "StbSecBeam_RC_Haunch", true) == 0)
                            {
                                unknown = false;
                            }

                            if (unknown)
                            {
                                add_Unknown(elmName + "に認識できない子要素があります。[" + beamNodes[i].ChildNodes[c].ChildNodes[g].Name + "]");
                            }

                            // A straight shape accepts only width and depth and has no pos, unlike
                            // the taper and haunch entries.
                            if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Name, "StbSecBeam_RC_Straight", true) == 0)
                            {
                                for (var a = 0; a < beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes.Count; a++)
                                {
                                    unknown = true;
                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "width", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "depth", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (unknown)
                                    {
                                        add_Unknown(elmName + "に認識できない属性があります。[" + beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name + "]");
                                    }
                                }
                            }

                            // Taper and haunch entries share the same accepted set of pos, width
                            // and depth, which is exactly what the loading pass reads from them.
                            if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Name, "StbSecBeam_RC_Taper", true) == 0)
                            {
                                for (var a = 0; a < beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes.Count; a++)
                                {
                                    unknown = true;
                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "pos", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "width", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "depth", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (unknown)
                                    {
                                        add_Unknown(elmName + "に認識できない属性があります。[" + beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name + "]");
                                    }
                                }
                            }

                            // The haunch check is a separate if, not an else. Because the three
                            // shape names differ, only one of the three attribute checks runs for
                            // any given child.
                            if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Name, "StbSecBeam_RC_Haunch", true) == 0)
                            {
                                for (var a = 0; a < beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes.Count; a++)
                                {
                                    unknown = true;
                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "pos", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "width", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "depth", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (unknown)
                                    {
                                        add_Unknown(elmName + "に認識できない属性があります。[" + beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name + "]");
                                    }
                                }
                            }
                        }
                    }

                    // The attributes accepted on the bar-arrangement element match the eleven
                    // fields read from barNode in the loading pass.
                    if (string.Compare(beamNodes[i].ChildNodes[c].Name, "StbSecBarArrangementBeam_RC", true) == 0)
                    {
                        // The bar element's attributes are checked before its children, so its own
                        // attribute warnings come before those of its layout children.
                        for (var a = 0; a < beamNodes[i].ChildNodes[c].Attributes.Count; a++)
                        {
                            unknown = true;
                            if (string.Compare(beamNodes[i].ChildNodes[c].Attributes[a].Name, "depth_cover_left", true) == 0)
                            {
                                unknown = false;
                            }

                            if (string.Compare(beamNodes[i].ChildNodes[c].Attributes[a].Name, "depth_cover_right", true) == 0)
                            {
                                unknown = false;
                            }

                            if (string.Compare(beamNodes[i].ChildNodes[c].Attributes[a].Name, "depth_cover_top", true) == 0)
                            {
                                unknown = false;
                            }

                            if (string.Compare(beamNodes[i].ChildNodes[c].Attributes[a].Name, "depth_cover_bottom", true) == 0)
                            {
                                unknown = false;
                            }

                            if (string.Compare(beamNodes[i].ChildNodes[c].Attributes[a].Name, "interval", true) == 0)
                            {
                                unknown = false;
                            }

                            if (string.Compare(beamNodes[i].ChildNodes[c].Attributes[a].Name, "center_top", true) == 0)
                            {
                                unknown = false;
                            }

                            if (string.Compare(beamNodes[i].ChildNodes[c].Attributes[a].Name, "center_bottom", true) == 0)
                            {
                                unknown = false;
                            }

                            if (string.Compare(beamNodes[i].ChildNodes[c].Attributes[a].Name, "center_side", true) == 0)
                            {
                                unknown = false;
                            }

                            if (string.Compare(beamNodes[i].ChildNodes[c].Attributes[a].Name, "center_interval", true) == 0)
                            {
                                unknown = false;
                            }

                            if (string.Compare(beamNodes[i].ChildNodes[c].Attributes[a].Name, "length_bar_start", true) == 0)
                            {
                                unknown = false;
                            }

                            if (string.Compare(beamNodes[i].ChildNodes[c].Attributes[a].Name, "length_bar_end", true) == 0)
                            {
                                unknown = false;
                            }

                            if (unknown)
                            {
                                add_Unknown(elmName + "に認識できない属性があります。[" + beamNodes[i].ChildNodes[c].Attributes[a].Name + "]");
                            }
                        }

                        // Layout children get the same two-level treatment as shape children. The
                        // name is checked against the four accepted kinds, then the attributes of
                        // a recognised kind are checked against that kind's list.
                        for (var g = 0; g < beamNodes[i].ChildNodes[c].ChildNodes.Count; g++)
                        {
                            unknown = true;
                            if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Name, "StbSecBarBeam_RC_Same", true) == 0)
                            {
                                unknown = false;
                            }

                            if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Name, "StbSecBarBeam_RC_ThreeTypes", true) == 0)
                            {
                                unknown = false;
                            }

                            if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Name, "StbSecBarBeam_RC_StartEnd", true) == 0)
                            {
                                unknown = false;
                            }

                            if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Name, "StbSecBarBeamXReinforced", true) == 0)
                            {
                                unknown = false;
                            }

                            if (unknown)
                            {
                                add_Unknown(elmName + "に認識できない子要素があります。[" + beamNodes[i].ChildNodes[c].ChildNodes[g].Name + "]");
                            }

                            // Same accepts the full set of bar fields except pos and pos_name,
                            // because it has no position slot.
                            if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Name, "StbSecBarBeam_RC_Same", true) == 0)
                            {
                                for (var a = 0; a < beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes.Count; a++)
                                {
                                    unknown = true;
                                    // The Same list has twenty-seven names, one for each field
                                    // assigned in the Same fill step: five diameters, five
                                    // strengths, twelve layer counts, three further counts and two
                                    // pitches.
                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "D_main", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "D_2nd_main", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "D_stirrup", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "D_web", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "D_bar_spacing", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "strength_main", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "strength_2nd_main", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "strength_stirrup", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "strength_web", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "strength_bar_spacing", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_main_top_1st", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_main_top_2nd", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_main_top_3rd", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_main_bottom_1st", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_main_bottom_2nd", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_main_bottom_3rd", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_2nd_main_top_1st", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_2nd_main_top_2nd", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_2nd_main_top_3rd", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_2nd_main_bottom_1st", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_2nd_main_bottom_2nd", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_2nd_main_bottom_3rd", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_stirrup", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "pitch_stirrup", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_web", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_bar_spacing", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "pitch_bar_spacing", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (unknown)
                                    {
                                        add_Unknown(elmName + "に認識できない属性があります。[" + beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name + "]");
                                    }
                                }
                            }

                            // ThreeTypes and StartEnd accept the same fields as Same, plus pos and
                            // pos_name.
                            if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Name, "StbSecBarBeam_RC_ThreeTypes", true) == 0)
                            {
                                // ThreeTypes accepts twenty-nine names, the twenty-seven Same
                                // fields plus pos and pos_name, matching the object initializer
                                // used in the loading pass.
                                for (var a = 0; a < beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes.Count; a++)
                                {
                                    unknown = true;
                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "pos", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "pos_name", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "D_main", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "D_2nd_main", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "D_stirrup", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "D_web", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "D_bar_spacing", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "strength_main", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "strength_2nd_main", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "strength_stirrup", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "strength_web", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "strength_bar_spacing", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_main_top_1st", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_main_top_2nd", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_main_top_3rd", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_main_bottom_1st", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_main_bottom_2nd", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_main_bottom_3rd", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_2nd_main_top_1st", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_2nd_main_top_2nd", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_2nd_main_top_3rd", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_2nd_main_bottom_1st", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_2nd_main_bottom_2nd", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_2nd_main_bottom_3rd", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_stirrup", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "pitch_stirrup", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_web", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_bar_spacing", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "pitch_bar_spacing", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (unknown)
                                    {
                                        add_Unknown(elmName + "に認識できない属性があります。[" + beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name + "]");
                                    }
                                }
                            }

                            // StartEnd is validated against an identical twenty-nine-name list, so
                            // a field added to one positional layout needs adding to both lists to
                            // avoid warnings.
                            if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Name, "StbSecBarBeam_RC_StartEnd", true) == 0)
                            {
                                for (var a = 0; a < beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes.Count; a++)
                                {
                                    unknown = true;
                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "pos", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "pos_name", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "D_main", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "D_2nd_main", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "D_stirrup", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "D_web", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "D_bar_spacing", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "strength_main", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "strength_2nd_main", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "strength_stirrup", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "strength_web", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "strength_bar_spacing", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_main_top_1st", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_main_top_2nd", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_main_top_3rd", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_main_bottom_1st", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_main_bottom_2nd", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_main_bottom_3rd", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_2nd_main_top_1st", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_2nd_main_top_2nd", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_2nd_main_top_3rd", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_2nd_main_bottom_1st", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_2nd_main_bottom_2nd", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_2nd_main_bottom_3rd", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_stirrup", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "pitch_stirrup", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_web", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_bar_spacing", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "pitch_bar_spacing", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (unknown)
                                    {
                                        add_Unknown(elmName + "に認識できない属性があります。[" + beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name + "]");
                                    }
                                }
                            }

                            // XReinforced accepts only the two main-bar counts read in the loading
                            // pass.
                            if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Name, "StbSecBarBeamXReinforced", true) == 0)
                            {
                                for (var a = 0; a < beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes.Count; a++)
                                {
                                    unknown = true;
                                    // The names here are N_main_top and N_main_bottom with no
                                    // layer suffix, unlike the counts of the other three layouts.
                                    // An attribute such as N_main_top_1st on this element is
                                    // therefore reported.
                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_main_top", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (string.Compare(beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name, "N_main_bottom", true) == 0)
                                    {
                                        unknown = false;
                                    }

                                    if (unknown)
                                    {
                                        add_Unknown(elmName + "に認識できない属性があります。[" + beamNodes[i].ChildNodes[c].ChildNodes[g].Attributes[a].Name + "]");
                                    }
                                }
                            }
                        }
                    }
                }
            }

            // Final 100% report. It is reached only when at least one node was found, after the
            // validation warnings have been issued.
            this.pGauge(elmName + " 読み込み", 100);
        }
    }
}
