/*
 * Declares the ST-Bridge 1.4 data model as nested classes made only of public fields:
 * StbCommonClass for file-wide settings, and StbModelClass holding nodes, axes, stories, members,
 * sections and joints. Members refer to nodes and sections only through integer ids, and stories,
 * axes, slabs and walls list their nodes as StbNodeid entries. Strings start as empty strings,
 * numbers as 0 and bools as false, while every list, array and nested object starts as null until
 * a reader or caller assigns it. The field-set classes at the end are shared bases, so changing
 * one changes every section or joint class derived from it.
 */
using System.Collections.Generic;

/// <summary>
/// ST-Bridge 1.4 のモデル。フィールド名はそのまま要素名・属性名になる（STBclass14.Xml.cs）。
/// 同じフィールドを持つクラスは末尾の *Fields を基底にする。
/// </summary>
public partial class STBclass14
{
	/// <summary>
	/// The STBclass14 constructor gives this object an empty StbReinforcement_Strength_List, but
	/// any other new instance starts with that list null.
	/// </summary>
	public class StbCommonClass
	{
		/// <summary>
		/// Each entry holds two values, D and SD, as strings, so no numeric parsing or range check
		/// applies to them in this class.
		/// </summary>
		public List<StbReinforcement_Strength> StbReinforcement_Strength_List;
		public string app_name = "";
		public string concrete_strength = "";
		public string project_name = "";
		public string steel_standard_code = "";
		public string globalID = "";

		public class StbReinforcement_Strength
		{
			public string D = "";
			public string SD = "";
		}
	}

	/// <summary>
	/// Wraps one node id so that stories, axes, slabs and walls can each keep an ordered list of
	/// node references; the id is not checked against StbNodes, and an unset entry holds 0.
	/// </summary>
	public class StbNodeid
	{
		public int id;
	}

	/// <summary>
	/// ReadFile replaces the whole instance on every read, so a list reference taken before a read
	/// still points into the old model afterwards. All six fields start null on a new instance.
	/// </summary>
	public class StbModelClass
	{
		public StbAxesClass StbAxes;
		public StbJointsClass StbJoints;
		public StbMembersClass StbMembers;
		public List<StbNode> StbNodes;
		public StbSectionsClass StbSections;
		public StbStoriesClass StbStories;

		/// <summary>
		/// Coordinates are doubles that default to 0, so a node whose position is never set sits at
		/// the origin.
		/// </summary>
		public class StbNode
		{
			public int id;
			public int id_member;
			public string kind = "";
			public double x;
			public double y;
			public double z;
		}

		/// <summary>
		/// Holds one collection per section kind, plus StbSecSteel, a single object that owns one
		/// list per steel shape family. ReadFile creates a fresh instance before the section
		/// readers run, and WriteFile writes no sections element when this is null.
		/// </summary>
		public class StbSectionsClass
		{
			public List<StbSecBeam_RC> StbSecBeams_RC;
			public List<StbSecBeam_S> StbSecBeams_S;
			public List<StbSecBeam_SRC> StbSecBeams_SRC;
			public List<StbSecBrace_S> StbSecBraces_S;
			public List<StbSecColumn_CFT> StbSecColumns_CFT;
			public List<StbSecColumn_RC> StbSecColumns_RC;
			public List<StbSecColumn_S> StbSecColumns_S;
			public List<StbSecColumn_SRC> StbSecColumns_SRC;
			public List<StbSecFoundation_RC> StbSecFoundations_RC;
			public List<StbSecOpen_RC> StbSecOpens_RC;
			public List<StbSecParapet_RC> StbSecParapets_RC;
			public List<StbSecPile_RC> StbSecPiles_RC;
			public List<StbSecSlab_Deck> StbSecSlabs_Deck;
			public List<StbSecSlab_Precast> StbSecSlabs_Precast;
			public List<StbSecSlab_RC> StbSecSlabs_RC;
			public StbSecSteel_Class StbSecSteel;
			public List<StbSecWall_RC> StbSecWalls_RC;

			/// <summary>
			/// Its nested StbSecBar_ArrangementClass and StbSecFigureClass are different types from
			/// the classes of the same names under StbSecBeam_SRC, so objects cannot be moved
			/// between RC and SRC beams by assignment even where the fields match. Bar sizes and
			/// strengths are strings, and covers and lengths are doubles.
			/// </summary>
			public class StbSecBeam_RC
			{
				public string D_bar_spacing = "";
				public string D_reinforcement_2nd_main = "";
				public string D_reinforcement_main = "";
				public string D_reinforcement_web = "";
				public string D_stirrup = "";
				/// <summary>
				/// Both sub-objects start null, so code that reads a beam section must allow for
				/// either one to be absent.
				/// </summary>
				public StbSecBar_ArrangementClass StbSecBar_Arrangement;
				public StbSecFigureClass StbSecFigure;
				public double bar_length_end;
				public double bar_length_start;
				public double center_reinforcement_bottom;
				public double center_reinforcement_top;
				public double depth_cover_bottom;
				public double depth_cover_left;
				public double depth_cover_right;
				public double depth_cover_top;
				public string floor = "";
				public string guid = "";
				public int id;
				public double interval_reinforcement;
				public bool isCanti;
				public bool isFoundation;
				public bool isOutIn;
				public string kind_beam = "";
				public string name = "";
				public string strength_bar_spacing = "";
				public string strength_concrete = "";
				public string strength_reinforcement_2nd_main = "";
				public string strength_reinforcement_main = "";
				public string strength_reinforcement_web = "";
				public string strength_stirrup = "";

				/// <summary>
				/// Holds alternative bar layouts side by side: one Same_Section object, two arrays
				/// and an XReinforced object, with StbSecBar_ArrangementType as an int beside them
				/// that defaults to 0.
				/// </summary>
				public class StbSecBar_ArrangementClass
				{
					public StbSecBeam_Same_SectionClass StbSecBeam_Same_Section;
					/// <summary>
					/// These two are arrays rather than lists, so adding an entry means allocating
					/// a new array; each element carries its own pos string from
					/// StbSecBeam_RC_BarFields.
					/// </summary>
					public StbSecBeam_Start_Center_End_SectionClass[] StbSecBeam_Start_Center_End_Section;
					public StbSecBeam_Start_End_SectionClass[] StbSecBeam_Start_End_Section;
					public StbSecBeam_XReinforcedClass StbSecBeam_XReinforced;
					public int StbSecBar_ArrangementType;

					/// <summary>
					/// Not derived from StbSecBeam_RC_BarFields: it has the same counts, pitches
					/// and eighteen MainBar strings, but no pos or D_reinforcement fields, and it
					/// adds isSpiral_stirrup, which the element type of the arrays lacks.
					/// </summary>
					public class StbSecBeam_Same_SectionClass
					{
						public int count_2nd_main_bottom_1st;
						public int count_2nd_main_bottom_2nd;
						public int count_2nd_main_bottom_3rd;
						public int count_2nd_main_top_1st;
						public int count_2nd_main_top_2nd;
						public int count_2nd_main_top_3rd;
						public int count_bar_spacing;
						public int count_main_bottom_1st;
						public int count_main_bottom_2nd;
						public int count_main_bottom_3rd;
						public int count_main_top_1st;
						public int count_main_top_2nd;
						public int count_main_top_3rd;
						public int count_stirrup;
						public int count_web;
						public bool isSpiral_stirrup;
						public double pitch_bar_spacing;
						public double pitch_stirrup;
						public string MainBarNLU1 = "";
						public string MainBarNLU2 = "";
						public string MainBarNLU3 = "";
						public string MainBarNLD1 = "";
						public string MainBarNLD2 = "";
						public string MainBarNLD3 = "";
						public string MainBarNCU1 = "";
						public string MainBarNCU2 = "";
						public string MainBarNCU3 = "";
						public string MainBarNCD1 = "";
						public string MainBarNCD2 = "";
						public string MainBarNCD3 = "";
						public string MainBarNRU1 = "";
						public string MainBarNRU2 = "";
						public string MainBarNRU3 = "";
						public string MainBarNRD1 = "";
						public string MainBarNRD2 = "";
						public string MainBarNRD3 = "";
					}

					public class StbSecBeam_Start_Center_End_SectionClass : StbSecBeam_RC_BarFields { }

					public class StbSecBeam_Start_End_SectionClass : StbSecBeam_RC_BarFields { }

