    /*
     * Reads three kinds of steel joint definitions from an ST-Bridge XML document into the shared
     * StbModel.StbJoints lists: H-section beam joints, H-section column joints and T-section
     * column joints. Each reader finds its joint nodes by tag name and reports progress through
     * SetProgressBarOperation, using a label kept in the shared elmName field. It builds one entry
     * per node from the node's id, joint_name and joint_mark attributes. The child elements are
     * then matched by name, exactly, and also ignoring case when ReadUpLow is false, and each
     * matched child fills one part object through the GetAttribute helpers. Each reader writes
     * only to its own list, which is created on first use, so the three readers do not touch each
     * other's entries.
     */
    using System;
    using System.Collections.Generic;
    using System.Windows.Forms;
    using System.Xml;

    /// <summary>
    /// ＳＴ－ＢｒｉｄｇｅモデルのStbJoints部分の要素クラス
    /// </summary>
    public partial class STBclass20
    {
        /// <summary>
        /// StbModel StbJoints StbJointBeamsShapeH 継手情報 軸部材の梁主材の継手情報 H形鋼(StbJointBeamsShapeH) 要素クラス
        /// </summary>
        void ReadStbJointBeamsShapeH(XmlDocument doc)
        {
            // The label is kept in the shared elmName field so that every progress message for this
            // section carries the same prefix.
            elmName = "Ｓ梁継手・Ｈ形(StbJointBeamShapeH)";
            // The bar is set to 0 under this section's label before the search, so with zero
            // matching nodes this is the only progress report the beam section makes.
            this.SetProgressBarOperation(elmName + " 読み込み", 0);
            // Each node found here becomes one StbJointBeamShapeH entry in the model, in document
            // order.
            XmlNodeList cs = this.getElementsByTagName(doc, "StbJointBeamShapeH");

            // When no node is found the list is left untouched, so it stays null if it was null
            // before, and a list already filled is not cleared.
            if (cs.Count > 0)
            {
                // The list is created only when missing, so entries from an earlier read are kept
                // and the new ones are appended after them.
                if (StbModel.StbJoints.StbJointBeamsShapeH == null)
                {
                    // Once created, the list is reused by every later call, so running this method
                    // twice on the same document adds every beam joint twice, with equal ids.
                    StbModel.StbJoints.StbJointBeamsShapeH = new List<StbModelClass.StbJointsClass.StbJointBeamShapeHClass>();
                }

                // Nodes are visited by index, so the i-th joint found lands at position i after
                // any entries that were already in the model list.
                for (int i = 0; i < cs.Count; i++)
                {
                    // Progress reaches 100 on the last node. With 3 nodes it goes 33, 66, 100,
                    // because the int cast truncates 33.3 and 66.6.
                    this.SetProgressBarOperation(elmName + " 読み込み", (int)(((double)(i + 1) / cs.Count) * 100.0));

                    // The id, joint_name and joint_mark attributes come from the joint node
                    // itself, and the detail parts come from its child elements below.
                    StbModelClass.StbJointsClass.StbJointBeamShapeHClass StbJointBeamsShapeH = new StbModelClass.StbJointsClass.StbJointBeamShapeHClass
                    {

                        id = this.GetAttributeInt(cs[i], "id"),
                        joint_name = this.GetAttributeString(cs[i], "joint_name"),
                        joint_mark = this.GetAttributeString(cs[i], "joint_mark"), 

                    };

                    // The first pass only records which parts are present by giving each one an
                    // empty object. The second pass replaces each of those objects with a filled
                    // one.
                    for (int j = 0; j < cs[i].ChildNodes.Count; j++)
                    {
                        // Whitespace, comment and unknown child nodes match no case and are
                        // skipped. A part that is not present stays null.
                        switch (cs[i].ChildNodes[j].Name)
                        {
                            // A switch compares whole strings, so StbJointShapeH does not also
                            // match StbJointShapeHFlange or StbJointShapeHWeb even though those
                            // names begin with it.
                            case "StbJointShapeH":
                                // The empty object holds only what its class gives by default, and
                                // no XML values, until the second pass replaces it.
                                StbJointBeamsShapeH.StbJointShapeH = new StbModelClass.StbJointsClass.StbJointBeamShapeHClass.StbJointShapeHClass();

                                break;
                            // The flange child is recognised here only when spelled exactly, and a
                            // spelling such as stbJointShapeHflange falls through to the
                            // upper-case switch below.
                            case "StbJointShapeHFlange":
                                StbJointBeamsShapeH.StbJointShapeHFlange = new StbModelClass.StbJointsClass.StbJointBeamShapeHClass.StbJointShapeHFlangeClass();

                                break;
                            // The web child gets its own case, and whole-string matching keeps it
                            // apart from the flange case even though both names start with
                            // StbJointShapeH.
                            case "StbJointShapeHWeb":
                                StbJointBeamsShapeH.StbJointShapeHWeb = new StbModelClass.StbJointsClass.StbJointBeamShapeHClass.StbJointShapeHWebClass();

                                break;

                        }
                        // 上記にて、読み取ったElementの小文字anc大文字を区別しないなら、ここで小文字を区別しない
                        if (ReadUpLow == false)
                        {
                            // An exactly matching name also matches here after ToUpper, so that
                            // part is assigned twice with an equal empty object. A name that
                            // differs only in case is matched only here.
                            switch (cs[i].ChildNodes[j].Name.ToUpper())
                            {
                                // These constants are written fully in capitals because
                                // Name.ToUpper() never yields a lowercase letter, so a mixed-case
                                // constant here could never match.
                                case "STBJOINTSHAPEH":
                                    StbJointBeamsShapeH.StbJointShapeH = new StbModelClass.StbJointsClass.StbJointBeamShapeHClass.StbJointShapeHClass();

                                    break;
                                // For example, a child named stbjointshapehflange fails the exact
                                // switch above but becomes STBJOINTSHAPEHFLANGE here, so the
                                // flange part is still created.
                                case "STBJOINTSHAPEHFLANGE":
                                    StbJointBeamsShapeH.StbJointShapeHFlange = new StbModelClass.StbJointsClass.StbJointBeamShapeHClass.StbJointShapeHFlangeClass();

                                    break;
                                // When ReadUpLow is true this block is skipped, so the same
                                // lowercase web child leaves StbJointShapeHWeb null for this
                                // joint.
                                case "STBJOINTSHAPEHWEB":
                                    StbJointBeamsShapeH.StbJointShapeHWeb = new StbModelClass.StbJointsClass.StbJointBeamShapeHClass.StbJointShapeHWebClass();

                                    break;
                            }
                        }


                    }



                    // Any object created in the first pass is replaced here by a new object read
                    // from the same node. If a part element appears more than once, the last one
                    // wins.
                    for (int j = 0; j < cs[i].ChildNodes.Count; j++)
                    {
                        // The flags are reset for every child, so one child can never carry a
                        // match over to the next.
                        bool stbJointShapeH_fg = false;
                        // There is one flag per part, so the matching step, which may run in two
                        // switches, is kept apart from the reading step that follows it.
                        bool stbJointShapeHFlange_fg = false;
                        bool stbJointShapeHWeb_fg = false;


                        // The exact-name switch and the upper-case switch can both set the same
                        // flag, and that only sets it to true again.
                        switch (cs[i].ChildNodes[j].Name)
                        {
                            // These names must stay in step with the first pass so that both
                            // passes recognise the same children. Adding a name to only one pass
                            // would make the two disagree.
                            case "StbJointShapeH":
                                // The flag only records the match. Reading waits until both
                                // switches have run, so a child whose name differs only in case
                                // still reaches the same branch below.
                                stbJointShapeH_fg = true;

                                break;
                            case "StbJointShapeHFlange":
                                stbJointShapeHFlange_fg = true;

                                break;
                            case "StbJointShapeHWeb":
                                stbJointShapeHWeb_fg = true;

                                break;

                        }
                        // 上記にて、読み取ったElementの小文字anc大文字を区別しないなら、ここで小文字を区別しない
                        if (ReadUpLow == false)
                        {
                            // Name.ToUpper() turns a child spelled in any case, such as
                            // STBJOINTSHAPEH or stbJointShapeH, into the constant below, so each
                            // of these names matches when ReadUpLow is false.
                            switch (cs[i].ChildNodes[j].Name.ToUpper())
                            {
                                case "STBJOINTSHAPEH":
                                    stbJointShapeH_fg = true;

                                    break;
                                case "STBJOINTSHAPEHFLANGE":
                                    stbJointShapeHFlange_fg = true;

                                    break;
                                case "STBJOINTSHAPEHWEB":
                                    stbJointShapeHWeb_fg = true;

                                    break;
                            }
                        }


                        // The else-if chain fills at most one part per child node.
                        if (stbJointShapeH_fg == true)
                        {
                            // n is the matched child element, so the part's values come from its
                            // attributes and not from those of the joint node.
                            XmlNode n = cs[i].ChildNodes[j];
                            // The whole object is replaced, so an attribute missing from this
                            // child does not keep a value from an earlier child of the same name.
                            // Each field holds only what the helper returns for this node.
                            StbJointBeamsShapeH.StbJointShapeH = new StbModelClass.StbJointsClass.StbJointBeamShapeHClass.StbJointShapeHClass()
                            {

                                strength_plate = this.GetAttributeString(n, "strength_plate"),
                                strength_bolt = this.GetAttributeString(n, "strength_bolt"),
                                name_bolt = this.GetAttributeString(n, "name_bolt"),
                                clearance = this.GetAttributeDouble(n, "clearance")


                            };


                        }

                        else if (stbJointShapeHFlange_fg == true)
                        {
                            // The flange part reads fifteen attributes: isZigzag as a bool, nf and
                            // mf as ints, and g1, g2, pitch, e1, e2, the six outside_ and inside_
                            // values and bolt_length as doubles.
                            XmlNode n = cs[i].ChildNodes[j];
                            // isZigzag falls back to false when the attribute is not read. The
                            // other values come from the shared helpers unchanged.
                            StbJointBeamsShapeH.StbJointShapeHFlange = new StbModelClass.StbJointsClass.StbJointBeamShapeHClass.StbJointShapeHFlangeClass()
                            {

                                isZigzag = this.GetAttributeBool(n, "isZigzag", false),
                                nf = this.GetAttributeInt(n, "nf"),
                                mf = this.GetAttributeInt(n, "mf"),
                                g1 = this.GetAttributeDouble(n, "g1"),
                                g2 = this.GetAttributeDouble(n, "g2"),
                                pitch = this.GetAttributeDouble(n, "pitch"),
                                e1 = this.GetAttributeDouble(n, "e1"),
                                e2 = this.GetAttributeDouble(n, "e2"),
                                outside_thickness = this.GetAttributeDouble(n, "outside_thickness"),
                                outside_width = this.GetAttributeDouble(n, "outside_width"),
                                outside_length = this.GetAttributeDouble(n, "outside_length"),
                                inside_thickness = this.GetAttributeDouble(n, "inside_thickness"),
                                inside_width = this.GetAttributeDouble(n, "inside_width"),
                                inside_length = this.GetAttributeDouble(n, "inside_length"),
                                bolt_length = this.GetAttributeDouble(n, "bolt_length"),

                            };
                        }

                        else if (stbJointShapeHWeb_fg == true)
                        {
                            // The web part reads mw and nw as ints and eight values as doubles:
                            // pitch_depth, pitch, e1, e2, plate_thickness, plate_width,
                            // plate_length and bolt_length.
                            XmlNode n = cs[i].ChildNodes[j];
                            // The web pitch is stored apart from the flange pitch, because each
                            // lives in its own part object even though both attributes are named
                            // pitch.
                            StbJointBeamsShapeH.StbJointShapeHWeb = new StbModelClass.StbJointsClass.StbJointBeamShapeHClass.StbJointShapeHWebClass()
                            {

                                mw = this.GetAttributeInt(n, "mw"),
                                nw = this.GetAttributeInt(n, "nw"),
                                pitch_depth = this.GetAttributeDouble(n, "pitch_depth"),
                                pitch = this.GetAttributeDouble(n, "pitch"),
                                e1 = this.GetAttributeDouble(n, "e1"),
                                e2 = this.GetAttributeDouble(n, "e2"),
                                plate_thickness = this.GetAttributeDouble(n, "plate_thickness"),
                                plate_width = this.GetAttributeDouble(n, "plate_width"),
                                plate_length = this.GetAttributeDouble(n, "plate_length"),
                                bolt_length = this.GetAttributeDouble(n, "bolt_length")
                            };
                        }

                    }
                    // The entry is appended even when it has no part children, with its parts left
                    // null.
                    StbModel.StbJoints.StbJointBeamsShapeH.Add(StbJointBeamsShapeH);
                }
            }

        }



        /// <summary>
        /// StbModel StbJoints StbJointColumnsShapeH H形鋼 柱主材継手情報 H形鋼 柱主材(StbJointColumnsShapeH) 要素クラス
        /// </summary>
        void ReadStbJointColumnsShapeH(XmlDocument doc)
        {
            // This follows the same two-pass pattern as the beam reader, but it writes to the
            // column list and the column part classes.
            elmName = "Ｓ柱継手・Ｈ形(StbJointColumnShapeH)";
            // The 0 call is made with the new label before any node is counted, so the column
            // section starts its report at 0 whatever the beam reader last reported.
            this.SetProgressBarOperation(elmName + " 読み込み", 0);
            // Each StbJointColumnShapeH node becomes one entry, in document order.
            XmlNodeList cs = this.getElementsByTagName(doc, "StbJointColumnShapeH");

            // With no nodes, an existing list is neither created nor cleared.
            if (cs.Count > 0)
            {
                // Entries are appended to any list already present.
                if (StbModel.StbJoints.StbJointColumnsShapeH == null)
                {
                    // The column list is created only when at least one node exists, so for a
                    // document with no column H joints it stays null unless an earlier call filled
                    // it.
                    StbModel.StbJoints.StbJointColumnsShapeH = new List<StbModelClass.StbJointsClass.StbJointColumnShapeHClass>();
                }

                // Example: 7 nodes report 14, 28, 42, 57, 71, 85 and 100, each being (i+1)/7*100
                // truncated toward zero.
                for (int i = 0; i < cs.Count; i++)
                {
                    // The percentage is (i+1)/Count*100 truncated, so the last node gives 100.
                    this.SetProgressBarOperation(elmName + " 読み込み", (int)(((double)(i + 1) / cs.Count) * 100.0));

                    // The column entry is a separate class from the beam entry, but it takes the
                    // same three header attributes from the joint node.
                    StbModelClass.StbJointsClass.StbJointColumnShapeHClass StbJointColumnsShapeH = new StbModelClass.StbJointsClass.StbJointColumnShapeHClass
                    {

                        id = this.GetAttributeInt(cs[i], "id"),
                        joint_name = this.GetAttributeString(cs[i], "joint_name"),
                        joint_mark = this.GetAttributeString(cs[i], "joint_mark"),

                    };

                    // The first pass marks the parts that are present with empty objects, which
                    // the second pass then overwrites.
                    for (int j = 0; j < cs[i].ChildNodes.Count; j++)
                    {
                        // The three part names looked for are the same as in the beam reader, but
                        // the objects created are the nested column classes.
                        switch (cs[i].ChildNodes[j].Name)
                        {
                            case "StbJointShapeH":
                                StbJointColumnsShapeH.StbJointShapeH = new StbModelClass.StbJointsClass.StbJointColumnShapeHClass.StbJointShapeHClass();

                                break;
                            case "StbJointShapeHFlange":
                                StbJointColumnsShapeH.StbJointShapeHFlange = new StbModelClass.StbJointsClass.StbJointColumnShapeHClass.StbJointShapeHFlangeClass();

                                break;
                            case "StbJointShapeHWeb":
                                StbJointColumnsShapeH.StbJointShapeHWeb = new StbModelClass.StbJointsClass.StbJointColumnShapeHClass.StbJointShapeHWebClass();

                                break;
                        }

                        // 上記にて、読み取ったElementの小文字anc大文字を区別しないなら、ここで小文字を区別しない
                        if (ReadUpLow == false)
                        {
                            // This upper-case match lets names that differ only in case be
                            // accepted. Exact names are matched by both switches with the same
                            // result.
                            switch (cs[i].ChildNodes[j].Name.ToUpper())
                            {
                                // If ReadUpLow is true, only the exact switch above runs, so a
                                // child spelled STBJOINTSHAPEH leaves StbJointShapeH null for this
                                // column joint.
                                case "STBJOINTSHAPEH":
                                    StbJointColumnsShapeH.StbJointShapeH = new StbModelClass.StbJointsClass.StbJointColumnShapeHClass.StbJointShapeHClass();

                                    break;
                                case "STBJOINTSHAPEHFLANGE":
                                    StbJointColumnsShapeH.StbJointShapeHFlange = new StbModelClass.StbJointsClass.StbJointColumnShapeHClass.StbJointShapeHFlangeClass();

                                    break;
                                case "STBJOINTSHAPEHWEB":
                                    StbJointColumnsShapeH.StbJointShapeHWeb = new StbModelClass.StbJointsClass.StbJointColumnShapeHClass.StbJointShapeHWebClass();

                                    break;
                            }
                        }

                    }

                    // The second pass builds the filled part objects. A repeated part element
                    // overwrites the earlier one.
                    for (int j = 0; j < cs[i].ChildNodes.Count; j++)
                    {
                        // The flags are reset per child node.
                        bool stbJointShapeH_fg = false;
                        bool stbJointShapeHFlange_fg = false;
                        bool stbJointShapeHWeb_fg = false;


                        // Names are matched again here instead of reusing what the first pass
                        // found, so any name added to one pass must be added to the other in the
                        // same way.
                        switch (cs[i].ChildNodes[j].Name)
                        {
                            case "StbJointShapeH":
                                stbJointShapeH_fg = true;

                                break;
                            case "StbJointShapeHFlange":
                                stbJointShapeHFlange_fg = true;

                                break;
                            case "StbJointShapeHWeb":
                                stbJointShapeHWeb_fg = true;

                                break;
                        }
                        // 上記にて、読み取ったElementの小文字anc大文字を区別しないなら、ここで小文字を区別しない
                        if (ReadUpLow == false)
                        {
                            // With ReadUpLow false, a child such as stbjointshapehflange sets the
                            // flange flag here even though the exact switch above left it false.
                            switch (cs[i].ChildNodes[j].Name.ToUpper())
                            {
                                case "STBJOINTSHAPEH":
                                    stbJointShapeH_fg = true;

                                    break;
                                case "STBJOINTSHAPEHFLANGE":
                                    stbJointShapeHFlange_fg = true;

                                    break;
                                case "STBJOINTSHAPEHWEB":
                                    stbJointShapeHWeb_fg = true;

                                    break;
                            }
                        }


                        // At most one part is filled per child node.
                        if (stbJointShapeH_fg == true)
                        {
                            // n is taken with the same loop index j, so it is the very child whose
                            // name set the flag.
                            XmlNode n = cs[i].ChildNodes[j];
                            // clearance is read as a double, while strength_plate, strength_bolt
                            // and name_bolt stay strings, just as in the beam H part.
                            StbJointColumnsShapeH.StbJointShapeH = new StbModelClass.StbJointsClass.StbJointColumnShapeHClass.StbJointShapeHClass()
                            {

                                strength_plate = this.GetAttributeString(n, "strength_plate"),
                                strength_bolt = this.GetAttributeString(n, "strength_bolt"),
                                name_bolt = this.GetAttributeString(n, "name_bolt"),
                                clearance = this.GetAttributeDouble(n, "clearance")


                            };


                        }

                        else if (stbJointShapeHFlange_fg == true)
                        {
                            XmlNode n = cs[i].ChildNodes[j];
                            // The column flange part reads the same fifteen attributes as the beam
                            // flange part, and isZigzag again falls back to false.
                            StbJointColumnsShapeH.StbJointShapeHFlange = new StbModelClass.StbJointsClass.StbJointColumnShapeHClass.StbJointShapeHFlangeClass()
                            {

                                isZigzag = this.GetAttributeBool(n, "isZigzag", false),
                                nf = this.GetAttributeInt(n, "nf"),
                                mf = this.GetAttributeInt(n, "mf"),
                                g1 = this.GetAttributeDouble(n, "g1"),
                                g2 = this.GetAttributeDouble(n, "g2"),
                                pitch = this.GetAttributeDouble(n, "pitch"),
                                e1 = this.GetAttributeDouble(n, "e1"),
                                e2 = this.GetAttributeDouble(n, "e2"),
                                outside_thickness = this.GetAttributeDouble(n, "outside_thickness"),
                                outside_width = this.GetAttributeDouble(n, "outside_width"),
                                outside_length = this.GetAttributeDouble(n, "outside_length"),
                                inside_thickness = this.GetAttributeDouble(n, "inside_thickness"),
                                inside_width = this.GetAttributeDouble(n, "inside_width"),
                                inside_length = this.GetAttributeDouble(n, "inside_length"),
                                bolt_length = this.GetAttributeDouble(n, "bolt_length"),

                            };
                        }

                        else if (stbJointShapeHWeb_fg == true)
                        {
                            XmlNode n = cs[i].ChildNodes[j];
                            // The column web reads the same ten attributes as the beam web. A
                            // second web child in the same joint replaces this object entirely.
                            StbJointColumnsShapeH.StbJointShapeHWeb = new StbModelClass.StbJointsClass.StbJointColumnShapeHClass.StbJointShapeHWebClass()
                            {

                                mw = this.GetAttributeInt(n, "mw"),
                                nw = this.GetAttributeInt(n, "nw"),
                                pitch_depth = this.GetAttributeDouble(n, "pitch_depth"),
                                pitch = this.GetAttributeDouble(n, "pitch"),
                                e1 = this.GetAttributeDouble(n, "e1"),
                                e2 = this.GetAttributeDouble(n, "e2"),
                                plate_thickness = this.GetAttributeDouble(n, "plate_thickness"),
                                plate_width = this.GetAttributeDouble(n, "plate_width"),
                                plate_length = this.GetAttributeDouble(n, "plate_length"),
                                bolt_length = this.GetAttributeDouble(n, "bolt_length")
                            };
                        }

                    }
                    // The entry is appended even if none of its parts were found.
                    StbModel.StbJoints.StbJointColumnsShapeH.Add(StbJointColumnsShapeH);
                }
            }

        }





        /// <summary>
        /// StbModel StbJoints StbJointColumnsShapeT T形鋼 柱主材継手情報 T形鋼 柱主材(StbJointColumnsShapeT) 要素クラス
        /// </summary>
        void ReadStbJointColumnsShapeT(XmlDocument doc)
        {
            // For T sections the joint has six possible parts, but it uses the same two-pass
            // pattern as the H readers.
            elmName = "Ｓ柱継手・Ｔ形(StbJointColumnShapeT)";
            // The T label replaces elmName, so the progress messages from this point on carry the
            // T-section column prefix.
            this.SetProgressBarOperation(elmName + " 読み込み", 0);
            // Each StbJointColumnShapeT node becomes one entry, in document order.
            XmlNodeList cs = this.getElementsByTagName(doc, "StbJointColumnShapeT");

            // With no nodes, the list is left as it was, which may be null.
            if (cs.Count > 0)
            {
                // An existing list is kept and extended.
                if (StbModel.StbJoints.StbJointColumnsShapeT == null)
                {
                    // The T list is separate from the H column list, so one document may fill
                    // both, each with its own entries.
                    StbModel.StbJoints.StbJointColumnsShapeT = new List<StbModelClass.StbJointsClass.StbJointColumnShapeTClass>();
                }

                // With a single node the only step reported is 100, since (0+1)/1*100 is 100.
                for (int i = 0; i < cs.Count; i++)
                {
                    // Progress is truncated to an int, and the last node gives 100.
                    this.SetProgressBarOperation(elmName + " 読み込み", (int)(((double)(i + 1) / cs.Count) * 100.0));

                    // The header attributes are read in the same way as for the H joints. Only the
                    // part children below differ.
                    StbModelClass.StbJointsClass.StbJointColumnShapeTClass StbJointColumnsShapeT = new StbModelClass.StbJointsClass.StbJointColumnShapeTClass
                    {

                        id = this.GetAttributeInt(cs[i], "id"),
                        joint_name = this.GetAttributeString(cs[i], "joint_name"),
                        joint_mark = this.GetAttributeString(cs[i], "joint_mark"),

                    };

                    // The first pass gives each part that is present an empty object, and the
                    // second pass replaces it.
                    for (int j = 0; j < cs[i].ChildNodes.Count; j++)
                    {
                        // Six part names are recognised: StbJointShapeT, the two flange names
                        // ending in H and T, and the three web names WebHLong, WebHShort and WebT.
                        switch (cs[i].ChildNodes[j].Name)
                        {
                            case "StbJointShapeT":
                                StbJointColumnsShapeT.StbJointShapeT = new StbModelClass.StbJointsClass.StbJointColumnShapeTClass.StbJointShapeTClass();

                                break;
                            // StbJointShapeTFlangeH and StbJointShapeTFlangeT are separate cases
                            // that fill separate fields, so one joint can hold both flange parts
                            // at once.
                            case "StbJointShapeTFlangeH":
                                StbJointColumnsShapeT.StbJointShapeTFlangeH = new StbModelClass.StbJointsClass.StbJointColumnShapeTClass.StbJointShapeTFlangeHClass();

                                break;
                            // WebHLong and WebHShort are distinct strings, and whole-string
                            // matching keeps either one from matching the other.
                            case "StbJointShapeTWebHLong":
                                StbJointColumnsShapeT.StbJointShapeTWebHLong = new StbModelClass.StbJointsClass.StbJointColumnShapeTClass.StbJointShapeTWebHLongClass();

                                break;
                            case "StbJointShapeTWebHShort":
                                StbJointColumnsShapeT.StbJointShapeTWebHShort = new StbModelClass.StbJointsClass.StbJointColumnShapeTClass.StbJointShapeTWebHShortClass();

                                break;
                            case "StbJointShapeTFlangeT":
                                StbJointColumnsShapeT.StbJointShapeTFlangeT = new StbModelClass.StbJointsClass.StbJointColumnShapeTClass.StbJointShapeTFlangeTClass();

                                break;
                            // StbJointShapeTWebT is a case of its own, separate from the two H web
                            // parts.
                            case "StbJointShapeTWebT":
                                StbJointColumnsShapeT.StbJointShapeTWebT = new StbModelClass.StbJointsClass.StbJointColumnShapeTClass.StbJointShapeTWebTClass();

                                break;
                        }
                        // 上記にて、読み取ったElementの小文字anc大文字を区別しないなら、ここで小文字を区別しない
                        if (ReadUpLow == false)
                        {
                            // Names that differ only in case are matched here. Exact names match
                            // in both switches with the same effect.
                            switch (cs[i].ChildNodes[j].Name.ToUpper())
                            {
                                // Each constant is the upper-cased form of the matching exact case
                                // above. For example, StbJointShapeTWebHShort becomes
                                // STBJOINTSHAPETWEBHSHORT.
                                case "STBJOINTSHAPET":
                                    StbJointColumnsShapeT.StbJointShapeT = new StbModelClass.StbJointsClass.StbJointColumnShapeTClass.StbJointShapeTClass();

                                    break;
                                case "STBJOINTSHAPETFLANGEH":
                                    StbJointColumnsShapeT.StbJointShapeTFlangeH = new StbModelClass.StbJointsClass.StbJointColumnShapeTClass.StbJointShapeTFlangeHClass();

                                    break;
                                case "STBJOINTSHAPETWEBHLONG":
                                    StbJointColumnsShapeT.StbJointShapeTWebHLong = new StbModelClass.StbJointsClass.StbJointColumnShapeTClass.StbJointShapeTWebHLongClass();

                                    break;
                                case "STBJOINTSHAPETWEBHSHORT":
                                    StbJointColumnsShapeT.StbJointShapeTWebHShort = new StbModelClass.StbJointsClass.StbJointColumnShapeTClass.StbJointShapeTWebHShortClass();

                                    break;
                                case "STBJOINTSHAPETFLANGET":
                                    StbJointColumnsShapeT.StbJointShapeTFlangeT = new StbModelClass.StbJointsClass.StbJointColumnShapeTClass.StbJointShapeTFlangeTClass();

                                    break;
                                // STBJOINTSHAPETWEBT differs from STBJOINTSHAPETWEBHLONG and
                                // STBJOINTSHAPETWEBHSHORT, so upper-casing never merges the three
                                // web names.
                                case "STBJOINTSHAPETWEBT":
                                    StbJointColumnsShapeT.StbJointShapeTWebT = new StbModelClass.StbJointsClass.StbJointColumnShapeTClass.StbJointShapeTWebTClass();

                                    break;
                            }
                        }

                    }

                    // Each child sets at most one of the six flags. A repeated part element
                    // overwrites the earlier value.
                    for (int j = 0; j < cs[i].ChildNodes.Count; j++)
                    {
                        // All six flags are reset for every child node.
                        bool stbJointShapeT_fg = false;
                        // The six flags match the six fields. Adding a seventh part needs a field,
                        // a flag, a case in each of the four switches and a branch below.
                        bool stbJointShapeTFlangeH_fg = false;
                        bool stbJointShapeTWebHLong_fg = false;
                        bool stbJointShapeTWebHShort_fg = false;
                        bool stbJointShapeTFlangeT_fg = false;
                        bool stbJointShapeTWebT_fg = false;


                        // Every case name is distinct, so at most one flag becomes true per child,
                        // and the order of the else-if chain below does not change which part is
                        // filled.
                        switch (cs[i].ChildNodes[j].Name)
                        {
                            case "StbJointShapeT":
                                stbJointShapeT_fg = true;

                                break;
                            case "StbJointShapeTFlangeH":
                                stbJointShapeTFlangeH_fg = true;

                                break;
                            case "StbJointShapeTWebHLong":
                                stbJointShapeTWebHLong_fg = true;

                                break;
                            case "StbJointShapeTWebHShort":
                                stbJointShapeTWebHShort_fg = true;

                                break;
                            case "StbJointShapeTFlangeT":
                                stbJointShapeTFlangeT_fg = true;

                                break;
                            case "StbJointShapeTWebT":
                                stbJointShapeTWebT_fg = true;

                                break;
                        }
                        // 上記にて、読み取ったElementの小文字anc大文字を区別しないなら、ここで小文字を区別しない
                        if (ReadUpLow == false)
                        {
                            // This switch sets the same six flags for names that differ only in
                            // case, and it runs only when ReadUpLow is false.
                            switch (cs[i].ChildNodes[j].Name.ToUpper())
                            {
                                case "STBJOINTSHAPET":
                                    stbJointShapeT_fg = true;

                                    break;
                                case "STBJOINTSHAPETFLANGEH":
                                    stbJointShapeTFlangeH_fg = true;

                                    break;
                                case "STBJOINTSHAPETWEBHLONG":
                                    stbJointShapeTWebHLong_fg = true;

                                    break;
                                case "STBJOINTSHAPETWEBHSHORT":
                                    stbJointShapeTWebHShort_fg = true;

                                    break;
                                case "STBJOINTSHAPETFLANGET":
                                    stbJointShapeTFlangeT_fg = true;

                                    break;
                                case "STBJOINTSHAPETWEBT":
                                    stbJointShapeTWebT_fg = true;

                                    break;
                            }
                        }


                        // A child whose name matched no case leaves every flag false, so it passes
                        // all six branches without touching the entry.
                        if (stbJointShapeT_fg == true)
                        {
                            // n is the T part child itself, so offset_T and the other four values
                            // come from its attributes.
                            XmlNode n = cs[i].ChildNodes[j];
                            // Only this T part reads offset_T. The other fields match the H part.
                            StbJointColumnsShapeT.StbJointShapeT = new StbModelClass.StbJointsClass.StbJointColumnShapeTClass.StbJointShapeTClass()
                            {

                                strength_plate = this.GetAttributeString(n, "strength_plate"),
                                strength_bolt = this.GetAttributeString(n, "strength_bolt"),
                                name_bolt = this.GetAttributeString(n, "name_bolt"),
                                offset_T = this.GetAttributeDouble(n, "offset_T"),
                                clearance = this.GetAttributeDouble(n, "clearance")


                            };


                        }

                        else if (stbJointShapeTFlangeH_fg == true)
                        {
                            // The flange and web parts read the same attribute sets as their H
                            // counterparts.
                            XmlNode n = cs[i].ChildNodes[j];
                            // FlangeH reads the same fifteen attributes as the H-section flange
                            // parts: isZigzag with a false default, nf and mf as ints, and the
                            // rest as doubles.
                            StbJointColumnsShapeT.StbJointShapeTFlangeH = new StbModelClass.StbJointsClass.StbJointColumnShapeTClass.StbJointShapeTFlangeHClass()
                            {

                                isZigzag = this.GetAttributeBool(n, "isZigzag", false),
                                nf = this.GetAttributeInt(n, "nf"),
                                mf = this.GetAttributeInt(n, "mf"),
                                g1 = this.GetAttributeDouble(n, "g1"),
                                g2 = this.GetAttributeDouble(n, "g2"),
                                pitch = this.GetAttributeDouble(n, "pitch"),
                                e1 = this.GetAttributeDouble(n, "e1"),
                                e2 = this.GetAttributeDouble(n, "e2"),
                                outside_thickness = this.GetAttributeDouble(n, "outside_thickness"),
                                outside_width = this.GetAttributeDouble(n, "outside_width"),
                                outside_length = this.GetAttributeDouble(n, "outside_length"),
                                inside_thickness = this.GetAttributeDouble(n, "inside_thickness"),
                                inside_width = this.GetAttributeDouble(n, "inside_width"),
                                inside_length = this.GetAttributeDouble(n, "inside_length"),
                                bolt_length = this.GetAttributeDouble(n, "bolt_length"),

                            };
                        }

                        else if (stbJointShapeTWebHLong_fg == true)
                        {
                            // The long and short web parts read identical attribute sets into
                            // separate objects, so which field is filled depends only on the
                            // child's name.
                            XmlNode n = cs[i].ChildNodes[j];
                            // mw and nw are read as ints, and the other eight values as doubles.
                            StbJointColumnsShapeT.StbJointShapeTWebHLong = new StbModelClass.StbJointsClass.StbJointColumnShapeTClass.StbJointShapeTWebHLongClass()
                            {
                                mw = this.GetAttributeInt(n, "mw"),
                                nw = this.GetAttributeInt(n, "nw"),
                                pitch_depth = this.GetAttributeDouble(n, "pitch_depth"),
                                pitch = this.GetAttributeDouble(n, "pitch"),
                                e1 = this.GetAttributeDouble(n, "e1"),
                                e2 = this.GetAttributeDouble(n, "e2"),
                                plate_thickness = this.GetAttributeDouble(n, "plate_thickness"),
                                plate_width = this.GetAttributeDouble(n, "plate_width"),
                                plate_length = this.GetAttributeDouble(n, "plate_length"),
                                bolt_length = this.GetAttributeDouble(n, "bolt_length")
                            };
                        }
                        else if (stbJointShapeTWebHShort_fg == true)
                        {
                            // A joint that has both WebHLong and WebHShort children gets both
                            // fields filled, one from each child.
                            XmlNode n = cs[i].ChildNodes[j];
                            StbJointColumnsShapeT.StbJointShapeTWebHShort = new StbModelClass.StbJointsClass.StbJointColumnShapeTClass.StbJointShapeTWebHShortClass()
                            {

                                mw = this.GetAttributeInt(n, "mw"),
                                nw = this.GetAttributeInt(n, "nw"),
                                pitch_depth = this.GetAttributeDouble(n, "pitch_depth"),
                                pitch = this.GetAttributeDouble(n, "pitch"),
                                e1 = this.GetAttributeDouble(n, "e1"),
                                e2 = this.GetAttributeDouble(n, "e2"),
                                plate_thickness = this.GetAttributeDouble(n, "plate_thickness"),
                                plate_width = this.GetAttributeDouble(n, "plate_width"),
                                plate_length = this.GetAttributeDouble(n, "plate_length"),
                                bolt_length = this.GetAttributeDouble(n, "bolt_length")
                            };
                        }
                        else if (stbJointShapeTFlangeT_fg == true)
                        {
                            // FlangeT reads the same fifteen attributes as FlangeH, but into its
                            // own class and field.
                            XmlNode n = cs[i].ChildNodes[j];
                            StbJointColumnsShapeT.StbJointShapeTFlangeT = new StbModelClass.StbJointsClass.StbJointColumnShapeTClass.StbJointShapeTFlangeTClass()
                            {

                                isZigzag = this.GetAttributeBool(n, "isZigzag", false),
                                nf = this.GetAttributeInt(n, "nf"),
                                mf = this.GetAttributeInt(n, "mf"),
                                g1 = this.GetAttributeDouble(n, "g1"),
                                g2 = this.GetAttributeDouble(n, "g2"),
                                pitch = this.GetAttributeDouble(n, "pitch"),
                                e1 = this.GetAttributeDouble(n, "e1"),
                                e2 = this.GetAttributeDouble(n, "e2"),
                                outside_thickness = this.GetAttributeDouble(n, "outside_thickness"),
                                outside_width = this.GetAttributeDouble(n, "outside_width"),
                                outside_length = this.GetAttributeDouble(n, "outside_length"),
                                inside_thickness = this.GetAttributeDouble(n, "inside_thickness"),
                                inside_width = this.GetAttributeDouble(n, "inside_width"),
                                inside_length = this.GetAttributeDouble(n, "inside_length"),
                                bolt_length = this.GetAttributeDouble(n, "bolt_length")
                            };
                        }

                        else if (stbJointShapeTWebT_fg == true)
                        {
                            // WebT reads the same ten attributes as the two H web parts.
                            XmlNode n = cs[i].ChildNodes[j];
                            // Like the other parts, a later WebT child in the same joint replaces
                            // this object.
                            StbJointColumnsShapeT.StbJointShapeTWebT = new StbModelClass.StbJointsClass.StbJointColumnShapeTClass.StbJointShapeTWebTClass()
                            {

                                mw = this.GetAttributeInt(n, "mw"),
                                nw = this.GetAttributeInt(n, "nw"),
                                pitch_depth = this.GetAttributeDouble(n, "pitch_depth"),
                                pitch = this.GetAttributeDouble(n, "pitch"),
                                e1 = this.GetAttributeDouble(n, "e1"),
                                e2 = this.GetAttributeDouble(n, "e2"),
                                plate_thickness = this.GetAttributeDouble(n, "plate_thickness"),
                                plate_width = this.GetAttributeDouble(n, "plate_width"),
                                plate_length = this.GetAttributeDouble(n, "plate_length"),
                                bolt_length = this.GetAttributeDouble(n, "bolt_length")
                            };
                        }

                    }
                    // The entry is appended even when it has no part children, with those parts
                    // left null.
                    StbModel.StbJoints.StbJointColumnsShapeT.Add(StbJointColumnsShapeT);
                }
            }

        }
    }
