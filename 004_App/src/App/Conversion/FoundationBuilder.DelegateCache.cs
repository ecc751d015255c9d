/*
 * Supplies one-line helpers that read Revit levels, view family types and family instances, test
 * parameter names against StringTable fragments, convert points to XYZ, pair records with their
 * positions, set ParamEntry.Kind, and send column, girder and joist records to
 * FoundationBuilder.AddColumnEntries or BuildEntries with a fixed EnumBuzai value. Each instance
 * method has the signature of one or more of the static delegate fields, so a caller can bind it
 * through Instance and store it for LINQ or List queries. No method here reads or writes those
 * fields. Apart from the Kind setters, which change the entry passed in, the methods keep no state
 * between calls.
 */
using App.Project;
using Autodesk.Revit.DB;
using GarroLor;
using static GarroLor.FileFormat;
using DalraVik;
using System;

namespace App.Conversion
{
	internal partial class FoundationBuilder
	{
		[Serializable]
		private sealed partial class DelegateCache
		{
			/// <summary>
			/// Single shared instance whose methods back the static delegate fields below; the
			/// fields stay null until something assigns them, so callers must check or fill them
			/// before invoking.
			/// </summary>
			public static readonly FoundationBuilder.DelegateCache Instance = new FoundationBuilder.DelegateCache();

			/// <summary>
			/// Func&lt;Level, double&gt; fits Enumerable.OrderBy, Min or Max over levels.
			/// GetLevelElevation and GetLevelElevationAlternate both have this shape and return the
			/// same number, so either one gives the same ordering.
			/// </summary>
			public static Func<Level, double> LevelElevationSelector;

			/// <summary>
			/// A Func whose second parameter is an int matches the Enumerable.Select overload that
			/// supplies each element's zero-based index. PairLevelWithIndex has this shape: for
			/// levels [A, B, C] it yields (A, 0), (B, 1), (C, 2).
			/// </summary>
			public static Func<Level, int, ValueTuple<Level, int>> LevelIndexPairer;

			/// <summary>
			/// This is the same index-pairing shape for (string, double) tuples.
			/// PairNamedValueWithIndex fits it.
			/// </summary>
			public static Func<ValueTuple<string, double>, int, ValueTuple<ValueTuple<string, double>, int>> NamedValueIndexPairer;

			/// <summary>
			/// Func&lt;Level, bool&gt; suits Enumerable.Where. LevelNameMatches has this shape.
			/// </summary>
			public static Func<Level, bool> LevelNameFilter;

			/// <summary>
			/// LevelIdSelector and LevelElementIdSelector share one type. GetLevelId and
			/// GetLevelIdAlternate both return level.Id, so whichever is stored in either field
			/// gives the same id for the same level.
			/// </summary>
			public static Func<Level, ElementId> LevelIdSelector;

			/// <summary>
			/// IsTargetViewFamilyType fits this Func shape for use with Enumerable.Where or First.
			/// </summary>
			public static Func<ViewFamilyType, bool> ViewFamilyTypeFilter;

			/// <summary>
			/// This field has the same type as LevelElevationSelector. Both methods here of that
			/// shape return Elevation, so binding either one makes this a second elevation
			/// selector.
			/// </summary>
			public static Func<Level, double> LevelHeightSelector;

			public static Func<Level, ElementId> LevelElementIdSelector;

			/// <summary>
			/// The four named-value fields share one type. Any of the four Get methods below fits
			/// any of them, and for a tuple whose number is 3.5 each returns 3.5.
			/// </summary>
			public static Func<ValueTuple<string, double>, double> NamedValueAmount;

			public static Func<ValueTuple<string, double>, double> NamedValueOffset;

			public static Func<ValueTuple<string, double>, double> NamedValueWidth;

			public static Func<ValueTuple<string, double>, double> NamedValueDepth;

			/// <summary>
			/// PairCccWithIndex fits this Select-with-index shape for column records.
			/// </summary>
			public static Func<CCCSTAxStructure, int, ValueTuple<CCCSTAxStructure, int>> CccIndexPairer;

			/// <summary>
			/// The three column actions take a CCCSTAxStructure and return nothing, so they fit
			/// List&lt;T&gt;.ForEach. AssignColumnType2, AssignFoundationColumnType2 and
			/// AssignStudType2 have this shape.
			/// </summary>
			public static Action<CCCSTAxStructure> AssignColumnType;

			public static Action<CCCSTAxStructure> AssignFoundationColumnType;

			public static Action<CCCSTAxStructure> AssignStudType;

			/// <summary>
			/// There are eight girder and joist actions of this type and eight matching methods
			/// below. Each method passes its record to BuildEntries with a different EnumBuzai
			/// value, so which method a field holds decides the kind the record is built as.
			/// </summary>
			public static Action<GGGSTAxStructure> AssignGirderType;

			public static Action<GGGSTAxStructure> AssignCantileverGirderType;

			public static Action<GGGSTAxStructure> AssignFoundationGirderType;

			public static Action<GGGSTAxStructure> AssignCantileverFoundationGirderType;

			public static Action<GGGSTAxStructure> AssignJoistType;

			public static Action<GGGSTAxStructure> AssignCantileverJoistType;

			public static Action<GGGSTAxStructure> AssignFoundationJoistType;

			public static Action<GGGSTAxStructure> AssignCantileverFoundationJoistType;