					/// <summary>
					/// Only the RC beam arrangement has this object; the SRC arrangement has no
					/// counterpart.
					/// </summary>
					public class StbSecBeam_XReinforcedClass
					{
						public int count_main_bottom;
						public int count_main_top;
					}
				}

				/// <summary>
				/// Straight, Haunch and Taper are separate nullable objects with no type field
				/// beside them. Haunch and Taper reuse the shared StbSecHaunchFields and
				/// StbSecTaperFields, while Straight is declared here with only depth and width.
				/// </summary>
				public class StbSecFigureClass
				{
					public StbSecHaunchClass StbSecHaunch;
					public StbSecStraightClass StbSecStraight;
					public StbSecTaperClass StbSecTaper;

					public class StbSecHaunchClass : StbSecHaunchFields { }

					public class StbSecStraightClass
					{
						public double depth;
						public double width;
					}

					public class StbSecTaperClass : StbSecTaperFields { }
				}
			}

			/// <summary>
			/// A steel beam section is a name, a few flags and an array of StbSecSteelBeam entries;
			/// each entry's shape is text, and rotation and wood exist here but not on the SRC
			/// beam's steel entries.
			/// </summary>
			public class StbSecBeam_S
			{
				public StbSecSteelBeamClass[] StbSecSteelBeam;
				public string floor = "";
				public int id;
				public bool isCanti;
				public string kind_beam = "";
				public string name = "";

				public class StbSecSteelBeamClass
				{
					public string pos = "";
					public double rotation;
					public string shape = "";
					public string strength_main = "";
					public string wood = "";
				}
			}

			/// <summary>
			/// Repeats most of the RC beam fields and adds level, offset and a StbSecSteelBeam
			/// array, but has no bar_length fields and no XReinforced object.
			/// </summary>
			public class StbSecBeam_SRC
			{
				public string D_bar_spacing = "";
				public string D_reinforcement_2nd_main = "";
				public string D_reinforcement_main = "";
				public string D_reinforcement_web = "";
				public string D_stirrup = "";
				public StbSecBar_ArrangementClass StbSecBar_Arrangement;
				public StbSecFigureClass StbSecFigure;
				public StbSecSteelBeamClass[] StbSecSteelBeam;
				public double center_reinforcement_bottom;
				public double center_reinforcement_top;
				public double depth_cover_bottom;
				public double depth_cover_left;
				public double depth_cover_right;
				public double depth_cover_top;
				public string floor = "";
				public string guid = "";
				public int id;
				public double interval_reinforcement;
				public bool isCanti;
				public bool isFoundation;
				public bool isOutIn;
				public string kind_beam = "";
				public double level;
				public string name = "";
				public double offset;
				public string strength_bar_spacing = "";
				public string strength_concrete = "";
				public string strength_reinforcement_2nd_main = "";
				public string strength_reinforcement_main = "";
				public string strength_reinforcement_web = "";
				public string strength_stirrup = "";

				public class StbSecBar_ArrangementClass
				{
					public StbSecBeam_Same_SectionClass StbSecBeam_Same_Section;
					public StbSecBeam_Start_Center_End_SectionClass[] StbSecBeam_Start_Center_End_Section;
					public StbSecBeam_Start_End_SectionClass[] StbSecBeam_Start_End_Section;

					/// <summary>
					/// Like the RC version but with no MainBar strings, and again with no pos or
					/// D_reinforcement fields; StbSecBeam_SRC_BarFields, the element type of its
					/// arrays, has those fields but no isSpiral_stirrup.
					/// </summary>
					public class StbSecBeam_Same_SectionClass
					{
						public int count_2nd_main_bottom_1st;
						public int count_2nd_main_bottom_2nd;
						public int count_2nd_main_bottom_3rd;
						public int count_2nd_main_top_1st;
						public int count_2nd_main_top_2nd;
						public int count_2nd_main_top_3rd;
						public int count_main_bottom_1st;
						public int count_main_bottom_2nd;
						public int count_main_bottom_3rd;
						public int count_main_top_1st;
						public int count_main_top_2nd;
						public int count_main_top_3rd;
						public int count_stirrup;
						public int count_web;
						public bool isSpiral_stirrup;
						public double pitch_stirrup;
						public int count_bar_spacing;
						public double pitch_bar_spacing;
					}

					public class StbSecBeam_Start_Center_End_SectionClass : StbSecBeam_SRC_BarFields { }

					public class StbSecBeam_Start_End_SectionClass : StbSecBeam_SRC_BarFields { }
				}

				public class StbSecFigureClass
				{
					public StbSecHaunchClass StbSecHaunch;
					public StbSecStraightClass StbSecStraight;
					public StbSecTaperClass StbSecTaper;

					public class StbSecHaunchClass : StbSecHaunchFields { }

					public class StbSecStraightClass
					{
						public double depth;
						public double width;
					}

					public class StbSecTaperClass : StbSecTaperFields { }
				}

				/// <summary>
				/// Carries strength_web in place of the steel beam entry's rotation and wood
				/// fields.
				/// </summary>
				public class StbSecSteelBeamClass
				{
					public string pos = "";
					public string shape = "";
					public string strength_main = "";
					public string strength_web = "";
				}
			}

			/// <summary>
			/// A steel brace keeps kind_brace and kind2_brace as text, and its steel data as an
			/// array of entries, each with pos, shape, two strengths and wood.
			/// </summary>
			public class StbSecBrace_S
			{
				public StbSecSteelBraceClass[] StbSecSteelBrace;
				public int id;
				public string kind2_brace = "";
				public string kind_brace = "";
				public string name = "";
				public string floor = "";

				public class StbSecSteelBraceClass
				{
					public string pos = "";
					public string shape = "";
					public string strength_main = "";
					public string strength_web = "";
					public string wood = "";
				}
			}

			/// <summary>
			/// Geometry and bar layout are each held as separate alternative objects, with an int
			/// type field beside them in both StbSecFigureClass and StbSecBar_ArrangementClass;
			/// both ints default to 0.
			/// </summary>
			public class StbSecColumn_RC
			{
				public string D_bar_spacing = "";
				public string D_reinforcement_2nd_axial = "";
				public string D_reinforcement_2nd_main = "";
				public string D_reinforcement_axial = "";
				public string D_reinforcement_band = "";
				public string D_reinforcement_main = "";
				public StbSecBar_ArrangementClass StbSecBar_Arrangement;
				public StbSecFigureClass StbSecFigure;
				public double center_reinforcement_axial_X;
				public double center_reinforcement_axial_Y;
				public double depth_cover_end_X;
				public double depth_cover_end_Y;
				public double depth_cover_start_X;
				public double depth_cover_start_Y;
				public string floor = "";
				public int id;
				public string kind_column = "";
				public string kind_reinforcement_corner = "";
				public string name = "";
				public string strength_bar_spacing = "";
				public string strength_concrete = "";
				public string strength_reinforcement_2nd_main = "";
				public string strength_reinforcement_axial = "";
				public string strength_reinforcement_band = "";
				public string strength_reinforcement_main = "";

				/// <summary>
				/// Circle holds one double, D, and Rect holds DX and DY; either may be null.
				/// </summary>
				public class StbSecFigureClass
				{
					public StbSecCircleClass StbSecCircle;
					public int StbSecFigureType;
					public StbSecRectClass StbSecRect;

					public class StbSecCircleClass
					{
						public double D;
					}

					public class StbSecRectClass
					{
						public double DX;
						public double DY;
					}
				}

				/// <summary>
				/// The Not_Same forms are List&lt;T&gt; here, while the SRC column uses arrays for
				/// the same forms. The circle classes share StbSecCircle_ColumnBarFields and the
				/// rect classes share StbSecRect_ColumnBarFields, so each Same class has exactly
				/// the fields of its Not_Same counterpart.
				/// </summary>
				public class StbSecBar_ArrangementClass
				{
					public int StbSecBar_ArrangementType;
					public List<StbSecCircle_Column_Not_SameClass> StbSecCircle_Column_Not_Same;
					public StbSecCircle_Column_SameClass StbSecCircle_Column_Same;
					public List<StbSecRect_Column_Not_SameClass> StbSecRect_Column_Not_Same;
					public StbSecRect_Column_SameClass StbSecRect_Column_Same;

