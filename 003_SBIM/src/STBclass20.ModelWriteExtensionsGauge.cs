/*
 * Declares the data classes for an STB structural model (common settings, reinforcement
 * conditions, nodes, axes, stories and members), writes the model's extension section into an
 * XmlDocument, and draws a progress gauge on the form held in pb. The data classes hold only
 * fields and empty constructors: strings start as "", numbers as 0, and nested holders and lists
 * stay null until assigned. WriteStbExtensions reports progress through pGauge under the label
 * kept in elmName. pGauge draws only after pGaugeStart has added the "Gauge" picture box, and
 * pGaugeEnd removes it again. GaugePositionSet only affects a gauge created afterwards, and the
 * gauge methods share the gaugeText, gaugeValue and gaugePumpedValue fields.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using System.Xml;

public partial class STBclass20
{
	/*****************************************************/
	// クラス定義 Define class
	/*****************************************************/

	public class StbNodeid			// STB節点ID接続用
	{
		public int id;

		/// <summary>
		/// The explicit 0 matches the default for int, so a new instance always starts with id 0.
		/// </summary>
		public StbNodeid()			// 「節点ID接続」用要素の生成
		{
			id = 0;
		}
	}

	/// <summary>
	/// The four string fields start as "" rather than null, while the two list-holder fields stay
	/// null after construction because the empty constructor allocates neither.
	/// </summary>
	public class StbCommonClass		// 「全体」用要素
	{
		public string guid = "";
		public string project_name = "";
		public string app_name = "";
		public string strength_concrete = "";

		/// <summary>
		/// Stays null until assigned; neither this holder nor its inner list is created by
		/// StbCommonClass.
		/// </summary>
		public StbReinforcementStrengthListClass StbReinforcementStrengthList;
		public StbApplyConditionsListClass StbApplyConditionsList;

		public StbCommonClass()		// 「全体」用要素の生成
		{
		}

		// 主筋（補強筋）強度リストクラス
		public class StbReinforcementStrengthListClass
		{
			/// <summary>
			/// Null until assigned; each entry pairs a bar designation D with a strength, and both
			/// are kept as strings.
			/// </summary>
			public List<StbReinforcementStrengthClass> StbReinforcementStrength;

			public StbReinforcementStrengthListClass()		// 「主筋（補強筋）強度リスト」用要素の生成
			{
			}

			// 主筋（補強筋）強度クラス
			public class StbReinforcementStrengthClass
			{
				public string D = "";
				public string strength = "";

				public StbReinforcementStrengthClass()		// 「主筋・補強筋強度」用要素の生成
				{
				}
			}
		}

		// 一貫計算条件リストクラス
		public class StbApplyConditionsListClass
		{
			/// <summary>
			/// All fifteen condition lists start null; each list element holds one set of
			/// conditions for one member kind and concrete type.
			/// </summary>
			public List<StbColumn_RC_RebarPositionApplyClass> StbColumn_RC_RebarPositionApply;
			public List<StbColumn_RC_BarSpacingApplyClass> StbColumn_RC_BarSpacingApply;
			public List<StbColumn_SRC_RebarPositionApplyClass> StbColumn_SRC_RebarPositionApply;
			public List<StbColumn_SRC_BarSpacingApplyClass> StbColumn_SRC_BarSpacingApply;
			public List<StbBeam_RC_RebarPositionApplyClass> StbBeam_RC_RebarPositionApply;
			public List<StbBeam_RC_BarWebApplyClass> StbBeam_RC_BarWebApply;
			public List<StbBeam_RC_BarSpacingApplyClass> StbBeam_RC_BarSpacingApply;
			public List<StbBeam_SRC_RebarPositionApplyClass> StbBeam_SRC_RebarPositionApply;
			public List<StbBeam_SRC_BarWebApplyClass> StbBeam_SRC_BarWebApply;
			public List<StbBeam_SRC_BarSpacingApplyClass> StbBeam_SRC_BarSpacingApply;
			public List<StbSlab_RC_BarPositionApplyClass> StbSlab_RC_BarPositionApply;
			public List<StbWall_RC_BarPositionApplyClass> StbWall_RC_BarPositionApply;
			public List<StbFoundation_RC_BarPositionApplyClass> StbFoundation_RC_BarPositionApply;
			public List<StbPile_RC_BarPositionApplyClass> StbPile_RC_BarPositionApply;
			public List<StbParapet_RC_BarPositionApplyClass> StbParapet_RC_BarPositionApply;

			public StbApplyConditionsListClass()		// 「一貫計算条件リスト」用要素の生成
			{
			}

			/// <summary>
			/// The RC and SRC column classes carry identical fields but are separate types, so a
			/// value of one cannot be stored in the other's list.
			/// </summary>
			public class StbColumn_RC_RebarPositionApplyClass	// RC柱主筋配筋条件
			{
				public bool set_default;				// 標準設定
				public double depth_cover;				// 主筋のかぶり厚さ D_rebar_cover
				public double interval;					// 主筋間隔 pitch_rebar
				public double center;					// 主筋と帯筋芯間の距離 D1　（→現計画では、D0=D1として、計算するものとする。）
				public double length_to_center;			// かぶり厚さ芯から帯筋の中心までの距離 D2

				public StbColumn_RC_RebarPositionApplyClass()		// 「RC柱主筋配筋条件」要素の生成
				{
				}
			}

			/// <summary>
			/// Column bar-spacing conditions keep separate counts for X and Y, whereas the beam
			/// bar-spacing classes below keep a single N_bar_spacing.
			/// </summary>
			public class StbColumn_RC_BarSpacingApplyClass		// RC柱段筋配筋条件
			{
				public bool set_default;							// 標準設定
				/// <summary>
				/// The bar diameter is kept as text, like D in the strength list, while the pitch
				/// and counts are numeric.
				/// </summary>
				public string D_bar_spacing = "";					// 段筋径
				public double pitch_bar_spacing;					// 段筋間隔
				public int N_bar_spacing_X;							// 段筋の本数(X)
				public int N_bar_spacing_Y;							// 段筋の本数(Y)

				public StbColumn_RC_BarSpacingApplyClass()			// 「RC柱段筋配筋条件」要素の生成
				{
				}
			}

			public class StbColumn_SRC_RebarPositionApplyClass		// SRC柱主筋配筋条件
			{
				public bool set_default;				// 標準設定
				public double depth_cover;				// 主筋のかぶり厚さ D_rebar_cover
				public double interval;					// 主筋間隔 pitch_rebar
				public double center;					// 主筋と帯筋芯間の距離 D1　（→現計画では、D0=D1として、計算するものとする。）
				public double length_to_center;			// かぶり厚さ芯から帯筋の中心までの距離 D2

				public StbColumn_SRC_RebarPositionApplyClass()		// 「SRC柱主筋配筋条件」要素の生成
				{
				}
			}

			public class StbColumn_SRC_BarSpacingApplyClass		// SRC柱段筋配筋条件
			{
				public bool set_default;							// 標準設定
				public string D_bar_spacing = "";					// 段筋径
				public double pitch_bar_spacing;					// 段筋間隔
				public int N_bar_spacing_X;							// 段筋の本数(X)
				public int N_bar_spacing_Y;							// 段筋の本数(Y)

				public StbColumn_SRC_BarSpacingApplyClass()			// 「SRC段筋配筋条件」要素の生成
				{
				}
			}

			/// <summary>
			/// Beam rebar-position conditions split the cover and the centre distance into a side
			/// value and a top/bottom value, where the column classes use one value for each.
			/// </summary>
			public class StbBeam_RC_RebarPositionApplyClass		// RC大梁主筋配筋条件
			{
				public bool set_default;							// 標準設定
				public double depth_cover_side;						// 主筋のかぶり厚さ（梁側）
				public double depth_cover_top_bottom;				// 主筋のかぶり厚さ（梁上下）
				public double interval;								// 主筋間隔
				public double center_side;							// 主筋と帯筋芯間の距離（梁側）
				public double center_top_bottom;					// 主筋と帯筋芯間の距離（梁上下）
				public double length_to_center;						// かぶり厚さ芯から帯筋の中心までの距離

				public StbBeam_RC_RebarPositionApplyClass()			// 「RC大梁主筋配筋条件」要素の生成
				{
				}
			}

			/// <summary>
			/// Web-bar conditions hold only a diameter string and a count; the RC and SRC versions
			/// are separate types with the same fields.
			/// </summary>
			public class StbBeam_RC_BarWebApplyClass		// RC大梁ウエブ筋配筋条件
			{
				public bool set_default;							// 標準設定
				public string D_web = "";							// ウエブ筋径
				public int N_web;									// ウエブ筋の本数

				public StbBeam_RC_BarWebApplyClass()			// 「RC大梁ウエブ筋配筋条件」要素の生成
				{
				}
			}

			public class StbBeam_RC_BarSpacingApplyClass		// RC大梁段筋配筋条件
			{
				public bool set_default;							// 標準設定
				public string D_bar_spacing = "";					// 段筋径
				public double pitch_bar_spacing;					// 段筋間隔
				public int N_bar_spacing;							// 段筋の本数

				public StbBeam_RC_BarSpacingApplyClass()			// 「RC大梁段筋配筋条件」要素の生成
				{
				}
			}

			public class StbBeam_SRC_RebarPositionApplyClass		// SRC大梁主筋配筋条件
			{
				public bool set_default;							// 標準設定
				public double depth_cover_side;						// 主筋のかぶり厚さ（梁側）
				public double depth_cover_top_bottom;				// 主筋のかぶり厚さ（梁上下）
				public double interval;								// 主筋間隔
				public double center_side;							// 主筋と帯筋芯間の距離（梁側）
				public double center_top_bottom;					// 主筋と帯筋芯間の距離（梁上下）
				public double length_to_center;						// かぶり厚さ芯から帯筋の中心までの距離

				public StbBeam_SRC_RebarPositionApplyClass()			// 「SRC大梁主筋配筋条件」要素の生成
				{
				}
			}

			public class StbBeam_SRC_BarWebApplyClass		// SRC大梁ウエブ筋配筋条件
			{
				public bool set_default;							// 標準設定
				public string D_web = "";							// ウエブ筋径
				public int N_web;									// ウエブ筋の本数

				public StbBeam_SRC_BarWebApplyClass()			// 「SRC大梁ウエブ筋配筋条件」要素の生成
				{
				}
			}

			public class StbBeam_SRC_BarSpacingApplyClass		// SRC大梁段筋配筋条件
			{
				public bool set_default;							// 標準設定
				public string D_bar_spacing = "";					// 段筋径
				public double pitch_bar_spacing;					// 段筋間隔
				public int N_bar_spacing;							// 段筋の本数

				public StbBeam_SRC_BarSpacingApplyClass()			// 「SRC大梁段筋配筋条件」要素の生成
				{
				}
			}

			/// <summary>
			/// The slab, wall, foundation, pile and parapet condition classes all carry just
			/// set_default and depth_cover, yet each is its own type.
			/// </summary>
			public class StbSlab_RC_BarPositionApplyClass		// RCスラブ配筋条件
			{
				public bool set_default;							// 標準設定
				public double depth_cover;							// あき寸法

				public StbSlab_RC_BarPositionApplyClass()			// 「RCスラブ配筋条件」要素の生成
				{
				}
			}

			public class StbWall_RC_BarPositionApplyClass		// RC壁配筋条件
			{
				public bool set_default;							// 標準設定
				public double depth_cover;							// あき寸法

				public StbWall_RC_BarPositionApplyClass()			// 「RC壁配筋条件」要素の生成
				{
				}
			}

			public class StbFoundation_RC_BarPositionApplyClass		// RC基礎配筋条件
			{
				public bool set_default;							// 標準設定
				public double depth_cover;							// あき寸法

				public StbFoundation_RC_BarPositionApplyClass()		// 「RC基礎配筋条件」要素の生成
				{
				}
			}

			public class StbPile_RC_BarPositionApplyClass		// RC杭配筋条件
			{
				public bool set_default;							// 標準設定
				public double depth_cover;							// あき寸法

				public StbPile_RC_BarPositionApplyClass()		// 「RC杭配筋条件」要素の生成
				{
				}
			}

			public class StbParapet_RC_BarPositionApplyClass	// RCパラペット配筋条件
			{
				public bool set_default;							// 標準設定
				public double depth_cover;							// あき寸法

				public StbParapet_RC_BarPositionApplyClass()		// 「RCパラペット配筋条件」要素の生成
				{
				}
			}
		}
	}

	public partial class StbModelClass			// 「軸組モデル情報」用要素
	{
		/// <summary>
		/// Every section field is null after construction; the empty constructor allocates none of
		/// them.
		/// </summary>
		public StbNodesClass StbNodes;
		public StbAxesClass StbAxes;
		public StbStoriesClass StbStories;
		public StbMembersClass StbMembers;
		public StbSectionsClass StbSections;
		public StbJointsClass StbJoints;

		public StbModelClass()		// 「軸組モデル情報」用要素の生成
		{
		}

		// 節点リストクラス
		public class StbNodesClass
		{
			/// <summary>
			/// Null until assigned; each node holds an integer id, a guid, a kind string and X, Y,
			/// Z coordinates.
			/// </summary>
			public List<StbNodeClass> StbNode;

			public StbNodesClass()		// 「節点リスト」用クラス要素の生成
			{
			}
			// 節点クラス
			public class StbNodeClass
			{
				public int id;
				public string guid = "";
				public string kind = "";
				public double X;
				public double Y;
				public double Z;
				public int id_member;

				public StbNodeClass()		// 「節点」要素の生成
				{
				}
			}
		}

		// 節点IDリストクラス（StbNodeIdListClass）
		public class StbNodeIdListClass
		{
			/// <summary>
			/// This list type is shared: parallel, arc and radial axes and stories all hold a
			/// StbNodeIdListClass field of this same type.
			/// </summary>
			public List<StbNodeIdClass> StbNodeId;

			public StbNodeIdListClass()		// 「節点IDリスト」用クラス要素の生成
			{
			}

			public class StbNodeIdClass			// 節点ID要素
			{
				public int id;

				public StbNodeIdClass()		// 「節点ID」要素の生成
				{
				}
			}
		}

		// 節点番号順クラス
		public class StbNodeIdOrderClass
		{
			/// <summary>
			/// Unlike the other list fields in this file, this one is created empty at
			/// construction, so ids can be added without a null check.
			/// </summary>
			public List<int> id = new List<int>();				// 節点ID要素

			public StbNodeIdOrderClass()		// 「節点ID」要素の生成
			{
			}
		}

		// 通芯リストクラス
		public class StbAxesClass
		{
			/// <summary>
			/// Each of the four axis kinds has its own list, and all four lists start null.
			/// </summary>
			public List<StbParallelAxesClass> StbParallelAxes;
			public List<StbArcAxesClass> StbArcAxes;
			public List<StbRadialAxesClass> StbRadialAxes;
			public List<StbDrawingAxesClass> StbDrawingAxes;

			public StbAxesClass()		// 「通芯リスト」用クラス要素の生成
			{
			}

			public class StbParallelAxesClass		// 平行通芯リスト
			{
				public string group_name = "";
				public double X;
				public double Y;
				public double angle;

				/// <summary>
				/// Group-level data (name, origin X/Y and angle) sits on the list class, while each
				/// axis in it carries its own id, name and distance.
				/// </summary>
				public List<StbParallelAxisClass> StbParallelAxis;

				public StbParallelAxesClass()		// 平行通芯リスト用クラス要素の生成
				{
				}

				public class StbParallelAxisClass	// 平行通芯
				{
					public int id;
					public string guid = "";
					public string name = "";
					public double distance;
					public StbNodeIdListClass StbNodeIdList;

					public StbParallelAxisClass()		// 平行通芯用クラス要素の生成
					{
					}
				}
			}

			public class StbArcAxesClass		// 円弧通芯リスト
			{
				public string group_name = "";
				public double X;
				public double Y;
				public double start_angle;
				public double end_angle;

				/// <summary>
				/// Arc axes share one centre and angle range at group level, and each axis carries
				/// only its own radius.
				/// </summary>
				public List<StbArcAxisClass> StbArcAxis;

				public StbArcAxesClass()		// 円弧通芯リスト用クラス要素の生成
				{
				}

				public class StbArcAxisClass		// 円弧通芯
				{
					public int id;
					public string guid = "";
					public string name = "";
					public double radius;
					public StbNodeIdListClass StbNodeIdList;

					public StbArcAxisClass()		// 円弧通芯用クラス要素の生成
					{
					}
				}
			}

			public class StbRadialAxesClass		// 放射通芯リスト
			{
				public string group_name = "";
				public double X;
				public double Y;

				/// <summary>
				/// Radial axes share a centre at group level, and each axis carries its own angle.
				/// </summary>
				public List<StbRadialAxisClass> StbRadialAxis;

				public StbRadialAxesClass()		// 放射通芯リスト用クラス要素の生成
				{
				}

				public class StbRadialAxisClass		// 放射通芯
				{
					public int id;
					public string guid = "";
					public string name = "";
					public double angle;
					public StbNodeIdListClass StbNodeIdList;

					public StbRadialAxisClass()		// 放射通芯用クラス要素の生成
					{
					}
				}
			}

			public class StbDrawingAxesClass		// 任意通芯リスト
			{
				/// <summary>
				/// Free-drawn line and arc axes carry group_name on each axis rather than on an
				/// enclosing group class as the other axis kinds do.
				/// </summary>
				public List<StbDrawingLineAxisClass> StbDrawingLineAxes;
				public List<StbDrawingArcAxisClass> StbDrawingArcAxes;

				public StbDrawingAxesClass()		// 任意通芯リスト用クラス要素の生成
				{
				}

				public class StbDrawingLineAxisClass		// 任意通芯
				{
					public string group_name = "";
					public string name = "";
					public double start_X;
					public double start_Y;
					public double end_X;
					public double end_Y;
					public StbDrawingLineAxisClass()		// 任意直線通芯用クラス要素の生成
					{
					}
				}
				public class StbDrawingArcAxisClass		// 任意通芯
				{
					public string group_name = "";
					public string name = "";
					public double X;
					public double Y;
					public double radius;
					public double start_angle;
					public double end_angle;
					public StbDrawingArcAxisClass()		// 任意円弧通芯用クラス要素の生成
					{
					}
				}
			}
		}


		// 階リストクラス
		public class StbStoriesClass
		{
			/// <summary>
			/// Null until assigned; each story carries its height and its own StbNodeIdListClass of
			/// node ids.
			/// </summary>
			public List<StbStoryClass> StbStory;

			public StbStoriesClass()			// 「階リスト」用クラス要素の生成
			{
			}

			public class StbStoryClass			// 階リスト
			{
				public int id;
				public string guid = "";
				public string name = "";
				public string strength_concrete = "";
				public string kind = "";
				public double height;
				public int id_dependence;

				public StbNodeIdListClass StbNodeIdList;

				public StbStoryClass()			// 階用クラス要素の生成
				{
				}
			}
		}


		// 部材リストクラス
		public class StbMembersClass
		{
			/// <summary>
			/// Thirteen member lists, all null after construction; each holds one member class
			/// declared below.
			/// </summary>
			public List<StbColumn> StbColumns;
			public List<StbPost> StbPosts;
			public List<StbGirder> StbGirders;
			public List<StbBeam> StbBeams;
			public List<StbBrace> StbBraces;
			public List<StbSlab> StbSlabs;
			public List<StbWall> StbWalls;
			public List<StbFootingClass> StbFootings;
			public List<StbStripFootingClass> StbStripFootings;
			public List<StbPileClass> StbPiles;
			public List<StbFoundationColumn> StbFoundationColumns;
			public List<StbParapet> StbParapets;
			public List<StbOpen> StbOpens;

			public StbMembersClass()		// 「部材リスト」用クラス要素の生成
			{
			}

			/// <summary>
			/// Column and post (StbPost below) declare the same fields under separate types, so
			/// code handling both must treat each type on its own.
			/// </summary>
			public class StbColumn						// 柱
			{
				public int id;
				public string guid = "";
				public string name = "";
				public string kind_structure = "";
				public int id_node_bottom;
				public string condition_bottom = "";
				public int id_node_top;
				public string condition_top = "";
				public double rotate;
				public string kind_joint_top = "";
				public string kind_joint_bottom = "";
				public int id_section;
				public double offset_bottom_X;
				public double offset_bottom_Y;
				public double offset_bottom_Z;
				public double offset_top_X;
				public double offset_top_Y;
				public double offset_top_Z;
				public double thickness_add_start_X;
				public double thickness_add_end_X;
				public double thickness_add_start_Y;
				public double thickness_add_end_Y;
				public double joint_top;
				public double joint_bottom;
				public int joint_id_top;
				public int joint_id_bottom;

				public StbColumn()		// 「柱」用クラス要素の生成
				{
				}
			}

			public class StbPost						// 間柱
			{
				public int id;
				public string guid = "";
				public string name = "";
				public string kind_structure = "";
				public int id_node_bottom;
				public string condition_bottom = "";
				public int id_node_top;
				public string condition_top = "";
				public double rotate;
				public string kind_joint_top = "";
				public string kind_joint_bottom = "";
				public int id_section;
				public double offset_bottom_X;
				public double offset_bottom_Y;
				public double offset_bottom_Z;
				public double offset_top_X;
				public double offset_top_Y;
				public double offset_top_Z;
				public double thickness_add_start_X;
				public double thickness_add_end_X;
				public double thickness_add_start_Y;
				public double thickness_add_end_Y;
				public double joint_top;
				public double joint_bottom;
				public int joint_id_top;
				public int joint_id_bottom;

				public StbPost()		// 「間柱」用クラス要素の生成
				{
				}
			}

			/// <summary>
			/// Girder and beam (StbBeam below) declare the same fields under separate types.
			/// </summary>
			public class StbGirder						// 大梁
			{
				public int id;
				public string guid = "";
				public string name = "";
				public string kind_structure = "";
				public int id_node_start;
				public string condition_start = "";
				public int id_node_end;
				public string condition_end = "";
				public double rotate;
				public string kind_haunch_start = "";
				public string kind_haunch_end = "";
				public string type_haunch_H = "";
				public string type_haunch_V = "";
				public string kind_joint_start = "";
				public string kind_joint_end = "";
				public int id_section;
				public bool isFoundation;
				public string section_io_start = "";
				public string section_io_end = "";
				public double offset_start_X;
				public double offset_start_Y;
				public double offset_start_Z;
				public double offset_end_X;
				public double offset_end_Y;
				public double offset_end_Z;
				public double thickness_add_top;
				public double thickness_add_bottom;
				public double thickness_add_right;
				public double thickness_add_left;
				public double haunch_start;
				public double haunch_end;
				public double joint_start;
				public double joint_end;
				public int joint_id_start;
				public int joint_id_end;

				public StbGirder()		// 「大梁」用クラス要素の生成
				{
				}
			}

			public class StbBeam						// 小梁
			{
				public int id;
				public string guid = "";
				public string name = "";
				public string kind_structure = "";
				public int id_node_start;
				public string condition_start = "";
				public int id_node_end;
				public string condition_end = "";
				public double rotate;
				public string kind_haunch_start = "";
				public string kind_haunch_end = "";
				public string type_haunch_H = "";
				public string type_haunch_V = "";
				public string kind_joint_start = "";
				public string kind_joint_end = "";
				public int id_section;
				public bool isFoundation;
				public string section_io_start = "";
				public string section_io_end = "";
				public double offset_start_X;
				public double offset_start_Y;
				public double offset_start_Z;
				public double offset_end_X;
				public double offset_end_Y;
				public double offset_end_Z;
				public double thickness_add_top;
				public double thickness_add_bottom;
				public double thickness_add_right;
				public double thickness_add_left;
				public double haunch_start;
				public double haunch_end;
				public double joint_start;
				public double joint_end;
				public int joint_id_start;
				public int joint_id_end;

				public StbBeam()		// 「小梁」用クラス要素の生成
				{
				}
			}

			public class StbBrace						// ブレース
			{
				public int id;
				public string guid = "";
				public string name = "";
				public string kind_structure = "";
				public int id_node_start;
				public string condition_start = "";
				public int id_node_end;
				public string condition_end = "";
				public double rotate;
				public string feature_brace = "";
				public string kind_joint_start = "";
				public string kind_joint_end = "";
				public int id_section;
				public double offset_start_X;
				public double offset_start_Y;
				public double offset_start_Z;
				public double offset_end_X;
				public double offset_end_Y;
				public double offset_end_Z;
				public double joint_start;
				public double joint_end;
				public int joint_id_start;
				public int joint_id_end;

				public StbBrace()		// 「ブレース」用クラス要素の生成
				{
				}
			}

			public class StbSlab						// スラブ
			{
				public int id;
				public string guid = "";
				public string name = "";
				public string kind_structure = "";
				public string kind_slab = "";
				public string direction_load = "";
				public string type_haunch = "";
				public int id_section;
				public double thickness_add_top;
				public double thickness_add_bottom;
				public double angle_load;
				public double angle_main_bar_direction;
				public bool isFoundation;

				/// <summary>
				/// The slab's node ids are held in a plain int list that starts empty, so the list
				/// keeps the order in which ids are added.
				/// </summary>
				public StbNodeIdOrderClass StbNodeIdOrder;										// 節点番号順リストクラス
				public StbSlabOffsetListClass StbSlabOffsetList;
				/// <summary>
				/// This StbOpenIdListClass is nested inside StbSlab and is a different type from
				/// the one nested inside StbWall, although both have the same shape.
				/// </summary>
				public StbOpenIdListClass StbOpenIdList;

				public StbSlab()			// 「スラブ」用クラス要素の生成
				{
				}

				// スラブオフセットリストクラス
				public class StbSlabOffsetListClass
				{
					public List<StbSlabOffsetClass> StbSlabOffset;

					public StbSlabOffsetListClass()		// 「スラブオフセットリスト」用クラス要素の生成
					{
					}

					// スラブオフセットクラス
					public class StbSlabOffsetClass
					{
						public int id_node;
						public double offset_X;
						public double offset_Y;
						public double offset_Z;

						public StbSlabOffsetClass()		// 「スラブオフセット」用要素の生成
						{
						}
					}
				}

				// 開口IDリストクラス
				public class StbOpenIdListClass
				{
					public List<StbOpenIdClass> StbOpenId;

					public StbOpenIdListClass()		// 「開口IDリスト」用クラス要素の生成
					{
					}

					public class StbOpenIdClass
					{
						public int id;

						public StbOpenIdClass()		// 「開口ID」要素の生成
						{
						}
					}
				}
			}

			public class StbWall						// 壁
			{
				public int id;
				public string guid = "";
				public string name = "";
				public string kind_structure = "";
				public string kind_layout = "";
				public string kind_wall = "";
				public string type_outside = "";
				public int id_section;
				public double thickness_add_right;
				public double thickness_add_left;
				public double slit_upper;
				public double slit_bottom;
				public double slit_right;
				public double slit_left;
				public bool isPress;
				public int sb_kind_bui;

				public StbNodeIdOrderClass StbNodeIdOrder;													// 節点番号順リストクラス
				public StbWallOffsetListClass StbWallOffsetList;											// 壁オフセットリストクラス
				/// <summary>
				/// Refers to StbWall's own nested StbOpenIdListClass, not the slab's.
				/// </summary>
				public StbOpenIdListClass StbOpenIdList;													// 開口IDリストクラス

				public StbWall()			// 「壁」用クラス要素の生成
				{
				}

				// 壁オフセットリストクラス
				public class StbWallOffsetListClass
				{
					public List<StbWallOffsetClass> StbWallOffset;

					public StbWallOffsetListClass()		// 「壁オフセットリスト」用クラス要素の生成
					{
					}

					// 壁オフセットクラス
					public class StbWallOffsetClass
					{
						public int id_node;
						public double offset_X;
						public double offset_Y;
						public double offset_Z;

						public StbWallOffsetClass()		// 「壁オフセット」用要素の生成
						{
						}
					}
				}

				// 開口IDリストクラス
				public class StbOpenIdListClass
				{
					public List<StbOpenIdClass> StbOpenId;

					public StbOpenIdListClass()		// 「開口IDリスト」用クラス要素の生成
					{
					}

					// 開口IDクラス
					public class StbOpenIdClass
					{
						public int id;
						public StbOpenIdClass()		// 「開口ID」要素の生成
						{
						}
					}
				}
			}

			public class StbFootingClass					// 基礎
			{
				public int id;
				public string guid = "";
				public string name = "";
				public int id_node;
				public double rotate;
				public int id_section;
				public double offset_X;
				public double offset_Y;
				public double level_bottom;
				public double thickness_add_start_X;
				public double thickness_add_end_X;
				public double thickness_add_start_Y;
				public double thickness_add_end_Y;
				public double thickness_add_top;
				public double thickness_add_bottom;

				public StbFootingClass()					// 「基礎」用要素の生成
				{
				}
			}

			public class StbStripFootingClass				// 布基礎
			{
				public int id;
				public string guid = "";
				public string name = "";
				public string kind_structure = "";
				public int id_node_start;
				public int id_node_end;
				public int id_section;
				public double level;
				public double offset;
				public double length_ex_start;
				public double length_ex_end;

				public StbStripFootingClass()					// 「布基礎」用要素の生成
				{
				}
			}

			public class StbPileClass						// 杭
			{
				public int id;
				public string guid = "";
				public string name = "";
				public string kind_structure = "";
				public int id_node;
				public int id_section;
				public double offset_X;
				public double offset_Y;
				public double level_top;
				public double length_all;
				public double length_head;
				public double length_foot;

				public StbPileClass()						// 「杭」用要素の生成
				{
				}
			}

			/// <summary>
			/// A foundation column has two parts, FD and WR, and each has its own section id,
			/// length, X/Y offsets and four thickness additions.
			/// </summary>
			public class StbFoundationColumn					// 基礎柱
			{
				public int id;
				public string guid = "";
				public string name = "";
				public string kind_structure = "";
				public int id_node;
				public double rotate;
				public double offset_Z;
				public int id_section_FD;
				public double length_FD;
				public double offset_FD_X;
				public double offset_FD_Y;
				public double thickness_add_FD_start_X;
				public double thickness_add_FD_end_X;
				public double thickness_add_FD_start_Y;
				public double thickness_add_FD_end_Y;
				public int id_section_WR;
				public double length_WR;
				public double offset_WR_X;
				public double offset_WR_Y;
				public double thickness_add_WR_start_X;
				public double thickness_add_WR_end_X;
				public double thickness_add_WR_start_Y;
				public double thickness_add_WR_end_Y;

				public StbFoundationColumn()					// 「基礎柱」用要素の生成
				{
				}
			}

			public class StbParapet						// パラペット
			{
				public int id;
				public string guid = "";
				public string name = "";
				public string kind_structure = "";
				public string kind_layout = "";
				public string direction = "";
				public int id_node_start;
				public int id_node_end;
				public int id_section;
				public double offset;
				public double level;
				public StbParapet()			// 「パラペット」用クラス要素の生成
				{
				}
			}

			public class StbOpen						// 開口
			{
				public int id;
				public string guid = "";
				public string name = "";
				public int id_section;
				public double position_X;
				public double position_Y;
				public double length_X;
				public double length_Y;
				public double rotate;
				public StbOpen()			// 「開口」用クラス要素の生成
				{
				}
			}


		}


	}
	/****************************/

	private void WriteStbExtensions(XmlDocument doc, XmlElement root)					// STB(拡張情報) Extended information for external programs
	{
		// elmName is a shared field, and every pGauge call in this method rebuilds its label from
		// it.
		elmName = "拡張情報(StbExtensions)";
		// The gauge is set to 0 before the null check, so with no extension data it stays at 0
		// under this label and the final 100 is never drawn.
		pGauge(elmName + " 書き込み", 0);
		if (StbExtensions != null && StbExtensions.StbExtension != null)
		{
			int ex_a, ex_i;
			// ext_cnt counts the properties written so far, and total_ext_cnt counts all
			// properties; together they give the progress percentage.
			int ext_cnt = 0, total_ext_cnt = 0;
			XmlElement xe_extensions;											// 拡張情報
			// First pass: this only counts properties across all objects, so the percentage in the
			// second pass has a fixed denominator.
			for (ex_i = 0; ex_i < StbExtensions.StbExtension.Count; ex_i++)
			{
				if (StbExtensions.StbExtension[ex_i].StbExtObject != null)
				{
					for (ex_a = 0; ex_a < StbExtensions.StbExtension[ex_i].StbExtObject.Count; ex_a++)
					{
						if (StbExtensions.StbExtension[ex_i].StbExtObject[ex_a].StbExtProperty != null)
						{
							total_ext_cnt += StbExtensions.StbExtension[ex_i].StbExtObject[ex_a].StbExtProperty.Count;
						}
					}
				}
			}
			// The container is built detached and appended to root only at the end, and only when
			// it has children.
			xe_extensions = doc.CreateElement("StbExtensions");
			for (ex_i = 0; ex_i < StbExtensions.StbExtension.Count; ex_i++)
			{
				// Each StbExtension always gets its identifier attribute, even when it ends up
				// being dropped for having no objects.
				XmlElement xe_extension = doc.CreateElement("StbExtension");
				xe_extension.SetAttribute("identifier", StbExtensions.StbExtension[ex_i].identifier);			// アプリケーション識別情報
				// The description attribute is written only when the text is not "".
				if (StbExtensions.StbExtension[ex_i].description != "")
				{
					xe_extension.SetAttribute("description", StbExtensions.StbExtension[ex_i].description);		// アプリケーション説明
				}
				if (StbExtensions.StbExtension[ex_i].StbExtObject != null)
				{
					for (ex_a = 0; ex_a < StbExtensions.StbExtension[ex_i].StbExtObject.Count; ex_a++)
					{
						XmlElement xe_extension_object = doc.CreateElement("StbExtObject");
						xe_extension_object.SetAttribute("objectName", StbExtensions.StbExtension[ex_i].StbExtObject[ex_a].objectName);			// 外部プログラム管理情報オブジェクトタイプ名
						// objectID is written through ToString, and objectName is written as it
						// stands.
						xe_extension_object.SetAttribute("objectID", StbExtensions.StbExtension[ex_i].StbExtObject[ex_a].objectID.ToString());	// 外部プログラム管理情報ID
						if (StbExtensions.StbExtension[ex_i].StbExtObject[ex_a].StbExtProperty != null)
						{
							for (int ep_i = 0; ep_i < StbExtensions.StbExtension[ex_i].StbExtObject[ex_a].StbExtProperty.Count; ep_i++)
							{
								// The division is reached only inside a property loop, so
								// total_ext_cnt is at least 1 here. With 3 properties the gauge
								// shows 33, 66 and then 100.
								ext_cnt++;
								pGauge(elmName + " 書き込み", (int)((double)ext_cnt / total_ext_cnt * 100.0));
								XmlElement xe_extension_property = doc.CreateElement("StbExtProperty");
								xe_extension_property.SetAttribute("key", StbExtensions.StbExtension[ex_i].StbExtObject[ex_a].StbExtProperty[ep_i].key);				// キー
								xe_extension_property.SetAttribute("type", StbExtensions.StbExtension[ex_i].StbExtObject[ex_a].StbExtProperty[ep_i].type);			// 値の属性
								xe_extension_property.SetAttribute("value", StbExtensions.StbExtension[ex_i].StbExtObject[ex_a].StbExtProperty[ep_i].value);		// 値
								xe_extension_object.AppendChild(xe_extension_property);
							}
						}
						// An object with no properties is not appended, so no empty StbExtObject
						// element is written.
						if (xe_extension_object.ChildNodes.Count > 0)
						{
							xe_extension.AppendChild(xe_extension_object);
						}
					}
				}
				// An extension is appended only if at least one of its objects survived, which
				// rules out empty StbExtension elements.
				if (xe_extension.ChildNodes.Count > 0)
				{
					xe_extensions.AppendChild(xe_extension);
				}
			}
			// StbExtensions itself is added to root only when it has an extension, so a model
			// whose extensions have no properties writes nothing here.
			if (xe_extensions.ChildNodes.Count > 0)
			{
				root.AppendChild(xe_extensions);
			}
			pGauge(elmName + " 書き込み", 100);
		}
	}

	/****************************/
	// プログレスバー表示
	/****************************/
	public void GaugePositionSet(bool setFlag, int left, int top, int width, int height)
	{
		// When setFlag is false the stored geometry returns to 0,0 with 300x38, and useGaugePosition is cleared,
		// so pGaugeStart centres the gauge itself.
		if (setFlag)
		{
			// The stored geometry is used as given; pGaugeStart neither centres it nor shrinks it
			// to fit the client area.
			gaugeLeft = left;
			gaugeTop = top;
			gaugeWidth = width;
			gaugeHeight = height;
		}
		else
		{
			left = 0;
			top = 0;
			width = 300;
			height = 38;
			gaugeLeft = left;
			gaugeTop = top;
			gaugeWidth = width;
			gaugeHeight = height;
		}
		// Because pGaugeStart returns early when a "Gauge" box already exists, a change made here
		// takes effect only for the next gauge created.
		useGaugePosition = setFlag;
	}

	/// <summary>
	/// Adds a centred, initially hidden 300x38 picture box named "Gauge" to form pb, unless one
	/// already exists. GaugePositionSet(true, ...) replaces the position and size with its stored
	/// values.
	/// </summary>
	private void pGaugeStart()
	{
		// With no form assigned there is nothing to host the gauge, so the method does nothing.
		if (pb == null) { return; }
		int width = 300;
		int height = 38;
		int left = 0;
		int top = 0;
		pb.SuspendLayout();
		// Find with false searches only the form's direct children for a control named "Gauge".
		Control[] ctrl = pb.Controls.Find("Gauge", false);
		// An existing gauge is kept as is, and its position, size and the gaugeText/gaugeValue
		// state are left unchanged.
		if (ctrl.Length != 0) { return; }
		// The default 300-pixel width is reduced to fit a narrow client area: a client width of
		// 250 gives a width of 240, which then centres at left 5.
		if (width > pb.ClientSize.Width)
		{
			width = pb.ClientSize.Width - 10;
		}
		// Centres the gauge: a client area of 800x600 with a 300x38 box gives left 250 and top
		// 281.
		left = (pb.ClientSize.Width - width) / 2;
		top = (pb.ClientSize.Height - height) / 2;
		// Stored geometry from GaugePositionSet(true, ...) replaces both the centred position and
		// any width reduction above.
		if (useGaugePosition)
		{
			left = gaugeLeft;
			top = gaugeTop;
			width = gaugeWidth;
			height = gaugeHeight;
		}

		PictureBox gaugeBox = new PictureBox
		{
			Name = "Gauge",
			Width = width,
			Height = height,
			Visible = false
		};
		pb.Controls.Add(gaugeBox);
		gaugeBox.Visible = false;
		// BringToFront places the gauge above the form's other controls so it is not hidden behind
		// them.
		gaugeBox.BringToFront();
		gaugeBox.Left = left;
		gaugeBox.Top = top;
		gaugeBox.BorderStyle = BorderStyle.Fixed3D;
		gaugeBox.BackColor = System.Drawing.Color.White;
		pb.ResumeLayout(true);
		// The box is made visible only after layout resumes, and DoEvents lets it paint before the
		// caller starts its long-running work.
		gaugeBox.Visible = true;
		System.Windows.Forms.Application.DoEvents();
		// Resetting the shared state makes the first pGauge call after a start always redraw,
		// because any count of 0 or more is greater than gaugeValue only after a message change; a
		// new message differs from "" in any case.
		gaugeText = "";
		gaugeValue = 0;
		gaugePumpedValue = 0;
	}
	/// <summary>
	/// Removes the "Gauge" box if present. Unlike pGaugeStart, this method does not check pb for
	/// null.
	/// </summary>
	private void pGaugeEnd()
	{
		// Find searches only direct children, so a gauge placed anywhere else is not removed.
		pb.SuspendLayout();
		Control[] ctrl = pb.Controls.Find("Gauge", false);
		if (ctrl.Length == 0) { return; }
		// Only the first match is removed; the bitmap assigned in pGauge goes with the control.
		pb.Controls.Remove(ctrl[0]);
		pb.ResumeLayout(false);
	}
	/// <summary>
	/// Draws the progress gauge into the "Gauge" picture box on form pb; does nothing when pb is
	/// null or pGaugeStart has not added the box. count is clamped to 0..100 for the text, but the
	/// filled bar width uses the raw count, so a caller must pass values in range.
	/// </summary>
	private void pGauge(string msg, int count)
	{
		if (pb == null) { return; }
		Control[] ctrl = pb.Controls.Find("Gauge", false);
		if (ctrl.Length == 0) { return; }
		// The cast holds because pGaugeStart creates the "Gauge" control as a PictureBox.
		PictureBox gaugeBox = (PictureBox)ctrl[0];
		// A bitmap sized to the client area is created on the first call and assigned to Image.
		// The graphics object is disposed at the end.
		if (gaugeBox.Image == null) { gaugeBox.Image = new System.Drawing.Bitmap(gaugeBox.ClientRectangle.Width, gaugeBox.ClientRectangle.Height); }
		System.Drawing.Brush brushb = System.Drawing.Brushes.White;
		System.Drawing.Brush brush = System.Drawing.Brushes.DeepSkyBlue;  // メインカラー
		System.Drawing.Brush brushs = System.Drawing.Brushes.DarkOliveGreen;
		// All drawing goes to the bitmap held in Image, and the Refresh call below puts it on
		// screen.
		System.Drawing.Graphics g = System.Drawing.Graphics.FromImage(gaugeBox.Image);
		System.Drawing.Font font_s = new System.Drawing.Font(System.Windows.Forms.SystemInformation.MenuFont, System.Drawing.FontStyle.Regular);
		System.Drawing.StringFormat format = System.Drawing.StringFormat.GenericDefault;
		// A new message clears the remembered text and sets gaugeValue to -1, so the redraw test
		// below passes for any count of 0 or more.
		if (gaugeText != msg)
		{
			gaugeText = "";
			gaugeValue = -1;
		}
		// pgcnt is the clamped copy of count: -5 becomes 0 and 120 becomes 100.
		int pgcnt = count;
		if (count < 0) { pgcnt = 0; }
		if (count > 100) { pgcnt = 100; }

		string s = msg;
		// With an empty msg the text shows the percentage, for example "45%"; otherwise the
		// message itself is shown and no number appears.
		if (s == "") { s = pgcnt.ToString() + "%"; }

		bool flag = false;

		// This skips redundant redraws: after ("A", 10), a second ("A", 10) or ("A", 5) draws
		// nothing, while ("A", 11) or ("B", 5) redraws. An empty msg always redraws.
		if (gaugeText != s || pgcnt > gaugeValue) { flag = true; }
		else if (msg=="") { flag= true; }
		if (flag)
		{
			float mw;
			float mh;
			int rectx;
			int recty;
			int rectw;
			int recth;
			// The text is measured with a 1000-pixel layout width, and the result centres it
			// within the box's outer width and height.
			System.Drawing.SizeF strSize = g.MeasureString(s, font_s, 1000, format);
			mw = strSize.Width;
			mh = strSize.Height;
			float ltx = (gaugeBox.Width - mw) / 2;
			float lty = (gaugeBox.Height - mh) / 2;
			rectx = 0;
			recty = 0;
			rectw = gaugeBox.Width;
			recth = gaugeBox.Height;
			// The whole box is cleared to white first, so a smaller count after a message change
			// leaves no trace of the older, wider bar.
			g.FillRectangle(brushb, rectx, recty, rectw - rectx, recth - recty);
			g.DrawString(s, font_s, brushs, ltx, lty);
			if (pgcnt != -1)
			{
				rectx = 0;
				recty = 0;
				// The bar width uses integer arithmetic on the raw count: a width of 300 with
				// count 33 gives 99 pixels.
				rectw = gaugeBox.Width * count / 100;
				recth = gaugeBox.Height;
				g.FillRectangle(brush, rectx, recty, rectw, recth);
				// The text is drawn a second time after the bar so it stays visible on top of the
				// blue fill.
				g.DrawString(s, font_s, brushs, ltx, lty);
			}
			gaugeBox.Refresh();
			gaugeText = s;
			// gaugeValue stores the raw count, not the clamped pgcnt, and the next call's "pgcnt >
			// gaugeValue" test compares against it.
			gaugeValue = count;
			// DoEvents runs only when the value has advanced by more than 5 since the last pump:
			// with gaugePumpedValue at 0, a count of 6 pumps and sets it to 6, while counts up to
			// 11 then do not.
			if (gaugeValue - gaugePumpedValue > 5)
			{
				System.Windows.Forms.Application.DoEvents();
				gaugePumpedValue = gaugeValue;
			}
		}
		// The Graphics object is disposed on every call, whether or not anything was drawn.
		g.Dispose();
	}
}
