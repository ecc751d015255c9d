/*
 * Holds the section and joint data of a structural model as nested classes with public fields and
 * no methods, so callers fill and read them directly. The data covers RC foundations, RC piles,
 * steel piles, pile products, RC openings, RC parapets, steel sections, and H-shaped beam and
 * column joints. Figure classes keep one field per shape variant and bar arrangement classes keep
 * arrays per bar kind; steel sections and joints sit in List fields. Strings start as empty
 * strings and numbers and bools start at their defaults, while object, array and list fields start
 * null, so readers must check them before use.
 */
using System.Collections.Generic;

public partial class STBclass20
{
	public partial class StbModelClass
	{
		public partial class StbSectionsClass
		{
			public partial class StbSecFoundation_RC
			{
				/// <summary>
				/// Six shape fields, one per foundation outline; all are null on a new instance,
				/// and nothing here limits how many are set, so a reader has to test each field to
				/// find the outline in use.
				/// </summary>
				public class StbSecFigureFoundation_RCClass
				{
					/// <summary>
					/// Three doubles that all default to 0, so an unfilled rectangle reads as
					/// zero-sized rather than failing.
					/// </summary>
					public class StbSecFoundation_RC_RectClass
					{
						public double width_X;
						public double width_Y;
						public double depth;
					}
					/// <summary>
					/// Unlike the rectangle, this shape keeps two depths, depth_base and depth_tip,
					/// instead of a single depth.
					/// </summary>
					public class StbSecFoundation_RC_TaperedRectClass
					{
						public double width_X;
						public double width_Y;
						public double depth_base;
						public double depth_tip;
					}
					/// <summary>
					/// Has the same three fields as the rectangle class but is a separate type, so
					/// an instance of one cannot be assigned to the other's field; moving data
					/// between them means copying field by field.
					/// </summary>
					public class StbSecFoundation_RC_TriangleClass
					{
						public double width_X;
						public double width_Y;
						public double depth;
					}
					/// <summary>
					/// Sized by width_base and width_chamfer rather than by X and Y widths like the
					/// other outlines.
					/// </summary>
					public class StbSecFoundation_RC_EquiTriangleClass
					{
						public double width_base;
						public double width_chamfer;
						public double depth;
					}
					/// <summary>
					/// Keeps an overall X and Y width plus four numbered chamfer pairs, each with
					/// its own X and Y value, and one depth, eleven doubles in all, each 0 until
					/// set.
					/// </summary>
					public class StbSecFoundation_RC_OctagonClass
					{
						public double width_X;
						public double width_Y;
						public double width_chamfer1_X;
						public double width_chamfer1_Y;
						public double width_chamfer2_X;
						public double width_chamfer2_Y;
						public double width_chamfer3_X;
						public double width_chamfer3_Y;
						public double width_chamfer4_X;
						public double width_chamfer4_Y;
						public double depth;
					}
					/// <summary>
					/// The only figure variant with a string field; type starts as an empty string,
					/// and width is a single value, not an X/Y pair.
					/// </summary>
					public class StbSecFoundation_RC_ContinuousClass
					{
						public double width;
						public double depth_base;
						public double depth_tip;
						public string type = "";
					}
					/// <summary>
					/// Each field holds at most one instance of its shape, unlike the bar
					/// arrangement below, which uses arrays.
					/// </summary>
					public StbSecFoundation_RC_RectClass StbSecFoundation_RC_Rect;
					public StbSecFoundation_RC_TaperedRectClass StbSecFoundation_RC_TaperedRect;
					public StbSecFoundation_RC_TriangleClass StbSecFoundation_RC_Triangle;
					public StbSecFoundation_RC_EquiTriangleClass StbSecFoundation_RC_EquiTriangle;
					public StbSecFoundation_RC_OctagonClass StbSecFoundation_RC_Octagon;
					public StbSecFoundation_RC_ContinuousClass StbSecFoundation_RC_Continuous;
				}
				/// <summary>
				/// Three cover depths shared by the whole foundation, plus one array per bar kind;
				/// each array is null until assigned, and each element carries its own pos, so one
				/// array can describe bars at several positions.
				/// </summary>
				public class StbSecBarArrangementFoundation_RCClass
				{
					public class StbSecBarFoundation_RC_RectClass
					{
						/// <summary>
						/// N is an int count that defaults to 0; D is a string here, while other
						/// classes in this document use D as a double, so the same name carries
						/// different types.
						/// </summary>
						public int N;
						public string pos = "";
						public string strength = "";
						public string D = "";
					}
					/// <summary>
					/// Same four fields as the rectangle bar class but a distinct type, so elements
					/// cannot be moved between the two arrays without copying.
					/// </summary>
					public class StbSecBarFoundation_RC_TriangleClass
					{
						public int N;
						public string pos = "";
						public string strength = "";
						public string D = "";
					}
					/// <summary>
					/// Same field set again, kept as its own type for the ThreeWay array.
					/// </summary>
					public class StbSecBarFoundation_RC_ThreeWayClass
					{
						public int N;
						public string pos = "";
						public string strength = "";
						public string D = "";
					}
					/// <summary>
					/// The only foundation bar kind that also stores a pitch as a double next to
					/// the count N.
					/// </summary>
					public class StbSecBarFoundation_RC_ContinuousClass
					{
						public int N;
						public double pitch;
						public string pos = "";
						public string strength = "";
						public string D = "";
					}
					/// <summary>
					/// Cover depths for top, bottom and side are kept once here, not per bar entry.
					/// </summary>
					public double depth_cover_top;
					public double depth_cover_bottom;
					public double depth_cover_side;
					public StbSecBarFoundation_RC_RectClass[] StbSecBarFoundation_RC_Rect;
					public StbSecBarFoundation_RC_TriangleClass[] StbSecBarFoundation_RC_Triangle;
					public StbSecBarFoundation_RC_ThreeWayClass[] StbSecBarFoundation_RC_ThreeWay;
					public StbSecBarFoundation_RC_ContinuousClass[] StbSecBarFoundation_RC_Continuous;
				}
			}
			/// <summary>
			/// Combines identity fields (id, guid, name), a concrete strength string, and two child
			/// objects, figure and bar arrangement, both null until assigned.
			/// </summary>
			public class StbSecPile_RC
			{
				/// <summary>
				/// length_pipe, t_pipe and strength_pipe sit on the figure itself, not on a shape
				/// variant, so they are stored whichever of the four shape fields is set.
				/// </summary>
				public class StbSecFigurePile_RCClass
				{
					public class StbSecPile_RC_StraightClass
					{
						/// <summary>
						/// D is a double here, unlike the string D used in the bar classes.
						/// </summary>
						public double D;
					}
					/// <summary>
					/// Keeps an axial diameter plus foot diameter, foot length and foot taper
					/// angle; no top values.
					/// </summary>
					public class StbSecPile_RC_ExtendedFootClass
					{
						public double D_axial;
						public double D_extended_foot;
						public double length_extended_foot;
						public double angle_extended_foot_taper;
					}
					/// <summary>
					/// Mirrors the foot variant at the top end but has no top length field, only
					/// diameter and taper angle.
					/// </summary>
					public class StbSecPile_RC_ExtendedTopClass
					{
						public double D_extended_top;
						public double D_axial;
						public double angle_extended_top_taper;
					}
					/// <summary>
					/// Carries the fields of both the top and the foot variants in one class, six
					/// doubles in all.
					/// </summary>
					public class StbSecPile_RC_ExtendedTopFootClass
					{
						public double D_extended_top;
						public double D_axial;
						public double D_extended_foot;
						public double angle_extended_top_taper;
						public double length_extended_foot;
						public double angle_extended_foot_taper;
					}
					public double length_pipe;
					public double t_pipe;
					public string strength_pipe = "";
					public StbSecPile_RC_StraightClass StbSecPile_RC_Straight;
					public StbSecPile_RC_ExtendedFootClass StbSecPile_RC_ExtendedFoot;
					public StbSecPile_RC_ExtendedTopClass StbSecPile_RC_ExtendedTop;
					public StbSecPile_RC_ExtendedTopFootClass StbSecPile_RC_ExtendedTopFoot;
				}
				/// <summary>
				/// The Same variant is a single object, while TopBottom and TopCenterBottom are
				/// arrays whose elements each carry a pos string.
				/// </summary>
				public class StbSecBarArrangementPile_RCClass
				{
					/// <summary>
					/// Has no pos, bar_length or length_lap_bar, unlike the two array variants, so
					/// one instance describes the pile's bars without splitting by position.
					/// </summary>
					public class StbSecBarPile_RC_SameClass
					{
						public int N_main_circumference_1st;
						public int N_main_circumference_2nd;
						public int N_main_core;
						public double pitch_band;
						public string D_main_circumference_1st = "";
						public string D_main_circumference_2nd = "";
						public string D_main_core = "";
						public string D_band = "";
						public string strength_main_circumference_1st = "";
						public string strength_main_circumference_2nd = "";
						public string strength_main_core = "";
						public string strength_band = "";
					}
					/// <summary>
					/// Adds bar_length, length_lap_bar and pos to the Same field set; counts are
					/// ints and bar diameters are strings.
					/// </summary>
					public class StbSecBarPile_RC_TopBottomClass
					{
						public int N_main_circumference_1st;
						public int N_main_circumference_2nd;
						public int N_main_core;
						public double pitch_band;
						public double bar_length;
						public double length_lap_bar;
						public string pos = "";
						public string D_main_circumference_1st = "";
						public string D_main_circumference_2nd = "";
						public string D_main_core = "";
						public string D_band = "";
						public string strength_main_circumference_1st = "";
						public string strength_main_circumference_2nd = "";
						public string strength_main_core = "";
						public string strength_band = "";
					}
					/// <summary>
					/// Identical fields to TopBottom yet a separate type, so elements of one array
					/// cannot be placed in the other without copying.
					/// </summary>
					public class StbSecBarPile_RC_TopCenterBottomClass
					{
						public int N_main_circumference_1st;
						public int N_main_circumference_2nd;
						public int N_main_core;
						public double pitch_band;
						public double bar_length;
						public double length_lap_bar;
						public string pos = "";
						public string D_main_circumference_1st = "";
						public string D_main_circumference_2nd = "";
						public string D_main_core = "";
						public string D_band = "";
						public string strength_main_circumference_1st = "";
						public string strength_main_circumference_2nd = "";
						public string strength_main_core = "";
						public string strength_band = "";
					}
					/// <summary>
					/// depth_cover and depth_cover_top are separate doubles, both 0 on a new
					/// instance.
					/// </summary>
					public double depth_cover;
					public double depth_cover_top;
					/// <summary>
					/// Defaults to false when not set.
					/// </summary>
					public bool isSpiral;
					public StbSecBarPile_RC_SameClass StbSecBarPile_RC_Same;
					public StbSecBarPile_RC_TopBottomClass[] StbSecBarPile_RC_TopBottom;
					public StbSecBarPile_RC_TopCenterBottomClass[] StbSecBarPile_RC_TopCenterBottom;
				}
				/// <summary>
				/// id defaults to 0 and the strings to empty, so an unfilled pile has no
				/// distinguishing identity values.
				/// </summary>
				public int id;
				public string guid = "";
				public string name = "";
				public string strength_concrete = "";
				public StbSecFigurePile_RCClass StbSecFigurePile_RC;
				public StbSecBarArrangementPile_RCClass StbSecBarArrangementPile_RC;
			}
			/// <summary>
			/// Holds identity fields and one figure object; unlike the RC pile there is no bar
			/// arrangement or concrete strength field.
			/// </summary>
			public class StbSecPile_S
			{
				public class StbSecFigurePile_SClass
				{
					/// <summary>
					/// id_order is a plain int beside length_pile; nothing in this class sorts or
					/// checks it.
					/// </summary>
					public class StbSecPile_S_StraightClass
					{
						public int id_order;
						public double length_pile;
						public double D;
						public double t;
						public string product_company = "";
						public string product_code = "";
						public string strength = "";
					}
					/// <summary>
					/// Uses two diameters, D1 and D2, in place of the single D of the straight
					/// variant.
					/// </summary>
					public class StbSecPile_S_RotationalClass
					{
						public int id_order;
						public double length_pile;
						public double D1;
						public double D2;
						public double t;
						public string product_company = "";
						public string product_code = "";
						public string strength = "";
					}
					/// <summary>
					/// Same fields as the rotational variant but a separate type.
					/// </summary>
					public class StbSecPile_S_TaperClass
					{
						public int id_order;
						public double length_pile;
						public double D1;
						public double D2;
						public double t;
						public string product_company = "";
						public string product_code = "";
						public string strength = "";
					}
					/// <summary>
					/// Each shape field holds a single object and starts null; all three variants
					/// carry product_company and product_code strings.
					/// </summary>
					public StbSecPile_S_StraightClass StbSecPile_S_Straight;
					public StbSecPile_S_RotationalClass StbSecPile_S_Rotational;
					public StbSecPile_S_TaperClass StbSecPile_S_Taper;
				}
				public int id;
				public string guid = "";
				public string name = "";
				public StbSecFigurePile_SClass StbSecFigurePile_S;
			}
			/// <summary>
			/// Identity fields plus one figure object holding up to eight product variants, each
			/// null until assigned.
			/// </summary>
			public class StbSecPileProduct
			{
				public class StbSecFigurePileProductClass
				{
					/// <summary>
					/// D_PC is a double while N_PC is an int count, defaulting to 0.
					/// </summary>
					public class StbSecPileProduct_PHCClass
					{
						public int id_order;
						public double length_pile;
						public double D;
						public double t;
						public double D_PC;
						public int N_PC;
						public string product_company = "";
						public string product_code = "";
						public string kind = "";
						public string strength_concrete = "";
						public string strength_PC = "";
					}
					/// <summary>
					/// Keeps two diameters and two thicknesses, D1, D2, t1, t2, where the PHC
					/// variant keeps one of each.
					/// </summary>
					public class StbSecPileProduct_STClass
					{
						public int id_order;
						public double length_pile;
						public double D1;
						public double D2;
						public double t1;
						public double t2;
						public double D_PC;
						public int N_PC;
						public string product_company = "";
						public string product_code = "";
						public string kind = "";
						public string strength_concrete = "";
						public string strength_PC = "";
					}
					/// <summary>
					/// Has no PC fields; keeps tc and ts thicknesses and a strength_pipe string
					/// instead of strength_PC.
					/// </summary>
					public class StbSecPileProduct_SCClass
					{
						public int id_order;
						public double length_pile;
						public double D;
						public double tc;
						public double ts;
						public string product_company = "";
						public string product_code = "";
						public string kind = "";
						public string strength_concrete = "";
						public string strength_pipe = "";
					}
					/// <summary>
					/// Adds D_bar as a double and N_bar as an int to the PC fields, with a third
					/// strength string for the bars.
					/// </summary>
					public class StbSecPileProduct_PRCClass
					{
						public int id_order;
						public double length_pile;
						public double D;
						public double tc;
						public double D_PC;
						public int N_PC;
						public double D_bar;
						public int N_bar;
						public string product_company = "";
						public string product_code = "";
						public string kind = "";
						public string strength_concrete = "";
						public string strength_PC = "";
						public string strength_bar = "";
					}
					/// <summary>
					/// Field for field the same as the PRC variant, but a separate type.
					/// </summary>
					public class StbSecPileProduct_CPRCClass
					{
						public int id_order;
						public double length_pile;
						public double D;
						public double tc;
						public double D_PC;
						public int N_PC;
						public double D_bar;
						public int N_bar;
						public string product_company = "";
						public string product_code = "";
						public string kind = "";
						public string strength_concrete = "";
						public string strength_PC = "";
						public string strength_bar = "";
					}
					/// <summary>
					/// Like the PHC variant except that D1 and D2 replace the single D.
					/// </summary>
					public class StbSecPileProductNodular_PHCClass
					{
						public int id_order;
						public double length_pile;
						public double D1;
						public double D2;
						public double t;
						public double D_PC;
						public int N_PC;
						public string product_company = "";
						public string product_code = "";
						public string kind = "";
						public string strength_concrete = "";
						public string strength_PC = "";
					}
					/// <summary>
					/// Like the PRC variant with D1 and D2 in place of D.
					/// </summary>
					public class StbSecPileProductNodular_PRCClass
					{
						public int id_order;
						public double length_pile;
						public double D1;
						public double D2;
						public double tc;
						public double D_PC;
						public int N_PC;
						public double D_bar;
						public int N_bar;
						public string product_company = "";
						public string product_code = "";
						public string kind = "";
						public string strength_concrete = "";
						public string strength_PC = "";
						public string strength_bar = "";
					}
					/// <summary>
					/// Same fields as the nodular PRC variant, kept as its own type.
					/// </summary>
					public class StbSecPileProductNodular_CPRCClass
					{
						public int id_order;
						public double length_pile;
						public double D1;
						public double D2;
						public double tc;
						public double D_PC;
						public int N_PC;
						public double D_bar;
						public int N_bar;
						public string product_company = "";
						public string product_code = "";
						public string kind = "";
						public string strength_concrete = "";
						public string strength_PC = "";
						public string strength_bar = "";
					}
					/// <summary>
					/// Eight independent fields; a reader checks each for null, since nothing here
					/// keeps more than one from being set.
					/// </summary>
					public StbSecPileProduct_PHCClass StbSecPileProduct_PHC;
					public StbSecPileProduct_STClass StbSecPileProduct_ST;
					public StbSecPileProduct_SCClass StbSecPileProduct_SC;
					public StbSecPileProduct_PRCClass StbSecPileProduct_PRC;
					public StbSecPileProduct_CPRCClass StbSecPileProduct_CPRC;
					public StbSecPileProductNodular_PHCClass StbSecPileProductNodular_PHC;
					public StbSecPileProductNodular_PRCClass StbSecPileProductNodular_PRC;
					public StbSecPileProductNodular_CPRCClass StbSecPileProductNodular_CPRC;
				}
				public int id;
				public string guid = "";
				public string name = "";
				public StbSecFigurePileProductClass StbSecFigurePileProduct;
			}
			/// <summary>
			/// Has no figure class, only identity fields and a bar arrangement that starts null.
			/// </summary>
			public class StbSecOpen_RC
			{
				public class StbSecBarArrangementOpen_RCClass
				{
					/// <summary>
					/// Slab and wall bar classes share the same five fields, including a length
					/// double, but are separate types.
					/// </summary>
					public class StbSecBarOpen_RC_SlabClass
					{
						public int N;
						public double length;
						public string pos = "";
						public string strength = "";
						public string D = "";
					}
					public class StbSecBarOpen_RC_WallClass
					{
						public int N;
						public double length;
						public string pos = "";
						public string strength = "";
						public string D = "";
					}
					/// <summary>
					/// Both arrays start null rather than empty, so iterating them without a check
					/// throws.
					/// </summary>
					public StbSecBarOpen_RC_SlabClass[] StbSecBarOpen_RC_Slab;
					public StbSecBarOpen_RC_WallClass[] StbSecBarOpen_RC_Wall;
				}
				public int id;
				public string guid = "";
				public string name = "";
				public StbSecBarArrangementOpen_RCClass StbSecBarArrangementOpen_RC;
			}
			/// <summary>
			/// Identity fields, a concrete strength, and separate figure and bar arrangement
			/// objects, both null until assigned.
			/// </summary>
			public class StbSecParapet_RC
			{
				public class StbSecFigureParapet_RCClass
				{
					/// <summary>
					/// TypeL keeps five doubles, TypeT adds depth_H3 for six, and TypeI keeps only
					/// t_T and depth_H.
					/// </summary>
					public class StbSecParapet_RC_TypeLClass
					{
						public double t_T;
						public double depth_H;
						public double t_T1;
						public double depth_H1;
						public double depth_H2;
					}
					public class StbSecParapet_RC_TypeTClass
					{
						public double t_T;
						public double depth_H;
						public double t_T1;
						public double depth_H1;
						public double depth_H2;
						public double depth_H3;
					}
					public class StbSecParapet_RC_TypeIClass
					{
						public double t_T;
						public double depth_H;
					}
					public StbSecParapet_RC_TypeLClass StbSecParapet_RC_TypeL;
					public StbSecParapet_RC_TypeTClass StbSecParapet_RC_TypeT;
					public StbSecParapet_RC_TypeIClass StbSecParapet_RC_TypeI;
				}
				/// <summary>
				/// Five bar arrays plus two cover depths and the isTipline flag, which defaults to
				/// false.
				/// </summary>
				public class StbSecBarArrangementParapet_RCClass
				{
					public class StbSecBarParapet_RC_SingleClass
					{
						public double pitch;
						public string pos = "";
						public string strength = "";
						public string D = "";
					}
					public class StbSecBarParapet_RC_ZigzagClass
					{
						public double pitch;
						public string pos = "";
						public string strength = "";
						public string D = "";
					}
					public class StbSecBarParapet_RC_DoubleNetClass
					{
						public double pitch;
						public string pos = "";
						public string strength = "";
						public string D = "";
					}
					/// <summary>
					/// Tip bars carry both pitch and count N; Edge bars carry N only, and Single,
					/// Zigzag and DoubleNet carry pitch only.
					/// </summary>
					public class StbSecBarParapet_RC_TipClass
					{
						public double pitch;
						public int N;
						public string pos = "";
						public string strength = "";
						public string D = "";
					}
					public class StbSecBarParapet_RC_EdgeClass
					{
						public int N;
						public string pos = "";
						public string strength = "";
						public string D = "";
					}
					/// <summary>
					/// Inside and outside covers are stored once for the parapet, not per bar
					/// entry.
					/// </summary>
					public double depth_cover_outside;
					public double depth_cover_inside;
					public bool isTipline;
					public StbSecBarParapet_RC_SingleClass[] StbSecBarParapet_RC_Single;
					public StbSecBarParapet_RC_ZigzagClass[] StbSecBarParapet_RC_Zigzag;
					public StbSecBarParapet_RC_DoubleNetClass[] StbSecBarParapet_RC_DoubleNet;
					public StbSecBarParapet_RC_TipClass[] StbSecBarParapet_RC_Tip;
					public StbSecBarParapet_RC_EdgeClass[] StbSecBarParapet_RC_Edge;
				}
				public int id;
				public string guid = "";
				public string name = "";
				public string strength_concrete = "";
				public StbSecFigureParapet_RCClass StbSecFigureParapet_RC;
				public StbSecBarArrangementParapet_RCClass StbSecBarArrangementParapet_RC;
			}
			/// <summary>
			/// Eleven List fields, one per steel shape; each shape class carries its own name
			/// string.
			/// </summary>
			public class StbSecSteel_Class
			{
				/// <summary>
				/// Rolled H keeps a radius r and a type string that the built-up H class does not
				/// have.
				/// </summary>
				public class StbSecRoll_HClass
				{
					public double A;
					public double B;
					public double t1;
					public double t2;
					public double r;
					public string name = "";
					public string type = "";
				}
				public class StbSecBuild_HClass
				{
					public double A;
					public double B;
					public double t1;
					public double t2;
					public string name = "";
				}
				/// <summary>
				/// Rolled box has one thickness t and a radius; the built-up box has t1 and t2 and
				/// no radius.
				/// </summary>
				public class StbSecRoll_BOXClass
				{
					public double A;
					public double B;
					public double t;
					public double r;
					public string name = "";
					public string type = "";
				}
				public class StbSecBuild_BOXClass
				{
					public double A;
					public double B;
					public double t1;
					public double t2;
					public string name = "";
				}
				/// <summary>
				/// Only diameter, thickness and name; no type string.
				/// </summary>
				public class StbSecPipeClass
				{
					public double D;
					public double t;
					public string name = "";
				}
				public class StbSecRoll_TClass
				{
					public double A;
					public double B;
					public double t1;
					public double t2;
					public double r;
					public string name = "";
					public string type = "";
				}
				/// <summary>
				/// Rolled C and rolled L share the same eight fields, with two radii r1 and r2.
				/// </summary>
				public class StbSecRoll_CClass
				{
					public double A;
					public double B;
					public double t1;
					public double t2;
					public double r1;
					public double r2;
					public string name = "";
					public string type = "";
				}
				public class StbSecRoll_LClass
				{
					public double A;
					public double B;
					public double t1;
					public double t2;
					public double r1;
					public double r2;
					public string name = "";
					public string type = "";
				}
				/// <summary>
				/// Sized by H, A, C and t rather than the A/B pairs used by most other shapes here.
				/// </summary>
				public class StbSecLipCClass
				{
					public double H;
					public double A;
					public double C;
					public double t;
					public string name = "";
					public string type = "";
				}
				/// <summary>
				/// Width B and thickness t only.
				/// </summary>
				public class StbSecFlatBarClass
				{
					public double B;
					public double t;
					public string name = "";
				}
				/// <summary>
				/// A single R value and a name.
				/// </summary>
				public class StbSecRoundBarClass
				{
					public double R;
					public string name = "";
				}
				/// <summary>
				/// Each list starts null, so a reader must check for null before iterating or
				/// adding.
				/// </summary>
				public List<STBclass20.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_HClass> StbSecRoll_H;
				public List<STBclass20.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecBuild_HClass> StbSecBuild_H;
				public List<STBclass20.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_BOXClass> StbSecRoll_BOX;
				public List<STBclass20.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecBuild_BOXClass> StbSecBuild_BOX;
				public List<STBclass20.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecPipeClass> StbSecPipe;
				public List<STBclass20.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_TClass> StbSecRoll_T;
				public List<STBclass20.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_CClass> StbSecRoll_C;
				public List<STBclass20.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_LClass> StbSecRoll_L;
				public List<STBclass20.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecLipCClass> StbSecLipC;
				public List<STBclass20.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecFlatBarClass> StbSecFlatBar;
				public List<STBclass20.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoundBarClass> StbSecRoundBar;
			}
		}
		public partial class StbJointsClass
		{
			/// <summary>
			/// A beam joint made of three child objects, general data, flange and web, each null
			/// until assigned, plus id and name and mark strings.
			/// </summary>
			public class StbJointBeamShapeHClass
			{
				public class StbJointShapeHClass
				{
					/// <summary>
					/// clearance is a double; the plate and bolt strengths and the bolt name are
					/// strings starting empty.
					/// </summary>
					public double clearance;
					public string strength_plate = "";
					public string strength_bolt = "";
					public string name_bolt = "";
				}
				public class StbJointShapeHFlangeClass
				{
					/// <summary>
					/// isZigzag defaults to false; nf and mf are int counts and the rest are
					/// doubles for spacing, edge distances, plate sizes and bolt length.
					/// </summary>
					public bool isZigzag;
					public int nf;
					public int mf;
					public double g1;
					public double g2;
					public double pitch;
					public double e1;
					public double e2;
					public double outside_thickness;
					public double outside_width;
					public double outside_length;
					public double inside_thickness;
					public double inside_width;
					public double inside_length;
					public double bolt_length;
				}
				/// <summary>
				/// Web counts mw and nw are ints; the spacing, edge and plate sizes are doubles.
				/// </summary>
				public class StbJointShapeHWebClass
				{
					public int mw;
					public int nw;
					public double pitch_depth;
					public double pitch;
					public double e1;
					public double e2;
					public double plate_thickness;
					public double plate_width;
					public double plate_length;
					public double bolt_length;
				}
				public int id;
				public string joint_name = "";
				public string joint_mark = "";
				public StbJointShapeHClass StbJointShapeH;
				public StbJointShapeHFlangeClass StbJointShapeHFlange;
				public StbJointShapeHWebClass StbJointShapeHWeb;
			}
			/// <summary>
			/// Same layout as the beam joint, but its nested classes are separate types, so flange
			/// or web objects cannot be shared between a beam joint and a column joint without
			/// copying each field.
			/// </summary>
			public class StbJointColumnShapeHClass
			{
				public class StbJointShapeHClass
				{
					public double clearance;
					public string strength_plate = "";
					public string strength_bolt = "";
					public string name_bolt = "";
				}
				public class StbJointShapeHFlangeClass
				{
					public bool isZigzag;
					public int nf;
					public int mf;
					public double g1;
					public double g2;
					public double pitch;
					public double e1;
					public double e2;
					public double outside_thickness;
					public double outside_width;
					public double outside_length;
					public double inside_thickness;
					public double inside_width;
					public double inside_length;
					public double bolt_length;
				}
				public class StbJointShapeHWebClass
				{
					public int mw;
					public int nw;
					public double pitch_depth;
					public double pitch;
					public double e1;
					public double e2;
					public double plate_thickness;
					public double plate_width;
					public double plate_length;
					public double bolt_length;
				}
				public int id;
				public string joint_name = "";
				public string joint_mark = "";
				public StbJointShapeHClass StbJointShapeH;
				public StbJointShapeHFlangeClass StbJointShapeHFlange;
				public StbJointShapeHWebClass StbJointShapeHWeb;
			}
			/// <summary>
			/// All four joint lists start null; the two H-shaped lists hold the beam and column
			/// classes defined just above.
			/// </summary>
			public List<STBclass20.StbModelClass.StbJointsClass.StbJointBeamShapeHClass> StbJointBeamsShapeH;
			public List<STBclass20.StbModelClass.StbJointsClass.StbJointColumnShapeHClass> StbJointColumnsShapeH;
			public List<STBclass20.StbModelClass.StbJointsClass.StbJointColumnShapeTClass> StbJointColumnsShapeT;
			public List<STBclass20.StbModelClass.StbJointsClass.StbJointColumnShapeCrossClass> StbJointColumnsShapeCross;
		}
	}
}