					public class StbSecCircle_Column_Not_SameClass : StbSecCircle_ColumnBarFields { }

					public class StbSecCircle_Column_SameClass : StbSecCircle_ColumnBarFields { }

					public class StbSecRect_Column_Not_SameClass : StbSecRect_ColumnBarFields { }

					public class StbSecRect_Column_SameClass : StbSecRect_ColumnBarFields { }
				}
			}

			/// <summary>
			/// direction is a bool, and StbSecBaseProduct is a nested type of its own, distinct
			/// from the identical classes under the SRC and CFT columns.
			/// </summary>
			public class StbSecColumn_S
			{
				public StbSecBaseProductClass StbSecBaseProduct;
				public StbSecSteelColumnClass[] StbSecSteelColumn;
				public bool direction;
				public string floor = "";
				public int id;
				public string kind_column = "";
				public string name = "";

				public class StbSecSteelColumnClass
				{
					public string pos = "";
					public string shape = "";
					public string strength_main = "";
					public string wood = "";
				}

				public class StbSecBaseProductClass
				{
					public string product_code = "";
					public string product_company = "";
				}
			}

			/// <summary>
			/// Unlike the RC column, its bar-arrangement classes are declared inline rather than
			/// derived from the shared column bases, and its Not_Same forms are arrays.
			/// </summary>
			public class StbSecColumn_SRC
			{
				public string D_bar_spacing = "";
				public string D_reinforcement_2nd_main = "";
				public string D_reinforcement_band = "";
				public string D_reinforcement_main = "";
				public StbSecBar_ArrangementClass StbSecBar_Arrangement;
				public StbSecBaseProductClass StbSecBaseProduct;
				public StbSecFigureClass StbSecFigure;
				public StbSecSteelColumn_SRC_Class[] StbSecSteelColumn_SRC;
				public string base_type = "";
				public double depth_cover_end_X;
				public double depth_cover_end_Y;
				public double depth_cover_start_X;
				public double depth_cover_start_Y;
				public string floor = "";
				public string guid = "";
				public int id;
				public double interval_reinforcement;
				public string kind_column = "";
				public string kind_reinforcement_corner = "";
				public string name = "";
				public string strength_bar_spacing = "";
				public string strength_concrete = "";
				public string strength_reinforcement_2nd_main = "";
				public string strength_reinforcement_band = "";
				public string strength_reinforcement_main = "";

				public class StbSecBar_ArrangementClass
				{
					public StbSecCircle_Column_Not_SameClass[] StbSecCircle_Column_Not_Same;
					public StbSecCircle_Column_SameClass StbSecCircle_Column_Same;
					public StbSecRect_Column_Not_SameClass[] StbSecRect_Column_Not_Same;
					public StbSecRect_Column_SameClass StbSecRect_Column_Same;
					public StbSecRect_Column_XReinforcedClass StbSecRect_Column_XReinforced;
					public int StbSecBar_ArrangementType;

					/// <summary>
					/// Compared with StbSecRect_ColumnBarFields, it adds count_bar_spacing_X,
					/// count_bar_spacing_Y and count_main_total, and has no count_axial_X,
					/// count_axial_Y or 2nd_axial counts. The Not_Same class below has the same
					/// fields plus pos.
					/// </summary>
					public class StbSecRect_Column_SameClass
					{
						public int count_2nd_main_X_1st;
						public int count_2nd_main_X_2nd;
						public int count_2nd_main_Y_1st;
						public int count_2nd_main_Y_2nd;
						public int count_axial;
						public int count_band_dir_X;
						public int count_band_dir_Y;
						public int count_bar_spacing_X;
						public int count_bar_spacing_Y;
						public int count_main_X_1st;
						public int count_main_X_2nd;
						public int count_main_Y_1st;
						public int count_main_Y_2nd;
						public int count_main_total;
						public double pitch_band;
						public bool isSpiral_band;
						public double pitch_bar_spacing;
					}

					/// <summary>
					/// Both circle classes add count_bar_spacing_X and count_bar_spacing_Y to the
					/// fields of the shared circle base; only this Not_Same class has pos, one
					/// value for each array entry.
					/// </summary>
					public class StbSecCircle_Column_Not_SameClass
					{
						public int count_axial;
						public int count_band;
						public int count_bar_spacing_X;
						public int count_bar_spacing_Y;
						public int count_main;
						public double pitch_band;
						public bool isSpiral_band;
						public double pitch_bar_spacing;
						public string pos = "";
					}

					public class StbSecCircle_Column_SameClass
					{
						public int count_axial;
						public int count_band;
						public int count_bar_spacing_X;
						public int count_bar_spacing_Y;
						public int count_main;
						public double pitch_band;
						public bool isSpiral_band;
						public double pitch_bar_spacing;
					}

					public class StbSecRect_Column_Not_SameClass
					{
						public int count_2nd_main_X_1st;
						public int count_2nd_main_X_2nd;
						public int count_2nd_main_Y_1st;
						public int count_2nd_main_Y_2nd;
						public int count_axial;
						public int count_band_dir_X;
						public int count_band_dir_Y;
						public int count_bar_spacing_X;
						public int count_bar_spacing_Y;
						public int count_main_X_1st;
						public int count_main_X_2nd;
						public int count_main_Y_1st;
						public int count_main_Y_2nd;
						public int count_main_total;
						public double pitch_band;
						public bool isSpiral_band;
						public double pitch_bar_spacing;
						public string pos = "";
					}

					/// <summary>
					/// The X-reinforced form holds only three counts.
					/// </summary>
					public class StbSecRect_Column_XReinforcedClass
					{
						public int count_main_X;
						public int count_main_Y;
						public int count_main_total;
					}
				}

				public class StbSecFigureClass
				{
					public StbSecCircleClass StbSecCircle;
					public int StbSecFigureType;
					public StbSecRectClass StbSecRect;

					public class StbSecCircleClass
					{
						public double D;
					}

					public class StbSecRectClass
					{
						public double DX;
						public double DY;
					}
				}

				/// <summary>
				/// Each array entry can hold up to five shape objects, each nullable, with
				/// build_up_shape and pos as text beside them.
				/// </summary>
				public class StbSecSteelColumn_SRC_Class
				{
					public StbSecColumn_SRC_ShapeBoxClass StbSecColumn_SRC_ShapeBox;
					public StbSecColumn_SRC_ShapeCross_Class StbSecColumn_SRC_ShapeCross;
					public StbSecColumn_SRC_ShapeH_Class StbSecColumn_SRC_ShapeH;
					public StbSecColumn_SRC_ShapePipeClass StbSecColumn_SRC_ShapePipe;
					public StbSecColumn_SRC_ShapeT_Class StbSecColumn_SRC_ShapeT;
					public string build_up_shape = "";
					public string pos = "";

					/// <summary>
					/// The cross shape carries a shape, two strengths and two offsets for each of
					/// its X and Y parts.
					/// </summary>
					public class StbSecColumn_SRC_ShapeCross_Class
					{
						public double offset_XX;
						public double offset_XY;
						public double offset_YX;
						public double offset_YY;
						public string shape_X = "";
						public string shape_Y = "";
						public string strength_main_X = "";
						public string strength_main_Y = "";
						public string strength_web_X = "";
						public string strength_web_Y = "";
					}

					public class StbSecColumn_SRC_ShapeH_Class
					{
						public string direction_type = "";
						public double offset_X;
						public double offset_Y;
						public string shape = "";
						public string strength_main = "";
						public string strength_web = "";
					}

					/// <summary>
					/// The T shape pairs an H part and a T part, each with its own shape and
					/// strengths, plus the HX, HY and T offsets and a direction_type.
					/// </summary>
					public class StbSecColumn_SRC_ShapeT_Class
					{
						public string direction_type = "";
						public double offset_HX;
						public double offset_HY;
						public double offset_T;
						public string shape_H = "";
						public string shape_T = "";
						public string strength_main_H = "";
						public string strength_main_T = "";
						public string strength_web_H = "";
						public string strength_web_T = "";
					}

					/// <summary>
					/// The box and pipe shapes use encase_type where the H and T shapes use
					/// direction_type, and the pipe has no strength_web.
					/// </summary>
					public class StbSecColumn_SRC_ShapeBoxClass
					{
						public string encase_type = "";
						public double offset_X;
						public double offset_Y;
						public string shape = "";
						public string strength_main = "";
						public string strength_web = "";
					}

