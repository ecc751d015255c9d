/*
 * Writes RC column data into Revit family types and collects parameter entries from Revit elements
 * for comparison. CollectParams reads an element's parameters as a list of ParamEntry items, each
 * tagged with a DiffCommon.EnumParamType. CollectMergedParams joins the RC list and the steel list
 * into one result. WriteColumnParams goes the other way: for each floor of a column record, it
 * finds or creates a FamilySymbol and copies dimensions, bar counts, pitches and rebar specs into
 * it through the mapping entry for the column's family. Both directions look up parameter names in
 * StringTable.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.Revit.DB;
using DalraVik;
using DiffCommon;

namespace App.Conversion
{
	internal partial class FoundationBuilder
	{
		/// <summary>
		/// CollectParams reads this built-in parameter as its last step, and reports it only when
		/// the element has a value for it.
		/// </summary>
		private const BuiltInParameter SteelGradeParameter = (BuiltInParameter)(-1005500);

		/// <summary>
		/// Builds the entries in call order, so the position of an item in the list matches its
		/// call below. The paramType local is reassigned between blocks, and each call uses the
		/// value that holds at that point. Every call except the first and the last receives the
		/// mapping entry.
		/// </summary>
		internal static List<ParamEntry> CollectParams(Element element, MappingTable.MappingEntry mapping, EnumFamily family)
		{
			// Filled in place by the Add helpers. It is never null, though it may stay empty when
			// none of the lookups add anything.
			List<ParamEntry> entries = new List<ParamEntry>();
			// The first entry is tagged as no category. Only the following blocks get real
			// categories.
			DiffCommon.EnumParamType paramType = DiffCommon.EnumParamType.no;
			// Reads the same parameter name (StringTable.қ()) that WriteColumnParams fills with
			// the buzai text, so a written symbol reports its member kind here.
			AddSingleParameter(entries, element, StringTable.қ(), paramType, EnumKind.no, false, false, 0);
			// Every group call from here up to the switch to 鉄骨強度 is tagged 断面寸法. A maintainer
			// adding a group in this range inherits that tag.
			paramType = DiffCommon.EnumParamType.断面寸法;
			AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt12774Length12(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt12736Length12(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt12660Length14(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt12586Length14(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText7726Len12(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText12476Len12(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText12386Len14(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText12254Len14(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt12166Length12(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt12072Length12(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt12018Length14(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt11946Length14(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText11846Len12(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText11736Len12(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText16894Len14(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText11614Len14(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt11488Length12(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt11448Length12(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt11366Length14(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt11260Length14(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText11036Len12(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText10918Len12(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText10874Len14(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText10702Len14(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt10594Length12(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt10568Length12(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt10424Length14(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt10370Length14(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText10282Len12(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText10218Len12(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText10148Len14(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText9970Len14(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt9866Length12(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt9778Length12(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt9748Length14(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt9654Length14(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText9564Len12(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText9476Len12(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText9388Len14(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText9264Len14(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt9188Length12(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt9012Length12(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt8918Length14(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt8830Length14(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText8720Len12(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText22444Len12(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText8554Len14(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText8508Len14(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt8374Length8(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt8298Length8(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt8288Length10(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt8224Length10(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt8086Length8(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt8078Length8(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt7998Length10(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt7988Length10(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText7914Len8(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText7864Len8(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText7810Len10(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText7784Len10(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText7702Len8(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText7668Len8(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText7604Len10(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText7572Len10(), paramType, EnumKind.no, false, true);
			// From here some keys are passed more than once. Each call adds its own entries to the
			// list, so their order still follows the calls.
			AddGroupWithMode(entries, mapping, element, StringTable.Β(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText7218Len8(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.Γ(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText7064Len8(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.Δ(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText7218Len12(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.Ε(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText7064Len12(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.Β(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.Γ(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.Δ(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.Ε(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText7218Len8(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText7064Len8(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText7218Len12(), paramType, EnumKind.no, false, true);
			AddGroupWithMode(entries, mapping, element, StringTable.ReadText7064Len12(), paramType, EnumKind.no, false, true);
			// The same 断面寸法 tag carries on here, but the calls now go through AddGroupValues
			// rather than AddGroupWithMode.
			AddGroupValues(entries, mapping, element, StringTable.ReadText6942Len14(), paramType, EnumKind.no, false, true);
			AddGroupValues(entries, mapping, element, StringTable.ReadText6784Len14(), paramType, EnumKind.no, false, true);
			AddGroupValues(entries, mapping, element, StringTable.ReadText6730Len14(), paramType, EnumKind.no, false, true);
			AddGroupValues(entries, mapping, element, StringTable.ReadText6664Len14(), paramType, EnumKind.no, false, true);
			AddGroupValues(entries, mapping, element, StringTable.ReadText6560Len12(), paramType, EnumKind.no, false, true);
			AddGroupValues(entries, mapping, element, StringTable.ReadText6484Len12(), paramType, EnumKind.no, false, true);
			paramType = DiffCommon.EnumParamType.鉄骨強度;
			AddGroupValues(entries, mapping, element, StringTable.ReadText6338Len14(), paramType, EnumKind.no, false, true);
			AddGroupValues(entries, mapping, element, StringTable.ReadText6226Len14(), paramType, EnumKind.no, false, true);
			AddGroupValues(entries, mapping, element, StringTable.ReadText6138Len14(), paramType, EnumKind.no, false, true);
			AddGroupValues(entries, mapping, element, StringTable.ReadText6070Len14(), paramType, EnumKind.no, false, true);
			AddGroupValues(entries, mapping, element, StringTable.ReadText5938Len12(), paramType, EnumKind.no, false, true);
			AddGroupValues(entries, mapping, element, StringTable.ReadText5814Len12(), paramType, EnumKind.no, false, true);
			paramType = DiffCommon.EnumParamType.配筋情報;
			AddGroupValues(entries, mapping, element, StringTable.ReadText5678Len20(), paramType, EnumKind.no, false, true);
			paramType = DiffCommon.EnumParamType.鉄骨強度;
			// The null-conditional operator together with "== true" treats a missing parameter the
			// same as one without a value, so no entry is added in either case.
			if (element.get_Parameter(SteelGradeParameter)?.HasValue == true)
			{
				// The entry is skipped only when both hold: the HasSmzFeature licence flag is on,
				// and the family's text form contains the given StringTable text. In every other
				// case it is added.
				if (!LicenseManager.HasSmzFeature || !ExtEnum.ToText(family).Contains(StringTable.ReadTextAt5606Length6()))
				{
					// Unlike the group calls, this entry is built directly from the parameter text
					// rather than through the mapping entry.
					entries.Add(new ParamEntry(StringTable.Λ(), RevitModelHelper.GetParameterText(element, SteelGradeParameter), paramType, EnumKind.no, false, false, true));
				}
			}
			// Returns the list even when it is empty.
			return entries;
		}

		/// <summary>
		/// The two-argument CollectParams overload supplies the RC entries, and the three-argument
		/// method above supplies the steel entries. Each list gets its own kind assigner before the
		/// lists are joined. The result lists RC entries first and steel entries after them, so any
		/// consumer that pairs entries by index depends on this order.
		/// </summary>
		private static List<ParamEntry> CollectMergedParams(Element element, MappingTable.MappingEntry mapping, EnumFamily family)
		{
			var rcEntries = CollectParams(element, mapping);
			var steelEntries = CollectParams(element, mapping, family);
			rcEntries.ForEach(DelegateCache.Instance.AssignRcKind2);
			steelEntries.ForEach(DelegateCache.Instance.AssignSteelKind2);
			return rcEntries.Concat(steelEntries).ToList();
		}
		/// <summary>
		/// Writes one family type per allowed floor, or a single type for a foundation column. The
		/// only return statement returns true, so any failure in the Revit helpers can reach the
		/// caller only as an exception.
		/// </summary>
		private static bool WriteColumnParams(GarroLor.FileFormat.CCCSTAxStructure column, EnumBuzai buzai)
		{
			// The column's RC family selects the mapping entry, and that entry supplies the family
			// name and the parameter routing for every later write.
			EnumFamily familyRC = column.GetFamilyRC();
			MappingTable.MappingEntry mapping = MappingTable.MappingsByFamily[(familyRC, EnumMappingBuzai.RC柱)];
			// All symbols for this column are looked up in, or duplicated into, this one family.
			Family family = RevitModelHelper.FindFamilyByName(mapping.FamilyName);
			// Both bounds are inclusive. For example, Bkai = 2 and Tkai = 4 gives floors 2, 3 and
			// 4. If Bkai is greater than Tkai, the loop body never runs, and nothing is written
			// even for a foundation column.
			for (int i = column.Bkai; i <= column.Tkai; i++)
			{
				bool isFoundation = false;
				// A foundation column is written once under floor 1, and isFoundation marks that
				// case. It clears the floor names, skips IsCellAllowed, and is passed to BuildLabel.
				if (buzai == EnumBuzai.基礎柱)
				{
					// Forcing i to 1 means BuildLabel and the Zname lookups see floor 1, whatever
					// Bkai was. The break at the end of the body then stops after this single
					// pass.
					i = 1;
					isFoundation = true;
				}
				// Ordinary columns are written only for floors that IsCellAllowed accepts.
				// Rejected floors fall through to the isFoundation check and continue the loop.
				if (isFoundation || IsCellAllowed(i, false))
				{
					string fugo = column.Fugo;
					// The symbol name comes from BuildLabel using the mark, the floor and the
					// foundation flag. That name is the key used to find an existing type.
					string name = BuildLabel(column.Fugo, i, isFoundation, EnumOCI.no);
					FamilySymbol familySymbol = RevitModelHelper.FindFamilySymbolByName(family, name);
					// A type that already exists is reused and overwritten. Otherwise the family's
					// first symbol is duplicated under the new name, so repeated runs update the
					// same types rather than adding copies.
					if (familySymbol == null)
					{
						familySymbol = RevitModelHelper.DuplicateFirstFamilySymbol(family, name);
					}
					SetMappedParameters(familySymbol, mapping, StringTable.Έ(), fugo, true, false, false);
					// Both floor-name fields get Zname[i] for the current floor. A foundation
					// column gets an empty string instead, so Zname is not read for it.
					SetMappedParameters(familySymbol, mapping, StringTable.LookupText285(), isFoundation ? "" : GarroLor.JobData.JikuName.Zname[i], true, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.LookupText286(), isFoundation ? "" : GarroLor.JobData.JikuName.Zname[i], true, false, false);
					// This parameter is looked up by name on the symbol and not routed through the
					// mapping entry. It carries the buzai text that CollectParams later reads back
					// first.
					RevitModelHelper.SetParameterValue(familySymbol.LookupParameter(StringTable.қ()), buzai.ToText(false), true, false, false);
					// Rectangular columns write DX and DY to separate width and depth fields.
					if (column.IsRect())
					{
						SetMappedParameters(familySymbol, mapping, StringTable.В(), column.DX, true, false, false);
						SetMappedParameters(familySymbol, mapping, StringTable.Ө(), column.DY, true, false, false);
						SetMappedParameters(familySymbol, mapping, StringTable.ReadText19270Len6(), column.DX, true, false, false);
						SetMappedParameters(familySymbol, mapping, StringTable.ReadText19222Len6(), column.DY, true, false, false);
					}
					else
					{
						// For non-rectangular sections, half of the larger of DX and DY is written
						// here, and DX alone is written to every width field. For example, DX =
						// 600 and DY = 500 gives 300 here and 600 in the other five fields.
						SetMappedParameters(familySymbol, mapping, StringTable.Е(), Math.Max(column.DX, column.DY) / 2.0, true, false, false);
						SetMappedParameters(familySymbol, mapping, StringTable.В(), column.DX, true, false, false);
						SetMappedParameters(familySymbol, mapping, StringTable.Ө(), column.DX, true, false, false);
						SetMappedParameters(familySymbol, mapping, StringTable.ReadText19338Len6(), column.DX, true, false, false);
						SetMappedParameters(familySymbol, mapping, StringTable.ReadText19270Len6(), column.DX, true, false, false);
						SetMappedParameters(familySymbol, mapping, StringTable.ReadText19222Len6(), column.DX, true, false, false);
					}
					// GetRebarSpec receives floor 0 for a foundation column and the loop floor
					// otherwise. This is why the loop index is not passed directly.
					int floorIndex = ((buzai == EnumBuzai.基礎柱) ? 0 : i);
					// Each bar group writes its diameter text first, then the counts as numbers
					// with the first flag false. The "T" groups use the TKIN, THOOP, TSIN and
					// THABA data, and the "B" groups repeat the pattern with the BKIN, BHOOP, BSIN
					// and BHABA data.
					SetMappedTextParameters(familySymbol, mapping, column.TKIN.FKEI, StringTable.ReadText7840Len12(), "");
					SetMappedTextParameters(familySymbol, mapping, column.TKIN.HKEI, StringTable.ReadText7710Len12(), "");
					SetMappedParameters(familySymbol, mapping, StringTable.Fragment7644Len24(), column.TKIN.x1futo, false, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.Fragment7468Len24(), column.TKIN.x1hoso, false, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.Fragment7310Len24(), column.TKIN.x2futo, false, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.Fragment7194Len24(), column.TKIN.x2hoso, false, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.Fragment7040Len24(), column.TKIN.y1futo, false, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.Fragment6826Len24(), column.TKIN.y1hoso, false, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.Fragment6686Len24(), column.TKIN.y2futo, false, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.Fragment6596Len24(), column.TKIN.y2hoso, false, false, false);
					// The hoop diameter call passes a StringTable value as its last argument where
					// the other text calls pass an empty string.
					SetMappedTextParameters(familySymbol, mapping, column.THOOP.KEI, StringTable.ReadText19210Len12(), StringTable.ReadText20628Len14());
					SetMappedParameters(familySymbol, mapping, StringTable.Fragment19042Len16(), column.THOOP.XNUM, false, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.Fragment18916Len16(), column.THOOP.YNUM, false, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.Fragment18848Len16(), column.THOOP.PIT, false, false, false);
					SetMappedTextParameters(familySymbol, mapping, column.TSIN.FKEI, StringTable.ReadText14502Len14(), "");
					SetMappedTextParameters(familySymbol, mapping, column.TSIN.HKEI, StringTable.ReadText14440Len14(), "");
					SetMappedParameters(familySymbol, mapping, StringTable.ReadText18574Len20(), column.TSIN.xfuto, false, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.ReadText18486Len20(), column.TSIN.xhoso, false, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.ReadText18404Len20(), column.TSIN.yfuto, false, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.ReadText18276Len20(), column.TSIN.yhoso, false, false, false);
					// The Dsx and Dsy offsets are written only when HasBothKeys is true. Otherwise
					// 0.0 is written, so an old offset on a reused type is cleared rather than
					// left in place.
					SetMappedParameters(familySymbol, mapping, StringTable.ReadText18168Len24(), column.TSIN.HasBothKeys() ? column.TSIN.Dsx : 0.0, false, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.ReadText18006Len24(), column.TSIN.HasBothKeys() ? column.TSIN.Dsy : 0.0, false, false, false);
					SetMappedTextParameters(familySymbol, mapping, column.THABA.KEI, StringTable.ReadText17822Len14(), "");
					SetMappedParameters(familySymbol, mapping, StringTable.ReadText17790Len18(), column.THABA.PIT, false, false, false);
					SetMappedTextParameters(familySymbol, mapping, column.BKIN.FKEI, StringTable.ReadText14662Len12(), "");
					SetMappedTextParameters(familySymbol, mapping, column.BKIN.HKEI, StringTable.ReadText3212Len12(), "");
					SetMappedParameters(familySymbol, mapping, StringTable.Fragment17504Len24(), column.BKIN.x1futo, false, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.Fragment17402Len24(), column.BKIN.x1hoso, false, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.Fragment20026Len24(), column.BKIN.x2futo, false, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.Fragment17084Len24(), column.BKIN.x2hoso, false, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.Fragment16908Len24(), column.BKIN.y1futo, false, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.Fragment16746Len24(), column.BKIN.y1hoso, false, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.Fragment16590Len24(), column.BKIN.y2futo, false, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.Fragment16460Len24(), column.BKIN.y2hoso, false, false, false);
					SetMappedTextParameters(familySymbol, mapping, column.BHOOP.KEI, StringTable.ReadText16334Len12(), StringTable.ReadText16250Len14());
					SetMappedParameters(familySymbol, mapping, StringTable.Fragment16106Len16(), column.BHOOP.XNUM, false, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.Fragment15982Len16(), column.BHOOP.YNUM, false, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.Fragment15874Len16(), column.BHOOP.PIT, false, false, false);
					SetMappedTextParameters(familySymbol, mapping, column.BSIN.FKEI, StringTable.ReadText14340Len14(), "");
					SetMappedTextParameters(familySymbol, mapping, column.BSIN.HKEI, StringTable.ReadText14224Len14(), "");
					SetMappedParameters(familySymbol, mapping, StringTable.ReadText15686Len20(), column.BSIN.xfuto, false, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.ReadText15566Len20(), column.BSIN.xhoso, false, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.ReadText15400Len20(), column.BSIN.yfuto, false, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.ReadText15296Len20(), column.BSIN.yhoso, false, false, false);
					// This applies the same HasBothKeys guard to the bottom core-bar offsets. A
					// reused type gets 0.0 whenever the keys are incomplete.
					SetMappedParameters(familySymbol, mapping, StringTable.ReadText15220Len24(), column.BSIN.HasBothKeys() ? column.BSIN.Dsx : 0.0, false, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.ReadText15076Len24(), column.BSIN.HasBothKeys() ? column.BSIN.Dsy : 0.0, false, false, false);
					SetMappedTextParameters(familySymbol, mapping, column.BHABA.KEI, StringTable.ReadText14858Len14(), "");
					SetMappedParameters(familySymbol, mapping, StringTable.ReadText14812Len18(), column.BHABA.PIT, false, false, false);
					// The spec kind is 6 when TCFT equals the given StringTable text, and 5
					// otherwise. It is passed unchanged to every GetRebarSpec call below.
					int specKind = ((column.TCFT == StringTable.ReadTextAt312Length2()) ? 6 : 5);
					int specIndex = 0;
					// The third GetRebarSpec argument selects the bar category: 0 for the main and
					// core bars here, 1 for hoops, and 2 for the last pair. The writes must stay
					// under the matching specIndex assignment.
					SetMappedParameters(familySymbol, mapping, StringTable.Fragment7840Len16(), JobLoader.GetRebarSpec(floorIndex, specKind, specIndex, 0, column.TKIN.FKEI), true, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.Fragment7710Len16(), JobLoader.GetRebarSpec(floorIndex, specKind, specIndex, 0, column.TKIN.HKEI), true, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.Fragment14662Len16(), JobLoader.GetRebarSpec(floorIndex, specKind, specIndex, 0, column.BKIN.FKEI), true, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.ReadText3212Len16(), JobLoader.GetRebarSpec(floorIndex, specKind, specIndex, 0, column.BKIN.HKEI), true, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.ReadText14502Len18(), JobLoader.GetRebarSpec(floorIndex, specKind, specIndex, 0, column.TSIN.FKEI), true, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.ReadText14440Len18(), JobLoader.GetRebarSpec(floorIndex, specKind, specIndex, 0, column.TSIN.HKEI), true, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.ReadText14340Len18(), JobLoader.GetRebarSpec(floorIndex, specKind, specIndex, 0, column.BSIN.FKEI), true, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.ReadText14224Len18(), JobLoader.GetRebarSpec(floorIndex, specKind, specIndex, 0, column.BSIN.HKEI), true, false, false);
					specIndex = 1;
					SetMappedParameters(familySymbol, mapping, StringTable.Fragment15646Len14(), JobLoader.GetRebarSpec(floorIndex, specKind, specIndex, 0, column.THOOP.KEI), true, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.Fragment14086Len14(), JobLoader.GetRebarSpec(floorIndex, specKind, specIndex, 0, column.BHOOP.KEI), true, false, false);
					specIndex = 2;
					SetMappedParameters(familySymbol, mapping, StringTable.ReadText14040Len16(), JobLoader.GetRebarSpec(floorIndex, specKind, specIndex, 0, column.BSIN.HKEI), true, false, false);
					SetMappedParameters(familySymbol, mapping, StringTable.ReadText13954Len16(), JobLoader.GetRebarSpec(floorIndex, specKind, specIndex, 0, column.BSIN.HKEI), true, false, false);
					// The core-bar total is computed only for rectangular columns whose family
					// name does not start with the given StringTable prefix.
					if (column.IsRect() && !familySymbol.FamilyName.StartsWith(StringTable.LookupText172()))
					{
						// Side 0 uses TSIN, and side 1 uses BSIN. The prefix chosen here keeps the
						// two sides' keys apart.
						for (int side = 0; side <= 1; side++)
						{
							string prefix = ((side == 0) ? StringTable.ReadText5938Len4() : StringTable.ReadText3212Len4());
							string firstKey = prefix + StringTable.ReadText13730Len16();
							string secondKey = prefix + StringTable.ReadText13600Len16();
							// A flag is true when its key is absent from ComponentLists or its
							// Item2 is true. A flag is false only when the key is present with
							// Item2 false.
							bool firstFlag = !mapping.ComponentLists.ContainsKey(firstKey) || mapping.ComponentLists[firstKey].Item2;
							bool secondFlag = !mapping.ComponentLists.ContainsKey(secondKey) || mapping.ComponentLists[secondKey].Item2;
							// The total goes to whichever of the two fields is still usable. If
							// both are excluded, nothing is written. When both are usable, targetKey
							// is also empty, so nothing is written in that case either.
							string targetKey = ((firstFlag && secondFlag) ? "" : (firstFlag ? secondKey : (secondFlag ? firstKey : "")));
							if (targetKey != "")
							{
								// For example, xfuto 3, xhoso 0, yfuto 3 and yhoso 0 sum to 6.
								// Doubled that is 12, and minus 4 the result is 8. A sum of 0
								// gives -4, which Math.Max on the next line clamps to 0.
								int count = ((side == 0) ? (((column.TSIN.xfuto + column.TSIN.xhoso + column.TSIN.yfuto + column.TSIN.yhoso) * 2) - 4) : (((column.BSIN.xfuto + column.BSIN.xhoso + column.BSIN.yfuto + column.BSIN.yhoso) * 2) - 4));
								SetMappedParameters(familySymbol, mapping, targetKey, Math.Max(0, count), false, false, false);
							}
						}
					}
					// This block runs only with the HasSmzFeature licence flag. It writes the
					// TSiguHoop and BSiguHoop values directly by parameter name and bypasses the
					// mapping entry.
					if (LicenseManager.HasSmzFeature)
					{
						for (int side = 0; side <= 1; side++)
						{
							// The top side uses the bare names, and the bottom side prepends the
							// StringTable prefix. Each of the five hoop fields therefore exists
							// once per side.
							string prefix = ((side == 0) ? "" : StringTable.ReadText112Len2());
							GarroLor.FileFormat.CCCSTAxStructure.RCCSTAxSiguHoop hoop = ((side == 0) ? column.TSiguHoop : column.BSiguHoop);
							RevitModelHelper.SetParameterValue(familySymbol.LookupParameter(prefix + StringTable.ReadText13442Len18()), hoop.KEI, true, false, false);
							RevitModelHelper.SetParameterValue(familySymbol.LookupParameter(prefix + StringTable.ReadText13390Len20()), hoop.Mate, true, false, false);
							RevitModelHelper.SetParameterValue(familySymbol.LookupParameter(prefix + StringTable.ReadText13240Len26()), hoop.XNUM, true, false, false);
							RevitModelHelper.SetParameterValue(familySymbol.LookupParameter(prefix + StringTable.ReadText13040Len26()), hoop.YNUM, true, false, false);
							RevitModelHelper.SetParameterValue(familySymbol.LookupParameter(prefix + StringTable.ReadText12876Len22()), hoop.PIT, true, false, false);
						}
					}
				}
				// A foundation column must leave after its single pass. Without the break, the
				// loop would continue from i = 2 up to Tkai and write ordinary floor types.
				if (isFoundation)
				{
					break;
				}
			}
			// Reached after every floor has been processed or skipped, and also when the loop
			// never ran.
			return true;
		}
	}
}
