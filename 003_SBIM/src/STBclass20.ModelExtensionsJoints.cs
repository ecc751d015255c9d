/*
 * Plain data holders with public fields and no methods: a three-level extension record (extension,
 * object, property) and two column joint types, one for a T-shaped joint and one for a
 * cross-shaped joint. Nothing here reads, writes or checks values, so whatever code uses these
 * objects sets and reads the fields directly. Scalar fields start at 0, false or an empty string,
 * while every list and every nested-object field starts as null, so a new instance has no child
 * collections or parts until they are assigned. The flange classes all share one field set and the
 * web classes share another, but each is a separate nested type, so values move between them only
 * by copying field by field.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;
using System.Windows.Forms;

public partial class STBclass20 {

    /// <summary>
    /// Root of the extension data. StbExtension is null until assigned, so code must create the
    /// list before adding to it and check it before iterating.
    /// </summary>
    public class StbExtensionsClass {
        public List<StbExtensionClass> StbExtension;

        /// <summary>
        /// One extension entry, with identifier and description as strings that default to empty.
        /// Its StbExtObject list is also null until assigned.
        /// </summary>
        public class StbExtensionClass {
            public String identifier = "";
            public String description = "";

            public List<StbExtObjectClass> StbExtObject;

            /// <summary>
            /// Ties a set of properties to a model object through objectName and objectID. objectID
            /// starts at 0, so this field alone cannot tell an unset object from one whose id
            /// really is 0.
            /// </summary>
            public class StbExtObjectClass {
                public String objectName = "";
                public Int32 objectID = 0;

                public List<StbExtPropertyClass> StbExtProperty;

                /// <summary>
                /// A single key, type and value triple held entirely as text. type is just another
                /// string, and this class does no conversion of value based on it.
                /// </summary>
                public class StbExtPropertyClass {
                    public String key = "";
                    public String type = "";
                    public String value = "";
                }
            }
        }
    }

    public partial class StbModelClass {

        public partial class StbJointsClass {

            /// <summary>
            /// Column joint for a T-shaped section. id, joint_name and joint_mark identify it,
            /// StbJointShapeT holds the settings for the whole joint, and five more part objects
            /// describe the flange and web connections. Each part field is null until assigned, so
            /// a joint may carry only some of them.
            /// </summary>
            public class StbJointColumnShapeTClass {
                public Int32 id = 0;
                public String joint_name = "";
                public String joint_mark = "";
                public StbJointShapeTClass StbJointShapeT;
                public StbJointShapeTFlangeHClass StbJointShapeTFlangeH;
                public StbJointShapeTWebHLongClass StbJointShapeTWebHLong;
                public StbJointShapeTWebHShortClass StbJointShapeTWebHShort;
                public StbJointShapeTFlangeTClass StbJointShapeTFlangeT;
                public StbJointShapeTWebTClass StbJointShapeTWebT;

                /// <summary>
                /// Settings for the whole T joint: a single offset, a clearance, and the plate
                /// strength, bolt strength and bolt name stored as strings.
                /// </summary>
                public class StbJointShapeTClass {
                    public Double offset_T = 0;
                    public Double clearance = 0;
                    public String strength_plate = "";
                    public String strength_bolt = "";
                    public String name_bolt = "";
                }
                /// <summary>
                /// Flange part of the H portion, with the same fields as StbJointShapeTFlangeTClass
                /// and the cross flange classes. Counts are Int32, all lengths and spacings are
                /// Double, every number starts at zero and isZigzag starts false.
                /// </summary>
                public class StbJointShapeTFlangeHClass {
                    public Boolean isZigzag = false;
                    public Int32 nf = 0;
                    public Int32 mf = 0;
                    public Double g1 = 0;
                    public Double g2 = 0;
                    public Double pitch = 0;
                    public Double e1 = 0;
                    public Double e2 = 0;
                    /// <summary>
                    /// The outside and inside plates each get their own thickness, width and
                    /// length, giving six separate plate fields ahead of bolt_length.
                    /// </summary>
                    public Double outside_thickness = 0;
                    public Double outside_width = 0;
                    public Double outside_length = 0;
                    public Double inside_thickness = 0;
                    public Double inside_width = 0;
                    public Double inside_length = 0;
                    public Double bolt_length = 0;
                }
                /// <summary>
                /// Long web part of the H portion. It has the same field set as the short variant
                /// and every other web class here; only the type differs.
                /// </summary>
                public class StbJointShapeTWebHLongClass {
                    public Int32 mw = 0;
                    public Int32 nw = 0;
                    public Double pitch_depth = 0;
                    public Double pitch = 0;
                    public Double e1 = 0;
                    public Double e2 = 0;
                    public Double plate_thickness = 0;
                    public Double plate_width = 0;
                    public Double plate_length = 0;
                    public Double bolt_length = 0;
                }
                /// <summary>
                /// Short web counterpart of StbJointShapeTWebHLongClass, with identical fields, so
                /// the two can hold different values side by side on one joint.
                /// </summary>
                public class StbJointShapeTWebHShortClass {
                    public Int32 mw = 0;
                    public Int32 nw = 0;
                    public Double pitch_depth = 0;
                    public Double pitch = 0;
                    public Double e1 = 0;
                    public Double e2 = 0;
                    public Double plate_thickness = 0;
                    public Double plate_width = 0;
                    public Double plate_length = 0;
                    public Double bolt_length = 0;
                }
                /// <summary>
                /// Flange part of the T portion. Its fields match StbJointShapeTFlangeHClass
                /// exactly, but it is a distinct type assigned through StbJointShapeTFlangeT.
                /// </summary>
                public class StbJointShapeTFlangeTClass {
                    public Boolean isZigzag = false;
                    public Int32 nf = 0;
                    public Int32 mf = 0;
                    public Double g1 = 0;
                    public Double g2 = 0;
                    public Double pitch = 0;
                    public Double e1 = 0;
                    public Double e2 = 0;
                    public Double outside_thickness = 0;
                    public Double outside_width = 0;
                    public Double outside_length = 0;
                    public Double inside_thickness = 0;
                    public Double inside_width = 0;
                    public Double inside_length = 0;
                    public Double bolt_length = 0;
                }
                /// <summary>
                /// The T portion has only this one web class, while the H portion splits its web
                /// into long and short parts.
                /// </summary>
                public class StbJointShapeTWebTClass {
                    public Int32 mw = 0;
                    public Int32 nw = 0;
                    public Double pitch_depth = 0;
                    public Double pitch = 0;
                    public Double e1 = 0;
                    public Double e2 = 0;
                    public Double plate_thickness = 0;
                    public Double plate_width = 0;
                    public Double plate_length = 0;
                    public Double bolt_length = 0;
                }
            }
            /// <summary>
            /// Column joint for a cross-shaped section. It has the same identifying fields as the T
            /// joint, plus a settings object and six part objects: a flange and a long and short
            /// web for each of the X and Y directions. All part fields start as null.
            /// </summary>
            public class StbJointColumnShapeCrossClass {
                public Int32 id = 0;
                public String joint_name = "";
                public String joint_mark = "";
                public StbJointShapeCrossClass StbJointShapeCross;
                public StbJointShapeCrossXFlangeClass StbJointShapeCrossXFlange;
                public StbJointShapeCrossXWebLongClass StbJointShapeCrossXWebLong;
                public StbJointShapeCrossXWebShortClass StbJointShapeCrossXWebShort;
                public StbJointShapeCrossYFlangeClass StbJointShapeCrossYFlange;
                public StbJointShapeCrossYWebLongClass StbJointShapeCrossYWebLong;
                public StbJointShapeCrossYWebShortClass StbJointShapeCrossYWebShort;

                /// <summary>
                /// Unlike the T joint's single offset_T, these settings carry two offsets,
                /// offset_HY and offset_HX. The strength and bolt-name strings default to empty.
                /// </summary>
                public class StbJointShapeCrossClass {
                    public Double offset_HY = 0;
                    public Double offset_HX = 0;
                    public Double clearance = 0;
                    public String strength_plate = "";
                    public String strength_bolt = "";
                    public String name_bolt = "";
                }
                /// <summary>
                /// Flange part in the X direction. Its fields are the same as the Y flange and both
                /// T joint flange classes.
                /// </summary>
                public class StbJointShapeCrossXFlangeClass {
                    public Boolean isZigzag = false;
                    public Int32 nf = 0;
                    public Int32 mf = 0;
                    public Double g1 = 0;
                    public Double g2 = 0;
                    public Double pitch = 0;
                    public Double e1 = 0;
                    public Double e2 = 0;
                    public Double outside_thickness = 0;
                    public Double outside_width = 0;
                    public Double outside_length = 0;
                    public Double inside_thickness = 0;
                    public Double inside_width = 0;
                    public Double inside_length = 0;
                    public Double bolt_length = 0;
                }
                /// <summary>
                /// Long web part in the X direction. It has the same ten fields as every other web
                /// class in this file.
                /// </summary>
                public class StbJointShapeCrossXWebLongClass {
                    public Int32 mw = 0;
                    public Int32 nw = 0;
                    public Double pitch_depth = 0;
                    public Double pitch = 0;
                    public Double e1 = 0;
                    public Double e2 = 0;
                    public Double plate_thickness = 0;
                    public Double plate_width = 0;
                    public Double plate_length = 0;
                    public Double bolt_length = 0;
                }
                public class StbJointShapeCrossXWebShortClass {
                    public Int32 mw = 0;
                    public Int32 nw = 0;
                    public Double pitch_depth = 0;
                    public Double pitch = 0;
                    public Double e1 = 0;
                    public Double e2 = 0;
                    public Double plate_thickness = 0;
                    public Double plate_width = 0;
                    public Double plate_length = 0;
                    public Double bolt_length = 0;
                }
                /// <summary>
                /// Flange part in the Y direction. It mirrors StbJointShapeCrossXFlangeClass field
                /// for field, so X and Y values are set independently.
                /// </summary>
                public class StbJointShapeCrossYFlangeClass {
                    public Boolean isZigzag = false;
                    public Int32 nf = 0;
                    public Int32 mf = 0;
                    public Double g1 = 0;
                    public Double g2 = 0;
                    public Double pitch = 0;
                    public Double e1 = 0;
                    public Double e2 = 0;
                    public Double outside_thickness = 0;
                    public Double outside_width = 0;
                    public Double outside_length = 0;
                    public Double inside_thickness = 0;
                    public Double inside_width = 0;
                    public Double inside_length = 0;
                    public Double bolt_length = 0;
                }
                /// <summary>
                /// Long web part in the Y direction, paired with the short Y web below.
                /// </summary>
                public class StbJointShapeCrossYWebLongClass {
                    public Int32 mw = 0;
                    public Int32 nw = 0;
                    public Double pitch_depth = 0;
                    public Double pitch = 0;
                    public Double e1 = 0;
                    public Double e2 = 0;
                    public Double plate_thickness = 0;
                    public Double plate_width = 0;
                    public Double plate_length = 0;
                    public Double bolt_length = 0;
                }
                /// <summary>
                /// Short web part in the Y direction. Like every web class here, its two counts are
                /// Int32, and its spacings, plate sizes and bolt_length are Double values starting
                /// at zero.
                /// </summary>
                public class StbJointShapeCrossYWebShortClass {
                    public Int32 mw = 0;
                    public Int32 nw = 0;
                    public Double pitch_depth = 0;
                    public Double pitch = 0;
                    public Double e1 = 0;
                    public Double e2 = 0;
                    public Double plate_thickness = 0;
                    public Double plate_width = 0;
                    public Double plate_length = 0;
                    public Double bolt_length = 0;
                }
            }
        }
    }
}