					public class StbSecColumn_SRC_ShapePipeClass
					{
						public string encase_type = "";
						public double offset_X;
						public double offset_Y;
						public string shape = "";
						public string strength_main = "";
					}
				}

				public class StbSecBaseProductClass
				{
					public string product_code = "";
					public string product_company = "";
				}
			}

			/// <summary>
			/// Apart from the nested geometry and bar objects, the capitalised fields such as
			/// CutCorner, Dir, PileCnt and PosType are ints or doubles that default to 0.
			/// </summary>
			public class StbSecFoundation_RC
			{
				public StbSecBar_ArrangementClass StbSecBar_Arrangement;
				public StbSecFigureClass StbSecFigure;
				public double depth_cover_bottom;
				public double depth_cover_side;
				public double depth_cover_top;
				public int id;
				public string name = "";
				public string strength_concrete = "";
				public int CutCorner;
				public int Dir;
				public double Ex;
				public double Ey;
				public string guid = "";
				public int PileCnt;
				public int PosType;
				public double Px;
				public double Py;
				public double Rot;

				/// <summary>
				/// All five layouts are arrays. The Rect, SirType, ThreeWay and Triangle entries
				/// share StbSecBarCountFields (D, count, pos, strength), while the continuous
				/// entries have the same fields plus pitch.
				/// </summary>
				public class StbSecBar_ArrangementClass
				{
					public int StbSecBar_ArrangementType;
					public StbSecContinuousClass[] StbSecContinuous;
					public StbSecRectClass[] StbSecRect;
					public StbSecSirTypeClass[] StbSecSirType;
					public StbSecThreeWayClass[] StbSecThreeWay;
					public StbSecTriangleClass[] StbSecTriangle;

					public class StbSecContinuousClass
					{
						public string D = "";
						public int count;
						public double pitch;
						public string pos = "";
						public string strength = "";
					}

					public class StbSecRectClass : StbSecBarCountFields { }

					public class StbSecSirTypeClass : StbSecBarCountFields { }

					public class StbSecThreeWayClass : StbSecBarCountFields { }

					public class StbSecTriangleClass : StbSecBarCountFields { }
				}

				/// <summary>
				/// Holds up to ten alternative shape objects, each starting null, plus
				/// StbSecFigureType, an int that defaults to 0.
				/// </summary>
				public class StbSecFigureClass
				{
					public StbSecContinuousClass StbSecContinuous;
					public StbSecEqi_TriangleClass StbSecEqi_Triangle;
					public int StbSecFigureType;
					public StbSecOctagonClass StbSecOctagon;
					public StbSecRectClass StbSecRect;
					public StbSecTapered_RectClass StbSecTapered_Rect;
					public StbSecTriangleClass StbSecTriangle;
					public StbSecSirType_32Class StbStbSecSirType_32;
					public StbSecSirType_33Class StbStbSecSirType_33;
					public StbSecSirType_41Class StbStbSecSirType_41;
					public StbSecSirType_71Class StbStbSecSirType_71;

					public class StbSecContinuousClass
					{
						public double B;
						public double depth_base;
						public double depth_tip;
						public string type = "";
					}

					public class StbSecEqi_TriangleClass
					{
						public double B;
						public double C;
						public double depth;
					}

					/// <summary>
					/// The octagon holds four CX and four CY values besides DX, DY and depth.
					/// </summary>
					public class StbSecOctagonClass
					{
						public double CX1;
						public double CX2;
						public double CX3;
						public double CX4;
						public double CY1;
						public double CY2;
						public double CY3;
						public double CY4;
						public double DX;
						public double DY;
						public double depth;
					}

					public class StbSecRectClass
					{
						public double DX;
						public double DY;
						public double depth;
					}

					/// <summary>
					/// The four SirType classes share StbSecSirTypeFields and differ only in type,
					/// so code that needs to know which one was read must check which field is
					/// non-null.
					/// </summary>
					public class StbSecSirType_32Class : StbSecSirTypeFields { }

					public class StbSecSirType_33Class : StbSecSirTypeFields { }

					public class StbSecSirType_41Class : StbSecSirTypeFields { }

					public class StbSecSirType_71Class : StbSecSirTypeFields { }

					public class StbSecTapered_RectClass
					{
						public double DX;
						public double DY;
						public double depth_base;
						public double depth_tip;
					}

					public class StbSecTriangleClass
					{
						public double DX;
						public double DY;
						public double depth;
					}
				}
			}

			/// <summary>
			/// Opening bars are a list of entries with D, count, length and pos; the wall section's
			/// StbSecOpen_Wall_Class is a separate type that also has strength.
			/// </summary>
			public class StbSecOpen_RC
			{
				public StbSecBar_ArrangementClass StbSecBar_Arrangement;
				public int id;
				public string name = "";

				public class StbSecBar_ArrangementClass
				{
					public List<StbSecOpen_WallClass> StbSecOpen_Wall;

					public class StbSecOpen_WallClass
					{
						public string D = "";
						public int count;
						public double length;
						public string pos = "";
					}
				}
			}

			/// <summary>
			/// Pairs a deck product object with bar layouts; all three layout arrays derive from
			/// StbSecBarPitchFields, so their entries share the D, pitch, pos and strength fields.
			/// </summary>
			public class StbSecSlab_Deck
			{
				public StbSecBar_ArrangementClass StbSecBar_Arrangement;
				public StbSecDeck_ProductClass StbSecDeck_Product;
				public double depth_concrete;
				public double depth_cover_bottom;
				public double depth_cover_top;
				public string guid = "";
				public int id;
				public string name = "";
				public string product_type = "";
				public string strength_concrete = "";

				public class StbSecBar_ArrangementClass
				{
					public StbSec1Way_Slab_Class[] StbSec1Way_Slab;
					public StbSec2Way_Slab_Class[] StbSec2Way_Slab;
					public int StbSecBar_ArrangementType;
					public StbSecStandard_Slab_Class[] StbSecStandard_Slab;

					public class StbSec1Way_Slab_Class : StbSecBarPitchFields { }

					public class StbSec2Way_Slab_Class : StbSecBarPitchFields { }

					public class StbSecStandard_Slab_Class : StbSecBarPitchFields { }
				}

				/// <summary>
				/// deck_depth is a double, while the product code and company are text.
				/// </summary>
				public class StbSecDeck_ProductClass
				{
					public double deck_depth;
					public string product_code = "";
					public string product_company = "";
				}
			}

			/// <summary>
			/// Has the same three layout arrays and int type field as the deck slab, declared as
			/// separate nested types, plus a product object with a depth and a product_name.
			/// </summary>
			public class StbSecSlab_Precast
			{
				public StbSecBar_ArrangementClass StbSecBar_Arrangement;
				public double depth_concrete;
				public int id;
				public string name = "";
				public double depth_cover_top;
				public string guid = "";
				public string precast_type = "";
				public StbSecSlab_ProductClass StbSecSlab_Product;
				public string strength_concrete = "";

				public class StbSecBar_ArrangementClass
				{
					public StbSec1Way_Slab_Class[] StbSec1Way_Slab;
					public StbSecStandard_Slab_Class[] StbSecStandard_Slab;
					public StbSec2Way_Slab_Class[] StbSec2Way_Slab;
					public int StbSecBar_ArrangementType;

					public class StbSec1Way_Slab_Class : StbSecBarPitchFields { }

					public class StbSec2Way_Slab_Class : StbSecBarPitchFields { }

					public class StbSecStandard_Slab_Class : StbSecBarPitchFields { }
				}

				public class StbSecSlab_ProductClass
				{
					public double depth;
					public string product_code = "";
					public string product_company = "";
					public string product_name = "";
				}
			}

			/// <summary>
			/// Unlike the deck and precast slabs, its arrangement has two one-way forms, _1 and _2,
			/// and no StbSecBar_ArrangementType int; all four array types still derive from
			/// StbSecBarPitchFields.
			/// </summary>
			public class StbSecSlab_RC
			{
				public StbSecBar_ArrangementClass StbSecBar_Arrangement;
				public StbSecFigureClass StbSecFigure;
				public int id;
				public bool isCanti;
				public bool isEarthen;
				public bool isFoundation;
				public string name = "";
				public string strength_concrete = "";

