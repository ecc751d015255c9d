/*
 * Declares plain data classes that hold a model's section definitions, nested inside the partial
 * STBclass20.StbModelClass.StbSectionsClass. The section class keeps one list per member category
 * plus a single steel holder. For columns of the RC, S and SRC kinds, a tree of nested classes
 * carries figure, bar arrangement, steel figure and base data as public fields, with strings
 * defaulting to "" and numbers to zero. Values enter only through field assignment, and the only
 * behaviour is in the Clone methods. The SRC steel figure Clone walks its Same, NotSame and
 * ThreeTypes parts and calls each shape's own Clone, copying only the first non-null shape
 * reference found in a fixed order.
 */
using System.Collections.Generic;

public partial class STBclass20
{
    public partial class StbModelClass
    {
        public partial class  StbSectionsClass
        {
            /// <summary>
            /// None of these lists has an initializer, so each is null until a caller assigns it.
            /// Code that reads a category must test for null before iterating, because here an
            /// absent category (null) and an empty one (Count 0) are different states.
            /// </summary>
            public List<StbSecColumn_RC> StbSecColumns_RC;
            public List<StbSecColumn_S> StbSecColumns_S;
            public List<StbSecColumn_SRC> StbSecColumns_SRC;
            public List<StbSecColumn_CFT> StbSecColumns_CFT;

            /// <summary>
            /// The beam lists follow the same pattern as the column lists: one list per kind, null
            /// until assigned.
            /// </summary>
            public List<StbSecBeam_RC> StbSecBeams_RC;
            public List<StbSecBeam_S> StbSecBeams_S;
            public List<StbSecBeam_SRC> StbSecBeams_SRC;

            public List<StbSecBrace_S> StbSecBraces_S;

            /// <summary>
            /// The slab lists split by kind the same way; the deck and precast lists carry no kind
            /// suffix in their names but are otherwise declared alike.
            /// </summary>
            public List<StbSecSlab_RC> StbSecSlabs_RC;
            public List<StbSecSlabDeck> StbSecSlabsDeck;
            public List<StbSecSlabPrecast> StbSecSlabsPrecast;

            public List<StbSecWall_RC> StbSecWalls_RC;

            /// <summary>
            /// The foundation, pile, opening and parapet lists are also null until assigned, like
            /// every list above.
            /// </summary>
            public List<StbSecFoundation_RC> StbSecFoundations_RC;

            public List<StbSecPile_RC> StbSecPiles_RC;
            public List<StbSecPile_S> StbSecPiles_S;
            public List<StbSecPileProduct> StbSecPilesProduct;

            public List<StbSecOpen_RC> StbSecOpens_RC;

            public List<StbSecParapet_RC> StbSecParapets_RC;

            /// <summary>
            /// This is a single holder object rather than a list, so there is no per-entry
            /// collection to iterate; it stays null until assigned.
            /// </summary>
            public StbSecSteel_Class StbSecSteel;

            //************************************************************
            // COLUMN_RC
            //************************************************************
            public class StbSecColumn_RC
            {
                //属性　XMLが持つ属性情報
                public int id;
                /// <summary>
                /// guid starts as "" rather than null, so string operations on an unset value do
                /// not throw. id has no initializer and reads as 0, so a zero id cannot be told
                /// apart from an id that was never set.
                /// </summary>
                public string guid = "";

                //要素　XMLの要素群
                public string name = "";
                /// <summary>
                /// These element values are kept as raw strings, and nothing here parses or
                /// validates them. An unset value reads as "".
                /// </summary>
                public string floor = "";
                public string kind_column = "";
                public string strength_concrete = "";

                /// <summary>
                /// The outline and the bar layout are two independent nested objects, and both are
                /// null until assigned. Setting one does not create the other.
                /// </summary>
                public StbSecFigureColumn_RCClass StbSecFigureColumn_RC;
                public StbSecBarArrangementColumn_RCClass StbSecBarArrangementColumn_RC;

                /// <summary>
                /// This class holds the outline as two sibling references. Nothing in the class
                /// requires exactly one of them to be set, so a reader should test each for null
                /// rather than assume one is present.
                /// </summary>
                public class StbSecFigureColumn_RCClass
                {
                    public StbSecColumn_RC_RectClass StbSecColumn_RC_Rect;
                    public StbSecColumn_RC_CircleClass StbSecColumn_RC_Circle;

                    public class StbSecColumn_RC_RectClass
                    {
                        /// <summary>
                        /// Both widths are plain doubles with no unit conversion or range check,
                        /// and both read 0 until set.
                        /// </summary>
                        public double width_X;
                        public double width_Y;
                    }

                    public class StbSecColumn_RC_CircleClass
                    {
                        /// <summary>
                        /// The circle outline carries a single value D, read as 0 until set.
                        /// </summary>
                        public double D;
                    }
                }

