/*
 * Defines the cross-section records of a structural model as plain classes nested inside
 * STBclass20.StbModelClass.StbSectionsClass. The records cover RC beam bar details, steel, SRC and
 * brace sections, RC, deck and precast slabs, RC walls and RC foundations. Each section record
 * pairs identity fields (guid, name, id) with reference-typed parts for shape and bar arrangement.
 * Alternative layouts sit side by side: one object for a uniform variant, and arrays whose
 * elements each carry their own position for variants that change along the member. Nothing here
 * makes the alternatives exclusive, so a reader must check each one for null. The only behaviour
 * is two Clone methods, and each copies scalar fields only.
 */
using System.Xml.Schema;
using System.Xml.Serialization;
using System.Windows.Forms;

    public partial class STBclass20
    {
        public partial class StbModelClass
        {
            public partial class StbSectionsClass
            {
                //梁RC
                public partial class StbSecBeam_RC
                {
                    //鉄筋配置 筋情報
                    public partial class StbSecBarArrangementBeam_RCClass
                    {
                        //始端,中央,終端
                        public class StbSecBarBeam_RC_StartEndClass
                        {
                            /// <summary>
                            /// pos_name starts as an empty string, but pos has no initializer and
                            /// stays null until it is assigned. Code that compares or prints pos
                            /// must therefore handle null. This applies to every pos field below
                            /// that lacks an initializer.
                            /// </summary>
                            public string pos_name = "";
                            public string pos;
                            /// <summary>
                            /// There are twelve integer counts, named by three parts: main or
                            /// 2nd_main, then top or bottom, then 1st, 2nd or 3rd. Any count that
                            /// is never assigned reads as 0.
                            /// </summary>
                            public int N_main_top_1st;
                            public int N_main_top_2nd;
                            public int N_main_top_3rd;
                            public int N_main_bottom_1st;
                            public int N_main_bottom_2nd;
                            public int N_main_bottom_3rd;
                            public int N_2nd_main_top_1st;
                            public int N_2nd_main_top_2nd;
                            public int N_2nd_main_top_3rd;
                            public int N_2nd_main_bottom_1st;
                            public int N_2nd_main_bottom_2nd;
                            public int N_2nd_main_bottom_3rd;
                            /// <summary>
                            /// N_stirrup is an int and pitch_stirrup is a double, and both default
                            /// to zero. A pitch of 0 therefore looks the same whether it was set to
                            /// zero or never set at all.
                            /// </summary>
                            public int N_stirrup;
                            public double pitch_stirrup;
                            public int N_web;
                            /// <summary>
                            /// N_bar_spacing and pitch_bar_spacing pair up in the same way as the
                            /// stirrup count and pitch above, and they share the same zero default.
                            /// </summary>
                            public int N_bar_spacing;
                            public double pitch_bar_spacing;
                            /// <summary>
                            /// The D_ values are kept as strings rather than numbers, one for each
                            /// bar group. They start empty, so an unset value reads as "" rather
                            /// than null.
                            /// </summary>
                            public string D_main = "";
                            public string D_2nd_main = "";
                            public string D_stirrup = "";
                            public string D_web = "";
                            public string D_bar_spacing = "";
                            /// <summary>
                            /// The five strength_ strings match the five D_ strings one for one:
                            /// main, 2nd_main, stirrup, web and bar_spacing. Code that pairs a size
                            /// with a grade should use matching suffixes.
                            /// </summary>
                            public string strength_main = "";
                            public string strength_2nd_main = "";
                            public string strength_stirrup = "";
                            public string strength_web = "";
                            public string strength_bar_spacing = "";
                        }
                        //切り欠き筋
                        public class StbSecBarBeamXReinforcedClass
                        {
                            /// <summary>
                            /// This class holds just two integer counts, one top and one bottom. It
                            /// has no position, size or strength fields of its own.
                            /// </summary>
                            public int N_main_top;
                            public int N_main_bottom;
                        }
                    }
                }
                //梁S
                public class StbSecBeam_S
                {
                    /// <summary>
                    /// The identity strings start empty, while id starts at 0 and the two flags
                    /// start at false until they are assigned.
                    /// </summary>
                    public string guid = "";
                    public string name = "";
                    public string floor = "";
                    public string kind_beam = "";
                    public int id;
                    /// <summary>
                    /// isCanti and isOutin are independent booleans, and nothing here stops both
                    /// from being true at once.
                    /// </summary>
                    public bool isCanti;
                    public bool isOutin;
                    //断面 鉄骨形状
                    public StbSecSteelFigureBeam_SClass StbSecSteelFigureBeam_S;
                    //断面 鉄骨形状
                    public class StbSecSteelFigureBeam_SClass
                    {
                        /// <summary>
                        /// These two integer joint ids are the only fields that Clone copies for a
                        /// steel beam figure.
                        /// </summary>
                        public int joint_id_start;
                        public int joint_id_end;
                        //C-鉄骨 形状 鉛直
                        public StbSecSteelBeam_S_StraightClass StbSecSteelBeam_S_Straight;
                        //C-鉄骨 形状 鉛直
                        public class StbSecSteelBeam_S_StraightClass
                        {
                            public string shape = "";
                            public string strength_main = "";
                            public string strength_web = "";
                        }
                        //C-鉄骨 形状 テーパー
                        public StbSecSteelBeam_S_TaperClass[] StbSecSteelBeam_S_Taper;
                        //C-鉄骨 形状 テーパー
                        public class StbSecSteelBeam_S_TaperClass
                        {
                            public string pos_name = "";
                            public string pos;
                            public string shape = "";
                            public string strength_main = "";
                            public string strength_web = "";
                        }
                        //C-鉄骨 形状 継手
                        public StbSecSteelBeam_S_JointClass[] StbSecSteelBeam_S_Joint;
                        //C-鉄骨 形状 継手
                        public class StbSecSteelBeam_S_JointClass
                        {
                            public string pos_name = "";
                            public string pos;
                            public string shape = "";
                            public string strength_main = "";
                            public string strength_web = "";
                        }
                        //C-鉄骨 形状 ハンチ
                        public StbSecSteelBeam_S_HaunchClass[] StbSecSteelBeam_S_Haunch;
                        //C-鉄骨 形状 ハンチ
                        public class StbSecSteelBeam_S_HaunchClass
                        {
                            public string pos_name = "";
                            public string pos;
                            public string shape = "";
                            public string strength_main = "";
                            public string strength_web = "";
                        }
                        //C-鉄骨 形状 五種類
                        public StbSecSteelBeam_S_FiveTypesClass[] StbSecSteelBeam_S_FiveTypes;
                        //C-鉄骨 形状 五種類
                        public class StbSecSteelBeam_S_FiveTypesClass
                        {
                            public string pos_name = "";
                            public string pos;
                            public string shape = "";
                            public string strength_main = "";
                            public string strength_web = "";
                        }
                        /// <summary>
                        /// Clone creates a new figure and copies only joint_id_start and
                        /// joint_id_end. StbSecSteelBeam_S_Straight and the Taper, Joint, Haunch
                        /// and FiveTypes arrays are left null in the copy. For example, a source
                        /// with ids 3 and 5 and a Straight shape yields a copy with ids 3 and 5 and
                        /// no shape. A caller that needs the shapes must assign them separately,
                        /// and the source object is not changed.
                        /// </summary>
                        public StbSecSteelFigureBeam_SClass Clone()
                        {
                            StbSecSteelFigureBeam_SClass steelfigure = new StbSecSteelFigureBeam_SClass();
                            steelfigure.joint_id_start = this.joint_id_start;
                            steelfigure.joint_id_end = this.joint_id_end;
                            return steelfigure;
                        }
                    }
                }
                //梁SRC
                public class StbSecBeam_SRC
                {
                    /// <summary>
                    /// Apart from the shared identity fields, an SRC beam record adds
                    /// strength_concrete as a string for the whole section.
                    /// </summary>
                    public string guid = "";
                    public string name = "";
                    public string floor = "";
                    public string kind_beam = "";
                    public string strength_concrete = "";
                    public int id;
                    /// <summary>
                    /// There are three independent flags, isFoundation, isCanti and isOutin, all
                    /// false by default.
                    /// </summary>
                    public bool isFoundation;
                    public bool isCanti;
                    public bool isOutin;
                    //断面形状
                    public StbSecFigureBeam_SRCClass StbSecFigureBeam_SRC;
                    //鉄筋配置
                    public StbSecBarArrangementBeam_SRCClass StbSecBarArrangementBeam_SRC;
                    //鉄骨断面形状
                    public StbSecSteelFigureBeam_SRCClass StbSecSteelFigureBeam_SRC;
                    //梁SRC 断面形状
                    public class StbSecFigureBeam_SRCClass
                    {
                        //長方形 同断面
                        public StbSecBeam_SRC_StraightClass StbSecBeam_SRC_Straight;
                        //長方形 同断面
                        public class StbSecBeam_SRC_StraightClass
                        {
                            /// <summary>
                            /// The straight outline is described only by the two doubles, width and
                            /// depth.
                            /// </summary>
                            public double width;
                            public double depth;
                        }
                        //長方形 端部変化
                        public StbSecBeam_SRC_TaperClass[] StbSecBeam_SRC_Taper;
                        //長方形 端部変化
                        public class StbSecBeam_SRC_TaperClass
                        {
                            /// <summary>
                            /// Unlike the steel taper classes, this pos starts as an empty string,
                            /// so it is never null unless null is assigned to it.
                            /// </summary>
                            public string pos = "";
                            public double width;
                            public double depth;
                        }
                        //長方形 ハンチ
                        public StbSecBeam_SRC_HaunchClass[] StbSecBeam_SRC_Haunch;
                        //長方形 ハンチ
                        public class StbSecBeam_SRC_HaunchClass
                        {
                            /// <summary>
                            /// Haunch elements have the same position-width-depth layout as the
                            /// taper elements. Each element stands for one position of its own.
                            /// </summary>
                            public string pos = "";
                            public double width;
                            public double depth;
                        }
                    }
                    //鉄筋配置 筋情報
                    public class StbSecBarArrangementBeam_SRCClass
                    {
                        /// <summary>
                        /// There are four cover depths, one for each side of the section: left,
                        /// right, top and bottom.
                        /// </summary>
                        public double depth_cover_left;
                        public double depth_cover_right;
                        public double depth_cover_top;
                        public double depth_cover_bottom;
                        /// <summary>
                        /// interval and the three center_ values, plus center_interval, are plain
                        /// doubles with no stated unit. They all default to 0.
                        /// </summary>
                        public double interval;
                        public double center_top;
                        public double center_bottom;
                        public double center_side;
                        public double center_interval;
                        /// <summary>
                        /// The bar lengths at the start and end are stored apart from the cover and
                        /// center values.
                        /// </summary>
                        public double length_bar_start;
                        public double length_bar_end;
                        //C-同じ筋本数
                        public StbSecBarBeam_SRC_SameClass StbSecBarBeam_SRC_Same;
                        //C-同じ筋本数
                        public class StbSecBarBeam_SRC_SameClass
                        {
                            /// <summary>
                            /// Same has the bar fields of the array variants but no pos_name or
                            /// pos. An instance of it therefore names no position.
                            /// </summary>
                            public int N_main_top_1st;
                            public int N_main_top_2nd;
                            public int N_main_top_3rd;
                            public int N_main_bottom_1st;
                            public int N_main_bottom_2nd;
                            public int N_main_bottom_3rd;
                            public int N_2nd_main_top_1st;
                            public int N_2nd_main_top_2nd;
                            public int N_2nd_main_top_3rd;
                            public int N_2nd_main_bottom_1st;
                            public int N_2nd_main_bottom_2nd;
                            public int N_2nd_main_bottom_3rd;
                            public int N_stirrup;
                            public double pitch_stirrup;
                            public int N_web;
                            public int N_bar_spacing;
                            public double pitch_bar_spacing;
                            public string D_main = "";
                            public string D_2nd_main = "";
                            public string D_stirrup = "";
                            public string D_web = "";
                            public string D_bar_spacing = "";
                            public string strength_main = "";
                            public string strength_2nd_main = "";
                            public string strength_stirrup = "";
                            public string strength_web = "";
                            public string strength_bar_spacing = "";
                        }
                        //C-始・中・終で三種類
                        public StbSecBarBeam_SRC_ThreeTypesClass[] StbSecBarBeam_SRC_ThreeTypes;
                        //C-始・中・終で三種類
                        public class StbSecBarBeam_SRC_ThreeTypesClass
                        {
                            /// <summary>
                            /// As in the other array variants, pos_name starts empty while pos
                            /// stays null until assigned.
                            /// </summary>
                            public string pos_name = "";
                            public string pos;
                            public int N_main_top_1st;
                            public int N_main_top_2nd;
                            public int N_main_top_3rd;
                            public int N_main_bottom_1st;
                            public int N_main_bottom_2nd;
                            public int N_main_bottom_3rd;
                            public int N_2nd_main_top_1st;
                            public int N_2nd_main_top_2nd;
                            public int N_2nd_main_top_3rd;
                            public int N_2nd_main_bottom_1st;
                            public int N_2nd_main_bottom_2nd;
                            public int N_2nd_main_bottom_3rd;
                            public int N_stirrup;
                            public double pitch_stirrup;
                            public int N_web;
                            public int N_bar_spacing;
                            public double pitch_bar_spacing;
                            public string D_main = "";
                            public string D_2nd_main = "";
                            public string D_stirrup = "";
                            public string D_web = "";
                            public string D_bar_spacing = "";
                            public string strength_main = "";
                            public string strength_2nd_main = "";
                            public string strength_stirrup = "";
                            public string strength_web = "";
                            public string strength_bar_spacing = "";
                        }
                        //C-始端・中央・終端
                        public StbSecBarBeam_SRC_StartEndClass[] StbSecBarBeam_SRC_StartEnd;
                        //C-始端・中央・終端
                        public class StbSecBarBeam_SRC_StartEndClass
                        {
                            public string pos_name = "";
                            public string pos;
                            public int N_main_top_1st;
                            public int N_main_top_2nd;
                            public int N_main_top_3rd;
                            public int N_main_bottom_1st;
                            public int N_main_bottom_2nd;
                            public int N_main_bottom_3rd;
                            public int N_2nd_main_top_1st;
                            public int N_2nd_main_top_2nd;
                            public int N_2nd_main_top_3rd;
                            public int N_2nd_main_bottom_1st;
                            public int N_2nd_main_bottom_2nd;
                            public int N_2nd_main_bottom_3rd;
                            public int N_stirrup;
                            public double pitch_stirrup;
                            public int N_web;
                            public int N_bar_spacing;
                            public double pitch_bar_spacing;
                            public string D_main = "";
                            public string D_2nd_main = "";
                            public string D_stirrup = "";
                            public string D_web = "";
                            public string D_bar_spacing = "";
                            public string strength_main = "";
                            public string strength_2nd_main = "";
                            public string strength_stirrup = "";
                            public string strength_web = "";
                            public string strength_bar_spacing = "";
                        }
                    }
                    //梁 鉄骨断面 形状
                    public class StbSecSteelFigureBeam_SRCClass
                    {
                        /// <summary>
                        /// offset and level are doubles that belong to the steel figure inside an
                        /// SRC beam. Unlike the plain steel figure, Clone copies both of them.
                        /// </summary>
                        public double offset;
                        public double level;
                        public int joint_id_start;
                        public int joint_id_end;
                        //C-鉄骨 形状 鉛直
                        public StbSecSteelBeam_SRC_StraightClass StbSecSteelBeam_SRC_Straight;
                        //C-鉄骨 形状 鉛直
                        public class StbSecSteelBeam_SRC_StraightClass
                        {
                            public string shape = "";
                            public string strength_main = "";
                            public string strength_web = "";
                        }
                        //C-鉄骨 形状 テーパー
                        public StbSecSteelBeam_SRC_TaperClass[] StbSecSteelBeam_SRC_Taper;
                        //C-鉄骨 形状 テーパー
                        public class StbSecSteelBeam_SRC_TaperClass
                        {
                            public string pos_name = "";
                            public string pos;
                            public string shape = "";
                            public string strength_main = "";
                            public string strength_web = "";
                        }
                        //C-鉄骨 形状 ハンチ
                        public StbSecSteelBeam_SRC_HaunchClass[] StbSecSteelBeam_SRC_Haunch;
                        //C-鉄骨 形状 ハンチ
                        public class StbSecSteelBeam_SRC_HaunchClass
                        {
                            public string pos_name = "";
                            public string pos;
                            public string shape = "";
                            public string strength_main = "";
                            public string strength_web = "";
                        }
                        //C-鉄骨 形状 継手
                        public StbSecSteelBeam_SRC_JointClass[] StbSecSteelBeam_SRC_Joint;
                        //C-鉄骨 形状 継手
                        public class StbSecSteelBeam_SRC_JointClass
                        {
                            public string pos_name = "";
                            public string pos;
                            public string shape = "";
                            public string strength_main = "";
                            public string strength_web = "";
                        }
                        //C-鉄骨 形状 五種類
                        public StbSecSteelBeam_SRC_FiveTypesClass[] StbSecSteelBeam_SRC_FiveTypes;
                        //C-鉄骨 形状 五種類
                        public class StbSecSteelBeam_SRC_FiveTypesClass
                        {
                            public string pos_name = "";
                            public string pos;
                            public string shape = "";
                            public string strength_main = "";
                            public string strength_web = "";
                        }
                        /// <summary>
                        /// Clone copies offset, level, joint_id_start and joint_id_end into a new
                        /// figure. The Straight, Taper, Haunch, Joint and FiveTypes members stay
                        /// null in the copy. For example, a source with offset 50, level -100 and
                        /// ids 2 and 4 yields those four values and no shape. Any shapes must be
                        /// copied separately, because the copy shares none of them with the source.
                        /// </summary>
                        public StbSecSteelFigureBeam_SRCClass Clone()
                        {
                            StbSecSteelFigureBeam_SRCClass steelfigure = new StbSecSteelFigureBeam_SRCClass();
                            steelfigure.offset = this.offset;
                            steelfigure.level = this.level;
                            steelfigure.joint_id_start = this.joint_id_start;
                            steelfigure.joint_id_end = this.joint_id_end;
                            return steelfigure;
                        }
                    }
                }
                //鉄骨ブレース断面
                public class StbSecBrace_S
                {
                    /// <summary>
                    /// A brace record has no concrete strength and no flags, only identity strings,
                    /// kind_brace and id.
                    /// </summary>
                    public string guid = "";
                    public string name = "";
                    public string floor = "";
                    public string kind_brace = "";
                    public int id;
                    //ブレース 鉄骨断面 形状
                    public StbSecSteelFigureBrace_SClass StbSecSteelFigureBrace_S;
                    //ブレース 鉄骨断面 形状
                    public class StbSecSteelFigureBrace_SClass
                    {
                        /// <summary>
                        /// These joint ids belong to the brace figure and are independent of any
                        /// beam figure's ids.
                        /// </summary>
                        public int joint_id_start;
                        public int joint_id_end;
                        //ブレース 鉄骨形状 始終同じ
                        public StbSecSteelBrace_S_SameClass StbSecSteelBrace_S_Same;
                        //ブレース 鉄骨形状 始終同じ
                        public class StbSecSteelBrace_S_SameClass
                        {
                            public string shape = "";
                            public string strength_main = "";
                            public string strength_web = "";
                        }
                        //ブレース 鉄骨形状 始終異なる
                        public StbSecSteelBrace_S_NotSameClass[] StbSecSteelBrace_S_NotSame;
                        //ブレース 鉄骨形状 始終異なる
                        public class StbSecSteelBrace_S_NotSameClass
                        {
                            /// <summary>
                            /// This pos starts as an empty string, unlike the null pos in the beam
                            /// steel classes.
                            /// </summary>
                            public string pos = "";
                            public string shape = "";
                            public string strength_main = "";
                            public string strength_web = "";
                        }
                        //ブレース 鉄骨形状 三種類
                        public StbSecSteelBrace_S_ThreeTypesClass[] StbSecSteelBrace_S_ThreeTypes;
                        //ブレース 鉄骨形状 三種類
                        public class StbSecSteelBrace_S_ThreeTypesClass
                        {
                            /// <summary>
                            /// ThreeTypes has the same fields as NotSame, and nothing here limits
                            /// how many elements it holds.
                            /// </summary>
                            public string pos = "";
                            public string shape = "";
                            public string strength_main = "";
                            public string strength_web = "";
                        }
                    }
                }
                //スラブ RC
                public class StbSecSlab_RC
                {
                    /// <summary>
                    /// An RC slab record carries three independent flags, isFoundation, isEarthen
                    /// and isCanti, each false by default.
                    /// </summary>
                    public string guid = "";
                    public string name = "";
                    public string strength_concrete = "";
                    public int id;
                    public bool isFoundation;
                    public bool isEarthen;
                    public bool isCanti;
                    //スラブRC 断面形状
                    public StbSecFigureSlab_RCClass StbSecFigureSlab_RC;
                    //スラブRC 鉄筋配置
                    public StbSecBarArrangementSlab_RCClass StbSecBarArrangementSlab_RC;
                    //スラブRC 断面形状
                    public class StbSecFigureSlab_RCClass
                    {
                        //長方形 同断面
                        public StbSecSlab_RC_StraightClass StbSecSlab_RC_Straight;
                        //長方形 同断面
                        public class StbSecSlab_RC_StraightClass
                        {
                            /// <summary>
                            /// A slab outline is given by depth alone, with no width field.
                            /// </summary>
                            public double depth;
                        }
                        //長方形 端部変化
                        public StbSecSlab_RC_TaperClass[] StbSecSlab_RC_Taper;
                        //長方形 端部変化
                        public class StbSecSlab_RC_TaperClass
                        {
                            /// <summary>
                            /// Each taper element pairs a pos string, which starts empty, with a
                            /// depth.
                            /// </summary>
                            public string pos = "";
                            public double depth;
                        }
                        //長方形 ハンチ
                        public StbSecSlab_RC_HaunchClass[] StbSecSlab_RC_Haunch;
                        //長方形 ハンチ
                        public class StbSecSlab_RC_HaunchClass
                        {
                            public string pos = "";
                            public double depth;
                        }
                    }
                    //スラブRC 鉄筋配置
                    public class StbSecBarArrangementSlab_RCClass
                    {
                        /// <summary>
                        /// Only top and bottom cover are stored for slabs, whereas beams have four
                        /// sides and walls have inside and outside.
                        /// </summary>
                        public double depth_cover_top;
                        public double depth_cover_bottom;
                        //筋情報 標準
                        public StbSecBarSlab_RC_StandardClass[] StbSecBarSlab_RC_Standard;
                        //筋情報 標準
                        public class StbSecBarSlab_RC_StandardClass
                        {
                            public double pitch;
                            public string pos = "";
                            public string strength = "";
                            public string D = "";
                        }
                        //筋情報 2方向
                        public StbSecBarSlab_RC_2WayClass[] StbSecBarSlab_RC_2Way;
                        //筋情報 2方向
                        public class StbSecBarSlab_RC_2WayClass
                        {
                            public double pitch;
                            public string pos = "";
                            public string strength = "";
                            public string D = "";
                        }
                        //筋情報 1方向１
                        public StbSecBarSlab_RC_1Way1Class[] StbSecBarSlab_RC_1Way1;
                        //筋情報 1方向１
                        public class StbSecBarSlab_RC_1Way1Class
                        {
                            public double pitch;
                            public string pos = "";
                            public string strength = "";
                            public string D = "";
                        }
                        //筋情報 1方向
                        public StbSecBarSlab_RC_1Way2Class[] StbSecBarSlab_RC_1Way2;
                        //筋情報 1方向
                        public class StbSecBarSlab_RC_1Way2Class
                        {
                            public double pitch;
                            public string pos = "";
                            public string strength = "";
                            public string D = "";
                        }
                        //筋情報 開口部周囲
                        public StbSecBarSlab_RC_OpenClass[] StbSecBarSlab_RC_Open;
                        //筋情報 開口部周囲
                        public class StbSecBarSlab_RC_OpenClass
                        {
                            /// <summary>
                            /// The opening bars use N and length in place of pitch, so they
                            /// describe a count of bars rather than a spacing.
                            /// </summary>
                            public int N;
                            public double length;
                            public string pos = "";
                            public string strength = "";
                            public string D = "";
                        }

                    }
                }
                //スラブ デッキ合成スラブ
                public class StbSecSlabDeck
                {
                    /// <summary>
                    /// A deck slab adds product_type next to strength_concrete. Its three parts
                    /// (figure, bars and product) are each null until set.
                    /// </summary>
                    public string guid = "";
                    public string name = "";
                    public string product_type = "";
                    public string strength_concrete = "";
                    public int id;
                    //スラブデッキ 断面形状
                    public StbSecFigureSlabDeckClass StbSecFigureSlabDeck;
                    //スラブデッキ 鉄筋配置
                    public StbSecBarArrangementSlabDeckClass StbSecBarArrangementSlabDeck;
                    //スラブデッキ 製品情報
                    public StbSecProductSlabDeckClass StbSecProductSlabDeck;
                    //スラブデッキ断面 横断方向
                    public class StbSecFigureSlabDeckClass
                    {
                        /// <summary>
                        /// The deck figure holds a single straight shape made of one depth.
                        /// </summary>
                        public StbSecSlabDeckStraightClass StbSecSlabDeckStraight;
                        public class StbSecSlabDeckStraightClass
                        {
                            public double depth;
                        }
                    }
                    //スラブデッキ鉄筋配置 筋情報
                    public class StbSecBarArrangementSlabDeckClass
                    {
                        /// <summary>
                        /// Deck bar arrangement keeps both top and bottom cover, like the RC slab
                        /// does.
                        /// </summary>
                        public double depth_cover_top;
                        public double depth_cover_bottom;
                        /// <summary>
                        /// Deck offers three bar variants, Standard, 2Way and 1Way, each with the
                        /// same four fields as the RC slab bars.
                        /// </summary>
                        public StbSecBarSlabDeckStandardClass[] StbSecBarSlabDeckStandard;
                        public class StbSecBarSlabDeckStandardClass
                        {
                            public double pitch;
                            public string pos = "";
                            public string strength = "";
                            public string D = "";
                        }
                        public StbSecBarSlabDeck2WayClass[] StbSecBarSlabDeck2Way;
                        public class StbSecBarSlabDeck2WayClass
                        {
                            public double pitch;
                            public string pos = "";
                            public string strength = "";
                            public string D = "";
                        }
                        public StbSecBarSlabDeck1WayClass[] StbSecBarSlabDeck1Way;
                        public class StbSecBarSlabDeck1WayClass
                        {
                            public double pitch;
                            public string pos = "";
                            public string strength = "";
                            public string D = "";
                        }
                    }
                    //スラブデッキ製品情報 デッキ合成スラブ
                    public class StbSecProductSlabDeckClass
                    {
                        /// <summary>
                        /// depth_deck is stored on the product record, separately from the depth in
                        /// the deck figure, and nothing here relates the two values.
                        /// </summary>
                        public double depth_deck;
                        public string product_company = "";
                        public string product_code = "";
                    }
                }
                //スラブ プレキャスト造
                public class StbSecSlabPrecast
                {
                    /// <summary>
                    /// A precast slab record swaps product_type for precast_type and otherwise
                    /// mirrors the deck record's layout.
                    /// </summary>
                    public string guid = "";
                    public string name = "";
                    public string precast_type = "";
                    public string strength_concrete = "";
                    public int id;
                    //スラブプレキャスト 断面形状
                    public StbSecFigureSlabPrecastClass StbSecFigureSlabPrecast;
                    //スラブプレキャスト 鉄筋配置
                    public StbSecBarArrangementSlabPrecastClass StbSecBarArrangementSlabPrecast;
                    //スラブプレキャスト 製品情報
                    public StbSecProductSlabPrecastClass StbSecProductSlabPrecast;
                    //スラブプレキャスト断面 横断方向
                    public class StbSecFigureSlabPrecastClass
                    {
                        public StbSecSlabPrecastStraightClass StbSecSlabPrecastStraight;
                        public class StbSecSlabPrecastStraightClass
                        {
                            /// <summary>
                            /// The precast figure stores depth_concrete rather than depth.
                            /// </summary>
                            public double depth_concrete;
                        }
                    }
                    //スラブプレキャスト鉄筋配置 筋情報
                    public class StbSecBarArrangementSlabPrecastClass
                    {
                        /// <summary>
                        /// Only a top cover is stored here, unlike the deck and RC slab
                        /// arrangements, which also have a bottom cover.
                        /// </summary>
                        public double depth_cover_top;
                        public StbSecBarSlabPrecastStandardClass[] StbSecBarSlabPrecastStandard;
                        public class StbSecBarSlabPrecastStandardClass
                        {
                            public double pitch;
                            public string pos = "";
                            public string strength = "";
                            public string D = "";
                        }
                        public StbSecBarSlabPrecast2WayClass[] StbSecBarSlabPrecast2Way;
                        public class StbSecBarSlabPrecast2WayClass
                        {
                            public double pitch;
                            public string pos = "";
                            public string strength = "";
                            public string D = "";
                        }
                        public StbSecBarSlabPrecast1WayClass[] StbSecBarSlabPrecast1Way;
                        public class StbSecBarSlabPrecast1WayClass
                        {
                            public double pitch;
                            public string pos = "";
                            public string strength = "";
                            public string D = "";
                        }
                    }
                    //スラブプレキャスト製品情報 プレキャスト
                    public class StbSecProductSlabPrecastClass
                    {
                        /// <summary>
                        /// The product depth is a separate double from depth_concrete in the figure
                        /// class.
                        /// </summary>
                        public double depth;
                        public string product_company = "";
                        public string product_name = "";
                        public string product_code = "";
                    }

                }
                //壁RC
                public class StbSecWall_RC
                {
                    /// <summary>
                    /// A wall record holds identity strings, strength_concrete, wall_attributes and
                    /// id.
                    /// </summary>
                    public string guid = "";
                    public string name = "";
                    public string strength_concrete = "";
                    /// <summary>
                    /// wall_attributes is the only string in these records that starts with a
                    /// non-empty default, so an unset wall reports that value instead of "".
                    /// </summary>
                    public string wall_attributes = "I";
                    public int id;
                    //壁RC 断面形状
                    public StbSecFigureWall_RCClass StbSecFigureWall_RC;
                    //壁RC 鉄筋配置
                    public StbSecBarArrangementWall_RCClass StbSecBarArrangementWall_RC;
                    //壁RC 断面形状
                    public class StbSecFigureWall_RCClass
                    {
                        /// <summary>
                        /// The straight wall shape holds a single double named t.
                        /// </summary>
                        public StbSecWall_RC_StraightClass StbSecWall_RC_Straight;
                        public class StbSecWall_RC_StraightClass
                        {
                            public double t;
                        }
                    }
                    //壁RC 鉄筋配置
                    public class StbSecBarArrangementWall_RCClass
                    {
                        /// <summary>
                        /// Wall cover is split into outside and inside instead of top and bottom.
                        /// </summary>
                        public double depth_cover_outside;
                        public double depth_cover_inside;
                        //壁RC筋情報 単配筋
                        public StbSecBarWall_RC_SingleClass[] StbSecBarWall_RC_Single;
                        //壁RC筋情報 単配筋
                        public class StbSecBarWall_RC_SingleClass
                        {
                            public double pitch;
                            public string pos = "";
                            public string strength = "";
                            public string D = "";
                        }
                        //壁RC筋情報 千鳥
                        public StbSecBarWall_RC_ZigzagClass[] StbSecBarWall_RC_Zigzag;
                        //壁RC筋情報 千鳥
                        public class StbSecBarWall_RC_ZigzagClass
                        {
                            public double pitch;
                            public string pos = "";
                            public string strength = "";
                            public string D = "";
                        }
                        //壁RC筋情報 複配筋合成
                        public StbSecBarWall_RC_DoubleNetClass[] StbSecBarWall_RC_DoubleNet;
                        //壁RC筋情報 複配筋合成
                        public class StbSecBarWall_RC_DoubleNetClass
                        {
                            public double pitch;
                            public string pos = "";
                            public string strength = "";
                            public string D = "";
                        }
                        //壁RC筋情報 複配筋単配筋
                        public StbSecBarWall_RC_InsideAndOutsideClass[] StbSecBarWall_RC_InsideAndOutside;
                        //壁RC筋情報 複配筋単配筋
                        public class StbSecBarWall_RC_InsideAndOutsideClass
                        {
                            /// <summary>
                            /// This is the only bar class here with a second position string, pos2,
                            /// stored next to pos.
                            /// </summary>
                            public double pitch;
                            public string pos = "";
                            public string pos2 = "";
                            public string strength = "";
                            public string D = "";
                        }
                        //壁RC筋情報 端部補強筋
                        public StbSecBarWall_RC_EdgeClass[] StbSecBarWall_RC_Edge;
                        //壁RC筋情報 端部補強筋
                        public class StbSecBarWall_RC_EdgeClass
                        {
                            /// <summary>
                            /// The edge bars carry a count N and no pitch or length.
                            /// </summary>
                            public int N;
                            public string pos = "";
                            public string strength = "";
                            public string D = "";
                        }
                        //壁RC筋情報 開口周囲補強筋
                        public StbSecBarWall_RC_OpenClass[] StbSecBarWall_RC_Open;
                        //壁RC筋情報 開口周囲補強筋
                        public class StbSecBarWall_RC_OpenClass
                        {
                            /// <summary>
                            /// The wall opening bars mirror the slab opening bars, with N, length,
                            /// pos, strength and D.
                            /// </summary>
                            public int N;
                            public double length;
                            public string pos = "";
                            public string strength = "";
                            public string D = "";
                        }
                    }
                }
                //基礎 RC
                public partial class StbSecFoundation_RC
                {
                    /// <summary>
                    /// A foundation record carries guid, name, strength_concrete and id, with the
                    /// same defaults as the other section records.
                    /// </summary>
                    public string guid = "";
                    public string name = "";
                    public string strength_concrete = "";
                    public int id;
                    //基礎RC 断面形状
                    public StbSecFigureFoundation_RCClass StbSecFigureFoundation_RC;
                    //基礎RC 鉄筋配置
                    public StbSecBarArrangementFoundation_RCClass StbSecBarArrangementFoundation_RC;
                }
            }
        }
    }