				public class StbSecBar_ArrangementClass
				{
					public StbSec1Way_Slab_1_Class[] StbSec1Way_Slab_1;
					public StbSec1Way_Slab_2_Class[] StbSec1Way_Slab_2;
					public StbSec2Way_Slab_Class[] StbSec2Way_Slab;
					public StbSecStandard_Slab_Class[] StbSecStandard_Slab;

					public class StbSec1Way_Slab_1_Class : StbSecBarPitchFields { }

					public class StbSec1Way_Slab_2_Class : StbSecBarPitchFields { }

					public class StbSec2Way_Slab_Class : StbSecBarPitchFields { }

					public class StbSecStandard_Slab_Class : StbSecBarPitchFields { }
				}

				/// <summary>
				/// These figure classes belong to the slab and share no base with the beam figures:
				/// the haunch has depth_base, depth_center and length_haunch, and the straight form
				/// has only depth.
				/// </summary>
				public class StbSecFigureClass
				{
					public StbSecHaunchClass StbSecHaunch;
					public StbSecStraightClass StbSecStraight;
					public StbSecTaperClass StbSecTaper;

					public class StbSecHaunchClass
					{
						public double depth_base;
						public double depth_center;
						public double length_haunch;
					}

					public class StbSecStraightClass
					{
						public double depth;
					}

					public class StbSecTaperClass
					{
						public double depth_base;
						public double depth_tip;
					}
				}
			}

			/// <summary>
			/// Holds eleven lists of steel shapes, and each entry has a name string. The built-up
			/// box and H share StbSecBuildFields, the rolled C and L share StbSecRoll_CLFields, and
			/// the rolled H and T share StbSecRoll_HTFields.
			/// </summary>
			public class StbSecSteel_Class
			{
				public List<StbSecBuild_BOX_Class> StbSecBuild_BOX;
				public List<StbSecBuild_H_Class> StbSecBuild_H;
				public List<StbSecPipe_Class> StbSecPipe;
				public List<StbSecRoll_BOX_Class> StbSecRoll_BOX;
				public List<StbSecRoll_Bar_Class> StbSecRoll_Bar;
				public List<StbSecRoll_C_Class> StbSecRoll_C;
				public List<StbSecRoll_FB_Class> StbSecRoll_FB;
				public List<StbSecRoll_H_Class> StbSecRoll_H;
				public List<StbSecRoll_L_Class> StbSecRoll_L;
				public List<StbSecRoll_LipC_Class> StbSecRoll_LipC;
				public List<StbSecRoll_T_Class> StbSecRoll_T;

				public class StbSecBuild_BOX_Class : StbSecBuildFields { }

				public class StbSecBuild_H_Class : StbSecBuildFields { }

				public class StbSecPipe_Class
				{
					public double D;
					public string name = "";
					public double t;
				}

				public class StbSecRoll_BOX_Class
				{
					public double A;
					public double B;
					public double R;
					public string name = "";
					public double t;
					public string type = "";
				}

				public class StbSecRoll_Bar_Class
				{
					public double R;
					public string name = "";
				}

				public class StbSecRoll_C_Class : StbSecRoll_CLFields { }

				public class StbSecRoll_FB_Class
				{
					public double B;
					public string name = "";
					public double t;
				}

				public class StbSecRoll_H_Class : StbSecRoll_HTFields { }

				public class StbSecRoll_L_Class : StbSecRoll_CLFields { }

				/// <summary>
				/// LipC is declared on its own, with A, C, H and t, rather than derived from the
				/// C/L base, though it also has type and side.
				/// </summary>
				public class StbSecRoll_LipC_Class
				{
					public double A;
					public double C;
					public double H;
					public string name = "";
					public double t;
					public string type = "";
					public bool side;
				}

				public class StbSecRoll_T_Class : StbSecRoll_HTFields { }
			}

			/// <summary>
			/// depth and both covers are doubles that default to 0, and wall_attributes is free
			/// text.
			/// </summary>
			public class StbSecWall_RC
			{
				public StbSecBar_ArrangementClass StbSecBar_Arrangement;
				public double depth;
				public int id;
				public string name = "";
				public string wall_attributes = "";
				public double depth_cover_inside;
				public double depth_cover_outside;
				public string guid = "";
				public string strength_concrete = "";

				/// <summary>
				/// Seven arrays plus an int type: the single, double-net and zigzag entries share
				/// StbSecBarPitchFields, the edge entries use StbSecBarCountFields, and the
				/// cross-sectional-area entries hold a double A where the others hold a D string.
				/// </summary>
				public class StbSecBar_ArrangementClass
				{
					public StbSecCross_Sectional_Area_Class[] StbSecCross_Sectional_Area;
					public StbSecDouble_Net_Class[] StbSecDouble_Net;
					public StbSecInside_And_Outside_Class[] StbSecInside_And_Outside;
					public StbSecOpen_Wall_Class[] StbSecOpen_Wall;
					public StbSecSingle_Class[] StbSecSingle;
					public StbSecZigzag_Class[] StbSecZigzag;
					public int StbSecBar_ArrangementType;
					public StbSecWallEdge_Class[] StbSecWallEdge;

					public class StbSecCross_Sectional_Area_Class
					{
						public double A;
						public double pitch;
						public string pos = "";
						public string strength = "";
					}

					public class StbSecDouble_Net_Class : StbSecBarPitchFields { }

					/// <summary>
					/// This form carries a second position string, pos2, beside pos.
					/// </summary>
					public class StbSecInside_And_Outside_Class
					{
						public string D = "";
						public double pitch;
						public string pos = "";
						public string pos2 = "";
						public string strength = "";
					}

					public class StbSecOpen_Wall_Class
					{
						public string D = "";
						public int count;
						public string pos = "";
						public string strength = "";
						public double length;
					}

					public class StbSecSingle_Class : StbSecBarPitchFields { }

					public class StbSecWallEdge_Class : StbSecBarCountFields { }

					public class StbSecZigzag_Class : StbSecBarPitchFields { }
				}
			}

			/// <summary>
			/// A CFT column has no bar data, only steel entries with pos, shape and strength_main,
			/// a base product, and strength_concrete as text; enbedded_length is a double that
			/// defaults to 0.
			/// </summary>
			public class StbSecColumn_CFT
			{
				public StbSecBaseProductClass StbSecBaseProduct;
				public StbSecSteelColumn_CFTClass[] StbSecSteelColumn_CFT;
				public string base_type = "";
				public bool direction;
				public double enbedded_length;
				public string floor = "";
				public string guid = "";
				public int id;
				public string kind_column = "";
				public string name = "";
				public string strength_concrete = "";

				public class StbSecBaseProductClass
				{
					public string product_code = "";
					public string product_company = "";
				}

				public class StbSecSteelColumn_CFTClass
				{
					public string pos = "";
					public string shape = "";
					public string strength_main = "";
				}
			}

			/// <summary>
			/// depth_H and depth_T are doubles; the three bar forms are lists rather than arrays,
			/// and all derive from StbSecBarPitchFields.
			/// </summary>
			public class StbSecParapet_RC
			{
				public StbSecBar_ArrangementClass StbSecBar_Arrangement;
				public double depth_H;
				public double depth_T;
				public int id;
				public string name = "";

				public class StbSecBar_ArrangementClass
				{
					public List<StbSecDouble_NetClass> StbSecDouble_Net;
					public List<StbSecSingleClass> StbSecSingle;
					public List<StbSecZigzagClass> StbSecZigzag;

					public class StbSecDouble_NetClass : StbSecBarPitchFields { }

					public class StbSecSingleClass : StbSecBarPitchFields { }

					public class StbSecZigzagClass : StbSecBarPitchFields { }
				}
			}

			/// <summary>
			/// StbSecPile_Same is a single object while the two top/bottom forms are lists;
			/// StbSecPile_BarFields, their element base, has exactly the fields of the Same class
			/// plus pos.
			/// </summary>
			public class StbSecPile_RC
			{
				public StbSecBar_ArrangementClass StbSecBar_Arrangement;
				public StbSecFigureClass StbSecFigure;
				public int id;
				public string name = "";

				public class StbSecBar_ArrangementClass
				{
					public StbSecPile_SameClass StbSecPile_Same;
					public List<StbSecPile_Top_BottomClass> StbSecPile_Top_Bottom;
					public List<StbSecPile_Top_Center_BottomClass> StbSecPile_Top_Center_Bottom;