                public class StbSecBarArrangementColumn_RCClass
                {
                    //属性　XMLが持つ属性情報
                    //要素　XMLの要素群
                    public double depth_cover_start_X;
                    /// <summary>
                    /// The four depth_cover values are independent fields, one per start or end and
                    /// per axis. No relation between them is enforced here.
                    /// </summary>
                    public double depth_cover_end_X;
                    public double depth_cover_start_Y;
                    public double depth_cover_end_Y;
                    public double interval;
                    /// <summary>
                    /// isSpiral has no initializer, so it reads false until set.
                    /// </summary>
                    public bool isSpiral;
                    public string kind_corner = "";

                    /// <summary>
                    /// The center_ values sit beside the depth_cover_ values with the same start,
                    /// end and axis split. Neither set is derived from the other inside this class.
                    /// </summary>
                    public double center_start_X;
                    public double center_end_X;
                    public double center_start_Y;
                    public double center_end_Y;
                    public double center_interval;

                    /// <summary>
                    /// Each Same variant is a single object, while each NotSame variant is an
                    /// array, so one arrangement can carry several entries that are told apart by
                    /// their pos field. All four start null.
                    /// </summary>
                    public StbSecBarColumn_RC_RectSameClass StbSecBarColumn_RC_RectSame;
                    public StbSecBarColumn_RC_RectNotSameClass[] StbSecBarColumn_RC_RectNotSame;

                    public StbSecBarColumn_RC_CircleSameClass StbSecBarColumn_RC_CircleSame;
                    public StbSecBarColumn_RC_CircleNotSameClass[] StbSecBarColumn_RC_CircleNotSame;

                    /// <summary>
                    /// This extra reinforcement block exists only in the RC arrangement; the SRC
                    /// arrangement below has no counterpart.
                    /// </summary>
                    public StbSecBarColumnXReinforcedClass StbSecBarColumnXReinforced;

                    /// <summary>
                    /// The Same variant describes one bar layout for the whole column. It has no
                    /// pos field because only one entry exists.
                    /// </summary>
                    public class StbSecBarColumn_RC_RectSameClass
                    {
                        //属性　XMLが持つ属性情報
                        //要素　XMLの要素群
                        public int N_main_X_1st;
                        /// <summary>
                        /// The per-side and per-layer counts are separate ints, each defaulting to
                        /// 0.
                        /// </summary>
                        public int N_main_X_2nd;
                        public int N_main_Y_1st;
                        public int N_main_Y_2nd;
                        public int N_2nd_main_X_1st;
                        public int N_2nd_main_X_2nd;
                        public int N_2nd_main_Y_1st;
                        public int N_2nd_main_Y_2nd;
                        /// <summary>
                        /// N_main_total is stored rather than computed. Nothing here keeps it equal
                        /// to the sum of the per-side counts; setting N_main_X_1st to 4 and
                        /// N_main_Y_1st to 4 leaves N_main_total at 0 until it is assigned itself.
                        /// </summary>
                        public int N_main_total;
                        /// <summary>
                        /// The D_ values are strings, so they are kept as text and not converted to
                        /// numbers in this class.
                        /// </summary>
                        public string D_main = "";
                        public string D_2nd_main = "";
                        public int N_axial;
                        public string D_axial = "";

                        /// <summary>
                        /// pitch_band is a double and the band counts are ints, all zero until set.
                        /// </summary>
                        public double pitch_band;
                        public int N_band_direction_X;
                        public int N_band_direction_Y;
                        public string D_band = "";

                        /// <summary>
                        /// The bar spacing group mirrors the band group: one pitch, two counts and
                        /// a string value.
                        /// </summary>
                        public double pitch_bar_spacing;
                        public int N_bar_spacing_X;
                        public int N_bar_spacing_Y;
                        public string D_bar_spacing = "";

                        /// <summary>
                        /// Every strength_ value is a string defaulting to "", one per bar group
                        /// above.
                        /// </summary>
                        public string strength_main = "";
                        public string strength_2nd_main = "";
                        public string strength_axial = "";
                        public string strength_band = "";
                        public string strength_bar_spacing = "";
                    }

                    /// <summary>
                    /// The NotSame variant repeats every field of the Same variant and adds pos so
                    /// that entries can be told apart.
                    /// </summary>
                    public class StbSecBarColumn_RC_RectNotSameClass
                    {
                        //属性　XMLが持つ属性情報
                        public string pos;

                        //要素　XMLの要素群
                        public int N_main_X_1st;
                        /// <summary>
                        /// These counts match the Same variant field for field, so code that copies
                        /// one layout into the other can map the fields by name.
                        /// </summary>
                        public int N_main_X_2nd;
                        public int N_main_Y_1st;
                        public int N_main_Y_2nd;
                        public int N_2nd_main_X_1st;
                        public int N_2nd_main_X_2nd;
                        public int N_2nd_main_Y_1st;
                        public int N_2nd_main_Y_2nd;
                        /// <summary>
                        /// As in the Same variant, N_main_total is an independent stored value.
                        /// </summary>
                        public int N_main_total;
                        public string D_main = "";
                        public string D_2nd_main = "";
                        public int N_axial;
                        public string D_axial = "";