			/// <summary>
			/// GetBraceFamily fits this shape, which suits Enumerable.GroupBy or ToLookup keyed by
			/// EnumFamily.
			/// </summary>
			public static Func<BRACSTAxStructure, EnumFamily> BraceFamilySelector;

			/// <summary>
			/// Four Kind-setting fields match AssignRcKind2, AssignSteelKind2 and their Alternate
			/// twins. The plain and Alternate setters write the same value, so any RC setter can
			/// fill any RC field.
			/// </summary>
			public static Action<FoundationBuilder.ParamEntry> AssignRcKind;

			public static Action<FoundationBuilder.ParamEntry> AssignSteelKind;

			public static Func<GGGSTAxStructure, int, ValueTuple<GGGSTAxStructure, int>> GirderIndexPairer;

			/// <summary>
			/// Five fields have this type (PolygonPointToXyz and B to E), and three converters
			/// below have identical bodies. Whichever is bound, a Select over polygon points yields
			/// one XYZ per point in the same order.
			/// </summary>
			public static Func<Polygon3DArrayxStructure.Polygon3DPoint, XYZ> PolygonPointToXyz;

			public static Action<FoundationBuilder.ParamEntry> AssignRcKindAlternate;

			public static Action<FoundationBuilder.ParamEntry> AssignSteelKindAlternate;

			/// <summary>
			/// PairBracWithIndex and PairBracWithIndexAlternate have the same body, so either brace
			/// pairer field gives identical pairs.
			/// </summary>
			public static Func<BRACSTAxStructure, int, ValueTuple<BRACSTAxStructure, int>> BraceIndexPairer;

			public static Func<BRACSTAxStructure, int, ValueTuple<BRACSTAxStructure, int>> BraceIndexPairerAlternate;

			/// <summary>
			/// The wall and slab pairer fields each have two matching methods with identical
			/// bodies. The positions they attach come from Select, not from anything inside the
			/// records.
			/// </summary>
			public static Func<WWWSTAxStructure, int, ValueTuple<WWWSTAxStructure, int>> WallIndexPairer;

			public static Func<SSSSTAxStructure, int, ValueTuple<SSSSTAxStructure, int>> SlabIndexPairer;

			public static Func<WWWSTAxStructure, int, ValueTuple<WWWSTAxStructure, int>> WallIndexPairerAlternate;

			public static Func<SSSSTAxStructure, int, ValueTuple<SSSSTAxStructure, int>> SlabIndexPairerAlternate;

			/// <summary>
			/// GetMateFcName fits this Func&lt;int, string&gt; shape, so a Select over floor
			/// numbers yields one name per floor.
			/// </summary>
			public static Func<int, string> MateFcLookup;

			/// <summary>
			/// GetItemName fits this shape and projects a RebarRecord to its Title.
			/// </summary>
			public static Func<FoundationBuilder.RebarRecord, string> ItemNameSelector;

			/// <summary>
			/// Predicate&lt;T&gt; is a separate delegate type from Func&lt;T, bool&gt;. It fits
			/// List&lt;T&gt;.FindAll, Find, Exists and RemoveAll, but it cannot be passed to
			/// Enumerable.Where without wrapping. ElementValidity, IsKappaKind and their alternates
			/// have this shape.
			/// </summary>
			public static Predicate<MemberRegistry.ParamValue> ModelItemCtoFilterA;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKappaFilterA;

			public static Predicate<MemberRegistry.ParamValue> ModelItemCtoFilterB;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKappaFilterB;

			/// <summary>
			/// GetXwwNodeId, GetWwwNodeId and GetSlbNodeId fit these three fields, one for each
			/// point type.
			/// </summary>
			public static Func<XWTHAIxStructure.XWWPOINTxStructure, int> XwwNodeIdSelector;

			public static Func<WWWHAIxStructure.WWWPOINTxStructure, int> WwwNodeIdSelector;

			public static Func<SLBTHAIxStructure.SLBPOINTxStructure, int> SlbNodeIdSelector;

			/// <summary>
			/// Three FFF pairer fields share this type, and three methods below with identical
			/// bodies fit them.
			/// </summary>
			public static Func<FFFSTAxStructure, int, ValueTuple<FFFSTAxStructure, int>> FffIndexPairer;

			public static Func<Polygon3DArrayxStructure.Polygon3DPoint, XYZ> PolygonPointToXyzB;

			public static Func<FFFSTAxStructure, int, ValueTuple<FFFSTAxStructure, int>> FffIndexPairerA;

			public static Func<FFFSTAxStructure, int, ValueTuple<FFFSTAxStructure, int>> FffIndexPairerB;

			public static Func<FFFSTAxStructure, EnumFamily> FffFamilySelector;

			public static Func<Polygon3DArrayxStructure.Polygon3DPoint, XYZ> PolygonPointToXyzC;

			/// <summary>
			/// IsComponentColumn, IsComponentStud and IsComponentFoundationColumn fit this Func
			/// shape and the ComponentFilter fields of the same type. Each ComponentIndexPairer
			/// field then matches one of the three component pairers, which build identical pairs.
			/// </summary>
			public static Func<FrameBuilder.FrameMember, bool> ComponentIsColumn;

			public static Func<FrameBuilder.FrameMember, int, ValueTuple<FrameBuilder.FrameMember, int>> ComponentIndexPairerA;

			public static Func<FrameBuilder.FrameMember, bool> ComponentIsStud;

			public static Func<FrameBuilder.FrameMember, int, ValueTuple<FrameBuilder.FrameMember, int>> ComponentIndexPairerB;

