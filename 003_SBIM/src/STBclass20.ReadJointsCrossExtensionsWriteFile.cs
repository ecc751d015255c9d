/*
 * Reads cross-shaped column joints and extension data from a parsed ST_BRIDGE XML document into
 * the in-memory model, and writes the model back out as a new XML file through WriteFile. Each
 * reader and writer first stores its section label in the shared elmName field and reports
 * percentages through start_Progress, so an exception caught in WriteFile can name the section
 * that was running. Element names are matched exactly, and also case-insensitively by upper-casing
 * when ReadUpLow is false. WriteFile builds the document in memory, calls the section writers in a
 * fixed order that sets the element order in the saved file, and hands each writer the parent
 * element it appends to.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Xml;

public partial class STBclass20
{
    /// <summary>
    /// Builds one StbJointColumnShapeCrossClass per StbJointColumnShapeCross element and appends it
    /// to StbModel.StbJoints.StbJointColumnsShapeCross. Each joint's children are walked twice. The
    /// first pass assigns an empty part object for every recognised child kind. The second pass
    /// replaces that object with one filled from the child's attributes. Children with other names
    /// are ignored, and when a joint has two children of the same kind the later one wins, because
    /// each assignment overwrites the property.
    /// </summary>
    private void StbJointColumnSizeCross_Read(XmlDocument XmlStb)
    {
        // elmName holds the section name for progress text and for the error message built in
        // WriteFile, so it must be set before any work that can throw.
        elmName = "Ｓ柱継手・＋形(StbJointColumnShapeCross)";
        // Progress starts at 0, and it stays there when no matching element is found, because it
        // is only advanced inside the loop below.
        start_Progress(elmName + @" 読み込み", 0);

        // When this list is empty nothing below runs, so the joint list in the model is neither
        // created nor changed.
        XmlNodeList NodeList02 = getNodeList(XmlStb, "StbJointColumnShapeCross");

        if (NodeList02.Count > 0)
        {
            // The list is created only when absent, so joints read here are appended after any
            // joints already in the model rather than replacing them.
            if (StbModel.StbJoints.StbJointColumnsShapeCross == null)
            {
                StbModel.StbJoints.StbJointColumnsShapeCross = new List<STBclass20.StbModelClass.StbJointsClass.StbJointColumnShapeCrossClass>();
            }

            for (int i = 0; i < NodeList02.Count; i++)
            {
                // The percentage counts the joint about to be read. With 4 elements it reports 25,
                // 50, 75 and 100, so the last joint reports 100 before it is parsed.
                start_Progress(elmName + @" 読み込み", (int)((double)(i + 1) / NodeList02.Count * 100));
                // id, joint_name and joint_mark come from the joint element itself. The seven part
                // properties are filled from its child elements in the two passes that follow.
                STBclass20.StbModelClass.StbJointsClass.StbJointColumnShapeCrossClass CrossJoint = new STBclass20.StbModelClass.StbJointsClass.StbJointColumnShapeCrossClass
                {
                    id = getAtt_int(NodeList02[i], "id"),
                    joint_name = getAtt_str(NodeList02[i], "joint_name"),
                    joint_mark = getAtt_str(NodeList02[i], "joint_mark"),
                };

                // First pass: it only creates placeholder part objects and reads no attributes.
                // The second pass assigns a new object for the same child, so every placeholder
                // for a recognised child is replaced.
                for (Int32 j = 0; j < NodeList02[i].ChildNodes.Count; j++)
                {
                    switch (NodeList02[i].ChildNodes[j].Name)
                    {
                        case "StbJointShapeCross":
                            CrossJoint.StbJointShapeCross = new STBclass20.StbModelClass.StbJointsClass.StbJointColumnShapeCrossClass.StbJointShapeCrossClass();
                            break;
                        case "StbJointShapeCrossXFlange":
                            CrossJoint.StbJointShapeCrossXFlange = new STBclass20.StbModelClass.StbJointsClass.StbJointColumnShapeCrossClass.StbJointShapeCrossXFlangeClass();
                            break;
                        case "StbJointShapeCrossXWebLong":
                            CrossJoint.StbJointShapeCrossXWebLong = new STBclass20.StbModelClass.StbJointsClass.StbJointColumnShapeCrossClass.StbJointShapeCrossXWebLongClass();
                            break;
                        case "StbJointShapeCrossXWebShort":
                            CrossJoint.StbJointShapeCrossXWebShort = new STBclass20.StbModelClass.StbJointsClass.StbJointColumnShapeCrossClass.StbJointShapeCrossXWebShortClass();
                            break;
                        case "StbJointShapeCrossYFlange":
                            CrossJoint.StbJointShapeCrossYFlange = new STBclass20.StbModelClass.StbJointsClass.StbJointColumnShapeCrossClass.StbJointShapeCrossYFlangeClass();
                            break;
                        case "StbJointShapeCrossYWebLong":
                            CrossJoint.StbJointShapeCrossYWebLong = new STBclass20.StbModelClass.StbJointsClass.StbJointColumnShapeCrossClass.StbJointShapeCrossYWebLongClass();
                            break;
                        case "StbJointShapeCrossYWebShort":
                            CrossJoint.StbJointShapeCrossYWebShort = new STBclass20.StbModelClass.StbJointsClass.StbJointColumnShapeCrossClass.StbJointShapeCrossYWebShortClass();
                            break;
                    }
                    // With ReadUpLow false the name is compared again after ToUpper, so any mix of
                    // upper and lower case matches like the exact spelling. With ReadUpLow true
                    // only the exact case in the switch above is accepted.
                    if (!ReadUpLow)
                    {
                        switch (NodeList02[i].ChildNodes[j].Name.ToUpper()) // 大文字に変換
                        {
                            case "STBJOINTSHAPECROSS":
                                CrossJoint.StbJointShapeCross = new STBclass20.StbModelClass.StbJointsClass.StbJointColumnShapeCrossClass.StbJointShapeCrossClass();
                                // continue only ends this child's iteration, because nothing
                                // follows the switch in the loop body.
                                continue;
                            case "STBJOINTSHAPECROSSXFLANGE":
                                CrossJoint.StbJointShapeCrossXFlange = new STBclass20.StbModelClass.StbJointsClass.StbJointColumnShapeCrossClass.StbJointShapeCrossXFlangeClass();
                                continue;
                            case "STBJOINTSHAPECROSSXWEBLONG":
                                CrossJoint.StbJointShapeCrossXWebLong = new STBclass20.StbModelClass.StbJointsClass.StbJointColumnShapeCrossClass.StbJointShapeCrossXWebLongClass();
                                continue;
                            case "STBJOINTSHAPECROSSXWEBSHORT":
                                CrossJoint.StbJointShapeCrossXWebShort = new STBclass20.StbModelClass.StbJointsClass.StbJointColumnShapeCrossClass.StbJointShapeCrossXWebShortClass();
                                continue;
                            case "STBJOINTSHAPECROSSYFLANGE":
                                CrossJoint.StbJointShapeCrossYFlange = new STBclass20.StbModelClass.StbJointsClass.StbJointColumnShapeCrossClass.StbJointShapeCrossYFlangeClass();
                                continue;
                            case "STBJOINTSHAPECROSSYWEBLONG":
                                CrossJoint.StbJointShapeCrossYWebLong = new STBclass20.StbModelClass.StbJointsClass.StbJointColumnShapeCrossClass.StbJointShapeCrossYWebLongClass();
                                continue;
                            case "STBJOINTSHAPECROSSYWEBSHORT":
                                CrossJoint.StbJointShapeCrossYWebShort = new STBclass20.StbModelClass.StbJointsClass.StbJointColumnShapeCrossClass.StbJointShapeCrossYWebShortClass();
                                continue;
                        }
                    }
                }
                // 子ノード
                for (int j = 0; j < NodeList02[i].ChildNodes.Count; j++)
                {
                    // The seven flags are reset for every child, so each child selects at most one
                    // part kind. An exact match and an upper-cased match for the same name set the
                    // same flag.
                    bool StbJointShapeCross = false;
                    bool StbJointShapeCrossXFlange = false;
                    bool StbJointShapeCrossXWebLong = false;
                    bool StbJointShapeCrossXWebShort = false;
                    bool StbJointShapeCrossYFlange = false;
                    bool StbJointShapeCrossYWebLong = false;
                    bool StbJointShapeCrossYWebShort = false;

                    switch (NodeList02[i].ChildNodes[j].Name)
                    {
                        case "StbJointShapeCross":
                            StbJointShapeCross = true;
                            break;
                        case "StbJointShapeCrossXFlange":
                            StbJointShapeCrossXFlange = true;
                            break;
                        case "StbJointShapeCrossXWebLong":
                            StbJointShapeCrossXWebLong = true;
                            break;
                        case "StbJointShapeCrossXWebShort":
                            StbJointShapeCrossXWebShort = true;
                            break;
                        case "StbJointShapeCrossYFlange":
                            StbJointShapeCrossYFlange = true;
                            break;
                        case "StbJointShapeCrossYWebLong":
                            StbJointShapeCrossYWebLong = true;
                            break;
                        case "StbJointShapeCrossYWebShort":
                            StbJointShapeCrossYWebShort = true;
                            break;
                    }
                    // Applies the same case rule as the first pass, so both passes recognise the
                    // same set of children.
                    if (!ReadUpLow)
                    {
                        switch (NodeList02[i].ChildNodes[j].Name.ToUpper()) // 大文字に変換
                        {
                            case "STBJOINTSHAPECROSS":
                                StbJointShapeCross = true;
                                break;
                            case "STBJOINTSHAPECROSSXFLANGE":
                                StbJointShapeCrossXFlange = true;
                                break;
                            case "STBJOINTSHAPECROSSXWEBLONG":
                                StbJointShapeCrossXWebLong = true;
                                break;
                            case "STBJOINTSHAPECROSSXWEBSHORT":
                                StbJointShapeCrossXWebShort = true;
                                break;
                            case "STBJOINTSHAPECROSSYFLANGE":
                                StbJointShapeCrossYFlange = true;
                                break;
                            case "STBJOINTSHAPECROSSYWEBLONG":
                                StbJointShapeCrossYWebLong = true;
                                break;
                            case "STBJOINTSHAPECROSSYWEBSHORT":
                                StbJointShapeCrossYWebShort = true;
                                break;
                        }
                    }

                    // The else-if chain acts on the single flag set for this child. A child with
                    // no flag falls through and is skipped.
                    if (StbJointShapeCross)
                    {
                        XmlNode NodeList03 = NodeList02[i].ChildNodes[j];
                        // The cross part carries strength_plate, strength_bolt and name_bolt as
                        // strings and offset_HY, offset_HX and clearance as doubles. The
                        // placeholder from the first pass is replaced, not updated.
                        CrossJoint.StbJointShapeCross = new STBclass20.StbModelClass.StbJointsClass.StbJointColumnShapeCrossClass.StbJointShapeCrossClass
                        {
                            strength_plate = getAtt_str(NodeList03, "strength_plate"),
                            strength_bolt = getAtt_str(NodeList03, "strength_bolt"),
                            name_bolt = getAtt_str(NodeList03, "name_bolt"),
                            offset_HY = getAtt_double(NodeList03, "offset_HY"),
                            offset_HX = getAtt_double(NodeList03, "offset_HX"),
                            clearance = getAtt_double(NodeList03, "clearance"),
                        };
                    }
                    else if (StbJointShapeCrossXFlange)
                    {
                        XmlNode NodeList03 = NodeList02[i].ChildNodes[j];
                        // The X and Y flange parts share one attribute set. nf and mf are read as
                        // integers, isZigzag through getAtt_bool with false as its third argument,
                        // and g1, g2, pitch, e1, e2, the inside and outside plate sizes and
                        // bolt_length as doubles.
                        CrossJoint.StbJointShapeCrossXFlange = new STBclass20.StbModelClass.StbJointsClass.StbJointColumnShapeCrossClass.StbJointShapeCrossXFlangeClass
                        {
                            isZigzag = getAtt_bool(NodeList03, "isZigzag", false),
                            nf = getAtt_int(NodeList03, "nf"),
                            mf = getAtt_int(NodeList03, "mf"),
                            g1 = getAtt_double(NodeList03, "g1"),
                            g2 = getAtt_double(NodeList03, "g2"),
                            pitch = getAtt_double(NodeList03, "pitch"),
                            e1 = getAtt_double(NodeList03, "e1"),
                            e2 = getAtt_double(NodeList03, "e2"),
                            outside_thickness = getAtt_double(NodeList03, "outside_thickness"),
                            outside_width = getAtt_double(NodeList03, "outside_width"),
                            outside_length = getAtt_double(NodeList03, "outside_length"),
                            inside_thickness = getAtt_double(NodeList03, "inside_thickness"),
                            inside_width = getAtt_double(NodeList03, "inside_width"),
                            inside_length = getAtt_double(NodeList03, "inside_length"),
                            bolt_length = getAtt_double(NodeList03, "bolt_length"),
                        };
                    }
                    else if (StbJointShapeCrossXWebLong)
                    {
                        XmlNode NodeList03 = NodeList02[i].ChildNodes[j];
                        // The four web parts (X and Y, long and short) share one attribute set: mw
                        // and nw as integers, and pitch_depth, pitch, e1, e2, the plate sizes and
                        // bolt_length as doubles.
                        CrossJoint.StbJointShapeCrossXWebLong = new STBclass20.StbModelClass.StbJointsClass.StbJointColumnShapeCrossClass.StbJointShapeCrossXWebLongClass
                        {
                            mw = getAtt_int(NodeList03, "mw"),
                            nw = getAtt_int(NodeList03, "nw"),
                            pitch_depth = getAtt_double(NodeList03, "pitch_depth"),
                            pitch = getAtt_double(NodeList03, "pitch"),
                            e1 = getAtt_double(NodeList03, "e1"),
                            e2 = getAtt_double(NodeList03, "e2"),
                            plate_thickness = getAtt_double(NodeList03, "plate_thickness"),
                            plate_width = getAtt_double(NodeList03, "plate_width"),
                            plate_length = getAtt_double(NodeList03, "plate_length"),
                            bolt_length = getAtt_double(NodeList03, "bolt_length"),
                        };
                    }
                    else if (StbJointShapeCrossXWebShort)
                    {
                        XmlNode NodeList03 = NodeList02[i].ChildNodes[j];
                        CrossJoint.StbJointShapeCrossXWebShort = new STBclass20.StbModelClass.StbJointsClass.StbJointColumnShapeCrossClass.StbJointShapeCrossXWebShortClass
                        {
                            mw = getAtt_int(NodeList03, "mw"),
                            nw = getAtt_int(NodeList03, "nw"),
                            pitch_depth = getAtt_double(NodeList03, "pitch_depth"),
                            pitch = getAtt_double(NodeList03, "pitch"),
                            e1 = getAtt_double(NodeList03, "e1"),
                            e2 = getAtt_double(NodeList03, "e2"),
                            plate_thickness = getAtt_double(NodeList03, "plate_thickness"),
                            plate_width = getAtt_double(NodeList03, "plate_width"),
                            plate_length = getAtt_double(NodeList03, "plate_length"),
                            bolt_length = getAtt_double(NodeList03, "bolt_length"),
                        };
                    }
                    else if (StbJointShapeCrossYFlange)
                    {
                        XmlNode NodeList03 = NodeList02[i].ChildNodes[j];
                        // Same attribute set as the X flange, stored in the Y flange property.
                        CrossJoint.StbJointShapeCrossYFlange = new STBclass20.StbModelClass.StbJointsClass.StbJointColumnShapeCrossClass.StbJointShapeCrossYFlangeClass
                        {
                            isZigzag = getAtt_bool(NodeList03, "isZigzag", false),
                            nf = getAtt_int(NodeList03, "nf"),
                            mf = getAtt_int(NodeList03, "mf"),
                            g1 = getAtt_double(NodeList03, "g1"),
                            g2 = getAtt_double(NodeList03, "g2"),
                            pitch = getAtt_double(NodeList03, "pitch"),
                            e1 = getAtt_double(NodeList03, "e1"),
                            e2 = getAtt_double(NodeList03, "e2"),
                            outside_thickness = getAtt_double(NodeList03, "outside_thickness"),
                            outside_width = getAtt_double(NodeList03, "outside_width"),
                            outside_length = getAtt_double(NodeList03, "outside_length"),
                            inside_thickness = getAtt_double(NodeList03, "inside_thickness"),
                            inside_width = getAtt_double(NodeList03, "inside_width"),
                            inside_length = getAtt_double(NodeList03, "inside_length"),
                            bolt_length = getAtt_double(NodeList03, "bolt_length"),
                        };
                    }
                    else if (StbJointShapeCrossYWebLong)
                    {
                        XmlNode NodeList03 = NodeList02[i].ChildNodes[j];
                        CrossJoint.StbJointShapeCrossYWebLong = new STBclass20.StbModelClass.StbJointsClass.StbJointColumnShapeCrossClass.StbJointShapeCrossYWebLongClass
                        {
                            mw = getAtt_int(NodeList03, "mw"),
                            nw = getAtt_int(NodeList03, "nw"),
                            pitch_depth = getAtt_double(NodeList03, "pitch_depth"),
                            pitch = getAtt_double(NodeList03, "pitch"),
                            e1 = getAtt_double(NodeList03, "e1"),
                            e2 = getAtt_double(NodeList03, "e2"),
                            plate_thickness = getAtt_double(NodeList03, "plate_thickness"),
                            plate_width = getAtt_double(NodeList03, "plate_width"),
                            plate_length = getAtt_double(NodeList03, "plate_length"),
                            bolt_length = getAtt_double(NodeList03, "bolt_length"),
                        };
                    }
                    else if (StbJointShapeCrossYWebShort)
                    {
                        XmlNode NodeList03 = NodeList02[i].ChildNodes[j];
                        CrossJoint.StbJointShapeCrossYWebShort = new STBclass20.StbModelClass.StbJointsClass.StbJointColumnShapeCrossClass.StbJointShapeCrossYWebShortClass
                        {
                            mw = getAtt_int(NodeList03, "mw"),
                            nw = getAtt_int(NodeList03, "nw"),
                            pitch_depth = getAtt_double(NodeList03, "pitch_depth"),
                            pitch = getAtt_double(NodeList03, "pitch"),
                            e1 = getAtt_double(NodeList03, "e1"),
                            e2 = getAtt_double(NodeList03, "e2"),
                            plate_thickness = getAtt_double(NodeList03, "plate_thickness"),
                            plate_width = getAtt_double(NodeList03, "plate_width"),
                            plate_length = getAtt_double(NodeList03, "plate_length"),
                            bolt_length = getAtt_double(NodeList03, "bolt_length"),
                        };
                    }
                }
                // The joint is appended even when none of its children matched. In that case its
                // part properties keep whatever values the new object started with.
                StbModel.StbJoints.StbJointColumnsShapeCross.Add(CrossJoint);
            }
        }
    }

    /// <summary>
    /// Fills StbExtensions.StbExtension from StbExtension elements. Each extension keeps identifier
    /// and description and holds its StbExtObject children. Each object keeps objectName and
    /// objectID and holds its StbExtProperty children as key, type and value strings. At each level
    /// the lists are ensured in a first pass over the children and filled in a second pass, so Add
    /// only runs after a matching child has made the list non-null.
    /// </summary>
    private void StbExtensions_Read(XmlDocument XmlStb)
    {
        elmName = "拡張情報(StbExtensions)";
        // As in the joint reader, progress stays at 0 when there is nothing to read.
        start_Progress(elmName + @" 読み込み", 0);

        XmlNodeList NodeList01 = getNodeList(XmlStb, "StbExtension");
        // max counts every grandchild of each extension twice, because each object's children are
        // walked by two loops below and both of them advance now.
        int max = 0;
        int now = 0;
        for (int i = 0; i < NodeList01.Count; i++)
        {
            for (int j = 0; j < NodeList01[i].ChildNodes.Count; j++)
            {
                // Example: one extension holding one object with three properties gives max 6. The
                // first k loop reports 16, 33 and 50, and the second reports 66, 83 and 100.
                max = max + NodeList01[i].ChildNodes[j].ChildNodes.Count * 2;
            }
        }
        bool Check;
        Check = false;
        // With no StbExtension elements the extension list is neither created nor changed.
        if (NodeList01.Count > 0)
        {
            // An existing list is kept, so extensions read now are appended after earlier ones.
            if (StbExtensions.StbExtension == null) { StbExtensions.StbExtension = new List<STBclass20.StbExtensionsClass.StbExtensionClass>(); }

            for (int i = 0; i < NodeList01.Count; i++)
            {
                STBclass20.StbExtensionsClass.StbExtensionClass Extension = new STBclass20.StbExtensionsClass.StbExtensionClass
                {
                    identifier = getAtt_str(NodeList01[i], "identifier"),
                    description = getAtt_str(NodeList01[i], "description"),
                };

                // First pass over the extension's children. It creates the object list once any
                // child is a StbExtObject, using the same case rule as the joint reader.
                for (Int32 j = 0; j < NodeList01[i].ChildNodes.Count; j++)
                {
                    Check = false;
                    if (NodeList01[i].ChildNodes[j].Name == "StbExtObject")
                    {
                        Check = true;
                    }
                    if(!ReadUpLow)
                    {
                        if(NodeList01[i].ChildNodes[j].Name.ToUpper() == "STBEXTOBJECT")
                        {
                            Check = true;
                        }
                    }

                    if (Check)
                    {
                        if (Extension.StbExtObject == null) { Extension.StbExtObject = new List<STBclass20.StbExtensionsClass.StbExtensionClass.StbExtObjectClass>(); }
                    }
                }

                // Second pass: it builds one object per matching child. Other child nodes, such as
                // comments whose Name is "#comment", are skipped.
                for (Int32 j = 0; j < NodeList01[i].ChildNodes.Count; j++)
                {
                    Check = false;
                    if (NodeList01[i].ChildNodes[j].Name == "StbExtObject")
                    {
                        Check = true;
                    }
                    if(!ReadUpLow)
                    {
                        if(NodeList01[i].ChildNodes[j].Name.ToUpper() == "STBEXTOBJECT")
                        {
                            Check = true;
                        }
                    }
                    if (Check)
                    {
                        // objectName is read as a string and objectID as an integer through
                        // getAtt_int.
                        STBclass20.StbExtensionsClass.StbExtensionClass.StbExtObjectClass Object = new STBclass20.StbExtensionsClass.StbExtensionClass.StbExtObjectClass
                        {
                            objectName = getAtt_str(NodeList01[i].ChildNodes[j], "objectName"),
                            objectID = getAtt_int(NodeList01[i].ChildNodes[j], "objectID"),
                        };
                        // First pass over the object's children. It creates the property list when
                        // a StbExtProperty child is seen, and it also advances the shared progress
                        // counter.
                        for (Int32 k = 0; k < NodeList01[i].ChildNodes[j].ChildNodes.Count; k++)
                        {
                            now++;
                            // If max is 0 there are no grandchildren, so this division never runs
                            // with a zero denominator.
                            start_Progress(elmName + @" 読み込み", (int)((double)now / max * 100));

                            // Check is reused here. The enclosing if (Check) was evaluated on
                            // entry, so overwriting Check does not change whether the object is
                            // added at the end.
                            Check = false;
                            if (NodeList01[i].ChildNodes[j].ChildNodes[k].Name == "StbExtProperty")
                            {
                                Check = true;
                            }
                            if(!ReadUpLow)
                            {
                                if(NodeList01[i].ChildNodes[j].ChildNodes[k].Name.ToUpper() == "STBEXTPROPERTY")
                                {
                                    Check = true;
                                }
                            }

                            if (Check)
                            {
                                if (Object.StbExtProperty == null) { Object.StbExtProperty = new List<STBclass20.StbExtensionsClass.StbExtensionClass.StbExtObjectClass.StbExtPropertyClass>(); }
                            }
                        }
                        for (Int32 k = 0; k < NodeList01[i].ChildNodes[j].ChildNodes.Count; k++)
                        {
                            now++;
                            start_Progress(elmName + @" 読み込み", (int)((double)now / max * 100));

                            Check = false;
                            if (NodeList01[i].ChildNodes[j].ChildNodes[k].Name == "StbExtProperty")
                            {
                                Check = true;
                            }
                            if (!ReadUpLow)
                            {
                                if (NodeList01[i].ChildNodes[j].ChildNodes[k].Name.ToUpper() == "STBEXTPROPERTY")
                                {
                                    Check = true;
                                }
                            }
                            if (Check)
                            {
                                STBclass20.StbExtensionsClass.StbExtensionClass.StbExtObjectClass.StbExtPropertyClass Property = new STBclass20.StbExtensionsClass.StbExtensionClass.StbExtObjectClass.StbExtPropertyClass
                                {
                                    key = getAtt_str(NodeList01[i].ChildNodes[j].ChildNodes[k], "key"),
                                    type = getAtt_str(NodeList01[i].ChildNodes[j].ChildNodes[k], "type"),
                                    value = getAtt_str(NodeList01[i].ChildNodes[j].ChildNodes[k], "value"),
                                };

                                // The first k loop saw this same child and created the list, so it
                                // is non-null here.
                                Object.StbExtProperty.Add(Property);
                            }
                        }
                        // The object is added even when it had no property children. Its property
                        // list then stays as the new object started with it.
                        Extension.StbExtObject.Add(Object);
                    }
                }

                // Each extension is appended whether or not it held any StbExtObject children.
                StbExtensions.StbExtension.Add(Extension);
            }
        }
    }

    /// <summary>
    /// Adds str to unknownList only when it is not already present, so repeated calls with the same
    /// value record it once.
    /// </summary>
    private void add_Unknown(String str = "")
    {
        if (!unknownList.Contains(str) == true)
        {
            unknownList.Add(str);
        }
    }

    /// <summary>
    /// STBファイルを保存します。
    /// </summary>
    /// <param name="stbFile">STBファイルの保存先パス</param>
    /// <param name="form">進捗状況を表示するフォーム</param>
    /// <param name="encoding">エンコードの書式 規定値は"Shift_JIS"</param>
    /// <returns></returns>
    public String WriteFile(String stbFile, Form form = null, String encoding = "Shift_JIS")
    {
        // The method returns an empty string on success. On failure it returns the error code and
        // message, plus the name of the section being written when elmName is set.
        String result = "";
        // The stopwatch is started only when a form is given. The finally block uses it to keep
        // the progress form up for at least about one second.
        System.Diagnostics.Stopwatch progStackWatch = new System.Diagnostics.Stopwatch();

        try
        {
            // 進捗フォームを起動
            pb = null;
            // pb is cleared first so that a form from an earlier call is not reused. The gauge
            // starts only when a form is passed.
            if(form != null)
            {
                pb = form;
                progStackWatch.Start();
                pGaugeStart();
            }

            // The existing file is deleted before the document is built, so a failure before Save
            // leaves no file at stbFile.
            if (System.IO.File.Exists(stbFile) == true)
            {
                System.IO.File.Delete(stbFile);
            }

            // The whole document is built in memory and is written to disk only once, by Save near
            // the end of the try block.
            XmlDocument XmlStb = new XmlDocument();

            // XmlDocumentを作成
            elmName = "";

            // XMLの宣言を作成する
            XmlDeclaration xmlDec = XmlStb.CreateXmlDeclaration("1.0", encoding, null);
            // XmlDocument.Save uses the encoding named in this declaration when writing to a file,
            // so the encoding argument controls the bytes on disk.
            XmlStb.AppendChild(xmlDec);

            // ★ST_BRIDGEタグ(バージョン)
            elmName = "ST_BRIDGEタグ(バージョン)";
            // The root element takes its version attribute from the class's version field,
            // alongside the namespace attributes set here.
            XmlElement StbST_Bridge = XmlStb.CreateElement("ST_BRIDGE");
            StbST_Bridge.SetAttribute("xmlns:xsd", "http://www.w3.org/2001/XMLSchema");
            StbST_Bridge.SetAttribute("xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance");
            StbST_Bridge.SetAttribute("version", version);
            StbST_Bridge.SetAttribute("xmlns", "https://www.building-smart.or.jp/dl");
            // The root is appended at once so that write_StbCommon can attach StbCommon to it.
            // StbModel is attached later, so StbCommon comes first in the file.
            XmlStb.AppendChild(StbST_Bridge);

            // ★共通情報(StbCommon)
            write_StbCommon( XmlStb, StbST_Bridge);

            // ★StbModelタグ
            XmlElement StbModel = XmlStb.CreateElement("StbModel");

            // ★節(StbNodes)
            write_StbNodes(XmlStb, StbModel);

            // ★軸(StbAxes)
            write_StbAxes(XmlStb, StbModel);

            // ★階(StbStories)
            write_StbStories(XmlStb, StbModel);

            // The local XmlElement StbModel hides the model field of the same name, so model data
            // is reached through this.StbModel from here on. StbMembers is written only when the
            // member container is non-null. Each writer appends its own child, and the call order
            // fixes the order of those children in the file.
            if (this.StbModel.StbMembers != null)
            {
                // 部材情報
                XmlElement StbMembers = XmlStb.CreateElement("StbMembers");

                // ★杭(StbPiles)
                WriteStbPiles(XmlStb, StbMembers);
                WriteStbFoundationColumns(XmlStb, StbMembers);
                // ★基礎(StbFootings)
                WriteStbFootings(XmlStb, StbMembers);
                WriteStbStripFootings(XmlStb, StbMembers);
                // ★スラブ(StbSlabs)
                WriteStbSlabs(XmlStb, StbMembers);
                // ★柱(StbColumns)
                writeStbColumns(XmlStb, StbMembers);
                // ★間柱(StbPosts)
                writeStbPosts(XmlStb, StbMembers);
                // ★梁(StbGirders)
                writeStbGirders(XmlStb, StbMembers);
                // ★小梁(StbBeams)
                writeStbBeams(XmlStb, StbMembers);
                // ★ブレース(StbBraces)
                WriteStbBraces(XmlStb, StbMembers);
                // ★壁(StbWalls)
                WriteStbWalls(XmlStb, StbMembers);
                // ★開口(StbOpens)
                writeOpens(XmlStb, StbMembers);

                // ★パラペット(StbParapets)
                writeParapets(XmlStb, StbMembers);

                // StbMembers is attached after all its writers have run, even if none of them
                // appended anything.
                StbModel.AppendChild(StbMembers);
            }

            // Sections follow the same pattern as members: the element is created and attached
            // only when the model's section container is non-null, and the writer order sets the
            // child order.
            if(this.StbModel.StbSections != null)
            {
                // 各断面情報
                XmlElement StbSections = XmlStb.CreateElement("StbSections");

                // ★コンクリート杭形状(StbSecPileRC)
                WriteStbSecPile_RC(XmlStb, StbSections);
                // ★鋼管杭形状(StbSecPileSteel)
                WriteStbSecPile_S(XmlStb, StbSections);
                // ★既製杭形状(StbSecPileSteel)
                WriteStbSecPileProduct(XmlStb, StbSections);


                // ★基礎形状(StbSecFootingStep)
                section_foundation(XmlStb, StbSections);
                // ★スラブ形状(StbSecSlab)
                writeStbSlabElementList_RC(XmlStb, StbSections);
                writeStbSlabDeckElementList(XmlStb, StbSections);
                STBWritePlaneSlabPrecast(XmlStb, StbSections);
                // ★コンクリート柱および間柱形状
                WriteStbSecColumn_SRC(XmlStb, StbSections);
                Write_StbSecColumn_RC(XmlStb, StbSections);
                // ★鉄骨柱および間柱形状
                WriteStbSecColumn_S(XmlStb, StbSections);
                StbSecColumnCFT_write(XmlStb, StbSections);
                // ★柱・鉄骨材料
                WriteStbSecSteel(XmlStb, StbSections);

                // ★コンクリート梁形状（小梁）
                WriteStbSecBeam_RC(XmlStb, StbSections);
                // ★S梁形状
                WriteStbSecBeam_S(XmlStb, StbSections);
                WriteStbSecBeam_SRC(XmlStb, StbSections);
                // ★ブレース材料
                writeStbBraceElementList(XmlStb, StbSections);
                // ★壁形状
                STBWritePlaneWall_RC(XmlStb, StbSections);

                // ★開口タグ
                WriteStbSecOpen_RC(XmlStb, StbSections);
                WriteStbSecParapet_RC(XmlStb, StbSections);

                StbModel.AppendChild(StbSections);
            }

            // Joints are written last inside StbModel, including the cross-shaped column joints
            // that StbJointColumnSizeCross_Read fills.
            if(this.StbModel.StbJoints != null)
            {
                // 継手情報
                XmlElement StbJoints = XmlStb.CreateElement("StbJoints");

                // ★Ｓ柱継手(StbJointColumnSize)
                WriteStbJointColumnsShapeH(XmlStb, StbJoints);
                WriteStbJointBeamsShapeH(XmlStb, StbJoints);

                // ★Ｓ柱継手・＋形(StbJointColumnShapeCross)
                WriteStbJointColumnsShapeCross(XmlStb, StbJoints);
                WriteStbJointColumnsShapeT(XmlStb, StbJoints);

                StbModel.AppendChild(StbJoints);
            }

            // StbModel is attached only after nodes, axes, stories, members, sections and joints
            // are in place. It sits before the extensions, which WriteStbExtensions appends
            // directly to the root after it.
            StbST_Bridge.AppendChild(StbModel);
            
            // 追加情報
            // 拡張
            WriteStbExtensions(XmlStb, StbST_Bridge);
            // 保存
            XmlStb.Save(stbFile);
            XmlStb = null;
        }
        catch (Exception e)
        {
            // elmName still names the section whose write was running, and this text identifies it in
            // the message.
            result = "エラーコード： " + e.HResult + "\r\n" + e.Message 
                + (elmName == "" ? "" : "\r\n\r\n" + elmName + "タグの書き込みでエラーが発生しました。");
        }
        finally
        {
            // Without a form the stopwatch never started, so the wait loop is skipped entirely.
            if(form != null)
            {
                // The loop pumps Windows messages until more than 1000 ms have passed since the
                // gauge started, so a fast save still shows the progress form for about a second.
                // As a do-while, it runs at least once even when that time has already passed.
                do
                {
                    System.Windows.Forms.Application.DoEvents();
                } while (progStackWatch.ElapsedMilliseconds <= 1000);
                progStackWatch.Stop();
                // pGaugeEnd runs in finally, so the gauge is closed after a failed write as well
                // as after a successful one.
                pGaugeEnd();
            }
        }

        return result;
    }

    /// <summary>
    /// 共通情報(StbCommonClass)を書き込みます。
    /// </summary>
    private void write_StbCommon(XmlDocument XmlStb, XmlElement StbST_Bridge)
    {
        // Appends StbCommon under the root. guid and strength_concrete are written only when not
        // empty, while project_name and app_name are always written.
        elmName = "共通情報(StbCommon)";
        start_Progress(elmName + " 書き込み", 0);

        XmlElement Common = XmlStb.CreateElement("StbCommon");

        if (this.StbCommon.guid != "")
            Common.SetAttribute("guid", this.StbCommon.guid);
        Common.SetAttribute("project_name", this.StbCommon.project_name);
        Common.SetAttribute("app_name", this.StbCommon.app_name);
        if (this.StbCommon.strength_concrete != "")
            Common.SetAttribute("strength_concrete", this.StbCommon.strength_concrete);

        // 要素
        if (this.StbCommon.StbReinforcementStrengthList.StbReinforcementStrength.Count > 0)
        {
            // This element exists only when there is at least one entry, so an empty list writes
            // no StbReinforcementStrengthList tag.
            XmlElement List = XmlStb.CreateElement("StbReinforcementStrengthList");

            for (int i = 0; i < this.StbCommon.StbReinforcementStrengthList.StbReinforcementStrength.Count; i++)
            {
                XmlElement Child = XmlStb.CreateElement("StbReinforcementStrength");

                // D and strength are written as the stored strings, one StbReinforcementStrength
                // per entry in list order.
                Child.SetAttribute("D", this.StbCommon.StbReinforcementStrengthList.StbReinforcementStrength[i].D);
                Child.SetAttribute("strength", this.StbCommon.StbReinforcementStrengthList.StbReinforcementStrength[i].strength);

                List.AppendChild(Child);
            }
            Common.AppendChild(List);
        }

        StbST_Bridge.AppendChild(Common);

        // Unlike the node and story writers, this writer reports 100 whether or not anything was
        // written.
        start_Progress(elmName + " 書き込み", 100);
    }

    /// <summary>
    /// 節点(StbNodesClass)を書き込みます。
    /// </summary>
    private void write_StbNodes(XmlDocument XmlStb, XmlElement StbST_Bridge)
    {
        // Despite its name, the StbST_Bridge parameter receives the StbModel element from
        // WriteFile, so StbNodes is placed inside StbModel and not under the root.
        elmName = "節点(StbNodes)";
        start_Progress(elmName + " 書き込み", 0);
        //処理
        if (StbModel.StbNodes.StbNode.Count > 0)
        {
            // When the model has no nodes, no StbNodes element is written and progress stays at 0.
            XmlElement Nodes = XmlStb.CreateElement("StbNodes");

            for (int i = 0; i < StbModel.StbNodes.StbNode.Count; i++)
            {
                // Progress counts the nodes written. With 200 nodes the first reports 0, because
                // (1/200)*100 = 0.5 is truncated by the int cast, and the last reports 100.
                start_Progress(elmName + " 書き込み", (int)((double)(i + 1) / StbModel.StbNodes.StbNode.Count * 100));

                XmlElement Node = XmlStb.CreateElement("StbNode");

                // id, X, Y and Z are always written, each converted with ToString.
                Node.SetAttribute("id", StbModel.StbNodes.StbNode[i].id.ToString());
                if (StbModel.StbNodes.StbNode[i].guid != "")
                    Node.SetAttribute("guid", StbModel.StbNodes.StbNode[i].guid);
                Node.SetAttribute("X", StbModel.StbNodes.StbNode[i].X.ToString());
                Node.SetAttribute("Y", StbModel.StbNodes.StbNode[i].Y.ToString());
                Node.SetAttribute("Z", StbModel.StbNodes.StbNode[i].Z.ToString());
                if (StbModel.StbNodes.StbNode[i].kind != "")
                    Node.SetAttribute("kind", StbModel.StbNodes.StbNode[i].kind);
                // id_member is written only when it is positive, so 0 and negative values leave
                // the attribute out.
                if (StbModel.StbNodes.StbNode[i].id_member > 0)
                    Node.SetAttribute("id_member", StbModel.StbNodes.StbNode[i].id_member.ToString());

                Nodes.AppendChild(Node);
            }
            StbST_Bridge.AppendChild(Nodes);
            start_Progress(elmName + " 書き込み", 100);
        }
    }

    /// <summary>
    /// 軸(StbAxes)を書き込みます。
    /// </summary>
    private void write_StbAxes(XmlDocument XmlStb, XmlElement StbST_Bridge)
    {
        // Like write_StbNodes, this writer receives the StbModel element from WriteFile as its
        // parent.
        elmName = "軸(StbAxes)";
        start_Progress(elmName + " 書き込み", 0);

        // max sums the counts of all four axis kinds and is the denominator for the progress
        // below. With 2 parallel groups and 1 arc axis, max is 3, so the groups report 33 and 66
        // and the final call reports 100.
        int max = StbModel.StbAxes.StbParallelAxes.Count
                + StbModel.StbAxes.StbArcAxes.Count +StbModel.StbAxes.StbRadialAxes.Count +StbModel.StbAxes.StbDrawingAxes.Count;
        int now = 0;
        // StbAxes is created and attached when any of the four kinds has entries. Its children are
        // built by the parallel-group loop that follows.
        if (StbModel.StbAxes.StbParallelAxes.Count > 0
            ||StbModel.StbAxes.StbArcAxes.Count > 0
            ||StbModel.StbAxes.StbRadialAxes.Count > 0
            ||StbModel.StbAxes.StbDrawingAxes.Count > 0)
        {
            XmlElement StbAxes = XmlStb.CreateElement("StbAxes");

            XmlNodeList StbParallelAxes = getNodeList(XmlStb, "StbParallelAxes");
            if (StbModel.StbAxes.StbParallelAxes.Count > 0)
            {
                for (int i = 0; i < StbModel.StbAxes.StbParallelAxes.Count; i++)
                {
                    now++;
                    start_Progress(elmName + " 書き込み", (int)((double)now / max * 100));
                    // Each group becomes a StbParallelAxes element with group_name, X, Y and
                    // angle, holding one StbParallelAxis per axis in list order.
                    XmlElement StbParallelAxis = XmlStb.CreateElement("StbParallelAxes");
                    StbParallelAxis.SetAttribute("group_name", StbModel.StbAxes.StbParallelAxes[i].group_name.ToString());
                    StbParallelAxis.SetAttribute("X", StbModel.StbAxes.StbParallelAxes[i].X.ToString());
                    StbParallelAxis.SetAttribute("Y", StbModel.StbAxes.StbParallelAxes[i].Y.ToString());
                    StbParallelAxis.SetAttribute("angle", StbModel.StbAxes.StbParallelAxes[i].angle.ToString());
                    for (int j = 0; j < StbModel.StbAxes.StbParallelAxes[i].StbParallelAxis.Count; j++)
                    {
                        XmlElement Axis = XmlStb.CreateElement("StbParallelAxis");
                        Axis.SetAttribute("id", StbModel.StbAxes.StbParallelAxes[i].StbParallelAxis[j].id.ToString());
                        // guid is written only when not empty. id, name and distance are always
                        // written.
                        if (StbModel.StbAxes.StbParallelAxes[i].StbParallelAxis[j].guid != "")
                            Axis.SetAttribute("guid", StbModel.StbAxes.StbParallelAxes[i].StbParallelAxis[j].guid);
                        Axis.SetAttribute("name", StbModel.StbAxes.StbParallelAxes[i].StbParallelAxis[j].name.ToString());
                        Axis.SetAttribute("distance", StbModel.StbAxes.StbParallelAxes[i].StbParallelAxis[j].distance.ToString());
                        // StbNodeIdList is emitted only for axes that have at least one node id,
                        // with one StbNodeId per id.
                        if (StbModel.StbAxes.StbParallelAxes[i].StbParallelAxis[j].StbNodeIdList.StbNodeId.Count > 0)
                        {
                            XmlElement NodeIdList = XmlStb.CreateElement("StbNodeIdList");
                            for (int k=0;k< StbModel.StbAxes.StbParallelAxes[i].StbParallelAxis[j].StbNodeIdList.StbNodeId.Count; k++)
                            {
                                XmlElement NodeId = XmlStb.CreateElement("StbNodeId");
                                NodeId.SetAttribute("id", StbModel.StbAxes.StbParallelAxes[i].StbParallelAxis[j].StbNodeIdList.StbNodeId[k].id.ToString());
                                NodeIdList.AppendChild(NodeId);
                            }
                            Axis.AppendChild(NodeIdList);
                        }
                        StbParallelAxis.AppendChild(Axis);
                    }
                    StbAxes.AppendChild(StbParallelAxis);
                }
            }
            StbST_Bridge.AppendChild(StbAxes);
            start_Progress(elmName + " 書き込み", 100);
        }
    }

    /// <summary>
    /// 階(StbStoriesClass)を書き込みます。
    /// </summary>
    private void write_StbStories(XmlDocument XmlStb, XmlElement StbST_Bridge)
    {
        // The parent element received here is the StbModel element that WriteFile passes, so
        // StbStories lands inside StbModel.
        elmName = "階(StbStories)";
        start_Progress(elmName + " 書き込み", 0);
        //処理
        if (StbModel.StbStories.StbStory.Count > 0)
        {
            XmlElement Stories = XmlStb.CreateElement("StbStories");

            for (int i = 0; i < StbModel.StbStories.StbStory.Count; i++)
            {
                // The percentage counts the stories written so far, truncated by the int cast, in
                // the same way as the node writer.
                start_Progress(elmName + " 書き込み", (int)((double)(i+1) / StbModel.StbStories.StbStory.Count * 100));

                XmlElement Story = XmlStb.CreateElement("StbStory");

                Story.SetAttribute("id", StbModel.StbStories.StbStory[i].id.ToString());
                if (StbModel.StbStories.StbStory[i].guid != "")
                    Story.SetAttribute("guid", StbModel.StbStories.StbStory[i].guid);
                Story.SetAttribute("name", StbModel.StbStories.StbStory[i].name);
                Story.SetAttribute("height", StbModel.StbStories.StbStory[i].height.ToString());
                // name, height and kind are always written. id_dependence is written only when
                // non-zero, and strength_concrete only when not empty.
                Story.SetAttribute("kind", StbModel.StbStories.StbStory[i].kind);
                if (StbModel.StbStories.StbStory[i].id_dependence != 0)
                    Story.SetAttribute("id_dependence", StbModel.StbStories.StbStory[i].id_dependence.ToString());
                if (StbModel.StbStories.StbStory[i].strength_concrete != "")
                    Story.SetAttribute("strength_concrete", StbModel.StbStories.StbStory[i].strength_concrete);

                // 要素
                if (StbModel.StbStories.StbStory[i].StbNodeIdList.StbNodeId.Count > 0)
                {
                    // StbNodeIdList holds one StbNodeId per node id of the story and is emitted
                    // only when there is at least one.
                    XmlElement StbNodeIdList = XmlStb.CreateElement("StbNodeIdList");
                    for (int j = 0; j < StbModel.StbStories.StbStory[i].StbNodeIdList.StbNodeId.Count; j++)
                    {
                        XmlElement StbNodeId= XmlStb.CreateElement("StbNodeId");
                        StbNodeId.SetAttribute("id", StbModel.StbStories.StbStory[i].StbNodeIdList.StbNodeId[j].id.ToString());
                        StbNodeIdList.AppendChild(StbNodeId);
                    }
                    Story.AppendChild(StbNodeIdList);
                }
                Stories.AppendChild(Story);
            }
            StbST_Bridge.AppendChild(Stories);
            // As in write_StbNodes, 100 is reported only when stories exist. With no stories,
            // progress stays at 0.
            start_Progress(elmName + " 書き込み", 100);
        }
    }
}