                        /// <summary>
                        /// The band, spacing and strength fields below also repeat the Same variant
                        /// unchanged.
                        /// </summary>
                        public double pitch_band;
                        public int N_band_direction_X;
                        public int N_band_direction_Y;
                        public string D_band = "";

                        public double pitch_bar_spacing;
                        public int N_bar_spacing_X;
                        public int N_bar_spacing_Y;
                        public string D_bar_spacing = "";

                        public string strength_main = "";
                        public string strength_2nd_main = "";
                        public string strength_axial = "";
                        public string strength_band = "";
                        public string strength_bar_spacing = "";
                    }

                    /// <summary>
                    /// The circle variant uses one N_main count instead of per-side counts and one
                    /// N_band count instead of per-direction band counts. It still keeps X and Y
                    /// counts for bar spacing.
                    /// </summary>
                    public class StbSecBarColumn_RC_CircleSameClass
                    {
                        //属性　XMLが持つ属性情報
                        //要素　XMLの要素群
                        public int N_main;
                        public string D_main = "";
                        public int N_axial;
                        public string D_axial = "";

                        /// <summary>
                        /// Here N_band is a count of its own, whereas the rect variants split band
                        /// counts by direction.
                        /// </summary>
                        public int N_band;
                        public double pitch_band;
                        public string D_band = "";

                        public double pitch_bar_spacing;
                        public int N_bar_spacing_X;
                        public int N_bar_spacing_Y;
                        public string D_bar_spacing = "";

                        /// <summary>
                        /// The circle variant has four strength strings; it has no second main
                        /// group, so there is no strength_2nd_main.
                        /// </summary>
                        public string strength_main = "";
                        public string strength_axial = "";
                        public string strength_band = "";
                        public string strength_bar_spacing = "";
                    }

                    /// <summary>
                    /// This repeats the circle Same variant and adds pos. Unlike the rect NotSame
                    /// variant, pos here starts as "" instead of null.
                    /// </summary>
                    public class StbSecBarColumn_RC_CircleNotSameClass
                    {
                        //属性　XMLが持つ属性情報
                        public string pos = "";

                        //要素　XMLの要素群
                        public int N_main;
                        /// <summary>
                        /// These fields match the circle Same variant field for field.
                        /// </summary>
                        public string D_main = "";
                        public int N_axial;
                        public string D_axial = "";

                        public int N_band;
                        public double pitch_band;
                        public string D_band = "";

                        public double pitch_bar_spacing;
                        public int N_bar_spacing_X;
                        public int N_bar_spacing_Y;
                        public string D_bar_spacing = "";

                        public string strength_main = "";
                        public string strength_axial = "";
                        public string strength_band = "";
                        public string strength_bar_spacing = "";
                    }

                    /// <summary>
                    /// This block holds three ints only, and N_main_total is again stored
                    /// independently of N_main_X and N_main_Y.
                    /// </summary>
                    public class StbSecBarColumnXReinforcedClass
                    {
                        //属性　XMLが持つ属性情報
                        //要素　XMLの要素群
                        public int N_main_X;
                        public int N_main_Y;
                        public int N_main_total;
                    }
                }
            }

            //************************************************************
            // COLUMN_S
            //************************************************************
            public class StbSecColumn_S
            {
                //属性　XMLが持つ属性情報
                public int id;
                /// <summary>
                /// As in the RC column, guid defaults to "" and id to 0.
                /// </summary>
                public string guid = "";

                //要素　XMLの要素群
                public string name = "";
                public string floor = "";
                public string kind_column = "";
                /// <summary>
                /// isReferenceDirection defaults to true, so a freshly built object reads true
                /// unless a reader or caller sets it to false. This differs from the bool fields
                /// above, which default to false.
                /// </summary>
                public bool isReferenceDirection = true;

                /// <summary>
                /// The figure, the product base and the conventional base are three separate
                /// references, all null until assigned. Nothing here requires that only one base
                /// kind be set.
                /// </summary>
                public StbSecSteelFigureColumn_SClass StbSecSteelFigureColumn_S;
                public StbSecBaseProduct_SClass StbSecBaseProduct_S;
                public StbSecBaseConventional_SClass StbSecBaseConventional_S;
                /// <summary>
                /// The figure keeps base_type as an attribute string and the joint ids and shape
                /// variants as element fields.
                /// </summary>
                public class StbSecSteelFigureColumn_SClass
                {
                    //属性　XMLが持つ属性情報
                    public string base_type = "";