			public static Func<FrameBuilder.FrameMember, bool> ComponentIsFoundationColumn;

			public static Func<FrameBuilder.FrameMember, int, ValueTuple<FrameBuilder.FrameMember, int>> ComponentIndexPairerC;

			/// <summary>
			/// ToFamilyInstance fits this shape. Used in a Select, it casts each element as the
			/// query is enumerated, not when the query is built.
			/// </summary>
			public static Func<Element, FamilyInstance> ElementToFamilyInstance;

			/// <summary>
			/// IsValidFamilyInstance fits this Func field. The next two fields are Predicate-typed
			/// for List&lt;FamilyInstance&gt; methods and match IsUsableFamilyInstance and
			/// IsUnusableFamilyInstance.
			/// </summary>
			public static Func<FamilyInstance, bool> FamilyInstanceIsValid;

			public static Predicate<FamilyInstance> FamilyInstanceIsUsable;

			public static Predicate<FamilyInstance> FamilyInstanceIsUnusable;

			/// <summary>
			/// HasDetail fits this Func form and the other ModelItemFilter fields of the same type.
			/// </summary>
			public static Func<MemberRegistry.ParamValue, bool> ModelItemFilterA;

			/// <summary>
			/// Dozens of Predicate fields share this type. Any name test below can be stored in any
			/// of them, since the letter suffix of a field ties it to no particular test.
			/// </summary>
			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherA;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherB;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherC;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherD;

			/// <summary>
			/// Six fields of this type (DiffPointToXyzA to F) match ConvertDiffPointToXyz and its
			/// alternate. Both make the same call.
			/// </summary>
			public static Func<DiffCommon.Vector3D, XYZ> DiffPointToXyzA;

			public static Func<DiffCommon.Vector3D, XYZ> DiffPointToXyzB;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherE;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherF;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherG;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherH;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherI;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherJ;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherK;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherL;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherM;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherN;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherO;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherP;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherQ;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherR;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherS;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherT;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherU;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherV;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherW;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherX;

			public static Func<FrameBuilder.FrameMember, bool> ComponentFilterA;

			public static Func<FrameBuilder.FrameMember, int, ValueTuple<FrameBuilder.FrameMember, int>> ComponentIndexPairerD;

			public static Func<FrameBuilder.FrameMember, bool> ComponentFilterB;

			public static Func<FrameBuilder.FrameMember, int, ValueTuple<FrameBuilder.FrameMember, int>> ComponentIndexPairerE;

			public static Func<MemberRegistry.ParamValue, bool> ModelItemFilterB;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherY;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherZ;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherAA;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherAB;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherAC;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherAD;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherAE;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherAF;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherAG;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherAH;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherAI;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherAJ;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherAK;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherAL;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherAM;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherAN;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherAO;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherAP;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherAQ;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherAR;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherAS;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherAT;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherAU;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherAV;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherAW;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherAX;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherAY;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherAZ;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherBA;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherBB;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherBC;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherBD;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherBE;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherBF;

			public static Func<FrameBuilder.FrameMember, bool> ComponentFilterC;

			public static Func<FrameBuilder.FrameMember, int, ValueTuple<FrameBuilder.FrameMember, int>> ComponentIndexPairerF;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherBG;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherBH;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherBI;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherBJ;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherBK;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherBL;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherBM;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherBN;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherBO;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherBP;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherBQ;

			public static Func<FrameBuilder.FrameMember, bool> ComponentFilterD;

			public static Func<FrameBuilder.FrameMember, int, ValueTuple<FrameBuilder.FrameMember, int>> ComponentIndexPairerG;

			public static Func<WWKHAIxStructure, string> WwkNameSelector;

			public static Func<XWKHAIxStructure, string> XwkNameSelector;

			/// <summary>
			/// None of this class's methods matches the MemberEnd selectors, XYZ length functions,
			/// XYZ-to-Vector3D converters, string filters or record name selectors. Each of these
			/// holds whatever delegate is stored in it.
			/// </summary>
			public static Func<FrameBuilder.MemberEnd, int> NodeIntSelectorA;

			public static Func<FrameBuilder.MemberEnd, int> NodeIntSelectorB;

			public static Func<FrameBuilder.MemberEnd, int> NodeIntSelectorC;

			public static Func<FrameBuilder.MemberEnd, int> NodeIntSelectorD;

			public static Func<FrameBuilder.MemberEnd, int> NodeIntSelectorE;

			public static Func<FrameBuilder.MemberEnd, XYZ> NodePointSelectorA;

			public static Func<FrameBuilder.MemberEnd, XYZ> NodePointSelectorB;

			public static Func<FrameBuilder.MemberEnd, bool> NodeFilterA;

			public static Func<FrameBuilder.MemberEnd, int> NodeIntSelectorF;

			public static Func<FrameBuilder.MemberEnd, bool> NodeFilterB;

			public static Func<FrameBuilder.MemberEnd, int> NodeIntSelectorG;

			public static Func<XYZ, double> XyzLengthA;

			public static Func<XYZ, double> XyzLengthB;

			public static Func<XYZ, double> XyzLengthC;

			public static Func<XYZ, double> XyzLengthD;

			public static Func<FrameBuilder.MemberEnd, bool> NodeFilterC;

			public static Func<FrameBuilder.MemberEnd, int> NodeIntSelectorH;

			public static Func<FrameBuilder.MemberEnd, DiffCommon.Vector3D> NodeDiffPointSelector;

			public static Func<FrameBuilder.MemberEnd, bool> NodeFilterD;

