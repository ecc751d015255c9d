/*
 * Nested helper classes that each hold one or more public fields and expose a predicate that
 * compares a candidate object against those fields. The caller must assign the fields before
 * calling the predicate. Matching works in three ways: section serial against member section
 * index, section or parameter name (some also compare a type), and family key via
 * SectionInfo.MatchesKey. GroupBuildContext reads a FamilyTypeMatcherB and its shared BuzaiOption
 * to gather parameter entries for member records into a caller-supplied list.
 */
using Autodesk.Revit.DB;
using DalraVik;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace App.Conversion
{
	internal partial class StbExporter
	{
		/// <summary>
		/// Predicate over SectionInfo that is true when the section's Serial equals the
		/// SectionIndex of the assigned target member.
		/// </summary>
		private sealed class BowFilter
		{
			public RevitModelHelper.MemberRecord target;

			public BowFilter()
			{
			}

			internal bool MatchesBow(SectionInfo f)
			{
				return f.Serial == target.SectionIndex;
			}
		}

		/// <summary>
		/// Same test as BowFilter run the other way, matching member records to one section; both
		/// methods have identical bodies.
		/// </summary>
		private sealed class SectionBowFilter
		{
			public SectionInfo sec;

			public SectionBowFilter()
			{
			}

			internal bool IsSameBow(RevitModelHelper.MemberRecord f)
			{
				return f.SectionIndex == sec.Serial;
			}

			internal bool IsSameBowCheck(RevitModelHelper.MemberRecord f)
			{
				return f.SectionIndex == sec.Serial;
			}
		}

		private sealed class InstanceBowFilter
		{
			public RevitModelHelper.MemberRecord target;

			public InstanceBowFilter()
			{
			}

			internal bool MatchesInstanceBow(SectionInfo f)
			{
				return f.Serial == target.SectionIndex;
			}
		}

		private sealed class SlabBowFilter
		{
			public RevitModelHelper.MemberRecord slab;

			public SlabBowFilter()
			{
			}

			internal bool MatchesSlabBow(SectionInfo f)
			{
				return f.Serial == slab.SectionIndex;
			}
		}

		/// <summary>
		/// Both name and type must match. String == compares values ordinally, so a case difference
		/// fails, and a null field matches only a null on the candidate.
		/// </summary>
		private sealed class RollHKey
		{
			public string name;
			public string type;

			public RollHKey()
			{
			}

			internal bool MatchesNameAndType(STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_H_Class f)
			{
				return f.name == name && f.type == type;
			}
		}

		private sealed class BuildHKey
		{
			public string name;

			public BuildHKey()
			{
			}

			internal bool MatchesBuildHName(STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecBuild_H_Class f)
			{
				return f.name == name;
			}
		}

		private sealed class BoxKey
		{
			public string name;

			public BoxKey()
			{
			}

			internal bool MatchesBoxName(STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_BOX_Class f)
			{
				return f.name == name;
			}

			/// <summary>
			/// This overload lets one key instance test both rolled and built-up box section lists
			/// by name.
			/// </summary>
			internal bool MatchesBoxName(STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecBuild_BOX_Class f)
			{
				return f.name == name;
			}
		}

		private sealed class PipeKey
		{
			public string name;

			public PipeKey()
			{
			}

			internal bool MatchesPipeName(STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecPipe_Class f)
			{
				return f.name == name;
			}
		}

		private sealed class RollTKey
		{
			public string name;

			public RollTKey()
			{
			}

			internal bool MatchesRollTName(STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_T_Class f)
			{
				return f.name == name;
			}
		}

		private sealed class RollCKey
		{
			public string name;

			public RollCKey()
			{
			}

			internal bool MatchesRollCName(STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_C_Class f)
			{
				return f.name == name;
			}
		}

		private sealed class RollCAltKey
		{
			public string name;

			public RollCAltKey()
			{
			}

			internal bool MatchesRollCNameAlt(STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_C_Class f)
			{
				return f.name == name;
			}
		}

		private sealed class AngleRollState
		{
			public string name;
			public SectionDims paramS;

			public AngleRollState()
			{
			}

			internal bool MatchesRollLName(STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_L_Class f)
			{
				// The candidate's type is checked against paramS.SectionName, so paramS must be
				// assigned as well as name.
				return f.name == name && f.type == paramS.SectionName;
			}
		}

		private sealed class LipChannelRollState
		{
			public string name;

			public LipChannelRollState()
			{
			}

			internal bool MatchesLippedCName(STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_LipC_Class f)
			{
				return f.name == name;
			}
		}

		private sealed class BarRollState
		{
			public string name;

			public BarRollState()
			{
			}

			internal bool MatchesRollBarName(STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_Bar_Class f)
			{
				return f.name == name;
			}
		}

		private sealed class FlatBarMatcher
		{
			public string name;

			public FlatBarMatcher()
			{
			}

			internal bool MatchesFlatBarName(STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_FB_Class f)
			{
				return f.name == name;
			}
		}

		/// <summary>
		/// This class and the three finders after it share the same test on
		/// ParamEntry.OriginalName; only the method names differ.
		/// </summary>
		private sealed class DoubleParamFinder
		{
			public string paramName;

			public DoubleParamFinder()
			{
			}

			internal bool MatchesOriginalNameA(FoundationBuilder.ParamEntry f)
			{
				return f.OriginalName == paramName;
			}
		}

		private sealed class IntParamFinder
		{
			public string paramName;

			public IntParamFinder()
			{
			}

			internal bool MatchesOriginalNameB(FoundationBuilder.ParamEntry f)
			{
				return f.OriginalName == paramName;
			}
		}

		private sealed class ParamOriginalNameMatcherC
		{
			public string paramName;

			public ParamOriginalNameMatcherC()
			{
			}

			internal bool MatchesOriginalNameC(FoundationBuilder.ParamEntry f)
			{
				return f.OriginalName == paramName;
			}
		}

		private sealed class BoolParamFinder
		{
			public string paramName;

			public BoolParamFinder()
			{
			}

			internal bool MatchesOriginalNameD(FoundationBuilder.ParamEntry f)
			{
				return f.OriginalName == paramName;
			}
		}

		/// <summary>
		/// Passes its three fields unchanged to SectionInfo.MatchesKey, so the matching rules live
		/// in that method.
		/// </summary>
		private sealed class ColumnGroupDraft
		{
			public EnumFamily[] families;
			public SectionInfo.FamilyKey uniqueInfo;
			public string typeName;

			public ColumnGroupDraft()
			{
			}

			internal bool MatchesFamilyTypeA(SectionInfo f)
			{
				return f.MatchesKey(families, uniqueInfo, typeName);
			}
		}

		/// <summary>
		/// Holds an int that CollectParams reads; only the value 1 sets the GetMappingBuzai flag.
		/// </summary>
		private sealed class BuzaiOption
		{
			public int Value;

			public BuzaiOption()
			{
			}
		}

		private sealed class FamilyTypeMatcherB
		{
			public EnumFamily[] families;
			public SectionInfo.FamilyKey uniqueInfo;
			public string typeName;
			/// <summary>
			/// GroupBuildContext reaches the option through this reference, so setting Value after
			/// wiring still changes later CollectParams calls.
			/// </summary>
			public BuzaiOption option;

			public FamilyTypeMatcherB()
			{
			}

			internal bool MatchesFamilyTypeB(SectionInfo f)
			{
				return f.MatchesKey(families, uniqueInfo, typeName);
			}
		}

		private sealed class GroupBuildContext
		{
			public List<FoundationBuilder.ParamEntry> secParamList;
			public FamilyTypeMatcherB mapping;

			public GroupBuildContext()
			{
			}

			/// <summary>
			/// Casts f.Element to FamilyInstance, which throws if the element is another type. It
			/// maps the first family with the flag option.Value == 1 and appends the returned parts
			/// to secParamList, which must be non-null. For example, Value 2 gives false, and an
			/// empty families array throws IndexOutOfRangeException.
			/// </summary>
			internal void CollectParams(RevitModelHelper.MemberRecord f)
			{
				secParamList.AddRange(FoundationBuilder.GetElementParts(((FamilyInstance)f.Element).Symbol, ExtEnum.GetMappingBuzai(mapping.families[0], mapping.option.Value == 1), f.Family));
			}
		}

		private sealed class BraceGroupDraft
		{
			public EnumFamily[] families;
			public SectionInfo.FamilyKey uniqueInfo;
			public string typeName;

			public BraceGroupDraft()
			{
			}

			internal bool MatchesFamilyTypeC(SectionInfo f)
			{
				return f.MatchesKey(families, uniqueInfo, typeName);
			}
		}

		private sealed class FamilyTypeMatcherD
		{
			public EnumFamily[] families;
			public SectionInfo.FamilyKey uniqueInfo;
			public string typeName;

			public FamilyTypeMatcherD()
			{
			}

			internal bool MatchesFamilyTypeD(SectionInfo f)
			{
				return f.MatchesKey(families, uniqueInfo, typeName);
			}
		}

		private sealed class FamilyTypeMatcherE
		{
			public EnumFamily[] families;
			public SectionInfo.FamilyKey uniqueInfo;
			public string typeName;

			public FamilyTypeMatcherE()
			{
			}

			internal bool MatchesFamilyTypeE(SectionInfo g)
			{
				return g.MatchesKey(families, uniqueInfo, typeName);
			}
		}

		private sealed class GroupRecord
		{
			public SectionInfo sec;

			public GroupRecord()
			{
			}

			/// <summary>
			/// Predicate over FamilyKey values that defers equality to SameKeyAs against the key of
			/// the assigned section; the copy below has the same body.
			/// </summary>
			internal bool MatchesUniqueKind(SectionInfo.FamilyKey f)
			{
				return f.SameKeyAs(sec.Key);
			}

			internal bool MatchesUniqueKindCopy(SectionInfo.FamilyKey f)
			{
				return f.SameKeyAs(sec.Key);
			}
		}

		/// <summary>
		/// LayoutKind.Auto lets the runtime choose the field order; this is safe only while the
		/// struct is not passed to native code.
		/// </summary>
		[StructLayout(LayoutKind.Auto)]
		private struct ColumnContext
		{
			public SectionDims param;

			public List<FoundationBuilder.ParamEntry> secRvtParam;
		}
	}
}