                    //要素　XMLの要素群
                    public int joint_id_top;
                    /// <summary>
                    /// The joint ids are ints and read 0 when unset.
                    /// </summary>
                    public int joint_id_bottom;
                    /// <summary>
                    /// Same is a single object, and NotSame and ThreeTypes are arrays whose
                    /// elements each carry a pos string. All three start null.
                    /// </summary>
                    public StbSecSteelColumn_S_SameClass StbSecSteelColumn_S_Same;
                    public StbSecSteelColumn_S_NotSameClass[] StbSecSteelColumn_S_NotSame;
                    public StbSecSteelColumn_S_ThreeTypesClass[] StbSecSteelColumn_S_ThreeTypes;

                    /// <summary>
                    /// Returns a new object built with an object initializer that copies base_type,
                    /// joint_id_top and joint_id_bottom into it. No other field of the source is
                    /// referenced.
                    /// </summary>
                    public StbSecSteelFigureColumn_SClass Clone()
                    {
                        // The new instance starts with every field at its declared default before
                        // the initializer assigns the three copied values.
                        StbSecSteelFigureColumn_SClass m = new StbSecSteelFigureColumn_SClass()
                        {
                            base_type = base_type,
                            joint_id_top = joint_id_top,
                            joint_id_bottom = joint_id_bottom,
                        };
                        return m;
                    }

                    /// <summary>
                    /// In the steel-only column, each shape is named by a string and paired with
                    /// two strength strings. No nested shape objects are used here.
                    /// </summary>
                    public class StbSecSteelColumn_S_SameClass
                    {
                        public string shape = "";
                        public string strength_main = "";
                        public string strength_web = "";
                    }

                    public class StbSecSteelColumn_S_NotSameClass
                    {
                        /// <summary>
                        /// The NotSame and ThreeTypes entries share the same four fields, with pos
                        /// telling entries within one array apart.
                        /// </summary>
                        public string pos = "";
                        public string shape = "";
                        public string strength_main = "";
                        public string strength_web = "";
                    }

                    public class StbSecSteelColumn_S_ThreeTypesClass
                    {
                        public string pos = "";
                        public string shape = "";
                        public string strength_main = "";
                        public string strength_web = "";
                    }
                }

                /// <summary>
                /// The product base keeps direction_type as an int, two identifying strings and a
                /// height_mortar double, all defaulting to 0 or "".
                /// </summary>
                public class StbSecBaseProduct_SClass
                {
                    //属性　XMLが持つ属性情報
                    //要素　XMLの要素群
                    public int direction_type;
                    public string product_company = "";
                    public string product_code = "";
                    public double height_mortar;
                }

                /// <summary>
                /// The conventional base holds height_mortar and three nested parts: a plate, an
                /// anchor bolt and a rib plate. Each part is null until assigned.
                /// </summary>
                public class StbSecBaseConventional_SClass
                {
                    //要素　XMLの要素群
                    public double height_mortar;
                    public StbSecBaseConventional_S_PlateClass StbSecBaseConventional_S_Plate;
                    public StbSecBaseConventional_S_AnchorBoltClass StbSecBaseConventional_S_AnchorBolt;
                    public StbSecBaseConventional_S_RibPlateClass StbSecBaseConventional_S_RibPlate;

                    /// <summary>
                    /// The plate is described entirely by doubles plus one strength string. The C1
                    /// to C4 values come in X and Y pairs, and no relation between them is checked
                    /// here.
                    /// </summary>
                    public class StbSecBaseConventional_S_PlateClass
                    {
                        //属性　XMLが持つ属性情報
                        //要素　XMLの要素群
                        public double B_X;
                        public double B_Y;
                        public double C1_X;
                        public double C1_Y;
                        public double C2_X;
                        public double C2_Y;
                        public double C3_X;
                        public double C3_Y;
                        public double C4_X;
                        public double C4_Y;
                        public double t;
                        /// <summary>
                        /// D_bolthole is a double in this class, unlike the D_ bar fields of the RC
                        /// classes, which are strings.
                        /// </summary>
                        public double D_bolthole;
                        public double offset_X;
                        public double offset_Y;
                        public string strength = "";
                    }

                    /// <summary>
                    /// The anchor bolt mixes doubles for lengths and offsets, ints for counts per
                    /// axis, and strings for kind, name, strength and arrangement.
                    /// </summary>
                    public class StbSecBaseConventional_S_AnchorBoltClass
                    {
                        //属性　XMLが持つ属性情報
                        //要素　XMLの要素群
                        public double length_bolt;
                        public string kind_bolt = "";
                        public string name_bolt = "";
                        public string strength_bolt = "";
                        public double D1_X;
                        public double D1_Y;
                        public double D2_X;
                        public double D2_Y;
                        /// <summary>
                        /// N_X and N_Y are separate counts; their product is not stored anywhere in
                        /// this class.
                        /// </summary>
                        public int N_X;
                        public int N_Y;
                        public string arrangement_bolt = "";
                    }

