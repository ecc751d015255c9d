/*
 * Turns girder and beam records from the structural data into parameter sets for Revit families,
 * and reads parameters under the same names back from model elements. BuildEntries walks each
 * girder's level range and asks BuildFamilyCandidates for (RC family, steel family, orientation)
 * triples. It adds one RebarRecord per triple to the shared Records list. CollectFamilies walks
 * the same range and candidates to gather the families needed. BuildFamilyParams fills the RC side
 * of a record and uses ExchangeByOci to rearrange left and right end data by orientation. The
 * shared AppState flags IsAzs and CurrentTransType change what is built and collected.
 */
using Autodesk.Revit.DB;
using DiffCommon;
using GarroLor;
using DalraVik;
using System;
using System.Collections.Generic;
using System.Linq;



namespace App.Conversion;

internal partial class FoundationBuilder
{
    

	/// <summary>
	/// Rearranges a pair of end records by orientation, replacing the variables passed by ref with
	/// Clone results. ICO swaps the two, ICI copies left into right, OCO copies right into left,
	/// and any other value leaves both untouched. Example with left u1futo 4 and right u1futo 6:
	/// ICO gives left 6 and right 4, ICI gives both 4, and OCO gives both 6.
	/// </summary>
	internal static void ExchangeByOci(EnumOCI orientation, ref FileFormat.GGGSTAxStructure.RGGSTAxMAINTEK left, ref FileFormat.GGGSTAxStructure.RGGSTAxMAINTEK right)
	{
		if (orientation == EnumOCI.ICO)
		{
			// Right is saved first because the next line overwrites it.
			FileFormat.GGGSTAxStructure.RGGSTAxMAINTEK oldRight = right.Clone();
			right = left.Clone();
			left = oldRight.Clone();
		}
		else
		{
			if (orientation == EnumOCI.ICI)
			{
				// Returning here only skips the OCO test, which could not match anyway.
				right = left.Clone();
				return;
			}
			if (orientation == EnumOCI.OCO)
			{
				left = right.Clone();
			}
		}
	}

	/// <summary>
	/// Same orientation rules as the main-bar overload, applied to stirrup records.
	/// </summary>
	internal static void ExchangeByOci(EnumOCI orientation, ref FileFormat.GGGSTAxStructure.RGGSTAxSTP left, ref FileFormat.GGGSTAxStructure.RGGSTAxSTP right)
	{
		if (orientation == EnumOCI.ICO)
		{
			FileFormat.GGGSTAxStructure.RGGSTAxSTP oldRight = right.Clone();
			right = left.Clone();
			left = oldRight.Clone();
		}
		else
		{
			if (orientation == EnumOCI.ICI)
			{
				right = left.Clone();
				return;
			}
			if (orientation == EnumOCI.OCO)
			{
				left = right.Clone();
			}
		}
	}

	/// <summary>
	/// Same orientation rules, applied to SGGSTAxSHAPE pairs.
	/// </summary>
	internal static void ExchangeByOci(EnumOCI orientation, ref FileFormat.GGGSTAxStructure.SGGSTAxSHAPE left, ref FileFormat.GGGSTAxStructure.SGGSTAxSHAPE right)
	{
		if (orientation == EnumOCI.ICO)
		{
			FileFormat.GGGSTAxStructure.SGGSTAxSHAPE oldRight = right.Clone();
			right = left.Clone();
			left = oldRight.Clone();
		}
		else
		{
			if (orientation == EnumOCI.ICI)
			{
				right = left.Clone();
				return;
			}
			if (orientation == EnumOCI.OCO)
			{
				left = right.Clone();
			}
		}
	}