			public static Func<FrameBuilder.MemberEnd, int> NodeIntSelectorI;

			/// <summary>
			/// This field goes the opposite way from the DiffPointToXyz fields, from XYZ back to
			/// DiffCommon.Vector3D.
			/// </summary>
			public static Func<XYZ, DiffCommon.Vector3D> XyzToDiffPoint;

			public static Func<Opening, ElementId> OpeningIdSelector;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherBR;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherBS;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherBT;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherBU;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherBV;

			public static Func<DiffCommon.Vector3D, XYZ> DiffPointToXyzC;

			public static Func<DiffCommon.Vector3D, XYZ> DiffPointToXyzD;

			/// <summary>
			/// Action&lt;ElementId&gt; fits List&lt;ElementId&gt;.ForEach, so one stored action can
			/// be run once for each id in a list.
			/// </summary>
			public static Action<ElementId> DeleteElementAction;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherBW;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherBX;

			public static Func<XYZ, double> XyzLengthE;

			public static Func<XYZ, double> XyzLengthF;

			public static Func<XYZ, double> XyzLengthG;

			public static Func<XYZ, double> XyzLengthH;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherBY;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherBZ;

			public static Func<FrameBuilder.FrameMember, bool> ComponentFilterE;

			public static Func<FrameBuilder.FrameMember, int, ValueTuple<FrameBuilder.FrameMember, int>> ComponentIndexPairerH;

			public static Func<FrameBuilder.MemberEnd, double> NodeDoubleSelectorA;

			public static Func<FrameBuilder.MemberEnd, int> NodeIntSelectorJ;

			public static Func<FrameBuilder.MemberEnd, int> NodeIntSelectorK;

			public static Func<FrameBuilder.MemberEnd, int> NodeIntSelectorL;

			public static Func<FrameBuilder.MemberEnd, int> NodeIntSelectorM;

			public static Func<FrameBuilder.MemberEnd, int> NodeIntSelectorN;

			public static Func<FrameBuilder.MemberEnd, XYZ> NodePointSelectorC;

			public static Func<FrameBuilder.MemberEnd, int> NodeIntSelectorO;

			public static Func<FrameBuilder.MemberEnd, double> NodeDoubleSelectorB;

			public static Func<FrameBuilder.MemberEnd, double> NodeDoubleSelectorC;

			public static Func<FrameBuilder.MemberEnd, XYZ> NodePointSelectorD;

			public static Func<FrameBuilder.MemberEnd, int> NodeIntSelectorP;

			public static Func<FrameBuilder.MemberEnd, XYZ> NodePointSelectorE;

			public static Func<XYZ, DiffCommon.Vector3D> XyzToDiffPointB;

			public static Func<XYZ, DiffCommon.Vector3D> XyzToDiffPointC;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherCA;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherCB;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherCC;

			public static Func<DiffCommon.Vector3D, XYZ> DiffPointToXyzE;

			public static Func<DiffCommon.Vector3D, XYZ> DiffPointToXyzF;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherCD;

			public static Func<XYZ, double> XyzLengthI;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherCE;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherCF;

			public static Func<FrameBuilder.FrameMember, bool> ComponentFilterF;

			public static Func<FrameBuilder.FrameMember, int, ValueTuple<FrameBuilder.FrameMember, int>> ComponentIndexPairerI;

			public static Func<Polygon3DArrayxStructure.Polygon3DPoint, XYZ> PolygonPointToXyzD;

			public static Func<Polygon3DArrayxStructure.Polygon3DPoint, XYZ> PolygonPointToXyzE;

			public static Func<MemberRegistry.ParamValue, bool> ModelItemFilterC;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherCG;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherCH;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherCI;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherCJ;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherCK;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherCL;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherCM;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherCN;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherCO;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherCP;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherCQ;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherCR;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherCS;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherCT;

			public static Func<MemberRegistry.ParamValue, bool> ModelItemFilterD;

			/// <summary>
			/// ModelItemIndexPairer produces (ParamValue, int) tuples, and ModelItemPairFilter
			/// takes exactly that tuple. A Where placed after the pairing Select can therefore test
			/// a value together with its original position.
			/// </summary>
			public static Func<MemberRegistry.ParamValue, int, ValueTuple<MemberRegistry.ParamValue, int>> ModelItemIndexPairer;

			public static Func<ValueTuple<MemberRegistry.ParamValue, int>, bool> ModelItemPairFilter;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherCU;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherCV;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherCW;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherCX;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherCY;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherCZ;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherDA;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherDB;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherDC;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherDD;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherDE;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherDF;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherDG;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherDH;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherDI;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherDJ;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherDK;

			public static Predicate<MemberRegistry.ParamValue> ModelItemKindMatcherDL;

			/// <summary>
			/// The string filters are declared in between the record name selectors. Each
			/// selector's string result is the input type a Func&lt;string, bool&gt; filter
			/// accepts, so the two can be chained as Select then Where.
			/// </summary>
			public static Func<string, bool> StringFilterA;

			public static Func<string, bool> StringFilterB;

			public static Func<string, bool> StringFilterC;

			public static Func<CCCSTAxStructure, string> CccNameSelectorA;

			public static Func<string, bool> StringFilterD;

			public static Func<CCCSTAxStructure, string> CccNameSelectorB;

			public static Func<string, bool> StringFilterE;

			public static Func<CCCSTAxStructure, string> CccNameSelectorC;

			public static Func<string, bool> StringFilterF;