                    /// <summary>
                    /// The rib plate has four dimension doubles, a thickness, counts per axis, two
                    /// length_e values and a strength string.
                    /// </summary>
                    public class StbSecBaseConventional_S_RibPlateClass
                    {
                        //属性　XMLが持つ属性情報
                        //要素　XMLの要素群
                        public double A1;
                        public double A2;
                        public double B1;
                        public double B2;
                        public double t;
                        public int N_X;
                        public int N_Y;
                        public double length_e_X;
                        public double length_e_Y;
                        public string strength = "";
                    }
                }
            }

            //************************************************************
            // COLUMN_SRC
            //************************************************************
            public partial class StbSecColumn_SRC
            {
                //属性　XMLが持つ属性情報
                public int id;
                /// <summary>
                /// The SRC column follows the RC column's identity and element fields, with guid
                /// defaulting to "".
                /// </summary>
                public string guid = "";
               
                //要素　XMLの要素群
                public string name = "";
                public string floor = "";
                public string kind_column = "";
                public string strength_concrete = "";

                /// <summary>
                /// An SRC column combines a concrete outline and bar arrangement with a steel
                /// figure and two base options. All five references start null and are independent
                /// of one another.
                /// </summary>
                public StbSecFigureColumn_SRCClass StbSecFigureColumn_SRC;
                public StbSecBarArrangementColumn_SRCClass StbSecBarArrangementColumn_SRC;
                public StbSecSteelFigureColumn_SRCClass StbSecSteelFigureColumn_SRC;
                public StbSecBaseProduct_SRCClass StbSecBaseProduct_SRC;
                public StbSecBaseConventional_SRCClass StbSecBaseConventional_SRC;

                /// <summary>
                /// This outline class repeats the RC outline, with its own Rect and Circle sibling
                /// references.
                /// </summary>
                public class StbSecFigureColumn_SRCClass
                {
                    public StbSecColumn_SRC_RectClass StbSecColumn_SRC_Rect;
                    public StbSecColumn_SRC_CircleClass StbSecColumn_SRC_Circle;

                    public class StbSecColumn_SRC_RectClass
                    {
                        public double width_X;
                        public double width_Y;
                    }

                    public class StbSecColumn_SRC_CircleClass
                    {
                        public double D;
                    }
                }

                /// <summary>
                /// This arrangement repeats the RC arrangement field for field, except that it has
                /// no extra reinforcement block.
                /// </summary>
                public class StbSecBarArrangementColumn_SRCClass
                {
                    //属性　XMLが持つ属性情報
                    //要素　XMLの要素群
                    public double depth_cover_start_X;
                    public double depth_cover_end_X;
                    public double depth_cover_start_Y;
                    public double depth_cover_end_Y;
                    public double interval;
                    public bool isSpiral;
                    public string kind_corner = "";

                    public double center_start_X;
                    public double center_end_X;
                    public double center_start_Y;
                    public double center_end_Y;
                    public double center_interval;

                    /// <summary>
                    /// As in RC, the Same variants are single objects and the NotSame variants are
                    /// arrays keyed by pos.
                    /// </summary>
                    public StbSecBarColumn_SRC_RectSameClass StbSecBarColumn_SRC_RectSame;
                    public StbSecBarColumn_SRC_RectNotSameClass[] StbSecBarColumn_SRC_RectNotSame;

                    public StbSecBarColumn_SRC_CircleSameClass StbSecBarColumn_SRC_CircleSame;
                    public StbSecBarColumn_SRC_CircleNotSameClass[] StbSecBarColumn_SRC_CircleNotSame;

                    /// <summary>
                    /// These fields are identical to the RC rect Same variant. N_main_total is
                    /// stored, not derived.
                    /// </summary>
                    public class StbSecBarColumn_SRC_RectSameClass
                    {
                        //属性　XMLが持つ属性情報
                        //要素　XMLの要素群
                        public int N_main_X_1st;
                        public int N_main_X_2nd;
                        public int N_main_Y_1st;
                        public int N_main_Y_2nd;
                        public int N_2nd_main_X_1st;
                        public int N_2nd_main_X_2nd;
                        public int N_2nd_main_Y_1st;
                        public int N_2nd_main_Y_2nd;
                        public int N_main_total;
                        public string D_main = "";
                        public string D_2nd_main = "";
                        public int N_axial;
                        public string D_axial = "";

                        public double pitch_band;
                        public int N_band_direction_X;
                        public int N_band_direction_Y;
                        public string D_band = "";

                        public double pitch_bar_spacing;
                        public int N_bar_spacing_X;
                        public int N_bar_spacing_Y;
                        public string D_bar_spacing = "";

                        public string strength_main = "";
                        public string strength_2nd_main = "";
                        public string strength_axial = "";
                        public string strength_band = "";
                        public string strength_bar_spacing = "";
                    }

                    /// <summary>
                    /// pos has no initializer here, so it is null until set, matching the RC rect
                    /// NotSame class.
                    /// </summary>
                    public class StbSecBarColumn_SRC_RectNotSameClass
                    {
                        //属性　XMLが持つ属性情報
                        public string pos;

