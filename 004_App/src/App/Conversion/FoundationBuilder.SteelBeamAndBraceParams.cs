/*
 * Turns steel beam and brace section data into Revit parameter sets and reads the same keys back
 * from Revit elements. CreateBeamParams builds a RebarRecord.ParameterSet from a beam record's
 * center, left and right shapes, using mapping-table keys. CollectBeamParams reads that key set
 * back from a placed element, and CollectAllParams appends it after the fixed element parameters.
 * WriteAllBraceParams goes through the brace records left by Remove0, finds or creates a family
 * type for each brace label and writes its section values. CollectBraceParams reads those brace
 * keys back. License and app-state flags decide which material and numbering entries appear on
 * both the writing and reading sides.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.Revit.DB;
using GarroLor;
using DalraVik;
using BRACSTAxStructure = GarroLor.FileFormat.BRACSTAxStructure;
using GGGSTAxStructure = GarroLor.FileFormat.GGGSTAxStructure;
using DiffCommon;

namespace App.Conversion
{
    partial class FoundationBuilder
    {
        /// <summary>
        /// Builds the parameter set for one steel beam. Entries are added in this order: identity,
        /// section size (center, left, right), rolled or channel lookups, shape labels, steel
        /// grades, and then material and numbering entries that depend on the license. Later groups
        /// reuse the same mapping and kind and change only paramType, so the order of the paramType
        /// assignments decides how each group is classified.
        /// </summary>
        private static RebarRecord.ParameterSet CreateBeamParams(GGGSTAxStructure structure, EnumBuzai buzai,
            bool isBuiltUp, bool omitAxisName, int axisIndex, EnumFamily family, EnumOCI oci)
        {
            RebarRecord.ParameterSet result = new(family);
            // For the mapping key, ハンチ付きSRC梁 is forced to the SRC梁 mapping category. Every other
            // family uses its own GetMappingBuzai, so a haunched SRC beam shares the SRC beam's
            // mapping entry.
            MappingTable.MappingEntry mapping = MappingTable.MappingsByFamily[new ValueTuple<EnumFamily, EnumMappingBuzai>(result.Family, result.Family == EnumFamily.ハンチ付きSRC梁
                ? EnumMappingBuzai.SRC梁 : result.Family.GetMappingBuzai())];
            // The symbol is the first type of the Revit family named for this buzai. It is used
            // below only to compare its FamilyName when choosing noFillet.
            FamilySymbol symbol = RevitModelHelper.GetFirstFamilySymbol(RevitModelHelper.FindFamilyByName(mapping.GetFamilyName(buzai)));
            DiffCommon.EnumParamType paramType = DiffCommon.EnumParamType.no;
            DalraVik.EnumKind kind = DalraVik.EnumKind.S;
            // These four identity entries use paramType no and kind S. Unlike the dimension
            // entries further down, they pass true as the first flag.
            AddMappedEntry(result.Parameters, mapping, StringTable.LookupFugoKey(), structure.Fugo.Trim(),
                paramType, kind, true, true, false);
            // Both axis-name keys get the same value. When omitAxisName is set they get an empty
            // string and Zname is not indexed, so axisIndex does not need to be in range.
            AddMappedEntry(result.Parameters, mapping, StringTable.LookupText285(), omitAxisName ? "" : GarroLor.JobData.JikuName.Zname[axisIndex],
                paramType, kind, true, true, false);
            AddMappedEntry(result.Parameters, mapping, StringTable.LookupText286(), omitAxisName ? "" : GarroLor.JobData.JikuName.Zname[axisIndex],
                paramType, kind, true, true, false);
            // The buzai entry goes through AddEntry rather than AddMappedEntry, so it is stored
            // under the plain key without using the mapping.
            AddEntry(result.Parameters, StringTable.LookupBuzaiKey(), DiffCommon.ExtEnumText.ToText(buzai, false), paramType, kind, true, true, false);
            // From here on, the entries are classified as section dimensions until the switch to
            // 鉄骨強度 further down.
            paramType = DiffCommon.EnumParamType.断面寸法;

            GGGSTAxStructure.SGGSTAxSHAPE center = structure.CShape.Clone();
            GGGSTAxStructure.SGGSTAxSHAPE left = structure.LShape.Clone();
            GGGSTAxStructure.SGGSTAxSHAPE right = structure.RShape.Clone();
            // ExchangeByOci takes right and left by ref. The left-end and right-end values written
            // below are whatever these locals hold after that oci-dependent exchange, not
            // necessarily the record's LShape and RShape.
            ExchangeByOci(oci, ref right, ref left);
            bool noFillet = false;
            // Only the five BH beam families can suppress the fillet radius. For any other family
            // noFillet stays false and the shapes' GetRR values are used.
            if (family is EnumFamily.S梁3断面BH or EnumFamily.S梁3断面BHドロップハンチ or EnumFamily.S梁BH
                or EnumFamily.S梁右跳出梁BH or EnumFamily.S梁左跳出梁BH)
            {
                // Each of the five families allowed into this block maps to itself. The final
                // fallback is reached only by a family outside that set.
                EnumFamily mappedFamily = family == EnumFamily.S梁3断面BHドロップハンチ ? EnumFamily.S梁3断面BHドロップハンチ
                    : family == EnumFamily.S梁3断面BH ? EnumFamily.S梁3断面BH
                    : family == EnumFamily.S梁左跳出梁BH ? EnumFamily.S梁左跳出梁BH
                    : family == EnumFamily.S梁右跳出梁BH ? EnumFamily.S梁右跳出梁BH
                    : family == EnumFamily.S梁BH ? EnumFamily.S梁BH
                    : EnumFamily.S梁1断面SpaceTruss;
                // noFillet is set when the family name that the mapping table gives for this BH
                // family equals the family of the symbol found above. In that case the radius
                // entries are written as 0.0.
                if (MappingTable.MappingsByFamily[new ValueTuple<EnumFamily, EnumMappingBuzai>(mappedFamily, mappedFamily.GetMappingBuzai())].FamilyName == symbol.FamilyName)
                {
                    noFillet = true;
                }
            }

            // The center section comes first as height, width, web and flange, then the radius.
            // The left group (337–340) and right group (341–344) follow in the same order.
            AddMappedEntry(result.Parameters, mapping, StringTable.LookupHeightKey(), center.HH,
                paramType, kind, false, true, false);
            AddMappedEntry(result.Parameters, mapping, StringTable.LookupWidthKey(), center.BB,
                paramType, kind, false, true, false);
            AddMappedEntry(result.Parameters, mapping, StringTable.LookupWebKey(), center.TW,
                paramType, kind, false, true, false);
            AddMappedEntry(result.Parameters, mapping, StringTable.LookupFlangeKey(), center.TF,
                paramType, kind, false, true, false);
            // Example: for an S梁BH beam whose symbol belongs to the mapped S梁BH family, 0.0 is
            // written here instead of center.GetRR(). The left and right radius entries get 0.0 in
            // the same way.
            AddMappedEntry(result.Parameters, mapping, StringTable.LookupRadiusKey(), noFillet ? 0.0 : center.GetRR(),
                paramType, kind, false, true, false);

            AddMappedEntry(result.Parameters, mapping, StringTable.LookupText337(), left.HH,
                paramType, kind, false, true, false);
            AddMappedEntry(result.Parameters, mapping, StringTable.ReadTextAt20768Length4(), left.BB,
                paramType, kind, false, true, false);
            AddMappedEntry(result.Parameters, mapping, StringTable.LookupText338(), left.TW,
                paramType, kind, false, true, false);
            AddMappedEntry(result.Parameters, mapping, StringTable.LookupText339(), left.TF,
                paramType, kind, false, true, false);
            AddMappedEntry(result.Parameters, mapping, StringTable.LookupText340(), noFillet ? 0.0 : left.GetRR(),
                paramType, kind, false, true, false);

            AddMappedEntry(result.Parameters, mapping, StringTable.LookupText341(), right.HH,
                paramType, kind, false, true, false);
            AddMappedEntry(result.Parameters, mapping, StringTable.ReadTextAt4976Length4(), right.BB,
                paramType, kind, false, true, false);
            AddMappedEntry(result.Parameters, mapping, StringTable.LookupText342(), right.TW,
                paramType, kind, false, true, false);
            AddMappedEntry(result.Parameters, mapping, StringTable.LookupText343(), right.TF,
                paramType, kind, false, true, false);
            AddMappedEntry(result.Parameters, mapping, StringTable.LookupText344(), noFillet ? 0.0 : right.GetRR(),
                paramType, kind, false, true, false);

            // 中心部フランジ
            if (family == EnumFamily.S梁RollL || family == EnumFamily.S梁Roll2L)
            {
                // For rolled L beams, FindRolledSteel is looked up from the center height, width
                // and web. Its two outputs go under keys 345 and 346.
                JobLoader.FindRolledSteel(center.HH, center.BB, center.TW, out var x, out var y);

                AddMappedEntry(result.Parameters, mapping, StringTable.LookupText345(), x,
                    paramType, kind, false, true, false);
                AddMappedEntry(result.Parameters, mapping, StringTable.LookupText346(), y,
                    paramType, kind, false, true, false);
            }

            // 中心部と両外側部フランジ
            if (family is EnumFamily.S梁RollC or EnumFamily.S梁Roll2C or EnumFamily.S梁RollCL or EnumFamily.S梁3断面RollC)
            {
                // Channel families use the same 345 and 346 keys as the rolled L case, but this
                // lookup also passes the flange thickness.
                JobLoader.FindChannelSteel(center.HH, center.BB, center.TW, center.TF, out var x2, out var y2);

                AddMappedEntry(result.Parameters, mapping, StringTable.LookupText345(), x2,
                    paramType, kind, false, true, false);
                AddMappedEntry(result.Parameters, mapping, StringTable.LookupText346(), y2,
                    paramType, kind, false, true, false);

                // Only the three-section channel beam also looks up each end. Right-end results go
                // to keys 349 and 350, and left-end results to 347 and 348, after the oci
                // exchange.
                if (family == EnumFamily.S梁3断面RollC)
                {
                    JobLoader.FindChannelSteel(right.HH, right.BB, right.TW, right.TF, out var x3, out var y3);
                    AddMappedEntry(result.Parameters, mapping, StringTable.LookupText349(), x3,
                        paramType, kind, false, true, false);
                    AddMappedEntry(result.Parameters, mapping, StringTable.LookupText350(), y3,
                        paramType, kind, false, true, false);

                    JobLoader.FindChannelSteel(left.HH, left.BB, left.TW, left.TF, out var x4, out var y4);
                    AddMappedEntry(result.Parameters, mapping, StringTable.LookupText347(), x4,
                        paramType, kind, false, true, false);
                    AddMappedEntry(result.Parameters, mapping, StringTable.LookupText348(), y4,
                        paramType, kind, false, true, false);
                }
            }

            // The center KEI label is written twice, under the generic shape key and under key
            // 351. The left and right labels go under keys 352 and 353.
            AddMappedEntry(result.Parameters, mapping, StringTable.LookupShapeKey(), NormalizeLabel(center.KEI),
                paramType, kind, false, true, false);


            AddMappedEntry(result.Parameters, mapping, StringTable.LookupText351(), NormalizeLabel(center.KEI),
                paramType, kind, false, true, false);
            AddMappedEntry(result.Parameters, mapping, StringTable.LookupText352(), NormalizeLabel(left.KEI),
                paramType, kind, false, true, false);
            AddMappedEntry(result.Parameters, mapping, StringTable.LookupText353(), NormalizeLabel(right.KEI),
                paramType, kind, false, true, false);

            // The steel-grade entries are the only ones here that pass true as the last flag. They
            // map each shape's MM through GetMateSteel, and the center grade is written under both
            // the generic steel key and key 354.
            paramType = DiffCommon.EnumParamType.鉄骨強度;
            AddMappedEntry(result.Parameters, mapping, StringTable.LookupSteelKey(), GarroLor.JobData.GetMateSteel(center.MM),
                paramType, kind, false, true, true);
            AddMappedEntry(result.Parameters, mapping, StringTable.LookupText354(), GarroLor.JobData.GetMateSteel(center.MM),
                paramType, kind, false, true, true);
            AddMappedEntry(result.Parameters, mapping, StringTable.LookupText355(), GarroLor.JobData.GetMateSteel(left.MM),
                paramType, kind, false, true, true);
            AddMappedEntry(result.Parameters, mapping, StringTable.LookupText356(), GarroLor.JobData.GetMateSteel(right.MM),
                paramType, kind, false, true, true);

            // 鉄骨強度
            if (!LicenseManager.HasSmzFeature && !AppState.IsAzs || !(family.ToText().Contains(StringTable.LookupText357()) || family.ToText().Contains(StringTable.LookupText358())))
            {
                paramType = DiffCommon.EnumParamType.鉄骨強度;
                string steelGrade = GarroLor.JobData.GetMateSteel(center.MM);
                // If Revit has no material with the steel grade's name, the grade string itself is
                // used as the material name.
                string materialName = RevitModelHelper.FindMaterialByName(steelGrade)?.Name ?? steelGrade;
                AddEntry(result.Parameters, StringTable.LookupMaterialKey(), materialName, paramType, kind,
                    false, true, true);
            }
            
            // With the Smz feature, families whose text contains 359 or 360 get a number under key
            // 361. The value is 1 when the text contains 359, otherwise 2, and it is classified as
            // a section dimension.
            if (LicenseManager.HasSmzFeature)
            {
                string familyText = family.ToText();
                if (familyText.Contains(StringTable.LookupText359()) || familyText.Contains(StringTable.LookupText360()))
                {
                    AddEntry(result.Parameters, StringTable.LookupText361(), familyText.Contains(StringTable.LookupText359()) ? 1 : 2, DiffCommon.EnumParamType.断面寸法, kind,
                        false, true, false);
                }
            }
            return result;
        }

        /// <summary>
        /// Gets the parameters of a beam element into a list
        /// with the parameter name and type.
        /// </summary>
        /// <returns></returns>
        private static List<ParamEntry> CollectBeamParams(
            Element element, MappingTable.MappingEntry mapping, EnumFamily family)
        {
            List<ParamEntry> entries = new();
            DiffCommon.EnumParamType paramType = DiffCommon.EnumParamType.no;
            // Only the buzai key is read with AddSingleParameter. The fugo and axis-name keys
            // written by CreateBeamParams are not read back here.
            AddSingleParameter(entries, element, StringTable.LookupBuzaiKey(), paramType, DalraVik.EnumKind.no, false, true, 0);
            paramType = DiffCommon.EnumParamType.断面寸法;
            AddGroupWithMode(entries, mapping, element, StringTable.LookupHeightKey(), paramType, DalraVik.EnumKind.no, false, true);
            AddGroupWithMode(entries, mapping, element, StringTable.LookupWidthKey(), paramType, DalraVik.EnumKind.no, false, true);
            AddGroupWithMode(entries, mapping, element, StringTable.LookupWebKey(), paramType, DalraVik.EnumKind.no, false, true);
            AddGroupWithMode(entries, mapping, element, StringTable.LookupFlangeKey(), paramType, DalraVik.EnumKind.no, false, true);
            AddGroupWithMode(entries, mapping, element, StringTable.LookupRadiusKey(), paramType, DalraVik.EnumKind.no, false, true);
            AddGroupWithMode(entries, mapping, element, StringTable.LookupText337(), paramType, DalraVik.EnumKind.no, false, true);
            AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt20768Length4(), paramType, DalraVik.EnumKind.no, false, true);
            AddGroupWithMode(entries, mapping, element, StringTable.LookupText338(), paramType, DalraVik.EnumKind.no, false, true);
            AddGroupWithMode(entries, mapping, element, StringTable.LookupText339(), paramType, DalraVik.EnumKind.no, false, true);
            AddGroupWithMode(entries, mapping, element, StringTable.LookupText340(), paramType, DalraVik.EnumKind.no, false, true);
            AddGroupWithMode(entries, mapping, element, StringTable.LookupText341(), paramType, DalraVik.EnumKind.no, false, true);
            AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt4976Length4(), paramType, DalraVik.EnumKind.no, false, true);
            AddGroupWithMode(entries, mapping, element, StringTable.LookupText342(), paramType, DalraVik.EnumKind.no, false, true);
            AddGroupWithMode(entries, mapping, element, StringTable.LookupText343(), paramType, DalraVik.EnumKind.no, false, true);
            AddGroupWithMode(entries, mapping, element, StringTable.LookupText344(), paramType, DalraVik.EnumKind.no, false, true);
            AddGroupWithMode(entries, mapping, element, StringTable.LookupText345(), paramType, DalraVik.EnumKind.no, false, true);
            AddGroupWithMode(entries, mapping, element, StringTable.LookupText346(), paramType, DalraVik.EnumKind.no, false, true);
            AddGroupWithMode(entries, mapping, element, StringTable.LookupText347(), paramType, DalraVik.EnumKind.no, false, true);
            AddGroupWithMode(entries, mapping, element, StringTable.LookupText348(), paramType, DalraVik.EnumKind.no, false, true);
            AddGroupWithMode(entries, mapping, element, StringTable.LookupText349(), paramType, DalraVik.EnumKind.no, false, true);
            AddGroupWithMode(entries, mapping, element, StringTable.LookupText350(), paramType, DalraVik.EnumKind.no, false, true);

            // Shape labels, and the steel grades after them, are read with AddGroupValues instead
            // of AddGroupWithMode.
            AddGroupValues(entries, mapping, element, StringTable.LookupShapeKey(), paramType, DalraVik.EnumKind.no, false, true);
            AddGroupValues(entries, mapping, element, StringTable.LookupText351(), paramType, DalraVik.EnumKind.no, false, true);
            AddGroupValues(entries, mapping, element, StringTable.LookupText352(), paramType, DalraVik.EnumKind.no, false, true);
            AddGroupValues(entries, mapping, element, StringTable.LookupText353(), paramType, DalraVik.EnumKind.no, false, true);

            // 鉄骨強度
            AddGroupValues(entries, mapping, element, StringTable.LookupSteelKey(), paramType, DalraVik.EnumKind.no, true, true);
            AddGroupValues(entries, mapping, element, StringTable.LookupText354(), paramType, DalraVik.EnumKind.no, true, true);
            AddGroupValues(entries, mapping, element, StringTable.LookupText355(), paramType, DalraVik.EnumKind.no, true, true);
            AddGroupValues(entries, mapping, element, StringTable.LookupText356(), paramType, DalraVik.EnumKind.no, true, true);
            
            paramType = DiffCommon.EnumParamType.鉄骨強度;
            // The material entry is read only when the element's structural material parameter
            // exists and has a value. The license and family-text test is the same one used when
            // writing.
            if (element.get_Parameter(BuiltInParameter.STRUCTURAL_MATERIAL_PARAM)?.HasValue == true)
            {
                if (!LicenseManager.HasSmzFeature && !AppState.IsAzs || !(family.ToText().Contains(StringTable.LookupText357()) || family.ToText().Contains(StringTable.LookupText358())))
                {
                    // The value is the parameter's text from GetParameterText, and the entry is
                    // built directly with ParamEntry's constructor rather than through a helper.
                    entries.Add(new(StringTable.LookupMaterialKey(),
                        RevitModelHelper.GetParameterText(element, BuiltInParameter.STRUCTURAL_MATERIAL_PARAM),
                        paramType, DalraVik.EnumKind.no, false, false, true));
                }
            }

            if (LicenseManager.HasSmzFeature)
            {
                string familyText = family.ToText();
                if (familyText.Contains(StringTable.LookupText359()) || familyText.Contains(StringTable.LookupText360()))
                {
                    // This value is computed from the family text in the same way as
                    // CreateBeamParams, not read from the element, so it matches whenever the
                    // family is the same.
                    AddEntry(entries, StringTable.LookupText361(), familyText.Contains(StringTable.LookupText359()) ? 1 : 2, DiffCommon.EnumParamType.断面寸法, DalraVik.EnumKind.no,
                        false, true, false);
                }
            }
            
            return entries;
        }

        /// <summary>
        /// Combines the fixed and the variable parameter collections.
        /// </summary>
        /// <returns></returns>
        private static List<ParamEntry> CollectAllParams(Element element,
            MappingTable.MappingEntry mapping, EnumFamily family)
        {
            // Fixed parameters come from ReadElementParams and are placed before the beam-specific
            // ones in the combined list.
            List<ParamEntry> fixedParams = ReadElementParams(element, mapping); //定型
            List<ParamEntry> variableParams = CollectBeamParams(element, mapping, family); // 可変

            // Each list is passed through a different DelegateCache kind assigner before the lists
            // are joined. The fixed list uses the RC variant and the beam list uses the steel
            // variant, and each applies to its own list only.
            fixedParams.ForEach(DelegateCache.Instance.AssignRcKindAlternate2);
            variableParams.ForEach(DelegateCache.Instance.AssignSteelKindAlternate2);

            return fixedParams.Concat(variableParams).ToList();
        }

        private static void ReadBraceFlags(BRACSTAxStructure brace, out bool isL, out bool is2G)
        {
            isL = true;
            is2G = false;
        }

        /// <summary>
        /// Progress is driven by the number of brace records that Remove0 leaves. Each brace is
        /// written to a Revit family type named by BuildLabel, and an existing type with that name
        /// is reused before a new one is duplicated. The method returns true once every brace has
        /// been processed.
        /// </summary>
        private static bool WriteAllBraceParams(DalraVik.FrmProgressBar progress)
        {
            List<BRACSTAxStructure> bracsta
                = GarroLor.JobData.BRACSTA.Remove0().ToList();
            int braceCount = bracsta.Count;
            progress.progressBar.Maximum = braceCount;
            // Select with an index pairs each brace with its zero-based position, which feeds the
            // one-based progress text.
            foreach ((BRACSTAxStructure brace, int index) in bracsta
                         .Select<BRACSTAxStructure, (BRACSTAxStructure, int)>((item, position) => (item, position)))
            {
                // Progress is shown one-based: the first brace appears as 1 of braceCount.
                progress.AdvanceProgress(index + 1, BuildProgressText(DiffCommon.ExtEnumText.ToText(EnumBuzai.ブレース, false) + StringTable.LookupText332(), brace.Fugo, index + 1, braceCount), "", "");
                ReadBraceFlags(brace, out var isL, out var is2G);

                string fugo = brace.Fugo.Trim();
                // The brace's family chooses the mapping entry under the ブレース category, and the
                // Revit family is looked up by that entry's FamilyName.
                EnumFamily braceFamily = brace.GetFamilyBrace();
                MappingTable.MappingEntry mapping = MappingTable.MappingsByFamily[new ValueTuple<EnumFamily, EnumMappingBuzai>(braceFamily, EnumMappingBuzai.ブレース)];
                Family revitFamily = RevitModelHelper.FindFamilyByName(mapping.FamilyName);
                for (int pass = 0; pass <= 1; ++pass)
                {
                    if (pass == 1 || pass == 0 && !isL || pass == 1 && !is2G) continue;
                    bool isSecond = pass == 1;
                    string label = BuildLabel(fugo, -1, true, DalraVik.EnumOCI.no);
                    if (isSecond) label += StringTable.LookupHeightKey();
                    // If no type with this label exists, the family's first type is duplicated
                    // under the label. Repeated fugo values therefore write into the same type
                    // again.
                    FamilySymbol symbol = RevitModelHelper.FindFamilySymbolByName(revitFamily, label) ?? RevitModelHelper.DuplicateFirstFamilySymbol(revitFamily, label);
                    SetMappedParameters(symbol, mapping, StringTable.LookupFugoKey(), fugo, true, false, false);
                    // Every brace family gets the fugo and KEI label. A family not covered by the
                    // branches below gets only these two entries.
                    SetMappedParameters(symbol, mapping, StringTable.LookupText336(), brace.Shape.KEI, true, false, false);

                    // Rolled L braces write P1–P3 under the first three dimension keys.
                    // FindRolledSteel results then go under keys 17246 and 17426.
                    if (braceFamily is EnumFamily.ﾌﾞﾚｰｽRollL or EnumFamily.ﾌﾞﾚｰｽRoll2L)
                    {
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt17528Length4(), brace.Shape.P1, true, false, false);
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt17500Length4(), brace.Shape.P2, true, false, false);
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt20264Length4(), brace.Shape.P3, true, false, false);
                        JobLoader.FindRolledSteel(brace.Shape.P1, brace.Shape.P2, brace.Shape.P3, out var x, out var y);

                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt17246Length4(), x, true, false, false);
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt17426Length4(), y, true, false, false);
                    }
                    else if (braceFamily is EnumFamily.ﾌﾞﾚｰｽM or EnumFamily.ﾌﾞﾚｰｽ2M)
                    {
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt17528Length4(), brace.Shape.P1, true, false, false);
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt17500Length4(), brace.Shape.P2, true, false, false);
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt20264Length4(), brace.Shape.P3, true, false, false);
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt17246Length4(), brace.Shape.P4, true, false, false);

                        JobLoader.FindChannelSteel(brace.Shape.P1, brace.Shape.P2, brace.Shape.P3, brace.Shape.P4, out var x, out var y2);
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt17426Length4(), x, true, false, false);
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt17398Length4(), y2, true, false, false);
                    }
                    else if (braceFamily is EnumFamily.ﾌﾞﾚｰｽB)
                    {
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt17528Length4(), brace.Shape.P1, true, false, false);
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt17500Length4(), brace.Shape.P2, true, false, false);
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt20264Length4(), brace.Shape.P3, true, false, false);
                    }
                    else if (braceFamily is EnumFamily.ﾌﾞﾚｰｽBH)
                    {
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt17528Length4(), brace.Shape.P1, true, false, false);
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt17500Length4(), brace.Shape.P2, true, false, false);
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt20264Length4(), brace.Shape.P3, true, false, false);
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt17246Length4(), brace.Shape.P4, true, false, false);
                    }
                    else if (braceFamily is EnumFamily.ﾌﾞﾚｰｽLipC or EnumFamily.ﾌﾞﾚｰｽLip2C)
                    {
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt17528Length4(), brace.Shape.P1, true, false, false);
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt17500Length4(), brace.Shape.P2, true, false, false);
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt20264Length4(), brace.Shape.P3, true, false, false);
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt17246Length4(), brace.Shape.P4, true, false, false);
                    }
                    else if (braceFamily is EnumFamily.ﾌﾞﾚｰｽH)
                    {
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt17528Length4(), brace.Shape.P1, true, false, false);
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt17500Length4(), brace.Shape.P2, true, false, false);
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt20264Length4(), brace.Shape.P3, true, false, false);
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt17246Length4(), brace.Shape.P4, true, false, false);
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt17426Length4(), brace.Shape.P5 == 0.0 ? 0.5 : brace.Shape.P5, true, false, false);
                    }
                    else if (braceFamily == EnumFamily.ﾌﾞﾚｰｽP)
                    {
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt17528Length4(), brace.Shape.P1, true, false, false);
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt17500Length4(), brace.Shape.P2, true, false, false);
                    }
                    else if (braceFamily == EnumFamily.ﾌﾞﾚｰｽR)
                    {
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt17528Length4(), brace.Shape.P1, true, false, false);
                    }
                    else if (braceFamily is EnumFamily.ﾌﾞﾚｰｽRollT)
                    {
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt17528Length4(), brace.Shape.P1, true, false, false);
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt17500Length4(), brace.Shape.P2, true, false, false);
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt20264Length4(), brace.Shape.P3, true, false, false);
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt17246Length4(), brace.Shape.P4, true, false, false);
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt17426Length4(), brace.Shape.P5 == 0.0 ? 0.5 : brace.Shape.P5, true, false, false);
                    }
                    else if (braceFamily == EnumFamily.ﾌﾞﾚｰｽFB)
                    {
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt17528Length4(), brace.Shape.P1, true, false, false);
                        SetMappedParameters(symbol, mapping, StringTable.ReadTextAt17500Length4(), brace.Shape.P2, true, false, false);
                    }

                    // After the dimensions, only BH braces go on. If the plain B brace's mapped
                    // family name equals the symbol's family, key 17426 is set to 0 on that
                    // symbol.
                    if (braceFamily != EnumFamily.ﾌﾞﾚｰｽBH)
                        continue;
                    EnumFamily plainFamily = EnumFamily.ﾌﾞﾚｰｽB;
                    if (MappingTable.MappingsByFamily[new ValueTuple<EnumFamily, EnumMappingBuzai>(plainFamily, EnumMappingBuzai.ブレース)].FamilyName != symbol.FamilyName) continue;

                    SetMappedParameters(symbol, mapping, StringTable.ReadTextAt17426Length4(), 0, true, false, false);
                }
            }
            return true;
        }

        /// <summary>
        /// Reads back the brace keys written by WriteAllBraceParams. Fugo and KEI are read with
        /// AddGroupValues, and the six dimension keys with AddGroupWithMode. The 17398 key covers
        /// the second channel result of M braces.
        /// </summary>
        private static List<ParamEntry> CollectBraceParams(Element element, MappingTable.MappingEntry mapping)
        {
            List<ParamEntry> entries = new List<ParamEntry>();
            DiffCommon.EnumParamType paramType = DiffCommon.EnumParamType.no;
            AddGroupValues(entries, mapping, element, StringTable.LookupFugoKey(), paramType, DalraVik.EnumKind.no, false, true);
            paramType = DiffCommon.EnumParamType.断面寸法;
            AddGroupValues(entries, mapping, element, StringTable.LookupText336(), paramType, DalraVik.EnumKind.no, false, true);
            AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt17528Length4(), paramType, DalraVik.EnumKind.no, false, true);
            AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt17500Length4(), paramType, DalraVik.EnumKind.no, false, true);
            AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt20264Length4(), paramType, DalraVik.EnumKind.no, false, true);
            AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt17246Length4(), paramType, DalraVik.EnumKind.no, false, true);
            AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt17426Length4(), paramType, DalraVik.EnumKind.no, false, true);
            AddGroupWithMode(entries, mapping, element, StringTable.ReadTextAt17398Length4(), paramType, DalraVik.EnumKind.no, false, true);
            // In AZS mode one more entry is read directly by parameter name. Its key and its
            // looked-up name are the same string, and the entry passes true as the last flag.
            if (AppState.IsAzs)
            {
                entries.Add(new(StringTable.ReadTextAt17362Length24(), RevitModelHelper.GetParameterTextByName(element, StringTable.ReadTextAt17362Length24()),
                    paramType, DalraVik.EnumKind.no, false, true, true));
            }
            return entries;
        }
    }
}