			public static Func<GGGSTAxStructure, string> GggNameSelectorA;

			public static Func<string, bool> StringFilterG;

			public static Func<GGGSTAxStructure, string> GggNameSelectorB;

			public static Func<string, bool> StringFilterH;

			public static Func<GGGSTAxStructure, string> GggNameSelectorC;

			public static Func<string, bool> StringFilterI;

			public static Func<GGGSTAxStructure, string> GggNameSelectorD;

			public static Func<string, bool> StringFilterJ;

			public static Func<GGGSTAxStructure, string> GggNameSelectorE;

			public static Func<string, bool> StringFilterK;

			public static Func<GGGSTAxStructure, string> GggNameSelectorF;

			public static Func<string, bool> StringFilterL;

			public static Func<GGGSTAxStructure, string> GggNameSelectorG;

			public static Func<string, bool> StringFilterM;

			public static Func<GGGSTAxStructure, string> GggNameSelectorH;

			public static Func<string, bool> StringFilterN;

			public static Func<BRACSTAxStructure, string> BracNameSelector;

			public static Func<string, bool> StringFilterO;

			public static Func<WWWSTAxStructure, string> WwwNameSelectorA;

			public static Func<string, bool> StringFilterP;

			public static Func<WWWSTAxStructure, string> WwwNameSelectorB;

			public static Func<string, bool> StringFilterQ;

			public static Func<SSSSTAxStructure, string> SssNameSelector;

			public static Func<string, bool> StringFilterR;

			public static Func<FFFSTAxStructure, string> FffNameSelector;

			public static Func<string, bool> StringFilterS;

			/// <summary>
			/// Each Www or Sss filter is paired by type with an action on the same record type. A
			/// Where with the filter followed by ForEach with the action would apply the action
			/// only to records that pass.
			/// </summary>
			public static Func<WWWSTAxStructure, bool> WwwFilterA;

			public static Action<WWWSTAxStructure> AssignWwwKind;

			public static Func<WWWSTAxStructure, bool> WwwFilterB;

			public static Action<WWWSTAxStructure> AssignWwwKindAlternate;

			public static Func<SSSSTAxStructure, bool> SssFilter;

			public static Action<SSSSTAxStructure> AssignSssKind;

			public static Func<string, int, ValueTuple<string, int>> StringIndexPairer;

			/// <summary>
			/// Returns the level's elevation in Revit internal units (feet), so ordering or
			/// comparing by this value needs no unit conversion.
			/// </summary>
			internal double GetLevelElevation(Level level)
			{
				// A null level throws NullReferenceException here. As an OrderBy key, a level at
				// -2.0 comes before one at 10.0.
				return level.Elevation;
			}

			/// <summary>
			/// Pairs a level with its position in the source sequence, so the original order
			/// survives later sorting or filtering; the index is taken as given and never checked.
			/// </summary>
			internal ValueTuple<Level, int> PairLevelWithIndex(Level level, int index)
			{
				// The ValueTuple holds the Level reference and the int. Sorting a list of these
				// pairs rearranges the pairs, while the Level objects themselves are untouched.
				return new ValueTuple<Level, int>(level, index);
			}

			/// <summary>
			/// The inner (string, double) tuple is a struct, so it is stored in the pair by value.
			/// Reassigning the caller's tuple afterwards does not change the pair.
			/// </summary>
			internal ValueTuple<ValueTuple<string, double>, int> PairNamedValueWithIndex(ValueTuple<string, double> namedValue, int index)
			{
				return new ValueTuple<ValueTuple<string, double>, int>(namedValue, index);
			}

			/// <summary>
			/// Matches by substring, not equality, so any level whose name merely contains the
			/// fragment is selected, and several levels can match at once. A null level name would
			/// throw here.
			/// </summary>
			internal bool LevelNameMatches(Level level)
			{
				// string.Contains(string) compares ordinally and is case-sensitive, so a name that
				// differs from the fragment only in letter case does not match.
				return level.Name.Contains(StringTable.Fragment20436Len42());
			}

			internal ElementId GetLevelId(Level level)
			{
				// Used in a Select, the ids come out in the same order as the levels given, one id
				// for each level.
				return level.Id;
			}

			/// <summary>
			/// Only structural plan view types pass; floor plans and other families are excluded
			/// even when they would also fit a level.
			/// </summary>
			internal bool IsTargetViewFamilyType(ViewFamilyType viewFamilyType)
			{
				// This compares the enum value alone. When several types belong to StructuralPlan,
				// all of them pass, and which comes first depends on the order of the input.
				return viewFamilyType.ViewFamily == ViewFamily.StructuralPlan;
			}

			/// <summary>
			/// The body is the same as GetLevelElevation, so the two can be swapped without
			/// changing any result.
			/// </summary>
			internal double GetLevelElevationAlternate(Level level)
			{
				return level.Elevation;
			}

			/// <summary>
			/// The body is the same as GetLevelId, and both return the Id property unchanged.
			/// </summary>
			internal ElementId GetLevelIdAlternate(Level level)
			{
				return level.Id;
			}

			/// <summary>
			/// The Amount, Offset, Width and Depth selectors all return the tuple's number
			/// unchanged; which meaning applies depends only on which delegate the caller picks,
			/// not on the tuple itself.
			/// </summary>
			internal double GetNamedValueAmount(ValueTuple<string, double> namedValue)
			{
				return namedValue.Item2;
			}