                        //要素　XMLの要素群
                        public int N_main_X_1st;
                        public int N_main_X_2nd;
                        public int N_main_Y_1st;
                        public int N_main_Y_2nd;
                        public int N_2nd_main_X_1st;
                        public int N_2nd_main_X_2nd;
                        public int N_2nd_main_Y_1st;
                        public int N_2nd_main_Y_2nd;
                        public int N_main_total;
                        public string D_main = "";
                        public string D_2nd_main = "";
                        public int N_axial;
                        public string D_axial = "";

                        public double pitch_band;
                        public int N_band_direction_X;
                        public int N_band_direction_Y;
                        public string D_band = "";

                        public double pitch_bar_spacing;
                        public int N_bar_spacing_X;
                        public int N_bar_spacing_Y;
                        public string D_bar_spacing = "";

                        public string strength_main = "";
                        public string strength_2nd_main = "";
                        public string strength_axial = "";
                        public string strength_band = "";
                        public string strength_bar_spacing = "";
                    }

                    /// <summary>
                    /// These fields are identical to the RC circle Same variant.
                    /// </summary>
                    public class StbSecBarColumn_SRC_CircleSameClass
                    {
                        //属性　XMLが持つ属性情報
                        //要素　XMLの要素群
                        public int N_main;
                        public string D_main = "";
                        public int N_axial;
                        public string D_axial = "";

                        public int N_band;
                        public double pitch_band;
                        public string D_band = "";

                        public double pitch_bar_spacing;
                        public int N_bar_spacing_X;
                        public int N_bar_spacing_Y;
                        public string D_bar_spacing = "";

                        public string strength_main = "";
                        public string strength_axial = "";
                        public string strength_band = "";
                        public string strength_bar_spacing = "";
                    }

                    /// <summary>
                    /// pos starts as "" here, in contrast with the rect NotSame class above.
                    /// </summary>
                    public class StbSecBarColumn_SRC_CircleNotSameClass
                    {
                        //属性　XMLが持つ属性情報
                        public string pos = "";

                        //要素　XMLの要素群
                        public int N_main;
                        public string D_main = "";
                        public int N_axial;
                        public string D_axial = "";

                        public int N_band;
                        public double pitch_band;
                        public string D_band = "";

                        public double pitch_bar_spacing;
                        public int N_bar_spacing_X;
                        public int N_bar_spacing_Y;
                        public string D_bar_spacing = "";

                        public string strength_main = "";
                        public string strength_axial = "";
                        public string strength_band = "";
                        public string strength_bar_spacing = "";
                    }
                }

                public partial class StbSecSteelFigureColumn_SRCClass
                {
                    //属性　XMLが持つ属性情報
                    public string base_type = "";

                    //要素　XMLの要素群
                    public int joint_id_top;
                    /// <summary>
                    /// The joint ids default to 0 as in the S column.
                    /// </summary>
                    public int joint_id_bottom;
                    /// <summary>
                    /// length_embedded is the one scalar this figure has beyond the S column
                    /// figure, and Clone below copies it along with the other scalars.
                    /// </summary>
                    public double length_embedded;
                    /// <summary>
                    /// Unlike the S column, each variant here points to nested shape objects rather
                    /// than a shape string.
                    /// </summary>
                    public StbSecSteelColumn_SRC_SameClass StbSecSteelColumn_SRC_Same;
                    public StbSecSteelColumn_SRC_NotSameClass[] StbSecSteelColumn_SRC_NotSame;
                    public StbSecSteelColumn_SRC_ThreeTypesClass[] StbSecSteelColumn_SRC_ThreeTypes;