	/// <summary>
	/// Adds to Records one RebarRecord per family candidate of the girder at each level from Bkai
	/// to Tkai inclusive. If Bkai is greater than Tkai, nothing is added.
	/// </summary>
	private static void BuildEntries(FileFormat.GGGSTAxStructure girder, EnumBuzai buzai)
	{
		bool isBeam = buzai.IsBeam();
		// Beams and the two foundation-girder kinds are not tied to a level. Every iteration then
		// uses level 1 and skips IsCellAllowed. The record gets level -1, and BuildFamilyParams
		// writes empty level names.
		bool ignoreLevel = isBeam || buzai == EnumBuzai.基礎大梁 || buzai == EnumBuzai.片持基礎大梁;
		for (int i = girder.Bkai; i <= girder.Tkai; i++)
		{
			int level = ((!ignoreLevel) ? i : 1);
			// For level-bound members, a level rejected by IsCellAllowed produces no records.
			if (!ignoreLevel && !IsCellAllowed(level, true))
			{
				continue;
			}
			// Each tuple holds the RC family, the steel family and the orientation. As the tests
			// below show, a family value of 0 means that side is absent.
			List<(EnumFamily, EnumFamily, EnumOCI)> candidates = BuildFamilyCandidates(girder, level, buzai);
			foreach (var candidate in candidates)
			{
				EnumFamily rcFamily = candidate.Item1;
				EnumFamily steelFamily = candidate.Item2;
				EnumOCI oci = candidate.Item3;
				string label = BuildLabel(girder.Fugo.Trim(), level, ignoreLevel, oci);
				// The key joins the untrimmed Fugo with the orientation text, so each orientation
				// of a girder gets its own record. The label is built from the trimmed Fugo.
				RebarRecord record = new RebarRecord(girder.Fugo + oci.ToText(), label, buzai, ignoreLevel ? (-1) : level);
				// In IsAzs mode, a candidate with both sides present becomes one merged set under
				// ハンチ付きSRC梁, with the RC parameters followed by the steel ones. Both builders
				// receive ハンチ付きSRC梁 rather than the candidate families, so their mapping lookups
				// use that family's key.
				if (AppState.IsAzs && rcFamily != 0 && steelFamily != 0)
				{
					RebarRecord.ParameterSet rcSet = BuildFamilyParams(girder, buzai, isBeam, ignoreLevel, level, EnumFamily.ハンチ付きSRC梁, oci);
					RebarRecord.ParameterSet steelSet = CreateBeamParams(girder, buzai, isBeam, ignoreLevel, level, EnumFamily.ハンチ付きSRC梁, oci);
					RebarRecord.ParameterSet mergedSet = new RebarRecord.ParameterSet(EnumFamily.ハンチ付きSRC梁);
					// ToList gives the merged set its own list, so AddRange on the next line does
					// not grow rcSet.Parameters.
					mergedSet.Parameters = rcSet.Parameters.ToList();
					mergedSet.Parameters.AddRange(steelSet.Parameters);
					record.Families.Add(mergedSet);
				}
				else
				{
					// Otherwise each present side gets its own set. A candidate with both sides 0
					// still yields a record, which is added with no families.
					if (rcFamily != 0)
					{
						record.Families.Add(BuildFamilyParams(girder, buzai, isBeam, ignoreLevel, level, rcFamily, oci));
					}
					if (steelFamily != 0)
					{
						record.Families.Add(CreateBeamParams(girder, buzai, isBeam, ignoreLevel, level, steelFamily, oci));
					}
				}
				Records.Add(record);
			}
		}
	}