					public class StbSecPile_SameClass
					{
						public string D_band = "";
						public string D_main_circumference_1st = "";
						public string D_main_core = "";
						public double area_band;
						public double area_main_circumference_1st;
						public int count_main_circumference_1st;
						public int count_main_circumference_2nd;
						public int count_main_core;
						public double pitch_band;
					}

					public class StbSecPile_Top_BottomClass : StbSecPile_BarFields { }

					public class StbSecPile_Top_Center_BottomClass : StbSecPile_BarFields { }
				}

				/// <summary>
				/// Each pile figure form stores its sizes as strings rather than doubles, so no
				/// numeric parsing applies to them in these classes.
				/// </summary>
				public class StbSecFigureClass
				{
					public StbSecExtended_FootClass StbSecExtended_Foot;
					public StbSecExtended_TopClass StbSecExtended_Top;
					public StbSecExtended_Top_FootClass StbSecExtended_Top_Foot;
					public StbSecStraightClass StbSecStraight;

					public class StbSecExtended_FootClass
					{
						public string D_axial = "";
						public string D_extended_foot = "";
					}

					public class StbSecExtended_TopClass
					{
						public string D_axial = "";
						public string D_extended_top = "";
					}

					public class StbSecExtended_Top_FootClass
					{
						public string D_axial = "";
						public string D_extended_foot = "";
						public string D_extended_top = "";
					}

					public class StbSecStraightClass
					{
						public string D = "";
					}
				}
			}
		}

		/// <summary>
		/// Keeps stories and concrete-strength rows in two separate lists; the strength rows hold
		/// start_id and end_id as ints and every Fc value as text.
		/// </summary>
		public class StbStoriesClass
		{
			public List<StbConcrete_strength_Class> StbConcrete_strength;
			public List<StbStoryClass> StbStory;

			public class StbConcrete_strength_Class
			{
				public string BeamFc = "";
				public string CantiGirFc = "";
				public string ColumnFc = "";
				public string GirderFc = "";
				public string SlabFc = "";
				public string WallFc = "";
				public int end_id;
				public int start_id;
				public string CantiSlabFc = "";
				public int id;
			}

			/// <summary>
			/// Each story carries its own StbNodeid_List; height is a double and isdummy a bool
			/// that defaults to false.
			/// </summary>
			public class StbStoryClass
			{
				public List<StbNodeid> StbNodeid_List;
				public string concrete_strength = "";
				public double height;
				public int id;
				public bool isdummy;
				public string kind = "";
				public string name = "";
			}
		}

		/// <summary>
		/// X and Y axes use the same Stb_Axis class, each with a distance, a name and its own node
		/// list.
		/// </summary>
		public class StbAxesClass
		{
			public List<Stb_Axis> StbX_Axis;
			public List<Stb_Axis> StbY_Axis;

			public class Stb_Axis
			{
				public List<StbNodeid> StbNodeid_List;
				public double distance;
				public int id;
				public bool isdummy;
				public string name = "";
			}
		}

		/// <summary>
		/// Holds four joint lists built from three bases: bolt data from StbJointFields, flange
		/// plates from StbJointFlangeFields and web plates from StbJointWebFields. The STBclass14
		/// constructor does not create this object.
		/// </summary>
		public class StbJointsClass
		{
			public List<StbJointBeam_HClass> StbJointBeam_H;
			public List<StbJointColumn_CROSSClass> StbJointColumn_CROSS;
			public List<StbJointColumn_HClass> StbJointColumn_H;
			public List<StbJointColumn_TClass> StbJointColumn_T;

			/// <summary>
			/// The beam H joint and the column H joint further down have identical fields but are
			/// distinct nested types.
			/// </summary>
			public class StbJointBeam_HClass
			{
				public StbJoint_HClass StbJoint_H;
				public StbJoint_H_flangeClass StbJoint_H_flange;
				public StbJoint_H_webClass StbJoint_H_web;
				public int id;
				public string joint_name = "";

				public class StbJoint_HClass : StbJointFields { }

				public class StbJoint_H_flangeClass : StbJointFlangeFields { }

				public class StbJoint_H_webClass : StbJointWebFields { }
			}

			/// <summary>
			/// The cross-column joint has one StbJoint_C with HX and HY offsets, flange objects for
			/// CHX and CHY, and web objects CHXL, CHXS, CHYL and CHYS, all derived from the shared
			/// flange and web bases.
			/// </summary>
			public class StbJointColumn_CROSSClass
			{
				public StbJoint_CClass StbJoint_C;
				public StbJoint_CHXL_webClass StbJoint_CHXL_web;
				public StbJoint_CHXS_webClass StbJoint_CHXS_web;
				public StbJoint_CHX_flangeClass StbJoint_CHX_flange;
				public StbJoint_CHYL_webClass StbJoint_CHYL_web;
				public StbJoint_CHYS_webClass StbJoint_CHYS_web;
				public StbJoint_CHY_flangeClass StbJoint_CHY_flange;
				public int id;
				public string joint_name = "";

				public class StbJoint_CClass
				{
					public double clearance;
					public string name_bolt = "";
					public double offset_HX;
					public double offset_HY;
					public string strength_bolt = "";
					public string strength_plate = "";
				}

				public class StbJoint_CHXL_webClass : StbJointWebFields { }

				public class StbJoint_CHXS_webClass : StbJointWebFields { }

				public class StbJoint_CHX_flangeClass : StbJointFlangeFields { }

				public class StbJoint_CHYL_webClass : StbJointWebFields { }

				public class StbJoint_CHYS_webClass : StbJointWebFields { }

				public class StbJoint_CHY_flangeClass : StbJointFlangeFields { }
			}

			public class StbJointColumn_HClass
			{
				public StbJoint_HClass StbJoint_H;
				public StbJoint_H_flangeClass StbJoint_H_flange;
				public StbJoint_H_webClass StbJoint_H_web;
				public int id;
				public string joint_name = "";

				public class StbJoint_HClass : StbJointFields { }

				public class StbJoint_H_flangeClass : StbJointFlangeFields { }

				public class StbJoint_H_webClass : StbJointWebFields { }
			}

			/// <summary>
			/// The T-column joint has two flanges and three webs derived from the shared bases, and
			/// its StbJoint_T has a single offset_T in place of HX and HY.
			/// </summary>
			public class StbJointColumn_TClass
			{
				public StbJoint_TClass StbJoint_T;
				public StbJoint_THL_webClass StbJoint_THL_web;
				public StbJoint_THS_webClass StbJoint_THS_web;
				public StbJoint_TH_flangeClass StbJoint_TH_flange;
				public StbJoint_TT_flangeClass StbJoint_TT_flange;
				public StbJoint_TT_webClass StbJoint_TT_web;
				public int id;
				public string joint_name = "";

				public class StbJoint_TClass
				{
					public double clearance;
					public string name_bolt = "";
					public double offset_T;
					public string strength_bolt = "";
					public string strength_plate = "";
				}

				public class StbJoint_THL_webClass : StbJointWebFields { }

				public class StbJoint_THS_webClass : StbJointWebFields { }

				public class StbJoint_TH_flangeClass : StbJointFlangeFields { }

				public class StbJoint_TT_flangeClass : StbJointFlangeFields { }

				public class StbJoint_TT_webClass : StbJointWebFields { }
			}
		}

		/// <summary>
		/// Holds one list per member kind. Members refer to nodes and sections only by int ids, so
		/// removing or renumbering a node or section leaves these ids unchanged, and an unset id
		/// reads as 0.
		/// </summary>
		public class StbMembersClass
		{
			public List<StbBeam> StbBeams;
			public List<StbBrace> StbBraces;
			public List<StbColumn> StbColumns;
			public List<StbFooting> StbFootings;
			public List<StbFoundationColumn> StbFoundationColumns;
			public List<StbGirder> StbGirders;
			public List<StbParapet> StbParapets;
			public List<StbPile> StbPiles;
			public List<StbPost> StbPosts;
			public List<StbSlab> StbSlabs;
			public List<StbStrip_Footing> StbStrip_Footings;
			public List<StbWall> StbWalls;