			internal double GetNamedValueOffset(ValueTuple<string, double> namedValue)
			{
				return namedValue.Item2;
			}

			internal double GetNamedValueWidth(ValueTuple<string, double> namedValue)
			{
				return namedValue.Item2;
			}

			internal double GetNamedValueDepth(ValueTuple<string, double> namedValue)
			{
				return namedValue.Item2;
			}

			/// <summary>
			/// The index paired here is whatever Select supplies, meaning the record's zero-based
			/// position in the sequence being enumerated, not any number held inside the record.
			/// </summary>
			internal ValueTuple<GarroLor.FileFormat.CCCSTAxStructure, int> PairCccWithIndex(GarroLor.FileFormat.CCCSTAxStructure sta, int index)
			{
				return new ValueTuple<GarroLor.FileFormat.CCCSTAxStructure, int>(sta, index);
			}

			/// <summary>
			/// Column conversions differ only in the member kind passed on, so ordinary, foundation
			/// and stud columns share one entry builder and reach different Revit families through
			/// that kind.
			/// </summary>
			internal void AssignColumnType2(GarroLor.FileFormat.CCCSTAxStructure sta)
			{
				FoundationBuilder.AddColumnEntries(sta, EnumBuzai.柱);
			}

			internal void AssignFoundationColumnType2(GarroLor.FileFormat.CCCSTAxStructure sta)
			{
				// Any exception from AddColumnEntries reaches the caller. In a List.ForEach run,
				// records before the failing one have already been handed on and later ones are
				// not.
				FoundationBuilder.AddColumnEntries(sta, EnumBuzai.基礎柱);
			}

			internal void AssignStudType2(GarroLor.FileFormat.CCCSTAxStructure sta)
			{
				FoundationBuilder.AddColumnEntries(sta, EnumBuzai.間柱);
			}

			/// <summary>
			/// The eight girder and joist variants differ only in the member kind; cantilever and
			/// foundation variants are separate kinds, so a member sent through the wrong action
			/// ends up in the wrong category.
			/// </summary>
			internal void AssignGirderType2(GarroLor.FileFormat.GGGSTAxStructure sta)
			{
				// The record passes to BuildEntries unchanged. The EnumBuzai value is the only
				// thing this method adds.
				FoundationBuilder.BuildEntries(sta, EnumBuzai.大梁);
			}

			internal void AssignCantileverGirderType2(GarroLor.FileFormat.GGGSTAxStructure sta)
			{
				// 片持大梁 and 大梁 are distinct enum values. An exact kind test, like the ones in
				// IsComponentColumn, never treats one as the other.
				FoundationBuilder.BuildEntries(sta, EnumBuzai.片持大梁);
			}

			internal void AssignFoundationGirderType2(GarroLor.FileFormat.GGGSTAxStructure sta)
			{
				FoundationBuilder.BuildEntries(sta, EnumBuzai.基礎大梁);
			}

			internal void AssignCantileverFoundationGirderType2(GarroLor.FileFormat.GGGSTAxStructure sta)
			{
				FoundationBuilder.BuildEntries(sta, EnumBuzai.片持基礎大梁);
			}

			internal void AssignJoistType2(GarroLor.FileFormat.GGGSTAxStructure sta)
			{
				FoundationBuilder.BuildEntries(sta, EnumBuzai.小梁);
			}

			internal void AssignCantileverJoistType2(GarroLor.FileFormat.GGGSTAxStructure sta)
			{
				FoundationBuilder.BuildEntries(sta, EnumBuzai.片持小梁);
			}

			internal void AssignFoundationJoistType2(GarroLor.FileFormat.GGGSTAxStructure sta)
			{
				FoundationBuilder.BuildEntries(sta, EnumBuzai.基礎小梁);
			}

			internal void AssignCantileverFoundationJoistType2(GarroLor.FileFormat.GGGSTAxStructure sta)
			{
				FoundationBuilder.BuildEntries(sta, EnumBuzai.片持基礎小梁);
			}

			/// <summary>
			/// The brace family comes from the brace record itself; this selector only forwards it
			/// so it can be used in grouping queries.
			/// </summary>
			internal EnumFamily GetBraceFamily(BRACSTAxStructure sta)
			{
				// GroupBy calls the key selector once per element, so GetFamilyBrace runs once for
				// each brace record grouped.
				return sta.GetFamilyBrace();
			}

			/// <summary>
			/// These actions overwrite the entry's Kind, so running both the RC and the steel
			/// action on the same entry leaves whichever ran last.
			/// </summary>
			internal void AssignRcKind2(FoundationBuilder.ParamEntry entry)
			{
				entry.Kind = EnumKind.RC;
			}

			internal void AssignSteelKind2(FoundationBuilder.ParamEntry entry)
			{
				// The body sets EnumKind.S with no condition. The entry's earlier Kind is not
				// consulted, and nothing other than Kind is changed.
				entry.Kind = EnumKind.S;
			}

			internal ValueTuple<GGGSTAxStructure, int> PairGggWithIndex(GGGSTAxStructure sta, int index)
			{
				return new ValueTuple<GGGSTAxStructure, int>(sta, index);
			}

			/// <summary>
			/// The point's own ToXYZ decides units and axes. This adds no conversion, so for the
			/// same point it gives the same XYZ as the two converters below.
			/// </summary>
			internal XYZ ConvertPolygonPointToXyz(Polygon3DArrayxStructure.Polygon3DPoint point)
			{
				return point.ToXYZ();
			}