                    /// <summary>
                    /// Copies the scalar fields directly and rebuilds each shape container, filling
                    /// it with a clone of the first non-null shape it finds. The H and Box Clone
                    /// methods shown below build new objects with every field copied, so editing
                    /// those shapes in the copy does not change the original.
                    /// </summary>
                    public StbSecSteelFigureColumn_SRCClass Clone()
                    {
                        // The initializer copies the four scalars; the three shape containers stay
                        // null here and are filled by the branches below.
                        StbSecSteelFigureColumn_SRCClass m = new StbSecSteelFigureColumn_SRCClass()
                        {
                            base_type = base_type,
                            joint_id_top = joint_id_top,
                            joint_id_bottom = joint_id_bottom,
                            length_embedded = length_embedded,
                        };

                        // A Same part is rebuilt only when the source has one, so a null Same
                        // stays null in the copy.
                        if (StbSecSteelColumn_SRC_Same != null)
                        {
                            // The container is always new, so the copy never shares the source's
                            // Same object itself.
                            m.StbSecSteelColumn_SRC_Same = new StbSecSteelColumn_SRC_SameClass();

                            // The else-if chain copies only the first non-null shape, in the order
                            // H, Box, Pipe, Cross, T. For example, a source Same with both H and
                            // Box set gives a copy with only H. If no shape is set, the copy still
                            // receives an empty Same object rather than null.
                            if (StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeH != null)
                            {
                                m.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeH = StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeH.Clone();
                            }
                            else if (StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeBox != null)
                            {
                                m.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeBox = StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeBox.Clone();
                            }
                            else if (StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapePipe != null)
                            {
                                m.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapePipe = StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapePipe.Clone();
                            }
                            else if (StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeCross != null)
                            {
                                m.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeCross = StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeCross.Clone();
                            }
                            else if (StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeT != null)
                            {
                                m.StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeT = StbSecSteelColumn_SRC_Same.StbSecColumn_SRC_SameShapeT.Clone();
                            }
                        }

                        // The copy gets its own array of the same length, so replacing an entry in
                        // one array leaves the other untouched. A null source array leaves the
                        // copy's array null.
                        if (StbSecSteelColumn_SRC_NotSame != null)
                        {
                            m.StbSecSteelColumn_SRC_NotSame = new StbSecSteelColumn_SRC_NotSameClass[StbSecSteelColumn_SRC_NotSame.Length];

                            // Every source element is dereferenced in the loop, so a null element
                            // in the source array throws NullReferenceException.
                            for (int i = 0; i < StbSecSteelColumn_SRC_NotSame.Length; i++)
                            {
                                // Each index gets a fresh element, so no element object is shared
                                // between source and copy.
                                m.StbSecSteelColumn_SRC_NotSame[i] = new StbSecSteelColumn_SRC_NotSameClass();

                                // The same first-non-null rule applies per element. For example, a
                                // source array of [Box entry, H entry] becomes a copy with a Box
                                // clone at index 0 and an H clone at index 1, and an element with
                                // no shape set becomes an empty element.
                                if (StbSecSteelColumn_SRC_NotSame[i].StbSecColumn_SRC_NotSameShapeH != null)
                                {
                                    m.StbSecSteelColumn_SRC_NotSame[i].StbSecColumn_SRC_NotSameShapeH = StbSecSteelColumn_SRC_NotSame[i].StbSecColumn_SRC_NotSameShapeH.Clone();
                                }
                                else if (StbSecSteelColumn_SRC_NotSame[i].StbSecColumn_SRC_NotSameShapeBox != null)
                                {
                                    m.StbSecSteelColumn_SRC_NotSame[i].StbSecColumn_SRC_NotSameShapeBox = StbSecSteelColumn_SRC_NotSame[i].StbSecColumn_SRC_NotSameShapeBox.Clone();
                                }
                                else if (StbSecSteelColumn_SRC_NotSame[i].StbSecColumn_SRC_NotSameShapePipe != null)
                                {
                                    m.StbSecSteelColumn_SRC_NotSame[i].StbSecColumn_SRC_NotSameShapePipe = StbSecSteelColumn_SRC_NotSame[i].StbSecColumn_SRC_NotSameShapePipe.Clone();
                                }
                                else if (StbSecSteelColumn_SRC_NotSame[i].StbSecColumn_SRC_NotSameShapeCross != null)
                                {
                                    m.StbSecSteelColumn_SRC_NotSame[i].StbSecColumn_SRC_NotSameShapeCross = StbSecSteelColumn_SRC_NotSame[i].StbSecColumn_SRC_NotSameShapeCross.Clone();
                                }
                                else if (StbSecSteelColumn_SRC_NotSame[i].StbSecColumn_SRC_NotSameShapeT != null)
                                {
                                    m.StbSecSteelColumn_SRC_NotSame[i].StbSecColumn_SRC_NotSameShapeT = StbSecSteelColumn_SRC_NotSame[i].StbSecColumn_SRC_NotSameShapeT.Clone();
                                }
                            }
                        }

                        // ThreeTypes is copied by the same pattern as NotSame: a new array of
                        // equal length, with one new element per index.
                        if (StbSecSteelColumn_SRC_ThreeTypes != null)
                        {
                            m.StbSecSteelColumn_SRC_ThreeTypes = new StbSecSteelColumn_SRC_ThreeTypesClass[StbSecSteelColumn_SRC_ThreeTypes.Length];

                            // As above, each source element must be non-null or the loop throws.
                            for (int i = 0; i < StbSecSteelColumn_SRC_ThreeTypes.Length; i++)
                            {
                                m.StbSecSteelColumn_SRC_ThreeTypes[i] = new StbSecSteelColumn_SRC_ThreeTypesClass();

                                // The first-non-null order H, Box, Pipe, Cross, T is the same
                                // here, so a maintainer adding a new shape kind must extend all
                                // three chains to keep them consistent.
                                if (StbSecSteelColumn_SRC_ThreeTypes[i].StbSecColumn_SRC_ThreeTypesShapeH != null)
                                {
                                    m.StbSecSteelColumn_SRC_ThreeTypes[i].StbSecColumn_SRC_ThreeTypesShapeH = StbSecSteelColumn_SRC_ThreeTypes[i].StbSecColumn_SRC_ThreeTypesShapeH.Clone();
                                }
                                else if (StbSecSteelColumn_SRC_ThreeTypes[i].StbSecColumn_SRC_ThreeTypesShapeBox != null)
                                {
                                    m.StbSecSteelColumn_SRC_ThreeTypes[i].StbSecColumn_SRC_ThreeTypesShapeBox = StbSecSteelColumn_SRC_ThreeTypes[i].StbSecColumn_SRC_ThreeTypesShapeBox.Clone();
                                }
                                else if (StbSecSteelColumn_SRC_ThreeTypes[i].StbSecColumn_SRC_ThreeTypesShapePipe != null)
                                {
                                    m.StbSecSteelColumn_SRC_ThreeTypes[i].StbSecColumn_SRC_ThreeTypesShapePipe = StbSecSteelColumn_SRC_ThreeTypes[i].StbSecColumn_SRC_ThreeTypesShapePipe.Clone();
                                }
                                else if (StbSecSteelColumn_SRC_ThreeTypes[i].StbSecColumn_SRC_ThreeTypesShapeCross != null)
                                {
                                    m.StbSecSteelColumn_SRC_ThreeTypes[i].StbSecColumn_SRC_ThreeTypesShapeCross = StbSecSteelColumn_SRC_ThreeTypes[i].StbSecColumn_SRC_ThreeTypesShapeCross.Clone();
                                }
                                else if (StbSecSteelColumn_SRC_ThreeTypes[i].StbSecColumn_SRC_ThreeTypesShapeT != null)
                                {
                                    m.StbSecSteelColumn_SRC_ThreeTypes[i].StbSecColumn_SRC_ThreeTypesShapeT = StbSecSteelColumn_SRC_ThreeTypes[i].StbSecColumn_SRC_ThreeTypesShapeT.Clone();
                                }
                            }
                        }

                        // The result is fully separate from the source at the container and array
                        // level. How separate the Pipe, Cross and T shapes are depends on what
                        // their own Clone returns.
                        return m;
                    }