			/// <summary>
			/// Node ends are idNode_start and idNode_end, and the offsets are stored as six
			/// doubles, one for each end and axis; the haunch, kind_haunch and thickness_ex values
			/// are given per end or per side.
			/// </summary>
			public class StbBeam
			{
				public string condition_end = "";
				public string condition_start = "";
				public string guid = "";
				public double haunch_end;
				public double haunch_start;
				public int id;
				public int idNode_end;
				public int idNode_start;
				public int id_section;
				public bool isFoundation;
				public bool isMirror;
				public string kind_haunch_end = "";
				public string kind_haunch_start = "";
				public string kind_structure = "";
				public double level;
				public string name = "";
				public double offset;
				public double offset_end_X;
				public double offset_end_Y;
				public double offset_end_Z;
				public double offset_start_X;
				public double offset_start_Y;
				public double offset_start_Z;
				public double rotate;
				public double thickness_ex_bottom;
				public double thickness_ex_left;
				public double thickness_ex_right;
				public double thickness_ex_top;
				public string updown = "";
			}

			/// <summary>
			/// A brace has the same end ids and six end offsets as a beam, but no haunch, level or
			/// thickness data.
			/// </summary>
			public class StbBrace
			{
				public string condition_end = "";
				public string condition_start = "";
				public string guid = "";
				public int id;
				public int idNode_end;
				public int idNode_start;
				public int id_section;
				public string name = "";
				public double offset_end_X;
				public double offset_end_Y;
				public double offset_end_Z;
				public double offset_start_X;
				public double offset_start_Y;
				public double offset_start_Z;
				public double rotate;
				public string kind_structure = "";
			}

			/// <summary>
			/// Columns use bottom and top instead of start and end for node ids, conditions, joints
			/// and offsets, and also carry offset_X and offset_Y beside the per-end offsets.
			/// </summary>
			public class StbColumn
			{
				public string condition_bottom = "";
				public string condition_top = "";
				public string guid = "";
				public int id;
				public int idNode_bottom;
				public int idNode_top;
				public int id_section;
				public double joint_bottom;
				public int joint_id_bottom;
				public int joint_id_top;
				public double joint_top;
				public double mirror;
				public string name = "";
				public double offset_X;
				public double offset_Y;
				public double offset_bottom_X;
				public double offset_bottom_Y;
				public double offset_bottom_Z;
				public double offset_top_X;
				public double offset_top_Y;
				public double offset_top_Z;
				public double rotate;
				public double thickness_ex_end_X;
				public double thickness_ex_end_Y;
				public double thickness_ex_start_X;
				public double thickness_ex_start_Y;
				public string kind_structure = "";
			}

			/// <summary>
			/// Has every beam field except updown, plus joint ids and lengths for each end, the
			/// section_io strings, type_haunch_H and the twelve shift fields below.
			/// </summary>
			public class StbGirder
			{
				public double haunch_end;
				public double haunch_start;
				public int id;
				public int idNode_end;
				public int idNode_start;
				public int id_section;
				public bool isMirror;
				public int joint_id_end;
				public int joint_id_start;
				public string kind_haunch_end = "";
				public string kind_haunch_start = "";
				public double level;
				public double offset;
				public double offset_end_X;
				public double offset_end_Y;
				public double offset_end_Z;
				public double offset_start_X;
				public double offset_start_Y;
				public double offset_start_Z;
				public string section_io_end = "";
				public string section_io_start = "";
				public string condition_end = "";
				public string condition_start = "";
				public string guid = "";
				public bool isFoundation;
				public double joint_end;
				public double joint_end_from_axis;
				public double joint_start;
				public double joint_start_from_axis;
				public string kind_structure = "";
				public string name = "";
				public double rotate;
				public double thickness_ex_bottom;
				public double thickness_ex_left;
				public double thickness_ex_right;
				public double thickness_ex_top;
				public string type_haunch_H = "";
				// The horizontal shift of the concrete (c) and steel (s) at the start, centre and end (l, c, r): kind and Y.
				public int cl_Type;
				/// <summary>
				/// The Type fields are ints and the Y fields doubles, so a position never set reads
				/// as type 0 with Y equal to 0.
				/// </summary>
				public double cl_Y;
				public int cc_Type;
				public double cc_Y;
				public int cr_Type;
				public double cr_Y;
				public int sl_Type;
				public double sl_Y;
				public int sc_Type;
				public double sc_Y;
				public int sr_Type;
				public double sr_Y;
			}

			/// <summary>
			/// A slab's outline is its StbNodeid_List in list order; StbSlabOffset_List is a
			/// separate list of X, Y and Z offsets.
			/// </summary>
			public class StbSlab
			{
				public List<StbNodeid> StbNodeid_List;
				public int id_section;
				public bool isFoundation;
				public string type_haunch = "";
				public string updown = "";
				public double level;
				public double thickness_ex_bottom;
				public double thickness_ex_upper;
				public List<StbSlabOffset> StbSlabOffset_List;
				public int id;
				public string guid = "";
				public string kind_slab = "";
				public string kind_structure = "";
				public string name = "";

				public class StbSlabOffset
				{
					public double offset_X;
					public double offset_Y;
					public double offset_Z;
				}
			}

			/// <summary>
			/// Like the slab, a wall keeps its node and offset lists separately; its openings are
			/// nested StbOpen objects, each with its own id_section, X and Y position and X and Y
			/// length.
			/// </summary>
			public class StbWall
			{
				public List<StbNodeid> StbNodeid_List;
				public List<StbOpen> StbOpens;
				public List<StbWallOffset> StbWallOffset_List;
				public string guid = "";
				public int id;
				public int id_section;
				public bool isPress;
				public string kind_layout = "";
				public string kind_structure = "";
				public string kind_wall = "";
				public string name = "";
				public double offset;
				public double sb_kind_bui;
				public double slit_bottom;
				public double slit_left;
				public double slit_right;
				public double slit_upper;
				public double thickness_ex_left;
				public double thickness_ex_right;
				public string type_outside = "";

				public class StbWallOffset
				{
					public double offset_x;
					public double offset_y;
					public double offset_z;
				}

				public class StbOpen
				{
					public string guid = "";
					public int id;
					public int id_section;
					public double length_X;
					public double length_Y;
					public string name = "";
					public double position_X;
					public double position_Y;
					public double rotate;
				}
			}

			/// <summary>
			/// The footing, the foundation column and the pile each hold a single idNode rather
			/// than a start and end node.
			/// </summary>
			public class StbFooting
			{
				public int direction;
				public string guid = "";
				public int id;
				public int idNode;
				public int id_section;
				public double level_bottom;
				public string name = "";
				public double offset_X;
				public double offset_Y;
				public double rotate;
				public double thickness_ex_end_X;
				public double thickness_ex_end_Y;
				public double thickness_ex_start_X;
				public double thickness_ex_start_Y;
			}

			public class StbFoundationColumn
			{
				public string guid = "";
				public int id;
				public int idNode;
				public int id_section;
				public double length;
				public string name = "";
				public double offset_X;
				public double offset_Y;
				public double offset_Z;
				public double rotate;
				public double thickness_ex_end_X;
				public double thickness_ex_end_Y;
				public double thickness_ex_start_X;
				public double thickness_ex_start_Y;
			}

			/// <summary>
			/// Parapets and strip footings are two-node members with a level and one offset.
			/// </summary>
			public class StbParapet
			{
				public string guid = "";
				public int id;
				public int idNode_end;
				public int idNode_start;
				public int id_section;
				public double level;
				public string name = "";
				public double offset;
			}

			/// <summary>
			/// The pile member has no id, name or guid field; it holds only its node, section,
			/// lengths, top level and XY offset.
			/// </summary>
			public class StbPile
			{
				public int idNode;
				public int id_section;
				public double length_all;
				public double length_foot;
				public double length_head;
				public double level_top;
				public double offset_X;
				public double offset_Y;
			}

			/// <summary>
			/// A post has the column's node, condition and offset fields, but no kind_structure,
			/// joint, thickness or mirror data.
			/// </summary>
			public class StbPost
			{
				public string condition_bottom = "";
				public string condition_top = "";
				public string guid = "";
				public int id;
				public int idNode_bottom;
				public int idNode_top;
				public int id_section;
				public string name = "";
				public double offset_X;
				public double offset_Y;
				public double offset_bottom_X;
				public double offset_bottom_Y;
				public double offset_bottom_Z;
				public double offset_top_X;
				public double offset_top_Y;
				public double offset_top_Z;
				public double rotate;
			}