	/// <summary>
	/// Appends the families the girder needs to the caller's list. It never removes items or checks
	/// for repeats, so a family can appear once per level and candidate.
	/// </summary>
	private static void CollectFamilies(FileFormat.GGGSTAxStructure girder, EnumBuzai buzai, ref List<EnumFamily> families)
	{
		bool ignoreLevel = buzai.IsBeam() || buzai == EnumBuzai.基礎大梁 || buzai == EnumBuzai.片持基礎大梁;
		for (int j = girder.Bkai; j <= girder.Tkai; j++)
		{
			int level = (ignoreLevel ? 1 : j);
			if (!ignoreLevel && !IsCellAllowed(level, true))
			{
				continue;
			}
			List<(EnumFamily, EnumFamily, EnumOCI)> candidates = BuildFamilyCandidates(girder, level, buzai);
			// Outside differential-update transfers, every nonzero family is added on its own,
			// even when both sides are present.
			if (AppState.CurrentTransType != EnumTransType.梓_差分更新)
			{
				{
					foreach (var candidate in candidates)
					{
						if (candidate.Item1 != 0)
						{
							families.Add(candidate.Item1);
						}
						if (candidate.Item2 != 0)
						{
							families.Add(candidate.Item2);
						}
					}
					// The continue skips the differential-update handling below.
					continue;
				}
			}
			// In differential-update mode, a combined RC+steel candidate is accepted only when its
			// steel family is one of the ten H/BH kinds listed. It is then collected as the single
			// ハンチ付きSRC梁 family.
			foreach (var (rcFamily, steelFamily, _) in candidates)
			{
				if (rcFamily != 0 && steelFamily != 0)
				{
					if (steelFamily == EnumFamily.S梁H || steelFamily == EnumFamily.S梁BH || steelFamily == EnumFamily.S梁3断面H || steelFamily == EnumFamily.S梁3断面BH || steelFamily == EnumFamily.S梁3断面Hドロップハンチ || steelFamily == EnumFamily.S梁3断面BHドロップハンチ || steelFamily == EnumFamily.S梁右跳出梁H || steelFamily == EnumFamily.S梁右跳出梁BH || steelFamily == EnumFamily.S梁左跳出梁H || steelFamily == EnumFamily.S梁左跳出梁BH)
					{
						families.Add(EnumFamily.ハンチ付きSRC梁);
						continue;
					}
					// Any other combined candidate adds no family and produces an error message
					// that names the girder's Fugo.
					ErrorReport report = new ErrorReport
					{
						msg = StringTable.ReadText17942Len64() + girder.Fugo + StringTable.ReadTextAt23246Length4()
					};
					// The error is logged only if no existing log entry satisfies
					// report.MatchesMessage, so the same message found across levels and
					// candidates is not added again.
					if (!LogBuilder.entries.Any(report.MatchesMessage))
					{
						LogBuilder.AddEntry(EnumLogType.エラー, report.msg, "", "");
					}
				}
				else
				{
					// Single-sided candidates add whichever family is nonzero.
					if (rcFamily != 0)
					{
						families.Add(rcFamily);
					}
					if (steelFamily != 0)
					{
						families.Add(steelFamily);
					}
				}
			}
		}
	}