                    public partial class StbSecSteelColumn_SRC_SameClass
                    {
                        /// <summary>
                        /// The five shape references are siblings, and the Clone above reads them
                        /// in this declaration order, copying only the first non-null one.
                        /// </summary>
                        public StbSecColumn_SRC_SameShapeHClass StbSecColumn_SRC_SameShapeH;
                        public StbSecColumn_SRC_SameShapeBoxClass StbSecColumn_SRC_SameShapeBox;
                        public StbSecColumn_SRC_SameShapePipeClass StbSecColumn_SRC_SameShapePipe;
                        public StbSecColumn_SRC_SameShapeCrossClass StbSecColumn_SRC_SameShapeCross;
                        public StbSecColumn_SRC_SameShapeTClass StbSecColumn_SRC_SameShapeT;

                        /// <summary>
                        /// The H shape keeps a direction_type attribute, a shape string, two
                        /// strength strings and two offsets.
                        /// </summary>
                        public class StbSecColumn_SRC_SameShapeHClass
                        {
                            //属性　XMLが持つ属性情報
                            public string direction_type = "";

                            //要素　XMLの要素群
                            public string shape = "";
                            public string strength_main = "";
                            public string strength_web = "";
                            public double offset_X;
                            public double offset_Y;

                            /// <summary>
                            /// Builds a new instance and copies all six fields. Because strings are
                            /// immutable in .NET, sharing the string references has the same effect
                            /// as copying their text.
                            /// </summary>
                            public StbSecColumn_SRC_SameShapeHClass Clone()
                            {
                                return new StbSecColumn_SRC_SameShapeHClass()
                                {
                                    direction_type = direction_type,
                                    shape = shape,
                                    strength_main = strength_main,
                                    strength_web = strength_web,
                                    offset_X = offset_X,
                                    offset_Y = offset_Y
                                };
                            }
                        }

                        /// <summary>
                        /// The Box shape has no direction_type; its extra string is encase_type,
                        /// and it has a single strength instead of separate main and web values.
                        /// </summary>
                        public class StbSecColumn_SRC_SameShapeBoxClass
                        {
                            //要素　XMLの要素群
                            public string shape = "";
                            public string encase_type = "";
                            public string strength = "";
                            public double offset_X;
                            public double offset_Y;

                            /// <summary>
                            /// Builds a new instance and copies all five fields, so changing the
                            /// copy's offsets does not move the source's.
                            /// </summary>
                            public StbSecColumn_SRC_SameShapeBoxClass Clone()
                            {
                                return new StbSecColumn_SRC_SameShapeBoxClass()
                                {
                                    shape = shape,
                                    encase_type = encase_type,
                                    strength = strength,
                                    offset_X = offset_X,
                                    offset_Y = offset_Y,
                                };
                            }
                        }

                        public partial class StbSecColumn_SRC_SameShapePipeClass
                        {
                            //要素　XMLの要素群
                            public double offset_X;
                            public double offset_Y;
                        }
                    }
                }
            }
        }
    }
}