			public class StbStrip_Footing
			{
				public string guid = "";
				public int id;
				public int idNode_end;
				public int idNode_start;
				public int id_section;
				public double length_ex_end;
				public double length_ex_start;
				public double level;
				public string name = "";
				public double offset;
			}
		}
	}

	/// <summary>
	/// Base for the foundation Rect, SirType, ThreeWay and Triangle bar entries and the wall edge
	/// entries, so a field added here appears in all five.
	/// </summary>
	public class StbSecBarCountFields
	{
		public string D = "";
		public int count;
		public string pos = "";
		public string strength = "";
	}

	/// <summary>
	/// Base for the four foundation SirType figure classes.
	/// </summary>
	public class StbSecSirTypeFields
	{
		public double B1;
		public double B2;
		public double aki;
		public double depth;
		public double pitch;
	}

	/// <summary>
	/// Base for sixteen bar-layout classes: the deck, precast and RC slab arrays, the wall's
	/// single, double-net and zigzag arrays and the parapet lists. A field added here appears in
	/// all of them, and a new int field, for example, reads 0 in every entry until it is set.
	/// </summary>
	public class StbSecBarPitchFields
	{
		public string D = "";
		public double pitch;
		public string pos = "";
		public string strength = "";
	}

	/// <summary>
	/// Shared by the built-up box and built-up H steel shapes.
	/// </summary>
	public class StbSecBuildFields
	{
		public double A;
		public double B;
		public string name = "";
		public double t1;
		public double t2;
	}

	/// <summary>
	/// Shared by the rolled C and rolled L shapes, including the side flag.
	/// </summary>
	public class StbSecRoll_CLFields
	{
		public double A;
		public double B;
		public string name = "";
		public double r1;
		public double r2;
		public bool side;
		public double t1;
		public double t2;
		public string type = "";
	}

	/// <summary>
	/// Shared by the rolled H and rolled T shapes; it has a single r where the C/L base has r1 and
	/// r2.
	/// </summary>
	public class StbSecRoll_HTFields
	{
		public double A;
		public double B;
		public string name = "";
		public double r;
		public double t1;
		public double t2;
		public string type = "";
	}

	/// <summary>
	/// Bolt and plate data for the beam and column H joints; the cross and T joints declare their
	/// own similar classes with offsets added.
	/// </summary>
	public class StbJointFields
	{
		public double clearance;
		public string name_bolt = "";
		public string strength_bolt = "";
		public string strength_plate = "";
	}

	/// <summary>
	/// Base for all six flange objects: the two H flanges, the cross joint's CHX and CHY flanges,
	/// and the T joint's TH and TT flanges.
	/// </summary>
	public class StbJointFlangeFields
	{
		public double aki;
		public double bolt_length;
		public double chidori;
		public double g1;
		public double g2;
		public double inside_length;
		public double inside_thickness;
		public double inside_wide;
		public double mf;
		public double nf;
		public double outside_length;
		public double outside_thickness;
		public double outside_wide;
		public double pitch;
	}

	/// <summary>
	/// Base for all nine web objects: the two H webs, the cross joint's four webs and the T joint's
	/// three.
	/// </summary>
	public class StbJointWebFields
	{
		public double aki;
		public double bolt_length;
		public double mw;
		public double nw;
		public double pC;
		public double pL;
		public double plate_length;
		public double plate_thickness;
		public double plate_wide;
	}

	/// <summary>
	/// Element type of both RC beam arrangement arrays; besides the two D_reinforcement strings,
	/// pos is its only field that the RC Same_Section class lacks.
	/// </summary>
	public class StbSecBeam_RC_BarFields
	{
		public string D_reinforcement_2nd_main = "";
		public string D_reinforcement_main = "";
		public string MainBarNCD1 = "";
		public string MainBarNCD2 = "";
		public string MainBarNCD3 = "";
		public string MainBarNCU1 = "";
		public string MainBarNCU2 = "";
		public string MainBarNCU3 = "";
		public string MainBarNLD1 = "";
		public string MainBarNLD2 = "";
		public string MainBarNLD3 = "";
		public string MainBarNLU1 = "";
		public string MainBarNLU2 = "";
		public string MainBarNLU3 = "";
		public string MainBarNRD1 = "";
		public string MainBarNRD2 = "";
		public string MainBarNRD3 = "";
		public string MainBarNRU1 = "";
		public string MainBarNRU2 = "";
		public string MainBarNRU3 = "";
		public int count_2nd_main_bottom_1st;
		public int count_2nd_main_bottom_2nd;
		public int count_2nd_main_bottom_3rd;
		public int count_2nd_main_top_1st;
		public int count_2nd_main_top_2nd;
		public int count_2nd_main_top_3rd;
		public int count_bar_spacing;
		public int count_main_bottom_1st;
		public int count_main_bottom_2nd;
		public int count_main_bottom_3rd;
		public int count_main_top_1st;
		public int count_main_top_2nd;
		public int count_main_top_3rd;
		public int count_stirrup;
		public int count_web;
		public double pitch_bar_spacing;
		public double pitch_stirrup;
		public string pos = "";
	}

	/// <summary>
	/// Shared by the RC and SRC beam haunch classes; the start, center and end positions each have
	/// a depth and a width.
	/// </summary>
	public class StbSecHaunchFields
	{
		public double depth_center;
		public double depth_end;
		public double depth_start;
		public double width_center;
		public double width_end;
		public double width_start;
	}

	/// <summary>
	/// Shared by both beam taper classes, and holds only start and end values.
	/// </summary>
	public class StbSecTaperFields
	{
		public double depth_end;
		public double depth_start;
		public double width_end;
		public double width_start;
	}

	/// <summary>
	/// Element type of the SRC beam's two arrangement arrays; unlike the RC base, it has no MainBar
	/// strings.
	/// </summary>
	public class StbSecBeam_SRC_BarFields
	{
		public string D_reinforcement_2nd_main = "";
		public string D_reinforcement_main = "";
		public int count_2nd_main_bottom_1st;
		public int count_2nd_main_bottom_2nd;
		public int count_2nd_main_bottom_3rd;
		public int count_2nd_main_top_1st;
		public int count_2nd_main_top_2nd;
		public int count_2nd_main_top_3rd;
		public int count_bar_spacing;
		public int count_main_bottom_1st;
		public int count_main_bottom_2nd;
		public int count_main_bottom_3rd;
		public int count_main_top_1st;
		public int count_main_top_2nd;
		public int count_main_top_3rd;
		public int count_stirrup;
		public int count_web;
		public double pitch_bar_spacing;
		public double pitch_stirrup;
		public string pos = "";
	}

	/// <summary>
	/// Used only by the RC column's circle classes; the SRC column declares its own circle classes
	/// with extra bar-spacing counts.
	/// </summary>
	public class StbSecCircle_ColumnBarFields
	{
		public int count_axial;
		public int count_band;
		public int count_main;
		public bool isSpiral_band;
		public double pitch_band;
		public double pitch_bar_spacing;
	}

	/// <summary>
	/// Used only by the RC column's rect classes, and includes the axial X/Y and 2nd_axial counts
	/// that the SRC rect classes do not have.
	/// </summary>
	public class StbSecRect_ColumnBarFields
	{
		public int count_2nd_axial_X;
		public int count_2nd_axial_Y;
		public int count_2nd_main_X_1st;
		public int count_2nd_main_X_2nd;
		public int count_2nd_main_Y_1st;
		public int count_2nd_main_Y_2nd;
		public int count_axial;
		public int count_axial_X;
		public int count_axial_Y;
		public int count_band_dir_X;
		public int count_band_dir_Y;
		public int count_main_X_1st;
		public int count_main_X_2nd;
		public int count_main_Y_1st;
		public int count_main_Y_2nd;
		public bool isSpiral_band;
		public double pitch_band;
		public double pitch_bar_spacing;
	}

	/// <summary>
	/// Element type of both pile top/bottom lists; it matches StbSecPile_SameClass field for field,
	/// plus pos.
	/// </summary>
	public class StbSecPile_BarFields
	{
		public string D_band = "";
		public string D_main_circumference_1st = "";
		public string D_main_core = "";
		public double area_band;
		public double area_main_circumference_1st;
		public int count_main_circumference_1st;
		public int count_main_circumference_2nd;
		public int count_main_core;
		public double pitch_band;
		public string pos = "";
	}

}