	/// <summary>
	/// Builds the RC parameter set for one family, level and orientation. Entries are added in
	/// group order: identity, section sizes, family-dependent haunch sizes, the left end's bars and
	/// stirrups, the center block for some families, the right end, then HARK and HARD.
	/// BuildEntries also uses it for the RC half of a merged SRC set.
	/// </summary>
	private static RebarRecord.ParameterSet BuildFamilyParams(FileFormat.GGGSTAxStructure girder, EnumBuzai buzai, bool isBeam, bool ignoreLevel, int level, EnumFamily family, EnumOCI oci)
	{
		RebarRecord.ParameterSet paramSet = new RebarRecord.ParameterSet(family);
		// The lookup key combines the family and a mapping category: the haunched SRC family uses
		// the SRC category, the others the family's girder or (isBeam) small-beam category. A
		// missing key throws.
		MappingTable.MappingEntry entry = MappingTable.MappingsByFamily[(paramSet.Family, (paramSet.Family == EnumFamily.ハンチ付きSRC梁) ? EnumMappingBuzai.SRC梁 : paramSet.Family.GetMappingBuzai(isBeam))];
		// The first symbol of the family named by the entry for this buzai; every
		// AddPairedParameters call below receives it.
		FamilySymbol symbol = RevitModelHelper.GetFirstFamilySymbol(RevitModelHelper.FindFamilyByName(entry.GetFamilyName(buzai)));
		// selectParamType tags each following entry with its group: no for identity, 断面寸法 for
		// section sizes, 配筋情報 for reinforcement.
		DiffCommon.EnumParamType selectParamType = DiffCommon.EnumParamType.no;
		EnumKind pKind = EnumKind.RC;
		AddMappedEntry(paramSet.Parameters, entry, StringTable.GetSymbolText(), girder.Fugo.Trim(), selectParamType, pKind, isAlwaysSet: true, IsDelr: true);
		// Both level-name parameters take Zname[level], or an empty string when ignoreLevel is
		// set. Zname must therefore have an element at index level.
		AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText285(), ignoreLevel ? "" : GarroLor.JobData.JikuName.Zname[level], selectParamType, pKind, isAlwaysSet: true, IsDelr: true);
		AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText286(), ignoreLevel ? "" : GarroLor.JobData.JikuName.Zname[level], selectParamType, pKind, isAlwaysSet: true, IsDelr: true);
		AddEntry(paramSet.Parameters, StringTable.GetBuzaiText(), buzai.ToText(), selectParamType, pKind, isNotDefCheck: true, IsDelr: true);
		selectParamType = DiffCommon.EnumParamType.断面寸法;
		AddMappedEntry(paramSet.Parameters, entry, StringTable.GetDepthText(), girder.CDD, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		AddMappedEntry(paramSet.Parameters, entry, StringTable.GetWidthText(), girder.CBB, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		// The drop-haunch family writes both end sizes as stored, without regard to orientation.
		if (family == EnumFamily.RC梁ドロップハンチ付)
		{
			AddMappedEntry(paramSet.Parameters, entry, StringTable.ReadTextAt5126Length4(), girder.LDD, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
			AddMappedEntry(paramSet.Parameters, entry, StringTable.ReadTextAt20768Length4(), girder.LBB, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
			AddMappedEntry(paramSet.Parameters, entry, StringTable.ReadTextAt4992Length4(), girder.RDD, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
			AddMappedEntry(paramSet.Parameters, entry, StringTable.ReadTextAt4976Length4(), girder.RBB, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		}
		else if (family == EnumFamily.RC梁ハンチ付 || family == EnumFamily.ハンチ付きSRC梁)
		{
			// Haunched RC and haunched SRC copy the end sizes into locals and pass them, with oci,
			// to SwapByOrientation. The girder's own values stay unchanged.
			double lDD = girder.LDD;
			double lBB = girder.LBB;
			double rDD = girder.RDD;
			double rBB = girder.RBB;
			SwapByOrientation(oci, ref lDD, ref rDD);
			SwapByOrientation(oci, ref lBB, ref rBB);
			AddMappedEntry(paramSet.Parameters, entry, StringTable.ReadTextAt5126Length4(), lDD, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
			AddMappedEntry(paramSet.Parameters, entry, StringTable.ReadTextAt20768Length4(), lBB, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
			AddMappedEntry(paramSet.Parameters, entry, StringTable.ReadTextAt4992Length4(), rDD, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
			AddMappedEntry(paramSet.Parameters, entry, StringTable.ReadTextAt4976Length4(), rBB, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		}
		else if (family == EnumFamily.RC梁ハンチ付Plus || family == EnumFamily.RC梁左跳出梁)
		{
			// The Plus and left-cantilever families write only the left end sizes.
			AddMappedEntry(paramSet.Parameters, entry, StringTable.ReadTextAt5126Length4(), girder.LDD, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
			AddMappedEntry(paramSet.Parameters, entry, StringTable.ReadTextAt20768Length4(), girder.LBB, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		}
		else if (family == EnumFamily.RC梁ハンチ付Minus || family == EnumFamily.RC梁右跳出梁)
		{
			// The Minus and right-cantilever families write only the right end sizes.
			AddMappedEntry(paramSet.Parameters, entry, StringTable.ReadTextAt4992Length4(), girder.RDD, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
			AddMappedEntry(paramSet.Parameters, entry, StringTable.ReadTextAt4976Length4(), girder.RBB, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		}
		selectParamType = DiffCommon.EnumParamType.配筋情報;
		// beamCode goes with level, kai and variant into every GetRebarSpec call. Variant stays 0
		// throughout.
		int beamCode = JobLoader.GetBeamCode(buzai);
		int kai = 0;
		int variant = 0;
		// Six local clones of the girder's end records. ExchangeByOci rearranges only the left and
		// right locals, and the center records are never exchanged.
		FileFormat.GGGSTAxStructure.RGGSTAxMAINTEK lTEK = girder.LTEK.Clone();
		FileFormat.GGGSTAxStructure.RGGSTAxMAINTEK rTEK = girder.RTEK.Clone();
		FileFormat.GGGSTAxStructure.RGGSTAxMAINTEK cTEK = girder.CTEK.Clone();
		FileFormat.GGGSTAxStructure.RGGSTAxSTP lSTP = girder.LSTP.Clone();
		FileFormat.GGGSTAxStructure.RGGSTAxSTP rSTP = girder.RSTP.Clone();
		FileFormat.GGGSTAxStructure.RGGSTAxSTP cSTP = girder.CSTP.Clone();
		// After these calls, the left block below may carry right-end data. With left u1futo 4 and
		// right 6 under ICO, the left parameter receives 6.
		ExchangeByOci(oci, ref lTEK, ref rTEK);
		ExchangeByOci(oci, ref lSTP, ref rSTP);
		// The left end writes only HKEI through AddPairedParameters, then the twelve upper and
		// lower futo/hoso values.
		AddPairedParameters(paramSet.Parameters, entry, symbol, lTEK.HKEI, selectParamType, StringTable.LookupText120(), pKind, isAlwaysSet: false, "");
		AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText362(), lTEK.u1futo, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText363(), lTEK.u1hoso, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText364(), lTEK.u2futo, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText365(), lTEK.u2hoso, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText366(), lTEK.u3futo, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText367(), lTEK.u3hoso, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText368(), lTEK.d1futo, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText369(), lTEK.d1hoso, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText370(), lTEK.d2futo, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText371(), lTEK.d2hoso, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText372(), lTEK.d3futo, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText373(), lTEK.d3hoso, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		// kai is 0 for main-bar spec lookups and 1 for stirrup spec lookups. Specs are written
		// only outside IsAzs mode.
		kai = 0;
		if (!AppState.IsAzs)
		{
			AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText119(), JobLoader.GetRebarSpec(level, beamCode, kai, variant, lTEK.FKEI), selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
			AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText121(), JobLoader.GetRebarSpec(level, beamCode, kai, variant, lTEK.HKEI), selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		}
		// The stirrup diameter uses a second name as the last argument. NUM and PIT follow as
		// plain mapped entries.
		AddPairedParameters(paramSet.Parameters, entry, symbol, lSTP.KEI, selectParamType, StringTable.LookupText374(), pKind, isAlwaysSet: false, StringTable.LookupText375());
		AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText376(), lSTP.NUM, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText377(), lSTP.PIT, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		kai = 1;
		if (!AppState.IsAzs)
		{
			AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText131(), JobLoader.GetRebarSpec(level, beamCode, kai, variant, lSTP.KEI), selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		}
		// The center block is written only for these four families. The Plus, Minus and cantilever
		// families skip it.
		switch (family)
		{
		case EnumFamily.RC梁:
		case EnumFamily.RC梁ドロップハンチ付:
		case EnumFamily.RC梁ハンチ付:
		case EnumFamily.ハンチ付きSRC梁:
			AddPairedParameters(paramSet.Parameters, entry, symbol, cTEK.FKEI, selectParamType, StringTable.LookupText122(), pKind, isAlwaysSet: false, "");
			AddPairedParameters(paramSet.Parameters, entry, symbol, cTEK.HKEI, selectParamType, StringTable.LookupText124(), pKind, isAlwaysSet: false, "");
			AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText378(), cTEK.u1futo, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
			AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText379(), cTEK.u1hoso, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
			AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText380(), cTEK.u2futo, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
			AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText381(), cTEK.u2hoso, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
			AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText382(), cTEK.u3futo, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
			AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText383(), cTEK.u3hoso, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
			AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText384(), cTEK.d1futo, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
			AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText385(), cTEK.d1hoso, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
			AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText386(), cTEK.d2futo, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
			AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText387(), cTEK.d2hoso, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
			AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText388(), cTEK.d3futo, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
			AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText389(), cTEK.d3hoso, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
			kai = 0;
			if (!AppState.IsAzs)
			{
				AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText123(), JobLoader.GetRebarSpec(level, beamCode, kai, variant, cTEK.FKEI), selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
				AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText125(), JobLoader.GetRebarSpec(level, beamCode, kai, variant, cTEK.HKEI), selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
			}
			AddPairedParameters(paramSet.Parameters, entry, symbol, cSTP.KEI, selectParamType, StringTable.LookupText132(), pKind, isAlwaysSet: false, StringTable.LookupText390());
			AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText391(), cSTP.NUM, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
			AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText392(), cSTP.PIT, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
			kai = 1;
			if (!AppState.IsAzs)
			{
				AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText133(), JobLoader.GetRebarSpec(level, beamCode, kai, variant, cSTP.KEI), selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
			}
			break;
		}
		// RC梁, the drop-haunch family and haunched RC take the right-end bars from rTEK after the
		// exchange. Every other family, including ハンチ付きSRC梁, writes the center bars under the
		// right-end names. For SRC, the center values therefore appear twice.
		FileFormat.GGGSTAxStructure.RGGSTAxMAINTEK rightEndTek = family switch
		{
			EnumFamily.RC梁 => rTEK, 
			EnumFamily.RC梁ドロップハンチ付 => rTEK, 
			EnumFamily.RC梁ハンチ付 => rTEK, 
			_ => cTEK, 
		};
		// Stirrups use the same rule: rSTP for the three RC families, cSTP for all others.
		FileFormat.GGGSTAxStructure.RGGSTAxSTP rightEndStp = family switch
		{
			EnumFamily.RC梁 => rSTP, 
			EnumFamily.RC梁ドロップハンチ付 => rSTP, 
			EnumFamily.RC梁ハンチ付 => rSTP, 
			_ => cSTP, 
		};
		AddPairedParameters(paramSet.Parameters, entry, symbol, rightEndTek.FKEI, selectParamType, StringTable.LookupText126(), pKind, isAlwaysSet: false, "");
		AddPairedParameters(paramSet.Parameters, entry, symbol, rightEndTek.HKEI, selectParamType, StringTable.LookupText128(), pKind, isAlwaysSet: false, "");
		AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText393(), rightEndTek.u1futo, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText394(), rightEndTek.u1hoso, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText395(), rightEndTek.u2futo, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		AddMappedEntry(paramSet.Parameters, entry, StringTable.ReadText8234Len24(), rightEndTek.u2hoso, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		AddMappedEntry(paramSet.Parameters, entry, StringTable.ReadText16122Len24(), rightEndTek.u3futo, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		AddMappedEntry(paramSet.Parameters, entry, StringTable.ReadText21518Len24(), rightEndTek.u3hoso, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		AddMappedEntry(paramSet.Parameters, entry, StringTable.ReadText21418Len24(), rightEndTek.d1futo, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		AddMappedEntry(paramSet.Parameters, entry, StringTable.ReadText21178Len24(), rightEndTek.d1hoso, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		AddMappedEntry(paramSet.Parameters, entry, StringTable.ReadText20988Len24(), rightEndTek.d2futo, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		AddMappedEntry(paramSet.Parameters, entry, StringTable.ReadText20940Len24(), rightEndTek.d2hoso, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		AddMappedEntry(paramSet.Parameters, entry, StringTable.ReadText20712Len24(), rightEndTek.d3futo, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		AddMappedEntry(paramSet.Parameters, entry, StringTable.ReadText20522Len24(), rightEndTek.d3hoso, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		kai = 0;
		// Right-end specs follow the same IsAzs gate and kai values as the left end.
		if (!AppState.IsAzs)
		{
			AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText127(), JobLoader.GetRebarSpec(level, beamCode, kai, variant, rightEndTek.FKEI), selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
			AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText129(), JobLoader.GetRebarSpec(level, beamCode, kai, variant, rightEndTek.HKEI), selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		}
		AddPairedParameters(paramSet.Parameters, entry, symbol, rightEndStp.KEI, selectParamType, StringTable.ReadText20102Len16(), pKind, isAlwaysSet: false, StringTable.ReadText19982Len18());
		AddMappedEntry(paramSet.Parameters, entry, StringTable.ReadText19922Len18(), rightEndStp.NUM, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		AddMappedEntry(paramSet.Parameters, entry, StringTable.ReadText2134Len20(), rightEndStp.PIT, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		kai = 1;
		if (!AppState.IsAzs)
		{
			AddMappedEntry(paramSet.Parameters, entry, StringTable.LookupText135(), JobLoader.GetRebarSpec(level, beamCode, kai, variant, rightEndStp.KEI), selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		}
		// HARK goes through AddPairedParameters. HARD is written twice, doubled under the first
		// name: HARD 150 gives 300 there and 150 under the second name.
		AddPairedParameters(paramSet.Parameters, entry, symbol, girder.HARK, selectParamType, StringTable.ReadText19644Len6(), pKind, isAlwaysSet: false, "");
		AddMappedEntry(paramSet.Parameters, entry, StringTable.ReadTextAt19622Length8(), girder.HARD * 2, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		AddMappedEntry(paramSet.Parameters, entry, StringTable.ReadText11460Len8(), girder.HARD, selectParamType, pKind, isAlwaysSet: false, IsDelr: true);
		return paramSet;
	}

	/// <summary>
	/// Reads from an element, into a new list, the parameter names BuildFamilyParams writes, in the
	/// same group order. The list does not depend on the element's family: all four haunch sizes
	/// and the center and right-end blocks are always requested.
	/// </summary>
	private static List<ParamEntry> ReadElementParams(Element element, MappingTable.MappingEntry entry)
	{
		List<ParamEntry> list = new List<ParamEntry>();
		DiffCommon.EnumParamType selectParamType = DiffCommon.EnumParamType.no;
		// Every read passes EnumKind.no instead of the RC kind used when building.
		AddGroupValues(list, entry, element, StringTable.GetSymbolText(), selectParamType, EnumKind.no, false, false);
		AddGroupValues(list, entry, element, StringTable.LookupText285(), selectParamType, EnumKind.no, false, false);
		AddGroupValues(list, entry, element, StringTable.LookupText286(), selectParamType, EnumKind.no, false, false);
		// The buzai value is read straight from the element by name, without the mapping entry.
		AddSingleParameter(list, element, StringTable.GetBuzaiText(), selectParamType, EnumKind.no, false, true, 0);
		selectParamType = DiffCommon.EnumParamType.断面寸法;
		// Section and haunch sizes are read through AddGroupWithMode.
		AddGroupWithMode(list, entry, element, StringTable.GetDepthText(), selectParamType, EnumKind.no, false, true);
		AddGroupWithMode(list, entry, element, StringTable.GetWidthText(), selectParamType, EnumKind.no, false, true);
		AddGroupWithMode(list, entry, element, StringTable.ReadTextAt5126Length4(), selectParamType, EnumKind.no, false, true);
		AddGroupWithMode(list, entry, element, StringTable.ReadTextAt20768Length4(), selectParamType, EnumKind.no, false, true);
		AddGroupWithMode(list, entry, element, StringTable.ReadTextAt4992Length4(), selectParamType, EnumKind.no, false, true);
		AddGroupWithMode(list, entry, element, StringTable.ReadTextAt4976Length4(), selectParamType, EnumKind.no, false, true);
		selectParamType = DiffCommon.EnumParamType.配筋情報;
		// Bar diameters are read through AddParameterValues. Counts use AddGroupIdValues, specs
		// use AddGroupValues, and pitches use AddGroupWithMode.
		AddParameterValues(list, entry, element, selectParamType, StringTable.LookupText118(), EnumKind.no, "");
		AddParameterValues(list, entry, element, selectParamType, StringTable.LookupText120(), EnumKind.no, "");
		AddGroupIdValues(list, entry, element, StringTable.LookupText362(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.LookupText363(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.LookupText364(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.LookupText365(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.LookupText366(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.LookupText367(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.LookupText368(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.LookupText369(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.LookupText370(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.LookupText371(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.LookupText372(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.LookupText373(), selectParamType, EnumKind.no, true);
		AddGroupValues(list, entry, element, StringTable.LookupText119(), selectParamType, EnumKind.no, false, true);
		AddGroupValues(list, entry, element, StringTable.LookupText121(), selectParamType, EnumKind.no, false, true);
		// The stirrup diameter read passes the same second name that BuildFamilyParams gives
		// AddPairedParameters.
		AddParameterValues(list, entry, element, selectParamType, StringTable.LookupText374(), EnumKind.no, StringTable.LookupText375());
		AddGroupIdValues(list, entry, element, StringTable.LookupText376(), selectParamType, EnumKind.no, true);
		AddGroupWithMode(list, entry, element, StringTable.LookupText377(), selectParamType, EnumKind.no, true, true);
		AddGroupValues(list, entry, element, StringTable.LookupText131(), selectParamType, EnumKind.no, false, true);
		AddParameterValues(list, entry, element, selectParamType, StringTable.LookupText122(), EnumKind.no, "");
		AddParameterValues(list, entry, element, selectParamType, StringTable.LookupText124(), EnumKind.no, "");
		AddGroupIdValues(list, entry, element, StringTable.LookupText378(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.LookupText379(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.LookupText380(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.LookupText381(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.LookupText382(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.LookupText383(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.LookupText384(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.LookupText385(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.LookupText386(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.LookupText387(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.LookupText388(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.LookupText389(), selectParamType, EnumKind.no, true);
		AddGroupValues(list, entry, element, StringTable.LookupText123(), selectParamType, EnumKind.no, false, true);
		// Of the spec reads, only this one is gated on AppState.IsAzs. The other spec names are
		// read in both modes.
		if (!AppState.IsAzs)
		{
			AddGroupValues(list, entry, element, StringTable.LookupText125(), selectParamType, EnumKind.no, false, true);
		}
		AddParameterValues(list, entry, element, selectParamType, StringTable.LookupText132(), EnumKind.no, StringTable.LookupText390());
		AddGroupIdValues(list, entry, element, StringTable.LookupText391(), selectParamType, EnumKind.no, true);
		AddGroupWithMode(list, entry, element, StringTable.LookupText392(), selectParamType, EnumKind.no, true, true);
		AddGroupValues(list, entry, element, StringTable.LookupText133(), selectParamType, EnumKind.no, false, true);
		// Right-end block. These are the names BuildFamilyParams fills from rTEK/rSTP or from the
		// center records, depending on family.
		AddParameterValues(list, entry, element, selectParamType, StringTable.LookupText126(), EnumKind.no, "");
		AddParameterValues(list, entry, element, selectParamType, StringTable.LookupText128(), EnumKind.no, "");
		AddGroupIdValues(list, entry, element, StringTable.LookupText393(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.LookupText394(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.LookupText395(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.ReadText8234Len24(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.ReadText16122Len24(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.ReadText21518Len24(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.ReadText21418Len24(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.ReadText21178Len24(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.ReadText20988Len24(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.ReadText20940Len24(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.ReadText20712Len24(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.ReadText20522Len24(), selectParamType, EnumKind.no, true);
		AddGroupValues(list, entry, element, StringTable.LookupText127(), selectParamType, EnumKind.no, false, true);
		AddGroupValues(list, entry, element, StringTable.LookupText129(), selectParamType, EnumKind.no, false, true);
		AddParameterValues(list, entry, element, selectParamType, StringTable.ReadText20102Len16(), EnumKind.no, StringTable.ReadText19982Len18());
		AddGroupIdValues(list, entry, element, StringTable.ReadText19922Len18(), selectParamType, EnumKind.no, true);
		AddGroupWithMode(list, entry, element, StringTable.ReadText2134Len20(), selectParamType, EnumKind.no, true, true);
		AddGroupValues(list, entry, element, StringTable.LookupText135(), selectParamType, EnumKind.no, false, true);
		// HARK and both HARD names are read last, matching the build order.
		AddParameterValues(list, entry, element, selectParamType, StringTable.ReadText19644Len6(), EnumKind.no, "");
		AddGroupIdValues(list, entry, element, StringTable.ReadTextAt19622Length8(), selectParamType, EnumKind.no, true);
		AddGroupIdValues(list, entry, element, StringTable.ReadText11460Len8(), selectParamType, EnumKind.no, true);
		return list;
	}
}
