/*
 * Builds the lists of named parameter entries for steel columns. CollectParams gathers what to
 * read from a Revit element, guided by a mapping entry. BuildColumnEntry turns one column record
 * into a parameter set; the column's family selects the mapping and the Revit family symbol. Both
 * methods work through category blocks by reassigning a local paramType, so each helper call is
 * tagged by the closest assignment above it. BuildColumnEntry fetches its mapping and symbol
 * before adding entries, and the symbol matters only for the rounded-radius copy.
 * LicenseManager.HasSmzFeature changes which entries are added in both methods.
 */
using System.Collections.Generic;

namespace App.Conversion
{
    internal partial class FoundationBuilder
    {
        /// <summary>
        /// Every helper call appends to the same list, and nothing is sorted or filtered afterward,
        /// so the returned order is the call order below. Calls that take mapping let the mapping
        /// entry shape what is collected. AddSingleParameter receives only the element and a name.
        /// </summary>
        internal static List<FoundationBuilder.ParamEntry> CollectParams(
            Autodesk.Revit.DB.Element element,
            MappingTable.MappingEntry mapping
            )
        {
            // The list starts empty and is returned as is, so if the helpers add nothing the
            // caller gets an empty list, not null.
            List<FoundationBuilder.ParamEntry> entries = new List<FoundationBuilder.ParamEntry>();

            // Reassigned three times. To find a call's category, look for the closest assignment
            // above that call.
            DiffCommon.EnumParamType paramType;

            // The first four names carry type no. Each later block sets paramType before its calls,
            // so the calls must stay under the right assignment.
            paramType = DiffCommon.EnumParamType.no;

            // These four pass false, false, 0 as their trailing arguments. The single parameters
            // under HasSmzFeature at the end instead pass true as the second flag and a number
            // from 0 to 2.
            FoundationBuilder.AddSingleParameter(entries, element, StringTable.Έ(), paramType, DalraVik.EnumKind.no, false, false, 0);
            FoundationBuilder.AddSingleParameter(entries, element, StringTable.LookupText285(), paramType, DalraVik.EnumKind.no, false, false, 0);
            FoundationBuilder.AddSingleParameter(entries, element, StringTable.LookupText286(), paramType, DalraVik.EnumKind.no, false, false, 0);
            FoundationBuilder.AddSingleParameter(entries, element, StringTable.қ(), paramType, DalraVik.EnumKind.no, false, false, 0);

            // The section-size calls pass false then true as flags. Two later AddGroupWithMode
            // calls in the rebar block pass true, true instead.
            paramType = DiffCommon.EnumParamType.断面寸法;

            // The section-size groups come from the mapping, not only from the element.
            FoundationBuilder.AddGroupWithMode(entries, mapping, element, StringTable.В(), paramType, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddGroupWithMode(entries, mapping, element, StringTable.Ө(), paramType, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddGroupWithMode(entries, mapping, element, StringTable.Е(), paramType, DalraVik.EnumKind.no, false, true);

            // paramType is not reassigned again in this method, so every later call, including
            // both loops, carries this rebar type.
            paramType = DiffCommon.EnumParamType.配筋情報;
            // AddParameterValues takes paramType before the name, the reverse of the other
            // helpers. It also takes a final text argument, which is empty in most calls here.
            FoundationBuilder.AddParameterValues(entries, mapping, element, paramType, StringTable.ReadText7840Len12(), DalraVik.EnumKind.no, "");
            FoundationBuilder.AddParameterValues(entries, mapping, element, paramType, StringTable.ReadText7710Len12(), DalraVik.EnumKind.no, "");
            // Eight AddGroupIdValues calls in a row, each with a different name and all ending in
            // true.
            FoundationBuilder.AddGroupIdValues(entries, mapping, element, StringTable.Fragment7644Len24(), paramType, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(entries, mapping, element, StringTable.Fragment7468Len24(), paramType, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(entries, mapping, element, StringTable.Fragment7310Len24(), paramType, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(entries, mapping, element, StringTable.Fragment7194Len24(), paramType, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(entries, mapping, element, StringTable.Fragment7040Len24(), paramType, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(entries, mapping, element, StringTable.Fragment6826Len24(), paramType, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(entries, mapping, element, StringTable.Fragment6686Len24(), paramType, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(entries, mapping, element, StringTable.Fragment6596Len24(), paramType, DalraVik.EnumKind.no, true);
            // This call and its counterpart in the repeated run below are the only
            // AddParameterValues calls with a non-empty final text.
            FoundationBuilder.AddParameterValues(entries, mapping, element, paramType, StringTable.ReadText19210Len12(), DalraVik.EnumKind.no, StringTable.ReadText20628Len14());
            FoundationBuilder.AddGroupIdValues(entries, mapping, element, StringTable.Fragment19042Len16(), paramType, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(entries, mapping, element, StringTable.Fragment18916Len16(), paramType, DalraVik.EnumKind.no, true);
            // This call and its counterpart below are the only AddGroupWithMode calls here that
            // pass true as the first flag; all the others pass false.
            FoundationBuilder.AddGroupWithMode(entries, mapping, element, StringTable.Fragment18848Len16(), paramType, DalraVik.EnumKind.no, true, true);
            FoundationBuilder.AddParameterValues(entries, mapping, element, paramType, StringTable.ReadText14502Len14(), DalraVik.EnumKind.no, "");
            FoundationBuilder.AddParameterValues(entries, mapping, element, paramType, StringTable.ReadText14440Len14(), DalraVik.EnumKind.no, "");
            FoundationBuilder.AddGroupIdValues(entries, mapping, element, StringTable.ReadText18574Len20(), paramType, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(entries, mapping, element, StringTable.ReadText18486Len20(), paramType, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(entries, mapping, element, StringTable.ReadText18404Len20(), paramType, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(entries, mapping, element, StringTable.ReadText18276Len20(), paramType, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupWithMode(entries, mapping, element, StringTable.ReadText18168Len24(), paramType, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddGroupWithMode(entries, mapping, element, StringTable.ReadText18006Len24(), paramType, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddParameterValues(entries, mapping, element, paramType, StringTable.ReadText17822Len14(), DalraVik.EnumKind.no, "");
            FoundationBuilder.AddGroupWithMode(entries, mapping, element, StringTable.ReadText17790Len18(), paramType, DalraVik.EnumKind.no, false, true);
            // From here the helper sequence that began with the first two AddParameterValues calls
            // repeats call for call, with different names. It runs two AddParameterValues, eight
            // AddGroupIdValues, then the same mix ending in AddGroupWithMode.
            FoundationBuilder.AddParameterValues(entries, mapping, element, paramType, StringTable.ReadText14662Len12(), DalraVik.EnumKind.no, "");
            FoundationBuilder.AddParameterValues(entries, mapping, element, paramType, StringTable.ReadText3212Len12(), DalraVik.EnumKind.no, "");
            FoundationBuilder.AddGroupIdValues(entries, mapping, element, StringTable.Fragment17504Len24(), paramType, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(entries, mapping, element, StringTable.Fragment17402Len24(), paramType, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(entries, mapping, element, StringTable.Fragment20026Len24(), paramType, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(entries, mapping, element, StringTable.Fragment17084Len24(), paramType, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(entries, mapping, element, StringTable.Fragment16908Len24(), paramType, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(entries, mapping, element, StringTable.Fragment16746Len24(), paramType, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(entries, mapping, element, StringTable.Fragment16590Len24(), paramType, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(entries, mapping, element, StringTable.Fragment16460Len24(), paramType, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddParameterValues(entries, mapping, element, paramType, StringTable.ReadText16334Len12(), DalraVik.EnumKind.no, StringTable.ReadText16250Len14());
            FoundationBuilder.AddGroupIdValues(entries, mapping, element, StringTable.Fragment16106Len16(), paramType, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(entries, mapping, element, StringTable.Fragment15982Len16(), paramType, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupWithMode(entries, mapping, element, StringTable.Fragment15874Len16(), paramType, DalraVik.EnumKind.no, true, true);
            FoundationBuilder.AddParameterValues(entries, mapping, element, paramType, StringTable.ReadText14340Len14(), DalraVik.EnumKind.no, "");
            FoundationBuilder.AddParameterValues(entries, mapping, element, paramType, StringTable.ReadText14224Len14(), DalraVik.EnumKind.no, "");
            FoundationBuilder.AddGroupIdValues(entries, mapping, element, StringTable.ReadText15686Len20(), paramType, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(entries, mapping, element, StringTable.ReadText15566Len20(), paramType, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(entries, mapping, element, StringTable.ReadText15400Len20(), paramType, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(entries, mapping, element, StringTable.ReadText15296Len20(), paramType, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupWithMode(entries, mapping, element, StringTable.ReadText15220Len24(), paramType, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddGroupWithMode(entries, mapping, element, StringTable.ReadText15076Len24(), paramType, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddParameterValues(entries, mapping, element, paramType, StringTable.ReadText14858Len14(), DalraVik.EnumKind.no, "");
            FoundationBuilder.AddGroupWithMode(entries, mapping, element, StringTable.ReadText14812Len18(), paramType, DalraVik.EnumKind.no, false, true);
            // Twelve AddGroupValues calls close the fixed list, all passing false, true as their
            // flags.
            FoundationBuilder.AddGroupValues(entries, mapping, element, StringTable.Fragment7840Len16(), paramType, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddGroupValues(entries, mapping, element, StringTable.Fragment7710Len16(), paramType, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddGroupValues(entries, mapping, element, StringTable.Fragment14662Len16(), paramType, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddGroupValues(entries, mapping, element, StringTable.ReadText3212Len16(), paramType, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddGroupValues(entries, mapping, element, StringTable.ReadText14502Len18(), paramType, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddGroupValues(entries, mapping, element, StringTable.ReadText14440Len18(), paramType, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddGroupValues(entries, mapping, element, StringTable.ReadText14340Len18(), paramType, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddGroupValues(entries, mapping, element, StringTable.ReadText14224Len18(), paramType, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddGroupValues(entries, mapping, element, StringTable.Fragment15646Len14(), paramType, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddGroupValues(entries, mapping, element, StringTable.Fragment14086Len14(), paramType, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddGroupValues(entries, mapping, element, StringTable.ReadText14040Len16(), paramType, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddGroupValues(entries, mapping, element, StringTable.ReadText13954Len16(), paramType, DalraVik.EnumKind.no, false, true);

            // Runs twice, once per prefix, and builds two candidate keys for each side from the
            // same pair of suffixes.
            for (int side = 0; side <= 1; side++)
            {
                string prefix = side == 0 ? StringTable.ReadText5938Len4() : StringTable.ReadText3212Len4();
                string firstKey = prefix + StringTable.ReadText13730Len16();
                string secondKey = prefix + StringTable.ReadText13600Len16();

                // A flag is true when its key is missing from ComponentLists, or when the stored
                // tuple's Item2 is true.
                bool firstFlag = !mapping.ComponentLists.ContainsKey(firstKey) || mapping.ComponentLists[firstKey].Item2;
                bool secondFlag = !mapping.ComponentLists.ContainsKey(secondKey) || mapping.ComponentLists[secondKey].Item2;
                // A key is chosen only when exactly one flag is true, and then the other key is
                // chosen: the one present with Item2 false. Example: firstKey absent (true) and
                // secondKey present with Item2 false gives secondKey. Both true or both false
                // gives an empty string.
                string targetKey = firstFlag && secondFlag ? "" : firstFlag ? secondKey : secondFlag ? firstKey : "";

                // An empty key means no choice, so each side makes at most one AddGroupIdValues
                // call and the loop makes at most two.
                if (targetKey != "")
                {
                    FoundationBuilder.AddGroupIdValues(entries, mapping, element, targetKey, paramType, DalraVik.EnumKind.no, true);
                }
            }

            // Adds ten single parameters, five per side, only when the feature flag is set;
            // without it these names are never collected.
            if (App.Conversion.LicenseManager.HasSmzFeature)
            {
                for (int side = 0; side <= 1; side++)
                {
                    // Side 0 uses the bare names, and side 1 puts the same short prefix before
                    // each of them.
                    string prefix = side == 0 ? "" : StringTable.ReadText112Len2();

                    // These calls pass true as the second flag and a trailing number of 0, 0, 1,
                    // 1, 2 in turn. They carry the rebar type still held in paramType.
                    FoundationBuilder.AddSingleParameter(entries, element, prefix + StringTable.ReadText13442Len18(), paramType, DalraVik.EnumKind.no, false, true, 0);
                    FoundationBuilder.AddSingleParameter(entries, element, prefix + StringTable.ReadText13390Len20(), paramType, DalraVik.EnumKind.no, false, true, 0);
                    FoundationBuilder.AddSingleParameter(entries, element, prefix + StringTable.ReadText13240Len26(), paramType, DalraVik.EnumKind.no, false, true, 1);
                    FoundationBuilder.AddSingleParameter(entries, element, prefix + StringTable.ReadText13040Len26(), paramType, DalraVik.EnumKind.no, false, true, 1);
                    FoundationBuilder.AddSingleParameter(entries, element, prefix + StringTable.ReadText12876Len22(), paramType, DalraVik.EnumKind.no, false, true, 2);
                }
            }

            // Entries appear in call order, with the loop-chosen groups and the feature-gated
            // names last.
            return entries;
        }

        /// <summary>
        /// Builds the parameter set for one steel column. buzai is the member kind, and floor
        /// indexes both the axis name table and the concrete strength lookup.
        /// </summary>
        private static FoundationBuilder.RebarRecord.ParameterSet BuildColumnEntry(
            GarroLor.FileFormat.CCCSTAxStructure column,
            DalraVik.EnumBuzai buzai,
            int floor
            )
        {
            // Fixed to true, so GetFamily, GetTypeAndOffset and the CFT check below all take the
            // top side; the bottom branches of those ternaries are not reached.
            bool isTop = true;

            // The family chosen from the column drives the rest of the method: the mapping lookup,
            // the shape branch and the radius rules.
            FoundationBuilder.RebarRecord.ParameterSet set = new FoundationBuilder.RebarRecord.ParameterSet(DalraVik.VALDANIAExt.GetFamily(column, isTop));

            // The key pairs the family with the S柱 category; buzai is not part of it, so a base
            // column looks up the same mapping as any other column of that family.
            MappingTable.MappingEntry mapping = App.Conversion.MappingTable.MappingsByFamily[(set.Family, DalraVik.EnumMappingBuzai.S柱)];
            // symbol is read only in the rounded-radius check further down, which compares its
            // family name with the name mapped for the rounded partner family.
            Autodesk.Revit.DB.FamilySymbol symbol = App.Conversion.RevitModelHelper.GetFirstFamilySymbol(App.Conversion.RevitModelHelper.FindFamilyByName(mapping.FamilyName)); //ファミリ

            // A base column gets empty axis names. Otherwise floor indexes Zname, so floor must lie
            // within that array.
            bool isFoundation = buzai == DalraVik.EnumBuzai.基礎柱;
            DalraVik.EnumFamily family = set.Family;
            // Every entry here except the final material entry is added with kind S.
            DalraVik.EnumKind kind = DalraVik.EnumKind.S;
            DiffCommon.EnumParamType paramType;

            // The four names CollectParams reads first reappear here. Three go through
            // AddMappedEntry, қ goes through AddEntry, and one more name between them takes its
            // value from isTop.
            paramType = DiffCommon.EnumParamType.no;

            // Fugo is stored directly, without the isFoundation check that the two axis entries
            // below apply.
            FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.Έ(), column.Fugo, paramType, kind, true, true, false);
            FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.LookupText285(), isFoundation ? "" : GarroLor.JobData.JikuName.Zname[floor], paramType, kind, true, true, false);
            FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.LookupText286(), isFoundation ? "" : GarroLor.JobData.JikuName.Zname[floor], paramType, kind, true, true, false);
            // isTop is set true above and never changes, so this entry is always 1.
            FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText12806Len10(), isTop ? 1 : 0, paramType, kind, true, true, false);
            // The member kind goes through AddEntry rather than AddMappedEntry, so the mapping is
            // not consulted. Its text comes from ExtEnumText.ToText with false as the second
            // argument.
            FoundationBuilder.AddEntry(set.Parameters, StringTable.қ(), DiffCommon.ExtEnumText.ToText(buzai, false), paramType, kind, true, true, false);

            // Section entries come in this order: a shape-specific set of eight, sixteen general
            // ones, then radii, then the shape texts.
            paramType = DiffCommon.EnumParamType.断面寸法;
            
            // For T shapes, tKind picks one of four name sets: no and T2 read the X shapes, and T3
            // and T4 read the Y shapes. A tKind outside these four adds none of the eight entries.
            // tOffset is not used afterward.
            if (DalraVik.ExtEnum.GetShape(family) == DalraVik.EnumShapeClmS.T)
            {
                DalraVik.EnumT tKind;
                double tOffset;
                DalraVik.VALDANIAExt.GetTypeAndOffset(column, out tKind, out tOffset, isTop);

                if (tKind == DalraVik.EnumT.no)
                {
                    // Each branch writes bottom HH, BB, TW, TF, then top HH, BB, TW, TF, under its
                    // own names.
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadTextAt12774Length12(), column.BXShape.HH, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadTextAt12736Length12(), column.BXShape.BB, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadTextAt12660Length14(), column.BXShape.TW, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadTextAt12586Length14(), column.BXShape.TF, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText7726Len12(), column.TXShape.HH, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText12476Len12(), column.TXShape.BB, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText12386Len14(), column.TXShape.TW, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText12254Len14(), column.TXShape.TF, paramType, kind, false, true, false);
                }
                else if (tKind == DalraVik.EnumT.T2)
                {
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadTextAt12166Length12(), column.BXShape.HH, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadTextAt12072Length12(), column.BXShape.BB, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadTextAt12018Length14(), column.BXShape.TW, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadTextAt11946Length14(), column.BXShape.TF, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText11846Len12(), column.TXShape.HH, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText11736Len12(), column.TXShape.BB, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText16894Len14(), column.TXShape.TW, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText11614Len14(), column.TXShape.TF, paramType, kind, false, true, false);
                }
                else if (tKind == DalraVik.EnumT.T3)
                {
                    // T3 and T4 read the same BYShape and TYShape values, so choosing between them
                    // changes only the names the values are stored under.
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadTextAt11488Length12(), column.BYShape.HH, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadTextAt11448Length12(), column.BYShape.BB, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadTextAt11366Length14(), column.BYShape.TW, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadTextAt11260Length14(), column.BYShape.TF, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText11036Len12(), column.TYShape.HH, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText10918Len12(), column.TYShape.BB, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText10874Len14(), column.TYShape.TW, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText10702Len14(), column.TYShape.TF, paramType, kind, false, true, false);
                }
                else if (tKind == DalraVik.EnumT.T4)
                {
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadTextAt10594Length12(), column.BYShape.HH, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadTextAt10568Length12(), column.BYShape.BB, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadTextAt10424Length14(), column.BYShape.TW, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadTextAt10370Length14(), column.BYShape.TF, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText10282Len12(), column.TYShape.HH, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText10218Len12(), column.TYShape.BB, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText10148Len14(), column.TYShape.TW, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText9970Len14(), column.TYShape.TF, paramType, kind, false, true, false);
                }
            }
            else if (DalraVik.ExtEnum.GetShape(family) == DalraVik.EnumShapeClmS.B)
            {
                // Only these four families read BXShape and TXShape. Every other B family reads
                // BYShape and TYShape under a different name set.
                if (family == DalraVik.EnumFamily.BR型X_CFT || family == DalraVik.EnumFamily.BR型X_2 || family == DalraVik.EnumFamily.B型X_CFT || family == DalraVik.EnumFamily.B型X_2)
                {
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadTextAt9866Length12(), column.BXShape.HH, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadTextAt9778Length12(), column.BXShape.BB, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadTextAt9748Length14(), column.BXShape.TW, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadTextAt9654Length14(), column.BXShape.TF, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText9564Len12(), column.TXShape.HH, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText9476Len12(), column.TXShape.BB, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText9388Len14(), column.TXShape.TW, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText9264Len14(), column.TXShape.TF, paramType, kind, false, true, false);
                }
                else
                {
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadTextAt9188Length12(), column.BYShape.HH, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadTextAt9012Length12(), column.BYShape.BB, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadTextAt8918Length14(), column.BYShape.TW, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadTextAt8830Length14(), column.BYShape.TF, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText8720Len12(), column.TYShape.HH, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText22444Len12(), column.TYShape.BB, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText8554Len14(), column.TYShape.TW, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText8508Len14(), column.TYShape.TF, paramType, kind, false, true, false);
                }
            }

            // These sixteen entries are added for every family, whichever branch ran above. They
            // cover HH, BB, TW and TF of all four shapes: bottom X, bottom Y, top X and top Y.
            FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadTextAt8374Length8(), column.BXShape.HH, paramType, kind, false, true, false);
            FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadTextAt8298Length8(), column.BXShape.BB, paramType, kind, false, true, false);
            FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadTextAt8288Length10(), column.BXShape.TW, paramType, kind, false, true, false);
            FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadTextAt8224Length10(), column.BXShape.TF, paramType, kind, false, true, false);
            FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadTextAt8086Length8(), column.BYShape.HH, paramType, kind, false, true, false);
            FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadTextAt8078Length8(), column.BYShape.BB, paramType, kind, false, true, false);
            FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadTextAt7998Length10(), column.BYShape.TW, paramType, kind, false, true, false);
            FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadTextAt7988Length10(), column.BYShape.TF, paramType, kind, false, true, false);
            FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText7914Len8(), column.TXShape.HH, paramType, kind, false, true, false);
            FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText7864Len8(), column.TXShape.BB, paramType, kind, false, true, false);
            FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText7810Len10(), column.TXShape.TW, paramType, kind, false, true, false);
            FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText7784Len10(), column.TXShape.TF, paramType, kind, false, true, false);
            FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText7702Len8(), column.TYShape.HH, paramType, kind, false, true, false);
            FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText7668Len8(), column.TYShape.BB, paramType, kind, false, true, false);
            FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText7604Len10(), column.TYShape.TW, paramType, kind, false, true, false);
            FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText7572Len10(), column.TYShape.TF, paramType, kind, false, true, false);

            // Families not named in these four branches get no radius here, though the check below
            // can still add radii for six of them.
            if (family == DalraVik.EnumFamily.HR型X_2)
            {
                // For HR families a zero radius is written as 0.5 and any other value as is: RR 0
                // gives 0.5, and RR 15 gives 15.
                FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.Β(), column.BXShape.RR == 0 ? 0.5 : column.BXShape.RR, paramType, kind, false, true, false);
                FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText7218Len8(), column.TXShape.RR == 0 ? 0.5 : column.TXShape.RR, paramType, kind, false, true, false);
            }
            else if (family == DalraVik.EnumFamily.HR型Y_2)
            {
                // The Y variant applies the same 0.5 substitution to the BY and TY radii.
                FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.Γ(), column.BYShape.RR == 0 ? 0.5 : column.BYShape.RR, paramType, kind, false, true, false);
                FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText7064Len8(), column.TYShape.RR == 0 ? 0.5 : column.TYShape.RR, paramType, kind, false, true, false);
            }
            else if (family == DalraVik.EnumFamily.BR型X_2 || family == DalraVik.EnumFamily.BR型X_CFT)
            {
                // BR families pass RR unchanged, so a zero radius is written as 0, unlike the HR
                // branches above.
                FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.Δ(), column.BXShape.RR, paramType, kind, false, true, false);
                FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText7218Len12(), column.TXShape.RR, paramType, kind, false, true, false);
            }
            else if (family == DalraVik.EnumFamily.BR型Y_2 || family == DalraVik.EnumFamily.BR型Y_CFT)
            {
                // BR families in the Y direction likewise pass the BY and TY radii through
                // unchanged.
                FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.Ε(), column.BYShape.RR, paramType, kind, false, true, false);
                FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText7064Len12(), column.TYShape.RR, paramType, kind, false, true, false);
            }

            // Handles six plain-corner families whose Revit family may be the same one used by
            // their rounded partners.
            if (family == DalraVik.EnumFamily.BH型X_2 || family == DalraVik.EnumFamily.BH型Y_2 || family == DalraVik.EnumFamily.B型X_2 || family == DalraVik.EnumFamily.B型X_CFT || family == DalraVik.EnumFamily.B型Y_2 || family == DalraVik.EnumFamily.B型Y_CFT)
            {
                // Each plain family maps to its rounded partner: BH型X_2 to HR型X_2, B型X_2 to
                // BR型X_2, BH型Y_2 to HR型Y_2, B型X_CFT to BR型X_CFT, B型Y_2 to BR型Y_2, and B型Y_CFT to
                // BR型Y_CFT. The enclosing condition admits only these six, so the default is not
                // reached.
                DalraVik.EnumFamily roundedFamily = (family == DalraVik.EnumFamily.BH型X_2 ? DalraVik.EnumFamily.HR型X_2 : (family == DalraVik.EnumFamily.B型X_2 ? DalraVik.EnumFamily.BR型X_2 : (family == DalraVik.EnumFamily.BH型Y_2 ? DalraVik.EnumFamily.HR型Y_2 : (family == DalraVik.EnumFamily.B型X_CFT ? DalraVik.EnumFamily.BR型X_CFT : (family == DalraVik.EnumFamily.B型Y_2 ? DalraVik.EnumFamily.BR型Y_2 : (family == DalraVik.EnumFamily.B型Y_CFT ? DalraVik.EnumFamily.BR型Y_CFT : default(DalraVik.EnumFamily)))))));

                // When the partner's mapped family name equals the symbol's family name, all eight
                // radius names are written, X names from the X shapes and Y names from the Y
                // shapes, without the 0.5 substitution. If the names differ, these families get no
                // radius entry.
                if (App.Conversion.MappingTable.MappingsByFamily[(roundedFamily, DalraVik.EnumMappingBuzai.S柱)].FamilyName == symbol.FamilyName) //H型対応型を流用しているときは、複写の要否を確認する
                {
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.Β(), column.BXShape.RR, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.Γ(), column.BYShape.RR, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.Δ(), column.BXShape.RR, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.Ε(), column.BYShape.RR, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText7218Len8(), column.TXShape.RR, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText7064Len8(), column.TYShape.RR, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText7218Len12(), column.TXShape.RR, paramType, kind, false, true, false);
                    FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText7064Len12(), column.TYShape.RR, paramType, kind, false, true, false);
                }
            }

            // The KEI text of each shape is taken before the replacement below and stored
            // afterward.
            string shapeBottomX = column.BXShape.KEI;
            string shapeBottomY = column.BYShape.KEI;
            string shapeTopX = column.TXShape.KEI;
            string shapeTopY = column.TYShape.KEI;

            // Each of the four texts equal to StringTable.В() is replaced by LookupText167; any
            // other text, empty included, passes through. StringTable.В() is the same call
            // CollectParams uses as a section-size group name.
            if (shapeTopX == StringTable.В())
            {
                shapeTopX = StringTable.LookupText167();
            }

            if (shapeTopY == StringTable.В())
            {
                shapeTopY = StringTable.LookupText167();
            }

            if (shapeBottomX == StringTable.В())
            {
                shapeBottomX = StringTable.LookupText167();
            }

            if (shapeBottomY == StringTable.В())
            {
                shapeBottomY = StringTable.LookupText167();
            }

            // Stored in the order top X, bottom X, top Y, bottom Y, after the replacement.
            FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText6942Len14(), shapeTopX, paramType, kind, false, true, false);
            FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText6784Len14(), shapeBottomX, paramType, kind, false, true, false);
            FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText6730Len14(), shapeTopY, paramType, kind, false, true, false);
            FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText6664Len14(), shapeBottomY, paramType, kind, false, true, false);

            // The combined entries prefer the X value and fall back to Y when X is empty. shapeTop is
            // built from the top pair and shapeBottom from the bottom pair.
            string shapeTop = shapeTopX != "" ? shapeTopX : shapeTopY;
            string shapeBottom = shapeBottomX != "" ? shapeBottomX : shapeBottomY;

            FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText6560Len12(), shapeTop, paramType, kind, false, true, false);
            FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText6484Len12(), shapeBottom, paramType, kind, false, true, false);

            // Steel grades come one per shape, then a combined top and bottom. All of them pass
            // true as the last flag, where the section entries pass false.
            paramType = DiffCommon.EnumParamType.鉄骨強度;
            
            // GetMateSteel turns each shape's MM into a grade text. The combined and fallback
            // values below treat an empty text as missing.
            string gradeBottomX = GarroLor.JobData.GetMateSteel(column.BXShape.MM); //XB
            string gradeBottomY = GarroLor.JobData.GetMateSteel(column.BYShape.MM); //YB
            string gradeTopX = GarroLor.JobData.GetMateSteel(column.TXShape.MM); //XT
            string gradeTopY = GarroLor.JobData.GetMateSteel(column.TYShape.MM); //YT
            FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText6338Len14(), gradeTopX, paramType, kind, false, true, true);
            FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText6226Len14(), gradeBottomX, paramType, kind, false, true, true);
            FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText6138Len14(), gradeTopY, paramType, kind, false, true, true);
            FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText6070Len14(), gradeBottomY, paramType, kind, false, true, true);

            // Same fallback for the grades: gradeBottom takes the bottom X grade else the bottom Y grade,
            // and gradeTop takes the top X grade else the top Y grade.
            string gradeBottom = gradeBottomX != "" ? gradeBottomX : gradeBottomY;
            string gradeTop = gradeTopX != "" ? gradeTopX : gradeTopY;

            FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText5938Len12(), gradeTop, paramType, kind, false, true, true);
            FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText5814Len12(), gradeBottom, paramType, kind, false, true, true);

            // The concrete strength is tagged as rebar info rather than steel grade, and paramType
            // switches back right after it.
            paramType = DiffCommon.EnumParamType.配筋情報;

            // The concrete strength is added only when the top CFT value matches. It is looked up
            // with the same index floor used for the axis names.
            if ((isTop ? column.TCFT : column.BCFT) == StringTable.ReadTextAt312Length2())
            {
                // The value 6 goes to GetMateFC together with floor.
                int buzaiCode = 6;
                // This is the only entry that reads GetMateFC. Its text is stored with true as the
                // last flag, like the grades.
                string concreteFc = GarroLor.JobData.GetMateFC(floor, buzaiCode);

                FoundationBuilder.AddMappedEntry(set.Parameters, mapping, StringTable.ReadText5678Len20(), concreteFc, paramType, kind, false, true, true);
            }

            // The material entry below is tagged as steel grade, unlike the concrete entry above
            // it.
            paramType = DiffCommon.EnumParamType.鉄骨強度;

            // The material entry is skipped only when the feature flag is set and the family's
            // text contains the ReadTextAt5606Length6 substring. With the flag off it is added for
            // every family.
            if (!App.Conversion.LicenseManager.HasSmzFeature || !DalraVik.ExtEnum.ToText(family).Contains(StringTable.ReadTextAt5606Length6()))
            {
                // The first non-empty grade wins, checked in the order bottom X, bottom Y, top X,
                // top Y. If all four are empty, firstGrade is empty.
                string firstGrade = gradeBottomX != "" ? gradeBottomX : gradeBottomY != "" ? gradeBottomY : gradeTopX != "" ? gradeTopX : gradeTopY;
                // Falls back to the grade text when FindMaterialByName returns null or the found
                // material's Name is null.
                string materialName = App.Conversion.RevitModelHelper.FindMaterialByName(firstGrade)?.Name??firstGrade;
                // Unlike the entries above, this one goes through AddEntry with kind no, so it
                // does not use the mapping.
                FoundationBuilder.AddEntry(set.Parameters, StringTable.Λ(), materialName, paramType, DalraVik.EnumKind.no, false, true, true);
            }

            // The set carries the family it was built with and every entry added above, in order.
            return set;
        }
    }
}