			/// <summary>
			/// This body is identical to AssignRcKind2. Binding either one to either RC field gives
			/// the same effect.
			/// </summary>
			internal void AssignRcKindAlternate2(FoundationBuilder.ParamEntry entry)
			{
				entry.Kind = EnumKind.RC;
			}

			/// <summary>
			/// This body is identical to AssignSteelKind2.
			/// </summary>
			internal void AssignSteelKindAlternate2(FoundationBuilder.ParamEntry entry)
			{
				entry.Kind = EnumKind.S;
			}

			internal ValueTuple<BRACSTAxStructure, int> PairBracWithIndex(BRACSTAxStructure sta, int index)
			{
				return new ValueTuple<BRACSTAxStructure, int>(sta, index);
			}

			/// <summary>
			/// This body is identical to PairBracWithIndex, so pairs built through either brace
			/// pairer are interchangeable.
			/// </summary>
			internal ValueTuple<BRACSTAxStructure, int> PairBracWithIndexAlternate(BRACSTAxStructure sta, int index)
			{
				return new ValueTuple<BRACSTAxStructure, int>(sta, index);
			}

			internal ValueTuple<WWWSTAxStructure, int> PairWwwWithIndex(WWWSTAxStructure sta, int index)
			{
				return new ValueTuple<WWWSTAxStructure, int>(sta, index);
			}

			internal ValueTuple<SSSSTAxStructure, int> PairSssWithIndex(SSSSTAxStructure sta, int index)
			{
				return new ValueTuple<SSSSTAxStructure, int>(sta, index);
			}

			internal ValueTuple<WWWSTAxStructure, int> PairWwwWithIndexAlternate(WWWSTAxStructure sta, int index)
			{
				// This body is identical to PairWwwWithIndex, and the same holds for the two slab
				// pairers.
				return new ValueTuple<WWWSTAxStructure, int>(sta, index);
			}

			internal ValueTuple<SSSSTAxStructure, int> PairSssWithIndexAlternate(SSSSTAxStructure sta, int index)
			{
				return new ValueTuple<SSSSTAxStructure, int>(sta, index);
			}

			/// <summary>
			/// The material strength name is looked up with a fixed second argument of 18 for every
			/// index passed in; the index comes from the caller, and its range is checked, if at
			/// all, by the lookup.
			/// </summary>
			internal string GetMateFcName(int floor)
			{
				// The floor passes straight through. A Select over floors [1, 2, 3] calls
				// GetMateFC(1, 18), then GetMateFC(2, 18), then GetMateFC(3, 18).
				return JobData.GetMateFC(floor, 18);
			}

			internal string GetItemName(FoundationBuilder.RebarRecord record)
			{
				// The Title is returned as stored. A null Title comes through as null, so a later
				// string operation on the result would throw.
				return record.Title;
			}

			/// <summary>
			/// The name must equal the fragment exactly, case and all; this test and the alternate
			/// below compare against the same fragment, so both accept the same values.
			/// </summary>
			internal bool ElementValidity(MemberRegistry.ParamValue value)
			{
				// String == compares ordinally and tolerates null, so a ParamValue whose Name is
				// null compares without throwing. A null ParamValue, however, throws when Name is
				// read.
				return value.Name == StringTable.Fragment19228Len16();
			}

			/// <summary>
			/// Exact name comparison; the alternate version further down performs the identical
			/// check.
			/// </summary>
			internal bool IsKappaKind(MemberRegistry.ParamValue value)
			{
				// Unlike LevelNameMatches, this is an equality test. A name that merely contains
				// the fragment fails.
				return value.Name == StringTable.KappaFragment();
			}

			internal bool IsCtoKindAlternate(MemberRegistry.ParamValue value)
			{
				return value.Name == StringTable.Fragment19228Len16();
			}

			internal bool IsKappaKindAlternate(MemberRegistry.ParamValue value)
			{
				return value.Name == StringTable.KappaFragment();
			}

			/// <summary>
			/// The three node selectors read only the node id from each point, which lets wall,
			/// opening and slab outlines be matched to analysis nodes by id instead of by
			/// coordinates.
			/// </summary>
			internal int GetXwwNodeId(XWTHAIxStructure.XWWPOINTxStructure hai)
			{
				// NodeID is copied out as an int. A Select over points carrying ids 4, 7 and 9
				// yields 4, 7, 9, in point order, with duplicates kept.
				return hai.NodeID;
			}

			internal int GetWwwNodeId(WWWHAIxStructure.WWWPOINTxStructure hai)
			{
				return hai.NodeID;
			}

			internal int GetSlbNodeId(SLBTHAIxStructure.SLBPOINTxStructure hai)
			{
				return hai.NodeID;
			}

			/// <summary>
			/// The three FFF pairers have identical bodies, so the fields they back give the same
			/// pairs.
			/// </summary>
			internal ValueTuple<FFFSTAxStructure, int> PairFffWithIndex(FFFSTAxStructure sta, int index)
			{
				return new ValueTuple<FFFSTAxStructure, int>(sta, index);
			}

			internal XYZ ConvertPolygonPointToXyzAlternate(Polygon3DArrayxStructure.Polygon3DPoint point)
			{
				return point.ToXYZ();
			}

			internal ValueTuple<FFFSTAxStructure, int> PairFffWithIndexAlternate(FFFSTAxStructure sta, int index)
			{
				return new ValueTuple<FFFSTAxStructure, int>(sta, index);
			}

			internal ValueTuple<FFFSTAxStructure, int> PairFffWithIndexAlternateTwo(FFFSTAxStructure sta, int index)
			{
				return new ValueTuple<FFFSTAxStructure, int>(sta, index);
			}

			/// <summary>
			/// The foundation family is decided by the record's own GetFamily; this only exposes it
			/// so it can be used as a grouping key.
			/// </summary>
			internal EnumFamily GetFffFamily(FFFSTAxStructure sta)
			{
				// Used as a GroupBy key, GetFamily is called once for each foundation record.
				return sta.GetFamily();
			}

			internal XYZ ConvertPolygonPointToXyzAlternateTwo(Polygon3DArrayxStructure.Polygon3DPoint point)
			{
				return point.ToXYZ();
			}

			/// <summary>
			/// Exact comparison of member kinds, so foundation columns and studs never pass the
			/// column test; each has its own predicate below.
			/// </summary>
			internal bool IsComponentColumn(FrameBuilder.FrameMember member)
			{
				// A member whose MemberType is 基礎柱 gets false here and true from
				// IsComponentFoundationColumn. A 間柱 member gets true from IsComponentStud.
				return member.MemberType == EnumBuzai.柱;
			}

			internal ValueTuple<FrameBuilder.FrameMember, int> PairComponentWithIndex(FrameBuilder.FrameMember member, int index)
			{
				// The three component pairers have identical bodies. Each attaches the member's
				// position in the sequence being enumerated.
				return new ValueTuple<FrameBuilder.FrameMember, int>(member, index);
			}

			internal bool IsComponentStud(FrameBuilder.FrameMember member)
			{
				return member.MemberType == EnumBuzai.間柱;
			}

			internal ValueTuple<FrameBuilder.FrameMember, int> PairComponentWithIndexAlternate(FrameBuilder.FrameMember member, int index)
			{
				return new ValueTuple<FrameBuilder.FrameMember, int>(member, index);
			}

			internal bool IsComponentFoundationColumn(FrameBuilder.FrameMember member)
			{
				return member.MemberType == EnumBuzai.基礎柱;
			}

			internal ValueTuple<FrameBuilder.FrameMember, int> PairComponentWithIndexAlternateTwo(FrameBuilder.FrameMember member, int index)
			{
				return new ValueTuple<FrameBuilder.FrameMember, int>(member, index);
			}

			/// <summary>
			/// This is a direct cast, so any element that is not a FamilyInstance throws
			/// InvalidCastException; the input must already be restricted to family instances.
			/// </summary>
			internal FamilyInstance ToFamilyInstance(Element element)
			{
				return (FamilyInstance)element;
			}

			/// <summary>
			/// IsValidObject turns false once the element is deleted or its document is closed;
			/// checking it before reading anything else avoids exceptions from stale references.
			/// </summary>
			internal bool IsValidFamilyInstance(FamilyInstance instance)
			{
				return instance.IsValidObject;
			}

			/// <summary>
			/// The usable and unusable predicates are exact complements over the same steel test,
			/// so together they split a set of instances with no overlap and nothing left out.
			/// </summary>
			internal bool IsUsableFamilyInstance(FamilyInstance instance)
			{
				// Placing IsValidFamilyInstance earlier in the chain keeps deleted or
				// closed-document instances from reaching this steel test.
				return RevitModelHelper.IsSteelFamilyInstance(instance);
			}

			internal bool IsUnusableFamilyInstance(FamilyInstance instance)
			{
				// This negates a separate call. Testing one instance with both predicates calls
				// IsSteelFamilyInstance twice, once in each.
				return !RevitModelHelper.IsSteelFamilyInstance(instance);
			}

			/// <summary>
			/// Only the value is tested for null; a present but empty value still counts as having
			/// detail.
			/// </summary>
			internal bool HasDetail(MemberRegistry.ParamValue value)
			{
				// A null ParamValue throws when Value is read. Only a non-null ParamValue with a
				// null Value gives false.
				return value.Value != null;
			}

			/// <summary>
			/// Each kind matcher compares the parameter name exactly with its own fragment, so a
			/// parameter matches at most one of these four kinds.
			/// </summary>
			internal bool IsYKind(MemberRegistry.ParamValue value)
			{
				// The name must equal the fragment exactly, with ordinal, case-sensitive
				// comparison. A name with extra leading or trailing characters does not match.
				return value.Name == StringTable.YFragment();
			}

			internal bool IsCtnKind(MemberRegistry.ParamValue value)
			{
				return value.Name == StringTable.Fragment11468Len20();
			}

			internal bool IsCtmKind(MemberRegistry.ParamValue value)
			{
				return value.Name == StringTable.Fragment11318Len20();
			}

			internal bool IsEtaKind(MemberRegistry.ParamValue value)
			{
				return value.Name == StringTable.EtaFragment();
			}

			/// <summary>
			/// Both converters forward to ToRevitXyz with no change, so any unit or axis conversion
			/// happens there and is the same for both.
			/// </summary>
			internal XYZ ConvertDiffPointToXyz(DiffCommon.Vector3D point)
			{
				// This calls the point's ToXYZ, the same method name the polygon converters call
				// on their own point type.
				return point.ToXYZ();
			}

			internal XYZ ConvertDiffPointToXyzAlternate(DiffCommon.Vector3D point)
			{
				// This body is identical to ConvertDiffPointToXyz, so any of the six
				// DiffPointToXyz fields gives the same XYZ for the same point whichever of the two
				// is bound.
				return point.ToXYZ();
			}
		}
	}
}
